''' <summary>
''' Merges the MSTNOM, NOM and MSTDEP records of the company whose file suffix is typed in TextBox1
''' into the company named in MCIA.TXT, then rebuilds that company's sorted files. The Load handlers
''' read the data folder prefix into La400, size, center and color the form, and show the next free
''' numbers used for renumbering. Button1 renumbers incoming records into ALTAS and MOVNOM and calls
''' RUT for DEPTO. Button2 then merges ALTAS into MSTNOM and calls CLASIFICAR and RUT1 to fold
''' MOVNOM and DEPTO into their masters, closing the form. SaveSizes and ResizeControls keep the
''' layout proportional.
''' </summary>
Public Class duro24
    ''' <summary>
    ''' One entry per control, filled from index 1 in the order of Controls. It stays Nothing until
    ''' SaveSizes runs, and ResizeControls tests for that before scaling.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client width and height at the moment SaveSizes ran. ResizeControls divides the current
    ''' client size by these to get its scales.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' Geometry and font size of one control at SaveSizes time. Every rescale starts from these
    ''' values, never from the control's current size, so repeated resizing does not compound.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure


    ''' <summary>
    ''' Records each control's bounds and font size plus the form's client size, as the fixed
    ''' baseline that ResizeControls scales from. Entries are matched to controls by position only,
    ''' so the Controls collection must keep the same order and count afterwards.
    ''' </summary>
    Private Sub SaveSizes()
        ' Make an array big enough to hold
        ' the control information.
        ReDim m_ControlPositions(Controls.Count)
        Dim Ctrl As Control
        ' Starts at 1. The ReDim above uses Controls.Count as its upper bound, so slot 0 stays
        ' empty and slots 1 to Count hold the controls.
        Dim i As Short = 1
        For Each Ctrl In Controls
            ' Save the control information.
            With m_ControlPositions(i)


                ' If a property throws for one control, that statement is skipped and its field
                ' keeps zero. The remaining values for that control are still stored.
                On Error Resume Next
                .Left_Renamed = Ctrl.Left
                .Top_Renamed = Ctrl.Top
                .Width_Renamed = Ctrl.Width
                .Height_Renamed = Ctrl.Height
                .FontSize = Ctrl.Font.SizeInPoints
                On Error GoTo 0  ' Turn off error trapping.
            End With
            i = i + 1
        Next


        ' ClientRectangle leaves out the borders and title bar, the same area ResizeControls reads
        ' later, so the ratio is client size to client size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height


    End Sub

    ''' <summary>
    ''' Moves and resizes every control in proportion to the change in client size since SaveSizes.
    ''' A minimized form reports a zero client area, which would give scales of zero, so nothing
    ''' changes until the form is restored. Shrinking the form and growing it again returns controls
    ''' to their original layout, because each value comes from the saved baseline.
    ''' </summary>
    Private Sub ResizeControls()
        ' Get the form's current client area dimensions.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub

        ' Get the form's current client area dimensions.
        Dim wid As Single = Me.ClientRectangle.Width
        Dim hgt As Single = Me.ClientRectangle.Height

        ' Make the controls fit the form.
        Dim xscale As Single = wid / m_FormWid
        Dim yscale As Single = hgt / m_FormHgt
        ' Position the controls.
        Dim Ctrl As Control
        ' Counts from 1 so it lines up with the slots SaveSizes filled in the same Controls order.
        Dim i As Short = 1
        For Each Ctrl In Me.Controls
            ' An error from one control, such as a size it rejects, skips that statement only and
            ' the loop continues.
            On Error Resume Next
            With m_ControlPositions(i)
                ' The With target is fixed when With begins, so incrementing i here only moves the
                ' index on for the next control.
                i = i + 1
                Ctrl.Left = xscale * .Left_Renamed
                Ctrl.Top = yscale * .Top_Renamed
                Ctrl.Width = xscale * .Width_Renamed
                ' ComboBox height is left alone; its position, width and font are still scaled.
                If Not (TypeOf Ctrl Is ComboBox) Then
                    Ctrl.Height = yscale * .Height_Renamed
                End If
                ' A new Font is built because a Font's size cannot be changed in place. The size
                ' is the saved point size times yscale, so text grows with the vertical scale
                ' only.
                Ctrl.Font = New Font(Ctrl.Font.Name, yscale * .FontSize, Ctrl.Font.Style, Ctrl.Font.Unit)
            End With
            On Error GoTo 0
        Next Ctrl
    End Sub

    ''' <summary>
    ''' Reads the data folder prefix and takes the layout baseline. It then resizes the form by the
    ''' factors in SIZE.TXT and centers it on the primary screen.
    ''' </summary>
    Private Sub duro24_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first value of PATH5.TXT in the current directory becomes La400.Text. Every data
        ' file name in this class is appended to it with no separator added, so the prefix has to
        ' end with one.
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Dim AR100 As String
        Input(1, AR100)
        ' FileClose with no arguments closes every open file number, not just number 1.
        FileClose()
        Me.La400.Text = AR100

        Me.AutoSize = True

        ' The baseline is taken before ClientSize changes below, so the resize that follows scales
        ' controls from the designer layout.
        SaveSizes()
        ' SIZE.TXT holds two factors, read in order: the first scales height, the second scales
        ' width.
        FileOpen(1, Me.La400.Text + "SIZE.TXT", OpenMode.Input)
        Dim h0 As Double
        Input(1, h0)
        Dim wid0 As Double
        Input(1, wid0)
        FileClose(1)

        ' Example: an outer Height of 500 and a factor of 0.8 give a client height of 400. The
        ' factors multiply the outer size, but the result is applied as client size.
        h0 = Me.Height * h0
        wid0 = Me.Width * wid0
        ' Setting ClientSize raises Resize, so ResizeControls rescales all controls against the
        ' baseline just saved.
        Me.ClientSize = New System.Drawing.Size(wid0, h0)
        ' Centers using the outer size after the resize. A screen 1080 pixels high and a form 440
        ' pixels high give a top of 540 - 220 = 320.
        h0 = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        wid0 = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New Point(wid0, h0)
        Me.AutoSize = False

    End Sub

    ''' <summary>
    ''' A second Load handler. It sets the prefix itself, so it does not depend on running after
    ''' duro24_Load. It then applies colors from COLOR.TXT and fills in the next free record
    ''' numbers.
    ''' </summary>
    Private Sub duro24_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Dim AR100 As String
        Input(1, AR100)
        FileClose()
        Me.La400.Text = AR100
        ' The progress bar sits along the bottom and stays hidden until a pass in Button1 or
        ' Button2 shows it.
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT must hold at least eight values, read in this order. Only the first (BB) and
        ' the fifth (h) are applied, as the background color and the label text color.
        FileOpen(1, Me.La400.Text + "COLOR.TXT", OpenMode.Input)
        Dim ans, h As Double
        Dim W As Double
        Dim ANC As Double
        Dim RB, GB, BB As Double
        Dim XFC As Double
        Input(1, BB)
        Input(1, GB)
        Input(1, RB)
        Input(1, ANC)
        Input(1, h)
        Input(1, W)
        Input(1, XFC)

        Input(1, ans)
        FileClose(1)
        ' FromOle converts a stored OLE color number to a Color. The form and Label1 to Label7 all
        ' get the same BB background.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(h)

        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(h)

        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(h)

        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(h)

        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(h)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(h)
        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(BB)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(h)
        ' MCIA.TXT names the current company. Its value is the suffix of every per-company file
        ' name.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Dim OP As String
        Input(1, OP)
        FileClose(1)
        ' Only the lengths of these two files are used. Records are 600 bytes in MSTNOM and 150
        ' bytes in MSTDEP.
        FileOpen(5, Me.La400.Text + "MSTNOM" + OP + ".TXT", OpenMode.Random, , , 600)

        FileOpen(3, Me.La400.Text + "MSTDEP" + OP + ".TXT", OpenMode.Random, , , 150)
        ' The next free number is the record count plus 1: a 6000-byte MSTNOM holds 10 records, so
        ' TextBox3 shows 11. Button1 starts new numbers from TextBox3, and RUT starts from Text6.
        TextBox3.Text = LOF(5) / 600 + 1
        Text6.Text = LOF(3) / 150 + 1

        FileClose()
    End Sub

    ''' <summary>
    ''' Every size change goes through ResizeControls, including the one duro24_Load causes by
    ''' setting ClientSize.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Resize the controls.
        ResizeControls()

    End Sub

    ''' <summary>
    ''' Copies every record of the MSTNOM file named by TextBox1 into the current company. A record
    ''' whose key (characters 6-27 and 127-141) matches a current MSTNOM record takes that record's
    ''' number. Every other record gets a new number counting up from TextBox3 and is written to
    ''' ALTAS. Movements from the NOM file named by TextBox2 and TextBox1 go to MOVNOM under the
    ''' same number. RUT then renumbers the departments.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim f1name, f2name As String
        Dim numemp As String
        ' MsgBox returns a MsgBoxResult. Stored in a String it becomes its number, "1" for OK, so
        ' any other answer ends at L7.
        numemp = MsgBox("!!ESTA A PUNTO DE JUNTAR INFORMACION DE VARIAS EMPRESAS!!. Desea continuar? ", vbOKCancel + vbCritical + vbQuestion + vbMsgBoxRight, "PRETENDE JUNTAR DATOS DE VARIAS EMPRESAS")
        If numemp <> "1" Then GoTo L7
        '3:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Dim fileror As String
        Dim K3 As Double
        Input(1, f1name)
        FileClose(1)
        ' This handler stays in force for the rest of the method. Any later file error also ends
        ' at L0 with the other-user message, skipping the marker removal at the end; once the
        ' duro241 marker is made, L11113 first closes the files and removes it.
        On Error GoTo L0
        ' The five-byte record length of the errorred files below matches this five-character
        ' text.
        fileror = New String(" ", 5)
        fileror = "Error"
        K3 = 1
        ' Five rounds of writing both errorred files, deleting one and renaming the other over it.
        ' Any failure here jumps to L0, which shows the other-user message and ends before any
        ' data file is opened.
        Do
            FileOpen(1, Me.La400.Text + "errorred" + f1name + ".txt", OpenMode.Random, , , 5)
            FilePut(1, fileror, 1, True)
            FileClose(1)
            FileOpen(1, Me.La400.Text + "errorred1" + f1name + ".txt", OpenMode.Random, , , 5)
            FilePut(1, fileror, 1, True)
            FileClose(1)
            Kill(Me.La400.Text + "errorred" + f1name + ".txt")
            Rename(Me.La400.Text + "errorred1" + f1name + ".txt", Me.La400.Text + "errorred" + f1name + ".txt")
            K3 = K3 + 1
        Loop Until K3 > 5

        FileClose()
        GoTo L1
' Reached only through the handler set after the marker is made. It removes this run's marker
' before showing the message.
L11113:
        FileClose()
        If Dir(Me.La400.Text + "duro241" + f1name + ".txt", vbNormal) <> "" Then Kill(Me.La400.Text + "duro241" + f1name + ".txt")
' Also the target for failures before the marker exists, when there is nothing to remove.
L0:
        '11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo L8
L1:
        ' Waits with no timeout while a duro241 marker for this company exists. Button2 uses a
        ' separate duro24 marker, so the two buttons do not wait for each other.
        While True
            '1:
            If Dir(Me.La400.Text + "duro241" + f1name + ".txt", vbNormal) = "" Then
                Exit While
            End If
            FileClose()
        End While
        ' Creating the marker claims the company. It is removed after L500 on a normal run, or at
        ' L11113 after an error.
        FileOpen(1, Me.La400.Text + "duro241" + f1name + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo L11113
        ' Nothing in this class turns Button1 back on, so it runs once each time the form is
        ' opened.
        Button1.Enabled = False
        Dim AW4c, AW5c, ALFA As String
        Dim KK, AX2, AX3, MOA, FXO As Double
        Dim AW1c, AW3c As String
        Dim RFC, F1 As Double
        Dim AW0c As String
        Dim i As Double
        ' Fixed 600-character strings make FileGet and FilePut transfer whole 600-byte records.
        Dim Record As String = New String(" ", 600)
        Dim Record2 As String = New String(" ", 600)
        Dim Record3 As String = New String(" ", 600)
        Dim Record4 As String = New String(" ", 600)
        Dim Record1 As String = New String(" ", 600)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, f2name)
        FileClose(1)
        ' File 5 is the current company's MSTNOM, rescanned for each incoming record. File 1 is
        ' the incoming MSTNOM and drives the main loop.
        FileOpen(5, Me.La400.Text + "MSTNOM" + f2name + ".TXT", OpenMode.Random, , , 600)

        FileOpen(1, Me.La400.Text + "MSTNOM" + TextBox1.Text + ".TXT", OpenMode.Random, , , 600)


        ' File 2 holds the incoming movements. It is read forward only once, in step with file 1.
        FileOpen(2, Me.La400.Text + "NOM" + TextBox2.Text + TextBox1.Text + ".TXT", OpenMode.Random, , , 600)


        ' ALTAS and MOVNOM receive output starting at record 1, overwriting whatever those slots
        ' held.
        FileOpen(3, Me.La400.Text + "ALTAS" + f2name + ".TXT", OpenMode.Random, , , 600)

        FileOpen(4, Me.La400.Text + "MOVNOM" + f2name + ".TXT", OpenMode.Random, , , 600)


        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        '20:
        KK = 1
        AX2 = 1
        F1 = 1
        ' TextBox3 holds the count plus 1 computed at load. An empty or non-numeric box makes Val
        ' return 0.
        FXO = Val(TextBox3.Text)
        AX3 = 1
        MOA = 1
' Main loop: read incoming record KK, settle its number through L400 and L46, copy its movements
' at L100, then advance at L60.
L30:
        '30:
        If KK > LOF(1) / 600 Then GoTo L500
        FileGet(1, Record, KK, True)
        GoTo L400
' RFC = 1 means L3670 found a matching current record, which is left in Record1. Its first four
' characters become the number, and nothing goes to ALTAS. Otherwise a new number is issued and
' the record is added to ALTAS.
L46:
        '46:
        If RFC = 1 Then
            RFC = 0
            ALFA = Mid(Record1, 1, 4)
        Else
            '45:
            ALFA = Str(FXO)
            ' Str puts a leading space before positive numbers, which this line drops before the
            ' zero padding. FXO = 37 gives " 37", then "37", then "0037". Above 9999 only the last
            ' four digits remain.
            ALFA = Strings.Right(ALFA, Len(ALFA) - 1)
            ALFA = Strings.Right("0000" + ALFA, 4)
            FXO = FXO + 1
            '47:
            AW4c = Record
            ' The Mid statement overwrites characters 1-4 in place; the rest of the 600-byte
            ' record is copied unchanged.
            Mid(AW4c, 1, 4) = ALFA
            Record3 = AW4c
            FilePut(3, Record3, AX3, True)
            AX3 = AX3 + 1
        End If
        '48:
        GoTo L100
' Moves to the next incoming record. KK also drives the progress bar, whose Maximum is the
' incoming record count.
L60:
        '60:
        ProgressBar1.Value = KK
        KK = KK + 1
        GoTo L30
' Copies the movements for the current record. File 1 and file 2 must both be in ascending order
' of their first four characters. A movement with a lower key than the current record is passed
' over. One with a higher key stops the walk and leaves AX2 on it, so the next record starts
' there.
L100:
        '100:
        If AX2 > LOF(2) / 600 Then GoTo L60
        FileGet(2, Record2, AX2, True)
        '105:
        If Strings.Left(Record2, 4) > Strings.Left(Record, 4) Then GoTo L60
        '110:
        If Strings.Left(Record2, 4) = Strings.Left(Record, 4) Then
            '120:
            AW5c = Record2
            ' Only characters 1-4 change, to the same ALFA the record itself received.
            Mid(AW5c, 1, 4) = ALFA
            Record2 = AW5c
            FilePut(4, Record2, MOA, True)
            MOA = MOA + 1
        End If
        '150:
        AX2 = AX2 + 1
        GoTo L100
' Builds the match key from characters 6-27 and 127-141, turning each $ into a space. Two keys
' then compare equal whether a position holds $ or a space.
L400:
        '400:
        AW0c = Mid(Record, 6, 22) + Mid(Record, 127, 15)
        For i = 1 To Len(AW0c)
            If Mid(AW0c, i, 1) = "$" Then Mid(AW0c, i, 1) = " "
        Next
        AW1c = AW0c
        '410:
        RFC = 0
        ' Each incoming record rescans the current MSTNOM from record 1, so the work grows with
        ' the product of the two record counts.
        F1 = 1
' If no record matches, the scan runs past the last record with RFC still 0, and L46 issues a new
' number.
L3670:
        '3670:
        If F1 > LOF(5) / 600 Then GoTo L46
        '3680:
        FileGet(5, Record1, F1, True)
        AW0c = Mid(Record1, 6, 22) + Mid(Record1, 127, 15)
        For i = 1 To Len(AW0c)
            If Mid(AW0c, i, 1) = "$" Then Mid(AW0c, i, 1) = " "
        Next
        AW3c = AW0c
        ' The first equal key wins; later duplicates in the current MSTNOM are never examined.
        If AW3c = AW1c Then
            RFC = 1
            GoTo L46
        End If
        F1 = F1 + 1
        GoTo L3670
' Every file is closed here, before RUT reopens file numbers 1 to 4 for its own files.
L500:
        '500:
        FileClose()
        ' Both counters stop one past the last record handled. TextBox4 shows the incoming records
        ' processed and TextBox5 the movement records walked.
        TextBox4.Text = KK - 1
        TextBox5.Text = AX2 - 1
        ' RUT runs while the marker is still held. An error inside it lands in this method's
        ' L11113 handler.
        RUT()
        If Dir(Me.La400.Text + "duro241" + f1name + ".txt", vbNormal) <> "" Then
            Kill(Me.La400.Text + "duro241" + f1name + ".txt")
        End If
L7:
        '600:
        ProgressBar1.Visible = False
L8:
        '11112:
    End Sub

    ''' <summary>
    ''' Gives each department in the MSTDEP file named by TextBox1 a new two-digit code counting up
    ''' from Text6. The renumbered departments are written to DEPTO starting at record 1. The
    ''' department code in the ALTAS and MOVNOM records written by Button1 is rewritten in place, so
    ''' those records keep their slots.
    ''' </summary>
    Private Sub RUT()
        Dim otronum As String
        Dim AW8c, K5c As String
        Dim MOA, X As Object
        Dim AW9c, BB99 As String
        Dim XM, ZX, AX3 As Object
        Dim Record5 As String = New String(" ", 150)
        Dim Record6 As String = New String(" ", 150)
        Dim Record4 As String = New String(" ", 600)
        Dim Record7 As String = New String(" ", 600)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, otronum)
        FileClose(1)
        FileOpen(1, Me.La400.Text + "MSTDEP" + TextBox1.Text + ".TXT", OpenMode.Random, , , 150)

        FileOpen(3, Me.La400.Text + "DEPTO" + otronum + ".TXT", OpenMode.Random, , , 150)

        FileOpen(4, Me.La400.Text + "MOVNOM" + otronum + ".TXT", OpenMode.Random, , , 600)

        FileOpen(2, Me.La400.Text + "ALTAS" + otronum + ".TXT", OpenMode.Random, , , 600)

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 150
        ProgressBar1.Visible = True
        ' Each worker and movement is renumbered once, from its original department.
        Dim Hecho2(LOF(2) / 600), Hecho4(LOF(4) / 600) As Boolean
        AX3 = 1
        ' Text6 holds the count plus 1 computed at load. XM is the next DEPTO slot.
        ZX = Val(Text6.Text)
        XM = 1
        While AX3 <= LOF(1) / 150
            FileGet(1, Record5, AX3, True)
            ' Two-digit code: ZX = 7 gives " 7", then "7", then "007", and finally "07". From 100
            ' up only the last two digits remain, so 123 becomes "23".
            BB99 = Str(ZX)
            BB99 = Strings.Right(BB99, Len(BB99) - 1)
            BB99 = Strings.Right("00" + BB99, 2)
            AW9c = Record5
            ' Characters 4-5 hold the department code. Record5 itself is left untouched, so it
            ' still holds the old code for the matching below.
            Mid(AW9c, 4, 2) = BB99
            ' LSet pads or cuts the text to exactly 150 characters for the fixed-length write.
            Record6 = LSet(AW9c, Len(Record6))
            FilePut(3, Record6, XM, True)
            XM = XM + 1
            ZX = ZX + 1
            X = 1
            ' Every department pass rescans all of ALTAS and MOVNOM. A worker record matches when
            ' its characters 142-143 equal the old code and no earlier pass renumbered it.
            While X <= LOF(2) / 600
                FileGet(2, Record4, X, True)
                ' Example of why the flags matter: old codes 01 and 02 are renumbered to 02 and
                ' 03. A worker moved from 01 to 02 in the first pass would match old code 02 in
                ' the second pass and end as 03 if Hecho2 were not checked.
                If Mid(Record4, 142, 2) = Mid(Record5, 4, 2) And Not Hecho2(X) Then
                    K5c = Record4
                    Mid(K5c, 142, 2) = BB99
                    Record7 = LSet(K5c, Len(Record7))
                    FilePut(2, Record7, X, True)
                    Hecho2(X) = True
                End If
                X = X + 1
            End While
            MOA = 1
            While MOA <= LOF(4) / 600
                FileGet(4, Record7, MOA, True)
                ' Movements carry the department code at characters 191-192.
                If Mid(Record7, 191, 2) = Mid(Record5, 4, 2) And Not Hecho4(MOA) Then
                    AW8c = Record7
                    ' BB99 has two characters, and the Mid statement replaces no more characters
                    ' than its source holds. Only 191-192 change, despite the length of 4.
                    Mid(AW8c, 191, 4) = BB99
                    Record7 = LSet(AW8c, Len(Record7))
                    FilePut(4, Record7, MOA, True)
                    Hecho4(MOA) = True
                End If
                MOA = MOA + 1
            End While
            ProgressBar1.Value = AX3
            AX3 = AX3 + 1
        End While
        FileClose()
        ' The loop stops one past the last department, so this shows how many were renumbered.
        Text7.Text = AX3 - 1
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds the current company's files from the ALTAS, MOVNOM and DEPTO files that Button1
    ''' writes. ALTAS is sorted by number and merged into MSTNOM, and the CLAVE file may then be
    ''' updated. After that, CLASIFICAR merges MOVNOM into the yearly NOM file and RUT1 merges DEPTO
    ''' into MSTDEP, then closes the form. A duro24 marker keeps two runs for one company apart.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim USERNAME, fileror As String
        Dim K3 As Double
        Dim BB, MAXREC As String
        Dim N5 As Double
        Dim MINREC As String
        Dim N4, KK2, KK, AXCAB As Double
        Dim AW10OP, NII As String
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, USERNAME)
        FileClose(1)

        On Error GoTo L0
        fileror = New String(" ", 5)
        fileror = "Error"
        K3 = 1
        ' The same five-round check as in Button1. Any failure while writing, deleting or renaming
        ' the errorred files ends at L0 with the other-user message.
        Do
            FileOpen(1, Me.La400.Text + "errorred" + USERNAME + ".txt", OpenMode.Random, , , 5)
            FilePut(1, fileror, 1, True)
            FileClose(1)
            FileOpen(1, Me.La400.Text + "errorred1" + USERNAME + ".txt", OpenMode.Random, , , 5)
            FilePut(1, fileror, 1, True)
            FileClose(1)
            Kill(Me.La400.Text + "errorred" + USERNAME + ".txt")
            Rename(Me.La400.Text + "errorred1" + USERNAME + ".txt", Me.La400.Text + "errorred" + USERNAME + ".txt")
            K3 = K3 + 1
        Loop Until K3 > 5

        FileClose()
        GoTo L1
