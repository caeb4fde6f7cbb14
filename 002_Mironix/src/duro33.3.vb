' Prints or lists a split of an entered amount across employees, half by days and half by income,
' taken from payroll movement records, and writes one result record per qualifying employee.
' imprimir is a PrintPage handler that redoes its setup on every page. It takes a per-company lock
' and copies the in-range source records into a scratch NOMAS file. It then scans them once to
' total days and income, and scans again from the saved position RC5 to work out each share. RC5,
' HO1, BUR, TRA1 and the TIMM1/TUTIL1/TDOT1 totals are not declared in the method, so they carry
' state from one page call to the next. RECORD1 picks the output: 2 draws on the page, 3 only
' writes records and closes the form, and other values fill List1.
Partial Public Class duro33
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per printed page. Everything declared here starts fresh on each call, so the lock,
    ''' the marker file, the NOMAS copy and the first totalling pass are all repeated before the
    ''' output pass resumes at RC5.
    ''' </summary>
    Private Sub imprimir(sender As System.Object, e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim XX As String
        Dim FEBAJA, FEALTA, IN8, FILLER1, IMPTXT, NOMTRA, FALTA, FBAJA, DIASF, VARIOS As String
        Dim DESCT, DESPENS1, DI2, LAYOUTB1, MANTRI1, COMI, ISNT, ISSS, QUINN4, ANFI, INFONA As String
        Dim BONOSPROD, ISNP, QUINN1, DEDSUBS, QUINC1, QUINC, IM2, FECHA1, DI1, CLAVEMM2 As String
        Dim RES, junio, TIPOLETRA, RES1, NOMCIA, CONTLIN, FECHA6, FECHA7, PARTICIPA, INSERTA As String
        Dim EQNC, STUTIL, STIMM, STDOT, RFC1, CURP1, INGF As String
        Dim REG1, REG2, REG3, REG4, REG5 As String
        Dim FECHAN1, FECHAN2, BLANCOS, CEROS As String
        Dim CAMPO01, CAMPO02, CAMPO03, CAMPO04, CAMPO05, CAMPO06, CAMPO07, CAMPO08, CAMPO09, CAMPO10 As String
        Dim CAMPO11, CAMPO12, CAMPO13, CAMPO14, CAMPO15, CAMPO16, CAMPO17, CAMPO18, CAMPO19, CAMPO20 As String
        Dim CAMPO21, CAMPO22, CAMPO23, CAMPO24, CAMPO25, CAMPO26, CAMPO27, CAMPO28, CAMPO29, CAMPO30 As String
        Dim CAMPO31, CAMPO32, CAMPO33, CAMPO34, CAMPO35, CAMPO36, CAMPO37, CAMPO38, CAMPO39, CAMPO40 As String
        Dim CAMPO41, CAMPO42 As String
        Dim REDON1, SUBS, DESTAN, GASOL1, GASOL2, GASOL3, QUINEN1, QUINEN2, ISIM1, INFONT As String
        Dim PENSION, PRES, FPO, GALED, FALTAS, PTUA, NETDO, NETUÑO, VALECO1, FACO1, AHORRO, FONH As String
        Dim DESCAR, COMIS1, NUMDEDSUBS, DIARRV, IM1, IM, DIARRNA, DIARR, FECHA As String
        Dim CO4, CO5, CO6, FRE, DO1, DI, UNO, DOS As String
        Dim C2, C, CINI, K1, CO1, CLAVE As String
        Dim CIA, LOC, EDO, P1 As String
        Dim PE1, PE2, PE3, PE4, PE5, PE6 As String
        Dim DE1, DE2, DE3, DE4, DE5, DE6 As String
        Dim MARCA1 As String
        Dim FC1, FECHA91, LV, NOM4, LC1, NOMBRENOMINA1, NOMCOMP As String
        Dim UNIF7, UNIF8, UNIF9, UNIF10, UNIF11, UNIF12 As String
        Dim SMINIM, resp, RECORD1, MARCONO As Double
        Dim LINDET, NUMLINEAS, LINPAG, MARGENINFERIOR, MARGENSUPERIOR, MARGENIZQ, MARGENDER, HOJASCONT, LINUMEROS, ENCABEZADOS, INCREMENTO As Double
        Dim SERIF, SANSERIF, MORGANTHALER, SQUARESERIF, COSMICBROADWAY, SCRIPFREEHDC, VAG As Double
        Dim FONTSIZE1 As Single
        Dim HGRUPO, HEXENT As Double
        Dim SUMA1, SUMA2, SUMA3, TSUMA1, TSUMA2, TSUMA3 As Double
        Dim IMP01, IMP02, IMP03, IMP04, IMP05, IMP06, IMP07, IMP08, IMP09, IMP10 As Double
        Dim IMP11, IMP12, IMP13, IMP14, IMP15, IMP16, IMP17, IMP18, IMP19, IMP20 As Double
        Dim IMP21, IMP22, IMP23, IMP24, IMP25, IMP26, IMP27, IMP28, IMP29, IMP30 As Double
        Dim IMP31, IMP32, IMP33, IMP34, IMP35, IMP36, IMP37, IMP38, IMP39, IMP40 As Double
        Dim IMP41, IMP42 As Double
        Dim SALDIA, SALINT, SALMIN As Double
        Dim TALTAS, CAF, CDINS, ANIV, FAL, CSUBS, CTAESP, DESMER, TCOMI, TREDON, TISNT, TIMURE, TDIES, TDIEZ, TDIEC, TRAC As Double
        Dim TALTAS1, CAF1, CDINS1, ANIV1, FAL1, CSUBS1, CTAESP1, DESMER1, TCOMI1, TREDON1, TISNT1, TIMURE1, TDIES1, TDIEZ1, TDIEC1, TRAC1 As Double
        Dim TEXTRA1, TEXTRA2, TEXTRA3, TEXTRA4, TEXTRA5 As Double
        Dim GEXTRA1, GEXTRA2, GEXTRA3, GEXTRA4, GEXTRA5 As Double
        Dim OVI, KRE, SALMENS, INICIO, D7, D8, D9, DOTARI, INGRE, DIAS, BAN, AL, nomcom As Double
        Dim CONTEMP, UTIL, INGRESO1, SM1, SM2, SM3, SD1, SD2 As Double
        Dim IN7, IN9, IND, OK1, VERIF, NOMB, LMP2, NM, NM1, NN, NN1, CC3, CC9, DIA_C As Double
        Dim PROREPA, CL5, CL3, CL33, AH, KLP1, AC, CL1, NUMEMP, NOMBRE2, POS1 As Double
        Dim INICIOM As Single
        ' MCIA.TXT in the working directory holds the company code (junio), which is appended to
        ' most data file names below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, junio)
        FileClose(1)
        ' From here on, any runtime error jumps to label 11111, not only a locking conflict. That
        ' label reports that another user holds the company and leaves without creating the marker
        ' file.
        On Error GoTo 11111
        Dim aca As New String(" "c, 5)
        aca = "Error"
        Dim w As Double
        ' If another process holds either errorred file open, one of these writes, deletes or
        ' renames raises an error and control goes to label 11111. On success only
        ' errorred<code>.txt remains, holding the five-character text.
        For w = 1 To 5
            FileOpen(1, La400.Text & "errorred" & junio & ".txt", OpenMode.Random, , , 5)
            FilePut(1, aca, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & junio & ".txt", OpenMode.Random, , , 5)
            FilePut(1, aca, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & junio & ".txt")
            Rename(La400.Text & "errorred1" & junio & ".txt", La400.Text & "errorred" & junio & ".txt")
        Next
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112

1:
        ' Loops back on itself until no duro332 marker exists, then creates one. The date-error
        ' exits and the label 16000 cleanup delete it again, so a waiting call can go on.
        If Dir(La400.Text & "duro332" & junio & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro332" & junio & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' FECHAS reports through resp, and any nonzero value rejects the date. The text is then
        ' selected for retyping, the marker is removed and the call ends. The same check follows
        ' for Combo2 and Text2.
        FECHAS((Combo1.Text), resp)
        If resp = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro332" & junio & ".txt")
            Exit Sub
        End If
12:
        FECHAS((Combo2.Text), resp)
        If resp = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro332" & junio & ".txt")
            Exit Sub
        End If
20:
        FECHAS((Text2.Text), resp)
        If resp = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
            Kill(La400.Text & "duro332" & junio & ".txt")
            Exit Sub
        End If
21:
        ' NOMCIA is the same company code read again. FEDIA<code> supplies RES1, whose last two
        ' characters pick both the MIN1 file read next and the NOM<yy> file searched later.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NOMCIA)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & NOMCIA & ".TXT", OpenMode.Input)
        Input(1, RES1)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(RES1, 2) & ".TXT", OpenMode.Input)
        Input(1, SMINIM)
        FileClose(1)
        ' Both tests compare two-character strings. A year suffix above "25" in string order, or
        ' one that differs from RES1's, ends the call through the label 16000 cleanup.
        If Strings.Right(Text2.Text, 2) > "25" Then
            FileClose()
            GoTo 16000
        End If
        If Strings.Right(Text2.Text, 2) <> Strings.Right(RES1, 2) Then
            MsgBox("El año no corresponde")
            FileClose()
            GoTo 16000
        End If
        List1.Items.Clear()
        label7.Text = ""
        Label9.Text = ""
        ' Buffers sized to the record lengths of the random files they are read from: 600 for
        ' payroll and master records, 150 for MSTDEP, 72 for the DEDUCA/PERCEA lines and 325 for
        ' the CIA record.
        Dim M1 As New String(" "c, 600)
        Dim MOT1 As New String(" "c, 600)
        Dim DEPEND As New String(" "c, 150)
        Dim NOMBRENOMINA As New String(" "c, 600)
        Dim RP As New String(" "c, 72)
        Dim RD As New String(" "c, 72)
        Dim CLIENTES1 As New String(" "c, 325)
        Dim NOMBREM1 As New String(" "c, 600)
        Dim NOM2 As New String(" "c, 600)
        ' RECORD1 is the output mode tested throughout: 2 draws on the page, 3 writes records
        ' without showing them and closes the form, and anything else fills List1.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, RECORD1)
        FileClose(1)
        ' Values are read in file order, so LINEAS.TXT must list them in exactly this order.
        ' ENCABEZADOS becomes MARCA1, the run of spaces put before every drawn line. HOJASCONT is
        ' the number of blank lines before each page heading, MARGENSUPERIOR the row count that
        ' forces a new page, and INCREMENTO the regular or bold choice.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LINDET)
        Input(1, NUMLINEAS)
        Input(1, LINPAG)
        Input(1, MARGENINFERIOR)
        Input(1, MARGENSUPERIOR)
        Input(1, MARGENIZQ)
        Input(1, MARGENDER)
        Input(1, HOJASCONT)
        Input(1, LINUMEROS)
        Input(1, ENCABEZADOS)
        MARCA1 = Space(ENCABEZADOS)

        Input(1, INCREMENTO)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, TIPOLETRA)
        FileClose(1)
        ' FONTSIZE1 is the fifth value in FONTS.TXT, so the four before it must be read first to
        ' reach it.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, SERIF)
        Input(1, SANSERIF)
        Input(1, MORGANTHALER)
        Input(1, SQUARESERIF)
        Input(1, FONTSIZE1)
        Input(1, COSMICBROADWAY)
        Input(1, SCRIPFREEHDC)
        Input(1, VAG)
        FileClose(1)
30:
        Dim MARGENLEFT, MARGENLEFT1 As Single
        MARGENLEFT = e1.MarginBounds.Left
        ' Drawn text starts 100 units left of the printer's left margin bound.
        MARGENLEFT1 = e1.MarginBounds.Left - 100
        Dim HFONT As System.Drawing.Font
        If INCREMENTO = 0 Then
            HFONT = New System.Drawing.Font(TIPOLETRA, FONTSIZE1, System.Drawing.FontStyle.Regular)
        Else
            HFONT = New System.Drawing.Font(TIPOLETRA, FONTSIZE1, System.Drawing.FontStyle.Bold)
        End If
        Dim ALTURA_1, LINESPAC As Single
        ' ALTURA_1 is the running y position. It starts one line height down and grows by one font
        ' height before each DrawString.
        ALTURA_1 = HFONT.GetHeight(e1.Graphics)
        LINESPAC = HFONT.GetHeight(e1.Graphics)
31:
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, HGRUPO)
        FileClose(1)
34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HEXENT)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, junio)
        FileClose(1)
        ' INCDESP.TXT holds INSERTA. Only "S" keeps the field at positions 84-94 in ISNP and
        ' FALTAS; any other value zeroes both.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, INSERTA)
        FileClose(1)
70:
        ' The 72-character record holds six 9-character slices on a 12-character stride, read back
        ' to front: DE6 starts at 1, DE5 at 13, and DE1 at 61.
        FileOpen(1, La400.Text & "DEDUCA" & junio & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, RD, 1, True)
        FileClose()
        DE6 = Mid(RD, 1, 9)
        DE5 = Mid(RD, 13, 9)
        DE4 = Mid(RD, 25, 9)
        DE3 = Mid(RD, 37, 9)
        DE2 = Mid(RD, 49, 9)
        DE1 = Mid(RD, 61, 9)
        FileClose(1)
92:
        ' PERCEA uses the same layout, with PE6 at position 1 through PE1 at 61.
        FileOpen(1, La400.Text & "PERCEA" & junio & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, RP, 1, True)
        FileClose()
        PE6 = Mid(RP, 1, 9)
        PE5 = Mid(RP, 13, 9)
        PE4 = Mid(RP, 25, 9)
        PE3 = Mid(RP, 37, 9)
        PE2 = Mid(RP, 49, 9)
        PE1 = Mid(RP, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, junio)
        FileClose(1)
        Dim K As Double
        K = 1
        Dim FK2 As String
        Dim T(100) As String

150:
        ' P1 first keeps the leading 255 characters, so CIA, LOC and EDO can be cut from positions
        ' 58, 86 and 114. It is then shortened to 40. The page heading prints the first 45
        ' characters of CLIENTES1 instead.
        FileOpen(1, La400.Text & "CIA" & junio & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CLIENTES1, 1, True)
        P1 = Strings.Left(CLIENTES1, 255)
        FileClose(1)
155:
        CIA = Mid(P1, 58, 15)
        LOC = Mid(P1, 86, 15)
        EDO = Mid(P1, 114, 15)
        P1 = Mid(P1, 1, 40)
        FileClose(1)
        Dim CLAVEMM1 As String = "0000000000"
130:
        FileOpen(1, La400.Text & "FEDIA" & junio & ".TXT", OpenMode.Input)
        Input(1, RES)
        FileClose(1)
140:
        ' These channels stay open for the whole run. Channel 2 is the employee master searched by
        ' code, 4 the MSTDEP table holding the IN8 codes, 5 receives the result records, and 6
        ' (NOM plus RES1's year) is searched for an already captured date.
        FileOpen(2, La400.Text & "MSTNOM" & junio & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & junio & ".TXT", OpenMode.Random, , , 150)
        FileOpen(5, La400.Text & "MOVNOM" & junio & ".TXT", OpenMode.Random, , , 600)
313:
        FileOpen(6, La400.Text & "NOM" & Strings.Right(RES1, 2) & junio & ".TXT", OpenMode.Random, , , 600)
        Dim C3 As String = Text2.Text
        ' Swaps the first and last pairs of the six-character date, so plain string comparison
        ' orders by the last pair first: "150624" becomes "240615". CINI, C, FECHA1 and the dates
        ' read from NOM records get the same treatment.
        C3 = Strings.Right(C3, 2) & Mid(C3, 3, 2) & Strings.Left(C3, 2)
        Dim LC, CLAVEMM As String
        LC = C3
        Dim upchec As Double
        Dim upchec1 As Double
        Dim PRIMC, INIMO As Double
        PRIMC = 0
        INIMO = 0
        upchec1 = 1
        upchec = 1
        ' With CLAVE, CO1 and K1 empty, the record filter below comes down to the date-range test
        ' at label 1630. The code-prefix branches only apply if these are given values.
        CLAVE = ""
        CO1 = ""
        K1 = ""

314:
        K1 = Strings.Right("00" & K1, 2)
315:
        If K1 = "00" Then GoTo 320
320:
        CINI = Combo1.Text
        C = Combo2.Text
1390:
        ' The first two characters of Text3 name the source file NOM<xx><code> on channel 3. An
        ' empty source ends the call.
        C2 = Strings.Left(Text3.Text, 2)
1400:
        CLAVEMM = "NOM" & C2 & junio & ".TXT"
1460:
        FileOpen(3, La400.Text & CLAVEMM, OpenMode.Random, , , 600)
        NOMBRE2 = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:
        ' NOMAS<code> is a scratch copy of the in-range records; it is rebuilt on every call and
        ' deleted at label 15010. AC is its next write slot.
        FileOpen(1, La400.Text & "NOMAS" & junio & ".TXT", OpenMode.Random, , , 600)
        NUMEMP = 1
        CL1 = 0
        upchec = 1
        upchec1 = 1
        AC = 1
1480:
        DOS = "######.##"
        UNO = "#####.##"
1490:
        CINI = Strings.Right(CINI, 2) & Mid(CINI, 3, 2) & Strings.Left(CINI, 2)
        C = Strings.Right(C, 2) & Mid(C, 3, 2) & Strings.Left(C, 2)
        ' Copies each source record whose date (positions 12-17, reordered) lies between CINI and
        ' C inclusive, skipping those with "9" at position 500. nomcom counts every match, skipped
        ' ones included. On exit AC is reset to 1 for the scans that follow.
        Do
1500:
            If NOMBRE2 > LOF(3) / 600 Then
                AC = 1
                Exit Do
            End If
1510:
            FileGet(3, NOMBRENOMINA, NOMBRE2, True)
1540:
            ' The key is the two characters at 191-192 followed by the four-character employee
            ' code; only the prefix tests use it.
            CLAVEMM = Mid(NOMBRENOMINA, 191, 2) & Mid(NOMBRENOMINA, 1, 4)
1550:
            FECHA1 = Mid(NOMBRENOMINA, 12, 6)
1570:
            FECHA1 = Strings.Right(FECHA1, 2) & Mid(FECHA1, 3, 2) & Mid(FECHA1, 1, 2)
1600:
            If CLAVE = "" Then
            Else
                GoTo 1640
            End If
1610:
            If CO1 = "" Then
            Else
1611:
                If K1 = "00" Then
                Else
                    GoTo 1620
                End If
1612:
                If FECHA1 >= CINI And FECHA1 <= C And Mid(CLAVEMM, 3, Len(CO1) - 2) = Strings.Right(CO1, Len(CO1) - 2) Then
                    GoTo 1680
                End If
                GoTo 1700
1620:
                If FECHA1 >= CINI And FECHA1 <= C And Mid(CLAVEMM, 1, Len(CO1)) = CO1 Then
                    GoTo 1680
                End If
                GoTo 1700
            End If
1630:
            If FECHA1 >= CINI And FECHA1 <= C Then
                GoTo 1680
            End If
            GoTo 1700
1640:
            For KLP1 = 1 To K - 1
1650:
                If FECHA1 >= CINI And FECHA1 <= C And Mid(CLAVEMM, 1, 2) = T(KLP1) Then
                    GoTo 1680
                End If
1660:
            Next
1670:
            GoTo 1700
1680:
            M1 = NOMBRENOMINA
            nomcom = nomcom + 1
            If Mid(NOMBRENOMINA, 500, 1) = "9" Then
            Else
1690:
                FilePut(1, M1, CInt(AC), True)
                AC = AC + 1
            End If
1700:
            ProgressBar1.Value = NOMBRE2
            NOMBRE2 = NOMBRE2 + 1
        Loop
2200:
        If RECORD1 = 1 Or RECORD1 = 3 Then
        Else
5:
        End If
9000:
9020:
        AH = 1
        DI = Space(2)
        DO1 = Space(1)
        FRE = Space(3)
        Dim VOR As String = "##.##"
        CL3 = 1
        CL33 = 1
        upchec1 = 1
        ' CO4, CO5 and CO6 choose the eligibility rule and the income base at label 9700, and CL5
        ' is the amount to split. PROREPA = 1 makes the first scan only total days and income.
        ' Label 15000 then sends control to label 9021 for the output pass.
        CO4 = Combo4.Text
        CO5 = Combo5.Text
        CO6 = Combo6.Text
        CL5 = Val(Text1.Text)
        PROREPA = 1
        GoTo 9030
9021:
        ' Output pass setup. If both factors are typed in and no amount is given, they are used as
        ' they stand. Otherwise a zero total of income (AL) or days (BAN) from the first pass
        ' means there is nothing to share, and the call ends.
        If Val(TextBox1.Text) > 0 And Val(TextBox2.Text) > 0 And Val(Text1.Text) = 0 Then
            DIAS = Val(TextBox1.Text)
            INGRE = Val(TextBox2.Text)
        Else
            If AL = 0 Or BAN = 0 Then
                FileClose()
                GoTo 15010
            End If
        End If
9022:
        INICIOM = 0
        ' Resumes the scan at RC5, the record where the previous page stopped, and advances the
        ' page number HO1. The per-call counters start over.
        AC = RC5
        HO1 += 1
        NUMEMP = 1
        INIMO = 0
        PRIMC = 0
        DIA_C = 1
        NM1 = 1
        upchec1 = 0
        upchec = 1
        CL1 = 0
        NM = 1
        If Val(TextBox1.Text) > 0 And Val(TextBox2.Text) > 0 And Val(Text1.Text) = 0 Then
        Else
            ' Half the amount is spread over total days and half over total income, each factor
            ' rounded to six decimals. Example: CL5 = 100000, BAN = 5000 and AL = 2000000 give
            ' DIAS = 10 and INGRE = 0.025.
            DIAS = CL5 / 2 / BAN
            INGRE = CL5 / 2 / AL
            DIAS = Int(DIAS * 1000000 + 0.5) / 1000000
            INGRE = Int(INGRE * 1000000 + 0.5) / 1000000
        End If
9023:
        ' The running totals start over so the output pass builds them again. PROREPA = 0 turns on
        ' display and record writing.
        AL = 0
        BAN = 0
        DOTARI = 0
        PROREPA = 0
        PROREPA = 0
9030:
        ' An empty NOMAS file ends the call before any scan.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        GoTo 9450

9380:
        ' On the first record of a scan, only the output pass with RECORD1 = 2 draws the page
        ' heading. Mode 1 instead shows the heading and the factors on the form, writing DIAS and
        ' INGRE into TextBox1 and TextBox2 for the test at label 9021 on a later run.
        If PROREPA = 1 Then GoTo 9391
        If RECORD1 = 3 Then GoTo 9391
        If RECORD1 = 2 Then
        Else
            label7.Text = "REPARTO DE UTILIDADES DEL " & Strings.Right(CINI, 2) & "/" & Mid(CINI, 3, 2) & "/" & Strings.Left(CINI, 2) & " AL " & Strings.Right(C, 2) & "/" & Mid(C, 3, 2) & "/" & Strings.Left(C, 2)
            TextBox1.Text = Str(DIAS)
            TextBox2.Text = Str(INGRE)
            Label9.Text = "CLAVE     NOMBRE TRABAJADOR             PERIODO         DIAS    INGRESOS      PTU   "
            GoTo 9391
        End If

9390:
        ' Draws HOJASCONT blank lines, then the company name with page number HO1, the date range,
        ' the amount and both factors, and the column heading between dashed rules.
        For LMP2 = 1 To HOJASCONT
            ALTURA_1 = ALTURA_1 + LINESPAC
            e1.Graphics.DrawString(MARCA1 & " ", HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)
        Next

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & Strings.Left(CLIENTES1, 45) & Space(15) & "HOJA NO. = " & Str(HO1), HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & "REPARTO DE UTILIDADES DEL " & Strings.Right(CINI, 2) & "/" & Mid(CINI, 3, 2) & "/" & Strings.Left(CINI, 2) & " AL " & Strings.Right(C, 2) & "/" & Mid(C, 3, 2) & "/" & Strings.Left(C, 2), HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & "A REPARTIR = " & Str(CL5) & " POR DIAS = " & Str(DIAS) & " POR INGRESOS =" & Str(INGRE), HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & New String("-"c, 83), HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & "CLAVE     NOMBRE TRABAJADOR             PERIODO         DIAS    INGRESOS     PTU   ", HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & New String("-"c, 83), HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)
9391:
        ' D7 is set to 1 just before the heading branch, so control goes back to start the first
        ' employee at label 9525.
        If D7 = 1 Then GoTo 9525
        If D7 = 2 Then GoTo 10371
9450:
        ' Past the last NOMAS record, the employee still open is closed at label 9700 (D8 = 1
        ' routes back to label 9452). Totals print at label 9970 and the run finishes at label
        ' 15000.
        If AC > LOF(1) / 600 Then
        Else
            GoTo 9460
        End If
9451:
        D8 = 1
        GoTo 9700
9452:
        GoTo 9970
9453:
        GoTo 15000
9460:
        ' PRIMC = 0 marks the first record read in this call.
        FileGet(1, M1, AC, True)
        If PRIMC = 0 Then
            D7 = 1
            GoTo 9380
        End If
9500:
        ' Consecutive records with the same four-character code count as one employee. A change of
        ' code closes the previous employee at label 9700, after which D8 = 2 returns here via
        ' label 9525. INIMO = 1 then triggers a master lookup for the new code.
        If Mid(M1, 1, 4) = CLAVEMM2 Then GoTo 9525
        INIMO = 1
        INICIOM = 0
        D8 = 2
        GoTo 9700

9525:
        ' INICIO is the amount at positions 18-25, and DI1 is the two-character code at 191-192
        ' that label 19000 uses to scale INICIO into SALMENS.
        INICIO = Val(Mid(M1, 18, 8))
        DI1 = Mid(M1, 191, 2)
        GoTo 19000
9526:
        ' LV, the employee code plus the reordered Text2 date, is the key sought by the search at
        ' label 6700.
        CLAVEMM = Mid(M1, 1, 4)
        LV = CLAVEMM & C3
        GoTo 6700
9527:
        ' MARCONO = 1 means the search found a NOM record that already holds this employee and
        ' date with "7" at position 500. In that case the call ends through label 16000.
        If MARCONO = 1 Then
            MARCONO = 0
            MsgBox("Esta Fecha de la Nomina ya se Capturo")
            FileClose()
            GoTo 16000
        End If
253:
540:
        ' FECHA6 keeps the first start date of the employee's run of records, since INICIOM is
        ' cleared for each new employee. FECHA7 keeps the last end date, and both print in the
        ' row.
        FECHA = Mid(M1, 6, 6)
        FECHA1 = Mid(M1, 12, 6)
        If INICIOM = 0 Then
            FECHA6 = FECHA
            INICIOM = 1
        End If
        FECHA7 = FECHA1

580:
        DIARR = Mid(M1, 197, 8)
        DIARRNA = Mid(M1, 205, 8)

590:
        ' IM is replaced by SALMENS formatted by NUMEROS1, so OVI (the DIAS column) sums the
        ' scaled value from label 19000.
        IM = Mid(M1, 18, 8)
        IM1 = Mid(M1, 26, 8)
        DIARRV = Mid(M1, 481, 8)

        NOMB = SALMENS
        VERIF = 8
        NUMEROS1(IM2, NOMB, VERIF)

        IM = IM2

595:
        QUINC = Mid(M1, 36, 11)
        QUINC1 = Mid(M1, 48, 11)
        DEDSUBS = Mid(M1, 60, 11)
        NUMDEDSUBS = Mid(M1, 489, 2)
600:
        QUINN1 = Mid(M1, 72, 11)
        COMIS1 = Mid(M1, 156, 11)
605:
        DESCAR = Mid(M1, 108, 11)
        BONOSPROD = Mid(M1, 96, 11)
        UNIF7 = FRE & Mid(M1, 501, 8)
        UNIF8 = FRE & Mid(M1, 509, 8)
        UNIF9 = FRE & Mid(M1, 517, 8)
        UNIF10 = FRE & Mid(M1, 525, 8)
        UNIF11 = FRE & Mid(M1, 533, 8)
        UNIF12 = FRE & Mid(M1, 541, 8)

610:
        INFONA = Mid(M1, 222, 11)
        ANFI = Mid(M1, 234, 11)
        QUINN4 = Mid(M1, 246, 11)
        ISSS = Mid(M1, 438, 11)
615:
        ISNT = ""
        COMI = Mid(M1, 270, 11)
        FONH = FRE & Mid(M1, 281, 8)
        AHORRO = FRE & "     .00"
        MANTRI1 = Mid(M1, 180, 11)
620:
        FACO1 = FRE & Mid(M1, 289, 8)
        VALECO1 = FRE & Mid(M1, 345, 8)
        NETUÑO = FRE & Mid(M1, 353, 8)
        NETDO = FRE & Mid(M1, 361, 8)
        PTUA = FRE & Mid(M1, 449, 8)
625:
        GALED = Mid(M1, 270, 11)
        FALTAS = Mid(M1, 84, 11)
        ISNP = Mid(M1, 84, 11)
        ' Unless INSERTA is "S", the field at 84-94 is dropped from both ISNP and FALTAS, and so
        ' also from DESCT below.
        If INSERTA <> "S" Then
            ISNP = "       0.00"
            FALTAS = "       0.00"

            FK2 = Mid(M1, 84, 11)

        End If
        FPO = FRE & Mid(M1, 417, 8)

        EQNC = FRE & Mid(M1, 337, 8)
630:
        LAYOUTB1 = Mid(M1, 120, 11)
        PRES = Mid(M1, 144, 11)
        PENSION = FRE & Mid(M1, 409, 8)

631:
        INFONT = FRE & Mid(M1, 457, 8)
        ISIM1 = FRE & Mid(M1, 465, 8)
        DI2 = Mid(M1, 191, 2)
        QUINEN1 = Mid(M1, 297, 8)
        QUINEN2 = Mid(M1, 305, 8)
        ' DESPENS1 is the sum of the three 11-character fields at positions 374, 386 and 398,
        ' formatted by NUMEROS.
        NOMB = Val(Mid(M1, 374, 11)) + Val(Mid(M1, 386, 11)) + Val(Mid(M1, 398, 11))
        VERIF = 11
        NUMEROS(IM2, NOMB, VERIF)
        DESPENS1 = IM2
        GASOL1 = Mid(M1, 313, 8)
        GASOL2 = Mid(M1, 321, 8)
        GASOL3 = Mid(M1, 329, 8)
640:
        DESTAN = Mid(M1, 131, 12)
        SUBS = Mid(M1, 168, 11)
645:
        ' DESCT totals these fields for one record. Summed into CTAESP, it becomes the default
        ' income base at label 6875. ISNT was set empty just above, so it adds nothing here.
        NOMB = Val(LAYOUTB1) + Val(MANTRI1) + Val(INFONA) +
                Val(ANFI) + Val(QUINC) +
                Val(QUINN4) + Val(ISSS) + Val(ISNT) +
                Val(DEDSUBS) + Val(QUINC1) + Val(BONOSPROD) +
                Val(QUINN1) + Val(UNIF7) + Val(UNIF8) + Val(UNIF9) +
                Val(ISNP) + Val(COMI) + Val(DESPENS1)

        VERIF = 11
        NUMEROS(IM2, NOMB, VERIF)
        DESCT = IM2
        REDON1 = Mid(M1, 213, 8)
        ' KRE adds QUINC1 / REDON1 to the day count only when all of these hold: REDON1 is
        ' nonzero, CO5 is not "2", the scaled IM is zero and QUINC1 is positive. Example: QUINC1 =
        ' 300 with REDON1 = 150 adds 2.
        If Val(REDON1) = 0 Then
        Else
9582:
            If CO5 = "2" Then
                KRE = 0
            Else
                If Val(IM) = 0 And Val(QUINC1) > 0 Then
                    KRE = Val(QUINC1) / Val(REDON1)
                Else
                    KRE = 0
                End If
            End If
        End If
9590:
        OVI = OVI + Val(IM) + KRE
        NOMB = Val(IM) + KRE
        VERIF = 8
        NUMEROS1(IM2, NOMB, VERIF)
        IM = IM2
9610:
        ' The first record of a call, or of a new employee, looks up the master record before
        ' adding up. NUMEMP is only reset between passes, so within a pass the master is walked
        ' forward alongside the codes.
        If PRIMC = 0 Or INIMO = 1 Then GoTo 9840
9640:
        ' The first set holds per-employee sums, cleared at label 9750. The set ending in 1 holds
        ' run sums, cleared at label 10000.
        TALTAS = TALTAS + Val(LAYOUTB1)
        CAF = CAF + Val(MANTRI1)
        CDINS = CDINS + Val(QUINC)
        ANIV = ANIV + Val(QUINN1)
        FAL = FAL + Val(QUINC1)
        CSUBS = CSUBS + Val(DEDSUBS)
        CTAESP = CTAESP + Val(DESCT)
        DESMER = DESMER + Val(ISNP) + Val(COMI)
        TCOMI = TCOMI + Val(BONOSPROD)
        TREDON = TREDON + Val(VARIOS)
        TISNT = TISNT + Val(INFONA)
        TIMURE = TIMURE + Val(ANFI)
        TDIES = TDIES + Val(QUINN4)
        TDIEZ = TDIEZ + Val(ISNT)
        TDIEC = TDIEC + Val(DESPENS1)
        TRAC = TRAC + Val(ISSS)

9650:
        TALTAS1 = TALTAS1 + Val(LAYOUTB1)
        CAF1 = CAF1 + Val(MANTRI1)
        CDINS1 = CDINS1 + Val(QUINC)
        ANIV1 = ANIV1 + Val(QUINN1)
        FAL1 = FAL1 + Val(QUINC1)
        CSUBS1 = CSUBS1 + Val(DEDSUBS)
        CTAESP1 = CTAESP1 + Val(DESCT)
        DESMER1 = DESMER1 + Val(ISNP) + Val(COMI)
        TCOMI1 = TCOMI1 + Val(BONOSPROD)
        TREDON1 = TREDON1 + Val(VARIOS)
        TISNT1 = TISNT1 + Val(INFONA)
        TIMURE1 = TIMURE1 + Val(ANFI)
        TDIES1 = TDIES1 + Val(QUINN4)
        TDIEZ1 = TDIEZ1 + Val(ISNT)
        TDIEC1 = TDIEC1 + Val(DESPENS1)
        TRAC1 = TRAC1 + Val(ISSS)

9670:
        ' CLAVEMM2 remembers the current employee code for the comparison at label 9500.
        XX = Mid(M1, 1, 2)
        CLAVEMM2 = Mid(M1, 1, 4)
        PRIMC = 1
        CL1 = 1
        OK1 = 0
9680:
        PRIMC = 1
9690:
        ProgressBar1.Value = AC
        AC = AC + 1
        GoTo 9450

9700:
        ' Closing an employee: DIASF is the summed days OVI, formatted by NUMEROS1. The income
        ' base is TALTAS + FAL when CO6 = "2" and CO5 = "1", and TALTAS alone when both are "2".
        ' Every other combination falls to CTAESP at label 6875.
        NOMB = OVI
        VERIF = 9
        NUMEROS1(IM2, NOMB, VERIF)
        DIASF = IM2
        If CO6 = "1" Then GoTo 6875
        If CO6 = "2" And CO5 = "1" Then
            INGRESO1 = TALTAS + FAL
            GoTo 68755
        End If
        If CO6 = "2" And CO5 = "2" Then
            INGRESO1 = TALTAS
            GoTo 68755
        End If
6875:
        INGRESO1 = CTAESP
68755:
        ' A positive Text10 caps the income base. With Text10 = 50000, an income of 80000 counts
        ' as 50000.
        If Val(Text10.Text) > 0 Then
            If INGRESO1 > Val(Text10.Text) Then
                INGRESO1 = Val(Text10.Text)
            End If
        End If
        ' With CO4 = "2", employees under 60 summed days are left out, and PARTICIPA = "N" from
        ' the master also excludes them. Excluded employees add nothing in either pass.
        If CO4 = "2" Then
        Else
            GoTo 6877
        End If
6876:
        If OVI >= 60 Then
        Else
            GoTo 9750
        End If
6877:
        If PARTICIPA = "N" Then GoTo 9750
        ' A leaving date of "000000" is replaced by the range end C, turned back to its entered
        ' order.
        If FBAJA = "000000" Then
            FBAJA = Strings.Right(C, 2) & Mid(C, 3, 2) & Strings.Left(C, 2)
        End If
        ' The first pass stops here and only adds to AL, DOTARI and BAN at label 6901.
        If PROREPA = 1 Then GoTo 6901
        If Strings.Right(FALTA, 2) < Strings.Right(FECHA1, 2) Then
            FALTA = "0101" & Strings.Right(FECHA1, 2)
        End If
        ' Share = days × DIAS + income × INGRE, rounded to cents. Example: 300 days with DIAS = 10
        ' and income 80000 with INGRE = 0.025 give 3000 + 2000 = 5000.00.
        UTIL = Int((OVI * DIAS + INGRESO1 * INGRE) * 100 + 0.5) / 100
        NOMB = INGRESO1
        VERIF = 11
        NUMEROS(IM2, NOMB, VERIF)
        INGF = IM2
        CONTEMP = CONTEMP + 1
        TRA1 += 1
        NOMB = INGRESO1
        VERIF = 11
        NUMEROS(IM2, NOMB, VERIF)
        INGF = IM2
        ' Label17, Label18 and Label19 hold the rounding gap set at label 9975 on an earlier
        ' printed run. Each worker gets Label18 cents added, or taken off when Label17 is
        ' negative. The first Label19 workers, counted by TRA1, get one more cent, so the whole
        ' gap is spread out.
        If Val(Label17.Text) < 0 Then GoTo 6878
        If Math.Abs(Val(Label17.Text)) > 0 Then
            UTIL = UTIL + 0.01 * Val(Label18.Text)
        End If
        If TRA1 <= Val(Label19.Text) And Math.Abs(Val(Label17.Text)) > 0 Then
            UTIL = UTIL + 0.01
        End If
        GoTo 6879
6878:
        If Math.Abs(Val(Label17.Text)) > 0 Then
            UTIL = UTIL - 0.01 * Val(Label18.Text)
        End If
        If TRA1 <= Val(Label19.Text) And Math.Abs(Val(Label17.Text)) > 0 Then
            UTIL = UTIL - 0.01
        End If
6879:
        NOMB = UTIL
        VERIF = 11
        NUMEROS(IM2, NOMB, VERIF)
        ISNT = IM2
        ' Mode 3 writes the record without showing a row, mode 2 draws it, and other modes add it
        ' to List1.
        If RECORD1 = 3 Then GoTo 6901
        If RECORD1 = 2 Then GoTo 6880
        List1.Items.Add(Strings.Left(MOT1, 4) & Space(1) & NOMTRA & Space(1) & Strings.Left(FECHA6, 2) & Mid(FECHA6, 3, 2) & Strings.Right(FECHA6, 2) & " A " & Strings.Left(FECHA7, 2) & Mid(FECHA7, 3, 2) & Strings.Right(FECHA7, 2) & " " & Strings.Right(DIASF, 9) & INGF & ISNT)
        GoTo 6901
6880:
        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & Strings.Left(MOT1, 4) & Space(1) & NOMTRA & Space(1) & Strings.Left(FECHA6, 2) & Mid(FECHA6, 3, 2) & Strings.Right(FECHA6, 2) & " A " & Strings.Left(FECHA7, 2) & Mid(FECHA7, 3, 2) & Strings.Right(FECHA7, 2) & " " & DIASF & INGF & ISNT, HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)
6900:
6901:
        ' AL, BAN and DOTARI total the participants. In the output pass, TIMM1, TUTIL1 and TDOT1
        ' keep growing across page calls for the final totals.
        AL = AL + INGRESO1
        DOTARI = DOTARI + UTIL
        BAN = BAN + Val(DIASF)
        If PROREPA = 0 Then
            TIMM1 = TIMM1 + INGRESO1
            TUTIL1 = TUTIL1 + UTIL
            TDOT1 = TDOT1 + Val(DIASF)
        End If
        If PROREPA = 1 Then GoTo 9750
6902:
        ' Builds the result record. Each number is formatted by NUMEROS to the width in VERIF, and
        ' the pieces are joined in a fixed order, so changing a width or the order shifts every
        ' later field. The share UTIL goes in as CAMPO14.
        FECHAN2 = Text2.Text
        FECHAN1 = Text2.Text
        BLANCOS = "  "
        CEROS = "    .000"
        NOMB = IMP01
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO01 = IM2
        NOMB = IMP02
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO02 = IM2
        NOMB = IMP03
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO03 = IM2
        NOMB = IMP04
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO04 = IM2
        NOMB = IMP05
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO05 = IM2
        NOMB = Val(IMPTXT)
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO06 = IM2
        NOMB = IMP06
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        BONOSPROD = IM2
        NOMB = IMP07
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        DESCAR = IM2
        NOMB = IMP08
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO07 = IM2
        ' Str leaves a leading space for the sign; it is removed and the digits are right-aligned.
        ' For IMP09 = 5, " 5" becomes "5" and then " 5".
        CAMPO08 = Str(IMP09)
        CAMPO08 = Strings.Right(CAMPO08, Len(CAMPO08) - 1)
        CAMPO08 = Strings.Right("  " & CAMPO08, 2)
        CAMPO09 = Str(IMP10)
        CAMPO09 = Strings.Right(CAMPO09, Len(CAMPO09) - 1)
        CAMPO09 = Strings.Right("        " & CAMPO09, 8)
        CAMPO10 = Str(IMP11)
        CAMPO10 = Strings.Right(CAMPO10, Len(CAMPO10) - 1)
        CAMPO10 = Strings.Right("        " & CAMPO10, 8)
        CAMPO11 = Str(IMP12)
        CAMPO11 = Strings.Right(CAMPO11, Len(CAMPO11) - 1)
        CAMPO11 = Strings.Right("        " & CAMPO11, 8)
        NOMB = IMP13
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        INFONA = IM2
        NOMB = IMP14
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO12 = IM2
        NOMB = IMP15
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO13 = IM2
        NOMB = UTIL
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO14 = IM2
        NOMB = IMP16
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO15 = IM2
        NOMB = IMP17
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO16 = IM2
        NOMB = IMP18
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO17 = IM2
        NOMB = SALDIA
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO18 = IM2
        NOMB = SALINT
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO19 = IM2
        NOMB = SALMIN
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO20 = IM2
        NOMB = IMP19
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO21 = IM2
        NOMB = IMP20
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        GASOL3 = IM2
        NOMB = IMP21
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO22 = IM2
        NOMB = IMP22
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO23 = IM2
        NOMB = IMP23
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO24 = IM2
        NOMB = IMP24
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO25 = IM2
        NOMB = IMP25
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO26 = IM2
        NOMB = IMP26
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO27 = IM2
        NOMB = IMP27
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO28 = IM2
        NOMB = IMP28
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO29 = IM2
        NOMB = IMP29
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO30 = IM2
        NOMB = IMP30
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO31 = IM2
        NOMB = IMP31
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO32 = IM2
        NOMB = IMP32
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO33 = IM2
        NOMB = IMP33
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO34 = IM2
        NOMB = IMP34
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO35 = IM2
        NOMB = IMP35
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO36 = IM2
        NOMB = IMP36
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO37 = IM2
        NOMB = IMP37
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO38 = IM2
        NOMB = IMP38
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO39 = IM2
        NOMB = IMP39
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO40 = IM2
        NOMB = IMP40
        VERIF = 8
        NUMEROS(IM2, NOMB, VERIF)
        INFONT = IM2
        NOMB = IMP41
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO41 = IM2
        NOMB = IMP42
        VERIF = 12
        NUMEROS(IM2, NOMB, VERIF)
        CAMPO42 = IM2
        REG1 = CLAVEMM & "0" & FECHAN1 & FECHAN2 & CEROS & CAMPO01 & FILLER1 & "0" & CAMPO02 & CAMPO03 & CAMPO04
        REG2 = CAMPO05 & CAMPO06 & BONOSPROD & DESCAR & CAMPO37 & CAMPO38 & CAMPO39 & CAMPO07 & CAMPO41 & CAMPO42 & DI2 & "0" & CAMPO08 & New String("0"c, 1)
        REG3 = CAMPO09 & CAMPO10 & CAMPO40 & INFONA & CAMPO12 & CAMPO13 & CAMPO14
        REG4 = CAMPO15 & CAMPO16 & CAMPO17 & CAMPO18 & CAMPO19 & CAMPO20 & CAMPO21 & GASOL3 & CAMPO22 & CAMPO23 & CAMPO24 & CAMPO25 & "    "
        REG5 = CAMPO27 & CAMPO28 & CAMPO29 & CAMPO30 & CAMPO31 & FEALTA & FEBAJA & CAMPO33 & CAMPO34 & INFONT & CAMPO35 & CAMPO11 & CAMPO36 & BLANCOS
        ' The record goes into MOVNOM at slot BUR, a counter that keeps advancing across page
        ' calls.
        NOMBREM1 = REG1 & REG2 & REG3 & REG4 & REG5 & "     .00 7" & Space(99) & "$"
        FilePut(5, NOMBREM1, CInt(BUR), True)
        BUR = BUR + 1
        ' CONTLIN counts rows in this call. When it reaches MARGENSUPERIOR and records remain, RC5
        ' saves AC, the new employee's first record, and HasMorePages asks for another call that
        ' resumes there.
        If PROREPA = 0 Then
            CONTLIN = CONTLIN + 1
        End If
        If CONTLIN >= MARGENSUPERIOR And AC < LOF(1) / 600 Then
            RC5 = AC
            e1.HasMorePages = True
            GoTo 15000
        End If
9750:
        ' Clears the per-employee sums before the next employee.
        TALTAS = 0
        OVI = 0
        CAF = 0
        CDINS = 0
        ANIV = 0
        FAL = 0
        CSUBS = 0
        CTAESP = 0
        DESMER = 0
        TCOMI = 0
        TREDON = 0
        TEXTRA1 = 0
        TEXTRA2 = 0
        TEXTRA3 = 0
        TEXTRA4 = 0
        TEXTRA5 = 0
        TISNT = 0
        TIMURE = 0
        TDIES = 0
        TDIEZ = 0
        TDIEC = 0
        TRAC = 0
9760:
        TSUMA1 = TSUMA1 + SUMA1
        TSUMA2 = TSUMA2 + SUMA2
        TSUMA3 = TSUMA3 + SUMA3
        INGRESO1 = 0
        UTIL = 0
9780:
        ' D8 tells where the closing was called from: 1 after the last record, 2 on a change of
        ' employee.
        If D8 = 1 Then GoTo 9452
        If D8 = 2 Then GoTo 9525
9840:
        ' Forward search of the master, which relies on MSTNOM being in ascending code order, as
        ' the stop test at label 9880 shows. Running past the end, or reaching a higher code,
        ' shows a message and continues at label 9640.
        If NUMEMP > LOF(2) / 600 Then
            INIMO = 0
            MsgBox("LA CLAVE " & Mid(M1, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9850:
        FileGet(2, MOT1, NUMEMP, True)
9880:
        If Strings.Left(MOT1, 4) > Strings.Left(M1, 4) Then
            INIMO = 0
            MsgBox("LA CLAVE " & Mid(M1, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9890:
        If Strings.Left(MOT1, 4) = Strings.Left(M1, 4) Then
        Else
            GoTo 9960
        End If
9900:
        ' The name is 22 characters at position 6 plus 8 at position 127, with every "$" turned
        ' into a space.
        NOMCOMP = Mid(MOT1, 6, 22) & Mid(MOT1, 127, 8)
        For POS1 = 1 To Len(NOMCOMP)
            If Mid(NOMCOMP, POS1, 1) = "$" Then
                Mid(NOMCOMP, POS1, 1) = " "
            End If
        Next
        NOMTRA = NOMCOMP
        RFC1 = Mid(MOT1, 28, 10) & Mid(MOT1, 124, 3)
        IM2 = Mid(MOT1, 38, 11)
        FALTA = Mid(MOT1, 73, 6)
        FBAJA = Mid(MOT1, 117, 6)
        CURP1 = Mid(MOT1, 161, 20)
        DI2 = Mid(MOT1, 142, 2)
        PARTICIPA = Mid(MOT1, 436, 1)
        FEALTA = Mid(MOT1, 73, 6)
        FEBAJA = Mid(MOT1, 117, 6)
        SALDIA = Val(Mid(MOT1, 53, 8))
        SALINT = Val(Mid(MOT1, 65, 8))
        ' SMINIM is rounded to a whole number and divided by 100, so 24868.4 becomes 248.68.
        SALMIN = Int(SMINIM + 0.5) / 100
9930:
        INIMO = 0
9940:
        GoTo 9640
9951:
        INIMO = 0
9960:
        NUMEMP = NUMEMP + 1
        GoTo 9840

9970:
        ' Grand totals of days, income and shares. Only the output pass shows them, in List1 or on
        ' the page.
        NOMB = TDOT1
        VERIF = 9
        NUMEROS1(IM2, NOMB, VERIF)
        STDOT = IM2
        NOMB = TIMM1
        VERIF = 11
        NUMEROS(IM2, NOMB, VERIF)
        STIMM = IM2
        NOMB = TUTIL1
        VERIF = 11
        NUMEROS(IM2, NOMB, VERIF)
        STUTIL = IM2
        If PROREPA = 1 Then GoTo 10000
        If RECORD1 = 3 Then GoTo 10000
        If RECORD1 = 2 Then
        Else
            List1.Items.Add(Space(80))
            List1.Items.Add(Space(52) & STDOT & STIMM & STUTIL)
            GoTo 10000
        End If
9975:
        ' In mode 2, Label17 gets the signed gap in cents between Text1 and the summed shares.
        ' Label18 gets the whole cents per worker and Label19 the leftover cents. Example: Text1 =
        ' 100000, shares of 99999.53 and 20 workers give 47, 2 and 7. With no workers SM1 stays 0.
        SD1 = Int((Val(Text1.Text) - TUTIL1) * 100 + 0.5)
        SD2 = Math.Abs(Int((Val(Text1.Text) - TUTIL1) * 100 + 0.5))
        If TRA1 > 0 Then
            SM1 = Int(SD2 / TRA1)
        End If
        SM2 = SM1 * TRA1
        SM3 = SD2 - SM2
        Label17.Text = SD1
        Label18.Text = SM1
        Label19.Text = SM3

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & " ", HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)

        ALTURA_1 = ALTURA_1 + LINESPAC
        e1.Graphics.DrawString(MARCA1 & Space(52) & STDOT & STIMM & STUTIL, HFONT, System.Drawing.Brushes.Black, MARGENLEFT1, ALTURA_1)
10000:
        ' Clears every running sum in both sets before the run ends.
        TALTAS1 = 0
        CAF1 = 0
        CDINS1 = 0
        ANIV1 = 0
        FAL1 = 0
        CSUBS1 = 0
        CTAESP1 = 0
        DESMER1 = 0
        TCOMI1 = 0
        TREDON1 = 0
        GEXTRA1 = 0
        GEXTRA2 = 0
        GEXTRA3 = 0
        GEXTRA4 = 0
        GEXTRA5 = 0
        TISNT1 = 0
        TIMURE1 = 0
        TDIES1 = 0
        TDIEZ1 = 0
        TDIEC1 = 0
        TRAC1 = 0
10010:
        TSUMA1 = 0
        TSUMA2 = 0
        TSUMA3 = 0
10020:
        TALTAS = 0
        CAF = 0
        CDINS = 0
        ANIV = 0
        FAL = 0
        CSUBS = 0
        CTAESP = 0
        DESMER = 0
        TCOMI = 0
        TREDON = 0
        TISNT = 0
        TIMURE = 0
        TDIES = 0
        TDIEZ = 0
        TDIEC = 0
        TRAC = 0
10040:
        TALTAS1 = 0
        CAF1 = 0
        CDINS1 = 0
        ANIV1 = 0
        FAL1 = 0
        CSUBS1 = 0
        CTAESP1 = 0
        DESMER1 = 0
        TCOMI1 = 0
        TREDON1 = 0
        TISNT1 = 0
        TIMURE1 = 0
        TDIES1 = 0
        TDIEZ1 = 0
        TDIEC1 = 0
        TRAC1 = 0
10050:
        GoTo 9453

10371:
        If D9 = 1 Then GoTo 6901
        If D9 = 2 Then GoTo 9951

19000:
        ' If Combo3 is "N", INICIO is used as it stands. Otherwise the MSTDEP entry for DI1 gives
        ' IN9, which scales it: 1-6 give 7/IN9 × INICIO, 13 or 15 give 15/IN9 × INICIO, and 7 or
        ' 10 give INICIO. Any other code leaves SALMENS as it was. Example: IN9 = 6 and INICIO =
        ' 12 give 14.
        If Combo3.Text = "N" Then
            SALMENS = INICIO
            GoTo 19040
        End If
        IND = 1
        GoTo 20040
19001:
        IN9 = Val(IN8)
19010:
        If IN9 >= 1 And IN9 <= 6 Then SALMENS = 7 / IN9 * INICIO
19020:
        If IN9 = 10 Then SALMENS = 10 / IN9 * INICIO
19030:
        If IN9 = 13 Or IN9 = 15 Then SALMENS = 15 / IN9 * INICIO
        If IN9 = 7 Then SALMENS = 7 / IN9 * INICIO

19040:
        GoTo 9526
20040:
        ' Linear scan of MSTDEP matching DI1 at positions 4-5. If no record matches, IN8 keeps its
        ' last value.
        If IND > LOF(4) / 150 Then
            IN7 = 1
            GoTo 19001
        End If
20050:
        FileGet(4, DEPEND, IND, True)
20070:
        If Mid(DEPEND, 4, 2) = DI1 Then
        Else
            GoTo 20110
        End If
20080:
        IN8 = Mid(DEPEND, 132, 2)
        IN7 = 0
        GoTo 19001
20110:
        IND = IND + 1
        GoTo 20040

6700:
        ' Binary search of channel 6 for LV, using a fractional position NM1 and a step CC9 that
        ' halves each round. NM is the whole record number actually read, clamped to the file. An
        ' empty file, or a step below 0.01 before a match, leaves MARCONO as it was. A file of
        ' 1000 records stops after about 17 halvings.
        NM = LOF(6) / 600
        NM1 = LOF(6) / 600
        NN = Int(NM1)
        NN1 = NM1 - NN + 1
6710:
        CC3 = NM
        CC9 = NM1
6711:
        If LOF(6) / 600 = 0 Then GoTo 9527
6720:
        If NM < 1 Then NM = 1
6730:
        If NM > LOF(6) / 600 Then NM = LOF(6) / 600
6740:
        FileGet(6, NOM2, NM, True)
6750:
        If CC9 < 0.01 Then GoTo 9527
6760:
        NOM4 = NOM2
6770:
        CC3 = CC3 / 2
        CC9 = CC9 / 2
6775:
        ' The search key is the four-character code plus the reordered date at positions 6-11,
        ' matching how LV was built.
        FC1 = Mid(NOM4, 6, 6)
        FC1 = Strings.Right(FC1, 2) & Mid(FC1, 3, 2) & Strings.Left(FC1, 2)
6780:
        LC1 = Mid(NOM4, 1, 4) & FC1
6781:
        If LC1 > LV Then
            NM = NM - CC3
            NM1 = NM1 - CC9
            NM = Int(NM1)
            NN = Int(NM1)
            NN1 = NM1 - NN + 1
            GoTo 6720
        End If
6782:
        If LC1 < LV Then
            NM = NM + CC3
            NM1 = NM1 + CC9
            NM = Int(NM1)
            NN = Int(NM1)
            NN1 = NM1 - NN + 1
            GoTo 6720
        End If
6785:
        ' On a hit, backs up five records and scans forward, because the search can land on any of
        ' several records with equal code and start date. It stops with MARCONO = 0 at the end of
        ' the file or once code and dates pass LV & LC. It stops with MARCONO = 1 on an exact
        ' match marked "7".
        NM = NM - 5
        If NM <= 0 Then NM = 1
6786:
        If NM > LOF(6) / 600 Then
            MARCONO = 0
            GoTo 9527
        End If
6787:
        FileGet(6, NOM2, NM, True)
        NOM4 = NOM2
6788:
        FC1 = Mid(NOM4, 6, 6)
        FC1 = Strings.Right(FC1, 2) & Mid(FC1, 3, 2) & Strings.Left(FC1, 2)
6789:
        LC1 = Mid(NOM4, 1, 4) & FC1
        NOMBRENOMINA1 = Mid(NOM4, 500, 1)
6790:
        FECHA91 = Mid(NOM4, 12, 6)
        FECHA91 = Strings.Right(FECHA91, 2) & Mid(FECHA91, 3, 2) & Strings.Left(FECHA91, 2)
6791:
        If LC1 & FECHA91 > LV & LC Then
            MARCONO = 0
            GoTo 9527
        End If
6792:
        If LC1 & FECHA91 & NOMBRENOMINA1 = LV & LC & "7" Then
        Else
            GoTo 6794
        End If
6793:
        MARCONO = 1
        GoTo 9527
6794:
        NM = NM + 1
        GoTo 6786

15000:
        ' After the totalling pass, control goes back to label 9021 for the output pass. Otherwise
        ' the scratch NOMAS file is closed and deleted.
        If PROREPA = 1 Then GoTo 9021
15010:
        FileClose()
        Kill(La400.Text & "NOMAS" & junio & ".TXT")
16000:
        List1.Focus()
        ProgressBar1.Visible = False
        ' Mode 3 closes the form once the work is written. The marker is removed last, so a
        ' waiting call can go ahead.
        If RECORD1 = 3 Then
            FileClose()
            Close()
        End If
        FileClose()
        If Dir(La400.Text & "duro332" & junio & ".txt") <> "" Then
            Kill(La400.Text & "duro332" & junio & ".txt")
        End If
11112:
    End Sub
End Class
