' Prints payroll receipts as a PrintPage handler. Each call reads layout and label settings from
' text files, then walks the movement file from the record after RC1 and skips records that fail
' the SUC/CUALQUIERO7 or SINO filter. For each kept record it draws a header from the matching
' master and department records, two side-by-side columns of earnings and deductions, totals, net
' pay and optional savings lines, and writes the same receipt as plain text to file 7. RC1 is kept
' outside the method, so each page resumes after the last record printed. Blocks are joined by
' GoTo, and the search block a42 returns to its caller by the VARIABLE14 code.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call prints one page. Every row is drawn at x3 and at YY60, which grows by ESPACIO
    ''' before each row, and e.HasMorePages is set only at a17.
    ''' </summary>
    Private Sub imprimir9(sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim VARHOJA As String
        Dim MYMINRENGLON1 As Double 'bera
        Dim MYMAXRENGLON1 As Double
        Dim LINEAESPACIO1 As Double
        Dim MYMINRENGLON3 As Double 'lado
        Dim MYMAXRENGLON3 As Double
        Dim LINEAESPACIO3 As Double
        Dim FUENTES As String
        Dim TAMANOLETRA As Single
        Dim SINO As String
        Dim TAMANOLETRA2 As Single
        Dim IESPACIOS As Double
        Dim CONSTANTE0, CONSTANTE1, CONSTANTE2, CONSTANTE3, CONSTANTE4, CONSTANTE5, CONSTANTE6 As Double
        Dim FIGURA, ACTA, ACTA2 As Double
        Dim SINO1 As String
        Dim IDONA As String
        Dim CUAL1 As String
        Dim TAMANOREC As Single
        Dim INC1A, INC1B, INC1C, INC1D As Single
        Dim SUC, CUALQUIERO7 As String
        Dim IDC, IDC1, CANTIDAD3, FALTO1, FALTO2, FALTO3 As String
        Dim CUAL2 As Double
        Dim IDC2 As Object
        Dim X51, X52, X53, X54, X55, X56 As String
        Dim X61, X62, X63, X64, X65, X66, X67 As String
        Dim CIA15, EMES, X11, C17, C18, C19, IDH, S51, PICS8 As String
        Dim V, M5, V5, M7, V1, Z6, W, YY3 As Double

        Dim CUAL3, CUAL4, MYDEP, CIA18, REGPAT, CMFECHA, CMFECHA1 As String
        Dim MYPRINT4, MYPRINT5, MYPRINT6, MYPRINT7 As String
        Dim X10, X12, X13, X15, X16, X20, X21, X23, X50 As String
        Dim T8, P8, U8, U9, CVE1, R2, K2, A1, A4, U17 As String
        Dim D1, D2, D3, D4, D5, D6, D7, D8, D9, D10, D11, D12, D13, D14 As String
        Dim D15, D16, D17, D18, D19, D20, D21, D22, D23, D24, D25, D26, D27 As String
        Dim S1, S2, S6, S7, Z1, Z7, Z22, Z23, Z24, Z25, Z26, Z27, FF2 As String
        Dim M1, M4, M11, M12, M15, M20, V3, W11, YY2 As String
        Dim MIRO1, MIRO2, MIRO3, MIRO4, MIRO5, MIRO6, MIRO9 As String
        Dim GG15, GG16, GG17, CMAN, CMAN1, MYCUAL1, MYC2, CHAIN170 As String
        Dim MYSI, MYSI1, TEMP1, MYSTRL, CHAIN15 As String
        Dim XF1, XF2, XF3, FINI1, XFC, XFC2, XFC3 As String
        Dim CON111, NUMERO1, C13, C14, NUEVO8, R1, TOTALX, PPP, NUMEROA As Double
        Dim A2, A3, A5, AA, CONTA17, Y30, CMVAR2, XX, VV1 As Double
        Dim TEMPDIA4, TIEMPODIA400, TEMPDIA, SUMA1, SUMA2, TOTAL11, TOTAL12 As Double
        Dim VARIABLE14, FILX10, FILX11, FILX21, U1, U3 As Double


        ' SINO is an employee key filter. When it is not empty, only movement records whose first
        ' four characters equal it are printed, and the per-page receipt count in a15 no longer
        ' ends the page.
        SINO = REG1

        ' Each settings file is read with the sequential Input function on file number 1 and
        ' closed at once, so number 1 is free again for the next file. The Input calls must follow
        ' the order of the values in each file.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, FUENTES)
        FileClose(1)

        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, MYMINRENGLON1)
        Input(1, MYMAXRENGLON1)
        Input(1, LINEAESPACIO1)
        Input(1, MYMINRENGLON3)
        Input(1, MYMAXRENGLON3)
        Input(1, TAMANOLETRA)
        Input(1, TAMANOLETRA2)
        Input(1, LINEAESPACIO3)
        FileClose(1)

        ' MCIA.TXT is read from the current directory, not from La400.Text. Its value SINO1 is the
        ' suffix that picks the company's PERCEB, DEDUCB, CIA, FEDIA, RECIBO, MSTNOM, NOM, MOVNOM
        ' and MSTDEP files.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, SINO1)
        FileClose(1)


        ' IDONA decides in a50 where the amount at movement columns 84-94 goes. "S" lists it as an
        ' earning under label X55; any other value moves it to FF2 for the VALE ELECTRON. footer
        ' text.
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, IDONA)
        FileClose(1)

        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, CUAL1)
        FileClose(1)
        ' The value just read is replaced by "1", so every later CUAL1 test takes its "1" branch:
        ' the TAMANOLETRA2 font size, the two-receipts-per-page rule and the footer block after
        ' the Val(CUAL1) test at a27.
        CUAL1 = "1"


        ' When SINO is empty, a TAMANOREC of 1 switches off the per-page receipt count in a15, so
        ' receipts keep printing on the same page until the movement file ends.
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        Input(1, TAMANOREC)
        FileClose(1)


        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, CONSTANTE6)
        Input(1, CONSTANTE5)
        Input(1, CONSTANTE4)
        Input(1, CONSTANTE3)
        Input(1, CONSTANTE2)
        Input(1, CONSTANTE1)
        Input(1, CONSTANTE0)
        Input(1, FIGURA)
        Input(1, ACTA)
        Input(1, ACTA2)
        VARHOJA = ""
        Input(1, IESPACIOS)
        FileClose(1)


        ' INC1D is the number of blank lines written to the text copy between receipts in a41.
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        Input(1, INC1A)
        Input(1, INC1B)
        Input(1, INC1C)
        Input(1, INC1D)
        FileClose()

        Dim ESPACIO As Single, ESPACIO2 As Single
        Dim X As Single

        X = e.MarginBounds.Left

        ' A nonzero IESPACIOS jumps to a70, where both MYFONT and MYFONT1 are bold. Zero gives a
        ' regular MYFONT and an underlined MYFONT1. The size is TAMANOLETRA2 because CUAL1 is "1".
        If IESPACIOS = 0 Then
        Else
            GoTo a70
        End If

        Dim MYFONT As Font
        If CUAL1 = 0 Then
            MYFONT = New Font(FUENTES, TAMANOLETRA, FontStyle.Regular)
        Else
            MYFONT = New Font(FUENTES, TAMANOLETRA2, FontStyle.Regular)
        End If
        Dim MYFONT1 As Font
        If CUAL1 = 0 Then
            MYFONT1 = New Font(FUENTES, TAMANOLETRA, FontStyle.Underline)
        Else
            MYFONT1 = New Font(FUENTES, TAMANOLETRA2, FontStyle.Underline)
        End If
        GoTo a71

