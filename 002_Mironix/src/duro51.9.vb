' Prints payroll receipts one page at a time from fixed-width text records, as a PrintPage
' handler. It reads layout, font, label and company settings from small text files, then scans the
' 600-character payroll records from one past the incoming RC, skipping records that fail the
' department or employee filter. For the first record that passes, it looks up the matching
' employee-master record and the department name. It then fills two lists, one for earnings and
' one for deductions, each entry a 19-character label plus an 11-character amount, and draws the
' receipt twice with totals. Control moves between numbered labels with GoTo, and the values of NP
' and NP1 choose the header variant and the next step. HasMorePages comes from QuedaRecibo, and
' when nothing qualifies a message is shown and duro51_LOAD1 is called.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    Private Sub imprimir4(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim NumeroRe1, NumeroRe2, d, ELCAMPO, tt, Sueldo, LantK, RegDep, RegPerc, RegDed As String
        Dim c, c2, NUMCIA, tr, ES, moi, Titulo2, formato, Dept, DescDep, TituloDep, FechaIni, FechaFin As String
        Dim ofren, ofrp, FieldADD, I9, DATOS9, DATOS8 As String
        Dim dir1, dir2, dir3, dir4, DATOS3, DATOS4, DATOS5 As String
        Dim h, h1, h2, h3, h4, h5, h6, numeroFE, numeroFEC, drlato, a1, a2 As String
        Dim dato3, Desc, d2, TOT, Tot2, Dalias, PER, BG, DED, Ps1, matri, SUBSI, ImpDir1, FONA1, ImpDatos9, PrimaVac As String
        Dim lista2, lista3, MultImss, multgraci, suspencion, IMSSPATRON As String
        Dim FUNDAR, Car, Nombr, NU1, Ingre, REG4, tn, due, NT, namarca2, clave1, clave2, DedImss, FondeNav As String
        Dim daldfnsr, dalfaltas, dalfaltas1, Pension1, Pension2, FONDO, IMSS, namarca1, Septimo, SeptimoVac, namarca, Raz As String
        Dim Titulo1, Titulo4, Titulo5, Dia, digg, va, DIARIO, DIARIO1, ventas6, ventas4, ventas7 As String
        Dim Nombre, a, a3, CONJNT, Afiliacion, Curp, longitudc, v1, arch2, Fecha2 As String
        Dim PONTOALNO, NT1, ALTER, remunerado, Sueldo2, ARCH, cantidad1, desc2, TotPer, mod1, DESCEXT As String
        Dim Dey2 As Object
        Dim iii, DATO10, DATO11, LLL, DATO5, DATO4, DATO2, DATO1, x1, x2, DATOS10, Margen, RSM As Double
        Dim DatoLF, DatoLF2, DatoLF3, DatoLF4, DatoLF5, DatoLF6, DatoLF7, DatoLF8, Dec23 As Double
        Dim HH, CONTD2, CONTP, Ldena, r, TOTALRENG, CONTADOR As Double
        Dim NP, NP1, CONTD, Sueldo1, nat, NP2, NOM As Double
        Dim Titulo15, Y, DECIMO9, DECIMO8, cuantos1, i1, pos, horas, minutos, HORAS2 As Double
        Dim CONTD1, lantk1, lantk2 As Double
        Dim RS, DatoR, salto, LinC, CEN, CEN2, lista1 As Single
        Dim fontrenglon, fontrenglon2 As Font
        Dim clavefaltan() As String
        Dim claveperce() As String
        ' The last four characters of the selected List1 item become the employee filter. With
        ' nothing selected, SelectedIndex is -1, iii stays negative and the filter is left empty,
        ' so no per-employee filter applies.
        With List1
            iii = .SelectedIndex
            If .SelectedIndex > -1 Then
                iii = .SelectedIndex
                NumeroRe1 = Microsoft.VisualBasic.Right(List1.Items(iii), 4)
            End If
        End With
        If iii < 0 Then NumeroRe1 = ""
        NumeroRe2 = NumeroRe1
        ' Each setting comes from a one-value text file in the La400.Text folder. The file is
        ' opened on handle 1 and closed at once, so handle 1 is free for the payroll file later.
        ' LETRAS.TXT supplies the font family name.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, d)
        FileClose(1)

        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        ' RS sizes the first-line font and DatoR the body font. DATO10 and DATO11 later set the
        ' item-area padding and the gap between the two copies.
        Input(1, RS)
        Input(1, DatoR)
        Input(1, DATO10)
        Input(1, DATO11)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LLL)
        Input(1, DATO5)
        Input(1, DATO4)
        Input(1, DATO3)
        Input(1, DATO2)
        Input(1, DATO1)
        Input(1, x1)
        Input(1, x2)
        Input(1, DATOS10)
        Input(1, Margen)
        ' ELCAMPO is put in front of every drawn line, so Margen shifts all text right by whole
        ' characters; a Margen of 4 adds four spaces.
        ELCAMPO = Space(Margen)
        Input(1, RSM)
        FileClose(1)
        salto = e.MarginBounds.Left
        ' RSM of 0 gives regular weight and any other value gives bold, for both fonts.
        If RSM = 0 Then
            fontrenglon = New Font(d, DatoR, FontStyle.Regular)
            fontrenglon2 = New Font(d, RS, FontStyle.Regular)
        Else
            fontrenglon = New Font(d, DatoR, FontStyle.Bold)
            fontrenglon2 = New Font(d, RS, FontStyle.Bold)
        End If
        ' LinC is the running vertical position. It starts at one body-line height minus 30, and
        ' each drawn line first adds CEN, or CEN2 for the RS-sized font.
        LinC = fontrenglon.GetHeight(e.Graphics) - 30
        CEN = fontrenglon.GetHeight(e.Graphics)
        CEN2 = fontrenglon2.GetHeight(e.Graphics)
        lista1 = e.MarginBounds.Left - 100

        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, DatoLF)
        Input(1, DatoLF2)
        Input(1, DatoLF3)
        Input(1, DatoLF4)
        Input(1, DatoLF5)
        Input(1, DatoLF6)
        Input(1, DatoLF7)
        Input(1, DatoLF8)
        FileClose(1)
        ' Each buffer is pre-filled with spaces to its file's record length (325, 600, 150 and
        ' 140), because FileGet into a fixed-length string reads as many characters as the string
        ' holds.
        tt = New String(" "c, 325)
        Sueldo = New String(" "c, 600)
        LantK = New String(" "c, 600)
        RegDep = New String(" "c, 150)
        RegPerc = New String(" "c, 140)
        RegDed = New String(" "c, 140)
        ' RECORD2.TXT and RECORD3.TXT in the current directory give the department code c and the
        ' second code c2 that a payroll record must match when the department filter is active.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, c)
        FileClose(1)


        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, c2)
        FileClose(1)
        ' Appending two spaces and keeping two characters turns "A" into "A " and trims longer
        ' values, so c2 always has the width of the slice at position 489.
        c2 = Microsoft.VisualBasic.Left(c2 & "  ", 2)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMCIA)
        FileClose(1)

        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, tr)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, Dec23)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, Dey2)
        FileClose(1)
        ' Record 1 of the earnings-label file holds 19-character labels spaced every 20
        ' characters. Six of them become captions for earnings lines, so those captions come from
        ' data.
        FileOpen(1, La400.Text & "PERCEB" & NUMCIA & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, RegPerc, 1, True)
        FileClose(1)
        ofren = Mid(RegPerc, 1, 19)
        ofrp = Mid(RegPerc, 21, 19)
        FieldADD = Mid(RegPerc, 41, 19)
        I9 = Mid(RegPerc, 61, 19)
        DATOS9 = Mid(RegPerc, 81, 19)
        DATOS8 = Mid(RegPerc, 101, 19)
        FileClose(1)
        ' The deduction-label record has the same layout and yields seven captions for deduction
        ' lines.
        FileOpen(1, La400.Text & "DEDUCB" & NUMCIA & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, RegDed, 1, True)
        FileClose(1)
        dir1 = Mid(RegDed, 1, 19)
        dir2 = Mid(RegDed, 21, 19)
        dir3 = Mid(RegDed, 41, 19)
        dir4 = Mid(RegDed, 61, 19)
        DATOS3 = Mid(RegDed, 81, 19)
        DATOS4 = Mid(RegDed, 101, 19)
        DATOS5 = Mid(RegDed, 121, 19)

        FileClose(1)
        ' ES selects the receipt layout. Values 1 and 3 add blank lines, the net-pay and signature
        ' block, and a tally of 27 lines per receipt instead of 18.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, ES)
        FileClose(1)
        ' Choosing one employee clears c, so the department test is skipped and only the employee
        ' number is matched. Otherwise c is padded to two digits, so "5" becomes "05".
        If NumeroRe2 = "" Then
        Else
            c = ""
            GoTo 2
        End If
        c = Microsoft.VisualBasic.Right("00" & c, 2)
