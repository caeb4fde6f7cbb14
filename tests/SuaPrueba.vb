' Makes the SUA database a test reads: carpeta & "sua.mdb", a SQLite file with SUA's tables (stubs/sua.sql) and the rows given.
Public Module SuaPrueba
    ' Example: SuaPrueba.Crear(prog & "sua\", "INSERT INTO PATRON VALUES ('Y5410001101','PATRON SA','CALLE 1','MERIDA','PAT010101AAA','3')")
    Public Function Crear(carpeta As String, ParamArray sentencias() As String) As String
        carpeta = carpeta.Replace("\", "/")
        Directory.CreateDirectory(carpeta)
        Dim archivo = Path.Combine(carpeta, "sua.mdb")
        If File.Exists(archivo) Then File.Delete(archivo)
        Using conexion As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & archivo)
            conexion.Open()
            Dim esquema = File.ReadAllText(Path.Combine(Carpetas.Binarios, "..", "stubs", "sua.sql"))
            For Each texto In {esquema}.Concat(sentencias)
                Using orden = conexion.CreateCommand()
                    orden.CommandText = texto
                    orden.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return archivo
    End Function
End Module
