' Works out the gross pay for a weekly, biweekly or monthly period that leaves a requested net
' amount after income tax, social-security withholding and a percentage of other deductions. It
' then writes the result either to the page of the print event or into List1. Rate tables are read
' from text files chosen by a company code. A daily salary equal to the net target per day is the
' first guess, and control loops through GoTo labels, recomputing tax and contributions and
' nudging the salary until net pay meets the target. The first pass treats the entered amount as
' the gross, and its figures are kept beside the final ones, giving a gross-based row and a
' net-based row, or, with RECORD8 equal to 1, two full worker and employer breakdowns. Money is
' held in cents until the printing stages divide by 100.
Partial Public Class duro35
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has the shape of a PrintPage handler, but whether anything is drawn on e1.Graphics depends
    ''' on RECORD7; other values send the same rows to List1. All state is local, so each call
    ''' reloads every setting and table file from disk.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim causa As String
        Dim diasactual, diasinicio, diasacum As Double
        Dim txtriesgo, txtprima, txtcero1 As String
        Dim dcvp, dretp, dgmpp, dcfp, dexcp, dinvp, ddinerop, dcvt, drett, dgmpt, dcft, dexct, dinvt, ddinerot As Double
        Dim integrado1, liquido1, otros1, isr1, rcv1, imss1, devengado1, diario1 As Double
        Dim textodev As String
        Dim isrdev, imssdev, devdev, bruto1, ddiasubc, factorextra, subsidiotabla, isrprimero, cuotafija, limiteinf As Double
        Dim letra As String
        Dim aportacmen, aplica As Double
        Dim ultimo As String
        Dim diast2 As Double
        Dim textoliq As String
        Dim isrliq, imssliq, devliq, netoanterior, percepcionesextra, neto, deduccion3, deduccion2, deduccion1 As Double
        Dim foliosueldoxxxx, foliosueldoxxxxxx, foliosueldoxxx, factorint, brutoextra, sema2, diasvac, subsidio As Double
        Dim tratamiento As String
        Dim ajuisr, impuestoisr As Double
        Dim nomperiodo As String
        Dim diasper, siminimo, UIT As Double
        Dim esp12 As String
        Dim numeropp As Double
        Dim tablass As String
        Dim seg4, seg3, seg2, seg1 As Double
        Dim cia, b17 As String
        Dim min2, min1, lx5, lx4 As Double
        Dim lx3 As Single
        Dim lx2, lx1, lx, canon, epson As Double
        Dim lin As String
        Dim record8, record As Double
        Dim paso As String
        Dim st1, st2, min4 As Double
        Dim nlinea, nlinea1, nlinea2, nlinea3, nlinea4, nlinea5, nlinea6, nlinea7, nlinea8, nlinea9, yelo As Single
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Input)
        Input(1, causa)
        FileClose(1)
        Dim diasultimo, antiguedadanos, antiguedaddias, diastotales, diafin, mesdia, anos, anohoy As Double
        Dim fechahoy As String
        Dim anoalta As Double
        Dim siglo, fechaalta, txtporctot, txtporcp, txtporct As String
        Dim porctotal, porcpat As Double
        Dim txttotalg, txttotalp, txttotalt As String
        Dim totalgral, totalpat, totaltrab As Double
        Dim txtimpnom, txtcero5 As String
        Dim impnomina As Double
        Dim txtisr, txtcero4, txtinfonavit, txtcero3 As String
        Dim infonavit As Double
        Dim txtcvtot, txtcvp, txtcvt, txtrettot, txtretp, txtrett, txtimsstot, txtimssp, txtimsst, txtguarderia, txtcero2 As String
        Dim topeaux, guarderia, riesgotrabajo As Double
        Dim txtinvtot, txtinvp, txtinvt, txtgmtot, txtgmp, txtgmt, txtdintot, txtdinp, txtdint, txtexctot, txtexcp, txtexct, txtcftot, txtcfp, txtcft, txtintper, txtintegrado, txtsalario, txtdiario As String
        Dim devengadoper, salintegrado, pasada As Double
        Dim titulo As String
        Dim totalimss, cesantiap, cesantiat, retirop, retirot, invalidezp, invalidezt, gastosmedp, gastosmedt, dinerop, dinerot, excedentep, excedentet, cuotafijap, cuotafijat As Double
        Dim txtintegrado2, txtliquido2, txtotros2, txtisr2, txtrcv2, txtimss2, txtdevengado2, txtdiario2, txtintegrado1, txtliquido1, txtotros1, txtisr1, txtrcv1, txtimss1, txtdevengado1, txtdiario1 As String
        Dim limiteinf2, subsidiocero, impmarginal, excedente, tasaexc, bruto2, bulcis, sumapat, porctrab As Double
        Dim israjustado, difisr, isranual2, isranual1, importe, cumpli, xdiast, pv, diast, varsisr, varisi, marcaq As Double
        Dim ajuste, diferencia, resultado, bensemanaxx As Double
        Dim rcvtrab, pcvp, pcvt, pretp, prett, pcfp, pcft, baseexc, pexcp, pexct, topea, topeb, pgmpp, pgmpt, pinvp, pinvt, otrasded, pdinerop, pdinerot, sdi, basecot, sumadiaria As Double
        Dim extrasdia, triples, dobles, horasdobles, horastriples, comisiondia, primadom, aguinaldodia, primavacdia, porprima, diasagui, sueldodia, bruto, subsidioper, isrredondeo, salario, totalis, diasnomina As Double
        Dim UITxxx As String
        Dim mca3 As Double
        Dim mca1, mca, p15, eptxxx, eptx, topetexto As String
        Dim tope As Double
        Dim mascara, mascara2 As String
        Dim diasdemes, opi As Double
        Dim eptxx, esp1 As String
        Dim iteraciones, marcaiter, varis, varislx, xdiasubc, xultimo, lec3, xldias, ddiasisr As Double
        Dim factor3, factor2 As String
        Dim encierra2, convacfina, encierra3, contadori, contadorx As Double
        Dim columna2, columna As Double
        Dim paso1 As String
        Dim xbi As Double
        Dim varx, paso2 As String
        Dim topeaccidente, porcesantia, vecesmin, vecesuma, umadiaria As Double
        Dim idio As String
        Dim rec7 As String = New String(" "c, 48)
        Dim letras3 As String = New String(" "c, 48)
        Dim rec8 As String = New String(" "c, 48)
        ' RECORD7 picks the output: 2 draws on the printed page, any other value adds rows to
        ' List1. RECORD8 equal to 1 swaps the two-row summary for the detailed worker and employer
        ' breakdown and also makes Text7 supply the rate used on the work-accident line.
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Input)
        Input(1, record)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input)
        Input(1, record8)
        FileClose(1)
        ' These files sit in the folder named by La400.Text and give the font name, sizes and line
        ' settings; of the eight size values only lx3 is used, as the point size of the report
        ' font.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, lin)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, epson)
        Input(1, canon)
        Input(1, lx)
        Input(1, lx1)
        Input(1, lx2)
        Input(1, lx3)
        Input(1, lx4)
        Input(1, lx5)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        ' Of the line settings, nlinea9 becomes the width of the blank indent idio put in front of
        ' every drawn row, and yelo selects bold type when it is non-zero and regular type when it
        ' is zero.
        Input(1, nlinea)
        Input(1, nlinea1)
        Input(1, nlinea2)
        Input(1, nlinea3)
        Input(1, nlinea4)
        Input(1, nlinea5)
        Input(1, nlinea6)
        Input(1, nlinea7)
        Input(1, nlinea8)
        Input(1, nlinea9)
        idio = Space(CInt(nlinea9))
        Input(1, yelo)
        FileClose(1)
        Dim currentY3 As Single = e1.MarginBounds.Left
        Dim LineHeight3 As Single
        ' Drawing starts 100 units left of the page's left margin.
        Dim lMargin3 As Single = e1.MarginBounds.Left - 100
        Dim helv18 As System.Drawing.Font
        If yelo = 0 Then
            helv18 = New Font(lin, lx3, FontStyle.Regular)
        Else
            helv18 = New Font(lin, lx3, FontStyle.Bold)
        End If
        ' LineHeight2 is the running y position. Each drawn row adds one font height before
        ' drawing, so the first row sits two heights below the top of the page.
        Dim LineHeight2 As Single = helv18.GetHeight(e1.Graphics)
        LineHeight3 = helv18.GetHeight(e1.Graphics)
        ' MCIA.TXT names the company, and its FEDIA file holds a value whose last two characters
        ' select which set of ISS, MIN, SEG and TAR tables is loaded, so each of those files must
        ' exist for that suffix.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cia)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & cia & ".TXT", OpenMode.Input)
        Input(1, paso)
        FileClose(1)
        FileOpen(1, La400.Text & "ISS" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, st1)
        Input(1, st2)
        FileClose(1)
        ' NUMEROS fills b17 from columna and the width code columna2. TextBox2 gives the payroll
        ' tax percent kept as text in paso1, and TextBox1 gives a surcharge stored as a fraction
        ' in xbi, so a value reading 15 becomes 0.15.
        columna = Val(TextBox2.Text)
        columna2 = 4
        NUMEROS(b17, columna, columna2)
        paso1 = b17
        columna = Val(TextBox1.Text)
        columna2 = 5
        NUMEROS(b17, columna, columna2)
        paso2 = b17
        xbi = Val(paso2) / 100
        ' varx is the surcharge fraction as text, right-aligned to three characters for the
        ' payroll tax line.
        varx = Str(xbi)
        varx = Strings.Right("   " & varx, 3)
        ' MIN1, MIN2 and MIN4 are per-day amounts handled as cents. MIN2 is the unit behind the
        ' contribution caps (3 or 25 times it, or seg3 times it), and MIN4 feeds the second test
        ' on the employer CESANTIA rate.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, min1)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN2" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, min2)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, min4)
        FileClose(1)
        ' SEG1 to SEG4 are percentages. SEG1 sets the employer fixed fee. SEG2 and SEG4 set the
        ' worker and employer shares on the excess over three times MIN2. SEG3 is the multiple of
        ' MIN2 that caps the disability, CESANTIA and housing amounts.
        FileOpen(1, La400.Text & "SEG1" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, seg1)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG2" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, seg2)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG3" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, seg3)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG4" & Strings.Right(paso, 2) & ".TXT", OpenMode.Input)
        Input(1, seg4)
        FileClose(1)
        ' TAR1 on channel 3 and TAR2 on channel 6 are random files of 48-character records read as
        ' 12-character numbers: lower limit, upper limit, then a fixed amount and a percent rate
        ' in TAR1, or the subsidy amount in TAR2. Both stay open through every pass and are
        ' released by the FileClose calls that end the method.
        FileOpen(3, La400.Text & "TAR1" & Strings.Right(paso, 2) & ".TXT", OpenMode.Random, , , 48)
        ' convacfina is the TAR1 record number for the bracket search and must be 1 when a search
        ' starts; each path that finishes a search puts it back to 1.
        contadorx = 1
        contadori = 1
        encierra3 = 1
        convacfina = 1
        encierra2 = 0
        factor2 = Space(2)
        factor3 = "##.##"
        ddiasisr = 1
        xldias = 1
        lec3 = 1
        xultimo = 1
        FileOpen(6, La400.Text & "TAR2" & Strings.Right(paso, 2) & ".TXT", OpenMode.Random, , , 48)
        ' xdiasubc is the TAR2 record number for the subsidy search, reset to 1 after each lookup.
        xdiasubc = 1
        varislx = 0
        varis = 0
        marcaiter = 0
        iteraciones = 0
        esp1 = Combo1.Text
        If esp1 = "S" Then
            eptxx = "M"
            tablass = "6"
            numeropp = 1
        End If
        opi = 1
        If esp1 = "Q" Then
            diasdemes = 2
        Else
            diasdemes = Val(esp12)
        End If
        mascara2 = "####,###.##"
        mascara = "###,###.##"
        tope = 1500
        topetexto = "600"
        ' Text2 overrides the day count for monthly periods only, so 31 turns siminimo and diasper
        ' into 3100.
        If esp1 = "M" Then
            eptx = Text2.Text
        Else
            eptx = ""
        End If
        ' Text3 is the net pay wanted for the period; diasnomina keeps it in cents, the unit of
        ' every amount inside the loop.
        eptxxx = Text3.Text
        p15 = Combo2.Text
        ' Blank Combo2 and Combo3 count as S. Combo2 other than S drops every social-security
        ' share and the accident, daycare and housing lines. Combo3 equal to N zeroes the income
        ' tax and subsidy.
        If p15 = "" Or p15 = "  " Then
            p15 = "S"
        End If
        mca = Combo3.Text
        If mca = "" Or mca = "  " Then
            mca = "S"
        End If
        ' Text6 is a percent of gross taken as other deductions, so 2 with a gross of 500000 cents
        ' gives 10000.
        mca1 = Text6.Text
        If mca1 = "" Or mca1 = "  " Then
            mca1 = "0"
        End If
        mca3 = Val(mca1)
        ' UIT stays zero unless RECORD8 is 1. Text7 reading 0.5 gives 0.005, which is applied to
        ' the integrated pay on the accident line.
        If record8 = 1 Then
            UITxxx = Text7.Text
            UIT = Val(UITxxx)
            UIT = UIT / 100
        End If
        diasnomina = Val(eptxxx) * 100

        ' Without a hire date in Text9, 12 vacation days and factor 1.0493 are used. Otherwise
        ' Vacaciones is given the years of service to fill diasvac and factorint.
        If Text9.Text = "" Then
            diasvac = 12
            factorint = 1.0493
        Else
            ' DateString is month-day-year, so fechahoy is rebuilt as ddMMyyyy, and the hire date
            ' is brought to the same layout below.
            fechahoy = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 4)
            ' Text9 is read as a number, the sign space that Str puts in front is dropped, and
            ' zeros pad it to six digits, so 10590 becomes 010590. Two-digit years above 25 go in
            ' the 1900s and the rest in the 2000s, giving 01051990.
            fechaalta = Str(Val(Text9.Text))
            fechaalta = Strings.Right("000000" & Strings.Right(fechaalta, Len(fechaalta) - 1), 6)
            If Strings.Right(fechaalta, 2) > "25" Then
                siglo = "19"
            Else
                siglo = "20"
            End If
            fechaalta = Strings.Left(fechaalta, 4) & siglo & Strings.Right(fechaalta, 2)
            anoalta = Val(Strings.Right(fechaalta, 4))
            anohoy = Val(Strings.Right(fechahoy, 4))
            ' anos counts the calendar years strictly between the hire year and the current year:
            ' someone hired last year gives 0, and someone hired this year gives -1, which skips
            ' the day counting.
            anos = anohoy - anoalta - 1
            If anos >= 0 Then
                mesdia = Val(Mid(fechaalta, 3, 2))
                ' Each DIAMES call fills diasacum and diasdemes for month mesdia. aplica and
                ' diafin built from them are treated as positions in the year, and diafin - aplica
                ' + 1 counts the days between two positions inclusive: first from the hire date to
                ' 31 December, then from 1 January to today.
                DIAMES(mesdia, diasacum, diasdemes)
                aplica = diasacum - (diasdemes - Val(Strings.Left(fechaalta, 2)))
                mesdia = 12
                DIAMES(mesdia, diasacum, diasdemes)
                diafin = diasacum - (diasdemes - 31)
                diasinicio = diafin - aplica + 1
                mesdia = 1
                DIAMES(mesdia, diasacum, diasdemes)
                aplica = diasacum - (diasdemes - 1)
                mesdia = Val(Mid(fechahoy, 3, 2))
                DIAMES(mesdia, diasacum, diasdemes)
                diafin = diasacum - (diasdemes - Val(Strings.Left(fechahoy, 2)))
                diasactual = diafin - aplica + 1
                diastotales = Int(anos * 365) + diasinicio + diasactual
            End If
            ' Comparing month-day strings tells whether this year's anniversary is still ahead. If
            ' it is, service is the full years between plus the days left in the hire year and the
            ' days so far this year. Otherwise it is anos + 1 years at 365.25 days plus the days
            ' since the hire month and day.
            If Mid(fechaalta, 3, 2) & Mid(fechaalta, 1, 2) > Mid(fechahoy, 3, 2) & Mid(fechahoy, 1, 2) Then
                diastotales = Int(anos * 365) + diasinicio + diasactual
                antiguedaddias = diastotales
                antiguedadanos = antiguedaddias / 365
                Vacaciones(antiguedadanos, diasvac, factorint)
                diasultimo = diasinicio + diasactual
                If antiguedaddias > 365 Then antiguedaddias = diasultimo
            Else
                diastotales = Int((anos + 1) * 365.25)
                mesdia = Val(Mid(fechaalta, 3, 2))
                DIAMES(mesdia, diasacum, diasdemes)
                aplica = diasacum - (diasdemes - Val(Strings.Left(fechaalta, 2)))
                mesdia = Val(Mid(fechahoy, 3, 2))
                DIAMES(mesdia, diasacum, diasdemes)
                diafin = diasacum - (diasdemes - Val(Strings.Left(fechahoy, 2)))
                antiguedaddias = diastotales + (diafin - aplica + 1)
                antiguedadanos = antiguedaddias / 365
                Vacaciones(antiguedadanos, diasvac, factorint)
                diasultimo = diafin - aplica + 1
                If antiguedaddias > 365 Then antiguedaddias = diasultimo
            End If
        End If

        ' siminimo and diasper hold the period's day count times 100: 700 for a week, 1500 for a
        ' fortnight, 3000 for a month. diasper / 100 is the day count used in every per-period
        ' cap.
        If esp1 = "S" Then
            siminimo = 600
            diasper = 700
            nomperiodo = "SEMANAL  "
        End If
        If esp1 = "Q" Then
            siminimo = 1500
            diasper = 1500
            nomperiodo = "QUINCENAL"
        End If
        If esp1 = "M" Then
            siminimo = 3000
            diasper = 3000
            nomperiodo = "MENSUAL  "
        End If
        ' A period code other than S, Q or M leaves siminimo at zero, so the method closes its
        ' files and returns without output.
        If siminimo = 0 Then
            FileClose()
            Exit Sub
        End If
        If Val(eptx) = 0 Then
        Else
            siminimo = Val(eptx) * 100
            diasper = Val(eptx) * 100
        End If
        totalis = diasnomina / (siminimo / 100)
        If totalis >= min1 Then
            tope = siminimo
        End If
        ' tope ends as siminimo whatever the MIN1 test gave, and topetexto carries it as text into
        ' the loop, where Val(topetexto) / 100 yields 6 for a week, 15 or 30.
        tope = siminimo
        topetexto = Str(tope)
        ' The first daily salary guess spreads the net target over the period, so 350000 cents for
        ' a week gives 50000 per day.
        If esp1 = "S" Then
            If tope < 600 Then
                salario = Int(diasnomina / tope * 6 / 7) * 100
            Else
                salario = diasnomina / 7
            End If
        Else
            salario = diasnomina / (tope / 100)
        End If

