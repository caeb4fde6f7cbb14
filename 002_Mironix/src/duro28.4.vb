' Prints a per-employee accumulated-earnings report for a date range from fixed-width payroll
' files, one page for each call of the PrintPage handler imprimir. While the record pointer RC is
' still zero, the handler copies the matching records of the period file into the scratch file
' NOMAS, filtered by date range, department choice and a status flag. Every page then reads NOMAS
' from RC and draws a name line from the master file, two detail lines per record, a subtotal when
' the employee key changes, and a grand total with an employee count after the last record. What
' must survive from one page to the next lives in values declared outside the procedure (RC, HO,
' ANT, s, LAVE, D0T, emp and the T and G sums). A lock file in the shared folder La400.Text keeps
' other users of the same company out while a page is built, and RECIBO.TXT chooses whether an
' overflowing page asks for another page or draws the header again in place.
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one page per call, in a fixed order of stages: the access probe and lock, the date
    ''' checks, the settings files, the record selection (skipped once RC is above zero), then the
    ''' drawing loop. The drawing loop's steps are chained by GoTo and resumed through the
    ''' renglonRecibo dispatch at 10373. Every exit after the lock is taken passes through 16000 or,
    ''' on a runtime error, through 11113.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim cvta5 As String
        Dim eje As Double
        Dim encabezado, encabezado1 As String
        Dim f_cantidad As String
        Dim f_monto As String
        Dim saldo As Double
        Dim letras As String
        Dim fuente1, fuente2, fuente3 As Double
        Dim tam_fuente, fuente5 As Single
        Dim fuente6, fuente7, fuente8 As Double
        Dim renglon_utilizado As Double
        Dim tipo_car As Double
        Dim clave_max As Double
        Dim tope, tope2 As Double
        Dim orden_lin, renglones_lin, tipo_fuente, orden2, margen, negrita As Double
        Dim recibo As Double
        Dim nombrecia, calle, colonia As String
        Dim orden As Double
        Dim blanco As String
        Dim sal As Double
        Dim nu, nu1, nu2 As String
        Dim num_renglones As Double
        Dim renglones As Double
        Dim renglon_provicional As Double
        Dim bandc As Double
        Dim regreso As Double
        Dim cota As Double
        Dim nu5 As Double
        Dim letras1, letras5 As String
        Dim letras6 As Double
        Dim renglonRecibo As Double
        Dim hx As Double
        Dim x, z As Double
        Dim num_clv As Double
        Dim anteri As Double
        Dim grabo_nom As Double
        Dim prestamo As String
        Dim num, num_, num0, num1, num2, num3, num4, num5 As Double

        ' cvta5 is the company suffix appended to every per-company file name in La400.Text; it is
        ' read from MCIA.TXT in the current directory, not from La400.Text, and read again later
        ' from the same file.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cvta5)
        FileClose(1)

        ' This handler stays active for the rest of the procedure. Any later runtime error,
        ' such as a missing file or a bad index, also shows the "another user" message and
        ' leaves at 11112 without running the cleanup at 16000; once the duro282 lock file is
        ' created, it goes through 11113, which first closes the files and deletes the lock.
        On Error GoTo 11111
        Dim m As Double
        Dim temp As String
        temp = Space(5)
        temp = "Error"
        ' Writes a five-character record to two probe files, deletes the first and renames the
        ' second over it, five times over; if another process holds either file or the folder
        ' refuses a write, delete or rename, the runtime error reaches 11111 before this call
        ' takes the lock. Space(5) followed by the five-letter text fills the five-byte record
        ' exactly.
        For m = 1 To 5
            FileOpen(1, La400.Text & "errorred" & cvta5 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, temp, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & cvta5 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, temp, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & cvta5 & ".txt")
            Rename(La400.Text & "errorred1" & cvta5 & ".txt", La400.Text & "errorred" & cvta5 & ".txt")
        Next
        FileClose()
        GoTo 1

11113:
        FileClose()
        If Dir$(La400.Text & "duro282" & cvta5 & ".txt", vbNormal) <> "" Then Kill(La400.Text & "duro282" & cvta5 & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112


1:
        ' Waits while another call's lock file exists by testing for it again and again, without
        ' pausing; the lock is created only after this test finds no file.
        If Dir$(La400.Text & "duro282" & cvta5 & ".txt", vbNormal) <> "" Then GoTo 1

        ' Creates the lock file. 16000 deletes it at the end of every call, page breaks
        ' included, so it is taken again for each page; 11113 deletes it on an error.
        FileOpen(1, La400.Text & "duro282" & cvta5 & ".txt", OpenMode.Output)

        ' Only the file's existence matters to the lock; its content is not read here.
        PrintLine(1, 1)
        FileClose(1)
        ' From here on, a runtime error goes to 11113, so the lock this call created is removed
        ' before the message is shown.
        On Error GoTo 11113

        Dim fecha As String

        fecha = Combo1.Text
        ' FECHAS leaves a nonzero sal when the text is not an acceptable date. The cursor is put
        ' back in the combo with its text selected for retyping, and 16000 ends the call without
        ' drawing, so HasMorePages stays False and printing stops.
        FECHAS(fecha, sal)
        If sal <> 0 Then
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            GoTo 16000
        End If

12:
        fecha = Combo2.Text
        FECHAS(fecha, sal)
        If sal <> 0 Then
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

        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, letras)
        FileClose(1)
        ' FONTS.TXT holds eight values read in this fixed order; of these, only tam_fuente, the
        ' font size, is used for drawing, while LETRAS.TXT gives the font family name.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, fuente1)
        Input(1, fuente2)
        Input(1, fuente3)
        Input(1, tam_fuente)
        Input(1, fuente5)
        Input(1, fuente6)
        Input(1, fuente7)
        Input(1, fuente8)
        FileClose(1)

        ' Input reads these values by position, so LINEAS.TXT must list them in exactly this
        ' order. Of them, tope and tope2 are the body-line limits checked at 10371 and 10372,
        ' renglon_utilizado is the number of blank lines above each header, margen is the width of
        ' the left padding, and a nonzero negrita chooses bold.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, tipo_car)
        Input(1, clave_max)
        Input(1, tope2)
        Input(1, tope)
        Input(1, orden_lin)
        Input(1, renglones_lin)
        Input(1, tipo_fuente)
        Input(1, renglon_utilizado)
        Input(1, orden2)
        Input(1, margen)
        ' blanco is prefixed to every drawn line, so margen 3 shifts all text right by three
        ' spaces of the chosen font.
        blanco = Space(margen)

        Input(1, negrita)
        FileClose(1)

