' On load, reads a folder path from PATH5.TXT, scales the form by two factors from that folder's
' SIZE.TXT, and centers it on the primary screen; its button closes it.
Partial Public Class duro62
    Inherits System.Windows.Forms.Form

    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        Me.Close()
    End Sub

    Private Sub duro62_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Dim Ps As String
        Input(1, Ps)
        FileClose()
        La400.Text = Ps
        Me.AutoSize = True
        SaveSizes()
        ' SIZE.TXT is appended directly, so the path read must end with a separator.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Dim vr, v1, vi As Double
        Input(1, vr)
        Input(1, vi)
        FileClose(1)
        ' The outer height times the first factor becomes the client height, e.g. 400 × 1.5 gives
        ' 600.
        v1 = Me.Height * vr
        vi = Me.Width * vi
        Me.ClientSize = New System.Drawing.Size(vi, v1)
        v1 = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        vi = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New Point(vi, v1)
        Me.AutoSize = False
    End Sub

End Class
