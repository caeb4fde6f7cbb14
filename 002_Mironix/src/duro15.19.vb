' Drives keyboard navigation and a few calculations across a column of text boxes on the form, and
' records which box was last used. Most click, key-press and key-up handlers overwrite RECORD5.TXT
' in the current directory with the box's number, so the file holds a single line with the latest
' index. Enter moves focus along a fixed chain of boxes, Up and Down step between boxes 6, 7 and
' 8, and Page Up and Page Down run Command4_Click and Command3_Click. F1 converts an hours.minutes
' entry to decimal hours in boxes 6 and 7, and in box 8 fills in an amount built from labels,
' Text2 and two files under the La400 path. Every file access uses file number 1 and closes it
' before the handler returns, so no two handlers can hold it open at once.
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Arrow moves log the index of the box that receives focus, so RECORD5.TXT follows the cursor;
	''' Page Up, Page Down and F1 leave the file untouched in this handler.
	''' </summary>
	Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Key codes are Windows virtual-key values: 38 Up, 40 Down, 33 Page Up, 34 Page Down, 112
        ' F1.
        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            ' Selecting the whole text lets the next keystroke replace the value instead of
            ' appending to it.
            Text4.SelectionLength = Len(Text4.Text)
            ' Output mode creates or truncates the file, so only "4" remains afterwards; FileOpen
            ' fails if file number 1 is still open, which is why it is closed straight away.
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 4)
            FileClose(1)
        End If
        If KeyCode = 40 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 7)
            FileClose(1)
        End If
        ' The command buttons' click logic is reused with an empty EventArgs; these checks run
        ' after the arrow checks, but one key code can match only one of them.
        If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
        If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
        If KeyCode = 112 Then
            Dim HORAS As Double
            Dim MINUTOS As Double
            Dim ENTERO As Double
            ' The fraction is read as minutes: "7.30" gives ENTERO 7 and MINUTOS about 30
            ' (floating error makes it 29.999...), HORAS = Int(49.999... + 0.5) / 100 = 0.5, so
            ' the box shows 7.5. "7.75" gives Int(125.5) / 100 = 1.25 and shows 8.25. Empty or
            ' non-numeric text makes Val return 0, so the box shows 0.
            ENTERO = Int(Val(Text6.Text))
            MINUTOS = (Val(Text6.Text) - ENTERO) * 100
            HORAS = Int(MINUTOS / 60 * 100 + 0.5) / 100
            Text6.Text = ENTERO + HORAS
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub
    ''' <summary>
    ''' Clicking a box logs its index even when no key is pressed.
    ''' </summary>
    Private Sub Text7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text7.Click
		FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 7)
		FileClose(1)
	End Sub
	
	''' <summary>
	''' Enter (13) passes focus to Text8 with its text selected; every key, Enter included, then
	''' logs 7, the box that received the key, even though focus may already have moved.
	''' </summary>
	Private Sub Text7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text7.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
		
		FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 7)
		FileClose(1)
        ' The character is written back unchanged, and Handled is set only for code 0, so every
        ' other key keeps its default processing.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	''' <summary>
	''' Same navigation as Text6_KeyUp, with Text6 above and Text8 below.
	''' </summary>
	Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 6)
            FileClose(1)
        End If
        If KeyCode = 40 Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 8)
            FileClose(1)
        End If
        If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
        If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
        If KeyCode = 112 Then
            Dim HORAS As Double
            Dim MINUTOS As Double
            Dim ENTERO As Double
            ' Same minutes-to-decimal conversion as Text6, applied to Text7.
            ENTERO = Int(Val(Text7.Text))
            MINUTOS = (Val(Text7.Text) - ENTERO) * 100
            HORAS = Int(MINUTOS / 60 * 100 + 0.5) / 100
            Text7.Text = ENTERO + HORAS
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
    End Sub
    Private Sub Text8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text8.Click
        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 8)
        FileClose(1)
    End Sub

    Private Sub Text8_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text8.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 8)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    ''' <summary>
    ''' Here the arrow keys exclude the other keys through ElseIf, so the trailing write of 8 runs
    ''' for every key that is not Up or Down, including Page Up, Page Down and F1.
    ''' </summary>
    Private Sub Text8_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text8.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 7)
            FileClose(1)
        ElseIf KeyCode = 40 Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 9)
            FileClose(1)
        Else

            If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
            If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
            If KeyCode = 112 Then
                Dim HORAS As String
                Dim ENTERO As Double
                Dim HORA As Double
                Dim MONTO As Double
                Dim IMPORTE As Double
                Dim CANTIDAD As Double
                Dim PRECIO As Double
                Dim DIAS As Double

                Dim PRECIO400 As Double

                Dim SUAV As Double
                ' Val turns missing or non-numeric text into 0, which sends DIAS into none of the
                ' branches below.
                DIAS = Val(Label51.Text)
                CANTIDAD = Val(Text2.Text)
                ' La400.Text is joined directly to the file name, so it must end with a directory
                ' separator. Input reads the first number of each file, and Finally closes file 1
                ' even when Input throws, so later handlers can reopen it.
                FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
                Try
                    Input(1, SUAV)
                Finally
                    FileClose(1)
                End Try
                FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Input)
                Try
                    Input(1, PRECIO)
                Finally
                    FileClose(1)
                End Try
                ' SUAV of zero selects the price in Label40; any other value selects Label41.
                If SUAV = 0 Then
                    PRECIO400 = Val(Label40.Text)
                Else
                    PRECIO400 = Val(Label41.Text)
                End If

                ' Since 100 * (PRECIO / 100) equals PRECIO, IMPORTE = Int(PRECIO400 * ratio *
                ' CANTIDAD * PRECIO + 0.5) / 100, so PRECIO works as a percentage and the result
                ' is rounded to two decimals. Example: PRECIO400 10, DIAS 7, CANTIDAD 2, PRECIO 50
                ' gives 10 * 1 * 2 * 50 = 1000, then 1000 / 100 = 10.00; DIAS 3 would scale that
                ' by 7/3.
                If DIAS >= 1 And DIAS <= 7 Then
                    IMPORTE = Int(PRECIO400 * (7 / DIAS) * CANTIDAD * 100 * (PRECIO / 100) + 0.5) / 100
                ElseIf DIAS = 10 Then
                    IMPORTE = Int(PRECIO400 * (10 / DIAS) * CANTIDAD * 100 * (PRECIO / 100) + 0.5) / 100
                ElseIf DIAS = 13 Or DIAS = 15 Then
                    IMPORTE = Int(PRECIO400 * (15 / DIAS) * CANTIDAD * 100 * (PRECIO / 100) + 0.5) / 100
                End If

                MONTO = IMPORTE
                HORA = MONTO
                ENTERO = 12
                ' Text8 shows whatever string NUMEROS1 leaves in HORAS after receiving the amount
                ' and the value 12.
                NUMEROS1(HORAS, HORA, ENTERO)
                Text8.Text = HORAS
                ' Focus moves to Text9 without selecting its text, unlike the Enter and arrow
                ' paths.
                Text9.Focus()
            End If
            ' This write runs for every non-arrow key, so RECORD5.TXT keeps pointing at box 8
            ' after a calculation.
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 8)
            FileClose(1)
        End If
    End Sub
    Private Sub Text9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text9.Click
        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 9)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter continues the chain to Text10; the log still records 9, the box that received the key.
    ''' </summary>
    Private Sub Text9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text9.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 9)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text10_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text10.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Unlike the other boxes, Enter here moves to Text11 without writing the log, so
        ' RECORD5.TXT keeps its earlier value until Text11 receives a key.
        If KeyAscii = 13 Then
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)
        Else
            FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 10)
            FileClose(1)
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Text11_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text11.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 11)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Text12_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text12.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text13.Focus()
            Text13.SelectionStart = 0
            Text13.SelectionLength = Len(Text13.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 12)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    ''' <summary>
    ''' From here the Enter chain leaves numeric order: Text13 goes to Text38, Text14 to Text39,
    ''' Text15 to Text42, Text16 to Text48 and Text17 to Text26.
    ''' </summary>
    Private Sub Text13_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text13.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text38.Focus()
            Text38.SelectionStart = 0
            Text38.SelectionLength = Len(Text38.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 13)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text14_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text14.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text39.Focus()
            Text39.SelectionStart = 0
            Text39.SelectionLength = Len(Text39.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 14)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text15_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text15.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text42.Focus()
            Text42.SelectionStart = 0
            Text42.SelectionLength = Len(Text42.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 15)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text16_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text16.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text48.Focus()
            Text48.SelectionStart = 0
            Text48.SelectionLength = Len(Text48.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 16)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text17_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text17.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text26.Focus()
            Text26.SelectionStart = 0
            Text26.SelectionLength = Len(Text26.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 17)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    ''' <summary>
    ''' Text18 to Text21 chain in order, each passing focus to the next number up, through Text22.
    ''' </summary>
    Private Sub Text18_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text18.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text19.Focus()
            Text19.SelectionStart = 0
            Text19.SelectionLength = Len(Text19.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 18)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text19_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text19.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text20.Focus()
            Text20.SelectionStart = 0
            Text20.SelectionLength = Len(Text20.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 19)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text20_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text20.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text21.Focus()
            Text21.SelectionStart = 0
            Text21.SelectionLength = Len(Text21.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 20)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text21_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text21.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text22.Focus()
            Text22.SelectionStart = 0
            Text22.SelectionLength = Len(Text22.Text)
        End If

        FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 21)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

End Class
