' Makes the program folder a test runs in: a fresh folder with the files the program ships, made the current one.
Public Module Carpetas
    Public ReadOnly Binarios As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "bin"))

    ' A fresh program folder named after the test (one set per checkout, named by a hash so that the paths the program
    ' keeps in fixed-width fields are as long wherever the checkout is), with the shipped data files; PATH5.TXT names it as the data folder too.
    Public Function Preparar(nombre As String) As String
        Dim prog = Path.Combine(Path.GetTempPath(), "pruebas-mironix", (Binarios.GetHashCode() And &HFFFFFF).ToString("x6"), nombre)
        If Directory.Exists(prog) Then Directory.Delete(prog, True)
        Directory.CreateDirectory(prog)
        For Each archivo In Directory.GetFiles(Binarios)
            Select Case Path.GetExtension(archivo).ToLowerInvariant()
                Case ".exe", ".dll", ".pdb", ".config", ".so", ".xml"
                Case Else
                    File.Copy(archivo, Path.Combine(prog, Path.GetFileName(archivo)))
            End Select
        Next
        File.WriteAllText(Path.Combine(prog, "PATH5.TXT"), """" & prog & "\""" & vbCrLf)
        ChDir(prog)
        Dialogos.Iniciar()
        Return prog & "/"
    End Function

    ' A file of the program folder as another station holds it: open with no sharing (made if missing) until disposed.
    Public Function Ocupado(archivo As String) As FileStream
        Return New FileStream(archivo, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
    End Function
End Module
