Option Strict Off
Option Explicit On
Imports ADODB
Public Class duro60
    Inherits System.Windows.Forms.Form
    '
    '    ----------DESCARGAS------------
    '

    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    Dim m_ControlPositions() As ControlPositionType
    Dim m_FormWid As Single
    Dim m_FormHgt As Single

    Private Declare Function PathIsDirectory Lib "shlwapi.dll" _
        Alias "PathIsDirectoryA" _
        (ByVal pszPath As String) As Integer

    Private Sub SaveSizes()
        Dim ctl As System.Windows.Forms.Control
        Dim i As Short
        ' The array is sized Count + 1 so that indices run from 0 to Count, and it is filled from
        ' index 1. Slot 0 stays unused. ResizeControls walks Me.Controls in the same order and
        ' with the same 1-based counter, so the two loops stay matched only while the set of
        ' controls is unchanged.
        ReDim m_ControlPositions(Me.Controls.Count)
        i = 1
        For Each ctl In Me.Controls
            With m_ControlPositions(i)
                ' Controls that lack one of these properties, or whose Font read fails, are
                ' skipped silently rather than aborting the snapshot. Their slot keeps zeros.
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        ' The client area at snapshot time is the baseline that every later resize ratio divides
        ' by.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    Private Sub ResizeControls()
        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        Dim ctl As Windows.Forms.Control
        Dim i As Short
        ' A minimized form has a collapsed client area, so the ratios would shrink every control
        ' and font toward zero.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Each control is scaled from its saved snapshot, not from its current size, so rounding
        ' does not build up over repeated resizes. For example, with a saved width of 400 and a
        ' current width of 600 the ratio is 1.5, and a control saved at Left 20 with Width 100
        ' becomes Left 30 with Width 150.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt
        i = 1
        For Each ctl In Me.Controls
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed
                ctl.Width = wid_ratio * .Width_Renamed
                ' ComboBox height is left alone and only its position and width are scaled.
                If TypeOf ctl Is ComboBox Then
                Else
                    ctl.Height = hgt_ratio * .Height_Renamed
                End If
                ' The font is scaled by the height ratio alone. A saved size of 8 pt in a form
                ' grown from 300 to 450 high becomes 12 pt.
                ctl.Font = New Font(ctl.Font.Name, _
                    hgt_ratio * .FontSize, ctl.Font.Style, _
                    ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    Private Sub duro60_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim hgt As Double
        Dim wid As Double
        Dim local As String
        ' PATH5.TXT in the current directory holds the folder prefix. It is kept in La400.Text and
        ' joined directly to every other file name, so it must already end with a path separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, local)
        FileClose()
        La400.Text = local
        AutoSize = True
        ' Sizes are captured before SIZE.TXT is applied, so the designer layout becomes the
        ' baseline. Setting ClientSize below then raises Resize, and ResizeControls scales the
        ' controls from that baseline.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim heightFactor, widthFactor As Double
        Input(1, heightFactor)
        Input(1, widthFactor)
        FileClose(1)
        ' SIZE.TXT holds a height factor and then a width factor, read in that order. The outer
        ' form size is multiplied by them and used as the new client size. For example, a Height
        ' of 300 with a factor of 1.2 gives a client height of 360.
        hgt = Me.Height * heightFactor
        wid = Me.Width * widthFactor

        Me.ClientSize = New System.Drawing.Size(wid, hgt)
        ' The form's location to the center of the screen
        hgt = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        wid = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New Point(wid, hgt)

        AutoSize = False
    End Sub

    Private Sub duro60_LOAD1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub Command10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command10.Click
        Dim numelec As String
        Dim url As String
        ' MCIA.TXT holds a number that is appended to the lock and marker file names, so each
        ' value of it gets its own set of files under the shared folder.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, numelec)
        FileClose(1)
        ' Any failure inside the loop below jumps to 11111, which shows the busy message and ends
        ' the handler.
        On Error GoTo 11111
        Dim inte As String = New String(" "c, 5)
        inte = "Error"
        Dim porr As Double
        porr = 1
        ' The loop writes, deletes and renames the errorred files five times. If another session
        ' holds either file open, one of these steps raises an error and control goes to the busy
        ' message.
        Do
            FileOpen(1, La400.Text & "errorred" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & numelec & ".txt")
            Rename(La400.Text & "errorred1" & numelec & ".txt", La400.Text & "errorred" & numelec & ".txt")
            porr = porr + 1
        Loop While porr <= 5
        FileClose()
        ' The jump skips the cleanup labels below, which are reached only through On Error.
        GoTo 1
11113:
        ' The handler at 11113 closes all files and removes this operation's marker. It then falls
        ' through to 11111, so the busy message appears after any later failure too.
        FileClose()
        If Dir(La400.Text & "duro604" & numelec & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro604" & numelec & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' While a duro604 marker exists the code jumps back to this check, so it waits here until
        ' the marker disappears.
        If Dir(La400.Text & "duro604" & numelec & ".txt", FileAttribute.Normal) <> "" Then
            GoTo 1
        Else
            ' The marker announces that the URL edit is in progress. It is removed at 1450 when
            ' the edit finishes.
            FileOpen(1, La400.Text & "duro604" & numelec & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            ' From here on, errors go to 11113 so that the marker is deleted before the message is
            ' shown.
            On Error GoTo 11113
            FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Random, , , 5)
            ' An empty DIURL.TXT is replaced with a one-line default, so the Input call below
            ' always has a value to read.
            If LOF(1) = 0 Then
                FileClose(1)
                Kill(La400.Text & "DIURL.TXT")
                FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Output)
                PrintLine(1, "http://")
                FileClose(1)
            Else
                FileClose(1)
            End If
            FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Input)
            Input(1, url)
            FileClose(1)
