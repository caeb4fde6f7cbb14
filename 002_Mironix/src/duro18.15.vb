' Prints payroll pay slips as a PrintPage handler. Each call lays out one page of slips from the
' 600-character records of MOVNOM<MCIA>.TXT, starting after the record index kept in RC1, and
' writes the same lines to a text copy on channel 7. Settings are read first from small text files
' in the La400 folder. Each record that passes either the department/option filter or the
' single-key filter is then joined to its employee row in MSTNOM, its department name in MSTDEP
' and, for savings lines, the NOM history rows found by binary search. Control moves only by GoTo
' labels, and RET1 and EO1 serve as return addresses for the shared history search and the weekday
' walk. Modes 1 and 3 of C42 fit two slips per page and the other modes three, with CONTROLL2
' picking the slot, CONT1 counting the slips printed and QuedaRecibo deciding whether another page
' follows.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub imprimir7(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim CQ As Double, CP As Double, CN As Double, CA As Double, CR As Double, YD As Double, D13 As Double, CE As Double, D19 As Double, L0 As Double, L3 As Double
        Dim AhorroAcum2 As String
        Dim NO3 As Double
        Dim N8 As String, T9 As String, M2 As String, M0 As String
        Dim CS1 As Object
        Dim AhorroAcum As String
        Dim BI6 As Double
        Dim Y0 As String, C51 As String, C52 As String, C53 As String, B18 As String, C46 As String, INFO As String, ISRS As String, C4 As String, C6 As String, C48 As String, C7 As String, C5 As String, C3 As String, B6 As String, C10 As String, C11 As String, C12 As String, C13 As String, C21 As String, C22 As String, C14 As String, C16 As String, C17 As String, C18 As String, C19 As String, C20 As String, C28 As String, C29 As String, C30 As String, C31 As String, C32 As String, C34 As String, C36 As String, C37 As String, C38 As String, C39 As String, C40 As String, C41 As String, C8 As String, C9 As String
        Dim SW1 As Double, B26 As Double, CONTROLL2 As Double
        Dim B28 As String, B29 As String, B30 As String, C77 As String, B19 As String
        Dim RDEP As Double
        Dim C80 As String, G90 As String, C42 As String
        Dim Z2 As Double
        Dim MCIA As String
        Dim DH4 As Double, D1 As Double, D2 As Double, LN10 As Double, LN11 As Double, LN12 As Double, LN13 As Double, LN14 As Double, DA35 As Double, DA2 As Double, DH5 As Double
        Dim Opcio As String, F52 As String
        Dim FS4 As Double
        Dim FS5 As Single, FS6 As Single
        Dim FS7 As Double, FS8 As Double, FS9 As Double, FS10 As Double, FS11 As Double
        Dim Z1 As String, D8 As String
        Dim BA As Single
        Dim CONT1 As Double, XA6 As Double, M As Double
        Dim D9 As Single, Y2 As Single, Y1 As Single, DH7 As Single
        Dim L8 As String, L7 As String, L9 As String
        Dim EL As Double
        Dim DiasTxt As String
        Dim DiasMes As Double, EQ As Double
        Dim HXD As String, HXT As String, GA38 As String
        Dim JM As Double, JL As Double
        Dim B7X As String, B8X As String, B9X As String, B10X As String, B11X As String, B12X As String, CONTROLL1 As String
        Dim RG1 As Rectangle, RG2 As Rectangle, RG3 As Rectangle, RG4 As Rectangle, RG5 As Rectangle, RG6 As Rectangle, RG7 As Rectangle, RG8 As Rectangle, RG9 As Rectangle, RG10 As Rectangle
        Dim RG11 As Rectangle, RG12 As Rectangle, RG13 As Rectangle, RG14 As Rectangle, RG15 As Rectangle, RG16 As Rectangle, RG17 As Rectangle, RG18 As Rectangle, RG19 As Rectangle, RG20 As Rectangle
        ' JM from VACA.TXT steers the weekday walk at 21000. With JM = 2, each Sunday inside a
        ' vacation span is counted in EQ so the end date moves past it. With JM = 1, Sundays are
        ' only named.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input) : Input(1, JL) : Input(1, JM) : FileClose(1)
10:
        Dim B27 As Double
        Dim R21 As String, R22 As String, Q3 As String, R5 As String, W8 As String, R2 As String, R1 As String, C56 As String, CE15 As String, C39F As String, FING As String
        Dim P0 As Double
        Dim C79 As String, G87 As String, WDI2 As String, W5 As String
        Dim MT As Double, MT2 As Double, BI7 As Double, RU8 As Double, RU6 As Double, RET1 As Double
        Dim CLV As String, NETO As String, TDED As String, TPER As String
        Dim NETO1 As Double, PER1 As Double, LIN As Double, D2B As Double, CE11 As Double
        Dim C55 As String, ISR1 As String, SUB1 As String, C57 As String, C40F As String
        Dim L5 As Double, X2 As Double
        Dim DAT20 As String, CURP1 As String, SAL2 As String, SAL1 As String, RFC1 As String, NOMB1 As String
        Dim S9 As Double
        Dim CVE2 As String
        Dim BU As Double
        Dim FD2 As String, FD1 As String, ValeElec0 As String, C23 As String, C15 As String, C35 As String, CVE1 As String
        Dim Y3 As Double, P4 As Double, BZ As Double
        Dim A13 As String, A14 As String, A15 As String, A16 As String
        Dim DC1 As Double
        Dim SM As String
        Dim LIN1 As Double, C43 As Double, RC2 As Double, W11 As Double, X11 As Double
        Dim A21 As String
        Dim NPER As Double, NDED As Double, F30 As Double
        Dim MORS2 As String, F51 As String, B0 As String, B4 As String, B3 As String, B2 As String, B1 As String
        Dim Total As Double
        Dim G91 As String, G86 As String, G85 As String, G84 As String, C99 As String, C98 As String, C97 As String, C96 As String, C95 As String, C94 As String, C93 As String, C92 As String, C91 As String, B10 As String, B11 As String, B12 As String, B13 As String, B14 As String, B15 As String, Prefijo As String
        ' A non-empty RU400 switches to single-employee mode: only records whose first four
        ' characters equal it are printed, the department filter is dropped, and the slip-count
        ' page break at 900 is skipped.
        Dim RU400 As String = REG1
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, Z1)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        ' Sizes are read in file order, FS11 down to FS4. Of these, only FS6 (when C42 = 0) and
        ' FS5 (otherwise) size G0 and G1, and FS6 - 1 sizes the legend font FF2.
        Input(1, FS11) : Input(1, FS10) : Input(1, FS9) : Input(1, FS8) : Input(1, FS7)
        Input(1, FS6) : Input(1, FS5) : Input(1, FS4)
        FileClose(1)
40:     FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, MCIA) : FileClose(1)
        ' MCIA, read just above from the working folder, is appended to every per-company file
        ' name below and to the logo name.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        ' CONTROLL1 is tested for each record. "S" keeps the amount at column 84 as a listed
        ' perception (C29). Any other value zeroes C29 and moves that amount into GA38 for the
        ' electronic-voucher line.
        Input(1, CONTROLL1)
        FileClose(1)
