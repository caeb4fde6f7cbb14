' Handles part of a form's input. Three option buttons each write a period number into a file
' named from the first value in MCIA.TXT, zero four RECORD files in the working folder, and reload
' the form through duro21_load1. The two date boxes are checked on Enter by FECHAS before focus
' moves on, and Enter and the arrow keys walk focus through Text1, Text2, Text3, Combo1, Text5,
' Text4 and Command6. The remaining functions return their results through ByRef parameters:
' NUMEROS formats a number into a fixed-width field, DIASEM and DIACAT map a day count to a
' weekday name and an offset, and DIARIO splits a day count into year, month and day.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class duro21
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds a control's left, top, width, height and font size as Single values; the two
	''' structures below carry the same five values under suffixed field names.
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
	''' <summary>
	''' CheckedChanged also fires when a button is cleared, so the work runs only for the button
	''' that became checked. Option8 and Option9 repeat these steps but write 4 and 5 instead of 3.
	''' </summary>
	Private Sub Option7_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option7.CheckedChanged
		Dim c1 As String
		If eventSender.Checked Then
			
			' Every file here uses number 1, so it must not already be open, and each file is
			' closed before the next FileOpen.
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, c1)
			FileClose(1)
				
			' La400.Text is joined to the name with no separator added, so it must end with one. A
			' value of 07 in MCIA.TXT gives La400.Text & "PERIOD07.TXT". Output mode replaces the
			' file's contents.
			FileOpen(1, La400.Text & "PERIOD" & c1 & ".TXT", OpenMode.Output)
			PrintLine(1, 3)
			FileClose(1)
			
			' The four RECORD files are rewritten with zero before duro21_load1 runs.
			FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, "0")
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			' Reloads the form by calling its load handler directly with an empty EventArgs.
			duro21_load1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option8_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option8.CheckedChanged
		Dim c1 As String
		If eventSender.Checked Then
			
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, c1)
			FileClose(1)
			
			FileOpen(1, La400.Text & "PERIOD" & c1 & ".TXT", OpenMode.Output)
			PrintLine(1, 4)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, "0")
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			duro21_load1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option9_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option9.CheckedChanged
		Dim c1 As String
		If eventSender.Checked Then
			
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, c1)
			FileClose(1)
			
			FileOpen(1, La400.Text & "PERIOD" & c1 & ".TXT", OpenMode.Output)
			PrintLine(1, 5)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, "0")
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			duro21_load1(Me, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' On Enter (13), Text1 is checked as a date through FECHAS. C is a local copy, so when FECHAS
	''' clears its string on success, the text box is not cleared.
	''' </summary>
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim c1 As Double
		Select Case KeyAscii
			Case 13
				Dim C As String = Text1.Text
				FECHAS(C, c1)
				' FECHAS sets c1 to 0 for an accepted date and to 1 otherwise. On success, focus
				' moves on with the whole text selected so that typing replaces it. On failure, a
				' message is shown and Text1 is selected again.
				If c1 = 0 Then
					Text2.Focus()
					Text2.SelectionStart = 0
					Text2.SelectionLength = Len(Text2.Text)
				Else
					MsgBox("La fecha Inicial esta incorrecta")
					Text1.Focus()
					Text1.SelectionStart = 0
					Text1.SelectionLength = Len(Text1.Text)
				End If
		End Select
		' The key is written back unchanged and is marked handled only when KeyAscii is 0, so
		' Enter and every other key still reach the box.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Performs the same check as Text1_KeyPress, for the final date, and moves on to Text3 when
	''' FECHAS accepts it.
	''' </summary>
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim c2 As Double
		Select Case KeyAscii
			Case 13
				Dim C As String = Text2.Text
				FECHAS(C, c2)
				If c2 = 0 Then
					Text3.Focus()
					Text3.SelectionStart = 0
					Text3.SelectionLength = Len(Text3.Text)
				Else
                    MsgBox("La fecha Final esta incorrecta")
					Text2.Focus()
					Text2.SelectionStart = 0
					Text2.SelectionLength = Len(Text2.Text)
				End If
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter moves on here without any check. The Enter order is Text3 to Combo1, Text5 to
		' Text4, and Text4 to Command6.
		If KeyAscii = 13 Then Combo1.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Command6.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		' KeyData \ &H10000 shifts the modifier bits down, so Shift is 1, Control is 2 and Alt is
		' 4, combined bitwise.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up arrow (38) returns to Text5 with its text selected; down arrow (40) goes to Command6.
		If KeyCode = 38 Then
			Text5.Focus()
			Text5.SelectionStart = 0
			Text5.SelectionLength = Len(Text5.Text)
		End If
		If KeyCode = 40 Then Command6.Focus()
	End Sub
	Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Text4.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up arrow keeps focus on Text1 and reselects its text. Page Up (33) and Page Down (34)
		' run the Command3 and Command4 click handlers directly.
		If KeyCode = 38 Then
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
		End If
		If KeyCode = 40 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		If KeyCode = 33 Then Command3_Click(Command3, New System.EventArgs())
		If KeyCode = 34 Then Command4_Click(Command4, New System.EventArgs())
	End Sub
	''' <summary>
	''' Arrow keys follow the same chain as Enter and select the whole text of the control they
	''' reach. They do not run FECHAS, so a date can be left without being checked.
	''' </summary>
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
		End If
		If KeyCode = 40 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
	End Sub
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		If KeyCode = 40 Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
	End Sub
	Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
		If KeyCode = 40 Then
			Text5.Focus()
			Text5.SelectionStart = 0
			Text5.SelectionLength = Len(Text5.Text)
		End If
	End Sub
	Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
		If KeyCode = 40 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
	End Sub
	''' <summary>
	''' Checks a six-character date string and reports the result through C: 0 when accepted and 1
	''' when rejected. On acceptance it also clears FIA through ByRef. No return value is set, so
	''' callers read C.
	''' </summary>
	Function FECHAS(ByRef FIA As String, ByRef C As Double)
        Dim ANO As String
        Dim MES As String
        Dim dia As String
		Dim ANOP, MESP, DIAP As Short
		
		' Splits the string into three two-character pairs and reads each with Val; a non-numeric
		' pair reads as 0.
		ANOP = Val(VB.Left(FIA, 2))
		MESP = Val(Mid(FIA, 3, 2))
		DIAP = Val(VB.Right(FIA, 2))
		' Str puts a sign position in front of the number, and the next line drops it. Padding
		' with "00" then restores two digits: "07" reads as 7, becomes " 7", then "7", then "07".
		ANO = Str(ANOP)
		ANO = VB.Right(ANO, Len(ANO) - 1)
		ANO = VB.Right("00" & ANO, 2)
		MES = Str(MESP)
		MES = VB.Right(MES, Len(MES) - 1)
		MES = VB.Right("00" & MES, 2)
		dia = Str(DIAP)
		dia = VB.Right(dia, Len(dia) - 1)
		dia = VB.Right("00" & dia, 2)
		
		' Length is tested after parsing, so an empty or short string still passes through Val and
		' Mid without error and is rejected here.
		If Len(FIA) <> 6 Then
			C = 1
		Else
			' Two-digit strings sort like the numbers they hold. The first pair must lie in 01–31
			' and the middle pair in 01–12, while the last pair is compared only with "00".
			If (ANO > "31") Or (ANO < "01") Or (MES > "12") Or (MES < "01") Or (dia < "00") Then
				C = 1
			Else
				' The first pair is then checked against the middle pair as a day of month: 31 is
				' rejected for months 04, 06, 09 and 11, and anything above 29 for month 02. So
				' "310412" fails and "290215" passes.
				If ((MES = "04") Or (MES = "06") Or (MES = "09") Or (MES = "11")) And (ANO = "31") Then
					C = 1
				Else
					If ANO > "29" And MES = "02" Then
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
	''' Formats RUT right-aligned in a field T1 characters wide with two decimals and returns it in
	''' IM. T1 must be at least 3, because Mid is called with start T1 - 2 and a start below 1
	''' raises an error.
	''' </summary>
	Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
		' Str puts a space before a non-negative value and a minus before a negative one. Dropping
		' the first character removes either, and the sign is restored below.
		IM = Str(RUT)
		IM = VB.Right(IM, Len(IM) - 1)
		IM = VB.Right(Space(T1) & IM, T1)
		' The position of the point decides the padding: one decimal gets "0" and no point gets
		' ".00". With T1 = 8, 12.5 becomes "   12.50" and 7 becomes "    7.00".
		If Mid(IM, T1 - 2, 1) = "." Then
		ElseIf Mid(IM, T1 - 1, 1) = "." Then 
			IM = VB.Right(Space(T1) & IM & "0", T1)
		Else
			IM = VB.Right(Space(T1) & IM & ".00", T1)
		End If
		' The minus overwrites the first column of the field, which is a pad space only when the
		' number is shorter than T1.
		If RUT < 0 Then
			Mid(IM, 1, 1) = "-"
		End If
		
	End Function
    ''' <summary>
    ''' C counts whole weeks in DT, DD1 is the day count where the current week starts, and E1 is
    ''' the remainder 0–6, with 0 giving DOMINGO. s is 8 plus ten times E1. For DT = 45, C = 6, DD1
    ''' = 42 and E1 = 3, giving MIERCOLES and 38. Int rounds down, so a negative DT still yields E1
    ''' in 0–6.
    ''' </summary>
    Function DIASEM(ByRef C As Double, ByRef DT As Double, ByRef DD1 As Double, ByRef DIS As String, ByRef E1 As Double, ByRef s As Double)
        C = VB.Int(DT / 7)
        DD1 = C * 7
        E1 = Int(DT - DD1)
        If E1 = 0 Then
            DIS = "DOMINGO"
            s = 8
        End If
        If E1 = 1 Then
            DIS = "LUNES"
            s = 18
        End If
        If E1 = 2 Then
            DIS = "MARTES"
            s = 28
        End If
        If E1 = 3 Then
            DIS = "MIERCOLES"
            s = 38
        End If
        If E1 = 4 Then
            DIS = "JUEVES"
            s = 48
        End If
        If E1 = 5 Then
            DIS = "VIERNES"
            s = 58
        End If
        If E1 = 6 Then
            DIS = "SABADO"
            s = 68
        End If
    End Function
    ''' <summary>
    ''' Works like DIASEM but over a 14-day cycle. E1 runs 0–13, and E1 and E1 + 7 give the same
    ''' name and s. For DT = 24, C = 1, DD1 = 14 and E1 = 10, giving MIERCOLES and 38.
    ''' </summary>
    Function DIACAT(ByRef C As Double, ByRef DT As Double, ByRef DD1 As Double, ByRef DIS As String, ByRef E1 As Double, ByRef s As Double)
        C = VB.Int(DT / 14)
        DD1 = C * 14
        E1 = Int(DT - DD1)
        If E1 = 0 Then
            DIS = "DOMINGO"
            s = 8
        End If
        If E1 = 1 Then
            DIS = "LUNES"
            s = 18
        End If
        If E1 = 2 Then
            DIS = "MARTES"
            s = 28
        End If
        If E1 = 3 Then
            DIS = "MIERCOLES"
            s = 38
        End If
        If E1 = 4 Then
            DIS = "JUEVES"
            s = 48
        End If
        If E1 = 5 Then
            DIS = "VIERNES"
            s = 58
        End If
        If E1 = 6 Then
            DIS = "SABADO"
            s = 68
        End If
        If E1 = 7 Then
            DIS = "DOMINGO"
            s = 8
        End If
        If E1 = 8 Then
            DIS = "LUNES"
            s = 18
        End If
        If E1 = 9 Then
            DIS = "MARTES"
            s = 28
        End If
        If E1 = 10 Then
            DIS = "MIERCOLES"
            s = 38
        End If
        If E1 = 11 Then
            DIS = "JUEVES"
            s = 48
        End If
        If E1 = 12 Then
            DIS = "VIERNES"
            s = 58
        End If
        If E1 = 13 Then
            DIS = "SABADO"
            s = 68
        End If
    End Function
    ''' <summary>
    ''' Splits a day count DTN, where 0 is day 1 of month 1 of year 0, into year A11, day of year
    ''' DIAS, month M1 and day of month D1. A year is a leap year when A11 + 1 is a multiple of 4.
    ''' The working values are also returned by reference.
    ''' </summary>
    Function DIARIO(ByRef A11 As Double, ByRef DTN As Double, ByRef AO As Double, ByRef AB1 As Double, ByRef AN1 As Double, ByRef DT1 As Double, ByRef DIAS As Double, ByRef B1 As Double, ByRef M1 As Double, ByRef J1 As Double, ByRef D1 As Double, ByRef J2 As Double)
        A11 = VB.Int(DTN / 365.25)
        ' A11 is the floor of this same quotient, so the test always holds and AO is 1.
        If DTN / 365.25 >= A11 Then AO = 1 Else AO = 0
        AB1 = VB.Int(A11 / 4)
        AN1 = A11 - AB1
        ' DT1 is the number of days before year A11, minus one, which makes DIAS 1-based. For A11
        ' = 4 there are 1461 days before the year, so DT1 is 1460.
        DT1 = AB1 * 366 + AN1 * 365 - 1
        DIAS = DTN - DT1
        ' B1 is 1 for year indexes 3, 7, 11 and so on, and selects the table with a 29-day
        ' February.
        If (A11 + AO) / 4 > VB.Int((A11 + AO) / 4) Then B1 = 0 Else B1 = 1
        If B1 <> 1 Then
            If DIAS >= 1 And DIAS <= 31 Then J1 = 1
            If DIAS >= 32 And DIAS <= 59 Then J1 = 2
            If DIAS >= 60 And DIAS <= 90 Then J1 = 3
            If DIAS >= 91 And DIAS <= 120 Then J1 = 4
            If DIAS >= 121 And DIAS <= 151 Then J1 = 5
            If DIAS >= 152 And DIAS <= 181 Then J1 = 6
            If DIAS >= 182 And DIAS <= 212 Then J1 = 7
            If DIAS >= 213 And DIAS <= 243 Then J1 = 8
            If DIAS >= 244 And DIAS <= 273 Then J1 = 9
            If DIAS >= 274 And DIAS <= 304 Then J1 = 10
            If DIAS >= 305 And DIAS <= 334 Then J1 = 11
            If DIAS >= 335 And DIAS <= 365 Then J1 = 12
            ' Dividing by 365.25 can leave A11 one year short on a year's first day. For example,
            ' DTN = 365 gives A11 = 0 and DIAS = 366, which is corrected to day 1 of year 1.
            If DIAS = 366 Then
                J1 = 1
                J2 = 0
                DIAS = 1
                A11 = A11 + 1
            End If
        Else
            If DIAS >= 1 And DIAS <= 31 Then J1 = 1
            If DIAS >= 32 And DIAS <= 60 Then J1 = 2
            If DIAS >= 61 And DIAS <= 91 Then J1 = 3
            If DIAS >= 92 And DIAS <= 121 Then J1 = 4
            If DIAS >= 122 And DIAS <= 152 Then J1 = 5
            If DIAS >= 153 And DIAS <= 182 Then J1 = 6
            If DIAS >= 183 And DIAS <= 213 Then J1 = 7
            If DIAS >= 214 And DIAS <= 244 Then J1 = 8
            If DIAS >= 245 And DIAS <= 274 Then J1 = 9
            If DIAS >= 275 And DIAS <= 305 Then J1 = 10
            If DIAS >= 306 And DIAS <= 335 Then J1 = 11
            If DIAS >= 336 And DIAS <= 366 Then J1 = 12
        End If
        ' M1 keeps the month. J1 becomes the number of full months before it, and J2 the days
        ' those months hold, plus one after February in a leap year.
        M1 = J1
        J1 = J1 - 1
        If J1 = 1 Then J2 = 31
        If J1 = 2 Then J2 = 59
        If J1 = 3 Then J2 = 90
        If J1 = 4 Then J2 = 120
        If J1 = 5 Then J2 = 151
        If J1 = 6 Then J2 = 181
        If J1 = 7 Then J2 = 212
        If J1 = 8 Then J2 = 243
        If J1 = 9 Then J2 = 273
        If J1 = 10 Then J2 = 304
        If J1 = 11 Then J2 = 334
        If J1 = 12 Then J2 = 365
        If J1 = 0 Then J2 = 0
        If B1 = 1 And J1 > 1 Then J2 = J2 + 1
        ' For DTN = 1155: A11 = 3, DIAS = 61 and B1 = 1, so M1 = 3, J2 = 60 and D1 = 1, the first
        ' of March.
        D1 = DIAS - J2
        Exit Function
    End Function
	Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
		
	End Sub
End Class
