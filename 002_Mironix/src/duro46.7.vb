' Partial form class that edits employee records stored in random-access files, each record 600
' characters long. The files sit in the folder prefix held in La400.Text, and their names end with
' a company code read from MCIA.TXT in the current directory. Button1 checks by binary search that
' a typed target key exists in MSTNOM, then copies the selected employee's records from the NOM
' period file into MOVNOM under that key. Button2 rebuilds MSTNOM without the selected employee.
' Each handler first tests write access with the errorred files, then holds a marker file (duro468
' or duro469) for the length of its file work and reloads the list through duro46_LOAD1.
Partial Public Class duro46
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One snapshot entry per control: position and size in pixels as Single, plus font size in
    ''' points.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    ''' <summary>
    ''' Sized by SaveSizes to Controls.Count + 1 entries. Slot 0 stays empty and slot i holds the
    ''' i-th control in Controls enumeration order, so any reader must walk Controls in that same
    ''' order.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client-area width and height, captured at the same moment as the control snapshot.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ' Saves each control's position, size and font size, and the form's client size.
    Private Sub SaveSizes()
        ' ReDim to Count gives indices 0 to Count, and filling starts at 1, so the last control
        ' lands exactly in slot Count.
        ReDim m_ControlPositions(Controls.Count)
        Dim i As Short = 1
        For Each ctl As Control In Me.Controls
            With m_ControlPositions(i)
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
            End With
            i = i + 1
        Next ctl
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Every random-access file here uses this record length, and both buffers below are padded
        ' to it so that FileGet reads one whole record.
        Const longituddderegistro = 600
        Dim salto, j As Double
        Dim e2, e3, n43, no, cad, cad1, arr, nomi As String
        Dim j1, p, r, u, h0, i0 As Double
        Dim vez, temp As Double
        Dim x As Integer

        Dim nom_registro As New String(" "c, longituddderegistro)
        Dim n43_registro As New String(" "c, longituddderegistro)

        With List1
            If .SelectedIndex > -1 Then
                If .SelectedIndex > -1 Then
                    x = .SelectedIndex
                    ' The list text ends with the 4-character employee key; its first 37
                    ' characters, the name, become the InputBox title.
                    n43 = Microsoft.VisualBasic.Right(CStr(List1.Items(x)), 4)
                    no = Microsoft.VisualBasic.Left(CStr(List1.Items(x)), 37)
                End If
                ' From here on any runtime error shows the "another user" message, and 11112 skips
                ' the marker cleanup at 450; once the duro468 marker is created, 11113 removes it first.
                On Error GoTo 11111
750:
                ' The company code from MCIA.TXT is appended to every file name. The last two
                ' characters of e2, read from FEDIA, choose which NOM file is read later.
                FileOpen(1, CurDir() + "\MCIA.TXT", 1)
                Input(1, e3)
                FileClose(1)
                FileOpen(1, La400.Text + "FEDIA" + e3 + ".TXT", OpenMode.Input)
                Input(1, e2)
                FileClose(1)
                Dim verror As String = New String(" "c, 5)
                verror = "Error"
                ' Writes, deletes and renames the errorred files five times. Any failure here,
                ' such as a locked file, jumps to 11111 and shows the busy message before any
                ' marker exists.
                For i0 = 1 To 5
                    FileOpen(1, La400.Text + "errorred" + e3 + ".txt", OpenMode.Random, , , 5)
                    FilePut(1, verror, 1, True)
                    FileClose(1)
                    FileOpen(1, La400.Text + "errorred1" + e3 + ".txt", OpenMode.Random, , , 5)
                    FilePut(1, verror, 1, True)
                    FileClose(1)
                    Kill(La400.Text + "errorred" + e3 + ".txt")
                    Rename(La400.Text + "errorred1" + e3 + ".txt", La400.Text + "errorred" + e3 + ".txt")
                Next
                FileClose()
                GoTo 1
11113:
                FileClose()
                If Dir(La400.Text + "duro468" + e3 + ".txt") <> "" Then Kill(La400.Text + "duro468" + e3 + ".txt")
11111:
                MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
                GoTo 11112
1:              If Dir(La400.Text + "duro468" + e3 + ".txt") <> "" Then GoTo 1
                FileOpen(9, La400.Text + "duro468" + e3 + ".txt", OpenMode.Output)
                PrintLine(9, 1)
                FileClose(9)
                On Error GoTo 11113
2010:
                FileOpen(1, La400.Text + "MSTNOM" + e3 + ".TXT", OpenMode.Random, , , longituddderegistro)
                j = 1
                ' An empty master file has nothing to search, so the handler exits through 450.
                If LOF(1) / longituddderegistro = 0 Then GoTo 450
                arr = InputBox("Teclear Clave del Trabajador donde se combinaran los datos.", no)
                If arr = "" Then
                    FileClose()
                    GoTo 450
                End If
                ' The input is padded or cut to 4 characters to match the key width; a blank key
                ' leaves.
                arr = Microsoft.VisualBasic.Left(arr + "    ", 4)
                If arr = "    " Then GoTo 450
                nomi = arr
1800:
                ' Binary search over record numbers. j starts at the record count and the step j1
                ' halves on each pass before the comparison. For 8 records with the key in record
                ' 3, records 8, 4, 2 and then 3 are read.
                h0 = LOF(1) / longituddderegistro
                j = LOF(1) / longituddderegistro
                p = Int(j)
                r = j - p + 1
1810:
                u = h0
                j1 = j
1820:
                ' A zero-length file skips the search, so salto stays 0 and the handler reports an
                ' unknown key.
                If LOF(1) = 0 Then GoTo 2012
1830:
                ' Keeps the record number between 1 and the record count so FileGet never reads
                ' outside the file.
                If h0 < 1 Then h0 = 1
1840:
                If h0 > LOF(1) / longituddderegistro Then h0 = LOF(1) / longituddderegistro
1850:
                FileGet(1, n43_registro, h0, True)
1860:
                ' Once the step falls below 0.01 the search has run out without a match.
                If j1 < 0.01 Then GoTo 2012
1870:
                cad1 = n43_registro
1880:
                u = u / 2
                j1 = j1 / 2
1890:
                cad = Mid(cad1, 1, 4)
1900:
                ' Relies on MSTNOM being sorted ascending by its 4-character key in string order.
                ' h0 is taken again from Int(j), so the value from h0 - u is replaced.
                If cad > nomi Then
                    h0 = h0 - u
                    j = j - j1
                    h0 = Int(j)
                    p = Int(j)
                    r = j - p + 1
                    GoTo 1830
                End If
1910:
                If cad < nomi Then
                    h0 = h0 + u
                    j = j + j1
                    h0 = Int(j)
                    p = Int(j)
                    r = j - p + 1
                    GoTo 1830
                End If
1920:
                ' Keys match, so the target employee exists.
                salto = 1
2012:
                ' salto is a Double that starts at 0 and is set only at 1920, so 0 here means not
                ' found.
                If salto = 0 Then GoTo 1980
2011:
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = LOF(1) / longituddderegistro
                ProgressBar1.Visible = True

                ' Reads the period payroll file and writes MOVNOM; MSTNOM stays open on channel 1.
                FileOpen(3, La400.Text + "NOM" + Microsoft.VisualBasic.Right(e2, 2) + e3 + ".TXT", OpenMode.Random, , , longituddderegistro)
                FileOpen(4, La400.Text + "MOVNOM" + e3 + ".TXT", OpenMode.Random, , , longituddderegistro)
                vez = 1
                j = 1
                If LOF(3) / longituddderegistro = 0 Then GoTo 4460
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = LOF(3) / longituddderegistro
                ProgressBar1.Visible = True
                temp = 1
                j = 1
                vez = 1
4441:
                If j > LOF(3) / longituddderegistro Then GoTo 4450
                FileGet(3, nom_registro, j, True)
                ' Only records whose key equals the selected employee's key are copied; every
                ' other record is skipped.
                If Mid(nom_registro, 1, 4) <> n43 Then GoTo 4444
4443:
                ' Each copied record gets the target key and is written at the next slot, starting
                ' from 1, so MOVNOM slots 1 to n are overwritten.
                Mid(nom_registro, 1, 4) = arr
                FilePut(4, nom_registro, CInt(temp), True)
                temp = temp + 1
4444:
                ProgressBar1.Value = j
                j = j + 1
                GoTo 4441
4450:
                ' FileClose with no arguments closes all channels, including MSTNOM.
                FileClose()
4460:
                FileClose()
                FileClose()
                ' Runs MSTDAT, drops the marker and reloads the form before the common exit.
                MSTDAT()
                If Dir(La400.Text + "duro468" + e3 + ".txt") <> "" Then
                    Kill(La400.Text + "duro468" + e3 + ".txt")
                End If
                duro46_LOAD1(Me, New System.EventArgs)
                GoTo 450
1980:
                ' Reached only when the binary search found no match.
                MsgBox("La clave del Empleado no existe.")
            Else
                MsgBox("No hay Empleado seleccionado.")
            End If
        End With
450:
        ' Common exit, also taken when the key is blank, the master file is empty or nothing is
        ' selected. It closes every file and deletes the marker.
        FileClose()
        If Dir(La400.Text + "duro468" + e3 + ".txt") <> "" Then
            Kill(La400.Text + "duro468" + e3 + ".txt")
        End If
11112:
    End Sub

    ''' <summary>
    ''' Removes the selected employee by copying every other MSTNOM record into QUARAREL and then
    ''' replacing MSTNOM. The payroll files are left as they are.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Const longituddderegistro = 600
        Dim vez As Double
        Dim e2, e3, nomv, n43, no As String
        Dim e4 As Double
        Dim x As Integer
        Dim j1 As Double
        Dim n43_registro As New String(" "c, longituddderegistro)
        Dim nom43_4_registro As New String(" "c, longituddderegistro)
        With List1
            If .SelectedIndex > -1 Then
                If .SelectedIndex > -1 Then
                    x = .SelectedIndex
                    n43 = Microsoft.VisualBasic.Right(CStr(List1.Items(x)), 4)
                    no = Microsoft.VisualBasic.Left(CStr(List1.Items(x)), 37)
                End If
