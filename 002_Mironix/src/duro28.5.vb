Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim abc As String
        ' Reads one value from MCIA.TXT in the current directory; it becomes part of the output
        ' file name.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Try
            Input(1, abc)
        Finally
            FileClose(1)
        End Try
        ' The output path is La400.Text, then "AF02", the read value and ".TXT"; Output mode
        ' replaces any existing file.
        FileOpen(1, La400.Text & "AF02" & abc & ".TXT", OpenMode.Output)
        ' Padding then cutting gives exactly 10 characters: "ABC" is written as "ABC" plus seven
        ' spaces, and longer text is truncated.
        PrintLine(1, Strings.Left(TextBox1.Text & Space(10), 10))
        FileClose(1)
        Me.Close()
    End Sub
End Class
