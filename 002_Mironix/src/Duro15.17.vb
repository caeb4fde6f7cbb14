' Converts an employee's time between a decimal value in Text2 and an hours/minutes pair in
' Text3/Text4, then works out pay amounts from that value. Text4_KeyPress runs on Enter: it finds
' the employee in the MSTNOM master file by the 4-character key in Text1, fills Text2, closes all
' files and calls CALC. CALC reads the same employee again, plus the department record from MSTDEP
' and several small parameter files, rewrites Text3/Text4 and fills the amount boxes. With Option
' Strict Off, strings and numbers convert implicitly, as when VNumMen takes numbers or text boxes
' take numeric results.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro15
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Output boxes that CALC fills with computed amounts, shown as text.
    ''' </summary>
    Public WithEvents Text24 As System.Windows.Forms.TextBox
    Public WithEvents Text36 As System.Windows.Forms.TextBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Public WithEvents Text12 As System.Windows.Forms.TextBox
    Public WithEvents Text11 As System.Windows.Forms.TextBox
    Public WithEvents Text8 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Only Enter runs the lookup and conversion, but every key typed in Text4 falls through to the
    ''' RECORD5.TXT write at label 1.
    ''' </summary>
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Dim BUF6 As String
            Dim NumReg As Double
            Dim NumReg1 As Double

            Dim RCLAVE As String
            Dim RCLAVE1 As String
            Dim NOENC As Double
            Dim VMCP1 As Double
            Dim VMIN1 As Double
            Dim VMCP As Double
            Dim VMCP2 As Double
            Dim VMCP3 As Double
            Dim LINE As Double
            Dim LINE1 As Double
            Dim LINE2 As Double
            Dim LINE3 As Double

            Dim BUF3 As String


            Dim VALOR As String
            BUF6 = Space(600)
            ' VALOR from RAM1.TXT picks the mode: a positive value gives the clock-style
            ' conversion, zero or less divides by the employee's scheduled time.
            FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)

            Input(1, VALOR)
            FileClose(1)

            Dim ItemY1 As String

            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, ItemY1)
            FileClose(1)

            ' File 4 holds fixed 600-character records, and the company code read from MCIA.TXT
            ' picks which MSTNOM file opens; it stays open until a FileClose() call.
            FileOpen(4, La400.Text & "MSTNOM" & ItemY1 & ".TXT", OpenMode.Random, , , 600)
            RCLAVE = Text1.Text
            GoTo 5

4:          If NOENC = 1 Then NOENC = 0 : MsgBox("Esta clave no existe.") : Text1.Text = "" : Text1.Focus() : GoTo 1
            ' Label 4 is reached from both search outcomes; when NOENC is 1 the key was not found,
            ' so the handler warns, clears Text1 and leaves without calling CALC.
            VMIN1 = Val(Text2.Text)
            VMCP1 = Val(Text3.Text)
            VMCP = Val(Text4.Text)
            If Val(VALOR) <= 0 Then GoTo 2
            VMCP2 = Val(Text3.Text) * 60
            VMCP3 = VMCP2 + Val(Text4.Text)
            LINE2 = LINE1 * 60
            LINE3 = LINE2 + LINE

            ' Text3 is the whole part and Text4 the hundredths, divided by 8 and kept to
            ' thousandths: Text3=7, Text4=30 gives 7.30/8=0.9125, Int(912.5+0.5)=913, so Text2
            ' shows 0.913.
            VMIN1 = VMCP1 + VMCP / 100
            VMIN1 = VMIN1 / 8
            VMIN1 = Int(VMIN1 * 1000 + 0.5)
            GoTo 3
2:          VMCP2 = Val(Text3.Text) * 60
            VMCP3 = VMCP2 + Val(Text4.Text)
            LINE2 = LINE1 * 60
            LINE3 = LINE2 + LINE

            ' Both totals are in minutes: Text3=4, Text4=0 gives 240; LINE1=8, LINE=0 gives 480;
            ' 240/480 rounds to 500 thousandths, shown as 0.5. A zero schedule leaves Text2
            ' unchanged and skips CALC.
            If LINE3 = 0 Then GoTo 1
            VMIN1 = VMCP3 / LINE3
            VMIN1 = Int(VMIN1 * 1000 + 0.5)
3:          Text2.Text = Str(VMIN1 / 1000)

            ' All files are closed first because CALC reopens file numbers 1, 3 and 4 itself;
            ' after CALC, focus moves to Text6 with its whole text selected.
            FileClose()
            CALC()

            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
            GoTo 1

5:          NumReg = LOF(4) / 600
            ' Binary search over a file sorted by the 4-character key, compared as text. The
            ' search starts at the last record, the step starts at the record count and halves
            ' before each move. With 8 records and the target in record 3, it reads 8, 4, 2, then
            ' 3. It gives up when the step falls below 0.01 or the position passes the last
            ' record.
            NumReg1 = NumReg
VERIFICA:

            If NumReg < 1 Then NumReg = 1
            If NumReg > LOF(4) / 600 Then
                NOENC = 1
                GoTo 4
            End If

            FileGet(4, BUF6, CLng(NumReg), True)
            If NumReg1 < 1 / 100 Then
                NOENC = 1
                GoTo 4
            End If
            NumReg1 = NumReg1 / 2
            RCLAVE1 = Mid(BUF6, 1, 4)
            BUF3 = Mid(BUF6, 1, 4)
            If RCLAVE1 > RCLAVE Then
                NumReg = Int(NumReg - NumReg1 + 0.5)
            ElseIf RCLAVE1 < RCLAVE Then
                NumReg = Int(NumReg + NumReg1 + 0.5)
            Else
                GoTo 6
            End If
            GoTo VERIFICA
6:          LINE1 = Val(Mid(BUF6, 157, 2))
            ' Positions 157-158 go into LINE1 and 159-160 into LINE, so LINE1 is counted as hours
            ' and LINE as minutes above; CALC reads the same positions under the opposite names.
            LINE = Val(Mid(BUF6, 159, 2))
            GoTo 4
        End If

1:      FileClose()

        ' CALC writes 2 to this file before it returns, so after Enter the file ends up holding 4.
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 4)
        FileClose(1)
        ' KeyAscii is not changed in this handler, so the key goes on to the text box.
        eventArgs.KeyChar = Chr(KeyAscii)
        If (KeyAscii = 0) Then eventArgs.Handled = True

    End Sub
    ''' <summary>
    ''' Recomputes Text3/Text4 from Text2 and fills the amount boxes. It reads the employee (label
    ''' 7), then the department (label 10), then applies the percentage rules (label 5 onward) and
    ''' the fixed-amount overrides (label 18), and exits through label 1.
    ''' </summary>
    Private Sub CALC()
        Dim VALOR As String
        Dim VMIN1 As Double
        Dim RCLAVE1 As String
        Dim GOT01 As Double
        Dim NOENC As Double
        Dim VMIN2 As Double
        Dim VMIN3 As Double
        Dim NumReg As Double
        Dim NumReg1 As String
        Dim VMIN0 As Double
        Dim SUELDO As String
        Dim SUELDO1 As Double
        Dim SUELDO2 As Double
        Dim BUF As String
        Dim VPREFR As Double
        Dim VPREAS As Double
        Dim VPRECA As Double
        Dim VFALTAS As Double
        Dim VFALTAS1 As Object
        Dim VNumMen As String
        Dim BUF1 As String
        Dim VPRECREC As Double
        Dim VPORCEN As Double
        Dim VCUENPE As String
        Dim VDESCREC As String
        Dim VPREPU As String
        Dim VPREAY As String
        Dim VPREPAD As Double
        Dim VPREPAD1 As Double
        Dim VPREPAS As Double
        Dim VMIN4 As Double
        Dim VMIN5 As Double
        Dim VPREPREm As Double
        Dim VPREPU1 As Double
        Dim VPREFR1 As Double
        Dim VPREC16 As Double
        Dim VPREB16 As Double
        Dim VTOPE As Double
        Dim VTOPE1 As Double
        Dim VFIJO1 As Double
        Dim VFIJO2 As Double
        Dim VFIJO3 As Double
        Dim VFIJO4 As Double
        Dim LINE As Double
        Dim LINE1 As Double
        Dim VPREPAT As Double
        Dim ItemC As Double
        Dim ItemK As Double
        Dim ItemL As Double
        Dim ItemS As Double
        Dim BUFP8 As String
        Dim BUF9 As String
        Dim BUF3 As String
        Dim BUFV1 As Double

        Dim BUF6 As String
        Dim BUF5 As Double
        Dim BUF4 As Double
        Dim BUF7 As Double
        Dim BUF2 As Double
        Dim VFA2 As String

        BUF6 = Space(600)
        BUFP8 = Space(150)
        BUF9 = Space(72)
        FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
        Input(1, VALOR)
        FileClose(1)

        Dim BUF1m As String

        ' A zero in SUA.TXT selects SUELDO1 as the base for the ItemC amounts; any other value
        ' selects SUELDO2.
        FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
        Input(1, BUFV1)
        FileClose(1)

        Dim BUFP As String

        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
        Input(1, BUFP)
        FileClose(1)
        Dim dani As String
        Dim dias As String
        Dim XM As String
        Dim XI As String
        Dim XF As String
        Dim VCUENX As String
        Dim XDEP As String

        ' DANOM.TXT is one string with fixed positions; XI, positions 15-16, can override the
        ' employee's own department key.
        dani = Mid(BUFP, 1, 6)
        dias = Mid(BUFP, 7, 6)
        XM = Mid(BUFP, 13, 2)
        XI = Mid(BUFP, 15, 2)
        XF = Mid(BUFP, 17, 2)
        VCUENX = Strings.Right(BUFP, 8)

        FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Input)
        Input(1, BUF5)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input)
        Input(1, BUF4)
        FileClose(1)
        FileOpen(1, La400.Text & "AYUTR.TXT", OpenMode.Input)
        Input(1, BUF2)
        FileClose(1)


        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, VFALTAS)
        FileClose(1)

        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, VFALTAS1)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, VNumMen)
        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & VNumMen & ".TXT", OpenMode.Input)
        Input(1, VFA2)
        FileClose(1)

        ' BUF7 comes from the MIN1 file named by the last two characters of the FEDIA value and is
        ' the base for the caps and for VPREB16.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(VFA2, 2) & ".TXT", OpenMode.Input)
        Input(1, BUF7)
        FileClose(1)

        ' Record 1 of PERCEA holds labels whose first six characters decide which boxes receive
        ' the percentage amounts.
        FileOpen(1, La400.Text & "PERCEA" & VNumMen & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, BUF9, 1, True)

        BUF1m = BUF9
        FileClose(1)
        VCUENPE = Mid(BUF1m, 1, 9)
        VDESCREC = Mid(BUF1m, 37, 9)
        VPREPU = Mid(BUF1m, 49, 9)
        VPREAY = Mid(BUF1m, 61, 9)
        FileClose(1)

        FileOpen(1, La400.Text & "GENPRE" & VNumMen & ".TXT", OpenMode.Input)
        Input(1, ItemC)
        FileClose(1)

        ' Each PREFI flag set to 1 suppresses one fixed-amount override at label 18.
        FileOpen(1, La400.Text & "PREFI" & VNumMen & ".TXT", OpenMode.Input)
        Input(1, ItemS)
        Input(1, ItemL)
        Input(1, ItemK)
        FileClose(1)
        FileOpen(3, La400.Text & "MSTDEP" & VNumMen & ".TXT", OpenMode.Random, , , 150)
        FileOpen(4, La400.Text & "MSTNOM" & VNumMen & ".TXT", OpenMode.Random, , , 600)

        Dim HItemY As String
        ' HItemY first holds the employee key and is later reused for the department key.
        HItemY = Text1.Text
        GoTo 7

        '****************************************
        '       CONSULTAR POR CLAVE NUMERICA    *
        '****************************************
