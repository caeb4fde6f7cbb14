' A data-entry form that takes a start and end date, a department code and a few other fields.
' Both Load handlers read the data folder from PATH5.TXT into La400.Text, and every later file
' read uses that folder as its prefix. Load sizes and centres the form, applies the saved colours,
' and preselects the current month and its two-month period from a stored year. After that, Enter
' moves focus Text1, Text2 (skipped when GRUPO.TXT holds 0), Text3, Text4, Combo1, Combo2,
' Command1. Text3 must match a department record, and each combo must pass FECHAS before focus
' moves on. File number 1 is reused throughout, so each open is closed before the next one.
Option Strict Off
Option Explicit On
Partial Friend Class duro34
	Inherits System.Windows.Forms.Form

	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents label7 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	''' <summary>
	''' Load docks this bar to the bottom edge and hides it.
	''' </summary>
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub
	
	Private Sub Command40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command40.Click
		' Passes 0 as the second argument to the helper that launches the Windows calculator.
		ShellandWait("CALC.EXE", 0)
	End Sub
	
	Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
		' Opening for Output truncates RECORD1.TXT, so after each click it holds only the value 5
		' when imprimir2 runs.
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 5)
		FileClose(1)
		imprimir2()
	End Sub
	
	Private Sub Command7_Click()
		
	End Sub
	
	''' <summary>
	''' Sizes the form from two scale factors in SIZE.TXT, the height factor first and then the
	''' width factor. For example, Height 400 with factor 1.5 gives a client height of 600. The
	''' variable v is reused for the width and then for the left position.
	''' </summary>
	Private Sub duro34_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim I As Double
		Dim v, J As Double
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, La400.Text)
		FileClose()
		Me.AutoSize = True
		SaveSizes()
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Input(1, v)
		Input(1, J)
		FileClose(1)
		
		I = Me.Height * v
		v = Me.Width * J
		Me.ClientSize = New System.Drawing.Size(v, I)
		' Centres the form on the primary screen: a 1080-pixel-high screen and a 600-pixel form
		' give a top of 240.
		I = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
		v = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
		Me.Location = New System.Drawing.Point(v, I)
		
		Me.AutoSize = False
		
	End Sub
	
	''' <summary>
	''' A second handler for the same Load event, so it also rereads PATH5.TXT before using
	''' La400.Text.
	''' </summary>
	Private Sub duro34_LOAD1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim CO11 As Object
		Dim ANO, I As String
		Dim CO9, CO7, CO6, CO5, CO4, CO3, CO2, CO1 As Object
		Dim V As Double

		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, La400.Text)
		FileClose()
		
		ProgressBar1.Dock = Windows.Forms.DockStyle.Bottom
		ProgressBar1.Visible = False
		
		' COLOR.TXT holds eight OLE colour values in a fixed order. CO1 is the form background,
		' CO2/CO3 the list, CO4/CO5 every label, and CO6/CO7 the text boxes and combos.
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Input(1, CO1)
		Input(1, CO2)
		Input(1, CO3)
		Input(1, CO4)
		Input(1, CO5)
		Input(1, CO6)
		Input(1, CO7)
		Input(1, CO9)
		FileClose(1)

		Me.BackColor = ColorTranslator.FromOle(CO1)

		List1.backColor = ColorTranslator.FromOle(CO2)
		List1.ForeColor = ColorTranslator.FromOle(CO3)


		Label1.BackColor = ColorTranslator.FromOle(CO4)
		Label1.ForeColor = ColorTranslator.FromOle(CO5)
		Label2.BackColor = ColorTranslator.FromOle(CO4)
		Label2.ForeColor = ColorTranslator.FromOle(CO5)
		Label3.BackColor = ColorTranslator.FromOle(CO4)
		Label3.ForeColor = ColorTranslator.FromOle(CO5)
		Label4.BackColor = ColorTranslator.FromOle(CO4)
		Label4.ForeColor = ColorTranslator.FromOle(CO5)
		Label5.BackColor = ColorTranslator.FromOle(CO4)
		Label5.ForeColor = ColorTranslator.FromOle(CO5)
		Label6.BackColor = ColorTranslator.FromOle(CO4)
		Label6.ForeColor = ColorTranslator.FromOle(CO5)
		label7.BackColor = ColorTranslator.FromOle(CO4)
		label7.ForeColor = ColorTranslator.FromOle(CO5)
		Label8.BackColor = ColorTranslator.FromOle(CO4)
		Label8.ForeColor = ColorTranslator.FromOle(CO5)
		Label9.BackColor = ColorTranslator.FromOle(CO4)
		Label9.ForeColor = ColorTranslator.FromOle(CO5)
		Label10.BackColor = ColorTranslator.FromOle(CO4)
		Label10.ForeColor = ColorTranslator.FromOle(CO5)

		Text1.BackColor = ColorTranslator.FromOle(CO6)
		Text1.ForeColor = ColorTranslator.FromOle(CO7)
		Text2.BackColor = ColorTranslator.FromOle(CO6)
		Text2.ForeColor = ColorTranslator.FromOle(CO7)
		Text3.BackColor = ColorTranslator.FromOle(CO6)
		Text3.ForeColor = ColorTranslator.FromOle(CO7)
		Text4.BackColor = ColorTranslator.FromOle(CO6)
		Text4.ForeColor = ColorTranslator.FromOle(CO7)

		Combo1.BackColor = ColorTranslator.FromOle(CO6)
		Combo1.ForeColor = ColorTranslator.FromOle(CO7)
		Combo2.BackColor = ColorTranslator.FromOle(CO6)
		Combo2.ForeColor = ColorTranslator.FromOle(CO7)

		Text7.BackColor = ColorTranslator.FromOle(CO6)
		Text7.ForeColor = ColorTranslator.FromOle(CO7)

		Combo1.Items.Clear()
		Combo2.Items.Clear()
		' MCIA.TXT gives the suffix that selects which FEDIA file to read. Only the last two
		' characters of its first value (the year) are used, so "2024" becomes "24".
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, I)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & I & ".TXT", OpenMode.Input)
		Input(1, ANO)
		FileClose(1)

		' Combo1 lists the first day of each month as ddmmyy, for example "010324".
		Combo1.Items.Add("0101" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0102" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0103" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0104" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0105" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0106" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0107" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0108" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0109" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0110" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0111" & Strings.Right(ANO, 2))
		Combo1.Items.Add("0112" & Strings.Right(ANO, 2))

		' DateString is MM-dd-yyyy, so the month is its first two characters. This is compared
		' with characters 3-4 of each item. For "05-17-2024", the loop exits at index 4 and
		' selects "010524".
		For V = 0 To Combo1.Items.Count - 1
			If Mid(Combo1.Items(V), 3, 2) = Strings.Left(DateString, 2) Then Exit For
		Next V
		Combo1.Text = Combo1.Items(V)

		Combo2.Items.Add("3101" & Strings.Right(ANO, 2))
		Combo2.Items.Add("2902" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3103" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3004" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3105" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3006" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3107" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3108" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3009" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3110" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3011" & Strings.Right(ANO, 2))
		Combo2.Items.Add("3112" & Strings.Right(ANO, 2))

		For V = 0 To Combo2.Items.Count - 1
			If Mid(Combo2.Items(V), 3, 2) = Strings.Left(DateString, 2) Then Exit For
		Next V
		Combo2.Text = Combo2.Items(V)


		Combo3.Items.Add("1 BIMESTRE " & Strings.Right(ANO, 2))
		Combo3.Items.Add("2 BIMESTRE " & Strings.Right(ANO, 2))
		Combo3.Items.Add("3 BIMESTRE " & Strings.Right(ANO, 2))
		Combo3.Items.Add("4 BIMESTRE " & Strings.Right(ANO, 2))
		Combo3.Items.Add("5 BIMESTRE " & Strings.Right(ANO, 2))
		Combo3.Items.Add("6 BIMESTRE " & Strings.Right(ANO, 2))

		' Each even index from 2 to 10 is lowered by one before the range checks. For example,
		' index 4 becomes 3, which falls in 2-3 and selects the second entry.
		If V = 0 Then V = 0
		If V = 2 Then V = 1
		If V = 4 Then V = 3
		If V = 6 Then V = 5
		If V = 8 Then V = 7
		If V = 10 Then V = 9

		If V >= 0 And V <= 1 Then Combo3.Text = Combo3.Items(0)
		If V >= 2 And V <= 3 Then Combo3.Text = Combo3.Items(1)
		If V >= 4 And V <= 5 Then Combo3.Text = Combo3.Items(2)
		If V >= 6 And V <= 7 Then Combo3.Text = Combo3.Items(3)
		If V >= 8 And V <= 9 Then Combo3.Text = Combo3.Items(4)
		If V >= 10 And V <= 11 Then Combo3.Text = Combo3.Items(5)

		' The chosen period overrides both dates with its first and last day. For the first
		' period, February's end is 29 when the two-digit year is divisible by 4: "24" gives
		' "290224" and "23" gives "280223".
		If Combo3.Text = "1 BIMESTRE " & Strings.Right(ANO, 2) Then
			Combo1.Text = "0101" & Strings.Right(ANO, 2)
			Combo2.Text = IIf(Val(Strings.Right(ANO, 2)) Mod 4 = 0, "29", "28") & "02" & Strings.Right(ANO, 2)
		End If
		If Combo3.Text = "2 BIMESTRE " & Strings.Right(ANO, 2) Then
			Combo1.Text = "0103" & Strings.Right(ANO, 2)
			Combo2.Text = "3004" & Strings.Right(ANO, 2)
		End If
		If Combo3.Text = "3 BIMESTRE " & Strings.Right(ANO, 2) Then
			Combo1.Text = "0105" & Strings.Right(ANO, 2)
			Combo2.Text = "3006" & Strings.Right(ANO, 2)
		End If
		If Combo3.Text = "4 BIMESTRE " & Strings.Right(ANO, 2) Then
			Combo1.Text = "0107" & Strings.Right(ANO, 2)
			Combo2.Text = "3108" & Strings.Right(ANO, 2)
		End If

		If Combo3.Text = "5 BIMESTRE " & Strings.Right(ANO, 2) Then
			Combo1.Text = "0109" & Strings.Right(ANO, 2)
			Combo2.Text = "3110" & Strings.Right(ANO, 2)
		End If
		If Combo3.Text = "6 BIMESTRE " & Strings.Right(ANO, 2) Then
			Combo1.Text = "0111" & Strings.Right(ANO, 2)
			Combo2.Text = "3112" & Strings.Right(ANO, 2)
		End If

		' A GRUPO.TXT value of 0 disables Text2. The same value is reread in the Text1 key
		' handlers to decide whether focus skips Text2.
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, CO11)
		FileClose(1)

		If CO11 = 0 Then
			Text2.Enabled = False
		End If
		Text1.Text = ""

		' Rearranges DateString into ddmmyy, so "05-17-2024" becomes "170524".
		Text7.Text = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 2)

		Text1.Focus()

	End Sub
	
	''' <summary>
	''' GRUPO.TXT is reread on every keystroke. Enter goes to Text3 when the value is 0 and to Text2
	''' when it is positive; a negative value moves nothing.
	''' </summary>
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim I As Double
		
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, I)
		FileClose(1)
		
		If KeyAscii = 13 And I = 0 Then
			Text3.Focus()
		End If
		
		If KeyAscii = 13 And I > 0 Then
			Text2.Focus()
		End If
		
		' KeyAscii is never altered, so the key passes through unchanged and is only marked
		' handled when its code is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text3.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	''' <summary>
	''' Enter checks that the department code exists by binary search over MSTDEP&lt;suffix&gt;.TXT,
	''' a file of 150-byte records. The search assumes records are sorted by characters 4-5.
	''' </summary>
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			
			Dim DA1, ME1 As String
			Dim PFN As String
			Dim STRSTR As String
			Dim C As Double
			Dim actual As String
			Dim CENT, FA As Double
			
			actual = New String(" ", 150)
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, PFN)
			FileClose(1)
			FileOpen(3, La400.Text & "MSTDEP" & PFN & ".TXT", OpenMode.Random, , , 150)
			' Pads or trims the entry to two characters, so "7" becomes "07" and "123" becomes
			' "23"; the comparison is between strings.
			STRSTR = Strings.Right("00" & Text3.Text, 2)

			' The search starts at the last record, and FA is the step size, halved on every pass.
			CENT = LOF(3) / 150
			FA = CENT
100: 
			' Record numbers are 1-based. For an empty file, CENT is clamped to 1, which exceeds
			' the count of 0, so "not found" is reported at once.
			If CENT < 1 Then CENT = 1
			If CENT > (LOF(3) / 150) Then C = 1 : GoTo 10
			' Reads exactly 150 characters into the preallocated buffer.
			FileGet(3, actual, CENT, True)
			' Gives up once the step falls below 0.01. With 8 records the step goes 8, 4, 2, 1 and
			' so on, and the search stops after about eleven reads.
			If FA < 0.01 Then C = 1 : GoTo 10
			FA = FA / 2
			ME1 = Mid$(actual, 4, 2)
			DA1 = Mid$(actual, 4, 2)

			If ME1 > STRSTR Then
				' Adding 0.5 before Int rounds to the nearest record. With 8 records, a high key
				' at record 8 moves to Int(8-4+0.5)=4.
				CENT = Int(CENT - FA + 0.5)
				GoTo 100
			ElseIf ME1 < STRSTR Then 
				CENT = Int(CENT + FA + 0.5)
				GoTo 100
			End If

10: 
			' Reaching here with C unset means the record's characters 4-5 equalled the entry.
			If C = 1 Then
				C = 0
				MsgBox("El Departamento no existe.")
				Text3.Focus()
			Else
				Text4.Focus()
			End If

		End If
		' FileClose with no arguments closes every open file, and it runs on every keystroke, not
		' only Enter.
		FileClose()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Combo1.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim QQ1 As Double
		If KeyAscii = 13 Then
			' FECHAS receives a copy of the combo text and QQ1. A 0 left in QQ1 lets focus
			' advance; any other value reports a bad start date.
			FECHAS((Combo1.Text), QQ1)
			If QQ1 = 0 Then
				Combo2.Focus()
			Else
				MsgBox("La fecha Inicial esta incorrecta")
				Combo1.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim QQ2 As Double
		If KeyAscii = 13 Then
			' Same check for the end date; on success, focus moves to Command1.
			FECHAS((Combo2.Text), QQ2)
			If QQ2 = 0 Then
				Command1.Focus()
			Else
				MsgBox("La fecha Final esta incorrecta")
				Combo2.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	''' <summary>
	''' Up reselects all of Text1. Down goes to Text2 only when GRUPO.TXT holds exactly 1 and
	''' otherwise to Text3, so a value such as 2 sends Enter to Text2 but Down to Text3.
	''' </summary>
	Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim KeyShift As Short = eventArgs.KeyData \ &H10000
		Dim I As Double
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, I)
		FileClose(1)
		If I = 1 Then
			
			If KeyCode = System.Windows.Forms.Keys.Up Then
				Text1.Focus()
				Text1.SelectionStart = 0
				Text1.SelectionLength = Len(Text1.Text)
			End If
			If KeyCode = System.Windows.Forms.Keys.Down Then
				Text2.Focus()
				Text2.SelectionStart = 0
				Text2.SelectionLength = Len(Text2.Text)
			End If
			
		Else
			If KeyCode = System.Windows.Forms.Keys.Up Then
				Text1.Focus()
				Text1.SelectionStart = 0
				Text1.SelectionLength = Len(Text1.Text)
			End If
			If KeyCode = System.Windows.Forms.Keys.Down Then
				Text3.Focus()
				Text3.SelectionStart = 0
				Text3.SelectionLength = Len(Text3.Text)
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Up and Down move between Text1 and Text3 and select the target's whole text so that typing
	''' replaces it.
	''' </summary>
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim KeyShift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
	End Sub
End Class
