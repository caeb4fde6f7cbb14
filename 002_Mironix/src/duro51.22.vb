' Prints payroll receipts from fixed-width random-access record files. Each receipt is drawn on
' the page Graphics and the same lines are written to a text file on channel 7. imprimir10 is a
' PrintPage handler that resumes the record scan from the field RC1, and it ends a page after two
' or three receipts depending on FA1A, setting HasMorePages while records remain. Control moves
' through labels and GoTo: a payroll record is filtered and parsed, then joined by its
' four-character key to the employee master and department files, and its earnings and deductions
' are listed and totalled. RETORNO routes the shared history search back to whichever block called
' it. Layout, fonts and labels come from small text files read on every call, and the open file
' channels are shared by all the labelled blocks.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every call rereads its settings and opens NOMAS on channel 1, MSTNOM on 2, MSTDEP on 3 and a
    ''' history file on 6, all closed at debe9999. Channel 7 is opened only while the field FIKU is
    ''' 0, so the text copy keeps growing across pages. Locals such as PAGINA, CUENTAREC, cta1 and
    ''' W1 restart on every page.
    ''' </summary>
    Private Sub imprimir10(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim ANIOB, ANIOD, DIAR4, DIAR5, DIAR6, DIAR7, DIAR8, MESX, DIAR10, DIAX, DIAR12 As Double
        Dim ACUMULA2 As String
        Dim AHORRO2 As Double
        Dim FINI1, SUELDO3, DAVAT4, NUMEROM As String
        Dim CAPTURANOMINAX As Object
        Dim ACUMULA1 As String
        Dim AHORRO1 As Double
        Dim X, GODO5, DAVAT66, DAVAT6, DIA6, DIA5, DAVAT7, DAVAT5, DEDUC1AX, SUELDO2, SUELDO1, DAVAT2, DAVAT1, SUELDO4, PRIMAVT, SUELDOS, VEMIAX3, VEMIAX2, VEMIAX1, VEMIAX, MAX57, DAVAT3, VACATIEM, REC, MAX3, MAX59, MAX62, AJUSTESUBSID1, AJUSTESUBSID2, AJUSTESUBSID4, INDEM1, IMSS2, AGUI5, NUMEROI, NUMEROE, NUMEROA, DISEOLA, PRIMDVAC, PRIMADOM As String
        Dim MiFecha1, cta1, PAGINA As Double
        Dim DIA2, DIA1, LUGAR, DEPTO, PROVI2 As String
        Dim AUX1 As Double
        Dim PTUP2, MIU2, FA1A As String
        Dim CAPTURANOMINA As Double
        Dim FAM2 As String
        Dim NumDigitar, MetAreas, EOF7, M0, M4, M3, M2, M1, LINEA9, LINEA10, NumAreas As Double
        Dim SUCURSALACTUAL, USERNOM As String
        Dim FONT8 As Double
        Dim TAMLETRA1, TAMLETRA As Single
        Dim FONT5, FONT4, FONT3, FONT2, FONT1 As Double
        Dim TipoLetra As String
        Dim RC7 As Single
        Dim CUENTAREC As Double
        Dim RENCI As String
        Dim HZ11, AJUSTE As Double
        Dim LINEA41, LINEA42, LINEA43, ESPACIO As Single
        Dim DIAF, MESF, ANIOF As String
        Dim DIASVAC As Double
        Dim DIASVACS As String
        Dim DIASM, DOMINGOS As Double
        Dim FONO5, QUINCENA4, DEPO2, INCAP, INEM1, INES1, VACAS3, VACAS4, AGUI4, MAX102 As String
        Dim DATA01, DATA1, DATA2, DATA3, DATA4, DATA5, DATA6, DATA7, DATA10, DATA11, DATA12, DATA13 As Rectangle
        Dim DATA12N, DATA13N, DATA14N, DATA15N, DATA12NN, DATA13NN, DATA14NN, DATA15NN As Rectangle
        Dim ColumnX As Double
        Dim F3, M1X14, F2, M1X11, F1, M1X12, M1X13, EMI9, IMSSX, FONO, FINI As String
        Dim MiNetoX As Double
        Dim DIA3, DEDUCC, SALI1, M2X11 As String
        Dim ML1, MILEXAX11, LEXFIX13, LEXFIX12, LEXFIX1, RETORNO As Double
        Dim CLAVEBUS, NETOX, TOTALDE, TOTALPE As String
        Dim NETO, TOTALPERC, Y2, BLANCOS, X1 As Double
        Dim ETI9, FON1, FONO1A, SUELDOX, AGUI12 As String
        Dim hz2, GG1 As Double
        Dim PUES1, PROFE, NSS, CURP, RFC, CALLE As String
        Dim PROVI As Double
        Dim FECHAPA As String
        Dim QUINCENA0 As Double
        Dim DIA22, DIA42, FONO13, DAVAT28, VT2, PTUPROV, NUMEROT, SALMIMAX, SALMI As String
        Dim NUMCAP, Fecha2, CONTEO As Double
        Dim REC4, REC3, REC2, REC1 As String
        Dim Y0 As Double
        Dim VALOT As String
        Dim W1, LEN2, LEN1, MIFECHA4, MIFECHA3 As Double
        Dim PPP As String
        Dim RXZ1, RXZ2, RWT As Double
        Dim VALORFIJO, DOMCIA3, DOMCIA2, DOMCIA, RFCCIA, NOMCIA As String
        Dim CANTGLOB As Double
        Dim QQ, DEDUCU, DEDUCQ, DEDUCS, DEDUCT, DEDUCE, DEDUXR, PERCEU, PERCEQ, PERCES, PERCET, PERCEE, PERCER, LeyendaS6, LeyendaS5, LeyendaS4, LeyendaS3, LeyendaS2, LeyendaS1, Firma6 As String
        Dim NM As String = REG1

        ' LETRAS gives the font family name. FONTS gives the point sizes: TAMLETRA is used when
        ' FA1A is 0 and TAMLETRA1 otherwise. The Input order must match the order of values in
        ' each file.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, TipoLetra)
        FileClose(1)

        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, FONT1)
        Input(1, FONT2)
        Input(1, FONT3)
        Input(1, FONT4)
        Input(1, FONT5)
        Input(1, TAMLETRA)
        Input(1, TAMLETRA1)
        Input(1, FONT8)
        FileClose(1)
        ' MCIA gives FAM2, the company suffix that is appended to every data file name below, so
        ' all channels read the same company's files.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, FAM2)
        FileClose(1)
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, MAX102)
        FileClose(1)
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, FA1A)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        Input(1, RC7)
        FileClose(1)
        ' LINEAS gives line counts. EOF7 is the padded body height for FA1A 0/2 receipts and also
        ' enlarges their frames; MetAreas does the same for FA1A 1/3. NumDigitar is the number of
        ' blank lines before each receipt, and NumAreas chooses regular or bold type.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, M1)
        Input(1, M2)
        Input(1, M3)
        Input(1, M4)
        Input(1, M0)
        Input(1, EOF7)
        Input(1, MetAreas)
        Input(1, NumDigitar)
        Input(1, LINEA9)
        Input(1, LINEA10)
        Firma6 = ""
        Input(1, NumAreas)
        FileClose(1)
        ' ESPACIO is the number of blank lines between receipts, and it also sets the vertical gap
        ' between stacked frames.
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        Input(1, LINEA41)
        Input(1, LINEA42)
        Input(1, LINEA43)
        Input(1, ESPACIO)
        FileClose(1)
        Dim hz0, Hz1, HZ14, hz220, HZ15, Hz3, Hz4, Hz5, Hz6, HZ7, Hz8, Hz9, HZ10, HZ12, HZ13b, POSY, DIAI, MESI, ANIOI, DIASVAC1 As Double
        Dim VACACIONX As String
        Dim BISI, DIAST, CUATRIE, RESTOA As Double
        Dim DIASEMANA As String
        Dim MiFecha44 As Double
        Dim PASO As String
        Dim SALM1, M15, DIACONT, NUMDIAS, Xxx5, YyY5, CLAVERX As Double
        Dim PROVI5 As String
        Dim THG2, AXY1 As Single
        Dim LeftX As Single = e.MarginBounds.Left
        Dim FontX As Font
        Dim FontZ As Font
        ' When NumAreas is 0, the body is regular and the column heading (FontZ) is underlined;
        ' any other value makes both bold. FontN is one point smaller and is used only for the
        ' left-hand stub legend.
        If NumAreas = 0 Then
            If FA1A = 0 Then
                FontX = New Font(TipoLetra, TAMLETRA, FontStyle.Regular)
            Else
                FontX = New Font(TipoLetra, TAMLETRA1, FontStyle.Regular)
            End If
            If FA1A = 0 Then
                FontZ = New Font(TipoLetra, TAMLETRA, FontStyle.Underline)
            Else
                FontZ = New Font(TipoLetra, TAMLETRA1, FontStyle.Underline)
            End If
        Else
            If FA1A = 0 Then
                FontX = New Font(TipoLetra, TAMLETRA, FontStyle.Bold)
            Else
                FontX = New Font(TipoLetra, TAMLETRA1, FontStyle.Bold)
            End If
            If FA1A = 0 Then
                FontZ = New Font(TipoLetra, TAMLETRA, FontStyle.Bold)
            Else
                FontZ = New Font(TipoLetra, TAMLETRA1, FontStyle.Bold)
            End If
        End If
        Dim FontN As Font
        If NumAreas = 0 Then
            FontN = New Font(TipoLetra, TAMLETRA - 1, FontStyle.Regular)
        Else
            FontN = New Font(TipoLetra, TAMLETRA - 1, FontStyle.Bold)
        End If
        ' A2 is the running baseline. It starts one line down, and each drawn line first adds
        ' THG2, so the order of the DrawString calls fixes the vertical layout. AXY1 is the same
        ' height and serves as the unit for frame geometry.
        Dim A2 As Single = FontX.GetHeight(e.Graphics)
        THG2 = FontX.GetHeight(e.Graphics)
        AXY1 = FontX.GetHeight(e.Graphics)
        ' SangreAX puts the body text 75 units left of the printer's left margin. The stub text
        ' uses a fixed x of 25 instead.
        Dim SangreAX As Single = e.MarginBounds.Left - 75
        Dim AUXSB As String = New String(" "c, 325)
        Dim DATOSNOMI2 As String = New String(" "c, 600)
        Dim DATOSNOMI As String = New String(" "c, 600)
        Dim DATOSNOMI3 As String = New String(" "c, 600)
        Dim DATOSNOMI1 As String = New String(" "c, 150)
        Dim DATOSPERCEB As String = New String(" "c, 140)
        Dim DATOSDEDUC As String = New String(" "c, 140)
        Dim LEYENDA As String = New String(" "c, 65)
        Dim LEYENDA1 As String = New String(" "c, 65)
        Dim LEYENDA2 As String = New String(" "c, 65)
        Dim LEYENDA3 As String = New String(" "c, 65)
        Dim LEYENDA4 As String = New String(" "c, 65)
        Dim LEYENDA5 As String = New String(" "c, 65)

        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, USERNOM)
        FileClose(1)

        'SUCURSAL
        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, SUCURSALACTUAL)
        FileClose(1)
        ' The branch code is forced to exactly two characters ("3" becomes "3 ") so it can be
        ' compared with the two-character field at 489 of each payroll record.
        SUCURSALACTUAL = Strings.Left(SUCURSALACTUAL + "  ", 2)
        ' LEYENDA1 is a random file of 65-byte records. Records 1 to 6 are read as the six legend
        ' lines, each into its own 65-character buffer.
        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)
        FileGet(1, LEYENDA, 1, True) : LeyendaS1 = LEYENDA
        FileGet(1, LEYENDA1, 2, True) : LeyendaS2 = LEYENDA1
        FileGet(1, LEYENDA2, 3, True) : LeyendaS3 = LEYENDA2
        FileGet(1, LEYENDA3, 4, True) : LeyendaS4 = LEYENDA3
        FileGet(1, LEYENDA4, 5, True) : LeyendaS5 = LEYENDA4
        FileGet(1, LEYENDA5, 6, True) : LeyendaS6 = LEYENDA5
        FileClose(1)

        ' Int(size * 10) maps sizes 9.3 to 9.9 to AJUSTE, which narrows the frames as the type
        ' grows. For example, TAMLETRA 9.5 gives 95, AJUSTE 3 and Hz3 = 790 - 12 = 778. Any other
        ' size leaves AJUSTE at its initial 0.
        If FA1A = 0 Then
            If Int(TAMLETRA * 10) = 99 Then AJUSTE = -4
            If Int(TAMLETRA * 10) = 98 Then AJUSTE = -3
            If Int(TAMLETRA * 10) = 97 Then AJUSTE = -1
            If Int(TAMLETRA * 10) = 96 Then AJUSTE = 0
            If Int(TAMLETRA * 10) = 95 Then AJUSTE = 3
            If Int(TAMLETRA * 10) = 94 Then AJUSTE = 5
            If Int(TAMLETRA * 10) = 93 Then AJUSTE = 8
            ' Three receipts stack vertically, each an outer frame plus three inner boxes. Each
            ' later one is shifted down by HZ11 plus AXY1 * ESPACIO - 5. For example, with AXY1
            ' 15, EOF7 10 and ESPACIO 2: HZ11 = 135 + 5 + 150 = 290, DATA01 spans 30 to 320, and
            ' DATA4 starts at 30 + 290 + 25 = 345.
            HZ11 = AXY1 * 9 + 5 + EOF7 * AXY1
            hz0 = AXY1 * 2 + EOF7 * AXY1
            Hz1 = 9 * AXY1 + EOF7 * AXY1

            Hz3 = 790 - AJUSTE * 4
            Hz4 = 260 - AJUSTE
            Hz5 = 255 - AJUSTE
            Hz6 = 220 - AJUSTE

            HZ7 = 270 - AJUSTE * 2
            Hz8 = 530 - AJUSTE * 3
            Hz9 = 565 - AJUSTE * 3

            HZ10 = AXY1
            HZ12 = 7 * AXY1
            HZ13b = AXY1 * 2

            DATA01 = New Rectangle(AXY1 - 5, AXY1 * 2, Hz3, HZ11)
            DATA1 = New Rectangle(HZ7, 7 * AXY1, Hz4, hz0)
            DATA2 = New Rectangle(Hz8, 7 * AXY1, Hz5, hz0)
            DATA3 = New Rectangle(Hz9, Hz1, Hz6, HZ10)

            DATA4 = New Rectangle(AXY1 - 5, HZ13b + HZ11 + (AXY1 * ESPACIO - 5), Hz3, HZ11)
            DATA5 = New Rectangle(HZ7, HZ12 + HZ11 + (AXY1 * ESPACIO - 5), Hz4, hz0)
            DATA6 = New Rectangle(Hz8, HZ12 + HZ11 + (AXY1 * ESPACIO - 5), Hz5, hz0)
            DATA7 = New Rectangle(Hz9, Hz1 + HZ11 + (AXY1 * ESPACIO - 5), Hz6, HZ10)

            DATA10 = New Rectangle(AXY1 - 5, HZ13b + HZ11 + HZ11 + (AXY1 * ESPACIO - 5) * 2, Hz3, HZ11)
            DATA11 = New Rectangle(HZ7, HZ12 + HZ11 + HZ11 + (AXY1 * ESPACIO - 5) * 2, Hz4, hz0)
            DATA12 = New Rectangle(Hz8, HZ12 + HZ11 + HZ11 + (AXY1 * ESPACIO - 5) * 2, Hz5, hz0)
            DATA13 = New Rectangle(Hz9, HZ11 + HZ11 + (AXY1 * ESPACIO - 5) * 2 + Hz1 - 1, Hz6, HZ10)
        Else
            ' This is the two-per-page geometry. It has its own size-to-AJUSTE table, and the
            ' width reductions are multiplied by smaller factors than in the three-per-page
            ' branch.
            If Int(TAMLETRA1 * 10) = 99 Then AJUSTE = -6
            If Int(TAMLETRA1 * 10) = 98 Then AJUSTE = -3
            If Int(TAMLETRA1 * 10) = 97 Then AJUSTE = -1
            If Int(TAMLETRA1 * 10) = 96 Then AJUSTE = 0
            If Int(TAMLETRA1 * 10) = 95 Then AJUSTE = 4
            If Int(TAMLETRA1 * 10) = 94 Then AJUSTE = 7
            If Int(TAMLETRA1 * 10) = 93 Then AJUSTE = 10

            ' Frames here are 16 lines plus 2 plus MetAreas lines tall. The second receipt is
            ' offset by HZ14 + AXY1 * ESPACIO, without the -5 used in the other layout.
            HZ14 = 16 * AXY1 + 2 + MetAreas * AXY1
            hz220 = AXY1 * 2 + MetAreas * AXY1
            HZ15 = 9 * AXY1 + MetAreas * AXY1

            Hz3 = 790 - AJUSTE * 3
            Hz4 = 260 - AJUSTE
            Hz5 = 255 - AJUSTE
            Hz6 = 250 - AJUSTE

            HZ7 = 270 - AJUSTE * 1
            Hz8 = 530 - AJUSTE * 2
            Hz9 = 535 - AJUSTE * 2

            HZ10 = AXY1

            HZ12 = 7 * AXY1
            HZ13b = AXY1 * 2

            DATA12N = New Rectangle(AXY1 - 5, AXY1 * 2, Hz3, HZ14)
            DATA13N = New Rectangle(HZ7, HZ12, Hz4, hz220)
            DATA14N = New Rectangle(Hz8, HZ12, Hz5, hz220)
            DATA15N = New Rectangle(Hz9, HZ15, Hz6, HZ10)

            DATA12NN = New Rectangle(AXY1 - 5, HZ13b + HZ14 + AXY1 * ESPACIO, Hz3, HZ14)
            DATA13NN = New Rectangle(HZ7, HZ12 + HZ14 + AXY1 * ESPACIO, Hz4, hz220)
            DATA14NN = New Rectangle(Hz8, HZ12 + HZ14 + AXY1 * ESPACIO, Hz5, hz220)
            DATA15NN = New Rectangle(Hz9, HZ15 + HZ14 + AXY1 * ESPACIO, Hz6, HZ10)
        End If
        ' FALTAS and FALTAS1 each hold one code, which governs SUELDO4 and SUELDO3 respectively. A
        ' code of 0 or 3 labels the amount "Pension Alimenticia", any other value labels it "Fondo
        ' de Ahorro", and 1 or 2 also triggers the accumulated-savings search.
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, CAPTURANOMINA)
        FileClose(1)

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, CAPTURANOMINAX)
        FileClose(1)

        'PERCEPCIONES
        FileOpen(1, La400.Text + "PERCEB" + FAM2 + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, DATOSPERCEB, 1, True)
        FileClose(1)
        PERCER = Mid(DATOSPERCEB, 1, 19)
        PERCEE = Mid(DATOSPERCEB, 21, 19)
        PERCET = Mid(DATOSPERCEB, 41, 19)
        PERCES = Mid(DATOSPERCEB, 61, 19)
        PERCEQ = Mid(DATOSPERCEB, 81, 19)
        PERCEU = Mid(DATOSPERCEB, 101, 19)
        FileClose(1)
        'DEDUCCIONES
        FileOpen(1, La400.Text + "DEDUCB" + FAM2 + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, DATOSDEDUC, 1, True)
        FileClose(1)
        DEDUXR = Mid(DATOSDEDUC, 1, 19)
        DEDUCE = Mid(DATOSDEDUC, 21, 19)
        DEDUCT = Mid(DATOSDEDUC, 41, 19)
        DEDUCS = Mid(DATOSDEDUC, 61, 19)
        DEDUCQ = Mid(DATOSDEDUC, 81, 19)
        DEDUCU = Mid(DATOSDEDUC, 101, 19)
        DEDUCC = Mid(DATOSDEDUC, 121, 19)
        FileClose(1)

        ' An employee key in NM switches the department filter off by emptying USERNOM. Otherwise
        ' the code is padded to two digits, so an empty value becomes "00", which ausaa treats as
        ' no filter.
        If NM = "" Then
            USERNOM = Strings.Right("00" + USERNOM, 2)
        Else
            USERNOM = ""
        End If
        Dim TODOS1(50) As String
        Dim TODOS2(100) As String

        'LECTURA DEL RECORD DE LA EMPRESA NOMINA
        FileOpen(1, La400.Text + "CIA" + FAM2 + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, AUXSB, 1, True)
        QQ = Strings.Left(AUXSB, 255)
        FileClose(1)

        'LECTURA DEL RECORD UNA VEZ VALIDADA LA EMPRESA
        FileOpen(1, La400.Text + "FEDIA" + FAM2 + ".TXT", OpenMode.Input)
        Input(1, MIU2)
        FileClose(1)
        CANTGLOB = 0
        'ASIGNACION DE VARIABLES DE TRABAJO
        NOMCIA = Mid(QQ, 1, 45)
        RFCCIA = Mid(QQ, 58, 13)
        DOMCIA = Mid(QQ, 86, 15) ' DOMICILIO
        DOMCIA2 = Mid(QQ, 114, 15)
        FileClose(1)
        DOMCIA3 = Mid(QQ, 86, 14)
        VALORFIJO = Mid(AUXSB, 307, 18) 'PATRON E.M.A.
        ' FIKU is a field that outlives the call, so the output file is opened once and later
        ' pages append to it.
        If FIKU = 0 Then
            FileOpen(7, La400.Text + "RECIBO" + FAM2 + ".TXT", OpenMode.Output)
            FIKU = 1
        End If
        Dim nomx As String = "MSTNOM" + FAM2 + ".TXT"
        FileOpen(2, La400.Text + nomx, OpenMode.Random, , , 600)
        RWT = 1
        RXZ2 = 1
        RXZ1 = 1
        PPP = Space(3)

        FileOpen(6, La400.Text + "NOM" + Strings.Right(MIU2, 2) + FAM2 + ".TXT", OpenMode.Random, , , 600)
        MIFECHA3 = 1
        MIFECHA4 = 1

        FileOpen(1, La400.Text + "NOMAS" + FAM2 + ".TXT", OpenMode.Random, , , 600)
        ' RC1 is a field and points at the last record handled on the previous page. Stepping it
        ' first makes each page start at the next record; on the first call it starts from
        ' whatever value RC1 holds.
        RC1 += 1
        LEN1 = 0
        LEN2 = 1
        W1 = 1
        ProgressBar1.Minimum = 0
        ' The record count is the file length divided by the 600-byte record size. The same
        ' expression is the end test in the scan.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        VALOT = "####,###.##"
        FileOpen(3, La400.Text + "MSTDEP" + FAM2 + ".TXT", OpenMode.Random, , , 150)
        ' The blocks below are entered only through labels. ausaa is the top of the record scan.
        GoTo ausaa

