' Looks up a worker's payroll record and computes proportional vacation amounts for a form.
' RUTINA1 reads the worker key in Text2 and the six-character date in Text1. It stops if the
' period file already holds a matching captured record, then binary-searches the sorted master and
' department files and fills the labels, including a salary raised by any enabled 10% supplements.
' RUTINA2 and RUTINA3 read those labels back (Label16 or Label25 by Combo1, Label17 as the start
' date), so they depend on RUTINA1 having run. All three read the company suffix from MCIA.TXT in
' the current directory and build file names from La400.Text.
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    Private Sub RUTINA1()
        Dim nom
        Dim tit As String
        Dim X1, bandera, vac22, vac1, prestaciones, pre, pre2 As Double
        Dim Fecha As String
        Dim faltas As Double
        Dim pcia As String
        Dim TEMPOR, Cla As Double
        Dim reng3, reng1, renglon7 As String
        Dim renglon6, reng2, renglon4, reng5, titul1 As String
        Dim num3, num1, Desc8, Desc1 As Double
        Dim Retardo, clalega, Titulo4, tempo, Titulo2, Titulo3, Titulo1, Parte1, Parte2, Pcve As String
        Dim Totale, Preciod, Elementos1, Elementos, k, Renglon As Double
        Dim primer, renglon5, clabe1, clabe, Renglonf, Pper As String
        Dim pre22, PRE1, Sigueb As Double
        Dim ultimo, reng4, Pdsc As String
        Dim reng6 As Double
        Dim predos As String
        Dim prede1 As Double
        Dim RENGLON1, renglon2, RENGLON3 As String
        ' Fixed-length buffers sized to the record lengths (600 for the payroll files, 150 for the
        ' department file), so each FileGet fills one whole record.
        RENGLON1 = Space(600)
        renglon2 = Space(600)
        RENGLON3 = Space(150)

        ' The suffix read here is appended to most file names below, so every data file is chosen
        ' per company.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, pcia)
        FileClose(1)

        ' faltas and nom decide whether the fields at 181-186 and 408-413 are shown; only the
        ' values 0 or 3 enable them.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, faltas)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, nom)
        FileClose(1)
        ' The last two characters of this date choose the period file opened as #6.
        FileOpen(1, La400.Text & "FEDIA" & pcia & ".TXT", OpenMode.Input)
        Input(1, Fecha)
        ultimo = Fecha
        FileClose(1)
        Dim Clave1(100) As String
        Sigueb = 1
        ' pre2 gates both 10% supplements applied at titulo; pre and prestaciones each switch one
        ' of them on.
        FileOpen(1, La400.Text & "GENPRE" & pcia & ".TXT", OpenMode.Input)
        Input(1, pre2)
        FileClose(1)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        Input(1, pre)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, prestaciones)
        FileClose(1)
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, vac1)
        Input(1, vac22)
        FileClose(1)
        ' Three random-access files stay open together: #3 department, #1 master and #6 period
        ' payroll; every exit path closes them all with FileClose().
        FileOpen(3, La400.Text & "MSTDEP" & pcia & ".TXT", OpenMode.Random, , , 150)
        FileOpen(1, La400.Text & "MSTNOM" & pcia & ".TXT", OpenMode.Random, , , 600)
        FileOpen(6, La400.Text & "NOM" & Strings.Right(ultimo, 2) & pcia & ".TXT", OpenMode.Random, , , 600)
        PRE1 = 1
        pre22 = 1

        Pper = Text1.Text
        Renglonf = Strings.Left(Text2.Text & Space(4), 4)
        clabe = Pper
        ' Reorders ddmmyy to yymmdd so string comparison follows date order, for example 150324
        ' becomes 240315.
        clabe = Strings.Right(clabe, 2) & Mid(clabe, 3, 2) & Strings.Left(clabe, 2)
        clabe1 = clabe
        ' renglon5 is the period-file search key: the four-character worker key followed by the
        ' reordered date.
        renglon5 = Renglonf & clabe

        GoTo candado1
