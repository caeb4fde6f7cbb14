' Handles keyboard navigation and date entry on a form that takes a start date and an end date,
' then starts one of two print routines. It also provides helpers for checking dates, counting
' days per month, formatting numbers and looking up a tiered day count. Up and Down arrows, and
' Enter on some fields, move focus through Combo3, Text2 (only when GRUPO.TXT holds 1), Text3,
' Text4, Combo1, Combo2, Combo4 and Command2, selecting each field's whole text. Combo1 and Combo2
' hold six-character ddmmyy dates, which FECHAS checks when Enter is pressed. Setting Combo3 to
' "M" preselects the current month in both combos. Each button writes a code to RECORD1.TXT in the
' current directory before calling imprimir2 or imprimir3.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro29
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' When Combo3 reads "M", each date combo shows its first item whose characters 3–4 equal the
    ''' month that starts DateString. For example, with current month 03 an item "010325" matches.
    ''' Any other value shows the first item of Combo1 and the twelfth of Combo2.
    ''' </summary>
    Private Sub Combo3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo3.SelectedIndexChanged
        Dim a As Double
        If Combo3.Text = "M" Then
            For a = 0 To Combo1.Items.Count() - 1
                If Mid(Combo1.Items.Item(a), 3, 2) = VB.Left(DateString, 2) Then Exit For
            Next a
            ' A loop that finds no match ends with a equal to Count, so this guard leaves the text
            ' unchanged in that case.
            If a < Combo1.Items.Count() Then Combo1.Text = Combo1.Items.Item(a)
            For a = 0 To Combo2.Items.Count() - 1
                If Mid(Combo2.Items.Item(a), 3, 2) = VB.Left(DateString, 2) Then Exit For
            Next a
            If a < Combo2.Items.Count() Then Combo2.Text = Combo2.Items.Item(a)
        Else
            ' Item 11 is the twelfth entry, so Combo2 must hold at least twelve items or this line
            ' throws.
            Combo1.Text = Combo1.Items.Item(0)
            Combo2.Text = Combo2.Items.Item(11)
        End If
    End Sub
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter jumps to Combo1 with its text selected, so typing replaces it; other keys pass
        ' through unchanged.
        If KeyAscii = 13 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 6)
        FileClose(1)
        imprimir2()
    End Sub
    Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Only Enter is acted on; every other key jumps to unocol and passes through unchanged.
        If KeyAscii = 13 Then
        Else
            GoTo unocol
        End If
        Dim GU As Double
        ' FECHAS clears its string argument on success, so a local copy is passed to keep
        ' Combo1.Text intact. GU comes back 0 for a valid date and 1 otherwise.
        Dim FUA As String = Combo1.Text
        FECHAS(FUA, GU)
        ' A valid start date moves on to Combo2. An invalid one shows a message and reselects
        ' Combo1 so the user can retype it.
        If GU = 0 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        Else
            MsgBox("La fecha Inicial esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
unocol:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
        Else
            GoTo unocol
        End If
        Dim GU As Double
        Dim FUA As String = Combo2.Text
        FECHAS(FUA, GU)
        ' Same check as Combo1, but a valid end date moves focus on to Command2.
        If GU = 0 Then
            Command2.Focus()
        Else
            MsgBox("La fecha Final esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
unocol:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim CRG As Double
        ' GRUPO.TXT is read on every key release, with La400.Text as a path prefix, so that text
        ' must end with a directory separator. A value of 1 sends Down and Enter to Text2; any
        ' other value skips to Text3.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, CRG)
        FileClose(1)
        If CRG = 1 Then
            GoTo dosrg
        Else
            GoTo unorg
        End If
dosrg:
        ' Key codes 38, 40 and 13 are Up, Down and Enter. Up keeps focus on Combo3 because it is
        ' the first field.
        If KeyCode = 38 Then
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
        ElseIf KeyCode = 40 Or KeyCode = 13 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        Exit Sub
unorg:
        If KeyCode = 38 Then 'Flecha Arriba
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
        Else
            If KeyCode = 40 Or KeyCode = 13 Then 'Flecha Abajo
                Text3.Focus()
                Text3.SelectionStart = 0
                Text3.SelectionLength = Len(Text3.Text)
            End If
        End If
    End Sub
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Up returns to Combo3 and Down or Enter continues to Text3.
        If KeyCode = 38 Then
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
        ElseIf KeyCode = 40 Or KeyCode = 13 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim CRG As Double
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, CRG)
        FileClose(1)
        ' Here the test is on 0 rather than 1. With 0, Combo3 skips Text2, so Up from Text3 also
        ' skips it and goes straight to Combo3. Enter is not handled in this field.
        If CRG = 0 Then
            GoTo dosrg
        Else
            GoTo unorg
        End If
dosrg:
        If KeyCode = 38 Then
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
        ElseIf KeyCode = 40 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        Exit Sub
unorg:
        If KeyCode = 38 Then 'Flecha Arriba
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        ElseIf KeyCode = 40 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub
    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Up returns to Text3 and Down continues to the start-date combo.
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        ElseIf KeyCode = 40 Then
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
        ElseIf KeyCode = 40 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub
    Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Up returns to Combo1 and Down goes on to Combo4.
        If KeyCode = 38 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        ElseIf KeyCode = 40 Then
            Combo4.Focus()
            Combo4.SelectionStart = 0
            Combo4.SelectionLength = Len(Combo4.Text)
        End If
    End Sub
    Private Sub COMBO4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Command2.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Down on Combo4 reselects Combo4 itself, so arrows stop there; Enter in its KeyPress
        ' moves on to Command2.
        If KeyCode = 38 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        ElseIf KeyCode = 40 Then
            Combo4.Focus()
            Combo4.SelectionStart = 0
            Combo4.SelectionLength = Len(Combo4.Text)
        End If
    End Sub
    Public Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        Dim GUN As Short
        Dim GUA As Short
        Dim GUD As Short
        Dim U, u1, u2 As String
        ' Val reads only leading digits, so a non-numeric pair becomes 0 and fails the 01 minimum.
        ' Each part is rebuilt as two digits by dropping the sign column Str adds and left-padding
        ' with zeros, so the string comparisons below order like numbers.
        GUD = Val(VB.Left(FUA, 2))
        GUA = Val(Mid(FUA, 3, 2))
        GUN = Val(VB.Right(FUA, 2))
        u2 = Str(GUD)
        u2 = VB.Right(u2, Len(u2) - 1)
        u2 = VB.Right("00" & u2, 2)
        u1 = Str(GUA)
        u1 = VB.Right(u1, Len(u1) - 1)
        u1 = VB.Right("00" & u1, 2)
        U = Str(GUN)
        U = VB.Right(U, Len(U) - 1)
        U = VB.Right("00" & U, 2)
        ' For "310415" the day is 31 and the month 04, so the 30-day-month rule sets CU to 1.
        ' "290299" passes because February only rejects days above 29, whatever the year.
        If Len(FUA) <> 6 Then
            CU = 1
        ElseIf (u2 > "31" Or u2 < "01") Or (u1 > "12" Or u1 < "01") Or (U < "00") Then
            CU = 1
        ElseIf ((u1 = "04" Or u1 = "06" Or u1 = "09" Or u1 = "11") And (u2 = "31")) Then
            CU = 1
        ElseIf u2 > "29" And u1 = "02" Then
            CU = 1
        Else
            ' Success clears the caller's string, so callers that need the text afterwards pass a
            ' copy.
            FUA = ""
            CU = 0
        End If
    End Function
    Public Function DIAMES(ByRef MM1 As String, ByRef NI As String, ByRef MM As Double)
        ' The month is taken from characters 3–4 of NI and MM is set to that month's length, with
        ' February always 28. For example, "150499" gives MM1 "04" and MM 30. A month outside
        ' 01–12 leaves MM unchanged.
        MM1 = Mid(NI, 3, 2)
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
    ''' <summary>
    ''' Same as NUMEROS with three decimals; t must be at least 4. The minus sign of a negative
    ''' amount is put back in the first column.
    ''' </summary>
    Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' RUT 2.5 with t 8 becomes " 2.5" from Str, then "2.5" without the sign column, then "
        ' 2.5". The dot at t-1 appends "00", giving "   2.500".
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = VB.Right(IM, Len(IM) - 1)
        IM = VB.Right(Space(t) & IM, t)
        If Mid(IM, t - 3, 1) = "." Then
        Else
            If Mid(IM, t - 2, 1) = "." Then
                IM = VB.Right(Space(t) & IM & "0", t)
            Else
                If Mid(IM, t - 1, 1) = "." Then
                    IM = VB.Right(Space(t) & IM & "00", t)
                Else
                    IM = VB.Right(Space(t) & IM & ".000", t)
                End If
            End If
        End If
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Adding 0.5 before Int rounds halves toward positive infinity, so 0.125 becomes 0.13 and
        ' -0.125 becomes -0.12. Str adds a leading space or minus, which the next line drops; the
        ' sign is restored at the end.
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = VB.Right(IM, Len(IM) - 1)
        ' Right-aligns in t columns, so a value longer than t loses its leftmost digits here and
        ' again after padding. t must be at least 3 for the Mid calls below.
        IM = VB.Right(Space(t) & IM, t)
        ' The dot's position shows how many decimals Str produced: at t-2 there are two, at t-1
        ' one (pad "0"), elsewhere none (append ".00"). For example, 12.5 with t 8 is "    12.5"
        ' and becomes "   12.50".
        If Mid(IM, t - 2, 1) = "." Then
        Else
            If Mid(IM, t - 1, 1) = "." Then
                IM = VB.Right(Space(t) & IM & "0", t)
            Else
                IM = VB.Right(Space(t) & IM & ".00", t)
            End If
        End If
        ' The minus goes in column 1 rather than next to the digits, and it overwrites a digit
        ' when the number fills the width.
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    Function DIAMES1(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double)
        ' For months 1 to 12, J is the number of days from the start of a non-leap year through
        ' the end of that month and N is the month's length. For example, 3 gives J 90 (31+28+31)
        ' and N 31. Other values leave both unchanged.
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
        ' Rounds VACA up to a whole number in place, so 6.2 becomes 7, 6 stays 6 and -0.5 becomes
        ' 0. The rounded value is also copied into VACA1.
        If Int(VACA) = VACA Then
        Else
            VACA = Int(VACA) + 1
        End If
        VACA1 = VACA
        ' DTT is 12 for 0 or 1 and rises by 2 per step to 20 at 5. After that it rises by 2 per
        ' band of five, so 7 gives 22 and 55 gives 40. Values below 0 or above 55 leave DTT
        ' unchanged.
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
        If VACA >= 11 And VACA <= 15 Then
            DTT = 24
        End If
        If VACA >= 16 And VACA <= 20 Then
            DTT = 26
        End If
        If VACA >= 21 And VACA <= 25 Then
            DTT = 28
        End If
        If VACA >= 26 And VACA <= 30 Then
            DTT = 30
        End If
        If VACA >= 31 And VACA <= 35 Then
            DTT = 32
        End If
        If VACA >= 36 And VACA <= 40 Then
            DTT = 34
        End If
        If VACA >= 41 And VACA <= 45 Then
            DTT = 36
        End If
        If VACA >= 46 And VACA <= 50 Then
            DTT = 38
        End If
        If VACA >= 51 And VACA <= 55 Then
            DTT = 40
        End If
    End Function
    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        ' Writes 1 to RECORD1.TXT, replacing its contents, before imprimir2 runs.
        PrintLine(1, 1)
        FileClose(1)
        imprimir2()


    End Sub
    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' Zeroes these values before imprimir3 runs. Button1 writes the same 1 to RECORD1.TXT but
        ' calls imprimir2 without this reset.
        RC=0
        HO=0
        IAG=0
        IAE=0
        XE1=0
        XE2=0
        XE3=0
        XE4=0
        XE5=0
        XE6=0
        XE7=0
        XE8=0
        TIAG=0
        TIAE=0
        TXE1=0
        TXE2=0
        TXE3=0
        TXE4=0
        TXE5=0
        TXE6=0
        TXE7=0
        TXE8=0
        TM1=0
        TM2=0
        TM3=0
        imprimir3()

    End Sub
End Class
