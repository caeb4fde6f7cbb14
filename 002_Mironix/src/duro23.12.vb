' Works out one employee's monthly salary, their FINIQUITO (severance) items, the exempt share of
' those items and the IMPUESTO (tax) they add, and shows the results in List1 and several text
' boxes. RUTINA4 reads a code from MCIA.TXT and uses it with La400.Text to open parameter,
' TAR1/TAR2 table and NOM payroll files, then moves between labels with GoTo rather than
' structured blocks. An optional binary search of NOM adds up the year's earlier payments. The
' exempt caps come next, and the tax table is walked twice, first for salary plus one twelfth of
' the severance and then for salary alone. Amounts are held ×100 during the calculation and
' divided by 100 for display.
Partial Public Class duro23
    Inherits System.Windows.Forms.Form

    Private Sub RUTINA4()
        Dim Arc23, Arch1, Arch2, Arc3 As String
        Dim Arc4, Arc5, Arc6 As String
        Dim reg6 As Double

        List1.Items.Clear()
        Dim Linea As String
        Dim Mensaje, num3, ano, mes, dia As String
        Dim Mensaje1 As String
        Dim Msueldo, Mfiniq, Mfiniq12, Mtotal As String
        Dim SdoMensual, Finiq, Finiq12, TotMes As Double
        Dim SUELDOV2, SUELDOV3 As Double
        Dim XXTARJ1, XXCECOPR1, XXYPR1, XXYPR2, XYPR1, AAYPR1, YA, P61 As Double
        Dim fe As String
        Dim L As String
        Dim anomescomp, fechahastacomp, rutnom As String
        Dim Dias1, Dias2, Dias3, Dias4, Dias5, Dias6, Dis, dia2val As Double
        Dim Diasen1, Diasen2, Diasaguin, DiasProp As Double
        Dim Dias5s As String
        Dim DiasAcum, DiasMes As Double
        Dim Vacsup, Vacinf, Vacpropo As Double
        Dim Reg, Reg2, Reg3, Reg4 As Double
        Dim Uuno, Oxxo, Ancho As Double
        Dim XSUELDOV, SUELDOV, XSUELDO, Impuesto, LimImp, LIM25, LIE25, Linf2, lied2 As Double
        Dim ImpCalc, ImpTot, Credito, CredSal, Rebaja, Porcen, Excedente, ImpMarg As Double
        Dim TipoImp, opagui As String
        Dim Yprot, Yprot1, TOPEGRADO, YentiD, sueldoagui, Paso, Pase As Double
        Dim Factor, comple, Gracias, Graciaro, Awgin, Aginaldo1, Ono, Dele As Double
        Dim Toxx, Col5, totfini, totsdo, SDO3, Varias, Tpectotal, Tpecapl, Valor As Double
        Dim Kilos5, Dia5, Kil5, ulex, ULIM, Linfer, Linsup, Kil5m, Ulexm, Ulimm, Linfec, Linsupc As Double
        Dim Suelduni, Suelmen As Double
        Dim YC1, YC2, YC3 As Double
        Dim RegX, RegEnt, RegFrac, Salto, SaltoX As Double
        Dim varia, varia1, varia2 As String
        Dim Rutleido, FECHAD, FEHIGROSO, FEIMPO, FEFIN As String
        Dim Rut1 As String = New String(" ", 48)
        Dim Carac As String = New String(" ", 600)
        ' L, the first value in MCIA.TXT under the current working directory, goes into every
        ' later file name, so the result depends on CurDir when the routine is called.
        Arc23 = CurDir() & "\MCIA.TXT"
        FileOpen(1, Arc23, OpenMode.Input)
        Input(1, L)
        FileClose(1)

        ' fe decides the branches at OTRA, PASO11 and OTRO2: when it is "S" each item is taxed
        ' whole and no exempt amount is added to TOPEGRADO.
        Arc5 = La400.Text & "GRAEXE" & L & ".TXT"
        Arc6 = La400.Text & "FEDIA" & L & ".TXT"
        FileOpen(1, Arc5, OpenMode.Input)
        Input(1, fe)
        FileClose(1)

        FileOpen(1, Arc6, OpenMode.Input)
        Input(1, Mensaje)
        FileClose(1)

        ' The last two characters of the FEDIA value pick the MIN1, TAR1, TAR2 and NOM files. Uuno
        ' is multiplied by day counts and compared with amounts already ×100, so the code treats
        ' it as being in hundredths.
        Arc3 = La400.Text & "MIN1" & Microsoft.VisualBasic.Right(Mensaje, 2) & ".TXT"
        FileOpen(1, Arc3, OpenMode.Input)
        Input(1, Uuno)
        Oxxo = Uuno
        FileClose(1)

        Dim POR12 As Double = 12
        Dim CIENCINCO As Double = 365
        Arch1 = La400.Text & "TAR1" & Microsoft.VisualBasic.Right(Mensaje, 2) & ".TXT"
        ' Files 4, 6 and 9 stay open for the whole routine, and their record lengths of 48 and 600
        ' match the Rut1 and Carac buffers. The only Exit Sub follows FileClose() in OTRA1.
        FileOpen(4, Arch1, OpenMode.Random, , , 48)
        Reg = 1
        Arch2 = La400.Text & "TAR2" & Microsoft.VisualBasic.Right(Mensaje, 2) & ".TXT"
        FileOpen(6, Arch2, OpenMode.Random, , , 48)
        Reg2 = 1
        Arc4 = La400.Text & "NOM" & Microsoft.VisualBasic.Right(Mensaje, 2) & L & ".TXT"
        FileOpen(9, Arc4, OpenMode.Random, , , 600)
        reg6 = 1
        Dim Sueldo1 As Double = Val(Text12.Text)
        Dim Sueldo2 As Double = Val(Text4.Text)
        Dim Sueldo3 As Double = Val(Text7.Text)
        Dim Sueldo4 As Double = Val(Text10.Text)
        Dim Sueldo5 As Double = Val(Text13.Text)
        Dim Sueldo6 As Double = Val(Text15.Text)
        Dim Sueldo7 As Double = Val(Text17.Text)
        ' The NOM search runs only when Text10 or Text4 is positive; otherwise XXTARJ1 and
        ' XXCECOPR1 stay 0 and the full allowances apply. anomescomp is 1 January of Text1's year
        ' in DDMMYY, e.g. "150623" gives "010123".
        If Sueldo4 > 0 Then
            anomescomp = "0101" & Mid(Text1.Text, 5, 2)
            fechahastacomp = Text1.Text
            rutnom = Text2.Text
            GoTo OTRA201

        End If
        If Sueldo2 > 0 Then
            anomescomp = "0101" & Mid(Text1.Text, 5, 2)
            fechahastacomp = Text1.Text
            rutnom = Text2.Text
            GoTo OTRA201

        End If