85:     FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input) : Input(1, C42) : FileClose(1)
        ' BA = 1 skips the page break at 900, as single-employee mode does.
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input) : Input(1, BA) : FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LN14)
        Input(1, LN13)
        Input(1, LN12)
        Input(1, LN11)
        Input(1, LN10)
        Input(1, D2)
        ' Whatever LINEAS.TXT holds, D2 becomes 7, so in mode 0 the list area is padded to seven
        ' rows and the boxes are sized for seven.
        D2 = 7
        Input(1, D1)
        ' D1 is likewise fixed at 10 list rows, used by modes 1 and 3.
        D1 = 10
        ' DH4 sets how many blank lines follow the logo on each slip.
        Input(1, DH4)
        Input(1, DA35)
        Input(1, DA2)
        Prefijo = ""
        ' A nonzero DH5 makes G0, G1 and FF2 bold.
        Input(1, DH5)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        ' DH7 is the gap between slips, in line heights. It offsets the later box sets and is the
        ' count of blank lines written at 2440.
        Input(1, D9) : Input(1, Y2) : Input(1, Y1) : Input(1, DH7)
        FileClose()
        ' If logo<MCIA>.bmp cannot be loaded, logo.bmp is used instead. The handler is turned off
        ' once a logo is loaded, so later run-time errors are not sent to L. GDI+
        ' opens the file itself, so the folder's "\" separators are given as "/" (both work on Windows).
        On Error GoTo L
        Dim BROCHA As Object = Image.FromFile(Replace(La400.Text, "\", "/") & "logo" & MCIA & ".bmp") : GoTo LL
L:
27471:  BROCHA = Image.FromFile(Replace(La400.Text, "\", "/") & "logo.bmp")
LL:
27472:
        On Error GoTo 0
        Dim XA As Single
        Dim XA3 As Double, XA4 As Double, XA1 As Double, XA2 As Double, XA5 As Double, BG14 As Double, BG13 As Double, BG12 As Double, BG11 As Double, BG10 As Double, BG9 As Double, BG8 As Double, BG7 As Double, BG6 As Double, BG5 As Double, B17 As Double, Dia1 As Double, Mes1 As Double, Anio1 As Double, EM As Double
        Dim VACS As String
        Dim Bisiesto As Double, DiasFecha As Double, Bis4 As Double, NoBis As Double
        Dim Y10 As String
        Dim DBH As Double
        Dim EO1 As String
        Dim S8 As Double, I10 As Double, EN As Double, EO As Double, HRS As Double, MINS As Double, JORN As Double
        Dim NOMB As String
        Dim KX As Double
        Dim YA35 As Single
        Dim XF0 As Single = e.MarginBounds.Left
        Dim G0 As Font, G1 As Font, FF2 As Font
        ' DH5 = 0 builds a regular G0 and an underlined G1 for the column heading. Any other value
        ' jumps to 87, where both are bold and the heading is not underlined.
        If DH5 = 0 Then
        Else
            GoTo 87
        End If
86:     If C42 = 0 Then
            ' C42 is the layout mode. Here it is compared with 0, and elsewhere through Val with
            ' 1, 2 and 3; 0 uses size FS6 and any other value uses FS5.
            G0 = New Font(Z1, FS6, FontStyle.Regular)
        Else
            G0 = New Font(Z1, FS5, FontStyle.Regular)
        End If
        If C42 = 0 Then
            G1 = New Font(Z1, FS6, FontStyle.Underline)
        Else
            G1 = New Font(Z1, FS5, FontStyle.Underline)
        End If
        GoTo 88
87:     If C42 = 0 Then
            G0 = New Font(Z1, FS6, FontStyle.Bold)
        Else
            G0 = New Font(Z1, FS5, FontStyle.Bold)
        End If
        If C42 = 0 Then
            G1 = New Font(Z1, FS6, FontStyle.Bold)
        Else
            G1 = New Font(Z1, FS5, FontStyle.Bold)
        End If
88:     If DH5 = 0 Then
            FF2 = New Font(Z1, FS6 - 1, FontStyle.Regular)
        Else
            FF2 = New Font(Z1, FS6 - 1, FontStyle.Bold)
        End If
        ' One G0 line height, measured on the printer, drives the whole layout: YF0 is the running
        ' Y position, YA35 the step per line, and XA the unit for box sizes and stub offsets.
        Dim YF0 As Single = G0.GetHeight(e.Graphics)
        YA35 = G0.GetHeight(e.Graphics)
        XA = G0.GetHeight(e.Graphics)
        ' Text starts 75 units left of the margin, the same X at which the logo is drawn.
        Dim XF1 As Single = e.MarginBounds.Left - 75
        ' Buffers are pre-filled to their record lengths because FileGet with StringIsFixedLength
        ' True reads as many characters as the string already holds. The lengths are 325 for the
        ' company record, 600 for movement, master and history records, 150 for departments, 140
        ' for captions and 65 for legend lines.
        Dim C2 As String = New String(" "c, 325)
        Dim REG2 As String = New String(" "c, 600)
        Dim B7 As String = New String(" "c, 600)
        Dim B2WDI As String = New String(" "c, 600)
        Dim C1 As String = New String(" "c, 150)
        Dim C0 As String = New String(" "c, 140)
        Dim A1 As String = New String(" "c, 140)
        Dim LY1 As String = New String(" "c, 65)
        Dim LY2 As String = New String(" "c, 65)
        Dim LY3 As String = New String(" "c, 65)
        Dim LY4 As String = New String(" "c, 65)
        Dim LY5 As String = New String(" "c, 65)
        Dim LY6 As String = New String(" "c, 65)
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input) : Input(1, F52) : FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input) : Input(1, Opcio) : FileClose(1)
        ' Opcio is cut or padded to two characters so it can be compared with the two-character
        ' field at column 489 of each movement record.
        Opcio = Strings.Left(Opcio & "  ", 2) : FileOpen(1, La400.Text & "LEYENDA.TXT", OpenMode.Random, , , 65)
        ' Records 1 to 6 of LEYENDA.TXT load the legend lines B15 down to B10.
        FileGet(1, LY1, 1, True) : B15 = LY1 : FileGet(1, LY2, 2, True) : B14 = LY2 : FileGet(1, LY3, 3, True) : B13 = LY3
        FileGet(1, LY4, 4, True) : B12 = LY4 : FileGet(1, LY5, 5, True) : B11 = LY5 : FileGet(1, LY6, 6, True) : B10 = LY6
        FileClose()
        ' Mode 0 layout. M trims widths by font size, read as Int(FS6 * 10): a size of 9.5 gives
        ' 95 and M = 3. Sizes outside 9.3 to 9.9 leave M at its initial 0.
        If C42 = 0 Then
            If Int(FS6 * 10) = 99 Then M = -4
            If Int(FS6 * 10) = 98 Then M = -3
            If Int(FS6 * 10) = 97 Then M = -1
            If Int(FS6 * 10) = 96 Then M = 0
            If Int(FS6 * 10) = 95 Then M = +3
            If Int(FS6 * 10) = 94 Then M = +5
            If Int(FS6 * 10) = 93 Then M = +8
            ' Slip height and inner box heights grow with the D2 rows. With XA = 15 and D2 = 7:
            ' XA6 = 135 + 5 + 90 + 105 = 335, XA3 = 30 + 105 = 135, and XA4 = 135 + 90 + 105 =
            ' 330.
            XA6 = XA * 9 + 5 + 90 + D2 * XA
            XA3 = XA * 2 + D2 * XA
            XA4 = 9 * XA + 90 + D2 * XA
            ' With M = 3, the widths and X positions become BG14 = 778, BG13 = 257, BG12 = 252,
            ' BG11 = 217, BG10 = 264, BG9 = 521 and BG8 = 556.
            BG14 = 790 - M * 4
            BG13 = 260 - M
            BG12 = 255 - M
            BG11 = 220 - M
            BG10 = 270 - M * 2
            BG9 = 530 - M * 3
            BG8 = 565 - M * 3
            BG7 = XA
            BG6 = XA * 7 + 90
            BG5 = XA * 2
            ' RG1 to RG4 frame the first slot: the outer box, two side-by-side boxes starting at Y
            ' = BG6, and a one-line box at Y = XA4 just below the right one.
            RG1 = New Rectangle(XA - 5, XA * 2, BG14, XA6)
            RG2 = New Rectangle(BG10, BG6, BG13, XA3)
            RG3 = New Rectangle(BG9, BG6, BG12, XA3)
            RG4 = New Rectangle(BG8, XA4, BG11, BG7)
            ' The second slot repeats the boxes one slip height plus the gap XA * DH7 - 5 lower.
            ' With XA = 15 and DH7 = 2, its outer box starts at 30 + 335 + 25 = 390.
            RG5 = New Rectangle(XA - 5, BG5 + XA6 + (XA * DH7 - 5), BG14, XA6)
            RG6 = New Rectangle(BG10, BG6 + XA6 + (XA * DH7 - 5), BG13, XA3)
            RG7 = New Rectangle(BG9, BG6 + XA6 + (XA * DH7 - 5), BG12, XA3)
            RG8 = New Rectangle(BG8, XA4 + XA6 + (XA * DH7 - 5), BG11, BG7)
            ' The third slot adds that same offset twice.
            RG9 = New Rectangle(XA - 5, BG5 + XA6 + XA6 + (XA * DH7 - 5) * 2, BG14, XA6)
            RG10 = New Rectangle(BG10, BG6 + XA6 + XA6 + (XA * DH7 - 5) * 2, BG13, XA3)
            RG11 = New Rectangle(BG9, BG6 + XA6 + XA6 + (XA * DH7 - 5) * 2, BG12, XA3)
            RG12 = New Rectangle(BG8, XA6 + XA6 + (XA * DH7 - 5) * 2 + XA4 - 1, BG11, BG7)
            ' Mode 0 skips the two-slot layout that follows.
            GoTo 60
        End If
1:      If Int(FS5 * 10) = 99 Then M = -6
        If Int(FS5 * 10) = 98 Then M = -3
        If Int(FS5 * 10) = 97 Then M = -1
        If Int(FS5 * 10) = 96 Then M = 0
        If Int(FS5 * 10) = 95 Then M = 4
        If Int(FS5 * 10) = 94 Then M = 7
        If Int(FS5 * 10) = 93 Then M = 11
        ' For other modes, M comes from Int(FS5 * 10) with larger steps, and the taller slip holds
        ' the D1 = 10 rows. With XA = 15: XA1 = 240 + 90 + 150 = 480, XA2 = 30 + 150 = 180, and
        ' XA5 = 135 + 90 + 150 = 375. Only two box sets are built.
        XA1 = 16 * XA + 90 + D1 * XA
        XA2 = XA * 2 + D1 * XA
        XA5 = 9 * XA + 90 + D1 * XA
        BG14 = 790 - M * 3
        BG13 = 260 - M
        BG12 = 255 - M
        BG11 = 250 - M
        BG10 = 270 - M * 1
        BG9 = 530 - M * 2
        BG8 = 535 - M * 2
        BG7 = XA
        BG6 = 7 * XA + 90.6
        BG5 = XA * 2
        RG13 = New Rectangle(XA - 5, XA * 2, BG14, XA1)
        RG14 = New Rectangle(BG10, BG6, BG13, XA2)
        RG15 = New Rectangle(BG9, BG6, BG12, XA2)
        RG16 = New Rectangle(BG8, XA5, BG11, BG7)
        ' The second slot is offset by XA1 plus DH7 line heights, without the -5 used in mode 0.
        RG17 = New Rectangle(XA - 5, BG5 + XA1 + XA * DH7, BG14, XA1)
        RG18 = New Rectangle(BG10, BG6 + XA1 + XA * DH7, BG13, XA2)
        RG19 = New Rectangle(BG9, BG6 + XA1 + XA * DH7, BG12, XA2)
        RG20 = New Rectangle(BG8, XA5 + XA1 + XA * DH7, BG11, BG7 + 1)
60:     FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input) : Input(1, Z2) : FileClose(1)
        ' Z2 (read just above) and CS1 each steer one deduction, C3 and T9 respectively. A value
        ' of 0 or 3 captions it as alimony and anything else as a savings fund. A value of 1 or 2,
        ' together with a positive amount, adds the accumulated-savings line.
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input) : Input(1, CS1) : FileClose(1)
        FileOpen(1, La400.Text & "PERCEB" & MCIA & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, C0, 1, True) : FileClose()
        ' Record 1 of PERCEB holds six 19-character perception captions on a 20-character stride
        ' (columns 1, 21, 41, 61, 81, 101). They head the lines for C20, C19, C38, C18, C29 and
        ' C17.
        C91 = Mid(C0, 1, 19) : C92 = Mid(C0, 21, 19) : C93 = Mid(C0, 41, 19) : C94 = Mid(C0, 61, 19) : C95 = Mid(C0, 81, 19) : C96 = Mid(C0, 101, 19)
        FileClose(1)
