' Sizes and centres the form on load: a folder path read from PATH5.TXT in the current directory
' locates SIZE.TXT, whose two factors scale the form's outer height and width into the new client
' size.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    Private Sub duro51_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Path As String
        Input(1, Path)
        FileClose()
        La400.Text = Path

        Dim ancho_form As Double
        Dim alto_form As Double
        Me.AutoSize = True
        SaveSizes()

        ' The path is joined straight onto "SIZE.TXT", so it must already end with a separator.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim alto_original, ancho_original As Double
        Input(1, alto_original)
        Input(1, ancho_original)
        FileClose(1)

        alto_form = Me.Height * (alto_original)
        ancho_form = Me.Width * (ancho_original)

        Me.ClientSize = New Size(CInt(ancho_form), CInt(alto_form))
        ' Centring uses the resized height, e.g. screen 1080, form 600 gives top 240.
        alto_form = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        ancho_form = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New Point(CInt(ancho_form), CInt(alto_form))

        Me.AutoSize = False
    End Sub

End Class
