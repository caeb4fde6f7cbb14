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
	
End Class