L11113:
        FileClose()
        ' Reached only after the duro24 marker was made. It deletes the marker so later runs are
        ' not blocked.
        If Dir(Me.La400.Text + "duro24" + USERNAME + ".txt", vbNormal) <> "" Then Kill(Me.La400.Text + "duro24" + USERNAME + ".txt")
L0:
        '11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo L40
' This spins with no timeout while a duro24 marker exists for this company, so a marker left by an
' interrupted run blocks here. An error after the marker is made goes through L11113, which removes it.
L1:
        '1:
        If Dir(Me.La400.Text + "duro24" + USERNAME + ".txt", vbNormal) <> "" Then
            GoTo L1
        End If
        ' Making the marker claims the company. It is removed at the end of the method, or at
        ' L11113 after an error.
        FileOpen(1, Me.La400.Text + "duro24" + USERNAME + ".txt", OpenMode.Output)
        PrintLine(1, 1)

        FileClose(1)
        On Error GoTo L11113

        ' RECORD1.TXT keeps only its first value: that value is read and written back alone, so
        ' anything after it is dropped.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, AW10OP)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, AW10OP)
        FileClose()
        ' RECORD2, RECORD5 and RECORD6 are each reset to a single 0.
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileClose()
        FileOpen(1, CurDir() + "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        '4000:
        Dim AW0Op As String
        Dim F9, F13 As Double
        Dim CAB, AW3, AW2, AW2Op As String
        Dim UH2, AK9 As Double
        Dim AW1OP As String
        Dim LL, AD2, AK5, AH1, AK41 As Double
        Dim AW9OP, AW8 As String
        Dim AXK, AT1, AF1, F4, AK4, TIPOSAL As Double
        Dim AU3, AU1 As String
        Dim MIN, AK1, AF2, AF9, AX3, MAYUS2, MAYUSCU, F3, F2, F1, SELECT1, TOTAL, COMA As Double
        Dim TEMPO As String
        Dim RECORD As String = New String(" ", 600)
        Dim RECORD2 As String = New String(" ", 600)
        Dim RECORD3 As String = New String(" ", 600)
        '4020:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, USERNAME)
        FileClose(1)
        '4070:
        TEMPO = "TEMPO" + USERNAME + ".TXT"
        '4080:
        COMA = 1
        TOTAL = 1
        SELECT1 = 1
        F1 = 1
        '4090:
        F2 = 1
        F3 = 2
        MAYUSCU = 3
        MAYUS2 = 3
        AX3 = 1
        AF9 = 1
        AF2 = 1
        AK1 = 1
        MIN = 1
        AU1 = "###,###,###"
        AU3 = "######"
        TIPOSAL = 6
        F3 = F3 - F2 + 1
        '4120:
        FileOpen(1, Me.La400.Text + "ALTAS" + USERNAME + ".TXT", OpenMode.Random, , , 600)

        ' Stage one sorts ALTAS by its first four characters. Records are gathered 200 at a time
        ' in ARR1 as a key plus a record number and sorted in memory. Each sorted chunk is merged
        ' into a run of up to 1000 entries, held alternately in ARR2 and ARR3. When the run is
        ' full or ALTAS ends, the run is merged with TEMPO into GRABA2, which then replaces TEMPO.
        ' At the end, TEMPO becomes the new ALTAS.
        AK4 = 1
        F4 = 1
        AF1 = 1
        AT1 = 1
        AXK = 1
        AXCAB += 1
        '4130:
        AW8 = "zzzzzzzz"
        AW9OP = "        "
        AK41 = 1
        AH1 = 1
        AK5 = 1
        '4140:
        FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)

        ' GRABA2 receives each merge of TEMPO with the in-memory run. TEMPO starts with whatever
        ' records it already holds, and FileOpen creates it empty if it is absent.
        FileOpen(3, Me.La400.Text + "GRABA2" + USERNAME + ".TXT", OpenMode.Random, , , 600)

        '4190:
        If LOF(1) / 600 = 0 Then
            ' An empty ALTAS skips both sorting stages and the merge into MSTNOM, going straight
            ' on to the CHECK.TXT step.
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
            '4200:
            AXCAB = LOF(1) / 600
            ' The first AXCAB value is overwritten here. Chunks hold 200 records, so AXCAB = 201
            ' marks ARR1 as full. In the same way, AD2 = 1001 marks the run as full at 1000
            ' entries.
            AXCAB = 200
            AD2 = 1000
            Dim ARR1(200) As String
            Dim ARR2(1001) As String
            Dim ARR3(1001) As String
            AXCAB += 1
            AD2 += 1
            '4210:
            ARR2(1) = "*"
            ARR3(1) = "*"
            ' LL = 1 means the current run is in ARR2 and the next merge writes into ARR3; LL = 2
            ' is the reverse.
            LL = 1
