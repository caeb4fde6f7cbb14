' Builds, for the company whose code is read from MCIA.TXT, a per-employee summary of taxable and
' exempt payments and of withheld and subsidy amounts, shown as lines in List1 or, for report type
' 2, as a dated issue line. imprimir1 first takes a per-company lock through the errorred files
' and the duro301 marker. It then checks the dates in Combo1 and Combo2 and resolves an optional
' department filter against MSTDEP. The NOM records that pass the filter are copied into a fresh
' NOMAS file, which is then read in order; consecutive records with the same four-character key
' are summed for one employee, using that key's master record in MSTNOM and its department's
' period code in MSTDEP. Totals are written and added to company totals whenever the key changes
' or NOMAS ends. The normal exit, the date checks and the error handler remove the marker.
Partial Class duro30
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control moves by numeric labels rather than calls. The copy pass loops at label 1500 and the
    ''' report pass at label 2480. The blocks at labels 2040, 3210, 4670, 9270, 19000 and 10000 are
    ''' entered by GoTo and leave to fixed labels or to a label chosen by a flag (NC, SUP, TO_REP,
    ''' DD), so a change to one block must keep its return label intact.
    ''' </summary>
    Private Sub imprimir1()

        ' All state is local. The Strings hold fixed-column slices of 600-character records, and
        ' the Doubles hold amounts, counters and flags that are shared by blocks reached only
        ' through GoTo. A value set in one block is often read by another several jumps later.
        Dim STR1, ERRORE, fecha_final, LINEA, LSN, LINEA1, LINEA2, LETRAF, CASTO, CUOTA, saltar, grupn, INCDESP As String
        Dim LDEDUC1, LDEDUC2, LDEDUC3, LDEDUC4, LDEDUC5, LDEDUC6 As String
        Dim LPER1, LPER2, LPER3, LPER4, LPER5, LPER6 As String
        Dim STT, TEP, RSNOMI, STRNOMI, ONOM, ONUM, MCIA, MCIADIR, STR_NOMBRE, RFC, PATRONAL, CUOTAa, LengNomina As String
        Dim DEPTO, DEPT, PRO, TEPFIN1, TEPFIN2, Filename, SPNOM, FORMA1, FORMA2, FECBAJA, FECALTA, DIAS, FORMA, PUES111, CODI55 As String
        Dim FONT_ACTUAL_, str_ano, str_nomina, MCIA1, DEVENGADO, STRNOMI1, SERIEPAT As String
        Dim CC, CC1, PLACERO, DETPO, SR, SN, CODREF, NUMCT, str_comentario5, DOS1, UNO1, TXT1, ANO1, AEP As String
        Dim SALARIOL, FECING, MOVI, FECHAVAC, FECHAAGUI, FECHADOMI, INCAPACIDAD, SDI2a, SDI, SBC2, FORMATO, SDI2, SBC2A, SDI2B, SBC2B As String
        Dim INDENIZACION, HORASEXTRAS, PRIMAVACACIONAL, CODOS, PARTCTA, PROVACA, PROVACAP, DEVACA, ISRP, MOVIL1, MOVIL2, MOVIL3, MOVIL4, MOVIL5 As String
        Dim PRIMADOMI, HORASEXTRAS1, EXENTA, SARUT, OPRIMAH, aguinaldo, PTU, IMSS, PARACU, ISR, SUBSIDIO, NOMAS1, NOMAS2, VALOR449, AGUINALDO2 As String
        Dim DESPENSA, DESPENSA1, DESPENSA2, VALOR417, OBRERAPATRONAL, PERCEP, VALOR144, PRIMAVAC2, VALOR457, PATRONAL1, DEPTO1, VALOR491, DTOS As String
        Dim CUENTAN, CUENTAN1, CUENTAN2, CUENTAN3, STR_VAL, CHEQUE, BEE, CHEQUE_AGUINALDO, STRBEE, STRBC, TOTALPERI, AYU As String
        Dim ACHEQUE, ECHEQUE, PECHEQUE, DECHEQUE, DECHEQUE1, FECHEQUE, GCHEQUE, GDCHEQUE, TCHEQUE, HCHEQUE, XCHEQUE, ICHEQUE, JCHEQUE, KCHEQUE, KCHEQUE1 As String
        Dim TEXT00, MES_ACTUAL, FECHAEXP, SERI, TIPO_DE_PERIODO, TIPO_PERIODO As String

        Dim FIC, FOR1, INFO, REGINT, PERIODOSS, ACUMULA, OFIN, OIN, OIA, OINC, ACUMUL, ACUMU, NEGRITAS, CPLA, HEXENT, NUME1 As Double
        Dim NUME, NC, BND, BEP, CONT, NREG, BND1, REG, RNOM, DE, CONTA, D1, NR As Double
        Dim TIPO_REPORTE_, ITC, IFF, ICH, MARGEN, MEDIDA_X_, SEPARACION_ENTRE_RENGLON_, SALTAR_RENGLON_, O_PREN, sueldolimite, PORCISR, TOTALREC As Double
        Dim MEDIDA_Y_, espa As Single
        Dim FONTI As System.Drawing.Font
        Dim DD, TO_REP, SBC, SUELDO, NNN, NETO, GROSS, TOTALPER, TOTALDED, DEVACAP, PPSD, DIFPOR As Double
        Dim DTOD, SALMIN, DTO15, TOPE, DIASF, GRAVADODES, EXENTODES, DTOF, SUMAPERC, PROYECCION As Double
        Dim GRAVADOP, EXENTAP, OTROSEXE, EXENTAPER, AGUIN, PTU1, OPRIMAH2, HORASEXT1, PRIMADOMI1, INDEMN1, AE11, SUMA0, SUP, NUMERO As Double
        Dim CC111, T1, FACTORVAC, PRIMA_DE_VACACIONES_ANUAL_VAL, PRIMA_DOMINICAL_VAL, PRIMADOMINICAL, NUEVAS As Double
        Dim AÑOS111 As Object
        Dim II, CC22, DD22, BB22 As Double
        Dim UMA1, REPNUM1, AÑOS1, AÑOS2, AÑOS3, MESES1, MESES2, MESES3, FINs, BIS, DIAS31, DIAS32, NDIAS, NDIAS2, PREVAA, PREVAV As Double
        Dim DTO, CANL_DTO, TOTAL_PER, ISRD11, INFON, INFOC, INFOD, INFOF, INFOF1, INFOFINAL, ISRD, ISRa, ISRRESTO, DIASIMSS, ICAN As Double
        Dim TGRAVADO, TAGUIN, TPTU, TPRIMAV, THORAS, TPRIMAD, TINDEM, TOTROS, TEXENTO As Double
        Dim TOTALDEDU, TOTALPERCE, TOTAJE2, ACUMUL1, ACUMUL2, ACUMUL3, COSTO, COSTO1, COSTO2, COSTO3, GTOCASA, GTOCASA1, NANO, NMES, NDIA As Double
        Dim OTROS1, IMPOOTROS1, OTROS2, IMPOOTROS2, OTROS3, IMPOOTROS3 As Double

        ' STR1 is the company code appended to most data file names below; the same MCIA.TXT value
        ' is read again before later stages.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, STR1)
        FileClose(1)

        ' Writes and renames the errorred files five times. If another process holds them, the I/O
        ' error jumps to 11111 and the run stops with the busy message. This handler stays active
        ' for the whole procedure, so any later runtime error also ends there; once the duro301
        ' marker is created, it goes through 11113, which first removes it.
        On Error GoTo 11111
        ' ERRORE is exactly five characters, so it fills the 5-byte records of the errorred files.
        ERRORE = New String(" "c, 5)
        ERRORE = "Error"
        For FIC = 1 To 5
            FileOpen(1, La400.Text & "errorred" & STR1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, ERRORE, 1, True)
            FileClose(1)

            FileOpen(1, La400.Text & "errorred1" & STR1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, ERRORE, 1, True)
            FileClose(1)

            ' After each pass only errorred remains on disk, so the next pass can create errorred1
            ' again without a name clash.
            Kill(La400.Text & "errorred" & STR1 & ".txt")

            Rename(La400.Text & "errorred1" & STR1 & ".txt", La400.Text & "errorred" & STR1 & ".txt")
        Next
        FileClose()
        GoTo 1
11113:  FileClose()
        ' Reached through the handler set once the marker exists; it closes files, removes the
        ' marker and falls through to the busy message and the exit at label 11112.
        If Dir(La400.Text & "duro301" & STR1 & ".txt") <> "" Then Kill(La400.Text & "duro301" & STR1 & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112

1:      If Dir(La400.Text & "duro301" & STR1 & ".txt") <> "" Then
            ' Waits here while the duro301 marker exists. The marker is created just below and
            ' deleted at 16000, or at 11113 on an error, so two runs for the same company do not
            ' overlap.
            GoTo 1
        End If

        ' The marker holds a single line; only its existence matters, tested by Dir at label 1.
        FileOpen(1, La400.Text & "duro301" & STR1 & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        fecha_final = Combo1.Text
        ' The code treats FOR1 = 0 as an accepted date. Any other value shows the message, selects
        ' the text for retyping, deletes the marker and leaves the procedure.
        FECHAS(fecha_final, FOR1)
        If FOR1 = 0 Then
            GoTo 12
        End If
        MsgBox("La fecha esta incorrecta")
        Combo1.Focus()
        Combo1.SelectionStart = 0
        Combo1.SelectionLength = Len(Combo1.Text)
        Kill(La400.Text & "duro301" & STR1 & ".txt")
        Exit Sub
12:
        fecha_final = Combo2.Text
        FECHAS(fecha_final, FOR1)
        If FOR1 = 0 Then
            GoTo 20
        End If
        MsgBox("La fecha esta incorrecta")
        Combo2.Focus()
        Combo2.SelectionStart = 0
        Combo2.SelectionLength = Len(Combo2.Text)
        Kill(La400.Text & "duro301" & STR1 & ".txt")
        Exit Sub
20:
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""

        ' FileGet with fixed-length strings reads as many characters as the target already holds,
        ' so each buffer is preset to the record length of its file: 600 for NOM, NOMAS and
        ' MSTNOM, 150 for MSTDEP, 72 for the label headers and 325 for CIA.
        LINEA = New String(" "c, 600)
        LSN = New String(" "c, 600)
        LINEA1 = New String(" "c, 150)
        LINEA2 = New String(" "c, 600)
        LETRAF = New String(" "c, 72)
        CASTO = New String(" "c, 72)
        CUOTA = New String(" "c, 325)

        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, INFO)
        Input(1, REGINT)
        Input(1, PERIODOSS)
        Input(1, ACUMULA)
        Input(1, OFIN)
        Input(1, OIN)
        Input(1, OIA)
        Input(1, OINC)
        Input(1, ACUMUL)
        Input(1, ACUMU)
        ' ACUMU sets the length of the blank string saltar; NEGRITAS later chooses bold or regular
        ' type for FONTI.
        saltar = Space(ACUMU)
        Input(1, NEGRITAS)
        FileClose(1)

30:
31:     'ABRO EL ARCHIVO GRUPOS
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        ' CPLA = 0 disables the department-group filter from Text2 at label 270; any other value
        ' lets Text2 apply.
        Input(1, CPLA)
        FileClose(1)

34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HEXENT)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, STR1)
        FileClose(1)

        FileOpen(1, La400.Text & "GRAEXE" & STR1 & ".TXT", OpenMode.Input)
        ' grupn = "S" makes every payment concept below fully taxable; any other value applies the
        ' exemption caps based on CUENTAN1.
        Input(1, grupn)
        FileClose(1)

        ' Opening NOMAS creates it if absent and Kill then removes it, so the copy pass always
        ' writes into an empty file rather than over old records.
        FileOpen(1, La400.Text & "NOMAS" & STR1 & ".TXT", OpenMode.Random, , , 600)
        FileClose()
        Kill(La400.Text & "NOMAS" & STR1 & ".TXT")
        FileClose()

