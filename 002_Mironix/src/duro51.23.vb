' Turns a length of service into vacation days and a month number into day counts, returning every
' result through ByRef arguments rather than the function value.
Partial Public Class duro51
    Inherits Form

    Public Function Vacaciones(ByRef VACA As Double, ByRef VACA1 As Double, ByRef DTT As Double)
        'SE REDONDEAN LOS AÑOS Y MESES AL MES INMEDIATO SUPERIOR
        If Int(VACA) = VACA Then
        Else
            VACA = Int(VACA) + 1
        End If
        VACA1 = VACA
        '"EVALUA cuantos días de vacaciones corresponden"
        If VACA = 1 Or VACA = 0 Then DTT = 12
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
        ' Values above 55 or below 0 match no band, so DTT keeps whatever the caller passed in.
        If VACA >= 51 And VACA <= 55 Then DTT = 40
    End Function
    Public Function DIAMES1(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double)
        ' J counts days from the start of the year through the end of month ME1, with February
        ' taken as 28 days, and N is that month's length; for ME1 = 3, J = 31 + 28 + 31 = 90, and
        ' other values leave both unchanged.
        If ME1 = 1 Then
            J = 31
            N = 31
        End If
        If ME1 = 2 Then
            J = 59
            N = 28
        End If
        If ME1 = 3 Then '2
            J = 90
            N = 31
        End If
        If ME1 = 4 Then
            J = 120
            N = 30
        End If
        If ME1 = 5 Then '3
            J = 151
            N = 31
        End If
        If ME1 = 6 Then
            J = 181
            N = 30
        End If
        If ME1 = 7 Then '4
            J = 212
            N = 31
        End If
        If ME1 = 8 Then '5
            J = 243
            N = 31
        End If
        If ME1 = 9 Then
            J = 273
            N = 30
        End If
        If ME1 = 10 Then '6
            J = 304
            N = 31
        End If
        If ME1 = 11 Then
            J = 334
            N = 30
        End If
        If ME1 = 12 Then '7
            J = 365
            N = 31
        End If
    End Function
End Class
