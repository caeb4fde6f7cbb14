' A data-entry form that checks one payroll entry. Pressing Enter in Text2 does the work: it reads
' setting files, checks that the date in Text1 has no captured payroll for the worker key in
' Text2, and finds the worker and department records in fixed-length random-access files by binary
' search. It then shows fields from those records in the labels and moves focus to Text3. In most
' other boxes, Enter moves focus along a fixed chain of boxes. Command2 writes marker values to
' RECORD*.TXT files in the current directory around a modal dialog and then closes the form.
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Text is joined directly to the data file names in Text2_KeyPress, so it has to hold a
    ''' folder path that ends with its separator.
    ''' </summary>
    Friend WithEvents La400 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Text9 As System.Windows.Forms.TextBox
    Public WithEvents Text6 As System.Windows.Forms.TextBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Text20 As System.Windows.Forms.TextBox
    Public WithEvents Text19 As System.Windows.Forms.TextBox
    Public WithEvents Text17 As System.Windows.Forms.TextBox
    Public WithEvents Text15 As System.Windows.Forms.TextBox
    Public WithEvents Text13 As System.Windows.Forms.TextBox
    Public WithEvents Text12 As System.Windows.Forms.TextBox
    Public WithEvents Text10 As System.Windows.Forms.TextBox
    Public WithEvents Text21 As System.Windows.Forms.TextBox
    Public WithEvents Text7 As System.Windows.Forms.TextBox
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Label19 As System.Windows.Forms.Label

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        ' RECORD1.TXT is closed holding 7 before duro63 is shown, so that value is on disk for as
        ' long as the modal dialog is open.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        WriteLine(1, 7)
        FileClose(1)
        ' ShowDialog blocks until the dialog is dismissed, and Close is then called on the same
        ' default instance.
        duro63.ShowDialog()
        duro63.Close()

        ' Output mode truncates, so RECORD1 ends up holding only Text2's text, which WriteLine
        ' writes as a quoted string.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        WriteLine(1, Text2.Text)
        FileClose(1)

        ' RECORD7, 3, 4, 2, 5 and 6 are each truncated and left holding a single 0. Channel 1 is
        ' reused, so each file must be closed before the next FileOpen.
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        WriteLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        WriteLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        WriteLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        WriteLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        WriteLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        WriteLine(1, 0)
        FileClose(1)

        ' The form closes only after every file has been written.
        Me.Close()
    End Sub

    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Dim nex As Double

        ' Enter validates the date through FECHAS. A nex of 0 means the date is accepted and focus
        ' goes to Text2; any other value shows the message and keeps focus in Text1 for retyping.
        If KeyAscii = 13 Then
            ' The parentheses pass a copy of the expression, so FECHAS cannot change the box's
            ' text even if its parameter is ByRef.
            FECHAS((Text1.Text), nex)
            If nex = 0 Then
                Text2.Focus()
            Else
                MsgBox("La fecha de Baja esta incorrecta")
                Text1.Focus()
            End If

        End If
        ' Every KeyPress handler in this form writes the key back unchanged and marks it handled
        ' only when its code is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text16_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text16.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Dim nex As Double

        ' Same check as Text1_KeyPress but for the Finiquito date; on success focus also goes to
        ' Text2.
        If KeyAscii = 13 Then
            FECHAS((Text16.Text), nex)
            If nex = 0 Then
                Text2.Focus()
            Else
                MsgBox("La fecha de Finiquito esta incorrecta")
                Text16.Focus()
            End If

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Codes 38 and 40 are the Up and Down arrows. Up reselects all of Text1, and Down moves to
        ' Text2 with its text selected so that typing replaces it.
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
    End Sub
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Dim numl As String
        Dim cla As String
        Dim cvl As String
        Dim cex As String
        Dim neg As Double
        Dim clx As String
        Dim ssn As Double
        Dim ssi As Double
        Dim num As String
        Dim sil As String
        Dim csi As Double
        Dim ctr, ndl As Double
        Dim ne, ndv, ndr As Double
        Dim rc As String
        Dim v1, v2 As Double
        Dim vvn, acu As Double
        Dim k1, k2, k3, nbu, dec, nsv, nct, vnu As String
        Dim existe, listo As Double
        Dim PasRandm, cred, pa, paa, crr, tpr, z, comp As Double
        Dim q3, Guia, nsss, vnum, vape, vcla As String
        Dim reg, apeelm, ordenar, dfg, apltn As String
        Dim srn, sex, suel As String

        ' Enter runs a chain of GoTo steps. Label4 looks for a captured payroll, Label0 routes to
        ' Label7 or Label2, Label2 finds the worker, Label8 the department and Label5 fills the
        ' labels. Label1 then closes the files and routes to Label6 or Text3, and every path ends
        ' at Label9.
        If KeyAscii = 13 Then
            ' The buffers are sized to the record lengths 600 and 150, so each FileGet fills
            ' exactly one fixed-length record.
            Dim vrimss As String = New String(" ", 600)
            Dim vrf As String = New String(" ", 600)
            Dim vdpsit As String = New String(" ", 150)
            ' The value read from MCIA.TXT is appended to the master file names and so selects
            ' which set of files is opened.
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, rc)
            FileClose(1)

            FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
            Input(1, v1)
            FileClose(1)

            FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
            Input(1, v2)
            FileClose(1)

            ' The last two characters of the value read from FEDIA pick the NOM file opened on
            ' channel 6.
            FileOpen(1, La400.Text & "FEDIA" & rc & ".TXT", OpenMode.Input)
            Input(1, cex)
            nct = cex
            FileClose(1)
            Dim ren(100) As String

            Dim gen As Double = 1
            FileOpen(1, La400.Text & "GENPRE" & rc & ".TXT", OpenMode.Input)
            Input(1, neg)
            FileClose(1)
            FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
            Input(1, ssi)
            FileClose(1)
            FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
            Input(1, csi)
            FileClose(1)
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
            Input(1, vvn)
            Input(1, acu)
            FileClose(1)
            ' Channels 3, 1 and 6 stay open until Label1, Label6 or Label7 closes them all with
            ' FileClose().
            FileOpen(3, La400.Text & "MSTDEP" & rc & ".TXT", OpenMode.Random, , , 150)
            FileOpen(1, La400.Text & "MSTNOM" & rc & ".TXT", OpenMode.Random, , , 600)
            FileOpen(6, La400.Text & "NOM" & Strings.Right(nct, 2) & rc & ".TXT", OpenMode.Random, , , 600)
            Dim tem As Double = 1
            Dim num1 As Double = 1

            k1 = Text1.Text
            ' The key is the first four characters of Text2 padded with spaces, so "12" becomes
            ' "12  " and compares against the four-character key field of the records.
            k2 = Strings.Left(Text2.Text & Space(4), 4)
            k3 = k1
            ' The pairs of the six-character date are reversed, so "150324" gives "240315" and
            ' string comparison orders by the last pair first. dec joins key and reordered date
            ' into the ten-character search key.
            k3 = Strings.Right(k3, 2) & Mid(k3, 3, 2) & Strings.Left(k3, 2)
            nbu = k3
            dec = k2 & k3
            GoTo Label4
