' Faults met on the jobs (M9's sibling folder list in duro02; the buttons and keys the first commit's forms
' declared and their Designer files left out: duro18, duro19, duro22, duro28, duro33).
Imports System.Reflection
Imports Mironix

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class BotonesYTeclasTests
    ' From the main screen (duro05), the menu item that opens a form of type T, acted on once it shows (then both closed).
    Friend Shared Sub DesdeElMenu(Of T As Form)(menu As Func(Of duro05, ToolStripItem), accion As Action(Of T))
        Dim reloj = PantallaPrincipalTests.AlMostrarse(accion)
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        menu(m).PerformClick()
        reloj.Stop()
        m.Close()
    End Sub

    <TearDown>
    Public Sub Cerrar()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Assembly Is GetType(duro02).Assembly Then f.Close()
        Next
        With Mironix.My.MyProject.Forms
            .duro02 = Nothing : .duro05 = Nothing : .duro18 = Nothing : .duro19 = Nothing : .duro22 = Nothing : .duro28 = Nothing : .duro33 = Nothing
        End With
    End Sub

    ' duro02's list holds the folders beside the data folder; a double click on one makes it the data folder.
    <Test>
    Public Sub M9_CarpetaHermanaDesdeLaListaDeDuro02()
        Dim prog = InicioYEmpresasTests.Programa("M9k")
        Dim datos = prog & "datos/"
        Dim otra = prog & "otra/"
        For Each c In {datos, otra}
            Directory.CreateDirectory(c)
            Using f As New duro01()
                f.La400.Text = c.TrimEnd("/"c) & "\"
                GetType(duro01).GetMethod("RAMON", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
            End Using
            File.WriteAllText(c & "RECORD.TXT", "0" & vbCrLf)
        Next
        File.WriteAllText(prog & "PATH5.TXT", """" & datos.TrimEnd("/"c) & "\""" & vbCrLf)
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        Dim lista = d.ListBox1.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToList()
        CollectionAssert.Contains(lista, "otra", String.Join("|", lista))
        Assert.AreEqual("datos", d.ListBox1.SelectedItem)
        d.ListBox1.SelectedIndex = lista.IndexOf("otra")
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d.ListBox1, {EventArgs.Empty})
        Assert.AreEqual(otra.TrimEnd("/"c), File.ReadAllText(prog & "PATH5.TXT").Trim().Replace("\", "/").TrimEnd("/"c))
        Assert.AreEqual(otra, d.La400.Text.Replace("\", "/"))
    End Sub

    ' duro05's "Nomina de Vacaciones global" -> duro19: Salir closes it, and duro05 goes on with no payroll in process.
    <Test>
    Public Sub M29_SalirDeVacacionesGlobal()
        Dim prog = UtileriasTests.Principal("M29k")
        Dim cerrado = False
        DesdeElMenu(Of duro19)(Function(m) m.nom3,
                               Sub(f)
                                   f.Command2.PerformClick()
                                   cerrado = Not f.Visible
                               End Sub)
        Assert.IsTrue(cerrado)
        Assert.AreEqual(0, New FileInfo(prog & "MOVNOM1.TXT").Length)
    End Sub

    ' duro05's "Nomina de Aguinaldos X fecha de Ingreso" -> duro22: Up in the payroll date stays there, Down goes on
    ' to the department.
    <Test>
    Public Sub M30_FlechasEnLaFechaDeAguinaldos()
        UtileriasTests.Principal("M30k")
        Dim foco As New List(Of String)
        DesdeElMenu(Of duro22)(Function(m) m.nom9,
                               Sub(f)
                                   For Each tecla In {Keys.Up, Keys.Down}
                                       f.Text1.Focus()
                                       GetType(Control).GetMethod("OnKeyUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.Text1, {New KeyEventArgs(tecla)})
                                       foco.Add(f.ActiveControl.Name)
                                   Next
                               End Sub)
        CollectionAssert.AreEqual({"Text1", "Text2"}, foco)
    End Sub

    ' duro05's "Acumulados de Percepciones y Deducciones" -> duro28's S.Diario Promedio: each one's daily average of
    ' the year's payrolls (sueldo over the days, without rest days: Descansos N) goes into MSTNOM columns 344-351, the
    ' salary the payroll forms take with "Salario Promedio" S, and is listed.
    <Test>
    Public Sub M40_SalarioDiarioPromedioAlMaestro()
        Dim prog = UtileriasTests.Principal("M40k")
        Dim lista = ""
        DesdeElMenu(Of duro28)(Function(m) m.rep1,
                               Sub(f)
                                   f.Combo1.Text = "010125"
                                   f.Combo2.Text = "311225"
                                   f.Combo4.Text = "N"
                                   f.Command1.PerformClick()
                                   lista = String.Join(vbLf, f.List1.Items.Cast(Of Object)())
                               End Sub)
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT", System.Text.Encoding.GetEncoding(1252))
        CollectionAssert.AreEqual({"300.00", "400.00", "500.00"}, {0, 1, 2}.Select(Function(i) mst.Substring(i * 600 + 343, 8).Trim()), lista)
        StringAssert.Contains("0102 GARCIA RUIZ LUIS", lista)
        StringAssert.Contains(" 108000.00 ", lista)
    End Sub

    ' duro05's "Nomina de PTU" -> duro33's Pantalla: the shares the print gives (M31: 43,200, each one's income capped
    ' at 150,000, the leftover cents shared out) in the list, and no payroll in process written.
    <Test>
    Public Sub M31_PantallaDePtuConLoQueImprime()
        Dim prog = UtileriasTests.Principal("M31k")
        Dim nom = NominaPrueba.AnioDePrueba(prog).Select(Function(r) r.Substring(0, 9) & "24" & r.Substring(11, 4) & "24" & r.Substring(17))
        NominaPrueba.Escribir(prog & "NOM241.TXT", 600, nom)
        Dim lista = ""
        DesdeElMenu(Of duro33)(Function(m) m.nom10,
                               Sub(f)
                                   f.Text1.Text = "43200"
                                   f.Text2.Text = "151225"
                                   f.Text10.Text = "150000"
                                   f.Button1.PerformClick()
                                   lista = String.Join(vbLf, f.List1.Items.Cast(Of Object)())
                               End Sub)
        Dim ptu = lista.Split(CChar(vbLf)).Where(Function(l) l.StartsWith("0")).Select(Function(l) Val(Right(l, 11))).ToArray()
        CollectionAssert.AreEqual({13003.0, 14937.31, 15259.69}, ptu, lista)
        StringAssert.Contains("43200.00", lista)
        Assert.AreEqual(0, New FileInfo(prog & "MOVNOM1.TXT").Length)
    End Sub

    ' duro18's Prueba Timbrado has the PAC stamp the payroll in process and keeps nothing of it; its Timbrar CFDI then
    ' stamps it for good: XML and PDF kept, the next folio in NUCFD, the records marked.
    <Test>
    Public Sub M35_Duro18PruebaTimbradoYTimbrarCfdi()
        Dim prog = CfdiTests.Empresa("M35k", CfdiTests.Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), CfdiTests.Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        File.Copy(prog & "NOMAS01.TXT", prog & "MOVNOM01.TXT")
        Dim f = Mironix.My.MyProject.Forms.duro18
        f.Show()
        Dialogos.Responder("OK")
        f.Command21.PerformClick()
        Dim prueba = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        ' The stamped mark (column 499) of the two records.
        Dim marcas = Function()
                         Dim mov = File.ReadAllText(prog & "MOVNOM01.TXT", System.Text.Encoding.GetEncoding(1252))
                         Return mov.Substring(498, 1) & mov.Substring(600 + 498, 1)
                     End Function
        StringAssert.Contains("Comprobante timbrado Empleado no. 0002", prueba)
        Assert.IsEmpty(Directory.GetFiles(prog & "RECCFD01"))
        Assert.AreEqual("", File.ReadAllText(prog & "NUCFD01.TXT").Trim())
        Assert.AreEqual("  ", marcas())
        Dialogos.Responder("OK")
        f.Command19.PerformClick()
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("TIMBRADO PRUEBA DE RECIBOS DE NOMINA"))
        Assert.IsFalse(Dialogos.Dijo("DEMOSTRACION"))
        Assert.AreEqual(2, Directory.GetFiles(prog & "RECCFD01", "*.xml").Length, String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        Assert.AreEqual(2, Directory.GetFiles(prog & "RECCFD01", "*.pdf").Length)
        StringAssert.StartsWith("3", File.ReadAllText(prog & "NUCFD01.TXT"))
        Assert.AreEqual("TT", marcas())
    End Sub
End Class