kev2:
        ' bandera = 1 means a captured record was found; otherwise the worker is looked up in the
        ' master file by its four-character key.
        If bandera = 1 Then
            bandera = 0
            GoTo candado2
        End If
        primer = Renglonf
        GoTo 400
kev7:
        ' X1 = 1 marks a successful lookup; any other arrival here comes from a failed master
        ' search and ends at the not-found message.
        If X1 = 1 Then
            X1 = 0
            FileClose()
            Text3.Focus()
            Exit Sub
        End If
        FileClose()
        GoTo noexiste
400:    Renglon = LOF(1) / 600
        k = LOF(1) / 600
        Elementos = Int(k)
        Elementos1 = k - Elementos + 1
        Preciod = Renglon
        Totale = k
        Do
            If Renglon < 1 Then Renglon = 1
            If Renglon > LOF(1) / 600 Then Renglon = LOF(1) / 600
            FileGet(1, RENGLON1, Renglon, True)

            ' The step has shrunk below 0.01 without a match, so the key is absent; this takes
            ' about log2(100n) passes.
            If Totale < 0.01 Then
                Pcve = ""
                GoTo kev7
            End If
            Parte2 = RENGLON1
            Preciod = Preciod / 2
            Totale = Totale / 2
            Parte1 = Mid(Parte2, 1, 4)
            If Parte1 > primer Then
                Renglon = Renglon - Preciod
                k = k - Totale
                Renglon = Int(k)
                Elementos = Int(k)
                Elementos1 = k - Elementos + 1
            ElseIf Parte1 < primer Then
                Renglon = Renglon + Preciod
                k = k + Totale
                Renglon = Int(k)
                Elementos = Int(k)
                Elementos1 = k - Elementos + 1
            Else
                Exit Do
            End If
        Loop

        ' Fields sit at fixed positions in the 600-character master record; Titulo1 is the base
        ' raised at titulo into Label16, and Titulo4 becomes Label17, the start date RUTINA2 and
        ' RUTINA3 read.
        Titulo1 = Mid(Parte2, 49, 12)
        ' Joins two fixed fields into the display name and blanks every "$" in it.
        predos = Mid(Parte2, 6, 22) & Mid(Parte2, 127, 15)

        For prede1 = 1 To Len(predos)
            If Mid(predos, prede1, 1) = "$" Then Mid(predos, prede1, 1) = " "
        Next prede1

        Titulo3 = Mid(Parte2, 61, 12)
        Titulo2 = predos
        tempo = Mid(Parte2, 5, 1)
        Pcve = Mid(Parte2, 142, 2)
        Titulo4 = Mid(Parte2, 73, 6)
        Pdsc = Mid(Parte2, 117, 6)
        If faltas = 0 Or faltas = 3 Then
            Retardo = Mid(Parte2, 181, 6)
        Else
            Retardo = ""
        End If
        If nom = 0 Or nom = 3 Then
            clalega = Mid(Parte2, 408, 6)
        Else
            clalega = ""
        End If

        ' Characters 142-143 of the master record become the key searched in the department file.
        primer = Pcve
        GoTo RutinA
