Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace Descarga
Partial Friend Class duropag2
  Inherits System.Windows.Forms.Form


  Private Declare Function PathIsDirectory Lib "shlwapi.dll" Alias "PathIsDirectoryA" (ByVal pszPath As String) As Integer

  Private Structure ControlPositionType
    Public Left As Single
    Public Top As Single
    Public Width As Single
    Public Height As Single
    Public FontSize As Single
  End Structure

  ''' <summary>
  ''' Indexed from 1 in the order Me.Controls enumerates; ReDim to Count gives Count+1 slots, so
  ''' slot 0 stays empty and every control has a slot from 1 to Count.
  ''' </summary>
  Dim m_ControlPositions() As ControlPositionType
  ''' <summary>
  ''' Client width and height captured by SaveSizes; ResizeControls divides the current client size
  ''' by these to get its scale ratios.
  ''' </summary>
  Dim m_FormWid As Single
  Dim m_FormHgt As Single

  ''' <summary>
  ''' Records each control's bounds and font size, then the client size, as the baseline every later
  ''' resize scales from; scaling from saved originals rather than current values keeps repeated
  ''' resizes from compounding rounding.
  ''' </summary>
  Private Sub SaveSizes()
    Dim i As Short
    Dim ctl As System.Windows.Forms.Control


    ReDim m_ControlPositions(Me.Controls.Count)
    i = 1
    For Each ctl In Me.Controls
      With m_ControlPositions(i)
        ' Resume Next lets a control whose bounds or font can't be read keep zeros in those fields
        ' instead of stopping the loop for the remaining controls.
        On Error Resume Next
        .Left = ctl.Left
        .Top = ctl.Top
        .Width = ctl.Width
        .Height = ctl.Height
        .FontSize = ctl.Font.SizeInPoints
        On Error GoTo 0
      End With
      i = i + 1
    Next ctl
    m_FormWid = Me.ClientRectangle.Width
    m_FormHgt = Me.ClientRectangle.Height
  End Sub

  ''' <summary>
  ''' Scales each control by the ratio of the current client size to the baseline; for example, a
  ''' baseline width of 400 and a current width of 600 give X_ratio 1.5, so a control at Left 20
  ''' with Width 100 moves to Left 30 with Width 150.
  ''' </summary>
  Private Sub ResizeControls()
    ' A minimized form reports a near-empty client area, which would give ratios near zero and
    ' shrink every control; skipping keeps the layout for when the form is restored.
    If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
    ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
    If m_ControlPositions Is Nothing Then Exit Sub
    Dim i As Short
    Dim ctl As System.Windows.Forms.Control
    Dim X_ratio As Single
    Dim Y_ratio As Single


    ' Both ratios are relative to the SaveSizes baseline, not to the previous size, so growing and
    ' then shrinking back returns controls to their saved bounds.
    X_ratio = Me.ClientRectangle.Width / m_FormWid
    Y_ratio = Me.ClientRectangle.Height / m_FormHgt


    i = 1
    ' The index only matches if Me.Controls enumerates in the same order and count as when
    ' SaveSizes ran, so controls must not be added or removed after load.
    For Each ctl In Me.Controls

      With m_ControlPositions(i)
        On Error Resume Next
        ctl.Left = X_ratio * .Left
        ctl.Top = Y_ratio * .Top
        ctl.Width = X_ratio * .Width
        ' A ComboBox's height follows its font, so only its font is scaled and its height is left
        ' to follow.
        If TypeOf ctl Is ComboBox = False Then
          ctl.Height = Y_ratio * .Height
        End If
        ' The font size uses the vertical ratio alone: a saved size of 8 points with the client
        ' now 1.5 times taller becomes 12 points.
        ctl.Font = New System.Drawing.Font(ctl.Font.FontFamily, Y_ratio * .FontSize)
        On Error GoTo 0
      End With
      i = i + 1
    Next ctl
  End Sub

  ''' <summary>
  ''' Every resize runs the scaling, including the ClientSize assignments made during load.
  ''' </summary>
  Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
    ResizeControls()
  End Sub

  ''' <summary>
  ''' Reads the base folder from PATH5.TXT in the current directory into la400, which then prefixes
  ''' every other data file, and applies the stored size factors from SIZE.TXT before centering the
  ''' form on the primary screen.
  ''' </summary>
  Private Sub duropag2_load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Random mode with record length 5 creates a missing file without truncating an existing one,
    ' so LOF tells an empty file from one with content; an empty file is replaced by the current
    ' directory plus a trailing backslash.
    FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Random, , , 5)
    If LOF(1) = 0 Then
      FileClose(1)
      Kill(CurDir() & "\PATH5.TXT")
      FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Output)
      PrintLine(1, CurDir() & "\")
      FileClose(1)
    Else
      FileClose(1)
    End If

    FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
    Dim ruta As String
    ' Input reads up to the first comma or line end, so the stored path is taken only up to any
    ' comma it contains.
    Input(1, ruta)
    FileClose()
    la400.Text = ruta


    ' The baseline is taken here, before ClientSize changes, so it holds the designer layout and
    ' the resize raised below scales controls by the SIZE.TXT factors.
    SaveSizes()
    ' SIZE.TXT holds a height factor and then a width factor; an empty file is rewritten with 1
    ' and 1, which keeps the designer size.
    FileOpen(1, la400.Text & "SIZE.TXT", OpenMode.Random, , , 5)
    If LOF(1) = 0 Then
      FileClose(1)
      Kill(la400.Text & "SIZE.TXT")
      FileOpen(1, la400.Text & "SIZE.TXT", OpenMode.Output)
      PrintLine(1, 1, 1)
      FileClose(1)
    Else
      FileClose(1)
    End If
    FileOpen(1, la400.Text & "SIZE.TXT", OpenMode.Input)
    Dim alto As Double
    Dim ancho As Double
    Input(1, alto)
    Input(1, ancho)
    FileClose(1)
    ' Worked case: client 400 by 300 with factors 1.5 for height and 1.25 for width gives 300
    ' times 1.5 = 450 high and 400 times 1.25 = 500 wide, so Size(500, 450).
    alto = (Me.ClientSize.Height * alto)
    ancho = (Me.ClientSize.Width * ancho)
    Me.ClientSize = New System.Drawing.Size(ancho, alto)
    Me.ClientSize = New System.Drawing.Size(ancho, alto)
    ' Centering uses the outer Height and Width, borders included: a screen 1080 high and a form
    ' 450 high give a top of 540 minus 225 = 315.
    alto = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)
    ancho = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
    Me.Location = New System.Drawing.Point(ancho, alto)
  End Sub

  Private Sub duropag2_Load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub


  ' Downloads one file from the FTP server; a failure or a cancel says so, gives the screen back and returns False.
  Private Function Descargado(ByVal url As String, ByVal destino As String) As Boolean
    Try
      My.Computer.Network.DownloadFile(url, destino, "YOUR_FTP_USER", "YOUR_FTP_PASSWORD", False, 10000, True, Microsoft.VisualBasic.FileIO.UICancelOption.ThrowException)
    Catch ex As Exception
      Me.Enabled = True
      Me.Text = "Descarga no completada"
      MsgBox(ex.Message)
      Return False
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Downloads tari2025.zip into the la400 folder and extracts it twice, first into that folder and
  ''' then into the current directory.
  ''' </summary>
  Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

    Me.Text = "Descargando..."
    Me.Enabled = False

    Dim direccion As String
    ' When DIURL.TXT is missing, direccion stays Nothing, and VB.Right returns an empty string for
    ' it, so none of the digit checks below match.
    If Dir(la400.Text & "DIURL.TXT") <> "" Then
      FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)
      Input(1, direccion)
      FileClose(1)
    End If
    ' The four checks run in order 0, 1, 2, 3 and each removes one trailing character if it is
    ' that digit: "x10" loses the 0 and then the 1, giving "x", while "x01" loses only the 1,
    ' giving "x0".
    If VB.Right(direccion, 1) = "0" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "1" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "2" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "3" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    ' Opening for Output creates the file if it is absent, so the Kill that follows always finds a
    ' file to delete; the delete matters because Descargado passes overwrite False, and a file
    ' already at the destination would make the download fail.
    FileOpen(1, la400.Text & "tari2025.zip", OpenMode.Output)
    FileClose()
    Kill(la400.Text & "tari2025.zip")
    FileClose()
    ' On failure Descargado has already re-enabled the form and set its caption, so leaving here
    ' keeps the form usable.
    If Not Descargado("FTP://files.example/tari2025.zip", la400.Text & "tari2025.zip") Then Exit Sub
    Me.Enabled = True
    Me.Text = "Finalizado"

    MsgBox("Descarga finalizada.")


    Dim Unzip1 As New CGZipLibrary.CGUnzipFiles

    Unzip1.ZipFileName = la400.Text & "tari2025.zip"
    Unzip1.ExtractDir = la400.Text
    Unzip1.HonorDirectories = True
    ' Only a nonzero result is reported; the second extraction runs whether or not the first one
    ' succeeded.
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If


    ' With the default PATH5.TXT written at load, la400 is the current directory plus a backslash,
    ' so both passes extract into the same folder.
    Unzip1.ZipFileName = la400.Text & "tari2025.zip"
    Unzip1.ExtractDir = CurDir()
    Unzip1.HonorDirectories = True
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If

    Unzip1 = Nothing


  End Sub

  Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
    Dim direccionActual As String
    FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Random, , , 5)
    If LOF(1) = 0 Then
      FileClose(1)
      Kill(la400.Text & "DIURL.TXT")
      FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Output)
      PrintLine(1, "http://")
      FileClose(1)
    Else
      FileClose(1)
    End If

    FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)

    Input(1, direccionActual)
    FileClose(1)

    Dim direccion As String = InputBox("Teclear la Direccion URL ", "DIRECCION DE INTERNET", direccionActual)
    If Trim(direccion) = "" Then Exit Sub

    FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Output)
    PrintLine(1, Trim(direccion))
    FileClose(1)

  End Sub

  Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click

    ' Mono ignores Close on duropag3 while this modal form keeps it disabled, so this one closes first.
    Me.Close()
    duropag3.Close()

  End Sub

  ''' <summary>
  ''' Unlike the tari handlers, the archive goes to the current directory rather than the la400
  ''' folder and is extracted only once, into that same directory.
  ''' </summary>
  Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
    Me.Text = "Descargando..."
    Me.Enabled = False

    Dim direccion As String
    If Dir(la400.Text & "DIURL.TXT") <> "" Then
      FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)
      Input(1, direccion)
      FileClose(1)
    End If
    If VB.Right(direccion, 1) = "0" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "1" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "2" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "3" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    FileOpen(1, CurDir() & "\mironix2.zip", OpenMode.Output)
    FileClose()
    Kill(CurDir() & "\mironix2.zip")
    FileClose()
    If Not Descargado("FTP://files.example/mironix2.zip", CurDir() & "\mironix2.zip") Then Exit Sub
    Me.Enabled = True
    Me.Text = "Finalizado"

    MsgBox("Descarga finalizada.")



    Dim Unzip As New CGZipLibrary.CGUnzipFiles

    Unzip.ZipFileName = CurDir() & "\mironix2.zip"
    Unzip.ExtractDir = CurDir()
    Unzip.HonorDirectories = True
    If Unzip.Unzip() = 0 Then
    Else

      MsgBox(Unzip.GetLastMessage())

    End If
    Unzip = Nothing

  End Sub

  ''' <summary>
  ''' Same sequence as Command1_Click but for tari2022.zip: download into the la400 folder, then
  ''' extract into that folder and into the current directory.
  ''' </summary>
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button1.Click
    Me.Text = "Descargando..."
    Me.Enabled = False

    Dim direccion As String
    If Dir(la400.Text & "DIURL.TXT") <> "" Then
      FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)
      Input(1, direccion)
      FileClose(1)
    End If
    If VB.Right(direccion, 1) = "0" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "1" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "2" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "3" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    FileOpen(1, la400.Text & "tari2022.zip", OpenMode.Output)
    FileClose()
    Kill(la400.Text & "tari2022.zip")
    FileClose()
    If Not Descargado("FTP://files.example/tari2022.zip", la400.Text & "tari2022.zip") Then Exit Sub
    Me.Enabled = True
    Me.Text = "Finalizado"

    MsgBox("Descarga finalizada.")


    Dim Unzip1 As New CGZipLibrary.CGUnzipFiles

    Unzip1.ZipFileName = la400.Text & "tari2022.zip"
    Unzip1.ExtractDir = la400.Text
    Unzip1.HonorDirectories = True
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If


    Unzip1.ZipFileName = la400.Text & "tari2022.zip"
    Unzip1.ExtractDir = CurDir()
    Unzip1.HonorDirectories = True
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If

    Unzip1 = Nothing

  End Sub

  ''' <summary>
  ''' Same sequence as Command1_Click for tari2023.zip.
  ''' </summary>
  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button3.Click
    Me.Text = "Descargando..."
    Me.Enabled = False

    Dim direccion As String
    If Dir(la400.Text & "DIURL.TXT") <> "" Then
      FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)
      Input(1, direccion)
      FileClose(1)
    End If
    If VB.Right(direccion, 1) = "0" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "1" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "2" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "3" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    FileOpen(1, la400.Text & "tari2023.zip", OpenMode.Output)
    FileClose()
    Kill(la400.Text & "tari2023.zip")
    FileClose()
    If Not Descargado("FTP://files.example/tari2023.zip", la400.Text & "tari2023.zip") Then Exit Sub
    Me.Enabled = True
    Me.Text = "Finalizado"

    MsgBox("Descarga finalizada.")


    Dim Unzip1 As New CGZipLibrary.CGUnzipFiles

    Unzip1.ZipFileName = la400.Text & "tari2023.zip"
    Unzip1.ExtractDir = la400.Text
    Unzip1.HonorDirectories = True
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If


    Unzip1.ZipFileName = la400.Text & "tari2023.zip"
    Unzip1.ExtractDir = CurDir()
    Unzip1.HonorDirectories = True
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If

    Unzip1 = Nothing

  End Sub

  ''' <summary>
  ''' Same sequence as Command1_Click for tari2024.zip.
  ''' </summary>
  Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button4.Click
    Me.Text = "Descargando..."
    Me.Enabled = False

    Dim direccion As String
    If Dir(la400.Text & "DIURL.TXT") <> "" Then
      FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)
      Input(1, direccion)
      FileClose(1)
    End If
    If VB.Right(direccion, 1) = "0" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "1" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "2" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    If VB.Right(direccion, 1) = "3" Then
      direccion = VB.Left(direccion, VB.Len(direccion) - 1)
    End If
    FileOpen(1, la400.Text & "tari2024.zip", OpenMode.Output)
    FileClose()
    Kill(la400.Text & "tari2024.zip")
    FileClose()
    If Not Descargado("FTP://files.example/tari2024.zip", la400.Text & "tari2024.zip") Then Exit Sub
    Me.Enabled = True
    Me.Text = "Finalizado"

    MsgBox("Descarga finalizada.")


    Dim Unzip1 As New CGZipLibrary.CGUnzipFiles

    Unzip1.ZipFileName = la400.Text & "tari2024.zip"
    Unzip1.ExtractDir = la400.Text
    Unzip1.HonorDirectories = True
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If

    Unzip1.ZipFileName = la400.Text & "tari2024.zip"
    Unzip1.ExtractDir = CurDir()
    Unzip1.HonorDirectories = True
    If Unzip1.Unzip = 0 Then
    Else

      MsgBox(Unzip1.GetLastMessage())

    End If

    Unzip1 = Nothing


  End Sub

  ''' <summary>
  ''' Same sequence as Command3_Click for mironix4.zip, downloaded to and extracted in the current
  ''' directory.
  ''' </summary>
  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button2.Click
        Me.Text = "Descargando..."
        Me.Enabled = False

        Dim direccion As String
        If Dir(la400.Text & "DIURL.TXT") <> "" Then
            FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)
            Input(1, direccion)
            FileClose(1)
        End If
        If VB.Right(direccion, 1) = "0" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
        End If
        If VB.Right(direccion, 1) = "1" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
        End If
        If VB.Right(direccion, 1) = "2" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
        End If
        If VB.Right(direccion, 1) = "3" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
  End If
  FileOpen(1, CurDir() & "\mironix4.zip", OpenMode.Output)
  FileClose()
        Kill(CurDir() & "\mironix4.zip")
        FileClose()
        If Not Descargado("FTP://files.example/mironix4.zip", CurDir() & "\mironix4.zip") Then Exit Sub
        Me.Enabled = True
        Me.Text = "Finalizado"

        MsgBox("Descarga finalizada.")



        Dim Unzip As New CGZipLibrary.CGUnzipFiles

        Unzip.ZipFileName = CurDir() & "\mironix4.zip"
        Unzip.ExtractDir = CurDir()
        Unzip.HonorDirectories = True
        If Unzip.Unzip() = 0 Then
        Else

            MsgBox(Unzip.GetLastMessage())

        End If
        Unzip = Nothing
  End Sub

  ''' <summary>
  ''' Downloads the installer archive into the user's downloads folder, extracts it, closes this
  ''' form and duropag3, and starts insnp.exe.
  ''' </summary>
  Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button5.Click
        Me.Text = "Descargando..."
        Me.Text = "Descargando..."
        Me.Enabled = False

        Dim direccion As String
        If Dir(la400.Text & "DIURL.TXT") <> "" Then
            FileOpen(1, la400.Text & "DIURL.TXT", OpenMode.Input)
            Input(1, direccion)
            FileClose(1)
        End If
        If VB.Right(direccion, 1) = "0" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
        End If
        If VB.Right(direccion, 1) = "1" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
        End If
        If VB.Right(direccion, 1) = "2" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
        End If
        If VB.Right(direccion, 1) = "3" Then
            direccion = VB.Left(direccion, VB.Len(direccion) - 1)
        End If