' Decides what to do with the next ALTAS record. The record at AK4 is read before the checks for a
' full chunk or run, and when either is full it is not stored yet. L3 stores it after the merge or
' flush.
L2:
            '4220:
            If AK4 > LOF(1) / 600 Then
                ' ALTAS is used up. AD2 and AXCAB shrink to the actual counts so the last partial
                ' chunk and run are handled, and KK2 = 1 marks the final flush.
                AD2 = AK5
                AXCAB = AF9
                KK = 1
                KK2 = 1
            Else
                '4230:
                FileGet(1, RECORD, AK4, True)
                '4240:
                If AK5 = AD2 Then
                    ' The run is full at 1000 entries. KK = 1 forces a flush to TEMPO once this
                    ' chunk is merged.
                    AXCAB = AF9
                    KK = 1
                ElseIf AF9 <> AXCAB Then
                    '4250:
                    GoTo L3
                End If
            End If
            GoTo L4
L3:
            '4260:
            AW1OP = Str(AK4)
            ' Entry layout is the four-character key, then the record number right-aligned in 8
            ' characters. Key 0037 at record 15 gives "0037      15".
            AW1OP = Strings.Right(Space(8) + AW1OP, 8)
            '4261:
            ARR1(AF9) = Mid(RECORD, 1, 4) + AW1OP
            '4280:
            AF9 += 1
            ' AK5 counts all entries gathered since the last flush; AF9 counts only those in the
            ' current chunk.
            AK5 += 1
            '4300:
            ProgressBar1.Value = AK4
            AK4 += 1
            GoTo L2
