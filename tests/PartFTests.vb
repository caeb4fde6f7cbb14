' Part F: vacations, Christmas bonus, PTU, severance and annual calculation (jobs M29-M33), on NominaPrueba's company and year.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartFTests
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

    ' The 600-byte records of a data file.
    Private Function Leer(archivo As String) As List(Of String)
        Dim l As New List(Of String)
        If Not File.Exists(archivo) Then Return l
        Dim t = File.ReadAllText(archivo, Text.Encoding.GetEncoding(1252))
        For i = 0 To t.Length - 600 Step 600
            l.Add(t.Substring(i, 600))
        Next
        Return l
    End Function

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
    Public Sub M30_AguinaldoPorFechaDeIngreso()
        Dim prog = Carpetas.Preparar("M30a")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro22
        f.Show()
        f.Text1.Text = "151225"
        f.Text2.Text = ""
        f.Text3.Text = "15"
        Dim desde = Now
        f.Command1.PerformClick()
        Dim pdf = Impreso(desde)
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        For Each r In mov
            TestContext.WriteLine(r)
        Next
        TestContext.WriteLine(pdf)
        TestContext.WriteLine(String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(3, mov.Count)
    End Sub
End Class
