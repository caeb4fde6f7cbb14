' Prints payroll receipts page by page. Settings, labels and company data come from small text
' files under La400.Text; then fixed-width 600-character movement records are filtered by a
' department and two-character code, or by a four-character company key. Each accepted record is
' drawn as a receipt with a header, employee data, paired perception and deduction columns,
' totals, a legend and a signature block. Every printed line is also written to the text file on
' channel 7, which stays open across pages. Control runs through labels and GoTo inside one
' handler, with RC1, NC1, En, Es1 and TO4 carrying position between sections. When no company key
' is set, a sheet takes two or three receipts, depending on TipoRecibo, before HasMorePages is set
' and the data channels close.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each page starts at SiguienteReg with the current RC1 and ends at CierraArchivos, either
    ''' when records run out or when the sheet is full. For one receipt the usual route is
    ''' SiguienteReg, RegValido, LeeRegistro, BuscaNomina, BuscaDepto and LeeDepto, Encabezado,
    ''' Leyendas, DatosNomina, ImprimeConceptos, Totales, a footer, CuentaCopias, LimpiaRenglones,
    ''' FinRecibo and AvanzaReg. Locals such as NC1, CopiasXHoja, Lv24 and TO4 restart on every
    ''' call, while RC1 and FIKU persist between pages.
    ''' </summary>
    Private Sub imprimir1(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim DAnio, DSiglo, DVar1, DVar2, DVar3, DVar4, DVar5, DDia, DVar6, DMes, DVar7 As Double
        Dim CH12 As String
        Dim AHPD1 As Double
        Dim Lk9, TX22, NO4, NUIMSS As String
        Dim Faltas1 As Object
        Dim SDEMP As String
        Dim ahpa1 As Double
        Dim Out, PrimaAnt, Indem20, Indem90, TD8, TD10, NO19, NO18, TX24, TX23, TX21, TX20, TX19, TX17, SAL As String
        Dim TX21A, TX20A, TX19A, TX18, TX16, NO17, TX15, NO10, NO11, NO12, NO13, NO9, NO8, NO7, NO6, NO5 As String
        Dim TX9, NO3, NO2, NO1, TX7, TX6, TX4, TX3, TX11, NO14 As String
        Dim NumeDep, TO4, NC1 As Double
        Dim FECHA1, FECHA, INFO3, NOMDEP, DEPT As String
        Dim TPG As Double
        Dim CveDep As String
        Dim Faltas As Double
        Dim FEDIA, TipoRecibo, NomiRec As String
        Dim Lb6, Lb7, Lb8, Lb9, Lb10, Lb11, Lb12, Lb13, LinNomSm, LinNomSm2, LineaInicial As Double
        Dim REG3, REG2 As String
        Dim ImpComp As Double
        Dim TamNomSm, TamLeys As Single
        Dim TamLet, TamTit, TamNom, ImpDNo, ImpDup As Double
        Dim FuenteLetra As String
        Dim Record8 As Single
        Dim CopiasXHoja As Double
        Dim PFFCR As String
        Dim Lb_3LatpInfoEy, YY2 As Double
        Dim Lb13b, Lb12b, Lb13c, Lb12c As Single
        Dim FinA, FinB, FinC As String
        Dim valdia As Double
        Dim NUMDIAS As String
        Dim PASO, Feriados As Double
        Dim TEX3, TEX4, ValestrEndDIV As String
        Dim ReglaDomingo, VacaDato As Double
        Dim TX9A, TX10, TX11A, TX12, TX13, TX14, IncDesp As String
        Dim bloCAA, bloCAB, bloCAC, bloCAD, bloCAE, bloCAF, bloCAG, bloCAH, bloCAI, bloCAJ, bloCAK, bloCAL As Rectangle
        Dim bloCAAN, bloCABN, bloCACN, bloCADN, bloCAEN, bloCAFN, bloCAGN, bloCAHN As Rectangle

        ' ReglaDomingo from VACA.TXT later decides how Sundays inside a vacation are treated: 2
        ' adds one day per Sunday met, 1 only labels them.
        FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Input)
        Input(1, VacaDato)
        Input(1, ReglaDomingo)
        FileClose(1)

        Dim SIF As Double
        Dim Ringreso, IngresoImss, RANIO1, ANIO1, RAnio5, Anio5, SD1, CONCEPTO22, TotalpRET3, TEX, Lx9 As String
        Dim ALTA1 As Double
        Dim FECHA2, BBP3N, B_NOM, TEST2 As String
        Dim SaltoFrac, Salto, PosEnt, PosBus, RenBus, COUN As Double
        Dim XY1NUM2, TOT11, TOT12, TOT1 As String
        Dim TOT10, TOTP, RenBlanco, FnCuatro, NumeAb As Double
        Dim CONCEPTO17, PresionIMSSS, NUM, Totalpret5, TEX2 As String
        Dim SUMSDI, UNI As Double
        Dim bloquearv, bloqueisrafecha, Bb_ImpPri, BBP1, BB_Nom, str41 As String
        Dim Totalprev1 As Double
        Dim joiN1 As String
        Dim OH As Double
        Dim PFFCIA, NOMFCIA, NOM7, NO16, NO15, TX8, TX5 As String
        Dim LINEA, ContRen, SALIR As Double
        Dim LIN1, LINEA3, LINEA2, LINEA1 As String
        Dim cont As Double
        Dim ER5N As String
        Dim Lv24, CONTADOR_NOMINAS, DIASAG, lm, TD As Double
        Dim NOS5 As String
        Dim En, Es1, TNOMINA As Double
        Dim FILENOM, DIR_NOM, DIRECTORIO, INFO2, INFO, Y1, X2 As String
        Dim NumESI As Double
        Dim CIAE, NUN6, NUN5, NUN4, NUN3, NUN2, NUN1, VaCN6, VaCN5, VaCN4, VaCN3, VaCN2, VaCN1 As String
        Dim FIML6, FIML5, FIML4, FIML3, FIML2, FIML1, LinNomSm3 As String
        Dim FiltroCia As String = REG1

        ' Input assigns values by position, so the reads from FONTS.TXT must follow the file's
        ' line order. TamLeys and TamNomSm set the receipt fonts and pick the position corrections
        ' used below.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, FuenteLetra)
        FileClose(1)
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, ImpDup)
        Input(1, ImpDNo)
        Input(1, TamNom)
        Input(1, TamTit)
        Input(1, TamLet)
        Input(1, TamLeys)
        Input(1, TamNomSm)
        Input(1, ImpComp)
        FileClose(1)

        ' MCIA.TXT is read from the current directory, not La400.Text. Its value NomiRec is
        ' appended to the PERCEB, DEDUCB, CIA, FEDIA, MSTNOM, MOVNOM, MSTDEP, NOM and RECIBO file
        ' names, so it chooses which payroll set is printed.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, NomiRec)
        FileClose(1)
        ' When IncDesp is anything other than "S", the amount at columns 84-94 leaves the
        ' perception list and is shown instead as the electronic voucher line in the footer.
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, IncDesp)
        FileClose(1)
        ' TipoRecibo selects the layout: 0 or 2 put three receipts on a sheet and pad concept rows
        ' to Lb8, while 1 or 3 put two and pad to Lb7. Boxes are drawn only for 0 and 1.
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, TipoRecibo)
        FileClose(1)
        ' When Record8 is 1 and no company key is set, FinRecibo skips the copies-per-sheet check,
        ' so receipts keep flowing onto the same page.
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        Input(1, Record8)
        FileClose(1)

        ' LINEAS.TXT is read by position. Lb6 is the blank-line count before each header, Lb8 and
        ' Lb7 are the padded concept rows of the two layouts, and LineaInicial is zero for regular
        ' text or nonzero for bold. LinNomSm3 is cleared rather than read, and it prefixes every
        ' drawn line.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, Lb13)
        Input(1, Lb12)
        Input(1, Lb11)
        Input(1, Lb10)
        Input(1, Lb9)
        Input(1, Lb8)
        Input(1, Lb7)
        Input(1, Lb6)
        Input(1, LinNomSm)
        Input(1, LinNomSm2)
        LinNomSm3 = ""
        Input(1, LineaInicial)
        FileClose(1)
        ' Lb12c from LINEAS4.TXT sets both the blank lines between copies and the vertical shift
        ' of each later copy's boxes.
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        Input(1, Lb13b)
        Input(1, Lb12b)
        Input(1, Lb13c)
        Input(1, Lb12c)
        FileClose(1)

        Dim Lb_4LatpInfoDe, Lb_LinfoV, Lb_3LatpInfoEyN, Lb_4LatpInfoDeN, Lb_LinfoVN As Double
        Dim Lb_MsupInfoDer, Lb_HaltoInfo, Lb_AncInfo, Lb_LinfoD, Lb_LinfoFCM, Lb_2LatCN1, Lb_1LatCI As Double
        Dim Lb_3LinfoCOM, Lb_LinCOM, Lb_HLinCOM, NumeCAR As Double
        Dim dias, meses, aaa, val2dia As Double
        Dim LG2T As String
        Dim BUS, PASO2, BUSRESI, BUSRESI2 As Double
        Dim MES As String
        Dim LINBU2 As Double
        Dim PasoDia As String
        Dim JJJ, LinBU, DiaSerie, LB4N, HHH, MMM, HTR As Double
        Dim Seleccion7 As String
        Dim TTTT As Double
        Dim LPH1, LPH2 As Single
        Dim MargenIzq As Single = e.MarginBounds.Left

        Dim FntNomSm As Font
        Dim FntNomSmJ As Font
        ' With LineaInicial at zero the body font is regular and the column-title font is
        ' underlined; otherwise both are bold. TipoRecibo 0 sizes them with TamLeys, and any other
        ' value uses TamNomSm.
        If LineaInicial = 0 Then
            If TipoRecibo = 0 Then FntNomSm = New Font(FuenteLetra, TamLeys, FontStyle.Regular) Else FntNomSm = New Font(FuenteLetra, TamNomSm, FontStyle.Regular)
            If TipoRecibo = 0 Then FntNomSmJ = New Font(FuenteLetra, TamLeys, FontStyle.Underline) Else FntNomSmJ = New Font(FuenteLetra, TamNomSm, FontStyle.Underline)
        Else
            If TipoRecibo = 0 Then FntNomSm = New Font(FuenteLetra, TamLeys, FontStyle.Bold) Else FntNomSm = New Font(FuenteLetra, TamNomSm, FontStyle.Bold)
            If TipoRecibo = 0 Then FntNomSmJ = New Font(FuenteLetra, TamLeys, FontStyle.Bold) Else FntNomSmJ = New Font(FuenteLetra, TamNomSm, FontStyle.Bold)
        End If
        Dim FntLeys As Font
        ' The legend font is one point smaller than TamLeys in either layout.
        If LineaInicial = 0 Then FntLeys = New Font(FuenteLetra, TamLeys - 1, FontStyle.Regular) Else FntLeys = New Font(FuenteLetra, TamLeys - 1, FontStyle.Bold)

        ' YY is the running vertical position. It starts at one line height, and every drawn line
        ' first adds LPH1, so the first text sits two lines down. LPH2, the same height, scales
        ' all box geometry.
        Dim YY As Single = FntNomSm.GetHeight(e.Graphics)
        LPH1 = FntNomSm.GetHeight(e.Graphics)
        LPH2 = FntNomSm.GetHeight(e.Graphics)
        ' Text is drawn 75 units to the left of the printer's left margin.
        Dim LH1 As Single = e.MarginBounds.Left - 75
        ' FileGet with True as its last argument reads as many characters as the buffer already
        ' holds. That is why each buffer is pre-filled with spaces to exactly its file's record
        ' length: 325, 600, 150, 140 or 65.
        Dim CIAI As String = New String(" "c, 325)
        Dim MSTNOMINA As String = New String(" "c, 600)
        Dim REG As String = New String(" "c, 600)
        Dim NOMS As String = New String(" "c, 600)
        Dim MSTDEP As String = New String(" "c, 150)
        Dim BERTAN As String = New String(" "c, 140)
        Dim BERT As String = New String(" "c, 140)
        Dim LeyReg1 As String = New String(" "c, 65)
        Dim LeyReg2 As String = New String(" "c, 65)
        Dim LeyReg3 As String = New String(" "c, 65)
        Dim LeyReg4 As String = New String(" "c, 65)
        Dim LeyReg5 As String = New String(" "c, 65)
        Dim LeyReg6 As String = New String(" "c, 65)

        ' REG2 from RECORD2 is the department filter, and REG3 from RECORD3 is compared with
        ' columns 489-490 of each record.
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, REG2)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, REG3)
        FileClose(1)

        ' Padding and then cutting keeps REG3 at exactly two characters. An empty value becomes
        ' two spaces, which matches records whose columns 489-490 are blank.
        REG3 = Strings.Left(REG3 + "  ", 2)
        ' Six 65-character records hold the default legend. Every pass through Leyendas replaces
        ' all six lines, so these values last only until the first header is printed.
        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)
        FileGet(1, LeyReg1, 1, True)
        FIML1 = LeyReg1
        FileGet(1, LeyReg2, 2, True)
        FIML2 = LeyReg2
        FileGet(1, LeyReg3, 3, True)
        FIML3 = LeyReg3
        FileGet(1, LeyReg4, 4, True)
        FIML4 = LeyReg4
        FileGet(1, LeyReg5, 5, True)
        FIML5 = LeyReg5
        FileGet(1, LeyReg6, 6, True)
        FIML6 = LeyReg6
        FileClose(1)

        If TipoRecibo = 0 Then
            ' Only font sizes 9.3 to 9.9, read as Int(size × 10), get a correction; any other size
            ' leaves YY2 at zero. Example: TamLeys 9.5 gives 95 and YY2 = 3, so the outer box
            ' width Lb_MsupInfoDer becomes 790 − 12 = 778.
            If Int(TamLeys * 10) = 99 Then YY2 = -4
            If Int(TamLeys * 10) = 98 Then YY2 = -3
            If Int(TamLeys * 10) = 97 Then YY2 = -1
            If Int(TamLeys * 10) = 96 Then YY2 = 0
            If Int(TamLeys * 10) = 95 Then YY2 = 3
            If Int(TamLeys * 10) = 94 Then YY2 = 5
            If Int(TamLeys * 10) = 93 Then YY2 = 8

            ' imprimir EN COPIA 2
            Lb_3LatpInfoEy = LPH2 * 9 + 5 + Lb8 * LPH2
            ' The copy height above is 9 lines plus 5 units plus Lb8 lines. With a 15-unit line
            ' and Lb8 = 10 that gives 135 + 5 + 150 = 290. The two side boxes are 2 + Lb8 lines
            ' tall.
            Lb_4LatpInfoDe = LPH2 * 2 + Lb8 * LPH2
            Lb_LinfoV = 9 * LPH2 + Lb8 * LPH2
            Lb_MsupInfoDer = 790 - YY2 * 4
            Lb_HaltoInfo = 260 - YY2
            Lb_AncInfo = 255 - YY2
            Lb_LinfoD = 220 - YY2
            Lb_LinfoFCM = 270 - YY2 * 2
            Lb_2LatCN1 = 530 - YY2 * 3
            Lb_1LatCI = 565 - YY2 * 3
            Lb_3LinfoCOM = LPH2
            Lb_LinCOM = 7 * LPH2
            Lb_HLinCOM = LPH2 * 2

            ' All three copies share x positions and sizes. Copy n (0 to 2) is shifted down by n ×
            ' (outer height + Lb12c lines − 5), and the last copy's small box sits one unit
            ' higher. Rectangle takes integers, so these Double values are converted when passed.
            bloCAA = New Rectangle(LPH2 - 5, LPH2 * 2, Lb_MsupInfoDer, Lb_3LatpInfoEy)
            bloCAB = New Rectangle(Lb_LinfoFCM, 7 * LPH2, Lb_HaltoInfo, Lb_4LatpInfoDe)
            bloCAC = New Rectangle(Lb_2LatCN1, 7 * LPH2, Lb_AncInfo, Lb_4LatpInfoDe)
            bloCAD = New Rectangle(Lb_1LatCI, Lb_LinfoV, Lb_LinfoD, Lb_3LinfoCOM)

            bloCAE = New Rectangle(LPH2 - 5, Lb_HLinCOM + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5), Lb_MsupInfoDer, Lb_3LatpInfoEy)
            bloCAF = New Rectangle(Lb_LinfoFCM, Lb_LinCOM + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5), Lb_HaltoInfo, Lb_4LatpInfoDe)
            bloCAG = New Rectangle(Lb_2LatCN1, Lb_LinCOM + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5), Lb_AncInfo, Lb_4LatpInfoDe)
            bloCAH = New Rectangle(Lb_1LatCI, Lb_LinfoV + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5), Lb_LinfoD, Lb_3LinfoCOM)

            bloCAI = New Rectangle(LPH2 - 5, Lb_HLinCOM + Lb_3LatpInfoEy + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5) * 2, Lb_MsupInfoDer, Lb_3LatpInfoEy)
            bloCAJ = New Rectangle(Lb_LinfoFCM, Lb_LinCOM + Lb_3LatpInfoEy + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5) * 2, Lb_HaltoInfo, Lb_4LatpInfoDe)
            bloCAK = New Rectangle(Lb_2LatCN1, Lb_LinCOM + Lb_3LatpInfoEy + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5) * 2, Lb_AncInfo, Lb_4LatpInfoDe)
            bloCAL = New Rectangle(Lb_1LatCI, Lb_3LatpInfoEy + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5) * 2 + Lb_LinfoV - 1, Lb_LinfoD, Lb_3LinfoCOM)
        Else
            ' This is the same size-to-correction table for the two-copy layout, keyed on TamNomSm
            ' and using slightly different values.
            If Int(TamNomSm * 10) = 99 Then YY2 = -6
            If Int(TamNomSm * 10) = 98 Then YY2 = -3
            If Int(TamNomSm * 10) = 97 Then YY2 = -1
            If Int(TamNomSm * 10) = 96 Then YY2 = 0
            If Int(TamNomSm * 10) = 95 Then YY2 = 4
            If Int(TamNomSm * 10) = 94 Then YY2 = 7
            If Int(TamNomSm * 10) = 93 Then YY2 = 10
            ' Two-copy boxes are taller, at 16 lines plus 2 units plus Lb7 lines. The second copy
            ' is shifted by that height plus Lb12c lines, without the 5-unit trim of the
            ' three-copy layout.
            Lb_3LatpInfoEyN = 16 * LPH2 + 2 + Lb7 * LPH2
            Lb_4LatpInfoDeN = LPH2 * 2 + Lb7 * LPH2
            Lb_LinfoVN = 9 * LPH2 + Lb7 * LPH2
            Lb_MsupInfoDer = 790 - YY2 * 3
            Lb_HaltoInfo = 260 - YY2
            Lb_AncInfo = 255 - YY2
            Lb_LinfoD = 250 - YY2
            Lb_LinfoFCM = 270 - YY2 * 1
            Lb_2LatCN1 = 530 - YY2 * 2
            Lb_1LatCI = 535 - YY2 * 2
            Lb_3LinfoCOM = LPH2
            Lb_LinCOM = 7 * LPH2
            Lb_HLinCOM = LPH2 * 2

            bloCAAN = New Rectangle(LPH2 - 5, LPH2 * 2, Lb_MsupInfoDer, Lb_3LatpInfoEyN)
            bloCABN = New Rectangle(Lb_LinfoFCM, Lb_LinCOM, Lb_HaltoInfo, Lb_4LatpInfoDeN)
            bloCACN = New Rectangle(Lb_2LatCN1, Lb_LinCOM, Lb_AncInfo, Lb_4LatpInfoDeN)
            bloCADN = New Rectangle(Lb_1LatCI, Lb_LinfoVN, Lb_LinfoD, Lb_3LinfoCOM)

            bloCAEN = New Rectangle(LPH2 - 5, Lb_HLinCOM + Lb_3LatpInfoEyN + LPH2 * Lb12c, Lb_MsupInfoDer, Lb_3LatpInfoEyN)
            bloCAFN = New Rectangle(Lb_LinfoFCM, Lb_LinCOM + Lb_3LatpInfoEyN + LPH2 * Lb12c, Lb_HaltoInfo, Lb_4LatpInfoDeN)
            bloCAGN = New Rectangle(Lb_2LatCN1, Lb_LinCOM + Lb_3LatpInfoEyN + LPH2 * Lb12c, Lb_AncInfo, Lb_4LatpInfoDeN)
            bloCAHN = New Rectangle(Lb_1LatCI, Lb_LinfoVN + Lb_3LatpInfoEyN + LPH2 * Lb12c, Lb_LinfoD, Lb_3LinfoCOM)
        End If

        ' Faltas and Faltas1 govern the deductions TX17 and TX22. A value of 0 or 3 labels the
        ' amount as a support pension and any other value as a savings fund; 1 or 2 also starts
        ' the accumulated-savings search in the footer. Faltas1 is an Object, so its comparisons
        ' are late bound.
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, Faltas)
        FileClose(1)

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, Faltas1)
        FileClose(1)

        ' PERCEB holds six perception labels of 19 characters at 20-character steps (columns 1,
        ' 21, 41, 61, 81, 101). Each label becomes the left part of a 30-character list entry.
        FileOpen(1, La400.Text + "PERCEB" + NomiRec + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, BERTAN, 1, True)
        FileClose(1)
        VaCN1 = Mid(BERTAN, 1, 19)
        VaCN2 = Mid(BERTAN, 21, 19)
        VaCN3 = Mid(BERTAN, 41, 19)
        VaCN4 = Mid(BERTAN, 61, 19)
        VaCN5 = Mid(BERTAN, 81, 19)
        VaCN6 = Mid(BERTAN, 101, 19)
        FileClose(1)

        ' DEDUCB uses the same layout, plus a seventh label at column 121 that names the TX18
        ' deduction.
        FileOpen(1, La400.Text + "DEDUCB" + NomiRec + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, BERT, 1, True)
        FileClose(1)
        NUN1 = Mid(BERT, 1, 19)
        NUN2 = Mid(BERT, 21, 19)
        NUN3 = Mid(BERT, 41, 19)
        NUN4 = Mid(BERT, 61, 19)
        NUN5 = Mid(BERT, 81, 19)
        NUN6 = Mid(BERT, 101, 19)
        BBP3N = Mid(BERT, 121, 19)
        FileClose(1)
        ' Without a company key, REG2 is left-padded to two digits, so "5" becomes "05" and can be
        ' compared with columns 191-192. With a key, REG2 is emptied and only the key filters
        ' records.
        If FiltroCia = "" Then
            REG2 = Strings.Right("00" + REG2, 2)
        Else
            REG2 = ""
        End If

        ' LP10 collects perception entries and LP collects deduction entries, each a 19-character
        ' label followed by an 11-character amount. At most 24 rows of each are printed.
        Dim LP10(50) As String
        Dim LP(100) As String
        ' CIAE keeps the first 255 characters, holding the name, tax id and INFO fields. DIR_NOM
        ' is cut from columns 307-324 of the full 325-character record.
        FileOpen(1, La400.Text + "CIA" + NomiRec + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CIAI, 1, True)
        CIAE = Strings.Left(CIAI, 255)
        FileClose(1)

        ' The last two characters of FEDIA choose which NOM file opens on channel 6 for the
        ' savings search.
        FileOpen(1, La400.Text + "FEDIA" + NomiRec + ".TXT", OpenMode.Input)
        Input(1, FEDIA)
        FileClose(1)

        NumESI = 0

        X2 = Mid(CIAE, 1, 45) ' NOMBRE COMPAÑIA
        Y1 = Mid(CIAE, 58, 13) ' RFC COMPAÑIA
        INFO = Mid(CIAE, 86, 15)
        INFO2 = Mid(CIAE, 114, 15)
        FileClose(1)
        DIRECTORIO = Mid(CIAE, 86, 14)
        DIR_NOM = Mid(CIAI, 307, 18)

        ' FIKU persists across pages, so channel 7 opens for output only once. CierraArchivos does
        ' not close it, so later pages keep writing to the same RECIBO text file.
        If FIKU = 0 Then
            FileOpen(7, La400.Text + "RECIBO" + NomiRec + ".TXT", OpenMode.Output)
            FIKU = 1
        End If

        ' From here the channels are fixed: 1 movement records, 2 employee master, 3 departments,
        ' 6 NOM file, 7 text copy. All random files use 600-character records except the
        ' departments at 150. TNOMINA, En and Es1 start at 1 because records and list rows are
        ' 1-based.
        FILENOM = "MSTNOM" + NomiRec + ".TXT"
        FileOpen(2, La400.Text + FILENOM, OpenMode.Random, , , 600)
        TNOMINA = 1
        Es1 = 1
        En = 1
        NOS5 = Space(3)
        FileOpen(6, La400.Text + "NOM" + Strings.Right(FEDIA, 2) + NomiRec + ".TXT", OpenMode.Random, , , 600)
        TD = 1
        lm = 1
        FileOpen(1, La400.Text + "MOVNOM" + NomiRec + ".TXT", OpenMode.Random, , , 600)
        ' A page ends at MasPaginas without advancing RC1, so this increment steps past the
        ' receipt printed last on the previous page.
        RC1 = RC1 + 1
        DIASAG = 0
        CONTADOR_NOMINAS = 1
        Lv24 = 1
        ProgressBar1.Minimum = 0
        ' The record count is the file length divided by 600. AvanzaReg sets the bar's Value to
        ' RC1 after each record.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        ER5N = "####,###.##"
        FileOpen(3, La400.Text + "MSTDEP" + NomiRec + ".TXT", OpenMode.Random, , , 150)
        GoTo SiguienteReg

