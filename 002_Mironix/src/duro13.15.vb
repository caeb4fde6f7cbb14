' Handles Up/Down arrow navigation through a fixed chain of text fields on the form. Each move
' focuses the neighbouring field, selects all its text, and overwrites RECORD5.TXT in the current
' directory with that field's number. PageUp and PageDown trigger Command4_Click and
' Command3_Click only while Label1 shows the " C A M B I O S " caption. Three helpers return their
' results through ByRef arguments: NUMEROS builds a fixed-width amount, MESES gives month day
' counts, and Vacaciones looks up two values by a rounded-up count. Every file write opens file
' number 1 and closes it in the same handler, so no handle stays open between events.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro13
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Every KeyUp handler below follows one pattern, using KeyCode values from the Keys
	''' enumeration: 38 is Up, 40 is Down, 33 is PageUp and 34 is PageDown. The chain they build is
	''' Text36, Text37, Text38, Text39, Text40, Text69, Text44, Text45, Text46, Text41, Text50.
	''' </summary>
	Private Sub Text37_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text37.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text36.Focus()
			Text36.SelectionStart = 0
			' Selecting the whole text means the next typed character replaces the field's
			' contents instead of adding to them.
			Text36.SelectionLength = Len(Text36.Text)

			' OpenMode.Output truncates the file, so RECORD5.TXT only ever holds the number of the
			' field that was focused last. Because CurDir is read at call time, the file follows
			' the current working directory, not the program's folder.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 36)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text38.Focus()
			Text38.SelectionStart = 0
			Text38.SelectionLength = Len(Text38.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 38)
			FileClose(1)
		End If
		' And is not short-circuiting here, but both operands are plain comparisons with no side
		' effects, so the result is the same.
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' Same pattern as Text37: Up goes to Text37 and Down goes to Text39.
	''' </summary>
	Private Sub Text38_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text38.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text37.Focus()
			Text37.SelectionStart = 0
			Text37.SelectionLength = Len(Text37.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 37)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text39.Focus()
			Text39.SelectionStart = 0
			Text39.SelectionLength = Len(Text39.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 39)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	Private Sub Text39_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text39.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text38.Focus()
			Text38.SelectionStart = 0
			Text38.SelectionLength = Len(Text38.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 38)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text40.Focus()
			Text40.SelectionStart = 0
			Text40.SelectionLength = Len(Text40.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 40)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' Down from Text40 goes to Text69, not Text41, so the chain follows this order rather than the
	''' field numbers.
	''' </summary>
	Private Sub Text40_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text40.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text39.Focus()
			Text39.SelectionStart = 0
			Text39.SelectionLength = Len(Text39.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 39)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text69.Focus()
			Text69.SelectionStart = 0
			Text69.SelectionLength = Len(Text69.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 69)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' Text69 sits between Text40 and Text44 in the chain, and each side's handler points back to
	''' it.
	''' </summary>
	Private Sub Text69_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text69.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text40.Focus()
			Text40.SelectionStart = 0
			Text40.SelectionLength = Len(Text40.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 40)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text44.Focus()
			Text44.SelectionStart = 0
			Text44.SelectionLength = Len(Text44.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 44)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' Text41 is entered from Text46, and Down leaves the chain for Text50.
	''' </summary>
	Private Sub Text41_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text41.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text46.Focus()
			Text46.SelectionStart = 0
			Text46.SelectionLength = Len(Text46.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 46)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text50.Focus()
			Text50.SelectionStart = 0
			Text50.SelectionLength = Len(Text50.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 50)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	Private Sub Text44_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text44.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text69.Focus()
			Text69.SelectionStart = 0
			Text69.SelectionLength = Len(Text69.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 69)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text45.Focus()
			Text45.SelectionStart = 0
			Text45.SelectionLength = Len(Text45.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 45)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	Private Sub Text45_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text45.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text44.Focus()
			Text44.SelectionStart = 0
			Text44.SelectionLength = Len(Text44.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 44)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text46.Focus()
			Text46.SelectionStart = 0
			Text46.SelectionLength = Len(Text46.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 46)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	Private Sub Text46_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text46.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text45.Focus()
			Text45.SelectionStart = 0
			Text45.SelectionLength = Len(Text45.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 45)
			FileClose(1)
		End If
		' Down from Text46 goes to Text41, the next field in the chain even though its number is
		' lower.
		If KeyCode = 40 Then
			Text41.Focus()
			Text41.SelectionStart = 0
			Text41.SelectionLength = Len(Text41.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 41)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' Writes the result into IM and returns no value itself. Example with RUT = 5 and t = 8: Str
	''' gives " 5", which becomes "5", is padded to "       5", and gets ".00" to become "    5.00".
	''' The value t must be at least 3 for the Mid calls below to have a valid start.
	''' </summary>
	Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
		' Rounds to two decimals by adding 0.5 before Int. Because Int floors, negatives round
		' toward the larger value at .5: with -2.495, Int(-249.5 + 0.5) is -249, which gives
		' -2.49.
		IM = Str(Int(RUT * 100 + 0.5) / 100)
		' Str puts a leading space before a non-negative number and a "-" before a negative one.
		' This drops that first character either way, and the sign is restored at the end.
		IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
		' Right-aligns to width t. If the number has more than t characters, Right keeps only the
		' rightmost t.
		IM = Microsoft.VisualBasic.Right(Space(t) & IM, t)
		' A "." at t-2 means two decimals are already present. At t-1 there is one decimal, so a
		' "0" is added. Otherwise there is no decimal point, so ".00" is added.
		If Mid(IM, t - 2, 1) = "." Then
		ElseIf Mid(IM, t - 1, 1) = "." Then
			IM = Microsoft.VisualBasic.Right(Space(t) & IM & "0", t)
		Else
			IM = Microsoft.VisualBasic.Right(Space(t) & IM & ".00", t)
		End If
		' Overwrites the first column with the sign, so -2.5 with t = 8 becomes "-   2.50". The
		' first column holds a padding space only when the number is narrower than t.
		If RUT < 0 Then
			Mid(IM, 1, 1) = "-"
		End If
	End Function
	
	''' <summary>
	''' J is the running total of days from January 1 to the end of month MES, and N is the days in
	''' that month, both for a 28-day February. For MES = 3, J is 31 + 28 + 31 = 90 and N is 31. Any
	''' other MES leaves J and N as they were.
	''' </summary>
	Function MESES(ByRef MES As Double, ByRef J As Double, ByRef N As Double) As Object
		If MES = 1 Then
			J = 31 : N = 31
		End If
		If MES = 2 Then
			J = 59 : N = 28
		End If
		If MES = 3 Then
			J = 90 : N = 31
		End If
		If MES = 4 Then
			J = 120 : N = 30
		End If
		If MES = 5 Then
			J = 151 : N = 31
		End If
		If MES = 6 Then
			J = 181 : N = 30
		End If
		If MES = 7 Then
			J = 212 : N = 31
		End If
		If MES = 8 Then
			J = 243 : N = 31
		End If
		If MES = 9 Then
			J = 273 : N = 30
		End If
		If MES = 10 Then
			J = 304 : N = 31
		End If
		If MES = 11 Then
			J = 334 : N = 30
		End If
		If MES = 12 Then
			J = 365 : N = 31
		End If
	End Function
	
	''' <summary>
	''' Rounds VACA up to a whole number, changing the caller's variable since it is ByRef, then
	''' sets DTT and DT1 from the band it falls in. For example, 2.3 becomes 3, which gives DTT = 16
	''' and DT1 = 1.0521.
	''' </summary>
	Function Vacaciones(ByRef VACA As Double, ByRef DTT As Double, ByRef DT1 As Double) As Object
		' The empty Then branch keeps whole values unchanged, and fractions go up to the next
		' integer. For negative fractions this still moves toward zero: -0.5 becomes 0.
		If Int(VACA) = VACA Then
		Else
			VACA = Int(VACA) + 1
		End If
		VACA = Int(VACA)
		
		' DTT rises by 2 for each of the values 1 to 5. From 6 onward it rises by 2 for each block
		' of five. A value of 0 uses the same row as 1, and values above 55 or below 0 leave DTT
		' and DT1 unchanged.
		If VACA = 1 Or VACA = 0 Then
			DTT = 12 : DT1 = 1.0493
		End If
		If VACA = 2 Then
			DTT = 14 : DT1 = 1.0507
		End If
		If VACA = 3 Then
			DTT = 16 : DT1 = 1.0521
		End If
		If VACA = 4 Then
			DTT = 18 : DT1 = 1.0534
		End If
		If VACA = 5 Then
			DTT = 20 : DT1 = 1.0548
		End If
		If VACA >= 6 And VACA <= 10 Then
			DTT = 22 : DT1 = 1.0562
		End If
		If VACA >= 11 And VACA <= 15 Then
			DTT = 24 : DT1 = 1.0575
		End If
		If VACA >= 16 And VACA <= 20 Then
			DTT = 26 : DT1 = 1.0589
		End If
		If VACA >= 21 And VACA <= 25 Then
			DTT = 28 : DT1 = 1.0603
		End If
		If VACA >= 26 And VACA <= 30 Then
			DTT = 30 : DT1 = 1.0616
		End If
		If VACA >= 31 And VACA <= 35 Then
			DTT = 32 : DT1 = 1.063
		End If
		If VACA >= 36 And VACA <= 40 Then
			DTT = 34 : DT1 = 1.0644
		End If
		If VACA >= 41 And VACA <= 45 Then
			DTT = 36 : DT1 = 1.0658
		End If
		If VACA >= 46 And VACA <= 50 Then
			DTT = 38 : DT1 = 1.0671
		End If
		If VACA >= 51 And VACA <= 55 Then
			DTT = 40 : DT1 = 1.0685
		End If
	End Function
	
	''' <summary>
	''' Runs for every character typed into TEXT29, not only Enter, so RECORD5.TXT is rewritten with
	''' 29 on each keystroke.
	''' </summary>
	Private Sub TEXT29_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TEXT29.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter moves focus to Command1 instead of to another field.
		If KeyAscii = 13 Then Command1.Focus()

		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 29)
		FileClose(1)
		' The character is written back unchanged. It is marked Handled only when its code is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' A mouse click on TEXT29 records 29 just as keyboard entry does.
	''' </summary>
	Private Sub TEXT29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TEXT29.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 29)
		FileClose(1)
	End Sub
	
	Private Sub TEXT29_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TEXT29.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text19.Focus()
			Text19.SelectionStart = 0
			Text19.SelectionLength = Len(Text19.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 19)
			FileClose(1)
		End If
		' TEXT29 is the last field in its chain. Down reselects its own text and records 29 again
		' instead of moving on.
		If KeyCode = 40 Then
			TEXT29.Focus()
			TEXT29.SelectionStart = 0
			TEXT29.SelectionLength = Len(TEXT29.Text)

			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 29)
			FileClose(1)
		End If
		If KeyCode = 33 And (Label1.Text = " C A M B I O S ") Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And (Label1.Text = " C A M B I O S ") Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Text22 records 22 on every keystroke, the same way TEXT29 does.
	''' </summary>
	Private Sub Text22_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text22.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			' The SSTab1 page at index 3 is selected before Text18 takes focus, so the page
			' holding Text18 is the one on screen.
			SSTab1.SelectedIndex = 3
			Text18.Focus()
			Text18.SelectionStart = 0
			Text18.SelectionLength = Len(Text18.Text)
		End If
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 22)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
