' Moves keyboard focus between text boxes on arrow and Enter keys, and writes the number of the
' box that was clicked or reached to RECORD5.TXT in the current directory, overwriting the file
' each time. When Label1 reads " C A M B I O S ", PageUp and PageDown run the Command4 and
' Command3 click handlers. Combo selections copy a leading code into paired text boxes. F1 in
' Text66 turns a DDMMYY start date into a day serial, adds an inclusive day count, and has DIARIO
' turn the serial back into the end date shown in Text67. Button2 blanks one fixed field in every
' 600-byte record of the MSTNOM file and then reloads the form.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class duro13
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' This structure and the five numbered copies after it share one layout: left, top, width,
	''' height and font size, all as Single.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	
	Private Structure ControlPositionType1
		Dim Left_Renamed1 As Single
		Dim Top_Renamed1 As Single
		Dim Width_Renamed1 As Single
		Dim Height_Renamed1 As Single
		Dim FontSize1 As Single
	End Structure
	
	Private Structure ControlPositionType2
		Dim Left_Renamed2 As Single
		Dim Top_Renamed2 As Single
		Dim Width_Renamed2 As Single
		Dim Height_Renamed2 As Single
		Dim FontSize2 As Single
	End Structure
	
	Private Structure ControlPositionType3
		Dim Left_Renamed3 As Single
		Dim Top_Renamed3 As Single
		Dim Width_Renamed3 As Single
		Dim Height_Renamed3 As Single
		Dim FontSize3 As Single
	End Structure
	
	Private Structure ControlPositionType4
		Dim Left_Renamed4 As Single
		Dim Top_Renamed4 As Single
		Dim Width_Renamed4 As Single
		Dim Height_Renamed4 As Single
		Dim FontSize4 As Single
	End Structure
	
	Private Structure ControlPositionType5
		Dim Left_Renamed5 As Single
		Dim Top_Renamed5 As Single
		Dim Width_Renamed5 As Single
		Dim Height_Renamed5 As Single
		Dim FontSize5 As Single
	End Structure
	
	''' <summary>
	''' Key codes are the standard Windows ones: 38 is Up, 40 is Down, 33 is PageUp and 34 is
	''' PageDown.
	''' </summary>
	Private Sub Text22_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text22.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		
		If KeyCode = 38 Then
			Text56.Focus()
			Text56.SelectionStart = 0
			Text56.SelectionLength = Len(Text56.Text)
			' File number 1 is opened and closed at once, so channel 1 is free again for the many
			' other handlers that use it.
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 56)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			' Down leaves this tab, so the page at index 3 is selected first to put Text18 on a
			' visible page before it takes focus.
			SSTab1.SelectedIndex = 3
			
			Text18.Focus()
			Text18.SelectionStart = 0
			Text18.SelectionLength = Len(Text18.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 18)
			FileClose(1)
			
		End If
		' PageUp and PageDown act only while the form is in the mode named by Label1, and the
		' label text must match exactly, including its spaces.
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	Private Sub Text22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text22.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 22)
		FileClose(1)
	End Sub
	
	Private Sub Text15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text15.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 15)
		FileClose(1)
	End Sub
	
	Private Sub Text65_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text65.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 65)
		FileClose(1)
	End Sub
	
	Private Sub Text65_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text65.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter (13) moves on to Text56. The value 65 is still written to RECORD5.TXT afterwards.
		If KeyAscii = 13 Then
			Text56.Focus()
			Text56.SelectionStart = 0
			Text56.SelectionLength = Len(Text56.Text)
		End If
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 65)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text65_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text65.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text52.Focus()
			Text52.SelectionStart = 0
			Text52.SelectionLength = Len(Text52.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 52)
			FileClose(1)
		End If
		If KeyCode = 40 Then
			
			Text56.Focus()
			Text56.SelectionStart = 0
			Text56.SelectionLength = Len(Text56.Text)
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 56)
			FileClose(1)
		End If
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Each combo handler copies a fixed-length prefix of the chosen item into its text box: 3
	''' characters here, 1 for Combo2 to Combo5 and 2 for Combo6.
	''' </summary>
	Private Sub Combo1_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
		Text60.Text = Strings.Left(Combo1.Text, 3)
	End Sub
	
	Private Sub Combo2_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged
		Text47.Text = Strings.Left(Combo2.Text, 1)
	End Sub
	
	Private Sub Combo3_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo3.SelectedIndexChanged
		Text57.Text = Strings.Left(Combo3.Text, 1)
	End Sub
	
	Private Sub Combo4_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo4.SelectedIndexChanged
		Text58.Text = Strings.Left(Combo4.Text, 1)
	End Sub
	
	Private Sub Combo5_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo5.SelectedIndexChanged
		Text59.Text = Strings.Left(Combo5.Text, 1)
	End Sub
	
	Private Sub Combo6_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo6.SelectedIndexChanged
		Text48.Text = Strings.Left(Combo6.Text, 2)
	End Sub
	
	Private Sub Text66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text66.Click
		Text66.Focus()
		Text66.SelectionStart = 0
		Text66.SelectionLength = Len(Text66.Text)
	End Sub
	
	Private Sub Text66_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text66.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' F1
		Dim Fecha2 As Object
		Dim Fecha1 As Double
		Dim Dias_Bisiestos As Object, Dias_No_Bisiestos As Object
		Dim Bisiesto As Object, Meses As Object, Dias2 As Object
		Dim Mm As Short, Mes1 As Short, Aa As Short
		Dim Dd As Double
		Dim Mma As Object, M As Object
		Dim K As String
		Dim AV1 As String, AV2 As String, AV3 As String
		Dim Valor As Object
		Dim Anos As Double, Ano_Siguiente As Double, Anos_Bisiestos As Double, Anos_No_Bisiestos As Double
		Dim Dias_Totales As Double, DIAS As Double, Bisiesto2 As Double
		Dim Mes3 As Double, Mes_Anterior As Double, DIA As Double, Dias_Mes As Double
		Dim DIAFIN As String
		Dim DIA3 As String, MES31 As String, ANO31 As String
		' Only F1 (112) starts the calculation. The entry is cut to six characters before it is
		' checked.
		If KeyCode = 112 Then
			Text66.Text = Strings.Left(Text66.Text, 6)
		Else
			Exit Sub
		End If
		Dim FECHA As String
		If Val(Text66.Text) = 0 Then
			MsgBox("Debe teclear la fecha inicial de la incapacidad - faltas - permisos.")
			Text66.Text = ""
			Text67.Text = ""
			Text66.SelectionStart = 0
			Text66.SelectionLength = Len(Text66.Text)
			Exit Sub
		End If
		' The day count is inclusive of the start date. A value that reads as 0 or cannot be read
		' as a number clears both dates and stops.
		K = InputBox("Teclear Dias = ", "INCAPACIDAD - FALTAS - PERMISOS")
		If Val(K) = 0 Then
			Text66.Text = ""
			Text67.Text = ""
			Text66.SelectionStart = 0
			Text66.SelectionLength = Len(Text66.Text)
			Exit Sub
		End If
		FECHA = Text66.Text
		Mm = Val(Strings.Left(FECHA, 2))
		Mes1 = Val(Mid(FECHA, 3, 2))
		Aa = Val(Strings.Right(FECHA, 2))
		' Str puts a leading space before a positive number. Dropping that space and padding on
		' the left gives two digits, so 5 becomes "05" and the string comparisons below work.
		AV2 = Str(Mm)
		AV2 = Strings.Right(AV2, Len(AV2) - 1)
		AV2 = Strings.Right("00" + AV2, 2)
		AV3 = Str(Mes1)
		AV3 = Strings.Right(AV3, Len(AV3) - 1)
		AV3 = Strings.Right("00" + AV3, 2)
		AV1 = Str(Aa)
		AV1 = Strings.Right(AV1, Len(AV1) - 1)
		AV1 = Strings.Right("00" + AV1, 2)
		' VALIDA FECHA DE INGRESO
		If Len(FECHA) = 6 Then
			' The date is read as DDMMYY: AV2 is the day and AV3 the month. Day 31 is refused in
			' April, June, September and November, and a February day above 29 is refused. Feb 29
			' passes in any year. Dd = 0 means the date is valid.
			If AV2 > "31" Or AV2 < "01" Or AV3 > "12" Or AV3 < "01" Or AV1 < "00" Then
				Dd = 1
			Else
				If (AV3 = "04" Or AV3 = "06" Or AV3 = "09" Or AV3 = "11") And (AV2 = "31") Then
					Dd = 1
				Else
					If AV2 > "29" And AV3 = "02" Then
						Dd = 1
					Else
						FECHA = ""
						Dd = 0
					End If
				End If
			End If
		Else
			Dd = 1
		End If
		If Dd = 0 Then
		Else
			MsgBox("La fecha de Ingreso esta incorrecta")
			Text66.Text = ""
			Text67.Text = ""
			Text66.SelectionStart = 0
			Text66.SelectionLength = Len(Text66.Text)
			Exit Sub
		End If
		FECHA = Text66.Text
		GoTo LEER_FECHAS
SUMAR_DIAS: 
		' The start day already counts as day one, so K - 1 is added. For example, 15 March plus
		' 10 days ends on 24 March.
		Fecha1 = Fecha1 + Val(K) - 1
		Valor = 0
		' DIARIO's ByRef parameters return the year (Anos), the next-year offset, the month (Mes3)
		' and the day (DIA).
		DIARIO(Anos, Fecha1, Ano_Siguiente, Anos_Bisiestos, Anos_No_Bisiestos, Dias_Totales, DIAS, Bisiesto2, Mes3, Mes_Anterior, DIA, Dias_Mes)
		Mes_Anterior = 0
		Dias_Mes = 0
		DIA3 = Strings.Right("00" + Strings.Right(Str(DIA), Len(Str(DIA)) - 1), 2)
		MES31 = Strings.Right("00" + Strings.Right(Str(Mes3), Len(Str(Mes3)) - 1), 2)
		' The year is Anos + Ano_Siguiente, shown by its last two digits. For 2024, Str gives "
		' 2024" and the result is "24".
		ANO31 = Strings.Right("00" + Strings.Right(Str(Anos + Ano_Siguiente), 2), 2)
		DIAFIN = DIA3 + MES31 + ANO31
		Text67.Text = DIAFIN
		Exit Sub
LEER_FECHAS: 
		Mma = Val(Mid(FECHA, 1, 2))
		M = Val(Mid(FECHA, 3, 2))
		' The two-digit year is taken as 2000 to 2099, and every year divisible by 4 counts as a
		' leap year.
		Fecha2 = 2000 + Val(Strings.Right(FECHA, 2))
		If Fecha2 / 4 > Int(Fecha2 / 4) Then
			Bisiesto = 0
		Else
			Bisiesto = 1
		End If
		Fecha2 = Fecha2 - 1
		' M becomes the number of whole months already past. Meses is then the number of days in
		' those months, plus one from March on in a leap year.
		M = M - 1
		If M = 1 Then
			Meses = 31
		End If
		
		If M = 2 Then
			Meses = 59
		End If
		If M = 3 Then
			Meses = 90
		End If
		If M = 4 Then
			Meses = 120
		End If
		If M = 5 Then
			Meses = 151
		End If
		If M = 6 Then
			Meses = 181
		End If
		If M = 7 Then
			Meses = 212
		End If
		If M = 8 Then
			Meses = 243
		End If
		If M = 9 Then
			Meses = 273
		End If
		If M = 10 Then
			Meses = 304
		End If
		If M = 11 Then
			Meses = 334
		End If
		If M = 12 Then
			Meses = 365
		End If
		If M = 0 Then
			Meses = 0
		End If
		If Bisiesto = 1 And M > 1 Then
			Meses = Meses + 1
		End If
		Dias2 = Meses + Mma
		' Dias_Bisiestos is not truncated, so Fecha1 works out to Int(Fecha2 * 365.25 - 1 + day of
		' year). For 150324: Fecha2 = 2023, day of year = 60 + 15 = 75, so Fecha1 = Int(738900.75
		' - 1 + 75) = 738974.
		Dias_Bisiestos = Fecha2 / 4
		
		Dias_No_Bisiestos = Fecha2 - Dias_Bisiestos
		Fecha1 = (Dias_Bisiestos * 366 + Dias_No_Bisiestos * 365) - 1
		Fecha1 = Int(Fecha1 + Dias2)
		GoTo SUMAR_DIAS
	End Sub
	
	''' <summary>
	''' DIARIO turns the day serial DTN back into a date, using the same 365.25-day year and
	''' divisible-by-4 leap rule as LEER_FECHAS. Its results come back only through the ByRef
	''' parameters. Serial 738983 gives A11 2023 and AO 1; DT1 738899 leaves DIAS 84; the leap table
	''' puts day 84 in month 3 and subtracts 60, which gives 24 March 2024.
	''' </summary>
	Function DIARIO(ByRef A11 As Double, ByRef DTN As Double, ByRef AO As Double, ByRef AB1 As Double, ByRef AN1 As Double, ByRef DT1 As Double, ByRef DIAS As Double, ByRef B1 As Double, ByRef M1 As Double, ByRef J1 As Double, ByRef D1 As Double, ByRef J2 As Double) As Object
		A11 = Int(DTN / 365.25)
		' A11 is the whole part of the same quotient, so AO is 1 for any non-negative DTN.
		If DTN / 365.25 >= A11 Then
			AO = 1
		Else
			AO = 0
		End If
		
		AB1 = Int(A11 / 4)
		
		AN1 = A11 - AB1
		
		DT1 = AB1 * 366 + AN1 * 365 - 1
		
		' DIAS is the day of the year, from 1 up to 366.
		DIAS = DTN - DT1
		
		If (A11 + AO) / 4 > Int((A11 + AO) / 4) Then
			B1 = 0
		Else
			B1 = 1
		End If
		GoTo O2
O0: 
		' M1 keeps the month found. J1 then steps back to the previous month, so that O3 can load
		' into J2 the number of days before M1.
		M1 = J1
		J1 = J1 - 1
		GoTo O3
O1: 
		D1 = DIAS - J2
		GoTo O4
O2: 
		If B1 = 1 Then
			GoTo O11
		End If
		If DIAS >= 1 And DIAS <= 31 Then
			J1 = 1
		End If
		If DIAS >= 32 And DIAS <= 59 Then
			J1 = 2
		End If
		If DIAS >= 60 And DIAS <= 90 Then
			J1 = 3
		End If
		If DIAS >= 91 And DIAS <= 120 Then
			J1 = 4
		End If
		If DIAS >= 121 And DIAS <= 151 Then
			J1 = 5
		End If
		If DIAS >= 152 And DIAS <= 181 Then
			J1 = 6
		End If
		If DIAS >= 182 And DIAS <= 212 Then
			J1 = 7
		End If
		If DIAS >= 213 And DIAS <= 243 Then
			J1 = 8
		End If
		If DIAS >= 244 And DIAS <= 273 Then
			J1 = 9
		End If
		If DIAS >= 274 And DIAS <= 304 Then
			J1 = 10
		End If
		If DIAS >= 305 And DIAS <= 334 Then
			J1 = 11
		End If
		If DIAS >= 335 And DIAS <= 365 Then
			J1 = 12
		End If
		' In a non-leap year, day 366 rolls over to 1 January of the next year.
		If DIAS = 366 Then
			J1 = 1
			J2 = 0
			DIAS = 1
			A11 = A11 + 1
		End If
		GoTo O0
O11: 
		' This table is for leap years: from February on, each month's range is shifted by one
		' day.
		If DIAS >= 1 And DIAS <= 31 Then
			J1 = 1
		End If
		If DIAS >= 32 And DIAS <= 60 Then
			J1 = 2
		End If
		If DIAS >= 61 And DIAS <= 91 Then
			J1 = 3
		End If
		If DIAS >= 92 And DIAS <= 121 Then
			J1 = 4
		End If
		If DIAS >= 122 And DIAS <= 152 Then
			J1 = 5
		End If
		If DIAS >= 153 And DIAS <= 182 Then
			J1 = 6
		End If
		If DIAS >= 183 And DIAS <= 213 Then
			J1 = 7
		End If
		If DIAS >= 214 And DIAS <= 244 Then
			J1 = 8
		End If
		If DIAS >= 245 And DIAS <= 274 Then
			J1 = 9
		End If
		If DIAS >= 275 And DIAS <= 305 Then
			J1 = 10
		End If
		If DIAS >= 306 And DIAS <= 335 Then
			J1 = 11
		End If
		If DIAS >= 336 And DIAS <= 366 Then
			J1 = 12
		End If
		GoTo O0
O3: 
		If J1 = 1 Then
			J2 = 31
		End If
		If J1 = 2 Then
			J2 = 59
		End If
		If J1 = 3 Then
			J2 = 90
		End If
		If J1 = 4 Then
			J2 = 120
		End If
		If J1 = 5 Then
			J2 = 151
		End If
		If J1 = 6 Then
			J2 = 181
		End If
		If J1 = 7 Then
			J2 = 212
		End If
		If J1 = 8 Then
			J2 = 243
		End If
		If J1 = 9 Then
			J2 = 273
		End If
		If J1 = 10 Then
			J2 = 304
		End If
		If J1 = 11 Then
			J2 = 334
		End If
		If J1 = 12 Then
			J2 = 365
		End If
		If J1 = 0 Then
			J2 = 0
		End If
		
		If B1 = 1 And J1 > 1 Then
			J2 = J2 + 1
		End If
		GoTo O1
O4: 
	End Function
	
	Private Sub Text8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text8.TextChanged
		
	End Sub
	
	Private Sub Text70_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text70.TextChanged
		
	End Sub
	
	
	Private Sub Text8_ClientSizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text8.ClientSizeChanged
		
	End Sub
	
	Private Sub Text11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text11.TextChanged
		
	End Sub
	
	''' <summary>
	''' MsgBox returns 1 for OK. Any other answer closes every open file and goes straight to the
	''' reload at O1.
	''' </summary>
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Dim I As Object, AV1 As String, ARCHIVONOMINA As String, Valor As String
		
		Valor = MsgBox("BORRA LOS SALDOS DE LAS APORTACIONES A LA CAJA DE AHORROS", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxRight, "DESEA CONTINUAR.")
		If Valor = CStr(1) Then
		Else
			FileClose()
			GoTo O1
		End If
		
		Dim REGNOM As String
		' REGNOM is filled to 600 characters, so each fixed-length FileGet and FilePut moves
		' exactly one whole record.
		REGNOM = New String(" "c, 600)
		' The first field of MCIA.TXT supplies the code that picks which MSTNOM file is processed,
		' in the folder given by La400.Text.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, AV1)
		FileClose(1)
		ARCHIVONOMINA = "MSTNOM" + AV1 + ".TXT"
		
		FileOpen(1, ((La400.Text) & ARCHIVONOMINA), OpenMode.Random, , , 600)
		I = 1
		' The number of records is LOF / 600. An empty file skips the loop and goes straight to
		' the reload.
		If LOF(1) / 600 = 0 Then
			FileClose()
			GoTo O1
		End If
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
O0: 
		If I > LOF(1) / 600 Then
			FileClose()
			GoTo O1
		End If
		FileGet(1, REGNOM, I, True)
		
		' Characters 227 to 234 of each record are set to "    0.00", a right-aligned zero.
		' Nothing else in the record changes.
		Mid(REGNOM, 227, 8) = "    0.00"
		
		FilePut(1, REGNOM, I, True)
		
		ProgressBar1.Value = I
		I = I + 1
		GoTo O0
O1: 
		' Every exit path ends here, so the form is always reloaded with the new data.
		duro13_LOAD1(Me, New System.EventArgs())
	End Sub
	
	Private Sub Text74_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text74.Click
		FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 74)
		FileClose(1)
	End Sub
	
	''' <summary>
	''' Unlike the other key handlers, Text74 has no arrow-key moves; it only handles PageUp and
	''' PageDown in the mode named by Label1.
	''' </summary>
	Private Sub Text74_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text74.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 33 And Label1.Text = " C A M B I O S " Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 And Label1.Text = " C A M B I O S " Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
End Class
