' Stand-in for the COM class CGZipLibrary.CGUnzipFiles: unzips with System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace CGZipLibrary
    Public Class CGUnzipFiles
        Implements _CGUnzipFiles

        Private mensaje As String = ""

        Public Property HonorDirectories As Boolean = True Implements _CGUnzipFiles.HonorDirectories
        Public Property ZipFileName As String = "" Implements _CGUnzipFiles.ZipFileName
        Public Property ExtractDir As String = "" Implements _CGUnzipFiles.ExtractDir

        ' 0 when every entry was extracted; 1 with the reason in GetLastMessage otherwise.
        Private Function UnzipInterfaz(ByRef sZipFileName As String, ByRef sExtractDir As String) As Integer Implements _CGUnzipFiles.Unzip
            Return Unzip(sZipFileName, sExtractDir)
        End Function

        Public Function Unzip(Optional ByRef sZipFileName As String = Nothing, Optional ByRef sExtractDir As String = Nothing) As Integer
            If Not String.IsNullOrEmpty(sZipFileName) Then ZipFileName = sZipFileName
            If Not String.IsNullOrEmpty(sExtractDir) Then ExtractDir = sExtractDir
            Try
                Using archivo As ZipArchive = ZipFile.OpenRead(Ruta(ZipFileName))
                    Dim destino As String = Ruta(ExtractDir)
                    For Each entrada As ZipArchiveEntry In archivo.Entries
                        Dim nombre As String = entrada.FullName.Replace("\", "/")
                        If Not HonorDirectories Then nombre = Path.GetFileName(nombre)
                        If nombre = "" OrElse nombre.EndsWith("/") Then
                            If HonorDirectories AndAlso nombre <> "" Then Directory.CreateDirectory(Path.Combine(destino, nombre))
                            Continue For
                        End If
                        Dim archivoDestino As String = Path.Combine(destino, nombre)
                        Directory.CreateDirectory(Path.GetDirectoryName(archivoDestino))
                        entrada.ExtractToFile(archivoDestino, True)
                    Next
                End Using
                mensaje = "Archivos descomprimidos."
                Return 0
            Catch ex As Exception
                mensaje = ex.Message
                Return 1
            End Try
        End Function

        Public Function GetLastMessage() As String Implements _CGUnzipFiles.GetLastMessage
            Return mensaje
        End Function

        ' The callers give Windows paths; the file system here takes forward slashes.
        Private Shared Function Ruta(nombre As String) As String
            Return nombre.Replace("\", "/")
        End Function
    End Class
End Namespace