debe1:
        ' debe1 runs once the master record has matched. PTUP2 is the two-character department
        ' code at 191, and AUX1 restarts the department scan at record 1.
        PTUP2 = Mid(DATOSNOMI, 191, 2)
        AUX1 = 1
        PROVI2 = ""
        GoTo debe12

debe2:
        ' If no department matched, DEPTO is empty and the second heading line starts directly
        ' with its fixed text.
        DEPTO = PROVI2
        LUGAR = Strings.Left(DOMCIA, 11)
        ' Turns DDMMYY into DD/MM/YY, so "150324" becomes "15/03/24". calcula1 and the legends
        ' depend on this form: day at 1, month at 4 and year in the last two characters.
        DIA1 = Strings.Left(DIA1, 2) + "/" + Mid(DIA1, 3, 2) + "/" + Strings.Right(DIA1, 2)
        DIA2 = Strings.Left(DIA2, 2) + "/" + Mid(DIA2, 3, 2) + "/" + Strings.Right(DIA2, 2)
        ' Each receipt begins with NumDigitar blank lines, drawn and written, before its frames
        ' and heading.
        For Y0 = 1 To NumDigitar
            A2 += THG2
            e.Graphics.DrawString(Firma6 + " ", FontX, Brushes.Black, SangreAX, A2)
            PrintLine(7, " ")
        Next
        ' Only RENCI "5" computes a vacation end date. Every other type jumps straight to the
        ' legend choice, and DIASVACS, DIAF, MESF and ANIOF are not set here.
        If RENCI = "5" Then
        Else
            GoTo debe6
        End If
        ' Days = (NUMEROE - DEDUC1AX) / DIA5. DIASVAC rounds half up and drives the date walk; the
        ' text DIASVACS comes from the +0.005 variant, which in effect truncates. For example,
        ' 1365 / 130 = 10.5 gives DIASVAC 11 but the text "10". Str adds a leading blank, which
        ' the next line strips before padding.
        DIASVAC = Int((Val(NUMEROE) - Val(DEDUC1AX)) / Val(DIA5) + 0.5)
        DIASVAC1 = Int((Val(NUMEROE) - Val(DEDUC1AX)) / Val(DIA5) + 0.005)
        DIASVACS = Str(DIASVAC1)
        DIASVACS = Strings.Right("00" + Strings.Right(DIASVACS, Len(DIASVACS) - 1), 2)
        GoTo calcula1

