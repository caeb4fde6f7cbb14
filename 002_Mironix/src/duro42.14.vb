' Two routines work out a day count between a start date in Label17 and an end date in Text1, then
' turn an amount into text in a text box. The third routine updates a master file of fixed-length
' records using the amounts in a movements file. All data files sit in the folder held in
' La400.Text. Their names are built from a code read from MCIA.TXT in the current directory. File
' numbers 1 and 2 are reused in every routine, so each routine must close its files before another
' runs.
Option Strict Off
Option Explicit On
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shown only while SALDOS runs, with one step per movement record.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' Computes 90 times a base amount (sw01) rounded to cents and shows it through NUMEROS in
    ''' Text13. The base comes from Label15, Label16 or Label25 depending on INDEM.TXT and Combo1.
    ''' The day count between the two dates is also worked out along the way.
    ''' </summary>
    Private Sub RUTINA5()
        Dim p As Double
        Dim rsa As String
        ' MCIA.TXT holds a code that names FEDIA<code>.TXT. The last two characters of that file's
        ' first value then select MIN1xx.TXT, whose first value is read into p.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, rsa)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & rsa & ".TXT", OpenMode.Input)
        Input(1, rsa)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(rsa, 2) & ".TXT", OpenMode.Input)
        Input(1, p)

        Dim dx As Double
        Dim fechap As Double
        Dim xx As Double
        Dim mes As Double
        Dim rs As Double
        Dim sal As Double
        Dim lr As Double
        Dim fin As String
        Dim star As String
        Dim difin As Double
        Dim xx1 As Double
        Dim sal1 As Double
        Dim rs1 As Double
        Dim sundia As Double
        Dim dundia As Double
        Dim diadia As Double
        Dim diac As Double
        Dim añosx As Double
        Dim plus As Double
        Dim dia As Double
        Dim hh As String
        Dim tex As String
        Dim prom1 As Double
        Dim prom2 As Double
        Dim sw12 As Double
        Dim inde As Double
        Dim capi As Double
        Dim kko As String
        Dim sw01 As Double
        Dim sw02 As Double
        Dim prom3 As Double
        Dim im402 As Double
        Dim pamt1 As Double
        Dim pamt2 As Double
        ' Number 1 is still open on MIN1xx.TXT until here, and it must be closed before the
        ' VACA.TXT open reuses it.
        FileClose(1)
        ' The first value (read into prom2 here) goes to Vacaciones, and the second (prom1) picks
        ' the 7/6 factor. RUTINA6 reads the same two values under swapped names.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, prom2)
        Input(1, prom1)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, rsa)
        FileClose(1)
        ' The mode code im402 decides the source: 2, 3 and 5 use Label15, and the others use
        ' Label16 when Combo1 is "N", else Label25.
        FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
        Input(1, im402)
        FileClose(1)
        If im402 = 2 Or im402 = 3 Or im402 = 5 Then

            pamt2 = inde
        Else
            If Combo1.Text = "N" Then
                pamt1 = Val(Label16.Text)
            Else
                pamt1 = Val(Label25.Text)
            End If
            pamt2 = pamt1
        End If
        ' sw02 is pamt2 capped at twice p. For example, p = 50 and pamt2 = 130 give 100.
        If pamt2 > p * 2 Then

            sw02 = p * 2
        Else
            sw02 = pamt2
        End If
        If im402 = 2 Or im402 = 3 Or im402 = 5 Then

            pamt2 = Val(Label15.Text)
        Else
            If Combo1.Text = "N" Then
                pamt1 = Val(Label16.Text)
            Else
                pamt1 = Val(Label25.Text)
            End If
            pamt2 = pamt1
        End If
        ' sw01 is not capped, and it is the value that feeds the result at label 6.
        sw01 = pamt2

        If Combo1.Text = "N" Then
            pamt1 = Val(Label16.Text)
        Else
            pamt1 = Val(Label25.Text)
        End If

        If prom1 = 1 Then
            prom3 = pamt1
        Else
            prom3 = pamt1 * 7 / 6
        End If
        ' Dates are expected as DDMMYY, and a century is inserted after the month: years "26"-"99"
        ' become 19xx and "00"-"25" become 20xx. For example, "150390" becomes "15031990".
        star = Label17.Text
        fin = Text1.Text
        If Strings.Right(star, 2) > "25" Then
            tex = "19"
        Else
            tex = "20"
        End If
        star = Strings.Left(star, 4) & tex & Strings.Right(star, 2)
        If Strings.Right(fin, 2) > "25" Then
            tex = "19"
        Else
            tex = "20"
        End If
        fin = Strings.Left(fin, 4) & tex & Strings.Right(fin, 2)
        xx1 = Val(Strings.Right(star, 4))
        lr = Val(Strings.Right(fin, 4))
        ' difin counts the whole years strictly between the two years. For example, 1990 and 2000
        ' give 9. Within the same year it gives -1, and the year-based day counts are skipped.
        difin = lr - xx1 - 1
        If difin < 0 Then GoTo 4
        xx = Val(Mid(star, 3, 2))
        DIASMES(xx, rs1, sal1)
        rs = rs1 - (sal1 - Val(Strings.Left(star, 2)))

        xx = 12

        DIASMES(xx, rs1, sal1)
        sal = rs1 - (sal1 - 31)


        dx = sal - rs + 1

        xx = 1

        DIASMES(xx, rs1, sal1)
        ' The same is done for 1 January and the end date, so fechap covers the days of the end
        ' year up to the end date.
        rs = rs1 - (sal1 - 1)

        xx = Val(Mid(fin, 3, 2))
        DIASMES(xx, rs1, sal1)
        sal = rs1 - (sal1 - Val(Strings.Left(fin, 2)))
        fechap = sal - rs + 1
        añosx = Int(difin * 365.25) + dx + fechap
4:
        ' The MMDD strings are compared as text, which orders correctly because both parts are
        ' zero-padded to two digits. If the start's month-day falls after the end's, the two
        ' partial-year counts are used; otherwise the code counts whole years and adds the in-year
        ' span at label 5.
        If Mid(star, 3, 2) & Mid(star, 1, 2) > Mid(fin, 3, 2) & Mid(fin, 1, 2) Then
            añosx = Int(difin * 365.25) + dx + fechap
        Else
            ' For example, 15031990 to 20052000 gives "0315" not after "0520", so the count is
            ' Int(10 * 365.25) = 3652 before the span is added.
            añosx = Int((difin + 1) * 365.25)
            GoTo 5
        End If

        dia = añosx
        diac = dia / 365
        hh = Str(dia)
        Vacaciones(diac, dundia, prom2, sundia)


        diadia = dx + fechap

        ' After Vacaciones, dundia drops by one for any positive count. A count over 365 is cut
        ' back to the days in the final partial span.
        If (dia > 0) Then dundia = dundia - 1
        If (dia > 365) Then dia = diadia
        GoTo 6
5:
        xx = Val(Mid(star, 3, 2))
        DIASMES(xx, rs1, sal1)
        rs = rs1 - (sal1 - Val(Strings.Left(star, 2)))

        xx = Val(Mid(fin, 3, 2))
        DIASMES(xx, rs1, sal1)
        sal = rs1 - (sal1 - Val(Strings.Left(fin, 2)))

        ' The inclusive span between the start and end month-day positions is added to the
        ' whole-year days.
        dia = añosx + ((sal - rs) + 1)
        plus = dia
        hh = Str(dia)
        diac = dia / 365
        Vacaciones(diac, dundia, prom2, sundia)

        diadia = sal - rs + 1
        If (dia > 0) Then dundia = dundia - 1
        If (dia > 365) Then dia = diadia
6:
        ' The amount is 90 times sw01, rounded half up to cents. For example, 123.456 gives
        ' 11111.04.
        capi = Int((sw01 * 100 * 90) + 0.5) / 100
        sal = Int((sw12 * 100 * 90) + 0.5) / 100
        xx = capi
        mes = 11
        ' NUMEROS turns the amount into the text shown in Text13, with 11 passed as its third
        ' argument. Focus then moves to Text15.
        NUMEROS(kko, xx, mes)
        Text13.Text = kko
        Text15.Focus()
    End Sub
    ''' <summary>
    ''' Uses the same date logic as RUTINA5 to get a day count (can32) and a count from Vacaciones
    ''' (dundi). It combines them with a capped amount (sw24) into the value shown in Text17.
    ''' </summary>
    Private Sub RUTINA6()
        Dim prom1 As Double
        Dim prom2 As Double

        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, prom1)
        Input(1, prom2)
        FileClose(1)
        Dim dx As Double
        Dim rs As Double
        Dim sal As Double
        Dim rsa As String
        Dim lr As Double
        Dim fin As String
        Dim star As String
        Dim difin As Double
        Dim xx As Double
        Dim sal1 As Double
        Dim rs1 As Double
        Dim fechap As Double
        Dim xx1 As Double
        Dim mes As Double
        Dim sw24 As Double
        Dim can32 As Double
        Dim prom3 As Double
        Dim factor As Double
        Dim vep As Double
        Dim antsum As Double
        Dim añosx As Double
        Dim diadia As Double
        Dim hh As String
        Dim plus As Double
        Dim diac As Double
        Dim dundi As Double
        Dim alfa As Double
        Dim tex As String
        Dim i42 As Double
        Dim im402 As Double
        Dim inpriv As Double
        Dim sinriesgo As Double
        Dim siafpm As Double
        Dim siinfo As Double
        Dim sw94 As Double
        Dim x As Double
        Dim kko As String
        Dim rsa2 As String
        Dim por9 As Double
        Dim pamt1 As Double
        Dim pamt2 As Double
        Dim tasa As Double
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, rsa)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & rsa & ".TXT", OpenMode.Input)
        Input(1, rsa2)
        FileClose(1)
        ' MIN4xx.TXT holds a percentage, and twice that fraction caps the amount. For example,
        ' por9 = 150 gives tasa 1.5 and a cap of 3.
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(rsa2, 2) & ".TXT", OpenMode.Input)
        Input(1, por9)
        tasa = por9 / 100
        FileClose(1)
        FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
        Input(1, im402)
        FileClose(1)
        If im402 = 2 Or im402 = 3 Or im402 = 5 Then

            pamt2 = Val(Label15.Text)
        Else
            If Combo1.Text = "N" Then
                pamt1 = Val(Label16.Text)
            Else
                pamt1 = Val(Label25.Text)
            End If
            pamt2 = pamt1
        End If
        If pamt2 > tasa * 2 Then

            sw24 = tasa * 2
        Else
            sw24 = pamt2
        End If

        If Combo1.Text = "N" Then
            pamt1 = Val(Label16.Text)
        Else
            pamt1 = Val(Label25.Text)
        End If

        If prom2 = 1 Then
            prom3 = pamt1
        Else
            prom3 = pamt1 * 7 / 6
        End If
        star = Label17.Text
        fin = Text1.Text
        If Strings.Right(star, 2) > "25" Then
            tex = "19"
        Else
            tex = "20"
        End If
        star = Strings.Left(star, 4) & tex & Strings.Right(star, 2)
        If Strings.Right(fin, 2) > "25" Then
            tex = "19"
        Else
            tex = "20"
        End If
        fin = Strings.Left(fin, 4) & tex & Strings.Right(fin, 2)
        xx1 = Val(Strings.Right(star, 4))
        lr = Val(Strings.Right(fin, 4))
        ' The date handling matches RUTINA5: century insertion, whole years between, and
        ' partial-year spans.
        difin = lr - xx1 - 1
        If difin < 0 Then GoTo 1
        xx = Val(Mid(star, 3, 2))
        DIASMES(xx, rs1, sal1)
        rs = rs1 - (sal1 - Val(Strings.Left(star, 2)))

        xx = 12

        DIASMES(xx, rs1, sal1)
        sal = rs1 - (sal1 - 31)
        dx = sal - rs + 1

        xx = 1

        DIASMES(xx, rs1, sal1)
        rs = rs1 - (sal1 - 1)

        xx = Val(Mid(fin, 3, 2))
        DIASMES(xx, rs1, sal1)
        sal = rs1 - (sal1 - Val(Strings.Left(fin, 2)))
        fechap = sal - rs + 1
        añosx = Int(difin * 365.25) + dx + fechap
1:
        If Mid(star, 3, 2) & Mid(star, 1, 2) > Mid(fin, 3, 2) & Mid(fin, 1, 2) Then
            añosx = Int(difin * 365.25) + dx + fechap
        Else
            añosx = Int((difin + 1) * 365.25)
            GoTo 2
        End If

        can32 = añosx
        diac = can32 / 365
        hh = Str(can32)
        Vacaciones(diac, dundi, prom1, alfa)

        diadia = dx + fechap
        ' dundi drops by one for any positive count. A count above 365 is replaced by the days in
        ' the final partial span, so the later steps see at most that span.
        If (can32 > 0) Then dundi = dundi - 1
        If (can32 > 365) Then can32 = diadia
        GoTo 3
2:
        xx = Val(Mid(star, 3, 2))
        DIASMES(xx, rs1, sal1)
        rs = rs1 - (sal1 - Val(Strings.Left(star, 2)))

        xx = Val(Mid(fin, 3, 2))
        DIASMES(xx, rs1, sal1)
        sal = rs1 - (sal1 - Val(Strings.Left(fin, 2)))

        can32 = añosx + ((sal - rs) + 1)
        plus = can32
        hh = Str(can32)
        diac = can32 / 365
        Vacaciones(diac, dundi, prom1, alfa)

        diadia = sal - rs + 1
        If (can32 > 0) Then dundi = dundi - 1
        If (can32 > 365) Then can32 = diadia
3:
        ' i42 is the year count from can32. Modes 0 and 2 round, giving 1 from 183 days. Modes 4
        ' and 5 truncate, giving 1 only from 365 days. Modes 1 and 3 leave it 0.
        If im402 = 0 Or im402 = 2 Then
            i42 = Int((can32 / 365) + 0.5)
        End If
        If im402 = 4 Or im402 = 5 Then
            i42 = Int((can32 / 365))
        End If

        ' factor equals 12/365, so vep spreads twelve units of sw24 over a year of days. For
        ' example, 730 days with sw24 = 100 gives 2400.00.
        factor = 0.03287671232876712
        vep = Int((factor * can32 * sw24 * 100) + 0.5) / 100
        ' antsum is twelve times sw24 for each unit of dundi + i42, rounded to cents. For example,
        ' 3 units with sw24 = 100 give 3600.00.
        antsum = Int(((dundi + i42) * 12 * sw24 * 100) + 0.5) / 100
        inpriv = Int((factor * can32 * sw94 * 100) + 0.5) / 100
        sinriesgo = Int(((dundi + i42) * 12 * sw94 * 100) + 0.5) / 100
        ' Only modes 1 and 3 add the day-based vep to antsum.
        If im402 = 1 Or im402 = 3 Then
            siafpm = vep + antsum
        Else
            siafpm = antsum
        End If
        If im402 = 1 Or im402 = 3 Then
            siinfo = inpriv + sinriesgo
        Else
            siinfo = sinriesgo
        End If
        x = siafpm

        mes = 11

        ' NUMEROS formats siafpm with 11 passed as its third argument, and the text goes to
        ' Text17.
        NUMEROS(kko, x, mes)


        Text17.Text = kko
        Text19.Focus()
    End Sub
    ''' <summary>
    ''' For each 600-byte record in MOVNOM&lt;code&gt;.TXT, finds the MSTNOM&lt;code&gt;.TXT record
    ''' with the same 4-character key and rewrites five 8-character amount fields in it.
    ''' </summary>
    Private Sub SALDOS()
        Dim bi1 As Double
        Dim nos1 As Double
        Dim nos As Double
        Dim lie1 As String
        Dim nos2 As Double
        Dim rsa As String
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, rsa)
        FileClose(1)

        Dim sal2 As Double
        Dim bi As String
        Dim ne1 As String
        Dim ne10 As Double
        Dim ne2 As String
        Dim ne3 As String
        Dim ne12 As String
        Dim ne4 As String
        Dim m0 As Double
        Dim m As Double
        Dim nf As String
        Dim nf1 As String
        Dim nf2 As String
        Dim [not] As String
        Dim not1 As String
        Dim By2 As Double
        Dim By1 As Double
        Dim By As Double
        Dim MET1 As Double
        Dim No12 As String
        Dim bas As Double
        Dim bas2 As Double
        Dim lb As Double
        Dim ichli As Double
        Dim reg_LENfed As String
        Dim Buffer As String
        Dim buffer2 As String
        ' The buffers are filled to the record lengths because FileGet with StringIsFixedLength
        ' True reads as many characters as the string already holds.
        reg_LENfed = New String(" "c, 72)
        Buffer = New String(" "c, 600)
        buffer2 = New String(" "c, 600)
        ' Only record 1 of PERCEA is read. Its 9-character fields sit 12 characters apart.
        FileOpen(1, La400.Text & "PERCEA" & rsa & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, reg_LENfed, 1, True)

        ' FileClose() with no arguments closes every open file, so number 1 is already closed
        ' here.
        FileClose()
        lie1 = Mid(reg_LENfed, 1, 9)
        ne12 = Mid(reg_LENfed, 13, 9)
        ne4 = Mid(reg_LENfed, 25, 9)
        ne3 = Mid(reg_LENfed, 37, 9)
        ne2 = Mid(reg_LENfed, 49, 9)
        ne1 = Mid(reg_LENfed, 61, 9)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & rsa & ".TXT", OpenMode.Random, , , 600)

        ' An empty movements file changes nothing, and the progress bar is never shown.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = CInt(LOF(1) / 600)
            ProgressBar1.Visible = True

            Dim rk As Double
            Dim rk1 As Double
            Dim zk As String
            Dim nom As String
            Dim alt As Double
            Dim base As Double
            Dim final As Double
            Dim lin As String
            Dim bi2 As String
            rk = 1
            rk1 = 1
            zk = "      "
            nom = "MSTNOM" & rsa & ".TXT"
            FileOpen(2, La400.Text & nom, OpenMode.Random, , , 600)
            rk = 1

            Do While rk <= LOF(1) / 600
                FileGet(1, Buffer, rk, True)
                By2 = Val(Mid(Buffer, 345, 8))
                ba1 = Val(Mid(Buffer, 353, 8))
                By1 = Val(Mid(Buffer, 409, 8))
                By = Val(Mid(Buffer, 155, 12))
                MET1 = Val(Mid(Buffer, 107, 12))
                ' A record with all amounts zero skips the master lookup but still advances the
                ' bar.
                If By2 = 0 And ba1 = 0 And By1 = 0 And m0 = 0 And By = 0 And MET1 = 0 Then
                    GoTo 7
                End If

                If Strings.Left(ne2, 5) = "PREST" Then
                Else
                    m0 = 0
                End If
                No12 = Strings.Left(Buffer, 4)
                ' This sets up the binary search. The position starts at the last master record,
                ' and the step (base/final) halves on each probe.
                bas = LOF(2) / 600
                bas2 = LOF(2) / 600
                lb = Int(bas2)
                ichli = bas2 - lb + 1
                base = bas
                final = bas2
8:
                ' The position is kept within 1 to the record count before reading.
                If bas < 1 Then bas = 1
                If bas > LOF(2) / 600 Then bas = LOF(2) / 600
                FileGet(2, buffer2, bas, True)
                ' The search stops when the step falls below 0.01, meaning the key was not found.
                ' With 1000 records that takes about 17 comparisons.
                If final < 0.01 Then GoTo 7
                lin = buffer2
                base = base / 2
                final = final / 2
                bi2 = Mid(lin, 1, 4)
                ' Keys are compared as text, so MSTNOM must be sorted ascending by its first four
                ' characters or matches are missed.
                If bi2 > No12 Then
                    bas = bas - base
                    bas2 = bas2 - final
                    ' The position is taken from Int(bas2), so the bas - base on the line above
                    ' has no lasting effect.
                    bas = Int(bas2)
                    lb = Int(bas2)
                    ichli = bas2 - lb + 1
                    GoTo 8
                End If
                If bi2 < No12 Then
                    bas = bas + base
                    bas2 = bas2 + final
                    bas = Int(bas2)
                    lb = Int(bas2)
                    ichli = bas2 - lb + 1
                    GoTo 8
                End If

                nos2 = Val(Mid(lin, 187, 8))
                nos1 = Val(Mid(lin, 195, 8))
                nos = Val(Mid(lin, 211, 8))
                ne10 = Val(Mid(lin, 227, 8))
                bi1 = Val(Mid(lin, 243, 8))
                ' Four master fields are reduced by movement amounts. The field at column 227 is
                ' instead increased by ba1.
                sal2 = (nos2 - By + m0)
                m = 8
                NUMEROS(bi, sal2, m)
                nf = bi

                sal2 = (nos1 - MET1)
                m = 8
                NUMEROS(bi, sal2, m)
                nf1 = bi

                sal2 = (nos - By1)
                m = 8
                NUMEROS(bi, sal2, m)
                nf2 = bi

                sal2 = (ne10 + ba1)
                m = 8
                NUMEROS(bi, sal2, m)
                [not] = bi

                sal2 = (bi1 - By2)
                m = 8
                NUMEROS(bi, sal2, m)
                not1 = bi
                ' A reduced field that ends at zero or below is stored as "     .00". The
                ' increased field at 227 is not checked.
                If nos2 - By + m0 <= 0 Then
                    nf = "     .00"
                End If
                If nos1 - MET1 <= 0 Then
                    nf1 = "     .00"
                End If
                If nos - By1 <= 0 Then
                    nf2 = "     .00"
                End If
                If bi1 - By2 <= 0 Then
                    not1 = "     .00"
                End If
                ' Mid statements overwrite lin in place without changing its 600-character length,
                ' so the record layout is kept.
                Mid(lin, 187, 8) = nf
                Mid(lin, 195, 8) = nf1
                Mid(lin, 211, 8) = nf2
                Mid(lin, 227, 8) = [not]
                Mid(lin, 243, 8) = not1
                buffer2 = lin

                ' The updated buffer goes back into the same master record that matched.
                FilePut(2, buffer2, CInt(bas), True)
                alt = 1
7:
                ' rk runs from 1 to the record count, so the bar value stays within Maximum.
                ProgressBar1.Value = CInt(rk)
                rk = rk + 1
            Loop
            ' This closes both the movements file and the master file.
            FileClose()
        End If
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Holds the movement amount from column 353 of the current record, added to the master field
    ''' at column 227. It is overwritten for each record before use.
    ''' </summary>
    Private ba1 As Double
End Class
