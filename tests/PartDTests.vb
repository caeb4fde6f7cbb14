' Part D: the settings screens (M20), the CFDI data of the company (M21) and this computer (M56).
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartDTests
    ' A program folder with the settings files duro01 writes on its first start (window size and colours).
    Private Function Preparar(nombre As String) As String
        Dim prog = Carpetas.Preparar(nombre)
        File.WriteAllText(prog & "SIZE.TXT", " 1             1      ")
        File.WriteAllText(prog & "COLOR.TXT", "8404992       16777215      0             9408399       16777215      16777215      0             12632256" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        Return prog
    End Function

    <Test>
    Public Sub M20_LeyendaDeRecibosQuedaEnLeyenda1()
        Dim prog = Preparar("M20L")
        File.WriteAllText(prog & "LEYENDA1.TXT", New String(" "c, 6 * 65))
        Dim f = Mironix.My.MyProject.Forms.duro59
        f.Show()
        f.Text2.Text = "Recibi de conformidad"
        f.Command2.PerformClick()
        Dim datos = File.ReadAllText(prog & "LEYENDA1.TXT", Text.Encoding.GetEncoding(1252))
        Assert.AreEqual(6 * 65, datos.Length)
        Assert.AreEqual("Recibi de conformidad".PadRight(65), datos.Substring(65, 65))
    End Sub
End Class