titulo:
        Desc1 = Val(Titulo1)
        ' Each enabled supplement adds 10% of the original base rounded to cents, not compounded:
        ' a base of 100.00 with both enabled gives 100 + 10 + 10 = 120.00.
        If pre = 1 And pre2 = 1 Then Desc1 = Desc1 + Int(Val(Titulo1) * 100 * 0.1 + 0.5) / 100
        If prestaciones = 1 And pre2 = 1 Then Desc1 = Desc1 + Int(Val(Titulo1) * 100 * 0.1 + 0.5) / 100
        Desc8 = Desc1
        num1 = Desc8
        num3 = 11
        ' NUMEROS returns in tit the text for num1 (num3 = 11 on every call); it lands in Label16,
        ' which RUTINA2 and RUTINA3 parse back with Val.
        Call NUMEROS(tit, num1, num3)
        titul1 = tit
        Label13.Text = Titulo2
        Label14.Text = Titulo1
        Label15.Text = Titulo3
        Label16.Text = titul1
        Label17.Text = Titulo4
        Label25.Text = Mid(Parte2, 344, 8)
        Label20.Text = Val(Retardo)
        Label30.Text = Val(clalega)
        ' A positive value in characters 117-122 replaces Text1, the date RUTINA2 and RUTINA3
        ' later read; otherwise Text16 supplies it.
        If Val(Pdsc) <= 0 Then
            Text1.Text = Text16.Text
        Else
            Text1.Text = Pdsc
        End If
        X1 = 1
        GoTo kev7
candado1:
        ' Duplicate check: the same halving search over the period file, comparing the first four
        ' characters plus characters 6-11 reordered like clabe against renglon5. An empty file or
        ' a missing key goes straight to the master lookup with bandera still 0.
        Renglon = LOF(6) / 600
        k = LOF(6) / 600
        Elementos = Int(k)
        Elementos1 = k - Elementos + 1
        Preciod = Renglon
        Totale = k

        If LOF(6) / 600 = 0 Then GoTo kev2
        Do
            If Renglon < 1 Then Renglon = 1
            If Renglon > LOF(6) / 600 Then Renglon = LOF(6) / 600
            FileGet(6, renglon2, Renglon, True)

            If Totale < 0.01 Then GoTo kev2
            reng5 = renglon2
            Preciod = Preciod / 2
            Totale = Totale / 2
            renglon4 = Mid(reng5, 6, 6)
            renglon4 = Strings.Right(renglon4, 2) & Mid(renglon4, 3, 2) & Strings.Left(renglon4, 2)
            reng2 = Mid(reng5, 1, 4) & renglon4

            If reng2 > renglon5 Then
                Renglon = Renglon - Preciod
                k = k - Totale
                Renglon = Int(k)
                Elementos = Int(k)
                Elementos1 = k - Elementos + 1
            ElseIf reng2 < renglon5 Then
                Renglon = Renglon + Preciod
                k = k + Totale
                Renglon = Int(k)
                Elementos = Int(k)
                Elementos1 = k - Elementos + 1
            Else
                Exit Do
            End If
        Loop

        ' The search can stop on any record sharing the key, so the scan backs up five records
        ' (never below 1) and walks forward from there.
        Renglon = Renglon - 5
        If Renglon <= 0 Then Renglon = 1
        Do
            If Renglon > LOF(6) / 600 Then
                bandera = 0
                GoTo kev2
            End If
            FileGet(6, renglon2, Renglon, True)
            reng5 = renglon2
            renglon4 = Mid(reng5, 6, 6)
            renglon4 = Strings.Right(renglon4, 2) & Mid(renglon4, 3, 2) & Strings.Left(renglon4, 2)
            reng2 = Mid(reng5, 1, 4) & renglon4
            reng4 = Mid(reng5, 500, 1)
            renglon6 = Mid(reng5, 12, 6)
            renglon6 = Strings.Right(renglon6, 2) & Mid(renglon6, 3, 2) & Strings.Left(renglon6, 2)

            ' The file is in key order, so the scan stops once key plus characters 12-17
            ' (reordered) passes renglon5 & clabe1; running past the end also stops it.
            If reng2 & renglon6 > renglon5 & clabe1 Then
                bandera = 0
                GoTo kev2
            End If
            ' A matching record counts as already entered only when character 500 is "6" or "D"; other
            ' matches are stepped over.
            If reng2 & renglon6 = renglon5 & clabe1 And (reng4 = "6" Or reng4 = "D") Then
                bandera = 1
                GoTo kev2
            End If
            Renglon = Renglon + 1
        Loop

