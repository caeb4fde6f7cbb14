' A button click shows duro44 modally, then closes it after dismissal.
Partial Public Class duro51
    Inherits Form

    Private Sub Command12_Click(sender As Object, e As EventArgs) Handles Command12.Click
        ' Clearing TopMost stops this form covering the dialog.
        TopMost = False
        duro44.ShowDialog()
        duro44.Close()

    End Sub
End Class