debe3:
        ' debe3 walks from the serial day of the first vacation day across DIASVAC days, counting
        ' Sundays. ColumnX is moved to the last of those days.
        DIACONT = ColumnX
        ColumnX += DIASVAC - 1
        PASO = 1
        NUMDIAS = DIASVAC
        GoTo calcula2

debe4:
        ' debe4 moves the end forward one day for each Sunday counted, then checks only the new
        ' end day.
        ColumnX += DOMINGOS
        DOMINGOS = 0
        DIACONT = ColumnX
        PASO = 2
        NUMDIAS = 1
        GoTo calcula2

debe5:
        ' debe5 adds one more day if that day was a Sunday. DIARIO then receives the final serial,
        ' and DIAX, MESX and ANIOB + ANIOD are read back as the end date parts.
        ColumnX += DOMINGOS
        DOMINGOS = 0
        DIARIO(ANIOB, ColumnX, ANIOD, DIAR4, DIAR5, DIAR6, DIAR7, DIAR8, MESX, DIAR10, DIAX, DIAR12)
        DIAR10 = 0
        DIAR12 = 0
        ' Each part is made two digits by stripping Str's leading blank and left-padding with
        ' zeros, so 5 becomes "05". For the year, only the last two digits of the sum are kept.
        DIAF = Strings.Right("00" + Strings.Right(Str(DIAX), Len(Str(DIAX)) - 1), 2)
        MESF = Strings.Right("00" + Strings.Right(Str(MESX), Len(Str(MESX)) - 1), 2)
        ANIOF = Strings.Right("00" + Strings.Right(Str(ANIOB + ANIOD), 2), 2)

debe6:
        ' RENCI, the one-character type at 500 of the payroll record, chooses the six fixed legend
        ' lines. For "7", the year is the one before DIA2's: "31/05/24" gives 24 - 1 = 23, printed
        ' after "20".
        If RENCI = "8" Then
            LeyendaS1 = "Como Pago de  Aguinaldo por  el    "
            LeyendaS2 = "presente Ejercicio. En terminos    "
            LeyendaS3 = "del  Articulo   87   de  la Ley    "
            LeyendaS4 = "Federal del Trabajo.No teniendo    "
            LeyendaS5 = "ninguna  reclamacion  Posterior    "
            LeyendaS6 = "por los conceptos indicados.       "
        ElseIf RENCI = "7" Then
            LeyendaS1 = "Como Pago de Utilidades  por el    "
            LeyendaS2 = "Eercicio 20" + Strings.Right(Str(Val(Strings.Right(DIA2, 2)) - 1), 2) + ". Lo  anterior  en    "
            LeyendaS3 = "terminos del Articulo 117 a 131    "
            LeyendaS4 = "de la Ley  Federal  del Trabajo    "
            LeyendaS5 = "No teniendo ninguna reclamacion    "
            LeyendaS6 = "por los conceptos indicados.       "
        ElseIf RENCI = "5" Then
            LeyendaS1 = "Como Pago " + DIASVACS + " dias de Vacaciones    "
            LeyendaS2 = "de " + DIA1 + " A " + DIAF + "/" + MESF + "/" + ANIOF + ".Conforme    "
            LeyendaS3 = "Articulo 76 de la  Ley  Federal    "
            LeyendaS4 = "del Trabajo.No teniendo ninguna    "
            LeyendaS5 = "reclamacion Posterior, por  los    "
            LeyendaS6 = "conceptos indicados.               "
        ElseIf RENCI = "6" Then
            LeyendaS1 = "Como Pago  de  Finiquito por el    "
            LeyendaS2 = "ultimo periodo. En terminos del    "
            LeyendaS3 = "Articulo 53 fracc. I  de la Ley    "
            LeyendaS4 = "Federal del Trabajo.No teniendo    "
            LeyendaS5 = "reclamacion  Posterior, por los    "
            LeyendaS6 = "conceptos indicados.               "
        Else
            LeyendaS1 = "Como Pago de Sueldos , Salarios    "
            LeyendaS2 = "y Percepciones  Extraordinarias    "
            LeyendaS3 = "corespondientes  al periodo que    "
            LeyendaS4 = "se señala. No  teniendo ninguna    "
            LeyendaS5 = "reclamacion posterior, por  los    "
            LeyendaS6 = "conceptos indicados.               "
        End If

        ' The left-hand stub, with a signature line, "RECIBI" and the legend cut to 35 characters,
        ' is drawn only in the FA1A 0 layout, inside frame PAGINA (0, 1 or 2). Its top is offset
        ' by the same spacing as the frames.
        If FA1A = 0 And PAGINA = 0 Then
            POSY = 25 + EOF7 * AXY1
            e.Graphics.DrawRectangle(Pens.Black, DATA01)
            e.Graphics.DrawRectangle(Pens.Black, DATA1)
            e.Graphics.DrawRectangle(Pens.Black, DATA2)
            e.Graphics.DrawRectangle(Pens.Black, DATA3)
            e.Graphics.DrawString(Firma6 + "__________________________", FontX, Brushes.Black, 25, CSng(POSY))
            e.Graphics.DrawString(Firma6 + "         RECIBI           ", FontX, Brushes.Black, 25, CSng(POSY + AXY1 * 1))
            e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS1, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 2))
            e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS2, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 3))
            e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS3, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 4))
            e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS4, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 5))
            e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS5, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 6))
            e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS6, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 7))
        Else
            If FA1A = 0 And PAGINA = 1 Then
                POSY = HZ11 + (AXY1 * ESPACIO - 5) + 25 + EOF7 * AXY1
                e.Graphics.DrawRectangle(Pens.Black, DATA4)
                e.Graphics.DrawRectangle(Pens.Black, DATA5)
                e.Graphics.DrawRectangle(Pens.Black, DATA6)
                e.Graphics.DrawRectangle(Pens.Black, DATA7)
                e.Graphics.DrawString(Firma6 + "__________________________", FontX, Brushes.Black, 25, CSng(POSY))
                e.Graphics.DrawString(Firma6 + "         RECIBI           ", FontX, Brushes.Black, 25, CSng(POSY + AXY1 * 1))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS1, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 2))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS2, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 3))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS3, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 4))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS4, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 5))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS5, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 6))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS6, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 7))
            End If
            If FA1A = 0 And PAGINA = 2 Then
                POSY = HZ11 + HZ11 + (AXY1 * ESPACIO - 5) * 2 + 25 + EOF7 * AXY1
                e.Graphics.DrawRectangle(Pens.Black, DATA10)
                e.Graphics.DrawRectangle(Pens.Black, DATA11)
                e.Graphics.DrawRectangle(Pens.Black, DATA12)
                e.Graphics.DrawRectangle(Pens.Black, DATA13)
                e.Graphics.DrawString(Firma6 + "__________________________", FontX, Brushes.Black, 25, CSng(POSY))
                e.Graphics.DrawString(Firma6 + "         RECIBI           ", FontX, Brushes.Black, 25, CSng(POSY + AXY1 * 1))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS1, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 2))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS2, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 3))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS3, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 4))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS4, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 5))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS5, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 6))
                e.Graphics.DrawString(Firma6 + Strings.Left(LeyendaS6, 35), FontN, Brushes.Black, 25, CSng(POSY + AXY1 * 7))
            End If
        End If
        ' In the FA1A 1 layout only the frames of the first or second receipt are drawn, with no
        ' stub text.
        If FA1A = 1 And PAGINA = 0 Then
            e.Graphics.DrawRectangle(Pens.Black, DATA12N)
            e.Graphics.DrawRectangle(Pens.Black, DATA13N)
            e.Graphics.DrawRectangle(Pens.Black, DATA14N)
            e.Graphics.DrawRectangle(Pens.Black, DATA15N)
        End If
        If FA1A = 1 And PAGINA = 1 Then
            e.Graphics.DrawRectangle(Pens.Black, DATA12NN)
            e.Graphics.DrawRectangle(Pens.Black, DATA13NN)
            e.Graphics.DrawRectangle(Pens.Black, DATA14NN)
            e.Graphics.DrawRectangle(Pens.Black, DATA15NN)
        End If
        ' Heading lines are drawn and also written to channel 7 as REC1 to REC4, the fourth being
        ' a 92-dash rule. The text copy has no Firma6 prefix.
        A2 += THG2
        e.Graphics.DrawString(Firma6 + NOMCIA + "   " + RFCCIA + " " + VALORFIJO + " " + LUGAR, FontX, Brushes.Black, SangreAX, A2)
        A2 += THG2
        e.Graphics.DrawString(Firma6 + DEPTO + "COMPROBANTE DE PERCEPCIONES DEL " + DIA1 + " AL " + DIA2, FontX, Brushes.Black, SangreAX, A2)
        A2 += THG2
        e.Graphics.DrawString(Firma6 + " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRABAJADOS          .", FontZ, Brushes.Black, SangreAX, A2)
        REC1 = NOMCIA + RFCCIA + " " + VALORFIJO + " " + LUGAR
        REC2 = DEPTO + "COMPROBANTE DE PERCEPCIONES DEL " + DIA1 + " AL " + DIA2
        REC3 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRABAJADOS"
        REC4 = New String("-"c, 92)
        PrintLine(7, REC1)
        PrintLine(7, REC2)
        PrintLine(7, REC3)
        PrintLine(7, REC4)
        GoTo debe10

