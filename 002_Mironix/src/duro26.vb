''' <summary>
''' Scales the form's controls with the window and loads its size, colours and option settings from
''' text files. SaveSizes records the bounds and font size of each control on the form and in the
''' three frames, plus the starting client size. ResizeControls runs on every Resize and multiplies
''' those saved values by the ratio of the current client size to the starting one. Load reads a
''' folder prefix from PATH5.TXT into La400, then sizes and centres the form. Activated reapplies
''' colours and option states from files under that prefix, and each option handler rewrites its
''' file and calls the Activated handler again so the form shows the stored values.
''' </summary>
Public Class duro26
    ''' <summary>
    ''' Holds one control's saved bounds and font size in points; the three numbered copies below do
    ''' the same for the controls of Frame1, Frame2 and frame3.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    Private Structure ControlPositionType1
        Public Left_Renamed1 As Single
        Public Top_Renamed1 As Single
        Public Width_Renamed1 As Single
        Public Height_Renamed1 As Single
        Public FontSize1 As Single
    End Structure
    Private Structure ControlPositionType2
        Public Left_Renamed2 As Single
        Public Top_Renamed2 As Single
        Public Width_Renamed2 As Single
        Public Height_Renamed2 As Single
        Public FontSize2 As Single
    End Structure
    Private Structure ControlPositionType3
        Public Left_Renamed3 As Single
        Public Top_Renamed3 As Single
        Public Width_Renamed3 As Single
        Public Height_Renamed3 As Single
        Public FontSize3 As Single
    End Structure

    ''' <summary>
    ''' Each array is filled from index 1 in the order its Controls collection enumerates, so slot 0
    ''' stays unused and ResizeControls must walk the same collection in the same order to pair a
    ''' control with its entry.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1
    Private m2_ControlPositions() As ControlPositionType2
    Private m3_ControlPositions() As ControlPositionType3
    ''' <summary>
    ''' Client size at the moment SaveSizes ran; ResizeControls divides by these, so SaveSizes has
    ''' to run before scaling gives meaningful ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single
    Private Sub SaveSizes()
        ' Sizing each array to Count rather than Count - 1 makes indices 1 through Count valid,
        ' matching loops that start at 1.
        ReDim m_ControlPositions( _
        Me.Controls.Count)
        ReDim m1_ControlPositions( _
        Frame1.Controls.Count)
        ReDim m2_ControlPositions( _
        Frame2.Controls.Count)
        ReDim m3_ControlPositions( _
        frame3.Controls.Count)
        Dim i As Short
        Dim ctl As Control
        i = 1
        For Each ctl In Me.Controls
            ' A property that cannot be read is skipped, and the remaining fields and the index
            ' still advance, so later controls stay paired with their own slots.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        ' Controls placed inside a frame belong to that frame's Controls collection, not to
        ' Me.Controls, so each frame is recorded separately with its own index starting again at
        ' 1.
        For Each ctl In Frame1.Controls
            On Error Resume Next
            With m1_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed1 = ctl.Left
                .Top_Renamed1 = ctl.Top
                .Width_Renamed1 = ctl.Width
                .Height_Renamed1 = ctl.Height
                .FontSize1 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame2.Controls
            On Error Resume Next
            With m2_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed2 = ctl.Left
                .Top_Renamed2 = ctl.Top
                .Width_Renamed2 = ctl.Width
                .Height_Renamed2 = ctl.Height
                .FontSize2 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In frame3.Controls
            On Error Resume Next
            With m3_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed3 = ctl.Left
                .Top_Renamed3 = ctl.Top
                .Width_Renamed3 = ctl.Width
                .Height_Renamed3 = ctl.Height
                .FontSize3 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
20:
        ' The client area, not the outer size, is the baseline for the ratios in ResizeControls.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub
    Private Sub ResizeControls()
        ' The client area shrinks when the form is minimized, so scaling then would collapse every
        ' control; skipping keeps the last layout for when the window is restored.
        If WindowState = FormWindowState.Minimized Then Exit Sub
        Dim x_ratio As Single
        Dim y_ratio As Single
        Dim wid As Single
        Dim hgt As Single
        Dim i As Short
        Dim ctl As Control
        ' Get the form's current dimensions.
        wid = Me.ClientRectangle.Width
        hgt = Me.ClientRectangle.Height
        ' Get the ratio of the form's current dimensions to those
        ' saved in the arrays. This ratio lets us see how much we
        ' need to scale the controls.
        x_ratio = wid / m_FormWid
        y_ratio = hgt / m_FormHgt
        i = 1
        For Each ctl In Me.Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ' Each value is computed from the saved original rather than the control's current
                ' value, so repeated resizes do not compound rounding; for example, saved 400 by
                ' 300 and now 800 by 450 give x_ratio 2 and y_ratio 1.5, moving a control saved at
                ' Left 10, Width 100 to Left 20, Width 200.
                ctl.Left = CInt(x_ratio * .Left_Renamed)
                ctl.Top = CInt(y_ratio * .Top_Renamed)
                ctl.Width = CInt(x_ratio * .Width_Renamed)
                ' A combo box's height follows its font, which is scaled on the next line, so its
                ' height is not set directly.
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = CInt(y_ratio * .Height_Renamed)
                End If
                ' Font size follows the vertical ratio only, so a saved 8-point font becomes 12 at
                ' y_ratio 1.5; name, style and unit come from the control's current font.
                ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        ' Frame contents use the same form-wide ratios, applied within their frame, whose own
        ' bounds were scaled in the loop above.
        For Each ctl In Frame1.Controls
            On Error Resume Next
            With m1_ControlPositions(i)
                On Error Resume Next
                ctl.Left = CInt(x_ratio * .Left_Renamed1)
                ctl.Top = CInt(y_ratio * .Top_Renamed1)
                ctl.Width = CInt(x_ratio * .Width_Renamed1)
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = CInt(y_ratio * .Height_Renamed1)
                End If
                ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame2.Controls
            On Error Resume Next
            With m2_ControlPositions(i)
                On Error Resume Next
                ctl.Left = CInt(x_ratio * .Left_Renamed2)
                ctl.Top = CInt(y_ratio * .Top_Renamed2)
                ctl.Width = CInt(x_ratio * .Width_Renamed2)
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = CInt(y_ratio * .Height_Renamed2)
                End If
                ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize2, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In frame3.Controls
            On Error Resume Next
            With m3_ControlPositions(i)
                On Error Resume Next
                ctl.Left = CInt(x_ratio * .Left_Renamed3)
                ctl.Top = CInt(y_ratio * .Top_Renamed3)
                ctl.Width = CInt(x_ratio * .Width_Renamed3)
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = CInt(y_ratio * .Height_Renamed3)
                End If
                ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize3, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
20:
    End Sub
    ''' <summary>
    ''' Fires for every size change, including the ClientSize change made in Load, and rescales from
    ''' the saved snapshot.
    ''' </summary>
    Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    Private Sub duro26_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PATH5.TXT in the current directory holds a prefix that is stored in La400; later file
        ' names are formed by appending directly to La400.Text, so any separator has to be part of
        ' the stored text.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim li0 As String
        Input(1, li0)
        ' FileClose with no argument closes all open files, freeing file number 1 for the next
        ' FileOpen.
        FileClose()
        La400.Text = li0
        AutoSize = True
        ' SaveSizes runs before ClientSize changes, so the Resize that change raises scales
        ' relative to the layout as loaded.
        SaveSizes()
        ' SIZE.TXT holds two factors, the first for height and the second for width, applied to
        ' the outer size but assigned as client size; with Width 600 and Height 400, factors 1.5
        ' then 2 give a client area 1200 wide by 600 high.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim nn1, nn2, dalto, dancho As Double
        Input(1, nn1)
        Input(1, nn2)
        FileClose(1)
        dalto = Height * nn1
        dancho = Width * nn2
        ClientSize = New System.Drawing.Size(CInt(dancho), CInt(dalto))
        ' Centring uses the new outer size: half the primary screen minus half the form, on each
        ' axis.
        dalto = Screen.PrimaryScreen.Bounds.Height / 2 - Height / 2
        dancho = Screen.PrimaryScreen.Bounds.Width / 2 - Width / 2
        Location = New System.Drawing.Point(CInt(dancho), CInt(dalto))
        AutoSize = False
    End Sub

    ''' <summary>
    ''' Runs whenever the form is activated and again after each option change, so colours and check
    ''' states are reread from the files each time.
    ''' </summary>
    Private Sub duro26_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim li0 As String
        Input(1, li0)
        FileClose()
        La400.Text = li0
        ' COLOR.TXT is read from its first value into c10 down to c3, eight values in all; only
        ' c10, the first, and c6, the fifth, are used afterwards.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim C1, c2, c3, c4, c5, c6, c7, c8, c9, c10 As Double
        Input(1, c10)
        Input(1, c9)
        Input(1, c8)
        Input(1, c7)
        Input(1, c6)
        Input(1, c5)
        Input(1, c4)
        Input(1, c3)
        FileClose(1)
        ' FromOle turns each stored OLE colour number into a Color; c10 becomes the shared
        ' background and c6 the label text colour.
        BackColor = ColorTranslator.FromOle(c10)
        Frame1.BackColor = ColorTranslator.FromOle(c10)
        Frame2.BackColor = ColorTranslator.FromOle(c10)
        frame3.BackColor = ColorTranslator.FromOle(c10)
        Option1.BackColor = ColorTranslator.FromOle(c10)
        Option2.BackColor = ColorTranslator.FromOle(c10)
        Option3.BackColor = ColorTranslator.FromOle(c10)
        Option4.BackColor = ColorTranslator.FromOle(c10)
        RadioButton1.BackColor = ColorTranslator.FromOle(c10)
        RadioButton2.BackColor = ColorTranslator.FromOle(c10)
        Label1.BackColor = ColorTranslator.FromOle(c10)
        Label1.ForeColor = ColorTranslator.FromOle(c6)
        Label2.BackColor = ColorTranslator.FromOle(c10)
        Label2.ForeColor = ColorTranslator.FromOle(c6)
        Label3.BackColor = ColorTranslator.FromOle(c10)
        Label3.ForeColor = ColorTranslator.FromOle(c6)
        Label4.BackColor = ColorTranslator.FromOle(c10)
        Label4.ForeColor = ColorTranslator.FromOle(c6)
        Label5.BackColor = ColorTranslator.FromOle(c10)
        Label5.ForeColor = ColorTranslator.FromOle(c6)
        Label6.BackColor = ColorTranslator.FromOle(c10)
        Label6.ForeColor = ColorTranslator.FromOle(c6)
        ' VACA.TXT holds two settings read as v1 and v2, and VACA3.TXT holds one, read as v3.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Dim v1, v2 As Double
        Input(1, v1)
        Input(1, v2)
        FileClose(1)
        FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
        Dim v3 As Double
        Input(1, v3)
        FileClose(1)
        ' Only 1 or 2, or 0 or 1 for v3, select a button; any other stored value leaves the
        ' buttons unchanged. Changing Checked raises that button's handler below, which writes the
        ' same value back and calls this method again; on that pass Checked is already set, so no
        ' further event fires and the cycle ends.
        If v1 = 1 Then Option1.Checked = True
        If v1 = 2 Then Option2.Checked = True
        If v2 = 1 Then Option3.Checked = True
        If v2 = 2 Then Option4.Checked = True
        If v3 = 0 Then RadioButton1.Checked = True
        If v3 = 1 Then RadioButton2.Checked = True
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Close()
    End Sub

    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        ' The Checked test ignores the event raised when this button is cleared; when checked, the
        ' second VACA.TXT value is kept and 1 is written as the first.
        If sender.Checked Then
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
            Dim v1, v2 As Object
            Input(1, v1)
            Input(1, v2)
            FileClose(1)
            ' Output mode empties the file before writing, which is why both values are read first
            ' and written back together on one line.
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Output)
            PrintLine(1, 1, v2)
            FileClose(1)
            duro26_LOAD1(Me, New System.EventArgs())
        End If
    End Sub

    Private Sub Option2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
            Dim v1, v2 As Object
            Input(1, v1)
            Input(1, v2)
            FileClose(1)
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Output)
            PrintLine(1, 2, v2)
            FileClose(1)
            duro26_LOAD1(Me, New System.EventArgs())
        End If
    End Sub

    Private Sub Option3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option3.CheckedChanged
        ' Option3 and Option4 change the second value instead and keep the first: Option3 writes 1
        ' and Option4 writes 2.
        If sender.Checked Then
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
            Dim v1, v2 As Object
            Input(1, v1)
            Input(1, v2)
            FileClose(1)
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Output)
            PrintLine(1, v1, 1)
            FileClose(1)
            duro26_LOAD1(Me, New System.EventArgs())
        End If
    End Sub

    Private Sub Option4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option4.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
            Dim v1, v2 As Object
            Input(1, v1)
            Input(1, v2)
            FileClose(1)
            FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Output)
            PrintLine(1, v1, 2)
            FileClose(1)
            duro26_LOAD1(Me, New System.EventArgs())
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' VACA3.TXT holds a single value; RadioButton1 stores 0 and RadioButton2 stores 1, and the
        ' value read beforehand is not used.
        If sender.Checked Then
            FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
            Dim v1 As Object
            Input(1, v1)
            FileClose(1)
            FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            duro26_LOAD1(Me, New System.EventArgs())
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If sender.Checked Then
            FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
            Dim v1 As Object
            Input(1, v1)
            FileClose(1)
            FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            duro26_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
End Class
