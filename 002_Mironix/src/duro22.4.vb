' When Button1 is clicked, the handler rewrites RECORD1.TXT, zeroes R, HO, REC and TOT, then calls
' RUTINA1.
Partial Public Class duro22
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Output mode truncates any existing RECORD1.TXT in the current directory, so the file
        ' ends up holding only the single 0 line written next.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        R = 0
        HO = 0
        REC = 0
        TOT = 0
        RUTINA1()
    End Sub
End Class
