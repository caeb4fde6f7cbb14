' Computes each employee's integrated daily wage from the period's payroll movements, then reports
' it or stores it. imprimir2 takes a per-company marker file as a lock, validates three dates and
' loads settings. It copies the in-range movements that pass the department or key filter into the
' scratch file NOMAS. It then walks NOMAS grouped by employee key, keeps only the excess of
' bonuses, pantry vouchers and double overtime over their caps, pairs each group with its MSTNOM
' master record in key order, and adds seniority-based vacation shares. Unless the mode is 2,
' wages that moved by more than a cent become lines in idse and movt, and mode 5 also stores every
' wage in MSTNOM.
Partial Class duro34
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and works only through the form's controls and files. La400.Text must
    ''' hold the data folder with its trailing separator, because every file name is appended to it
    ''' directly. Results go to List1, label7 to Label9, the idse and movt files and, in mode 5,
    ''' MSTNOM.
    ''' </summary>
    Private Sub imprimir2()
        ' Everything is local, so each call starts with hasta, ayum, vuelva, maest counters and
        ' all sum and gt totals at zero and every string at Nothing. The flow relies on that:
        ' hasta goes from 0 to 1 before the first read, and an unset parte or Deptorr compares
        ' equal to "".
        Dim vacadia, vacadia1, dias3, dias2, dias1, contalimpleado2, numtotempleados5, contalimpleado1, numtotempleados4, contalimpleado, numtotempleados, reverse, vueltas As Double
        Dim fecing As String
        Dim salintval, diat, dapvacat, dvacac As Double
        Dim vacadiatab2, vacadiatab1, vacadiatab As String
        Dim minimo As Double
        Dim cprepun, cpreasis, cextras, cotras As String
        Dim gtdespensa2, gtfb, gt258, gtprepun, gt234, gtpreasis, gtotrosing, gt96, gtdespensa, gttotal, gt60, gt48, gt72, gt36, gtextras, gtsueldo As Double
        Dim sumdespensa2, sumfb, sum258, sumprepun, sum234, sumpreasis As Double
        Dim otrosing As String
        Dim sumotrosing, sum96, sumdespensa, sumtotal, sum60, sum48, sum72, sumotras, sumextras, sumsueldo, horasdia, diaprom, horasdobles, totdias As Double
        Dim saldiario, totpercep, otrasfb, saldia, sueldo, extras, imp270, imp258, despensa2, premiopunt, imp234, premioasis, imp96, despensa, imp72, imp60, imp48, imp36, cifra As String
        Dim promdiaant, promdia As Double
        Dim minus As String
        Dim ooo As Double
        Dim dently, arr As String
        Dim conter, hasta, maest As Double
        Dim Mesfi, Mesin, parte As String
        Dim hojas, vuelva, ayum As Double
        Dim Deptorr, Deptx, Arra, Cia As String
        Dim hex, varp, vpas, vpr, recibo, pmonfontg, pmonfont, paisfontg, paisfont, pesfontg As Double
        Dim pesfont, letfontg As Single
        Dim letfont, cmpfont, norfont As Double
        Dim tipo As String
        Dim lintot, linacu1, linac5, linac4, lindesta, lmriesgo, linac3, linac2, linac1, linacu, lininut, linutil4, linutil1, linutil, linutil2 As Double
        Dim lneca7, n0, n9, lneca6, lneca5, lneca4, lneca3, lneca2, lneca1, lnemp, empre, min1, robusto, dfech As Double
        Dim otra517, otra509, otra501, Incd As String
        Dim dat337, palabra As String
        Dim posicion, acu2, acu1, acu As Double
        Dim acumula As String
        Dim dac, dper, sueldom, dultim, dprim, primer, numdia, gsgavp3, gsgavp2, gsgavp1, regtot, negetot, cada, qui As Double
        Dim tipsal As String
        Dim bontot, aguitot, cua1, cua, vacaneg As Double
        Dim nssmov, nombre, siglo, puestos, character As String
        Dim regreso As Double
        Dim hasta1, horario, trabl, Infond, mastal, salint, nulo, daipa, difonca1n, dai4, dapva, sumad1, dvacath, numintto, sueld9 As String
        Dim sueld As Double
        Dim vacasad, ssdr, sdr As String
        Dim dai1, dapvacatnor, diat1, result, suma1, dapvacanor, dapvaca, dai, daip, vacanor, vacacio, numinttot, diasevacac, gota As Double
        Dim cdespensa2, cfb, c258, c234, c72, c96, cdespensa, ctotal, c48, c60, csueldo, cdias As String
        Dim extrasgrav, excdesp2, excpunt, excdesp, excasis As Double
        Dim diasdesp, imp168, imp131, dat329, dat321, salminimo, salbase, deptomov2, dat465, dat457, dat409, imp144, dat417, imp270b, despensab As String
        Dim dat449, dat361, dat353, dat345, dat289, dat0, dat281, imp108, imp156, dat489 As String
        Dim largo, valnum, numhorasext, numincap As Double
        Dim deptomov, incapac, horasext, diastrab, dat205, dat197, fecmov2, fecmov1, cvemov As String
        Dim whi, xu, reverse2, reverse1 As Double
        Dim formats3, sp2, sp1, seguir As String
        Dim renglon, blanco, icljk As Double
        Dim comp, parte12, formats1, formats As String
        Dim marca, maestro As Double
        Dim ejem As String
        Dim mosca, linter, seg, geor As Double
        Dim Firma5, Firma1, Fecf1, Fecpag, DomicilioCiaX, DireccionPatronCiaX, RFCCompletoCiaX, NombreCiaX, SalarioMant, NombrePatronCiaX, RFCCiaX, IMSSPATRONCiaX, CiaY2, CiaY1 As String
        Dim tiempo As Double
        Dim seneta1, cineta1, cuaneta1, tuneta1, deuta1, uneta1, seneta, cineta, cuaneta, tuneta, deuta, uneta, n1, sfech As String
        Dim anti As Double
        Dim lineaidse, lineamovt, vacasth, vacasth1 As String
        Dim rr, rrr, rrrr As Double
        Dim otra541, otra533, otra525, clave As String
        Dim despensaorig As String
        Dim I As Double

        ' Cia is the company code that suffixes nearly every data file and the lock marker. It is
        ' read before any On Error statement, so a missing MCIA.TXT raises a normal exception to
        ' the caller.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Cia)
        FileClose(1)
        ' From here to the end, every runtime error jumps to 11111, shows the "another user"
        ' message and leaves the method. Once the duro341 marker is made, the error first passes
        ' through 11113, which closes the files and removes the marker.
        On Error GoTo 11111
        Dim numero3 As String = New String(" "c, 5)
        numero3 = "Error"
        ' Each pass rewrites both probe files and then renames the second one over the first. Any
        ' I/O failure in these five passes jumps to 11111 before the marker exists, so nothing
        ' needs cleaning up.
        For I = 1 To 5
            FileOpen(1, La400.Text & "errorred" & Cia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, numero3, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & Cia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, numero3, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & Cia & ".txt")
            Rename(La400.Text & "errorred1" & Cia & ".txt", La400.Text & "errorred" & Cia & ".txt")
        Next I
        ' FileClose with no argument closes every file number still open.
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro341" & Cia & ".txt") <> "" Then Kill(La400.Text & "duro341" & Cia & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Spins with no delay or timeout for as long as another run's marker exists, and continues
        ' only once that marker has been removed.
        If Dir(La400.Text & "duro341" & Cia & ".txt") <> "" Then GoTo 1
        ' Only the marker's existence matters to the checks; its content is never read back.
        FileOpen(1, La400.Text & "duro341" & Cia & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        sfech = Combo1.Text
        ' FECHAS reports through dfech, and only a zero result accepts the date. On rejection the
        ' marker is removed by hand before Exit Sub, because the error path that normally cleans
        ' it up is not taken.
        Call FECHAS(sfech, dfech)
        If dfech = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro341" & Cia & ".txt")
            Exit Sub
        End If
112:
        sfech = Combo2.Text
        Call FECHAS(sfech, dfech)
        If dfech = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro341" & Cia & ".txt")
            Exit Sub
        End If
20:         sfech = Text7.Text
        Call FECHAS(sfech, dfech)
        If dfech = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
            Kill(La400.Text & "duro341" & Cia & ".txt")
            Exit Sub
        End If
21:         List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' Random-mode FileGet with StringIsFixedLength reads as many characters as the target
        ' string already holds. These buffers therefore must keep the record lengths 600, 150, 72
        ' and 325 that the FileOpen calls declare.
        Dim Movmast As String = New String(" "c, 600)
        Dim Movmast1 As String = New String(" "c, 600)
        Dim classtot As String = New String(" "c, 150)
        Dim clas As String = New String(" "c, 600)
        Dim comodin2 As String = New String(" "c, 72)
        Dim comodinp As String = New String(" "c, 72)
        Dim CiaX As String = New String(" "c, 325)
        ' robusto is the run mode. 5 skips headers and list lines and stores the wage in MSTNOM; 2
        ' skips headers, list lines and the idse/movt step; 3 and 4 omit only the per-employee
        ' name line; 1 skips the page-break check.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, robusto)
        FileClose(1)
        ' Of these values only lneca1 and lneca2 steer the flow, as the page line limits checked
        ' at 40701 and 40702.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, empre)
        Input(1, lnemp)
        Input(1, lneca1)
        Input(1, lneca2)
        Input(1, lneca3)
        Input(1, lneca4)
        Input(1, lneca5)
        Input(1, lneca6)
        Input(1, lneca7)
        Input(1, n0)
        n1 = Space(n0)
        Input(1, n9)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS1.TXT", OpenMode.Input)
        Input(1, linutil2)
        Input(1, linutil)
        Input(1, linutil1)
        Input(1, linutil4)
        Input(1, lininut)
        Input(1, linacu)
        Input(1, linac1)
        Input(1, linac2)
        Input(1, linac3)
        Input(1, lmriesgo)
        Input(1, lindesta)
        Input(1, linac4)
        Input(1, linac5)
        Input(1, linacu1)
        Input(1, lintot)
        FileClose(1)
        ' LINEAS3 overwrites the first nine values just read from LINEAS1; only the last six
        ' values of LINEAS1 survive.
        FileOpen(1, La400.Text & "LINEAS3.TXT", OpenMode.Input)
        Input(1, linutil2)
        Input(1, linutil)
        Input(1, linutil1)
        Input(1, linutil4)
        Input(1, lininut)
        Input(1, linacu)
        Input(1, linac1)
        Input(1, linac2)
        Input(1, linac3)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, tipo)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, tipo)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, norfont)
        Input(1, cmpfont)
        Input(1, letfont)
        Input(1, letfontg)
        Input(1, pesfont)
        Input(1, pesfontg)
        Input(1, paisfont)
        Input(1, paisfontg)
        Input(1, pmonfont)
        Input(1, pmonfontg)
        FileClose(1)
        ' recibo picks the page limit: 0 or 1 uses lneca2, any other value uses lneca1.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, recibo)
        FileClose(1)
        ' vpr equal to 3 selects the 18-day, 30 % vacation base at 40439; every other value gives
        ' 15 days and 25 %.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, vpr)
        Input(1, vpas)
        FileClose(1)
