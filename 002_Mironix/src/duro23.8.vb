' Handles keystrokes in this form's entry boxes. Up and Down move focus along a chain of text
' boxes and select the whole text of the target. F1 on Text9 prorates a daily pay figure over the
' days worked and shows a percentage of it. F1 on Text13 shows 90 times a daily figure. Both F1
' paths read settings from text files through file number 1, rebuild two dates read from Label17
' and Text1 with four-digit years, count days between them and call Vacaciones.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro23
    Inherits System.Windows.Forms.Form
    ' FINIQUITO NOMINA 09/04/2010

    Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' The modifier bits of KeyData lie above the low 16 bits, so dividing by &H10000 leaves
        ' only the Shift/Ctrl/Alt flags.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim Numero As String
        Dim tot, UT1, f1, f2, dia, dife, Dusada, Dusadas, dif, Duse, Dusa As Double
        Dim cam, mes1, mes2, SUEL As Double
        Dim mci As String
        Dim sali, sali2, dobl, dobl2 As Double
        Dim Año, Año1, Años, Mes, Dia2, dtot As Double
        Dim Dini, Dfin, dias1, dias2, tdias, anti, dvaca As Double
        Dim m, m10, m11, M12 As Double
        Dim fecha, fecha1, Fecha2, sdias As String
        Select Case KeyCode
            ' 27/05/2009 para checar vacas al 25%
            Case System.Windows.Forms.Keys.Up
                ' Selecting the full text after moving focus lets the next keystroke replace the
                ' old value.
                Text21.Focus()
                Text21.SelectionStart = 0
                Text21.SelectionLength = Len(Text21.Text)
            Case System.Windows.Forms.Keys.Down
                Text10.Focus()
                Text10.SelectionStart = 0
                Text10.SelectionLength = Len(Text10.Text)
            Case System.Windows.Forms.Keys.F1
                ' 15/06/2009
                FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
                Input(1, Dusada)
                Input(1, cam)
                FileClose(1)
                FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
                Input(1, mci)
                FileClose(1)
                UT1 = Val(Text6.Text)
                ' A nonzero Text6 selects case 1 and keeps its value in dife. Zero or non-numeric
                ' text selects case 2.
                Select Case UT1
                    Case Is <> 0
                        dif = 1
                        ' 13/09/2011
                        dife = UT1
                    Case Else
                        dif = 2
                End Select
                ' Combo1 set to "N" takes the daily figure from Label16. Any other value takes it
                ' from Label25.
                Select Case Combo1.Text
                    Case "N"
                        f1 = Val(Label16.Text)
                    Case Else
                        f1 = Val(Label25.Text)
                End Select
                ' With cam other than 1, f2 is f1 scaled by 7/6. For example, f1 = 200 gives f2 ≈
                ' 233.33.
                If cam = 1 Then
                    f2 = f1
                Else
                    f2 = f1 * 7 / 6
                End If
                fecha = Label17.Text
                fecha1 = Text1.Text
                ' Dates are expected as DDMMYY. The two-digit year is compared as a string, so
                ' "150390" has "90" > "25" and becomes "15031990", while "010510" becomes
                ' "01052010".
                If VB.Right(fecha, 2) > "25" Then
                    Fecha2 = "19"
                Else
                    Fecha2 = "20"
                End If
                fecha = VB.Left(fecha, 4) & Fecha2 & VB.Right(fecha, 2)
                If VB.Right(fecha1, 2) > "25" Then
                    Fecha2 = "19"
                Else
                    Fecha2 = "20"
                End If
                fecha1 = VB.Left(fecha1, 4) & Fecha2 & VB.Right(fecha1, 2)
                ' Años counts the whole calendar years strictly between the two dates. For
                ' example, 1990 and 2010 give 19. When both dates fall in the same year, it is -1.
                Año = Val(VB.Right(fecha, 4))
                Año1 = Val(VB.Right(fecha1, 4))
                Años = Año1 - Año - 1
                ' When Años is negative, this block is skipped and dias1 and dias2 stay zero.
                If Años >= 0 Then
                    Mes = Val(Mid(fecha, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    ' Dini and Dfin are both built from the values DIASMES leaves in mes1 and
                    ' mes2. Their difference plus 1 counts inclusively, so a start and end on the
                    ' same day give 1.
                    Dini = mes1 - (mes2 - Val(VB.Left(fecha, 2)))
                    Mes = 12
                    DIASMES(Mes, mes1, mes2)
                    Dfin = mes1 - (mes2 - 31)
                    dias1 = Dfin - Dini + 1
                    Mes = 1
                    DIASMES(Mes, mes1, mes2)
                    Dini = mes1 - (mes2 - 1)
                    Mes = Val(Mid(fecha1, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    Dfin = mes1 - (mes2 - Val(VB.Left(fecha1, 2)))
                    dias2 = Dfin - Dini + 1
                    ' With Años = 19, Int(19 * 365.25) = 6939, which folds leap days into the
                    ' whole years.
                    tdias = Int(Años * 365.25) + dias1 + dias2
                End If
                ' Builds MMDD strings so month and day compare in order. "1503" becomes "0315" and
                ' "0105" becomes "0501". The start is not later, so the second branch runs.
                If Mid(fecha, 3, 2) & Mid(fecha, 1, 2) > Mid(fecha1, 3, 2) & Mid(fecha1, 1, 2) Then
                    tdias = Int(Años * 365.25) + dias1 + dias2
                    dia = tdias
                    anti = dia / 365
                    sdias = Str(dia)
                    Vacaciones(anti, dvaca, Dusada, UT1)
                    Dia2 = dias1 + dias2
                    ' Once the day count is positive, dvaca is reduced by 1. A count above a year
                    ' is cut back to Dia2, the days of the final partial period, so later
                    ' proration uses only those.
                    If dia > 0 Then dvaca = dvaca - 1
                    If dia > 365 Then dia = Dia2
                Else
                    ' The start month-day is not after the end month-day, so Años + 1 whole years
                    ' are counted. The days between the two month-days of one year are then added.
                    tdias = Int((Años + 1) * 365.25)
                    Mes = Val(Mid(fecha, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    Dini = mes1 - (mes2 - Val(VB.Left(fecha, 2)))
                    Mes = Val(Mid(fecha1, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    Dfin = mes1 - (mes2 - Val(VB.Left(fecha1, 2)))
                    dia = tdias + (Dfin - Dini + 1)
                    dtot = dia
                    sdias = Str(dia)
                    anti = dia / 365
                    Vacaciones(anti, dvaca, Dusada, UT1)
                    Dia2 = Dfin - Dini + 1
                    If dia > 0 Then dvaca = dvaca - 1
                    If dia > 365 Then dia = Dia2
                End If
                ' Both cases compute the same way and differ only in where sali comes from.
                Select Case dif
                    Case 1
                        sali = dife
                        ' Proration: with sali = 15 and dia = 73, m = 3. With f1 = 200, SUEL = 600
                        ' and tot = 700, so Duse = 100. Int(x * 100 + 0.5) / 100 rounds positive
                        ' amounts to cents.
                        m = sali / 365 * dia
                        SUEL = Int(m * f1 * 100 + 0.5) / 100
                        ' 04/02/2008
                        tot = Int(m * f2 * 100 + 0.5) / 100
                        Duse = tot - SUEL
                        NUMEROS(Numero, tot, 11)
                        Text7.Text = Numero
                        m10 = f1 * UT1 / 365
                        m11 = f1 * UT1 * 0.25 / 365
                        M12 = f1 * 15 / 365
                        sali2 = SUEL
                        Dusa = Dusadas
                        ' UT1 is reused here as a percentage from Text9, with 25 used when it is
                        ' empty or zero. SUEL = 600 at 25 gives dobl = 150.
                        UT1 = Val(Text9.Text)
                        If UT1 = 0 Then UT1 = 25
                        dobl = sali2 * (UT1 / 100)
                        dobl = Int(dobl * 100 + 0.5) / 100
                        dobl2 = Dusa * (UT1 / 100)
                        dobl2 = Int(dobl2 * 100 + 0.5) / 100
                        NUMEROS(Numero, dobl, 11)
                        Text10.Text = Numero
                        Text12.Focus()
                    Case 2
                        ' Here UT1 is the Text6 value, which is zero in this case, so m, SUEL and
                        ' tot all come out zero.
                        sali = UT1
                        m = sali / 365 * dia
                        SUEL = Int(m * f1 * 100 + 0.5) / 100
                        ' 04/02/2008
                        tot = Int(m * f2 * 100 + 0.5) / 100
                        Duse = tot - SUEL
                        NUMEROS(Numero, tot, 11)
                        Text7.Text = Numero
                        m10 = f1 * UT1 / 365
                        m11 = f1 * UT1 * 0.25 / 365
                        M12 = f1 * 15 / 365
                        sali2 = SUEL
                        Dusa = Dusadas
                        UT1 = Val(Text9.Text)
                        If UT1 = 0 Then UT1 = 25
                        dobl = sali2 * (UT1 / 100)
                        dobl = Int(dobl * 100 + 0.5) / 100
                        dobl2 = Dusa * (UT1 / 100)
                        dobl2 = Int(dobl2 * 100 + 0.5) / 100
                        NUMEROS(Numero, dobl, 11)
                        Text10.Text = Numero
                        Text12.Focus()
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to Text9 and Down goes on to Text12, matching the chain used by the
    ''' neighbouring handlers.
    ''' </summary>
    Private Sub Text10_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Text9.Focus()
                Text9.SelectionStart = 0
                Text9.SelectionLength = Len(Text9.Text)
            Case System.Windows.Forms.Keys.Down
                Text12.Focus()
                Text12.SelectionStart = 0
                Text12.SelectionLength = Len(Text12.Text)
        End Select

    End Sub

    ''' <summary>
    ''' Only Up is handled, moving back to Text10. Other keys fall through with no effect.
    ''' </summary>
    Private Sub Text12_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Text10.Focus()
                Text10.SelectionStart = 0
                Text10.SelectionLength = Len(Text10.Text)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' F1 reads the settings files, caps the daily pay at twice min1, recounts the service days as
    ''' in Text9_KeyUp, and writes 90 times tot to Text13.
    ''' </summary>
    Private Sub Text13_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text13.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim tot, UT1 As Double
        Dim vaca_pendi, Usado As Double
        Dim Numero As String
        Dim fedia, mci As String
        Dim INDE As Double
        Dim sali2 As Double
        Dim f1, dif As Double
        Dim al As Double
        Dim sali, min1 As Double
        Dim fecha, fecha1, Fecha2, sdias As String
        Dim Año, Año1, Años, Mes, mes1, mes2 As Double
        Dim Dini, Dfin, dias1, dias2, tdias, dia, anti, dvaca, Dusa, Dia2, dtot As Double
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                Text12.Focus()
                Text12.SelectionStart = 0
                Text12.SelectionLength = Len(Text12.Text)
                Exit Sub
            Case System.Windows.Forms.Keys.Down
                Text15.Focus()
                Text15.SelectionStart = 0
                Text15.SelectionLength = Len(Text15.Text)
                Exit Sub

            Case System.Windows.Forms.Keys.F1
                ' 16/06/2009
                FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
                ' NOMINA 22/02/2005
                Input(1, vaca_pendi)
                Input(1, Usado)
                FileClose(1)
                FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
                Input(1, mci)
                FileClose(1)
                ' NOMINA 22/02/2005
                FileOpen(1, La400.Text & "FEDIA" & mci & ".TXT", OpenMode.Input)
                Input(1, fedia)
                FileClose(1)
                FileOpen(1, La400.Text & "MIN1" & VB.Right(fedia, 2) & ".TXT", OpenMode.Input)
                Input(1, min1)
                FileClose(1)

                ' 16/06/2009
                FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
                Input(1, INDE)
                FileClose(1)
                ' INDE values 2, 3 and 5 take sali2 from sali. Any other value takes the daily
                ' figure chosen by Combo1.
                If INDE = 2 Or INDE = 3 Or INDE = 5 Then
                    sali2 = sali
                Else
                    Select Case Combo1.Text
                        Case "N"
                            sali2 = Val(Label16.Text)
                        Case Else
                            sali2 = Val(Label25.Text)
                    End Select
                End If

                ' Caps the daily figure at twice min1. For example, min1 = 100 and sali2 = 250
                ' give sali = 200.
                If sali2 > min1 * 2 Then
                    sali = min1 * 2
                Else
                    sali = sali2
                End If

                ' For INDE 2, 3 or 5, tot comes from Label15. Otherwise tot is the daily figure
                ' chosen by Combo1.
                If INDE = 2 Or INDE = 3 Or INDE = 5 Then
                    tot = Val(Label15.Text)
                Else
                    Select Case Combo1.Text
                        Case "N"
                            sali2 = Val(Label16.Text)
                        Case Else
                            sali2 = Val(Label25.Text)
                    End Select
                    tot = sali2
                End If

                ' sali2 is reloaded from the Combo1 choice so that f1 does not depend on the INDE
                ' branches above.
                Select Case Combo1.Text
                    Case "N"
                        sali2 = Val(Label16.Text)
                    Case Else
                        sali2 = Val(Label25.Text)
                End Select
                ' Usado plays the role cam has in Text9_KeyUp: 1 keeps the daily figure, and
                ' anything else scales it by 7/6.
                If Usado = 1 Then
                    f1 = sali2
                Else
                    f1 = sali2 * 7 / 6
                End If
                ' The same DDMMYY-to-DDMMCCYY rebuild and day count as in Text9_KeyUp. Here
                ' vaca_pendi and Dusa are passed to Vacaciones.
                fecha = Label17.Text
                fecha1 = Text1.Text
                If VB.Right(fecha, 2) > "25" Then
                    Fecha2 = "19"
                Else
                    Fecha2 = "20"
                End If
                fecha = VB.Left(fecha, 4) & Fecha2 & VB.Right(fecha, 2)
                If VB.Right(fecha1, 2) > "25" Then
                    Fecha2 = "19"
                Else
                    Fecha2 = "20"
                End If
                fecha1 = VB.Left(fecha1, 4) & Fecha2 & VB.Right(fecha1, 2)
                Año = Val(VB.Right(fecha, 4))
                Año1 = Val(VB.Right(fecha1, 4))
                Años = Año1 - Año - 1
                If Años >= 0 Then
                    Mes = Val(Mid(fecha, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    Dini = mes1 - (mes2 - Val(VB.Left(fecha, 2)))
                    Mes = 12
                    DIASMES(Mes, mes1, mes2)
                    Dfin = mes1 - (mes2 - 31)
                    dias1 = Dfin - Dini + 1
                    Mes = 1
                    DIASMES(Mes, mes1, mes2)
                    Dini = mes1 - (mes2 - 1)
                    Mes = Val(Mid(fecha1, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    Dfin = mes1 - (mes2 - Val(VB.Left(fecha1, 2)))
                    dias2 = Dfin - Dini + 1
                    tdias = Int(Años * 365.25) + dias1 + dias2
                End If
                If Mid(fecha, 3, 2) & Mid(fecha, 1, 2) > Mid(fecha1, 3, 2) & Mid(fecha1, 1, 2) Then
                    tdias = Int(Años * 365.25) + dias1 + dias2
                    dia = tdias
                    anti = dia / 365
                    sdias = Str(dia)
                    Vacaciones(anti, dvaca, vaca_pendi, Dusa)
                    Dia2 = dias1 + dias2
                    If dia > 0 Then dvaca = dvaca - 1
                    If dia > 365 Then dia = Dia2
                Else
                    tdias = Int((Años + 1) * 365.25)
                    Mes = Val(Mid(fecha, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    Dini = mes1 - (mes2 - Val(VB.Left(fecha, 2)))
                    Mes = Val(Mid(fecha1, 3, 2))
                    DIASMES(Mes, mes1, mes2)
                    Dfin = mes1 - (mes2 - Val(VB.Left(fecha1, 2)))
                    dia = tdias + (Dfin - Dini + 1)
                    dtot = dia
                    sdias = Str(dia)
                    anti = dia / 365
                    Vacaciones(anti, dvaca, vaca_pendi, Dusa)
                    Dia2 = Dfin - Dini + 1
                    If dia > 0 Then dvaca = dvaca - 1
                    If dia > 365 Then dia = Dia2
                End If

                ' Rounds 90 times tot to cents. For example, tot = 200 gives UT1 = 18000, which
                ' NUMEROS formats for Text13.
                UT1 = Int((90 * (tot * 100) + 0.5)) / 100
                dif = Int(90 * (al * 100) + 0.5) / 100
                NUMEROS(Numero, UT1, 11)
                Text13.Text = Numero

                ' After the result is shown, focus moves on to Text15, the next field in the
                ' chain.
                Text15.Focus()
        End Select
    End Sub
End Class