' Loop entry: each pass rebuilds gross pay, tax and contributions from the current salario guess.
recalcula:
        If (tratamiento = "P" Or tratamiento = "G") And esp1 = "Q" Then
            marcaq = 1
            varisi = numeropp + diast2
        Else
            varisi = numeropp
            marcaq = 0
            tope = Val(topetexto) / 100
            GoTo co1
        End If
        tope = Val(topetexto) / 100
        bensemanaxx = Int(salario * tope + 0.5)
        GoTo co3
' Gross period pay is salario times tope. For a week tope is 6, and the sixth of the total added
' below lifts it to seven days: salario 50000 gives 300000, plus 50000, for 350000.
co1:
        bensemanaxx = Val(topetexto) / 100 * salario
        foliosueldoxxx = Val(ultimo)
        varsisr = bensemanaxx
        If esp1 = "S" Then
            aplica = 365
        Else
            ' Other periods add nothing and use tope days directly.
            varsisr = 0
            aplica = 365
            GoTo co3
        End If
        tablass = CStr(Val(tablass))
        varsisr /= CDbl(tablass)
        diast = 6 - CDbl(tablass) + 1
        varsisr *= diast
        bensemanaxx = Int(bensemanaxx + varsisr + 0.5)
co3:
        bruto = bensemanaxx + foliosueldoxxx + foliosueldoxxxxxx + sema2 + brutoextra + foliosueldoxxxx
        pv = min1 * 30.4 + aportacmen
        ' Tax is looked up on a monthly figure, the daily salario times 365 / 12, so 50000 cents a
        ' day gives about 1520833.
        xdiast = salario * aplica / 12
        If xdiast < 1 Then
            convacfina = 1
            GoTo salio1
        End If
        If letra = "A" Then
            convacfina = 1
            GoTo salio1
        End If
