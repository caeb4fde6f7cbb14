' Keyboard and click handlers for a data-entry form whose text boxes are walked with the arrow
' keys. Each move or click overwrites RECORD5.TXT in the current directory with the number of the
' box now in use. Page Up and Page Down hand off to the Command4 and Command3 click handlers. F1
' in Text38 or Text39 runs a calculation from salary and date labels, values read from text files
' and the routines MESES1, Vacaciones2 and NUMEROS1, then writes the formatted amounts into other
' boxes. All file access uses file number 1, closing it after each read or write.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

	Public WithEvents Text32 As System.Windows.Forms.TextBox
	Public WithEvents Text37 As System.Windows.Forms.TextBox
	Public WithEvents Text30 As System.Windows.Forms.TextBox
	Public WithEvents Text29 As System.Windows.Forms.TextBox

	''' <summary>
	''' Up arrow (38) moves to Text29 and Down arrow (40) moves to Text30, selecting the whole text
	''' so typing replaces it. The number written to RECORD5.TXT is that of the box receiving focus,
	''' not Text35.
	''' </summary>
	Private Sub Text35_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text35.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text29.Focus
			Text29.SelectionStart = 0
			Text29.SelectionLength = Len(Text29.Text)
			' Output mode truncates the file, so it holds just the single number written last.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 29)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text30.Focus
			Text30.SelectionStart = 0
			Text30.SelectionLength = Len(Text30.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 30)
			FileClose(1)
		End If
		' Page Up (33) and Page Down (34) call the command handlers directly with a fresh
		' EventArgs, as though the buttons had been clicked.
		If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
	End Sub

	''' <summary>
	''' A mouse click records the box's own number, so the file tracks focus set by mouse as well as
	''' by keyboard.
	''' </summary>
	Private Sub Text36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text36.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 36)
		FileClose(1)
	End Sub

	Private Sub Text36_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text36.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text32.Focus
			Text32.SelectionStart = 0
			Text32.SelectionLength = Len(Text32.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 32)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			Text5.Focus
			Text5.SelectionStart = 0
			Text5.SelectionLength = Len(Text5.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 5)
			FileClose(1)
		End If
		If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
	End Sub

	Private Sub Text37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text37.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 37)
		FileClose(1)
	End Sub

	Private Sub Text37_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text37.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text34.Focus
			Text34.SelectionStart = 0
			Text34.SelectionLength = Len(Text34.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 34)
			FileClose(1)
		End If
		' Down arrow here keeps focus on Text37 and reselects its text.
		If KeyCode = 40 Then
			Text37.Focus
			Text37.SelectionStart = 0
			Text37.SelectionLength = Len(Text37.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 37)
			FileClose(1)
		End If
		If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
	End Sub

	Private Sub Text38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text38.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 38)
		FileClose(1)
	End Sub

	''' <summary>
	''' Enter moves focus to Text14. RECORD5.TXT still gets 38 on every keystroke, Enter included.
	''' </summary>
	Private Sub Text38_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text38.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text14.Focus
			Text14.SelectionStart = 0
			Text14.SelectionLength = Len(Text14.Text)
		End If
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 38)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		' Handled is set only for character code 0, so ordinary keys still reach the box.
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text38_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text38.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' The arrows are tested first. Page keys and F1 are checked only when neither arrow was
		' pressed, and that branch ends by recording 38.
		If KeyCode = 38 Then
			Text13.Focus
			Text13.SelectionStart = 0
			Text13.SelectionLength = Len(Text13.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 13)
			FileClose(1)
		ElseIf KeyCode = 40 Then
			Text14.Focus
			Text14.SelectionStart = 0
			Text14.SelectionLength = Len(Text14.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 14)
			FileClose(1)
		Else
			If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
			If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
			' F1 (112) computes an amount from the day count in Text38 and the dates in Label53
			' and Label49, and puts the result in Text14.
			If KeyCode = 112 Then
				Dim D1 As Double
				Dim fvac, feing, fingr, fingr2, feinv, Sigl, fp, cifra As String
				Dim mesi, diasin, bano, mesin, na, dias, salario, dias2, rd, monto As Double

				' Val gives 0 for an empty or non-numeric box, and the check below then falls back
				' to 15.
				D1 = Val(Text38.Text)
				fvac = Label53.Text
				feing = Label49.Text
				' Builds a six-character date of "0101" followed by the two-digit year of fvac.
				fingr = "0101" & Strings.Right(fvac, 2)

				If Strings.Right(fingr2, 2) > "25" Then
					Sigl = "19"
				Else
					Sigl = "20"
				End If

				fingr = Strings.Left(fingr, 4) & Sigl & Strings.Right(fingr, 2)

				feinv = fingr
				' Closes file number 1 in case it is still open before MCIA.TXT is read into it.
				FileClose(1)
				Dim datos(100) As String
				Dim I2 As Double
				I2 = 1
				FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
				Input(1, fp)
				FileClose(1)
				' Century rule: the last two characters are compared as strings, so "26" to "99"
				' become 19xx and anything else becomes 20xx. For example, "031598" becomes
				' "03151998" and "060124" becomes "06012024".
				If Strings.Right(feing, 2) > "25" Then
					Sigl = "19"
				Else
					Sigl = "20"
				End If

				feing = Strings.Left(feing, 4) & Sigl & Strings.Right(feing, 2)

				If Strings.Right(fvac, 2) > "25" Then
					Sigl = "19"
				Else
					Sigl = "20"
				End If

				fvac = Strings.Left(fvac, 4) & Sigl & Strings.Right(fvac, 2)

				' This rebuilds fingr from its first four and last two characters, so its century
				' now follows its own year digits. For example, "01012098" becomes "01011998".
				If Strings.Right(fingr, 2) > "25" Then
					Sigl = "19"
				Else
					Sigl = "20"
				End If

				fingr = Strings.Left(fingr, 4) & Sigl & Strings.Right(fingr, 2)

				If D1 = 0 Then
					D1 = 15
				End If

				' Each expanded date is split into its first two digits, the next two and the
				' four-digit year.
				mesi = Val(Strings.Left(fvac, 2))
				diasin = Val(Mid(fvac, 3, 2))
				bano = Val(Strings.Right(fvac, 4))

				MESES1(diasin, mesin, na)

				dias = mesin - (na - mesi)

				' Combo1 set to "N" takes the salary from Label50; any other value takes it from
				' Label47.
				If Combo1.Text = "N" Then
					salario = Val(Label50.Text)
				Else
					salario = Val(Label47.Text)
				End If

				mesi = Val(Strings.Left(feing, 2))
				diasin = Val(Mid(feing, 3, 2))
				bano = Val(Strings.Right(feing, 4))

				' When the Label49 year is earlier than the year of fingr, a full 365 days count.
				' Otherwise the count is 365 less a figure made from mesin and na after the MESES1
				' call.
				If bano < Val(Strings.Right(fingr, 4)) Then
					dias2 = 365
				Else
					MESES1(diasin, mesin, na)
					dias2 = 365 - (mesin - (na - mesi + 1))
				End If
				' Worked example: D1 15, dias2 365 and salario 100 give rd 15 and monto 1500. With
				' dias2 146, rd is 6 and monto is 600.
				rd = ((D1 / 365) * dias2)
				monto = rd * salario
				' Int(x*100+0.5)/100 rounds to cents; for example, 1234.5678 becomes 1234.57.
				Call NUMEROS1(cifra, Int(monto * 100 + 0.5) / 100, 12)
				Text14.Text = cifra
				Text39.Focus()
			End If
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 38)
			FileClose(1)
		End If
	End Sub

	Private Sub Text39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text39.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 39)
		FileClose(1)
	End Sub

	Private Sub Text39_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text39.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text15.Focus
			Text15.SelectionStart = 0
			Text15.SelectionLength = Len(Text15.Text)
		End If
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 39)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text39_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text39.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text14.Focus
			Text14.SelectionStart = 0
			Text14.SelectionLength = Len(Text14.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 14)
			FileClose(1)
		ElseIf KeyCode = 40 Then
			Text15.Focus
			Text15.SelectionStart = 0
			Text15.SelectionLength = Len(Text15.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 15)
			FileClose(1)
		Else
			If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
			If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
			' F1 fills Text15, Text34 and Text16 from the salary, the dates in DANOM.TXT or the
			' labels, and the days typed in Text39.
			If KeyCode = 112 Then
				Dim n1, afic, feing, fingpr, Sigl, diastt, cifra As String
				Dim DATO7, aavpen, DATO8, AUMT1, diasv, aafiop As Double
				Dim a4, a5t, aafip, a2t, aprpen, a1t, n5t3, rdt2, rdt1 As Double
				Dim numdias2, rd1his, rd2his, vaca, can3, can2, vacaa4, vacaa5 As Double
				Dim bano, banopr, difdia, mesin, mes1, na, dias1ano, diasdelmes, dias32, dias31 As Double
				Dim diasans, novdia, yearso, mereal, dias365, diastot As Double

				FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
				Input(1, n1)
				FileClose(1)
				' DANOM.TXT's first field is sliced by fixed positions. Mid past the end of a
				' short line returns "", which the diafec check below relies on.
				Dim bb3 As String = Mid(n1, 1, 6), diafec As String = Mid(n1, 7, 6), feins As String = Mid(n1, 13, 2), mesins As String = Mid(n1, 15, 2), yandosins As String = Mid(n1, 17, 2), ufac As String = Strings.Right(n1, 8)
				' VACA.TXT supplies DATO7 and aavpen, and VACA3.TXT supplies DATO8, each as
				' consecutive Input fields.
				FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
				Input(1, DATO7)
				Input(1, aavpen)
				FileClose(1)
				FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
				Input(1, DATO8)
				FileClose(1)
				FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
				Input(1, afic)
				FileClose(1)
				AUMT1 = Val(Text39.Text)
				diasv = AUMT1
				' Control flow uses GoTo. aafiop records which branch was taken (1 when Text39 is
				' non-zero, 2 when it is zero), both run calcula, and finvac jumps back to conaum
				' or conaum2 by aafiop.
				If AUMT1 = 0 Then
					GoTo sinaum
				End If
				aafiop = 1
				GoTo calcula
