' Part G: reports and utilities (jobs M40-M55), on a year of payrolls written by NominaPrueba.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartGTests
    Private WithEvents reloj As Timer
    Private abierto As DateTime

    ' Closes the print preview once it has drawn its pages (the PrintPage handler runs while it draws).
    Private Sub CerrarPrevio(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms
            If TypeOf f Is PrintPreviewDialog Then
                If abierto = Nothing Then abierto = Now
                If (Now - abierto).TotalMilliseconds > 500 Then abierto = Nothing : f.Close() : Exit For
            End If
        Next
    End Sub

    <SetUp>
    Public Sub Iniciar()
        reloj = New Timer With {.Interval = 200}
        reloj.Start()
    End Sub

    <TearDown>
    Public Sub Terminar()
        reloj.Stop()
    End Sub

    ' Waits for cups-pdf to write the PDFs of the prints sent since a moment, and gives their text.
    Private Function Impreso(desde As DateTime) As String
        Dim texto = ""
        For i = 1 To 60
            Threading.Thread.Sleep(500)
            texto = NominaPrueba.PdfsDesde(desde)
            If texto <> "" Then Threading.Thread.Sleep(1000) : Return NominaPrueba.PdfsDesde(desde)
        Next
        Return texto
    End Function

    <Test>
    Public Sub M40_AcumuladoDePercepcionesImpreso()
        Dim prog = Carpetas.Preparar("M40")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro28
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Combo3.Text = "A"
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        Dim pdf = Impreso(desde)
        StringAssert.Contains("ACUMULADO DE PERCEPCIONES", pdf)
        StringAssert.Contains("432000.00", pdf.Replace(",", ""))
    End Sub
End Class