adelante2:
        ' Finds the first TAR1 record whose limits, times 100 into cents, enclose xdiast (lower <=
        ' xdiast < upper * 100 + 1), stepping convacfina through salir22222. A record number past
        ' the end reads the last record and uses it unchecked, which covers amounts above the top
        ' bracket. With an empty file the bracket values keep what they already held.
        If LOF(3) / 48 = 0 Then
        Else
            If convacfina > LOF(3) / 48 Then
                FileGet(3, rec7, CLng(LOF(3) / 48), True)
            Else
                FileGet(3, rec7, CLng(convacfina), True)
                If xdiast >= Val(Strings.Left(rec7, 12)) * 100 Then
                    If xdiast < Val(Mid(rec7, 13, 12)) * 100 + 1 Then
                    Else
                        GoTo salir22222
                    End If
                Else
                    GoTo salir22222
                End If
            End If
            limiteinf = Val(Mid(rec7, 1, 12)) * 100
            cuotafija = Val(Mid(rec7, 25, 12)) * 100
        End If
        ' cumpli tells aquicumpli where to return: 1 for this first lookup, 2 for the second
        ' lookup at isr2.
        cumpli = 1
        GoTo aquicumpli
sali:
        ' isrprimero keeps the first bracket result; salio2 later subtracts the second result from
        ' it and adds the difference back.
        isrprimero = importe
        convacfina = 1
        GoTo ince
aplicasub:
        ' subsidio holds the monthly TAR2 amount, which salio1 converts to the period.
        subsidio = subsidiotabla
        GoTo isr2
salio2:
        ' The monthly tax becomes a daily figure (times 12 / 365) and then a period figure. For a
        ' week that is times 7 / 6 times tope 6, that is seven days, and otherwise times 15 or 30.
        ' A monthly 74880 gives about 2462 per day and 17233 per week. factorextra adds to the day
        ' count.
        isranual1 = isrprimero * 12 / aplica
        isranual2 = impuestoisr * 12 / aplica
        difisr = isrprimero - impuestoisr
        israjustado = isranual2 * 7 / 6 * (tope + factorextra)
        If esp1 = "S" Then
            israjustado = isranual2 * 7 / 6 * (tope + factorextra)
        Else
            israjustado = isranual2 * (tope + factorextra)
        End If
        israjustado += difisr
        ' With Combo3 = "N" the period tax stays at zero whatever the lookups gave.
        If mca = "N" Then impuestoisr = 0 Else impuestoisr = israjustado
        convacfina = 1
        GoTo salio1
