' Handles keyboard navigation for a data-entry form. Pressing Enter in a text box moves the focus
' to the next box in a fixed order and selects all of its text, so typing replaces the old value.
' Every keystroke in these boxes also writes that box's number to RECORD5.TXT in the current
' directory, and each write replaces the file's contents, so the file holds a single number from
' the latest write. The Enter chains are 22, 23, 24, 25, 32, 36 then 5; 28, 27, 29, 35, 30, 31
' then 47; 33, 34, 37 then Command1; and 26 straight to Command1. Text9 reacts on key release
' instead, to the arrow keys, the page keys and F1.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Declared WithEvents so that the Handles clauses below can attach KeyPress handlers to these
	''' boxes.
	''' </summary>
	Public WithEvents Text25 As System.Windows.Forms.TextBox
	Public WithEvents Text47 As System.Windows.Forms.TextBox
	Public WithEvents Text35 As System.Windows.Forms.TextBox
	Public WithEvents Text31 As System.Windows.Forms.TextBox
	Public WithEvents Text27 As System.Windows.Forms.TextBox
	
	Private Sub Text22_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text22.KeyPress
		'SELECCIONA TEXTO
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter arrives in KeyPress as character code 13, which is the value of Keys.Return, so
		' the two can be compared directly.
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				Text23.Focus()
				' Selecting from position 0 across the full length means the next keystroke
				' overwrites the existing value instead of appending to it.
				Text23.SelectionStart = 0
				Text23.SelectionLength = Len(Text23.Text)
		End Select
		'ESCRIBE VARIABLE
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 22)
		' Closing at once frees file number 1, which every handler here opens again; FileOpen on a
		' number that is still open raises an error.
		FileClose(1)
		' KeyAscii is never changed, so the same character is handed back and typing works as
		' usual; the keystroke is suppressed only when the typed character itself has code 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Same pattern as Text22: Enter moves on to Text24, and every key records 23.
	''' </summary>
	Private Sub Text23_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text23.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				Text24.Focus()
				Text24.SelectionStart = 0
				Text24.SelectionLength = Len(Text24.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 23)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Enter moves to Text25, and every key records 24.
	''' </summary>
	Private Sub Text24_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text24.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				Text25.Focus()
				Text25.SelectionStart = 0
				Text25.SelectionLength = Len(Text25.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 24)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text25_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text25.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' The chain leaves numeric order here, jumping from 25 to 32.
				Text32.Focus()
				Text32.SelectionStart = 0
				Text32.SelectionLength = Len(Text32.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 25)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text26_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text26.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Command1 ends this chain; a button has no text to select, so only the focus
				' moves.
				Command1.Focus()
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 26)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Text27 sits in the middle of the chain that starts at Text28 and continues to Text29.
	''' </summary>
	Private Sub Text27_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text27.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				Text29.Focus()
				Text29.SelectionStart = 0
				Text29.SelectionLength = Len(Text29.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 27)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text28_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text28.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Text28 leads back to Text27, so within this chain the order does not follow the
				' numbers.
				Text27.Focus()
				Text27.SelectionStart = 0
				Text27.SelectionLength = Len(Text27.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 28)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text29_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text29.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Text29 hands on to Text35, which then goes back down to Text30.
				Text35.Focus()
				Text35.SelectionStart = 0
				Text35.SelectionLength = Len(Text35.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 29)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text30_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text30.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Enter moves from Text30 to Text31, and every key records 30.
				Text31.Focus()
				Text31.SelectionStart = 0
				Text31.SelectionLength = Len(Text31.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 30)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text31_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text31.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Text47 is the last box reached by this chain.
				Text47.Focus()
				Text47.SelectionStart = 0
				Text47.SelectionLength = Len(Text47.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 31)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text32_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text32.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Enter moves from Text32 to Text36, and every key records 32.
				Text36.Focus()
				Text36.SelectionStart = 0
				Text36.SelectionLength = Len(Text36.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 32)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text33_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text33.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Start of the chain 33, 34, 37 that ends on Command1.
				Text34.Focus()
				Text34.SelectionStart = 0
				Text34.SelectionLength = Len(Text34.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 33)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text34_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text34.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Enter moves from Text34 to Text37, and every key records 34.
				Text37.Focus()
				Text37.SelectionStart = 0
				Text37.SelectionLength = Len(Text37.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 34)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text35_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text35.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Enter moves from Text35 back to the lower-numbered Text30.
				Text30.Focus()
				Text30.SelectionStart = 0
				Text30.SelectionLength = Len(Text30.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 35)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text36_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text36.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' The chain ends on Text5, which is far from the other numbers.
				Text5.Focus()
				Text5.SelectionStart = 0
				Text5.SelectionLength = Len(Text5.Text)
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 36)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text37_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text37.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Return
				' Like Text26, this chain stops on Command1 with no text selection.
				Command1.Focus()
		End Select
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 37)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Uses KeyUp with KeyCode because arrow, page and function keys raise no KeyPress. Up and Down
	''' record the number of the box they move to, and every other key records 9.
	''' </summary>
	Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		' KeyData divided by &H10000 moves the modifier flags (Shift, Control, Alt) down into a
		' small number.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Up
				Text8.Focus()
				Text8.SelectionStart = 0
				Text8.SelectionLength = Len(Text8.Text)
				' Moving up records 8 rather than 9, so the file matches the box that now has the
				' focus.
				FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
				PrintLine(1, 8)
				FileClose(1)
			Case System.Windows.Forms.Keys.Down
				Text10.Focus()
				Text10.SelectionStart = 0
				Text10.SelectionLength = Len(Text10.Text)
				FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
				PrintLine(1, 10)
				FileClose(1)
			Case Else
				Select Case KeyCode
					' PageUp and PageDown call the Command4 and Command3 click handlers directly,
					' passing each button as the sender.
					Case System.Windows.Forms.Keys.PageUp ' Presiono la techa arriba
						Command4_Click(Command4, New System.EventArgs())
					Case System.Windows.Forms.Keys.PageDown
						Command3_Click(Command3, New System.EventArgs())
					Case System.Windows.Forms.Keys.F1 ' Presiono la techa F1
						Dim pp30 As String
						Dim pp45 As Double
						Dim valor As Double
						' Val reads only a leading number, so empty or non-numeric label text
						' becomes 0 and F1 then shows " 0".
						valor = Val(Label50.Text)
						' Adding 0.5 before Int rounds half up to two decimals. For example, 3.456
						' gives Int(345.6 + 0.5) / 100 = 3.46, which doubled is 6.92.
						pp45 = Int(valor * 100 + 0.5) / 100
						' Str puts a leading space in front of non-negative numbers, so Text9
						' shows " 6.92".
						pp30 = Str(pp45 * 2)
						Text9.Text = pp30
						Text10.Focus()
				End Select
				' Reached for every key except Up and Down, including F1. After F1 the file
				' therefore holds 9 even though the focus has moved to Text10, and after the page
				' keys 9 is written once the click handler returns.
				FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
				PrintLine(1, 9)
				FileClose(1)
		End Select
	End Sub
	
End Class
