' Moves keyboard focus between the text boxes of the duro13 form and records, in RECORD5.TXT under
' the current directory, a number naming a box. The KeyPress handlers step to a fixed next box on
' Enter, then rewrite RECORD5.TXT with their own box's number on every key. The KeyUp handlers
' move to a fixed box above or below on the Up and Down arrows, and most of them write the number
' of the box they move to. Text1, Text2, Text72 and Text73 first read RECORD1.TXT and allow the
' upward move only when its first value is "0". While Label1 shows " C A M B I O S ", Page Up and
' Page Down are forwarded to Command4_Click and Command3_Click.
Option Strict Off
Option Explicit On
Partial Public Class duro13
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' Declared WithEvents so that the Handles clauses of Text45_KeyPress and Text46_KeyPress can
	''' attach to these boxes.
	''' </summary>
	Public WithEvents Text45 As System.Windows.Forms.TextBox
	Public WithEvents Text46 As System.Windows.Forms.TextBox
#End Region 

	''' <summary>
	''' Enter moves to Text44. Followed through the handlers, the Enter chain runs Text69, Text44,
	''' Text45, Text46, Text41, and then leaves for Text50.
	''' </summary>
	Private Sub Text69_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text69.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' 13 is the carriage return sent by Enter. Any other key skips the focus change but still
		' reaches the file write below.
		If KeyAscii = 13 Then
			Text44.Focus()
			' Selecting the whole text of the target box lets the next typed character replace its
			' contents. An empty box gives a selection length of zero.
			Text44.SelectionStart = 0
			Text44.SelectionLength = Len(Text44.Text)
		End If
		
		' Runs on every key, not only Enter. OpenMode.Output truncates the file, so afterwards it
		' holds just this number, 69. That is the box where the key was pressed, not the box that
		' got focus.
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 69)
		FileClose(1)
		
		' Writes the code back into the event. A code of 0 marks the key handled, so the box does
		' not insert it.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Same pattern as Text69_KeyPress. Enter here moves on to Text50, and every key writes 41 to
	''' RECORD5.TXT.
	''' </summary>
	Private Sub Text41_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text41.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text50.Focus()
			Text50.SelectionStart = 0
			Text50.SelectionLength = Len(Text50.Text)
		End If
		
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 41)
		FileClose(1)
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Enter moves to Text45, and every key writes 44.
	''' </summary>
	Private Sub Text44_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text44.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text45.Focus()
			Text45.SelectionStart = 0
			Text45.SelectionLength = Len(Text45.Text)
		End If
		
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 44)
		FileClose(1)
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Enter moves to Text46, and every key writes 45.
	''' </summary>
	Private Sub Text45_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text45.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text46.Focus()
			Text46.SelectionStart = 0
			Text46.SelectionLength = Len(Text46.Text)
		End If
		
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 45)
		FileClose(1)
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Enter on Text46 returns to Text41, whose own handler sends the next Enter on to Text50.
	''' </summary>
	Private Sub Text46_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text46.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text41.Focus()
			Text41.SelectionStart = 0
			Text41.SelectionLength = Len(Text41.Text)
		End If
		
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 46)
		FileClose(1)
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Text1 is the top of this column. Up keeps focus on Text1 and reselects its text, and Down
	''' moves to Text2. Unlike the other KeyUp handlers, this one never writes RECORD5.TXT.
	''' </summary>
	Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim npami As String
		' Reads the first field of RECORD1.TXT on every key release. The file must exist in the
		' current directory, or FileOpen raises an error. Its value acts as a switch: only "0"
		' allows the Up move below.
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
		Input(1, npami)
		FileClose(1)
		If npami = "0" Then
			'ARRIBA
			If KeyCode = 38 Then
				Text1.Focus()
				Text1.SelectionStart = 0
				Text1.SelectionLength = Len(Text1.Text)
			End If
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		' Page Up (33) and Page Down (34) act only while Label1 shows exactly " C A M B I O S ",
		' with its spaces.
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Up goes to Text1 when RECORD1.TXT holds "0", and Down goes to Text21. Each move writes the
	''' number of the box receiving focus; for example, Down writes 21.
	''' </summary>
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim npami As String
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
		Input(1, npami)
		FileClose(1)
		If npami = "0" Then
			'ARRIBA
			If KeyCode = 38 Then
				Text1.Focus()
				Text1.SelectionStart = 0
				Text1.SelectionLength = Len(Text1.Text)
				' Only the Up path inside the "0" check writes here. With any other value in
				' RECORD1.TXT, RECORD5.TXT keeps whatever number it held before.
				FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
				PrintLine(1, 1)
				FileClose(1)
			End If
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text21.Focus()
			Text21.SelectionStart = 0
			Text21.SelectionLength = Len(Text21.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 21)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Text72 and Text73 sit below Text2 in the Up chain (Text73 to Text72 to Text2). Yet Down from
	''' each, as from Text2, goes straight to Text21 and writes 21.
	''' </summary>
	Private Sub Text72_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text72.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim npami As String
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
		Input(1, npami)
		FileClose(1)
		If npami = "0" Then
			'ARRIBA
			If KeyCode = 38 Then
				Text2.Focus()
				Text2.SelectionStart = 0
				Text2.SelectionLength = Len(Text2.Text)
				FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
				PrintLine(1, 2)
				FileClose(1)
			End If
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text21.Focus()
			Text21.SelectionStart = 0
			Text21.SelectionLength = Len(Text21.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 21)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	Private Sub Text73_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text73.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim npami As String
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
		Input(1, npami)
		FileClose(1)
		' Same RECORD1.TXT check as in Text2_KeyUp. With any value other than "0", Up does nothing
		' here, and only Down and the page keys act.
		If npami = "0" Then
			'ARRIBA
			If KeyCode = 38 Then
				Text72.Focus()
				Text72.SelectionStart = 0
				Text72.SelectionLength = Len(Text72.Text)
				FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
				PrintLine(1, 72)
				FileClose(1)
			End If
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text21.Focus()
			Text21.SelectionStart = 0
			Text21.SelectionLength = Len(Text21.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 21)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' From here on the handlers do not read RECORD1.TXT, so Up always moves focus. Text3 links
	''' back to Text21 above and to Text4 below.
	''' </summary>
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		'ARRIBA
		If KeyCode = 38 Then
			Text21.Focus()
			Text21.SelectionStart = 0
			Text21.SelectionLength = Len(Text21.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 21)
			FileClose(1)
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 4)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Middle of the Text3, Text4, Text6 run. Up writes 3 and Down writes 6 to RECORD5.TXT.
	''' </summary>
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		'ARRIBA
		If KeyCode = 38 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 3)
			FileClose(1)
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text6.Focus()
			Text6.SelectionStart = 0
			Text6.SelectionLength = Len(Text6.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 6)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Up returns to Text4. Down leaves this run for Text25, writing 25.
	''' </summary>
	Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		'ARRIBA
		If KeyCode = 38 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 4)
			FileClose(1)
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text25.Focus()
			Text25.SelectionStart = 0
			Text25.SelectionLength = Len(Text25.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 25)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub

	''' <summary>
	''' Text7 and Text8 form another pair. Text64 sits above Text7 and Text70 below Text8, and the
	''' number written always matches the target box.
	''' </summary>
	Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		'ARRIBA
		If KeyCode = 38 Then
			Text64.Focus()
			Text64.SelectionStart = 0
			Text64.SelectionLength = Len(Text64.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 64)
			FileClose(1)
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text8.Focus()
			Text8.SelectionStart = 0
			Text8.SelectionLength = Len(Text8.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 8)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Up goes back to Text7 and writes 7. Down goes to Text70 and writes 70.
	''' </summary>
	Private Sub Text8_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text8.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		'ARRIBA 38
		If KeyCode = 38 Then
			Text7.Focus()
			Text7.SelectionStart = 0
			Text7.SelectionLength = Len(Text7.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 7)
			FileClose(1)
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text70.Focus()
			Text70.SelectionStart = 0
			Text70.SelectionLength = Len(Text70.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 70)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Text9 sits between Text27 above and Text10 below. As in the other arrow handlers,
	''' RECORD5.TXT ends up naming the last box reached with an arrow key.
	''' </summary>
	Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		'ARRIBA
		If KeyCode = 38 Then
			Text27.Focus()
			Text27.SelectionStart = 0
			Text27.SelectionLength = Len(Text27.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 27)
			FileClose(1)
		End If
		'ABAJO
		If KeyCode = 40 Then
			Text10.Focus()
			Text10.SelectionStart = 0
			Text10.SelectionLength = Len(Text10.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 10)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then Call Command3_Click(Command3, New System.EventArgs())
	End Sub
End Class
