' Moves focus between the form's text boxes in response to clicks and keys, and records in
' RECORD5.TXT in the current working directory which box a handler has just dealt with, as one
' number that replaces the file's previous contents. KeyUp handlers step focus along fixed chains
' with the Up and Down arrows, and KeyPress handlers advance on Enter. While Label1 shows the " C
' A M B I O S " caption, PageUp and PageDown are passed on to Command4_Click and Command3_Click.
' Each write opens, prints and closes file number 1 together, so no handler leaves the file open
' for the next one.
Imports ADODB
Partial Public Class duro13
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below can attach to these boxes' events;
    ''' Text10 and Text22 are the focus targets reached from Text53 and Text56.
    ''' </summary>
    Public WithEvents Text22 As System.Windows.Forms.TextBox
    Public WithEvents Text10 As System.Windows.Forms.TextBox
    Public WithEvents Text53 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Up arrow (KeyCode 38) moves focus to Text10 and Down arrow (40) moves it to Text54. The
    ''' number written is that of the box receiving focus, so pressing Up in Text53 writes 10. This
    ''' runs in KeyUp because arrow and page keys raise no KeyPress.
    ''' </summary>
    Private Sub Text53_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text53.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text10.Focus()
            ' Selecting from position 0 for the full length highlights the existing text, so the
            ' next character typed replaces it; an empty box gives a length of 0 and only places
            ' the caret.
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
            ' OpenMode.Output truncates the file, so it holds only the most recent number. Closing
            ' it straight away frees file number 1 for whichever handler writes next.
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        End If
        If KeyCode = 40 Then
            Text54.Focus()
            Text54.SelectionStart = 0
            Text54.SelectionLength = Len(Text54.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 54)
            FileClose(1)
        End If
        ' PageUp (33) and PageDown (34) act only while Label1 matches this spaced caption exactly,
        ' including the leading and trailing space; with any other caption these keys do nothing
        ' here.
        If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' A click records this box's number without moving focus, because the click itself has already
    ''' focused the box.
    ''' </summary>
    Private Sub Text54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text54.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 54)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Enter (13) moves focus to Text55, but 54 is written on every keypress, Enter included. After
    ''' Enter the file therefore still names this box until another handler writes to it.
    ''' </summary>
    Private Sub Text54_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text54.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text55.Focus()
            Text55.SelectionStart = 0
            Text55.SelectionLength = Len(Text55.Text)
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 54)
        FileClose(1)
        ' Writing KeyAscii back and setting Handled when it is 0 is how a character gets
        ' suppressed. This handler never changes KeyAscii, so every character goes through as
        ' typed.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Text54 is in the middle of the Text10, Text53, Text54, Text55, Text5 chain: Up writes 53 and
    ''' Down writes 55, always the number of the box that receives focus.
    ''' </summary>
    Private Sub Text54_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text54.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text53.Focus()
            Text53.SelectionStart = 0
            Text53.SelectionLength = Len(Text53.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 53)
            FileClose(1)
        End If
        If KeyCode = 40 Then
            Text55.Focus()
            Text55.SelectionStart = 0
            Text55.SelectionLength = Len(Text55.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 55)
            FileClose(1)
        End If
        If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub
    Private Sub Text55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text55.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 55)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Enter moves focus on to Text5, the same box that Down arrow reaches from Text55, while the
    ''' file is given 55 for this box.
    ''' </summary>
    Private Sub Text55_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text55.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 55)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Down arrow leaves the chain's last box shown here for Text5 and writes 5; Up returns to
    ''' Text54 and writes 54.
    ''' </summary>
    Private Sub Text55_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text55.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text54.Focus()
            Text54.SelectionStart = 0
            Text54.SelectionLength = Len(Text54.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 54)
            FileClose(1)
        End If
        If KeyCode = 40 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 5)
            FileClose(1)
        End If
        If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub
    Private Sub Text56_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text56.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 56)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Enter moves focus to Text22, the same box Down arrow reaches, and the file records 56.
    ''' </summary>
    Private Sub Text56_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text56.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text22.Focus()
            Text22.SelectionStart = 0
            Text22.SelectionLength = Len(Text22.Text)
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 56)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Text56 is in a separate chain: Up arrow moves to Text65 and writes 65, and Down arrow moves
    ''' to Text22 and writes 22.
    ''' </summary>
    Private Sub Text56_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text56.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text65.Focus()
            Text65.SelectionStart = 0
            Text65.SelectionLength = Len(Text65.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 65)
            FileClose(1)
        End If
        If KeyCode = 40 Then
            Text22.Focus()
            Text22.SelectionStart = 0
            Text22.SelectionLength = Len(Text22.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 22)
            FileClose(1)
        End If
        If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' This handler, the other Text2x and Text3x click handlers and Text69_Click only record the
    ''' box number; those boxes get no arrow or Enter navigation in this file.
    ''' </summary>
    Private Sub Text23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text23.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 23)
        FileClose(1)
    End Sub
    Private Sub Text24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text24.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 24)
        FileClose(1)
    End Sub
    Private Sub Text25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text25.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 25)
        FileClose(1)
    End Sub
    Private Sub Text26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text26.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 26)
        FileClose(1)
    End Sub
    Private Sub Text27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text27.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 27)
        FileClose(1)
    End Sub
    Private Sub Text3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text3.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Enter advances focus to Text4. The minus sign and the space character are then blocked so
    ''' that neither can be typed into this box.
    ''' </summary>
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        ' Example: typing "-" gives 45, which becomes 0, so KeyChar is set to Chr(0), Handled is
        ' set to True and nothing is inserted. Keys.Space has the value 32, the same code as the
        ' space character, so spaces are dropped the same way.
        If KeyAscii = 45 Then
            KeyAscii = 0
        End If
        If KeyAscii = Keys.Space Then
            KeyAscii = 0
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text31.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 31)
        FileClose(1)
    End Sub
    Private Sub Text32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text32.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 32)
        FileClose(1)
    End Sub
    Private Sub Text33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text33.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 33)
        FileClose(1)
    End Sub
    Private Sub Text34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text34.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 34)
        FileClose(1)
    End Sub
    Private Sub Text35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text35.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 35)
        FileClose(1)
    End Sub
    Private Sub Text36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text36.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 36)
        FileClose(1)
    End Sub
    Private Sub Text37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text37.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 37)
        FileClose(1)
    End Sub
    Private Sub Text38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text38.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 38)
        FileClose(1)
    End Sub
    Private Sub Text39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text39.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 39)
        FileClose(1)
    End Sub
    Private Sub Text4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text4.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 4)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Same filtering as Text3: minus and space are suppressed, and Enter moves focus to Text6
    ''' while the file records 4 for this box.
    ''' </summary>
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
        If KeyAscii = 45 Then
            KeyAscii = 0
        End If
        If KeyAscii = Keys.Space Then
            KeyAscii = 0
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 4)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text69_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text69.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 69)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Only the page keys are handled for Text42: there is no arrow navigation and no file write,
    ''' so RECORD5.TXT keeps whatever number it held before.
    ''' </summary>
    Private Sub Text42_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text42.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
            Call Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
            Call Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub
End Class
