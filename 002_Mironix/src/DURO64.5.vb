Partial Friend Class duro64
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' One control's saved position, size and point font size, for rescaling.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	Private m_ControlPositions() As ControlPositionType
	Private m_FormWid As Single
	Private m_FormHgt As Single
	
	' Saves each control's position, size and font and the form's start size, then maximizes
	' the form, as the sibling report forms do.
	Private Sub SaveSizes()
		Dim ctl As Control
		Dim ctlIndex As Short
		ReDim m_ControlPositions(Me.Controls.Count)
		ctlIndex = 1
		For Each ctl In Me.Controls
			With m_ControlPositions(ctlIndex)
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height
				.FontSize = ctl.Font.SizeInPoints
			End With
			ctlIndex = ctlIndex + 1
		Next ctl
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
	End Sub
	
End Class