5:
        Dim contps As Single = e1.MarginBounds.Left

        Dim ypos As Single
        ' MarginBounds is in hundredths of an inch under the default page unit, so text starts one
        ' inch left of the left margin; with the usual margin of 100 it starts at x = 0.
        Dim ytamano As Single = e1.MarginBounds.Left - 100


        Dim nfonts As Font
        If negrita = 0 Then
            nfonts = New Font(letras, tam_fuente, Drawing.FontStyle.Regular)
        Else
            nfonts = New Font(letras, tam_fuente, Drawing.FontStyle.Bold)
        End If


        ' renglon is the y of the last drawn line and starts one line height down; each drawing
        ' step adds ypos, the font's line height, before drawing, so the first line lands two line
        ' heights below the drawing origin.
        Dim renglon As Single = nfonts.GetHeight(e1.Graphics)
        ypos = nfonts.GetHeight(e1.Graphics)

        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, recibo)

        FileClose(1)

        ' Both branches carry on to the same code; recibo matters at 10370, where 0 or 1 selects
        ' breaking to a new page and any other value selects the in-place header at 10372.
        If recibo = 0 Or recibo = 1 Then

        Else
            GoTo 10
        End If
10:

20:

30:

        Dim llave As String
        Dim registro_ram As String = Space(600)
        Dim registro_ram1 As String = Space(600)
        Dim archivo22 As String = Space(150)
        Dim renglon_ram As String = Space(600)
        Dim dado As String = Space(72)
        Dim exemption_cut As String = Space(72)
        Dim cia As String = Space(325)
        Dim bandera As String
        Dim grupo As Double
        Dim hexent As Double

        ' bandera decides how the minutes field is added to the hours at 9526.
        FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
        Input(1, bandera)
        FileClose(1)


31:

        ' A grupo of 0 makes the department change field Text2 be ignored.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, grupo)
        FileClose(1)


34:

41:

        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, hexent)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cvta5)
        FileClose(1)

        Dim incentivos_despensa As String
        ' Unless this value is exactly S, both incentive amounts are printed and summed as zero.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, incentivos_despensa)
        FileClose(1)
70:
        Dim exem1, exem2, exem3, exemp1, exemp2, exemp3 As String
        ' Reads record 1 of a 72-byte file and slices six 9-character fields, one every 12
        ' characters, at positions 1, 13, 25, 37, 49 and 61; the three characters between fields
        ' are skipped.
        FileOpen(1, La400.Text & "DEDUCA" & cvta5 & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, exemption_cut, 1, True)
        FileClose()
        exemp1 = Mid(exemption_cut, 1, 9)
        exemp2 = Mid(exemption_cut, 13, 9)
        exemp3 = Mid(exemption_cut, 25, 9)
        exem1 = Mid(exemption_cut, 37, 9)
        exem2 = Mid(exemption_cut, 49, 9)
        exem3 = Mid(exemption_cut, 61, 9)
        FileClose(1)
92:
        Dim antic_tota, antic_esp, antic_aguin, antic_vaca, antic_pdom, antic_ptu As String
        ' Same 72-byte layout as DEDUCA; these six texts are inserted into the header's
        ' column-title lines at 9030, so they label columns rather than supply amounts.
        FileOpen(1, La400.Text & "PERCEA" & cvta5 & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, dado, 1, True)
        FileClose()
        antic_tota = Mid(dado, 1, 9)
        antic_esp = Mid(dado, 13, 9)
        antic_aguin = Mid(dado, 25, 9)
        antic_vaca = Mid(dado, 37, 9)
        antic_pdom = Mid(dado, 49, 9)
        antic_ptu = Mid(dado, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cvta5)
        FileClose(1)
        num_clv = 1
        Dim bandera_desc_in As String
        Dim arrclv(100) As String


150:
        Dim column As String
        ' Record 1 of the company file; only its first 255 characters are kept, and after the
        ' three 15-character fields are taken, column is cut to its first 40 characters, which
        ' form the company line of the header.
        FileOpen(1, La400.Text & "CIA" & cvta5 & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, cia, 1, True)
        column = Strings.Left(cia, 255)
        FileClose(1)
155:
        nombrecia = Mid(column, 58, 15)
        calle = Mid(column, 86, 15)
        colonia = Mid(column, 114, 15)
        column = Mid(column, 1, 40)
        FileClose(1)
        Dim dedu_rcg As String
        dedu_rcg = "0000000000"
130:
        Dim f_date As String
        ' The last two characters of f_date pick the period file named at 1400; for an f_date
        ' ending in 07 and a cvta5 of A1 it is NOM07A1.TXT.
        FileOpen(1, La400.Text & "FEDIA" & cvta5 & ".TXT", OpenMode.Input)
        Input(1, f_date)
        FileClose(1)

140:
        ' Files 2 and 4 stay open for the whole call: the master file 2 is walked forward by j at
        ' 9840, and the department file 4 is scanned from record 1 at 2040 and 20040.
        FileOpen(2, La400.Text & "MSTNOM" & cvta5 & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & cvta5 & ".TXT", OpenMode.Random, , , 150)
        ' A department typed without a group gets group 00, and a one-character group is padded,
        ' so 5 becomes 05 and depto_sel starts with two group characters.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
            Text3.Text = "00"
        End If
        If Len(Text3.Text) = 1 Then Text3.Text = "0" & Text3.Text
        Dim control_boton As String
        ' The leading space makes an empty Combo3 give a space rather than an empty string. A
        ' final T suppresses the two detail lines of each record; name lines, subtotals and totals
        ' still print.
        control_boton = Strings.Right(" " & Combo3.Text, 1)

270:
        Dim cambio_dep As String
        Dim depto_sel As String
        Dim clv_grup As String
        Dim alta_depto As String
        Dim depto_tabul As String
        If grupo = 0 Then GoTo 300
        cambio_dep = Text2.Text
290:
        If cambio_dep = "" Then GoTo 300
        ' Pads the change code to two characters, so 5 becomes 05.
        cambio_dep = Strings.Right("00" & cambio_dep, 2)
        ' x is the department record to read and z is the return point of the shared scan at 2040:
        ' 1 returns to 312, 2 to 317.
        x = 1
        z = 1
        GoTo 2040
300:
        depto_sel = Text3.Text & Text4.Text
312:
        ' An empty selection keeps every department; this is also the case after the change-code
        ' scan, which leaves depto_sel unset.
        If depto_sel = "" Then GoTo 320
313:
        s = 0
        saldo = 0
        renglon_provicional = 1
        HO = 1
314:
        ' The group is the first two characters of the selection: 0512 gives 05, and a
        ' one-character selection such as 5 gives 05 through the padding.
        clv_grup = Strings.Left(depto_sel, 2)
        clv_grup = Strings.Right("00" & clv_grup, 2)