noexiste:
        MsgBox("Esta Clave del Trabajador no existe")
        FileClose()
        Text2.Focus()
        Exit Sub

candado2:
        MsgBox("Esta Fecha de la Nomina ya se Capturo")
        FileClose()
        Text1.Focus()
        Exit Sub

RutinA:
        ' Binary search on the department file by characters 4-5; k moves by reng6, halved each
        ' pass and rounded to the nearest record. If k passes the end or the step drops below
        ' 0.01, Label19 keeps its old value and titulo still runs.
        k = LOF(3) / 150
        reng6 = k
        Do
            If k < 1 Then k = 1
            If k > LOF(3) / 150 Then
                Cla = 1
                GoTo titulo
            End If
            FileGet(3, RENGLON3, k, True)
            If reng6 < 0.01 Then
                Cla = 1
                GoTo titulo
            End If
            reng6 = reng6 / 2
            renglon7 = Mid(RENGLON3, 4, 2)
            reng1 = Mid(RENGLON3, 4, 2)

            If renglon7 > primer Then
                k = Int(k - reng6 + 0.5)
            ElseIf renglon7 < primer Then
                k = Int(k + reng6 + 0.5)
            Else
                Exit Do
            End If
        Loop

        reng3 = Mid(RENGLON3, 12, 15)
        TEMPOR = Val(Mid(RENGLON3, 132, 2))
        Label19.Text = Str(TEMPOR)
        GoTo titulo
    End Sub

    Private Sub RUTINA2()
        Dim fe, sd1, per1, per2, pcia As String
        Dim diasa, diasr, ok, dias, bandera, vac, PREDSC, num7, num3 As Double
        Dim pre, tit As String
        Dim nu, d, m, a, aa As Double
        ' nu is the yearly day entitlement from Text3; zero or non-numeric text falls back to 15.
        nu = Val(Text3.Text)
        sd1 = Text1.Text
        fe = Label17.Text
        ' per1 is 1 January of the year in Text1, in ddmmyy form.
        per1 = "0101" & Strings.Right(Text1.Text, 2)
        per2 = per1
        FileClose(1)
        Dim renglon17(100) As String

        bandera = 1
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, pcia)
        FileClose(1)
        ' Years above "25" become 19xx and the rest 20xx, turning ddmmyy into ddmmyyyy: 150390
        ' gives 15031990 and 150324 gives 15032024.
        If Strings.Right(fe, 2) > "25" Then pre = "19" Else pre = "20"
        fe = Strings.Left(fe, 4) & pre & Strings.Right(fe, 2)
        If Strings.Right(sd1, 2) > "25" Then pre = "19" Else pre = "20"
        sd1 = Strings.Left(sd1, 4) & pre & Strings.Right(sd1, 2)
        If Strings.Right(per1, 2) > "25" Then pre = "19" Else pre = "20"
        per1 = Strings.Left(per1, 4) & pre & Strings.Right(per1, 2)
        If nu = 0 Then
            nu = 15
        End If
        GoTo QUINCENA01
QUINCENA02:
        num7 = PREDSC
        num3 = 11
        Call NUMEROS(tit, num7, num3)
        Text4.Text = tit
        Text6.Focus()
        Exit Sub
