' Draws a payroll listing of each employee's account, name and net pay, one page per PrintPage
' call. When RECORD1.TXT holds 1, it writes the same rows to a fixed-width TARJETA file instead,
' as header, detail and trailer records. Each call reads the company number from MCIA.TXT and runs
' a lock test. It then waits for and creates a duro553 marker file. Next it walks the MOVNOM
' movement records from the class field RC, finds each record's MSTNOM master record by its
' 4-character key and computes net pay from fixed column positions. RC, HO and TIM2 are class
' fields that carry the record position, page number and running total from one call to the next,
' so pages must be requested in order. A page ends after ZL employee lines and sets HasMorePages;
' after the last record the grand total is drawn or the trailer is written, and the marker is
' deleted at 6000.
Partial Public Class duro55
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per printed page and reloads all settings from disk each time, so locals such as
    ''' the line counter c90 and the header flag RXRX start at zero on every page.
    ''' </summary>
    Private Sub imprimir3(ByVal sender As System.Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)

        Dim al As String
        Dim RXRX As Double
        Dim puestoAnt As String, puesto As String, puestoRec As String
        Dim AL1 As Double, AS1 As Double, rp As Double, ip As Double
        Dim ZL As Single
        Dim mi As Double, LINMT As Double, MTD As Double, UP As Double, npag As Double, lv As Double
        Dim NOCIA As String
        Dim ifo As Double, ifi As Double, empreazul As Double, empregris As Double
        Dim tamaniote As Single
        Dim tamaniote2 As Double, tamaniote3 As Double, tamaniote4 As Double
        Dim tiponom As String
        Dim CHEC As Double
        Dim c90 As Single
        Dim NODESP As String
        Dim despensaOrig As String

        Dim CSUB As String, clave As String, palabra As String
        Dim I As Double, nparte As Double, npal As Double, inicio As Double
        Dim Nombre As String, TOT As String, m1 As String
        Dim mm1 As Double, TOPE2 As Double, TOPE1 As Double
        Dim concepto As String, FRESPALDO2 As String, SUELDONETO As String, PER1 As String, x4 As String, V55 As String, x1 As String, x2 As String
        Dim X3 As Double, Y8 As Double, vx1 As Double, vx As Double
        Dim Bono45 As String, o2 As String
        Dim i5 As Double
        Dim TY1 As String, PO1 As String, FFA As String, fechaAl As String, fechaDel As String
        Dim ST As String, SP As String, ISR1 As String, MT1 As String, MM As String, PTU As String, NAGUI As String, ISN As String, MT As String, VV As String
        Dim DEDUILIS As String, CR1 As String, CP1 As String, CV As String, NCAP As String, CT2 As String, CU2 As String, CR2 As String, OT As String, NBONO1 As String
        Dim CO2 As String, PZ As String, P1 As String, PY As String, P3 As String, P2 As String, PE1 As String, P6 As String, OW As String, P5 As String, P4 As String
        Dim OZ As String, OY As String, OX As String, OV As String, OU As String, BONO1 As String, CPI1 As String, cta4 As String, Puesto4 As String, CH1 As String, CG1 As String
        Dim rec1 As Double, rec As Double, finarchivo As Double, ik As Double
        Dim cg As String, ch As String, forma As String, numero As String, fecha As String
        Dim nn As Double, AX9 As Double
        Dim numero1 As String
        Dim regist15 As Double, regist16 As Double, reg As Double
        Dim ArchivoN As String, aa As String, MM81 As String, Spaceinicio As String
        Dim Bo2 As String, Bo3 As String, Bo4 As String, Bo5 As String, Bo6 As String, Bo7 As String
        Dim kkk As Double
        Dim NINFONAVIT As String, SUBSIDIO As String, NCREDITO As String, IMSSTRA As String, ISRREP As String, HAEXE As String
        Dim concfinal As String
        Dim k5 As Double
        Dim j As Double

        ' The company number NOCIA read here is the suffix in every per-company file name below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, NOCIA)
        FileClose(1)

        ' Runtime errors in the lock test jump to 11111. Once the duro553 file exists, errors
        ' jump to 11113, which shows the error and resumes at 6000 so the file is deleted.
        On Error GoTo 11111

        ' Lock test: the shared errorred files are rewritten, deleted and renamed five times, and
        ' any failure of these operations lands on 11111 before the duro553 marker exists.
        Dim errtxt As New String(" "c, 5)
        errtxt = "Error"
        For j = 1 To 5
            FileOpen(1, La400.Text & "errorred" & NOCIA & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, errtxt, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & NOCIA & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, errtxt, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & NOCIA & ".txt")
            Rename(La400.Text & "errorred1" & NOCIA & ".txt", La400.Text & "errorred" & NOCIA & ".txt")
        Next
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
11113:
        MsgBox(Err.Description)
        Resume 6000