4:      If NOENC = 1 Then NOENC = 0 : MsgBox("Esta clave no existe.") : Text1.Text = "" : Text1.Focus() : GoTo 1
        ' This reverses the KeyPress conversion: 0.913*8=7.304, so Text3 gets 7 and Text4 gets
        ' Int(30.4+0.5)=30.
        VMIN1 = Val(Text2.Text)
        If Val(VALOR) <= 0 Then GoTo 2
        VMIN2 = Int(VMIN1 * 8)
        VMIN3 = VMIN1 * 8 - Int(VMIN1 * 8)

        VMIN0 = Int(VMIN3 * 100 + 0.5)
        GoTo 3
2:      VMIN2 = LINE * VMIN1 * 60
        VMIN0 = LINE1 * VMIN1 'MINUTOS
        VMIN0 = VMIN2 + VMIN0
        VMIN2 = Int(VMIN0 / 60)
        VMIN0 = Int(VMIN0 - (VMIN2 * 60) + 0.5)
        If VMIN0 = 60 Then VMIN0 = 0 : VMIN4 = VMIN2 + 1 : VMIN2 = VMIN4
3:      BUF1 = Str(VMIN2)
        ' Str leaves a leading space for non-negative numbers, and dropping the first character
        ' removes it.
        BUF1 = Strings.Right(BUF1, Len(BUF1) - 1)
        BUF = Str(VMIN0)
        BUF = Strings.Right(BUF, Len(BUF) - 1)
        Text3.Text = BUF1
        Text4.Text = BUF
        ' A blank or "00" XI falls back to XDEP, the two-character department field of the
        ' employee record.
        If XI = "" Or XI = "  " Or XI = "00" Then GoTo 31
        HItemY = XI
        GoTo 30
