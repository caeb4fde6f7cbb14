' Prints payroll receipts, drawing each one on a print page while writing the same lines to a text
' file on channel 7. imprimir2 runs once per PrintPage event: it reads fonts, line counts, labels
' and filters from small text files, then walks the fixed-width detail file from record RC1 + 1.
' For each accepted record it finds the employee in the master file and the department in the
' department file, then lays out a header, perception and deduction columns, totals, net pay,
' savings balances and a signed legend. Sections are joined by GoTo, and ACUMULA and DIAS serve as
' subroutines whose return point is held in wregreso or WKK20. RC1, FIKU and the open channel 7
' carry over from one page event to the next, and a page ends once its receipt quota is met, with
' HasMorePages telling the print job whether to call again.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handler for one printed page. Data files are found under the folder text in La400 or under
    ''' the current directory. Every vertical position comes from fina, which is advanced by one
    ''' line height CP before each line is drawn. The method reads RC1, REG1 and FIKU from outside
    ''' and changes RC1 and FIKU.
    ''' </summary>
    Private Sub imprimir2(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim WNUMANOS, WDIASPERIODO As Double
        Dim FA12, FA11, FA10, FA9, FA8 As Double
        Dim FA7, FA6, FA5 As Single
        Dim FB4, FB3, FB2, FB1, FB0, esp, esp2, wlinini, WSKIP, WSKIP2, REG30 As Double
        Dim FP2, FP3, FP4, esp5 As Single
        Dim KP1 As Single
        Dim CP, Cu As Single
        Dim FN1 As Double
        Dim FN1S As Object
        Dim WLETRAS, WCIA, wscfin, FA3, spacios, wnumeroest, WNUMEMP As String
        Dim wlet1, wlet2, wlet3, wlet4, wlet5, wlet6 As String
        Dim WINC23, WINC22, WINC21, WINC20, WINC19, WINC18 As String
        Dim WDEDU17, WDEDU16, WDEDU15, WDEDU14, WDEDU13, WDEDU12, WDEDU6 As String
        Dim wfefnom, FECHAD, wpue, wfecf, wlug, wfecvac, wmesemp, wregpat, WENT99, WPER, WER As String
        Dim WSP1, WSP2, WSP3, wsp1y, wsp1z, wspl1, wspl2, wspl3, wspl1y As Double
        Dim WSALES, wcont5, wcont4, wnomcont, wcont9, wrc6, wcont7, WCONT6, wcont3, wcont2 As Double
        Dim UU, WPUESDOSPD, wnomdep, wlug2, wfecini, wfecfin, wfecini1, wfecfin1, LetraT As String
        Dim wrenglon, WDIAS22, WDIAS21, WCON, WACONTB, WKK, WDIASPERIODO3 As Double
        Dim WDIAS23, WHD6A, WHD5A, WHD4A, WKK20 As String
        Dim WDIAS000, WDIAS030, WTODIAS, WTOHRS, WTOGS, WMESS, WDIAS020, wdias120, Whd4, WMES, Whd8 As Double
        Dim WSS2 As Double
        Dim wlin1, wlin2, wlin3, wlin4 As String
        Dim wsalida, wleido, wprimero, wbandera, wdatos, WHOR11, RESUL6, I, DIGITOS, wsalto, wsalto2, wpag As Double
        Dim wnumhora, wnumminu, wfecaja2, wperadesp, wperapag, wvacas1, wscnom, wtotbonos, wsceqband, WNUMCY2, WCVE2, WSUE, WSUE4 As String
        Dim WEST2, wreg2, wtotdespem, WHAF2, wfonacot, winy3, WINY6, winy5, winy2, WINY, WINY1, WINY07, WINY08, WINY09 As String
        Dim wfec4, wvacpend, WPTOT, wsdp, WSDP4, wimssp, wsdo3, ptu2, ptu3, sdp1, WSCREINTEG, wparfin, wmityap, LACY3, wicfi, wicaa, wicas As String
        Dim WSDA2, ptumi, tupc2, wimss2, SP2, sueductot, ptun, WISR, WINFON, WINYA3, WINY4, WHOR12, stri1, wnumant As String
        Dim wsf8, WHOR2, WMINU2, WHORAS As Double
        Dim WFR10, wur, WFR8, WFR5, WFR4, WFR3, WSDA, WMESAH, wfec1, WHAI2, WSDSUMI, WHOR10, WHOR13 As String
        Dim wsueldo1, wimsstot, WVACAS, wsubsidio, wisrret, wconcep1, wconcep2, wtotpercep, wtotdeduc, wnetopag, wacum1, wacum2 As String
        Dim wlimite, wblanco, wtotper, wneto, wacumpat, wacumemp, wregreso, wrecpag As Double
        Dim wpos, wpos2, wentero, wmitad, wmitad2 As Double
        Dim wnumbus, WAUX, wllave, wfecmov, wfecm2, wsig1, wfeca2, wsig2, wfecp2, wsig3, wnomdia As String
        Dim wdiaf, wmesf, wanof, wbisiesto, wdiasmes, wdiaano, wbis, wnobis, wsemanas, wdiasem, wdiasem2 As Double
        Dim LaamI, LaamP, Laamd As Font

        ' WDIASPERIODO decides in DIAS whether Sundays inside a vacation stretch push its end date
        ' out (value 2) or are only named (value 1).
        FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Input)
        Input(1, WNUMANOS)
        Input(1, WDIASPERIODO)
        FileClose(1)

        ' A non-empty REG1 limits printing to detail records whose first four characters equal it.
        ' The establishment filter is then cleared below, and SIGUIENTE never breaks the page by
        ' count, so every match lands on this page.
        Dim wreg1 As String = REG1

        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, WLETRAS)
        FileClose(1)

        ' Input reads values in file order, so the sizes must appear exactly in this sequence; FA7
        ' and FA6 become the font sizes used below.
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, FA12)
        Input(1, FA11)
        Input(1, FA10)
        Input(1, FA9)
        Input(1, FA8)
        Input(1, FA7)
        Input(1, FA6)
        Input(1, FA5)
        FileClose(1)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, WCIA)
        FileClose(1)

        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, wscfin)
        FileClose(1)

        ' FA3 picks the layout: 1 or 3 puts two receipts on a page, 0 or 2 puts three, and 0 alone
        ' also draws the side RECIBI block. A value of 0 selects font size FA7 and any other value
        ' selects FA6. FA3 is a string, so the numeric comparisons below convert it.
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, FA3)
        FileClose(1)

        ' A KP1 of 1 turns off the receipt-count page break in SIGUIENTE, so all remaining records
        ' are drawn in this single page event.
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, KP1)
        FileClose(1)

        ' wlinini is the number of blank lines before each receipt header, and esp and esp2 are
        ' the body lengths padded to for layouts 0/2 and 1/3. REG30 switches the fonts to bold
        ' when nonzero. spacios is reset to empty and prefixes every drawn line.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, FB4)
        Input(1, FB3)
        Input(1, FB2)
        Input(1, FB1)
        Input(1, FB0)
        Input(1, esp)
        Input(1, esp2)
        Input(1, wlinini)
        Input(1, WSKIP)
        Input(1, WSKIP2)
        spacios = ""
        Input(1, REG30)
        FileClose(1)

        ' esp5 is the number of blank lines left between consecutive receipts, and it also forms
        ' part of the vertical stride used to place the RECIBI block.
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, FP2)
        Input(1, FP3)
        Input(1, FP4)
        Input(1, esp5)
        FileClose(1)

        Dim fgha As Single = e.MarginBounds.Left

        ' A REG30 of zero gives a regular LaamI and an underlined LaamP, and any other value makes
        ' both bold; size depends only on FA3.
        If REG30 = 0 Then

        Else
            GoTo HH1
        End If
        If FA3 = 0 Then
            LaamI = New Font(WLETRAS, FA7, FontStyle.Regular)
        Else
            LaamI = New Font(WLETRAS, FA6, FontStyle.Regular)
        End If

        If FA3 = 0 Then
            LaamP = New Font(WLETRAS, FA7, FontStyle.Underline)
        Else
            LaamP = New Font(WLETRAS, FA6, FontStyle.Underline)
        End If
        GoTo HH2

HH1:
        If FA3 = 0 Then
            LaamI = New Font(WLETRAS, FA7, FontStyle.Bold)
        Else
            LaamI = New Font(WLETRAS, FA6, FontStyle.Bold)
        End If
        If FA3 = 0 Then
            LaamP = New Font(WLETRAS, FA7, FontStyle.Bold)
        Else
            LaamP = New Font(WLETRAS, FA6, FontStyle.Bold)
        End If

