' Part C: departments and pay periods, employees, attendance, keys, consolidation, ISR tariffs, net salary.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PartCTests
    ' A company "1" in a fresh program folder, with the settings files duro01/duro02 write before a form opens.
    Private Function Empresa(nombre As String) As String
        Dim prog = Carpetas.Preparar(nombre)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        File.WriteAllText(prog & "SIZE.TXT", "1,1" & vbCrLf)
        File.WriteAllText(prog & "COLOR.TXT", "8404992,16777215,0,9408399,16777215,16777215,0,12632256" & vbCrLf)
        File.WriteAllText(prog & "GRUPO.TXT", "0" & vbCrLf)
        File.WriteAllText(prog & "LETRAS.TXT", """Courier New""" & vbCrLf)
        File.WriteAllText(prog & "FONTS.TXT", "8.4,8.9,8.9,6.9,9.9,9.3,9.3,0,9,9.9" & vbCrLf)
        File.WriteAllText(prog & "LINEAS.TXT", "55,44,50,80,55,13,16,0,13,9.9,0,9.9" & vbCrLf)
        Registros(prog & "CIA1.TXT", 325, "EMPRESA " & nombre & " PARTE C")
        Directory.CreateDirectory(prog & "RESPALDO")
        If vistas Is Nothing Then vistas = New Timer With {.Interval = 200}
        vistas.Start()
        Return prog
    End Function

    ' The print preview has no button to answer: it is closed as a user would, once it has drawn.
    Private WithEvents vistas As Timer
    Private Sub CerrarVistas(sender As Object, e As EventArgs) Handles vistas.Tick
        For Each f In Application.OpenForms.OfType(Of PrintPreviewDialog).ToList()
            f.Close()
        Next
    End Sub

    ' The text of the PDF the cups-pdf printer made since antes for this company (other runs may print at the same time).
    Private Function PdfNuevo(antes As DateTime, empresa As String) As String
        Dim carpetas = {"/var/spool/cups-pdf/ANONYMOUS", Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "/PDF"}
        For intento = 1 To 60
            Threading.Thread.Sleep(500)
            For Each c In carpetas.Where(Function(d) Directory.Exists(d))
                For Each pdf In New DirectoryInfo(c).GetFiles("*.pdf").Where(Function(x) x.LastWriteTimeUtc >= antes AndAlso x.Length > 0)
                    Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & pdf.FullName & """ -") With {.RedirectStandardOutput = True, .UseShellExecute = False}
                    Using p = Process.Start(psi)
                        Dim texto = p.StandardOutput.ReadToEnd()
                        p.WaitForExit()
                        If texto.Contains(empresa) Then Return texto
                    End Using
                Next
            Next
        Next
        Return ""
    End Function

    ' Fixed-length records as the program writes them (Random files, no separators).
    Private Sub Registros(archivo As String, largo As Integer, ParamArray registros() As String)
        Dim texto As New Text.StringBuilder
        For Each r In registros
            texto.Append(Left(r & Space(largo), largo))
        Next
        File.WriteAllText(archivo, texto.ToString(), Text.Encoding.GetEncoding(1252))
    End Sub

    Private Function Leer(archivo As String, largo As Integer) As List(Of String)
        Dim texto = File.ReadAllText(archivo, Text.Encoding.GetEncoding(1252))
        Dim lista As New List(Of String)
        For i = 0 To texto.Length - largo Step largo
            lista.Add(texto.Substring(i, largo))
        Next
        Return lista
    End Function

    ' A department record of MSTDEP (150 bytes): key at 4-5, name at 12-51, period code at 131 and days at 132-133.
    Private Function Depto(clave As String, nombre As String, periodo As String, dias As String) As String
        Return "000" & clave & "00" & "0000" & Left(nombre & Space(40), 40) & Space(79) & periodo & dias
    End Function

    <Test>
    Public Sub M13_DepartamentoNuevoQuedaEnMstdep()
        Dim prog = Empresa("M13")
        Registros(prog & "MSTDEP1.TXT", 150, Depto("01", "ADMINISTRACION", "0", "06"), Depto("05", "PLANTA", "1", "15"))
        Dim f = Mironix.My.MyProject.Forms.duro08
        Dim alta = Mironix.My.MyProject.Forms.duro09
        AddHandler alta.Shown, Sub()
                                   alta.Text1.Text = "3"
                                   alta.Text2.Text = "VENTAS"
                                   alta.Option3.Checked = True
                                   alta.Button1.PerformClick()
                               End Sub
        f.Show()
        Assert.AreEqual(2, f.List1.Items.Count)
        f.Command2.PerformClick()
        Dim antes = DateTime.UtcNow.AddSeconds(-1)
        f.Command5.PerformClick()
        f.Close()
        Dim deptos = Leer(prog & "MSTDEP1.TXT", 150)
        Assert.AreEqual({"01", "03", "05"}, deptos.Select(Function(r) r.Substring(3, 2)).ToArray())
        StringAssert.StartsWith("VENTAS", deptos(1).Substring(11))
        Assert.AreEqual("115", deptos(1).Substring(130, 3))
        StringAssert.Contains("VENTAS", PdfNuevo(antes, "EMPRESA M13 PARTE C"))
    End Sub
End Class