315:
        ' Group 00 means the department is matched without its group at 1612, so no department
        ' lookup is needed.
        If clv_grup = "00" Then GoTo 320
316:
        x = 1
        z = 2
        GoTo 2040
317:
        ' hx is 1 when the scan at 2040 reached the end of the department file without a record
        ' whose group equals clv_grup; 15000 then ends the call and deletes the scratch file.
        If hx = 1 Then
            hx = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        Dim rango1, rango2 As String
        rango1 = Combo1.Text
        rango2 = Combo2.Text
1390:
1400:
        Dim narch, m_date As String
        narch = "NOM" & Strings.Right(f_date, 2) & cvta5 & ".TXT"
1460:
        FileOpen(3, La400.Text & narch, OpenMode.Random, , , 600)
        Dim RCF As Double
        RCF = 1
        ' LOF divided by the 600-byte record length is the record count; an empty period file ends
        ' the call with nothing drawn.
        If LOF(3) / 600 = 0 Then
            FileClose()

            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True

1470:

        ' NOMAS is opened as file 1 on every call, but it is written only during the selection
        ' pass; later pages open it just to read.
        FileOpen(1, La400.Text & "NOMAS" & cvta5 & ".TXT", OpenMode.Random, , , 600)
        Dim cva As Double
        Dim bin As Double
        Dim itfija As String
        Dim formatfija As String
        Dim j As Double
        j = 1
        bin = 0
        ' HO is the page number in the header title; it grows by one on each call, after 313 has
        ' set it to 1 when a department is selected.
        HO = HO + 1

        ' cva is the next NOMAS record to write, so the selected records are numbered 1, 2, 3 with
        ' no gaps, whatever their numbers in the period file.
        cva = 1

        renglon_provicional = 1
1480:
        itfija = "######.##"
        formatfija = "#####.##"
1490:
        ' Reverses the three two-character parts so that a string comparison orders dates by the
        ' last pair, then the middle, then the first: 150324 becomes 240315. m_date is rearranged
        ' the same way at 1570, and the title at 9030 turns both ranges back.
        rango1 = Strings.Right(rango1, 2) & Mid(rango1, 3, 2) & Strings.Left(rango1, 2)
        rango2 = Strings.Right(rango2, 2) & Mid(rango2, 3, 2) & Strings.Left(rango2, 2)
        ' Only the first call, while RC is 0, builds NOMAS; later pages go straight to printing.
        If RC > 0 Then GoTo 9000
        Dim f_contador, mcont_cia As Double
        Dim f_size_char As String
        Dim arr As Double
1500:
        Do Until RCF > LOF(3) / 600
1510:
            FileGet(3, renglon_ram, RCF, True)
1540:
            ' The key joins the two-character group at position 191 with the four-character
            ' employee key, so group 05 and employee 1234 give 051234.
            llave = Mid(renglon_ram, 191, 2) & Mid(renglon_ram, 1, 4)
1550:
            m_date = Mid(renglon_ram, 12, 6)
1570:
            m_date = Strings.Right(m_date, 2) & Mid(m_date, 3, 2) & Mid(m_date, 1, 2)
1580:
            DIAMES(nu1, m_date, f_contador)
            mcont_cia = Val(Strings.Left(m_date, 2))
1590:
            If anteri < 0 Then
                f_size_char = Mid(m_date, 3, 2)
                f_size_char = Val(f_size_char)
                f_size_char = f_size_char + 1
                f_size_char = Str(CDbl(f_size_char))
                f_size_char = Strings.Right("00" & Strings.Right(f_size_char, Len(f_size_char) - 1), 2)
                Mid(m_date, 3, 2) = f_size_char
            End If
1600:
            ' One of four tests decides whether the record joins NOMAS, and each also requires
            ' m_date within rango1 to rango2 inclusive. With a change code, the group must be in
            ' arrclv. With no selection, all records are kept. For group 00, the key from position
            ' 3 is compared with the selection from position 3, so 0012 accepts both 991234 and
            ' 001234. Otherwise the key must start with the whole selection, so 0512 accepts
            ' 051234.
            If cambio_dep <> "" Then GoTo 1640
1610:
            If depto_sel = "" Then GoTo 1630
1611:
            If clv_grup <> "00" Then GoTo 1620
1612:
            If m_date >= rango1 And m_date <= rango2 And Mid(llave, 3, Len(depto_sel) - 2) = Strings.Right(depto_sel, Len(depto_sel) - 2) Then GoTo 1680
            GoTo 1700
1620:
            If m_date >= rango1 And m_date <= rango2 And Mid(llave, 1, Len(depto_sel)) = depto_sel Then GoTo 1680
            GoTo 1700
1630:
            If m_date >= rango1 And m_date <= rango2 Then GoTo 1680
            GoTo 1700
1640:
            ' Only slots 1 to num_clv - 1 hold codes gathered at 2090; with none gathered, the
            ' loop does not run and the record is dropped.
            For arr = 1 To num_clv - 1

1650:
                If m_date >= rango1 And m_date <= rango2 And Mid(llave, 1, 2) = arrclv(arr) Then GoTo 1680
1660:
            Next
1670:
            GoTo 1700
1680:
            registro_ram = renglon_ram
            grabo_nom = grabo_nom + 1
            ' A 9 at position 500 drops the record. Text1 S keeps only records with T at position
            ' 499, N keeps only those with a space there, and any other text keeps both kinds.
            If Mid(renglon_ram, 500, 1) = "9" Then GoTo 1700
            If Text1.Text = "S" Then
                If Mid(renglon_ram, 499, 1) = "T" Then GoTo 1690
                GoTo 1700
            End If
            If Text1.Text = "N" Then
                If Mid(renglon_ram, 499, 1) = " " Then GoTo 1690
                GoTo 1700
            End If
1690:
            FilePut(1, registro_ram, CInt(cva), True)
            cva = cva + 1
1700:
            ProgressBar1.Value = RCF
            RCF = RCF + 1

        Loop
        GoTo 9000

2040:
        ' Shared scan of the department file from record x. With clv_grup empty (the change-code
        ' path), it visits every record and collects the group code of each one whose characters 6
        ' and 7 equal cambio_dep; otherwise it stops at the first record whose characters 4 and 5
        ' equal clv_grup. Reaching the end sets hx to 1, a group match sets it to 0, and both
        ' leave through 2111, which returns by z.
        If x > LOF(4) / 150 Then
            hx = 1
            GoTo 2111
        End If
2050:
        FileGet(4, archivo22, x, True)
2060:
        If clv_grup = "" Then GoTo 2090
