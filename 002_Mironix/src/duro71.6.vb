' Extends the form with a private record type holding one control's left, top, width, height and
' font size as Single values.
Partial Class duro71
    Inherits System.Windows.Forms.Form

    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

End Class
