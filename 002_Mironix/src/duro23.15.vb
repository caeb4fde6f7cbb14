' Helper routines on this form pass their results back through ByRef arguments and return Nothing,
' so callers read the variables they passed in. They pad amounts to a fixed width, give cumulative
' and monthly day counts for a month, map a count of years to a day count, check a six-character
' day-month-year date, and turn a two-digit month into its Spanish name. Only DIASMES reads the
' form, taking its year from Text16. The TextChanged handlers shown are empty.
Partial Public Class duro23
    Inherits System.Windows.Forms.Form

    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
        ' Adding 0.5 before Int rounds to two decimals. Str puts a leading space or minus sign in
        ' front, which the next line strips, so the sign is restored only at the end.
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(T1) + IM, T1)
        ' Pads to two decimals. For example, RUT 3.5 with T1 8 gives "     3.5". The dot is at
        ' position 7 (T1-1), so one "0" is added, giving "    3.50". A whole number gets ".00".
        If Mid(IM, T1 - 2, 1) = "." Then
        ElseIf Mid(IM, T1 - 1, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(T1) + IM + "0", T1)
        Else
            IM = Microsoft.VisualBasic.Right(Space(T1) + IM + ".00", T1)
        End If
        ' The minus sign overwrites the leftmost column, which is padding when the number is
        ' narrower than T1.
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
        Return Nothing
    End Function

    ''' <summary>
    ''' J becomes the number of days from January 1 through the end of month ME1, and N the length
    ''' of that month. A month outside 1–12 leaves both unchanged.
    ''' </summary>
    Public Function DIASMES(ByRef ME1 As Double, ByRef J As Object, ByRef N As Object)
        Dim A As Double, B As Double
        A = 2000 + Val(Microsoft.VisualBasic.Right(Text16.Text, 2))
        ' B is exactly 1 only when the year is a multiple of 4. For example, 2024 gives 506/506,
        ' but 2023 gives 505/505.75.
        B = Int(A / 4) / (A / 4)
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
        ' In a leap year, for example Text16 ending "24" with ME1 2, J goes from 59 to 60 and N
        ' becomes 29.
        If B = 1 And ME1 >= 2 Then J = J + 1
        If B = 1 And ME1 = 2 Then N = 29
        Return Nothing
    End Function

    Public Function Vacaciones(ByRef VACA As Double, ByRef VACA1 As Double, ByRef TABL As Double, ByRef DTT As Double)
        ' A fractional count is rounded up, so 7.2 becomes 8 and falls in the 6–10 band, giving
        ' DTT 22.
        If Int(VACA) = VACA Then
        Else
            VACA = Int(VACA) + 1
        End If
        VACA1 = VACA
        ' DTT starts at 12 for 0 or 1 and rises by 2 each year up to 20 at 5. After that it rises
        ' by 2 for each five-year band, up to 40 for 51–55. Values above 55 or below 0 leave DTT
        ' unchanged.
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
        Return Nothing
    End Function

    ''' <summary>
    ''' FIA is read as DDMMYY. C is set to 1 on rejection, and to 0 on acceptance, in which case FIA
    ''' is also cleared.
    ''' </summary>
    Public Function FECHAS(ByRef FIA As String, ByRef C As Double) As Object
        Dim AÑO, MES, DIA As String, AÑO1, MES1, DIA1 As Short

        ' Each part is parsed with Val and then rebuilt as a zero-padded two-character string, so
        ' the string comparisons below order the same way numbers would.
        DIA1 = Val(Microsoft.VisualBasic.Left(FIA, 2)) : MES1 = Val(Mid(FIA, 3, 2)) : AÑO1 = Val(Microsoft.VisualBasic.Right(FIA, 2))
        DIA = Str(DIA1)
        DIA = Microsoft.VisualBasic.Right(DIA, Len(DIA) - 1)
        DIA = Microsoft.VisualBasic.Right("00" + DIA, 2)
        MES = Str(MES1)
        MES = Microsoft.VisualBasic.Right(MES, Len(MES) - 1)
        MES = Microsoft.VisualBasic.Right("00" + MES, 2)
        AÑO = Str(AÑO1)
        AÑO = Microsoft.VisualBasic.Right(AÑO, Len(AÑO) - 1)
        AÑO = Microsoft.VisualBasic.Right("00" + AÑO, 2)
        If Len(FIA) <> 6 Then
            C = 1 '***FORMATO DE DE FECHAS INCORRECTO***
        Else
            If DIA > "31" Or DIA < "01" Or MES > "12" Or MES < "01" Or AÑO < "00" Then
                C = 1 '***FORMATO DE FECHAS INCORRECTO***
            Else
                ' For example, "310498" has DIA "31" and MES "04", so it is rejected.
                If (MES = "04" Or MES = "06" Or MES = "09" Or MES = "11") And DIA = "31" Then
                    C = 1 '***MES 30 DIAS CON 31(FECHAS INCORRECTO)***
                Else
                    ' Day 29 in February passes whatever the year.
                    If DIA > "29" And MES = "02" Then
                        C = 1 '***EN FEBRERO DIAS MENOR A 29(FECHAS INCORRECTO)***
                    Else
                        FIA = ""
                        C = 0
                    End If 'DIA > "29" And MES = "02"
                End If 'IF.....MES="04"OR..  
            End If 'IF......DIA > "31" OR  ...
        End If 'IF......FIA <> 6
        Return Nothing
    End Function

    ''' <summary>
    ''' Characters 3–4 of FE are the month of a DDMMYY string. A code outside "01"–"12" leaves JH
    ''' unchanged.
    ''' </summary>
    Public Function NOMES(ByRef FE As String, ByRef JH As String)
        If Mid(FE, 3, 2) = "01" Then JH = "ENERO"
        If Mid(FE, 3, 2) = "02" Then JH = "FEBRERO"
        If Mid(FE, 3, 2) = "03" Then JH = "MARZO"
        If Mid(FE, 3, 2) = "04" Then JH = "ABRIL"
        If Mid(FE, 3, 2) = "05" Then JH = "MAYO"
        If Mid(FE, 3, 2) = "06" Then JH = "JUNIO"
        If Mid(FE, 3, 2) = "07" Then JH = "JULIO"
        If Mid(FE, 3, 2) = "08" Then JH = "AGOSTO"
        If Mid(FE, 3, 2) = "09" Then JH = "SEPTIEMBRE"
        If Mid(FE, 3, 2) = "10" Then JH = "OCTUBRE"
        If Mid(FE, 3, 2) = "11" Then JH = "NOVIEMBRE"
        If Mid(FE, 3, 2) = "12" Then JH = "DICIEMBRE"
        Return Nothing
    End Function

    ''' <summary>
    ''' Same mapping as NOMES, but JH1 is the bare two-character month code.
    ''' </summary>
    Public Function NOMES1(ByRef JH1 As String, ByRef JH2 As String)
        If JH1 = "01" Then JH2 = "ENERO"
        If JH1 = "02" Then JH2 = "FEBRERO"
        If JH1 = "03" Then JH2 = "MARZO"
        If JH1 = "04" Then JH2 = "ABRIL"
        If JH1 = "05" Then JH2 = "MAYO"
        If JH1 = "06" Then JH2 = "JUNIO"
        If JH1 = "07" Then JH2 = "JULIO"
        If JH1 = "08" Then JH2 = "AGOSTO"
        If JH1 = "09" Then JH2 = "SEPTIEMBRE"
        If JH1 = "10" Then JH2 = "OCTUBRE"
        If JH1 = "11" Then JH2 = "NOVIEMBRE"
        If JH1 = "12" Then JH2 = "DICIEMBRE"
        Return Nothing
    End Function

    Private Structure ControlPositionType 'tipo de nuevo dato estructurado
        Dim Left_Renamed As Single 'coordinada X
        Dim Top_Renamed As Single 'coordinada Y
        Dim Width_Renamed As Single 'ancho
        Dim Height_Renamed As Single 'alto
        Dim FontSize As Single 'tamaño de fuente
    End Structure

    ''' <summary>
    ''' Empty handler, so editing this box triggers nothing here. The same holds for the handlers
    ''' below.
    ''' </summary>
    Private Sub Text20_TextChanged(sender As Object, e As EventArgs) Handles Text20.TextChanged

    End Sub

    Private Sub Text2_TextChanged(sender As Object, e As EventArgs) Handles Text2.TextChanged

    End Sub

    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged

    End Sub

    Private Sub Text16_TextChanged(sender As Object, e As EventArgs) Handles Text16.TextChanged

    End Sub

    Private Sub Text17_TextChanged(sender As Object, e As EventArgs) Handles Text17.TextChanged

    End Sub

    Private Sub Text12_TextChanged(sender As Object, e As EventArgs) Handles Text12.TextChanged

    End Sub

    Private Sub Text13_TextChanged(sender As Object, e As EventArgs) Handles Text13.TextChanged

    End Sub

    Private Sub Text6_TextChanged(sender As Object, e As EventArgs) Handles Text6.TextChanged

    End Sub

End Class