salir22222:
        convacfina += 1
        GoTo adelante2
isr2:
        If esp1 = "S" Then
            bulcis = salario * ((ddiasubc - 1) * 7)
        Else
            bulcis = 0
        End If
        If esp1 = "Q" Then
            bruto2 = 15 * salario
        Else
            bruto2 = 7 * salario
        End If
        xdiast = bruto2 + bruto1 + bulcis
        ' xdiast is recomputed from the same salario and aplica as the first lookup, so this
        ' search lands in the same TAR1 bracket.
        xdiast = salario * aplica / 12
        If xdiast < 0 Then
            convacfina = 1
            GoTo salio2
        End If
adelante1:
        ' Same bracket search as at adelante2, stepping through salir22222x, with the result
        ' reaching impuestoisr at sali2.
        If LOF(3) / 48 = 0 Then
        Else
            If convacfina > LOF(3) / 48 Then
                FileGet(3, rec7, CLng(LOF(3) / 48), True)
            Else
                FileGet(3, rec7, CLng(convacfina), True)
                If xdiast >= Val(Strings.Left(rec7, 12)) * 100 Then
                    If xdiast < Val(Mid(rec7, 13, 12)) * 100 + 1 Then
                    Else
                        GoTo salir22222x
                    End If
                Else
                    GoTo salir22222x
                End If
            End If
            limiteinf = Val(Strings.Left(rec7, 12)) * 100
            cuotafija = Val(Mid(rec7, 25, 12)) * 100
        End If
        cumpli = 2
        GoTo aquicumpli
sali2:
        impuestoisr = importe
        convacfina = 1
        GoTo salio2
salir22222x:
        convacfina += 1
        GoTo adelante1
aquicumpli:
        ' Bracket tax is the fixed amount plus the rate on the part above the lower limit. The
        ' rate column is a percent that tasaexc holds times 100, hence the division by 10000.
        ' Lower limit 500000, fixed 30000, rate 10.88 and xdiast 912500 give excedente 412500 and
        ' 44880 marginal, so importe is 74880.
        tasaexc = Val(Mid(rec7, 37, 12)) * 100
        excedente = xdiast - limiteinf
        impmarginal = Int(excedente * (tasaexc / 10000))
        importe = Int(impmarginal) + cuotafija
        If cumpli = 1 Then GoTo sali
        If cumpli = 2 Then GoTo sali2
ince:
        ' Subsidy search in TAR2 with the same enclosing-limits test, stepping xdiasubc through
        ' otrosubsidio. With Combo3 at N, or xdiasubc past the last record, the tax and
        ' subsidiocero are zeroed. In those cases, as after a match or with an empty file, control
        ' falls to menos, which resets xdiasubc and moves subsidiotabla into subsidio. Without a
        ' match subsidiotabla keeps its earlier value, zero on the first pass.
        If mca = "N" Then
            impuestoisr = 0
            subsidiocero = 0
            xultimo = 1
        Else
            If LOF(6) / 48 = 0 Then GoTo menos
            If xdiasubc > LOF(6) / 48 Then
                impuestoisr = 0
                subsidiocero = 0
                xultimo = 1
            Else
                FileGet(6, rec8, CLng(xdiasubc), True)
                If xdiast >= Val(Strings.Left(rec8, 12)) * 100 Then
                    If xdiast < Val(Mid(rec8, 13, 12)) * 100 + 1 Then
                    Else
                        GoTo otrosubsidio
                    End If
                Else
                    GoTo otrosubsidio
                End If
                limiteinf2 = Val(Mid(rec8, 1, 12)) * 100
                subsidiotabla = Val(Mid(rec8, 25, 12)) * 100
            End If
        End If
menos:
        xdiasubc = 1
        GoTo aplicasub
otrosubsidio:
        xdiasubc += 1
        GoTo ince