30:         GoTo 31
31:         FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, varp)
        FileClose(1)
34:         GoTo 41
41:         FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, hex)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Cia)
        FileClose(1)
        ' Unless Incd is "S", the despensa amount at position 84 is zeroed for every movement, so
        ' it never reaches the totals.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, Incd)
        FileClose(1)
        GoTo 70
70:         FileOpen(1, La400.Text & "DEDUCA" & Cia & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, comodin2, 1, True)
        FileClose()
        uneta = Mid(comodin2, 1, 9)
        deuta = Mid(comodin2, 13, 9)
        tuneta = Mid(comodin2, 25, 9)
        cuaneta = Mid(comodin2, 37, 9)
        cineta = Mid(comodin2, 49, 9)
        seneta = Mid(comodin2, 61, 9)
        FileClose(1)
        GoTo 92
92:         FileOpen(1, La400.Text & "PERCEA" & Cia & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, comodinp, 1, True)
        comodin2 = comodinp
        FileClose()
        uneta1 = Mid(comodin2, 1, 9)
        deuta1 = Mid(comodin2, 13, 9)
        tuneta1 = Mid(comodin2, 25, 9)
        cuaneta1 = Mid(comodin2, 37, 9)
        cineta1 = Mid(comodin2, 49, 9)
        seneta1 = Mid(comodin2, 61, 9)
        FileClose(1)
        GoTo 100
100:        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Cia)
        FileClose(1)
        tiempo = 1
        Dim compo(100) As String
150:        FileOpen(1, La400.Text & "CIA" & Cia & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CiaX, 1, True)
        CiaY1 = Strings.Left(CiaX, 255)
        CiaY2 = Strings.Right(CiaX, 70)
        FileClose(1)
155:        IMSSPATRONCiaX = Mid(CiaY1, 58, 15)
        RFCCiaX = Mid(CiaY1, 86, 15)
        NombrePatronCiaX = Mid(CiaY1, 114, 15)
        FileClose(1)
        SalarioMant = "0000000000"
        NombreCiaX = Strings.Left(CiaY1, 45)
        RFCCompletoCiaX = Strings.Right(CiaY1, 30) & Mid(CiaY2, 1, 5)
        DireccionPatronCiaX = Mid(CiaY2, 17, 35)
        DomicilioCiaX = Mid(CiaY1, 142, 45)
130:        FileOpen(1, La400.Text & "FEDIA" & Cia & ".TXT", OpenMode.Input)
        Input(1, Arra)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(Arra, 2) & ".TXT", OpenMode.Input)
        Input(1, min1)
        FileClose(1)
140:        FileOpen(2, La400.Text & "MSTNOM" & Cia & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & Cia & ".TXT", OpenMode.Random, , , 150)
        FileOpen(7, La400.Text & "idse" & Cia & ".TXT", OpenMode.Output)
        FileOpen(8, La400.Text & "movt" & Cia & ".TXT", OpenMode.Output)
        ' Defaulting Text3 to "00" makes parte "00", which turns the filter into a match on the
        ' employee key prefix alone.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
            Text3.Text = "00"
        End If
        ' DateString is MM-dd-yyyy, so for example "06-15-2024" becomes "150624" in ddMMyy form.
        Fecpag = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 2)
        Fecf1 = Text7.Text
        ' Firma1 is Text1's last two characters, right-aligned. Through Firma5, a nonzero value
        ' replaces the total days as the divisor at 40431.
        Firma1 = Strings.Right("  " & Text1.Text, 2)
        Firma5 = Firma1
