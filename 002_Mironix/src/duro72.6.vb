' Partial form class holding a private record type for control geometry and font size.
Option Strict Off
Option Explicit On
Partial Friend Class duro72
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each instance stores one control's left, top, width, height and font size as Single values.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

End Class
