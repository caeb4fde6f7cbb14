' Handles one button press that builds a fixed 600-character movement record for the employee key
' typed in Text1 and saves it to one of two random-access files, chosen by the first value in
' RECORD1.TXT. It first checks that overtime hours and their day counts come in pairs. It then
' reads company, week-type, date and minimum-wage values from small text files, binary-searches
' MOVNOM by the four-character key, scans MSTDEP for the department's period length, works out the
' 2% and 5% contributions with their caps, and formats every amount as fixed-width text. With the
' flag "0" the record is inserted in key order into MOVTOS unless that key is already there; with
' any other flag it overwrites the MOVNOM record whose number Label58 holds. Control moves between
' these stages by GoTo, so each labelled block relies on variables left by earlier blocks, and the
' paths that open files end at abaco, which closes them.
Partial Friend Class duro15
    Inherits System.Windows.Forms.Form

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        RUTIN()
        ' Stops without a message when the key is empty or exactly one of these four-character
        ' blank or zero patterns.
        If Len(Text1.Text) = 0 Or Text1.Text = "    " Or Text1.Text = "0   " Or Text1.Text = "00  " Or Text1.Text = "000 " Or Text1.Text = "0000" Then
            Exit Sub
        End If
        Dim noExiste As Double, sinRegistro As Double, salarioMinimo As Double, tipoSemana As Double, siguiente As Double
        Dim relleno As String, codigo5 As String, fechaDia As String, cia As String, sAguinaldo As String
        Dim registro As String, registro2 As String, actual As String, depto As String
        Dim claveBuscada As String, clave As String, diaPago As String, departamento As String, campo193 As String
        Dim nombreDepto As String, claveLeida As String, claveLeida2 As String
        Dim sMesPago As String, sAnoPago As String, cadena As String
        Dim parte1 As String, parte2 As String, parte3 As String, parte4 As String, parte5 As String
        Dim codigoIni As String, codigoFin As String, texto49 As String, texto59 As String, digito49 As String
        Dim sDato2 As String, sHorasDobles As String, sDato10 As String, sDato15 As String, sDato14 As String
        Dim sDato17 As String, sDato26 As String, sDato16 As String, sDato18 As String, sDato20 As String
        Dim sDatoBox2 As String, sDato3 As String, sDato4 As String, sCampo473 As String
        Dim sDato8 As String, sDato9 As String, sDato11 As String, sDato13 As String, sCampo269 As String
        Dim sDato21 As String, sDato22 As String, sEtiq40 As String, sEtiq41 As String, sEtiq65 As String
        Dim sAporte2 As String, sAporte5 As String, sDato31 As String, sDato24 As String, sDato25 As String
        Dim sDato35 As String, sDato23b As String, sCampo373 As String, sCampo385 As String, sCampo397 As String
        Dim sDato19 As String, sDato36 As String, sDato5 As String, sSinImporte As String, sDato12 As String
        Dim sDato23 As String, sDato34 As String, sHorasTriples As String, sDato28 As String, sDato30 As String
        Dim sDato29 As String, sDato37 As String, sDato33 As String, sDato47 As String, sDato32 As String, sDato27 As String
        Dim sDato50 As String, sDato51 As String, sDato52 As String, sDato53 As String, sDato54 As String, sDato55 As String
        Dim sDiasDobles As String, sDiasTriples As String
        Dim datoBox2 As Double, dato2 As Double, horasDobles As Double, horasTriples As Double, dato10 As Double, dato15 As Double
        Dim etiq40 As Double, etiq41 As Double, etiq65 As Double, dato16 As Double, anoPago As Double, mesPago As Double
        Dim campo473 As Double, dato3 As Double, dato4 As Double, dato34 As Double, dato28 As Double, dato30 As Double
        Dim dato29 As Double, dato31 As Double, dato32 As Double, dato27 As Double, dato37 As Double, dato33 As Double
        Dim dato14 As Double, dato17 As Double, dato26 As Double, dato8 As Double, dato9 As Double, dato11 As Double
        Dim dato13 As Double, campo269 As Double, dato21 As Double, dato12 As Double, dato23 As Double, dato22 As Double
        Dim dato24 As Double, dato25 As Double, dato35 As Double, dato23b As Double, campo373 As Double, campo385 As Double
        Dim campo397 As Double, dato19 As Double, dato36 As Double, sinImporte As Double, dato5 As Double, dato20 As Double
        Dim dato18 As Double, dato47 As Double, diasDobles As Double, diasTriples As Double
        Dim dato50 As Double, dato51 As Double, dato52 As Double, dato53 As Double, dato54 As Double, dato55 As Double
        Dim regDepto As Double, aporte2 As Double, aporte5 As Double, etiq40b As Double, etiq41b As Double
        Dim base28 As Double, proporcion As Double, baseCalculo As Double, salarioAjustado As Double, salarioDiario As Double
        Dim diasPeriodo As Double, tope As Double, salarioFinal As Double
        Dim baja As Double, tipodebaja As Double
        Dim reg As Double, salto As Double, posicion As Double
        ' A blank Label39 is taken to mean the key was not confirmed with Enter, so nothing is
        ' built and focus goes back to Text1.
        If Trim(Label39.Text) = "" Then
            MsgBox("DEBE DAR ENTER EN LA CLAVE DEL TRABAJADOR")
            Text1.Focus()
            Exit Sub
        End If
        ' The four checks below require hours and days to come in pairs: double hours (Text6) need
        ' days (Text40), triple hours (Text7) need days (Text41), and each day count needs its
        ' hours. A zero or non-numeric entry counts as missing because Val returns 0 for it.
        If Val(Text6.Text) > 0 Then
        Else
            GoTo tomatres
        End If

        If Val(Text40.Text) > 0 Then
        Else
            MsgBox("ERROR FALTAN LOS DIAS EN QUE SE PAGARON LAS Horas Extras Dobles")
            Text40.Focus()
            Text40.SelectionStart = 0
            Text40.SelectionLength = Len(Text40.Text)
            Exit Sub
        End If