2:
        ReDim claveperce(50), clavefaltan(100)
        ' h5 holds characters 1 to 255 and h4 characters 256 to 325 of the company record. a2
        ' therefore joins characters 226 to 255 with 256 to 260 into one 35-character span, and
        ' numeroFEC is characters 272 to 285.
        FileOpen(1, La400.Text & "CIA" & NUMCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, tt, 1, True)
        h5 = Microsoft.VisualBasic.Left(tt, 255)
        h4 = Microsoft.VisualBasic.Right(tt, 70)
        FileClose(1)
        h = Mid(tt, 1, 45)
        h1 = Mid(tt, 58, 15)
        h2 = Mid(tt, 85, 15)
        h3 = Mid(tt, 114, 15)
        FileClose(1)
        numeroFE = Mid(tt, 86, 14)
        drlato = Mid(tt, 307, 18)
        a1 = Microsoft.VisualBasic.Left(h5, 45)
        a2 = Microsoft.VisualBasic.Right(h5, 30) & Mid(h4, 1, 5)
        h6 = Mid(h5, 58, 15)
        numeroFEC = Mid(h4, 17, 14)

        moi = "MSTNOM" & NUMCIA & ".TXT"
        ' Three random-access files stay open for the whole page: handle 2 is the 600-character
        ' employee master, handle 1 the 600-character payroll file and handle 3 the 150-character
        ' department file.
        FileOpen(2, La400.Text & moi, OpenMode.Random, , , 600)
        HH = 1 : CONTD2 = 1 : CONTP = 1
        Titulo2 = Space(3) 'Esto cambio por el acumulado del año paso de uno a dos diguitos
        FileOpen(1, La400.Text & "NOMAS" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
        ' RC is advanced before the first read, so each call starts one record past the value it
        ' came in with.
        RC += 1
        Ldena = 0 : r = 1 : TOTALRENG = 1
        ProgressBar1.Minimum = 0
        ' The bar's range is the payroll record count, LOF divided by the 600-character record
        ' length. The bar moves as non-matching records are skipped.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        formato = "####,###.##"
        FileOpen(3, La400.Text & "MSTDEP" & NUMCIA & ".TXT", OpenMode.Random, , , 150)
        GoTo 7
3:
        ' Label 3 is entered with a payroll record loaded. Its department code at position 191 is
        ' searched for from the first department record.
        Dept = Mid(LantK, 191, 2)
        CONTADOR = 1
        GoTo 20
4:
        ' Label 4 draws the header. digg and va are six characters split into pairs with slashes,
        ' so "123456" becomes "12/34/56".
        TituloDep = DescDep
        FechaIni = Microsoft.VisualBasic.Left(digg, 2) & "/" & Mid(digg, 3, 2) & "/" & Microsoft.VisualBasic.Right(digg, 2)
        FechaFin = Microsoft.VisualBasic.Left(va, 2) & "/" & Mid(va, 3, 2) & "/" & Microsoft.VisualBasic.Right(va, 2)

        e.Graphics.DrawString(ELCAMPO & " ", fontrenglon2, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN2
        e.Graphics.DrawString(ELCAMPO & Space(5) & h & Space(12) & a, fontrenglon, Brushes.Black, lista1, LinC)


        ' When NP is not 1, the header also shows the master fields a3 and CONJNT and keeps the
        ' period dates on a line of their own. When NP is 1 (the second copy), those master fields
        ' are left out and the dates move up one line.
        If NP = 1 Then
        Else
            LinC = LinC + CEN
            e.Graphics.DrawString(ELCAMPO & Space(5) & a2 & Space(22) & a3 & Space(10) & CONJNT, fontrenglon, Brushes.Black, lista1, LinC)
            LinC = LinC + CEN
            e.Graphics.DrawString(ELCAMPO & Space(5) & numeroFEC & Space(1) & h1 & " " & h2 & Space(11) & FechaIni & Space(15) & FechaFin, fontrenglon, Brushes.Black, lista1, LinC)
            GoTo 5
        End If
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(5) & a2 & Space(22) & FechaIni & Space(18) & FechaFin, fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(5) & numeroFEC & Space(1) & h1 & " " & h2, fontrenglon, Brushes.Black, lista1, LinC)
5:
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(5) & "RECIBOS DE Sueldo DE " & TituloDep, fontrenglon, Brushes.Black, lista1, LinC)
        ' On the second copy, NP is reset to 0 and a blank line takes the place of the line that
        ' shows DIARIO, INTEGRADO, days, hour fields and the extra-hours total arch2.
        If NP = 1 Then
            NP = 0
        Else
            LinC = LinC + CEN
            e.Graphics.DrawString(ELCAMPO & Space(5) & "DIARIO " & Titulo1 & " INTEGRADO " & Titulo4 & " DIAS " & TOT & " HORAS " & Microsoft.VisualBasic.Right(dato3, 3) & ":" & Microsoft.VisualBasic.Right(Desc, 3) & " EXTRAS " & Microsoft.VisualBasic.Right(arch2, 5), fontrenglon, Brushes.Black, lista1, LinC)
            GoTo 6
        End If
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & " ", fontrenglon, Brushes.Black, lista1, LinC)
6:
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & " ", fontrenglon, Brushes.Black, lista1, LinC)
        ' After a header, NP1 picks the next step. A value of 1 goes on to draw the second copy's
        ' lists; a value of 2 first stores Fecha2 from the master record and then draws the first
        ' copy's lists.
        If NP1 = 1 Then GoTo 12
        If NP1 = 2 Then GoTo 16
