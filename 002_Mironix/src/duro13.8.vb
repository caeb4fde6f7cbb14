' Drives keyboard and click navigation across the employee-entry text boxes of this form and
' checks a newly typed employee name against two record files. Every handler overwrites
' RECORD5.TXT in the current directory with the number of the field now in use. Enter and the
' Up/Down arrows move focus along a fixed chain of boxes and select their whole text. While Label1
' reads " C A M B I O S ", PageUp and PageDown hand control to the Command4_Click and
' Command3_Click handlers. Each handler uses file number 1 (the duplicate check also uses 2), so
' no other code may hold those numbers open when a handler runs.
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text boxes in the focus chain below; WithEvents is what lets the Handles clauses attach
    ''' their Click, KeyPress and KeyUp handlers.
    ''' </summary>
    Public WithEvents Text41 As System.Windows.Forms.TextBox
    Public WithEvents Text50 As System.Windows.Forms.TextBox
    Public WithEvents Text51 As System.Windows.Forms.TextBox
    Public WithEvents Text52 As System.Windows.Forms.TextBox
    Public WithEvents Text54 As System.Windows.Forms.TextBox
    Public WithEvents Text55 As System.Windows.Forms.TextBox
    Public WithEvents Text21 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' On Enter, builds a 50-character name key from Text2, Text72 and Text73 and scans every
    ''' 600-byte record of the MSTNOM and ALTAS files for the same key; a match rejects the entry,
    ''' otherwise focus moves on to Text21.
    ''' </summary>
    Private Sub Text73_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text73.KeyPress
        ' The key is turned into a code so it can be tested and, if set to 0, swallowed at the end
        ' of the handler.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim NP As String
        If KeyAscii = 13 Then
            ' With no text in Text2 the check is skipped and no file is opened.
            If Len(Text2.Text) = 0 Then
                Beep()
                Text2.Focus()
            Else
                Dim VE As String
                Dim N As String
                Dim CADENA1 As String
                CADENA1 = Space(600)
                ' Input reads only the first field of MCIA.TXT as the suffix NP; file 1 is closed
                ' at once because it is reopened below for the master file.
                FileOpen(1, CurDir & "\" & "MCIA.TXT", OpenMode.Input)
                Input(1, NP)
                FileClose(1)

                ' La400.Text is joined with no separator, so it must end in one; with "C:\NOM\"
                ' and NP "02" this opens C:\NOM\ALTAS02.TXT with 600-byte records.
                FileOpen(2, La400.Text + "ALTAS" & NP & ".TXT", OpenMode.Random, , , 600)
                Dim TA As Double = LOF(2) / 600 + 1

                FileOpen(1, La400.Text + "MSTNOM" & NP & ".TXT", OpenMode.Random, , , 600)

                ' Padding with 50 spaces and then taking 50 characters gives a fixed width: "ANA",
                ' "RUIZ", "SOSA" give "ANA RUIZ SOSA" followed by 37 spaces, and longer names are
                ' cut at 50.
                VE = Strings.Left(Trim(Text2.Text) + " " + Trim(Text72.Text) + " " + Trim(Text73.Text) + Space(50), 50)
                Dim TE As Double = 0
                Dim I As Double = 1
                ' LOF / 600 is the record count, read again on each pass; an empty file runs no
                ' passes and leaves TE at 0.
                Do While I <= LOF(1) / 600
                    ' The buffer is reset to 600 spaces because the fixed-length FileGet reads as
                    ' many bytes as the string already holds.
                    CADENA1 = Space(600)
                    FileGet(1, CADENA1, I, True)
                    ' The slices at 6, 127 and 506 have lengths 22 + 15 + 13 = 50, the same width
                    ' as VE, so one string comparison checks all three.
                    N = Mid(CADENA1, 6, 22) & Mid(CADENA1, 127, 15) + Mid(CADENA1, 506, 13)
                    Dim J As Double
                    Dim K As Double = Len(N)
                    ' Dollar signs in the stored slices are rewritten in place with Mid as spaces,
                    ' so a stored "ANA$RUIZ" compares equal to typed "ANA RUIZ".
                    For J = 1 To K
                        If Mid(N, J, 1) = "$" Then
                            Mid(N, J, 1) = " "
                        End If
                    Next J
                    CADENA1 = N
                    ' Only a full 50-character equality counts, so a different spacing or length
                    ' of the name parts is not a match.
                    If CADENA1 = VE Then
                        TE = 1
                        Exit Do
                    End If
                    I = I + 1
                Loop
                ' The same key and slicing are applied to the ALTAS file, with the result in TEE.
                Dim TEE As Double = 0
                I = 1
                Do While I <= LOF(2) / 600
                    CADENA1 = Space(600)
                    FileGet(2, CADENA1, I, True)
                    N = Mid(CADENA1, 6, 22) & Mid(CADENA1, 127, 15) + Mid(CADENA1, 506, 13)
                    Dim J As Double
                    Dim K As Double = Len(N)
                    For J = 1 To K
                        If Mid(N, J, 1) = "$" Then
                            Mid(N, J, 1) = " "
                        End If
                    Next J
                    CADENA1 = N
                    If CADENA1 = VE Then
                        TEE = 1
                        Exit Do
                    End If
                    I = I + 1
                Loop
                ' FileClose with no argument closes both numbers 1 and 2 before any message is
                ' shown.
                FileClose()
                ' A match in either file gives the same message, returns focus to Text2 and jumps
                ' to the shared exit, so focus never reaches Text21.
                If TE = 0 Then
                Else
                    MsgBox("El Nombre del Empleado ya existe.")
                    Text2.Focus()
                    GoTo 183
                End If
                If TEE = 0 Then
                Else
                    MsgBox("El Nombre del Empleado ya existe.")
                    Text2.Focus()
                    GoTo 183
                End If

                ' No duplicate: Text21 receives focus with its text fully selected, so typing
                ' replaces it.
                Text21.Focus()
                Text21.SelectionStart = 0
                Text21.SelectionLength = Len(Text21.Text)
                FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 73)
                FileClose(1)

            End If

        End If
183:    FileClose()
        ' KeyChar is written back from KeyAscii; when the code is 0 the key is marked handled so
        ' the box never receives it.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A click in a field only records that field's number, here 20, in RECORD5.TXT, replacing the
    ''' previous content.
    ''' </summary>
    Private Sub Text20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text20.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 20)
        FileClose(1)
    End Sub

    Private Sub Text28_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text28.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 28)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Records 21, the same value the Text21 key handlers write.
    ''' </summary>
    Private Sub Text21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text21.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 21)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter moves to Text3; hyphen (45) and space (32) are cleared to 0, so the box never accepts
    ''' them.
    ''' </summary>
    Private Sub Text21_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text21.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        ' Typing "-" turns KeyAscii to 0, which makes the handler set Handled and drop the
        ' character.
        If KeyAscii = 45 Then
            KeyAscii = 0
        End If
        If KeyAscii = 32 Then
            KeyAscii = 0
        End If
        ' Runs on every keystroke, not only on Enter, so RECORD5.TXT always names Text21 while it
        ' has focus.
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 21)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up goes back to Text2 and Down forward to Text3, each recording the number of the new field;
    ''' the page keys act only in change mode.
    ''' </summary>
    Private Sub Text21_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text21.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
        End If
        ' And evaluates both sides, but the call happens only when the key is PageUp and the label
        ' holds exactly the spaced text, including the leading and trailing spaces.
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Records 5 when Text5 is clicked.
    ''' </summary>
    Private Sub Text5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 5)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter moves on to Text63; every key rewrites 5 into RECORD5.TXT, and nothing here sets
    ''' KeyAscii to 0, so no character is dropped.
    ''' </summary>
    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text63.Focus()
            Text63.SelectionStart = 0
            Text63.SelectionLength = Len(Text63.Text)
        End If
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 5)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up goes to Text55 and Down to Text63, the same neighbour Enter uses, each recording the
    ''' target's number.
    ''' </summary>
    Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text55.Focus()
            Text55.SelectionStart = 0
            Text55.SelectionLength = Len(Text55.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 55)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text63.Focus()
            Text63.SelectionStart = 0
            Text63.SelectionLength = Len(Text63.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 63)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Records 50 when Text50 is clicked.
    ''' </summary>
    Private Sub Text50_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text50.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 50)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter moves on to Text51 and every key records 50.
    ''' </summary>
    Private Sub Text50_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text50.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text51.Focus()
            Text51.SelectionStart = 0
            Text51.SelectionLength = Len(Text51.Text)
        End If
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 50)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Text50 sits between Text41 above and Text51 below; the number written is the field that
    ''' receives focus.
    ''' </summary>
    Private Sub Text50_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text50.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text41.Focus()
            Text41.SelectionStart = 0
            Text41.SelectionLength = Len(Text41.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 41)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text51.Focus()
            Text51.SelectionStart = 0
            Text51.SelectionLength = Len(Text51.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 51)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Records 51 when Text51 is clicked.
    ''' </summary>
    Private Sub Text51_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text51.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 51)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter moves on to Text52 and every key records 51.
    ''' </summary>
    Private Sub Text51_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text51.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text52.Focus()
            Text52.SelectionStart = 0
            Text52.SelectionLength = Len(Text52.Text)
        End If
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 51)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up returns to Text50 and Down goes to Text52, recording 50 or 52.
    ''' </summary>
    Private Sub Text51_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text51.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text50.Focus()
            Text50.SelectionStart = 0
            Text50.SelectionLength = Len(Text50.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 50)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text52.Focus()
            Text52.SelectionStart = 0
            Text52.SelectionLength = Len(Text52.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 52)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Records 52 when Text52 is clicked.
    ''' </summary>
    Private Sub Text52_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text52.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 52)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter jumps from Text52 to Text65 rather than a box with the next number, matching the Down
    ''' arrow below.
    ''' </summary>
    Private Sub Text52_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text52.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text65.Focus()
            Text65.SelectionStart = 0
            Text65.SelectionLength = Len(Text65.Text)
        End If
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 52)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up returns to Text51 and Down goes to Text65, recording 51 or 65.
    ''' </summary>
    Private Sub Text52_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text52.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text51.Focus()
            Text51.SelectionStart = 0
            Text51.SelectionLength = Len(Text51.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 51)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text65.Focus()
            Text65.SelectionStart = 0
            Text65.SelectionLength = Len(Text65.Text)
            FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 65)
            FileClose(1)
        End If
        If KeyCode = System.Windows.Forms.Keys.PageUp And Label1.Text = " C A M B I O S " Then
            Command4_Click(Command4, New System.EventArgs())
        End If
        If KeyCode = System.Windows.Forms.Keys.PageDown And Label1.Text = " C A M B I O S " Then
            Command3_Click(Command3, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Records 53 when Text53 is clicked.
    ''' </summary>
    Private Sub Text53_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text53.Click
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 53)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Enter moves on to Text54 with its text selected; every key records 53.
    ''' </summary>
    Private Sub Text53_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text53.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text54.Focus()
            Text54.SelectionStart = 0
            Text54.SelectionLength = Len(Text54.Text)
        End If
        FileOpen(1, CurDir & "\" & "RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 53)
        FileClose(1)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
