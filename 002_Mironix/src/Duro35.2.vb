' Keeps the form's layout proportional as its client area changes size. SaveSizes records each
' control's bounds and font size, plus the client width and height, as a baseline. ResizeControls
' multiplies those baseline values by the ratio of the current client size to the baseline size.
' Both walk Controls in the same order and pair each control with slot i, so the baseline must be
' captured before any scaling and the control collection must not change in between.
Partial Public Class duro35
    Inherits System.Windows.Forms.Form

    Public WithEvents Text9 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text7 As System.Windows.Forms.TextBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text14 As System.Windows.Forms.TextBox
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Text11 As System.Windows.Forms.TextBox
    Public WithEvents Text10 As System.Windows.Forms.TextBox
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Text15 As System.Windows.Forms.TextBox
    Public WithEvents Text12 As System.Windows.Forms.TextBox
    Public WithEvents Text6 As System.Windows.Forms.TextBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button

    ' An array to store control positions.

    ' The form's initial width and height.

    Private Sub SaveSizes()
        ' Slots run from 0 to Controls.Count; slot 0 stays unused because filling starts at 1,
        ' which leaves one slot per control.
        ReDim m_ControlPositions(Controls.Count)
        Dim i As Short = 1
        With Me
            For Each ctl As Control In .Controls
                ' Errors while reading a control's values are skipped, so one failing control does
                ' not stop the capture of the rest.
                On Error Resume Next
                With m_ControlPositions(i)
                    On Error Resume Next
                    .Left_Renamed = ctl.Left
                    .Top_Renamed = ctl.Top
                    .Width_Renamed = ctl.Width
                    .Height_Renamed = ctl.Height
                    ' The font size is stored in points so that later scaling starts from this
                    ' baseline rather than from an already scaled font.
                    .FontSize = ctl.Font.SizeInPoints
                    On Error GoTo 0
                End With
                i = i + 1
            Next ctl
            ' These are the denominators of the resize ratios; they measure the client area, which
            ' excludes the border and title bar.
            m_FormWid = .ClientRectangle.Width
            m_FormHgt = .ClientRectangle.Height
        End With
    End Sub

    Private Sub ResizeControls()
        ' Scaling is skipped while minimized, so controls keep their sizes for when the window is
        ' restored.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        With Me
            ' Example: a baseline client of 400x300 that is now 600x300 gives widthRatio 1.5 and
            ' heightRatio 1, so a control saved at Left 20, Width 100 moves to Left 30 with Width
            ' 150, while its height and font stay the same.
            Dim widthRatio As Single = .ClientRectangle.Width / m_FormWid
            Dim heightRatio As Single = .ClientRectangle.Height / m_FormHgt

            Dim i As Short = 1
            For Each ctl As Control In .Controls
                On Error Resume Next
                With m_ControlPositions(i)
                    On Error Resume Next
                    ' Each value is the baseline times the ratio, so rounding errors do not
                    ' accumulate across repeated resizes.
                    ctl.Left = CInt(widthRatio * .Left_Renamed)
                    ctl.Top = CInt(heightRatio * .Top_Renamed)
                    ctl.Width = CInt(widthRatio * .Width_Renamed)
                    If Not TypeOf ctl Is ComboBox Then ' scaling of ComboBox Height is not supported
                        ctl.Height = CInt(heightRatio * .Height_Renamed)
                    End If
                    Dim oldFont As Font = ctl.Font
                    ' Font size follows only the height ratio and always starts from the saved
                    ' size, so a width-only stretch leaves text size unchanged.
                    ctl.Font = New Font(ctl.Font.Name, heightRatio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                    ' The replaced font is released unless it is the form's own font, which
                    ' controls can share by inheritance and which is still in use.
                    If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
                    On Error GoTo 0
                End With
                i = i + 1
            Next ctl
        End With
    End Sub

    ''' <summary>
    ''' Resize is raised on each size change, including while the user drags the border, so scaling
    ''' runs repeatedly during a drag.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub

End Class
