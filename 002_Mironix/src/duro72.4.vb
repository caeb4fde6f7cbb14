' The form's up-arrow key moves the caret to Text3 with its text selected, and the down-arrow key
' re-selects Combo1's text. Button1 rewrites RECORD1.TXT in the current directory to hold a single
' 0 line, zeroes R, HO, REC and TOT, then calls RUTINA1. The Rutinas module checks DDMMYY dates,
' gives cumulative day counts per month for plain and leap years, and formats numbers
' right-aligned with fixed decimals.
Partial Class duro72
	Inherits System.Windows.Forms.Form
	Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' 38 is Keys.Up and 40 is Keys.Down.
		If KeyCode = 38 Then
			Me.Text3.Focus()
			Me.Text3.SelectionStart = 0
			Me.Text3.SelectionLength = Len(Text3.Text)
		End If
		If KeyCode = 40 Then
			Me.Combo1.Focus()
			Me.Combo1.SelectionStart = 0
			Me.Combo1.SelectionLength = Len(Combo1.Text)
		End If
		
	End Sub
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		' Output mode truncates any existing file before the 0 is written.
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 0)
		
		FileClose(1)
		R = 0
		HO = 0
		REC = 0
		TOT = 0
		
		RUTINA1()
		
	End Sub
	
End Class
' Date and number helpers shared by duro22, duro23, duro33 and duro72.
Friend Module Rutinas
	''' <summary>
	''' C is set to 1 for an invalid date and 0 for a valid one. Only a valid date clears FIA.
	''' </summary>
	Public Function FECHAS(ByRef FIA As String, ByRef C As Double) As Object
		Dim MES, DIA, AGNO As String
		Dim D, M, A As Short
		D = Val(Microsoft.VisualBasic.Left(FIA, 2))
		M = Val(Mid(FIA, 3, 2))
		A = Val(Microsoft.VisualBasic.Right(FIA, 2))
		DIA = Str(D)
		' Str puts a leading space before non-negative numbers, and this drops it. Padding to two
		' digits lets the plain string comparisons below act as numeric range checks.
		DIA = Microsoft.VisualBasic.Right(DIA, Len(DIA) - 1)
		DIA = Microsoft.VisualBasic.Right("00" & DIA, 2)
		MES = Str(M)
		MES = Microsoft.VisualBasic.Right(MES, Len(MES) - 1)
		MES = Microsoft.VisualBasic.Right("00" & MES, 2)
		AGNO = Str(A)
		AGNO = Microsoft.VisualBasic.Right(AGNO, Len(AGNO) - 1)
		AGNO = Microsoft.VisualBasic.Right("00" & AGNO, 2)
		If Len(FIA) <> 6 Then
			C = 1
		Else
			If (DIA > "31" Or DIA < "01") Or (MES > "12" Or MES < "01") Or AGNO < "00" Then
				C = 1
			Else
				If ((MES = "04" Or MES = "06" Or MES = "09" Or MES = "11") And DIA = "31") Then
					C = 1
				Else
					' Day 29 in February passes whatever the year.
					If DIA > "29" And MES = "02" Then
						C = 1
					Else
						FIA = ""
						C = 0
					End If
				End If
			End If
		End If
	End Function
	''' <summary>
	''' For months 1 to 12, J is the day count through the end of that month and N is that month's
	''' length, both for a non-leap year. Other values leave J and N unchanged.
	''' </summary>
	Public Function DIASMES(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double) As Object
		If ME1 = 1 Then J = 31 : N = 31
		If ME1 = 2 Then J = 59 : N = 28
		If ME1 = 3 Then J = 90 : N = 31
		If ME1 = 4 Then J = 120 : N = 30
		If ME1 = 5 Then J = 151 : N = 31
		If ME1 = 6 Then J = 181 : N = 30
		If ME1 = 7 Then J = 212 : N = 31
		If ME1 = 8 Then J = 243 : N = 31
		If ME1 = 9 Then J = 273 : N = 30
		If ME1 = 10 Then J = 304 : N = 31
		If ME1 = 11 Then J = 334 : N = 30
		If ME1 = 12 Then J = 365 : N = 31
	End Function
	''' <summary>
	''' Same as DIASMES but with February at 29 days, so every J from February on is one higher.
	''' </summary>
	Public Function DIASMES1(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double) As Object
		If ME1 = 1 Then J = 31 : N = 31
		If ME1 = 2 Then J = 60 : N = 29
		If ME1 = 3 Then J = 91 : N = 31
		If ME1 = 4 Then J = 121 : N = 30
		If ME1 = 5 Then J = 152 : N = 31
		If ME1 = 6 Then J = 182 : N = 30
		If ME1 = 7 Then J = 213 : N = 31
		If ME1 = 8 Then J = 244 : N = 31
		If ME1 = 9 Then J = 274 : N = 30
		If ME1 = 10 Then J = 305 : N = 31
		If ME1 = 11 Then J = 335 : N = 30
		If ME1 = 12 Then J = 366 : N = 31
	End Function
	Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double) As Object
		' Rounds half up to three decimals. For example, RUT=2.5 and T1=8 gives "     2.5". The
		' dot at position 7 then adds "00", giving "   2.500".
		IM = Str(Int((RUT * 1000) + 0.5) / 1000)
		IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
		IM = Microsoft.VisualBasic.Right(Space(T1) & IM, T1)
		If Mid(IM, T1 - 3, 1) = "." Then
		ElseIf Mid(IM, T1 - 2, 1) = "." Then 
			IM = Microsoft.VisualBasic.Right(Space(T1) & IM & "0", T1)
		ElseIf Mid(IM, T1 - 1, 1) = "." Then 
			IM = Microsoft.VisualBasic.Right(Space(T1) & IM & "00", T1)
		Else 
			IM = Microsoft.VisualBasic.Right(Space(T1) & IM & ".000", T1)
		End If
		If RUT < 0 Then
			' The minus sign was removed with the leading character, so it is put back in the
			' first column.
			Mid(IM, 1, 1) = "-"
		End If
	End Function
	Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double) As Object
		' Two-decimal version. For example, RUT=7 and T1=6 has no dot, so it becomes "  7.00".
		IM = Str(Int((RUT * 100) + 0.5) / 100)
		IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
		IM = Microsoft.VisualBasic.Right(Space(T1) & IM, T1)
		
		If Mid(IM, T1 - 2, 1) = "." Then
		ElseIf Mid(IM, T1 - 1, 1) = "." Then 
			IM = Microsoft.VisualBasic.Right(Space(T1) & IM & "0", T1)
		Else 
			IM = Microsoft.VisualBasic.Right(Space(T1) & IM & ".00", T1)
		End If
		If RUT < 0 Then
			Mid(IM, 1, 1) = "-"
		End If
	End Function
End Module
