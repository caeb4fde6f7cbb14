' Rescales the form's controls whenever it is resized, and records in RECORD5.TXT, in the
' process's current directory, the number of the text box the user clicked or moved to. The resize
' routine multiplies saved positions, sizes and font sizes by the ratio of the current client area
' to the saved form size. It walks the form and each tab page's Controls collection in order and
' pairs the n-th control with entry n of that container's position array. The text box handlers
' link the boxes into keyboard chains: Enter and the Up and Down arrows move focus along fixed
' sequences, and PageUp and PageDown forward to Command4 and Command3 while Label1 shows " C A M B
' I O S ". Every handler reopens the record file for output, which truncates it, so it only ever
' holds the last number written.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Partial Public Class duro13
	Inherits System.Windows.Forms.Form
	
	'For the amount of detail provided in this example, we will only
	'maintain the positions of the controls that were on _SSTab1_TabPage0 .
	'If you have multiple tab pages and controls within them, repeat
	'this process for the other tab pages.
	
	Public WithEvents Label1 As System.Windows.Forms.Label
	''' <summary>
	''' Command40_Click calls this button's click handler directly, before it starts the external
	''' program.
	''' </summary>
	Public WithEvents Command1 As System.Windows.Forms.Button
	''' <summary>
	''' Command4 and Command3 are what PageUp and PageDown reach from the text box KeyUp handlers,
	''' which call their click handlers directly rather than clicking the buttons.
	''' </summary>
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Command3 As System.Windows.Forms.Button
	
	'Save the scaling factor and
	'call the routine to resize
	' the controls
	Private Sub ResizeControls()
		' A minimized form has a zero-size client area, so the scale factors would be 0. Sizes
		' would then collapse to zero, and a Font of size 0 cannot be built, so the saved layout
		' is left alone until the form is restored.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
		If m_ControlPositions Is Nothing Then Exit Sub
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		Dim sx As Single
		Dim sy As Single
		
		' Get the form's current scale factor.
		sx = Me.ClientRectangle.Width / m_FormWid
		sy = Me.ClientRectangle.Height / m_FormHgt
		
		' Position the controls.
		i = 1
		' This example only maintains the positions of the controls
		'on _SSTab1_TabPage0.
		For	Each ctl In Controls
			' If a step fails, for example an index past the end of the array or a property the
			' control rejects, execution moves to the next statement instead of abandoning the
			' whole resize, so one bad control does not stop the rest.
			On Error Resume Next
			' The n-th control in the enumeration is matched to entry n of the array, counting
			' from 1. The arrays must therefore have been filled by walking the same collection in
			' the same order; adding, removing or reordering controls shifts every later pairing.
			With m_ControlPositions(i)
				On Error Resume Next
				ctl.Left = sx * .Left_Renamed
				ctl.Top = sy * .Top_Renamed
				ctl.Width = sx * .Width_Renamed
				' A WinForms ComboBox sets its own height from its font and item height, so the
				' saved height is not applied to it. Its height follows the scaled font instead.
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = sy * .Height_Renamed
				End If
				
				Dim oldFont As System.Drawing.Font = ctl.Font
				' Font size scales only with the vertical factor, so widening the form alone
				' leaves text size unchanged. Name, style and unit are copied from the current
				' font.
				ctl.Font = New System.Drawing.Font(oldFont.Name, sy * .FontSize, oldFont.Style, oldFont.Unit)
				' The replaced font is disposed only when no one else can still be using it. A
				' control that never had its own font shows its parent's font or the default font.
				' Disposing either of those would break every other control that shares it.
				If ctl.Font IsNot oldFont AndAlso ctl.Parent IsNot Nothing AndAlso oldFont IsNot ctl.Parent.Font AndAlso oldFont IsNot System.Windows.Forms.Control.DefaultFont Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
		' Each container has its own position array that starts at 1, so the counter is reset
		' before each loop.
		i = 1
		' Controls on the first tab page pair with m1_ControlPositions and its fields ending in 1.
		For	Each ctl In _SSTab1_TabPage0.Controls
			On Error Resume Next
			With m1_ControlPositions(i)
				On Error Resume Next
				ctl.Left = sx * .Left_Renamed1
				ctl.Top = sy * .Top_Renamed1
				ctl.Width = sx * .Width_Renamed1
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = sy * .Height_Renamed1
				End If
				
				Dim oldFont As System.Drawing.Font = ctl.Font
				ctl.Font = New System.Drawing.Font(oldFont.Name, sy * .FontSize1, oldFont.Style, oldFont.Unit)
				If ctl.Font IsNot oldFont AndAlso ctl.Parent IsNot Nothing AndAlso oldFont IsNot ctl.Parent.Font AndAlso oldFont IsNot System.Windows.Forms.Control.DefaultFont Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
		i = 1
		' The second tab page uses m2_ControlPositions. In this loop Height is set for every
		' control type, ComboBoxes included.
		For	Each ctl In _SSTab1_TabPage1.Controls
			On Error Resume Next
			With m2_ControlPositions(i)
				On Error Resume Next
				ctl.Left = sx * .Left_Renamed2
				ctl.Top = sy * .Top_Renamed2
				ctl.Width = sx * .Width_Renamed2
				ctl.Height = sy * .Height_Renamed2
				Dim oldFont As System.Drawing.Font = ctl.Font
				ctl.Font = New System.Drawing.Font(oldFont.Name, sy * .FontSize2, oldFont.Style, oldFont.Unit)
				If ctl.Font IsNot oldFont AndAlso ctl.Parent IsNot Nothing AndAlso oldFont IsNot ctl.Parent.Font AndAlso oldFont IsNot System.Windows.Forms.Control.DefaultFont Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
		i = 1
		' The third tab page pairs with m3_ControlPositions.
		For	Each ctl In _SSTab1_TabPage2.Controls
			On Error Resume Next
			With m3_ControlPositions(i)
				On Error Resume Next
				ctl.Left = sx * .Left_Renamed3
				ctl.Top = sy * .Top_Renamed3
				ctl.Width = sx * .Width_Renamed3
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = sy * .Height_Renamed3
				End If
				
				Dim oldFont As System.Drawing.Font = ctl.Font
				ctl.Font = New System.Drawing.Font(oldFont.Name, sy * .FontSize3, oldFont.Style, oldFont.Unit)
				If ctl.Font IsNot oldFont AndAlso ctl.Parent IsNot Nothing AndAlso oldFont IsNot ctl.Parent.Font AndAlso oldFont IsNot System.Windows.Forms.Control.DefaultFont Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
		i = 1
		' The fourth tab page pairs with m4_ControlPositions.
		For	Each ctl In _SSTab1_TabPage3.Controls
			On Error Resume Next
			With m4_ControlPositions(i)
				On Error Resume Next
				ctl.Left = sx * .Left_Renamed4
				ctl.Top = sy * .Top_Renamed4
				ctl.Width = sx * .Width_Renamed4
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = sy * .Height_Renamed4
				End If
				
				Dim oldFont As System.Drawing.Font = ctl.Font
				ctl.Font = New System.Drawing.Font(oldFont.Name, sy * .FontSize4, oldFont.Style, oldFont.Unit)
				If ctl.Font IsNot oldFont AndAlso ctl.Parent IsNot Nothing AndAlso oldFont IsNot ctl.Parent.Font AndAlso oldFont IsNot System.Windows.Forms.Control.DefaultFont Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
		' The standalone TabPage1 container, separate from the _SSTab1 pages, pairs with
		' m5_ControlPositions.
		i = 1
		' To resize the picture box
		' instead of TabPage1, replace "TabPage1.Controls" with "Picture1"
		For	Each ctl In TabPage1.Controls
			On Error Resume Next
			With m5_ControlPositions(i)
				On Error Resume Next
				ctl.Left = sx * .Left_Renamed5
				ctl.Top = sy * .Top_Renamed5
				ctl.Width = sx * .Width_Renamed5
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = sy * .Height_Renamed5
				End If
				
				Dim oldFont As System.Drawing.Font = ctl.Font
				ctl.Font = New System.Drawing.Font(oldFont.Name, sy * .FontSize5, oldFont.Style, oldFont.Unit)
				If ctl.Font IsNot oldFont AndAlso ctl.Parent IsNot Nothing AndAlso oldFont IsNot ctl.Parent.Font AndAlso oldFont IsNot System.Windows.Forms.Control.DefaultFont Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		Exit Sub
