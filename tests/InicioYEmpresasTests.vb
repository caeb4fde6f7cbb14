' The start (duro01), companies (duro02, duro04), the main screen's load (duro05) and the manual (duro03).
Imports System.Reflection
Imports Mironix

''' <summary>
''' Windows Forms controls need a single-threaded apartment. The timer below ticks only while some
''' message loop pumps, such as a ShowDialog the program opens inside a button's click.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class InicioYEmpresasTests
    ''' <summary>
    ''' One timer for every Cuando in the fixture. It is made on first use, ticks each 200 ms, and
    ''' TearDown does not stop it.
    ''' </summary>
    Private WithEvents reloj As Timer
    ''' <summary>
    ''' Waiting actions, each with the exact form type it fires on. Each runs once and is removed,
    ''' and entries for the same type run in the order they were registered.
    ''' </summary>
    Private pendientes As New List(Of KeyValuePair(Of Type, Action(Of Form)))

    ' A fresh program folder with the settings files duro01 makes behind the licence (its own RAMON).
    Friend Shared Function Programa(nombre As String) As String
        ' Every path below is built as prog & name, so the folder returned must end with its
        ' separator.
        Dim prog = Carpetas.Preparar(nombre)
        ' The form is built but never shown, and Using disposes it, so only RAMON's work on the
        ' folder remains.
        Using f As New duro01()
            ' The folder is given Windows style, with a trailing backslash: "/tmp/M4/" becomes
            ' "/tmp/M4\".
            f.La400.Text = prog.TrimEnd("/"c) & "\"
            ' RAMON is private, so it is reached by reflection. If it were renamed, GetMethod
            ' would return Nothing and Invoke would throw.
            GetType(duro01).GetMethod("RAMON", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
        End Using
        File.WriteAllText(prog & "CHECK.TXT", "000000000" & vbCrLf)
        ' The tests read MCIA.TXT back as 1 once a company is chosen (M4, M5), and expect it to
        ' start with 0 again after a return to the local folder (M9).
        File.WriteAllText(prog & "MCIA.TXT", "0" & vbCrLf)
        Return prog
    End Function

    ' A data folder apart from the program folder (PATH5.TXT names it), with duro01's settings files.
    Private Function DatosAparte(prog As String) As String
        Dim datos = prog & "datos/"
        Directory.CreateDirectory(datos)
        ' The doubled quotes write one quote character on each side, so "/tmp/M8/" gives the line
        ' "/tmp/M8/datos\" in quotes.
        File.WriteAllText(prog & "PATH5.TXT", """" & datos.TrimEnd("/"c) & "\""" & vbCrLf)
        ' The same settings files as Programa, but written into the data folder the program will
        ' read.
        Using f As New duro01()
            f.La400.Text = datos.TrimEnd("/"c) & "\"
            GetType(duro01).GetMethod("RAMON", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
        End Using
        Return datos
    End Function

    ' Company n as duro04 keeps it: CIA<n> (325-byte record, name in 1-45), its SUA folder, the company count.
    Friend Shared Sub Empresa(prog As String, n As Integer, nombre As String)
        ' PadRight does not cut a name, so a name over 325 characters makes a longer record.
        File.WriteAllText(prog & "CIA" & n & ".TXT", nombre.PadRight(325))
        File.WriteAllText(prog & "SUADOS" & n & ".TXT", "C:" & vbCrLf)
        ' RECORD.TXT is overwritten by every call, so companies must be added in ascending order,
        ' the highest last.
        File.WriteAllText(prog & "RECORD.TXT", n & vbCrLf)
    End Sub

    ' Runs the action on the form of type T once it shows (for forms the program opens with ShowDialog).
    Private Sub Cuando(Of T As Form)(accion As Action(Of T))
        ' The typed action is wrapped for the list. Revisar matches the exact type, so only a form
        ' of type T reaches the CType.
        pendientes.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) accion(CType(f, T))))
        If reloj Is Nothing Then reloj = New Timer With {.Interval = 200}
        ' Start on a running timer only keeps it running, so each call can start it.
        reloj.Start()
    End Sub

    ''' <summary>
    ''' This handler runs only while a message loop is pumping. That is why a form opened with
    ''' ShowDialog can be handled while the click that opened it has not returned.
    ''' </summary>
    Private Sub Revisar(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms
            ' The match is by exact type, not by subclass, and a form not yet visible waits for a
            ' later tick.
            Dim i = pendientes.FindIndex(Function(p) p.Key Is f.GetType() AndAlso f.Visible)
            If i >= 0 Then
                Dim accion = pendientes(i).Value
                ' The entry is removed before the action runs, so it is spent even if the action
                ' throws or blocks on a dialog.
                pendientes.RemoveAt(i)
                accion(f)
                ' The action may open or close forms, which changes OpenForms, so the loop stops
                ' after one action; two pending forms take two ticks.
                Exit For
            End If
        Next
    End Sub

    <TearDown>
    Public Sub Cerrar()
        ' Clears leftovers so an action never fires on a form of the next test.
        pendientes.Clear()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            ' Closes only forms from the program's assembly, so forms from other assemblies are
            ' left open.
            If f.GetType().Assembly Is GetType(duro01).Assembly Then f.Close()
        Next
        With Mironix.My.MyProject.Forms
            ' Setting a My.Forms default instance to Nothing disposes it, so the next test's
            ' access builds a fresh form.
            .duro01 = Nothing : .duro02 = Nothing : .duro03 = Nothing : .duro04 = Nothing : .duro05 = Nothing
        End With
    End Sub

    <Test>
    Public Sub M1_LlaveIncorrectaRechazadaYDemoDescuentaAccesos()
        Dim prog = Carpetas.Preparar("M1")
        Dim f = Mironix.My.MyProject.Forms.duro01
        f.Show()
        ' The OK answers the box that asks to try again after the first key.
        Dialogos.Responder("OK")
        f.Text1.Text = "123456789"
        f.Command1.PerformClick()
        Assert.IsTrue(Dialogos.Dijo("Desea intentar de nuevo"))
        Assert.IsFalse(File.Exists(prog & "SUBS10.TXT"))
        Dim vioEmpresas = False
        ' Registered before the second click because duro02 opens inside it, and the action closes
        ' it so the click can return.
        Cuando(Of duro02)(Sub(d)
                              vioEmpresas = True
                              d.Close()
                          End Sub)
        f.Text1.Text = "571026000"
        f.Command1.PerformClick()
        Assert.IsTrue(Dialogos.Dijo("LE QUEDAN  29 ACCESOS"))
        Assert.IsTrue(vioEmpresas)
        ' After this one access SUBS10.TXT holds 1, while the box reported 29 accesses left.
        Assert.AreEqual("1", File.ReadAllText(prog & "SUBS10.TXT").Trim())
    End Sub

    <Test>
    Public Sub M2_ObtenerClaveRechazadaNoCambiaLaClave()
        Dim prog = Carpetas.Preparar("M2")
        Dim f = Mironix.My.MyProject.Forms.duro01
        f.Show()
        f.Text1.Text = "123"
        f.Command3.PerformClick()
        ' Command3 with "123" must leave the text, the form enabled and no clave.txt.
        Assert.AreEqual("123", f.Text1.Text)
        Assert.IsTrue(f.Enabled)
        Assert.IsFalse(File.Exists(prog & "clave.txt"))
        StringAssert.Contains("payroll-vendor.example", File.ReadAllText(prog & "DIURL.TXT"))
    End Sub

    <Test>
    Public Sub M3_UrlRecuperacionYCarpetaExterna()
        Dim prog = Carpetas.Preparar("M3")
        Dim f = Mironix.My.MyProject.Forms.duro01
        f.Show()
        ' The "=" answer types the address into the input box that Command10 raises and presses
        ' OK.
        Dialogos.Responder("=http://www.ejemplo.test")
        f.Command10.PerformClick()
        StringAssert.Contains("http://www.ejemplo.test", File.ReadAllText(prog & "DIURL.TXT"))
        File.WriteAllText(prog & "duro0111.txt", "1")
        f.Command38.PerformClick()
        Assert.IsFalse(File.Exists(prog & "duro0111.txt"))
        f.TextBox2.Text = "/tmp/pruebas-mironix/externa\"
        ' OnKeyPress is protected, so reflection raises KeyPress with character 13, as pressing
        ' Enter in the box would.
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.TextBox2, {New KeyPressEventArgs(ChrW(13))})
        StringAssert.StartsWith("/tmp/pruebas-mironix/externa\", File.ReadAllText(prog & "PATH5.TXT"))
        ' Accepting the folder hides duro01.
        Assert.IsFalse(f.Visible)
    End Sub

    <Test>
    Public Sub M4_EscogerEmpresaAbreLaPantallaPrincipal()
        Dim prog = Programa("M4")
        Empresa(prog, 1, "EMPRESA UNO")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        ' Each list item is a space, the company number, three spaces and the name, padded; hence
        ' the TrimEnd.
        Assert.AreEqual(" 1   EMPRESA UNO", d.List1.Items(0).ToString().TrimEnd())
        d.List1.SelectedIndex = 0
        d.Command8.PerformClick()
        Assert.AreEqual("1", File.ReadAllText(prog & "MCIA.TXT").Trim())
        Dim m = Mironix.My.MyProject.Forms.duro05
        Assert.IsTrue(m.Visible)
        StringAssert.Contains("EMPRESA UNO", m.Text1.Text)
    End Sub

    <Test>
    Public Sub M5_AltaDeEmpresaConElPatronDelSua()
        Dim prog = Programa("M5")
        ' The returned path of the SUA database is what duro04's Text6 receives.
        Dim mdb = SuaPrueba.Crear(prog & "sua/", "INSERT INTO PATRON VALUES ('Y5410001101','COMERCIAL DEL NORTE SA','CALLE 1','MERIDA','CNO010101AB1','3')")
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        d.List1.SelectedIndex = 0
        ' Queued before Command4, which opens duro04 with ShowDialog and does not return until
        ' Command3 closes it.
        Cuando(Of duro04)(Sub(a)
                              a.Text6.Text = mdb
                              a.Command9.PerformClick()
                              a.List1.SelectedIndex = 0
                              ' The list has no double-click method, so OnDoubleClick is raised by
                              ' reflection to take the first employer row.
                              GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(a.List1, {EventArgs.Empty})
                              a.Text9.Text = "C:\Cobranza\sua\"
                              a.Command3.PerformClick()
                          End Sub)
        d.Command4.PerformClick()
        Dim cia = File.ReadAllText(prog & "CIA1.TXT")
        StringAssert.StartsWith("COMERCIAL DEL NORTE SA", cia)
        ' Zero-based offsets: the RFC fills characters 58-69 of the record and the employer number
        ' 86-96.
        Assert.AreEqual("CNO010101AB1", cia.Substring(57, 12))
        Assert.AreEqual("Y5410001101", cia.Substring(85, 11))
        Assert.AreEqual("1", File.ReadAllText(prog & "RECORD.TXT").Trim())
        Assert.AreEqual("1", File.ReadAllText(prog & "MCIA.TXT").Trim())
        StringAssert.StartsWith("C:\Cobranza\sua\", File.ReadAllText(prog & "SUADOS1.TXT"))
        Assert.AreEqual(" 1   COMERCIAL DEL NORTE SA", d.List1.Items(0).ToString().TrimEnd())
    End Sub

    <Test>
    Public Sub M6_EmpresaDePruebaDesdeLasPlantillas()
        Dim prog = Programa("M6")
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        d.List1.SelectedIndex = 0
        ' Button4 is pressed before Command3, and then duro04 is left.
        Cuando(Of duro04)(Sub(a)
                              a.Button4.PerformClick()
                              a.Command3.PerformClick()
                          End Sub)
        d.Command4.PerformClick()
        ' The new company's employees and departments must equal the PR templates byte for byte.
        Assert.AreEqual(File.ReadAllText(prog & "PRMSTNOM.TXT"), File.ReadAllText(prog & "MSTNOM1.TXT"))
        Assert.AreEqual(File.ReadAllText(prog & "PRMSTDEP.TXT"), File.ReadAllText(prog & "MSTDEP1.TXT"))
        Assert.AreEqual("1", File.ReadAllText(prog & "RECORD.TXT").Trim())
        StringAssert.StartsWith(" 1   EMPRESA DE PRUEBA SA DE CV", d.List1.Items(0).ToString())
    End Sub

    <Test>
    Public Sub M7_BorrarEmpresaYSusArchivos()
        Dim prog = Programa("M7")
        NominaPrueba.Empresa(prog)
        Empresa(prog, 1, "EMPRESA UNO")
        File.WriteAllText(prog & "MSTNOM1.TXT", New String("x"c, 600))
        Directory.CreateDirectory(prog & "RESPALDO")
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        d.List1.SelectedIndex = 0
        ' Answers are taken in the order the boxes appear: the confirmation phrase typed into the
        ' input box, then OK, then OK.
        Dialogos.Responder("=BORRAR LOS DATOS DE LA EMPRESA", "OK", "OK")
        d.Command3.PerformClick()
        Assert.IsTrue(Dialogos.Dijo("EMPRESA Y ARCHIVOS ELIMINADOS"))
        ' None of the company's files stays (the company's settings as the program writes them, its employees).
        Dim quedan = {"CIA", "SUADOS", "DIAREN", "GRAEXE", "PERCEA", "PERCEB", "DEDUCA", "DEDUCB", "CFCIA", "SUPRO", "FEDIA", "SEMANA", "GENPRE", "FINIQ", "MSTNOM"}
        ' Each name is checked as company 1's file, name & "1.TXT"; none may remain.
        CollectionAssert.IsEmpty(quedan.Where(Function(n) File.Exists(prog & n & "1.TXT")))
        Assert.AreEqual(0, d.List1.Items.Cast(Of Object).Count(Function(i) i.ToString().Contains("EMPRESA UNO")))
    End Sub

    <Test>
    Public Sub M8_EjercicioDeTodasLasEmpresasYSusTablas()
        Dim prog = Programa("M8")
        Dim datos = DatosAparte(prog)
        Empresa(datos, 1, "EMPRESA UNO")
        Empresa(datos, 2, "EMPRESA DOS")
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        Dialogos.Responder("=2026")
        d.Command5.PerformClick()
        ' 2026 is refused, so no year file is written.
        Assert.IsFalse(File.Exists(datos & "FEDIA1.TXT"))
        Dialogos.Responder("=2025")
        d.Command5.PerformClick()
        Assert.AreEqual("01012025", File.ReadAllText(datos & "FEDIA1.TXT").Substring(0, 8))
        Assert.AreEqual("01012025", File.ReadAllText(datos & "FEDIA2.TXT").Substring(0, 8))
        ' The year's tables are copied from the program folder into the data folder.
        Assert.AreEqual(File.ReadAllText(prog & "TAR125.TXT"), File.ReadAllText(datos & "TAR125.TXT"))
        Assert.AreEqual(File.ReadAllText(prog & "UMA25.TXT"), File.ReadAllText(datos & "UMA25.TXT"))
    End Sub

    <Test>
    Public Sub M8_EjercicioDesdeLaPantallaPrincipal()
        Dim prog = Programa("M8b")
        Dim datos = DatosAparte(prog)
        Empresa(datos, 1, "EMPRESA UNO")
        File.WriteAllText(datos & "FEDIA1.TXT", "01012024" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        ' Queued before the form shows, and used strictly in the order the boxes appear.
        Dialogos.Responder("=248.93", "OK", "=278.80")
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        ' A Label has no PerformClick, so its protected OnClick is raised by reflection.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m.Label19, {EventArgs.Empty})
        Assert.AreEqual("2025", m.ListBox2.Items(m.ListBox2.Items.Count - 1).ToString())
        ' The last year, 2025, is chosen and opened with a double click, as a user would.
        m.ListBox2.SelectedIndex = m.ListBox2.Items.Count - 1
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m.ListBox2, {EventArgs.Empty})
        StringAssert.EndsWith("2025", File.ReadAllText(datos & "FEDIA1.TXT").TrimEnd())
        Assert.AreEqual(File.ReadAllText(prog & "TAR125.TXT"), File.ReadAllText(datos & "TAR125.TXT"))
        ' The same figure the main screen shows in M11 for 2025.
        Assert.AreEqual("113.14", m.Text6.Text)
    End Sub

    <Test>
    Public Sub M9_VuelveALaCarpetaDeDatosLocal()
        Dim prog = Programa("M9")
        Dim datos = DatosAparte(prog)
        ' A company is chosen in MCIA.TXT so that returning to the local folder can be seen
        ' resetting it.
        File.WriteAllText(prog & "MCIA.TXT", "3" & vbCrLf)
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        StringAssert.StartsWith(datos.TrimEnd("/"c), d.TextBox1.Text)
        Dialogos.Responder("OK")
        d.Button3.PerformClick()
        ' The local folder in the program's form: "/tmp/M9/" becomes "/tmp/M9\".
        Dim local = prog.TrimEnd("/"c) & "\"
        Assert.AreEqual(local, File.ReadAllText(prog & "PATH5.TXT").Trim())
        Assert.AreEqual(local, d.TextBox1.Text)
        StringAssert.StartsWith("0", File.ReadAllText(prog & "MCIA.TXT"))
    End Sub

    <Test>
    Public Sub M10_CarpetaDelSuaParaTodasLasEmpresas()
        Dim prog = Programa("M10")
        Empresa(prog, 1, "EMPRESA UNO")
        Empresa(prog, 2, "EMPRESA DOS")
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        ' One typed folder is written into every company's SUADOS file.
        Dialogos.Responder("=D:\SUA\")
        d.Button2.PerformClick()
        StringAssert.StartsWith("D:\SUA\", File.ReadAllText(prog & "SUADOS1.TXT"))
        StringAssert.StartsWith("D:\SUA\", File.ReadAllText(prog & "SUADOS2.TXT"))
    End Sub

    <Test>
    Public Sub M11_CargaDeLaPantallaPrincipal()
        Dim prog = Programa("M11")
        Empresa(prog, 1, "EMPRESA UNO")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        ' The templates serve as company 1's departments and employees.
        File.Copy(prog & "PRMSTDEP.TXT", prog & "MSTDEP1.TXT")
        File.Copy(prog & "PRMSTNOM.TXT", prog & "MSTNOM1.TXT")
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        Assert.AreEqual("113.14", m.Text6.Text)
        Assert.AreEqual("278.8", m.Text7.Text)
        Assert.AreEqual("3", m.Text10.Text.Trim())
        Assert.IsTrue(Directory.Exists(prog & "RESPALDO"))
        ' Loading leaves no duro05 marker file behind.
        Assert.IsEmpty(Directory.GetFiles(prog, "duro05*"))
    End Sub

    <Test>
    Public Sub M11_UmiUmaInfYZoom()
        Dim prog = Programa("M11c")
        Empresa(prog, 1, "EMPRESA UNO")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        Dim m = Mironix.My.MyProject.Forms.duro05
        m.Show()
        ' The answers must follow the click order: 101.50 goes to Button2, 120.00 to Button1 and 2
        ' to Button3.
        Dialogos.Responder("=101.50", "=120.00", "=2")
        m.Button2.PerformClick()
        m.Button1.PerformClick()
        m.Button3.PerformClick()
        ' Amounts are kept in hundredths: 101.50 is stored as 10150.
        Assert.AreEqual(10150, Val(File.ReadAllText(prog & "MIN325.TXT")))
        Assert.AreEqual(12000, Val(File.ReadAllText(prog & "UMA25.TXT")))
        StringAssert.StartsWith(" 1.2", File.ReadAllText(prog & "SIZE.TXT"))
        ' 467 × 1.2 = 560.4, and CInt rounds it to 560.
        Assert.AreEqual(CInt(467 * 1.2), m.ClientSize.Height)
    End Sub

    <Test>
    Public Sub M11_RecuperaEmpleadosDeUnaSalidaRepentina()
        Dim prog = Programa("M11b")
        Empresa(prog, 1, "EMPRESA UNO")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        File.Copy(prog & "PRMSTDEP.TXT", prog & "MSTDEP1.TXT")
        Directory.CreateDirectory(prog & "RESPALDO")
        File.Copy(prog & "PRMSTNOM.TXT", prog & "RESPALDO/MSTNOM1.TXT")
        ' A 600-byte record of '?' stands for an employee file left broken; the load must restore
        ' the RESPALDO copy.
        File.WriteAllText(prog & "MSTNOM1.TXT", New String("?"c, 600))
        Mironix.My.MyProject.Forms.duro05.Show()
        Assert.IsTrue(Dialogos.Dijo("EL SISTEMA SE RECUPERO DE UNA SALIDA REPENTINA"))
        Assert.AreEqual(File.ReadAllText(prog & "PRMSTNOM.TXT"), File.ReadAllText(prog & "MSTNOM1.TXT"))
    End Sub

    <Test>
    Public Sub M12_ManualMuestraElTema()
        Dim prog = Programa("M12")
        Dim lineas = File.ReadAllLines(prog & "LEEME.TXT")
        ' Each line becomes an 80-character fixed record, joined with no line breaks; PadRight
        ' does not cut longer lines.
        File.WriteAllText(prog & "MANUAL.TXT", String.Concat(lineas.Select(Function(l) l.PadRight(80))))
        Dim a = Mironix.My.MyProject.Forms.duro03
        a.Show()
        ' 41 entries at first; double-clicking the second shows its topic, 11 lines headed by
        ' ENTRAR EMPRESA.
        Assert.AreEqual(41, a.List1.Items.Count)
        a.List1.SelectedIndex = 1
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(a.List1, {EventArgs.Empty})
        StringAssert.Contains("ENTRAR EMPRESA", a.List1.Items(0).ToString())
        Assert.AreEqual(11, a.List1.Items.Count)
    End Sub

    ' The manual printed keeps, on each page, its heading with the page number and its last lines.
    <Test>
    Public Sub M12_ManualImpresoCompleto()
        Dim prog = Programa("M12i")
        ' 120 lines of the manual, enough for the three pages checked below.
        Dim lineas = File.ReadAllLines(prog & "LEEME.TXT").Take(120).ToArray()
        File.WriteAllText(prog & "MANUAL.TXT", String.Concat(lineas.Select(Function(l) l.PadRight(80))))
        ' Taken one second before the print, as the earliest time passed to NominaPrueba.Impreso.
        Dim desde = Date.Now.AddSeconds(-1)
        Dim a = Mironix.My.MyProject.Forms.duro03
        a.Show()
        a.Command1.PerformClick()
        Dim texto = NominaPrueba.Impreso(desde, "MANUAL DE OPERACION", 120)
        For hoja = 1 To 3
            StringAssert.Contains("HOJA NO. " & hoja, texto)
        Next
        ' The last non-blank line must be printed too, so the final page is not cut short.
        StringAssert.Contains(lineas.Last(Function(l) l.Trim() <> "").Trim(), texto)
    End Sub
End Class