7:
        ' Label 7 scans the payroll records. Running past the end sets CONTD to 1, which routes
        ' through the line tally to the end-of-data handling.
        If RC > LOF(1) / 600 Then
            CONTD = 1
            GoTo 18
        End If
        FileGet(1, LantK, RC, True)
        Sueldo1 = 1
        ' With a department code other than "" or "00", both the department at 191 and the code at
        ' 489 must match. Otherwise, with an employee number set, the first four characters must
        ' equal it. With neither, every record passes. Rejected records go to label 14.
        If c = "" Or c = "00" Then
        Else
            If Mid(LantK, 191, 2) = c And Mid(LantK, 489, 2) = c2 Then GoTo 8
            GoTo 14
        End If
        If NumeroRe2 = "" Then
        Else
            If Microsoft.VisualBasic.Left(LantK, 4) = NumeroRe2 Then GoTo 8
            GoTo 14
        End If
8:
        If nat = 0 Then
        Else
            NP2 = 1
            CONTD = 2
            GoTo 18
        End If
9:
        ' NOM set to 1 records that a payroll record was accepted in this call; label 29 tests it.
        NOM = 1
        ' Fields are fixed slices of the 600-character record. Slices of 8 characters get
        ' Titulo2's three spaces in front to reach 11 characters, the amount width that the item
        ' lists read from position 20.
        dato3 = Mid(LantK, 197, 8)
        Desc = Mid(LantK, 205, 8)
        d2 = Mid(LantK, 1, 4)
        TOT = Mid(LantK, 18, 8)
        Tot2 = Mid(LantK, 26, 8)
        Dalias = Mid(LantK, 481, 8)
        PER = Mid(LantK, 36, 11)
        BG = Mid(LantK, 48, 11)
        DED = Mid(LantK, 60, 11)
        Ps1 = Mid(LantK, 489, 2)
        matri = Titulo2 & Mid(LantK, 491, 8)
        SUBSI = Mid(LantK, 72, 11)
        ImpDir1 = Mid(LantK, 156, 11)
        FONA1 = Mid(LantK, 108, 11)
        ImpDatos9 = Mid(LantK, 84, 11)
        PrimaVac = Mid(LantK, 96, 11)
        lista2 = Titulo2 & Mid(LantK, 501, 8)
        lista3 = Titulo2 & Mid(LantK, 509, 8)
        MultImss = Titulo2 & Mid(LantK, 517, 8)
        multgraci = Titulo2 & Mid(LantK, 525, 8)
        suspencion = Titulo2 & Mid(LantK, 533, 8)
        IMSSPATRON = Titulo2 & Mid(LantK, 541, 8)
        FUNDAR = Mid(LantK, 222, 11)
        Car = Mid(LantK, 234, 11)
        Nombr = Mid(LantK, 246, 11)
        NU1 = Mid(LantK, 438, 11)
        Ingre = Mid(LantK, 258, 11)
        REG4 = Mid(LantK, 270, 11)
        tn = Titulo2 & Mid(LantK, 281, 8)
        due = Titulo2 & "     .00"
        NT = Mid(LantK, 180, 11)
        namarca2 = Titulo2 & Mid(LantK, 289, 8)
        clave1 = Titulo2 & Mid(LantK, 345, 8)
        clave2 = Titulo2 & Mid(LantK, 353, 8)
        DedImss = Titulo2 & Mid(LantK, 361, 8)
        FondeNav = Titulo2 & Mid(LantK, 449, 8)
        daldfnsr = Mid(LantK, 84, 11)
        dalfaltas = Mid(LantK, 270, 11)
        ' Unless INCDESP.TXT holds "S", ImpDatos9 becomes zero, so its earnings line is skipped
        ' and it adds nothing to the totals.
        If tr <> "S" Then
            ImpDatos9 = "       0.00"
            daldfnsr = "       0.00"
            dalfaltas1 = Mid(LantK, 84, 11)
        End If
        Pension1 = Titulo2 & Mid(LantK, 417, 8)
        Pension2 = Titulo2 & Mid(LantK, 337, 8)
        FONDO = Mid(LantK, 120, 11)
        IMSS = Mid(LantK, 144, 11)
        namarca1 = Titulo2 & Mid(LantK, 409, 8)
        Septimo = Titulo2 & Mid(LantK, 457, 8)
        SeptimoVac = Titulo2 & Mid(LantK, 465, 8)
        namarca = Mid(LantK, 131, 12)
        Raz = Mid(LantK, 168, 11)
        Dept = Mid(LantK, 191, 2)

        Titulo1 = Mid(LantK, 297, 8)
        Titulo4 = Mid(LantK, 305, 8)
        Titulo5 = Mid(LantK, 213, 8)
        ' BG is turned into days by dividing it by Titulo5, guarded against zero or negative
        ' values. For example, TOT 7, BG 1200 and Titulo5 400 give 7 + 3 = 10, and the Dia result
        ' of NUMEROS2 replaces TOT for the header.
        If Val(BG) > 0 And Val(Titulo5) > 0 Then
            Titulo15 = Val(BG) / Val(Titulo5)
        Else
            Titulo15 = 0
        End If
        Y = Val(TOT) + Titulo15
        DECIMO9 = 8
        NUMEROS2(Dia, Y, DECIMO9)
        TOT = Dia
        digg = Mid(LantK, 6, 6)
        va = Mid(LantK, 12, 6)
        DIARIO = digg
        DIARIO1 = va
        ventas6 = Mid(LantK, 374, 11)
        ventas4 = Mid(LantK, 386, 11)
        ventas7 = Mid(LantK, 398, 11)
        If nat = 0 Or NP2 = 1 Then GoTo 15