10:
            Dim sal As String
            sal = InputBox("Teclear la Direccion URL ", "DIRECCION DE INTERNET", url)
            Dim salida As Boolean
            salida = False
            ' A blank or all-space answer, including Cancel, leaves the stored URL unchanged. Any
            ' other text replaces the file's contents.
            If Trim(sal) = "" Then
            Else
                FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Output)
                PrintLine(1, sal)
                FileClose(1)
            End If
1450:
            If Dir(La400.Text & "duro604" & numelec & ".txt", FileAttribute.Normal) <> "" Then
                Kill(La400.Text & "duro604" & numelec & ".txt")
            End If
        End If
11112:
    End Sub
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        Me.Close()
    End Sub
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim numelec As String
        Dim url As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, numelec)
        FileClose(1)
        ' This uses the same errorred lock probe as Command10_Click. Here the marker is duro601.
        On Error GoTo 11111
        Dim inte As String = New String(" "c, 5)
        inte = "Error"
        Dim porr As Double
        porr = 1
        Do
            FileOpen(1, La400.Text & "errorred" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & numelec & ".txt")
            Rename(La400.Text & "errorred1" & numelec & ".txt", La400.Text & "errorred" & numelec & ".txt")
            porr = porr + 1
        Loop While porr <= 5
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro601" & numelec & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro601" & numelec & ".txt")
        ' The 11113 path re-enables the form because it may have been disabled during the
        ' download.
        Me.Enabled = True
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' This waits while another session's duro601 marker exists.
        If Dir(La400.Text & "duro601" & numelec & ".txt", FileAttribute.Normal) <> "" Then
            GoTo 1
        Else
            FileOpen(1, La400.Text & "duro601" & numelec & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            On Error GoTo 11113
            Me.Text = "Descargando..."
            Me.Enabled = False
            FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Input)
            Input(1, url)
            FileClose(1)
            If Strings.Right(url, 1) = "0" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "1" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "2" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "3" Then url = Strings.Left(url, Len(url) - 1)
            ' An empty file is created before Kill so that Kill has a file to delete even when no
            ' earlier archive exists. The download below is called with overwrite set to False and
            ' would fail on a leftover file.
            FileOpen(1, CurDir() & "\descarga.zip", OpenMode.Output)
            FileClose()
            Kill(CurDir() & "\descarga.zip")
            FileClose()
            ' The destination "descarga.zip" is relative, so it resolves against the current
            ' directory, which is where the zip was just cleared. The progress UI is shown and the
            ' timeout is 10000 ms. An error here goes to 11113.
            My.Computer.Network.DownloadFile("FTP://files.example/descarga.zip", "descarga.zip", "<ftp-user>", "<ftp-password>", False, 10000, True, FileIO.UICancelOption.DoNothing)
            Me.Enabled = True
            Me.Text = "Finalizado"
            ' The marker is removed as soon as the download ends, before extraction, so other
            ' sessions can start while this one unzips.
            If Dir(La400.Text & "duro601" & numelec & ".txt", FileAttribute.Normal) <> "" Then
                Kill(La400.Text & "duro601" & numelec & ".txt")
            End If
            MsgBox("Descarga finalizada.")
            Me.Text = "Descomprimiendo..."
            Me.Enabled = False
            Dim objUnZip As CGZipLibrary.CGUnzipFiles
            objUnZip = New CGZipLibrary.CGUnzipFiles

            With objUnZip