31:     HItemY = XDEP
30:     GoTo 10

5:      If XI = "" Then VPREPAT = Val(Label51.Text)

        ' Amounts are worked in hundredths and rounded to cents. The period factor is 7/VPREPAT
        ' for periods 1-7: SUELDO1=200, VPREPAT=7, VMIN1=1, VPREPAD1=10 gives 2000, shown as 20.
        If VPREPAD1 = 0 Then VPREPAD = 0 : GoTo 13
        If VPREPAT >= 1 And VPREPAT <= 7 Then
            VPREPAD = Int(SUELDO1 * (7 / VPREPAT) * VMIN1 * VPREPAD1 + 0.5) / 100
        Else
            GoTo 6
        End If
        ' The cap applies only when VFALTAS is not 0, 2 or 3; VPREPAD is then cut to VTOPE.
        VTOPE = Int(BUF7 * 1.3 * (7 / VPREPAT) * VMIN1 + 0.5) / 100
        If VFALTAS = 0 Or VFALTAS = 3 Or VFALTAS = 2 Then GoTo 13
        If VPREPAD > VTOPE Then VPREPAD = VTOPE
        Text6.Focus()
        GoTo 13
6:      If VPREPAT = 10 Then
            ' Periods 10, 13 and 15 use 10/VPREPAT or 15/VPREPAT and get no cap. Any other period
            ' leaves VPREPAD at 0.
            VPREPAD = Int(SUELDO1 * (10 / VPREPAT) * VMIN1 * VPREPAD1 + 0.5) / 100

        ElseIf VPREPAT = 13 Or VPREPAT = 15 Then
            VPREPAD = Int(SUELDO1 * (15 / VPREPAT) * VMIN1 * VPREPAD1 + 0.5) / 100

        End If