ausaa:
        ' The end of the payroll file sets CONTEO 1, and through ausaaxxx and debe11 that reaches
        ' debe1000, which closes the files without setting HasMorePages.
        If RC1 > LOF(1) / 600 Then
            CONTEO = 1
            GoTo ausaaxxx
        End If
        ' Record numbers are 1-based. The whole 600-character record stays in DATOSNOMI while the
        ' receipt is built.
        FileGet(1, DATOSNOMI, RC1, True)
        Fecha2 = 1
        ' With a department filter, a record is kept only if both its department code (191) and
        ' branch code (489) match. Likewise, an NM key must equal the first four characters. A
        ' rejected record goes to ausaaxx for the next one.
        If USERNOM = "" Or USERNOM = "00" Then
        Else
            If Mid(DATOSNOMI, 191, 2) = USERNOM And Mid(DATOSNOMI, 489, 2) = SUCURSALACTUAL Then GoTo ausaa1
            GoTo ausaaxx
        End If
        If NM = "" Then
        Else
            If Strings.Left(DATOSNOMI, 4) = NM Then GoTo ausaa1
            GoTo ausaaxx
        End If
ausaa1:
        ' cta1 is 0 until the first receipt of the page is finished. After that, each match first
        ' passes ausaaxxx to advance W1 and comes back to ausaa2 through CONTEO 2, with MiFecha1 =
        ' 1 forcing the master lookup at ausaxa.
        If cta1 = 0 Then
        Else
            MiFecha1 = 1
            CONTEO = 2
            GoTo ausaaxxx
        End If
ausaa2:
        NUMCAP = 1

        ' Amount fields of 11 characters are used as is, while 8-character ones get PPP (three
        ' spaces) in front. Every listed amount is therefore 11 wide, matching the 19 + 11 split
        ' used when the lists are printed.
        SALMI = Mid(DATOSNOMI, 197, 8)
        SALMIMAX = Mid(DATOSNOMI, 205, 8)

        NUMEROT = Mid(DATOSNOMI, 1, 4)
        PRIMADOM = Mid(DATOSNOMI, 18, 8)
        PRIMDVAC = Mid(DATOSNOMI, 26, 8)
        DISEOLA = Mid(DATOSNOMI, 481, 8)

        NUMEROA = Mid(DATOSNOMI, 36, 11)
        NUMEROE = Mid(DATOSNOMI, 48, 11)
        NUMEROI = Mid(DATOSNOMI, 60, 11)
        PTUPROV = Mid(DATOSNOMI, 489, 2)

        AGUI5 = PPP + Mid(DATOSNOMI, 491, 8)

        NUMEROM = Mid(DATOSNOMI, 12, 6)
        RENCI = Mid(DATOSNOMI, 500, 1)

        DAVAT4 = Mid(DATOSNOMI, 425, 6)

        IMSS2 = Mid(DATOSNOMI, 72, 11)
        INDEM1 = Mid(DATOSNOMI, 156, 11)
        AJUSTESUBSID4 = Mid(DATOSNOMI, 108, 11)

        AJUSTESUBSID2 = Mid(DATOSNOMI, 84, 11)

        AJUSTESUBSID1 = Mid(DATOSNOMI, 96, 11)

        AGUI4 = PPP + Mid(DATOSNOMI, 501, 8)
        VACAS4 = PPP + Mid(DATOSNOMI, 509, 8)
        VACAS3 = PPP + Mid(DATOSNOMI, 517, 8)
        INES1 = PPP + Mid(DATOSNOMI, 525, 8)
        INEM1 = PPP + Mid(DATOSNOMI, 533, 8)
        INCAP = PPP + Mid(DATOSNOMI, 541, 8)

        MAX62 = Mid(DATOSNOMI, 222, 11)
        MAX59 = Mid(DATOSNOMI, 234, 11)
        MAX3 = Mid(DATOSNOMI, 246, 11)
        REC = Mid(DATOSNOMI, 438, 11)
        VACATIEM = Mid(DATOSNOMI, 258, 11)

        VT2 = Mid(DATOSNOMI, 270, 11)

        DAVAT3 = PPP + Mid(DATOSNOMI, 281, 8)
        DAVAT28 = PPP + "     .00"

        MAX57 = Mid(DATOSNOMI, 180, 11)
        VEMIAX = PPP + Mid(DATOSNOMI, 289, 8)
        VEMIAX1 = PPP + Mid(DATOSNOMI, 345, 8)
        VEMIAX2 = PPP + Mid(DATOSNOMI, 353, 8)
        VEMIAX3 = PPP + Mid(DATOSNOMI, 361, 8)
        SUELDOS = PPP + Mid(DATOSNOMI, 449, 8)
        FONO13 = Mid(DATOSNOMI, 84, 11)
        PRIMAVT = Mid(DATOSNOMI, 270, 11)

        ' Unless INCDESP holds "S", the amount at 84 is not listed as an earning (both copies
        ' forced to 0.00). It is kept in DEPO2 instead and appears in the electronic voucher line
        ' of the footer.
        If MAX102 <> "S" Then
            AJUSTESUBSID2 = "       0.00"
            FONO13 = "       0.00"
            DEPO2 = Mid(DATOSNOMI, 84, 11)
        End If
        SUELDO4 = PPP + Mid(DATOSNOMI, 417, 8)

        SUELDO3 = PPP + Mid(DATOSNOMI, 337, 8)

        DAVAT1 = Mid(DATOSNOMI, 120, 11)
        DAVAT2 = Mid(DATOSNOMI, 144, 11)

        SUELDO1 = PPP + Mid(DATOSNOMI, 409, 8)
        SUELDO2 = PPP + Mid(DATOSNOMI, 457, 8)
        DEDUC1AX = PPP + Mid(DATOSNOMI, 465, 8)
        DAVAT5 = Mid(DATOSNOMI, 131, 12)
        DAVAT7 = Mid(DATOSNOMI, 168, 11)
        PTUP2 = Mid(DATOSNOMI, 191, 2)

        DIA5 = Mid(DATOSNOMI, 297, 8)
        DIA6 = Mid(DATOSNOMI, 305, 8)

        DIA3 = Mid(DATOSNOMI, 213, 8)

        ' MiNetoX = NUMEROE / DIA3 when both are positive, and 0 otherwise, which avoids dividing
        ' by zero. The sum with PRIMADOM goes to NUMEROS2 with width 8, and X is taken back as the
        ' text. For example, 1200 / 200 = 6 turns PRIMADOM 4 into 10.
        If Val(NUMEROE) > 0 And Val(DIA3) > 0 Then
            MiNetoX = Val(NUMEROE) / Val(DIA3)
        Else
            MiNetoX = 0
        End If

        GG1 = Val(PRIMADOM) + MiNetoX
        X1 = 8
        NUMEROS2(X, GG1, X1)
        PRIMADOM = X

        ' DIA1 and DIA2 are the period bounds as DDMMYY. NUMEROM holds the same 12-17 field
        ' unformatted, to serve as the upper bound of the savings window.
        DIA1 = Mid(DATOSNOMI, 6, 6)
        DIA2 = Mid(DATOSNOMI, 12, 6)
        DIA42 = DIA1
        DIA22 = DIA2

        DAVAT6 = Mid(DATOSNOMI, 374, 11)

        DAVAT66 = Mid(DATOSNOMI, 386, 11)
        GODO5 = Mid(DATOSNOMI, 398, 11)
        ' The master lookup runs for the first receipt of a page and for each later one flagged by
        ' MiFecha1. Otherwise the heading and employee lines are skipped and printing starts at
        ' the earnings and deductions block.
        If cta1 = 0 Or MiFecha1 = 1 Then GoTo ausaxa
