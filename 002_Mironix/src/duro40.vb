' Edits an eight-colour scheme and sizes this window from stored settings. On load, the folder
' named in PATH5.TXT (in the current directory) goes into La400. SIZE.TXT in that folder scales
' the client area, and COLOR.TXT supplies eight OLE colour numbers that tint the labels and the
' boxes Text1 to Text8. Clicking a box picks its colour through ColorDialog1. Command1 writes the
' eight box colours back to COLOR.TXT as one 108-byte record, and Button1 writes a fixed record
' and re-runs the colour load. SaveSizes snapshots control geometry once, and every later resize
' scales from that snapshot.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro40
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Geometry and font size of one control as SaveSizes captured it; ResizeControls always
	''' multiplies these saved values rather than the current ones, so repeated resizes don't
	''' compound rounding.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	''' <summary>
	''' ReDim to Controls.Count gives slots 0 to Count; slot 0 is never filled, and slot i belongs
	''' to the i-th control met by For Each.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType 'the left, top, width, height, and font size of the controls.
	''' <summary>
	''' Holds the client-area width, not the outer width, and is the divisor for the horizontal
	''' ratio in ResizeControls.
	''' </summary>
	Private m_FormWid As Single 'the form's starting width.
	Private m_FormHgt As Single 'the form's starting height.


	''' <summary>
	''' Only the form's direct children are in Controls, so controls inside a container are moved
	''' with it but never scaled themselves.
	''' </summary>
	Private Sub SaveSizes()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		
		' Save the controls' positions and sizes.
		ReDim m_ControlPositions(Controls.Count)
		' Counting from 1 in For Each order is the pairing ResizeControls relies on; adding or
		' removing controls between the two calls would pair controls with the wrong saved values.
		i = 1
		For	Each ctl In Controls
			' A control whose size or Font can't be read keeps whatever fields were already
			' filled, and the loop carries on to the next control.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height
				.FontSize = ctl.Font.SizeInPoints
			End With
			' Trapping is switched off after each control and re-enabled at the top of the next
			' pass.
			On Error GoTo 0
			i = i + 1
		Next ctl
		
		' Save the form's size.
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	
	' Arrange the controls to fit the current
	' size of the form.
	Private Sub ResizeControls()
		' Worked case: client width 400 at SaveSizes and 600 now gives X_ratio 1.5, so a control
		' saved at Left 20, Width 100 moves to 30 and widens to 150.
		Dim X_ratio As Single
		Dim Y_ratio As Single
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control

		
		' Don't bother if we're minimized.
		If (Me.WindowState = System.Windows.Forms.FormWindowState.Minimized) Then Exit Sub
		
		' See how everything has grown or shrunk.
		X_ratio = Me.ClientRectangle.Width / m_FormWid
		Y_ratio = Me.ClientRectangle.Height / m_FormHgt
		' Restarts at 1 so each control meets the slot SaveSizes filled for it.
		i = 1
		
		For	Each ctl In Controls
			' If setting one property fails, for example a Font constructor rejecting a size that
			' scaled to zero, the remaining properties of that control are still attempted.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				ctl.Left = X_ratio * .Left_Renamed
				ctl.Top = Y_ratio * .Top_Renamed
				ctl.Width = X_ratio * .Width_Renamed
				' ComboBox height follows its font, so only its position, width and font are
				' scaled.
				If TypeOf ctl Is System.Windows.Forms.ComboBox = False Then
					ctl.Height = Y_ratio * .Height_Renamed
				End If
				' Font size follows the vertical ratio only: a 10-point font at Y_ratio 0.8
				' becomes 8 points. A new Font is built because a Font's size can't be changed in
				' place.
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, Y_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
			End With
			On Error GoTo 0
			i = i + 1
		Next ctl
		
	End Sub
	
	''' <summary>
	''' Also fires when Load changes ClientSize, which is how the SIZE.TXT factors end up scaling
	''' the controls as well as the window.
	''' </summary>
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControls()
	End Sub
	
    ''' <summary>
    ''' Saves by calling Command1's handler directly, which writes COLOR.TXT, before closing.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Command1_Click(Command1, New System.EventArgs())
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the settings folder, snapshots the design-time layout, scales the client area by the
    ''' two factors in SIZE.TXT, then centres the window on the primary screen.
    ''' </summary>
    Private Sub duro40_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Dim pat As String
        Dim alto, ancho As Double

        ' The path is built from CurDir, so the form depends on the working directory at start-up.
        ' The folder read here is later joined directly to file names, so it has to end with a
        ' path separator.
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, pat)
        ' With no argument, FileClose closes every file opened through FileOpen, which frees
        ' number 1 for the next open.
        FileClose()

        La400.Text = pat

        Me.AutoSize = True
        ' Taken before ClientSize changes, so the snapshot holds design sizes and the Resize
        ' triggered below scales the controls from them.
        SaveSizes()

        ' SIZE.TXT holds the height factor first, then the width factor.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, alto)
        Input(1, ancho)
        FileClose(1)


        ' Example: Height 500 and a factor of 1.2 give 600, which is then applied as the client
        ' height, so the outer window ends somewhat taller once borders are added.
        alto = (Me.Height * alto)     ' lo multiplicamos por el porcentaje
        ancho = (Me.Width * ancho)   ' lo multiplicamos por el porcentaje

        ' Option Strict Off lets the Double values convert implicitly to Integer here, rounded to
        ' whole pixels.
        Me.ClientSize = New System.Drawing.Size(ancho, alto)

        ' Uses the new outer size, so it must follow the ClientSize change. A 1080-pixel screen
        ' and a 700-pixel window give a top of 540 − 350 = 190. The full screen bounds are used,
        ' taskbar included.
        alto = ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2))
        ancho = ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2))

        Me.Location = New Point(ancho, alto)

        ' AutoSize is on only while the size is set here; switching it off stops the form from
        ' resizing itself to fit its controls on later changes.
        Me.AutoSize = False


    End Sub

    ''' <summary>
    ''' Re-reads the folder itself, so it does not depend on the other Load handler having run
    ''' first. Button1 also calls it directly to reapply colours after writing COLOR.TXT.
    ''' </summary>
    Private Sub duro40_Load1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim pat As String
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, pat)
        FileClose()

        La400.Text = pat

        Dim p1, p2, p3, p4, p5, p6, p7, p8 As Double

        ' The first field in the file is p8 and the last is p1; Command1 writes them in the same
        ' order, so each box's colour round-trips to the same position.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)

        Input(1, p8)
        Input(1, p7)
        Input(1, p6)
        Input(1, p5)
        Input(1, p4)
        Input(1, p3)
        Input(1, p2)
        Input(1, p1)

        FileClose(1)

        ' The values are OLE colour numbers such as ToOle produces. p8 is shared by the form,
        ' Text1 and labels 16 to 24, and p4 is the text colour of every label set here.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))

        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p5))
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))

        Label16.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label16.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Label17.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label17.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Label18.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label18.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Label19.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label19.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Label20.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label20.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Label21.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label21.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Label22.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label22.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Label24.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Label24.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))

        ' Each box shows the colour it edits: Text1 carries the first field (p8) through Text8
        ' carrying the last (p1), so the boxes list the file in file order.
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p8))
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p7))
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p6))
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p5))
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p4))
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p3))
        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p2))
        Text8.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(p1))

        Text1.Focus()
    End Sub

    ''' <summary>
    ''' Reads the eight box colours back in the order Load1 assigned them and overwrites record 1 of
    ''' COLOR.TXT.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim p1, p2, p3, p4, p5, p6, p7, p8 As Double
        ' The 108 characters match the record length passed to FileOpen below.
        Dim Registro As String = New String(" "c, 108)

        p8 = System.Drawing.ColorTranslator.ToOle(Text1.BackColor)
        p7 = System.Drawing.ColorTranslator.ToOle(Text2.BackColor)
        p6 = System.Drawing.ColorTranslator.ToOle(Text3.BackColor)
        p5 = System.Drawing.ColorTranslator.ToOle(Text4.BackColor)
        p4 = System.Drawing.ColorTranslator.ToOle(Text5.BackColor)
        p3 = System.Drawing.ColorTranslator.ToOle(Text6.BackColor)
        p2 = System.Drawing.ColorTranslator.ToOle(Text7.BackColor)
        p1 = System.Drawing.ColorTranslator.ToOle(Text8.BackColor)

        ' Str puts a leading space before each positive number, and the two spaces keep the values
        ' apart so Load reads them as separate numbers; LSet pads the line to fill the record.
        Registro = LSet(Str(p8) & Space(2) & Str(p7) & Space(2) & Str(p6) & Space(2) & Str(p5) & Space(2) & Str(p4) & Space(2) & Str(p3) & Space(2) & Str(p2) & Space(2) & Str(p1), 107) & Chr(13)


        ' In Random mode with record length 108, the 107 padded characters plus the carriage
        ' return fill exactly one record.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Random, , , 108)

        ' True marks the string as fixed length, so no length prefix is written and the file stays
        ' plain text that Input can parse as numbers.
        FilePut(1, Registro, 1, True)
        FileClose()


        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel leaves the colour unchanged. The OLE round trip holds the colour in the same numeric
    ''' form Command1 later writes out. Under Option Strict Off, paso converts to Integer at the
    ''' FromOle call.
    ''' </summary>
    Private Sub Text1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub

    ''' <summary>
    ''' Same flow as Text1_Click; this box holds the second field in COLOR.TXT (p7).
    ''' </summary>
    Private Sub Text2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub

    ''' <summary>
    ''' Same flow; this box holds the third field (p6).
    ''' </summary>
    Private Sub Text3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text3.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub

    ''' <summary>
    ''' Same flow; this box holds the fourth field (p5).
    ''' </summary>
    Private Sub Text4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text4.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub
    ''' <summary>
    ''' Same flow; this box holds the fifth field (p4).
    ''' </summary>
    Private Sub Text5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text5.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub
    ''' <summary>
    ''' Same flow; this box holds the sixth field (p3).
    ''' </summary>
    Private Sub Text6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text6.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub
    ''' <summary>
    ''' Same flow; this box holds the seventh field (p2).
    ''' </summary>
    Private Sub Text7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text7.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub
    ''' <summary>
    ''' Same flow; this box holds the last field (p1).
    ''' </summary>
    Private Sub Text8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text8.Click

        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then

            Return

        End If

        Dim paso As Object
        paso = System.Drawing.ColorTranslator.ToOle(ColorDialog1.Color)

        Text8.BackColor = System.Drawing.ColorTranslator.FromOle(paso)

    End Sub

    ''' <summary>
    ''' Enter (character 13) moves focus along the chain Text1, Text2 … Text8, Command1. The
    ''' character is written back unchanged, and Handled is set only for code 0, so Enter still
    ''' reaches the box.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same as Text1_KeyPress, moving on to Text3.
    ''' </summary>
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text4.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text5.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text6.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text7.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text7.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text8.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The end of the chain lands on Command1, so a further Enter presses the save button.
    ''' </summary>
    Private Sub Text8_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text8.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Command1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Key codes 38 and 40 are the Up and Down arrow keys. Each moves focus to the neighbouring box
    ''' and selects its whole text. Up on Text1 stays on Text1, so the chain does not wrap.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
    End Sub

    ''' <summary>
    ''' Same arrow handling with Text1 above and Text3 below; each later box shifts by one.
    ''' </summary>
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub

    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub
    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = 40 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
    End Sub
    Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = 40 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub
    Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
        If KeyCode = 40 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
    End Sub
    Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
        If KeyCode = 40 Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
    End Sub

    ''' <summary>
    ''' Down on the last box re-selects Text8 itself, so the bottom of the chain does not wrap
    ''' either.
    ''' </summary>
    Private Sub Text8_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text8.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
        If KeyCode = 40 Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
    End Sub

    ''' <summary>
    ''' Writes a fixed record of eight numbers in the field order Load1 reads, using the same
    ''' 108-byte record layout as Command1. It then reapplies them at once.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim Registro As String = New String(" "c, 108)

        Registro = " 8404992      16777215      0             9408399       16777215      16777215      0             12632256 " & Chr(13)

        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Random, , , 108)

        FilePut(1, Registro, 1, True)
        FileClose(1)

        ' Calling Load1 directly re-reads PATH5.TXT and COLOR.TXT, so the boxes and labels show
        ' the just-written values without reopening the form.
        duro40_Load1(Me, New EventArgs())

    End Sub

End Class