' This is reached once a master record matches. The department key comes from columns 191-192 of
' the movement record, and LeeDepto scans the department file from its first record.
BuscaDepto:
        CveDep = Mid(REG, 191, 2)
        TPG = 1
        DEPT = ""
        GoTo LeeDepto

' Period dates arrive as ddmmyy and are reformatted to dd/mm/yy. CalculaFecha and the
' profit-sharing legend read positions of this formatted text, so the reformatting must come
' first.
Encabezado:
        NOMDEP = DEPT
        INFO3 = Strings.Left(INFO, 11)
        FECHA = Strings.Left(FECHA, 2) + "/" + Mid(FECHA, 3, 2) + "/" + Strings.Right(FECHA, 2)
        FECHA1 = Strings.Left(FECHA1, 2) + "/" + Mid(FECHA1, 3, 2) + "/" + Strings.Right(FECHA1, 2)
        ' Lb6 blank lines precede each header, both on the page and in the text file.
        For cont = 1 To Lb6
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + " ", FntNomSm, Brushes.Black, LH1, YY)
            PrintLine(7, " ")
        Next cont
        ' PFFCR "5" marks a vacation receipt, with days = (NO2 − TX24) / TD10. valdia rounds to
        ' the nearest day for the date count, while val2dia adds only 0.005, so the printed count
        ' is nearly truncated. Example: 4.6 gives valdia 5 but NUMDIAS "04". Str puts a space
        ' before positive numbers, and the inner Right strips it before padding to two digits.
        If PFFCR = "5" Then
            valdia = Int((Val(NO2) - Val(TX24)) / Val(TD10) + 0.5)
            val2dia = Int((Val(NO2) - Val(TX24)) / Val(TD10) + 0.005)
            NUMDIAS = Str(val2dia)
            NUMDIAS = Strings.Right("00" + Strings.Right(NUMDIAS, Len(NUMDIAS) - 1), 2)
            GoTo CalculaFecha
        End If
        GoTo Leyendas