ausaa3:
        QUINCENA0 = 0
        GoTo debe13
ausaa4:
        ' ausaa4 is reached after a receipt has been fully printed. CUENTAREC counts receipts on
        ' this page.
        FECHAPA = Mid(DATOSNOMI, 1, 4)
        cta1 = 1
        LEN1 = 1
        PROVI = 0
        CUENTAREC += 1
        ' With an NM key, or when RC7 is 1, the scan continues on the same page. Otherwise the
        ' page ends after the second receipt (FA1A 1 or 3) or the third (any other value), or when
        ' the last record has been reached.
        If NM <> "" Then
        Else
            If RC7 = 1 Then GoTo ausaaxx
            If Val(FA1A) = 1 Or Val(FA1A) = 3 Then
                If CUENTAREC = 2 OrElse RC1 > LOF(1) / 600 Then
                    GoTo debe9000
                Else
                    GoTo ausaaxx
                End If
            ElseIf CUENTAREC = 3 OrElse RC1 > LOF(1) / 600 Then
                GoTo debe9000
            End If
        End If
ausaaxx:
        ' The progress bar shows the record number just handled before RC1 moves on.
        ProgressBar1.Value = RC1
        RC1 += 1
        GoTo ausaa
ausaxa:
        ' The scan resumes after the previous match; NOMAS and MSTNOM must share key order.
        ' Once the scan reaches the end, the heading and employee lines are skipped for this
        ' receipt, its overtime is all double, and the scan restarts at 1.
        If RWT > LOF(2) / 600 Then
            MiFecha1 = 0
            RWT = 1 : FONO5 = MAX57 : QUINCENA4 = ""
            GoTo ausaa3
        End If
        ' Records are matched on the four-character key at the start of both files. A miss steps
        ' RWT through ausaxx and loops back here.
        FileGet(2, DATOSNOMI2, RWT, True)
        If Strings.Left(DATOSNOMI2, 4) = Strings.Left(DATOSNOMI, 4) Then GoTo debe1
        GoTo ausaxx
debe10:
        ' The printed name joins 22 characters at 6 and 15 at 127. Every "$" in it is replaced by
        ' a blank, through Mid assignment in place.
        PROVI5 = Mid(DATOSNOMI2, 6, 22) + Mid(DATOSNOMI2, 127, 15)
        Dim result2z As Double = Len(PROVI5)
        For ResultX As Double = 1 To result2z
            If Mid(PROVI5, ResultX, 1) = "$" Then
                Mid(PROVI5, ResultX, 1) = " "
            End If
        Next
        CALLE = PROVI5
        ' RFC joins 10 characters at 28 with 3 at 124. The drawn line regroups it as 4 + 6 + 3,
        ' which keeps the same characters in the same order.
        RFC = Mid(DATOSNOMI2, 28, 10) + Mid(DATOSNOMI2, 124, 3)
        CURP = Mid(DATOSNOMI2, 38, 11)
        NSS = Mid(DATOSNOMI2, 50, 11)
        PROFE = Mid(DATOSNOMI2, 93, 18)
        PUES1 = Mid(DATOSNOMI2, 161, 20)
        FINI = Mid(DATOSNOMI2, 73, 6)
        FINI1 = FINI
        ' The working hours come from HH at 157 and MM at 159. For example, "0730" gives 7 + 30 /
        ' 60 = 7.5, and anything above 8 is treated as 8.
        Xxx5 = Val(Mid(DATOSNOMI2, 157, 2))
        YyY5 = Val(Mid(DATOSNOMI2, 159, 2))
        CLAVERX = Xxx5 + YyY5 / 60
        If CLAVERX > 8 Then
            CLAVERX = 8
        End If
        'HORAS EXTRAS DOBLES
        If Val(DISEOLA) > 0 And CLAVERX > 0 Then
            GG1 = Val(PRIMDVAC) * (Val(DIA5) / CLAVERX) * 2
            X1 = 11
            NUMEROS(X, GG1, X1)
            FONO5 = X
        Else
            GG1 = Val(MAX57)
            X1 = 11
            NUMEROS(X, GG1, X1)
            FONO5 = X
        End If
        'HORAS EXTRAS TRIPLES
        GG1 = Val(MAX57) - Val(FONO5)
        X1 = 11
        NUMEROS(X, GG1, X1)
        QUINCENA4 = X
        ' Only the displayed copy of FINI is reformatted. FINI1 keeps the DDMMYY form that the
        ' savings window in busca1 reorders.
        FINI = Strings.Left(FINI, 2) + "/" + Mid(FINI, 3, 2) + "/" + Strings.Right(FINI, 2)

        GG1 = Val(PRIMDVAC)
        hz2 = 8
        NUMEROS(X, GG1, hz2)
        AGUI12 = X

        GG1 = Val(DISEOLA)
        hz2 = 8
        NUMEROS(X, GG1, hz2)
        FONO = X

        A2 += THG2
        e.Graphics.DrawString(Firma6 + Mid(DATOSNOMI2, 1, 4) + " " + CALLE + " " + PUES1 + DIA5, FontX, Brushes.Black, SangreAX, A2)
        A2 += THG2
        e.Graphics.DrawString(Firma6 + FINI + " " + PROFE + " " + Strings.Left(RFC, 4) + Mid(RFC, 5, 6) + Mid(RFC, 11, 3) + " " + CURP + " " + DIA6 + "    " + PRIMADOM, FontX, Brushes.Black, SangreAX, A2)
        REC1 = Mid(DATOSNOMI2, 1, 4) + " " + CALLE + " " + PUES1 + DIA5
        REC2 = FINI + " " + PROFE + " " + Strings.Left(RFC, 4) + Mid(RFC, 5, 6) + Mid(RFC, 11, 3) + " " + CURP + " " + DIA6 + "    " + PRIMADOM
        PrintLine(7, REC1)
        PrintLine(7, REC2)
        MiFecha1 = 0
        GoTo ausaa3
ausaxx:
        RWT = RWT + 1
        GoTo ausaxa
ausaaxxx:
        ' W1 advances 27 per receipt for FA1A 1/3 and 18 otherwise. It wraps to 1 once it passes
        ' 53, which happens on the third increment (1 + 18 * 3 = 55) or the second (1 + 27 * 2 =
        ' 55). debe28 reads W1 >= 27 to skip spacing.
        If Val(FA1A) = 1 Or Val(FA1A) = 3 Then
            W1 += 27
        Else
            W1 += 18
        End If
        If Val(FA1A) = 1 Or Val(FA1A) = 3 Then
        Else
            If W1 > 53 Then
                W1 = 1
                GoTo debe11
            End If
        End If
        If W1 > 53 Then
            W1 = 1
        End If
debe11:
        ' CONTEO 1 means the file has ended and 2 means a matched record still needs parsing. Any
        ' other value falls into the department scan.
        If CONTEO = 1 Then
            GoTo debe1000
        End If
        If CONTEO = 2 Then
            GoTo ausaa2
        End If
debe12:
        While True
            ' Linear scan of the department file from record 1. When no code matches, PROVI2
            ' stays empty.
            If AUX1 > LOF(3) / 150 Or AUX1 < 1 Then
                GoTo debe2
            End If
            FileGet(3, DATOSNOMI1, AUX1, True)
            ' The department code is compared as two characters at 4 of each 150-byte record. The
            ' name is the 40 characters at 12.
            If Mid(DATOSNOMI1, 4, 2) = PTUP2 Then
                PROVI2 = Mid(DATOSNOMI1, 12, 40)
            Else
                GoTo debe100
            End If
            GoTo debe2
debe100:
            AUX1 += 1
        End While
debe13:
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ", FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")
        ' Sueldo is shown net of SUELDO2, which gets its own "Septimo Dia" line. The IMSS
        ' deduction shown combines DAVAT2 and VEMIAX3.
        GG1 = Val(DAVAT1) - Val(SUELDO2)
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        SUELDOX = X
        GG1 = Val(DAVAT2) + Val(VEMIAX3)
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        IMSSX = X
        ' An amount is listed only when Val of it is positive. RXZ1 and RXZ2 are the next free
        ' 1-based slots, so they end one above the line count, and slot 0 is never filled.
        If Val(SUELDOX) > 0 Then
            TODOS1(RXZ1) = "Sueldo             " + SUELDOX
            RXZ1 = RXZ1 + 1
        End If
        If Val(SUELDO2) > 0 Then
            TODOS1(RXZ1) = "Septimo Dia        " + SUELDO2
            RXZ1 = RXZ1 + 1
        End If
        If Val(FONO5) > 0 Then
            TODOS1(RXZ1) = "Horas Extras Dobles" + FONO5
            RXZ1 = RXZ1 + 1
        End If
        If Val(QUINCENA4) > 0 Then
            TODOS1(RXZ1) = "Horas Extras Triple" + QUINCENA4
            RXZ1 = RXZ1 + 1
        End If
        If Val(MAX62) > 0 Then
            TODOS1(RXZ1) = PERCER + MAX62
            RXZ1 = RXZ1 + 1
        End If
        If Val(MAX59) > 0 Then
            TODOS1(RXZ1) = PERCEE + MAX59
            RXZ1 = RXZ1 + 1
        End If
        If Val(NUMEROA) > 0 Then
            TODOS1(RXZ1) = PERCET + NUMEROA
            RXZ1 = RXZ1 + 1
        End If
        If Val(MAX3) > 0 Then
            TODOS1(RXZ1) = PERCES + MAX3
            RXZ1 = RXZ1 + 1
        End If
        If Val(REC) > 0 Then
            TODOS1(RXZ1) = PERCEU + REC
            RXZ1 = RXZ1 + 1
        End If
        If Val(AGUI4) > 0 Then
            TODOS1(RXZ1) = "ISR A FAVOR ANUAL  " + AGUI4
            RXZ1 = RXZ1 + 1
        End If
        If Val(VACAS4) > 0 Then
            TODOS1(RXZ1) = "ISR AJUSTADO SUBSID" + VACAS4
            RXZ1 = RXZ1 + 1
        End If
        If Val(VACAS3) > 0 Then
            TODOS1(RXZ1) = "SUBSIDI PAG. ERROR " + VACAS3
            RXZ1 = RXZ1 + 1
        End If
        If Val(VACATIEM) > 0 Then
            TODOS1(RXZ1) = "PTU                " + VACATIEM
            RXZ1 = RXZ1 + 1
        End If
        If Val(NUMEROI) > 0 Then
            TODOS1(RXZ1) = "Aguinaldo          " + NUMEROI
            RXZ1 = RXZ1 + 1
        End If

        ' The vacation line excludes DEDUC1AX, which is listed separately as "Septimo Dia Vac.".
        ' Both are still covered by the single NUMEROE term in the totals.
        GG1 = Val(NUMEROE) - Val(DEDUC1AX)
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        VACACIONX = X
        If Val(VACACIONX) > 0 Then
            TODOS1(RXZ1) = "Vacaciones         " + VACACIONX
            RXZ1 = RXZ1 + 1
        End If
        If Val(DEDUC1AX) > 0 Then
            TODOS1(RXZ1) = "Septimo Dia Vac.   " + DEDUC1AX
            RXZ1 = RXZ1 + 1
        End If
        If Val(AJUSTESUBSID1) > 0 Then
            TODOS1(RXZ1) = "Prima Vacacional   " + AJUSTESUBSID1
            RXZ1 = RXZ1 + 1
        End If
        If Val(IMSS2) > 0 Then
            TODOS1(RXZ1) = "Prima Dominical    " + IMSS2
            RXZ1 = RXZ1 + 1
        End If
        If Val(AJUSTESUBSID2) > 0 Then
            TODOS1(RXZ1) = PERCEQ + AJUSTESUBSID2
            RXZ1 = RXZ1 + 1
        End If
        If Val(PRIMAVT) > 0 Then
            TODOS1(RXZ1) = "Subsidio P/ Empleo " + PRIMAVT
            RXZ1 = RXZ1 + 1
        End If
        If Val(DAVAT6) > 0 Then
            TODOS1(RXZ1) = "Indem 90 Dias      " + DAVAT6
            RXZ1 = RXZ1 + 1
        End If
        If Val(DAVAT66) > 0 Then
            TODOS1(RXZ1) = "Indem 20 Dias      " + DAVAT66
            RXZ1 = RXZ1 + 1
        End If
        If Val(GODO5) > 0 Then
            TODOS1(RXZ1) = "Prima Antiguedad   " + GODO5
            RXZ1 = RXZ1 + 1
        End If
        ' DAVAT5 is a 12-character signed amount. A leading "-" makes the other 11 characters a
        ' subsidy earning (FONO1A) with FON1 zero; otherwise they are the ISR deduction (FON1)
        ' with FONO1A zero. Both enter the totals, so only one side carries the amount.
        If Strings.Left(DAVAT5, 1) = "-" Then
            FONO1A = Strings.Right(DAVAT5, 11)
            FON1 = "      0.0"
        Else
            FON1 = Strings.Right(DAVAT5, 11)
            FONO1A = "        .00"
            GoTo debe14
        End If
        TODOS1(RXZ1) = "Subsidio P/ Empleo " + FONO1A
        RXZ1 = RXZ1 + 1
