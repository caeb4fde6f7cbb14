' Lets the user move between fields with the Up and Down arrow keys, and provides helpers that
' check a six-character date, look up the days in a month, and format numbers as fixed-width text.
' The helpers do not call one another. Each returns its result through a ByRef argument rather
' than a return value, so callers must pass variables and read them back afterwards.
Imports System.Math
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Key code 38 is the Up arrow and 40 is Down. Each move selects the whole text of the
        ' target, so the next keystroke overwrites the old value.
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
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
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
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
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
        ' Down on Combo2 keeps focus on Combo2 and reselects its text.
        If KeyCode = 40 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub
    Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        Dim A, b, mes As Short
        Dim mm2, mm, dd As String
        ' FUA is read as day, month, year, two digits each. Val gives 0 for non-digits, which then
        ' fails the "01" lower bound.
        b = Val(Microsoft.VisualBasic.Left(FUA, 2))
        mes = Val(Mid(FUA, 3, 2))
        A = Val(Microsoft.VisualBasic.Right(FUA, 2))
        ' Str puts a leading space before non-negative numbers. Stripping it and left-padding with
        ' zeros gives two-digit strings, so the string comparisons below order them like numbers.
        mm = Str(b)
        mm = Microsoft.VisualBasic.Right(mm, Len(mm) - 1)
        mm = Microsoft.VisualBasic.Right("00" & mm, 2)
        mm2 = Str(mes)
        mm2 = Microsoft.VisualBasic.Right(mm2, Len(mm2) - 1)
        mm2 = Microsoft.VisualBasic.Right("00" & mm2, 2)
        dd = Str(A)
        dd = Microsoft.VisualBasic.Right(dd, Len(dd) - 1)
        dd = Microsoft.VisualBasic.Right("00" & dd, 2)
        If Len(FUA) <> 6 Then
            CU = 1
            Exit Function
        End If
        If mm > "31" Or mm < "01" Or mm2 > "12" Or mm2 < "01" Or dd < "00" Then
            CU = 1
            Exit Function
        End If
        If ((mm2 = "04" Or mm2 = "06" Or mm2 = "09" Or mm2 = "11") And mm = "31") Then
            CU = 1
            Exit Function
        End If
        ' February accepts day 29 in every year. For "300298", day "30" is greater than "29" and
        ' the month is "02", so CU becomes 1.
        If mm > "29" And mm2 = "02" Then
            CU = 1
            Exit Function
        End If
        ' On success CU is 0 and the caller's FUA is cleared. Every failure sets CU to 1 and
        ' leaves FUA unchanged.
        FUA = ""
        CU = 0
    End Function
    Function DIAMES(ByRef MM1 As String, ByRef NI As String, ByRef MM As Double)
        ' The month is taken from characters 3–4 of NI. February is always 28, and a month outside
        ' "01"–"12" leaves MM unchanged.
        MM1 = Mid(NI, 3, 2)
        If MM1 = "01" Then MM = 31
        If MM1 = "02" Then MM = 28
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
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Rounds to two decimals with Int(x+0.5). Stripping Str's first character drops the space
        ' or the minus sign, and the result is right-aligned in width t.
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(t) & IM, t)
        ' The position of the point picks the padding. For 12.5 with t=8, "    12.5" has its point
        ' at t-1, so a "0" is added, giving "   12.50".
        If Mid(IM, t - 2, 1) = "." Then
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & "0", t)
        Else
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & ".00", t)
        End If
        ' A negative sign is written into the leftmost column, not beside the digits. For -3.2
        ' with t=6 the result is "- 3.20".
        If (RUT < 0) Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Uses the same steps as NUMEROS but with three decimals, so the point is checked at t-3,
        ' t-2 and t-1.
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(t) & IM, t)
        If Mid(IM, t - 3, 1) = "." Then
        Else
            If Mid(IM, t - 2, 1) = "." Then
                IM = Microsoft.VisualBasic.Right(Space(t) & IM & "0", t)
            Else
                If Mid(IM, t - 1, 1) = "." Then
                    IM = Microsoft.VisualBasic.Right(Space(t) & IM & "00", t)
                Else
                    IM = Microsoft.VisualBasic.Right(Space(t) & IM & ".000", t)
                End If
            End If
        End If
        If (RUT < 0) Then
            Mid(IM, 1, 1) = "-"
        End If

    End Function

    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

End Class
