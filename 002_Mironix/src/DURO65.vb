Public Class duro65
	
	' creates arrays that will store the location of the
	' original size and location of the form's controls
	'---------------------------------------------------
	
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure

    Private Structure ControlPositionType1
        Dim Left_Renamed1 As Single
        Dim Top_Renamed1 As Single
        Dim Width_Renamed1 As Single
        Dim Height_Renamed1 As Single
        Dim FontSize1 As Single
    End Structure

    Private m_FormWid As Single
    Private m_FormHgt As Single

    ' Saves the original size of the form and the controls on the form.
    'Call this if you want to change the form's size.
    '------------------------------------------------------------------
    Private Sub SaveSizes()
        Dim ctl As Control
        Dim i As Short

        ' Allocate an element for each control in the arrays.
        ReDim m_ControlPositions(Me.Controls.Count)
        ReDim m1_ControlPositions(Frame1.Controls.Count)


        ' Save the control locations on the form.
        i = 1
        For Each ctl In Me.Controls
            ' Make sure the program handles missing properties 
            ' if you load ActiveX controls.
            On Error Resume Next

            With m_ControlPositions(i)
                ' Save the control's properties.
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints

            End With

            ' Do the next control.
            On Error GoTo 0
            i = i + 1
        Next ctl
        i = 1
        ' Frame1's children sit inside Frame1, not in Me.Controls, so they are saved in their own
        ' array. The enumeration order must match ResizeControls, because index i pairs each
        ' control with its slot.
        For Each ctl In Frame1.Controls
            ' Make sure the program handles missing properties 
            ' if you load ActiveX controls.
            On Error Resume Next

            With m1_ControlPositions(i)
                ' Save the control's properties.
                .Left_Renamed1 = ctl.Left
                .Top_Renamed1 = ctl.Top
                .Width_Renamed1 = ctl.Width
                .Height_Renamed1 = ctl.Height
                .FontSize1 = ctl.Font.SizeInPoints

            End With

            ' Do the next control.
            On Error GoTo 0
            i = i + 1
        Next ctl


20:
        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1

    ' Positions and sizes the controls 
    ' if this window is not minimized.
    '-------------------------------------------------
    Private Sub ResizeControls()

        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        Dim ctl As Control
        Dim i As Short


        ' See if the form is minimized.
        If Me.WindowState = FormWindowState.Minimized Then
            ' A minimized form has a zero client area, which would shrink every control to
            ' nothing.
            Exit Sub
        End If

        ' Get the form's current scale factors.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt

        i = 1
        For Each ctl In Me.Controls

            On Error Resume Next

            ' Get the control's position information.
            With m_ControlPositions(i)
                ' Set the control's position and font.
                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed

                ctl.Width = wid_ratio * .Width_Renamed
                ' A ComboBox's height follows its font, so its height is not set here.
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = hgt_ratio * .Height_Renamed
                End If
                ' Fonts scale by height only, so a 10 pt font at a height ratio of 1.5 becomes 15
                ' pt.
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
            End With


            On Error GoTo 0
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame1.Controls

            On Error Resume Next

            ' Get the control's position information.
            With m1_ControlPositions(i)
                ' Set the control's position and font.
                ctl.Left = wid_ratio * .Left_Renamed1
                ctl.Top = hgt_ratio * .Top_Renamed1

                ctl.Width = wid_ratio * .Width_Renamed1
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = hgt_ratio * .Height_Renamed1
                End If
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
            End With


            On Error GoTo 0
            i = i + 1
        Next ctl

