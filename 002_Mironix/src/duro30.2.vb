' Scales the form's controls in proportion to its client area. SaveSizes records each control's
' bounds and font size along with the client size, and each Resize multiplies those saved values
' by the width and height ratios. SaveSizes must run first, since ResizeControls divides by the
' saved client size.
Option Strict Off
Option Explicit On
Partial Friend Class duro30
	Inherits System.Windows.Forms.Form

	Private Sub SaveSizes()
        On Error Resume Next
        ' Entry 0 stays unused; entries 1 to Count follow the order of the Controls collection.
        ReDim m_ControlPositions(Controls.Count)
		Dim i As Short

		Dim ctl As System.Windows.Forms.Control
		i = 1
		For	Each ctl in Controls
            With m_ControlPositions(i)
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
            End With
			i = i + 1
        Next
        On Error GoTo 0
        m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub

Private Sub ResizeControls()
	On Error Resume Next


	Dim wid_rat As Single, hgt_rat As Single

	Dim ctl As System.Windows.Forms.Control
	Dim i As Short

	If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

	' A saved width of 400 that is now 600 gives a ratio of 1.5, so Left 20 becomes 30.
	wid_rat = Me.ClientRectangle.Width / m_FormWid
	hgt_rat = Me.ClientRectangle.Height / m_FormHgt

	i = 1
	For	Each ctl in Controls
        With m_ControlPositions(i)
            ctl.Left = wid_rat * .Left_Renamed
            ctl.Top = hgt_rat * .Top_Renamed
            ctl.Width = wid_rat * .Width_Renamed
            If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then ctl.Height = hgt_rat * .Height_Renamed
            Dim oldFont As System.Drawing.Font = ctl.Font
            ' Font size scales with the height ratio only.
            Dim newFont As New System.Drawing.Font(oldFont.Name, hgt_rat * .FontSize, oldFont.Style, oldFont.Unit)
            ctl.Font = newFont
            ' Disposes whichever font the control no longer holds, sparing the form's own font.
            If ctl.Font Is newFont Then
                If oldFont IsNot Me.Font Then oldFont.Dispose()
            Else
                newFont.Dispose()
            End If
        End With
		i = i + 1
	Next
	On Error GoTo 0
End Sub

Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
	ResizeControls()
End Sub
End Class
