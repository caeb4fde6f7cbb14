' Handles keyboard navigation and one lookup calculation on a Windows Forms entry screen. Clicking
' a text box, or reaching one with the Up or Down arrow, rewrites RECORD5.TXT in the current
' directory with that box's number, leaving a single line that names the last box recorded. PageUp
' and PageDown are forwarded to Command4_Click and Command3_Click. Pressing Enter in Text3
' binary-searches a fixed-length record file for the key in Text1, reads two numeric fields from
' the matching record, writes a ratio into Text2 and calls CALC. F1 in Text17 fills that box from
' Label50, Label51 and Text48 through NUMEROS1.
Option Strict Off
Option Explicit On
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can attach to them; Text22 and Text23 have
    ''' both Click and KeyUp handlers here, while Text19 and Text20 have only KeyUp handlers.
    ''' </summary>
    Public WithEvents Text22 As System.Windows.Forms.TextBox
    Public WithEvents Text23 As System.Windows.Forms.TextBox
    Public WithEvents Text19 As System.Windows.Forms.TextBox
    Public WithEvents Text20 As System.Windows.Forms.TextBox
	
	''' <summary>
	''' Output mode truncates RECORD5.TXT, so each Click handler leaves only the clicked box's
	''' number in it, 22 here. File number 1 is closed at once so the next handler can reuse it.
	''' </summary>
	Private Sub Text22_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text22.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 22)
        FileClose(1)
	End Sub
	
	Private Sub Text23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text23.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 23)
        FileClose(1)
	End Sub
	
	Private Sub Text24_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text24.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 24)
        FileClose(1)
	End Sub
	
	Private Sub Text25_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text25.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 25)
        FileClose(1)
	End Sub
	
	Private Sub Text26_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text26.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 26)
        FileClose(1)
	End Sub
	
	Private Sub Text27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text27.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 27)
        FileClose(1)
	End Sub
	
	Private Sub Text28_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text28.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 28)
        FileClose(1)
	End Sub
	
	Private Sub Text29_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text29.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 29)
        FileClose(1)
	End Sub
	
	Private Sub Text3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
	End Sub
	
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		' Everything inside Case 13 runs only on Enter; the RECORD5.TXT write after End Select
		' runs for every key pressed in Text3.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case 13
				Dim MIN As Double
				Dim HORA As Double
				Dim MaxLt As Double
				Dim MinLt As Double
				Dim Lt As Double
				Dim promj As Double
				Dim estado As Double
				Dim L As Double
				Dim N As String
				Dim JJJ As String
				Dim MCI As String
				Dim Buffer As String
				Dim dato As String
				Dim K As Double
				Dim ARCHI As String
				Dim LI As Double
				Dim LD As Double
				Dim Lm As Double
				' Sizing dato to 600 characters matches the record length given to FileOpen below,
				' so FileGet fills it with one whole record.
				dato = New String(" "c, 600)
                ' JJJ, read from the folder named by La400.Text, later picks the formula. MCI must
                ' be read before file 4 is opened because it is part of that file's name.
                FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
				Input(1, JJJ)
				FileClose(1)
                FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
				Input(1, MCI)
				FileClose(1)
                ' With Random mode and a 600-byte record length, record numbers start at 1 and
                ' LOF(4) / 600 is the record count.
                FileOpen(4, La400.Text & "MSTNOM" & MCI & ".TXT", OpenMode.Random, , , 600)
				Buffer = Text1.Text
				' The search starts at the last record, with a step LI equal to the record count.
				' An empty file gives L = 0, which the loop raises to 1 and then reports as
				' missing because 1 exceeds the count of 0.
				L = LOF(4) / 600
				LI = L
				Do 
					If L < 1 Then L = 1
					' A step can carry L past the last record when the key sorts after every
					' stored key; that case is reported as a missing key.
					If L > LOF(4) / 600 Then
						estado = 1
						If estado = 1 Then
							estado = 0
							MsgBox("Esta clave no existe.")
							Text1.Text = ""
							Text1.Focus()
							' Exit Select leaves both the loop and the Enter case, so the
							' calculation is skipped.
							Exit Select
						End If
					End If
					FileGet(4, dato, L, True)
					' LI is halved after each read, so the search stops once the step falls below
					' 0.01. With 10 records that happens at the eleventh check, after ten
					' halvings.
					If LI < 0.01 Then
						estado = 1
						If estado = 1 Then
							estado = 0
							MsgBox("Esta clave no existe.")
							Text1.Text = ""
							Text1.Focus()
							Exit Select
						End If
					End If
					LI = LI / 2
					' The key is the first four characters of the record, compared with Text1.Text
					' as strings, so the file must be sorted by that text. A Text1 value of any
					' other length never compares equal.
					N = Mid(dato, 1, 4)
                    ARCHI = Mid(dato, 1, 4)
                    If N > Buffer Then
                        ' The index moves by the current step, rounded half up. With 10 records, L
                        ' starts at 10 and LI is 5 after the first read, so a larger stored key
                        ' sends L to Int(10 - 5 + 0.5) = 5. If record 5 is lower, LI is 2.5 and L
                        ' becomes Int(5 + 2.5 + 0.5) = 8.
                        L = Int(L - LI + 0.5)
                    Else
                        If N < Buffer Then
                            L = Int(L + LI + 0.5)
                        Else
                            Exit Do
                        End If
                    End If
					
				Loop 
                ' Characters 157-158 and 159-160 of the matched record give MIN and HORA; Val
                ' reads blank or non-numeric text as 0.
                MIN = Val(Mid(dato, 157, 2))
                HORA = Val(Mid(dato, 159, 2))
				promj = Val(Text2.Text)
				Lt = Val(Text3.Text)
				LD = Val(Text4.Text)
				' A positive JJJ selects a formula that does not use the record. Otherwise Text3 *
				' 60 + Text4 is divided by the record's MIN * 60 + HORA.
				If Val(JJJ) > 0 Then
					K = Val(Text3.Text) * 60
					MaxLt = K + Val(Text4.Text)
					Lm = MIN * 60
					MinLt = Lm + HORA
					' Example: Text3 = 7 and Text4 = 30 give (7 + 0.30) / 8 = 0.9125, which rounds
					' to 913 thousandths.
					promj = Lt + LD / 100
					promj = promj / 8
					promj = Int(promj * 1000 + 0.5)
				Else
					K = Val(Text3.Text) * 60
					MaxLt = K + Val(Text4.Text)
					Lm = MIN * 60
					MinLt = Lm + HORA
					' Example: Text3 = 7 and Text4 = 30 give 450, and MIN = 08 with HORA = 00
					' gives 480, so the ratio is 0.9375, which rounds to 938 thousandths.
					promj = MaxLt / MinLt
					promj = Int(promj * 1000 + 0.5)
				End If
				' Int(x * 1000 + 0.5) rounds half up to thousandths, and dividing by 1000 here
				' restores the scale, so Text2 gets the value 0.938 in the second example.
				Text2.Text = Str(promj / 1000)
				' Closes every open file, including the record file, before CALC runs. Focus then
				' moves to Text4 with its text selected, so typing replaces it.
				FileClose()
				CALC()
				Text4.Focus()
				Text4.SelectionStart = 0
				Text4.SelectionLength = Len(Text4.Text)
		End Select
		' This runs on every path, so the record file is released even when the search exits early
		' with Exit Select.
		FileClose()
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Key codes 38 and 40 are the Up and Down arrows. Each one moves focus to the neighbouring
		' box, selects its text and records that box's number: 2 going up, 4 going down.
		If KeyCode = 38 Then ' FLECHA ARRIBA
			Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
		End If
		If KeyCode = 40 Then ' FLECHA ABAJO
			Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 4)
            FileClose(1)
		End If
		' PageUp and PageDown reuse the Command4 and Command3 click handlers by calling them
		' directly with a new EventArgs.
		If KeyCode = System.Windows.Forms.Keys.PageUp Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown Then
			Command3_Click(Command3, New System.EventArgs())
		End If
		' F1 runs CALC1, then returns focus to Text3 with its text selected and records 3 again.
		If KeyCode = System.Windows.Forms.Keys.F1 Then
			CALC1()
			Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
		End If
	End Sub
	
	
	''' <summary>
	''' The arrows here are joined with ElseIf. As a result, the write of 17 at the end of the Else
	''' branch runs for every key except Up and Down, including F1 and the paging keys.
	''' </summary>
	Private Sub Text17_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text17.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then 'flecha arriba
			Text48.Focus()
            Text48.SelectionStart = 0
            Text48.SelectionLength = Len(Text48.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 48)
            FileClose(1)
		ElseIf KeyCode = 40 Then 
            Text26.Focus()
            Text26.SelectionStart = 0
            Text26.SelectionLength = Len(Text26.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 26)
            FileClose(1)
        Else
            If KeyCode = Keys.PageUp Then
                Command4_Click(Command4, New System.EventArgs())
            End If
            If KeyCode = Keys.PageDown Then
                Command3_Click(Command3, New System.EventArgs())
            End If
            If KeyCode = Keys.F1 Then
                Dim CARTA As String
                Dim sueldo As Double
                Dim Ano As Double
                Dim vari1 As Double
                Dim fech As Double
                Dim k As Double
                Ano = Val(Label51.Text)
                sueldo = Val(Label50.Text)
                ' The multiplier is 2 when Label51 reads 13 or 15, and 1 otherwise.
                If Ano = 13 Or Ano = 15 Then
                    k = 2
                Else
                    k = 1
                End If
                ' sueldo * 100 * 0.25 / 100 is a quarter of sueldo, so sueldo = 1000 with Label51
                ' = 13 gives 500.
                vari1 = sueldo * 100 * 0.25 / 100 * k
                ' A non-zero Text48 replaces the multiplier, so Text48 = 3 with the same sueldo
                ' gives 750. An empty or non-numeric Text48 reads as 0 and keeps the Label51 rule.
                If Val(Text48.Text) = 0 Then
                Else
                    vari1 = sueldo * 100 * 0.25 / 100 * Val(Text48.Text)
                End If
                fech = vari1
                ' NUMEROS1 receives CARTA, the amount and 12. Whatever CARTA holds after the call
                ' becomes Text17's text.
                NUMEROS1(CARTA, fech, 12)
                Text17.Text = CARTA
                Text18.Focus()
            End If
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 17)
            FileClose(1)
        End If
	End Sub
	
	Private Sub Text18_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text18.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then 'flecha arriba
			' Moving up from Text18 selects page 0 of SSTab1 first, then focuses Text26, the same
			' box that Text17 reaches with the Down arrow.
			SSTab1.SelectedIndex = 0
            Text26.Focus()
            Text26.SelectionStart = 0
            Text26.SelectionLength = Len(Text26.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 26)
            FileClose(1)
		End If
		If KeyCode = 40 Then 'flecha abajo
			Text19.Focus()
            Text19.SelectionStart = 0
            Text19.SelectionLength = Len(Text19.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 19)
            FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Text18 through Text24 form a vertical chain: Up focuses the previous box and Down the next,
	''' and each move records the box moved to, not the box left.
	''' </summary>
	Private Sub Text19_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text19.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then 'flecha arriba
			Text18.Focus()
            Text18.SelectionStart = 0
            Text18.SelectionLength = Len(Text18.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 18)
            FileClose(1)
		End If
		If KeyCode = 40 Then 'flecha abajo
			Text20.Focus()
            Text20.SelectionStart = 0
            Text20.SelectionLength = Len(Text20.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 20)
            FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	Private Sub Text20_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text20.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then ' flecha arriba
			Text19.Focus()
            Text19.SelectionStart = 0
            Text19.SelectionLength = Len(Text19.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 19)
            FileClose(1)
		End If
		If KeyCode = 40 Then ' flecha abajo
			Text21.Focus()
            Text21.SelectionStart = 0
            Text21.SelectionLength = Len(Text21.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 21)
            FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Moving down from Text21 records 22, the same number that clicking Text22 writes.
	''' </summary>
	Private Sub Text21_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text21.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then 'flecha arriba
			Text20.Focus()
            Text20.SelectionStart = 0
            Text20.SelectionLength = Len(Text20.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 20)
            FileClose(1)
		End If
		If KeyCode = 40 Then 'flecha abajo
			Text22.Focus()
            Text22.SelectionStart = 0
            Text22.SelectionLength = Len(Text22.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 22)
            FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	Private Sub Text22_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text22.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then ' flecha arriba
			Text21.Focus()
			Text21.SelectionStart = 0
			Text21.SelectionLength = Len(Text21.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 21)
            FileClose(1)
		End If
		If KeyCode = 40 Then 'flecha abajo
			Text23.Focus()
			Text23.SelectionStart = 0
			Text23.SelectionLength = Len(Text23.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 23)
            FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Moving down from Text23 records 24, the same number that the Text24 Click handler writes.
	''' </summary>
	Private Sub Text23_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text23.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then 'flecha arriba
			Text22.Focus()
            Text22.SelectionStart = 0
            Text22.SelectionLength = Len(Text22.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 22)
            FileClose(1)
		End If
		If KeyCode = 40 Then 'flecha abajo
			Text24.Focus()
            Text24.SelectionStart = 0
            Text24.SelectionLength = Len(Text24.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 24)
            FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	

End Class
