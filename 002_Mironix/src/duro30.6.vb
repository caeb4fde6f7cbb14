' Holds helper routines that give their results through ByRef arguments rather than return values:
' a DDMMYY date check, fixed-width number formatting to two or three decimals, month-to-day
' lookups for a non-leap year, and a mapping from years counted to a day allowance. The form's
' button handler overwrites RECORD1.TXT in the current directory with the value 1, sets RC to 0
' and then calls imprimir1.
Partial Friend Class duro30
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    ''' <summary>
    ''' Takes FUA as DDMMYY and sets CU to 1 when it fails a check; on success it clears FUA and
    ''' sets CU to 0. Each part is turned back into a zero-padded two-digit string, so plain string
    ''' comparisons order them like numbers. For example, "310490" fails because April has no 31st,
    ''' while "150290" passes.
    ''' </summary>
    Public Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        Dim DIA, MES, ANO As Short
        Dim X1, X0, Y1, Y0 As String
        DIA = Val(Strings.Left(FUA, 2))
        MES = Val(Mid(FUA, 3, 2))
        ANO = Val(Strings.Right(FUA, 2))
        Y0 = Str(DIA)
        ' Str puts a leading space before a non-negative number, and this drops that first
        ' character.
        Y0 = Strings.Right(Y0, Len(Y0) - 1)
        Y0 = Strings.Right("00" & Y0, 2)
        X0 = Str(MES)
        X0 = Strings.Right(X0, Len(X0) - 1)
        X0 = Strings.Right("00" & X0, 2)
        Y1 = Str(ANO)
        Y1 = Strings.Right(Y1, Len(Y1) - 1)
        Y1 = Strings.Right("00" & Y1, 2)
        If Len(FUA) <> 6 Then
            CU = 1
        ElseIf Y0 > "31" Or Y0 < "01" Or X0 > "12" Or X0 < "01" Or Y1 < "00" Then
            CU = 1
        ElseIf (X0 = "04" Or X0 = "06" Or X0 = "09" Or X0 = "11") And Y0 = "31" Then
            CU = 1
        ElseIf Y0 > "29" And X0 = "02" Then
            CU = 1
        Else
            FUA = ""
            CU = 0
        End If
    End Function
    ''' <summary>
    ''' Rounds RUT to two decimals and right-aligns it in t characters. For example, RUT=12.5 with
    ''' t=8 becomes "12.5", the dot sits at position t-1, and IM ends as "   12.50".
    ''' </summary>
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Str also puts the minus sign of a negative number first, so this line drops it too. The
        ' sign is written back into column 1 below, apart from the digits: -3 with t=8 gives "-
        ' 3.00".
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
    ''' <summary>
    ''' Works like NUMEROS but rounds and pads to three decimals. For example, 2.5 becomes "2.500".
    ''' </summary>
    Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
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
    ''' J is the running day total through the end of month ME1, and N is that month's length. For
    ''' example, ME1=3 gives J=90 (31+28+31) and N=31. Any ME1 outside 1 to 12 leaves J and N
    ''' unchanged.
    ''' </summary>
    Public Function DIAMES(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double)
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
    Public Function Vacaciones(ByRef VACA As Double, ByRef VACA1 As Double, ByRef DTT As Double)
        ' A fractional count rounds up, so 6.2 becomes 7 and gives DTT=22. Values above 55, or
        ' negative ones, leave DTT unchanged.
        If Int(VACA) = VACA Then
        Else
            VACA = Int(VACA) + 1
        End If
        VACA1 = VACA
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
        If VACA >= 51 And VACA <= 55 Then DTT = 40

    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' OpenMode.Output truncates the file, and file number 1 must be free when this runs.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        RC = 0
        imprimir1()
    End Sub
#End Region
End Class
