' Form code that passes an employee key to other code through text files in the current directory
' and sizes itself from files at startup. Each button handler first runs Command1_Click, writes
' the chosen key to RECORD1.TXT and resets counters to 0, then opens another form or reloads this
' one via duro15_LOAD1.
Partial Class duro15
    Inherits System.Windows.Forms.Form

    Private Sub Command7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command7.Click
        Command1_Click(Command1, New System.EventArgs())
' Loops back here until the entry has at most four characters; an empty entry or Cancel skips the
' file writes but still reloads the form.
ee:     Dim C As String = InputBox("Teclear con cuatro digitos la Clave del Empleado.", "BUSQUEDA DE CLAVE")
        If C <> "" Then
            If Len(C) > 4 Or Len(C) = 0 Then GoTo ee
            ' Pads short keys with spaces to exactly four characters, so "12" becomes "12  ".
            Dim T As String = Strings.Left(C + Space(4), 4)
            FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, T)
            FileClose()
            FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        End If
        duro15_LOAD1(Me, New System.EventArgs())
    End Sub
    Private Sub Command8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command8.Click
        Command1_Click(Command1, New System.EventArgs())
        Dim T As String = Text1.Text
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, T)
        FileClose()
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileClose()
        duro13.ShowDialog()
        duro13.Close()
        ' Runs only after duro13 has closed, so RECORD5 and RECORD6 are reset to 0 after that
        ' dialog has read or changed them.
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileClose()
        FileOpen(1, CurDir() + "\RECORD6.TXT", OpenMode.Output) : PrintLine(1, 0) : FileClose(1)
        duro15_LOAD1(Me, New System.EventArgs())
    End Sub
    Private Sub Command9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command9.Click
        Command1_Click(Command1, New System.EventArgs())
        duro35.ShowDialog()
        duro35.Close()
    End Sub

    Private Sub duro15_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Dim MAQUI As String = Nothing
        Input(1, MAQUI)
        FileClose()
        ' La400 holds the path prefix read from PATH5.TXT, and the SIZE.TXT path below is built
        ' from it.
        La400.Text = MAQUI
        AutoSize = True
        SaveSizes()
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Dim Value, Altoinicio As Double
        ' SIZE.TXT holds the height factor first, then the width factor.
        Input(1, Value)
        Dim Ancho, anchoinicio As Double
        Input(1, Ancho)
        FileClose(1)
        Altoinicio = Me.Height * Value
        anchoinicio = Me.Width * Ancho
        ClientSize = New System.Drawing.Size(CInt(anchoinicio), CInt(Altoinicio))
        ' Centres the form on the primary screen; with a screen height of 1080 and a form height
        ' of 600, the top is 240.
        Altoinicio = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        anchoinicio = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Location = New System.Drawing.Point(CInt(anchoinicio), CInt(Altoinicio))
        AutoSize = False
    End Sub

End Class
