' Part K: faults met on the jobs (M9's sibling folder list in duro02).
Imports System.Reflection
Imports Mironix

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartKTests
    <TearDown>
    Public Sub Cerrar()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Assembly Is GetType(duro02).Assembly Then f.Close()
        Next
        Mironix.My.MyProject.Forms.duro02 = Nothing
    End Sub

    ' duro02's list holds the folders beside the data folder; a double click on one makes it the data folder.
    <Test>
    Public Sub M9_CarpetaHermanaDesdeLaListaDeDuro02()
        Dim prog = PartBTests.Programa("M9k")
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
End Class