270:        If varp = 0 Then
        Else
            Deptx = Text2.Text
290:            If Deptx = "" Then GoTo 300
            Deptx = Strings.Right("00" & Deptx, 2)
            geor = 1
            seg = 1
            GoTo 2040
        End If
300:        Deptorr = Text3.Text & Text4.Text
312:        If Deptorr = "" Then
            GoTo 320
        End If
313:        ayum = 0
        vuelva = 0
        linter = 1
314:        parte = Strings.Left(Deptorr, 2)
        ' Pads to two digits, so "3" becomes "03".
        parte = Strings.Right("00" & parte, 2)
315:        If parte = "00" Then GoTo 320
316:        geor = 1
        ' Looks up the single department; seg = 2 brings control back to 317, where mosca = 1
        ' means the scan reached the end without a match.
        seg = 2
        GoTo 2040
317:        If mosca = 1 Then
            mosca = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:        Mesin = Combo1.Text
        Mesfi = Combo2.Text
1390:
1400:       ejem = "NOM" & Strings.Right(Arra, 2) & Cia & ".TXT"
1460:       FileOpen(3, La400.Text & ejem, OpenMode.Random, , , 600)
        maestro = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:       FileOpen(1, La400.Text & "NOMAS" & Cia & ".TXT", OpenMode.Random, , , 600)
        maest = 1
        marca = 0
        hojas = hojas + 1
        linter = 1
        anti = 1
        GoTo 1480
1480:       formats = "######.##"
        formats1 = "#####.##"
1490:       Mesin = Strings.Right(Mesin, 2) & Mid(Mesin, 3, 2) & Strings.Left(Mesin, 2)
        Mesfi = Strings.Right(Mesfi, 2) & Mid(Mesfi, 3, 2) & Strings.Left(Mesfi, 2)
1500:       If maestro > LOF(3) / 600 Then
            GoTo 9000
        End If
1510:       FileGet(3, clas, maestro, True)
1540:       parte12 = Mid(clas, 191, 2) & Mid(clas, 1, 4)
1550:       comp = Mid(clas, 12, 6)
1570:       comp = Strings.Right(comp, 2) & Mid(comp, 3, 2) & Mid(comp, 1, 2)
1580:
1590:
1600:       If Deptx = "" Then
        Else
            ' Every branch needs the movement date inside Mesin..Mesfi. Group mode compares the
            ' department with each compo entry; parte "00" compares Text4 with the key start; any
            ' other Deptorr must prefix department plus key; with no selection every record in
            ' range passes.
            GoTo 1640
        End If
1610:       If Deptorr = "" Then
        Else
1611:           If parte = "00" Then
            Else
                GoTo 1620
            End If
1612:           If comp >= Mesin And comp <= Mesfi And Mid(parte12, 3, Len(Deptorr) - 2) = Strings.Right(Deptorr, Len(Deptorr) - 2) Then
                ' With Deptorr "0012" this compares the first two key characters with "12". When
                ' Text4 is empty, Deptorr is "00" and both sides are empty, so every key matches.
                GoTo 1680
            End If
            GoTo 1700
1620:           If comp >= Mesin And comp <= Mesfi And Mid(parte12, 1, Len(Deptorr)) = Deptorr Then
                ' With Deptorr "0312" the record must be in department 03 and its key must start
                ' with "12".
                GoTo 1680
            End If
            GoTo 1700
        End If
1630:       If comp >= Mesin And comp <= Mesfi Then
            GoTo 1680
        End If
        GoTo 1700
1640:       For icljk = 1 To tiempo - 1
1650:           If comp >= Mesin And comp <= Mesfi And Mid(parte12, 1, 2) = compo(icljk) Then GoTo 1680
1660:       Next icljk
1670:       GoTo 1700
1680:       Movmast = clas
        conter = conter + 1
        ' A record with "9" at position 500 is counted in conter but is not copied into NOMAS.
        If Mid(clas, 500, 1) = "9" Then
        Else
1690:           FilePut(1, Movmast, CInt(anti), True)
            anti = anti + 1
        End If
1700:       ProgressBar1.Value = maestro
        maestro = maestro + 1
        GoTo 1500

2040:       If geor > LOF(4) / 150 Then
            mosca = 1
            GoTo 2111
        End If
2050:       FileGet(4, classtot, geor, True)
2060:       If parte = "" Then
        Else
2070:           If Mid(classtot, 4, 2) = parte Then
            Else
                ' A single-department lookup matches the code at position 4, takes the name from
                ' position 12 and stops at the first hit.
                GoTo 2110
            End If
2080:           arr = Mid(classtot, 12, 40)
            GoTo 2100
        End If
2090:       If Mid(classtot, 6, 2) = Deptx Then
            ' A group lookup matches the group field at position 6 and keeps scanning, so it
            ' gathers every department in the group; arr ends up from the last match.
            dently = Mid(classtot, 132, 2)
            compo(tiempo) = Mid(classtot, 4, 2)
            arr = Mid(classtot, 82, 10) & Mid(classtot, 134, 17)
            tiempo = tiempo + 1
            GoTo 2110
        End If
        GoTo 2110
2100:       dently = Mid(classtot, 132, 2)
        mosca = 0
        GoTo 2111
2110:       geor = geor + 1
        GoTo 2040
2111:       If seg = 1 Then GoTo 312
        If seg = 2 Then GoTo 317
9000:       hasta = hasta + 1
        reverse1 = 1
        reverse2 = 1
        Dim palabras(45) As String
        Dim interv(45) As String
        If robusto = 5 Then
        Else
            If robusto = 1 Then GoTo 9020
5:              If recibo = 0 Or recibo = 1 Then
            Else
                GoTo 12
            End If
11:
12:
13:
        End If
9020:       reverse1 = 1
        seguir = Space(2)
        sp1 = Space(1)
        sp2 = Space(3)
        formats3 = "##.##"
        blanco = 1
        renglon = 1
        linter = 1
        ' An empty NOMAS skips the whole employee pass but still reaches the closing messages.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        GoTo 9450
9380:       If robusto = 5 Then
        Else
            If robusto = 2 Then GoTo 9390
            ' With no department name found, the title falls back to the global-payroll text.
            If arr = "" Then arr = "   NOMINA GLOBAL   "
            label7.Text = "INTEGRACION DE SALARIO " & arr & " DEL " & Strings.Right(Mesin, 2) & "/" & Mid(Mesin, 3, 2) & "/" & Strings.Left(Mesin, 2) & " A " & Strings.Right(Mesfi, 2) & "/" & Mid(Mesfi, 3, 2) & "/" & Strings.Left(Mesfi, 2)
            Label8.Text = "INGRESO   DIAS  Sueldo   AGUINAL  P.VACAC. DIARIO   INTEGR.  EXTRAS   INTEGR. "
            Label9.Text = Space(16) & Strings.Left(uneta1, 8) & " INTEGR.   OTROS   INTEGR.  " & Strings.Left(cuaneta1, 8) & " INTEGR.  TOTAL    S.D.I. "
        End If
        GoTo 9391
9390:       For xu = 1 To lneca6
        Next xu
9391:       If whi = 1 Then GoTo 9525
        If whi = 2 Then GoTo 40703
9450:       If hasta > LOF(1) / 600 Then
        Else
            GoTo 9460
        End If
9451:       ooo = 1
        GoTo 9700