70:
        FileOpen(1, La400.Text & "DEDUCA" & STR1 & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, CASTO, 1, True)
        FileClose()

        ' The 72-character header holds six 9-character labels spaced 12 characters apart,
        ' starting at columns 1, 13, 25, 37, 49 and 61.
        LDEDUC1 = Mid(CASTO, 1, 9)
        LDEDUC2 = Mid(CASTO, 13, 9)
        LDEDUC3 = Mid(CASTO, 25, 9)
        LDEDUC4 = Mid(CASTO, 37, 9)
        LDEDUC5 = Mid(CASTO, 49, 9)
        LDEDUC6 = Mid(CASTO, 61, 9)

        FileClose(1)

92:
        FileOpen(1, La400.Text & "PERCEA" & STR1 & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, LETRAF, 1, True)
        FileClose()

        ' The leading text of LPER1 and LPER4 is tested later; LPER4 starting with PRODUCTI turns
        ' on the capped exemption for EXENTA at label 2791.
        LPER1 = Mid(LETRAF, 1, 9)
        LPER2 = Mid(LETRAF, 13, 9)
        LPER3 = Mid(LETRAF, 25, 9)
        LPER4 = Mid(LETRAF, 37, 9)
        LPER5 = Mid(LETRAF, 49, 9)
        LPER6 = Mid(LETRAF, 61, 9)

        FileClose(1)

100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, STR1)
        FileClose(1)

        NUME1 = 1
        ' RSCODI1 collects department codes for the group filter. NUME1 is one past the last
        ' filled slot, so an empty list leaves NUME1 at 1 and the loop at label 1640 runs zero
        ' times.
        Dim RSCODI1(100) As String

150:
        FileOpen(1, La400.Text & "CIA" & STR1 & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CUOTA, 1, True)
        ' Only the first 255 characters of the 325-character CIA record form STT; its tail is read
        ' later as CUOTAa.
        STT = Strings.Left(CUOTA, 255)
        FileClose(1)
155:
        TEP = Mid(STT, 58, 15)
        RSNOMI = Mid(STT, 86, 15)
        STRNOMI = Mid(STT, 114, 15)
        ONOM = Mid(STT, 1, 40)

        FileClose(1)

        ONUM = "0000000000"

        MCIA = Strings.Left(STT, 45) 'DATOS GENERALES DE LAEMPRESA
        MCIADIR = Strings.Right(STT, 30) + Mid(CUOTAa, 1, 5)
        STR_NOMBRE = Mid(CUOTAa, 17, 35)
        RFC = Mid(STT, 142, 45) 'DATOS GENERALES DE LAEMPRESA
        TEP = Mid(STT, 58, 15)
        STRNOMI = Mid(STT, 86, 15)
        RSNOMI = Mid(STT, 114, 15)
        PATRONAL = Mid(STT, 198, 15)
130:
        'asignacion del numero de la MASTEER
        FileOpen(1, La400.Text & "FEDIA" & STR1 & ".TXT", OpenMode.Input)
        ' The last two characters of LengNomina choose the NOM file at label 1400. The same FEDIA
        ' value is read again as str_ano to pick the yearly UMA and MIN4 files.
        Input(1, LengNomina)
        FileClose(1)

        'aqui termina la asignacion del numero de la MASTEER
140:
        ' Both masters stay open on channels 2 and 4 through the department lookup and the copy
        ' pass.
        FileOpen(2, La400.Text & "MSTNOM" & STR1 & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & STR1 & ".TXT", OpenMode.Random, , , 150)

        ' Text3 is the two-digit department part of the DEPT filter and Text4 its continuation. A
        ' Text4 without Text3 becomes department 00, which means any department, and a single
        ' digit is zero-padded.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
            Text3.Text = "00"
        End If
        If Len(Text3.Text) = 1 Then Text3.Text = "0" + Text3.Text

270:    If CPLA = 0 Then GoTo 300
        ' For the group filter, DEPTO is padded to two digits, and each MSTDEP record whose
        ' columns 6-7 equal it adds its columns 4-5 to RSCODI1, through the scan at label 2040
        ' with NC = 1.
        DEPTO = Text2.Text
290:
        If DEPTO = "" Then GoTo 300
        DEPTO = Strings.Right("00" + DEPTO, 2)
        NUME = 1
        NC = 1
        GoTo 280

300:    DEPT = Text3.Text + Text4.Text

312:    If DEPT = "" Then GoTo 320
313:    BND = 0
        BEP = 0
        CONT = 1
        NREG = 1
314:    PRO = Strings.Left(DEPT, 2)
        ' PRO is the department part of DEPT. The value 00 skips the MSTDEP lookup and filters
        ' only on the rest of DEPT. Otherwise the scan with NC = 2 must find a record whose
        ' columns 4-5 equal PRO, or label 317 reports that the department does not exist.
        PRO = Strings.Right("00" + PRO, 2)
315:    If PRO = "00" Then GoTo 320
316:    NUME = 1
        NC = 2
280:    GoTo 2040

317:    If BND1 = 1 Then
            BND1 = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        TEPFIN1 = Combo1.Text
        TEPFIN2 = Combo2.Text

1390:
1400:   Filename = "NOM" + Strings.Right(LengNomina, 2) & STR1 & ".TXT"

1460:   FileOpen(3, La400.Text & Filename, OpenMode.Random, , , 600)
        ' REG walks NOM record by record. The record count is LOF divided by the 600-byte record
        ' length, and an empty file ends the run at label 16000.
        REG = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ' ProgressBar1 follows REG, so its maximum is the NOM record count.
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True

1470:
        FileOpen(1, La400.Text & "NOMAS" & STR1 & ".TXT", OpenMode.Random, , , 600)

        RNOM = 1
        DE = 0
        NREG = 1
        CONT = 1

        ' SPNOM is the next free NOMAS record, so records that pass the filters are packed from
        ' record 1 with no gaps.
        SPNOM = 1

1480:   FORMA1 = "######.##"

        FORMA2 = "#####.##"
1490:
        ' Both limits are turned from DDMMYY into YYMMDD so that plain string comparison orders
        ' them by date; for example 150324 becomes 240315. FECALTA is reordered the same way at
        ' label 1570 before each comparison.
        TEPFIN1 = Strings.Right(TEPFIN1, 2) + Mid(TEPFIN1, 3, 2) + Strings.Left(TEPFIN1, 2)
        TEPFIN2 = Strings.Right(TEPFIN2, 2) + Mid(TEPFIN2, 3, 2) + Strings.Left(TEPFIN2, 2)

