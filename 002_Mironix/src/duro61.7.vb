' Date and number helpers for the duro61 form; every routine hands back its results through ByRef
' parameters rather than a return value. DIARIO splits a running day count into years, month and
' day of month, using the same non-leap month-end totals that DIAMES supplies. Vacaciones1 maps
' whole years of service to a number of vacation days. The NUMEROS routines turn a Double into a
' right-justified fixed-width string with two or three decimals. None of them reads or writes form
' fields, so they can be called in any order.
Imports System.Data.OleDb
Imports System.Math
Imports vb = Microsoft.VisualBasic
Imports ADODB

Partial Friend Class duro61
	Inherits System.Windows.Forms.Form

	'esta funcion calcula los dias julianos de acuerdo al mes.
	Function DIAMES(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double)
		' J gets the non-leap day total through the end of month ME1 and N gets that month's
		' length, e.g. ME1 = 3 gives J = 90 and N = 31; for ME1 outside 1 to 12 both keep their
		' incoming values.
		If ME1 = 1 Then
			J = 31
			N = 31
		End If
		If ME1 = 2 Then
			J = 59
			N = 28
		End If
		If ME1 = 3 Then
			J = 90
			N = 31
		End If
		If ME1 = 4 Then
			J = 120
			N = 30
		End If
		If ME1 = 5 Then
			J = 151
			N = 31
		End If
		If ME1 = 6 Then
			J = 181
			N = 30
		End If
		If ME1 = 7 Then
			J = 212
			N = 31
		End If
		If ME1 = 8 Then
			J = 243
			N = 31
		End If
		If ME1 = 9 Then
			J = 273
			N = 30
		End If
		If ME1 = 10 Then
			J = 304
			N = 31
		End If
		If ME1 = 11 Then
			J = 334
			N = 30
		End If
		If ME1 = 12 Then
			J = 365
			N = 31
		End If
	End Function
	'esta funcion calcula vacaciones 1
	Function Vacaciones1(ByRef VACA As Double, ByRef VACA1 As Double, ByRef TABL As Double, ByRef DTT As Double)
		' Int floors the years, so 7.6 becomes 7 and maps to 22 days; VACA1 receives the floored
		' value.
		If Int(VACA) = VACA Then
		Else
			VACA = Int(VACA)
		End If
		VACA1 = VACA

		If VACA = 0 Then
			MsgBox("EL TRABAJADOR NO HA CUMPLIDO EL AÑO")
			DTT = 0
		End If
		' Years 1 to 5 add two days each to a base of 12, then each five-year band adds two more,
		' up to 40 for 51 to 55; above 55 or below 0 DTT keeps the value passed in.
		If VACA = 1 Then DTT = 12
		If VACA = 2 Then DTT = 14
		If VACA = 3 Then DTT = 16
		If VACA = 4 Then DTT = 18
		If VACA = 5 Then DTT = 20
		If VACA >= 6 And VACA <= 10 Then DTT = 22
		If VACA >= 11 And VACA <= 15 Then DTT = 24
		If VACA >= 16 And VACA <= 20 Then DTT = 26
		If VACA >= 21 And VACA <= 25 Then DTT = 28
		If VACA >= 26 And VACA <= 30 Then DTT = 30
		If VACA >= 31 And VACA <= 35 Then DTT = 32
		If VACA >= 36 And VACA <= 40 Then DTT = 34
		If VACA >= 41 And VACA <= 45 Then DTT = 36
		If VACA >= 46 And VACA <= 50 Then DTT = 38
		If VACA >= 51 And VACA <= 55 Then DTT = 40
	End Function
	Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
		' Rounds half up to two decimals, then drops the first character Str yields, which is the
		' leading space or minus sign; the sign is put back in column 1 at the end, so -3.5 with
		' width 8 becomes "-   3.50".
		IM = Str((Int(RUT * 100 + 0.5)) / 100)
		IM = vb.Right(IM, Len(IM) - 1)
		IM = vb.Right(Space(T1) & IM, T1)
		' The position of the decimal point decides the padding: "3.5" gets one zero appended and
		' "3" gets ".00".
		If Mid(IM, T1 - 2, 1) = "." Then
		ElseIf Mid(IM, T1 - 1, 1) = "." Then
			IM = vb.Right(Space(T1) & IM & "0", T1)
		Else
			IM = vb.Right(Space(T1) & IM & ".00", T1)

		End If
		If (RUT < 0) Then Mid(IM, 1, 1) = "-"

	End Function
	Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)

		' Unlike NUMEROS there is no rounding, and padding aims at three decimals, so 2.5 becomes
		' "2.500".
		IM = Str(RUT)
		IM = vb.Right(IM, Len(IM) - 1)
		IM = vb.Right(Space(t) & IM, t)
		If Mid(IM, t - 3, 1) = "." Then
		Else
			If Mid(IM, t - 2, 1) = "." Then
				IM = vb.Right(Space(t) & IM & "0", t)
			Else
				If Mid(IM, t - 1, 1) = "." Then
					IM = vb.Right(Space(t) & IM & "00", t)
				Else
					IM = vb.Right(Space(t) & IM & ".000", t)
				End If
			End If
		End If
		If (RUT < 0) Then Mid(IM, 1, 1) = "-"
	End Function
	' funcion para numeros
	Function NUMEROS2(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
		' Same rounding and two-decimal padding as NUMEROS.
		IM = Str((Int(RUT * 100 + 0.5)) / 100)
		IM = vb.Right(IM, Len(IM) - 1)
		IM = vb.Right(Space(t) & IM, t)
		If Mid(IM, t - 2, 1) = "." Then
		ElseIf Mid(IM, t - 1, 1) = "." Then
			IM = vb.Right(Space(t) & IM & "0", t)
		Else
			IM = vb.Right(Space(t) & IM & ".00", t)
		End If
		If (RUT < 0) Then Mid(IM, 1, 1) = "-"

	End Function
	Function DIARIO(ByRef A11 As Double, ByRef DTN As Double, ByRef AO As Double, ByRef AB1 As Double, ByRef AN1 As Double, ByRef DT1 As Double, ByRef DIAS2 As Double, ByRef B11 As Double, ByRef M11 As Double, ByRef J1 As Double, ByRef D1 As Double, ByRef J2 As Double)
		' A11 counts whole years in DTN; with every fourth year taken as 366 days, DT1 is the day
		' count before the current year and DIAS2 is the day number within it.
		A11 = Int(DTN / 365.25)
		' Int never exceeds its argument, so AO is 1 for any DTN and B11 tests whether year A11 +
		' 1 is a multiple of 4.
		If DTN / 365.25 >= A11 Then AO = 1 Else AO = 0
		AB1 = Int(A11 / 4)
		AN1 = A11 - AB1
		DT1 = AB1 * 366 + AN1 * 365 - 1
		DIAS2 = DTN - DT1
		If Int((A11 + AO) / 4) < ((A11 + AO) / 4) Then
			B11 = 0
		Else
			B11 = 1
		End If
		' Worked case: DTN = 400 gives A11 = 1, DT1 = 364, DIAS2 = 36 and B11 = 0, so the month is
		' 2 and D1 = 36 - 31 = 5.
		If B11 <> 1 Then
			If DIAS2 >= 1 And DIAS2 <= 31 Then J1 = 1
			If DIAS2 >= 32 And DIAS2 <= 59 Then J1 = 2
			If DIAS2 >= 60 And DIAS2 <= 90 Then J1 = 3
			If DIAS2 >= 91 And DIAS2 <= 120 Then J1 = 4
			If DIAS2 >= 121 And DIAS2 <= 151 Then J1 = 5
			If DIAS2 >= 152 And DIAS2 <= 181 Then J1 = 6
			If DIAS2 >= 182 And DIAS2 <= 212 Then J1 = 7
			If DIAS2 >= 213 And DIAS2 <= 243 Then J1 = 8
			If DIAS2 >= 244 And DIAS2 <= 273 Then J1 = 9
			If DIAS2 >= 274 And DIAS2 <= 304 Then J1 = 10
			If DIAS2 >= 305 And DIAS2 <= 334 Then J1 = 11
			If DIAS2 >= 335 And DIAS2 <= 365 Then J1 = 12
			' Day 366 in a non-leap year rolls over to day 1 of month 1 of the next year.
			If DIAS2 = 366 Then
				J1 = 1
				J2 = 0
				DIAS2 = 1
				A11 = A11 + 1
			End If
		Else
			If DIAS2 >= 1 And DIAS2 <= 31 Then J1 = 1
			If DIAS2 >= 32 And DIAS2 <= 60 Then J1 = 2
			If DIAS2 >= 61 And DIAS2 <= 91 Then J1 = 3
			If DIAS2 >= 92 And DIAS2 <= 121 Then J1 = 4
			If DIAS2 >= 122 And DIAS2 <= 152 Then J1 = 5
			If DIAS2 >= 153 And DIAS2 <= 182 Then J1 = 6
			If DIAS2 >= 183 And DIAS2 <= 213 Then J1 = 7
			If DIAS2 >= 214 And DIAS2 <= 244 Then J1 = 8
			If DIAS2 >= 245 And DIAS2 <= 274 Then J1 = 9
			If DIAS2 >= 275 And DIAS2 <= 305 Then J1 = 10
			If DIAS2 >= 306 And DIAS2 <= 335 Then J1 = 11
			If DIAS2 >= 336 And DIAS2 <= 366 Then J1 = 12
		End If
		' M11 keeps the month; J1 then becomes the previous month so J2 is the day count before
		' this month, one more from March on in a leap year. If DIAS2 fits no range, J1 keeps its
		' incoming value.
		M11 = J1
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
		If B11 = 1 And J1 > 1 Then J2 = J2 + 1
		D1 = DIAS2 - J2
	End Function
	Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged
	End Sub
	''' <summary>
	''' Holds a control's position, size and font size.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
End Class
