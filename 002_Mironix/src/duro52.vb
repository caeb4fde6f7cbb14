''' <summary>
''' Converts a user-chosen text file into fixed 86-character records and checks each record's
''' four-character key against a sorted master file of 600-byte records, reporting keys that are
''' missing. On load, paths, colours and a size factor are read from text files. SaveSizes captures
''' every control's layout before the form is resized, and ResizeControls then rescales controls in
''' proportion on each Resize. Command3 picks the input file and Command1 runs the conversion and
''' lookup, then calls Command2, which writes a zero into five RECORD files in the current directory
''' and closes the form.
''' </summary>
Public Class duro52
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One control's layout as captured by SaveSizes, in pixels, plus its font size in points;
    ''' ResizeControls multiplies these by the current size ratios.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    ''' <summary>
    ''' Indexed from 1 in Controls enumeration order, with element 0 never filled; ResizeControls
    ''' relies on the collection keeping the same order and count.
    ''' </summary>
    Dim m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client area size at capture time, used as the denominator of the scale ratios.
    ''' </summary>
    Dim m_FormWid As Single
    Dim m_FormHgt As Single

    Private Sub SaveSizes()
        ' Save the controls' positions and sizes.
        Dim filnum As Short
        Dim ctl As System.Windows.Forms.Control
        ' ReDim to Count gives Count+1 slots, so the 1-based filnum fits.
        ReDim m_ControlPositions(Me.Controls.Count)
        filnum = 1
        For Each ctl In Me.Controls
            ' A property that fails to read leaves that field at zero, and the loop carries on.
            On Error Resume Next
            With m_ControlPositions(filnum)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            filnum = filnum + 1
        Next ctl

        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    Private Sub ResizeControls()
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub
        ' Don't bother if we are minimized.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Return

        Dim xratio As Single
        Dim yratio As Single
        Dim filnum As Short
        Dim ctl As System.Windows.Forms.Control

        ' Ratios are taken against the captured layout, not the previous size, so repeated resizes
        ' don't accumulate rounding; e.g. a client width grown from 400 to 600 gives xratio 1.5,
        ' and a control at Left 100 moves to 150.
        xratio = Me.ClientRectangle.Width / m_FormWid
        yratio = Me.ClientRectangle.Height / m_FormHgt

        filnum = 1
        For Each ctl In Me.Controls
            On Error Resume Next
            With m_ControlPositions(filnum)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed
                ctl.Top = yratio * .Top_Renamed
                ctl.Width = xratio * .Width_Renamed
                ' A standard ComboBox's height follows its font, so its height is left to the
                ' scaled font.
                If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
                    ctl.Height = yratio * .Height_Renamed
                End If
                ' Font size follows the vertical ratio only.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            filnum = filnum + 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Call ResizeControls()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim CLAVE1, CLAVE3, CLAVE4, CLAVE5, todo As String
        Dim Clave2, posicion, pos1, posicion2, pos2, delta, posicion3, pos4, ct1, ct2, i As Double
        Dim Val400, linea, val402 As String

        CLAVE1 = New String(" "c, 86)
        CLAVE3 = New String(" "c, 600)
        CLAVE4 = New String(" "c, 600)
        CLAVE5 = New String(" "c, 128)
        todo = New String(" "c, 86)
        Dim dub As Double
        Dim mcia As String
        ' Company code read from the current directory; it selects which MSTNOM master file is
        ' searched.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, mcia)
        FileClose(1)
        Dim direc As String
        direc = Text1.Text
        ' With no input file chosen, conversion is skipped, but the lookup below still runs on the
        ' existing MOVITOS.TXT.
        If direc = "" Then
            FileClose()
        Else
            FileOpen(2, direc, OpenMode.Random, , , 128)
            posicion = 1
            pos1 = 1
            pos2 = 1
            ' Opening and then closing makes sure the file exists, so Kill doesn't fail; it is
            ' then recreated empty.
            FileOpen(3, La400.Text & "MOVITOS.TXT", OpenMode.Random, , , 86)
            FileClose(3)
            Kill(La400.Text & "MOVITOS.TXT")
            FileOpen(3, La400.Text & "MOVITOS.TXT", OpenMode.Random, , , 86)
            Do
                ' LOF/128 is a fractional division, so the +1 lets a final partial block be read;
                ' e.g. a 300-byte file gives 3.34, and blocks 1 to 3 are fetched.
                If pos2 > (LOF(2) / 128) + 1 Then
                    ' Closes every open file number, including the MOVITOS output.
                    FileClose()
                    Exit Do
                Else
                    FileGet(2, CLAVE5, pos2, True)
                    delta = Len(CLAVE5)
                    For posicion2 = 1 To delta
                        ' Clave2 starts at 0, so only the first character of the whole file is
                        ' dropped; it stays 1 afterwards.
                        If Clave2 = 0 Then
                            Clave2 = 1
                        ElseIf Mid(CLAVE5, posicion2, 1) = vbLf Then
                        ElseIf Mid(CLAVE5, posicion2, 1) = vbCr Then
                            ' Each CR ends a line and LFs are ignored; the text is padded or cut
                            ' to 86 characters and written as the next record, so text after the
                            ' last CR is never written.
                            todo = Strings.Left(linea & Space(86), 86)
                            FilePut(3, todo, CInt(pos1), True)
                            pos1 = pos1 + 1
                            dub = dub + 1
                            linea = ""
                        Else
                            linea = linea & Mid(CLAVE5, posicion2, 1)
                        End If
                    Next posicion2
                    pos2 = pos2 + 1
                End If
            Loop
        End If
        Dim clave6 As Double
        FileOpen(2, La400.Text & "MSTNOM" & mcia & ".TXT", OpenMode.Random, , , 600)
        FileOpen(1, La400.Text & "MOVITOS.TXT", OpenMode.Random, , , 86)
        posicion3 = 1
        posicion = 1
        If (LOF(1) / 86) = 0 Then
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 86
            ProgressBar1.Visible = True
            Dim val401 As String
            Dim va4 As String
            Dim val4011 As String
            Do
                If posicion > LOF(1) / 86 Then
                    Exit Do
                Else
                    FileGet(1, CLAVE1, posicion, True)
                    Dim val4 As String
                    ' The key is columns 37-40 of each converted line; spaces are removed and the
                    ' rest left-aligned, so " 1 2" becomes "12" padded to four.
                    Val400 = Mid(CLAVE1, 37, 4)
                    For i = 1 To 4
                        val4 = Mid(Val400, i, 1)
                        If val4 = " " Then
                        Else
                            val402 = val402 & val4
                        End If
                    Next i
                    Val400 = Strings.Left(val402 & Space(4), 4)
                    val402 = ""
                End If
                clave6 = 0
                ' Binary search of the master file, which must be sorted ascending by its first
                ' four characters. Position and step both start at the record count, and each pass
                ' halves the step and moves the position by it, rounded. E.g. with 8 records:
                ' record 8 is read, the step becomes 4, and if that key is larger the search goes
                ' to Int(8-4+0.5)=4.
                pos4 = LOF(2) / 600
                ct1 = pos4
                Do
                    If pos4 < 1 Then
                        pos4 = 1
                    Else
                    End If
                    If pos4 > (LOF(2) / 600) Then
                        clave6 = 1
                        Exit Do
                    Else
                    End If
                    FileGet(2, CLAVE3, pos4, True)
                    ' A missing key ends the search here once the step has been halved below 0.01,
                    ' or at the check above if the position runs past the last record.
                    If ct1 < 0.01 Then
                        clave6 = 1
                        Exit Do
                    Else
                        ct1 = ct1 / 2
                        va4 = Mid(CLAVE3, 1, 4)
                        val4011 = Mid(CLAVE3, 1, 4)
                        ' Keys are compared as strings, so they order as text.
                        If va4 > Val400 Then
                            pos4 = Int(pos4 - ct1 + 0.5)
                        ElseIf va4 < Val400 Then
                            pos4 = Int(pos4 + ct1 + 0.5)
                        Else
                            ' On a match, columns 142-143 of the master record are taken and the
                            ' search stops.
                            val401 = Mid(CLAVE3, 142, 2)
                            pos4 = pos4
                            ct2 = pos4
                            Exit Do
                        End If
                    End If
                Loop
                ' Each missing key shows a message box that pauses the run until it is dismissed.
                If clave6 = 1 Then
                    MsgBox("La clave " & Val400 & " no existe. Favor dar de alta.")
                Else
                End If
                ProgressBar1.Value = posicion
                posicion = posicion + 1
            Loop
        End If
        FileClose()
        ' Once processing ends, runs the Command2 reset, which closes the form.
        Command2_Click(Command2, New System.EventArgs())
        FileClose()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Each RECORD file is overwritten with a single zero line.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        Me.Close()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Dim laban As String
        ' Label1 holds the startup directory set in duro52_LOAD1. It is restored after the dialog
        ' because the dialog may change the current directory, and the other handlers find their
        ' files through CurDir.
        laban = Label1.Text
        OpenFileDialog1.ShowDialog()
        Dim sh As String
        sh = OpenFileDialog1.FileName
        Text1.Text = sh
        ChDir(laban)
    End Sub

    Private Sub duro52_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' PATH5.TXT names the data directory; it is used as a plain prefix, so it must end with a
        ' separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim PA4 As String
        Input(1, PA4)
        FileClose()
        La400.Text = PA4
        Me.AutoSize = True
        ' Layout is captured before the size change, so the ClientSize assignment below raises
        ' Resize and controls are scaled from this capture.
        Call SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim hh, wid As Double
        Input(1, hh)
        Input(1, wid)
        FileClose(1)
        ' SIZE.TXT holds a height factor and then a width factor; these multiply the outer form
        ' size, and the result becomes the client size.
        hh = Me.Height * hh
        wid = Me.Width * wid
        Me.ClientSize = New System.Drawing.Size(wid, hh)
        ' Centres the form on the primary screen using its size after scaling.
        hh = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        wid = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(wid, hh)
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' Reads PATH5.TXT itself, so La400 is set whichever Load handler runs first.
    ''' </summary>
    Private Sub duro52_LOAD1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim val400 As String
        Input(1, val400)
        FileClose()
        La400.Text = val400
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim c1, c2, c3, c4, c5, c6, c7, c8 As Double
        ' COLOR.TXT values are read in reverse order into c8 down to c1 as OLE colour numbers;
        ' only c8 (background) and c4 (label text) are applied.
        Input(1, c8)
        Input(1, c7)
        Input(1, c6)
        Input(1, c5)
        Input(1, c4)
        Input(1, c3)
        Input(1, c2)
        Input(1, c1)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(c8)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(c8)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(c4)
        ' Records the startup directory for Command3 to restore.
        Label1.Text = CurDir()
    End Sub
End Class
