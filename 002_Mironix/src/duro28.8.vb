' Prints, from a PrintPage handler, the accumulated deductions of each employee whose payroll
' records fall in the date range of Combo1 and Combo2, optionally narrowed to one department or to
' a group of departments. A duro284 marker file makes other runs for the same company wait. The
' handler then copies the matching payroll records into the scratch file NOMAS. It walks that
' file, grouping consecutive records by their 4-character key, and prints per employee a name
' line, detail lines, totals and employer amounts, then grand totals and an employee count. RC,
' the T and G accumulators and the flags s and LAVE are not declared in the method, so they keep
' their values from one PrintPage call to the next and let each page resume at the right record.
' RenSa records which step follows each line-count check at 10370, and 10373 jumps back to that
' step.
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    '******************************Reporte de Deducciones 284-8 288-2**************************************
    Private Sub imprimir1(ByVal sender As System.Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)

        Dim gj, FECHAC, LETRA, SEIS2, EST1, EST2, EST3, EST4, EST5, EST6, EST7 As String
        Dim TP1, TP2, TP3, TP4, TP5, TP6, INC, DATOS, DIRE3, DIRE2, DIRE, TP, FECHAD As String
        Dim PENSION, TOPE1, TOPE2, TRB, NO, DEPTO, TU, PERIODO, PTU, FECHA1, FECHA2, NOMI As String
        Dim ANCHO1, ANCHO2, Fecha1III, FECHA, DIAS, MES1, sep1, sep2, sep3, ANCHO As String
        Dim SEGRUPO, CLAVEACT, HEXA, HEXA1, FALTAS, SUELDO, SUELDO5, PRIMAS, CLAVE, GTO, IMPORTE, PSALDO As String
        Dim PT, PT1 As String
        Dim [SUB], CONSUL, SUB1, PF1, SUBFON, INFOR, RCVIS, RCRET, INFON, sar2, PF3, PF4, PF5, sar3 As String
        Dim PF6, PF7, SUBTOT, SUBTOT1, PF8, PF9, FED, SAR, RCV, PF10, PF11, PF12, PF13, INCPF12 As String
        Dim PF14, PF1b, PF15, PF16, PF17, PF18, PF19, SEGRUPO2, PSALDO2, PSALDO1 As String
        Dim INFONA, FONACOT, TDA, ZAPATO, INFOCOMI, TOTINF, APAR, REMB, REMB1, TOTPERC1, FALT As String
        Dim SUB11, IMSS1, SUBFON1, RCRET1, REMBT, RCVIS1, PF17T, PF7T, PF8T, PF3T, PF18T, PF9T As String
        Dim RCVT, PF11T, PF1T, PF16T, PF10T, PF13T, TOTPATS, SARPAT, SREPAT As String
        Dim Ingreso1, NOMBRE, NOMBRE1, NSS As String
        Dim IMSSG, SUBFONG, RCRETG, REMBG, RCVISG, PF17G, PF7G, PF8G, PF3G, PF18G, PF9G As String
        Dim RCVG, PF11G, PF1G, PF16G, PF10G, PF13G, TOTPATG, PSARG, PSREG As String
        Dim FAL1 As Object
        Dim TAM, TAM1, TITU As Single
        Dim j, D0, NOM, NOM1, NOM2, TAM2, TAM3, TAM4 As Double
        Dim V3, V2, V5, V4, V1, V, TRE, R1, SEIS, ocho1, PI As Double
        Dim PRI, GRUPO, HOJA, FAL, ISS, ISS1, MONTO, [LONG], TOPE3 As Double
        Dim WAP, W1, WA1, REND, EI, DEPTO1, W4, BVNO, BVCL, NUM1, NUM, CONT1 As Double
        Dim DIASDEV, DIASDEV1, MES, Nombra, Longi, INDIC, A9, ETI, CONT, SUEL1, IMSS2, ACFALT As Double
        Dim RenSa, TCD, TOTPERC, IMSSPAT, TOTPAT, SETOTPAT, ISRPAT, TOTISR, PSRE, PSAR As Double
        Dim PRIMA, nveces, nincapacidad, imsspatiago, imssobrero, imssempresa, TOTPAT1, TOTISR1 As Double
        Dim HR, LL, G9, G17, G18, G19, G20, G21 As Double

        ' gj holds the company suffix read from MCIA.TXT in the working directory. Every company
        ' file name below is La400.Text plus a base name, gj and an extension.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, gj$) : FileClose(1)
        'ESTAS RUTINAS PAR QUITAR LOS .TXT SE QUITARAN
        On Error GoTo 11111
        Dim Myerror As New String(" "c, 5)
        Myerror = "Error"
        ' Each pass writes a 5-byte record to errorred and errorred1, deletes the first and
        ' renames the second over it. If any of these file operations fails, control lands at
        ' 11111, which reports that another user has the company open and leaves without printing.
        For j = 1 To 5
            FileOpen(1, La400.Text & "errorred" & gj & ".txt", OpenMode.Random, , , 5)
            FilePut(1, Myerror, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & gj & ".txt", OpenMode.Random, , , 5)
            FilePut(1, Myerror, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & gj & ".txt")
            Rename(La400.Text & "errorred1" & gj & ".txt", La400.Text & "errorred" & gj & ".txt")
        Next j
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro284" & gj & ".txt") <> "" Then Kill(La400.Text & "duro284" & gj & ".txt")
11111:

        ' Reached through On Error. Before the duro284 marker is created, nothing is removed on
        ' this path; after it, an error comes through 11113, which removes it.
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Loops with no pause for as long as this company's duro284 marker exists, then creates it
        ' so that other runs wait in turn. The exits at 11113 and 16000 delete it again.
        If Dir(La400.Text & "duro284" & gj & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro284" & gj & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here on, an error goes to 11113, which closes the files and deletes the marker
        ' created just above before showing the busy message.
        On Error GoTo 11113

        FECHAC$ = Combo1.Text
        ' FECHAS checks the date text in FECHAC$. A non-zero D0 is taken as invalid, and the bad
        ' text is selected in its combo so it can be retyped.
        FECHAS(FECHAC$, D0)
        If D0 <> 0 Then
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            GoTo 16000
        End If
12:
        FECHAC$ = Combo2.Text
        FECHAS(FECHAC$, D0)
        If D0 <> 0 Then
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            GoTo 16000
        End If
13:
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        '*************Buscando las letras**********
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input) : Input(1, LETRA$) : FileClose(1)

        '*************Buscando las fuentes y los tamaños**********
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, NOM)
        Input(1, NOM1)
        Input(1, NOM2)
        ' Of the values read from FONTS.TXT, only TAM (the font size) is used below. LETRA$
        ' supplies the font family.
        Input(1, TAM)
        Input(1, TAM1)
        Input(1, TAM2)
        Input(1, TAM3)
        Input(1, TAM4)
        FileClose(1)

        '********************Buscando Datos de lineas de impresion*********' 
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        ' The LINEAS.TXT values are read in a fixed order. V4 is the line limit per page in paged
        ' mode and V5 the limit before the header repeats otherwise. R1 is the number of blank
        ' lines above the header, and ocho1 is the width of SEIS2$, the run of spaces put in front
        ' of every printed line.
        Input(1, V3)
        Input(1, V2)
        Input(1, V5)
        Input(1, V4)
        Input(1, V1)
        Input(1, V)
        Input(1, TRE)
        Input(1, R1)
        Input(1, SEIS)
        Input(1, ocho1)
        SEIS2$ = Space(ocho1)

        '****************************************Bold**********************
        Input(1, PI)
        '************************************************************
        FileClose(1)

