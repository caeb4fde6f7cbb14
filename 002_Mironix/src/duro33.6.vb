' Part of a Form-derived class that declares a private value type holding a control's left, top,
' width, height and font size.
Partial Public Class duro33
    Inherits Form

#Region "Private Structures"
    ''' <summary>
    ''' All five fields are Single, so each is zero in a new instance until it is set.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure
#End Region

#Region "Private Methods"

    Private Sub Label15_Click(sender As Object, e As EventArgs)

    End Sub
#End Region

End Class