20:
    End Sub

    '=================================================

    Private Sub form_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub



    Private Sub Command1_Click()
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output) ' Abre un archivo secuencial.
        PrintLine(1, 1) ' Imprime los datos.
        FileClose(1) ' Cierra el archivo.
        duro10.ShowDialog()
        duro10.Close()

    End Sub

    Private Sub duro65_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AR1, AR2, alto, ancho As Double
        Dim PA1 As String
        ' The first value in PATH5.TXT is a folder prefix. File names are appended to it directly,
        ' so it must end with a path separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, PA1)
        FileClose() ' Cierra el archivo.
        ' This hidden label carries the prefix to the other handlers.
        La400.Text = PA1
        Me.AutoSize = True
        ' The designer layout becomes the baseline here, before ClientSize changes below. That
        ' change raises Resize, which scales the controls from this baseline.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR1)
        Input(1, AR2)
        FileClose(1) ' Cierra el archivo.
        ' SIZE.TXT holds the height factor, then the width factor. A Width of 435 with a factor of
        ' 1.2 gives 522.
        alto = Me.Height * AR1
        ancho = Me.Width * AR2
        Me.ClientSize = New System.Drawing.Size(ancho, alto)
        ' This centres the form on the primary screen. A screen 1080 tall with a form 300 tall
        ' gives Top 390.
        alto = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        ancho = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(ancho, alto)
        Me.AutoSize = False
    End Sub
    Private Sub duro65_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim AR1 As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR1)
        FileClose() ' Cierra el archivo.
        La400.Text = AR1
        Dim xcxz, xcxz1, xcxz2, xcxz3, xcxz4, xcxz5, xcxz6, xcxz7 As Double
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, xcxz)

        Input(1, xcxz1)

        Input(1, xcxz2)

        Input(1, xcxz3)

        Input(1, xcxz4)

        Input(1, xcxz5)

        Input(1, xcxz6)

        Input(1, xcxz7)

        FileClose(1) ' Cierra el archivo.
        ' COLOR.TXT must hold eight OLE colour values in order, even though only the first, fifth,
        ' sixth and seventh are applied.
        Me.BackColor = ColorTranslator.FromOle(xcxz)

        Frame1.BackColor = ColorTranslator.FromOle(xcxz)
        Label29.BackColor = ColorTranslator.FromOle(xcxz)
        Label29.ForeColor = ColorTranslator.FromOle(xcxz4)
        Label1.BackColor = ColorTranslator.FromOle(xcxz)
        Label1.ForeColor = ColorTranslator.FromOle(xcxz4)
        Text29.BackColor = ColorTranslator.FromOle(xcxz5)
        Text29.ForeColor = ColorTranslator.FromOle(xcxz6)
        Dim AR11, AR12 As Double
        Dim AR2, AR3 As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR3)
        FileClose(1) ' Cierra el archivo.
        FileOpen(1, La400.Text & "FEDIA" & AR3 & ".TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR2)
        FileClose(1) ' Cierra el archivo.
        ' The last two characters of the FEDIA value choose the file, so a value ending in 07
        ' opens ISS07.TXT. Command2_Click must build the same name.
        FileOpen(1, La400.Text & "ISS" & Strings.Right(AR2, 2) & ".TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR11) : Input(1, AR12)
        FileClose(1) ' Cierra el archivo.
        Text29.Text = CStr(AR11)
        TextBox1.Text = CStr(AR12)
        Text29.Focus()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim AR2 As String
        Dim AR11 As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR11)
        FileClose(1) ' Cierra el archivo.
        FileOpen(1, La400.Text & "FEDIA" & AR11 & ".TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR2)
        FileClose(1) ' Cierra el archivo.
        FileOpen(1, La400.Text & "ISS" & Strings.Right(AR2, 2) & ".TXT", OpenMode.Output) ' Abre un archivo secuencial.
        ' Both rates are written on one line, and the load reads them back as numbers, so they
        ' must stay numeric.
        PrintLine(1, Text29.Text, TextBox1.Text) ' Imprime los datos.
        FileClose(1) ' Cierra el archivo.
        Me.Close()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        ' Leaving also saves both rates. Because this is the CancelButton, pressing Escape saves
        ' too.
        Call Command2_Click(Command2, New System.EventArgs())
        Me.Close()

    End Sub

    Private Sub Text29_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text29.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then Text29.Focus() : Text29.SelectionStart = 0 : Text29.SelectionLength = Len(Text29.Text)
        ' Down or Enter moves focus to the save button.
        If KeyCode = System.Windows.Forms.Keys.Down Or KeyCode = System.Windows.Forms.Keys.Enter Then Command2.Focus()

    End Sub
End Class
