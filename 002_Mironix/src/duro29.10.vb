' Part of the form: choosing "M" in Combo3 selects, in Combo1 and Combo2, the first item whose
' third and fourth characters equal the current month; any other choice resets them to fixed
' items.
Partial Public Class duro29
    Inherits System.Windows.Forms.Form

    Private Structure ControlPositionType
        Public Left_Renamed, Top_Renamed, Width_Renamed, Height_Renamed, FontSize As Single
    End Structure

    Private Sub Combo3_Click(sender As Object, e As EventArgs) Handles Combo3.Click

        If Combo3.Text = "M" Then
            Dim poli As Double
            For poli = 0 To Combo1.Items.Count - 1
                ' DateString is formatted MM-dd-yyyy, so its first two characters are the month.
                If Mid(Combo1.Items(CInt(poli)), 3, 2) = Strings.Left(DateString, 2) Then Exit For
            Next poli
            ' With no match the loop ends with poli equal to Count, leaving the text unchanged.
            If poli < Combo1.Items.Count Then Combo1.Text = Combo1.Items(CInt(poli))
            For poli = 0 To Combo2.Items.Count - 1
                If Mid(Combo2.Items(CInt(poli)), 3, 2) = Strings.Left(DateString, 2) Then Exit For
            Next poli
            If poli < Combo2.Items.Count Then Combo2.Text = Combo2.Items(CInt(poli))
        Else
            Combo1.Text = Combo1.Items(0)
            ' Index 11 requires Combo2 to hold at least twelve items.
            Combo2.Text = Combo2.Items(11)
        End If
    End Sub

End Class