9452:       GoTo 9970
9453:       GoTo 15000
9460:       FileGet(1, Movmast, hasta, True)
        ' The first record prints the headers and is processed without a key break, because there
        ' is no previous employee to close.
        If ayum = 0 Then
            whi = 1
            GoTo 9380
        End If
9500:       If Mid(Movmast, 1, 4) = minus Then
            GoTo 9525
        End If
        vuelva = 1
        ooo = 2
        GoTo 9700
9525:       cvemov = Mid(Movmast, 1, 4)
540:        fecmov1 = Mid(Movmast, 6, 6)
        fecmov2 = Mid(Movmast, 12, 6)
580:        dat197 = Mid(Movmast, 197, 8)
        dat205 = Mid(Movmast, 205, 8)
590:        diastrab = Mid(Movmast, 18, 8)
        horasext = Mid(Movmast, 26, 8)
        incapac = Mid(Movmast, 481, 8)
        promdia = Val(Mid(Movmast, 18, 8))
        deptomov = Mid(Movmast, 191, 2)
        ' 19000 scans MSTDEP for the movement's department to get its period type dently, then
        ' resumes at 591.
        GoTo 19000
591:        If Val(incapac) = 8224 Then
            numincap = 0
        Else
            numincap = Val(incapac)
        End If
        numhorasext = Val(horasext)
        ' diastrab is replaced by the days scaled to the full period that was computed at 19001,
        ' and from here on it feeds totdias and every exemption cap.
        valnum = promdiaant
        largo = 8
        Call NUMEROS1(cifra, valnum, largo)
        diastrab = cifra
595:        imp36 = Mid(Movmast, 36, 11)
        imp48 = Mid(Movmast, 48, 11)
        imp60 = Mid(Movmast, 60, 11)
        dat489 = Mid(Movmast, 489, 2)
600:        imp72 = Mid(Movmast, 72, 11)
        imp156 = Mid(Movmast, 156, 11)
605:        imp108 = Mid(Movmast, 108, 11)
        imp96 = Mid(Movmast, 96, 11)
        ' The three leading spaces do not change the Val sums, because Val skips leading blanks.
        otra501 = sp2 & Mid(Movmast, 501, 8)
        otra509 = sp2 & Mid(Movmast, 509, 8)
        otra517 = sp2 & Mid(Movmast, 517, 8)
        otra525 = sp2 & Mid(Movmast, 525, 8)
        otra533 = sp2 & Mid(Movmast, 533, 8)
        otra541 = sp2 & Mid(Movmast, 541, 8)
610:        premioasis = Mid(Movmast, 222, 11)
        imp234 = Mid(Movmast, 234, 11)
        premiopunt = Mid(Movmast, 246, 11)
        despensa2 = Mid(Movmast, 438, 11)
615:        imp258 = Mid(Movmast, 258, 11)
        imp270 = Mid(Movmast, 270, 11)
        dat281 = sp2 & Mid(Movmast, 281, 8)
        dat0 = sp2 & "     .00"
        extras = Mid(Movmast, 180, 11)
620:        dat289 = sp2 & Mid(Movmast, 289, 8)
        dat345 = sp2 & Mid(Movmast, 345, 8)
        dat353 = sp2 & Mid(Movmast, 353, 8)
        dat361 = sp2 & Mid(Movmast, 361, 8)
        dat449 = sp2 & Mid(Movmast, 449, 8)
625:        imp270b = Mid(Movmast, 270, 11)
        despensab = Mid(Movmast, 84, 11)
        despensa = Mid(Movmast, 84, 11)
        If Incd <> "S" Then
            despensa = "       0.00"
            despensab = "       0.00"
            despensaorig = Mid(Movmast, 84, 11)
        End If
        dat417 = sp2 & Mid(Movmast, 417, 8)
        dat337 = sp2 & Mid(Movmast, 337, 8)
630:        sueldo = Mid(Movmast, 120, 11)
        imp144 = Mid(Movmast, 144, 11)
        dat409 = sp2 & Mid(Movmast, 409, 8)
631:        dat457 = sp2 & Mid(Movmast, 457, 8)
        dat465 = sp2 & Mid(Movmast, 465, 8)
        deptomov2 = Mid(Movmast, 191, 2)
        saldia = Mid(Movmast, 297, 8)
        salbase = Mid(Movmast, 305, 8)
        ' otrasfb is the sum of the three 11-character amounts at positions 374, 386 and 398,
        ' formatted by NUMEROS.
        valnum = Val(Mid(Movmast, 374, 11)) + Val(Mid(Movmast, 386, 11)) + Val(Mid(Movmast, 398, 11))
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        otrasfb = cifra
        salminimo = Mid(Movmast, 313, 8)
        dat321 = Mid(Movmast, 321, 8)
        dat329 = Mid(Movmast, 329, 8)
640:        imp131 = Mid(Movmast, 131, 12)
        imp168 = Mid(Movmast, 168, 11)
645:        valnum = Val(sueldo) + Val(extras) + Val(premioasis) + Val(imp234) + Val(imp36) + Val(premiopunt) + Val(despensa2) + Val(imp258) + Val(imp60) + Val(imp48) + Val(imp96) + Val(imp72) + Val(otra501) + Val(otra509) + Val(otra517) + Val(despensa) + Val(imp270) + Val(otrasfb)
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        totpercep = cifra
        saldiario = Mid(Movmast, 213, 8)
        If Val(saldiario) = 0 Then
        Else
9582:
        End If
9590:       totdias = totdias + Val(diastrab)
        If hex = 1 And (diaprom = 6 Or diaprom = 5 Or diaprom = 7) Then
            ' With hex = 1 in a period type of 5 to 7, this and the three lines below give
            ' min(hours, 9). For example, 12 hours gives 3 and then 9, while 5 hours gives -4 and
            ' then 5.
            horasdobles = numhorasext - 9
        Else
            GoTo 95913
        End If
        If Math.Abs(horasdobles) = 0 Then horasdobles = 9
        If horasdobles > 0 Then horasdobles = 9
        If horasdobles < 0 Then horasdobles = numhorasext
        GoTo 95914
95913:      If hex = 1 And diaprom = 15 Then numhorasext = numhorasext - 18
        If Math.Abs(horasdobles) = 0 Then horasdobles = 18
        If horasdobles > 0 Then horasdobles = 18
        If horasdobles < 0 Then horasdobles = numhorasext
        If cineta1 = "DESPENSA." Then
            diasdesp = "7"
        Else
            If cineta1 = "DESPENSA:" Then
                diasdesp = "30"
            Else
                diasdesp = diastrab
            End If
        End If
95914:      If cineta1 = "DESPENSA." Then
            diasdesp = "7"
        Else
            If cineta1 = "DESPENSA:" Then
                diasdesp = "30"
            Else
                diasdesp = diastrab
            End If
        End If
95915:      If Strings.Left(uneta1, 6) = "PRE.AS" Then
        Else
            GoTo 95911
        End If
9591:       If Val(premioasis) > Int(Val(salbase) * Val(diastrab) * 0.1 * 100 + 0.5) / 100 Then
            excasis = Val(premioasis) - Int(Val(salbase) * Val(diastrab) * 0.1 * 100 + 0.5) / 100
            premioasis = Str(excasis)
        Else
            excasis = 0
            premioasis = Str(excasis)
        End If
