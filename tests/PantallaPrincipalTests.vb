' The jobs whose code lives in duro05's own handler files, run from the main screen.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PantallaPrincipalTests

    ' Closes the first form of type T that shows (the program opens it with ShowDialog), after handing it to the action.
    Friend Shared Function AlMostrarse(Of T As Form)(accion As Action(Of T)) As Timer
        ' ShowDialog runs its own message loop, so this WinForms timer still ticks while the
        ' caller's PerformClick is blocked. It can then reach the modal form.
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   ' The open forms are copied with ToList because Close removes a
                                   ' form from Application.OpenForms during the loop.
                                   For Each f In Application.OpenForms.OfType(Of T)().ToList()
                                       ' A form that exists but is not yet displayed is skipped
                                       ' until a later tick finds it visible.
                                       If Not f.Visible Then Continue For
                                       ' The timer stops before the action runs. Otherwise a tick
                                       ' during the action or Close could reach the same form
                                       ' again.
                                       reloj.Stop()
                                       accion(f)
                                       f.Close()
                                   Next
                               End Sub
        reloj.Start()
        ' The timer is returned so the test can stop it when no such form ever shows.
        Return reloj
    End Function

    ' The settings duro01 writes on the first start (its RAMON), the test company and year, with its SUA folder
    ' (duro05 sends a company without one back to duro02).
    Friend Shared Function Programa(nombre As String) As String
        Dim prog = Carpetas.Preparar(nombre)
        Using f As New Mironix.duro01()
            ' La400 is filled before RAMON runs because RAMON is called straight after. The
            ' trailing "/" becomes "\". RAMON is private, so it is found by reflection with the
            ' NonPublic flag.
            f.La400.Text = prog.TrimEnd("/"c) & "\"
            GetType(Mironix.duro01).GetMethod("RAMON", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
        End Using
        File.WriteAllText(prog & "CHECK.TXT", "000000000" & vbCrLf)
        ' AnioDePrueba writes after RAMON. Where both write the same settings file, NominaPrueba's
        ' content is what remains.
        NominaPrueba.AnioDePrueba(prog)
        File.WriteAllText(prog & "SUADOS1.TXT", "C:" & vbCrLf)
        Return prog
    End Function

    <TearDown>
    Public Shared Sub Cerrar()
        ' Every open form from duro05's assembly is closed. A form left open by one test cannot
        ' then affect the next.
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Assembly Is GetType(Mironix.duro05).Assembly Then f.Close()
        Next
    End Sub

    <Test>
    Public Sub M17_ArchivosRfcYSuaDeLosEmpleados()
        Dim prog = Programa("M17")
        ' The employer registration at column 86 of CIA, the first employee's CURP at column 93 of MSTNOM.
        Dim cia = File.ReadAllText(prog & "CIA1.TXT")
        ' Substring(0, 85) keeps columns 1-85, the 11 characters fill 86-96, and Substring(96)
        ' resumes at column 97. The record's length is unchanged.
        File.WriteAllText(prog & "CIA1.TXT", cia.Substring(0, 85) & "Y5410001101" & cia.Substring(96))
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT")
        ' Columns 1-92 are kept, the 18-character CURP fills 93-110, and the rest resumes at 111.
        File.WriteAllText(prog & "MSTNOM1.TXT", mst.Substring(0, 92) & "PELA800101MNLRPN01" & mst.Substring(110))
        Dim visto As String = Nothing
        Dim reloj = AlMostrarse(Of Mironix.duro63)(Sub(d) visto = d.RichTextBox1.Text)
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        ' Month and year 0000: every employee.
        Dialogos.Responder("=0000", "OK")
        f.emp5.PerformClick()
        ' Stopping the timer covers the case where duro63 never appeared.
        reloj.Stop()
        f.Close()
        ' Splitting on both CR and LF and dropping empty entries turns CRLF endings into single
        ' lines.
        Dim rfc = visto.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        ' The first line is the company RFC, then there is one line per employee. Only 0101 was
        ' given a CURP, so the others show 18 spaces. The hire dates come from MSTNOM's DDMMYY,
        ' e.g. 010120 becomes 01/01/2020.
        Assert.AreEqual({"EPR850101AAA", "PELA800101MNLRPN01,01/01/2020,2,1", Space(18) & ",15/03/2020,2,1", Space(18) & ",01/06/2021,2,1"},
                        rfc.Select(Function(l) l.TrimEnd()).ToArray())
        Dim aseg = File.ReadAllLines(prog & "aseg1.txt")
        Assert.AreEqual(3, aseg.Length)
        StringAssert.StartsWith("Y5410001101" & "12345678901" & "PELA800101" & "   " & "PELA800101MNLRPN01" & "PEREZ$LOPEZ$ANA ", aseg(0))
        ' Columns 104-120 hold "10", the hire date as DDMMYYYY, and the integrated salary in
        ' hundredths over 7 digits. For example, 315.5 becomes 0031550.
        Assert.AreEqual("10" & "01012020" & "0031550", aseg(0).Substring(103, 17))
        Assert.IsTrue(Dialogos.Dijo("SE GENERO ARCHIVO aseg1"))
    End Sub

    <Test>
    Public Sub M26_BorrarNominaEnProcesoYDesbloquear()
        Dim prog = Programa("M26")
        Dim movnom = {NominaPrueba.Nomina("0101", "010126", "070126", "01", 7, 2100), NominaPrueba.Nomina("0102", "010126", "070126", "01", 7, 2800)}
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, movnom)
        Directory.CreateDirectory(prog & "RESPALDO")
        ' The copy in RESPALDO is made so that the delete can be checked to remove it too.
        File.Copy(prog & "MOVNOM1.TXT", prog & "RESPALDO/MOVNOM1.TXT")
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        ' Text8 is expected to match the two records in MOVNOM1, and to show 0 once they are
        ' deleted.
        Assert.AreEqual("2", f.Text8.Text.Trim())
        Dialogos.Responder("OK", "OK")
        f.Command34.PerformClick()
        Assert.IsTrue(Dialogos.Dijo("LA NOMINA HA SIDO BORRADA"))
        ' MOVNOM1 is emptied rather than removed, so it still exists with length 0.
        Assert.AreEqual(0, New FileInfo(prog & "MOVNOM1.TXT").Length)
        FileAssert.DoesNotExist(prog & "RESPALDO/MOVNOM1.TXT")
        Assert.AreEqual("0", f.Text8.Text.Trim())
        ' Busy markers a stopped run left behind (an import, a merge): Desbloquear removes them.
        File.WriteAllText(prog & "duro0521.txt", "1")
        File.WriteAllText(prog & "duro0511.txt", "1")
        f.Command38.PerformClick()
        ' The pattern duro05* covers both markers, so an empty result means both were removed.
        Assert.IsEmpty(Directory.GetFiles(prog, "duro05*"))
        f.Close()
    End Sub

    <Test>
    Public Sub M26_NominaTimbradaNoSeBorra()
        Dim prog = Programa("M26b")
        Dim timbrada = NominaPrueba.Nomina("0102", "010126", "070126", "01", 7, 2800)
        ' Columns 1-498 are kept and "T" goes in column 499, where Nomina leaves a space. The
        ' record resumes at 500.
        timbrada = timbrada.Substring(0, 498) & "T" & timbrada.Substring(499)
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, {NominaPrueba.Nomina("0101", "010126", "070126", "01", 7, 2100), timbrada})
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        Dialogos.Responder("OK", "OK")
        f.Command34.PerformClick()
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("ESTA NOMINA ESTA TIMBRADA"))
        ' 1200 bytes is 2 records of 600, so neither record was removed.
        Assert.AreEqual(1200, New FileInfo(prog & "MOVNOM1.TXT").Length)
    End Sub

    <Test>
    Public Sub M55_BorrarEjercicioAnteriorYDuplicados()
        Dim prog = Programa("M55")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        ' NOM241 is the copy that uti13 must delete once answered with 2024.
        File.Copy(prog & "NOM251.TXT", prog & "NOM241.TXT")
        ' The year's payrolls with one record repeated, an employee repeated, and both departments.
        nom.Insert(5, nom(4))
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT")
        ' The first 1200 bytes are 0101 and 0102, and Substring(600) adds 0102 and 0201 again.
        ' That makes four records with 0102 twice.
        File.WriteAllText(prog & "MSTNOM1.TXT", mst.Substring(0, 1200) & mst.Substring(600))
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        Dialogos.Responder("=2024", "OK", "OK")
        f.uti13.PerformClick()
        Assert.IsTrue(Dialogos.Dijo("LA INFORMACION HA SIDO BORRADA"))
        FileAssert.DoesNotExist(prog & "NOM241.TXT")
        Dialogos.Responder("OK", "OK")
        f.ToolStripMenuItem8.PerformClick()
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("Proceso Terminado"))
        ' 36 is 3 employees times 12 months, so the inserted repeat is gone.
        Assert.AreEqual(36 * 600, New FileInfo(prog & "NOM251.TXT").Length)
        ' The four master records become three once the repeated 0102 is dropped.
        Assert.AreEqual(3 * 600, New FileInfo(prog & "MSTNOM1.TXT").Length)
        Assert.AreEqual(2 * 150, New FileInfo(prog & "MSTDEP1.TXT").Length)
        Assert.IsEmpty(Directory.GetFiles(prog, "duro05*"))
    End Sub

    ' Each menu item and button of the main screen that opens a form opens the form it names.
    <Test>
    Public Sub M11_MenuYBotonesAbrenSusPantallas()
        Dim prog = Programa("M11j")
        ' Each entry is a control name and the form type it should open, separated by one space.
        Dim esperado = {"EM duro02", "Command8 duro02", "dep duro08", "con20 duro08", "emp2 duro37", "emp4 duro46",
            "con15 duro10", "con11 duro67", "con10 duro66", "con9 duro65", "con5 duro26", "con7 duro48", "con8 duro49",
            "con13 duro69", "con14 duro70", "con6 duro27", "con12 duro68", "con3 duro44", "DatosDeLaEmpresaToolStripMenuItem duro04",
            "uti8 duro04", "nom7 duro14", "PruebaToolStripMenuItem duro24", "rep1 duro28", "rep6 duro54", "ToolStripMenuItem6 duro36",
            "rep10 duro71", "ToolStripMenuItem4 duro39", "ToolStripMenuItem2 duro76", "rep3 duro30", "rep4 duro31", "rep5 duro32",
            "rep8 duro34", "ToolStripMenuItem11 duro43", "rep9 duro64", "uti2 duro35", "uti16 duro73", "uti14 duro06", "uti15 duro07",
            "ToolStripMenuItem10 duro47", "uti4 duro38", "uti6 duro59", "CambiarLeyendaEnRecibos2ToolStripMenuItem duro74",
            "MiComputadoraToolStripMenuItem duro25", "ToolStripMenuItem7 duro40", "Command10 duro56", "Command28 duro12",
            "Command30 duro41", "Command39 duro71", "Command41 duro77", "Button5 duro35", "Button6 duro34"}
        Dim visto As String = Nothing
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                       ' The Modal test leaves out duro05, which is shown
                                       ' non-modally, and closes only forms opened with
                                       ' ShowDialog.
                                       If f.Visible AndAlso f.Modal AndAlso f.GetType().Namespace = "Mironix" Then
                                           ' Only the first form is recorded, so a form that the
                                           ' opened one shows does not replace it.
                                           If visto Is Nothing Then visto = f.GetType().Name
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        Dim abiertos As New List(Of String)
        For Each e In esperado
            Dim nombre = e.Split(" "c)(0)
            visto = Nothing
            ' VB exposes WithEvents controls as Friend properties, which look non-public from the
            ' test assembly.
            Dim c = GetType(Mironix.duro05).GetProperty(nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(m)
            ' ToolStripItem and Button each have their own PerformClick with no shared type, hence
            ' the two casts.
            If TypeOf c Is ToolStripItem Then CType(c, ToolStripItem).PerformClick() Else CType(c, Button).PerformClick()
            ' When nothing opened, visto stays Nothing and the entry is just the name and a space,
            ' which fails the comparison.
            abiertos.Add(nombre & " " & visto)
        Next
        reloj.Stop()
        m.Close()
        Assert.AreEqual(esperado, abiertos.ToArray())
    End Sub
End Class
