<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartITests

    <Test>
    Public Sub M59_RespaldoCopiaTodoOLaEmpresa()
        Dim prog = Carpetas.Preparar("M59")
        NominaPrueba.AnioDePrueba(prog)
        File.WriteAllText(prog & "MSTNOM11.TXT", "empresa 11")
        Dim f = Mironix.My.MyProject.Forms.duro56
        f.Show()
        f.Command2.PerformClick()
        f.Command1.PerformClick()
        f.Close()
        FileAssert.AreEqual(prog & "MSTNOM1.TXT", prog & "pagemp/MSTNOM1.TXT")
        FileAssert.Exists(prog & "pagemp/NOM251.TXT")
        FileAssert.DoesNotExist(prog & "pagemp/MSTNOM11.TXT")
        FileAssert.DoesNotExist(prog & "pagemp/PATH5.TXT")
        Assert.AreEqual(Directory.GetFiles(prog).Length, Directory.GetFiles(prog & "pagtot").Length)
        Assert.AreEqual("empresa 11", File.ReadAllText(prog & "pagtot/MSTNOM11.TXT"))
    End Sub

    <Test>
    Public Sub M60_DescargasActualizaYBajaLasTarifas()
        Dim prog = Carpetas.Preparar("M60")
        ' A data folder apart from the program folder: the settings (SIZE.TXT...) are read from it.
        Dim datos = prog & "datos/"
        Directory.CreateDirectory(datos)
        File.WriteAllText(prog & "PATH5.TXT", """" & prog & "datos\""" & vbCrLf)
        NominaPrueba.Empresa(datos)
        File.WriteAllText(datos & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        DescargaTests.Publicar("descarga.zip", "leeme.txt", "Actualizacion 2025.7")
        DescargaTests.Publicar("tari2025.zip", "TAR125.TXT", "tarifa 2025")
        Dim reloj As New Timer With {.Interval = 200}
        ' When the downloads screen shows: the update, the tariffs, then Salir.
        AddHandler reloj.Tick, Sub()
                                   For Each d In Application.OpenForms.OfType(Of Mironix.duro60)().ToList()
                                       If Not d.Visible Then Continue For
                                       reloj.Stop()
                                       d.Command3.PerformClick()
                                       d.Button2.PerformClick()
                                       d.Command7.PerformClick()
                                   Next
                               End Sub
        reloj.Start()
        Mironix.My.MyProject.Forms.duro58.ShowDialog()
        reloj.Stop()
        Assert.AreEqual("Actualizacion 2025.7", File.ReadAllText(prog & "leeme.txt"))
        Assert.AreEqual("tarifa 2025", File.ReadAllText(prog & "TAR125.TXT"))
        Assert.AreEqual({"Descarga finalizada.", "Descarga finalizada."}, Dialogos.Mensajes.ToArray())
    End Sub
End Class