' VacPaso1 to VacPaso3 find the last vacation day. SIF becomes the serial of the start plus valdia
' − 1, and CuentaDias checks each day from the start. Under ReglaDomingo 2, each Sunday met adds a
' day. Example: five days from a Saturday include one Sunday, so the end moves from Wednesday to
' Thursday.
VacPaso1:
        DiaSerie = SIF
        SIF = SIF + valdia - 1
        PasoDia = CStr(1)
        LB4N = valdia
        GoTo CuentaDias

' The second pass checks only the new end day. If that day is also a Sunday under rule 2, VacPaso3
' adds one more.
VacPaso2:
        SIF = SIF + Feriados
        Feriados = 0
        DiaSerie = SIF
        PasoDia = CStr(2)
        LB4N = 1
        GoTo CuentaDias

' DIARIO breaks the serial back into parts. FinA takes DMes, FinB takes DDia and FinC takes the
' last two digits of DAnio + DSiglo, each zero-padded to two characters.
VacPaso3:
        SIF = SIF + Feriados
        Feriados = 0
        DIARIO(DAnio, SIF, DSiglo, DVar1, DVar2, DVar3, DVar4, DVar5, DDia, DVar6, DMes, DVar7)
        DVar6 = 0
        DVar7 = 0
        FinA = Strings.Right("00" + Strings.Right(Str(DMes), Len(Str(DMes)) - 1), 2)
        FinB = Strings.Right("00" + Strings.Right(Str(DDia), Len(Str(DDia)) - 1), 2)
        FinC = Strings.Right("00" + Strings.Right(Str(DAnio + DSiglo), 2), 2)