10:
        cuantos1 = 0
        ' Label 10 is reached once the master scan is done. Setting NP1 to 1 makes the end of this
        ' list drawing continue to the gap between the copies.
        NP1 = 1
        GoTo 22
11:
        ' Label 11 sits between the two copies. NP = 1 selects the short header, and DATO11 blank
        ' lines separate the copies before the header is drawn again.
        NP = 1
        For i1 = 1 To DATO11
            LinC = LinC + CEN
            e.Graphics.DrawString(ELCAMPO & " ", fontrenglon, Brushes.Black, lista1, LinC)
        Next
        NP1 = 1
        GoTo 3
12:
        NP1 = 2
        GoTo 22
13:
        GoTo 30
14:
        ' A skipped record advances the progress bar and RC, then the scan resumes.
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo 7
15:
        ' Label 15 walks the employee master from HH, which is reset to 1 on each call. Running
        ' out means no master record matched: the name and other master fields print blank, all of
        ' NT becomes longitudc, v1 is empty, and the first copy's lists are drawn with no header
        ' above them.
        If HH > LOF(2) / 600 Then
            NP2 = 0
            a = Space(37) : a3 = Space(13) : CONJNT = Space(11)
            longitudc = NT
            v1 = ""
            GoTo 10
        End If
        FileGet(2, Sueldo, HH, True)
        Nombre = Mid(Sueldo, 6, 22) & Mid(Sueldo, 127, 15)
        ' Chr(36), the dollar sign, is replaced with a space throughout the 37-character name,
        ' which is built from positions 6 to 27 and 127 to 141.
        For pos = 1 To Len(Nombre)
            If Mid(Nombre, pos, 1) = Chr(36) Then Mid(Nombre, pos, 1) = " "
        Next
        a = Nombre
        a3 = Mid(Sueldo, 28, 10) & Mid(Sueldo, 124, 3)
        CONJNT = Mid(Sueldo, 38, 11)
        Afiliacion = Mid(Sueldo, 50, 11)
        Curp = Mid(Sueldo, 93, 18)
        ' Shift length comes from two two-digit fields and is capped at 8 hours; "07" and "30"
        ' give 7.5.
        horas = Val(Mid(Sueldo, 157, 2))
        minutos = Val(Mid(Sueldo, 159, 2))
        HORAS2 = horas + minutos / 60
        If HORAS2 > 8 Then HORAS2 = 8
        If Val(Dalias) > 0 And HORAS2 > 0 Then
            ' Double-time pay on the Tot2 hours. A daily 400 over 8 hours is 50 an hour,
            ' doubled to 100, so 3 hours give 300. Without Dalias hours or shift hours the
            ' whole NT amount counts as double time.
            Y = (Val(Tot2) * (Val(Titulo1) / HORAS2) * 2)
            DECIMO9 = 11
            NUMEROS(Dia, Y, DECIMO9)
            longitudc = Dia
        Else
            Y = Val(NT)
            DECIMO9 = 11
            NUMEROS(Dia, Y, DECIMO9)
            longitudc = Dia
        End If
        ' v1 is what remains of NT after the double-time amount, so NT 500 minus 300 leaves 200
        ' for the triple-time line. In the branch without shift hours, v1 is 0.
        Y = Val(NT) - Val(longitudc)
        DECIMO9 = 11
        NUMEROS(Dia, Y, DECIMO9)
        v1 = Dia
        ' arch2 is Tot2 plus Dalias, shown after EXTRAS in the first copy's header.
        Y = Val(Tot2) + Val(Dalias)
        DECIMO8 = 8
        NUMEROS(Dia, Y, DECIMO8)
        arch2 = Dia
        ' Only a master record whose first four characters equal the payroll record's stops the
        ' scan, and the header is then drawn with its fields.
        If Microsoft.VisualBasic.Left(Sueldo, 4) = Microsoft.VisualBasic.Left(LantK, 4) Then
            NP1 = 2
            GoTo 3
        End If
        GoTo 17
