' Handles keyboard and mouse input for text boxes on the duro13 form, whose class is split across
' partial files. Most handlers overwrite RECORD5.TXT in the current directory with the number of
' the box just clicked or typed in, so the file keeps only the last number written. Pressing Enter
' moves focus to a fixed next box and selects its text. Before moving on, the date boxes Text8 and
' Text70 fill in a default and check the entry as a six-character DDMMYY date. PageUp and PageDown
' call Command4_Click and Command3_Click only while Label1 reads " C A M B I O S ".
Option Strict Off
Option Explicit On
Partial Public Class duro13
  Inherits System.Windows.Forms.Form

	''' <summary>
	''' Declared WithEvents so that Handles clauses such as Text13.KeyPress and Text16.KeyPress can
	''' bind to them; Text17 is where Enter in Text16 sends focus.
	''' </summary>
	Public WithEvents Text17 As System.Windows.Forms.TextBox
	Public WithEvents Text16 As System.Windows.Forms.TextBox
	Public WithEvents Text13 As System.Windows.Forms.TextBox

  ''' <summary>
  ''' The page keys act only when Label1 holds exactly " C A M B I O S ", spaces included; with any
  ''' other caption both keys do nothing here.
  ''' </summary>
  Private Sub Text43_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text43.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000
    If KeyCode = System.Windows.Forms.Keys.PageUp And Me.Label1.Text = " C A M B I O S " Then
      Command4_Click(Command4, New System.EventArgs())
    End If
    If KeyCode = System.Windows.Forms.Keys.PageDown And Me.Label1.Text = " C A M B I O S " Then
      Command3_Click(Command3, New System.EventArgs())
    End If
  End Sub

	Private Sub Text6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text6.Click
		' OpenMode.Output truncates RECORD5.TXT, so it holds only the latest number, here 6. Every
		' handler uses file number 1 and closes it at once, so the next handler can reopen it.
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 6)
		FileClose(1)
	End Sub

	Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Keys.Return is 13, the same code as the carriage return that Enter produces as a
		' KeyChar, so this test catches the Enter key.
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Text25.Focus()
			Text25.SelectionStart = 0
			Text25.SelectionLength = Len(Text25.Text)
		End If
		' The box number is recorded on every keystroke, not only on Enter, and after any focus
		' change above.
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 6)
		FileClose(1)
		' The character is written back unchanged; only a KeyAscii of 0 would mark the key as
		' handled.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text7.Click
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 7)
		FileClose(1)
	End Sub

	Private Sub Text7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text7.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Text8.Focus()
			Text8.SelectionStart = 0
			Text8.SelectionLength = Len(Text8.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 7)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text8.Click
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 8)
		FileClose(1)
	End Sub

	Private Sub Text70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text70.Click
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 70)
		FileClose(1)
	End Sub

	Private Sub Text71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text71.Click
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 71)
		FileClose(1)
	End Sub

	Private Sub Text70_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text70.KeyPress
		Dim REGRES As String
		Dim cua As String
		Dim DSD As String
		Dim FDX As String
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Any key other than Enter jumps to FINAL, which only records 70.
		If Not KeyAscii = System.Windows.Forms.Keys.Return Then GoTo FINAL

		' A blank, zero, negative or non-numeric entry has a Val of 0 or less, so Text70 takes
		' Text8's date instead.
		If Val(Text70.Text) <= 0 Then
            Text70.Text = Text8.Text
        End If
        ' The first field of MCIA.TXT becomes DSD and is joined into the path La400.Text & "FEDIA"
        ' & DSD & ".TXT". Both files must exist and be readable, or FileOpen raises an error and
        ' the handler stops.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, DSD)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & DSD & ".TXT", OpenMode.Input)
        Input(1, REGRES)
        FileClose(1)
        If Val(Text70.Text) <= 0 Then Text70.Text = Text8.Text

        ' Focus moves to Text11 before the check; if the date fails, it is sent back to Text70
        ' below.
        Text11.Focus()
        Text11.SelectionStart = 0
        Text11.SelectionLength = Len(Text11.Text)
        Dim FECOK As Double
        Dim DIA, mes, ano As String
        Dim DIAI, mesi, anoi As Short
        Dim FECH As String
        ' FECH is split as DDMMYY: day from the first two characters, month from the middle two,
        ' year from the last two.
        FECH = Text70.Text
        DIAI = CShort(Val(Microsoft.VisualBasic.Left(FECH, 2)))
        mesi = CShort(Val(Mid(FECH, 3, 2)))
        anoi = CShort(Val(Microsoft.VisualBasic.Right(FECH, 2)))
        ' Str puts a leading space before a non-negative number, and the next line removes it
        ' before padding to two digits. Example: "050323" gives DIAI 5, Str " 5", then "5", then
        ' "05". Text like "ab" gives Val 0, which becomes "00" and fails the day test.
        DIA = Str(DIAI)
        DIA = Microsoft.VisualBasic.Right(DIA, Len(DIA) - 1)
        DIA = Microsoft.VisualBasic.Right("00" + DIA, 2)
        mes = Str(mesi)
        mes = Microsoft.VisualBasic.Right(mes, Len(mes) - 1)
        mes = Microsoft.VisualBasic.Right("00" + mes, 2)
        ano = Str(anoi)
        ano = Microsoft.VisualBasic.Right(ano, Len(ano) - 1)
        ano = Microsoft.VisualBasic.Right("00" + ano, 2)
        ' The checks run in order, and the first that fails sets FECOK to 1. Each part is a
        ' two-digit string, so the string comparisons order like numbers. Examples: "1504" fails
        ' on length, "310423" on April 31, and "300223" on February 30. February 29 passes for any
        ' year.
        If Not Len(FECH) = 6 Then
            FECOK = 1
        Else
            If DIA > "31" Or DIA < "01" Or mes > "12" Or mes < "01" Or ano < "00" Then
                FECOK = 1
            Else
                If (mes = "04" Or mes = "06" Or mes = "09" Or mes = "11") And DIA = "31" Then
                    FECOK = 1
                Else
                    If DIA > "29" And mes = "02" Then
                        FECOK = 1
                    Else
                        FECH = ""
                        FECOK = 0
                    End If
                End If
            End If
        End If
        ' A valid date moves on to Text11. Otherwise a message is shown and focus returns to
        ' Text70 for correction.
        If FECOK = 0 Then
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)
        Else
            MsgBox("La fecha de Ingreso esta incorrecta")
            Text70.Focus()
        End If
