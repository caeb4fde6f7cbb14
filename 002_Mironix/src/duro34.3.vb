' Builds a per-employee salary-integration report for one company from within a PrintPage handler.
' Payroll records inside a chosen date range, optionally narrowed to a department, a department
' group or an employee key, are copied once into the NOMAS work file. They are then read back in
' key order, summed per employee, matched against the employee master and turned into daily
' averages, seniority and a capped total. NOMBASE chooses the output: 2 draws lines on the page, 5
' writes the total back into the master record, and other values fill List1 and the labels. A
' duro342 marker file allows one run per company at a time, labeled blocks act as subroutines
' whose return point is chosen by regdir, fgshn, FECEND and FLasash, and a page break sets
' HasMorePages and ends the call so the printing system calls again for the next page.
Partial Friend Class duro34
    Inherits System.Windows.Forms.Form

    Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)

        Dim cia As String
        Dim mal As Double
        Dim textofecha As String
        Dim NOMBASE As Double
        Dim SepEndRem, SepObliga, analitico, ImpSDI, SepAguin, SepPVaca, Uso, Uso1, cuantos, saltadedusepl, longletra As Double
        Dim ESPACIOS As String
        Dim espantes1, espantes, espantes2, espantes4, espantes8, espantes9, espantes10, espantes11, espantes12 As Double
        Dim espantes13, espantes14, espantes15, espantes16, espantes17, espantes18 As Double
        Dim ARCHLETRAS As String
        Dim tipofont, altofont, anchofont As Double
        Dim PITCHbb, PITCHbb3 As Single
        Dim PITCHbb5, PITCHbb6, PITCHbb7, PITCHbb8, PITCHbb10 As Double
        Dim RECIBO, VACA, calcvaca, GRUPO, HEXENT As Double
        Dim CUR87, CUR86, CUR85, CUR84, CUR83, CUR82 As String
        Dim YU87, YU86, YU85, YU84, YU83, YU82 As String
        Dim USOCIA As Double
        Dim sel As String
        Dim VARR1, VARR2, VARR11, VARR12, VARR13 As String
        Dim CIADOS1, CIADOS2, CIADOS3, CIADOS4, CIADOS5 As String
        Dim fecti As String
        Dim misfolio As Double
        Dim wgre, wgre1, wgre2, wgre3, wgre4, wgre5, wgre6, wgre7, WGREP As String
        Dim reccve, regdir, fd, vuelta2 As Double
        Dim flagfe, flagclave As Double
        Dim www As String
        Dim rrr, RECNO55, flaghy, xQ, FEBRI, re As Double
        Dim DOS111, DOS113 As String
        Dim Contend, strsb5 As String
        Dim descripdes, abre As String
        Dim contador, contador1, contadoelemento, flag As Double
        Dim lineasimp1() As String
        Dim lineasimp2() As String
        Dim espaciodos, espaciobl, espaces3, mascaranomb As String
        Dim nesp, fgshn, FECEND, doslineas As Double
        Dim SUELCOMP As String
        Dim clave, Contractual, tipocont, fecting, FECFROZ As String
        Dim sumapercep, sumadeduc, pueTOTAL, cveca As String
        Dim ECOSSUM, ecos, ecos2, SUELD44, tipnomi, FDIV As Double
        Dim DEPSTR As String
        Dim DEPSTRTR, TTOS As Double
        Dim NETM0, PTUNO1, DSMIN2, FECCON, IONOM3, IONDOS2, IONDO1, IONN0 As String
        Dim ESP, Esp1, ESP2, ESP4, ESP8, ESP9 As String
        Dim IONDO01, IONDO02, IONDO03, IONDO04, IONDO05, IONDO06, Esp10, ESPTT, IONDO07 As String
        Dim ESP11, ESP12, ESP13, ESP14, ESP15 As String
        Dim IONDO60, IONDOML, PR105, Metecarr, ESP19, ESP8G As String
        Dim NETNO5, NETNO6, ESP16, ESP17, ESP18, veca, lochispa0, lochispa1 As String
        Dim PRIMADOMINICAL, ESP4G, ESP9G, ESP20G, NETNO10, NETNO11, IONDO08, ESP21 As String
        Dim DOMUCHAS As Double
        Dim CUENTADOSUM As String
        Dim EMSW As Double
        Dim IONNUM As String
        Dim HEXSUE, HEXT1, HEXT2 As Double
        Dim DISALARIO As Double
        Dim TRE, IRES, OPE, HOP, DATE1, GRE, FUM, RCC, TRWER, MAGIA, BIM As Double
        Dim SUMA12, SUMA13, SUMA14, SUMA15, SUMA16 As Double
        Dim TOT11, TOT12, TOT13, TOT14, TOT15, TOT16, TOT17, TOT18, TOT19, TOT20 As Double
        Dim TOT21, TOT22, TOT23, TOT24, TOT25, TOT26 As Double
        Dim TOT75, TOT78, TOT83, TOT86, TOT87, TOT88, TOT89, TOT90 As Double
        Dim daroc, TRETXT, OPETXT, GRETXT, IRESTXT, DATE1TXT, FUMTXT, RCCTXT, TRWERTXT, HOPTXT As String
        Dim BIMTXT, SUMA12TXT, SUMA13TXT, SUMA14TXT, SUMA15TXT, SUMA16TXT As String
        Dim ratadep, PORRA, diasrata1 As Double
        Dim PORRATA1, PORRA1, PORRA2 As String
        Dim DIAMIN, PTU, PTUDO1, PTUDO2, DICON, DEDCON, PTUSALDOS, PTUDIAS, CRO, CCM, ISCCM, PORCEN, ISVT As Double
        Dim [TO], TOTALI, SDI As Double
        Dim TRETOT, PTUDO2TXT, PTUDO1TXT, TOTALI1, DIAMIN1, PTUNO11, CCM1, ISVT1, ISCCM1, DICON1, DEDCON1, TOO1, SDITXT As String
        Dim regis2 As String
        Dim NCIA, NCIA1, NEMP, NEMP1, empacum, numemp1, FLasash As Double
        Dim formatear As String
        Dim w6 As Double
        Dim nom, curp, rfc, FEC, ECHA12, OPPP, IPC, vecareg, VARVAR As String
        Dim FECCON1 As String
        Dim TRE1, TRE2, TRE3, TRE4, TRE5, TRE6, TRE7 As Double
        Dim ANOCOMP, DIASTRA1, DIASTRA2, DIASTRA3, DIASTRA4, DIASANT, ANOSANT As Double

        ' The company code read here becomes part of the lock, marker and data file names below,
        ' so each company has its own set.
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, cia)
        FileClose(1)
        ' From here on, any runtime error, not only a failed lock, jumps to label 11111 and ends
        ' the call with the busy-company message; once the duro342 marker is made, it passes
        ' through 11113, which removes it.
        On Error GoTo 11111
        ' Five characters, the same as the record length of 5 used by the two random-access opens
        ' below, so each FilePut writes one whole record.
        Dim errorred As New String(" "c, 5)
        errorred = "Error"
        Dim vuelta As Double
        vuelta = 1
        ' Five rounds of write, delete and rename on the two errorred files; if any of these calls
        ' fails, for example because another process holds a file, control jumps to label 11111
        ' before the marker is created.
        Do
            FileOpen(1, La400.Text & "errorred" & cia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, errorred, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & cia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, errorred, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & cia & ".txt")
            Rename(La400.Text & "errorred1" & cia & ".txt", La400.Text & "errorred" & cia & ".txt")
            vuelta = vuelta + 1
        Loop While vuelta <= 5
        FileClose()
        GoTo 1
