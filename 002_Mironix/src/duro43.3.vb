' Filters the 600-byte records of a period file by a date range and an optional department or key,
' copies the survivors to a scratch file, then walks that copy and groups consecutive records by
' their 4-character key. For each record it finds the key in a sorted master file and adds the
' record's amount fields to per-key and whole-run sums. Depending on tipo, it prints detail,
' subtotal and total lines to a text report, appends fixed records to DATOS.DBF, or lists each key
' and writes a computed value back into the master record. Control moves through GoTo labels
' instead of loops. The record loop, the key flush at label 21, the master search at label 11 and
' the department scans at po and 332 share a single set of locals. File numbers 1 to 5 stay open
' across those jumps. A duro434 marker file, named with the suffix from MCIA.TXT, makes a second
' run wait until this one finishes.
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every running sum and flag is a local, so each click starts from zero. Some flags, such as
    ''' swv, st and negativo, and aqz on the department-group path, are never set before they are
    ''' tested and rely on a Double's default of 0. Unassigned Strings are Nothing, which VB
    ''' compares equal to "", so tests like uno = "" hold until a value is written.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim vct1, vct As Double
        Dim tipo1 As Object
        Dim lk8 As Double
        Dim nom As String
        Dim dct1, dct, dvv1, dvv, sm1, sm, abt1, abt, abmatt1, abmatt, difcredt1, difcredt, digft1, digft, dift1, dift As Double
        Dim borrt1, borrt, subst1, subst, isptotn1, isptotn, isptott1, isptott, ivast1, ivast, ivant1, ivant As Double
        Dim fodint1, fodint, patt1, patt, otprt1, otprt, credpret1, credpret, suet1, suet, cvet1, cvet As Double
        Dim prspot1, prspot, prsprt1, prsprt, prmdomt1, prmdomt, tperc1, tperc, fispt As Double
        Dim isptt1, isptt, issstpt1, issstpt, isstp1, isstp, issst1, issst, ciat1, ciat, isrct, isrc As Double
        Dim caevst1, caevst, cci1t, cci1, imsst1, imsst, fovist, fovis, infonat, infona As Double
        Dim caevt1, caevt, ctae2, ctae1, ctap1, ctap As Double
        Dim sali2 As String
        Dim impmes, idetot1, idetot, imsstot1, imsstot, fietot1, fietot As Double
        Dim in22 As String
        Dim swv As Double
        Dim codigo, clave As String
        Dim pos1 As Double
        Dim num1 As String
        Dim st, negativo, diasmes As Double
        Dim fecc As String
        Dim lp As Double
        Dim dos As String
        Dim aqz As Double
        Dim uno, departamento, dim2, pass1 As String
        Dim tipoe, tipot, grupo, tipo As Double
        Dim nss, curp, nss1, curp1, com, com1, fingreso, rfc, rfc1, fingreso2, pe2, pe3 As String

        ' Writes 0 to RECORD1.TXT. The same file is read back into tipo inside the Try block and
        ' overwritten with 18 at the end, so tipo gets whatever the file holds at that moment.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        ' pass1 is appended to nearly every data file name below. It is read again from the same
        ' file twice more before those files are opened.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, pass1)
        FileClose(1)

        Dim tvct1, svct, fing, tip, ingreso, dob, totale, transf1, totd, totald, ptot1, msso, ptot, perc, depto As String
        Dim descto, ctae, caev, infona1, fon, fov, cci, caevs, cuo, ise, ispta, issstp, ispt, nofov As String
        Dim prmdom, prspre, prspro, cve, sue, credpre, otrpre, pat, fodin, iva, ivat, ivan, ivas, isptot, ispsi As String
        Dim subs, borr, dif, difa, difcred, abmat, vc, ab, ms, dv, dc As String
        Dim ano5, ano6, an3, an5, an4, fingreso1, seg, pe, nombre, nombredep, buscar, clavem, claven, totale1, transf2 As String
        Dim dimt5, fec1, fec2, dia1, mes1, dss, conc, in1, ini, formato1, formato2, dim20, space2, space1, space3 As String
        Dim sali, xd4, xd3, xd2, sali3, fraccion As String
        Dim perc9, perc8, perc7, perc6, perc5, perc4 As String
        Dim ded9, ded8, ded7, ded6, ded5, ded4, ded3 As String
        Dim z1, gz As String
        Dim sfietot, simsstot, sidetot, stperc, sctap, sctae1, scaevt, sinfona, sfovis, simsst, scci1, scaevst, sisrc, sciat As String
        Dim sissst, sisstp, sissstpt, sisptt, sprmdomt, sprsprt, sprspot, scvet, ssuet, scredpret, sotprt, spatt, sfodint As String
        Dim sivant, sivast, sisptott, sisptotn, ssubst, sborrt, sdift, sdigft, sdifcredt, sabmatt, sabt, ssm, sdvv, sdct As String
        Dim tfietot1, timsstot1, tidetot1, ttperc1, tctap1, tctae2, tcaevt1, tinfonat, tfovist, timsst1, tcci1t, tcaevst1, tisrct, tciat1 As String
        Dim tissst1, tisstp1, tissstpt1, tisptt1, tprmdomt1, tprsprt1, tprspot1, tcvet1, tsuet1, tcredpret1, totprt1, tpatt1, tfodint1 As String
        Dim tivant1, tivast1, tisptott1, tisptotn1, tsubst1, tborrt1, tdift1, tdigft1, tdifcredt1, tabmatt1, tabt1, tsm1, tdvv1, tdct1 As String
        Dim lhmnm, total, salteria, taspdia, filcc, sw1, empe, wE, contar, di3, num40, dze, fec, conta, sw, ytr As Double
        Dim noexiste, sw2, cta, t, encontrado, continuar, cuantos, ke, lh, sbis, diferencia, diferencia1, org, numero, num, perc1 As Double
        Dim nreg As Integer
        Dim cuenta As String
        Dim dimens As String

        Dim hed As String = New String(Chr(32), 5)
        hed = "Error"
        ' Each pass writes the 5-character text Error as fixed-length record 1 of both errorred
        ' files, deletes the first file and renames the second into its place. Kill must come
        ' first because Rename fails when the target name already exists. After the loop only
        ' errorred<pass1>.txt remains.
        For org = 1 To 5
            FileOpen(1, La400.Text & "errorred" & pass1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, hed, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & pass1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, hed, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & pass1 & ".txt")
            Rename(La400.Text & "errorred1" & pass1 & ".txt", La400.Text & "errorred" & pass1 & ".txt")
        Next
        ' FileClose with no arguments closes every open file number, not only number 1.
        FileClose()

300:        If Dir(La400.Text & "duro434" & pass1 & ".txt") <> "" Then GoTo 300

        ' The label above spins without pausing until no duro434 marker exists for this suffix,
        ' and this creates one. It is removed after label 624 and again in Finally, so while it
        ' exists any other run keeps waiting at that label.
        FileOpen(1, La400.Text & "duro434" & pass1 & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Try

        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' The buffers are padded to their record lengths because a fixed-length FileGet reads
        ' exactly Len(buffer) bytes. dimt, dim4 and dim5 hold 600-byte records, dim3 a 150-byte
        ' department record, dimreg a 325-byte record, and dimt1 and dimreg1 the 84-byte title
        ' records.
        Dim dim5 As String = New String(Chr(32), 600)
        Dim dim4 As String = New String(Chr(32), 600)
        Dim dim3 As String = New String(Chr(32), 150)
        Dim dimt As String = New String(Chr(32), 600)
        Dim dimt1 As String = New String(Chr(32), 84)
        Dim dimreg1 As String = New String(Chr(32), 84)
        Dim dimreg As String = New String(Chr(32), 325)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        ' tipo selects the output. 2 writes DATOS.DBF records. 3 opens no output file and instead
        ' lists each key and updates the master file. Any other value writes the REIMS4 text
        ' report.
        Input(1, tipo)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, grupo)
        FileClose(1)
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, tipot)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, tipoe)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, tipo1)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, pass1)
        FileClose(1)
        FileOpen(1, La400.Text & "DEDUCA" & pass1 & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, dimreg1, 1, True)
        FileClose()
        ' The 84-byte record holds column titles 9 characters wide, starting every 12 characters
        ' at 1, 13, 25 and so on up to 73.
        ded9 = Mid(dimreg1, 1, 9)
        ded8 = Mid(dimreg1, 13, 9)
        ded7 = Mid(dimreg1, 25, 9)
        ded6 = Mid(dimreg1, 37, 9)
        ded5 = Mid(dimreg1, 49, 9)
        ded4 = Mid(dimreg1, 61, 9)
        ded3 = Mid(dimreg1, 73, 9)
        FileClose(1)
        FileOpen(1, La400.Text & "PERCEA" & pass1 & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, dimt1, 1, True)
        FileClose()
        ' Same layout with six titles. perc9, perc8 and perc6 go into the REIMS4 header.
        perc9 = Mid(dimt1, 1, 9)
        perc8 = Mid(dimt1, 13, 9)
        perc7 = Mid(dimt1, 25, 9)
        perc6 = Mid(dimt1, 37, 9)
        perc5 = Mid(dimt1, 49, 9)
        perc4 = Mid(dimt1, 61, 9)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, pass1)
        FileClose(1)
        cuantos = 1
        Dim presidente(100) As String
        FileOpen(1, La400.Text & "CIA" & pass1 & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, dimreg, 1, True)
        ' Only the first 255 of the 325 bytes are kept. The three 15-character slices are taken
        ' before sali is cut down to its first 40 characters.
        sali = Strings.Left(dimreg, 255)
        FileClose(1)
        xd4 = Mid(sali, 58, 15)
        xd3 = Mid(sali, 86, 15)
        xd2 = Mid(sali, 114, 15)
        sali = Mid(sali, 1, 40)
        FileClose(1)
        sali3 = "0000000000"
        FileOpen(1, La400.Text & "FEDIA" & pass1 & ".TXT", OpenMode.Input)
        Input(1, dim2)
        FileClose(1)
        ' Files 2 and 4 stay open for the whole run. File 2 is the key-sorted master searched at
        ' label 11 and written back at label 21. File 4 is the department file scanned at po and
        ' at label 332.
        FileOpen(2, La400.Text & "MSTNOM" & pass1 & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & pass1 & ".TXT", OpenMode.Random, , , 150)
        ' A key with no department prefix gets the prefix 00, which the filter below treats as
        ' "match on key only".
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        ' The leading space makes fraccion a single character even when Combo3 is empty. T prints
        ' one line per key instead of detail lines, and A adds a blank line after each subtotal.
        fraccion = Strings.Right(" " & Combo3.Text, 1)
        ' With grupo nonzero and Text2 filled, the department file is scanned to collect a set of
        ' department codes. Otherwise Text3 & Text4 become a prefix filter. encontrado records
        ' which path the shared scan returns to through label 63.
        If grupo = 0 Then GoTo rt
        departamento = Text2.Text : If departamento = "" Then GoTo rt
        ' Pads to two digits, so Text2 7 becomes 07, the form compared against characters 6-7 of
        ' each department record.
        departamento = Strings.Right("00" & departamento, 2)
        continuar = 1
        encontrado = 1
        GoTo po
' uno is a two-character department followed by an optional 4-character key: 05 and 1234 give
' 051234. An empty uno skips the department check and keeps every record in the date range.
rt:         uno = Text3.Text & Text4.Text
61:         If uno = "" Then GoTo fgh
        aqz = 0
        t = 0
        cta = 1
        sw2 = 1
        dos = Strings.Left(uno, 2)
        dos = Strings.Right("00" & dos, 2)
        ' A 00 prefix skips the department lookup too. Only the key part is matched later, in the
        ' record loop.
        If dos = "00" Then GoTo fgh
        continuar = 1
        encontrado = 2
        ' If the scan finds dos, it returns through label 63 to yy with noexiste 0. If it runs off
        ' the end, noexiste becomes 1 and yy stops the run with a message.
        GoTo po
' et closes every file and falls through to the normal ending, so nothing is copied or reported.
yy:         If noexiste = 1 Then noexiste = 0 : MsgBox("El Departamento no existe.") : GoTo et
fgh:        fec1 = Combo1.Text
        fec2 = Combo2.Text
        ' The last two characters of the FEDIA.TXT value select which NOM file is read as the
        ' source of period records.
        dimt5 = "NOM" & Strings.Right(dim2, 2) & pass1 & ".TXT"
        FileOpen(3, La400.Text & dimt5, OpenMode.Random, , , 600)
        ytr = 1
        ' An empty source file ends the run at label 624, before the scratch file is created.
        If LOF(3) / 600 = 0 Then FileClose() : GoTo 624
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        ' Scratch file 1 receives the records that pass the filters, written from record 1 upward
        ' through lp. It is deleted at label 62 once the report is done.
        FileOpen(1, La400.Text & "NOMAS" & pass1 & ".TXT", OpenMode.Random, , , 600)
        sw = 1
        conta = 0
        sw2 = 1
        cta = 1
        lp = 1
        formato1 = "######.##"
        formato2 = "#####.##"
        ' Both date bounds go from DDMMYY to YYMMDD, so 150324 becomes 240315 and plain string
        ' comparison orders dates correctly. Each record's date at position 12 gets the same
        ' reordering below.
        fec1 = Strings.Right(fec1, 2) & Mid(fec1, 3, 2) & Strings.Left(fec1, 2)
        fec2 = Strings.Right(fec2, 2) & Mid(fec2, 3, 2) & Strings.Left(fec2, 2)
        While ytr <= LOF(3) / 600
            FileGet(3, dimt, ytr, True)
            ' dia1 joins the record's two-character department at position 191 with its
            ' 4-character key, so 05 and 1234 give 051234. The uno filters compare against this
            ' value.
            dia1 = Mid(dimt, 191, 2) & Mid(dimt, 1, 4)
            mes1 = Mid(dimt, 12, 6) : mes1 = Strings.Right(mes1, 2) & Mid(mes1, 3, 2) & Mid(mes1, 1, 2)
            DIAMES(fecc, mes1, diasmes)
            fec = Val(Strings.Left(mes1, 2))
            ' When negativo is below zero, the month digits of mes1 go up by one. Val turns 03
            ' into 3, 3 + 1 gives 4, Str returns " 4" with a leading space, the space is stripped,
            ' and padding restores 04.
            If negativo < 0 Then
                dss = Mid(mes1, 3, 2)
                dss = Val(dss)
                dss = dss + 1
                dss = Str(CDbl(dss))
                dss = Strings.Right("00" & Strings.Right(dss, Len(dss) - 1), 2)
                Mid(mes1, 3, 2) = dss
            End If
            ' With a department group, the record's department is checked against each collected
            ' code. With no uno, every in-range date passes. With a 00 prefix, only the key is
            ' compared: for uno 001234, characters 3-6 of dia1 must be 1234. Otherwise dia1 must
            ' start with uno, so 05 keeps a whole department and 051234 keeps one key.
            If departamento <> "" Then GoTo asd
            If uno = "" Then GoTo wer
            If dos <> "00" Then GoTo uio
            If mes1 >= fec1 And mes1 <= fec2 And Mid(dia1, 3, Len(uno) - 2) = Strings.Right(uno, Len(uno) - 2) Then GoTo qwe Else GoTo rty
uio:            If mes1 >= fec1 And mes1 <= fec2 And Mid(dia1, 1, Len(uno)) = uno Then GoTo qwe Else GoTo rty
wer:            If mes1 >= fec1 And mes1 <= fec2 Then GoTo qwe Else GoTo rty
' presidente is filled from index 1 and cuantos sits one past the last code, so a group that
' collected nothing matches no record.
asd:            For dze = 1 To cuantos - 1
                If mes1 >= fec1 And mes1 <= fec2 And Mid(dia1, 1, 2) = presidente(dze) Then GoTo qwe
            Next dze
            GoTo rty
qwe:            dim4 = dimt
            st = st + 1
            ' A record with 9 at position 500 is always dropped. Text1 S keeps only records with T
            ' at position 499, N keeps only those with a blank there, and any other Text1 keeps
            ' both.
            If Mid(dimt, 500, 1) = "9" Then GoTo rty
            If Text1.Text = "S" Then If Not (Mid(dimt, 499, 1) = "T") Then GoTo rty
            If Text1.Text = "N" Then If Not (Mid(dimt, 499, 1) = " ") Then GoTo rty
            FilePut(1, dim4, CInt(lp), True)
            lp = lp + 1
rty:            ProgressBar1.Value = ytr
            ytr = ytr + 1
        End While
        lp = 1
        GoTo fty
' Linear scan of the department file starting at record continuar; both callers set it to 1 first.
' With dos set, it stops at the first record whose characters 4-5 equal dos. Otherwise it collects
' every match, and running off the end sets noexiste, which the group path never checks.
po:         If continuar > LOF(4) / 150 Then noexiste = 1 : GoTo 63
        FileGet(4, dim3, continuar, True)
        If dos <> "" Then
            If Mid(dim3, 4, 2) <> dos Then GoTo ide
            nombredep = Mid(dim3, 12, 40)
            GoTo ldr
        End If
        ' Each department record whose characters 6-7 equal departamento adds its characters 4-5
        ' to presidente. The array has room for up to 100 codes starting at index 1.
        If Mid(dim3, 6, 2) = departamento Then
            num1 = Mid(dim3, 132, 2)
            presidente(cuantos) = Mid(dim3, 4, 2)
            nombredep = Mid(dim3, 82, 10) & Mid(dim3, 134, 17)
            cuantos = cuantos + 1
            GoTo ide
        End If
        GoTo ide
ldr:        num1 = Mid(dim3, 132, 2)
        noexiste = 0
        GoTo 63
ide:        continuar = continuar + 1
        GoTo po
63:         Select Case encontrado
            Case 1
                GoTo 61
            Case 2
                GoTo yy
        End Select
fty:        num40 = 1
        space2 = Space(2)
        space1 = Space(1)
        space3 = Space(3)
        dim20 = "##.##"
        di3 = 1
        contar = 1
        cta = 1
        ' 566 matches the record length DATOS.DBF is opened with below.
        dimens = New String(" "c, 566)
        wE = 1
        empe = 2
        ' tipo 3 opens no output file here. Its results go to List1 and back into the master file
        ' at label 21.
        If tipo = 3 Then
        ElseIf tipo = 2 Then
            FileOpen(5, La400.Text & "DATOS.DBF", OpenMode.Random, , , 566)
            ' New records start at record 4, so records 1-3 of the existing file stay in place.
            ' Record 1 gets its count bytes rewritten at label 62.
            pos1 = 4
        Else
            ' Output mode truncates REIMS4 on every run. The header line begins with a
            ' double-quote character, as every later report line does.
            FileOpen(5, La400.Text & "REIMS4" & pass1 & ".TXT", OpenMode.Output)
            If tipoe = 0 Or tipoe = 3 Then conc = "PENSION....." Else conc = "F.AHORRO...."
            If tipo1 = 0 Or tipo1 = 3 Then in1 = "PENSION....." Else in1 = "F.AHORRO...."
            ini = "FE.INGRESO F.INICIAL. F.FINAL... EXTRAS...... " & perc9 & "... " & perc8 & "... " & perc6 & "... PRIMA.DOM... TOTAL......."
            PrintLine(5, """CLAVE NOMBRE DEL EMPLEADO..................    NSS           RFC             CURP        " & ini)
        End If
        ' If nothing was copied, control goes straight to the closing steps at label 62.
        If LOF(1) / 600 = 0 Then GoTo 62
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        wE = 1
5:          If wE <= LOF(1) / 600 Then GoTo 30
        ' Past the last record, sw1 1 makes the flush at label 21 continue to the grand total
        ' instead of a new lookup.
        sw1 = 1
        GoTo 21
15:         GoTo 43
16:         GoTo 62
30:         FileGet(1, dim4, wE, True)
        ' Records are grouped by runs of equal keys in scratch-file order. A key that appears in
        ' two separate runs gets two subtotals and two master lookups.
        clave = Mid(dim4, 1, 4)
        ' The first record skips the flush because there is no previous key yet.
        If aqz = 0 Then
            aqz = 1
        Else
            ' A change of key sets sw1 2, so label 21 writes the previous key's subtotals and then
            ' resumes at the lookup below.
            If clave = codigo Then GoTo 20
            sw1 = 2
            GoTo 21
        End If
31:         buscar = clave
        ' The search ends at label 19. That label shows a missing key once, sets the 37-character
        ' name to spaces, and falls into the field extraction at label 20.
        GoTo 11
19:         If swv = 1 Then swv = 0 : MsgBox("LA CLAVE " & clave & " NO EXISTE") : in22 = Space(37)
20:         fing = Mid(dim4, 191, 2)
        tip = Mid(dim4, 489, 2)
        ingreso = Mid(dim4, 6, 6)
        dob = Mid(dim4, 12, 6)
        ' Each amount is sliced from fixed positions of the 600-byte record and added to two sums.
        ' The plain-named sum is per key and cleared at label 21. The one with a trailing 1, t or
        ' 2 covers the whole run.
        totale = Mid(dim4, 297, 8)
        transf1 = Mid(dim4, 305, 8)
        totd = Mid(dim4, 213, 8)
        totald = Mid(dim4, 313, 8)
        ptot1 = Mid(dim4, 321, 8)
        fietot = fietot + Val(ptot1)
        fietot1 = fietot1 + Val(ptot1)
        msso = Mid(dim4, 329, 8)
        imsstot = imsstot + Val(msso)
        imsstot1 = imsstot1 + Val(msso)
        ' ptot is a constant zero amount padded to 12 characters, so idetot and idetot1 stay 0.
        ptot = Strings.Right(Space(12) & "     .00", 12)
        idetot = idetot + Val(ptot)
        idetot1 = idetot1 + Val(ptot)
        perc = Mid(dim4, 18, 8)
        perc1 = Val(perc)
        ' The record's department code drives the scaling of perc1 at label 25.
        depto = fing
        GoTo 25
' impmes, set at label 25 or at shr, replaces the raw amount from position 18 as perc. NUMEROS and
' NUMEROS1 return their text through sali2, which each caller copies out before the next call
' reuses it.
fr:         numero = impmes
        num = 8
        NUMEROS1(sali2, numero, num)
        perc = sali2
        descto = Strings.Right(Space(12) & Mid(dim4, 197, 8), 12)
        ctap = ctap + Val(descto)
        ctap1 = ctap1 + Val(descto)
        ctae = Mid(dim4, 205, 8)
        ctae1 = ctae1 + Val(ctae)
        ctae2 = ctae2 + Val(ctae)
        caev = Mid(dim4, 26, 8)
        caevt = caevt + Val(caev)
        caevt1 = caevt1 + Val(caev)
        infona1 = Mid(dim4, 481, 8)
        infona = infona + Val(infona1)
        infonat = infonat + Val(infona1)
        fon = Mid(dim4, 457, 8)
        fovis = fovis + Val(fon)
        fovist = fovist + Val(fon)
        fov = Mid(dim4, 465, 8)
        imsst = imsst + Val(fov)
        imsst1 = imsst1 + Val(fov)
        ' cci is blank and Val of an empty string is 0, so the cci sums never change.
        cci = ""
        cci1 = cci1 + Val(cci)
        cci1t = cci1t + Val(cci)
        caevs = Mid(dim4, 119, 12)
        caevst = caevst + Val(caevs)
        caevst1 = caevst1 + Val(caevs)
        cuo = Mid(dim4, 179, 12) : isrc = isrc + Val(cuo) : isrct = isrct + Val(cuo)
        ' perc7 now holds a record amount and no longer its PERCEA title.
        perc7 = Mid(dim4, 35, 12) : ciat = ciat + Val(perc7) : ciat1 = ciat1 + Val(perc7)
        ise = Mid(dim4, 221, 12) : issst = issst + Val(ise) : issst1 = issst1 + Val(ise)
        ispta = Mid(dim4, 233, 12) : isstp = isstp + Val(ispta) : isstp1 = isstp1 + Val(ispta)
        issstp = Mid(dim4, 245, 12) : issstpt = issstpt + Val(issstp) : issstpt1 = issstpt1 + Val(issstp)
        ispt = Mid(dim4, 47, 12) : isptt = isptt + Val(ispt) : isptt1 = isptt1 + Val(ispt)
        nofov = totd
        ' When totd is nonzero and tipo is not 3, a zero perc with a positive ispt becomes ispt
        ' spread over totd: ispt 300 and totd 15 give 20. A nonzero perc is kept as is. A zero
        ' totd leaves perc as the 8-wide text from label fr.
        If Val(nofov) <> 0 Then
            If tipo = 3 Then
                filcc = 0
            Else
                If Val(perc) = 0 And Val(ispt) > 0 Then filcc = Val(ispt) / Val(nofov) Else filcc = 0
                fispt = fispt + Val(perc) + filcc
            End If
            numero = Val(perc) + filcc
            num = 12
            NUMEROS1(sali2, numero, num)
            perc = sali2
        End If
        tperc = tperc + Val(perc)
        tperc1 = tperc1 + Val(perc)
        prmdom = Mid(dim4, 95, 12) : prmdomt = prmdomt + Val(prmdom) : prmdomt1 = prmdomt1 + Val(prmdom)
        prspre = Mid(dim4, 59, 12) : prsprt = prsprt + Val(prspre) : prsprt1 = prsprt1 + Val(prspre)
        prspro = Mid(dim4, 71, 12) : prspot = prspot + Val(prspro) : prspot1 = prspot1 + Val(prspro)
        ' sbis adds the five amounts printed on a detail line and becomes its last column, pe. pe2
        ' and pe3 add the same five columns from the per-key and whole-run sums, for the subtotal
        ' and total lines.
        sbis = Val(cuo) + Val(ise) + Val(ispta) + Val(issstp) + Val(prspro)
        ' Adding 0.05 before Int lifts values like 12.3499999 to 12.35, since 1234.99999 + 0.05
        ' truncates to 1235. A true 12.345 gives 1234.55, and Int leaves 12.34.
        sbis = Int(sbis * 100 + 0.05) / 100
        numero = sbis
        num = 12
        NUMEROS(sali2, numero, num)
        pe = sali2
        diferencia = isrc + issst + isstp + issstpt + prspot
        diferencia = Int(diferencia * 100 + 0.05) / 100
        numero = diferencia
        num = 12
        NUMEROS(sali2, numero, num)
        pe2 = sali2
        diferencia1 = isrct + issst1 + isstp1 + issstpt1 + prspot1
        diferencia1 = Int(diferencia1 * 100 + 0.05) / 100
        numero = diferencia1
        num = 12
        NUMEROS(sali2, numero, num)
        pe3 = sali2
        cve = Mid(dim4, 257, 12)
        cvet = cvet + Val(cve)
        cvet1 = cvet1 + Val(cve)
        sue = Mid(dim4, 83, 12)
        suet = suet + Val(sue)
        suet1 = suet1 + Val(sue)
        credpre = Mid(dim4, 437, 12)
        credpret = credpret + Val(credpre)
        credpret1 = credpret1 + Val(credpre)
        otrpre = Mid(dim4, 373, 12)
        otprt = otprt + Val(otrpre)
        otprt1 = otprt1 + Val(otrpre)
        pat = Mid(dim4, 385, 12)
        patt = patt + Val(pat)
        patt1 = patt1 + Val(pat)
        fodin = Mid(dim4, 397, 12)
        fodint = fodint + Val(fodin)
        fodint1 = fodint1 + Val(fodin)
        iva = Mid(dim4, 131, 12)
        ivat = Mid(dim4, 491, 8)
        ' A leading minus sends the last 11 characters, without the sign, into ivan; otherwise
        ' they go into ivas. The other field gets a 12-character .00. So ivant sums magnitudes:
        ' -123.45 adds 123.45.
        If Strings.Left(iva, 1) = "-" Then
            ivan = " " & Strings.Right(iva, 11) : ivas = "         .00"
        Else
            ivas = " " & Strings.Right(iva, 11) : ivan = "         .00"
        End If
        ivant = ivant + Val(ivan)
        ivant1 = ivant1 + Val(ivan)
        ivast = ivast + Val(ivas)
        ivast1 = ivast1 + Val(ivas)
        isptot = Mid(dim4, 143, 12)
        isptott = isptott + Val(isptot)
        isptott1 = isptott1 + Val(isptot)
        ispsi = Mid(dim4, 155, 12)
        isptotn = isptotn + Val(ispsi)
        isptotn1 = isptotn1 + Val(ispsi)
        ' Eight-character fields are right-aligned into 12 characters, so these columns share one
        ' width with the 12-character slices.
        subs = Strings.Right(Space(12) & Mid(dim4, 281, 8), 12)
        subst = subst + Val(subs)
        subst1 = subst1 + Val(subs)
        borr = Strings.Right(Space(12) & Mid(dim4, 289, 8), 12)
        borrt = borrt + Val(borr)
        borrt1 = borrt1 + Val(borr)
        dif = Mid(dim4, 167, 12)
        dift = dift + Val(dif)
        dift1 = dift1 + Val(dif)
        difa = Mid(dim4, 107, 12)
        digft = digft + Val(difa)
        digft1 = digft1 + Val(difa)
        difcred = Strings.Right(Space(12) & Mid(dim4, 409, 8), 12)
        difcredt = difcredt + Val(difcred)
        difcredt1 = difcredt1 + Val(difcred)
        abmat = Strings.Right(Space(12) & Mid(dim4, 417, 8), 12)
        abmatt = abmatt + Val(abmat)
        abmatt1 = abmatt1 + Val(abmat)
        vc = Strings.Right(Space(12) & Mid(dim4, 337, 8), 12)
        vct = vct + Val(vc)
        vct1 = vct1 + Val(vc)
        ab = Strings.Right(Space(12) & Mid(dim4, 345, 8), 12)
        abt = abt + Val(ab)
        abt1 = abt1 + Val(ab)
        ms = Strings.Right(Space(12) & Mid(dim4, 353, 8), 12)
        sm = sm + Val(ms)
        sm1 = sm1 + Val(ms)
        dv = Strings.Right(Space(12) & Mid(dim4, 361, 8), 12)
        dvv = dvv + Val(dv)
        dvv1 = dvv1 + Val(dv)
        dc = Strings.Right(Space(12) & Mid(dim4, 449, 8), 12)
        dct = dct + Val(dc)
        dct1 = dct1 + Val(dc)
        ' Two-digit years are expanded by text comparison: 26 to 99 become 19xx and 00 to 25
        ' become 20xx. So ingreso 150324 becomes 15/03/2024.
        If Strings.Right(ingreso, 2) > "25" Then
            ano5 = "19"
        Else
            ano5 = "20"
        End If
        If Strings.Right(dob, 2) > "25" Then
            ano6 = "19"
        Else
            ano6 = "20"
        End If
        ' fingreso comes from the last successful master lookup, so after a key missing from the
        ' master it still holds the date of the last key found.
        If Strings.Right(fingreso, 2) > "25" Then
            an3 = "19"
        Else
            an3 = "20"
        End If
        If Strings.Right(Combo1.Text, 2) > "25" Then
            an5 = "19"
        Else
            an5 = "20"
        End If
        If Strings.Right(Combo2.Text, 2) > "25" Then
            an4 = "19"
        Else
            an4 = "20"
        End If
        ingreso = Strings.Left(ingreso, 2) & "/" & Mid(ingreso, 3, 2) & "/" & ano5 & Strings.Right(ingreso, 2)
        dob = Strings.Left(dob, 2) & "/" & Mid(dob, 3, 2) & "/" & ano6 & Strings.Right(dob, 2)
        fingreso1 = Strings.Left(fingreso, 2) & "/" & Mid(fingreso, 3, 2) & "/" & an3 & Strings.Right(fingreso, 2)
        com = Strings.Left(Combo1.Text, 2) & "/" & Mid(Combo1.Text, 3, 2) & "/" & an5 & Strings.Right(Combo1.Text, 2)
        com1 = Strings.Left(Combo2.Text, 2) & "/" & Mid(Combo2.Text, 3, 2) & "/" & an4 & Strings.Right(Combo2.Text, 2)
        ' fraccion T and tipo 3 write no detail. tipo 2 appends a record to DATOS.DBF. Every other
        ' tipo prints a detail line to REIMS4.
        If fraccion = "T" Then GoTo 10
        If tipo = 3 Then GoTo 10
        If tipo <> 2 Then GoTo 771111
        ' ingreso and dob are already DD/MM/YYYY here. Their last two characters are still the
        ' two-digit year, so these tests pick the same century as before.
        If Strings.Right(ingreso, 2) > "25" Then
            ano5 = "19"
        Else
            ano5 = "20"
        End If
        If Strings.Right(dob, 2) > "25" Then
            ano6 = "19"
        Else
            ano6 = "20"
        End If
        ' seg joins the key, the first 36 characters of the name and the raw field texts in fixed
        ' order, ending with 8 spaces. It is written as record pos1, and pos1 then moves on by
        ' one.
        seg = clave & Strings.Left(in22, 36) & fing & tip & ano5 & Strings.Right(ingreso, 2) & Mid(ingreso, 3, 2) & Strings.Left(ingreso, 2) & ano6 & Strings.Right(dob, 2) & Mid(dob, 3, 2) & Strings.Left(dob, 2) & totale & transf1 & totd & totald & ptot1 & msso & ptot & perc & descto & ctae & caev & infona1 & fon & fov & cci & caevs & cuo & perc7 & ise & ispta & issstp & ispt & prmdom & prspre & prspro & cve & sue & credpre & otrpre & pat & fodin & ivan & ivas & isptot & ispsi & subs & borr & dif & difa & difcred & abmat & ms & ab & dv & dc & Space(8)
        dimens = seg
        FilePut(5, dimens, CInt(pos1), True)
        pos1 = pos1 + 1
        GoTo 10
771111:     PrintLine(5, """" & clave & "  " & in22 & " " & nss & " " & rfc & " " & curp & " " & fingreso1 & " " & ingreso & " " & dob & " " & cuo & " " & ise & " " & ispta & " " & issstp & " " & prspro & " " & pe)
10:         ProgressBar1.Value = CInt(wE)
        ' The current key and its identity fields are kept because the flush at label 21 runs only
        ' after the next record is read, and must still print the key being closed.
        codigo = clave
        nom = in22
        nss1 = nss
        curp1 = curp
        rfc1 = rfc
        fingreso2 = fingreso1
        totale1 = totale
        transf2 = transf1
        lk8 = lk8 + 1
        wE = wE + 1
        GoTo 5
21:         If tipo <> 2 Then
            ' Formats one key's subtotals into fixed-width strings, 8 or 12 characters depending
            ' on the column.
            numero = fietot
            num = 8
            NUMEROS(sali2, numero, num)
            sfietot = sali2
            numero = imsstot
            num = 8
            NUMEROS(sali2, numero, num)
            simsstot = sali2
            numero = idetot
            num = 12
            NUMEROS(sali2, numero, num)
            sidetot = sali2
            numero = tperc
            num = 12
            NUMEROS1(sali2, numero, num)
            stperc = sali2
            numero = ctap
            num = 12
            NUMEROS(sali2, numero, num)
            sctap = sali2
            numero = ctae1
            num = 8
            NUMEROS(sali2, numero, num)
            sctae1 = sali2
            numero = caevt
            num = 8
            NUMEROS(sali2, numero, num)
            scaevt = sali2
            numero = infona
            num = 8
            NUMEROS(sali2, numero, num)
            sinfona = sali2
            numero = fovis
            num = 8
            NUMEROS(sali2, numero, num)
            sfovis = sali2
            numero = imsst
            num = 8
            NUMEROS(sali2, numero, num)
            simsst = sali2
            numero = cci1
            num = 12
            NUMEROS(sali2, numero, num)
            scci1 = sali2
            numero = caevst
            num = 12
            NUMEROS(sali2, numero, num)
            scaevst = sali2
            numero = isrc
            num = 12
            NUMEROS(sali2, numero, num)
            sisrc = sali2
            numero = ciat
            num = 12
            NUMEROS(sali2, numero, num)
            sciat = sali2
            numero = issst
            num = 12
            NUMEROS(sali2, numero, num)
            sissst = sali2
            numero = isstp
            num = 12
            NUMEROS(sali2, numero, num)
            sisstp = sali2
            numero = issstpt
            num = 12
            NUMEROS(sali2, numero, num)
            sissstpt = sali2
            numero = isptt
            num = 12
            NUMEROS(sali2, numero, num)
            sisptt = sali2
            numero = prmdomt
            num = 12
            NUMEROS(sali2, numero, num)
            sprmdomt = sali2
            numero = prsprt
            num = 12
            NUMEROS(sali2, numero, num)
            sprsprt = sali2
            numero = prspot
            num = 12
            NUMEROS(sali2, numero, num)
            sprspot = sali2
            numero = cvet
            num = 12
            NUMEROS(sali2, numero, num)
            scvet = sali2
            numero = suet
            num = 12
            NUMEROS(sali2, numero, num)
            ssuet = sali2
            numero = credpret
            num = 12
            NUMEROS(sali2, numero, num)
            scredpret = sali2
            numero = otprt
            num = 12
            NUMEROS(sali2, numero, num)
            sotprt = sali2
            numero = patt
            num = 12
            NUMEROS(sali2, numero, num)
            spatt = sali2
            numero = fodint
            num = 12
            NUMEROS(sali2, numero, num)
            sfodint = sali2
            numero = ivant
            num = 12
            NUMEROS(sali2, numero, num)
            sivant = sali2
            numero = ivast
            num = 12
            NUMEROS(sali2, numero, num)
            sivast = sali2
            numero = isptott
            num = 12
            NUMEROS(sali2, numero, num)
            sisptott = sali2
            numero = isptotn
            num = 12
            NUMEROS(sali2, numero, num)
            sisptotn = sali2
            numero = subst
            num = 12
            NUMEROS(sali2, numero, num)
            ssubst = sali2
            numero = borrt
            num = 12
            NUMEROS(sali2, numero, num)
            sborrt = sali2
            numero = dift
            num = 12
            NUMEROS(sali2, numero, num)
            sdift = sali2
            numero = digft
            num = 12
            NUMEROS(sali2, numero, num)
            sdigft = sali2
            numero = difcredt
            num = 12
            NUMEROS(sali2, numero, num)
            sdifcredt = sali2
            numero = abmatt
            num = 12
            NUMEROS(sali2, numero, num)
            sabmatt = sali2
            numero = abt
            num = 12
            NUMEROS(sali2, numero, num)
            sabt = sali2
            numero = sm
            num = 12
            NUMEROS(sali2, numero, num)
            ssm = sali2
            numero = dvv
            num = 12
            NUMEROS(sali2, numero, num)
            sdvv = sali2
            numero = dct
            num = 12
            NUMEROS(sali2, numero, num)
            sdct = sali2
            numero = vct
            num = 12
            NUMEROS(sali2, numero, num)
            svct = sali2

            ' salteria adds seven per-key sums. taspdia divides it by the key's perc total, and is
            ' 0 when that total is zero or negative: 700 over 35 gives 20.
            salteria = caevst + ciat + issst + issstpt + prspot + suet + credpret
            If tperc <= 0 Then
                taspdia = 0
            Else
                taspdia = salteria / tperc
            End If
            numero = taspdia
            num = 8
            NUMEROS(sali2, numero, num)
            z1 = sali2
            numero = salteria
            num = 8
            NUMEROS(sali2, numero, num)
            gz = sali2
            ' This flush runs before the new key is looked up at label 31. So in22, lp and
            ' dim5 still belong to the last master lookup for the employee being closed; a key
            ' missing from MSTNOM leaves dim5 holding another employee's record, not written.
            If tipo = 3 Then List1.Items.Add(Strings.Left(dim5, 4) & " " & in22 & " " & gz & " " & stperc & " " & z1)
            ' For tipo 3, z1 is written into characters 344-351 of the master buffer and put back
            ' at lp, the record where the last search stopped, but only when its key equals
            ' codigo.
            If tipo = 3 Then
                Mid(dim5, 344, 8) = z1
                If Strings.Left(dim5, 4) = codigo Then FilePut(2, dim5, CInt(lp), True)
            Else
                ' fraccion T prints one line per key, using the kept identity and the bounds com
                ' and com1. Any other value prints a SUB-TOTAL line without a key, followed by a
                ' blank line when fraccion is A.
                If fraccion <> "T" Then GoTo 555777
                PrintLine(5, """" & codigo & "  " & nom & " " & nss1 & " " & rfc1 & " " & curp1 & " " & fingreso2 & " " & com & " " & com1 & " " & sisrc & " " & sissst & " " & sisstp & " " & sissstpt & " " & sprspot & " " & pe2)
                GoTo 555778
555777:             PrintLine(5, """      SUB-TOTAL                            " & Space(79) & sisrc & " " & sissst & " " & sisstp & " " & sissstpt & " " & sprspot & " " & pe2)
555778:             If fraccion = "A" Then PrintLine(5, Space(80))
            End If
            ' Only the per-key sums are cleared; the whole-run sums carry on. With tipo 2, this
            ' block, reset included, is skipped.
            fietot = 0
            imsstot = 0
            idetot = 0
            tperc = 0
            ctap = 0
            ctae1 = 0
            caevt = 0
            infona = 0
            fovis = 0
            imsst = 0
            cci1 = 0
            caevst = 0
            isrc = 0
            ciat = 0
            issst = 0
            isstp = 0
            issstpt = 0
            isptt = 0
            prmdomt = 0
            prsprt = 0
            prspot = 0
            cvet = 0
            suet = 0
            credpret = 0
            otprt = 0
            patt = 0
            fodint = 0
            ivant = 0
            ivast = 0
            isptott = 0
            isptotn = 0
            subst = 0
            borrt = 0
            dift = 0
            digft = 0
            difcredt = 0
            abmatt = 0
            abt = 0
            sm = 0
            dvv = 0
            dct = 0
            vct = 0
        End If
        ' sw1 tells the flush where to resume: 1 goes on to the grand total, 2 goes to the lookup
        ' of the new key.
        Select Case sw1
            Case 1
                GoTo 15
            Case 2
                GoTo 31
        End Select
43:         If tipo = 2 Or tipo = 3 Then GoTo 16
        ' Reached only when tipo is neither 2 nor 3. The TOTAL line prints five of these formatted
        ' grand sums followed by pe3.
        numero = fietot1
        num = 8
        NUMEROS(sali2, numero, num)
        tfietot1 = sali2
        numero = imsstot1
        num = 8
        NUMEROS(sali2, numero, num)
        timsstot1 = sali2
        numero = idetot1
        num = 12
        NUMEROS(sali2, numero, num)
        tidetot1 = sali2
        numero = tperc1
        num = 12
        NUMEROS1(sali2, numero, num)
        ttperc1 = sali2
        numero = ctap1
        num = 12
        NUMEROS(sali2, numero, num)
        tctap1 = sali2
        numero = ctae2
        num = 8
        NUMEROS(sali2, numero, num)
        tctae2 = sali2
        numero = caevt1
        num = 8
        NUMEROS(sali2, numero, num)
        tcaevt1 = sali2
        numero = infonat
        num = 8
        NUMEROS(sali2, numero, num)
        tinfonat = sali2
        numero = fovist
        num = 8
        NUMEROS(sali2, numero, num)
        tfovist = sali2
        numero = imsst1
        num = 8
        NUMEROS(sali2, numero, num)
        timsst1 = sali2
        numero = cci1t
        num = 12
        NUMEROS(sali2, numero, num)
        tcci1t = sali2
        numero = caevst1
        num = 12
        NUMEROS(sali2, numero, num)
        tcaevst1 = sali2
        numero = isrct
        num = 12
        NUMEROS(sali2, numero, num)
        tisrct = sali2
        numero = ciat1
        num = 12
        NUMEROS(sali2, numero, num)
        tciat1 = sali2
        numero = issst1
        num = 12
        NUMEROS(sali2, numero, num)
        tissst1 = sali2
        numero = isstp1
        num = 12
        NUMEROS(sali2, numero, num)
        tisstp1 = sali2
        numero = issstpt1
        num = 12
        NUMEROS(sali2, numero, num)
        tissstpt1 = sali2
        numero = isptt1
        num = 12
        NUMEROS(sali2, numero, num)
        tisptt1 = sali2
        numero = prmdomt1
        num = 12
        NUMEROS(sali2, numero, num)
        tprmdomt1 = sali2
        numero = prsprt1
        num = 12
        NUMEROS(sali2, numero, num)
        tprsprt1 = sali2
        numero = prspot1
        num = 12
        NUMEROS(sali2, numero, num)
        tprspot1 = sali2
        numero = cvet1
        num = 12
        NUMEROS(sali2, numero, num)
        tcvet1 = sali2
        numero = suet1
        num = 12
        NUMEROS(sali2, numero, num)
        tsuet1 = sali2
        numero = credpret1
        num = 12
        NUMEROS(sali2, numero, num)
        tcredpret1 = sali2
        numero = otprt1
        num = 12
        NUMEROS(sali2, numero, num)
        totprt1 = sali2
        numero = patt1
        num = 12
        NUMEROS(sali2, numero, num)
        tpatt1 = sali2
        numero = fodint1
        num = 12
        NUMEROS(sali2, numero, num)
        tfodint1 = sali2
        numero = ivant1
        num = 12
        NUMEROS(sali2, numero, num)
        tivant1 = sali2
        numero = ivast1
        num = 12
        NUMEROS(sali2, numero, num)
        tivast1 = sali2
        numero = isptott1
        num = 12
        NUMEROS(sali2, numero, num)
        tisptott1 = sali2
        numero = isptotn1
        num = 12
        NUMEROS(sali2, numero, num)
        tisptotn1 = sali2
        numero = subst1
        num = 12
        NUMEROS(sali2, numero, num)
        tsubst1 = sali2
        numero = borrt1
        num = 12
        NUMEROS(sali2, numero, num)
        tborrt1 = sali2
        numero = dift1
        num = 12
        NUMEROS(sali2, numero, num)
        tdift1 = sali2
        numero = digft1
        num = 12
        NUMEROS(sali2, numero, num)
        tdigft1 = sali2
        numero = difcredt1
        num = 12
        NUMEROS(sali2, numero, num)
        tdifcredt1 = sali2
        numero = abmatt1
        num = 12
        NUMEROS(sali2, numero, num)
        tabmatt1 = sali2
        numero = abt1
        num = 12
        NUMEROS(sali2, numero, num)
        tabt1 = sali2
        numero = sm1
        num = 12
        NUMEROS(sali2, numero, num)
        tsm1 = sali2
        numero = dvv1
        num = 12
        NUMEROS(sali2, numero, num)
        tdvv1 = sali2
        numero = dct1
        num = 12
        NUMEROS(sali2, numero, num)
        tdct1 = sali2
        numero = vct1
        num = 12
        NUMEROS(sali2, numero, num)
        tvct1 = sali2
        PrintLine(5, """      TOTAL                  " & Space(93) & tisrct & " " & tissst1 & " " & tisstp1 & " " & tissstpt1 & " " & tprspot1 & " " & pe3)
        GoTo 16
25:         If Combo4.Text = "N" Then
            ' Combo4 N uses the record's amount unscaled; any other value looks up the department
            ' code first.
            impmes = perc1
            GoTo garm
        End If
        ' Scans the department file from the start for the record whose characters 4-5 equal
        ' depto. A miss sets noexiste and leaves num1 at its previous value.
        continuar = 1
        GoTo 332
' total is the two-digit code. 1 to 6 scale perc1 by 7/total, 13 and 15 by 15/total, and 7 and 10
' leave it unchanged: num1 05 with perc1 100 gives 140. Any other code, including a blank one,
' keeps impmes from the previous record (0 on the first).
shr:        total = Val(num1)
        If total >= 1 And total <= 6 Then impmes = 7 / total * perc1
        If total = 10 Then impmes = 10 / total * perc1
        If total = 13 Or total = 15 Then impmes = 15 / total * perc1
        If total = 7 Then impmes = 7 / total * perc1
garm:       GoTo fr
332:        If continuar > LOF(4) / 150 Then noexiste = 1 : GoTo shr
        FileGet(4, dim3, continuar, True)
        If Mid(dim3, 4, 2) <> depto Then GoTo 356
        num1 = Mid(dim3, 132, 2)
        noexiste = 0
        GoTo shr
356:        continuar = continuar + 1
        GoTo 332
62:         If tipo = 2 And pos1 - 1 >= 4 Then
            ' Runs for tipo 2 once at least one record was written. The last record is padded to
            ' 566 characters and its final byte set to Chr(26), then written back.
            FileGet(5, dimens, pos1 - 1, True)
            dimens = Strings.Left(dimens & Space(566), 566)
            Mid(dimens, 566, 1) = Chr(26)
            FilePut(5, dimens, CInt(pos1 - 1), True)
            FileGet(5, dimens, 1, True)
            ' Records 1-3 were left untouched, so pos1 - 4 is the number written: pos1 is 7 after
            ' three records. The count goes into bytes 5 and 6 of record 1, low byte first, so 300
            ' becomes Chr(44) & Chr(1).
            nreg = CInt(pos1 - 4)
            cuenta = Chr(nreg Mod 256) & Chr(nreg \ 256)
            Mid(dimens, 5, 2) = cuenta
            FilePut(5, dimens, 1, True)
            FileClose()
        End If
        FileClose()
        ' Deleting the scratch copy lets the next run recreate it from record 1.
        Kill(La400.Text & "NOMAS" & pass1 & ".TXT")
        GoTo 624
11:         lp = LOF(2) / 600
        ' The master must be sorted by its first 4 characters. lp starts at the last record and
        ' moves by ke, which is halved after each probe and rounded to a whole record. For 100
        ' records the probes are 100, then 50, then 75 or 25, and so on.
        ke = lp
119:        If lp < 1 Then lp = 1
        ' lp is held at 1 or more. A probe past the end, or a step that has shrunk below 0.01,
        ' counts as not found. That step test runs after the read, so the last probed record is
        ' read but never compared.
        If lp > LOF(2) / 600 Then swv = 1 : GoTo 19
        FileGet(2, dim5, lp, True)
        If ke < 0.01 Then swv = 1 : GoTo 19
        ke = ke / 2
        clavem = Mid(dim5, 1, 4)
        claven = Mid(dim5, 1, 4)
        If clavem > buscar Then lp = Int(lp - ke + 0.5) : GoTo 119
        If clavem < buscar Then lp = Int(lp + ke + 0.5) : GoTo 119
        ' On a match, the name joins two slices and any $ in it becomes a space. lp is left on
        ' this record for the write-back at label 21.
        nombre = Mid(dim5, 6, 22) & Mid(dim5, 127, 15)
        nss = Mid(dim5, 38, 11)
        curp = Mid(dim5, 93, 18)
        rfc = Mid(dim5, 28, 10) & Mid(dim5, 124, 3)
        fingreso = Mid(dim5, 73, 6)
        For lh = 1 To Len(nombre)
            If Mid(nombre, lh, 1) = "$" Then Mid(nombre, lh, 1) = " "
        Next lh
        lhmnm = lp
        in22 = nombre
        GoTo 19
et:         FileClose()
624:        ProgressBar1.Visible = False
        ' 18 replaces the 0 written to RECORD1.TXT at the start of the handler.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 18)
        FileClose(1)
        ' Removes the run marker so a waiting run can proceed. Finally checks again in case an
        ' exception skipped this step.
        If Dir(La400.Text & "duro434" & pass1 & ".txt") <> "" Then Kill(La400.Text & "duro434" & pass1 & ".txt")
        ' tipo 0 ends by reporting where REIMS4 was saved and opening the duro63 form modally.
        If tipo = 0 Then
            MsgBox("!! EL ARCHIVO REIMS4" & pass1 & ".TXT SE GUARDO EN " & La400.Text & "!!")
            duro63.ShowDialog()
            duro63.Close()
        End If
        Finally
            ' Closes every file number, including ones an exception left open, before the marker
            ' check.
            FileClose()
            If Dir(La400.Text & "duro434" & pass1 & ".txt") <> "" Then Kill(La400.Text & "duro434" & pass1 & ".txt")
        End Try
    End Sub
End Class
