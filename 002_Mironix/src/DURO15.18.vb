' Handles keyboard movement and F1-triggered calculations for a data-entry form. The arrow keys
' and Enter move focus between text boxes and select the whole text of the box that gains focus.
' Most handlers then rewrite RECORD5.TXT with the number of the box that now has focus. PageUp and
' PageDown run Command4_Click and Command3_Click. F1 runs a calculation: in Text4 a record lookup
' and a ratio into Text2, in Text42 a day count and amounts into Text15, Text34 and Text16, and in
' Text48 an amount into Text17.
Option Strict Off
Option Explicit On
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Label47 and Label50 are the two possible bases for SUBT in Text42_KeyUp, and Combo1 picks
	''' between them; Label50 is also the base that TEXT48_KeyUp uses.
	''' </summary>
	Public WithEvents Label47 As System.Windows.Forms.Label
	Public WithEvents Text18 As System.Windows.Forms.TextBox
	Public WithEvents Text34 As System.Windows.Forms.TextBox
	Public WithEvents Label51 As System.Windows.Forms.Label
	Public WithEvents Label50 As System.Windows.Forms.Label
	''' <summary>
	''' Label53 supplies the end date when the date read from DANOM.TXT is empty, and Label49
	''' supplies the start date; both are read as DDMMYY.
	''' </summary>
	Public WithEvents Label53 As System.Windows.Forms.Label
	Public WithEvents Label49 As System.Windows.Forms.Label
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Text7 As System.Windows.Forms.TextBox
	Public WithEvents Text6 As System.Windows.Forms.TextBox
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox

	''' <summary>
	''' Key codes 38/40 are Up/Down, 33/34 are PageUp/PageDown and 112 is F1. OpenMode.Output
	''' truncates RECORD5.TXT, so it only ever holds the last box number written.
	''' </summary>
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then Text3.Focus() : Text3.SelectionStart = 0 : Text3.SelectionLength = Len(Text3.Text) : FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output) : PrintLine(1, 3) : FileClose(1)
		If KeyCode = 40 Then Text6.Focus() : Text6.SelectionStart = 0 : Text6.SelectionLength = Len(Text6.Text) : FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output) : PrintLine(1, 6) : FileClose(1)
		If KeyCode = 33 Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 Then Call Command3_Click(Command3, New System.EventArgs())
		' CALC1 ends by focusing Text6, but this line then returns focus to Text4 because it runs
		' after CALC1.
		If KeyCode = 112 Then Call CALC1() : Text4.Focus() : Text4.SelectionStart = 0 : Text4.SelectionLength = Len(Text4.Text) : FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output) : PrintLine(1, 4) : FileClose(1)
	End Sub

	''' <summary>
	''' Finds the Text1 key in MSTNOM&lt;pp&gt;.TXT and writes the resulting ratio, rounded to three
	''' decimals, into Text2. On success it then calls CALC. On a missing key it shows a message and
	''' clears Text1.
	''' </summary>
	Private Sub CALC1()
		
		Dim q As String
		Dim po As Double
		Dim or_Renamed As String
		Dim H, I, ad, se, ang, EM As Double
		Dim G, A As Double
		Dim CXT As Double
		Dim pp As String
		Dim Ap As Double
		Dim po2 As String
		Dim ADO As Double
		Dim WAZ As String
		Dim REG As String
		REG = New String(Chr(32), 600)
		
		FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
		Input(1, q)
		FileClose(1)
		
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, pp)
		FileClose(1)
		
		
		' File 4 holds 600-byte random-access records, so LOF(4)/600 is the record count. The
		' search expects the records to be sorted by their first four characters.
		FileOpen(4, La400.Text & "MSTNOM" & pp & ".TXT", OpenMode.Random, , , 600)
		or_Renamed = Text1.Text
		
		ADO = LOF(4) / 600
		po = ADO
		' This is a binary search that starts at the last record, with a step po equal to the
		' record count. Each pass halves the step and moves ADO by it, rounded. With 100 records
		' and a smaller key, ADO goes 100, then 50, then 25 and so on. The key counts as missing
		' once the step drops below 0.01 or ADO passes the end. The comparison is a string
		' comparison against the whole Text1 text, so a match needs a key exactly four characters
		' long.
		Do 
			
			If ADO < 1 Then ADO = 1
			If ADO > LOF(4) / 600 Then Ap = 1 : GoTo Sigue1
			FileGet(4, REG, ADO, True)
			If po < 0.01 Then Ap = 1 : GoTo Sigue1
			po = po / 2
			po2 = Mid(REG, 1, 4)
			WAZ = Mid(REG, 1, 4)
			If po2 > or_Renamed Then
				ADO = Int(ADO - po + 0.5)
			Else
				If po2 >= or_Renamed Then Exit Do
				ADO = Int(ADO + po + 0.5)
			End If
			
			
		Loop 
		' These two fields are read only after an exact match; the not-found path jumps past them.
		se = Val(Mid(REG, 157, 2))
		ad = Val(Mid(REG, 159, 2))
Sigue1: 
		If Ap = 1 Then
			Ap = 0
			MsgBox("Esta clave no existe.")
			Text1.Text = ""
			Text1.Focus()
			GoTo Sigue3
		End If
		
		H = Val(Text2.Text)
		I = Val(Text3.Text)
		ang = Val(Text4.Text)
		' When RAM1.TXT holds a positive value, H is (Text3 + Text4/100)/8. For example, 7 and 30
		' give 7.30/8 = 0.9125, which is stored as 913 and shown as .913.
		If Val(q) > 0 Then
			G = Val(Text3.Text) * 60
			A = G + Val(Text4.Text)
			EM = se * 60
			CXT = EM + ad
			H = I + ang / 100
			H = H / 8
			H = Int((H * 1000) + 0.5)
			GoTo Sigue2
		End If
		' Otherwise the ratio is (Text3*60 + Text4) over (se*60 + ad), both in minutes. For
		' example, 4:00 against 8:00 gives 240/480, so Text2 shows .5. A zero denominator skips
		' the result and CALC.
		G = Val(Text3.Text) * 60
		A = G + Val(Text4.Text)
		EM = se * 60
		CXT = EM + ad
		If CXT = 0 Then GoTo Sigue3
		H = A / CXT
		H = Int((H * 1000) + 0.5)
Sigue2: 
		Text2.Text = Str(H / 1000)
		' FileClose with no arguments closes every open file, which includes file 4.
		FileClose()
		Call CALC()
		Text6.Focus()
Sigue3: 
		FileClose()
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 4)
		FileClose(1)
	End Sub

	Private Sub Text42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text42.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 42)
		FileClose(1)
	End Sub

	Private Sub Text42_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text42.KeyPress
		' Writing KeyChar back and setting Handled when it is 0 lets a handler cancel the key by
		' zeroing KeyAscii. Enter itself is not cancelled.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text16.Focus()
			Text16.SelectionStart = 0
			Text16.SelectionLength = Len(Text16.Text)
		End If
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		
		
		PrintLine(1, 42)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text42_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text42.KeyUp
		Dim PUO, REG, fec, N1, N2, N3, NA As String
		Dim V, V2 As Double
		Dim V3 As String
		Dim cia As String
		Dim MAQ, ktt, kt, mt, Ap As Double
		Dim SUBT, FUT, PA, PA1, Jan1, Bon1 As Double
		Dim BCO, M As Double
		Dim _W1 As String
		Dim JAN, D1, P As Double
		Dim bco1, bco2, BZB, BZB1 As Double
		Dim ta, fc, re, tp As String
		Dim ai12, ai21, RESTO As Double
		Dim mm, m1, m2 As Double
		Dim meses10, meses11, meses12, meses13 As Double
		Dim MesZ, MESZ1, RAP, A, D3, PAA As Double
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then Text15.Focus() : Text15.SelectionStart = 0 : Text15.SelectionLength = Len(Text15.Text) : FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output) : PrintLine(1, 15) : FileClose(1) : Exit Sub
		If KeyCode = 40 Then Text16.Focus() : Text16.SelectionStart = 0 : Text16.SelectionLength = Len(Text16.Text) : FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output) : PrintLine(1, 16) : FileClose(1) : Exit Sub
		If KeyCode = 33 Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 Then Call Command3_Click(Command3, New System.EventArgs())
		' Only F1 runs the calculation below. The arrow keys exit early, and every other key falls
		' through to rewrite 42.
		If KeyCode <> 112 Then GoTo NoCALC
		FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
		Input(1, PUO)
		FileClose(1)
		REG = Mid(PUO, 1, 6)
		fec = Mid(PUO, 7, 6)
		N1 = Mid(PUO, 13, 2)
		N2 = Mid(PUO, 15, 2)
		N3 = Mid(PUO, 17, 2)
		NA = Strings.Right(PUO, 8)
		FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
		Input(1, V)
		Input(1, V2)
		FileClose(1)
		FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
		Input(1, V3)
		FileClose(1)
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, cia)
		FileClose(1)
		MAQ = Val(Text39.Text)
		ktt = MAQ
		' Both Text39 cases first compute the day count at NOEXT. Ap decides whether Pasa33
		' continues to the amounts (Ap=1) or skips them (Ap=2, Text39 zero).
		If MAQ = 0 Then GoTo Cal2
		Ap = 1
		GoTo NOEXT
Cal1:
		' This uses ktt, the Text39 value saved before NOEXT, because MAQ is passed to Vacaciones2
		' in between. PA and Jan1 are rounded to cents.
		kt = ktt
		mt = kt
		PA = Int(mt * SUBT * 100 + 0.5) / 100
		Jan1 = Int(mt * FUT * 100 + 0.5) / 100
		Bon1 = Jan1 - PA
		GoTo Cal11
Cal2:
		Ap = 2
		GoTo NOEXT
Cal11:
		BCO = Jan1
		M = 12
		NUMEROS1(_W1, BCO, M)
		Text15.Text = _W1
		BCO = Bon1
		M = 12
		NUMEROS1(_W1, BCO, M)
		Text34.Text = _W1
		JAN = SUBT * MAQ / 365
		D1 = SUBT * MAQ * 0.25 / 365
		P = SUBT * 15 / 365
		If V3 = 0 Then
			bco1 = PA : bco2 = PA1
		Else : bco1 = Jan1 : bco2 = PA1
		End If
		' Text42 is read as a percentage, so 30 gives 0.30 and an empty or zero entry defaults to
		' 0.25. For example, a base of 1000 at 0.25 gives 250.00 in Text16.
		MAQ = Val(Text42.Text)
		ktt = MAQ
		If MAQ <> 0 Then GoTo 44
		MAQ = 0.25 : ktt = 0.25

		GoTo 55
44:		MAQ = MAQ / 100 : ktt = MAQ
55:		BZB = bco1 * MAQ
		BZB = Int(BZB * 100 + 0.5) / 100
		BZB1 = bco2 * MAQ
		BZB1 = Int(BZB1 * 100 + 0.5) / 100

		BCO = BZB
		M = 12
		NUMEROS1(_W1, BCO, M)
		Text16.Text = _W1

		Text17.Focus()
		GoTo NoCALC1
NOEXT:	' IMPORTE DE LA DERECHA
		If Combo1.Text = "N" Then
			SUBT = Val(Label50.Text)
		Else : SUBT = Val(Label47.Text)
		End If
		' When V2 from VACA.TXT is not 1, FUT is SUBT scaled by 7/6.
		If V2 = 1 Then FUT = SUBT Else FUT = SUBT * 7 / 6
		If fec = "" Then fec = Label53.Text
		ta = Label49.Text : fc = fec
		' Two-digit years up to "25" become 20xx and later ones become 19xx, so "150398" becomes
		' "15031998" and "150320" becomes "15032020".
		If Strings.Right(ta, 2) <= "25" Then re = "20" Else re = "19" ' SIGLO
		ta = Strings.Left(ta, 4) + re + Strings.Right(ta, 2)
		If Strings.Right(fc, 2) <= "25" Then re = "20" Else re = "19" ' SIGLO
		fc = Strings.Left(fc, 4) + re + Strings.Right(fc, 2)
		ai12 = Val(Strings.Right(ta, 4)) : ai21 = Val(Strings.Right(fc, 4))
		' RESTO counts the whole calendar years between the two dates. For dates in the same year
		' it is -1, and the block below is skipped.
		RESTO = (ai21 - ai12) - 1 ' AÑOS COMPLETOS
		If RESTO < 0 Then GoTo NORESTO
		mm = Val(Mid(ta, 3, 2))
		MESES1(mm, m1, m2)
		' meses11 spans from the start day through day 31 of month 12, and meses13 spans from day
		' 1 of month 1 through the end day. Both counts are inclusive, hence the +1, and both are
		' built from the month values MESES1 returns.
		meses10 = m1 - (m2 - Val(Strings.Left(ta, 2))) : mm = 12
		MESES1(mm, m1, m2)
		meses12 = m1 - (m2 - 31)
		meses11 = (meses12 - meses10) + 1 : mm = 1
		MESES1(mm, m1, m2)
		meses10 = m1 - (m2 - 1)
		mm = Val(Mid(fc, 3, 2))
		MESES1(mm, m1, m2)
		meses12 = m1 - (m2 - Val(Strings.Left(fc, 2)))
		meses13 = (meses12 - meses10) + 1
		MesZ = Int(RESTO * 365) + meses11 + meses13
NORESTO:
		' Comparing MMDD strings checks whether the end date's month and day fall on or after the
		' start date's.
		If (Mid(ta, 3, 2) & Mid(ta, 1, 2)) <= (Mid(fc, 3, 2) & Mid(fc, 1, 2)) Then GoTo DIAYMES1
		MesZ = Int(RESTO * 365) + meses11 + meses13
		MESZ1 = MesZ
		RAP = MESZ1 / 365
		tp = Str(MESZ1)
		Vacaciones2(RAP, A, V, MAQ)
		D3 = meses11 + meses13
		If MESZ1 > 0 Then A = A - 1
		If MESZ1 > 365 Then MESZ1 = D3
		GoTo Pasa33
DIAYMES1:
		' Whole years are counted at 365.25 days and then the month-day span is added inclusively.
		' For example, 01/01/2020 to 01/01/2022 gives RESTO 1, so Int(2*365.25) = 730, plus 1
		' gives 731.
		MesZ = Int((RESTO + 1) * 365.25)
		mm = Val(Mid(ta, 3, 2))
		MESES1(mm, m1, m2)
		meses10 = m1 - (m2 - Val(Strings.Left(ta, 2)))
		mm = Val(Mid(fc, 3, 2))
		MESES1(mm, m1, m2)
		meses12 = m1 - (m2 - Val(Strings.Left(fc, 2)))
		MESZ1 = MesZ + (meses12 - meses10) + 1
		PAA = MESZ1
		tp = Str(MESZ1)
		RAP = MESZ1 / 365
		Vacaciones2(RAP, A, V, MAQ)
		D3 = (meses12 - meses10) + 1
		' After Vacaciones2, A drops by one for any positive count. A count above one year is
		' reduced to just the partial-year span D3.
		If MESZ1 > 0 Then A = A - 1
		If MESZ1 > 365 Then MESZ1 = D3
Pasa33:
		If Ap = 1 Then GoTo Cal1
NoCALC:
NoCALC1:
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 42)
		FileClose(1)
	End Sub

	Private Sub Text43_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text43.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 33 Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 Then Call Command3_Click(Command3, New System.EventArgs())

	End Sub

	Private Sub TEXT48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text48.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 48)
		FileClose(1)

	End Sub

	Private Sub TEXT48_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text48.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text17.Focus()
			Text17.SelectionStart = 0
			Text17.SelectionLength = Len(Text17.Text)
		End If
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 48)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True

	End Sub

	Private Sub TEXT48_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text48.KeyUp
		' Applies to Text48 the same Up/Down/PageUp/PageDown/F1 key scheme used by the other
		' boxes.
		Dim r1, RES1, PAD2, W88, AA, M As Double
		Dim _W1 As String
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then Text16.Focus() : Text16.SelectionStart = 0 : Text16.SelectionLength = Len(Text16.Text) : FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output) : PrintLine(1, 16) : FileClose(1) : Exit Sub
		If KeyCode = 40 Then Text17.Focus() : Text17.SelectionStart = 0 : Text17.SelectionLength = Len(Text17.Text) : FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output) : PrintLine(1, 17) : FileClose(1) : Exit Sub
		If KeyCode = 33 Then Call Command4_Click(Command4, New System.EventArgs())
		If KeyCode = 34 Then Call Command3_Click(Command3, New System.EventArgs())
		If KeyCode <> 112 Then GoTo NOEXT
		r1 = Val(Label51.Text)
		RES1 = Val(Label50.Text)
		' With F1, the base is a quarter of Label50 times a multiplier. The multiplier is 2 when
		' Label51 is 13 or 15 and 1 otherwise, unless Text48 holds a nonzero multiplier. For
		' example, 400 with code 13 gives 200, and Text48 = 3 gives 300. The result is not rounded
		' before it is formatted.
		If r1 = 13 Or r1 = 15 Then PAD2 = 2 Else PAD2 = 1
		W88 = RES1 * 100 * 0.25 / 100 * PAD2
		If Val(Text48.Text) = 0 Then GoTo NO3
		W88 = RES1 * 100 * 0.25 / 100 * Val(Text48.Text)
NO3:	AA = W88 : M = 12
		NUMEROS1(_W1, AA, M)
		Text17.Text = _W1
		Text18.Focus()
NOEXT:
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 48)
		FileClose(1)
	End Sub

	Private Sub Text6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text6.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 6)
		FileClose(1)

	End Sub

	Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
		' Enter moves on to Text7. The handler records 6 on every keystroke so that RECORD5.TXT
		' tracks this box while it is being typed in.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text7.Focus()
			Text7.SelectionStart = 0
			Text7.SelectionLength = Len(Text7.Text)
		End If
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 6)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

End Class