5:
                .ZipFileName = CurDir() & "\descarga.zip"
                .ExtractDir = CurDir() & "\"
                .HonorDirectories = True
                ' A nonzero return from Unzip is treated as failure, and the library's last
                ' message is shown. In either case the form is re-enabled and its title reset.
                If .Unzip() <> 0 Then
10:                 MsgBox(objUnZip.GetLastMessage)
                End If
            End With
            objUnZip = Nothing
            Me.Enabled = True
            Me.Text = "Programa de Descargas"
        End If
11112:
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim numelec As String
        Dim url As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, numelec)
        FileClose(1)
        On Error GoTo 11111
        Dim inte As String = New String(" "c, 5)
        inte = "Error"
        Dim porr As Double
        porr = 1
        Do
            FileOpen(1, La400.Text & "errorred" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & numelec & ".txt")
            Rename(La400.Text & "errorred1" & numelec & ".txt", La400.Text & "errorred" & numelec & ".txt")
            porr = porr + 1
        Loop While porr <= 5
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro603" & numelec & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro603" & numelec & ".txt")
        Me.Enabled = True
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        If Dir(La400.Text & "duro603" & numelec & ".txt", FileAttribute.Normal) <> "" Then
            GoTo 1
        Else
            ' The duro603 marker guards the installer download, after the same lock probe and wait
            ' used by the other buttons.
            FileOpen(1, La400.Text & "duro603" & numelec & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            On Error GoTo 11113
            Dim resp As String
            resp = MsgBox("DESCARGA DE INSTALADOR PARA DESCARGAS DEL SISTEMA.",
            MsgBoxStyle.OkCancel, "DESEA CONTINUAR.")
            ' Only OK continues. Any other answer removes the marker and leaves through 7000
            ' without downloading.
            If resp = vbOK Then
            Else
                If Dir(La400.Text & "duro603" & numelec & ".txt", FileAttribute.Normal) <> "" Then
                    Kill(La400.Text & "duro603" & numelec & ".txt")
                End If
                GoTo 7000
            End If
5:
            Me.Text = "Descargando..."
            Me.Enabled = False
            FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Input)
            Input(1, url)
            FileClose(1)
            If Strings.Right(url, 1) = "0" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "1" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "2" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "3" Then url = Strings.Left(url, Len(url) - 1)
            Dim username As String
            ' The target folder is chosen under the user profile. A "descargas" folder is
            ' preferred, then "downloads", and otherwise the profile root itself. PathIsDirectory
            ' returns nonzero only for an existing directory.
            username = Environ("USERPROFILE")
            Dim carpeta As String
            If PathIsDirectory(username & "\descargas") Then
                carpeta = username & "\descargas"
            ElseIf PathIsDirectory(username & "\downloads") Then
                carpeta = username & "\downloads"
            Else
                carpeta = username
            End If
10:
            ' Any previous archive is deleted first because the download below does not overwrite.
            If Dir(carpeta & "\descargas.zip", FileAttribute.Normal) <> "" Then
                Kill(carpeta & "\descargas.zip")
            End If
            My.Computer.Network.DownloadFile("FTP://files.example/descargas.zip", carpeta & "\descargas.zip", "<ftp-user>", "<ftp-password>", False, 10000, True, FileIO.UICancelOption.DoNothing)
            Me.Enabled = True
            Me.Text = "Finalizado"
            If Dir(La400.Text & "duro603" & numelec & ".txt", FileAttribute.Normal) <> "" Then
                Kill(La400.Text & "duro603" & numelec & ".txt")
            End If
            MsgBox("Se descargo el instalador del sistema en DESCARGAS" & vbLf & carpeta & "\descargas.zip")

            Dim objUnZip As CGZipLibrary.CGUnzipFiles
            objUnZip = New CGZipLibrary.CGUnzipFiles
            With objUnZip
                .ZipFileName = carpeta & "\descargas.zip"
                ' The archive is extracted into an insnp1 subfolder of the chosen folder, and
                ' setup.exe is later started from there.
                .ExtractDir = carpeta & "\insnp1"
                .HonorDirectories = True
                ' If extraction fails, the message is shown and the handler ends without starting
                ' setup.
                If .Unzip() <> 0 Then
                    MsgBox(objUnZip.GetLastMessage)
                    GoTo 7000
                End If
            End With
            objUnZip = Nothing
            ' Command7_Click closes the form. The code after it still runs in this handler,
            ' starting the extracted setup.exe and calling Close again.
            Command7_Click(Command7, New System.EventArgs)
            Dim proceso As New Process()
            proceso.StartInfo.FileName = carpeta & "\insnp1\setup.exe"
            proceso.Start()
            Me.Close()
            GoTo 7000
        End If
