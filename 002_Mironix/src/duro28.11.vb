' Helpers that validate six-digit day-month-year text, count a month's days and format numbers as
' right-aligned text with fixed decimals. No function sets a return value, so every result comes
' back through the ByRef arguments, and callers must pass variables rather than expressions.
Imports ADODB
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    Public Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        Dim DD, MM, AA As String
        Dim D, M, A As Short
        ' Splits FUA into day, month and year. AA ends up holding the day, MM the month and DD the
        ' year, each padded to two digits after Str's leading space is dropped.
        D = Val(Strings.Left(FUA, 2)) : M = Val(Mid(FUA, 3, 2)) : A = Val(Strings.Right(FUA, 2))
        AA = Str(D)
        AA = Strings.Right(AA, Len(AA) - 1)
        AA = Strings.Right("00" + AA, 2)
        MM = Str(M)
        MM = Strings.Right(MM, Len(MM) - 1)
        MM = Strings.Right("00" + MM, 2)
        DD = Str(A)
        DD = Strings.Right(DD, Len(DD) - 1)
        DD = Strings.Right("00" + DD, 2)

        If Len(FUA) = 6 Then
            ' Two-digit padded strings compare in numeric order, so a day of "00" or "32" fails,
            ' and February allows day 29 in any year. Example: "310497" fails the next check
            ' because April has 30 days.
            If AA > "31" Or AA < "01" Or MM > "12" Or MM < "01" Or DD < "00" Then CU = 1 : GoTo 650
            If (MM = "04" Or MM = "06" Or MM = "09" Or MM = "11") And AA = "31" Then CU = 1 : GoTo 650
            If AA > "29" And MM = "02" Then CU = 1 : GoTo 650
            ' Success is signalled by CU = 0 and an emptied FUA, while any failure leaves FUA as
            ' given with CU = 1.
            FUA = ""
            CU = 0
        Else
            CU = 1
        End If
650:
    End Function
    Public Function DIAMES(ByRef MM1 As String, ByRef NI As String, ByRef MM As Double)
        MM1 = Mid(NI, 3, 2)
        If MM1 = "01" Then MM = 31
        ' February gives 29 when the number in NI's first two characters divides by 4, and a month
        ' outside 01-12 leaves MM unchanged.
        If MM1 = "02" Then MM = IIf(Val(Strings.Left(NI, 2)) Mod 4 = 0, 29, 28)
        If MM1 = "03" Then MM = 31
        If MM1 = "04" Then MM = 30
        If MM1 = "05" Then MM = 31
        If MM1 = "06" Then MM = 30
        If MM1 = "07" Then MM = 31
        If MM1 = "08" Then MM = 31
        If MM1 = "09" Then MM = 30
        If MM1 = "10" Then MM = 31
        If MM1 = "11" Then MM = 30
        If MM1 = "12" Then MM = 31

    End Function
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)

        ' Rounds half up to cents. Example: RUT 3.5 and t 8 give "     3.5", where the dot sits at
        ' t-1, so one zero is appended to make "    3.50".
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Drops Str's leading space, or the minus sign, which is restored before the digits below.
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) + IM, t)
        If Mid(IM, t - 2, 1) = "." Then
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) + IM + "0", t)
        Else
            IM = Strings.Right(Space(t) + IM + ".00", t)
        End If
        If RUT < 0 Then
            ' Puts the sign back before the digits, widening past t rather than cutting the number
            ' when it no longer fits.
            IM = Strings.Right(Space(t) + "-" + LTrim(IM), Math.Max(t, Len(LTrim(IM)) + 1))
        End If

    End Function
    Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)

        ' Same as NUMEROS but with three decimals, where the dot's position from the right decides
        ' how many zeros are appended.
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) + IM, t)
        If Mid(IM, t - 3, 1) = "." Then
        ElseIf Mid(IM, t - 2, 1) = "." Then
            IM = Strings.Right(Space(t) + IM + "0", t)
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) + IM + "00", t)
        Else
            IM = Strings.Right(Space(t) + IM + ".000", t)
        End If
        If RUT < 0 Then
            IM = Strings.Right(Space(t) + "-" + LTrim(IM), Math.Max(t, Len(LTrim(IM)) + 1))
        End If

    End Function

End Class
