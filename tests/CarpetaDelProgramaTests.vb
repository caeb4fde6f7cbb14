' The data folder left where the program puts it (the program folder), names that differ only in case.
Imports System.Reflection
Imports Mironix

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CarpetaDelProgramaTests
    <TearDown>
    Public Sub Cerrar()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Assembly Is GetType(duro02).Assembly Then f.Close()
        Next
        With Mironix.My.MyProject.Forms
            .duro02 = Nothing : .duro05 = Nothing : .duro12 = Nothing : .duro13 = Nothing
        End With
    End Sub

    ' Periodo and Carpeta de Datos Local copy the tables and images onto themselves: they come out as shipped.
    <Test>
    Public Sub M9_PeriodoYCarpetaLocalConLosDatosEnLaCarpetaDelPrograma()
        Dim prog = InicioYEmpresasTests.Programa("O1")
        InicioYEmpresasTests.Empresa(prog, 1, "EMPRESA UNO")
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        Dialogos.Responder("=2025")
        d.Command5.PerformClick()
        Assert.AreEqual("01012025", File.ReadAllLines(prog & "FEDIA1.TXT")(0))
        FileAssert.AreEqual(Path.Combine(Carpetas.Binarios, "TAR125.TXT"), prog & "TAR125.TXT")
        Dialogos.Responder("OK")
        d.Button3.PerformClick()
        FileAssert.AreEqual(Path.Combine(Carpetas.Binarios, "ima.bmp"), prog & "ima.bmp")
    End Sub

    ' The year picked in duro05's EJERCICIO list, then another in duro02's Periodo: the last one stays.
    <Test>
    Public Sub M8_EjercicioYLuegoPeriodo()
        Dim prog = InicioYEmpresasTests.Programa("O2")
        InicioYEmpresasTests.Empresa(prog, 1, "EMPRESA UNO")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m.Label19, {EventArgs.Empty})
        m.ListBox2.SelectedItem = "2025"
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m.ListBox2, {EventArgs.Empty})
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        Dialogos.Responder("=2024")
        d.Command5.PerformClick()
        Assert.AreEqual("01012024", File.ReadAllLines(prog & "FEDIA1.TXT")(0))
    End Sub

    ' The main screen's Empresas menu: a company number and Enter switch to that company.
    <Test>
    Public Sub M4_NumeroYEnterDesdeElMenuDeEmpresas()
        Dim prog = InicioYEmpresasTests.Programa("O3")
        InicioYEmpresasTests.Empresa(prog, 1, "EMPRESA UNO")
        InicioYEmpresasTests.Empresa(prog, 2, "EMPRESA DOS")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        File.WriteAllText(prog & "FEDIA2.TXT", "01012025" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        Dim reloj = PantallaPrincipalTests.AlMostrarse(Of duro02)(Sub(d)
                                                         d.Text1.Text = "2"
                                                         GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d.Text1, {New KeyPressEventArgs(ChrW(13))})
                                                     End Sub)
        m.EM.PerformClick()
        reloj.Stop()
        Assert.AreEqual("2", File.ReadAllText(prog & "MCIA.TXT").Trim())
        StringAssert.Contains("EMPRESA DOS", m.Text1.Text, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' The employee screen's busy marker is found and removed when Altas ends.
    <Test>
    Public Sub M14_MarcadorDeOcupadoSeBorraAlTerminar()
        Dim prog = InicioYEmpresasTests.Programa("O4m")
        NominaPrueba.AnioDePrueba(prog)
        File.WriteAllText(prog & "SUADOS1.TXT", "C:" & vbCrLf)
        Directory.CreateDirectory(prog & "RESPALDO")
        Dim alta = Mironix.My.MyProject.Forms.duro13
        AddHandler alta.Shown, Sub() alta.Close()
        Dim f = Mironix.My.MyProject.Forms.duro12
        f.Show()
        f.Command1.PerformClick()
        CollectionAssert.IsEmpty(Directory.GetFiles(prog, "duro*").Concat(Directory.GetFiles(prog, "DURO*")))
    End Sub
End Class