5:
        Dim ig As Single = e1.MarginBounds.Left  'margen de la hoja
        Dim POS1 As Single
        ' Every line is drawn at x = ih, which is 100 units left of the page's left margin.
        Dim ih As Single = e1.MarginBounds.Left - 100
        Dim nTitleFont As Font
        ' PI = 0 selects a regular font; any other value selects bold.
        If PI = 0 Then
            nTitleFont = New Font(LETRA$, TAM, FontStyle.Regular)
        Else
            nTitleFont = New Font(LETRA$, TAM, FontStyle.Bold)
        End If
        ' IK is the vertical position of the last line drawn, and it starts one line down. Each
        ' line adds POS1, the font height, to IK before drawing.
        Dim IK As Single = nTitleFont.GetHeight(e1.Graphics) 'DEVUELVE LA ALTURA DE LA LINEA' 
        POS1 = nTitleFont.GetHeight(e1.Graphics) 'POS1= ANCHO DE LA LINEA FUENTE ACTUAL

        ' PRI decides the paging style at 10370. With 0 or 1, the page ends through HasMorePages
        ' once EI passes V4. With any other value, drawing continues and the header is reprinted
        ' after V5 lines.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input) : Input(1, PRI) : FileClose(1)
        If PRI = 0 Or PRI = 1 Then
        Else
            GoTo 2
        End If
10:
2:
20:
30:
        ' Each buffer is a fixed-length string sized to the record length of the random file it is
        ' read from: 600 for payroll, scratch and master records, 150 for departments, 84 and 325
        ' for the label and company records. This way FileGet fills a whole record.
        Dim DUTO As String = Space(600)
        Dim DUTO1 As String = Space(600)
        Dim DUTO2 As String = Space(150)
        Dim DUTO3 As String = Space(600)
        Dim en As String = Space(84)
        Dim en1 As String = Space(84)
        Dim en2 As String = Space(325)
31:
        ' GRUPO = 0 turns off the group filter taken from Text2.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input) : Input(1, GRUPO) : FileClose(1)
34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input) : Input(1, HOJA) : FileClose(1)

        ' FAL and FAL1 choose header captions: 0 or 3 prints PENSION, and any other value prints
        ' F.AHORRO.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input) : Input(1, FAL) : FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input) : Input(1, FAL1) : FileClose(1)


        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, gj$) : FileClose(1)

70:
        ' The first 84-byte record holds 9-character labels that start every 12 characters (1, 13,
        ' 25 and so on up to 73). They become column captions in the header.
        FileOpen(1, La400.Text & "DEDUCA" & gj & ".TXT", OpenMode.Random, , , 84) : FileGet(1, en1, 1, True) : FileClose()
        EST1$ = Mid$(en1, 1, 9)
        EST2$ = Mid$(en1, 13, 9)
        EST3$ = Mid$(en1, 25, 9)
        EST4$ = Mid$(en1, 37, 9)
        EST5$ = Mid$(en1, 49, 9)
        EST6$ = Mid$(en1, 61, 9)
        EST7$ = Mid$(en1, 73, 9)
        FileClose(1)
92:
        FileOpen(1, La400.Text & "PERCEA" & gj & ".TXT", OpenMode.Random, , , 84) : FileGet(1, en, 1, True) : FileClose()
        TP1$ = Mid$(en, 1, 9)
        TP2$ = Mid$(en, 13, 9)
        TP3$ = Mid$(en, 25, 9)
        TP4$ = Mid$(en, 37, 9)
        TP5$ = Mid$(en, 49, 9)
        TP6$ = Mid$(en, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, gj$) : FileClose(1)

        WAP = 1
        Dim TBL(100) As String

        'BUSCANDO VARIABLE DE INCONSISTENCIA DE DEDUCCIONES
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input) : Input(1, INC$) : FileClose(1)
150:
        FileOpen(1, La400.Text & "CIA" & gj & ".TXT", OpenMode.Random, , , 325) : FileGet(1, en2, 1, True)
        ' Only the first 40 characters of the company record stay in DATOS$; they are printed as
        ' the report's first line.
        DATOS$ = Strings.Left(en2, 255)
        FileClose(1)
155:
        DIRE3$ = Mid$(DATOS$, 58, 15)
        DIRE2$ = Mid$(DATOS$, 86, 15)
        DIRE$ = Mid$(DATOS$, 114, 15)
        DATOS$ = Mid$(DATOS$, 1, 40)
        FileClose(1)
        TP$ = "0000000000"
130:
        FileOpen(1, La400.Text & "FEDIA" & gj & ".TXT", OpenMode.Input) : Input(1, FECHAD$) : FileClose(1)
        ' The last two characters of FECHAD$ choose both this ISS file and the payroll file NOMI$
        ' opened at 1460.
        FileOpen(1, La400.Text & "ISS" & Strings.Right(FECHAD$, 2) & ".TXT", OpenMode.Input)
        Input(1, ISS) : Input(1, ISS1) : FileClose(1)
        MONTO = Val(ISS)
        [LONG] = 4
        NUMEROS(PENSION$, MONTO, [LONG])
        TOPE1$ = PENSION$
        MONTO = Val(ISS1)
        [LONG] = 4
        NUMEROS(PENSION$, MONTO, [LONG])
        TOPE2$ = PENSION$
        ' NUMEROS writes MONTO as text into PENSION$, with [LONG] as the width, and PENSION$ is
        ' reused this way throughout. TOPE1$ is later used as a percentage and TOPE3 as a
        ' fraction: for example, a TOPE2$ value of 10 gives TOPE3 = 0.1.
        TOPE3 = Val(TOPE2$) / 100