1:
        ' Jumps back to itself while another run's duro553 marker exists; there is no delay or
        ' timeout, so a leftover marker keeps this loop spinning.
        If Dir(La400.Text & "duro553" & NOCIA & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro553" & NOCIA & ".txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        ' CHEC selects the mode: with 1 the method writes TARJETA and draws no employee lines, and
        ' with 0 it draws the report lines.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, CHEC)
        FileClose(1)
5:
10:
        Dim fs As New String(" "c, 325)
        Dim NG1 As New String(" "c, 600)
        Dim NG11 As New String(" "c, 600)
        Dim clic As New String(" "c, 150)
        Dim impresora As New String(" "c, 120)
        Dim impresora2 As New String(" "c, 120)

        ' LETRAS.TXT gives the font family; of the FONTS.TXT values only tamaniote sets the font
        ' size.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, tiponom)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, ifo)
        Input(1, ifi)
        Input(1, empreazul)
        Input(1, empregris)
        Input(1, tamaniote)
        Input(1, tamaniote2)
        Input(1, tamaniote3)
        Input(1, tamaniote4)
        FileClose(1)

40:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, NOCIA)
        FileClose(1)

        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, NODESP)
        FileClose(1)

        kkk = 1

        Dim NG2(45) As String
        Dim NG3(45) As String
        ' From LINEAS.TXT, ZL caps employee lines per page, MTD sets the blank lines above the
        ' title and npag becomes Spaceinicio, the indent put before every drawn line.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, AL1)
        Input(1, AS1)
        Input(1, rp)
        Input(1, ip)
        Input(1, ZL)
        Input(1, mi)
        Input(1, LINMT)
        Input(1, MTD)
        Input(1, UP)
        Input(1, npag)
        Spaceinicio = Space(npag)
        Input(1, lv)
        FileClose(1)

        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, ifo)
        Input(1, ifi)
        Input(1, empreazul)
        Input(1, empregris)
        Input(1, tamaniote)
        Input(1, tamaniote2)
        Input(1, tamaniote3)
        Input(1, tamaniote4)
        FileClose(1)

        Dim MARGENIZQ As Single
        MARGENIZQ = e1.MarginBounds.Left
        ' Text starts 100 units left of the left margin, and every DrawString first advances
        ' initpositiY by one line height, so the first line sits two line heights below the page
        ' top.
        Dim POSX As Single = (e1.MarginBounds.Left) - 100
        Dim printAfont As New Font(tiponom, tamaniote, FontStyle.Regular)
        Dim initpositiY As Single = printAfont.GetHeight(e1.Graphics)
        Dim initpositiREP As Single = (printAfont.GetHeight(e1.Graphics))
60:
        FileOpen(1, La400.Text & "PERCEB" & NOCIA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 120)
        FileGet(1, impresora, 1, True)
        FileClose()
        Bo2 = Mid(impresora, 1, 19)
        Bo3 = Mid(impresora, 21, 19)
        Bo4 = Mid(impresora, 41, 19)
        Bo5 = Mid(impresora, 61, 19)
        Bo6 = Mid(impresora, 81, 19)
        Bo7 = Mid(impresora, 101, 19)
        FileClose(1)

80:
        FileOpen(1, La400.Text & "DEDUCB" & NOCIA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 120)
        FileGet(1, impresora2, 1, True)
        FileClose()
        Bo2 = Mid(impresora2, 1, 19)
        Bo3 = Mid(impresora2, 21, 19)
        Bo4 = Mid(impresora2, 41, 19)
        Bo5 = Mid(impresora2, 61, 19)
        Bo6 = Mid(impresora2, 81, 19)
        Bo7 = Mid(impresora2, 101, 19)
        FileClose(1)
        ' MM81 is Text36 padded or cut to exactly 16 characters for the transfer header record.
        MM81 = Strings.Left(Text36.Text & Space(16), 16)