80:     FileOpen(1, La400.Text & "DEDUCB" & MCIA & ".TXT", OpenMode.Random, , , 140)
        ' DEDUCB holds seven deduction captions on the same stride. C97, C98 and C99 head C31, C14
        ' and C21; G84 to G87 head C12, C48, C10 and C13.
        FileGet(1, A1, 1, True) : FileClose()
        C97 = Mid(A1, 1, 19) : C98 = Mid(A1, 21, 19) : C99 = Mid(A1, 41, 19) : G84 = Mid(A1, 61, 19) : G85 = Mid(A1, 81, 19)
        G86 = Mid(A1, 101, 19) : G87 = Mid(A1, 121, 19)
        FileClose(1)
200:    If RU400 = "" Then GoTo 210
        ' With a single key set, F52 is emptied so the department test at 520 is skipped.
        ' Otherwise F52 is padded to two digits at 210 (for example, "5" becomes "05") to match
        ' column 191.
        F52 = "" : GoTo 270
210:    F52 = Strings.Right("00" & F52, 2)
270:
        ' The lists start at index 1. Each entry is a 19-character caption followed by an
        ' 11-character amount, and only indexes 1 to 24 are printed and cleared.
        Dim B26PER(50) As String, B26DED(100) As String
290:    FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325) : FileGet(1, C2, 1, True)
        ' Only the first 255 characters of the company record are kept in G91 and sliced into B1
        ' to B4.
        G91 = Strings.Left(C2, 255)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
        ' The last two characters of G90 name the NOM history file opened on channel 6.
        Input(1, G90)
        FileClose(1)
        Total = 0
295:    B1 = Mid(G91, 1, 45)
        ' B1 (columns 1 to 45) is the name printed on the company line and after "Recibi de". B30,
        ' the first 11 characters of B3, ends the company line.
        B2 = Mid(G91, 58, 13)
        B3 = Mid(G91, 86, 15)
        B4 = Mid(G91, 114, 15)
        FileClose(1)
296:    B0 = Mid(G91, 86, 14)
        ' F51 comes from the full 325-character record, beyond the 255 characters kept in G91.
        F51 = Mid(C2, 307, 18)
        ' Text copy of the slips, written on channel 7 alongside the printed page. The first page
        ' starts it anew and later pages add to it.
        If RC1 = 0 Then FileOpen(7, La400.Text & "RECIBO" & MCIA & ".TXT", OpenMode.Output) Else FileOpen(7, La400.Text & "RECIBO" & MCIA & ".TXT", OpenMode.Append)
305:    MORS2 = "MSTNOM" & MCIA & ".TXT"
310:    FileOpen(2, La400.Text & MORS2, OpenMode.Random, , , 600) : F30 = 1
        ' NPER and NDED are the next free list slots. A21 pads eight-character amount fields to
        ' the 11-character width of the others.
        NDED = 1 : NPER = 1
        A21 = Space(3)
        ' F30 is the cursor into MSTNOM and is not reset between records, so the search at 940
        ' resumes after the last match. This relies on MSTNOM listing keys in the same order as
        ' MOVNOM.
        FileOpen(6, La400.Text & "NOM" & Strings.Right(G90, 2) & MCIA & ".TXT", OpenMode.Random, , , 600) : X11 = 1 : W11 = 1
320:    FileOpen(1, La400.Text & "MOVNOM" & MCIA & ".TXT", OpenMode.Random, , , 600) : RC1 += 1 : RC2 = 0 : C43 = 1 : LIN1 = 1
        ' RC1 persists across pages as the last record handled, so the increment just above starts
        ' this page at the next record. The progress bar counts 600-byte records.
        ProgressBar1.Minimum = 0 : ProgressBar1.Maximum = LOF(1) / 600 : ProgressBar1.Visible = True
330:    SM = "####,###.##"
340:    FileOpen(3, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
350:    GoTo 480
360:    C80 = Mid(B7, 191, 2) : RDEP = 1 : GoTo 1680
361:    C77 = B19
381:    B30 = Strings.Left(B3, 11) : B29 = Strings.Left(B29, 2) & "/" & Mid(B29, 3, 2) & "/" & Strings.Right(B29, 2)
        ' Dates arrive as ddmmyy and become dd/mm/yy; for example, 150324 becomes 15/03/24. The
        ' vacation date calculation later reads day, month and year back from those positions.
        B28 = Strings.Left(B28, 2) & "/" & Mid(B28, 3, 2) & "/" & Strings.Right(B28, 2)
        ' The logo is drawn at the top of every slip, then YF0 moves down 90 units (six steps of
        ' 15) to clear it.
        e.Graphics.DrawImage(CType(BROCHA, Image), XF1, YF0 + 10) : YF0 += 15 : YF0 += 15 : YF0 += 15 : YF0 += 15 : YF0 += 15 : YF0 += 15
        ' DH4 blank lines follow, each mirrored as a blank line in the text copy.
        For DC1 = 1 To DH4
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & " ", G0, Brushes.Black, XF1, YF0)
            PrintLine(7, " ")
        Next
390:
392:    If D8 <> "5" Then GoTo 1905
1901:   EL = Int((Val(C37) - Val(C4)) / Val(C46) + 0.5) : EM = Int((Val(C37) - Val(C4)) / Val(C46) + 0.005)
        ' Only D8 = "5" reaches this point. Vacation days are (C37 - C4) / C46: EL rounds half up
        ' and sets how many days are walked, while EM nearly truncates and is the value printed.
        ' For example, C37 = 2400, C4 = 0 and C46 = 400 give 6 for both. Str(6) is " 6"; its
        ' leading space is dropped and the result is padded to "06".
        DiasTxt = Str(EM) : DiasTxt = Strings.Right("00" & Strings.Right(DiasTxt, Len(DiasTxt) - 1), 2) : GoTo 25000
241251: EN = B27 : B27 = B27 + EL - 1 : EO1 = 1 : EO = EL : GoTo 21000
19051:  B27 = B27 + EQ : EQ = 0 : EN = B27 : EO1 = 2 : EO = 1 : GoTo 21000
19052:  B27 = B27 + EQ : EQ = 0
        ' B27 now holds the final serial day of the span. DIARIO is given it, and the values it
        ' leaves in L0, CE and CQ + CP are printed as the end date L8/L7/L9 in the vacation
        ' legend.
        DIARIO(CQ, B27, CP, CN, CA, CR, YD, D13, CE, D19, L0, L3)
        ' Each part is padded to two digits in the same way as DiasTxt; L9 keeps the last two
        ' digits of CQ + CP.
        D19 = 0 : L3 = 0 : L8 = Strings.Right("00" & Strings.Right(Str(L0), Len(Str(L0)) - 1), 2)
        L7 = Strings.Right("00" & Strings.Right(Str(CE), Len(Str(CE)) - 1), 2) : L9 = Strings.Right("00" & Strings.Right(Str(CQ + CP), 2), 2)
1905:   If D8 <> "8" Then GoTo 363
362:    B15 = "Como Pago de  Aguinaldo por  el    "
        ' D8 picks the legend. The values "8", "7", "5" and "6" each have their own six lines, and
        ' any other value gets the wages text at 374. Every path sets B15 to B10 before they are
        ' printed.
        B14 = "presente Ejercicio. En terminos    "
        B13 = "del  Articulo   87   de  la Ley    "
        B12 = "Federal del Trabajo.No teniendo    "
        B11 = "ninguna  reclamacion  Posterior    "
        B10 = "por los conceptos indicados.       " : GoTo 375
363:    If D8 <> "7" Then GoTo 365
364:    B15 = "Como Pago de Utilidades  por el    "
        ' The year is one less than the period end's. A B28 ending in 24 gives Str(23) = " 23",
        ' whose right two characters make "Eercicio 2023".
        B14 = "Eercicio 20" & Strings.Right(Str(Val(Strings.Right(B28, 2)) - 1), 2) & ". Lo  anterior  en    "
        B13 = "terminos del Articulo 117 a 131    "
        B12 = "de la Ley  Federal  del Trabajo    "
        B11 = "No teniendo ninguna reclamacion    "
        B10 = "por los conceptos indicados.       " : GoTo 375
365:    If D8 <> "5" Then GoTo 367
366:    B15 = "Como Pago " & DiasTxt & " dias de Vacaciones    "
        ' The vacation legend names DiasTxt, the start date B29 and the end date built after
        ' DIARIO.
        B14 = "de " & B29 & " A " & L8 & "/" & L7 & "/" & L9 & ".Conforme    "
        B13 = "Articulo 76 de la  Ley  Federal    "
        B12 = "del Trabajo.No teniendo ninguna    "
        B11 = "reclamacion Posterior, por  los    "
        B10 = "conceptos indicados.               " : GoTo 375
367:    If D8 <> "6" Then GoTo 374
368:    B15 = "Como Pago  de  Finiquito por el    "
        B14 = "ultimo periodo. En terminos del    "
        B13 = "Articulo 53 fracc. I  de la Ley    "
        B12 = "Federal del Trabajo.No teniendo    "
        B11 = "reclamacion  Posterior, por los    "
        B10 = "conceptos indicados.               " : GoTo 375