salio1:
        ' Tax is rounded to whole cents after ajuisr is subtracted, and a negative result is
        ' floored at zero before the subsidy is taken off.
        isrredondeo = Int(impuestoisr - ajuisr + 0.5)
        If isrredondeo < 0 Then
            impuestoisr = 0
        Else
            impuestoisr = isrredondeo
        End If
        If tratamiento = "G" Then
            subsidioper = 0
        Else
            ' The monthly subsidy is scaled like the tax: times 12 / 365 per day, then seven days
            ' for a week (7 / 6 times 6), or tope days otherwise. Subtracting it can leave
            ' impuestoisr negative, which the reports print with a minus sign.
            If esp1 = "S" Then
                subsidioper = subsidio * 12 / 365
                subsidioper = subsidioper * 7 / 6
                subsidioper *= tope
            Else
                subsidioper = subsidio * 12 / 365
                subsidioper *= tope
            End If
        End If
        impuestoisr -= subsidioper
        ' Daily gross pay drives the add-ons that build the integrated daily wage; the Int(x * 100
        ' + 0.5) / 100 pattern rounds each add-on to hundredths of a cent.
        sueldodia = bruto / (diasper / 100)
        ' Text10 sets the year-end bonus days (15 by default), Text11 replaces the vacation days,
        ' and Text12 is the vacation premium percent (25 by default).
        If Val(Text10.Text) > 0 Then
            diasagui = Val(Text10.Text)
        Else
            diasagui = 15
        End If
        If Val(Text11.Text) > 0 Then
            diasvac = Val(Text11.Text)
        End If
        If Val(Text12.Text) > 0 Then
            porprima = Val(Text12.Text) / 100
        Else
            porprima = 0.25
        End If
        ' Premium per day: sueldodia 50000 with 12 days at 0.25 gives 150000 / 365, about 410.96
        ' cents; the 15 bonus days give about 2054.79.
        primavacdia = Int(sueldodia * diasvac * porprima / 365 * 100 + 0.5) / 100
        aguinaldodia = Int(sueldodia * diasagui / 365 * 100 + 0.5) / 100
        ' Combo4 set to S adds a quarter of one day's pay spread over seven days.
        If Combo4.Text = "S" Then
            primadom = Int(sueldodia * 0.25 / 7 * 100 + 0.5) / 100
        Else
            primadom = 0
        End If
        ' Text14 is a commission percent of the daily pay.
        If Val(Text14.Text) > 0 Then
            comisiondia = Int(sueldodia * (Val(Text14.Text) * 100) / 10000 * 100 + 0.5) / 100
        Else
            comisiondia = 0
        End If
        ' Text15 overtime hours: the first 9 are paid double and the rest triple, at an hourly
        ' rate of sueldodia / 8, so 12 hours give 9 double and 3 triple. The total is then spread
        ' over the period's days.
        horastriples = Val(Text15.Text) - 9
        If horastriples < 0 Then
            horastriples = 0
            horasdobles = Val(Text15.Text)
        Else
            horasdobles = 9
        End If
        dobles = horasdobles * (2 * (sueldodia / 8))
        triples = horastriples * (3 * (sueldodia / 8))
        extrasdia = Int((dobles + triples) / (diasper / 100) * 100 + 0.5) / 100
        ' sdi equals sumadiaria. basecot here is that integrated wage over the whole period and is
        ' the base of the first group of contributions.
        sumadiaria = sueldodia + primavacdia + aguinaldodia + primadom + comisiondia + extrasdia
        basecot = sumadiaria * (diasper / 100)
        sdi = basecot / (diasper / 100)
        ' Worker (t) and employer (p) shares at fixed rates on the integrated base. The report
        ' lines later label dinero as cash benefits, inv as disability and life, and gmp as
        ' pensioners' medical expenses.
        pdinerot = basecot * 0.01 * 0.25
        pdinerop = basecot * 0.01 * 0.7
        otrasded = bruto * mca3 / 100
        pinvt = basecot * 0.00625
        pinvp = basecot * 0.0175
        pgmpt = basecot * 0.00375
        pgmpp = basecot * 0.0105
        ' Each cap is built the same way. MIN2 over 30 days times a multiple (25 or seg3) gives a
        ' monthly ceiling. The rate is then applied and rounded, and dividing by 30 and
        ' multiplying by the period days gives the period ceiling. Only the worker share is
        ' tested, and when it is over, both shares are replaced by their ceilings.
        topeb = min2 / 100 * 30
        topeb *= 25
        topea = Int(topeb * 0.0105 * 100 + 0.5) / 100
        topea *= 100
        topeb = Int(topeb * 0.00375 * 100 + 0.5) / 100
        topeb *= 100
        If pgmpt > topeb / 30 * (diasper / 100) Then
            pgmpt = topeb / 30 * (diasper / 100)
            pgmpp = topea / 30 * (diasper / 100)
        End If
        ' The excess shares apply only to the part of the base above three times MIN2 per day for
        ' the period, with the base first capped at 25 times MIN2. With MIN2 10000, 7 days and
        ' base 350000 the limits are 210000 and 1750000, so 140000 is charged at seg2 and seg4
        ' percent.
        If basecot > Int(min2 * 3 * (diasper / 100) + 0.5) Then
            baseexc = basecot
            If baseexc > Int(min2 * 25 * (diasper / 100) + 0.5) Then baseexc = Int(min2 * 25 * (diasper / 100) + 0.5)
            basecot = baseexc - Int(min2 * 3 * (diasper / 100) + 0.5)
            pexct = basecot * (seg2 / 100)
            pexcp = basecot * (seg4 / 100)
        Else
            pexct = 0
            pexcp = 0
        End If
        topeb = min2 / 100 * 30
        topeb *= 25
        topea = Int(topeb * (seg4 / 100) * 100 + 0.5) / 100
        topea *= 100
        topeb = Int(topeb * (seg2 / 100) * 100 + 0.5) / 100
        topeb *= 100
        If pexct > topeb / 30 * (diasper / 100) Then
            pexct = topeb / 30 * (diasper / 100)
            pexcp = topea / 30 * (diasper / 100)
        End If
        topeb = min2 / 100 * 30
        topeb *= 25
        topea = Int(topeb * 1 / 100 * 0.7 * 100 + 0.5) / 100
        topea *= 100
        topeb = Int(topeb * 1 / 100 * 0.25 * 100 + 0.5) / 100
        topeb *= 100
        If pdinerot > topeb / 30 * (diasper / 100) Then
            pdinerot = topeb / 30 * (diasper / 100)
            pdinerop = topea / 30 * (diasper / 100)
        End If
        topeb = min2 / 100 * 30
        topeb *= seg3
        topea = Int(topeb * 0.0175 * 100 + 0.5) / 100
        topea *= 100
        topeb = Int(topeb * 0.00625 * 100 + 0.5) / 100
        topeb *= 100
        If pinvt > topeb / 30 * (diasper / 100) Then
            pinvt = topeb / 30 * (diasper / 100)
            pinvp = topea / 30 * (diasper / 100)
        End If
        ' The fixed fee falls on the employer alone: MIN2 times seg1 percent for each day of the
        ' period, capped like the others.
        pcft = 0
        pcfp = Int(min2 * (seg1 / 100) * (diasper / 100) + 0.5)
        topeb = min2 / 100 * 30
        topeb *= 25
        topeb = Int(topeb * (seg1 / 100) * 100 + 0.5) / 100
        topeb *= 100
        If pcfp > topeb / 30 * (diasper / 100) Then pcfp = topeb / 30 * (diasper / 100)
        ' Retirement and CESANTIA use another base: gross pay minus sema2 and brutoextra, times
        ' factorint.
        basecot = (bruto - (sema2 + brutoextra)) * factorint
        prett = 0
        pretp = basecot * 0.02
        topeb = min2 / 100 * 30
        topeb *= 25
        topea = Int(topeb * 0.02 * 100 + 0.5) / 100
        topea *= 100
        If pretp > topea / 30 * (diasper / 100) Then pretp = topea / 30 * (diasper / 100)
        basecot = (bruto - (sema2 + brutoextra)) * factorint
        pcvt = basecot * 0.01125
        vecesmin = 0
        porcesantia = 0
        vecesuma = 0
        ' The employer CESANTIA rate follows the daily salario as a multiple of MIN2. A multiple
        ' of 3, from salario 30000 and MIN2 10000, selects 0.04588. At or below 1.5 the rate is
        ' 0.03413, and above 4 it is 0.05331. When salario is at most MIN4 times factorint
        ' (vecesuma / 100 <= 1), 0.0315 replaces the bracket rate.
        umadiaria = min4 / 100 * factorint
        vecesmin = salario / 100 / (min2 / 100)
        vecesuma = salario / umadiaria
        If vecesmin <= 1.5 Then porcesantia = 0.03413
        If vecesmin > 1.5 And vecesmin <= 2 Then porcesantia = 0.04
        If vecesmin > 2 And vecesmin <= 2.5 Then porcesantia = 0.04353
        If vecesmin > 2.5 And vecesmin <= 3 Then porcesantia = 0.04588
        If vecesmin > 3 And vecesmin <= 3.5 Then porcesantia = 0.04756
        If vecesmin > 3.5 And vecesmin <= 4 Then porcesantia = 0.04882
        If vecesmin > 4 Then porcesantia = 0.05331
        If vecesuma / 100 <= 1 Then porcesantia = 0.0315
        pcvp = basecot * porcesantia
        topeb = min2 / 100 * 30
        topeb *= seg3
        topea = Int(topeb * porcesantia * 100 + 0.5) / 100
        topea *= 100
        topeb = Int(topeb * 0.01125 * 100 + 0.5) / 100
        topeb *= 100
        If pcvt > topeb / 30 * (diasper / 100) Then
            pcvt = topeb / 30 * (diasper / 100)
            pcvp = topea / 30 * (diasper / 100)
        End If
        ' When gross is at or below one MIN2 per day for the period, the worker pays nothing while
        ' the employer shares stay. Combo2 other than S zeroes every share. Otherwise basecot is
        ' reused for the worker's total withholding, and rcvtrab holds the CESANTIA part reported
        ' separately.
        If bruto - (sema2 + brutoextra) <= Int(min2 * (diasper / 100) + 0.5) And (p15 = "" Or p15 = "S") Then
            basecot = 0
            rcvtrab = 0
        Else
            basecot = pdinerot + pinvt + pexct + pcft + pgmpt + prett + pcvt
            rcvtrab = pcvt
            If p15 = "" Or p15 = "S" Then
            Else
                basecot = 0
                rcvtrab = 0
                pdinerot = 0
                pinvt = 0
                pexct = 0
                pcft = 0
                pgmpt = 0
                prett = 0
                pcvt = 0
                pdinerop = 0
                pinvp = 0
                pexcp = 0
                pcfp = 0
                pgmpp = 0
                pretp = 0
                pcvp = 0
            End If
        End If
        ' Amounts are rounded to whole cents before net pay is taken, so the convergence test
        ' compares whole-cent figures.
        foliosueldoxxx = Int(foliosueldoxxx + 0.5)
        foliosueldoxxxxxx = Int(foliosueldoxxxxxx + 0.5)
        sema2 = Int(sema2 + 0.5)
        brutoextra = Int(brutoextra + 0.5)
        foliosueldoxxxx = Int(foliosueldoxxxx + 0.5)
        bruto = Int(bruto + 0.5)
        basecot = Int(basecot + 0.5)
        impuestoisr = Int(impuestoisr + 0.5)
        deduccion1 = Int(deduccion1 + 0.5)
        deduccion2 = Int(deduccion2 + 0.5)
        deduccion3 = Int(deduccion3 + 0.5)
        neto = Int(neto + 0.5)
        percepcionesextra = Int(percepcionesextra + 0.5)
        bruto += percepcionesextra
        bensemanaxx = Int(bensemanaxx + 0.5)
        ' Net pay is gross minus the worker withholding, the tax (a negative tax raises net), the
        ' three deduction fields and the Text6 percentage.
        neto = bruto - (basecot + impuestoisr + deduccion1 + deduccion2 + deduccion3 + otrasded)
        ' Guard against a loop that does not settle. The pass that reaches 50 sets marcaiter, and
        ' from the next pass on, any pass whose net rises above the previous one ends the search
        ' as if it had converged.
        iteraciones += 1
        If iteraciones >= 50 Then
            If marcaiter = 0 Then
                marcaiter = 1
            Else
                If neto > netoanterior Then
                    resultado = 1
                    GoTo compara
                End If
            End If
        End If
        ' The first pass is caught at encabezado before any adjustment, so its figures, with the
        ' entered amount standing as gross, become the gross-based row.
        If contadorx = 1 Then GoTo encabezado