2070:
        If Mid(archivo22, 4, 2) <> clv_grup Then GoTo 2110
2080:
        ' depto_tabul, the 40 characters from position 12, is the department text in the header
        ' title.
        depto_tabul = Mid(archivo22, 12, 40)
        GoTo 2100

2090:
        If Mid(archivo22, 6, 2) = cambio_dep Then
            alta_depto = Mid(archivo22, 132, 2)
            ' arrclv is filled from slot 1 up to slot 100, so the change code can gather at most
            ' 100 group codes.
            arrclv(num_clv) = Mid(archivo22, 4, 2)
            ' For a change code, depto_tabul becomes characters 82 to 91 followed by 134 to 150 of
            ' the last matching record, and that text goes into the header title.
            depto_tabul = Mid(archivo22, 82, 10) & Mid(archivo22, 134, 17)
            num_clv = num_clv + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        alta_depto = Mid(archivo22, 132, 2)

        hx = 0
        GoTo 2111

2110:
        x = x + 1

        GoTo 2040
2111:
        If z = 1 Then GoTo 312
        If z = 2 Then GoTo 317
9000:
9020:
        ' On the first call this moves RC from 0 to record 1. On later calls it makes the step the
        ' previous page left pending: a break after a detail line skipped 9690, so the page
        ' resumes at the next record.
        RC = RC + 1
        Dim cont_emp As Double
        Dim blan As String
        Dim bl1, ale As String
        Dim cta_pat As String
        Dim ban, ban1 As Double
        cont_emp = 1
        blan = Space(2)
        bl1 = Space(1)
        ale = Space(3)
        cta_pat = "##.##"
        ban = 1
        ban1 = 1
        ' renglon_provicional counts body lines drawn since the last header and starts again at 1
        ' on every call; header lines are not counted, so tope and tope2 limit the body only.
        renglon_provicional = 1
        ' An empty NOMAS means nothing matched the selection, and the call ends without drawing.
        If LOF(1) / 600 = 0 Then
            FileClose()

            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        GoTo 9450

9030:
        Dim kk As Double
        ' The header is drawn before each call's first record, and again at 10372 in the in-place
        ' mode: renglon_utilizado blank lines, the company line, the title, and the column titles
        ' between two rules of 127 dashes.
        For kk = 1 To renglon_utilizado
            renglon = renglon + ypos
            e1.Graphics.DrawString(blanco + " ", nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        Next

        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco + Strings.Left(column, 45), nfonts, System.Drawing.Brushes.Black, ytamano, renglon)

        renglon = renglon + ypos
        ' The title rebuilds each date in its typed order from the reversed range, so 240315
        ' prints as 15/03/24, followed by the page number HO.
        e1.Graphics.DrawString(blanco + "ACUMULADO DE PERCEPCIONES DE " & depto_tabul & " DEL " & Strings.Right(rango1, 2) & "/" & Mid(rango1, 3, 2) & "/" & Strings.Left(rango1, 2) & " A " & Strings.Right(rango2, 2) & "/" & Mid(rango2, 3, 2) & "/" & Strings.Left(rango2, 2) & Space(17) & "HOJA NO.= " & Str(HO), nfonts, System.Drawing.Brushes.Black, ytamano, renglon)

        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco + New String("-", 127), nfonts, System.Drawing.Brushes.Black, ytamano, renglon)

        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco + "         N O M B R E                       R. F. C.              REG.IMSS     F.ING.", nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco + "  DIAS   FECHA     Sueldo    " & antic_aguin & "   AGUINAL.   H.EXTRAS   VACACION.   P.VACAC.   P.DOMIN.  " & antic_tota & "   " & antic_esp & "  " & antic_vaca, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco + "                   PTU        90 DIAS    " & antic_pdom & "             20 DIAS     12 DIAS    SEPT.DIA  SEPT.VA.    " & antic_ptu & "   TOTAL", nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco + New String("-", 127), nfonts, System.Drawing.Brushes.Black, ytamano, renglon)

        ' bandc tells where the header returns: 1 to the first record at 9465, 2 back to the
        ' dispatch after an in-place header.
        If bandc = 1 Then GoTo 9465
        If bandc = 2 Then GoTo 10373

9450:
        ' Past the last NOMAS record, regreso = 1 prints the last employee's subtotal. 9780
        ' then continues to the grand total at 9970 and to the cleanup at 15000. When that
        ' subtotal already ended the previous page (ANT cleared at 10371 or 9452), the page
        ' goes straight to the grand total, and when TOTAL did (LAVE = 1 at 9972), to 9973.
        If RC > LOF(1) / 600 Then
        Else
            GoTo 9460
        End If
9451:
        If ANT = "" Then GoTo 9452
        regreso = 1
        GoTo 9700
9452:
        ANT = ""
        If LAVE = 1 Then GoTo 9973
        GoTo 9970
9453:
        GoTo 15000
9460:
        ' eje is zero on entry to every call, so the header is drawn once per call, just before
        ' its first record is handled.
        FileGet(1, registro_ram, RC, True)
        If eje = 0 Then
            eje = 1
            bandc = 1
            GoTo 9030
        End If

9465:
        ' After a page that ended on a subtotal (ANT cleared at 10371), 9750 first clears that
        ' employee's sums and regreso = 2 comes back to 9525.
        If ANT = "" Then regreso = 2 : GoTo 9750
        ' s is 0 when no employee is in progress, as on the first record or after a page break
        ' that rewound RC; such a record goes straight to its own processing.
        If s = 0 Then GoTo 9525
9500:
        ' A record with the same four-character employee key as ANT continues the current
        ' employee. A different key first prints the previous employee's subtotal at 9700, with
        ' saldo = 1 so that the new employee's name line follows.
        If Mid(registro_ram, 1, 4) = ANT Then GoTo 9525
        saldo = 1
        regreso = 2
        GoTo 9700

9525:
        Dim pag_apl As String
        ' cota is the eight-character day count at position 18, and pag_apl is the group code at
        ' 191 used to look up the department's factor.
        cota = Val(Mid(registro_ram, 18, 8))
        pag_apl = Mid(registro_ram, 191, 2)
        GoTo 19000

