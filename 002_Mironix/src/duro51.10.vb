' Prints payroll receipts. imprimir5 draws one page per call: it reads layout settings, labels and
' company data from small text files in the folder held in La400.Text, then walks the payroll
' record file and draws one receipt for each record that passes the filter. Control moves by GoTo
' between labeled blocks. A matching record is sliced into amounts, its employee is looked up in
' the master file and its department in the department table, and its perceptions and deductions
' are collected into two parallel arrays. Those arrays are printed side by side with totals before
' the next record is read. RC is not declared here and keeps the current record number across page
' calls, while pepe counts the lines used on the page and decides when HasMorePages is set.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has the PrintPage handler signature and draws one page per call. Every counter except RC is
    ''' local, so receipt, slot and line counters restart on each page. File numbers 1 to 3 stay
    ''' open until FIN closes them all.
    ''' </summary>
    Private Sub imprimir5(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim Celda As Double
        Dim letras, letras1, tipo_letra As String

        'PARA LAS LINEAS***************************************************
        Dim PosLinea1, PosLinea2 As Single
        Dim FacLinea, horaLinea As Double
        Dim Pos1, Pos2, Pos3, Posd1, Posd2, Posd3, Posd4, FacLineas, facINCAP, rctx, texlin As Double
        Dim lin1 As String

        Dim Thisfont4, Thisfont5 As Font
        Dim lineadorito4, lecur, lecurf As Single
        Dim MARGEN0, MARGEN5 As Single

        Dim Rlin, tlin, tinf, tiss, tiisr, THornor, TRC, R1 As Double

        Dim letcia, letnom, letnomp, letdep, acumu, acumul As String
        Dim leyen1, leyen2, leyen3, leyen4, leyen5, leyen6 As String
        Dim fec1, fec2, da1, Incap1, Faltas2, mas5 As String

        Dim FolioRec, rech, HU, TE, recx As String
        Dim FA As Double
        Dim FalF

        Dim etiqP1, etiqP2, etiqP3, etiqP4, etiqP5, etiqP6 As String
        Dim etiqD1, etiqD2, etiqD3, etiqD4, etiqD5, etiqD6, etiqD7 As String

        Dim perme(), perme1() As String

        Dim datcia, Nombre_Empresa, SR21, rfc271, IDSS, agui73, pun2, cont2 As String
        Dim zeta, aeia, xyz As Double
        Dim gati As String
        Dim zip1, idjubi, pepe As Double
        Dim tipoINPUT As String

        Dim depto, nomdept, nomdept1, rfc1, cvedepto1, cvedepto As String
        Dim xy, destino, gd, siencuentras, jfoo, cd2, se_fue, datodepor As Double
        Dim cvepto1, MTP13, DEP1, Deptoanter As String

        Dim cta2, cta3, cta4, cta5, cta6, cta8, cta9, cta10, cta11, cta12, cta13, cta14, cta15, cta16, cta17 As String
        Dim artcto1, artcto2, artcto3, artcto4, artcto5, artcto6, artcto7, artcto8, artcto9, artcto10, artcto11, artcto12 As String
        Dim FLcta7, FLcta13, FLcta14, FLcta15, FLcta16, FLcta17, FLcta18 As String
        Dim col, col1, nom, prestamo, ptu, aguinaldo, horasext, PrestamoImmose1, pinata As String
        Dim fondoa, PERCEBS, septimo, septvac, infona, fonaco1, horas, rec4, NDPT4, NDPT5 As String

        Dim coma, valor, z, CalculaCampo As Double
        Dim RESULT As String

        Dim Nombr, NOMBRE1, reloj, REG1, nominera, fechanac, L2 As String
        Dim ddd, numero1, Minutitos2, Hrs3 As Double
        Dim Horasdoble, HorasTriple, Tope As String

        Dim vueltas, vueltas1, renglon, blanco, limite As Double
        Dim sueldo, Vac, alt, alt1, ahorro, fondoa2, linea As String
        Dim totaperc, neto1 As Double
        Dim totper, totded, etiqneto As String

        With List1
            ' When nothing is selected, Celda is -1 and letras is left unassigned until the check
            ' below sets it empty. Otherwise the last four characters of the selected item become
            ' the employee code compared with the first four characters of each payroll record.
            Celda = .SelectedIndex
            If .SelectedIndex > -1 Then
                Celda = .SelectedIndex
                letras = Microsoft.VisualBasic.Right(List1.Items(Celda), 4)
            End If
        End With
        If Celda < 0 Then letras = ""
        letras1 = letras

        ' La400.Text is the folder prefix for most settings and data files. LETRAS.TXT holds the
        ' font family used for both receipt fonts.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, tipo_letra)
        FileClose(1)

        ' PosLinea1 and PosLinea2 are the point sizes of the two fonts. FacLinea sets how many
        ' body rows a receipt is padded to, and horaLinea sets how many blank lines precede the
        ' employee name.
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        Input(1, PosLinea1)
        Input(1, PosLinea2)
        Input(1, FacLinea)
        Input(1, horaLinea)
        FileClose(1)

        ' Of these values only rctx, texlin and Posd4 affect the drawing. rctx is the width of the
        ' blank prefix lin1 placed before every line, a nonzero texlin makes both fonts bold, and
        ' Posd4 adds blank rows in formats 1 and 3.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, Pos1)
        Input(1, Pos2)
        Input(1, Pos3)
        Input(1, Posd1)
        Input(1, Posd2)
        Input(1, Posd3)
        Input(1, Posd4)
        Input(1, FacLineas)
        Input(1, facINCAP)
        Input(1, rctx)
        lin1 = Space(rctx)
        Input(1, texlin)
        FileClose(1)

        MARGEN0 = e.MarginBounds.Left

        If texlin = 0 Then
            Thisfont4 = New Font(tipo_letra, PosLinea2, FontStyle.Regular)
            Thisfont5 = New Font(tipo_letra, PosLinea1, FontStyle.Regular)
        Else
            Thisfont4 = New Font(tipo_letra, PosLinea2, FontStyle.Bold)
            Thisfont5 = New Font(tipo_letra, PosLinea1, FontStyle.Bold)
        End If

        ' Vertical position is purely cumulative: it starts 30 units above one line height, and
        ' each drawn line advances it by lecur, or once by lecurf after the leading blanks.
        ' MARGEN5 shifts all text 100 units left of the page margin.
        lineadorito4 = Thisfont4.GetHeight(e.Graphics) - 30
        lecur = Thisfont4.GetHeight(e.Graphics)
        lecurf = Thisfont5.GetHeight(e.Graphics)

        MARGEN5 = e.MarginBounds.Left - 100

        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, Rlin)
        Input(1, tlin)
        Input(1, tinf)
        Input(1, tiss)
        Input(1, tiisr)
        Input(1, THornor)
        Input(1, TRC)
        Input(1, R1)
        FileClose(1)

        ' FileGet with the fixed-length flag reads as many characters as the target string already
        ' holds. For that reason each buffer is pre-filled with spaces to its file's record
        ' length: 325, 600, 150 or 140.
        letcia = New String(" "c, 325)
        letnom = New String(" "c, 600)
        letnomp = New String(" "c, 600)
        letdep = New String(" "c, 150)
        acumu = New String(" "c, 140)
        acumul = New String(" "c, 140)
        leyen1 = New String(" "c, 65)
        leyen2 = New String(" "c, 65)
        leyen3 = New String(" "c, 65)
        leyen4 = New String(" "c, 65)
        leyen5 = New String(" "c, 65)
        leyen6 = New String(" "c, 65)

        ' These two files come from the current directory rather than La400. The first gives the
        ' department code to print, and the second gives the value compared with positions 489-490
        ' of each record.
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, FolioRec)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, rech)
        FileClose(1)

        ' Pads rech to exactly two characters, so "7" becomes "7 ", which lets it be compared with
        ' a two-character field.
        rech = Microsoft.VisualBasic.Left(rech & "  ", 2)

        FileOpen(1, La400.Text + "LEYENDA.TXT", OpenMode.Random, , , 65)
        FileGet(1, leyen1, 1, True)
        fec1 = leyen1
        FileGet(1, leyen2, 2, True)
        fec2 = leyen2
        FileGet(1, leyen3, 3, True)
        da1 = leyen3
        FileGet(1, leyen4, 4, True)
        Incap1 = leyen4
        FileGet(1, leyen5, 5, True)
        Faltas2 = leyen5
        FileGet(1, leyen6, 6, True)
        mas5 = leyen6
        FileClose()

        ' HU is the suffix that selects which PERCEB, DEDUCB, CIA, MSTNOM, NOMAS and MSTDEP files
        ' are opened.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, HU)
        FileClose(1)

        ' TE must be "S" for the amount at position 84 to be printed and counted in the totals.
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, TE)
        FileClose(1)

        ' FA and FalF choose the labels of two deductions: 0 or 3 prints "Pension Alimenticia",
        ' and any other value prints "Fondo de Ahorro".
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, FA)
        FileClose(1)

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, FalF)
        FileClose(1)

        ' Record 1 holds six perception labels in 20-character slots, of which the first 19
        ' characters are used; for example, slot 2 starts at character 21.
        FileOpen(1, La400.Text + "PERCEB" + HU + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, acumu, 1, True)
        FileClose()

        etiqP1 = Mid(acumu, 1, 19)
        etiqP2 = Mid(acumu, 21, 19)
        etiqP3 = Mid(acumu, 41, 19)
        etiqP4 = Mid(acumu, 61, 19)
        etiqP5 = Mid(acumu, 81, 19)
        etiqP6 = Mid(acumu, 101, 19)
        FileClose(1)

        ' Same slot layout, holding seven deduction labels.
        FileOpen(1, La400.Text + "DEDUCB" + HU + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, acumul, 1, True)
        FileClose()

        etiqD1 = Mid(acumul, 1, 19)
        etiqD2 = Mid(acumul, 21, 19)
        etiqD3 = Mid(acumul, 41, 19)
        etiqD4 = Mid(acumul, 61, 19)
        etiqD5 = Mid(acumul, 81, 19)
        etiqD6 = Mid(acumul, 101, 19)
        etiqD7 = Mid(acumul, 121, 19)
        FileClose(1)

        ' recx selects the receipt format. Formats 1 and 3 count 27 lines per receipt and add
        ' extra spacing, while the other values count 18 lines and use five blank separator lines.
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, recx)
        FileClose(1)

        ' A selected employee overrides the department filter by blanking FolioRec. Otherwise the
        ' code is left-padded to two digits, so "5" becomes "05" and an empty value becomes "00".
        If letras1 = "" Then
            FolioRec = Microsoft.VisualBasic.Right("00" & FolioRec, 2)
        Else
            FolioRec = ""
        End If

        ' Slots are filled from 1 upward and slot 0 is never used. xyz and aeia always point at
        ' the next free slot.
        ReDim perme(0 To 50)
        ReDim perme1(0 To 100)

        'NOMBRE DE LA EMPRESA
        FileOpen(1, La400.Text + "CIA" + HU + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, letcia, 1, True)
        datcia = Microsoft.VisualBasic.Left(letcia, 255)
        FileClose(1)

        Nombre_Empresa = Mid(datcia, 1, 45)
        SR21 = Mid(datcia, 58, 15)
        rfc271 = Mid(datcia, 85, 15)
        IDSS = Mid(datcia, 114, 15)
        FileClose(1)

        agui73 = Mid(datcia, 86, 14)

        pun2 = Mid(letcia, 307, 18)

        cont2 = "MSTNOM" + HU + ".TXT"
        ' File 2 is the employee master searched for headers, file 1 is the payroll file walked by
        ' RC, and file 3 is the department table.
        FileOpen(2, La400.Text + cont2, OpenMode.Random, , , 600)

        ' zeta is the master-file search position; aeia and xyz are the next free deduction and
        ' perception slots.
        zeta = 1
        aeia = 1
        xyz = 1

        gati = Space(3)

        FileOpen(1, La400.Text + "NOMAS" + HU + ".TXT", OpenMode.Random, , , 600)

        ' RC keeps its value from one page call to the next, and this step advances it before the
        ' first read of the page.
        RC = RC + 1
        zip1 = 0
        ' pepe counts lines used on the page, starting at 1.
        idjubi = 1
        pepe = 1

        ProgressBar1.Minimum = 0
        ' The bar gets one step per 600-byte payroll record.
        ProgressBar1.Maximum = LOF(1) / 600

        ProgressBar1.Visible = True

        tipoINPUT = "####,###.##"

        FileOpen(3, La400.Text + "MSTDEP" + HU + ".TXT", OpenMode.Random, , , 150)

        ' The record loop starts at fjk; the label blocks in between are only reached by jumps.
        GoTo fjk

jlk:
        ' Reached after a master-file match. It starts the department search at record 1 with an
        ' empty name.
        depto = Mid(letnomp, 191, 2)
        xy = 1
        nomdept = ""
        GoTo zzzz

siguelo:
        ' Turns both six-character codes taken from positions 6-11 and 12-17 into slash form, for
        ' example "123456" into "12/34/56".
        nomdept1 = nomdept
        rfc1 = Microsoft.VisualBasic.Left(rfc271, 15)
        cvedepto1 = Microsoft.VisualBasic.Left(cvedepto1, 2) + "/" + Mid(cvedepto1, 3, 2) + "/" + Microsoft.VisualBasic.Right(cvedepto1, 2)
        cvedepto = Microsoft.VisualBasic.Left(cvedepto, 2) + "/" + Mid(cvedepto, 3, 2) + "/" + Microsoft.VisualBasic.Right(cvedepto, 2)
        GoTo encabezado

fjk:
        ' Past the last record, destino = 1 makes finpagina end the job after its page check.
        If RC > LOF(1) / 600 Then
            destino = 1
            GoTo finpagina
        End If

        FileGet(1, letnomp, RC, True)
        gd = 1

        ' There are three filters. A selected employee must match the first four characters.
        ' FolioRec "" or "00" with no employee selected lets every record through. Any other
        ' FolioRec requires both the department (191-192) and rech (489-490) to match.
        If FolioRec = "" Or FolioRec = "00" Then
            If letras1 <> "" Then
                If Microsoft.VisualBasic.Left(letnomp, 4) = letras1 Then GoTo SIGUE1
                GoTo nextrecord
            End If
        Else
            If Mid(letnomp, 191, 2) = FolioRec And Mid(letnomp, 489, 2) = rech Then GoTo SIGUE1
            GoTo nextrecord
        End If

SIGUE1:
        ' cd2 stays 0 until the first receipt on this page is finished, so the first match prints
        ' without a page check. Later matches go through finpagina with destino = 2, which returns
        ' to PASO while the page has room.
        If cd2 <> 0 Then
            jfoo = 1
            destino = 2
            GoTo finpagina
        End If

PASO:
        ' Records that at least one record matched, for the end-of-file message.
        siencuentras = 1

        ' Slices the payroll record by fixed positions. Most amounts are 11 characters; the
        ' 8-character ones get the three-space gati prefix, so every amount fills the 11-character
        ' amount column of the receipt rows.
        cvepto1 = Mid(letnomp, 197, 8)
        MTP13 = Mid(letnomp, 205, 8)

        DEP1 = Mid(letnomp, 1, 4)

        cta2 = Mid(letnomp, 18, 8)
        cta3 = Mid(letnomp, 26, 8)
        FLcta7 = Mid(letnomp, 481, 8)

        artcto1 = Mid(letnomp, 36, 11)
        artcto2 = Mid(letnomp, 48, 11)
        artcto3 = Mid(letnomp, 60, 11)

        rec4 = Mid(letnomp, 489, 2)
        cta16 = gati + Mid(letnomp, 491, 8)

        artcto4 = Mid(letnomp, 72, 11)
        artcto5 = Mid(letnomp, 156, 11)
        artcto6 = Mid(letnomp, 108, 11)
        artcto7 = Mid(letnomp, 84, 11)
        artcto8 = Mid(letnomp, 96, 11)
        cta11 = gati + Mid(letnomp, 501, 8)
        cta10 = gati + Mid(letnomp, 509, 8)
        cta9 = gati + Mid(letnomp, 517, 8)
        cta8 = gati + Mid(letnomp, 525, 8)
        cta6 = gati + Mid(letnomp, 533, 8)
        cta5 = gati + Mid(letnomp, 541, 8)
        col = Mid(letnomp, 222, 11)

        col1 = Mid(letnomp, 234, 11)

        nom = Mid(letnomp, 246, 11)

        prestamo = Mid(letnomp, 438, 11)
        ptu = Mid(letnomp, 258, 11)
        aguinaldo = Mid(letnomp, 270, 11)
        cta17 = gati + Mid(letnomp, 281, 8)

        FLcta18 = gati + "     .00"
        horasext = Mid(letnomp, 180, 11)

        PrestamoImmose1 = gati + Mid(letnomp, 289, 8)

        cta12 = gati + Mid(letnomp, 345, 8)

        cta13 = gati + Mid(letnomp, 353, 8)

        cta14 = gati + Mid(letnomp, 361, 8)

        artcto9 = gati + Mid(letnomp, 449, 8)

        artcto10 = Mid(letnomp, 84, 11)

        artcto11 = Mid(letnomp, 270, 11)

        ' Without TE = "S", the position-84 amount is zeroed in artcto7 and artcto10. The etiqP5
        ' row is then skipped and the amount drops out of totaperc, and only pinata keeps the raw
        ' text.
        If TE <> "S" Then
            artcto7 = "       0.00"
            artcto10 = "       0.00"
            pinata = Mid(letnomp, 84, 11)
        End If

        fondoa = gati + Mid(letnomp, 417, 8)

        PERCEBS = gati + Mid(letnomp, 337, 8)

        cta4 = Mid(letnomp, 120, 11)

        artcto12 = Mid(letnomp, 144, 11)

        cta15 = gati + Mid(letnomp, 409, 8)
        septimo = gati + Mid(letnomp, 457, 8)
        septvac = gati + Mid(letnomp, 465, 8)

        infona = Mid(letnomp, 131, 12)
        fonaco1 = Mid(letnomp, 168, 11)

        depto = Mid(letnomp, 191, 2)

        FLcta16 = Mid(letnomp, 297, 8)

        FLcta17 = Mid(letnomp, 305, 8)

        horas = Mid(letnomp, 213, 8)

        ' Adds artcto2 divided by horas to cta2. For example, artcto2 700 and horas 56 add 12.5 to
        ' a cta2 of 250, giving 262.5 before NUMEROS2 is called with z = 8 and RESULT is read
        ' back. A zero on either side adds nothing, which avoids dividing by zero.
        If Val(artcto2) > 0 And Val(horas) > 0 Then
            coma = Val(artcto2) / Val(horas)
        Else
            coma = 0
        End If

        valor = Val(cta2) + coma

        z = 8

        Call NUMEROS2(RESULT, valor, z)

        cta2 = RESULT

        cvedepto1 = Mid(letnomp, 6, 6)
        cvedepto = Mid(letnomp, 12, 6)

        NDPT4 = cvedepto1
        NDPT5 = cvedepto

        FLcta14 = Mid(letnomp, 374, 11)

        FLcta15 = Mid(letnomp, 386, 11)

        FLcta13 = Mid(letnomp, 398, 11)

        ' cd2 = 0 covers the first receipt of a page, and jfoo = 1 is set at SIGUE1 for each later
        ' one, so every printed receipt goes through the header search.
        If cd2 = 0 Or jfoo = 1 Then GoTo uufoo

nexte:
        ' Moves on to building and printing the concept rows.
        se_fue = 0
        GoTo conceptos

marcado:
        ' Reached after a receipt is printed. cd2 = 1 sends the next match through the page check
        ' at SIGUE1.
        Deptoanter = Mid(letnomp, 1, 4)
        cd2 = 1
        zip1 = 1
        datodepor = 0

nextrecord:
        ' Advances RC and loops back to fjk.
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo fjk

uufoo:
        ' zeta only moves forward while matches are found, so both files should hold employees
        ' in the same order. With no match, zeta restarts at 1, the header is skipped and the
        ' flow goes straight to the concept rows.
        If zeta > LOF(2) / 600 Then
            jfoo = 0
            zeta = 1 : Horasdoble = horasext : HorasTriple = ""
            GoTo nexte
        End If

        ' A master record matches when its first four characters equal those of the payroll
        ' record.
        FileGet(2, letnom, zeta, True)

        If Microsoft.VisualBasic.Left(letnom, 4) = Microsoft.VisualBasic.Left(letnomp, 4) Then GoTo jlk
        GoTo nextrecord1

encabezado:
        ' The name joins two master-record segments of 22 and 15 characters and turns every "$"
        ' into a space.
        Nombr = Mid(letnom, 6, 22) + Mid(letnom, 127, 15)

        For ddd = 1 To Len(Nombr)
            If Mid(Nombr, ddd, 1) = "$" Then Mid(Nombr, ddd, 1) = " "
        Next ddd

        NOMBRE1 = Nombr

        reloj = Mid(letnom, 28, 10) + Mid(letnom, 124, 3)

        REG1 = Mid(letnom, 38, 11)
        nominera = Mid(letnom, 50, 11)
        fechanac = Mid(letnom, 93, 18)
        L2 = Mid(letnom, 161, 20)

        ' Positions 157-160 hold hours and minutes, combined into decimal hours and capped at 8.
        ' For example, "07" and "30" give 7.5, and "09" and "00" give 8.
        numero1 = Val(Mid(letnom, 157, 2))

        Minutitos2 = Val(Mid(letnom, 159, 2))

        Hrs3 = numero1 + (Minutitos2) / 60

        If Hrs3 > 8 Then
            Hrs3 = 8
        End If

        '''''''''''''''''' SEC PARA ANALIZAR SI TIENE HORAS DOBLES
        If Val(FLcta7) > 0 And Hrs3 > 0 Then
            CalculaCampo = Val(cta3) * (Val(FLcta16) / Hrs3) * 2
            Call NUMEROS(RESULT, CalculaCampo, 11)
            Horasdoble = RESULT
        Else
            Call NUMEROS(RESULT, Val(horasext), 11)
            Horasdoble = RESULT
        End If

        Call NUMEROS(RESULT, Val(horasext) - Val(Horasdoble), 11)
        HorasTriple = RESULT

        Call NUMEROS(RESULT, Val(cta3) + Val(FLcta7), 8)
        Tope = RESULT

        ' The header is one line, then horaLinea blank lines, then the name, then department with
        ' L2, cta2 and FLcta16, then clock, register and the two slash codes joined by AL, then
        ' two blank lines.
        e.Graphics.DrawString(lin1 + " ", Thisfont5, Brushes.Black, MARGEN5, lineadorito4)

        For vueltas = 1 To horaLinea
            lineadorito4 = lineadorito4 + lecur
            e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
        Next vueltas

        lineadorito4 = lineadorito4 + lecurf
        e.Graphics.DrawString(lin1 + Space(20) + Mid(letnom, 1, 4) + " " + NOMBRE1, Thisfont4, Brushes.Black, MARGEN5, lineadorito4)

        lineadorito4 = lineadorito4 + lecur
        e.Graphics.DrawString(lin1 + Space(20) + Microsoft.VisualBasic.Left(nomdept1, 15) + "        " + L2 + "         " + cta2 + "         " + FLcta16, Thisfont4, Brushes.Black, MARGEN5, lineadorito4)

        lineadorito4 = lineadorito4 + lecur
        e.Graphics.DrawString(lin1 + Space(20) + reloj + "         " + REG1 + "                    " + cvedepto1 + " AL " + cvedepto, Thisfont4, Brushes.Black, MARGEN5, lineadorito4)

        lineadorito4 = lineadorito4 + lecur
        e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
        lineadorito4 = lineadorito4 + lecur
        e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)

        ' jfoo is cleared before the concept rows; SIGUE1 sets it again for the next match.
        jfoo = 0
        GoTo nexte

nextrecord1:
        ' Tries the next master record. zeta is not reset after a match, so the next search starts
        ' where this one was found.
        zeta = zeta + 1
        GoTo uufoo

finpagina:
        ' Adds the height of the receipt about to be printed. For formats 1 and 3 pepe goes 1, 28,
        ' 55, so the third receipt exceeds 53 and moves to a new page. For other formats the count
        ' restarts at 1 and printing continues on the same page.
        If Val(recx) = 1 Or Val(recx) = 3 Then
            pepe = pepe + 27
        Else
            pepe = pepe + 18
        End If

        If Not (Val(recx) = 1 Or Val(recx) = 3) Then
            If pepe > 53 Then
                pepe = 1
                GoTo ssas
            End If
        End If

        If pepe > 53 Then GoTo masPaginas

ssas:
        ' destino records where finpagina was entered from: 1 for end of file, 2 for a matched
        ' record waiting to print.
        If destino = 1 Then GoTo finArchivo
        If destino = 2 Then GoTo PASO

zzzz:
        Do
            ' The department table is searched from the start for every receipt. If no code
            ' matches, nomdept stays empty.
            If xy > LOF(3) / 150 Or xy < 1 Then GoTo siguelo
            FileGet(3, letdep, xy, True)
            ' Department records carry the two-character code at positions 4-5 and a 40-character
            ' name from position 12.
            If Mid(letdep, 4, 2) = depto Then
                nomdept = Mid(letdep, 12, 40)
                GoTo siguelo
            End If
            xy = xy + 1
        Loop

conceptos:
        ' sueldo is cta4 minus septimo, so the Sueldo and Septimo Dia rows split cta4. For
        ' example, cta4 1000 and septimo 142.86 give rows of 857.14 and 142.86. Vacaciones is
        ' split from artcto2 in the same way.
        Call NUMEROS(RESULT, Val(cta4) - Val(septimo), 11)
        sueldo = RESULT

        ' A concept gets a row only when its amount is positive. Each row is a 19-character label
        ' followed by the 11-character amount.
        If Val(sueldo) > 0 Then
            perme(xyz) = "Sueldo             " + sueldo
            xyz = xyz + 1
        End If
        If Val(septimo) > 0 Then
            perme(xyz) = "Septimo Dia        " + septimo
            xyz = xyz + 1
        End If
        If Val(Horasdoble) > 0 Then
            perme(xyz) = "Horas Extras Dobles" + Horasdoble
            xyz = xyz + 1
        End If
        If Val(HorasTriple) > 0 Then
            perme(xyz) = "Horas Extras Triple" + HorasTriple
            xyz = xyz + 1
        End If
        If Val(col) > 0 Then
            perme(xyz) = etiqP1 + col
            xyz = xyz + 1
        End If
        If Val(col1) > 0 Then
            perme(xyz) = etiqP2 + col1
            xyz = xyz + 1
        End If
        If Val(artcto1) > 0 Then
            perme(xyz) = etiqP3 + artcto1
            xyz = xyz + 1
        End If
        If Val(nom) > 0 Then
            perme(xyz) = etiqP4 + nom
            xyz = xyz + 1
        End If
        If Val(prestamo) > 0 Then
            perme(xyz) = etiqP6 + prestamo
            xyz = xyz + 1
        End If
        If Val(cta11) > 0 Then
            perme(xyz) = "ISR A FAVOR ANUAL  " + cta11
            xyz = xyz + 1
        End If
        If Val(cta10) > 0 Then
            perme(xyz) = "ISR AJUSTADO SUBSID" + cta10
            xyz = xyz + 1
        End If
        If Val(cta9) > 0 Then
            perme(xyz) = "SUBSIDI PAG. ERROR " + cta9
            xyz = xyz + 1
        End If
        If Val(ptu) > 0 Then
            perme(xyz) = "PTU                " + ptu
            xyz = xyz + 1
        End If
        If Val(artcto3) > 0 Then
            perme(xyz) = "Aguinaldo          " + artcto3
            xyz = xyz + 1
        End If

        Call NUMEROS(RESULT, Val(artcto2) - Val(septvac), 11)
        Vac = RESULT

        If Val(Vac) > 0 Then
            perme(xyz) = "Vacaciones         " + Vac
            xyz = xyz + 1
        End If
        If Val(septvac) > 0 Then
            perme(xyz) = "Septimo Dia Vac.   " + septvac
            xyz = xyz + 1
        End If
        If Val(artcto8) > 0 Then
            perme(xyz) = "Prima Vacacional   " + artcto8
            xyz = xyz + 1
        End If
        If Val(artcto4) > 0 Then
            perme(xyz) = "Prima Dominical    " + artcto4
            xyz = xyz + 1
        End If
        If Val(artcto7) > 0 Then
            perme(xyz) = etiqP5 + artcto7
            xyz = xyz + 1
        End If
        If Val(artcto11) > 0 Then
            perme(xyz) = "Subsidio P/ Empleo " + artcto11
            xyz = xyz + 1
        End If
        If Val(FLcta14) > 0 Then
            perme(xyz) = "Indem 90 Dias      " + FLcta14
            xyz = xyz + 1
        End If
        If Val(FLcta15) > 0 Then
            perme(xyz) = "Indem 20 Dias      " + FLcta15
            xyz = xyz + 1
        End If
        If Val(FLcta13) > 0 Then
            perme(xyz) = "Prima Antiguedad   " + FLcta13
            xyz = xyz + 1
        End If

        ' A leading "-" in the 12-character infona marks a negative value. Dropping the first
        ' character leaves the magnitude, so "-     150.00" gives "     150.00", which is printed
        ' as a subsidy perception and added to net while alt is zero. Otherwise the value becomes
        ' alt, an ISR deduction, and alt1 is zero.
        If Microsoft.VisualBasic.Left(infona, 1) = "-" Then
            alt1 = Microsoft.VisualBasic.Right(infona, 11)
            alt = "      0.0"
        Else
            alt = Microsoft.VisualBasic.Right(infona, 11)
            alt1 = "        .00"
            GoTo israzo
        End If

        perme(xyz) = "Subsidio P/ Empleo " + alt1
        xyz = xyz + 1

israzo:
        If Microsoft.VisualBasic.Left(infona, 1) <> "-" Then
            If Val(Microsoft.VisualBasic.Right(infona, 11)) > 0 Then
                perme1(aeia) = "ISR                " + Microsoft.VisualBasic.Right(infona, 11)
                aeia = aeia + 1
            End If
        End If

        If Val(artcto12) > 0 Then
            perme1(aeia) = "IMSS               " + artcto12
            aeia = aeia + 1
        End If
        If Val(cta14) > 0 Then
            perme1(aeia) = "R.C.V.             " + cta14
            aeia = aeia + 1
        End If
        If Val(artcto9) > 0 Then
            perme1(aeia) = etiqD6 + artcto9
            aeia = aeia + 1
        End If
        If Val(cta8) > 0 Then
            perme1(aeia) = "ISR A PAGAR ANUAL  " + cta8
            aeia = aeia + 1
        End If
        If Val(cta6) > 0 Then
            perme1(aeia) = "AJUSTE AL SUBSIDIO " + cta6
            aeia = aeia + 1
        End If
        If Val(cta5) > 0 Then
            perme1(aeia) = "AJUSTE EN SUB.PAGAD" + cta5
            aeia = aeia + 1
        End If
        If Val(fonaco1) > 0 Then
            perme1(aeia) = "INFONAVIT          " + fonaco1
            aeia = aeia + 1
        End If
        If Val(artcto6) > 0 Then
            perme1(aeia) = "FONACOT 1          " + artcto6
            aeia = aeia + 1
        End If
        If Val(cta15) > 0 Then
            perme1(aeia) = etiqD5 + cta15
            aeia = aeia + 1
        End If
        If Val(artcto5) > 0 Then
            perme1(aeia) = etiqD1 + artcto5
            aeia = aeia + 1
        End If
        If Val(cta17) > 0 Then
            perme1(aeia) = etiqD2 + cta17
            aeia = aeia + 1
        End If
        If Val(PrestamoImmose1) > 0 Then
            perme1(aeia) = etiqD3 + PrestamoImmose1
            aeia = aeia + 1
        End If

        If FA = 0 Or FA = 3 Then
            ahorro = "Pension Alimenticia"
        Else
            ahorro = "Fondo de Ahorro    "
        End If

        If Val(fondoa) > 0 Then
            perme1(aeia) = ahorro + fondoa
            aeia = aeia + 1
        End If

        If FalF = 0 Or FalF = 3 Then
            fondoa2 = "Pension Alimenticia"
        Else
            fondoa2 = "Fondo de Ahorro    "
        End If

        If Val(PERCEBS) > 0 Then
            perme1(aeia) = fondoa2 + PERCEBS
            aeia = aeia + 1
        End If
        If Val(cta13) > 0 Then
            perme1(aeia) = etiqD4 + cta13
            aeia = aeia + 1
        End If
        If Val(cta12) > 0 Then
            perme1(aeia) = etiqD7 + cta12
            aeia = aeia + 1
        End If

        ' Both counters sit one past their last slot, so the longer list sets the row count, and
        ' ties use the deduction loop. With 5 perceptions (xyz = 6) and 3 deductions (aeia = 4),
        ' rows 1 to 5 print and deduction slots 4 and 5 are blanked. At most 24 perceptions and 17
        ' deductions can be added, so the 24-row limit always suffices.
        If xyz <= aeia Then GoTo renglonesDed

        For renglon = 1 To 24
            If renglon = xyz Then Exit For
            If renglon >= aeia Then perme1(renglon) = Space(30)
            ' Characters 1-19 of a slot are the label and 20-30 the amount. A slot blanked to 30
            ' spaces therefore leaves both columns empty.
            linea = Space(5) + Mid(perme(renglon), 1, 19) + Mid(perme1(renglon), 1, 19)
            lineadorito4 = lineadorito4 + lecur
            e.Graphics.DrawString(lin1 + linea + Space(31) + Mid(perme(renglon), 20, 11) + Mid(perme1(renglon), 20, 11), Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
        Next renglon

rellena:
        ' Pads with blank lines from the current row to limite, so receipts keep a fixed height.
        ' With FacLinea 20 and rows ending at 8, blanks fill rows 8 to 21. vueltas1 counts
        ' receipts since its last reset, and when it is 2 the padding stops one line earlier.
        If vueltas1 = 2 Then
            limite = FacLinea
        Else
            limite = FacLinea + 1
        End If

        For blanco = renglon To limite
            lineadorito4 = lineadorito4 + lecur
            e.Graphics.DrawString(lin1 + " ", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
        Next blanco

        GoTo finRenglones

renglonesDed:
        For renglon = 1 To 24
            ' Same as the loop above with the roles swapped. Reaching aeia jumps to the padding
            ' with renglon at the first unused row.
            If renglon = aeia Then GoTo rellena
            If renglon >= xyz Then perme(renglon) = Space(30)
            linea = Space(5) + Mid(perme(renglon), 1, 19) + Mid(perme1(renglon), 1, 19)
            lineadorito4 = lineadorito4 + lecur
            e.Graphics.DrawString(lin1 + linea + Space(31) + Mid(perme(renglon), 20, 11) + Mid(perme1(renglon), 20, 11), Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
        Next renglon

finRenglones:
        If Val(recx) = 1 Or Val(recx) = 3 Then
            ' Formats 1 and 3 add Posd4 blank lines before the totals.
            For renglon = 1 To Posd4
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + " ", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
            Next renglon
        End If

        ' HorasTriple is horasext minus Horasdoble, and Vac is artcto2 minus septvac. When both
        ' parts are positive, the split rows therefore add back to the whole amounts summed here.
        totaperc = Val(horasext) + Val(col) + Val(col1) + Val(artcto1) + Val(nom) + Val(prestamo) + Val(ptu) + Val(artcto3) + Val(artcto2) + Val(artcto8) + Val(artcto4) + Val(cta11) + Val(cta10) + Val(cta9) + Val(artcto7) + Val(artcto11) + Val(FLcta14) + Val(FLcta15) + Val(FLcta13)

        ' Net is cta4 plus totaperc plus the subsidy alt1, minus alt and the other 16 deduction
        ' amounts. totper and totded format the two sides separately.
        neto1 = Val(cta4) + totaperc + Val(alt1) - (Val(artcto12) + Val(artcto5) + Val(cta12) + Val(cta13) + Val(cta14) + Val(artcto9) + Val(cta8) + Val(cta6) + Val(cta5) + Val(fondoa) + Val(PERCEBS) + Val(cta17) + Val(PrestamoImmose1) + Val(fonaco1) + Val(artcto6) + Val(cta15) + Val(alt))

        Call NUMEROS(RESULT, Val(cta4) + totaperc + Val(alt1), 11)
        totper = RESULT

        Call NUMEROS(RESULT, Val(artcto12) + Val(alt) + Val(artcto5) + Val(cta12) + Val(cta13) + Val(cta14) + Val(artcto9) + Val(cta8) + Val(cta6) + Val(cta5) + Val(fondoa) + Val(PERCEBS) + Val(cta17) + Val(PrestamoImmose1) + Val(fonaco1) + Val(artcto6) + Val(cta15), 11)
        totded = RESULT

        Call NUMEROS(RESULT, neto1, 11)
        etiqneto = RESULT

        lineadorito4 = lineadorito4 + lecur
        e.Graphics.DrawString(lin1 + Space(5) + "Subsidio P/ Empleo calculado        = " + cta16, Thisfont4, Brushes.Black, MARGEN5, lineadorito4)

        lineadorito4 = lineadorito4 + lecur
        ' The net amount appears twice on one line, 65 spaces and a "$" apart.
        e.Graphics.DrawString(lin1 + Space(8) + etiqneto + Space(48) + "                 $" + etiqneto, Thisfont4, Brushes.Black, MARGEN5, lineadorito4)

        ' Formats 0 and 2 reset vueltas1 after the third receipt and skip that receipt's five
        ' separator lines.
        vueltas1 = vueltas1 + 1

        If (Val(recx) = 0 Or Val(recx) = 2) And vueltas1 = 3 Then
            vueltas1 = 0
        Else
            If Val(recx) = 1 Or Val(recx) = 3 Then
                ' In formats 1 and 3, pepe at 27 or more means this was the second receipt on the
                ' page, so its three separator lines are skipped.
                If pepe >= 27 Then GoTo limpia
            End If

            If Val(recx) = 1 Or Val(recx) = 3 Then
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + " ", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + " ", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + " ", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
            Else
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
                lineadorito4 = lineadorito4 + lecur
                e.Graphics.DrawString(lin1 + "", Thisfont4, Brushes.Black, MARGEN5, lineadorito4)
            End If
        End If

limpia:
        ' Slots 1 to 24 cover every slot the concept block fills. Both slot counters then restart
        ' for the next receipt.
        For renglon = 1 To 24
            perme(renglon) = ""
            perme1(renglon) = ""
        Next renglon

        aeia = 1
        xyz = 1
        GoTo marcado

finArchivo:
        ' siencuentras still 0 means no record passed the filter. The message names FolioRec, all
        ' files are closed and duro51_LOAD1 is called.
        If siencuentras = 0 Then
            MsgBox("El Departamento " + FolioRec + " no se ha capturado")
            FileClose()
            duro51_LOAD1(Me, New System.EventArgs())
        End If
        GoTo FIN

masPaginas:
        ' More pages are requested only while unprinted records remain. The record that ended
        ' this page is read again at the start of the next one.
        If RC <= LOF(1) / 600 Then
            RC = RC - 1
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

FIN:
        ' Closes every open file number and disposes both fonts, which are created again on the
        ' next call.
        FileClose()
        ProgressBar1.Visible = False
        Thisfont4.Dispose()
        Thisfont5.Dispose()

    End Sub

End Class