Label0:
            ' existe = 1 means Label4 found a captured payroll. It is cleared for the next Enter;
            ' otherwise nsv is set to the worker key for Label2.
            If existe = 1 Then
                existe = 0
                GoTo Label7
            Else
                nsv = k2
                GoTo Label2
            End If
Label1:
            ' listo is 1 only after Label5 has filled the labels; in both branches FileClose()
            ' first closes all three channels.
            If listo = 1 Then
                listo = 0
                FileClose()
                Text3.Focus()
                GoTo Label9
            Else
                FileClose()
                GoTo Label6
            End If
Label2:
            ' Halving binary search over the worker file for the record whose characters 1–4 equal
            ' nsv, so the file must be sorted ascending by that field. cred and crr start at the
            ' record count n; each pass halves crr and moves cred by it, reading record Int(cred).
            ' With n = 8 the reads go 8, then 4, then 2 or 6. Because PasRandm is reset to
            ' Int(cred), the paa halving has no lasting effect.
            PasRandm = (LOF(1) / 600)
            cred = (LOF(1) / 600)
            pa = Int(cred)
            ssn = cred - pa + 1
            paa = PasRandm
            crr = cred
            Do
                If PasRandm < 1 Then PasRandm = 1
                If PasRandm > (LOF(1) / 600) Then PasRandm = (LOF(1) / 600)
                FileGet(1, vrimss, CLng(PasRandm), True)
                ' Once the step is below 0.01 the worker counts as not found, and Label1 (listo 0)
                ' leads to the "does not exist" message.
                If crr < 0.01 Then q3 = "" : GoTo Label1
                Guia = vrimss
                paa = paa / 2
                crr = crr / 2
                nsss = Mid(Guia, 1, 4)
                If nsss > nsv Then
                    PasRandm = PasRandm - paa
                    cred = cred - crr
                    PasRandm = Int(cred)
                    pa = Int(cred)
                    ssn = cred - pa + 1
                ElseIf nsss < nsv Then
                    PasRandm = PasRandm + paa
                    cred = cred + crr
                    PasRandm = Int(cred)
                    pa = Int(cred)
                    ssn = cred - pa + 1
                Else
                    Exit Do
                End If
            Loop
            ' Fields sit at fixed character positions in the 600-character record. Label13's text
            ' comes from 6–27 plus 127–141, with every $ replaced by a space.
            cla = Mid(Guia, 49, 12)
            Text19.Text = "   " & Mid(Guia, 187, 8)
            ' Text19 is cleared when its field is not a positive number; blanks give Val 0.
            If Val(Text19.Text) <= 0 Then Text19.Text = ""
            vnum = Mid(Guia, 6, 22) + Mid(Guia, 127, 15)
            For ctr = 1 To Len(vnum)
                If Mid(vnum, ctr, 1) = "$" Then Mid(vnum, ctr, 1) = " "
            Next ctr
            cvl = Mid(Guia, 61, 12)
            num = vnum
            sil = Mid(Guia, 5, 1)
            q3 = Mid(Guia, 142, 2)
            clx = Mid(Guia, 73, 6)
            ' vape and vcla are read only when the FALTAS or FALTAS1 setting is 0 or 3. Otherwise
            ' they stay empty, and Val makes Label20 or Label30 show 0.
            If v1 = 0 Or v1 = 3 Then vape = Mid(Guia, 181, 6) Else vape = ""
            If v2 = 0 Or v2 = 3 Then vcla = Mid(Guia, 408, 6) Else vcla = ""
            ' Characters 142–143 become the two-character key for the department search in Label8.
            nsv = q3
            GoTo Label8