9526:
        Dim cvta1, cvta As String
        Dim fecha_s As String
        Dim horas, nu_horas, nu3, nu4, nu6, nu7, cota2, cota_p As String
        Dim exe1, exe2, exe3, dias_p, exe5, tolpal As String
        Dim fonacot, tot_bruto, tot_ta, tot_tb, tot_tc, tot_td, tot_te, tot_tf As String
        Dim ant_int, ypas, c_caja, ded_imss, ded_infon, ded_issste, donat, tot_indem, ali As String
        Dim clie, por_visa, despensa, por_over, tot_infon As String
        Dim insi, fal_caja, compan_guard, bon_excep, compa_m As String
        Dim ant_prest, salario_v1, aguin, aplic_inte, tot_lari As String
        Dim llegada, desaya, horas_extra, importex, vaca, tiempo_recu As String
        Dim pri_ptu, pri_vaca, pri_dom, sde, estado As String
        cvta1 = Mid(registro_ram, 1, 4)
540:
        cvta = Mid(registro_ram, 6, 6)
        fecha_s = Mid(registro_ram, 12, 6)
580:
        horas = Mid(registro_ram, 197, 8)
        nu1 = Mid(registro_ram, 205, 8)
        ' Hours and minutes become one number: with horas 8 and minutes 30, bandera 1 gives 8.3
        ' and any other value gives 8.5. NUMEROS and NUMEROS1 each leave their result in nu2, so
        ' every result is copied out before the next call.
        If bandera = "1" Then
            num_renglones = Val(horas) + Val(nu1) / 100
            orden = 11
            NUMEROS(nu2, num_renglones, orden)
            nu_horas = nu2
        Else
            num_renglones = Val(horas) + Val(nu1) / 60
            orden = 11
            NUMEROS(nu2, num_renglones, orden)
            nu_horas = nu2
        End If
590:

        nu = Mid(registro_ram, 18, 8)
        nu3 = Mid(registro_ram, 26, 8)
        nu4 = Mid(registro_ram, 481, 8)
        ' The days shown and summed are nu5 from 19000, possibly scaled by the department factor,
        ' not the raw field at position 18.
        num_renglones = nu5
        orden = 8
        NUMEROS1(nu2, num_renglones, orden)
        nu = nu2

        ' ale is three spaces, widening the 8-character fields to the 11 characters of the other
        ' amount columns.
        nu6 = ale + Mid(registro_ram, 26, 8)
        nu7 = ale + Mid(registro_ram, 481, 8)
        cota2 = nu6
        cota_p = nu7
595:

        exe1 = Mid(registro_ram, 36, 11)
        exe2 = Mid(registro_ram, 48, 11)
        exe3 = Mid(registro_ram, 60, 11)
        dias_p = Mid(registro_ram, 489, 2)
600:
        exe5 = Mid(registro_ram, 72, 11)
        tolpal = Mid(registro_ram, 156, 11)

605:
        fonacot = Mid(registro_ram, 108, 11)
        tot_bruto = Mid(registro_ram, 96, 11)
        tot_ta = ale & Mid(registro_ram, 501, 8)
        tot_tb = ale & Mid(registro_ram, 509, 8)
        tot_tc = ale & Mid(registro_ram, 517, 8)
        tot_td = ale & Mid(registro_ram, 525, 8)
        tot_te = ale & Mid(registro_ram, 533, 8)
        tot_tf = ale & Mid(registro_ram, 541, 8)
610:

        ant_int = Mid(registro_ram, 222, 11)
        ypas = Mid(registro_ram, 234, 11)
        c_caja = Mid(registro_ram, 246, 11)
        ded_imss = Mid(registro_ram, 438, 11)
615:
        ded_infon = Mid(registro_ram, 258, 11)
        ded_issste = Mid(registro_ram, 270, 11)
        donat = ale & Mid(registro_ram, 281, 8)
        tot_indem = "     .00"
        ali = Mid(registro_ram, 180, 11)
620:
        clie = ale + Mid(registro_ram, 289, 8)
        por_visa = ale + Mid(registro_ram, 345, 8)
        despensa = ale + Mid(registro_ram, 353, 8)
        por_over = ale + Mid(registro_ram, 361, 8)
        tot_infon = ale + Mid(registro_ram, 449, 8)
625:
        insi = Mid(registro_ram, 270, 11)
        fal_caja = Mid(registro_ram, 84, 11)
        compan_guard = Mid(registro_ram, 84, 11)

        If incentivos_despensa <> "S" Then
            compan_guard = "       0.00"
            fal_caja = "       0.00"
            bandera_desc_in = Mid(registro_ram, 84, 11)
        End If
        bon_excep = ale + Mid(registro_ram, 417, 8)
        compa_m = ale + Mid(registro_ram, 337, 8)
630:
        ant_prest = Mid(registro_ram, 120, 11)
        salario_v1 = Mid(registro_ram, 144, 11)
        aguin = ale + Mid(registro_ram, 409, 8)
631:
        aplic_inte = ale + Mid(registro_ram, 457, 8)
        tot_lari = ale + Mid(registro_ram, 465, 8)
        llegada = Mid(registro_ram, 191, 2)
        desaya = Mid(registro_ram, 297, 8)
        horas_extra = Mid(registro_ram, 305, 8)
        importex = Mid(registro_ram, 313, 8)
        vaca = Mid(registro_ram, 321, 8)
        tiempo_recu = Mid(registro_ram, 329, 8)

        num_renglones = Val(Mid(registro_ram, 374, 11))
        orden = 11
        NUMEROS(nu2, num_renglones, orden)

        pri_ptu = nu2
        num_renglones = Val(Mid(registro_ram, 386, 11))
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        pri_vaca = nu2

        num_renglones = Val(Mid(registro_ram, 398, 11))
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        pri_dom = nu2
640:
        sde = Mid(registro_ram, 131, 12)
        estado = Mid(registro_ram, 168, 11)
645:

        ' This is the TOTAL column of each second detail line: the sum of nineteen amounts,
        ' printed last on that line and added to T6 and G6. Val skips the leading spaces of these
        ' fixed-width fields.
        num_renglones = Val(ant_prest) + Val(ali) + Val(ant_int) + Val(ypas) + Val(exe1) + Val(c_caja) + Val(ded_imss) + Val(ded_infon) + Val(exe3) + Val(exe2) + Val(tot_bruto) + Val(exe5) + Val(tot_ta) + Val(tot_tb) + Val(tot_tc) + Val(compan_guard) + Val(pri_ptu) + Val(pri_vaca) + Val(pri_dom)
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letras1 = nu2
        letras5 = Mid(registro_ram, 213, 8)
        If Val(letras5) = 0 Then
            GoTo 9590
        End If
9582:
        ' When no days are shown but the amount exe2 is positive, days are derived from it with
        ' the value at position 213 as divisor: exe2 700 and letras5 100 give 7.
        If Val(nu) = 0 And Val(exe2) > 0 Then
            letras6 = Val(exe2) / Val(letras5)
        Else
            letras6 = 0
        End If
