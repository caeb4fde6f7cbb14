Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ' Configurar Reportes, as in the receipts of the accumulated payroll (duro51).
    Private Sub Command12_Click(sender As Object, e As EventArgs) Handles Command12.Click
        TopMost = False
        duro44.ShowDialog()
        duro44.Close()
    End Sub
End Class
