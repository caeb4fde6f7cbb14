' Lets the user view and edit three 120-character records, each stored as record 1 of FIRMA1.TXT,
' FIRMA2.TXT and FIRMA3.TXT in a folder named by PATH5.TXT, and shown split into three
' 40-character fields across nine text boxes. Two Load handlers each read that folder path into
' La400: one sizes the form from factors in SIZE.TXT, centers it and snapshots every control's
' geometry, and the other applies colors from COLOR.TXT and fills the boxes. SaveSizes must have
' filled m_ControlPositions and the baseline client size before ResizeControls can scale controls
' on later Resize events. Command1 writes the boxes back, keeping the stored text for any empty
' box, and closes the form; Command2 does the same through Command1. Enter and the arrow keys move
' focus through the boxes in order.
Option Strict Off
Option Explicit On
Partial Public Class duro38
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Geometry snapshot per control, indexed from 1 in Me.Controls enumeration order; ReDim to
	''' Count gives Count+1 slots, so element 0 stays unused.
	''' </summary>
	Dim m_ControlPositions() As ControlPositionType
	''' <summary>
	''' Baseline client width and height from SaveSizes; ResizeControls divides the current client
	''' size by these to get its scale ratios.
	''' </summary>
	Dim m_FormWid As Single
	Dim m_FormHgt As Single
	'format user-defined data type for setting position.
	Private Structure ControlPositionType
		''' <summary>
		''' Pixel positions and sizes plus the font size in points, as read in SaveSizes.
		''' </summary>
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	'this routine is executed in response to the form resize event.
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		' Also fires when duro38_Load assigns ClientSize after SaveSizes, so the SIZE.TXT scaling
		' is applied to every control through this path.
		ResizeControls()
	End Sub
	'when the form is loaded, save the location, size, and font size
	'of each control in an array of user-defined-type variables.
	Private Sub SaveSizes()
		Dim indx As Short
		'size the array to hold Left, Top, Width, Height, Font Size.
		ReDim m_ControlPositions(Me.Controls.Count)
		' Starts at 1 to match ResizeControls, which walks Me.Controls in the same order with the
		' same starting index; both loops must stay in step.
		indx = 1
        For Each ctl As System.Windows.Forms.Control In Me.Controls
            ' With Resume Next, a property that fails to read leaves that field at zero and the
            ' loop goes on to the next control.
            On Error Resume Next
            With m_ControlPositions(indx)
                'must ignore any error here.
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                'turn error back on
                On Error GoTo 0
            End With
            indx = indx + 1
        Next ctl
		' Baseline uses the client area rather than the outer size, matching the ClientRectangle
		' values used for the ratios in ResizeControls.
		m_FormWid = Me.ClientRectangle.Width 'Me.Width
		m_FormHgt = Me.ClientRectangle.Height 'Me.Height
	End Sub
	''' <summary>
	''' Scales every control's position, width, height (except combo boxes) and font size by the
	''' ratio of the current client size to the baseline saved by SaveSizes.
	''' </summary>
	Private Sub ResizeControls()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		Dim X_ratio As Single
		Dim Y_ratio As Single
		' A minimized form has a zero-sized client area, which would give ratios of zero and
		' collapse every control and font.
		If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		'get the new form dimensions.
		X_ratio = Me.ClientRectangle.Width / m_FormWid
		Y_ratio = Me.ClientRectangle.Height / m_FormHgt
		i = 1
        ' Relies on Me.Controls enumerating in the same order as when SaveSizes ran; adding or
        ' removing controls afterwards would pair controls with the wrong saved entries.
        For Each ctl In Me.Controls
            On Error Resume Next
            ' Font size follows the vertical ratio only; a zero saved size makes the Font
            ' constructor raise an error, which Resume Next skips, leaving the old font in place.
            With m_ControlPositions(i)
                'must ignore any error here.
                On Error Resume Next
                ctl.Left = X_ratio * .Left_Renamed
                ctl.Top = Y_ratio * .Top_Renamed
                ctl.Width = X_ratio * .Width_Renamed
                If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
                    'must ignore the line if the control is a combobox
                    ' because a combobox control does not allow its height to be changed.
                    ctl.Height = Y_ratio * .Height_Renamed
                End If
                'set font size.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, Y_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                'turn error back on
                On Error GoTo 0
            End With
            ' The counter advances even when a statement above failed, so later controls stay
            ' aligned with their saved entries.
            i = i + 1
        Next ctl
	End Sub
    ''' <summary>
    ''' Reads the data folder, lets the form auto-size, snapshots control geometry, rescales the
    ''' client area by the SIZE.TXT factors, centers the form on the primary screen and turns
    ''' AutoSize off again.
    ''' </summary>
    Private Sub duro38_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim L6 As String
        ' PATH5.TXT in the current working directory holds a folder prefix that is later joined
        ' directly to file names, so it has to end with a path separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, L6)
        ' FileClose with no arguments closes every file opened through FileOpen, including file 1.
        FileClose()
        La400.Text = L6
        AutoSize = True
        ' Taken before ClientSize changes below, so the snapshot is the unscaled layout that
        ' ResizeControls then stretches.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim b, a As Double
        Dim h, w As Double
        ' SIZE.TXT holds the height factor first and the width factor second.
        Input(1, h)
        Input(1, w)
        FileClose(1)
        ' Factors multiply the outer size but are assigned to the client size; e.g. outer 600x400
        ' with w 1.5 and h 1.2 yields a client area of 900x480.
        a = Me.Height * h
        b = Me.Width * w
        'ASIGNA A LA VARIABLE LA RESOLUCION DE PANTALLA MENOS EL TAMAÑO DEL FORMULARIO DIVIDIDO ENTRE 2
        'asi todos los formularios apareceran al centro de la pantalla dependiendo a la resolucion que este el equipo que corra el programa
        'ASIGNA AL TAMAÑO DEL FORMULARIO LAS NUEVAS DIMENCIONES
        Me.ClientSize = New System.Drawing.Size(b, a)
        'ASIGNA AL FORMULARIO LA POSICION EN QUE SE ENCUANTRE
        a = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        ' Top (a, previous line) and left (b) use the outer size after the ClientSize change; e.g.
        ' a 1920x1080 screen and a 920x520 form give left 500 and top 280.
        b = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(b, a)
        AutoSize = False
	End Sub
    ''' <summary>
    ''' Second Load handler: reads the folder path again, applies the colors from COLOR.TXT, then
    ''' fills the nine boxes from the three record files.
    ''' </summary>
    Private Sub duro38_load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' lee la ruta
        Dim L6 As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, L6)
        FileClose()
        La400.Text = L6
        ' COLOR.TXT holds eight numbers read in order into b2 to b9; only b2 and b5 to b8 are
        ' applied below, the rest are read only to advance through the file.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim b9, b8, b7, b6, b5, b4, b3, b2 As Double
        Input(1, b2)
        Input(1, b3)
        Input(1, b4)
        Input(1, b5)
        Input(1, b6)
        Input(1, b7)
        Input(1, b8)
        Input(1, b9)
        FileClose(1)
        ' Each number is read as an OLE color value; b2 sets the form background, b5 and b6 the
        ' label colors, and b7 and b8 the text box colors.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(b2)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(b5)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(b6)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(b5)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(b6)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(b5)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(b6)
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text6.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text7.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text8.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text8.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Text9.BackColor = System.Drawing.ColorTranslator.FromOle(b7)
        Text9.ForeColor = System.Drawing.ColorTranslator.FromOle(b8)
        Dim C, ce, Ce1, linea As String
        Dim b8p As String
        ' FileGet with a fixed-length string reads exactly as many characters as the buffer holds,
        ' so 120 spaces defines the record size read.
        b8p = New String(" ", 120)
        ' Opened for random access with a record length of 120; only record 1 is used in each of
        ' the three files.
        FileOpen(1, La400.Text & "FIRMA1.TXT", OpenMode.Random, , , 120)
        FileGet(1, b8p, 1, True)
        linea = b8p
        FileClose(1)
        ' Characters 1 to 40, 41 to 80 and 81 to 120 of the record become the three fields shown
        ' in consecutive boxes.
        C = Mid(linea, 1, 40)
        ce = Mid(linea, 41, 40)
        Ce1 = Mid(linea, 81, 40)
        ' Padding then cutting to 40 guarantees exactly 40 characters even if Mid returned fewer,
        ' e.g. a 10-character field gains 30 trailing spaces.
        C = Strings.Left(C & Space(40), 40)
        ce = Strings.Left(ce & Space(40), 40)
        Ce1 = Strings.Left(Ce1 & Space(40), 40)
        Text1.Text = C
        Text2.Text = ce
        Text3.Text = Ce1
        FileClose()
        FileOpen(1, La400.Text & "FIRMA2.TXT", OpenMode.Random, , , 120)
        FileGet(1, b8p, 1, True)
        linea = b8p
        FileClose(1)
        C = Mid(linea, 1, 40)
        ce = Mid(linea, 41, 40)
        Ce1 = Mid(linea, 81, 40)
        C = Strings.Left(C & Space(40), 40)
        ce = Strings.Left(ce & Space(40), 40)
        Ce1 = Strings.Left(Ce1 & Space(40), 40)
        Text4.Text = C
        Text5.Text = ce
        Text6.Text = Ce1
        FileClose()
        FileOpen(1, La400.Text & "FIRMA3.TXT", OpenMode.Random, , , 120)
        FileGet(1, b8p, 1, True)
        linea = b8p
        FileClose(1)
        C = Mid(linea, 1, 40)
        ce = Mid(linea, 41, 40)
        Ce1 = Mid(linea, 81, 40)
        C = Strings.Left(C & Space(40), 40)
        ce = Strings.Left(ce & Space(40), 40)
        Ce1 = Strings.Left(Ce1 & Space(40), 40)
        Text7.Text = C
        Text8.Text = ce
        Text9.Text = Ce1
        FileClose()
        ' Starts editing in the first field of the first record.
        Text1.Focus()
    End Sub
    ''' <summary>
    ''' For each of the three files, reads record 1, takes each box's text or the stored field when
    ''' the box is empty, forces each to 40 characters and writes the 120-character result back to
    ''' record 1.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim a As Double
        Dim a1, a2, a3, b1, b2, b3 As String
        Dim b8 As String
        b8 = New String(" ", 120)
        FileOpen(1, La400.Text & "FIRMA1.TXT", OpenMode.Random, , , 120)
        FileGet(1, b8, 1, True)
        b3 = b8
        FileClose(1)
        a1 = Mid(b3, 1, 40)
        a2 = Mid(b3, 41, 40)
        a3 = Mid(b3, 81, 40)
        ' Stored fields serve only as the fallback for empty boxes below.
        a1 = Strings.Left(a1 & Space(40), 40)
        a2 = Strings.Left(a2 & Space(40), 40)
        a3 = Strings.Left(a3 & Space(40), 40)
        b1 = Text1.Text
        ' Only a truly empty box keeps the stored value; a box holding spaces overwrites the field
        ' with blanks. Example: "ABC" is saved as ABC plus 37 spaces, and 50 typed characters keep
        ' only the first 40.
        If b1 = "" Then b1 = a1
        b1 = Strings.Left(b1 & Space(40), 40)
        a1 = b1
        b2 = Text2.Text
        If b2 = "" Then b2 = a2
        b2 = Strings.Left(b2 & Space(40), 40)
        a2 = b2
        b3 = Text3.Text
        If b3 = "" Then b3 = a3
        b3 = Strings.Left(b3 & Space(40), 40)
        a3 = b3
        ' Three 40-character fields always make 120 characters, matching the record length, so
        ' FilePut writes a full record.
        b8 = b1 & b2 & b3
        FileOpen(1, La400.Text & "FIRMA1.TXT", OpenMode.Random, , , 120)
        FilePut(1, b8, 1, True)
        FileClose(1)
        FileClose()
        FileOpen(1, La400.Text & "FIRMA2.TXT", OpenMode.Random, , , 120)
        FileGet(1, b8, 1, True)
        b3 = b8
        FileClose(1)
        a1 = Mid(b3, 1, 40)
        a2 = Mid(b3, 41, 40)
        a3 = Mid(b3, 81, 40)
        a = 2
        a1 = Strings.Left(a1 & Space(40), 40)
        a2 = Strings.Left(a2 & Space(40), 40)
        a3 = Strings.Left(a3 & Space(40), 40)
        ' Same read, merge and write cycle for FIRMA2.TXT using boxes 4 to 6.
        b1 = Text4.Text
        If b1 = "" Then b1 = a1
        b1 = Strings.Left(b1 & Space(40), 40)
        a1 = b1
        b2 = Text5.Text
        If b2 = "" Then b2 = a2
        b2 = Strings.Left(b2 & Space(40), 40)
        a2 = b2
        b3 = Text6.Text
        If b3 = "" Then b3 = a3
        b3 = Strings.Left(b3 & Space(40), 40)
        a3 = b3
        b8 = b1 & b2 & b3
        FileOpen(1, La400.Text & "FIRMA2.TXT", OpenMode.Random, , , 120)
        FilePut(1, b8, 1, True)
        FileClose(1)
        FileClose()
        FileOpen(1, La400.Text & "FIRMA3.TXT", OpenMode.Random, , , 120)
        FileGet(1, b8, 1, True)
        b3 = b8
        FileClose(1)
        a1 = Mid(b3, 1, 40)
        a2 = Mid(b3, 41, 40)
        a3 = Mid(b3, 81, 40)
        a = 3
        a1 = Strings.Left(a1 & Space(40), 40)
        a2 = Strings.Left(a2 & Space(40), 40)
        a3 = Strings.Left(a3 & Space(40), 40)
        ' Same cycle for FIRMA3.TXT using boxes 7 to 9.
        b1 = Text7.Text
        If b1 = "" Then b1 = a1
        b1 = Strings.Left(b1 & Space(40), 40)
        a1 = b1
        b2 = Text8.Text
        If b2 = "" Then b2 = a2
        b2 = Strings.Left(b2 & Space(40), 40)
        a2 = b2
        b3 = Text9.Text
        If b3 = "" Then b3 = a3
        b3 = Strings.Left(b3 & Space(40), 40)
        a3 = b3
        b8 = b1 & b2 & b3
        FileOpen(1, La400.Text & "FIRMA3.TXT", OpenMode.Random, , , 120)
        FilePut(1, b8, 1, True)
        FileClose(1)
        FileClose()
Salir:
        ' The form closes only after all three records have been written.
        Close()
    End Sub
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Reuses Command1's handler directly, so both buttons save the three records in the same
        ' way.
        Command1_Click(Command1, New System.EventArgs())
        Close()
    End Sub
	''' <summary>
	''' Enter moves focus to the next box in the chain Text1 to Text9, then Command1.
	''' </summary>
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text2.Focus()
        ' The key is passed back unchanged; Handled is set only for a null character, so Enter is
        ' not suppressed.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text3.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
	End Sub
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text4.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text5.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text6.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text7.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text7.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text8.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text8_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text8.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Text9.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text9.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' The last box sends Enter focus to the save button instead of another box.
        If KeyAscii = 13 Then Command1.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up and Down move to the previous or next box and select all of its text; in Text1, Up
    ''' reselects Text1's own text.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        ' Selecting the whole text lets typing replace the field at once.
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
    End Sub
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub
    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
    End Sub
    Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub
    Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
    End Sub
    Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
    End Sub
    Private Sub Text8_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text8.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
    End Sub
    ''' <summary>
    ''' At the last box, Down stays on Text9 and reselects its text, since there is no box after it.
    ''' </summary>
    Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
    End Sub
End Class