374:    B15 = "Como Pago de Sueldos , Salarios    "
        B14 = "y Percepciones  Extraordinarias    "
        B13 = "corespondientes  al periodo que    "
        B12 = "se señala. No  teniendo ninguna    "
        B11 = "reclamacion posterior, por  los    "
        B10 = "conceptos indicados.               "
375:    If Not (C42 = 0 And CONTROLL2 = 0) Then GoTo 394
393:    B17 = 25 + (D2 + 6) * XA
        ' This is the stub for slot 0 in mode 0: boxes RG1 to RG4 and, at the left, a signature
        ' line, RECIBI, and the first 35 characters of each legend line. B17 = 25 + (D2 + 6) * XA
        ' places it below the list area; with XA = 15 that is 25 + 13 * 15 = 220.
        e.Graphics.DrawRectangle(Pens.Black, RG1)
        e.Graphics.DrawRectangle(Pens.Black, RG2)
        e.Graphics.DrawRectangle(Pens.Black, RG3)
        e.Graphics.DrawRectangle(Pens.Black, RG4)
        e.Graphics.DrawString(Prefijo & "__________________________", G0, Brushes.Black, 25, B17)
        e.Graphics.DrawString(Prefijo & "         RECIBI           ", G0, Brushes.Black, 25, B17 + XA * 1)
        e.Graphics.DrawString(Prefijo & Strings.Left(B15, 35), FF2, Brushes.Black, 25, B17 + XA * 2)
        e.Graphics.DrawString(Prefijo & Strings.Left(B14, 35), FF2, Brushes.Black, 25, B17 + XA * 3)
        e.Graphics.DrawString(Prefijo & Strings.Left(B13, 35), FF2, Brushes.Black, 25, B17 + XA * 4)
        e.Graphics.DrawString(Prefijo & Strings.Left(B12, 35), FF2, Brushes.Black, 25, B17 + XA * 5)
        e.Graphics.DrawString(Prefijo & Strings.Left(B11, 35), FF2, Brushes.Black, 25, B17 + XA * 6)
        e.Graphics.DrawString(Prefijo & Strings.Left(B10, 35), FF2, Brushes.Black, 25, B17 + XA * 7)
        ' This jumps over the other stubs, so with C42 = 0 only the slot matching CONTROLL2 (0, 1
        ' or 2) is drawn.
        GoTo 395
394:    If Not (C42 = 0 And CONTROLL2 = 1) Then GoTo 3942
3941:   B17 = XA6 + (XA * DH7 - 5) + 25 + (D2 + 6) * XA
        ' The slot 1 stub is shifted down by one slip height plus the gap, as RG5 is.
        e.Graphics.DrawRectangle(Pens.Black, RG5)
        e.Graphics.DrawRectangle(Pens.Black, RG6)
        e.Graphics.DrawRectangle(Pens.Black, RG7)
        e.Graphics.DrawRectangle(Pens.Black, RG8)
        e.Graphics.DrawString(Prefijo & "__________________________", G0, Brushes.Black, 25, B17)
        e.Graphics.DrawString(Prefijo & "         RECIBI           ", G0, Brushes.Black, 25, B17 + XA * 1)
        e.Graphics.DrawString(Prefijo & Strings.Left(B15, 35), FF2, Brushes.Black, 25, B17 + XA * 2)
        e.Graphics.DrawString(Prefijo & Strings.Left(B14, 35), FF2, Brushes.Black, 25, B17 + XA * 3)
        e.Graphics.DrawString(Prefijo & Strings.Left(B13, 35), FF2, Brushes.Black, 25, B17 + XA * 4)
        e.Graphics.DrawString(Prefijo & Strings.Left(B12, 35), FF2, Brushes.Black, 25, B17 + XA * 5)
        e.Graphics.DrawString(Prefijo & Strings.Left(B11, 35), FF2, Brushes.Black, 25, B17 + XA * 6)
        e.Graphics.DrawString(Prefijo & Strings.Left(B10, 35), FF2, Brushes.Black, 25, B17 + XA * 7)
3942:   If Not (C42 = 0 And CONTROLL2 = 2) Then GoTo 395
3943:   B17 = XA6 + XA6 + (XA * DH7 - 5) * 2 + 25 + (D2 + 6) * XA
        ' The slot 2 stub is shifted down by two slip heights and two gaps.
        e.Graphics.DrawRectangle(Pens.Black, RG9)
        e.Graphics.DrawRectangle(Pens.Black, RG10)
        e.Graphics.DrawRectangle(Pens.Black, RG11)
        e.Graphics.DrawRectangle(Pens.Black, RG12)
        e.Graphics.DrawString(Prefijo & "__________________________", G0, Brushes.Black, 25, B17)
        e.Graphics.DrawString(Prefijo & "         RECIBI           ", G0, Brushes.Black, 25, B17 + XA * 1)
        e.Graphics.DrawString(Prefijo & Strings.Left(B15, 35), FF2, Brushes.Black, 25, B17 + XA * 2)
        e.Graphics.DrawString(Prefijo & Strings.Left(B14, 35), FF2, Brushes.Black, 25, B17 + XA * 3)
        e.Graphics.DrawString(Prefijo & Strings.Left(B13, 35), FF2, Brushes.Black, 25, B17 + XA * 4)
        e.Graphics.DrawString(Prefijo & Strings.Left(B12, 35), FF2, Brushes.Black, 25, B17 + XA * 5)
        e.Graphics.DrawString(Prefijo & Strings.Left(B11, 35), FF2, Brushes.Black, 25, B17 + XA * 6)
        e.Graphics.DrawString(Prefijo & Strings.Left(B10, 35), FF2, Brushes.Black, 25, B17 + XA * 7)
395:    If Not (C42 = 1 And CONTROLL2 = 0) Then GoTo 3952
3951:   e.Graphics.DrawRectangle(Pens.Black, RG13)
        ' With C42 = 1, only boxes are drawn: RG13 to RG16 for the first slip of the page and RG17
        ' to RG20 for the second.
        e.Graphics.DrawRectangle(Pens.Black, RG14)
        e.Graphics.DrawRectangle(Pens.Black, RG15)
        e.Graphics.DrawRectangle(Pens.Black, RG16)
3952:   If Not (C42 = 1 And CONTROLL2 = 1) Then GoTo 3954
3953:   e.Graphics.DrawRectangle(Pens.Black, RG17)
        e.Graphics.DrawRectangle(Pens.Black, RG18)
        e.Graphics.DrawRectangle(Pens.Black, RG19)
        e.Graphics.DrawRectangle(Pens.Black, RG20)
3954:   YF0 += YA35
        ' The company line shows the name, B2, F51 and B30.
        e.Graphics.DrawString(Prefijo & B1 & "   " & B2 & " " & F51 & " " & B30, G0, Brushes.Black, XF1, YF0)
440:    YF0 += YA35
        ' The title line shows the department name found in MSTDEP, followed by the period dates.
        e.Graphics.DrawString(Prefijo & C77 & "COMPROBANTE DE PERCEPCIONES DEL " & B29 & " AL " & B28, G0, Brushes.Black, XF1, YF0)
450:    YF0 += YA35
        ' The column heading uses G1, so it is underlined when DH5 = 0.
        e.Graphics.DrawString(Prefijo & " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS", G1, Brushes.Black, XF1, YF0)
460:    A16 = B1 & B2 & " " & F51 & " " & B30 : A15 = C77 & "COMPROBANTE DE PERCEPCIONES DEL " & B29 & " AL " & B28
        ' The text copy gets the same three lines plus a 92-dash rule; there, the company line has
        ' no spaces between B1 and B2.
        A14 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        A13 = New String("-"c, 92)
        PrintLine(7, A16)
        PrintLine(7, A15)
        PrintLine(7, A14)
        PrintLine(7, A13)
