''' <summary>
''' Tests the downloads program in two ways. Some tests start it from its real entry point, with
''' Application.Run, and use a WinForms Timer to press buttons while the message loop runs. Others
''' show the duropag2 screen directly and click its buttons in the test thread. Every download comes
''' from a local FTP server on port 21 that serves the Servidas folder, and Publicar must put each
''' zip there before the button that fetches it is pressed. Instalador builds a small executable
''' with Reflection.Emit that goes into a zip, and Dialogos.Mensajes collects the messages the
''' screens show so each test can check them.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class DescargaTests
    ' The folder the FTP stand-in (stubs/ftp.py) serves as files.example.
    Private Const Servidas As String = "/tmp/ftp-mironix"

    <Test>
    Public Sub D1_ConexionAbreLasDescargas()
        Carpetas.Preparar("D1")
        Dim estados As New List(Of String)
        Dim clics = 0, vueltas = 0
        ' A WinForms Timer ticks on the thread that Application.Run pumps, so the handler can
        ' inspect and click forms; 50 ticks of 200 ms are about 10 s.
        Dim reloj As New Timer With {.Interval = 200}
        ' From the start: each time the downloads screen shows, note the start form's state and close the screen;
        ' then press Reintentar, next Entrar, and at last Salir (also after 10 s without the screen).
        AddHandler reloj.Tick, Sub()
                                   vueltas += 1
                                   Dim inicio = Application.OpenForms.OfType(Of Global.Descarga.duropag3)().FirstOrDefault()
                                   Dim descargas = Application.OpenForms.OfType(Of Global.Descarga.duropag2)().FirstOrDefault(Function(f) f.Visible)
                                   ' Before the start form exists there is nothing to do on this
                                   ' tick.
                                   If inicio Is Nothing Then
                                   ElseIf descargas IsNot Nothing Then
                                       estados.Add(inicio.lblEstado.Text)
                                       descargas.Close()
                                   ElseIf estados.Count = 3 OrElse vueltas > 50 Then
                                       inicio.BeginInvoke(New MethodInvoker(AddressOf inicio.Command2.PerformClick))
                                   ElseIf clics < estados.Count Then
                                       clics += 1
                                       inicio.BeginInvoke(New MethodInvoker(AddressOf If(clics = 1, inicio.Command1, inicio.Command3).PerformClick))
                                   End If
                               End Sub
        reloj.Start()
        ' Run blocks until the start form closes, so everything in between is driven by the timer.
        Global.My.MyProject.Application.Run(New String() {})
        reloj.Stop()
        Assert.AreEqual({"CONECTADO!", "CONECTADO!", "CONECTADO!"}, estados.ToArray())
    End Sub

    <Test>
    Public Sub D2_DireccionUrlGuardaDiurl()
        Dim prog = Carpetas.Preparar("D2")
        Dim f = Global.My.MyProject.Forms.duropag2
        f.Show()
        Dialogos.Responder("=http://www.ejemplo.test")
        f.Command10.PerformClick()
        f.Close()
        StringAssert.Contains("http://www.ejemplo.test", File.ReadAllText(prog & "DIURL.TXT"))
    End Sub

    <Test>
    Public Sub D3_TarifasDelAnoEnDatosYPrograma()
        Dim prog = Carpetas.Preparar("D3")
        Dim datos = prog & "datos/"
        Directory.CreateDirectory(datos)
        File.WriteAllText(prog & "PATH5.TXT", """" & prog & "datos\""" & vbCrLf)
        File.WriteAllText(datos & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        Dim f = Global.My.MyProject.Forms.duropag2
        f.Show()
        ' Button i downloads the tariffs of year 2022 + i: Button1 gets 2022, Button3 2023,
        ' Button4 2024 and Command1 2025.
        Dim botones = {f.Button1, f.Button3, f.Button4, f.Command1}
        For i = 0 To 3
            Dim aa = CStr(22 + i)
            ' For aa = "22" the last field is "22.00" padded to 10, so each year's file differs
            ' and a file copied for the wrong year would fail the check.
            Dim tarifa = "0.01".PadLeft(12) & "746.04".PadLeft(12) & "0.00".PadLeft(12) & (aa & ".00").PadLeft(10) & vbCrLf
            ' The zip is published before each click because the button fetches it from the server
            ' at that moment.
            Publicar("tari20" & aa & ".zip", "TAR1" & aa & ".TXT", tarifa, "SEG1" & aa & ".TXT", "0 0" & vbCrLf)
            botones(i).PerformClick()
            Assert.AreEqual(tarifa, File.ReadAllText(datos & "TAR1" & aa & ".TXT"), "datos 20" & aa)
            Assert.AreEqual(tarifa, File.ReadAllText(prog & "TAR1" & aa & ".TXT"), "programa 20" & aa)
            FileAssert.Exists(datos & "SEG1" & aa & ".TXT")
        Next
        f.Close()
        ' Exactly one message for each of the four downloads, and no others.
        Assert.AreEqual(Enumerable.Repeat("Descarga finalizada.", 4).ToArray(), Dialogos.Mensajes.ToArray())
    End Sub

    <Test>
    Public Sub D4_ActualizacionSeDescomprimeEnElPrograma()
        Dim prog = Carpetas.Preparar("D4")
        File.WriteAllText(prog & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        Publicar("mironix2.zip", "leeme.txt", "Actualizacion 2025.7")
        ' Both zips hold a leeme.txt with different text, so the second check only passes if the
        ' second extraction replaced the first file.
        Publicar("mironix4.zip", "leeme.txt", "Actualizacion1 2025.7")
        Dim f = Global.My.MyProject.Forms.duropag2
        f.Show()
        f.Command3.PerformClick()
        Assert.AreEqual("Actualizacion 2025.7", File.ReadAllText(prog & "leeme.txt"))
        f.Button2.PerformClick()
        Assert.AreEqual("Actualizacion1 2025.7", File.ReadAllText(prog & "leeme.txt"))
        f.Close()
        Assert.AreEqual({"Descarga finalizada.", "Descarga finalizada."}, Dialogos.Mensajes.ToArray())
    End Sub

    <Test>
    Public Sub D5_InstaladorSeDescargaYArranca()
        Dim prog = Carpetas.Preparar("D5")
        File.WriteAllText(prog & "DIURL.TXT", "http://www.ejemplo.test" & vbCrLf)
        Directory.CreateDirectory(prog & "descargas")
        ' USERPROFILE points at the program folder, so the installer is saved in its descargas
        ' subfolder, which the message below names.
        Environment.SetEnvironmentVariable("USERPROFILE", prog.TrimEnd("/"c))
        Dim marca = prog & "descargas/instalado.txt"
        Publicar("insnp.zip")
        ' Publicar writes only text entries, so the zip is reopened in Update mode to add the
        ' binary executable.
        Using zip = Compression.ZipFile.Open(Servidas & "/insnp.zip", Compression.ZipArchiveMode.Update)
            Compression.ZipFileExtensions.CreateEntryFromFile(zip, Instalador(prog & "fuente", marca), "insnp.exe")
        End Using
        Dim pulsado = False, vueltas = 0
        Dim reloj As New Timer With {.Interval = 200}
        ' From the start: press Descargar Instalador on the downloads screen; the program then ends by itself
        ' (else its start form is closed after 20 s).
        AddHandler reloj.Tick, Sub()
                                   vueltas += 1
                                   Dim inicio = Application.OpenForms.OfType(Of Global.Descarga.duropag3)().FirstOrDefault()
                                   Dim descargas = Application.OpenForms.OfType(Of Global.Descarga.duropag2)().FirstOrDefault(Function(f) f.Visible)
                                   ' pulsado makes sure Button5 is pressed only once, even if the
                                   ' screen stays visible for more ticks.
                                   If descargas IsNot Nothing AndAlso Not pulsado Then
                                       pulsado = True
                                       descargas.BeginInvoke(New MethodInvoker(AddressOf descargas.Button5.PerformClick))
                                   ElseIf vueltas = 100 AndAlso inicio IsNot Nothing Then
                                       inicio.Close()
                                   End If
                               End Sub
        reloj.Start()
        Global.My.MyProject.Application.Run(New String() {})
        reloj.Stop()
        ' The installer runs in another process, so the test polls for the marker file for up to
        ' 100 × 100 ms.
        For espera = 1 To 100
            If File.Exists(marca) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Less(vueltas, 100, "the program stayed open")
        StringAssert.Contains("descargas\insnp.exe", Dialogos.Mensajes(0))
        FileAssert.Exists(marca)
    End Sub

    ' A download that fails (the year's zip isn't on the server yet), on a folder where "Direccion Url" was never set:
    ' the screen says so and stays usable, and once the zip is there the same button downloads it.
    <Test>
    Public Sub D6_DescargaFallidaDejaLaPantallaActiva()
        Dim prog = Carpetas.Preparar("D6")
        ' Removing the year's zip makes the first click fail.
        File.Delete(Path.Combine(Servidas, "tari2025.zip"))
        Dim f = Global.My.MyProject.Forms.duropag2
        f.Show()
        f.Command1.PerformClick()
        Assert.IsTrue(f.Enabled)
        Assert.AreEqual("Descarga no completada", f.Text)
        ' With no PATH5.TXT in this folder, the tariff file is expected directly in the program
        ' folder.
        Dim tarifa = "0.01".PadLeft(12) & "746.04".PadLeft(12) & "0.00".PadLeft(12) & "25.00".PadLeft(10) & vbCrLf
        Publicar("tari2025.zip", "TAR125.TXT", tarifa)
        f.Command1.PerformClick()
        f.Close()
        Assert.AreEqual(tarifa, File.ReadAllText(prog & "TAR125.TXT"))
        ' Last is used because the failed attempt may have added earlier messages.
        Assert.AreEqual("Descarga finalizada.", Dialogos.Mensajes.Last())
    End Sub

    ' Puts a zip on the FTP stand-in, with these files (name, then text), starting the stand-in if it isn't running.
    Friend Shared Sub Publicar(nombre As String, ParamArray nombresYTextos() As String)
        Directory.CreateDirectory(Servidas)
        ' ZipFile.Open in Create mode raises an error if the file already exists, so any earlier
        ' copy is removed; File.Delete does nothing if the file is absent.
        File.Delete(Path.Combine(Servidas, nombre))
        Using zip = Compression.ZipFile.Open(Path.Combine(Servidas, nombre), Compression.ZipArchiveMode.Create)
            ' The arguments are read in pairs, name then text; an odd count makes nombresYTextos(i
            ' + 1) go past the end.
            For i = 0 To nombresYTextos.Length - 1 Step 2
                Using escritor As New StreamWriter(zip.CreateEntry(nombresYTextos(i)).Open())
                    escritor.Write(nombresYTextos(i + 1))
                End Using
            Next
        End Using
        ' The loop tries port 21 up to 50 times, 200 ms apart (about 10 s), and returns on the
        ' first connection. Only the first failure starts ftp.py serving Servidas, and later tries
        ' wait for it. If the server never answers, the sub returns without an error.
        For intento = 1 To 50
            Try
                Using cliente As New Net.Sockets.TcpClient("127.0.0.1", 21)
                End Using
                Exit Sub
            Catch ex As Net.Sockets.SocketException
                If intento = 1 Then Process.Start("/usr/bin/python3", Path.Combine(Carpetas.Binarios, "..", "stubs", "ftp.py") & " " & Servidas)
                Threading.Thread.Sleep(200)
            End Try
        Next
    End Sub

    ' A tiny installer (a .NET program, run by Mono) that only writes "instalado" into the file marca.
    Friend Shared Function Instalador(carpeta As String, marca As String) As String
        Directory.CreateDirectory(carpeta)
        Dim ensamblado = AppDomain.CurrentDomain.DefineDynamicAssembly(New Reflection.AssemblyName("insnp"), Reflection.Emit.AssemblyBuilderAccess.Save, carpeta)
        Dim tipo = ensamblado.DefineDynamicModule("insnp", "insnp.exe").DefineType("Instalador")
        Dim principal = tipo.DefineMethod("Main", Reflection.MethodAttributes.Public Or Reflection.MethodAttributes.Static, GetType(Void), Type.EmptyTypes)
        Dim il = principal.GetILGenerator()
        ' The marker path is written into the IL as a literal, so the executable needs no
        ' arguments: it pushes the path and "instalado", calls File.WriteAllText and returns.
        il.Emit(Reflection.Emit.OpCodes.Ldstr, marca)
        il.Emit(Reflection.Emit.OpCodes.Ldstr, "instalado")
        il.Emit(Reflection.Emit.OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(Reflection.Emit.OpCodes.Ret)
        tipo.CreateType()
        ' Setting Main as the entry point before Save makes the saved module a runnable
        ' executable.
        ensamblado.SetEntryPoint(principal)
        ensamblado.Save("insnp.exe")
        Return Path.Combine(carpeta, "insnp.exe")
    End Function
End Class
