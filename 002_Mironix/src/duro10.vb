' Lets the user browse, change the rows of, and print three rate tables stored as files of fixed
' 48-byte records, each row holding four 12-character columns. On load the form reads its data
' folder from PATH5.TXT, scales and centres itself from SIZE.TXT, and colours its controls from
' COLOR.TXT. It picks the table file from the key in MCIA.TXT, the last two characters of the
' matching FEDIA file and the 1-based table number in RECORD1.TXT. Choosing a table in List1
' reloads List2 and rewrites RECORD1.TXT, while Command1 and Command2 pass the chosen table and
' row to duro11 through RECORD1.TXT and RECORD2.TXT. Insert and delete rebuild a table through a
' scratch TAR.TXT and then rerun the colour-and-data load, and resizing rescales every control
' against the sizes saved at load.
Imports ADODB
Public Class duro10
    ''************ Codigo para redimensionamiento dinamico de controles
    Private Structure ControlPositionType
        ''' <summary>
        ''' Holds one control's bounds and font size in points as captured by SaveSizes, the fixed
        ''' base for every later rescale.
        ''' </summary>
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    ''' <summary>
    ''' Printer settings and print document are created on first use in COMMAND3_Click and then
    ''' kept, so the printer choice carries over to the next print and the PrintPage handler is
    ''' attached only once.
    ''' </summary>
    Dim prtSettings As System.Drawing.Printing.PrinterSettings
    Dim prtDoc As System.Drawing.Printing.PrintDocument
    Dim printFont As Font
    Dim lineaActual As Integer
    ''' <summary>
    ''' Indexed from 1 in the order of Me.Controls, so slot 0 stays empty. SaveSizes fills it and
    ''' ResizeControls reads it by the same index, so the control collection must not change between
    ''' the two or sizes land on the wrong controls.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client size at the moment SaveSizes ran, used as the denominators of the resize ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    Private Sub SaveSizes()
        ' An upper bound of Count gives Count+1 slots, so the 1-based index i still fits the last
        ' control.
        ReDim m_ControlPositions(Me.Controls.Count)
        Dim i As Short = 1
        Dim ctl As System.Windows.Forms.Control
        For Each ctl In Me.Controls
            'Bloque para evitar error en controles ocultos
            On Error Resume Next
            With m_ControlPositions(i)
                'Bloque para evitar error en controles ocultos
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                ' If a control's font cannot be read, Resume Next leaves FontSize at 0 and moves
                ' on, so the control's bounds are still kept.
                .FontSize = ctl.Font.SizeInPoints
                'Desaactiva la anterior
                On Error GoTo 0

            End With
            i = CShort(i + 1)
        Next ctl

        ' Stored after the loop, so the ratios compare against the client area that matched these
        ' control sizes.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height

    End Sub

    Private Sub ResizeControls()
        ' Get the form's new client area size.
        Dim wid As Single = Me.ClientRectangle.Width
        Dim hgt As Single = Me.ClientRectangle.Height

        ' A minimized form reports a zero-sized client area, which would give zero ratios and
        ' collapse every control.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub

        ' Get the ratios.
        Dim x_ratio As Single = wid / m_FormWid
        ' Example: a client area saved at 400x300 and now 600x375 gives x_ratio 1.5 and y_ratio
        ' 1.25, so a control saved at Left 100 moves to 150 and an 8-point font becomes 10 points.
        Dim y_ratio As Single = hgt / m_FormHgt
        Dim i As Short = 1
        Dim ctl As System.Windows.Forms.Control
        For Each ctl In Me.Controls
            'Bloque para evitar error en controles ocultos
            On Error Resume Next
            With m_ControlPositions(i)
                'Bloque para evitar error en controles ocultos
                On Error Resume Next
                ' Scales from the saved originals rather than the current values, so repeated
                ' resizes do not pile up rounding error.
                ctl.Left = CInt(x_ratio * .Left_Renamed)
                ctl.Top = CInt(y_ratio * .Top_Renamed)
                ctl.Width = CInt(x_ratio * .Width_Renamed)
                ' A ComboBox height follows its font, so only its width is forced; every other
                ' control also gets the scaled height.
                If TypeOf ctl Is ComboBox = False Then ctl.Height = CInt(y_ratio * .Height_Renamed)
                ' Font size follows the vertical ratio only, so stretching the form sideways
                ' leaves text size unchanged.
                ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                'Desactiva la anterior
                On Error GoTo 0

            End With
            i = CShort(i + 1)
        Next ctl

    End Sub

    '******** Fin de redimensionamiento dinamico de controles

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Runs on every Resize, including the one raised when duro10_Load sets ClientSize.
        ResizeControls()
    End Sub

    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        Close()

    End Sub

    Private Sub duro10_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The data folder read from PATH5.TXT in the working directory is kept in La400.Text, and
        ' every other data path here is that text with a file name appended, so it must end with a
        ' path separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Curualt5 As String
        Input(1, Curualt5)
        FileClose()
        La400.Text = Curualt5
        AutoSize = True
        ' Sizes are saved before the form is scaled, so the ClientSize change below raises Resize
        ' and stretches the controls by the SIZE.TXT factors relative to their designed sizes.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim ajsy, ajsx As Double
        ' SIZE.TXT holds the vertical factor first, then the horizontal one.
        Input(1, ajsy)
        Input(1, ajsx)
        FileClose(1)
        ' Example: factors 1.2 and 1.5 on a form 500 high and 400 wide request a 600x600 client
        ' area.
        ajsy = Height * ajsy
        ajsx = Width * ajsx
        ClientSize = New System.Drawing.Size(ajsx, ajsy)
        ' Centres the form on the primary screen: on a screen 1080 pixels high, a form 640 high
        ' gets its top edge at 220.
        ajsy = (Screen.PrimaryScreen.Bounds.Height / 2) - (Height / 2)
        ajsx = (Screen.PrimaryScreen.Bounds.Width / 2) - (Width / 2)
        Location = New System.Drawing.Point(ajsx, ajsy)
        AutoSize = False

    End Sub

    ''' <summary>
    ''' A second Load handler that applies colours and fills both lists. Command7_Click and
    ''' Command6_Click also call it directly to redisplay a table after rewriting it, which is why
    ''' it rereads PATH5.TXT itself.
    ''' </summary>
    Private Sub duro10_LOAD1(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Curualt5 As String
        Input(1, Curualt5)
        FileClose()
        La400.Text = Curualt5
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim m7z, m6z, m5z, m4z, m3z, m2z, m1z, m8z As Double

        ' COLOR.TXT values are OLE colour numbers read in this fixed order: the first colours the
        ' form, the second and third are shared by both lists, and the fourth and fifth by all
        ' five labels.
        Input(1, m8z)
        Input(1, m1z)
        Input(1, m2z)
        Input(1, m5z)
        Input(1, m6z)
        Input(1, m7z)
        Input(1, m3z)
        Input(1, m4z)
        FileClose(1)

        BackColor = ColorTranslator.FromOle(CInt(m8z))
        List1.BackColor = ColorTranslator.FromOle(CInt(m1z))
        List1.ForeColor = ColorTranslator.FromOle(CInt(m2z))
        List2.BackColor = ColorTranslator.FromOle(CInt(m1z))
        List2.ForeColor = ColorTranslator.FromOle(CInt(m2z))
        Label1.BackColor = ColorTranslator.FromOle(CInt(m5z))
        Label1.ForeColor = ColorTranslator.FromOle(CInt(m6z))
        Label2.BackColor = ColorTranslator.FromOle(CInt(m5z))
        Label2.ForeColor = ColorTranslator.FromOle(CInt(m6z))
        Label3.BackColor = ColorTranslator.FromOle(CInt(m5z))
        Label3.ForeColor = ColorTranslator.FromOle(CInt(m6z))
        Label4.BackColor = ColorTranslator.FromOle(CInt(m5z))
        Label4.ForeColor = ColorTranslator.FromOle(CInt(m6z))
        Label5.BackColor = ColorTranslator.FromOle(CInt(m5z))
        Label5.ForeColor = ColorTranslator.FromOle(CInt(m6z))
        List1.Items.Clear()
        List2.Items.Clear()
        ' MCIA.TXT is opened in Random mode only so LOF can measure it; an empty file is deleted
        ' and rewritten holding 0, so the Input below always finds a value.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() & "\MCIA.TXT")
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim lTARIFAS As String
        Dim llTARIFAS As String
        Input(1, lTARIFAS)
        FileClose(1)
        Dim FSsy As String
        ' The first field of FEDIA<key>.TXT supplies the last two characters that end every table
        ' file name.
        FileOpen(1, La400.Text & "FEDIA" & lTARIFAS & ".TXT", OpenMode.Input)
        Input(1, FSsy)
        FileClose(1)
        Dim tfa, mensu As String
        Dim rv7 As Double
        mensu = "Mensual"
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, rv7)
        FileClose(1)
        ' RECORD1.TXT holds the 1-based table number, and 0 is treated as table 1. Example: 2 with
        ' a FEDIA field "ABCD" selects TAR2CD.TXT.
        If rv7 = 0 Then rv7 = 1
        If rv7 = 1 Then llTARIFAS = "TAR1" & Strings.Right(FSsy, 2) & ".TXT"
        If rv7 = 2 Then llTARIFAS = "TAR2" & Strings.Right(FSsy, 2) & ".TXT"
        If rv7 = 3 Then llTARIFAS = "TAR3" & Strings.Right(FSsy, 2) & ".TXT"

        ' The three entries are fixed; positions 0, 1 and 2 map to TAR1, TAR2 and TAR3 everywhere
        ' in this form.
        List1.Items.Add("Tarifa " & mensu & " Articulo 113   ")
        List1.Items.Add("Tarifa " & mensu & " Subs.P/empleo  ")
        List1.Items.Add("Tarifa  Anual  Articulo 177   ")


        ' Each selection change raises SelectedIndexChanged, which runs Command4_Click and
        ' rewrites RECORD1.TXT. Selecting the last item first and the stored one second leaves
        ' RECORD1.TXT holding the stored table number.
        List1.SetSelected(List1.Items.Count - 1, True)
        List1.SetSelected(rv7 - 1, True)
        List2.Items.Clear()
        Label5.Text = List1.Items(rv7 - 1)

        Dim renglon As String
        Dim lee1, lee2, lee3, lee4 As String
        Dim numi As Double
        renglon = New String(CChar(" "), 48)
        ' A table file is a run of 48-byte records, so LOF / 48 is its row count; a 480-byte file
        ' yields 10 rows, each split into four 12-character columns.
        FileOpen(1, La400.Text & llTARIFAS, OpenMode.Random, , , 48)
        numi = 1
        For numi = 1 To LOF(1) / 48
            ' The True argument reads a fixed-length string the size of renglon, so renglon must
            ' keep its 48 characters.
            FileGet(1, renglon, numi, True)
            lee1 = Mid(renglon, 1, 12)
            lee2 = Mid(renglon, 13, 12)
            lee3 = Mid(renglon, 25, 12)
            lee4 = Mid(renglon, 37, 12)
            List2.Items.Add(lee1 & lee2 & lee3 & lee4)
        Next numi
        List1.Focus()
        FileClose()


    End Sub
    ''' <summary>
    ''' Passes the chosen table and row to duro11 as 1-based numbers in RECORD1.TXT and RECORD2.TXT.
    ''' Without a table selected, nothing is written.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        With List1
            If .SelectedIndex > -1 Then
                Dim porVAR As Integer
                porVAR = .SelectedIndex
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, porVAR + 1)
                FileClose(1)
            Else
                MsgBox("No hay Tarifa seleccionada.")
                Exit Sub
            End If
        End With
        With List2
            If .SelectedIndex > -1 Then
                Dim porVAR As Integer
                porVAR = .SelectedIndex
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, porVAR + 1)
                FileClose(1)
                ' ShowDialog blocks until duro11 closes, and both files are written before it
                ' opens.
                duro11.ShowDialog()
                duro11.Close()
            Else
                MsgBox("No hay Renglon de la Tarifa Seleccionado.")
            End If
        End With

    End Sub

    ''' <summary>
    ''' Wired to no button. List1_SelectedIndexChanged calls it to load the selected table into
    ''' List2, relabel the column headings and store the choice in RECORD1.TXT.
    ''' </summary>
    Private Sub Command4_Click()
        Dim renglon As String
        Dim lee1, lee2, lee3, lee4 As String
        Dim numi As Double
        renglon = New String(CChar(" "), 48)
        Dim lTARIFAS As Double
        Dim llTARIFAS As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' The key is read as a number here and joined into the file name as text, so a stored 3
        ' opens FEDIA3.TXT.
        Input(1, lTARIFAS)
        FileClose(1)
        Dim FSsy As String
        FileOpen(1, La400.Text & "FEDIA" & lTARIFAS & ".TXT", OpenMode.Input)
        Input(1, FSsy)
        FileClose(1)
        Dim cc As Integer
        With List1
            If .SelectedIndex > -1 Then
                cc = .SelectedIndex
                Dim nomb3 As String
                nomb3 = Strings.Left(List1.Items(cc), 2)
                List2.Items.Clear()
                Label3.Text = "Cuota Fija"
                Label4.Text = "% Exedente"
                ' Tables 1 and 3 keep the two headings set above; table 2 replaces the third
                ' heading and blanks the fourth.
                If cc = 0 Then
                    Label5.Text = List1.Items(0)
                    llTARIFAS = "TAR1" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                If cc = 1 Then
                    Label5.Text = List1.Items(1)
                    llTARIFAS = "TAR2" & Strings.Right(FSsy, 2) & ".TXT"
                    Label3.Text = "Subs.Empleo "
                    Label4.Text = ""
                End If
                If cc = 2 Then
                    Label5.Text = List1.Items(2)
                    llTARIFAS = "TAR3" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                FileOpen(1, La400.Text & llTARIFAS, OpenMode.Random, , , 48)
                numi = 1
                For numi = 1 To LOF(1) / 48
                    FileGet(1, renglon, numi, True)
                    lee1 = Mid(renglon, 1, 12)
                    lee2 = Mid(renglon, 13, 12)
                    lee3 = Mid(renglon, 25, 12)
                    lee4 = Mid(renglon, 37, 12)
                    List2.Items.Add(lee1 & lee2 & lee3 & lee4)
                Next numi
                FileClose()
                ' Storing the choice lets duro10_LOAD1 reopen the same table after an insert or
                ' delete.
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, cc + 1)
                FileClose(1)
            Else
                MsgBox("No hay Tarifa seleccionada.")
                Exit Sub
            End If
        End With

    End Sub

    ''' <summary>
    ''' Works like Command2_Click, but needs only a table: it stores 0 in RECORD2.TXT instead of a
    ''' row number before opening duro11.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        With List1
            If .SelectedIndex > -1 Then
                Dim porVAR As Integer
                porVAR = .SelectedIndex
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, porVAR + 1)
                FileClose(1)
                FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
                PrintLine(1, 0)
                FileClose(1)
                ' FileClose with no argument closes every file number still open before the dialog
                ' is shown.
                FileClose()
                duro11.ShowDialog()
                duro11.Close()
                FileClose()
            Else
                MsgBox("No hay Tarifa seleccionada.")
                Exit Sub
            End If
        End With

    End Sub

    ''' <summary>
    ''' Deletes the selected List2 row by copying every other record in order into TAR.TXT, deleting
    ''' the table file and renaming TAR.TXT over it, then redisplaying. Example: with 5 rows and the
    ''' third selected, old rows 1, 2, 4 and 5 become rows 1 to 4.
    ''' </summary>
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        Dim renglon As String
        Dim lee1, lee2, lee3, lee4 As String
        Dim numi As Double
        renglon = New String(CChar(" "), 48)
        Dim lTARIFAS As Double
        Dim llTARIFAS As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, lTARIFAS)
        FileClose(1)
        Dim FSsy As String
        FileOpen(1, La400.Text & "FEDIA" & lTARIFAS & ".TXT", OpenMode.Input)
        Input(1, FSsy)
        FileClose(1)
        Dim cc7 As Integer
        Dim cwe7 As Integer
        With List1
            If .SelectedIndex > -1 Then
                cc7 = .SelectedIndex
                With List2
                    If .SelectedIndex > -1 Then
                        cwe7 = .SelectedIndex
                    Else
                        MsgBox("No hay Renglon de la Tarifa Seleccionado.")
                        ' Stops before any table file is opened when no row is selected.
                        Exit Sub
                    End If
                End With
                Dim nombre7 As String
                Dim llTARIFAS7 As String
                If (cc7 + 1) = 1 Then
                    nombre7 = "Tarifa Articulo 113   "
                    llTARIFAS7 = "TAR1" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                If (cc7 + 1) = 2 Then
                    nombre7 = "Tarifa Subs.P/Empleo  "
                    llTARIFAS7 = "TAR2" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                If (cc7 + 1) = 3 Then
                    nombre7 = "Tarifa Articulo 177   "
                    llTARIFAS7 = "TAR3" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                FileOpen(1, La400.Text & llTARIFAS7, OpenMode.Random, , , 48)
                numi = 1
                FileOpen(2, La400.Text & "TAR.TXT", OpenMode.Random, , , 48)
                Dim nume2 As Double
                ' Output records are numbered separately by nume2, so the new file has no gap
                ' where the row was skipped.
                nume2 = 1
                For numi = 1 To LOF(1) / 48
                    FileGet(1, renglon, numi, True)
                    ' SelectedIndex is 0-based and record numbers are 1-based, hence the +1.
                    If numi = (cwe7 + 1) Then
                    Else
                        FilePut(2, renglon, nume2, True)
                        nume2 = nume2 + 1
                    End If

                Next numi
                FileClose()
                ' Kill and Rename run only after FileClose has released both file numbers.
                Kill(La400.Text & llTARIFAS7)
                Rename(La400.Text & "TAR.TXT", La400.Text & llTARIFAS7)
                ' The reload reselects the table stored in RECORD1.TXT and rebuilds List2 from the
                ' rewritten file.
                duro10_LOAD1(Me, New System.EventArgs)
            Else
                MsgBox("No hay Tarifa seleccionada.")
                Exit Sub
            End If
        End With

    End Sub

    ''' <summary>
    ''' Inserts a placeholder row before the selected List2 row, using the same copy, delete and
    ''' rename cycle as Command7_Click. Example: with 4 rows and the second selected, the new file
    ''' holds row 1, the placeholder, then old rows 2 to 4.
    ''' </summary>
    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        Dim renglon As String
        Dim lee1, lee2, lee3, lee4 As String
        Dim feclee1, feclee2, feclee3, feclee4 As String
        Dim numi As Double
        renglon = New String(CChar(" "), 48)
        feclee4 = New String(CChar(" "), 48)

        Dim lTARIFAS As Double
        Dim llTARIFAS As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, lTARIFAS)
        FileClose(1)
        Dim FSsy As String
        FileOpen(1, La400.Text & "FEDIA" & lTARIFAS & ".TXT", OpenMode.Input)
        Input(1, FSsy)
        FileClose(1)
        Dim cc8 As Integer
        Dim cwe8 As Integer
        Dim CVuu8 As Integer
        With List1
            If .SelectedIndex > -1 Then
                cc8 = .SelectedIndex
                With List2

                    CVuu8 = .SelectedIndex
                    If .SelectedIndex > -1 Then
                    Else
                        MsgBox("No hay Renglon de la Tarifa Seleccionado.")
                        Exit Sub
                    End If
                End With
                Dim nombre8 As String
                Dim llTARIFAS8 As String
                If (cc8 + 1) = 1 Then
                    nombre8 = "Tarifa Articulo 113   "
                    llTARIFAS8 = "TAR1" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                If (cc8 + 1) = 2 Then
                    nombre8 = "Tarifa Subs.P/Empleo  "
                    llTARIFAS8 = "TAR2" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                If (cc8 + 1) = 3 Then
                    nombre8 = "Tarifa Articulo 177   "
                    llTARIFAS8 = "TAR3" & Strings.Right(FSsy, 2) & ".TXT"
                End If
                FileOpen(1, La400.Text & llTARIFAS8, OpenMode.Random, , , 48)
                numi = 1
                FileOpen(2, La400.Text & "TAR.TXT", OpenMode.Random, , , 48)
                Dim nume2 As Double
                nume2 = 1
                feclee1 = "         .00"
                ' Each field is 9 spaces plus ".00", so four of them make one full 48-character
                ' record.
                feclee4 = feclee1 & feclee1 & feclee1 & feclee1
                For numi = 1 To LOF(1) / 48
                    FileGet(1, renglon, numi, True)
                    ' The placeholder goes just before the selected record and every original
                    ' record is still copied, so the file grows by one record.
                    If numi = (CVuu8 + 1) Then
                        FilePut(2, feclee4, nume2, True)
                        nume2 = nume2 + 1
                    End If
                    FilePut(2, renglon, nume2, True)
                    nume2 = nume2 + 1

                Next numi
                FileClose()
                Kill(La400.Text & llTARIFAS8)
                Rename(La400.Text & "TAR.TXT", La400.Text & llTARIFAS8)
                duro10_LOAD1(Me, New System.EventArgs)
            Else
                MsgBox("No hay Tarifa seleccionada.")
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Any change of table selection reloads List2 through Command4_Click, including the selections
    ''' made by duro10_LOAD1.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        Dim la As Double
        With List1
            la = .SelectedIndex
            If la > -1 Then Command4_Click()
        End With
    End Sub
    ''' <summary>
    ''' PrintPage handler attached in COMMAND3_Click. It runs for the preview and again for the real
    ''' print, each time drawing the selected table and writing the same lines, without the left
    ''' indent, to TARIFAS.TXT.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim TESTTT1 As String
        Input(1, TESTTT1)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & TESTTT1 & ".TXT", OpenMode.Input)
        Dim llTARIFAS2, TARIFAS As String
        Input(1, TARIFAS)
        FileClose(1)
        Dim FSsy As String
        Dim baj As Single
        Dim fila As Double
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Dim TIPOLETRA As String
        Input(1, TIPOLETRA)
        FileClose(1)
        ' FONTS.TXT is read as one number followed by eight layout values, and file 1 stays open
        ' until all nine are read.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Dim point1 As Double
        Input(1, point1)

        Dim left1 As Single
        ' Text starts 100 units left of the page margin and is indented further by the spaces
        ' counted in LINEAS.TXT.
        left1 = e.MarginBounds.Left - 100

        ' The font name comes from LETRAS.TXT and the size is fixed at 10; each printed line
        ' advances by this font's height.
        Dim printFont As New Font(TIPOLETRA, 10, FontStyle.Regular)
        Dim lineHeight As Single
        Dim height2, width2, top2, left2, height1, width1, top1, left As Double
        lineHeight = printFont.GetHeight(e.Graphics)
        baj = printFont.GetHeight(e.Graphics)
        Input(1, height2)
        Input(1, width2)
        Input(1, top2)
        Input(1, left2)
        Input(1, height1)
        Input(1, width1)
        Input(1, top1)
        Input(1, left)
        FileClose(1)

        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Dim separar, columnas As Double
        Dim top11 As Double
        Dim top12 As Double
        Dim top13 As Double
        Dim top14 As Double
        Dim top15 As Double
        Dim top16 As Double
        Dim bot11 As Double
        Dim bot12 As Double
        Dim bot13 As Double
        Dim left11 As Double
        Dim left12 As Double
        ' LINEAS.TXT values must be read in this order; columnas, the tenth, gives the number of
        ' indent spaces before each printed line.
        Input(1, left12)
        Input(1, left11)
        Input(1, bot13)
        Input(1, bot12)
        Input(1, bot11)
        Input(1, top16)
        Input(1, top15)
        Input(1, top14)
        Input(1, separar)
        Input(1, columnas)
        Dim espacio As String
        espacio = Space(columnas)
        Input(1, fila)
        FileClose(1)

        Dim GhAte As Integer
        Dim reng As String
        reng = New String(CChar(" "), 48)
        With List1
            If .SelectedIndex > -1 Then
                GhAte = .SelectedIndex
                ' The table mapping is the same as on screen: selections 0, 1 and 2 print TAR1,
                ' TAR2 or TAR3 with the FEDIA suffix.
                If GhAte + 1 = 1 Then llTARIFAS2 = "TAR1" & Strings.Right(TARIFAS, 2) & ".TXT"
                If GhAte + 1 = 2 Then llTARIFAS2 = "TAR2" & Strings.Right(TARIFAS, 2) & ".TXT"
                If GhAte + 1 = 3 Then llTARIFAS2 = "TAR3" & Strings.Right(TARIFAS, 2) & ".TXT"
                Dim tdd As String
                tdd = List1.Items(GhAte)
                Dim TTT1, TTT2 As String
                ' As in Command4_Click, table 2 gets a single subsidy heading padded with spaces,
                ' and the others get the two standard headings.
                If GhAte + 1 = 2 Then
                    TTT1 = "Subsidio  P/ Empleo"
                    TTT2 = "           "
                Else
                    TTT1 = "    Cuota fija    "
                    TTT2 = " % exedente"
                End If
                Dim numi As Double
                FileOpen(1, La400.Text & llTARIFAS2, OpenMode.Random, , , 48)
                numi = 1
                ' TARIFAS.TXT is recreated on every page render, so after a preview and a print it
                ' holds the latest rendering.
                FileOpen(9, La400.Text & "TARIFAS.TXT", OpenMode.Output)
                ' baj starts one line height down and is advanced before each draw, so the title
                ' sits two line heights down. Example: with a 16-unit line height, the title is at
                ' 32 and the heading at 64.
                baj = baj + lineHeight
                e.Graphics.DrawString(espacio & Space(30) & tdd, printFont, System.Drawing.Brushes.Black, left1, baj)
                PrintLine(9, Space(30) & tdd)
                baj = baj + lineHeight
                e.Graphics.DrawString(espacio & Space(80), printFont, System.Drawing.Brushes.Black, left1, baj)
                PrintLine(9, Space(80))

                baj = baj + lineHeight
                e.Graphics.DrawString(espacio & "limite inferior                Limite superior " & TTT1 & TTT2, printFont, System.Drawing.Brushes.Black, left1, baj)
                PrintLine(9, "limite inferior                Limite superior " & TTT1 & TTT2)

                baj = baj + lineHeight
                e.Graphics.DrawString(espacio & Space(80), printFont, System.Drawing.Brushes.Black, left1, baj)
                PrintLine(9, Space(80))


                Dim lee1, lee2, lee3, lee4 As String
                For numi = 1 To LOF(1) / 48
                    FileGet(1, reng, numi, True)
                    lee1 = Mid(reng, 1, 12)
                    lee2 = Mid(reng, 13, 12)
                    lee3 = Mid(reng, 25, 12)
                    lee4 = Mid(reng, 37, 12)
                    baj = baj + lineHeight
                    ' Each row prints the first column, the word "a", the second column, then the
                    ' last two, with fixed padding to line up under the heading.
                    e.Graphics.DrawString(espacio & "   " & lee1 & "       a          " & lee2 & "   " & lee3 & "   " & lee4, printFont, System.Drawing.Brushes.Black, left1, baj)
                    PrintLine(9, "   " & lee1 & "       a          " & lee2 & "   " & lee3 & "   " & lee4)
                Next numi
                baj = baj + lineHeight
                e.Graphics.DrawString(espacio & Space(80), printFont, System.Drawing.Brushes.Black, left1, baj)
                baj = baj + lineHeight
                e.Graphics.DrawString(espacio & Space(80), printFont, System.Drawing.Brushes.Black, left1, baj)
                ' Ends the document after this single page.
                e.HasMorePages = False
                FileClose()
            Else
                MsgBox("No hay Tarifa seleccionada.")
                Exit Sub
            End If
        End With


    End Sub




    ''' <summary>
    ''' Double-clicking a row acts like Command2 once a table is chosen, and Command2_Click still
    ''' checks that a row is selected.
    ''' </summary>
    Private Sub List2_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles List2.DoubleClick
        Dim la As Double
        With List1
            la = .SelectedIndex
            If la > -1 Then Command2_Click(Command2, New System.EventArgs)
        End With
    End Sub

    ''' <summary>
    ''' Shows a maximised preview first, then the printer dialog, and prints only if the user
    ''' confirms. Both steps render through the same prtDoc and imprimir.
    ''' </summary>
    Private Sub COMMAND3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim dialog As New PrintDialog
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            ' The Nothing check keeps imprimir from being attached again on later clicks, which
            ' would draw every page twice.
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        prtDoc.PrinterSettings = prtSettings

        'Show the preview dialog
        Dim oPreviewDialog As New PrintPreviewDialog()
        oPreviewDialog.Document = prtDoc

        oPreviewDialog.StartPosition = FormStartPosition.CenterScreen
        oPreviewDialog.WindowState = FormWindowState.Maximized
        oPreviewDialog.PrintPreviewControl.Zoom = 1
        oPreviewDialog.Text = "Previo de Impresion"

        oPreviewDialog.ShowDialog()

        '- Set the printer settings
        With dialog
            If prtSettings Is Nothing Then
                prtSettings = New System.Drawing.Printing.PrinterSettings
            End If

            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True


            prtSettings.MinimumPage = 1
            ' The dialog offers pages 1 to 999, but imprimir produces one page.
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            '- This Really ISN'T needed, Prints to the default Printer if not ShowDialog()
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            If .ShowDialog = DialogResult.OK Then
                ' The printer chosen here is kept in prtSettings, so the next preview and print
                ' start from it.
                prtSettings = .PrinterSettings
            Else
                'The user clicked CANCEL...
                Exit Sub
            End If

        End With

        'If we got here, then we didn't get the CANCEL...
        '-- Print the File

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        prtDoc.PrinterSettings = prtSettings

        oPreviewDialog.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If

        ' Assigning a new controller just before Print keeps the real print from running through
        ' the controller the preview left on the document.
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()

    End Sub

End Class