tomatres:
        If Val(Text7.Text) > 0 Then
        Else
            GoTo tomacuatro
        End If

        If Val(Text41.Text) > 0 Then
        Else
            MsgBox("ERROR FALTAN LOS DIAS EN QUE SE PAGARON LAS Horas Extras TripleS")
            Text41.Focus()
            Text41.SelectionStart = 0
            Text41.SelectionLength = Len(Text41.Text)
            Exit Sub
        End If
tomacuatro:
        If Val(Text40.Text) > 0 Then
        Else
            GoTo tomacinco
        End If
        If Val(Text6.Text) > 0 Then
        Else
            MsgBox("ERROR FALTA LA CANTIDAD DE Horas Extras Dobles")
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
            Exit Sub
        End If
tomacinco:
        If Val(Text41.Text) > 0 Then
        Else
            GoTo tomaseis
        End If
        If Val(Text7.Text) > 0 Then
        Else
            MsgBox("ERROR FALTA LA CANTIDAD DE Horas Extras TripleS")
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
            Exit Sub
        End If
tomaseis:
        ' Buffers are filled with spaces to fixed lengths because FileGet with StringIsFixedLength
        ' reads as many characters as the string already holds: 600 for movement records and 150
        ' for department records.
        registro = New String(" "c, 600)
        registro2 = New String(" "c, 600)
        actual = New String(" "c, 600)
        depto = New String(" "c, 150)
        Dim tieneAguinaldo As String
        FileOpen(1, CurDir() & "\" & "RECORD1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' The first value of RECORD1.TXT picks the mode: "0" builds a new record for MOVTOS, and
        ' anything else replaces a record in MOVNOM.
        Input(1, tieneAguinaldo)
        FileClose(1)
        Dim damelaciaactual As String
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, damelaciaactual)
        FileClose(1)
        Dim anoactualpago As String
        Dim meactualpago As String
        Dim dia1actualpago As String
        Dim dia2actualpago As String
        Dim dia3actualpago As String
        Dim totalactualpago As String
        ' DANOM's value is sliced by position: characters 1-6 are the year, 7-12 the month, then
        ' three two-character day fields at 13, 15 and 17. Only the year, the month and the third
        ' day are used later, and only in mode "0".
        anoactualpago = Mid(damelaciaactual, 1, 6)
        meactualpago = Mid(damelaciaactual, 7, 6)
        dia1actualpago = Mid(damelaciaactual, 13, 2)
        dia2actualpago = Mid(damelaciaactual, 15, 2)
        dia3actualpago = Mid(damelaciaactual, 17, 2)
        totalactualpago = Strings.Right(damelaciaactual, 8)
        If tieneAguinaldo = "0" Then
            GoTo comoaguinaldo
        End If
        ' Outside mode "0" the flag is replaced by the padded key, so later tests against "0" stay
        ' false for the rest of the run.
        tieneAguinaldo = Strings.Left(Text1.Text & Space(4), 4)
