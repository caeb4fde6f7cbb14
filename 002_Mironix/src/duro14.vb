' Shows a period-selection form and fills Text1 and Text2 with a period's start and end dates as
' DDMMYY. On load it sizes and colors the form from text files under the path read from PATH5.TXT,
' and works out the dates from a serial day number. That number comes either from today's date or
' from the number saved in RECORD3.TXT, shifted by the step saved in RECORD4.TXT. Command3 and
' Command4, or PageUp and PageDown in Text1, write a step of 1 or 2 and reload the dates. Command2
' runs RUTINA1, which copies the NOM file's records that match the entered period and codes into
' the MOVNOM file, resets the RECORD files and shows duro20 when something was copied. Dates pass
' through FECHAS, SEMANA and SEMANA1, and amounts written back to files pass through NUMEROS as
' fixed-width text.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class duro14
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Layout of one control as captured by SaveSizes; ResizeControls multiplies these values by
    ''' the ratio of the current client size to the saved one.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure
    ''' <summary>
    ''' Filled from index 1 in the order Controls enumerates them, and slot 0 is never filled. That
    ''' order must stay the same between SaveSizes and ResizeControls, or the saved sizes land on
    ''' the wrong controls.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client width and height at the time SaveSizes ran; these are the denominators of the scale
    ''' ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single
    ''' <summary>
    ''' Snapshots every control's bounds and font size plus the client area, as the base that
    ''' ResizeControls scales from. It has to run once the controls exist and before any resize,
    ''' which duro14_Load arranges.
    ''' </summary>
    Private Sub SaveSizes()
        Dim ctl As Windows.Forms.Control
        Dim c As Short
        ' One extra slot, so indices 1 to Count are valid for a counter that starts at 1.
        ReDim m_ControlPositions(0 To Controls.Count)
        c = 1
        For Each ctl In Controls
            ' Save the control size.
            With m_ControlPositions(c)
                ' A property that throws leaves its field at zero, and the loop goes on to the
                ' next control.
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            c = c + 1
        Next
        ' Save the form's size.
        m_FormWid = ClientRectangle.Width
        m_FormHgt = ClientRectangle.Height
    End Sub
    ''' <summary>
    ''' Scales each control's position, size and font by the current client area over the saved one.
    ''' For example, a client width of 600 against a saved 400 gives a ratio of 1.5, so a control
    ''' saved at Left 20 moves to 30 and a width of 100 becomes 150.
    ''' </summary>
    Private Sub ResizeControls()
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub
        Dim ctl As Windows.Forms.Control
        Dim i As Short
        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        ' A minimized form has an empty client area, which would give ratios of zero and collapse
        ' every control.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        ' Get the form's current scale factors.
        wid_ratio = ClientRectangle.Width / m_FormWid
        hgt_ratio = ClientRectangle.Height / m_FormHgt
        ' Position the controls.
        i = 1
        For Each ctl In Controls
            ' Lets pending messages run between controls while the layout is redone.
            Windows.Forms.Application.DoEvents()
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed
                ctl.Width = wid_ratio * .Width_Renamed
                ' ComboBox heights are left as they are; only their position, width and font
                ' follow the ratios.
                If TypeOf ctl Is Windows.Forms.ComboBox Then
                Else
                    ctl.Height = hgt_ratio * .Height_Renamed
                End If
                ' Font size follows only the height ratio, so a form stretched sideways keeps its
                ' text size.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next
    End Sub
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Call ResizeControls()
    End Sub
    ''' <summary>
    ''' Validates both dates, then splits the NOM file's records. Those that match the period and
    ''' the department, group or Text5 filters are appended to the MOVNOM file, and the rest are
    ''' copied to the GRABA file. Unless RECORD1.TXT holds 1, the NOM file is then replaced by the
    ''' GRABA file, and SALDOS may run. Nothing is processed while MOVNOM already holds records.
    ''' </summary>
    Private Sub RUTINA()
        Dim A1 As Double
        Dim DR As String
        Dim HA As Double
        Dim DI As String
        Dim LI As Double
        Dim I As Double
        Dim AC As Double
        Dim RU1 As String
        Dim RU As String
        Dim UP As String
        Dim totalt As Double
        Dim CLAVE As String
        Dim DEP As String
        Dim IND As String
        Dim LOQ As String
        Dim NG As String
        Dim DF As String
        Dim DF1 As String
        Dim DI1 As String
        Dim NUII As Double
        Dim FECAUXI As String
        Dim IND2 As Double
        Dim DEP2 As String
        Dim FUM1 As Double
        Dim FUM As String
        Dim FINICIAL1 As String
        Dim NUM As Double
        Dim NUI As Double
        Dim UP1 As Double
        Dim NOMBR1 As String
        Dim FIA As String
        Dim FECAUXF As String
        Dim W1 As String
        Dim W2 As String
        Dim NUMGRUPO As String
        Dim FECAUX As String

        FIA = Text1.Text
        ' FECHAS sets NUII to 0 for a valid date and clears the string it is given, which is why a
        ' local copy is passed rather than the text box.
        Call FECHAS(FIA, NUII)
        If NUII = 0 Then
        Else
            MsgBox("La fecha Inicial esta incorrecta")
            Text1.Focus()
            GoTo OP2
        End If
        FIA = Text2.Text
        Call FECHAS(FIA, NUII)
        If NUII = 0 Then
        Else
            MsgBox("La fecha Final esta incorrecta")
            Text2.Focus()
            GoTo OP2
        End If
        ' With StringIsFixedLength set, FileGet and FilePut move as many characters as the string
        ' holds, so these lengths must match the 150 and 600 record lengths given to FileOpen.
        Dim reg As String = New String(Chr(32), 150)
        Dim reg1 As String = New String(Chr(32), 600)
        Dim STD5 As String = New String(Chr(32), 150)
        Dim STA As String = New String(Chr(32), 600)
        Dim STA1 As String = New String(Chr(32), 600)
        ' MCIA.TXT gives the suffix RU1 that picks this set's data files. RECORD1.TXT gives AC,
        ' which decides at the end whether the NOM file is rewritten, and GRUPO.TXT gives LI,
        ' which enables group selection.
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\MCIA.TXT", OpenMode.Input)
        Input(1, RU1)
        FileClose(1)
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD1.TXT", OpenMode.Input)
        Input(1, AC)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, LI)
        FileClose(1)
        ' File 4 holds 150-character department records; it stays open for both the lookup below
        ' and the group scan.
        FileOpen(4, La400.Text & "MSTDEP" & RU1 & ".TXT", OpenMode.Random, , , 150)
        ' A blank Text4, or 00, skips the department lookup.
        If Text4.Text = "" Or Text4.Text = "00" Then
        Else
            DEP2 = Text4.Text
            ' Binary search on the two characters at position 4, which assumes the file is sorted
            ' on them. The probe starts at the last record, and the step NUM starts at the record
            ' count and halves on each pass. It gives up once the step drops below 0.01. With 8
            ' records and a smaller code, the probes go 8, 4, 2 and so on.
            FUM1 = LOF(4) / 150
            NUM = CType(FUM1, String)