16:
        ' Label 16 keeps Fecha2 from the matched master record, then the first copy's lists are
        ' drawn.
        Fecha2 = Mid(Sueldo, 161, 20)
        NP2 = 0
        GoTo 10
17:
        HH = HH + 1
        GoTo 15
18:
        ' Label 18 keeps a page line tally of 27 per receipt for layouts 1 and 3 and 18 otherwise,
        ' restarting at 1 once it passes 53; 1 + 27 + 27 = 55 resets.
        If Val(ES) = 1 Or Val(ES) = 3 Then
            TOTALRENG = TOTALRENG + 27
        Else
            TOTALRENG = TOTALRENG + 18
        End If
        If Val(ES) = 1 Or Val(ES) = 3 Then
        Else
            If TOTALRENG > 53 Then
                TOTALRENG = 1
                GoTo 19
            End If
        End If
        If TOTALRENG > 53 Then TOTALRENG = 1
19:
        If CONTD = 1 Then GoTo 29
        If CONTD = 2 Then GoTo 9
20:
        ' Label 20 scans the department file. A code at position 4 equal to Dept sets DescDep.
        ' Reaching the end leaves DescDep as it was, which is empty on a first lookup, so the
        ' title line then ends after "DE".
        If CONTADOR > LOF(3) / 150 Or CONTADOR < 1 Then GoTo 4
        FileGet(3, RegDep, CONTADOR, True)
        If Mid(RegDep, 4, 2) = Dept Then
            DescDep = Mid(RegDep, 12, 40)
            GoTo 4
        Else
        End If
        CONTADOR = CONTADOR + 1
        GoTo 20
