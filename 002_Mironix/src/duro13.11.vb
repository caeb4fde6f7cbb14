' Keyboard handlers for a data-entry form: pressing Enter in a box moves focus to the next box in
' a fixed chain and selects its whole text, so the user can type over it. The chains are 17, 20,
' 28, 23, 24, 26, 27, 9; then 18, 19, TEXT29; then 31 through 40, then 44; and 25 to 15. Every
' handler, on any key and not just Enter, overwrites RECORD5.TXT in the current directory with the
' number of the box that received the key. The Text48 handler also binary-searches a fixed-length
' department file and syncs Combo6 with the code it finds.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below bind to these boxes' KeyPress events.
    ''' </summary>
    Public WithEvents Text32 As System.Windows.Forms.TextBox
    Public WithEvents Text33 As System.Windows.Forms.TextBox
    Public WithEvents Text34 As System.Windows.Forms.TextBox
    Public WithEvents Text35 As System.Windows.Forms.TextBox
    Public WithEvents Text36 As System.Windows.Forms.TextBox
    Public WithEvents Text37 As System.Windows.Forms.TextBox
    Public WithEvents Text38 As System.Windows.Forms.TextBox
    Public WithEvents Text39 As System.Windows.Forms.TextBox
    Public WithEvents Text40 As System.Windows.Forms.TextBox
    Public WithEvents Text44 As System.Windows.Forms.TextBox
    Public WithEvents Text20 As System.Windows.Forms.TextBox
    Public WithEvents Text23 As System.Windows.Forms.TextBox
    Public WithEvents Text28 As System.Windows.Forms.TextBox
    Public WithEvents Text24 As System.Windows.Forms.TextBox
    Public WithEvents Text27 As System.Windows.Forms.TextBox
    Public WithEvents Text26 As System.Windows.Forms.TextBox
    Public WithEvents Text9 As System.Windows.Forms.TextBox
    Public WithEvents Text19 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The key is converted to a numeric code so it can be compared with 13 (Enter), which is the
    ''' only key that changes focus here.
    ''' </summary>
    Private Sub Text17_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text17.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text20.Focus()
            Text20.SelectionStart = 0
            Text20.SelectionLength = Len(Text20.Text)
        End If
        ' OpenMode.Output truncates the file, so RECORD5.TXT only ever holds the number written by
        ' the most recent keypress on this form. It is rewritten for ordinary characters too, not
        ' only for Enter.
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 17)
        FileClose(1)
        ' Writing the code back leaves the key unchanged. A key is swallowed only if KeyAscii is
        ' set to 0, and none of these handlers do that, so typed characters always reach the box.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text18_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text18.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text19.Focus()
            Text19.SelectionStart = 0
            Text19.SelectionLength = Len(Text19.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 18)
        FileClose(1)
        ' KeyPress fires before the key is applied to the box, so these checks see the text as it
        ' was before this keystroke. The prompt therefore reflects the previous value of Text18.
        ' Values other than "0" to "3" leave Label16 as it was.
        If Text18.Text = "0" Then : Label16.Text = "49  Importe de la Cuota Fija a retener"
        End If
        If Text18.Text = "1" Then : Label16.Text = "49  Teclee Porcentaje a Retener"
        End If
        If Text18.Text = "2" Then : Label16.Text = "49  Teclee Salarios Minimos a Retener"
        End If
        If Text18.Text = "3" Then : Label16.Text = "49  Teclee UMAS a Retener"
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text19_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text19.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            TEXT29.Focus()
            TEXT29.SelectionStart = 0
            TEXT29.SelectionLength = Len(TEXT29.Text)
            ' Val returns 0 for empty or non-numeric text as well as for a literal zero. For
            ' example, "abc" gives 0, so any of these cases resets the mode in Text18 to "0".
            If Len(Text19.Text) = 0 Or Val(Text19.Text) = 0 Then : Text18.Text = "0"
            End If
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 19)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text20_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text20.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text28.Focus()
            Text28.SelectionStart = 0
            Text28.SelectionLength = Len(Text28.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 20)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text28_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text28.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text23.Focus()
            Text23.SelectionStart = 0
            Text23.SelectionLength = Len(Text23.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 28)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    ''' <summary>
    ''' On Enter, looks up the two-character department code typed in Text48 in
    ''' MSTDEP&lt;company&gt;.TXT. On success it shows part of the matching record in Label43,
    ''' selects the matching Combo6 entry and moves to Text47. On failure it shows a message and
    ''' keeps focus on Text48.
    ''' </summary>
    Private Sub TEXT48_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text48.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Record length in characters of the department file, used both as the random-access
            ' record size and as the divisor that turns LOF into a record count.
            Const SALTO As Integer = 150
            Dim registro_mcia As String
            Dim Cia As String
            Dim La_Busca, Larch, A_Buscar As String
            Dim H, IHK, D, I As Double
            ' Pre-filling with 150 spaces fixes the string length that FileGet reads when
            ' StringIsFixedLength is True, so each read pulls exactly one record.
            registro_mcia = New String(CType(" ", Char), SALTO)
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
            ' Input reads the first field of MCIA.TXT, the company code that is spliced into the
            ' department file name.
            Input(1, Cia)
            FileClose(1)
            ' La400.Text is concatenated directly in front of "MSTDEP", so it must already end
            ' with a path separator.
            FileOpen(3, La400.Text + "MSTDEP" + Cia + ".TXT", OpenMode.Random, , , SALTO)
            ' Normalises the key to exactly two characters, matching record positions 4 to 5. For
            ' example, "5" becomes "005" and then "05", and "123" is cut to "12" before padding.
            A_Buscar = VB.Right("00" + VB.Left(Text48.Text, 2), 2)
            ' H starts at the record count, so the first probe is the last record; IHK is the
            ' step, which starts at the same value and is halved after every read.
            H = LOF(3) / SALTO
            IHK = H
            Do
                ' Rounding can push the probe below record 1, so it is clamped there; going past
                ' the last record ends the search as not found.
                If H < 1 Then H = 1
                If H > LOF(3) / SALTO Then : D = 1 : GoTo lavoz
                End If
                FileGet(3, registro_mcia, H, True)
                ' The step keeps halving even when H stops moving, so a missing code ends here
                ' once the step drops below 0.01. With 8 records the steps are 8, 4, 2, 1, 0.5 and
                ' so on, and the 11th read, with a step of about 0.0078, reports not found.
                If IHK < 0.01 Then : D = 1 : GoTo lavoz
                End If
                ' The step is halved before the move, so with 8 records and a key smaller than
                ' record 8 the next probe is Int(8 - 4 + 0.5) = 4, then Int(4 - 2 + 0.5) = 2 or
                ' Int(4 + 2 + 0.5) = 6.
                IHK = IHK / 2
                Larch = Mid(registro_mcia, 4, 2)
                La_Busca = Mid(registro_mcia, 4, 2)
                ' This is a plain string comparison of the two-character codes, so the search is
                ' only reliable when the file's records are in ascending order of positions 4 to
                ' 5.
                If Larch > A_Buscar Then : H = VB.Int(H - IHK + 0.5)
                ElseIf Larch < A_Buscar Then : H = VB.Int(H + IHK + 0.5)
                Else : Exit Do
                End If
            Loop
            ' Reached only on an exact match; the not-found paths jump past this assignment, so
            ' Label43 keeps its previous text in that case.
            Label43.Text = Mid(registro_mcia, 12, 30)
lavoz:
            ' D is cleared right away so that the next search starts without the not-found flag.
            If D = 1 Then : D = 0
                MsgBox("El Departamento no existe.")
                Text48.Focus()
            Else
                ' Matches the first two characters of each item against the same zero-padded code
                ' used for the file search.
                For I = 0 To Combo6.Items.Count - 1
                    If Mid(Combo6.Items(I), 1, 2) = A_Buscar Then Exit For
                Next I
                Combo6.Text = Combo6.Items(I)
                Text47.Focus()
            End If
        End If
        ' Calling FileClose with no argument closes every file opened through FileOpen. This is
        ' what releases the department file (number 3) after both a hit and a miss, since it is
        ' not closed inside the branch.
        FileClose()
        FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 48)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text23_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text23.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' An empty Text23 defaults to "A" before focus moves on, so the box is never left
            ' blank once Enter is pressed in it.
            If Len(Text23.Text) = 0 Then : Text23.Text = "A"
            End If
            Text24.Focus()
            Text24.SelectionStart = 0
            Text24.SelectionLength = Len(Text24.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 23)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text24_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text24.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text26.Focus()
            Text26.SelectionStart = 0
            Text26.SelectionLength = Len(Text26.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 24)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text25_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text25.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Enter here moves focus to Text15, outside the numeric sequence followed by the other
            ' chains.
            Text15.Focus()
            Text15.SelectionStart = 0
            Text15.SelectionLength = Len(Text15.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 25)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text26_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text26.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' With Option Strict Off the integer 8 is converted to the text "8", so an empty
            ' Text26 becomes "8" when the user presses Enter.
            If Len(Text26.Text) = 0 Then : Text26.Text = 8
            End If
            Text27.Focus()
            Text27.SelectionStart = 0
            Text27.SelectionLength = Len(Text27.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 26)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text27_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text27.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Enter moves focus to Text9, the last box in the chain that starts at Text17.
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 27)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text31_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text31.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Start of the chain that runs through Text32 to Text40 and then jumps to Text44. Each
            ' handler in it differs only in its target box and in the number written to
            ' RECORD5.TXT.
            Text32.Focus()
            Text32.SelectionStart = 0
            Text32.SelectionLength = Len(Text32.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 31)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text32_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text32.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text33.Focus()
            Text33.SelectionStart = 0
            Text33.SelectionLength = Len(Text33.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 32)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text33_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text33.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text34.Focus()
            Text34.SelectionStart = 0
            Text34.SelectionLength = Len(Text34.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 33)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text34_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text34.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text35.Focus()
            Text35.SelectionStart = 0
            Text35.SelectionLength = Len(Text35.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 34)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text35_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text35.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text36.Focus()
            Text36.SelectionStart = 0
            Text36.SelectionLength = Len(Text36.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 35)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text36_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text36.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text37.Focus()
            Text37.SelectionStart = 0
            Text37.SelectionLength = Len(Text37.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 36)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text37_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text37.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text38.Focus()
            Text38.SelectionStart = 0
            Text38.SelectionLength = Len(Text38.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 37)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text38_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text38.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text39.Focus()
            Text39.SelectionStart = 0
            Text39.SelectionLength = Len(Text39.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 38)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text39_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text39.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text40.Focus()
            Text40.SelectionStart = 0
            Text40.SelectionLength = Len(Text40.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 39)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text40_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text40.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' The chain ends at Text44; this handler is the last one in this run, and its number,
            ' 40, is the last value it can write to RECORD5.TXT.
            Text44.Focus()
            Text44.SelectionStart = 0
            Text44.SelectionLength = Len(Text44.Text)
        End If
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 40)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
End Class
