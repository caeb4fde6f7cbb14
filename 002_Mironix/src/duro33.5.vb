' Works out each employee's share of a fixed amount. It first probes the company's lock files,
' waits on a marker file and checks three dates. It then copies the payroll records dated between
' Combo1 and Combo2 into the NOMAS work file, one 600-character slot each, and walks that file
' twice. Records for one employee, keyed by their first four characters, must sit next to each
' other, because a change of key closes the current employee at label 9700, where days and
' earnings are totalled, filtered and, in the second pass, priced and listed. The employee master
' is scanned forward only. A binary search of the yearly NOM file refuses a date already captured,
' and MOVTOS days from sua.mdb plus a department-based scaling feed each day count.
Partial Public Class duro33
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works out each employee's profit-sharing share in two passes over the NOMAS work file. The
    ''' first pass (GSALIDA = 1) only totals days (ITRANSP) and earnings (ICOMISIONES). Label 9021
    ''' then turns Text1's amount into a per-day rate and a per-earnings rate. The second pass
    ''' (GSALIDA = 0) prices each employee, lists the result and builds RECORD5. It gives False
    ''' when a date is refused.
    ''' </summary>
    Private Function imprimir1() As Boolean
        Dim ICOLORE As String, ICOLORE1 As String, IANIO As String
        Dim i15 As Double, j1 As Double, k As Double, cont_empleados As Double
        Dim K2 As Double, CONT_PROM As Double, ACUM_REC_PERCEP As Double, CONT_PROM1 As Double
        Dim BANNUM As Double, BANNUM2 As Double, BPAAP As Double, SEGPAG As Single
        Dim PRECBP1 As Double, PRECHP1 As Double, ITRANSP As Double, ICOMISIONES As Double, SUMA_PTU As Double
        Dim GSALIDA As Double, TDEFUN1 As Double
        Dim k4 As Double, k19 As Double, K5 As Double, K6 As Double, L2 As Double, L3 As Double
        Dim vta1 As String, clave_6s As String, clave_6s1 As String, NUMS As String, VTA2 As String
        Dim agnio As String, gran1 As String, org1a As String, REG_PATR As String
        Dim nompagomas As String, FECHAG1 As String, FECHAG As String, RECORDS2 As String
        Dim ACUM_INFO_AGUINALDO As Double, IDATO As Double, NUMERO_AS_LETRAS As Double, NCHAR As Double
        Dim FECMOV As String, nomemp As String, FINCAPA As String, FINCAPA1 As String
        Dim Salida1 As String, ENTRADA1 As String, SDREAL As String, Stringg1 As String, Salida As String, Stringg4 As String
        Dim Dteinf As String, ISUBICEN As String, IDOTACIO As String, IPRIMAVACA As String, IVALESDESCUEN1 As String, IFONACOT1 As String
        Dim I5 As String, PRIMADOMINI As String
        Dim DIAS_PTU4 As String, DIAS_PTU5 As String, dias_ptu6 As String, dias_ptu7 As String, dias_ptu8 As String, DIAS_PTU9 As String
        Dim PreNom1 As String, FNacimi1 As String, FAlta1 As String, FMovimi1 As String
        Dim NOCT1 As String, HEXT As String, PROG1 As String, CC1 As String, CVE As String
        Dim PREST1 As String, PREST2 As String, PREST3 As String, PREST4 As String, nsso As String
        Dim HEXT1 As String, ISR_PART_SUB1 As String, ISR_PART_SUB6 As String, PROG3 As String, PROG As String
        Dim PreNom As String, Reg_imss1 As String, Reg_imss As String
        Dim PRESTPERSO2 As String, PRESTPERSO3 As String, FMovimi As String, IREALMEN As String, PPOFON1 As String
        Dim DIAS_AJUSTA As String, PROGREGIMSS As String, PRIMAD_I As String, I_T_A_A As String, CINFONAVIT As String, Puesto1 As String
        Dim SEDUENTA As String, DIAS_TRAB As String, PRECHP As Double, TIMMSS2 As Double, Rd_infonavit As String
        Dim SUMA_PRENOM As Double, SUMA_CVE As Double, SUMA_DTEINF As Double, SUMA_VALES As Double
        Dim SUMA_ISUBICEN As Double, SUMA_DOTACION As Double, SUMA_SEDUENTA As Double, SUMA_ISR_HEXT As Double
        Dim SUMA_PRIMADOM As Double, SUMA_INFONAVIT As Double, SUMA_PRENOM1 As Double, SUMA_FNACIMI As Double
        Dim SUMA_FALTA As Double, SUMA_NOCT As Double, SUMA_AJUSTA As Double, SUMA_FMOVIMI As Double
        Dim TOT_PRENOM As Double, TOT_CVE As Double, TOT_DTEINF As Double, TOT_VALES As Double
        Dim TOT_ISUBICEN As Double, TOT_DOTACION As Double, TOT_SEDUENTA As Double, TOT_ISR_HEXT As Double
        Dim TOT_PRIMADOM As Double, TOT_INFONAVIT As Double, TOT_PRENOM1 As Double, TOT_FNACIMI As Double
        Dim TOT_FALTA As Double, TOT_NOCT As Double, TOT_AJUSTA As Double, TOT_FMOVIMI As Double
        Dim Piscis1 As Double, Piscis2 As Double, Piscis3 As Double, Piscis4 As Double, Piscis5 As Double
        Dim ind1 As Double, ind2 As Double, ind3 As Double, ind4 As Double, ind5 As Double
        Dim FECPAG1 As Double, FECPAG2 As Double, FECPAG3 As Double, TOT_FECPAG1 As Double, TOT_FECPAG2 As Double, TOT_FECPAG3 As Double
        Dim NOMINA As String, RED_ISR As Double, sumatoria_percepciones As String, INGRESOS As String
        Dim TOT_PERCEP_NETO As Double, INUMERO As Double, IMOVTOS As Double
        Dim INFO As String, FECHILD As String, FECHING As String, FRAM As String, NOMBRE_EMP As String, I13 As Double
        Dim nombre3b As String, NOMSID As String, NINGRESOS As String, NFINICIO As String, MCCB5r As String
        Dim NSALANTE As Double, NSALDIARIO As Double, NPRELAB As Double
        Dim MAG1 As Double, PAGADO1 As Double
        Dim STDOT1 As String, STIMM1 As String, STUTIL1 As String
        Dim DIFERENCIA As Double, DIFERENCIA1 As Double, CENTAVOS As Double, REPARTIDOS As Double, SOBRANTE As Double
        Dim kdep As Double, NO_DEPTO As Double, DIAS_NOM As Double, CLAVE_NOM As String
        Dim TIP_MOVS As String, fecmov1 As String, MANTIL As String, FECMOV2 As String
        Dim RENGLON As String, FECHA_VACACION As String, m7 As String, m9 As String, m10 As String, m11 As String, m12 As String, m13 As String
        Dim RFC8 As String, ESTATUS As String, NUM_REG As String
        Dim TDOT11 As Double, TIMM10 As Double, TUTIL10 As Double, FILLER As Double, IMPORTE_A As Double, PRIMA_DOM As Double, ISR_IMP As Double, MIMSS As Double
        Dim VACACION1 As String, TIMM11 As String, TUTIL11 As String, FILLER1 As String, IMPORTE_A1 As String, ESTATUS1 As String, MIMSS1 As String
        Dim FECHA_DEL_MOVIMIENTO1 As Double, FECHA_DEL_MOVIMIENTO2 As Double, FECHA_DEL_MOVIMIENTO3 As Double, FECHA_DEL_MOVIMIENTO4 As Double
        Dim FECHA_DEL_MOVIMIENTO5 As Double, FECHA_DEL_MOVIMIENTO6 As Double, FECHA_DEL_MOVIMIENTO7 As Double, FECHA_DEL_MOVIMIENTO8 As Double
        Dim FECHA_DEL_MOVIMIENTO9 As Double
        Dim PERIODO6 As String, PERIODO7 As String, PROGREGIMSS2 As String, PERIODO8 As String, PERIODO9 As String
        Dim DTEINFON As Double, IMPTOTOR As Double, IMPTOTANT As Double, DIAS_ENFERMEDAD As Double, DIAS_ENFERMEDAD_PAGAR As Double
        Dim DIAS_POR_PAGAR As Double, INFNETRO1 As Double, RECARGOS11 As Double, TOT_AGUINALDO6 As Double, REC1 As Double
        Dim INFONAVIT9 As Double, INFONAVIT10 As Double, RETROA As Double, REFERENCIA As Double
        Dim sueldo_integrado As String, ESTADOB2 As String, NUMDIAS2 As String, ISR_PART_SUB2 As String, ISR_PART_SUB3 As String
        Dim DIAS_PRONOSTICO As String, ESTADOB6 As String, ESTADOB7 As String, ESTADOB9 As String, A0 As String
        Dim ISR_PART_SUBB As String, recargos1 As String, PRESTPERSO As String, PRESTPERSO1 As String, TOTALES1 As String, REFERENCIA1 As String
        Dim IMPORTE_B As Double, IMPORTE_C As Double, IMPORTE_D As Double, IMPORTE_E As Double, IMPORTE_F As Double, IMPORTE_G As Double
        Dim IMPORTE_H As Double, IMPORTE_I As Double, IMPORTE_J As Double, IMPORTE_K As Double, IMPORTE_L As Double
        Dim IMPORTE_B1 As String, IMPORTE_C1 As String, IMPORTE_D1 As String, IMPORTE_E1 As String, IMPORTE_F1 As String
        Dim IMPORTE_G1 As String, IMPORTE_H1 As String, IMPORTE_I1 As String, IMPORTE_K1 As String, IMPORTE_L1 As String
        Dim A1 As String, b As String, Strg9 As String, Strg10 As String, Strg11 As String

        ' MCIA.TXT in the current directory holds the company code appended to nearly every file
        ' name below; it is read again at several later points and is expected to hold the same
        ' value each time.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ICOLORE)
        FileClose(1)
        ' This handler is never switched off, so besides the probe below any later run-time error
        ' in the function also ends at label 11111, shows the other-user message and returns True.
        On Error GoTo 11111
        Dim RUV1 As Double
        ' Each of the five rounds writes "Error" into two small random files, deletes the first
        ' and renames the second over it; any I/O failure in these steps sends control to 11111
        ' before any other work is done.
        For RUV1 = 1 To 5
            FileOpen(1, La400.Text & "errorred" & ICOLORE & ".txt", OpenMode.Random, , , 5)
            FilePut(1, "Error", 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & ICOLORE & ".txt", OpenMode.Random, , , 5)
            FilePut(1, "Error", 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & ICOLORE & ".txt")
            Rename(La400.Text & "errorred1" & ICOLORE & ".txt", La400.Text & "errorred" & ICOLORE & ".txt")
        Next RUV1
        FileClose()
        GoTo 1
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:      Do While (Dir(La400.Text & "duro331" & ICOLORE & ".txt", FileAttribute.Normal) <> "")
            GoTo 1
        Loop
        ' The marker holds a single 1; only its existence is tested by the wait loop.
        FileOpen(1, La400.Text & "duro331" & ICOLORE & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Dim ve As String, fec_val As Double
        ve = Combo1.Text
        ' FECHAS leaves fec_val at zero for an accepted date; any other value refuses the field,
        ' selects its text for retyping, removes the marker and leaves with the default False.
        Call FECHAS(ve, fec_val)
        If fec_val = 0 Then
            GoTo 12
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro331" & ICOLORE & ".txt")
            Exit Function
        End If
12:     ve = Combo2.Text
        Call FECHAS(ve, fec_val)
        If fec_val = 0 Then
            GoTo 20
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro331" & ICOLORE & ".txt")
            Exit Function
        End If
20:     ve = Text2.Text
        Call FECHAS(ve, fec_val)
        If fec_val = 0 Then
            GoTo 21
        Else
            MsgBox("La fecha esta incorrecta")
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
            Kill(La400.Text & "duro331" & ICOLORE & ".txt")
            Exit Function
        End If
21:     FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ICOLORE1)
        FileClose(1)

        ' IANIO supplies the year whose last two digits name the MIN1 file and the yearly NOM
        ' file, and which Text2 must end with.
        FileOpen(1, La400.Text & "FEDIA" & ICOLORE1 & ".TXT", OpenMode.Input)
        Input(1, IANIO)
        FileClose(1)
        Dim GRUP As Double
        ' GRUP is kept for NPRELAB, set per employee at label 9900.
        FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(IANIO, 2) & ".TXT", OpenMode.Input)
        Input(1, GRUP)
        FileClose(1)
        ' Both tests compare two-character strings, so a Text2 year sorting after "25" ends the
        ' run at 16000 with no message, while one that differs from the last two digits of IANIO
        ' is reported first.
        If Microsoft.VisualBasic.Right(Text2.Text, 2) > "25" Then
            FileClose()
            GoTo 16000
        End If
        If Microsoft.VisualBasic.Right(Text2.Text, 2) <> Microsoft.VisualBasic.Right(IANIO, 2) Then
            MsgBox("El año no corresponde")
            FileClose()
            GoTo 16000
        End If
        List1.Items.Clear()
        Label7.Text = ""
        Label9.Text = ""
        Dim RECORDP As String, RECORDs As String, RECORDs1 As String, RECORD1 As String, RECORD2 As String
        Dim RECORD3 As String, RECORD4 As String, RECORD5 As String, RECORD6 As String
        ' FileGet with a fixed-length string reads as many characters as the variable already
        ' holds, so each buffer is sized to its file's record length: 600 for payroll and master
        ' records, 150 for departments, 72 for DEDUCA and PERCEA, 325 for CIA.
        RECORDP = Space(600)
        RECORDs = Space(600)
        RECORDs1 = Space(150)
        RECORD1 = Space(600)
        RECORD2 = Space(72)
        RECORD3 = Space(72)
        RECORD4 = Space(325)
        RECORD5 = Space(600)
        RECORD6 = Space(600)
        Dim TERMINA As Double, TERMINAM As Double

        Dim TERMINAM1 As Double, TERMINAM4 As Double, TERMINAM5 As Double, TERMINAM6 As Double
        Dim TERMINAM7 As Double, TERMINAM8 As Double, TERMINAM9 As Double

        Dim EMPIEZ3 As Double, EMPIEZ4 As Double, EMPIEZ5 As Double
        ' TERMINA picks the output: 2 and 3 skip the headers, the listed rows and the rounding
        ' labels, and 3 also closes the form at label 16000; any other value shows everything.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, TERMINA)
        FileClose(1)
        ' Input takes the values of LINEAS.TXT in file order, so these calls must stay in the
        ' file's sequence; FONTS.TXT below follows the same rule.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, TERMINAM)
        Input(1, TERMINAM1)
        Input(1, TERMINAM4)
        Input(1, TERMINAM5)
        Input(1, TERMINAM6)
        Input(1, TERMINAM7)
        Input(1, TERMINAM8)
        Input(1, TERMINAM9)
        Input(1, EMPIEZ3)
        Input(1, EMPIEZ4)
        Dim ESPACIOS As String
        ESPACIOS = Space(EMPIEZ4)
        Input(1, EMPIEZ5)
        FileClose(1)
        Dim sat1 As String
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, sat1)
        FileClose(1)
        Dim FONT4 As Double, FONT5 As Double, FONT6 As Double, FONT7 As Double, FONT8 As Single
        Dim FONT9 As Double, FONT10 As Double, FONT11 As Double
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, FONT4)
        Input(1, FONT5)
        Input(1, FONT6)
        Input(1, FONT7)
        Input(1, FONT8)
        Input(1, FONT9)
        Input(1, FONT10)
        Input(1, FONT11)
        FileClose(1)
30:
        Dim GRUPO As Double
31:     FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
34:
        Dim HEXENT As Double
41:     FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HEXENT)
        FileClose(1)
        Dim clavita As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ICOLORE)
        FileClose(1)
        ' Unless clavita is "S", the 11-character field at column 84 is replaced by 0.00 for each
        ' record, so it never reaches the earnings sum or the totals.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, clavita)
        FileClose(1)
70:
        FileOpen(1, La400.Text & "DEDUCA" & ICOLORE & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, RECORD3, 1, True)
        FileClose()
        Dim aguiA, aguiC, aguiT, tiaA, tiaNA, tiaTIA As String
        ' The six 9-character fields start every 12 characters (1, 13, 25, 37, 49, 61), leaving a
        ' 3-character gap after each; PERCEA below is cut the same way.
        aguiA = Mid(RECORD3, 1, 9)
        aguiC = Mid(RECORD3, 13, 9)
        aguiT = Mid(RECORD3, 25, 9)
        tiaA = Mid(RECORD3, 37, 9)
        tiaNA = Mid(RECORD3, 49, 9)
        tiaTIA = Mid(RECORD3, 61, 9)
        FileClose(1)
92:
        FileOpen(1, La400.Text & "PERCEA" & ICOLORE & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, RECORD2, 1, True)
        FileClose()
        Dim aguiAD, aguiCD, aguiTD, tiaAD, tiaNAD, tiaTIAD As String
        aguiAD = Mid(RECORD2, 1, 9)
        aguiCD = Mid(RECORD2, 13, 9)
        aguiTD = Mid(RECORD2, 25, 9)
        tiaAD = Mid(RECORD2, 37, 9)
        tiaNAD = Mid(RECORD2, 49, 9)
        tiaTIAD = Mid(RECORD2, 61, 9)
        FileClose(1)
100:    FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ICOLORE)
        FileClose(1)
        i15 = 1
        Dim ARCHNOM(100) As String
        FileOpen(1, La400.Text & "SUADOS" & ICOLORE & ".TXT", OpenMode.Random, , , 2)
        ' An empty SUADOS file is recreated as a text file holding "C:", so F185 always has a
        ' prefix to which sua.mdb is appended.
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SUADOS" & ICOLORE & ".TXT")
            FileOpen(1, La400.Text & "SUADOS" & ICOLORE & ".TXT", OpenMode.Output)
            PrintLine(1, "C:")
            FileClose(1)
        Else
            FileClose(1)
        End If
        Dim F185 As String
        FileOpen(1, La400.Text & "SUADOS" & ICOLORE & ".TXT", OpenMode.Input)
        Input(1, F185)
        FileClose(1)
        Dim cons As New ADODB.Connection
        Dim rs As New ADODB.Recordset
        Dim path As String
        path = F185 & "sua.mdb"
        Dim fs As Object
        fs = CreateObject("Scripting.FileSystemObject")
        ' Without sua.mdb no connection is opened; label 420 repeats this test and then adds no
        ' MOVTOS days for any employee.
        If fs.FileExists(F185 & "sua.mdb") Then
        Else
            GoTo 150
        End If
191:    cons.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "; Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
150:    FileOpen(1, La400.Text & "CIA" & ICOLORE & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, RECORD4, 1, True)
        Dim ICOMPA As String
        ' Only the first 255 of the 325 characters are kept; the company name is the first 40, and
        ' REG_PATRb01 takes the first 11 of the 15 characters at column 86 as the employer key for
        ' the MOVTOS query.
        ICOMPA = Microsoft.VisualBasic.Left(RECORD4, 255)
        FileClose(1)
155:
        Dim ncia1 As String, ncia As String, IREGPA As String
        ncia1 = Mid(ICOMPA, 58, 15)
        ncia = Mid(ICOMPA, 86, 15)
        IREGPA = Mid(ICOMPA, 114, 15)
        ICOMPA = Mid(ICOMPA, 1, 40)
        FileClose(1)

        Dim F405 As String, REG_PATRb01 As String
        F405 = "0000000000"
        ' REG_PATRb01 starts as Nothing, and concatenating onto Nothing yields only the right-hand
        ' string.
        REG_PATRb01 += Mid(ncia, 1, 11)
        Dim ianio2 As String
130:    FileOpen(1, La400.Text & "FEDIA" & ICOLORE & ".TXT", OpenMode.Input)
        Input(1, ianio2)
        FileClose(1)
140:    FileOpen(2, La400.Text & "MSTNOM" & ICOLORE & ".TXT", OpenMode.Random, , , 600)
        ' Together with channel 2, the employee master opened just above, these channels stay open
        ' through both passes: 4 holds departments, 5 MOVNOM and 6 the yearly NOM file; channel 3,
        ' the source payroll file, and channel 1, NOMAS, are opened below.
        FileOpen(4, La400.Text & "MSTDEP" & ICOLORE & ".TXT", OpenMode.Random, , , 150)
        FileOpen(5, La400.Text & "MOVNOM" & ICOLORE & ".TXT", OpenMode.Random, , , 600)
313:
        ' The yearly file is named from the last two digits of IANIO plus the company code, and is
        ' only read, by the capture search at 6700.
        FileOpen(6, La400.Text & "NOM" & Microsoft.VisualBasic.Right(IANIO, 2) & ICOLORE & ".TXT", OpenMode.Random, , , 600)
        Dim MFEC As String, MFEC1 As String
        MFEC = Text2.Text
        ' Text2 is taken as six characters ending in the year and reordered to year-month-day, so
        ' it compares as a string in date order: "311224" becomes "241231".
        MFEC = Microsoft.VisualBasic.Right(MFEC, 2) & Mid(MFEC, 3, 2) & Microsoft.VisualBasic.Left(MFEC, 2)
        MFEC1 = MFEC
        Dim PAGADO As Double, SINCO As Double, XCON As Double, mdia25 As Double
        Dim nom1a, NOMBREF, NOMBREF1 As String
        PAGADO = 0
        SINCO = 0
        XCON = 1
        mdia25 = 1
        ' NOMBREF, NOMBREF1 and nom1a start empty, so nom1a becomes "00" and every record of the
        ' copy loop goes to label 1630, where only its date range decides.
        NOMBREF = ""
        NOMBREF1 = ""
        nom1a = ""
314:    nom1a = Microsoft.VisualBasic.Right(("00" & nom1a), 2)
315:    If nom1a = "00" Then
        End If
320:
        Dim fecha As String, nofech As String
        fecha = Combo1.Text
        nofech = Combo2.Text
        Dim nomgru, nomgru1 As String
1390:   nomgru = Microsoft.VisualBasic.Left(Text3.Text, 2)
1400:   nomgru1 = "NOM" + nomgru + ICOLORE + ".TXT"
1460:   FileOpen(3, La400.Text & nomgru1, OpenMode.Random, , , 600)
        ' An empty source file ends the run before NOMAS is opened; otherwise the bar counts
        ' source records, LOF divided by the 600-character record length.
        k = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(3) / 600
            ProgressBar1.Visible = True
        End If
1470:   FileOpen(1, La400.Text & "NOMAS" & ICOLORE & ".TXT", OpenMode.Random, , , 600)
        ' CONT_PROM is the master-record pointer and K2 the next free NOMAS slot; both start at 1
        ' for the copy.
        CONT_PROM = 1
        ACUM_REC_PERCEP = 0
        mdia25 = 1
        XCON = 1
        K2 = 1
1480:   agnio = "######.##"
        gran1 = "#####.##"
1490:   fecha = Microsoft.VisualBasic.Right(fecha, 2) & Mid(fecha, 3, 2) & Microsoft.VisualBasic.Left(fecha, 2)
        nofech = Microsoft.VisualBasic.Right(nofech, 2) & Mid(nofech, 3, 2) & Microsoft.VisualBasic.Left(nofech, 2)
        ' Walks the source file by record number k; each record whose date at characters 12-17,
        ' reordered the same way, lies within fecha..nofech is counted and written to the next
        ' NOMAS slot, keeping source order.
        Do
1500:       If k > LOF(3) / 600 Then
                K2 = 1
                Exit Do
            End If
1510:       FileGet(3, RECORD1, k, True)
1540:       org1a = Mid(RECORD1, 191, 2) & Mid(RECORD1, 1, 4)
1550:       REG_PATR = Mid(RECORD1, 12, 6)
1570:       REG_PATR = Microsoft.VisualBasic.Right(REG_PATR, 2) & Mid(REG_PATR, 3, 2) & Mid(REG_PATR, 1, 2)
1600:       If NOMBREF = "" Then
            Else
                GoTo 1640
            End If
1610:       If NOMBREF1 = "" Then
            Else
1611:           If nom1a = "00" Then
                Else
                    GoTo 1620
                End If
1612:           If REG_PATR >= fecha And REG_PATR <= nofech And Mid(org1a, 3, Len(NOMBREF1) - 2) = Microsoft.VisualBasic.Right(NOMBREF1, Len(NOMBREF1) - 2) Then
                    GoTo 1680
                End If
                GoTo 1700
1620:           If REG_PATR >= fecha And REG_PATR <= nofech And Mid(org1a, 1, Len(NOMBREF1)) = NOMBREF1 Then
                    GoTo 1680
                End If
                GoTo 1700
            End If
1630:       If REG_PATR >= fecha And REG_PATR <= nofech Then
                GoTo 1680
            End If
            GoTo 1700
1640:       For j1 = 1 To i15 - 1
1650:           If REG_PATR >= fecha And REG_PATR <= nofech And Mid(org1a, 1, 2) = ARCHNOM(j1) Then
                    GoTo 1680
                End If
1660:
            Next j1
1670:       GoTo 1700
1680:       RECORDP = RECORD1
            cont_empleados += 1
            ' A "9" at character 500 still counts the record in cont_empleados but keeps it out of
            ' NOMAS.
            If Mid(RECORD1, 500, 1) = "9" Then
            Else
1690:           FilePut(1, RECORDP, CInt(K2), True)
                K2 += 1
            End If
1700:       ProgressBar1.Value = k
            k = k + 1
        Loop
2200:   If TERMINA = 1 Or TERMINA = 3 Then
        Else
5:
        End If
9000:
        Dim INIMSS As Double, IINFO As String, IVIVIE As String, ICESANTIA As String
        Dim ID As String, i1 As Double, inum1 As Double
        Dim IMES As String, IPER As String, ITIPN As String
        Dim ISUELDO1 As Double
9020:   INIMSS = 1
        IINFO = Space(2)
        IVIVIE = Space(1)
        ' ICESANTIA is three spaces; prefixing it to the 8-character fields read later makes them
        ' 11 wide like the other amount fields, while Val ignores the spaces.
        ICESANTIA = Space(3)
        ID = "##.##"
        i1 = 1
        inum1 = 1
        XCON = 1
        IMES = Combo4.Text
        IPER = Combo5.Text
        ITIPN = Combo6.Text
        ' ISUELDO1 keeps the amount to share from Text1 for the rate calculation after the first
        ' pass.
        ISUELDO1 = Val(Text1.Text)
        ' GSALIDA = 1 marks the totals-only pass: records are read and grouped per employee, but
        ' nothing is priced or listed, and ITRANSP and ICOMISIONES gather the counted days and
        ' earnings.
        GSALIDA = 1
        GoTo 9030
9021:   If Val(TextBox1.Text) > 0 And Val(TextBox2.Text) > 0 And Val(Text1.Text) = 0 Then
            PRECBP1 = Val(TextBox1.Text)
            PRECHP1 = Val(TextBox2.Text)
        Else
            ' Rates typed into TextBox1 and TextBox2 are used as they stand only when both are
            ' positive and Text1 is zero; otherwise a zero day or earnings total leaves nothing to
            ' divide by, so the run stops at 15010 and NOMAS is deleted.
            If ITRANSP = 0 Or ICOMISIONES = 0 Then
                FileClose()
                GoTo 15010
            End If
        End If
9022:   SEGPAG = 0
        K2 = RC5
        HO1 += 1
        ' Resetting CONT_PROM and PAGADO makes the second pass rescan the master from its start
        ' and treat its first record as a new employee.
        CONT_PROM = 1
        SINCO = 0
        PAGADO = 0
        TDEFUN1 = 1
        k4 = 1
        XCON = 0
        mdia25 = 1
        ACUM_REC_PERCEP = 0
        k19 = 1
        If Val(TextBox1.Text) > 0 And Val(TextBox2.Text) > 0 And Val(Text1.Text) = 0 Then
        Else
            ' Half the amount is spread over all counted days and half over all counted earnings,
            ' each rate rounded to six decimals: 100000 with 5000 days and 2,000,000 in earnings
            ' gives 10 per day and 0.025 per unit of earnings.
            PRECBP1 = ISUELDO1 / 2 / ITRANSP
            PRECHP1 = ISUELDO1 / 2 / ICOMISIONES
            PRECBP1 = Int(PRECBP1 * 1000000 + 0.5) / 1000000
            PRECHP1 = Int(PRECHP1 * 1000000 + 0.5) / 1000000
        End If
9023:   ITRANSP = 0
        ICOMISIONES = 0
        SUMA_PTU = 0
        GSALIDA = 0
        GSALIDA = 0
9030:   If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
        End If
        ' Both passes enter the record loop at 9450, which reads NOMAS slot K2 until K2 passes the
        ' last slot.
        GoTo 9450

9380:   If GSALIDA = 1 Then

        Else
            If TERMINA = 3 Then GoTo 9391
            If TERMINA = 2 Then
            Else
                ' fecha and nofech are year-month-day here, so each is printed back with its parts
                ' reversed; the rates go into TextBox1 and TextBox2, where a later run with Text1
                ' at zero picks them up.
                Label7.Text = "REPARTO DE UTILIDADES DEL " & Microsoft.VisualBasic.Right(fecha, 2) & "/" & Mid(fecha, 3, 2) & "/" & Microsoft.VisualBasic.Left(fecha, 2) & " AL " & Microsoft.VisualBasic.Right(nofech, 2) & "/" & Mid(nofech, 3, 2) & "/" & Microsoft.VisualBasic.Left(nofech, 2)
                TextBox1.Text = Str(PRECBP1)
                TextBox2.Text = Str(PRECHP1)

                Label9.Text = "CLAVE     NOMBRE TRABAJADOR             PERIODO         DIAS    INGRESOS      PTU   "
                GoTo 9391
            End If
9390:
        End If
9391:   If BANNUM = 1 Then
            ' BANNUM is set to 1 just before the header step, so it returns to label 9525 to start
            ' the first employee.
            GoTo 9525
        ElseIf BANNUM = 2 Then
            GoTo 10371
        End If
9450:   If K2 > LOF(1) / 600 Then
        Else
            GoTo 9460
        End If
9451:   CONT_PROM1 = 1
        GoTo 9700
9452:   GoTo 9970
9453:   GoTo 15000
9460:   FileGet(1, RECORDP, K2, True)
        ' PAGADO is zero only for the first record of a pass, which goes through the header step
        ' instead of the key comparison.
        If PAGADO = 0 Then
            BANNUM = 1
            GoTo 9380
        End If
9500:   If Mid(RECORDP, 1, 4) <> nompagomas Then
            SINCO = 1
            SEGPAG = 0
            CONT_PROM1 = 2
            GoTo 9700
        End If
9525:   ACUM_INFO_AGUINALDO = Val(Mid(RECORDP, 18, 8))
        FECHAG1 = Mid(RECORDP, 191, 2)
        GoTo 19000
9526:   FECHAG = Mid(RECORDP, 1, 4)
        ' RECORDS2 is the employee key followed by Text2 in year-month-day order, the value the
        ' search at 6700 looks for in the yearly file.
        RECORDS2 = FECHAG & MFEC
        GoTo 6700
9527:   If BPAAP = 1 Then
            BPAAP = 0
            ' BPAAP = 1 means the yearly file already holds a record for this key with both dates
            ' equal to Text2 and a "7" at character 500, so the whole run stops.
            MsgBox("Esta Fecha de la Nomina ya se Capturo")
            FileClose()
            GoTo 16000
        End If
253:
540:    FECMOV = Mid(RECORDP, 6, 6)
        nomemp = Mid(RECORDP, 12, 6)
        ' SEGPAG makes FINCAPA keep the first record's date at characters 6-11, while FINCAPA1
        ' takes each record's date at 12-17 and so ends with the last one; the listing shows this
        ' span.
        If SEGPAG = 0 Then
            FINCAPA = FECMOV
            SEGPAG = 1
        End If
        FINCAPA1 = nomemp
580:    Salida1 = Mid(RECORDP, 197, 8)
        ENTRADA1 = Mid(RECORDP, 205, 8)
590:    SDREAL = Mid(RECORDP, 18, 8)
        Stringg1 = Mid(RECORDP, 26, 8)
        Salida = Mid(RECORDP, 481, 8)
        ' The raw day figure is replaced by IDATO, the scaled value from label 19000, formatted to
        ' 8 characters by NUMEROS1.
        NUMERO_AS_LETRAS = IDATO
        NCHAR = 8
        Call NUMEROS1(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        SDREAL = Stringg4
595:    Dteinf = Mid(RECORDP, 36, 11)
        ' The amounts below are cut at fixed columns of the 600-character record; those named in
        ' the SEDUENTA sum and in the SUMA_ and TOT_ lines are the ones that affect the result.
        ISUBICEN = Mid(RECORDP, 48, 11)
        IDOTACIO = Mid(RECORDP, 60, 11)
        IPRIMAVACA = Mid(RECORDP, 489, 2)
600:    IVALESDESCUEN1 = Mid(RECORDP, 72, 11)
        IFONACOT1 = Mid(RECORDP, 156, 11)
605:    I5 = Mid(RECORDP, 108, 11)
        PRIMADOMINI = Mid(RECORDP, 96, 11)
        DIAS_PTU4 = ICESANTIA & Mid(RECORDP, 501, 8)
        DIAS_PTU5 = ICESANTIA & Mid(RECORDP, 509, 8)
        dias_ptu6 = ICESANTIA & Mid(RECORDP, 517, 8)
        dias_ptu7 = ICESANTIA & Mid(RECORDP, 525, 8)
        dias_ptu8 = ICESANTIA & Mid(RECORDP, 533, 8)
        DIAS_PTU9 = ICESANTIA & Mid(RECORDP, 541, 8)

610:    PreNom1 = Mid(RECORDP, 222, 11)
        FNacimi1 = Mid(RECORDP, 234, 11)
        FAlta1 = Mid(RECORDP, 246, 11)
        FMovimi1 = Mid(RECORDP, 438, 11)
615:    NOCT1 = ""
        HEXT = Mid(RECORDP, 270, 11)
        PROG1 = ICESANTIA & Mid(RECORDP, 281, 8)
        CC1 = ICESANTIA & "     .00"
        CVE = Mid(RECORDP, 180, 11)
620:    PREST1 = ICESANTIA & Mid(RECORDP, 289, 8)
        PREST2 = ICESANTIA & Mid(RECORDP, 345, 8)
        PREST3 = ICESANTIA & Mid(RECORDP, 353, 8)
        PREST4 = ICESANTIA & Mid(RECORDP, 361, 8)
        nsso = ICESANTIA & Mid(RECORDP, 449, 8)
625:
        Dim ISR_PART_SUB As String
        HEXT1 = Mid(RECORDP, 270, 11)
        ISR_PART_SUB = Mid(RECORDP, 84, 11)
        ISR_PART_SUB1 = Mid(RECORDP, 84, 11)
        If clavita <> "S" Then
            ISR_PART_SUB1 = "       0.00"
            ISR_PART_SUB = "       0.00"
            ISR_PART_SUB6 = Mid(RECORDP, 84, 11)
        End If
        PROG3 = ICESANTIA & Mid(RECORDP, 417, 8)
        PROG = ICESANTIA & Mid(RECORDP, 337, 8)
630:    PreNom = Mid(RECORDP, 120, 11)
        Reg_imss1 = Mid(RECORDP, 144, 11)
        Reg_imss = ICESANTIA & Mid(RECORDP, 409, 8)
631:    PRESTPERSO2 = ICESANTIA & Mid(RECORDP, 457, 8)
        PRESTPERSO3 = ICESANTIA & Mid(RECORDP, 465, 8)
        FMovimi = Mid(RECORDP, 191, 2)
        IREALMEN = Mid(RECORDP, 297, 8)
        PPOFON1 = Mid(RECORDP, 305, 8)
        ' DIAS_AJUSTA is the sum of the three 11-character amounts at columns 374, 386 and 398,
        ' reformatted to 11 characters.
        NUMERO_AS_LETRAS = Val(Mid(RECORDP, 374, 11)) + Val(Mid(RECORDP, 386, 11)) + Val(Mid(RECORDP, 398, 11))
        NCHAR = 11
        Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        DIAS_AJUSTA = Stringg4
        PROGREGIMSS = Mid(RECORDP, 313, 8)
        PRIMAD_I = Mid(RECORDP, 321, 8)
        I_T_A_A = Mid(RECORDP, 329, 8)
640:
        CINFONAVIT = Mid(RECORDP, 131, 12)
        Puesto1 = Mid(RECORDP, 168, 11)
645:    NUMERO_AS_LETRAS = Val(PreNom) + Val(CVE) + Val(PreNom1) + Val(FNacimi1) + Val(Dteinf) + Val(FAlta1) + Val(FMovimi1) + Val(NOCT1) + Val(IDOTACIO) + Val(ISUBICEN) + Val(PRIMADOMINI) + Val(IVALESDESCUEN1) + Val(DIAS_PTU4) + Val(DIAS_PTU5) + Val(dias_ptu6) + Val(ISR_PART_SUB1) + Val(HEXT) + Val(DIAS_AJUSTA)
        ' SEDUENTA sums 18 fields, where NOCT1 counts as zero since it was just set empty and
        ' ISR_PART_SUB1 only when clavita is "S"; it is the earnings figure used unless ITIPN is
        ' "2" with IPER "1" or "2".
        NCHAR = 11
        Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        SEDUENTA = Stringg4
        DIAS_TRAB = Mid(RECORDP, 213, 8)
        ' When IPER is not "2" and a record has no days but does have an ISUBICEN amount, ISUBICEN
        ' divided by the worked days is added to the day count; 700 over 7 adds 100. The division
        ' happens only when DIAS_TRAB is not zero; a zero adds nothing.
        If Val(DIAS_TRAB) = 0 Then
            PRECHP = 0
        Else
9582:       If IPER = "2" Then
                PRECHP = 0
            Else
                If Val(SDREAL) = 0 And Val(ISUBICEN) > 0 Then
                    PRECHP = Val(ISUBICEN) / Val(DIAS_TRAB)
                Else
                    PRECHP = 0
                End If
            End If
        End If
9590:   TIMMSS2 = TIMMSS2 + Val(SDREAL) + PRECHP
        ' TIMMSS2 gathers the employee's days over all their records, including the part derived
        ' from ISUBICEN, while SDREAL is rewritten with this record's own total.
        NUMERO_AS_LETRAS = Val(SDREAL) + PRECHP
        NCHAR = 8
        Call NUMEROS1(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        SDREAL = Stringg4
9610:   If PAGADO = 0 Or SINCO = 1 Then
            ' The first record of a pass and the first record after a key change detour through
            ' the master lookup at 9840, which comes back to 9640 to add this record.
            GoTo 9840
        End If
9640:   SUMA_PRENOM = SUMA_PRENOM + Val(PreNom)
        ' SUMA_ fields are per-employee sums cleared at 9750; the TOT_ copies below are pass
        ' totals cleared at 10000.
        SUMA_CVE = SUMA_CVE + Val(CVE)
        SUMA_DTEINF = SUMA_DTEINF + Val(Dteinf)
        SUMA_VALES = SUMA_VALES + Val(IVALESDESCUEN1)
        SUMA_ISUBICEN = SUMA_ISUBICEN + Val(ISUBICEN)
        SUMA_DOTACION = SUMA_DOTACION + Val(IDOTACIO)
        SUMA_SEDUENTA = SUMA_SEDUENTA + Val(SEDUENTA)
        SUMA_ISR_HEXT = SUMA_ISR_HEXT + Val(ISR_PART_SUB1) + Val(HEXT)
        SUMA_PRIMADOM = SUMA_PRIMADOM + Val(PRIMADOMINI)
        SUMA_INFONAVIT = SUMA_INFONAVIT + Val(Rd_infonavit)
        SUMA_PRENOM1 = SUMA_PRENOM1 + Val(PreNom1)
        SUMA_FNACIMI = SUMA_FNACIMI + Val(FNacimi1)
        SUMA_FALTA = SUMA_FALTA + Val(FAlta1)
        SUMA_NOCT = SUMA_NOCT + Val(NOCT1)
        SUMA_AJUSTA = SUMA_AJUSTA + Val(DIAS_AJUSTA)
        SUMA_FMOVIMI = SUMA_FMOVIMI + Val(FMovimi1)
9650:   TOT_PRENOM = TOT_PRENOM + Val(PreNom)
        TOT_CVE = TOT_CVE + Val(CVE)
        TOT_DTEINF = TOT_DTEINF + Val(Dteinf)
        TOT_VALES = TOT_VALES + Val(IVALESDESCUEN1)
        TOT_ISUBICEN = TOT_ISUBICEN + Val(ISUBICEN)
        TOT_DOTACION = TOT_DOTACION + Val(IDOTACIO)
        TOT_SEDUENTA = TOT_SEDUENTA + Val(SEDUENTA)
        TOT_ISR_HEXT = TOT_ISR_HEXT + Val(ISR_PART_SUB1) + Val(HEXT)
        TOT_PRIMADOM = TOT_PRIMADOM + Val(PRIMADOMINI)
        TOT_INFONAVIT = TOT_INFONAVIT + Val(Rd_infonavit)
        TOT_PRENOM1 = TOT_PRENOM1 + Val(PreNom1)
        TOT_FNACIMI = TOT_FNACIMI + Val(FNacimi1)
        TOT_FALTA = TOT_FALTA + Val(FAlta1)
        TOT_NOCT = TOT_NOCT + Val(NOCT1)
        TOT_AJUSTA = TOT_AJUSTA + Val(DIAS_AJUSTA)
        TOT_FMOVIMI = TOT_FMOVIMI + Val(FMovimi1)
9670:   NOMINA = Mid(RECORDP, 1, 2)
        ' nompagomas remembers the current key for the change test at 9500; PAGADO = 1 ends
        ' first-record handling for the rest of the pass.
        nompagomas = Mid(RECORDP, 1, 4)
        PAGADO = 1
        ACUM_REC_PERCEP = 1
        RED_ISR = 0
9680:   PAGADO = 1
9690:   ProgressBar1.Value = K2
        K2 = K2 + 1
        GoTo 9450
9700:   NUMERO_AS_LETRAS = TIMMSS2
        ' The employee's day total is formatted to 9 characters, and ITRANSP later adds Val of
        ' this text rather than TIMMSS2 itself.
        NCHAR = 9
        Call NUMEROS1(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        sumatoria_percepciones = Stringg4
        ' ITIPN "2" with IPER "1" takes PreNom plus ISUBICEN, and with IPER "2" PreNom alone, both
        ' jumping straight to the cap; every other combination falls to the SEDUENTA sum at 6875.
        If ITIPN = "1" Then
        ElseIf ITIPN = "2" And IPER = "1" Then
            TOT_PERCEP_NETO = SUMA_PRENOM + SUMA_ISUBICEN
            GoTo 68755
        ElseIf ITIPN = "2" And IPER = "2" Then
            TOT_PERCEP_NETO = SUMA_PRENOM
            GoTo 68755
        End If
6875:   TOT_PERCEP_NETO = SUMA_SEDUENTA
68755:  If Val(Text10.Text) > 0 Then
            ' A positive Text10 caps each employee's earnings in both passes: 62000 with a cap of
            ' 50000 counts as 50000.
            If TOT_PERCEP_NETO > Val(Text10.Text) Then
                TOT_PERCEP_NETO = Val(Text10.Text)
            End If
        End If
        ' With IMES "2", only employees with at least 60 days go on; fewer days, or an "N" at
        ' master column 436 whatever IMES is, skips the employee, who then adds nothing to the
        ' totals, the count or the listing.
        If IMES = "2" Then
        Else
            GoTo 6877
        End If
6876:   If TIMMSS2 >= 60 Then
        Else
            GoTo 9750
        End If
6877:   If INFO = "N" Then
            GoTo 9750
        End If
        ' An all-zero FECHILD is replaced by the end date with its parts put back in the typed
        ' order.
        If FECHILD = "000000" Then FECHILD = Microsoft.VisualBasic.Right(nofech, 2) & Mid(nofech, 3, 2) & Microsoft.VisualBasic.Left(nofech, 2)
        If GSALIDA = 1 Then
        Else
            ' A hire date from before the year of the last record's date becomes January 1 of that
            ' year: "150322" against "311224" gives "010124".
            If Microsoft.VisualBasic.Right(FECHING, 2) < Microsoft.VisualBasic.Right(nomemp, 2) Then
                FECHING = "0101" & Microsoft.VisualBasic.Right(nomemp, 2)
            End If
            ' Share is days times the per-day rate plus earnings times the per-earnings rate,
            ' rounded to cents: 300 days and 120000 with rates 10 and 0.025 give 3000 + 3000 =
            ' 6000.00.
            INUMERO = Int(((TIMMSS2 * PRECBP1 + TOT_PERCEP_NETO * PRECHP1)) * 100 + 0.5) / 100
            ' IMOVTOS numbers the priced employees in NOMAS order; the first Label19 of them get
            ' the extra cent below.
            IMOVTOS += 1
            NUMERO_AS_LETRAS = TOT_PERCEP_NETO
            NCHAR = 11
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            INGRESOS = Stringg4
            ' Labels 17 to 19 hold the rounding gap left by the previous run, set at 9970; a
            ' nonzero gap moves every share by Label18 cents and the first Label19 employees by
            ' one cent more, up when Label17 is positive and down when negative.
            If Val(Label17.Text) < 0 Then GoTo 6878
            If Math.Abs(Val(Label17.Text)) > 0 Then
                INUMERO = INUMERO + 0.01 * Val(Label18.Text)
            End If
            If IMOVTOS <= Val(Label19.Text) And Math.Abs(Val(Label17.Text)) > 0 Then
                INUMERO = INUMERO + 0.01
            End If
            GoTo 6879
6878:       If Math.Abs(Val(Label17.Text)) > 0 Then
                INUMERO = INUMERO - 0.01 * Val(Label18.Text)
            End If
            If IMOVTOS <= Val(Label19.Text) And Math.Abs(Val(Label17.Text)) > 0 Then
                INUMERO = INUMERO - 0.01
            End If
6879:       NUMERO_AS_LETRAS = INUMERO
            NCHAR = 11
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            NOCT1 = Stringg4
            If TERMINA = 3 Then GoTo 6901
            If TERMINA = 2 Then
            Else
                ' Each row shows the master key, the name, the first and last record dates, days,
                ' earnings and share, aligned by the fixed widths of the formatted strings.
                List1.Items.Add(Microsoft.VisualBasic.Left(RECORDs, 4) & Space(1) & FRAM & Space(1) & Microsoft.VisualBasic.Left(FINCAPA, 2) & Mid(FINCAPA, 3, 2) & Microsoft.VisualBasic.Right(FINCAPA, 2) & " A " & Microsoft.VisualBasic.Left(FINCAPA1, 2) & Mid(FINCAPA1, 3, 2) & Microsoft.VisualBasic.Right(FINCAPA1, 2) & " " & Microsoft.VisualBasic.Right(sumatoria_percepciones, 9) & INGRESOS & NOCT1)
                GoTo 6901
            End If
6880:
6900:
        End If
6901:   ICOMISIONES += TOT_PERCEP_NETO
        ' INUMERO is still zero in the first pass, so SUMA_PTU only grows in the second; TIMM1,
        ' TUTIL1 and TDOT1 feed the grand-total line at 9970.
        SUMA_PTU += INUMERO
        ITRANSP += Val(sumatoria_percepciones)
        If GSALIDA = 0 Then
            TIMM1 += TOT_PERCEP_NETO
            TUTIL1 += INUMERO
            TDOT1 += Val(sumatoria_percepciones)
        End If
        If GSALIDA = 1 Then
        Else
6902:       RENGLON = Text2.Text
            FECHA_VACACION = Text2.Text
            m9 = "  "
            m7 = "    .000"
            ' Every amount is formatted by NUMEROS to a fixed width of 8 or 12 characters so that
            ' each piece of RECORD5 lands at a fixed column.
            NUMERO_AS_LETRAS = TDOT11
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            VACACION1 = Stringg4
            NUMERO_AS_LETRAS = TIMM10
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            TIMM11 = Stringg4
            NUMERO_AS_LETRAS = TUTIL10
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            TUTIL11 = Stringg4
            NUMERO_AS_LETRAS = FILLER
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            FILLER1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_A
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_A1 = Stringg4
            NUMERO_AS_LETRAS = Val(ESTATUS)
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ESTATUS1 = Stringg4
            NUMERO_AS_LETRAS = PRIMA_DOM
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PRIMADOMINI = Stringg4
            NUMERO_AS_LETRAS = ISR_IMP
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            I5 = Stringg4
            NUMERO_AS_LETRAS = MIMSS
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            MIMSS1 = Stringg4
            ' Str puts a leading space before a non-negative number; dropping the first character
            ' and padding on the left gives a right-aligned field, so 5 becomes " 5" in two
            ' characters.
            m10 = Str(FECHA_DEL_MOVIMIENTO6)
            m10 = Microsoft.VisualBasic.Right(m10, Len(m10) - 1)
            m10 = Microsoft.VisualBasic.Right("  " & m10, 2)
            m11 = Str(FECHA_DEL_MOVIMIENTO7)
            m11 = Microsoft.VisualBasic.Right(m11, Len(m11) - 1)
            m11 = Microsoft.VisualBasic.Right("        " & m11, 8)
            m12 = Str(FECHA_DEL_MOVIMIENTO8)
            m12 = Microsoft.VisualBasic.Right(m12, Len(m12) - 1)
            m12 = Microsoft.VisualBasic.Right("        " & m12, 8)
            m13 = Str(FECHA_DEL_MOVIMIENTO9)
            m13 = Microsoft.VisualBasic.Right(m13, Len(m13) - 1)
            m13 = Microsoft.VisualBasic.Right("        " & m13, 8)
            NUMERO_AS_LETRAS = FECHA_DEL_MOVIMIENTO1
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PreNom1 = Stringg4
            NUMERO_AS_LETRAS = FECHA_DEL_MOVIMIENTO2
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PERIODO6 = Stringg4
            NUMERO_AS_LETRAS = FECHA_DEL_MOVIMIENTO3
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PERIODO7 = Stringg4
            NUMERO_AS_LETRAS = INUMERO
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PROGREGIMSS2 = Stringg4
            NUMERO_AS_LETRAS = FECHA_DEL_MOVIMIENTO4
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PERIODO8 = Stringg4
            NUMERO_AS_LETRAS = FECHA_DEL_MOVIMIENTO5
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PERIODO9 = Stringg4
            NUMERO_AS_LETRAS = DTEINFON
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            sueldo_integrado = Stringg4
            NUMERO_AS_LETRAS = NSALANTE
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ESTADOB2 = Stringg4
            NUMERO_AS_LETRAS = NSALDIARIO
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            NUMDIAS2 = Stringg4
            NUMERO_AS_LETRAS = NPRELAB
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ISR_PART_SUB2 = Stringg4
            NUMERO_AS_LETRAS = IMPTOTOR
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ISR_PART_SUB3 = Stringg4
            NUMERO_AS_LETRAS = IMPTOTANT
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            I_T_A_A = Stringg4
            NUMERO_AS_LETRAS = DIAS_ENFERMEDAD
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            DIAS_PRONOSTICO = Stringg4
            NUMERO_AS_LETRAS = DIAS_ENFERMEDAD_PAGAR
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ESTADOB6 = Stringg4
            NUMERO_AS_LETRAS = DIAS_POR_PAGAR
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ESTADOB7 = Stringg4
            NUMERO_AS_LETRAS = INFNETRO1
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ESTADOB9 = Stringg4
            NUMERO_AS_LETRAS = RECARGOS11
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            A0 = Stringg4
            NUMERO_AS_LETRAS = TOT_AGUINALDO6
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            ISR_PART_SUBB = Stringg4
            NUMERO_AS_LETRAS = REC1
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            recargos1 = Stringg4
            NUMERO_AS_LETRAS = INFONAVIT9
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PRESTPERSO = Stringg4
            NUMERO_AS_LETRAS = INFONAVIT10
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PRESTPERSO1 = Stringg4
            NUMERO_AS_LETRAS = RETROA
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            TOTALES1 = Stringg4
            NUMERO_AS_LETRAS = REFERENCIA
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            REFERENCIA1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_B
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_B1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_C
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_C1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_D
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_D1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_E
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_E1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_F
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_F1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_G
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_G1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_H
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_H1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_I
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_I1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_J
            NCHAR = 8
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            PRESTPERSO2 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_K
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_K1 = Stringg4
            NUMERO_AS_LETRAS = IMPORTE_L
            NCHAR = 12
            Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
            IMPORTE_L1 = Stringg4
            ' RECORD5 opens with the employee key, "0", then Text2 twice as typed, the same
            ' positions 1-4, 6-11 and 12-17 that the yearly-file search reads back; it ends with a
            ' 99-space gap and a "$".
            A1 = FECHAG & "0" & FECHA_VACACION & RENGLON & m7 & VACACION1 & RFC8 & "0" & TIMM11 & TUTIL11 & FILLER1
            b = IMPORTE_A1 & ESTATUS1 & PRIMADOMINI & I5 & IMPORTE_F1 & IMPORTE_G1 & IMPORTE_H1 & MIMSS1 & IMPORTE_K1 & IMPORTE_L1 & FMovimi & "0" & m10 & New String("0"c, 1)
            Strg9 = m11 & m12 & IMPORTE_I1 & PreNom1 & PERIODO6 & PERIODO7 & PROGREGIMSS2
            Strg10 = PERIODO8 & PERIODO9 & sueldo_integrado & ESTADOB2 & NUMDIAS2 & ISR_PART_SUB2 & ISR_PART_SUB3 & I_T_A_A & DIAS_PRONOSTICO & ESTADOB6 & ESTADOB7 & ESTADOB9 & "    "
            Strg11 = ISR_PART_SUBB & recargos1 & PRESTPERSO & PRESTPERSO1 & TOTALES1 & NINGRESOS & NFINICIO & IMPORTE_B1 & IMPORTE_C1 & PRESTPERSO2 & IMPORTE_D1 & m13 & IMPORTE_E1 & m9
            RECORD5 = A1 & b & Strg9 & Strg10 & Strg11 & "     .00 7" & Space(99) & "$"
            If GSALIDA = 0 Then
                ' NUM_REG counts the records built during the second pass.
                NUM_REG = NUM_REG + 1
            End If
        End If
9750:   SUMA_PRENOM = 0
        ' Clearing the per-employee sums, TIMMSS2 among them, lets the next key start from zero.
        TIMMSS2 = 0
        SUMA_CVE = 0
        SUMA_DTEINF = 0
        SUMA_VALES = 0
        SUMA_ISUBICEN = 0
        SUMA_DOTACION = 0
        SUMA_SEDUENTA = 0
        SUMA_ISR_HEXT = 0
        SUMA_PRIMADOM = 0
        SUMA_INFONAVIT = 0
        Piscis5 = 0
        Piscis4 = 0
        Piscis3 = 0
        Piscis2 = 0
        Piscis1 = 0
        SUMA_PRENOM1 = 0
        SUMA_FNACIMI = 0
        SUMA_FALTA = 0
        SUMA_NOCT = 0
        SUMA_AJUSTA = 0
        SUMA_FMOVIMI = 0
9760:   TOT_FECPAG3 += FECPAG3
        TOT_FECPAG2 += FECPAG2
        TOT_FECPAG1 += FECPAG1
        TOT_PERCEP_NETO = 0
        INUMERO = 0
9780:   If CONT_PROM1 = 1 Then
            GoTo 9452
        End If
        ' Value 2 returns to 9525 to start the employee whose record caused the key change;
        ' without this jump that record would never be added.
        If CONT_PROM1 = 2 Then
            GoTo 9525
        End If
9840:   If CONT_PROM > LOF(2) / 600 Then
            ' CONT_PROM is not reset between employees, so the master must be sorted by key like
            ' NOMAS; a master key past the current one, or the end of the master, means no match,
            ' and the record is still added at 9640.
            SINCO = 0
            MsgBox("LA CLAVE " & Mid(RECORDP, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9850:   FileGet(2, RECORDs, CONT_PROM, True)
9880:   If Microsoft.VisualBasic.Left(RECORDs, 4) > Microsoft.VisualBasic.Left(RECORDP, 4) Then
            SINCO = 0
            MsgBox("LA CLAVE " & Mid(RECORDP, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9890:   If Microsoft.VisualBasic.Left(RECORDs, 4) = Microsoft.VisualBasic.Left(RECORDP, 4) Then
        Else
            GoTo 9960
        End If
9900:   NOMBRE_EMP = Mid(RECORDs, 6, 22) & Mid(RECORDs, 127, 8)
        ' A "$" anywhere in the 30-character name is turned into a space for the listing.
        For I13 = 1 To Len(NOMBRE_EMP)
            If Mid(NOMBRE_EMP, I13, 1) = "$" Then
                Mid(NOMBRE_EMP, I13, 1) = " "
            End If
        Next I13
        ' FRAM carries the name into the row built at label 6879.
        FRAM = NOMBRE_EMP
        nombre3b = Mid(RECORDs, 28, 10) & Mid(RECORDs, 124, 3)
        Stringg4 = Mid(RECORDs, 38, 11)
        FECHING = Mid(RECORDs, 73, 6)
        FECHILD = Mid(RECORDs, 117, 6)
        NOMSID = Mid(RECORDs, 161, 20)
        FMovimi = Mid(RECORDs, 142, 2)
        INFO = Mid(RECORDs, 436, 1)
        ' NINGRESOS and NFINICIO repeat the two six-character dates at columns 73 and 117 for
        ' RECORD5.
        NINGRESOS = Mid(RECORDs, 73, 6)
        NFINICIO = Mid(RECORDs, 117, 6)
        NSALANTE = Val(Mid(RECORDs, 53, 8))
        NSALDIARIO = Val(Mid(RECORDs, 65, 8))
        ' GRUP is rounded to a whole number and then read as hundredths: 1234.6 gives 12.35.
        NPRELAB = Int(GRUP + 0.5) / 100
        ' Master characters 38-48 become the NUM_AFIL parameter of the MOVTOS query at label 420.
        MCCB5r = Mid(RECORDs, 38, 11)
        GoTo 420
9930:   TIMMSS2 += MAG1
        SINCO = 0
9940:   GoTo 9640
9951:   SINCO = 0
9960:   CONT_PROM += 1
        GoTo 9840
9970:   NUMERO_AS_LETRAS = TDOT1
        NCHAR = 9
        Call NUMEROS1(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        STDOT1 = Stringg4
        NUMERO_AS_LETRAS = TIMM1
        NCHAR = 11
        Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        STIMM1 = Stringg4
        NUMERO_AS_LETRAS = TUTIL1
        NCHAR = 11
        Call NUMEROS(Stringg4, NUMERO_AS_LETRAS, NCHAR)
        STUTIL1 = Stringg4
        If GSALIDA = 1 Then
        Else
            If TERMINA = 3 Then GoTo 10000
            If TERMINA = 2 Then
            Else
                ' The gap between the amount and the sum of shares is taken in cents and split
                ' evenly: 1000.00 against 999.95 over 3 employees gives DIFERENCIA 5, CENTAVOS 1
                ' and SOBRANTE 2, which the next run adds as one cent each plus one more for the
                ' first two; with no priced employee no division is made.
                DIFERENCIA = Int((Val(Text1.Text) - SUMA_PTU) * 100 + 0.5)
                DIFERENCIA1 = Math.Abs(Int((Val(Text1.Text) - SUMA_PTU) * 100 + 0.5))
                If IMOVTOS > 0 Then
                    CENTAVOS = Int(DIFERENCIA1 / IMOVTOS)
                End If
                REPARTIDOS = CENTAVOS * IMOVTOS
                SOBRANTE = DIFERENCIA1 - REPARTIDOS
                Label17.Text = CStr(DIFERENCIA)
                Label18.Text = CStr(CENTAVOS)
                Label19.Text = CStr(SOBRANTE)
                List1.Items.Add(Space(80))
                ' The totals line starts under the days column, 52 spaces in.
                List1.Items.Add(Space(52) & STDOT1 & STIMM1 & STUTIL1)
                List1.Items.Add("EMPLEADOS = " & Str(IMOVTOS))
                GoTo 10000
            End If
9975:
        End If
10000:  TOT_PRENOM = 0
        ' Pass totals are cleared before the second pass starts or the run ends.
        TOT_CVE = 0
        TOT_DTEINF = 0
        TOT_VALES = 0
        TOT_ISUBICEN = 0
        TOT_DOTACION = 0
        TOT_SEDUENTA = 0
        TOT_ISR_HEXT = 0
        TOT_PRIMADOM = 0
        TOT_INFONAVIT = 0
        ind5 = 0
        ind4 = 0
        ind3 = 0
        ind2 = 0
        ind1 = 0
        TOT_PRENOM1 = 0
        TOT_FNACIMI = 0
        TOT_FALTA = 0
        TOT_NOCT = 0
        TOT_AJUSTA = 0
        TOT_FMOVIMI = 0
10010:  TOT_FECPAG3 = 0
        TOT_FECPAG2 = 0
        TOT_FECPAG1 = 0
10020:  SUMA_PRENOM = 0
        SUMA_CVE = 0
        SUMA_DTEINF = 0
        SUMA_VALES = 0
        SUMA_ISUBICEN = 0
        SUMA_DOTACION = 0
        SUMA_SEDUENTA = 0
        SUMA_ISR_HEXT = 0
        SUMA_PRIMADOM = 0
        SUMA_INFONAVIT = 0
        SUMA_PRENOM1 = 0
        SUMA_FNACIMI = 0
        SUMA_FALTA = 0
        SUMA_NOCT = 0
        SUMA_AJUSTA = 0
        SUMA_FMOVIMI = 0
10040:  TOT_PRENOM = 0
        TOT_CVE = 0
        TOT_DTEINF = 0
        TOT_VALES = 0
        TOT_ISUBICEN = 0
        TOT_DOTACION = 0
        TOT_SEDUENTA = 0
        TOT_ISR_HEXT = 0
        TOT_PRIMADOM = 0
        TOT_INFONAVIT = 0
        TOT_PRENOM1 = 0
        TOT_FNACIMI = 0
        TOT_FALTA = 0
        TOT_NOCT = 0
        TOT_AJUSTA = 0
        TOT_FMOVIMI = 0
10050:  GoTo 9453
10371:  If BANNUM2 = 1 Then
            GoTo 6901
        ElseIf BANNUM2 = 2 Then
            GoTo 9951
        End If
19000:  If Combo3.Text = "N" Then
            ' Combo3 "N" takes the day figure as read; any other value looks up the department to
            ' scale it.
            IDATO = ACUM_INFO_AGUINALDO
            GoTo 19040
        Else
            ' The department file is scanned from its first record for each record processed.
            kdep = 1
            GoTo 20040
        End If
19001:  DIAS_NOM = Val(CLAVE_NOM)
19010:  If DIAS_NOM >= 1 And DIAS_NOM <= 6 Then
            ' Days are scaled to a 7-day figure for lengths 1 to 6 (100 over a 5-day payroll gives
            ' 140) and to a 15-day figure for 13 and 15; 7 and 10 leave them unchanged, and any
            ' other length assigns nothing here.
            IDATO = (7 / DIAS_NOM) * ACUM_INFO_AGUINALDO
        End If
19020:  If DIAS_NOM = 10 Then
            IDATO = (10 / DIAS_NOM) * ACUM_INFO_AGUINALDO
        End If
19030:  If DIAS_NOM = 13 Or DIAS_NOM = 15 Then
            IDATO = (15 / DIAS_NOM) * ACUM_INFO_AGUINALDO
        End If
        If DIAS_NOM = 7 Then
            IDATO = (7 / DIAS_NOM) * ACUM_INFO_AGUINALDO
        End If
19040:  GoTo 9526
420:    PAGADO1 = 1
        ' MAG1 collects MOVTOS days for one employee; with no sua.mdb it stays zero and 9930 adds
        ' nothing.
        MAG1 = 0
        If fs.FileExists(F185 & "sua.mdb") Then
        Else
            PAGADO1 = 1
            GoTo 9930
        End If
421:
        Dim cmdMov As New ADODB.Command
        ' Uses the connection opened at label 191, which exists only when sua.mdb was found.
        cmdMov.ActiveConnection = cons
        ' The employer key and the master's NUM_AFIL are passed as parameters rather than placed
        ' in the SQL text.
        cmdMov.CommandText = "select * from MOVTOS where REG_PATR = ? and NUM_AFIL = ?"
        cmdMov.Parameters.Append(cmdMov.CreateParameter("REG_PATR", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, REG_PATRb01))
        cmdMov.Parameters.Append(cmdMov.CreateParameter("NUM_AFIL", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, MCCB5r))
        rs.Open(cmdMov, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Each row jumps to 440 and comes back through 6401 to 430 for MoveNext; the loop ends
        ' after the last row or at once on an empty set.
        Do Until rs.EOF Or rs.BOF
            GoTo 440
430:        rs.MoveNext()
        Loop
        ' After the rows, 9930 adds MAG1 to TIMMSS2 and the record itself is added at 9640.
        rs.Close()
        PAGADO1 = 1
        GoTo 9930
440:    If (IsDBNull(rs.Fields("TIP_MOVS").Value)) Then TIP_MOVS = "" Else TIP_MOVS = rs.Fields("TIP_MOVS").Value
        ' A null FEC_INIC becomes "00/00/0000" and takes the same cuts; a value such as
        ' "15/03/2024" gives fecmov1 "150324", whose last two characters are compared with Text3
        ' as it stands.
        If (IsDBNull(rs.Fields("FEC_INIC").Value)) Then fecmov1 = "00/00/0000" Else fecmov1 = rs.Fields("FEC_INIC").Value
        If (IsDBNull(rs.Fields("TIP_RIE").Value)) Then MANTIL = "" Else MANTIL = rs.Fields("TIP_RIE").Value
        ' FECMOV2 is the same date in year-month-day order.
        FECMOV2 = Microsoft.VisualBasic.Right(fecmov1, 2) & Mid(fecmov1, 4, 2) & Microsoft.VisualBasic.Left(fecmov1, 2)
        fecmov1 = Mid(fecmov1, 1, 2) & Mid(fecmov1, 4, 2) & Microsoft.VisualBasic.Right(fecmov1, 2)
450:    If Microsoft.VisualBasic.Right(fecmov1, 2) = Text3.Text Then
        Else
            GoTo 6401
        End If
500:    If TIP_MOVS = "12" And (MANTIL = "1" Or MANTIL = "3") Then
        Else
            ' Only movements of type "12" with TIP_RIE "1" or "3" in that year add their NUM_DIAS
            ' to MAG1.
            GoTo 6401
        End If
510:    PREST2 = Val(rs.Fields("NUM_DIAS").Value)
512:    MAG1 += PREST2
6401:   GoTo 430
20040:  If kdep > LOF(4) / 150 Then
            ' Past the last department NO_DEPTO is set, and the scaling runs with the CLAVE_NOM
            ' left from before.
            NO_DEPTO = 1
            GoTo 19001
        End If
20050:  FileGet(4, RECORDs1, kdep, True)
20070:  If Mid(RECORDs1, 4, 2) = FECHAG1 Then
        Else
            GoTo 20110
        End If
20080:  CLAVE_NOM = Mid(RECORDs1, 132, 2)
        ' CLAVE_NOM, characters 132-133 of the matching department, is the payroll length the
        ' scaling at 19001 works with.
        NO_DEPTO = 0
        GoTo 19001
20110:  kdep += 1
        GoTo 20040
6700:   k19 = LOF(6) / 600
        ' Binary search of the yearly file, which must be ordered by key and then by the date at
        ' 6-11: k4 starts at the last record and L3 at the record count, L3 is halved before each
        ' comparison and k4 moves down or up by it, giving up when L3 falls below 0.01; with 8
        ' records the probes run 8, 4, then 2 or 6.
        k4 = LOF(6) / 600
        K5 = Int(k4)
        K6 = k4 - K5 + 1
6710:   L2 = k19
        L3 = k4
6711:   If LOF(6) / 600 = 0 Then
            ' An empty yearly file holds no capture, so the check passes at once.
            GoTo 9527
        End If
6720:   If k19 < 1 Then k19 = 1
6730:   If k19 > LOF(6) / 600 Then
            k19 = LOF(6) / 600
        End If
6740:   FileGet(6, RECORD6, k19, True)
6750:   If L3 < 0.01 Then
            GoTo 9527
        End If
6760:   vta1 = RECORD6
6770:   L2 = L2 / 2
        L3 = L3 / 2
6775:   clave_6s1 = Mid(vta1, 6, 6)
        clave_6s1 = Microsoft.VisualBasic.Right(clave_6s1, 2) & Mid(clave_6s1, 3, 2) & Microsoft.VisualBasic.Left(clave_6s1, 2)
6780:   clave_6s = Mid(vta1, 1, 4) & clave_6s1
6781:   If clave_6s > RECORDS2 Then
            k19 = k19 - L2
            k4 = k4 - L3
            k19 = Int(k4)
            K5 = Int(k4)
            K6 = k4 - K5 + 1
            GoTo 6720
        End If
6782:   If clave_6s < RECORDS2 Then
            k19 = k19 + L2
            k4 = k4 + L3
            k19 = Int(k4)
            K5 = Int(k4)
            K6 = k4 - K5 + 1
            GoTo 6720
        End If
6785:   k19 = k19 - 5
        ' An exact key-and-date match may land inside a run of equal records, so the search steps
        ' back five records and scans forward from there.
        If k19 <= 0 Then
            k19 = 1
        End If
6786:   If k19 > LOF(6) / 600 Then
            BPAAP = 0
            GoTo 9527
        End If
6787:   FileGet(6, RECORD6, k19, True)
        vta1 = RECORD6
6788:   clave_6s1 = Mid(vta1, 6, 6)
        clave_6s1 = Microsoft.VisualBasic.Right(clave_6s1, 2) & Mid(clave_6s1, 3, 2) & Microsoft.VisualBasic.Left(clave_6s1, 2)
6789:   clave_6s = Mid(vta1, 1, 4) & clave_6s1
        ' Character 500 of the yearly record must be "7" for a capture to count.
        NUMS = Mid(vta1, 500, 1)
6790:   VTA2 = Mid(vta1, 12, 6)
        ' VTA2 is the second date, at 12-17, in year-month-day order; the target appends MFEC1,
        ' the same Text2 date, so both dates must equal Text2.
        VTA2 = Microsoft.VisualBasic.Right(VTA2, 2) & Mid(VTA2, 3, 2) & Microsoft.VisualBasic.Left(VTA2, 2)
6791:   If clave_6s & VTA2 > RECORDS2 & MFEC1 Then
            ' The forward scan stops, reporting no capture, once key plus both dates sort past the
            ' target.
            BPAAP = 0
            GoTo 9527
        End If
6792:   If clave_6s & VTA2 & NUMS = RECORDS2 & MFEC1 & "7" Then
        Else
            GoTo 6794
        End If
6793:   BPAAP = 1
        GoTo 9527
6794:   k19 += 1
        GoTo 6786
15000:  If GSALIDA = 1 Then GoTo 9021
15010:  FileClose()
        ' NOMAS is rebuilt from the source on each run, so it is deleted after the second pass or
        ' after a failed rate calculation.
        Kill(La400.Text & "NOMAS" & ICOLORE & ".TXT")
16000:  List1.Focus()
        ProgressBar1.Visible = False
        ' TERMINA 3 closes the form here; the marker is still removed below.
        If TERMINA = 3 Then
            FileClose()
            Me.Close()
        End If
        FileClose()
        ' Removing the marker releases the wait loop at label 1 for the next run.
        If Dir(La400.Text & "duro331" & ICOLORE & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro331" & ICOLORE & ".txt")
        End If
11112:  Return True

    End Function

End Class