470:    GoTo 980
480:    If RC1 > LOF(1) / 600 Then BZ = 1 : GoTo 1100
490:    FileGet(1, B7, RC1, True) : P4 = 1
520:    If F52 = "" Or F52 = "00" Then GoTo 540
530:    If Mid(B7, 191, 2) = F52 And Mid(B7, 489, 2) = Opcio Then GoTo 560 Else GoTo 903
540:    If RU400 = "" Then GoTo 560
550:    If Strings.Left(B7, 4) = RU400 Then GoTo 560 Else GoTo 903
560:    If B26 = 0 Then GoTo 580
570:    SW1 = 1 : BZ = 2 : GoTo 1100
580:    Y3 = 1 : C9 = Mid(B7, 197, 8) : C8 = Mid(B7, 205, 8) : CVE1 = Mid(B7, 1, 4) : C41 = Mid(B7, 18, 8) : C40 = Mid(B7, 26, 8) : C39 = Mid(B7, 481, 8)
        ' Fields sit at fixed positions in the 600-character movement record. Amounts taken as
        ' eight characters get A21 in front, so every listed amount is 11 characters wide.
        C38 = Mid(B7, 36, 11) : C37 = Mid(B7, 48, 11) : C36 = Mid(B7, 60, 11) : C35 = Mid(B7, 489, 2)
        C34 = A21 & Mid(B7, 491, 8) : M0 = Mid(B7, 12, 6) : D8 = Mid(B7, 500, 1) : M2 = Mid(B7, 425, 6) : C32 = Mid(B7, 72, 11)
        C31 = Mid(B7, 156, 11) : C30 = Mid(B7, 108, 11) : C29 = Mid(B7, 84, 11)
        C28 = Mid(B7, 96, 11) : B12X = A21 & Mid(B7, 501, 8) : B11X = A21 & Mid(B7, 509, 8) : B10X = A21 & Mid(B7, 517, 8) : B9X = A21 & Mid(B7, 525, 8) : B8X = A21 & Mid(B7, 533, 8)
        B7X = A21 & Mid(B7, 541, 8)
        C20 = Mid(B7, 222, 11) : C19 = Mid(B7, 234, 11) : C18 = Mid(B7, 246, 11) : C17 = Mid(B7, 438, 11) : C16 = Mid(B7, 258, 11) : C15 = Mid(B7, 270, 11)
        C14 = A21 & Mid(B7, 281, 8) : C23 = A21 & "     .00" : C22 = Mid(B7, 180, 11) : C21 = A21 & Mid(B7, 289, 8)
        C13 = A21 & Mid(B7, 345, 8) : C12 = A21 & Mid(B7, 353, 8) : C11 = A21 & Mid(B7, 361, 8)
        C10 = A21 & Mid(B7, 449, 8) : ValeElec0 = Mid(B7, 84, 11) : B6 = Mid(B7, 270, 11)
        ' When CONTROLL1 is not "S", the column-84 amount drops out of the perception list and
        ' totals (C29 is zeroed) and is printed through GA38 as an electronic voucher instead.
        If CONTROLL1 <> "S" Then
            C29 = "       0.00" : ValeElec0 = "       0.00"
            GA38 = Mid(B7, 84, 11)
        End If
        C3 = A21 & Mid(B7, 417, 8) : T9 = A21 & Mid(B7, 337, 8) : C5 = Mid(B7, 120, 11) : C7 = Mid(B7, 144, 11)
        C48 = A21 & Mid(B7, 409, 8) : C6 = A21 & Mid(B7, 457, 8) : C4 = A21 & Mid(B7, 465, 8) : ISRS = Mid(B7, 131, 12) : INFO = Mid(B7, 168, 11)
        C80 = Mid(B7, 191, 2)
        C46 = Mid(B7, 297, 8) : B18 = Mid(B7, 305, 8) : C79 = Mid(B7, 213, 8)
        ' P0 is C37 / C79 when both are positive, and 0 otherwise. It is added to C41 and passed
        ' to NUMEROS2 with width 8; the result comes back in Y0 and replaces C41.
        If Val(C37) > 0 And Val(C79) > 0 Then P0 = Val(C37) / Val(C79) Else P0 = 0
        X2 = Val(C41) + P0 : CE11 = 8 : NUMEROS2(Y0, X2, CE11)
        C41 = Y0
620:    B29 = Mid(B7, 6, 6) : B28 = Mid(B7, 12, 6)
621:    FD1 = B29 : FD2 = B28
680:    C53 = Mid(B7, 374, 11) : C52 = Mid(B7, 386, 11) : C51 = Mid(B7, 398, 11)
760:    If B26 = 0 Or SW1 = 1 Then GoTo 940
770:    BU = 0
780:    GoTo 1900
890:    CVE2 = Mid(B7, 1, 4) : B26 = 1 : RC2 = 1 : S9 = 0 : CONT1 += 1
900:    If RU400 <> "" Then GoTo 903
        ' BA = 1 keeps reading without a page break, as single-employee mode does. The loop then
        ' runs to the end of MOVNOM and the page ends through 3000 without requesting another
        ' page.
        If BA = 1 Then GoTo 903
        ' CONT1 counts the slips printed on this page. Modes 1 and 3 break after two and the
        ' others after three, and the page then ends at 55.
        If Not (Val(C42) = 1 Or Val(C42) = 3) Then GoTo 902
901:    If CONT1 = 2 OrElse RC1 > LOF(1) / 600 Then GoTo 55
        ' The page is not yet full, so move on to the next record.
        GoTo 903
902:    If CONT1 = 3 OrElse RC1 > LOF(1) / 600 Then GoTo 55
903:    ProgressBar1.Value = RC1 : RC1 += 1 : GoTo 480
940:    If F30 > LOF(2) / 600 Then SW1 = 0 : X2 = Val(C22) : CE11 = 11 : NUMEROS(Y0, X2, CE11) : HXD = Y0 : HXT = "" : GoTo 770
        ' Records are read forward from F30 until the first four characters match the movement
        ' key. Past the end of MSTNOM, the logo and employee heading are skipped, all of C22
        ' counts as double time, and the slip body is printed at 1900.
        FileGet(2, REG2, F30, True)
970:    If Strings.Left(REG2, 4) = Strings.Left(B7, 4) Then GoTo 360
        GoTo 1060
980:    NOMB = Mid(REG2, 6, 22) & Mid(REG2, 127, 15)
        ' Every "$" in the name becomes a space.
        For KX = 1 To Len(NOMB)
            If Mid(NOMB, KX, 1) = "$" Then Mid(NOMB, KX, 1) = " "
        Next
        NOMB1 = NOMB
        ' RFC1 joins columns 28 to 37 with columns 124 to 126, 13 characters in all.
        RFC1 = Mid(REG2, 28, 10) & Mid(REG2, 124, 3)
        SAL1 = Mid(REG2, 38, 11) : SAL2 = Mid(REG2, 50, 11) : CURP1 = Mid(REG2, 93, 18) : DAT20 = Mid(REG2, 161, 20)
        ' FING, the date at column 425, is shown as dd/mm/yy. It also seeds N8, the start of the
        ' savings window searched at 6700.
        FING = Mid(B7, 425, 6) : N8 = FING
        ' JORN is the daily shift in hours, read as HHMM from columns 157 to 160 and capped at 8;
        ' for example, 0830 gives 8.5 and then 8.
        HRS = Val(Mid(REG2, 157, 2)) : MINS = Val(Mid(REG2, 159, 2)) : JORN = HRS + MINS / 60
        If JORN > 8 Then JORN = 8
        ' Double-time pay is C40 * (C46 / JORN) * 2, and the rest of C22 is triple time. For
        ' example, C40 = 3, C46 = 400 and JORN = 8 give 3 * 50 * 2 = 300, and C22 = 500 leaves
        ' 200. Without a positive C39 or a shift, all of C22 is double time.
        If Val(C39) > 0 And JORN > 0 Then
            X2 = Val(C40) * (Val(C46) / JORN) * 2 : CE11 = 11 : NUMEROS(Y0, X2, CE11) : HXD = Y0
        Else
            X2 = Val(C22) : CE11 = 11 : NUMEROS(Y0, X2, CE11) : HXD = Y0
        End If
        X2 = Val(C22) - Val(HXD) : CE11 = 11 : NUMEROS(Y0, X2, CE11) : HXT = Y0
        FING = Strings.Left(FING, 2) & "/" & Mid(FING, 3, 2) & "/" & Strings.Right(FING, 2)
        ' C40 and C39 are formatted to eight characters, and their last five are printed at the
        ' ends of the two employee lines.
        X2 = Val(C40) : L5 = 8 : NUMEROS(Y0, X2, L5) : C40F = Y0
        X2 = Val(C39) : L5 = 8 : NUMEROS(Y0, X2, L5) : C39F = Y0
1005:   YF0 += YA35 : e.Graphics.DrawString(Prefijo & Mid(REG2, 1, 4) & " " & NOMB1 & " " & DAT20 & C46 & Space(16) & Strings.Right(C40F, 5), G0, Brushes.Black, XF1, YF0)
        ' The RFC is printed as its 4-, 6- and 3-character parts joined back together. The hours
        ' are the last three characters of C9 and of C8, joined by a colon.
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & FING & " " & CURP1 & " " & Strings.Left(RFC1, 4) & Mid(RFC1, 5, 6) & Mid(RFC1, 11, 3) & " " & SAL1 & " " & B18 & "    " & C41 & "    " & Strings.Right(C9, 3) & ":" & Strings.Right(C8, 3) & "  " & Strings.Right(C39F, 5), G0, Brushes.Black, XF1, YF0)
        A16 = Mid(REG2, 1, 4) & " " & NOMB1 & " " & DAT20 & C46 & Space(16) & Strings.Right(C40F, 5)
        A15 = FING & " " & CURP1 & " " & Strings.Left(RFC1, 4) & Mid(RFC1, 5, 6) & Mid(RFC1, 11, 3) & " " & SAL1 & " " & B18 & "    " & C41 & "    " & Strings.Right(C9, 3) & ":" & Strings.Right(C8, 3) & "  " & Strings.Right(C39F, 5)
        PrintLine(7, A16)
        PrintLine(7, A15)
1050:   SW1 = 0 : GoTo 770
1060:   F30 += 1 : GoTo 940
1100:   If Val(C42) = 1 Or Val(C42) = 3 Then
            ' LIN1 advances 27 for each later slip in modes 1 and 3 and 18 in the others, and
            ' returns to 1 once it passes 53.
            LIN1 += 27
        Else
1105:       LIN1 += 18
        End If
1110:   If Val(C42) = 1 Or Val(C42) = 3 Then GoTo 1115
1111:   If LIN1 > 53 Then LIN1 = 1 : GoTo 1120
1115:   If LIN1 > 53 Then LIN1 = 1
1120:   If BZ = 1 Then GoTo 3000
        ' BZ = 2 means a further matching record was found after at least one slip, so control
        ' returns to parse it. BZ = 1 means the end of MOVNOM was reached.
        If BZ = 2 Then GoTo 580