' PFFCR, read from column 500, selects one of five legends: "8", "7", "5", "6" or anything else.
' Each branch sets all six lines, with trailing spaces so the 35- and 32-character cuts below keep
' their alignment.
Leyendas:
        If PFFCR = "8" Then
            FIML1 = "Como Pago de  Aguinaldo por  el    "
            FIML2 = "presente Ejercicio. En terminos    "
            FIML3 = "del  Articulo   87   de  la Ley    "
            FIML4 = "Federal del Trabajo.No teniendo    "
            FIML5 = "ninguna  reclamacion  Posterior    "
            FIML6 = "por los conceptos indicados.       "
        ElseIf PFFCR = "7" Then
            FIML1 = "Como Pago de Utilidades  por el    "
            ' The profit-sharing year is "20" followed by the period end's two-digit year minus
            ' one. Str adds a leading space, and Right 2 keeps the last two characters.
            FIML2 = "Eercicio 20" + Strings.Right(Str(Val(Strings.Right(FECHA1, 2)) - 1), 2) + ". Lo  anterior  en    "
            FIML3 = "terminos del Articulo 117 a 131    "
            FIML4 = "de la Ley  Federal  del Trabajo    "
            FIML5 = "No teniendo ninguna reclamacion    "
            FIML6 = "por los conceptos indicados.       "
        ElseIf PFFCR = "5" Then
            ' NUMDIAS, FECHA and FinA to FinC are set by the vacation path above; no other receipt
            ' kind runs that path.
            FIML1 = "Como Pago " + NUMDIAS + " dias de Vacaciones    "
            FIML2 = "de " + FECHA + " A " + FinA + "/" + FinB + "/" + FinC + ".Conforme    "
            FIML3 = "Articulo 76 de la  Ley  Federal    "
            FIML4 = "del Trabajo.No teniendo ninguna    "
            FIML5 = "reclamacion Posterior, por  los    "
            FIML6 = "conceptos indicados.               "
        ElseIf PFFCR = "6" Then
            FIML1 = "Como Pago  de  Finiquito por el    "
            FIML2 = "ultimo periodo. En terminos del    "
            FIML3 = "Articulo 53 fracc. I  de la Ley    "
            FIML4 = "Federal del Trabajo.No teniendo    "
            FIML5 = "reclamacion  Posterior, por los    "
            FIML6 = "conceptos indicados.               "
        Else
            FIML1 = "Como Pago de Sueldos , Salarios    "
            FIML2 = "y Percepciones  Extraordinarias    "
            FIML3 = "corespondientes  al periodo que    "
            FIML4 = "se señala. No  teniendo ninguna    "
            FIML5 = "reclamacion posterior, por  los    "
            FIML6 = "conceptos indicados.               "
        End If

        ' In the three-copy layout, NC1 (0, 1 or 2) picks which copy's boxes are drawn. The left
        ' column gets a signature rule, "RECIBI" and the legend cut to 35 characters. NumeCAR
        ' starts 25 units plus Lb8 lines down and shifts by each copy's height plus the gap.
        ' Example: with height 290, 15-unit lines and Lb12c = 3, copy 1 starts 290 + 45 − 5 = 330
        ' units below copy 0.
        If TipoRecibo = 0 And NC1 = 0 Then
            NumeCAR = 25 + Lb8 * LPH2
            e.Graphics.DrawRectangle(Pens.Black, bloCAA)
            e.Graphics.DrawRectangle(Pens.Black, bloCAB)
            e.Graphics.DrawRectangle(Pens.Black, bloCAC)
            e.Graphics.DrawRectangle(Pens.Black, bloCAD)
            e.Graphics.DrawString(LinNomSm3 + "__________________________", FntNomSm, Brushes.Black, 25, NumeCAR)
            e.Graphics.DrawString(LinNomSm3 + "         RECIBI           ", FntNomSm, Brushes.Black, 25, NumeCAR + LPH2 * 1)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML1, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 2)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML2, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 3)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML3, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 4)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML4, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 5)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML5, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 6)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML6, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 7)
        ElseIf TipoRecibo = 0 And NC1 = 1 Then
            NumeCAR = Lb_3LatpInfoEy + (LPH2 * Lb12c - 5) + 25 + Lb8 * LPH2
            e.Graphics.DrawRectangle(Pens.Black, bloCAE)
            e.Graphics.DrawRectangle(Pens.Black, bloCAF)
            e.Graphics.DrawRectangle(Pens.Black, bloCAG)
            e.Graphics.DrawRectangle(Pens.Black, bloCAH)
            e.Graphics.DrawString(LinNomSm3 + "__________________________", FntNomSm, Brushes.Black, 25, NumeCAR)
            e.Graphics.DrawString(LinNomSm3 + "         RECIBI           ", FntNomSm, Brushes.Black, 25, NumeCAR + LPH2 * 1)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML1, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 2)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML2, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 3)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML3, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 4)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML4, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 5)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML5, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 6)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML6, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 7)
        ElseIf TipoRecibo = 0 And NC1 = 2 Then
            NumeCAR = Lb_3LatpInfoEy + Lb_3LatpInfoEy + (LPH2 * Lb12c - 5) * 2 + 25 + Lb8 * LPH2
            e.Graphics.DrawRectangle(Pens.Black, bloCAI)
            e.Graphics.DrawRectangle(Pens.Black, bloCAJ)
            e.Graphics.DrawRectangle(Pens.Black, bloCAK)
            e.Graphics.DrawRectangle(Pens.Black, bloCAL)
            e.Graphics.DrawString(LinNomSm3 + "__________________________", FntNomSm, Brushes.Black, 25, NumeCAR)
            e.Graphics.DrawString(LinNomSm3 + "         RECIBI           ", FntNomSm, Brushes.Black, 25, NumeCAR + LPH2 * 1)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML1, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 2)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML2, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 3)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML3, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 4)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML4, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 5)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML5, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 6)
            e.Graphics.DrawString(LinNomSm3 + Strings.Left(FIML6, 35), FntLeys, Brushes.Black, 25, NumeCAR + LPH2 * 7)
        End If

        ' The two-copy layout draws only boxes here, for NC1 0 and 1; its legend is printed later
        ' in the Firma block.
        If TipoRecibo = 1 And NC1 = 0 Then
            e.Graphics.DrawRectangle(Pens.Black, bloCAAN)
            e.Graphics.DrawRectangle(Pens.Black, bloCABN)
            e.Graphics.DrawRectangle(Pens.Black, bloCACN)
            e.Graphics.DrawRectangle(Pens.Black, bloCADN)
        End If
        If TipoRecibo = 1 And NC1 = 1 Then
            e.Graphics.DrawRectangle(Pens.Black, bloCAEN)
            e.Graphics.DrawRectangle(Pens.Black, bloCAFN)
            e.Graphics.DrawRectangle(Pens.Black, bloCAGN)
            e.Graphics.DrawRectangle(Pens.Black, bloCAHN)
        End If

        ' Three header lines are drawn: company name, tax id, DIR_NOM and the first 11 characters
        ' of INFO; then the department name with the period; then the underlined column titles.
        ' The text copy gets the same lines followed by a 92-dash rule.
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + X2 + "   " + Y1 + " " + DIR_NOM + " " + INFO3, FntNomSm, Brushes.Black, LH1, YY)
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + NOMDEP + "COMPROBANTE DE PERCEPCIONES DEL " + FECHA + " AL " + FECHA1, FntNomSm, Brushes.Black, LH1, YY)
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS", FntNomSmJ, Brushes.Black, LH1, YY)
        LINEA1 = X2 + Y1 + " " + DIR_NOM + " " + INFO3
        LINEA2 = NOMDEP + "COMPROBANTE DE PERCEPCIONES DEL " + FECHA + " AL " + FECHA1
        LINEA3 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        LIN1 = New String("-"c, 92)
        PrintLine(7, LINEA1)
        PrintLine(7, LINEA2)
        PrintLine(7, LINEA3)
        PrintLine(7, LIN1)
        GoTo DatosNomina

' The page ends here once RC1 passes the last record. If REG2 is neither empty nor "00", the
' department and code must match and the company key is not checked. Otherwise a non-empty company
' key must equal the record's first four characters. With neither filter set, every record prints.
SiguienteReg:
        If RC1 > LOF(1) / 600 Then
            SALIR = 1
            GoTo CuentaRenglones
        End If
        FileGet(1, REG, RC1, True)
        ContRen = 1
        If REG2 = "" Or REG2 = "00" Then
        Else
            If Mid(REG, 191, 2) = REG2 And Mid(REG, 489, 2) = REG3 Then GoTo RegValido
            GoTo AvanzaReg
        End If
        If FiltroCia = "" Then
        Else
            If Strings.Left(REG, 4) = FiltroCia Then GoTo RegValido
            GoTo AvanzaReg
        End If

RegValido:
        ' TO4 starts at zero on each page and is nonzero once a receipt has been printed. Each
        ' later receipt therefore passes through CuentaRenglones, advancing Lv24, before its
        ' fields are read.
        If TO4 <> 0 Then
            NumeDep = 1
            SALIR = 2
            GoTo CuentaRenglones
        End If

LeeRegistro:
        ' Fields are cut from fixed 1-based columns of the 600-character record. The 11-character
        ' amounts are used as they are, while most 8-character fields get NOS5, three spaces, in
        ' front. That way every amount is 11 wide and lines up after a 19-character label.
        LINEA = 1
        TX11 = Mid(REG, 197, 8)
        TX3 = Mid(REG, 205, 8)
        TX5 = Mid(REG, 1, 4)
        TX4 = Mid(REG, 18, 8)
        TX6 = Mid(REG, 26, 8)
        TX7 = Mid(REG, 481, 8)
        NO1 = Mid(REG, 36, 11)
        NO2 = Mid(REG, 48, 11)
        NO3 = Mid(REG, 60, 11)
        TX8 = Mid(REG, 489, 2)
        TX9 = NOS5 + Mid(REG, 491, 8)
        NUIMSS = Mid(REG, 12, 6)
        PFFCR = Mid(REG, 500, 1)
        NO4 = Mid(REG, 425, 6)
        NO5 = Mid(REG, 72, 11)
        NO6 = Mid(REG, 156, 11)
        NO7 = Mid(REG, 108, 11)
        NO8 = Mid(REG, 84, 11)
        NO9 = Mid(REG, 96, 11)
        TX14 = NOS5 + Mid(REG, 501, 8)
        TX13 = NOS5 + Mid(REG, 509, 8)
        TX12 = NOS5 + Mid(REG, 517, 8)
        TX11A = NOS5 + Mid(REG, 525, 8)
        TX10 = NOS5 + Mid(REG, 533, 8)
        TX9A = NOS5 + Mid(REG, 541, 8)
        NO13 = Mid(REG, 222, 11)
        NO12 = Mid(REG, 234, 11)
        NO11 = Mid(REG, 246, 11)
        NO10 = Mid(REG, 438, 11)
        NO14 = Mid(REG, 258, 11)
        NO15 = Mid(REG, 270, 11)
        TX15 = NOS5 + Mid(REG, 281, 8)
        NO16 = NOS5 + "     .00"
        NO17 = Mid(REG, 180, 11)
        TX16 = NOS5 + Mid(REG, 289, 8)
        TX18 = NOS5 + Mid(REG, 345, 8)
        TX19A = NOS5 + Mid(REG, 353, 8)
        TX20A = NOS5 + Mid(REG, 361, 8)
        TX21A = NOS5 + Mid(REG, 449, 8)
        NOM7 = Mid(REG, 84, 11)
        SAL = Mid(REG, 270, 11)
        ' Unless IncDesp is "S", the amount at columns 84-94 is kept in ValestrEndDIV and zeroed
        ' in NO8 and NOM7. It then appears neither as a perception nor in the totals, only as the
        ' voucher line of the footer.
        If IncDesp <> "S" Then
            NO8 = "       0.00"
            NOM7 = "       0.00"
            ValestrEndDIV = Mid(REG, 84, 11)
        End If
        TX17 = NOS5 + Mid(REG, 417, 8)
        TX22 = NOS5 + Mid(REG, 337, 8)
        TX19 = Mid(REG, 120, 11)
        TX20 = Mid(REG, 144, 11)
        TX21 = NOS5 + Mid(REG, 409, 8)
        TX23 = NOS5 + Mid(REG, 457, 8)
        TX24 = NOS5 + Mid(REG, 465, 8)
        ' NO18 is 12 characters wide so it can carry a leading minus sign, which ImprimeConceptos
        ' reads as subsidy rather than tax.
        NO18 = Mid(REG, 131, 12)
        NO19 = Mid(REG, 168, 11)
        CveDep = Mid(REG, 191, 2)
        ' TD10 is printed on the first employee line and also divides the vacation amount and the
        ' overtime rate.
        TD10 = Mid(REG, 297, 8)
        TD8 = Mid(REG, 305, 8)
        FECHA2 = Mid(REG, 213, 8)

        ' ALTA1 is NO2 divided by FECHA2 when both are positive, and zero otherwise. It is added
        ' to TX4, which NUMEROS2 then rewrites to 8 characters. Example: NO2 = 1500 and FECHA2 = 5
        ' add 300.
        If Val(NO2) > 0 And Val(FECHA2) > 0 Then ALTA1 = Val(NO2) / Val(FECHA2) Else ALTA1 = 0

        UNI = Val(TX4) + ALTA1
        NumeAb = 8
        NUMEROS2(Out, UNI, NumeAb)
        TX4 = Out

        ' FECHA and FECHA1 are the period limits as ddmmyy. NUIMSS reads the same columns as
        ' FECHA1 but stays unformatted for the savings search.
        FECHA = Mid(REG, 6, 6)
        FECHA1 = Mid(REG, 12, 6)
        NOMFCIA = FECHA
        PFFCIA = FECHA1
        Indem90 = Mid(REG, 374, 11)
        Indem20 = Mid(REG, 386, 11)
        PrimaAnt = Mid(REG, 398, 11)
        ' Both routes into LeeRegistro pass this test: TO4 is zero on the first receipt, and
        ' NumeDep has just been set to 1 on later ones. The fields are therefore always followed
        ' by the master lookup.
        If TO4 = 0 Or NumeDep = 1 Then GoTo BuscaNomina