OTRA200:
        ' If a matching NOM record carries a column-60 amount with "8" in column 500, the Text4
        ' amount is dropped from the calculation.
        If XXTARJ1 > 0 And P61 = 1 Then
            Sueldo2 = 0
            Text4.Text = ""

        End If
        GoTo OTRA

OTRA1:
        ' OTRA1 is the common end point. It is reached with the tax values still 0 when YentiD
        ' fell below AAYPR1 or 1, or after both table passes.
        If Yprot < 0 Then Yprot = 0
        If Yprot1 < 0 Then Yprot1 = 0

        Dias3 = Int(XSUELDOV + 0.5) / 100
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        num3 = Mensaje1
        Dias3 = Int(SUELDOV + 0.5) / 100
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        mes = Mensaje1
        Dias3 = Int(XSUELDOV - SUELDOV + 0.5) / 100
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        dia = Mensaje1
        Dias3 = Yprot
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        ano = Mensaje1
        List1.Items.Add("IMPUESTO Sueldo + FINIQUITO    " & num3)
        List1.Items.Add("IMPUESTO SOLO POR Sueldo       " & mes)
        List1.Items.Add("DIFERENCIA                     " & dia)
        List1.Items.Add("IMPUESTO MENSUAL X 12          " & ano)

        Dias3 = Yprot
        Ancho = 11
        NUMEROS(Mensaje1, Dias3, Ancho)
        Text20.Text = Mensaje1
        Dias3 = TOPEGRADO / 100
        Ancho = 11
        Call NUMEROS(Mensaje1, Dias3, Ancho)
        TextBox1.Text = Mensaje1

        ' Dias5 starts as the seven amounts minus Text19 and Text20. The Label20 and Label30
        ' percentages are each taken from what is left after the previous deduction.
        Dias5 = Val(Text4.Text) + Val(Text7.Text) + Val(Text10.Text) + Val(Text12.Text) + Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) - (Val(Text19.Text) + Val(Text20.Text))
        If Val(Label20.Text) > 0 Then
            Dias3 = Dias5 * Val(Label20.Text) / 100
            Ancho = 11
            NUMEROS(Mensaje1, Dias3, Ancho)
            Text5.Text = Mensaje1

        End If
        ' Text5 is subtracted even when Label20 is not positive, so a value already in that box
        ' still lowers the net.
        Dias5 = Dias5 - Val(Text5.Text)
        If Val(Label30.Text) > 0 Then
            Dias3 = Dias5 * Val(Label30.Text) / 100
            Ancho = 11
            Call NUMEROS(Mensaje1, Dias3, Ancho)
            Text8.Text = Mensaje1

        End If

        Dias5 = Dias5 - Val(Text8.Text)
        Dias5 = Dias5 - Val(Text14.Text)
        Dias3 = Dias5
        Ancho = 11
        NUMEROS(Mensaje1, Dias3, Ancho)
        Label22.Text = Mensaje1
        Command3.Focus()

        FileClose()
        Exit Sub


