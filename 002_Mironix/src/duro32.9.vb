' Helpers for a form: a check that a six-character day-month-year date string is valid, a
' days-in-month lookup, and two routines that right-align a number in a fixed width with two or
' three decimals. None of the functions returns a value; every result comes back through ByRef
' parameters. The button handler overwrites RECORD1.TXT, resets the class-level counters and
' totals to zero, then calls imprimir3.
Imports ADODB
Imports System.Data.SqlClient
Partial Public Class duro32
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checks FUA as DDMMYY and sets CU to 1 if invalid or 0 if valid; non-digit text reads as 0
    ''' through Val, becomes "00" and fails the range check.
    ''' </summary>
    Public Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        Dim MMA2, DDA2, AAA2 As String
        Dim DD, MM, AA As Short


        DD = Val(Microsoft.VisualBasic.Left(FUA, 2))
        MM = Val(Microsoft.VisualBasic.Mid(FUA, 3, 2))
        AA = Val(Microsoft.VisualBasic.Right(FUA, 2))
        ' Str puts a leading space before non-negative numbers, so the first character is dropped
        ' and the rest is padded to two digits. The names are crossed: MMA2 holds the day and DDA2
        ' the month.
        MMA2 = Str(DD)
        MMA2 = Microsoft.VisualBasic.Right(MMA2, Len(MMA2) - 1)
        MMA2 = Microsoft.VisualBasic.Right("00" & MMA2, 2)
        DDA2 = Str(MM)
        DDA2 = Microsoft.VisualBasic.Right(DDA2, Len(DDA2) - 1)
        DDA2 = Microsoft.VisualBasic.Right("00" & DDA2, 2)
        AAA2 = Str(AA)
        AAA2 = Microsoft.VisualBasic.Right(AAA2, Len(AAA2) - 1)
        AAA2 = Microsoft.VisualBasic.Right("00" & AAA2, 2)
        If Len(FUA) <> 6 Then
            CU = 1
        ElseIf MMA2 > "31" Or MMA2 < "01" Or DDA2 > "12" Or DDA2 < "01" Or AAA2 < "00" Then
            CU = 1
        ElseIf (DDA2 = "04" Or DDA2 = "06" Or DDA2 = "09" Or DDA2 = "11") And MMA2 = "31" Then
            CU = 1
        ElseIf MMA2 > "29" And DDA2 = "02" Then
            CU = 1
        Else
            ' On success the caller's FUA is cleared.
            FUA = ""
            CU = 0
        End If
    End Function
    ''' <summary>
    ''' Sets MM to the length of the month in characters 3-4 of NI, with February always 28; MM is
    ''' left unchanged for any other month text.
    ''' </summary>
    Function DIAMES(ByRef MM1 As String, ByRef NI As String, ByRef MM As Double)
        'OBTIENDO EL NUMERO DE DIAS DEL MES
        MM1 = Microsoft.VisualBasic.Mid(NI, 3, 2)
        If MM1 = "01" Then
            MM = 31
        End If
        If MM1 = "02" Then
            MM = 28
        End If
        If MM1 = "03" Then
            MM = 31
        End If
        If MM1 = "04" Then
            MM = 30
        End If
        If MM1 = "05" Then
            MM = 31
        End If
        If MM1 = "06" Then
            MM = 30
        End If
        If MM1 = "07" Then
            MM = 31
        End If
        If MM1 = "08" Then
            MM = 31
        End If
        If MM1 = "09" Then
            MM = 30
        End If
        If MM1 = "10" Then
            MM = 31
        End If
        If MM1 = "11" Then
            MM = 30
        End If
        If MM1 = "12" Then
            MM = 31
        End If
    End Function

    'RUTINA PARA TRANSFORMAR NUMEROS ENTEROS EN DICIMALES DE 2 DECIMALES
    'SE HACE PARA LA PARTE VISUAL
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Rounds half up to two decimals. For RUT=12.5 and t=8, " 12.5" becomes "    12.5"; the
        ' point sits at t-1, so a "0" is added, giving "   12.50".
        IM = Str(Int(RUT * 100 + .5) / 100)
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(t) & IM, t)
        ' An empty branch means two decimals are already present.
        If Microsoft.VisualBasic.Mid(IM, t - 2, 1) = "." Then
        ElseIf Microsoft.VisualBasic.Mid(IM, t - 1, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & "0", t)

        Else
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & ".00", t)
        End If
        ' The minus sign was stripped with Str's first character, so it is written back in column
        ' 1.
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Same method as NUMEROS with three decimals, padding with "0", "00" or ".000".
        IM = Str(Int(RUT * 1000 + .5) / 1000)
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(t) & IM, t)
        If Microsoft.VisualBasic.Mid(IM, t - 3, 1) = "." Then
        ElseIf Microsoft.VisualBasic.Mid(IM, t - 2, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & "0", t)
        ElseIf Microsoft.VisualBasic.Mid(IM, t - 1, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & "00", t)
        Else
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & ".000", t)
        End If
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Output mode replaces the file in the current directory with the single line "1".
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)

        ' Totals are zeroed before imprimir3 so a run started here begins from zero.
        RC = 0
        HH = 0
        emp = 0
        HULE = 0
        s = 0
        PTU1 = 0
        TPTU1 = 0
        IDM1 = 0
        TIDM1 = 0
        TIN = 0
        TIN1 = 0
        P1 = 0
        P2 = 0
        P3 = 0
        P4 = 0
        TING = 0
        TING1 = 0
        I4 = 0
        I9 = 0
        I6 = 0
        I5 = 0
        TSRE = 0
        TSAR = 0


        D0T = 0
        T0 = 0
        T2 = 0
        T5 = 0
        T1 = 0
        T4 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T3 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T20 = 0
        T21 = 0
        T22 = 0

        TD0 = 0
        TD2 = 0
        TD5 = 0
        TD1 = 0
        TD4 = 0
        TD6 = 0
        TD7 = 0
        TD8 = 0
        TD3 = 0
        TD10 = 0
        TD11 = 0
        TD12 = 0
        TD13 = 0
        TD14 = 0
        TD141 = 0
        TD15 = 0
        TPS1A = 0

        G0 = 0
        G2 = 0
        G5 = 0
        G1 = 0
        G4 = 0
        G6 = 0
        G7 = 0
        G8 = 0
        G3 = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G15 = 0
        G20 = 0
        G21 = 0
        G22 = 0

        GD0 = 0
        GD2 = 0
        GD5 = 0
        GD1 = 0
        GD4 = 0
        GD6 = 0
        GD7 = 0
        GD8 = 0
        GD3 = 0
        GD10 = 0
        GD11 = 0
        GD12 = 0
        GD13 = 0
        GD14 = 0
        GD141 = 0
        GD15 = 0
        GPS1A = 0
        imprimir3()

    End Sub

End Class