debe14:
        'deducciones
        If Strings.Left(DAVAT5, 1) = "-" Then
        Else
            If Val(Strings.Right(DAVAT5, 11)) > 0 Then
                TODOS2(RXZ2) = "ISR                " + Strings.Right(DAVAT5, 11)
                RXZ2 = RXZ2 + 1
            End If
        End If
        If Val(DAVAT2) + Val(VEMIAX3) > 0 Then
            TODOS2(RXZ2) = "IMSS               " + IMSSX
            RXZ2 = RXZ2 + 1
        End If
        If Val(SUELDOS) > 0 Then
            TODOS2(RXZ2) = DEDUCU + SUELDOS
            RXZ2 = RXZ2 + 1
        End If
        If Val(INES1) > 0 Then
            TODOS2(RXZ2) = "ISR A PAGAR ANUAL  " + INES1
            RXZ2 = RXZ2 + 1
        End If
        If Val(INEM1) > 0 Then
            TODOS2(RXZ2) = "AJUSTE AL SUBSIDIO " + INEM1
            RXZ2 = RXZ2 + 1
        End If
        If Val(INCAP) > 0 Then
            TODOS2(RXZ2) = "AJUSTE EN SUB.PAGAD" + INCAP
            RXZ2 = RXZ2 + 1
        End If
        If Val(DAVAT7) > 0 Then
            TODOS2(RXZ2) = "INFONAVIT          " + DAVAT7
            RXZ2 = RXZ2 + 1
        End If
        If Val(AJUSTESUBSID4) > 0 Then
            TODOS2(RXZ2) = "FONACOT 1          " + AJUSTESUBSID4
            RXZ2 = RXZ2 + 1
        End If
        If Val(SUELDO1) > 0 Then
            TODOS2(RXZ2) = DEDUCQ + SUELDO1
            RXZ2 = RXZ2 + 1
        End If
        If Val(INDEM1) > 0 Then
            TODOS2(RXZ2) = DEDUXR + INDEM1
            RXZ2 = RXZ2 + 1
        End If
        If Val(DAVAT3) > 0 Then
            TODOS2(RXZ2) = DEDUCE + DAVAT3
            RXZ2 = RXZ2 + 1
        End If
        If Val(VEMIAX) > 0 Then
            TODOS2(RXZ2) = DEDUCT + VEMIAX
            RXZ2 = RXZ2 + 1
        End If
        ' The labels for SUELDO4 and SUELDO3 depend on the FALTAS and FALTAS1 codes read at the
        ' top.
        If CAPTURANOMINA = 0 Or CAPTURANOMINA = 3 Then
            ETI9 = "Pension Alimenticia"
        Else
            ETI9 = "Fondo de Ahorro    "
        End If
        If Val(SUELDO4) > 0 Then
            TODOS2(RXZ2) = ETI9 + SUELDO4
            RXZ2 = RXZ2 + 1
        End If
        If CAPTURANOMINAX = 0 Or CAPTURANOMINAX = 3 Then
            EMI9 = "Pension Alimenticia"
        Else
            EMI9 = "Fondo de Ahorro    "
        End If
        If Val(SUELDO3) > 0 Then
            TODOS2(RXZ2) = EMI9 + SUELDO3
            RXZ2 = RXZ2 + 1
        End If
        If Val(VEMIAX2) > 0 Then
            TODOS2(RXZ2) = DEDUCS + VEMIAX2
            RXZ2 = RXZ2 + 1
        End If
        If Val(VEMIAX1) > 0 Then
            TODOS2(RXZ2) = DEDUCC + VEMIAX1
            RXZ2 = RXZ2 + 1
        End If
        ' The longer list decides which loop prints the rows, side by side, with a blank half
        ' where one list has run out. For example, 3 earnings (RXZ1 4) and 5 deductions (RXZ2 6)
        ' go to debe16, which prints rows 1 to 5 and leaves the earnings side of rows 4 and 5
        ' blank. Equal counts also go to debe16.
        If RXZ1 > RXZ2 Then
        Else
            GoTo debe16
        End If
        For X1 = 1 To 24
            If X1 = RXZ1 Then
                Exit For
            End If
            REC1 = Space(30) + Mid(TODOS1(X1), 1, 19) + Mid(TODOS1(X1), 20, 11)
            If X1 >= RXZ2 Then
                REC2 = " "
            Else
                REC2 = Space(1) + Mid(TODOS2(X1), 1, 19) + Mid(TODOS2(X1), 20, 11)
            End If
            A2 += THG2
            e.Graphics.DrawString(Firma6 + REC1 + REC2, FontX, Brushes.Black, SangreAX, A2)
            PrintLine(7, REC1 + REC2)
        Next
debe15:
        If Val(FA1A) = 1 Or Val(FA1A) = 3 Then GoTo debe17
        ' The three-per-page body is padded with blank lines from the next row up to EOF7. For
        ' example, after 5 rows X1 is 6 and EOF7 10 adds 5 lines, so every receipt keeps the
        ' height its frame assumes.
        BLANCOS = EOF7
        For Y2 = X1 To BLANCOS
            A2 += THG2
            e.Graphics.DrawString(Firma6 + " ", FontX, Brushes.Black, SangreAX, A2)
            REC1 = " "
            PrintLine(7, REC1)
        Next
        GoTo debe17
debe16:
        For X1 = 1 To 24
            If X1 = RXZ2 Then GoTo debe15
            If X1 >= RXZ1 Then
                REC1 = Space(30) + Space(30)
            Else
                REC1 = Space(30) + Mid(TODOS1(X1), 1, 19) + Mid(TODOS1(X1), 20, 11)
            End If
            A2 += THG2
            e.Graphics.DrawString(Firma6 + REC1 + Space(1) + Mid(TODOS2(X1), 1, 19) + Mid(TODOS2(X1), 20, 11), FontX, Brushes.Black, SangreAX, A2)
            REC2 = Space(1) + Mid(TODOS2(X1), 1, 19) + Mid(TODOS2(X1), 20, 11)
            PrintLine(7, REC1 + REC2)
        Next