1680:   If RDEP > LOF(3) / 150 Or RDEP < 1 Then GoTo 361
1690:   FileGet(3, C1, RDEP, True)
1700:   If Mid(C1, 4, 2) = C80 Then B19 = Mid(C1, 12, 40) Else GoTo 1720
1710:   GoTo 361
1720:   RDEP += 1 : GoTo 1680
1900:
1912:   YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(30) & "         PERCEPCIONES                        DEDUCCIONES     ", G0, Brushes.Black, XF1, YF0)
        ' The body starts with its column heading, then the list amounts are derived. C57 = C5 -
        ' C6 separates the base wage from the seventh-day amount, and CE15 joins C7 and C11 into
        ' one IMSS deduction.
        PrintLine(7, Space(30) & "         PERCEPCIONES                        DEDUCCIONES     ")
        X2 = Val(C5) - Val(C6) : L5 = 11 : NUMEROS(Y0, X2, L5) : C57 = Y0
        X2 = Val(C7) + Val(C11) : L5 = 11 : NUMEROS(Y0, X2, L5) : CE15 = Y0
1940:   If Val(C57) > 0 Then B26PER(NPER) = "Sueldo             " & C57 : NPER += 1
1950:   If Val(C6) > 0 Then B26PER(NPER) = "Septimo Dia        " & C6 : NPER += 1
1960:   If Val(HXD) > 0 Then B26PER(NPER) = "Horas Extras Dobles" & HXD : NPER += 1
        If Val(HXT) > 0 Then B26PER(NPER) = "Horas Extras Triple" & HXT : NPER += 1
1970:   If Val(C20) > 0 Then B26PER(NPER) = C91 & C20 : NPER += 1
1980:   If Val(C19) > 0 Then B26PER(NPER) = C92 & C19 : NPER += 1
1990:   If Val(C38) > 0 Then B26PER(NPER) = C93 & C38 : NPER += 1
2000:   If Val(C18) > 0 Then B26PER(NPER) = C94 & C18 : NPER += 1
2005:   If Val(C17) > 0 Then B26PER(NPER) = C96 & C17 : NPER += 1
        ' These three year-end items at columns 501 to 524 are perceptions; the three at columns
        ' 525 to 548 are listed as deductions after the C10 line.
        If Val(B12X) > 0 Then B26PER(NPER) = "ISR A FAVOR ANUAL  " & B12X : NPER += 1
        If Val(B11X) > 0 Then B26PER(NPER) = "ISR AJUSTADO SUBSID" & B11X : NPER += 1
        If Val(B10X) > 0 Then B26PER(NPER) = "SUBSIDI PAG. ERROR " & B10X : NPER += 1
2010:   If Val(C16) > 0 Then B26PER(NPER) = "PTU                " & C16 : NPER += 1
2020:   If Val(C36) > 0 Then B26PER(NPER) = "Aguinaldo          " & C36 : NPER += 1
        ' VACS is C37 less its seventh-day part C4. The two are listed separately and together
        ' make up C37 in the totals.
        X2 = Val(C37) - Val(C4) : L5 = 11 : NUMEROS(Y0, X2, L5) : VACS = Y0
2030:   If Val(VACS) > 0 Then B26PER(NPER) = "Vacaciones         " & VACS : NPER += 1
        If Val(C4) > 0 Then B26PER(NPER) = "Septimo Dia Vac.   " & C4 : NPER += 1
2031:   If Val(C28) > 0 Then B26PER(NPER) = "Prima Vacacional   " & C28 : NPER += 1
2040:   If Val(C32) > 0 Then B26PER(NPER) = "Prima Dominical    " & C32 : NPER += 1
2050:   If Val(C29) > 0 Then B26PER(NPER) = C95 & C29 : NPER += 1
2051:   If Val(B6) > 0 Then B26PER(NPER) = "Subsidio P/ Empleo " & B6 : NPER += 1
2070:   If Val(C53) > 0 Then B26PER(NPER) = "Indem 90 Dias      " & C53 : NPER += 1
2080:   If Val(C52) > 0 Then B26PER(NPER) = "Indem 20 Dias      " & C52 : NPER += 1
2090:   If Val(C51) > 0 Then B26PER(NPER) = "Prima Antiguedad   " & C51 : NPER += 1
2100:   If Strings.Left(ISRS, 1) = "-" Then
            ' ISRS is 12 characters with the sign in the first. A negative tax is listed as a
            ' Subsidio perception using its last 11 characters (the sign dropped), and ISR1
            ' becomes zero. A positive tax becomes the ISR deduction, and SUB1 becomes zero.
            SUB1 = Strings.Right(ISRS, 11)
            ISR1 = "      0.0"
        Else
            ISR1 = Strings.Right(ISRS, 11)
            SUB1 = "        .00"
            GoTo 2120
        End If
2110:   B26PER(NPER) = "Subsidio P/ Empleo " & SUB1 : NPER += 1
2120:   If Strings.Left(ISRS, 1) = "-" Then GoTo 2150
2130:   If Val(Strings.Right(ISRS, 11)) > 0 Then B26DED(NDED) = "ISR                " & Strings.Right(ISRS, 11) : NDED += 1
2150:   If Val(C7) + Val(C11) > 0 Then B26DED(NDED) = "IMSS               " & CE15 : NDED += 1
2152:   If Val(C10) > 0 Then B26DED(NDED) = G86 & C10 : NDED += 1
        If Val(B9X) > 0 Then B26DED(NDED) = "ISR A PAGAR ANUAL  " & B9X : NDED += 1
        If Val(B8X) > 0 Then B26DED(NDED) = "AJUSTE AL SUBSIDIO " & B8X : NDED += 1
        If Val(B7X) > 0 Then B26DED(NDED) = "AJUSTE EN SUB.PAGAD" & B7X : NDED += 1
2160:   If Val(INFO) > 0 Then B26DED(NDED) = "INFONAVIT          " & INFO : NDED += 1
2170:   If Val(C30) > 0 Then B26DED(NDED) = "FONACOT 1          " & C30 : NDED += 1
2180:   If Val(C48) > 0 Then B26DED(NDED) = G85 & C48 : NDED += 1
2190:   If Val(C31) > 0 Then B26DED(NDED) = C97 & C31 : NDED += 1
2200:   If Val(C14) > 0 Then B26DED(NDED) = C98 & C14 : NDED += 1
2210:   If Val(C21) > 0 Then B26DED(NDED) = C99 & C21 : NDED += 1
        If Z2 = 0 Or Z2 = 3 Then
            C55 = "Pension Alimenticia"
        Else
            C55 = "Fondo de Ahorro    "
        End If
2220:   If Val(C3) > 0 Then B26DED(NDED) = C55 & C3 : NDED += 1
        If CS1 = 0 Or CS1 = 3 Then
            C56 = "Pension Alimenticia"
        Else
            C56 = "Fondo de Ahorro    "
        End If
2225:   If Val(T9) > 0 Then B26DED(NDED) = C56 & T9 : NDED += 1
2230:   If Val(C12) > 0 Then B26DED(NDED) = G84 & C12 : NDED += 1
2240:   If Val(C13) > 0 Then B26DED(NDED) = G87 & C13 : NDED += 1
2250:   If NPER <= NDED Then GoTo 2330
2260:   For CE11 = 1 To 24
2270:       If CE11 = NPER Then Exit For
2280:       A16 = Space(30) & Mid(B26PER(CE11), 1, 19) & Mid(B26PER(CE11), 20, 11)
2295:       If CE11 >= NDED Then
                ' Rows past the shorter deduction list leave that column blank.
                A15 = " "
            Else
2303:           A15 = Space(1) & Mid(B26DED(CE11), 1, 19) & Mid(B26DED(CE11), 20, 11)
            End If
2310:       YF0 += YA35 : e.Graphics.DrawString(Prefijo & A16 & A15, G0, Brushes.Black, XF1, YF0)
2311:       PrintLine(7, A16 & A15)
        Next
2320:   If Val(C42) = 1 Or Val(C42) = 3 Then GoTo 2390
        ' Only modes 0 and 2 pad here, from the row after the last one printed up to D2, so the
        ' list area keeps a fixed height. For example, four perceptions exit with CE11 = 5, and
        ' rows 5 to 7 are blank.
        D2B = D2
        For LIN = CE11 To D2B
2322:       YF0 += YA35 : e.Graphics.DrawString(Prefijo & " ", G0, Brushes.Black, XF1, YF0)
            A16 = " "
            PrintLine(7, A16)
2323:
        Next
        GoTo 2390
2330:   For CE11 = 1 To 24
2340:       If CE11 = NDED Then GoTo 2320
2350:       If CE11 >= NPER Then
                ' When deductions are at least as many as perceptions, they set the row count and
                ' the perception column runs out first. The loop leaves through 2320 with CE11 =
                ' NDED, so a slip with no entries pads all D2 rows.
                A16 = Space(30) & Space(30)
            Else
2360:           A16 = Space(30) & Mid(B26PER(CE11), 1, 19) & Mid(B26PER(CE11), 20, 11)
            End If
2370:       YF0 += YA35 : e.Graphics.DrawString(Prefijo & A16 & Space(1) & Mid(B26DED(CE11), 1, 19) & Mid(B26DED(CE11), 20, 11), G0, Brushes.Black, XF1, YF0)
            A15 = Space(1) & Mid(B26DED(CE11), 1, 19) & Mid(B26DED(CE11), 20, 11)
            PrintLine(7, A16 & A15)
2380:
        Next
2390:   If Val(C42) = 1 Or Val(C42) = 3 Then
            ' Modes 1 and 3 pad here instead, up to D1 = 10 rows.
            For LIN = CE11 To D1
                YF0 += YA35 : e.Graphics.DrawString(Prefijo & " ", G0, Brushes.Black, XF1, YF0)
                PrintLine(7, " ")
            Next
        End If
