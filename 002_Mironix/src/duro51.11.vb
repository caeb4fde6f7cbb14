' Prints payroll receipts, one page per payroll record that passes the selected employee or
' department filter. Each page call first reads layout settings, label tables and company data
' from text files. It then scans the NOMAS payroll file from the form-level counter RC and looks
' up the employee in MSTNOM and the department in MSTDEP. It builds a perceptions column and a
' deductions column, prints totals, and sets HasMorePages by looking ahead for another matching
' record. Control moves between labelled blocks with GoTo, and indice10 tells the shared header,
' body and end blocks where to continue.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call draws the chosen record's block twice on one page, with carx blank lines between
    ''' them. A block is a header plus a body, except that an employee missing from MSTNOM gets no
    ''' header on its first block. RC is left on the printed record, so the next call's increment
    ''' resumes the scan after it.
    ''' </summary>
    Private Sub imprimir6(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'IMPRESION DE DEPARTAMENTO.

        Dim indicevt As Double
        Dim dato18 As String, dato19 As String
        ' SelectedIndex is -1 when nothing is selected, so dato18 falls to an empty string below.
        ' Otherwise dato18 holds the last four characters of the selected item, which line up with
        ' the first four characters of a payroll record.
        indicevt = List1.SelectedIndex
        If List1.SelectedIndex > -1 Then
            indicevt = List1.SelectedIndex
            dato18 = Strings.Right(List1.Items(indicevt), 4)
        End If

        If indicevt < 0 Then

            dato18 = ""

        End If

        dato19 = dato18
        Dim jytipo As String, jycar As Double, linvar As Double, jypor As String, infonu7 As String
        Dim miletra As String
        Dim carsigl As Single, caract As Single, carsig As Double, carx As Double
        ' All settings come from the folder in La400.Text. LETRAS gives the font family. LINEAS4
        ' gives the small font size, the main font size, carsig (the body height in rows) and carx
        ' (the blank lines between the two copies).
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, miletra)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        Input(1, carsigl)
        Input(1, caract)
        Input(1, carsig)
        Input(1, carx)
        FileClose(1)
        Dim LineaX As Double, LineaF As Double, lineae As Double, lineaf2 As Double, lineap As Double, lineaq As Double
        Dim LINEADE1 As Double, LINEADE As Double, divilin1 As Double, divilin3 As Double, strlinz As Double
        ' From LINEAS, divilin3 sets the left indent, LINEADE1 the blank lines before the
        ' signature text, lineaq the alternate body height and strlinz the bold switch.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LineaX)
        Input(1, LineaF)
        Input(1, lineae)
        Input(1, lineaf2)
        Input(1, lineap)
        Input(1, lineaq)
        Input(1, LINEADE1)
        Input(1, LINEADE)
        Input(1, divilin1)
        Input(1, divilin3)
        Dim divilinea As String
        ' divilinea is put in front of every drawn line, so divilin3 shifts the whole receipt
        ' right by that many characters.
        divilinea = Space(divilin3)
        Input(1, strlinz)
        FileClose(1)

        Dim pfont3, pfont8 As Font
        Dim za As Single, zc As Single, zd As Single
        za = e.MarginBounds.Left
        ' A strlinz of zero gives regular fonts; any other value makes both fonts bold.
        If strlinz = 0 Then
            pfont3 = New Font(miletra, caract, FontStyle.Regular)
            pfont8 = New Font(miletra, carsigl, FontStyle.Regular)
        Else
            pfont3 = New Font(miletra, caract, FontStyle.Bold)
            pfont8 = New Font(miletra, carsigl, FontStyle.Bold)
        End If
        Dim zb1 As Single, zb2 As Single
        ' zb1 is the running vertical position, and each line adds zb2 (main font) or zc (small
        ' font) before or after drawing. The start is 30 units above one line height, and zd puts
        ' the text 100 units left of the margin.
        zb1 = pfont3.GetHeight(e.Graphics) - 30
        zb2 = pfont3.GetHeight(e.Graphics)
        zc = pfont8.GetHeight(e.Graphics)
        zd = e.MarginBounds.Left - 100
        Dim carg As Double, lineacars As Double, lineacarh As Double, carb As Double
        Dim carf As Double, lineaprog As Double, lineatexto As Double, lineatitulo As Double
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, carg)
        Input(1, lineacars)
        Input(1, lineacarh)
        Input(1, carb)
        Input(1, carf)
        Input(1, lineaprog)
        Input(1, lineatexto)
        Input(1, lineatitulo)
        FileClose(1)
        Dim fprin As String, sfprin As String
        ' These buffers are filled with spaces to a set length because FileGet with
        ' StringIsFixedLength reads as many characters as the string already holds. Each length
        ' matches its file's record size: CIA 325, payroll and master 600, departments 150, label
        ' records 140.
        fprin = New String(" ", 325)
        sfprin = New String(" ", 600)
        Dim zfprin As String
        zfprin = New String(" ", 600)
        Dim dep3 As String, cia3 As String
        dep3 = New String(" ", 150)
        cia3 = New String(" ", 140)
        Dim cia4 As String
        cia4 = New String(" ", 140)
        Dim poor As String
        ' RECORD2 and RECORD3 come from the current directory, not from La400.Text. poor is a
        ' department code and infonu7 a second key compared at position 489. jypor from MCIA is
        ' appended to every data file name, so a value of 01 opens NOMAS01.TXT.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, poor)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, infonu7)
        FileClose(1)

        ' Forces infonu7 to exactly two characters for the two-character comparison: "5" becomes
        ' "5 " and "123" becomes "12".
        infonu7 = Strings.Left(infonu7 & "  ", 2)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, jypor)
        FileClose(1)

        Dim recibop As String
        Dim incdesp As String
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, incdesp)
        FileClose(1)

        Dim faltas As Double
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, faltas)
        FileClose(1)

        Dim anyOBJECT As Object
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, anyOBJECT)
        FileClose(1)


        ' Record 1 of PERCEB holds six 19-character labels at 20-character steps (starting at 1,
        ' 21, 41, 61, 81, 101). These labels caption the perception amounts that have no fixed
        ' caption.
        FileOpen(1, La400.Text & "PERCEB" & jypor & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, cia3, 1, True)
        FileClose()

        Dim Nomb15 As String
        Nomb15 = Mid(cia3, 1, 19)
        Dim Nomb14 As String
        Nomb14 = Mid(cia3, 21, 19)
        Dim Nomb13 As String
        Nomb13 = Mid(cia3, 41, 19)
        Dim Nomb12 As String
        Nomb12 = Mid(cia3, 61, 19)
        Dim Nomb11 As String
        Nomb11 = Mid(cia3, 81, 19)
        Dim Nomb10 As String
        Nomb10 = Mid(cia3, 101, 19)

        FileClose(1)

        ' DEDUCB uses the same layout with seven labels, the last starting at 121, and they
        ' caption the deductions.
        FileOpen(1, La400.Text & "DEDUCB" & jypor & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, cia4, 1, True)
        FileClose()

        Dim Nomb9 As String
        Nomb9 = Mid(cia4, 1, 19)
        Dim Nomb8 As String
        Nomb8 = Mid(cia4, 21, 19)
        Dim Nomb7 As String
        Nomb7 = Mid(cia4, 41, 19)
        Dim Nomb6 As String
        Nomb6 = Mid(cia4, 61, 19)
        Dim Nomb5 As String
        Nomb5 = Mid(cia4, 81, 19)
        Dim Nomb4 As String
        Nomb4 = Mid(cia4, 101, 19)

        Dim Nomb3 As String
        Nomb3 = Mid(cia4, 121, 19)

        FileClose(1)


        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, recibop)
        FileClose(1)

        ' A selected employee overrides the department: poor is cleared so that only the dato19
        ' code filter applies. Otherwise poor is padded to two digits, so "7" becomes "07" and an
        ' empty value becomes "00", which lets every record through.
        If dato19 = "" Then
        Else
            poor = ""
            GoTo jupi2
        End If

        poor = Strings.Right("00" & poor, 2)
