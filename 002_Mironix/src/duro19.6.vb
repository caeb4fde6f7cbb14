' Date and number helpers for a form. One checks a six-character day-month-year string. Two
' right-align a rounded number in a fixed-width field, with two or three decimals. One gives a
' month's length and the day count through its end. Every helper returns its results through ByRef
' arguments, so callers read the changed variables.
Imports VB = Microsoft.VisualBasic
Partial Public Class duro19
    Inherits System.Windows.Forms.Form

    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    ''' <summary>
    ''' FIA is read as DDMMYY. C becomes 0 and FIA is cleared when the date passes; otherwise C
    ''' becomes 1 and FIA is left as it was. February 29 passes for any year.
    ''' </summary>
    Public Function FECHAS(ByRef FIA As String, ByRef C As Double)
        Dim D, M, A As Short
        Dim [ME], DI, AÑ As String
        D = Val(VB.Left(FIA, 2))
        M = Val(VB.Mid(FIA, 3, 2))
        A = Val(VB.Right(FIA, 2))
        DI = Str(D)
        DI = VB.Right(DI, Len(DI) - 1)
        DI = VB.Right("00" & DI, 2)
        [ME] = Str(M)
        [ME] = VB.Right([ME], Len([ME]) - 1)
        [ME] = VB.Right("00" & [ME], 2)
        AÑ = Str(A)
        AÑ = VB.Right(AÑ, Len(AÑ) - 1)
        AÑ = VB.Right("00" & AÑ, 2)
        If Len(FIA) <> 6 Then
            C = 1
            GoTo Salir
        End If
        ' Plain string comparison works because each part was padded to two digits. Non-numeric
        ' text parses as 0, giving "00", which fails the day or month test.
        If DI > "31" Or DI < "01" Or [ME] > "12" Or [ME] < "01" Or AÑ < "00" Then
            C = 1
            GoTo Salir
        End If
        If ([ME] = "04" Or [ME] = "06" Or [ME] = "09" Or [ME] = "11") And DI = "31" Then
            C = 1
            GoTo Salir
        End If
        If DI > "29" And [ME] = "02" Then
            C = 1
            GoTo Salir
        End If
        FIA = ""
        C = 0
Salir:
    End Function
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
        ' Rounds RUT to two decimals and drops Str's leading sign column. For example, RUT 3.5
        ' with T1 8 gives "3.5", then "     3.5", then "    3.50".
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = VB.Right(IM, Len(IM) - 1)
        IM = (VB.Right(Space(T1) + IM, T1))
        If Mid(IM, T1 - 2, 1) = "." Then
            GoTo Salir
        End If
        If Mid(IM, T1 - 1, 1) = "." Then
            IM = VB.Right(Space(T1) + IM & "0", T1)
        Else
            IM = VB.Right(Space(T1) + IM & ".00", T1)
        End If
Salir:
        ' The minus sign dropped above is written into the field's first column, not next to the
        ' digits.
        If RUT < 0 Then Mid$(IM, 1, 1) = "-"
    End Function
    Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
        ' Same steps as NUMEROS, but rounded and padded to three decimals.
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = VB.Right(IM, Len(IM) - 1)
        IM = (VB.Right(Space(T1) + IM, T1))
        If Mid(IM, T1 - 3, 1) = "." Then
            GoTo Salir
        End If
        If Mid(IM, T1 - 2, 1) = "." Then
            IM = VB.Right(Space(T1) + IM & "0", T1)
            GoTo Salir
        End If
        If Mid(IM, T1 - 1, 1) = "." Then
            IM = VB.Right(Space(T1) + IM & "00", T1)
            GoTo Salir
        End If
        IM = VB.Right(Space(T1) + IM & ".000", T1)
Salir:
        If RUT < 0 Then Mid$(IM, 1, 1) = "-"
    End Function
    ''' <summary>
    ''' Sets N to the month's days and J to the days from January 1 through that month's end in a
    ''' 365-day year. For example, 3 gives J 90 and N 31. Values outside 1 to 12 leave both
    ''' unchanged.
    ''' </summary>
    Public Function DIASMES(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double)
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
End Class