140:
        ' File #2 holds the master records that supply each key's name line, and #4 holds the
        ' departments. Both stay open until 15000 or 16000.
        FileOpen(2, La400.Text & "MSTNOM" & gj & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & gj & ".TXT", OpenMode.Random, , , 150)
        ' A department given only in Text4 gets 00 in Text3, and a one-digit Text3 is zero-padded,
        ' so the first two characters of DEPTO$ are a two-digit code.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then _
                Text3.Text = "00"
        If Len(Text3.Text) = 1 Then Text3.Text = "0" + Text3.Text
        ' NO$ is the last character of Combo3, or a space when Combo3 is empty. The value T
        ' suppresses the detail and name lines, so only totals print.
        NO$ = Strings.Right(" " & Combo3.Text, 1)
270:
        If GRUPO = 0 Then GoTo 300
        TRB$ = Text2.Text
290:
        If TRB$ = "" Then GoTo 300
        ' Group mode: TRB$ is padded to two digits, and the department scan (WA1 = 1 returns to
        ' 312) collects in TBL every department code whose characters 6-7 equal TRB$. DEPTO$ is
        ' still empty at 312, so control goes on to 320.
        TRB$ = Strings.Right("00" + TRB$, 2)
        W1 = 1
        WA1 = 1
        GoTo 2040
300:
        DEPTO$ = Text3.Text + Text4.Text
312:
        If DEPTO$ = "" Then GoTo 320
313:
        REND = 0
        EI = 1
314:
        ' TU$ is the two-digit code at the start of DEPTO$. The value 00 means no department is
        ' looked up, and only the rest of DEPTO$ filters the records at 1612.
        TU$ = Strings.Left(DEPTO$, 2)
        TU$ = Strings.Right("00" + TU$, 2)
315:
        If TU$ = "00" Then GoTo 320
316:
        W1 = 1
        WA1 = 2
        GoTo 2040
317:
        ' DEPTO1 is 1 when the scan at 2040 reached the end of the department file without finding
        ' TU$.
        If DEPTO1 = 1 Then
            DEPTO1 = 0
            MsgBox("El Departamento no existe.",)
            GoTo 15000
        End If
320:
        FECHA1$ = Combo1.Text
        FECHA2$ = Combo2.Text
1390:
1400:
        NOMI$ = "NOM" & Strings.Right(FECHAD$, 2) & gj & ".TXT"
1460:
        FileOpen(3, La400.Text & NOMI$, OpenMode.Random, , , 600)
        W4 = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:
        FileOpen(1, La400.Text & "NOMAS" & gj & ".TXT", OpenMode.Random, , , 600)
        BVNO = 1
        BVCL = 0
        HO = HO + 1
        EI = 1
        NUM1 = 1
        '********** CICLO PARA BUSCAR EL TIPO DE EMPRESA Y AHORRO DEL EMPLEADO)**********
1480:
        ANCHO1$ = "######.##"
        ANCHO2$ = "#####.##"
1490:
        ' Dates are turned from DDMMYY into YYMMDD so that a plain string comparison orders them
        ' by year, month and day. FECHA$ from each record gets the same treatment at 1570.
        FECHA1$ = Strings.Right(FECHA1$, 2) + Mid$(FECHA1$, 3, 2) + Strings.Left(FECHA1$, 2)
        FECHA2$ = Strings.Right(FECHA2$, 2) + Mid$(FECHA2$, 3, 2) + Strings.Left(FECHA2$, 2)
        ' Once RC is above 0, the scratch file NOMAS was already filled on an earlier page, so the
        ' filtering pass is skipped.
        If RC > 0 Then GoTo 9000
1500:
        If W4 > LOF(3) / 600 Then GoTo 9000
1510:
        FileGet(3, DUTO1, W4, True)

1540:
        ' Fecha1III$ is characters 191-192 of the payroll record followed by its 4-character key
        ' (characters 1-4). The department filters compare against it.
        Fecha1III$ = Mid$(DUTO1, 191, 2) + Mid$(DUTO1, 1, 4)
1550:
        FECHA$ = Mid$(DUTO1, 12, 6)
1570:
        FECHA$ = Strings.Right(FECHA$, 2) + Mid$(FECHA$, 3, 2) + Mid$(FECHA$, 1, 2)
1580:
        DIAMES(DIAS$, FECHA$, DIASDEV)
        MES = Val(Strings.Left(FECHA$, 2))
1590:
        If DIASDEV1 < 0 Then
            MES1$ = Mid$(FECHA$, 3, 2)
            MES1$ = Val(MES1$)
            MES1$ = MES1$ + 1
            MES1$ = Str$(CDbl(MES1$))
            MES1$ = Strings.Right("00" + Strings.Right(MES1$, Len(MES1$) - 1), 2)
            Mid(FECHA$, 3, 2) = MES1$
        End If
1600:
        If Not TRB$ = "" Then GoTo 1640
1610:
        If DEPTO$ = "" Then GoTo 1630
1611:
        If Not TU$ = "00" Then GoTo 1620
1612:
        ' Example: Text3 00 and Text4 12 give DEPTO$ 0012 and TU$ 00. A record then passes when
        ' its key starts with 12 and its date is in range.
        If FECHA$ >= FECHA1$ And FECHA$ <= FECHA2$ And Mid$(Fecha1III$, 3, Len(DEPTO$) - 2) = Strings.Right(DEPTO$, Len(DEPTO$) - 2) Then GoTo 1680
        GoTo 1700
1620:
        ' Example: with DEPTO$ 0512, only records whose characters 191-192 are 05 and whose key
        ' starts with 12 pass, besides the date check.
        If FECHA$ >= FECHA1$ And FECHA$ <= FECHA2$ And Mid$(Fecha1III$, 1, Len(DEPTO$)) = DEPTO$ Then GoTo 1680
        GoTo 1700
1630:
        If FECHA$ >= FECHA1$ And FECHA$ <= FECHA2$ Then GoTo 1680
        GoTo 1700
1640:
        ' Group mode: the record passes when its characters 191-192 equal any code collected in
        ' TBL(1) to TBL(WAP - 1).
        For NUM = 1 To WAP - 1
1650:
            If FECHA$ >= FECHA1$ And FECHA$ <= FECHA2$ And Mid$(Fecha1III$, 1, 2) = TBL(NUM) Then GoTo 1680
1660:
        Next NUM

1670:
        GoTo 1700
