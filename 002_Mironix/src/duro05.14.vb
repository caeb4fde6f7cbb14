Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On double-click, the first two characters of the selected item pick a scale factor. The
    ''' factor is written to SIZE.TXT and read back. The form is then resized from it and centred,
    ''' and update1 refreshes it.
    ''' </summary>
    Private Sub ListBox1_DoubleClick1(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick

        Dim cos As Double
        Dim kk1 As Double
        Dim a1 As Double
        Dim A2 As Double
        Dim kk2 As Double
        Dim ancho, alto As Double

        cos = ListBox1.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, so the handler does nothing in that case.
        If cos > -1 Then


            ' Prefixes "00" to "07" map to factors 1.0 to 1.7 in steps of 0.1, with the same
            ' factor for height and width. Any other prefix leaves both factors at zero, so the
            ' sizes computed below become 0 by 0.
            If Mid(ListBox1.Items(cos), 1, 2) = "00" Then
                kk1 = 1
                kk2 = 1
            End If

            If Mid(ListBox1.Items(cos), 1, 2) = "01" Then
                kk1 = 1.1
                kk2 = 1.1
            End If
            If Mid(ListBox1.Items(cos), 1, 2) = "02" Then
                kk1 = 1.2
                kk2 = 1.2
            End If
            If Mid(ListBox1.Items(cos), 1, 2) = "03" Then
                kk1 = 1.3
                kk2 = 1.3
            End If
            If Mid(ListBox1.Items(cos), 1, 2) = "04" Then
                kk1 = 1.4
                kk2 = 1.4
            End If
            If Mid(ListBox1.Items(cos), 1, 2) = "05" Then
                kk1 = 1.5
                kk2 = 1.5
            End If
            If Mid(ListBox1.Items(cos), 1, 2) = "06" Then
                kk1 = 1.6
                kk2 = 1.6
            End If
            If Mid(ListBox1.Items(cos), 1, 2) = "07" Then
                kk1 = 1.7
                kk2 = 1.7
            End If

            Dim linea As String
            ' The record is exactly 22 characters: each factor's Str text (which has a leading
            ' space for positive numbers) is padded or cut to 8 characters, with 6 spaces between
            ' them. For example, 1.2 becomes " 1.2    " + 6 spaces + " 1.2    ", which fits the
            ' record length given to FileOpen below.
            linea = New String(" ", 22)
            linea = Strings.Left(Str(kk1) + Space(8), 8) & Space(6) & Strings.Left(Str(kk2) + Space(8), 8)

            ' The file is opened in Random mode with a 22-byte record, and the line is written as
            ' record 1. The True argument writes the string without a length descriptor, so the
            ' file stays plain text that Input can parse afterwards.
            FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Random, , , 22)
            FilePut(1, linea, 1, True)
            FileClose(1)

            ' Reading the file back in Input mode parses the two space-separated numbers into kk1
            ' and kk2.
            FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
            Input(1, kk1)
            Input(1, kk2)
            FileClose(1)
            ' The base client area is 648 wide by 467 high, scaled by the factors. For example,
            ' factor 1.3 gives 842.4 by 607.1, which becomes 842 by 607 when converted to integer
            ' pixels.
            a1 = 467 * kk1
            A2 = 648 * kk2
            Me.ClientSize = New System.Drawing.Size(A2, a1)

            ' Centring uses the outer form size, which includes borders and title bar. It is read
            ' after ClientSize changes, and the form is centred on the primary screen.
            alto = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
            ancho = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
            Me.Location = New Point(ancho, alto)

            update1()
        End If

    End Sub

    ''' <summary>
    ''' Fills ListBox2 with the years 2008 to 2025. The list is sized to Text7's width and to
    ''' fifteen times Text7's height.
    ''' </summary>
    Private Sub Label19_Click(sender As Object, e As EventArgs) Handles Label19.Click
        Dim ancho, alto As Double
        ancho = Text7.Size.Width
        alto = Text7.Size.Height

        ListBox2.Items.Clear()
        ListBox2.Items.Add("2008")
        ListBox2.Items.Add("2009")
        ListBox2.Items.Add("2010")
        ListBox2.Items.Add("2011")
        ListBox2.Items.Add("2012")
        ListBox2.Items.Add("2013")
        ListBox2.Items.Add("2014")
        ListBox2.Items.Add("2015")
        ListBox2.Items.Add("2016")
        ListBox2.Items.Add("2017")
        ListBox2.Items.Add("2018")
        ListBox2.Items.Add("2019")
        ListBox2.Items.Add("2020")
        ListBox2.Items.Add("2021")
        ListBox2.Items.Add("2022")
        ListBox2.Items.Add("2023")
        ListBox2.Items.Add("2024")
        ListBox2.Items.Add("2025")
        ListBox2.Size = New System.Drawing.Size(ancho, alto * 15)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Shows duro58 modally, disposes it through Close, then refreshes this form with update1.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        duro58.ShowDialog()
        duro58.Close()
        update1()
    End Sub

    ''' <summary>
    ''' With errors ignored, a missing match does not stop the handler. Kill deletes files in the
    ''' La400 folder named duro plus any four characters plus .txt.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        On Error Resume Next
        MsgBox("Iniciar Recuperacion")
        Kill(La400.Text & "duro????.txt")
        MsgBox("Recuperacion Terminada")
    End Sub
    ''' <summary>
    ''' Reads the first field of DIURL.TXT, then strips trailing digits with four checks run in
    ''' order: 0, then 1, then 2, then 3. For example, "ab10" loses "0" and then "1", giving "ab",
    ''' while "ab01" loses only "1".
    ''' </summary>
    Private Sub actual()
        Me.Text = "Descargando..."
        Dim b1 As String
        FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Input, , , -1)
        Input(1, b1)
        FileClose(1)
        If Strings.Right(b1, 1) = "0" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If
        If Strings.Right(b1, 1) = "1" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If
        If Strings.Right(b1, 1) = "2" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If
        If Strings.Right(b1, 1) = "3" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If


        ' Creating and then deleting descarga.zip in the current directory clears any earlier
        ' copy. This is needed because DownloadFile is called with overwrite False, and it fails
        ' if the target already exists. The parameterless FileClose closes all open files.
        FileOpen(1, CurDir$() & "\descarga.zip", OpenMode.Output, , , )
        FileClose()
        Kill(CurDir$() & "\descarga.zip")

        FileClose()
        ' Downloads with a visible progress dialog and a 10000 ms timeout, saving to the current
        ' directory.
        My.Computer.Network.DownloadFile("FTP://updates.example/descarga.zip", "descarga.zip", "FTP_USER", "FTP_PASSWORD", False, 10000, True, FileIO.UICancelOption.DoNothing)
        Dim gg As New CGZipLibrary.CGUnzipFiles
        gg.ZipFileName = CurDir$() & "\descarga.zip"
        gg.ExtractDir = CurDir$() & "\"   'Pongo el dir donde descomprimir
        gg.HonorDirectories = True          'Toma encuenta el directorio a descomprimir
        Dim ggx As Long
        ' A nonzero Unzip result is treated as failure, and the library's last message is shown.
        ggx = gg.Unzip()                    'descomprimir
        If ggx Then
            MsgBox(gg.GetLastMessage)
        End If

        gg = Nothing
    End Sub
    ''' <summary>
    ''' Copies the first field of MCIA.TXT into RECORD1.TXT before duro04 opens modally, then
    ''' refreshes with update1.
    ''' </summary>
    Private Sub DatosDeLaEmpresaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DatosDeLaEmpresaToolStripMenuItem.Click
        Dim md1 As String
        FileOpen(1, CurDir$() & "\MCIA.TXT", OpenMode.Input)
        Input(1, md1)
        FileClose(1)
        FileOpen(1, CurDir$() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, md1)
        FileClose(1)
        duro04.ShowDialog()
        duro04.Close()
        update1()
    End Sub

    ''' <summary>
    ''' Edits a stored value kept in hundredths. The first field of MCIA.TXT names a FEDIA file, and
    ''' the last two characters of that file's value select UMA&lt;xx&gt;.TXT. For example, a stored
    ''' 10374 is offered in the input box as 103.74.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim mex As String

        Dim egl As String
        Dim md5 As String
        Dim importe As Double
        Dim ejer As String

        FileOpen(1, CurDir$() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ejer)
        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & ejer & ".TXT", OpenMode.Input)
        Input(1, md5)
        FileClose(1)

        FileOpen(1, La400.Text & "UMA" & Strings.Right(md5, 2) & ".TXT", OpenMode.Input)
        Input(1, egl)
        FileClose(1)

        importe = Val(egl) / 100
        egl = Str(importe)

        mex = InputBox("Teclear con dos enteros y dos decimales.", "UMA", egl)
        ' An empty reply (Cancel or a cleared box) ends the handler without writing. A value of 1
        ' or less is also rejected.
        If mex = "" Then
            Exit Sub
        End If
        TextBox1.Text = mex
        If Val(TextBox1.Text) <= 1 Then
            Exit Sub
        End If
        ' Multiplying by 100 relies on implicit string-to-number conversion, so "103.74" is
        ' written as 10374. The same value goes to both the La400 folder and the current
        ' directory, keeping the two copies equal.
        FileOpen(1, La400.Text & "UMA" & Strings.Right(md5, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, TextBox1.Text * 100)
        FileClose(1)
        FileOpen(1, CurDir$() & "\UMA" & Strings.Right(md5, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, TextBox1.Text * 100)
        FileClose(1)


    End Sub

    Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem7.Click
        duro40.ShowDialog()
        duro40.Close()
        update1()
    End Sub

    ''' <summary>
    ''' Follows the same flow as Button1, but reads and writes the MIN3&lt;xx&gt;.TXT files under
    ''' the title UMI.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim mex As String

        Dim egl As String
        Dim md5 As String
        Dim importe As Double
        Dim ejer As String

        FileOpen(1, CurDir$() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ejer)
        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & ejer & ".TXT", OpenMode.Input)
        Input(1, md5)
        FileClose(1)

        FileOpen(1, La400.Text & "MIN3" & Strings.Right(md5, 2) & ".TXT", OpenMode.Input)
        Input(1, egl)
        FileClose(1)

        importe = Val(egl) / 100
        egl = Str(importe)

        mex = InputBox("Teclear con dos enteros y dos decimales.", "UMI", egl)
        If mex = "" Then
            Exit Sub
        End If
        TextBox2.Text = mex
        If Val(TextBox2.Text) <= 1 Then
            Exit Sub
        End If
        FileOpen(1, La400.Text & "MIN3" & Strings.Right(md5, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, TextBox2.Text * 100)
        FileClose(1)
        FileOpen(1, CurDir$() & "\MIN3" & Strings.Right(md5, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, TextBox2.Text * 100)
        FileClose(1)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        Dim ask As String
        ask = MsgBox("DESCARGA DE INSTALADOR PARA REINSTALAR O ACTUALIZAR EL SISTEMA.", MsgBoxStyle.OkCancel, "DESEA CONTINUAR.")

        ' Only OK continues; Cancel leaves without changes.
        If ask = vbOK Then
        Else
            Exit Sub
        End If
        ' The form is disabled while the synchronous download runs, then re-enabled afterwards.
        Me.Text = "Descargando..."
        Me.Enabled = False
        Dim b1 As String
        FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Input, , , -1)
        Input(1, b1)
        FileClose(1)
        If Strings.Right(b1, 1) = "0" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If
        If Strings.Right(b1, 1) = "1" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If
        If Strings.Right(b1, 1) = "2" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If
        If Strings.Right(b1, 1) = "3" Then
            b1 = Strings.Left(b1, Len(b1) - 1)
        End If


        Dim path_downloads As String = Environ("USERPROFILE")
        Dim path_downloadsx As String = ""

        path_downloadsx = path_downloads & "\descargas"

        ' Picks the target folder: "descargas" under the user profile if it exists, otherwise
        ' "downloads", otherwise the profile itself. A nonzero PathIsDirectory result means the
        ' folder exists.
        Dim result As Long = PathIsDirectory(path_downloadsx)

        If result Then
            path_downloadsx = path_downloads & "\descargas"
        Else
            path_downloadsx = path_downloads & "\downloads"

            result = PathIsDirectory(path_downloadsx)
            If result Then
                path_downloadsx = path_downloads & "\downloads"
            Else
                path_downloadsx = path_downloads
            End If

        End If

        ' An existing insnp.zip is removed first because DownloadFile is called with overwrite
        ' False.
        If Dir(path_downloadsx & "\insnp.zip") <> "" Then
            Kill(path_downloadsx & "\insnp.zip")
        End If

        My.Computer.Network.DownloadFile("FTP://updates.example/insnp.zip", path_downloadsx & "\insnp.zip", "FTP_USER", "FTP_PASSWORD", False, 10000, True, FileIO.UICancelOption.DoNothing)
        Me.Enabled = True
        Me.Text = "Finalizado"
        MsgBox("Se descargo el instalador del sistema en DESCARGAS" + vbLf + path_downloadsx & "\insnp.zip")


        Dim gg As New CGZipLibrary.CGUnzipFiles
        gg.ZipFileName = path_downloadsx & "\insnp.zip"
        gg.ExtractDir = path_downloadsx & "\insnp"   'Pongo el dir donde descomprimir
        gg.HonorDirectories = True          'Toma encuenta el directorio a descomprimir
        Dim ggx As Long
        ggx = gg.Unzip()                    'descomprimir
        ' If extraction fails, the message is shown and the installer is not launched.
        If ggx Then
            MsgBox(gg.GetLastMessage)
            Exit Sub
        End If

        gg = Nothing

        'borrando el instalador viejo
        Command9_Click(Command9, New System.EventArgs())


        ' After Command9's handler runs, setup.exe is started from the extracted folder and this
        ' form closes.
        Dim proceso As New Process()
        proceso.StartInfo.FileName = path_downloadsx & "\insnp\setup.exe"
        proceso.Start()
        Me.Close()


    End Sub


End Class
