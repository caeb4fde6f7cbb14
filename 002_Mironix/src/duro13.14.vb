Option Strict Off
Option Explicit On
Partial Public Class duro13
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Every KeyUp handler follows one pattern. Up (38) and Down (40) move to the neighbouring
	''' field and select its text, and Page Up (33) and Page Down (34) change records. Fields form
	''' chains such as 17, 20, 28, 23, 24, 26, 27, 9, so moving a field means editing the handlers
	''' of both its neighbours. Because the work runs on KeyUp, holding a key down acts only once,
	''' when the key is released.
	''' </summary>
	Private Sub Text19_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text19.KeyUp
		' KeyCode excludes the modifier bits, so Shift+Up or Ctrl+Down act exactly like the plain
		' arrow.
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' 38 is Keys.Up and 40 is Keys.Down. The four key tests are separate If blocks, not
		' ElseIf, but KeyCode holds one value, so at most one of them runs on each key release.
		If KeyCode = 38 Then
			' Text19 sits between Text18 above and TEXT29 below. These targets must agree with the
			' Down branch of Text18's handler and the Up branch of TEXT29's handler, or moving one
			' way and back will not return to Text19.
			Text18.Focus()
			Text18.SelectionStart = 0
			' Selecting the whole text lets the next keystroke replace the old value instead of
			' inserting into it.
			Text18.SelectionLength = Len(Text18.Text)
			' Output mode truncates the file, so it only ever holds the number of the last field
			' moved to. The number written must match the field just focused. The path uses the
			' process's current directory at the moment of the call, which need not be the
			' program's folder. If file number 1 is already open elsewhere, FileOpen throws.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			' The file is written only after focus has moved. If FileOpen throws, the cursor is
			' already on Text18, RECORD5.TXT still names the previous field, and the Text18 reset
			' below is skipped.
			PrintLine(1, 18)
			FileClose(1)
			' Val returns 0 for text with no leading number, so blank, zero and non-numeric
			' entries in Text19 all reset Text18 to "0".
			If Len(Text19.Text) = 0 Or Val(Text19.Text) = 0 Then
				' Worked example: "abc" or "" gives Val 0, so Text18 becomes "0". "12abc" gives
				' Val 12, so Text18 keeps its value. Only Text19's content is tested, never
				' Text18's own.
				Text18.Text = "0"
			End If
		End If
		' This branch writes 29 because that is the number in TEXT29, the control it focuses; only
		' the capitals in its name differ from the other TextN fields.
		If KeyCode = 40 Then
			TEXT29.Focus()
			TEXT29.SelectionStart = 0
			TEXT29.SelectionLength = Len(TEXT29.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 29)
			FileClose(1)
			' This check also runs when leaving downward, so Text18 is reset whichever way the
			' cursor leaves Text19.
			If Len(Text19.Text) = 0 Or Val(Text19.Text) = 0 Then
				Text18.Text = "0"
			End If
		End If
		' The caption must match exactly, including every space. Any other caption turns paging
		' off without an error. Command4 goes to the previous record.
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
			' The handler is called directly rather than through the button. It therefore runs
			' even when Command4 is disabled or hidden, and it receives Command4 as sender with
			' empty event data.
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		' Command3 goes to the next record.
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
			' Whatever was typed into Text19 is still in the box when Command3_Click runs. This
			' branch moves no field focus and leaves RECORD5.TXT unchanged.
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Text20 links Text17 above and Text28 below. Unlike Text19, leaving it resets no other field.
	''' </summary>
	Private Sub Text20_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text20.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text17.Focus()
			Text17.SelectionStart = 0
			Text17.SelectionLength = Len(Text17.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			' The number printed is the digit part of the target's name, 17 here. Because Output
			' mode truncates first, the file ends up holding only this one line.
			PrintLine(1, 17)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text28.Focus()
			Text28.SelectionStart = 0
			Text28.SelectionLength = Len(Text28.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 28)
			FileClose(1)
		End If
		' Arrow keys work whatever Label1 shows, but both paging keys depend on the exact caption,
		' so a form in another mode can still move between fields without changing records.
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Text28 follows Text20 and comes before Text23 in the chain the summary lists. Its Up target
	''' must be Text20 and its Down target Text23 for both directions to agree.
	''' </summary>
	Private Sub Text28_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text28.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text20.Focus()
			Text20.SelectionStart = 0
			Text20.SelectionLength = Len(Text20.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 20)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text23.Focus()
			Text23.SelectionStart = 0
			Text23.SelectionLength = Len(Text23.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 23)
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
	''' Text23 links Text28 and Text24. Moving Up from here and moving Down from Text20 both land on
	''' Text28, and both write 28, so RECORD5.TXT reads the same whichever way the cursor arrived.
	''' </summary>
	Private Sub Text23_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text23.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text28.Focus()
			Text28.SelectionStart = 0
			Text28.SelectionLength = Len(Text28.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 28)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			' Text24 is the next link. Writing 24 keeps the file in step with the field that now
			' has focus.
			Text24.Focus()
			Text24.SelectionStart = 0
			Text24.SelectionLength = Len(Text24.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 24)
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
	''' Text24 links Text23 and Text26. Text25, which falls between them by number, is not in this
	''' chain, so field numbers do not give screen order.
	''' </summary>
	Private Sub Text24_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text24.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text23.Focus()
			Text23.SelectionStart = 0
			Text23.SelectionLength = Len(Text23.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 23)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text26.Focus()
			Text26.SelectionStart = 0
			Text26.SelectionLength = Len(Text26.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 26)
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
	''' Text25 belongs to a separate chain. Up goes to Text6 and Down to Text15, and neither is its
	''' numeric neighbour. Editing this chain means editing the Text6 and Text15 handlers too.
	''' </summary>
	Private Sub Text25_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text25.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text6.Focus()
			Text6.SelectionStart = 0
			Text6.SelectionLength = Len(Text6.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 6)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text15.Focus()
			Text15.SelectionStart = 0
			Text15.SelectionLength = Len(Text15.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 15)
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
	''' Text26 links Text24 above and Text27 below, continuing the chain named in the summary.
	''' </summary>
	Private Sub Text26_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text26.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text24.Focus()
			Text24.SelectionStart = 0
			Text24.SelectionLength = Len(Text24.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 24)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text27.Focus()
			Text27.SelectionStart = 0
			Text27.SelectionLength = Len(Text27.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 27)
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
	''' Text27 ends the summary's chain. Down moves to Text9 and writes 9, and Up returns to Text26.
	''' </summary>
	Private Sub Text27_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text27.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text26.Focus()
			Text26.SelectionStart = 0
			Text26.SelectionLength = Len(Text26.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 26)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text9.Focus()
			Text9.SelectionStart = 0
			Text9.SelectionLength = Len(Text9.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 9)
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
	''' Text31 starts a run from 31 to 36. In it, each field's Down target is the next number and
	''' its Up target the previous one, except Text31 itself, whose Up target Text63 lies on another
	''' tab page.
	''' </summary>
	Private Sub Text31_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text31.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			' The tab has to be switched before Focus is called, because a control on a tab page
			' that isn't showing can't take focus.
			SSTab1.SelectedIndex = 1
			' SelectedIndex 1 must stay the page that holds Text63. Reordering the pages of SSTab1
			' would leave this focus call aimed at a page that is not showing.
			Text63.Focus()
			Text63.SelectionStart = 0
			Text63.SelectionLength = Len(Text63.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 63)
			FileClose(1)
		End If
		' Moving Down leaves the tab as it is, so Text32 has to be on the page that is showing
		' while Text31 has focus.
		If KeyCode = 40 Then
			Text32.Focus()
			Text32.SelectionStart = 0
			Text32.SelectionLength = Len(Text32.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 32)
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
	''' Text32 links Text31 and Text33. Up writes 31 even though Text31 can jump to another tab when
	''' left upward.
	''' </summary>
	Private Sub Text32_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text32.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text31.Focus()
			Text31.SelectionStart = 0
			Text31.SelectionLength = Len(Text31.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 31)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text33.Focus()
			Text33.SelectionStart = 0
			Text33.SelectionLength = Len(Text33.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 33)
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
	''' Text33 links Text32 and Text34. As in every handler, the number written is taken from the
	''' target control's name, not from Text33.
	''' </summary>
	Private Sub Text33_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text33.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text32.Focus()
			Text32.SelectionStart = 0
			Text32.SelectionLength = Len(Text32.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 32)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text34.Focus()
			Text34.SelectionStart = 0
			Text34.SelectionLength = Len(Text34.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 34)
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
	''' Text34 links Text33 and Text35. Moving a field inside this run means changing the handlers
	''' of both neighbours, as with the chain in the summary.
	''' </summary>
	Private Sub Text34_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text34.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text33.Focus()
			Text33.SelectionStart = 0
			Text33.SelectionLength = Len(Text33.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 33)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text35.Focus()
			Text35.SelectionStart = 0
			Text35.SelectionLength = Len(Text35.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 35)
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
	''' Text35 links Text34 and Text36. None of these fields checks its own value before focus
	''' leaves it.
	''' </summary>
	Private Sub Text35_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text35.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text34.Focus()
			Text34.SelectionStart = 0
			Text34.SelectionLength = Len(Text34.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 34)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text36.Focus()
			Text36.SelectionStart = 0
			Text36.SelectionLength = Len(Text36.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 36)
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
	''' Text36 is the last field of the run here. Down passes focus to Text37 and writes 37, and Up
	''' returns to Text35.
	''' </summary>
	Private Sub Text36_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text36.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text35.Focus()
			Text35.SelectionStart = 0
			Text35.SelectionLength = Len(Text35.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 35)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text37.Focus()
			Text37.SelectionStart = 0
			Text37.SelectionLength = Len(Text37.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 37)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		' The same paging rule holds as in every other handler: Command3 runs only when Label1
		' matches the caption exactly, spaces included.
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
End Class