22:
        ' Label 22 builds the earnings list, adding only amounts whose Val is positive, so CONTP
        ' ends one past the last entry. Sueldo is FONDO less Septimo, so 1000 − 143 gives 857, and
        ' Septimo gets its own line.
        Y = Val(FONDO) - Val(Septimo)
        DECIMO8 = 11
        NUMEROS(Dia, Y, DECIMO8)
        PONTOALNO = Dia
        If Val(PONTOALNO) > 0 Then
            claveperce(CONTP) = "Sueldo             " & PONTOALNO
            CONTP = CONTP + 1
        End If
        If Val(Septimo) > 0 Then
            claveperce(CONTP) = "Septimo Dia        " & Septimo
            CONTP = CONTP + 1
        End If
        ' longitudc and v1 come from the master-based overtime split, or are NT and empty when no
        ' master record matched.
        If Val(longitudc) > 0 Then
            claveperce(CONTP) = "Horas Extras Dobles" & longitudc
            CONTP = CONTP + 1
        End If
        If Val(v1) > 0 Then
            claveperce(CONTP) = "Horas Extras Triple" & v1
            CONTP = CONTP + 1
        End If
        If Val(FUNDAR) > 0 Then
            claveperce(CONTP) = ofren & FUNDAR
            CONTP = CONTP + 1
        End If
        If Val(Car) > 0 Then
            claveperce(CONTP) = ofrp & Car
            CONTP = CONTP + 1
        End If
        If Val(PER) > 0 Then
            claveperce(CONTP) = FieldADD & PER
            CONTP = CONTP + 1
        End If
        If Val(Nombr) > 0 Then
            claveperce(CONTP) = I9 & Nombr
            CONTP = CONTP + 1
        End If
        If Val(NU1) > 0 Then
            claveperce(CONTP) = DATOS8 & NU1
            CONTP = CONTP + 1
        End If
        If Val(lista2) > 0 Then
            claveperce(CONTP) = "ISR A FAVOR ANUAL  " & lista2
            CONTP = CONTP + 1
        End If
        If Val(lista3) > 0 Then
            claveperce(CONTP) = "ISR AJUSTADO SUBSID" & lista3
            CONTP = CONTP + 1
        End If
        If Val(MultImss) > 0 Then
            claveperce(CONTP) = "SUBSIDI PAG. ERROR " & MultImss
            CONTP = CONTP + 1
        End If
        If Val(Ingre) > 0 Then
            claveperce(CONTP) = "PTU                " & Ingre
            CONTP = CONTP + 1
        End If
        If Val(DED) > 0 Then
            claveperce(CONTP) = "Aguinaldo          " & DED
            CONTP = CONTP + 1
        End If
        ' Vacation pay is BG less SeptimoVac, and SeptimoVac is listed separately, the same split
        ' as Sueldo and Septimo.
        Y = Val(BG) - Val(SeptimoVac)
        DECIMO8 = 11
        NUMEROS(Dia, Y, DECIMO8)
        NT1 = Dia
        If Val(NT1) > 0 Then
            claveperce(CONTP) = "Vacaciones         " & NT1
            CONTP = CONTP + 1
        End If
        If Val(SeptimoVac) > 0 Then
            claveperce(CONTP) = "Septimo Dia Vac.   " & SeptimoVac
            CONTP = CONTP + 1
        End If
        If Val(PrimaVac) > 0 Then
            claveperce(CONTP) = "Prima Vacacional   " & PrimaVac
            CONTP = CONTP + 1
        End If
        If Val(SUBSI) > 0 Then
            claveperce(CONTP) = "Prima Dominical    " & SUBSI
            CONTP = CONTP + 1
        End If
        If Val(ImpDatos9) > 0 Then
            claveperce(CONTP) = DATOS9 & ImpDatos9
            CONTP = CONTP + 1
        End If
        If Val(dalfaltas) > 0 Then
            claveperce(CONTP) = "Subsidio P/ Empleo " & dalfaltas
            CONTP = CONTP + 1
        End If
        If Val(ventas6) > 0 Then
            claveperce(CONTP) = "Indem 90 Dias      " & ventas6
            CONTP = CONTP + 1
        End If
        If Val(ventas4) > 0 Then
            claveperce(CONTP) = "Indem 20 Dias      " & ventas4
            CONTP = CONTP + 1
        End If
        If Val(ventas7) > 0 Then
            claveperce(CONTP) = "Prima Antiguedad   " & ventas7
            CONTP = CONTP + 1
        End If
        ' A leading "-" in namarca puts its last 11 characters into ALTER, an earnings line under
        ' the subsidy caption, with remunerado at zero. Otherwise those characters become
        ' remunerado, shown as ISR, ALTER is zero, and no subsidy line is added.
        If Microsoft.VisualBasic.Left(namarca, 1) = "-" Then
            ALTER = Microsoft.VisualBasic.Right(namarca, 11)
            remunerado = "      0.0"
        Else
            remunerado = Microsoft.VisualBasic.Right(namarca, 11)
            ALTER = "        .00"
            GoTo 23
        End If
        claveperce(CONTP) = "Subsidio P/ Empleo " & ALTER
        CONTP = CONTP + 1