OTRA2:
        Dim xsueldo5 As Double = Val(Label16.Text)
        If Combo1.Text = "S" Then xsueldo5 = Val(Label25.Text)
        Dim sueldofini As Double
        If Reg3 = 1 Then
            sueldofini = xsueldo5
        Else
            sueldofini = xsueldo5 * 7 / 6


        End If
        ' antig01 and fehas1 are DDMMYY. A two-digit year above 25 becomes 19xx, otherwise 20xx,
        ' which gives DDMMYYYY.
        Dim antig01 As String = Label17.Text
        Dim fehas1 As String = Text1.Text
        If Microsoft.VisualBasic.Right(antig01, 2) > "25" Then
            varia = "19"
        Else
            varia = "20"


        End If
        antig01 = Microsoft.VisualBasic.Left(antig01, 4) & varia & Microsoft.VisualBasic.Right(antig01, 2)
        If Microsoft.VisualBasic.Right(fehas1, 2) > "25" Then
            varia = "19"
        Else
            varia = "20"


        End If
        fehas1 = Microsoft.VisualBasic.Left(fehas1, 4) & varia & Microsoft.VisualBasic.Right(fehas1, 2)
        Dim ano1h As Double = Val(Microsoft.VisualBasic.Right(antig01, 4))
        Dim ano2H As Double = Val(Microsoft.VisualBasic.Right(fehas1, 4))
        ' aa1 is the number of whole calendar years strictly between the dates. It is negative
        ' when both dates fall in the same year, and then the partial-year counts are skipped.
        Dim aa1 As Double = ano2H - ano1h - 1
        If aa1 < 0 Then GoTo OTRA125
        Dim ano5hh As Double = Val(Mid(antig01, 3, 2))

        Rutinas.DIASMES(ano5hh, DiasAcum, DiasMes)
        ' DiasAcum minus the days left in the month gives the ordinal day of the year, provided
        ' DIASMES returns the running total through the month and the month's length.
        Diasen1 = DiasAcum - (DiasMes - Val(Microsoft.VisualBasic.Left(antig01, 2)))
        ano5hh = 12
        Rutinas.DIASMES(ano5hh, DiasAcum, DiasMes)
        Diasaguin = DiasAcum - (DiasMes - 31)
        ' Dias4 counts from the start date to 31 December, inclusive; Diasen2 below counts from 1
        ' January to the end date, inclusive.
        Dias4 = Diasaguin - Diasen1 + 1
        ano5hh = 1
        Rutinas.DIASMES(ano5hh, DiasAcum, DiasMes)
        Diasen1 = DiasAcum - (DiasMes - 1)
        ano5hh = Val(Mid(fehas1, 3, 2))
        Rutinas.DIASMES(ano5hh, DiasAcum, DiasMes)
        Diasaguin = DiasAcum - (DiasMes - Val(Microsoft.VisualBasic.Left(fehas1, 2)))
        Diasen2 = Diasaguin - Diasen1 + 1
        Dias2 = Int(aa1 * 365.25) + Dias4 + Diasen2