L4:
            '4310:
            AK9 = AF9 - 1
            ' Double-ended selection sort on the first four characters. Each pass finds the
            ' smallest and largest keys between AX3 and AK9, puts them at the two ends and narrows
            ' both. "zzzzzzzz" and eight spaces start the searches above and below any key.
            Do
                '4340:
                For UH2 = AX3 To AK9
                    '4350:
                    AW2Op = Strings.Left(ARR1(UH2), 4)
                    '4360:
                    If AW2Op < AW8 Then
                        AW8 = AW2Op
                        N4 = UH2
                        MINREC = ARR1(UH2)
                    End If
                    '4370:
                    If AW2Op > AW9OP Then
                        AW9OP = AW2Op
                        N5 = UH2
                        MAXREC = ARR1(UH2)
                    End If
                    '4380:
                Next
                '4390:
                If AX3 > AK9 Then Exit Do
                '4400:
                If N5 = AX3 Then
                Else
                    '4410:
                    AW2 = ARR1(AX3)
                    ' This swap is skipped when the largest key sits at AX3, because swapping the
                    ' smallest in first would move it away from N5. In that case only the largest
                    ' key is placed this pass, and AX3 is tried again on the next pass.
                    ARR1(AX3) = MINREC
                    ARR1(N4) = AW2
                    AXK += 1
                    AX3 += 1
                End If
                '4420:
                AW3 = ARR1(AK9)
                ARR1(AK9) = MAXREC
                ARR1(N5) = AW3
                AXK += 1
                AK9 -= 1
                '4430:
                AW8 = "zzzzzzzz"
                AW9OP = "        "
                '4440:
            Loop
            '4450:
            If LL <> 1 Then GoTo L18
            ' Merges the sorted chunk ARR1(AF2) with the run in ARR2(AK41) into ARR3(AH1). It ends
            ' when the run's * is reached and AF2 has reached AXCAB, which means the whole chunk
            ' has been used.
            Do
                '4460:
                If Strings.Right(ARR2(AK41), 1) = "*" And AF2 = AXCAB Then Exit Do
                '4470:
                If Strings.Right(ARR2(AK41), 1) = "*" Then
                    ' The run is already used up, so the next chunk entry is taken.
                    CAB = "        "
                    GoTo L7
                End If
L5:
                '4500:
                If Strings.Right(ARR2(AK41), 1) = "*" And AF2 = AXCAB Then Exit Do
                '4510:
                If Strings.Right(ARR2(AK41), 1) = "*" Then
                    CAB = "        "
                Else
                    '4520:
                    CAB = Mid(ARR2(AK41), 1, 4)
                    '4530:
                    If CAB = "9999" And AF2 = AXCAB Then Exit Do
                    '4540:
                    If CAB = "9999" Then
                        ' A run entry with key 9999 behaves like the end marker. Chunk entries are
                        ' taken until the chunk is used up, and the entries from the 9999 one
                        ' onward are not copied.
                        CAB = "        "
                    Else
                        '4550:
                        If AF2 = AXCAB Then
                            ' The chunk is used up, so the run entry is copied unchanged through
                            ' L6.
                            AW2Op = "zzzzzzzz"
                        Else
                            '4580:
                            CAB = Strings.Left(ARR2(AK41), 4)
                            '4610:
                            If AF2 = AXCAB Then
                                AW2Op = "zzzzzzzz"
                            Else
                                '4620:
                                AW2Op = Strings.Left(ARR1(AF2), 4)
                                '4640:
                                If CAB < AW2Op Then GoTo L6
                                '4650:
                                If CAB > AW2Op Then GoTo L7
                                '4660:
                                GoTo L8
                            End If
                        End If
' The run key is smaller: copy the run entry and clear its slot.
L6:
                        '4670:
                        ARR3(AH1) = ARR2(AK41)
                        ARR2(AK41) = ""
                        AH1 += 1
                        GoTo L9
                    End If
                End If
' The chunk key is smaller, or the run is used up: copy the chunk entry, then check the same run
' entry again at L5.
L7:
                '4680:
                ARR3(AH1) = ARR1(AF2)
                ARR1(AF2) = ""
                AF2 += 1
                AH1 += 1
                GoTo L5
' Equal keys: the run entry goes first, so records from earlier chunks stay ahead of later ones
' with the same key.
L8:
                '4690:
                ARR3(AH1) = ARR2(AK41)
                ARR2(AK41) = ""
                AH1 += 1
L9:
                '4700:
                AK41 += 1
            Loop
' Flips LL, clears the run just consumed, and ends the newly merged run with * at AH1.
L10:
            '4750:
            '4840:
            If LL = 1 Then
                LL = 2
            Else
                LL = 1
                GoTo L11
            End If
            '4850:
            Array.Clear(ARR2, 0, ARR2.Length)
            ARR3(AH1) = "*"
            GoTo L12
L11:
            '4860:
            Array.Clear(ARR3, 0, ARR3.Length)
            ARR2(AH1) = "*"
' Unless ALTAS has ended or the run is full, reset the chunk and merge pointers and return to L3,
' which stores the record already read at AK4. AK5 is not reset, so it keeps counting the run.
L12:
            '4760:
            If Not (KK2 = 1 Or KK = 1) Then
                '4790:
                F13 = 0
                AX3 = 1
                AK41 = 1
                AH1 = 1
                AF9 = 1
                AF2 = 1
                AW8 = "zzzzzzzz"
                AW9OP = "        "
                GoTo L3
            End If
            '4800:
            '4830:
            '4930:
            If LL = 2 Then
                ' LL became 2 because the merged run is in ARR3. LL is set back to 1 for the next
                ' round, and L24 merges from ARR3 instead of ARR2.
                LL = 1
                GoTo L24
            End If
            ' Merges TEMPO (file 2, from AT1) with the run in ARR2 (from AK1) into GRABA2 at AF1.
            ' Each run entry is turned back into a full record by reading ALTAS at the record
            ' number it stores.
            Do
                '4940:
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                '4950:
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                    ' TEMPO is used up, so only run entries remain to be written.
                    GoTo L15
                End If
                '4960:
                FileGet(2, RECORD2, AT1, True)
L13:
                '4980:
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                '4990:
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                Else
                    '5000:
                    CAB = Mid(RECORD2, 1, 4)
                    '5030:
                    If AK1 = AD2 Then
                        ' The run is used up, so the TEMPO record is written unchanged through
                        ' L14.
                        AW2Op = "zzzzzzzz"
                    Else
                        '5060:
                        CAB = Mid(RECORD2, 1, 4)
                        '5090:
                        If AK1 = AD2 Then
                            AW2Op = "zzzzzzzz"
                        Else
                            '5100:
                            AW2Op = Strings.Left(ARR2(AK1), 4)
                            '5120:
                            If CAB < AW2Op Then GoTo L14
                            '5130:
                            If CAB > AW2Op Then GoTo L15
                            '5140:
                            GoTo L16
                        End If
                    End If
L14:
                    '5150:
                    RECORD3 = LSet(RECORD2, Len(RECORD3))
                    FilePut(3, RECORD3, AF1, True)
                    AF1 += 1
                    GoTo L17
                End If
' Writes the ALTAS record named by the entry's last eight characters, then stays on the same TEMPO
' record, which L13 compares again.
L15:
                '5160:
                F9 = Val(Strings.Right(ARR2(AK1), 8))
                FileGet(1, RECORD, F9, True)
                RECORD3 = RECORD
                AK1 += 1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L13
' Equal keys: the TEMPO record is written first and AT1 moves on. The run entry is written once a
' later TEMPO key is larger than it.
L16:
                '5170:
                RECORD3 = RECORD2
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
L17:
                '5190:
                AT1 += 1
            Loop
            '5230:
            If KK2 <> 1 Then
                '5240:
                FileClose(3)
                FileClose(2)
                ' This flush happened while ALTAS still has records. GRABA2 becomes the new TEMPO,
                ' and an empty GRABA2 is opened for the next flush.
                Kill(Me.La400.Text + TEMPO)
                Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
                '5250:
                FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)
                '5260:
                FileOpen(3, Me.La400.Text + "GRABA2" + USERNAME + ".TXT", OpenMode.Random, , , 600)
                '5270:
                F13 = 0
                AX3 = 1
                AT1 = 1
                AK41 = 1
                AF1 = 1
                AH1 = 1
                AF9 = 1
                AK5 = 1
                AF2 = 1
                AK1 = 1
                KK = 0
                ' Back to a 200-entry chunk, with the whole merge state reset.
                AXCAB = 201
                AW8 = "zzzzzzzz"
                Array.Clear(ARR1, 0, ARR1.Length)
                Array.Clear(ARR2, 0, ARR2.Length)
                Array.Clear(ARR3, 0, ARR3.Length)
                ARR2(1) = "*"
                ARR3(1) = "*"
                AW9OP = "        "
                ' L15 reused RECORD for its own reads, so the record at AK4 is read again before
                ' L3 stores it.
                FileGet(1, RECORD, AK4, True)
                GoTo L3
            End If
            '5280:
            FileClose()
            ' Final flush: GRABA2 becomes TEMPO, and TEMPO then replaces ALTAS. ALTAS ends sorted
            ' by number, with any records TEMPO held before included.
            Kill(Me.La400.Text + TEMPO)
            Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
            '5290:
            Kill(Me.La400.Text + "ALTAS" + USERNAME + ".TXT")
            Rename(Me.La400.Text + TEMPO, Me.La400.Text + "ALTAS" + USERNAME + ".TXT")
            '5310:
            FileClose()
            GoTo L30
' Mirror of the chunk merge, with ARR3 as the run and ARR2 as the target. It returns to L10 when
' done.
L18:
            Do
                '5330:
                If Strings.Right(ARR3(AK41), 1) = "*" And AF2 = AXCAB Then GoTo L10
                '5340:
                If Strings.Right(ARR3(AK41), 1) = "*" Then
                    CAB = "        "
                    GoTo L21
                End If
L19:
                '5370:
                If Strings.Right(ARR3(AK41), 1) = "*" And AF2 = AXCAB Then GoTo L10
                '5380:
                If Strings.Right(ARR3(AK41), 1) = "*" Then
                    CAB = "        "
                Else
                    '5390:
                    CAB = Mid(ARR3(AK41), 1, 4)
                    '5400:
                    If CAB = "9999" And AF2 = AXCAB Then GoTo L10
                    '5410:
                    If CAB = "9999" Then
                        CAB = "        "
                    Else
                        '5420:
                        If AF2 = AXCAB Then
                            AW2Op = "zzzzzzzz"
                        Else
                            '5450:
                            CAB = Strings.Left(ARR3(AK41), 4)
                            '5480:
                            If AF2 = AXCAB Then
                                AW2Op = "zzzzzzzz"
                            Else
                                '5490:
                                AW2Op = Strings.Left(ARR1(AF2), 4)
                                '5510:
                                If CAB < AW2Op Then GoTo L20
                                '5520:
                                If CAB > AW2Op Then GoTo L21
                                '5530:
                                GoTo L22
                            End If
                        End If
