Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    Public WithEvents Text2 As TextBox

    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        ' Output mode truncates the file, so RECORD1.TXT holds only 3 while RUTINA7 runs; the path
        ' follows the current directory, not the program's folder.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 3)
        ' File number 1 is reused for every write, so each file must be closed before the next
        ' FileOpen.
        FileClose(1)
        Call RUTINA7()
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        ' RECORD1.TXT holds 7 while duro63 is shown; ShowDialog blocks until that form is
        ' dismissed.
        PrintLine(1, 7)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()
        FileOpen(1, CurDir() + "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        ' Replaces the 7 with Text2's text, even when empty.
        PrintLine(1, Me.Text2.Text)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)


        'SE BORRA EL CAMPO ORIGINAL
        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)


        ' RECORD4, RECORD2, RECORD5 and RECORD6 are likewise reset to 0 before the form closes.
        FileOpen(1, CurDir() + "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        Me.Close()
    End Sub

End Class