1500:   If REG > LOF(3) / 600 Then GoTo 2200

1510:   FileGet(3, LINEA2, REG, True)

1540:   FECBAJA = Mid(LINEA2, 191, 2) + Mid(LINEA2, 1, 4)

1550:   FECALTA = Mid(LINEA2, 12, 6)

1570:   FECALTA = Strings.Right(FECALTA, 2) + Mid(FECALTA, 3, 2) + Mid(FECALTA, 1, 2)

1580:   GoTo 1720

1590:   If D1 < 0 Then
            ' FECALTA is YYMMDD here, so columns 3-4 are the month; it is raised by one and
            ' written back as two digits. Str adds a leading space to a positive number, and the
            ' Right call strips it, so 03 becomes 4, then " 4", then 04.
            DIAS = Mid(FECALTA, 3, 2)
            DIAS = Val(DIAS)
            DIAS = DIAS + 1
            DIAS = Str(CDbl(DIAS))
            DIAS = Strings.Right("00" + Strings.Right(DIAS, Len(DIAS) - 1), 2)
            Mid(FECALTA, 3, 2) = DIAS
        End If

1600:   If DEPTO <> "" Then GoTo 1640
1610:   If DEPT = "" Then GoTo 1630
1611:   If PRO <> "00" Then GoTo 1620
1612:   If (FECALTA >= TEPFIN1) And (FECALTA <= TEPFIN2) And (Mid(FECBAJA, 3, Len(DEPT) - 2) = Strings.Right(DEPT, Len(DEPT) - 2)) Then GoTo 1680 Else GoTo 1700
1620:   If (FECALTA >= TEPFIN1) And (FECALTA <= TEPFIN2) And (Mid(FECBAJA, 1, Len(DEPT)) = DEPT) Then GoTo 1680 Else GoTo 1700
1630:   If (FECALTA >= TEPFIN1) And (FECALTA <= TEPFIN2) Then GoTo 1680 Else GoTo 1700
1640:   For NR = 1 To NUME1 - 1
1650:       If (FECALTA >= TEPFIN1) And (FECALTA <= TEPFIN2) And (Mid(FECBAJA, 1, 2) = RSCODI1(NR)) Then GoTo 1680
1660:   Next
1670:   GoTo 1700

1680:
        ' A record gets here only when FECALTA lies within the limits and the department test
        ' holds. With DEPTO, columns 191-192 must be one of RSCODI1. With PRO other than 00,
        ' FECBAJA (columns 191-192 then 1-4) must start with DEPT, so 0512 needs department 05 and
        ' a key starting 12. With PRO 00, only the key must start with the rest of DEPT. With no
        ' DEPT, only the dates count.
        LINEA = LINEA2
        CONTA = CONTA + 1
        ' A 9 in column 500 keeps the record out of NOMAS even though it passed the filters; CONTA
        ' still counts it.
        If Mid(LINEA2, 500, 1) = "9" Then GoTo 1700

1690:   FilePut(1, LINEA, CInt(SPNOM), True)
        SPNOM = SPNOM + 1

1700:
        ProgressBar1.Value = REG
        REG = REG + 1

        GoTo 1500

1720:   FORMA = Mid(FECALTA, 3, 2)

1730:   If FORMA = "01" Then FORMA = 31
1740:   If FORMA = "02" Then FORMA = 28
1750:   If FORMA = "03" Then FORMA = 31
1760:   If FORMA = "04" Then FORMA = 30
1770:   If FORMA = "05" Then FORMA = 31
1780:   If FORMA = "06" Then FORMA = 30
1790:   If FORMA = "07" Then FORMA = 31
1800:   If FORMA = "08" Then FORMA = 31
1810:   If FORMA = "09" Then FORMA = 30
1820:   If FORMA = "10" Then FORMA = 31
1830:   If FORMA = "11" Then FORMA = 30
1840:   If FORMA = "12" Then FORMA = 31
1850:   GoTo 1590

2040:   If NUME > LOF(4) / 150 Then BND1 = 1: GoTo 2111

2050:   FileGet(4, LINEA1, NUME, True)

2060:   If PRO = "" Then GoTo 2090

2070:   If Mid(LINEA1, 4, 2) = PRO Then GoTo 2080 Else GoTo 2110
2080:   PUES111 = Mid(LINEA1, 12, 40): GoTo 2100
2090:   If Mid(LINEA1, 6, 2) = DEPTO Then CODI55 = Mid(LINEA1, 132, 2): RSCODI1(NUME1) = Mid(LINEA1, 4, 2): PUES111 = Mid(LINEA1, 82, 10) + Mid(LINEA1, 134, 17): NUME1 = NUME1 + 1: GoTo 2110 Else GoTo 2110

2100:   CODI55 = Mid(LINEA1, 132, 2): BND1 = 0: GoTo 2111

2110:   NUME = NUME + 1
        ' The MSTDEP scan runs from record NUME. Reaching the end sets BND1 = 1, and label 2111
        ' returns to label 312 for the group filter (NC = 1) or to label 317 for a single
        ' department (NC = 2). The group scan always runs to the end, so it gathers every match.
        GoTo 2040

2111:   If NC = 1 Then GoTo 312
        If NC = 2 Then GoTo 317

2200:   RC = RC + 1

        ' Closes every file, including the newly written NOMAS, before the report pass reopens it.
        ' RC, advanced just above, is the next NOMAS record to read, and it moves on after each
        ' record at label 2950.
        FileClose()

        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        ' TIPO_REPORTE_ = 2 sends each employee through label 3084, which builds the issue line
        ' FECHAEXP instead of adding lines to List1; a value of 1 skips the font setup below.
        Input(1, TIPO_REPORTE_)
        FileClose(1)

        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, FONT_ACTUAL_)
        FileClose(1)

        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, ITC)
        Input(1, IFF)
        Input(1, ICH)
        Input(1, MARGEN)
        Input(1, MEDIDA_Y_)
        Input(1, MEDIDA_X_)
        Input(1, SEPARACION_ENTRE_RENGLON_)
        Input(1, SALTAR_RENGLON_)
        FileClose(1)

        If TIPO_REPORTE_ = 1 Then GoTo 2201
5:      If NEGRITAS = 0 Then
            FONTI = New System.Drawing.Font(FONT_ACTUAL_, MEDIDA_Y_, System.Drawing.FontStyle.Regular)
        Else
            FONTI = New System.Drawing.Font(FONT_ACTUAL_, MEDIDA_Y_, System.Drawing.FontStyle.Bold)
        End If

        espa = 0

2201:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, STR1)
        FileClose(1)

        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, INCDESP)
        FileClose(1)

        FileOpen(1, La400.Text & "GENPRE" & STR1 & ".TXT", OpenMode.Input)
        Input(1, O_PREN)
        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & STR1 & ".TXT", OpenMode.Input)
        Input(1, str_ano)
        FileClose(1)

        FileOpen(1, La400.Text & "UMA" & Strings.Right(str_ano, 2) & ".TXT", OpenMode.Input)
        Input(1, sueldolimite)
        FileClose(1)

        FileOpen(1, La400.Text & "MIN4" & Strings.Right(str_ano, 2) & ".TXT", OpenMode.Input)
        Input(1, PORCISR)
        FileClose(1)
        ' MIN4 holds a percentage. Dividing by 100 gives the fraction used in the limit PORCISR *
        ' 365.25 / 12 at label 9275.
        PORCISR = PORCISR / 100

        FileOpen(1, La400.Text & "CIA" & STR1 & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CUOTA, 1, True)
        STT = Strings.Left(CUOTA, 255)
        CUOTAa = Strings.Right(CUOTA, 70)
        FileClose(1)

        ' str_nomina, taken from the tail of the CIA record, opens FECHAEXP. SERIEPAT, the last
        ' two digits of the FEDIA year, bounds the period dates SR and SN.
        str_nomina = Mid(CUOTAa, 17, 14)
        MCIA1 = Strings.Left(STT, 45) 'DATOS GENERALES DE LAEMPRESA
        DEVENGADO = Mid(STT, 58, 15)
        STRNOMI1 = Mid(STT, 114, 12)
        SERIEPAT = Strings.Right(str_ano, 2)

        FileOpen(2, La400.Text & "MSTNOM" & STR1 & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & STR1 & ".TXT", OpenMode.Random, , , 150)

        ' TOTALREC counts blocks of 11 MSTNOM records and adds extra: an exact multiple gets one
        ' more and anything else two more, so 22 records give 3 and 23 give 4.
        TOTALREC = LOF(2) / 600 / 11

        If TOTALREC = Int(LOF(2) / 600 / 11) Then
            TOTALREC = Int(TOTALREC) + 1
        Else
            TOTALREC = Int(TOTALREC) + 2
        End If

        ' NOMAS now drives the report. An empty NOMAS means no record matched, and the run ends at
        ' label 16000.
        FileOpen(1, La400.Text & "NOMAS" & STR1 & ".TXT", OpenMode.Random, , , 600)

        RNOM = 1
        DE = 0
        NREG = 1
        CONT = 0

        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600

        ' DEVENGADO is reused as a flag. Set to S at label 2350, it makes label 2500 jump straight
        ' to label 2530, so records are grouped only by the key change at label 2540 and the CC
        ' tests are passed over.
        ProgressBar1.Visible = True

