' Form whose handlers move focus between its inputs with the Up and Down keys and fill two DDMMYY
' date boxes from a bimester choice, using values read from small text files. Every file read uses
' file number 1 and closes it straight away, so no two reads overlap. The validation,
' number-formatting and table helpers are Functions with no return value: every result comes back
' through ByRef arguments. The folder for GRUPO.TXT and FEDIA*.TXT is taken from La400.Text and
' should end with a path separator.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro34
	Inherits System.Windows.Forms.Form
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Combo2 As System.Windows.Forms.ComboBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents Text7 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Friend WithEvents La400 As System.Windows.Forms.Label
	Public WithEvents Combo3 As System.Windows.Forms.ComboBox
	''' <summary>
	''' Saved layout of one control, filled by SaveSizes in the order of Me.Controls.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	Private m_ControlPositions() As ControlPositionType
	Private m_FormWid As Single
	Private m_FormHgt As Single
	
	' Saves each control's position, size and font and the form's start size, then maximizes
	' the form, as the sibling report forms do.
	Private Sub SaveSizes()
		Dim ctl As Control
		Dim ctlIndex As Short
		' The array is sized Count + 1 and filling starts at index 1, so slot 0 stays unused.
		ReDim m_ControlPositions(Me.Controls.Count)
		ctlIndex = 1
		For Each ctl In Me.Controls
			With m_ControlPositions(ctlIndex)
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height
				.FontSize = ctl.Font.SizeInPoints
			End With
			ctlIndex = ctlIndex + 1
		Next ctl
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
	End Sub
	''' <summary>
	''' Up/Down navigation for Text3, whose Up target depends on the first value read from
	''' GRUPO.TXT.
	''' </summary>
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim KeyShift As Short = eventArgs.KeyData \ &H10000
		
		Dim AUX1 As Double
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, AUX1)
		FileClose(1)
		' A nonzero value sends Up to Text2 instead of Text1; Down goes to Text4 either way.
		If AUX1 <> 0 Then GoTo Er
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
		Exit Sub