' Conceptos is reached from DatosNomina, or from BuscaNomina when no master record matches the
' employee.
Conceptos:
        OH = 0
        GoTo ImprimeConceptos

' CopiasXHoja counts receipts on this sheet. Without a company key, two receipts (types 1 and 3)
' or three (the others) end the page at MasPaginas, unless Record8 is 1. With a key the count is
' never checked, so every matching receipt goes on one page.
FinRecibo:
        joiN1 = Mid(REG, 1, 4)
        TO4 = 1
        DIASAG = 1
        Totalprev1 = 0
        CopiasXHoja = CopiasXHoja + 1
        If FiltroCia = "" Then
            If Record8 = 1 Then GoTo AvanzaReg
            If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
                If CopiasXHoja = 2 OrElse RC1 > LOF(1) / 600 Then GoTo MasPaginas
            Else
                If CopiasXHoja = 3 OrElse RC1 > LOF(1) / 600 Then GoTo MasPaginas
            End If
        End If

' The bar shows the record just handled, and then RC1 moves to the next one.
AvanzaReg:
        ProgressBar1.Value = RC1
        RC1 = RC1 + 1
        GoTo SiguienteReg

' The master scan resumes at TNOMINA instead of restarting, so within a page it only moves
' forward. Each employee is found only if both files share the order of their four-character keys.
' If the end is reached, the receipt skips its header and employee lines, and all of NO17 is
' listed as double overtime.
BuscaNomina:
        If TNOMINA > LOF(2) / 600 Then
            NumeDep = 0
            UNI = Val(NO17)
            NumeAb = 11
            NUMEROS(Out, UNI, NumeAb)
            TEX3 = Out
            TEX4 = ""
            GoTo Conceptos
        End If
        FileGet(2, MSTNOMINA, TNOMINA, True)
        If Strings.Left(MSTNOMINA, 4) = Strings.Left(REG, 4) Then GoTo BuscaDepto
        TNOMINA = TNOMINA + 1
        GoTo BuscaNomina

DatosNomina:
        ' Seleccion7 joins columns 6-27 and 127-141 of the master record, and each "$" in it
        ' becomes a space before printing.
        Seleccion7 = Mid(MSTNOMINA, 6, 22) + Mid(MSTNOMINA, 127, 15)
        For TTTT = 1 To Len(Seleccion7)
            If Mid(Seleccion7, TTTT, 1) = "$" Then Mid(Seleccion7, TTTT, 1) = " "
        Next TTTT
        str41 = Seleccion7
        BB_Nom = Mid(MSTNOMINA, 28, 10) + Mid(MSTNOMINA, 124, 3)
        BBP1 = Mid(MSTNOMINA, 38, 11)
        Bb_ImpPri = Mid(MSTNOMINA, 50, 11)
        bloqueisrafecha = Mid(MSTNOMINA, 93, 18)
        bloquearv = Mid(MSTNOMINA, 161, 20)
        Lx9 = Mid(REG, 425, 6)
        Lk9 = Lx9
        ' Worked time comes from columns 157-160 as hours and minutes and is capped at 8. Example:
        ' 7 and 30 give 7.5.
        HHH = Val(Mid(MSTNOMINA, 157, 2)) ' HORAS LABORADAS
        MMM = Val(Mid(MSTNOMINA, 159, 2)) ' MINUTOS LABORADOS
        HTR = HHH + (MMM / 60)
        If HTR > 8 Then HTR = 8
        ' When TX7 > 0 and HTR > 0, double hours = TX6 × (TD10 / HTR) × 2 and triple hours take the rest
        ' of NO17. Otherwise all of NO17 is shown as double. Example: TX6 = 4, TD10 = 400 and
        ' HTR = 8 give 400, so NO17 = 700 leaves 300 triple.
        If Val(TX7) > 0 And HTR > 0 Then
            UNI = Val(TX6) * (Val(TD10) / HTR) * 2
            NumeAb = 11
            NUMEROS(Out, UNI, NumeAb)
            TEX3 = Out
        Else
            UNI = Val(NO17)
            NumeAb = 11
            NUMEROS(Out, UNI, NumeAb)
            TEX3 = Out
        End If
        ' TEX4 takes whatever part of NO17 the double hours leave. When TX7 is zero or no hours
        ' are set, TEX3 already holds all of NO17 and TEX4 comes to zero, so no triple line is
        ' listed.
        UNI = Val(NO17) - Val(TEX3)
        NumeAb = 11
        NUMEROS(Out, UNI, NumeAb)
        TEX4 = Out
        ' Lx9 becomes dd/mm/yy for display, while Lk9 keeps the raw ddmmyy for the savings search.
        Lx9 = Strings.Left(Lx9, 2) + "/" + Mid(Lx9, 3, 2) + "/" + Strings.Right(Lx9, 2)
        UNI = Val(TX6)
        SUMSDI = 8
        NUMEROS(Out, UNI, SUMSDI)
        TEX2 = Out
        UNI = Val(TX7)
        SUMSDI = 8
        NUMEROS(Out, UNI, SUMSDI)
        TEX = Out
        YY = YY + LPH1
        ' The first employee line holds the key, the name, bloquearv, TD10 and the last five
        ' characters of TX6. The second holds the date, the master fields, TD8, TX4, the last
        ' three characters of TX11 and TX3 joined by a colon, and the last five of TX7. The text
        ' copy gets identical strings.
        e.Graphics.DrawString(LinNomSm3 + Mid(MSTNOMINA, 1, 4) + " " + str41 + " " + bloquearv + TD10 + Space(16) + Strings.Right(TEX2, 5), FntNomSm, Brushes.Black, LH1, YY)
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Lx9 + " " + bloqueisrafecha + " " + Strings.Left(BB_Nom, 4) + Mid(BB_Nom, 5, 6) + Mid(BB_Nom, 11, 3) + " " + BBP1 + " " + TD8 + "    " + TX4 + "    " + Strings.Right(TX11, 3) + ":" + Strings.Right(TX3, 3) + "  " + Strings.Right(TEX, 5), FntNomSm, Brushes.Black, LH1, YY)
        LINEA1 = Mid(MSTNOMINA, 1, 4) + " " + str41 + " " + bloquearv + TD10 + Space(16) + Strings.Right(TEX2, 5)
        LINEA2 = Lx9 + " " + bloqueisrafecha + " " + Strings.Left(BB_Nom, 4) + Mid(BB_Nom, 5, 6) + Mid(BB_Nom, 11, 3) + " " + BBP1 + " " + TD8 + "    " + TX4 + "    " + Strings.Right(TX11, 3) + ":" + Strings.Right(TX3, 3) + "  " + Strings.Right(TEX, 5)
        PrintLine(7, LINEA1)
        PrintLine(7, LINEA2)
        NumeDep = 0
        GoTo Conceptos

' Lv24 gains 27 per receipt in the two-copy layouts and 18 in the others, wrapping to 1 once above
' 53. CuentaCopias reads it to decide whether a gap follows a copy. SALIR picks the next step: 1
' ends the page, 2 reads the record.
CuentaRenglones:
        If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
            Lv24 = Lv24 + 27
        Else
            Lv24 = Lv24 + 18
        End If
        If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
        Else
            If Lv24 > 53 Then Lv24 = 1
        End If
        If Lv24 > 53 Then Lv24 = 1
        If SALIR = 1 Then GoTo CierraArchivos
        If SALIR = 2 Then GoTo LeeRegistro

' This is a linear scan of 150-character department records from TPG, comparing columns 4-5 with
' CveDep. A match takes the 40-character name from column 12.
LeeDepto:
        Do
            ' If no department matches, DEPT stays empty.
            If TPG > LOF(3) / 150 Or TPG < 1 Then GoTo Encabezado
            FileGet(3, MSTDEP, TPG, True)
            If Mid(MSTDEP, 4, 2) = CveDep Then
                DEPT = Mid(MSTDEP, 12, 40)
                GoTo Encabezado
            End If
            TPG = TPG + 1
        Loop