11113:  FileClose()
        ' Label 11113 is reached only through the error handler installed after the marker is
        ' created; it closes all files, deletes the marker and then falls into the busy message,
        ' so a later runtime error is reported with that same text.
        If Dir(La400.Text & "duro342" & cia & ".txt") <> "" Then Kill(La400.Text & "duro342" & cia & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        ' Ends the method; if this run had made a marker, it was already deleted at label 11113.
        GoTo 11112
1:      If Dir(La400.Text & "duro342" & cia & ".txt") <> "" Then GoTo 1

        ' The label above waits, with no timeout, while a duro342 marker exists. Creating the
        ' marker here marks this company as in use until label 16000 (or 11113 on an error)
        ' deletes it.
        FileOpen(1, La400.Text & "duro342" & cia & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From now on a runtime error goes through label 11113, which removes this run's marker.
        On Error GoTo 11113
        textofecha = Combo1.Text
        ' Only mal = 0 after FECHAS lets the run go on; each rejected date deletes the marker here
        ' because Exit Sub bypasses the cleanup at label 16000.
        FECHAS(textofecha, mal)
        If mal = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro342" & cia & ".txt")
            Exit Sub
        End If
112:    textofecha = Combo2.Text
        FECHAS(textofecha, mal)
        If mal = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro342" & cia & ".txt")
            Exit Sub
        End If

20:     textofecha = Text7.Text
        FECHAS(textofecha, mal)
        If mal = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
            Kill(La400.Text & "duro342" & cia & ".txt")
            Exit Sub
        End If

21:     List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' Fixed-length buffers sized to the records they receive (600 for payroll and master, 150
        ' for departments, 72 for the label files, 325 for the company), so each FileGet fills one
        ' whole record.
        Dim REGNOMAS As New String(" "c, 600)
        Dim registro As New String(" "c, 600)
        Dim lin3 As New String(" "c, 150)
        Dim registro0 As New String(" "c, 600)
        Dim lin5 As New String(" "c, 72)
        Dim lin6 As New String(" "c, 72)
        Dim regcia As New String(" "c, 325)
        ' NOMBASE picks the output: 2 draws on the page, 5 writes TOTALI back into the master
        ' file, other values add lines to List1 and fill the labels.
        FileOpen(1, CurDir() & "\" & "RECORD1.TXT", OpenMode.Input)
        Input(1, NOMBASE)
        FileClose(1)
        'LEE RECORD DE LINEAS PARA PRIMERA HOJA
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, SepEndRem)
        Input(1, SepObliga)
        Input(1, analitico)
        Input(1, ImpSDI)
        Input(1, SepAguin)
        Input(1, SepPVaca)
        Input(1, Uso)
        Input(1, Uso1)
        Input(1, cuantos)
        Input(1, saltadedusepl)
        ' ESPACIOS, saltadedusepl spaces wide, is the left indent put before every printed line.
        ESPACIOS = Space(saltadedusepl)
        Input(1, longletra)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS1.TXT", OpenMode.Input)
        Input(1, espantes1)
        Input(1, espantes)
        Input(1, espantes2)
        Input(1, espantes4)
        Input(1, espantes8)
        Input(1, espantes9)
        Input(1, espantes10)
        Input(1, espantes11)
        Input(1, espantes12)
        Input(1, espantes13)
        Input(1, espantes14)
        Input(1, espantes15)
        Input(1, espantes16)
        Input(1, espantes17)
        Input(1, espantes18)
        FileClose(1)
        ' LINEAS3 overwrites the first nine values just read from LINEAS1, so only espantes13 to
        ' espantes18 keep their LINEAS1 values.
        FileOpen(1, La400.Text & "LINEAS3.TXT", OpenMode.Input)
        Input(1, espantes1)
        Input(1, espantes)
        Input(1, espantes2)
        Input(1, espantes4)
        Input(1, espantes8)
        Input(1, espantes9)
        Input(1, espantes10)
        Input(1, espantes11)
        Input(1, espantes12)
        FileClose(1)
        'LEE ARCHIVO DE LETRAS
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, ARCHLETRAS)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, tipofont)
        Input(1, altofont)
        Input(1, anchofont)
        Input(1, PITCHbb)
        Input(1, PITCHbb3)
        Input(1, PITCHbb5)
        Input(1, PITCHbb6)
        Input(1, PITCHbb7)
        Input(1, PITCHbb8)
        Input(1, PITCHbb10)
        FileClose(1)
        Dim anchosuel As Single
        anchosuel = e1.MarginBounds.Left
        Dim anchosueldiapond As Single
        Dim hyp As Single
        hyp = e1.MarginBounds.Left - 100
        Dim face As System.Drawing.Font
        ' A nonzero longletra switches the report font to bold; the font name comes from
        ' LETRAS.TXT and the size from PITCHbb.
        If longletra = 0 Then
            face = New System.Drawing.Font(ARCHLETRAS, PITCHbb, FontStyle.Regular)
        Else
            face = New System.Drawing.Font(ARCHLETRAS, PITCHbb, FontStyle.Bold)
        End If
        Dim hte As Single
        ' hte is the vertical position of the next line: it starts one font height down, and each
        ' drawn line first adds anchosueldiapond, which is the same height.
        hte = face.GetHeight(e1.Graphics)
        anchosueldiapond = face.GetHeight(e1.Graphics)

        'LEE ARCHIVO RECIBO
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        ' RECIBO 0 or 1 ends the page once more than ImpSDI lines are counted at label 40700; any
        ' other value redraws the header on the same page after analitico lines.
        Input(1, RECIBO)
        FileClose(1)
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        ' VACA equal to 3 selects the 0.3 rate, 18 days and one extra unit of PORRA at label
        ' 40439; other values give 0.25 and 15 days.
        Input(1, VACA)
        Input(1, calcvaca)
        FileClose(1)
30:
31:     FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
34:
41:     FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        ' HEXENT = 1 enables the FDIV limit after label 9590 and the deduction from IONDO07 when
        ' DISALARIO is computed, for tipnomi 5, 6, 7 and 15.
        Input(1, HEXENT)
        FileClose(1)

        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, cia)
        FileClose(1)
70:     FileOpen(1, La400.Text & "DEDUCA" & cia & ".TXT", OpenMode.Random, , , 72)
        ' The first 72-byte record holds six 9-character labels spaced 12 characters apart, at
        ' positions 1, 13, 25, 37, 49 and 61.
        FileGet(1, lin5, 1, True)
        FileClose()
        CUR87 = Mid(lin5, 1, 9)
        CUR86 = Mid(lin5, 13, 9)
        CUR85 = Mid(lin5, 25, 9)
        CUR84 = Mid(lin5, 37, 9)
        CUR83 = Mid(lin5, 49, 9)
        CUR82 = Mid(lin5, 61, 9)
        FileClose(1)
92:     FileOpen(1, La400.Text & "PERCEA" & cia & ".TXT", OpenMode.Random, , , 72)
        ' Same layout as DEDUCA; YU87 and YU84 appear in the column headers, and the prefixes of
        ' YU87, YU83, YU84 and YU82 decide which caps run after label 95915.
        FileGet(1, lin6, 1, True)
        lin5 = lin6
        FileClose()
        YU87 = Mid(lin5, 1, 9)
        YU86 = Mid(lin5, 13, 9)
        YU85 = Mid(lin5, 25, 9)
        YU84 = Mid(lin5, 37, 9)
        YU83 = Mid(lin5, 49, 9)
        YU82 = Mid(lin5, 61, 9)
        FileClose(1)
100:    FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, cia)
        FileClose(1)
        USOCIA = 1
        Dim TIMPNOMINA(100) As String
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        ' Unless sel is "S", PR105 and IONDOML are set to zero for each record after label 625, so
        ' that field adds nothing to the sums.
        Input(1, sel)
        FileClose(1)
150:    FileOpen(1, La400.Text & "CIA" & cia & ".TXT", OpenMode.Random, , , 325)
        ' The 325-character company record splits into its first 255 and last 70 characters; the
        ' page header prints the first 45 characters of VARR1.
        FileGet(1, regcia, 1, True)
        VARR1 = Strings.Left(regcia, 255)
        VARR2 = Strings.Right(regcia, 70)
        FileClose(1)
155:    VARR11 = Mid(VARR1, 58, 15)
        VARR12 = Mid(VARR1, 86, 15)
        VARR13 = Mid(VARR1, 114, 15)
        FileClose(1)
        CIADOS1 = "0000000000"
        CIADOS2 = Strings.Left(VARR1, 45)
        CIADOS3 = Strings.Right(VARR1, 30) & Mid(VARR2, 1, 5)
        CIADOS4 = Mid(VARR2, 17, 35)
        CIADOS5 = Mid(VARR1, 142, 45)
130:    FileOpen(1, La400.Text & "FEDIA" & cia & ".TXT", OpenMode.Input)
        ' The last two characters of fecti choose both the MIN1 file read next and the NOM payroll
        ' file opened at label 1400; misfolio is the base of the cap applied to TOTALI.
        Input(1, fecti)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(fecti, 2) & ".TXT", OpenMode.Input)
        Input(1, misfolio)
        FileClose(1)