95911:      If Strings.Left(cineta1, 6) = "DESPE." Or Strings.Left(cineta1, 9) = "DESPENSA." Or cineta1 = "DESPENSA:" Then
        Else
            GoTo 9592
        End If
95912:      If Val(despensa) > Int(Val(salminimo) * Val(diasdesp) * 0.4 * 100 + 0.5) / 100 Then
            excdesp = Val(despensa) - Int(Val(salminimo) * Val(diasdesp) * 0.4 * 100 + 0.5) / 100
            despensa = Str(excdesp)
        Else
            excdesp = 0
            despensa = Str(excdesp)
        End If
9592:       If Strings.Left(cuaneta1, 6) = "PRE.PU" Then
        Else
            GoTo 9594
        End If
9593:       If Val(premiopunt) > Int(Val(salbase) * Val(diastrab) * 0.1 * 100 + 0.5) / 100 Then
            ' The punctuality bonus follows the same 10 % rule as the attendance bonus above.
            excpunt = Val(premiopunt) - Int(Val(salbase) * Val(diastrab) * 0.1 * 100 + 0.5) / 100
            premiopunt = Str(excpunt)
        Else
            excpunt = 0
            premiopunt = Str(excpunt)
        End If
9594:       If Strings.Left(seneta1, 6) = "DESPE." Or Strings.Left(seneta1, 9) = "DESPENSA." Or cineta1 = "DESPENSA:" Then
        Else
            GoTo 9610
        End If
9595:       If Val(despensa2) > Int(Val(salminimo) * Val(diasdesp) * 0.4 * 100 + 0.5) / 100 Then
            ' The second pantry amount follows the 40 % rule. The "DESPENSA:" test still looks at
            ' cineta1, not seneta1.
            excdesp2 = Val(despensa2) - Int(Val(salminimo) * Val(diasdesp) * 0.4 * 100 + 0.5) / 100
            despensa2 = Str(excdesp2)
        Else
            excdesp2 = 0
            despensa2 = Str(excdesp2)
        End If
9610:       If ayum = 0 Or vuelva = 1 Then GoTo 9840
9612:       If hex = 1 And (diaprom = 6 Or diaprom = 5 Or diaprom = 7) Then
            ' The exempt part is twice the hourly wage for the double hours. With saldiario 240,
            ' horasdia 8 and 9 hours that is 540.00, so 700.00 of overtime leaves 160.00.
            extrasgrav = Val(extras) - Val(saldiario) / horasdia * 2 * horasdobles
        Else
            If hex = 1 And diaprom = 15 Then
                extrasgrav = Val(extras) - Val(saldiario) / horasdia * 2 * 18
            Else
                extrasgrav = Val(extras)
            End If
        End If
9611:       If extrasgrav <= 0 Then
            ' The exemption can be larger than the overtime paid, so a negative result is raised
            ' to zero.
            extrasgrav = 0
        End If
9640:       sumsueldo = sumsueldo + Val(sueldo)
        ' The sum* totals belong to the current employee and are cleared at 9750; the gt* totals
        ' run across all employees.
        sumextras = sumextras + extrasgrav
        sumotras = sumotras + Val(imp36) + Val(imp72) + Val(otra501) + Val(otra509) + Val(otra517) + Val(imp234) + Val(despensa2) + Val(despensa)
        sum72 = sum72 + Val(imp72)
        sum48 = sum48 + Val(imp48)
        sum60 = sum60 + Val(imp60)
        sumtotal = sumtotal + Val(totpercep)
        sumdespensa += Val(despensa) + Val(imp270)
        sum96 = sum96 + Val(imp96)
        sumotrosing = sumotrosing + Val(otrosing)
        sumpreasis = sumpreasis + Val(premioasis)
        sum234 = sum234 + Val(imp234)
        sumprepun = sumprepun + Val(premiopunt)
        sum258 = sum258 + Val(imp258)
        sumfb = sumfb + Val(otrasfb)
        sumdespensa2 = sumdespensa2 + Val(despensa2)
9650:       gtsueldo = gtsueldo + Val(sueldo)
        gtextras = gtextras + extrasgrav
        gt36 = gt36 + Val(imp36)
        gt72 = gt72 + Val(imp72)
        gt48 = gt48 + Val(imp48)
        gt60 = gt60 + Val(imp60)
        gttotal = gttotal + Val(totpercep)
        gtdespensa += Val(despensa) + Val(imp270)
        gt96 = gt96 + Val(imp96)
        gtotrosing = gtotrosing + Val(otrosing)
        gtpreasis = gtpreasis + Val(premioasis)
        gt234 = gt234 + Val(imp234)
        gtprepun = gtprepun + Val(premiopunt)
        gt258 = gt258 + Val(imp258)
        gtfb = gtfb + Val(otrasfb)
        gtdespensa2 = gtdespensa2 + Val(despensa2)
9670:       minus = Mid(Movmast, 1, 4)
        ayum = 1
        marca = 1
9680:       ayum = 1
9690:       ProgressBar1.Value = hasta
        hasta = hasta + 1
        GoTo 9450
9700:       valnum = totdias
        largo = 7
        Call NUMEROS1(cifra, valnum, largo)
        cdias = cifra
        valnum = sumsueldo
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        csueldo = cifra
        valnum = sumotras
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        cotras = cifra
        valnum = sum60
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        c60 = cifra
        valnum = sumextras
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        cextras = cifra
        valnum = sum48
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        c48 = cifra
        valnum = sumtotal
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        ctotal = cifra
        valnum = sumdespensa
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        cdespensa = cifra
        valnum = sum96
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        c96 = cifra
        valnum = sum72
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        c72 = cifra
        valnum = sumpreasis
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        cpreasis = cifra
        valnum = sum234
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        c234 = cifra
        valnum = sumprepun
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        cprepun = cifra
        valnum = sum258
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        c258 = cifra
        valnum = sumfb
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        cfb = cifra
        valnum = sumdespensa2
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        cdespensa2 = cifra
40430:      GoTo 41120
40439:      If vpr = 3 Then
            ' The vacation base is 15 days and 25 % by default. vpr = 3 raises it to 18 days and
            ' 30 % and adds 1 to minimo.
            gota = 0.3
            minimo = minimo + 1
            diasevacac = 18
        Else
            gota = 0.25
            diasevacac = 15
        End If
        ' Two-character fields at positions 376, 378 and 380 of the master record override the
        ' days, minimo and the percentage; for example "35" gives 0.35.
        If Val(vacadiatab) > 0 Then diasevacac = Val(vacadiatab)
        If Val(vacadiatab1) > 0 Then minimo = Val(vacadiatab1)
        If Val(vacadiatab2) > 0 Then gota = Val(vacadiatab2) / 100
40431:      numinttot = totdias
        ' The day divisor falls back to 1 when it is zero or negative, so the averages below never
        ' divide by zero.
        If numinttot <= 0 Then numinttot = 1
        If Val(Firma5) > 0 Then numinttot = Val(Firma5)
        ' A zero daily wage in the master record is replaced by the average, sumsueldo /
        ' numinttot, rounded to cents; that average also becomes saldia.
        If dvacac = 0 Then
            dvacac = Int(sumsueldo / numinttot * 100 + 0.5) / 100
            valnum = dvacac
            largo = 8
            Call NUMEROS1(cifra, valnum, largo)
            saldia = cifra
        End If
        ' With saldia 300, minimo 12 and gota 0.25, vacacio is 900.00. With 15 days, vacanor is
        ' 4500.00 and is listed under the AGUINAL heading.
        vacacio = Int(Val(saldia) * minimo * gota * 100 + 0.5) / 100
        vacanor = Int(Val(saldia) * diasevacac * 100 + 0.5) / 100