OTRA125:
        ' Comparing the MMDD strings tells whether the start date's anniversary has been reached
        ' by the end date. If it has not, the partial first and last years are counted; otherwise
        ' OTRA126 adds whole years to the days since the anniversary.
        If Mid(antig01, 3, 2) & Mid(antig01, 1, 2) > Mid(fehas1, 3, 2) & Mid(fehas1, 1, 2) Then
            Dias2 = Int(aa1 * 365.25) + Dias4 + Diasen2
        Else
            Dias2 = Int((aa1 + 1) * 365.25)
            GoTo OTRA126

        End If
        Dis = Dias2
        Dias1 = Dis / 365
        Dias5s = Str(Dis)
        ' aumente estas lineas para determinar los dias de vacaciones
        Vacaciones(Dias1, Vacsup, Vacinf, Vacpropo)
        Dias6 = Dias4 + Diasen2
        If Dis > 0 Then Vacsup -= 1
        ' When service is over a year, Dis becomes the partial-period days only, so OTRO2 prorates
        ' just the current portion.
        If Dis > 365 Then Dis = Dias6
        GoTo OTRA127
OTRA126:

        ano5hh = Val(Mid(antig01, 3, 2))
        Rutinas.DIASMES(ano5hh, DiasAcum, DiasMes)
        Diasen1 = DiasAcum - (DiasMes - Val(Microsoft.VisualBasic.Left(antig01, 2)))
        ano5hh = Val(Mid(fehas1, 3, 2))
        Rutinas.DIASMES(ano5hh, DiasAcum, DiasMes)
        Diasaguin = DiasAcum - (DiasMes - Val(Microsoft.VisualBasic.Left(fehas1, 2)))
        ' Example: start 15/03/2010 and end 20/06/2015 give aa1 = 4 and "0315" <= "0620", so Dias2
        ' = Int(5 × 365.25) = 1826. With ordinal days 74 and 171, Dis = 1826 + 98 = 1924, then
        ' Dias6 = 98 replaces it.
        Dis = Dias2 + (Diasaguin - Diasen1 + 1)
        dia2val = Dis
        Dias5s = Str(Dis)
        Dias1 = Dis / 365
        'aumente estas lineas para determinar los dias de vacaciones
        Vacaciones(Dias1, Vacsup, Vacinf, Vacpropo)
        Dias6 = Diasaguin - Diasen1 + 1
        If Dis > 0 Then Vacsup -= 1
        If Dis > 365 Then Dis = Dias6
OTRA127:

        GoTo OTRO2