9590:
        ' D0T sums the shown days of the current employee for its subtotal. A record read
        ' again after its name line ended the page (LAVE = 1) was summed on that page.
        If LAVE = 0 Then D0T = D0T + Val(nu) + letras6
        num_renglones = Val(nu) + letras6
        orden = 8
        NUMEROS1(nu2, num_renglones, orden)
        nu = nu2
9610:
        ' The first record of an employee, or one following a subtotal, first looks up the name at
        ' 9840; that path comes back to 9615 through 9931 or 9940.
        If s = 0 Or saldo = 1 Then GoTo 9840
9615:
        If control_boton = "T" Then GoTo 9640
        ' The first detail line shows net columns: f_monto is ant_prest less aplic_inte (500 less
        ' 50 prints 450), and f_cantidad is exe2 less tot_lari. The same differences are rebuilt
        ' from the sums at 9700 and 9970.
        num_renglones = Val(ant_prest) - Val(aplic_inte)
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        f_monto = nu2
        num_renglones = Val(exe2) - Val(tot_lari)
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        f_cantidad = nu2
        encabezado = nu_horas
        encabezado1 = cvta
        renglon = renglon + ypos
        ' cvta and fecha_s hold six-character dates printed with dashes after their first and
        ' second pairs, so 150324 prints as 15-03-24.
        e1.Graphics.DrawString(blanco & Strings.Right(nu, 7) & " " & Strings.Left(encabezado1, 2) & "-" & Mid(encabezado1, 3, 2) & "-" & Strings.Right(encabezado1, 2) & " " & f_monto & exe1 & exe3 & ali & f_cantidad & tot_bruto & exe5 & ant_int & ypas & c_caja, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
9616:
        encabezado1 = fecha_s


        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & llegada & " " & dias_p & "   " & Strings.Left(encabezado1, 2) & "-" & Mid(encabezado1, 3, 2) & "-" & Strings.Right(encabezado1, 2) & " " & ded_infon & pri_ptu & compan_guard & "       0.00" & pri_vaca & pri_dom & aplic_inte & tot_lari & ded_imss & letras1, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)

9640:
        ' The T sums hold the current employee for the subtotal and are cleared at 9750; the G
        ' sums run over the whole report for the final total and are cleared at 10000.
        T0 = T0 + Val(ant_prest)
        T1 = T1 + Val(ali)
        T2 = T2 + Val(exe1)
        T3 = T3 + Val(exe5)
        T4 = T4 + Val(exe2)
        T5 = T5 + Val(exe3)
        T6 = T6 + Val(letras1)
        T7 = T7 + Val(compan_guard)
        T8 = T8 + Val(tot_bruto)
        T9 = T9 + Val(prestamo)
        T10 = T10 + Val(ant_int)
        T11 = T11 + Val(ypas)
        T12 = T12 + Val(c_caja)
        T13 = T13 + Val(ded_infon)
        T14 = T14 + Val(pri_ptu)
        T141 = T141 + Val(pri_vaca)
        T142 = T142 + Val(pri_dom)
        T15 = T15 + Val(aplic_inte)
        T16 = T16 + Val(tot_lari)
        T17 = T17 + Val(ded_imss)
        T18 = T18 + Val(encabezado)
        T19 = T19 + Val(cota2)
        T20 = T20 + Val(cota_p)

9650:
        G0 = G0 + Val(ant_prest)
        G1 = G1 + Val(ali)
        G2 = G2 + Val(exe1)
        G3 = G3 + Val(exe5)
        G4 = G4 + Val(exe2)
        G5 = G5 + Val(exe3)
        G6 = G6 + Val(letras1)
        G7 = G7 + Val(compan_guard)
        G8 = G8 + Val(tot_bruto)
        G9 = G9 + Val(prestamo)
        G10 = G10 + Val(ant_int)
        G11 = G11 + Val(ypas)
        G12 = G12 + Val(c_caja)
        G13 = G13 + Val(ded_infon)
        G14 = G14 + Val(pri_ptu)
        G141 = G141 + Val(pri_vaca)
        G142 = G142 + Val(pri_dom)
        G15 = G15 + Val(aplic_inte)
        G16 = G16 + Val(tot_lari)
        G17 = G17 + Val(ded_imss)
        G18 = G18 + Val(encabezado)
        G19 = G19 + Val(cota2)
        G20 = G20 + Val(cota_p)
9670:
        dep = Mid(registro_ram, 1, 2)
        ' ANT is set only after the sums, so the next record's key comparison at 9500 sees this
        ' employee.
        ANT = Mid(registro_ram, 1, 4)
        s = 1
        bin = 1
        renglones = 0
9680:
        s = 1
        If control_boton = "T" Then GoTo 9690
        ' Each step that draws lines adds them to renglon_provicional and sets renglonRecibo to
        ' the tag that 10373 uses to continue once the page check passes; tag 2 continues at 9690.
        renglon_provicional = renglon_provicional + 2
        renglonRecibo = 2
        GoTo 10370

9690:
        ' Moves the NOMAS pointer to the next record; a page break taken before this point leaves
        ' the step to 9020 on the next call.
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo 9450

9700:
        Dim tot_par1, tot_parc1, tot_parc2, tot_parc3, tot_parc4, tot_parc5, tot_parc6, tot_parc7, tot_parc8, tot_parc9, tot_parc10, tot_parc11 As String
        Dim letra_par1, letra_par2, letra_par3, letra_par4, letra_par5 As String
        Dim letra_t1, letra_t2, letra_t3, letra_t4, letra_t5, letra_t6 As String
        Dim cant_pati, cant_patc, cant_patc1 As String
        ' Subtotal of the current employee: the D0T days and the T sums, with the same net
        ' differences as the detail line, under a partial rule of 112 dashes.
        num_renglones = D0T
        orden = 7
        NUMEROS1(nu2, num_renglones, orden)
        tot_par1 = nu2
        num_renglones = T0
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc1 = nu2
        num_renglones = T2
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc2 = nu2
        num_renglones = T5
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc3 = nu2
        num_renglones = T1
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc4 = nu2
        num_renglones = T4
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc5 = nu2
        num_renglones = T6
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_par1 = nu2
        num_renglones = T7
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_par2 = nu2
        num_renglones = T8
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_par3 = nu2
        num_renglones = T3
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_par4 = nu2
        num_renglones = T10
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_par5 = nu2
        num_renglones = T11
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_t1 = nu2
        num_renglones = T12
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_t2 = nu2
        num_renglones = T13
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_t3 = nu2
        num_renglones = T14
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_t4 = nu2
        num_renglones = T141
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_t5 = nu2
        num_renglones = T142
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra_t6 = nu2
        num_renglones = T15
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc6 = nu2
        num_renglones = T16
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc7 = nu2
        num_renglones = T17
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc8 = nu2
        num_renglones = T18
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc9 = nu2
        num_renglones = T19
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc10 = nu2
        num_renglones = T20
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        tot_parc11 = nu2
        num_renglones = T0 - T15
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        cant_pati = nu2
        num_renglones = T4 - T16
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        cant_patc = nu2
        num_renglones = T18
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        cant_patc1 = nu2
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & Space(15) & New String("-", 112), nfonts, System.Drawing.Brushes.Black, ytamano, renglon)