40432:      daip = Int(sumotras / numinttot * 100 + 0.5) / 100
        dai = Int(sumprepun / numinttot * 100 + 0.5) / 100
        ' These are the yearly amounts above divided by 365: 900/365 gives 2.47 and 4500/365 gives
        ' 12.33, so suma1 is 14.80.
        dapvaca = Int(Val(saldia) * minimo * gota / 365 * 100 + 0.5) / 100
        dapvacanor = Int(Val(saldia) * diasevacac / 365 * 100 + 0.5) / 100
40433:      dapvacat = Int(dapvacat * 100 + 0.5) / 100
        suma1 = dapvaca + dapvacanor
        result = Int(sumpreasis / numinttot * 100 + 0.5) / 100
40434:      If Int(diat * 100) <= 0 Then
        Else
            ' diat is a percentage of saldia from the master record; for example 300 at 5 % adds
            ' 15.00 to suma1.
            diat1 = Int(Val(saldia) * diat / 100 * 100 + 0.5) / 100
            suma1 = suma1 + diat1
        End If
40435:      dapvacatnor = Int(sumextras / numinttot * 100 + 0.5) / 100
40436:      dai1 = suma1 + dapvacatnor + result + daip + dai
        valnum = sumsueldo
        largo = 12
        Call NUMEROS(cifra, valnum, largo)
        sdr = cifra
        valnum = vacanor
        largo = 12
        Call NUMEROS(cifra, valnum, largo)
        ssdr = cifra
        valnum = vacacio
        largo = 12
        Call NUMEROS(cifra, valnum, largo)
        vacasad = cifra
        ' The integrated wage is the daily wage plus the vacation, overtime, attendance, other and
        ' punctuality shares. It is capped at min1 / 100 * 25, rounded to cents.
        sueld = dvacac + dai1
        If sueld > min1 / 100 * 25 Then
            sueld = Int(min1 / 100 * 25 * 100 + 0.5) / 100
        End If
        valnum = sueld
        largo = 12
        Call NUMEROS(cifra, valnum, largo)
        sueld9 = cifra
        valnum = numinttot
        largo = 9
        Call NUMEROS1(cifra, valnum, largo)
        numintto = cifra
        If dvacac = 0 Then
            dvacac = Int(sumsueldo / numinttot * 100 + 0.5) / 100
        End If
        valnum = dvacac
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        dvacath = cifra
        valnum = suma1
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        sumad1 = cifra
        valnum = dapvacatnor
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        dapva = cifra
        valnum = result
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        dai4 = cifra
        valnum = daip
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        difonca1n = cifra
        valnum = dai
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        daipa = cifra
        valnum = dai1
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        nulo = cifra
        valnum = salintval
        largo = 11
        Call NUMEROS(cifra, valnum, largo)
        salint = cifra
        ' Mode 5 goes straight to the store step, mode 2 skips both list lines and the idse/movt
        ' step, and every other mode lists two lines for the employee.
        If robusto = 5 Then GoTo 9685
        If robusto = 2 Then GoTo 40437
        ' The first line shows the entry date, days, wages, AGUINAL, vacation premium, daily wage,
        ' its share, overtime and its share. The second shows the attendance, other and
        ' punctuality amounts with their shares, the total and the integrated wage.
        List1.Items.Add(Strings.Left(fecing, 2) & "-" & Mid(fecing, 3, 2) & "-" & Strings.Right(fecing, 2) & " " & Strings.Right(numintto, 6) & Strings.Right(sdr, 9) & Strings.Right(ssdr, 9) & Strings.Right(vacasad, 9) & Strings.Right(dvacath, 9) & Strings.Right(sumad1, 9) & Strings.Right(cextras, 9) & Strings.Right(dapva, 9))
        List1.Items.Add(Space(15) & Strings.Right(cpreasis, 9) & Strings.Right(dai4, 9) & Strings.Right(cotras, 9) & Strings.Right(difonca1n, 9) & Strings.Right(cprepun, 9) & Strings.Right(daipa, 9) & Strings.Right(nulo, 9) & Strings.Right(sueld9, 9))
9685:       vacasth = Str(Val(sueld9) * 100)
        vacasth1 = Str(Val(sueld9) * 100)
        vacasth = Strings.Right("000000" & Strings.Right(vacasth, Len(vacasth) - 1), 6)
        vacasth1 = Strings.Right("000000000" & Strings.Right(vacasth1, Len(vacasth1) - 1), 9)
        ' Old and new wages are compared in cents. Equal values or a one-cent difference skip the
        ' output lines, and so does a blank 11-character field at position 38.
        rr = Int(Val(Mid(Movmast1, 61, 12)) * 100 + 0.5)
        rrr = Int(Val(sueld9) * 100 + 0.5)
        rrrr = rr - rrr
        If rr = rrr Then GoTo 9691
        If rrrr < 0 Then rrrr = rrrr * -1
        If rrrr = 1 Then GoTo 9691
        If rrrr = 0 Then GoTo 9691
        If Mid(Movmast1, 38, 11) = "           " Then GoTo 9691
        ' The name is built from positions 6 (22 characters) and 127 (15 characters), with every
        ' "$" turned into a space, before 42000 splits it.
        clave = Mid(Movmast1, 6, 22) & Mid(Movmast1, 127, 15)
        For dai1 = 1 To Len(clave)
            If Mid(clave, dai1, 1) = "$" Then Mid(clave, dai1, 1) = " "
        Next dai1
        nombre = clave
        ' regreso = 3 makes the name splitter return to 7962.
        regreso = 3
        GoTo 42000
7962:       nssmov = Mid(Movmast1, 93, 18)
        ' Both lines start with the first 11 characters of RFCCiaX and the master field at
        ' position 38. The idse line then has three 25-character name parts, the six-digit wage
        ' and today's date as ddMMyyyy.
        lineaidse = Mid(RFCCiaX, 1, 11) & Mid(Movmast1, 38, 11) & interv(1) & "  " & interv(2) & "  " & character & "  " & Strings.Right(vacasth, 6) & "      100" & Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 4) & "     07                " & nssmov & "9"
        lineamovt = Mid(RFCCiaX, 1, 11) & Mid(Movmast1, 38, 11) & "07" & Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 4) & "        " & Strings.Right(vacasth1, 9)
        PrintLine(7, lineaidse)
        PrintLine(8, lineamovt)
9691:       If robusto = 5 Then
            ' In this mode the new wage goes into the master record last read (maest), 12
            ' characters at position 61, once the old one is compared above, and nothing is listed.
            mastal = Movmast1
            Mid(mastal, 61, 12) = sueld9
            Movmast1 = mastal
            FilePut(2, Movmast1, CInt(maest), True)
            GoTo 9750
        End If
        ' The blank line separates employees in the list.
        List1.Items.Add(Space(80))
        vueltas = vueltas + 1
        GoTo 9750
40437:
40445:
9750:       sumsueldo = 0
        ' Clears the per-employee totals so the next key group starts from zero; the gt totals are
        ' kept.
        totdias = 0
        sumextras = 0
        sumotras = 0
        sum72 = 0
        sum48 = 0
        sum60 = 0
        sumtotal = 0
        sumdespensa = 0
        sum96 = 0
        sumotrosing = 0
        vacaneg = 0
        cua = 0
        cua1 = 0
        aguitot = 0
        bontot = 0
        sumpreasis = 0
        sum234 = 0
        sumprepun = 0
        sum258 = 0
        sumfb = 0
        sumdespensa2 = 0