140:    FileOpen(2, La400.Text & "MSTNOM" & cia & ".TXT", OpenMode.Random, , , 600)
        ' The employee master (600-byte records, file 2) and the department file (150-byte
        ' records, file 4) stay open until FileClose at label 15000.
        FileOpen(4, La400.Text & "MSTDEP" & cia & ".TXT", OpenMode.Random, , , 150)
        ' With only Text4 filled, Text3 becomes "00", so wgre5 starts with the any-department code
        ' handled at label 315.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        ' DateString is month-day-year, so wgre2 takes the six-character day, month,
        ' two-digit-year layout that ECHA12 also has and that label 41120 expects.
        wgre2 = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 2)
        wgre = Text7.Text
        ' Text1 right-justified to two characters; a positive value replaces the divisor DIAMIN at
        ' label 40431.
        wgre1 = Strings.Right("  " & Text1.Text, 2)
        wgre4 = wgre1
270:    If GRUPO = 0 Then
        Else
            'EXTRAE EL DEPARTAMENTO
            wgre3 = Text2.Text
290:        If wgre3 = "" Then GoTo 300
            ' In group mode the scan at label 2040 runs with wgre6 still unset, which compares
            ' equal to an empty string, so each department whose code at position 6 equals wgre3
            ' has its code at position 4 appended to TIMPNOMINA, advancing USOCIA past the last
            ' entry.
            wgre3 = Strings.Right("00" & wgre3, 2)
            reccve = 1
            ' regdir 1 returns to label 312, where wgre5, also unset on this path, equals an empty
            ' string, so no department or key filter is added to the group filter.
            regdir = 1
            GoTo 4
        End If
300:    wgre5 = Text3.Text & Text4.Text
312:    If wgre5 = "" Then GoTo 320
313:    flagfe = 0
        flagclave = 0
        vuelta2 = 1
314:    wgre6 = Strings.Left(wgre5, 2)
        ' The first two characters of wgre5, padded to two digits, are the department; "00" skips
        ' the lookup and at label 1611 matches any department.
        wgre6 = Strings.Right("00" & wgre6, 2)
315:    If wgre6 = "00" Then GoTo 320
316:    reccve = 1
        ' regdir 2 returns to label 317, which ends the run with a message when no department
        ' matched (fd = 1).
        regdir = 2
4:      GoTo 2040
317:    If fd = 1 Then fd = 0 : MsgBox("El Departamento no existe.") : GoTo 15000
320:    WGREP = Combo1.Text
        wgre7 = Combo2.Text
1390:
1400:   www = "NOM" & Strings.Right(fecti, 2) & cia & ".TXT"
1460:   FileOpen(3, La400.Text & www, OpenMode.Random, , , 600)
        rrr = 1
        If LOF(3) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:   FileOpen(1, La400.Text & "NOMAS" & cia & ".TXT", OpenMode.Random, , , 600)
        RECNO55 = 1
        flaghy = 0
        HO += 1
        vuelta2 = 1
        xQ = 1
        ' HULE is not a local, so its value survives between PrintPage calls; once it is nonzero a
        ' call skips filling NOMAS and goes straight to label 9000 to reuse it.
        If HULE = 0 Then HULE = 1 Else GoTo 9000

1480:   DOS111 = "######.##"
        DOS113 = "#####.##"
1490:   WGREP = Strings.Right(WGREP, 2) & Mid(WGREP, 3, 2) & Strings.Left(WGREP, 2)
        ' Both limits become year-month-day so the string comparisons below order by date. A
        ' payroll record passes when its date at position 12, reordered the same way, is in range
        ' and: with a group, its department at 191 is in TIMPNOMINA; with department "00", its key
        ' starts with the rest of wgre5; with another department, department plus key starts with
        ' wgre5; with no filter, the date alone decides. For example Text3 "03" and Text4 "01"
        ' keep department 03 records whose key starts with "01".
        wgre7 = Strings.Right(wgre7, 2) & Mid(wgre7, 3, 2) & Strings.Left(wgre7, 2)
1500:   If rrr > LOF(3) / 600 Then GoTo 9000
1510:   FileGet(3, registro0, rrr, True)
1540:   Contend = Mid(registro0, 191, 2) & Mid(registro0, 1, 4)
1550:   strsb5 = Mid(registro0, 12, 6)
1570:   strsb5 = Strings.Right(strsb5, 2) & Mid(strsb5, 3, 2) & Mid(strsb5, 1, 2)
1580:
1590:
1600:   If wgre3 <> "" Then GoTo 1640
1610:   If wgre5 = "" Then GoTo 1630
1611:   If wgre6 <> "00" Then GoTo 1620
1612:   If strsb5 >= WGREP And strsb5 <= wgre7 And Mid(Contend, 3, Len(wgre5) - 2) = Strings.Right(wgre5, Len(wgre5) - 2) Then GoTo 1680 Else GoTo 1700
1620:   If strsb5 >= WGREP And strsb5 <= wgre7 And Mid(Contend, 1, Len(wgre5)) = wgre5 Then GoTo 1680 Else GoTo 1700
1630:   If strsb5 >= WGREP And strsb5 <= wgre7 Then GoTo 1680 Else GoTo 1700
1640:   For re = 1 To USOCIA - 1
1650:       If strsb5 >= WGREP And strsb5 <= wgre7 And Mid(Contend, 1, 2) = TIMPNOMINA(re) Then GoTo 1680
1660:
        Next
1670:   GoTo 1700
1680:   REGNOMAS = registro0
        ' FEBRI counts every record that passed; records with "9" at position 500 are counted but
        ' not copied to NOMAS.
        FEBRI = FEBRI + 1
        If Mid(registro0, 500, 1) = "9" Then
        Else
1690:       FilePut(1, REGNOMAS, CInt(xQ), True)
            ' xQ is the next NOMAS record number, so matches are stored one after another in
            ' payroll-file order.
            xQ = xQ + 1
        End If
1700:   ProgressBar1.Value = rrr
        rrr = rrr + 1
        GoTo 1500

2040:   If reccve > LOF(4) / 150 Then fd = 1 : GoTo 2111
2050:   FileGet(4, lin3, reccve, True)
2060:   If wgre6 = "" Then GoTo 2090
2070:   If Mid(lin3, 4, 2) <> wgre6 Then GoTo 2110
2080:   descripdes = Mid(lin3, 12, 40)
        ' In department mode the first record whose code at position 4 equals wgre6 gives
        ' descripdes and abre, and fd = 0 marks it found.
        GoTo 2100
2090:   If Mid(lin3, 6, 2) = wgre3 Then abre = Mid(lin3, 132, 2) : TIMPNOMINA(USOCIA) = Mid(lin3, 4, 2) : descripdes = Mid(lin3, 82, 10) & Mid(lin3, 134, 17) : USOCIA = USOCIA + 1 : GoTo 2110
        ' In group mode a match does not stop the scan, so all matching departments are appended
        ' and the scan runs off the end with fd = 1.
        GoTo 2110
2100:   abre = Mid(lin3, 132, 2)
        fd = 0
        GoTo 2111
2110:   reccve = reccve + 1
        GoTo 2040
2111:   If regdir = 1 Then GoTo 312
        If regdir = 2 Then GoTo 317

9000:   RC = RC + 1
        contador = 1
        contador1 = 1
        ReDim lineasimp1(45)
        ReDim lineasimp2(45)
        If NOMBASE = 5 Then
        Else
            If NOMBASE = 1 Then GoTo 9020
5:          If RECIBO = 0 Or RECIBO = 1 Then
            Else
                GoTo 12
            End If
11:
12:
13:
        End If
9020:   contador = 1
        espaciodos = Space(2)
        espaciobl = Space(1)
        espaces3 = Space(3)
        mascaranomb = "##.##"
        contadoelemento = 1
        flag = 1
        vuelta2 = 1
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        GoTo 9450
9380:   If NOMBASE = 5 Then
        Else
            ' NOMBASE 2 draws the header on the page; other values except 5 put the title and
            ' column names on the three labels.
            If NOMBASE = 2 Then GoTo 9390
            If descripdes = "" Then descripdes = "   NOMINA GLOBAL   "
            label7.Text = "INTEGRACION DE SALARIO " & descripdes & " DEL " & Strings.Right(WGREP, 2) & "/" & Mid(WGREP, 3, 2) & "/" & Strings.Left(WGREP, 2) & " A " & Strings.Right(wgre7, 2) & "/" & Mid(wgre7, 3, 2) & "/" & Strings.Left(wgre7, 2)
            Label8.Text = "INGRESO   DIAS  Sueldo   AGUINAL  P.VACAC. DIARIO   INTEGR.  EXTRAS   INTEGR. "
            Label9.Text = Space(16) & Strings.Left(YU87, 8) & " INTEGR.   OTROS   INTEGR.  " & Strings.Left(YU84, 8) & " INTEGR.  TOTAL    S.D.I. "
        End If
        GoTo 9391