HH2:
        ' Laamd is one point smaller than FA7 whatever FA3 holds, and it is used only for the
        ' legend text inside the RECIBI block.
        If REG30 = 0 Then
            Laamd = New Font(WLETRAS, (FA7 - 1), FontStyle.Regular)
        Else
            Laamd = New Font(WLETRAS, (FA7 - 1), FontStyle.Bold)
        End If

        ' Cu equals CP, so fina starts at zero and the first drawn line lands one line height
        ' below the page top.
        CP = LaamI.GetHeight(e.Graphics)
        Cu = CP

        Dim fina As Single = LaamI.GetHeight(e.Graphics) - Cu

        ' Text starts 75 units to the left of the left margin.
        Dim Xfini As Single = e.MarginBounds.Left - 75
        ' FileGet with a fixed-length string reads as many characters as the string already holds,
        ' so these blank strings set the record widths. The widths are 325 for the company file,
        ' 600 for the master, detail and history files, 150 for departments, 140 for the label
        ' files and 65 for the legend file.
        Dim MS As New String(" "c, 325)
        Dim JH As New String(" "c, 600)
        Dim JI As New String(" "c, 600)
        Dim MS3 As New String(" "c, 600)
        Dim DEP1 As New String(" "c, 150)
        Dim WDETA As New String(" "c, 140)
        Dim WDEDU As New String(" "c, 140)
        Dim LEYENDA1 As New String(" "c, 65)
        Dim LEYENDA2 As New String(" "c, 65)
        Dim LEYENDA3 As New String(" "c, 65)
        Dim LEYENDA4 As New String(" "c, 65)
        Dim LEYENDA5 As New String(" "c, 65)
        Dim LEYENDA6 As New String(" "c, 65)

        ' wnumeroest and WNUMEMP are matched in LEEREG against the two-character fields at columns
        ' 191 and 489 of each detail record.
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        ' Lectura del archivo secuencial.
        Input(1, wnumeroest)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, WNUMEMP)
        FileClose(1)

        ' Pads the value to exactly two characters, so 5 becomes "5 " to compare with the column
        ' 489 field.
        WNUMEMP = Strings.Left(WNUMEMP + "  ", 2)

        ' Six 65-character records supply the legend lines. TEXTO8 replaces all six for every
        ' receipt that passes through the header section, so these file values reach only receipts
        ' printed before any header has run in this call.
        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)

        FileGet(1, LEYENDA1, 1, True)
        wlet1 = LEYENDA1
        FileGet(1, LEYENDA2, 2, True)
        wlet2 = LEYENDA2
        FileGet(1, LEYENDA3, 3, True)
        wlet3 = LEYENDA3
        FileGet(1, LEYENDA4, 4, True)
        wlet4 = LEYENDA4
        FileGet(1, LEYENDA5, 5, True)
        wlet5 = LEYENDA5
        FileGet(1, LEYENDA6, 6, True)
        wlet6 = LEYENDA6

        FileClose(1)

        'RECTANGULOS 
        WSP1 = 125 + (esp * Cu)
        WSP2 = 30 + (esp * Cu) + 1
        WSP3 = 136 + (esp * Cu)

        Dim msh1 As New Rectangle(10, 30, 790, WSP1)
        Dim msh2 As New Rectangle(270, 105, 260, WSP2)
        Dim msh2b As New Rectangle(530, 105, 255, WSP2)

        Dim msh3 As New Rectangle(565, WSP3, 220, 16)

        wsp1y = 438 + (esp * 15)
        Dim msh1y As New Rectangle(10, 30 + WSP1 + 12, 790, WSP1)
        Dim msh2y As New Rectangle(270, 105 + WSP1 + 12, 260, WSP2)
        Dim msh2Cy As New Rectangle(530, 105 + WSP1 + 12, 255, WSP2)

        Dim msh3y As New Rectangle(565, WSP3 + WSP1 + 12, 220, 16)
        wsp1z = 740 + (esp * 15)
        Dim msh1z As New Rectangle(10, 30 + WSP1 + WSP1 + 12 + 12, 790, WSP1)
        Dim msh2z As New Rectangle(270, 105 + WSP1 + WSP1 + 12 + 12, 260, WSP2)
        Dim msh2cz As New Rectangle(530, 105 + WSP1 + WSP1 + 12 + 12, 255, WSP2)

        Dim msh3z As New Rectangle(565, WSP1 + 12 + WSP1 + 12 + WSP3, 220, 16)

        '------------------------------------------------inicia liquidacion 
        wspl1 = 255 + (esp2 * 15)
        wspl2 = 31 + (esp2 * 15) + 1
        wspl3 = 136 + (esp2 * 15) + 1
        Dim mshl1 As New Rectangle(10, 30, 790, wspl1)
        Dim mshl2 As New Rectangle(270, 105, 260, wspl2)
        Dim mshl2b As New Rectangle(530, 105, 255, wspl2)

        Dim mshl3 As New Rectangle(535, wspl3, 250, 16)
        wspl1y = 763 + (esp2 * 15) + 1

        Dim mshl1y As New Rectangle(10, 30 + wspl1 + 32, 790, wspl1)
        Dim mshl2y As New Rectangle(270, 105 + wspl1 + 32, 260, wspl2)
        Dim mshl2by As New Rectangle(530, 105 + wspl1 + 32, 255, wspl2)

        Dim mshl3y As New Rectangle(535, wspl3 + wspl1 + 32, 250, 17)
        '----------------------------------------------------------termina liquidacion

        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        ' FN1 governs WSDA2 and FN1S governs ptumi, both in the deduction label and in the savings
        ' balance printed under the net.
        Input(1, FN1)
        FileClose(1)

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, FN1S)
        FileClose(1)

        ' The perception label record holds six 19-character labels at 20-character steps,
        ' starting at columns 1, 21, 41, 61, 81 and 101; each label is later prefixed to an
        ' 11-character amount.
        FileOpen(1, La400.Text + "PERCEB" + WCIA + ".TXT", OpenMode.Random, , , 140)

        FileGet(1, WDETA, 1, True)

        FileClose(1)

        WINC23 = Mid(WDETA, 1, 19)
        WINC22 = Mid(WDETA, 21, 19)
        WINC21 = Mid(WDETA, 41, 19)
        WINC20 = Mid(WDETA, 61, 19)
        WINC19 = Mid(WDETA, 81, 19)
        WINC18 = Mid(WDETA, 101, 19)
        FileClose(1)

        FileOpen(1, La400.Text + "DEDUCB" + WCIA + ".TXT", OpenMode.Random, , , 140)

        FileGet(1, WDEDU, 1, True)

        FileClose(1)

        ' Deduction labels use the same layout, with a seventh label at column 121.
        WDEDU17 = Mid(WDEDU, 1, 19)
        WDEDU16 = Mid(WDEDU, 21, 19)
        WDEDU15 = Mid(WDEDU, 41, 19)
        WDEDU14 = Mid(WDEDU, 61, 19)
        WDEDU13 = Mid(WDEDU, 81, 19)
        WDEDU12 = Mid(WDEDU, 101, 19)
        WDEDU6 = Mid(WDEDU, 121, 19)

        FileClose(1)

        ' When a specific record key is requested, clearing wnumeroest switches the establishment
        ' filter off.
        If wreg1 = "" Then
        Else
            wnumeroest = ""
            GoTo JI12_7
        End If
        ' Zero-pads to two digits, so 3 becomes 03; LEEREG treats an empty value or 00 as no
        ' filter.
        wnumeroest = Strings.Right("00" + wnumeroest, 2)
JI12_7:
        Dim LAR1(50), LAR2(100) As String

        ' Only the first 255 characters go to wfefnom; the field at column 307 is taken from MS
        ' directly.
        FileOpen(1, La400.Text + "CIA" + WCIA + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, MS, 1, True)
        wfefnom = Strings.Left(MS, 255)
        FileClose(1)

        ' The last two characters of FECHAD pick which NOM history file ACUMULA searches.
        FileOpen(1, La400.Text + "FEDIA" + WCIA + ".TXT", OpenMode.Input)
        Input(1, FECHAD)
        FileClose(1)

        WSALES = 0.0

        ' wpue heads every receipt and follows "Recibi de" in the closing legend; ENCAB shortens
        ' wlug to 11 characters.
        wpue = Mid(wfefnom, 1, 45)
        wfecf = Mid(wfefnom, 58, 13)
        wlug = Mid(wfefnom, 86, 15)
        wfecvac = Mid(wfefnom, 114, 15)
        FileClose(1)
        wmesemp = Mid(wfefnom, 86, 14)

        wregpat = Mid(MS, 307, 18)

        ' Channel 7 is opened for output, which empties the text file, only while FIKU is 0.
        ' Setting FIKU lets later page events keep appending to the same open file.
        If FIKU = 0 Then
            FileOpen(7, La400.Text + "RECIBO" + WCIA + ".TXT", OpenMode.Output)
            FIKU = 1
        End If

        WENT99 = "MSTNOM" + WCIA + ".TXT"

        FileOpen(2, La400.Text + WENT99, OpenMode.Random, , , 600)
        wcont5 = 1
        wcont4 = 1
        wnomcont = 1
        WPER = Space(3)

        ' History file, opened as 600-character records, that only ACUMULA reads. It sums the
        ' amounts at columns 417 and 337 of an employee's records dated before the current period
        ' end.
        FileOpen(6, La400.Text + "NOM" + Strings.Right(FECHAD, 2) + WCIA + ".TXT", OpenMode.Random, , , 600)

        wcont9 = 1
        wrc6 = 1
        ' Detail file that drives the loop; its record count LOF / 600 bounds RC1 and sets the
        ' progress bar range.
        FileOpen(1, La400.Text + "NOMAS" + WCIA + ".TXT", OpenMode.Random, , , 600)
        ' This increment moves a page event past the record on which the previous event stopped.
        RC1 += 1

        wcont7 = 0
        WCONT6 = 1
        wcont3 = 1
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        WER = "####,###.##"

        ' Department file; control then jumps to LEEREG, and the labelled sections between here
        ' and there run only when jumped to.
        FileOpen(3, La400.Text + "MSTDEP" + WCIA + ".TXT", OpenMode.Random, , , 150)
        GoTo LEEREG