750:
                ' Same company-code lookup as Button1.
                FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
                Input(1, e3)
                FileClose(1)
                FileOpen(1, La400.Text + "FEDIA" + e3 + ".TXT", OpenMode.Input)
                Input(1, e2)
                FileClose(1)
2010:
                FileOpen(1, La400.Text + "MSTNOM" + e3 + ".TXT", OpenMode.Random, , , longituddderegistro)
                j1 = 1
                If LOF(1) / longituddderegistro = 0 Then GoTo 450
                ' The result is compared as text with "1", the value of MsgBoxResult.Ok. Any other
                ' choice closes the file and jumps to 4460, which still reloads the list.
                nomv = MsgBox("Borra solo el nombre del Empleado. No borra las nominas", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxRight, no)
                If nomv <> CStr(1) Then
                    FileClose()
                    GoTo 4460
                End If
2011:
                FileClose(1)
                ' An error from here on leaves through 11112 with no message, unlike Button1; once the
                ' duro469 marker is created, 11113 removes it first.
                On Error GoTo 11111
                Dim error1 As String = New String(" "c, 5)
                error1 = "Error"
                ' Same write-access probe as Button1.
                For e4 = 1 To 5
                    FileOpen(1, La400.Text + "errorred" + e3 + ".txt", OpenMode.Random, , , 5)
                    FilePut(1, error1, 1, True)
                    FileClose(1)
                    FileOpen(1, La400.Text + "errorred1" + e3 + ".txt", OpenMode.Random, , , 5)
                    FilePut(1, error1, 1, True)
                    FileClose(1)
                    Kill(La400.Text + "errorred" + e3 + ".txt")
                    Rename(La400.Text + "errorred1" + e3 + ".txt", La400.Text + "errorred" + e3 + ".txt")
                Next
                FileClose()
                GoTo 1