Label5:
            ne = Val(cla)
            ' Each flag pair adds 10% of cla rounded to cents: for cla 123.45, Int(12345·0.1 +
            ' 0.5)/100 = 12.35. Both can apply, giving 123.45 + 12.35 + 12.35 = 148.15.
            If ssi = 1 And neg = 1 Then ne = ne + Int((Val(cla) * 100 * 0.1) + 0.5) / 100
            If csi = 1 And neg = 1 Then ne = ne + Int((Val(cla) * 100 * 0.1) + 0.5) / 100
            ndl = ne
            ndv = ndl
            ndr = 11
            ' NUMEROS receives the total with 11 in ndr and returns through numl the text shown in
            ' Label16.
            NUMEROS(numl, ndv, ndr)
            vnu = numl
            Label13.Text = num
            Label14.Text = cla
            Label15.Text = cvl
            Label16.Text = vnu
            Label17.Text = clx
            Label25.Text = Mid(Guia, 344, 8)
            Label20.Text = Val(vape)
            Label30.Text = Val(vcla)
            ' Tells Label1 to close the files and move focus on to Text3.
            listo = 1
            GoTo Label1
Label4:
            ' Same halving search as Label2, run over the NOM file on channel 6 against dec. The
            ' record key is characters 1–4 plus characters 6–11 with their pairs reversed. An
            ' empty file, or running out of steps, goes to Label0 with existe 0.
            PasRandm = (LOF(6) / 600)
            cred = (LOF(6) / 600)
            pa = Int(cred)
            ssn = cred - pa + 1
            paa = PasRandm
            crr = cred
            If (LOF(6) / 600) = 0 Then GoTo Label0
            Do
                If PasRandm < 1 Then PasRandm = 1
                If PasRandm > (LOF(6) / 600) Then PasRandm = (LOF(6) / 600)
                FileGet(6, vrf, CLng(PasRandm), True)
                If crr < 0.01 Then GoTo Label0
                reg = vrf
                paa = paa / 2
                crr = crr / 2
                apeelm = Mid(reg, 6, 6)
                apeelm = Strings.Right(apeelm, 2) & Mid(apeelm, 3, 2) & Strings.Left(apeelm, 2)
                ordenar = Mid(reg, 1, 4) & apeelm
                If ordenar > dec Then
                    PasRandm = PasRandm - paa
                    cred = cred - crr
                    PasRandm = Int(cred)
                    pa = Int(cred)
                    ssn = cred - pa + 1
                ElseIf ordenar < dec Then
                    PasRandm = PasRandm + paa
                    cred = cred + crr
                    PasRandm = Int(cred)
                    pa = Int(cred)
                    ssn = cred - pa + 1
                Else
                    Exit Do
                End If
            Loop
            ' The search can land anywhere in a run of records with equal keys. The scan therefore
            ' restarts five records earlier, but not before record 1, and walks forward; records
            ' earlier than that are not examined.
            PasRandm = PasRandm - 5
            If PasRandm <= 0 Then PasRandm = 1
            Do
                ' Reaching the end of the file ends the scan with existe 0. So does a record whose
                ' key plus reversed characters 12–17 sorts after dec plus the date.
                If PasRandm > (LOF(6) / 600) Then
                    existe = 0
                    GoTo Label0
                End If
                FileGet(6, vrf, CLng(PasRandm), True)
                reg = vrf
                apeelm = Mid(reg, 6, 6)
                apeelm = Strings.Right(apeelm, 2) & Mid(apeelm, 3, 2) & Strings.Left(apeelm, 2)
                ordenar = Mid(reg, 1, 4) & apeelm
                dfg = Mid(reg, 500, 1)
                apltn = Mid(reg, 12, 6)
                apltn = Strings.Right(apltn, 2) & Mid(apltn, 3, 2) & Strings.Left(apltn, 2)
                If ordenar & apltn > dec & nbu Then
                    existe = 0
                    GoTo Label0
                Else
                    ' A payroll counts as already captured only when the record's key and date
                    ' match, its characters 12–17 (reversed) equal the same date, and character
                    ' 500 is "6" or "D". Any other record with the same key and date is skipped.
                    If ordenar & apltn = dec & nbu And (dfg = "6" Or dfg = "D") Then
                        existe = 1
                        GoTo Label0
                    Else
                        PasRandm = PasRandm + 1
                    End If
                End If
            Loop