OTRA:

        ' sueldofin is a daily rate ×100, taken from Label14, or from Label25 when Combo1 is "S".
        ' Later steps multiply it by 365/12 to get a monthly figure.
        Dim sueldofin As Double = Val(Label14.Text) * 100
        If Combo1.Text = "S" Then sueldofin = Val(Label25.Text) * 100
        Factor = 0
        comple = 0
        Gracias = 0
        Toxx = 0
        Yprot = 0
        Col5 = 0
        totfini = 0
        totsdo = 0
        Graciaro = 0
        SDO3 = 0
        XSUELDO = 0
        Awgin = 0
        Varias = 0
        Tpectotal = 0
        Tpecapl = 0
        XSUELDO = 0
        Valor = 0
        Kilos5 = 0
        Dia5 = 0
        Kil5 = 0
        ulex = 0
        ULIM = 0
        Graciaro = 0
        Varias = 0
        Linfer = 0
        Linsup = 0
        Tpectotal = 0
        Kil5m = 0
        Awgin = 0
        Aginaldo1 = 0
        XSUELDO = 0
        Ulexm = 0
        SDO3 = 0
        Ulimm = 0
        Linfec = 0
        totsdo = 0
        Graciaro = 0
        SDO3 = 0
        XSUELDO = 0
        Awgin = 0
        Varias = 0
        Tpectotal = 0
        ULIM = 0
        Tpecapl = 0
        Linfer = 0
        Linsup = 0
        Valor = 0
        Linsupc = 0
        XXYPR1 += YA
        ' AAYPR1 is 30.4 days of Uuno plus XYPR1. A monthly base below it skips the tax table.
        AAYPR1 = Uuno * 30.4 + XYPR1
        If fe = "S" Then GoTo PASO1
        ' The Text4 allowance is 30 days of Uuno less XXTARJ1, floored at 0. TOPEGRADO gains the
        ' smaller of allowance and amount, and only the excess becomes Aginaldo1. Example: Uuno
        ' 10000 and Text4 5000 give 500000 against 300000, so 300000 is exempt and 200000 is
        ' taxed.
        SUELDOV2 = Uuno * 30 - XXTARJ1
        If SUELDOV2 < 0 Then SUELDOV2 = 0
        If SUELDOV2 > Sueldo2 * 100 Then
            TOPEGRADO = TOPEGRADO + Sueldo2 * 100
        Else
            TOPEGRADO = TOPEGRADO + SUELDOV2


        End If
        If Sueldo2 > 0 Then

            Awgin = Sueldo2 * 100 - SUELDOV2
            Aginaldo1 = Awgin
            Awgin = Awgin / 12

        End If
        GoTo PASO11

PASO1:
        If Sueldo2 > 0 Then
            Awgin = Sueldo2 * 100
            Aginaldo1 = Awgin
            Awgin = Awgin / 12

        End If
PASO11:

        If fe = "S" Then

            Graciaro = Sueldo4 * 100
        Else
            ' Text10 follows the same scheme with 15 days of Uuno less XXCECOPR1. A negative
            ' excess means the amount stayed within the cap.
            SUELDOV3 = Uuno * 15 - XXCECOPR1
            If SUELDOV3 < 0 Then SUELDOV3 = 0
            If SUELDOV3 > Sueldo4 * 100 Then
                TOPEGRADO = TOPEGRADO + Sueldo4 * 100
            Else
                TOPEGRADO = TOPEGRADO + SUELDOV3


            End If
            If Sueldo4 > 0 Then
                Graciaro = Sueldo4 * 100 - SUELDOV3
            End If
            If Graciaro <= 0 Then Graciaro = 0         'GRACIAS ES NEGATIVO EL BONO Si no rebasa el TOPE
            If Aginaldo1 < 1 Then Aginaldo1 = 0
            If Aginaldo1 = 0 Then
                Suelduni = Sueldo2
            Else
                Suelduni = SUELDOV2

            End If
            If Graciaro = 0 Then
                Suelmen = Sueldo4
            Else
                Suelmen = SUELDOV3


            End If


        End If
        Pase = 0
        GoTo OTRA2