Er: 
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
	End Sub
	''' <summary>
	''' Each KeyUp handler below moves focus one step up or down the chain Text3, Text4, Combo1,
	''' Combo2, Text7 and selects the target's text so typing replaces it.
	''' </summary>
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim KeyShift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
	End Sub
	Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim KeyShift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
	End Sub
	Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim KeyShift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text7.Focus()
			Text7.SelectionStart = 0
			Text7.SelectionLength = Len(Text7.Text)
		End If
	End Sub
	Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim KeyShift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			' Text7 is the end of the chain, so Down keeps focus on it and reselects its text.
			Text7.Focus()
			Text7.SelectionStart = 0
			Text7.SelectionLength = Len(Text7.Text)
		End If
	End Sub
	''' <summary>
	''' Checks FUA as a DDMMYY date: CU = 1 means rejected, CU = 0 means accepted, and on acceptance
	''' FUA is also cleared.
	''' </summary>
	Function FECHAS(ByRef FUA As String, ByRef CU As Double)
		Dim txtfecha As String
		Dim FEC1 As String
		Dim FEC2 As String
		Dim A1 As Short
		Dim M1 As Short
		Dim D1 As Short
		' Val gives 0 for non-digits, so the day or month becomes "00" and fails the lower bound.
		D1 = Val(Microsoft.VisualBasic.Left(FUA, 2))
		M1 = Val(Mid(FUA, 3, 2))
		A1 = Val(Microsoft.VisualBasic.Right(FUA, 2))
		' 1: dia
		FEC2 = Str(D1)
		' Str puts a leading space before a non-negative number; this drops it before padding to
		' two digits.
		FEC2 = Microsoft.VisualBasic.Right(FEC2, Len(FEC2) - 1)
		FEC2 = Microsoft.VisualBasic.Right("00" & FEC2, 2)
		' 2:mes
		FEC1 = Str(M1)
		FEC1 = Microsoft.VisualBasic.Right(FEC1, Len(FEC1) - 1)
		FEC1 = Microsoft.VisualBasic.Right("00" & FEC1, 2)
		' 3:año
		txtfecha = Str(A1)
		txtfecha = Microsoft.VisualBasic.Right(txtfecha, Len(txtfecha) - 1)
		txtfecha = Microsoft.VisualBasic.Right("00" & txtfecha, 2)
		If Len(FUA) <> 6 Then
			CU = 1
		Else
			' The parts are compared as strings, which orders correctly only because each is
			' padded to exactly two digits.
			If FEC2 > "31" Or FEC2 < "01" Or FEC1 > "12" Or FEC1 < "01" Or txtfecha < "00" Then
				CU = 1
			Else
				' Example: "310499" gives day "31" and month "04", so CU = 1.
				If ((FEC1 = "04" Or FEC1 = "06" Or FEC1 = "09" Or FEC1 = "11") And FEC2 = "31") Then
					CU = 1
				Else
					' February rejects days 30 and 31; "290299" passes whatever the year.
					If FEC2 > "29" And FEC1 = "02" Then
						CU = 1
					Else
						FUA = ""
						CU = 0
					End If
				End If
			End If
		End If
	End Function
	''' <summary>
	''' Rounds RUT to three decimals and right-aligns it in a field T1 characters wide, always
	''' showing three decimals. Example: RUT 12.5, T1 10 gives "12.5", with the point at column 9 =
	''' T1 - 1, so "00" is appended, giving "    12.500".
	''' </summary>
	Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
		IM = Str(Int(RUT * 1000 + 0.5) / 1000)
		' This strips Str's leading space or minus sign; the sign is restored in column 1 below.
		IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
		IM = Microsoft.VisualBasic.Right(Space(T1) & IM, T1)
		If Mid(IM, T1 - 3, 1) = "." Then
		Else
			If Mid(IM, T1 - 2, 1) = "." Then
				IM = Microsoft.VisualBasic.Right(Space(T1) & IM & "0", T1)
			Else
				If Mid(IM, T1 - 1, 1) = "." Then
					IM = Microsoft.VisualBasic.Right(Space(T1) & IM & "00", T1)
				Else
					IM = Microsoft.VisualBasic.Right(Space(T1) & IM & ".000", T1)
				End If
			End If
		End If
		If RUT < 0 Then
			' The minus overwrites the first column, so the field width stays T1.
			Mid(IM, 1, 1) = "-"
		End If
			
	End Function
	''' <summary>
	''' Reads MCIA.TXT from the current directory, uses that value to name FEDIA&lt;value&gt;.TXT,
	''' and takes the last two characters of its first value as the year.
	''' </summary>
	Private Sub Combo3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo3.SelectedIndexChanged
		Dim CBI As String
		Dim BIM As String
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, BIM)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & BIM & ".TXT", OpenMode.Input)
		Input(1, CBI)
		FileClose(1)
		Dim I As String
		' Only the first 11 characters are compared, so items must begin exactly "N BIMESTRE ".
		' Any other text leaves both combos unchanged.
		I = Microsoft.VisualBasic.Left(Combo3.Text, 11)
		If I = "1 BIMESTRE " Then
			Combo1.Text = "0101" & Microsoft.VisualBasic.Right(CBI, 2)
			' The first bimester ends on February's last day, the 29th in years divisible by 4.
			Combo2.Text = IIf(Val(Microsoft.VisualBasic.Right(CBI, 2)) Mod 4 = 0, "29", "28") & "02" & Microsoft.VisualBasic.Right(CBI, 2)
		End If
		If I = "2 BIMESTRE " Then
			' Example: year "24" gives the range "010324" to "300424".
			Combo1.Text = "0103" & Microsoft.VisualBasic.Right(CBI, 2)
			Combo2.Text = "3004" & Microsoft.VisualBasic.Right(CBI, 2)
		End If
		If I = "3 BIMESTRE " Then
			Combo1.Text = "0105" & Microsoft.VisualBasic.Right(CBI, 2)
			Combo2.Text = "3006" & Microsoft.VisualBasic.Right(CBI, 2)
		End If
		If I = "4 BIMESTRE " Then
			Combo1.Text = "0107" & Microsoft.VisualBasic.Right(CBI, 2)
			Combo2.Text = "3108" & Microsoft.VisualBasic.Right(CBI, 2)
		End If
		If I = "5 BIMESTRE " Then
			Combo1.Text = "0109" & Microsoft.VisualBasic.Right(CBI, 2)
			Combo2.Text = "3110" & Microsoft.VisualBasic.Right(CBI, 2)
		End If
		If I = "6 BIMESTRE " Then
			Combo1.Text = "0111" & Microsoft.VisualBasic.Right(CBI, 2)
			Combo2.Text = "3112" & Microsoft.VisualBasic.Right(CBI, 2)
		End If
	End Sub
	''' <summary>
	''' Two-decimal version of NUMEROS1. Example: RUT 3, T1 8 gives "3" with no point, so ".00" is
	''' appended, giving "    3.00".
	''' </summary>
	Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
		IM = Str(Int(RUT * 100 + 0.5) / 100)
		IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
		IM = Microsoft.VisualBasic.Right(Space(T1) & IM, T1)
		If Mid(IM, T1 - 2, 1) = "." Then
		Else
			If Mid(IM, T1 - 1, 1) = "." Then
				IM = Microsoft.VisualBasic.Right(Space(T1) & IM & "0", T1)
			Else
				IM = Microsoft.VisualBasic.Right(Space(T1) & IM & ".00", T1)
			End If
		End If
		If RUT < 0 Then
			Mid(IM, 1, 1) = "-"
		End If
	End Function
	''' <summary>
	''' For month ME1 (1 to 12), J gets the days from 1 January to the end of that month in a
	''' 28-day-February year, and N and TN both get the month's length. Example: ME1 3 gives J = 90
	''' (31 + 28 + 31). Other values leave all three outputs unchanged.
	''' </summary>
	Function DIAMES(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double, ByRef TN As Double)
		If ME1 = 1 Then
			J = 31
			N = 31
			TN = 31
		End If
		If ME1 = 2 Then
			J = 59
			N = 28
			TN = 28
		End If
		If ME1 = 3 Then
			J = 90
			N = 31
			TN = 31
		End If
		If ME1 = 4 Then
			J = 120
			N = 30
			TN = 30
		End If
		If ME1 = 5 Then
			J = 151
			N = 31
			TN = 31
		End If
		If ME1 = 6 Then
			J = 181
			N = 30
			TN = 30
		End If
		If ME1 = 7 Then
			J = 212
			N = 31
			TN = 31
		End If
		If ME1 = 8 Then
			J = 243
			N = 31
			TN = 31
		End If
		If ME1 = 9 Then
			J = 273
			N = 30
			TN = 30
		End If
		If ME1 = 10 Then
			J = 304
			N = 31
			TN = 31
		End If
		If ME1 = 11 Then
			J = 334
			N = 30
			TN = 30
		End If
		If ME1 = 12 Then
			J = 365
			N = 31
			TN = 31
		End If
	End Function
	''' <summary>
	''' Rounds VACA up to a whole number in place, then sets DTT and DT1ZA from a table. Example:
	''' 2.3 becomes 3, giving DTT 16 and DT1ZA 1.0521.
	''' </summary>
	Function Vacaciones(ByRef VACA As Double, ByRef DTT As Double, ByRef DT1ZA As Double)
		If Int(VACA) = VACA Then
		Else
			VACA = Int(VACA) + 1
		End If
		VACA = Int(VACA)
		If VACA = 1 Or VACA = 0 Then
			DTT = 12 : DT1ZA = 1.0493
		End If
		If VACA = 2 Then
			DTT = 14 : DT1ZA = 1.0507
		End If
		If VACA = 3 Then
			DTT = 16 : DT1ZA = 1.0521
		End If
		If VACA = 4 Then
			DTT = 18 : DT1ZA = 1.0534
		End If
		If VACA = 5 Then
			DTT = 20 : DT1ZA = 1.0548
		End If
		' From 6 on, each band of five values raises DTT by 2. Values above 55, and negative
		' values, match no band and leave DTT and DT1ZA as passed in.
		If VACA >= 6 And VACA <= 10 Then
			DTT = 22 : DT1ZA = 1.0562
		End If
		If VACA >= 11 And VACA <= 15 Then
			DTT = 24 : DT1ZA = 1.0575
		End If
		If VACA >= 16 And VACA <= 20 Then
			DTT = 26 : DT1ZA = 1.0589
		End If
		If VACA >= 21 And VACA <= 25 Then
			DTT = 28 : DT1ZA = 1.0603
		End If
		If VACA >= 26 And VACA <= 30 Then
			DTT = 30 : DT1ZA = 1.0616
		End If
		If VACA >= 31 And VACA <= 35 Then
			DTT = 32 : DT1ZA = 1.063
		End If
		If VACA >= 36 And VACA <= 40 Then
			DTT = 34 : DT1ZA = 1.0644
		End If
		If VACA >= 41 And VACA <= 45 Then
			DTT = 36 : DT1ZA = 1.0658
		End If
		If VACA >= 46 And VACA <= 50 Then
			DTT = 38 : DT1ZA = 1.0671
		End If
		If VACA >= 51 And VACA <= 55 Then
			DTT = 40 : DT1ZA = 1.0685
		End If
	End Function
End Class