' Entries are added only for positive amounts, in a fixed order, so En and Es1 end one past the
' last filled row of each column. Salary leaves out its seventh-day part (TX19 − TX23), vacation
' leaves out its own (NO2 − TX24), and IMSS joins TX20 and TX20A.
ImprimeConceptos:
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ", FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")
        UNI = Val(TX19) - Val(TX23)
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        Totalpret5 = Out
        UNI = Val(TX20) + Val(TX20A)
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        TotalpRET3 = Out
        If Val(Totalpret5) > 0 Then
            LP10(En) = "Sueldo             " + Totalpret5
            En = En + 1
        End If
        If Val(TX23) > 0 Then
            LP10(En) = "Septimo Dia        " + TX23
            En = En + 1
        End If
        If Val(TEX3) > 0 Then
            LP10(En) = "Horas Extras Dobles" + TEX3
            En = En + 1
        End If
        If Val(TEX4) > 0 Then
            LP10(En) = "Horas Extras Triple" + TEX4
            En = En + 1
        End If
        ' Labels pair with record amounts in the order set here, not in label order. VaCN3 labels
        ' NO1, VaCN6 labels NO10, and VaCN5 labels NO8 further down.
        If Val(NO13) > 0 Then
            LP10(En) = VaCN1 + NO13
            En = En + 1
        End If
        If Val(NO12) > 0 Then
            LP10(En) = VaCN2 + NO12
            En = En + 1
        End If
        If Val(NO1) > 0 Then
            LP10(En) = VaCN3 + NO1
            En = En + 1
        End If
        If Val(NO11) > 0 Then
            LP10(En) = VaCN4 + NO11
            En = En + 1
        End If
        If Val(NO10) > 0 Then
            LP10(En) = VaCN6 + NO10
            En = En + 1
        End If
        If Val(TX14) > 0 Then
            LP10(En) = "ISR A FAVOR ANUAL  " + TX14
            En = En + 1
        End If
        If Val(TX13) > 0 Then
            LP10(En) = "ISR AJUSTADO SUBSID" + TX13
            En = En + 1
        End If
        If Val(TX12) > 0 Then
            LP10(En) = "SUBSIDI PAG. ERROR " + TX12
            En = En + 1
        End If
        If Val(NO14) > 0 Then
            LP10(En) = "PTU                " + NO14
            En = En + 1
        End If
        If Val(NO3) > 0 Then
            LP10(En) = "Aguinaldo          " + NO3
            En = En + 1
        End If
        UNI = Val(NO2) - Val(TX24)
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        LG2T = Out
        If Val(LG2T) > 0 Then
            LP10(En) = "Vacaciones         " + LG2T
            En = En + 1
        End If
        If Val(TX24) > 0 Then
            LP10(En) = "Septimo Dia Vac.   " + TX24
            En = En + 1
        End If
        If Val(NO9) > 0 Then
            LP10(En) = "Prima Vacacional   " + NO9
            En = En + 1
        End If
        If Val(NO5) > 0 Then
            LP10(En) = "Prima Dominical    " + NO5
            En = En + 1
        End If
        If Val(NO8) > 0 Then
            LP10(En) = VaCN5 + NO8
            En = En + 1
        End If
        If Val(SAL) > 0 Then
            LP10(En) = "Subsidio P/ Empleo " + SAL
            En = En + 1
        End If
        If Val(Indem90) > 0 Then
            LP10(En) = "Indem 90 Dias      " + Indem90
            En = En + 1
        End If
        If Val(Indem20) > 0 Then
            LP10(En) = "Indem 20 Dias      " + Indem20
            En = En + 1
        End If
        If Val(PrimaAnt) > 0 Then
            LP10(En) = "Prima Antiguedad   " + PrimaAnt
            En = En + 1
        End If

        ' A leading minus in NO18 means a negative tax. Its last 11 characters become NUM, listed
        ' as an employment subsidy, and PresionIMSSS is zero. Otherwise PresionIMSSS holds the
        ' amount, NUM is zero, the subsidy line is skipped and an ISR deduction is listed.
        ' Example: "-     150.00" lists 150.00 as subsidy and adds it to gross pay.
        If Strings.Left(NO18, 1) = "-" Then
            NUM = Strings.Right(NO18, 11)
            PresionIMSSS = "      0.0"
        Else
            PresionIMSSS = Strings.Right(NO18, 11)
            NUM = "        .00"
            GoTo SinSubsidio
        End If

        LP10(En) = "Subsidio P/ Empleo " + NUM
        En = En + 1
SinSubsidio:
        If Strings.Left(NO18, 1) = "-" Then
        Else
            If Val(Strings.Right(NO18, 11)) > 0 Then
                LP(Es1) = "ISR                " + Strings.Right(NO18, 11)
                Es1 = Es1 + 1
            End If
        End If

        If Val(TX20) + Val(TX20A) > 0 Then
            LP(Es1) = "IMSS               " + TotalpRET3
            Es1 = Es1 + 1
        End If

        If Val(TX21A) > 0 Then
            LP(Es1) = NUN6 + TX21A
            Es1 = Es1 + 1
        End If

        If Val(TX11A) > 0 Then
            LP(Es1) = "ISR A PAGAR ANUAL  " + TX11A
            Es1 = Es1 + 1
        End If

        If Val(TX10) > 0 Then
            LP(Es1) = "AJUSTE AL SUBSIDIO " + TX10
            Es1 = Es1 + 1
        End If

        If Val(TX9A) > 0 Then
            LP(Es1) = "AJUSTE EN SUB.PAGAD" + TX9A
            Es1 = Es1 + 1
        End If

        If Val(NO19) > 0 Then
            LP(Es1) = "INFONAVIT          " + NO19
            Es1 = Es1 + 1
        End If

        If Val(NO7) > 0 Then
            LP(Es1) = "FONACOT 1          " + NO7
            Es1 = Es1 + 1
        End If

        If Val(TX21) > 0 Then
            LP(Es1) = NUN5 + TX21
            Es1 = Es1 + 1
        End If

        If Val(NO6) > 0 Then
            LP(Es1) = NUN1 + NO6
            Es1 = Es1 + 1
        End If

        If Val(TX15) > 0 Then
            LP(Es1) = NUN2 + TX15
            Es1 = Es1 + 1
        End If

        If Val(TX16) > 0 Then
            LP(Es1) = NUN3 + TX16
            Es1 = Es1 + 1
        End If
        If Faltas = 0 Or Faltas = 3 Then
            CONCEPTO17 = "Pension Alimenticia"
        Else
            CONCEPTO17 = "Fondo de Ahorro    "
        End If
        If Val(TX17) > 0 Then
            LP(Es1) = CONCEPTO17 + TX17
            Es1 = Es1 + 1
        End If
        If Faltas1 = 0 Or Faltas1 = 3 Then
            CONCEPTO22 = "Pension Alimenticia"
        Else
            CONCEPTO22 = "Fondo de Ahorro    "
        End If
        If Val(TX22) > 0 Then
            LP(Es1) = CONCEPTO22 + TX22
            Es1 = Es1 + 1
        End If

        If Val(TX19A) > 0 Then
            LP(Es1) = NUN4 + TX19A
            Es1 = Es1 + 1
        End If

        If Val(TX18) > 0 Then
            LP(Es1) = BBP3N + TX18
            Es1 = Es1 + 1
        End If

        ' The longer column drives the printing. With more perceptions, the first loop runs until
        ' NumeAb reaches En; otherwise, ties included, MasDeducciones runs until it reaches Es1.
        ' The shorter side is left blank.
        If En > Es1 Then
        Else
            GoTo MasDeducciones
        End If

        ' IMPRIME PERCEPCIONES Y DEDUCCIONES
        For NumeAb = 1 To 24
            ' Leaving here keeps NumeAb at En, the first unused row, which the padding loops then
            ' start from.
            If NumeAb = En Then Exit For
            LINEA1 = Space(30) + Mid(LP10(NumeAb), 1, 19) + Mid(LP10(NumeAb), 20, 11)
            If NumeAb >= Es1 Then
                LINEA2 = " "
            Else
                LINEA2 = Space(1) + Mid(LP(NumeAb), 1, 19) + Mid(LP(NumeAb), 20, 11)
            End If
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + LINEA1 + LINEA2, FntNomSm, Brushes.Black, LH1, YY)
            PrintLine(7, LINEA1 + LINEA2)
        Next NumeAb

' Three-copy layouts pad the concept area to Lb8 rows so every copy keeps the same height and
' stays inside its boxes. Example: 5 perceptions, 3 deductions and Lb8 = 10 print rows 1-5, then
' blanks 6-10.
RenglonesBlanco:
        If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then GoTo Totales
        FnCuatro = Lb8
        For RenBlanco = NumeAb To FnCuatro
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + " ", FntNomSm, Brushes.Black, LH1, YY)
            LINEA1 = " "
            PrintLine(7, LINEA1)
        Next RenBlanco
        GoTo Totales

MasDeducciones:
        For NumeAb = 1 To 24
            ' When the deduction list ends first, NumeAb equals Es1 here and the padding continues
            ' from that row.
            If NumeAb = Es1 Then GoTo RenglonesBlanco
            If NumeAb >= En Then
                LINEA1 = Space(30) + Space(30)
            Else
                LINEA1 = Space(30) + Mid(LP10(NumeAb), 1, 19) + Mid(LP10(NumeAb), 20, 11)
            End If
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + LINEA1 + Space(1) + Mid(LP(NumeAb), 1, 19) + Mid(LP(NumeAb), 20, 11), FntNomSm, Brushes.Black, LH1, YY)
            LINEA2 = Space(1) + Mid(LP(NumeAb), 1, 19) + Mid(LP(NumeAb), 20, 11)
            PrintLine(7, LINEA1 + LINEA2)
        Next NumeAb