ERROR_HANDLER: 
	End Sub
	
	''' <summary>
	''' Runs on every Resize, including those raised while the form is being laid out, so it relies
	''' on the guards at the top of ResizeControls.
	''' </summary>
	Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControls()
	End Sub
	
	''' <summary>
	''' First runs Command1's click logic, then passes the command line "CALC.EXE" with a second
	''' argument of 0 to ShellandWait.
	''' </summary>
	Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
		Command1_Click(Command1, New System.EventArgs())
		Dim Msg As String
		Msg = "CALC.EXE"
		ShellandWait(Msg, 0)
	End Sub
	
    ''' <summary>
    ''' Enter moves focus to Text60 and selects its whole text, so typing replaces the value. The
    ''' key itself is not suppressed.
    ''' </summary>
    Private Sub Text15_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text15.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Text60.Focus()
            Text60.SelectionStart = 0
            Text60.SelectionLength = Len(Text60.Text)
        End If
        
        ' File number 1 is opened and closed within the same handler, so the number stays free for
        ' the next handler. Output mode truncates the file, leaving only the value just printed.
        ' Here that is 15, even when Enter has just moved focus to Text60.
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 15)
        FileClose(1)
        
        ' The character passes through unchanged. Handled is set only when the character code is
        ' 0, which the code above never produces from a printable key.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub

    Private Sub Text15_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text15.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' The arrow keys navigate the chain Text25, Text15, Text60, Text64. Each move selects the
        ' target's text and records the target's number.
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text25.Focus()
            Text25.SelectionStart = 0
            Text25.SelectionLength = Len(Text25.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 25)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text60.Focus()
            Text60.SelectionStart = 0
            Text60.SelectionLength = Len(Text60.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 60)
            FileClose(1)
        End If
        ' The label text must match exactly, including the spaces between letters, or PageUp and
        ' PageDown do nothing. And evaluates both sides, which is harmless here because both are
        ' plain reads.
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
	End Sub
	
    ''' <summary>
    ''' Clicking a box records its own number, so the file follows mouse focus as well as keyboard
    ''' focus.
    ''' </summary>
    Private Sub Text60_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text60.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 60)
        FileClose(1)
    End Sub
	
    ''' <summary>
    ''' 13 is the same code as Keys.Return used in the other KeyPress handlers, so Enter moves on to
    ''' Text64.
    ''' </summary>
    Private Sub Text60_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text60.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text64.Focus()
            Text64.SelectionStart = 0
            Text64.SelectionLength = Len(Text64.Text)
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 60)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up returns to Text15 and Down goes on to Text64, mirroring Text15's handler. This keeps the
    ''' chain symmetric in both directions.
    ''' </summary>
    Private Sub Text60_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text60.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text15.Focus()
            Text15.SelectionStart = 0
            Text15.SelectionLength = Len(Text15.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 15)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text64.Focus()
            Text64.SelectionStart = 0
            Text64.SelectionLength = Len(Text64.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 64)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
	End Sub
	
    ''' <summary>
    ''' Text41, Text44, Text45 and Text46 only record their number on click. They take part in no
    ''' keyboard chain in these handlers.
    ''' </summary>
    Private Sub Text41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text41.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 41)
        FileClose(1)
    End Sub
	
    Private Sub Text44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text44.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 44)
        FileClose(1)
    End Sub
	
    Private Sub Text45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text45.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 45)
        FileClose(1)
    End Sub
	
    Private Sub Text46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text46.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 46)
        FileClose(1)
    End Sub
	
    Private Sub Text47_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text47.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 47)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter moves focus to Text57 but, unlike the Text15 and Text60 handlers, does not select its
    ''' text. The file still receives 47, the box that had focus.
    ''' </summary>
    Private Sub Text47_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text47.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Text57.Focus()
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 47)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Visual Basic names are case-insensitive, and the Handles clause decides which control fires
    ''' this handler. This sets up the chain Text48, Text47, Text57.
    ''' </summary>
    Private Sub TEXT47_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text47.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text48.Focus()
            Text48.SelectionStart = 0
            Text48.SelectionLength = Len(Text48.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 48)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text57.Focus()
            Text57.SelectionStart = 0
            Text57.SelectionLength = Len(Text57.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 57)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
	End Sub
	
    ''' <summary>
    ''' Records 57 when the box is clicked, matching what its key handlers write.
    ''' </summary>
    Private Sub Text57_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text57.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 57)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter advances to Text58 without selecting text and records 57.
    ''' </summary>
    Private Sub Text57_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text57.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Text58.Focus()
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 57)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up goes back to Text47 and Down on to Text58. Each move records the target's number and
    ''' honors the same PageUp and PageDown rule.
    ''' </summary>
    Private Sub TEXT57_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text57.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text47.Focus()
            Text47.SelectionStart = 0
            Text47.SelectionLength = Len(Text47.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 47)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text58.Focus()
            Text58.SelectionStart = 0
            Text58.SelectionLength = Len(Text58.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 58)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
	End Sub
	
    ''' <summary>
    ''' Records 58 on click.
    ''' </summary>
    Private Sub Text58_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text58.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 58)
        FileClose(1)
    End Sub


    ''' <summary>
    ''' Enter advances to Text59 and records 58, the box the key was typed in.
    ''' </summary>
    Private Sub Text58_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text58.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Text59.Focus()
        End If
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 58)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up returns to Text57 and Down advances to Text59, the last box in this chain.
    ''' </summary>
    Private Sub TEXT58_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text58.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text57.Focus()
            Text57.SelectionStart = 0
            Text57.SelectionLength = Len(Text57.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 57)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text59.Focus()
            Text59.SelectionStart = 0
            Text59.SelectionLength = Len(Text59.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 59)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
	End Sub
	
    ''' <summary>
    ''' Records 59 on click. Text59 has no key handlers here, so the arrow-key chain ends at this
    ''' box.
    ''' </summary>
    Private Sub Text59_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text59.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 59)
        FileClose(1)
    End Sub

End Class