conaum:
				' conaum takes the days from diasv, the copy made before calcula. conaum2 uses
				' AUMT1 as it stands after the Vacaciones2 call.
				a4 = diasv
				a5t = a4
				' For example, 10 days with aafip 60 and aprpen 70 give a2t 600, a1t 700 and n5t3
				' 100.
				a2t = Int(a5t * aafip * 100 + 0.5) / 100
				a1t = Int(a5t * aprpen * 100 + 0.5) / 100
				n5t3 = a1t - a2t
				GoTo angel
sinaum:
				aafiop = 2
				GoTo calcula
conaum2:
				a4 = AUMT1
				a5t = a4
				a2t = Int(a5t * aafip * 100 + 0.5) / 100
				a1t = Int(a5t * aprpen * 100 + 0.5) / 100
				n5t3 = a1t - a2t
angel:
				rdt2 = a1t
				rdt1 = 12
				Call NUMEROS1(cifra, rdt2, rdt1)
				Text15.Text = cifra
				rdt2 = n5t3
				rdt1 = 12
				Call NUMEROS1(cifra, rdt2, rdt1)
				Text34.Text = cifra
				numdias2 = aafip * AUMT1 / 365
				rd1his = aafip * AUMT1 * 0.25 / 365
				rd2his = aafip * 15 / 365
				' A zero DATO8 bases the quarter on the base-rate amount a2t; any other value uses
				' a1t.
				If DATO8 = 0 Then
					vaca = a2t
					can3 = can2
				Else
					vaca = a1t
					can3 = can2
				End If
				' A quarter of the amount, rounded to cents; for example, 700 gives 175.
				vacaa4 = vaca * (0.25)
				vacaa4 = Int(vacaa4 * 100 + 0.5) / 100
				vacaa5 = can3 * (0.25)
				vacaa5 = Int(vacaa5 * 100 + 0.5) / 100
				rdt2 = vacaa4
				rdt1 = 12
				Call NUMEROS1(cifra, rdt2, rdt1)
				Text16.Text = cifra
				Text17.Focus()
				' Jumps past the calcula block, which follows physically but was already run.
				GoTo finf1