L20:
                        '5540:
                        ARR2(AH1) = ARR3(AK41)
                        ARR3(AK41) = ""
                        AH1 += 1
                        GoTo L23
                    End If
                End If
L21:
                '5550:
                ARR2(AH1) = ARR1(AF2)
                ARR1(AF2) = ""
                AF2 += 1
                AH1 += 1
                GoTo L19
L22:
                '5560:
                ARR2(AH1) = ARR3(AK41)
                ARR3(AK41) = ""
                AH1 += 1
L23:
                '5570:
                AK41 += 1
            Loop
' Mirror of the TEMPO merge, taking run entries from ARR3.
L24:
            Do
                '5630:
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                '5640:
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                    GoTo L27
                End If
                '5650:
                FileGet(2, RECORD2, AT1, True)
L25:
                '5670:
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                '5680:
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                Else
                    '5690:
                    CAB = Mid(RECORD2, 1, 4)
                    '5720:
                    If AK1 = AD2 Then
                        AW2Op = "zzzzzzzz"
                    Else
                        '5750:
                        CAB = Mid(RECORD2, 1, 4)
                        '5780:
                        If AK1 = AD2 Then
                            AW2Op = "zzzzzzzz"
                        Else
                            '5790:
                            AW2Op = Strings.Left(ARR3(AK1), 4)
                            '5810:
                            If CAB < AW2Op Then GoTo L26
                            '5820:
                            If CAB > AW2Op Then GoTo L27
                            '5830:
                            GoTo L28
                        End If
                    End If
L26:
                    '5840:
                    RECORD3 = RECORD2
                    FilePut(3, RECORD3, AF1, True)
                    AF1 += 1
                    GoTo L29
                End If
L27:
                '5850:
                F9 = Val(Strings.Right(ARR3(AK1), 8))
                FileGet(1, RECORD, F9, True)
                RECORD3 = RECORD
                AK1 += 1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L25
L28:
                '5860:
                RECORD3 = RECORD2
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
L29:
                '5880:
                AT1 += 1
            Loop
            '5920:
            If KK2 <> 1 Then
                '5930:
                FileClose(3)
                FileClose(2)
                Kill(Me.La400.Text + TEMPO)
                Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
                '5940:
                FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)
                '5950:
                FileOpen(3, Me.La400.Text + "GRABA2" + USERNAME + ".TXT", OpenMode.Random, , , 600)
                '5960:
                F13 = 0
                AX3 = 1
                AT1 = 1
                AK41 = 1
                AF1 = 1
                AH1 = 1
                AF9 = 1
                AK5 = 1
                AF2 = 1
                AK1 = 1
                KK = 0
                AXCAB = 201
                AW8 = "zzzzzzzz"
                Array.Clear(ARR1, 0, ARR1.Length)
                Array.Clear(ARR2, 0, ARR2.Length)
                Array.Clear(ARR3, 0, ARR3.Length)
                ARR2(1) = "*"
                ARR3(1) = "*"
                AW9OP = "        "
                FileGet(1, RECORD, AK4, True)
                GoTo L3
            End If
            '5970:
            FileClose()
            Kill(Me.La400.Text + TEMPO)
            Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
            '5980:
            Kill(Me.La400.Text + "ALTAS" + USERNAME + ".TXT")
            Rename(Me.La400.Text + TEMPO, Me.La400.Text + "ALTAS" + USERNAME + ".TXT")
            '6000:
            FileClose()
' Stage two merges the now sorted ALTAS into MSTNOM by their first four characters, writing the
' result to GRABA. Both files must be in key order. On equal keys the MSTNOM record is written
' first and the ALTAS record follows, so both are kept.
L30:
            '6010:
            '6050:
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
            Input(1, USERNAME)
            FileClose(1)
            '6060:
            AXCAB = 500
            AX3 = 1
            AF9 = 1
            AF2 = 1
            MIN = 1
            TIPOSAL = 2
            '6090:
            TEMPO = "MSTNOM" + USERNAME + ".TXT"
            '6100:
            FileOpen(1, Me.La400.Text + "ALTAS" + USERNAME + ".TXT", OpenMode.Random, , , 600)
            AK4 = 1
            F4 = 1
            AF1 = 1
            AXK = 1
            AT1 = 1
            AXCAB += 1
            '6110:
            AW8 = "zzzzzzzzzz"
            AW9OP = "          "
            KK2 = 0
            '6120:
            FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
            ProgressBar1.Visible = True
            FileOpen(3, Me.La400.Text + "GRABA" + USERNAME + ".TXT", OpenMode.Random, , , 600)

' Reads the next ALTAS record into BB. Once ALTAS is used up, KK2 = 1 and its side compares as ten
' z's.
L31:
            '6160:
            If AK4 > LOF(1) / 600 Then
                KK2 = 1
                GoTo L33
            End If
            '6170:
            FileGet(1, RECORD, AK4, True)
L32:
            '6180:
            BB = RECORD
L33:
            GoTo L35
L34:
            '6190:
            '6200:
            AK4 += 1
            GoTo L31
' Each pass compares MSTNOM record AT1 with the ALTAS record in BB and writes the smaller one.
L35:
            Do
                '6210:
                If AT1 > LOF(2) / 600 And KK2 = 1 Then Exit Do
                '6220:
                If AT1 > LOF(2) / 600 Then
                    AW0Op = "zzzzzzzzzz"
                Else
                    '6230:
                    FileGet(2, RECORD2, AT1, True)
                    '6250:
                    If AT1 > LOF(2) / 600 And KK2 = 1 Then Exit Do
                    '6260:
                    If AT1 > LOF(2) / 600 Then
                        AW0Op = "zzzzzzzzzz"
                    Else
                        '6290:
                        AW0Op = Mid(RECORD2, 1, 4)
                    End If
                End If
                '6300:
                If KK2 = 1 Then
                    AW2Op = "zzzzzzzzzz"
                Else
                    '6320:
                    AW2Op = Mid(BB, 1, 4)
                End If
                '6340:
                If AW0Op >= AW2Op Then
                    '6350:
                    If AW0Op > AW2Op Then GoTo L36
                    '6360:
                    If AW0Op = AW2Op Then GoTo L37
                End If
                '6370:
                RECORD3 = RECORD2
                ' The MSTNOM key is smaller: write that record and move on to the next MSTNOM
                ' record.
                ProgressBar1.Value = AF1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L38
' The MSTNOM key is larger: write the ALTAS record and fetch the next one. The same MSTNOM record
' is read again and compared on the next pass.
L36:
                '6380:
                RECORD3 = BB
                AF2 += 1
                ProgressBar1.Value = AF1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L34
' Equal keys: the MSTNOM record goes out now, and the ALTAS record stays in BB for the next
' comparison.
L37:
                '6390:
                RECORD3 = RECORD2
                ProgressBar1.Value = AF1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
L38:
                '6410:
                AT1 += 1
            Loop
            '6440:
            If KK2 <> 1 Then
                '6450:
                AX3 = 1
                AT1 = 1
                AF1 = 1
                AF9 = 1
                AF2 = 1
                AW8 = "zzzzzzzz"
                AW9OP = "        "
                GoTo L32
            End If
            '6460:
            FileClose()
            ' GRABA replaces MSTNOM and ALTAS is then deleted, so the added records now exist only
            ' in MSTNOM.
            Kill(Me.La400.Text + TEMPO)
            Rename(Me.La400.Text + "GRABA" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
            '6470:
            Kill(Me.La400.Text + "ALTAS" + USERNAME + ".TXT")
            FileClose()
        End If
        '6480:
        ProgressBar1.Visible = False
        '7000:
        ProgressBar1.Visible = False
        Dim CLAVEREC As String
        Dim CLAVE0, NUMREG As String
        Dim TOTREG, AQN5 As Double

        Dim RECORD4 As New String(" ", 600)
        Dim CHECKREC As New String(" ", 21)
        ' CHECK.TXT is read as one 21-byte record. The CLAVE update runs only when its last three
        ' bytes are not LF followed by CR LF.
        FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Random, , , 21)
        FileGet(1, CHECKREC, 1, True)
        FileClose(1)
        If Strings.Right(CHECKREC, 3) <> vbLf & vbCrLf Then
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
            Input(1, NII)
            FileClose(1)

            FileOpen(1, Me.La400.Text + "MSTNOM" + NII + ".TXT", OpenMode.Random, , , 600)

            AF1 = 1
            AQN5 = 0
            ' NUMREG is the MSTNOM record count as four digits. 1234 records give " 1234", then
            ' "1234", then "00001234", and finally "1234".
            TOTREG = LOF(1) / 600
            NUMREG = Str(TOTREG)
            NUMREG = Strings.Right("0000" + Strings.Right(NUMREG, Len(NUMREG) - 1), 4)
            Do
                '10:
                If AF1 > LOF(1) / 600 Then
                    FileClose()
                    AF1 = 0
                    Exit Do
                End If
                FileGet(1, RECORD4, AF1, True)
                ' AQN5 counts the records whose fifth character is A.
                If Mid(RECORD4, 5, 1) = "A" Then AQN5 += 1
                AF1 += 1
            Loop
            '11:
            CLAVEREC = New String(" ", 20)
            ' The count digits are written only when more than 1000 records carry the A and the
            ' CLAVE file exists.
            If AQN5 > 1000 Then
                If Dir(Me.La400.Text + "CLAVE" + NII + ".TXT", vbNormal) = "" Then GoTo L39
                ' No record length is given, so the default of 128 bytes applies. CLAVEREC reads
                ' and writes the first 20 characters of record 1.
                FileOpen(1, Me.La400.Text + "CLAVE" + NII + ".TXT", OpenMode.Random)
                FileGet(1, CLAVEREC, 1, True)
                CLAVE0 = CLAVEREC
                FileClose(1)
                FileClose()
                CLAVEREC = CLAVE0
                ' The four digits of NUMREG go to positions 2, 5, 9 and 12: for "1234" those
                ' positions become 1, 2, 3 and 4. All other characters are kept.
                Mid(CLAVEREC, 2, 1) = Mid(NUMREG, 1, 1)
                Mid(CLAVEREC, 5, 1) = Mid(NUMREG, 2, 1)
                Mid(CLAVEREC, 9, 1) = Mid(NUMREG, 3, 1)
                Mid(CLAVEREC, 12, 1) = Mid(NUMREG, 4, 1)
                FileOpen(1, Me.La400.Text + "CLAVE" + NII + ".TXT", OpenMode.Random)
                FilePut(1, CLAVEREC, 1, True)
                FileClose(1)
                FileClose()
            End If
        End If
