' A data-entry form that takes a department code, a start date, an end date and a one-letter type.
' Enter checks the department against a sorted fixed-record file, and checks the dates through
' FECHAS, before focus moves on. The two Load handlers each read PATH5.TXT from the current
' directory to get the base path kept in La400.Text. They then read size factors, colours, a year
' suffix and a group flag from files under that path. File number 1 is reused by every open and
' close pair, so each read must be closed before the next file opens on that number.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro32
	Inherits System.Windows.Forms.Form

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		' RECORD1.TXT is overwritten with the single value 3 and closed before imprimir2 is
		' called, so its contents are on disk by then.
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 3)
		FileClose(1)
		imprimir2()
	End Sub

    Private Sub Command40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command40.Click
        Dim programa As String
        Dim FORMA As Integer
        programa = "CALC.EXE"
        FORMA = 0
        ShellandWait(programa, FORMA)
    End Sub
	
	''' <summary>
	''' Scales the form by two factors from SIZE.TXT and centres it on the primary screen. Each Load
	''' handler reads PATH5.TXT itself, so neither relies on the other having set La400.Text first.
	''' </summary>
	Private Sub duro32_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Razon As String
		' Only the first field of PATH5.TXT is used; it is joined directly to names such as
		' SIZE.TXT, so it must end with a path separator.
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, Razon)
		FileClose()
		La400.Text = Razon
		AutoSize = True
		SaveSizes()
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Dim vatu As Double
		Dim vara As Double
		Input(1, vatu)
		Input(1, vara)
		FileClose(1)
		' SIZE.TXT holds the height factor first and the width factor second. Each factor
		' multiplies the current outer size and the result becomes the client size, so Height 400
		' with a factor of 1.5 gives a client height of 600.
		vatu = Height * vatu
		vara = Width * vara
		ClientSize = New System.Drawing.Size(CInt(vara), CInt(vatu))
		' Centring uses the outer size after the resize: on a 1080-pixel-high screen with Height
		' 600, the top is 1080/2 - 600/2 = 240.
		vatu = Screen.PrimaryScreen.Bounds.Height / 2 - Height / 2
		vara = Screen.PrimaryScreen.Bounds.Width / 2 - Width / 2
		Location = New System.Drawing.Point(CInt(vara), CInt(vatu))
		AutoSize = False
	End Sub
	
    Private Sub duro32_load1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Tipomov As String
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, Tipomov)
		FileClose()
		La400.Text = Tipomov
		' Styles the controls from COLOR.TXT and fills the date, month-name and type lists,
		' choosing the current system month.
		ProgressBar1.Dock = DockStyle.Bottom
		ProgressBar1.Visible = False
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Dim X As String
		Dim Y As String
		Dim C5 As Double
		Dim C6 As Double
		Dim C9 As Double
		Dim C10 As Double
		Dim C11 As Double
		Dim C12 As Double
		Dim C13 As Double
		Dim C14 As Double
		' The COLOR.TXT values are read in file order into C14 down to C5 and applied as OLE
		' colours. They cover the form back colour, the list back and fore colours, one pair
		' shared by all labels, and one pair shared by the combo boxes and text boxes.
		Input(1, C14)
		Input(1, C13)
		Input(1, C12)
		Input(1, C11)
		Input(1, C10)
		Input(1, C9)
		Input(1, C6)
		Input(1, C5)
		FileClose(1)
		BackColor = System.Drawing.ColorTranslator.FromOle(C14)
		List1.BackColor = System.Drawing.ColorTranslator.FromOle(C13)
		List1.ForeColor = System.Drawing.ColorTranslator.FromOle(C12)
		Label1.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label2.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label3.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label4.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label5.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label6.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		label7.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		label7.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label8.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label9.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label10.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label11.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Label12.BackColor = System.Drawing.ColorTranslator.FromOle(C11)
		Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(C10)
		Combo3.BackColor = System.Drawing.ColorTranslator.FromOle(C9)
		Combo3.ForeColor = System.Drawing.ColorTranslator.FromOle(C6)
		Text2.BackColor = System.Drawing.ColorTranslator.FromOle(C9)
		Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(C6)
		Text3.BackColor = System.Drawing.ColorTranslator.FromOle(C9)
		Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(C6)
		Text4.BackColor = System.Drawing.ColorTranslator.FromOle(C9)
		Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(C6)
		Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(C9)
		Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(C6)
		Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(C9)
		Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(C6)
		Combo1.Items.Clear()
		Combo2.Items.Clear()
		Combo3.Items.Clear()
		' MCIA.TXT supplies Y, which selects the FEDIA file under the base path. Only the last two
		' characters of that file's first field X are used, as the year on every list entry.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Y)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & Y & ".TXT", OpenMode.Input)
		Input(1, X)
		FileClose(1)
		' Each Combo1 entry is DDMMYY for the first day of a month, so with X ending in 24, March
		' gives 010324.
		Combo1.Items.Add("0101" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0102" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0103" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0104" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0105" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0106" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0107" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0108" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0109" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0110" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0111" & Microsoft.VisualBasic.Right(X, 2))
		Combo1.Items.Add("0112" & Microsoft.VisualBasic.Right(X, 2))
		Dim w As Double
		' Characters 3 and 4 of an entry are its month, compared with the first two characters of
		' DateString, which hold the current month; in March the loop stops with w at 2.
		For w = 0 To Combo1.Items.Count - 1
			If Mid(Combo1.Items(w), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then Exit For
		Next 
		Combo1.Text = Combo1.Items(w)
		' Combo2 holds the last day of each month in the same DDMMYY form, with February fixed at
		' day 29.
		Combo2.Items.Add("3101" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("2902" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3103" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3004" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3105" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3006" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3107" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3108" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3009" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3110" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3011" & Microsoft.VisualBasic.Right(X, 2))
		Combo2.Items.Add("3112" & Microsoft.VisualBasic.Right(X, 2))
		For w = 0 To Combo2.Items.Count - 1
			If Mid(Combo2.Items(w), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then Exit For
		Next 
		Combo2.Text = Combo2.Items(w)
		ComboBox1.Items.Add("ENERO      " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("FEBRERO    " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("MARZO      " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("ABRIL      " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("MAYO       " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("JUNIO      " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("JULIO      " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("AGOSTO     " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("SEPTIEMBRE " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("OCTUBRE    " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("NOVIEMBRE  " & Microsoft.VisualBasic.Right(X, 2))
		ComboBox1.Items.Add("DICIEMBRE  " & Microsoft.VisualBasic.Right(X, 2))
		' Reuses w from the Combo2 search, so the month-name list shows the same month as both
		' date lists.
		ComboBox1.Text = ComboBox1.Items(w)
		Combo3.Items.Add("A")
		Combo3.Items.Add("T")
		Combo3.Text = Combo3.Items(0)
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Dim Z As Double
		Input(1, Z)
		FileClose(1)
		' GRUPO.TXT holds one number; zero disables Text2.
		If Z = 0 Then Text2.Enabled = False
		Combo3.Text = "A"
        Combo1.Focus()
    End Sub
    Private Sub COMBO3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
        Dim c As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' c is a new local that nothing assigns, so it is 0 and Enter sends focus to Text3.
            If KeyAscii = 13 And c = 0 Then
                Text3.Focus()
            Else
                Text2.Focus()
            End If
        End If
        ' The key handlers share this pattern: the key is written back unchanged and marked
        ' handled only when its code is 0, so other keys reach the control normally.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text3.Focus()
        End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' On Enter, looks up the department code by binary search in MSTDEP plus A7. If the code is
	''' found, focus moves to Text4; otherwise a message is shown and focus stays.
	''' </summary>
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Dim N8 As String
			Dim N7 As Double
			Dim E7 As Double
			Dim E8 As String
			Dim X As String
			Dim PASO As Double
            Dim CADE2 As String = New String(Chr(32), 150)
			Dim A7 As String
            FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, A7)
			FileClose(1)
			' Records are 150 bytes, so LOF(3) / 150 is the record count and E7 a 1-based record
			' number. The file must be sorted by characters 4 and 5 of each record.
			FileOpen(3, La400.Text & "MSTDEP" & A7 & ".TXT", OpenMode.Random, , , 150)
			' Pads the code to two digits, so 5 becomes 05; fixed width makes string comparison
			' agree with numeric order.
			E8 = Microsoft.VisualBasic.Right("00" & Text3.Text, 2)
			' The search starts at the last record with a step equal to the record count.
			E7 = LOF(3) / 150
			PASO = E7
			Do While True
				' The clamp keeps the record number at 1 or above; a step past the last record
				' ends the search as not found.
				If E7 < 1 Then E7 = 1
				If E7 > LOF(3) / 150 Then
					N7 = 1
					Exit Do
				End If
				FileGet(3, CADE2, E7, True)
				' The step halves on each pass, so the loop always ends. With 8 records the step
				' at this check runs 8, 4, 2, 1, 0.5 and so on, so there are at most eleven reads
				' before it falls below 0.01.
				If PASO < 0.01 Then
					N7 = 1
					Exit Do
				End If
				PASO = PASO / 2
				X = Mid(CADE2, 4, 2)
				N8 = Mid(CADE2, 4, 2)
				' Tracing 8 records and code 05: record 8 holds 12, so E7 = Int(8 - 4 + 0.5) = 4.
				' Record 4 then holds 03, so E7 = Int(4 + 2 + 0.5) = 6, and so on until the keys
				' match.
				If X > E8 Then
					E7 = Int(E7 - PASO + 0.5)
				ElseIf X < E8 Then
					E7 = Int(E7 + PASO + 0.5)
				Else
					Exit Do
				End If
			Loop
			' N7 is 1 only when the search gave up, and it is reset before the message.
			If N7 = 1 Then
				N7 = 0
				MsgBox("El Departamento no existe.")
				Text3.Focus()
			Else
                Text4.Focus()
            End If
		End If
		' FileClose with no arguments closes every open file, so it runs on each key press and
		' also releases file 3, which is opened on Enter.
		FileClose()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Combo1.Focus()
        End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
		Dim kx As Double
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
            ' The extra parentheses pass a copy of Combo1.Text, so FECHAS cannot change the combo
            ' text. A kx of 0 accepts the date; any other value keeps focus here.
            FECHAS((Combo1.Text), kx)
			If kx = 0 Then
				Combo2.Focus()
			Else
				MsgBox("La fecha Inicial esta incorrecta")
				Combo1.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
		Dim kx As Double
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
            ' Same check for the end date; acceptance moves focus to Command2.
            FECHAS((Combo2.Text), kx)
			If kx = 0 Then
				Command2.Focus()
			Else
				MsgBox("La fecha Final esta incorrecta")
				Combo2.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

End Class