comoaguinaldo:
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, cia)
        FileClose(1)
        ' cia from MCIA.TXT is part of every per-company file name below (SEMANA, FEDIA, MOVTOS,
        ' MOVNOM, MSTDEP), all opened under the folder text held in La400.
        FileOpen(1, La400.Text & "SEMANA" & cia & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, tipoSemana)
        FileClose(1)
        ' The week type maps to the one-character code written at record position 500 in mode "0":
        ' 0 gives 1, 1 and 4 give 2, 2 and 5 give 3, and 3 gives 4.
        If tipoSemana = 0 Then sAguinaldo = "1"
        If tipoSemana = 1 Then sAguinaldo = "2"
        If tipoSemana = 2 Then sAguinaldo = "3"
        If tipoSemana = 3 Then sAguinaldo = "4"
        If tipoSemana = 4 Then sAguinaldo = "2"
        If tipoSemana = 5 Then sAguinaldo = "3"

        FileOpen(1, La400.Text & "FEDIA" & cia & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, fechaDia)
        FileClose(1)
        codigo5 = Strings.Right("     " & codigo5, 5)
        ' The minimum-wage file is chosen by the last two characters of the FEDIA date; its value
        ' is divided by 100 wherever it is used below.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(fechaDia, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, salarioMinimo)
        FileClose(1)
        ' File numbers stay fixed for the whole handler: 2 is MOVTOS and 1 is MOVNOM, both with
        ' 600-byte records, and 3 is MSTDEP with 150-byte records. Record counts are always taken
        ' as LOF divided by the record length.
        FileOpen(2, La400.Text & "MOVTOS" & cia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        siguiente = LOF(2) / 600 + 1
        FileOpen(1, La400.Text & "MOVNOM" & cia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        FileOpen(3, La400.Text & "MSTDEP" & cia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        ' claveBuscada is padded to four characters here, like the stored keys.
        claveBuscada = Strings.Left(Text1.Text & Space(4), 4)
        If sinRegistro = 1 Then
            sinRegistro = 0
            MsgBox("No hay Empleado seleccionado.")
            GoTo abaco
        End If
        ' Jumps to the MOVNOM key search at otravez1, which comes back through noencontro and bebo
        ' to otro12 with the last record read left in actual.
        GoTo otravez1
bebo:
        ' Both outcomes of this test arrive at otro12, so the MOVNOM search always continues into
        ' the field gathering.
        If tieneAguinaldo = "0" Then
        Else
            GoTo Aguinaldo
        End If
        GoTo otro12
Aguinaldo:
otro12:
        ' In mode "0" the record read from MOVNOM is discarded, so every field taken from actual
        ' below reads as blank and Val gives 0.
        If tieneAguinaldo = "0" Then actual = Space(500)
        clave = Strings.Left(Text1.Text & Space(4), 4)
        datoBox2 = Val(TextBox2.Text)
        dato2 = Val(Text2.Text)
        horasDobles = Val(Text6.Text)
        horasTriples = Val(Text7.Text)
        dato10 = Val(Text10.Text)
        dato15 = Val(Text15.Text)
        etiq40 = Val(Label40.Text)
        etiq41 = Val(Label41.Text)
        etiq65 = Val(Label65.Text)
        dato16 = Val(Text16.Text)
        anoPago = Val(Label52.Text)
        mesPago = Val(Label53.Text)
        ' Fields carried over from the existing record are read at the same fixed positions where
        ' they are written back in the new record: 473 and 465 (8 wide), 269, 373, 385 and 397 (12
        ' wide), and the day code at 489.
        campo473 = Val(Mid(actual, 473, 8))
        ' In mode "0" the payment year, month and day come from DANOM instead of from Label52,
        ' Label53 and the old record.
        If tieneAguinaldo = "0" Then
            anoPago = Val(anoactualpago)
            mesPago = Val(meactualpago)
        End If
        dato3 = Val(Text3.Text)
        dato4 = Val(Text4.Text)
        diaPago = Mid(actual, 489, 2)
        dato34 = Val(Mid(actual, 465, 8))
        If tieneAguinaldo = "0" Then diaPago = dia3actualpago
        dato28 = Val(Text28.Text)
        dato30 = Val(Text30.Text)
        dato29 = Val(Text29.Text)
        dato31 = Val(Text31.Text)
        dato32 = Val(Text32.Text)
        dato27 = Val(Text27.Text)
        dato37 = Val(Text37.Text)
        dato33 = Val(Text33.Text)
        ' dato34 is kept only when Text15 is positive; otherwise it is written as zero whatever
        ' Text34 holds.
        If Val(Text15.Text) <= 0 Then
            dato34 = 0
        Else
            dato34 = Val(Text34.Text)
        End If
        dato14 = Val(Text14.Text)
        dato17 = Val(Text17.Text)
        dato26 = Val(Text26.Text)
        dato8 = Val(Text8.Text)
        dato9 = Val(Text9.Text)
        dato11 = Val(Text11.Text)
        dato13 = Val(Text13.Text)
        campo269 = Val(Mid(actual, 269, 12))
        dato21 = Val(Text21.Text)
        dato12 = Val(Text12.Text)
        dato23 = Val(Text23.Text)
        dato22 = Val(Text22.Text)
        dato24 = Val(Text24.Text)
        dato25 = Val(Text25.Text)
        dato35 = Val(Text35.Text)
        dato23b = Val(Text23.Text)
        campo373 = Val(Mid(actual, 373, 12))
        campo385 = Val(Mid(actual, 385, 12))
        campo397 = Val(Mid(actual, 397, 12))
        dato19 = Val(Text19.Text)
        dato36 = Val(Text36.Text)
        sinImporte = 0
        dato5 = Val(Text5.Text)
        dato20 = Val(Text20.Text)
        dato18 = Val(Text18.Text)
        departamento = Mid(actual, 191, 2)
        campo193 = Mid(actual, 193, 1)
        dato47 = Val(Text47.Text)
        diasDobles = Val(Text40.Text)
        diasTriples = Val(Text41.Text)
        dato50 = Val(Text50.Text)
        dato51 = Val(Text51.Text)
        dato52 = Val(Text52.Text)
        dato53 = Val(Text53.Text)
        dato54 = Val(Text54.Text)
        dato55 = Val(Text55.Text)
        ' The department code read from the record at 191 is replaced by Label56; this is the code
        ' matched against MSTDEP and written back at position 191.
        departamento = Label56.Text
        regDepto = 1
        ' Jumps to the MSTDEP scan, which sets diasPeriodo and returns to otra12.
        GoTo Buscamos3
otra12:
        ' These starting values of the contributions are what gets written when dato2 and dato15
        ' are both zero or less, because that path skips the recalculation.
        aporte2 = Val(Mid(actual, 321, 8))
        aporte5 = Val(Mid(actual, 329, 8))
        ' Str puts a leading space before a non-negative number, which is dropped before
        ' zero-padding to six digits; month 3 gives " 3", then "3", then "000003".
        sMesPago = Str(mesPago)
        sMesPago = Strings.Right(sMesPago, Len(sMesPago) - 1)
        sMesPago = Strings.Right("000000" & sMesPago, 6)
        sAnoPago = Str(anoPago)
        sAnoPago = Strings.Right(sAnoPago, Len(sAnoPago) - 1)
        sAnoPago = Strings.Right("000000" & sAnoPago, 6)
        etiq40b = Val(Label40.Text)
        etiq41b = Val(Label41.Text)
        etiq40 = etiq40b
        etiq41 = etiq41b
        base28 = dato28
        ' Proportional case: with no dato2 but a positive dato15, the base is etiq41b scaled by
        ' dato15/etiq40b and rounded to cents. For example, dato15 500, etiq40b 250 and etiq41b
        ' 300 give proporcion 2 and baseCalculo 600.00. proporcion stays 0 on every other path, so
        ' the caps below then use dato2 alone.
        If dato2 <= 0 And dato15 > 0 Then
        Else
            GoTo ayns
        End If
        proporcion = dato15 / etiq40b
        baseCalculo = Int(etiq41b * proporcion * 100 + 0.5) / 100
        GoTo asy
ayns:
        ' With neither dato2 nor dato15 positive, only the minimum wage is refreshed; the
        ' contributions, salaries and dato37 keep the values they already had.
        If dato2 <= 0 Then
            etiq65 = salarioMinimo / 100
            GoTo segurano
        End If
        ' diasPeriodo from MSTDEP picks the period divisor: 1-7 uses 7, 8-10 uses 10 and 11-15
        ' uses 15. Example: base28 700, dato2 7 and diasPeriodo 7 give 700/7*7/7 = 100.00. Outside
        ' 1-15, including 0 when no department matched, nothing here is set, baseCalculo stays 0
        ' and both contributions come out 0.
        If diasPeriodo >= 1 And diasPeriodo <= 7 Then salarioAjustado = Int(base28 / dato2 * diasPeriodo / 7 * 100 + 0.5) / 100
        If diasPeriodo >= 8 And diasPeriodo <= 10 Then salarioAjustado = Int(base28 / dato2 * diasPeriodo / 10 * 100 + 0.5) / 100
        If diasPeriodo >= 11 And diasPeriodo <= 15 Then salarioAjustado = Int(base28 / dato2 * diasPeriodo / 15 * 100 + 0.5) / 100
        salarioDiario = etiq41
        ' The base scales the daily amount up to the full period and multiplies it by dato2:
        ' etiq41 150, diasPeriodo 7 and dato2 7 give 150*1*7 = 1050.00. Int(x*100+0.5)/100 rounds
        ' to cents.
        If diasPeriodo >= 1 And diasPeriodo <= 7 Then baseCalculo = Int(salarioDiario * (7 / diasPeriodo) * dato2 * 100 + 0.5) / 100
        If diasPeriodo >= 8 And diasPeriodo <= 10 Then baseCalculo = Int(salarioDiario * (10 / diasPeriodo) * dato2 * 100 + 0.5) / 100
        If diasPeriodo >= 11 And diasPeriodo <= 15 Then baseCalculo = Int(salarioDiario * (15 / diasPeriodo) * dato2 * 100 + 0.5) / 100
asy:
        ' The contributions are 2% and 5% of the base, rounded to cents; a base of 1050.00 gives
        ' 21.00 and 52.50.
        aporte2 = Int(baseCalculo * 0.02 * 100 + 0.5) / 100
        aporte5 = Int(baseCalculo * 0.05 * 100 + 0.5) / 100
        ' Each cap is 25 times a 30-day minimum wage, taken at 2% here (5% further down), spread
        ' per day over dato2+proporcion days and scaled to the period. Example: salarioMinimo
        ' 10000 gives 100*30*25 = 75000, and 2% of that is 1500.00, or 50 per day. So with 7 days
        ' in a 7-day period, aporte2 cannot go above 350.
        If diasPeriodo >= 1 And diasPeriodo <= 7 Then
            tope = salarioMinimo / 100 * 30
            tope = tope * 25
            tope = Int(tope * 0.02 * 100 + 0.5) / 100
            tope = tope
            If aporte2 > (tope / 30) * (dato2 + proporcion) * (7 / diasPeriodo) Then aporte2 = (tope / 30) * (dato2 + proporcion) * (7 / diasPeriodo)
        End If
        If diasPeriodo >= 11 And diasPeriodo <= 15 Then
            tope = salarioMinimo / 100 * 30
            tope = tope * 25
            tope = Int(tope * 0.02 * 100 + 0.5) / 100
            tope = tope
            If aporte2 > (tope / 30) * (dato2 + proporcion) * (15 / diasPeriodo) Then aporte2 = (tope / 30) * (dato2 + proporcion) * (15 / diasPeriodo)
        End If
        If diasPeriodo >= 8 And diasPeriodo <= 10 Then
            tope = salarioMinimo / 100 * 30
            tope = tope * 25
            tope = Int(tope * 0.02 * 100 + 0.5) / 100
            tope = tope
            If aporte2 > (tope / 30) * (dato2 + proporcion) * (10 / diasPeriodo) Then aporte2 = (tope / 30) * (dato2 + proporcion) * (10 / diasPeriodo)
        End If
        ' The 5% contribution is capped the same way; with the figures above the cap is 3750.00,
        ' or 125 per day, which is 875 for 7 days.
        If diasPeriodo >= 1 And diasPeriodo <= 7 Then
            tope = salarioMinimo / 100 * 30
            tope = tope * 25
            tope = Int(tope * 0.05 * 100 + 0.5) / 100
            tope = tope
            If aporte5 > (tope / 30) * (dato2 + proporcion) * (7 / diasPeriodo) Then aporte5 = (tope / 30) * (dato2 + proporcion) * (7 / diasPeriodo)
        End If
        If diasPeriodo >= 11 And diasPeriodo <= 15 Then
            tope = salarioMinimo / 100 * 30
            tope = tope * 25
            tope = Int(tope * 0.05 * 100 + 0.5) / 100
            tope = tope
            If aporte5 > (tope / 30) * (dato2 + proporcion) * (15 / diasPeriodo) Then aporte5 = (tope / 30) * (dato2 + proporcion) * (15 / diasPeriodo)
        End If
        If diasPeriodo >= 8 And diasPeriodo <= 10 Then
            tope = salarioMinimo / 100 * 30
            tope = tope * 25
            tope = Int(tope * 0.05 * 100 + 0.5) / 100
            tope = tope
            If aporte5 > (tope / 30) * (dato2 + proporcion) * (10 / diasPeriodo) Then aporte5 = (tope / 30) * (dato2 + proporcion) * (10 / diasPeriodo)
        End If
        ' When no period branch ran, the adjusted and daily salaries fall back to the label
        ' values, so the record still carries them.
        If salarioAjustado = 0 Then salarioAjustado = etiq40
        If salarioDiario = 0 Then salarioDiario = etiq41
        ' The caps themselves are not rounded, so both contributions are rounded to cents again
        ' before formatting.
        aporte2 = Int(aporte2 * 100 + 0.5) / 100
        aporte5 = Int(aporte5 * 100 + 0.5) / 100
        etiq40 = salarioAjustado
        etiq41 = salarioDiario
        etiq65 = salarioMinimo / 100
        salarioFinal = salarioAjustado
        ' dato37 defaults to the adjusted salary that was just placed in etiq40.
        If dato37 = 0 Then dato37 = etiq40
segurano:
        ' dato2 is formatted inline to 8 characters with three decimals: the decimal point is
        ' looked for at fixed offsets, and zeros are appended until three decimals show. So 7
        ' becomes "   7.000" and 7.5 becomes "   7.500".
        baja = dato2
        tipodebaja = 8
        cadena = Str(baja)
        cadena = Strings.Right(cadena, Len(cadena) - 1)
        cadena = Strings.Right(Space(tipodebaja) & cadena, tipodebaja)
        If Mid(cadena, tipodebaja - 3, 1) = "." Then GoTo comas
        If Mid(cadena, tipodebaja - 2, 1) = "." Then
            cadena = Strings.Right(Space(tipodebaja) & cadena & "0", tipodebaja)
        Else
            If Mid(cadena, tipodebaja - 1, 1) = "." Then
                cadena = Strings.Right(Space(tipodebaja) & cadena & "00", tipodebaja)
            Else
                cadena = Strings.Right(Space(tipodebaja) & cadena & ".000", tipodebaja)
            End If
        End If
comas:
        sDato2 = cadena
        ' Every other amount goes through NUMEROS with the value in baja and the width, 8 or 12,
        ' in tipodebaja; its result is read back from cadena, so both assignments have to come
        ' right before each call.
        baja = horasDobles
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sHorasDobles = cadena
        baja = dato10
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato10 = cadena
        baja = dato15
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato15 = cadena
        baja = dato14
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato14 = cadena
        baja = dato17
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato17 = cadena
        baja = dato26
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato26 = cadena
        baja = dato16
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato16 = cadena
        baja = dato18
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato18 = cadena
        baja = dato20
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato20 = cadena
        ' Small counters are right-aligned without NUMEROS: TextBox2 in two characters, and dato3,
        ' dato4 and campo473 in eight.
        sDatoBox2 = Str(datoBox2)
        sDatoBox2 = Strings.Right(sDatoBox2, Len(sDatoBox2) - 1)
        sDatoBox2 = Strings.Right("  " & sDatoBox2, 2)
        sDato3 = Str(dato3)
        sDato3 = LTrim(sDato3)
        sDato3 = Strings.Right("        " & sDato3, 8)
        sDato4 = Str(dato4)
        sDato4 = LTrim(sDato4)
        sDato4 = Strings.Right("        " & sDato4, 8)
        sCampo473 = Str(campo473)
        sCampo473 = Strings.Right(sCampo473, Len(sCampo473) - 1)
        sCampo473 = Strings.Right("        " & sCampo473, 8)
        baja = dato8
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato8 = cadena
        baja = dato9
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato9 = cadena
        baja = dato11
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato11 = cadena
        baja = dato13
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato13 = cadena
        baja = campo269
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sCampo269 = cadena
        baja = dato21
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato21 = cadena
        baja = dato22
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato22 = cadena
        baja = etiq40
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sEtiq40 = cadena
        baja = etiq41
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sEtiq41 = cadena
        baja = etiq65
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sEtiq65 = cadena
        baja = aporte2
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sAporte2 = cadena
        baja = aporte5
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sAporte5 = cadena
        baja = dato31
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato31 = cadena
        baja = dato24
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato24 = cadena
        baja = dato25
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato25 = cadena
        baja = dato35
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato35 = cadena
        baja = dato23b
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato23b = cadena
        baja = campo373
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sCampo373 = cadena
        baja = campo385
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sCampo385 = cadena
        baja = campo397
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sCampo397 = cadena
        baja = dato19
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato19 = cadena
        baja = dato36
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato36 = cadena
        baja = dato5
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato5 = cadena
        baja = sinImporte
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sSinImporte = cadena
        baja = dato12
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato12 = cadena
        baja = dato23
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato23 = cadena
        baja = dato34
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato34 = cadena
        baja = horasTriples
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sHorasTriples = cadena
        baja = dato28
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato28 = cadena
        baja = dato30
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato30 = cadena
        baja = dato29
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato29 = cadena
        baja = dato37
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato37 = cadena
        baja = dato33
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato33 = cadena
        baja = dato47
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato47 = cadena
        baja = dato32
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato32 = cadena
        baja = dato27
        tipodebaja = 12
        NUMEROS(cadena, baja, tipodebaja)
        sDato27 = cadena
        baja = dato50
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato50 = cadena
        baja = dato51
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato51 = cadena
        baja = dato52
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato52 = cadena
        baja = dato53
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato53 = cadena
        baja = dato54
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato54 = cadena
        baja = dato55
        tipodebaja = 8
        NUMEROS(cadena, baja, tipodebaja)
        sDato55 = cadena
        ' The double and triple overtime day counts take two characters each, so a count above 99
        ' loses its leading digits.
        sDiasDobles = Str(diasDobles)
        sDiasDobles = Strings.Right(sDiasDobles, Len(sDiasDobles) - 1)
        sDiasDobles = Strings.Right("  " & sDiasDobles, 2)
        sDiasTriples = Str(diasTriples)
        sDiasTriples = Strings.Right(sDiasTriples, Len(sDiasTriples) - 1)
        sDiasTriples = Strings.Right("  " & sDiasTriples, 2)
        ' Only the last character of Text49 is kept; an empty box gives "0".
        digito49 = Strings.Right("0" & Text49.Text, 1)
        codigoIni = Mid(codigo5, 1, 1)
        codigoFin = Strings.Right(codigo5, 4)
        texto49 = Label49.Text
        texto59 = Label59.Text
        ' The five parts lay out the record so each field lands where it is read back: the
        ' department at 191, "0" at 193, campo269 at 269, the contributions at 321 and 329,
        ' campo373/385/397 at 373-408, dato34 at 465, campo473 at 473 and the day code at 489.
        ' This holds only while Label56 gives two characters and Label49 and Label59 together give
        ' twelve.
        parte1 = clave & "0" & sAnoPago & sMesPago & sDato2 & sHorasDobles & relleno & codigoIni & sDato10 & sDato15 & sDato14
        parte2 = sDato17 & sDato26 & sDato16 & sDato18 & sDato28 & sDato30 & sDato29 & sDato20 & sDato32 & sDato27 & departamento & "0" & sDatoBox2 & digito49
        parte3 = sDato3 & sDato4 & sDato37 & sDato8 & sDato9 & sDato11 & sDato13
        parte4 = sCampo269 & sDato21 & sDato22 & sEtiq40 & sEtiq41 & sEtiq65 & sAporte2 & sAporte5 & sDato5 & sDato25 & sDato24 & sDato35 & sDiasDobles & sDiasTriples
        If diaPago = "" Then diaPago = "  "
        parte5 = sCampo373 & sCampo385 & sCampo397 & sDato19 & sDato36 & texto49 & texto59 & sDato12 & sDato23 & sDato33 & sDato34 & sCampo473 & sHorasTriples & diaPago
        ' Both endings bring the record to 600 characters ending in "$". sDato47 fills 491-498,
        ' and position 500 holds the week code in mode "0" or the one-character Label66 otherwise;
        ' the second ending adds six 8-character amounts before the padding.
        If tieneAguinaldo = "0" Then
            registro = parte1 & parte2 & parte3 & parte4 & parte5 & sDato47 & " " & sAguinaldo & Space(99) & "$"
        Else
            registro = parte1 & parte2 & parte3 & parte4 & parte5 & sDato47 & " " & Label66.Text & sDato50 & sDato51 & sDato52 & sDato53 & sDato54 & sDato55 & Space(51) & "$"
            GoTo ahirec
        End If
        ' Mode "0" now searches MOVTOS for the same key; the search returns to otro1234 with
        ' noExiste set to 1 only when the key is absent.
        claveBuscada = clave
        GoTo Buscaaqui
otro1234:
        ' A key already present in MOVTOS is refused, and nothing is written.
        If noExiste = 1 Then
            noExiste = 0
        Else
            MsgBox("El Empleado ya existe.")
            GoTo abaco
        End If
        ' Inserts in key order, moving records with higher keys up one place, so the binary search
        ' in MOVTOS keeps working.
        posicion = LOF(2) / 600
        ' Example: with keys 0001, 0003 and 0005 and a new key 0004, record 3 moves to 4 and the
        ' new record goes to 3. On an empty file the loop is skipped and the new record goes to
        ' record 1.
        Do While posicion >= 1
            FileGet(2, registro2, posicion, True)
            If Mid(registro2, 1, 4) <= clave Then Exit Do
            FilePut(2, registro2, posicion + 1, True)
            posicion = posicion - 1
        Loop
        FilePut(2, registro, posicion + 1, True)
        ' Only Text1 to Text37 and Label39 are cleared, ready for the next key; the other boxes,
        ' including the overtime day counts, keep their values.
        Text1.Text = ""
        Text2.Text = ""
        Text3.Text = ""
        Text4.Text = ""
        Text5.Text = ""
        Text6.Text = ""
        Text7.Text = ""
        Text8.Text = ""
        Text9.Text = ""
        Text10.Text = ""
        Text11.Text = ""
        Text12.Text = ""
        Text13.Text = ""
        Text14.Text = ""
        Text15.Text = ""
        Text16.Text = ""
        Text17.Text = ""
        Text18.Text = ""
        Text19.Text = ""
        Text20.Text = ""
        Text21.Text = ""
        Text22.Text = ""
        Text23.Text = ""
        Text24.Text = ""
        Text25.Text = ""
        Text26.Text = ""
        Text27.Text = ""
        Text28.Text = ""
        Text29.Text = ""
        Text30.Text = ""
        Text31.Text = ""
        Text32.Text = ""
        Text33.Text = ""
        Text34.Text = ""
        Text35.Text = ""
        Text36.Text = ""
        Text37.Text = ""
        Label39.Text = ""
        Text1.Focus()
        GoTo abaco
ahirec:
        ' Outside mode "0" the target record number comes from Label58, and nothing is written
        ' while MOVNOM has no records.
        If LOF(1) / 600 > 0 Then
            FilePut(1, registro, CInt(Val(Label58.Text)), True)
        End If
        GoTo abaco
otravez1:
        ' Binary search on the four-character key: the first probe is the last record, and the
        ' step starts at the record count, halving before each move, with the new position rounded
        ' to a whole record. With 8 records the probes go 8, 4, then 2 or 6. The search reports
        ' not found when the step falls under 0.01 or the probe passes the end. An empty file
        ' clamps the probe to 1, finds it past the end and reports not found at once.
        reg = LOF(1) / 600
        salto = reg
buscaotra:
        If reg < 1 Then reg = 1
        If reg > LOF(1) / 600 Then
            sinRegistro = 1
            GoTo noencontro
        Else
            FileGet(1, actual, reg, True)
        End If
        If salto < 0.01 Then
            sinRegistro = 1
            GoTo noencontro
        End If
        salto = salto / 2
        ' Keys are compared as text, so the padded four-character form decides the order.
        claveLeida = Mid(actual, 1, 4)
        claveLeida2 = Mid(actual, 1, 4)
        If claveLeida > claveBuscada Then
            reg = Int(reg - salto + 0.5)
        Else
            If claveLeida < claveBuscada Then
                reg = Int(reg + salto + 0.5)
            Else
                GoTo elsegundo
            End If
        End If
        GoTo buscaotra
elsegundo:
        ' On a match posicion keeps the record number, and actual holds that record.
        reg = reg
        posicion = reg
noencontro:
        GoTo bebo
Buscaaqui:
        reg = LOF(2) / 600
        salto = reg
buscaotra1:
        ' The same search over MOVTOS; it only sets noExiste and leaves actual holding the last
        ' record probed.
        If reg < 1 Then reg = 1
        If reg > LOF(2) / 600 Then
            noExiste = 1
            GoTo noencontro1
        Else
            FileGet(2, actual, reg, True)
        End If
        If salto < 0.01 Then
            noExiste = 1
            GoTo noencontro1
        End If
        salto = salto / 2
        claveLeida = Mid(actual, 1, 4)
        claveLeida2 = Mid(actual, 1, 4)
        If claveLeida > claveBuscada Then
            reg = Int(reg - salto + 0.5)
        Else
            If claveLeida < claveBuscada Then
                reg = Int(reg + salto + 0.5)
            Else
                GoTo elsegundo1
            End If
        End If
        GoTo buscaotra1
elsegundo1:
        reg = reg
        posicion = reg
noencontro1:
        GoTo otro1234
Buscamos3:
        ' MSTDEP is read record by record from 1 until the two characters at position 4 equal
        ' departamento. A match supplies the period length from characters 132-133 and clears
        ' sinRegistro, while running off the end leaves diasPeriodo at 0.
        If regDepto > LOF(3) / 150 Then
            sinRegistro = 1
            GoTo buscamos4
        End If
        FileGet(3, depto, regDepto, True)
        If Mid(depto, 4, 2) = departamento Then
        Else
            GoTo listo3
        End If
        nombreDepto = Mid(depto, 12, 40)
        diasPeriodo = Val(Mid(depto, 132, 2))
        sinRegistro = 0
        GoTo buscamos4
listo3:
        regDepto = regDepto + 1
        GoTo Buscamos3
buscamos4:
        GoTo otra12
abaco:
        ' FileClose with no argument closes every file this handler opened, whichever path led
        ' here.
        FileClose()
    End Sub

End Class