debe17:
        If Val(FA1A) = 1 Or Val(FA1A) = 3 Then
            ' The FA1A 1/3 body is padded the same way, up to MetAreas.
            For Y2 = X1 To MetAreas
                A2 += THG2
                e.Graphics.DrawString(Firma6 + " ", FontX, Brushes.Black, SangreAX, A2)
                PrintLine(7, " ")
            Next
        End If
        REC1 = Space(50) + "-----------" + Space(3) + "                 -----------"
        PrintLine(7, REC1)
        ' TOTALPERC takes MAX57 and NUMEROE whole, while the list splits them into double/triple
        ' and vacation/seventh-day lines. The deduction sum in NETO uses the same terms as
        ' TOTALDE, so NETO equals TOTALPE minus TOTALDE.
        TOTALPERC = Val(MAX57) + Val(MAX62) + Val(MAX59) + Val(NUMEROA) + Val(MAX3) + Val(REC) + Val(VACATIEM) + Val(NUMEROI) + Val(NUMEROE) + Val(AJUSTESUBSID1) + Val(IMSS2) + Val(AGUI4) + Val(VACAS4) + Val(VACAS3) + Val(AJUSTESUBSID2) + Val(PRIMAVT) + Val(DAVAT6) + Val(DAVAT66) + Val(GODO5)
        NETO = Val(DAVAT1) + TOTALPERC + Val(FONO1A) - (Val(DAVAT2) + Val(INDEM1) + Val(VEMIAX1) + Val(VEMIAX2) + Val(VEMIAX3) + Val(SUELDOS) + Val(INES1) + Val(INEM1) + Val(INCAP) + Val(SUELDO4) + Val(SUELDO3) + Val(DAVAT3) + Val(VEMIAX) + Val(DAVAT7) + Val(AJUSTESUBSID4) + Val(SUELDO1) + Val(FON1))
        GG1 = Val(DAVAT1) + TOTALPERC + Val(FONO1A)
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        TOTALPE = X
        GG1 = Val(DAVAT2) + Val(FON1) + Val(INDEM1) + Val(VEMIAX1) + Val(VEMIAX2) + Val(VEMIAX3) + Val(SUELDOS) + Val(INES1) + Val(INEM1) + Val(INCAP) + Val(SUELDO4) + Val(SUELDO3) + Val(DAVAT3) + Val(VEMIAX) + Val(DAVAT7) + Val(AJUSTESUBSID4) + Val(SUELDO1)
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        TOTALDE = X
        GG1 = NETO
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        NETOX = X
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(30) + "                   " + TOTALPE + Space(3) + "                 " + TOTALDE, FontX, Brushes.Black, SangreAX, A2)
        REC1 = Space(30) + "                    " + TOTALPE + Space(3) + "                 " + TOTALDE
        PrintLine(7, REC1)
        REC1 = "                          " + Space(37) + "                  -----------"
        PrintLine(7, REC1)
        ' FA1A 1 or 3 uses the long footer with the "Recibi de" block and a signature line. Any
        ' other value takes the compact footer at debe22.
        If Val(FA1A) = 1 Or Val(FA1A) = 3 Then
        Else
            GoTo debe22
        End If
        A2 += THG2
        e.Graphics.DrawString(Firma6 + "Subsidio P/ Empleo calculado        = " + AGUI5 + Space(13) + "NETO A PAGAR     $" + NETOX, FontX, Brushes.Black, SangreAX, A2)
        REC1 = "Subsidio P/ Empleo calculado         = "
        REC2 = AGUI5
        REC3 = Space(13) + "NETO A PAGAR     $" + NETOX
        PrintLine(7, REC1 + REC2 + REC3)
        ' If the first savings code applies, the code searches the history for it. If only the
        ' second applies, it goes to debe19. With neither, it prints the voucher line or a blank
        ' line and continues to debe21.
        If (CAPTURANOMINA = 1 Or CAPTURANOMINA = 2) And Val(SUELDO4) > 0 Then
        Else
            If (CAPTURANOMINAX = 1 Or CAPTURANOMINAX = 2) And Val(SUELDO3) > 0 Then GoTo debe19
            If Val(DEPO2) > 0 Then
                A2 += THG2
                e.Graphics.DrawString(Firma6 + "RECIBI VALE ELECTRON. POR $ " + DEPO2, FontX, Brushes.Black, SangreAX, A2)
            Else
                A2 += THG2
                e.Graphics.DrawString(Firma6 + Space(62) + "                   ", FontX, Brushes.Black, SangreAX, A2)
            End If
            PrintLine(7, Space(62) + "                   ===========")
            GoTo debe21
        End If
        ' Each call into busca1 sets the accumulator to zero, CLAVEBUS to the employee key, and
        ' RETORNO to the number of the block to return to.
        AHORRO1 = 0
        CLAVEBUS = Strings.Left(DATOSNOMI2, 4)
        RETORNO = 1
        GoTo busca1
debe18:
        ' The accumulated figure is twice the history total plus this period's amount. For
        ' example, 2 * (500 + 100) = 1200.
        GG1 = AHORRO1 * 2 + Val(SUELDO4) * 2
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        ACUMULA1 = X
        A2 += THG2
        e.Graphics.DrawString(Firma6 + "                          Ahorro Patron " + SUELDO4 + " Ahorro Acumulado " + ACUMULA1, FontX, Brushes.Black, SangreAX, A2)
        REC1 = "                          Ahorro Patron " + SUELDO4 + " Ahorro Acumulado " + ACUMULA1 + "==========="
        PrintLine(7, REC1)
debe19:
        ' debe19 does the same for the second savings code with SUELDO3, AHORRO2 and RETORNO 4.
        If (CAPTURANOMINAX = 1 Or CAPTURANOMINAX = 2) And Val(SUELDO3) > 0 Then
        Else
            GoTo debe21
        End If
        AHORRO2 = 0
        CLAVEBUS = Strings.Left(DATOSNOMI2, 4)
        RETORNO = 4
        GoTo busca1
debe20:
        GG1 = AHORRO2 * 2 + Val(SUELDO3) * 2
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        ACUMULA2 = X
        A2 += THG2
        e.Graphics.DrawString(Firma6 + "                          Ahorro Patron " + SUELDO3 + " Ahorro Acumulado " + ACUMULA2, FontX, Brushes.Black, SangreAX, A2)
        REC1 = "                          Ahorro Patron " + SUELDO3 + " Ahorro Acumulado " + ACUMULA2 + "==========="
        PrintLine(7, REC1)
debe21:
        ' The closing block prints the legends cut to 32 characters, two per line, followed by a
        ' signature line. The text copy uses dashes where the page draws underscores.
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(18) + "Recibi de " + NOMCIA, FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, Space(18) + "Recibi de " + NOMCIA)
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(18) + Strings.Left(LeyendaS1, 32) + Strings.Left(LeyendaS2, 32), FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, Space(18) + Strings.Left(LeyendaS1, 32) + Strings.Left(LeyendaS2, 32))
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(18) + Strings.Left(LeyendaS3, 32) + Strings.Left(LeyendaS4, 32), FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, Space(18) + Strings.Left(LeyendaS3, 32) + Strings.Left(LeyendaS4, 32))
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(18) + Strings.Left(LeyendaS5, 32) + Strings.Left(LeyendaS6, 32), FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, Space(18) + Strings.Left(LeyendaS5, 32) + Strings.Left(LeyendaS6, 32))
        A2 += THG2
        e.Graphics.DrawString(Firma6 + " ", FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, " ")
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(38) + "_________________________", FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, Space(38) + "-------------------------")
        A2 += THG2
        e.Graphics.DrawString(Firma6 + Space(38) + "  RECIBI DE CONFORMIDAD. ", FontX, Brushes.Black, SangreAX, A2)
        PrintLine(7, Space(38) + "  RECIBI DE CONFORMIDAD. ")
        ' PAGINA counts receipts on the page and chooses the frame of the next one.
        PAGINA += 1
        GoTo debe28
debe22:
        ' The compact footer has one line for the calculated subsidy, using only its last 8
        ' characters, and the net pay.
        A2 += THG2
        e.Graphics.DrawString(Firma6 + "                              Sub p/ Empleo calculado =" + Strings.Right(AGUI5, 8) + "   NETO A PAGAR $" + NETOX, FontX, Brushes.Black, SangreAX, A2)
        REC1 = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(AGUI5, 8) + "   NETO A PAGAR $" + NETOX
        PrintLine(7, REC1)
        If (CAPTURANOMINA = 1 Or CAPTURANOMINA = 2) And Val(SUELDO4) > 0 Then
        Else
            GoTo debe24
        End If
        ' RETORNO 2 and 3 make busca1 return to the compact footer's own savings blocks, debe23
        ' and debe25.
        AHORRO1 = 0
        CLAVEBUS = Strings.Left(DATOSNOMI2, 4)
        RETORNO = 2
        GoTo busca1
debe23:
        GG1 = AHORRO1 * 2 + Val(SUELDO4) * 2
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        ACUMULA1 = X
debe24:
        If (CAPTURANOMINAX = 1 Or CAPTURANOMINAX = 2) And Val(SUELDO3) > 0 Then
        Else
            GoTo debe26
        End If
        AHORRO2 = 0
        CLAVEBUS = Strings.Left(DATOSNOMI2, 4)
        RETORNO = 3
        GoTo busca1
debe25:
        GG1 = AHORRO2 * 2 + Val(SUELDO3) * 2
        hz2 = 11
        NUMEROS(X, GG1, hz2)
        ACUMULA2 = X
debe26:
        ' If both savings codes apply, only the first pair (SUELDO4 and ACUMULA1) is shown. debe27
        ' handles the case where only the second applies.
        If (CAPTURANOMINA = 1 Or CAPTURANOMINA = 2) And Val(SUELDO4) > 0 Then
        Else
            If (CAPTURANOMINAX = 1 Or CAPTURANOMINAX = 2) And Val(SUELDO3) > 0 Then GoTo debe27
            If Val(DEPO2) > 0 Then
                A2 += THG2
                e.Graphics.DrawString(Firma6 + "VALE ELECTRON." + DEPO2 + Space(37) + "                  ", FontX, Brushes.Black, SangreAX, A2)
            Else
                A2 += THG2
                e.Graphics.DrawString(Firma6 + "                         " + Space(37) + "                  ", FontX, Brushes.Black, SangreAX, A2)
            End If
            REC1 = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
            PrintLine(7, REC1)
            PAGINA += 1
            GoTo debe28
        End If
        If Val(DEPO2) > 0 Then
            A2 += THG2
            e.Graphics.DrawString(Firma6 + "VALE ELECTRON." + DEPO2 + " Ahorro Patron " + SUELDO4 + " Ahorro Acumulado " + ACUMULA1, FontX, Brushes.Black, SangreAX, A2)
        Else
            A2 += THG2
            e.Graphics.DrawString(Firma6 + "                          Ahorro Patron " + SUELDO4 + " Ahorro Acumulado " + ACUMULA1, FontX, Brushes.Black, SangreAX, A2)
        End If
        REC1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + SUELDO4 + " Ahorro Acumulado " + ACUMULA1 + "==========="
        PrintLine(7, REC1)
        PAGINA += 1
        GoTo debe28
debe27:
        If Val(DEPO2) > 0 Then
            A2 += THG2
            e.Graphics.DrawString(Firma6 + "VALE ELECTRON." + DEPO2 + " Ahorro Patron " + SUELDO3 + " Ahorro Acumulado " + ACUMULA2, FontX, Brushes.Black, SangreAX, A2)
        Else
            A2 += THG2
            e.Graphics.DrawString(Firma6 + "  RECIBI DE CONFORMIDAD.  Ahorro Patron " + SUELDO3 + " Ahorro Acumulado " + ACUMULA2, FontX, Brushes.Black, SangreAX, A2)
        End If
        REC1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + SUELDO3 + " Ahorro Acumulado " + ACUMULA2 + "==========="
        PrintLine(7, REC1)
        PAGINA += 1
debe28:
        ' In the three-per-page layout, the third receipt resets PAGINA and adds no spacing.
        ' Otherwise ESPACIO blank lines separate receipts, except in FA1A 1/3 once W1 has reached
        ' 27.
        If (Val(FA1A) = 0 Or Val(FA1A) = 2) And PAGINA = 3 Then
            PAGINA = 0
        Else
            If Val(FA1A) = 1 Or Val(FA1A) = 3 Then
                If W1 >= 27 Then GoTo debe29
            End If
            For Y0 = 1 To ESPACIO
                A2 += THG2
                e.Graphics.DrawString(Firma6 + New String(" "c, 92), FontX, Brushes.Black, SangreAX, A2)
            Next
            REC1 = New String(" "c, 92)
            For Y0 = 1 To ESPACIO
                PrintLine(7, REC1)
            Next
        End If