2350:   DEVENGADO = "S"

2380:   GoTo 2480

2420:   If TIPO_REPORTE_ = 2 Then GoTo 2475

2450:   label7.Text = Space(5) & "CONSTANCIA DE PERCEPCIONES Y RETENCIONES  PARA EFECTOS DEL"

        ' The three header labels are filled only for report types other than 2.
        Label8.Text = Space(5) & "IMPUESTO SOBRE LA RENTA AL INGRESO DE LAS PERSONAS FISICAS  "
        Label9.Text = Space(5) & "SALARIOS"

2470:   GoTo 2476
2475:
2476:   If TO_REP = 1 Then GoTo 2560
        ' TO_REP records which branch reached label 2420. A value of 1 means the first NOMAS
        ' record, which goes on to label 2560; 2 means an employee summary in a type 2 report,
        ' which continues at label 3084.
        If TO_REP = 2 Then GoTo 3084

2480:   If RC > LOF(1) / 600 Then DD = 1: GoTo 2960
2490:   FileGet(1, LINEA, RC, True)
2500:   If DEVENGADO = "S" Then GoTo 2530
2510:   If Strings.Left(LINEA, 4) > CC Then DD = 1: GoTo 2960
2520:   If Strings.Left(LINEA, 4) = CC Then GoTo 2530 Else GoTo 2950

2530:   If BND = 0 Then TO_REP = 1: GoTo 2450
2540:   If Mid(LINEA, 1, 4) = CC1 Then GoTo 2560
        ' A key that differs from CC1, the previous record's key, closes the previous employee.
        ' BEP = 1 forces an MSTNOM lookup for the new key, and DD = 2 makes label 3180 return to
        ' label 2560 with this record still in LINEA once the totals are written.
        BEP = 1
        DD = 2
        GoTo 2960

2560:   PLACERO = Mid(LINEA, 1, 4)

        ' SBC is the value at columns 18-25, the same field later held as SDI2a and CANL_DTO; ICAN
        ' scales it at label 19010.
        SBC = Val(Mid(LINEA, 18, 8))

        DETPO = Mid(LINEA, 191, 2)

        ' Label 19000 finds the MSTDEP record whose columns 4-5 equal DETPO and takes its columns
        ' 132-133 into CODI55. Label 19001 then derives DIASIMSS and TIPO_PERIODO and continues at
        ' label 2561. When nothing matches, BND1 becomes 1 and CODI55 keeps its earlier value.
        GoTo 19000

2561:   SALARIOL = Mid(LINEA, 6, 6)
        ' Every field is a fixed-column slice of the 600-character NOMAS record. Amounts stay as
        ' text and are converted with Val where they are used, so a blank field counts as 0.
        SALARIOL = Mid(LINEA, 6, 6)
        FECING = Mid(LINEA, 12, 6)
        MOVI = FECING
        FECHAVAC = FECING
        FECHAAGUI = FECING
        FECHADOMI = FECING
        INCAPACIDAD = Mid(LINEA, 197, 8)
        FORMA = Mid(LINEA, 205, 8)
        SDI2a = Mid(LINEA, 18, 8)
        SDI = Mid(LINEA, 26, 8)
        SBC2 = Mid(LINEA, 481, 8)
        SDI2 = FORMATO + Mid(LINEA, 26, 8)
        SBC2A = FORMATO + Mid(LINEA, 481, 8)
        SDI2B = SDI2
        SBC2B = SBC2A

        INDENIZACION = Mid(LINEA, 36, 11)
        HORASEXTRAS = Mid(LINEA, 48, 11)

        PRIMAVACACIONAL = Mid(LINEA, 60, 11)
        CODOS = Mid(LINEA, 489, 2)
        PARTCTA = Mid(LINEA, 72, 11)
        PROVACA = Mid(LINEA, 156, 11)
        PROVACAP = Mid(LINEA, 108, 11)
        DEVACA = Mid(LINEA, 96, 11)
        ISRP = FORMATO + Mid(LINEA, 501, 8)
        MOVIL1 = FORMATO + Mid(LINEA, 509, 8)
        MOVIL2 = FORMATO + Mid(LINEA, 517, 8)
        MOVIL3 = FORMATO + Mid(LINEA, 525, 8)
        MOVIL4 = FORMATO + Mid(LINEA, 533, 8)
        MOVIL5 = FORMATO + Mid(LINEA, 541, 8)

        PRIMADOMI = Mid(LINEA, 222, 11)
        HORASEXTRAS1 = Mid(LINEA, 234, 11)
        EXENTA = Mid(LINEA, 246, 11)
        SARUT = Mid(LINEA, 438, 11)
        OPRIMAH = Mid(LINEA, 258, 11)
        aguinaldo = Mid(LINEA, 270, 11)
        PTU = FORMATO + Mid(LINEA, 281, 8)
        IMSS = FORMATO + "     .00"
        PARACU = Mid(LINEA, 180, 11)
        ISR = FORMATO + Mid(LINEA, 289, 8)

        SUBSIDIO = FORMATO + Mid(LINEA, 345, 8)
        NOMAS1 = FORMATO + Mid(LINEA, 353, 8)
        NOMAS2 = FORMATO + Mid(LINEA, 361, 8)
        VALOR449 = FORMATO + Mid(LINEA, 449, 8)
        AGUINALDO2 = Mid(LINEA, 270, 11)
        DESPENSA = Mid(LINEA, 84, 11)
        DESPENSA1 = Mid(LINEA, 84, 11)
        ' When INCDESP is not S, the amount at columns 84-94 is zeroed in DESPENSA and DESPENSA1,
        ' so it enters neither the sums nor the test at label 2730; the raw value is kept in
        ' DESPENSA2.
        If INCDESP <> "S" Then
            DESPENSA1 = "       0.00"
            DESPENSA = "       0.00"
            DESPENSA2 = Mid(LINEA, 84, 11)
        End If
        VALOR417 = FORMATO + Mid(LINEA, 417, 8)
        OBRERAPATRONAL = FORMATO + Mid(LINEA, 337, 8)
        PERCEP = Mid(LINEA, 120, 11)
        VALOR144 = Mid(LINEA, 144, 11)
        PRIMAVAC2 = FORMATO + Mid(LINEA, 409, 8)
        VALOR457 = FORMATO + Mid(LINEA, 457, 8)
        PATRONAL1 = FORMATO + Mid(LINEA, 465, 8)
        DEPTO1 = Mid(LINEA, 191, 2)
        VALOR491 = Mid(LINEA, 491, 8)
        DTOS = Mid(LINEA, 297, 8)
        CUENTAN = Mid(LINEA, 305, 8)
        CUENTAN1 = Mid(LINEA, 313, 8)
        CUENTAN2 = Mid(LINEA, 321, 8)
        CUENTAN3 = Mid(LINEA, 329, 8)

        ' NUMEROS turns the Double in SUELDO into text returned in STR_VAL, with NNN passed in;
        ' the same three-line pattern repeats for every amount that is kept or printed as text.
        SUELDO = Val(Mid(LINEA, 374, 11))
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)

        CHEQUE = STR_VAL

        SUELDO = Val(Mid(LINEA, 386, 11))
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)

        BEE = STR_VAL

        SUELDO = Val(Mid(LINEA, 398, 11))
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)

        CHEQUE_AGUINALDO = STR_VAL

        STRBEE = Mid(LINEA, 131, 12)
        STRBC = Mid(LINEA, 168, 11)

        ' The 12-character field at column 131 is signed text. A leading minus puts its amount,
        ' negated, into GROSS; for example "-00000125.50" gives -125.5. Otherwise the amount goes
        ' to NETO. NETO adds to TOTALPER, printed as the withheld tax, and GROSS plus the amount
        ' at column 270 adds to TOTALDED, printed negated as the paid subsidy.
        If Strings.Left(STRBEE, 1) = "-" Then
            GROSS = Val(Strings.Right(STRBEE, 11)) * -1
            NETO = 0
        Else
            NETO = Val(Strings.Right(STRBEE, 11))
            GROSS = 0
        End If

        TOTALPER += NETO
        TOTALDED = TOTALDED + GROSS + Val(AGUINALDO2)

        DEVACAP += Val(IMSS)

        SUELDO = Val(PERCEP) + Val(PARACU) + Val(PRIMADOMI) + Val(HORASEXTRAS1) + Val(INDENIZACION) + Val(EXENTA) + Val(SARUT) + Val(OPRIMAH) + Val(PRIMAVACACIONAL) + Val(HORASEXTRAS) + Val(DEVACA) + Val(PARTCTA) + Val(ISRP) + Val(MOVIL1) + Val(MOVIL2) + Val(DESPENSA1) + Val(CHEQUE)
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)

        TOTALPERI = STR_VAL

        AYU = Mid(LINEA, 213, 8)

        ' When AYU is 0, the division is skipped and PPSD is not recalculated for this record.
        If Val(AYU) = 0 Then GoTo 9590
9582:   If Val(SDI2a) = 0 And Val(HORASEXTRAS) > 0 Then
            ' When SDI2a is 0 but HORASEXTRAS is positive, PPSD = HORASEXTRAS / AYU; 240 and 8
            ' give 30, which is added to both DIFPOR and SDI2a.
            PPSD = Val(HORASEXTRAS) / Val(AYU)
        Else
            PPSD = 0
        End If