2398:   A16 = Space(50) & "-----------" & Space(3) & "                 -----------"
        PrintLine(7, A16)
        ' PER1 adds every perception amount except C5. C22 and C37 already hold the split parts
        ' shown (HXD + HXT and VACS + C4), so the printed rows sum to TPER = C5 + PER1 + SUB1.
        PER1 = Val(C22) + Val(C20) + Val(C19) + Val(C38) + Val(C18) + Val(C17) + Val(C16) + Val(C36) + Val(C37) + Val(C28) + Val(C32) + Val(B12X) + Val(B11X) + Val(B10X) + Val(C29) + Val(B6) + Val(C53) + Val(C52) + Val(C51)
        ' Net pay is that gross less every listed deduction, and the same deductions make up TDED.
        ' ISR1 is zero when the tax came out negative.
        NETO1 = Val(C5) + PER1 + Val(SUB1) - (Val(C7) + Val(C31) + Val(C13) + Val(C12) + Val(C11) + Val(C10) + Val(B9X) + Val(B8X) + Val(B7X) + Val(C3) + Val(T9) + Val(C14) + Val(C21) + Val(INFO) + Val(C30) + Val(C48) + Val(ISR1))
        X2 = Val(C5) + PER1 + Val(SUB1) : L5 = 11 : NUMEROS(Y0, X2, L5) : TPER = Y0
        X2 = Val(C7) + Val(ISR1) + Val(C31) + Val(C13) + Val(C12) + Val(C11) + Val(C10) + Val(B9X) + Val(B8X) + Val(B7X) + Val(C3) + Val(T9) + Val(C14) + Val(C21) + Val(INFO) + Val(C30) + Val(C48)
        L5 = 11 : NUMEROS(Y0, X2, L5) : TDED = Y0
        X2 = NETO1 : L5 = 11 : NUMEROS(Y0, X2, L5) : NETO = Y0
2400:   YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(30) & "                   " & TPER & Space(3) & "                 " & TDED, G0, Brushes.Black, XF1, YF0)
        A16 = Space(30) & "                    " & TPER & Space(3) & "                 " & TDED
        PrintLine(7, A16)
2410:   A16 = "                          " & Space(37) & "                  -----------"
        PrintLine(7, A16)
        ' Modes 1 and 3 print the receipt text inside the slip at 2412. The others continue at
        ' 2420 with a shorter footer, since their text is on the stub.
        If Not (Val(C42) = 1 Or Val(C42) = 3) Then GoTo 2420
2411:   YF0 += YA35 : e.Graphics.DrawString(Prefijo & "Subsidio P/ Empleo calculado        = " & C34 & Space(13) & "NETO A PAGAR     $" & NETO, G0, Brushes.Black, XF1, YF0)
        A16 = "Subsidio P/ Empleo calculado         = "
        A15 = C34
        A14 = Space(13) & "NETO A PAGAR     $" & NETO
        PrintLine(7, A16 & A15 & A14)
        ' Accumulated savings need a history search. RET1 tells the search which label to return
        ' to: 1 for the C3 line here and 4 for the T9 line.
        If (Z2 = 1 Or Z2 = 2) And Val(C3) > 0 Then GoTo 24111
        If (CS1 = 1 Or CS1 = 2) And Val(T9) > 0 Then GoTo 2414
        ' The voucher line appears only when GA38 holds a positive amount.
        If Val(GA38) > 0 Then
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & "RECIBI VALE ELECTRON. POR $ " & GA38, G0, Brushes.Black, XF1, YF0)
        Else
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(62) & "                   ", G0, Brushes.Black, XF1, YF0)
        End If
        PrintLine(7, Space(62) & "                   ===========")
        GoTo 2412
24111:  BI6 = 0 : CLV = Strings.Left(B7, 4) : RET1 = 1 : GoTo 6700
2413:   X2 = BI6 * 2 + Val(C3) * 2 : L5 = 11 : NUMEROS(Y0, X2, L5) : AhorroAcum = Y0
        ' AhorroAcum, computed just above, is twice the sum found in the history plus twice this
        ' period's C3. For example, 300 found and C3 = 50 give 700.
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & "                          Ahorro Patron " & C3 & " Ahorro Acumulado " & AhorroAcum, G0, Brushes.Black, XF1, YF0)
        A16 = "                          Ahorro Patron " & C3 & " Ahorro Acumulado " & AhorroAcum & "==========="
        PrintLine(7, A16)
2414:   If (CS1 = 1 Or CS1 = 2) And Val(T9) > 0 Then GoTo 24112
        GoTo 2412
24112:  NO3 = 0 : CLV = Strings.Left(B7, 4) : RET1 = 4 : GoTo 6700
2415:   X2 = NO3 * 2 + Val(T9) * 2 : L5 = 11 : NUMEROS(Y0, X2, L5) : AhorroAcum2 = Y0
        ' The T9 line works the same way, using NO3 summed from column 337 of the history rows.
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & "                          Ahorro Patron " & T9 & " Ahorro Acumulado " & AhorroAcum2, G0, Brushes.Black, XF1, YF0)
        A16 = "                          Ahorro Patron " & T9 & " Ahorro Acumulado " & AhorroAcum2 & "==========="
        PrintLine(7, A16)
2412:   YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(18) & "Recibi de " & B1, G0, Brushes.Black, XF1, YF0) : PrintLine(7, Space(18) & "Recibi de " & B1)
        ' Each legend row joins two 32-character halves: B15 with B14, B13 with B12, and B11 with
        ' B10.
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(18) & Strings.Left(B15, 32) & Strings.Left(B14, 32), G0, Brushes.Black, XF1, YF0) : PrintLine(7, Space(18) & Strings.Left(B15, 32) & Strings.Left(B14, 32))
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(18) & Strings.Left(B13, 32) & Strings.Left(B12, 32), G0, Brushes.Black, XF1, YF0) : PrintLine(7, Space(18) & Strings.Left(B13, 32) & Strings.Left(B12, 32))
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(18) & Strings.Left(B11, 32) & Strings.Left(B10, 32), G0, Brushes.Black, XF1, YF0) : PrintLine(7, Space(18) & Strings.Left(B11, 32) & Strings.Left(B10, 32))
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & " ", G0, Brushes.Black, XF1, YF0) : PrintLine(7, " ")
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(38) & "_________________________", G0, Brushes.Black, XF1, YF0) : PrintLine(7, Space(38) & "-------------------------")
        YF0 += YA35 : e.Graphics.DrawString(Prefijo & Space(38) & "  RECIBI DE CONFORMIDAD. ", G0, Brushes.Black, XF1, YF0) : PrintLine(7, Space(38) & "  RECIBI DE CONFORMIDAD. ")
        ' CONTROLL2 moves on to the next slot on the page.
        CONTROLL2 += 1 : GoTo 2431
2420:   YF0 += YA35 : e.Graphics.DrawString(Prefijo & "                              Sub p/ Empleo calculado =" & Strings.Right(C34, 8) & "   NETO A PAGAR $" & NETO, G0, Brushes.Black, XF1, YF0)
        A16 = "------------------------- Subsidio P/ Empleo calculado =" & Strings.Right(C34, 8) & "   NETO A PAGAR $" & NETO
        PrintLine(7, A16)
        ' RET1 values 2 and 3 return to 2421 and 2423, so both savings figures are ready before
        ' the footer line at 2430.
        If (Z2 = 1 Or Z2 = 2) And Val(C3) > 0 Then GoTo 24201
        GoTo 2422
24201:  BI6 = 0 : CLV = Strings.Left(B7, 4) : RET1 = 2 : GoTo 6700
2421:   X2 = BI6 * 2 + Val(C3) * 2 : L5 = 11 : NUMEROS(Y0, X2, L5) : AhorroAcum = Y0
2422:   If (CS1 = 1 Or CS1 = 2) And Val(T9) > 0 Then GoTo 24202
        GoTo 2430
24202:  NO3 = 0 : CLV = Strings.Left(B7, 4) : RET1 = 3 : GoTo 6700
2423:   X2 = NO3 * 2 + Val(T9) * 2 : L5 = 11 : NUMEROS(Y0, X2, L5) : AhorroAcum2 = Y0
2430:   If (Z2 = 1 Or Z2 = 2) And Val(C3) > 0 Then GoTo 24301
        ' At most one savings figure is printed here, and C3's takes precedence over T9's.
        If (CS1 = 1 Or CS1 = 2) And Val(T9) > 0 Then GoTo 24302
        If Val(GA38) > 0 Then
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & "VALE ELECTRON." & GA38 & Space(37) & "                  ", G0, Brushes.Black, XF1, YF0)
        Else
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & "                         " & Space(37) & "                  ", G0, Brushes.Black, XF1, YF0)
        End If
        A16 = "  RECIBI DE CONFORMIDAD. " & Space(37) & "                   ==========="
        PrintLine(7, A16)
        CONTROLL2 += 1 : GoTo 2431
24301:  If Val(GA38) > 0 Then
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & "VALE ELECTRON." & GA38 & " Ahorro Patron " & C3 & " Ahorro Acumulado " & AhorroAcum, G0, Brushes.Black, XF1, YF0)
        Else
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & "                          Ahorro Patron " & C3 & " Ahorro Acumulado " & AhorroAcum, G0, Brushes.Black, XF1, YF0)
        End If
        A16 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & C3 & " Ahorro Acumulado " & AhorroAcum & "==========="
        PrintLine(7, A16)
        CONTROLL2 += 1 : GoTo 2431
24302:  If Val(GA38) > 0 Then
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & "VALE ELECTRON." & GA38 & " Ahorro Patron " & T9 & " Ahorro Acumulado " & AhorroAcum2, G0, Brushes.Black, XF1, YF0)
        Else
            YF0 += YA35 : e.Graphics.DrawString(Prefijo & "                          Ahorro Patron " & T9 & " Ahorro Acumulado " & AhorroAcum2, G0, Brushes.Black, XF1, YF0)
        End If
        A16 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & T9 & " Ahorro Acumulado " & AhorroAcum2 & "==========="
        PrintLine(7, A16)
        CONTROLL2 += 1