9390:   For nesp = 1 To Uso1
            hte = hte + anchosueldiapond
            e1.Graphics.DrawString(ESPACIOS & " ", face, System.Drawing.Brushes.Black, hyp, hte)
        Next
        hte = hte + anchosueldiapond
        ' Company name followed by the current date as day-month-year.
        e1.Graphics.DrawString(ESPACIOS & Strings.Left(VARR1, 45) & "      " & Mid(DateString, 4, 2) & "-" & Strings.Left(DateString, 2) & "-" & Strings.Right(DateString, 4), face, System.Drawing.Brushes.Black, hyp, hte)
        If descripdes = "" Then descripdes = "   NOMINA GLOBAL   "
        hte = hte + anchosueldiapond
        ' The range limits are shown back in day/month/year order, followed by the page number.
        e1.Graphics.DrawString(ESPACIOS & "INTEGRACION DE SALARIO " & descripdes & " DEL " & Strings.Right(WGREP, 2) & "/" & Mid(WGREP, 3, 2) & "/" & Strings.Left(WGREP, 2) & " A " & Strings.Right(wgre7, 2) & "/" & Mid(wgre7, 3, 2) & "/" & Strings.Left(wgre7, 2) & Space(17) & "HOJA NO.= " & Str(HO), face, System.Drawing.Brushes.Black, hyp, hte)
        hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & New String("-"c, 135), face, System.Drawing.Brushes.Black, hyp, hte)
        hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & "         N O M B R E                       R. F. C.              REG.IMSS             Sueldo   Aguinaldo  PRIMA VAC.", face, System.Drawing.Brushes.Black, hyp, hte)
        hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & "INGRESO     DIAS  DIARIO INTEGRADO H.EXTRAS  INTEGRADO  " & YU87 & " INTEGRADO    OTROS  INTEGRADO " & YU84 & " INTEGRADO TOTAL INT.   S.D.I.", face, System.Drawing.Brushes.Black, hyp, hte)
        hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & New String("-"c, 135), face, System.Drawing.Brushes.Black, hyp, hte)
9391:   If fgshn = 1 Then GoTo 9525
        ' fgshn says where the header block returns: 1 goes on with the record just read, 2
        ' resumes the step that was pending when the header was redrawn mid-page.
        If fgshn = 2 Then GoTo 40703
9450:   If doslineas <> 1 Then GoTo 9455
9454:   If RC > LOF(1) / 600 And vuelta2 = 1 Then GoTo 9452
9455:   If Not (RC > LOF(1) / 600) Then GoTo 9460
9451:   FECEND = 1
        ' After the last NOMAS record, FECEND = 1 makes the flush at label 9700 finish with the
        ' end-of-report block.
        GoTo 9700
9452:   GoTo 9970
9453:   GoTo 15000
9460:   FileGet(1, REGNOMAS, RC, True)
        ' The first record of each call draws the header and is then processed without a key
        ' comparison.
        If flagfe = 0 Then fgshn = 1 : GoTo 9380
9500:   If Mid(REGNOMAS, 1, 4) = SUELCOMP Then GoTo 9525
        ' A key different from SUELCOMP ends the previous employee: FECEND = 2 makes the flush at
        ' label 9700 come back to label 9525 for this record, so NOMAS must hold each employee's
        ' records together.
        flagclave = 1
        FECEND = 2
        GoTo 9700
9525:   clave = Mid(REGNOMAS, 1, 4)
540:    Contractual = Mid(REGNOMAS, 6, 6)
        tipocont = Mid(REGNOMAS, 12, 6)
580:    fecting = Mid(REGNOMAS, 197, 8)
        FECFROZ = Mid(REGNOMAS, 205, 8)
590:    sumapercep = Mid(REGNOMAS, 18, 8)
        sumadeduc = Mid(REGNOMAS, 26, 8)
        pueTOTAL = Mid(REGNOMAS, 481, 8)
        ECOSSUM = Val(Mid(REGNOMAS, 18, 8))
        cveca = Mid(REGNOMAS, 191, 2)
        ' Detours through the department scan at label 19000 to find abre for cveca; control comes
        ' back at label 591.
        GoTo 19000
591:    If Val(pueTOTAL) = 8224 Then ecos = 0 Else ecos = Val(pueTOTAL) 'PARA QUITAR ESPACIO QDO ENVIAN A LIQ.
        ecos2 = Val(sumadeduc)
        DEPSTRTR = SUELD44
        TTOS = 8
        NUMEROS1(DEPSTR, DEPSTRTR, TTOS)
        ' sumapercep is replaced by SUELD44 formatted 8 wide, so DOMUCHAS and the caps below use
        ' the scaled value instead of the raw field.
        sumapercep = DEPSTR
595:    NETM0 = Mid(REGNOMAS, 36, 11)
        PTUNO1 = Mid(REGNOMAS, 48, 11)
        DSMIN2 = Mid(REGNOMAS, 60, 11)
        FECCON = Mid(REGNOMAS, 489, 2)
600:    IONOM3 = Mid(REGNOMAS, 72, 11)
        IONDOS2 = Mid(REGNOMAS, 156, 11)
605:    IONDO1 = Mid(REGNOMAS, 108, 11)
        IONN0 = Mid(REGNOMAS, 96, 11)
        ' The three-space prefixes do not change the sums, because Val skips leading blanks.
        ESP = espaces3 & Mid(REGNOMAS, 501, 8)
        Esp1 = espaces3 & Mid(REGNOMAS, 509, 8)
        ESP2 = espaces3 & Mid(REGNOMAS, 517, 8)
        ESP4 = espaces3 & Mid(REGNOMAS, 525, 8)
        ESP8 = espaces3 & Mid(REGNOMAS, 533, 8)
        ESP9 = espaces3 & Mid(REGNOMAS, 541, 8)
610:    IONDO01 = Mid(REGNOMAS, 222, 11)
        IONDO02 = Mid(REGNOMAS, 234, 11)
        IONDO03 = Mid(REGNOMAS, 246, 11)
        IONDO04 = Mid(REGNOMAS, 438, 11)
615:    IONDO05 = Mid(REGNOMAS, 258, 11)
        IONDO06 = Mid(REGNOMAS, 270, 11)
        Esp10 = espaces3 & Mid(REGNOMAS, 281, 8)
        ESPTT = espaces3 & "     .00"
        IONDO07 = Mid(REGNOMAS, 180, 11)
620:    ESP11 = espaces3 & Mid(REGNOMAS, 289, 8)
        ESP12 = espaces3 & Mid(REGNOMAS, 345, 8)
        ESP13 = espaces3 & Mid(REGNOMAS, 353, 8)
        ESP14 = espaces3 & Mid(REGNOMAS, 361, 8)
        ESP15 = espaces3 & Mid(REGNOMAS, 449, 8)
625:    IONDO60 = Mid(REGNOMAS, 270, 11)
        IONDOML = Mid(REGNOMAS, 84, 11)
        PR105 = Mid(REGNOMAS, 84, 11)
        If sel <> "S" Then PR105 = "       0.00" : IONDOML = "       0.00" : Metecarr = Mid(REGNOMAS, 84, 11)
        ESP19 = espaces3 & Mid(REGNOMAS, 417, 8)
        ESP8G = espaces3 & Mid(REGNOMAS, 337, 8)
630:    NETNO5 = Mid(REGNOMAS, 120, 11)
        NETNO6 = Mid(REGNOMAS, 144, 11)
        ESP16 = espaces3 & Mid(REGNOMAS, 409, 8)
