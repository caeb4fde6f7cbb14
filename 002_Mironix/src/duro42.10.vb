' Implements keyboard handling for three text boxes on a partial Windows Forms class. Up and Down
' arrows move focus and select the whole text of the neighbouring box. F1 in Text15 or Text17
' computes an amount and writes it into that box. Each calculation reads settings from text files,
' works out seniority in days from two DDMMYY dates, calls Vacaciones, and then applies a per-day
' rate. Inside each F1 branch, control runs through the labels ANTIGUEDAD, optionally MISMOANIO,
' REGRESA and then CALCULO, even though CALCULO appears first in the text.
Option Strict Off
Option Explicit On
Partial Public Class duro42
#Region "Código generado por el Diseñador de Windows Forms "
    Inherits System.Windows.Forms.Form

#End Region

    Private Sub Text15_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text15.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Key codes follow System.Windows.Forms.Keys: 38 is Up, 40 is Down and 112 is F1.
        If KeyCode = 38 Then
            Text13.Focus()
            Text13.SelectionStart = 0
            Text13.SelectionLength = Len(Text13.Text)
        ElseIf KeyCode = 40 Then
            Text17.Focus()
            Text17.SelectionStart = 0
            Text17.SelectionLength = Len(Text17.Text)
        ElseIf KeyCode = 112 Then
            Dim CXP3, CXP4 As Double
            Dim NUMERO, TEXTO As String
            Dim ANIOS, ANIOSV, DIAS, SALARIO, DIASA As Double
            Dim SALP, SALPM, SALMIN, ESTE, IMSSstring, SDIAS1 As Double
            Dim CONTRATO As String
            Dim INDEM, APORT, PRESTA, SDI, SDIP, IMSS, ANT, TSDIAS, TIDIAS, TSD, TIMSS As Double
            Dim REM_Renamed, vacio As Double
            Dim DI, MI, AI, DF, AF, AD, CI, CF, D, d2 As Double
            Dim FECHAIMSSC, FECHABAJAC, STR_Renamed As String
            Try
            'ABRE INFOR PERSONAL
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, CXP4)
            Input(1, CXP3)
            FileClose(1)
            'ABRE FEDIA DE CADA EMPLEADO PARA SACAR CONTRATO Y SALDO
            FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, NUMERO)
            FileClose(1)
            FileOpen(1, La400.Text & "FEDIA" & NUMERO & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, CONTRATO)
            FileClose(1)
            'ABRIR SALARIOS MINIMOS
            FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(CONTRATO, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, SALP)
            SALPM = SALP
            FileClose(1)
            'ABRIR DATO INDEMNIZACION
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, INDEM)
            FileClose(1)
            Finally
                ' Channel 1 is closed again here so it is released when any read throws; the
                ' exception still leaves the handler.
                FileClose(1)
            End Try
            ' SDI is taken from Label15 for INDEM 2, 3 or 5; for other codes it comes from Label16
            ' when Combo1 shows "N" and from Label25 otherwise.
            If INDEM = 2 Or INDEM = 3 Or INDEM = 5 Then
                SDI = Val(Label15.Text) 'debe ser sdi tal cual
            Else
                If Combo1.Text = "N" Then
                    SDIP = Val(Label16.Text)
                Else
                    SDIP = Val(Label25.Text)
                End If
                SDI = SDIP
            End If
            ' This jump runs the seniority code first, and the figures it produces feed CALCULO.
            GoTo ANTIGUEDAD
            '0=indem
            '1=indem+antig
            '2=antig
            '3=sin indem
            '4=base vaca
            '5=sdi