9760:       numtotempleados = numtotempleados + contalimpleado
        numtotempleados4 = numtotempleados4 + contalimpleado1
        numtotempleados5 = numtotempleados5 + contalimpleado2
        ' Except in mode 1, the page-line count is checked at 40700, and reverse = 2 brings
        ' control back to 9780.
        If robusto = 1 Then
        Else
            vueltas = vueltas + 1
            linter = linter + 3
            reverse = 2
            GoTo 40700
        End If
9780:       If ooo = 1 Then GoTo 9452
        ' ooo tells where to go after the flush: 1 finishes the run, 2 resumes the record that
        ' caused the key break.
        If ooo = 2 Then GoTo 9525
9840:       If maest > LOF(2) / 600 Then
            ' The master scan only moves forward from maest, so a key is found only if NOMAS keys
            ' come in the same ascending order as MSTNOM. A missing key is reported and processing
            ' continues at 9612.
            vuelva = 0
            MsgBox("LA CLAVE " & Mid(Movmast, 1, 4) & " NO EXISTE")
        Else
9850:           FileGet(2, Movmast1, maest, True)
9880:           If Strings.Left(Movmast1, 4) > Strings.Left(Movmast, 4) Then
                vuelva = 0
                MsgBox("LA CLAVE " & Mid(Movmast, 1, 4) & " NO EXISTE")
            Else
9890:               If Strings.Left(Movmast1, 4) = Strings.Left(Movmast, 4) Then
                Else
                    GoTo 9960
                End If
9900:               clave = Mid(Movmast1, 6, 22) & Mid(Movmast1, 127, 15)
                ' Turns every "$" in the name into a space, character by character.
                For dai1 = 1 To Len(clave)
                    If Mid(clave, dai1, 1) = "$" Then Mid(clave, dai1, 1) = " "
                Next dai1
                nombre = clave
                hasta1 = Mid(Movmast1, 28, 10) & Mid(Movmast1, 124, 3)
                horario = Mid(Movmast1, 38, 11)
                nssmov = Mid(Movmast1, 93, 18)
                fecing = Mid(Movmast1, 73, 6)
                ' A zero daily wage here makes 40431 use the average wage instead.
                dvacac = Val(Mid(Movmast1, 49, 12))
                tipsal = Mid(Movmast1, 277, 1)
                ' diat is read as the percentage applied to saldia at 40434.
                diat = Val(Mid(Movmast1, 294, 6))
                puestos = Mid(Movmast1, 161, 20)
                salint = Mid(Movmast1, 61, 12)
                Infond = Mid(Movmast1, 300, 1)
                trabl = Mid(Movmast1, 301, 1)
                vacadiatab = Mid(Movmast1, 376, 2)
                vacadiatab1 = Mid(Movmast1, 378, 2)
                vacadiatab2 = Mid(Movmast1, 380, 2)
                salintval = Val(salint)
                qui = Val(Mid(Movmast1, 157, 2))
                cada = Val(Mid(Movmast1, 159, 2))
                ' The hours per day are hours plus minutes, for example 7 and 30 give 7.5, capped
                ' at 8; horasdia divides the daily wage in the overtime exemption.
                horasdia = qui + cada / 60
                If horasdia > 8 Then
                    horasdia = 8
                End If
                ' Modes 3 to 5 and mode 2 skip the name line; the other modes list key, name, the
                ' split field and the position 38 field.
                If robusto = 3 Or robusto = 4 Or robusto = 5 Then GoTo 9940
                If robusto = 2 Then
                Else
                    List1.Items.Add(Strings.Left(Movmast1, 4) & " " & nombre & " " & Strings.Left(hasta1, 4) & "-" & Mid(hasta1, 5, 6) & "-" & Mid(hasta1, 11, 3) & "       " & horario)
                    GoTo 9940
                End If
9935:
9930:
            End If
        End If
9940:       vuelva = 0
        GoTo 9612
9960:       maest = maest + 1
        GoTo 9840
9970:       If robusto = 5 Then GoTo 10000
        If robusto = 2 Then
        Else
            List1.Items.Add(Space(80))
            ' Str gives a leading space, so the count appears after "= ".
            List1.Items.Add("NUMERO DE EMPLEADOS = " & Str(vueltas))
            GoTo 10000
        End If
9980:
9981:
10000:      gtsueldo = 0
        gtextras = 0
        gt36 = 0
        gt72 = 0
        gt48 = 0
        gt60 = 0
        gttotal = 0
        gtdespensa = 0
        gt96 = 0
        gtotrosing = 0
        negetot = 0
        regtot = 0
        gsgavp1 = 0
        gsgavp2 = 0
        gsgavp3 = 0
        gtpreasis = 0
        gt234 = 0
        gtprepun = 0
        gt258 = 0
        gtfb = 0
        gtdespensa2 = 0
10010:      numtotempleados = 0
        numtotempleados4 = 0
        numtotempleados5 = 0
10020:      sumsueldo = 0
        sumextras = 0
        sumotras = 0
        sum72 = 0
        sum48 = 0
        sum60 = 0
        sumtotal = 0
        sumdespensa = 0
        sum96 = 0
        sumotrosing = 0
        sumpreasis = 0
        sum234 = 0
        sumprepun = 0
        sum258 = 0
        sumfb = 0
        sumdespensa2 = 0
10040:      gtsueldo = 0
        gtextras = 0
        gt36 = 0
        gt72 = 0
        gt48 = 0
        gt60 = 0
        gttotal = 0
        gtdespensa = 0
        gt96 = 0
        gtotrosing = 0
        gtpreasis = 0
        gt234 = 0
        gtprepun = 0
        gt258 = 0
        gtfb = 0
        gtdespensa2 = 0
10050:      GoTo 9453
19000:      geor = 1
        ' Finds the department of the current movement in MSTDEP to read its period type.
        GoTo 20040
19001:      diaprom = Val(dently)
19010:      If diaprom >= 1 And diaprom <= 6 Then promdiaant = (7 / diaprom) * promdia
19020:      If diaprom = 10 Then promdiaant = (10 / diaprom) * promdia
19030:      If diaprom = 13 Or diaprom = 15 Then promdiaant = (15 / diaprom) * promdia
        ' The period days are scaled to a full period. For types 1 to 6 the days are times 7 /
        ' type, so 5 days of type 5 give 7; for types 13 and 15 they are times 15 / type, so 13
        ' gives 15. Types 7 and 10 stay unchanged, and any other type keeps the previous
        ' promdiaant.
        If diaprom = 7 Then promdiaant = (7 / diaprom) * promdia
19040:      GoTo 591
20040:      If geor > LOF(4) / 150 Then
            ' With no match, dently keeps the value of the last department found.
            mosca = 1
            GoTo 19001
        End If
20050:      FileGet(4, classtot, geor, True)
20070:      If Mid(classtot, 4, 2) = deptomov Then
        Else
            GoTo 20110
        End If
20080:      dently = Mid(classtot, 132, 2)
        mosca = 0
        GoTo 19001
20110:      geor = geor + 1
        GoTo 20040