631:    ESP17 = espaces3 & Mid(REGNOMAS, 457, 8)
        ESP18 = espaces3 & Mid(REGNOMAS, 465, 8)
        veca = Mid(REGNOMAS, 191, 2)
        lochispa0 = Mid(REGNOMAS, 297, 8)
        lochispa1 = Mid(REGNOMAS, 305, 8)
        ' PRIMADOMINICAL is the sum of the three 11-character fields at 374, 386 and 398,
        ' formatted 11 wide by NUMEROS.
        DEPSTRTR = Val(Mid(REGNOMAS, 374, 11)) + Val(Mid(REGNOMAS, 386, 11)) + Val(Mid(REGNOMAS, 398, 11))
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        PRIMADOMINICAL = DEPSTR
        ESP4G = Mid(REGNOMAS, 313, 8)
        ESP9G = Mid(REGNOMAS, 321, 8)
        ESP20G = Mid(REGNOMAS, 329, 8)
640:    NETNO10 = Mid(REGNOMAS, 131, 12)
        NETNO11 = Mid(REGNOMAS, 168, 11)
645:    DEPSTRTR = (Val(NETNO5) + Val(IONDO07) + Val(IONDO01) + Val(IONDO02) + Val(NETM0) + Val(IONDO03) + Val(IONDO04) + Val(IONDO05) + Val(DSMIN2) + Val(PTUNO1) + Val(IONN0) + Val(IONOM3) + Val(ESP) + Val(Esp1) + Val(ESP2) + Val(PR105) + Val(IONDO06) + Val(PRIMADOMINICAL))
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        ' IONDO08 holds the formatted sum of 18 fields of this record and is added to FUM and
        ' TOT17.
        IONDO08 = DEPSTR
        ESP21 = Mid(REGNOMAS, 213, 8)
        If Val(ESP21) = 0 Then
        Else
9582:
        End If

9590:   DOMUCHAS = DOMUCHAS + Val(sumapercep)
        ' FDIV ends up as the smaller of ecos2 and 9: ecos2 of 12 gives 3, which becomes 9; ecos2
        ' of 4 gives -5, which becomes 4; ecos2 of 9 gives 0, which becomes 9.
        If HEXENT = 1 And (tipnomi = 6 Or tipnomi = 5 Or tipnomi = 7) Then FDIV = ecos2 - 9 Else GoTo 95913
        If Math.Abs(FDIV) = 0 Then FDIV = 9
        If FDIV > 0 Then FDIV = 9
        If FDIV < 0 Then FDIV = ecos2
        GoTo 95914
95913:  If HEXENT = 1 And tipnomi = 15 Then ecos2 = ecos2 - 18
        ' On this path FDIV keeps whatever value it had, with 0 or a positive value becoming 18
        ' and a negative one replaced by ecos2; DISALARIO reads FDIV only for tipnomi 5, 6 or 7
        ' with HEXENT 1, which take the other branch.
        If Math.Abs(FDIV) = 0 Then FDIV = 18
        If FDIV > 0 Then FDIV = 18
        If FDIV < 0 Then FDIV = ecos2
        ' CUENTADOSUM is 7 for YU83 "DESPENSA.", 30 for "DESPENSA:", else sumapercep. The caps
        ' that follow keep only the excess of a field over a rounded limit, or zero: IONDO01 and
        ' IONDO03 against lochispa1 × sumapercep × 0.1, PR105 and IONDO04 against ESP4G ×
        ' CUENTADOSUM × 0.4. For example lochispa1 100 and sumapercep 7 give a limit of 70, so
        ' IONDO01 of 85 becomes 15 and 60 becomes 0.
        If YU83 = "DESPENSA." Then CUENTADOSUM = "7" Else If YU83 = "DESPENSA:" Then CUENTADOSUM = "30" Else CUENTADOSUM = sumapercep
95914:  If YU83 = "DESPENSA." Then CUENTADOSUM = "7" Else If YU83 = "DESPENSA:" Then CUENTADOSUM = "30" Else CUENTADOSUM = sumapercep
95915:  If Strings.Left(YU87, 6) <> "PRE.AS" Then GoTo 95911
9591:   If Val(IONDO01) > Int(Val(lochispa1) * Val(sumapercep) * 0.1 * 100 + 0.5) / 100 Then EMSW = Val(IONDO01) - Int(Val(lochispa1) * Val(sumapercep) * 0.1 * 100 + 0.5) / 100 : IONDO01 = Str(EMSW) Else EMSW = 0 : IONDO01 = Str(EMSW)
95911:  If Not (Strings.Left(YU83, 6) = "DESPE." Or Strings.Left(YU83, 9) = "DESPENSA." Or YU83 = "DESPENSA:") Then GoTo 9592
95912:  If Val(PR105) > Int(Val(ESP4G) * Val(CUENTADOSUM) * 0.4 * 100 + 0.5) / 100 Then EMSW = Val(PR105) - Int(Val(ESP4G) * Val(CUENTADOSUM) * 0.4 * 100 + 0.5) / 100 : PR105 = Str(EMSW) Else EMSW = 0 : PR105 = Str(EMSW)
9592:   If Strings.Left(YU84, 6) <> "PRE.PU" Then GoTo 9594
9593:   If Val(IONDO03) > Int(Val(lochispa1) * Val(sumapercep) * 0.1 * 100 + 0.5) / 100 Then EMSW = Val(IONDO03) - Int(Val(lochispa1) * Val(sumapercep) * 0.1 * 100 + 0.5) / 100 : IONDO03 = Str(EMSW) Else EMSW = 0 : IONDO03 = Str(EMSW)
9594:   If Not (Strings.Left(YU82, 6) = "DESPE." Or Strings.Left(YU82, 9) = "DESPENSA." Or YU83 = "DESPENSA:") Then GoTo 9610
9595:   If Val(IONDO04) > Int(Val(ESP4G) * Val(CUENTADOSUM) * 0.4 * 100 + 0.5) / 100 Then EMSW = Val(IONDO04) - Int(Val(ESP4G) * Val(CUENTADOSUM) * 0.4 * 100 + 0.5) / 100 : IONDO04 = Str(EMSW) Else EMSW = 0 : IONDO04 = Str(EMSW)
9610:   If flagfe = 0 Or flagclave = 1 Then GoTo 9840
        'CALCULA DIAS TRABAJADOS
9612:   If HEXENT = 1 And (tipnomi = 6 Or tipnomi = 5 Or tipnomi = 7) Then DISALARIO = Val(IONDO07) - ((Val(ESP21) / HEXSUE) * 2 * FDIV) Else If HEXENT = 1 And tipnomi = 15 Then DISALARIO = Val(IONDO07) - ((Val(ESP21) / HEXSUE) * 2 * 18) Else DISALARIO = Val(IONDO07)
9611:   If DISALARIO <= 0 Then DISALARIO = 0
9640:   TRE = TRE + Val(NETNO5)
        ' DISALARIO is IONDO07 less ESP21 / HEXSUE × 2 × FDIV (× 18 for tipnomi 15) when HEXENT is
        ' 1, with negatives raised to zero: IONDO07 500, ESP21 40, HEXSUE 8 and FDIV 9 give 500 -
        ' 5 × 2 × 9 = 410. These per-employee sums are cleared at label 9750.
        IRES = IRES + DISALARIO
        ' OPE gathers eight fields of the record; after division by DIAMIN it becomes DICON.
        OPE = OPE + Val(NETM0) + Val(IONOM3) + Val(ESP) + Val(Esp1) + Val(ESP2) + Val(IONDO02) + Val(IONDO04) + Val(PR105)
        HOP = HOP + Val(IONOM3)
        DATE1 = DATE1 + Val(PTUNO1)
        GRE = GRE + Val(DSMIN2)
        FUM = FUM + Val(IONDO08)
        RCC += Val(PR105) + Val(IONDO06)
        TRWER = TRWER + Val(IONN0)
        MAGIA = MAGIA + Val(IONNUM)
        BIM = BIM + Val(IONDO01)
        SUMA12 = SUMA12 + Val(IONDO02)
        SUMA13 = SUMA13 + Val(IONDO03)
        SUMA14 = SUMA14 + Val(IONDO05)
        SUMA15 = SUMA15 + Val(PRIMADOMINICAL)
        SUMA16 = SUMA16 + Val(IONDO04)