9590:   DIFPOR = DIFPOR + Val(SDI2a) + PPSD

        ' DIFPOR sums SDI2a plus PPSD over the employee's records and becomes DIASF in the
        ' exemption at label 2730.
        SUELDO = Val(SDI2a) + PPSD
        NNN = 8
        NUMEROS1(STR_VAL, SUELDO, NNN)

        ' Label 2710 sends the first record of each key to label 3210 for its MSTNOM lookup, since
        ' BND is 0 before any record and BEP is 1 after a key change. Label 3210 comes back at
        ' label 2720 with CODREF, NUMCT, SR and SN set.
        SDI2a = STR_VAL

2710:   If BND = 0 Or BEP = 1 Then GoTo 3210

2720:
2730:   If Val(DESPENSA) = 0 Then GoTo 2731
        ' The exempt part of the amount at columns 84-94 is EXENTODES = CUENTAN1 times DIASF. The
        ' excess becomes taxable only when the yearly projection, SUMAPERC / 7 * 365 plus 15 times
        ' DTOS, exceeds TOPE = CUENTAN1 * 7 * 365.
        DTOD = Val(DTOS)
        SALMIN = Val(CUENTAN1)
        DTO15 = DTOD * 15
        TOPE = SALMIN * 7 * 365
        ' A DIFPOR of 0 falls back to 6 days.
        If DIFPOR = 0 Then
            DIASF = 6
        Else
            DIASF = DIFPOR
        End If
        If grupn = "S" Then
            GRAVADODES = Val(DESPENSA)
        Else
            EXENTODES = SALMIN * DIASF
            DTOF = DTOD * DIASF
            SUMAPERC = Val(PERCEP) + Val(PARACU) + Val(PRIMADOMI) + Val(HORASEXTRAS1) + Val(INDENIZACION) + Val(EXENTA) + Val(SARUT) + Val(OPRIMAH) + Val(PRIMAVACACIONAL) + Val(HORASEXTRAS) + Val(DEVACA) + Val(PARTCTA) + Val(ISRP) + Val(MOVIL1) + Val(MOVIL2) + Val(DESPENSA1) + Val(CHEQUE) + Val(DESPENSA)
            PROYECCION = SUMAPERC / 7 * 365 + DTO15
            If PROYECCION > TOPE Then
                GRAVADODES = Val(DESPENSA) - EXENTODES
            End If
        End If
27301:  If GRAVADODES < 0 Then
            GRAVADODES = 0
        End If
        ' With CUENTAN1 = 100, DIASF = 6 and an amount of 800 over the limit, EXENTODES is 600, so
        ' GRAVADOP gains 200 and each exempt total gains 600. Under the limit, all 800 count as
        ' exempt.
        If GRAVADODES > 0 Then
            GRAVADOP = GRAVADOP + Val(DESPENSA) - EXENTODES
            EXENTAP += EXENTODES
            OTROSEXE += EXENTODES
            EXENTAPER += EXENTODES
        Else
            EXENTAP += Val(DESPENSA)
            OTROSEXE += Val(DESPENSA)
            EXENTAPER += Val(DESPENSA)
        End If

2731:   If grupn = "S" Then
            GRAVADOP += Val(PRIMAVACACIONAL)
        Else
            ' Up to 30 times CUENTAN1 is exempt and the rest is taxable; 3500 with CUENTAN1 = 100
            ' gives 3000 exempt and 500 taxable. The exempt part collects in AGUIN, which prints
            ' on the Aguinaldo line.
            If Val(PRIMAVACACIONAL) > Val(CUENTAN1) * 30 Then
                GRAVADOP = GRAVADOP + Val(PRIMAVACACIONAL) - Val(CUENTAN1) * 30
                EXENTAP += Val(CUENTAN1) * 30
                AGUIN += Val(CUENTAN1) * 30
                EXENTAPER += Val(CUENTAN1) * 30
            Else
                EXENTAP += Val(PRIMAVACACIONAL)
                AGUIN += Val(PRIMAVACACIONAL)
                EXENTAPER += Val(PRIMAVACACIONAL)
            End If
        End If

2740:   If Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO) > 0 Then GoTo 2750 Else GoTo 2770
2750:   CC111 = 0
        ' The cap for these three amounts depends on length of service. Label 4670 computes T1 and
        ' NUEVAS from the master's start date and the date at columns 12-17, then returns to label
        ' 2751.
        GoTo 4670
2751:   If T1 > 182 Then AÑOS111 = 365 Else AÑOS111 = T1
        ' FACTORVAC is 90/365, so a T1 above 182 counts as a full year worth 90 times CUENTAN1,
        ' and shorter spans are pro rata. T1 = 100 with CUENTAN1 = 100 gives 0.2465753 * 100 * 100
        ' = 2465.75. Int(x * 100 + 0.5) / 100 rounds to cents.
        FACTORVAC = 0.2465753424657534
        PRIMA_DE_VACACIONES_ANUAL_VAL = Int(FACTORVAC * AÑOS111 * (Val(CUENTAN1) * 100) + 0.5) / 100

        ' Each NUEVAS unit adds another 90 times CUENTAN1; NUEVAS = 2 at CUENTAN1 = 100 adds
        ' 18000. The sum PRIMADOMINICAL is the exempt cap used just below.
        PRIMA_DOMINICAL_VAL = Int(NUEVAS * 90 * (Val(CUENTAN1) * 100) + 0.5) / 100

        PRIMADOMINICAL = PRIMA_DE_VACACIONES_ANUAL_VAL + PRIMA_DOMINICAL_VAL

2760:   If grupn = "S" Then
            GRAVADOP += Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO)
        Else
            ' The exempt part, at most PRIMADOMINICAL, collects in INDEMN1 and prints on the
            ' INDEMNIZACION line.
            If Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO) > PRIMADOMINICAL Then
                GRAVADOP = GRAVADOP + (Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO)) - PRIMADOMINICAL
                EXENTAP += PRIMADOMINICAL
                INDEMN1 += PRIMADOMINICAL
                EXENTAPER += PRIMADOMINICAL
            Else
                EXENTAP += Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO)
                INDEMN1 += Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO)
                EXENTAPER += Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO)
            End If
        End If

2770:   If grupn = "S" Then
            GRAVADOP += Val(OPRIMAH)
        Else
            ' Cap of 15 times CUENTAN1; the exempt part collects in PTU1 and prints on the PTU
            ' line.
            If Val(OPRIMAH) > Val(CUENTAN1) * 15 Then
                GRAVADOP = GRAVADOP + Val(OPRIMAH) - Val(CUENTAN1) * 15
                EXENTAP += Val(CUENTAN1) * 15
                PTU1 += Val(CUENTAN1) * 15
                EXENTAPER += Val(CUENTAN1) * 15
            Else
                EXENTAP += Val(OPRIMAH)
                PTU1 += Val(OPRIMAH)
                EXENTAPER += Val(OPRIMAH)
            End If
        End If

2780:   If grupn = "S" Then
            GRAVADOP += Val(DEVACA)
        Else
            ' Cap of 15 times CUENTAN1; the exempt part collects in OPRIMAH2 and prints on the
            ' Prima Vacacional line.
            If Val(DEVACA) > Val(CUENTAN1) * 15 Then
                GRAVADOP = GRAVADOP + Val(DEVACA) - Val(CUENTAN1) * 15
                EXENTAP += Val(CUENTAN1) * 15
                OPRIMAH2 += Val(CUENTAN1) * 15
                EXENTAPER += Val(CUENTAN1) * 15
            Else
                EXENTAP += Val(DEVACA)
                OPRIMAH2 += Val(DEVACA)
                EXENTAPER += Val(DEVACA)
            End If
        End If

2790:   If grupn = "S" Then
            GRAVADOP += Val(PARTCTA)
        Else
            If Val(PARTCTA) > 0 Then
                ' PARTCTA / 0.25 / DTOS gives a count, and CUENTAN1 times that count is the cap.
                ' PARTCTA 150 with DTOS 6 gives AE11 = 100 and, at CUENTAN1 = 100, a cap of 10000,
                ' so all 150 go exempt into PRIMADOMI1 and print on the Prima Dominical line.
                AE11 = Val(PARTCTA) / 0.25 / Val(DTOS)
            Else
                AE11 = 0
            End If
            If Val(PARTCTA) > Val(CUENTAN1) * AE11 Then
                GRAVADOP = GRAVADOP + Val(PARTCTA) - Val(CUENTAN1) * AE11
                EXENTAP += Val(CUENTAN1) * AE11
                PRIMADOMI1 += Val(CUENTAN1) * AE11
                EXENTAPER += Val(CUENTAN1) * AE11
            Else
                EXENTAP += Val(PARTCTA)
                PRIMADOMI1 += Val(PARTCTA)
                EXENTAPER += Val(PARTCTA)
            End If
        End If

27901:  If grupn = "S" Then GoTo 2800
        If Val(EXENTA) > 0 And Strings.Left(LPER4, 8) = "PRODUCTI" Then GoTo 2791 Else GoTo 2800