CALCULO:
            ' ANIOS is rounded half up for INDEM 0 or 2 and truncated for 4 or 5; for INDEM 1 or 3
            ' it stays 0. Example: ANT = 548 gives 1.50 years, which rounds to 2 and truncates to
            ' 1.
            If INDEM = 0 Or INDEM = 2 Then ANIOS = Int(ANT / 365 + 0.5)
            If INDEM = 4 Or INDEM = 5 Then ANIOS = Int(ANT / 365)

            ' The constant equals 20/365, so TIDIAS grants 20 days of SDI per 365 days of ANT.
            SDIAS1 = 0.0547945205479452
            ' Int(x * 100 + 0.5) / 100 rounds a positive value to cents. Example: ANT = 100 and
            ' SDI = 300 give 1643.835…, which becomes 1643.84.
            TIDIAS = Int(SDIAS1 * ANT * SDI * 100 + 0.5) / 100
            ' Pays 20 days of SDI for each unit of APORT + ANIOS. Example: APORT = 4, ANIOS = 1
            ' and SDI = 300 give 30000.00.
            IMSS = Int((APORT + ANIOS) * 20 * SDI * 100 + 0.5) / 100
            TSDIAS = Int(SDIAS1 * ANT * SALMIN + 0.5) / 100
            IMSSstring = Int((APORT + ANIOS) * 20 * SALMIN * 100 + 0.5) / 100
            ' Only INDEM 1 or 3 adds the per-day part TIDIAS to IMSS.
            If INDEM = 1 Or INDEM = 3 Then TSD = TIDIAS + IMSS Else TSD = IMSS
            If INDEM = 1 Or INDEM = 3 Then TIMSS = TSDIAS + IMSSstring Else TIMSS = IMSSstring
            ESTE = TSD
            REM_Renamed = 11
            NUMEROS(TEXTO, ESTE, REM_Renamed) 'AQUI CALCULA LA INDEM 3 PRUEBAS * INDEMNIZ
            ' Text15 shows TEXTO as it stands after the NUMEROS call on ESTE.
            Text15.Text = TEXTO
            Text17.Focus()
            Exit Sub
ANTIGUEDAD:
            If Combo1.Text = "N" Then
                SDIP = Val(Label16.Text)
            Else
                SDIP = Val(Label25.Text)
            End If
            ' When CXP3 is 1, PRESTA equals SDIP; otherwise SDIP is scaled by 7/6, so 600 becomes
            ' 700.
            If CXP3 = 1 Then
                PRESTA = SDIP
            Else
                PRESTA = SDIP * 7 / 6
            End If
            FECHAIMSSC = Label17.Text
            FECHABAJAC = Text1.Text
            ' Both dates are read as DDMMYY. A two-digit year string above "25" gets the prefix 19
            ' and any other gets 20, so "150398" becomes "15031998" and "150305" becomes
            ' "15032005".
            If Microsoft.VisualBasic.Right(FECHAIMSSC, 2) > "25" Then
                STR_Renamed = "19"
            Else
                STR_Renamed = "20"
            End If
            FECHAIMSSC = Microsoft.VisualBasic.Left(FECHAIMSSC, 4) & STR_Renamed & Microsoft.VisualBasic.Right(FECHAIMSSC, 2)
            If Microsoft.VisualBasic.Right(FECHABAJAC, 2) > "25" Then
                STR_Renamed = "19"
            Else
                STR_Renamed = "20"
            End If
            FECHABAJAC = Microsoft.VisualBasic.Left(FECHABAJAC, 4) & STR_Renamed & Microsoft.VisualBasic.Right(FECHABAJAC, 2)
            AI = Val(Microsoft.VisualBasic.Right(FECHAIMSSC, 4))
            AF = Val(Microsoft.VisualBasic.Right(FECHABAJAC, 4))
            ' AD counts the full calendar years strictly between the two years. It is -1 when both
            ' dates fall in the same year.
            AD = AF - AI - 1
            ' D is built from DIASMES outputs for the start date through month 12, day 31. d2 runs
            ' from month 1, day 1 through the leaving date. Both stay 0 when AD is negative.
            If AD >= 0 Then
                MI = Val(Mid(FECHAIMSSC, 3, 2))
                DIASMES(MI, CI, CF)
                DI = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHAIMSSC, 2)))
                MI = 12
                DIASMES(MI, CI, CF)
                DF = CI - (CF - 31)
                D = DF - DI + 1
                MI = 1
                DIASMES(MI, CI, CF)
                DI = CI - (CF - 1)
                MI = Val(Mid(FECHABAJAC, 3, 2))
                DIASMES(MI, CI, CF)
                DF = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHABAJAC, 2)))
                d2 = DF - DI + 1
                DIAS = Int(AD * 365.25) + D + d2
            End If
            ' Compares the dates as MMDD strings. A start later in the year than the leaving date
            ' means the partial years are counted through D and d2.
            If Mid(FECHAIMSSC, 3, 2) & Mid(FECHAIMSSC, 1, 2) > Mid(FECHABAJAC, 3, 2) & Mid(FECHABAJAC, 1, 2) Then
                DIAS = Int(AD * 365.25) + D + d2
            Else
                ' Otherwise whole years are counted at 365.25 days each and the in-year span is
                ' added at MISMOANIO. Example: 15 Mar 2010 to 20 Jun 2015 gives AD = 4 and Int(5 *
                ' 365.25) = 1826.
                DIAS = Int((AD + 1) * 365.25)
                GoTo MISMOANIO
            End If
            ANT = DIAS
            ANIOSV = ANT / 365
            STR_Renamed = Str(ANT)
            ' APORT is passed to Vacaciones, and no line in this handler assigns it before the
            ' decrement below.
            Vacaciones(ANIOSV, APORT, CXP4, vacio)
            DIASA = D + d2
            If ANT > 0 Then APORT = APORT - 1
            ' Beyond 365 days, ANT is replaced by only the partial-year days in DIASA. This means
            ' CALCULO's day-based part uses those days, while ANIOS is computed from that reduced
            ' value.
            If ANT > 365 Then ANT = DIASA
            GoTo REGRESA