1680:
        DUTO = DUTO1
        CONT1 = CONT1 + 1
        ' CONT1 counts every in-range record, including those dropped next. A 9 at character 500
        ' drops the record. Text1 S keeps only records with T at character 499, N keeps only those
        ' with a space there, and any other Text1 keeps both.
        If Mid$(DUTO1, 500, 1) = "9" Then GoTo 1700

        If Text1.Text = "S" Then If Not Mid$(DUTO1, 499, 1) = "T" Then GoTo 1700
        If Text1.Text = "N" Then If Not Mid$(DUTO1, 499, 1) = " " Then GoTo 1700

1690:
        ' Kept records are written to NOMAS consecutively from record 1, in the payroll file's
        ' order, and the report reads them back in that order.
        FilePut(1, DUTO, CInt(NUM1), True)

        NUM1 = NUM1 + 1
1700:
        ProgressBar1.Value = W4
        W4 = W4 + 1
        GoTo 1500
2040:
        ' Reaching the end of the department file sets DEPTO1 = 1 (not found) and returns through
        ' 2111.
        If W1 > LOF(4) / 150 Then
            DEPTO1 = 1
            GoTo 2111
        End If
2050:
        FileGet(4, DUTO2, W1, True)
2060:
        ' TU$ is still empty in group mode, which takes the 2090 branch.
        If TU$ = "" Then GoTo 2090
2070:
        If Not Mid$(DUTO2, 4, 2) = TU$ Then GoTo 2110
2080:
        PTU = Mid$(DUTO2, 12, 40)
        GoTo 2100
2090:
        ' Every matching department is added to TBL. PTU and PERIODO$ keep the values of the last
        ' match.
        If Mid$(DUTO2, 6, 2) = TRB$ Then
            PERIODO$ = Mid$(DUTO2, 132, 2)
            TBL(WAP) = Mid$(DUTO2, 4, 2)
            PTU = Mid$(DUTO2, 82, 10) + Mid$(DUTO2, 134, 17)
            WAP = WAP + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        PERIODO$ = Mid$(DUTO2, 132, 2)
        DEPTO1 = 0
        GoTo 2111
2110:
        W1 = W1 + 1
        GoTo 2040
2111:
        ' WA1 tells which caller started the scan: 1 for the group filter, 2 for the department
        ' check at 317.
        If WA1 = 1 Then GoTo 312
        If WA1 = 2 Then GoTo 317
9000:
9020:
        RC = RC + 1
        Nombra = 1
        sep1$ = Space(2)
        sep2$ = Space(1)
        sep3$ = Space(3)
        ANCHO$ = "##.##"
        Longi = 1
        INDIC = 1
        EI = 1
        REND = 0
        TITU = 0
        '********EVALUANDO NUMERO DE EMPLEADOS************
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        ' The header is not drawn here. 9460 draws it when the page's first record is read, and
        ' TITU records that this is done.
        GoTo 9450