23:
        ' Label 23 builds the deduction list the same way, in clavefaltan, with CONTD2 as the next
        ' free index.
        If Microsoft.VisualBasic.Left(namarca, 1) = "-" Then
        Else
            If Val(Microsoft.VisualBasic.Right(namarca, 11)) > 0 Then
                clavefaltan(CONTD2) = "ISR                " & Microsoft.VisualBasic.Right(namarca, 11)
                CONTD2 = CONTD2 + 1
            End If
        End If
        If Val(IMSS) > 0 Then
            clavefaltan(CONTD2) = "IMSS               " & IMSS
            CONTD2 = CONTD2 + 1
        End If
        If Val(DedImss) > 0 Then
            clavefaltan(CONTD2) = "R.C.V.             " & DedImss
            CONTD2 = CONTD2 + 1
        End If
        If Val(FondeNav) > 0 Then
            clavefaltan(CONTD2) = DATOS4 & FondeNav
            CONTD2 = CONTD2 + 1
        End If
        If Val(multgraci) > 0 Then
            clavefaltan(CONTD2) = "ISR A PAGAR ANUAL  " & multgraci
            CONTD2 = CONTD2 + 1
        End If
        If Val(suspencion) > 0 Then
            clavefaltan(CONTD2) = "AJUSTE AL SUBSIDIO " & suspencion
            CONTD2 = CONTD2 + 1
        End If
        If Val(IMSSPATRON) > 0 Then
            clavefaltan(CONTD2) = "AJUSTE EN SUB.PAGAD" & IMSSPATRON
            CONTD2 = CONTD2 + 1
        End If
        If Val(Raz) > 0 Then
            clavefaltan(CONTD2) = "INFONAVIT          " & Raz
            CONTD2 = CONTD2 + 1
        End If
        If Val(FONA1) > 0 Then
            clavefaltan(CONTD2) = "FONACOT 1          " & FONA1
            CONTD2 = CONTD2 + 1
        End If
        If Val(namarca1) > 0 Then
            clavefaltan(CONTD2) = DATOS3 & namarca1
            CONTD2 = CONTD2 + 1
        End If
        If Val(ImpDir1) > 0 Then
            clavefaltan(CONTD2) = dir1 & ImpDir1
            CONTD2 = CONTD2 + 1
        End If
        If Val(tn) > 0 Then
            clavefaltan(CONTD2) = dir2 & tn
            CONTD2 = CONTD2 + 1
        End If
        If Val(namarca2) > 0 Then
            clavefaltan(CONTD2) = dir3 & namarca2
            CONTD2 = CONTD2 + 1
        End If

        ' FALTAS.TXT and FALTAS1.TXT set the captions for Pension1 and Pension2 separately: 0 or 3
        ' gives Pension Alimenticia, and any other value gives Fondo de Ahorro.
        If Dec23 = 0 Or Dec23 = 3 Then
            Sueldo2 = "Pension Alimenticia"
        Else
            Sueldo2 = "Fondo de Ahorro    "
        End If
        If Val(Pension1) > 0 Then
            clavefaltan(CONTD2) = Sueldo2 & Pension1
            CONTD2 = CONTD2 + 1
        End If
        If Dey2 = 0 Or Dey2 = 3 Then
            ARCH = "Pension Alimenticia"
        Else
            ARCH = "Fondo de Ahorro    "
        End If
        If Val(Pension2) > 0 Then
            clavefaltan(CONTD2) = ARCH & Pension2
            CONTD2 = CONTD2 + 1
        End If
        If Val(clave2) > 0 Then
            clavefaltan(CONTD2) = dir4 & clave2
            CONTD2 = CONTD2 + 1
        End If
        If Val(clave1) > 0 Then
            clavefaltan(CONTD2) = DATOS5 & clave1
            CONTD2 = CONTD2 + 1
        End If
        ' The longer list drives the two-column printing, so each of its first 24 entries is
        ' drawn. More earnings than deductions uses the loop below; otherwise, including equal
        ' counts, label 25's loop is used.
        If CONTP > CONTD2 Then
        Else
            GoTo 25
        End If
        'PARA QUE LA LISTA VAYA SOLO DE IZQ. A DERECHA
        For DECIMO9 = 1 To 24
            ' The loop stops at CONTP, leaving DECIMO9 one past the last printed row, which is
            ' where the padding at label 24 starts. Rows past the end of the deduction list get a
            ' single blank in the right column.
            If DECIMO9 = CONTP Then Exit For
            cantidad1 = Space(5) & Mid(claveperce(DECIMO9), 1, 19) & Space(8) & Mid(claveperce(DECIMO9), 20, 11)
            If DECIMO9 >= CONTD2 Then
                desc2 = " "
            Else
                desc2 = Space(11) & Mid(clavefaltan(DECIMO9), 1, 19) & Space(8) & Mid(clavefaltan(DECIMO9), 20, 11)
            End If
            LinC = LinC + CEN
            e.Graphics.DrawString(ELCAMPO & cantidad1 & desc2, fontrenglon, Brushes.Black, lista1, LinC)
        Next
24:
        ' Label 24 pads the item area to a fixed height with blank lines from DECIMO9 to DATO1, or
        ' to DATO10 + 1 when NP is not 2. With 5 rows, DECIMO9 is 6, and a DATO10 of 12 adds rows
        ' 6 through 13, eight blanks.
        If NP = 2 Then
            CONTD1 = DATO1
        Else
            CONTD1 = DATO10 + 1
        End If
        For i1 = DECIMO9 To CONTD1
            LinC = LinC + CEN
            e.Graphics.DrawString(ELCAMPO & " ", fontrenglon, Brushes.Black, lista1, LinC)
        Next
        GoTo 26
25:
        'SI HUBIERA MAS PERCEPCIONES QUE DEDUCCIONES LO VA A IMPRIMIR IGUAL DE IZQ A DERECHA
        For DECIMO9 = 1 To 24
            ' Here the deduction list is at least as long. Earnings rows past CONTP become 43
            ' spaces (5 + 19 + 8 + 11, one left entry's width) so deductions stay in their column.
            ' Reaching CONTD2 jumps to the padding at label 24.
            If DECIMO9 = CONTD2 Then GoTo 24
            If DECIMO9 >= CONTP Then
                cantidad1 = Space(43)
            Else
                cantidad1 = Space(5) & Mid(claveperce(DECIMO9), 1, 19) & Space(8) & Mid(claveperce(DECIMO9), 20, 11)
            End If
            LinC = LinC + CEN
            e.Graphics.DrawString(ELCAMPO & cantidad1 & Space(11) & Mid(clavefaltan(DECIMO9), 1, 19) & Space(8) & Mid(clavefaltan(DECIMO9), 20, 11), fontrenglon, Brushes.Black, lista1, LinC)
        Next