Totales:
        If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
            ' Two-copy layouts pad to Lb7 rows here instead, starting from the first unused row.
            For RenBlanco = NumeAb To Lb7
                YY = YY + LPH1
                e.Graphics.DrawString(LinNomSm3 + " ", FntNomSm, Brushes.Black, LH1, YY)
                PrintLine(7, " ")
            Next RenBlanco
        End If

        LINEA1 = Space(50) + "-----------" + Space(3) + "                 -----------"
        PrintLine(7, LINEA1)
        ' TOTP adds the undivided fields: TEX3 + TEX4 make NO17, LG2T + TX24 make NO2, and TX19
        ' covers salary plus seventh day. The split lines therefore add back to the same gross
        ' amount TOT1, which also includes NUM. TOT12 sums the deductions including PresionIMSSS,
        ' and TOT10 is gross minus deductions.
        TOTP = Val(NO17) + Val(NO13) + Val(NO12) + Val(NO1) + Val(NO11) + Val(NO10) + Val(NO14) + Val(NO3) + Val(NO2) + Val(NO9) + Val(NO5) + Val(TX14) + Val(TX13) + Val(TX12) + Val(NO8) + Val(SAL) + Val(Indem90) + Val(Indem20) + Val(PrimaAnt)
        TOT10 = Val(TX19) + TOTP + Val(NUM) - (Val(TX20) + Val(NO6) + Val(TX18) + Val(TX19A) + Val(TX20A) + Val(TX21A) + Val(TX11A) + Val(TX10) + Val(TX9A) + Val(TX17) + Val(TX22) + Val(TX15) + Val(TX16) + Val(NO19) + Val(NO7) + Val(TX21) + Val(PresionIMSSS))

        UNI = Val(TX19) + TOTP + Val(NUM)
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        TOT1 = Out
        UNI = Val(TX20) + Val(PresionIMSSS) + Val(NO6) + Val(TX18) + Val(TX19A) + Val(TX20A) + Val(TX21A) + Val(TX11A) + Val(TX10) + Val(TX9A) + Val(TX17) + Val(TX22) + Val(TX15) + Val(TX16) + Val(NO19) + Val(NO7) + Val(TX21)
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        TOT12 = Out
        UNI = TOT10
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        TOT11 = Out

        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(30) + "                   " + TOT1 + Space(3) + "                 " + TOT12, FntNomSm, Brushes.Black, LH1, YY)
        LINEA1 = Space(30) + "                    " + TOT1 + Space(3) + "                 " + TOT12
        PrintLine(7, LINEA1)

        LINEA1 = "                          " + Space(37) + "                  -----------"
        PrintLine(7, LINEA1)

        ' Types 1 and 3 continue with a subsidy and net-pay line and separate savings lines. The
        ' other types jump to PagoNormal, which puts net pay and savings on the footer lines.
        If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
        Else
            GoTo PagoNormal
        End If
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + "Subsidio P/ Empleo calculado        = " + TX9 + Space(13) + "NETO A PAGAR     $" + TOT11, FntNomSm, Brushes.Black, LH1, YY)
        LINEA1 = "Subsidio P/ Empleo calculado         = "
        LINEA2 = TX9
        LINEA3 = Space(13) + "NETO A PAGAR     $" + TOT11
        PrintLine(7, LINEA1 + LINEA2 + LINEA3)
        ' Employee savings apply when Faltas is 1 or 2 and TX17 > 0. They are searched first, and
        ' the code then falls through to the company check. When neither kind applies, the footer
        ' shows the voucher amount or a blank line and moves on to Firma.
        If (Faltas = 1 Or Faltas = 2) And Val(TX17) > 0 Then
        Else
            If (Faltas1 = 1 Or Faltas1 = 2) And Val(TX22) > 0 Then GoTo ChecaAhorroPatron
            If Val(ValestrEndDIV) > 0 Then
                YY = YY + LPH1
                e.Graphics.DrawString(LinNomSm3 + "RECIBI VALE ELECTRON. POR $ " + ValestrEndDIV, FntNomSm, Brushes.Black, LH1, YY)
            Else
                YY = YY + LPH1
                e.Graphics.DrawString(LinNomSm3 + Space(62) + "                   ", FntNomSm, Brushes.Black, LH1, YY)
            End If
            PrintLine(7, Space(62) + "                   ===========")
            GoTo Firma
        End If

        ' calculo del ahorro del empleado
        ahpa1 = 0
        ' XY1NUM2 is the employee key from columns 1-4. COUN tells BuscaAhorro which label to
        ' return to.
        XY1NUM2 = Strings.Left(REG, 4)
        COUN = 1
        GoTo BuscaAhorro

AhorroEmpleado:
        ' Accumulated savings print as twice the sum of earlier contributions plus twice this
        ' period's amount. Example: ahpa1 = 300 and TX17 = 50 give 700.
        UNI = ahpa1 * 2 + Val(TX17) * 2
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        SDEMP = Out
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + "                          Ahorro Patron " + TX17 + " Ahorro Acumulado " + SDEMP, FntNomSm, Brushes.Black, LH1, YY)
        LINEA1 = "                          Ahorro Patron " + TX17 + " Ahorro Acumulado " + SDEMP + "==========="
        PrintLine(7, LINEA1)

ChecaAhorroPatron:
        ' calculo del ahorro de la empresa
        If (Faltas1 = 1 Or Faltas1 = 2) And Val(TX22) > 0 Then
        Else
            GoTo Firma
        End If
        ' Company savings are summed into AHPD1 by the same search. COUN 4 returns to
        ' AhorroPatron.
        AHPD1 = 0
        XY1NUM2 = Strings.Left(REG, 4)
        COUN = 4
        GoTo BuscaAhorro

AhorroPatron:
        UNI = AHPD1 * 2 + Val(TX22) * 2
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        CH12 = Out
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + "                          Ahorro Patron " + TX22 + " Ahorro Acumulado " + CH12, FntNomSm, Brushes.Black, LH1, YY)
        LINEA1 = "                          Ahorro Patron " + TX22 + " Ahorro Acumulado " + CH12 + "==========="
        PrintLine(7, LINEA1)

' This is the closing block of the two-copy layouts: company name, the six legend lines cut to 32
' characters and paired two per line, a blank line, the signature rule and its caption. NC1 then
' counts the copy just finished.
Firma:
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(18) + "Recibi de " + X2, FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, Space(18) + "Recibi de " + X2)
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(18) + Strings.Left(FIML1, 32) + Strings.Left(FIML2, 32), FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, Space(18) + Strings.Left(FIML1, 32) + Strings.Left(FIML2, 32))
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(18) + Strings.Left(FIML3, 32) + Strings.Left(FIML4, 32), FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, Space(18) + Strings.Left(FIML3, 32) + Strings.Left(FIML4, 32))
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(18) + Strings.Left(FIML5, 32) + Strings.Left(FIML6, 32), FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, Space(18) + Strings.Left(FIML5, 32) + Strings.Left(FIML6, 32))
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + " ", FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, " ")
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(38) + "_________________________", FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, Space(38) + "-------------------------")
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + Space(38) + "  RECIBI DE CONFORMIDAD. ", FntNomSm, Brushes.Black, LH1, YY)
        PrintLine(7, Space(38) + "  RECIBI DE CONFORMIDAD. ")
        NC1 = NC1 + 1
        GoTo CuentaCopias

' The three-copy footer prints subsidy and net pay first. Its savings searches, with COUN 2 and 3,
' only compute SDEMP and CH12, and PieRecibo prints them.
PagoNormal:
        YY = YY + LPH1
        e.Graphics.DrawString(LinNomSm3 + "                              Sub p/ Empleo calculado =" + Strings.Right(TX9, 8) + "   NETO A PAGAR $" + TOT11, FntNomSm, Brushes.Black, LH1, YY)
        LINEA1 = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(TX9, 8) + "   NETO A PAGAR $" + TOT11
        PrintLine(7, LINEA1)
        If (Faltas = 1 Or Faltas = 2) And Val(TX17) > 0 Then
        Else
            GoTo ChecaAhorroPatron2
        End If
        ahpa1 = 0
        XY1NUM2 = Strings.Left(REG, 4)
        COUN = 2
        GoTo BuscaAhorro

AhorroEmpleado2:
        UNI = ahpa1 * 2 + Val(TX17) * 2
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        SDEMP = Out

ChecaAhorroPatron2:
        If (Faltas1 = 1 Or Faltas1 = 2) And Val(TX22) > 0 Then
        Else
            GoTo PieRecibo
        End If
        AHPD1 = 0
        XY1NUM2 = Strings.Left(REG, 4)
        COUN = 3
        GoTo BuscaAhorro

AhorroPatron2:
        UNI = AHPD1 * 2 + Val(TX22) * 2
        SUMSDI = 11
        NUMEROS(Out, UNI, SUMSDI)
        CH12 = Out

PieRecibo:
        ' When both savings kinds apply, only the employee figures TX17 and SDEMP are printed. The
        ' company line appears only when employee savings do not apply.
        If (Faltas = 1 Or Faltas = 2) And Val(TX17) > 0 Then
        Else
            If (Faltas1 = 1 Or Faltas1 = 2) And Val(TX22) > 0 Then GoTo PieAhorroPatron
            If Val(ValestrEndDIV) > 0 Then
                YY = YY + LPH1
                e.Graphics.DrawString(LinNomSm3 + "VALE ELECTRON." + ValestrEndDIV + Space(37) + "                  ", FntNomSm, Brushes.Black, LH1, YY)
            Else
                YY = YY + LPH1
                e.Graphics.DrawString(LinNomSm3 + "                         " + Space(37) + "                  ", FntNomSm, Brushes.Black, LH1, YY)
            End If
            LINEA1 = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
            PrintLine(7, LINEA1)
            NC1 = NC1 + 1
            GoTo CuentaCopias
        End If
        If Val(ValestrEndDIV) > 0 Then
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + "VALE ELECTRON." + ValestrEndDIV + " Ahorro Patron " + TX17 + " Ahorro Acumulado " + SDEMP, FntNomSm, Brushes.Black, LH1, YY)
        Else
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + "                          Ahorro Patron " + TX17 + " Ahorro Acumulado " + SDEMP, FntNomSm, Brushes.Black, LH1, YY)
        End If
        LINEA1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + TX17 + " Ahorro Acumulado " + SDEMP + "==========="
        PrintLine(7, LINEA1)
        NC1 = NC1 + 1
        GoTo CuentaCopias

PieAhorroPatron:
        If Val(ValestrEndDIV) > 0 Then
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + "VALE ELECTRON." + ValestrEndDIV + " Ahorro Patron " + TX22 + " Ahorro Acumulado " + CH12, FntNomSm, Brushes.Black, LH1, YY)
        Else
            YY = YY + LPH1
            e.Graphics.DrawString(LinNomSm3 + "  RECIBI DE CONFORMIDAD.  Ahorro Patron " + TX22 + " Ahorro Acumulado " + CH12, FntNomSm, Brushes.Black, LH1, YY)
        End If
        LINEA1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + TX22 + " Ahorro Acumulado " + CH12 + "==========="
        PrintLine(7, LINEA1)
        NC1 = NC1 + 1