7000:
11112:
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim numelec As String
        Dim tarifasumiuma As String
        Dim url As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, numelec)
        FileClose(1)
        On Error GoTo 11111
        Dim inte As String = New String(" "c, 5)
        inte = "Error"
        Dim porr As Double
        porr = 1
        Do
            FileOpen(1, La400.Text & "errorred" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & numelec & ".txt", OpenMode.Random, , , 5)
            FilePut(1, inte, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & numelec & ".txt")
            Rename(La400.Text & "errorred1" & numelec & ".txt", La400.Text & "errorred" & numelec & ".txt")
            porr = porr + 1
        Loop While porr <= 5
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro602" & numelec & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro602" & numelec & ".txt")
        Me.Enabled = True
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        If Dir(La400.Text & "duro602" & numelec & ".txt", FileAttribute.Normal) <> "" Then
            GoTo 1
        Else
            ' duro602 marks the tariff download.
            FileOpen(1, La400.Text & "duro602" & numelec & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            On Error GoTo 11113
            Me.Text = "Descargando..."
            Me.Enabled = False
            ' MCIA.TXT is read again here. This is the same file read at the start of the handler.
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, numelec)
            FileClose(1)
            ' The first field of FEDIA<n>.TXT selects the archive. Its last four characters are
            ' placed between "tari" and ".zip", so a value of "AB1234" gives tari1234.zip.
            FileOpen(1, La400.Text & "FEDIA" & numelec & ".TXT", OpenMode.Input)
            Input(1, tarifasumiuma)
            FileClose(1)
            FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Input)
            Input(1, url)
            FileClose(1)
            If Strings.Right(url, 1) = "0" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "1" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "2" Then url = Strings.Left(url, Len(url) - 1)
            If Strings.Right(url, 1) = "3" Then url = Strings.Left(url, Len(url) - 1)
            ' The archive is created and then deleted so that no stale copy blocks the
            ' non-overwriting download below.
            FileOpen(1, CurDir() & "\" & "tari" & Strings.Right(tarifasumiuma, 4) & ".zip", OpenMode.Output)
            FileClose()
            Kill(CurDir() & "\" & "tari" & Strings.Right(tarifasumiuma, 4) & ".zip")
            FileClose()
            ' The archive is fetched under the same tari name, relative to the current directory.
            ' The extraction that follows unpacks it into that same directory.
            My.Computer.Network.DownloadFile("FTP://files.example/tari" & Strings.Right(tarifasumiuma, 4) & ".zip", "tari" & Strings.Right(tarifasumiuma, 4) & ".zip", "<ftp-user>", "<ftp-password>", False, 10000, True, FileIO.UICancelOption.DoNothing)
            Me.Enabled = True
            Me.Text = "Finalizado"
            If Dir(La400.Text & "duro602" & numelec & ".txt", FileAttribute.Normal) <> "" Then
                Kill(La400.Text & "duro602" & numelec & ".txt")
            End If
            MsgBox("Descarga finalizada.")
            Me.Text = "Descomprimiendo..."
            Me.Enabled = False
            Dim objUnZip As CGZipLibrary.CGUnzipFiles
            objUnZip = New CGZipLibrary.CGUnzipFiles
            With objUnZip
5:
                .ZipFileName = CurDir() & "\" & "tari" & Strings.Right(tarifasumiuma, 4) & ".zip"
                .ExtractDir = CurDir() & "\"
                .HonorDirectories = True
                ' A nonzero return from Unzip means failure, and the library's message is shown.
                ' The form is re-enabled and its title reset either way.
                If .Unzip() <> 0 Then
10:                 MsgBox(objUnZip.GetLastMessage)
                End If
            End With
            objUnZip = Nothing
            Me.Enabled = True
            Me.Text = "Programa de Descargas"
        End If
11112:
    End Sub
End Class