9650:   TOT11 = TOT11 + Val(NETNO5)
        ' The TOT sums run across employees and are cleared only at the end of the report.
        TOT12 = TOT12 + DISALARIO
        TOT13 = TOT13 + Val(NETM0)
        TOT14 = TOT14 + Val(IONOM3)
        TOT15 = TOT15 + Val(PTUNO1)
        TOT16 = TOT16 + Val(DSMIN2)
        TOT17 = TOT17 + Val(IONDO08)
        TOT18 += Val(PR105) + Val(IONDO06)
        TOT19 = TOT19 + Val(IONN0)
        TOT20 = TOT20 + Val(IONNUM)
        TOT21 = TOT21 + Val(IONDO01)
        TOT22 = TOT22 + Val(IONDO02)
        TOT23 = TOT23 + Val(IONDO03)
        TOT24 = TOT24 + Val(IONDO05)
        TOT25 = TOT25 + Val(PRIMADOMINICAL)
        TOT26 = TOT26 + Val(IONDO04)
9670:   SUELCOMP = Mid(REGNOMAS, 1, 4)
        ' SUELCOMP holds the key of the employee now being summed; flagfe = 1 makes the next reads
        ' compare keys instead of drawing the header.
        flagfe = 1
        flaghy = 1
9680:   flagfe = 1
9690:   ProgressBar1.Value = RC
        RC = RC + 1
        GoTo 9450
9700:   DEPSTRTR = DOMUCHAS
        ' Label 9700 turns each per-employee sum into fixed-width text through NUMEROS, or
        ' NUMEROS1 for DOMUCHAS, with the width in TTOS, then computes seniority at label 41120
        ' before the averages at label 40439.
        TTOS = 7
        NUMEROS1(DEPSTR, DEPSTRTR, TTOS)
        daroc = DEPSTR
        DEPSTRTR = TRE
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        TRETXT = DEPSTR
        DEPSTRTR = OPE
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        OPETXT = DEPSTR
        DEPSTRTR = GRE
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        GRETXT = DEPSTR
        DEPSTRTR = IRES
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        IRESTXT = DEPSTR
        DEPSTRTR = DATE1
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        DATE1TXT = DEPSTR
        DEPSTRTR = FUM
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        FUMTXT = DEPSTR
        DEPSTRTR = RCC
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        RCCTXT = DEPSTR
        DEPSTRTR = TRWER
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        TRWERTXT = DEPSTR
        DEPSTRTR = HOP
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        HOPTXT = DEPSTR
        DEPSTRTR = BIM
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        BIMTXT = DEPSTR
        DEPSTRTR = SUMA12
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        SUMA12TXT = DEPSTR
        DEPSTRTR = SUMA13
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        SUMA13TXT = DEPSTR
        DEPSTRTR = SUMA14
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        SUMA14TXT = DEPSTR
        DEPSTRTR = SUMA15
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        SUMA15TXT = DEPSTR
        DEPSTRTR = SUMA16
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        SUMA16TXT = DEPSTR
40430:  GoTo 41120
40439:  If VACA = 3 Then
            ratadep = 0.3
            PORRA = PORRA + 1
            diasrata1 = 18
        Else
            ratadep = 0.25
            diasrata1 = 15
        End If
        ' Nonzero values from the master record at positions 376, 378 and 380 override the days,
        ' PORRA and the rate, the last given as a percentage.
        If Val(PORRATA1) > 0 Then diasrata1 = Val(PORRATA1)
        If Val(PORRA1) > 0 Then PORRA = Val(PORRA1)
        If Val(PORRA2) > 0 Then ratadep = Val(PORRA2) / 100
40431:  DIAMIN = DOMUCHAS 'DIAS
        ' DOMUCHAS can be zero, so DIAMIN falls back to 1 to keep the divisions below finite.
        If DIAMIN <= 0 Then DIAMIN = 1
        ' A positive Text1 value replaces the summed days for every employee.
        If Val(wgre4) > 0 Then DIAMIN = Val(wgre4)
        If PTU = 0 Then
            ' Without a PTU from the master record, PTU is the rounded average TRE / DIAMIN (1400
            ' over 7 gives 200.00), and that value also replaces lochispa0; with one, lochispa0
            ' keeps the value from the last parsed payroll record.
            PTU = Int(TRE / DIAMIN * 100 + 0.5) / 100
            DEPSTRTR = PTU
            TTOS = 8
            NUMEROS1(DEPSTR, DEPSTRTR, TTOS)
            lochispa0 = DEPSTR
        End If
        ' Int(x × 100 + 0.5) / 100 rounds to cents here and in the steps below.
        PTUDO1 = Int(Val(lochispa0) * PORRA * ratadep * 100 + 0.5) / 100
        PTUDO2 = Int(Val(lochispa0) * diasrata1 * 100 + 0.5) / 100
40432:  DICON = Int(OPE / DIAMIN * 100 + 0.5) / 100
        DEDCON = Int(SUMA13 / DIAMIN * 100 + 0.5) / 100
        ' Yearly amounts spread over 365 days: lochispa0 200, PORRA 6 and ratadep 0.25 give 300 /
        ' 365 = 0.82; with diasrata1 15, PTUDIAS is 3000 / 365 = 8.22, so CCM starts at 9.04.
        PTUSALDOS = Int(Val(lochispa0) * PORRA * ratadep / 365 * 100 + 0.5) / 100
        PTUDIAS = Int(Val(lochispa0) * diasrata1 / 365 * 100 + 0.5) / 100
40433:  CRO = Int(CRO * 100 + 0.5) / 100
        CCM = PTUSALDOS + PTUDIAS
        ' ISCCM and ISVT are BIM and IRES averaged over DIAMIN, as DICON and DEDCON above are for
        ' OPE and SUMA13.
        ISCCM = Int(BIM / DIAMIN * 100 + 0.5) / 100 'DIAS
40434:  If Int(PORCEN * 100) <= 0 Then
        Else
            ' A positive PORCEN from the master adds that percentage of lochispa0 to CCM.
            EMSW = Int(Val(lochispa0) * PORCEN / 100 * 100 + 0.5) / 100
            CCM = CCM + EMSW
        End If
40435:  ISVT = Int(IRES / DIAMIN * 100 + 0.5) / 100 'DIAS
40436:  [TO] = CCM + ISVT + ISCCM + DICON + DEDCON
        ' [TO] is the sum of the five daily amounts; with PTU it forms TOTALI below.
        DEPSTRTR = TRE
        TTOS = 12
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        TRETOT = DEPSTR
        DEPSTRTR = PTUDO2
        TTOS = 12
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        PTUDO2TXT = DEPSTR
        DEPSTRTR = PTUDO1
        TTOS = 12
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        PTUDO1TXT = DEPSTR
        TOTALI = PTU + [TO]
        ' TOTALI is capped at 25 percent of misfolio: misfolio 400 gives a cap of 100.00, so 120
        ' prints as 100.
        If TOTALI > misfolio / 100 * 25 Then TOTALI = Int(misfolio / 100 * 25 * 100 + 0.5) / 100
        DEPSTRTR = TOTALI
        TTOS = 12
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        TOTALI1 = DEPSTR
        DEPSTRTR = DIAMIN
        TTOS = 9
        NUMEROS1(DEPSTR, DEPSTRTR, TTOS)
        DIAMIN1 = DEPSTR
        If PTU = 0 Then PTU = Int(TRE / DIAMIN * 100 + 0.5) / 100
        DEPSTRTR = PTU
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        PTUNO11 = DEPSTR
        DEPSTRTR = CCM
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        CCM1 = DEPSTR
        DEPSTRTR = ISVT
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        ISVT1 = DEPSTR
        DEPSTRTR = ISCCM
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        ISCCM1 = DEPSTR
        DEPSTRTR = DICON
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        DICON1 = DEPSTR
        DEPSTRTR = DEDCON
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        DEDCON1 = DEPSTR
        DEPSTRTR = [TO]
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        TOO1 = DEPSTR
        DEPSTRTR = SDI
        TTOS = 11
        NUMEROS(DEPSTR, DEPSTRTR, TTOS)
        SDITXT = DEPSTR

        If NOMBASE = 5 Then
            ' NOMBASE 5 stores TOTALI1 at position 61 of the master record found at label 9850 and
            ' writes it back in place, over the same 12 characters read as SDITXT.
            regis2 = registro
            Mid(regis2, 61, 12) = TOTALI1
            registro = regis2
            FilePut(2, registro, CInt(RECNO55), True)
            GoTo 9750
        End If
        If NOMBASE = 2 Then
        Else
            ' Two list lines and a blank per employee, with the entry date shown as
            ' day-month-year.
            List1.Items.Add(Strings.Left(ECHA12, 2) & "-" & Mid(ECHA12, 3, 2) & "-" & Strings.Right(ECHA12, 2) & " " & Strings.Right(DIAMIN1, 6) & Strings.Right(TRETOT, 9) & Strings.Right(PTUDO2TXT, 9) & Strings.Right(PTUDO1TXT, 9) & Strings.Right(PTUNO11, 9) & Strings.Right(CCM1, 9) & Strings.Right(IRESTXT, 9) & Strings.Right(ISVT1, 9))
            List1.Items.Add(Space(15) & Strings.Right(BIMTXT, 9) & Strings.Right(ISCCM1, 9) & Strings.Right(OPETXT, 9) & Strings.Right(DICON1, 9) & Strings.Right(SUMA13TXT, 9) & Strings.Right(DEDCON1, 9) & Strings.Right(TOO1, 9) & Strings.Right(TOTALI1, 9))
            List1.Items.Add(Space(80))
            emp = emp + 1
            GoTo 9750
        End If
