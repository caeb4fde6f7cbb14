''' <summary>
''' Editor form that reads a set of fixed-layout text files, splits them into fixed-width slices
''' shown in text boxes, and writes them back in the same layout when Command2 is clicked. Each file
''' name is built from a directory prefix kept in La400.Text, a fixed stem and a suffix read from
''' MCIA.TXT. On load, one handler sizes and centres the form from SIZE.TXT and records every
''' control's geometry through SaveSizes; another applies colours from COLOR.TXT and fills the
''' fields. Both handlers first read PATH5.TXT from the current directory. Every later Resize
''' rescales the controls from that recorded snapshot, the Up, Down and Enter keys move focus along
''' a fixed chain of boxes, and Button1 resets the four layout files to header lines and reloads
''' them.
''' </summary>
Public Class duro70
#Region "Custom Resize code for Win Forms"
    ''' <summary>
    ''' One snapshot per control holding position, size and font size in points, all as Single so
    ''' scaled values keep their fractions until they are assigned back.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    ''' <summary>
    ''' Indexed from 1 in the order the Controls collection enumerates, and slot 0 is allocated but
    ''' never filled; ResizeControls matches controls to slots by that same enumeration order.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client-area size when SaveSizes ran; these are the denominators of the resize ratios, so
    ''' every rescale is measured against this baseline and not against the previous size.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' Captures the baseline geometry that every later resize scales from; the load handler calls
    ''' it after turning AutoSize on and before applying the SIZE.TXT factors, so the baseline is
    ''' the designed layout.
    ''' </summary>
    Private Sub SaveSizes()
        Dim ctl_num As Short
        Dim ctl As System.Windows.Forms.Control

        ' Allocate an array to save control information.
        ReDim m_ControlPositions(Controls.Count)

        ' Save the controls' positions and sizes.
        ctl_num = 1
        ' With N controls, ReDim to Controls.Count gives indices 0 to N, so counting from 1 leaves
        ' exactly one slot for each control.
        For Each ctl In Controls
            ' Resume Next lets a control whose properties cannot be read keep a partial entry
            ' instead of aborting the whole snapshot; GoTo 0 restores normal error handling
            ' afterwards.
            On Error Resume Next
            With m_ControlPositions(ctl_num)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                ' Stored in points whatever the font's Unit is; ResizeControls multiplies this
                ' value by the height ratio alone.
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            On Error GoTo 0
            ctl_num = ctl_num + 1
        Next ctl

        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub
    ''' <summary>
    ''' Rescales every control from its saved snapshot by the ratio of the current client size to
    ''' the saved one; e.g. a baseline client width of 400 that is now 600 gives wid_ratio 1.5, so a
    ''' control saved at Left 20 and Width 100 moves to 30 and widens to 150.
    ''' </summary>
    Private Sub ResizeControls()
        ' Get the form's current size.
        If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Return
        Dim wid_ratio As Single = Me.ClientRectangle.Width / m_FormWid
        Dim hgt_ratio As Single = Me.ClientRectangle.Height / m_FormHgt

        Dim ctl_num As Short
        Dim ctl As System.Windows.Forms.Control
        ctl_num = 1
        ' Has to walk Controls in the same order as SaveSizes so that each control meets its own
        ' slot in m_ControlPositions.
        For Each ctl In Controls
            On Error Resume Next
            With m_ControlPositions(ctl_num)
                On Error Resume Next
                ' Left and Top receive the Single product through implicit conversion to Integer.
                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed
                ctl.Width = CType(wid_ratio * .Width_Renamed, Integer)
                ' A ComboBox keeps its current height; only its position, width and font are
                ' scaled.
                If TypeOf ctl Is System.Windows.Forms.ComboBox Then
                    ' Do nothing new For ComboBox
                Else
                    ctl.Height = CType(hgt_ratio * .Height_Renamed, Integer)
                End If
                ' Font size follows the height ratio only: a control saved at 8 pt on a form whose
                ' client area grew from 300 to 450 pixels tall gets 12 pt. The name, style and
                ' unit are copied from the current font.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            On Error GoTo 0
            ctl_num = ctl_num + 1
        Next ctl
    End Sub
    ''' <summary>
    ''' Raised on every size change, including the ClientSize assignment made during load, so the
    ''' controls are rescaled as soon as the form takes its SIZE.TXT dimensions.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

#End Region
    ''' <summary>
    ''' Sizing part of the load: reads the directory prefix from PATH5.TXT in the current directory,
    ''' then two factors from SIZE.TXT under that prefix, and uses them to size the form.
    ''' </summary>
    Private Sub duro70_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' File number 1 is reused by every file operation in this class, so each open has to be
        ' closed before the next one.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim paa As String
        Input(1, paa)
        ' FileClose with no argument closes every file opened through the Visual Basic file
        ' functions, not only number 1.
        FileClose()
        ' La400.Text is later concatenated directly in front of each data file name, so the value
        ' from PATH5.TXT has to end with a path separator.
        La400.Text = paa
        ' AutoSize is on while the baseline is taken and is turned off again at the end, so user
        ' resizing is not overridden afterwards.
        Me.AutoSize = True
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim xda As Double
        Input(1, xda)
        Dim fdx As Double
        Input(1, fdx)
        FileClose(1)
        ' The first value in SIZE.TXT scales the height and the second the width; e.g. a form 300
        ' tall and 500 wide with factors 1.2 and 1.5 gets a client area 750 wide and 360 tall. The
        ' outer Height and Width are multiplied, and the products set the client size.
        Dim pn As Double = Me.Height * xda
        Dim alt1 As Double = Me.Width * fdx
        ' The Double values are narrowed to Integer by implicit conversion; this assignment raises
        ' Resize, which rescales the controls.
        Me.ClientSize = New System.Drawing.Size(alt1, pn)
        ' Centres the form on the primary screen using its new outer size; e.g. a screen 1080 tall
        ' and a form 400 tall give a top of 340.
        pn = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        alt1 = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(alt1, pn)
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' Content part of the load, which Button1 also calls after resetting the files: re-reads the
    ''' prefix, applies the colours, then loads the field text.
    ''' </summary>
    Private Sub duro70_LOAD1(sender As Object, e As EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim paa As String
        Input(1, paa)
        FileClose()
        La400.Text = paa
        ' Input reads COLOR.TXT sequentially, so its eight values must appear in exactly the order
        ' of the Input calls below.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim pm As String, b20 As String, nn As String, kk As String, n23 As String
        Dim splm As Double, t1 As Double, tx1 As Double, f3 As Double, vn20 As Double, vn19 As Double, vn18 As Double
        Dim vn17 As Double
        Input(1, vn17)
        Input(1, vn18)
        Input(1, vn19)
        Input(1, vn20)
        Input(1, f3)
        Input(1, tx1)
        Input(1, t1)
        Input(1, splm)
        FileClose(1)
        ' FromOle takes each number as an OLE colour value; the form uses the first value, every
        ' coloured text box shares the sixth as back colour and the seventh as fore colour, and
        ' the labels use the fourth and fifth.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(vn17)
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text6.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text7.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text8.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text8.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text9.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text9.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text10.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text10.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text11.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text11.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text12.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text12.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text13.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text13.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text14.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text14.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text15.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text15.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text16.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text16.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text17.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text17.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text18.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text18.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text19.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text19.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text20.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text20.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text21.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text21.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text22.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text22.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text23.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text23.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Text24.BackColor = System.Drawing.ColorTranslator.FromOle(tx1)
        Text24.ForeColor = System.Drawing.ColorTranslator.FromOle(t1)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(vn20)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(f3)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(vn20)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(f3)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(vn20)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(f3)
        Dim s22 As String
        ' Blank buffers whose lengths set how many characters FileGet reads: 84 for the A files
        ' and 140 for the B files.
        Dim n1 As String = New String(" "c, 84)
        Dim p1 As String = New String(" "c, 140)
        Dim n2 As String = New String(" "c, 84)
        Dim p2 As String = New String(" "c, 140)
        ' MCIA.TXT supplies the suffix that selects which set of files is edited; Command2 reads
        ' it in the same way when saving, so both produce the same file names.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nn)
        FileClose(1)
        ' Random mode with the buffer length as record length makes record 1 the first 84
        ' characters of the file.
        FileOpen(1, La400.Text & "PERCEA" & nn & ".TXT", OpenMode.Random, , , n1.Length)
        ' StringIsFixedLength True makes FileGet read exactly the buffer's length, with no length
        ' prefix expected in the file.
        FileGet(1, n1, 1, True)
        kk = n1
        FileClose(1)
        FileOpen(1, La400.Text & "PERCEB" & nn & ".TXT", OpenMode.Random, , , p1.Length)
        FileGet(1, p1, 1, True)
        b20 = p1
        FileClose(1)
        FileOpen(1, La400.Text & "DEDUCA" & nn & ".TXT", OpenMode.Random, , , n2.Length)
        FileGet(1, n2, 1, True)
        n23 = n2
        FileClose(1)
        FileOpen(1, La400.Text & "DEDUCB" & nn & ".TXT", OpenMode.Random, , , p2.Length)
        FileGet(1, p2, 1, True)
        pm = p2
        FileClose(1)
        ' FINIQ holds a single value, read sequentially into s22.
        FileOpen(1, La400.Text & "FINIQ" & nn & ".TXT", OpenMode.Input)
        Input(1, s22)
        FileClose(1)
        ' The slices follow the layout Command2 writes: 9-character fields each followed by 3
        ' spaces, so field k starts at 1 + 12 times (k − 1), giving 1, 13, 25, 37, 49 and 61.
        Text1.Text = Strings.Left(kk, 9)
        Text2.Text = Mid(kk, 13, 9)
        Text3.Text = Mid(kk, 25, 9)
        Text4.Text = Mid(kk, 37, 9)
        Text5.Text = Mid(kk, 49, 9)
        Text6.Text = Mid(kk, 61, 9)
        ' The B files use 20-character fields with no separators, starting at 1, 21, 41 and so on.
        Text7.Text = Mid(b20, 1, 20)
        Text8.Text = Mid(b20, 21, 20)
        Text9.Text = Mid(b20, 41, 20)
        Text10.Text = Mid(b20, 61, 20)
        Text11.Text = Mid(b20, 81, 20)
        Text12.Text = Mid(b20, 101, 20)
        ' The DEDUCA record has a seventh field starting at 73, which is shown in Text25.
        Text13.Text = Strings.Left(n23, 9)
        Text14.Text = Mid(n23, 13, 9)
        Text15.Text = Mid(n23, 25, 9)
        Text16.Text = Mid(n23, 37, 9)
        Text17.Text = Mid(n23, 49, 9)
        Text18.Text = Mid(n23, 61, 9)
        Text25.Text = Mid(n23, 73, 9)
        ' DEDUCB likewise has a seventh 20-character slice starting at 121, which is shown in
        ' Text26.
        Text19.Text = Mid(pm, 1, 20)
        Text20.Text = Mid(pm, 21, 20)
        Text21.Text = Mid(pm, 41, 20)
        Text22.Text = Mid(pm, 61, 20)
        Text23.Text = Mid(pm, 81, 20)
        Text24.Text = Mid(pm, 101, 20)
        Text26.Text = Mid(pm, 121, 20)
        Text27.Text = s22
        ' Focus starts in Text1, the head of the KeyUp navigation chain.
        Text1.Focus()
    End Sub
    ''' <summary>
    ''' Save: fits each box to its fixed width, writes the four layout files and FINIQ for the
    ''' current MCIA suffix, then closes the form.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim xn As String
        ' Appending spaces and then taking the left N characters pads short input and cuts long
        ' input to exactly N; e.g. "150" becomes "150" followed by 6 spaces, and a 12-character
        ' entry loses its last 3 characters.
        Dim n1 As String = Strings.Left(Text1.Text & Space(9), 9)
        Dim n2 As String = Strings.Left(Text2.Text & Space(9), 9)
        Dim n3 As String = Strings.Left(Text3.Text & Space(9), 9)
        Dim n4 As String = Strings.Left(Text4.Text & Space(9), 9)
        Dim n5 As String = Strings.Left(Text5.Text & Space(9), 9)
        Dim n6 As String = Strings.Left(Text6.Text & Space(9), 9)
        Dim s7 As String = Strings.Left(Text7.Text & Space(20), 20)
        Dim s8 As String = Strings.Left(Text8.Text & Space(20), 20)
        Dim s9 As String = Strings.Left(Text9.Text & Space(20), 20)
        Dim s10 As String = Strings.Left(Text10.Text & Space(20), 20)
        Dim s11 As String = Strings.Left(Text11.Text & Space(20), 20)
        ' The last B field is 19 wide, so the fields plus the closing period make a 120-character
        ' line.
        Dim s12 As String = Strings.Left(Text12.Text & Space(19), 19)
        ' 6 × 9 + 5 × 3 = 69 characters plus "  ." makes 72, which keeps each field at the offset
        ' the load handler slices from.
        Dim texo1 As String = n1 & "   " & n2 & "   " & n3 & "   " & n4 & "   " & n5 & "   " & n6 & "  ."
        Dim texo2 As String = s7 & s8 & s9 & s10 & s11 & s12 & "."
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, xn)
        FileClose(1)
        ' Output mode recreates the file, replacing its previous contents with the single line
        ' written next.
        FileOpen(1, La400.Text & "PERCEA" & xn & ".TXT", OpenMode.Output)
        PrintLine(1, texo1)
        FileClose(1)
        FileOpen(1, La400.Text & "PERCEB" & xn & ".TXT", OpenMode.Output)
        PrintLine(1, texo2)
        FileClose(1)
        n1 = Strings.Left(Text13.Text & Space(9), 9)
        n2 = Strings.Left(Text14.Text & Space(9), 9)
        n3 = Strings.Left(Text15.Text & Space(9), 9)
        n4 = Strings.Left(Text16.Text & Space(9), 9)
        n5 = Strings.Left(Text17.Text & Space(9), 9)
        n6 = Strings.Left(Text18.Text & Space(9), 9)
        s7 = Strings.Left(Text19.Text & Space(20), 20)
        s8 = Strings.Left(Text20.Text & Space(20), 20)
        s9 = Strings.Left(Text21.Text & Space(20), 20)
        s10 = Strings.Left(Text22.Text & Space(20), 20)
        s11 = Strings.Left(Text23.Text & Space(20), 20)
        s12 = Strings.Left(Text24.Text & Space(20), 20)
        Dim pn As String = Strings.Left(Text25.Text & Space(9), 9)
        Dim nna As String = Strings.Left(Text26.Text & Space(19), 19)
        ' Seven fields: 7 × 9 + 6 × 3 = 81 characters plus "  ." makes 84, exactly the record
        ' length the load handler reads.
        texo1 = n1 & "   " & n2 & "   " & n3 & "   " & n4 & "   " & n5 & "   " & n6 & "   " & pn & "  ."
        ' Six 20-character fields, a 19-character one and the period make 140, matching the load
        ' buffer for the DEDUCB file.
        texo2 = s7 & s8 & s9 & s10 & s11 & s12 & nna & "."
        FileOpen(1, La400.Text & "DEDUCA" & xn & ".TXT", OpenMode.Output)
        PrintLine(1, texo1)
        FileClose(1)
        FileOpen(1, La400.Text & "DEDUCB" & xn & ".TXT", OpenMode.Output)
        PrintLine(1, texo2)
        FileClose(1)
        ' Only 3 or 6 is kept. Any other entry, including an empty box where Val gives 0, is
        ' replaced by 3 before saving. The string literals are converted to numbers so they can be
        ' compared with Val's Double result.
        If Val(Text27.Text) = "3" Or Val(Text27.Text) = "6" Then
        Else
            Text27.Text = "3"
        End If
        FileOpen(1, La400.Text & "FINIQ" & xn & ".TXT", OpenMode.Output)
        ' Written through Val, so text such as "6 days" is saved as the number 6.
        PrintLine(1, Val(Text27.Text))
        FileClose(1)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the same save as Command2, whose handler already closes the form before the Close that
    ''' follows here.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Command2_Click(Command2, New System.EventArgs())
        Me.Close()
    End Sub
    ''' <summary>
    ''' Up arrow (38) selects all the text in the previous box, and Down arrow (40) or Enter (13)
    ''' does the same in the next box; Text1 has no previous box, so Up only reselects its own text.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Integer division of KeyData by &H10000 leaves only the modifier bits (Shift, Control,
        ' Alt) as a small number.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text1.Focus()
            ' Selecting the whole text means the next keystrokes replace the old value instead of
            ' adding to it.
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as Text1: Up goes back to Text1 and Down or Enter goes on to Text3.
    ''' </summary>
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub
    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
    End Sub
    Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub
    ''' <summary>
    ''' Down or Enter from the last PERCEA field moves into the first PERCEB field, Text7.
    ''' </summary>
    Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
    End Sub
    Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
    End Sub
    Private Sub Text8_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text8.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
    End Sub
    Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If
    End Sub
    Private Sub Text10_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)
        End If
    End Sub
    Private Sub Text11_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text11.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
        End If
    End Sub
    ''' <summary>
    ''' Down or Enter moves from the PERCEB fields to the first DEDUCA field, Text13.
    ''' </summary>
    Private Sub Text12_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text11.Focus()
            Text11.SelectionStart = 0
            Text11.SelectionLength = Len(Text11.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text13.Focus()
            Text13.SelectionStart = 0
            Text13.SelectionLength = Len(Text13.Text)
        End If
    End Sub
    Private Sub Text13_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text13.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text14.Focus()
            Text14.SelectionStart = 0
            Text14.SelectionLength = Len(Text14.Text)
        End If
    End Sub
    Private Sub Text14_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text14.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text13.Focus()
            Text13.SelectionStart = 0
            Text13.SelectionLength = Len(Text13.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text15.Focus()
            Text15.SelectionStart = 0
            Text15.SelectionLength = Len(Text15.Text)
        End If
    End Sub
    Private Sub Text15_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text15.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text14.Focus()
            Text14.SelectionStart = 0
            Text14.SelectionLength = Len(Text14.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text16.Focus()
            Text16.SelectionStart = 0
            Text16.SelectionLength = Len(Text16.Text)
        End If
    End Sub
    Private Sub Text16_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text16.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text15.Focus()
            Text15.SelectionStart = 0
            Text15.SelectionLength = Len(Text15.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text17.Focus()
            Text17.SelectionStart = 0
            Text17.SelectionLength = Len(Text17.Text)
        End If
    End Sub
    Private Sub Text17_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text17.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text16.Focus()
            Text16.SelectionStart = 0
            Text16.SelectionLength = Len(Text16.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text18.Focus()
            Text18.SelectionStart = 0
            Text18.SelectionLength = Len(Text18.Text)
        End If
    End Sub
    ''' <summary>
    ''' Down or Enter moves from the sixth DEDUCA field to the DEDUCB fields starting at Text19.
    ''' </summary>
    Private Sub Text18_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text18.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text17.Focus()
            Text17.SelectionStart = 0
            Text17.SelectionLength = Len(Text17.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text19.Focus()
            Text19.SelectionStart = 0
            Text19.SelectionLength = Len(Text19.Text)
        End If
    End Sub
    Private Sub Text19_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text19.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text18.Focus()
            Text18.SelectionStart = 0
            Text18.SelectionLength = Len(Text18.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text20.Focus()
            Text20.SelectionStart = 0
            Text20.SelectionLength = Len(Text20.Text)
        End If
    End Sub
    Private Sub Text20_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text20.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text19.Focus()
            Text19.SelectionStart = 0
            Text19.SelectionLength = Len(Text19.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text21.Focus()
            Text21.SelectionStart = 0
            Text21.SelectionLength = Len(Text21.Text)
        End If
    End Sub
    Private Sub Text21_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text21.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text20.Focus()
            Text20.SelectionStart = 0
            Text20.SelectionLength = Len(Text20.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text22.Focus()
            Text22.SelectionStart = 0
            Text22.SelectionLength = Len(Text22.Text)
        End If
    End Sub
    Private Sub Text22_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text22.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text21.Focus()
            Text21.SelectionStart = 0
            Text21.SelectionLength = Len(Text21.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text23.Focus()
            Text23.SelectionStart = 0
            Text23.SelectionLength = Len(Text23.Text)
        End If
    End Sub
    Private Sub Text23_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text23.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text22.Focus()
            Text22.SelectionStart = 0
            Text22.SelectionLength = Len(Text22.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text24.Focus()
            Text24.SelectionStart = 0
            Text24.SelectionLength = Len(Text24.Text)
        End If
    End Sub
    ''' <summary>
    ''' Text25 and Text26 come last in the chain even though they hold the seventh DEDUCA and DEDUCB
    ''' fields.
    ''' </summary>
    Private Sub Text24_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text24.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text23.Focus()
            Text23.SelectionStart = 0
            Text23.SelectionLength = Len(Text23.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text25.Focus()
            Text25.SelectionStart = 0
            Text25.SelectionLength = Len(Text25.Text)
        End If
    End Sub
    Private Sub Text25_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text25.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text24.Focus()
            Text24.SelectionStart = 0
            Text24.SelectionLength = Len(Text24.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Text26.Focus()
            Text26.SelectionStart = 0
            Text26.SelectionLength = Len(Text26.Text)
        End If
    End Sub
    ''' <summary>
    ''' End of the chain: Down or Enter puts focus on Command2, so a further Enter presses the save
    ''' button.
    ''' </summary>
    Private Sub Text26_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text26.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text25.Focus()
            Text25.SelectionStart = 0
            Text25.SelectionLength = Len(Text25.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Command2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Reset: deletes the four layout files for the current suffix, rewrites each with one fixed
    ''' header line, then reloads the fields through duro70_LOAD1. FINIQ is left as it is.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim papg As Double
        ' The suffix is read here as a Double and turned back into text when it is concatenated
        ' into the file names.
        Input(1, papg)
        FileClose(1)
        ' Kill raises an error when the file does not exist, so each of the four files must
        ' already be there for the reset to complete.
        Kill(La400.Text & "PERCEA" & papg & ".TXT")
        FileOpen(1, La400.Text & "PERCEA" & papg & ".TXT", OpenMode.Output)
        ' The header is laid out in the same columns as saved data, 9 characters plus 3 spaces
        ' each, so after the reload each box shows its own column heading.
        PrintLine(1, "PRE.ASIST   FESTIVO     GRATIFIC.   PRE.PUNT.   DESPE.      COMISION   .")
        FileClose(1)
        Kill(La400.Text & "PERCEB" & papg & ".TXT")
        FileOpen(1, La400.Text & "PERCEB" & papg & ".TXT", OpenMode.Output)
        ' Headings padded to 20-character columns, matching the PERCEB layout.
        PrintLine(1, "Premio Asistencia   Dia Festivo         Gratificaciones     Premio Puntualidad  Despensa            Comisiones         .")
        FileClose(1)
        Kill(La400.Text & "DEDUCA" & papg & ".TXT")
        FileOpen(1, La400.Text & "DEDUCA" & papg & ".TXT", OpenMode.Output)
        ' Seven 12-character columns, so the seventh heading lands at position 73, where Text25 is
        ' read from.
        PrintLine(1, "DES.PRE.    HERRAMIEN   DES.VALE    APO.CAJA    FONACOT2    UNIFORMES   PRE.CAJA   .")
        FileClose(1)
        Kill(La400.Text & "DEDUCB" & papg & ".TXT")
        FileOpen(1, La400.Text & "DEDUCB" & papg & ".TXT", OpenMode.Output)
        ' Headings padded to 20-character columns, matching the DEDUCB layout, so the seventh
        ' heading starts at 121 for Text26.
        PrintLine(1, "Descuento Prestamo  Herramienta         Descuento por Vale  Aport.Caja Ahorro   Fonacot2            Uniformes           Prest.Caja Ahorro  .")
        FileClose(1)
        ' Reloading picks up the freshly written headers and applies the colours again.
        duro70_LOAD1(Me, New System.EventArgs())
    End Sub
End Class