13:     If VPREPAS = 0 Then VPREAS = 0 : GoTo 11
        ' Same rule as VPREPAD, using VPREPAS as the percentage and VFALTAS1 to decide the cap.
        If VPREPAT >= 1 And VPREPAT <= 7 Then
            VPREAS = Int(SUELDO1 * (7 / VPREPAT) * VMIN1 * VPREPAS + 0.5) / 100
        Else
            GoTo 9
        End If
        VTOPE1 = Int(BUF7 * 1.3 * (7 / VPREPAT) * VMIN1 + 0.5) / 100
        If VFALTAS1 = 0 Or VFALTAS1 = 3 Or VFALTAS1 = 2 Then GoTo 11
        If VPREAS > VTOPE1 Then VPREAS = VTOPE1
        Text6.Focus()
        GoTo 11
9:      If VPREPAT = 10 Then
            VPREAS = Int(SUELDO1 * (10 / VPREPAT) * VMIN1 * VPREPAS + 0.5) / 100

        ElseIf VPREPAT = 13 Or VPREPAT = 15 Then
            VPREAS = Int(SUELDO1 * (15 / VPREPAT) * VMIN1 * VPREPAS + 0.5) / 100

        End If
11:     If ItemC = 0 Then GoTo 18
        ' When GENPRE.TXT holds 0, every ItemC amount is skipped and only VPREPAD, VPREAS and the
        ' fixed amounts are shown.
        If BUFV1 = 0 Then
            VPREPREm = SUELDO1
        Else
            VPREPREm = SUELDO2
        End If


        If VPREPAT >= 1 And VPREPAT <= 7 Then
            VPREFR = Int(VPREPREm * (7 / VPREPAT) * VMIN1 * BUF5 + 0.5) / 100
        ElseIf VPREPAT = 10 Then
            VPREFR = Int(VPREPREm * (10 / VPREPAT) * VMIN1 * BUF5 + 0.5) / 100

        ElseIf VPREPAT = 13 Or VPREPAT = 15 Then
            VPREFR = Int(VPREPREm * (15 / VPREPAT) * VMIN1 * BUF5 + 0.5) / 100

        End If
        If VPREPAT >= 1 And VPREPAT <= 7 Then
            VPREPU1 = Int(VPREPREm * (7 / VPREPAT) * VMIN1 * BUF4 + 0.5) / 100
        ElseIf VPREPAT = 10 Then
            VPREPU1 = Int(VPREPREm * (10 / VPREPAT) * VMIN1 * BUF4 + 0.5) / 100

        ElseIf VPREPAT = 13 Or VPREPAT = 15 Then
            VPREPU1 = Int(VPREPREm * (15 / VPREPAT) * VMIN1 * BUF4 + 0.5) / 100

        End If
        ' VPRECA uses periods 6-7, not 1-7, so periods 1-5 leave it at 0.
        If VPREPAT >= 6 And VPREPAT <= 7 Then
            VPRECA = Int(VPREPREm * (7 / VPREPAT) * VMIN1 * BUF2 + 0.5) / 100
        ElseIf VPREPAT = 10 Then
            VPRECA = Int(VPREPREm * (10 / VPREPAT) * VMIN1 * BUF2 + 0.5) / 100

        ElseIf VPREPAT = 13 Or VPREPAT = 15 Then
            VPRECA = Int(VPREPREm * (15 / VPREPAT) * VMIN1 * BUF2 + 0.5) / 100

        End If


        ' Text8 shows VPREFR only when the PERCEA label begins "PRE.AS" or "DESPE."; otherwise the
        ' box keeps its text unless a fixed amount replaces it below.
        If Strings.Left(VCUENPE, 6) = "PRE.AS" Then
            Text8.Text = Str(VPREFR)

        End If
        If Strings.Left(VCUENPE, 6) = "DESPE." Then
            Text8.Text = Str(VPREFR)

        End If

        ' VNumMen is reused here as the period numerator, 7, 10 or 15, and VPORCEN as the divisor.
        If VPREPAT >= 1 And VPREPAT <= 7 Then
            VNumMen = 7
            VPORCEN = VPREPAT
            VPRECREC = 1

        End If
        If VPREPAT = 10 Then
            VNumMen = 10
            VPORCEN = VPREPAT
            VPRECREC = 1

        End If
        If VPREPAT = 13 Or VPREPAT = 15 Then
            VNumMen = 15
            VPORCEN = VPREPAT
            VPRECREC = 2

        End If
        ' A 1 at positions 235-242 of the employee record adds a tenth of the scaled salary:
        ' SUELDO1=200, VMIN1=1, ratio 1 gives 2000, shown as 20.
        If Val(Mid(BUF6, 235, 8)) = 1 Then
            VPREFR1 = Int(SUELDO1 * VMIN1 * (VNumMen / VPORCEN) * 100 * 0.1 + 0.5) / 100
            Text24.Text = Str(VPREFR1)
        End If
        If Strings.Left(VDESCREC, 6) = "PRE.PU" Then
            Text11.Text = Str(VPREPU1)

        End If
        If Strings.Left(VPREAY, 6) = "AYU.TR" Then
            Text12.Text = Str(VPRECA)

        End If
        VPREC16 = BUF7
        VMIN5 = 0
        If VPREPAT >= 1 And VPREPAT <= 7 Then
            ' BUF7 scaled by the period factor and VMIN1, times 0.4, rounded in hundredths.
            VPREB16 = Int(VPREC16 * (7 / VPREPAT) * VMIN1 * 0.4 + 0.5) / 100
        ElseIf VPREPAT = 10 Then
            VPREB16 = Int(VPREC16 * (10 / VPREPAT) * VMIN1 * 0.4 + 0.5) / 100

        ElseIf VPREPAT = 13 Or VPREPAT = 15 Then
            VPREB16 = Int(VPREC16 * (15 / VPREPAT) * VMIN1 * 0.4 + 0.5) / 100

        End If
        If Strings.Left(VPREPU, 6) = "DESPE." Then
            Text26.Text = Str(VPREB16)

        End If

        GoTo 18
