' Works out, from the entry typed on the form, an amount over salary alone and over salary plus
' the entered items, and shows the breakdown in List1, Text20, TextBox1, Text5, Text8 and Label22.
' RUTINA4 reads small text files to build file names, opens the record files and moves between
' labelled sections with GoTo. Along the way it may binary-search the NOM file to total earlier
' amounts for the key in Text2, splits each entered amount into a part capped by multiples of
' NOMI22 and a remainder, and counts days between Label17 and Text1. It then scans the TAR1
' bracket table twice before SECO1 writes the results. The sections pass results only through
' shared local variables, so the jump order decides which values are already set when each section
' runs.
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text14, Text8 and Text5 feed the final net figure in RUTINA4: Text5 and Text8 are filled
    ''' there from the Label20 and Label30 percentages, and all three are subtracted before Label22
    ''' is set.
    ''' </summary>
    Public WithEvents Text14 As System.Windows.Forms.TextBox
    Public WithEvents Text8 As System.Windows.Forms.TextBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox


    ''' <summary>
    ''' Runs as one chain of GoTo jumps; every path that completes ends in SECO1, which closes all
    ''' files and exits.
    ''' </summary>
    Private Sub RUTINA4()
        List1.Items.Clear()
        Dim VARI3, VARI4, VARI5, VARI6, VARI7, VARI8, VARI9, SUMMA2 As Double
        Dim SUMMA1, SUMMA3, SUMMA4, SUMMA11, SUMMA12, SUMMA13 As Double
        Dim SUMMA21, SUMMA22, SUMMA23, SUMMA32, SUMMA021, SUMMA2A As Double
        Dim TEXTO$, WTEXTO6$, ALFA2$, ALFA3$, ANTIGEO$, VARID1$
        Dim DatA11$, DatA20$, DatA22$, DatA81$
        Dim VAR7$, VAR8$, VAR9$, VAR10$, VAR16$, VAR17$, VAR18$, VAR19$, VAR81$, VAR161$
        Dim VARI$, VARI10$, VARI11$, TEXTO21$, TEXTO22$
        Dim Ini$, FED2$, Aseguro$
        Dim NRP, JUBILA2, JUBILA3, JUBILA22 As Double
        Dim NOMI11, NOMI22 As Double
        Dim PRIMER1, PRIMER2, ACUM21 As Double
        Dim TOTALES1, TOTALES2, TOTALES3, TOTALES4, TOTALES5, TOTALES6, TOTALES7, TOTALES8 As Double
        Dim TOTALES11, TOTALES12, TOTALES14, TOTALES15, TOTALES22, TOTALES31, TOTALES33, TOTALES34 As Double
        Dim TOTALES41, TOTALES42, TOTALES43, TOTALES44, TOTALES45, TOTALES46, TOTALES47, TOTALES48, TOTALES49, TOTALES50 As Double
        Dim TOTALES52, TOTALES62, TOTALES71, TOTALES81 As Double
        Dim TOTALE01, TOTALE02, TOTALE05, TOTALE06, TOTALE07, TOTALE08, TOTALE11, TOTALE11A, TOTALE16 As Double
        Dim TOTALE21, TOTALE31, TOTALE41, TOTALE41A, TOTALE51, TOTALE61, TOTALE71, TOTALE71A, TOTALE81, TOTALE211 As Double
        Dim VARI1, VARI2, VARI2A, VARI2B, VARI7A, VARI21, VARI22, VARI33, VARI51, VARI61, VARIS2, VARIS3 As Double
        Dim VUELTA2, VUELTA21, VUELTA22, VUELTA212, ULTIMO2, PASO1, PASOS2, PASOS3, PASOS21 As Double
        Dim VACA1, VACA2, ALTERNA2, OJO1, CINCO, CONTRA1, ANTI7, ANTIGEN As Double
        Dim FACTORI, LIM2, TASA2, PARTES, NUM, ALFA22, NOM2 As Double
        ' Buffers are pre-padded to the record lengths 48 and 600 because FileGet with
        ' StringIsFixedLength True reads as many characters as the string already holds.
        Dim DatA2 As String = New String(" "c, 48)
        Dim DatA5 As String = New String(" "c, 48)
        Dim DatA6 As String = New String(" "c, 48)
        Dim DatA10 As String = New String(" "c, 600)
        ' Closes these numbers first because FileOpen on a number that is still open raises an
        ' error, for example after an earlier run stopped partway.
        FileClose(1, 4, 6, 9)
        ' Ini$ from MCIA.TXT names the GRAEXE and FEDIA files, and the last two characters of FED2
        ' then pick the MIN1, TAR1, TAR2 and NOM files.
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, Ini$)
        FileClose(1)
        FileOpen(1, La400.Text & "GRAEXE" & Ini$ & ".TXT", OpenMode.Input)
        Input(1, Aseguro)
        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & Ini$ & ".TXT", OpenMode.Input)
        Input(1, FED2)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(FED2, 2) & ".TXT", OpenMode.Input)
        Input(1, NOMI22)
        NOMI11 = NOMI22
        FileClose(1)

        JUBILA2 = 12
        NRP = 365



        ' Random-access records are 48 characters here and 600 for file 9, and record numbers
        ' start at 1.
        FileOpen(4, La400.Text & "TAR1" & Strings.Right(FED2, 2) & ".TXT", OpenMode.Random, , , 48)
        PRIMER1 = 1

        FileOpen(6, La400.Text & "TAR2" & Strings.Right(FED2, 2) & ".TXT", OpenMode.Random, , , 48)
        PRIMER2 = 1


        FileOpen(9, La400.Text & "NOM" & Strings.Right(FED2, 2) & Ini$ & ".TXT", OpenMode.Random, , , 600)
        ACUM21 = 1


        ' Val yields 0 for empty or non-numeric text, so blank boxes count as zero amounts.
        TOTALES22 = Val(Text12.Text)
        TOTALES52 = Val(Text4.Text)
        TOTALES6 = Val(Text7.Text)
        TOTALES5 = Val(Text10.Text)
        TOTALES11 = Val(Text13.Text)
        TOTALES7 = Val(Text15.Text)
        TOTALES3 = Val(Text17.Text)

        ' When Text10 or Text4 is positive, the NOM file is searched first; otherwise SECO2 runs
        ' with TOTALE05, TOTALE07 and TOTALE211 still zero.
        If TOTALES5 > 0 Then
            ' ALFA2 keeps characters 5-6 of Text1 with "0101" in front, which later becomes the
            ' start of the date window for the search.
            ALFA2 = "0101" & Mid$(Text1.Text, 5, 2)
            VARI11 = Text1.Text
            VARI10 = Text2.Text

            GoTo SECO6
        End If

        If TOTALES52 > 0 Then
            ALFA2 = "0101" & Mid$(Text1.Text, 5, 2)
            VARI11 = Text1.Text
            VARI10 = Text2.Text

            GoTo SECO6
        End If


SECO2:
        ' The TOTALE211 flag comes from the forward scan; when it is set and TOTALE05 is positive,
        ' the Text4 amount is dropped from this run.
        If TOTALE05 > 0 And TOTALE211 = 1 Then
            TOTALES52 = 0
            Text4.Text = ""
        End If


        GoTo SECO3

SECO1:

        If TOTALE21 < 0 Then TOTALE21 = 0
        If TOTALE11 < 0 Then TOTALE11 = 0
        ' Int(x + 0.5) / 100 rounds a hundredths value and rescales it, e.g. 12345.6 gives 12346
        ' and then 123.46.
        VARI7A = ((Int(VARI7 + 0.5)) / 100)
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR16 = ANTIGEO
        VARI7A = ((Int(VARI4 + 0.5)) / 100)
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR17 = ANTIGEO
        VARI7A = ((Int(VARI7 - VARI4 + 0.5)) / 100)
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR18 = ANTIGEO
        ' TOTALE21 was already divided by 100 in SECO11, so it is formatted without rounding.
        VARI7A = (TOTALE21)
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR19 = ANTIGEO

        List1.Items.Add("IMPUESTO Sueldo + FINIQUITO    " & VAR16)
        List1.Items.Add("IMPUESTO SOLO POR Sueldo       " & VAR17)
        List1.Items.Add("DIFERENCIA                     " & VAR18)
        List1.Items.Add("IMPUESTO MENSUAL X 12          " & VAR19)


        VARI7A = (TOTALE21)
        VARI8 = 11
        Numeros(ANTIGEO, VARI7A, VARI8)
        Text20.Text = ANTIGEO

        ' TOTALE41A is accumulated in hundredths and is rescaled only here for display.
        VARI7A = (TOTALE41A / 100)
        VARI8 = 11
        Numeros(ANTIGEO, VARI7A, VARI8)
        TextBox1.Text = ANTIGEO

        ' The net base uses the value just written to Text20, so Text20 must be set before this
        ' sum.
        TOTALE71A = Val(Text4.Text) + Val(Text7.Text) + Val(Text10.Text) + Val(Text12.Text) _
            + Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) - (Val(Text19.Text) + Val(Text20.Text))
        ' The percentages are chained: with base 1000, Label20 = 10 and Label30 = 5, Text5 = 100
        ' and Text8 = 5% of 900 = 45. If a label is not positive, its box keeps its old content
        ' and that content is still subtracted.
        If Val(Label20.Text) > 0 Then
            VARI7A = ((TOTALE71A * Val(Label20.Text)) / 100)
            VARI8 = 11
            Numeros(ANTIGEO, VARI7A, VARI8)
            Text5.Text = ANTIGEO
        End If

        TOTALE71A = TOTALE71A - Val(Text5.Text)
        If Val(Label30.Text) > 0 Then
            VARI7A = ((TOTALE71A * Val(Label30.Text)) / 100)
            VARI8 = 11
            Numeros(ANTIGEO, VARI7A, VARI8)
            Text8.Text = ANTIGEO
        End If

        TOTALE71A = TOTALE71A - Val(Text8.Text)
        TOTALE71A = TOTALE71A - Val(Text14.Text)
        VARI7A = (TOTALE71A)
        VARI8 = 11
        Numeros(ANTIGEO, VARI7A, VARI8)
        Label22.Text = ANTIGEO

        Command3.Focus()



        ' FileClose with no arguments closes every open file number, including 4, 6 and 9.
        FileClose()
        Exit Sub

        ' Local declarations are visible throughout the procedure, so these serve the sections
        ' below even though they sit after Exit Sub.
        Dim TEXTO2$
        Dim TOTALES13 As Double, TOTALES23 As Double
        Dim TOTALES32 As Double, SU As Double

SECO5:
        TOTALES12 = Val(Label16.Text)
        If Combo1.Text = "S" Then

            TOTALES12 = Val(Label25.Text)
        End If
        ' CINCO is never assigned in this routine, so it stays 0 and the 7/6 branch is taken.
        If CINCO = 1 Then
            TOTALES34 = TOTALES12
        Else
            TOTALES34 = TOTALES12 * 7 / 6
        End If
        TEXTO$ = Label17.Text
        WTEXTO6$ = Text1.Text

        ' This is a two-digit string comparison, so years above "25" get "19" and the rest get
        ' "20".
        If Strings.Right(TEXTO$, 2) > "25" Then
            TEXTO2$ = "19"
        Else
            TEXTO2$ = "20"
        End If

        ' Inserts the century between the day-month and year pairs, e.g. "010315" becomes
        ' "01032015".
        TEXTO$ = Strings.Left(TEXTO$, 4) & TEXTO2$ & Strings.Right(TEXTO$, 2)


        If Strings.Right(WTEXTO6$, 2) > "25" Then
            TEXTO2$ = "19"
        Else
            TEXTO2$ = "20"
        End If

        WTEXTO6$ = Strings.Left(WTEXTO6$, 4) & TEXTO2$ & Strings.Right(WTEXTO6$, 2)
        TOTALES13 = Val(Strings.Right(TEXTO$, 4))
        TOTALES23 = Val(Strings.Right(WTEXTO6$, 4))
        ' Gives the whole years strictly between the two dates' years, e.g. 2015 and 2024 give 8.
        ' When the dates are in the same year the result is negative, and the DIASMES sums are
        ' skipped.
        VUELTA21 = TOTALES23 - TOTALES13 - 1

        If VUELTA21 < 0 Then GoTo SECO66
        ' SUMMA2 is the December-31 value minus the start-date value plus one, and SUMMA1 the
        ' end-date value minus the January-1 value plus one. Each value is SU - (TOTALES32 - day)
        ' as returned from DIASMES for that month.
        VARI9 = Val(Mid$(TEXTO$, 3, 2))
        DIASMES(VARI9, SU, TOTALES32)
        VUELTA212 = SU - (TOTALES32 - Val(Strings.Left(TEXTO$, 2)))
        VARI9 = 12
        DIASMES(VARI9, SU, TOTALES32)
        TOTALES33 = SU - (TOTALES32 - 31)
        SUMMA2 = TOTALES33 - VUELTA212 + 1
        VARI9 = 1
        DIASMES(VARI9, SU, TOTALES32)
        VUELTA212 = SU - (TOTALES32 - 1)
        VARI9 = Val(Mid$(WTEXTO6$, 3, 2))
        DIASMES(VARI9, SU, TOTALES32)
        TOTALES33 = SU - (TOTALES32 - Val(Strings.Left(WTEXTO6$, 2)))
        SUMMA1 = TOTALES33 - VUELTA212 + 1
        ALTERNA2 = (Int(VUELTA21 * 365.25)) + SUMMA2 + SUMMA1

SECO66:

        ' Month is placed before day so the string order follows the calendar; e.g. "0301" against
        ' "0315" is not greater, so the else branch is taken.
        If Mid$(TEXTO$, 3, 2) + Mid$(TEXTO$, 1, 2) > Mid$(WTEXTO6$, 3, 2) +
             Mid$(WTEXTO6$, 1, 2) Then
            ALTERNA2 = (Int(VUELTA21 * 365.25)) + SUMMA2 + SUMMA1
        Else
            ' With VUELTA21 = 8, this gives Int(9 * 365.25) = 3287, and SECO9 then adds the days
            ' between the two dates within the year.
            ALTERNA2 = Int((VUELTA21 + 1) * 365.25)
            GoTo SECO9

        End If

        TOTALE61 = ALTERNA2
        TOTALE11A = TOTALE61 / 365
        VARID1 = Str(TOTALE61)
        ' VUELTA2, as read back from Vacaciones and then reduced by one, is the count later
        ' multiplied by 90 in JUBILA3.
        Vacaciones(TOTALE11A, VUELTA2, VACA1, VACA2)
        SUMMA23 = SUMMA2 + SUMMA1
        If TOTALE61 > 0 Then VUELTA2 = VUELTA2 - 1
        ' Beyond 365 days only the days of the partial year are kept, which caps the FACTORI used
        ' in SECOOI.
        If TOTALE61 > 365 Then TOTALE61 = SUMMA23
        GoTo SECO7

SECO9:

        VARI9 = Val(Mid$(TEXTO$, 3, 2))
        DIASMES(VARI9, SU, TOTALES32)
        VUELTA212 = SU - (TOTALES32 - Val(Strings.Left(TEXTO$, 2)))
        VARI9 = Val(Mid$(WTEXTO6$, 3, 2))
        DIASMES(VARI9, SU, TOTALES32)
        TOTALES33 = SU - (TOTALES32 - Val(Strings.Left(WTEXTO6$, 2)))
        TOTALE61 = ALTERNA2 + (TOTALES33 - VUELTA212 + 1)
        OJO1 = TOTALE61
        VARID1 = Str(TOTALE61)
        TOTALE11A = TOTALE61 / 365
        Vacaciones(TOTALE11A, VUELTA2, VACA1, VACA2)
        SUMMA23 = TOTALES33 - VUELTA212 + 1
        If TOTALE61 > 0 Then VUELTA2 = VUELTA2 - 1
        If TOTALE61 > 365 Then TOTALE61 = SUMMA23
SECO7:
        GoTo SECOOI

SECO3:

        ' SUMMA22 is the Label14 amount (Label25 when Combo1 is "S") in hundredths, and is used
        ' for both the salary-only and the combined totals.
        SUMMA22 = Val(Label14.Text) * 100
        If Combo1.Text = "S" Then SUMMA22 = (Val(Label25.Text)) * 100
        TASA2 = 0
        TOTALES71 = 0
        TOTALES31 = 0
        TOTALE31 = 0
        TOTALE21 = 0
        TOTALES4 = 0
        TOTALE06 = 0
        TOTALE08 = 0
        TOTALES62 = 0
        TOTALES50 = 0
        TOTALE02 = 0
        TOTALES8 = 0
        TOTALE01 = 0
        TOTALES42 = 0
        TOTALES43 = 0
        TOTALE02 = 0
        VARI61 = 0
        TOTALES44 = 0
        TOTALES45 = 0
        TOTALES46 = 0
        TOTALES47 = 0
        TOTALES48 = 0
        TOTALES62 = 0
        TOTALE01 = 0
        TOTALES49 = 0
        VARI1 = 0
        TOTALES42 = 0
        TOTALE51 = 0
        TOTALES8 = 0
        TOTALES2 = 0
        TOTALE02 = 0
        TOTALE81 = 0
        TOTALES50 = 0
        TOTALES81 = 0
        TOTALE71 = 0
        TOTALE08 = 0
        TOTALES62 = 0
        TOTALES50 = 0
        TOTALE02 = 0
        TOTALES8 = 0
        TOTALE01 = 0
        TOTALES42 = 0
        TOTALES48 = 0
        TOTALES43 = 0
        TOTALES49 = 0
        VARI1 = 0
        VARI61 = 0
        SUMMA3 = 0
        TOTALE41 = TOTALE41 + TOTALES41
        ' CONTRA1 is the threshold checked after TOTALES1 is built: totals below it skip the
        ' bracket lookup.
        CONTRA1 = NOMI22 * 30.4 + ANTI7
        ' When Aseguro is "S", the whole Text4 amount goes to the remainder; otherwise only the
        ' part above NOMI22 * 30 less TOTALE05 does.
        If Aseguro = "S" Then
        Else
            ' Example: NOMI22 = 100 and TOTALE05 = 500 give SUMMA4 = 2500. With Text4 = 40 (4000
            ' in hundredths), TOTALE41A gains 2500 and TOTALES2 = 1500.
            SUMMA4 = ((NOMI22 * 30) - TOTALE05)
            If SUMMA4 < 0 Then SUMMA4 = 0
            If SUMMA4 > TOTALES52 * 100 Then
                TOTALE41A = TOTALE41A + TOTALES52 * 100
            Else
                TOTALE41A = TOTALE41A + SUMMA4
            End If
            If TOTALES52 > 0 Then

                TOTALES8 = (TOTALES52 * 100) - SUMMA4
                TOTALES2 = TOTALES8
                TOTALES8 = TOTALES8 / 12
            End If
            GoTo SECO4
        End If
        If TOTALES52 > 0 Then
            TOTALES8 = (TOTALES52 * 100)
            TOTALES2 = TOTALES8
            TOTALES8 = TOTALES8 / 12
        End If

SECO4:
        ' The Text10 amount is split the same way, with a cap of NOMI22 * 15 less TOTALE07.
        If Aseguro = "S" Then
            TOTALES62 = (TOTALES5 * 100)

        Else
            SUMMA021 = ((NOMI22 * 15) - TOTALE07)
            If SUMMA021 < 0 Then SUMMA021 = 0

            If SUMMA021 > (TOTALES5 * 100) Then
                TOTALE41A = TOTALE41A + (TOTALES5 * 100)
            Else
                TOTALE41A = TOTALE41A + SUMMA021
            End If

            If TOTALES5 > 0 Then TOTALES62 = (TOTALES5 * 100) - SUMMA021
            If TOTALES62 <= 0 Then TOTALES62 = 0
            If TOTALES2 < 1 Then TOTALES2 = 0
            If TOTALES2 = 0 Then
                SUMMA13 = TOTALES52
            Else
                SUMMA13 = SUMMA4
            End If
            If TOTALES62 = 0 Then
                SUMMA12 = TOTALES5
            Else
                SUMMA12 = SUMMA021
            End If
        End If

        JUBILA22 = 0
        GoTo SECO5
SECOOI:
        ' FACTORI is the day count, capped at 365 once it exceeds 182.
        If TOTALE61 > 182 Then
            FACTORI = 365
        Else
            FACTORI = TOTALE61
        End If

        TASA2 = 0.2465753424657534

        ' Both parts are rounded in hundredths and divided by 100, putting TOTALES31 on the same
        ' scale as the textbox amounts.
        LIM2 = Int(((TASA2) * FACTORI * NOMI22) + 0.5) / 100
        JUBILA3 = Int(VUELTA2 * 90 * NOMI22 + 0.5) / 100
        TOTALES31 = (LIM2 + JUBILA3)

        If Aseguro = "S" Then
            TOTALES71 = (((TOTALES11 + TOTALES7 + TOTALES3) * 100) / 100)

        Else

            ' Example: Text13 + Text15 + Text17 = 500 with TOTALES31 = 300 gives TOTALES71 = 200,
            ' and TOTALE41A gains 30000.
            If TOTALES11 + TOTALES7 + TOTALES3 > 0 Then TOTALES71 = (((TOTALES11 + TOTALES7 + TOTALES3) * 100) - ((TOTALES31) * 100)) / 100
            If TOTALES31 > (TOTALES11 + TOTALES7 + TOTALES3) Then
                TOTALE41A = TOTALE41A + ((TOTALES11 + TOTALES7 + TOTALES3) * 100)
            Else
                TOTALE41A = TOTALE41A + ((TOTALES31) * 100)
            End If
            If TOTALES71 <= 0 Then TOTALES71 = 0

        End If

        ' Example: Label14 = 100 gives SUMMA22 = 10000 and 10000 * 365 / 12 = 304166.67, so PARTES
        ' = 3041.67.
        PARTES = (Int(((SUMMA22) * 365) / 12 + 0.5)) / 100

        ' TOTALES2 and TOTALES62 are in hundredths, so they are divided by 100 to match the other
        ' amounts.
        NUM = (TOTALES2 / 100) + (TOTALES62 / 100) + TOTALES6 + TOTALES22 + TOTALES71 + ANTIGEN

        ALFA22 = (NUM) / 12

        TOTALES14 = (PARTES) + ALFA22
        VARI7A = (PARTES)
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR7 = ANTIGEO
        VARI7A = NUM
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR8 = ANTIGEO
        VARI7A = (ALFA22)
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR9 = ANTIGEO
        VARI7A = (TOTALES14)
        VARI8 = 12
        Numeros(ANTIGEO, VARI7A, VARI8)
        VAR10 = ANTIGEO

        List1.Items.Add("Sueldo MENSUAL                 " & VAR7)
        List1.Items.Add("FINIQUITO                      " & VAR8)
        List1.Items.Add("FINIQUITO /12                  " & VAR9)
        List1.Items.Add("Sueldo + FINIQUITO MENSUAL     " & VAR10)

        If TOTALES71 <= 0 Then TOTALES71 = 0
        ' TOTALES1 holds the same figures as TOTALES14, but in unrounded hundredths, and is the
        ' value matched against the bracket table.
        TOTALES1 = (((SUMMA22) * 365) / 12) + ((TOTALES71 + ANTIGEN) * 100 / 12) + ((TOTALES2 + TOTALES62) / 12) + (TOTALES6 * 100 / 12) + (TOTALES22 * 100 / 12)
        TOTALE16 = TOTALES1
        ' A total below CONTRA1 or below 1, or ALFA3 = "A", goes straight to SECO1 with the
        ' bracket results still zero.
        If TOTALES1 < CONTRA1 Then
            PRIMER1 = 1
            GoTo SECO1
        ElseIf TOTALES1 < 1 Then
            PRIMER1 = 1
            GoTo SECO1
        ElseIf ALFA3 = "A" Then
            PRIMER1 = 1
            GoTo SECO1
        End If
        ' PASO1 tells SECO15 where to return: 1 goes to SECO10 after the combined-total lookup,
        ' and 2 goes to SECO11 after the salary-only lookup.
        PASO1 = 1
        GoTo SECO12
SECO10:
        VARI7 = VARI6
        If VARI7 <= 0 Then VARI7 = 0
        VARI5 = VARI51

        ' This recomputes TOTALES1 from salary alone (SUMMA22 * 365 / 12) for the second lookup.
        TOTALES1 = (((SUMMA22) * NRP) / JUBILA2)
        PASO1 = 2
        GoTo SECO12
SECO11:

        VARI4 = VARI6
        If VARI4 <= 0 Then VARI4 = 0
        VARI33 = VARI51

        ' The yearly figure is the monthly difference between the two lookups, times 12 and
        ' rescaled from hundredths.
        TOTALE21 = ((VARI7 - VARI4) / 100) * 12
        TOTALE11 = ((VARI5 - VARI33) / 100) * 12

        GoTo SECO1


SECO12:
        ' Scans file 4 linearly from record PRIMER1. If the file is empty, DatA2 stays all spaces
        ' and every field reads as 0.
        If ((LOF(4) / 48) = 0) Then GoTo SECO17
        ' Past the last record, the last record is used without a range check, so totals above
        ' every bracket fall into it.
        If PRIMER1 > (LOF(4) / 48) Then
            FileGet(4, DatA2, CLng(LOF(4) / 48), True)
        Else
            FileGet(4, DatA2, CLng(PRIMER1), True)
            ' A record matches when TOTALES1 lies between fields 1-12 and 13-24 (times 100);
            ' otherwise SECO16 moves on to the next record.
            If TOTALES1 < Val(Strings.Left(DatA2, 12)) * 100 Then GoTo SECO16
            If Int(TOTALES1) > Val(Mid$(DatA2, 13, 12)) * 100 Then GoTo SECO16
        End If
        VARI3 = Val(Mid$(DatA2, 1, 12)) * 100
        VARI2 = Val(Mid$(DatA2, 25, 12)) * 100
        GoTo SECO17
SECO13:
        If VAR81 = "G" Then
            VARI1 = VARI22
            PRIMER1 = 1
            GoTo SECO15
        End If
        ' PRIMER1 is reset so the second lookup scans again from record 1.
        VARI21 = VARI22
        VARI2A = VARI2B
        PRIMER1 = 1
        GoTo SECO20
SECO14:
        SUMMA3 = 0
        VARI61 = VARI2A
        VARI51 = VARI2A
        SUMMA2A = SUMMA3
        VARI6 = VARI21 - SUMMA2A
        VARI1 = VARI21 - SUMMA2A

        TOTALES15 = 1
SECO15:
        If PASO1 = 1 Then GoTo SECO10
        If PASO1 = 2 Then GoTo SECO11
SECO16:
        PRIMER1 = PRIMER1 + 1
        GoTo SECO12
SECO17:
        GoTo SECO19
SECO18:
        ' Example: fields 1000, ?, 200, 10 and TOTALES1 = 700000 give VARIS2 = 600000, VARIS3 =
        ' Int(600000 * 0.1) = 60000 and VARI22 = 80000.
        NOM2 = Val(Mid$(DatA2, 37, 12)) * 100
        VARIS2 = TOTALES1 - VARI3
        VARIS3 = Int(VARIS2 * (NOM2 / 10000))

        VARI22 = (Int(VARIS3)) + VARI2
        GoTo SECO13

SECO19:

        SUMMA32 = 0
        SUMMA21 = 0
        TOTALES15 = 1
        GoTo SECO18
SECO20:
        SUMMA11 = 0

        PRIMER2 = 1
        GoTo SECO14

SECO6:

        ' Binary search over file 9 by its 4-character key; ACUM21 and PASOS2 start at the record
        ' count, and each probe halves the step.
        ACUM21 = LOF(9) / 600
        PASOS2 = LOF(9) / 600
        VUELTA22 = Int(PASOS2)
        ULTIMO2 = ((PASOS2 - VUELTA22) + 1)
        PASOS3 = ACUM21
        PASOS21 = PASOS2

        If LOF(9) / 600 = 0 Then GoTo SECO21
        Do
            If ACUM21 < 1 Then ACUM21 = 1
            If ACUM21 > LOF(9) / 600 Then ACUM21 = LOF(9) / 600
            FileGet(9, DatA10, CLng(ACUM21), True)
            ' When the step drops below 0.01 without a match, the search ends with no totals
            ' gathered.
            If PASOS21 < 0.01 Then
                GoTo SECO21
            Else
                PASOS3 = PASOS3 / 2
                PASOS21 = PASOS21 / 2
            End If
            ' The keys are compared as strings, so the search relies on file 9 being ordered by
            ' its first four characters.
            VAR161 = Mid$(DatA10, 1, 4)
            If VAR161 = VARI10 Then
                Exit Do
            ElseIf VAR161 > VARI10 Then
                ACUM21 = ACUM21 - PASOS3
                PASOS2 = PASOS2 - PASOS21

                ACUM21 = Int(PASOS2)
                VUELTA22 = Int(PASOS2)
                ULTIMO2 = ((PASOS2 - VUELTA22) + 1)
            ElseIf VAR161 < VARI10 Then
                ACUM21 = ACUM21 + PASOS3
                PASOS2 = PASOS2 + PASOS21

                ACUM21 = Int(PASOS2)
                VUELTA22 = Int(PASOS2)
                ULTIMO2 = ((PASOS2 - VUELTA22) + 1)
            Else
                Exit Do
            End If
        Loop
        ' Steps back from the match to the first record whose key is lower, or to record 1, so the
        ' forward scan sees every record with this key.
        Do
            If ACUM21 <= 0 Then
                ACUM21 = 1
                Exit Do
            End If
            If ACUM21 > LOF(9) / 600 Then GoTo SECO21

            FileGet(9, DatA10, CLng(ACUM21), True)
            VARI = DatA10
            VAR161 = Mid$(VARI, 1, 4)
            If VAR161 < VARI10 Then Exit Do
            ACUM21 = ACUM21 - 1
        Loop
        Do
            If ACUM21 > LOF(9) / 600 Then Exit Do
            FileGet(9, DatA10, CLng(ACUM21), True)
            VARI = DatA10
            VAR161 = Mid$(VARI, 1, 4)
            ' Stops at the first key above VARI10; records with any other key are skipped through
            ' SECO22.
            If VAR161 > VARI10 Then Exit Do

            If VAR161 = VARI10 Then
            Else
                GoTo SECO22
            End If
            ' The 6-character date at position 12 is reordered by swapping its outer 2-character
            ' pairs and given a century, e.g. "150324" becomes "20240315".
            DatA81 = Mid$(VARI, 12, 6)
            DatA11 = Mid$(DatA81, 5, 2) & Mid$(DatA81, 3, 2) & Mid$(DatA81, 1, 2)


            If Mid$(DatA11, 1, 2) >= "00" And Mid$(DatA11, 1, 2) <= "25" Then
                TEXTO2$ = "20"
            Else
                TEXTO2$ = "19"
            End If
            DatA11 = TEXTO2$ & DatA11


            DatA20 = Mid$(ALFA2, 5, 2) & Mid$(ALFA2, 3, 2) & Mid$(ALFA2, 1, 2)

            If Mid$(DatA20, 1, 2) >= "00" And Mid$(DatA20, 1, 2) <= "25" Then
                TEXTO21$ = "20"
            Else
                TEXTO21$ = "19"
            End If
            DatA20 = TEXTO21$ & DatA20


            DatA22 = Mid$(VARI11, 5, 2) & Mid$(VARI11, 3, 2) & Mid$(VARI11, 1, 2)

            If Mid$(DatA22, 1, 2) >= "00" And Mid$(DatA22, 1, 2) <= "25" Then
                TEXTO22$ = "20"
            Else
                TEXTO22$ = "19"
            End If
            DatA22 = TEXTO22$ & DatA22


            ' Only records dated from the ALFA2 date through the Text1 date, both inclusive, are
            ' added.
            If DatA11 >= DatA20 And DatA11 <= DatA22 Then
            Else
                GoTo SECO22
            End If

            If Val(Mid$(VARI, 96, 11)) > 0 Then
                TOTALE07 = TOTALE07 + (Val(Mid$(VARI, 96, 11)) * 100)
            End If
            If Val(Mid$(VARI, 60, 11)) > 0 Then TOTALE05 = TOTALE05 + (Val(Mid$(VARI, 60, 11)) * 100)
            ' TOTALE211 marks a record that has a positive amount at position 60 and "8" at
            ' position 500; SECO2 tests this flag.
            If Val(Mid$(VARI, 60, 11)) > 0 And Mid$(VARI, 500, 1) = "8" Then
                TOTALE211 = 1
            End If

SECO22:
            ACUM21 = ACUM21 + 1

        Loop
SECO21:
        GoTo SECO2

    End Sub

End Class