9030:
        ' R1 blank lines open the page above the company name.
        For A9 = 1 To R1
            IK = IK + POS1
            e1.Graphics.DrawString(SEIS2$ & " ", nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        Next A9
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & Strings.Left(DATOS$, 45), nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        IK = IK + POS1
        ' The YYMMDD range is put back in DD/MM/YY order for the title. HO is the sheet number,
        ' raised at 1470 on each page and at 10372.
        e1.Graphics.DrawString(SEIS2$ & "ACUMULADO DE DEDUCCIONES DE " & PTU & " DEL " & Strings.Right(FECHA1$, 2) + "/" + Mid$(FECHA1$, 3, 2) + "/" + Strings.Left(FECHA1$, 2) + " A " + Strings.Right(FECHA2$, 2) + "/" + Mid$(FECHA2$, 3, 2) + "/" + Strings.Left(FECHA2$, 2) + Space(17) + "HOJA NO.= " + Str$(HO), nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & New String("-", 126), nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & "         N O M B R E                       R. F. C.              REG.IMSS     F.ING.", nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        If FAL1 = 0 Or FAL1 = 3 Then
            PT$ = "PENSION  "
        Else
            PT$ = "F.AHORRO "
        End If
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & "DIAS             SUB.EMPLEO      IMSS       ISR    INFONAVIT   FONACOT1  " + EST1$ + "  " + EST5$ + "  " + EST2$ + "  " + EST3$ + "  " + EST4$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        If FAL = 0 Or FAL = 3 Then
            PT1$ = "PENSION  "
        Else
            PT1$ = "F.AHORRO "
        End If
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & "                 " + PT$ + "   " + EST7$ + "      RCV      " _
            + PT1$ + EST6$ + "  TAR.SUB     " + TOPE1$ + "%       2% SAR     5% INFON.", nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & New String("-", 126), nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        '*************************************************************************
        '                     AQUI EMPIEZA EL CICLO DEL NOMINA TX (LEYENDO)
        '*************************************************************************
        If ETI = 1 Then GoTo 9465
        ' ETI 2 returns to the pending step at 10373 after a header repeat. ETI 1, tested above,
        ' goes on with the record just read.
        If ETI = 2 Then GoTo 10373

9450:
        ' Once RC is past the last scratch record, CONT 1 prints the last employee's totals and
        ' then the grand totals. When those totals already ended the previous page (s = 0 at
        ' 10371 or 9452), the page goes straight to the grand totals, and when the grand totals
        ' did (LAVE = 1 at 9980), to 9981.
        If Not RC > LOF(1) / 600 Then GoTo 9460
9451:
        If s = 0 Then GoTo 9452
        CONT = 1
        GoTo 9700
9452:
        s = 0
        If LAVE = 1 Then GoTo 9981
        GoTo 9970
9453:
        GoTo 15000
9460:
        FileGet(1, DUTO, RC, True)
        If TITU = 0 Then TITU = 1 : ETI = 1 : GoTo 9030
9465:
        ' s = 0 on a page's first record means there is no previous key to compare, so no totals
        ' are due yet.
        If s = 0 Then GoTo 9525
9500:
        ' Consecutive scratch records with the same 4-character key belong to one employee. A new
        ' key first prints the previous employee's totals, and CONT = 2 brings control back to
        ' 9525 for this record afterwards.
        If Mid$(DUTO, 1, 4) = ANT Then GoTo 9525
        REND = 1
        CONT = 2
        GoTo 9700
9525:
        SUEL1 = Val(Mid$(DUTO, 18, 8))
        SEGRUPO$ = Mid$(DUTO, 191, 2)
        ' 19000 scales SUEL1 into IMSS2 and returns to 9526.
        GoTo 19000
9526:
        CLAVEACT$ = Mid$(DUTO, 1, 4)
540:
        HEXA$ = Mid$(DUTO, 6, 6)
        HEXA1$ = Mid$(DUTO, 12, 6)
580:
        FALTAS$ = Mid$(DUTO, 197, 8)
        DIAS$ = Mid$(DUTO, 205, 8)
590:
        SUELDO$ = Mid$(DUTO, 18, 8)
        SUELDO5$ = Mid$(DUTO, 26, 8)
        PRIMAS$ = Mid$(DUTO, 481, 8)
        ' The printed salary field is IMSS2 at width 8, not the raw characters 18-25.
        MONTO = IMSS2
        [LONG] = 8
        NUMEROS1(PENSION$, MONTO, [LONG])
        SUELDO$ = PENSION$

595:
        CLAVE$ = Mid$(DUTO, 36, 11)
        GTO$ = Mid$(DUTO, 48, 11)
        IMPORTE$ = Mid$(DUTO, 60, 11)
        PSALDO$ = Mid$(DUTO, 489, 2)
600:
        [SUB] = Mid$(DUTO, 72, 11)
        CONSUL$ = Mid$(DUTO, 156, 11)
605:
        SUB1$ = Mid$(DUTO, 108, 11)
        PF1$ = Mid$(DUTO, 96, 11)
        ' sep3$ puts three spaces in front of each 8-character field so it lines up with the
        ' 11-character fields in the printed columns.
        SUBFON$ = sep3$ + Mid$(DUTO, 501, 8)
        INFOR$ = sep3$ + Mid$(DUTO, 509, 8)
        RCVIS$ = sep3$ + Mid$(DUTO, 517, 8)
        RCRET$ = sep3$ + Mid$(DUTO, 525, 8)
        INFON$ = sep3$ + Mid$(DUTO, 533, 8)
        sar2$ = sep3$ + Mid$(DUTO, 541, 8)
610:
        PF3$ = Mid$(DUTO, 222, 11)
        PF4$ = Mid$(DUTO, 234, 11)
        PF5$ = Mid$(DUTO, 246, 11)
        sar3$ = Mid$(DUTO, 438, 11)
615:
        PF6$ = Mid$(DUTO, 258, 11)
        PF7$ = Mid$(DUTO, 270, 11)
        SUBTOT$ = sep3$ + Mid$(DUTO, 281, 8)
        SUBTOT1$ = sep3$ + "     .00"
        PF8$ = Mid$(DUTO, 180, 11)
620:
        PF9$ = sep3$ + Mid$(DUTO, 289, 8)
        FED$ = sep3$ + Mid$(DUTO, 345, 8)
        SAR$ = sep3$ + Mid$(DUTO, 353, 8)
        RCV$ = sep3$ + Mid$(DUTO, 361, 8)
        PF10$ = sep3$ + Mid$(DUTO, 449, 8)
625:
        PF11$ = Mid$(DUTO, 270, 11)
        PF12$ = Mid$(DUTO, 84, 11)
        PF13$ = Mid$(DUTO, 84, 11)
        ' When INCDESP.TXT does not hold S, the field at 84 is zeroed in PF12$ and PF13$. This
        ' keeps it out of TOTPERC1$ and out of TIN1.
        If Not INC$ = "S" Then PF13$ = "       0.00" : PF12$ = "       0.00" : INCPF12$ = Mid$(DUTO, 84, 11)
        PF14$ = sep3$ + Mid$(DUTO, 417, 8)
        PF1b$ = sep3$ + Mid$(DUTO, 337, 8)
630:
        PF15$ = Mid$(DUTO, 120, 11)
        PF16$ = Mid$(DUTO, 144, 11)
        PF17$ = sep3$ + Mid$(DUTO, 409, 8)
631:
        PF18$ = sep3$ + Mid$(DUTO, 457, 8)
        PF19$ = sep3$ + Mid$(DUTO, 465, 8)
        SEGRUPO2$ = Mid$(DUTO, 191, 2)
        PSALDO2$ = Mid$(DUTO, 491, 8)
        PSALDO1$ = sep3$ + Mid$(DUTO, 491, 8)
        '*********INFONACOT************
        INFONA$ = Mid$(DUTO, 297, 8)
        FONACOT$ = Mid$(DUTO, 305, 8)
        TDA$ = Mid$(DUTO, 313, 8)
        ZAPATO$ = Mid$(DUTO, 321, 8)
        INFOCOMI$ = Mid$(DUTO, 329, 8)
        ' TOTINF$ adds the three 11-character fields at 374, 386 and 398.
        MONTO = Val(Mid$(DUTO, 374, 11)) + Val(Mid$(DUTO, 386, 11)) + Val(Mid$(DUTO, 398, 11))
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        TOTINF$ = PENSION$
640:
        APAR$ = Mid$(DUTO, 131, 12)
        REMB$ = Mid$(DUTO, 168, 11)
        ' A minus sign at character 131 moves the amount, without its sign, into REMB1$ and zeroes
        ' APAR$. Otherwise APAR$ keeps the amount and REMB1$ is zero. Example: a field of -
        ' followed by 50.00 gives REMB1$ 50.00, and PF11$ is then added to it.
        If Strings.Left(APAR$, 1) = "-" Then
            REMB1$ = Strings.Right(APAR$, 11)
            APAR$ = "        .00"
        Else
            APAR$ = Strings.Right(APAR$, 11)
            REMB1$ = "        .00"
        End If
        MONTO = Val(REMB1$) + Val(PF11$)
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        REMB1$ = PENSION$
645:

        ' TOTPERC1$ sums seventeen fields. It is added to TIN, which, after PF6, PF13 and TOTINF
        ' are taken out, becomes the base for the employer amounts at 9700.
        MONTO = Val(PF15$) + Val(PF8$) + Val(PF3$) + Val(PF4$) + Val(CLAVE$) + Val(PF5$) + Val(sar3$) + Val(PF6$) + Val(IMPORTE$) + Val(GTO$) + Val(PF1$) + Val([SUB]) + Val(SUBFON$) + Val(INFOR$) + Val(RCVIS$) + Val(PF13$) + Val(TOTINF$)
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        TOTPERC1$ = PENSION$

        FALT$ = Mid$(DUTO, 213, 8)
        If Val(FALT$) = 0 Then GoTo 9590
9582:
        ' Example: with a scaled salary of 0, GTO 300 and FALT 2, ACFALT is 150, and the salary
        ' column shows 150.
        If Val(SUELDO$) = 0 And Val(GTO$) > 0 Then
            ACFALT = Val(GTO$) / Val(FALT$)
        Else
            ACFALT = 0
        End If
9590:
        ' D0T sums each employee's scaled salary and prints as the first total column. A record
        ' read again after its name line ended the page (LAVE = 1) was summed on that page.
        If LAVE = 0 Then D0T = D0T + Val(SUELDO$) + ACFALT
        MONTO = Val(SUELDO$) + ACFALT
        [LONG] = 8
        NUMEROS1(PENSION$, MONTO, [LONG])
        SUELDO$ = PENSION$

9610:
        ' A page's first record (s = 0) or a new key (REND = 1) first looks up and prints the
        ' employee's name. Later records of the same employee go straight to the detail lines.
        If s = 0 Or REND = 1 Then GoTo 9840
9615:
        If Not NO$ = "T" Then
9620:
            IK = IK + POS1
            ' The first detail line holds the salary, characters 6-11 split as XX-XX-XX, and
            ' amounts. The second line has the same layout, using characters 12-17.
            e1.Graphics.DrawString(SEIS2$ & Strings.Right(SUELDO$, 7) + " " + Strings.Left(HEXA$, 2) + "-" + Mid$(HEXA$, 3, 2) + "-" + Strings.Right(HEXA$, 2) + _
                                   REMB1$ + PF16$ + APAR$ + REMB$ + SUB1$ + CONSUL$ + PF17$ + SUBTOT$ + PF9$ + SAR$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)

9635:
            IK = IK + POS1
            e1.Graphics.DrawString(SEIS2$ & SEGRUPO2$ + " " + PSALDO$ + "   " + Strings.Left(HEXA1$, 2) + "-" + Mid$(HEXA1$, 3, 2) + "-" + Strings.Right(HEXA1$, 2) + PF1b$ + FED$ + RCV$ + PF14$ + PF10$ + PSALDO1$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)


        End If
9640:
        ' The T accumulators hold the current employee and are printed and cleared at 9700 and
        ' 9750. The G accumulators hold the whole run for the totals at 9970.
        T0 = T0 + Val(REMB1$)
        T1 = T1 + Val(PF16$)
        T2 = T2 + Val(APAR$)
        T3 = T3 + Val(REMB$)
        T4 = T4 + Val(SUB1$)
        T5 = T5 + Val(CONSUL$)
        T6 = T6 + Val(PF10$)
        T7 = T7 + Val(PF17$)
        T8 = T8 + Val(SUBTOT$)
        T15 = T15 + Val(PF9$)
        T10 = T10 + Val(SAR$)
        T11 = T11 + Val(FED$)
        T12 = T12 + Val(SAR$)
        T13 = T13 + Val(RCV$)
        T14 = T14 + Val(PF14$)
        T42 = T42 + Val(PF1b$)
        T16 = T16 + Val(PSALDO1$)
        TSAR = TSAR + Val(ZAPATO$)
        TSRE = TSRE + Val(INFOCOMI$)
        TIN = TIN + Val(TOTPERC1$)
        TIN1 = TIN1 + Val(PF13$)
        IDM1 = IDM1 + Val(TOTINF$)
        PTU1 = PTU1 + Val(PF6$)
9650:
        G0 = G0 + Val(REMB1$)
        G1 = G1 + Val(PF16$)
        G2 = G2 + Val(APAR$)
        G3 = G3 + Val(REMB$)
        G4 = G4 + Val(SUB1$)
        G5 = G5 + Val(CONSUL$)
        G6 = G6 + Val(PF10$)
        G7 = G7 + Val(PF17$)
        G8 = G8 + Val(SUBTOT$)
        G15 = G15 + Val(PF9$)
        G10 = G10 + Val(SAR$)
        G11 = G11 + Val(FED$)
        G12 = G12 + Val(SAR$)
        G13 = G13 + Val(RCV$)
        G14 = G14 + Val(PF14$)
        G42 = G42 + Val(PF1b$)
        G16 = G16 + Val(PSALDO1$)

9670:
        ' ANT keeps this key for the comparison at 9500, and s = 1 marks that a record of this
        ' page has been handled.
        dep = Mid$(DUTO, 1, 2)
        ANT = Mid$(DUTO, 1, 4)
        s = 1

        BVCL = 1

        TCD = 0
9680:
        s = 1

        If Not NO$ = "T" Then
            ' Two lines were drawn, and RenSa 2 makes the line check resume at 9690, which moves
            ' on to the next scratch record. With NO$ = T nothing is drawn and the check is
            ' skipped.
            EI = EI + 2
            RenSa = 2
            GoTo 9699
        End If
9690:
        ' The progress bar follows RC through the scratch file.
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo 9450
9700:

        MONTO = D0T
        [LONG] = 7
        NUMEROS1(PENSION$, MONTO, [LONG])
        SUB11$ = PENSION$
        MONTO = T0
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        IMSS1$ = PENSION$
        MONTO = T2
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        SUBFON1$ = PENSION$
        MONTO = T5
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        RCRET1$ = PENSION$
        MONTO = T1
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        REMBT$ = PENSION$
        MONTO = T4
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        RCVIS1$ = PENSION$
        MONTO = T6
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF17T$ = PENSION$
        MONTO = T7
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF7T$ = PENSION$
        MONTO = T8
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF8T$ = PENSION$
        MONTO = T3
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF3T$ = PENSION$
        MONTO = T10
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF18T$ = PENSION$
        MONTO = T11
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF9T$ = PENSION$
        MONTO = T12
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        RCVT$ = PENSION$
        MONTO = T13
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF11T$ = PENSION$
        MONTO = T14
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF1T$ = PENSION$
        MONTO = T42
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF16T$ = PENSION$
        MONTO = T15
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF10T$ = PENSION$
        MONTO = T16
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF13T$ = PENSION$
        ' Employer amounts are rounded to cents with Int(x * 100 + 0.5) / 100. Example: TIN 1000,
        ' PTU1 100, TIN1 0, IDM1 50 and a TOPE1$ of 2 give 850 * 0.02 = 17.00. With TOPE3 at 0.1,
        ' IMSSPAT is 1.70 and TOTPAT is 18.70.
        TOTPERC = Int(((TIN - (PTU1 + TIN1 + IDM1)) * (Val(TOPE1$) / 100) * 100) + 0.5) / 100
        IMSSPAT = Int(TOTPERC * TOPE3 * 100 + 0.5) / 100
        TOTPAT = TOTPERC + IMSSPAT
        SETOTPAT = Int(((TIN - (PTU1 + TIN1 + IDM1)) * 0.02 * 100) + 0.5) / 100
        ISRPAT = Int(SETOTPAT * TOPE3 * 100 + 0.5) / 100
        TOTISR = SETOTPAT + ISRPAT
        ' The last two total columns are the employee's sums of characters 321-328 and 329-336.
        PSRE = TSRE
        PSAR = TSAR
        MONTO = TOTPAT
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        TOTPATS$ = PENSION$
        MONTO = PSAR
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        SARPAT$ = PENSION$
        MONTO = PSRE
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        SREPAT$ = PENSION$

        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & Space(15) + New String("-", 112), nTitleFont, System.Drawing.Brushes.Black, ih, IK)
9701:
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & SUB11$ + Space(9) + IMSS1$ + REMBT$ + SUBFON1$ + PF3T$ + RCVIS1$ + RCRET1$ + PF7T$ + PF8T$ + PF10T$ + PF18T$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)
9710:
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & Space(16) + PF16T$ + PF9T$ + PF11T$ + PF1T$ + PF17T$ + PF13T$ + TOTPATS$ + SARPAT$ + SREPAT$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)


        ' emp counts the employees whose totals were printed, for the count line at 9982.
        emp = emp + 1