9701:
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & tot_par1 & "          " & cant_pati & tot_parc2 & tot_parc3 & tot_parc4 & cant_patc & letra_par3 & letra_par4 & letra_par5 & letra_t1 & letra_t2, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
9702:
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & "                 " & letra_t3 & letra_t4 & letra_par2 & "       0.00" & letra_t5 & letra_t6 & tot_parc6 & tot_parc7 & tot_parc8 & letra_par1, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        ' emp grows once per subtotal, so it counts employees for the line at 9974. Three lines
        ' were drawn here, and tag 5 continues with a blank line at 9720.
        emp = emp + 1
        renglon_provicional = renglon_provicional + 3
        renglonRecibo = 5
        GoTo 10370

9720:
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & Space(85), nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        renglon_provicional = renglon_provicional + 1
        renglonRecibo = 6
        GoTo 10370

9750:
        Dim parc4, parc5, acum6, acum7, acum8, acum9, acum10 As Double
        ' Clears the T sums and D0T before the next employee starts.
        parc5 = 0
        parc4 = 0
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
        T9 = 0
        acum10 = 0
        acum9 = 0
        acum8 = 0
        acum7 = 0
        acum6 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T141 = 0
        T142 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0
9760:
        num4 = num4 + num5
        num3 = num3 + num2
        num1 = num1 + num
        num0 = num0 + num_

9780:
        ' regreso says who called the subtotal: 1, the end of data, goes on to the grand total; 2,
        ' a new employee, resumes that employee's record at 9525.
        If regreso = 1 Then GoTo 9452
        If regreso = 2 Then GoTo 9525