' CLASIFICAR and RUT1 run even when ALTAS was empty. Errors inside them still end at L11113.
L39:
        '20:
        CLASIFICAR()
        RUT1()
        '7500:
        If Dir(Me.La400.Text + "duro24" + USERNAME + ".txt", vbNormal) <> "" Then
            Kill(Me.La400.Text + "duro24" + USERNAME + ".txt")
        End If
L40:
        '11112:
    End Sub

    ''' <summary>
    ''' Sorts MOVNOM and merges it into the NOM file for the year in FEDIA, using the same chunk,
    ''' run and TEMPO scheme as stage one of Button2. The 16-character key is the first four
    ''' characters, followed by the six-character fields at 6-11 and 12-17 with their character
    ''' pairs reversed. Each record must carry the FEDIA year at 16-17. Otherwise the method stops
    ''' with a message, and MOVNOM is left unchanged.
    ''' </summary>
    Private Sub CLASIFICAR()
        Dim NUMINS, BB, FEDIA, MAXREC As String
        Dim N5 As Double
        Dim MINREC As String
        Dim N4, KK2, KK, AXCAB As Double
        Dim USERNAME As String
        Dim CA1 As String
        Dim F9, F13 As Double
        Dim CAB, AW3, AW2, AW2Op As String
        Dim UH2, AK9 As Double
        Dim AW1OP, BB99, TRABAJADOR2P As String
        Dim LL, AD2, AK5, AH1, AK41 As Double
        Dim AW9OP, AW8 As String
        Dim AXK, AT1, AF1, F4, AK4, TIPOSAL As Double
        Dim AU3, AU1 As String
        Dim MIN, AK1, AF2, AF9, AX3, MAYUS2, MAYUSCU, F3, F2, F1, SELECT1, TOTAL, COMA As Double
        Dim TEMPO As String

        Dim RECORD As String = New String(" ", 600)
        Dim RECORD2 As String = New String(" ", 600)
        Dim RECORD3 As String = New String(" ", 600)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, USERNAME)
        FileClose(1)


        ' The last two characters of FEDIA give the year that every movement must match, and they
        ' also form part of the NOM file name.
        FileOpen(1, Me.La400.Text + "FEDIA" + USERNAME + ".TXT", OpenMode.Input)
        Input(1, FEDIA)
        FileClose(1)

        TEMPO = "TEMPO" + USERNAME + ".TXT"
        COMA = 1
        TOTAL = 1
        SELECT1 = 1
        F1 = 1
        F2 = 1
        F3 = 2
        MAYUSCU = 3
        MAYUS2 = 3
        AX3 = 1
        AF9 = 1
        AF2 = 1
        AK1 = 1
        MIN = 1
        AU1 = "###,###,###"
        AU3 = "######"
        TIPOSAL = 6
        F3 = F3 - F2 + 1
        FileOpen(1, Me.La400.Text + "MOVNOM" + USERNAME + ".TXT", OpenMode.Random, , , 600)

        AK4 = 1
        F4 = 1
        AF1 = 1
        AT1 = 1
        AXK = 1
        AXCAB += 1
        ' An empty MOVNOM leaves the NOM file untouched and MOVNOM in place.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
            AW8 = "zzzzzzzz"
            AW9OP = "        "
            AK41 = 1
            AH1 = 1
            AK5 = 1
            FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)
            FileOpen(3, Me.La400.Text + "GRABA2" + USERNAME + ".TXT", OpenMode.Random, , , 600)


            AXCAB = LOF(1) / 600
            AXCAB = 200
            AD2 = 1000
            Dim ARR1(200) As String
            Dim ARR2(1001) As String
            Dim ARR3(1001) As String

            AXCAB += 1

            AD2 += 1

            ARR2(1) = "*"
            ARR3(1) = "*"
            LL = 1

' Gathers records just as L2 does in Button2. When ARR1 is full, the record just read is stored at
' L1 after the merge.
L0:
            If AK4 > LOF(1) / 600 Then
                AD2 = AK5
                AXCAB = AF9
                KK = 1
                KK2 = 1
                GoTo L2
            End If
            FileGet(1, RECORD, AK4, True)
            If AK5 = AD2 Then
                AXCAB = AF9
                KK = 1
                GoTo L2
            End If
            If AF9 = AXCAB Then GoTo L2
L1:
            ' Characters 16-17 must equal the last two characters of FEDIA. A single mismatch ends
            ' the whole sort.
            If Mid(RECORD, 16, 2) <> Strings.Right(FEDIA, 2) Then
                FileClose()
                MsgBox("El Año no Corresponde")
                GoTo L38
            End If
            TRABAJADOR2P = Mid(RECORD, 6, 6)
            ' Reverses the three pairs of a six-character field so its last pair compares first:
            ' "150324" becomes "240315".
            TRABAJADOR2P = Strings.Right(TRABAJADOR2P, 2) + Mid(TRABAJADOR2P, 3, 2) + Strings.Left(TRABAJADOR2P, 2)
            BB99 = Mid(RECORD, 12, 6)
            BB99 = Strings.Right(BB99, 2) + Mid(BB99, 3, 2) + Strings.Left(BB99, 2)
            AW1OP = Str(AK4)
            AW1OP = Strings.Right(Space(8) + AW1OP, 8)
            ' Entry layout is the four-character number, the two reordered fields, then the record
            ' number right-aligned in 8, 24 characters in all. The sort and the merges compare
            ' only the first 16.
            ARR1(AF9) = Mid(RECORD, 1, 4) + TRABAJADOR2P + BB99 + AW1OP
            AF9 += 1
            AK5 += 1
            ProgressBar1.Value = AK4
            AK4 += 1
            GoTo L0
L2:
            AK9 = AF9 - 1
            Do
                For UH2 = AX3 To AK9
                    AW2Op = Strings.Left(ARR1(UH2), 16)
                    If AW2Op < AW8 Then
                        AW8 = AW2Op
                        N4 = UH2
                        MINREC = ARR1(UH2)
                    End If
                    If AW2Op > AW9OP Then
                        AW9OP = AW2Op
                        N5 = UH2
                        MAXREC = ARR1(UH2)
                    End If
                Next
                If AX3 > AK9 Then Exit Do
                If N5 = AX3 Then
                Else
                    AW2 = ARR1(AX3)
                    ARR1(AX3) = MINREC
                    ARR1(N4) = AW2
                    AXK += 1
                    AX3 += 1
                End If
                AW3 = ARR1(AK9)
                ARR1(AK9) = MAXREC
                ARR1(N5) = AW3
                AXK += 1
                AK9 -= 1
                AW8 = "zzzzzzzz"
                AW9OP = "        "
            Loop
            If LL <> 1 Then GoTo L18
            ' Same merges and flushes as stage one of Button2, comparing 16 characters instead of
            ' 4.
            Do
                If Strings.Right(ARR2(AK41), 1) = "*" And AF2 = AXCAB Then Exit Do
                If Strings.Right(ARR2(AK41), 1) = "*" Then
                    CAB = "        "
                    GoTo L5
                End If
L3:
                If Strings.Right(ARR2(AK41), 1) = "*" And AF2 = AXCAB Then Exit Do
                If Strings.Right(ARR2(AK41), 1) = "*" Then
                    CAB = "        "
                Else
                    CAB = Mid(ARR2(AK41), 1, 16)
                    If CAB = "9999" And AF2 = AXCAB Then Exit Do
                    If CAB = "9999" Then
                        CAB = "        "
                    Else
                        If AF2 = AXCAB Then
                            AW2Op = "zzzzzzzz"
                        Else
                            CAB = Strings.Left(ARR2(AK41), 16)
                            If AF2 = AXCAB Then
                                AW2Op = "zzzzzzzz"
                            Else
                                AW2Op = Strings.Left(ARR1(AF2), 16)
                                If CAB < AW2Op Then GoTo L4
                                If CAB > AW2Op Then GoTo L5
                                GoTo L6
                            End If
                        End If
L4:
                        ARR3(AH1) = ARR2(AK41)
                        ARR2(AK41) = ""
                        AH1 += 1
                        GoTo L7
                    End If
                End If
L5:
                ARR3(AH1) = ARR1(AF2)
                ARR1(AF2) = ""
                AF2 += 1
                AH1 += 1
                GoTo L3
L6:
                ARR3(AH1) = ARR2(AK41)
                ARR2(AK41) = ""
                AH1 += 1
L7:
                AK41 += 1
            Loop
L8:
            GoTo L10
L9:
            ' Gathering continues unless MOVNOM has ended or the run is full. The jump to L1 also
            ' year-checks the record already read.
            If Not (KK2 = 1 Or KK = 1) Then
                F13 = 0
                AX3 = 1
                AK41 = 1
                AH1 = 1
                AF9 = 1
                AF2 = 1
                AW8 = "zzzzzzzz"
                AW9OP = "        "
                GoTo L1
            End If
            GoTo L12
L10:
            If LL = 1 Then
                LL = 2
            Else
                LL = 1
                GoTo L11
            End If
            Array.Clear(ARR2, 0, ARR2.Length)
            ARR3(AH1) = "*"
            GoTo L9
L11:
            Array.Clear(ARR3, 0, ARR3.Length)
            ARR2(AH1) = "*"
            GoTo L9
L12:
            If LL = 2 Then
                LL = 1
                GoTo L24
            End If
            Do
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                    GoTo L15
                End If
                FileGet(2, RECORD2, AT1, True)
L13:
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                Else
                    TRABAJADOR2P = Mid(RECORD2, 6, 6)
                    TRABAJADOR2P = Strings.Right(TRABAJADOR2P, 2) + Mid(TRABAJADOR2P, 3, 2) + Strings.Left(TRABAJADOR2P, 2)
                    BB99 = Mid(RECORD2, 12, 6)
                    BB99 = Strings.Right(BB99, 2) + Mid(BB99, 3, 2) + Strings.Left(BB99, 2)
                    ' TEMPO records get the same 16-character key so they can be compared with run
                    ' entries.
                    CAB = Mid(RECORD2, 1, 4) + TRABAJADOR2P + BB99
                    If AK1 = AD2 Then
                        AW2Op = "zzzzzzzz"
                    Else
                        CAB = Mid(RECORD2, 1, 4) + TRABAJADOR2P + BB99
                        If AK1 = AD2 Then
                            AW2Op = "zzzzzzzz"
                        Else
                            AW2Op = Strings.Left(ARR2(AK1), 16)
                            If CAB < AW2Op Then GoTo L14
                            If CAB > AW2Op Then GoTo L15
                            GoTo L16
                        End If
                    End If
L14:
                    RECORD3 = LSet(RECORD2, Len(RECORD3))
                    FilePut(3, RECORD3, AF1, True)
                    AF1 += 1
                    GoTo L17
                End If
L15:
                F9 = Val(Strings.Right(ARR2(AK1), 8))
                FileGet(1, RECORD, F9, True)
                RECORD3 = RECORD
                AK1 += 1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L13
L16:
                RECORD3 = RECORD2
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
L17:
                AT1 += 1
            Loop
            If KK2 <> 1 Then
                FileClose(3)
                FileClose(2)
                Kill(Me.La400.Text + TEMPO)
                Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
                FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)
                FileOpen(3, Me.La400.Text + "GRABA2" + USERNAME + ".TXT", OpenMode.Random, , , 600)

                F13 = 0
                AX3 = 1
                AT1 = 1
                AK41 = 1
                AF1 = 1
                AH1 = 1
                AF9 = 1
                AK5 = 1
                AF2 = 1
                AK1 = 1
                KK = 0
                AXCAB = 201
                AW8 = "zzzzzzzz"
                Array.Clear(ARR1, 0, ARR1.Length)
                Array.Clear(ARR2, 0, ARR2.Length)
                Array.Clear(ARR3, 0, ARR3.Length)
                ARR2(1) = "*"
                ARR3(1) = "*"
                AW9OP = "        "
                ' Read again because L15 overwrote RECORD while writing run records.
                FileGet(1, RECORD, AK4, True)
                GoTo L1
            End If
            FileClose()
            Kill(Me.La400.Text + TEMPO)
            Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
            ' The sorted result replaces MOVNOM.
            Kill(Me.La400.Text + "MOVNOM" + USERNAME + ".TXT")
            Rename(Me.La400.Text + TEMPO, Me.La400.Text + "MOVNOM" + USERNAME + ".TXT")
            FileClose()
            GoTo L30
L18:
            Do
                If Strings.Right(ARR3(AK41), 1) = "*" And AF2 = AXCAB Then GoTo L8
                If Strings.Right(ARR3(AK41), 1) = "*" Then
                    CAB = "        "
                    GoTo L21
                End If
L19:
                If Strings.Right(ARR3(AK41), 1) = "*" And AF2 = AXCAB Then GoTo L8
                If Strings.Right(ARR3(AK41), 1) = "*" Then
                    CAB = "        "
                Else
                    CAB = Mid(ARR3(AK41), 1, 16)
                    If CAB = "9999" And AF2 = AXCAB Then GoTo L8
                    If CAB = "9999" Then
                        CAB = "        "
                    Else
                        If AF2 = AXCAB Then
                            AW2Op = "zzzzzzzz"
                        Else
                            CAB = Strings.Left(ARR3(AK41), 16)
                            If AF2 = AXCAB Then
                                AW2Op = "zzzzzzzz"
                            Else
                                AW2Op = Strings.Left(ARR1(AF2), 16)
                                If CAB < AW2Op Then GoTo L20
                                If CAB > AW2Op Then GoTo L21
                                GoTo L22
                            End If
                        End If
L20:
                        ARR2(AH1) = ARR3(AK41)
                        ARR3(AK41) = ""
                        AH1 += 1
                        GoTo L23
                    End If
                End If
L21:
                ARR2(AH1) = ARR1(AF2)
                ARR1(AF2) = ""
                AF2 += 1
                AH1 += 1
                GoTo L19
L22:
                ARR2(AH1) = ARR3(AK41)
                ARR3(AK41) = ""
                AH1 += 1
L23:
                AK41 += 1
            Loop
L24:
            Do
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                    GoTo L27
                End If
                FileGet(2, RECORD2, AT1, True)
L25:
                If AT1 > LOF(2) / 600 And AK1 = AD2 Then Exit Do
                If AT1 > LOF(2) / 600 Then
                    CAB = "        "
                Else
                    TRABAJADOR2P = Mid(RECORD2, 6, 6)
                    TRABAJADOR2P = Strings.Right(TRABAJADOR2P, 2) + Mid(TRABAJADOR2P, 3, 2) + Strings.Left(TRABAJADOR2P, 2)
                    BB99 = Mid(RECORD2, 12, 6)
                    BB99 = Strings.Right(BB99, 2) + Mid(BB99, 3, 2) + Strings.Left(BB99, 2)
                    CAB = Mid(RECORD2, 1, 4) + TRABAJADOR2P + BB99
                    If AK1 = AD2 Then
                        AW2Op = "zzzzzzzz"
                    Else
                        CAB = Mid(RECORD2, 1, 4) + TRABAJADOR2P + BB99
                        If AK1 = AD2 Then
                            AW2Op = "zzzzzzzz"
                        Else
                            AW2Op = Strings.Left(ARR3(AK1), 16)
                            If CAB < AW2Op Then GoTo L26
                            If CAB > AW2Op Then GoTo L27
                            GoTo L28
                        End If
                    End If
L26:
                    RECORD3 = RECORD2
                    FilePut(3, RECORD3, AF1, True)
                    AF1 += 1
                    GoTo L29
                End If
L27:
                F9 = Val(Strings.Right(ARR3(AK1), 8))
                FileGet(1, RECORD, F9, True)
                RECORD3 = RECORD
                AK1 += 1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L25
L28:
                RECORD3 = RECORD2
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
L29:
                AT1 += 1
            Loop
            If KK2 <> 1 Then
                FileClose(3)
                FileClose(2)
                Kill(Me.La400.Text + TEMPO)
                Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
                FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)
                FileOpen(3, Me.La400.Text + "GRABA2" + USERNAME + ".TXT", OpenMode.Random, , , 600)

                F13 = 0
                AX3 = 1
                AT1 = 1
                AK41 = 1
                AF1 = 1
                AH1 = 1
                AF9 = 1
                AK5 = 1
                AF2 = 1
                AK1 = 1
                KK = 0
                AXCAB = 201
                AW8 = "zzzzzzzz"
                Array.Clear(ARR1, 0, ARR1.Length)
                Array.Clear(ARR2, 0, ARR2.Length)
                Array.Clear(ARR3, 0, ARR3.Length)
                ARR2(1) = "*"
                ARR3(1) = "*"
                AW9OP = "        "
                FileGet(1, RECORD, AK4, True)
                GoTo L1
            End If
            FileClose()
            Kill(Me.La400.Text + TEMPO)
            Rename(Me.La400.Text + "GRABA2" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
            Kill(Me.La400.Text + "MOVNOM" + USERNAME + ".TXT")
            Rename(Me.La400.Text + TEMPO, Me.La400.Text + "MOVNOM" + USERNAME + ".TXT")
            FileClose()
' Merges the sorted MOVNOM into the NOM file for the year and company, writing GRABA, on the same
' 16-character key. On equal keys the NOM record is written first, and the MOVNOM record is kept
' for the next comparison.
L30:
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
            Input(1, USERNAME)
            FileClose(1)
            FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Input)
            Input(1, NUMINS)
            FileClose(1)
            FileOpen(1, Me.La400.Text + "FEDIA" + USERNAME + ".TXT", OpenMode.Input)
            Input(1, FEDIA)
            FileClose(1)

            ' Example: a FEDIA ending in 24 and a company value of 03 give NOM2403.TXT.
            TEMPO = "NOM" + Strings.Right(FEDIA, 2) + USERNAME + ".TXT"
            AXCAB = 500
            AX3 = 1
            AF9 = 1
            AF2 = 1
            MIN = 1
            TIPOSAL = 2
            FileOpen(1, Me.La400.Text + "MOVNOM" + USERNAME + ".TXT", OpenMode.Random, , , 600)

            AK4 = 1
            F4 = 1
            AF1 = 1
            AXK = 1
            AT1 = 1
            AXCAB += 1

            AW8 = "zzzzzzzzzz"
            AW9OP = "          "
            KK2 = 0

            FileOpen(2, Me.La400.Text + TEMPO, OpenMode.Random, , , 600)
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
            ProgressBar1.Visible = True
            FileOpen(3, Me.La400.Text + "GRABA" + USERNAME + ".TXT", OpenMode.Random, , , 600)

L31:
            If AK4 > LOF(1) / 600 Then
                KK2 = 1
                GoTo L34
            End If
            FileGet(1, RECORD, AK4, True)
L32:
            BB = RECORD
            GoTo L34
L33:
            AK4 += 1
            GoTo L31
L34:
            Do
                If AT1 > LOF(2) / 600 And KK2 = 1 Then Exit Do
                If AT1 > LOF(2) / 600 Then
                    ' A NOM side that is used up compares above every key.
                    CA1 = "zzzzzzzzzz"
                Else
                    FileGet(2, RECORD2, AT1, True)
                    If AT1 > LOF(2) / 600 And KK2 = 1 Then Exit Do
                    If AT1 > LOF(2) / 600 Then
                        CA1 = "zzzzzzzzzz"
                    Else
                        TRABAJADOR2P = Mid(RECORD2, 6, 6)
                        TRABAJADOR2P = Strings.Right(TRABAJADOR2P, 2) + Mid(TRABAJADOR2P, 3, 2) + Strings.Left(TRABAJADOR2P, 2)
                        BB99 = Mid(RECORD2, 12, 6)
                        BB99 = Strings.Right(BB99, 2) + Mid(BB99, 3, 2) + Strings.Left(BB99, 2)
                        CA1 = Mid(RECORD2, 1, 4) + TRABAJADOR2P + BB99
                    End If
                End If
                If KK2 = 1 Then
                    AW2Op = "zzzzzzzzzz"
                Else
                    TRABAJADOR2P = Mid(BB, 6, 6)
                    TRABAJADOR2P = Strings.Right(TRABAJADOR2P, 2) + Mid(TRABAJADOR2P, 3, 2) + Strings.Left(TRABAJADOR2P, 2)
                    BB99 = Mid(BB, 12, 6)
                    BB99 = Strings.Right(BB99, 2) + Mid(BB99, 3, 2) + Strings.Left(BB99, 2)
                    AW2Op = Mid(BB, 1, 4) + TRABAJADOR2P + BB99
                End If
                If CA1 >= AW2Op Then
                    If CA1 > AW2Op Then GoTo L35
                    If CA1 = AW2Op Then GoTo L36
                End If
                RECORD3 = RECORD2
                ProgressBar1.Value = AF1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L37
' The NOM key is larger: write the MOVNOM record and read the next one. The same NOM record is
' compared again.
L35:
                RECORD3 = BB
                AF2 += 1
                ProgressBar1.Value = AF1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
                GoTo L33
L36:
                RECORD3 = RECORD2
                ProgressBar1.Value = AF1
                FilePut(3, RECORD3, AF1, True)
                AF1 += 1
L37:
                AT1 += 1
            Loop
            If KK2 <> 1 Then
                AX3 = 1
                AT1 = 1
                AF1 = 1
                AF9 = 1
                AF2 = 1
                AW8 = "zzzzzzzz"
                AW9OP = "        "
                GoTo L32
            End If
            FileClose()
            ' GRABA replaces the NOM file and MOVNOM is then deleted, its records now part of NOM.
            Kill(Me.La400.Text + TEMPO)
            Rename(Me.La400.Text + "GRABA" + USERNAME + ".TXT", Me.La400.Text + TEMPO)
            Kill(Me.La400.Text + "MOVNOM" + USERNAME + ".TXT")
            FileClose()
        End If
' Reached after a year mismatch as well as after normal completion.
L38:
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Sorts DEPTO by an 11-character key: characters 1-5, then 6-11 with their pairs reversed. It
    ''' merges the result with MSTDEP into GRABA, which then replaces MSTDEP, and deletes DEPTO. All
    ''' of DEPTO is sorted in one piece, so ARR1 limits it to 1000 records. The method ends by
    ''' closing the form.
    ''' </summary>
    Private Sub RUT1()
        Dim PRIMERO As Double
        Dim MAXREC As String
        Dim N5 As Double
        Dim MINREC As String
        Dim N4 As Double
        Dim AW2Op As String
        Dim KK2, AXCAB As Double
        Dim otronum As String
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, otronum)
        FileClose(1)
        Dim FEC2, CAB, AW3, AW2 As String
        Dim UH2, AK9 As Double
        Dim C2, FEC, AW9OP, AW8 As String
        Dim AXK, AT1, AF1, F4, AK4, TIPOSAL As Double
        Dim AU3, AU1 As String
        Dim MIN, AK1, AF9, AX3, MAYUS2, MAYUSCU, F3, F2, F1, SELECT1, TOTAL, COMA As Double
        Dim MSTDEP, GRABA As String

        Dim DEPTO As String = "DEPTO" + otronum + ".TXT"
        GRABA = "GRABA" + otronum + ".TXT"
        MSTDEP = "MSTDEP" + otronum + ".TXT"
        COMA = 1
        TOTAL = 1
        SELECT1 = 1
        F1 = 1
        F2 = 1
        F3 = 2
        MAYUSCU = 3
        MAYUS2 = 3
        AX3 = 1
        AF9 = 1
        AK1 = 1
        MIN = 1
        AU1 = "###,###,###"
        AU3 = "######"
        TIPOSAL = 6
        Dim Record5 As New String(" ", 150)
        Dim Record6 As New String(" ", 150)
        Dim RECORD As New String(" ", 150)
        F3 = F3 - F2 + 1

        FileOpen(1, Me.La400.Text + DEPTO, OpenMode.Random, , , 150)
        AK4 = 1
        F4 = 1
        AF1 = 1
        AT1 = 1
        AXK = 1
        AXCAB += 1
        ' An empty DEPTO changes nothing, but the form is still closed.
        If LOF(1) / 150 = 0 Then
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 150
            ProgressBar1.Visible = True
            AW8 = "ZZZZZZZZ"
            AW9OP = "00000000"
            FileOpen(2, Me.La400.Text + MSTDEP, OpenMode.Random, , , 150)
            FileOpen(3, Me.La400.Text + GRABA, OpenMode.Random, , , 150)
            ' AXCAB = record count + 1, so the whole file is gathered as one chunk, and KK2 = 1 is
            ' set when reading ends.
            AXCAB = LOF(1) / 150
            Dim ARR1(1000) As String
            AXCAB += 1


            If LOF(1) / 150 = 0 Then
                FileClose()
            Else
L0:
                If AK4 > LOF(1) / 150 Then
                    AXCAB = AF9
                    KK2 = 1
                    GoTo L2
                End If
                FileGet(1, Record5, AK4, True)
                If AF9 = AXCAB Then GoTo L2
                FEC = Mid(Record5, 6, 6)
                FEC = Strings.Right(FEC, 2) + Mid(FEC, 3, 2) + Strings.Left(FEC, 2)
                C2 = Mid(Record5, 1, 5)
                ' Entry layout is the 5 + 6 key characters followed by the full 150-byte record,
                ' so the merge writes from the entry without reading DEPTO again.
                ARR1(AF9) = C2 + FEC + Record5
L1:
                AF9 += 1
                ProgressBar1.Value = AK4
                AK4 += 1
                GoTo L0
L2:
                ' The same double-ended selection sort as in CLASIFICAR, on 11 characters.
                ' "ZZZZZZZZ" and "00000000" start the searches for the smallest and largest keys.
                AK9 = AF9 - 1
                Do
                    For UH2 = AX3 To AK9
                        AW2Op = Strings.Left(ARR1(UH2), 11)
                        If AW2Op < AW8 Then
                            AW8 = AW2Op
                            N4 = UH2
                            MINREC = ARR1(UH2)
                        End If
                        If AW2Op > AW9OP Then
                            AW9OP = AW2Op
                            N5 = UH2
                            MAXREC = ARR1(UH2)
                        End If
                    Next
                    If AX3 > AK9 Then Exit Do
                    If N5 = AX3 Then
                    Else
                        AW2 = ARR1(AX3)
                        ARR1(AX3) = MINREC
                        ARR1(N4) = AW2
                        AXK += 1
                        AX3 += 1
                    End If
                    AW3 = ARR1(AK9)
                    ARR1(AK9) = MAXREC
                    ARR1(N5) = AW3
                    AXK += 1
                    AK9 -= 1
                    AW8 = "ZZZZZZZZ"
                    AW9OP = "00000000"
                Loop
                ' Merges MSTDEP (from AT1) with the sorted entries (from AK1) into GRABA. A master
                ' record is written when its key is not above the entry key. Otherwise the entry's
                ' record goes out and the same master record is compared again, so on equal keys
                ' the master record comes first.
                Do
                    ProgressBar1.Minimum = 0
                    ProgressBar1.Maximum = LOF(1) / 150 + LOF(2) / 150
                    ProgressBar1.Visible = True
                    If AT1 > LOF(2) / 150 And AK1 = AXCAB Then Exit Do
                    If AT1 > LOF(2) / 150 Then
                        ' MSTDEP is used up, so the remaining entries are written.
                        CAB = "99999999"
                        GoTo L5
                    End If
                    FileGet(2, Record6, AT1, True)
L3:
                    If AT1 > LOF(2) / 150 And AK1 = AXCAB Then Exit Do
                    If AT1 > LOF(2) / 150 Then
                        CAB = "99999999"
                    Else
                        CAB = Mid(Record6, 1, 5)
                        If CAB = "9999" And AK1 = AXCAB Then Exit Do
                        If CAB = "9999" Then
                            CAB = "99999999"
                        Else
                            If AK1 = AXCAB Then
                                AW2Op = "ZZZZZZZZ"
                            Else
                                FEC2 = Mid(Record6, 6, 6)
                                FEC2 = Strings.Right(FEC2, 2) + Mid(FEC2, 3, 2) + Strings.Left(FEC2, 2)
                                CAB = CAB + FEC2
                                ' The first master record skips the quick test below, because
                                ' AW2Op does not yet hold an entry key from this merge.
                                If PRIMERO = 0 Then
                                    PRIMERO = 1
                                Else
                                    ' AW2Op holds the last entry key compared, which is never
                                    ' above the current entry key. A master key below it can
                                    ' therefore be written at once.
                                    If CAB < AW2Op Then GoTo L4
                                End If
                                If AK1 = AXCAB Then
                                    AW2Op = "ZZZZZZZZ"
                                Else
                                    AW2Op = Strings.Left(ARR1(AK1), 11)
                                    If CAB > AW2Op Then GoTo L5
                                    GoTo L6
                                End If
                            End If
L4:
                            RECORD = LSet(Record6, Len(RECORD))
                            ProgressBar1.Value = AF1
                            FilePut(3, RECORD, AF1, True)
                            AF1 += 1
                            GoTo L7
                        End If
                    End If
L5:
                    ' The last 150 characters of an entry are the original DEPTO record.
                    RECORD = LSet(Strings.Right(ARR1(AK1), 150), Len(RECORD))
                    AK1 += 1
                    ProgressBar1.Value = AF1
                    FilePut(3, RECORD, AF1, True)
                    AF1 += 1
                    GoTo L3
L6:
                    RECORD = LSet(Record6, Len(RECORD))
                    ProgressBar1.Value = AF1
                    FilePut(3, RECORD, AF1, True)
                    AF1 += 1
L7:
                    AT1 += 1
                Loop
                If KK2 <> 1 Then
                    AX3 = 1
                    AT1 = 1
                    AF1 = 1
                    AF9 = 1
                    AK1 = 1
                    AW8 = "ZZZZZZZZ"
                    AW9OP = "00000000"
                    GoTo L1
                End If
                FileClose()
                ' GRABA replaces MSTDEP and DEPTO is then deleted.
                Kill(Me.La400.Text + MSTDEP)
                Rename(Me.La400.Text + GRABA, Me.La400.Text + MSTDEP)
                Kill(Me.La400.Text + DEPTO)
            End If
        End If
        FileClose()
        ProgressBar1.Visible = False

        ' Closes the form at the end of Button2's sequence. Button2 still removes its marker after
        ' this method returns.
        Me.Close()

    End Sub

End Class
