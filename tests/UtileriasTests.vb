''' <summary>
''' Drives the main screen (duro05) and its utility screens through their buttons, then checks what
''' they leave on disk, in the message log, in sent mail or in child processes. Each test builds its
''' own program folder, mostly through Principal, and writes the settings and published downloads
''' the screen reads before pressing anything. Screens that open modally from a button are driven by
''' a WinForms timer whose tick finds the visible form, stops itself and presses its buttons in
''' order. Work that runs outside the process (installers, browser, calculator, Descarga) is awaited
''' by polling a marker file or by sleeping, and is then killed with pkill.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class UtileriasTests

    ' A program folder with the settings duro01 makes (InicioYEmpresasTests.Programa) and a company with a year of payrolls
    ' (NominaPrueba), its SUA folder set: what the main screen (duro05) needs to load.
    Friend Shared Function Principal(nombre As String) As String
        Dim prog = InicioYEmpresasTests.Programa(nombre)
        NominaPrueba.AnioDePrueba(prog)
        File.WriteAllText(prog & "SUADOS1.TXT", "C:" & vbCrLf)
        Return prog
    End Function

    <Test>
    Public Sub M59_RespaldoCopiaTodoOLaEmpresa()
        Dim prog = Principal("M59")
        File.WriteAllText(prog & "MSTNOM11.TXT", "empresa 11")
        Dim reloj As New Timer With {.Interval = 200}
        ' When the backup screen shows: the company's files, all of them, then Salir.
        AddHandler reloj.Tick, Sub()
                                   ' ToList snapshots the open forms so that Salir closing the
                                   ' screen inside the loop does not change the collection being
                                   ' walked.
                                   For Each r In Application.OpenForms.OfType(Of Mironix.duro56)().ToList()
                                       ' The form instance can exist before it is shown; only a
                                       ' visible one is ready for clicks.
                                       If Not r.Visible Then Continue For
                                       ' The timer stops before the clicks, so a tick that fires
                                       ' while they run finds nothing left to repeat.
                                       reloj.Stop()
                                       r.Command2.PerformClick()
                                       r.Command1.PerformClick()
                                       r.Command3.PerformClick()
                                   Next
                               End Sub
        reloj.Start()
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        ' The backup screen opens from here and is driven by the timer above; the asserts expect
        ' pagemp to hold only company 1's files and pagtot to hold every file, including company
        ' 11's MSTNOM and PATH5.
        f.Command10.PerformClick()
        f.Close()
        FileAssert.AreEqual(prog & "MSTNOM1.TXT", prog & "pagemp/MSTNOM1.TXT")
        FileAssert.Exists(prog & "pagemp/NOM251.TXT")
        FileAssert.DoesNotExist(prog & "pagemp/MSTNOM11.TXT")
        FileAssert.DoesNotExist(prog & "pagemp/PATH5.TXT")
        Assert.AreEqual("empresa 11", File.ReadAllText(prog & "pagtot/MSTNOM11.TXT"))
        FileAssert.Exists(prog & "pagtot/PATH5.TXT")
    End Sub

    <Test>
    Public Sub M60_DescargasActualizaYBajaLasTarifas()
        Dim prog = Carpetas.Preparar("M60")
        ' A data folder apart from the program folder: the settings (SIZE.TXT...) are read from it.
        Dim datos = prog & "datos/"
        Directory.CreateDirectory(datos)
        ' PATH5 names the data folder in quotes with a trailing backslash, and the settings are
        ' then expected in datos rather than in prog.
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
        ' ShowDialog blocks until duro58 closes, so the timer's clicks on duro60 are the only
        ' thing that moves the test on.
        Mironix.My.MyProject.Forms.duro58.ShowDialog()
        ' Stops the timer in case duro60 never showed, so it does not go on to a later test.
        reloj.Stop()
        Assert.AreEqual("Actualizacion 2025.7", File.ReadAllText(prog & "leeme.txt"))
        Assert.AreEqual("tarifa 2025", File.ReadAllText(prog & "TAR125.TXT"))
        ' Exactly two messages are expected, one for each download: the update and the tariffs.
        Assert.AreEqual({"Descarga finalizada.", "Descarga finalizada."}, Dialogos.Mensajes.ToArray())
    End Sub

    ' The company's SUA (its folder in SUADOS, SUA version 2) holding these rows, for Importar Datos del SUA.
    Friend Shared Sub SuaDeLaEmpresa(prog As String, ParamArray filas() As String)
        ' The employer registration SUA files the workers under goes at column 86 of CIA (duro04's Text5).
        Dim cia = File.ReadAllText(prog & "CIA1.TXT")
        ' Replaces columns 86-105 of CIA: 85 characters are kept, then the 11-character
        ' registration padded with 9 spaces fills the 20-character field, and the rest resumes at
        ' offset 105.
        File.WriteAllText(prog & "CIA1.TXT", cia.Substring(0, 85) & "Y5410001101         " & cia.Substring(105))
        File.WriteAllText(prog & "VERSUA.TXT", " 2 " & vbCrLf)
        File.WriteAllText(prog & "INFO.TXT", "S" & vbCrLf)
        File.WriteAllText(prog & "SUADOS1.TXT", prog.Replace("/", "\") & "sua\" & vbCrLf)
        ' The rows are run after the SUA schema, so each INSERT must match its tables.
        SuaPrueba.Crear(prog & "sua/", filas)
    End Sub

    <Test>
    Public Sub M58_ImportarDatosDelSua()
        Dim prog = Principal("M58")
        SuaDeLaEmpresa(prog,
            "INSERT INTO PATRON VALUES ('Y5410001101','EMPRESA DE PRUEBA','CALLE UNO 1','MONTERREY','EPR850101AAA','II')",
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678901','PELA800101XX1','1','PELA800101MNLRPN01','PEREZ LOPEZ ANA MARIA',330.25,'2020-01-01','C1')",
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678902','GARL810202XX2','1','GARL810202HNLRZS02','GARCIA RUIZ LUIS',420.25,'2020-03-15','C1')",
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678903','SODE820303XX3','1','SODE820303MNLTZV03','SOTO DIAZ EVA',525,'2021-06-01','C1')",
            "INSERT INTO Asegura VALUES ('Y5410001101','98765432109','NUEV900909XX9','2','NUEV900909HNLVVN09','NUEVO INGRESO PEDRO',280.5,'2025-03-15','C2')",
            "INSERT INTO Afiliacion VALUES ('Y5410001101','98765432109','64000')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','12345678902','07','2025-06-01',0,450.5,'',0,'')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','12345678903','02','2025-07-31',0,0,'',0,'')")
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        ' Importar Datos del SUA: confirmed, then the new worker's key and department.
        Dialogos.Responder("OK", "=0301", "=02")
        f.Command36.PerformClick()
        f.Close()
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT")
        ' 2400 characters means four 600-byte records: the three employees already there plus the
        ' imported 0301.
        Assert.AreEqual(2400, mst.Length)
        Dim r = Function(n As Integer) mst.Substring(600 * n, 600)
        Assert.AreEqual({"0101", "0102", "0201", "0301"}, Enumerable.Range(0, 4).Select(Function(n) r(n).Substring(0, 4)).ToArray())
        ' The name spans two fields, 22 characters from column 6 and 15 from column 127, and the
        ' SUA's longer name must carry across both.
        StringAssert.StartsWith("PEREZ LOPEZ ANA MARIA", r(0).Substring(5, 22) & r(0).Substring(126, 15))
        Assert.AreEqual("      330.25", r(0).Substring(60, 12))
        ' 0102's movement 07 with 450.5 replaces the 420.25 from Asegura, right-aligned in 12
        ' characters at column 61.
        Assert.AreEqual("      450.50", r(1).Substring(60, 12))
        Assert.AreEqual("I", r(2).Substring(4, 1))
        ' 0201's movement 02 of 2025-07-31 is expected as "I" at column 5 and as 310725 at columns
        ' 117-122.
        Assert.AreEqual("310725", r(2).Substring(116, 6))
        StringAssert.StartsWith("0301ANUEVO INGRESO PEDRO", r(3))
        Assert.AreEqual("98765432109", r(3).Substring(37, 11))
        Assert.AreEqual("02", r(3).Substring(141, 2))
        ' The Afiliacion value for the new worker lands at column 501.
        Assert.AreEqual("64000", r(3).Substring(500, 5))
        ' The import's and the merge's busy markers (duro052<cia>, duro05<cia>) are gone: the next import doesn't wait on them.
        Assert.IsEmpty(Directory.GetFiles(prog, "duro05*"))
        FileAssert.AreEqual(prog & "MSTNOM1.TXT", prog & "RESPALDO/MSTNOM1.TXT")
    End Sub

    <Test>
    Public Sub M60_InstaladorSeDescargaYArranca()
        Dim prog = Principal("M60b")
        File.WriteAllText(prog & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        Directory.CreateDirectory(prog & "descargas")
        ' The downloads folder is expected under USERPROFILE; the trailing slash is trimmed so the
        ' path joins cleanly.
        Environment.SetEnvironmentVariable("USERPROFILE", prog.TrimEnd("/"c))
        Dim marca = prog & "descargas/instalado.txt"
        DescargaTests.Publicar("insnp.zip")
        Using zip = Compression.ZipFile.Open("/tmp/ftp-mironix/insnp.zip", Compression.ZipArchiveMode.Update)
            ' The published zip gets a setup.exe that the test expects to create the marker file
            ' when run.
            Compression.ZipFileExtensions.CreateEntryFromFile(zip, DescargaTests.Instalador(prog & "fuente", marca), "setup.exe")
        End Using
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        Dialogos.Responder("OK")
        f.Button7.PerformClick()
        ' The installer runs as another process, so the marker is polled for up to 100 × 100 ms,
        ' 10 seconds.
        For espera = 1 To 100
            If File.Exists(marca) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        FileAssert.Exists(prog & "descargas/insnp/setup.exe")
        FileAssert.Exists(marca)
        ' Starting the installer is expected to close and dispose the main screen.
        Assert.IsTrue(f.IsDisposed)
    End Sub

    ' A damaged download of the installer, from the main screen and from the downloads screen: the unzip's message
    ' shows, and the setup.exe an earlier download left in the folder isn't started in its place.
    <Test>
    Public Sub M60_InstaladorDanadoNoArrancaElAnterior()
        Dim prog = Principal("M60c")
        File.WriteAllText(prog & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        Environment.SetEnvironmentVariable("USERPROFILE", prog.TrimEnd("/"c))
        Dim marca = prog & "descargas/instalado.txt"
        Dim anterior = DescargaTests.Instalador(prog & "fuente", marca)
        ' A stale setup.exe goes in each folder, one per download path, so starting either one
        ' would write the marker.
        For Each carpeta In {"insnp", "insnp1"}
            Directory.CreateDirectory(prog & "descargas/" & carpeta)
            File.Copy(anterior, prog & "descargas/" & carpeta & "/setup.exe")
        Next
        DescargaTests.Publicar("insnp.zip")
        DescargaTests.Publicar("descargas.zip")
        ' Both published zips are overwritten with plain text, so unzipping fails.
        File.WriteAllText("/tmp/ftp-mironix/insnp.zip", "no es un zip")
        File.WriteAllText("/tmp/ftp-mironix/descargas.zip", "no es un zip")
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.Button7.PerformClick()
        Dim g = Mironix.My.MyProject.Forms.duro60
        g.Show()
        g.Button1.PerformClick()
        g.Close()
        f.Close()
        ' Three seconds give a wrongly started installer time to write the marker before its
        ' absence is checked.
        Threading.Thread.Sleep(3000)
        FileAssert.DoesNotExist(marca)
        ' Two unzip messages are expected, one from the main screen and one from the downloads
        ' screen.
        Assert.AreEqual(2, Dialogos.Mensajes.Where(Function(m) m.Contains("Central Directory")).Count(), String.Join(" | ", Dialogos.Mensajes))
    End Sub

    <Test>
    Public Sub M57_PaginaWebYCalculadora()
        Dim prog = Principal("M57")
        File.WriteAllText(prog & "DIURL.TXT", "http://www.ejemplo.test/nomina3" & vbCrLf)
        ' The desktop's browser, for xdg-open: it notes the address it was given.
        File.WriteAllText(prog & "navegador", "#!/bin/sh" & vbLf & "echo ""$1"" > " & prog & "pagina.txt" & vbLf)
        Process.Start("chmod", "+x " & prog & "navegador").WaitForExit()
        ' BROWSER points the desktop's opener at the script instead of a real browser.
        Environment.SetEnvironmentVariable("BROWSER", prog & "navegador")
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.ToolStripMenuItem9.PerformClick()
        f.Close()
        For espera = 1 To 100
            If File.Exists(prog & "pagina.txt") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.AreEqual("http://www.ejemplo.test/nomina" & vbLf, File.ReadAllText(prog & "pagina.txt"))
        ' The calculator button waits until the calculator is closed: here, three seconds after it shows.
        Dim g = Mironix.My.MyProject.Forms.duro06
        g.Show()
        ' After 3 seconds the shell kills child processes of this test named exactly xcalc, which
        ' ends the calculator the button waits on.
        Process.Start("/bin/sh", "-c ""sleep 3; pkill -x -P " & Process.GetCurrentProcess().Id & " xcalc""")
        Dim reloj = Stopwatch.StartNew()
        g.Command40.PerformClick()
        reloj.Stop()
        g.Close()
        ' 2900 rather than 3000 leaves slack for the sleep and the process start.
        Assert.GreaterOrEqual(reloj.ElapsedMilliseconds, 2900)
    End Sub

    <Test>
    Public Sub M61_SalirEnviaElCorreoDeSalida()
        Dim prog = Principal("M61")
        ' The company's name, sender and its password (CFCIA columns 69, 729 and 709: duro77's boxes).
        File.WriteAllText(prog & "CFCIA1.TXT", (Space(68) & "EMPRESA DE PRUEBA SA DE CV").PadRight(708) & "secreto".PadRight(20) & "nominas@gmail.com".PadRight(30) & Space(20))
        ' One second earlier than now keeps a mail written in the same second as the start inside
        ' the filter.
        Dim inicio = Date.Now.AddSeconds(-1)
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.ToolStripMenuItem1.PerformClick()
        Assert.IsTrue(f.IsDisposed)
        ' Only mails written since the start that have the exit subject count, so mails left by
        ' other tests are ignored.
        Dim correos = Directory.GetFiles("/tmp/correo-prueba", "*.eml").Where(Function(c) File.GetLastWriteTime(c) >= inicio).
            Select(Function(c) File.ReadAllText(c)).Where(Function(t) t.Contains("Subject: Salida del sistema")).ToArray()
        Assert.AreEqual(1, correos.Length)
        StringAssert.StartsWith("X-Login: nominas@gmail.com", correos(0))
        StringAssert.Contains("To: nominas@gmail.com", correos(0))
        StringAssert.Contains("EMPRESA DE PRUEBA SA DE CV", correos(0))
    End Sub

    <Test>
    Public Sub M60_ActualizarElSistemaArrancaLasDescargas()
        Dim prog = Principal("M60c")
        File.WriteAllText(prog & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        ' The program folder holds the libraries the program ships; the update brings the download program (Descarga's build).
        For Each dll In Directory.GetFiles(Carpetas.Binarios, "*.dll")
            ' The downloaded descarga.exe needs the program's libraries next to it to run from
            ' prog.
            File.Copy(dll, prog & Path.GetFileName(dll))
        Next
        DescargaTests.Publicar("descarga.zip")
        Using zip = Compression.ZipFile.Open("/tmp/ftp-mironix/descarga.zip", Compression.ZipArchiveMode.Update)
            For Each archivo In {"descarga.exe", "descarga.exe.config"}
                Compression.ZipFileExtensions.CreateEntryFromFile(zip, Path.Combine(Carpetas.Binarios, archivo), archivo)
            Next
        End Using
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.Command11.PerformClick()
        Assert.IsTrue(f.IsDisposed)
        FileAssert.AreEqual(Path.Combine(Carpetas.Binarios, "descarga.exe"), prog & "descarga.exe")
        ' Descarga runs (mono ./descarga.exe, a child of this process): it is closed here.
        Threading.Thread.Sleep(3000)
        ' pkill matches the full command line of this process's children; exit code 0 means a
        ' descarga.exe was found running and signalled.
        Dim descarga = Process.Start(New ProcessStartInfo("pkill", "-P " & Process.GetCurrentProcess().Id & " -f descarga.exe") With {.UseShellExecute = False})
        descarga.WaitForExit()
        Assert.AreEqual(0, descarga.ExitCode)
    End Sub
End Class