2791:   GRAVADOP -= Val(EXENTA)
        ' EXENTA was just removed from GRAVADOP because label 2722 adds it back, so only the
        ' excess over 15 times CUENTAN1 stays taxable. With EXENTA 2000 and a cap of 1500, the
        ' steps -2000, +500 and +2000 leave 500 taxable and put 1500 into the exempt totals.
        If Val(EXENTA) > Val(CUENTAN1) * 15 Then
            GRAVADOP = GRAVADOP + Val(EXENTA) - Val(CUENTAN1) * 15
            EXENTAP += Val(CUENTAN1) * 15
            OTROSEXE += Val(CUENTAN1) * 15
            EXENTAPER += Val(CUENTAN1) * 15
        Else
            EXENTAP += Val(EXENTA)
            OTROSEXE += Val(EXENTA)
            EXENTAPER += Val(EXENTA)
        End If

2800:   If grupn = "S" Then GoTo 2722
        ' Every outcome of this test continues at label 2722.
        If Strings.Left(LPER1, 6) <> "PRE.AS" And Strings.Left(LPER4, 6) <> "PRE.PU" Then GoTo 2722
        GoTo 2722

2723:   GRAVADOP += Val(PARACU) + Val(HORASEXTRAS1) - SUMA0
        EXENTAP = EXENTAP + Val(PRIMADOMI) + Val(EXENTA)
        OTROSEXE += Val(PRIMADOMI) + Val(EXENTA)
        GoTo 2801

2722:   GRAVADOP += Val(PERCEP) + Val(INDENIZACION) + Val(PRIMADOMI) + Val(EXENTA) + Val(SARUT) + Val(HORASEXTRAS)
        ' SUP = 2 makes label 9451 return to label 2724 once label 9270 has computed SUMA0.
        SUP = 2
        GoTo 9270

2724:   GRAVADOP += Val(PARACU) + Val(HORASEXTRAS1) - SUMA0

2801:   EXENTAPER = 0
        ' Label 2724 added PARACU and HORASEXTRAS1 without SUMA0, and EXENTAPER was just cleared
        ' after serving label 9270 as this record's exempt sum. SUMA0 is now added back in full
        ' for grupn S, or else capped at 5 * CUENTAN1 * SERI with the exempt part in HORASEXT1;
        ' CUENTAN1 100 and SERI 1 turn 700 into 500 exempt and 200 taxable.
        If grupn = "S" Then
            GRAVADOP += SUMA0
        Else
            If SUMA0 > Val(CUENTAN1) * 5 * SERI Then
                GRAVADOP = GRAVADOP + SUMA0 - Val(CUENTAN1) * 5 * SERI
                EXENTAP += Val(CUENTAN1) * 5 * SERI
                HORASEXT1 += Val(CUENTAN1) * 5 * SERI
            Else
                EXENTAP += SUMA0
                HORASEXT1 += SUMA0
            End If
        End If

2930:   CC1 = Mid(LINEA, 1, 4)
        ' CC1 keeps this key for the change test at label 2540, and BND = 1 keeps later records
        ' out of the header setup.
        BND = 1
        DE = 1
        NUMERO = 0

2940:   BND = 1

2950:   ProgressBar1.Value = RC

        ' Moves to the next NOMAS record. The flags DD and BEP, set on reaching label 2960, decide
        ' how the loop continues.
        RC = RC + 1

        GoTo 2480

2960:   If SN = "000000" Or SN = "      " Then SN = Strings.Right(TEPFIN2, 2) + Mid(TEPFIN2, 3, 2) + Strings.Left(TEPFIN2, 2)

        ' At label 2960, a blank SN falls back to the end limit turned back from YYMMDD to DDMMYY,
        ' so 240315 becomes 150324. An SR from a year other than SERIEPAT becomes 1 January of
        ' that year.
        If Strings.Right(SR, 2) <> Strings.Right(SERIEPAT, 2) Then SR = "0101" + Strings.Right(SERIEPAT, 2)

3081:   If AGUIN > Val(CUENTAN1) * 30 Then
            ' Each record was capped alone, so the caps are applied again to the employee's sums,
            ' and any excess over 30 or 15 times CUENTAN1 moves from EXENTAP to GRAVADOP. CUENTAN1
            ' here is the value parsed from the employee's last record.
            GRAVADOP = GRAVADOP + AGUIN - Val(CUENTAN1) * 30
            EXENTAP -= AGUIN - Val(CUENTAN1) * 30
            AGUIN = Val(CUENTAN1) * 30
        End If
3082:   If PTU1 > Val(CUENTAN1) * 15 Then
            GRAVADOP = GRAVADOP + PTU1 - Val(CUENTAN1) * 15
            EXENTAP -= PTU1 - Val(CUENTAN1) * 15
            PTU1 = Val(CUENTAN1) * 15
        End If
3083:   If OPRIMAH2 > Val(CUENTAN1) * 15 Then
            GRAVADOP = GRAVADOP + OPRIMAH2 - Val(CUENTAN1) * 15
            EXENTAP -= OPRIMAH2 - Val(CUENTAN1) * 15
            OPRIMAH2 = Val(CUENTAN1) * 15
        End If

        SUELDO = GRAVADOP
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        ACHEQUE = STR_VAL

        SUELDO = AGUIN
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        ECHEQUE = STR_VAL

        SUELDO = PTU1
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        PECHEQUE = STR_VAL

        SUELDO = OPRIMAH2
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        DECHEQUE = STR_VAL

        SUELDO = HORASEXT1
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        DECHEQUE1 = STR_VAL

        SUELDO = PRIMADOMI1
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        FECHEQUE = STR_VAL

        SUELDO = INDEMN1
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        GCHEQUE = STR_VAL

        SUELDO = OTROSEXE
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        GDCHEQUE = STR_VAL

        ' TCHEQUE, the total paid, is the taxable sum plus every exempt category printed beneath
        ' it.
        SUELDO = GRAVADOP + (AGUIN + PTU1 + OPRIMAH2 + HORASEXT1 + PRIMADOMI1 + INDEMN1 + OTROSEXE)
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        TCHEQUE = STR_VAL

        SUELDO = TOTALPER
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        HCHEQUE = STR_VAL

        SUELDO = EXENTAP
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        XCHEQUE = STR_VAL

        ' TOTALDED accumulates negative amounts, so its negation prints as a positive figure.
        SUELDO = TOTALDED * -1
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        ICHEQUE = STR_VAL

        ' NNN still holds 11 from the previous call.
        SUELDO = 0
        NUMEROS(STR_VAL, SUELDO, NNN)
        JCHEQUE = STR_VAL

        SUELDO = DEVACAP
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        KCHEQUE = STR_VAL

        SUELDO = 0
        NNN = 11
        NUMEROS(STR_VAL, SUELDO, NNN)
        KCHEQUE1 = STR_VAL

        ' Type 2 reports skip List1 and go through labels 3095 and 2420 to label 3084, which
        ' builds FECHAEXP and rejoins at label 3100.
        If TIPO_REPORTE_ = 2 Then GoTo 3095
3090:   List1.Items.Add(Space(5) & "EXPEDIDO A: " & PLACERO & " " & CODREF & "RFC= " & NUMCT)
        ' The printed period is bounded by the year SERIEPAT, comparing two-digit years as text: a
        ' blank or later SN becomes 31 December, and an earlier SR becomes 1 January.
        If SN = "000000" Or SN = "      " Then SN = "3112" + Strings.Right(SERIEPAT, 2)
        If Strings.Right(SN, 2) > Strings.Right(SERIEPAT, 2) Then SN = "3112" + Strings.Right(SERIEPAT, 2)
        If Strings.Right(SR, 2) < Strings.Right(SERIEPAT, 2) Then SR = "0101" + Strings.Right(SERIEPAT, 2)
        List1.Items.Add(Space(5) & "PERIODO   : " & Strings.Left(SR, 2) & "/" & Mid(SR, 3, 2) & "/" & Strings.Right(SR, 2) & " AL " & Strings.Left(SN, 2) & "/" & Mid(SN, 3, 2) & "/" & Strings.Right(SN, 2))
        List1.Items.Add(Space(5) & "TOTAL DE PERCEPCIONES PAGADAS" & Space(20) & TCHEQUE)
        List1.Items.Add(Space(5) & "IMPUESTO RETENIDO Y ENTERADO " & Space(20) & HCHEQUE)
        List1.Items.Add(Space(5) & "Subsidio P/ Empleo PAGADO    " & Space(20) & ICHEQUE)
        List1.Items.Add(Space(5) & "NOTA: PERCEPCIONES PAGADAS INCLUYE")
        List1.Items.Add(Space(5) & "PRESTACIONES GRAVADAS        " & Space(20) & ACHEQUE)
        List1.Items.Add(Space(5) & "PRESTACIONES EXENTAS         " & Space(20) & XCHEQUE)
        List1.Items.Add(Space(5) & "NOTA: PERCEPCIONES EXENTAS INCLUYE")
        List1.Items.Add(Space(5) & "Aguinaldo                    " & Space(20) & ECHEQUE)
        List1.Items.Add(Space(5) & "PTU                          " & Space(20) & PECHEQUE)
        List1.Items.Add(Space(5) & "Prima Vacacional             " & Space(20) & DECHEQUE)
        List1.Items.Add(Space(5) & "Prima Dominical              " & Space(20) & FECHEQUE)
        List1.Items.Add(Space(5) & "HORAS EXTRAS                 " & Space(20) & DECHEQUE1)
        List1.Items.Add(Space(5) & "INDEMNIZACION                " & Space(20) & GCHEQUE)
        List1.Items.Add(Space(5) & "OTROS                        " & Space(20) & GDCHEQUE)
        GoTo 3100

