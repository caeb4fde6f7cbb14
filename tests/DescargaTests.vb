<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class DescargaTests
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
End Class
