' Scales every control on the form in proportion to its client area. SaveSizes records each
' control's bounds and font size plus the client size; the Resize handler then calls
' ResizeControls, which multiplies those stored values by the ratio of current to saved client
' size. SaveSizes must run first, and the Controls collection must keep the same members and order
' between the two passes, because entries are matched by position only.
Option Explicit On

Partial Public Class duro33
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador de Windows Forms "
    ''' <summary>
    ''' Controls below are matched to saved positions by their order in Me.Controls, not by name.
    ''' </summary>
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Text10 As System.Windows.Forms.TextBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Combo6 As System.Windows.Forms.ComboBox
    Public WithEvents Combo5 As System.Windows.Forms.ComboBox
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
#End Region

    ' A structure to hold control positioning
    ' information.

    ' The form's initial dimensions.

    ' Save the form and controls' design sizes.
    Private Sub SaveSizes()
        ' Sized for Count + 1 entries; slot 0 stays unused because the loop counts from 1.
        ReDim m_ControlPositions(Me.Controls.Count)
        Dim i As Short = 1
        For Each ctl As Control In Me.Controls
            ' An error while reading one control skips that statement and keeps the loop going for
            ' the rest.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height

                ' Font size is saved separately so text can grow or shrink with the vertical
                ' ratio.
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        ' Saved client size is the divisor for later ratios, so it must be recorded before any
        ' resize.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ' Resize the controls to fit on the resized form.
    Private Sub ResizeControls()
        ' A minimized form has an empty client area, which would give ratios near zero and
        ' collapse every control.
        If Me.WindowState = FormWindowState.Minimized Then Return
        ' Get the form's new client area dimensions.
        Dim wid As Single = Me.ClientRectangle.Width
        Dim hgt As Single = Me.ClientRectangle.Height

        ' Get the ratio to the original size.
        Dim x_ratio As Single = wid / m_FormWid
        Dim y_ratio As Single = hgt / m_FormHgt

        ' Position the controls.
        Dim i As Short = 1
        For Each ctl As Control In Me.Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next

                ' Continuing the example, a control saved at Left 10 and Width 100 moves to 20 and
                ' widens to 200.
                ctl.Left = x_ratio * .Left_Renamed
                ctl.Top = y_ratio * .Top_Renamed
                ctl.Width = x_ratio * .Width_Renamed

                ' Combo box height follows its font and item height, so only its width and
                ' position are scaled.
                If TypeOf ctl Is ComboBox = False Then
                    ctl.Height = y_ratio * .Height_Renamed
                End If

                Dim oldFont As Font = ctl.Font
                ' A new Font is built from the saved size, so an 8 point font becomes 12 at
                ' y_ratio 1.5.
                ctl.Font = New Font(oldFont.Name, y_ratio * .FontSize, oldFont.Style, oldFont.Unit)
                ' The replaced font is released unless it is the form's own font, which other
                ' controls may still use.
                If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()


                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub
End Class