9720:
        'NUMEROS EMPLEADOS
9702:
        ' The employee's bases reach the grand bases and its totals are cleared (9750) before
        ' the page is checked after the blank line (RenSa 5).
        EI = EI + 3
        RenSa = 4
        GoTo 9750

9750:
        TING = TING + TIN
        TING1 = TING1 + TIN1
        TIDM1 = TIDM1 + IDM1
        TPTU1 = TPTU1 + PTU1
        PTU1 = 0
        TIN = 0
        TIN1 = 0
        IDM1 = 0
        TSAR = 0
        TSRE = 0
        T0 = 0
        D0T = 0

        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        PRIMA = 0
        nveces = 0
        nincapacidad = 0
        imsspatiago = 0
        imssobrero = 0
        imssempresa = 0

        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
9760:
        ' TOTPAT, PSAR and PSRE were computed at 9700 and are not cleared above, so they are added
        ' to the run totals here.
        TOTPAT1 = TOTPAT1 + TOTPAT
        TOTISR1 = TOTISR1 + TOTISR
        P3 = P3 + PSAR
        P4 = P4 + PSRE
9765:
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & Space(85), nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        EI = EI + 1
        RenSa = 5
        GoTo 9699
9780:
        ' CONT says why the totals were printed. CONT 1, at the end of the scratch file, leads to
        ' the grand totals; CONT 2, on a new key, goes back to process that record.
        If CONT = 1 Then GoTo 9452
        If CONT = 2 Then GoTo 9525