2431:   If (Val(C42) = 0 Or Val(C42) = 2) And CONTROLL2 = 3 Then
            ' In modes 0 and 2, three used slots reset CONTROLL2 for the next page. Otherwise a
            ' gap of DH7 blank lines follows, except in modes 1 and 3 once LIN1 is 27 or more.
            CONTROLL2 = 0
        Else
2433:       If Not (Val(C42) = 1 Or Val(C42) = 3) Then GoTo 2440
2435:       If LIN1 >= 27 Then GoTo 2450
2440:       For DC1 = 1 To DH7
                YF0 += YA35 : e.Graphics.DrawString(Prefijo & New String(" "c, 92), G0, Brushes.Black, XF1, YF0)
            Next
            A16 = New String(" "c, 92)
            For DC1 = 1 To DH7
                PrintLine(7, A16)
            Next
        End If
2450:   For CE11 = 1 To 24
            ' The lists are cleared for the next employee. Then 890 marks that a slip was printed
            ' (B26 = 1) and counts it in CONT1.
            B26PER(CE11) = "" : B26DED(CE11) = ""
        Next
2460:   NDED = 1 : NPER = 1
2470:   GoTo 890
3000:   GoTo 6000
6700:   RU6 = LOF(6) / 600 : RU8 = LOF(6) / 600 : BI7 = Int(RU8) : SW1 = RU8 - BI7 + 1
6710:   MT2 = RU6 : MT = RU8
6711:   If LOF(6) / 600 = 0 Then GoTo 6795
6720:   If RU6 < 1 Then RU6 = 1
6730:   If RU6 > LOF(6) / 600 Then RU6 = LOF(6) / 600
6740:   FileGet(6, B2WDI, RU6, True)
6750:   If MT < 0.01 Then GoTo 6795
6770:   MT2 /= 2 : MT /= 2
6780:   W5 = Mid(B2WDI, 1, 4)
        ' This is a binary search of the NOM history by four-character key, compared as text. RU8
        ' starts at the record count and moves by a step MT that is halved before each comparison;
        ' RU6 is its whole part, clamped to the range 1 to count. With 8 records, it probes 8,
        ' then 4, then 2 or 6, and so on. Once MT falls below 0.01 without a match it returns with
        ' nothing added, and an empty file returns at once.
        If W5 = CLV Then GoTo 6785
6781:   If W5 > CLV Then RU6 -= MT2 : RU8 -= MT : RU6 = Int(RU8) : BI7 = Int(RU8) : SW1 = RU8 - BI7 + 1 : GoTo 6720
6782:   If W5 < CLV Then RU6 += MT2 : RU8 += MT : RU6 = Int(RU8) : BI7 = Int(RU8) : SW1 = RU8 - BI7 + 1 : GoTo 6720
6785:   If RU6 <= 0 Then RU6 = 1 : GoTo 6786
        ' From a match, it steps back to the first record with that key (or to record 1). Then
        ' 6786 reads forward through all of that key's records, stopping at the first greater key
        ' or the end of the file. This relies on the file being sorted by key.
        If RU6 > LOF(6) / 600 Then GoTo 6795
        FileGet(6, B2WDI, RU6, True) : WDI2 = B2WDI
        W5 = Mid(WDI2, 1, 4)
        If W5 < CLV Then GoTo 6786
        RU6 -= 1 : GoTo 6785
6786:   If RU6 > LOF(6) / 600 Then GoTo 6795
6787:   FileGet(6, B2WDI, RU6, True) : WDI2 = B2WDI
6789:   W5 = Mid(WDI2, 1, 4)
6791:   If W5 > CLV Then GoTo 6795
6792:   If W5 <> CLV Then GoTo 6794
6793:   If Val(M2) > 1 Then N8 = M2
        ' Record dates are ddmmyy and are turned into yyyymmdd so that text comparison orders
        ' them. For example, 150324 gives 240315 and then 20240315; years 00 to 25 take "20" and
        ' all others "19".
        R1 = Mid(WDI2, 12, 6)
        R2 = Mid(R1, 5, 2) & Mid(R1, 3, 2) & Mid(R1, 1, 2)
        If Mid(R2, 1, 2) >= "00" And Mid(R2, 1, 2) <= "25" Then W8 = "20" Else W8 = "19"
        R2 = W8 & R2
        ' The window runs from N8 (FING, or M2 when its value exceeds 1) to M0, the period end.
        R5 = Mid(N8, 5, 2) & Mid(N8, 3, 2) & Mid(N8, 1, 2)
        If Mid(R5, 1, 2) >= "00" And Mid(R5, 1, 2) <= "25" Then Q3 = "20" Else Q3 = "19"
        R5 = Q3 & R5
        R22 = Mid(M0, 5, 2) & Mid(M0, 3, 2) & Mid(M0, 1, 2)
        If Mid(R22, 1, 2) >= "00" And Mid(R22, 1, 2) <= "25" Then R21 = "20" Else R21 = "19"
        R22 = R21 & R22
        If R2 >= R5 And R2 <= R22 Then
            ' Records inside the window add their column-417 and column-337 amounts to BI6 and
            ' NO3; these are the same positions as C3 and T9 in the movement record.
            BI6 += Val(Mid(WDI2, 417, 8))
            NO3 += Val(Mid(WDI2, 337, 8))
        End If
6794:   RU6 += 1 : GoTo 6786
6795:   If RET1 = 1 Then GoTo 2413
        ' RET1 sends control back to the footer section that asked for the sum.
        If RET1 = 2 Then GoTo 2421
        If RET1 = 3 Then GoTo 2423
        If RET1 = 4 Then GoTo 2415
25000:
25040:  Dia1 = Val(Mid(B29, 1, 2)) : Mes1 = Val(Mid(B29, 4, 2)) : Anio1 = 2000 + Val(Strings.Right(B29, 2))
25070:  If Anio1 / 4 > Int(Anio1 / 4) Then Bisiesto = 0 Else Bisiesto = 1
25080:  Anio1 -= 1
25090:
25290:  Mes1 -= 1
25300:  If Mes1 = 1 Then DiasMes = 31
25310:  If Mes1 = 2 Then DiasMes = 59
25320:  If Mes1 = 3 Then DiasMes = 90
25330:  If Mes1 = 4 Then DiasMes = 120
25340:  If Mes1 = 5 Then DiasMes = 151
25350:  If Mes1 = 6 Then DiasMes = 181
25360:  If Mes1 = 7 Then DiasMes = 212
25370:  If Mes1 = 8 Then DiasMes = 243
25380:  If Mes1 = 9 Then DiasMes = 273
25390:  If Mes1 = 10 Then DiasMes = 304
25400:  If Mes1 = 11 Then DiasMes = 334
25410:  If Mes1 = 12 Then DiasMes = 365
25420:  If Mes1 = 0 Then DiasMes = 0
25430:  If Bisiesto = 1 And Mes1 > 1 Then DiasMes += 1
25440:  DiasFecha = DiasMes + Dia1
25100:  Bis4 = Anio1 / 4 : NoBis = Anio1 - Bis4
25110:  B27 = Bis4 * 366 + NoBis * 365 - 1
25120:  B27 = Int(B27 + DiasFecha) : GoTo 241251
21000:  For CE11 = 1 To EO
            ' EN is a serial day number, built at 25000 as 365 days per full year, plus a quarter
            ' day per year, plus the day of the year, less 1. For example, 01/01/24 gives 2023 *
            ' 365 + 505.75 - 1 + 1, truncated to 738900. Its remainder modulo 7 (here 1) is the
            ' weekday: 0 is DOMINGO, 1 is LUNES, and so on.
            WDI2 = Int(EN / 7) : I10 = WDI2 * 7 : DBH = Int(EN - I10)
            ' With JM = 2, each Sunday walked adds 1 to EQ, which pushes the span end out at
            ' 19051.
            If JM = 2 Then
                If DBH = 0 Then Y10 = "DOMINGO" : B26 = 8 : EQ += 1
            End If
            If JM = 1 Then
                If DBH = 0 Then Y10 = "DOMINGO" : B26 = 8
            End If
            If DBH = 1 Then Y10 = "LUNES" : B26 = 18
            If DBH = 2 Then Y10 = "MARTES" : B26 = 28
            If DBH = 3 Then Y10 = "MIERCOLES" : B26 = 38
            If DBH = 4 Then Y10 = "JUEVES" : B26 = 48
            If DBH = 5 Then Y10 = "VIERNES" : B26 = 58
            If DBH = 6 Then Y10 = "SABADO" : B26 = 68
            EN += 1
        Next
        S8 = 0
        ' EO1 = 1 returns from the first pass over the span, and EO1 = 2 from the one-day check of
        ' the moved end. For example, a 7-day span from Monday ends on Sunday; EQ = 1 moves the
        ' end to Monday, and that day adds nothing more.
        If EO1 = 1 Then GoTo 19051
        If EO1 = 2 Then GoTo 19052
        ' More pages are requested only while a record after RC1, the last one printed, passes the
        ' same filter.
55:     e.HasMorePages = QuedaRecibo(RC1, F52, Opcio, RU400)
6000:
6010:   FileClose(1) : FileClose(2) : FileClose(3) : FileClose(4) : FileClose(5) : FileClose(6) : ProgressBar1.Visible = False
        ' The fonts built for this page are released after channels 1 to 6 are closed.
        G0.Dispose() : G1.Dispose() : FF2.Dispose()
    End Sub

End Class