OTRO2:
        ' More than 182 days counts as a full year for the proportional allowance.
        Select Case Dis
            Case Is > 182
                DiasProp = 365
            Case Else
                DiasProp = Dis


        End Select
        ' Factor is 90/365, so Ono is 90 days of Uuno prorated by DiasProp, and Dele adds 90 days
        ' of Uuno per unit of Vacsup. Example: DiasProp 98 and Uuno 10000 give Int(241643.8 + 0.5)
        ' / 100 = 2416.44.
        Factor = 0.2465753424657534
        Ono = Int(Factor * DiasProp * Uuno + 0.5) / 100
        Dele = Int(Vacsup * 90 * Uuno + 0.5) / 100
        Gracias = Ono + Dele
        If fe = "S" Then
            comple = (Sueldo5 + Sueldo6 + Sueldo7) * 100 / 100
        Else
            ' Gracias caps the combined Text13, Text15 and Text17 amounts. comple keeps only the
            ' excess, and TOPEGRADO gains the smaller of the sum and the cap, ×100.
            If Sueldo5 + Sueldo6 + Sueldo7 > 0 Then
                comple = ((Sueldo5 + Sueldo6 + Sueldo7) * 100 - Gracias * 100) / 100


            End If

            If Gracias > Sueldo5 + Sueldo6 + Sueldo7 Then
                TOPEGRADO = TOPEGRADO + (Sueldo5 + Sueldo6 + Sueldo7) * 100


            Else
                TOPEGRADO = TOPEGRADO + Gracias * 100
            End If
            If comple <= 0 Then comple = 0
        End If
        SdoMensual = Int(sueldofin * 365 / 12 + 0.5) / 100
        ' Finiq is in whole units: the ×100 items are divided back and the rest are taken as
        ' typed.
        Finiq = Aginaldo1 / 100 + Graciaro / 100 + Sueldo3 + Sueldo1 + comple + XXYPR2
        Finiq12 = Finiq / 12
        TotMes = SdoMensual + Finiq12
        Dias3 = SdoMensual
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        Msueldo = Mensaje1
        Dias3 = Finiq
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        Mfiniq = Mensaje1
        Dias3 = Finiq12
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        Mfiniq12 = Mensaje1
        Dias3 = TotMes
        Ancho = 12
        NUMEROS(Mensaje1, Dias3, Ancho)
        Mtotal = Mensaje1
        List1.Items.Add("Sueldo MENSUAL                 " & Msueldo)
        List1.Items.Add("FINIQUITO                      " & Mfiniq)
        List1.Items.Add("FINIQUITO /12                  " & Mfiniq12)
        List1.Items.Add("Sueldo + FINIQUITO MENSUAL     " & Mtotal)
        If comple <= 0 Then comple = 0
        ' YentiD is the monthly taxable base in hundredths: monthly salary plus one twelfth of
        ' each taxable severance item.
        YentiD = sueldofin * 365 / 12 + (comple + XXYPR2) * 100 / 12 + (Aginaldo1 + Graciaro) / 12 + Sueldo3 * 100 / 12 + Sueldo1 * 100 / 12
        sueldoagui = YentiD

        If YentiD < AAYPR1 Then
            Reg = 1
            GoTo OTRA1
        End If
        If YentiD < 1 Then
            Reg = 1
            GoTo OTRA1
        End If
        If opagui = "A" Then
            Reg = 1
            GoTo OTRA1

        End If
        ' Paso tells OTRA29 where to go next: 1 for the salary-plus-severance pass, 2 for the
        ' salary-only pass.
        Paso = 1
        GoTo OTRO151
