Option Strict Off
Option Explicit On
Partial Friend Class duro17
    Inherits System.Windows.Forms.Form
    ' Receipts and CFDI (duro18) read the department from RECORD2 ("00" = all) and the index
    ' from RECORD3.
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, Strings.Right("00" & Trim(Text1.Text), 2))
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, Strings.Left(Trim(Text2.Text) & "  ", 2))
        FileClose(1)
        duro18.ShowDialog()
        duro18.Close()
    End Sub
End Class