jupi2:

        ' titulos is the left (perceptions) column and titulos1 the right (deductions) column.
        ' Both are filled from index 1, and at most 24 rows are printed.
        Dim titulos() As String
        ReDim titulos(50)
        Dim titulos1() As String
        ReDim titulos1(100)

        ' From the company record, the first 45 characters (Nomimo) name the payer in the
        ' signature text, and zfprin1 to zfprin3 form the footer in the other receipt formats.
        FileOpen(1, La400.Text & "CIA" & jypor & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, fprin, 1, True)
        Dim sfprin1 As String
        sfprin1 = Strings.Left(fprin, 255)
        Dim strcia As String
        strcia = Strings.Right(fprin, 70)

        FileClose(1)
        Dim zfprin1 As String
        zfprin1 = Mid(fprin, 1, 45)
        Dim zfprin2 As String
        zfprin2 = Mid(fprin, 58, 15)
        Dim zfprin3 As String
        zfprin3 = Mid(fprin, 85, 15)
        Dim zfprin4 As String
        zfprin4 = Mid(fprin, 114, 15)


        FileClose(1)

        Dim strrfc As String
        strrfc = Mid(fprin, 86, 14)

        Dim strcurp As String
        strcurp = Mid(fprin, 307, 18)

        Dim Nomimo As String
        Nomimo = Strings.Left(sfprin1, 45)

        Dim strdire As String
        strdire = Strings.Right(sfprin1, 30) + Mid(strcia, 1, 5)

        Dim strnumpa2 As String
        strnumpa2 = Mid(sfprin1, 58, 15)

        Dim strcp2 As String
        strcp2 = Mid(strcia, 17, 14)

        Dim file6 As String
        file6 = "MSTNOM" & jypor & ".TXT"


        ' File 2 is the employee master and file 1 the payroll. File 3 (opened below) holds the
        ' departments. All three stay open until the final FileClose.
        FileOpen(2, La400.Text & file6, OpenMode.Random, , , 600)

        ' IREC is the master-file scan position. jypartida and dosmiltotal are the next free slots
        ' in the perception and deduction arrays. liner widens 8-character amounts to the
        ' 11-character amount column.
        Dim IREC As Double, dosmiltotal As Double, jypartida As Double
        IREC = 1
        dosmiltotal = 1
        jypartida = 1
        Dim liner As String
        liner = Space(3)
        FileOpen(1, La400.Text & "NOMAS" & jypor & ".TXT", OpenMode.Random, , , 600)

        ' RC persists between page events, so this step moves past the record printed on the
        ' previous page. On the first call it moves to the record after RC's starting value.
        RC += 1
        Dim zp As Double, zq As Double, ren20 As Double
        zp = 0
        zq = 1
        ren20 = 1
        ProgressBar1.Minimum = 0
        ' The progress bar range is the payroll record count; a 6000-byte file gives 10 records.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True


        Dim Formato91 As String
        Formato91 = "####,###.##"

        FileOpen(3, La400.Text & "MSTDEP" & jypor & ".TXT", OpenMode.Random, , , 150)

        Dim indice10 As Double, indicevt1 As Double, indicevt2 As Double, indicevt3 As Double, indicevt4 As Double, indicevt5 As Double
        Dim poid As Double, Suelo As Double, Suelo2 As Double, indicer As Double, posic As Double, renglon As Double
        Dim NUMERO As Double, NotSueldoTotal As Double, dosuncom3 As Double, NotSubTotal As Double, NotDeducTotal As Double
        Dim Horai As Double, Horaf As Double, Horat As Double
        Dim ZH As String, zz As String, depto As String, ddoos As String
        Dim messimpa As String, mespera As String, poridma As String
        Dim Num1 As String, Num2 As String, Num3 As String, Num6 As String, Num7 As String, Num10 As String
        Dim Num14 As String, Num16 As String, Num17 As String, Num18 As String, Num19 As String, Num20 As String
        Dim Num21 As String, Num22 As String, Num26 As String, Num28 As String, Num30 As String, Num35 As String
        Dim Num40 As String, Num42 As String, Num48 As String, Num50 As String, Num53 As String, Num60 As String
        Dim Num64 As String, Num69 As String, Num70 As String, Num73 As String, Num80 As String, Num90 As String, Num94 As String
        Dim defi4 As String, defi6 As String, defi7 As String, defi8 As String, defi9 As String, defi12 As String, defi13 As String
        Dim infonu As String, infonu2 As String, infonu5 As String, infonu6 As String, infonu8 As String, infonu13 As String, infonu14 As String
        Dim cuamil As String, cuamil1 As String, cuamil2 As String, cuamil3 As String, cuamil4 As String, cuamil7 As String, cuamil8 As String
        Dim ddos As String, tresoo As String, tresoo1 As String, tresoo2 As String, tresoo4 As String, tresoo5 As String, tresoo6 As String
        Dim tresoo7 As String, tresoo8 As String, tresoo10 As String, tresoo11 As String, tresoo12 As String
        Dim septsem7 As String, septsem8 As String, septsem9 As String
        Dim strnom As String, LietraOpera As String, DIEZl As String, jzvacac As String
        Dim ziro1 As String, siro1 As String, lineaizq As String, lineader As String
        Dim MERCA As String, DECA As String, GANA As String

        ' The jump lands on the record scan. The blocks between here and there run only when
        ' jumped to.
        GoTo jupi3

