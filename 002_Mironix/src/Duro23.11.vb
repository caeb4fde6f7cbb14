' Looks up an employee in fixed-length payroll files and fills the form with that employee's data
' and with prorated and vacation amounts. The three routines pass values through form controls,
' not shared fields. RUTINA1 reads settings from small text files and binary-searches three files:
' the period file for an entry already captured, the MSTNOM master by employee key, and MSTDEP by
' a key stored in the master record. It then writes amounts and a date into labels and leaves
' focus on Text3. RUTINA2 reads Text3, Text1 and those labels to put a prorated amount in Text4,
' then focuses Text6, which RUTINA3 reads with the same labels to compute vacation amounts, so
' RUTINA1 must run first.
Partial Public Class duro23
    Inherits System.Windows.Forms.Form

#Region "RUTINA1"
    ''' <summary>
    ''' Each binary search below keeps a fractional position and a step that halves on every pass.
    ''' It stops on an exact key match, or once the step falls below 0.01 after a read; with 10
    ''' records the step runs 10, 5, 2.5 and so on, and the search gives up on the 11th read.
    ''' </summary>
    Private Sub RUTINA1()
        Dim f2 As Object
        Dim Numer_let As String
        Dim regresa, existe, tipo_vaca, dias_vaca, prepun, preasi, genpre As Double
        Dim fechanom As String
        Dim f1 As Double
        Dim fechatra As String
        Dim gencon As Double
        Dim prima_suma, Stringclave, tmpClave As String
        Dim tmpMinimo As Double
        Dim fechadia, clave_nom, fechatran, registro1, Numer1 As String
        Dim F3, Numero1, Numero2, fecha_baja As Double
        Dim asiacu, promediodia, alta_lab, pagas_lab, nomb, nombre, totalferiado, clave_reg, registro, claveant As String
        Dim mitad_reg, numero_reg, fraccion, entero, valor_minimo, valor_maximo As Double
        Dim clave_busca, clave_fecha, fechacap2, fechacap, fechapre, muestra As String
        Dim Numero_cuantos, primer_valor, cuenta As Double
        Dim fechaant, tipo_reg, imssacu As String
        Dim muestra_minimo As Double
        Dim nomHabria As String
        Dim longitud_largo2 As Double
        Dim cadena As String = New String(Chr(32), 600)
        Dim cadena2 As String = New String(Chr(32), 600)
        Dim cadena3 As String = New String(Chr(32), 150)
        ' MCIA.TXT in the current directory supplies the suffix for the period-specific file
        ' names; every other file is found under the path prefix in La400.Text.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, fechatra)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, f1)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, f2)
        FileClose(1)
        ' Only the last two characters of this value are used, to pick which NOM file is opened as
        ' file 6.
        FileOpen(1, La400.Text & "FEDIA" & fechatra & ".TXT", OpenMode.Input)
        Input(1, fechanom)
        fechaant = fechanom
        FileClose(1)
        Dim hnomina(100) As String
        cuenta = 1
        FileOpen(1, La400.Text & "GENPRE" & fechatra & ".TXT", OpenMode.Input)
        Input(1, genpre)
        FileClose(1)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        Input(1, preasi)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, prepun)
        FileClose(1)
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, dias_vaca)
        Input(1, tipo_vaca)
        FileClose(1)
        ' Three random-access files stay open together: file 3 with 150-character records and
        ' files 1 and 6 with 600-character ones. FileClose() at the exit points closes them all.
        FileOpen(3, La400.Text & "MSTDEP" & fechatra & ".TXT", OpenMode.Random, , , 150)
        FileOpen(1, La400.Text & "MSTNOM" & fechatra & ".TXT", OpenMode.Random, , , 600)
        FileOpen(6, La400.Text & "NOM" & Microsoft.VisualBasic.Right(fechaant, 2) & fechatra & ".TXT", OpenMode.Random, , , 600)
        primer_valor = 1
        Numero_cuantos = 1
        muestra = Text1.Text
        ' Padding guarantees four characters to compare with record columns 1–4 even when Text2 is
        ' short.
        fechapre = Microsoft.VisualBasic.Left(Text2.Text & Space(4), 4)
        fechacap = muestra
        ' Reordering DDMMYY to YYMMDD makes string comparison follow calendar order, so "150324"
        ' becomes "240315".
        fechacap = Microsoft.VisualBasic.Right(fechacap, 2) & Mid(fechacap, 3, 2) & Microsoft.VisualBasic.Left(fechacap, 2)
        fechacap2 = fechacap
        clave_fecha = fechapre & fechacap
        ' The search starts at the last record. valor_minimo is the fractional position, mitad_reg
        ' the step, and valor_maximo the whole record number actually read.
        valor_maximo = LOF(6) / 600
        valor_minimo = LOF(6) / 600
        entero = Int(valor_minimo)
        fraccion = valor_minimo - entero + 1
        numero_reg = valor_maximo
        mitad_reg = valor_minimo
        If LOF(6) / 600 = 0 Then GoTo 2000
        Do While True
            If valor_maximo < 1 Then valor_maximo = 1
            If valor_maximo > LOF(6) / 600 Then valor_maximo = LOF(6) / 600
            FileGet(6, cadena2, valor_maximo, True)
            If mitad_reg < 0.01 Then GoTo 2000
            registro1 = cadena2
            numero_reg = numero_reg / 2
            mitad_reg = mitad_reg / 2
            fechatran = Mid(registro1, 6, 6)
            fechatran = Microsoft.VisualBasic.Right(fechatran, 2) & Mid(fechatran, 3, 2) & Microsoft.VisualBasic.Left(fechatran, 2)
            clave_nom = Mid(registro1, 1, 4) & fechatran
            ' The record key is built like clave_fecha: columns 1–4 plus columns 6–11 reordered.
            ' Int truncation of the position means the search can revisit neighbouring records.
            If clave_nom > clave_fecha Then
                valor_maximo = valor_maximo - numero_reg
                valor_minimo = valor_minimo - mitad_reg
                valor_maximo = Int(valor_minimo)
                entero = Int(valor_minimo)
                fraccion = valor_minimo - entero + 1
            ElseIf clave_nom < clave_fecha Then
                valor_maximo = valor_maximo + numero_reg
                valor_minimo = valor_minimo + mitad_reg
                valor_maximo = Int(valor_minimo)
                entero = Int(valor_minimo)
                fraccion = valor_minimo - entero + 1
            Else
                Exit Do
            End If
        Loop
        ' A match finds only some record with this key, so the scan backs up five records (never
        ' below record 1) and walks forward over its neighbours.
        valor_maximo = valor_maximo - 5
        If valor_maximo <= 0 Then valor_maximo = 1
        ' The scan sets existe = 0 at end of file or once key plus reordered columns 12–17 passes
        ' the target. It sets existe = 1 on an exact match whose column 500 is "6".
        Do While True
            If valor_maximo > LOF(6) / 600 Then
                existe = 0
                Exit Do
            End If
            FileGet(6, cadena2, valor_maximo, True)
            registro1 = cadena2
            fechatran = Mid(registro1, 6, 6)
            fechatran = Microsoft.VisualBasic.Right(fechatran, 2) & Mid(fechatran, 3, 2) & Microsoft.VisualBasic.Left(fechatran, 2)
            clave_nom = Mid(registro1, 1, 4) & fechatran
            tipo_reg = Mid(registro1, 500, 1)
            fechadia = Mid(registro1, 12, 6)
            fechadia = Microsoft.VisualBasic.Right(fechadia, 2) & Mid(fechadia, 3, 2) & Microsoft.VisualBasic.Left(fechadia, 2)
            If clave_nom & fechadia > clave_fecha & fechacap2 Then
                existe = 0
                Exit Do
            End If
            If clave_nom & fechadia & tipo_reg = clave_fecha & fechacap2 & "6" Then
                existe = 1
                Exit Do
            End If
            valor_maximo = valor_maximo + 1
        Loop
2000:
        ' A duplicate only warns and moves focus; loading the employee still continues.
        If existe = 1 Then
            existe = 0
            MsgBox("Esta Fecha de la Nomina ya se Capturo")
            Text1.Focus()
        End If
        clave_busca = fechapre
        valor_maximo = LOF(1) / 600
        valor_minimo = LOF(1) / 600
        entero = Int(valor_minimo)
        fraccion = valor_minimo - entero + 1
        numero_reg = valor_maximo
        mitad_reg = valor_minimo
        ' A miss jumps to 2500 with regresa still zero, which reports that the employee key does
        ' not exist.
        If LOF(1) / 600 = 0 Then
            claveant = ""
            GoTo 2500
        End If
        Do While True
            If valor_maximo < 1 Then valor_maximo = 1
            If valor_maximo > LOF(1) / 600 Then valor_maximo = LOF(1) / 600
            FileGet(1, cadena, valor_maximo, True)
            If mitad_reg < 0.01 Then
                claveant = ""
                GoTo 2500
            End If
            registro = cadena
            numero_reg = numero_reg / 2
            mitad_reg = mitad_reg / 2
            clave_reg = Mid(registro, 1, 4)
            If clave_reg > clave_busca Then
                valor_maximo = valor_maximo - numero_reg
                valor_minimo = valor_minimo - mitad_reg
                valor_maximo = Int(valor_minimo)
                entero = Int(valor_minimo)
                fraccion = valor_minimo - entero + 1
            ElseIf clave_reg < clave_busca Then
                valor_maximo = valor_maximo + numero_reg
                valor_minimo = valor_minimo + mitad_reg
                valor_maximo = Int(valor_minimo)
                entero = Int(valor_minimo)
                fraccion = valor_minimo - entero + 1
            Else
                Exit Do
            End If
        Loop
        ' Columns 142–143 become the MSTDEP search key. Columns 73–78 go to Label17, which RUTINA2
        ' and RUTINA3 read as a DDMMYY date.
        totalferiado = Mid(registro, 49, 12)
        Text19.Text = "   " & Mid(registro, 187, 8)
        If Val(Text19.Text) <= 0 Then Text19.Text = ""
        ' Columns 6–27 and 127–141 are joined, and each "$" is turned into a space before display.
        nomHabria = Mid(registro, 6, 22) & Mid(registro, 127, 15)
        For longitud_largo2 = 1 To Len(nomHabria)
            If Mid(nomHabria, longitud_largo2, 1) = "$" Then Mid(nomHabria, longitud_largo2, 1) = " "
        Next
        nombre = Mid(registro, 61, 12)
        nomb = nomHabria
        pagas_lab = Mid(registro, 5, 1)
        claveant = Mid(registro, 142, 2)
        alta_lab = Mid(registro, 73, 6)
        imssacu = Mid(registro, 117, 6)
        ' The FALTAS.TXT and FALTAS1.TXT values gate these fields: columns 181–186 and 408–413 are
        ' taken only when the matching flag is 0 or 3.
        If f1 = 0 Or f1 = 3 Then
            asiacu = Mid(registro, 181, 6)
        Else
            asiacu = ""
        End If
        If f2 = 0 Or f2 = 3 Then
            promediodia = Mid(registro, 408, 6)
        Else
            promediodia = ""
        End If
        ' This third search halves muestra_minimo and rounds the new position with +0.5 instead of
        ' truncating.
        clave_busca = claveant
        valor_minimo = LOF(3) / 150
        muestra_minimo = valor_minimo
        Do While True
            If valor_minimo < 1 Then valor_minimo = 1
            ' Running past the end, or a step below 0.01, means no match. The MSTDEP fields are
            ' skipped, but the amounts are still computed and shown.
            If valor_minimo > LOF(3) / 150 Then
                tmpMinimo = 1
                GoTo 4000
            End If
            FileGet(3, cadena3, valor_minimo, True)
            If muestra_minimo < 0.01 Then
                tmpMinimo = 1
                GoTo 4000
            End If
            muestra_minimo = muestra_minimo / 2
            tmpClave = Mid(cadena3, 4, 2)
            Stringclave = Mid(cadena3, 4, 2)
            If tmpClave > clave_busca Then
                valor_minimo = Int(valor_minimo - muestra_minimo + 0.5)
            ElseIf tmpClave < clave_busca Then
                valor_minimo = Int(valor_minimo + muestra_minimo + 0.5)
            Else
                Exit Do
            End If
        Loop
        prima_suma = Mid(cadena3, 12, 15)
        gencon = Val(Mid(cadena3, 132, 2))
        Label19.Text = Str(gencon)
4000:
        ' The base amount is master columns 49–60. PREASI and PREPUN each add 10%, rounded to
        ' cents, when set together with GENPRE: 200.00 with both set gives 240.00.
        fecha_baja = Val(totalferiado)
        If preasi = 1 And genpre = 1 Then fecha_baja = fecha_baja + Int(Val(totalferiado) * 100 * 0.1 + 0.5) / 100
        If prepun = 1 And genpre = 1 Then fecha_baja = fecha_baja + Int(Val(totalferiado) * 100 * 0.1 + 0.5) / 100
        Numero2 = fecha_baja
        Numero1 = Numero2
        ' NUMEROS gets the amount and 11 and returns text in Numer_let. Label16 holds that text,
        ' which RUTINA2 and RUTINA3 parse back with Val when Combo1 is "N".
        F3 = 11
        NUMEROS(Numer_let, Numero1, F3)
        Numer1 = Numer_let
        Label13.Text = nomb
        Label14.Text = totalferiado
        Label15.Text = nombre
        Label16.Text = Numer1
        Label17.Text = alta_lab
        Label25.Text = Mid(registro, 344, 8)
        Label20.Text = CStr(Val(asiacu))
        Label30.Text = CStr(Val(promediodia))
        ' Text1, which RUTINA2 and RUTINA3 read as the payroll date, is replaced here by master
        ' columns 117–122 when positive, otherwise by Text16.
        If Val(imssacu) <= 0 Then
            Text1.Text = Text16.Text
        Else
            Text1.Text = imssacu
        End If
        regresa = 1
2500:
        ' Only the success path sets regresa, so it alone focuses Text3; the not-found path
        ' reports the error and focuses Text2.
        If regresa = 1 Then
            regresa = 0
            FileClose()
            Text3.Focus()
            Exit Sub
        End If
        FileClose()
        MsgBox("Esta Clave del Trabajador no existe")
        FileClose()
        Text2.Focus()
    End Sub
#End Region

#Region "RUTINA2"
    ''' <summary>
    ''' Prorates the Text3 day count (15 when zero or empty) over 365 days against a day count
    ''' within the payroll year, times the daily amount, and shows the result in Text4.
    ''' </summary>
    Private Sub RUTINA2()
        Dim dias_b, dias_a As Double
        Dim Numer_let, contar As String
        Dim Numero1, Numer1, dias, dia_pre, A, M, D, Numero_m, F3, Numero2 As Double
        Dim siglo As String
        Dim Numero_cuantos As Double
        Dim fecha, fecha_nomina, fecha_pre, fechanomina As String
        Dim Numer_dia As Double = Val(Text3.Text)
        fechanomina = Text1.Text
        fecha_pre = Label17.Text
        ' Only the year of this 1 January date is used, in the comparison below.
        fecha_nomina = "0101" & Microsoft.VisualBasic.Right(Text1.Text, 2)
        fecha = fecha_nomina
        FileClose(1)
        Dim hnomina2(100) As String
        Numero_cuantos = 1
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, contar)
        FileClose(1)
        ' Two-digit years pivot by string comparison: above "25" means 19xx, otherwise 20xx. So
        ' "98" becomes 1998 and "25" becomes 2025, giving DDMMYYYY.
        If Microsoft.VisualBasic.Right(fecha_pre, 2) > "25" Then siglo = "19" Else siglo = "20"
        fecha_pre = Microsoft.VisualBasic.Left(fecha_pre, 4) & siglo & Microsoft.VisualBasic.Right(fecha_pre, 2)
        If Microsoft.VisualBasic.Right(fechanomina, 2) > "25" Then siglo = "19" Else siglo = "20"
        fechanomina = Microsoft.VisualBasic.Left(fechanomina, 4) & siglo & Microsoft.VisualBasic.Right(fechanomina, 2)
        If Microsoft.VisualBasic.Right(fecha_nomina, 2) > "25" Then siglo = "19" Else siglo = "20"
        fecha_nomina = Microsoft.VisualBasic.Left(fecha_nomina, 4) & siglo & Microsoft.VisualBasic.Right(fecha_nomina, 2)
        If Numer_dia = 0 Then Numer_dia = 15
        D = Val(Microsoft.VisualBasic.Left(fechanomina, 2))
        M = Val(Mid(fechanomina, 3, 2))
        A = Val(Microsoft.VisualBasic.Right(fechanomina, 4))
        DIASMES(M, dias_a, dias_b)
        ' dia_pre joins the two values DIASMES sets for the month with day D. The same formula
        ' applied to the Label17 date is subtracted below when both dates share a year.
        dia_pre = dias_a - (dias_b - D)
        ' Any Combo1 value other than "N" uses Label25, taken from master columns 344–351.
        If Combo1.Text = "N" Then dias = Val(Label16.Text) Else dias = Val(Label25.Text)
        D = Val(Microsoft.VisualBasic.Left(fecha_pre, 2))
        M = Val(Mid(fecha_pre, 3, 2))
        A = Val(Microsoft.VisualBasic.Right(fecha_pre, 4))
        If A < Val(Microsoft.VisualBasic.Right(fecha_nomina, 4)) Then
            Numer1 = dia_pre
        Else
            DIASMES(M, dias_a, dias_b)
            Numer1 = dia_pre - (dias_a - (dias_b - D + 1))
        End If
        ' With 15 days, a count of 73 and a daily amount of 100: 15/365 × 73 = 3, and 3 × 100
        ' gives 300.00 after rounding.
        Numero1 = Numer_dia / 365 * Numer1
        Label36.Text = CStr(Numer1)
        Numero2 = Numero1 * dias
        Numero2 = Int(Numero2 * 100 + 0.5) / 100
        Numero_m = Numero2
        F3 = 11
        NUMEROS(Numer_let, Numero_m, F3)
        Text4.Text = Numer_let
        Text6.Focus()
    End Sub
#End Region

#Region "RUTINA3"
    ''' <summary>
    ''' Computes vacation pay from the service time between the Label17 and Text1 dates. The two
    ''' VACA.TXT values are TotalA, passed to Vacaciones, and totales, which chooses the integrated
    ''' daily amount.
    ''' </summary>
    Private Sub RUTINA3()
        Dim PagasVac, totalfin, totalvac, dias_b, dias_a, total_ant As Double
        Dim Numer_let, fechatra As String
        Dim totales, TotalA As Double
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, TotalA)
        Input(1, totales)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, fechatra)
        FileClose(1)
        Dim dvac_total, FECHAS1, Dyear, Dtotal, fecha2, fecha1, mes, anios, A2, A1 As Double
        Dim siglo, fechanomina, fecha_pre, fechavacaciones, Numer1 As String
        Dim prima2, prima1, total2, total1, prop_quince, prop_prima, prop_dia, F3, Numero1, x1 As Double
        Dim F1, dia_integrado, F2, Numero_dia, x2, Prestamo, dvac2, tp, ta2 As Double
        Dim ta As Double = Val(Text6.Text)
        ta2 = ta
        ' tp records whether Text6 was nonzero. If so, Prestamo is the typed value kept in ta2;
        ' otherwise it is ta as it stands after the Vacaciones calls.
        Select Case ta
            Case Is <> 0
                tp = 1
            Case 0
                tp = 2
        End Select
        If Combo1.Text = "N" Then Numero_dia = Val(Label16.Text) Else Numero_dia = Val(Label25.Text)
        ' When totales is not 1, the integrated amount is seven sixths of the daily amount, so 120
        ' gives 140.
        If totales = 1 Then dia_integrado = Numero_dia Else dia_integrado = Numero_dia * 7 / 6
        fecha_pre = Label17.Text
        fechanomina = Text1.Text
        If Microsoft.VisualBasic.Right(fecha_pre, 2) > "25" Then siglo = "19" Else siglo = "20"
        fecha_pre = Microsoft.VisualBasic.Left(fecha_pre, 4) & siglo & Microsoft.VisualBasic.Right(fecha_pre, 2)
        If Microsoft.VisualBasic.Right(fechanomina, 2) > "25" Then siglo = "19" Else siglo = "20"
        fechanomina = Microsoft.VisualBasic.Left(fechanomina, 4) & siglo & Microsoft.VisualBasic.Right(fechanomina, 2)
        A1 = Val(Microsoft.VisualBasic.Right(fecha_pre, 4))
        A2 = Val(Microsoft.VisualBasic.Right(fechanomina, 4))
        ' anios counts the calendar years strictly between the two years: 2015 and 2020 give 4.
        ' When both dates share a year it is −1, and totalvac and totalfin stay zero.
        anios = A2 - A1 - 1
        If anios >= 0 Then
            mes = Val(Mid(fecha_pre, 3, 2))
            DIASMES(mes, dias_a, dias_b)
            fecha1 = dias_a - (dias_b - Val(Microsoft.VisualBasic.Left(fecha_pre, 2)))
            mes = 12
            DIASMES(mes, dias_a, dias_b)
            fecha2 = dias_a - (dias_b - 31)
            totalvac = fecha2 - fecha1 + 1
            mes = 1
            DIASMES(mes, dias_a, dias_b)
            fecha1 = dias_a - (dias_b - 1)
            mes = Val(Mid(fechanomina, 3, 2))
            DIASMES(mes, dias_a, dias_b)
            fecha2 = dias_a - (dias_b - Val(Microsoft.VisualBasic.Left(fechanomina, 2)))
            totalfin = fecha2 - fecha1 + 1
            Dtotal = Int(anios * 365.25) + totalvac + totalfin
        End If
        ' Comparing MMDD strings tells whether the Label17 anniversary is still ahead of the
        ' payroll date. If it is, both partial-year counts form FECHAS1.
        If Mid(fecha_pre, 3, 2) & Mid(fecha_pre, 1, 2) > Mid(fechanomina, 3, 2) & Mid(fechanomina, 1, 2) Then
            Dtotal = Int(anios * 365.25) + totalvac + totalfin
            dvac2 = Dtotal
            Dyear = dvac2 / 365
            fechavacaciones = Str(dvac2)
            Vacaciones(Dyear, PagasVac, TotalA, ta)
            FECHAS1 = totalvac + totalfin
            If dvac2 > 0 Then PagasVac = PagasVac - 1
            If dvac2 > 365 Then dvac2 = FECHAS1
        Else
            ' Once the anniversary is reached, service is anios + 1 years at 365.25 days plus the
            ' inclusive days between the two dates' positions in the year. For example, 4 gives
            ' Int(5 × 365.25) = 1826 before that count.
            Dtotal = Int((anios + 1) * 365.25)
            mes = Val(Mid(fecha_pre, 3, 2))
            DIASMES(mes, dias_a, dias_b)
            fecha1 = dias_a - (dias_b - Val(Microsoft.VisualBasic.Left(fecha_pre, 2)))
            mes = Val(Mid(fechanomina, 3, 2))
            DIASMES(mes, dias_a, dias_b)
            fecha2 = dias_a - (dias_b - Val(Microsoft.VisualBasic.Left(fechanomina, 2)))
            dvac2 = Dtotal + (fecha2 - fecha1 + 1)
            dvac_total = dvac2
            fechavacaciones = Str(dvac2)
            Dyear = dvac2 / 365
            Vacaciones(Dyear, PagasVac, TotalA, ta)
            FECHAS1 = fecha2 - fecha1 + 1
            If dvac2 > 0 Then PagasVac = PagasVac - 1
            ' Over 365 days, the count used for pay is cut to FECHAS1, while fechavacaciones keeps
            ' the uncut total for Label18.
            If dvac2 > 365 Then dvac2 = FECHAS1
        End If
        Select Case tp
            Case 1
                Prestamo = ta2
            Case 2
                Prestamo = ta
        End Select
        ' With a rate of 6, 146 days, a daily amount of 120 and an integrated amount of 140: x2 =
        ' 2.4, F2 = 288.00, F1 = 336.00 and x1 = 48.00. F1 goes to Text7, x1 to Text21 and F1 − x1
        ' to Label24.
        x2 = Prestamo / 365 * dvac2
        F2 = Int(x2 * Numero_dia * 100 + 0.5) / 100
        F1 = Int(x2 * dia_integrado * 100 + 0.5) / 100
        x1 = F1 - F2
        Numero1 = F1
        F3 = 11
        NUMEROS(Numer_let, Numero1, F3)
        Text7.Text = Numer_let
        Label37.Text = CStr(dvac2)
        prop_dia = Numero_dia * ta / 365
        prop_prima = Numero_dia * ta * 0.25 / 365
        prop_quince = Numero_dia * 15 / 365
        total1 = F2
        total2 = total_ant
        ' The premium is 25% of F2 rounded to cents, so 288.00 shows 72.00 in Text10.
        prima1 = total1 * 0.25
        prima1 = Int(prima1 * 100 + 0.5) / 100
        prima2 = total2 * 0.25
        prima2 = Int(prima2 * 100 + 0.5) / 100
        Numero1 = prima1
        F3 = 11
        NUMEROS(Numer_let, Numero1, F3)
        Text10.Text = Numer_let
        Numero1 = x1
        F3 = 11
        NUMEROS(Numer_let, Numero1, F3)
        Text21.Text = Numer_let
        Numero1 = F1 - x1
        F3 = 11
        NUMEROS(Numer_let, Numero1, F3)
        Numer1 = Numer_let
        Label24.Text = Numer1
        Label18.Text = fechavacaciones
        Text12.Focus()
    End Sub
#End Region
End Class