Label6:
            MsgBox("Esta Clave del Trabajador no existe")
            FileClose()
            Text2.Focus()
            GoTo Label9
Label7:
            MsgBox("Esta Fecha de la Nomina ya se Capturo")
            FileClose()
            ' Focus returns to Text1 because the date is what has to change.
            Text1.Focus()
            GoTo Label9
Label8:
            ' Department search over the 150-character records, comparing characters 4–5 with nsv.
            ' Unlike Label2, each step rounds with +0.5, and an index past the end jumps straight
            ' to Label5. With n = 10 the reads go 10, then 5, then 3 or 8.
            cred = (LOF(3) / 150)
            tpr = cred
            Do
                If cred < 1 Then cred = 1
                If cred > (LOF(3) / 150) Then
                    z = 1
                    GoTo Label5
                End If

                FileGet(3, vdpsit, CLng(cred), True)
                ' A department that is not found still reaches Label5, so Label19 keeps whatever
                ' it showed before.
                If tpr < 0.01 Then
                    z = 1

                    GoTo Label5
                End If
                tpr = tpr / 2
                srn = Mid(vdpsit, 4, 2)
                sex = Mid(vdpsit, 4, 2)
                If srn > nsv Then
                    cred = Int(cred - tpr + 0.5)
                ElseIf srn < nsv Then
                    cred = Int(cred + tpr + 0.5)
                Else
                    Exit Do
                End If
            Loop
            suel = Mid(vdpsit, 12, 15)
            ' Characters 132–133 are shown in Label19; Str puts a leading space before a
            ' non-negative number.
            comp = Val(Mid(vdpsit, 132, 2))
            Label19.Text = Str(comp)
            GoTo Label5
        End If
Label9:
        ' Every path of the Enter handler, and every other key, ends here.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text21_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text21.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then
            ' Label24 gets Text7 minus Text21. Val reads the leading number, so "100" and "25.5"
            ' give " 74.5", and text with no number counts as 0.
            Label24.Text = Str(Val(Text7.Text) - Val(Text21.Text))
            Text9.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text21_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text21.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Up returns to Text7 and Down goes to Text9, the same neighbours that Enter uses.
        If KeyCode = 38 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
        If KeyCode = 40 Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
    End Sub
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        ' Enter moves along a fixed chain: Text3, Text4, Text6, Text7, Text21, Text9, Text10,
        ' Text12, Text13, Text15, Text17, Text19, Text20. Text21 computes Label24 on the way.
        If KeyAscii = 13 Then Text4.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text6.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text7.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text7.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        ' Enter leads to Text21, whose handler computes the difference shown in Label24.
        If KeyAscii = 13 Then Text21.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text9.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text10.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text10_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text10.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text12.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text12_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text12.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text13.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text13_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text13.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text15.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text15_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text15.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text17.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text17_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text17.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        If KeyAscii = 13 Then Text19.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text19_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text19.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)


        ' Text19 may already hold the value loaded from the worker record; Enter here moves on to
        ' Text20, the last box of the chain.
        If KeyAscii = 13 Then Text20.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


End Class