' Finds the department name from the first MSTDEP record onward, then prints the header.
jupi4:
        depto = Mid(sfprin, 191, 2)
        poid = 1
        GoTo jupi20

' Num80 and Num90 are 6-character fields split 2/2/2 with slashes, so 123456 prints as 12/34/56.
' The header lines carry the department, employee code, name, days and extra hours, then the
' period and the master fields.
jupi17:
        ZH = zz
        Num7 = Strings.Left(Num80, 2) & "/" & Mid(Num80, 3, 2) & "/" & Strings.Right(Num80, 2)
        Num6 = Strings.Left(Num90, 2) & "/" & Mid(Num90, 3, 2) & "/" & Strings.Right(Num90, 2)
        e.Graphics.DrawString(divilinea & " ", pfont8, Brushes.Black, zd, zb1)
        zb1 = zb1 + zc

        e.Graphics.DrawString(divilinea & Space(5) + depto & Space(7) + Num2 & Space(8) + Num30 & " DIAS " & Num40 & " EXTRAS " & Strings.Right(Num20, 5), pfont3, Brushes.Black, zd, zb1)
        zb1 = zb1 + zb2

        e.Graphics.DrawString(divilinea & "", pfont3, Brushes.Black, zd, zb1)

        zb1 = zb1 + zb2

        e.Graphics.DrawString(divilinea & Space(4) + Num7 & " AL " + Num6 & Space(6) + Num10 & Space(10) + Num1, pfont3, Brushes.Black, zd, zb1)
        zb1 = zb1 + zb2

        e.Graphics.DrawString(divilinea & " ", pfont3, Brushes.Black, zd, zb1)

        ' After a header, indice10 1 means the second copy's body comes next (jupi47), and 2 means
        ' the first copy's body (jupi57_2).
        If indice10 = 1 Then
            GoTo jupi47
        End If

        If indice10 = 2 Then
            GoTo jupi57_2
        End If



' Once RC passes the last record, the end block runs with indice10 = 1; otherwise record RC is
' read and filtered.
jupi3:
        If RC > LOF(1) / 600 Then

            indice10 = 1
            GoTo jupi18
        End If

        FileGet(1, sfprin, RC, True)

        indicevt1 = 1
        ' With a real department code, a record must match both the department at 191 and the key
        ' at 489, or it is skipped.
        If poor = "" Or poor = "00" Then
        Else
            If Mid(sfprin, 191, 2) = poor And Mid(sfprin, 489, 2) = infonu7 Then
                GoTo jupi84
            End If
            GoTo jupi53
        End If

        ' With neither an employee nor a department ("" or "00"), every record qualifies.
        If dato19 = "" Then
            GoTo jupi84
        End If

