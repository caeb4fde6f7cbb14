' Clicking Command4 clears this form's topmost flag, then shows duro50 modally and closes it
' afterward.
Imports Adodb
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    Private Sub Command4_Click(sender As Object, e As EventArgs) Handles Command4.Click
        Me.TopMost = False

        ' ShowDialog blocks until duro50 is dismissed, so the Close below runs only after that.
        duro50.ShowDialog()
        duro50.Close()


    End Sub
End Class