calcula:
				If Combo1.Text = "N" Then
					aafip = Val(Label50.Text)
				Else
					aafip = Val(Label47.Text)
				End If
				' When aavpen is not 1, the rate is raised by a sixth; for example, 60 becomes 70.
				If aavpen = 1 Then
					aprpen = aafip
				Else
					aprpen = aafip * 7 / 6
				End If
				' If DANOM.TXT gave no date at positions 7 to 12, the date from Label53 is used
				' instead.
				If diafec = "" Then
					diafec = Label53.Text
				End If

				feing = Label49.Text
				fingpr = diafec
				If Strings.Right(feing, 2) > "25" Then
					Sigl = "19"
				Else
					Sigl = "20"
				End If
				feing = Strings.Left(feing, 4) & Sigl & Strings.Right(feing, 2)
				If Strings.Right(fingpr, 2) > "25" Then
					Sigl = "19"
				Else
					Sigl = "20"
				End If
				fingpr = Strings.Left(fingpr, 4) & Sigl & Strings.Right(fingpr, 2)
				bano = Val(Strings.Right(feing, 4))
				banopr = Val(Strings.Right(fingpr, 4))
				' difdia counts the whole years strictly between the two dates' years; for
				' example, 1998 and 2024 give 25. A negative value skips the day computations.
				difdia = banopr - bano
				difdia = difdia - 1

				If difdia < 0 Then
					GoTo noentras2
				End If
				mesin = Val(Mid(feing, 3, 2))
				MESES1(mesin, mes1, na)
				dias1ano = (mes1 - (na - (Val(Strings.Left(feing, 2)))))
				mesin = 12
				MESES1(mesin, mes1, na)
				diasdelmes = (mes1 - (na - 31))
				dias32 = diasdelmes - (dias1ano) + 1
				mesin = 1
				MESES1(mesin, mes1, na)
				dias1ano = (mes1 - (na - 1))
				mesin = Val(Mid(fingpr, 3, 2))

				MESES1(mesin, mes1, na)
				diasdelmes = (mes1 - (na - (Val(Strings.Left(fingpr, 2)))))
				dias31 = diasdelmes - (dias1ano) + 1
				diasans = Int(difdia * 365) + dias32 + dias31
