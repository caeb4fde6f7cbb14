' Part H: CFDI receipts (stamp, cancel, e-mail, reprint and monthly stamping, printed representation).
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartHTests
    Private Shared ReadOnly Datos As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "DatosH")

    ' The native stand-in (QRCodeLib.dll) is looked for beside Mironix.exe, here the tests' folder.
    <OneTimeSetUp>
    Public Sub CopiarNativo()
        File.Copy(Path.Combine(Carpetas.Binarios, "libmxnativo.so"), Path.Combine(TestContext.CurrentContext.TestDirectory, "libmxnativo.so"), True)
    End Sub

    ' Screen settings every form reads on load: SIZE (factors), COLOR (8 OLE colours), MCIA (company).
    Private Shared Function Programa(nombre As String) As String
        Dim prog = Carpetas.Preparar(nombre)
        File.WriteAllText(prog & "SIZE.TXT", "1,1" & vbCrLf)
        File.WriteAllText(prog & "COLOR.TXT", "16777215,0,0,16777215,0,16777215,0,0" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", """01""" & vbCrLf)
        Return prog
    End Function

    Private Shared Function TextoPdf(pdf As String) As String
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim texto = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return texto
    End Function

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
        Dim texto = TextoPdf(pdf)
        StringAssert.Contains("6F0C1C1E-2B55-4C5A-9D8E-0E1F2A3B4C5D", texto)
        StringAssert.Contains("3120.50", texto)
        StringAssert.Contains("/DCTDecode", File.ReadAllText(pdf, Text.Encoding.GetEncoding(1252)))
    End Sub
End Class