B102:
            If FUM1 < 1 Then FUM1 = 1
            If FUM1 > LOF(4) / 150 Then
                HA = 1
                GoTo OP1
            End If
            FileGet(4, reg, FUM1, True)
            If NUM < 0.01 Then
                HA = 1
                GoTo OP1
            End If
            NUM = CType(NUM / 2, String)
            FINICIAL1 = Mid(reg, 4, 2)
            FUM = Mid(reg, 4, 2)
            ' This is a string comparison, so codes must be zero-padded to two characters for both
            ' the ordering and the equality; a Text4 of 5 never equals a stored 05.
            If FUM > DEP2 Then
                FUM1 = Int(FUM1 - NUM + 0.5)
            ElseIf FUM < DEP2 Then
                FUM1 = Int(FUM1 + NUM + 0.5)
            Else
                GoTo SE1
            End If
            GoTo B102
SE1:
            DEP = Mid(reg, 12, 15)
            IND2 = Val(Mid(reg, 132, 2))
OP1:
            ' HA marks a failed lookup, from either the range check or the exhausted step. The
            ' message is shown and the whole run is abandoned.
            If HA = 1 Then
                HA = 0
                MsgBox("El Departamento no Existe.")
                GoTo OP2
            End If
        End If
        FECAUXF = Text1.Text
        FECAUX = Text2.Text
        NUMGRUPO = Text3.Text
        IND = Text4.Text
        ' Text5 is padded or cut to two characters, and Text6 is right-aligned in eight.
        LOQ = Strings.Left(Text5.Text & "  ", 2)
        CLAVE = Strings.Right("        " & Text6.Text, 8)
        FileOpen(1, La400.Text & "FEDIA" & RU1 & ".TXT", OpenMode.Input)
        Input(1, RU)
        FileClose(1)
        ' Holds up to 100 department codes collected for a group; REGI(0) stays unused.
        Const UPR As Double = 100
        Dim REGI(0 To UPR) As String
        I = 1
        FileOpen(1, La400.Text & "MOVNOM" & RU1 & ".TXT", OpenMode.Random, , , 600)
        ' Any record already in MOVNOM stops the run with the message at B10.
        If LOF(1) / 600 = 0 Then
            FileClose(1)
        Else
            FileClose(1)
            GoTo B10
        End If
        ' Group 00 counts as no group.
        If NUMGRUPO = "00" Then NUMGRUPO = ""
        NG = NUMGRUPO
        DF = FECAUXF
        DI = DF
        ' DDMMYY becomes YYMMDD so that dates compare correctly as strings: 150324 turns into
        ' 240315. DF and UP keep the typed DDMMYY forms for the exact-match tests.
        DI1 = Strings.Right(DF, 2) & Mid(DF, 3, 2) & Strings.Left(DF, 2)
        FECAUXI = DF
        UP = FECAUX
        DI = UP
        DF1 = Strings.Right(UP, 2) & Mid(UP, 3, 2) & Strings.Left(UP, 2)
        FECAUXF = UP
        ' With groups enabled (LI not zero) and a group given, the code at position 4 of every
        ' department whose positions 6 and 7 equal the group goes into REGI. W1 then stays empty,
        ' which sends each record to the list check at B104.
        If LI = 0 Then
        Else
            If NG = "" Then
                GoTo B101
            End If
            NUMGRUPO = Strings.Right("00" & NUMGRUPO, 2)
            NUI = 1
            Do While NUI <= LOF(4) / 150
                FileGet(4, STD5, NUI, True)
                If Mid(STD5, 6, 2) = NUMGRUPO Then
                    REGI(I) = Mid(STD5, 4, 2)
                    DR = Mid(STD5, 12, 40)
                    I = I + 1
                End If
                NUI = NUI + 1
            Loop
            GoTo B103
        End If
B101:
        W1 = IND
        W2 = LOQ
        ' W1 is the department code right-aligned in two characters, so a blank Text4 gives two
        ' spaces and 00 stays 00. W2 is the Text5 code in two characters.
        W1 = Strings.Right("  " & W1, 2)
        If W2 = "" Then W2 = "  "
        W2 = Strings.Left(W2 & "  ", 2)
B103:
        NOMBR1 = "NOM" & Strings.Right(RU, 2) & RU1 & ".TXT"
        ' File 1 is the source NOM file, named from the last two characters of the FEDIA value.
        ' File 2 receives unmatched records from record 1 upward, and file 3 gets matched ones
        ' appended after MOVNOM's last record.
        FileOpen(1, La400.Text & NOMBR1, OpenMode.Random, , , 600)
        UP1 = 1
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        FileOpen(2, La400.Text & "GRABA" & RU1 & ".TXT", OpenMode.Random, , , 600)
        FUM1 = 1
        FileOpen(3, La400.Text & "MOVNOM" & RU1 & ".TXT", OpenMode.Random, , , 600)
        NUM = LOF(3) / 600 + 1
        UP1 = 1
B105:
        ' Main loop over the NOM records, driven by GoTo. Each record ends at PR11 or PR15, and
        ' both return through SC108, which advances UP1 and comes back here.
        If UP1 > LOF(1) / 600 Then GoTo CAL16
        FileGet(1, reg1, UP1, True)
        ' The record's start date at position 6 and end date at position 12 are turned into
        ' YYMMDD, like DI1 and DF1.
        FECAUXI = Mid(reg1, 6, 6)
        FECAUXF = Mid(reg1, 12, 6)
        FECAUXI = Strings.Right(FECAUXI, 2) & Mid(FECAUXI, 3, 2) & Strings.Left(FECAUXI, 2)
        FECAUXF = Strings.Right(FECAUXF, 2) & Mid(FECAUXF, 3, 2) & Strings.Left(FECAUXF, 2)
        ' W1 picks the test. 00 accepts any record whose period lies inside the entered range, and
        ' a blank W1 needs the exact period. A code needs the exact typed dates plus the
        ' department at position 191, and also the Text5 code at 489 when one is given. An empty
        ' W1 checks against the group list. With a range of 010324 to 310324, a record for 150324
        ' to 210324 passes the 00 test (240315 >= 240301 and 240321 <= 240331) but fails the blank
        ' one.
        If W1 = "00" Then GoTo SS104
        If W1 = "  " Then GoTo SS105
        GoTo SB104
SS104:
        If FECAUXI >= DI1 And FECAUXF <= DF1 Then
            GoTo SC107
        End If
        GoTo B108
SS105:
        If FECAUXI = DI1 And FECAUXF = DF1 Then
            GoTo SC107
        End If
        GoTo B108
SB104:
        If W1 = "" Then GoTo B104
        If W2 = "  " Then GoTo SB105
        GoTo B106
SB105:
        If Mid(reg1, 6, 6) = DF And Mid(reg1, 12, 6) = UP And Mid(reg1, 191, 2) = W1 Then
            GoTo SC107
        End If
        GoTo B108
B106:
        If Mid(reg1, 6, 6) = DF And Mid(reg1, 12, 6) = UP And Mid(reg1, 191, 2) = W1 And Mid(reg1, 489, 2) = W2 Then
            GoTo SC107
        End If
        GoTo B108