QUINCENA01:
        m = Val(Strings.Left(sd1, 2))
        ok = Val(Mid(sd1, 3, 2))
        aa = Val(Strings.Right(sd1, 4))
        ' DIASMES receives the month and fills a and d; dias = a - (d - day) is the count for
        ' Text1's date, and the same formula is applied to the start date below.
        DIASMES(ok, a, d)
        dias = a - (d - m)
        ' Combo1 = "N" takes the salary from Label16 (base plus supplements); otherwise it takes
        ' Label25, characters 344-351 of the master record.
        If Combo1.Text = "N" Then
            diasa = Val(Label16.Text)
        Else
            diasa = Val(Label25.Text)
        End If
        m = Val(Strings.Left(fe, 2))
        ok = Val(Mid(fe, 3, 2))
        aa = Val(Strings.Right(fe, 4))
        ' A start year before Text1's year keeps dias whole; otherwise the start date's count is
        ' subtracted and 1 added back, so both end days are included.
        If aa < Val(Strings.Right(per1, 4)) Then
            diasr = dias
        Else
            DIASMES(ok, a, d)
            diasr = dias - (a - (d - m + 1))
        End If

        ' Prorates the entitlement: nu = 15, diasr = 73 and a salary of 200.00 give vac = 3 and
        ' PREDSC = 600.00 after rounding to cents.
        vac = (nu / 365 * diasr)
        Label36.Text = diasr

        PREDSC = vac * diasa
        PREDSC = Int(PREDSC * 100 + 0.5) / 100
        GoTo QUINCENA02
    End Sub

    Private Sub RUTINA3()
        Dim vac1, vac2 As Double
        Dim PCIA, tit, titul As String
        Dim numa, numb, numc, numd, facr, num, vacaf, num7, num3 As Double
        Dim Dividir, k, bandera, Salario, PREDSC, diasr As Double
        Dim renglon3, renglon4, renglon5, renglon6, renglon7, renglon8, renglon9 As Double
        Dim fe, sd1, pre, diast As String
        Dim anio1, anio2, mes, a, d, dia1, dia2, parte1, parte2, total, anos, diasv, diasc, total1 As Double
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, vac1)
        Input(1, vac2)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, PCIA)
        FileClose(1)
        ' Text6 holds the days to prorate; bandera records a nonzero (1) or zero (2) value so that
        ' calcula returns through regresa to the matching branch.
        Dividir = Val(Text6.Text)
        k = Dividir
        If Dividir = 0 Then GoTo dos
        bandera = 1
        GoTo calcula
inicio:
        ' A nonzero Text6 value, copied to k before calcula, is used here; the zero branch at uno
        ' uses Dividir as it stands after being passed to Vacaciones.
        num = k
        vacaf = num / 365 * diasr
        ' numb prorates the salary and numc the rate PREDSC, each rounded to cents, and numd is
        ' their difference. Salario 300 with vac2 not 1 gives PREDSC 350; with num 6 and diasr
        ' 365, vacaf 6, numb 1800.00, numc 2100.00, numd 300.00.
        numb = Int(vacaf * Salario * 100 + 0.5) / 100
        numc = Int(vacaf * PREDSC * 100 + 0.5) / 100
        numd = numc - numb
        GoTo COMUN
dos:
        bandera = 2
        GoTo calcula
uno:
        num = Dividir
        vacaf = num / 365 * diasr
        numb = Int(vacaf * Salario * 100 + 0.5) / 100
        numc = Int(vacaf * PREDSC * 100 + 0.5) / 100
        numd = numc - numb
COMUN:
        ' Text7 shows numc, Text10 a quarter of numb (450.00 in that example), Text21 numd and
        ' Label24 numc - numd, which equals numb.
        num7 = numc
        num3 = 11
        Call NUMEROS(tit, num7, num3)
        Text7.Text = tit
        Label37.Text = diasr

        renglon9 = Salario * Dividir / 365
        renglon8 = Salario * Dividir * 0.25 / 365
        renglon7 = Salario * 15 / 365
        renglon6 = numb
        renglon5 = facr
        renglon4 = renglon6 * 0.25
        renglon4 = Int(renglon4 * 100 + 0.5) / 100
        renglon3 = renglon5 * 0.25
        renglon3 = Int(renglon3 * 100 + 0.5) / 100
        num7 = renglon4
        num3 = 11
        Call NUMEROS(tit, num7, num3)
        Text10.Text = tit
        num7 = numd
        num3 = 11
        Call NUMEROS(tit, num7, num3)
        Text21.Text = tit
        num7 = numc - numd
        num3 = 11
        Call NUMEROS(tit, num7, num3)
        titul = tit
        Label24.Text = titul
        Label18.Text = diast
        Text12.Focus()
        Exit Sub