9840:
        ' The master file is walked forward from BVNO, which restarts at 1 on each page, so the
        ' matching needs both files in ascending key order. A master key above the wanted one, or
        ' the file's end, means the key is missing: a message is shown, and the details still
        ' print without a name line.
        If BVNO > LOF(2) / 600 Then
            REND = 0
            MsgBox("LA CLAVE " + Mid$(DUTO, 1, 4) + " NO EXISTE")
            GoTo 9940
        End If
9850:

        FileGet(2, DUTO3, BVNO, True)

9880:
        If Strings.Left(DUTO3, 4) > Strings.Left(DUTO, 4) Then
            REND = 0
            MsgBox("LA CLAVE " + Mid$(DUTO, 1, 4) + " NO EXISTE")
            GoTo 9940
        End If
9890:
        If Not Strings.Left(DUTO3, 4) = Strings.Left(DUTO, 4) Then GoTo 9960
9900:
        Ingreso1$ = Mid$(DUTO3, 73, 2) + "/" + Mid$(DUTO3, 75, 2) + "/" + Mid$(DUTO3, 77, 2)
        ' The name is built from characters 6-27 and 127-141 of the master record, with each $
        ' replaced by a space.
        NOMBRE$ = Mid$(DUTO3, 6, 22) + Mid$(DUTO3, 127, 15)
        For HR = 1 To Len(NOMBRE$)
            If Mid$(NOMBRE$, HR, 1) = "$" Then
                Mid$(NOMBRE$, HR, 1) = " "
            End If
        Next HR
        NOMBRE1$ = NOMBRE$
        ' NSS$ has 13 characters and prints as groups of 4, 6 and 3 joined by dashes.
        NSS$ = Mid$(DUTO3, 28, 10) + Mid$(DUTO3, 124, 3)
        PENSION$ = Mid$(DUTO3, 38, 11)
9910:
        ' LAVE = 1 means this name line was already drawn before the previous page ended, so it is
        ' not drawn again.
        If LAVE = 1 Then
            LAVE = 0
        Else
            IK = IK + POS1
            e1.Graphics.DrawString(SEIS2$ & Strings.Left(DUTO3, 4) + " " + NOMBRE1$ + " " + Strings.Left(NSS$, 4) + "-" + Mid$(NSS$, 5, 6) + "-" + Strings.Right(NSS$, 3) + "       " + PENSION$ + " " + Ingreso1$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)
9930:
            EI = EI + 1
            ' RenSa 6 resumes at 9931, which prints the detail lines for this record.
            RenSa = 6
            GoTo 9699
        End If
9931:
        REND = 0
9940:
        GoTo 9615
9951:
        REND = 0
9960:
        BVNO = BVNO + 1
        GoTo 9840
9970:
        MONTO = G0
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        IMSSG$ = PENSION$
        MONTO = G2
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        SUBFONG$ = PENSION$
        MONTO = G5
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        RCRETG$ = PENSION$
        MONTO = G1
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        REMBG$ = PENSION$
        MONTO = G4
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        RCVISG$ = PENSION$
        MONTO = G6
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF17G$ = PENSION$
        MONTO = G7
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF7G$ = PENSION$
        MONTO = G8
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF8G$ = PENSION$
        MONTO = G3
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF3G$ = PENSION$
        MONTO = G10
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF18G$ = PENSION$
        MONTO = G11
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF9G$ = PENSION$
        MONTO = G12
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        RCVG$ = PENSION$
        MONTO = G13
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF11G$ = PENSION$
        MONTO = G14
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF1G$ = PENSION$
        MONTO = G42
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF16G$ = PENSION$
        MONTO = G15
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF10G$ = PENSION$
        MONTO = G16
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PF13G$ = PENSION$

        ' The grand employer total is recomputed from the summed bases with the same formula as
        ' 9700, overwriting TOTPAT1. It can therefore differ by a cent from the sum of the rounded
        ' per-employee totals.
        TOTPERC = Int(((TING - (TPTU1 + TING1 + TIDM1)) * (Val(TOPE1$) / 100) * 100) + 0.5) / 100

        IMSSPAT = Int(TOTPERC * TOPE3 * 100 + 0.5) / 100
        TOTPAT1 = TOTPERC + IMSSPAT
        MONTO = TOTPAT1
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        TOTPATG$ = PENSION$
        MONTO = P3
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PSARG$ = PENSION$
        MONTO = P4
        [LONG] = 11
        NUMEROS(PENSION$, MONTO, [LONG])
        PSREG$ = PENSION$
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & " ", nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        EI = EI + 1
        RenSa = 8
        GoTo 9699