debe29:
        ' The lists are cleared only up to slot 24, the most rows either printing loop can show.
        For X1 = 1 To 24
            TODOS1(X1) = ""
            TODOS2(X1) = ""
        Next
        RXZ2 = 1
        RXZ1 = 1
        GoTo ausaa4
debe1000:
        ' debe1000 is the end-of-file exit and goes straight to closing the files.
        GoTo debe9999
busca1:
        ' busca1 is a binary search on the 4-character key in the history file. Keys compare as
        ' strings, so the file must be sorted that way. It starts at the last record and halves
        ' the step on each probe; ML1 carries the fractional position. It gives up as not found
        ' once ML1 < 0.01, which for 100 records is after 14 halvings.
        LEXFIX1 = LOF(6) / 600
        LEXFIX12 = LOF(6) / 600
        LEXFIX13 = Int(LEXFIX12)
        MiFecha1 = LEXFIX12 - LEXFIX13 + 1
        MILEXAX11 = LEXFIX1
        ML1 = LEXFIX12

        ' An empty history file leaves the accumulator at zero and returns through busca2.
        If LOF(6) / 600 = 0 Then
        Else
            While True
                If LEXFIX1 < 1 Then
                    LEXFIX1 = 1
                End If

                If LEXFIX1 > LOF(6) / 600 Then
                    LEXFIX1 = LOF(6) / 600
                End If

                ' The probe is clamped to the range 1 to the record count before each read.
                FileGet(6, DATOSNOMI3, LEXFIX1, True)
                If ML1 < 0.01 Then
                    GoTo busca2
                Else
                    MILEXAX11 = MILEXAX11 / 2
                    ML1 = ML1 / 2
                    M2X11 = Mid(DATOSNOMI3, 1, 4)

                    Select Case M2X11
                        Case Is = CLAVEBUS
                            Exit While

                        Case Is > CLAVEBUS
                            LEXFIX1 = LEXFIX1 - MILEXAX11
                            LEXFIX12 = LEXFIX12 - ML1
                            LEXFIX1 = Int(LEXFIX12)
                            LEXFIX13 = Int(LEXFIX12)
                            MiFecha1 = LEXFIX12 - LEXFIX13 + 1
                        Case Is < CLAVEBUS
                            LEXFIX1 = LEXFIX1 + MILEXAX11
                            LEXFIX12 = LEXFIX12 + ML1
                            LEXFIX1 = Int(LEXFIX12)
                            LEXFIX13 = Int(LEXFIX12)
                            MiFecha1 = LEXFIX12 - LEXFIX13 + 1
                        Case Else
                            Exit While
                    End Select
                End If
            End While

            ' After a hit, the search walks backward until it reaches a smaller key or record 1,
            ' so the sum starts at the first record for this key. Running past the end instead
            ' returns with nothing summed.
            While True
                If LEXFIX1 <= 0 Then
                    LEXFIX1 = 1
                    Exit While
                Else
                    If LEXFIX1 > LOF(6) / 600 Then
                        GoTo busca2
                    Else
                        FileGet(6, DATOSNOMI3, LEXFIX1, True)
                        SALI1 = DATOSNOMI3
                        M2X11 = Mid(SALI1, 1, 4)

                        Select Case M2X11
                            Case Is < CLAVEBUS
                                Exit While
                        End Select

                        LEXFIX1 = LEXFIX1 - 1
                    End If
                End If
            End While

            ' The search then walks forward, skipping the smaller key the backward walk stopped
            ' on, until a larger key or the end of file. Each equal-key record inside the date
            ' window adds its two savings fields.
            While True
                If LEXFIX1 > LOF(6) / 600 Then
                    Exit While
                End If
                FileGet(6, DATOSNOMI3, LEXFIX1, True)
                SALI1 = DATOSNOMI3
                M2X11 = Mid(SALI1, 1, 4)
                Select Case M2X11
                    Case Is > CLAVEBUS
                        Exit While
                    Case Is = CLAVEBUS
                    Case Else
                        GoTo busca3
                End Select
                ' A DAVAT4 value above 1 replaces the start date taken from the master record.
                If Val(DAVAT4) > 1 Then
                    FINI1 = DAVAT4
                End If
                M1X13 = Mid(SALI1, 12, 6)
                ' DDMMYY becomes YYYYMMDD, with years 00-25 taken as 20xx and the rest as 19xx.
                ' For example, "150324" becomes "20240315" and "010199" becomes "19990101", so
                ' string comparison orders the dates.
                M1X12 = Mid(M1X13, 5, 2) + Mid(M1X13, 3, 2) + Mid(M1X13, 1, 2)
                If Mid(M1X12, 1, 2) >= "00" And Mid(M1X12, 1, 2) <= "25" Then
                    F1 = "20"
                Else
                    F1 = "19"
                End If
                M1X12 = F1 + M1X12
                M1X11 = Mid(FINI1, 5, 2) + Mid(FINI1, 3, 2) + Mid(FINI1, 1, 2)
                If Mid(M1X11, 1, 2) >= "00" And Mid(M1X11, 1, 2) <= "25" Then
                    F2 = "20"
                Else
                    F2 = "19"
                End If
                M1X11 = F2 + M1X11
                M1X14 = Mid(NUMEROM, 5, 2) + Mid(NUMEROM, 3, 2) + Mid(NUMEROM, 1, 2)
                If Mid(M1X14, 1, 2) >= "00" And Mid(M1X14, 1, 2) <= "25" Then
                    F3 = "20"
                Else
                    F3 = "19"
                End If
                M1X14 = F3 + M1X14
                ' A history record counts when its date at 12 falls in [start, period end). The
                ' end date itself is excluded.
                If M1X12 >= M1X11 And M1X12 < M1X14 Then
                    AHORRO1 += Val(Mid(SALI1, 417, 8))
                    AHORRO2 += Val(Mid(SALI1, 337, 8))
                End If
busca3:
                LEXFIX1 += 1
            End While
        End If
busca2:
        ' busca2 returns to the caller chosen by RETORNO: 1 debe18, 2 debe23, 3 debe25, 4 debe20.
        If RETORNO = 1 Then GoTo debe18
        If RETORNO = 2 Then GoTo debe23
        If RETORNO = 3 Then GoTo debe25
        If RETORNO = 4 Then GoTo debe20
calcula1:
        ' calcula1 turns DD/MM/YY into a day serial. For "15/03/24": DIAI 15, and MESI 3 - 1 = 2
        ' gives DIASM 59, plus 1 because 2024 divides by 4, making DIAST 75 in year 2023.
        DIAI = Val(Mid(DIA1, 1, 2))
        MESI = Val(Mid(DIA1, 4, 2))
        ANIOI = 2000 + Val(Strings.Right(DIA1, 2))
        If ANIOI / 4 > Int(ANIOI / 4) Then
            BISI = 0
        Else
            BISI = 1
        End If
        ANIOI -= 1
        MESI -= 1
        If MESI = 1 Then DIASM = 31
        If MESI = 2 Then DIASM = 59
        If MESI = 3 Then DIASM = 90
        If MESI = 4 Then DIASM = 120
        If MESI = 5 Then DIASM = 151
        If MESI = 6 Then DIASM = 181
        If MESI = 7 Then DIASM = 212
        If MESI = 8 Then DIASM = 243
        If MESI = 9 Then DIASM = 273
        If MESI = 10 Then DIASM = 304
        If MESI = 11 Then DIASM = 334
        If MESI = 12 Then DIASM = 365
        If MESI = 0 Then DIASM = 0
        If BISI = 1 And MESI > 1 Then
            DIASM += 1
        End If
        DIAST = DIASM + DIAI
        CUATRIE = ANIOI / 4
        RESTOA = ANIOI - CUATRIE
        ' Continuing the example: 2023 / 4 = 505.75, so 505.75 * 366 + 1517.25 * 365 - 1 + 75 =
        ' 738974.75, and Int keeps 738974.
        ColumnX = CUATRIE * 366 + RESTOA * 365 - 1
        ColumnX = Int(ColumnX + DIAST)
        GoTo debe3
calcula2:
        ' calcula2 takes each serial modulo 7, with 0 meaning DOMINGO. For example, 738974 - 7 *
        ' 105567 = 5 gives VIERNES. Sundays found are added to DOMINGOS and cta1 is overwritten.
        For X1 = 1 To NUMDIAS
            SALI1 = Int(DIACONT / 7)
            M15 = SALI1 * 7
            MiFecha44 = Int(DIACONT - M15)
            If MiFecha44 = 0 Then
                DIASEMANA = "DOMINGO"
                cta1 = 8
                DOMINGOS += 1
            End If
            If MiFecha44 = 1 Then
                DIASEMANA = "LUNES"
                cta1 = 18
            End If
            If MiFecha44 = 2 Then
                DIASEMANA = "MARTES"
                cta1 = 28
            End If
            If MiFecha44 = 3 Then
                DIASEMANA = "MIERCOLES"
                cta1 = 38
            End If
            If MiFecha44 = 4 Then
                DIASEMANA = "JUEVES"
                cta1 = 48
            End If
            If MiFecha44 = 5 Then
                DIASEMANA = "VIERNES"
                cta1 = 58
            End If
            If MiFecha44 = 6 Then
                DIASEMANA = "SABADO"
                cta1 = 68
            End If
            DIACONT += 1
        Next
        SALM1 = 0
        ' PASO records which step called calcula2, so that control returns to debe4 or debe5.
        If PASO = 1 Then GoTo debe4
        If PASO = 2 Then GoTo debe5
debe9000:
        ' More pages are requested while records remain after RC1. The next call starts at RC1 + 1
        ' because of the increment at the top.
        If RC1 < LOF(1) / 600 Then
            e.HasMorePages = True
            ' With a department filter, only while a later record passes it.
            If Not (USERNOM = "" Or USERNOM = "00") Then
                e.HasMorePages = QuedaRecibo(RC1, USERNOM, SUCURSALACTUAL, "")
            End If
        Else
            e.HasMorePages = False
        End If
debe9999:
        ' All channels opened here are closed and the fonts are disposed. Channel 7 stays open for
        ' the next page.
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)
        ProgressBar1.Visible = False
        FontX.Dispose()
        FontZ.Dispose()
        FontN.Dispose()

    End Sub

End Class
