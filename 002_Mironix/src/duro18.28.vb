Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ' Configurar Reportes, as in the receipts of the accumulated payroll (duro51).
    Private Sub Command12_Click(sender As Object, e As EventArgs) Handles Command12.Click
        TopMost = False
        duro44.ShowDialog()
        duro44.Close()
    End Sub

    ' Timbrar CFDI and Prueba Timbrado, as in duro51, run the stamping of Demo Timbrar (command17): Timbrar CFDI
    ' without its demonstration notice; Prueba Timbrado has the PAC stamp each receipt and keeps nothing of it (no
    ' XML, PDF, folio, stamped mark or mail).
    Private timbrarCfdi As Boolean
    Private pruebaTimbrado As Boolean

    Private Sub Command19_Click(sender As Object, e As EventArgs) Handles Command19.Click
        timbrarCfdi = True
        Command17_Click(sender, e)
        timbrarCfdi = False
    End Sub

    Private Sub Command21_Click(sender As Object, e As EventArgs) Handles Command21.Click
        pruebaTimbrado = True
        Command17_Click(sender, e)
        pruebaTimbrado = False
    End Sub
End Class