siguiente:
        contadorx += 1
        ' resultado is net minus target rounded to whole cents. A value of 0 or 1 means net lies
        ' from half a cent below the target to just under one and a half cents above it.
        resultado = Int(neto - diasnomina + 0.5)
        netoanterior = neto
compara:
        If resultado = 1 Or resultado = 0 Then
            ' Any gap that remains is moved into the tax so the reported net equals the target
            ' exactly, and the loop counters are cleared.
            diferencia = neto - diasnomina
            impuestoisr += diferencia
            neto -= diferencia
            netoanterior = 0
            marcaiter = 0
            iteraciones = 0
            ' With RECORD8 at 1, the final gross, withholding and tax are kept for the second
            ' detailed report. Otherwise the two summary rows are printed.
            If record8 = 1 Then
                devliq = bruto
                imssliq = basecot
                isrliq = impuestoisr
                textoliq = "LIQUIDO"
            End If
            If record8 = 1 Then GoTo reporte
            GoTo resumen
        End If
        ' The gap is spread over the period days. With a target of 450000 cents, neto 430000
        ' and tope 15, salario grows by 20000 / 16 = 1250 cents per day. While neto is more than
        ' 1% away from the target the step divides by tope + 1, a slightly smaller step; otherwise
        ' it divides by tope.
        If Math.Abs(diasnomina - neto) / diasnomina > 0.01 Then
            ajuste = diasnomina - neto
            ajuste /= tope + 1
            ajuste /= 1
        Else
            ajuste = diasnomina - neto
            ajuste /= tope
            ajuste /= 1
        End If
        ' A zero step would repeat the same pass endlessly, so a tenth of a cent is used instead.
        If ajuste = 0 Then ajuste = 0.1
        salario += ajuste
        GoTo recalcula

encabezado:
        ' First pass only. With RECORD8 at 1, the gross, withholding and tax are kept for the
        ' first report. Otherwise the column header is written and the first-row values are kept.
        ' diario1 is then gross per day in currency units, because diasper already holds days
        ' times 100: 350000 / 700 gives 500.
        If record8 = 1 Then
            devdev = bruto
            imssdev = basecot
            isrdev = impuestoisr
            textodev = "DEVENGADO"
        Else
            If record = 2 Then
                LineHeight2 += LineHeight3
                e1.Graphics.DrawString(idio & "  S.DIARIO S.INTEGRADO  DEVENGADO   IMSS       R.C.V.      ISR          OTROS    LIQUIDO", helv18, Brushes.Black, lMargin3, LineHeight2)
                LineHeight2 += LineHeight3
                e1.Graphics.DrawString(idio & Space(80), helv18, Brushes.Black, lMargin3, LineHeight2)
            Else
                List1.Items.Add("  S.DIARIO S.INTEGRADO  DEVENGADO   IMSS       R.C.V.      ISR          OTROS    LIQUIDO")
                List1.Items.Add(Space(80))
            End If
            diario1 = bruto / diasper
            devengado1 = bruto
            imss1 = basecot - rcvtrab
            rcv1 = rcvtrab
            isr1 = impuestoisr
            otros1 = otrasded
            liquido1 = neto
            integrado1 = sdi
        End If
        ' The shares of this first pass are copied because later passes overwrite the p values and
        ' the first detailed report still needs these.
        ddinerot = pdinerot
        dinvt = pinvt
        dexct = pexct
        dcft = pcft
        dgmpt = pgmpt
        drett = prett
        dcvt = pcvt
        ddinerop = pdinerop
        dinvp = pinvp
        dexcp = pexcp
        dcfp = pcfp
        dgmpp = pgmpp
        dretp = pretp
        dcvp = pcvp
        GoTo siguiente

resumen:
        ' Integrated wages above 25 times MIN2 are shown at that ceiling, in both rows.
        If integrado1 / 100 > min2 / 100 * 25 Then integrado1 = Int(min2 / 100 * 25 * 100 + 0.5)
        ' Each figure goes through NUMEROS at width 11, and the texts are joined into one row per
        ' pass.
        columna = diario1
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdiario1 = b17
        columna = devengado1 / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdevengado1 = b17
        columna = imss1 / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtimss1 = b17
        columna = rcv1 / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtrcv1 = b17
        columna = isr1 / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtisr1 = b17
        ' A negative tax has the first character of its text replaced by a minus sign.
        If isr1 < 0 Then Mid(txtisr1, 1, 1) = "-"
        columna = otros1 / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtotros1 = b17
        columna = liquido1 / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtliquido1 = b17
        columna = integrado1 / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtintegrado1 = b17
        columna = bruto / diasper
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdiario2 = b17
        columna = bruto / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdevengado2 = b17
        columna = (basecot - rcvtrab) / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtimss2 = b17
        columna = rcvtrab / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtrcv2 = b17
        columna = impuestoisr / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtisr2 = b17
        If impuestoisr < 0 Then Mid(txtisr2, 1, 1) = "-"
        columna = otrasded / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtotros2 = b17
        columna = neto / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtliquido2 = b17
        If sdi / 100 > min2 / 100 * 25 Then sdi = Int(min2 / 100 * 25 * 100 + 0.5)
        columna = sdi / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtintegrado2 = b17
        ' Row one holds the first pass, with the entered amount as gross. Row two holds the
        ' converged pass, whose net equals the target.
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & txtdiario1 & txtintegrado1 & txtdevengado1 & txtimss1 & txtrcv1 & txtisr1 & txtotros1 & txtliquido1, helv18, Brushes.Black, lMargin3, LineHeight2)
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & txtdiario2 & txtintegrado2 & txtdevengado2 & txtimss2 & txtrcv2 & txtisr2 & txtotros2 & txtliquido2, helv18, Brushes.Black, lMargin3, LineHeight2)
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & New String("-"c, 88), helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(txtdiario1 & txtintegrado1 & txtdevengado1 & txtimss1 & txtrcv1 & txtisr1 & txtotros1 & txtliquido1)
            List1.Items.Add(txtdiario2 & txtintegrado2 & txtdevengado2 & txtimss2 & txtrcv2 & txtisr2 & txtotros2 & txtliquido2)
            List1.Items.Add(New String("-"c, 88))
            List1.Items.Add(Space(80))
        End If
        ' FileClose with no arguments also releases the TAR1 and TAR2 channels left open through
        ' the loop.
        FileClose()
        Exit Sub

