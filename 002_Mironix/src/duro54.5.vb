' A data-entry form that lets the up and down arrow keys move focus through a chain of fields,
' Combo4, Text2, Text3, Text4, Combo2 and Combo3, selecting the whole text of the field it lands
' on. A number stored in GRUPO.TXT decides whether Text2 is part of that chain. Helper functions
' check DDMMYY dates, turn DDMMYYYY dates into a day count, and format numbers as fixed-width text
' with two or three decimals. The helpers hand back their results through ByRef parameters and
' never set a return value. Button1 writes 1 to RECORD1.TXT, sets the form's running totals back
' to zero and then calls imprimir1.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Friend Class duro54
	Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
#End Region
	''' <summary>
	''' On every key release, whatever the key, this reads one number from GRUPO.TXT in the folder
	''' held in La400.Text, using file number 1.
	''' </summary>
	Private Sub COMBO4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim QUE5 As Double
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, QUE5)
		FileClose(1)
		' Only the value 1 lets Down go to Text2. Any other value falls through to ESSA, where
		' Down skips Text2 and goes to Text3. Up keeps focus on Combo4 in both branches.
		If QUE5 <> 1 Then
			GoTo ESSA
		End If
		If KeyCode = 38 Then
			Combo4.Focus()
			Combo4.SelectionStart = 0
			Combo4.SelectionLength = Len(Combo4.Text)
			Exit Sub
		End If
		If KeyCode = 40 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
			Exit Sub
		End If
ESSA: 
		If KeyCode = 38 Then
			Combo4.Focus()
			Combo4.SelectionStart = 0
			Combo4.SelectionLength = Len(Combo4.Text)
		Else
			If KeyCode = 40 Then
				Text3.Focus()
				Text3.SelectionStart = 0
				Text3.SelectionLength = Len(Text3.Text)
			End If
		End If
	End Sub
	
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Combo4.Focus()
			Combo4.SelectionStart = 0
			Combo4.SelectionLength = Len(Combo4.Text)
		End If
		If KeyCode = 40 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
	End Sub
	
	''' <summary>
	''' The number is read again here: with 0, Up skips Text2 and returns to Combo4, while any other
	''' value sends Up to Text2. Down always goes to Text4.
	''' </summary>
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim QUE5 As Double
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, QUE5)
		FileClose(1)
		If QUE5 <> 0 Then
			GoTo ESSA
		End If
		If KeyCode = 38 Then
			Combo4.Focus()
			Combo4.SelectionStart = 0
			Combo4.SelectionLength = Len(Combo4.Text)
			Exit Sub
		End If
		If KeyCode = 40 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
			Exit Sub
		End If