#Region "BUSCA LA RUTA DE DESCARGAS"
    

    ' Folder preference is the profile's descargas folder, then its downloads folder, then the
    ' profile folder itself.
    Dim perfil As String = Environ("USERPROFILE")
        Dim Carpeta As String

        If PathIsDirectory(perfil & "\descargas") Then
            Carpeta = perfil & "\descargas"
        Else
            If PathIsDirectory(perfil & "\downloads") Then
                Carpeta = perfil & "\downloads"
            Else
                Carpeta = perfil
            End If
        End If
#End Region

        ' Deleting an earlier insnp.exe means any copy present after extraction was written by
        ' this run.
        If Dir(Carpeta & "\insnp.exe") <> "" Then
            Kill(Carpeta & "\insnp.exe")
        End If

        ' A failed download returns with the form already re-enabled by Descargado.
        If Not Descargado("FTP://files.example/insnp.zip", Carpeta & "\insnp.zip") Then Exit Sub
        Dim Unzip As New CGZipLibrary.CGUnzipFiles
        Unzip.ZipFileName = Carpeta & "\insnp.zip"
        Unzip.ExtractDir = Carpeta
        Unzip.HonorDirectories = True
        ' Unlike the other handlers, a failed extraction stops here and restores the form, because
        ' the installer started below has to come out of this archive.
        If Unzip.Unzip() <> 0 Then MsgBox(Unzip.GetLastMessage()) : Me.Text = "Descarga no completada" : Me.Enabled = True : Exit Sub
        Me.Enabled = True
        Me.Text = "Finalizado"

        MsgBox("Se descargo el instalador del sistema en DESCARGAS" & vbLf & "ANTES DE CONTINUAR CON LA INSTALACION" & vbLf & "DEBE DESINSTALAR LA VERSION ANTERIOR" & vbLf & Carpeta & "\insnp.exe")
        ' Runs the Command7 handler, which closes this form and duropag3; the lines after it still
        ' run, because Close does not end the current method, so the installer starts after both
        ' forms are closed.
        Call Command7_Click(Command7, New System.EventArgs())
        Dim instalador As New Process
        instalador.StartInfo.FileName = Carpeta & "\insnp.exe"
        instalador.Start()

        Me.Close()


    End Sub
End Class
End Namespace