18:     Text36.Text = Str(VPREPAD)
        Text5.Text = Str(VPREAS)
        ' Fixed amounts replace the percentage results already placed in Text8, Text11, Text12 and
        ' Text26, unless the PREFI flag for that box is 1.
        If VPREPAT = 0 Then GoTo 23
        If ItemS = 1 Then GoTo 19
        ' The fixed amount is split by the period and scaled: VFIJO1=700, VPREPAT=7, VMIN1=1 gives
        ' 100.
        If VFIJO1 > 0 Then Text8.Text = Int(VFIJO1 / VPREPAT * VMIN1 * 100 + 0.5) / 100
19:     If ItemL = 1 Then GoTo 21
        If VFIJO2 > 0 Then Text11.Text = Int(VFIJO2 / VPREPAT * VMIN1 * 100 + 0.5) / 100
21:     If ItemK = 1 Then GoTo 23
        If VFIJO3 > 0 Then Text12.Text = Int(VFIJO3 / VPREPAT * VMIN1 * 100 + 0.5) / 100
        If VFIJO4 > 0 Then Text26.Text = Int(VFIJO4 / VPREPAT * VMIN1 * 100 + 0.5) / 100
23:     GoTo 1

        '******************************************************************************************************************
10:     NumReg = LOF(3) / 150
        ' Same binary search on MSTDEP's 150-character records, keyed at positions 4-5. If no
        ' match is found, VPREPAT stays 0, unless Label51 sets it at label 5, and no period-based
        ' amount is computed.
        NumReg1 = NumReg