3095:   TO_REP = 2
        GoTo 2420

3084:   If Strings.Right(SN, 2) > Strings.Right(SERIEPAT, 2) Then SN = "3112" + Strings.Right(SERIEPAT, 2)
        ' These are the same bounds as for List1. MES_ACTUAL is the month of DateString
        ' (MM-dd-yyyy), which label 10000 turns into its Spanish name in TEXT00 before label 3085
        ' adds the day and year from the same string.
        If SN = "000000" Or SN = "      " Then SN = "3112" + Strings.Right(SERIEPAT, 2)
        If Strings.Right(SR, 2) < Strings.Right(SERIEPAT, 2) Then SR = "0101" + Strings.Right(SERIEPAT, 2)
        MES_ACTUAL = Strings.Left(DateString, 2)
        GoTo 10000

3085:   FECHAEXP = str_nomina & " a " & Mid(DateString, 4, 2) & " de " & TEXT00 & " de " & Strings.Right(DateString, 4) & "."

3100:   TGRAVADO += GRAVADOP
        ' Company-wide totals are added here, then each per-employee accumulator is cleared so
        ' that the next key starts from zero.
        TAGUIN += AGUIN
        TPTU += PTU1
        TPRIMAV += OPRIMAH2
        THORAS += HORASEXT1
        TPRIMAD += PRIMADOMI1
        TINDEM += INDEMN1
        TOTROS += OTROSEXE
        TEXENTO += EXENTAP

3140:   EXENTAP = 0
        GRAVADOP = 0
        TOTALPER = 0
        TOTALDEDU = 0
        TOTALPERCE = 0
        TOTALDED = 0
        DEVACAP = 0

3150:   TOTAJE2 = 0
        DIFPOR = 0
        ACUMUL1 = 0
        ACUMUL2 = 0
        ACUMUL3 = 0
        COSTO = 0
        COSTO1 = 0
        COSTO2 = 0
        COSTO3 = 0
        GTOCASA = 0
        GTOCASA1 = 0
        NANO = 0
        AÑOS2 = 0
        AÑOS3 = 0
        NMES = 0
        NDIA = 0
        AGUIN = 0
        PTU1 = 0
        OPRIMAH2 = 0
        HORASEXT1 = 0
        PRIMADOMI1 = 0
        INDEMN1 = 0
        OTROSEXE = 0

3160:   OTROS1 += IMPOOTROS1
        OTROS2 += IMPOOTROS2
        OTROS3 += IMPOOTROS3

3180:   If DD = 1 Then GoTo 3190
        ' DD = 2 means the record that closed the previous employee is still in LINEA and is now
        ' processed from label 2560. DD = 1 means NOMAS is exhausted.
        If DD = 2 Then GoTo 2560

3190:   If TIPO_REPORTE_ <> 2 Then FileClose(): GoTo 15000

3200:   CONT = 0
        ' NOMAS is deleted only for type 2 reports; otherwise it remains until the next run clears
        ' it at the start.
        NREG = NREG + 1
        FileClose()
        Kill(La400.Text & "NOMAS" & STR1 & ".TXT")
        GoTo 15000

3210:   If RNOM > LOF(2) / 600 Then GoTo 2950
3220:   FileGet(2, LSN, RNOM, True)
3230:   If Strings.Left(LSN, 4) = Strings.Left(LINEA, 4) Then GoTo 3240 Else GoTo 3420

3240:   str_comentario5 = Mid(LSN, 6, 22) + Mid(LSN, 127, 15)
        ' Dollar signs in the name are blanked before it prints as CODREF.
        For II = 1 To Len(str_comentario5)
            If Mid(str_comentario5, II, 1) = "$" Then Mid(str_comentario5, II, 1) = " "
        Next

        CODREF = str_comentario5

        ' NUMCT joins two slices of the master record and prints after RFC=.
        NUMCT = Mid(LSN, 28, 10) + Mid(LSN, 124, 3)
        STR_VAL = Mid(LSN, 38, 11)

3250:   SR = Mid(LSN, 73, 6)
        ' SR (columns 73-78) and SN (117-122) are DDMMYY dates. Labels 3280 to 3350 classify the
        ' master as B when SN's year text is above 00, or A when it is 00 and SR's is at least 89.
        ' CC22, DD22 and BB22 count the B cases, the A cases and all masters found.
        SN = Mid(LSN, 117, 6)

3280:   If Mid(SR, 5, 2) < "89" Then DOS1 = "  " Else DOS1 = Mid(SR, 3, 2)

3290:   If Mid(SN, 5, 2) > "00" Then UNO1 = "B": TXT1 = Mid(SN, 3, 2) Else UNO1 = " ": TXT1 = "  "

3300:   If Mid(SN, 5, 2) = "00" And Mid(SR, 5, 2) >= "89" Then UNO1 = "A"

3310:   If UNO1 = "B" Then CC22 = CC22 + 1

3320:   If UNO1 = "A" Then DD22 = DD22 + 1

3330:   ANO1 = "89"

3340:   If Mid(SR, 5, 2) < "89" And UNO1 = " " Then ANO1 = "  "

3350:   BB22 = BB22 + 1

3390:   BEP = 0

3400:   GoTo 2720

3420:   RNOM = RNOM + 1
        ' The scan resumes from RNOM, which is not reset between keys, so a master is found only
        ' if MSTNOM follows the same key order as NOMAS. Reaching the end goes to label 2950,
        ' which skips this record's tax steps.
        GoTo 3210

4670:   SR = Mid(LSN, 73, 6)
        UMA1 = Val(Mid(LSN, 49, 12))
4680:   REPNUM1 = Int(UMA1 * 7 / 6 + 0.5)
        ' Two-digit years above 25 become 19xx and the rest 20xx, turning DDMMYY into DDMMYYYY:
        ' 150390 becomes 15031990.
        If Strings.Right(SR, 2) > "25" Then AEP = "19" Else AEP = "20"
        SR = Strings.Left(SR, 4) + AEP + Strings.Right(SR, 2)
        If Strings.Right(FECHAVAC, 2) > "25" Then AEP = "19" Else AEP = "20"
        FECHAVAC = Strings.Left(FECHAVAC, 4) + AEP + Strings.Right(FECHAVAC, 2)
4700:   AÑOS2 = Val(Strings.Right(SR, 4))
        ' AÑOS1 counts the whole calendar years strictly between the two years. It is -1 when both
        ' dates fall in the same year, which sends control straight to label 4810.
        AÑOS3 = Val(Strings.Right(FECHAVAC, 4))
4710:   AÑOS1 = AÑOS3 - AÑOS2 - 1
4720:   If AÑOS1 >= 0 Then GoTo 4730 Else GoTo 4810
4730:   MESES1 = Val(Mid(SR, 3, 2))
        DIAMES(MESES1, FINs, BIS)
        ' DIAMES fills FINs and BIS for month MESES1, and FINs - (BIS - day) gives a date's
        ' position. DIAS31 is the inclusive span from the start date to 31 December, and DIAS32
        ' the span from 1 January to the end date, both measured in these positions.
        MESES2 = FINs - (BIS - Val(Strings.Left(SR, 2)))
4740:   MESES1 = 12
        DIAMES(MESES1, FINs, BIS)
        MESES3 = FINs - (BIS - 31)
4750:   DIAS31 = MESES3 - MESES2 + 1
4770:   MESES1 = 1
        DIAMES(MESES1, FINs, BIS)
        MESES2 = FINs - (BIS - 1)
4780:   MESES1 = Val(Mid(FECHAVAC, 3, 2))
        DIAMES(MESES1, FINs, BIS)
        ' Label 4810 compares month and day as MMDD text. Before the anniversary, NDIAS is the
        ' whole years times 365 plus both partial spans. Otherwise NDIAS is the completed years
        ' times 365.25, truncated, and label 4850 adds the span since the anniversary; from
        ' 15031990 to 20061995 that is Int(5 * 365.25) = 1826 plus the span from 15 March to 20
        ' June.
        MESES3 = FINs - (BIS - Val(Strings.Left(FECHAVAC, 2)))
4790:   DIAS32 = MESES3 - MESES2 + 1
4800:   NDIAS = Int(AÑOS1 * 365) + DIAS31 + DIAS32
4810:   If Mid(SR, 3, 2) + Mid(SR, 1, 2) > Mid(FECHAVAC, 3, 2) + Mid(FECHAVAC, 1, 2) Then NDIAS = Int(AÑOS1 * 365) + DIAS31 + DIAS32 Else NDIAS = Int((AÑOS1 + 1) * 365.25): GoTo 4850

4820:   T1 = NDIAS
        ' T1, the service length in days, gives PREVAA in years, from which Vacaciones sets
        ' NUEVAS; a positive T1 then takes one off NUEVAS. Above a year, T1 is replaced by LPER2,
        ' the partial-year span, which label 2751 scales with FACTORVAC.
        PREVAA = T1 / 365
        Vacaciones(PREVAA, NUEVAS, PREVAV)
        LPER2 = DIAS31 + DIAS32