noentras2:

				' With String operands, + concatenates, so the date's characters 3-4 and then 1-2
				' are compared as text. For example, "03151998" yields "1503" and "06012024"
				' yields "0106".
				If Mid(feing, 3, 2) + Mid(feing, 1, 2) > Mid(fingpr, 3, 2) + Mid(fingpr, 1, 2) Then
					diasans = Int(difdia * 365) + dias32 + dias31
				Else
					' Otherwise the span is estimated as (difdia+1)*365.25 days, and the same-year
					' branch adds the days between the two dates.
					diasans = Int((difdia + 1) * 365.25)
					GoTo mismoano
				End If
				novdia = diasans
				yearso = diasans / 365
				diastt = Str(diasans)
				' Vacaciones2 receives the span in years (days/365) with DATO7 and AUMT1. mereal
				' is reduced by one whenever the span is positive.
				Call Vacaciones2(yearso, mereal, DATO7, AUMT1)
				dias365 = dias32 + dias31
				If diasans > 0 Then
					mereal = mereal - 1
				End If
				If diasans > 365 Then
					novdia = dias365
					GoTo finvac
				End If
				GoTo finvac
mismoano:
				mesin = Val(Mid(feing, 3, 2))
				MESES1(mesin, mes1, na)
				dias1ano = (mes1 - (na - (Val(Strings.Left(feing, 2)))))
				mesin = Val(Mid(fingpr, 3, 2))
				MESES1(mesin, mes1, na)
				diasdelmes = (mes1 - (na - (Val(Strings.Left(fingpr, 2)))))
				novdia = diasans + (diasdelmes - dias1ano + 1)
				diastot = novdia
				diastt = Str(novdia)
				yearso = novdia / 365
				Call Vacaciones2(yearso, mereal, DATO7, AUMT1)
				dias365 = diasdelmes - dias1ano + 1
				If novdia > 0 Then
					mereal = mereal - 1
				End If
				If novdia > 365 Then
					novdia = dias365
				End If
finvac:
				' Returns to whichever amount block matches the branch chosen before calcula.
				If aafiop = 1 Then
					GoTo conaum
				End If
				If aafiop = 2 Then
					GoTo conaum2
				End If
finf1:
			End If
			' After F1 or a page key, RECORD5.TXT again records 39.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 39)
			FileClose(1)
		End If
	End Sub

	''' <summary>
	''' Records 4 when Text4 is clicked.
	''' </summary>
	Private Sub Text4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text4.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 4)
		FileClose(1)
	End Sub
End Class
