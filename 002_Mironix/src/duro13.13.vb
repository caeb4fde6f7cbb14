' Key-up handlers for this form's text boxes. Up and Down move focus to a neighbouring field,
' select its whole text and overwrite RECORD5.TXT in the current directory with the number of the
' field now focused. PageUp and PageDown call Command4_Click and Command3_Click, but only while
' Label1 reads " C A M B I O S ". F1 in Text11 reads several files and the form's fields, builds
' an amount, and writes it back into Text11. Text18 changes the prompt in Label16 to match the
' mode typed into it.
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Partial Public Class duro13
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Count read by the F1 calculation in Text11: the first 9 units are paid at double rate and
	''' any above 9 at triple rate.
	''' </summary>
	Public WithEvents Text56 As System.Windows.Forms.TextBox

	''' <summary>
	''' Each If is tested on its own, so one key press can trigger only the branch for its key code.
	''' </summary>
	Private Sub Text10_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text9.Focus()
			Text9.SelectionStart = 0
			Text9.SelectionLength = VB.Len(Text9.Text)
			' OpenMode.Output truncates the file, so RECORD5.TXT only ever holds the number of the
			' most recently focused field.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (9))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text53.Focus()
			Text53.SelectionStart = 0
			Text53.SelectionLength = VB.Len(Text53.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (53))
			FileClose(1)
		End If
		' Label1 must match this exact spaced text; in any other mode, PageUp and PageDown do
		' nothing here.
		If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub


	''' <summary>
	''' Up and Down only move focus. Any other key runs the Else part, which ends by closing every
	''' open file and recording 11 as the current field.
	''' </summary>
	Private Sub Text11_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text11.KeyUp
		Dim Salar, TOTHRSEX, TOTVACDIV, ANTI, FENTRA, FBASE, FSALIDA, DIASVACA, Tcta, WTDIASV As Double
		Dim cade, DATES1, DATES2 As String
		Dim WFADD As String
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text70.Focus()
			Text70.SelectionStart = 0
			Text70.SelectionLength = VB.Len(Text70.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (70))
			FileClose(1)
		ElseIf KeyCode = System.Windows.Forms.Keys.Down Then
			Text14.Focus()
			Text14.SelectionStart = 0
			Text14.SelectionLength = VB.Len(Text14.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (14))
			FileClose(1)
		Else

			If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
				Call Command4_Click(Command4, New System.EventArgs())
			End If
			If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
				Call Command3_Click(Command3, New System.EventArgs())
			End If
			If KeyCode = System.Windows.Forms.Keys.F1 Then
				Dim eme, B, wsalmin, wsd1, wsd2, WSD3, dife, wmaxpago1 As Double
				Dim WPRIMA, PORPRIMA, WANOING, WANOACT, BAR, D2 As Double
				Dim wautano, wseti, wclave As String
				Dim cade2, espasptu, espaieq, cadmensaje As String
				Dim RR As Double

				' FileGet with StringIsFixedLength reads as many characters as this string holds,
				' so the 150 spaces set the read to one full 150-byte record.
				espasptu = New String(" ", 150)

				' MCIA.TXT supplies the code that picks which FEDIA and MSTDEP files are used; the
				' last two characters of the FEDIA value then pick the MIN1 file.
				FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
				Input(1, cade)
				FileClose(1)

				FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
				Input(1, RR)
				FileClose(1)


				FileOpen(1, La400.Text & "FEDIA" & cade & ".TXT", OpenMode.Input)
				Input(1, WSETI)
				FileClose(1)

				' File 4 stays open through the whole calculation, and the Finally block closes it
				' even if a later step throws.
				FileOpen(4, La400.Text & "MSTDEP" & cade & ".TXT", OpenMode.Random, , , 150)
				Try

				FileOpen(1, La400.Text & "MIN1" & VB.Right(WSETI, 2) & ".TXT", OpenMode.Input)
				Input(1, WSALMIN)
				FileClose(1)

				' DateString is MM-dd-yyyy, so DATES2 becomes ddMMyyyy; for example, 06-15-2024
				' becomes "15062024".
				DATES2 = VB.Mid(DateString, 4, 2) & VB.Mid(DateString, 1, 2) & VB.Right(DateString, 4)
				DATES1 = Str(VB.Val(Text8.Text))
				' Str puts a leading space before a non-negative number, which is stripped before
				' zero-padding to six digits. Example: Text8 "10395" gives "010395".
				DATES1 = VB.Right("000000" & VB.Right(DATES1, Len(DATES1) - 1), 6)
				' This is a string comparison on the two-digit year: "26" to "99" become 19xx, and
				' "00" to "25" become 20xx. So "010395" becomes "01031995".
				If VB.Right(DATES1, 2) > "25" Then
					WFADD = "19"
				Else
					WFADD = "20"
				End If
				DATES1 = VB.Left(DATES1, 4) & WFADD & VB.Right(DATES1, 2)

				WANOING = VB.Val(VB.Right(DATES1, 4))
				WANOACT = VB.Val(VB.Right(DATES2, 4))
				' ANTI counts the whole calendar years strictly between the hire year and the
				' current year; for 1995 and 2024 it is 28.
				ANTI = WANOACT - WANOING - 1
				' This branch adds the days from the hire date to year end (DIFE) and from Jan 1
				' to today (FENTRA), each derived from MESES results, to 365 per middle year.
				If ANTI >= 0 Then
					eme = VB.Val(VB.Mid(DATES1, 3, 2))
					Call MESES(eme, B, WSD2)
					WSD1 = B - (WSD2 - VB.Val(VB.Left(DATES1, 2)))
					eme = 12
					Call MESES(eme, B, WSD2)
					wmaxpago1 = B - (WSD2 - 31)
					DIFE = wmaxpago1 - WSD1 + 1
					eme = 1
					Call MESES(eme, B, WSD2)
					WSD1 = B - (WSD2 - 1)
					eme = VB.Val(VB.Mid(DATES2, 3, 2))
					Call MESES(eme, B, WSD2)
					wmaxpago1 = B - (WSD2 - VB.Val(VB.Left(DATES2, 2)))
					FENTRA = wmaxpago1 - WSD1 + 1
					DIASVACA = Int((ANTI) * 365) + DIFE + FENTRA
				End If
				' The test compares month-and-day as "MMdd" strings. If the anniversary has not
				' come yet this year, the partial-year total stands; otherwise the VUELTA1 path is
				' taken.
				If VB.Mid(DATES1, 3, 2) & VB.Mid(DATES1, 1, 2) > VB.Mid(DATES2, 3, 2) & VB.Mid(DATES2, 1, 2) Then
					DIASVACA = Int((ANTI) * 365) + DIFE + FENTRA
				Else
					' Example: hired 01031995, today 15062024. "0301" is not greater than "0615",
					' so this gives Int(29 × 365.25) = 10592, and VUELTA1 then adds the days from
					' Mar 1 to Jun 15.
					DIASVACA = Int((ANTI + 1) * 365.25)
					GoTo VUELTA1
				End If

				WTDIASV = DIASVACA
				Tcta = WTDIASV / 365
				' TOTVACDIV and TOTHRSEX are passed here and read again below, where TOTVACDIV can
				' be replaced by Text54.
				Vacaciones(Tcta, TOTVACDIV, TOTHRSEX)
				Salar = DIFE + FENTRA
				If WTDIASV > 365 Then
					WTDIASV = Salar
					GoTo VUELTA2
				Else
					GoTo VUELTA2
				End If

' The day span between the anniversary and today, taken from two MESES calls, is added to the
' whole-year total.
VUELTA1:
				eme = VB.Val(VB.Mid(DATES1, 3, 2))
				Call MESES(eme, B, WSD2)
				WSD1 = B - (WSD2 - VB.Val(VB.Left(DATES1, 2)))

				eme = VB.Val(VB.Mid(DATES2, 3, 2))
				Call MESES(eme, B, WSD2)
				wmaxpago1 = B - (WSD2 - VB.Val(VB.Left(DATES2, 2)))


				WTDIASV = DIASVACA + (wmaxpago1 - WSD1 + 1)
				Tcta = WTDIASV / 365
				Vacaciones(Tcta, TOTVACDIV, TOTHRSEX)

				Salar = wmaxpago1 - WSD1 + 1
				If WTDIASV > 365 Then
					WTDIASV = Salar
				End If

VUELTA2:

				' Fields 53, 54 and 55 override the computed values: 15 days and a 25% rate are
				' the defaults, and TOTVACDIV is left as Vacaciones set it.
				If VB.Val(Text53.Text) > 0 Then
					DIASVACA = VB.Val(Text53.Text)
				Else
					DIASVACA = 15
				End If

				If VB.Val(Text54.Text) > 0 Then
					TOTVACDIV = VB.Val(Text54.Text)
				Else
					TOTVACDIV = TOTVACDIV
				End If

				If VB.Val(Text55.Text) > 0 Then
					PORPRIMA = VB.Val(Text55.Text) / 100
				Else
					PORPRIMA = 0.25
				End If

				' Only when all three overrides are zero is TOTHRSEX used in place of the
				' day-based formulas. Int(x*100+0.5)/100 rounds to cents, half up.
				If VB.Val(Text53.Text) = 0 And VB.Val(Text54.Text) = 0 And VB.Val(Text55.Text) = 0 Then
					WPRIMA = 0
					FBASE = Int((VB.Val(Text7.Text)) * (TOTHRSEX - 1) * 100 + 0.5) / 100
				Else
					WPRIMA = Int((VB.Val(Text7.Text)) * TOTVACDIV * PORPRIMA / 365 * 100 + 0.5) / 100
					' Example: Text7 200 and 15 days gives 200*15/365 = 8.219…, which rounds to
					' 8.22.
					FBASE = Int((VB.Val(Text7.Text)) * DIASVACA / 365 * 100 + 0.5) / 100
				End If

				' Example: Text56 = 12 gives Tcta 9 and DIFE 3; Text56 = 5 gives Tcta 5 and DIFE
				' 0.
				DIFE = VB.Val(Text56.Text) - 9

				If DIFE < 0 Then
					DIFE = 0
					Tcta = VB.Val(Text56.Text)
				Else
					Tcta = 9
				End If

				' Unlike Val, CDbl throws when Text7 is not numeric; the Finally block still
				' closes file 4.
				WSD2 = Tcta * (2 * (CDbl(Text7.Text) / 8))
				' When HEXENT.TXT holds 1, the double-rate part is dropped and only the
				' triple-rate part remains.
				If RR = 1 Then
					WSD2 = 0
				End If
				WSD3 = DIFE * (3 * (CDbl(Text7.Text) / 8))

				' Example: Text7 200, Text56 12: 9*2*25 = 450 and 3*3*25 = 225, so 675/7 =
				' 96.428…, which rounds to 96.43.
				WSD1 = Int((WSD2 + WSD3) / 7 * 100 + 0.5) / 100

				WMAXPAGO1 = VB.Val(Text7.Text) + WPRIMA + FBASE + WSD1

				cade2 = Str(WMAXPAGO1)

				If VB.Val(Text9.Text) >= 1 Then

					' This adds a quarter of Text7 spread over 7 days; for 200 that is 5000/7 =
					' 714.28, which gives 7.14.
					FSALIDA = Int((VB.Val(Text7.Text)) * 100 * 0.25 / 7 + 0.5) / 100
					WMAXPAGO1 = WMAXPAGO1 + FSALIDA
					cade2 = Str(WMAXPAGO1)
				Else
					FSALIDA = 0
				End If

				' Int is applied to Text10, so a value below 1 such as 0.5 adds nothing.
				If Int(VB.Val(Text10.Text)) > 0 Then

					' This rounds Text7 × Text10 to cents; for 200 and 1.5 it adds 3.00.
					FENTRA = Int((VB.Val(Text7.Text)) * 100 * (VB.Val(Text10.Text) * 100) / 10000 + 0.5) / 100
					WMAXPAGO1 = WMAXPAGO1 + FENTRA
					cade2 = Str(WMAXPAGO1)
				End If

				' The running total is capped at 25% of WSALMIN; for a WSALMIN of 10000, the cap
				' is 2500.
				If WMAXPAGO1 > ((WSALMIN) / 100) * 25 Then
					WMAXPAGO1 = Int(((WSALMIN) / 100) * 25 * 100 + 0.5) / 100
					cade2 = Str(WMAXPAGO1)
				End If


				' This is a linear scan of the 150-byte records of file 4 for one whose characters
				' 4–5 equal Text48. Past the last record, blanks and "00" are used.
				dife = 1
				wclave = Text48.Text
				Do
					If dife > LOF(4) / 150 Then
						cadmensaje = Space(40)
						espaieq = Space(25)
						wautano = "00"
						Exit Do
					End If

					FileGet(4, espasptu, dife, True)

					If VB.Mid(espasptu, 4, 2) = wclave Then
						cadmensaje = VB.Mid(espasptu, 12, 40)
						espaieq = VB.Mid(espasptu, 52, 25)
						wautano = VB.Mid(espasptu, 132, 2)
						wseti = VB.Mid(espasptu, 82, 10) & VB.Mid(espasptu, 134, 17)
						Exit Do
					End If

					dife = dife + 1
				Loop

				' This is a string comparison, so "00" to "06" and the not-found case all divide
				' by 7.
				If wautano > "06" Then
					eme = VB.Val(wautano)
				Else
					eme = 7
				End If

				' Example: WSALMIN 10000 gives Int(4000.5)/100 = 40. D2 is added only when Text41
				' divided by eme exceeds it.
				BAR = Int((WSALMIN) * 0.4 + 0.5) / 100
				If VB.Val(Text41.Text) >= 1 Then
					D2 = VB.Val(CStr(CDbl(Text41.Text) / eme)) - BAR
				End If
				If D2 > 0 Then
					D2 = Int((D2) * 100 + 0.5) / 100
					WMAXPAGO1 = WMAXPAGO1 + D2
					cade2 = Str(WMAXPAGO1)
				End If
				' This drops the sign space that Str puts before a non-negative value, e.g. "
				' 307.3" becomes "307.3".
				Text11.Text = VB.Right(cade2, Len(cade2) - 1)
				Text14.Focus()
				Finally
					FileClose(4)
				End Try

			End If
			' With no arguments, FileClose closes every file opened through the VB file functions,
			' not just those opened here.
			FileClose()

			' This also runs for PageUp, PageDown, F1 and any other non-arrow key.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (11))
			FileClose(1)
		End If
	End Sub


	Private Sub Text12_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			' Moving up from Text12 first switches SSTab1 to tab 0 so that Text59 can take focus.
			SSTab1.SelectedIndex = 0
			Text59.Focus()
			Text59.SelectionStart = 0
			Text59.SelectionLength = VB.Len(Text59.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (59))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text13.Focus()
			Text13.SelectionStart = 0
			Text13.SelectionLength = VB.Len(Text13.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (13))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub


	Private Sub Text13_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text13.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text12.Focus()
			Text12.SelectionStart = 0
			Text12.SelectionLength = VB.Len(Text12.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (12))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text16.Focus()
			Text16.SelectionStart = 0
			Text16.SelectionLength = VB.Len(Text16.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (16))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub


	Private Sub Text14_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text14.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text11.Focus()
			Text11.SelectionStart = 0
			Text11.SelectionLength = VB.Len(Text11.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (11))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text48.Focus()
			Text48.SelectionStart = 0
			Text48.SelectionLength = VB.Len(Text48.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (48))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub


	Private Sub Text16_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text16.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text13.Focus()
			Text13.SelectionStart = 0
			Text13.SelectionLength = VB.Len(Text13.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (13))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text17.Focus()
			Text17.SelectionStart = 0
			Text17.SelectionLength = VB.Len(Text17.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (17))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub


	Private Sub Text17_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text17.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text16.Focus()
			Text16.SelectionStart = 0
			Text16.SelectionLength = VB.Len(Text16.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (16))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text20.Focus()
			Text20.SelectionStart = 0
			Text20.SelectionLength = VB.Len(Text20.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (20))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub


	Private Sub Text18_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text18.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			' Moving up from Text18 selects tab 2 before focusing Text22.
			SSTab1.SelectedIndex = 2
			Text22.Focus()
			Text22.SelectionStart = 0
			Text22.SelectionLength = VB.Len(Text22.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (22))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text19.Focus()
			Text19.SelectionStart = 0
			Text19.SelectionLength = VB.Len(Text19.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, (19))
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
			Call Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
			Call Command3_Click(Command3, New System.EventArgs())
		End If
		' This runs on every key release, so the prompt follows whatever Text18 holds; a value
		' other than "0" to "3" leaves Label16 unchanged.
		If Text18.Text = "0" Then
			Label16.Text = "49  Importe de la Cuota Fija a retener"
		End If
		If Text18.Text = "1" Then
			Label16.Text = "49  Teclee Porcentaje a Retener"
		End If
		If Text18.Text = "2" Then
			Label16.Text = "49  Teclee Salarios Minimos a Retener"
		End If
		If Text18.Text = "3" Then
			Label16.Text = "49  Teclee UMAS a Retener"
		End If
	End Sub
End Class