' Employee filter: the record's first four characters must equal the selected code.
jupi55:
        If Strings.Left(sfprin, 4) = dato19 Then
        Else
            GoTo jupi53
        End If

jupi84:


        If indicevt4 = 0 Then
        Else
            indicevt3 = 1
            indice10 = 2
            GoTo jupi18
        End If

' Unpacks the fixed-width payroll fields. The 8-character fields get liner so that every amount is
' 11 characters wide.
jupi9:
        indicevt2 = 1
        messimpa = Mid(sfprin, 197, 8)
        mespera = Mid(sfprin, 205, 8)

        Num2 = Mid(sfprin, 1, 4)
        Num40 = Mid(sfprin, 18, 8)
        Num60 = Mid(sfprin, 26, 8)
        Num14 = Mid(sfprin, 481, 8)
        Num21 = Mid(sfprin, 36, 11)
        Num28 = Mid(sfprin, 48, 11)
        Num35 = Mid(sfprin, 60, 11)

        poridma = Mid(sfprin, 489, 2)


        Num42 = liner & Mid(sfprin, 491, 8)

        defi4 = Mid(sfprin, 72, 11)
        defi6 = Mid(sfprin, 156, 11)
        defi7 = Mid(sfprin, 108, 11)
        defi8 = Mid(sfprin, 84, 11)
        defi9 = Mid(sfprin, 96, 11)
        infonu8 = liner & Mid(sfprin, 501, 8)
        infonu5 = liner & Mid(sfprin, 509, 8)
        infonu2 = liner & Mid(sfprin, 517, 8)
        infonu6 = liner & Mid(sfprin, 525, 8)
        cuamil = liner & Mid(sfprin, 533, 8)
        cuamil1 = liner & Mid(sfprin, 541, 8)
        Num16 = Mid(sfprin, 222, 11)
        Num17 = Mid(sfprin, 234, 11)
        Num18 = Mid(sfprin, 246, 11)
        Num64 = Mid(sfprin, 438, 11)
        Num69 = Mid(sfprin, 258, 11)
        Num70 = Mid(sfprin, 270, 11)
        ddos = liner & Mid(sfprin, 281, 8)
        tresoo = liner & "     .00"
        Num94 = Mid(sfprin, 180, 11)
        tresoo1 = liner & Mid(sfprin, 289, 8)
        tresoo2 = liner & Mid(sfprin, 345, 8)
        cuamil8 = liner & Mid(sfprin, 353, 8)
        tresoo4 = liner & Mid(sfprin, 361, 8)
        cuamil7 = liner & Mid(sfprin, 449, 8)
        defi12 = Mid(sfprin, 84, 11)
        Num73 = Mid(sfprin, 270, 11)

        ' Unless INCDESP holds "S", defi8 is zeroed, so it is neither listed nor added to the
        ' totals.
        If incdesp <> "S" Then
            defi8 = "       0.00"
            defi12 = "       0.00"
            defi13 = Mid(sfprin, 84, 11)

        End If


        tresoo5 = liner & Mid(sfprin, 417, 8)
        infonu = liner & Mid(sfprin, 337, 8)
        Num22 = Mid(sfprin, 120, 11)
        Num26 = Mid(sfprin, 144, 11)
        tresoo6 = liner & Mid(sfprin, 409, 8)
        cuamil3 = liner & Mid(sfprin, 457, 8)
        cuamil4 = liner & Mid(sfprin, 465, 8)
        Num48 = Mid(sfprin, 131, 12)
        Num53 = Mid(sfprin, 168, 11)
        depto = Mid(sfprin, 191, 2)

        tresoo7 = Mid(sfprin, 297, 8)
        tresoo8 = Mid(sfprin, 305, 8)
        Num19 = Mid(sfprin, 213, 8)
        ' When both are positive, Num28 divided by Num19 is added to the days in Num40. For
        ' example, 1500 / 300 = 5 turns 10 days into 15 before reformatting.
        If Val(Num28) > 0 And Val(Num19) > 0 Then Suelo2 = Val(Num28) / Val(Num19) Else Suelo2 = 0
        dosuncom3 = Val(Num40) + Suelo2
        NUMERO = 8
        Call NUMEROS2(ddoos, dosuncom3, NUMERO)
        Num40 = ddoos
        Num80 = Mid(sfprin, 6, 6)
        Num90 = Mid(sfprin, 12, 6)
        tresoo10 = Num80
        tresoo12 = Num90
        septsem7 = Mid(sfprin, 374, 11)
        septsem8 = Mid(sfprin, 386, 11)
        septsem9 = Mid(sfprin, 398, 11)


        If indicevt4 = 0 Or indicevt3 = 1 Then
            GoTo jupi59
        End If

jupi15:
        Suelo = 0
        indice10 = 1

        GoTo jupi13

jupi16:
        indicevt5 = 1
        For indicer = 1 To carx
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & " ", pfont3, Brushes.Black, zd, zb1)
        Next
        indice10 = 1
        GoTo jupi4

jupi47:
        indice10 = 2

        GoTo jupi13
jupi15_2:
        GoTo jupi54

jupi53:
        ProgressBar1.Value = RC
        RC += 1
        GoTo jupi3


