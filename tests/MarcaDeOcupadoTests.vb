' A refused date, a department that does not exist or a payroll file another station holds leaves no busy marker
' behind, on NominaPrueba's year.
Imports Mironix

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class MarcaDeOcupadoTests

    <TearDown>
    Public Sub Cerrar()
        With Mironix.My.MyProject.Forms
            .duro05 = Nothing : .duro08 = Nothing : .duro15 = Nothing : .duro28 = Nothing : .duro29 = Nothing : .duro30 = Nothing : .duro32 = Nothing : .duro34 = Nothing : .duro54 = Nothing : .duro64 = Nothing
        End With
    End Sub

    Private prog As String

    ' From duro05's menu: the button with a refused start date (320125), then with the year (010125-311225); what the
    ' good run gave (salida) must match patron, and the marker (duroNNN of company 1) is gone after each run.
    Private Sub Pantalla(Of T As Form)(menu As Func(Of duro05, ToolStripItem), marca As String, desde As String, hasta As String,
                                       boton As String, salida As Func(Of T, String), patron As String)
        Dim dejada = True, texto = ""
        BotonesYTeclasTests.DesdeElMenu(Of T)(menu, Sub(f)
                                               Dim c = Function(n As String) f.Controls.Find(n, True)(0)
                                               c(desde).Text = "320125" : c(hasta).Text = "311225"
                                               CType(c(boton), Button).PerformClick()
                                               dejada = File.Exists(prog & marca & "1.txt")
                                               If dejada Then Return
                                               c(desde).Text = "010125"
                                               CType(c(boton), Button).PerformClick()
                                               texto = salida(f)
                                           End Sub)
        Assert.IsFalse(dejada, marca & " left by the refused date")
        StringAssert.IsMatch(patron, texto, marca)
        FileAssert.DoesNotExist(prog & marca & "1.txt")
    End Sub

    Private Shared Function Lista(f As Form) As String
        Return String.Join(vbLf, CType(f.Controls.Find("List1", True)(0), ListBox).Items.Cast(Of Object))
    End Function

    ' The employee keys of company 1's master (MSTNOM), in file order.
    Private Function Claves() As String()
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252))
        Return Enumerable.Range(0, mst.Length \ 600).Select(Function(i) mst.Substring(i * 600, 4)).ToArray()
    End Function

    ' Each screen's run after a refused date works as a first run does.
    <Test>
    Public Sub FechaRechazadaNoDejaLaMarca()
        prog = UtileriasTests.Principal("R23")
        Pantalla(Of duro64)(Function(m) m.rep9, "duro641", "Combo1", "Combo2", "Button1", AddressOf Lista, "TOTALES +0\.00 +435000\.00 ")
        Pantalla(Of duro29)(Function(m) m.rep2, "duro291", "Combo1", "Combo2", "Button2", AddressOf Lista, "TOT= +435000\.00 ")
        Pantalla(Of duro34)(Function(m) m.rep8, "duro341", "Combo1", "Combo2", "Command6", Function(f) File.ReadAllText(prog & "idse1.TXT"), "12345678903SOTO +DIAZ +EVA +052055 ")
        Pantalla(Of duro28)(Function(m) m.rep1, "duro283", "Combo1", "Combo2", "Command4", AddressOf Lista, "0101 PEREZ LOPEZ ANA")
        Pantalla(Of duro30)(Function(m) m.rep3, "duro301", "Combo1", "Combo2", "Button1", AddressOf Lista, "PERIODO +: 01/01/25 AL 31/12/25")
        ' Catalogo a Archivo shows the file it wrote in duro63.
        Dim visto = ""
        Dim visor = PantallaPrincipalTests.AlMostrarse(Of duro63)(Sub(d) visto = d.RichTextBox1.Text)
        Pantalla(Of duro32)(Function(m) m.rep5, "duro325", "Combo1", "Combo2", "Command4", Function(f) visto, "02 +PRODUCCION +15000\.00 ")
        visor.Stop()
        Pantalla(Of duro32)(Function(m) m.rep5, "duro323", "Combo1", "Combo2", "Button1", AddressOf Lista, "0101 PEREZ LOPEZ ANA")
        Pantalla(Of duro32)(Function(m) m.rep5, "duro321", "Combo1", "Combo2", "Button2", AddressOf Lista, "01 +ADMINISTRACION +18025\.00")
        Pantalla(Of duro54)(Function(m) m.rep6, "duro541", "Combo2", "Combo3", "Button1", AddressOf Lista, "SUB-TOTAL +3600\.00")
        Assert.AreEqual(9, Dialogos.Mensajes.Where(Function(m) m = "La fecha esta incorrecta").Count, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' A refused date on Imprimir shows its message from inside the print preview: under Mono the preview
    ' started the same Print again there, which waited for ever on duro642. Then the year prints the breakdown.
    <Test, Timeout(120000)>
    Public Sub ImprimirConFechaRechazadaVuelve()
        prog = UtileriasTests.Principal("R27")
        Dim desde = DateTime.Now
        Pantalla(Of duro64)(Function(m) m.rep9, "duro642", "Combo1", "Combo2", "Command2", Function(f) NominaPrueba.Impreso(desde, "DESGLOCE", 120), "TOTALES +0\.00 +435000\.00 ")
        Assert.AreEqual(2, Dialogos.Mensajes.Where(Function(m) m = "La fecha esta incorrecta").Count, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds the employee master (MSTNOM) while the attendance list (duro37) is shown and printed: the
    ' busy message, and no marker (duro371, duro372) left behind, so the list comes out once the file is free.
    <Test, Timeout(180000)>
    Public Sub ListaDeAsistenciaConMaestroOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R40")
        Dim dejadas As String() = {}, texto = ""
        BotonesYTeclasTests.DesdeElMenu(Of duro37)(Function(m) m.emp2, Sub(f)
                                                                      Using otro = Carpetas.Ocupado(prog & "MSTNOM1.TXT")
                                                                          f.Button1.PerformClick()
                                                                          f.Command2.PerformClick()
                                                                      End Using
                                                                      dejadas = {"duro3711.txt", "duro3721.txt"}.Where(Function(m) File.Exists(prog & m)).ToArray()
                                                                      If dejadas.Length > 0 Then Return
                                                                      f.Button1.PerformClick()
                                                                      texto = Lista(f)
                                                                  End Sub)
        CollectionAssert.IsEmpty(dejadas)
        Assert.GreaterOrEqual(Dialogos.Mensajes.Where(Function(m) m.StartsWith("Otro usuario")).Count, 2, String.Join("|", Dialogos.Mensajes))
        StringAssert.Contains("0101 PEREZ LOPEZ ANA", texto)
    End Sub

    ' Another station holds the master file (MSTNOM) while the withholding certificates (duro30's list and Imprimir)
    ' or the savings balances (duro31's opening and Imprimir) are made: the busy message, and no marker (duro301,
    ' duro302, duro311, duro313, duro312) left behind, so each screen lists its year once the file is free.
    <Test, Timeout(180000)>
    Public Sub MaestroOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R30")
        Dim marcas = Function() String.Join(" ", Directory.GetFiles(prog, "duro3*.txt").Select(Function(a) Path.GetFileName(a)))
        Using otro = Carpetas.Ocupado(prog & "MSTNOM1.TXT")
            Dim f = Mironix.My.MyProject.Forms.duro30
            f.Show()
            f.Combo1.Text = "010125" : f.Combo2.Text = "311225"
            f.Button1.PerformClick()
            Assert.AreEqual("", marcas(), "duro30's list")
            f.Command2.PerformClick()
            Assert.AreEqual("", marcas(), "duro30's Imprimir")
            f.Close()
            Dim s = Mironix.My.MyProject.Forms.duro31
            s.Show()
            Assert.AreEqual("", marcas(), "duro31's opening")
            s.Command1.PerformClick()
            Assert.AreEqual("", marcas(), "duro31's Imprimir")
            s.Close()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        Mironix.My.MyProject.Forms.duro30 = Nothing
        Dim g = Mironix.My.MyProject.Forms.duro30
        g.Show()
        g.Combo1.Text = "010125" : g.Combo2.Text = "311225"
        g.Button1.PerformClick()
        StringAssert.IsMatch("PERIODO +: 01/01/25 AL 31/12/25", Lista(g))
        g.Close()
        Mironix.My.MyProject.Forms.duro31 = Nothing
        Dim t = Mironix.My.MyProject.Forms.duro31
        t.Show()
        StringAssert.Contains("0201 SOTO DIAZ EVA", Lista(t))
        t.Close()
        Mironix.My.MyProject.Forms.duro31 = Nothing
    End Sub

    ' From duro05's menu: the button with the year and a department (Text3) that MSTDEP does not have; the marker
    ' (duroNNN of company 1) is gone after the run.
    Private Sub SinDepartamento(Of T As Form)(menu As Func(Of duro05, ToolStripItem), marca As String, boton As String)
        Dim dejada = True
        BotonesYTeclasTests.DesdeElMenu(Of T)(menu, Sub(f)
                                               Dim c = Function(n As String) f.Controls.Find(n, True)(0)
                                               c("Combo1").Text = "010125" : c("Combo2").Text = "311225" : c("Text3").Text = "99"
                                               CType(c(boton), Button).PerformClick()
                                               dejada = File.Exists(prog & marca & "1.txt")
                                           End Sub)
        Assert.IsFalse(dejada, marca & " left by the missing department")
    End Sub

    ' A department that does not exist is said so, and the run leaves without taking the company from other users.
    <Test>
    Public Sub DepartamentoQueNoExisteNoDejaLaMarca()
        prog = UtileriasTests.Principal("R25")
        SinDepartamento(Of duro28)(Function(m) m.rep1, "duro283", "Command4")
        SinDepartamento(Of duro32)(Function(m) m.rep5, "duro325", "Command4")
        SinDepartamento(Of duro34)(Function(m) m.rep8, "duro341", "Command6")
        SinDepartamento(Of duro64)(Function(m) m.rep9, "duro641", "Button1")
        Assert.AreEqual(4, Dialogos.Mensajes.Where(Function(m) m = "El Departamento no existe.").Count, String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' The printed accumulated perceptions and deductions (duro28's Imprimir and Deducciones) with a department that
    ' does not exist: the preview and then the print each say so, and the print does not wait for ever on a marker
    ' the preview left.
    <Test, Timeout(180000)>
    Public Sub ImpresoSinDepartamentoVuelve()
        prog = UtileriasTests.Principal("R25b")
        SinDepartamento(Of duro28)(Function(m) m.rep1, "duro282", "Command2")
        SinDepartamento(Of duro28)(Function(m) m.rep1, "duro284", "Command5")
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        Assert.GreaterOrEqual(Dialogos.Mensajes.Where(Function(m) m = "El Departamento no existe.").Count, 2, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds the payroll in process (MOVNOM) open while the movements are merged into it, after a vacation
    ' payment (duro05's clasif) or on Terminar of the changes to the payroll (duro15): the busy message, and no marker
    ' (duro051, duro15) left behind, so the merge goes through once the file is free.
    <Test, Timeout(120000)>
    Public Sub MezclaConLaNominaOcupadaNoDejaLaMarca()
        prog = UtileriasTests.Principal("R10")
        Dim movimiento = NominaPrueba.Nomina("0102", "151225", "151225", "01", 0, 2000)
        File.WriteAllText(prog & "MOVNOM1.TXT", "")
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        ' duro05's load clears MOVTOS: the vacation payment writes its movement after.
        NominaPrueba.Escribir(prog & "MOVTOS1.TXT", 600, {movimiento})
        Dim clasif = GetType(duro05).GetMethod("clasif", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Using otro = Carpetas.Ocupado(prog & "MOVNOM1.TXT")
            clasif.Invoke(m, Nothing)
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro0511.txt")
        clasif.Invoke(m, Nothing)
        m.Close()
        Assert.AreEqual(600, New FileInfo(prog & "MOVNOM1.TXT").Length)

        ' duro15 on a new capture (RECORD1 0): Terminar with no key only merges MOVTOS into MOVNOM.
        File.WriteAllText(prog & "RECORD1.TXT", "0" & vbCrLf)
        NominaPrueba.Escribir(prog & "MOVTOS1.TXT", 600, {movimiento})
        Dialogos.Mensajes.Clear()
        Using otro = Carpetas.Ocupado(prog & "MOVNOM1.TXT")
            Dim f = Mironix.My.MyProject.Forms.duro15
            f.Show()
            f.COMMAND2.PerformClick()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro151.txt")
        Mironix.My.MyProject.Forms.duro15 = Nothing
        Dim g = Mironix.My.MyProject.Forms.duro15
        g.Show()
        g.COMMAND2.PerformClick()
        Assert.AreEqual(1200, New FileInfo(prog & "MOVNOM1.TXT").Length)
    End Sub

    ' Another station holds the payroll in process (MOVNOM) while duro42's ACUMULAR would sort it into the year's payroll:
    ' the busy message, and no duro42 marker left for every later run to wait on.
    <Test, Timeout(120000)>
    Public Sub AcumularConLaNominaOcupadaNoDejaLaMarca()
        prog = UtileriasTests.Principal("R42")
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, {NominaPrueba.Nomina("0102", "151225", "151225", "01", 0, 2000)})
        Using f As New duro42()
            f.La400.Text = prog
            Using otro = Carpetas.Ocupado(prog & "MOVNOM1.TXT")
                GetType(duro42).GetMethod("ACUMULAR", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
            End Using
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro421.txt")
    End Sub

    ' Combinar Nominas (duro46's Button1) of 0101 into 0102 while another station holds the payroll in process (MOVNOM):
    ' the busy message and no duro468 marker left, so the next run adds 0101's twelve payrolls to 0102's in NOM25.
    <Test, Timeout(120000)>
    Public Sub CombinarConLaNominaOcupadaNoDejaLaMarca()
        prog = UtileriasTests.Principal("R46")
        File.WriteAllText(prog & "MOVNOM1.TXT", "")
        Dim f = Mironix.My.MyProject.Forms.duro46
        f.Show()
        f.List1.SelectedIndex = f.List1.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString().EndsWith("0101"))
        Dialogos.Responder("=0102")
        Using otro = Carpetas.Ocupado(prog & "MOVNOM1.TXT")
            f.Button1.PerformClick()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro4681.txt")
        Dialogos.Responder("=0102")
        f.Button1.PerformClick()
        Dim nom = File.ReadAllText(prog & "NOM251.TXT", Text.Encoding.GetEncoding(1252))
        Assert.AreEqual(24, Enumerable.Range(0, nom.Length \ 600).Count(Function(i) nom.Substring(i * 600, 4) = "0102"), String.Join("|", Dialogos.Mensajes))

        ' Borrar (Button2) of 0102 while another station holds its work file QUARAREL: no duro469 marker left, so the
        ' next Borrar takes 0102 out of MSTNOM.
        Dim fila = Function() f.List1.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString().EndsWith("0102"))
        f.List1.SelectedIndex = fila()
        Dialogos.Responder("OK")
        File.WriteAllText(prog & "QUARAREL1.TXT", "")
        Using otro = Carpetas.Ocupado(prog & "QUARAREL1.TXT")
            f.Button2.PerformClick()
        End Using
        FileAssert.DoesNotExist(prog & "duro4691.txt")
        f.List1.SelectedIndex = fila()
        Dialogos.Responder("OK")
        f.Button2.PerformClick()
        Dim quedan = fila()
        f.Close()
        Mironix.My.MyProject.Forms.duro46 = Nothing
        Assert.AreEqual(-1, quedan, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds a file a run of company 1 reads after making its busy marker (the year's payrolls NOM251, or
    ' the movements MOVTOS for duro29's sort after a balance in favour): the busy message, and no marker left for every
    ' later run to wait on. duro28's list (Command4) and text export (Archivo, Command7), duro29's perceptions on screen
    ' (Button2) and its sort (CLASIFICAR).
    <Test>
    Public Sub ArchivoOcupadoConLaMarcaHechaNoLaDeja()
        prog = UtileriasTests.Principal("R26")
        Dim dejadas As New List(Of String)
        Dim ocupado = Sub(archivo As String, marca As String, correr As Action)
                          Using otro = Carpetas.Ocupado(prog & archivo)
                              correr()
                          End Using
                          If File.Exists(prog & marca & "1.txt") Then dejadas.Add(marca) : File.Delete(prog & marca & "1.txt")
                      End Sub
        BotonesYTeclasTests.DesdeElMenu(Of duro28)(Function(m) m.rep1, Sub(f)
                                                                 f.Combo1.Text = "010125" : f.Combo2.Text = "311225"
                                                                 ocupado("NOM251.TXT", "duro283", AddressOf f.Command4.PerformClick)
                                                                 ocupado("NOM251.TXT", "duro285", AddressOf f.Command7.PerformClick)
                                                             End Sub)
        BotonesYTeclasTests.DesdeElMenu(Of duro29)(Function(m) m.rep2, Sub(f)
                                                                 f.Combo1.Text = "010125" : f.Combo2.Text = "311225"
                                                                 ocupado("NOM251.TXT", "duro291", AddressOf f.Button2.PerformClick)
                                                                 ocupado("MOVTOS1.TXT", "duro29", Sub() GetType(duro29).GetMethod("CLASIFICAR",
                                                                     Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing))
                                                             End Sub)
        CollectionAssert.IsEmpty(dejadas)
        Assert.AreEqual(4, Dialogos.Mensajes.Where(Function(m) m.StartsWith("Otro usuario")).Count, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Saldo a Favor (duro29's Command8) cancelled at its payment date, or given one past the exercise's years (010126):
    ' the run ends and leaves no duro295 marker behind.
    <Test>
    Public Sub SaldoAFavorSinFechaNoDejaLaMarca()
        prog = UtileriasTests.Principal("R29")
        Dim dejada As New List(Of Boolean)
        BotonesYTeclasTests.DesdeElMenu(Of duro29)(Function(m) m.rep2, Sub(f)
                                                                 For Each respuesta In {"Cancel", "=010126"}
                                                                     Dialogos.Responder(respuesta)
                                                                     f.Command8.PerformClick()
                                                                     dejada.Add(File.Exists(prog & "duro2951.txt"))
                                                                     File.Delete(prog & "duro2951.txt")
                                                                 Next
                                                             End Sub)
        CollectionAssert.AreEqual({False, False}, dejada)
    End Sub

    ' Altas (duro12's Command1) while another station holds the sort's work file TEMPO, and Bajas (Command2) of 0301
    ' (no payrolls) while it holds JUAN: the busy message, and no duro12/duro121 marker left, so the next Altas ends
    ' and the next Bajas takes 0301 out of MSTNOM.
    <Test, Timeout(120000)>
    Public Sub AltasYBajasConArchivoOcupadoNoDejanLaMarca()
        prog = UtileriasTests.Principal("R61")
        Directory.CreateDirectory(prog & "RESPALDO")
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252))
        NominaPrueba.Escribir(prog & "MSTNOM1.TXT", 600, Enumerable.Range(0, 3).Select(Function(i) mst.Substring(i * 600, 600)).Concat(
            {NominaPrueba.Empleado("0301", "NUEVO$CANO$RAUL", "NUCR800101", "44444444444", 280, 290, "010125", "01")}))
        Dim f = Mironix.My.MyProject.Forms.duro12
        f.Show()
        Dim alta = Sub()
                       Dim reloj = PantallaPrincipalTests.AlMostrarse(Of duro13)(Sub(d) Exit Sub)
                       f.Command1.PerformClick()
                       reloj.Stop()
                   End Sub
        Using otro = Carpetas.Ocupado(prog & "TEMPO1.TXT")
            alta()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro121.txt")
        alta()
        FileAssert.DoesNotExist(prog & "duro121.txt")
        Dim fila = Function() f.List1.Items.Cast(Of Object).ToList().FindIndex(Function(x) Mid(x.ToString(), 62, 4) = "0301")
        Assert.AreNotEqual(-1, fila())
        f.List1.SelectedIndex = fila()
        Using otro = Carpetas.Ocupado(prog & "JUAN1.TXT")
            f.Command2.PerformClick()
        End Using
        FileAssert.DoesNotExist(prog & "duro1211.txt")
        f.List1.SelectedIndex = fila()
        f.Command2.PerformClick()
        Dim quedan = fila()
        f.Close()
        Mironix.My.MyProject.Forms.duro12 = Nothing
        Mironix.My.MyProject.Forms.duro13 = Nothing
        Assert.AreEqual(1, Dialogos.Mensajes.Where(Function(m) m.StartsWith("Otro usuario")).Count, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(-1, quedan, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Juntar empresas (duro24) brings company 2 into company 1 while another station holds company 2's payrolls (NOM252)
    ' on Button1, then the program's flag RECORD1 on the exit button (Button2): the busy message, and no duro241/duro24
    ' marker left, so the next runs bring company 2's two workers in as 0004 and 0005.
    <Test, Timeout(120000)>
    Public Sub JuntarEmpresasConArchivoOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R63")
        File.WriteAllText(prog & "RECORD1.TXT", "0" & vbCrLf)
        NominaPrueba.Escribir(prog & "MSTDEP2.TXT", 150, {NominaPrueba.Departamento("05", "VENTAS")})
        NominaPrueba.Escribir(prog & "MSTNOM2.TXT", 600, {NominaPrueba.Empleado("0001", "NUEVO$CANO$RAUL", "NUCR800101", "44444444444", 280, 290, "010124", "05"),
                                                         NominaPrueba.Empleado("0002", "MORA$LUNA$IVAN", "MOLI800101", "55555555555", 300, 310, "010124", "05")})
        NominaPrueba.Escribir(prog & "NOM252.TXT", 600, {NominaPrueba.Nomina("0001", "010125", "310125", "05", 30, 8400), NominaPrueba.Nomina("0002", "010125", "310125", "05", 30, 9000)})
        Dim abrir = Function()
                        Mironix.My.MyProject.Forms.duro24 = Nothing
                        Dim d = Mironix.My.MyProject.Forms.duro24
                        d.Show()
                        d.TextBox1.Text = "2" : d.TextBox2.Text = "25"
                        Return d
                    End Function
        Dim f = abrir()
        Dialogos.Responder("OK")
        Using otro = Carpetas.Ocupado(prog & "NOM252.TXT")
            f.Button1.PerformClick()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro2411.txt")
        f.Close()
        f = abrir()
        Dialogos.Responder("OK")
        f.Button1.PerformClick()
        Using otro = Carpetas.Ocupado(prog & "RECORD1.TXT")
            f.Button2.PerformClick()
        End Using
        FileAssert.DoesNotExist(prog & "duro241.txt")
        f.Button2.PerformClick()
        If Not f.IsDisposed Then f.Close()
        Mironix.My.MyProject.Forms.duro24 = Nothing
        Assert.AreEqual({"0004", "0005", "0101", "0102", "0201"}, Claves(), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Cambio de clave (duro46's Command1) of 0101 to 0301 while another station holds the year's payrolls (NOM251): no
    ' duro464 marker left, so the next run renumbers 0101 in the master.
    <Test, Timeout(120000)>
    Public Sub CambioDeClaveConNominaOcupadaNoDejaLaMarca()
        prog = UtileriasTests.Principal("R71")
        Dim f = Mironix.My.MyProject.Forms.duro46
        f.Show()
        Dim fila = Function(clave As String) f.List1.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString().EndsWith(clave))
        f.List1.SelectedIndex = fila("0101")
        Dialogos.Responder("=0301")
        Using otro = Carpetas.Ocupado(prog & "NOM251.TXT")
            f.Command1.PerformClick()
        End Using
        FileAssert.DoesNotExist(prog & "duro4641.txt")
        f.List1.SelectedIndex = fila("0101")
        Dialogos.Responder("=0301", "OK")
        f.Command1.PerformClick()
        f.Close()
        Mironix.My.MyProject.Forms.duro46 = Nothing
        Assert.AreEqual({"0102", "0201", "0301"}, Claves().OrderBy(Function(c) c).ToArray(), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Importar Datos del SUA (duro05's Command36) while another station holds the master (MSTNOM): the busy message, and
    ' no duro052 marker left, so the next import brings the new insured in as 0301.
    <Test, Timeout(120000)>
    Public Sub ImportarSuaConMaestroOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R75")
        UtileriasTests.SuaDeLaEmpresa(prog,
            "INSERT INTO Asegura VALUES ('Y5410001101','98765432109','NUEV900909XX9','2','NUEV900909HNLVVN09','NUEVO INGRESO PEDRO',280.5,'2025-03-15','C2')")
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        Dialogos.Responder("OK")
        Using otro = Carpetas.Ocupado(prog & "MSTNOM1.TXT")
            f.Command36.PerformClick()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro0521.txt")
        Dialogos.Responder("OK", "=0301", "=02")
        f.Command36.PerformClick()
        f.Close()
        Assert.AreEqual({"0101", "0102", "0201", "0301"}, Claves(), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' The downloads screen (duro60) asked for the tariffs of a year the server does not hold (2019): the download fails,
    ' its message shows, and neither the duro602 marker nor the screen disabled for the download is left behind, so the
    ' next download does not wait for ever.
    <Test, Timeout(120000)>
    Public Sub DescargaFallidaNoDejaLaMarca()
        prog = UtileriasTests.Principal("R53")
        File.WriteAllText(prog & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        File.WriteAllText(prog & "FEDIA1.TXT", "01012019" & vbCrLf)
        Mironix.My.MyProject.Forms.duro60 = Nothing
        Dim g = Mironix.My.MyProject.Forms.duro60
        g.Show()
        g.Button2.PerformClick()
        Dim dejada = File.Exists(prog & "duro6021.txt"), habilitada = g.Enabled
        g.Close()
        Mironix.My.MyProject.Forms.duro60 = Nothing
        Assert.IsFalse(dejada, "duro602 left by the failed download")
        Assert.IsTrue(habilitada, "duro60 left disabled")
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' A refused date on Imprimir of the accumulated payrolls (duro32's Command6) or of the salary integration (duro34's
    ' Command2) makes no NOMAS work file: the click ends without an error on deleting it, and the year then prints.
    <Test, Timeout(180000)>
    Public Sub ImprimirConFechaRechazadaNoFallaAlBorrar()
        prog = UtileriasTests.Principal("R65b")
        Dim desde = DateTime.Now
        Pantalla(Of duro32)(Function(m) m.rep5, "duro324", "Combo1", "Combo2", "Command6", Function(f) NominaPrueba.Impreso(desde, "ACUMULADO DE PERCEPCIONES", 120), "TOTAL EMPLEADOS = +3")
        Pantalla(Of duro34)(Function(m) m.rep8, "duro342", "Combo1", "Combo2", "Command2", Function(f) NominaPrueba.Impreso(desde, "INTEGRACION DE SALARIO", 120), "NUMERO DE EMPLEADOS = +3")
        Assert.AreEqual(4, Dialogos.Mensajes.Where(Function(m) m = "La fecha esta incorrecta").Count, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds the employee master (MSTNOM) while the accumulated payrolls (duro32's Imprimir, Command6) or
    ' the salary integration (duro34's Imprimir, Command2) are printed: the busy message, and no marker (duro324,
    ' duro342) left for the print after the preview, and every later one, to wait on for ever.
    <Test, Timeout(180000)>
    Public Sub ImpresoConMaestroOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R65")
        Dim marcas = Function() String.Join(" ", Directory.GetFiles(prog, "duro3*.txt").Select(Function(a) Path.GetFileName(a)))
        Using otro = Carpetas.Ocupado(prog & "MSTNOM1.TXT")
            Dim f = Mironix.My.MyProject.Forms.duro32
            f.Show()
            f.Combo1.Text = "010125" : f.Combo2.Text = "311225"
            f.Command6.PerformClick()
            f.Close()
            Assert.AreEqual("", marcas(), "duro32's Imprimir")
            Dim g = Mironix.My.MyProject.Forms.duro34
            g.Show()
            g.Combo1.Text = "010125" : g.Combo2.Text = "311225"
            g.Command2.PerformClick()
            g.Close()
            Assert.AreEqual("", marcas(), "duro34's Imprimir")
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds the sort's work file (TEMPO) while duro32's CLASIFICAR sorts the payrolls for its reports:
    ' the busy message, and no duro32 marker left for every later report's sort to wait on.
    <Test, Timeout(120000)>
    Public Sub ClasificarConArchivoOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R70")
        BotonesYTeclasTests.DesdeElMenu(Of duro32)(Function(m) m.rep5, Sub(f)
                                                                 Using otro = Carpetas.Ocupado(prog & "TEMPO1.TXT")
                                                                     GetType(duro32).GetMethod("CLASIFICAR", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
                                                                 End Using
                                                             End Sub)
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro321.txt")
    End Sub

    ' duro32's Imprimir of the payroll catalogue (Command2) with a refused date, and its list by department (Button2)
    ' with a department that does not exist, make no NOMAS work file: the click ends without an error on deleting it (no
    ' unhandled error, no busy message), and the year then prints.
    <Test, Timeout(180000)>
    Public Sub SinNomasNoFallaAlBorrarlo()
        prog = UtileriasTests.Principal("R65c")
        Dim desde = DateTime.Now
        Pantalla(Of duro32)(Function(m) m.rep5, "duro322", "Combo1", "Combo2", "Command2", Function(f) NominaPrueba.Impreso(desde, "CATALAGO DE NOMINAS", 120), "21000\.00")
        SinDepartamento(Of duro32)(Function(m) m.rep5, "duro321", "Button2")
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds the employee master (MSTNOM) while duro32's lists (Button1, Button2), Catalogo a Archivo
    ' (Command4) and Imprimir (Command2), or duro34's update of salaries (Command6), run: the busy message, and no marker
    ' (duro323, duro321, duro325, duro322, duro341) left for every later run to wait on.
    <Test, Timeout(180000)>
    Public Sub ReportesConMaestroOcupadoNoDejanLaMarca()
        prog = UtileriasTests.Principal("R65d")
        Dim dejadas As New List(Of String)
        Dim ocupado = Sub(f As Form, boton As String)
                          Using otro = Carpetas.Ocupado(prog & "MSTNOM1.TXT")
                              CType(f.Controls.Find(boton, True)(0), Button).PerformClick()
                          End Using
                          For Each a In Directory.GetFiles(prog, "duro3*.txt")
                              dejadas.Add(boton & " " & Path.GetFileName(a)) : File.Delete(a)
                          Next
                      End Sub
        BotonesYTeclasTests.DesdeElMenu(Of duro32)(Function(m) m.rep5, Sub(f)
                                                                 f.Combo1.Text = "010125" : f.Combo2.Text = "311225"
                                                                 For Each b In {"Button1", "Button2", "Command4", "Command2"}
                                                                     ocupado(f, b)
                                                                 Next
                                                             End Sub)
        BotonesYTeclasTests.DesdeElMenu(Of duro34)(Function(m) m.rep8, Sub(f)
                                                                 f.Combo1.Text = "010125" : f.Combo2.Text = "311225"
                                                                 ocupado(f, "Command6")
                                                             End Sub)
        CollectionAssert.IsEmpty(dejadas)
        Assert.GreaterOrEqual(Dialogos.Mensajes.Where(Function(m) m.StartsWith("Otro usuario")).Count, 5, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds the sort's work file (TEMPO, which duro23's accumulation also sorts in) while a new
    ' employee is saved (duro13's Button1): the busy message, and no duro13 marker left, so the next save goes through
    ' and both new employees are in MSTNOM.
    <Test, Timeout(120000)>
    Public Sub AltaConTempoOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R68")
        Directory.CreateDirectory(prog & "RESPALDO")
        Dim dejada = True
        Dim alta = Sub(clave As String, ocupado As Boolean)
                       Dim f = Mironix.My.MyProject.Forms.duro13
                       AddHandler f.Shown, Sub()
                                               f.Text1.Text = clave : f.Text2.Text = "GOMEZ" : f.Text72.Text = "DIAZ" : f.Text73.Text = "LUIS"
                                               f.Text4.Text = "98765432109" : f.Text7.Text = "420.50" : f.Text70.Text = "420.50" : f.Text8.Text = "010225"
                                               f.Text23.Text = "A" : f.Text48.Text = "01" : f.Text47.Text = "2" : f.Text57.Text = "1" : f.Text58.Text = "1" : f.Text59.Text = "1"
                                               Using otro = If(ocupado, Carpetas.Ocupado(prog & "TEMPO1.TXT"), Nothing)
                                                   f.Button1.PerformClick()
                                               End Using
                                               dejada = File.Exists(prog & "duro131.txt")
                                               If dejada Then File.Delete(prog & "duro131.txt")
                                           End Sub
                       Dim d = Mironix.My.MyProject.Forms.duro12
                       d.Show()
                       d.Command1.PerformClick()
                       d.Close()
                       Mironix.My.MyProject.Forms.duro12 = Nothing : Mironix.My.MyProject.Forms.duro13 = Nothing
                   End Sub
        alta("0103", True)
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(dejada, "duro131 left by the failed save")
        alta("0104", False)
        CollectionAssert.IsSubsetOf({"0103", "0104"}, Claves(), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds NOMAS when Timbrar CFDI (duro51's Command19) opens it after making its busy marker: the
    ' busy message, and no duro51 marker left, so the next Timbrar stamps the receipt.
    <Test>
    Public Sub TimbrarConNomasOcupadoNoDejaLaMarca()
        prog = CfdiTests.Empresa("R51", CfdiTests.Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        Mironix.My.MyProject.Forms.duro51 = Nothing
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Using otro = Carpetas.Ocupado(prog & "NOMAS01.TXT")
            Dialogos.Responder("OK")
            f.Command19.PerformClick()
        End Using
        Dim dejada = File.Exists(prog & "duro5101.txt")
        If Not dejada Then
            Dialogos.Responder("OK")
            f.Command19.PerformClick()
        End If
        f.Close()
        Mironix.My.MyProject.Forms.duro51 = Nothing
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(dejada, "duro5101 left by the failed run")
        FileAssert.Exists(prog & "RECCFD01/0001_2026-12_1.xml")
    End Sub

    ' Another station holds the employee master (MSTNOM) while the monthly ISR worksheet (duro62's Imprimir) is previewed
    ' and printed: the busy message, and no duro621 marker left for every later print to wait on, so the worksheet prints
    ' once the file is free.
    <Test, Timeout(180000)>
    Public Sub IsrMensualConMaestroOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R62")
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, {NominaPrueba.Nomina("0101", "011225", "311225", "01", 30, 9000)})
        File.WriteAllText(prog & "RECORD1.TXT", """CAMBIOS""" & vbCrLf)
        File.WriteAllText(prog & "PERIOD1.TXT", "1" & vbCrLf)
        File.WriteAllText(prog & "NOCOM1.TXT", "0" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro62
        f.Show()
        Dialogos.Responder("OK", "Cancel")
        Using otro = Carpetas.Ocupado(prog & "MSTNOM1.TXT")
            f.Command1.PerformClick()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro6211.txt")
        Dialogos.Respuestas.Clear()
        Dim desde = DateTime.Now
        f.Command1.PerformClick()
        f.Close()
        Mironix.My.MyProject.Forms.duro62 = Nothing
        StringAssert.Contains("PEREZ LOPEZ ANA", NominaPrueba.Impreso(desde, "CUOTA FIJA", 120), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Another station holds the employee master (MSTNOM) while the year-end bonus is listed (duro72's Button1): the busy
    ' message, and no duro721 marker left for every later run to wait on, so the bonus is listed once the file is free.
    <Test, Timeout(120000)>
    Public Sub AguinaldoConMaestroOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R72")
        Dim f = Mironix.My.MyProject.Forms.duro72
        f.Show()
        f.Text1.Text = "151225" : f.Text2.Text = "" : f.Text3.Text = "15"
        Using otro = Carpetas.Ocupado(prog & "MSTNOM1.TXT")
            f.Button1.PerformClick()
        End Using
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        FileAssert.DoesNotExist(prog & "duro7211.txt")
        f.Button1.PerformClick()
        Dim texto = Lista(f)
        f.Close()
        Mironix.My.MyProject.Forms.duro72 = Nothing
        StringAssert.Contains("SOTO DIAZ EVA", texto)
    End Sub

    ' Another station's sort holds the work file (TEMPO) while the global vacations (duro19's Imprimir) or the bonus by
    ' hire date (duro22's Imprimir) put their movements into the payroll in process: the busy message, and no duro19 or
    ' duro22 marker left for the print after the preview, and every later run, to wait on for ever.
    <Test, Timeout(180000)>
    Public Sub VacacionesYAguinaldoConTempoOcupadoNoDejanLaMarca()
        prog = Carpetas.Preparar("R79")
        NominaPrueba.AnioDePrueba(prog)
        Using otro = Carpetas.Ocupado(prog & "TEMPO1.TXT")
            Dim v = Mironix.My.MyProject.Forms.duro19
            v.Show()
            v.Text1.Text = "151225" : v.Text2.Text = "" : v.Text3.Text = "15" : v.Text4.Text = ""
            v.Command1.PerformClick()
            v.Close()
            Mironix.My.MyProject.Forms.duro19 = Nothing
            FileAssert.DoesNotExist(prog & "duro191.txt")
            Dim a = Mironix.My.MyProject.Forms.duro22
            a.Show()
            a.Text1.Text = "151225" : a.Text2.Text = "" : a.Text3.Text = "15"
            a.Command1.PerformClick()
            a.Close()
            Mironix.My.MyProject.Forms.duro22 = Nothing
            FileAssert.DoesNotExist(prog & "duro221.txt")
        End Using
        Assert.GreaterOrEqual(Dialogos.Mensajes.Where(Function(m) m.StartsWith("Otro usuario")).Count, 2, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Borrar of duro08 (Departamentos) on a department in use (01) while another station holds the company's duro081
    ' lock file: the "en uso" message, and the other station's lock file stays.
    <Test, Timeout(120000)>
    Public Sub BorrarDepartamentoEnUsoNoQuitaLaMarcaDeOtro()
        prog = UtileriasTests.Principal("R08")
        File.WriteAllText(prog & "duro081.txt", "1" & vbCrLf)
        BotonesYTeclasTests.DesdeElMenu(Of duro08)(Function(m) m.dep, Sub(f)
                                                                         f.List1.SelectedIndex = 0
                                                                         f.Command3.PerformClick()
                                                                     End Sub)
        Assert.IsTrue(Dialogos.Dijo("en uso"), String.Join("|", Dialogos.Mensajes))
        FileAssert.Exists(prog & "duro081.txt")
    End Sub

    ' Borrar of duro08 on an unused department (03) while another station holds the department master (MSTDEP): no
    ' duro081 marker left for every later delete to wait on, so the department is deleted once the file is free.
    <Test, Timeout(120000)>
    Public Sub BorrarDepartamentoConMaestroOcupadoNoDejaLaMarca()
        prog = UtileriasTests.Principal("R08b")
        NominaPrueba.Escribir(prog & "MSTDEP1.TXT", 150, {NominaPrueba.Departamento("01", "ADMINISTRACION"),
                              NominaPrueba.Departamento("02", "PRODUCCION"), NominaPrueba.Departamento("03", "VENTAS")})
        Dim dejada = True
        BotonesYTeclasTests.DesdeElMenu(Of duro08)(Function(m) m.dep, Sub(f)
                                                                         f.List1.SelectedIndex = 2
                                                                         Using otro = Carpetas.Ocupado(prog & "MSTDEP1.TXT")
                                                                             f.Command3.PerformClick()
                                                                         End Using
                                                                         dejada = File.Exists(prog & "duro081.txt")
                                                                         If dejada Then Return
                                                                         f.List1.SelectedIndex = 2
                                                                         f.Command3.PerformClick()
                                                                     End Sub)
        Assert.IsFalse(dejada, "duro081 left")
        Assert.AreEqual(300, New FileInfo(prog & "MSTDEP1.TXT").Length)
    End Sub
End Class