OTRO4:
        XSUELDOV = Impuesto
        If XSUELDOV <= 0 Then XSUELDOV = 0
        LIM25 = LimImp
        ' Reg was reset to 1 at OTRA27, so this salary-only pass scans the table from its first
        ' record again.
        YentiD = sueldofin * CIENCINCO / POR12
        Paso = 2
        GoTo OTRO151
OTRO3:
        SUELDOV = Impuesto
        If SUELDOV <= 0 Then SUELDOV = 0
        LIE25 = LimImp
        ' The monthly tax difference is turned into whole units and multiplied by 12.
        Yprot = (XSUELDOV - SUELDOV) / 100 * 12
        Yprot1 = (LIM25 - LIE25) / 100 * 12
        GoTo OTRA1
OTRO151:

        ' TAR1 brackets hold a lower limit, upper limit, fixed amount and rate at columns 1, 13,
        ' 25 and 37, and each is ×100 when read. Records are read from Reg upward until YentiD
        ' fits a bracket, and past the end the last bracket is used. An empty file leaves Rut1
        ' blank, which gives a tax of 0.
        If LOF(4) / 48 <> 0 Then
            If Reg > LOF(4) / 48 Then
                FileGet(4, Rut1, LOF(4) / 48, True)
            Else
                FileGet(4, Rut1, Reg, True)
                If YentiD < Val(Microsoft.VisualBasic.Left(Rut1, 12)) * 100 Then GoTo OTRA30
                If YentiD <= Val(Mid(Rut1, 13, 12)) * 100 Then GoTo OTRA25
                GoTo OTRA30
            End If
OTRA25:
            Linf2 = Val(Mid(Rut1, 1, 12)) * 100
            lied2 = Val(Mid(Rut1, 25, 12)) * 100
        End If
        GoTo OTRA31
OTRA27:
        If TipoImp = "G" Then
            Linsup = ImpCalc
            Reg = 1
            GoTo OTRA29
        End If
        ImpTot = ImpCalc
        Credito = CredSal
        Reg = 1
        GoTo OTRA36
OTRA28:
        Linsupc = 0
        Valor = Credito
        LimImp = Credito
        Rebaja = Linsupc
        Impuesto = ImpTot - Rebaja
        Linsup = ImpTot - Rebaja
        Reg4 = 1
OTRA29:
        If Paso = 1 Then GoTo OTRO4
        If Paso = 2 Then GoTo OTRO3
OTRA30:
        Reg += 1
        GoTo OTRO151
OTRA31:
        GoTo OTRA35
OTRA34:
        Porcen = Val(Mid(Rut1, 37, 12)) * 100
        Excedente = YentiD - Linf2
        ' The rate is a percentage. Example: limits 5000–10000, fixed 300, rate 10 and YentiD
        ' 800000 give 300000 × 0.10 + 30000 = 60000.
        ImpMarg = Int(Excedente * (Porcen / 10000))
        ImpCalc = Int(ImpMarg) + lied2
        GoTo OTRA27
OTRA35:
        YC1 = 0
        YC2 = 0
        Reg4 = 1
        GoTo OTRA34
OTRA36:
        YC3 = 0
        Reg2 = 1
        GoTo OTRA28
