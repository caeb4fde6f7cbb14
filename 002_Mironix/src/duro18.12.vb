' On load, reads a folder path from PATH5.TXT, scales the form by two factors from that folder's
' SIZE.TXT, then centres it on the primary screen.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

	Private Sub duro18_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Dim rec As String
		Input(1, rec)
		FileClose()
		
		La400.Text = rec
		AutoSize = True
		
        SaveSizes()
		
		Dim alto, ancho As Double
		
		' The file name is appended directly to the path, so the stored path must end with a
		' separator.
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Dim apoio1, apoio2 As Double
		Input(1, apoio1)
		Input(1, apoio2)
		FileClose(1)
		' The first factor scales height, the second width: a 400-pixel-high form with factor 1.5
		' gets a 600-pixel client height.
		alto = Height * apoio1
		ancho = Width * apoio2
        ClientSize = New System.Drawing.Size(CInt(ancho), CInt(alto))
		
        ' Centring uses the resized outer size, so it must come after ClientSize is set.
        alto = (Screen.PrimaryScreen.Bounds.Height / 2) - (Height / 2)
		
        ancho = (Screen.PrimaryScreen.Bounds.Width / 2) - (Width / 2)
		'Ubica el form en las nuevas coordenadas
        Location = New System.Drawing.Point(CInt(ancho), CInt(alto))
        AutoSize = False
	End Sub
End Class