a70:
        If CUAL1 = 0 Then
            MYFONT = New Font(FUENTES, TAMANOLETRA, FontStyle.Bold)
        Else
            MYFONT = New Font(FUENTES, TAMANOLETRA2, FontStyle.Bold)
        End If
        If CUAL1 = 0 Then
            MYFONT1 = New Font(FUENTES, TAMANOLETRA, FontStyle.Bold)
        Else
            MYFONT1 = New Font(FUENTES, TAMANOLETRA2, FontStyle.Bold)
        End If
a71:
        ' MYFONTCIA is one point smaller than TAMANOLETRA and follows the same IESPACIOS bold
        ' rule. Like the other fonts, it is disposed at a90.
        Dim MYFONTCIA As Font
        If IESPACIOS = 0 Then
            MYFONTCIA = New Font(FUENTES, TAMANOLETRA - 1, FontStyle.Regular)
        Else
            MYFONTCIA = New Font(FUENTES, TAMANOLETRA - 1, FontStyle.Bold)
        End If
        Dim YY60 As Single
        ' YY60 starts one line height down the page. Each drawn row adds ESPACIO first, so the
        ' first row lands two line heights down.
        YY60 = MYFONT.GetHeight(e.Graphics)
        ESPACIO = MYFONT.GetHeight(e.Graphics)
        ESPACIO2 = MYFONT.GetHeight(e.Graphics)

        Dim x3 As Single
        ' Every DrawString call uses x3, which places text 75 units left of the left margin.
        x3 = e.MarginBounds.Left - 75

        Dim CHAIN31 As String
        ' These buffers are filled with spaces to exactly their record lengths, because FileGet
        ' with StringIsFixedLength True reads as many characters as the string holds. The lengths
        ' are 325 for CIA, 600 for MSTNOM, NOM and MOVNOM, 150 for MSTDEP, 140 for the label files
        ' and 65 for LEYENDA1.
        CHAIN31 = New String(" ", 325)

        Dim MYSTRM As String
        MYSTRM = New String(" ", 600)
        Dim MYSTR1 As String
        MYSTR1 = New String(" ", 600)
        Dim MYSTRC As String
        MYSTRC = New String(" ", 600)
        Dim MYSTRT As String
        MYSTRT = New String(" ", 150)
        Dim CHAIN0 As String
        CHAIN0 = New String(" ", 140)


        Dim CHAIN1 As String
        CHAIN1 = New String(" ", 140)
        Dim MYSTR01 As String
        MYSTR01 = New String(" ", 65)
        Dim MYSTR02 As String
        MYSTR02 = New String(" ", 65)
        Dim MYSTR03 As String
        MYSTR03 = New String(" ", 65)
        Dim MYSTR04 As String
        MYSTR04 = New String(" ", 65)
        Dim MYSTR05 As String
        MYSTR05 = New String(" ", 65)
        Dim MYSTR06 As String
        MYSTR06 = New String(" ", 65)

        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, SUC)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, CUALQUIERO7)
        FileClose(1)

        ' Pads or trims the value to exactly two characters so it can be compared with the
        ' two-character field at movement columns 489-490. For example, "7" becomes "7 ".
        CUALQUIERO7 = Strings.Left(CUALQUIERO7 + "  ", 2)


        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)
        FileGet(1, MYSTR01, 1, True)
        IDC = MYSTR01
        FileGet(1, MYSTR02, 2, True)
        IDC1 = MYSTR02
        FileGet(1, MYSTR03, 3, True)
        CANTIDAD3 = MYSTR03
        FileGet(1, MYSTR04, 4, True)
        FALTO1 = MYSTR04
        FileGet(1, MYSTR05, 5, True)
        FALTO2 = MYSTR05
        FileGet(1, MYSTR06, 6, True)
        FALTO3 = MYSTR06
        ' FileClose with no argument closes every open file. File number 1 is the only open file
        ' here, which holds only while this call stays ahead of the FileOpen calls for numbers 2,
        ' 3, 6 and 7.
        FileClose()


        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        ' CUAL2 and IDC2 label the M15 and V3 amounts: 0 or 3 gives "Pension Alimenticia" and
        ' anything else gives "Fondo de Ahorro". A value of 1 or 2, together with a positive
        ' amount, makes the footer add accumulated savings.
        Input(1, CUAL2)
        FileClose(1)

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, IDC2)
        FileClose(1)

        FileOpen(1, La400.Text + "PERCEB" + SINO1 + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, CHAIN0, 1, True)
        FileClose()

        ' Record 1 of PERCEB holds six earnings labels of 19 characters each, one every 20 columns
        ' (1, 21, … 101). Nineteen characters matches the width of the fixed labels below, so each
        ' list entry can later be split at column 20 into a label and an amount.
        X51 = Mid(CHAIN0, 1, 19)
        X52 = Mid(CHAIN0, 21, 19)
        X53 = Mid(CHAIN0, 41, 19)
        X54 = Mid(CHAIN0, 61, 19)
        X55 = Mid(CHAIN0, 81, 19)
        X56 = Mid(CHAIN0, 101, 19)
        FileClose(1)


        FileOpen(1, La400.Text + "DEDUCB" + SINO1 + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, CHAIN1, 1, True)
        FileClose()

        ' DEDUCB gives seven deduction labels laid out the same way, the seventh starting at
        ' column 121.
        X61 = Mid(CHAIN1, 1, 19)
        X62 = Mid(CHAIN1, 21, 19)
        X63 = Mid(CHAIN1, 41, 19)
        X64 = Mid(CHAIN1, 61, 19)
        X65 = Mid(CHAIN1, 81, 19)
        X66 = Mid(CHAIN1, 101, 19)
        X67 = Mid(CHAIN1, 121, 19)
        FileClose(1)


        ' With no employee key, SUC is zero-padded to two characters ("5" becomes "05") to match
        ' movement columns 191-192, and "00" then lets every record through. With a key, SUC is
        ' cleared so the a20 filter uses only the key.
        If SINO = "" Then
            SUC = Strings.Right("00" + SUC, 2)
        Else
            SUC = ""
        End If


        ' YY and YY1 are used from index 1; only slots 1-24 are ever printed or cleared.
        Dim YY(50) As String
        Dim YY1(100) As String
        ' From CIA record 1: columns 1-45 give X11, 58-70 give C17, 86-100 give C18 (whose first
        ' 11 characters become REGPAT) and 114-128 give C19. CEN1 is taken from columns 307-324 of
        ' the full 325-character buffer, because CIA15 keeps only the first 255.
        FileOpen(1, La400.Text + "CIA" + SINO1 + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CHAIN31, 1, True)
        CIA15 = Strings.Left(CHAIN31, 255)
        FileClose(1)

        ' The last two characters of EMES choose which NOM file is opened as number 6 for the
        ' savings totals.
        FileOpen(1, La400.Text + "FEDIA" + SINO1 + ".TXT", OpenMode.Input)
        Input(1, EMES)
        FileClose(1)


        Dim CIA14 As Double
        CIA14 = 0
        X11 = Mid(CIA15, 1, 45)
        C17 = Mid(CIA15, 58, 13)
        C18 = Mid(CIA15, 86, 15)
        C19 = Mid(CIA15, 114, 15)
        FileClose(1)


        Dim CVEINFO As String
        CVEINFO = Mid(CIA15, 86, 14)
        Dim CEN1 As String
        CEN1 = Mid(CHAIN31, 307, 18)

        ' Text copy of the receipts. The first page opens it in Output mode, which replaces the
        ' file's contents; later pages add to it.
        If RC1 = 0 Then FileOpen(7, La400.Text + "RECIBO" + SINO1 + ".TXT", OpenMode.Output) Else FileOpen(7, La400.Text + "RECIBO" + SINO1 + ".TXT", OpenMode.Append)

        ' Four random files stay open during the loop. Number 1 holds movements (MOVNOM, read by
        ' RC1), 2 the master records (MSTNOM, scanned by V), 6 the NOM file searched in a42, and 3
        ' the departments (MSTDEP, scanned by Y30).
        IDH = "MSTNOM" + SINO1 + ".TXT"

        FileOpen(2, La400.Text + IDH, OpenMode.Random, , , 600)
        ' V is not reset between receipts, so the master scan in a13 continues from the previous
        ' match. Every master is found only when both files are in ascending key order. V5 and M5
        ' point at the next free slot of YY and YY1.
        V = 1
        M5 = 1
        V5 = 1
        S51 = Space(3)

        FileOpen(6, La400.Text + "NOM" + Strings.Right(EMES, 2) + SINO1 + ".TXT", OpenMode.Random, , , 600)
        M7 = 1
        V1 = 1
        FileOpen(1, La400.Text + "MOVNOM" + SINO1 + ".TXT", OpenMode.Random, , , 600)
        ' Adding 1 turns the previous page's last record into the first record to examine here; on
        ' the first page RC1 goes from 0 to record 1.
        RC1 += 1
        Z6 = 0
        W = 1
        YY3 = 1
        ProgressBar1.Minimum = 0
        ' The record count is the file length divided by the 600-character record size. a80
        ' reports RC1 as the bar's value.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True

        PICS8 = "####,###.##"

        FileOpen(3, La400.Text + "MSTDEP" + SINO1 + ".TXT", OpenMode.Random, , , 150)
        ' Processing starts at a20; every label above a20 is reached only by GoTo from later
        ' blocks.
        GoTo a20