9840:
        ' j is set to 1 once per call and only moves forward, so the lookup expects both NOMAS and
        ' the master file in ascending order of the four-character key. A master key greater than
        ' the wanted one, or the end of the file, means the key is missing, and that employee's
        ' records print without a name line.
        If j > LOF(2) / 600 Then
            saldo = 0
            MsgBox("LA CLAVE " & Mid(registro_ram, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9850:
        FileGet(2, registro_ram1, j, True)
9880:
        If Strings.Left(registro_ram1, 4) > Strings.Left(registro_ram, 4) Then
            saldo = 0
            MsgBox("LA CLAVE " & Mid(registro_ram, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9890:
        If Strings.Left(registro_ram1, 4) <> Strings.Left(registro_ram, 4) Then GoTo 9960
9900:
        Dim nfecha As String
        Dim nom_emp As String
        Dim pos As Double
        ' The entry date comes from positions 73 to 78, with slashes after the first and second
        ' pairs.
        nfecha = Mid(registro_ram1, 73, 2) & "/" & Mid(registro_ram1, 75, 2) & "/" & Mid(registro_ram1, 77, 2)
        ' The name joins 22 characters at position 6 with 15 at position 127, and each dollar sign
        ' in it is drawn as a space.
        nom_emp = Mid(registro_ram1, 6, 22) & Mid(registro_ram1, 127, 15)
        For pos = 1 To Len(nom_emp)
            If Mid(nom_emp, pos, 1) = "$" Then Mid(nom_emp, pos, 1) = " "
        Next pos
        Dim nompuesto As String
        Dim pat As String
        nompuesto = nom_emp
        ' pat prints in three dash-separated groups under the R. F. C. title: characters 28 to 37
        ' and 124 to 126, so ABCD123456XYZ prints as ABCD-123456-XYZ. nu2 here is the 11
        ' characters at position 38, printed after it.
        pat = Mid(registro_ram1, 28, 10) & Mid(registro_ram1, 124, 3)
        nu2 = Mid(registro_ram1, 38, 11)
9910:
        If LAVE = 1 Then
            LAVE = 0
            GoTo 9931
        End If
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & Strings.Left(registro_ram1, 4) & " " & nompuesto & " " & Strings.Left(pat, 4) & "-" & Mid(pat, 5, 6) & "-" & Strings.Right(pat, 3) & "       " & nu2 & " " & nfecha, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
9930:
        ' One name line has been drawn; tag 7 continues at 9931, which returns to the detail lines
        ' of the same record.
        renglon_provicional = renglon_provicional + 1
        renglonRecibo = 7
        GoTo 10370
9931:
        saldo = 0
9940:
        GoTo 9615
9951:
        saldo = 0
9960:
        j = j + 1
        GoTo 9840
9970:
        Dim letra, letra0, letra1, letra2, letra3, letra4, letra5, letra6, letra7, letra8, letra9, letra10 As String
        Dim letra11, letra12, letra13, letra14, letra15, letra16, letra17, letra18, letra19, letra20 As String
        Dim total_7, total_8, total_9 As String
        ' Grand total: the G sums are formatted like the subtotal, with total_7 and total_8 as the
        ' net differences, and drawn after one blank line as two TOTAL lines.
        num_renglones = G0
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra7 = nu2
        num_renglones = G2
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra6 = nu2
        num_renglones = G5
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra5 = nu2
        num_renglones = G1
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra4 = nu2
        num_renglones = G4
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra3 = nu2
        num_renglones = G6
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra2 = nu2
        num_renglones = G7
        orden = 11
        NUMEROS(nu2, num_renglones, orden)
        letra1 = nu2
        num_renglones = G8
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra = nu2
        num_renglones = G3
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra0 = nu2

        num_renglones = G10
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra8 = nu2
        num_renglones = G11
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra9 = nu2
        num_renglones = G12
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra10 = nu2
        num_renglones = G13
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra11 = nu2
        num_renglones = G14
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra12 = nu2
        num_renglones = G141
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra13 = nu2
        num_renglones = G142
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra14 = nu2
        num_renglones = G15
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra15 = nu2

        num_renglones = G16
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra16 = nu2
        num_renglones = G17
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra17 = nu2
        num_renglones = G18
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra18 = nu2
        num_renglones = G19
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra19 = nu2
        num_renglones = G20
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        letra20 = nu2
        num_renglones = G0 - G15
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        total_7 = nu2
        num_renglones = G4 - G16
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        total_8 = nu2
        num_renglones = G18
        orden = 11

        NUMEROS(nu2, num_renglones, orden)
        total_9 = nu2
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & " ", nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        renglon_provicional = renglon_provicional + 1
        renglonRecibo = 9

        GoTo 10370
9971:
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & "TOTAL =          " & total_7 & letra6 & letra5 & letra4 & total_8 & letra & letra0 & letra8 & letra9 & letra10, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
9972:
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & "                 " & letra11 & letra12 & letra1 & "       0.00" & letra13 & letra14 & letra15 & letra16 & letra17 & letra2, nfonts, System.Drawing.Brushes.Black, ytamano, renglon)

        ' Tag 11 continues with a blank line at 9973 and then the employee count at 9974.
        renglon_provicional = renglon_provicional + 2
        renglonRecibo = 11
        LAVE = 1
        GoTo 10370
9973:
        renglon = renglon + ypos
        e1.Graphics.DrawString(blanco & " ", nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
        renglon_provicional = renglon_provicional + 1
        renglonRecibo = 12
        GoTo 10370
9974:
        renglon = renglon + ypos
        ' Last line of the report: the number of subtotals drawn.
        e1.Graphics.DrawString(blanco & "NUMERO DE EMPLEADOS     = " & Str(emp), nfonts, System.Drawing.Brushes.Black, ytamano, renglon)
10000:
        Dim acu1, acu2, acu3, acu4, acu5 As Double
        ' After the count, clears G0 to G15, G141 and G142 and the matching T sums; the flow then
        ' reaches 15000 through 9453.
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
        acu1 = 0
        acu2 = 0
        acu3 = 0
        acu4 = 0
        acu5 = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G141 = 0
        G142 = 0
        G15 = 0
10010:
        num4 = 0
        num3 = 0
        num1 = 0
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
        T9 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T141 = 0
        T142 = 0
        T15 = 0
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
        G141 = 0
        G142 = 0
        G15 = 0

10050:
        GoTo 9453

10370:
        ' Page check after each drawing step. A recibo of 0 or 1 breaks to a new page when the
        ' body passes tope; any other value redraws the header on the same page when the body
        ' passes tope2.
        If recibo = 0 Or recibo = 1 Then
        Else
            GoTo 10372
        End If
10371:
        If renglon_provicional > tope And (renglonRecibo = 5 Or renglonRecibo = 6) Then
            ' The record that overflowed the page is read again on the next call: RC is
            ' stepped back by one here, and 9020 adds one back. s = 0 makes that record start
            ' a new employee, and ANT = "" tells 9451 and 9465 that the subtotal is drawn (s
            ' alone cannot: 313 clears it on every page when a department is chosen).
            RC = RC - 1
            s = 0
            ANT = ""
            e1.HasMorePages = True
            GoTo 16000
        End If
        If renglon_provicional > tope And renglonRecibo = 7 Then
            RC = RC - 1
            s = 0
            ' LAVE = 1 tells 9910 that this employee's name line is already on the previous
            ' page, so the re-read record goes straight to its detail lines, and 9590 that its
            ' days are already summed.
            LAVE = 1
            e1.HasMorePages = True
            GoTo 16000
        End If
        ' Any other tag breaks the page with no rewind: after a detail line, the next call resumes
        ' at the next record, and after the end of data it re-enters through 9451.
        If renglon_provicional > tope Then
            e1.HasMorePages = True
            GoTo 16000
        End If
        GoTo 10373

10372:
        ' In this mode no new page is requested: the counter restarts, the page number grows, and
        ' the header is drawn further down the same page, returning to 10373 through bandc 2.
        If renglon_provicional > tope2 Then
            renglon_provicional = 1
            HO = HO + 1
            bandc = 2
            GoTo 9030
        End If
10373:
        ' Resumes the step that follows the one which drew lines, chosen by its renglonRecibo tag.
        If renglonRecibo = 2 Then
            GoTo 9690
        End If

        If renglonRecibo = 5 Then
            GoTo 9720
        End If

        If renglonRecibo = 6 Then
            GoTo 9750
        End If

        If renglonRecibo = 7 Then
            GoTo 9931
        End If

        If renglonRecibo = 8 Then
            GoTo 9951
        End If

        If renglonRecibo = 9 Then
            GoTo 9971
        End If

        If renglonRecibo = 11 Then
            GoTo 9973
        End If

        If renglonRecibo = 12 Then
            GoTo 9974
        End If
19000:
        ' Combo4 N shows the raw day count; otherwise the department's factor is looked up by the
        ' record's group code and the days are rescaled.
        If Combo4.Text = "N" Then
            nu5 = cota
            GoTo 19040
        End If
        x = 1
        GoTo 20040
19001:
        Dim factor As Double
        factor = Val(alta_depto)
19010:
        ' Factors 1 to 6 scale to seven days (factor 6 and cota 12 give 14), 13 and 15 scale to
        ' fifteen (13 days at factor 13 give 15), and 7 or 10 leave cota unchanged. For any other
        ' factor, nu5 keeps the value it already had.
        If factor >= 1 And factor <= 6 Then
            nu5 = 7 / factor * cota
        End If
19020:
        If factor = 10 Then
            nu5 = 10 / factor * cota
        End If
19030:
        If factor = 13 Or factor = 15 Then
            nu5 = 15 / factor * cota
        End If
        If factor = 7 Then
            nu5 = 7 / factor * cota
        End If
19040:
        GoTo 9526

20040:
        ' Scans the department file from record 1 for the group pag_apl and takes the factor from
        ' characters 132 and 133; when no record matches, alta_depto keeps whatever it held
        ' before.
        If x > LOF(4) / 150 Then
            hx = 1
            GoTo 19001
        End If
20050:
        FileGet(4, archivo22, x, True)
20070:
        If Mid(archivo22, 4, 2) <> pag_apl Then GoTo 20110
20080:
        alta_depto = Mid(archivo22, 132, 2)
        hx = 0
        GoTo 19001
20110:
        x = x + 1
        GoTo 20040

15000:
        ' Deletes the scratch file so that the next print job builds it again from the period
        ' file.
        FileClose()
        If Dir$(La400.Text & "NOMAS" & cvta5 & ".TXT", vbNormal) <> "" Then Kill(La400.Text & "NOMAS" & cvta5 & ".TXT")

16000:
        ' Common exit: closes every open file, hides the progress bar and removes this call's
        ' lock.
        FileClose()
        ProgressBar1.Visible = False
        If Dir$(La400.Text & "duro282" & cvta5 & ".txt", vbNormal) <> "" Then Kill(La400.Text & "duro282" & cvta5 & ".txt")
11112:

    End Sub

End Class
