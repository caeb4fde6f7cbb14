' Runs a form that lists the records of the MSTNOM master file found in the data folder named by
' PATH5.TXT, with every file name ending in the value read from MCIA.TXT. On load it may split a
' 50-character text field into $-separated parts, may recompute a total from a NOM file, backs up
' MSTNOM, and fills the list with each record's key and record number. Adding shows the duro13
' dialog, sorts the new records in ALTAS by their 4-character key using runs held in memory, and
' merges them into MSTNOM by key. Deleting copies MSTNOM without the chosen record, and two
' buttons export text files. Adding and deleting take a marker-file lock, and most actions end by
' reloading the whole view through update1.
Imports VB = Microsoft.VisualBasic
Public Class duro12

    ''' <summary>
    ''' Designer-time geometry and font size of one control. Every resize scales from these original
    ''' values rather than from the last scaled ones, so rounding does not build up.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single 'Controls left side
        Dim Top_Renamed As Single 'controls top line
        Dim Width_Renamed As Single ' controls width
        Dim Height_Renamed As Single ' controls height
        Dim FontSize As Single ' controls text size
    End Structure

    ''' <summary>
    ''' SaveSizes fills this from index 1 in the enumeration order of Me.Controls. Index 0 stays
    ''' unused, because ReDim with upper bound Controls.Count gives Count + 1 slots.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType 'values to be stored and accessed when sizing the form

    ''' <summary>
    ''' Client width and height at the moment SaveSizes ran. ResizeControls divides the current
    ''' client size by these values, so they must not be zero.
    ''' </summary>
    Private m_FormWid As Single 'Form's original width
    Private m_FormHgt As Single 'original height of the form

    ''' <summary>
    ''' Records the position, size and font size of each direct child control, plus the client size,
    ''' as the base for proportional scaling. duro12_Load calls it before applying SIZE.TXT, so the
    ''' base is the designer layout.
    ''' </summary>
    Private Sub SaveSizes()
        Dim i As Short

        ReDim m_ControlPositions(Me.Controls.Count)

        i = 1

        ' Me.Controls holds only direct children, so controls inside containers are not stored or
        ' scaled on their own. The running index i pairs each control with its slot, and
        ' ResizeControls relies on the same enumeration order.
        For Each ctl As Control In Me.Controls
            'Store the info on the form
            On Error Resume Next
            With m_ControlPositions(i)
                'let err ignore the label
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next

        'store the original form size
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub


    ''' <summary>
    ''' Scales each stored control to the current client size: left and width by the width ratio,
    ''' top, height and font size by the height ratio. Example: a saved client width of 800 that is
    ''' now 1200 gives xRatio 1.5, so a control stored at Left 100 and Width 200 moves to 150 and
    ''' becomes 300 wide.
    ''' </summary>
    Private Sub ResizeControls()
        ' A minimized form has a zero-sized client area, which would give ratios of 0 and collapse
        ' every control. Returning here keeps the last layout for when the form is restored.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub

        Dim i As Short

        Dim xRatio As Single 'The ratio of the change in the width
        Dim yRatio As Single 'The ratio of the change in the height

        ' get the ratio of new form size to old size
        xRatio = (Me.ClientRectangle.Width / m_FormWid)
        yRatio = (Me.ClientRectangle.Height / m_FormHgt)

        i = 1

        ' Must walk Me.Controls in the same order as SaveSizes so that i reaches the slot of the
        ' same control. Under On Error Resume Next, the statements for a slot past the array end
        ' fail and are skipped.
        For Each ctl As Control In Me.Controls
            'Move control
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xRatio * .Left_Renamed
                ctl.Top = yRatio * .Top_Renamed
                ctl.Width = xRatio * .Width_Renamed
                ' A ComboBox keeps its own height; only its position, width and font change.
                If Not TypeOf ctl Is ComboBox Then ctl.Height = yRatio * .Height_Renamed
                ' The font is rebuilt from the saved size each time, so shrinking and then growing
                ' back returns to the original size instead of compounding.
                ctl.Font = New Font(ctl.Font.Name, yRatio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next
    End Sub
    ''' <summary>
    ''' Every size change rescales the controls, including the one duro12_Load causes by setting
    ''' ClientSize.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub


    ''' <summary>
    ''' Adds records: takes the marker-file lock, shows duro13, sorts the records found in ALTAS by
    ''' their 4-character key, merges them into MSTNOM by key, deletes ALTAS, releases the lock and
    ''' reloads the list.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim NUMCIA As String
        Dim CORRE As String
        Dim REGMAYOR As String
        Dim CTA As Double
        Dim REGMENOR As String
        Dim OFS, TAZ, MAMAZ, CPDO As Double
        ' The value in MCIA.TXT in the working folder is appended to every data file and marker
        ' name, so each value has its own set of files and its own lock.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMCIA)
        FileClose(1)
        ' This handler stays in force until the marker is made, so any file error also ends at the
        ' "another user" message; after it, 11113 first closes the files and removes the marker.
        On Error GoTo 11111
        ' Five rounds of write, delete and rename on the errorred pair of 5-byte files. Any call
        ' that fails jumps to 11111, so the marker below is made only after all five rounds
        ' succeed.
        Dim file As String
        file = Space(5)
        file = "Error"
        For j As Double = 1 To 5
            FileOpen(1, La400.Text & "errorred" & NUMCIA & ".txt", OpenMode.Random, , , 5)
            FilePut(1, file, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & NUMCIA & ".txt", OpenMode.Random, , , 5)
            FilePut(1, file, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & NUMCIA & ".txt")
            Rename(La400.Text & "errorred1" & NUMCIA & ".txt", La400.Text & "errorred" & NUMCIA & ".txt")
        Next j
        FileClose()
        GoTo 1