OTRA201:
        ' Binary search on the first four characters of each NOM record against rutnom, so the
        ' records must be sorted on that key. The step halves each round, and if it drops below
        ' 0.01 without a match, nothing is accumulated.
        reg6 = LOF(9) / 600
        RegX = LOF(9) / 600
        RegEnt = Int(RegX)
        RegFrac = RegX - RegEnt + 1
        Salto = reg6
        SaltoX = RegX
        If LOF(9) / 600 <> 0 Then
            Do
                If reg6 < 1 Then reg6 = 1
                If reg6 > LOF(9) / 600 Then reg6 = LOF(9) / 600
                FileGet(9, Carac, reg6, True)
                If SaltoX < 0.01 Then GoTo OTRA33
                Salto = Salto / 2
                SaltoX = SaltoX / 2
                Rutleido = Mid(Carac, 1, 4)
                If Rutleido = rutnom Then Exit Do
                If Rutleido > rutnom Then
                    reg6 = reg6 - Salto
                    RegX = RegX - SaltoX
                    reg6 = Int(RegX)
                    RegEnt = Int(RegX)
                    RegFrac = RegX - RegEnt + 1
                ElseIf Rutleido < rutnom Then
                    reg6 = reg6 + Salto
                    RegX = RegX + SaltoX
                    reg6 = Int(RegX)
                    RegEnt = Int(RegX)
                    RegFrac = RegX - RegEnt + 1
                Else
                    Exit Do
                End If
            Loop
            Do
                ' Step back to the record before the key's first occurrence, or to record 1, so
                ' that the forward loop sees every record for that key.
                If reg6 <= 0 Then
                    reg6 = 1
                    Exit Do
                End If
                If reg6 > LOF(9) / 600 Then GoTo OTRA33
                FileGet(9, Carac, reg6, True)
                Linea = Carac
                Rutleido = Mid(Linea, 1, 4)
                If Rutleido < rutnom Then Exit Do
                reg6 -= 1
            Loop
            Do
                If reg6 > LOF(9) / 600 Then Exit Do
                FileGet(9, Carac, reg6, True)
                Linea = Carac
                Rutleido = Mid(Linea, 1, 4)
                If Rutleido > rutnom Then Exit Do
                If Rutleido = rutnom Then
                Else
                    GoTo OTRA32
                End If
                FECHAD = Mid(Linea, 12, 6)
                ' DDMMYY dates become YYYYMMDD strings, with 00–25 read as 20xx, so the range test
                ' is a plain string comparison. Example: "150623" gives "20230101"–"20230615",
                ' which includes "280223".
                FEHIGROSO = Mid(FECHAD, 5, 2) & Mid(FECHAD, 3, 2) & Mid(FECHAD, 1, 2)
                If Mid(FEHIGROSO, 1, 2) >= "00" And Mid(FEHIGROSO, 1, 2) <= "25" Then
                    varia = "20"
                Else
                    varia = "19"


                End If
                FEHIGROSO = varia & FEHIGROSO
                FEIMPO = Mid(anomescomp, 5, 2) & Mid(anomescomp, 3, 2) & Mid(anomescomp, 1, 2)
                If Mid(FEIMPO, 1, 2) >= "00" And Mid(FEIMPO, 1, 2) <= "25" Then
                    varia1 = "20"
                Else
                    varia1 = "19"


                End If
                FEIMPO = varia1 & FEIMPO
                FEFIN = Mid(fechahastacomp, 5, 2) & Mid(fechahastacomp, 3, 2) & Mid(fechahastacomp, 1, 2)
                If Mid(FEFIN, 1, 2) >= "00" And Mid(FEFIN, 1, 2) <= "25" Then
                    varia2 = "20"
                Else
                    varia2 = "19"


                End If
                FEFIN = varia2 & FEFIN
                If FEHIGROSO >= FEIMPO And FEHIGROSO <= FEFIN Then
                Else
                    GoTo OTRA32

                End If
                ' Columns 96 and 60 feed XXCECOPR1 and XXTARJ1, which reduce the 15-day and 30-day
                ' allowances.
                If Val(Mid(Linea, 96, 11)) > 0 Then
                    XXCECOPR1 += Val(Mid(Linea, 96, 11)) * 100
                End If
                If Val(Mid(Linea, 60, 11)) > 0 Then
                    XXTARJ1 += Val(Mid(Linea, 60, 11)) * 100
                End If
                If Val(Mid(Linea, 60, 11)) > 0 And Mid(Linea, 500, 1) = "8" Then
                    P61 = 1
                End If
OTRA32:
                reg6 += 1
            Loop
        End If
OTRA33:
        GoTo OTRA200

    End Sub


End Class