26:
        ' Layouts 1 and 3 leave x1 blank lines before the totals.
        If Val(ES) = 1 Or Val(ES) = 3 Then
            For DECIMO9 = 1 To x1
                LinC = LinC + CEN
                e.Graphics.DrawString(ELCAMPO & " ", fontrenglon, Brushes.Black, lista1, LinC)
            Next
        End If
        ' lantk1 sums the earnings amounts except FONDO and ALTER. TotPer adds those two back in,
        ' mod1 sums the same deductions that lantk2 subtracts, and the net DESCEXT is their
        ' difference. FONDO 1000, lantk1 200, ALTER 0 and deductions of 150 give TotPer 1200, mod1
        ' 150 and a net of 1050.
        lantk1 = Val(NT) + Val(FUNDAR) + Val(Car) + Val(PER) + Val(Nombr) + Val(NU1) + Val(Ingre) + Val(DED) + Val(BG) + Val(PrimaVac) + Val(SUBSI) + Val(lista2) + Val(lista3) + Val(MultImss) + Val(ImpDatos9) + Val(dalfaltas) + Val(ventas6) + Val(ventas4) + Val(ventas7)
        lantk2 = Val(FONDO) + lantk1 + Val(ALTER) - (Val(IMSS) + Val(ImpDir1) + Val(clave1) + Val(clave2) + Val(DedImss) + Val(FondeNav) + Val(multgraci) + Val(suspencion) + Val(IMSSPATRON) + Val(Pension1) + Val(Pension2) + Val(tn) + Val(namarca2) + Val(Raz) + Val(FONA1) + Val(namarca1) + Val(remunerado))
        Y = Val(FONDO) + lantk1 + Val(ALTER)
        DECIMO8 = 11
        NUMEROS(Dia, Y, DECIMO8)
        TotPer = Dia

        Y = Val(IMSS) + Val(remunerado) + Val(ImpDir1) + Val(clave1) + Val(clave2) + Val(DedImss) + Val(FondeNav) + Val(multgraci) + Val(suspencion) + Val(IMSSPATRON) + Val(Pension1) + Val(Pension2) + Val(tn) + Val(namarca2) + Val(Raz) + Val(FONA1) + Val(namarca1)
        DECIMO8 = 11
        NUMEROS(Dia, Y, DECIMO8)
        mod1 = Dia

        Y = lantk2
        DECIMO8 = 11
        NUMEROS(Dia, Y, DECIMO8)
        DESCEXT = Dia

        ' Layouts other than 1 and 3 go to label 27. It prints matri and one line with the net,
        ' total earnings and total deductions in place of the signature block.
        If Val(ES) = 1 Or Val(ES) = 3 Then
        Else
            GoTo 27
        End If
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(62) & "NETO A PAGAR     $" & DESCEXT, fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(62) & "                  ===========", fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & "Recibi de " & h & ", como  pago de  Sueldos y Salarios,", fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & "Gratificaciones, Aguinaldos, correspondientes al periodo que se señala. No teniendo ninguna", fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & "reclamacion  posterior por los conceptos indicados.", fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & " ", fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(38) & "-------------------------", fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(38) & "  RECIBI DE CONFORMIDAD. ", fontrenglon, Brushes.Black, lista1, LinC)
        NP = NP + 1
        GoTo 28
27:
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(5) & "Subsidio P/ Empleo calculado        = " & matri, fontrenglon, Brushes.Black, lista1, LinC)
        LinC = LinC + CEN
        e.Graphics.DrawString(ELCAMPO & Space(5) & Space(8) & DESCEXT & Space(8) & TotPer & Space(38) & mod1, fontrenglon, Brushes.Black, lista1, LinC)
28:
        ' Label 28 clears the printed list slots and resets both counters so the next copy
        ' rebuilds its lists from index 1. NP1 then sends the first copy to the gap at label 11
        ' and the second copy to the page-end check.
        For DECIMO9 = 1 To 24
            claveperce(DECIMO9) = ""
            clavefaltan(DECIMO9) = ""
        Next
        CONTD2 = 1
        CONTP = 1
        If NP1 = 1 Then GoTo 11
        If NP1 = 2 Then GoTo 13
29:
        ' Label 29 is reached when the payroll file ran out before any record was accepted in this
        ' call, so NOM is still 0. The message names department c, every file is closed and
        ' duro51_LOAD1 is called before the final cleanup.
        If NOM = 0 Then
        Else
            GoTo 31
        End If
        MsgBox("El Departamento " & c & " no se ha capturado")
        FileClose()
        duro51_LOAD1(Me, New EventArgs())
        GoTo 31
30:
        ' RC is the record just printed, so more pages follow only while a record after it
        ' passes the same filters.
        If RC < LOF(1) / 600 Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
        If e.HasMorePages Then
            ' QuedaRecibo is given RC and the same filters, and its result replaces HasMorePages;
            ' it is called only while records remain after RC.
            e.HasMorePages = QuedaRecibo(RC, c, c2, NumeroRe2)
        End If
31:
        ' Label 31 closes handles 1 to 6, hides the progress bar and disposes the two fonts
        ' created above. Both the normal path and the no-data path end here.
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)
        ProgressBar1.Visible = False
        fontrenglon.Dispose()
        fontrenglon2.Dispose()
    End Sub

End Class