' Reached after Enter and also for every other key, so 70 is recorded on each keystroke.
FINAL:
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 70)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	''' <summary>
	''' Up and Down step between Text8, Text70 and Text11 and record the new box's number, because
	''' an arrow move raises no Click on the box that gains focus.
	''' </summary>
	Private Sub Text70_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text70.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text8.Focus()
			Text8.SelectionStart = 0
			Text8.SelectionLength = Len(Text8.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 8)
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text11.Focus()
			Text11.SelectionStart = 0
			Text11.SelectionLength = Len(Text11.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 11)
			FileClose(1)
		End If
		' The same caption check as in Text43_KeyUp guards the page keys here.
		If KeyCode = System.Windows.Forms.Keys.PageUp And Me.Label1.Text = " C A M B I O S " Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = System.Windows.Forms.Keys.PageDown And Me.Label1.Text = " C A M B I O S " Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub

	Private Sub Text8_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text8.KeyPress
		Dim REGRES As String
		Dim cua As String
		Dim DSD As String
		Dim FDX As String
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			' Only an empty Text8 gets a default. The files are read as in Text70_KeyPress, and
			' Text8 becomes "0101" plus the last two characters of REGRES, giving day 01 and month
			' 01 of that year.
			If Len(Text8.Text) = 0 Then

				FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
				Input(1, DSD)
				FileClose(1)
				FileOpen(1, La400.Text & "FEDIA" & DSD & ".TXT", OpenMode.Input)
				Input(1, REGRES)
				FileClose(1)
				If Len(Text8.Text) = 0 Then Text8.Text = "0101" & Microsoft.VisualBasic.Right(REGRES, 2)
				' Focus goes to Text70 here, but the check below still runs on the new value; if
				' it passes, focus moves on to Text11 instead.
				Text70.Focus()
				Text70.SelectionStart = 0
				Text70.SelectionLength = Len(Text70.Text)
			End If
			Dim FECOK As Double
			Dim DIA, mes, ano As String
			Dim DIAI, mesi, anoi As Short
			Dim FECH As String
			' This is the same DDMMYY check as in Text70_KeyPress, but a bad date leaves focus in
			' Text8.
			FECH = Text8.Text
			DIAI = CShort(Val(Microsoft.VisualBasic.Left(FECH, 2)))
			mesi = CShort(Val(Mid(FECH, 3, 2)))
			anoi = CShort(Val(Microsoft.VisualBasic.Right(FECH, 2)))
			DIA = Str(DIAI)
			DIA = Microsoft.VisualBasic.Right(DIA, Len(DIA) - 1)
			DIA = Microsoft.VisualBasic.Right("00" + DIA, 2)
			mes = Str(mesi)
			mes = Microsoft.VisualBasic.Right(mes, Len(mes) - 1)
			mes = Microsoft.VisualBasic.Right("00" + mes, 2)
			ano = Str(anoi)
			ano = Microsoft.VisualBasic.Right(ano, Len(ano) - 1)
			ano = Microsoft.VisualBasic.Right("00" + ano, 2)
			If Not Len(FECH) = 6 Then
				FECOK = 1
			Else
				If DIA > "31" Or DIA < "01" Or mes > "12" Or mes < "01" Or ano < "00" Then
					FECOK = 1
				Else
					If (mes = "04" Or mes = "06" Or mes = "09" Or mes = "11") And DIA = "31" Then
						FECOK = 1
					Else
						If DIA > "29" And mes = "02" Then
							FECOK = 1
						Else
							FECH = ""
							FECOK = 0
						End If
					End If
				End If
			End If
			If FECOK = 0 Then
				Text11.Focus()
				Text11.SelectionStart = 0
				Text11.SelectionLength = Len(Text11.Text)
			Else
				MsgBox("La fecha de Ingreso esta incorrecta")
				Text8.Focus()
			End If
		End If
		' This runs for every key, Enter or not, and records 8.
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 8)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text9.Click
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 9)
		FileClose(1)
	End Sub

	Private Sub Text9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text9.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter moves from Text9 to Text10, and from Text10 to Text53 in the next handler.
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Text10.Focus()
			Text10.SelectionStart = 0
			Text10.SelectionLength = Len(Text10.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 9)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text10_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text10.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Text53.Focus()
			Text53.SelectionStart = 0
			Text53.SelectionLength = Len(Text53.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 10)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text11_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text11.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter in Text11 moves on to Text14, the box after the dates.
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Text14.Focus()
			Text14.SelectionStart = 0
			Text14.SelectionLength = Len(Text14.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 11)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text12_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text12.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			' A blank, zero or non-numeric entry becomes "1". In that branch Text13 gets focus
			' without its text selected, unlike the other branch.
			If Len(Text12.Text) = 0 Or Val(Text12.Text) = 0 Then
				Text12.Text = "1"
				Text13.Focus()
			Else
				Text13.Focus()
				Text13.SelectionStart = 0
				Text13.SelectionLength = Len(Text13.Text)
			End If
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 12)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text13_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text13.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			' A blank or zero value becomes "0". Enter then moves on to Text16 whatever the value.
			If Len(Text13.Text) = 0 Or Val(Text13.Text) = 0 Then
				Text13.Text = "0"
			End If
			Text16.Focus()
			Text16.SelectionStart = 0
			Text16.SelectionLength = Len(Text16.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 13)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text14_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text14.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter in Text14 moves on to Text48.
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Text48.Focus()
			Text48.SelectionStart = 0
			Text48.SelectionLength = Len(Text48.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 14)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text16_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text16.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter in Text16 moves on to Text17 and selects its text, and 16 is recorded on every
		' key.
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Text17.Focus()
			Text17.SelectionStart = 0
			Text17.SelectionLength = Len(Text17.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 16)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

End Class
