' Declares a COM interface, bound by its GUID and dispatch IDs, for an unzip component. Callers
' set the archive name, target folder and directory flag, call Unzip, then read GetLastMessage.
Imports System.Runtime.InteropServices

Namespace CGZipLibrary
<ComImport(), Guid("5425E29A-48E9-11D3-BC2D-4000000A2806")> _
Public Interface _CGUnzipFiles
    <DispId(1745027079)> Property HonorDirectories() As Boolean
    <DispId(1745027073)> Property ZipFileName() As <MarshalAs(UnmanagedType.BStr)> String
    <DispId(1745027072)> Property ExtractDir() As <MarshalAs(UnmanagedType.BStr)> String
    ''' <summary>
    ''' Both arguments are optional ByRef strings marshalled as BSTRs, and the result comes back as
    ''' an integer.
    ''' </summary>
    <DispId(1610809361)> Function Unzip(<[In](), Out(), [Optional](), MarshalAs(UnmanagedType.BStr)> ByRef sZipFileName As String, <[In](), Out(), [Optional](), MarshalAs(UnmanagedType.BStr)> ByRef sExtractDir As String) As Integer
    <DispId(1610809363)> Function GetLastMessage() As <MarshalAs(UnmanagedType.BStr)> String
End Interface
End Namespace
