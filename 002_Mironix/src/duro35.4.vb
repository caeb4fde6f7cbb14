' Arrow-key navigation and numeric helpers for part of the duro35 form. Up and Down move focus
' between the input fields and select the target's whole text. The upper fields follow tab order,
' while Text9 to Text15 and Combo4 use fixed hand-coded links. The helper functions hand back
' results through ByRef arguments, so callers read the variables they passed in. Option Strict Off
' lets Double arguments feed Space and Mid, and lets key data narrow into Short without casts.
Option Strict Off
Option Explicit On
Partial Public Class duro35
	Inherits System.Windows.Forms.Form

    ' Up and Down move between the fields above Text9 in their tab order, as Text9-Text15 do.
    Private Sub Campo_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp, Text2.KeyUp, Text3.KeyUp, Combo2.KeyUp, Combo3.KeyUp, Text6.KeyUp, Text7.KeyUp
        If eventArgs.KeyCode = &H26 Or eventArgs.KeyCode = &H28 Then 'arriba o abajo
            ' The second argument is True only for Down, so Down moves forward and Up moves
            ' backward; only tab stops count, nested children are skipped, and the search wraps
            ' from last to first.
            Me.SelectNextControl(eventSender, eventArgs.KeyCode = &H28, True, False, True)
        End If
    End Sub
    ''' <summary>
    ''' The hand-wired chain runs Text7, Text9, Text10, Text11, Text12, Text15, Combo4, Text14; each
    ''' handler sends Up to its predecessor and Down to its successor.
    ''' </summary>
    Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = &H26 Then 'si presiono arriba
            Text7.Focus()
            ' Selecting from 0 over the full length highlights the whole entry, so the next
            ' keystroke overwrites it.
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
        If KeyCode = &H28 Then 'si presiono abajo
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If
    End Sub
    Private Sub Text10_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = &H26 Then 'si presiono arriba
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
        If KeyCode = &H28 Then 'si presiono abajo
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)
        End If
    End Sub
    Private Sub Text11_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text11.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = &H26 Then 'si presiono arriba
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If
        If KeyCode = &H28 Then 'si presiono abajo
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
        End If
    End Sub
    Private Sub Text12_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = &H26 Then 'si presiono arriba
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)
        End If
        If KeyCode = &H28 Then 'si presiono abajo
            ' Down from Text12 goes straight to Text15, its successor in this chain.
            Text15.Focus()
            Text15.SelectionStart = 0
            Text15.SelectionLength = Len(Text15.Text)
        End If
    End Sub
    Private Sub COMBO4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = &H26 Then 'si presiono arriba
            Text15.Focus()
            Text15.SelectionStart = 0
            Text15.SelectionLength = Len(Text15.Text)
        End If
        If KeyCode = &H28 Then 'si presiono abajo
            Text14.Focus()
            Text14.SelectionStart = 0
            Text14.SelectionLength = Len(Text14.Text)
        End If
    End Sub
    Private Sub Text14_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text14.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = &H26 Then 'si presiono arriba
            Combo4.Focus()
            Combo4.SelectionStart = 0
            Combo4.SelectionLength = Len(Combo4.Text)
        End If
        ' Text14 ends the chain, so Down here reselects its own text.
        If KeyCode = &H28 Then 'si presiono abajo
            Text14.Focus()
            Text14.SelectionStart = 0
            Text14.SelectionLength = Len(Text14.Text)
        End If
    End Sub
    Private Sub Text15_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text15.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = &H26 Then 'si presiono arriba
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
        End If
        If KeyCode = &H28 Then 'si presiono abajo
            Combo4.Focus()
            Combo4.SelectionStart = 0
            Combo4.SelectionLength = Len(Combo4.Text)
        End If
    End Sub
	''' <summary>
	''' Rounds RUT to two decimals and right-aligns it in IMA, t characters wide, always showing two
	''' decimals. For example, RUT=12.5 and t=8 give "12.5", padded to "    12.5"; the point is at
	''' column 7 (t-1), so "0" is appended, giving "   12.50".
	''' </summary>
	Function NUMEROS(ByRef IMA As String, ByRef RUT As Double, ByRef t As Double)
		IMA = Str(Int(RUT * 100 + 0.5) / 100)
		' Str puts a space or a minus sign in front of the number; this drops that first
		' character, leaving only digits and the point.
		IMA = Microsoft.VisualBasic.Right(IMA, Len(IMA) - 1)
		IMA = Microsoft.VisualBasic.Right(Space(t) & IMA, t)
		' The point at t-2 means two decimals are already present; at t-1, one decimal needs a
		' trailing zero; elsewhere the value is whole and gets ".00". t must be at least 3,
		' because Mid rejects a start below 1.
		If Mid(IMA, t - 2, 1) = "." Then
		ElseIf Mid(IMA, t - 1, 1) = "." Then 
			IMA = Microsoft.VisualBasic.Right(Space(t) & IMA & "0", t)
		Else
			' For RUT=3 and t=6, "     3" becomes "  3.00".
			IMA = Microsoft.VisualBasic.Right(Space(t) & IMA & ".00", t)
		End If 
		' The sign goes in column 1, not next to the digits, so -2.25 with t=6 reads "- 2.25".
		If RUT < 0 Then Mid(IMA, 1, 1) = "-"
	End Function
	''' <summary>
	''' J receives the days from the start of a non-leap year through the end of month MES, and N
	''' receives that month's length. For example, MES=3 gives J=90 (31+28+31) and N=31. A MES
	''' outside 1 to 12 leaves both unchanged.
	''' </summary>
	Function DIAMES(ByRef MES As Double, ByRef J As Double, ByRef N As Double)
		If MES = 1 Then
			J = 31
			N = 31
		End If 
		If MES = 2 Then
			J = 59
			N = 28
		End If 
		If MES = 3 Then
			J = 90
			N = 31
		End If 
		If MES = 4 Then
			J = 120
			N = 30
		End If 
		If MES = 5 Then
			J = 151
			N = 31
		End If 
		If MES = 6 Then
			J = 181
			N = 30
		End If 
		If MES = 7 Then
			J = 212
			N = 31
		End If 
		If MES = 8 Then
			J = 243
			N = 31
		End If 
		If MES = 9 Then
			J = 273
			N = 30
		End If 
		If MES = 10 Then
			J = 304
			N = 31
		End If 
		If MES = 11 Then
			J = 334
			N = 30
		End If 
		If MES = 12 Then
			J = 365
			N = 31
		End If 
	End Function
	''' <summary>
	''' Rounds VACA up to a whole number, then looks up DTT and DT1 in a fixed table. From 6 onward,
	''' each band spans five values and adds 2 to DTT.
	''' </summary>
	Function Vacaciones(ByRef VACA As Double, ByRef DTT As Double, ByRef DT1 As Double)
		' This acts as a ceiling: 2.3 becomes 3, and -0.5 becomes 0.
		If Int(VACA) = VACA Then
		Else
			VACA = Int(VACA) + 1
		End If 
		VACA = Int(VACA)
		If (VACA = 1) Or (VACA = 0) Then
			DTT = 12
			DT1 = 1.0493
		End If 
		If VACA = 2 Then
			DTT = 14
			DT1 = 1.0507
		End If 
		If VACA = 3 Then
			DTT = 16
			DT1 = 1.0521
		End If 
		If VACA = 4 Then
			DTT = 18
			DT1 = 1.0534
		End If 
		If VACA = 5 Then
			DTT = 20
			DT1 = 1.0548
		End If 
		' For example, VACA=7.2 becomes 8, giving DTT=22 and DT1=1.0562. Values above 55 or below
		' 0 leave DTT and DT1 as they were.
		If (VACA >= 6) And (VACA <= 10) Then
			DTT = 22
			DT1 = 1.0562
		End If 
		If (VACA >= 11) And (VACA <= 15) Then
			DTT = 24
			DT1 = 1.0575
		End If 
		If (VACA >= 16) And (VACA <= 20) Then
			DTT = 26
			DT1 = 1.0589
		End If 
		If (VACA >= 21) And (VACA <= 25) Then
			DTT = 28
			DT1 = 1.0603
		End If 
		If (VACA >= 26) And (VACA <= 30) Then
			DTT = 30
			DT1 = 1.0616
		End If 
		If (VACA >= 31) And (VACA <= 35) Then
			DTT = 32
			DT1 = 1.063
		End If 
		If (VACA >= 36) And (VACA <= 40) Then
			DTT = 34
			DT1 = 1.0644
		End If 
		If (VACA >= 41) And (VACA <= 45) Then
			DTT = 36
			DT1 = 1.0658
		End If 
		If (VACA >= 46) And (VACA <= 50) Then
			DTT = 38
			DT1 = 1.0671
		End If 
		If (VACA >= 51) And (VACA <= 55) Then
			DTT = 40
			DT1 = 1.0685
		End If 
	End Function
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Each file under the current working directory is overwritten with a line holding 1 and
        ' closed before imprimir1 runs, so file number 1 is free again.
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		imprimir1()
	End Sub
End Class