' The department code comes from columns 191-192 of the detail record, and wcont2 restarts at 1
' for every lookup.
DEPTO:
        UU = Mid(JI, 191, 2)
        wcont2 = 1
        WPUESDOSPD = ""
        GoTo BUSCADEP

' Builds and prints the receipt header. DATOS supplies wfecini and wfecfin as six raw characters,
' and these lines reformat them with slashes, so abcdef becomes ab/cd/ef.
ENCAB:
        wnomdep = WPUESDOSPD
        wlug2 = Strings.Left(wlug, 11)
        wfecini = Strings.Left(wfecini, 2) + "/" + Mid(wfecini, 3, 2) + "/" + Strings.Right(wfecini, 2)
        wfecfin = Strings.Left(wfecfin, 2) + "/" + Mid(wfecfin, 3, 2) + "/" + Strings.Right(wfecfin, 2)
        ' Leading blank lines are written to both the page and the text file.
        For wrenglon = 1 To wlinini
            fina += CP
            e.Graphics.DrawString(spacios + " ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            PrintLine(7, " ")
        Next wrenglon

        ' Only LetraT 5 detours through FECHA and the VACA sections to compute the end date quoted
        ' in its legend; every other value goes straight to TEXTO8.
        If LetraT = "5" Then
        Else
            GoTo TEXTO8
        End If
        ' Vacation days are the vacation amount without its seventh-day share, divided by WINYA3.
        ' WDIAS22 rounds half up and drives the day walk, while WDIAS21, nearly truncated, is the
        ' number the legend prints. With 1450 over 300 the quotient is 4.83, giving 5 and 4.
        WDIAS22 = Int((Val(wtotbonos) - Val(ptun)) / Val(WINYA3) + 0.5)
        WDIAS21 = Int((Val(wtotbonos) - Val(ptun)) / Val(WINYA3) + 0.005)
        WDIAS23 = Str(WDIAS21)
        ' Str puts a leading space before a non-negative number; that space is dropped before
        ' padding, so 4 gives "04".
        WDIAS23 = Strings.Right("00" + Strings.Right(WDIAS23, Len(WDIAS23) - 1), 2)
        GoTo FECHA

' VACA1 sets the first day number and the last, which is the first plus WDIAS22 minus 1. It then
' scans all WDIAS22 days in DIAS, which counts Sundays into WDIASPERIODO3 when WDIASPERIODO is 2.
VACA1:
        WACONTB = WCON
        WCON += WDIAS22 - 1
        WKK20 = 1
        WKK = WDIAS22
        GoTo DIAS
' Moves the last day out by the Sundays found and scans only that new last day, so a Sunday
' landing there is counted once more.
VACA2:
        WCON += WDIASPERIODO3
        WDIASPERIODO3 = 0
        WACONTB = WCON
        WKK20 = 2
        WKK = 1
        GoTo DIAS
' Adds that final Sunday, if there is one, then passes the end day number WCON to DIARIO. For
' example, six days containing one Sunday end one day later, or two days later if that extra day
' is also a Sunday.
VACA3:
        WCON += WDIASPERIODO3
        WDIASPERIODO3 = 0
        DIARIO(WDIAS000, WCON, WDIAS030, WTODIAS, WTOHRS, WTOGS, WMESS, WDIAS020, wdias120, Whd4, WMES, Whd8)

        Whd4 = 0
        Whd8 = 0

        ' Three DIARIO outputs become two-digit fields for the legend's end date. WHD4A keeps only
        ' the last two digits of WDIAS000 + WDIAS030, so 124 prints as 24.
        WHD6A = Strings.Right("00" + Strings.Right(Str(WMES), Len(Str(WMES)) - 1), 2)
        WHD5A = Strings.Right("00" + Strings.Right(Str(wdias120), Len(Str(wdias120)) - 1), 2)
        WHD4A = Strings.Right("00" + Strings.Right(Str(WDIAS000 + WDIAS030), 2), 2)

' LetraT, from column 500 of the detail record, picks the legend: 8, 7, 5 and 6 have fixed texts,
' and any other value gets the general salary text. LEYENDA prints the first 32 characters of each
' line, and the RECIBI block prints the first 35.
TEXTO8:
        If LetraT = "8" Then
            wlet1 = "Como Pago de  Aguinaldo por  el    "
            wlet2 = "presente Ejercicio. En terminos    "
            wlet3 = "del  Articulo   87   de  la Ley    "
            wlet4 = "Federal del Trabajo.No teniendo    "
            wlet5 = "ninguna  reclamacion  Posterior    "
            wlet6 = "por los conceptos indicados.       "
        ElseIf LetraT = "7" Then
            wlet1 = "Como Pago de Utilidades  por el    "
            ' The year is the last two digits of the formatted period end minus one, placed after
            ' the literal 20.
            wlet2 = "Eercicio 20" + Strings.Right(Str(Val(Strings.Right(wfecfin, 2)) - 1), 2) + ". Lo  anterior  en    "
            wlet3 = "terminos del Articulo 117 a 131    "
            wlet4 = "de la Ley  Federal  del Trabajo    "
            wlet5 = "No teniendo ninguna reclamacion    "
            wlet6 = "por los conceptos indicados.       "
        ElseIf LetraT = "5" Then
            wlet1 = "Como Pago " + WDIAS23 + " dias de Vacaciones    "
            wlet2 = "de " + wfecini + " A " + WHD6A + "/" + WHD5A + "/" + WHD4A + ".Conforme    "
            wlet3 = "Articulo 76 de la  Ley  Federal    "
            wlet4 = "del Trabajo.No teniendo ninguna    "
            wlet5 = "reclamacion Posterior, por  los    "
            wlet6 = "conceptos indicados.               "
        ElseIf LetraT = "6" Then
            wlet1 = "Como Pago  de  Finiquito por el    "
            wlet2 = "ultimo periodo. En terminos del    "
            wlet3 = "Articulo 53 fracc. I  de la Ley    "
            wlet4 = "Federal del Trabajo.No teniendo    "
            wlet5 = "reclamacion  Posterior, por los    "
            wlet6 = "conceptos indicados.               "
        Else
            wlet1 = "Como Pago de Sueldos , Salarios    "
            wlet2 = "y Percepciones  Extraordinarias    "
            wlet3 = "corespondientes  al periodo que    "
            wlet4 = "se señala. No  teniendo ninguna    "
            wlet5 = "reclamacion posterior, por  los    "
            wlet6 = "conceptos indicados.               "
        End If

        ' Only layout 0 draws the side RECIBI block, placed absolutely at x 25 rather than by
        ' fina, and none of it goes to the text file. Its top is (1 + esp) lines down, plus (9 +
        ' esp + esp5) lines for each receipt already on the page as counted by wrecpag. With esp
        ' 20 and esp5 3, the second receipt's block starts 53 lines down.
        If FA3 = 0 And wrecpag = 0 Then
            WSS2 = (9 + esp - 8) * Cu
            e.Graphics.DrawString(spacios + "__________________________", LaamI, System.Drawing.Brushes.Black, 25, WSS2)
            e.Graphics.DrawString(spacios + "         RECIBI:          ", LaamI, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 1)
            e.Graphics.DrawString(spacios + Strings.Left(wlet1, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 2)
            e.Graphics.DrawString(spacios + Strings.Left(wlet2, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 3)
            e.Graphics.DrawString(spacios + Strings.Left(wlet3, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 4)
            e.Graphics.DrawString(spacios + Strings.Left(wlet4, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 5)
            e.Graphics.DrawString(spacios + Strings.Left(wlet5, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 6)
            e.Graphics.DrawString(spacios + Strings.Left(wlet6, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 7)
            GoTo AGORAI
        End If
        If FA3 = 0 And wrecpag = 1 Then
            WSS2 = (9 + esp - 8 + (9 + esp + esp5)) * Cu
            e.Graphics.DrawString(spacios + "__________________________", LaamI, System.Drawing.Brushes.Black, 25, WSS2)
            e.Graphics.DrawString(spacios + "         RECIBI           ", LaamI, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 1)
            e.Graphics.DrawString(spacios + Strings.Left(wlet1, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 2)
            e.Graphics.DrawString(spacios + Strings.Left(wlet2, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 3)
            e.Graphics.DrawString(spacios + Strings.Left(wlet3, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 4)
            e.Graphics.DrawString(spacios + Strings.Left(wlet4, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 5)
            e.Graphics.DrawString(spacios + Strings.Left(wlet5, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 6)
            e.Graphics.DrawString(spacios + Strings.Left(wlet6, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 7)
        End If
        If FA3 = 0 And wrecpag = 2 Then
            WSS2 = (9 + esp - 8 + (9 + esp + esp5) * 2) * Cu
            e.Graphics.DrawString(spacios + "__________________________", LaamI, System.Drawing.Brushes.Black, 25, WSS2)
            e.Graphics.DrawString(spacios + "         RECIBI           ", LaamI, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 1)
            e.Graphics.DrawString(spacios + Strings.Left(wlet1, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 2)
            e.Graphics.DrawString(spacios + Strings.Left(wlet2, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 3)
            e.Graphics.DrawString(spacios + Strings.Left(wlet3, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 4)
            e.Graphics.DrawString(spacios + Strings.Left(wlet4, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 5)
            e.Graphics.DrawString(spacios + Strings.Left(wlet5, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 6)
            e.Graphics.DrawString(spacios + Strings.Left(wlet6, 35), Laamd, System.Drawing.Brushes.Black, 25, WSS2 + Cu * 7)
        End If
AGORAI:
        If FA3 = 1 And wrecpag = 0 Then

        End If
        If FA3 = 1 And wrecpag = 1 Then

        End If

        ' Each header line is drawn a second time one unit to the right over part of its text,
        ' which thickens that part, and LaamP underlines the repeated period dates.
        fina += CP
        e.Graphics.DrawString(spacios + wpue + "   " + wfecf + " " + wregpat + " " + wlug2, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        e.Graphics.DrawString(spacios + wpue, LaamI, System.Drawing.Brushes.Black, Xfini + 1, fina)
        fina += CP
        e.Graphics.DrawString(spacios + wnomdep + "COMPROBANTE DE PERCEPCIONES DEL " + wfecini + " AL " + wfecfin, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        e.Graphics.DrawString(spacios + Space(40) + "                                " + wfecini + " AL " + wfecfin, LaamP, System.Drawing.Brushes.Black, Xfini + 1, fina)
        fina += CP
        e.Graphics.DrawString(spacios + " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS", LaamP, System.Drawing.Brushes.Black, Xfini, fina)
        ' The text-file copy of the header omits spacios and the overdraws and adds a rule of 92
        ' dashes.
        wlin1 = wpue + wfecf + " " + wregpat + " " + wlug2
        wlin2 = wnomdep + "COMPROBANTE DE PERCEPCIONES DEL " + wfecini + " AL " + wfecfin
        wlin3 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        wlin4 = New String("-"c, 92)
        PrintLine(7, wlin1)
        PrintLine(7, wlin2)
        PrintLine(7, wlin3)
        PrintLine(7, wlin4)
        GoTo EMPLEADO

' LEEREG reads the next detail record. Once RC1 passes the last record, wsalida 1 sends control
' through CORTE to FIN1 and CIERRA, and HasMorePages is left unset.
LEEREG:
        If RC1 > LOF(1) / 600 Then
            wsalida = 1
            GoTo CORTE
        End If
        FileGet(1, JI, RC1, True)
        wleido = 1
        ' A non-empty establishment value other than 00 requires both two-character fields to
        ' match. Otherwise a non-empty wreg1 requires columns 1-4 to match, and with neither set
        ' every record is accepted.
        If wnumeroest = "" Or wnumeroest = "00" Then
        Else
            If Mid(JI, 191, 2) = wnumeroest And Mid(JI, 489, 2) = WNUMEMP Then GoTo VALIDO
            GoTo AVANZA
        End If
        If wreg1 = "" Then
        Else
            If Strings.Left(JI, 4) = wreg1 Then GoTo VALIDO
            GoTo AVANZA
        End If
' For the first receipt wprimero is 0 and DATOS follows directly. Later receipts detour through
' CORTE first, where wsalida 2 brings them back to DATOS with wbandera at 1, so DATOS always ends
' at BUSCAEMP.
VALIDO:
        If wprimero = 0 Then
        Else
            wbandera = 1
            wsalida = 2
            GoTo CORTE
        End If
' DATOS slices the 600-character detail record into text fields by fixed column; amounts stay as
' text and are converted with Val when summed or tested.
DATOS:
        wdatos = 1
        wnumhora = Mid(JI, 197, 8)
        wnumminu = Mid(JI, 205, 8)
        wfecaja2 = Mid(JI, 1, 4)
        wperadesp = Mid(JI, 18, 8)
        wperapag = Mid(JI, 26, 8)
        wvacas1 = Mid(JI, 481, 8)
        wscnom = Mid(JI, 36, 11)
        wtotbonos = Mid(JI, 48, 11)
        wsceqband = Mid(JI, 60, 11)
        WNUMCY2 = Mid(JI, 489, 2)
        ' WPER, three spaces, pads each 8-character field to 11 characters so it lines up with the
        ' 11-character amounts in the list entries.
        WCVE2 = WPER + Mid(JI, 491, 8)
        WSUE = Mid(JI, 12, 6)
        LetraT = Mid(JI, 500, 1)
        WSUE4 = Mid(JI, 425, 6)
        WEST2 = Mid(JI, 72, 11)
        wreg2 = Mid(JI, 156, 11)
        wtotdespem = Mid(JI, 108, 11)
        WHAF2 = Mid(JI, 84, 11)
        wfonacot = Mid(JI, 96, 11)
        winy3 = WPER + Mid(JI, 501, 8)
        WINY6 = WPER + Mid(JI, 509, 8)
        winy5 = WPER + Mid(JI, 517, 8)
        winy2 = WPER + Mid(JI, 525, 8)
        WINY = WPER + Mid(JI, 533, 8)
        WINY1 = WPER + Mid(JI, 541, 8)
        WINY07 = Mid(JI, 222, 11)
        WINY08 = Mid(JI, 234, 11)
        WINY09 = Mid(JI, 246, 11)
        wfec4 = Mid(JI, 438, 11)
        wvacpend = Mid(JI, 258, 11)
        WPTOT = Mid(JI, 270, 11)
        wsdp = WPER + Mid(JI, 281, 8)
        WSDP4 = WPER + "     .00"
        wimssp = Mid(JI, 180, 11)
        wsdo3 = WPER + Mid(JI, 289, 8)
        ptu2 = WPER + Mid(JI, 345, 8)
        ptu3 = WPER + Mid(JI, 353, 8)
        sdp1 = WPER + Mid(JI, 361, 8)
        WSCREINTEG = WPER + Mid(JI, 449, 8)
        wparfin = Mid(JI, 84, 11)
        wmityap = Mid(JI, 270, 11)
        ' Unless INCDESP holds S, the amount at column 84 is taken out of the perceptions and the
        ' net. It is kept in LACY3 and printed as an electronic voucher line under the net.
        If wscfin <> "S" Then
            WHAF2 = "       0.00"
            wparfin = "       0.00"
            LACY3 = Mid(JI, 84, 11)
        End If
        WSDA2 = WPER + Mid(JI, 417, 8)
        ptumi = WPER + Mid(JI, 337, 8)
        tupc2 = Mid(JI, 120, 11)
        wimss2 = Mid(JI, 144, 11)
        SP2 = WPER + Mid(JI, 409, 8)
        sueductot = WPER + Mid(JI, 457, 8)
        ptun = WPER + Mid(JI, 465, 8)
        WISR = Mid(JI, 131, 12)
        WINFON = Mid(JI, 168, 11)
        UU = Mid(JI, 191, 2)
        WINYA3 = Mid(JI, 297, 8)
        WINY4 = Mid(JI, 305, 8)
        WHOR12 = Mid(JI, 213, 8)
        ' The days figure grows by wtotbonos divided by WHOR12 when both are positive. For
        ' example, 1200 over 300 adds 4 to a wperadesp of 10, giving 14 before NUMEROS2 renders it
        ' in 8 characters.
        If Val(wtotbonos) > 0 And Val(WHOR12) > 0 Then WHOR11 = Val(wtotbonos) / Val(WHOR12) Else WHOR11 = 0
        RESUL6 = Val(wperadesp) + WHOR11
        I = 8
        NUMEROS2(stri1, RESUL6, I)
        wperadesp = stri1
        ' These are the raw six-character period dates; ENCAB reformats them, and FECHA reads the
        ' slashed form.
        wfecini = Mid(JI, 6, 6)
        wfecfin = Mid(JI, 12, 6)
        wfecini1 = wfecini
        wfecfin1 = wfecfin
        wicfi = Mid(JI, 374, 11)
        wicaa = Mid(JI, 386, 11)
        wicas = Mid(JI, 398, 11)
        If wprimero = 0 Or wbandera = 1 Then GoTo BUSCAEMP
PERCEP0:
        wsalto = 0
        GoTo PERCEP
SIGUIENTE:
        wnumant = Mid(JI, 1, 4)
        wprimero = 1
        wcont7 = 1
        wsalto2 = 0
        wpag += 1
        ' When no single key is requested and KP1 is not 1, layouts 1 and 3 break the page after
        ' two receipts and the others after three, or earlier when the file runs out. wpag is
        ' local, so it starts at 0 on every page event.
        If wreg1 <> "" Then
        Else
            If KP1 = 1 Then GoTo AVANZA
            If Val(FA3) = 1 Or Val(FA3) = 3 Then
            Else
                GoTo TRES
            End If
            If wpag = 2 OrElse RC1 > LOF(1) / 600 Then GoTo PAGINAS
            GoTo AVANZA
TRES:
            If wpag = 3 OrElse RC1 > LOF(1) / 600 Then GoTo PAGINAS
        End If
' Shows progress by record number and then moves on to the next detail record.
AVANZA:
        ProgressBar1.Value = RC1
        RC1 += 1
        GoTo LEEREG

BUSCAEMP:
        ' wcont5 only moves forward, so detail records must come in the master file's key order.
        ' A key that is not found prints this receipt without the employee and department
        ' header, all its overtime as double, and restarts the search at 1.
        If wcont5 > LOF(2) / 600 Then
            wbandera = 0
            wcont5 = 1 : WHAI2 = wimssp : WSDSUMI = ""
            GoTo PERCEP0
        End If
        FileGet(2, JH, wcont5, True)
        ' The employee key is the first four characters of both the master and the detail records.
        If Strings.Left(JH, 4) = Strings.Left(JI, 4) Then GoTo DEPTO
        GoTo OTROEMP

' Prints the two employee lines. The hire date at master columns 73-78 is kept raw in wfec1 for
' ACUMULA before being reformatted for printing.
EMPLEADO:
        WFR10 = Mid(JH, 6, 22) + Mid(JH, 127, 15)
        ' Dollar signs inside the name fields are blanked before printing.
        For wsf8 = 1 To Len(WFR10)
            If Mid(WFR10, wsf8, 1) = "$" Then Mid(WFR10, wsf8, 1) = " "
        Next wsf8

        wur = WFR10

        WFR8 = Mid(JH, 28, 10) + Mid(JH, 124, 3)
        WFR5 = Mid(JH, 38, 11)
        WFR4 = Mid(JH, 50, 11)
        WFR3 = Mid(JH, 93, 18)
        WSDA = Mid(JH, 161, 20)
        WMESAH = Mid(JH, 73, 6)
        wfec1 = WMESAH

        ' Daily hours come from master columns 157-160 as hours and minutes, capped at 8; 07 and
        ' 30 give 7.5.
        WHOR2 = Val(Mid(JH, 157, 2))
        WMINU2 = Val(Mid(JH, 159, 2))
        WHORAS = WHOR2 + WMINU2 / 60
        If WHORAS > 8 Then WHORAS = 8

        ' When wvacas1 and the daily hours are positive, the double part is wperapag times WINYA3
        ' / WHORAS times 2, and the triple part is the rest of the overtime total wimssp. With
        ' wperapag 3, WINYA3 240 and 8 hours, double is 180, and from a total of 300 triple is
        ' 120. Otherwise the whole total counts as double.
        If Val(wvacas1) > 0 And WHORAS > 0 Then
            RESUL6 = Val(wperapag) * (Val(WINYA3) / WHORAS) * 2
            I = 11
            NUMEROS(stri1, RESUL6, I)
            WHAI2 = stri1
        Else
            RESUL6 = Val(wimssp)
            I = 11
            NUMEROS(stri1, RESUL6, I)
            WHAI2 = stri1
        End If

        RESUL6 = Val(wimssp) - Val(WHAI2)
        I = 11
        NUMEROS(stri1, RESUL6, I)
        WSDSUMI = stri1
        WMESAH = Strings.Left(WMESAH, 2) + "/" + Mid(WMESAH, 3, 2) + "/" + Strings.Right(WMESAH, 2)

        RESUL6 = Val(wperapag)
        DIGITOS = 8
        NUMEROS(stri1, RESUL6, DIGITOS)
        WHOR10 = stri1

        RESUL6 = Val(wvacas1)
        DIGITOS = 8
        NUMEROS(stri1, RESUL6, DIGITOS)
        WHOR13 = stri1

        fina += CP
        e.Graphics.DrawString(spacios + Mid(JH, 1, 4) + " " + wur + " " + WSDA + WINYA3 + Space(16) + Strings.Right(WHOR10, 5), LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        e.Graphics.DrawString(spacios + "     " + wur, LaamI, System.Drawing.Brushes.Black, Xfini + 1, fina)
        fina += CP
        e.Graphics.DrawString(spacios + WMESAH + " " + WFR3 + " " + Strings.Left(WFR8, 4) + Mid(WFR8, 5, 6) + Mid(WFR8, 11, 3) + " " + WFR5 + " " + WINY4 + "    " + wperadesp + "    " + Strings.Right(wnumhora, 3) + ":" + Strings.Right(wnumminu, 3) + "  " + Strings.Right(WHOR13, 5), LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        wlin1 = Mid(JH, 1, 4) + " " + wur + " " + WSDA + WINYA3 + Space(16) + Strings.Right(WHOR10, 5)
        wlin2 = WMESAH + " " + WFR3 + " " + Strings.Left(WFR8, 4) + Mid(WFR8, 5, 6) + Mid(WFR8, 11, 3) + " " + WFR5 + " " + WINY4 + "    " + wperadesp + "    " + Strings.Right(wnumhora, 3) + ":" + Strings.Right(wnumminu, 3) + "  " + Strings.Right(WHOR13, 5)
        PrintLine(7, wlin1)
        PrintLine(7, wlin2)
        wbandera = 0
        GoTo PERCEP0
OTROEMP:
        wcont5 += 1
        GoTo BUSCAEMP

' CORTE advances wcont3 by one receipt's share of a page, 27 for layouts 1 and 3 and 18 otherwise,
' and wraps it to 1 once it passes 53. With steps of 27 the sequence is 1, 28, then 55, which
' wraps to 1, and SALTO reads the value.
CORTE:
        If Val(FA3) = 1 Or Val(FA3) = 3 Then wcont3 += 27 Else wcont3 += 18
        If Val(FA3) = 1 Or Val(FA3) = 3 Then
        Else
            If wcont3 > 53 Then
                wcont3 = 1
                GoTo CORTE2
            End If
        End If
        If wcont3 > 53 Then wcont3 = 1
CORTE2:
        ' wsalida tells CORTE where to resume: 1 ends the page and 2 returns to DATOS.
        If wsalida = 1 Then GoTo FIN1
        If wsalida = 2 Then GoTo DATOS
BUSCADEP:
        Do
            ' Linear search of the department file from the start. If no code matches, WPUESDOSPD
            ' stays empty.
            If wcont2 > LOF(3) / 150 Or wcont2 < 1 Then GoTo ENCAB
            FileGet(3, DEP1, wcont2, True)
            ' The department code sits at columns 4-5, and the 40-character department name starts
            ' at column 12.
            If Mid(DEP1, 4, 2) = UU Then
                WPUESDOSPD = Mid(DEP1, 12, 40)
                GoTo ENCAB
            End If
            wcont2 += 1
        Loop

' PERCEP fills LAR1 with perceptions and LAR2 with deductions. Each entry is a 19-character label
' followed by an 11-character amount, added only when the amount is positive. wnomcont and wcont4
' end one past the last entry.
PERCEP:
        fina += CP
        e.Graphics.DrawString(spacios + Space(30) + "           PERCEPCIONES                 DEDUCCIONES     ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        e.Graphics.DrawString(spacios + Space(30) + "           PERCEPCIONES                 DEDUCCIONES     ", LaamI, System.Drawing.Brushes.Black, Xfini + 1, fina)
        PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")
        ' Salary is shown as tupc2 less the seventh-day part, which gets its own line, so the two
        ' lines add back to tupc2; the IMSS line combines wimss2 and sdp1.
        RESUL6 = Val(tupc2) - Val(sueductot)
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wsueldo1 = stri1
        RESUL6 = Val(wimss2) + Val(sdp1)
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wimsstot = stri1
        If Val(wsueldo1) > 0 Then
            LAR1(wnomcont) = "Sueldo             " + wsueldo1
            wnomcont += 1
        End If
        If Val(sueductot) > 0 Then
            LAR1(wnomcont) = "Septimo Dia        " + sueductot
            wnomcont += 1
        End If
        If Val(WHAI2) > 0 Then
            LAR1(wnomcont) = "Horas Extras Dobles" + WHAI2
            wnomcont += 1
        End If
        If Val(WSDSUMI) > 0 Then
            LAR1(wnomcont) = "Horas Extras Triple" + WSDSUMI
            wnomcont += 1
        End If
        If Val(WINY07) > 0 Then
            LAR1(wnomcont) = WINC23 + WINY07
            wnomcont += 1
        End If
        If Val(WINY08) > 0 Then
            LAR1(wnomcont) = WINC22 + WINY08
            wnomcont += 1
        End If
        If Val(wscnom) > 0 Then
            LAR1(wnomcont) = WINC21 + wscnom
            wnomcont += 1
        End If
        If Val(WINY09) > 0 Then
            LAR1(wnomcont) = WINC20 + WINY09
            wnomcont += 1
        End If
        If Val(wfec4) > 0 Then
            LAR1(wnomcont) = WINC18 + wfec4
            wnomcont += 1
        End If
        If Val(winy3) > 0 Then
            LAR1(wnomcont) = "ISR A FAVOR ANUAL  " + winy3
            wnomcont += 1
        End If
        If Val(WINY6) > 0 Then
            LAR1(wnomcont) = "ISR AJUSTADO SUBSID" + WINY6
            wnomcont += 1
        End If
        If Val(winy5) > 0 Then
            LAR1(wnomcont) = "SUBSIDI PAG. ERROR " + winy5
            wnomcont += 1
        End If
        If Val(wvacpend) > 0 Then
            LAR1(wnomcont) = "PTU                " + wvacpend
            wnomcont += 1
        End If
        If Val(wsceqband) > 0 Then
            LAR1(wnomcont) = "Aguinaldo          " + wsceqband
            wnomcont += 1
        End If
        ' Vacations are listed without ptun, which appears as its own seventh-day line; together
        ' the two equal wtotbonos.
        RESUL6 = Val(wtotbonos) - Val(ptun)
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        WVACAS = stri1
        If Val(WVACAS) > 0 Then
            LAR1(wnomcont) = "Vacaciones         " + WVACAS
            wnomcont += 1
        End If
        If Val(ptun) > 0 Then
            LAR1(wnomcont) = "Septimo Dia Vac.   " + ptun
            wnomcont += 1
        End If
        If Val(wfonacot) > 0 Then
            LAR1(wnomcont) = "Prima Vacacional   " + wfonacot
            wnomcont += 1
        End If
        If Val(WEST2) > 0 Then
            LAR1(wnomcont) = "Prima Dominical    " + WEST2
            wnomcont += 1
        End If
        If Val(WHAF2) > 0 Then
            LAR1(wnomcont) = WINC19 + WHAF2
            wnomcont += 1
        End If
        If Val(wmityap) > 0 Then
            LAR1(wnomcont) = "Subsidio P/ Empleo " + wmityap
            wnomcont += 1
        End If
        If Val(wicfi) > 0 Then
            LAR1(wnomcont) = "Indem 90 Dias      " + wicfi
            wnomcont += 1
        End If
        If Val(wicaa) > 0 Then
            LAR1(wnomcont) = "Indem 20 Dias      " + wicaa
            wnomcont += 1
        End If
        If Val(wicas) > 0 Then
            LAR1(wnomcont) = "Prima Antiguedad   " + wicas
            wnomcont += 1
        End If
        ' A leading minus in the 12-character WISR means a subsidy: its last 11 characters become
        ' a perception, and the withheld tax is zero. Otherwise those 11 characters are the tax,
        ' the subsidy is zero and the subsidy line is skipped.
        If Strings.Left(WISR, 1) = "-" Then
            wsubsidio = Strings.Right(WISR, 11)
            wisrret = "      0.0"
        Else
            wisrret = Strings.Right(WISR, 11)
            wsubsidio = "        .00"
            GoTo DEDUC
        End If
        LAR1(wnomcont) = "Subsidio P/ Empleo " + wsubsidio
        wnomcont += 1
DEDUC:
        ' Tax is listed as a deduction only when WISR is not negative and its amount is positive.
        If Strings.Left(WISR, 1) = "-" Then
        Else
            If Val(Strings.Right(WISR, 11)) > 0 Then
                LAR2(wcont4) = "ISR                " + Strings.Right(WISR, 11)
                wcont4 += 1
            End If
        End If
        If Val(wimss2) + Val(sdp1) > 0 Then
            LAR2(wcont4) = "IMSS               " + wimsstot
            wcont4 += 1
        End If
        If Val(WSCREINTEG) > 0 Then
            LAR2(wcont4) = WDEDU12 + WSCREINTEG
            wcont4 += 1
        End If
        If Val(winy2) > 0 Then
            LAR2(wcont4) = "ISR A PAGAR ANUAL  " + winy2
            wcont4 += 1
        End If
        If Val(WINY) > 0 Then
            LAR2(wcont4) = "AJUSTE AL SUBSIDIO " + WINY
            wcont4 += 1
        End If
        If Val(WINY1) > 0 Then
            LAR2(wcont4) = "AJUSTE EN SUB.PAGAD" + WINY1
            wcont4 += 1
        End If
        If Val(WINFON) > 0 Then
            LAR2(wcont4) = "INFONAVIT          " + WINFON
            wcont4 += 1
        End If
        If Val(wtotdespem) > 0 Then
            LAR2(wcont4) = "FONACOT 1          " + wtotdespem
            wcont4 += 1
        End If
        If Val(SP2) > 0 Then
            LAR2(wcont4) = WDEDU13 + SP2
            wcont4 += 1
        End If
        If Val(wreg2) > 0 Then
            LAR2(wcont4) = WDEDU17 + wreg2
            wcont4 += 1
        End If
        If Val(wsdp) > 0 Then
            LAR2(wcont4) = WDEDU16 + wsdp
            wcont4 += 1
        End If
        If Val(wsdo3) > 0 Then
            LAR2(wcont4) = WDEDU15 + wsdo3
            wcont4 += 1
        End If
        ' A value of 0 or 3 labels the amount Pension Alimenticia, and any other value labels it
        ' Fondo de Ahorro. A value of 1 or 2 with a positive amount later triggers the accumulated
        ' balance.
        If FN1 = 0 Or FN1 = 3 Then wconcep1 = "Pension Alimenticia" Else wconcep1 = "Fondo de Ahorro    "
        If Val(WSDA2) > 0 Then
            LAR2(wcont4) = wconcep1 + WSDA2
            wcont4 += 1
        End If
        If FN1S = 0 Or FN1S = 3 Then wconcep2 = "Pension Alimenticia" Else wconcep2 = "Fondo de Ahorro    "
        If Val(ptumi) > 0 Then
            LAR2(wcont4) = wconcep2 + ptumi
            wcont4 += 1
        End If
        If Val(ptu3) > 0 Then
            LAR2(wcont4) = WDEDU14 + ptu3
            wcont4 += 1
        End If
        If Val(ptu2) > 0 Then
            LAR2(wcont4) = WDEDU6 + ptu2
            wcont4 += 1
        End If
        ' The longer list sets the row count so both columns print side by side. With more
        ' perceptions, the loop runs to wnomcont and pads the deduction column with blanks;
        ' otherwise DEDUCMAS runs to wcont4. At most 24 rows print.
        If wnomcont > wcont4 Then
        Else
            GoTo DEDUCMAS
        End If
        For I = 1 To 24
            If I = wnomcont Then Exit For
            ' Each cell keeps the 19-character label and characters 22-30, which is the
            ' 11-character amount without its first two characters.
            wlin1 = Space(35) + Mid(LAR1(I), 1, 19) + Mid(LAR1(I), 22, 9)
            If I >= wcont4 Then wlin2 = " " Else wlin2 = Space(1) + Mid(LAR2(I), 1, 19) + Mid(LAR2(I), 22, 9)
            fina += CP
            e.Graphics.DrawString(spacios + wlin1 + wlin2, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            PrintLine(7, wlin1 + wlin2)
        Next I
BLANCOS:
        If Val(FA3) = 1 Or Val(FA3) = 3 Then GoTo TOTALES
        wlimite = esp
        For wblanco = I To wlimite
            fina += CP
            e.Graphics.DrawString(spacios + " ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            wlin1 = " "
            PrintLine(7, wlin1)
        Next wblanco
        GoTo TOTALES
DEDUCMAS:
        For I = 1 To 24
            If I = wcont4 Then GoTo BLANCOS
            If I >= wnomcont Then wlin1 = Space(35) + Space(28) Else wlin1 = Space(35) + Mid(LAR1(I), 1, 19) + Mid(LAR1(I), 22, 9)
            fina += CP
            e.Graphics.DrawString(spacios + wlin1 + Space(1) + Mid(LAR2(I), 1, 19) + Mid(LAR2(I), 22, 9), LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            wlin2 = Space(1) + Mid(LAR2(I), 1, 19) + Mid(LAR2(I), 22, 9)
            PrintLine(7, wlin1 + wlin2)
        Next I
' Layouts 1 and 3 pad up to esp2 rows instead, using the same I.
TOTALES:
        If Val(FA3) = 1 Or Val(FA3) = 3 Then
            For wblanco = I To esp2
                fina += CP
                e.Graphics.DrawString(spacios + " ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
                PrintLine(7, " ")
            Next wblanco
        End If
        wlin1 = Space(50) + "-----------" + Space(3) + "                 -----------"
        PrintLine(7, wlin1)
        ' The perception total uses the undivided fields, so each printed pair is counted once.
        ' wimssp covers both overtime lines, wtotbonos both vacation lines, and tupc2, added
        ' separately, both salary lines.
        wtotper = Val(wimssp) + Val(WINY07) + Val(WINY08) + Val(wscnom) + Val(WINY09) + Val(wfec4) + Val(wvacpend) + Val(wsceqband) + Val(wtotbonos) + Val(wfonacot) + Val(WEST2) + Val(winy3) + Val(WINY6) + Val(winy5) + Val(WHAF2) + Val(wmityap) + Val(wicfi) + Val(wicaa) + Val(wicas)
        ' Net is tupc2 plus perceptions plus subsidy, minus every deduction including the withheld
        ' tax; for example, 1000 + 200 + 0 - 150 gives 1050.
        wneto = Val(tupc2) + wtotper + Val(wsubsidio) - (Val(wimss2) + Val(wreg2) + Val(ptu2) + Val(ptu3) + Val(sdp1) + Val(WSCREINTEG) + Val(winy2) + Val(WINY) + Val(WINY1) + Val(WSDA2) + Val(ptumi) + Val(wsdp) + Val(wsdo3) + Val(WINFON) + Val(wtotdespem) + Val(SP2) + Val(wisrret))
        RESUL6 = Val(tupc2) + wtotper + Val(wsubsidio)
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wtotpercep = stri1
        RESUL6 = Val(wimss2) + Val(wisrret) + Val(wreg2) + Val(ptu2) + Val(ptu3) + Val(sdp1) + Val(WSCREINTEG) + Val(winy2) + Val(WINY) + Val(WINY1) + Val(WSDA2) + Val(ptumi) + Val(wsdp) + Val(wsdo3) + Val(WINFON) + Val(wtotdespem) + Val(SP2)
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wtotdeduc = stri1
        RESUL6 = wneto
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wnetopag = stri1
        fina += CP
        e.Graphics.DrawString(spacios + Space(33) + "                   " + wtotpercep + Space(3) + "               " + wtotdeduc, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        wlin1 = Space(30) + "                    " + wtotpercep + Space(3) + "                 " + wtotdeduc
        PrintLine(7, wlin1)
        wlin1 = "                          " + Space(37) + "                  -----------"
        PrintLine(7, wlin1)
        ' Layouts 1 and 3 continue here with the net line, the savings lines and then the legend.
        ' The other layouts go to NETO2, which fits net and savings into two lines and skips the
        ' closing legend.
        If Val(FA3) = 1 Or Val(FA3) = 3 Then
        Else
            GoTo NETO2
        End If
        fina += CP
        e.Graphics.DrawString(spacios + "Subsidio P/ Empleo calculado         = " + WCVE2 + Space(13) + "NETO A PAGAR     $" + wnetopag, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        e.Graphics.DrawString(spacios + "                                     = " + Space(24) + "NETO A PAGAR     $" + wnetopag, LaamI, System.Drawing.Brushes.Black, Xfini + 1, fina)
        wlin1 = "Subsidio P/ Empleo calculado         = "
        wlin2 = WCVE2
        wlin3 = Space(13) + "NETO A PAGAR     $" + wnetopag
        PrintLine(7, wlin1 + wlin2 + wlin3)
        ' When the patron savings rule applies, ACUMULA totals the history. If only the employee
        ' rule applies, control jumps to AHORRO4, and with neither, a voucher line or a blank line
        ' comes before the legend.
        If (FN1 = 1 Or FN1 = 2) And Val(WSDA2) > 0 Then
        Else
            If (FN1S = 1 Or FN1S = 2) And Val(ptumi) > 0 Then GoTo AHORRO4
            If Val(LACY3) > 0 Then
                fina += CP
                e.Graphics.DrawString(spacios + "RECIBI VALE ELECTRON. POR $ " + LACY3, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            Else
                fina += CP
                e.Graphics.DrawString(spacios + Space(62) + "                   ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            End If
            PrintLine(7, Space(62) + "                   ===========")
            GoTo LEYENDA
        End If
        ' Savings totals start at zero, the search key is the master record's first four
        ' characters, and wregreso 1 makes ACUMULA return to AHORRO1.
        wacumpat = 0
        wnumbus = Strings.Left(JH, 4)
        wregreso = 1
        GoTo ACUMULA
AHORRO1:
        ' The accumulated balance is twice the history total plus twice this period's amount, so
        ' 300 of history and 50 now give 700.
        RESUL6 = wacumpat * 2 + Val(WSDA2) * 2
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wacum1 = stri1
        fina += CP
        e.Graphics.DrawString(spacios + "                          Ahorro Patron " + WSDA2 + " Ahorro Acumulado " + wacum1, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        wlin1 = "                          Ahorro Patron " + WSDA2 + " Ahorro Acumulado " + wacum1 + "==========="
        PrintLine(7, wlin1)
' The employee rule is checked after the patron line, so both balances can print; wregreso 4
' returns to AHORRO4B.
AHORRO4:
        If (FN1S = 1 Or FN1S = 2) And Val(ptumi) > 0 Then
        Else
            GoTo LEYENDA
        End If
        wacumemp = 0
        wnumbus = Strings.Left(JH, 4)
        wregreso = 4
        GoTo ACUMULA
AHORRO4B:
        RESUL6 = wacumemp * 2 + Val(ptumi) * 2
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wacum2 = stri1
        fina += CP
        e.Graphics.DrawString(spacios + "                          Ahorro Patron " + ptumi + " Ahorro Acumulado " + wacum2, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        wlin1 = "                          Ahorro Patron " + ptumi + " Ahorro Acumulado " + wacum2 + "==========="
        PrintLine(7, wlin1)
' The closing legend prints the six legend lines in pairs of 32 characters, followed by a
' signature line. wrecpag then counts this receipt for SALTO and for the next RECIBI block.
LEYENDA:
        fina += CP
        e.Graphics.DrawString(spacios + Space(18) + "Recibi de " + wpue, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        PrintLine(7, "Recibi de " + wpue)
        fina += CP
        e.Graphics.DrawString(spacios + Space(18) + Strings.Left(wlet1, 32) + Strings.Left(wlet2, 32), LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        PrintLine(7, Space(18) + Strings.Left(wlet1, 32) + Strings.Left(wlet2, 32))
        fina += CP
        e.Graphics.DrawString(spacios + Space(18) + Strings.Left(wlet3, 32) + Strings.Left(wlet4, 32), LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        PrintLine(7, Space(18) + Strings.Left(wlet3, 32) + Strings.Left(wlet4, 32))
        fina += CP
        e.Graphics.DrawString(spacios + Space(18) + Strings.Left(wlet5, 32) + Strings.Left(wlet6, 32), LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        PrintLine(7, Space(18) + Strings.Left(wlet5, 32) + Strings.Left(wlet6, 32))
        fina += CP
        e.Graphics.DrawString(spacios + " ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        PrintLine(7, " ")
        fina += CP
        e.Graphics.DrawString(spacios + Space(38) + "_________________________", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        PrintLine(7, Space(38) + "-------------------------")
        fina += CP
        e.Graphics.DrawString(spacios + Space(38) + "  RECIBI DE CONFORMIDAD. ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        PrintLine(7, Space(38) + "  RECIBI DE CONFORMIDAD. ")
        wrecpag += 1
        GoTo SALTO
' NETO2 prints the net on one line, then gathers the balances through ACUMULA with return points 2
' and 3 before FIRMA prints them.
NETO2:
        fina += CP
        e.Graphics.DrawString(spacios + "                               Sub p/ Empleo calculado =" + Strings.Right(WCVE2, 8) + "   NETO A PAGAR $" + wnetopag, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        e.Graphics.DrawString(spacios + Space(67) + "NETO A PAGAR $" + wnetopag, LaamI, System.Drawing.Brushes.Black, Xfini + 1, fina)
        wlin1 = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(WCVE2, 8) + "   NETO A PAGAR $" + wnetopag
        PrintLine(7, wlin1)
        If (FN1 = 1 Or FN1 = 2) And Val(WSDA2) > 0 Then
        Else
            GoTo AHORRO3
        End If
        wacumpat = 0
        wnumbus = Strings.Left(JH, 4)
        wregreso = 2
        GoTo ACUMULA
AHORRO2:
        RESUL6 = wacumpat * 2 + Val(WSDA2) * 2
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wacum1 = stri1
AHORRO3:
        If (FN1S = 1 Or FN1S = 2) And Val(ptumi) > 0 Then
        Else
            GoTo FIRMA
        End If
        wacumemp = 0
        wnumbus = Strings.Left(JH, 4)
        wregreso = 3
        GoTo ACUMULA
AHORRO3B:
        RESUL6 = wacumemp * 2 + Val(ptumi) * 2
        DIGITOS = 11
        NUMEROS(stri1, RESUL6, DIGITOS)
        wacum2 = stri1
' FIRMA prints one last line: the patron balance when its rule applies, otherwise the employee
' balance through FIRMA2, otherwise only the voucher amount or blanks. LACY3 decides whether the
' voucher text starts the line.
FIRMA:
        If (FN1 = 1 Or FN1 = 2) And Val(WSDA2) > 0 Then
        Else
            If (FN1S = 1 Or FN1S = 2) And Val(ptumi) > 0 Then GoTo FIRMA2
            If Val(LACY3) > 0 Then
                fina += CP
                e.Graphics.DrawString(spacios + "VALE ELECTRON." + LACY3 + Space(37) + "                  ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            Else
                fina += CP
                e.Graphics.DrawString(spacios + "                         " + Space(37) + "                  ", LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            End If
            wlin1 = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
            PrintLine(7, wlin1)
            wrecpag += 1
            GoTo SALTO
        End If
        If Val(LACY3) > 0 Then
            fina += CP
            e.Graphics.DrawString(spacios + "VALE ELECTRON." + LACY3 + " Ahorro Patron " + WSDA2 + " Ahorro Acumulado " + wacum1, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        Else
            fina += CP
            e.Graphics.DrawString(spacios + "                          Ahorro Patron " + WSDA2 + " Ahorro Acumulado " + wacum1, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        End If
        wlin1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + WSDA2 + " Ahorro Acumulado " + wacum1 + "==========="
        PrintLine(7, wlin1)
        wrecpag += 1
        GoTo SALTO
FIRMA2:
        If Val(LACY3) > 0 Then
            fina += CP
            e.Graphics.DrawString(spacios + "VALE ELECTRON." + LACY3 + " Ahorro Patron " + ptumi + " Ahorro Acumulado " + wacum2, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        Else
            fina += CP
            e.Graphics.DrawString(spacios + "                          Ahorro Patron " + ptumi + " Ahorro Acumulado " + wacum2, LaamI, System.Drawing.Brushes.Black, Xfini, fina)
        End If
        wlin1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + ptumi + " Ahorro Acumulado " + wacum2 + "==========="
        PrintLine(7, wlin1)
        wrecpag += 1
' Layouts 0 and 2 reset wrecpag after the third receipt and leave no gap at that point, and
' layouts 1 and 3 skip the gap when wcont3 is 27 or more. Every other case adds esp5 blank lines
' to both outputs.
SALTO:
        If (Val(FA3) = 0 Or Val(FA3) = 2) And wrecpag = 3 Then
            wrecpag = 0
        Else
            If Val(FA3) = 1 Or Val(FA3) = 3 Then
            Else
                GoTo SALTO2
            End If
            ' The page's first receipt sees wcont3 at 1 and gets the gap, while the second sees 28
            ' and gets none.
            If wcont3 >= 27 Then GoTo LIMPIA
SALTO2:
            For wrenglon = 1 To esp5
                fina += CP
                e.Graphics.DrawString(spacios + New String(" "c, 92), LaamI, System.Drawing.Brushes.Black, Xfini, fina)
            Next wrenglon
            wlin1 = New String(" "c, 92)
            For wrenglon = 1 To esp5
                PrintLine(7, wlin1)
            Next wrenglon
        End If
' Clears the first 24 entries of both lists and resets their counters before the next record.
LIMPIA:
        For I = 1 To 24
            LAR1(I) = ""
            LAR2(I) = ""
        Next I
        wcont4 = 1
        wnomcont = 1
        GoTo SIGUIENTE
FIN1:
        GoTo CIERRA

' ACUMULA finds the employee's block in the history file, whose records must be ordered by their
' first four characters as strings. A halving search starts at the last record and moves wpos2 by
' half the previous step, using its integer part as the record number. With 10 records and the key
' at record 3, it reads records 10, 5, 2 and 3. An empty file leaves both sums at zero.
ACUMULA:
        wpos = LOF(6) / 600
        wpos2 = LOF(6) / 600
        wentero = Int(wpos2)
        wbandera = wpos2 - wentero + 1
        wmitad = wpos
        wmitad2 = wpos2
        If LOF(6) / 600 = 0 Then
        Else
            Do
                If wpos < 1 Then wpos = 1
                If wpos > LOF(6) / 600 Then wpos = LOF(6) / 600
                FileGet(6, MS3, wpos, True)
                ' The search gives up once the step drops below 0.01 and jumps to ACUMFIN with
                ' nothing added.
                If wmitad2 < 0.01 Then GoTo ACUMFIN
                wmitad /= 2
                wmitad2 /= 2
                wllave = Mid(MS3, 1, 4)
                If wllave = wnumbus Then Exit Do
                If wllave > wnumbus Then
                    wpos -= wmitad
                    wpos2 -= wmitad2
                    wpos = Int(wpos2)
                    wentero = Int(wpos2)
                    wbandera = wpos2 - wentero + 1
                ElseIf wllave < wnumbus Then
                    wpos += wmitad
                    wpos2 += wmitad2
                    wpos = Int(wpos2)
                    wentero = Int(wpos2)
                    wbandera = wpos2 - wentero + 1
                Else
                    Exit Do
                End If
            Loop
            ' Steps back from the match to the record just before the key's first record, or to
            ' record 1, so no earlier record with the same key is missed.
            Do
                If wpos <= 0 Then
                    wpos = 1
                    Exit Do
                End If
                If wpos > LOF(6) / 600 Then GoTo ACUMFIN
                FileGet(6, MS3, wpos, True)
                WAUX = MS3
                wllave = Mid(WAUX, 1, 4)
                If wllave < wnumbus Then Exit Do
                wpos -= 1
            Loop
            ' Sums forward over every record with the key, passing over the smaller key the back
            ' scan may stop on, and stops at the first larger key or the end of the file.
            Do
                If wpos > LOF(6) / 600 Then Exit Do
                FileGet(6, MS3, wpos, True)
                WAUX = MS3
                wllave = Mid(WAUX, 1, 4)
                If wllave > wnumbus Then Exit Do
                If wllave = wnumbus Then
                    ' A WSUE4 above 1 replaces the hire date as the start of the range.
                    If Val(WSUE4) > 1 Then wfec1 = WSUE4
                    wfecmov = Mid(WAUX, 12, 6)
                    ' Six-character dates are reordered from positions 5-6, 3-4 and 1-2 and given
                    ' a century: 20 when the leading pair is 00 to 25, and 19 otherwise. The
                    ' resulting eight-character strings then compare correctly as text.
                    wfecm2 = Mid(wfecmov, 5, 2) + Mid(wfecmov, 3, 2) + Mid(wfecmov, 1, 2)
                    If Mid(wfecm2, 1, 2) >= "00" And Mid(wfecm2, 1, 2) <= "25" Then wsig1 = "20" Else wsig1 = "19"
                    wfecm2 = wsig1 + wfecm2
                    wfeca2 = Mid(wfec1, 5, 2) + Mid(wfec1, 3, 2) + Mid(wfec1, 1, 2)
                    If Mid(wfeca2, 1, 2) >= "00" And Mid(wfeca2, 1, 2) <= "25" Then wsig2 = "20" Else wsig2 = "19"
                    wfeca2 = wsig2 + wfeca2
                    wfecp2 = Mid(WSUE, 5, 2) + Mid(WSUE, 3, 2) + Mid(WSUE, 1, 2)
                    If Mid(wfecp2, 1, 2) >= "00" And Mid(wfecp2, 1, 2) <= "25" Then wsig3 = "20" Else wsig3 = "19"
                    wfecp2 = wsig3 + wfecp2
                    ' Only movements from the start date up to, but not including, the period end
                    ' WSUE count; columns 417 and 337 feed the patron and employee totals.
                    If wfecm2 >= wfeca2 And wfecm2 < wfecp2 Then
                        wacumpat += Val(Mid(WAUX, 417, 8))
                        wacumemp += Val(Mid(WAUX, 337, 8))
                    End If
                End If
                wpos += 1
            Loop
        End If
' wregreso holds the return point: 1 and 2 come from the patron branches of the two net layouts,
' and 3 and 4 from the employee branches.
ACUMFIN:
        If wregreso = 1 Then GoTo AHORRO1
        If wregreso = 2 Then GoTo AHORRO2
        If wregreso = 3 Then GoTo AHORRO3B
        If wregreso = 4 Then GoTo AHORRO4B

' FECHA turns the formatted start date into a day number WCON. It takes the day from positions
' 1-2, the month from positions 4-5, and the year as 2000 plus the last two digits.
FECHA:
        wdiaf = Val(Mid(wfecini, 1, 2))
        wmesf = Val(Mid(wfecini, 4, 2))
        wanof = 2000 + Val(Strings.Right(wfecini, 2))
        ' A year divisible by 4 counts as leap; the year and month are then reduced to the whole
        ' years and months already elapsed.
        If wanof / 4 > Int(wanof / 4) Then wbisiesto = 0 Else wbisiesto = 1
        wanof -= 1
        wmesf -= 1
        ' Gives the cumulative days through the end of each elapsed month in a common year, plus
        ' one leap day once at least two months have elapsed. For day 10 of month 3 in a leap year
        ' this gives 59 + 1 + 10 = 70.
        If wmesf = 1 Then wdiasmes = 31
        If wmesf = 2 Then wdiasmes = 59
        If wmesf = 3 Then wdiasmes = 90
        If wmesf = 4 Then wdiasmes = 120
        If wmesf = 5 Then wdiasmes = 151
        If wmesf = 6 Then wdiasmes = 181
        If wmesf = 7 Then wdiasmes = 212
        If wmesf = 8 Then wdiasmes = 243
        If wmesf = 9 Then wdiasmes = 273
        If wmesf = 10 Then wdiasmes = 304
        If wmesf = 11 Then wdiasmes = 334
        If wmesf = 12 Then wdiasmes = 365
        If wmesf = 0 Then wdiasmes = 0
        If wbisiesto = 1 And wmesf > 1 Then wdiasmes += 1
        wdiaano = wdiasmes + wdiaf
        ' wbis is a quarter of the elapsed years and is not rounded. WCON therefore comes to 365
        ' per elapsed year plus a quarter day for each, minus 1, plus the day of the year,
        ' truncated once at the end. With 8 elapsed years, wbis is 2 and wnobis is 6.
        wbis = wanof / 4
        wnobis = wanof - wbis
        WCON = wbis * 366 + wnobis * 365 - 1
        WCON = Int(WCON + wdiaano)
        GoTo VACA1

' DIAS walks WKK consecutive day numbers from WACONTB and names each weekday from the remainder
' after division by 7, with 0 as DOMINGO; 15 gives 15 - 14 = 1, LUNES.
DIAS:
        For I = 1 To WKK
            WAUX = Int(WACONTB / 7)
            wsemanas = WAUX * 7
            wdiasem = Int(WACONTB - wsemanas)
            ' Sundays are counted into WDIASPERIODO3 only when WDIASPERIODO is 2; with 1 they are
            ' named but not counted.
            If WDIASPERIODO = 2 Then
                If wdiasem = 0 Then
                    wnomdia = "DOMINGO"
                    wprimero = 8
                    WDIASPERIODO3 += 1
                End If
            End If
            If WDIASPERIODO = 1 Then
                If wdiasem = 0 Then
                    wnomdia = "DOMINGO"
                    wprimero = 8
                End If
            End If
            If wdiasem = 1 Then
                wnomdia = "LUNES"
                wprimero = 18
            End If
            If wdiasem = 2 Then
                wnomdia = "MARTES"
                wprimero = 28
            End If
            If wdiasem = 3 Then
                wnomdia = "MIERCOLES"
                wprimero = 38
            End If
            If wdiasem = 4 Then
                wnomdia = "JUEVES"
                wprimero = 48
            End If
            If wdiasem = 5 Then
                wnomdia = "VIERNES"
                wprimero = 58
            End If
            If wdiasem = 6 Then
                wnomdia = "SABADO"
                wprimero = 68
            End If
            WACONTB += 1
        Next I
        ' WKK20 is the return point: 1, after the first scan, goes to VACA2, and 2, after the
        ' single-day scan, goes to VACA3.
        wdiasem2 = 0
        If WKK20 = 1 Then GoTo VACA2
        If WKK20 = 2 Then GoTo VACA3

PAGINAS:
        ' More pages follow while unread records that pass the establishment filter remain. The
        ' next call resumes at RC1 + 1.
        e.HasMorePages = QuedaRecibo(RC1, wnumeroest, WNUMEMP, "")

' CIERRA closes channels 1 to 6 and hides the progress bar; channel 7 stays open for the next page
' event.
CIERRA:
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)

        ProgressBar1.Visible = False

        ' The three fonts are created anew on every page event and disposed of here.
        LaamI.Dispose()
        LaamP.Dispose()
        Laamd.Dispose()

    End Sub
End Class
