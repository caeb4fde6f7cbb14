' Handles Up/Down arrow navigation among the form's three text boxes and three combo boxes, plus
' helper routines that hand back results through ByRef parameters, never through their Object
' return values, which are not assigned. The handlers for Combo3 and Text3 read the first value of
' GRUPO.TXT, under the folder prefix in La400.Text, to decide whether Text2 is on the route.
' FECHAS checks a DDMMYY string, DIAMES gives month lengths, the NUMERO routines right-align
' rounded numbers in t columns, and OTRO scales a value by a factor chosen from a code. LEE splits
' a carriage-return text file, read in 150-byte blocks, into fixed-width records of a second file.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro39
	Inherits System.Windows.Forms.Form
	
#Region "Código generado por el Diseñador de Windows Forms "
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Combo3 As System.Windows.Forms.ComboBox
	Public WithEvents Combo2 As System.Windows.Forms.ComboBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
#End Region
	
	Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		
		Dim prompt As Double
		
		
		' The file is read on every key release, so a change to its first value applies at the
		' next key. A value of 1 sends Down to Text2; any other value skips Text2 and goes to
		' Text3.
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, prompt)
		FileClose(1)
		
		
		If prompt <> 1 Then
			GoTo MOS
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Combo3.Focus()
			' Selecting the whole text means the next typed character replaces the old value.
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		ElseIf KeyCode = System.Windows.Forms.Keys.Down Then 
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		Exit Sub
MOS: 
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		ElseIf KeyCode = System.Windows.Forms.Keys.Down Then 
			
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
	End Sub
	
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Down Then
			
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
	End Sub
	
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim aporte As Double
		
		' The same first value is tested against 0 rather than 1: nonzero sends Up to Text2, zero
		' sends it to Combo3. With a value of 2, Combo3's Down skips Text2 while Text3's Up still
		' goes to it.
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, aporte)
		FileClose(1)
		
		If aporte <> 0 Then
			GoTo SIGUE
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		ElseIf KeyCode = System.Windows.Forms.Keys.Down Then 
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
		Exit Sub
SIGUE: 
		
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
	
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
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
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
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
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = System.Windows.Forms.Keys.Up Then
			
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
		
		' Combo2 ends the route: Down focuses Combo2 again and reselects its text.
		If KeyCode = System.Windows.Forms.Keys.Down Then
			
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
	End Sub
	
	
	''' <summary>
	''' Expects FUA as DDMMYY. On success FUA is cleared and CU is 0; on failure CU is 1 and FUA is
	''' unchanged. For example, "150399" passes, and "310499" fails because April has no 31st.
	''' </summary>
	Public Function FECHAS(ByRef FUA As String, ByRef CU As Double) As Object
		Dim AA, MM, DD As String
		Dim AA1, MM1 As Short
		Dim DD1 As Short
		DD1 = Val(Strings.Left(FUA, 2))
		MM1 = Val(Mid(FUA, 3, 2))
		AA1 = Val(Strings.Right(FUA, 2))
		DD = Str(DD1)
		' Str puts a space before a non-negative number, so dropping the first character and
		' left-padding with zeros gives two digits: 5 becomes " 5", then "5", then "05".
		DD = Strings.Right(DD, Len(DD) - 1)
		DD = Strings.Right("00" & DD, 2)
		MM = Str(MM1)
		MM = Strings.Right(MM, Len(MM) - 1)
		MM = Strings.Right("00" & MM, 2)
		AA = Str(AA1)
		AA = Strings.Right(AA, Len(AA) - 1)
		AA = Strings.Right("00" & AA, 2)
OTRA: 
		If Len(FUA) <> 6 Then
			
			
			CU = 1
			Exit Function
		End If
		' Two-digit strings sort in numeric order, so these string comparisons act as range
		' checks. Non-numeric text becomes 0 through Val, then "00", and fails the lower bound.
		If (DD > "31" Or DD < "01") Or (MM > "12" Or MM < "01") Or AA < "00" Then
			
			GoTo NOOK
		End If
		
		If ((MM = "04" Or MM = "06" Or MM = "09" Or MM = "11") And DD = "31") Then
			
			GoTo NOOK
		End If
		
		' Day 29 of February passes in every year, because no leap-year test is made.
		If (DD > "29" And MM = "02") Then
			
			GoTo NOOK
		End If
		
		FUA = ""
		
		CU = 0
		
		Exit Function
		