B104:
        totalt = I - 1
        ' A record that matches none of the collected codes, or meets an empty list, falls through
        ' to B108 as unmatched.
        For A1 = 1 To totalt
            If Mid(reg1, 6, 6) = DF And Mid(reg1, 12, 6) = UP And Mid(reg1, 191, 2) = REGI(A1) Then
                GoTo SC107
            End If
        Next A1
B108:
        GoTo PR11
SC107:
        GoTo PR15
SC108:
        ProgressBar1.Value = UP1
        UP1 = UP1 + 1
        GoTo B105
PR11:
        STA = reg1
        ' Unmatched records go to GRABA in their original order, starting at record 1.
        FilePut(2, STA, FUM1, True)
        FUM1 = FUM1 + 1
        GoTo SC108
CAL16:
        ' AC = 1 leaves the NOM file untouched and skips SALDOS. Otherwise every file is closed so
        ' that the NOM file can be deleted and replaced by GRABA, which holds only the unmatched
        ' records.
        If AC = 1 Then
            GoTo SB102
        End If
        FileClose()
        Kill(La400.Text & NOMBR1)
        Rename(La400.Text & "GRABA" & RU1 & ".TXT", La400.Text & NOMBR1)
SB102:
        If AC = 1 Then
            FileClose()
            GoTo B109
        End If
        GoTo SB103
PR15:
        STA1 = reg1
        ' Matched records are appended to MOVNOM, one after another.
        FilePut(3, STA1, NUM, True)
        NUM = NUM + 1
        GoTo SC108
SB103:
        ' SALDOS runs only when the last two characters of the FEDIA value equal those of
        ' DateString, which are the current year's last two digits.
        If Strings.Right(RU, 2) = Strings.Right(DateString, 2) Then Call SALDOS()
B109:
        FileClose()
        GoTo OP2
' Reached only when MOVNOM already had records at the start.
B10:
        MsgBox("Existe Nomina en Proceso.Favor de Acumularla")
        FileClose()
