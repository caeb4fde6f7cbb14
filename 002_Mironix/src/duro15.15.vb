' Moves focus among this form's numbered text boxes by keyboard and mouse, and runs two F1
' calculations. Each Up or Down arrow sends focus to a fixed neighbour box and selects all of its
' text. It also overwrites RECORD5.TXT in the current directory with that neighbour's number, so
' the file holds the number of the last box reached; clicks on some boxes write their own number
' the same way. Page Up and Page Down are handed to Command4_Click and Command3_Click. F1 on
' Text24 or Text26 computes a quantity, formats it through NUMEROS1 and puts it in the box. Every
' file access uses file number 1 and closes it before opening another file or returning.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Up goes to Text23 and Down to Text25. Every other key falls through to the label salir,
	''' which records 24. F1 first fills this box and moves focus to Text25, and it still ends by
	''' recording 24.
	''' </summary>
	Private Sub Text24_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text24.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text23.Focus()
			Text23.SelectionStart = 0
			Text23.SelectionLength = Len(Text23.Text)
			' Output mode truncates the file, so the new number replaces whatever box number was
			' stored before.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 23)
			FileClose(1)
		ElseIf KeyCode = System.Windows.Forms.Keys.Down Then
			Text25.Focus()
			Text25.SelectionStart = 0
			Text25.SelectionLength = Len(Text25.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 25)
			FileClose(1)
		Else
			If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
			If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
			' Every non-F1 key skips the calculation but still records 24, and that includes Page
			' Up and Page Down after their command has run.
			If KeyCode <> System.Windows.Forms.Keys.F1 Then GoTo salir
			Dim CANTIDAD As Double
			Dim TOTAL_2 As String
			Dim ANCHO As Double
			Dim TOTAL As Double
			Dim Renglones As Double
			Dim Miles As Double
			Dim produccion As Double
			Miles = Val(Label51.Text)
			ANCHO = Val(Text2.Text)
			Renglones = Val(Label50.Text)
			' Miles chooses the scaling factor: 1 to 7 use 7/Miles, 10 uses 1, and 13 or 15 use
			' 15/Miles. Any other value, such as 0, 8 or 12, leaves CANTIDAD at its default of 0.
			' That also stops Miles = 0 from ever reaching a division.
			If Miles >= 1 And Miles <= 7 Then
				' Multiplying by 100, adding 0.5, taking Int and dividing by 100 rounds to two
				' decimals. Example: Renglones 20, Miles 5 and ANCHO 3 give 20 × 1.4 × 3 × 100 ×
				' 0.1 = 840, Int(840.5) = 840, so CANTIDAD = 8.4.
				CANTIDAD = Int(Renglones * (7 / Miles) * ANCHO * 100 * 0.1 + 0.5) / 100
			Else
				If Miles = 10 Then
					CANTIDAD = Int(Renglones * (10 / Miles) * ANCHO * 100 * 0.1 + 0.5) / 100
				Else
					If Miles = 13 Or Miles = 15 Then
						' Miles 13 is scaled up by 15/13, while Miles 15 gets a factor of exactly
						' 1.
						CANTIDAD = Int(Renglones * (15 / Miles) * ANCHO * 100 * 0.1 + 0.5) / 100
					End If
				End If
			End If
			TOTAL = CANTIDAD
			produccion = 12
			' The box receives TOTAL_2 as it stands after this call, with produccion fixed at 12.
			NUMEROS1(TOTAL_2, TOTAL, produccion)
			Text24.Text = TOTAL_2
			' Focus moves on to Text25 without selecting its text, unlike the arrow-key moves.
			Text25.Focus()
salir: 
			' Reached by F1 and by every key other than Up and Down.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 24)
			FileClose(1)
		End If
	End Sub
	
	''' <summary>
	''' Up goes to Text24 and Down to Text32. There is no F1 calculation here, and keys other than
	''' the arrows write nothing to RECORD5.TXT.
	''' </summary>
	Private Sub Text25_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text25.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text24.Focus()
			Text24.SelectionStart = 0
			Text24.SelectionLength = Len(Text24.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 24)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text32.Focus()
			Text32.SelectionStart = 0
			Text32.SelectionLength = Len(Text32.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 32)
			FileClose(1)
		End If
		
		
		' A key event carries a single code, so at most one of the arrow or page branches in this
		' handler acts.
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' The MCIA.TXT and FEDIA files are read only when F1 is released, so arrows and Page Up/Down
	''' here do not need them.
	''' </summary>
	Private Sub Text26_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text26.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		
		Dim miles_1 As String
		Dim FECHA As String
		' FECHA is needed only by the F1 calculation below. It comes from the FEDIA file whose
		' name embeds the first field of MCIA.TXT. La400.Text is joined to that name without a
		' separator, so it must already end with one.
		If KeyCode = System.Windows.Forms.Keys.F1 Then
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, miles_1)
		' File 1 must be closed here before it is reopened for the FEDIA file.
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & miles_1 & ".TXT", OpenMode.Input)
		Input(1, FECHA)
		FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text17.Focus()
			Text17.SelectionStart = 0
			Text17.SelectionLength = Len(Text17.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 17)
			FileClose(1)
		ElseIf KeyCode = System.Windows.Forms.Keys.Down Then
			' Tab 1 is selected first so that Text18 is visible, because a hidden control cannot
			' take focus.
			SSTab1.SelectedIndex = 1
			
			Text18.Focus()
			Text18.SelectionStart = 0
			Text18.SelectionLength = Len(Text18.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 18)
			FileClose(1)
		Else
			If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
			If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
			' As in Text24_KeyUp, keys other than F1 and the arrows skip the calculation and still
			' record 26.
			If KeyCode <> System.Windows.Forms.Keys.F1 Then GoTo SALIR
			Dim TONELAJE_3 As Double
			Dim MILES_3 As Double
			Dim TOTAL_2 As String
			Dim CANTIDAD As Double
			Dim TONELAJE As Double
			Dim ANCHO As Double
			Dim TOTAL As Double
			Dim Miles As Double
			Dim produccion As Double
			Miles = Val(Label51.Text)
			ANCHO = Val(Text2.Text)
			' The tonnage file name uses the last two characters of FECHA; a FECHA ending in "07"
			' would open MIN107.TXT under La400.
			FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(FECHA, 2) & ".TXT", OpenMode.Input)
			Input(1, TONELAJE)
			FileClose(1)
			' The tonnage is divided by 100 and weighted by 0.4, where the Text24 calculation uses
			' Label50 and 0.1. Example: TONELAJE 250, Miles 10 and ANCHO 4 give 2.5 × 1 × 4 × 100
			' × 0.4 = 400, so CANTIDAD = 4.
			TONELAJE_3 = TONELAJE / 100
			MILES_3 = 0
			
			' Same Miles factors as in Text24_KeyUp, so unlisted values leave CANTIDAD at 0.
			If Miles >= 1 And Miles <= 7 Then
				CANTIDAD = Int(TONELAJE_3 * (7 / Miles) * ANCHO * 100 * 0.4 + 0.5) / 100
			Else
				If Miles = 10 Then
					CANTIDAD = Int(TONELAJE_3 * (10 / Miles) * ANCHO * 100 * 0.4 + 0.5) / 100
				Else
					If Miles = 13 Or Miles = 15 Then
						CANTIDAD = Int(TONELAJE_3 * (15 / Miles) * ANCHO * 100 * 0.4 + 0.5) / 100
					End If
				End If
			End If
			TOTAL = CANTIDAD
			produccion = 12
			NUMEROS1(TOTAL_2, TOTAL, produccion)
			Text26.Text = TOTAL_2
			' F1 moves focus on to Text27, while the record written below still says 26.
			Text27.Focus()
SALIR: 
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 26)
			FileClose(1)
		End If
	End Sub
	
	''' <summary>
	''' Up goes to Text28 and Down to Text29. Other keys, apart from the page keys, write nothing.
	''' </summary>
	Private Sub Text27_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text27.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text28.Focus()
			Text28.SelectionStart = 0
			Text28.SelectionLength = Len(Text28.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 28)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text29.Focus()
			Text29.SelectionStart = 0
			Text29.SelectionLength = Len(Text29.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 29)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Up returns to Text5 on tab 1 and Down goes to Text27.
	''' </summary>
	Private Sub Text28_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text28.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			' The tab switch must come before Focus, or Text5 stays hidden and cannot take focus.
			SSTab1.SelectedIndex = 1
			
			Text5.Focus()
			Text5.SelectionStart = 0
			Text5.SelectionLength = Len(Text5.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 5)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text27.Focus()
			Text27.SelectionStart = 0
			Text27.SelectionLength = Len(Text27.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 27)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Up goes to Text27 and Down to Text35.
	''' </summary>
	Private Sub Text29_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text29.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text27.Focus()
			Text27.SelectionStart = 0
			Text27.SelectionLength = Len(Text27.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 27)
			FileClose(1)
		End If
		
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text35.Focus()
			Text35.SelectionStart = 0
			Text35.SelectionLength = Len(Text35.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 35)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' A mouse click records the box number just as an arrow move does, so RECORD5.TXT follows
	''' focus reached either way.
	''' </summary>
	Private Sub Text30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text30.Click
		
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 30)
		FileClose(1)
	End Sub
	
	''' <summary>
	''' Up goes to Text35 and Down to Text31.
	''' </summary>
	Private Sub Text30_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text30.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text35.Focus()
			Text35.SelectionStart = 0
			Text35.SelectionLength = Len(Text35.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 35)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text31.Focus()
			Text31.SelectionStart = 0
			Text31.SelectionLength = Len(Text31.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 31)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Records 31 when the box is clicked, matching what an arrow move into it writes.
	''' </summary>
	Private Sub Text31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text31.Click
		
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 31)
		FileClose(1)
	End Sub
	
	''' <summary>
	''' Up goes to Text30 and Down to Text47.
	''' </summary>
	Private Sub Text31_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text31.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text30.Focus()
			Text30.SelectionStart = 0
			Text30.SelectionLength = Len(Text30.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 30)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text47.Focus()
			Text47.SelectionStart = 0
			Text47.SelectionLength = Len(Text47.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 47)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Records 32 when the box is clicked.
	''' </summary>
	Private Sub Text32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text32.Click
		
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 32)
		FileClose(1)
	End Sub
	
	''' <summary>
	''' Up goes to Text25 and Down to Text36.
	''' </summary>
	Private Sub Text32_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text32.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text25.Focus()
			Text25.SelectionStart = 0
			Text25.SelectionLength = Len(Text25.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 25)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text36.Focus()
			Text36.SelectionStart = 0
			Text36.SelectionLength = Len(Text36.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 36)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Records 33 when the box is clicked.
	''' </summary>
	Private Sub Text33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text33.Click
		
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 33)
		FileClose(1)
	End Sub
	
	''' <summary>
	''' Up goes to Text47 and Down to Text34.
	''' </summary>
	Private Sub Text33_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text33.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text47.Focus()
			Text47.SelectionStart = 0
			Text47.SelectionLength = Len(Text47.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			' Each Output open truncates the file, so the 32 written here is replaced by 47
			' straight away and only 47 remains.
			PrintLine(1, 32)
			FileClose(1)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 47)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text34.Focus()
			Text34.SelectionStart = 0
			Text34.SelectionLength = Len(Text34.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 34)
			FileClose(1)
			' This second write of 34 leaves the file with the same content as the first.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 34)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Records 34 when the box is clicked.
	''' </summary>
	Private Sub Text34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text34.Click
		
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 34)
		FileClose(1)
	End Sub
	
	''' <summary>
	''' Up goes to Text33 and Down to Text37.
	''' </summary>
	Private Sub Text34_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text34.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text33.Focus()
			Text33.SelectionStart = 0
			Text33.SelectionLength = Len(Text33.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 33)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text37.Focus()
			Text37.SelectionStart = 0
			Text37.SelectionLength = Len(Text37.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 37)
			FileClose(1)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Records 35 when the box is clicked, the same number that Text29's Down and Text30's Up
	''' write.
	''' </summary>
	Private Sub Text35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text35.Click
		
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 35)
		FileClose(1)
	End Sub
	
End Class