a10:
        ' a10 is reached once the master record for the movement key is found. The department code
        ' at movement columns 191-192 drives the MSTDEP scan in a81, which starts at record 1.
        CUAL3 = Mid(MYSTR1, 191, 2)
        Y30 = 1
        GoTo a81

a11:
        ' If a81 found no matching department, MYDEP still holds the name from an earlier receipt
        ' in this call, or nothing on the first.
        CIA18 = MYDEP
        REGPAT = Strings.Left(C18, 11)
        ' The six-character period bounds are split two by two with slashes, so "AABBCC" prints as
        ' "AA/BB/CC".
        CMFECHA = Strings.Left(CMFECHA, 2) + "/" + Mid(CMFECHA, 3, 2) + "/" + Strings.Right(CMFECHA, 2)
        CMFECHA1 = Strings.Left(CMFECHA1, 2) + "/" + Mid(CMFECHA1, 3, 2) + "/" + Strings.Right(CMFECHA1, 2)

        ' Puts seven blank rows on the page and in the text copy before each receipt header.
        For XX = 1 To 7
            YY60 = YY60 + ESPACIO
            e.Graphics.DrawString(VARHOJA + " ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)
            PrintLine(7, " ")
        Next XX

        ' Every path through these tests ends at a32, so the header prints whatever CUAL1 and
        ' CMVAR2 hold.
        If CUAL1 = 0 And CMVAR2 = 0 Then
        Else
            GoTo a21
        End If
        GoTo a30
a21:
        If CUAL1 = 0 And CMVAR2 = 1 Then
        Else
            GoTo a22
        End If
a22:
        If CUAL1 = 0 And CMVAR2 = 2 Then
        Else
            GoTo a30
        End If
a30:
        If CUAL1 = 1 And CMVAR2 = 0 Then
        Else
            GoTo a31
        End If
a31:
        If CUAL1 = 1 And CMVAR2 = 1 Then
        Else
            GoTo a32
        End If
a32:
        YY60 = YY60 + ESPACIO
        e.Graphics.DrawString(VARHOJA + Space(30) + CIA18, MYFONT, System.Drawing.Brushes.Black, x3, YY60)

        YY60 = YY60 + ESPACIO
        e.Graphics.DrawString(VARHOJA + Space(30) + "COMPROBANTE DE PERCEPCIONES DEL " + CMFECHA + " AL " + CMFECHA1, MYFONT, System.Drawing.Brushes.Black, x3, YY60)

        ' The text copy gets a longer header than the page: company name, C17, CEN1 and REGPAT,
        ' then the title, the column headings and a rule of 92 dashes.
        MYPRINT5 = X11 + C17 + " " + CEN1 + " " + REGPAT
        MYPRINT6 = CIA18 + "COMPROBANTE DE PERCEPCIONES DEL " + CMFECHA + " AL " + CMFECHA1

        MYPRINT7 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        MYPRINT4 = New String("-", 92)
        PrintLine(7, MYPRINT5)
        PrintLine(7, MYPRINT6)
        PrintLine(7, MYPRINT7)
        PrintLine(7, MYPRINT4)

        GoTo a16

a20:
        ' Past the last movement record, CON111 = 1 makes a7 continue to a51 and a90. The page
        ' then ends with HasMorePages at its default of False.
        If RC1 > LOF(1) / 600 Then CON111 = 1 : GoTo a7
        FileGet(1, MYSTR1, RC1, True)
        NUMERO1 = 1
        ' Record filter. With SUC empty or "00", a record passes when SINO is empty or equals the
        ' record's first four characters. Otherwise, columns 191-192 must equal SUC and columns
        ' 489-490 must equal CUALQUIERO7. A record that fails goes to a80, which only advances
        ' RC1.
        If SUC = "" Or SUC = "00" Then
            If SINO = "" Then
            Else
                If Strings.Left(MYSTR1, 4) = SINO Then
                Else
                    GoTo a80
                End If
            End If
        Else
            If Mid(MYSTR1, 191, 2) = SUC And Mid(MYSTR1, 489, 2) = CUALQUIERO7 Then
            Else
                GoTo a80
            End If
        End If
a12:
        ' C14 is set in a15 once a receipt is on this page. Each later matching record detours
        ' through a7, which advances YY3, and comes back to a50 through CON111 = 2 with C13 = 1,
        ' so the master lookup still runs.
        If C14 = 0 Then
        Else
            C13 = 1
            CON111 = 2
            GoTo a7
        End If
a50:
        ' a50 cuts the 600-character movement record into fixed fields. Amounts are 11 columns
        ' wide, and the 8-column ones get S51's three spaces in front so they line up with the
        ' 11-column ones in the lists.
        NUEVO8 = 1
        X23 = Mid(MYSTR1, 197, 8)
        X21 = Mid(MYSTR1, 205, 8)
        X10 = Mid(MYSTR1, 1, 4)
        X13 = Mid(MYSTR1, 18, 8)
        X12 = Mid(MYSTR1, 26, 8)
        X20 = Mid(MYSTR1, 481, 8)
        D7 = Mid(MYSTR1, 36, 11)
        X15 = Mid(MYSTR1, 48, 11)
        X16 = Mid(MYSTR1, 60, 11)
        CUAL4 = Mid(MYSTR1, 489, 2)
        X50 = S51 + Mid(MYSTR1, 491, 8)
        T8 = Mid(MYSTR1, 12, 6)
        P8 = Mid(MYSTR1, 500, 1)
        U8 = Mid(MYSTR1, 425, 6)
        D6 = Mid(MYSTR1, 72, 11)
        D16 = Mid(MYSTR1, 156, 11)
        D8 = Mid(MYSTR1, 108, 11)
        D10 = Mid(MYSTR1, 84, 11)
        D11 = Mid(MYSTR1, 96, 11)
        D22 = S51 + Mid(MYSTR1, 501, 8)
        D21 = S51 + Mid(MYSTR1, 509, 8)
        D20 = S51 + Mid(MYSTR1, 517, 8)
        D19 = S51 + Mid(MYSTR1, 525, 8)
        D18 = S51 + Mid(MYSTR1, 533, 8)
        D17 = S51 + Mid(MYSTR1, 541, 8)
        D2 = Mid(MYSTR1, 222, 11)
        D3 = Mid(MYSTR1, 234, 11)
        D4 = Mid(MYSTR1, 246, 11)
        D15 = Mid(MYSTR1, 438, 11)
        D5 = Mid(MYSTR1, 258, 11)
        D23 = Mid(MYSTR1, 270, 11)
        D13 = S51 + Mid(MYSTR1, 281, 8)
        D14 = S51 + "     .00"
        D1 = Mid(MYSTR1, 180, 11)
        D12 = S51 + Mid(MYSTR1, 289, 8)
        D25 = S51 + Mid(MYSTR1, 345, 8)
        D24 = S51 + Mid(MYSTR1, 353, 8)
        D9 = S51 + Mid(MYSTR1, 361, 8)
        S7 = S51 + Mid(MYSTR1, 449, 8)
        Z7 = Mid(MYSTR1, 84, 11)
        S6 = Mid(MYSTR1, 270, 11)
        ' Unless IDONA is "S", the amount at columns 84-94 leaves the earnings list (D10 becomes
        ' zero) and is kept in FF2 for the VALE ELECTRON. text. SUMA1 then leaves it out too,
        ' because SUMA1 adds D10.
        If IDONA = "S" Then
        Else
            D10 = "       0.00"
            Z7 = "       0.00"
            FF2 = Mid(MYSTR1, 84, 11)
        End If
        M15 = S51 + Mid(MYSTR1, 417, 8)
        V3 = S51 + Mid(MYSTR1, 337, 8)
        D26 = Mid(MYSTR1, 120, 11)
        D27 = Mid(MYSTR1, 144, 11)
        M4 = S51 + Mid(MYSTR1, 409, 8)
        MIRO1 = S51 + Mid(MYSTR1, 457, 8)
        MIRO2 = S51 + Mid(MYSTR1, 465, 8)
        K2 = Mid(MYSTR1, 131, 12)
        Z1 = Mid(MYSTR1, 168, 11)
        CUAL3 = Mid(MYSTR1, 191, 2)
        A1 = Mid(MYSTR1, 297, 8)
        Z22 = Mid(MYSTR1, 305, 8)
        R2 = Mid(MYSTR1, 213, 8)
        ' R1 spreads X15 over R2 only when both are positive, which avoids dividing by zero. For
        ' example, X15 = 1400 and R2 = 7 give R1 = 200, which is added to X13 and formatted to 8
        ' characters by NUMEROS2, whose result is read back from U17.
        If Val(X15) > 0 And Val(R2) > 0 Then
            R1 = Val(X15) / Val(R2)
        Else
            R1 = 0
        End If
        TOTALX = Val(X13) + R1 'ISR
        PPP = 8
        NUMEROS2(U17, TOTALX, PPP)
        X13 = U17
        ' CMFECHA and CMFECHA1 are the period bounds shown in the header. T8 comes from the same
        ' columns 12-17 and is the upper date bound used in a42.
        CMFECHA = Mid(MYSTR1, 6, 6)
        CMFECHA1 = Mid(MYSTR1, 12, 6)
        Z27 = CMFECHA
        Z26 = CMFECHA1
        Z24 = Mid(MYSTR1, 374, 11)
        Z25 = Mid(MYSTR1, 386, 11)
        Z23 = Mid(MYSTR1, 398, 11)

        ' The master lookup in a13 is skipped only when a receipt is already on the page and C13
        ' is not 1.
        If C14 = 0 Or C13 = 1 Then GoTo a13

a14:
        A3 = 0
        GoTo a18

a15:
        ' a15 runs after a receipt is complete. It marks the page as used (C14), counts receipts
        ' (CONTA17) and then either continues on this page (a80) or ends the page (a17).
        A4 = Mid(MYSTR1, 1, 4)
        C14 = 1
        Z6 = 1
        A5 = 0

        CONTA17 += 1

        ' With no key filter, TAMANOREC = 1 keeps printing on this page. Otherwise, CUAL1 of 1 or
        ' 3 ends the page after two receipts, any other value after three, or earlier at the last
        ' record. With a key filter, every receipt goes to a80, so the page ends only at the end
        ' of the file.
        If SINO = "" Then
            If TAMANOREC = 1 Then GoTo a80
            If (Val(CUAL1) = 1 Or Val(CUAL1) = 3) Then
                If CONTA17 = 2 OrElse RC1 > LOF(1) / 600 Then GoTo a17
                GoTo a80
            Else
                If CONTA17 = 3 OrElse RC1 > LOF(1) / 600 Then GoTo a17
            End If
        End If

a80:
        ' a80 moves on to the next movement record and loops back to a20.
        ProgressBar1.Value = RC1
        RC1 += 1
        GoTo a20

a13:

        ' a13 scans MSTNOM from V for the master with the same four-character key. Running past
        ' the end prints no header for this receipt: all of D1 is shown as double-time overtime
        ' (GG16), with no triple part, and a14 goes straight to the concept lists.
        If V > LOF(2) / 600 Then
            C13 = 0
            TOTALX = Val(D1)
            PPP = 11
            NUMEROS(U17, TOTALX, PPP)
            GG16 = U17
            GG17 = ""
            GoTo a14
        End If
        FileGet(2, MYSTRM, V, True)

        If Strings.Left(MYSTRM, 4) = Strings.Left(MYSTR1, 4) Then GoTo a10
        GoTo a19

a16:
        ' Builds the name text from master columns 6-27 and 127-141, turning every "$" into a
        ' space.
        CHAIN170 = Mid(MYSTRM, 6, 22) + Mid(MYSTRM, 127, 15)

        For VV1 = 1 To Len(CHAIN170)
            If (Mid(CHAIN170, VV1, 1) = "$") Then Mid(CHAIN170, VV1, 1) = " "
        Next VV1

        S1 = CHAIN170

        S2 = Mid(MYSTRM, 28, 10) + Mid(MYSTRM, 124, 3)
        M11 = Mid(MYSTRM, 38, 11)
        M12 = Mid(MYSTRM, 50, 11)
        M1 = Mid(MYSTRM, 93, 18)
        GG15 = Mid(MYSTRM, 161, 20)

        U9 = Mid(MYSTR1, 425, 6)
        CVE1 = U9
        ' TEMPDIA is the daily schedule in hours, built from hours at master columns 157-158 and
        ' minutes at 159-160, and capped at 8. For example, "07" and "30" give 7.5.
        TEMPDIA4 = Val(Mid(MYSTRM, 157, 2))
        TIEMPODIA400 = Val(Mid(MYSTRM, 159, 2))
        TEMPDIA = TEMPDIA4 + TIEMPODIA400 / 60
        If TEMPDIA > 8 Then TEMPDIA = 8
        ' When X20 is positive, double-time pay is X12 × (A1 / TEMPDIA) × 2, and the rest of D1
        ' becomes triple-time GG17. For example, X12 = 4, A1 = 800 and TEMPDIA = 8 give GG16 =
        ' 800, so D1 = 1000 leaves GG17 = 200. Otherwise all of D1 is GG16 and GG17 is 0.
        If Val(X20) > 0 And TEMPDIA > 0 Then 'ojo y luego
            TOTALX = Val(X12) * (Val(A1) / TEMPDIA) * 2
            PPP = 11
            NUMEROS(U17, TOTALX, PPP)
            GG16 = U17
        Else
            TOTALX = Val(D1)
            PPP = 11
            NUMEROS(U17, TOTALX, PPP)
            GG16 = U17
        End If
        TOTALX = Val(D1) - Val(GG16)
        PPP = 11
        NUMEROS(U17, TOTALX, PPP)
        GG17 = U17
        ' U9 gets its slashes only after CVE1 has kept the raw six characters, because a42 splits
        ' CVE1 by character position.
        U9 = Strings.Left(U9, 2) + "/" + Mid(U9, 3, 2) + "/" + Strings.Right(U9, 2)
        TOTALX = Val(X12)
        NUMEROA = 8
        NUMEROS(U17, TOTALX, NUMEROA)
        W11 = U17
        TOTALX = Val(X20)
        NUMEROA = 8
        NUMEROS(U17, TOTALX, NUMEROA)
        M20 = U17

        YY60 = YY60 + ESPACIO
        e.Graphics.DrawString(VARHOJA + Space(30) + Mid(MYSTRM, 1, 4) + " " + S1 + " " + GG15, MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        YY60 = YY60 + ESPACIO
        e.Graphics.DrawString(VARHOJA + Space(30) + U9 + " " + M1 + " " + Strings.Left(S2, 4) + Mid(S2, 5, 6) + Mid(S2, 11, 3) + " " + M11, MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        YY60 = YY60 + ESPACIO
        ' The third header row shows A1, Z22 and X13, then the last three characters of X23 and
        ' X21 joined by a colon, then the last five characters of W11 and of M20.
        e.Graphics.DrawString(VARHOJA + Space(30) + A1 + Z22 + X13 + Strings.Right(X23, 3) + ":" + Strings.Right(X21, 3) + " " + Strings.Right(W11, 5) + " " + Strings.Right(M20, 5), MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        YY60 = YY60 + ESPACIO
        e.Graphics.DrawString(VARHOJA + " ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        PrintLine(7, " ")

        MYPRINT5 = Mid(MYSTRM, 1, 4) + " " + S1 + " " + GG15 + A1 + Space(16) + Strings.Right(W11, 5)
        MYPRINT6 = U9 + " " + M1 + " " + Strings.Left(S2, 4) + Mid(S2, 5, 6) + Mid(S2, 11, 3) + " " + M11 + " " + Z22 + "    " + X13 + "    " + Strings.Right(X23, 3) + ":" + Strings.Right(X21, 3) + "  " + Strings.Right(M20, 5)
        PrintLine(7, MYPRINT5)
        PrintLine(7, MYPRINT6)
        ' Clears C13 before the concept lists; a14 sets A3 to 0 and goes on to a18.
        C13 = 0
        GoTo a14

a19:
        ' a19 advances the master scan by one record and repeats a13.
        V += 1
        GoTo a13

a7:

        ' a7 advances YY3 by 27 when CUAL1 is 1 or 3 and by 18 otherwise, wrapping to 1 once it
        ' passes 53. With a step of 18 it runs 1, 19, 37, 55→1. a41 reads YY3 to drop the gap
        ' after later receipts in two-per-page mode.
        If Val(CUAL1) = 1 Or Val(CUAL1) = 3 Then
            YY3 += 27
        Else
            YY3 += 18
        End If
        If Val(CUAL1) = 1 Or Val(CUAL1) = 3 Then
        Else
            If YY3 > 53 Then YY3 = 1 : GoTo a56
        End If
        If YY3 > 53 Then YY3 = 1
a56:

        ' CON111 tells a7 why it was entered: 1 means the movement file has ended (finish through
        ' a51), and 2 means another matching record is waiting (parse it in a50).
        If CON111 = 1 Then GoTo a51
        If CON111 = 2 Then GoTo a50

a81:
        ' a81 scans the 150-character MSTDEP records from Y30 for one whose columns 4-5 equal the
        ' department code. A hit takes the 40-character name at columns 12-51. Both a hit and
        ' running past the last record continue at a11.
        While 1

            If Y30 > LOF(3) / 150 Or Y30 < 1 Then GoTo a11
            FileGet(3, MYSTRT, Y30, True)

            If Mid(MYSTRT, 4, 2) = CUAL3 Then
                MYDEP = Mid(MYSTRT, 12, 40)
            Else
                GoTo a82
            End If
            GoTo a11

a82:
            Y30 += 1

        End While


' a18 fills two lists before printing. YY holds earnings and YY1 deductions, and each entry is a
' 19-character label followed by an amount. Only positive amounts are listed, and V5 and M5
' advance by one for each entry.
a18:

        YY60 = YY60 + ESPACIO
        e.Graphics.DrawString(VARHOJA + "            PERCEPCIONES                                                 DEDUCCIONES     ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")


        ' The salary shown is D26 minus the seventh-day part MIRO1, which gets its own line, so
        ' the two lines add back up to D26. The IMSS amount shown is D27 plus D9.
        TOTALX = Val(D26) - Val(MIRO1)
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MYCUAL1 = U17
        TOTALX = Val(D27) + Val(D9)
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MYC2 = U17

        If Val(MYCUAL1) > 0 Then
            YY(V5) = "Sueldo             " + MYCUAL1
            V5 += 1
        End If

        If Val(MIRO1) > 0 Then
            YY(V5) = "Septimo Dia        " + MIRO1
            V5 += 1
        End If

        If Val(GG16) > 0 Then
            YY(V5) = "Horas Extras Dobles" + GG16
            V5 += 1
        End If

        If Val(GG17) > 0 Then
            YY(V5) = "Horas Extras Triple" + GG17
            V5 += 1
        End If

        If Val(D2) > 0 Then
            YY(V5) = X51 + D2
            V5 += 1
        End If
        If Val(D3) > 0 Then
            YY(V5) = X52 + D3
            V5 += 1
        End If
        If Val(D7) > 0 Then
            YY(V5) = X53 + D7
            V5 += 1
        End If
        If Val(D4) > 0 Then
            YY(V5) = X54 + D4
            V5 += 1
        End If
        If Val(D15) > 0 Then
            YY(V5) = X56 + D15
            V5 += 1
        End If

        If Val(D22) > 0 Then
            YY(V5) = "ISR A FAVOR ANUAL  " + D22
            V5 += 1
        End If
        If Val(D21) > 0 Then
            YY(V5) = "ISR AJUSTADO SUBSID" + D21
            V5 += 1
        End If
        If Val(D20) > 0 Then
            YY(V5) = "SUBSIDI PAG. ERROR " + D20
            V5 += 1
        End If
        If Val(D5) > 0 Then
            YY(V5) = "PTU                " + D5
            V5 += 1
        End If
        If Val(X16) > 0 Then
            YY(V5) = "Aguinaldo          " + X16
            V5 += 1
        End If

        ' Vacations are shown as X15 minus MIRO2, with MIRO2 listed separately as the vacation
        ' seventh day.
        TOTALX = Val(X15) - Val(MIRO2)
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        YY2 = U17
        If Val(YY2) > 0 Then
            YY(V5) = "Vacaciones         " + YY2
            V5 += 1
        End If

        If Val(MIRO2) > 0 Then
            YY(V5) = "Septimo Dia Vac.   " + MIRO2
            V5 += 1
        End If
        If Val(D11) > 0 Then
            YY(V5) = "Prima Vacacional   " + D11
            V5 += 1
        End If
        If Val(D6) > 0 Then
            YY(V5) = "Prima Dominical    " + D6
            V5 += 1
        End If

        If Val(D10) > 0 Then
            YY(V5) = X55 + D10
            V5 += 1
        End If

        If Val(S6) > 0 Then
            YY(V5) = "Subsidio P/ Empleo " + S6
            V5 += 1
        End If

        If Val(Z24) > 0 Then
            YY(V5) = "Indem 90 Dias      " + Z24
            V5 += 1
        End If
        If Val(Z25) > 0 Then
            YY(V5) = "Indem 20 Dias      " + Z25
            V5 += 1
        End If
        If Val(Z23) > 0 Then
            YY(V5) = "Prima Antiguedad   " + Z23
            V5 += 1
        End If

        ' K2 (columns 131-142) is signed. A leading "-" makes its last 11 characters an
        ' employment-subsidy earning (CMAN1) and sets CMAN to zero. Otherwise, those characters
        ' are the ISR deduction (CMAN) and CMAN1 is zero. For example, "-     150.00" lists "
        ' 150.00" as a subsidy.
        If Strings.Left(K2, 1) = "-" Then
            CMAN1 = Strings.Right(K2, 11)
            CMAN = "      0.0"
        Else
            CMAN = Strings.Right(K2, 11)
            CMAN1 = "        .00"
            GoTo a19090
        End If
        YY(V5) = "Subsidio P/ Empleo " + CMAN1
        V5 += 1
a19090:
        If Strings.Left(K2, 1) = "-" Then
        Else
            If Val(Strings.Right(K2, 11)) > 0 Then
                YY1(M5) = "ISR                " + Strings.Right(K2, 11)
                M5 += 1
            End If
        End If

        If (Val(D27) + Val(D9)) > 0 Then
            YY1(M5) = "IMSS               " + MYC2
            M5 += 1
        End If

        If Val(S7) > 0 Then
            YY1(M5) = X66 + S7
            M5 += 1
        End If
        If Val(D19) > 0 Then
            YY1(M5) = "ISR A PAGAR ANUAL  " + D19
            M5 += 1
        End If
        If Val(D18) > 0 Then
            YY1(M5) = "AJUSTE AL SUBSIDIO " + D18
            M5 += 1
        End If
        If Val(D17) > 0 Then
            YY1(M5) = "AJUSTE EN SUB.PAGAD" + D17
            M5 += 1
        End If
        If Val(Z1) > 0 Then
            YY1(M5) = "INFONAVIT          " + Z1
            M5 += 1
        End If
        If Val(D8) > 0 Then
            YY1(M5) = "FONACOT 1          " + D8
            M5 += 1
        End If
        If Val(M4) > 0 Then
            YY1(M5) = X65 + M4
            M5 += 1
        End If

        If Val(D16) > 0 Then
            YY1(M5) = X61 + D16
            M5 += 1
        End If
        If Val(D13) > 0 Then
            YY1(M5) = X62 + D13
            M5 += 1
        End If
        If Val(D12) > 0 Then
            YY1(M5) = X63 + D12
            M5 += 1
        End If

        If CUAL2 = 0 Or CUAL2 = 3 Then
            MIRO5 = "Pension Alimenticia"
        Else
            MIRO5 = "Fondo de Ahorro    "
        End If

        If Val(M15) > 0 Then
            YY1(M5) = MIRO5 + M15
            M5 += 1
        End If

        If IDC2 = 0 Or IDC2 = 3 Then
            MIRO6 = "Pension Alimenticia"
        Else
            MIRO6 = "Fondo de Ahorro    "
        End If

        If Val(V3) > 0 Then
            YY1(M5) = MIRO6 + V3
            M5 += 1
        End If

        If Val(D24) > 0 Then
            YY1(M5) = X64 + D24
            M5 += 1
        End If

        If Val(D25) > 0 Then
            YY1(M5) = X67 + D25
            M5 += 1
        End If

        ' Printing runs over the longer list, pairing an earning on the left with a deduction 31
        ' columns to the right. The loop stops at the first unused slot (PPP = V5 or PPP = M5),
        ' and the shorter side prints blank.
        If V5 > M5 Then
        Else
            GoTo a26
        End If
        For PPP = 1 To 24
            If PPP = V5 Then Exit For
            MYPRINT5 = Space(2) + Mid(YY(PPP), 1, 19) + Mid(YY(PPP), 20, 11)
            If PPP >= M5 Then
                MYPRINT6 = " "
            Else
                MYPRINT6 = Space(31) + Mid(YY1(PPP), 1, 19) + Mid(YY1(PPP), 20, 11)
            End If

            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + MYPRINT5 + MYPRINT6, MYFONT, System.Drawing.Brushes.Black, x3, YY60)

            PrintLine(7, MYPRINT5 + MYPRINT6)

        Next PPP

a25:
        ' a25 pads the concept block to seven rows. PPP holds the row after the last printed one,
        ' so 4 printed rows add rows 5 to 7 as blanks, while 7 or more printed rows add none.
        A2 = CONSTANTE1
        For AA = PPP To 7

            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + " ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)

            MYPRINT5 = " "

            PrintLine(7, MYPRINT5)

        Next AA

        GoTo a27
a26:

        For PPP = 1 To 24

            If PPP = M5 Then GoTo a25
            If PPP >= V5 Then

                MYPRINT5 = Space(32)
            Else

                MYPRINT5 = Space(2) + Mid(YY(PPP), 1, 19) + Mid(YY(PPP), 20, 11)

            End If

            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + MYPRINT5 + Space(31) + Mid(YY1(PPP), 1, 19) + Mid(YY1(PPP), 20, 11), MYFONT, System.Drawing.Brushes.Black, x3, YY60)

            MYPRINT6 = Space(1) + Mid(YY1(PPP), 1, 19) + Mid(YY1(PPP), 20, 11)

            PrintLine(7, MYPRINT5 + MYPRINT6)

        Next PPP

a27:
        ' When CUAL1 is 1 or 3, seven more blank rows follow the concept block.
        If Val(CUAL1) = 1 Or Val(CUAL1) = 3 Then
            For PPP = 1 To 7
                YY60 = YY60 + ESPACIO

                e.Graphics.DrawString(VARHOJA + " ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)
                PrintLine(7, " ")
            Next PPP
        End If

        MYPRINT5 = Space(50) + "-----------" + Space(3) + "                 -----------"
        PrintLine(7, MYPRINT5)

        ' SUMA1 adds the earnings amounts as read from the record. D1 already covers both overtime
        ' lines (GG16 + GG17), and X15 covers vacations plus their seventh day, so the split lines
        ' are counted once.
        SUMA1 = Val(D1) + Val(D2) + Val(D3) + Val(D7) + Val(D4) + Val(D15) + Val(D5) + Val(X16) + Val(X15) + Val(D11) + Val(D6) + Val(D22) + Val(D21) + Val(D20) + Val(D10) + Val(S6) + Val(Z24) + Val(Z25) + Val(Z23)
        ' Net pay is D26 + SUMA1 + CMAN1 minus every deduction, including CMAN and D27 + D9. For
        ' example, D26 = 1000, SUMA1 = 200, CMAN1 = 0 and deductions of 150 give MIRO3 = 1200,
        ' MIRO4 = 150 and MIRO9 = 1050.
        SUMA2 = Val(D26) + SUMA1 + Val(CMAN1) - (Val(D27) + Val(D16) + Val(D25) + Val(D24) + Val(D9) + Val(S7) + Val(D19) + Val(D18) + Val(D17) + Val(M15) + Val(V3) + Val(D13) + Val(D12) + Val(Z1) + Val(D8) + Val(M4) + Val(CMAN))
        TOTALX = Val(D26) + SUMA1 + Val(CMAN1)
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MIRO3 = U17
        TOTALX = Val(D27) + Val(CMAN) + Val(D16) + Val(D25) + Val(D24) + Val(D9) + Val(S7) + Val(D19) + Val(D18) + Val(D17) + Val(M15) + Val(V3) + Val(D13) + Val(D12) + Val(Z1) + Val(D8) + Val(M4)
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MIRO4 = U17
        TOTALX = SUMA2
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MIRO9 = U17

        YY60 = YY60 + ESPACIO

        e.Graphics.DrawString(VARHOJA + "                     " + MIRO3 + Space(33) + "             " + MIRO4, MYFONT, System.Drawing.Brushes.Black, x3, YY60)

        MYPRINT5 = Space(30) + "                    " + MIRO3 + Space(3) + "                 " + MIRO4

        PrintLine(7, MYPRINT5)

        MYPRINT5 = "                          " + Space(37) + "                  -----------"

        PrintLine(7, MYPRINT5)

        ' When CUAL1 is 1 or 3, the net line (led by FF2 as VALE ELECTRON. when that is positive)
        ' and two blank rows print here. Other values go to a33, which adds the savings and
        ' signature lines.
        If Val(CUAL1) = 1 Or Val(CUAL1) = 3 Then
        Else
            GoTo a33
        End If

        If Val(FF2) > 0 Then

            YY60 = YY60 + ESPACIO


            e.Graphics.DrawString(VARHOJA + "VALE ELECTRON." + FF2 + Space(35) + "NETO A PAGAR     $" + MIRO9, MYFONT, System.Drawing.Brushes.Black, x3, YY60)

        Else
            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + Space(60) + "NETO A PAGAR     $" + MIRO9, MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        End If

        MYPRINT5 = "Subsidio P/ Empleo calculado         = "
        MYPRINT6 = X50
        MYPRINT7 = Space(13) + "NETO A PAGAR     $" + MIRO9
        PrintLine(7, MYPRINT5 + MYPRINT6 + MYPRINT7)

        YY60 = YY60 + ESPACIO

        e.Graphics.DrawString(VARHOJA + " ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)



        YY60 = YY60 + ESPACIO

        e.Graphics.DrawString(VARHOJA + " ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)

        GoTo a28

' a29 and a39 are the a91 targets for VARIABLE14 values 1 and 4. Each prints the accumulated
' savings as the gathered total plus the current amount, doubled. For example, TOTAL11 = 300 and
' M15 = 50 give 700.
a29:

        TOTALX = TOTAL11 * 2 + Val(M15) * 2
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MYSI = U17

        YY60 = YY60 + ESPACIO

        e.Graphics.DrawString(VARHOJA + "                          Ahorro Patron " + M15 + " Ahorro Acumulado " + MYSI, MYFONT, System.Drawing.Brushes.Black, x3, YY60)

        MYPRINT5 = "                          Ahorro Patron " + M15 + " Ahorro Acumulado " + MYSI + "==========="

        PrintLine(7, MYPRINT5)

        ' After the M15 line, the V3 total is gathered through a42 with VARIABLE14 = 4, which
        ' returns to a39.
        If (IDC2 = 1 Or IDC2 = 2) And Val(V3) > 0 Then
        Else
            GoTo a28
        End If

        TOTAL12 = 0
        TEMP1 = Strings.Left(MYSTR1, 4)
        VARIABLE14 = 4
        GoTo a42

a39:
        TOTALX = TOTAL12 * 2 + Val(V3) * 2
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MYSI1 = U17

        YY60 = YY60 + ESPACIO

        e.Graphics.DrawString(VARHOJA + "                          Ahorro Patron " + V3 + " Ahorro Acumulado " + MYSI1, MYFONT, System.Drawing.Brushes.Black, x3, YY60)

        MYPRINT5 = "                          Ahorro Patron " + V3 + " Ahorro Acumulado " + MYSI1 + "==========="

        PrintLine(7, MYPRINT5)
a28:

        ' CMVAR2 counts the receipts printed in this call, for the spacing rule in a41.
        CMVAR2 += 1

        GoTo a41

a33:

        YY60 = YY60 + ESPACIO

        e.Graphics.DrawString(VARHOJA + "                              Sub p/ Empleo calculado =" + Strings.Right(X50, 8) + "   NETO A PAGAR $" + MIRO9, MYFONT, System.Drawing.Brushes.Black, x3, YY60)


        MYPRINT5 = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(X50, 8) + "   NETO A PAGAR $" + MIRO9
        PrintLine(7, MYPRINT5)

        ' The M15 savings total is built only when CUAL2 is 1 or 2 and M15 is positive. TOTAL11 is
        ' reset, TEMP1 takes the employee key, and a42 sums the NOM records, then returns to a34
        ' through VARIABLE14 = 2.
        If (CUAL2 = 1 Or CUAL2 = 2) And Val(M15) > 0 Then
        Else
            GoTo a35
        End If

        TOTAL11 = 0
        TEMP1 = Strings.Left(MYSTR1, 4)
        VARIABLE14 = 2
        GoTo a42

a34:
        ' Applies the same doubling rule as a29 to the total a42 has just gathered.
        TOTALX = TOTAL11 * 2 + Val(M15) * 2
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MYSI = U17

a35:
        ' Does the same for V3, driven by IDC2, returning to a36 through VARIABLE14 = 3.
        If (IDC2 = 1 Or IDC2 = 2) And Val(V3) > 0 Then
        Else
            GoTo a37
        End If

        TOTAL12 = 0
        TEMP1 = Strings.Left(MYSTR1, 4)
        VARIABLE14 = 3
        GoTo a42

a36:
        TOTALX = TOTAL12 * 2 + Val(V3) * 2
        NUMEROA = 11
        NUMEROS(U17, TOTALX, NUMEROA)
        MYSI1 = U17

a37:
        ' When the M15 savings apply, they fill the footer line. Otherwise V3 savings go to a40,
        ' and with neither, the line shows only FF2 and the text copy gets a signature line. When
        ' both apply, only the M15 line prints here.
        If (CUAL2 = 1 Or CUAL2 = 2) And Val(M15) > 0 Then
        Else
            If (IDC2 = 1 Or IDC2 = 2) And Val(V3) > 0 Then GoTo a40

            If Val(FF2) > 0 Then

                YY60 = YY60 + ESPACIO

                e.Graphics.DrawString(VARHOJA + "VALE ELECTRON." + FF2 + Space(37) + "                  ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)
            Else

                YY60 = YY60 + ESPACIO

                e.Graphics.DrawString(VARHOJA + "                         " + Space(37) + "                  ", MYFONT, System.Drawing.Brushes.Black, x3, YY60)
            End If
            MYPRINT5 = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
            PrintLine(7, MYPRINT5)

            CMVAR2 += 1
            GoTo a41
        End If

        If Val(FF2) > 0 Then

            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + "VALE ELECTRON." + FF2 + " Ahorro Patron " + M15 + " Ahorro Acumulado " + MYSI, MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        Else

            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + "                          Ahorro Patron " + M15 + " Ahorro Acumulado " + MYSI, MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        End If


        MYPRINT5 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + M15 + " Ahorro Acumulado " + MYSI + "==========="
        PrintLine(7, MYPRINT5)
        CMVAR2 += 1

        GoTo a41

a40:
        If Val(FF2) > 0 Then

            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + "VALE ELECTRON." + FF2 + " Ahorro Patron " + V3 + " Ahorro Acumulado " + MYSI1, MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        Else

            YY60 = YY60 + ESPACIO

            e.Graphics.DrawString(VARHOJA + "  RECIBI DE CONFORMIDAD.  Ahorro Patron " + V3 + " Ahorro Acumulado " + MYSI1, MYFONT, System.Drawing.Brushes.Black, x3, YY60)
        End If

        MYPRINT5 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + V3 + " Ahorro Acumulado " + MYSI1 + "==========="
        PrintLine(7, MYPRINT5)
        CMVAR2 += 1

a41:

        ' Between receipts, three blank rows go on the page and INC1D blank lines go into the text
        ' copy. This gap is skipped after every third receipt when CUAL1 is 0 or 2, which also
        ' resets CMVAR2, and in two-per-page mode once YY3 has reached 27.
        If (Val(CUAL1) = 0 Or Val(CUAL1) = 2) And CMVAR2 = 3 Then
            CMVAR2 = 0
        Else
            If Val(CUAL1) = 1 Or Val(CUAL1) = 3 Then
                If YY3 >= 27 Then GoTo a44
            End If

            For XX = 1 To 3


                YY60 = YY60 + ESPACIO

                e.Graphics.DrawString(VARHOJA + New String(" ", 92), MYFONT, System.Drawing.Brushes.Black, x3, YY60)

            Next XX

            MYPRINT5 = New String(" ", 92)
            For XX = 1 To INC1D
                PrintLine(7, MYPRINT5)

            Next XX
        End If

a44:
        ' Clears slots 1-24 of both lists and resets V5 and M5, so the next receipt starts with
        ' empty lists; a15 then counts this receipt.
        For PPP = 1 To 24
            YY(PPP) = ""
            YY1(PPP) = ""
        Next PPP
        M5 = 1
        V5 = 1
        GoTo a15

a51:

        GoTo a90


a42:

        ' a42 is a binary search of the NOM file (number 6) for a record whose four-character key
        ' equals TEMP1, and it needs keys in ascending order. It starts at the last record with
        ' steps U3 and U1 equal to the record count, halves both each pass and moves down or up by
        ' them. Once U1 drops below 0.01 with no match, it leaves through a91 with the totals
        ' unchanged.
        FILX10 = LOF(6) / 600
        FILX11 = LOF(6) / 600
        FILX21 = Int(FILX11)
        C13 = (FILX11 - FILX21) + 1
        U3 = FILX10
        U1 = FILX11


        ' An empty NOM file skips the search and leaves TOTAL11 and TOTAL12 at 0.
        If LOF(6) / 600 = 0 Then
        Else
            Do

                If FILX10 < 1 Then FILX10 = 1

                If FILX10 > LOF(6) / 600 Then FILX10 = LOF(6) / 600

                FileGet(6, MYSTRC, FILX10, True)

                If U1 < 0.01 Then GoTo a91

                U3 = U3 / 2
                U1 = U1 / 2


                CHAIN15 = Mid(MYSTRC, 1, 4)

                If CHAIN15 = TEMP1 Then
                    Exit Do
                ElseIf CHAIN15 > TEMP1 Then
                    FILX10 = FILX10 - U3
                    FILX11 = FILX11 - U1
                    FILX10 = Int(FILX11)
                    FILX21 = Int(FILX11)
                    C13 = (FILX11 - FILX21) + 1
                ElseIf CHAIN15 < TEMP1 Then
                    FILX10 = FILX10 + U3
                    FILX11 = FILX11 + U1
                    FILX10 = Int(FILX11)
                    FILX21 = Int(FILX11)
                    C13 = (FILX11 - FILX21) + 1
                Else
                    Exit Do
                End If

            Loop

            ' From the hit, steps back until a record with a smaller key, or record 1, so the
            ' forward pass below sees every record of this employee.
            Do
                If FILX10 <= 0 Then
                    FILX10 = 1
                    Exit Do
                End If
                If FILX10 > LOF(6) / 600 Then GoTo a91
                FileGet(6, MYSTRC, FILX10, True)
                MYSTRL = MYSTRC
                CHAIN15 = Mid(MYSTRL, 1, 4)
                If CHAIN15 < TEMP1 Then
                    Exit Do
                End If
                FILX10 = FILX10 - 1
            Loop

            ' The forward pass covers this employee's records and stops at the first larger key.
            ' Each record's date at columns 12-17 must fall between CVE1 (the movement's columns
            ' 425-430) and T8. Records in range add their columns 417-424 to TOTAL11 and columns
            ' 337-344 to TOTAL12.
            While FILX10 <= LOF(6) / 600
                FileGet(6, MYSTRC, FILX10, True)

                MYSTRL = MYSTRC
                CHAIN15 = Mid(MYSTRL, 1, 4)

                If CHAIN15 > TEMP1 Then Exit While
                If CHAIN15 = TEMP1 Then
                Else
                    GoTo a48
                End If

                If Val(U8) > 1 Then CVE1 = U8
                XF1 = Mid(MYSTRL, 12, 6)

                ' Dates are compared as strings, so the three two-character pairs are reversed and
                ' a century is added in front. "AABBCC" becomes "CCBBAA", prefixed with "20" when
                ' CC is 00-25 and "19" otherwise, which makes string order match date order.
                FINI1 = Mid(XF1, 5, 2) + Mid(XF1, 3, 2) + Mid(XF1, 1, 2)

                If Mid(FINI1, 1, 2) >= "00" And Mid(FINI1, 1, 2) <= "25" Then
                    XFC = "20"
                Else
                    XFC = "19"
                End If
                FINI1 = XFC + FINI1

                XF2 = Mid(CVE1, 5, 2) + Mid(CVE1, 3, 2) + Mid(CVE1, 1, 2)

                If Mid(XF2, 1, 2) >= "00" And Mid(XF2, 1, 2) <= "25" Then
                    XFC2 = "20"
                Else
                    XFC2 = "19"
                End If

                XF2 = XFC2 + XF2

                XF3 = Mid(T8, 5, 2) + Mid(T8, 3, 2) + Mid(T8, 1, 2)
                If Mid(XF3, 1, 2) >= "00" And Mid(XF3, 1, 2) <= "25" Then
                    XFC3 = "20"
                Else
                    XFC3 = "19"
                End If

                XF3 = XFC3 + XF3

                If FINI1 >= XF2 And FINI1 <= XF3 Then
                    TOTAL11 = TOTAL11 + Val(Mid(MYSTRL, 417, 8))
                    TOTAL12 = TOTAL12 + Val(Mid(MYSTRL, 337, 8))
                Else
                    GoTo a48
                End If

a48:
                FILX10 += 1

            End While
        End If

' a91 returns from a42 to the block that called it, chosen by VARIABLE14. A value outside 1-4
' falls into a17 and ends the page.
a91:
        If VARIABLE14 = 1 Then GoTo a29
        If VARIABLE14 = 2 Then GoTo a34
        If VARIABLE14 = 3 Then GoTo a36
        If VARIABLE14 = 4 Then GoTo a39

a17:
        ' RC1 is the last record printed, so more pages follow only while a record after it
        ' passes the record filter.
        If RC1 < LOF(1) / 600 Then
            e.HasMorePages = QuedaRecibo(RC1, SUC, CUALQUIERO7, SINO)
        Else
            e.HasMorePages = False
        End If

' a90 is where the method leaves: after a17, and from a51 at the end of the movement file. It
' closes numbers 1-6, hides the progress bar and disposes the three fonts.
a90:
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)
        ProgressBar1.Visible = False
        MYFONT.Dispose()
        MYFONT1.Dispose()
        MYFONTCIA.Dispose()
    End Sub
End Class
