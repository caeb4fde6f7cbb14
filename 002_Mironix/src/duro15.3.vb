' Scales the form's layout in proportion to its current size whenever the form is resized. The
' Resize handler calls ResizeControls, which divides the current client area by the stored base
' width and height. It then applies those two ratios to each control's saved left, top, width,
' height and font size. Controls directly on the form and those on each tab page are handled in
' separate loops. Each loop reads its own stored-position array with a 1-based index that follows
' the order in which that container enumerates its controls, so that order must match the order in
' which the arrays were filled.
Partial Class duro15
    Inherits System.Windows.Forms.Form

    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    '------------------------------------
    ' Resize the controls to fit the new
    ' form size
    '------------------------------------
    Private Sub ResizeControls()
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub

        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        Dim i As Short
        Dim ctl As Control

        ' A minimized form has a near-zero client area, so the ratios would shrink every control
        ' and font toward nothing; skipping keeps the last layout.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        ' Get the form's new client area size.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        ' For example, a base width of 400 and a client width of 600 give a width ratio of 1.5, so
        ' a control saved at Left 20 moves to 30.
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt

        ' Position the controls.
        i = 1
        For Each ctl In Me.Controls
            ' With Resume Next, a failing assignment is skipped and the loop carries on with the
            ' next statement. Such failures include a missing array entry or a property a control
            ' refuses.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed
                ctl.Width = wid_ratio * .Width_Renamed
                ' ComboBox controls keep their own height, which follows their font, so only their
                ' position, width and font are scaled.
                If TypeOf ctl Is ComboBox = False Then
                    ctl.Height = hgt_ratio * .Height_Renamed
                End If
                ' The font size scales by the height ratio alone, while the name, style and unit
                ' stay the same. For example, a saved size of 8 with a height ratio of 1.25
                ' becomes 10.
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        ' Each tab page's controls are enumerated from that page, not from the form, so each page
        ' has its own array and restarts the index at 1.
        For Each ctl In _SSTab1_TabPage0.Controls
            On Error Resume Next
            With m1_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed1
                ctl.Top = hgt_ratio * .Top_Renamed1
                ctl.Width = wid_ratio * .Width_Renamed1
                If TypeOf ctl Is ComboBox = False Then
                    ctl.Height = hgt_ratio * .Height_Renamed1
                End If
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In _SSTab1_TabPage1.Controls
            On Error Resume Next
            With m2_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed2
                ctl.Top = hgt_ratio * .Top_Renamed2
                ctl.Width = wid_ratio * .Width_Renamed2
                ctl.Height = hgt_ratio * .Height_Renamed2
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize2, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In _SSTab1_TabPage2.Controls
            On Error Resume Next
            With m3_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed3
                ctl.Top = hgt_ratio * .Top_Renamed3
                ctl.Width = wid_ratio * .Width_Renamed3
                If TypeOf ctl Is ComboBox = False Then
                    ctl.Height = hgt_ratio * .Height_Renamed3
                End If
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize3, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In TabPage1.Controls
            On Error Resume Next
            With m4_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed4
                ctl.Top = hgt_ratio * .Top_Renamed4
                ctl.Width = wid_ratio * .Width_Renamed4
                If TypeOf ctl Is ComboBox = False Then
                    ctl.Height = hgt_ratio * .Height_Renamed4
                End If
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize4, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        ' Error trapping is switched off again so that later errors in this procedure are no
        ' longer silently resumed.
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Every resize, including a maximize or restore, reruns the full scaling from the saved base
    ''' values. Because of this, rounding does not build up across repeated resizes.
    ''' </summary>
    Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub
End Class
