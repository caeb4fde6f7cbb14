' Partial form that drives keyboard navigation between numbered text boxes and paging through
' records, with small text files in the current directory as shared state. Each focus move or
' click on a field rewrites RECORD5.TXT with that field's number, so the file always holds the
' last field the user touched. Command3 and Command4 step a counter stored in RECORD2.TXT up or
' down and write a direction flag to RECORD6.TXT before reloading through duro13_LOAD1. Command6
' stores a four-character key in RECORD1.TXT and resets the counter. On load, the form is scaled
' by factors from SIZE.TXT and then centred on the primary screen.
Option Strict Off
Option Explicit On
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text boxes reached by arrow-key or Enter navigation from other fields, including fields on
    ''' other SSTab1 tabs.
    ''' </summary>
    Public WithEvents Text31 As System.Windows.Forms.TextBox
    Public WithEvents Text12 As System.Windows.Forms.TextBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Enter sends focus to Command1, but the field number 59 is still recorded for every key
    ''' press.
    ''' </summary>
    Private Sub Text59_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text59.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Command1.Focus()
        End If
        ' OpenMode.Output truncates the file, so RECORD5.TXT only ever holds one field number, the
        ' latest written. File number 1 is closed right away so the next handler can reuse it.
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 59)
        FileClose(1)
        ' The character is handed back unchanged, so typing proceeds normally; only a key code of
        ' 0 marks the event handled.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    ''' <summary>
    ''' Up and Down move focus to the neighbouring field and select all of its text, so typing
    ''' replaces the old value; the target's number, not 59, is written to RECORD5.TXT.
    ''' </summary>
    Private Sub TEXT59_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text59.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text58.Focus()
            Text58.SelectionStart = 0
            Text58.SelectionLength = Len(Text58.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 58)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            ' Text12 is on the second tab (index 1), so the tab must be selected before focusing
            ' the box.
            SSTab1.SelectedIndex = 1
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 12)
            FileClose(1)
        End If
        ' Page keys only page records while Label1 reads exactly " C A M B I O S ", spacing
        ' included; otherwise they do nothing here.
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Clicking a field records its number the same way keyboard navigation does.
    ''' </summary>
    Private Sub Text63_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text63.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 63)
        FileClose(1)
    End Sub

    Private Sub Text63_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text63.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Enter in Text63 jumps to the third tab (index 2) and selects the whole text of
            ' Text31.
            SSTab1.SelectedIndex = 2
            Text31.Focus()
            Text31.SelectionStart = 0
            Text31.SelectionLength = Len(Text31.Text)
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 63)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub TEXT63_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text63.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 5)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            SSTab1.SelectedIndex = 2
            Text31.Focus()
            Text31.SelectionStart = 0
            Text31.SelectionLength = Len(Text31.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 31)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
    End Sub

    Private Sub Text64_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text64.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 64)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter moves to Text7 without selecting its text, unlike the Down arrow below.
    ''' </summary>
    Private Sub Text64_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text64.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text7.Focus()
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 64)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub TEXT64_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text64.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text60.Focus()
            Text60.SelectionStart = 0
            Text60.SelectionLength = Len(Text60.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 60)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 7)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Text48 has no KeyPress handler here, so only clicks and arrow keys update RECORD5.TXT for
    ''' it.
    ''' </summary>
    Private Sub TEXT48_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text48.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 48)
        FileClose(1)
    End Sub

    Private Sub TEXT48_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text48.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text14.Focus()
            Text14.SelectionStart = 0
            Text14.SelectionLength = Len(Text14.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 14)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text47.Focus()
            Text47.SelectionStart = 0
            Text47.SelectionLength = Len(Text47.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 47)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Command1_Click runs first, then RECORD6.TXT is set to 1 to mark a forward step.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Call Command1_Click(Command1, New System.EventArgs())
        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose()
        ' RECORD2.TXT must already exist and hold a number; opening it for Input fails if the file
        ' is missing.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Dim temp As Double
        Input(1, temp)
        FileClose()
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        ' Moves the counter forward by one, e.g. 4 becomes 5, before the form reloads with the new
        ' value.
        PrintLine(1, temp + 1)
        FileClose()
        ' duro13_LOAD1 runs only after every file is closed, so it reads the updated counter and
        ' flag.
        Call duro13_LOAD1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Mirror of Command3 with flag 2 in RECORD6.TXT and a decrement, e.g. 4 becomes 3; nothing
    ''' here stops the counter going below zero.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        Call Command1_Click(Command1, New System.EventArgs())
        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose()
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Dim temp As Double
        Input(1, temp)
        FileClose()
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, temp - 1)
        FileClose()
        Call duro13_LOAD1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Prompts for an employee key, stores it, and restarts paging from counter 0.
    ''' </summary>
    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        Call Command1_Click(Command1, New System.EventArgs())
        Dim Texto7 As String
GetInput:
        Dim tean As String
        ' Cancel or an empty entry returns "" and skips straight to the reload, leaving
        ' RECORD1.TXT and RECORD2.TXT unchanged; entries longer than four characters repeat the
        ' prompt.
        tean = InputBox("Teclear con cuatro digitos la Clave del Empleado.", "BUSQUEDA DE CLAVE")
        If tean = "" Then
            GoTo BAILA1
        ElseIf Len(tean) > 4 Or Len(tean) = 0 Then
            GoTo GetInput
        End If
        ' Pads short keys with spaces to exactly four characters, e.g. "12" becomes "12  ".
        Texto7 = Microsoft.VisualBasic.Left(tean & Space(4), 4)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, Texto7)
        FileClose()
        ' A new key resets the counter so paging starts at 0 for that key.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
BAILA1:
        Call duro13_LOAD1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Command1_Click runs before the dialog opens, and the dialog is closed once ShowDialog
    ''' returns.
    ''' </summary>
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        Call Command1_Click(Command1, New System.EventArgs())
        duro35.ShowDialog()
        duro35.Close()
    End Sub

    Private Sub duro13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim temp4 As String
        Dim hh, ww As Double
        Dim vh, vw As Double
        ' PATH5.TXT supplies a directory prefix that is kept in La400 for later file paths.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, temp4)
        FileClose()
        La400.Text = temp4
        AutoSize = True
        SaveSizes()
        ' The prefix is joined to SIZE.TXT directly, so it must end with a path separator. The
        ' file holds the height factor first, then the width factor.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, vh)
        Input(1, vw)
        FileClose(1)
        ' Scales the current outer size into the new client size, e.g. Height 400 with factor 1.5
        ' gives a client height of 600.
        hh = (Me.Height * vh)
        ww = (Me.Width * vw)
        ClientSize = New System.Drawing.Size(ww, hh)

        ' Centring uses the size after scaling, so it must come after the resize; e.g. screen
        ' height 1080 and form height 600 give a top of 240.
        hh = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        ww = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Location = New System.Drawing.Point(ww, hh)
        ' AutoSize is turned back off after placement so the computed size stays fixed.
        AutoSize = False
    End Sub
End Class
