' Provides the form's helpers for fixed-width two-decimal number text, month day counts,
' vacation-day bands, DDMMYY date checks and Spanish month names. None of the functions sets a
' return value. Each one delivers its result by writing to a ByRef argument, so callers must pass
' variables they read back afterwards. DIASMES is the only helper that touches form state: it
' reads the year from the last two characters of Text16, so that box should hold the year before
' DIASMES is called.
Imports ADODB
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds a control's left, top, width, height and font size as Single values.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure


    ''' <summary>
    ''' Rounds RUT to two decimals and writes it into IM, right-justified in a field T1 characters
    ''' wide. Trace: RUT=2.5 with T1=8 gives "2.5", which pads to "     2.5". The dot sits at T1-1,
    ''' so a "0" is appended, giving "    2.50". RUT=7 has no dot, so ".00" is appended, giving "
    ''' 7.00".
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Str puts a leading space before non-negative values and a minus before negative ones,
        ' and this line drops that first character. A negative sign is therefore removed here and
        ' written back at the end.
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(T1) & IM, T1)
        If Mid(IM, T1 - 2, 1) = "." Then
        ElseIf Mid(IM, T1 - 1, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(T1) & IM & "0", T1)
        Else
            IM = Microsoft.VisualBasic.Right(Space(T1) & IM & ".00", T1)
        End If

        ' The minus goes into column 1 of the padded field, not next to the digits.
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    ''' <summary>
    ''' From month number ME1, sets J to the days from January 1 through the end of that month and N
    ''' to the days in that month. Example: ME1=3 in a leap year gives J=90+1=91 and N=31. A value
    ''' outside 1 to 12 leaves J and N unchanged.
    ''' </summary>
    Function DIASMES(ByRef ME1 As Double, ByRef J As Object, ByRef N As Object)
        Dim AAA As Double
        Dim XXX As Double

        ' The year is taken as 2000 plus the last two digits of Text16, and divisibility by 4
        ' marks it as a leap year.
        AAA = 2000 + Val(Microsoft.VisualBasic.Right(Text16.Text, 2))

        If AAA / 4 > Int(AAA / 4) Then
            XXX = 0
        Else
            XXX = 1
        End If
        If ME1 = 1 Then 'ENERO
            J = 31
            N = 31
        End If
        If ME1 = 2 Then 'FEBRERO
            J = 31 + 28
            N = 28
        End If
        If ME1 = 3 Then 'MARZO
            J = 59 + 31
            N = 31
        End If
        If ME1 = 4 Then 'ABRIL
            J = 90 + 30
            N = 30
        End If
        If ME1 = 5 Then 'MAYO
            J = 120 + 31
            N = 31
        End If
        If ME1 = 6 Then 'JUNIO
            J = 151 + 30
            N = 30
        End If
        If ME1 = 7 Then 'JULIO
            J = 181 + 31
            N = 31
        End If
        If ME1 = 8 Then 'AGOSTO
            J = 212 + 31
            N = 31
        End If
        If ME1 = 9 Then 'SEPTIEMBRE
            J = 243 + 30
            N = 30
        End If
        If ME1 = 10 Then 'OCTUBRE
            J = 273 + 31
            N = 31
        End If
        If ME1 = 11 Then 'NOVIEMBRE
            J = 304 + 30
            N = 30
        End If
        If ME1 = 12 Then 'DICIEMBRE
            J = 334 + 31
            N = 31
        End If

        If XXX = 1 And ME1 > 2 Then J = J + 1

    End Function
    ''' <summary>
    ''' Rounds VACA up to whole years, copies the result to VACA1, and maps it to a day count in
    ''' DTT. Example: 7.3 becomes 8, which gives 22. Zero or one year gives 12, each year up to 5
    ''' adds 2, and each five-year band from 6 to 55 adds 2 more. Beyond 55, DTT keeps its prior
    ''' value.
    ''' </summary>
    Function Vacaciones(ByRef VACA As Double, ByRef VACA1 As Double, ByRef TABL As Double, ByRef DTT As Double)
        If Int(VACA) = VACA Then

        Else
            VACA = Int(VACA) + 1
        End If
        VACA1 = VACA
        If VACA = 1 Or VACA = 0 Then
            DTT = 12
        End If
        If VACA = 2 Then
            DTT = 14
        End If
        If VACA = 3 Then
            DTT = 16
        End If
        If VACA = 4 Then
            DTT = 18
        End If
        If VACA = 5 Then
            DTT = 20
        End If
        If VACA >= 6 And VACA <= 10 Then
            DTT = 22
        End If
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
    ''' Checks that FIA is a six-digit DDMMYY date. It sets C=1 when the date is invalid. When the
    ''' date is valid, it sets C=0 and empties FIA.
    ''' </summary>
    Function FECHAS(ByRef FIA As String, ByRef C As Double)
        Dim DIA, MES, ANO As String
        Dim DIAS, MESS, ANOS As Short
        DIAS = Val(Microsoft.VisualBasic.Left(FIA, 2))
        MESS = Val(Mid(FIA, 3, 2))
        ANOS = Val(Microsoft.VisualBasic.Right(FIA, 2))

        ' The parts are zero-padded to two characters, so the string comparisons below order them
        ' like numbers.
        DIA = Str(DIAS)
        DIA = Microsoft.VisualBasic.Right(DIA, Len(DIA) - 1)
        DIA = Microsoft.VisualBasic.Right("00" & DIA, 2)

        MES = Str(MESS)
        MES = Microsoft.VisualBasic.Right(MES, Len(MES) - 1)
        MES = Microsoft.VisualBasic.Right("00" & MES, 2)

        ANO = Str(ANOS)
        ANO = Microsoft.VisualBasic.Right(ANO, Len(ANO) - 1)
        ANO = Microsoft.VisualBasic.Right("00" & ANO, 2)

        If Len(FIA) <> 6 OrElse Not (FIA Like "######") Then
            C = 1
        Else
            If DIA > "31" Or DIA < "01" Or MES > "12" Or MES < "01" Or ANO < "00" Then
                C = 1
            Else
                ' "310490" is rejected here because April has 30 days. February 29 passes whatever
                ' the year.
                If (MES = "04" Or MES = "06" Or MES = "09" Or MES = "11") And DIA = "31" Then
                    C = 1
                Else
                    If DIA > "29" And MES = "02" Then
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
    ''' Sets JH to the Spanish name of the month in characters 3 to 4 of FE, following the DDMMYY
    ''' layout. JH is left unchanged when no month matches.
    ''' </summary>
    Function NOMES(ByRef FE As String, ByRef JH As String)

        If Mid(FE, 3, 2) = "01" Then
            JH = "ENERO"
        End If
        If Mid(FE, 3, 2) = "02" Then
            JH = "FEBRERO"
        End If
        If Mid(FE, 3, 2) = "03" Then
            JH = "MARZO"
        End If
        If Mid(FE, 3, 2) = "04" Then
            JH = "ABRIL"
        End If
        If Mid(FE, 3, 2) = "05" Then
            JH = "MAYO"
        End If
        If Mid(FE, 3, 2) = "06" Then
            JH = "JUNIO"
        End If
        If Mid(FE, 3, 2) = "07" Then
            JH = "JULIO"
        End If
        If Mid(FE, 3, 2) = "08" Then
            JH = "AGOSTO"
        End If
        If Mid(FE, 3, 2) = "09" Then
            JH = "SEPTIEMBRE"
        End If
        If Mid(FE, 3, 2) = "10" Then
            JH = "OCTUBRE"
        End If
        If Mid(FE, 3, 2) = "11" Then
            JH = "NOVIEMBRE"
        End If
        If Mid(FE, 3, 2) = "12" Then
            JH = "DICIEMBRE"
        End If
    End Function
    ''' <summary>
    ''' Does the same as NOMES, but takes the two-digit month code directly from JH1.
    ''' </summary>
    Function NOMES1(ByRef JH1 As String, ByRef JH2 As String)

        If JH1 = "01" Then
            JH2 = "ENERO"
        End If
        If JH1 = "02" Then
            JH2 = "FEBRERO"
        End If
        If JH1 = "03" Then
            JH2 = "MARZO"
        End If
        If JH1 = "04" Then
            JH2 = "ABRIL"
        End If
        If JH1 = "05" Then
            JH2 = "MAYO"
        End If
        If JH1 = "06" Then
            JH2 = "JUNIO"
        End If
        If JH1 = "07" Then
            JH2 = "JULIO"
        End If
        If JH1 = "08" Then
            JH2 = "AGOSTO"
        End If
        If JH1 = "09" Then
            JH2 = "SEPTIEMBRE"
        End If
        If JH1 = "10" Then
            JH2 = "OCTUBRE"
        End If
        If JH1 = "11" Then
            JH2 = "NOVIEMBRE"
        End If
        If JH1 = "12" Then
            JH2 = "DICIEMBRE"
        End If
    End Function


    ''' <summary>
    ''' This TextChanged handler and the three that follow have empty bodies, so editing these boxes
    ''' runs no code here.
    ''' </summary>
    Private Sub Text20_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text20.TextChanged

    End Sub

    Private Sub Text2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text2.TextChanged

    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged

    End Sub
    Private Sub Text6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text6.TextChanged

    End Sub

End Class