9975:
        IK = IK + POS1
        ' The first line of grand totals uses the same column order as the employee totals at
        ' 9701.
        e1.Graphics.DrawString(SEIS2$ & "TOTALES =       " + IMSSG$ + _
                               REMBG$ + SUBFONG$ + PF3G$ + RCVISG$ + RCRETG$ + PF7G$ + PF8G$ + PF10G$ + PF18G$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)

9980:
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & Space(16) + PF16G$ + PF9G$ + PF11G$ + PF1G$ + PF17G$ + PF13G$ + TOTPATG$ + PSARG$ + PSREG$, nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        EI = EI + 2
        RenSa = 9
        LAVE = 1
        GoTo 9699
9981:
        IK = IK + POS1
        e1.Graphics.DrawString(SEIS2$ & " ", nTitleFont, System.Drawing.Brushes.Black, ih, IK)
        EI = EI + 1
        RenSa = 10
9699:
        GoTo 10370
9982:
        IK = IK + POS1
        ' This is the report's last line. The run accumulators are then cleared, and 15000 deletes
        ' the scratch file.
        e1.Graphics.DrawString(SEIS2$ & "NUMERO DE EMPLEADOS     = " + Str$(emp), nTitleFont, System.Drawing.Brushes.Black, ih, IK)

10000:
        G0 = 0
        G1 = 0
        G2 = 0
        G3 = 0
        G4 = 0
        G5 = 0
        G6 = 0
        G7 = 0
        G8 = 0
        G9 = 0
        G17 = 0
        G18 = 0
        G19 = 0
        G20 = 0
        G21 = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G15 = 0
        G16 = 0
10010:
        TOTPAT1 = 0
        TOTISR1 = 0
        P3 = 0
10020:
        T0 = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        PRIMA = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
10040:
        G0 = 0
        G1 = 0
        G2 = 0
        G3 = 0
        G4 = 0
        G5 = 0
        G6 = 0
        G7 = 0
        G8 = 0
        G9 = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G15 = 0
        G16 = 0
10050:
        GoTo 9453
10370:
        If PRI = 0 Or PRI = 1 Then
        Else
            GoTo 10372
        End If

10371:

        ' In paged mode the page ends once EI exceeds V4 lines. After an employee total and its
        ' blank line (RenSa 5), RC steps back and s is cleared so the next page re-reads the same
        ' record. After a name line (RenSa 6), LAVE is also set, which 9590 and 9910 read.
        If EI > V4 And RenSa = 5 Then

            RC = RC - 1
            s = 0

            e1.HasMorePages = True
            GoTo 16000

        ElseIf EI > V4 And RenSa = 6 Then
            RC = RC - 1
            s = 0
            LAVE = 1
            e1.HasMorePages = True
            GoTo 16000
        ElseIf EI > V4 Then
            e1.HasMorePages = True
            GoTo 16000
        End If

        GoTo 10373
10372:
        ' Continuous mode: once EI exceeds V5, the line count restarts, the sheet number grows and
        ' the header is drawn again. ETI = 2 sends control from the header to 10373.
        If EI > V5 Then
            EI = 1
            HO = HO + 1
            ETI = 2
            GoTo 9030
        End If
10373:
        ' RenSa names the step that follows each line check, and the value set just before GoTo
        ' 9699 selects it here.
        If RenSa = 2 Then GoTo 9690
        If RenSa = 4 Then GoTo 9750
        If RenSa = 5 Then GoTo 9780
        If RenSa = 6 Then GoTo 9931
        If RenSa = 7 Then GoTo 9951
        If RenSa = 8 Then GoTo 9975
        If RenSa = 9 Then GoTo 9981
        If RenSa = 10 Then GoTo 9982
19000:
        ' Combo4 N keeps the salary as read. Otherwise, the department whose characters 4-5 equal
        ' the record's characters 191-192 gives a period code LL that scales the salary. If no
        ' department matches, PERIODO$ keeps its earlier value.
        If Combo4.Text = "N" Then
            IMSS2 = SUEL1
            GoTo 19040
        End If
        W1 = 1
        GoTo 20040
19001:

        LL = Val(PERIODO$)
19010:
        ' Examples: LL 5 with SUEL1 500 gives 7 / 5 * 500 = 700, and LL 13 with SUEL1 1300 gives
        ' 1500. LL 7 and 10 leave the salary unchanged, and any other LL keeps IMSS2 from the
        ' previous record.
        If LL >= 1 And LL <= 6 Then
            IMSS2 = 7 / LL * SUEL1
        End If
19020:
        If LL = 10 Then
            IMSS2 = 10 / LL * SUEL1
        End If
19030:
        If LL = 13 Or LL = 15 Then
            IMSS2 = 15 / LL * SUEL1
        End If
        If LL = 7 Then
            IMSS2 = 7 / LL * SUEL1
        End If
19040:
        GoTo 9526
20040:
        If W1 > LOF(4) / 150 Then
            DEPTO1 = 1
            GoTo 19001
        End If
20050:
        FileGet(4, DUTO2, W1, True)
20070:
        If Mid$(DUTO2, 4, 2) = SEGRUPO$ Then
20080:
            PERIODO$ = Mid$(DUTO2, 132, 2)
            DEPTO1 = 0
            GoTo 19001
        End If
20110:
        W1 = W1 + 1
        GoTo 20040
15000:
        ' Reached after the count line, and also when the department is not found. Files are
        ' closed first because Kill cannot delete a file that is still open.
        FileClose()
        If Dir(La400.Text & "NOMAS" & gj & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & gj & ".TXT")
        FileClose()
16000:
        ' Normal exits, including a page that continues on the next one, end here. The progress
        ' bar is hidden and the duro284 marker is deleted so the next page or run can take it.
        FileClose()
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro284" & gj & ".txt") <> "" Then
            Kill(La400.Text & "duro284" & gj & ".txt")
        End If
11112:
    End Sub

End Class