CuentaCopias:
        ' renglones en blanco entre recibos
        If (Val(TipoRecibo) = 0 Or Val(TipoRecibo) = 2) And NC1 = 3 Then
            ' Three-copy layouts reset NC1 after the third copy and add no gap. Otherwise Lb12c
            ' blank lines separate copies in both outputs. In two-copy layouts the gap is skipped
            ' once Lv24 reaches 27: it starts at 1 and gains 27 at the second receipt, so only the
            ' first copy on a page is followed by a gap.
            NC1 = 0
        Else
            If (Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3) And Lv24 >= 27 Then GoTo LimpiaRenglones
            For cont = 1 To Lb12c
                YY = YY + LPH1
                e.Graphics.DrawString(LinNomSm3 + New String(" "c, 92), FntNomSm, Brushes.Black, LH1, YY)
            Next cont
            LINEA1 = New String(" "c, 92)
            For cont = 1 To Lb12c
                PrintLine(7, LINEA1)
            Next cont
        End If

LimpiaRenglones:
        ' RESETEA LOS RENGLONES DE PERCEPCIONES Y DEDUCCIONES
        For NumeAb = 1 To 24
            ' Clearing the 24 printable rows and resetting En and Es1 makes the next receipt's
            ' lists start at row 1.
            LP10(NumeAb) = ""
            LP(NumeAb) = ""
        Next NumeAb
        Es1 = 1
        En = 1
        GoTo FinRecibo

BuscaAhorro:
        ' busqueda del empleado en el archivo de nominas
        RenBus = LOF(6) / 600
        PosBus = LOF(6) / 600
        PosEnt = Int(PosBus)
        NumeDep = PosBus - PosEnt + 1
        Salto = RenBus
        SaltoFrac = PosBus
        If LOF(6) / 600 = 0 Then
        Else
            Do
                If RenBus < 1 Then RenBus = 1
                If RenBus > LOF(6) / 600 Then RenBus = LOF(6) / 600
                FileGet(6, NOMS, RenBus, True)
                If SaltoFrac < 0.01 Then GoTo RegresaAhorro
                Salto = Salto / 2
                SaltoFrac = SaltoFrac / 2
                TEST2 = Mid(NOMS, 1, 4)
                If TEST2 = XY1NUM2 Then Exit Do
                If TEST2 > XY1NUM2 Then
                    RenBus = RenBus - Salto
                    PosBus = PosBus - SaltoFrac
                    RenBus = Int(PosBus)
                    PosEnt = Int(PosBus)
                    NumeDep = PosBus - PosEnt + 1
                ElseIf TEST2 < XY1NUM2 Then
                    RenBus = RenBus + Salto
                    PosBus = PosBus + SaltoFrac
                    RenBus = Int(PosBus)
                    PosEnt = Int(PosBus)
                    NumeDep = PosBus - PosEnt + 1
                Else
                    Exit Do
                End If
            Loop
            ' After a match, the search steps back to the nearest record with a smaller key, or to
            ' record 1.
            Do
                If RenBus <= 0 Then
                    RenBus = 1
                    Exit Do
                End If
                If RenBus > LOF(6) / 600 Then GoTo RegresaAhorro
                FileGet(6, NOMS, RenBus, True)
                B_NOM = NOMS
                TEST2 = Mid(B_NOM, 1, 4)
                If TEST2 < XY1NUM2 Then Exit Do
                RenBus = RenBus - 1
            Loop
            ' The forward pass sums records with this key until a larger key or the end of the
            ' file. Dates are compared as yyyymmdd text: ddmmyy is reordered and prefixed with
            ' "20" for years 00 to 25 and "19" otherwise. A record counts when its date at columns
            ' 12-17 lies between Lk9 (or NO4 when above 1) and NUIMSS inclusive.
            Do
                If RenBus > LOF(6) / 600 Then Exit Do
                FileGet(6, NOMS, RenBus, True)
                B_NOM = NOMS
                TEST2 = Mid(B_NOM, 1, 4)
                If TEST2 > XY1NUM2 Then Exit Do
                If TEST2 = XY1NUM2 Then
                    If Val(NO4) > 1 Then Lk9 = NO4
                    SD1 = Mid(B_NOM, 12, 6)
                    Anio5 = Mid(SD1, 5, 2) + Mid(SD1, 3, 2) + Mid(SD1, 1, 2)
                    If Mid(Anio5, 1, 2) >= "00" And Mid(Anio5, 1, 2) <= "25" Then
                        RAnio5 = "20"
                    Else
                        RAnio5 = "19"
                    End If
                    Anio5 = RAnio5 + Anio5
                    ANIO1 = Mid(Lk9, 5, 2) + Mid(Lk9, 3, 2) + Mid(Lk9, 1, 2)
                    If Mid(ANIO1, 1, 2) >= "00" And Mid(ANIO1, 1, 2) <= "25" Then
                        RANIO1 = "20"
                    Else
                        RANIO1 = "19"
                    End If
                    ANIO1 = RANIO1 + ANIO1
                    IngresoImss = Mid(NUIMSS, 5, 2) + Mid(NUIMSS, 3, 2) + Mid(NUIMSS, 1, 2)
                    If Mid(IngresoImss, 1, 2) >= "00" And Mid(IngresoImss, 1, 2) <= "25" Then
                        Ringreso = "20"
                    Else
                        Ringreso = "19"
                    End If
                    IngresoImss = Ringreso + IngresoImss
                    If Anio5 >= ANIO1 And Anio5 <= IngresoImss Then
                        ' These are the same columns that hold TX17 (417-424) and TX22 (337-344)
                        ' in a movement record.
                        ahpa1 = ahpa1 + Val(Mid(B_NOM, 417, 8))
                        AHPD1 = AHPD1 + Val(Mid(B_NOM, 337, 8))
                    End If
                End If
                RenBus = RenBus + 1
            Loop
        End If

RegresaAhorro:
        ' COUN works as the return point of this shared search: 1 and 4 go back to the two-copy
        ' savings lines, 2 and 3 to the three-copy ones.
        If COUN = 1 Then GoTo AhorroEmpleado
        If COUN = 2 Then GoTo AhorroEmpleado2
        If COUN = 3 Then GoTo AhorroPatron2
        If COUN = 4 Then GoTo AhorroPatron

CalculaFecha:
        ' This turns the formatted start date into a day serial. aaa is 2000 + yy, and BUS flags a
        ' year divisible by 4. PASO is the days before the month, plus one from March in such a
        ' year, and PASO2 adds the day of the month. Example: day 5 of March in such a year gives
        ' PASO 59 + 1 = 60 and PASO2 65. Earlier years add 366 for a quarter of them and 365 for
        ' the rest.
        dias = Val(Mid(FECHA, 1, 2))
        meses = Val(Mid(FECHA, 4, 2))
        aaa = 2000 + Val(Strings.Right(FECHA, 2))
        If aaa / 4 > Int(aaa / 4) Then
            BUS = 0
        Else
            BUS = 1
        End If
        aaa = aaa - 1
        meses = meses - 1
        If meses = 1 Then PASO = 31
        If meses = 2 Then PASO = 59
        If meses = 3 Then PASO = 90
        If meses = 4 Then PASO = 120
        If meses = 5 Then PASO = 151
        If meses = 6 Then PASO = 181
        If meses = 7 Then PASO = 212
        If meses = 8 Then PASO = 243
        If meses = 9 Then PASO = 273
        If meses = 10 Then PASO = 304
        If meses = 11 Then PASO = 334
        If meses = 12 Then PASO = 365
        If meses = 0 Then PASO = 0
        If BUS = 1 And meses > 1 Then PASO = PASO + 1
        PASO2 = PASO + dias
        BUSRESI = aaa / 4
        BUSRESI2 = aaa - BUSRESI
        SIF = (BUSRESI * 366) + (BUSRESI2 * 365) - 1
        SIF = Int(SIF + PASO2)
        GoTo VacPaso1

CuentaDias:
        ' Each day's weekday is the serial modulo 7, with 0 read as Sunday. Under ReglaDomingo 2
        ' each Sunday adds one to Feriados. After the loop, PasoDia picks the return point: 1 goes
        ' to VacPaso2, 2 to VacPaso3.
        For NumeAb = 1 To LB4N
            B_NOM = CStr(Int(DiaSerie / 7))
            LinBU = CDbl(B_NOM) * 7
            LINBU2 = Int(DiaSerie - LinBU)
            If ReglaDomingo = 2 Then
                If LINBU2 = 0 Then ' SI LOS DOMINGOS NO SE PAGAN EN NOMINA
                    MES = "DOMINGO"
                    TO4 = 8
                    Feriados = Feriados + 1
                End If
            End If
            If ReglaDomingo = 1 Then
                If LINBU2 = 0 Then ' SI LOS DOMINGOS SI SE PAGAN EN NOMINA
                    MES = "DOMINGO"
                    TO4 = 8
                End If
            End If
            If LINBU2 = 1 Then
                MES = "LUNES"
                TO4 = 18
            End If
            If LINBU2 = 2 Then
                MES = "MARTES"
                TO4 = 28
            End If
            If LINBU2 = 3 Then
                MES = "MIERCOLES"
                TO4 = 38
            End If
            If LINBU2 = 4 Then
                MES = "JUEVES"
                TO4 = 48
            End If
            If LINBU2 = 5 Then
                MES = "VIERNES"
                TO4 = 58
            End If
            If LINBU2 = 6 Then
                MES = "SABADO"
                TO4 = 68
            End If
            DiaSerie = DiaSerie + 1
        Next NumeAb
        JJJ = 0
        If CDbl(PasoDia) = 1 Then GoTo VacPaso2
        If CDbl(PasoDia) = 2 Then GoTo VacPaso3

' More pages are requested only while a record after RC1, the last record printed, passes the
' same filter.
MasPaginas:
        e.HasMorePages = QuedaRecibo(RC1, REG2, REG3, FiltroCia)

CierraArchivos:
        ' Both page endings pass through here. Channels 1 to 6 and the three fonts are released on
        ' every page, while channel 7 stays open for later pages.
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)
        FntNomSm.Dispose()
        FntNomSmJ.Dispose()
        FntLeys.Dispose()
        ProgressBar1.Visible = False
    End Sub

End Class
