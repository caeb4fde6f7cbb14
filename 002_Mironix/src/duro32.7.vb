' Prints, or lists in List1, an accumulated payroll report for one company over a date range: each
' employee's earnings and deductions, a subtotal per employee with percentage rows, and grand
' totals. While HULE is 0, a filter pass copies the period payroll records that match the dates
' and the group, department or key filter into the scratch file NOMAS. Each page event then walks
' NOMAS from record RC, drawing rows until the line count passes ren4. Control moves through
' numbered labels, and y24, y25, y20 and z5 hold the label to return to after a shared block, so
' each must be set before its jump. RC, s, ANT, HH, EMP and the T, TD, G and GD sums are not
' locals, so they carry from one page event to the next. A lock-file probe and the duro324 marker
' keep two runs for the same company apart, and each path out after the marker is made deletes it.
Partial Public Class duro32
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per page with e1, which supplies the Graphics to draw on and the margins; setting
    ''' e1.HasMorePages asks for another call. Every local restarts on each call, so anything that
    ''' must survive a page break is kept in the non-local counters and sums.
    ''' </summary>
    Private Sub imprimir1(sender As Object, e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim MCIA, fec, letras, blanco1, z72, z71, z70, z69, z68, z67, z66, z79, z78, z77, z76, z75, z73 As String
        Dim e49, z179, z82, z83, z84, z180, z182, y84, z100, z191, z87, z98, z97, z96, z93, z92, z91 As String
        Dim re1, re2, re3, z86, z85, z80, z89, z99, z95, z14, z14A, z15, GG, GG2, z45, z81 As String
        Dim fecha, fecha2, fecha3, dias, campo2, z48, z94, z46, z47, z49, z60, z62, z63, z64, z61 As String
        Dim z20, z21, z22, z23, z24, z25, z53, z54, z55, z65, z50, z51, z16, z18, z56, z19 As String
        Dim z26, z27, z28, z30, y7, y10, y6, z29, z1, z52, Y5, z31, z32, z33, z17, z34, z35, z36 As String
        Dim z59, z37, z38, z39, z57, z58, zneg, z11, z13, z10, z12, z74, J00 As String
        Dim sz43, sz42, sz41, sz40, sz39, sz38, sz37, sz36, sz35, sz34, sz33, sz32, sz31, sz30 As String
        Dim sz29, sz28, sz27, sz26, sz25, sz24, sz23, sz22, sz21, sz20, sz19, sz18, sz17, sz16 As String
        Dim sz15, sz14, sz13, sz12, sz11, sz10, sz9, sz8 As String
        Dim z4, z3, z2, z42, z40, z41, v3, v2, v1 As String
        Dim gz7, gz6, gz5, gz4, gz3, gz2, gz1, gz0 As String
        Dim gy9, gy8, gy7, gy6, gy5, gy4, gy3, gy2, gy1, gy0 As String
        Dim gy87, gy86, gy85, gy84, gy83, gy82, gy81, gy80, gy79, gy78, gy77, gy76, gy75, gy74, gy73, gy72, gy71 As String
        Dim fechamala, GRU, cvy, cara1, cara2, cara3, cara4, cara5, cara6, cara7 As Double
        Dim ren8, ren7, ren6, ren5, ren4, ren3, ren2, ren1, negras, nblanco, side, HE, FA As Double
        ' FA1 is read into an Object, so its later comparisons with 0 and 3 act on whatever value
        ' Input returns for it.
        Dim FA1 As Object
        Dim tams As Single
        Dim y56, z189, z190, ce1, TC, y23, y24, y27, y53, y41, y26, y45, y55, y52, y57, ContAdd As Double
        Dim z88, y54, y29, y58, y51, y22, y21, y15, y25, y20, z44, y44, y43 As Double
        Dim J0T, J1T, GG1, GG4, TB, BB, z90, z5, I1, I7, I8, I3, K0TT, K1TT, K2TT, K3TT, K4TT, C2 As Double
        Dim y3, y8, y50, m1, m2, m3, M4, m5 As Double

        ' MCIA is the company code; its text is built into every company file name below,
        ' including NOMAS, MSTNOM and the duro324 marker.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        ' On Error stays in force for the rest of the procedure. Any later run-time error, not
        ' only a clash over the lock files, ends at 11111 with the same message; once the duro324
        ' marker is made, it passes through 11113, which removes it.
        On Error GoTo 11111

        ' FilePut with a fixed length writes exactly these five characters, matching the five-byte
        ' record length given to FileOpen.
        Dim yj0 As String = Space(5)
        yj0 = "Error"
        Dim vuelta As Double = 1
Bucleotro:
        ' Each round writes errorred and errorred1, deletes the first and renames the second into
        ' its place. If another process holds either file, FileOpen, Kill or Rename raises an
        ' error and control lands at 11111, so the loop works as a check that no other run is
        ' using these files.
        FileOpen(1, La400.Text & "errorred" & MCIA & ".txt", OpenMode.Random, , , 5)
        FilePut(1, yj0, 1, True)
        FileClose(1)
        FileOpen(1, La400.Text & "errorred1" & MCIA & ".txt", OpenMode.Random, , , 5)
        FilePut(1, yj0, 1, True)
        FileClose(1)
        Kill(La400.Text & "errorred" & MCIA & ".txt")
        Rename(La400.Text & "errorred1" & MCIA & ".txt", La400.Text & "errorred" & MCIA & ".txt")
        ' Five rounds in all: vuelta starts at 1, and the test after each increment sends rounds 2
        ' to 5 back to Bucleotro.
        vuelta = vuelta + 1
        If vuelta <= 5 Then
            GoTo Bucleotro
        End If
        FileClose()
        GoTo 1

11113:
        FileClose()
        If Dir(La400.Text & "duro324" & MCIA & ".txt") <> "" Then Kill(La400.Text & "duro324" & MCIA & ".txt")
11111:
        ' After the message the procedure ends without setting HasMorePages, so the job prints
        ' nothing more.
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112

1:
        ' Waits for as long as this company's duro324 marker exists. It is created just below and
        ' deleted at 16000, or at 11113 on an error, so it spans the work of one page.
        If Dir(La400.Text & "duro324" & MCIA & ".txt") <> "" Then
            GoTo 1
        End If
        ' The marker holds only the number 1; only its presence matters to the wait above and to
        ' the Dir tests at the exits.
        FileOpen(1, La400.Text & "duro324" & MCIA & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        fec = Combo1.Text
        FECHAS(fec, fechamala)
        ' A nonzero fechamala from FECHAS rejects the date. Both date checks select the whole
        ' combo text for retyping and delete the marker themselves, because Exit Sub does not pass
        ' through 16000.
        If fechamala = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro324" & MCIA & ".txt")
            Exit Sub
        End If
12:
        fec = Combo2.Text
        FECHAS(fec, fechamala)
        If fechamala = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro324" & MCIA & ".txt")
            Exit Sub
        End If
20:
        ' Screen output is cleared at the start of each page event; List1 and the caption labels
        ' are filled again below.
        List1.Items.Clear()
        Label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' Each buffer is pre-sized to the record length its file is opened with: 600 for payroll
        ' and employee records, 150 for departments, 72 and 84 for the caption records, and 325
        ' for the company record.
        Dim js As String = Space(600)
        Dim mc2 As String = Space(600)
        Dim mc4 As String = Space(150)
        Dim mc3 As String = Space(600)
        Dim yf0 As String = Space(72)
        Dim yf As String = Space(84)
        Dim kj As String = Space(325)
30:
31:
        ' A nonzero GRU turns group selection on. cvy picks the output: 1 sends every row to
        ' List1, any other value draws on the page, and 2 also leaves the caption labels
        ' untouched.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GRU)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, cvy)
        FileClose(1)

        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, letras)
        FileClose(1)
        ' Input reads values in file order. FONTS.TXT must hold the size and then the seven cara
        ' values, and LINEAS.TXT its eleven values, in the order read here.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, tams)
        Input(1, cara1)
        Input(1, cara2)
        Input(1, cara3)
        Input(1, cara4)
        Input(1, cara5)
        Input(1, cara6)
        Input(1, cara7)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, ren8)
        Input(1, ren7)
        Input(1, ren6)
        Input(1, ren5)
        Input(1, ren4)
        Input(1, ren3)
        Input(1, ren2)
        Input(1, ren1)
        Input(1, negras)
        Input(1, nblanco)
        ' blanco1 is a left indent of nblanco spaces put in front of every printed row; an nblanco
        ' of 0 gives no indent.
        blanco1 = Space(nblanco)
        Input(1, side)
        FileClose(1)
        Dim x As Single = e1.MarginBounds.Left
        Dim rz As Single
        ' ccj, 100 units left of the left margin, is the x position of every row drawn.
        Dim ccj As Single = e1.MarginBounds.Left - 100
        Dim continua As System.Drawing.Font
        ' A side of 0 gives the regular style; any other value gives bold.
        If side = 0 Then
            continua = New System.Drawing.Font(letras, tams, FontStyle.Regular)
        Else
            continua = New System.Drawing.Font(letras, tams, FontStyle.Bold)
        End If
        ' y17 is the running vertical position. It starts one line height below the top edge, not
        ' the top margin, and each row adds rz before it is drawn, so rows sit one font height
        ' apart.
        Dim y17 As Single = continua.GetHeight(e1.Graphics)
        rz = continua.GetHeight(e1.Graphics)
34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HE)
        FileClose(1)
        ' FA and FA1 choose the heading words of two columns: 0 or 3 gives PENSION, any other
        ' value F.AHORRO.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, FA)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, FA1)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
70:
        ' The first DEDUCA record holds seven nine-character captions at a stride of twelve (1,
        ' 13, 25 up to 73), used in the column headings.
        FileOpen(1, La400.Text & "DEDUCA" & MCIA & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, yf, 1, 1)
        FileClose()
        z72 = Mid(yf, 1, 9)
        z71 = Mid(yf, 13, 9)
        z70 = Mid(yf, 25, 9)
        z69 = Mid(yf, 37, 9)
        z68 = Mid(yf, 49, 9)
        z67 = Mid(yf, 61, 9)
        z66 = Mid(yf, 73, 9)
        FileClose(1)
92:
        ' The PERCEA record gives six more captions the same way, at 1, 13 and so on up to 61.
        FileOpen(1, La400.Text & "PERCEA" & MCIA & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, yf0, 1, 1)
        FileClose()
        z79 = Mid(yf0, 1, 9)
        z78 = Mid(yf0, 13, 9)
        z77 = Mid(yf0, 25, 9)
        z76 = Mid(yf0, 37, 9)
        z75 = Mid(yf0, 49, 9)
        z73 = Mid(yf0, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        y56 = 1
        ' tablita collects the department codes of the chosen group in slots 1 to y56 - 1. y56 is
        ' the next free slot, so a y56 of 1 means no codes yet.
        Dim tablita(100) As String
        ' e49 decides whether the amount at characters 84 to 94 of each record counts; any value
        ' other than S zeroes it in both the rows and the sums.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, e49)
        FileClose(1)
150:
        FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, kj, 1, 1)
        ' Only the first 255 of the 325 characters are kept, and the first 40 of them are printed
        ' at the top of each page.
        z179 = Strings.Left(kj, 255)
        FileClose(1)
155:
        z82 = Mid(z179, 58, 15)
        z83 = Mid(z179, 86, 15)
        z84 = Mid(z179, 114, 15)
        z179 = Mid(z179, 1, 40)
        FileClose(1)
        z180 = "0000000000"
130:
        ' The last two characters of the FEDIA value select both the rates file ISSxx here and the
        ' payroll file NOMxx further down.
        FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
        Input(1, z182)
        FileClose(1)
        FileOpen(1, La400.Text & "ISS" & Strings.Right(z182, 2) & ".TXT", OpenMode.Input)
        Input(1, z189)
        Input(1, z190)
        FileClose(1)
        ' Both rates go through NUMEROS and are read back from y84. z100 (width 4) is the
        ' percentage shown in the subtotal rows, and TC is z191 divided by 100, so a z191 of 15
        ' gives 0.15.
        ce1 = Val(z189)
        NUMEROS(y84, ce1, 4)
        z100 = y84
        ce1 = Val(z190)
        NUMEROS(y84, ce1, 5)
        z191 = y84
        TC = Val(z191) / 100
140:
        ' File 2 is the employee master and file 4 the department list, both read by record
        ' number. File 3 will be the payroll file and file 1 the NOMAS scratch file, and all stay
        ' open until a FileClose with no arguments.
        FileOpen(2, La400.Text & "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)


        ' A key typed without a department gets department 00. For example, key 12 makes z97 equal
        ' 0012, which the filter treats as any department.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"

        ' The leading space turns an empty Combo3 into a space. Only A (detail rows count toward
        ' the page limit) and T (no detail rows) change behaviour below.
        z87 = Strings.Right(" " & Combo3.Text, 1)
270:
        If GRU = 0 Then
        Else
            z98 = Text2.Text
290:
            If z98 = "" Then GoTo 300
            ' The group is padded to two digits, so 5 becomes 05, to match characters 6 and 7 of
            ' department records.
            z98 = Strings.Right("00" & z98, 2)
            ' y23 restarts the department scan at record 1, and a y24 of 1 returns from it to 312.
            y23 = 1
            y24 = 1
            GoTo 2040
        End If
300:
        z97 = Text3.Text & Text4.Text
312:
        ' An empty z97 means no department or key filter; otherwise the first two characters of
        ' z97 are the department.
        If z97 = "" Then GoTo 320
313:
        y27 = 0
        y53 = 0
        y41 = 1
        y26 = 1
314:
        z96 = Strings.Left(z97, 2)
        z96 = Strings.Right("00" & z96, 2)
315:
        ' Department 00 skips the lookup, because the filter then matches on the key part alone.
        If z96 = "00" Then GoTo 320
316:
        ' A y24 of 2 returns from the scan to 317, where a y45 of 1 means no department record
        ' matched.
        y23 = 1
        y24 = 2
        GoTo 2040
317:
        ' The run stops through 15000, which closes the files and removes the marker, so nothing
        ' is printed.
        If y45 = 1 Then
            y45 = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        z93 = Combo1.Text
        z92 = Combo2.Text
1390:
1400:
        ' The payroll file name is NOM, the FEDIA suffix and the company code.
        z91 = "NOM" & Strings.Right(z182, 2) & MCIA & ".TXT"
1460:
        FileOpen(3, La400.Text & z91, OpenMode.Random, , , 600)
        y55 = 1
        ' An empty payroll file ends the run at 16000 with nothing printed and no further pages.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(3) / 600
            ProgressBar1.Visible = True
        End If
1470:
        ' NOMAS receives the records that pass the filter, written from slot ContAdd = 1 upward;
        ' the printing section reads it back by RC.
        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)
        y52 = 1
        y57 = 0
        y26 = 1
        y41 = 1
        ContAdd = 1
1480:
        re1 = "######.##"
        re2 = "#####.##"
        ' The filter pass runs only while HULE is 0, and setting HULE to 1 makes later page events
        ' jump straight to 9000 and print from the NOMAS file already written.
        If HULE = 0 Then
            HULE = 1.0#
        Else
            GoTo 9000
        End If
1490:
        ' Swapping the first and last character pairs turns a six-digit dd mm yy text into yy mm
        ' dd, so text comparison with the record dates follows date order.
        z93 = Strings.Right(z93, 2) & Mid(z93, 3, 2) & Strings.Left(z93, 2)
        z92 = Strings.Right(z92, 2) & Mid(z92, 3, 2) & Strings.Left(z92, 2)
1500:
        ' y55 walks file 3 from record 1 to its last record, testing one record per pass.
        If y55 > LOF(3) / 600 Then GoTo 9000 Else GoTo 1510
1510:
        FileGet(3, mc3, y55, 1)
1540:
        ' z86 joins the department code at 191-192 with the key at 1-4, so one text comparison can
        ' test both department and key.
        z86 = Mid(mc3, 191, 2) & Mid(mc3, 1, 4)
1550:
        ' The record date at 12-17 gets the same pair swap so it compares directly with z93 and
        ' z92.
        z85 = Mid(mc3, 12, 6)
1570:
        z85 = Strings.Right(z85, 2) & Mid(z85, 3, 2) & Mid(z85, 1, 2)
1580:
        DIAMES(z80, z85, y54)
        z88 = Val(Strings.Left(z85, 2))
1590:
        If y29 < 0 Then
            z89 = Mid(z85, 3, 2)
            z89 = Val(z89)
            z89 = z89 + 1
            z89 = Str(CDbl(z89))
            z89 = Strings.Right("00" & Strings.Right(z89, Len(z89) - 1), 2)
            Mid(z85, 3, 2) = z89
        End If
1600:
        ' There are four cases. A group (z98 set) checks the department against tablita. Otherwise
        ' an empty z97 means date only, department 00 compares the key part of z97 with the record
        ' key, and any other department needs z86 to begin with all of z97.
        If z98 = "" Then GoTo 1610 Else GoTo 1640
1610:
        If z97 = "" Then GoTo 1630 Else GoTo 1611
1611:
        If z96 = "00" Then GoTo 1612 Else GoTo 1620
1612:
        ' Example: a z97 of 0012 compares Mid(z86, 3, 2), the first two key characters, with 12.
        If z85 >= z93 And z85 <= z92 And Mid(z86, 3, Len(z97) - 2) = _
            Strings.Right(z97, Len(z97) - 2) Then GoTo 1680 Else GoTo 1700
1620:
        ' Example: a z97 of 0312 keeps department 03 records whose key starts with 12, and a z97
        ' of 03 alone keeps all of department 03.
        If z85 >= z93 And z85 <= z92 And Mid(z86, 1, Len(z97)) = z97 Then GoTo 1680 Else GoTo 1700
1630:
        If z85 >= z93 And z85 <= z92 Then GoTo 1680 Else GoTo 1700
1640:
        ' The record must be in the date range and belong to any department code stored in
        ' tablita. When the group found no departments the loop runs zero times, so nothing
        ' matches.
        For y58 = 1 To y56 - 1
1650:
            If z85 >= z93 And z85 <= z92 And Mid(z86, 1, 2) = _
                tablita(y58) Then GoTo 1680
1660:
        Next y58
1670:
        GoTo 1700
1680:
        js = mc3
        y51 = y51 + 1
        ' A record with 9 at character 500 passes the filter but is not copied, so the report
        ' leaves it out.
        If Mid(mc3, 500, 1) = "9" Then
        Else
1690:
            FilePut(1, js, CInt(ContAdd), True)
            ContAdd = ContAdd + 1
        End If
1700:
        ProgressBar1.Value = y55
        y55 = y55 + 1
        GoTo 1500
2040:
        ' This department scan over file 4 is shared: it is entered with y23 = 1 and with y24 set
        ' to the return point. Reaching the end sets y45 = 1, and a group scan ends that way every
        ' time because it collects every match.
        If y23 > LOF(4) / 150 Then y45 = 1 : GoTo 2111
2050:
        FileGet(4, mc4, y23, 1)
2060:
        ' z96 is still unset during a group scan, and an unset String equals "" in VB, so the scan
        ' is routed to 2090. A department lookup, with z96 set, goes to 2070.
        If z96 = "" Then GoTo 2090
2070:
        If Mid(mc4, 4, 2) = z96 Then GoTo 2080 Else GoTo 2110
2080:
        z95 = Mid(mc4, 12, 40)
        GoTo 2100
2090:
        ' Each department whose characters 6-7 equal the group adds its code to tablita; z95 and
        ' z99 end up holding the values of the last match.
        If Mid(mc4, 6, 2) = z98 Then
            z99 = Mid(mc4, 132, 2)
            tablita(y56) = Mid(mc4, 4, 2)
            z95 = Mid(mc4, 82, 10) & Mid(mc4, 134, 17)
            y56 = y56 + 1
            GoTo 2110
        Else
            GoTo 2110
        End If
2100:
        ' z95, set just before, names the department in the headings, and y45 = 0 tells 317 that
        ' the department exists.
        z99 = Mid(mc4, 132, 2)
        y45 = 0
        GoTo 2111
2110:
        y23 = y23 + 1
        GoTo 2040
2111:
        ' y24 holds the return label: 1 after a group scan, 2 after a single department lookup.
        If y24 = 1 Then GoTo 312
        If y24 = 2 Then GoTo 317
9000:
        ' RC is the NOMAS record to read. It advances here on every page event, and 55 steps it
        ' back when a page breaks before the current record is finished, so the next page reads
        ' that record again.
        RC = RC + 1
        If cvy = 1 Then
        Else
5:
        End If
9020:
        y22 = 1
        z14 = Space(2)
        z14A = Space(1)
        z15 = Space(3)
        re3 = "##.##"
        y21 = 1
        ' HH counts page events and is printed as the page number; y41 restarts at 1 as this
        ' page's line count.
        HH = HH + 1
        y41 = 1
9380:
        ' Unless cvy is 2, the captions above List1 are rebuilt from the same texts the printed
        ' heading uses.
        If cvy = 2 Then
        Else
            Label7.Text = "PERCEPCIONES " & z95 & " DEL " & Strings.Right(z93, 2) & "/" & Mid(z93, 3, 2) & "/" & Strings.Left(z93, 2) & " A " & Strings.Right(z92, 2) & "/" & Mid(z92, 3, 2) & "/" & Strings.Left(z92, 2)
9410:
            Label8.Text = "DIAS   FECHA  SUELDO    " & z77 & " AGUINAL.  EXTRAS    VACACION. P.VACAC.  P.DOMINGO"
9420:
            Label9.Text = "              " & z79 & " " & z78 & " " & z76 & " PTU       INDEMNIZ. " & z73 & " " & z75
            Label10.Text = "              SUB.EMPL  IMSS      ISR       INFONAVIT FONACOT1  " & z72 & " " & z68
            If FA = 0 Or FA = 3 Then
                GG = "PENSION  "
            Else
                GG = "F.AHORRO "
            End If
            If FA1 = 0 Or FA1 = 3 Then
                GG2 = "PENSION  "
            Else
                GG2 = "F.AHORRO "
            End If
            Label11.Text = "              " & z71 & " " & z70 & " " & z69 & " " & z66 & " R.C.V.    " & GG & " " & z67
            Label12.Text = "              " & GG2
        End If
9421:
        ' A filter pass that copied nothing leaves NOMAS empty, and the run ends at 16000.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
        End If
        GoTo 9450
9030:
        ' The page heading is ren1 blank lines, the company text, a title with the date range and
        ' page number HH, and five heading rows between dashed rules. It is drawn only when
        ' printing, and y25 picks where control goes back to.
        If cvy = 1 Then
        Else
            For y15 = 1 To ren1
                y17 = y17 + rz
                e1.Graphics.DrawString(blanco1 & " ", continua, Brushes.Black, ccj, y17)
            Next y15
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & Strings.Left(z179, 45), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "ACUMULADO DE PERCEPCIONES DE " & z95 & " DEL " & Strings.Right(z93, 2) & "/" & Mid(z93, 3, 2) & "/" & Strings.Left(z93, 2) & " A " & Strings.Right(z92, 2) & "/" & Mid(z92, 3, 2) & "/" & Strings.Left(z92, 2) & Space(17) & "HOJA NO.= " & Str(HH), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & New String("-", 133), continua, Brushes.Black, ccj, y17)

            ' GG2 and GG are set again here because the caption block that also sets them is
            ' skipped when cvy is 2.
            If FA1 = 0 Or FA1 = 3 Then
                GG2 = "PENSION  "
            Else
                GG2 = "F.AHORRO "
            End If
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "         N O M B R E                       R. F. C.              REG.IMSS    ", continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "DIAS   FECHA  SUELDO    " & z77 & " AGUINAL.  EXTRAS    VACACION. P.VACAC.  P.DOMINGO " & GG2, continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "              " & z79 & " " & z78 & " " & z76 & " PTU       INDEMNIZ. " & z73 & " " & z75, continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "              SUB.EMPL  IMSS      ISR       INFONAVIT FONACOT1  " & z72 & " " & z68, continua, Brushes.Black, ccj, y17)
            If FA = 0 Or FA = 3 Then
                GG = "PENSION  "
            Else
                GG = "F.AHORRO "
            End If
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "              " & z71 & " " & z70 & " " & z69 & " " & z66 & " R.C.V.    " & GG & " " & z67 & " PERCEPC.  DEDUCCIO.   N E T O  ", continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & New String("-", 133), continua, Brushes.Black, ccj, y17)
        End If
9031:
        If y25 = 1 Then
            GoTo 9505
        ElseIf y25 = 2 Then
            GoTo 10372
        ElseIf y25 = 3 Then
            GoTo 94511
        End If
9450:
        ' Past the last NOMAS record the report closes: the last employee's subtotal, then the
        ' grand totals.
        If RC > LOF(1) / 600 Then
        Else
            GoTo 9460
        End If
9451:
        ' A y41 of 1 means nothing has been drawn on this page yet, so a heading is drawn before
        ' the closing totals.
        If y41 = 1 Then
            y25 = 3
            GoTo 9030
        End If
94511:
        ' A y20 of 1 tells 9780 to go on to the grand totals after the subtotal.
        y20 = 1
        GoTo 9700
9452:
        GoTo 9970
9453:
        GoTo 15000
9460:
        ' Reads NOMAS record RC into the 600-character js.
        FileGet(1, js, RC, True)
        ' y27 is local, so it is 0 at the start of every page event. The heading is therefore
        ' drawn once per page, just before the first record read on it.
        If y27 = 0 Then
            y27 = 1
            y25 = 1
            GoTo 9030
        End If
9505:
        ' An s of 0 means no record has been handled since the start or since the last page-break
        ' reset, so the key is not compared with ANT.
        If s = 0 Then GoTo 9525
9500:
        ' A key (characters 1-4) that differs from ANT starts a new employee. y53 = 1 and y20 = 2
        ' make 9700 print the previous employee's subtotal, then return to 9525 for this record,
        ' which later gets its own name line.
        If Mid(js, 1, 4) = ANT Then GoTo 9525
        y53 = 1
        y20 = 2
        GoTo 9700
9525:
        ' z44 is the raw day count and z45 the department; 19000 looks up that department's
        ' divisor before the days are scaled.
        z44 = Val(Mid(js, 18, 8))
        z45 = Mid(js, 191, 2)
        GoTo 19000
9526:
        z81 = Mid(js, 1, 4)
540:
        fecha = Mid(js, 6, 6)
        fecha2 = Mid(js, 12, 6)
580:
        z48 = Mid(js, 197, 8)
        z80 = Mid(js, 205, 8)
590:
        ' dias is replaced with y44, the scaled day count from 19001, formatted by NUMEROS1 at
        ' width 8.
        dias = Mid(js, 18, 8)
        z94 = Mid(js, 26, 8)
        fecha3 = Mid(js, 481, 8)
        ce1 = y44
        NUMEROS1(y84, ce1, 8)
        dias = y84
595:
        z46 = Mid(js, 36, 11)
        z47 = Mid(js, 48, 11)
        z49 = Mid(js, 60, 11)
        campo2 = Mid(js, 489, 2)
600:
        z60 = Mid(js, 72, 11)
        z62 = Mid(js, 156, 11)
605:
        z63 = Mid(js, 108, 11)
        z64 = Mid(js, 84, 11)
        z61 = Mid(js, 96, 11)
        ' Eight-character amounts get the three spaces of z15 in front so they line up with the
        ' eleven-character fields.
        z20 = z15 & Mid(js, 501, 8)
        z21 = z15 & Mid(js, 509, 8)
        z22 = z15 & Mid(js, 517, 8)
        z23 = z15 & Mid(js, 525, 8)
        z24 = z15 & Mid(js, 533, 8)
        z25 = z15 & Mid(js, 541, 8)
610:
        z53 = Mid(js, 222, 11)
        z54 = Mid(js, 234, 11)
        z55 = Mid(js, 246, 11)
        z65 = Mid(js, 438, 11)
615:
        z50 = Mid(js, 258, 11)
        z51 = Mid(js, 270, 11)
        z16 = z15 & Mid(js, 281, 8)
        z18 = z15 & "     .00"
        z56 = Mid(js, 180, 11)
620:
        z19 = z15 & Mid(js, 289, 8)
        z26 = z15 & Mid(js, 345, 8)
        z27 = z15 & Mid(js, 353, 8)
        z28 = z15 & Mid(js, 361, 8)
        z30 = z15 & Mid(js, 449, 8)
625:
        y7 = Mid(js, 84, 11)
        y10 = Mid(js, 270, 11)
        If e49 <> "S" Then
            z64 = "       0.00"
            y7 = "       0.00"
            y6 = Mid(js, 84, 11)
        End If
        z29 = z15 & Mid(js, 417, 8)
        z1 = z15 & Mid(js, 337, 8)
630:
        z52 = Mid(js, 120, 11)
        Y5 = Mid(js, 144, 11)
        z31 = z15 & Mid(js, 409, 8)
631:
        z32 = z15 & Mid(js, 457, 8)
        z33 = z15 & Mid(js, 465, 8)
        z17 = Mid(js, 191, 2)
        z34 = Mid(js, 491, 8)
        z35 = Mid(js, 297, 8)
        z36 = Mid(js, 305, 8)
        ' z59 is the sum of the three eleven-character amounts at 374, 386 and 398, reformatted at
        ' width 11.
        ce1 = Val(Mid(js, 374, 11)) + Val(Mid(js, 386, 11)) + Val(Mid(js, 398, 11))
        NUMEROS(y84, ce1, 11)
        z59 = y84
        z37 = Mid(js, 313, 8)
        z38 = Mid(js, 321, 8)
        z39 = Mid(js, 329, 8)
640:
        z57 = Mid(js, 131, 12)
        z58 = Mid(js, 168, 11)
        ' The twelve-character field at 131 can carry a minus sign. A negative value moves to zneg
        ' without its sign and counts as income; a positive value stays a deduction. A field of -
        ' followed by 123.45 gives a zneg of 123.45 and a z57 of .00.
        If Strings.Left(z57, 1) = "-" Then
            zneg = Strings.Right(z57, 11)
            z57 = "        .00"
        Else
            z57 = Strings.Right(z57, 11)
            zneg = "        .00"
        End If
645:
        ' z11 is the record's total income. z13 is the same sum without zneg and feeds TIN, the
        ' base for the percentage rows.
        ce1 = Val(z52) + Val(z56) + Val(z53) + Val(z54) + Val(z46) + Val(z55) + Val(z65) + Val(z50) + Val(z49) + Val(z47) + Val(z61) + Val(z60) + _
            Val(z20) + Val(z21) + Val(z22) + Val(z64) + Val(z59) + Val(zneg) + Val(y10)
        NUMEROS(y84, ce1, 11)
        z11 = y84
        ce1 = Val(z52) + Val(z56) + Val(z53) + Val(z54) + Val(z46) + Val(z55) + Val(z65) + Val(z50) + Val(z49) + Val(z47) + Val(z61) + Val(z60) + _
            Val(z20) + Val(z21) + Val(z22) + Val(z64) + Val(z59) + Val(y10)
        NUMEROS(y84, ce1, 11)
        z13 = y84
        ' z10 totals the deductions, and z12 = z11 - z10 is the net: income 1000 and deductions
        ' 250 give 750.
        ce1 = Val(Y5) + Val(z57) + Val(z58) + Val(z63) + Val(z62) + Val(z31) + Val(z16) + Val(z19) + Val(z27) + Val(z26) + Val(z28) + Val(z29) + Val(z1) + _
            Val(z30) + Val(z23) + Val(z24) + Val(z25)
        NUMEROS(y84, ce1, 11)
        z10 = y84
        ce1 = Val(z11) - Val(z10)
        NUMEROS(y84, ce1, 11)
        z12 = y84
        z74 = Mid(js, 213, 8)
        If Val(z74) = 0 Then
        Else
9582:
            ' When the record has no days but has the amount z47 and a rate z74, days are derived
            ' as z47 / z74, so 700 and 100 give 7.
            If Val(dias) = 0 And Val(z47) > 0 Then
                y43 = Val(z47) / Val(z74)
            Else
                y43 = 0
            End If
        End If
9590:
        ' D0T sums the employee's days, derived ones included, and dias is rewritten so the row
        ' shows the same figure.
        D0T = D0T + Val(dias) + y43
        ce1 = Val(dias) + y43
        NUMEROS1(y84, ce1, 8)
        dias = y84
9610:
        ' The first record of an employee, and the first record after a page-break reset, goes
        ' through 9840 to print the name line before its detail.
        If s = 0 Or y53 = 1 Then GoTo 9840
9615:
        If z87 = "T" Then
        Else
9620:
            If cvy = 1 Then
            Else
                y17 = y17 + rz
                ' Each amount shows as its right ten characters, so an eleven-character field
                ' shows its full value only when its first character is blank.
                e1.Graphics.DrawString(blanco1 & Strings.Right(dias, 7) & fecha & Strings.Right(z52, 10) & Strings.Right(z46, 10) & Strings.Right(z49, 10) & Strings.Right(z56, 10) & Strings.Right(z47, 10) & Strings.Right(z61, 10) & Strings.Right(z60, 10) & Strings.Right(z1, 10), continua, Brushes.Black, ccj, y17)
9635:
                y17 = y17 + rz
                e1.Graphics.DrawString(blanco1 & z17 & " " & campo2 & "  " & fecha2 & Strings.Right(z53, 10) & Strings.Right(z54, 10) & Strings.Right(z55, 10) & Strings.Right(z50, 10) & Strings.Right(z59, 10) & Strings.Right(z65, 10) & Strings.Right(z64, 10), continua, Brushes.Black, ccj, y17)
                y17 = y17 + rz
                e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(zneg, 10) & Strings.Right(Y5, 10) & Strings.Right(z57, 10) & Strings.Right(z58, 10) & Strings.Right(z63, 10) & Strings.Right(z62, 10) & Strings.Right(z31, 10), continua, Brushes.Black, ccj, y17)
                y17 = y17 + rz
                e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(z16, 10) & Strings.Right(z19, 10) & Strings.Right(z27, 10) & Strings.Right(z26, 10) & Strings.Right(z28, 10) & Strings.Right(z29, 10) & Strings.Right(z30, 10) & Strings.Right(z11, 10) & Strings.Right(z10, 10) & Strings.Right(z12, 10), continua, Brushes.Black, ccj, y17)
                y17 = y17 + rz
                e1.Graphics.DrawString(blanco1 & "", continua, Brushes.Black, ccj, y17)
9637:
                GoTo 9640
            End If
9636:
            ' The on-screen layout uses five rows and moves the z1 amount from the end of the
            ' first row to the last row, beside the three totals.
            List1.Items.Add(Strings.Right(dias, 7) & fecha & Strings.Right(z52, 10) & Strings.Right(z46, 10) & Strings.Right(z49, 10) & Strings.Right(z56, 10) & Strings.Right(z47, 10) & Strings.Right(z61, 10) & Strings.Right(z60, 10))
            List1.Items.Add(z17 & " " & campo2 & "  " & fecha2 & Strings.Right(z53, 10) & Strings.Right(z54, 10) & Strings.Right(z55, 10) & Strings.Right(z50, 10) & Strings.Right(z59, 10) & Strings.Right(z65, 10) & Strings.Right(z64, 10))
            List1.Items.Add(Space(13) & Strings.Right(zneg, 10) & Strings.Right(Y5, 10) & Strings.Right(z57, 10) & Strings.Right(z58, 10) & Strings.Right(z63, 10) & Strings.Right(z62, 10) & Strings.Right(z31, 10))
            List1.Items.Add(Space(13) & Strings.Right(z16, 10) & Strings.Right(z19, 10) & Strings.Right(z27, 10) & Strings.Right(z26, 10) & Strings.Right(z28, 10) & Strings.Right(z29, 10) & Strings.Right(z30, 10))
            List1.Items.Add(Space(13) & Strings.Right(z1, 10) & Space(30) & Strings.Right(z11, 10) & Strings.Right(z10, 10) & Strings.Right(z12, 10))
        End If
9640:
        ' T sums are per employee and are cleared after each subtotal; G sums run for the whole
        ' report.
        T0 = T0 + Val(z52)
        T1 = T1 + Val(z56)
        T2 = T2 + Val(z46)
        T3 = T3 + Val(z60)
        T4 = T4 + Val(z47)
        T5 = T5 + Val(z49)
        T6 = T6 + Val(z11)
        T7 = T7 + Val(z64)
        T8 = T8 + Val(z61)
        J0T = J0T + Val(J00)
        T10 = T10 + Val(z53)
        T11 = T11 + Val(z54)
        T12 = T12 + Val(z55)
        T13 = T13 + Val(z50)
        T14 = T14 + Val(z59)
        T15 = T15 + Val(z65)
9650:
        G0 = G0 + Val(z52)
        G1 = G1 + Val(z56)
        G2 = G2 + Val(z46)
        G3 = G3 + Val(z60)
        G4 = G4 + Val(z47)
        G5 = G5 + Val(z49)
        G6 = G6 + Val(z11)
        G7 = G7 + Val(z64)
        G8 = G8 + Val(z61)
        J1T = J1T + Val(J00)
        G10 = G10 + Val(z53)
        G11 = G11 + Val(z54)
        G12 = G12 + Val(z55)
        G13 = G13 + Val(z50)
        G14 = G14 + Val(z59)
        G15 = G15 + Val(z65)
        T20 = T20 + Val(z11)
        T21 = T21 + Val(z10)
        T22 = T22 + Val(z12)
        G20 = G20 + Val(z11)
        G21 = G21 + Val(z10)
        G22 = G22 + Val(z12)
        TD0 = TD0 + Val(zneg)
        TD1 = TD1 + Val(Y5)
        TD2 = TD2 + Val(z57)
        TD3 = TD3 + Val(z58)
        TD4 = TD4 + Val(z63)
        TD5 = TD5 + Val(z62)
        TD6 = TD6 + Val(z30)
        TD7 = TD7 + Val(z31)
        TD8 = TD8 + Val(z16)
        TD15 = TD15 + Val(z19)
        TD10 = TD10 + Val(z27)
        TD11 = TD11 + Val(z26)
        TD12 = TD12 + Val(z27)
        TD13 = TD13 + Val(z28)
        TD14 = TD14 + Val(z29)
        TB = TB + Val(z1)
        GD0 = GD0 + Val(zneg)
        GD1 = GD1 + Val(Y5)
        GD2 = GD2 + Val(z57)
        GD3 = GD3 + Val(z58)
        GD4 = GD4 + Val(z63)
        GD5 = GD5 + Val(z62)
        GD6 = GD6 + Val(z30)
        GD7 = GD7 + Val(z31)
        GD8 = GD8 + Val(z16)
        GD15 = GD15 + Val(z19)
        GD10 = GD10 + Val(z27)
        GD11 = GD11 + Val(z26)
        GD12 = GD12 + Val(z27)
        GD13 = GD13 + Val(z28)
        GD14 = GD14 + Val(z29)
        BB = BB + Val(z1)
        GG4 = GG4 + Val(y10)
        GG1 = GG1 + Val(y10)
        ' TIN and the three amounts later subtracted from it (TIN1, IDM1 and PTU1) feed the
        ' percentage rows.
        TSAR = TSAR + Val(z38)
        TSRE = TSRE + Val(z39)
        TIN = TIN + Val(z13)
        TIN1 = TIN1 + Val(z64)
        IDM1 = IDM1 + Val(z59)
        PTU1 = PTU1 + Val(z50)
9670:
        ' ANT keeps this record's key for the next comparison at 9500, and s = 1 marks that an
        ' employee is open and needs a subtotal.
        dep = Mid(js, 1, 2)
        ANT = Mid(js, 1, 4)
        s = 1
        y57 = 1
        z90 = 0
9680:
        s = 1
        ' Only in mode A do detail rows count toward the page limit, five each, so a page break
        ' can fall between records. In other modes only name lines and subtotals count.
        If z87 = "A" Then
            y41 = y41 + 5
            z5 = 1
            GoTo 10370
        End If
9690:
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo 9450
9700:
        ' The subtotal is skipped only when no record was read since the last one or the page
        ' break (s = 0); an employee whose records net to zero still gets it, and the report goes
        ' on after it.
        If s = 0 Then GoTo 9452
        ' For the employee subtotal, each sum is passed to NUMEROS in ce1 and read back from y84
        ' as an eleven-character text; the days use NUMEROS1 at width 7.
        ce1 = D0T
        NUMEROS1(y84, ce1, 7)
        sz43 = y84
        ce1 = T0
        NUMEROS(y84, ce1, 11)
        sz42 = y84
        ce1 = T2
        NUMEROS(y84, ce1, 11)
        sz41 = y84
        ce1 = T5
        NUMEROS(y84, ce1, 11)
        sz40 = y84
        ce1 = T1
        NUMEROS(y84, ce1, 11)
        sz39 = y84
        ce1 = T4
        NUMEROS(y84, ce1, 11)
        sz38 = y84
        ce1 = T6
        NUMEROS(y84, ce1, 11)
        sz37 = y84
        ce1 = T7
        NUMEROS(y84, ce1, 11)
        sz36 = y84
        ce1 = T8
        NUMEROS(y84, ce1, 11)
        sz35 = y84
        ce1 = T3
        NUMEROS(y84, ce1, 11)
        sz34 = y84
        ce1 = T10
        NUMEROS(y84, ce1, 11)
        sz33 = y84
        ce1 = T11
        NUMEROS(y84, ce1, 11)
        sz32 = y84
        ce1 = T12
        NUMEROS(y84, ce1, 11)
        sz31 = y84
        ce1 = T13
        NUMEROS(y84, ce1, 11)
        sz30 = y84
        ce1 = T14
        NUMEROS(y84, ce1, 11)
        sz29 = y84
        ce1 = T15
        NUMEROS(y84, ce1, 11)
        sz28 = y84
        ce1 = T20
        NUMEROS(y84, ce1, 11)
        sz27 = y84
        ce1 = T21
        NUMEROS(y84, ce1, 11)
        sz26 = y84
        ce1 = T22
        NUMEROS(y84, ce1, 11)
        sz25 = y84
        ce1 = TD0
        NUMEROS(y84, ce1, 11)
        sz24 = y84
        ce1 = TD2
        NUMEROS(y84, ce1, 11)
        sz23 = y84
        ce1 = TD5
        NUMEROS(y84, ce1, 11)
        sz22 = y84
        ce1 = TD1
        NUMEROS(y84, ce1, 11)
        sz21 = y84
        ce1 = TD4
        NUMEROS(y84, ce1, 11)
        sz20 = y84
        ce1 = TD6
        NUMEROS(y84, ce1, 11)
        sz19 = y84
        ce1 = TD7
        NUMEROS(y84, ce1, 11)
        sz18 = y84
        ce1 = TD8
        NUMEROS(y84, ce1, 11)
        sz17 = y84
        ce1 = TD3
        NUMEROS(y84, ce1, 11)
        sz16 = y84
        ce1 = TD10
        NUMEROS(y84, ce1, 11)
        sz15 = y84
        ce1 = TD11
        NUMEROS(y84, ce1, 11)
        sz14 = y84
        ce1 = TD12
        NUMEROS(y84, ce1, 11)
        sz13 = y84
        ce1 = TD13
        NUMEROS(y84, ce1, 11)
        sz12 = y84
        ce1 = TD14
        NUMEROS(y84, ce1, 11)
        sz11 = y84
        ce1 = TB
        NUMEROS(y84, ce1, 11)
        sz10 = y84
        ce1 = TD15
        NUMEROS(y84, ce1, 11)
        sz9 = y84
        ce1 = GG4
        NUMEROS(y84, ce1, 11)
        sz8 = y84
        ' The dashed rule, four total rows, the percentage row and a blank make seven printed
        ' rows, matching the seven added to y41 after the reset.
        If cvy = 1 Then GoTo 9711
        y17 = y17 + rz
        e1.Graphics.DrawString(blanco1 & New String("-", 85), continua, Brushes.Black, ccj, y17)
9701:
        y17 = y17 + rz
        e1.Graphics.DrawString(blanco1 & sz43 & Space(6) & Strings.Right(sz42, 10) & Strings.Right(sz41, 10) & Strings.Right(sz40, 10) & Strings.Right(sz39, 10) & Strings.Right(sz38, 10) & Strings.Right(sz35, 10) & Strings.Right(sz34, 10) & Strings.Right(sz10, 10), continua, Brushes.Black, ccj, y17)
9710:
        y17 = y17 + rz
        e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(sz33, 10) & Strings.Right(sz32, 10) & Strings.Right(sz31, 10) & Strings.Right(sz30, 10) & Strings.Right(sz29, 10) & Strings.Right(sz28, 10) & Strings.Right(sz36, 10), continua, Brushes.Black, ccj, y17)
        y17 = y17 + rz
        e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(sz24, 10) & Strings.Right(sz21, 10) & Strings.Right(sz23, 10) & Strings.Right(sz16, 10) & Strings.Right(sz20, 10) & Strings.Right(sz22, 10) & Strings.Right(sz18, 10), continua, Brushes.Black, ccj, y17)
        y17 = y17 + rz
        e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(sz17, 10) & Strings.Right(sz9, 10) & Strings.Right(sz15, 10) & Strings.Right(sz14, 10) & Strings.Right(sz12, 10) & Strings.Right(sz11, 10) & Strings.Right(sz19, 10) & Strings.Right(sz27, 10) & Strings.Right(sz26, 10) & Strings.Right(sz25, 10), continua, Brushes.Black, ccj, y17)
9713:
        GoTo 9712
9711:
        List1.Items.Add(New String("-", 85))
        List1.Items.Add(sz43 & Space(6) & Strings.Right(sz42, 10) & Strings.Right(sz41, 10) & Strings.Right(sz40, 10) & Strings.Right(sz39, 10) & Strings.Right(sz38, 10) & Strings.Right(sz35, 10) & Strings.Right(sz34, 10))
        List1.Items.Add(Space(13) & Strings.Right(sz33, 10) & Strings.Right(sz32, 10) & Strings.Right(sz31, 10) & Strings.Right(sz30, 10) & Strings.Right(sz29, 10) & Strings.Right(sz28, 10) & Strings.Right(sz36, 10))
        List1.Items.Add(Space(13) & Strings.Right(sz24, 10) & Strings.Right(sz21, 10) & Strings.Right(sz23, 10) & Strings.Right(sz16, 10) & Strings.Right(sz20, 10) & Strings.Right(sz22, 10) & Strings.Right(sz18, 10))
        List1.Items.Add(Space(13) & Strings.Right(sz17, 10) & Strings.Right(sz9, 10) & Strings.Right(sz15, 10) & Strings.Right(sz14, 10) & Strings.Right(sz12, 10) & Strings.Right(sz11, 10) & Strings.Right(sz19, 10))
        List1.Items.Add(Space(13) & Strings.Right(sz10, 10) & Space(30) & Strings.Right(sz27, 10) & Strings.Right(sz26, 10) & Strings.Right(sz25, 10))
9712:
        ' The base is TIN less PTU1, TIN1 and IDM1. I1 is z100 percent of it and I8 two percent,
        ' each rounded to cents by Int(x*100+0.5)/100, and each then has TC times itself added.
        ' Example: a base of 1000, a z100 of 2 and a TC of 0.15 give I1 = 20, I7 = 3 and I4 = 23.
        I1 = Int(((TIN - (PTU1 + TIN1 + IDM1)) * (Val(z100) / 100)) * 100 + 0.5) / 100
        I7 = Int((I1 * TC) * 100 + 0.5) / 100
        I4 = I1 + I7
        I8 = Int((((TIN - (PTU1 + TIN1 + IDM1))) * 0.02) * 100 + 0.5) / 100
        I3 = Int((I8 * TC) * 100 + 0.5) / 100
        I9 = I8 + I3
        I5 = TSRE
        I6 = TSAR
        ce1 = I4
        NUMEROS(y84, ce1, 11)
        z4 = y84
        ce1 = I6
        NUMEROS(y84, ce1, 11)
        z3 = y84
        ce1 = I5
        NUMEROS(y84, ce1, 11)
        z2 = y84
        ' I4 is printed beside I6 and I5, the employee's sums of the fields at 321 and 329.
        If cvy = 1 Then
        Else
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & z100 & "% 2%SAR 5%INFON. =         " & Strings.Right(z4, 10) & Strings.Right(z3, 10) & Strings.Right(z2, 10), continua, Brushes.Black, ccj, y17)
9720:
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & Space(85), continua, Brushes.Black, ccj, y17)
9722:
            GoTo 9750
        End If
9721:
        List1.Items.Add(z100 & "% 2%SAR 5%INFON. =         " & Strings.Right(z4, 10) & Strings.Right(z3, 10) & Strings.Right(z2, 10))
        List1.Items.Add(Space(85))
9750:
        ' The employee's income sums roll into the report-wide TING, TING1, TIDM1 and TPTU1 before
        ' being cleared, so 9982 can recompute the percentages for the whole report.
        TIDM1 = TIDM1 + IDM1
        TPTU1 = TPTU1 + PTU1
        IDM1 = 0
        PTU1 = 0
        TING = TING + TIN
        TING1 = TING1 + TIN1
        TIN = 0
        TIN1 = 0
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
        J0T = 0
        K0TT = 0
        K1TT = 0
        K2TT = 0
        K3TT = 0
        K4TT = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
9760:
        ' P1 to P4 collect the per-employee percentage figures for the closing rows.
        P1 = P1 + I4
        P2 = P2 + I9
        P3 = P3 + I6
        P4 = P4 + I5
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
        J0T = 0
        K0TT = 0
        K1TT = 0
        K2TT = 0
        K3TT = 0
        K4TT = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T20 = 0
        T21 = 0
        T22 = 0
        TD0 = 0
        D0T = 0
        TD1 = 0
        TD2 = 0
        TD3 = 0
        TD4 = 0
        TD5 = 0
        TD6 = 0
        TD7 = 0
        TD8 = 0
        C2 = 0
        K0TT = 0
        K1TT = 0
        K2TT = 0
        K3TT = 0
        K4TT = 0
        TD10 = 0
        TD11 = 0
        TD12 = 0
        TD13 = 0
        TD14 = 0
        TD15 = 0
        TB = 0
        GG4 = 0
        ' The subtotal added seven rows, and z5 = 3 makes the page check return to 9780.
        y41 = y41 + 7
        z5 = 3
        GoTo 10370
9780:
        ' y20 chooses what follows the subtotal: 1 goes to the grand totals, 2 goes to the record
        ' that opened the new employee.
        If y20 = 1 Then GoTo 9452
        If y20 = 2 Then GoTo 9525
9840:
        ' In the master lookup, y52 is where the scan resumes, and the scan stops as soon as a
        ' master key sorts after the wanted one. A match is found only while MSTNOM is in
        ' ascending key order and y52 has not passed the key.
        If y52 > LOF(2) / 600 Then
            y53 = 0
            ' A missing key shows a message, but the record's detail is still printed, without a
            ' name line.
            MsgBox("LA CLAVE " & Mid(js, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9850:
        FileGet(2, mc2, y52, 1)
9880:
        If Strings.Left(mc2, 4) > Strings.Left(js, 4) Then
            y53 = 0
            MsgBox("LA CLAVE " & Mid(js, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9890:
        ' Master keys that sort before the wanted key are passed over one record at a time.
        If Strings.Left(mc2, 4) = Strings.Left(js, 4) Then
        Else
            GoTo 9960
        End If
9900:
        ' The name is characters 6-27 joined with 127-141, and any $ in it prints as a space.
        z42 = Mid(mc2, 6, 22) & Mid(mc2, 127, 15)
        y3 = Len(z42)
        For y8 = 1 To y3
            If Mid(z42, y8, 1) = "$" Then Mid(z42, y8, 1) = " "
        Next y8
        z40 = z42
        ' z41 holds 13 characters shown as 4-6-3 with dashes, so ABCD123456XYZ prints as
        ' ABCD-123456-XYZ; y84 is reused here for characters 38-48.
        z41 = Mid(mc2, 28, 10) & Mid(mc2, 124, 3)
        y84 = Mid(mc2, 38, 11)
9910:
        If cvy = 1 Then GoTo 9911
        y17 = y17 + rz
        e1.Graphics.DrawString(blanco1 & Strings.Left(mc2, 4) & " " & z40 & " " & Strings.Left(z41, 4) & "-" & Mid(z41, 5, 6) & "-" & Strings.Right(z41, 3) & " " & y84, continua, Brushes.Black, ccj, y17)
        ' EMP counts employees. The name line takes one row of y41, and z5 = 4 makes the page
        ' check return to 9912.
        EMP = EMP + 1
        y41 = y41 + 1
        z5 = 4
        GoTo 10370
9912:
        GoTo 9930
9911:
        ' The on-screen path counts the employee but adds nothing to y41, because List1 has no
        ' page limit.
        List1.Items.Add(Strings.Left(mc2, 4) & " " & z40 & " " & Strings.Left(z41, 4) & "-" & Mid(z41, 5, 6) & "-" & Strings.Right(z41, 3) & " " & y84)
        EMP = EMP + 1
9930:
9931:
        y53 = 0
9940:
        ' Control goes back to print this record's detail under the name line.
        GoTo 9615
9951:
        y53 = 0
9960:
        y52 = y52 + 1
        GoTo 9840
9970:
        ' The grand totals format each G and GD sum at width 11 the same way as the subtotal does.
        ce1 = G0
        NUMEROS(y84, ce1, 11)
        gz7 = y84
        ce1 = G2
        NUMEROS(y84, ce1, 11)
        gz6 = y84
        ce1 = G5
        NUMEROS(y84, ce1, 11)
        gz5 = y84
        ce1 = G1
        NUMEROS(y84, ce1, 11)
        gz4 = y84
        ce1 = G4
        NUMEROS(y84, ce1, 11)
        gz3 = y84
        ce1 = G6
        NUMEROS(y84, ce1, 11)
        gz2 = y84
        ce1 = G7
        NUMEROS(y84, ce1, 11)
        gz1 = y84
        ce1 = G8
        NUMEROS(y84, ce1, 11)
        gz0 = y84
        ce1 = G3
        NUMEROS(y84, ce1, 11)
        gy9 = y84
        ce1 = G10
        NUMEROS(y84, ce1, 11)
        gy8 = y84
        ce1 = G11
        NUMEROS(y84, ce1, 11)
        gy7 = y84
        ce1 = G12
        NUMEROS(y84, ce1, 11)
        gy6 = y84
        ce1 = G13
        NUMEROS(y84, ce1, 11)
        gy5 = y84
        ce1 = G14
        NUMEROS(y84, ce1, 11)
        gy4 = y84
        ce1 = G15
        NUMEROS(y84, ce1, 11)
        gy3 = y84
        ce1 = G20
        NUMEROS(y84, ce1, 11)
        gy2 = y84
        ce1 = G21
        NUMEROS(y84, ce1, 11)
        gy1 = y84
        ce1 = G22
        NUMEROS(y84, ce1, 11)
        gy0 = y84
        ce1 = GD0
        NUMEROS(y84, ce1, 11)
        gy87 = y84
        ce1 = GD2
        NUMEROS(y84, ce1, 11)
        gy86 = y84
        ce1 = GD5
        NUMEROS(y84, ce1, 11)
        gy85 = y84
        ce1 = GD1
        NUMEROS(y84, ce1, 11)
        gy84 = y84
        ce1 = GD4
        NUMEROS(y84, ce1, 11)
        gy83 = y84
        ce1 = GD6
        NUMEROS(y84, ce1, 11)
        gy82 = y84
        ce1 = GD7
        NUMEROS(y84, ce1, 11)
        gy81 = y84
        ce1 = GD8
        NUMEROS(y84, ce1, 11)
        gy80 = y84
        ce1 = GD3
        NUMEROS(y84, ce1, 11)
        gy79 = y84
        ce1 = GD10
        NUMEROS(y84, ce1, 11)
        gy78 = y84
        ce1 = GD11
        NUMEROS(y84, ce1, 11)
        gy77 = y84
        ce1 = GD12
        NUMEROS(y84, ce1, 11)
        gy76 = y84
        ce1 = GD13
        NUMEROS(y84, ce1, 11)
        gy75 = y84
        ce1 = GD14
        NUMEROS(y84, ce1, 11)
        gy74 = y84
        ce1 = BB
        NUMEROS(y84, ce1, 11)
        gy73 = y84
        ce1 = GD15
        NUMEROS(y84, ce1, 11)
        gy72 = y84
        ce1 = GG1
        NUMEROS(y84, ce1, 11)
        gy71 = y84
        ' The layout matches the subtotal but sits under a double rule.
        If cvy = 1 Then
        Else
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & New String("=", 85), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "TOTALES =    " & Strings.Right(gz7, 10) & Strings.Right(gz6, 10) & Strings.Right(gz5, 10) & Strings.Right(gz4, 10) & Strings.Right(gz3, 10) & Strings.Right(gz0, 10) & Strings.Right(gy9, 10) & Strings.Right(gy73, 10), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(gy8, 10) & Strings.Right(gy7, 10) & Strings.Right(gy6, 10) & Strings.Right(gy5, 10) & Strings.Right(gy4, 10) & Strings.Right(gy3, 10) & Strings.Right(gz1, 10), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(gy87, 10) & Strings.Right(gy84, 10) & Strings.Right(gy86, 10) & Strings.Right(gy79, 10) & Strings.Right(gy83, 10) & Strings.Right(gy85, 10) & Strings.Right(gy81, 10), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & Space(13) & Strings.Right(gy80, 10) & Strings.Right(gy72, 10) & Strings.Right(gy78, 10) & Strings.Right(gy77, 10) & Strings.Right(gy75, 10) & Strings.Right(gy74, 10) & Strings.Right(gy82, 10) & Strings.Right(gy2, 10) & Strings.Right(gy1, 10) & Strings.Right(gy0, 10), continua, Brushes.Black, ccj, y17)
            GoTo 9982
        End If
9981:
        List1.Items.Add(New String("=", 85))
        List1.Items.Add("TOTALES =    " & Strings.Right(gz7, 10) & Strings.Right(gz6, 10) & Strings.Right(gz5, 10) & Strings.Right(gz4, 10) & Strings.Right(gz3, 10) & Strings.Right(gz0, 10) & Strings.Right(gy9, 10))
        List1.Items.Add(Space(13) & Strings.Right(gy8, 10) & Strings.Right(gy7, 10) & Strings.Right(gy6, 10) & Strings.Right(gy5, 10) & Strings.Right(gy4, 10) & Strings.Right(gy3, 10) & Strings.Right(gz1, 10))
        List1.Items.Add(Space(13) & Strings.Right(gy87, 10) & Strings.Right(gy84, 10) & Strings.Right(gy86, 10) & Strings.Right(gy79, 10) & Strings.Right(gy83, 10) & Strings.Right(gy85, 10) & Strings.Right(gy81, 10))
        List1.Items.Add(Space(13) & Strings.Right(gy80, 10) & Strings.Right(gy72, 10) & Strings.Right(gy78, 10) & Strings.Right(gy77, 10) & Strings.Right(gy75, 10) & Strings.Right(gy74, 10) & Strings.Right(gy82, 10))
        List1.Items.Add(Space(13) & Strings.Right(gy73, 10) & Space(30) & Strings.Right(gy2, 10) & Strings.Right(gy1, 10) & Strings.Right(gy0, 10))
9982:
        ' The report percentages are recomputed from TING and the other report-wide sums with the
        ' same rounding, replacing the P1 and P2 built from per-employee figures; P3 and P4 stay
        ' the sums of the employee values.
        I1 = Int(((TING - (TPTU1 + TING1 + TIDM1)) * (Val(z100) / 100)) * 100 + 0.5) / 100
        I7 = Int((I1 * TC) * 100 + 0.5) / 100
        P1 = I1 + I7
        I8 = Int((((TING - (TPTU1 + TING1 + TIDM1))) * 0.02) * 100 + 0.5) / 100
        I3 = Int((I8 * TC) * 100 + 0.5) / 100
        P2 = I8 + I3
        ce1 = P1
        NUMEROS(y84, ce1, 11)
        v3 = y84
        ce1 = P3
        NUMEROS(y84, ce1, 11)
        v2 = y84
        ce1 = P4
        NUMEROS(y84, ce1, 11)
        v1 = y84
        If cvy = 1 Then
        Else
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & z100 & "% 2%SAR 5%INFON. =         " & Strings.Right(v3, 10) & Strings.Right(v2, 10) & Strings.Right(v1, 10), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & Space(80), continua, Brushes.Black, ccj, y17)
            y17 = y17 + rz
            e1.Graphics.DrawString(blanco1 & "TOTAL EMPLEADOS = " & Str(EMP), continua, Brushes.Black, ccj, y17)
            GoTo 10000
        End If
9983:
        List1.Items.Add(z100 & "% 2%SAR 5%INFON. =         " & Strings.Right(v3, 10) & Strings.Right(v2, 10) & Strings.Right(v1, 10))
        List1.Items.Add(Space(80))
        List1.Items.Add("TOTAL EMPLEADOS = " & Str(EMP))
10000:
        ' The report totals are cleared once the closing rows are out.
        G0 = 0
        G1 = 0
        G2 = 0
        G3 = 0
        G4 = 0
        G5 = 0
        G6 = 0
        G7 = 0
        G8 = 0
        J1T = 0
        m5 = 0
        M4 = 0
        m3 = 0
        m2 = 0
        m1 = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G15 = 0
10010:
        P1 = 0
        P2 = 0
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
        J0T = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T20 = 0
        T21 = 0
        T22 = 0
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
        J1T = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G15 = 0
        G20 = 0
        G21 = 0
        G22 = 0
10050:
        ' Both outcomes go to 9453 and from there to 15000.
        If cvy = 2 Then GoTo 9453
        GoTo 9453
10370:
        ' The page check runs only when printing: once y41 passes ren4 the page breaks at 55,
        ' otherwise z5 picks the label to go back to.
        If cvy = 1 Then
        Else
10371:
            If y41 > ren4 Then GoTo 55
        End If
10372:
        If z5 = 1 Then
            GoTo 9690
        ElseIf z5 = 2 Then
            GoTo 9713
        ElseIf z5 = 3 Then
            GoTo 9780
        ElseIf z5 = 4 Then
            GoTo 9912
        ElseIf z5 = 5 Then
            GoTo 9931
        ElseIf z5 = 6 Then
            GoTo 9951
        End If
19000:
        ' This scan of file 4 looks for the department z45 of the current record; a match sets z99
        ' from characters 132-133.
        y23 = 1
        GoTo 20040
19001:
        y50 = Val(z99)
19010:
        ' y44 = 7 / y50 * z44 for a y50 from 1 to 7, 10 / y50 * z44 for 10, and 15 / y50 * z44 for
        ' 13 or 15. Example: a y50 of 1 and a z44 of 2 give 14.
        If y50 >= 1 And y50 <= 6 Then y44 = 7 / y50 * z44
19020:
        If y50 = 10 Then y44 = 10 / y50 * z44
19030:
        If y50 = 13 Or y50 = 15 Then y44 = 15 / y50 * z44
        If y50 = 7 Then y44 = 7 / y50 * z44
19040:
        GoTo 9526
20040:
        If y23 > LOF(4) / 150 Then
            y45 = 1
            GoTo 19001
        End If
20050:
        FileGet(4, mc4, y23, 1)
20070:
        If Mid(mc4, 4, 2) = z45 Then
        Else
            GoTo 20110
        End If
20080:
        z99 = Mid(mc4, 132, 2)
        y45 = 0
        GoTo 19001
20110:
        y23 = y23 + 1
        GoTo 20040
55:
        ' A break after a name line (z5 = 4) or after a subtotal (z5 = 3) clears s and steps RC
        ' back, so the next page's increment at 9000 rereads the same record, reprints its name
        ' line and skips a second subtotal. A break after a detail row (z5 = 1) keeps s and RC, so
        ' the next page moves on to the next record of the same employee.
        If z5 = 4 Or z5 = 5 Or z5 = 6 Then
            s = 0
            RC = RC - 1
        End If
        If z5 = 3 Then
            s = 0
            RC = RC - 1
        End If
        ' Another page event is requested. Files are still closed and the marker removed below,
        ' and the next event reopens and recreates them.
        e1.HasMorePages = True
15000:
        ' FileClose with no arguments closes files 1 to 4 together.
        FileClose()
16000:

        ' Normal ends and page breaks both pass here. The progress bar is hidden and the marker
        ' deleted, so a waiting run can go on from label 1.
        List1.Focus()
        ProgressBar1.Visible = False


        If Dir(La400.Text & "duro324" & MCIA & ".txt") <> "" Then
            Kill(La400.Text & "duro324" & MCIA & ".txt")
        End If
11112:

    End Sub

End Class
