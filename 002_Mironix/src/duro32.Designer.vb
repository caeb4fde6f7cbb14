Partial Class duro32
    Inherits System.Windows.Forms.Form

    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single

        Dim FontSize As Single
    End Structure

End Class
