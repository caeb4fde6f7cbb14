' Handles the duro36 form's arrow-key moves between combo boxes, date checks, number formatting,
' date-to-day-count conversion, and the Button1 start of a print run. FECHAS, NUMEROS, NUMEROS1
' and DIANAC2 return no value; they pass their results back only through ByRef arguments. Button1
' writes a one-line RECORD1.TXT, zeroes every shared counter and total, and then calls imprimir1,
' in that order.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class duro36
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Up arrow (key code 38) moves focus to Combo2 and Down arrow (40) keeps it in Combo3. In both
    ''' cases the whole text is selected, so the next keystroke replaces it.
    ''' </summary>
    Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
		Dim maxKey As Short = eventArgs.KeyCode
		Dim MinKey As Short = eventArgs.KeyData \ &H10000
		If maxKey = 38 Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
		If maxKey = 40 Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		End If
	End Sub

    ''' <summary>
    ''' The result comes back only through CU: 1 rejects the date and 0 accepts it and also clears
    ''' FUA. Going by the checks below, the first two characters must fall in 01-31 and the middle
    ''' pair in 01-12, whatever the variable names say.
    ''' </summary>
    Function FECHAS(ByRef FUA As String, ByRef CU As Double)

        'RUTINA QUE VERIFICA SI LAS FECHAS SON VALIDAS VD14-VD25/FUA-TRI-DOB-TER
        'Y TAMBIEN ACOMODA LOS DIAS QUE SON DE 1 DIGITO

        Dim M As Short
        Dim D As Short
        Dim Y As Short

        Dim MES As String
        Dim DIA As String
        Dim AÑO As String

        M = Val(VB.Left(FUA, 2))
        D = Val(VB.Mid(FUA, 3, 2))
        Y = Val(VB.Right(FUA, 2))
        ' Str adds a leading sign space, which the next line removes. Padding to two digits then
        ' lets the string comparisons below order the values like numbers.
        MES = Str(M)
        MES = VB.Right(MES, Len(MES) - 1)
        MES = VB.Right("00" & MES, 2)
        DIA = Str(D)
        DIA = VB.Right(DIA, Len(DIA) - 1)
        DIA = VB.Right("00" & DIA, 2)
        AÑO = Str(Y)
        AÑO = VB.Right(AÑO, Len(AÑO) - 1)
        AÑO = VB.Right("00" & AÑO, 2)
        If Len(FUA) <> 6 Then
            CU = 1
            Exit Function
        End If
        If (MES > "31" Or MES < "01" Or DIA > "12" Or DIA < "01" Or AÑO < "00") Then
            CU = 1
            Exit Function
        End If
        ' For example, "310499" is rejected here. A "02" middle pair accepts up to 29 in any year.
        If (DIA = "04" Or DIA = "06" Or DIA = "09" Or DIA = "11") And MES = "31" Then
            CU = 1
            Exit Function
        End If
        If (MES > "29" And DIA = "02") Then
            CU = 1
            Exit Function
        End If
        FUA = ""
        CU = 0
    End Function

    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' The value is rounded half up to two decimals, stripped of its sign character and
        ' right-aligned in width t, and missing decimals are filled in. Digits wider than t are
        ' cut from the left. For example, RUT 3.5 with t 8 becomes "     3.5", and because the dot
        ' sits at t-1 one "0" is added, giving "    3.50".
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = VB.Right(IM, Len(IM) - 1)
        IM = VB.Right(Space(t) & IM, t)
        If VB.Mid(IM, t - 2, 1) = "." Then
        ElseIf VB.Mid(IM, t - 1, 1) = "." Then
            IM = VB.Right(Space(t) & IM & "0", t)
        Else
            IM = VB.Right(Space(t) & IM & ".00", t)
        End If
        ' The sign was stripped with the first character, so it is restored in the leftmost
        ' column: -2.25 with t 8 gives "-   2.25".
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function

    Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Same as NUMEROS but with three decimals: RUT 1.5 with t 7 gives "    1.5", the dot sits
        ' at t-1, and "00" is added to give "  1.500".
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = VB.Right(IM, Len(IM) - 1)
        IM = VB.Right(Space(t) & IM, t)
        If VB.Mid(IM, t - 3, 1) = "." Then
        ElseIf VB.Mid(IM, t - 2, 1) = "." Then
            IM = VB.Right(Space(t) & IM & "0", t)
        ElseIf VB.Mid(IM, t - 1, 1) = "." Then
            IM = VB.Right(Space(t) & IM & "00", t)
        Else
            IM = VB.Right(Space(t) & IM & ".000", t)
        End If
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function

    ''' <summary>
    ''' DAT is read as two-digit day, two-digit month, four-digit year, whatever the variable names
    ''' say. DT receives a day count; a zero first pair leaves DT unchanged.
    ''' </summary>
    Function DIANAC2(ByRef DAT As String, ByRef DT As Object)
        Dim ESBISIESTO, DIA, MES, ANO, ALT, UNAÑO, ANO2, BISI

        ESBISIESTO = 1
        MES = Val(Mid(DAT, 1, 2))
        DIA = Val(Mid(DAT, 3, 2))
        ANO = Val(VB.Right(DAT, 4))
        If MES = 0 Then Exit Function
        UNAÑO = ANO
        ANO2 = DIA
        ' Divisibility by 4 alone decides the leap year.
        If ANO / 4 > Int(ANO / 4) Then ESBISIESTO = 0 Else ESBISIESTO = 1
        ANO = ANO - 1
        GoTo L1
CALCULO:
        BISI = ANO / 4
        ANO2 = ANO - BISI
        ' This works out to 365*(year-1) + (year-1)/4 - 1 plus the day of the year, then floored.
        ' For example, "15032000" gives 1999*365 + 499.75 - 1 + 75 = 730208.75, so DT = 730208.
        DT = BISI * 366 + ANO2 * 365 - 1
        DT = Int(DT + UNAÑO)
        GoTo FIN2
L1:
        ' Converts the month into the number of completed months, then to their cumulative days. A
        ' leap day is added only once the date is past February.
        DIA = DIA - 1
        If DIA = 1 Then ALT = 31
        If DIA = 2 Then ALT = 59
        If DIA = 3 Then ALT = 90
        If DIA = 4 Then ALT = 120
        If DIA = 5 Then ALT = 151
        If DIA = 6 Then ALT = 181
        If DIA = 7 Then ALT = 212
        If DIA = 8 Then ALT = 243
        If DIA = 9 Then ALT = 273
        If DIA = 10 Then ALT = 304
        If DIA = 11 Then ALT = 334
        If DIA = 12 Then ALT = 365
        If DIA = 0 Then ALT = 0
        If ESBISIESTO = 1 And DIA > 1 Then ALT = ALT + 1
        UNAÑO = ALT + MES
        GoTo CALCULO
FIN2:
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Output mode recreates RECORD1.TXT, so it ends up holding just the single line written
        ' next.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)

        PrintLine(1, 1)
        FileClose(1)


        ' All counters and totals are zeroed before imprimir1 is called, so that run starts from
        ' zero rather than carrying over values from an earlier click.
        R = 0
        HO = 0
        s = 0
        ANT = ""
        LAVE = 0
        D1 = 0
        D2 = 0
        D3 = 0
        D4 = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0
        T21 = 0
        T22 = 0
        T23 = 0
        T24 = 0
        T25 = 0
        T26 = 0
        T27 = 0
        T28 = 0
        T29 = 0
        T30 = 0
        T31 = 0
        T32 = 0
        T33 = 0
        T34 = 0
        T35 = 0
        T36 = 0
        T37 = 0
        T38 = 0
        T39 = 0
        T40 = 0
        T41 = 0
        T42 = 0
        T43 = 0
        T44 = 0
        T45 = 0
        T46 = 0
        T47 = 0
        T48 = 0
        T49 = 0
        THNOR = 0
        THDOB = 0
        THTRI = 0
        NOVIT4 = 0
        DD1 = 0
        DD2 = 0
        DD3 = 0
        DD4 = 0
        TT1 = 0
        TT2 = 0
        TT3 = 0
        TT4 = 0
        TT5 = 0
        TT6 = 0
        TT7 = 0
        TT8 = 0
        TT9 = 0
        TT10 = 0
        TT11 = 0
        TT12 = 0
        TT13 = 0
        TT14 = 0
        TT15 = 0
        TT16 = 0
        TT17 = 0
        TT18 = 0
        TT19 = 0
        TT20 = 0
        TT21 = 0
        TT22 = 0
        TT23 = 0
        TT24 = 0
        TT25 = 0
        TT26 = 0
        TT27 = 0
        TT28 = 0
        TT29 = 0
        TT30 = 0
        TT31 = 0
        TT32 = 0
        TT33 = 0
        TT34 = 0
        TT35 = 0
        TT36 = 0
        TT37 = 0
        TT38 = 0
        TT39 = 0
        TT40 = 0
        TT41 = 0
        TT42 = 0
        TT43 = 0
        TT44 = 0
        TT45 = 0
        TT46 = 0
        TT47 = 0
        TT48 = 0
        TT49 = 0

        TTHNOR = 0
        TTHDOB = 0
        TTHTRI = 0
        NOVITT4 = 0
        imprimir1()
    End Sub

End Class