4830:   If T1 > 0 Then NUEVAS = NUEVAS - 1
4840:   If T1 > 365 Then T1 = LPER2

        GoTo 4891

4850:   MESES1 = Val(Mid(SR, 3, 2))
        DIAMES(MESES1, FINs, BIS)
        MESES2 = FINs - (BIS - Val(Strings.Left(SR, 2)))
4860:   MESES1 = Val(Mid(FECHAVAC, 3, 2))
        DIAMES(MESES1, FINs, BIS)
        MESES3 = FINs - (BIS - Val(Strings.Left(FECHAVAC, 2)))
4870:   T1 = NDIAS + (MESES3 - MESES2 + 1)
        NDIAS2 = T1
        ' Same steps as at label 4820, but the partial span is the one since the last anniversary;
        ' NDIAS2 keeps the full total.
        PREVAA = T1 / 365
        Vacaciones(PREVAA, NUEVAS, PREVAV)
        LPER2 = MESES3 - MESES2 + 1

4880:   If T1 > 0 Then NUEVAS = NUEVAS - 1

4890:   If T1 > 365 Then T1 = LPER2

4891:   GoTo 2751

9270:   TIPO_DE_PERIODO = Mid(LSN, 79, 1)
        DTO = Val(Mid(LINEA, 297, 8))
        ' CANL_DTO divides below, so 0 is replaced by 1.
        CANL_DTO = Val(Mid(LINEA, 18, 8))

        If CANL_DTO = 0 Then CANL_DTO = 1

        TOTAL_PER = Val(PRIMADOMI) + Val(INDENIZACION) + Val(EXENTA) + Val(SARUT) + Val(OPRIMAH) + Val(PRIMAVACACIONAL) + Val(HORASEXTRAS) + Val(DEVACA) + Val(PARTCTA) + Val(ISRP) + Val(MOVIL1) + Val(MOVIL2) + Val(DESPENSA1) + Val(AGUINALDO2) + Val(CHEQUE) + Val(BEE) + Val(CHEQUE_AGUINALDO)

        If TIPO_PERIODO = "S" Then
            ' For type S, this record's taxable base, the total less its exempt EXENTAPER, is
            ' divided by CANL_DTO * 7 / DIASIMSS and multiplied by 365/12 = 30.4167. A base of
            ' 1400 with CANL_DTO 7 and DIASIMSS 7 gives 200 * 30.4167 = 6083.33. Type Q uses 15 in
            ' place of 7.
            ISRD11 = (Val(PERCEP) + TOTAL_PER - EXENTAPER) / (CANL_DTO * (7 / DIASIMSS))
            ISRD11 = Int(ISRD11 * 30.416666666666668 * 100 + 0.5) / 100
        End If
        If TIPO_PERIODO = "Q" Then
            ISRD11 = (Val(PERCEP) + TOTAL_PER - EXENTAPER) / (CANL_DTO * (15 / DIASIMSS))
            ISRD11 = Int(ISRD11 * 30.416666666666668 * 100 + 0.5) / 100
        End If

        SERI = Int(Val(SDI2a) / 7)

        SERI = 1

        ' SERI comes from the single character at column 196. Val returns 0 for a blank, and the
        ' next line turns any value not above 0 into 1.
        SERI = Val(Mid(LINEA, 196, 1))

        If SERI <= 0 Then SERI = 1

        ISRD = 0

        ISRa = 0

        ' INFON = 9 * SERI * 2 * AYU / 8, truncated to cents, so SERI 1 and AYU 8 give 18. Label
        ' 9274 later lowers it to INFOFINAL when that is not larger.
        INFON = Int(9 * SERI * (2 * (Val(AYU) / 8)) * 100) / 100

9271:   INFOC = Val(SDI)

        ' INFOD scales SDI by 2 * AYU / 8 and INFOF1 scales SBC2 by 3 * AYU / 8, both rounded to
        ' cents; INFOFINAL then adds HORASEXTRAS1.
        INFOD = Int(INFOC * (2 * (Val(AYU) / 8)) * 100 + 0.5) / 100

9272:   INFOF = Val(SBC2)

        INFOF1 = Int(INFOF * (3 * (Val(AYU) / 8)) * 100 + 0.5) / 100

9273:   INFOFINAL = INFOD + INFOF1 + Val(HORASEXTRAS1)

9274:   If INFOFINAL > INFON Then GoTo 9275 Else INFON = INFOFINAL

9275:   If grupn = "S" Then GoTo 9276

        ' Outside grupn S, ISRD starts as half of INFON capped at 5 * CUENTAN1 * SERI. It becomes
        ' all of INFON when ISRD11 is at most PORCISR * 365.25 / 12, unless SDI2a and ISRD11 are 0
        ' while SDI plus HORASEXTRAS1 is positive. For grupn S, ISRD stays 0.
        ISRD = INFON / 2
        If ISRD > Val(CUENTAN1) * 5 * SERI Then ISRD = Val(CUENTAN1) * 5 * SERI

        If Val(SDI2a) = 0 And ISRD11 = 0 And Val(SDI) + Val(HORASEXTRAS1) > 0 Then GoTo 9276
        If ISRD11 <= PORCISR * 365.25 / 12 Then ISRD = INFON

9276:   If ISRD > INFOFINAL - Val(HORASEXTRAS1) Then
            ' ISRD may not exceed INFOFINAL less HORASEXTRAS1; the excess goes to ISRa, and
            ' ISRRESTO keeps what is left of that base. In both branches ISRD + ISRa equals ISRD
            ' as it stood before the test, and that is SUMA0. For ISRD 18, INFOFINAL 200 and no
            ' HORASEXTRAS1: ISRa 0, ISRRESTO 182, SUMA0 18.
            ISRa = ISRD - (INFOFINAL - Val(HORASEXTRAS1))
            ISRRESTO = INFOFINAL - Val(HORASEXTRAS1) - (ISRD - ISRa)
            ISRD -= ISRa
        Else
            ISRRESTO = INFOFINAL - Val(HORASEXTRAS1) - ISRD
            ISRa = 0
        End If

9450:   SUMA0 = ISRD + ISRa

9451:   If SUP = 1 Then GoTo 2723
        If SUP = 2 Then GoTo 2724

19000:  NUME = 1
        GoTo 20040

19001:  DIASIMSS = Val(CODI55)

19010:  If DIASIMSS >= 1 And DIASIMSS <= 6 Then ICAN = 7 / DIASIMSS * SBC: TIPO_PERIODO = "S"
19020:  If DIASIMSS = 10 Then ICAN = 10 / DIASIMSS * SBC: TIPO_PERIODO = "D"
19030:  If DIASIMSS = 13 Or DIASIMSS = 15 Then ICAN = 15 / DIASIMSS * SBC: TIPO_PERIODO = "Q"
        ' DIASIMSS picks TIPO_PERIODO: 1 to 7 give S, 10 gives D, and 13 or 15 give Q. ICAN scales
        ' SBC to the period, so DIASIMSS 6 with SBC 300 gives 7 / 6 * 300 = 350. Other codes leave
        ' both unchanged from the previous record.
        If DIASIMSS = 7 Then ICAN = 7 / DIASIMSS * SBC: TIPO_PERIODO = "S"

19040:  GoTo 2561

20040:  If NUME > LOF(4) / 150 Then BND1 = 1: GoTo 19001

20050:  FileGet(4, LINEA1, NUME, True)

20070:  If Mid(LINEA1, 4, 2) = DETPO Then GoTo 20080 Else GoTo 20110

20080:  CODI55 = Mid(LINEA1, 132, 2): BND1 = 0: GoTo 19001

20110:  NUME = NUME + 1

        ' The MSTDEP scan restarts from record 1 for every NOMAS record, so the cost grows with
        ' both file sizes.
        GoTo 20040

10000:  If MES_ACTUAL = "01" Then TEXT00 = "ENERO"
10010:  If MES_ACTUAL = "02" Then TEXT00 = "FEBRERO"
10020:  If MES_ACTUAL = "03" Then TEXT00 = "MARZO"
10030:  If MES_ACTUAL = "04" Then TEXT00 = "ABRIL"
10040:  If MES_ACTUAL = "05" Then TEXT00 = "MAYO"
10050:  If MES_ACTUAL = "06" Then TEXT00 = "JUNIO"
10060:  If MES_ACTUAL = "07" Then TEXT00 = "JULIO"
10070:  If MES_ACTUAL = "08" Then TEXT00 = "AGOSTO"
10080:  If MES_ACTUAL = "09" Then TEXT00 = "SEPTIEMBRE"
10090:  If MES_ACTUAL = "10" Then TEXT00 = "OCTUBRE"
10100:  If MES_ACTUAL = "11" Then TEXT00 = "NOVIEMBRE"
10110:  If MES_ACTUAL = "12" Then TEXT00 = "DICIEMBRE"
10120:  GoTo 3085

15000:  FileClose()

16000:  List1.Focus()
        ProgressBar1.Visible = False
        ' On the common exit, removing the duro301 marker releases the wait at label 1 for the
        ' next run on this company.
        If Dir(La400.Text & "duro301" & STR1 & ".txt") <> "" Then Kill(La400.Text & "duro301" & STR1 & ".txt")

11112:

    End Sub

End Class