OP2:
        FileClose()
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Writes 0 to RECORD1.TXT, runs RUTINA1 and closes the form; RUTINA1 resets the RECORD files
    ''' itself on most paths.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        RUTINA1()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes step 1 to RECORD4.TXT and reruns duro14_LOAD1, which applies the step at OP55 to the
    ''' day it starts from.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose()
        duro14_LOAD1(Me, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Writes step 2 to RECORD4.TXT and reruns duro14_LOAD1, which moves to the day after the
    ''' stored one.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose()
        duro14_LOAD1(Me, New System.EventArgs())
    End Sub
    Private Sub COMMAND5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reads the base path from PATH5.TXT into La400, which prefixes every data file name. It then
    ''' scales the form by the two factors in SIZE.TXT and centers it on the primary screen.
    ''' </summary>
    Private Sub duro14_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ALTO As Double
        Dim ANCHO As Double
        Dim ALTO1 As Double
        Dim ANCHO1 As Double
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\PATH5.TXT", OpenMode.Input)
        Dim AC As String
        Input(1, AC)
        FileClose()
        La400.Text = AC
        Me.AutoSize = True
        ' Sizes are saved before the client size changes, so the Resize raised by the new
        ' ClientSize scales the controls and fonts by the same factors.
        Call SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, ALTO1)
        Input(1, ANCHO1)
        FileClose(1)
        ' ALTO1 and ANCHO1 multiply the current outer height and width, and the products become
        ' the client size.
        ALTO = Me.Height * ALTO1
        ANCHO = Me.Width * ANCHO1
        Me.ClientSize = New System.Drawing.Size(ANCHO, ALTO)
        ' Each coordinate is half the screen minus half the form.
        ALTO = Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        ANCHO = Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(ANCHO, ALTO)
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' Colors the form from COLOR.TXT and fills Text1 and Text2 with a period's start and end
    ''' dates. The work runs on a serial day number. That number comes from today's date when
    ''' RECORD3.TXT holds 0, or else from the stored number, and it is shifted by the RECORD4.TXT
    ''' step. The end day is written back to RECORD3.TXT.
    ''' </summary>
    Private Sub duro14_LOAD1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim GRUA As String
        Dim TEBB As Double
        Dim TFN As Double
        Dim TFB As Double
        Dim TIN As Double
        Dim TDED As Double
        Dim TECL As Double
        Dim TEFO As Double
        Dim TEBD As Double
        Dim COB As String
        Dim COFN As Double
        Dim COV As Double
        Dim FUM As Double
        Dim NUMSEM As Double
        Dim WA As Double
        Dim M1 As Double
        Dim DIAA As Double
        Dim IND As Double
        Dim NUM As Double
        Dim J1 As Double
        Dim NUME As Double
        Dim COF As Double
        Dim CON As Double
        Dim COA As Double
        Dim FIN As Double
        Dim FIN1 As Double
        Dim FIN2 As Double
        Dim DIF As Double
        Dim SC As Double
        Dim SDD1 As Double
        Dim SE1 As Double
        Dim SDIS As String
        Dim SS As Double
        Dim ANO1 As Double
        Dim SA0 As Double
        Dim SAO As Double
        Dim SAB1 As Double
        Dim SAN1 As Double
        Dim SDT1 As Double
        Dim SDIAS As Double
        Dim SB1 As Double
        Dim SJ1 As Double
        Dim SM1 As Double
        Dim SJ2 As Double
        Dim SD1 As Double
        Dim DIA As String
        Dim MES As String
        Dim ANIO As String
        Dim FECAUXF As String
        Dim FECAUX As String

        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\PATH5.TXT", OpenMode.Input)
        Input(1, GRUA)
        FileClose()
        La400.Text = GRUA
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT holds eight OLE color numbers in a fixed order. Only the form's back color,
        ' the labels' back and fore colors and the text boxes' back and fore colors are applied
        ' here.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, TEBB)
        Input(1, TFN)
        Input(1, TFB)
        Input(1, TIN)
        Input(1, TDED)
        Input(1, TECL)
        Input(1, TEFO)
        Input(1, TEBD)
        FileClose(1)
        Me.BackColor = ColorTranslator.FromOle(TEBB)
        Label1.BackColor = ColorTranslator.FromOle(TIN)
        Label1.ForeColor = ColorTranslator.FromOle(TDED)
        Label2.BackColor = ColorTranslator.FromOle(TIN)
        Label2.ForeColor = ColorTranslator.FromOle(TDED)
        Label3.BackColor = ColorTranslator.FromOle(TIN)
        Label3.ForeColor = ColorTranslator.FromOle(TDED)
        Label4.BackColor = ColorTranslator.FromOle(TIN)
        Label4.ForeColor = ColorTranslator.FromOle(TDED)
        Label5.BackColor = ColorTranslator.FromOle(TIN)
        Label5.ForeColor = ColorTranslator.FromOle(TDED)
        Label6.BackColor = ColorTranslator.FromOle(TIN)
        Label6.ForeColor = ColorTranslator.FromOle(TDED)
        Text1.BackColor = ColorTranslator.FromOle(TECL)
        Text1.ForeColor = ColorTranslator.FromOle(TEFO)
        Text2.BackColor = ColorTranslator.FromOle(TECL)
        Text2.ForeColor = ColorTranslator.FromOle(TEFO)
        Text3.BackColor = ColorTranslator.FromOle(TECL)
        Text3.ForeColor = ColorTranslator.FromOle(TEFO)
        Text4.BackColor = ColorTranslator.FromOle(TECL)
        Text4.ForeColor = ColorTranslator.FromOle(TEFO)
        Text5.BackColor = ColorTranslator.FromOle(TECL)
        Text5.ForeColor = ColorTranslator.FromOle(TEFO)
        Text6.BackColor = ColorTranslator.FromOle(TECL)
        Text6.ForeColor = ColorTranslator.FromOle(TEFO)
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\MCIA.TXT", OpenMode.Input)
        Input(1, COB)
        FileClose(1)
        ' COFN is the weekday index (0 DOMINGO to 6 SABADO, as SEMANA numbers them) that the
        ' period is aligned to. A nonzero COV selects 14-day periods; zero selects 7-day ones.
        FileOpen(1, La400.Text & "PERIOD" & COB & ".TXT", OpenMode.Input)
        Input(1, COFN)
        FileClose(1)
        FileOpen(1, La400.Text & "SEMANA" & COB & ".TXT", OpenMode.Input)
        Input(1, COV)
        FileClose(1)
        ' FUM is the stored serial day. NUMSEM is the step: 1 moves back, 2 moves forward, and any
        ' other value means no shift.
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD3.TXT", OpenMode.Input)
        Input(1, FUM)
        FileClose(1)
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD4.TXT", OpenMode.Input)
        Input(1, NUMSEM)
        FileClose(1)
        ' A stored day skips the calculation from today and goes straight to the step at OP55.
        If FUM = 0 Then
        Else
            GoTo OP27
        End If
        GoTo OP
OP27:
        GoTo OP55
' Shows the dates, selects Text1's text and stores the end day, so the next load and step work
' from it.
OP70:
        Text1.Text = FECAUXF
        Text2.Text = FECAUX
        Text1.Focus()
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)

        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD3.TXT", OpenMode.Output)

        PrintLine(1, FUM)
        FileClose()
        Exit Sub
OP:
        WA = 1
        M1 = 1
        ' DateString is MM-dd-yyyy, so the day, month and year are read from positions 4, 1 and 7.
        DIAA = Val(Mid(DateString, 4, 2))
        IND = Val(Mid(DateString, 1, 2))
        NUM = Val(Strings.Right(DateString, 4))
        If DIAA = 0 Then Exit Sub
        J1 = NUM
        NUME = IND
        COF = IND

        ' CON flags a year divisible by 4 as a leap year.
        If NUM / 4 > Int(NUM / 4) Then
            CON = 0
        Else
            CON = 1
        End If
        NUM = NUM - 1
        IND = IND - 1
        ' COA counts the days before the month. IND was lowered by one, so for March IND is 2 and
        ' COA is 59, plus 1 in a leap year.
        If IND = 1 Then COA = 31
        If IND = 2 Then COA = 59
        If IND = 3 Then COA = 90
        If IND = 4 Then COA = 120
        If IND = 5 Then COA = 151
        If IND = 6 Then COA = 181
        If IND = 7 Then COA = 212
        If IND = 8 Then COA = 243
        If IND = 9 Then COA = 273
        If IND = 10 Then COA = 304
        If IND = 11 Then COA = 334
        If IND = 12 Then COA = 365
        If IND = 0 Then COA = 0
        If CON = 1 And IND > 1 Then COA = COA + 1
        ' The serial day is Int(earlier years * 365.25 - 1 + day of year). FIN1 and FIN2 split the
        ' earlier years into a fractional quarter at 366 days and the rest at 365. For 03-15-2024,
        ' NUM 2023 and FIN 75 give Int(738900.75 - 1 + 75) = 738974.
        FIN = COA + DIAA
        FIN1 = NUM / 4
        FIN2 = NUM - FIN1
        FUM = (FIN1 * 366) + (FIN2 * 365) - 1
        FUM = Int(FUM + FIN)
        SEMANA(SC, FUM, SDD1, SE1, SDIS, SS)
        SEMANA1(ANO1, FUM, SA0, SAO, SAB1, SAN1, SDT1, SDIAS, SB1, SJ1, SM1, SJ2, SD1)

        ' SEMANA1 sets J1 and J2 only inside its month ranges, so they are zeroed after each call
        ' to keep stale values out of the next one.
        SJ1 = 0
        SJ2 = 0
        ' Moves FUM back to the latest day on or before it whose weekday is COFN. 738974 is
        ' weekday 5, so with COFN 1 DIF is 4 and FUM becomes 738970. When DIF is negative, the
        ' weekly branch subtracts 7 more and falls into OP30, where the weekday now equals COFN
        ' and DIF comes out 0.
        If COV <> 0 Then GoTo OP30
        SEMANA(SC, FUM, SDD1, SE1, SDIS, SS)
        DIF = SE1 - COFN
        SE1 = SE1 - DIF
        If DIF < 0 Then
            FUM = FUM - DIF - 7
        Else
            FUM = FUM - DIF
            GoTo OP55
        End If
OP30:
        SEMANA(SC, FUM, SDD1, SE1, SDIS, SS)
        DIF = SE1 - COFN
        SE1 = SE1 - DIF
        ' The 14-day branch goes back a further 14 days rather than 7.
        If DIF < 0 Then
            FUM = FUM - DIF - 14
        Else
            FUM = FUM - DIF
        End If
OP55:
        ' Step 1 goes 13 days back for 7-day periods (the end minus 6 is this period's start, and
        ' 7 more is the previous one) and 27 days for 14-day periods. Step 2 moves to the next
        ' day. NUMSEM is cleared only here in memory; RECORD4.TXT is reset by RUTINA1.
        If COV <> 0 Then GoTo OP56
        If NUMSEM = 1 Then
            NUMSEM = 0
            FUM = FUM - 13
        End If
        If NUMSEM = 2 Then
            NUMSEM = 0
            FUM = FUM + 1
        End If
        GoTo OP57
OP56:
        If NUMSEM = 1 Then
            NUMSEM = 0
            FUM = FUM - 27
        End If
        If NUMSEM = 2 Then
            NUMSEM = 0
            FUM = FUM + 1
        End If
OP57:
        ' FUM is the period start at this point. Its date is taken first, then FUM is advanced 6
        ' or 13 days to the end day, which is what gets stored.
        If COV <> 0 Then GoTo OP81
        SEMANA1(ANO1, FUM, SA0, SAO, SAB1, SAN1, SDT1, SDIAS, SB1, SJ1, SM1, SJ2, SD1)
        SJ1 = 0
        SJ2 = 0
        FUM = FUM + 6
        GoTo OP15
OP81:
        SEMANA1(ANO1, FUM, SA0, SAO, SAB1, SAN1, SDT1, SDIAS, SB1, SJ1, SM1, SJ2, SD1)
        SJ1 = 0
        SJ2 = 0
        FUM = FUM + 13
OP15:
        ' Str puts a leading space before a positive number. It is cut off, the value is padded to
        ' two digits, and the year is ANO1 + SAO reduced to its last two digits.
        DIA = Strings.Right("00" + Strings.Right(Str(SD1), Len(Str(SD1)) - 1), 2)
        MES = Strings.Right("00" + Strings.Right(Str(SM1), Len(Str(SM1)) - 1), 2)
        ANIO = Strings.Right("00" + Strings.Right(Str(ANO1 + SAO), 2), 2)
        FECAUXF = DIA & MES & ANIO
        ' A second conversion, at the end day, for Text2.
        SEMANA1(ANO1, FUM, SA0, SAO, SAB1, SAN1, SDT1, SDIAS, SB1, SJ1, SM1, SJ2, SD1)
        SJ1 = 0
        SJ2 = 0
        DIA = Strings.Right("00" + Strings.Right(Str(SD1), Len(Str(SD1)) - 1), 2)
        MES = Strings.Right("00" + Strings.Right(Str(SM1), Len(Str(SM1)) - 1), 2)
        ANIO = Strings.Right("00" + Strings.Right(Str(ANO1 + SAO), 2), 2)
        FECAUX = DIA & MES & ANIO
        GoTo OP70
    End Sub
    ''' <summary>
    ''' Enter checks Text1 through FECHAS on a copy, then moves to Text2 with its text selected, or
    ''' reports the error and reselects Text1.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim NUMC As Double
        Dim FIA As String
        If KeyAscii = 13 Then
            FIA = Text1.Text
            Call FECHAS(FIA, NUMC)
            If NUMC = 0 Then
                Text2.Focus()
                Text2.SelectionStart = 0
                Text2.SelectionLength = Len(Text2.Text)
            Else
                MsgBox("La fecha Inicial esta incorrecta")
                Text1.Focus()
                Text1.SelectionStart = 0
                Text1.SelectionLength = Len(Text1.Text)
            End If
        End If
        ' Writing KeyAscii back lets the handler change the typed character; a value of zero marks
        ' the key as handled, so it is dropped.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Works the same as Text1's handler, for the end date, and moves on to Text3.
    ''' </summary>
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim NUMC2 As Double
        Dim FIA As String
        If KeyAscii = 13 Then
            FIA = Text2.Text
            Call FECHAS(FIA, NUMC2)
            If NUMC2 = 0 Then
                Text3.Focus()
                Text3.SelectionStart = 0
                Text3.SelectionLength = Len(Text3.Text)
            Else
                MsgBox("La fecha Final esta incorrecta")
                Text2.Focus()
                Text2.SelectionStart = 0
                Text2.SelectionLength = Len(Text2.Text)
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves focus along the entry order Text3, Text4, Text5, Text6, then Command2.
    ''' </summary>
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text4.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text5.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text6.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Command2.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Takes every MOVNOM record with a nonzero amount and finds the MSTNOM master record with the
    ''' same first four characters. It adds the amounts at 155, 107, 409 and 345 to the master
    ''' fields at 187, 195, 211 and 243. The master field at 227 is replaced by itself minus the
    ''' amount at 353.
    ''' </summary>
    Private Sub SALDOS()
        Dim RU2 As String
        Dim REGAUX As String
        Dim KK As String
        Dim GD2 As String
        Dim CN1 As Double
        Dim K As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim K3 As Double
        Dim I1 As Double
        Dim J As Double
        Dim N As Double
        Dim TOT3 As Double
        Dim TOT4 As Double
        Dim TOT5 As Double
        Dim TOT1 As Double
        Dim TOT2 As Double
        Dim TOT22 As Double
        Dim TOT11 As Double
        Dim TOT6 As Double
        Dim TOT7 As Double
        Dim TOT8 As Double
        Dim UP As Double
        Dim NUI1 As Double
        Dim DP12 As String
        Dim NOMBR1 As String
        Dim NUMERO As Double
        Dim NUMERO1 As Double
        Dim NUM002 As String
        Dim XX0 As String
        Dim XX1 As String
        Dim XX2 As String
        Dim XX3 As String
        Dim XX4 As String
        Dim QAT4 As String
        Dim QAT3 As String
        Dim QAT2 As String
        Dim QAT1 As String
        Dim QAT As String
        Dim QATO As String
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\MCIA.TXT", OpenMode.Input)
        Input(1, RU2)
        FileClose(1)
        Dim regi As String = New String(Chr(32), 72)
        Dim regi1 As String = New String(Chr(32), 600)
        Dim regi2 As String = New String(Chr(32), 600)
        ' Reads the six 9-character fields of the first 72-character record; QAT decides below
        ' whether N is kept.
        FileOpen(1, La400.Text & "PERCEA" & RU2 & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, regi, 1, True)
        FileClose()
        QAT4 = Mid(regi, 1, 9)
        QAT3 = Mid(regi, 13, 9)
        QAT2 = Mid(regi, 25, 9)
        QAT1 = Mid(regi, 37, 9)
        QAT = Mid(regi, 49, 9)
        QATO = Mid(regi, 61, 9)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & RU2 & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
            UP = 1
            NUI1 = 1
            DP12 = "      "
            NOMBR1 = "MSTNOM" & RU2 & ".TXT"
            FileOpen(2, La400.Text & NOMBR1, OpenMode.Random, , , 600)
            UP = 1
            ' Movement records are 600 characters long, and amounts are read with Val, which gives
            ' 0 for blank text.
            Do While UP <= LOF(1) / 600
                FileGet(1, regi1, UP, True)
                TOT5 = Val(Mid(regi1, 345, 8))
                TOT4 = Val(Mid(regi1, 353, 8))
                TOT3 = Val(Mid(regi1, 409, 8))
                TOT2 = Val(Mid(regi1, 155, 12))
                TOT1 = Val(Mid(regi1, 107, 12))
                ' A record whose amounts are all zero is skipped without touching the master.
                If TOT5 = 0 And TOT4 = 0 And TOT3 = 0 And N = 0 And TOT2 = 0 And TOT1 = 0 Then
                    GoTo OP15
                End If
                If Strings.Left(QAT, 5) = "PREST" Then
                Else
                    N = 0
                End If
                ' Binary search on the first four characters of the MSTNOM records, so that file
                ' must be sorted on them. It starts at the last record with step J equal to the
                ' record count and halves J on each pass. K1 carries the fractional position and K
                ' its whole part. When J drops below 0.01, the key counts as absent and the
                ' movement is skipped.
                KK = Strings.Left(regi1, 4)
                K = LOF(2) / 600
                K1 = LOF(2) / 600
                K2 = Int(K1)
                K3 = K1 - K2 + 1
                I1 = K
                J = K1
XAD1:
                ' Clamps the probe into the file's record range before reading.
                If K < 1 Then K = 1
                If K > LOF(2) / 600 Then K = LOF(2) / 600
                FileGet(2, regi2, K, True)
                If J < 0.01 Then GoTo FAL1
                REGAUX = regi2
                I1 = I1 / 2
                J = J / 2
                GD2 = Mid(REGAUX, 1, 4)
                If GD2 > KK Then
                    K = K - I1
                    K1 = K1 - J
                    K = Int(K1)
                    K2 = Int(K1)
                    K3 = K1 - K2 + 1
                ElseIf GD2 < KK Then
                    K = K + I1
                    K1 = K1 + J
                    K = Int(K1)
                    K2 = Int(K1)
                    K3 = K1 - K2 + 1
                Else
                    GoTo fal2
                End If
                GoTo XAD1
fal2:
                TOT22 = Val(Mid(REGAUX, 187, 8))
                TOT11 = Val(Mid(REGAUX, 195, 8))
                TOT6 = Val(Mid(REGAUX, 211, 8))
                TOT7 = Val(Mid(REGAUX, 227, 8))
                TOT8 = Val(Mid(REGAUX, 243, 8))
                ' Each result is rendered by NUMEROS as an 8-character field with two decimals and
                ' written over the same positions. The record then goes back to the position where
                ' it was found.
                NUMERO = TOT22 + TOT2 - N
                NUMERO1 = 8
                Call NUMEROS(NUM002, NUMERO, NUMERO1)
                XX0 = NUM002
                NUMERO = TOT11 + TOT1
                NUMERO1 = 8
                Call NUMEROS(NUM002, NUMERO, NUMERO1)
                XX1 = NUM002
                NUMERO = TOT6 + TOT3
                NUMERO1 = 8
                Call NUMEROS(NUM002, NUMERO, NUMERO1)
                XX2 = NUM002
                NUMERO = TOT7 - TOT4
                NUMERO1 = 8
                Call NUMEROS(NUM002, NUMERO, NUMERO1)
                XX3 = NUM002
                NUMERO = TOT8 + TOT5
                NUMERO1 = 8
                Call NUMEROS(NUM002, NUMERO, NUMERO1)
                XX4 = NUM002
                ' A result at or below zero is stored as .00 rather than as a negative amount.
                If TOT7 - TOT4 <= 0 Then XX3 = "     .00"
                Mid(REGAUX, 187, 8) = XX0
                Mid(REGAUX, 195, 8) = XX1
                Mid(REGAUX, 211, 8) = XX2
                Mid(REGAUX, 227, 8) = XX3
                Mid(REGAUX, 243, 8) = XX4
                regi2 = REGAUX
                FilePut(2, regi2, K, True)
                CN1 = 1
' Both labels lead to the progress update; a missing master record leaves no change behind.
FAL1:
OP15:
                ProgressBar1.Value = UP
                UP = UP + 1
            Loop
            FileClose()
        End If
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Up (38) reselects Text1 and Down (40) moves to Text2. PageUp (33) and PageDown (34) step the
    ''' period through Command3 and Command4.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 33 Then Call Command3_Click(Command3, New System.EventArgs())
        If KeyCode = 34 Then Call Command4_Click(Command4, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' The arrow keys move focus between neighbouring boxes and select their text.
    ''' </summary>
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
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
        If KeyCode = 40 Then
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
        If KeyCode = 40 Then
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
        If KeyCode = 40 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub
    ''' <summary>
    ''' Down on the last box stays on Text6 and reselects its text.
    ''' </summary>
    Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
        If KeyCode = 40 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same date checks, department lookup and filters as RUTINA. Matched NOM records are
    ''' copied into MOVNOM and the NOM file is left as it was. Ending through OP2 resets RECORD1,
    ''' RECORD3 and RECORD4 to 0, so the next load works out the period from today. It also opens
    ''' duro20 when at least one record was copied.
    ''' </summary>
    Private Sub RUTINA1()

        Dim A1 As Double
        Dim DR As String
        Dim HA As Double
        Dim DI As String
        Dim LI As Double
        Dim I As Double
        Dim AC As Double
        Dim RU1 As String
        Dim RU As String
        Dim UP As String
        Dim totalt As Double
        Dim CLAVE As String
        Dim DEP As String
        Dim IND As String
        Dim LOQ As String
        Dim NG As String
        Dim DF As String
        Dim DF1 As String
        Dim DI1 As String
        Dim NUII As Double
        Dim FECAUXI As String
        Dim IND2 As Double
        Dim DEP2 As String
        Dim FUM1 As Double
        Dim FUM As String
        Dim FINICIAL1 As String
        Dim NUM As Double
        Dim NUI As Double
        Dim UP1 As Double
        Dim NOMBR1 As String
        Dim MAT3 As Double
        Dim FIA As String
        Dim FECAUXF As String
        Dim W1 As String
        Dim W2 As String
        Dim NUMGRUPO As String
        Dim FECAUX As String

        FIA = Text1.Text
        Call FECHAS(FIA, NUII)
        If NUII = 0 Then
        Else
            MsgBox("La fecha Inicial esta incorrecta")
            Text1.Focus()
            GoTo OP2
        End If
        FIA = Text2.Text
        Call FECHAS(FIA, NUII)
        If NUII = 0 Then
        Else
            MsgBox("La fecha Final esta incorrecta")
            Text2.Focus()
            GoTo OP2
        End If
        Dim reg As String = New String(Chr(32), 150)
        Dim reg1 As String = New String(Chr(32), 600)
        Dim STD5 As String = New String(Chr(32), 150)
        Dim STA As String = New String(Chr(32), 600)
        Dim STA1 As String = New String(Chr(32), 600)
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\MCIA.TXT", OpenMode.Input)
        Input(1, RU1)
        FileClose(1)
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD1.TXT", OpenMode.Input)
        Input(1, AC)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, LI)
        FileClose(1)
        FileOpen(4, La400.Text & "MSTDEP" & RU1 & ".TXT", OpenMode.Random, , , 150)
        ' Same sorted-file lookup on MSTDEP as in RUTINA; a missing department aborts through OP2.
        If Text4.Text = "" Or Text4.Text = "00" Then
        Else
            DEP2 = Text4.Text
            FUM1 = LOF(4) / 150
            NUM = CType(FUM1, String)
B102:
            If FUM1 < 1 Then FUM1 = 1
            If FUM1 > LOF(4) / 150 Then
                HA = 1
                GoTo OP1
            End If
            FileGet(4, reg, FUM1, True)
            If NUM < 0.01 Then
                HA = 1
                GoTo OP1
            End If
            NUM = CType(NUM / 2, String)
            FINICIAL1 = Mid(reg, 4, 2)
            FUM = Mid(reg, 4, 2)
            If FUM > DEP2 Then
                FUM1 = Int(FUM1 - NUM + 0.5)
            ElseIf FUM < DEP2 Then
                FUM1 = Int(FUM1 + NUM + 0.5)
            Else
                GoTo SE1
            End If
            GoTo B102
SE1:
            DEP = Mid(reg, 12, 15)
            IND2 = Val(Mid(reg, 132, 2))
OP1:
            If HA = 1 Then
                HA = 0
                MsgBox("El Departamento no Existe.")
                GoTo OP2
            End If
        End If
        FECAUXF = Text1.Text
        FECAUX = Text2.Text
        NUMGRUPO = Text3.Text
        IND = Text4.Text
        LOQ = Strings.Left(Text5.Text & "  ", 2)
        CLAVE = Strings.Right("        " & Text6.Text, 8)
        FileOpen(1, La400.Text & "FEDIA" & RU1 & ".TXT", OpenMode.Input)
        Input(1, RU)
        FileClose(1)
        Const UPR As Double = 100
        ' Up to 100 group department codes, filled from index 1.
        Dim REGI(0 To UPR) As String
        I = 1
        FileOpen(1, La400.Text & "MOVNOM" & RU1 & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose(1)
        Else
            FileClose(1)
            GoTo B10
        End If
        If NUMGRUPO = "00" Then NUMGRUPO = ""
        NG = NUMGRUPO
        DF = FECAUXF
        DI = DF
        DI1 = Strings.Right(DF, 2) & Mid(DF, 3, 2) & Strings.Left(DF, 2)
        FECAUXI = DF
        UP = FECAUX
        DI = UP
        DF1 = Strings.Right(UP, 2) & Mid(UP, 3, 2) & Strings.Left(UP, 2)
        FECAUXF = UP
        If LI = 0 Then
        Else
            If NG = "" Then
                GoTo B101
            End If
            NUMGRUPO = Strings.Right("00" & NUMGRUPO, 2)
            NUI = 1
            Do While NUI <= LOF(4) / 150
                FileGet(4, STD5, NUI, True)
                If Mid(STD5, 6, 2) = NUMGRUPO Then
                    REGI(I) = Mid(STD5, 4, 2)
                    DR = Mid(STD5, 12, 40)
                    I = I + 1
                End If
                NUI = NUI + 1
            Loop
            GoTo B103
        End If
B101:
        W1 = IND
        W2 = LOQ
        W1 = Strings.Right("  " & W1, 2)
        If W2 = "" Then W2 = "  "
        W2 = Strings.Left(W2 & "  ", 2)
B103:
        NOMBR1 = "NOM" & Strings.Right(RU, 2) & RU1 & ".TXT"
        FileOpen(1, La400.Text & NOMBR1, OpenMode.Random, , , 600)
        UP1 = 1
        ' An empty NOM file returns here, before OP2, so the RECORD files are not reset and duro20
        ' is not shown.
        If LOF(1) / 600 = 0 Then
            FileClose()
            Exit Sub
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text & "MOVNOM" & RU1 & ".TXT", OpenMode.Random, , , 600)
        ' MOVNOM was checked empty above, so copied records start at record 1.
        NUM = LOF(3) / 600 + 1
        UP1 = 1
B105:
        If UP1 > LOF(1) / 600 Then
            FileClose()
            GoTo OP2
        End If
        FileGet(1, reg1, UP1, True)
        FECAUXI = Mid(reg1, 6, 6)
        FECAUXF = Mid(reg1, 12, 6)
        FECAUXI = Strings.Right(FECAUXI, 2) & Mid(FECAUXI, 3, 2) & Strings.Left(FECAUXI, 2)
        FECAUXF = Strings.Right(FECAUXF, 2) & Mid(FECAUXF, 3, 2) & Strings.Left(FECAUXF, 2)
        ' Same W1 dispatch as in RUTINA. Here a match goes to PR11 to be copied, and a miss goes
        ' straight on to the next record.
        If W1 = "00" Then GoTo SS104
        If W1 = "  " Then GoTo SS105
        GoTo SB104
SS104:
        If FECAUXI >= DI1 And FECAUXF <= DF1 Then
            GoTo SC107
        End If
        GoTo B108
SS105:
        If FECAUXI = DI1 And FECAUXF = DF1 Then
            GoTo SC107
        End If
        GoTo B108
SB104:
        If W1 = "" Then GoTo B104
        If W2 = "  " Then GoTo SB105
        GoTo B106
SB105:
        If Mid(reg1, 6, 6) = DF And Mid(reg1, 12, 6) = UP And Mid(reg1, 191, 2) = W1 Then
            GoTo SC107
        End If
        GoTo B108
B106:
        If Mid(reg1, 6, 6) = DF And Mid(reg1, 12, 6) = UP And Mid(reg1, 191, 2) = W1 And Mid(reg1, 489, 2) = W2 Then
            GoTo SC107
        End If
        GoTo B108
B104:
        totalt = I - 1
        For A1 = 1 To totalt
            If Mid(reg1, 6, 6) = DF And Mid(reg1, 12, 6) = UP And Mid(reg1, 191, 2) = REGI(A1) Then
                GoTo SC107
            End If
        Next A1
B108:
        GoTo SC108
SC107:
        GoTo PR11
SC108:
        ProgressBar1.Value = UP1
        UP1 = UP1 + 1
        GoTo B105
PR11:
        STA1 = reg1
        ' Position 499 of each copied record is set to a space before it is written.
        Mid(STA1, 499, 1) = " "
        FilePut(3, STA1, NUM, True)
        NUM = NUM + 1
        ' MAT3 records that a copy happened; it decides whether duro20 is shown.
        MAT3 = 1
        GoTo SC108
B10:
        MsgBox("Existe Nomina en Proceso.Favor de Acumularla")
        FileClose()
' Reached on every path except the empty-NOM exit: invalid date, missing department, busy MOVNOM,
' or the end of the loop.
OP2:
        FileClose()
        ProgressBar1.Visible = False
        ' RECORD1 gets the string 0, and RECORD3 and RECORD4 get the number 0; Input reads both
        ' back as 0.
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)

        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, System.IO.Directory.GetCurrentDirectory & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        If MAT3 = 1 Then
            duro20.ShowDialog()
            duro20.Close()
        End If

    End Sub
    ''' <summary>
    ''' Checks that FIA is six characters of DDMMYY with a day from 01 to 31 and a month from 01 to
    ''' 12. It rejects a 31st in April, June, September or November and any February day above 29,
    ''' in any year. The fields are rebuilt as two-digit strings so that string order follows
    ''' numeric order, and non-digits read by Val become 00 and fail. C comes back 0 when the date
    ''' is valid, 1 otherwise, and a valid FIA is cleared.
    ''' </summary>
    Public Function FECHAS(ByRef FIA As String, ByRef C As Double) As Object
        Dim DIA As String
        Dim MES As String
        Dim ANO As String
        Dim NDIA As Short
        Dim NMES As Short
        Dim NANO As Short
        NDIA = Val(Strings.Left(FIA, 2))
        NMES = Val(Mid(FIA, 3, 2))
        NANO = Val(Strings.Right(FIA, 2))
        DIA = Str(NDIA)
        DIA = Strings.Right(DIA, Len(DIA) - 1)
        DIA = Strings.Right("00" & DIA, 2)
        MES = Str(NMES)
        MES = Strings.Right(MES, Len(MES) - 1)
        MES = Strings.Right("00" & MES, 2)
        ANO = Str(NANO)
        ANO = Strings.Right(ANO, Len(ANO) - 1)
        ANO = Strings.Right("00" & ANO, 2)
        ' The length is checked after parsing, so 1503240 fails here even though its fields parse.
        If Len(FIA) <> 6 Then
            C = 1
        ElseIf DIA > "31" Or DIA < "01" Or MES > "12" Or MES < "01" Or ANO < "00" Then
            C = 1
        ElseIf (MES = "04" Or MES = "06" Or MES = "09" Or MES = "11") And DIA = "31" Then
            C = 1
        ElseIf DIA > "29" And MES = "02" Then
            C = 1
        Else
            FIA = ""
            C = 0
        End If
    End Function
    ''' <summary>
    ''' Splits a serial day DT into whole weeks C and a weekday E1 from 0 to 6. It names the weekday
    ''' in DIS, from DOMINGO to SABADO, and sets s to 10 * E1 + 8. 738974 gives C 105567, E1 5,
    ''' VIERNES and s 58. For a negative DT, E1 falls outside 0 to 6, and DIS and s keep their
    ''' earlier values.
    ''' </summary>
    Public Function SEMANA(ByRef C As Object, ByRef DT As Object, ByRef DD1 As Object, ByRef E1 As Object, ByRef DIS As String, ByRef s As Object) As Object
        C = Int(DT / 7)
        DD1 = C * 7
        E1 = Int(CDbl(DT - DD1))
        If E1 = 0 Then
            DIS = "DOMINGO"
            s = 8
        End If
        If E1 = 1 Then
            DIS = "LUNES"
            s = 18
        End If
        If E1 = 2 Then
            DIS = "MARTES"
            s = 28
        End If
        If E1 = 3 Then
            DIS = "MIERCOLES"
            s = 38
        End If
        If E1 = 4 Then
            DIS = "JUEVES"
            s = 48
        End If
        If E1 = 5 Then
            DIS = "VIERNES"
            s = 58
        End If
        If E1 = 6 Then
            DIS = "SABADO"
            s = 68
        End If
    End Function
    ''' <summary>
    ''' Turns a serial day DT back into a date: D1 is the day, M1 the month, and A1 + AO the year.
    ''' DT1 is the serial of the day before 1 January, counting every fourth year as 366 days, and
    ''' DIAS is the day of the year. B1 flags a leap year when A1 + AO is a multiple of 4. For
    ''' 738974 this gives A1 2023, DT1 738899, DIAS 75 in a leap year, so month 3 and day 75 - 60 =
    ''' 15.
    ''' </summary>
    Public Function SEMANA1(ByRef A1 As Double, ByRef DT As Double, ByRef A0 As Double, ByRef AO As Double, ByRef AB1 As Double, ByRef AN1 As Double, ByRef DT1 As Double, ByRef DIAS As Double, ByRef B1 As Double, ByRef J1 As Double, ByRef M1 As Double, ByRef J2 As Double, ByRef D1 As Double) As Object
        A1 = Int(DT / 365.25)
        ' AO comes out as 1 for every DT, because a number is never below its Int.
        If DT / 365.25 >= A1 Then
            AO = 1
        Else
            AO = 0
        End If
        AB1 = Int(A1 / 4)
        AN1 = A1 - AB1
        DT1 = AB1 * 366 + AN1 * 365 - 1
        DIAS = DT - DT1
        If (A1 + AO) / 4 > Int((A1 + AO) / 4) Then
            B1 = 0
        Else
            B1 = 1
        End If
        If B1 = 1 Then
            If DIAS >= 1 And DIAS <= 31 Then J1 = 1
            If DIAS >= 32 And DIAS <= 60 Then J1 = 2
            If DIAS >= 61 And DIAS <= 91 Then J1 = 3
            If DIAS >= 92 And DIAS <= 121 Then J1 = 4
            If DIAS >= 122 And DIAS <= 152 Then J1 = 5
            If DIAS >= 153 And DIAS <= 182 Then J1 = 6
            If DIAS >= 183 And DIAS <= 213 Then J1 = 7
            If DIAS >= 214 And DIAS <= 244 Then J1 = 8
            If DIAS >= 245 And DIAS <= 274 Then J1 = 9
            If DIAS >= 275 And DIAS <= 305 Then J1 = 10
            If DIAS >= 306 And DIAS <= 335 Then J1 = 11
            If DIAS >= 336 And DIAS <= 366 Then J1 = 12
        Else
            If DIAS >= 1 And DIAS <= 31 Then J1 = 1
            If DIAS >= 32 And DIAS <= 59 Then J1 = 2
            If DIAS >= 60 And DIAS <= 90 Then J1 = 3
            If DIAS >= 91 And DIAS <= 120 Then J1 = 4
            If DIAS >= 121 And DIAS <= 151 Then J1 = 5
            If DIAS >= 152 And DIAS <= 181 Then J1 = 6
            If DIAS >= 182 And DIAS <= 212 Then J1 = 7
            If DIAS >= 213 And DIAS <= 243 Then J1 = 8
            If DIAS >= 244 And DIAS <= 273 Then J1 = 9
            If DIAS >= 274 And DIAS <= 304 Then J1 = 10
            If DIAS >= 305 And DIAS <= 334 Then J1 = 11
            If DIAS >= 335 And DIAS <= 365 Then J1 = 12
            ' Day 366 of a non-leap year rolls over to 1 January of the next year.
            If DIAS = 366 Then
                J1 = 1
                J2 = 0
                DIAS = 1
                A1 = A1 + 1
            End If
        End If
        M1 = J1
        J1 = J1 - 1
        ' J2 counts the days before month M1, one more after February in a leap year; D1 is the
        ' remainder.
        If J1 = 1 Then J2 = 31
        If J1 = 2 Then J2 = 59
        If J1 = 3 Then J2 = 90
        If J1 = 4 Then J2 = 120
        If J1 = 5 Then J2 = 151
        If J1 = 6 Then J2 = 181
        If J1 = 7 Then J2 = 212
        If J1 = 8 Then J2 = 243
        If J1 = 9 Then J2 = 273
        If J1 = 10 Then J2 = 304
        If J1 = 11 Then J2 = 334
        If J1 = 12 Then J2 = 365
        If J1 = 0 Then J2 = 0
        If B1 = 1 And J1 > 1 Then J2 = J2 + 1
        D1 = DIAS - J2
    End Function
    ''' <summary>
    ''' Writes RUT into IM as right-aligned text T1 characters wide, with two decimals. Str's
    ''' leading space or minus is dropped and the text is padded. Then a trailing 0 or .00 is added,
    ''' depending on where the point sits. 1234.5 gives " 1234.50" and 100 gives "  100.00".
    ''' </summary>
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double) As Object
        IM = Str(RUT)
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(T1) & IM, T1)
        ' A point two places from the end already has two decimals, and one place from the end
        ' needs a single 0.
        If Mid(IM, T1 - 2, 1) = "." Then
        ElseIf Mid(IM, T1 - 1, 1) = "." Then
            IM = Strings.Right(Space(T1) & IM & "0", T1)
        Else
            IM = Strings.Right(Space(T1) & IM & ".00", T1)
        End If
        ' A negative value gets its minus in the first column, so -5 becomes "-   5.00".
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function
End Class