40437:  hte = hte + anchosueldiapond
        ' Three printed lines per employee, matching the 3 added to vuelta2 after label 9760.
        e1.Graphics.DrawString(ESPACIOS & Strings.Left(registro, 4) & " " & nom & " " & Strings.Left(curp, 4) & "-" & Mid(curp, 5, 6) & "-" & Mid(curp, 11, 3) & "       " & Strings.Left(rfc, 2) & "-" & Mid(rfc, 3, 4) & "-" & Mid(rfc, 7, 4) & "-" & Mid(rfc, 11, 1) & Space(6) & Strings.Right(TRETOT, 10) & Strings.Right(PTUDO2TXT, 10) & Strings.Right(PTUDO1TXT, 10), face, System.Drawing.Brushes.Black, hyp, hte)
        hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & Strings.Left(ECHA12, 2) & "-" & Mid(ECHA12, 3, 2) & "-" & Strings.Right(ECHA12, 2) & " " & Strings.Right(DIAMIN1, 6) & Strings.Right(PTUNO11, 10) & Strings.Right(CCM1, 10) & Strings.Right(IRESTXT, 10) & Strings.Right(ISVT1, 10) & Strings.Right(BIMTXT, 10) & Strings.Right(ISCCM1, 10) & Strings.Right(OPETXT, 10) & Strings.Right(DICON1, 10) & Strings.Right(SUMA13TXT, 10) & Strings.Right(DEDCON1, 10) & Strings.Right(TOO1, 10) & Strings.Right(TOTALI1, 10), face, System.Drawing.Brushes.Black, hyp, hte)
        hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & " ", face, System.Drawing.Brushes.Black, hyp, hte)
40445:
9750:   TRE = 0
        ' Clears the per-employee sums so the next key starts from zero; the TOT running sums are
        ' left alone.
        DOMUCHAS = 0
        IRES = 0
        OPE = 0
        HOP = 0
        DATE1 = 0
        GRE = 0
        FUM = 0
        RCC = 0
        TRWER = 0
        MAGIA = 0
        TOT78 = 0
        TRE4 = 0
        TRE5 = 0
        TOT75 = 0
        TOT83 = 0
        BIM = 0
        SUMA12 = 0
        SUMA13 = 0
        SUMA14 = 0
        SUMA15 = 0
        SUMA16 = 0
9760:   NCIA = NCIA + NCIA1
        NEMP = NEMP + NEMP1
        empacum = empacum + numemp1
        emp = emp + 1
        ' vuelta2 counts printed lines for the pagination test; FLasash 2 brings control back to
        ' label 9780 after it.
        vuelta2 = vuelta2 + 3
        FLasash = 2
        GoTo 40700
9780:   If FECEND = 1 Then GoTo 9452
        ' FECEND 1 finishes the report; FECEND 2 processes the record whose new key caused the
        ' flush.
        If FECEND = 2 Then GoTo 9525
9840:   If RECNO55 > LOF(2) / 600 Then
            ' The master search ran off the end; a message is shown and processing goes on at
            ' label 9940 with the master fields last loaded.
            flagclave = 0
            MsgBox("LA CLAVE " & Mid(REGNOMAS, 1, 4) & " NO EXISTE")
        Else
9850:       FileGet(2, registro, RECNO55, True)
9880:       If Strings.Left(registro, 4) > Strings.Left(REGNOMAS, 4) Then
                ' Master keys are searched forward from RECNO55, so a larger key means this key is
                ' absent; both files must be in ascending key order.
                flagclave = 0
                MsgBox("LA CLAVE " & Mid(REGNOMAS, 1, 4) & " NO EXISTE")
            Else
9890:           If Strings.Left(registro, 4) <> Strings.Left(REGNOMAS, 4) Then GoTo 9960
9900:           formatear = Mid(registro, 6, 22) & Mid(registro, 127, 15)
                ' Each "$" in the 37-character name is printed as a space.
                For w6 = 1 To Len(formatear)
                    If Mid(formatear, w6, 1) = "$" Then Mid(formatear, w6, 1) = " "
                Next
                nom = formatear ' NOMBRE
                ' curp joins 10 characters at 28 with 3 at 124, matching the 4-6-3 split used when
                ' printing.
                curp = Mid(registro, 28, 10) & Mid(registro, 124, 3)
                rfc = Mid(registro, 38, 11)
                FEC = Mid(registro, 93, 18)
                ' ECHA12 is the entry date as day, month and two-digit year; label 41120 widens it
                ' to a four-digit year.
                ECHA12 = Mid(registro, 73, 6)
                ' A nonzero PTU here replaces the average computed at label 40431.
                PTU = Val(Mid(registro, 49, 12))
                OPPP = Mid(registro, 277, 1)
                PORCEN = Val(Mid(registro, 294, 6))
                IPC = Mid(registro, 161, 20)
                SDITXT = Mid(registro, 61, 12)
                vecareg = Mid(registro, 300, 1)
                VARVAR = Mid(registro, 301, 1)
                PORRATA1 = Mid(registro, 376, 2)
                PORRA1 = Mid(registro, 378, 2)
                PORRA2 = Mid(registro, 380, 2)
                SDI = Val(SDITXT)
                HEXT1 = Val(Mid(registro, 157, 2))
                HEXT2 = Val(Mid(registro, 159, 2))
                ' Hours at 157 plus minutes at 159, capped at 8: 07 and 30 give 7.5.
                HEXSUE = HEXT1 + (HEXT2 / 60)
                If HEXSUE > 8 Then HEXSUE = 8
                If NOMBASE = 5 Then GoTo 9940
                If NOMBASE = 2 Then
                Else
                    List1.Items.Add(Strings.Left(registro, 4) & " " & nom & " " & Strings.Left(curp, 4) & "-" & Mid(curp, 5, 6) & "-" & Mid(curp, 11, 3) & "       " & rfc)
                    GoTo 9940
                End If
9935:
9930:
            End If
        End If
9940:   flagclave = 0
        ' DISALARIO at label 9612 comes next, for found and missing keys alike.
        GoTo 9612
9960:   RECNO55 = RECNO55 + 1
        GoTo 9840
9970:   If NOMBASE = 5 Then GoTo 10000
        ' End of report: List mode adds the employee count, NOMBASE 5 goes straight to clearing
        ' the totals.
        If NOMBASE = 2 Then
        Else
            List1.Items.Add(Space(80))
            List1.Items.Add("NUMERO DE EMPLEADOS = " & Str(emp))
            GoTo 10000
        End If
9980:   hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & " ", face, System.Drawing.Brushes.Black, hyp, hte)
        ' One more printed line is counted; FLasash 4 brings control back to label 9981 for the
        ' count line after the pagination test.
        vuelta2 = vuelta2 + 1
        FLasash = 4
        GoTo 40700
9981:   hte = hte + anchosueldiapond
        e1.Graphics.DrawString(ESPACIOS & "NUMERO DE EMPLEADOS = " & Str(emp), face, System.Drawing.Brushes.Black, hyp, hte)
10000:  TOT11 = 0
        ' The running totals are cleared before the call ends at label 15000 by way of 9453.
        TOT12 = 0
        TOT13 = 0
        TOT14 = 0
        TOT15 = 0
        TOT16 = 0
        TOT17 = 0
        TOT18 = 0
        TOT19 = 0
        TOT20 = 0
        TOT86 = 0
        TOT87 = 0
        TOT88 = 0
        TOT89 = 0
        TOT90 = 0
        TOT21 = 0
        TOT22 = 0
        TOT23 = 0
        TOT24 = 0
        TOT25 = 0
        TOT26 = 0
