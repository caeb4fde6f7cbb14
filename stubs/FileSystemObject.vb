' Stand-in for the COM class Scripting.FileSystemObject (CreateObject finds it by its ProgId): files and the volume serial.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting
    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(FileSpec)
        End Function

        ' Like the COM method, an existing destination is overwritten unless told otherwise; a file copied onto itself stays as it is.
        Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, Optional ByVal OverWriteFiles As Boolean = True)
            If Path.GetFullPath(Source) = Path.GetFullPath(Destination) Then Return
            File.Copy(Source, Destination, OverWriteFiles)
        End Sub

        Public Function GetAbsolutePathName(ByVal Path As String) As String
            Return System.IO.Path.GetFullPath(Path)
        End Function

        ' The drive of a path is the mount point of the volume that holds it.
        Public Function GetDriveName(ByVal Path As String) As String
            Dim completa As String = System.IO.Path.GetFullPath(Path)
            Dim mejor As String = "/"
            For Each linea As String In File.ReadAllLines("/proc/self/mounts")
                Dim punto As String = linea.Split(" "c)(1).Replace("\040", " ")
                If (completa = punto OrElse completa.StartsWith(punto.TrimEnd("/"c) & "/")) AndAlso punto.Length > mejor.Length Then mejor = punto
            Next
            Return mejor
        End Function

        Public Function GetDrive(ByVal DriveSpec As String) As Drive
            If Not Directory.Exists(DriveSpec) Then Throw New DriveNotFoundException(DriveSpec)
            Return New Drive(DriveSpec)
        End Function
    End Class

    Public Class Drive
        Private ReadOnly punto As String

        Friend Sub New(ByVal punto As String)
            Me.punto = punto
        End Sub

        <DllImport("libc", SetLastError:=True)>
        Private Shared Function statvfs(ByVal path As String, ByVal buf As Byte()) As Integer
        End Function

        ' The volume's own id as the kernel gives it (f_fsid of statvfs; for ext4 it comes from the
        ' filesystem UUID), folded to 32 bits like a Windows volume serial.
        Public ReadOnly Property SerialNumber As Integer
            Get
                Dim buf(255) As Byte
                If statvfs(punto, buf) <> 0 Then Throw New IOException("statvfs " & punto & ": " & Marshal.GetLastWin32Error())
                Dim fsid As ULong = BitConverter.ToUInt64(buf, 64)
                Return BitConverter.ToInt32(BitConverter.GetBytes(CUInt(fsid And &HFFFFFFFFUL) Xor CUInt(fsid >> 32)), 0)
            End Get
        End Property
    End Class
End Namespace