85:
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, puestoRec)
        FileClose(1)
180:
200:
        If puestoAnt = "" Then
        Else
            puesto = ""
            GoTo 270
        End If
210:
        puesto = Strings.Right("00" & puesto, 2)
270:
        Dim NG4(50) As String
        Dim NG5(100) As String

290:
        ' Company record: Bo4, its first 40 characters, becomes the first header line on each
        ' page.
        FileOpen(1, La400.Text & "CIA" & NOCIA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        FileGet(1, fs, 1, True)
        aa = Strings.Left(fs, 255)
        FileClose(1)
295:
        Bo4 = Mid(aa, 1, 40)
        Bo3 = Mid(aa, 58, 15)
        Bo2 = Mid(aa, 85, 15)
        Bo6 = Mid(aa, 114, 15)
        FileClose(1)
296:
        Bo5 = Mid(aa, 86, 14)
305:
        ArchivoN = "MSTNOM" & NOCIA & ".TXT"
310:
        ' Channel 2 is the master file and channel 1 the movement file, both with 600-byte
        ' records, so LOF divided by 600 gives the record count.
        FileOpen(2, La400.Text & ArchivoN, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        reg = 1
        regist16 = 1
        regist15 = 1
        numero1 = Space(3)
320:
        FileOpen(1, La400.Text & "MOVNOM" & NOCIA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' RC moves one past the record that ended the previous page, and HO is the page number
        ' shown in the header.
        RC = RC + 1
        AX9 = 0
        HO = HO + 1
        nn = 1

        ' With no movement records, nothing is drawn or written and control goes straight to
        ' cleanup.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6000
        End If

        ' Opened for output in transfer mode only, so any earlier TARJETA file is replaced then.
        If CHEC = 1 Then FileOpen(7, La400.Text & "TARJETA" & NOCIA & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
321:
        SECU = 1
        ' DateString is MM-dd-yyyy, so fecha becomes 8 digits with no separators.
        fecha = Strings.Left(DateString, 2) & Mid(DateString, 4, 2) & Strings.Right(DateString, 4)
        numero = Str(SECU)
        ' Str puts a space before a non-negative number; dropping it and left-padding gives a
        ' 5-digit sequence such as 00001.
        numero = Strings.Right(numero, Len(numero) - 1)
        numero = Strings.Right("00000" & numero, 5)
        clave = Strings.Left(Text1.Text & Space(8), 8)
        ' Header record: '1', sequence 00001, 'E', the 8-digit date, the 16-character MM81 and the
        ' 8-character Text1 value.
        If CHEC = 1 Then PrintLine(7, "1" & numero & "E" & fecha & MM81 & clave)
322:
        ProgressBar1.Minimum = 0
        ' The progress range is the movement record count, and RC is written into it as each
        ' record finishes.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
330:
        forma = "####,###.##"
340:
        FileOpen(3, La400.Text & "MSTDEP" & NOCIA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)

        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6000
        End If
350:
        ' The header block is skipped here; it is reached only through the first-record check
        ' after a record has been read.
        GoTo 480
360:
        ' Transfer mode draws no header but still goes on at 470 to finish the record.
        If CHEC = 1 Then GoTo 470

        If CHEC <> 1 Then
            initpositiY = initpositiY + initpositiREP
            e1.Graphics.DrawString(Spaceinicio & Bo4, printAfont, Brushes.Black, POSX, initpositiY)

            ' ch and cg are the 6-character period dates of the page's first movement record,
            ' shown split 2/2/2 with slashes.
            ch = Strings.Left(ch, 2) & "/" & Mid(ch, 3, 2) & "/" & Strings.Right(ch, 2)
            cg = Strings.Left(cg, 2) & "/" & Mid(cg, 3, 2) & "/" & Strings.Right(cg, 2)
            ' MTD blank lines separate the company name from the title line.
            For ik = 1 To MTD
                initpositiY = initpositiY + initpositiREP
                e1.Graphics.DrawString(Spaceinicio & " ", printAfont, Brushes.Black, POSX, initpositiY)
            Next ik

            initpositiY = initpositiY + initpositiREP
            e1.Graphics.DrawString(Spaceinicio & "REPORTE DE NOMINA DEL " & ch & " AL " & cg & Space(20) & "HOJA NO. " & HO, printAfont, Brushes.Black, POSX, initpositiY)

            initpositiY = initpositiY + initpositiREP
            e1.Graphics.DrawString(Spaceinicio & New String("-"c, 80), printAfont, Brushes.Black, POSX, initpositiY)

            initpositiY = initpositiY + initpositiREP
            e1.Graphics.DrawString(Spaceinicio & "NO.DE CUENTA         N O M B R E                                   IMPORTE", printAfont, Brushes.Black, POSX, initpositiY)

            initpositiY = initpositiY + initpositiREP
            e1.Graphics.DrawString(Spaceinicio & New String("-"c, 80), printAfont, Brushes.Black, POSX, initpositiY)
        End If
470:
        ' finarchivo is 1 once the header has been drawn, which sends control back to finish that
        ' same first record.
        If finarchivo = 1 Then GoTo 621

        If finarchivo = 2 Then GoTo 1111
480:
        ' Once RC passes the last movement record, control goes to the totals or trailer.
        If RC > LOF(1) / 600 Then GoTo 1100
490:
        FileGet(1, NG11, RC, True)
        reg = 1
        rec = 1
560:
        rec1 = 1
        ' Fields are cut from fixed 1-based positions of the 600-character movement record; its
        ' first 4 characters are the key matched against the master file.
        CG1 = Mid(NG11, 197, 8)
        CH1 = Mid(NG11, 205, 8)
        Puesto4 = Mid(NG11, 1, 4)
        cta4 = Mid(NG11, 18, 8)
        CPI1 = Mid(NG11, 26, 8)

        BONO1 = Mid(NG11, 481, 8)

        OU = Mid(NG11, 36, 11)
        OV = Mid(NG11, 48, 11)
        OX = Mid(NG11, 60, 11)
        OY = Mid(NG11, 489, 2)
        OZ = Mid(NG11, 72, 11)
        P4 = Mid(NG11, 156, 11)
        P5 = Mid(NG11, 108, 11)
        OW = Mid(NG11, 96, 11)

        ' numero1 is three spaces, so these 8-character amounts widen to 11 while Val reads the
        ' same number.
        HAEXE = numero1 & Mid(NG11, 501, 8)
        ISRREP = numero1 & Mid(NG11, 509, 8)
        IMSSTRA = numero1 & Mid(NG11, 517, 8)
        NCREDITO = numero1 & Mid(NG11, 525, 8)
        SUBSIDIO = numero1 & Mid(NG11, 533, 8)
        NINFONAVIT = numero1 & Mid(NG11, 541, 8)

        PE1 = Mid(NG11, 222, 11)
        P2 = Mid(NG11, 234, 11)
        P3 = Mid(NG11, 246, 11)
        PY = Mid(NG11, 438, 11)
        P1 = Mid(NG11, 258, 11)
        PZ = Mid(NG11, 270, 11)
        CO2 = numero1 & Mid(NG11, 281, 8)
        NBONO1 = numero1 & "     .00"
        OT = Mid(NG11, 180, 11)
        CR2 = numero1 & Mid(NG11, 289, 8)
        CU2 = numero1 & Mid(NG11, 353, 8)
        CT2 = numero1 & Mid(NG11, 345, 8)
        NCAP = numero1 & Mid(NG11, 361, 8)
        CV = numero1 & Mid(NG11, 449, 8)
        CR1 = Mid(NG11, 270, 11)

        CP1 = Mid(NG11, 84, 11)

        P6 = Mid(NG11, 84, 11)

        ' Unless INCDESP.TXT holds 'S', the amount at position 84 is zeroed in P6 and CP1, so it
        ' drops out of the perception total Y8.
        If NODESP <> "S" Then
            P6 = "       0.00"
            CP1 = "       0.00"
            despensaOrig = Mid(NG11, 84, 11)
        End If

        DEDUILIS = numero1 & Mid(NG11, 417, 8)
        CSUB = numero1 & Mid(NG11, 337, 8)
        VV = Mid(NG11, 120, 11)
        MT = Mid(NG11, 144, 11)
        ISN = numero1 & Mid(NG11, 409, 8)
        NAGUI = numero1 & Mid(NG11, 457, 8)
        PTU = numero1 & Mid(NG11, 465, 8)
        MM = Mid(NG11, 131, 12)
        MT1 = Mid(NG11, 168, 11)
        ISR1 = Mid(NG11, 191, 2)
        SP = Mid(NG11, 297, 8)
        ST = Mid(NG11, 305, 8)
620:
        ch = Mid(NG11, 6, 6)
        cg = Mid(NG11, 12, 6)

        ' On the first record of this call the page header is drawn first; control then returns
        ' through 470 to 621 to process the record.
        If RXRX = 0 Then
            RXRX = 1
            finarchivo = 1
            GoTo 360
        End If
621:
        fechaDel = ch
        fechaAl = cg
680:
        FFA = Mid(NG11, 374, 11)
        PO1 = Mid(NG11, 386, 11)
        TY1 = Mid(NG11, 398, 11)
760:
        GoTo 940
770:
        i5 = 0

        ' An employee whose account o2 has no positive numeric value is skipped: no line, no
        ' sequence number and nothing added to the total.
        If Val(o2) <= 0 Then GoTo 900
775:
        If Strings.Left(MM, 1) = "-" Then
            Bono45 = Strings.Right(MM, 11)
        Else
            Bono45 = "        .00"
        End If

        ' Bono45 ends up as MM plus CR1, formatted by NUMEROS, and is added to both the gross x2
        ' and the deduction total x1, so net pay X3 does not include it.
        vx = Val(MM) + Val(CR1)
        vx1 = 11
        Call NUMEROS(al, vx, vx1)

        Bono45 = al

        ' Y8 sums the perception amounts; Val reads an all-space field as zero, so blank amounts
        ' add nothing.
        Y8 = Val(OT) + Val(PE1) + Val(P2) + Val(OU) + Val(P3) + Val(PY) + Val(P1) + Val(OX) + Val(OV) + Val(OW) + Val(OZ) + Val(HAEXE) + Val(ISRREP) + Val(IMSSTRA) + Val(P6) + Val(PZ) + Val(FFA)

        ' Net pay is VV plus perceptions minus deductions; for example, VV 1000, Y8 200 and
        ' deductions 150 give X3 1050.
        X3 = Val(VV) + Y8 - (Val(MT) + Val(MM) + Val(P4) + Val(CU2) + Val(CT2) + Val(NCAP) + Val(CV) + Val(NCREDITO) + Val(SUBSIDIO) + Val(NINFONAVIT) + Val(DEDUILIS) + Val(CSUB) + Val(CO2) + Val(CR2) + Val(MT1) + Val(P5) + Val(ISN))

        vx = Val(VV) + Y8 + Val(Bono45)
        vx1 = 11
        Call NUMEROS(al, vx, vx1)

        x2 = al

        vx = Val(MT) + Val(MM) + Val(P4) + Val(CU2) + Val(CT2) + Val(NCAP) + Val(CV) + Val(NCREDITO) + Val(SUBSIDIO) + Val(NINFONAVIT) + Val(DEDUILIS) + Val(CSUB) + Val(CO2) + Val(CR2) + Val(MT1) + Val(P5) + Val(ISN) + Val(Bono45)
        vx1 = 11
        Call NUMEROS(al, vx, vx1)
        x1 = al

        ' V55, net pay formatted 11 wide by NUMEROS, is both the drawn amount and the value summed
        ' into TIM2.
        vx = X3
        vx1 = 11
        Call NUMEROS(al, vx, vx1)
        V55 = al
        ' x4 right-aligns X3 in 13 characters with two decimals: 1050.5 has '.' as its 12th
        ' character and gains a '0', while 1050 has no '.' as its 11th character and gains '.00'.
        x4 = Strings.Right(Space(13) & Str(X3), 13)

        If Mid(x4, 12, 1) = "." Then
            x4 = x4 & "0"
            x4 = Strings.Right(x4, 13)
        End If

        If Mid(x4, 11, 1) = "." Then
            GoTo 776
        Else
            x4 = x4 & ".00"
            x4 = Strings.Right(x4, 13)
        End If
776:
        If CHEC = 0 Then
            initpositiY = initpositiY + initpositiREP
            e1.Graphics.DrawString(Spaceinicio & o2 & " " & PER1 & "    " & V55, printAfont, Brushes.Black, POSX, initpositiY)
        End If

        ' Each employee who reaches this point takes the next sequence number after the header's
        ' 1.
        SECU = SECU + 1
        numero = Str(SECU)
        numero = Strings.Right(numero, Len(numero) - 1)
        numero = Strings.Right("00000" & numero, 5)
        ' Net pay in cents, zero-padded to 18 digits: X3 1050.5 gives 105050, which becomes
        ' '000000000000105050'.
        SUELDONETO = Str(Math.Round(X3 * 100))
        SUELDONETO = Strings.Right(SUELDONETO, Len(SUELDONETO) - 1)
        SUELDONETO = Strings.Right("000000000000000000" & SUELDONETO, 18)

        ' The name split at 42000 returns to 777 with NG3(1), NG3(2) and concepto filled.
        FRESPALDO2 = PER1
        GoTo 42000
777:
        If CHEC = 1 Then
            ' Detail record: '2', sequence, '000', the 4-character key, name parts of 30, 20 and
            ' 30 characters, the first 16 characters of the account and the 18-digit net pay.
            PrintLine(7, "2" & numero & "000" & Strings.Left(NG1, 4) & NG3(1) & NG3(2) & concepto & Strings.Left(o2, 16) & SUELDONETO)
            ' TIM2 is a class field that adds up net pay over every page for the closing total;
            ' this method never resets it.
            TIM2 = TIM2 + Val(V55)
        Else
            TIM2 = TIM2 + Val(V55)
            nn = nn + 1
            GoTo 1110
        End If
890:
        RXRX = 1
        AX9 = 1
        TOPE1 = 0

        If CHEC = 1 Then
        Else
895:
            ' In report mode c90 counts lines drawn on this page, and reaching ZL ends the page at
            ' 55; transfer mode skips this check, so the whole file is handled in one call.
            c90 = c90 + 1
            If c90 >= ZL OrElse RC > LOF(1) / 600 Then GoTo 55
        End If
900:
        ProgressBar1.Value = RC

        RC = RC + 1
        GoTo 480
940:
        ' Each movement searches the master from its first record; a key with no master record
        ' gets no line and no transfer record.
        If reg > LOF(2) / 600 Then GoTo 900
        FileGet(2, NG1, reg, True)
970:
        ' Master and movement records match on their first 4 characters.
        If Strings.Left(NG1, 4) = Strings.Left(NG11, 4) Then
        Else
            GoTo 1060
        End If
980:
        ' The name joins two master fields, characters 6–27 and 127–141, with each '$' turned into
        ' a space.
        concfinal = Mid(NG1, 6, 22) & Mid(NG1, 127, 15)
        For k5 = 1 To Len(concfinal)
            If Mid(concfinal, k5, 1) = "$" Then Mid(concfinal, k5, 1) = " "
        Next k5
        PER1 = concfinal
        ' The 20-character account joins two 10-character master fields.
        o2 = Mid(NG1, 302, 10) & Mid(NG1, 385, 10)
1050:
        TOPE2 = 0
        GoTo 770
1060:
        reg = reg + 1
        GoTo 940
1100:
        SECU = SECU + 1
        numero = Str(SECU)
        numero = Strings.Right(numero, Len(numero) - 1)
        numero = Strings.Right("00000" & numero, 5)
        SUELDONETO = Str(TIM2 * 100)
        SUELDONETO = Strings.Right(SUELDONETO, Len(SUELDONETO) - 1)
        SUELDONETO = Strings.Right("000000000000000000" & SUELDONETO, 18)

        ' SECU minus 2 leaves out the header and the trailer itself, which gives the number of
        ' detail records; three employees end with SECU 5 and m1 00003.
        mm1 = SECU - 2

        m1 = Str(mm1)
        m1 = Strings.Right(m1, Len(m1) - 1)
        m1 = Strings.Right("00000" & m1, 5)
        ' The trailer amount is TIM2 in cents, zero-padded to 18 digits like the detail amounts.
        SUELDONETO = Str(TIM2 * 100)
        SUELDONETO = Strings.Right(SUELDONETO, Len(SUELDONETO) - 1)
        SUELDONETO = Strings.Right("000000000000000000" & SUELDONETO, 18)
        ' Trailer record: '3', sequence, detail count and total.
        If CHEC = 1 Then PrintLine(7, "3" & numero & m1 & SUELDONETO)
        If CHEC = 1 Then GoTo 6000

        ' Report mode ends with a rule and the grand total at offset 62, under the amount column.
        initpositiY = initpositiY + initpositiREP
        e1.Graphics.DrawString(Spaceinicio & Space(62) & "-----------", printAfont, Brushes.Black, POSX, initpositiY)

        vx = TIM2
        vx1 = 11
        Call NUMEROS(al, vx, vx1)
        TOT = al
        initpositiY = initpositiY + initpositiREP
        e1.Graphics.DrawString(Spaceinicio & Space(62) & TOT, printAfont, Brushes.Black, POSX, initpositiY)
        GoTo 6000
1110:
1111:
        GoTo 890
42000:
        concepto = ""
        Nombre = ""
42010:
        inicio = 1
        npal = 1
        nparte = 1
42020:
        ' FRESPALDO2 is split on single spaces into the NG2 words, with Ñ turned into N;
        ' consecutive spaces give empty words.
        For I = 1 To Len(FRESPALDO2)
            If Mid(FRESPALDO2, I, 1) = "Ñ" Then Mid(FRESPALDO2, I, 1) = "N"
42030:
            If Mid(FRESPALDO2, I, 1) = " " Then
                NG2(npal) = Mid(FRESPALDO2, inicio, I - inicio)
                npal = npal + 1
                inicio = I + 1
            End If
42040:
        Next I
        ' The text after the last space becomes the final word, and npal ends one past it.
        NG2(npal) = Mid(FRESPALDO2, inicio, I - inicio)
        npal = npal + 1
        inicio = I + 1
42080:
        ' Name parts are rebuilt in NG3: a two-letter word stays joined to the next word, a longer
        ' word closes a part, and a word of 0 or 1 characters closes a part without being added;
        ' 'DE LA ROSA ANA' gives 'DE LA ROSA ' and 'ANA '.
        For I = 1 To npal
42090:
            palabra = NG2(I)
42110:
            If Len(palabra) = 2 Then
                Nombre = Nombre & palabra & " "
            Else
42120:
                If Len(palabra) > 2 Then Nombre = Nombre & palabra & " "
42130:
                NG3(nparte) = Nombre
                Nombre = ""
                nparte = nparte + 1
            End If
42140:
42100:
        Next I
42150:
        ' The first two parts become the name fields, and every later part is joined into
        ' concepto.
        NG3(1) = Strings.Left(NG3(1) & Space(25), 25)
42160:
        NG3(2) = Strings.Left(NG3(2) & Space(25), 25)
42170:
        For I = 3 To nparte - 1
42180:
            concepto = concepto & NG3(I)
42190:
        Next I
42200:
        concepto = Strings.Left(concepto & Space(25), 25)
        ' When no part past the second has text, the second part moves into concepto and the
        ' middle field is blanked, so 'PEREZ JUAN' gives 'PEREZ' and concepto 'JUAN'.
        If concepto = Space(25) Then
            concepto = NG3(2)
            NG3(2) = Space(25)
        End If
        ' The final widths of 30, 20 and 30 match the detail record layout.
        NG3(1) = Strings.Left(NG3(1) & Space(30), 30)
        NG3(2) = Strings.Left(NG3(2) & Space(20), 20)
        concepto = Strings.Left(concepto & Space(30), 30)
        GoTo 777
55:
        ' More pages follow while records or the grand total remain after RC.
        If RC <= LOF(1) / 600 Then
            e1.HasMorePages = True
        Else
            e1.HasMorePages = False
        End If
6000:
        ' All channels are closed, the font is freed and the marker is deleted, so waiting runs
        ' can go on.
        FileClose()
        If printAfont IsNot Nothing Then printAfont.Dispose()
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro553" & NOCIA & ".txt") <> "" Then
            Kill(La400.Text & "duro553" & NOCIA & ".txt")
        End If
11112:
    End Sub
End Class