' Scans the master linearly from IREC for the record whose first four characters equal the payroll
' record's. If none is found, the name, Num10 and Num1 get blanks of 37 (22+15), 13 (10+3) and 11
' characters to keep the header aligned. All of Num94 is then treated as the double-overtime
' amount.
jupi59:

        If IREC > LOF(2) / 600 Then
            indicevt3 = 0
            Num30 = Space(37) : Num10 = Space(13) : Num1 = Space(11) : tresoo11 = Num94 : cuamil2 = ""
            GoTo jupi15

        End If

        FileGet(2, zfprin, IREC, True)

        ' The name is joined from two master fields, and each '$' is overwritten in place with a
        ' space through the Mid statement.
        strnom = Mid(zfprin, 6, 22) & Mid(zfprin, 127, 15)
        For posic = 1 To Len(strnom)
            If Mid(strnom, posic, 1) = "$" Then Mid(strnom, posic, 1) = " "
        Next
        Num30 = strnom

        Num10 = Mid(zfprin, 28, 10) & Mid(zfprin, 124, 3)
        Num1 = Mid(zfprin, 38, 11)
        Num3 = Mid(zfprin, 50, 11)
        Num50 = Mid(zfprin, 93, 18)
        ' Horai is whole hours and Horaf minutes, so 7 and 30 give a 7.5-hour shift; anything
        ' above 8 is capped at 8.
        Horai = Val(Mid(zfprin, 157, 2))
        Horaf = Val(Mid(zfprin, 159, 2))
        Horat = Horai + Horaf / 60
        If Horat > 8 Then
            Horat = 8
        End If
        ' When Num14 is positive, double overtime is Num60 × (tresoo7 / shift hours) × 2, and
        ' triple is whatever Num94 has left. For example, 9 × (400 / 8) × 2 = 900, and with Num94
        ' at 1200 triple is 300. When Num14 is zero, all of Num94 is double and triple is 0.
        If Val(Num14) > 0 And Horat > 0 Then
            dosuncom3 = Val(Num60) * (Val(tresoo7) / Horat) * 2
            NUMERO = 11
            Call NUMEROS(ddoos, dosuncom3, NUMERO)
            tresoo11 = ddoos
        Else
            dosuncom3 = Val(Num94)
            NUMERO = 11
            Call NUMEROS(ddoos, dosuncom3, NUMERO)
            tresoo11 = ddoos
        End If
        dosuncom3 = Val(Num94) - Val(tresoo11)
        NUMERO = 11
        Call NUMEROS(ddoos, dosuncom3, NUMERO)
        cuamil2 = ddoos

        ' Num20 is the total extra hours, Num60 + Num14; the header shows its last five
        ' characters.
        dosuncom3 = Val(Num60) + Val(Num14)
        NotSueldoTotal = 8
        Call NUMEROS(ddoos, dosuncom3, NotSueldoTotal)
        Num20 = ddoos


        ' On a match IREC is not advanced. indice10 = 2 makes the header continue into the first
        ' copy.
        If Strings.Left(zfprin, 4) = Strings.Left(sfprin, 4) Then
            indice10 = 2
            GoTo jupi4
        End If


        GoTo jupi58
' jupi15 resets indice10 to 1, so the body printed next is followed by the gap and the second
' copy.
jupi57_2:

        LietraOpera = Mid(zfprin, 161, 20)

        indicevt3 = 0
        GoTo jupi15
jupi58:
        IREC += 1
        GoTo jupi59


' ren20 grows by 27 for receipt formats 1 and 3 and by 18 for the others. It starts at 1 on every
' call. Above 53, the other formats reset it and go on, while formats 1 and 3 return to the
' employee filter. indice10 then picks the end check (1) or the record unpacking (2).
jupi18:
        If Val(recibop) = 1 Or Val(recibop) = 3 Then
            ren20 += 27
        Else
            ren20 += 18
        End If

        If Val(recibop) = 1 Or Val(recibop) = 3 Then
        Else

            If ren20 > 53 Then

                ren20 = 1
                GoTo jupi77
            End If
        End If
        If ren20 > 53 Then
            GoTo jupi55
        End If
jupi77:

        If indice10 = 1 Then
            GoTo jupi8
        End If

        If indice10 = 2 Then
            GoTo jupi9
        End If

' Reads MSTDEP from poid onward. The first record whose characters 4-5 equal depto supplies the
' 40-character name in zz. Running past the end prints the header with zz unchanged.
jupi20:
        If poid > LOF(3) / 150 Or poid < 1 Then
            GoTo jupi17
        End If
        FileGet(3, dep3, poid, True)

        If Mid(dep3, 4, 2) = depto Then
            zz = Mid(dep3, 12, 40)
        Else
            GoTo jupi52
        End If
        GoTo jupi17

jupi52:
        poid += 1


        GoTo jupi20


