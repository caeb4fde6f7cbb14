' Prints pay receipts one page at a time. Each receipt lists added and subtracted amounts and a
' net total, and every line drawn on the page is also written as text to file 7. Control moves
' through labels and GoTo. leemov reads and filters a 600-byte movement record, and bien1 slices
' it into fields. lbl2m, Segu, vare2 and monit look up the master and department records and draw
' the heading. bigorras1 builds the two amount columns and the totals, then sigreg and minha move
' to the next record. The form-level counter RC1 carries the record position from one page call to
' the next, and a page ends after two or three receipts, depending on imsso, or when the records
' run out.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per printed page. Each call reopens every data file, resumes at record RC1 + 1 and
    ''' prints receipts until the per-page count or the end of the movement file is reached. It then
    ''' closes all files and disposes its fonts. When the last record has already been passed, the
    ''' call leaves through salida, so e.HasMorePages keeps the value it arrived with.
    ''' </summary>
    Private Sub imprimir8(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim AguiSum1, AguiSum, Auxopera As String
        Dim fechadesde, auimssp, numerec, fechahasta As String
        Dim complet2
        Dim faux3, faux5 As Double
        Dim primaanti, indemn20, indemn90, horastot, diastrab, infonavit, isrsub, septimovac, septimo, MontFoni As String
        Dim imssded, salrecibi, auimsso2, subsidio270, deduc449, imssded2, deduc353, deduc345, deduc289, salhoras As String
        Dim substit, ptu, percep438, percep246, percep234, percep222, primavac, percep84, fonacot1, memtos72 As String
        Dim primadomi, TotImporChequ, aguinald, vacac48, percep36, cveiae2, competefonac, competemss, alieae, basegaea As String
        Dim seterfasae3, Masisrhh, nuplat77 As Double
        Dim pr1, mi1, comproantig As String
        Dim sumsaa As Double
        Dim masfechap, masfecha2, imsso As String
        Dim complet As Double
        Dim numcia, aa50, aa51, aa52, aa53, aa54, aa55 As String
        Dim lineas1, lineas2, lineas3, lineas4, lineas5, lineas6, lineas7, lineas8, linhori, cla10, cla7 As Double
        Dim regss2, regss As String
        Dim fuente8 As Double
        Dim fuente6, fuente7 As Single
        Dim fuente1, fuente2, fuente3, fuente4, fuente5 As Double
        Dim varplaz As String
        Dim numpan As Single
        Dim numeimpri4 As Double
        Dim tam1, tam2, tam3, numlin As Single
        Dim hextdob, hexttrip, ajusubpag, ajusub, isrpagar, subserror, israjusub, isrfavor, incap As String
        Dim siglo3, fechafin, siglo2, fechaini, siglo1, fechamov2, fechamov, mpr1, imsstot, cvei8, nsmbr As String
        Dim salvac As Double
        Dim diasvac, cm8, cad, codigo As String
        Dim Apuntador, Masdif02, con10, masdif, Rapetqhault As Double
        Dim mastsdm As String
        Dim mascen As Double
        Dim past, relle, compleptua As String
        Dim total, tot, For44, Auxlong, ba As Double
        Dim mpr2, isrret, subsidio, sueldoneto, compfonac8 As String
        Dim Auxopera1, auxcom As Double
        Dim uusu, surcof, mio, maus, masc, masut As String
        Dim numbe As Double
        Dim codant As String
        Dim marst As Double
        Dim fechas7, nofe2, percep84b, dai1, pdc3, Total1Des, fechae5 As String
        Dim masdat, numhabi, sair As Double
        Dim ss, cabe1, corg1, corg As String
        Dim ma14 As Double
        Dim rfc, nomprepo, mastdlle As String
        Dim numdat, mscomple, numerr, conci, CuentaTot As Double
        Dim nuplat As String
        Dim maap, maustot, sumsa As Double
        Dim ARCHMST, registroimss, Tipemp, Director, Representante, empresa7, nombr7 As String
        Dim con As Double
        Dim numigua, cm7, cm6, cm5, cm4, cm3, cm2, aae6, aae5, aae4, aae3, aae2, aae, espae As String
        ' When regaux1 is not empty, only records whose first four characters equal it are
        ' printed, and the department filter below is turned off.
        Dim regaux1 As String = REG1

        ' varplaz, the first value of LETRAS.TXT, is used as the font family name for every Font
        ' built below.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, varplaz)
        FileClose(1)

        '****************************** FONTS **********************************'
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, fuente1)
        Input(1, fuente2)
        Input(1, fuente3)
        Input(1, fuente4)
        Input(1, fuente5)
        Input(1, fuente6)
        Input(1, fuente7)
        Input(1, fuente8)
        FileClose(1)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, numcia)
        FileClose(1)

        ' incap is compared with "S" later; any other value blanks the amount at column 84 before
        ' it is listed or totalled.
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, incap)
        FileClose(1)

        ' imsso selects the layout. Values 1 and 3 give two receipts per page padded to lineas7,
        ' other values give three per page padded to tam3. A value of 0 also picks the tam font
        ' sizes.
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, imsso)
        FileClose(1)

        ' numpan = 1 skips the page-break test in sigreg, so every matching record goes onto one
        ' page.
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        Input(1, numpan)
        FileClose(1)

        ' lineas7 is the row the two-receipt layout pads to, cla10 is the left indent and cla7
        ' chooses bold (non-zero) or regular fonts.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, lineas1)
        Input(1, lineas2)
        Input(1, lineas3)
        Input(1, lineas4)
        Input(1, lineas5)
        Input(1, lineas6)
        Input(1, lineas7)
        Input(1, lineas8)
        Input(1, linhori)
        Input(1, cla10)
        ' espae is put in front of every drawn line, so cla10 shifts the whole receipt right by
        ' that many spaces.
        espae = Space(cla10)
        Input(1, cla7)
        FileClose(1)

        ' tam1 and tam2 are the font sizes used when imsso is 0, tam3 is the row the three-receipt
        ' layout pads to, and numlin is the number of blank rows left between receipts.
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        Input(1, tam1)
        Input(1, tam2)
        Input(1, tam3)
        Input(1, numlin)
        FileClose()

        Dim vacneto As String
        Dim masust As String
        Dim impb As Double
        Dim percep84c As String
        Dim a As Single
        Dim marinf As Single
        Dim marg0 As Single = e.MarginBounds.Left
        Dim fuentereporte As Font
        Dim fuenterayado As Font
        Dim fuenteraya As Font
        ' Two switches pick each font: cla7 chooses regular or bold, and imsso = 0 chooses the tam
        ' sizes instead of fuente7.
        If cla7 = 0 Then
            If imsso = 0 Then fuentereporte = New Font(varplaz, tam2, FontStyle.Regular) Else fuentereporte = New Font(varplaz, fuente7, FontStyle.Regular)
            If imsso = 0 Then fuenterayado = New Font(varplaz, tam1, FontStyle.Regular) Else fuenterayado = New Font(varplaz, fuente7, FontStyle.Underline)
            If imsso = 0 Then fuenteraya = New Font(varplaz, 2, FontStyle.Regular) Else fuenterayado = New Font(varplaz, fuente7, FontStyle.Underline)
        Else
            If imsso = 0 Then fuentereporte = New Font(varplaz, tam2, FontStyle.Bold) Else fuentereporte = New Font(varplaz, fuente7, FontStyle.Bold)
            If imsso = 0 Then fuenterayado = New Font(varplaz, tam1, FontStyle.Bold) Else fuenterayado = New Font(varplaz, fuente7, FontStyle.Bold)
            If imsso = 0 Then fuenteraya = New Font(varplaz, 2, FontStyle.Bold) Else fuenterayado = New Font(varplaz, fuente7, FontStyle.Bold)
        End If

        ' a is the height of one report line and is the vertical step for every row on the page.
        a = fuentereporte.GetHeight(e.Graphics)
        marinf = a
        ' marg2 is the running y position. It starts at a - a = 0, so drawing begins at the top of
        ' the page rather than at the top margin.
        Dim marg2 As Single = fuentereporte.GetHeight(e.Graphics) - marinf
        ' Lines are drawn 100 units left of the left margin, plus the espae indent.
        Dim marg1 As Single = e.MarginBounds.Left - 100
        ' These buffers match the record lengths used with FileGet below: 325 for the company
        ' file, 600 for the movement, master and file 6 records, 150 for departments and 140 for
        ' the label files.
        Dim comentarfoi As String = New String(" "c, 325)
        Dim email As String = New String(" "c, 600)
        Dim masedo As String = New String(" "c, 600)
        Dim plc As String = New String(" "c, 600)
        Dim CtlgForma As String = New String(" "c, 150)
        Dim comat1 As String = New String(" "c, 140)
        Dim comat1ae As String = New String(" "c, 140)
        Dim masfecha As String = New String(" "c, 65)
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, regss)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, regss2)
        FileClose(1)
        ' regss2 is padded or cut to exactly two characters so it can be compared with the
        ' two-character field at column 489; for example "5" becomes "5 ".
        regss2 = Strings.Left(regss2 + "  ", 2)
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, complet)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, complet2)
        FileClose(1)
        ' Each label file holds one 140-byte record of 19-character labels placed every 20
        ' characters. Each label is later joined to an 11-character amount to form a listing row.
        FileOpen(1, La400.Text + "PERCEB" + numcia + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        FileGet(1, comat1, 1, True)
        FileClose()

        aae = Mid(comat1, 1, 19)
        aae2 = Mid(comat1, 21, 19)
        aae3 = Mid(comat1, 41, 19)
        aae4 = Mid(comat1, 61, 19)
        aae5 = Mid(comat1, 81, 19)
        aae6 = Mid(comat1, 101, 19)
        FileClose(1)
        FileOpen(1, La400.Text + "DEDUCB" + numcia + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        FileGet(1, comat1ae, 1, True)
        FileClose()
        ' cm2 through cm8 are the labels for the subtracted column, paired with the deduction
        ' fields further down.
        cm2 = Mid(comat1ae, 1, 19)
        cm3 = Mid(comat1ae, 21, 19)
        cm4 = Mid(comat1ae, 41, 19)
        cm5 = Mid(comat1ae, 61, 19)
        cm6 = Mid(comat1ae, 81, 19)
        cm7 = Mid(comat1ae, 101, 19)
        cm8 = Mid(comat1ae, 121, 19)
        FileClose(1)
        ' With no employee filter, the department code is padded to two digits, so "7" becomes
        ' "07" and an empty value becomes "00", which leemov treats as no filter. With an employee
        ' filter, the department filter is cleared.
        If regaux1 = "" Then
            regss = Strings.Right("00" + regss, 2)
        Else
            regss = ""
        End If

        Dim cm9(50) As String, cm10(100) As String
        FileOpen(1, La400.Text + "CIA" + numcia + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        FileGet(1, comentarfoi, 1, True)
        ' Company fields come from fixed positions of the 325-byte record: the name from columns
        ' 1-45, further text from 58, 86 and 114, and registroimss from 307-324.
        numigua = Strings.Left(comentarfoi, 255)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + numcia + ".TXT", OpenMode.Input)
        Input(1, masfecha2)
        FileClose(1)
        con = 0
        nombr7 = Mid(numigua, 1, 45)
        empresa7 = Mid(numigua, 58, 13)
        Representante = Mid(numigua, 86, 15)
        Director = Mid(numigua, 114, 15)
        FileClose(1)
        Tipemp = Mid(numigua, 86, 14)
        registroimss = Mid(comentarfoi, 307, 18)

        ' File 7 receives a text copy; each drawn line is mirrored with PrintLine. The first page
        ' starts it anew and later pages add to it.
        If RC1 = 0 Then FileOpen(7, La400.Text + "RECIBO" + numcia + ".TXT", OpenMode.Output) Else FileOpen(7, La400.Text + "RECIBO" + numcia + ".TXT", OpenMode.Append)
        ARCHMST = "MSTNOM" + numcia + ".TXT"
        ' File 2 holds one 600-byte master record per employee, matched on its first four
        ' characters.
        FileOpen(2, La400.Text + ARCHMST, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        sumsa = 1
        maustot = 1
        maap = 1
        ' nuplat is three spaces. It is put in front of each 8-character field so that field has
        ' the same 11-character width as the other amounts.
        nuplat = Space(3)

        ' The file 6 name ends with the last two characters of the FEDIA value plus the company
        ' number. sisti12 searches this file to accumulate the two fund amounts.
        FileOpen(6, La400.Text + "NOM" + Strings.Right(masfecha2, 2) + numcia + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        CuentaTot = 1
        conci = 1
        ' File 1 holds the 600-byte movement records, one per receipt. Its record count, LOF(1) /
        ' 600, is both the loop limit and the progress bar maximum.
        FileOpen(1, La400.Text + "MOVNOM" + numcia + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' RC1 was left on the last record printed by the previous page, so this step moves to the
        ' first unprinted record; on the first page it goes from 0 to 1.
        RC1 += 1
        numerr = 0
        mscomple = 1
        ' numdat restarts at 1 on each page and grows in vare3 for every receipt after the first.
        ' bien4 uses it to drop the gap after the second receipt of the two-receipt layout.
        numdat = 1
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        mastdlle = "####,###.##"
        FileOpen(3, La400.Text + "MSTDEP" + numcia + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        ' Every label below is reached only by GoTo, and fing returns to a caller according to the
        ' value of mascen.
        GoTo leemov
' Reached from lbl2m when the master record matches. The department code at column 191 becomes the
' key for the MSTDEP search in Segu.
depto:
        masfechap = Mid(masedo, 191, 2)
        sumsaa = 1
        GoTo Segu
' Draws the receipt heading (the company name, then the company fields with the period dates) and
' writes the same heading, a column caption and a dashed rule to file 7.
vare2:
        nomprepo = comproantig
        rfc = Strings.Left(Representante, 11)
        ' Dates are shown by putting slashes after the second and fourth characters, so "123456"
        ' becomes "12/34/56".
        mi1 = Strings.Left(mi1, 2) + "/" + Mid(mi1, 3, 2) + "/" + Strings.Right(mi1, 2)
        pr1 = Strings.Left(pr1, 2) + "/" + Mid(pr1, 3, 2) + "/" + Strings.Right(pr1, 2)
        marg2 += fuenterayado.GetHeight(e.Graphics)
        e.Graphics.DrawString(espae + Space(20) + nombr7, fuentereporte, Brushes.Black, marg1 + 1, marg2)
        marg2 += a
        e.Graphics.DrawString(espae + Space(20) + empresa7 + " " + registroimss + " " + rfc + Space(6) + mi1 + " AL " + pr1, fuentereporte, Brushes.Black, marg1 + 1, marg2)
        marg2 += a
        corg = nombr7 + empresa7 + " " + registroimss + " " + rfc
        corg1 = nomprepo + "COMPROBANTE DE PERCEPCIONES DEL " + mi1 + " AL " + pr1
        cabe1 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        ss = New String("-"c, 92)
        PrintLine(7, corg)
        PrintLine(7, corg1)
        PrintLine(7, cabe1)
        PrintLine(7, ss)
        GoTo monit
' Reads movement record RC1 and decides whether it belongs on this run. A rejected record goes to
' minha, which advances RC1 and comes back here.
leemov:
        ' Once RC1 is past the last record, sair = 1 makes vare3 leave through salida without
        ' printing.
        If RC1 > LOF(1) / 600 Then
            sair = 1
            GoTo vare3
        End If
        FileGet(1, masedo, RC1, True)
        numhabi = 1
        ' The department filter needs column 191 to equal regss and column 489 to equal regss2.
        If regss = "" Or regss = "00" Then
        Else
            If Mid(masedo, 191, 2) = regss And Mid(masedo, 489, 2) = regss2 Then GoTo regvalido
            GoTo minha
        End If
        If regaux1 = "" Then
        Else
            If Strings.Left(masedo, 4) = regaux1 Then GoTo regvalido
            GoTo minha
        End If
' Masisrhh stays 0 until the first receipt of this page is done. Each later record first passes
' through vare3 to advance numdat, then returns to bien1 through sair = 2.
regvalido:
        If Masisrhh = 0 Then
        Else
            seterfasae3 = 1
            sair = 2
            GoTo vare3
        End If
bien1:
        ' Slices the movement record into fixed-width text fields. Amounts stay as text and are
        ' converted with Val only when tested or summed.
        masdat = 1
        basegaea = Mid(masedo, 197, 8)
        alieae = Mid(masedo, 205, 8)
        fechae5 = Mid(masedo, 1, 4)
        competemss = Mid(masedo, 18, 8)
        competefonac = Mid(masedo, 26, 8)
        cveiae2 = Mid(masedo, 481, 8)
        percep36 = Mid(masedo, 36, 11)
        vacac48 = Mid(masedo, 48, 11)
        aguinald = Mid(masedo, 60, 11)
        Total1Des = Mid(masedo, 489, 2)
        TotImporChequ = nuplat + Mid(masedo, 491, 8)
        fechahasta = Mid(masedo, 12, 6)
        numerec = Mid(masedo, 425, 6)
        primadomi = Mid(masedo, 72, 11)
        memtos72 = Mid(masedo, 156, 11)
        fonacot1 = Mid(masedo, 108, 11)
        percep84 = Mid(masedo, 84, 11)
        primavac = Mid(masedo, 96, 11)
        isrfavor = nuplat + Mid(masedo, 501, 8)
        israjusub = nuplat + Mid(masedo, 509, 8)
        subserror = nuplat + Mid(masedo, 517, 8)
        isrpagar = nuplat + Mid(masedo, 525, 8)
        ajusub = nuplat + Mid(masedo, 533, 8)
        ajusubpag = nuplat + Mid(masedo, 541, 8)
        percep222 = Mid(masedo, 222, 11)
        percep234 = Mid(masedo, 234, 11)
        percep246 = Mid(masedo, 246, 11)
        percep438 = Mid(masedo, 438, 11)
        ptu = Mid(masedo, 258, 11)
        pdc3 = Mid(masedo, 270, 11)
        substit = nuplat + Mid(masedo, 281, 8)
        dai1 = nuplat + "     .00"
        salhoras = Mid(masedo, 180, 11)
        deduc289 = nuplat + Mid(masedo, 289, 8)
        deduc345 = nuplat + Mid(masedo, 345, 8)
        deduc353 = nuplat + Mid(masedo, 353, 8)
        imssded2 = nuplat + Mid(masedo, 361, 8)
        deduc449 = nuplat + Mid(masedo, 449, 8)
        percep84b = Mid(masedo, 84, 11)
        subsidio270 = Mid(masedo, 270, 11)
        ' Unless incap is "S", the amount at column 84 is zeroed in both copies, so it is neither
        ' listed nor added to the totals.
        If incap <> "S" Then
            percep84 = "       0.00"
            percep84b = "       0.00"
            percep84c = Mid(masedo, 84, 11)
        End If
        auimsso2 = nuplat + Mid(masedo, 417, 8)
        auimssp = nuplat + Mid(masedo, 337, 8)
        salrecibi = Mid(masedo, 120, 11)
        imssded = Mid(masedo, 144, 11)
        MontFoni = nuplat + Mid(masedo, 409, 8)
        septimo = nuplat + Mid(masedo, 457, 8)
        septimovac = nuplat + Mid(masedo, 465, 8)
        isrsub = Mid(masedo, 131, 12)
        infonavit = Mid(masedo, 168, 11)
        masfechap = Mid(masedo, 191, 2)
        diastrab = Mid(masedo, 297, 8)
        horastot = Mid(masedo, 305, 8)
        diasvac = Mid(masedo, 213, 8)
        ' salvac is vacation pay per vacation day and is added to the value at column 18. For
        ' example, vacac48 700 over diasvac 7 gives 100, so 250 becomes 350; if either field is
        ' zero, nothing is added.
        If Val(vacac48) > 0 And Val(diasvac) > 0 Then salvac = Val(vacac48) / Val(diasvac) Else salvac = 0
        auxcom = Val(competemss) + salvac
        ba = 8
        ' The formatted result is read back from Auxopera, the same pattern every NUMEROS call
        ' below follows.
        NUMEROS2(Auxopera, auxcom, ba)
        competemss = Auxopera
        mi1 = Mid(masedo, 6, 6)
        pr1 = Mid(masedo, 12, 6)
        nofe2 = mi1
        fechas7 = pr1
        indemn90 = Mid(masedo, 374, 11)
        indemn20 = Mid(masedo, 386, 11)
        primaanti = Mid(masedo, 398, 11)
        ' Both the first receipt and every later one, which carries seterfasae3 = 1 from
        ' regvalido, go to the master lookup.
        If Masisrhh = 0 Or seterfasae3 = 1 Then GoTo lbl2m
bigorras:
        marst = 0
        GoTo bigorras1
' Runs after each receipt. It marks that a receipt was printed, counts it, and ends the page after
' two receipts (imsso 1 or 3) or three (other values), or when the last record is reached.
sigreg:
        codant = Mid(masedo, 1, 4)
        Masisrhh = 1
        numerr = 1
        numbe = 0
        numeimpri4 += 1
        If regaux1 = "" Then
            ' Both numpan = 1 and a non-empty employee filter bypass the page-break test, leaving
            ' all records on one page.
            If numpan = 1 Then GoTo minha
            If Val(imsso) = 1 Or Val(imsso) = 3 Then
                ' finpag is reached before RC1 moves, so the next page resumes after this record.
                If numeimpri4 = 2 OrElse RC1 > LOF(1) / 600 Then GoTo finpag
            Else
                If numeimpri4 = 3 OrElse RC1 > LOF(1) / 600 Then GoTo finpag
            End If
        End If
minha:
        ProgressBar1.Value = RC1
        RC1 += 1
        GoTo leemov
' Scans master records from sumsa onward for the first four characters of the movement record.
' sumsa is not reset between receipts, so each search starts at the previous match.
lbl2m:
        ' With no matching master record, the heading and employee lines are skipped, and the
        ' whole amount at column 180 is shown as hextdob with an empty hexttrip.
        If sumsa > LOF(2) / 600 Then
            seterfasae3 = 0
            auxcom = Val(salhoras)
            ba = 11
            NUMEROS(Auxopera, auxcom, ba)
            hextdob = Auxopera
            hexttrip = ""
            GoTo bigorras
        End If
        FileGet(2, email, sumsa, True)
        If Strings.Left(email, 4) = Strings.Left(masedo, 4) Then GoTo depto
        GoTo lbl2y
monit:
        masust = Mid(email, 6, 22) + Mid(email, 127, 15)
        ' Each "$" in the name text is replaced by a space before printing.
        For impb = 1 To Len(masust)
            If Mid(masust, impb, 1) = "$" Then Mid(masust, impb, 1) = " "
        Next impb
        masut = masust
        masc = Mid(email, 28, 10) + Mid(email, 124, 3)
        maus = Mid(email, 38, 11)
        mio = Mid(email, 50, 11)
        surcof = Mid(email, 93, 18)
        uusu = Mid(email, 161, 20)
        nsmbr = Mid(masedo, 425, 6)
        fechadesde = nsmbr
        ' The working day comes from master columns 157-160 as hours and minutes and is capped at
        ' 8; for example "07" and "30" give 7.5.
        Dim horasjor As Double = Val(Mid(email, 157, 2))
        Dim minjor As Double = Val(Mid(email, 159, 2))
        Dim Auxmedm As Double = horasjor + minjor / 60
        If Auxmedm > 8 Then Auxmedm = 8
        ' When cveiae2 is positive, hextdob is competefonac times diastrab over the day length,
        ' times 2; for example 3 × (15 / 7.5) × 2 = 12. Otherwise all of column 180 goes to
        ' hextdob.
        If Val(cveiae2) > 0 And Auxmedm > 0 Then
            auxcom = Val(competefonac) * (Val(diastrab) / Auxmedm) * 2
            ba = 11
            NUMEROS(Auxopera, auxcom, ba)
            hextdob = Auxopera
        Else
            auxcom = Val(salhoras)
            ba = 11
            NUMEROS(Auxopera, auxcom, ba)
            hextdob = Auxopera
        End If
        ' hexttrip is what remains of column 180 after hextdob; with 20 and 12 it is 8. A zero or
        ' negative result fails the > 0 test below and is not listed.
        auxcom = Val(salhoras) - Val(hextdob)
        ba = 11
        NUMEROS(Auxopera, auxcom, ba)
        hexttrip = Auxopera
        ' nsmbr is reformatted for display only. fechadesde keeps the raw six characters for the
        ' date comparison in sisti12.
        nsmbr = Strings.Left(nsmbr, 2) + "/" + Mid(nsmbr, 3, 2) + "/" + Strings.Right(nsmbr, 2)
        auxcom = Val(competefonac)
        Auxopera1 = 8
        NUMEROS(Auxopera, auxcom, Auxopera1)
        compfonac8 = Auxopera
        auxcom = Val(cveiae2)
        Auxopera1 = 8
        NUMEROS(Auxopera, auxcom, Auxopera1)
        cvei8 = Auxopera
        marg2 += a
        e.Graphics.DrawString(espae + Space(3) + Strings.Left(masut, 32) + " " + masc + "   " + surcof + "   " + maus, fuentereporte, Brushes.Black, marg1, marg2)
        marg2 += a
        marg2 += a
        e.Graphics.DrawString(espae + Space(3) + uusu + "   " + nsmbr + "     " + diastrab + "     " + horastot + "   " + competemss + "    " + Strings.Right(basegaea, 3) + ":" + Strings.Right(alieae, 3) + "   " + Strings.Right(compfonac8, 5) + Strings.Right(cvei8, 5), fuentereporte, Brushes.Black, marg1, marg2)
        corg = Mid(email, 1, 4) + " " + masut + " " + uusu + diastrab + Space(16) + Strings.Right(compfonac8, 5)
        corg1 = nsmbr + " " + surcof + " " + Strings.Left(masc, 4) + Mid(masc, 5, 6) + Mid(masc, 11, 3) + " " + maus + " " + horastot + "    " + competemss + "    " + Strings.Right(basegaea, 3) + ":" + Strings.Right(alieae, 3) + "  " + Strings.Right(cvei8, 5)
        PrintLine(7, corg)
        PrintLine(7, corg1)
        ' seterfasae3 is cleared once the heading is drawn.
        seterfasae3 = 0
        GoTo bigorras
lbl2y:
        sumsa = sumsa + 1
        GoTo lbl2m
vare3:
        ' numdat grows by the receipt height, 27 for imsso 1 or 3 and 18 otherwise, and goes back
        ' to 1 when it passes 53.
        If Val(imsso) = 1 Or Val(imsso) = 3 Then numdat = numdat + 27 Else numdat = numdat + 18
        If Val(imsso) = 1 Or Val(imsso) = 3 Then
        Else
            If numdat > 53 Then
                numdat = 1
                GoTo bien2
            End If
        End If
        If numdat > 53 Then numdat = 1
bien2:
        ' sair tells vare3 where to return: 1 ends the page through salida, and 2 resumes at bien1
        ' with the record just read.
        If sair = 1 Then GoTo salida
        If sair = 2 Then GoTo bien1
Segu:
        Do
            ' Linear search of the 150-byte department records for one whose columns 4-5 equal
            ' masfechap. On a match comproantig takes columns 12-51, and with no match it keeps
            ' its previous value; both exits continue at vare2.
            If sumsaa > LOF(3) / 150 Or sumsaa < 1 Then GoTo vare2
            FileGet(3, CtlgForma, sumsaa, True)
            If Mid(CtlgForma, 4, 2) = masfechap Then
                comproantig = Mid(CtlgForma, 12, 40)
                GoTo vare2
            End If
            sumsaa = sumsaa + 1
        Loop
' Builds the two listing columns: cm9 gets the added amounts and cm10 the subtracted ones. maap
' and maustot point to the next free slot, so each holds its row count plus one.
bigorras1:
        marg2 += a
        marg2 += a
        marg2 += a
        PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")
        ' The listed Sueldo excludes septimo, which has its own row, so the two rows together show
        ' the amount at column 120 once.
        auxcom = Val(salrecibi) - Val(septimo)
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        sueldoneto = Auxopera
        ' The two values at columns 144 and 361 are listed together as one row.
        auxcom = Val(imssded) + Val(imssded2)
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        imsstot = Auxopera
        If Val(sueldoneto) > 0 Then
            cm9(maap) = "Sueldo             " + sueldoneto
            maap = maap + 1
        End If
        If Val(septimo) > 0 Then
            cm9(maap) = "Septimo Dia        " + septimo
            maap = maap + 1
        End If
        If Val(hextdob) > 0 Then
            cm9(maap) = "Horas Extras Dobles" + hextdob
            maap = maap + 1
        End If
        If Val(hexttrip) > 0 Then
            cm9(maap) = "Horas Extras Triple" + hexttrip
            maap = maap + 1
        End If
        If Val(percep222) > 0 Then
            cm9(maap) = aae + percep222
            maap = maap + 1
        End If
        If Val(percep234) > 0 Then
            cm9(maap) = aae2 + percep234
            maap = maap + 1
        End If
        If Val(percep36) > 0 Then
            cm9(maap) = aae3 + percep36
            maap = maap + 1
        End If
        If Val(percep246) > 0 Then
            cm9(maap) = aae4 + percep246
            maap = maap + 1
        End If
        If Val(percep438) > 0 Then
            cm9(maap) = aae6 + percep438
            maap = maap + 1
        End If
        If Val(isrfavor) > 0 Then
            cm9(maap) = "ISR A FAVOR ANUAL  " + isrfavor
            maap = maap + 1
        End If
        If Val(israjusub) > 0 Then
            cm9(maap) = "ISR AJUSTADO SUBSID" + israjusub
            maap = maap + 1
        End If
        If Val(subserror) > 0 Then
            cm9(maap) = "SUBSIDI PAG. ERROR " + subserror
            maap = maap + 1
        End If
        If Val(ptu) > 0 Then
            cm9(maap) = "PTU                " + ptu
            maap = maap + 1
        End If
        If Val(aguinald) > 0 Then
            cm9(maap) = "Aguinaldo          " + aguinald
            maap = maap + 1
        End If
        ' Vacations are listed net of septimovac, which has its own row, as with Sueldo.
        auxcom = Val(vacac48) - Val(septimovac)
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        vacneto = Auxopera
        If Val(vacneto) > 0 Then
            cm9(maap) = "Vacaciones         " + vacneto
            maap = maap + 1
        End If
        If Val(septimovac) > 0 Then
            cm9(maap) = "Septimo Dia Vac.   " + septimovac
            maap = maap + 1
        End If
        If Val(primavac) > 0 Then
            cm9(maap) = "Prima Vacacional   " + primavac
            maap = maap + 1
        End If
        If Val(primadomi) > 0 Then
            cm9(maap) = "Prima Dominical    " + primadomi
            maap = maap + 1
        End If
        If Val(percep84) > 0 Then
            cm9(maap) = aae5 + percep84
            maap = maap + 1
        End If
        If Val(subsidio270) > 0 Then
            cm9(maap) = "Subsidio P/ Empleo " + subsidio270
            maap = maap + 1
        End If
        If Val(indemn90) > 0 Then
            cm9(maap) = "Indem 90 Dias      " + indemn90
            maap = maap + 1
        End If
        If Val(indemn20) > 0 Then
            cm9(maap) = "Indem 20 Dias      " + indemn20
            maap = maap + 1
        End If
        If Val(primaanti) > 0 Then
            cm9(maap) = "Prima Antiguedad   " + primaanti
            maap = maap + 1
        End If
        ' The sign of isrsub decides its side. A leading "-" lists the other 11 characters as an
        ' added subsidy and sets isrret to zero. Otherwise those characters become isrret, listed
        ' as subtracted when positive, and subsidio is zero.
        If Strings.Left(isrsub, 1) = "-" Then
            subsidio = Strings.Right(isrsub, 11)
            isrret = "      0.0"
        Else
            isrret = Strings.Right(isrsub, 11)
            subsidio = "        .00"
            GoTo cont
        End If
        cm9(maap) = "Subsidio P/ Empleo " + subsidio
        maap = maap + 1
cont:
        If Strings.Left(isrsub, 1) = "-" Then
        Else
            If Val(Strings.Right(isrsub, 11)) > 0 Then
                cm10(maustot) = "ISR                " + Strings.Right(isrsub, 11)
                maustot = maustot + 1
            End If
        End If
        If Val(imssded) + Val(imssded2) > 0 Then
            cm10(maustot) = "IMSS               " + imsstot
            maustot = maustot + 1
        End If
        If Val(deduc449) > 0 Then
            cm10(maustot) = cm7 + deduc449
            maustot = maustot + 1
        End If
        If Val(isrpagar) > 0 Then
            cm10(maustot) = "ISR A PAGAR ANUAL  " + isrpagar
            maustot = maustot + 1
        End If
        If Val(ajusub) > 0 Then
            cm10(maustot) = "AJUSTE AL SUBSIDIO " + ajusub
            maustot = maustot + 1
        End If
        If Val(ajusubpag) > 0 Then
            cm10(maustot) = "AJUSTE EN SUB.PAGAD" + ajusubpag
            maustot = maustot + 1
        End If
        If Val(infonavit) > 0 Then
            cm10(maustot) = "INFONAVIT          " + infonavit
            maustot = maustot + 1
        End If
        If Val(fonacot1) > 0 Then
            cm10(maustot) = "FONACOT 1          " + fonacot1
            maustot = maustot + 1
        End If
        If Val(MontFoni) > 0 Then
            cm10(maustot) = cm6 + MontFoni
            maustot = maustot + 1
        End If
        If Val(memtos72) > 0 Then
            cm10(maustot) = cm2 + memtos72
            maustot = maustot + 1
        End If
        If Val(substit) > 0 Then
            cm10(maustot) = cm3 + substit
            maustot = maustot + 1
        End If
        If Val(deduc289) > 0 Then
            cm10(maustot) = cm4 + deduc289
            maustot = maustot + 1
        End If
        ' complet and complet2 choose the caption for the amounts at 417 and 337: 0 or 3 gives one
        ' caption and any other value the other. Both captions are 19 characters so the amount
        ' stays aligned, and values 1 and 2 also turn on the accumulated line printed later.
        If complet = 0 Or complet = 3 Then mpr2 = "Pension Alimenticia" Else mpr2 = "Fondo de Ahorro    "
        If Val(auimsso2) > 0 Then
            cm10(maustot) = mpr2 + auimsso2
            maustot = maustot + 1
        End If
        If complet2 = 0 Or complet2 = 3 Then mpr1 = "Pension Alimenticia" Else mpr1 = "Fondo de Ahorro    "
        If Val(auimssp) > 0 Then
            cm10(maustot) = mpr1 + auimssp
            maustot = maustot + 1
        End If
        If Val(deduc353) > 0 Then
            cm10(maustot) = cm5 + deduc353
            maustot = maustot + 1
        End If
        If Val(deduc345) > 0 Then
            cm10(maustot) = cm8 + deduc345
            maustot = maustot + 1
        End If
        ' The longer column drives the rows: with more added rows the first loop runs until ba
        ' reaches maap, otherwise lag runs until ba reaches maustot. For example, maap = 4 and
        ' maustot = 2 print three rows, with a subtracted entry only on the first.
        If maap > maustot Then
        Else
            GoTo lag
        End If
        For ba = 1 To 24
            If ba = maap Then Exit For
            ' Each row shows the 19-character label and characters 22-30 of the entry, which are
            ' the last nine characters of the 11-wide amount.
            corg = Space(2) + Mid(cm9(ba), 1, 19) + Mid(cm9(ba), 22, 9)
            If ba >= maustot Then corg1 = " " Else corg1 = Space(9) + Mid(cm10(ba), 1, 19) + Mid(cm10(ba), 22, 9)
            e.Graphics.DrawString(espae + corg + corg1, fuentereporte, Brushes.Black, marg1, marg2)
            marg2 += a
            PrintLine(7, corg + corg1)
        Next
' For imsso other than 1 or 3, the listing is padded with blank rows from ba to tam3 so every
' receipt has the same height. When two receipts are already done (nuplat77 = 2), one row fewer is
' added.
bien9a:
        If Val(imsso) = 1 Or Val(imsso) = 3 Then GoTo lagn
        Auxlong = tam3
        If nuplat77 = 2 Then Auxlong = tam3 - 1
        For For44 = ba To Auxlong
            e.Graphics.DrawString(espae + " ", fuentereporte, Brushes.Black, marg1, marg2)
            marg2 += a
            corg = " "
            PrintLine(7, corg)
        Next For44
        GoTo lagn
lag:
        For ba = 1 To 24
            If ba = maustot Then GoTo bien9a
            If ba >= maap Then corg = Space(30) Else corg = Space(2) + Mid(cm9(ba), 1, 19) + Mid(cm9(ba), 22, 9)
            e.Graphics.DrawString(espae + corg + Space(9) + Mid(cm10(ba), 1, 19) + Mid(cm10(ba), 22, 9), fuentereporte, Brushes.Black, marg1, marg2)
            marg2 += a
            corg1 = Space(9) + Mid(cm10(ba), 1, 19) + Mid(cm10(ba), 22, 9)
            PrintLine(7, corg + corg1)
        Next
' For imsso 1 or 3, the padding runs to lineas7 instead.
lagn:
        If Val(imsso) = 1 Or Val(imsso) = 3 Then
            For For44 = ba To lineas7
                e.Graphics.DrawString(espae + " ", fuentereporte, Brushes.Black, marg1, marg2)
                PrintLine(7, " ")
                marg2 += a
            Next
        End If
        corg = Space(50) + "-----------" + Space(3) + "                 -----------"
        PrintLine(7, corg)
        ' tot sums the added amounts at full value, including all of column 180 (not split into
        ' hextdob and hexttrip) and vacac48 (not vacneto).
        tot = Val(salhoras) + Val(percep222) + Val(percep234) + Val(percep36) + Val(percep246) + Val(percep438) + Val(ptu) + Val(aguinald) + Val(vacac48) + Val(primavac) + Val(primadomi) + Val(isrfavor) + Val(israjusub) + Val(subserror) + Val(percep84) + Val(subsidio270) + Val(indemn90) + Val(indemn20) + Val(primaanti)
        ' total is the net amount, the added sum compleptua minus the subtracted sum relle; for
        ' example 1000 added and 150 subtracted give 850, printed after NETO A PAGAR.
        total = Val(salrecibi) + tot + Val(subsidio) - (Val(imssded) + Val(memtos72) + Val(deduc345) + Val(deduc353) + Val(imssded2) + Val(deduc449) + Val(isrpagar) + Val(ajusub) + Val(ajusubpag) + Val(auimsso2) + Val(auimssp) + Val(substit) + Val(deduc289) + Val(infonavit) + Val(fonacot1) + Val(MontFoni) + Val(isrret))
        auxcom = Val(salrecibi) + tot + Val(subsidio)
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        compleptua = Auxopera
        auxcom = Val(imssded) + Val(isrret) + Val(memtos72) + Val(deduc345) + Val(deduc353) + Val(imssded2) + Val(deduc449) + Val(isrpagar) + Val(ajusub) + Val(ajusubpag) + Val(auimsso2) + Val(auimssp) + Val(substit) + Val(deduc289) + Val(infonavit) + Val(fonacot1) + Val(MontFoni)
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        relle = Auxopera
        auxcom = total
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        past = Auxopera
        e.Graphics.DrawString(espae + Space(19) + compleptua + Space(26) + relle, fuentereporte, Brushes.Black, marg1, marg2)
        marg2 += a
        corg = Space(30) + "                    " + compleptua + Space(3) + "                 " + relle
        PrintLine(7, corg)
        corg = "                          " + Space(37) + "                  -----------"
        PrintLine(7, corg)
        If Val(imsso) = 1 Or Val(imsso) = 3 Then
        Else
            GoTo bien6
        End If
        marg2 += a
        ' The net line is drawn twice, with the second copy one unit to the right so the text
        ' prints heavier; the second copy repeats only the net part.
        e.Graphics.DrawString(espae + "Subsidio P/ Empleo calculado         = " + TotImporChequ + Space(13) + "NETO A PAGAR     $" + past, fuentereporte, Brushes.Black, marg1, marg2)
        e.Graphics.DrawString(espae + "                                     = " + Space(24) + "NETO A PAGAR     $" + past, fuentereporte, Brushes.Black, marg1 + 1, marg2)
        corg = "Subsidio P/ Empleo calculado         = "
        corg1 = TotImporChequ
        cabe1 = Space(13) + "NETO A PAGAR     $" + past
        PrintLine(7, corg + corg1 + cabe1)
        ' If the first fund is on (complet 1 or 2 with an amount at 417), its accumulated total is
        ' computed through sisti12 with mascen = 1 and returns at areae. Otherwise bien3 checks
        ' the second fund. With neither fund on, a separator line is written and the receipt ends
        ' at bien7.
        If (complet = 1 Or complet = 2) And Val(auimsso2) > 0 Then
        Else
            If (complet2 = 1 Or complet2 = 2) And Val(auimssp) > 0 Then GoTo bien3
            marg2 += a
            e.Graphics.DrawString(espae + Space(62) + "                   ", fuentereporte, Brushes.Black, marg1, marg2)
            PrintLine(7, Space(62) + "                   ===========")
            GoTo bien7
        End If
        faux5 = 0
        mastsdm = Strings.Left(masedo, 4)
        mascen = 1
        GoTo sisti12
areae:
        ' The accumulated line doubles both the file 6 sum and the current amount; faux5 300 and
        ' auimsso2 50 give 700.
        auxcom = faux5 * 2 + Val(auimsso2) * 2
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        AguiSum = Auxopera
        marg2 += a
        e.Graphics.DrawString(espae + "                          Ahorro Patron " + auimsso2 + " Ahorro Acumulado " + AguiSum, fuentereporte, Brushes.Black, marg1, marg2)
        corg = "                          Ahorro Patron " + auimsso2 + " Ahorro Acumulado " + AguiSum + "==========="
        PrintLine(7, corg)
bien3:
        If (complet2 = 1 Or complet2 = 2) And Val(auimssp) > 0 Then
        Else
            GoTo bien7
        End If
        ' Same steps for the second fund, using the amounts at 337 and mascen = 4, returning at
        ' areaw.
        faux3 = 0
        mastsdm = Strings.Left(masedo, 4)
        mascen = 4
        GoTo sisti12
areaw:
        auxcom = faux3 * 2 + Val(auimssp) * 2
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        AguiSum1 = Auxopera
        marg2 += a
        e.Graphics.DrawString(espae + "                          Ahorro Patron " + auimssp + " Ahorro Acumulado " + AguiSum1, fuentereporte, Brushes.Black, marg1, marg2)
        corg = "                          Ahorro Patron " + auimssp + " Ahorro Acumulado " + AguiSum1 + "==========="
        PrintLine(7, corg)
' Closing block: the company name, the text lines aa50-aa55 and a signature line, each also
' written to file 7. nuplat77 then counts the finished receipt.
bien7:
        marg2 += a
        e.Graphics.DrawString(espae + Space(18) + "Recibi de " + nombr7, fuentereporte, Brushes.Black, marg1, marg2)
        PrintLine(7, "Recibi de " + nombr7)
        marg2 += a
        e.Graphics.DrawString(espae + Space(18) + Strings.Left(aa55, 32) + Strings.Left(aa54, 32), fuentereporte, Brushes.Black, marg1, marg2)
        PrintLine(7, Space(18) + Strings.Left(aa55, 32) + Strings.Left(aa54, 32))
        marg2 += a
        e.Graphics.DrawString(espae + Space(18) + Strings.Left(aa53, 32) + Strings.Left(aa52, 32), fuentereporte, Brushes.Black, marg1, marg2)
        PrintLine(7, Space(18) + Strings.Left(aa53, 32) + Strings.Left(aa52, 32))
        marg2 += a
        e.Graphics.DrawString(espae + Space(18) + Strings.Left(aa51, 32) + Strings.Left(aa50, 32), fuentereporte, Brushes.Black, marg1, marg2)
        PrintLine(7, Space(18) + Strings.Left(aa51, 32) + Strings.Left(aa50, 32))
        marg2 += a
        e.Graphics.DrawString(espae + " ", fuentereporte, Brushes.Black, marg1, marg2)
        PrintLine(7, " ")
        marg2 += a
        e.Graphics.DrawString(espae + Space(38) + "_________________________", fuentereporte, Brushes.Black, marg1, marg2)
        PrintLine(7, Space(38) + "-------------------------")
        marg2 += a
        e.Graphics.DrawString(espae + Space(38) + "  RECIBI DE CONFORMIDAD. ", fuentereporte, Brushes.Black, marg1, marg2)
        PrintLine(7, Space(38) + "  RECIBI DE CONFORMIDAD. ")
        nuplat77 = nuplat77 + 1
        GoTo bien4
' Single-line ending used when imsso is not 1 or 3. It shows the right eight characters of
' TotImporChequ and the net amount.
bien6:
        e.Graphics.DrawString(espae + Space(2) + "Sub p/ Empleo calculado =" + Strings.Right(TotImporChequ, 8) + "                     " + past, fuentereporte, Brushes.Black, marg1, marg2)
        marg2 += a
        corg = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(TotImporChequ, 8) + "   NETO A PAGAR $" + past
        PrintLine(7, corg)
        nuplat77 = nuplat77 + 1
        GoTo bien4
' This path and agie, bienete and bien9 compute the same accumulated totals, but in file 7 they
' print them on the line that also holds RECIBI DE CONFORMIDAD. They are reached from fing for
' mascen 2 and 3.
bienaho:
        auxcom = faux5 * 2 + Val(auimsso2) * 2
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        AguiSum = Auxopera
        If (complet2 = 1 Or complet2 = 2) And Val(auimssp) > 0 Then
        Else
            GoTo bienete
        End If
        faux3 = 0
        mastsdm = Strings.Left(masedo, 4)
        mascen = 3
        GoTo sisti12
agie:
        auxcom = faux3 * 2 + Val(auimssp) * 2
        Auxopera1 = 11
        NUMEROS(Auxopera, auxcom, Auxopera1)
        AguiSum1 = Auxopera
bienete:
        If (complet = 1 Or complet = 2) And Val(auimsso2) > 0 Then
        Else
            If (complet2 = 1 Or complet2 = 2) And Val(auimssp) > 0 Then GoTo bien9
            marg2 += a
            e.Graphics.DrawString(espae + "                         " + Space(37) + "                  ", fuentereporte, Brushes.Black, marg1, marg2)
            corg = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
            PrintLine(7, corg)
            nuplat77 = nuplat77 + 1
            GoTo bien4
        End If
        marg2 += a
        e.Graphics.DrawString(espae + "                          Ahorro Patron " + auimsso2 + " Ahorro Acumulado " + AguiSum, fuentereporte, Brushes.Black, marg1, marg2)
        corg = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + auimsso2 + " Ahorro Acumulado " + AguiSum + "==========="
        PrintLine(7, corg)
        nuplat77 = nuplat77 + 1
        GoTo bien4
bien9:
        marg2 += a
        e.Graphics.DrawString(espae + "                          Ahorro Patron " + auimssp + " Ahorro Acumulado " + AguiSum1, fuentereporte, Brushes.Black, marg1, marg2)
        corg = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + auimssp + " Ahorro Acumulado " + AguiSum1 + "==========="
        PrintLine(7, corg)
        nuplat77 = nuplat77 + 1
' numlin blank rows are added between receipts. They are left out after the third receipt of the
' three-receipt layout, where nuplat77 restarts at 0, and after the second receipt of the
' two-receipt layout (numdat >= 27).
bien4:
        If (Val(imsso) = 0 Or Val(imsso) = 2) And nuplat77 = 3 Then
            nuplat77 = 0
        Else
            If Val(imsso) = 1 Or Val(imsso) = 3 Then
                If numdat >= 27 Then GoTo bien5
            End If
            For ma14 = 1 To numlin
                marg2 += a
            Next ma14
            corg = New String(" "c, 92)
            For ma14 = 1 To numlin
                PrintLine(7, corg)
            Next ma14
        End If
' Clears the listing rows and counters so the next receipt starts empty. Only rows 1-24 are
' cleared, the same range the listing loops print.
bien5:
        For ba = 1 To 24
            cm9(ba) = ""
            cm10(ba) = ""
        Next
        maustot = 1
        maap = 1
        GoTo sigreg
salida:
        GoTo qqqqqq
' Finds the file 6 records whose first four characters equal mastsdm. For each one dated within
' the receipt period, column 417 is added to faux5 and column 337 to faux3. The search assumes
' file 6 is ordered by that code.
sisti12:
        ' The search starts at the last record and moves by a step that halves each round
        ' (Masdif02 and Apuntador), narrowing toward the code. It gives up through fing when the
        ' step falls below 0.01.
        Rapetqhault = LOF(6) / 600
        masdif = LOF(6) / 600
        con10 = Int(masdif)
        seterfasae3 = masdif - con10 + 1
        Masdif02 = Rapetqhault
        Apuntador = masdif
        ' An empty file 6 leaves both sums at 0.
        If LOF(6) / 600 = 0 Then
        Else
            Do
                If Rapetqhault < 1 Then Rapetqhault = 1
                If Rapetqhault > LOF(6) / 600 Then Rapetqhault = LOF(6) / 600
                FileGet(6, plc, Rapetqhault, True)
                If Apuntador < 0.01 Then GoTo fing
                Masdif02 = Masdif02 / 2
                Apuntador = Apuntador / 2
                codigo = Mid(plc, 1, 4)
                If codigo = mastsdm Then Exit Do
                If codigo > mastsdm Then
                    Rapetqhault = Rapetqhault - Masdif02
                    masdif = masdif - Apuntador
                    Rapetqhault = Int(masdif)
                    con10 = Int(masdif)
                    seterfasae3 = masdif - con10 + 1
                ElseIf codigo < mastsdm Then
                    Rapetqhault = Rapetqhault + Masdif02
                    masdif = masdif + Apuntador
                    Rapetqhault = Int(masdif)
                    con10 = Int(masdif)
                    seterfasae3 = masdif - con10 + 1
                Else
                    Exit Do
                End If
            Loop
            ' From the position found, the loop steps back while codes are not below mastsdm, so
            ' the forward scan starts just before the first record with that code, or at record 1.
            Do
                If Rapetqhault <= 0 Then
                    Rapetqhault = 1
                    Exit Do
                End If
                If Rapetqhault > LOF(6) / 600 Then GoTo fing
                FileGet(6, plc, Rapetqhault, True)
                cad = plc
                codigo = Mid(cad, 1, 4)
                If codigo < mastsdm Then Exit Do
                Rapetqhault = Rapetqhault - 1
            Loop
            ' Scans forward until a larger code or the end of the file, checking every record with
            ' the same code against the period.
            Do
                If Rapetqhault > LOF(6) / 600 Then Exit Do
                FileGet(6, plc, Rapetqhault, True)
                cad = plc
                codigo = Mid(cad, 1, 4)
                If codigo > mastsdm Then Exit Do
                If codigo = mastsdm Then
                    ' The period runs from the six characters at column 425 of the movement record
                    ' to fechahasta, taken from column 12.
                    If Val(numerec) > 1 Then fechadesde = numerec
                    fechamov = Mid(cad, 12, 6)
                    ' Each six-character value has its pairs reversed and a prefix added: "20"
                    ' when the new leading pair is 00-25 and "19" otherwise. So "123456" becomes
                    ' "19563412", and plain string comparison can order the values.
                    fechamov2 = Mid(fechamov, 5, 2) + Mid(fechamov, 3, 2) + Mid(fechamov, 1, 2)
                    If Mid(fechamov2, 1, 2) >= "00" And Mid(fechamov2, 1, 2) <= "25" Then siglo1 = "20" Else siglo1 = "19"
                    fechamov2 = siglo1 + fechamov2
                    fechaini = Mid(fechadesde, 5, 2) + Mid(fechadesde, 3, 2) + Mid(fechadesde, 1, 2)
                    If Mid(fechaini, 1, 2) >= "00" And Mid(fechaini, 1, 2) <= "25" Then siglo2 = "20" Else siglo2 = "19"
                    fechaini = siglo2 + fechaini
                    fechafin = Mid(fechahasta, 5, 2) + Mid(fechahasta, 3, 2) + Mid(fechahasta, 1, 2)
                    If Mid(fechafin, 1, 2) >= "00" And Mid(fechafin, 1, 2) <= "25" Then siglo3 = "20" Else siglo3 = "19"
                    fechafin = siglo3 + fechafin
                    If fechamov2 >= fechaini And fechamov2 <= fechafin Then
                        faux5 = faux5 + Val(Mid(cad, 417, 8))
                        faux3 = faux3 + Val(Mid(cad, 337, 8))
                    End If
                End If
                Rapetqhault = Rapetqhault + 1
            Loop
        End If
' fing returns to the caller that set mascen: 1 goes to areae, 2 to bienaho, 3 to agie and 4 to
' areaw.
fing:
        If mascen = 1 Then GoTo areae
        If mascen = 2 Then GoTo bienaho
        If mascen = 3 Then GoTo agie
        If mascen = 4 Then GoTo areaw
finpag:
        ' RC1 still points at the last record printed, so more pages follow only while a record
        ' after it passes the same filter.
        e.HasMorePages = QuedaRecibo(RC1, regss, regss2, regaux1)
' Every exit ends here. FileClose() with no argument closes all open file numbers, including the
' text copy in file 7.
qqqqqq:
        FileClose()
        ProgressBar1.Visible = False
        fuentereporte.Dispose()
        fuenterayado.Dispose()
        ' fuenteraya is created only when imsso is 0, so it is checked before disposal.
        If fuenteraya IsNot Nothing Then fuenteraya.Dispose()
    End Sub
End Class
