Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces a deduction report for one company and period. It takes a per-company busy marker,
    ''' then copies the matching payroll records from the NOM file into the scratch file NOMAS. It
    ''' then walks NOMAS, grouping consecutive records by employee number. In List1 it shows detail
    ''' lines, per-employee subtotals and grand totals, and it adds one pipe-delimited line per
    ''' employee to IMPNOM. Control moves only through GoTo between numbered labels; labels 2040 and
    ''' 20040 are shared department lookups.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        Dim NUM As String
        Dim Intento As Double
        Dim FechaTexto As String
        Dim FechaMala As Double
        Dim Grupo As Double
        Dim HexEnt As Double
        Dim Faltas As Double
        Dim Faltas1 As Object
        Dim CFCIA As String
        Dim DeducA1 As String, DeducA2 As String, DeducA3 As String, DeducA4 As String
        Dim DeducA5 As String, DeducA6 As String, Distope As String
        Dim PercepA1 As String, PercepA2 As String, PercepA3 As String
        Dim PercepA4 As String, PercepA5 As String, PercepA6 As String
        Dim NumDeptos As Double
        Dim IncDesp As String
        Dim RENGLON2 As String
        Dim CiaCampo1 As String, CiaCampo2 As String, CiaCampo3 As String
        Dim TAB1 As String
        Dim Clinom As String
        Dim SalMinimo As Double
        Dim Iss1 As Double, Iss2 As Double
        Dim VarNUM As Double
        Dim PerioC As Double
        Dim Perio As String
        Dim PorcIss As String
        Dim PorcIss2 As String
        Dim FactorIss As Double
        Dim REFERENCIA7 As String
        Dim OpcionT As String
        Dim ClaveGrupo As String
        Dim RegDepto As Double
        Dim RetornoDepto As Double
        Dim ClaveDepto As String
        Dim HayAnterior As Double
        Dim CambioClave As Double
        Dim Band1 As Double
        Dim Band2 As Double
        Dim Depto2 As String
        Dim NoExisteDepto As Double
        Dim FechaIni As String
        Dim FechaFin As String
        Dim ARCHIVO As String
        Dim RegNom As Double
        Dim RegMaestro As Double
        Dim Marca As Double
        Dim RegSalida As Double
        Dim Formato1 As String, Formato2 As String, Formato3 As String
        Dim ClaveEmp As String
        Dim FechaReg As String
        Dim DiaMesTxt As String
        Dim Dias As Double
        Dim Anio As Double
        Dim Ajuste As Double
        Dim Mes As String
        Dim Indice As Double
        Dim Contados As Double
        Dim DescDepto As String
        Dim PeriodoDepto As String
        Dim Inicio As Double
        Dim Espacio2 As String, Espacio1 As String, Espacio3 As String
        Dim Contador1 As Double, Contador2 As Double
        Dim Titulo1 As String, Titulo2 As String
        Dim Salida As Double
        Dim ClaveAnt As String
        Dim DiasTrab As Double
        Dim DeptoReg As String
        Dim DiasCalc As Double
        Dim Periodo As Double
        Dim DeptoAnt As String
        Dim Marca2 As Double
        Dim Campo1 As String, Campo6 As String, Campo12 As String, Campo197 As String
        Dim Campo18 As String, Campo26 As String, Campo481 As String
        Dim Campo36 As String, Campo48 As String, Campo60 As String, Campo489 As String
        Dim Campo72 As String, Campo156 As String, Campo108 As String, Campo96 As String
        Dim Campo501 As String, Campo509 As String, Campo517 As String
        Dim Campo525 As String, Campo533 As String, Campo541 As String
        Dim Campo222 As String, Campo234 As String, Campo246 As String, Campo438 As String
        Dim Campo258 As String, Campo270 As String, Campo281 As String, CampoCero As String, Campo180 As String
        Dim Campo289 As String, Campo345 As String, Campo353 As String, Campo361 As String, Campo449 As String
        Dim Campo270b As String, Campo84 As String, Campo84b As String, Campo84c As String
        Dim Campo417 As String, Campo337 As String
        Dim Campo120 As String, Campo144 As String, Campo409 As String
        Dim Campo457 As String, Campo465 As String, Campo191 As String, Campo491 As String, Campo491b As String
        Dim Campo297 As String, Campo305 As String, Campo313 As String, Campo321 As String, Campo329 As String
        Dim Suma374 As String
        Dim Campo131 As String, Campo168 As String, Neg131 As String
        Dim SumaTotal As String
        Dim Campo213 As String
        Dim DiasExtra As Double
        Dim SubDias As Double
        Dim SubNeg131 As Double, Sub144 As Double, Sub131 As Double, Sub168 As Double
        Dim Sub108 As Double, Sub156 As Double, Sub449 As Double, Sub409 As Double
        Dim Sub281 As Double, Sub289 As Double, Sub353 As Double, Sub345 As Double
        Dim Sub353b As Double, Sub361 As Double, Sub417 As Double, Sub337 As Double
        Dim Sub321 As Double, Sub329 As Double, Sub491 As Double, SubSuma As Double
        Dim Sub84 As Double, Sub374 As Double, Sub96 As Double, Sub60 As Double
        Dim Tope As Double
        Dim TotNeg131 As Double, Tot144 As Double, Tot131 As Double, Tot168 As Double
        Dim Tot108 As Double, Tot156 As Double, Tot449 As Double, Tot409 As Double
        Dim Tot281 As Double, Tot289 As Double, Tot353 As Double, Tot345 As Double
        Dim Tot353b As Double, Tot361 As Double, Tot417 As Double, Tot337 As Double, Tot491 As Double
        Dim TxtDias As String, TxtNeg131 As String, Txt131 As String, Txt156 As String
        Dim Txt144 As String, Txt108 As String, Txt449 As String, Txt409 As String
        Dim Txt281 As String, Txt168 As String, Txt353 As String, Txt345 As String
        Dim Txt353b As String, Txt361 As String, Txt417 As String, Txt337 As String
        Dim Txt289 As String, Txt491 As String
        Dim ImssBase As Double, ImssExtra As Double, ImssTotal As Double
        Dim SarBase As Double, SarExtra As Double, SarCalc As Double
        Dim InfonSub As Double, SarSub As Double
        Dim TxtImss As String, TxtSar As String, TxtInfon As String
        Dim Cero As String
        Dim Importe As String, Importe2 As String
        Dim TipoEmp As String
        Dim Tipo As String
        Dim Afiliacion As String
        Dim Nombre As String
        Dim FechaAlta As String
        Dim Empleados As Double
        Dim NombreTmp As String
        Dim Pos As Double
        Dim TotSuma As Double, Tot84 As Double, Tot374 As Double
        Dim TotImss As Double, TotSarCalc As Double, TotSar As Double, TotInfon As Double
        Dim Acum1 As Double, Acum2 As Double, Acum3 As Double, Acum4 As Double, Acum5 As Double, Acum6 As Double
        Dim Acum7 As Double, Acum8 As Double, Acum9 As Double, Acum10 As Double, Acum11 As Double, Acum12 As Double
        Dim TxtTotNeg131 As String, TxtTot131 As String, TxtTot156 As String, TxtTot144 As String
        Dim TxtTot108 As String, TxtTot449 As String, TxtTot409 As String, TxtTot281 As String
        Dim TxtTot168 As String, TxtTot353 As String, TxtTot345 As String, TxtTot353b As String
        Dim TxtTot361 As String, TxtTot417 As String, TxtTot337 As String, TxtTot289 As String, TxtTot491 As String
        Dim TxtTotImss As String, TxtTotSar As String, TxtTotInfon As String

        ' NUM is the company number read from MCIA.TXT in the working directory. Almost every file
        ' name below ends with it, so each company has its own marker, probe files, masters,
        ' scratch file and output.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUM)
        FileClose(1)
        ' From here on, every run-time error in this procedure jumps to 11111. Any failure, not
        ' only a lock conflict, therefore ends with the busy-company message and leaves from 11112
        ' without reaching the steps at 15000 and 16000; once the duro283 marker is created, it
        ' goes through 11113, which first closes the files and removes the marker.
        On Error GoTo 11111
        Dim cadena1 As New String(" "c, 5)
        cadena1 = "Error"
        For Intento = 1 To 5
            ' Each of the five passes writes the 5-character text to two probe files named with
            ' NUM, deletes the first and renames the second onto its name. With the fixed-length
            ' flag and a 5-byte record, the text fills the record exactly.
            FileOpen(1, La400.Text & "errorred" & NUM & ".txt", OpenMode.Random, , , 5)
            FilePut(1, cadena1, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & NUM & ".txt", OpenMode.Random, , , 5)
            FilePut(1, cadena1, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & NUM & ".txt")
            Rename(La400.Text & "errorred1" & NUM & ".txt", La400.Text & "errorred" & NUM & ".txt")
        Next Intento
        ' FileClose with no argument closes every open file number, so nothing from the probe loop
        ' stays open once the marker check begins.
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro283" & NUM & ".txt") <> "" Then Kill(La400.Text & "duro283" & NUM & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        'If si la empresa esta marcada que esta en linea, no podra continuar
        If Dir(La400.Text & "duro283" & NUM & ".txt") <> "" Then GoTo 1
        ' Only the existence of this marker is tested; its content does not matter. It is deleted
        ' at 16000, or at 11113 on an error.
        FileOpen(1, La400.Text & "duro283" & NUM & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        FechaTexto = Combo1.Text
        ' FECHAS gets the text of Combo1 and answers through FechaMala; any nonzero value counts
        ' as a bad date. The marker is deleted here by hand because this Exit Sub does not pass
        ' through label 16000.
        Call FECHAS(FechaTexto, FechaMala)
        If FechaMala = 0 Then GoTo 12
        MsgBox("La fecha esta incorrecta")
        Combo1.Focus()
        Combo1.SelectionStart = 0
        Combo1.SelectionLength = Len(Combo1.Text)
        Kill(La400.Text & "duro283" & NUM & ".txt")
        Exit Sub
12:
        FechaTexto = Combo2.Text
        ' Same check for the end date in Combo2, with the same manual removal of the marker before
        ' leaving.
        Call FECHAS(FechaTexto, FechaMala)
        If FechaMala = 0 Then GoTo 13
        MsgBox("La fecha esta incorrecta")
        Combo2.Focus()
        Combo2.SelectionStart = 0
        Combo2.SelectionLength = Len(Combo2.Text)
        Kill(La400.Text & "duro283" & NUM & ".txt")
        Exit Sub
13:
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' FileGet with the fixed-length flag reads as many characters as the buffer already holds.
        ' Each buffer length must therefore equal the record length its file is opened with: 600
        ' for NOM, NOMAS and MSTNOM, 150 for departments, 84 for the label records, 325 for the
        ' company and 778 for CFCIA.
        Dim Memory As New String(" "c, 600)
        Dim Memorya As New String(" "c, 600)
        Dim DEPTO As New String(" "c, 150)
        Dim CABECA11 As New String(" "c, 600)
        Dim PERCEA As New String(" "c, 84)
        Dim DEDUCA As New String(" "c, 84)
        Dim CIA As New String(" "c, 325)
        Dim CFCIA1 As New String(" "c, 778)
30:
31:
        ' A nonzero Grupo turns on selection by the group key typed in Text2, handled under label
        ' 270.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Grupo)
        FileClose(1)
34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HexEnt)
        FileClose(1)
        ' Faltas and Faltas1 only choose column headings under label 9380: 0 or 3 gives PENSION,
        ' and any other value gives F.AHORRO.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, Faltas)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, Faltas1)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUM)
        FileClose(1)
        FileOpen(1, La400.Text & "CFCIA" & NUM & ".TXT", OpenMode.Random, , , 778)
        FileGet(1, CFCIA1, 1, True)
        CFCIA = Strings.Left(CFCIA1, 778)
        FileClose(1)
70:
        ' The 84-character DEDUCA record holds 9-character labels that start every 12 columns, at
        ' 1, 13, 25, 37, 49, 61 and 73. The last one, Distope, goes on the second heading line.
        FileOpen(1, La400.Text & "DEDUCA" & NUM & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, DEDUCA, 1, True)
        FileClose()
        DeducA1 = Mid(DEDUCA, 1, 9)
        DeducA2 = Mid(DEDUCA, 13, 9)
        DeducA3 = Mid(DEDUCA, 25, 9)
        DeducA4 = Mid(DEDUCA, 37, 9)
        DeducA5 = Mid(DEDUCA, 49, 9)
        DeducA6 = Mid(DEDUCA, 61, 9)
        Distope = Mid(DEDUCA, 73, 9)
        FileClose(1)
92:
        ' PERCEA has the same layout, with six labels at columns 1 through 61.
        FileOpen(1, La400.Text & "PERCEA" & NUM & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, PERCEA, 1, True)
        FileClose()
        PercepA1 = Mid(PERCEA, 1, 9)
        PercepA2 = Mid(PERCEA, 13, 9)
        PercepA3 = Mid(PERCEA, 25, 9)
        PercepA4 = Mid(PERCEA, 37, 9)
        PercepA5 = Mid(PERCEA, 49, 9)
        PercepA6 = Mid(PERCEA, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUM)
        FileClose(1)
        NumDeptos = 1
        Dim RESPEX(100) As String
        ' IncDesp decides whether the amount at column 84 takes part in the sums; only "S" keeps
        ' it.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, IncDesp)
        FileClose(1)
150:
        FileOpen(1, La400.Text & "CIA" & NUM & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CIA, 1, True)
        RENGLON2 = Strings.Left(CIA, 255)
        FileClose(1)
155:
        ' CiaCampo1, columns 58 to 72 of the company record, becomes the trimmed second field of
        ' every IMPNOM line.
        CiaCampo1 = Mid(RENGLON2, 58, 15)
        CiaCampo2 = Mid(RENGLON2, 86, 15)
        CiaCampo3 = Mid(RENGLON2, 114, 15)
        RENGLON2 = Mid(RENGLON2, 1, 40)
        FileClose(1)
        TAB1 = "0000000000"
130:
        ' The last two characters of Clinom pick the minimum-wage file, the ISS rate file and,
        ' under label 1400, the NOM payroll file. For example, Clinom ending in 07 opens
        ' MIN107.TXT, ISS07.TXT and NOM07 followed by NUM.
        FileOpen(1, La400.Text & "FEDIA" & NUM & ".TXT", OpenMode.Input)
        Input(1, Clinom)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(Clinom, 2) & ".TXT", OpenMode.Input)
        Input(1, SalMinimo)
        FileClose(1)
        FileOpen(1, La400.Text & "ISS" & Strings.Right(Clinom, 2) & ".TXT", OpenMode.Input)
        Input(1, Iss1)
        Input(1, Iss2)
        FileClose(1)
        ' Both rates pass through NUMEROS with widths 4 and 5 and are parsed back with Val.
        ' PorcIss is the percentage applied to the IMSS base. FactorIss is PorcIss2 divided by
        ' 100, so a text reading 10.00 gives 0.1, which adds a tenth on top of each IMSS and SAR
        ' base.
        VarNUM = Val(Iss1)
        PerioC = 4
        Call NUMEROS(Perio, VarNUM, PerioC)
        PorcIss = Perio
        VarNUM = Val(Iss2)
        PerioC = 5
        Call NUMEROS(Perio, VarNUM, PerioC)
        PorcIss2 = Perio
        FactorIss = Val(PorcIss2) / 100
140:
        ' File numbers stay fixed from here on: 2 is the employee master, 4 the departments, 5 the
        ' IMPNOM output, 3 the payroll file and 1 the NOMAS scratch file. FileClose() closes all
        ' of them together under label 15000 or on the early exits.
        FileOpen(2, La400.Text & "MSTNOM" & NUM & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & NUM & ".TXT", OpenMode.Random, , , 150)
        FileOpen(5, La400.Text & "IMPNOM" & NUM & ".TXT", OpenMode.Output)
        REFERENCIA7 = Mid(CFCIA, 69, 100)
        PrintLine(5, Strings.Left(TextBox1.Text & "          ", 10) & "|" & Trim(CiaCampo1) & "|" & Trim(REFERENCIA7) & "|I|" & Mid(DateString, 4, 2) & Strings.Left(DateString, 2) & Strings.Right(DateString, 4) & "|NO|M|20" & Strings.Right(Combo1.Text, 2) & Mid(Combo1.Text, 3, 2) & "||")
        ' Text3 is the two-digit department and Text4 the rest of the key. Text3 "5" with Text4
        ' "12" gives ClaveDepto "0512" and Depto2 "05". Text4 on its own gets the prefix "00",
        ' which means any department.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        If Len(Text3.Text) = 1 Then Text3.Text = "0" & Text3.Text
        ' The leading space keeps Right from giving an empty string when Combo3 is empty. Only "T"
        ' matters: it suppresses the per-record lines under label 9615.
        OpcionT = Strings.Right(" " & Combo3.Text, 1)
270:
        ' In group mode, ClaveDepto and Depto2 have no value yet when label 2040 and label 312
        ' test them, so both equal "". The department scan therefore collects the group's
        ' departments, and the Text3/Text4 key is ignored.
        If Grupo = 0 Then GoTo 300
        ClaveGrupo = Text2.Text
290:
        If ClaveGrupo = "" Then GoTo 300
        ClaveGrupo = Strings.Right("00" & ClaveGrupo, 2)
        RegDepto = 1
        RetornoDepto = 1
        GoTo 2040
300:
        ClaveDepto = Text3.Text & Text4.Text
312:
        If ClaveDepto = "" Then GoTo 320
313:
        HayAnterior = 0
        CambioClave = 0
        Band1 = 1
        Band2 = 1
314:
        Depto2 = Strings.Left(ClaveDepto, 2)
        Depto2 = Strings.Right("00" & Depto2, 2)
315:
        If Depto2 = "00" Then GoTo 320
316:
        ' The two-digit department is looked up in MSTDEP through label 2040. RetornoDepto 2
        ' brings control back to label 317, with NoExisteDepto set to 1 when no record matched.
        RegDepto = 1
        RetornoDepto = 2
        GoTo 2040
317:
        If NoExisteDepto = 1 Then
            NoExisteDepto = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        FechaIni = Combo1.Text
        FechaFin = Combo2.Text
1390:
1400:
        ARCHIVO = "NOM" & Strings.Right(Clinom, 2) & NUM & ".TXT"
1460:
        FileOpen(3, La400.Text & ARCHIVO, OpenMode.Random, , , 600)
        RegNom = 1
        'IF si el archivo existe pero esta vacio salir de la rutina
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:
        ' NOMAS receives the selected records one after another at RegSalida, starting with record
        ' 1, and is deleted under label 15000.
        FileOpen(1, La400.Text & "NOMAS" & NUM & ".TXT", OpenMode.Random, , , 600)
        RegMaestro = 1
        Marca = 0
        Band2 = 1
        Band1 = 1
        RegSalida = 1
1480:
        Formato1 = "######.##"
        Formato2 = "#####.##"
1490:
        ' The bounds change from DDMMYY to YYMMDD. Both sides of each filter below are then six
        ' digits with the year first, so a plain string comparison orders them by date within one
        ' century.
        FechaIni = Strings.Right(FechaIni, 2) & Mid(FechaIni, 3, 2) & Strings.Left(FechaIni, 2)
        FechaFin = Strings.Right(FechaFin, 2) & Mid(FechaFin, 3, 2) & Strings.Left(FechaFin, 2)
1500:
        ' When the NOM file is used up, RegSalida goes back to 1 so the second pass reads NOMAS
        ' from its first record.
        If RegNom > LOF(3) / 600 Then
            RegSalida = 1
            GoTo 9000
        End If
1510:
        FileGet(3, CABECA11, RegNom, True)
1540:
        ' ClaveEmp joins the department at columns 191-192 with the 4-character employee number at
        ' columns 1-4. These 6 characters are what ClaveDepto is matched against.
        ClaveEmp = Mid(CABECA11, 191, 2) & Mid(CABECA11, 1, 4)
1550:
        FechaReg = Mid(CABECA11, 12, 6)
1570:
        FechaReg = Strings.Right(FechaReg, 2) & Mid(FechaReg, 3, 2) & Mid(FechaReg, 1, 2)
1580:
        Call DIAMES(DiaMesTxt, FechaReg, Dias)
        Anio = Val(Strings.Left(FechaReg, 2))
1590:
        If Ajuste < 0 Then
            Mes = Mid(FechaReg, 3, 2)
            Mes = Val(Mes)
            Mes = Mes + 1
            Mes = Str(CDbl(Mes))
            Mes = Strings.Right("00" & Strings.Right(Mes, Len(Mes) - 1), 2)
            Mid(FechaReg, 3, 2) = Mes
        End If
1600:
        If ClaveGrupo <> "" Then GoTo 1640
1610:
        If ClaveDepto = "" Then GoTo 1630
1611:
        If Depto2 <> "00" Then GoTo 1620
1612:
        ' With department 00, only the part of the key after its first two characters is compared
        ' with the start of the employee number. "0012" keeps employees whose number starts with
        ' 12 in any department. "00" alone compares two empty strings and keeps everyone in the
        ' date range.
        If FechaReg >= FechaIni And FechaReg <= FechaFin And Mid(ClaveEmp, 3, Len(ClaveDepto) - 2) = Strings.Right(ClaveDepto, Len(ClaveDepto) - 2) Then GoTo 1680
        GoTo 1700
1620:
        ' This is a prefix match over the whole ClaveEmp: "05" keeps all of department 05, and
        ' "0512" keeps only its employees whose number starts with 12.
        If FechaReg >= FechaIni And FechaReg <= FechaFin And Mid(ClaveEmp, 1, Len(ClaveDepto)) = ClaveDepto Then GoTo 1680
        GoTo 1700
1630:
        If FechaReg >= FechaIni And FechaReg <= FechaFin Then GoTo 1680
        GoTo 1700
1640:
        ' In group mode, RESPEX holds the department codes at indices 1 to NumDeptos-1. With no
        ' matching department the loop body never runs and no record is selected.
        For Indice = 1 To NumDeptos - 1
1650:
            If FechaReg >= FechaIni And FechaReg <= FechaFin And Mid(ClaveEmp, 1, 2) = RESPEX(Indice) Then GoTo 1680
1660:
        Next Indice
1670:
        GoTo 1700
1680:
        Memory = CABECA11
        Contados = Contados + 1
        ' A 9 in column 500 always excludes the record. Text1 "S" keeps only records with T in
        ' column 499, and "N" keeps only those with a blank there. Any other Text1 value keeps
        ' every record that passed the date and key test.
        If Mid(CABECA11, 500, 1) = "9" Then GoTo 1700
        If Text1.Text = "S" Then
            If Mid(CABECA11, 499, 1) = "T" Then GoTo 1690
            GoTo 1700
        End If
        If Text1.Text = "N" Then
            If Mid(CABECA11, 499, 1) = " " Then GoTo 1690
            GoTo 1700
        End If
1690:
        FilePut(1, Memory, CInt(RegSalida), True)
        RegSalida = RegSalida + 1
1700:
        ProgressBar1.Value = RegNom
        RegNom = RegNom + 1
        GoTo 1500
2040:
        ' LOF divided by 150 is the number of department records, and the scan runs linearly from
        ' RegDepto.
        If RegDepto > LOF(4) / 150 Then
            NoExisteDepto = 1
            GoTo 2111
        End If
2050:
        FileGet(4, DEPTO, RegDepto, True)
2060:
        If Depto2 = "" Then GoTo 2090
2070:
        If Mid(DEPTO, 4, 2) <> Depto2 Then GoTo 2110
2080:
        DescDepto = Mid(DEPTO, 12, 40)
        GoTo 2100
2090:
        ' Departments match the group on columns 6-7, and each match appends its code (columns
        ' 4-5) to RESPEX. RESPEX has indices 0 to 100, so a 101st match raises an error and leaves
        ' through label 11113. DescDepto and PeriodoDepto end up holding the last match's values.
        If Mid(DEPTO, 6, 2) = ClaveGrupo Then
            PeriodoDepto = Mid(DEPTO, 132, 2)
            RESPEX(NumDeptos) = Mid(DEPTO, 4, 2)
            DescDepto = Mid(DEPTO, 82, 10) & Mid(DEPTO, 134, 17)
            NumDeptos = NumDeptos + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        PeriodoDepto = Mid(DEPTO, 132, 2)
        NoExisteDepto = 0
        GoTo 2111
2110:
        RegDepto = RegDepto + 1
        GoTo 2040
2111:
        ' RetornoDepto acts as a return address for the shared lookup: 1 resumes the group path
        ' and 2 resumes the single-department path.
        If RetornoDepto = 1 Then GoTo 312
        If RetornoDepto = 2 Then GoTo 317
9000:
9020:
        Inicio = 1
        Espacio2 = Space(2)
        Espacio1 = Space(1)
        Espacio3 = Space(3)
        Formato3 = "##.##"
        Contador1 = 1
        Contador2 = 1
        Band1 = 1
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
9380:
        ' The heading uses DescDepto from whichever department lookup ran last and turns the
        ' YYMMDD bounds back into DD/MM/YY.
        label7.Text = "DEDUCCIONES " & DescDepto & " DEL " & Strings.Right(FechaIni, 2) & "/" & Mid(FechaIni, 3, 2) & "/" & Strings.Left(FechaIni, 2) & " A " & Strings.Right(FechaFin, 2) & "/" & Mid(FechaFin, 3, 2) & "/" & Strings.Left(FechaFin, 2)
        If Faltas1 = 0 Or Faltas1 = 3 Then
            Titulo1 = "PENSION  "
        Else
            Titulo1 = "F.AHORRO "
        End If
        Label8.Text = "DIAS   FECHA   SUB.EMPL IMSS     ISR      INFONAVIT FONACOT1 " & DeducA1 & " " & DeducA5 & Titulo1
        If Faltas = 0 Or Faltas = 3 Then
            Titulo2 = "PENSION  "
        Else
            Titulo2 = "F.AHORRO "
        End If
        Label9.Text = "            " & DeducA2 & "  " & DeducA3 & " " & DeducA4 & Distope & "  R.C.V.  " & Titulo2 & DeducA6 & " TAR.SUB"
9450:
        ' Pass two ends when RegSalida passes the NOMAS record count. Salida 1 makes label 9700
        ' print the last employee's subtotal before the grand totals.
        If RegSalida > LOF(1) / 600 Then
            GoTo 9451
        Else
            GoTo 9460
        End If
9451:
        Salida = 1
        GoTo 9700
9452:
        GoTo 9970
9453:
        GoTo 15000
9460:
        FileGet(1, Memory, RegSalida, True)
        If HayAnterior = 0 Then GoTo 9525
9500:
        ' HayAnterior is 0 only for the first record. After that, records are grouped by the
        ' employee number in columns 1-4 only, in file order, so records of one employee that are
        ' not adjacent produce separate subtotal blocks and IMPNOM lines. A change sets Salida 2,
        ' so label 9700 prints the previous subtotal and label 9780 resumes at 9525 with the
        ' record already read.
        If Mid(Memory, 1, 4) = ClaveAnt Then GoTo 9525
        CambioClave = 1
        Salida = 2
        GoTo 9700
9525:
        DiasTrab = Val(Mid(Memory, 18, 8))
        DeptoReg = Mid(Memory, 191, 2)
        GoTo 19000
9526:
        Campo1 = Mid(Memory, 1, 4)
540:
        Campo6 = Mid(Memory, 6, 6)
        Campo12 = Mid(Memory, 12, 6)
580:
        Campo197 = Mid(Memory, 197, 8)
        DiaMesTxt = Mid(Memory, 205, 8)
590:
        Campo18 = Mid(Memory, 18, 8)
        Campo26 = Mid(Memory, 26, 8)
        Campo481 = Mid(Memory, 481, 8)
        ' Campo18 is replaced by DiasCalc, the period-adjusted days, formatted by NUMEROS1 to
        ' width 8.
        VarNUM = DiasCalc
        PerioC = 8
        Call NUMEROS1(Perio, VarNUM, PerioC)
        Campo18 = Perio
595:
        Campo36 = Mid(Memory, 36, 11)
        Campo48 = Mid(Memory, 48, 11)
        Campo60 = Mid(Memory, 60, 11)
        Campo489 = Mid(Memory, 489, 2)
600:
        Campo72 = Mid(Memory, 72, 11)
        Campo156 = Mid(Memory, 156, 11)
605:
        Campo108 = Mid(Memory, 108, 11)
        Campo96 = Mid(Memory, 96, 11)
        ' The 8-character amounts get three leading spaces so they are 11 wide like the rest. The
        ' listing takes the rightmost 9 characters of every amount, and Val ignores the spaces.
        Campo501 = Espacio3 & Mid(Memory, 501, 8)
        Campo509 = Espacio3 & Mid(Memory, 509, 8)
        Campo517 = Espacio3 & Mid(Memory, 517, 8)
        Campo525 = Espacio3 & Mid(Memory, 525, 8)
        Campo533 = Espacio3 & Mid(Memory, 533, 8)
        Campo541 = Espacio3 & Mid(Memory, 541, 8)
610:
        Campo222 = Mid(Memory, 222, 11)
        Campo234 = Mid(Memory, 234, 11)
        Campo246 = Mid(Memory, 246, 11)
        Campo438 = Mid(Memory, 438, 11)
615:
        Campo258 = Mid(Memory, 258, 11)
        Campo270 = Mid(Memory, 270, 11)
        Campo281 = Espacio3 & Mid(Memory, 281, 8)
        CampoCero = Espacio3 & "     .00"
        Campo180 = Mid(Memory, 180, 11)
620:
        Campo289 = Espacio3 & Mid(Memory, 289, 8)
        Campo345 = Espacio3 & Mid(Memory, 345, 8)
        Campo353 = Espacio3 & Mid(Memory, 353, 8)
        Campo361 = Espacio3 & Mid(Memory, 361, 8)
        Campo449 = Espacio3 & Mid(Memory, 449, 8)
625:
        Campo270b = Mid(Memory, 270, 11)
        Campo84 = Mid(Memory, 84, 11)
        Campo84b = Mid(Memory, 84, 11)
        ' When IncDesp is not "S", both copies of the column-84 amount are zeroed. It then drops
        ' out of SumaTotal and out of Sub84, which is subtracted from the IMSS base.
        If IncDesp <> "S" Then
            Campo84b = "       0.00"
            Campo84 = "       0.00"
            Campo84c = Mid(Memory, 84, 11)
        End If
        Campo417 = Espacio3 & Mid(Memory, 417, 8)
        Campo337 = Espacio3 & Mid(Memory, 337, 8)
630:
        Campo120 = Mid(Memory, 120, 11)
        Campo144 = Mid(Memory, 144, 11)
        Campo409 = Espacio3 & Mid(Memory, 409, 8)
631:
        Campo457 = Espacio3 & Mid(Memory, 457, 8)
        Campo465 = Espacio3 & Mid(Memory, 465, 8)
        Campo191 = Mid(Memory, 191, 2)
        Campo491 = Mid(Memory, 491, 8)
        Campo491b = Espacio3 & Mid(Memory, 491, 8)
        Campo297 = Mid(Memory, 297, 8)
        Campo305 = Mid(Memory, 305, 8)
        Campo313 = Mid(Memory, 313, 8)
        Campo321 = Mid(Memory, 321, 8)
        Campo329 = Mid(Memory, 329, 8)
        ' Suma374 adds the three 11-character amounts at columns 374, 386 and 398.
        VarNUM = Val(Mid(Memory, 374, 11)) + Val(Mid(Memory, 386, 11)) + Val(Mid(Memory, 398, 11))
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Suma374 = Perio
640:
        Campo131 = Mid(Memory, 131, 12)
        Campo168 = Mid(Memory, 168, 11)
        ' Column 131 is 12 wide, with the sign in its first character. A negative value moves its
        ' magnitude into Neg131 and zeroes Campo131; a positive one does the reverse. Neg131 then
        ' gains the column-270 amount. For example, "-     125.50" with 10.00 at column 270 gives
        ' Neg131 135.50 and Campo131 .00.
        If Strings.Left(Campo131, 1) = "-" Then
            Neg131 = Strings.Right(Campo131, 11)
            Campo131 = "        .00"
        Else
            Campo131 = Strings.Right(Campo131, 11)
            Neg131 = "        .00"
        End If
        VarNUM = Val(Neg131) + Val(Campo270b)
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Neg131 = Perio
645:
        ' SumaTotal adds 17 amounts, and Val skips the padding. Summed per employee as SubSuma, it
        ' is the base for the IMSS and SAR figures and for the IMPNOM amount.
        VarNUM = Val(Campo120) + Val(Campo180) + Val(Campo222) + Val(Campo234) + Val(Campo36) + Val(Campo246) + Val(Campo438) + Val(Campo258) + Val(Campo60) + Val(Campo48) + Val(Campo96) + Val(Campo72) + Val(Campo501) + Val(Campo509) + Val(Campo517) + Val(Campo84b) + Val(Suma374)
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        SumaTotal = Perio
        Campo213 = Mid(Memory, 213, 8)
        ' A zero at column 213 skips the division below, which divides the column-48 amount by it.
        If Val(Campo213) = 0 Then GoTo 9590
9582:
        ' Extra days apply only when the adjusted days are zero and the column-48 amount is
        ' positive. For example, 300.00 at column 48 with 100.00 at column 213 gives 3 days.
        If Val(Campo18) = 0 And Val(Campo48) > 0 Then
            DiasExtra = Val(Campo48) / Val(Campo213)
        Else
            DiasExtra = 0
        End If
9590:
        SubDias = SubDias + Val(Campo18) + DiasExtra
        VarNUM = Val(Campo18) + DiasExtra
        PerioC = 8
        Call NUMEROS1(Perio, VarNUM, PerioC)
        Campo18 = Perio
9610:
        ' The first record of each employee goes through the master lookup at label 9840 to print
        ' its header line, and label 9940 then rejoins the flow at 9615.
        If HayAnterior = 0 Or CambioClave = 1 Then GoTo 9840
9615:
        If OpcionT = "T" Then GoTo 9640
9620:
        ' Each record prints two lines laid out under Label8 and Label9; every amount shows as the
        ' rightmost 9 characters of its field.
        List1.Items.Add(Strings.Right(Campo18, 7) & Campo6 & Strings.Right(Neg131, 9) & Strings.Right(Campo144, 9) & Strings.Right(Campo131, 9) & Strings.Right(Campo168, 9) & Strings.Right(Campo108, 9) & Strings.Right(Campo156, 9) & Strings.Right(Campo409, 9) & Strings.Right(Campo337, 9))
9635:
        List1.Items.Add(Campo191 & " " & Campo489 & "  " & Campo12 & Strings.Right(Campo281, 9) & Strings.Right(Campo289, 9) & Strings.Right(Campo353, 9) & Strings.Right(Campo345, 9) & Strings.Right(Campo361, 9) & Strings.Right(Campo417, 9) & Strings.Right(Campo449, 9) & Strings.Right(Campo491b, 9))
9640:
        ' These are per-employee subtotals, printed and cleared between labels 9700 and 9750. The
        ' sums of columns 321 and 329 are not listed per record but fill the SAR and INFONAVIT
        ' columns of the subtotal.
        SubNeg131 = SubNeg131 + Val(Neg131)
        Sub144 = Sub144 + Val(Campo144)
        Sub131 = Sub131 + Val(Campo131)
        Sub168 = Sub168 + Val(Campo168)
        Sub108 = Sub108 + Val(Campo108)
        Sub156 = Sub156 + Val(Campo156)
        Sub449 = Sub449 + Val(Campo449)
        Sub409 = Sub409 + Val(Campo409)
        Sub281 = Sub281 + Val(Campo281)
        Sub289 = Sub289 + Val(Campo289)
        Sub353 = Sub353 + Val(Campo353)
        Sub345 = Sub345 + Val(Campo345)
        Sub353b = Sub353b + Val(Campo353)
        Sub361 = Sub361 + Val(Campo361)
        Sub417 = Sub417 + Val(Campo417)
        Sub337 = Sub337 + Val(Campo337)
        Sub321 = Sub321 + Val(Campo321)
        Sub329 = Sub329 + Val(Campo329)
        Sub491 = Sub491 + Val(Campo491b)
        SubSuma = SubSuma + Val(SumaTotal)
        Sub84 = Sub84 + Val(Campo84b)
        Sub374 = Sub374 + Val(Suma374)
        PTU1 = PTU1 + Val(Campo258)
        Sub96 = Sub96 + Val(Campo96)
        Tope = SalMinimo * 30 / 100
        If Tope < 0 Then Tope = 0
        If Tope > Val(Campo60) Then
            Sub60 = Sub60 + Val(Campo60)
        Else
            Sub60 = Sub60 + Tope
        End If
9650:
        ' The grand totals run in parallel and are not cleared between employees.
        TotNeg131 = TotNeg131 + Val(Neg131)
        Tot144 = Tot144 + Val(Campo144)
        Tot131 = Tot131 + Val(Campo131)
        Tot168 = Tot168 + Val(Campo168)
        Tot108 = Tot108 + Val(Campo108)
        Tot156 = Tot156 + Val(Campo156)
        Tot449 = Tot449 + Val(Campo449)
        Tot409 = Tot409 + Val(Campo409)
        Tot281 = Tot281 + Val(Campo281)
        Tot289 = Tot289 + Val(Campo289)
        Tot353 = Tot353 + Val(Campo353)
        Tot345 = Tot345 + Val(Campo345)
        Tot353b = Tot353b + Val(Campo353)
        Tot361 = Tot361 + Val(Campo361)
        Tot417 = Tot417 + Val(Campo417)
        Tot337 = Tot337 + Val(Campo337)
        Tot491 = Tot491 + Val(Campo491b)
9670:
        ' ClaveAnt remembers the employee number so label 9500 can spot the next change.
        DeptoAnt = Mid(Memory, 1, 2)
        ClaveAnt = Mid(Memory, 1, 4)
        HayAnterior = 1
        Marca = 1
        Marca2 = 0
9680:
        HayAnterior = 1
9690:
        ProgressBar1.Value = RegSalida
        RegSalida = RegSalida + 1
        GoTo 9450
9700:
        ' Each subtotal is formatted to a fixed width by NUMEROS (NUMEROS1 for days) and printed
        ' under a rule of 85 dashes.
        VarNUM = SubDias
        PerioC = 7
        Call NUMEROS1(Perio, VarNUM, PerioC)
        TxtDias = Perio
        VarNUM = SubNeg131
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtNeg131 = Perio
        VarNUM = Sub131
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt131 = Perio
        VarNUM = Sub156
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt156 = Perio
        VarNUM = Sub144
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt144 = Perio
        VarNUM = Sub108
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt108 = Perio
        VarNUM = Sub449
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt449 = Perio
        VarNUM = Sub409
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt409 = Perio
        VarNUM = Sub281
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt281 = Perio
        VarNUM = Sub168
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt168 = Perio
        VarNUM = Sub353
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt353 = Perio
        VarNUM = Sub345
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt345 = Perio
        VarNUM = Sub353b
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt353b = Perio
        VarNUM = Sub361
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt361 = Perio
        VarNUM = Sub417
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt417 = Perio
        VarNUM = Sub337
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt337 = Perio
        VarNUM = Sub289
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt289 = Perio
        VarNUM = Sub491
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        Txt491 = Perio
        List1.Items.Add(New String("-"c, 85))
9701:
        List1.Items.Add(TxtDias & Space(6) & Strings.Right(TxtNeg131, 9) & Strings.Right(Txt144, 9) & Strings.Right(Txt131, 9) & Strings.Right(Txt168, 9) & Strings.Right(Txt108, 9) & Strings.Right(Txt156, 9) & Strings.Right(Txt409, 9) & Strings.Right(Txt337, 9))
9710:
        List1.Items.Add(Space(13) & Strings.Right(Txt281, 9) & Strings.Right(Txt289, 9) & Strings.Right(Txt353, 9) & Strings.Right(Txt345, 9) & Strings.Right(Txt361, 9) & Strings.Right(Txt417, 9) & Strings.Right(Txt449, 9) & Strings.Right(Txt491, 9))
        List1.Items.Add(Str(SubSuma))
        ' Worked example: SubSuma 1000, PTU1 100, Sub84 and Sub374 zero, PorcIss 5. The base is
        ' 900 × 0.05 × 100 = 4500, and Int(4500 + 0.5)/100 rounds to cents, giving 45.00.
        ' FactorIss 0.1 adds Int(450 + 0.5)/100 = 4.50, so ImssTotal is 49.50. SarCalc follows the
        ' same pattern with a fixed 2%.
        ImssBase = Int((SubSuma - (PTU1 + Sub84 + Sub374)) * (Val(PorcIss) / 100) * 100 + 0.5) / 100
        ImssExtra = Int(ImssBase * FactorIss * 100 + 0.5) / 100
        ImssTotal = ImssBase + ImssExtra
        SarBase = Int((SubSuma - (PTU1 + Sub84 + Sub374)) * 0.02 * 100 + 0.5) / 100
        SarExtra = Int(SarBase * FactorIss * 100 + 0.5) / 100
        SarCalc = SarBase + SarExtra
        InfonSub = Sub329
        SarSub = Sub321
        VarNUM = ImssTotal
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtImss = Perio
        VarNUM = SarSub
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtSar = Perio
        VarNUM = InfonSub
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtInfon = Perio
        ' The rate line shows ImssTotal next to the plain sums of columns 321 and 329.
        List1.Items.Add(PorcIss & "% 2%SAR 5%INFON. =         " & Strings.Right(TxtImss, 9) & Strings.Right(TxtSar, 9) & Strings.Right(TxtInfon, 9))
        Cero = "0"
        ' Int(x + 0.5) rounds to whole units for non-negative sums, so 1234.50 becomes 1235. Str
        ' puts a leading space before non-negative numbers, which Trim removes when the IMPNOM
        ' line is built.
        Importe = Str(Int(SubSuma + 0.5))
        Importe2 = Importe
        ' TipoEmp is the single character at column 423 of the last matched master record; 5
        ' through 9 give A, and anything else gives S.
        If TipoEmp >= "5" And TipoEmp <= "9" Then
            Tipo = "A"
        Else
            Tipo = "S"
        End If
        ' This writes one IMPNOM line per employee subtotal, with the rounded amount in both
        ' amount fields and 0 between them. Afiliacion and Nombre also come from the last master
        ' match.
        PrintLine(5, Strings.Left(TextBox1.Text & "          ", 10) & "|" & Trim(CiaCampo1) & "|" & Trim(REFERENCIA7) & "|" & Afiliacion & "|" & Trim(Nombre) & "|" & Trim(Importe2) & "|" & Cero & "|" & Trim(Importe) & "|" & Tipo)
9720:
        List1.Items.Add(Space(85))
9750:
        ' The subtotals roll into the grand totals and are then cleared, so the next employee
        ' starts from zero.
        TotSuma = TotSuma + SubSuma
        Tot84 = Tot84 + Sub84
        Tot374 = Tot374 + Sub374
        TPTU1 = TPTU1 + PTU1
        PTU1 = 0
        Sub96 = 0
        Sub60 = 0
        SubSuma = 0
        Sub84 = 0
        Sub374 = 0
        Sub321 = 0
        Sub329 = 0
        SubNeg131 = 0
        SubDias = 0
        Sub144 = 0
        Sub131 = 0
        Sub168 = 0
        Sub108 = 0
        Sub156 = 0
        Sub449 = 0
        Sub409 = 0
        Sub281 = 0
        Acum6 = 0
        Acum5 = 0
        Acum4 = 0
        Acum3 = 0
        Acum2 = 0
        Acum1 = 0
        Sub353 = 0
        Sub345 = 0
        Sub353b = 0
        Sub361 = 0
        Sub417 = 0
        Sub289 = 0
        Sub491 = 0
        Sub337 = 0
9760:
        ' TotImss and TotSarCalc gathered here are replaced under label 9980 by a fresh
        ' calculation on the grand sums. The total IMSS can therefore differ by a few cents from
        ' the sum of the employee figures. TotSar and TotInfon stay as sums.
        TotImss = TotImss + ImssTotal
        TotSarCalc = TotSarCalc + SarCalc
        TotSar = TotSar + SarSub
        TotInfon = TotInfon + InfonSub
9780:
        ' Salida tells label 9700 where to return: 1 leads to the grand totals, and 2 goes back to
        ' finish the record that caused the break.
        If Salida = 1 Then GoTo 9452
        If Salida = 2 Then GoTo 9525
9840:
        ' RegMaestro only moves forward and is never reset. MSTNOM and the selected records must
        ' therefore both be in ascending order of the 4-character number. A number that is absent,
        ' or that comes after a larger one, is reported as missing, and its record is still summed
        ' but gets no header.
        If RegMaestro > LOF(2) / 600 Then
            CambioClave = 0
            MsgBox("LA CLAVE " & Mid(Memory, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9850:
        FileGet(2, Memorya, RegMaestro, True)
9880:
        If Strings.Left(Memorya, 4) > Strings.Left(Memory, 4) Then
            CambioClave = 0
            MsgBox("LA CLAVE " & Mid(Memory, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9890:
        If Strings.Left(Memorya, 4) <> Strings.Left(Memory, 4) Then GoTo 9960
9900:
        ' Master layout used here: type at column 423, start date at columns 73-78 shown as
        ' xx/xx/xx, and name from columns 6-27 plus 127-141 with each $ turned into a space.
        ' Afiliacion comes from columns 28-37 plus 124-126.
        TipoEmp = Mid(Memorya, 423, 1)
        FechaAlta = Mid(Memorya, 73, 2) & "/" & Mid(Memorya, 75, 2) & "/" & Mid(Memorya, 77, 2)
        NombreTmp = Mid(Memorya, 6, 22) & Mid(Memorya, 127, 15)
        For Pos = 1 To Len(NombreTmp)
            If Mid(NombreTmp, Pos, 1) = "$" Then
                Mid(NombreTmp, Pos, 1) = " "
            End If
        Next Pos
        Nombre = NombreTmp
        Afiliacion = Mid(Memorya, 28, 10) & Mid(Memorya, 124, 3)
        Perio = Mid(Memorya, 38, 11)
9910:
        ' Afiliacion's 13 characters print in groups of 4, 6 and 3, so 1234567890123 shows as
        ' 1234-567890-123. Empleados counts master matches, which is what TOTAL EMPLEADOS reports.
        List1.Items.Add(Strings.Left(Memorya, 4) & " " & Nombre & " " & Strings.Left(Afiliacion, 4) & "-" & Mid(Afiliacion, 5, 6) & "-" & Strings.Right(Afiliacion, 3) & " " & Perio & " " & FechaAlta)
        Empleados = Empleados + 1
9930:
        CambioClave = 0
9940:
        GoTo 9615
9960:
        RegMaestro = RegMaestro + 1
        GoTo 9840
9970:
        VarNUM = TotNeg131
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTotNeg131 = Perio
        VarNUM = Tot131
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot131 = Perio
        VarNUM = Tot156
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot156 = Perio
        VarNUM = Tot144
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot144 = Perio
        VarNUM = Tot108
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot108 = Perio
        VarNUM = Tot449
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot449 = Perio
        VarNUM = Tot409
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot409 = Perio
        VarNUM = Tot281
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot281 = Perio
        VarNUM = Tot168
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot168 = Perio
        VarNUM = Tot353
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot353 = Perio
        VarNUM = Tot345
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot345 = Perio
        VarNUM = Tot353b
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot353b = Perio
        VarNUM = Tot361
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot361 = Perio
        VarNUM = Tot417
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot417 = Perio
        VarNUM = Tot337
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot337 = Perio
        VarNUM = Tot289
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot289 = Perio
        VarNUM = Tot491
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTot491 = Perio
9975:
        List1.Items.Add("TOTALES =    " & Strings.Right(TxtTotNeg131, 9) & Strings.Right(TxtTot144, 9) & Strings.Right(TxtTot131, 9) & Strings.Right(TxtTot168, 9) & Strings.Right(TxtTot108, 9) & Strings.Right(TxtTot156, 9) & Strings.Right(TxtTot409, 9) & Strings.Right(TxtTot337, 9))
9980:
        List1.Items.Add(Space(13) & Strings.Right(TxtTot281, 9) & Strings.Right(TxtTot289, 9) & Strings.Right(TxtTot353, 9) & Strings.Right(TxtTot345, 9) & Strings.Right(TxtTot361, 9) & Strings.Right(TxtTot417, 9) & Strings.Right(TxtTot449, 9) & Strings.Right(TxtTot491, 9))
        ' The grand IMSS and SAR figures are worked out again from the grand sums, using the same
        ' rounding to cents as the subtotal block.
        ImssBase = Int((TotSuma - (TPTU1 + Tot84 + Tot374)) * (Val(PorcIss) / 100) * 100 + 0.5) / 100
        ImssExtra = Int(ImssBase * FactorIss * 100 + 0.5) / 100
        TotImss = ImssBase + ImssExtra
        SarBase = Int((TotSuma - (TPTU1 + Tot84 + Tot374)) * 0.02 * 100 + 0.5) / 100
        SarExtra = Int(SarBase * FactorIss * 100 + 0.5) / 100
        TotSarCalc = SarBase + SarExtra
        VarNUM = TotImss
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTotImss = Perio
        VarNUM = TotSar
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTotSar = Perio
        VarNUM = TotInfon
        PerioC = 11
        Call NUMEROS(Perio, VarNUM, PerioC)
        TxtTotInfon = Perio
        List1.Items.Add(PorcIss & "% 2%SAR 5%INFON. =         " & Strings.Right(TxtTotImss, 9) & Strings.Right(TxtTotSar, 9) & Strings.Right(TxtTotInfon, 9))
        List1.Items.Add(Space(80))
        List1.Items.Add("TOTAL EMPLEADOS = " & Str(Empleados))
10000:
        ' The totals are cleared before leaving; control then passes through label 9453 to the
        ' cleanup at label 15000.
        TotNeg131 = 0
        Tot144 = 0
        Tot131 = 0
        Tot168 = 0
        Tot108 = 0
        Tot156 = 0
        Tot449 = 0
        Tot409 = 0
        Tot281 = 0
        Acum12 = 0
        Acum11 = 0
        Acum10 = 0
        Acum9 = 0
        Acum8 = 0
        Acum7 = 0
        Tot353 = 0
        Tot345 = 0
        Tot353b = 0
        Tot361 = 0
        Tot417 = 0
        Tot289 = 0
        Tot491 = 0
        Tot337 = 0
10010:
        TotImss = 0
        TotSarCalc = 0
        TotSar = 0
10020:
        SubNeg131 = 0
        Sub144 = 0
        Sub131 = 0
        Sub168 = 0
        Sub108 = 0
        Sub156 = 0
        Sub449 = 0
        Sub409 = 0
        Sub281 = 0
        Acum6 = 0
        Sub353 = 0
        Sub345 = 0
        Sub353b = 0
        Sub361 = 0
        Sub417 = 0
        Sub289 = 0
        Sub337 = 0
10040:
        TotNeg131 = 0
        Tot144 = 0
        Tot131 = 0
        Tot168 = 0
        Tot108 = 0
        Tot156 = 0
        Tot449 = 0
        Tot409 = 0
        Tot281 = 0
        Acum12 = 0
        Tot353 = 0
        Tot345 = 0
        Tot353b = 0
        Tot361 = 0
        Tot417 = 0
        Tot289 = 0
        Tot337 = 0
10050:
        GoTo 9453
19000:
        ' With Combo4 "N" the raw days are kept as they are. Otherwise the record's department,
        ' DeptoReg, is looked up in MSTDEP under label 20040 to get its period code.
        If Combo4.Text = "N" Then
            DiasCalc = DiasTrab
            GoTo 9526
        End If
        RegDepto = 1
        GoTo 20040
19001:
        Periodo = Val(PeriodoDepto)
19010:
        ' Days are scaled to a 7-day or 15-day basis. Periods 1 to 6 multiply by 7/Periodo, so
        ' period 5 with 5 days gives 7, and period 13 multiplies by 15/13, so 13 days give 15.
        ' Periods 7, 10 and 15 leave the days unchanged. Any other code assigns nothing, and
        ' DiasCalc keeps its previous value.
        If Periodo >= 1 And Periodo <= 6 Then
            DiasCalc = 7 / Periodo * DiasTrab
        End If
19020:
        If Periodo = 10 Then
            DiasCalc = 10 / Periodo * DiasTrab
        End If
19030:
        If Periodo = 13 Or Periodo = 15 Then
            DiasCalc = 15 / Periodo * DiasTrab
        End If
        If Periodo = 7 Then
            DiasCalc = 7 / Periodo * DiasTrab
        End If
19040:
        GoTo 9526
20040:
        ' When DeptoReg is not in MSTDEP, PeriodoDepto is not refreshed, so the period from the
        ' previous lookup is used.
        If RegDepto > LOF(4) / 150 Then
            NoExisteDepto = 1
            GoTo 19001
        End If
20050:
        FileGet(4, DEPTO, RegDepto, True)
20070:
        If Mid(DEPTO, 4, 2) <> DeptoReg Then GoTo 20110
20080:
        PeriodoDepto = Mid(DEPTO, 132, 2)
        NoExisteDepto = 0
        GoTo 19001
20110:
        RegDepto = RegDepto + 1
        GoTo 20040
15000:
        ' Closing all files flushes IMPNOM; the NOMAS scratch file is then deleted.
        FileClose()
        If Dir(La400.Text & "NOMAS" & NUM & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & NUM & ".TXT")
16000:
        ' This point is reached from label 15000 and from the early exits. Removing the busy
        ' marker lets the next run for this company number pass the check at label 1.
        List1.Focus()
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro283" & NUM & ".txt") <> "" Then
            Kill(La400.Text & "duro283" & NUM & ".txt")
        End If
        MsgBox("!! SE GENERO EL ARCHIVO IMPNOM" & NUM & ".TXT SE GUARDO EN " & La400.Text & "!!")
11112:
    End Sub
End Class