' Each non-zero amount becomes a row of a 19-character label followed by an 11-character amount.
' Sueldo excludes the seventh day, which is listed on its own, so 3500 and 500 show as 3000 and
' 500.
jupi13:
        dosuncom3 = Val(Num22) - Val(cuamil3)
        NotSueldoTotal = 11
        Call NUMEROS(ddoos, dosuncom3, NotSueldoTotal)
        DIEZl = ddoos


        If Val(DIEZl) > 0 Then
            titulos(jypartida) = "Sueldo             " & DIEZl
            jypartida += 1
        End If


        If Val(cuamil3) > 0 Then
            titulos(jypartida) = "Septimo Dia        " & cuamil3
            jypartida += 1
        End If
        If Val(tresoo11) > 0 Then
            titulos(jypartida) = "Horas Extras Dobles" & tresoo11
            jypartida += 1
        End If
        If Val(cuamil2) > 0 Then
            titulos(jypartida) = "Horas Extras Triple" & cuamil2
            jypartida += 1
        End If
        If Val(Num16) > 0 Then
            titulos(jypartida) = Nomb15 & Num16
            jypartida += 1
        End If
        If Val(Num17) > 0 Then
            titulos(jypartida) = Nomb14 & Num17
            jypartida += 1
        End If
        If Val(Num21) > 0 Then
            titulos(jypartida) = Nomb13 & Num21
            jypartida += 1
        End If
        If Val(Num18) > 0 Then
            titulos(jypartida) = Nomb12 & Num18
            jypartida += 1
        End If
        If Val(Num64) > 0 Then
            titulos(jypartida) = Nomb10 & Num64
            jypartida += 1
        End If
        If Val(infonu8) > 0 Then
            titulos(jypartida) = "ISR A FAVOR ANUAL  " & infonu8
            jypartida += 1
        End If
        If Val(infonu5) > 0 Then
            titulos(jypartida) = "ISR AJUSTADO SUBSID" & infonu5
            jypartida += 1
        End If
        If Val(infonu2) > 0 Then
            titulos(jypartida) = "SUBSIDI PAG. ERROR " & infonu2
            jypartida += 1
        End If
        If Val(Num69) > 0 Then
            titulos(jypartida) = "PTU                " & Num69
            jypartida += 1
        End If
        If Val(Num35) > 0 Then
            titulos(jypartida) = "Aguinaldo          " & Num35
            jypartida += 1
        End If
        ' Vacation pay is split from its seventh day (cuamil4) in the same way.
        dosuncom3 = Val(Num28) - Val(cuamil4)
        NotSueldoTotal = 11
        Call NUMEROS(ddoos, dosuncom3, NotSueldoTotal)
        jzvacac = ddoos

        If Val(jzvacac) > 0 Then
            titulos(jypartida) = "Vacaciones         " & jzvacac
            jypartida += 1
        End If

        If Val(cuamil4) > 0 Then
            titulos(jypartida) = "Septimo Dia Vac.   " & cuamil4
            jypartida += 1
        End If

        If Val(defi9) > 0 Then
            titulos(jypartida) = "Prima Vacacional   " & defi9
            jypartida += 1
        End If
        If Val(defi4) > 0 Then
            titulos(jypartida) = "Prima Dominical    " & defi4
            jypartida += 1
        End If
        If Val(defi8) > 0 Then
            titulos(jypartida) = Nomb11 & defi8
            jypartida += 1
        End If
        If Val(Num73) > 0 Then
            titulos(jypartida) = "Subsidio P/ Empleo " & Num73
            jypartida += 1
        End If
        If Val(septsem7) > 0 Then
            titulos(jypartida) = "Indem 90 Dias      " & septsem7
            jypartida += 1
        End If
        If Val(septsem8) > 0 Then
            titulos(jypartida) = "Indem 20 Dias      " & septsem8
            jypartida += 1
        End If
        If Val(septsem9) > 0 Then
            titulos(jypartida) = "Prima Antiguedad   " & septsem9
            jypartida += 1
        End If

        ' Num48 is a 12-character signed tax field. A leading "-" moves the amount to the subsidy
        ' perception, and taking the right 11 characters drops the sign, so "-     150.00" becomes
        ' "     150.00". Any other sign makes it the ISR deduction.
        If Strings.Left(Num48, 1) = "-" Then
            infonu14 = Strings.Right(Num48, 11)
            infonu13 = "      0.0"
        Else
            infonu13 = Strings.Right(Num48, 11)
            infonu14 = "        .00"
            GoTo jupi57_1
        End If

        titulos(jypartida) = "Subsidio P/ Empleo " & infonu14
        jypartida += 1