reporte:
        ' First detailed report: the first-pass shares, rounded to whole cents and divided into
        ' currency units, together with the gross, withholding and tax stored at encabezado.
        ' pasada 1 makes the end of the report jump to reporteliquido.
        cuotafijat = Int(dcft + 0.5) / 100
        cuotafijap = Int(dcfp + 0.5) / 100
        excedentet = Int(dexct + 0.5) / 100
        excedentep = Int(dexcp + 0.5) / 100
        dinerot = Int(ddinerot + 0.5) / 100
        dinerop = Int(ddinerop + 0.5) / 100
        gastosmedt = Int(dgmpt + 0.5) / 100
        gastosmedp = Int(dgmpp + 0.5) / 100
        invalidezt = Int(dinvt + 0.5) / 100
        invalidezp = Int(dinvp + 0.5) / 100
        retirot = Int(drett + 0.5) / 100
        retirop = Int(dretp + 0.5) / 100
        cesantiat = Int(dcvt + 0.5) / 100
        cesantiap = Int(dcvp + 0.5) / 100
        bruto = devdev
        totalimss = imssdev
        impuestoisr = isrdev
        titulo = textodev
        pasada = 1
        GoTo imprimereporte
reporteliquido:
        ' The second report uses the shares from the final pass and the values stored when the
        ' loop converged.
        cuotafijat = Int(pcft + 0.5) / 100
        cuotafijap = Int(pcfp + 0.5) / 100
        excedentet = Int(pexct + 0.5) / 100
        excedentep = Int(pexcp + 0.5) / 100
        dinerot = Int(pdinerot + 0.5) / 100
        dinerop = Int(pdinerop + 0.5) / 100
        gastosmedt = Int(pgmpt + 0.5) / 100
        gastosmedp = Int(pgmpp + 0.5) / 100
        invalidezt = Int(pinvt + 0.5) / 100
        invalidezp = Int(pinvp + 0.5) / 100
        retirot = Int(prett + 0.5) / 100
        retirop = Int(pretp + 0.5) / 100
        cesantiat = Int(pcvt + 0.5) / 100
        cesantiap = Int(pcvp + 0.5) / 100
        bruto = devliq
        totalimss = imssliq
        impuestoisr = isrliq
        titulo = textoliq
        pasada = 2