10010:  NCIA = 0
        NEMP = 0
        empacum = 0
10020:  TRE = 0
        IRES = 0
        OPE = 0
        HOP = 0
        DATE1 = 0
        GRE = 0
        FUM = 0
        RCC = 0
        TRWER = 0
        MAGIA = 0
        BIM = 0
        SUMA12 = 0
        SUMA13 = 0
        SUMA14 = 0
        SUMA15 = 0
        SUMA16 = 0
10040:  TOT11 = 0
        TOT12 = 0
        TOT13 = 0
        TOT14 = 0
        TOT15 = 0
        TOT16 = 0
        TOT17 = 0
        TOT18 = 0
        TOT19 = 0
        TOT20 = 0
        TOT21 = 0
        TOT22 = 0
        TOT23 = 0
        TOT24 = 0
        TOT25 = 0
        TOT26 = 0
10050:  GoTo 9453
19000:  reccve = 1
        ' Searches the department file from its first record for cveca; abre from the match, or
        ' the earlier abre when none matches, gives tipnomi.
        GoTo 20040
19001:  tipnomi = Val(abre)
19010:  If tipnomi >= 1 And tipnomi <= 6 Then SUELD44 = (7 / tipnomi) * ECOSSUM
19020:  If tipnomi = 10 Then SUELD44 = (10 / tipnomi) * ECOSSUM
19030:  If tipnomi = 13 Or tipnomi = 15 Then SUELD44 = (15 / tipnomi) * ECOSSUM
        ' SUELD44 scales ECOSSUM by a factor set by tipnomi: 7 / tipnomi for 1 to 6 (tipnomi 2 and
        ' ECOSSUM 3 give 10.5), 15 / 13 for 13, and 1 for 7, 10 and 15; other values leave SUELD44
        ' as before.
        If tipnomi = 7 Then SUELD44 = (7 / tipnomi) * ECOSSUM
19040:  GoTo 591
20040:  If reccve > LOF(4) / 150 Then fd = 1 : GoTo 19001
20050:  FileGet(4, lin3, reccve, True)
20070:  If Mid(lin3, 4, 2) <> cveca Then GoTo 20110
20080:  abre = Mid(lin3, 132, 2)
        fd = 0
        GoTo 19001
20110:  reccve = reccve + 1
        GoTo 20040
40700:  If Not (RECIBO = 0 Or RECIBO = 1) Then GoTo 40702
40701:  If vuelta2 > ImpSDI And FLasash = 2 Then RC = RC - 1 : e1.HasMorePages = True : GoTo 15000
        ' Once more than ImpSDI lines are counted the page ends with HasMorePages set; on the line
        ' above, a flush also steps RC back one, so with the increment at label 9000 on the next
        ' call the record that caused the flush is read again.
        If vuelta2 > ImpSDI Then e1.HasMorePages = True : GoTo 15000
        GoTo 40703
40702:  If vuelta2 > analitico Then vuelta2 = 1 : HO = HO + 1 : fgshn = 2 : GoTo 9390
40703:  If FLasash = 1 Then GoTo 40445
        ' FLasash says which step the pagination test returns to: 1 the per-employee reset, 2 the
        ' FECEND dispatch, 3 label 9940, 4 the employee-count line.
        If FLasash = 2 Then GoTo 9780
        If FLasash = 3 Then GoTo 9940
        If FLasash = 4 Then GoTo 9981
41120:  If Strings.Right(ECHA12, 2) > "25" Then FECCON1 = "19" Else FECCON1 = "20"
        ' Two-digit years above "25" get the prefix "19" and the rest "20" ("30" gets "19", "07"
        ' gets "20"), making an eight-character day, month and year.
        ECHA12 = Strings.Left(ECHA12, 4) & FECCON1 & Strings.Right(ECHA12, 2)
        If Strings.Right(wgre2, 2) > "25" Then FECCON1 = "19" Else FECCON1 = "20"
        wgre2 = Strings.Left(wgre2, 4) & FECCON1 & Strings.Right(wgre2, 2)
41130:  TRE4 = Val(Strings.Right(ECHA12, 4))
        ' With the years widened, ANOCOMP counts the whole calendar years strictly between entry
        ' and today: entry year Y and current year Y + 5 give 4; a negative result skips the
        ' partial-year counts at label 41160.
        TRE5 = Val(Strings.Right(wgre2, 4))
41140:  ANOCOMP = TRE5 - TRE4 - 1
41150:  If Not (ANOCOMP >= 0) Then GoTo 41230
41160:  TRE2 = Val(Mid(ECHA12, 3, 2))
        ' DIAMES is called with a month in TRE2 and fills TRE3, TRE6 and TRE7; each date position
        ' below is TRE3 - TRE6 + day, and the difference of two positions plus one gives an
        ' inclusive day count.
        DIAMES(TRE2, TRE3, TRE6, TRE7)
        DIASTRA1 = TRE3 - (TRE6 - Val(Strings.Left(ECHA12, 2)))
41170:  TRE2 = 12
        DIAMES(TRE2, TRE3, TRE6, TRE7)
        ' DIASTRA4 spans from the entry date to day 31 of month 12, and DIASTRA3 from day 1 of
        ' month 1 to today.
        TRE1 = TRE3 - (TRE6 - 31)
41180:  DIASTRA4 = TRE1 - DIASTRA1 + 1
41190:  TRE2 = 1
        DIAMES(TRE2, TRE3, TRE6, TRE7)
        DIASTRA1 = TRE3 - (TRE6 - 1)
41200:  TRE2 = Val(Mid(wgre2, 3, 2))
        DIAMES(TRE2, TRE3, TRE6, TRE7)
        TRE1 = TRE3 - (TRE6 - Val(Strings.Left(wgre2, 2)))
41210:  DIASTRA3 = TRE1 - DIASTRA1 + 1
41220:  DIASTRA2 = Int(ANOCOMP * 365) + DIASTRA4 + DIASTRA3
41230:  If Mid(ECHA12, 3, 2) & Mid(ECHA12, 1, 2) > Mid(wgre2, 3, 2) & Mid(wgre2, 1, 2) Then
            ' When the entry month-day is after today's, the year of entry and the current year
            ' count as partial years added to the whole years between.
            DIASTRA2 = Int(ANOCOMP * 365) + DIASTRA4 + DIASTRA3
        Else
            ' Otherwise ANOCOMP + 1 years are complete: 2 gives Int(3 × 365.25) = 1095, and label
            ' 41250 adds the days from the entry month-day to today's.
            DIASTRA2 = Int((ANOCOMP + 1) * 365.25)
            GoTo 41250
        End If
41240:  DIASANT = DIASTRA2
        ' ANOSANT, the days over 365, is passed to Vacaciones together with PORRA and ECOSSUM
        ' before the rates at label 40439 use PORRA.
        ANOSANT = DIASANT / 365
        Vacaciones(ANOSANT, PORRA, ECOSSUM)
        ' YU86 is reused to hold the partial-year day count as text; DIASANT is cut back to it
        ' when above 365.
        YU86 = DIASTRA4 + DIASTRA3
        If DIASANT > 365 Then DIASANT = YU86
        GoTo 41271
41250:  TRE2 = Val(Mid(ECHA12, 3, 2))
        DIAMES(TRE2, TRE3, TRE6, TRE7)
        DIASTRA1 = TRE3 - (TRE6 - Val(Strings.Left(ECHA12, 2)))
41260:  TRE2 = Val(Mid(wgre2, 3, 2))
        DIAMES(TRE2, TRE3, TRE6, TRE7)
        TRE1 = TRE3 - (TRE6 - Val(Strings.Left(wgre2, 2)))
41270:  DIASANT = DIASTRA2 + (TRE1 - DIASTRA1 + 1)
        ANOSANT = DIASANT / 365
        Vacaciones(ANOSANT, PORRA, ECOSSUM)
        YU86 = TRE1 - DIASTRA1 + 1
        If DIASANT > 365 Then DIASANT = YU86
41271:  GoTo 40439
15000:  FileClose()
16000:  List1.Focus()
        ' Label 16000 is the common end: the progress bar is hidden and this run's marker deleted;
        ' label 15000 just above first closes every file.
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro342" & cia & ".txt") <> "" Then Kill(La400.Text & "duro342" & cia & ".txt")
11112:
    End Sub
End Class