ESSA: 
		If KeyCode = 38 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		If KeyCode = 40 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
	End Sub
	
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		
		If KeyCode = 38 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
		
		If KeyCode = 40 Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
	End Sub
	
	Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
		If KeyCode = 40 Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		End If
	End Sub
	
	''' <summary>
	''' Combo3 ends the chain, so Down only reselects its own text.
	''' </summary>
	Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
		If KeyCode = 40 Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		End If
	End Sub
	
	''' <summary>
	''' Checks a DDMMYY string. The answer comes back in CU, where 0 means valid and 1 means
	''' invalid. On success FUA is also emptied, and on failure it is left as it was.
	''' </summary>
	Function FECHAS(ByRef FUA As String, ByRef CU As Double) As Object
		Dim ANO, MES, DIA As Short
		Dim ADIA, AMES, AANO As String
		DIA = Val(Microsoft.VisualBasic.Left(FUA, 2))
		MES = Val(Mid(FUA, 3, 2))
		ANO = Val(VB.Right(FUA, 2))
		' Str puts a leading space before a positive number, so it is cut off and the value is
		' padded to two digits, for example 5 becomes "05". This padding lets the checks below
		' compare the parts as strings.
		ADIA = Str(DIA)
		ADIA = VB.Right(ADIA, Len(ADIA) - 1)
		ADIA = VB.Right("00" & ADIA, 2)
		AMES = Str(MES)
		AMES = VB.Right(AMES, Len(AMES) - 1)
		AMES = VB.Right("00" & AMES, 2)
		AANO = Str(ANO)
		AANO = VB.Right(AANO, Len(AANO) - 1)
		AANO = VB.Right("00" & AANO, 2)
		If Len(FUA) <> 6 Then
			CU = 1
		ElseIf ADIA > "31" Or ADIA < "01" Or AMES > "12" Or AMES < "01" Or AANO < "00" Then 
			CU = 1
		ElseIf (AMES = "04" Or AMES = "06" Or AMES = "09" Or AMES = "11") And ADIA = "31" Then 
			CU = 1
		ElseIf (ADIA > "29" Or (ADIA = "29" And ANO Mod 4 <> 0)) And AMES = "02" Then 
			CU = 1
		Else
			FUA = ""
			CU = 0
		End If
	End Function
	
	''' <summary>
	''' Writes RUT into IM, rounded half-up to two decimals and right-aligned in t characters. Right
	''' keeps only the last t characters, so a wider number loses its leading digits.
	''' </summary>
	Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
		IM = Str(Int(RUT * 100 + 0.5) / 100)
		IM = VB.Right(IM, Len(IM) - 1)
		IM = VB.Right(VB.Space(t) & IM, t)
		
		' The check looks at where the point sits and fills up to two decimals. For example, with
		' t=8, 3.5 becomes "     3.5", and the point at position 7 adds "0", giving "    3.50".
		' The value 12 gets ".00" added, giving "   12.00".
		If Mid(IM, t - 2, 1) = "." Then
		ElseIf Mid(IM, t - 1, 1) = "." Then 
			IM = VB.Right(VB.Space(t) & IM & "0", t)
		Else
			IM = VB.Right(VB.Space(t) & IM & ".00", t)
		End If
		' Cutting the first character above also dropped the minus sign, so it is put back at the
		' leftmost column rather than next to the digits.
		If RUT < 0 Then Mid(IM, 1, 1) = "-"
	End Function
	''' <summary>
	''' Same layout as NUMEROS with three decimals. The sign is put back the same way.
	''' </summary>
	Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
		IM = Str(Int(RUT * 1000 + 0.5) / 1000)
		IM = VB.Right(IM, Len(IM) - 1)
		IM = VB.Right(VB.Space(t) & IM, t)
		
		' With t=8, 2.5 becomes "     2.5". The point at position t-1 adds "00", giving "
		' 2.500".
		If Mid(IM, t - 3, 1) = "." Then
		ElseIf Mid(IM, t - 2, 1) = "." Then 
			IM = VB.Right(VB.Space(t) & IM & "0", t)
		ElseIf Mid(IM, t - 1, 1) = "." Then 
			IM = VB.Right(VB.Space(t) & IM & "00", t)
		Else
			IM = VB.Right(VB.Space(t) & IM & ".000", t)
		End If
		If RUT < 0 Then Mid(IM, 1, 1) = "-"
	End Function
	''' <summary>
	''' Turns a DDMMYYYY string into a whole day count returned in DT. If the day is 0, DT is left
	''' untouched.
	''' </summary>
	Function DIANAC2(ByRef DAT As String, ByRef DT As Object) As Object
		Dim DTAF As Object
		Dim DUMENOS1 As Object
		Dim bisi As Object
		Dim AGEN As Object
		Dim DIAAÑO As Object
		Dim mese As Object
		Dim dias As Object
		Dim CENUM As Object
		Dim ACUM As Object
		Dim TOTDIAS As Object
		Dim unixdate As Object = 1
		dias = Val(Mid(DAT, 1, 2))
		mese = Val(Mid(DAT, 3, 2))
		AGEN = Val(VB.Right(DAT, 4))
		If dias = 0 Then Exit Function
		
		CENUM = AGEN
		DIAAÑO = mese
		DUMENOS1 = mese
		
		' Any year that divides by 4 counts as a leap year. The extra day is added only from March
		' on.
		If AGEN / 4 > Int(AGEN / 4) Then
			bisi = 0
		Else
			bisi = 1
		End If
		AGEN = AGEN - 1
		mese = mese - 1
		' ACUM holds the days in all months before the given one, using a non-leap year.
		If mese = 1 Then ACUM = 31
		If mese = 2 Then ACUM = 59
		If mese = 3 Then ACUM = 90
		If mese = 4 Then ACUM = 120
		If mese = 5 Then ACUM = 151
		If mese = 6 Then ACUM = 181
		If mese = 7 Then ACUM = 212
		If mese = 8 Then ACUM = 243
		If mese = 9 Then ACUM = 273
		If mese = 10 Then ACUM = 304
		If mese = 11 Then ACUM = 334
		If mese = 12 Then ACUM = 365
		If mese = 0 Then ACUM = 0
		If bisi = 1 And mese > 1 Then ACUM = ACUM + 1
		TOTDIAS = ACUM + dias
		
		' Year/4 is not rounded here, so DT equals 365 times the previous year, plus a quarter of
		' it, minus 1. For example, "01032024" gives 738899.75 + 61, and Int makes that 738960.
		DTAF = AGEN / 4
		DT = (DTAF * 366) + ((AGEN - DTAF) * 365) - 1
		DT = Int(DT + TOTDIAS)
	End Function
	''' <summary>
	''' Overwrites RECORD1.TXT with the value 1, then sets every shared counter and total to zero.
	''' </summary>
	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		R = 0
		HO = 0
		s = 0
		ANT = ""
		LAVE = 0
		D1 = 0
		D2 = 0
		D3 = 0
		D4 = 0
		T1 = 0
		T2 = 0
		T3 = 0
		T4 = 0
		T5 = 0
		T6 = 0
		T7 = 0
		T8 = 0
		T9 = 0
		T10 = 0
		T11 = 0
		T12 = 0
		T13 = 0
		T14 = 0
		T15 = 0
		T16 = 0
		T17 = 0
		T18 = 0
		T19 = 0
		T20 = 0
		T21 = 0
		T22 = 0
		T23 = 0
		T24 = 0
		T25 = 0
		T26 = 0
		T27 = 0
		T28 = 0
		T29 = 0
		T30 = 0
		T31 = 0
		T32 = 0
		T33 = 0
		T34 = 0
		T35 = 0
		T36 = 0
		T37 = 0
		T38 = 0
		T39 = 0
		T40 = 0
		T41 = 0
		T42 = 0
		T43 = 0
		T44 = 0
		T45 = 0
		T46 = 0
		T47 = 0
		T48 = 0
		T49 = 0
		THNOR = 0
		THDOB = 0
		THTRI = 0
		NOVIT4 = 0
		DD1 = 0
		DD2 = 0
		DD3 = 0
		DD4 = 0
		TT1 = 0
		TT2 = 0
		TT3 = 0
		TT4 = 0
		TT5 = 0
		TT6 = 0
		TT7 = 0
		TT8 = 0
		TT9 = 0
		TT10 = 0
		TT11 = 0
		TT12 = 0
		TT13 = 0
		TT14 = 0
		TT15 = 0
		TT16 = 0
		TT17 = 0
		TT18 = 0
		TT19 = 0
		TT20 = 0
		TT21 = 0
		TT22 = 0
		TT23 = 0
		TT24 = 0
		TT25 = 0
		TT26 = 0
		TT27 = 0
		TT28 = 0
		TT29 = 0
		TT30 = 0
		TT31 = 0
		TT32 = 0
		TT33 = 0
		TT34 = 0
		TT35 = 0
		TT36 = 0
		TT37 = 0
		TT38 = 0
		TT39 = 0
		TT40 = 0
		TT41 = 0
		TT42 = 0
		TT43 = 0
		TT44 = 0
		TT45 = 0
		TT46 = 0
		TT47 = 0
		TT48 = 0
		TT49 = 0
		TTHNOR = 0
		TTHDOB = 0
		TTHTRI = 0
		NOVITT4 = 0
		
		' The reset comes first, so imprimir1 starts with all of these values at zero.
		imprimir1()
	End Sub
End Class