11113:  FileClose()
        If Dir(La400.Text & "duro12" & NUMCIA & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro12" & NUMCIA & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Spins with no pause and no limit while a duro12 marker file exists, then creates one
        ' holding 1.
        If Dir(La400.Text & "duro12" & NUMCIA & ".txt", FileAttribute.Normal) <> "" Then
            GoTo 1
        End If
        FileOpen(1, La400.Text & "duro12" & NUMCIA & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

460:
        ' The four RECORD files in the working folder are reset before duro13 opens. RECORD1 gets
        ' 0 here, while Command3_Click writes a key or CAMBIOS into it.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        ' Execution resumes only after the duro13 dialog closes. Whatever ALTAS holds at that
        ' point is what gets sorted and merged below.
        duro13.ShowDialog()
        duro13.Close()
4000:
        Dim ACTUAL As String
        Dim REGISTRO, KLMO As Double
        Dim TAZAS, HERMOSO, LUCERO, LLAVE As String
        Dim POS, CNO As Double
        Dim Numero As String
        Dim CC, TOPE, CP1, CTTT, CC1 As Double
        Dim CLAVEMAX, CLAVEMIN As String
        Dim LOL1, LOL2, LOL3, LOL4, LOL5, CUENTA As Double
        Dim formatouno, EMPEZA As String
        Dim UOL1, LOR, LOR1, VS, NO, TT, [TO], TA, TN, MAMAZO, CPDD, TAZO, CAMBIOSO As Double
        Dim ALTASO As String
        Dim GRAB1, GRABA2, TEMPO As String
        ' With StringIsFixedLength set to True, FileGet and FilePut move exactly Len of the
        ' string, so these buffers are sized to the 600-byte records used by every Random file
        ' here.
        GRAB1 = Space(600)
        GRABA2 = Space(600)
        TEMPO = Space(600)
4020:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMCIA)
        FileClose(1)
4070:
        ' ALTASO names the TEMPO file, which collects the sorted output while ALTAS is processed
        ' and replaces ALTAS at the end.
        ALTASO = "TEMPO" & NUMCIA & ".TXT"
4080:
        CAMBIOSO = 1
        TAZO = 1
        CPDD = 1
        MAMAZO = 1
4090:
        TN = 1
        TA = 2
        [TO] = 3
        TT = 3
        NO = 1
        VS = 1
        LOR1 = 1
        LOR = 1
        UOL1 = 1
        EMPEZA = "###,###,###"
        formatouno = "######"
        CUENTA = 6
        TA = TA - TN + 1
4120:
        ' File 1 is the unsorted ALTAS input. It is read once in record order through LOL5, and
        ' its records are fetched again by number when they are written out.
        FileOpen(1, La400.Text & "ALTAS" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
        LOL5 = 1
        LOL4 = 1
        LOL3 = 1
        LOL2 = 1
        LOL1 = 1
        CPDO += 1
4130:
        CLAVEMIN = "zzzzzzzz"
        CLAVEMAX = "        "
        CC1 = 1
        CTTT = 1
        CP1 = 1
4140:
        ' File 2 holds what has been merged and written so far, and file 3 receives the next merge
        ' pass. After each flush, a rename makes the new output the next file 2.
        FileOpen(2, La400.Text & ALTASO, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
4190:
        ' An empty ALTAS skips all sorting and merging: the files are closed and control goes
        ' straight to removing the marker and reloading.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
4200:
            CPDO = LOF(1) / 600
            CPDO = 200
            TOPE = 1000
            ' A run holds at most 200 keys: CPDO becomes 201, so VS = 201 ends a run. The merged
            ' buffer holds at most 1000 keys (TOPE 1001). MEZCLA1 and MEZCLA2 have 1001 slots so the
            ' "*" end mark still fits after 1000 entries. Example: 450 new records give runs of
            ' 200, 200 and 50, merged in memory and written in one pass. 2500 records flush after
            ' 1000, after 2000 and at the end.
            Dim LOTE(200) As String
            Dim MEZCLA1(1001) As String
            Dim MEZCLA2(1001) As String
            CPDO += 1
            TOPE += 1
4210:
            ' An entry whose last character is * ends an array, so marking slot 1 makes both merge
            ' buffers start out empty.
            MEZCLA1(1) = "*"
            MEZCLA2(1) = "*"
            CC = 1
4220:
            ' At the end of ALTAS, TOPE becomes the next free buffer slot and CPDO the next free
            ' run slot, so both merge loops stop at the real counts. TAZ and MAMAZ then make 4760
            ' and 5230 write out and finish.
            If LOL5 > LOF(1) / 600 Then
                TOPE = CP1
                CPDO = VS
                MAMAZ = 1
                TAZ = 1
            Else
4230:
                FileGet(1, GRAB1, LOL5, True)
4240:
                ' The buffer is full after 1000 keys, when CP1 reaches TOPE 1001. The record just
                ' read is not stored yet; it is read again after the flush.
                If CP1 = TOPE Then
                    CPDO = VS
                    MAMAZ = 1
                Else
4250:
                    ' While the run has room, the key is stored. Otherwise the run is full (VS =
                    ' CPDO = 201), and GRAB1 keeps the unstored record for the next run.
                    If Not (VS = CPDO) Then
                        GoTo 4260
                    End If
                End If
            End If
            GoTo 4310
4260:
            ' A LOTE entry is the record's 4-character key followed by its ALTAS record number
            ' right-aligned in 8 characters. Example: record 37 with key 0123 becomes 0123
            ' followed by six spaces and 37. Only these 12 characters are sorted.
            Numero = Str(LOL5)
            Numero = VB.Right(Space(8) & Numero, 8)
4261:
            LOTE(VS) = Mid(GRAB1, 1, 4) & Numero
4280:
            VS += 1
            CP1 += 1
4300:
            ProgressBar1.Value = LOL5
            LOL5 += 1
            GoTo 4220
4310:
            ' CNO is the last filled slot of this run. NO starts at 1 for each run because every
            ' reset path sets it back.
            CNO = VS - 1
            ' Double-ended selection sort of one run. Each pass finds the smallest and largest
            ' 4-character keys between NO and CNO, puts the smallest at NO and the largest at CNO,
            ' and narrows the range from both ends. CLAVEMIN and CLAVEMAX start at "zzzzzzzz" and spaces
            ' so the first real key always replaces them.
            Do
4340:
                For POS = NO To CNO
4350:
                    LLAVE = VB.Left(LOTE(POS), 4)
4360:
                    If LLAVE < CLAVEMIN Then
                        CLAVEMIN = LLAVE
                        OFS = POS
                        REGMENOR = LOTE(POS)
                    End If
4370:
                    If LLAVE > CLAVEMAX Then
                        CLAVEMAX = LLAVE
                        CTA = POS
                        REGMAYOR = LOTE(POS)
                    End If
4380:
                Next POS
4390:
                ' Once NO has passed CNO, every slot of the run has been placed.
                If NO > CNO Then
                    Exit Do
                End If
4400:
                ' When the largest key sits at NO, placing the smallest there first would move the
                ' largest away. So this pass places only the largest; NO stays where it is, and
                ' the next pass finds the smallest again.
                If CTA = NO Then
                Else
4410:
                    LUCERO = LOTE(NO)
                    LOTE(NO) = REGMENOR
                    LOTE(OFS) = LUCERO
                    LOL1 += 1
                    NO += 1
                End If
4420:
                HERMOSO = LOTE(CNO)
                LOTE(CNO) = REGMAYOR
                LOTE(CTA) = HERMOSO
                LOL1 += 1
                CNO -= 1
4430:
                CLAVEMIN = "zzzzzzzz"
                CLAVEMAX = "        "
4440:
            Loop
4450:
            ' Merges the sorted run in LOTE with the keys merged so far, writing into the other
            ' array. The two arrays swap roles on each run. An entry ending in "*" marks the end
            ' of an array, and "zzzzzzzz" in LLAVE marks an exhausted run.
            If CC = 1 Then
            Else
                GoTo 5330
            End If
            ' Merges MEZCLA1 (read through CC1) with the run in LOTE (read through LOR1) into
            ' MEZCLA2 (written through CTTT). 5330 does the same with MEZCLA1 and MEZCLA2 swapped.
            Do
4460:
                ' Stops when both inputs are used up: the merged array has reached its end mark,
                ' and LOR1 has reached CPDO, one past the last run entry.
                If VB.Right(MEZCLA1(CC1), 1) = "*" And LOR1 = CPDO Then
                    Exit Do
                End If
4470:
                If VB.Right(MEZCLA1(CC1), 1) = "*" Then
                    TAZAS = "        "
                    GoTo 4680
                End If
4500:
                If VB.Right(MEZCLA1(CC1), 1) = "*" And LOR1 = CPDO Then
                    Exit Do
                End If
4510:
                If VB.Right(MEZCLA1(CC1), 1) = "*" Then
                    TAZAS = "        "
                Else
4520:
                    TAZAS = Mid(MEZCLA1(CC1), 1, 4)
4530:
                    If TAZAS = "9999" And LOR1 = CPDO Then
                        Exit Do
                    End If
4540:
                    If TAZAS = "9999" Then
                        TAZAS = "        "
                    Else
4550:
                        If LOR1 = CPDO Then
                            LLAVE = "zzzzzzzz"
                        Else
4580:
                            TAZAS = VB.Left(MEZCLA1(CC1), 4)
4610:
                            If LOR1 = CPDO Then
                                LLAVE = "zzzzzzzz"
                            Else
4620:
                                LLAVE = VB.Left(LOTE(LOR1), 4)
4640:
                                ' Equal keys fall to 4690 and take the merged entry first. Merged
                                ' entries come from earlier runs, so records with the same key
                                ' keep their ALTAS order across runs.
                                If TAZAS < LLAVE Then
                                    GoTo 4670
                                End If
4650:
                                If TAZAS > LLAVE Then
                                    GoTo 4680
                                End If
4660:
                                GoTo 4690
                            End If
                        End If
4670:
                        MEZCLA2(CTTT) = MEZCLA1(CC1)
                        MEZCLA1(CC1) = ""
                        CTTT += 1
                        GoTo 4700
                    End If
                End If
4680:
                ' Taking from the run advances only LOR1 and returns to 4500 without touching CC1,
                ' so the same merged entry is compared again with the next run entry.
                MEZCLA2(CTTT) = LOTE(LOR1)
                LOTE(LOR1) = ""
                LOR1 += 1
                CTTT += 1
                GoTo 4500
4690:
                MEZCLA2(CTTT) = MEZCLA1(CC1)
                MEZCLA1(CC1) = ""
                CTTT += 1
4700:
                CC1 += 1
            Loop
4750:
4840:
            ' After a merge, the output array becomes the input for the next one. The array just
            ' read is cleared, and the one written gets its end mark after its last entry, at
            ' CTTT.
            If CC = 1 Then
                CC = 2
            Else
                CC = 1
                GoTo 4860
            End If
4850:
            Array.Clear(MEZCLA1, 0, MEZCLA1.Length)
            MEZCLA2(CTTT) = "*"
            GoTo 4760
4860:
            Array.Clear(MEZCLA2, 0, MEZCLA2.Length)
            MEZCLA1(CTTT) = "*"
4760:
            ' The merged buffer is written to disk only at the end of ALTAS or when the buffer is
            ' full. Otherwise a new run starts at 4260, and its first key is the record left in
            ' GRAB1 when the last run filled.
            If TAZ = 1 Or MAMAZ = 1 Then
            Else
4790:
                KLMO = 0
                NO = 1
                CC1 = 1
                CTTT = 1
                VS = 1
                LOR1 = 1
                CLAVEMIN = "zzzzzzzz"
                CLAVEMAX = "        "
                GoTo 4260
            End If
4800:
4830:
4930:
            ' CC says which array holds the merged keys: 1 for MEZCLA1, 2 for MEZCLA2. After a flush
            ' both arrays are cleared and MEZCLA1(1) is marked again, so CC must be 1. That is why
            ' this branch resets it before jumping.
            If CC = 2 Then
                CC = 1
                GoTo 5630
            End If
            Do
4940:
                ' Merges TEMPO (file 2, read through LOL2) with the buffered keys in MEZCLA1 (read
                ' through LOR up to TOPE) into GRABA2 (file 3, written through LOL3), keeping key
                ' order across the whole output.
                If LOL2 > LOF(2) / 600 And LOR = TOPE Then
                    Exit Do
                End If
4950:
                If LOL2 > LOF(2) / 600 Then
                    TAZAS = "        "
                    GoTo 5160
                End If
4960:
                FileGet(2, GRABA2, LOL2, True)
4980:
                If LOL2 > LOF(2) / 600 And LOR = TOPE Then
                    Exit Do
                End If
4990:
                If LOL2 > LOF(2) / 600 Then
                    TAZAS = "        "
                Else
5000:
                    TAZAS = Mid(GRABA2, 1, 4)
5030:
                    If LOR = TOPE Then
                        LLAVE = "zzzzzzzz"
                    Else
5060:
                        TAZAS = Mid(GRABA2, 1, 4)
5090:
                        If LOR = TOPE Then
                            LLAVE = "zzzzzzzz"
                        Else
5100:
                            LLAVE = VB.Left(MEZCLA1(LOR), 4)
5120:
                            ' On equal keys the TEMPO record is written first, so records already
                            ' on disk stay ahead of newer ones with the same key.
                            If TAZAS < LLAVE Then
                                GoTo 5150
                            End If
5130:
                            If TAZAS > LLAVE Then
                                GoTo 5160
                            End If
5140:
                            GoTo 5170
                        End If
                    End If
5150:
                    ' LSet pads or cuts the record to exactly 600 characters before it is written.
                    TEMPO = LSet(GRABA2, Len(TEMPO))
                    FilePut(3, TEMPO, CInt(LOL3), True)
                    LOL3 += 1
                    GoTo 5190
                End If
5160:
                ' The last 8 characters of a buffer entry are the ALTAS record number, so an entry
                ' ending in 37 reads record 37 back from file 1. Control then returns to 4980 with
                ' GRABA2 still holding the unwritten TEMPO record, so that record is compared
                ' again without being reread.
                REGISTRO = Val(VB.Right(MEZCLA1(LOR), 8))
                FileGet(1, GRAB1, REGISTRO, True)
                TEMPO = GRAB1
                LOR += 1
                FilePut(3, TEMPO, CInt(LOL3), True)
                LOL3 += 1
                GoTo 4980
5170:
                TEMPO = GRABA2
                FilePut(3, TEMPO, CInt(LOL3), True)
                LOL3 += 1
5190:
                LOL2 += 1
            Loop
5230:
            ' If ALTAS is not finished, the buffer was flushed. The new merged file replaces
            ' TEMPO, a fresh GRABA2 is opened, all counters and buffers are reset, and reading
            ' resumes with the record at LOL5 that did not fit.
            If TAZ = 1 Then
            Else
5240:
                FileClose(3)
                FileClose(2)
                Kill(La400.Text & ALTASO)
                Rename(La400.Text & "GRABA2" & NUMCIA & ".TXT", La400.Text & ALTASO)
5250:
                FileOpen(2, La400.Text & ALTASO, OpenMode.Random, , , 600)
5260:
                FileOpen(3, La400.Text & "GRABA2" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
5270:
                KLMO = 0
                NO = 1
                LOL2 = 1
                CC1 = 1
                LOL3 = 1
                CTTT = 1
                VS = 1
                CP1 = 1
                LOR1 = 1
                LOR = 1
                MAMAZ = 0
                CPDO = 201
                CLAVEMIN = "zzzzzzzz"
                Array.Clear(LOTE, 0, LOTE.Length)
                Array.Clear(MEZCLA1, 0, MEZCLA1.Length)
                Array.Clear(MEZCLA2, 0, MEZCLA2.Length)
                MEZCLA1(1) = "*"
                MEZCLA2(1) = "*"
                CLAVEMAX = "        "
                FileGet(1, GRAB1, LOL5, True)
                GoTo 4260
            End If
5280:
            ' Last pass: the merged output becomes TEMPO, and TEMPO then replaces ALTAS, so ALTAS
            ' now holds its records in key order.
            FileClose()
            Kill(La400.Text & ALTASO)
            Rename(La400.Text & "GRABA2" & NUMCIA & ".TXT", La400.Text & ALTASO)
5290:
            Kill(La400.Text & "ALTAS" & NUMCIA & ".TXT")
            Rename(La400.Text & ALTASO, La400.Text & "ALTAS" & NUMCIA & ".TXT")
5310:
            FileClose()
            GoTo 6010
5330:
            ' Mirrors the merge at 4460 with the roles of MEZCLA1 and MEZCLA2 swapped. It leaves
            ' through 4750, where CC goes back to 1.
            Do
                If VB.Right(MEZCLA2(CC1), 1) = "*" And LOR1 = CPDO Then
                    GoTo 4750
                End If
5340:
                If VB.Right(MEZCLA2(CC1), 1) = "*" Then
                    TAZAS = "        "
                    GoTo 5550
                End If
5370:
                If VB.Right(MEZCLA2(CC1), 1) = "*" And LOR1 = CPDO Then
                    GoTo 4750
                End If
5380:
                If VB.Right(MEZCLA2(CC1), 1) = "*" Then
                    TAZAS = "        "
                Else
5390:
                    TAZAS = Mid(MEZCLA2(CC1), 1, 4)
5400:
                    If TAZAS = "9999" And LOR1 = CPDO Then
                        GoTo 4750
                    End If
5410:
                    If TAZAS = "9999" Then
                        TAZAS = "        "
                    Else
5420:
                        If LOR1 = CPDO Then
                            LLAVE = "zzzzzzzz"
                        Else
5450:
                            TAZAS = VB.Left(MEZCLA2(CC1), 4)
5480:
                            If LOR1 = CPDO Then
                                LLAVE = "zzzzzzzz"
                            Else
5490:
                                LLAVE = VB.Left(LOTE(LOR1), 4)
5510:
                                If TAZAS < LLAVE Then
                                    GoTo 5540
                                End If
5520:
                                If TAZAS > LLAVE Then
                                    GoTo 5550
                                End If
5530:
                                GoTo 5560
                            End If
                        End If
5540:
                        MEZCLA1(CTTT) = MEZCLA2(CC1)
                        MEZCLA2(CC1) = ""
                        CTTT += 1
                        GoTo 5570
                    End If
                End If
5550:
                MEZCLA1(CTTT) = LOTE(LOR1)
                LOTE(LOR1) = ""
                LOR1 += 1
                CTTT += 1
                GoTo 5370
5560:
                MEZCLA1(CTTT) = MEZCLA2(CC1)
                MEZCLA2(CC1) = ""
                CTTT += 1
5570:
                CC1 += 1
            Loop
5630:
            ' Mirrors the write-out at 4940, reading the buffered keys from MEZCLA2 instead of
            ' MEZCLA1.
            Do
                If LOL2 > LOF(2) / 600 And LOR = TOPE Then
                    Exit Do
                End If
5640:
                If LOL2 > LOF(2) / 600 Then
                    TAZAS = "        "
                    GoTo 5850
                End If
5650:
                FileGet(2, GRABA2, LOL2, True)
5670:
                If LOL2 > LOF(2) / 600 And LOR = TOPE Then
                    Exit Do
                End If
5680:
                If LOL2 > LOF(2) / 600 Then
                    TAZAS = "        "
                Else
5690:
                    TAZAS = Mid(GRABA2, 1, 4)
5720:
                    If LOR = TOPE Then
                        LLAVE = "zzzzzzzz"
                    Else
5750:
                        TAZAS = Mid(GRABA2, 1, 4)
5780:
                        If LOR = TOPE Then
                            LLAVE = "zzzzzzzz"
                        Else
5790:
                            LLAVE = VB.Left(MEZCLA2(LOR), 4)
5810:
                            If TAZAS < LLAVE Then
                                GoTo 5840
                            End If
5820:
                            If TAZAS > LLAVE Then
                                GoTo 5850
                            End If
5830:
                            GoTo 5860
                        End If
                    End If
5840:
                    TEMPO = GRABA2
                    FilePut(3, TEMPO, CInt(LOL3), True)
                    LOL3 += 1
                    GoTo 5880
                End If
5850:
                REGISTRO = Val(VB.Right(MEZCLA2(LOR), 8))
                FileGet(1, GRAB1, REGISTRO, True)
                TEMPO = GRAB1
                LOR += 1
                FilePut(3, TEMPO, CInt(LOL3), True)
                LOL3 += 1
                GoTo 5670
5860:
                TEMPO = GRABA2
                FilePut(3, TEMPO, CInt(LOL3), True)
                LOL3 += 1
5880:
                LOL2 += 1
            Loop
5920:
            ' Makes the same flush-or-finish choice as at 5230.
            If TAZ = 1 Then
            Else
5930:
                FileClose(3)
                FileClose(2)
                Kill(La400.Text & ALTASO)
                Rename(La400.Text & "GRABA2" & NUMCIA & ".TXT", La400.Text & ALTASO)
5940:
                FileOpen(2, La400.Text & ALTASO, OpenMode.Random, , , 600)
5950:
                FileOpen(3, La400.Text & "GRABA2" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
5960:
                KLMO = 0
                NO = 1
                LOL2 = 1
                CC1 = 1
                LOL3 = 1
                CTTT = 1
                VS = 1
                CP1 = 1
                LOR1 = 1
                LOR = 1
                MAMAZ = 0
                CPDO = 201
                CLAVEMIN = "zzzzzzzz"
                Array.Clear(LOTE, 0, LOTE.Length)
                Array.Clear(MEZCLA1, 0, MEZCLA1.Length)
                Array.Clear(MEZCLA2, 0, MEZCLA2.Length)
                MEZCLA1(1) = "*"
                MEZCLA2(1) = "*"
                CLAVEMAX = "        "
                FileGet(1, GRAB1, LOL5, True)
                GoTo 4260
            End If
5970:
            FileClose()
            Kill(La400.Text & ALTASO)
            Rename(La400.Text & "GRABA2" & NUMCIA & ".TXT", La400.Text & ALTASO)
5980:
            Kill(La400.Text & "ALTAS" & NUMCIA & ".TXT")
            Rename(La400.Text & ALTASO, La400.Text & "ALTAS" & NUMCIA & ".TXT")
6000:
            FileClose()
6010:
6050:
            ' Second phase: the key-ordered ALTAS file is merged by key with the MSTNOM master
            ' into the GRABA file, which then replaces MSTNOM.
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, NUMCIA)
            FileClose(1)
6060:
            CPDO = 500
            NO = 1
            VS = 1
            LOR1 = 1
            UOL1 = 1
            CUENTA = 2
6090:
            ALTASO = "MSTNOM" & NUMCIA & ".TXT"
6100:
            FileOpen(1, La400.Text & "ALTAS" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
            LOL5 = 1
            LOL4 = 1
            LOL3 = 1
            LOL1 = 1
            LOL2 = 1
            CPDO += 1
6110:
            CLAVEMIN = "zzzzzzzzzz"
            CLAVEMAX = "          "
            TAZ = 0
6120:
            FileOpen(2, La400.Text & ALTASO, OpenMode.Random, , , 600)
            ProgressBar1.Minimum = 0
            ' The bar counts output records, whose total is the number of records in both files.
            ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
            ProgressBar1.Visible = True
            FileOpen(3, La400.Text & "GRABA" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
6160:
            ' Reads the next ALTAS record into CORRE. Past the end, TAZ becomes 1 and the ALTAS
            ' key is treated as zzzzzzzzzz, so only master records remain to be written.
            If LOL5 > LOF(1) / 600 Then
                TAZ = 1
                GoTo 6210
            End If
6170:
            FileGet(1, GRAB1, LOL5, True)
6180:
            CORRE = GRAB1
            GoTo 6210
6190:
6200:
            LOL5 += 1
            GoTo 6160
6210:
            Do
                ' Ends only when the master is used up and ALTAS is exhausted. A used-up master
                ' reads as zzzzzzzzzz, so every remaining ALTAS record sorts before it.
                If LOL2 > LOF(2) / 600 And TAZ = 1 Then
                    Exit Do
                End If
6220:
                If LOL2 > LOF(2) / 600 Then
                    ACTUAL = "zzzzzzzzzz"
                Else
6230:
                    FileGet(2, GRABA2, LOL2, True)
6250:
                    If LOL2 > LOF(2) / 600 And TAZ = 1 Then
                        Exit Do
                    End If
6260:
                    If LOL2 > LOF(2) / 600 Then
                        ACTUAL = "zzzzzzzzzz"
                    Else
6290:
                        ACTUAL = Mid(GRABA2, 1, 4)
                    End If
                End If
6300:
                If TAZ = 1 Then
                    LLAVE = "zzzzzzzzzz"
                Else
6320:
                    LLAVE = Mid(CORRE, 1, 4)
                End If
6340:
                ' A master record with a smaller or equal key is written and LOL2 advances. A
                ' larger master key writes CORRE and fetches the next ALTAS record, leaving the
                ' master record to be compared again. Example: master keys 0001 and 0003 with new
                ' key 0002 give 0001, 0002, 0003.
                If ACTUAL < LLAVE Then
                Else
6350:
                    If ACTUAL > LLAVE Then
                        GoTo 6380
                    End If
6360:
                    If ACTUAL = LLAVE Then
                        GoTo 6390
                    End If
                End If
6370:
                TEMPO = GRABA2
                ProgressBar1.Value = LOL3
                FilePut(3, TEMPO, CInt(LOL3), True)
                LOL3 += 1
                GoTo 6410
6380:
                TEMPO = CORRE
                LOR1 += 1
                ProgressBar1.Value = LOL3
                FilePut(3, TEMPO, CInt(LOL3), True)
                LOL3 += 1
                GoTo 6190
6390:
                TEMPO = GRABA2
                ProgressBar1.Value = LOL3
                FilePut(3, TEMPO, CInt(LOL3), True)
                LOL3 += 1
6410:
                LOL2 += 1
            Loop
6440:
            If TAZ = 1 Then
            Else
6450:
                NO = 1
                LOL2 = 1
                LOL3 = 1
                VS = 1
                LOR1 = 1
                CLAVEMIN = "zzzzzzzz"
                CLAVEMAX = "        "
                GoTo 6180
            End If
6460:
            ' GRABA replaces MSTNOM, and ALTAS is deleted once its records are in the master.
            FileClose()
            Kill(La400.Text & ALTASO)
            Rename(La400.Text & "GRABA" & NUMCIA & ".TXT", La400.Text & ALTASO)
6470:
            Kill(La400.Text & "ALTAS" & NUMCIA & ".TXT")
            FileClose()
        End If
6480:
        ProgressBar1.Visible = False
7000:
        ' Both the empty path and the merged path arrive here: the lock marker is removed, and
        ' update1 reloads the list from the new master.
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro12" & NUMCIA & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro12" & NUMCIA & ".txt")
        End If
        update1()
11112:
    End Sub

    ''' <summary>
    ''' Deletes the selected entry from MSTNOM after confirmation. It deletes only when the entry's
    ''' key has no records in the NOM file chosen through FEDIA.TXT and none in MOVNOM. Every path
    ''' then goes through the CHECK.TXT and CLAVE step before reloading.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Dim DOLLY As Double
        Dim ELKS As String
        Dim FALVO As Double
        Dim ROS, FORMA, ba, FOLIO As String
        Dim CLAVE4, NOS As String
        Dim BBB, LKPS As Double
        Dim RESPUESTA As String
        Dim Indice As Integer
        Dim OSU As Double
        Dim CHA, CHE As String
        Dim NOT_Renamed, LTT As String
        Dim ALS, DIAS As Double
        Dim DDDS As Object
        Dim REGMST, LORETAB, LSS As String
        Dim ListBox1 As System.Windows.Forms.ListBox = List1
        CHA = Space(600)
        CHE = Space(600)
        If ListBox1.SelectedIndex > -1 Then
            If ListBox1.SelectedIndex > -1 Then
                Indice = ListBox1.SelectedIndex
                ' DURO12_Load1 builds each list line as 50 text characters, 2 spaces, 5
                ' characters, 4 spaces, the 4-character key, 4 spaces and the 4-digit record
                ' number. So the key starts at column 62, and the record number is the last 4
                ' characters.
                FOLIO = VB.Right(Me.List1.Items(Indice), 4)
                ba = Mid(Me.List1.Items(Indice), 62, 4)
            End If
            ' MsgBox style 1 is OK/Cancel. The result stored in a String is 1 only for OK, so any
            ' other answer skips to 450 without deleting.
            RESPUESTA = MsgBox("Desea continuar ", 1, "Este Programa Borra el Empleado")

            If RESPUESTA = CStr(1) Then
            Else
                GoTo 450
            End If
460:
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, FORMA)
            FileClose(1)
            ' Same lock as in Command1_Click, but a failure ends silently without reloading the
            ' list. The marker here is duro121, separate from the one Altas uses; once it is made,
            ' a failure goes through 11113, which closes the files and removes it first.
            On Error GoTo 11111
            Dim file As String
            file = Space(5)
            file = "Error"
            For j As Double = 1 To 5
                FileOpen(1, La400.Text & "errorred" & FORMA & ".txt", OpenMode.Random, , , 5)
                FilePut(1, file, 1, True)
                FileClose(1)
                FileOpen(1, La400.Text & "errorred1" & FORMA & ".txt", OpenMode.Random, , , 5)
                FilePut(1, file, 1, True)
                FileClose(1)
                Kill(La400.Text & "errorred" & FORMA & ".txt")
                Rename(La400.Text & "errorred1" & FORMA & ".txt", La400.Text & "errorred" & FORMA & ".txt")
            Next j
            FileClose()
            GoTo 1
11113:      FileClose()
            If Dir(La400.Text & "duro121" & FORMA & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro121" & FORMA & ".txt")
11111:      GoTo 11112
1:
            If Dir(La400.Text & "duro121" & FORMA & ".txt", FileAttribute.Normal) <> "" Then
                GoTo 1
            End If
            FileOpen(1, La400.Text & "duro121" & FORMA & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            On Error GoTo 11113
750:
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, FORMA)
            FileClose(1)
            ' The last two characters of the value in FEDIA.TXT choose the NOM file searched
            ' below, as in aportaciones.
            FileOpen(1, La400.Text & "FEDIA" & FORMA & ".TXT", OpenMode.Input)
            Input(1, ROS)
            FileClose(1)
2010:
            FileOpen(1, La400.Text & "MSTNOM" & FORMA & ".TXT", OpenMode.Random, , , 600)
            LKPS = 1
            If LOF(1) / 600 = 0 Then
                GoTo 450
            End If
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
            FileOpen(2, La400.Text & "JUAN" & FORMA & ".TXT", OpenMode.Random, , , 600)
            BBB = 1
            FileOpen(3, La400.Text & "NOM" & VB.Right(ROS, 2) & FORMA & ".TXT", OpenMode.Random, , , 600)
            FileOpen(4, La400.Text & "MOVNOM" & FORMA & ".TXT", OpenMode.Random, , , 600)
            NOS = ba
3670:
            ' Bisection over the NOM file: the position starts at the last record and moves by a
            ' step that halves each round, down when the key read is larger and up when it is
            ' smaller. An empty file, a position past the end or a step below 0.01 sets FALVO to 1
            ' (not found); a match leaves FALVO at 0.
            LKPS = LOF(3) / 600
            OSU = LKPS
            Do
3680:
                If LKPS < 1 Then LKPS = 1
                If LKPS > LOF(3) / 600 Then FALVO = 1 : GoTo 2011
                FileGet(3, CHE, LKPS, True)
                If OSU < 0.01 Then FALVO = 1 : GoTo 2011
                OSU /= 2
                CLAVE4 = Mid(CHE, 1, 4)
                ELKS = Mid(CHE, 1, 4)
                If CLAVE4 > NOS Then
                    LKPS -= OSU
                ElseIf CLAVE4 < NOS Then
                    LKPS += OSU
                Else
                    Exit Do
                End If
            Loop
            LKPS = Int(LKPS + 0.5)
            Indice = LKPS
2011:
3690:
            ' Same search over MOVNOM, except that each move is rounded to a whole record. DOLLY
            ' set to 1 means the key was not found.
            LKPS = LOF(4) / 600
            OSU = LKPS
            Do
3700:
                If LKPS < 1 Then LKPS = 1
                If LKPS > LOF(4) / 600 Then DOLLY = 1 : GoTo 2012
                FileGet(4, CHE, LKPS, True)
                If OSU < 0.01 Then DOLLY = 1 : GoTo 2012
                OSU /= 2
                CLAVE4 = Mid(CHE, 1, 4)
                ELKS = Mid(CHE, 1, 4)
                If CLAVE4 > NOS Then
                    LKPS = Int(LKPS - OSU + 0.5)
                ElseIf CLAVE4 < NOS Then
                    LKPS = Int(LKPS + OSU + 0.5)
                Else
                    Exit Do
                End If
            Loop
            LKPS = LKPS
            Indice = LKPS
2012:
            ' Deletion goes on only when neither file holds the key. Otherwise the message is
            ' shown and, whichever button is pressed, the files are closed and nothing is removed.
            If FALVO = 1 Then
                FALVO = 0
                LKPS = 1
                BBB = 1
            Else
                RESPUESTA = MsgBox("", 1, "Existen movimientos en acumulados.No se borrara.")
                If RESPUESTA = CStr(1) Then FileClose() : GoTo 450
                FileClose()
                GoTo 450
            End If
2025:
            If DOLLY = 1 Then
                DOLLY = 0
                LKPS = 1
                BBB = 1
            Else
                RESPUESTA = MsgBox("", 1, "Existen movimientos en acumulados.No se borrara.")
                If RESPUESTA = CStr(1) Then FileClose() : GoTo 450
                FileClose()
                GoTo 450
            End If
4390:
            ' Copies MSTNOM to JUAN record by record, dropping a record only when its position
            ' equals the list's record number and its key equals the list's key. If the file
            ' changed since the list was built so that these no longer match, nothing is dropped.
            BBB = 1
            LKPS = 1
            Do
4395:
                If LKPS > LOF(1) / 600 Then
                    Exit Do
                End If
4400:
                FileGet(1, CHA, LKPS, True)
4410:
                If LKPS = Val(FOLIO) And Mid(CHA, 1, 4) = ba Then
                Else
4420:
                    FilePut(2, CHA, CInt(BBB), True)
                    BBB += 1
                End If
4430:
                ProgressBar1.Value = LKPS
                LKPS += 1
            Loop
4440:
            ' JUAN replaces MSTNOM, so each record after the removed one shifts down by one
            ' position. The reload at the end picks up the new numbers.
            FileClose()
            Kill(La400.Text & "MSTNOM" & FORMA & ".TXT")
            Rename(La400.Text & "JUAN" & FORMA & ".TXT", La400.Text & "MSTNOM" & FORMA & ".TXT")
            FileClose()
        Else
            MsgBox("No hay Empleado seleccionado.")
        End If
450:
        ' Reached after a delete, a cancel, an empty selection or a failed check. Unless the last
        ' 3 characters of CHECK.TXT's first 21-byte record are LF, CR, LF, records with A in
        ' column 5 are counted. Above 1000, if a CLAVE file exists, the 4-digit total record count
        ' goes into positions 2, 5, 9 and 12 of its first 20 characters.
        ProgressBar1.Visible = False
        REGMST = Space(600)
        LORETAB = Space(21)
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Random, , , 21)
        FileGet(1, LORETAB, 1, True)
        FileClose(1)
        If VB.Right(LORETAB, 3) = Chr(10) & Chr(13) & Chr(10) Then
        Else
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, ELKS)
            FileClose(1)
            FileOpen(1, La400.Text & "MSTNOM" & ELKS & ".TXT", OpenMode.Random, , , 600)
            DDDS = 1
            DIAS = 0
            ALS = LOF(1) / 600
            LTT = Str(ALS)
            ' Str puts a leading space before a positive number, and that space is dropped before
            ' padding. Example: 37 records give 0037.
            LTT = VB.Right("0000" & VB.Right(LTT, Len(LTT) - 1), 4)
            Do
10:
                If DDDS > LOF(1) / 600 Then
                    FileClose()
                    DDDS = 0
                    Exit Do
                End If
                FileGet(1, REGMST, DDDS, True)
                If Mid(REGMST, 5, 1) = "A" Then
                    DIAS += 1
                End If
                DDDS += 1
            Loop
11:
            LSS = Space(20)
            If DIAS > 1000 Then
                If Dir(La400.Text & "CLAVE" & ELKS & ".TXT", FileAttribute.Normal) = "" Then
                    GoTo 20
                Else
                    FileOpen(1, La400.Text & "CLAVE" & ELKS & ".TXT", OpenMode.Random)
                    FileGet(1, LSS, 1, True)
                    NOT_Renamed = LSS
                    FileClose(1)
                    FileClose()
                    LSS = NOT_Renamed
                    Mid(LSS, 2, 1) = Mid(LTT, 1, 1)
                    Mid(LSS, 5, 1) = Mid(LTT, 2, 1)
                    Mid(LSS, 9, 1) = Mid(LTT, 3, 1)
                    Mid(LSS, 12, 1) = Mid(LTT, 4, 1)
                    FileOpen(1, La400.Text & "CLAVE" & ELKS & ".TXT", OpenMode.Random)
                    FilePut(1, LSS, 1, True)
                    FileClose(1)
                    FileClose()
                End If
            Else
            End If
        End If
20:
        ' On the normal path the duro121 marker is removed here, and update1 then reloads the
        ' list.
        FileClose()
        If Dir(La400.Text & "duro121" & FORMA & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro121" & FORMA & ".txt")
        End If
        update1()
11112:
    End Sub

    ''' <summary>
    ''' Runs the same count and CLAVE update as the end of Command2_Click, then closes the form.
    ''' </summary>
    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        Dim NUMCIA As String
        Dim LSS, NOT_Renamed, LTT As String
        Dim ALS, DIAS As Double
        Dim DDDS As Object
        Dim REGMST, LORETAB As String
        REGMST = Space(600)
        LORETAB = Space(21)
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Random, , , 21)
        FileGet(1, LORETAB, 1, True)
        FileClose(1)
        If VB.Right(LORETAB, 3) = Chr(10) & Chr(13) & Chr(10) Then
        Else
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, NUMCIA)
            FileClose(1)
            FileOpen(1, La400.Text & "MSTNOM" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
            DDDS = 1
            DIAS = 0
            ALS = LOF(1) / 600
            LTT = Str(ALS)
            LTT = VB.Right("0000" & VB.Right(LTT, Len(LTT) - 1), 4)

1:
            ' Counts records with A in column 5 by looping back through label 1 until the record
            ' number passes the end of the file.
            If DDDS > LOF(1) / 600 Then
                FileClose()
                DDDS = 0
                GoTo 2
            End If
            FileGet(1, REGMST, DDDS, True)
            If Mid(REGMST, 5, 1) = "A" Then
                DIAS += 1
            End If
            DDDS += 1
            GoTo 1
2:
            LSS = Space(20)
            If DIAS > 1000 Then
                If Dir(La400.Text & "CLAVE" & NUMCIA & ".TXT", FileAttribute.Normal) = "" Then
                    GoTo 11
                Else
                    FileOpen(1, La400.Text & "CLAVE" & NUMCIA & ".TXT", OpenMode.Random)
                    FileGet(1, LSS, 1, True)
                    NOT_Renamed = LSS
                    FileClose(1)
                    FileClose()
                    LSS = NOT_Renamed
                    Mid(LSS, 2, 1) = Mid(LTT, 1, 1)
                    Mid(LSS, 5, 1) = Mid(LTT, 2, 1)
                    Mid(LSS, 9, 1) = Mid(LTT, 3, 1)
                    Mid(LSS, 12, 1) = Mid(LTT, 4, 1)
                    FileOpen(1, La400.Text & "CLAVE" & NUMCIA & ".TXT", OpenMode.Random)
                    FilePut(1, LSS, 1, True)
                    FileClose(1)
                    FileClose()
                End If
            Else
            End If
11:
        End If
20:
        FileClose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the data folder label from PATH5.TXT and saves the designer layout. It then scales the
    ''' client area by the two factors in SIZE.TXT and centres the form on the primary screen.
    ''' AutoSize is on only while this runs.
    ''' </summary>
    Private Sub duro12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Dim LOL As String
        Input(1, LOL)
        FileClose()
        La400.Text = LOL
        AutoSize = True
        ' Must come before ClientSize changes, because that raises Resize and ResizeControls
        ' divides by the sizes stored here.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim Alto, Largo As Double
        ' The first factor scales the height and the second the width. Example: a form 600 high
        ' and 800 wide with factors 1.25 and 1.5 gets a client area 1200 wide and 750 high.
        Input(1, Largo)
        Dim Alt, Ancho As Double
        Input(1, Ancho)
        FileClose(1)
        Alto = Me.Height * Largo
        Alt = Me.Width * Ancho
        Me.ClientSize = New System.Drawing.Size(Alt, Alto)

        ' Centres the form using the new outer size: half the screen size minus half the form size
        ' on each axis.
        Alto = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        Alt = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(Alt, Alto)

        AutoSize = False
    End Sub

    ''' <summary>
    ''' Loads the whole list view, and update1 calls it again after every change. It reads PATH5.TXT
    ''' itself, so it does not depend on the other Load handler. Before listing, CAMBIAR may split
    ''' the text field, aportaciones runs when CAJAHO.TXT holds N, and COPIAR2 may back up MSTNOM.
    ''' </summary>
    Private Sub DURO12_Load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LOL As String
        Dim LO As String
        Dim BERTHA As String
        Dim REMEDIOS As String
        Dim RR, RR1, RR2, DOLLY, KELLY, BA, FORMATO, FORMA As Double
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, LOL)
        FileClose()
        La400.Text = LOL
        ' CAMBIAR rewrites MSTNOM only when record 1's text field has no $ yet. In that case it
        ' calls this method again before returning.
        Call CAMBIAR()
        FileOpen(1, La400.Text & "CAJAHO.TXT", OpenMode.Input)
        Input(1, LO)
        FileClose(1)
        If LO = "N" Then
            Call aportaciones()
        End If
        ' The progress bar docks at the bottom and stays hidden until a loop over a file shows it.
        ProgressBar1.Dock = (DockStyle.Bottom)
        ProgressBar1.Visible = False
        Call COPIAR2(La400, ProgressBar1)
        ' COLOR.TXT holds OLE colour values read in order. The first five set the form background,
        ' the list background and text colour, and both labels' background and text colour.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, FORMA)
        Input(1, FORMATO)
        Input(1, BA)
        Input(1, KELLY)
        Input(1, DOLLY)
        Input(1, RR2)
        Input(1, RR1)
        Input(1, RR)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(FORMA)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(FORMATO)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(BA)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(KELLY)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(DOLLY)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(KELLY)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(DOLLY)
        ' The list is cleared first so that repeated calls through update1 do not add duplicate
        ' lines.
        List1.Items.Clear()
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, REMEDIOS)
        FileClose(1)
        Dim NOS As String
        Dim SY As Double
        Dim LOL6, IC As String
        Dim DDR As Double
        Dim QS As String
        QS = Space(600)
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Input)
        Input(1, BERTHA)
        FileClose(1)
        ' The list is filled only when MSTDEP, opened with 150-byte records, has any content;
        ' otherwise the message at 3050 is shown.
        FileOpen(4, La400.Text & "MSTDEP" & REMEDIOS & ".TXT", OpenMode.Random, , , 150)
        If LOF(4) / 150 = 0 Then
            GoTo 3050
        End If
        LOL6 = "MSTNOM" & REMEDIOS & ".TXT"
        FileOpen(1, La400.Text & LOL6, OpenMode.Random, , , 600)
        SY = 1
        If LOF(1) / 600 = 0 Then
            MsgBox("         Debe usar la opcion ALTAS" & vbCr & " y dar de alta por lo menos un Trabajador")
            GoTo 2025
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        Label1.Text = Str(LOF(1) / 600) & " EMPLEADOS"
        SY = 1
        ' Each line holds the 50-character text field with $ shown as spaces, 2 spaces, 5
        ' characters from column 519, 4 spaces, the key, 4 spaces and the record number padded to
        ' 4 digits. For example, record 7 ends in 0007. Command2_Click and Command3_Click read the
        ' key back out at column 62.
        Do
            If SY > LOF(1) / 600 Then
                GoTo 2025
            End If
            FileGet(1, QS, SY, True)
            NOS = Str(SY)
            NOS = VB.Right(NOS, Len(NOS) - 1)
            NOS = VB.Right("0000" & NOS, 4)
            IC = Mid(QS, 6, 22) + Mid(QS, 127, 15) + Mid(QS, 506, 13)
            For DDR = 1 To Len(IC)
                If Mid(IC, DDR, 1) = "$" Then Mid(IC, DDR, 1) = " "
            Next DDR
            List1.Items.Add(IC & "  " & Mid(QS, 519, 5) & "    " & VB.Left(QS, 4) & "    " & NOS)
            ProgressBar1.Value = SY
            SY += 1
        Loop
3050:
        MsgBox("No Existen Departamentos. Favor de darlos de Alta.")
        FileClose()
        ProgressBar1.Visible = False
        Exit Sub
2025:
        List1.Focus()
        FileClose()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Opens duro13 for editing. With a selection, RECORD1 gets that line's key from column 62;
    ''' without one, it gets CAMBIOS. The other RECORD files get 0, and the list is reloaded
    ''' afterwards.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim CLAVE4 As String
        Dim NOS As Integer
        Dim ListBox1 As System.Windows.Forms.ListBox = List1
        If ListBox1.SelectedIndex > -1 Then
            NOS = ListBox1.SelectedIndex
            CLAVE4 = Mid(Me.List1.Items(NOS), 62, 4)
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, CLAVE4)
            FileClose()
            FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            FileClose()
            duro13.ShowDialog()
        Else

            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, "CAMBIOS")
            FileClose()
            FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
            FileClose()
            duro13.ShowDialog()
        End If
        duro13.Close()
        update1()
    End Sub

    ''' <summary>
    ''' A double-click counts only when it lands on an entry, so it never takes the CAMBIOS branch
    ''' of Command3_Click.
    ''' </summary>
    Private Sub List1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.DoubleClick
        With Me.List1
            If .SelectedIndex > -1 Then
                Command3_Click(Command3, New System.EventArgs())
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reloads by running DURO12_Load1 in full, so every action that calls this also repeats
    ''' CAMBIAR, aportaciones and the COPIAR2 backup.
    ''' </summary>
    Private Sub update1()
        DURO12_Load1(Me, New System.EventArgs())
    End Sub

    Friend Shared Sub COPIAR2(ByVal La400 As Label, ByVal ProgressBar1 As ProgressBar)
        Dim LOL As String
        Dim OTRO As String
        Dim GRI, LA, GA As Object
        Dim DDDS As Double
        Dim QS As String
        QS = Space(600)
        'DURO12.txt COPIA EL ARCHIVO MSTNOM INCLUYENDO TODOS LOS CHEKS
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, LOL)
        FileClose(1)

        OTRO = "MSTNOM" & LOL & ".TXT"

        FileOpen(3, La400.Text & OTRO, OpenMode.Random, , , 600)
        GA = 1
        LA = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            Exit Sub
        End If
        DDDS = 1
        Do
            If DDDS > LOF(3) / 600 Then
                GoTo 30
            End If
            FileGet(3, QS, DDDS, True)
            If Mid(QS, 5, 1) = "A" Or Mid(QS, 5, 1) = "I" Then
            Else
                Exit Do
            End If
            DDDS += 1
        Loop
        FileClose()
        Exit Sub

30:
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        ' The old backup is deleted first, because writing fewer records into an existing Random
        ' file would leave its later old records in place.
        GRI = Dir(La400.Text & "RESPALDO\MSTNOM" & LOL & ".TXT", FileAttribute.Normal)
        If GRI <> "" Then Kill(La400.Text & "RESPALDO\MSTNOM" & LOL & ".TXT")
        FileOpen(1, La400.Text & "RESPALDO\MSTNOM" & LOL & ".TXT", OpenMode.Random, , , 600)
        Do
            If GA > LOF(3) / 600 Then
                LA = 1
                FileClose()
                Exit Do
            End If
            FileGet(3, QS, GA, True)
            FilePut(1, QS, CInt(LA), True)
            LA += 1
            ProgressBar1.Value = GA
            GA += 1
        Loop
    End Sub
    ''' <summary>
    ''' Recomputes a total in each MSTNOM record. For each key it adds the 8-character amounts at
    ''' column 353 of the matching records in the NOM file, then writes the sum, formatted by
    ''' NUMEROS, to columns 227 to 234. Both files are walked once in step and REY never moves back,
    ''' so both must be in key order.
    ''' </summary>
    Private Sub aportaciones()
        Dim LOL As String
        Dim CONTA As String
        Dim ROS As String
        Dim LIS As Object
        Dim LOR, OR_Renamed As String
        Dim REY, FLO As Double
        Dim CLAVE4 As String
        Dim CANTIDAD, DIGITOS As Double
        Dim FILLER As String
        Dim CHA, CHE As String
        CHA = Space(600)
        CHE = Space(600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, LOL)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & LOL & ".TXT", OpenMode.Input)
        Input(1, ROS)
        FileClose(1)
        ' The last two characters of the value in FEDIA.TXT choose which NOM file is read.
        OR_Renamed = "NOM" & VB.Right(ROS, 2) & LOL & ".TXT"
        FileOpen(3, La400.Text & OR_Renamed, OpenMode.Random, , , 600)
        REY = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 6490
        End If
        LOR = "MSTNOM" & LOL & ".TXT"
        FileOpen(1, La400.Text & LOR, OpenMode.Random, , , 600)
        LIS = 1
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6490
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        Do
            If LIS > LOF(1) / 600 Then
                FileClose()
                Exit Do
            End If
            FileGet(1, CHA, LIS, True)
            CLAVE4 = Mid(CHA, 1, 4)
            GoTo 40
3660:
            ' Example: matching amounts 100.5 and 20 give 120.5, which is stored as 120.50
            ' right-aligned in 8 columns.
            CANTIDAD = FLO
            DIGITOS = 8
            NUMEROS(CONTA, CANTIDAD, DIGITOS)
            FILLER = CONTA
            Mid(CHA, 227, 8) = FILLER
            FilePut(1, CHA, CInt(LIS), True)
            ProgressBar1.Value = LIS
            LIS += 1
            GoTo 70
40:
            FLO = 0
            ' NOM records with a smaller key than the master's are skipped. The first larger one
            ' is left unread for the next master record, so it is compared again rather than lost.
            ' A master key with no match gets 0, stored as 0.00.
            Do
                If REY > LOF(3) / 600 Then
                    GoTo 3660
                End If
                FileGet(3, CHE, REY, True)
                If Mid(CHE, 1, 4) > CLAVE4 Then
                    GoTo 3660
                End If
                If Mid(CHE, 1, 4) = CLAVE4 Then
                Else
                    GoTo 3730
                End If
                FLO += Val(Mid(CHE, 353, 8))
3730:
                REY += 1
            Loop
70:
        Loop
6490:
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Formats RUT right-aligned in t characters with two decimals and returns it through IM. Str's
    ''' leading sign column is dropped, and a missing or one-digit fraction is completed. Examples
    ''' with t = 8: 7 gives 7.00 and 120.5 gives 120.50, both right-aligned; -5 gives 5.00 with the
    ''' first column replaced by a minus sign.
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(RUT)
        IM = VB.Right(IM, Len(IM) - 1)
        IM = VB.Right(Space(t) + IM, t)
        If Mid(IM, t - 2, 1) = "." Then
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = VB.Right(Space(t) + IM + "0", t)
        Else
            IM = VB.Right(Space(t) + IM + ".00", t)
        End If
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function
    ''' <summary>
    ''' Splits the 50-character text field (columns 6 to 27, 127 to 141 and 506 to 518) of each
    ''' MSTNOM record into three $-separated parts. Words split on spaces; a word of 2 or 3
    ''' characters joins the word after it, and a word of 4 or more closes a group. An empty or
    ''' 1-character word closes a group without being kept. The first group is part one, the second
    ''' part two, and later groups make part three; if part three is blank, part two moves there.
    ''' </summary>
    Private Sub CAMBIAR()
        Dim NUMCIA As String
        Dim SAN, REY, NOT_Renamed, TRAMO As String
        Dim ALTAS, OFS, ALTAS3 As Double
        Dim BAJA As String
        Dim CUA As Double
        Dim SQQ As Object
        Dim LSS As String
        Dim DIAS As Double
        Dim ALTAS5(45) As Object
        Dim ALTAS6(45) As Object
        Dim REFRI As String
        REFRI = Space(600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMCIA)
        FileClose(1)
        LSS = "MSTNOM" & NUMCIA & ".TXT"
        FileOpen(1, La400.Text & LSS, OpenMode.Random, , , 600)
        SQQ = 1
        If LOF(1) / 600 = 0 Then
            FileClose()
            Exit Sub
        End If
        ' Only record 1 is checked: if it already contains $, the file is taken as converted and
        ' nothing changes. After a conversion record 1 contains $, so the repeated call made
        ' through DURO12_Load1 at the end stops here.
        FileGet(1, REFRI, 1, True)
        REY = Mid(REFRI, 6, 22) + Mid(REFRI, 127, 15) + Mid(REFRI, 506, 13)
        For CUA = 1 To Len(REY)
            If Mid(REY, CUA, 1) = "$" Then
                FileClose()
                Exit Sub
            End If
        Next CUA
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        Do
            If SQQ > LOF(1) / 600 Then
                FileClose()
                Exit Do
            End If
            FileGet(1, REFRI, SQQ, True)
            REY = Mid(REFRI, 6, 22) + Mid(REFRI, 127, 15) + Mid(REFRI, 506, 13)
            DIAS = 0
            GoTo 100
90:
            ' A record that already holds a $ is left as it is. Any other record is rebuilt as
            ' part one, $, part two, $, part three, padded to 50 and cut back into the three
            ' column ranges. Example: AAAA BB CC DDDD EEEE becomes AAAA$BB CC DDDD$EEEE.
            If DIAS = 1 Then
            Else
                BAJA = VB.Left(Trim(ALTAS6(1)) + "$" + Trim(ALTAS6(2)) + "$" + Trim(SAN) + Space(50), 50)
                Mid(REFRI, 6, 22) = VB.Left(BAJA, 22)
                Mid(REFRI, 127, 15) = Mid(BAJA, 23, 15)
                Mid(REFRI, 506, 13) = VB.Right(BAJA, 13)
                FilePut(1, REFRI, CInt(SQQ), True)
            End If
            ProgressBar1.Value = SQQ
            SQQ += 1
            Continue Do
100:
            SAN = ""
            TRAMO = ""
            ALTAS = 1
            OFS = 1
            ALTAS3 = 1
            For CUA = 1 To Len(REY)
                If Mid(REY, CUA, 1) = "$" Then
                    DIAS = 1
                End If
                If Mid(REY, CUA, 1) = " " Then
                    ALTAS5(OFS) = Mid(REY, ALTAS, CUA - ALTAS)
                    OFS += 1
                    ALTAS = CUA + 1
                End If
            Next CUA
            ALTAS5(OFS) = Mid(REY, ALTAS, CUA - ALTAS)
            OFS += 1
            ALTAS = CUA + 1
            For CUA = 1 To OFS
                NOT_Renamed = ALTAS5(CUA)
                If Len(NOT_Renamed) = 2 Or Len(NOT_Renamed) = 3 Then
                    TRAMO = TRAMO + NOT_Renamed + " "
                Else
                    If Len(NOT_Renamed) > 2 Then
                        TRAMO = TRAMO + NOT_Renamed + " "
                    End If
                    ALTAS6(ALTAS3) = TRAMO
                    TRAMO = ""
                    ALTAS3 += 1
                End If
            Next CUA
            ALTAS6(1) = VB.Left(ALTAS6(1) & Space(25), 25)
            ALTAS6(2) = VB.Left(ALTAS6(2) & Space(25), 25)
            For CUA = 3 To ALTAS3
                SAN = SAN & ALTAS6(CUA)
            Next CUA
            SAN = VB.Left(SAN + Space(25), 25)
            If SAN = Space(25) Then
                SAN = ALTAS6(2)
                ALTAS6(2) = Space(25)
            End If
            GoTo 90
        Loop
        ' Reloads the list from the rewritten file before returning to the DURO12_Load1 call that
        ' started CAMBIAR; that call then carries on with its own load.
        DURO12_Load1(Me, New System.EventArgs())
    End Sub

    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Writes valrfc plus the MCIA value as a text file in the data folder, one line per record
    ''' with A in column 5. Lines are numbered from 1 over written lines only. Each holds, separated
    ''' by |, columns 28-37 with 124-126, the three $ parts reordered as part three, part one, part
    ''' two, and columns 501-505.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ACCT, REY, TRES As String
        Dim PTS, PERRO As Double
        Dim ba As Object
        Dim Archivo_Texto As String
        Dim AS2 As String
        ' MsgBox returns OK as 1, so AS2 holds 1 only when the user confirms.
        AS2 = MsgBox("GENERA ARCHIVO PARA VALIDAR RFC ", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxRight, "DESEA CONTINUAR.")
        If AS2 = CStr(1) Then
        Else
            FileClose()
            Exit Sub
        End If
        Dim DATO, DS As String
        Dim SEXO As Double
        Dim USO As String
        Dim MG As Double
        Dim SALE, BAJA, LINEA As String
        Dim ABA As Double
        Dim QS As String
        QS = Space(600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ACCT)
        FileClose(1)
        FileOpen(2, La400.Text & "valrfc" & ACCT & ".txt", OpenMode.Output)
        ABA = 1
        Archivo_Texto = "MSTNOM" & ACCT & ".TXT"
        FileOpen(1, La400.Text & Archivo_Texto, OpenMode.Random, , , 600)
        ba = 1
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
            Do
                If ba > LOF(1) / 600 Then
                    FileClose()
                    Exit Do
                End If
                FileGet(1, QS, ba, True)
                If Mid(QS, 5, 1) = "A" Then
                Else
                    GoTo 210
                End If
                USO = Mid(QS, 6, 22) + Mid(QS, 127, 15) + Mid(QS, 506, 13)
                SEXO = 1
                MG = 1
                ' Scans all 50 characters. The first $ ends part one (REY), the second ends part
                ' two (TRES), and part three (DS) runs from after the second $ to column 50.
                ' Example: AAAA$BB CC DDDD$EEEE gives SALE EEEE AAAA BB CC DDDD.
                Do
                    If Mid(USO, MG, 1) = "$" And SEXO = 1 Then
                        REY = Mid(USO, 1, MG - 1)
                        SEXO = 2
                        PTS = MG + 1
                    ElseIf Mid(USO, MG, 1) = "$" And SEXO = 2 Then
                        TRES = Mid(USO, PTS, MG - PTS)
                        SEXO = 3
                        PERRO = MG + 1
                    End If
                    MG += 1
                Loop While Not MG > 50
                If PERRO = 0 Then PERRO = 1
                DS = Mid(USO, PERRO, MG - PERRO)
                SALE = VB.Left(Trim(DS) + " " + Trim(REY) + " " + Trim(TRES) + Space(50), 50)
                BAJA = Mid(QS, 28, 10) + Mid(QS, 124, 3)
                DATO = Mid(QS, 501, 5)
                LINEA = Trim(Str(ABA)) + "|" + Trim(BAJA) + "|" + Trim(SALE) + "|" + Trim(DATO)
                PrintLine(2, LINEA)
                ABA += 1
                ProgressBar1.Value = ba
210:
                ba += 1
            Loop
        End If
        MsgBox("SE GENERO EL ARCHIVO valrfc" & ACCT & ".txt EN LA CARPETA " & La400.Text)
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Writes acumple plus the MCIA value, one line per record with A in column 5. Each line holds
    ''' the key, the reordered text field, the six-digit date at column 73, today's date, and the
    ''' whole years and leftover days between the two dates, separated by |.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim ACCT, REY, TRES As String
        Dim PTS, PERRO, ALTT, BAJAT As Double
        Dim ba As Object
        Dim Archivo_Texto As String
        Dim AS2 As String
        AS2 = MsgBox("GENERA ARCHIVO DE AÑOS CUMPLIDOS ", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxRight, "DESEA CONTINUAR.")
        If AS2 = CStr(1) Then
        Else
            FileClose()
            Exit Sub
        End If
        Dim DS As String
        Dim SEXO As Double
        Dim USO As String
        Dim MG As Double
        Dim SALE, LINEA As String
        Dim ABA As Double
        Dim BAJA, FECHAS, FECHA, DDIAS, BISIESTO As String
        Dim ALTA, ACUMDIAS, CUMPLIDOS, SOBRANTE, SERIE As Double
        Dim Enie, ANNOS, MESES, DIAS, FRACCION, DIAANNO, LA, RESTO As Double
        Dim QS As String
        QS = Space(600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ACCT)
        FileClose(1)
        FileOpen(2, La400.Text & "acumple" & ACCT & ".txt", OpenMode.Output)
        ABA = 1
        Archivo_Texto = "MSTNOM" & ACCT & ".TXT"
        FileOpen(1, La400.Text & Archivo_Texto, OpenMode.Random, , , 600)
        ba = 1
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
            Do
                If ba > LOF(1) / 600 Then
                    FileClose()
                    Exit Do
                End If
                FileGet(1, QS, ba, True)
                If Mid(QS, 5, 1) = "A" Then
                Else
                    GoTo 210
                End If
                USO = Mid(QS, 6, 22) + Mid(QS, 127, 15) + Mid(QS, 506, 13)
                SEXO = 1
                MG = 1
                Do
                    If Mid(USO, MG, 1) = "$" And SEXO = 1 Then
                        REY = Mid(USO, 1, MG - 1)
                        SEXO = 2
                        PTS = MG + 1
                    ElseIf Mid(USO, MG, 1) = "$" And SEXO = 2 Then
                        TRES = Mid(USO, PTS, MG - PTS)
                        SEXO = 3
                        PERRO = MG + 1
                    End If
                    MG += 1
                Loop While Not MG > 50
                If PERRO = 0 Then PERRO = 1
                DS = Mid(USO, PERRO, MG - PERRO)
                SALE = VB.Left(Trim(DS) + " " + Trim(REY) + " " + Trim(TRES) + Space(50), 50)
                BAJA = Mid(QS, 1, 4)
                FECHAS = Mid(QS, 73, 6)
                ' DateString is MM-dd-yyyy, so FECHA is rebuilt as day, month and two-digit year
                ' to match the field at column 73.
                FECHA = Mid(DateString, 4, 2) + Mid(DateString, 1, 2) + VB.Right(DateString, 2)
                DDIAS = FECHAS
                ' ALTA serves as a return selector for the shared date routine at 3200: 1 returns
                ' to 5460 for the stored date, and 2 returns to 5470 for today.
                ALTA = 1
                GoTo 3200
5460:
                ALTT = SERIE
                DDIAS = FECHA
                ALTA = 2
                GoTo 3200
5470:
                BAJAT = SERIE
3210:
                ' Whole years count 365.25 days each, and SOBRANTE is the days left over after
                ' them. Example: serials 800 apart give ACUMDIAS 801, CUMPLIDOS Int(801 / 365.25)
                ' = 2 and SOBRANTE 800 - 730 + 1 = 71.
                ACUMDIAS = Int(BAJAT - ALTT + 1)
                CUMPLIDOS = Int((BAJAT - ALTT + 1) / 365.25)
                SOBRANTE = Int(BAJAT - ALTT - Int(CUMPLIDOS * 365.25) + 1)
                LINEA = BAJA + "|" + SALE + "|" + FECHAS + "|" + FECHA + "|" + Str(CUMPLIDOS) + "|" + Str(SOBRANTE)
                PrintLine(2, LINEA)
                ABA += 1
                ProgressBar1.Value = ba
210:
                ba += 1
                Continue Do
3200:
                ' Turns a ddMMyy string into a day count: ANNOS is the day, MESES the month and
                ' DIAS the four-digit year. Two-digit years 00 to 25 go in century 20 and the rest
                ' in 19. FRACCION is 1 when the year divides by 4, which adds one day from March
                ' on.
                Enie = 0
                If VB.Right(DDIAS, 2) >= "00" And VB.Right(DDIAS, 2) <= "25" Then
                    BISIESTO = "20"
                Else
                    BISIESTO = "19"
                End If
                ANNOS = Val(Mid(DDIAS, 1, 2))
                MESES = Val(Mid(DDIAS, 3, 2))
                DIAS = Val(BISIESTO + VB.Right(DDIAS, 2))
                If DIAS / 4 > Int(DIAS / 4) Then
                    FRACCION = 0
                Else
                    FRACCION = 1
                End If
                DIAS -= 1
                MESES -= 1
                ' After the decrement, MESES counts the full months before the date, and Enie is
                ' the days in those months in a 365-day year. Example: March gives MESES 2 and
                ' Enie 59.
                If MESES = 1 Then
                    Enie = 31
                End If
                If MESES = 2 Then
                    Enie = 59
                End If
                If MESES = 3 Then
                    Enie = 90
                End If
                If MESES = 4 Then
                    Enie = 120
                End If
                If MESES = 5 Then
                    Enie = 151
                End If
                If MESES = 6 Then
                    Enie = 181
                End If
                If MESES = 7 Then
                    Enie = 212
                End If
                If MESES = 8 Then
                    Enie = 243
                End If
                If MESES = 9 Then
                    Enie = 273
                End If
                If MESES = 10 Then
                    Enie = 304
                End If
                If MESES = 11 Then
                    Enie = 334
                End If
                If MESES = 12 Then
                    Enie = 365
                End If
                If MESES = 0 Then
                    Enie = 0
                End If
                If FRACCION = 1 And MESES > 1 Then Enie += 1
                DIAANNO = Enie + ANNOS
                ' LA is (year - 1) / 4 left unrounded, so LA * 366 + RESTO * 365 equals 365 *
                ' (year - 1) plus (year - 1) / 4. Int drops the fraction only after the day of
                ' year is added. Example: with DIAS 4, LA is 1 and RESTO is 3, giving 366 + 1095 =
                ' 1461 days before the year.
                LA = DIAS / 4
                RESTO = DIAS - LA
                SERIE = LA * 366 + RESTO * 365 - 1
                SERIE = Int(SERIE + DIAANNO)
                If ALTA = 1 Then GoTo 5460
                If ALTA = 2 Then GoTo 5470
                If ALTA = 3 Then GoTo 3210
                Exit Do
            Loop
        End If
        MsgBox("SE GENERO EL ARCHIVO acumple" & ACCT & ".txt EN LA CARPETA " & La400.Text)
        ProgressBar1.Visible = False
    End Sub

    Private Sub La400_Click(sender As Object, e As EventArgs) Handles La400.Click

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
