Partial Friend Class duro21
    Inherits System.Windows.Forms.Form

    Public WithEvents Option11 As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Option7 As System.Windows.Forms.RadioButton
    Public WithEvents Option8 As System.Windows.Forms.RadioButton
    Public WithEvents Option9 As System.Windows.Forms.RadioButton
    Public WithEvents Option10 As System.Windows.Forms.RadioButton
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Option6 As System.Windows.Forms.RadioButton
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Option5 As System.Windows.Forms.RadioButton
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Option13 As System.Windows.Forms.RadioButton
    Public WithEvents Option12 As System.Windows.Forms.RadioButton
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Command6 As System.Windows.Forms.Button
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Option1 As System.Windows.Forms.RadioButton
    Public WithEvents Option2 As System.Windows.Forms.RadioButton
    Public WithEvents Option3 As System.Windows.Forms.RadioButton
    Public WithEvents Option4 As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox

    ' **************************************
    ' Store original size of controls on form
    ' **************************************
    Private Sub SaveSizes()


        ' Resize arrays to number of controls on form
        ReDim m_ControlPositions(Me.Controls.Count)
        ' Each array is sized to its control count, and VB bounds are inclusive, so slots 1 to
        ' Count exist and slot 0 stays unused because the index starts at 1.
        ReDim m1_ControlPositions(Frame1.Controls.Count)
        ReDim m2_ControlPositions(Frame2.Controls.Count) ' one for each additional group box
        Dim s As Short
        Dim c As Control
        ' Loop through each control storing sizes and font sizes
        s = 1   ' Start index
        ' Entries are matched to controls only by enumeration order, so adding, removing or
        ' reordering controls after this runs pairs each control with another control's saved
        ' size.
        For Each c In Me.Controls
            ' An error here skips only the failing statement, so a control without a usable font
            ' still gets its position saved and its FontSize stays at the default.
            On Error Resume Next    ' Use to prevent errors if control does not have 'Font' property, eg. Panel, ProgressBar
            With m_ControlPositions(s)
                On Error Resume Next    ' Use to trap a control with no height (progress respresentation control, eg. ProgresS Bar)
                .Left_Renamed = c.Left
                .Top_Renamed = c.Top
                .Width_Renamed = c.Width
                .Height_Renamed = c.Height
                .FontSize = c.Font.SizeInPoints
            End With
            On Error GoTo 0
            s += 1  ' Increment control array index
        Next
        s = 1   ' Start index
        ' For controls in a frame
        With Frame1
            ' The frames' children are held in their own collections, not in Me.Controls, so each
            ' frame needs a separate array and index.
            For Each c In Frame1.Controls
                On Error Resume Next    ' Use to prevent errors if control does not have 'Font' property
                With m1_ControlPositions(s)
                    On Error Resume Next    ' Use to trap a control with no height (progress respresentation control, eg. ProgresS Bar)
                    .Left_Renamed1 = c.Left
                    .Top_Renamed1 = c.Top
                    .Width_Renamed1 = c.Width
                    .Height_Renamed1 = c.Height
                    .FontSize1 = c.Font.SizeInPoints
                End With
                On Error GoTo 0
                s += 1  ' Increment control array index
            Next
            s = 1
            For Each c In Frame2.Controls
                On Error Resume Next
                With m2_ControlPositions(s)
                    On Error Resume Next
                    .Left_Renamed2 = c.Left
                    .Top_Renamed2 = c.Top
                    .Width_Renamed2 = c.Width
                    .Height_Renamed2 = c.Height
                    .FontSize2 = c.Font.SizeInPoints
                End With
                On Error GoTo 0
                s += 1
            Next
        End With
20:     m_FormWid = Me.ClientRectangle.Width
        ' Every scale factor divides by this saved client size, so SaveSizes must run before the
        ' first ResizeControls.
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ' **************************************
    '   Resize Controls on Form
    ' **************************************
    Private Sub ResizeControls()
        ' Don't change anything if minimized
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        ' Skipping the minimized state keeps the saved layout from being scaled against a
        ' minimized client size.
        Dim X As Single, Y As Single, s As Short
        Dim c As Control


        ' Calculate the new scale factors for resizing
        X = Me.ClientRectangle.Width / m_FormWid
        ' Factors always come from the saved layout, not the current one, so repeated resizes
        ' don't add up rounding errors. For example, a saved width of 400 stretched to 600 gives X
        ' = 1.5, and a control saved at Left 20 moves to 30.
        Y = Me.ClientRectangle.Height / m_FormHgt


        ' Loop for each control in form
        s = 1  'Start index
        For Each c In Me.Controls
            On Error Resume Next    ' Use to prevent errors if control does not have a property

            With m_ControlPositions(s)
                On Error Resume Next    ' Use to trap a control with no height or width
                'Applying the new scales to the controls 
                c.Left = X * .Left_Renamed
                c.Top = Y * .Top_Renamed
                c.Width = X * .Width_Renamed
                ' To resize Combo box 
                If Not TypeOf c Is ComboBox Then
                    c.Height = Y * .Height_Renamed
                End If
                ' Resize font size and retain original font style
                c.Font = New System.Drawing.Font(c.Font.Name, Y * .FontSize, c.Font.Style, c.Font.Unit)

            End With
            On Error GoTo 0
            s += 1

        Next


        ' Loop for each control in frame
        s = 1  'Start index
        With Frame1
            ' Child positions are relative to their frame, and the frame itself was already scaled
            ' in the form loop, so the same X and Y keep children in proportion inside it.
            For Each c In Frame1.Controls
                On Error Resume Next    ' Use to prevent errors if control does not have a property

                With m1_ControlPositions(s)
                    On Error Resume Next    ' Use to trap a control with no height
                    ' Applying the new scales to the controls 
                    c.Left = X * .Left_Renamed1
                    c.Top = Y * .Top_Renamed1
                    c.Width = X * .Width_Renamed1
                    ' To Resize Combor Box 
                    If Not TypeOf c Is ComboBox Then
                        c.Height = Y * .Height_Renamed1

                    End If
                    'Resize font size and retain original font style
                    c.Font = New System.Drawing.Font(c.Font.Name, Y * .FontSize1, c.Font.Style, c.Font.Unit)


                End With
                On Error GoTo 0
                s += 1
            Next
            ' The index is reset because Frame2's entries start at slot 1 of their own array.
            s = 1
            For Each c In Frame2.Controls
                On Error Resume Next

                With m2_ControlPositions(s)
                    On Error Resume Next
                    c.Left = X * .Left_Renamed2
                    c.Top = Y * .Top_Renamed2
                    c.Width = X * .Width_Renamed2
                    If Not TypeOf c Is ComboBox Then
                        c.Height = Y * .Height_Renamed2
                    End If
                    c.Font = New System.Drawing.Font(c.Font.Name, Y * .FontSize2, c.Font.Style, c.Font.Unit)
                End With
                On Error GoTo 0
                s += 1
            Next
        End With
20:     ' That's all
    End Sub

End Class