11113:
                FileClose()
                If Dir(La400.Text + "duro469" + e3 + ".txt") <> "" Then Kill(La400.Text + "duro469" + e3 + ".txt")
11111:
                GoTo 11112
1:              If Dir(La400.Text + "duro469" + e3 + ".txt") <> "" Then GoTo 1
                FileOpen(9, La400.Text + "duro469" + e3 + ".txt", OpenMode.Output)
                PrintLine(9, 1)
                FileClose(9)
                On Error GoTo 11113
                FileOpen(1, La400.Text + "MSTNOM" + e3 + ".TXT", OpenMode.Random, , , longituddderegistro)
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = LOF(1) / longituddderegistro
                ProgressBar1.Visible = True
                FileOpen(2, La400.Text + "QUARAREL" + e3 + ".TXT", OpenMode.Random, , , longituddderegistro)
                vez = 1
                vez = 1
                j1 = 1
4390:
                ' Copies every record whose key differs from the selected key into QUARAREL at
                ' consecutive slots. For 5 records with record 3 matching, QUARAREL gets 4
                ' records.
                If j1 > LOF(1) / longituddderegistro Then GoTo 4440
4400:
                FileGet(1, n43_registro, j1, True)
4410:
                If Mid(n43_registro, 1, 4) = n43 Then GoTo 4435
4420:
                FilePut(2, n43_registro, CInt(vez), True)
                vez = vez + 1
4435:
                ProgressBar1.Value = j1
                j1 = j1 + 1
                GoTo 4390
4440:
                FileClose(1)
                FileClose(2)
                ' Both channels are closed first so MSTNOM can be deleted and QUARAREL renamed in
                ' its place.
                Kill(La400.Text + "MSTNOM" + e3 + ".TXT")
                Rename(La400.Text + "QUARAREL" + e3 + ".TXT", La400.Text + "MSTNOM" + e3 + ".TXT")
4460:
                ' Also the target of Cancel. It removes the marker if present and reloads the
                ' list.
                If Dir(La400.Text + "duro469" + e3 + ".txt") <> "" Then
                    Kill(La400.Text + "duro469" + e3 + ".txt")
                End If
                duro46_LOAD1(Me, New System.EventArgs)
            Else
                MsgBox("No hay Empleado seleccionado.")
            End If
        End With
450:
        ' Closes the master file left open on the empty-file path.
        FileClose()
11112:
    End Sub

End Class
