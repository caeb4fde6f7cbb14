' Keyboard handlers on four text boxes of the duro42 form. Up and Down arrows move focus along the
' chain Text21, Text9, Text10, Text12, Text13 and Text15, selecting the target's whole text. F1 in
' Text9 or Text13 runs a calculation: each reads settings from small text files in the folder held
' by La400.Text and turns a start date in Label17 and an end date in Text1 into a count of service
' days. Both use the shared DIASMES, Vacaciones and NUMEROS routines. Text9's F1 prorates a daily
' rate over that service and fills Text7 and Text10, while Text13's F1 fills Text13 with 90 times
' a daily figure.
Option Strict Off
Option Explicit On
Partial Public Class duro42
	Inherits System.Windows.Forms.Form

	Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Selecting the whole text after moving focus means the next typed value replaces the old
		' one instead of being appended to it.
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text21.Focus()
			Text21.SelectionStart = 0
			Text21.SelectionLength = Len(Text21.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text10.Focus()
			Text10.SelectionStart = 0
			Text10.SelectionLength = Len(Text10.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.F1 Then
			Dim diai As Double
			Dim mesi As Double
			' VACA.TXT supplies two numbers in order: mesi, passed on to Vacaciones, and diai,
			' where 1 keeps the daily rate unchanged and any other value scales it by 7/6. File
			' number 1 is closed after each read so it can be opened again for the next file.
			FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
			Input(1, mesi)
			Input(1, diai)
			FileClose(1)
			Dim F As String
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, F)
			FileClose(1)
			Dim X1 As Double
			Dim D2 As Double
			Dim D1 As Double
			Dim m2 As Double
			Dim d4 As Double
			Dim m1 As Double
			Dim A1 As Double
			Dim A2 As Double
			Dim D111 As Double
			Dim D1a As Double
			Dim D1b As Double
			Dim mcm As Double
			Dim Dato As Double
			Dim mcc As Double
			Dim ant As Double
			Dim años As Double
			Dim xce As String
			Dim plazo As Double
			Dim plazd As Double
			Dim Fa As String
			Dim Fp As Double
			Dim X2 As Double
			Dim mcmi As Double
			Dim por As Double
			Dim F2 As String
			Dim F1 As String
			Dim F3 As Double
			Dim sign As String
			Dim ano2 As Double
			Dim ano1 As Double
			Dim dias As Double
			Dim días As Double
			Dim Mes As Double
			Dim M As Double
			Dim dia As Double
			Dim A As Double
			Dim a4 As Double
			Dim m3 As Double
			Dim m4 As Double
			Dim v1 As Double
			Dim per As Double
			' The Text6 value picks the branch. Non-zero sets Dato to 1 (conPlazo, using the saved
			' plazo), and zero sets Dato to 2 (conDias, using Fp as it stands after Vacaciones).
			' Both paths first run antiguedad, which jumps back through volver.
			Fp = Val(Text6.Text)
			plazo = Fp
			If Fp = 0 Then GoTo sinPlazo
			Dato = 1
			GoTo antiguedad
conPlazo:
			X2 = plazo
			' mcmi prorates X2 over the service days in años. For example, X2 15 and años 180 give
			' 7.39726. With X1 100, por = Int(73972.6 + 0.5) / 100 = 739.73, and with D1 116.667
			' (the 7/6 scaling) mcm = 863.01.
			mcmi = X2 / 365 * años
			por = Int(mcmi * X1 * 100 + 0.5) / 100
			mcm = Int(mcmi * D1 * 100 + 0.5) / 100
			ant = mcm - por
			GoTo mostrar
sinPlazo:
			Dato = 2
			GoTo antiguedad
conDias:
			X2 = Fp
			mcmi = X2 / 365 * años
			por = Int(mcmi * X1 * 100 + 0.5) / 100
			mcm = Int(mcmi * D1 * 100 + 0.5) / 100
			ant = mcm - por
mostrar:
			' NUMEROS formats mcm into Fa with a width argument of 11 before it is shown in Text7.
			A1 = mcm
			NUMEROS(Fa, A1, 11)
			Text7.Text = Fa
			d4 = X1 * Fp / 365
			m2 = X1 * Fp * 0.25 / 365
			m1 = X1 * 15 / 365
			D111 = por
			mcc = A2
			' A percentage comes from Text9 and defaults to 25 when it is blank or zero. D1a is
			' por × plazd / 100 rounded to cents, so 739.73 at 25 gives 184.93, and it is shown in
			' Text10.
			Fp = Val(Text9.Text)
			plazd = Fp
			If Fp = 0 Then
				Fp = 25
				plazd = 25
			End If
			D1a = D111 * (plazd / 100)
			D1a = Int(D1a * 100 + 0.5) / 100
			D1b = mcc * (plazd / 100)
			D1b = Int(D1b * 100 + 0.5) / 100
			A1 = D1a
			NUMEROS(Fa, A1, 11)
			Text10.Text = Fa
			Text12.Focus()
			' Exit Sub stops here so control does not fall into the antiguedad block below, which
			' is reached only by GoTo.
			Exit Sub
antiguedad:
			' A Combo1 value of "N" selects the rate in Label16, and any other value selects the
			' one in Label25.
			If Combo1.Text = "N" Then
				X1 = Val(Label16.Text)
			Else
				X1 = Val(Label25.Text)
			End If
			If diai = 1 Then
				D1 = X1
			Else
				D1 = X1 * 7 / 6
			End If
			F2 = Label17.Text
			F1 = Text1.Text
			' Dates are DDMMYY text. A two-digit year above "25" (by string comparison) is placed
			' in the 1900s and otherwise in the 2000s, so "150320" becomes "15032020".
			If Strings.Right(F2, 2) > "25" Then
				sign = "19"
			Else
				sign = "20"
			End If
			F2 = Strings.Left(F2, 4) & sign & Strings.Right(F2, 2)
			If Strings.Right(F1, 2) > "25" Then
				sign = "19"
			Else
				sign = "20"
			End If
			F1 = Strings.Left(F1, 4) & sign & Strings.Right(F1, 2)
			ano2 = Val(Strings.Right(F2, 4))
			ano1 = Val(Strings.Right(F1, 4))
			' dias counts the whole calendar years strictly between the two years. When it is not
			' negative, m3 counts days from the start date through 31 December and m4 counts days
			' from 1 January through the end date. Both counts use the month figures DIASMES
			' returns, and the + 1 makes both ends inclusive.
			dias = ano1 - ano2 - 1
			If dias >= 0 Then
				Mes = Val(Mid(F2, 3, 2))
				DIASMES(Mes, M, dia)
				A = M - (dia - Val(Strings.Left(F2, 2)))
				Mes = 12
				DIASMES(Mes, M, dia)
				a4 = M - (dia - 31)
				m3 = a4 - A + 1
				Mes = 1
				DIASMES(Mes, M, dia)
				A = M - (dia - 1)
				Mes = Val(Mid(F1, 3, 2))
				DIASMES(Mes, M, dia)
				a4 = M - (dia - Val(Strings.Left(F1, 2)))
				m4 = a4 - A + 1
				días = Int(dias * 365.25) + m3 + m4
			End If
			' Comparing the MMDD strings tells whether the end's day of year comes before the
			' start's. If it does, the total is the in-between years at 365.25 days plus m3 and
			' m4. Otherwise ver counts dias + 1 years plus the inclusive gap between the two days
			' of year: 15 Mar 2020 to 10 May 2024 has "0315" not above "0510", so it gives 1461
			' plus that gap.
			If Mid(F2, 3, 2) & Mid(F2, 1, 2) > Mid(F1, 3, 2) & Mid(F1, 1, 2) Then
				días = Int(dias * 365.25) + m3 + m4
			Else
				días = Int((dias + 1) * 365.25)
				GoTo ver
			End If
			' años holds days, and v1 converts it to years for Vacaciones. F3 is reduced by one
			' when any service exists. Beyond 365 days, años is replaced by only the partial-year
			' days in per, which is what the prorating then uses.
			años = días
			v1 = años / 365
			xce = Str(años)
			Vacaciones(v1, F3, mesi, Fp)
			per = m3 + m4
			If años > 0 Then F3 = F3 - 1
			If años > 365 Then años = per
			GoTo volver
ver:
			Mes = Val(Mid(F2, 3, 2))
			DIASMES(Mes, M, dia)
			A = M - (dia - Val(Strings.Left(F2, 2)))
			Mes = Val(Mid(F1, 3, 2))
			DIASMES(Mes, M, dia)
			a4 = M - (dia - Val(Strings.Left(F1, 2)))
			años = días + (a4 - A + 1)
			D2 = años
			xce = Str(años)
			v1 = años / 365
			Vacaciones(v1, F3, mesi, Fp)
			per = a4 - A + 1
			If años > 0 Then F3 = F3 - 1
			If años > 365 Then años = per
volver:
			' Dato, set before antiguedad, returns control to the branch chosen from Text6.
			If Dato = 1 Then GoTo conPlazo
			If Dato = 2 Then GoTo conDias
		End If
	End Sub

	Private Sub Text10_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text9.Focus()
			Text9.SelectionStart = 0
			Text9.SelectionLength = Len(Text9.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text12.Focus()
			Text12.SelectionStart = 0
			Text12.SelectionLength = Len(Text12.Text)
		End If
	End Sub

	Private Sub Text12_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text10.Focus()
			Text10.SelectionStart = 0
			Text10.SelectionLength = Len(Text10.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text13.Focus()
			Text13.SelectionStart = 0
			Text13.SelectionLength = Len(Text13.Text)
		End If
	End Sub

	Private Sub Text13_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text13.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text12.Focus()
			Text12.SelectionStart = 0
			Text12.SelectionLength = Len(Text12.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text15.Focus()
			Text15.SelectionStart = 0
			Text15.SelectionLength = Len(Text15.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.F1 Then
			Dim diai As Double
			Dim mesi As Double
			' FileOpen calls run in order because each name depends on the previous read. MCIA.TXT
			' gives F, which names FEDIA<F>.TXT. The last two characters of that file's value name
			' the MIN1 file, whose first value is q. INDEM.TXT gives the mode Rl.
			FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
			Input(1, mesi)
			Input(1, diai)
			FileClose(1)
			Dim F As String
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, F)
			FileClose(1)
			Dim MCC1 As String
			FileOpen(1, La400.Text & "FEDIA" & F & ".TXT", OpenMode.Input)
			Input(1, MCC1)
			FileClose(1)
			Dim q As Double
			Dim smin As Double
			FileOpen(1, La400.Text & "MIN1" & Strings.Right(MCC1, 2) & ".TXT", OpenMode.Input)
			Input(1, q)
			smin = q
			FileClose(1)
			Dim Rl As Double
			FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
			Input(1, Rl)
			FileClose(1)
			Dim X1 As Double
			Dim D2 As Double
			Dim d3 As Double
			Dim d4 As Double
			Dim A1 As Double
			Dim R1 As Double
			Dim i1 As Double
			Dim d0 As Double
			Dim D111 As Double
			Dim años As Double
			Dim xce As String
			Dim Fa As String
			Dim Indem90 As Double
			Dim Indem90b As Double
			Dim F2 As String
			Dim F1 As String
			Dim F3 As Double
			Dim F4 As Double
			Dim sign As String
			Dim ano2 As Double
			Dim ano1 As Double
			Dim dias As Double
			Dim días As Double
			Dim Mes As Double
			Dim M As Double
			Dim dia As Double
			Dim A As Double
			Dim a4 As Double
			Dim m2 As Double
			Dim m3 As Double
			Dim v1 As Double
			Dim per As Double
			' An Rl of 2, 3 or 5 takes i1 from X1 and D2 from Label15, and any other value takes
			' both from the Label16 or Label25 rate chosen by Combo1. d0 is i1 capped at twice q,
			' so q 100 and i1 250 give 200.
			If Rl = 2 Or Rl = 3 Or Rl = 5 Then
				i1 = X1
			Else
				If Combo1.Text = "N" Then
					R1 = Val(Label16.Text)
				Else
					R1 = Val(Label25.Text)
				End If
				i1 = R1
			End If
			If i1 > q * 2 Then
				d0 = q * 2
			Else
				d0 = i1
			End If
			If Rl = 2 Or Rl = 3 Or Rl = 5 Then
				D2 = Val(Label15.Text)
			Else
				If Combo1.Text = "N" Then
					R1 = Val(Label16.Text)
				Else
					R1 = Val(Label25.Text)
				End If
				D2 = R1
			End If
			If Combo1.Text = "N" Then
				R1 = Val(Label16.Text)
			Else
				R1 = Val(Label25.Text)
			End If
			If diai = 1 Then
				d4 = R1
			Else
				d4 = R1 * 7 / 6
			End If
			' This is the same date-to-days computation as Text9's F1, with m2 in place of m4 and
			' F4 passed to Vacaciones.
			F2 = Label17.Text
			F1 = Text1.Text
			If Strings.Right(F2, 2) > "25" Then
				sign = "19"
			Else
				sign = "20"
			End If
			F2 = Strings.Left(F2, 4) & sign & Strings.Right(F2, 2)
			If Strings.Right(F1, 2) > "25" Then
				sign = "19"
			Else
				sign = "20"
			End If
			F1 = Strings.Left(F1, 4) & sign & Strings.Right(F1, 2)
			ano2 = Val(Strings.Right(F2, 4))
			ano1 = Val(Strings.Right(F1, 4))
			dias = ano1 - ano2 - 1
			If dias >= 0 Then
				Mes = Val(Mid(F2, 3, 2))
				DIASMES(Mes, M, dia)
				A = M - (dia - Val(Strings.Left(F2, 2)))
				Mes = 12
				DIASMES(Mes, M, dia)
				a4 = M - (dia - 31)
				m3 = a4 - A + 1
				Mes = 1
				DIASMES(Mes, M, dia)
				A = M - (dia - 1)
				Mes = Val(Mid(F1, 3, 2))
				DIASMES(Mes, M, dia)
				a4 = M - (dia - Val(Strings.Left(F1, 2)))
				m2 = a4 - A + 1
				días = Int(dias * 365.25) + m3 + m2
			End If
			If Mid(F2, 3, 2) & Mid(F2, 1, 2) > Mid(F1, 3, 2) & Mid(F1, 1, 2) Then
				días = Int(dias * 365.25) + m3 + m2
			Else
				días = Int((dias + 1) * 365.25)
				GoTo ver
			End If
			años = días
			v1 = años / 365
			xce = Str(años)
			Vacaciones(v1, F3, mesi, F4)
			per = m3 + m2
			If años > 0 Then F3 = F3 - 1
			If años > 365 Then años = per
			GoTo calcular
ver:
			Mes = Val(Mid(F2, 3, 2))
			DIASMES(Mes, M, dia)
			A = M - (dia - Val(Strings.Left(F2, 2)))
			Mes = Val(Mid(F1, 3, 2))
			DIASMES(Mes, M, dia)
			a4 = M - (dia - Val(Strings.Left(F1, 2)))
			años = días + (a4 - A + 1)
			D111 = años
			xce = Str(años)
			v1 = años / 365
			Vacaciones(v1, F3, mesi, F4)
			per = a4 - A + 1
			If años > 0 Then F3 = F3 - 1
			If años > 365 Then años = per
calcular:
			' The displayed amount is 90 × D2 rounded to cents, so D2 of 123.456 gives 11111.04.
			' It depends only on D2, not on the service days computed above.
			Indem90 = Int(90 * (D2 * 100) + 0.5) / 100
			Indem90b = Int(90 * (d3 * 100) + 0.5) / 100
			A1 = Indem90
			NUMEROS(Fa, A1, 11)
			Text13.Text = Fa
			Text15.Focus()
		End If
	End Sub
End Class