VERIFICA0:
        If NumReg < 1 Then NumReg = 1
        If NumReg > LOF(3) / 150 Then
            GOT01 = 1
            GoTo 5
        End If
        FileGet(3, BUFP8, CLng(NumReg), True)
        If NumReg1 < 1 / 100 Then
            GOT01 = 1
            GoTo 5
        End If
        NumReg1 = NumReg1 / 2
        RCLAVE1 = Mid(BUFP8, 4, 2)
        BUF3 = Mid(BUFP8, 4, 2)
        If RCLAVE1 > HItemY Then
            NumReg = Int(NumReg - NumReg1 + 0.5)
        ElseIf RCLAVE1 < HItemY Then
            NumReg = Int(NumReg + NumReg1 + 0.5)
        Else
            GoTo 16
        End If
        GoTo VERIFICA0
16:     SUELDO = Mid(BUFP8, 12, 15)
        VPREPAT = Val(Mid(BUFP8, 132, 2))
        GoTo 5
        '******************************************************************************************************************
7:      NumReg = LOF(4) / 600

        ' Searches MSTNOM again with the Text1 key, because CALC does not share the buffer read by
        ' Text4_KeyPress.
        NumReg1 = NumReg
VERIFICA:

        If NumReg < 1 Then NumReg = 1
        If NumReg > LOF(4) / 600 Then
            NOENC = 1
            GoTo 4
        End If

        FileGet(4, BUF6, CLng(NumReg), True)
        If NumReg1 < 1 / 100 Then
            NOENC = 1
            GoTo 4
        End If
        NumReg1 = NumReg1 / 2
        RCLAVE1 = Mid(BUF6, 1, 4)
        BUF3 = Mid(BUF6, 1, 4)
        If RCLAVE1 > HItemY Then
            NumReg = Int(NumReg - NumReg1 + 0.5)
        ElseIf RCLAVE1 < HItemY Then
            NumReg = Int(NumReg + NumReg1 + 0.5)
        Else
            GoTo 8
        End If
        GoTo VERIFICA
8:      LINE = Val(Mid(BUF6, 157, 2))
        LINE1 = Val(Mid(BUF6, 159, 2))
        ' The two salary fields, percentages and fixed amounts sit at fixed positions in the
        ' 600-character record.
        SUELDO1 = Val(Mid(BUF6, 49, 12))
        SUELDO2 = Val(Mid(BUF6, 61, 12))
        VPREPAD1 = Val(Mid(BUF6, 181, 6))
        VPREPAS = Val(Mid(BUF6, 408, 6))
        VFIJO1 = Val(Mid(BUF6, 352, 8))
        VFIJO2 = Val(Mid(BUF6, 360, 8))
        VFIJO3 = Val(Mid(BUF6, 368, 8))
        VFIJO4 = Val(Mid(BUF6, 312, 8))
        XDEP = Mid(BUF6, 142, 2)
        GoTo 4
1:      FileClose()

        ' FileClose() also closes files 3 and 4 on every path, including a key that was not found.
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)
    End Sub

End Class