jupi57_1:
        If Strings.Left(Num48, 1) = "-" Then
        Else
            If Val(Strings.Right(Num48, 11)) > 0 Then
                titulos1(dosmiltotal) = "ISR                " & Strings.Right(Num48, 11)
                dosmiltotal += 1

            End If
        End If

        If Val(Num26) > 0 Then
            titulos1(dosmiltotal) = "IMSS               " & Num26
            dosmiltotal += 1
        End If
        If Val(tresoo4) > 0 Then
            titulos1(dosmiltotal) = "R.C.V.             " & tresoo4
            dosmiltotal += 1
        End If
        If Val(cuamil7) > 0 Then
            titulos1(dosmiltotal) = Nomb4 & cuamil7
            dosmiltotal += 1
        End If
        If Val(infonu6) > 0 Then
            titulos1(dosmiltotal) = "ISR A PAGAR ANUAL  " & infonu6
            dosmiltotal += 1
        End If

        If Val(cuamil) > 0 Then
            titulos1(dosmiltotal) = "AJUSTE AL SUBSIDIO " & cuamil
            dosmiltotal += 1
        End If

        If Val(cuamil1) > 0 Then
            titulos1(dosmiltotal) = "AJUSTE EN SUB.PAGAD" & cuamil1
            dosmiltotal += 1
        End If

        If Val(Num53) > 0 Then
            titulos1(dosmiltotal) = "INFONAVIT          " & Num53
            dosmiltotal += 1
        End If
        If Val(defi7) > 0 Then
            titulos1(dosmiltotal) = "FONACOT 1          " & defi7
            dosmiltotal += 1
        End If
        If Val(tresoo6) > 0 Then
            titulos1(dosmiltotal) = Nomb5 & tresoo6
            dosmiltotal += 1
        End If

        If Val(defi6) > 0 Then
            titulos1(dosmiltotal) = Nomb9 & defi6
            dosmiltotal += 1
        End If
        If Val(ddos) > 0 Then
            titulos1(dosmiltotal) = Nomb8 & ddos
            dosmiltotal += 1
        End If

        If Val(tresoo1) > 0 Then
            titulos1(dosmiltotal) = Nomb7 & tresoo1
            dosmiltotal += 1
        End If
        ' FALTAS and FALTAS1 each pick the label for one amount: 0 or 3 gives "Pension
        ' Alimenticia", any other value "Fondo de Ahorro".
        If faltas = 0 Or faltas = 3 Then
            ziro1 = "Pension Alimenticia"
        Else
            ziro1 = "Fondo de Ahorro    "
        End If

        If Val(tresoo5) > 0 Then
            titulos1(dosmiltotal) = ziro1 & tresoo5
            dosmiltotal += 1
        End If
        If anyOBJECT = 0 Or anyOBJECT = 3 Then
            siro1 = "Pension Alimenticia"
        Else
            siro1 = "Fondo de Ahorro    "
        End If
        If Val(infonu) > 0 Then
            titulos1(dosmiltotal) = siro1 & infonu
            dosmiltotal += 1
        End If
        If Val(cuamil8) > 0 Then
            titulos1(dosmiltotal) = Nomb6 & cuamil8
            dosmiltotal += 1
        End If

        If Val(tresoo2) > 0 Then
            titulos1(dosmiltotal) = Nomb3 & tresoo2
            dosmiltotal += 1
        End If
        ' The longer column drives the loop. More perceptions than deductions uses the first loop,
        ' and a tie or more deductions uses jupi23. Either loop stops after row 24.
        If jypartida > dosmiltotal Then


        Else
            GoTo jupi23
        End If

        NUMERO = 1
        Do
            If NUMERO = jypartida Then
                Exit Do
            End If
            ' A row is 5 + 19 + 8 + 11 = 43 characters, which is why jupi23 blanks a missing left
            ' entry with Space(43). The right column starts 11 spaces later.
            lineaizq = Space(5) & Mid(titulos(NUMERO), 1, 19) & Space(8) & Mid(titulos(NUMERO), 20, 11)
            If NUMERO >= dosmiltotal Then
                lineader = " "
            Else
                lineader = Space(11) & Mid(titulos1(NUMERO), 1, 19) & Space(8) & Mid(titulos1(NUMERO), 20, 11)
            End If
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & lineaizq & lineader, pfont3, Brushes.Black, zd, zb1)

            NUMERO += 1
        Loop While NUMERO <= 24

' Pads the body with blank lines up to linvar rows, so the totals always land at the same height.
' With carsig = 10 and 4 rows printed, NUMERO is 5 and rows 5 to 11 add 7 blanks, giving 11 lines.
jupi22:
        If indicevt5 = 2 Then
            linvar = lineaq
        Else
            linvar = carsig + 1
        End If
        For renglon = NUMERO To linvar
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & " ", pfont3, Brushes.Black, zd, zb1)
        Next
        GoTo jupi25
jupi23:
        NUMERO = 1
        Do
            If NUMERO = dosmiltotal Then
                GoTo jupi22
            End If
            If NUMERO >= jypartida Then
                lineaizq = Space(43)
            Else


                lineaizq = Space(5) & Mid(titulos(NUMERO), 1, 19) & Space(8) & Mid(titulos(NUMERO), 20, 11)

            End If
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & lineaizq & Space(11) & Mid(titulos1(NUMERO), 1, 19) & Space(8) & Mid(titulos1(NUMERO), 20, 11), pfont3, Brushes.Black, zd, zb1)

            NUMERO += 1
        Loop While NUMERO <= 24

