' Button1's click overwrites RECORD1.TXT in the current directory with 1, then calls imprimir1.
Imports ADODB
Imports System.Data.OleDb



Partial Class duro64
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        ' Output mode creates the file or empties an existing one.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)

        PrintLine(1, 1)

        ' Closing flushes the write before imprimir1 runs.
        FileClose(1)

        imprimir1()

    End Sub

End Class