MISMOANIO:
            MI = Val(Mid(FECHAIMSSC, 3, 2))
            DIASMES(MI, CI, CF)
            DI = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHAIMSSC, 2)))
            MI = Val(Mid(FECHABAJAC, 3, 2))
            DIASMES(MI, CI, CF)
            DF = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHABAJAC, 2)))
            ' Adds the span from the start day to the leaving day within one year; for a same-year
            ' pair, DIAS is 0 here.
            ANT = DIAS + (DF - DI + 1)
            SALARIO = ANT
            STR_Renamed = Str(ANT)
            ANIOSV = ANT / 365
            Vacaciones(ANIOSV, APORT, CXP4, vacio)
            DIASA = DF - DI + 1
            If ANT > 0 Then APORT = APORT - 1
            If ANT > 365 Then ANT = DIASA
REGRESA:
            ' REGRESA exists only to jump to CALCULO, which finishes the handler with Exit Sub.
            GoTo CALCULO
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Text15's handler but reads the MIN4 table, caps the daily base at twice that
    ''' minimum, uses 12 days instead of 20, and then moves focus to Text19.
    ''' </summary>
    Private Sub Text17_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text17.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text15.Focus()
            Text15.SelectionStart = 0
            Text15.SelectionLength = Len(Text15.Text)
        ElseIf KeyCode = 40 Then
            Text19.Focus()
            Text19.SelectionStart = 0
            Text19.SelectionLength = Len(Text19.Text)
        ElseIf KeyCode = 112 Then
            Dim CXP3, CXP4 As Double
            Dim NUMERO, TEXTO As String
            Dim ANIOS, ANIOSV, DIAS, SALARIO, DIASA As Double
            Dim UE, ESTE, SDIAS1 As Double
            Dim CONTRATO As String
            Dim INDEM, APORT, PRESTA As Double
            Dim TSDIAS, IDIAS, ANT, TSD, TIMSS, TIDIAS As Double
            Dim REM_Renamed, vacio As Double
            Dim IMSS, SDI, SDIT, IDIAS4, SMIN4, SMINT As Double
            Dim DI, MI, AI, DF, AF, AD, CI, CF, D, d2 As Double
            Dim FECHAIMSSC, STR_Renamed, FECHABAJAC As String
            Try
            'ABRIR Salarios minimos
            FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, NUMERO)
            FileClose(1)
            FileOpen(1, La400.Text & "FEDIA" & NUMERO & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, CONTRATO)
            FileClose(1)
            'ABRIR FEDIA DE CADA EMPLEADO PARA SACAR CONTRATO Y SALDO
            FileOpen(1, La400.Text & "MIN4" & Microsoft.VisualBasic.Right(CONTRATO, 2) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, IDIAS4)
            ' The MIN4 file stores the value in hundredths, so 20000 becomes 200.00.
            SMIN4 = IDIAS4 / 100
            SMINT = SMIN4
            FileClose(1)

            'ABRE INFOR PERSONAL
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, CXP4)
            Input(1, CXP3)
            FileClose(1)
            'ABRIR DATO INDEMNIZACION
            FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Input(1, INDEM)
            FileClose(1)
            Finally
                FileClose(1)
            End Try
            If INDEM = 2 Or INDEM = 3 Or INDEM = 5 Then
                SDI = Val(Label15.Text) 'debe ser sdi tal cual
            Else
                If Combo1.Text = "N" Then
                    IMSS = Val(Label16.Text)
                Else
                    IMSS = Val(Label25.Text)
                End If
                SDI = IMSS
            End If
            ' UE is SDI capped at twice SMIN4. Example: with SMIN4 = 200, an SDI of 550 becomes
            ' 400 and an SDI of 350 stays 350.
            If SDI > SMIN4 * 2 Then
                UE = SMIN4 * 2
            Else
                UE = SDI
            End If
            GoTo ANTIGUEDAD
            '0=indem
            '1=indem+antig
            '2=antig
            '3=sin indem
            '4=base vaca
            '5=sdi