jupi25:

        If Val(recibop) = 1 Or Val(recibop) = 3 Then

            For NUMERO = 1 To LINEADE1
                zb1 = zb1 + zb2
                e.Graphics.DrawString(divilinea & " ", pfont3, Brushes.Black, zd, zb1)
            Next
        End If

        ' Despite its name, NotDeducTotal sums the perception amounts other than Num22 and the
        ' subsidy. Num94 covers double plus triple overtime, and Num22 and Num28 already include
        ' the seventh-day parts listed separately.
        NotDeducTotal = Val(Num94) + Val(Num16) + Val(Num17) + Val(Num21) + Val(Num18) + Val(Num64) + Val(Num69) + Val(Num35) + Val(Num28) + Val(defi9) + Val(defi4) + Val(infonu8) + Val(infonu5) + Val(infonu2) + Val(defi8) + Val(Num73) + Val(septsem7) + Val(septsem8) + Val(septsem9)
        ' The 17 deductions subtracted here are the same ones DECA sums, so GANA equals MERCA
        ' minus DECA; for example, 5000 - 700 = 4300.
        NotSubTotal = Val(Num22) + NotDeducTotal + Val(infonu14) - (Val(Num26) + Val(defi6) + Val(tresoo2) + Val(cuamil8) + Val(tresoo4) + Val(cuamil7) + Val(infonu6) + Val(cuamil) + Val(cuamil1) + Val(tresoo5) + Val(infonu) + Val(ddos) + Val(tresoo1) + Val(Num53) + Val(defi7) + Val(tresoo6) + Val(infonu13))
        dosuncom3 = Val(Num22) + NotDeducTotal + Val(infonu14)

        NotSueldoTotal = 11
        Call NUMEROS(ddoos, dosuncom3, NotSueldoTotal)
        MERCA = ddoos

        dosuncom3 = Val(Num26) + Val(infonu13) + Val(defi6) + Val(tresoo2) + Val(cuamil8) + Val(tresoo4) + Val(cuamil7) + Val(infonu6) + Val(cuamil) + Val(cuamil1) + Val(tresoo5) + Val(infonu) + Val(ddos) + Val(tresoo1) + Val(Num53) + Val(defi7) + Val(tresoo6)
        NotSueldoTotal = 11
        Call NUMEROS(ddoos, dosuncom3, NotSueldoTotal)
        DECA = ddoos

        dosuncom3 = NotSubTotal
        NotSueldoTotal = 11
        Call NUMEROS(ddoos, dosuncom3, NotSueldoTotal)
        GANA = ddoos



        ' Formats 1 and 3 print the net amount and the signed acknowledgement naming the company.
        ' The other formats print a totals line, the calculated subsidy Num42 beside the net, and
        ' the company footer.
        If Val(recibop) = 1 Or Val(recibop) = 3 Then
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & Space(62) & "NETO A PAGAR     $" & GANA, pfont3, Brushes.Black, zd, zb1)
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & Space(62) & "                  ===========", pfont3, Brushes.Black, zd, zb1)

            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & "Recibi de " & Nomimo & ", como  pago de  Sueldos y Salarios,", pfont3, Brushes.Black, zd, zb1)
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & "Gratificaciones, Aguinaldos, correspondientes al periodo que se seña" & _
            "la. No teniendo ninguna", pfont3, Brushes.Black, zd, zb1)
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & "reclamacion  posterior por los conceptos indicados.", pfont3, Brushes.Black, zd, zb1)
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & " ", pfont3, Brushes.Black, zd, zb1)
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & Space(38) & "-------------------------", pfont3, Brushes.Black, zd, zb1)
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & Space(38) & "  RECIBI DE CONFORMIDAD. ", pfont3, Brushes.Black, zd, zb1)
            indicevt5 += 1
        Else

            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & Space(5) & Space(21) & Space(6) & MERCA & Space(38) & DECA, pfont3, Brushes.Black, zd, zb1)

            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & Space(5) & "SUB.P/EMPLEO calculado       = " & Num42 & Space(34) & GANA, pfont3, Brushes.Black, zd, zb1)
            zb1 = zb1 + zb2
            e.Graphics.DrawString(divilinea & Space(5) & zfprin1 & "     " & zfprin2 & "     " & zfprin3, pfont3, Brushes.Black, zd, zb1)

        End If

        ' Clears the 24 printable slots and resets both counters so the second copy rebuilds its
        ' columns from scratch.
        For NUMERO = 1 To 24
            titulos(NUMERO) = ""
            titulos1(NUMERO) = ""
        Next
        dosmiltotal = 1
        jypartida = 1

        ' indice10 1 means the first copy has just printed, so the gap and second copy follow.
        ' indice10 2 means the second copy is done and the page ends at jupi54.
        If indice10 = 1 Then
            GoTo jupi16
        End If

        If indice10 = 2 Then
            GoTo jupi15_2
        End If


' If the scan reached the end without unpacking any record in this call, indicevt2 is still 0. The
' user is then told the department was not found, all files are closed and the form is reloaded.
jupi8:
        If indicevt2 = 0 Then
        Else
            GoTo jupi27
        End If
        MsgBox("El Departamento " & poor & " no se ha capturado")
        FileClose()
        Call duro51_LOAD1(Me, New System.EventArgs)
        GoTo jupi27

jupi54:
        ' Pages continue while a record after RC still matches the selection, so the page that
        ' printed the last matching record is the last.
        Dim sigfprin As String
        ' A separate 600-character buffer is used so the look-ahead does not overwrite sfprin. RC
        ' itself stays put for the next call.
        sigfprin = New String(" ", 600)
        e.HasMorePages = False
        For masrc As Double = RC + 1 To LOF(1) / 600
            FileGet(1, sigfprin, masrc, True)
            ' This is the same filter as the scan, written as one condition; a non-empty dato19
            ' already implies that poor was cleared.
            If (dato19 <> "" And Strings.Left(sigfprin, 4) = dato19) Or (dato19 = "" And (poor = "" Or poor = "00" Or (Mid(sigfprin, 191, 2) = poor And Mid(sigfprin, 489, 2) = infonu7))) Then
                e.HasMorePages = True
                Exit For
            End If
        Next

jupi27:
        ' FileClose with no arguments closes files 1, 2 and 3 together. The fonts are disposed
        ' because each call creates new ones.
        FileClose()
        pfont3.Dispose()
        pfont8.Dispose()

        ProgressBar1.Visible = False


    End Sub


End Class