NOOK: 
		CU = 1
	End Function
	
	''' <summary>
	''' Takes the month from characters 3–4 of NI, writes it into MM1, and sets MM to that month's
	''' day count, with February always 28. A month outside 01–12 leaves MM unchanged. For example,
	''' NI "150699" gives MM 30.
	''' </summary>
	Public Function DIAMES(ByRef MM1 As String, ByRef NI As String, ByRef MM As Double) As Object
		
		MM1 = Mid(NI, 3, 2)
		If MM1 = "01" Then
			MM = 31
		End If
		If MM1 = "02" Then
			MM = 28
		End If
		If MM1 = "03" Then
			MM = 31
		End If
		If MM1 = "04" Then
			MM = 30
		End If
		If MM1 = "05" Then
			MM = 31
		End If
		
		If MM1 = "06" Then
			MM = 30
		End If
		If MM1 = "07" Then
			MM = 31
		End If
		If MM1 = "08" Then
			MM = 31
		End If
		If MM1 = "09" Then
			MM = 30
		End If
		If MM1 = "10" Then
			MM = 31
		End If
		If MM1 = "11" Then
			MM = 30
		End If
		If MM1 = "12" Then
			MM = 31
		End If
	End Function
	
	''' <summary>
	''' Rounds RUT to two decimals, right-aligns it in t columns and pads it to two decimal digits.
	''' t must be at least 3 so that Mid gets a valid start. For example, 12.5 with t 8 becomes "
	''' 12.5"; the point is found at column 7, so "0" is appended, giving "   12.50".
	''' </summary>
	Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
		
		IM = Str(Int(RUT * 100 + 0.5) / 100)
		' Dropping the first character removes Str's leading space, or the minus sign of a
		' negative value.
		IM = Strings.Right(IM, Len(IM) - 1)
		' Right keeps the last t characters, so a number wider than t loses its leading digits.
		IM = Strings.Right(Space(t) & IM, t)
		If Mid(IM, t - 2, 1) = "." Then
		ElseIf Mid(IM, t - 1, 1) = "." Then 
			IM = Strings.Right(Space(t) & IM & "0", t)
		Else
			IM = Strings.Right(Space(t) & IM & ".00", t)
		End If
		If RUT < 0 Then
			' The minus goes in column 1, not beside the digits, and it overwrites the first digit
			' when the number fills all t columns.
			Mid(IM, 1, 1) = "-"
		End If
	End Function
	
	''' <summary>
	''' Uses the same steps with three decimals and needs t of at least 4. No sign is written back,
	''' so -2.5 with t 7 gives "  2.500".
	''' </summary>
	Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
		
		IM = Str(Int(RUT * 1000 + 0.5) / 1000)
		IM = Strings.Right(IM, Len(IM) - 1)
		IM = Strings.Right(Space(t) & IM, t)
		If Mid(IM, t - 3, 1) = "." Then
		ElseIf Mid(IM, t - 2, 1) = "." Then 
			IM = Strings.Right(Space(t) & IM & "0", t)
		ElseIf Mid(IM, t - 1, 1) = "." Then 
			IM = Strings.Right(Space(t) & IM & "00", t)
		Else
			IM = Strings.Right(Space(t) & IM & ".000", t)
		End If
	End Function
	
	''' <summary>
	''' Gives the same result as NUMEROS for the same arguments.
	''' </summary>
	Public Function NUMERO1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
		
		IM = Str(Int(RUT * 100 + 0.5) / 100)
		
		IM = Strings.Right(IM, Len(IM) - 1)
		IM = Strings.Right(Space(t) & IM, t)
		If Mid(IM, t - 2, 1) = "." Then
		ElseIf Mid(IM, t - 1, 1) = "." Then 
			IM = Strings.Right(Space(t) & IM & "0", t)
		Else
			IM = Strings.Right(Space(t) & IM & ".00", t)
		End If
		If RUT < 0 Then
			Mid(IM, 1, 1) = "-"
		End If
	End Function
	
	Public Function NUMEROS2(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
		IM = Str(Int(RUT * 1000 + 0.5) / 1000)
		IM = Strings.Right(IM, Len(IM) - 1)
		IM = Strings.Right(Space(t) & IM, t)
		If Mid(IM, t - 3, 1) = "." Then
		ElseIf Mid(IM, t - 2, 1) = "." Then 
			IM = Strings.Right(Space(t) & IM & "0", t)
		ElseIf Mid(IM, t - 1, 1) = "." Then 
			IM = Strings.Right(Space(t) & IM & "00", t)
		Else
			IM = Strings.Right(Space(t) & IM & ".000", t)
		End If
		If RUT < 0 Then
			Mid(IM, 1, 1) = "-"
		End If
	End Function
	
	''' <summary>
	''' Sets DTA to Val(DT) times 7/DBAA for 1 to 6, 15/DBAA for 13 or 15, and 1 for 7 or 10. Any
	''' other DBAA leaves DTA unchanged. For example, DBAA 5 with DT "100" gives 140.
	''' </summary>
	Public Function OTRO(ByRef DBAA As Double, ByRef DTA As Double, ByRef DT As String) As Object
		
		If DBAA >= 1 And DBAA <= 6 Then
			DTA = 7 / DBAA * Val(DT)
		End If
		
		If DBAA = 10 Then
			DTA = 10 / DBAA * Val(DT)
		End If
		
		If DBAA = 13 Or DBAA = 15 Then
			DTA = 15 / DBAA * Val(DT)
		End If
		If DBAA = 7 Then
			DTA = 7 / DBAA * Val(DT)
		End If
	End Function
	
	Private Sub LEE()
		
		Dim linea_ret As Object
		Dim linea_seg, Linea_afp As Object
		Dim Linea_isal As Object
		Dim Linea_mat As Object
		Dim Linea_casa As Object
		Dim Linea_msv As Object
		Dim Linea_mch As Object
		Dim Linea_ipc As Object
		Dim Linea_roc As Object
		Dim A, B, I, PRIMERO, II As Double
		Dim LINEASAL, NUEVAL As String
		'***********************************************************
		Dim cuenta As Double
		Dim renta As String
		' The Input calls must follow the value order of LINEAS.TXT; the tenth value, cuenta, sets
		' the output record width to 125 + cuenta.
		FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
		Input(1, Linea_ipc)
		Input(1, Linea_mch)
		Input(1, Linea_casa)
		Input(1, Linea_mat)
		Input(1, Linea_msv)
		Input(1, linea_ret)
		' Cod 18 ISAPRES
		Input(1, Linea_isal)
		Input(1, linea_seg)
		' Cod 04 AFP
		Input(1, Linea_afp)
		Input(1, cuenta)
		renta = Space(cuenta)
		
		Input(1, Linea_roc)
		
		FileClose(1)
		Dim vector_nomina As New String(" ", 150)
		Dim vector_mayana As New String(" ", 125 + cuenta)
		
		A = 1
		B = 1
		
		
		Dim cursor As String
		' MCIA.TXT is read from the current directory, not from La400.Text; its first value is the
		' suffix that selects the NOMINA and MAYANA files.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, cursor)
		FileClose(1)
		
		FileOpen(2, La400.Text & "NOMINA" & cursor & ".TXT", OpenMode.Random, , , 150)
		
		FileOpen(3, La400.Text & "MAYANA" & cursor & ".TXT", OpenMode.Random, , , 125 + cuenta)
		
		' Rounding the division up lets the loop also read a final block shorter than 150 bytes.
		Do While A <= (LOF(2) + 149) \ 150
			FileGet(2, vector_nomina, A, True)
			
			For I = 1 To Len(vector_nomina)
				
				' PRIMERO is never reset, so only the file's first character skips the CR/LF tests
				' and is always appended.
				If PRIMERO = 0 Then
					PRIMERO = 1
				Else
					' Line feeds are dropped and each carriage return ends a line. LINEASAL
					' persists across blocks, so a line split over two records is rejoined.
					If Mid(vector_nomina, I, 1) = Chr(10) Then
						GoTo NEXTUNO
					ElseIf Mid(vector_nomina, I, 1) = Chr(13) Then 
						' Padding, then cutting, gives exactly the record length: with cuenta 25,
						' a 40-character line gets 110 trailing spaces.
						NUEVAL = Strings.Left(LINEASAL & Space(125 + cuenta), 125 + cuenta)
						vector_mayana = NUEVAL
						' B starts at 1, so the n-th carriage return writes record n. Text after
						' the last carriage return is never written.
						FilePut(3, vector_mayana, B, 125 + cuenta <> 0)
						B = B + 1
						II = II + 1
						LINEASAL = ""
						GoTo NEXTUNO
					End If
				End If
				
				LINEASAL = LINEASAL + Mid(vector_nomina, I, 1)
NEXTUNO: 
			Next 
			A = A + 1
		Loop 
		' With no arguments, FileClose closes every open file, both input and output here.
		FileClose()
	End Sub
End Class
