' Sets up a form whose look and starting values come from text files in a folder named in
' PATH5.TXT. Two handlers on the form's Load event each read that folder into La400 and use it as
' a prefix for the file names that follow. One handler scales the form by the factors in SIZE.TXT
' and centres it on the primary screen. The other applies colours from COLOR.TXT and fills the
' combo boxes with month-start dates, month-end dates, month names and one-letter options,
' preselecting the current month. All file reads share VB file number 1, so each file is closed
' before the next one is opened.
Partial Friend Class duro39
    Inherits System.Windows.Forms.Form

    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox

    Private Sub duro39_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim RESPUESTA, U001215 As String
        ' PATH5.TXT is looked up in the current working directory, so the form depends on the
        ' process's working folder at load time.
        FileOpen(1, CurDir$ + "\PATH5.TXT", OpenMode.Input)
        Input(1, U001215)
        ' FileClose with no argument closes every open file, which frees number 1 for the next
        ' FileOpen; reopening a number that is still open raises an error.
        FileClose()
        La400.Text = U001215
        ' AutoSize stays on while SaveSizes runs and the form is scaled, and is switched off again
        ' once the form is placed.
        Me.AutoSize = True
        SaveSizes()
        ' La400.Text is joined directly to the file name, so any folder separator must already be
        ' part of the text read from PATH5.TXT.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Dim MJPROPOR, MIPROPOR As Double
        Input(1, MJPROPOR)
        Input(1, MIPROPOR)
        FileClose(1)
        ' The first value in SIZE.TXT scales the height and the second scales the width, e.g. a
        ' height of 400 and a factor of 1.5 give 600.
        MJPROPOR = Me.Height * MJPROPOR
        MIPROPOR = Me.Width * MIPROPOR
        Me.Size = New System.Drawing.Size(MIPROPOR, MJPROPOR)
        ' Centring subtracts half the form from half the screen, e.g. a screen 1080 high and a
        ' form 600 high give a top of 240.
        MJPROPOR = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        MIPROPOR = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New Point(MIPROPOR, MJPROPOR)
        Me.AutoSize = False
    End Sub

    Private Sub duro39_load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RESPUESTA, U001215 As String
        FileOpen(1, CurDir$ + "\PATH5.TXT", OpenMode.Input)
        Input(1, U001215)
        FileClose()
        La400.Text = U001215

        ProgressBar1.Dock = Windows.Forms.DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT must hold eight numbers in this order; color8 is read only to keep that order.
        Dim Color1, Color2, color3, color4, color5, color6, color7, color8 As Double
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
        Input(1, Color1)
        Input(1, Color2)
        Input(1, color3)
        Input(1, color4)
        Input(1, color5)
        Input(1, color6)
        Input(1, color7)
        Input(1, color8)
        FileClose(1)
        ' FromOle turns each stored OLE colour number into a Color, so the file's values must be
        ' in that numeric form.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(Color2)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(color3)
        ' All labels share color4 for background and color5 for text, while the combos and text
        ' boxes below use color6 and color7.
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        label7.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        label7.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(color4)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(color5)
        Combo3.BackColor = System.Drawing.ColorTranslator.FromOle(color6)
        Combo3.ForeColor = System.Drawing.ColorTranslator.FromOle(color7)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(color6)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(color7)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(color6)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(color7)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(color6)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(color7)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(color6)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(color7)
        Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(color6)
        Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(color7)

        ' Clearing first keeps the lists from doubling if this code runs again on the same form.
        Combo1.Items.Clear()
        Combo2.Items.Clear()
        Combo3.Items.Clear()
        Combo4.Items.Clear()
        Combo5.Items.Clear()
        'VEMOS PARA SABER QUE MES ES 
        Dim FECHA, VARMES As String
        'OBTENEMOD LA VARIABLE COMODIN
        FileOpen(1, CurDir$ + "\MCIA.TXT", OpenMode.Input)
        ' MCIA.TXT supplies a value that is inserted into the next file name, choosing which FEDIA
        ' file is read.
        Input(1, VARMES)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + VARMES + ".TXT", OpenMode.Input)
        Input(1, FECHA)
        FileClose(1)

        ' Each entry is day 01, the month number, then the last two characters of FECHA, e.g.
        ' "0103" plus "24" gives "010324".
        Combo1.Items.Add("0101" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0102" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0103" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0104" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0105" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0106" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0107" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0108" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0109" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0110" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0111" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo1.Items.Add("0112" + Microsoft.VisualBasic.Right(FECHA, 2))

        Dim II As Double
        ' DateString begins with the two-digit month, which is compared with characters 3 and 4 of
        ' each entry; in March the loop stops at index 2.
        For II = 0 To Combo1.Items.Count - 1
            If Mid(Combo1.Items(II), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next II

        Combo1.Text = Combo1.Items(II)
        Combo2.Items.Add("3101" + Microsoft.VisualBasic.Right(FECHA, 2))
        ' February's last day is 29 when the two trailing characters of FECHA divide by 4, e.g.
        ' "24" gives "290224" and "23" gives "280223".
        Combo2.Items.Add(If(Val(Microsoft.VisualBasic.Right(FECHA, 2)) Mod 4 = 0, "2902", "2802") + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3103" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3004" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3105" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3006" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3107" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3108" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3009" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3110" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3011" + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo2.Items.Add("3112" + Microsoft.VisualBasic.Right(FECHA, 2))

        ' Month-end entries keep the month in characters 3 and 4 as well, so this search lands on
        ' the same index as the month-start search.
        For II = 0 To Combo2.Items.Count - 1
            If Mid(Combo2.Items(II), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next II
        Combo2.Text = Combo2.Items(II)
        Combo3.Items.Add("A")
        Combo3.Items.Add("T")
        ' Combo3 and Combo4 each start on their first option, "A" and "S".
        Combo3.Text = Combo3.Items(0)
        Combo4.Items.Add("S")
        Combo4.Items.Add("N")
        Combo4.Text = Combo4.Items(0)
        ' The month names are padded with spaces to the same width before the two trailing
        ' characters of FECHA are added.
        Combo5.Items.Add("ENERO      " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("FEBRERO    " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("MARZO      " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("ABRIL      " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("MAYO       " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("JUNIO      " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("JULIO      " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("AGOSTO     " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("SEPTIEMBRE " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("OCTUBRE    " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("NOVIEMBRE  " + Microsoft.VisualBasic.Right(FECHA, 2))
        Combo5.Items.Add("DICIEMBRE  " + Microsoft.VisualBasic.Right(FECHA, 2))
        ' II still holds the index found in the month-end search, so the month name shown matches
        ' the current month, e.g. index 2 selects "MARZO".
        Combo5.Text = Combo5.Items(II)

        Dim NOMINAS As Double
        Dim CARPE As String
        ' GRUPO.TXT holds one number; a value of 0 disables Text2, and any other value leaves it
        ' enabled.
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, NOMINAS)
        FileClose(1)
        If NOMINAS = 0 Then
            Text2.Enabled = False
        End If
        ' Focus starts in Combo1, the month-start date box.
        Combo1.Focus()
    End Sub

End Class