imprimereporte:
        ' From here amounts are in currency units. Integrated period pay is gross times factorint,
        ' so 350000 cents and 1.0493 give 3672.55.
        salintegrado = Int(bruto / 100 * factorint * 100 + 0.5) / 100
        devengadoper = Int(bruto + 0.5) / 100
        ' Tax becomes currency units, rounded to the cent.
        impuestoisr = Int(impuestoisr / 100 * 100 + 0.5) / 100
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & "IMPUESTOS TRABAJADOR-PATRON " & nomperiodo & " " & titulo, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add("IMPUESTOS TRABAJADOR-PATRON " & nomperiodo & " " & titulo)
        End If
        ' Daily pay divides by the day count (diasper / 100) and then by 100 for currency units.
        columna = bruto / (diasper / 100) / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdiario = b17
        columna = bruto / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtsalario = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "Sueldo DIARIO         " & txtdiario & factor2 & "SALARIO   " & nomperiodo & "   " & txtsalario, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "Sueldo DIARIO         " & txtdiario & factor2 & "SALARIO   " & nomperiodo & "   " & txtsalario)
        End If
        columna = bruto / (diasper / 100) * factorint / 100
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtintegrado = b17
        columna = salintegrado
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtintper = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "Sueldo INTEGRADO      " & txtintegrado & factor2 & nomperiodo & " INTEGRADO   " & txtintper, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "Sueldo INTEGRADO      " & txtintegrado & factor2 & nomperiodo & " INTEGRADO   " & txtintper)
        End If
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & Space(30) & factor2 & "        TRABAJADOR     PATRON    TOTALES", helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(Space(30) & factor2 & "        TRABAJADOR     PATRON    TOTALES")
        End If
        ' When the worker's withholding total is zero, each worker share shown is added to the
        ' employer column and the worker column shows zero, so the line total is unchanged; each
        ' line below does the same.
        If totalimss = 0 Then
            cuotafijap += cuotafijat
            cuotafijat = 0
        End If
        columna = cuotafijat
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcft = b17
        columna = cuotafijap
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcfp = b17
        columna = cuotafijap + cuotafijat
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcftot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "CUOTA FIJA ENFERM.Y MATERNIDAD  " & Space(5) & txtcft & txtcfp & txtcftot, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "CUOTA FIJA ENFERM.Y MATERNIDAD  " & Space(5) & txtcft & txtcfp & txtcftot)
        End If
        If totalimss = 0 Then
            excedentep += excedentet
            excedentet = 0
        End If
        columna = excedentet
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtexct = b17
        columna = excedentep
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtexcp = b17
        columna = excedentet + excedentep
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtexctot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "EXEDENTE 3 UMAS                 " & Space(5) & txtexct & txtexcp & txtexctot, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "EXEDENTE 3 UMAS                 " & Space(5) & txtexct & txtexcp & txtexctot)
        End If
        If totalimss = 0 Then
            dinerop += dinerot
            dinerot = 0
        End If
        columna = dinerot
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdint = b17
        columna = dinerop
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdinp = b17
        columna = dinerot + dinerop
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtdintot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "PRESTACIONES EN DINERO          " & Space(5) & txtdint & txtdinp & txtdintot, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "PRESTACIONES EN DINERO          " & Space(5) & txtdint & txtdinp & txtdintot)
        End If
        If totalimss = 0 Then
            gastosmedp += gastosmedt
            gastosmedt = 0
        End If
        columna = gastosmedt
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtgmt = b17
        columna = gastosmedp
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtgmp = b17
        columna = gastosmedt + gastosmedp
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtgmtot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "GASTOS MEDICOS PENSIONADOS      " & Space(5) & txtgmt & txtgmp & txtgmtot, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "GASTOS MEDICOS PENSIONADOS      " & Space(5) & txtgmt & txtgmp & txtgmtot)
        End If
        If totalimss = 0 Then
            invalidezp += invalidezt
            invalidezt = 0
        End If
        columna = invalidezt
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtinvt = b17
        columna = invalidezp
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtinvp = b17
        columna = invalidezt + invalidezp
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtinvtot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "INVALIDEZ Y VIDA              " & Space(7) & txtinvt & txtinvp & txtinvtot, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "INVALIDEZ Y VIDA              " & Space(7) & txtinvt & txtinvp & txtinvtot)
        End If
        ' Work-accident premium: integrated period pay, capped at 25 times MIN2 for the period,
        ' times UIT. It is an employer cost only, so the worker column gets zero and the amount
        ' fills the employer and total columns after the rate text.
        If p15 = "" Or p15 = "S" Then
            topeaccidente = min2 * 25 * (diasper / 100) / 100
            riesgotrabajo = bruto * factorint / 100
            If riesgotrabajo > topeaccidente Then riesgotrabajo = topeaccidente
            riesgotrabajo = Int(riesgotrabajo * UIT * 100 + 0.5) / 100
        Else
            riesgotrabajo = 0
        End If
        columna = 0
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcero1 = b17
        columna = UIT * 100
        columna2 = 6
        NUMEROS(b17, columna, columna2)
        txtprima = b17
        columna = riesgotrabajo
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtriesgo = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "SEGURO ACCIDENTES DE TRABAJO   " & txtprima & txtcero1 & txtriesgo & txtriesgo, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "SEGURO ACCIDENTES DE TRABAJO   " & txtprima & txtcero1 & txtriesgo & txtriesgo)
        End If
        ' Daycare is 1 percent of the integrated period pay, or 1 percent of 25 times MIN2 for the
        ' period when the pay is above that; topeb works out to that same ceiling. It is charged
        ' to the employer only.
        If p15 = "" Or p15 = "S" Then
            basecot = Int(salintegrado * 1 * 100 + 0.5) / 100
            topeb = min2 / 100 * (diasper / 100)
            topeaux = topeb * 25
            topeb = Int(topeaux * 0.01 * 100 + 0.5) / 100
            topeb *= 100
            If basecot > topeb Then
                guarderia = Int(topeaux * 0.01 * 100 + 0.5) / 100
            Else
                guarderia = Int(salintegrado * 0.01 * 100 + 0.5) / 100
            End If
        Else
            guarderia = 0
        End If
        columna = 0
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcero2 = b17
        columna = guarderia
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtguarderia = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "SEGURO DE GUARDERIAS 1.00%" & Space(11) & txtcero2 & txtguarderia & txtguarderia, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "SEGURO DE GUARDERIAS 1.00%" & Space(11) & txtcero2 & txtguarderia & txtguarderia)
        End If
        ' Social-security totals: the worker column sums the five shared lines, and the employer
        ' column also adds the accident and daycare amounts.
        importe = excedentet + dinerot + gastosmedt + cuotafijat + invalidezt
        sumapat = excedentep + dinerop + gastosmedp + cuotafijap + invalidezp + riesgotrabajo + guarderia
        columna = importe
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtimsst = b17
        columna = sumapat
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtimssp = b17
        columna = importe + sumapat
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtimsstot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & Space(37) & New String("-"c, 33), helv18, Brushes.Black, lMargin3, LineHeight2)
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "TOTAL SEGURO SOCIAL   " & Space(15) & txtimsst & txtimssp & txtimsstot, helv18, Brushes.Black, lMargin3, LineHeight2)
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & Space(80), helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & Space(37) & New String("-"c, 33))
            List1.Items.Add(factor2 & "TOTAL SEGURO SOCIAL   " & Space(15) & txtimsst & txtimssp & txtimsstot)
            List1.Items.Add(Space(80))
        End If
        If totalimss = 0 Then
            retirop += retirot
            retirot = 0
        End If
        columna = retirot
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtrett = b17
        columna = retirop
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtretp = b17
        columna = retirot + retirop
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtrettot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "RETIRO                " & Space(15) & txtrett & txtretp & txtrettot, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "RETIRO                " & Space(15) & txtrett & txtretp & txtrettot)
        End If
        If totalimss = 0 Then
            cesantiap += cesantiat
            cesantiat = 0
        End If
        columna = cesantiat
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcvt = b17
        columna = cesantiap
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcvp = b17
        columna = cesantiat + cesantiap
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcvtot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "CESANTIA E.AVANZ.Y VE." & Space(15) & txtcvt & txtcvp & txtcvtot, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "CESANTIA E.AVANZ.Y VE." & Space(15) & txtcvt & txtcvp & txtcvtot)
        End If
        ' Housing is 5 percent of the integrated period pay, capped at seg3 times MIN2 for the
        ' period. basecot and topeb are both scaled by five, so the test compares the pay with the
        ' ceiling.
        If p15 = "" Or p15 = "S" Then
            basecot = Int(salintegrado * 5 * 100 + 0.5) / 100
            topeb = min2 / 100 * (diasper / 100)
            topeaux = topeb * seg3
            topeb = Int(topeaux * 0.05 * 100 + 0.5) / 100
            topeb *= 100
            If basecot > topeb Then
                infonavit = Int(topeaux * 0.05 * 100 + 0.5) / 100
            Else
                infonavit = Int(salintegrado * 0.05 * 100 + 0.5) / 100
            End If
        Else
            infonavit = 0
        End If
        columna = 0
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcero3 = b17
        columna = infonavit
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtinfonavit = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "APORTACIONES INFONAVIT 5.00%" & Space(9) & txtcero3 & txtinfonavit & txtinfonavit, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "APORTACIONES INFONAVIT 5.00%" & Space(9) & txtcero3 & txtinfonavit & txtinfonavit)
        End If
        columna = 0
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcero4 = b17
        columna = impuestoisr
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtisr = b17
        ' A negative tax is shown as a leading minus followed by the last ten characters of its
        ' text.
        If impuestoisr < 0 Then txtisr = "-" & Strings.Right(txtisr, 10)
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "ISR                   " & Space(15) & txtisr & txtcero4 & txtisr, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "ISR                   " & Space(15) & txtisr & txtcero4 & txtisr)
        End If
        ' Payroll tax is gross in currency units times the TextBox2 percent, plus that result
        ' times the xbi fraction; 10000 at 3 percent with 0.15 gives 300 plus 45.
        impnomina = Int(devengadoper * (Val(paso1) / 100) * 100 + 0.5) / 100
        impnomina += Int(impnomina * xbi * 100 + 0.5) / 100
        columna = 0
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtcero5 = b17
        columna = impnomina
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtimpnom = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "IMPUESTO S/NOMINA " & paso1 & "% + " & varx & Space(8) & txtcero5 & txtimpnom & txtimpnom, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & "IMPUESTO S/NOMINA " & paso1 & "% + " & varx & Space(8) & txtcero5 & txtimpnom & txtimpnom)
        End If
        ' The worker total counts social security, tax and the CESANTIA share. The employer total
        ' adds housing, payroll tax, retirement and the employer CESANTIA share to the employer
        ' social security.
        totaltrab = importe + impuestoisr + cesantiat
        totalpat = sumapat + infonavit + impnomina + retirop + cesantiap
        totalgral = totaltrab + totalpat
        columna = totaltrab
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txttotalt = b17
        columna = totalpat
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txttotalp = b17
        columna = totalgral
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txttotalg = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & Space(37) & New String("-"c, 33), helv18, Brushes.Black, lMargin3, LineHeight2)
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "TOTALES               " & Space(15) & txttotalt & txttotalp & txttotalg, helv18, Brushes.Black, lMargin3, LineHeight2)
        Else
            List1.Items.Add(factor2 & Space(37) & New String("-"c, 33))
            List1.Items.Add(factor2 & "TOTALES               " & Space(15) & txttotalt & txttotalp & txttotalg)
        End If
        ' A zero gross is replaced by 1 so the percentages below do not divide by zero.
        If devengadoper = 0 Then devengadoper = 1
        porctrab = totaltrab / devengadoper * 100
        porcpat = totalpat / devengadoper * 100
        porctotal = totalgral / devengadoper * 100
        columna = porctrab
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtporct = b17
        columna = porcpat
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtporcp = b17
        columna = porctotal
        columna2 = 11
        NUMEROS(b17, columna, columna2)
        txtporctot = b17
        If record = 2 Then
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & factor2 & "PORCENTAJES           " & Space(15) & txtporct & txtporcp & txtporctot, helv18, Brushes.Black, lMargin3, LineHeight2)
            LineHeight2 += LineHeight3
            e1.Graphics.DrawString(idio & Space(80), helv18, Brushes.Black, lMargin3, LineHeight2)
            List1.Items.Add(Space(80))
        Else
            List1.Items.Add(factor2 & "PORCENTAJES           " & Space(15) & txtporct & txtporcp & txtporctot)
            List1.Items.Add(Space(80))
            List1.Items.Add(Space(80))
        End If
        ' After the first report control goes to reporteliquido for the second, which ends here by
        ' closing all files.
        If pasada = 1 Then GoTo reporteliquido
        FileClose()
    End Sub
End Class
