' CFDI receipts (stamp, cancel, e-mail, reprint and monthly stamping, printed representation).
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CfdiTests
    Private Shared ReadOnly Datos As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "DatosH")

    ' Screen settings every form reads on load: SIZE (factors), COLOR (8 OLE colours), MCIA (company).
    Private Shared Function Programa(nombre As String) As String
        Dim prog = Carpetas.Preparar(nombre)
        File.WriteAllText(prog & "SIZE.TXT", "1,1" & vbCrLf)
        File.WriteAllText(prog & "COLOR.TXT", "16777215,0,0,16777215,0,16777215,0,0" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", """01""" & vbCrLf)
        Return prog
    End Function

    ' A company "01" from the demo templates the program ships (PRCIA, PRCFCIA, PRMSTDEP, PRMSTNOM), with the
    ' test certificate and key (made with Debian's openssl: SAT-like serial, key under password "12345678a"),
    ' PAC 1 (Comercio Digital), a gmail sender (the SMTP stand-in answers for smtp.gmail.com), employee 0001's
    ' address, and the settings the receipt forms read. duro51 reads the year's payroll NOMyy
    ' through NOMAS01.TXT; RECORD2/3/12 are what duro71 hands on (department, index, period).
    Friend Shared Function Empresa(nombre As String, ParamArray movimientos() As String) As String
        Dim prog = Programa(nombre)
        Dim csd = Sellos(nombre)
        For Each a In {"prueba.cer", "prueba.key"}
            File.Copy(Path.Combine(Datos, a), csd & a, True)
        Next
        File.Copy(prog & "PRCIA.TXT", prog & "CIA01.TXT")
        File.Copy(prog & "PRMSTDEP.TXT", prog & "MSTDEP01.TXT")
        Dim mst = File.ReadAllText(prog & "PRMSTNOM.TXT", Latin).ToCharArray()
        Poner(mst, 437, "maria@gmail.com")
        File.WriteAllText(prog & "MSTNOM01.TXT", New String(mst), Latin)
        Dim cf = File.ReadAllText(prog & "PRCFCIA.TXT", Latin).ToCharArray()
        Poner(cf, 504, (csd & "prueba.key").PadRight(55)) : Poner(cf, 559, (csd & "prueba.cer").PadRight(55))
        Poner(cf, 614, "12345678a".PadRight(35)) : Poner(cf, 649, "usuario@pac".PadRight(35)) : Poner(cf, 684, "clavepac".PadRight(25))
        Poner(cf, 709, "secreto".PadRight(20)) : Poner(cf, 729, "recibos@gmail.com".PadRight(30))
        File.WriteAllText(prog & "CFCIA01.TXT", New String(cf), Latin)
        For Each r In {"TIMILI01", "RECIBO", "GRAEXE01", "FALTAS", "FALTAS1", "GENPRE01", "LETRAS"}
            File.WriteAllText(prog & r & ".TXT", If(r = "TIMILI01", "1", "0") & vbCrLf)
        Next
        File.WriteAllText(prog & "INCDESP.TXT", """N""" & vbCrLf)
        File.WriteAllText(prog & "FONTS.TXT", "8.4,8.9,8.9,6.9,9.9,9.3,9.3,0,9,9.9" & vbCrLf)
        File.WriteAllText(prog & "FEDIA01.TXT", """151226""" & vbCrLf)
        File.WriteAllText(prog & "MIN126.TXT", "278.80" & vbCrLf)
        File.WriteAllText(prog & "PERCEA01.TXT", New String(" "c, 72), Latin)
        File.WriteAllText(prog & "PERCEB01.TXT", "Sueldo".PadRight(140), Latin)
        File.WriteAllText(prog & "DEDUCA01.TXT", New String(" "c, 84), Latin)
        File.WriteAllText(prog & "DEDUCB01.TXT", New String(" "c, 140), Latin)
        File.WriteAllText(prog & "RECORD2.TXT", "00" & vbCrLf)
        File.WriteAllText(prog & "RECORD3.TXT", """ 1""" & vbCrLf)
        File.WriteAllText(prog & "RECORD12.TXT", "261201261231" & vbCrLf)
        File.WriteAllText(prog & "NOM2601.TXT", String.Join("", movimientos), Latin)
        File.WriteAllText(prog & "NOMAS01.TXT", String.Join("", movimientos), Latin)
        Directory.CreateDirectory(prog & "RECCFD01")
        Return prog
    End Function

    ' The key and certificate go in a short folder: CFCIA holds their paths in 55 characters, and a longer path
    ' is refused ("RUTA MUY LARGA") whatever the checkout's folder is.
    Private Shared Function Sellos(nombre As String) As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "csd", nombre)).FullName & "/"
    End Function

    Private Shared ReadOnly Latin As Text.Encoding = Text.Encoding.GetEncoding(1252)

    ' A payroll record of the year (NOMyy, the layout of the payroll in process): key, period, days, salary,
    ' ISR (131), IMSS (144), department, start of employment (425), index.
    Friend Shared Function Movimiento(cve As String, ini As String, fin As String, sueldo As Double, isr As Double, imss As Double, dep As String) As String
        Dim r = New String(" "c, 600).ToCharArray()
        Poner(r, 1, cve & "0" & ini & fin) : Poner(r, 18, "    7.00")
        Poner(r, 36, sueldo.ToString("0.00").PadLeft(11))
        Poner(r, 131, isr.ToString("0.00").PadLeft(12)) : Poner(r, 144, imss.ToString("0.00").PadLeft(11)) : Poner(r, 191, dep) : Poner(r, 425, "150120") : Poner(r, 489, " 1") : Poner(r, 500, "1") : Poner(r, 600, "$")
        Return New String(r)
    End Function

    Private Shared Sub Poner(r As Char(), col As Integer, s As String)
        s.CopyTo(0, r, col - 1, s.Length)
    End Sub

    <Test>
    Public Sub M39_RepresentacionImpresaGeneraPdfConQr()
        Dim prog = Programa("M39")
        File.Copy(Path.Combine(Datos, "recibo-timbrado.xml"), prog & "0001_recibo.xml")
        Dim f = Mironix.My.MyProject.Forms.duro76
        f.Show()
        f.Text1.Text = prog & "0001_recibo.xml"
        f.Command5.PerformClick()
        f.Close()
        Assert.That(File.Exists(prog & "qrcode.jpg"), "CREAJPG no hizo qrcode.jpg del QRCODE.BMP")
        Dim pdf = prog & "0001_recibo.pdf"
        Assert.That(File.Exists(pdf), "no hay PDF")
        Dim texto = NominaPrueba.TextoPdf(pdf)
        StringAssert.Contains("6F0C1C1E-2B55-4C5A-9D8E-0E1F2A3B4C5D", texto)
        StringAssert.Contains("3120.50", texto)
        StringAssert.Contains("/DCTDecode", File.ReadAllText(pdf, Text.Encoding.GetEncoding(1252)))
    End Sub

    ' Where the SMTP stand-in (stubs/smtp_prueba.py) keeps the messages it receives.
    Const Buzon As String = "/tmp/correo-prueba"

    Private Shared Function Correos() As String()
        Return If(Directory.Exists(Buzon), Directory.GetFiles(Buzon, "*.eml"), {})
    End Function

    <Test>
    Public Sub M35_TimbrarCfdiGuardaXmlYPdfConQrYLosEnvia()
        Dim prog = Empresa("M35", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        Dim antes = Correos()
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        StringAssert.Contains("AL Dec", f.Label17.Text)
        StringAssert.DoesNotContain(Strings.Left(f.Label17.Text, 24) & " AL " & Strings.Left(f.Label17.Text, 24), f.Label17.Text)
        Dialogos.Responder("OK")
        f.Command19.PerformClick()
        ' The printed receipts (Graficos) draw the logo of the data folder, named with a backslash.
        File.WriteAllText(prog & "VACA.TXT", "2,2" & vbCrLf)
        File.WriteAllText(prog & "LINEAS.TXT", "55 44 50 80 55 13 16 0 13 0 0 9.9" & vbCrLf)
        File.WriteAllText(prog & "LINEAS4.TXT", "5 9.9 11 3" & vbCrLf)
        Dim desde = Now
        f.Button1.PerformClick()
        f.Close()
        Dim impreso = ""
        For i = 1 To 120
            Threading.Thread.Sleep(500)
            impreso = NominaPrueba.PdfsDesde(desde, "COMPROBANTE DE PERCEPCIONES")
            If impreso <> "" Then Exit For
        Next
        StringAssert.Contains("GARCIA LOPEZ MARIA", impreso)
        Dim xml = prog & "RECCFD01/0001_2026-12_1.xml"
        Assert.That(File.Exists(xml), String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        Dim doc As New Xml.XmlDocument()
        doc.Load(xml)
        Dim c = doc.DocumentElement
        Assert.AreEqual("1889.65", c.GetAttribute("Total"))
        Dim tfd = CType(c.GetElementsByTagName("tfd:TimbreFiscalDigital")(0), Xml.XmlElement)
        Assert.AreEqual(36, tfd.GetAttribute("UUID").Length)
        Assert.AreEqual(c.GetAttribute("Sello"), tfd.GetAttribute("SelloCFD"))
        Assert.That(File.Exists(prog & "RECCFD01/0002_2026-12_2.xml"))
        Dim pdf = prog & "RECCFD01/0001_2026-12_1.pdf"
        StringAssert.Contains(tfd.GetAttribute("UUID"), NominaPrueba.TextoPdf(pdf))
        StringAssert.Contains("/DCTDecode", File.ReadAllText(pdf, Latin))
        ' The next folio is kept, and the stamped records carry the mark that keeps a rerun from stamping them again.
        StringAssert.StartsWith("3", File.ReadAllText(prog & "NUCFD01.TXT"))
        Dim nom = File.ReadAllText(prog & "NOM2601.TXT", Latin)
        Assert.AreEqual("TT", nom.Substring(498, 1) & nom.Substring(600 + 498, 1))
        Dim nuevos = Correos().Except(antes).Select(Function(a) File.ReadAllText(a)).Where(Function(t) t.Contains("maria@gmail.com")).ToList()
        Assert.AreEqual(1, nuevos.Count)
        StringAssert.Contains("0001_2026-12_1.xml", nuevos(0))
        StringAssert.Contains("0001_2026-12_1.pdf", nuevos(0))
    End Sub
    ' A receipt of 30,000,000.00: its PDF words the total with no "Y" before the millions.
    <Test>
    Public Sub M35_TotalDeTreintaMillonesEnLetra()
        Dim prog = Empresa("M35m", Movimiento("0001", "071226", "131226", 30000100, 50, 50, "01"))
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Dialogos.Responder("OK")
        f.Command19.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        Dim texto = NominaPrueba.TextoPdf(prog & "RECCFD01/0001_2026-12_1.pdf")
        StringAssert.Contains("TREINTA MILLONES", texto, lista)
        Assert.IsFalse(Dialogos.Dijo("NO SE PUDO GENERAR EL PDF"), String.Join("|", Dialogos.Mensajes))
    End Sub
    ' Stamps the two receipts of the payroll through Timbrar CFDI, then leaves duro51 open.
    Private Shared Function Timbrados(nombre As String) As String
        Dim prog = Empresa(nombre, Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Dialogos.Responder("OK")
        f.Command19.PerformClick()
        Assert.That(File.Exists(prog & "RECCFD01/0001_2026-12_1.xml"))
        Return prog
    End Function

    ' Timbrar CFDI (Command19) with duro63's log closed as it shows; duro51's list afterwards.
    Private Shared Function TimbrarConElVisor() As String
        Dim visor = PantallaPrincipalTests.AlMostrarse(Of Mironix.duro63)(Sub(d) Return)
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Dialogos.Responder("OK")
        f.Command19.PerformClick()
        visor.Stop()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        Return lista
    End Function

    Private Shared Sub Elegir(f As Mironix.duro51, empleado As String)
        f.List1.SelectedIndex = f.List1.Items.Cast(Of String)().ToList().FindIndex(Function(i) i.EndsWith(empleado))
    End Sub

    <Test>
    Public Sub M36_CancelacionEnProduccionGuardaAcuseYQuitaLaMarca()
        Dim prog = Timbrados("M36")
        Dim f = Mironix.My.MyProject.Forms.duro51
        ' Against the test service (No = PRUEBAS) 0002's receipt keeps no _CANCEL companion, which would make every
        ' production run skip it as cancelled, and its payroll mark stays.
        Elegir(f, "0002")
        Dialogos.Responder("No")
        f.Command24.PerformClick()
        StringAssert.Contains("CFDI cancelado Empleado no. 0002", String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        Assert.IsFalse(File.Exists(prog & "RECCFD01/0002_2026-12_2_CANCEL.xml"))
        Elegir(f, "0001")
        Dialogos.Responder("Yes")
        f.Command24.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        Dim acuse = prog & "RECCFD01/0001_2026-12_1_CANCEL.xml"
        Assert.That(File.Exists(acuse), lista)
        Dim uuid = New Xml.XmlDocument()
        uuid.Load(prog & "RECCFD01/0001_2026-12_1.xml")
        StringAssert.Contains(CType(uuid.GetElementsByTagName("tfd:TimbreFiscalDigital")(0), Xml.XmlElement).GetAttribute("UUID"), File.ReadAllText(acuse))
        Dim nom = File.ReadAllText(prog & "NOM2601.TXT", Latin)
        Assert.AreEqual(" T", nom.Substring(498, 1) & nom.Substring(600 + 498, 1))
    End Sub
    <Test>
    Public Sub M37_ReenvioPorCorreoYReporteDeTimbrados()
        Dim prog = Timbrados("M37")
        Dim f = Mironix.My.MyProject.Forms.duro51
        Dim antes = Correos()
        Elegir(f, "0001")
        Dialogos.Responder("OK")
        f.Command23.PerformClick()
        Dim nuevos = Correos().Except(antes).Select(Function(a) File.ReadAllText(a)).Where(Function(t) t.Contains("maria@gmail.com")).ToList()
        Assert.AreEqual(1, nuevos.Count, String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        StringAssert.Contains("0001_2026-12_1.pdf", nuevos(0))
        File.Delete(prog & "RECCFD01/0002_2026-12_2.pdf")
        f.List1.SelectedIndex = -1
        Dialogos.Responder("OK")
        f.Command25.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        StringAssert.Contains("1889.65", lista)
        StringAssert.Contains("2189.3", lista)
        Assert.That(File.Exists(prog & "RECCFD01/0002_2026-12_2.pdf"), lista)
    End Sub
    ' An employee of the payroll that is missing from MSTNOM, last in NOMAS: the report, the resend and the
    ' cancellation each end (they used to go round at the end of the file for ever) and still do the others.
    <Test>
    Public Sub M37_EmpleadoQueFaltaEnMstnomNoDetieneReporteReenvioNiCancelacion()
        Dim prog = Timbrados("M37falta")
        Dim f = Mironix.My.MyProject.Forms.duro51
        File.AppendAllText(prog & "NOMAS01.TXT", Movimiento("0009", "071226", "131226", 1000, 0, 0, "01"), Latin)
        f.List1.SelectedIndex = -1
        Dialogos.Responder("OK")
        f.Command25.PerformClick()
        StringAssert.Contains("1889.65", String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        Dialogos.Responder("OK")
        f.Command23.PerformClick()
        Dialogos.Responder("Yes")
        f.Command24.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        Assert.That(File.Exists(prog & "RECCFD01/0002_2026-12_2_CANCEL.xml"), lista)
    End Sub

    ' Employees of the payroll out of MSTNOM's order (0002 before 0001), and 0003 gone from MSTNOM after his receipt was
    ' stamped: each employee's own receipt is reported, listed and mailed to him (none to 0003, who has no address now)
    ' and cancelled. The master search went on from the last match and, run off the end, took the last master record
    ' and address it had read: for 0003 and 0001, 0002's receipt was reported and mailed to 0002 again, and theirs were
    ' neither reported nor cancelled.
    <Test>
    Public Sub M37_EmpleadosFueraDeOrdenOQueFaltanEnMstnomTomanSuRecibo()
        Dim movs = {Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "01"),
                    Movimiento("0003", "071226", "131226", 1800, 120.4, 50.3, "01")}
        Dim prog = Empresa("M37ord", movs)
        Dim mst = File.ReadAllText(prog & "MSTNOM01.TXT", Latin).ToCharArray()
        Poner(mst, 600 + 437, "jose@gmail.com")
        File.WriteAllText(prog & "MSTNOM01.TXT", New String(mst), Latin)
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Dialogos.Responder("OK")
        f.Command19.PerformClick()
        Assert.That(File.Exists(prog & "RECCFD01/0003_2026-12_3.xml"), String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        File.WriteAllText(prog & "MSTNOM01.TXT", New String(mst, 0, 1200), Latin)
        File.WriteAllText(prog & "NOMAS01.TXT", movs(1) & movs(2) & movs(0), Latin)
        Dim antes = Correos()
        f.List1.SelectedIndex = -1
        Dialogos.Responder("OK")
        f.Command25.PerformClick()
        Dim reporte = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        Dialogos.Responder("OK")
        f.Command23.PerformClick()
        Dim enviados = String.Join(" | ", f.List2.Items.Cast(Of String)().Where(Function(i) i.Length = 4))
        Dialogos.Responder("Yes")
        f.Command24.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        StringAssert.Contains("1629.30 | ", reporte)
        StringAssert.Contains("1889.65 | ", reporte)
        Assert.AreEqual("0002 | 0003 | 0001", enviados)
        Dim nuevos = Correos().Except(antes).Select(Function(a) File.ReadAllText(a)).ToList()
        Assert.IsEmpty(nuevos.Where(Function(t) t.Contains("0003_2026-12")))
        StringAssert.Contains("0002_2026-12_2.pdf", nuevos.Single(Function(t) t.Contains("jose@gmail.com")))
        StringAssert.Contains("0001_2026-12_1.pdf", nuevos.Single(Function(t) t.Contains("maria@gmail.com")))
        For Each recibo In {"0001_2026-12_1", "0003_2026-12_3"}
            Assert.That(File.Exists(prog & "RECCFD01/" & recibo & "_CANCEL.xml"), lista)
        Next
    End Sub

    ' A department with no payroll (RECORD2 = 05, the payroll is all of 01): the report, the resend and the
    ' cancellation each say that it is not captured, instead of looking up an empty employee and ending as done.
    <Test>
    Public Sub M37_DepartamentoSinNominaNoSeHaCapturado()
        Dim prog = Empresa("M37dep", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        File.WriteAllText(prog & "RECORD2.TXT", "05" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        f.List1.SelectedIndex = -1
        For Each boton In {f.Command25, f.Command23, f.Command24}
            Dialogos.Mensajes.Clear()
            Dialogos.Responder(If(boton Is f.Command24, "Yes", "OK"))
            boton.PerformClick()
            Assert.IsTrue(Dialogos.Dijo("El Departamento 05 no se ha capturado"), boton.Name & ": " & String.Join("|", Dialogos.Mensajes))
        Next
        f.Close()
    End Sub

    ' Another station holds NOMAS open when the cancellation opens it: the busy message, and no duro513 marker left
    ' for every later cancellation to wait on for ever.
    <Test>
    Public Sub M36_CancelacionConNomasOcupadoNoDejaLaMarca()
        Dim prog = Empresa("M36o", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Using otro = Carpetas.Ocupado(prog & "NOMAS01.TXT")
            Dialogos.Responder("No")
            f.Command24.PerformClick()
        End Using
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(File.Exists(prog & "duro51301.txt"))
    End Sub

    ' Loading a stamping screen decrypts the key for the seal (nocer.pem) and keeps it encrypted (md6f.pem); the
    ' second unencrypted copy it makes on the way (key.pem) doesn't stay in the folder.
    <Test>
    Public Sub M35_LlaveSinCifrarNoQuedaEnLaCarpeta()
        Dim prog = Empresa("M35k", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        File.Copy(prog & "NOMAS01.TXT", prog & "MOVNOM01.TXT")
        For Each f As Form In {Mironix.My.MyProject.Forms.duro51, Mironix.My.MyProject.Forms.duro18}
            f.Show()
            f.Close()
            FileAssert.DoesNotExist(prog & "key.pem", f.Name)
            Assert.That(New FileInfo(prog & "md6f.pem").Length > 0, f.Name)
        Next
    End Sub

    ' duro18 stamps the payroll in process (MOVNOM) the same way: XML and PDF kept, the next folio in NUCFD, the
    ' stamped records marked so that a rerun skips them.
    <Test>
    Public Sub M35_Duro18TimbraLaNominaEnProceso()
        Dim prog = Empresa("M35b", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        File.Copy(prog & "NOMAS01.TXT", prog & "MOVNOM01.TXT")
        Dim f = Mironix.My.MyProject.Forms.duro18
        f.Show()
        Dialogos.Responder("OK")
        f.Command17.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        Assert.AreEqual(2, Directory.GetFiles(prog & "RECCFD01", "*.xml").Length, lista)
        Assert.AreEqual(2, Directory.GetFiles(prog & "RECCFD01", "*.pdf").Length, lista)
        StringAssert.StartsWith("3", File.ReadAllText(prog & "NUCFD01.TXT"))
        Dim mov = File.ReadAllText(prog & "MOVNOM01.TXT", Latin)
        Assert.AreEqual("TT", mov.Substring(498, 1) & mov.Substring(600 + 498, 1))
    End Sub

    ' duro18 stamps a payroll in process whose movements are not in MSTNOM's order: each receipt carries its own
    ' employee (the master search went on from the last match and stamped 0001's pay under another employee's name
    ' and RFC), and its pay period of December 2026 is written as 2026 (two-digit years past 25 were taken as 19xx).
    <Test>
    Public Sub M35_Duro18TimbraMovimientosFueraDeOrdenConSusDatos()
        Dim prog = Empresa("M35o", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        File.WriteAllText(prog & "MOVNOM01.TXT", Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02") & Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Latin)
        Dim f = Mironix.My.MyProject.Forms.duro18
        f.Show()
        Dialogos.Responder("OK")
        f.Command17.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        Dim xml = Directory.GetFiles(prog & "RECCFD01", "0001_*.xml")
        Assert.AreEqual(1, xml.Length, lista)
        Dim doc As New Xml.XmlDocument()
        doc.Load(xml(0))
        Assert.AreEqual("GALM850315MJ4", CType(doc.GetElementsByTagName("cfdi:Receptor")(0), Xml.XmlElement).GetAttribute("Rfc"))
        Dim nomina = CType(doc.GetElementsByTagName("nomina12:Nomina")(0), Xml.XmlElement)
        Assert.AreEqual("2026-12-07", nomina.GetAttribute("FechaInicialPago"))
        Assert.AreEqual("2026-12-13", nomina.GetAttribute("FechaFinalPago"))
    End Sub

    ' duro18's resend of its stamped receipts with the payroll in process out of MSTNOM's order: each employee gets
    ' his own receipt (the master search went on from the last match, so 0001's turn mailed the last employee's
    ' receipt to 0002's address).
    <Test>
    Public Sub M37_Duro18ReenvioConMovimientosFueraDeOrden()
        Dim movs = {Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"),
                    Movimiento("0003", "071226", "131226", 1800, 120.4, 50.3, "01")}
        Dim prog = Empresa("M37o", movs)
        Dim mst = File.ReadAllText(prog & "MSTNOM01.TXT", Latin).ToCharArray()
        Poner(mst, 600 + 437, "jose@gmail.com")
        File.WriteAllText(prog & "MSTNOM01.TXT", New String(mst), Latin)
        File.WriteAllText(prog & "MOVNOM01.TXT", String.Join("", movs), Latin)
        Dim f = Mironix.My.MyProject.Forms.duro18
        f.Show()
        Dialogos.Responder("OK")
        f.Command17.PerformClick()
        Dim timbrados = Directory.GetFiles(prog & "RECCFD01", "*.xml").Select(Function(a) Path.GetFileName(a)).ToList()
        Assert.AreEqual(3, timbrados.Count, String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        File.WriteAllText(prog & "MOVNOM01.TXT", movs(1) & movs(0), Latin)
        Dim antes = Correos()
        Dialogos.Responder("OK")
        f.Command23.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        Dim nuevos = Correos().Except(antes).Select(Function(a) File.ReadAllText(a)).ToList()
        Dim jose = nuevos.Where(Function(t) t.Contains("jose@gmail.com")).ToList()
        Dim maria = nuevos.Where(Function(t) t.Contains("maria@gmail.com")).ToList()
        Assert.AreEqual(1, jose.Count, lista)
        StringAssert.Contains(timbrados.Single(Function(a) a.StartsWith("0002_")), jose(0))
        Assert.AreEqual(1, maria.Count, lista)
        StringAssert.Contains(timbrados.Single(Function(a) a.StartsWith("0001_")), maria(0))
    End Sub

    ' duro18's cancellation against the PAC's test service (No = PRUEBAS) keeps no _CANCEL companion: a later run in
    ' production would take the receipt as cancelled and skip it, so it was never cancelled for real.
    <Test>
    Public Sub M36_Duro18CancelacionDePruebaNoGuardaAcuse()
        Dim prog = Empresa("M36p", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        File.Copy(prog & "NOMAS01.TXT", prog & "MOVNOM01.TXT")
        Dim f = Mironix.My.MyProject.Forms.duro18
        f.Show()
        Dialogos.Responder("OK")
        f.Command17.PerformClick()
        Assert.AreEqual(1, Directory.GetFiles(prog & "RECCFD01", "0001_*.xml").Length, String.Join(" | ", f.List2.Items.Cast(Of Object)()))
        Dialogos.Responder("No")
        f.Command24.PerformClick()
        Dim lista = String.Join(" | ", f.List2.Items.Cast(Of Object)())
        f.Close()
        StringAssert.Contains("CFDI cancelado Empleado no. 0001", lista)
        Assert.AreEqual(0, Directory.GetFiles(prog & "RECCFD01", "*_CANCEL.xml").Length, lista)
    End Sub

    ' Another station holds the payroll in process (MOVNOM) when duro18's cancellation opens it after making its busy
    ' marker: the busy message, and no duro183 marker left for every later cancellation to wait on for ever.
    <Test>
    Public Sub M36_Duro18CancelacionConMovnomOcupadoNoDejaLaMarca()
        Dim prog = Empresa("M36m", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        File.Copy(prog & "NOMAS01.TXT", prog & "MOVNOM01.TXT")
        Dim f = Mironix.My.MyProject.Forms.duro18
        f.Show()
        Using otro = Carpetas.Ocupado(prog & "MOVNOM01.TXT")
            Dialogos.Responder("No")
            f.Command24.PerformClick()
        End Using
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(File.Exists(prog & "duro18301.txt"))
    End Sub

    ' A key that is not the certificate's: the PAC refuses the seal, nothing is kept, the folio does not move and
    ' the refusal is logged in ERROR.TXT (shown through duro63).
    <Test>
    Public Sub M35_SelloQueNoEsDelCertificadoLoRechazaElPac()
        Dim prog = Empresa("M35mal", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        File.Copy(Path.Combine(Datos, "otra.key"), Sellos("M35mal") & "prueba.key", True)
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Cuando("duro63", Sub(v) v.Close(), False)
        Dialogos.Responder("OK")
        f.Command19.PerformClick()
        f.Close()
        Assert.IsEmpty(Directory.GetFiles(prog & "RECCFD01"))
        StringAssert.StartsWith("302", File.ReadAllText(prog & "ERROR.TXT"))
        Assert.That(Not File.Exists(prog & "NUCFD01.TXT") OrElse File.ReadAllText(prog & "NUCFD01.TXT").Trim() = "")
    End Sub

    ' Does something with a form of the program once it is shown, its Load done (forms opened modally; Mono
    ' makes a form visible while its Load still runs), or, for a form whose Load waits on nothing, once visible.
    Private Shared Sub Cuando(nombre As String, accion As Action(Of Form), Optional alMostrarse As Boolean = True)
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Name = nombre AndAlso (alMostrarse OrElse f.Visible) Then
                                       t.Stop()
                                       Dim forma = f
                                       If alMostrarse Then AddHandler forma.Shown, Sub() accion(forma) Else accion(forma)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    <Test>
    Public Sub M38_TimbradorMensualDeDuro71TimbraElMesEnDuro51()
        Dim prog = Empresa("M38", Movimiento("0001", "301126", "061226", 2100, 150.25, 60.1, "01"), Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"),
                           Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        File.Delete(prog & "NOMAS01.TXT")
        File.WriteAllText(prog & "GRUPO.TXT", "0" & vbCrLf)
        File.WriteAllText(prog & "HEXENT.TXT", "0" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro71
        f.Show()
        f.Combo1.Text = "011226"
        f.Combo2.Text = "311226"
        Dim lista As String = ""
        ' duro71 opens duro51's default instance: the test waits for it to show.
        Dim d = Mironix.My.MyProject.Forms.duro51
        AddHandler d.Shown, Sub()
                                Dialogos.Responder("OK")
                                d.Command19.PerformClick()
                                lista = String.Join(" | ", d.List2.Items.Cast(Of Object)())
                                d.Close()
                            End Sub
        f.Command8.PerformClick()
        f.Close()
        StringAssert.Contains("261201261231", File.ReadAllText(prog & "RECORD12.TXT"))
        Assert.That(File.Exists(prog & "RECCFD01/0002_2026-12_2.xml"), lista & " / " & String.Join(" | ", Dialogos.Mensajes))
        Dim doc As New Xml.XmlDocument()
        doc.Load(prog & "RECCFD01/0001_2026-12_1.xml")
        Assert.AreEqual(2, doc.GetElementsByTagName("nomina12:Nomina").Count, "one Nomina a payroll of the month")
    End Sub

    ' Reprint (duro71, Imprimir Nomina), its written summary: the payroll tax (1.80% S/Sueldos) is on the perceptions
    ' less the ISR adjusted for subsidy (509), which is left out of the base as 501 and 517 are: 4650.00 - 100.00 gives
    ' 81.90, not 85.50 on 4750.00.
    <Test>
    Public Sub M38_ResumenReimpresoSinIsrAjustadoEnLaBase()
        Dim mov = Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01").ToCharArray()
        Poner(mov, 509, "  100.00")
        Dim prog = Empresa("M38isn", New String(mov), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        For Each r In {"SUPRO01", "RAM1", "SEMANA01", "GRUPO", "HEXENT"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        For Each r In {"FIRMA1", "FIRMA2", "FIRMA3"}
            File.WriteAllText(prog & r & ".TXT", New String(" "c, 120))
        Next
        File.WriteAllText(prog & "ETIQ.TXT", Space(37) & "." & vbCrLf)
        File.WriteAllText(prog & "ISS26.TXT", "1.8 35" & vbCrLf)
        File.Copy(prog & "TAR125.TXT", prog & "TAR126.TXT")
        File.WriteAllText(prog & "LINEAS.TXT", "55 44 50 80 55 13 16 0 13 0 0 9.9" & vbCrLf)
        PantallaPrincipalTests.AlMostrarse(Of PrintPreviewDialog)(Sub(p) Exit Sub)
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro63)(Sub(v) Exit Sub)
        Dialogos.Responder("Cancel")
        Dim f = Mironix.My.MyProject.Forms.duro71
        f.Show()
        f.Combo1.Text = "011226"
        f.Combo2.Text = "311226"
        f.Button1.PerformClick()
        f.Close()
        Dim resumen = File.ReadAllText(prog & "NOMINA01.TXT", Latin)
        StringAssert.Contains("TOTAL PERCEPCIONES               4650.00", resumen)
        StringAssert.Contains("1.80% S/SueldoS + .35              81.90", resumen)
    End Sub

    ' The receipt layouts read the settings the receipt forms keep (LINEAS, LINEAS4, VACA) and print, as a user does.
    Private Shared Function Imprimir(prog As String, boton As Func(Of Mironix.duro51, Button), marca As String) As String
        File.WriteAllText(prog & "VACA.TXT", "2,2" & vbCrLf)
        File.WriteAllText(prog & "LINEAS.TXT", "55 44 50 80 55 13 16 0 13 0 0 9.9" & vbCrLf)
        File.WriteAllText(prog & "LINEAS4.TXT", "5 9.9 11 3" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Cuando("duro63", Sub(v) v.Close(), False)
        Dim desde = Now
        boton(f).PerformClick()
        f.Close()
        Return Text.RegularExpressions.Regex.Replace(NominaPrueba.Impreso(desde, marca, 60), " +", " ")
    End Function

    ' The annual ISR adjustment of a payroll record (501-508) on the receipt of Imprimir (imprimir1), whole: the
    ' record used to be read 500 characters long, and the label one character too long cut the amount's last digit.
    <Test>
    Public Sub M35_ReciboImpresoMuestraElIsrAnualCompleto()
        Dim mov = Movimiento("0001", "071226", "131226", 2100, 876.54, 60.1, "01").ToCharArray()
        Poner(mov, 501, "  987.65")
        Dim prog = Empresa("M35isr", New String(mov))
        ' This layout reads the period date as a number, written unquoted as the program writes it (duro05.3).
        File.WriteAllText(prog & "FEDIA01.TXT", "151226" & vbCrLf)
        Dim impreso = Imprimir(prog, Function(f) f.Command1, "876.54")
        StringAssert.Contains("ISR A FAVOR ANUAL 987.65", impreso)
    End Sub

    ' An employee whose master record has no shift hours (157-160) with triple overtime hours: the receipt (Graficos,
    ' imprimir7) shows the whole overtime as double time, not an amount divided by zero.
    <Test>
    Public Sub M35_ReciboSinJornadaMuestraLasHorasExtrasDobles()
        Dim mov = Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01").ToCharArray()
        Poner(mov, 26, "    4.00") : Poner(mov, 180, "     543.21") : Poner(mov, 297, "  400.00") : Poner(mov, 481, "    2.00")
        Dim prog = Empresa("M35jor", New String(mov))
        Dim mst = File.ReadAllText(prog & "MSTNOM01.TXT", Latin).ToCharArray()
        Poner(mst, 157, "    ")
        File.WriteAllText(prog & "MSTNOM01.TXT", New String(mst), Latin)
        Dim impreso = Imprimir(prog, Function(f) f.Button1, "543.21")
        StringAssert.Contains("Horas Extras Dobles 543.21", impreso)
        StringAssert.DoesNotContain("Horas Extras Triple", impreso)
    End Sub

    ' A payroll record whose department is not in MSTDEP, after another employee's on the same page (Recibos,
    ' imprimir10): its heading carries no department name, not the previous receipt's.
    <Test>
    Public Sub M35_ReciboDeDepartamentoQueFaltaNoLlevaElDelAnterior()
        Dim prog = Empresa("M35dep", Movimiento("0001", "071226", "131226", 2100, 765.43, 60.1, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "09"))
        Dim impreso = Imprimir(prog, Function(f) f.Button4, "765.43")
        Assert.AreEqual(1, Text.RegularExpressions.Regex.Matches(impreso, "ADMINISTRACION").Count, impreso)
        StringAssert.Contains("HERNANDEZ RUIZ JOSE", impreso)
    End Sub

    ' An employee with no perceptions in the period (0002, e.g. on leave) is listed, logged in ERROR.TXT (shown in
    ' duro63) and counted as not validated once by Prueba Timbrado (Command21), not once in each of its four passes.
    <Test>
    Public Sub M35_EmpleadoSinPercepcionesSeCuentaUnaVez()
        Dim prog = Empresa("M35z", Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"), Movimiento("0002", "071226", "131226", 0, 0, 0, "02"))
        Dim visto = ""
        Dim visor = PantallaPrincipalTests.AlMostrarse(Of Mironix.duro63)(Sub(d) visto = d.RichTextBox1.Text)
        Dim f = Mironix.My.MyProject.Forms.duro51
        f.Show()
        Dialogos.Responder("OK")
        f.Command21.PerformClick()
        visor.Stop()
        Dim lista = f.List2.Items.Cast(Of Object)().Select(Function(x) x.ToString()).ToList()
        f.Close()
        Assert.AreEqual(1, lista.Where(Function(l) l.StartsWith("NO CALCULO")).Count, String.Join(" | ", lista))
        CollectionAssert.Contains(lista, "No validados =  1", String.Join(" | ", lista))
        Assert.AreEqual(1, Text.RegularExpressions.Regex.Matches(visto, "NO CALCULO").Count, visto)
    End Sub

    ' An employee whose first payroll of the month has no perceptions (a week on leave) and the next one has: Timbrar
    ' CFDI (Command19) stamps and keeps his receipt, with the second payroll's nomina12:Nomina in cfdi:Complemento.
    <Test>
    Public Sub M35_PrimeraNominaSinPercepcionesNoDejaSinComplemento()
        Dim prog = Empresa("M35y", Movimiento("0001", "011226", "061226", 0, 0, 0, "01"), Movimiento("0001", "071226", "131226", 2100, 150.25, 60.1, "01"))
        Dim lista = TimbrarConElVisor()
        Dim xml = prog & "RECCFD01/0001_2026-12_1.xml"
        Assert.That(File.Exists(xml), lista & " | " & String.Join("|", Dialogos.Mensajes))
        Dim doc As New Xml.XmlDocument()
        doc.Load(xml)
        Dim nominas = doc.GetElementsByTagName("nomina12:Nomina")
        Assert.AreEqual(1, nominas.Count)
        Assert.AreEqual("cfdi:Complemento", nominas(0).ParentNode.Name)
    End Sub

    ' An employee with no perceptions in the whole period (0001) gets no receipt, as in duro18: Timbrar CFDI
    ' (Command19) sends none for him and goes on to stamp and keep 0002's.
    <Test>
    Public Sub M35_EmpleadoSinPercepcionesNoLlevaRecibo()
        Dim prog = Empresa("M35x", Movimiento("0001", "071226", "131226", 0, 0, 0, "01"), Movimiento("0002", "071226", "131226", 2450, 190.5, 70.2, "02"))
        Dim lista = TimbrarConElVisor()
        CollectionAssert.IsEmpty(Directory.GetFiles(prog & "RECCFD01", "0001_*"), lista)
        Assert.That(File.Exists(prog & "RECCFD01/0002_2026-12_1.xml"), lista & " | " & String.Join("|", Dialogos.Mensajes))
    End Sub
End Class