calcula:
        If Combo1.Text = "N" Then
            Salario = Val(Label16.Text)
        Else
            Salario = Val(Label25.Text)
        End If
        ' vac2 = 1 uses the salary unchanged; otherwise the rate is raised by 7/6.
        If vac2 = 1 Then
            PREDSC = Salario
        Else
            PREDSC = Salario * 7 / 6
        End If
        fe = Label17.Text
        sd1 = Text1.Text
        If Strings.Right(fe, 2) > "25" Then pre = "19" Else pre = "20"
        fe = Strings.Left(fe, 4) & pre & Strings.Right(fe, 2)
        If Strings.Right(sd1, 2) > "25" Then pre = "19" Else pre = "20"
        sd1 = Strings.Left(sd1, 4) & pre & Strings.Right(sd1, 2)
        anio1 = Val(Strings.Right(fe, 4))
        anio2 = Val(Strings.Right(sd1, 4))
        ' numa counts the calendar years strictly between the start year and Text1's year. parte1
        ' runs from the start date's count to that of 31 December, and parte2 from 1 January to
        ' Text1's date, each inclusive. Each year in between counts as 365.25 days, truncated.
        numa = anio2 - anio1 - 1
        If numa >= 0 Then
            mes = Val(Mid(fe, 3, 2))
            DIASMES(mes, a, d)
            dia1 = a - (d - Val(Strings.Left(fe, 2)))
            mes = 12
            DIASMES(mes, a, d)
            dia2 = a - (d - 31)
            parte1 = dia2 - dia1 + 1
            mes = 1
            DIASMES(mes, a, d)
            dia1 = a - (d - 1)
            mes = Val(Mid(sd1, 3, 2))
            DIASMES(mes, a, d)
            dia2 = a - (d - Val(Strings.Left(sd1, 2)))
            parte2 = dia2 - dia1 + 1
            total = Int(numa * 365.25) + parte1 + parte2
        End If
        ' The mmdd strings compare in date order. A later start month-day keeps the split total;
        ' otherwise numa + 1 years are counted and mismoano adds the inclusive span. Start
        ' 15031990 with Text1 20031995 gives Int(5 * 365.25) = 1826 plus 6, so 1832.
        If Mid(fe, 3, 2) & Mid(fe, 1, 2) > Mid(sd1, 3, 2) & Mid(sd1, 1, 2) Then
            total = Int(numa * 365.25) + parte1 + parte2
        Else
            total = Int((numa + 1) * 365.25)
            GoTo mismoano
        End If
        diasr = total
        anos = diasr / 365
        diast = Str(diasr)
        Vacaciones(anos, diasv, vac1, Dividir)
        diasc = parte1 + parte2
        ' After Vacaciones, diasv loses one day for any positive span, and spans over 365 days are
        ' cut to diasc, the days in the last partial year, before prorating.
        If diasr > 0 Then diasv = diasv - 1
        If diasr > 365 Then diasr = diasc
        GoTo regresa
mismoano:
        mes = Val(Mid(fe, 3, 2))
        DIASMES(mes, a, d)
        dia1 = a - (d - Val(Strings.Left(fe, 2)))
        mes = Val(Mid(sd1, 3, 2))
        DIASMES(mes, a, d)
        dia2 = a - (d - Val(Strings.Left(sd1, 2)))
        diasr = total + (dia2 - dia1 + 1)
        total1 = diasr
        diast = Str(diasr)
        anos = diasr / 365
        Vacaciones(anos, diasv, vac1, Dividir)
        diasc = dia2 - dia1 + 1
        If diasr > 0 Then diasv = diasv - 1
        If diasr > 365 Then diasr = diasc
regresa:
        If bandera = 1 Then GoTo inicio
        If bandera = 2 Then GoTo uno
    End Sub
End Class