CALCULO:
            If INDEM = 0 Or INDEM = 2 Then ANIOS = Int(ANT / 365 + 0.5)
            If INDEM = 4 Or INDEM = 5 Then ANIOS = Int(ANT / 365)

            ' The constant equals 12/365, which gives 12 days of UE per 365 days of ANT.
            SDIAS1 = 0.03287671232876712
            IDIAS = Int(SDIAS1 * ANT * UE * 100 + 0.5) / 100
            ' Pays 12 days of UE for each unit of APORT + ANIOS, rounded to cents; APORT = 3,
            ' ANIOS = 2 and UE = 400 give 24000.00.
            IMSS = Int((APORT + ANIOS) * 12 * UE * 100 + 0.5) / 100
            TIDIAS = Int(SDIAS1 * ANT * (SDIT) * 100 + 0.5) / 100
            TSDIAS = Int((APORT + ANIOS) * 12 * (SDIT) * 100 + 0.5) / 100
            ' As in Text15's handler, only INDEM 1 or 3 adds the per-day part to the yearly
            ' amount.
            If INDEM = 1 Or INDEM = 3 Then TSD = IDIAS + IMSS Else TSD = IMSS
            If INDEM = 1 Or INDEM = 3 Then TIMSS = TIDIAS + TSDIAS Else TIMSS = TSDIAS
            ESTE = TSD
            REM_Renamed = 11
            NUMEROS(TEXTO, ESTE, REM_Renamed)
            ' The result lands in Text17 and focus advances to Text19, keeping the same
            ' top-to-bottom order as the arrow keys.
            Text17.Text = TEXTO
            Text19.Focus()
            Exit Sub