40700:      If recibo = 0 Or recibo = 1 Then
        Else
            ' Chooses which page limit applies, as set from RECIBO.
            GoTo 40702
        End If
40701:      If linter > lneca2 Then
            ' On overflow the line count restarts, and whi = 2 brings control back through the
            ' header block to 40703.
            linter = 1
            hojas = hojas + 1
            whi = 2
            GoTo 9390
        End If
        GoTo 40703
40702:      If linter > lneca1 Then
            linter = 1
            hojas = hojas + 1
            whi = 2
            GoTo 9390
        End If
40703:      If reverse = 1 Then GoTo 40445
        ' reverse selects where the page check returns; this method sets only 2.
        If reverse = 2 Then GoTo 9780
        If reverse = 3 Then GoTo 9940
        If reverse = 4 Then GoTo 9981
41120:      If Strings.Right(fecing, 2) > "25" Then
            ' A two-digit year above "25" is read as 19xx and otherwise as 20xx, so "150390"
            ' becomes "15031990".
            siglo = "19"
        Else
            siglo = "20"
        End If
        fecing = Strings.Left(fecing, 4) & siglo & Strings.Right(fecing, 2)
        If Strings.Right(Fecpag, 2) > "25" Then
            siglo = "19"
        Else
            siglo = "20"
        End If
        Fecpag = Strings.Left(Fecpag, 4) & siglo & Strings.Right(Fecpag, 2)
41130:      cua = Val(Strings.Right(fecing, 4))
        ' numdia is the number of whole calendar years between the entry year and the pay year;
        ' for 2020 to 2024 it is 3.
        cua1 = Val(Strings.Right(Fecpag, 4))
41140:      numdia = cua1 - cua - 1
41150:      If numdia >= 0 Then
        Else
            GoTo 41230
        End If
41160:      primer = Val(Mid(fecing, 3, 2))
        ' dprim and dultim are built from DIAMES's dias1 and dias2 for the month plus the day of
        ' the month; their difference plus one counts days inclusively.
        Call DIAMES(primer, dias1, dias2, dias3)
        dprim = dias1 - (dias2 - Val(Strings.Left(fecing, 2)))
41170:      primer = 12
        Call DIAMES(primer, dias1, dias2, dias3)
        dultim = dias1 - (dias2 - 31)
41180:      vacadia1 = (dultim - dprim) + 1
41190:      primer = 1
        Call DIAMES(primer, dias1, dias2, dias3)
        dprim = dias1 - (dias2 - 1)
41200:      primer = Val(Mid(Fecpag, 3, 2))
        Call DIAMES(primer, dias1, dias2, dias3)
        dultim = dias1 - (dias2 - Val(Strings.Left(Fecpag, 2)))
41210:      vacadia = (dultim - dprim) + 1
41220:      sueldom = Int(numdia * 365) + vacadia1 + vacadia
41230:      If (Mid(fecing, 3, 2) & Mid(fecing, 1, 2)) > (Mid(Fecpag, 3, 2) & Mid(Fecpag, 1, 2)) Then
            ' The anniversary has not yet come in the pay year, so the length is the full middle
            ' years times 365 plus the rest of the entry year and the part of the pay year already
            ' passed.
            sueldom = Int(numdia * 365) + vacadia1 + vacadia
        Else
            ' The anniversary has passed, so the length is 1461 days for four years, for example,
            ' plus the days from the entry month and day to the pay month and day, added at 41270.
            sueldom = Int((numdia + 1) * 365.25)
            GoTo 41250
        End If
41240:      dper = sueldom
        ' dac is the seniority in years and is passed with minimo to Vacaciones before the
        ' vacation base is set.
        dac = dper / 365
        Call Vacaciones(dac, minimo, promdia)
        deuta1 = CStr(vacadia1 + vacadia)
        ' Past one year, dper is reduced to the days counted inside the current year.
        If dper > 365 Then dper = CDbl(deuta1)
        GoTo 41271
41250:      primer = Val(Mid(fecing, 3, 2))
        Call DIAMES(primer, dias1, dias2, dias3)
        dprim = dias1 - (dias2 - Val(Strings.Left(fecing, 2)))
41260:      primer = Val(Mid(Fecpag, 3, 2))
        Call DIAMES(primer, dias1, dias2, dias3)
        dultim = dias1 - (dias2 - Val(Strings.Left(Fecpag, 2)))
41270:      dper = sueldom + (dultim - dprim + 1)
        dac = dper / 365
        Call Vacaciones(dac, minimo, promdia)
        deuta1 = CStr(dultim - dprim + 1)
        If dper > 365 Then dper = CDbl(deuta1)
41271:      GoTo 40439
42000:      character = ""
        ' Splits nombre at each space into palabras. Runs of spaces produce empty words, and each
        ' empty word closes an empty group.
        acumula = ""
42010:      acu = 1
        acu1 = 1
        acu2 = 1
42020:      For posicion = 1 To Len(nombre)
42030:          If Mid(nombre, posicion, 1) = " " Then
                palabras(acu1) = Mid(nombre, acu, posicion - acu)
                acu1 = acu1 + 1
                acu = posicion + 1
            End If
42040:      Next posicion
42050:      palabras(acu1) = Mid(nombre, acu, posicion - acu)
        acu1 = acu1 + 1
        acu = posicion + 1
42080:      For posicion = 1 To acu1
42090:          palabra = palabras(posicion)
42110:          If Len(palabra) = 2 Then
                ' Two-letter words stay in the group and join the next longer word, so "DE", "LA",
                ' "ROSA" give one group "DE LA ROSA ". Words shorter than two letters close the
                ' group without being added.
                acumula = acumula & palabra & " "
            Else
42120:              If Len(palabra) > 2 Then
                    acumula = acumula & palabra & " "
                End If
42130:              interv(acu2) = acumula
                ' interv(1) and interv(2) become the first two 25-character name fields, and all
                ' later groups are joined into character.
                acumula = ""
                acu2 = acu2 + 1
            End If
42140:
42100:      Next posicion
42150:      interv(1) = Strings.Left(interv(1) & Space(25), 25)
42160:      interv(2) = Strings.Left(interv(2) & Space(25), 25)
42170:      For posicion = 3 To acu2
42180:          character = character & interv(posicion)
42190:      Next posicion
42200:      character = Strings.Left(character & Space(25), 25)
        ' Only the idse/movt step calls the splitter, and it comes back here with regreso = 3.
        If regreso = 3 Then GoTo 7962
55:
15000:      FileClose()
        ' The scratch file is removed after each complete run.
        If Dir(La400.Text & "NOMAS" & Cia & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & Cia & ".TXT")
16000:      List1.Items.Add(" ")
        ' These messages are shown whether or not any line was written to idse and movt.
        List1.Items.Add("SE GENERO ARCHIVO IDSE" & Cia & ".TXT EN CARPETA " & La400.Text)
        List1.Items.Add("SE GENERO ARCHIVO MOVT" & Cia & ".TXT EN CARPETA " & La400.Text)
        List1.Focus()
        ' Removing the marker releases the company for the next run.
        If Dir(La400.Text & "duro341" & Cia & ".txt") <> "" Then
            Kill(La400.Text & "duro341" & Cia & ".txt")
        End If
        MsgBox("Se genero Archivo idse" & Cia & ".TXT Y movt" & Cia & ".TXT EN " & La400.Text)
        ProgressBar1.Visible = False
11112:
    End Sub
End Class
