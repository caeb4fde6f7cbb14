' Two lookup helpers that return their results through ByRef arguments rather than function
' values. Vacaciones rounds a fractional count up, copies it into VACA1 and maps it to a day
' allowance in DTT. DIAMES1 maps a month number to the cumulative day count at that month's end
' and that month's length, using a 365-day year. The two share no state and need no call order.
Partial Class duro18
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' No value is assigned to the function result, so callers must read the ByRef arguments; a
    ''' VACA above 55 or below 0 leaves DTT as passed in.
    ''' </summary>
    Public Function Vacaciones(ByRef VACA As Double, ByRef VACA1 As Double, ByRef DTT As Double)

        'Determinar los dias de vacaciones

        If Not Int(VACA) = VACA Then VACA = Int(VACA) + 1
        VACA1 = VACA

        If VACA = 1 Or VACA = 0 Then DTT = 12
        If VACA = 2 Then DTT = 14
        If VACA = 3 Then DTT = 16
        If VACA = 4 Then DTT = 18
        If VACA = 5 Then DTT = 20
        ' From 6 on, each band of five values adds 2 days, so 6-10 gives 22 and 51-55 gives 40.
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
    ''' <summary>
    ''' A ME1 outside 1-12 leaves J and N unchanged.
    ''' </summary>
    Public Function DIAMES1(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double)

        'DETERMINAR EN QUE MES ESTA EL DIA
        '=================================

        'J = DIAS DEL AÑO
        'ME = MES
        'N = DIAS DEL MES

        If ME1 = 1 Then
            J = 31
            N = 31
        End If

        If ME1 = 2 Then
            ' 59 = 31 + 28, since February is always 28 days here, with no leap years.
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

End Class