ANTIGUEDAD:
            If Combo1.Text = "N" Then
                IMSS = Val(Label16.Text)
            Else
                IMSS = Val(Label25.Text)
            End If
            If CXP3 = 1 Then
                PRESTA = IMSS
            Else
                PRESTA = IMSS * 7 / 6
            End If
            FECHAIMSSC = Label17.Text
            FECHABAJAC = Text1.Text
            If Microsoft.VisualBasic.Right(FECHAIMSSC, 2) > "25" Then
                STR_Renamed = "19"
            Else
                STR_Renamed = "20"
            End If
            FECHAIMSSC = Microsoft.VisualBasic.Left(FECHAIMSSC, 4) & STR_Renamed & Microsoft.VisualBasic.Right(FECHAIMSSC, 2)
            If Microsoft.VisualBasic.Right(FECHABAJAC, 2) > "25" Then
                STR_Renamed = "19"
            Else
                STR_Renamed = "20"
            End If
            FECHABAJAC = Microsoft.VisualBasic.Left(FECHABAJAC, 4) & STR_Renamed & Microsoft.VisualBasic.Right(FECHABAJAC, 2)
            AI = Val(Microsoft.VisualBasic.Right(FECHAIMSSC, 4))
            AF = Val(Microsoft.VisualBasic.Right(FECHABAJAC, 4))
            AD = AF - AI - 1
            If AD >= 0 Then
                MI = Val(Mid(FECHAIMSSC, 3, 2))
                DIASMES(MI, CI, CF)
                DI = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHAIMSSC, 2)))
                MI = 12
                DIASMES(MI, CI, CF)
                DF = CI - (CF - 31)
                D = DF - DI + 1
                MI = 1
                DIASMES(MI, CI, CF)
                DI = CI - (CF - 1)
                MI = Val(Mid(FECHABAJAC, 3, 2))
                DIASMES(MI, CI, CF)
                DF = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHABAJAC, 2)))
                d2 = DF - DI + 1
                DIAS = Int(AD * 365.25) + D + d2
            End If
            If Mid(FECHAIMSSC, 3, 2) & Mid(FECHAIMSSC, 1, 2) > Mid(FECHABAJAC, 3, 2) & Mid(FECHABAJAC, 1, 2) Then
                DIAS = Int(AD * 365.25) + D + d2
            Else
                DIAS = Int((AD + 1) * 365.25)
                GoTo MISMOANIO
            End If
            ' ANT holds whole days, and ANIOSV converts it to years on a 365-day basis before
            ' Vacaciones.
            ANT = DIAS
            ANIOSV = ANT / 365
            STR_Renamed = Str(ANT)
            Vacaciones(ANIOSV, APORT, CXP4, vacio)
            DIASA = D + d2
            If ANT > 0 Then APORT = APORT - 1
            If ANT > 365 Then ANT = DIASA
            GoTo REGRESA
MISMOANIO:
            MI = Val(Mid(FECHAIMSSC, 3, 2))
            DIASMES(MI, CI, CF)
            DI = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHAIMSSC, 2)))
            MI = Val(Mid(FECHABAJAC, 3, 2))
            DIASMES(MI, CI, CF)
            DF = CI - (CF - Val(Microsoft.VisualBasic.Left(FECHABAJAC, 2)))
            ANT = DIAS + (DF - DI + 1)
            SALARIO = ANT
            STR_Renamed = Str(ANT)
            ANIOSV = ANT / 365
            'VACACIONES*
            Vacaciones(ANIOSV, APORT, CXP4, vacio)
            DIASA = DF - DI + 1
            If ANT > 0 Then APORT = APORT - 1
            If ANT > 365 Then ANT = DIASA
REGRESA:
            GoTo CALCULO
        End If
    End Sub

    ''' <summary>
    ''' Handles only arrow navigation, between Text17 and Text20; F1 does nothing here.
    ''' </summary>
    Private Sub Text19_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text19.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text17.Focus()
            Text17.SelectionStart = 0
            Text17.SelectionLength = Len(Text17.Text)
        End If
        ' This is a separate If rather than an ElseIf, but the two key codes cannot match
        ' together, so at most one move happens.
        If KeyCode = 40 Then
            Text20.Focus()
            Text20.SelectionStart = 0
            Text20.SelectionLength = Len(Text20.Text)
        End If

    End Sub
End Class
