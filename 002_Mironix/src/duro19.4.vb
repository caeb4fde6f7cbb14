' Gives the form's data-entry fields keyboard navigation and resets its record state. The Up and
' Down arrows move focus through a fixed chain, Text1, Text2, Text4, Text3, Combo1, and select the
' whole text of the field they land on. Pressing Enter in Combo1 moves focus to Command1. Button1
' overwrites RECORD1.TXT with a single 0, zeroes the shared values R, HO, REC, TOT and TOT2, and
' only then calls RUTINA1.
Partial Public Class duro19
    Inherits System.Windows.Forms.Form

    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Key code 38 is the Up arrow and 40 is the Down arrow. Up from Text1 keeps focus on
        ' Text1, because it is the first field in the chain.
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            ' Selecting the whole text means the next keystroke replaces the field's value instead
            ' of adding to it.
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
    End Sub

    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            ' The chain is not in numeric order: Down from Text2 goes to Text4, and Text3 comes
            ' after it.
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub

    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = 40 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
    End Sub

    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If

    End Sub

    Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter is character 13. The character is written back unchanged, so it is marked handled
        ' only if it was Chr(0).
        If KeyAscii = 13 Then Command1.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = 40 Then
            ' Combo1 is the last field, so Down keeps focus there.
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' OpenMode.Output creates or truncates the file, so afterwards it holds only the line "0".
        ' The path depends on the current directory at the moment of the click.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        R = 0
        HO = 0
        REC = 0
        TOT = 0
        TOT2 = 0
        RUTINA1()
        Exit Sub
    End Sub
End Class
