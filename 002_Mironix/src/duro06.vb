' Builds a report from fixed-width random-access text files: it picks the records of a date range,
' optionally filtered by department, employee-key prefix or department group, and totals their
' amount columns per employee and overall. It also rescales its controls whenever the form is
' resized. The two Load handlers read a base directory from PATH5.TXT into La400, which every
' later file path is built on. They then apply colours and size from files in that directory and
' fill the date and option combos. The Enter and arrow-key handlers move focus through the fields,
' checking the department by binary search and the dates with FECHAS. Command6 stores mode 3 in
' RECORD1.TXT and calls EXCEL1_Click, which copies the matching records into the working file
' NOMAS, looks up each employee and sends results to DATOS.TXT, DATOS.DBF or List1, with NUMEROS
' and NUMEROS1 formatting each amount.
Partial Public Class duro06

    ''' <summary>
    ''' Baseline geometry and font size of one control. SaveSizes captures it once, so
    ''' ResizeControls always scales from these values and successive resizes do not compound.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    ''' <summary>
    ''' Filled from index 1 in the order Controls enumerates, with element 0 left empty.
    ''' ResizeControls matches entries to controls by position, so the set and order of controls
    ''' must not change after SaveSizes runs.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType

    ''' <summary>
    ''' Client width when SaveSizes ran; the divisor of every horizontal ratio.
    ''' </summary>
    Private m_FormWid As Single


    ''' <summary>
    ''' Client height when SaveSizes ran; divides both vertical positions and font sizes.
    ''' </summary>
    Private m_FormHgt As Single

    Private Sub SaveSizes()

        ' ReDim with Controls.Count as upper bound gives Count + 1 slots, so starting at index 1
        ' still leaves one slot for each control.
        ReDim m_ControlPositions(Me.Controls.Count)
        Dim i As Short = 1
        Dim Ctrl As System.Windows.Forms.Control

        For Each Ctrl In Controls
            ' A control whose position or font cannot be read is skipped instead of stopping the
            ' loop. On Error GoTo 0 after the With restores normal error handling before the next
            ' control.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = Ctrl.Left
                .Top_Renamed = Ctrl.Top
                .Width_Renamed = Ctrl.Width
                .Height_Renamed = Ctrl.Height
                .FontSize = Ctrl.Font.SizeInPoints
            End With
            On Error GoTo 0
            i = CShort(i + 1)

        Next

        ' The client area, not the outer size, is stored because ResizeControls divides
        ' ClientRectangle by these values.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height

    End Sub

    Private Sub ResizeControls()
        ' A minimized form has a near-zero client area; scaling to it would shrink every control
        ' and font, so the layout is left untouched.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Dim i As Short
        Dim Ctrl As System.Windows.Forms.Control
        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        ' Example: saved client 800 x 600 and current 1200 x 900 give both ratios 1.5, so a
        ' control saved at Left 100 moves to 150.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt

        i = 1
        ' Walks Controls in the same order as SaveSizes, so index i keeps pointing at this
        ' control's saved entry.
        For Each Ctrl In Controls

            'just ignore the error no change in left, top, width, heigth and/or font size
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                Ctrl.Left = CInt(wid_ratio * .Left_Renamed)
                Ctrl.Top = CInt(hgt_ratio * .Top_Renamed)
                Ctrl.Width = CInt(wid_ratio * .Width_Renamed)
                'ignore the error if no change in width of combo-box
                If Not TypeOf (Ctrl) Is System.Windows.Forms.ComboBox Then
                    ' Only controls that are not a ComboBox get a scaled height; a standard
                    ' ComboBox takes its height from its font, which is scaled next.
                    Ctrl.Height = CInt(hgt_ratio * .Height_Renamed)
                End If
                ' Font size follows the height ratio only: 8.25 pt at ratio 1.5 becomes 12.375 pt.
                ' Any failure here is skipped like the others.
                Ctrl.Font = New Font(Ctrl.Font.Name, hgt_ratio * .FontSize, Ctrl.Font.Style, Ctrl.Font.Unit)
            End With
            On Error GoTo 0
            i = CShort(i + 1)
        Next Ctrl
    End Sub

    ''' <summary>
    ''' Runs on every resize, including the one caused by setting ClientSize in duro06_Load after
    ''' the baseline was saved.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub



    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles command40.Click
        Dim X1 As String
        Dim t As Integer
        X1 = "CALC.EXE"
        t = 0
        ' Passes the name CALC.EXE and 0 to ShellandWait.
        ShellandWait(X1, t)

    End Sub

    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        ' Output mode truncates RECORD1.TXT, and 3 is written as its only value. EXCEL1_Click
        ' reads it back as REG, so this button always runs the mode that fills List1 and writes
        ' salaries to the master file.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
        Call EXCEL1_Click()
    End Sub

    Private Sub duro06_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RUTA As String
        ' PATH5.TXT in the current directory holds the prefix that every data file name is
        ' appended to directly, so it must end with a path separator.
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, RUTA)
        FileClose()
        La400.Text = RUTA
        Me.AutoSize = True
        ' The baseline has to be recorded before ClientSize changes below, so the resize that
        ' follows scales the controls from the designed layout.
        Call SaveSizes()
        ' SIZE.TXT holds two factors in this order: the first scales the height, the second the
        ' width.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input) : Dim A As Double, B As Double, C As Double, D As Double
        Input(1, D)
        Input(1, B)
        FileClose(1)
        ' Example: outer size 600 x 400 with B 1.25 and D 1.5 gives a client area of 750 x 600.
        ' The outer size is multiplied but the client size is set, so the borders are added on
        ' top.
        A = Me.Height * D
        C = Me.Width * B
        Me.ClientSize = New System.Drawing.Size(CInt(C), CInt(A))
        ' Centres the form on the primary screen: on 1920 x 1080 a form 760 wide and 640 high
        ' lands at (580, 220).
        A = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        C = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(CInt(C), CInt(A))
        Me.AutoSize = False

    End Sub

    ''' <summary>
    ''' Second Load handler; it rereads PATH5.TXT itself, so it works whichever Load handler runs
    ''' first.
    ''' </summary>
    Private Sub duro06_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RUTA, MCIA, FNAC As String
        Dim J, J1 As Double
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, RUTA)
        FileClose()
        Me.La400.Text = RUTA
        ' Hidden until EXCEL1_Click shows it while it walks the files.
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT lists OLE colour numbers in the order read below; FromOle takes each as a
        ' 0x00BBGGRR value.
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
        Dim CO41, CO51, CO52, CO61, CO62, CO71, CO72, CO81, CO91 As Double
        Input(1, CO91)
        Input(1, CO81)
        Input(1, CO71)
        Input(1, CO62)
        Input(1, CO61)
        Input(1, CO52)
        Input(1, CO51)
        Input(1, CO41)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO91))
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO81))
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO71))
        ' All labels share one back/fore pair and all input fields (combos and text boxes)
        ' another.
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        label7.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        label7.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO62))
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO61))
        Combo3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO52))
        Combo3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO51))
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO52))
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO51))
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO52))
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO51))
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO52))
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO51))
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO52))
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO51))
        Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(CO52))
        Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CO51))

        Combo1.Items.Clear() : Combo2.Items.Clear() : Combo3.Items.Clear() : Combo4.Items.Clear()
        ' MCIA.TXT holds the company code that is part of every per-company file name, such as
        ' FEDIA plus code plus .TXT.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input) : Input(1, MCIA) : FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" & MCIA & ".TXT", OpenMode.Input) : Input(1, FNAC) : FileClose(1)


        ' Items are DDMMYY dates on the first of each month, with the last two characters of FNAC
        ' as the year: FNAC ending in 24 gives 010324 for March.
        Combo1.Items.Add("0101" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0102" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0103" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0104" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0105" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0106" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0107" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0108" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0109" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0110" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0111" + Strings.Right(FNAC, 2))
        Combo1.Items.Add("0112" + Strings.Right(FNAC, 2))
        ' DateString starts with the two-digit current month and characters 3-4 of each item are
        ' its month, so the loop stops on the current month; in March J ends at 2.
        For J = 0 To Combo1.Items.Count - 1
            If Mid(CType(Combo1.Items(CInt(J)), String), 3, 2) = Strings.Left(DateString, 2) Then Exit For
        Next J
        Combo1.Text = CType(Combo1.Items(CInt(J)), String)

        ' Last day of each month; February is always 29, which FECHAS accepts in any year.
        Combo2.Items.Add("3101" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("2902" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3103" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3004" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3105" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3006" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3107" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3108" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3009" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3110" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3011" + Strings.Right(FNAC, 2))
        Combo2.Items.Add("3112" + Strings.Right(FNAC, 2))
        For J = 0 To Combo2.Items.Count - 1
            If Mid(CType(Combo2.Items(CInt(J)), String), 3, 2) = Strings.Left(DateString, 2) Then Exit For
        Next J
        Combo2.Text = CType(Combo2.Items(CInt(J)), String)

        ' Read as TA in EXCEL1_Click: A prints every record, each employee's subtotal and a blank
        ' line; T prints only one line per employee.
        Combo3.Items.Add("A")
        Combo3.Items.Add("T")
        Combo3.Text = CType(Combo3.Items(0), String)
        ' N keeps the stored worked days; S rescales them by the department's pay-period days in
        ' EXCEL1_Click.
        Combo4.Items.Add("S")
        Combo4.Items.Add("N")
        Combo4.Text = CType(Combo4.Items(0), String)


        ' GRUPO.TXT holds 0 when groups are not used; then the group field Text2 is disabled and
        ' the Enter and arrow handlers skip it.
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input) : Input(1, J1) : FileClose(1)
        If J1 = 0 Then Text2.Enabled = False
        Combo1.Focus()
    End Sub

    Private Sub COMBO3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' GRUPO.TXT is read again on every keystroke, so the focus order always follows its
        ' current value.
        Dim J As Double : FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input) : Input(1, J) : FileClose(1)
        If KeyAscii = 13 Then
            ' Enter goes to the department field when groups are off, otherwise to the group
            ' field.
            If KeyAscii = 13 And J = 0 Then Text3.Focus() Else Text2.Focus()
        End If
        ' The typed character is handed back unchanged, so keys other than Enter still reach the
        ' combo.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Dim DEP, MCIA, DD8, DEP1 As String : Dim J5 As Double
            Dim DIM8 As String = New String(" ", 150)
            ' On Enter the department is checked against the department file before focus moves
            ' on.
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input) : Input(1, MCIA) : FileClose(1)
            ' 150-byte records with the department code in columns 4-5; the binary search below
            ' only works if they are sorted ascending by that code.
            FileOpen(3, Me.La400.Text + "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
            ' Pads the entry to two digits: 5 becomes 05.
            DEP = Strings.Right("00" + Text3.Text, 2)
            Dim CARRY, BOTELLA As Double
            ' BOTELLA is the record probed and CARRY the step; both start at the record count.
            BOTELLA = LOF(3) / 150 : CARRY = BOTELLA
            ' Binary search. Example with 8 records and the code in record 3: probe 8 (step
            ' becomes 4, too high) goes to 4, probe 4 (step 2, too high) goes to 2, probe 2 (step
            ' 1, too low) goes to Int(3.5) = 3, which matches.
            Do While True
                If BOTELLA < 1 Then BOTELLA = 1
                If BOTELLA > LOF(3) / 150 Then J5 = 1 : GoTo 100
                FileGet(3, DIM8, CLng(BOTELLA), True)
                ' The step halves on each probe; once it drops below 0.01 the search stops and the
                ' department counts as missing.
                If CARRY < 0.01 Then J5 = 1 : GoTo 100 Else CARRY = CARRY / 2
                DD8 = Mid(DIM8, 4, 2) : DEP1 = Mid(DIM8, 4, 2)
                ' String comparison matches numeric order only because both codes are exactly two
                ' digits.
                If DD8 > DEP Then BOTELLA = Int(BOTELLA - CARRY + 0.5) : GoTo 200
                If DD8 < DEP Then BOTELLA = Int(BOTELLA + CARRY + 0.5) : GoTo 200
                Exit Do
200:
            Loop

100:        If J5 = 1 Then J5 = 0 : MsgBox("El Departamento no existe.") : Text3.Focus() : GoTo 300
            Text4.Focus()
300:
        End If
        ' FileClose without a number closes every open file number, including #3; it runs after
        ' any key, not only Enter.
        FileClose()

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim CU As Double
        If KeyAscii = 13 Then
            ' The extra parentheses pass a copy of the text, so FECHAS clearing its argument on
            ' success leaves the combo unchanged.
            Call FECHAS((Combo1.Text), CU)
            ' A valid start date moves on to the end date; otherwise a message appears and focus
            ' stays here.
            If CU = 0 Then Combo2.Focus() Else MsgBox("La fecha Inicial esta incorrecta") : Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
        Dim ADMSALARIO As Object
        Dim CU As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Call FECHAS((Combo2.Text), CU)
            ' A valid end date moves focus to Command6, which starts the report.
            If CU = 0 Then Command6.Focus() Else MsgBox("La fecha Final esta incorrecta") : Combo2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
        ' Key codes 38 and 40 are Up and Down. Each KeyUp handler moves focus one field up or down
        ' and selects all its text so typing replaces it.
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort((eventArgs.KeyData \ &H10000))
        Dim J As Double : FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input) : Input(1, J) : FileClose(1)
        If J = 1 Then
            ' Up on Combo3 stays put, as it is the top of the chain; Down goes to the group field
            ' when groups are on.
            If KeyCode = 38 Then Combo3.Focus() : Combo3.SelectionStart = 0 : Combo3.SelectionLength = Len(Combo3.Text) : Exit Sub
            If KeyCode = 40 Then Text2.Focus() : Text2.SelectionStart = 0 : Text2.SelectionLength = Len(Text2.Text) : Exit Sub
        Else
            If KeyCode = 38 Then Combo3.Focus() : Combo3.SelectionStart = 0 : Combo3.SelectionLength = Len(Combo3.Text) : Exit Sub
            If KeyCode = 40 Then Text3.Focus() : Text3.SelectionStart = 0 : Text3.SelectionLength = Len(Text3.Text) : Exit Sub

        End If
    End Sub

    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort((eventArgs.KeyData \ &H10000))

        If KeyCode = 38 Then Combo3.Focus() : Combo3.SelectionStart = 0 : Combo3.SelectionLength = Len(Combo3.Text)
        If KeyCode = 40 Then Text3.Focus() : Text3.SelectionStart = 0 : Text3.SelectionLength = Len(Text3.Text)
    End Sub

    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort((eventArgs.KeyData \ &H10000))
        Dim J As Double : FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input) : Input(1, J) : FileClose(1)
        ' Without groups Up returns to Combo3, past the disabled group field.
        If J = 0 Then
            If KeyCode = 38 Then Combo3.Focus() : Combo3.SelectionStart = 0 : Combo3.SelectionLength = Len(Combo3.Text) : Exit Sub
            If KeyCode = 40 Then Text4.Focus() : Text4.SelectionStart = 0 : Text4.SelectionLength = Len(Text4.Text) : Exit Sub
        Else
            If KeyCode = 38 Then Text2.Focus() : Text2.SelectionStart = 0 : Text2.SelectionLength = Len(Text2.Text)
            If KeyCode = 40 Then Text4.Focus() : Text4.SelectionStart = 0 : Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub

    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort((eventArgs.KeyData \ &H10000))
        If KeyCode = 38 Then Text3.Focus() : Text3.SelectionStart = 0 : Text3.SelectionLength = Len(Text3.Text)
        If KeyCode = 40 Then Combo1.Focus() : Combo1.SelectionStart = 0 : Combo1.SelectionLength = Len(Combo1.Text)
    End Sub

    Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort((eventArgs.KeyData \ &H10000))
        If KeyCode = 38 Then Text4.Focus() : Text4.SelectionStart = 0 : Text4.SelectionLength = Len(Text4.Text)
        If KeyCode = 40 Then Combo2.Focus() : Combo2.SelectionStart = 0 : Combo2.SelectionLength = Len(Combo2.Text)
    End Sub

    Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort((eventArgs.KeyData \ &H10000))
        If KeyCode = 38 Then Combo1.Focus() : Combo1.SelectionStart = 0 : Combo1.SelectionLength = Len(Combo1.Text)
        ' Down on the last field stays on it.
        If KeyCode = 40 Then Combo2.Focus() : Combo2.SelectionStart = 0 : Combo2.SelectionLength = Len(Combo2.Text)
    End Sub

    Private Sub EXCEL1_Click()
        Dim REG, GRUPO, HEXENT, FAL As Double
        Dim FAL1 As Object
        Dim MCIA, TO1, US, FED80, FATO, IM, NOM, NOM1 As String
        Dim [TO], CONT, CONT1, FNEW, FI, MES As String
        Dim NOMCIA, MCIA1, NOM2, Y, DIM14, FNAC, DIM3 As String
        Dim TA, GRU, DEP, DEP1, X1, X2, DAT8, DD8, DD7, DATE1, FECHA, MES1, DIA1, DIAS, NOMDEP As String
        Dim REG1, CONTDEP, REGRESO, DEP8, DEP7, BOTELLA, DEP9, DEP10 As Double
        Dim J4, J6, J7, KONT, KONT1, IP, IP2, DIAX, DIA, DIA2 As Double
        Dim CONT2, REN, REN1, PAG, REGIS, REGDBF, RETORNO1, NOEXISTE, NUMREG, CARRY, POS As Double
        Dim ESP1, ESP2, ESP3, FORMATO, PENSION1, PENSION2, ENCAB, LINEA, CAD As String
        Dim NUMDBF As Integer
        Dim CLAVE, CLAVE0, CLAVE1, CLA8, CLA9, NOMEMP, NOMEMP0, SDIA0, SINT0, NOMBRE, NUM As String
        Dim DEPTO, DEPTO1, INDICE, FINI, FFIN, SDIA, SINT, SCOM, SCOM1, SMIN, SIGLO1, SIGLO2 As String
        Dim SAR, INF, SBD, DT, HRS, MINU, DOB, TRI, SEP, SPV, LIQ, SUE, EXT, P2, P3, P4, VAC As String
        Dim PVA, AGU, PDO, PTU, P5, P6, D90, D20, PAN, ISR1, ISR2, SEM, ISR, IMS As String
        Dim D1, D2, D3, CRI, FNC, D4, D5, D6, D7, D8, D9, D10 As String
        Dim VDT, VDT1, DTVAC, DTACUM, DESC, PERC, PROM As Double
        Dim PROM1, PERC1 As String
        Dim SARS, INFS, SBDS, DTS, HRSS, MINUS, DOBS, TRIS, SEPS, SPVS, LIQS, SUES, EXTS, P1S, P2S, P3S, P4S, VACS, PVAS, AGUS As Double
        Dim PDOS, PTUS, P5S, P6S, D90S, D20S, PANS, SEMS, ISRS, IMSS, D1S, D2S, D3S, CRIS, FNCS, D4S, D5S, D6S, D7S, D8S, D9S, D10S As Double
        Dim SART, INFT, SBDT, DTT, HRST, MINUT, DOBT, TRIT, SEPT, SPVT, LIQT, SUET, EXTT, P1T, P2T, P3T, P4T, VACT, PVAT, AGUT As Double
        Dim PDOT, PTUT, P5T, P6T, D90T, D20T, PANT, SEMT, ISRT, IMST, D1T, D2T, D3T, CRIT, FNCT, D4T, D5T, D6T, D7T, D8T, D9T, D10T As Double
        Dim SARS1, INFS1, SBDS1, DTS1, HRSS1, MINUS1, DOBS1, TRIS1, SEPS1, SPVS1, LIQS1, SUES1, EXTS1, P1S1, P2S1, P3S1, P4S1, VACS1, PVAS1, AGUS1 As String
        Dim PDOS1, PTUS1, P5S1, P6S1, D90S1, D20S1, PANS1, SEMS1, ISRS1, IMSS1, D1S1, D2S1, D3S1, CRIS1, FNCS1, D4S1, D5S1, D7S1, D8S1, D9S1, D10S1 As String
        Dim SART1, INFT1, SBDT1, DTT1, HRST1, MINUT1, DOBT1, TRIT1, SEPT1, SPVT1, LIQT1, SUET1, EXTT1, P1T1, P2T1, P3T1, P4T1, VACT1, PVAT1, AGUT1 As String
        Dim PDOT1, PTUT1, P5T1, P6T1, D90T1, D20T1, PANT1, SEMT1, ISRT1, IMST1, D1T1, D2T1, D3T1, CRIT1, FNCT1, D4T1, D5T1, D7T1, D8T1, D9T1, D10T1 As String
        ' Control flow runs by labels, not top to bottom. Labels 10-30 choose the filter, 20
        ' copies matching records into NOMAS, 50-90 walk NOMAS one record at a time, 95 closes an
        ' employee's subtotal, 96 prints grand totals, 110 finishes the output, and 105 and 120
        ' are lookups that return by GoTo.
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' Buffers sized to each file's record length; with fixed-length reading FileGet fills
        ' exactly the string's length, so these sizes must equal the FileOpen record lengths.
        Dim DIM1 As String = New String(" ", 600)
        Dim DIM2 As String = New String(" ", 600)
        Dim DIM8 As String = New String(" ", 150)
        Dim DIM9 As String = New String(" ", 600)
        Dim DIM12 As String = New String(" ", 84)
        Dim DIM13 As String = New String(" ", 84)
        Dim DIM15 As String = New String(" ", 325)
        ' REG picks the output: 3 fills List1 and writes salaries back to the master file, 2
        ' writes DATOS.DBF, any other value writes DATOS.TXT with subtotals and totals; 0 also
        ' shows duro63 at the end.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input) : Input(1, REG)
        FileClose(1)
        FileOpen(1, Me.La400.Text + "GRUPO.TXT", OpenMode.Input) : Input(1, GRUPO)
        FileClose(1)
        FileOpen(1, Me.La400.Text + "HEXENT.TXT", OpenMode.Input) : Input(1, HEXENT)
        FileClose(1)
        ' FAL and FAL1 choose the captions PENSION1 and PENSION2: 0 or 3 gives PENSION....., any
        ' other value F.AHORRO......
        FileOpen(1, Me.La400.Text + "FALTAS.TXT", OpenMode.Input) : Input(1, FAL)
        FileClose(1)
        FileOpen(1, Me.La400.Text + "FALTAS1.TXT", OpenMode.Input) : Input(1, FAL1)
        FileClose(1)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input) : Input(1, MCIA) : FileClose(1)
        '***ABRE ARCHIVO DEDUCA
        FileOpen(1, Me.La400.Text + "DEDUCA" & MCIA & ".TXT", OpenMode.Random, , , 84)
        ' Record 1 holds seven 9-character captions, 12 columns apart, used as column headings in
        ' DATOS.TXT.
        FileGet(1, DIM12, 1, True)
        FileClose()
        TO1 = Mid(DIM12, 1, 9)
        US = Mid(DIM12, 13, 9)
        FED80 = Mid(DIM12, 25, 9)
        FATO = Mid(DIM12, 37, 9)
        IM = Mid(DIM12, 49, 9)
        NOM = Mid(DIM12, 61, 9)
        NOM1 = Mid(DIM12, 73, 9)
        FileClose(1)
        ' Same layout with six captions for the other group of columns.
        FileOpen(1, Me.La400.Text + "PERCEA" & MCIA & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, DIM13, 1, True)
        FileClose()
        [TO] = Mid(DIM13, 1, 9)
        ' CONT1 is reused later for a per-record amount; the header at label 50 is built before
        ' the record loop overwrites it.
        CONT = Mid(DIM13, 13, 9)
        CONT1 = Mid(DIM13, 25, 9)
        FNEW = Mid(DIM13, 37, 9)
        FI = Mid(DIM13, 49, 9)
        MES = Mid(DIM13, 61, 9)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input) : Input(1, MCIA) : FileClose(1)

        REG1 = 1

        Dim MEZ(100) As String
        ' First record of the company file; only its first 255 characters are kept before being
        ' split.
        FileOpen(1, Me.La400.Text + "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, DIM15, 1, True)
        NOMCIA = Strings.Left(DIM15, 255)
        FileClose(1)
        MCIA1 = Mid(NOMCIA, 58, 15)
        NOM2 = Mid(NOMCIA, 86, 15)
        Y = Mid(NOMCIA, 114, 15)
        NOMCIA = Mid(NOMCIA, 1, 40)
        FileClose(1)
        DIM14 = "0000000000"
        FileOpen(1, Me.La400.Text + "FEDIA" & MCIA & ".TXT", OpenMode.Input) : Input(1, FNAC)
        FileClose(1)
        ' #2 is the employee master (600-byte records, key in columns 1-4, searched at label 120)
        ' and #4 the department file; both stay open until the final FileClose.
        FileOpen(2, Me.La400.Text + "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, Me.La400.Text + "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
        ' A key prefix without a department gets department 00, which the filter treats as any
        ' department; a one-digit department is padded, so 5 becomes 05.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        If Len(Text3.Text) = 1 Then Text3.Text = "0" + Text3.Text
        ' TA is the last character of Combo3, or a space when the combo is empty.
        TA = Strings.Right(" " + Combo3.Text, 1)
        ' The group filter applies only when groups are on and Text2 is filled. It jumps to 30 to
        ' collect the group's departments into MEZ and returns with REGRESO 1 to label 15, where
        ' DEP is still empty.
        If GRUPO = 0 Then GoTo 10
        GRU = Text2.Text : If GRU = "" Then GoTo 10
        GRU = Strings.Right("00" + GRU, 2) : CONTDEP = 1 : REGRESO = 1
        GoTo 30
10:     DEP = Text3.Text + Text4.Text
15:     If DEP = "" Then GoTo 20
        ' DEP joins department and key prefix: Text3 05 and Text4 12 give 0512. Department 00
        ' skips the lookup and filters on the key prefix alone; any other department is looked up
        ' at 30, and label 17 ends the run if it is missing.
        DEP8 = 0 : DEP7 = 0 : BOTELLA = 1 : DEP9 = 1
        DEP1 = Strings.Left(DEP, 2) : DEP1 = Strings.Right("00" + DEP1, 2) : If DEP1 = "00" Then GoTo 20
        CONTDEP = 1 : REGRESO = 2
        GoTo 30
        '*******************************************************************************************************************
17:     If DEP10 = 1 Then DEP10 = 0 : MsgBox("El Departamento no existe.") : GoTo 100
20:     X1 = Combo1.Text : X2 = Combo2.Text : DAT8 = "NOM" + Strings.Right(FNAC, 2) & MCIA & ".TXT"
        ' The year file is NOM plus the last two characters of FNAC plus the company code; its
        ' matching 600-byte records go to the working file NOMAS (#1), which label 110 deletes.
        FileOpen(3, Me.La400.Text & DAT8, OpenMode.Random, , , 600)
        J4 = 1
        ' An empty year file closes every file and ends with no output.
        If LOF(3) / 600 = 0 Then FileClose() : GoTo 200
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = CInt(LOF(3) / 600)
        Me.ProgressBar1.Visible = True
        FileOpen(1, Me.La400.Text + "NOMAS" + MCIA + ".TXT", OpenMode.Random, , , 600)
        J6 = 1 : KONT = 0 : DEP9 = 1 : BOTELLA = 1 : IP = 1 : DD8 = "######.##" : DD7 = "#####.##"
        ' Turns DDMMYY into YYMMDD so that string comparison orders dates: 010324 becomes 240301.
        ' This ordering holds only within one century.
        X1 = Strings.Right(X1, 2) + Mid(X1, 3, 2) + Strings.Left(X1, 2)
        X2 = Strings.Right(X2, 2) + Mid(X2, 3, 2) + Strings.Left(X2, 2)

        Do While True
            ' At the end of the year file NOMAS is complete and processing moves on to label 50.
            If J4 > LOF(3) / 600 Then IP = 1 : GoTo 50
            FileGet(3, DIM9, CLng(J4), True)
            ' DATE1 is the department (columns 191-192) followed by the employee key (columns
            ' 1-4); FECHA is the date in columns 12-17, reordered to YYMMDD like X1 and X2.
            DATE1 = Mid(DIM9, 191, 2) + Mid(DIM9, 1, 4)
            FECHA = Mid(DIM9, 12, 6)
            FECHA = Strings.Right(FECHA, 2) + Mid(FECHA, 3, 2) + Mid(FECHA, 1, 2)
            Call DIAMES(MES1, FECHA, DIAX)
            DIA = Val(Strings.Left(FECHA, 2))
            If DIA2 < 0 Then
                DIA1 = Mid(FECHA, 3, 2) : DIA1 = Val(DIA1) : DIA1 = DIA1 + 1 : DIA1 = Str(CDbl(DIA1))
                DIA1 = Strings.Right("00" + Strings.Right(DIA1, Len(DIA1) - 1), 2) : Mid(FECHA, 3, 2) = DIA1
            End If
            ' Without a group: an empty DEP keeps every record in range. DEP 0012 (department 00)
            ' keeps records whose key starts with 12 in any department. Otherwise DATE1 must start
            ' with DEP, so 05 keeps department 05 and 0512 keeps department 05 with keys starting
            ' 12.
            If GRU = "" Then
                If DEP = "" Then
                    If (FECHA >= X1 And FECHA <= X2) Then GoTo 35 Else GoTo 37
                ElseIf DEP1 = "00" Then
                    If (FECHA >= X1 And FECHA <= X2 And Mid(DATE1, 3, Len(DEP) - 2) = Strings.Right(DEP, Len(DEP) - 2)) Then GoTo 35 Else GoTo 37
                Else
                    If (FECHA >= X1 And FECHA <= X2 And Mid(DATE1, 1, Len(DEP)) = DEP) Then GoTo 35 Else GoTo 37
                End If
            Else
                ' With a group the record's department must equal one of the REG1 - 1 codes
                ' collected into MEZ.
                For KONT1 = 1 To REG1 - 1
                    If (FECHA >= X1 And FECHA <= X2 And Mid(DATE1, 1, 2) = MEZ(CInt(KONT1))) Then GoTo 35
                Next KONT1
                GoTo 37
            End If
            '******************************************************************************************************************
35:         DIM2 = DIM9 : J7 = J7 + 1
            ' Records with 9 in column 500 are dropped; kept records go to NOMAS in their original
            ' order, so one employee's consecutive records stay together for the subtotals.
            If Mid(DIM9, 500, 1) = "9" Then GoTo 37 Else FilePut(1, DIM2, CInt(IP), True) : IP = IP + 1
37:         Me.ProgressBar1.Value = CInt(J4)
            J4 = J4 + 1
        Loop
30:     Do While True
            ' Linear scan of the department file. In group mode (DEP1 empty) it reads to the end
            ' and collects every department whose columns 6-7 equal GRU; otherwise it stops at the
            ' department equal to DEP1 and takes its name and pay-period days. DEP10 is 1 only
            ' when the end is reached.
            If CONTDEP > LOF(4) / 150 Then DEP10 = 1 : Exit Do
            FileGet(4, DIM8, CLng(CONTDEP), True)
            If DEP1 = "" Then
                If Mid(DIM8, 6, 2) = GRU Then
                    DIAS = Mid(DIM8, 132, 2)
                    ' MEZ is filled from index 1, and REG1 always points at the next free slot.
                    MEZ(CInt(REG1)) = Mid(DIM8, 4, 2)
                    NOMDEP = Mid(DIM8, 82, 10) + Mid(DIM8, 134, 17)
                    REG1 = REG1 + 1
                End If
            ElseIf Mid(DIM8, 4, 2) = DEP1 Then
                NOMDEP = Mid(DIM8, 12, 40)
                DIAS = Mid(DIM8, 132, 2)
                DEP10 = 0
                Exit Do
            End If
            CONTDEP = CONTDEP + 1
        Loop
        ' REGRESO tells which filter path entered the scan so it can return to the right label.
        If REGRESO = 1 Then GoTo 15
        If REGRESO = 2 Then GoTo 17
50:     CONT2 = 1 : ESP2 = Space(2) : ESP1 = Space(1) : ESP3 = Space(3) : FORMATO = "##.##" : REN = 1 : REN1 = 1 : BOTELLA = 1
        ' 566-byte row buffer for DATOS.DBF.
        DIM3 = New String(" ", 566)
        ' No record passed the filter: every file is closed and the run ends with nothing written.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 200
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = CInt(LOF(1) / 600)
        Me.ProgressBar1.Visible = True
        REGIS = 1 : PAG = 2
        If LOF(1) / 600 = 0 Then GoTo 110
        ' Mode 3 opens no output file. Mode 2 writes rows into DATOS.DBF from record 4 on and
        ' leaves records 1-3 as they are; label 110 patches record 1 with the row count.
        If REG = 3 Then
        ElseIf REG = 2 Then
            FileOpen(5, Me.La400.Text + "DATOS.DBF", OpenMode.Random, , , 566)
            REGDBF = 4
        Else
            ' Output mode truncates DATOS.TXT before the header is written.
            FileOpen(5, Me.La400.Text + "DATOS.TXT", OpenMode.Output)
            If FAL = 0 Or FAL = 3 Then PENSION1 = "PENSION....." Else PENSION1 = "F.AHORRO...."
            If FAL1 = 0 Or FAL1 = 3 Then PENSION2 = "PENSION....." Else PENSION2 = "F.AHORRO...."
            ENCAB = "DEPTO. INDICE F.INICIAL F.FINAL S.DIARIO S.INTEG. S.+COMP. S.MINIMO S.A.R... INFONAV. SUBSIDIO.... D.TRAB...... HORAS....... MINUT... DOBLES.. TRIPLES. SEPTIMO. SEP.VAC. LIQUIDOS.... SUELDO...... EXTRAS...... " + CONT1 + "... " + [TO] + "... " + CONT + "... " + FNEW + "... Vacaciones.. PRIMA.VAC... Aguinaldo... PRIMA.DOM... PART.UTILID. " + FI + "... " + MES + "... 90.DIAS..... 20.DIAS..... P.ANTIG..... SUB.EMPLEO.. ISR    ..... IMSS    .... " + TO1 + "... " + US + "... " + FED80 + "... CR.INFONAV.. FONACOT.1... " + IM + "...  " + PENSION1 + " " + FATO + "... " + NOM1 + "... R.C.V....... " + NOM + "...  " + PENSION2
            ' The doubled quote puts one literal double-quote character at the start of the line;
            ' every line written to DATOS.TXT starts this way.
            PrintLine(5, """CLAVE NOMBRE DEL EMPLEADO.................. " + ENCAB)
        End If
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Maximum = CInt(LOF(1) / 600)
        Me.ProgressBar1.Visible = True
        REGIS = 1
60:     If REGIS > LOF(1) / 600 Then RETORNO1 = 1 : GoTo 95
        ' Past the last record RETORNO1 is 1, so label 95 prints the final subtotal and then goes
        ' through 61 to the totals at 96.
        GoTo 65
61:     GoTo 96
62:     GoTo 110
65:     FileGet(1, DIM2, CLng(REGIS), True)
        ' Key in columns 1-4. The first record goes straight to the lookup; later ones keep the
        ' name found while the key repeats, and otherwise close the previous employee first.
        CLAVE = Mid(DIM2, 1, 4)
        If DEP8 = 0 Then
            DEP8 = 1
        Else
            If CLAVE = CLAVE0 Then GoTo 80
            ' The subtotal at 95 must run before 70 looks up the new key, because it prints CLAVE0
            ' and NOMEMP0 and, in mode 3, writes back DIM1, which still holds the previous
            ' employee.
            RETORNO1 = 2 : GoTo 95
        End If
70:     CLAVE1 = CLAVE
        ' Finds the name at 120, which comes back through 75; a missing key shows a message and
        ' leaves the name blank.
        GoTo 120
75:     If NOEXISTE = 1 Then NOEXISTE = 0 : MsgBox("LA CLAVE " + CLAVE + " NO EXISTE") : NOMEMP = Space(37)
80:     DEPTO = Mid(DIM2, 191, 2)
        ' Every field is a fixed column range of the 600-byte record; Val adds each amount to a
        ' subtotal ending in S, cleared per employee, and a grand total ending in T.
        INDICE = Mid(DIM2, 489, 2)
        FINI = Mid(DIM2, 6, 6)
        FFIN = Mid(DIM2, 12, 6)
        SDIA = Mid(DIM2, 297, 8)
        SINT = Mid(DIM2, 305, 8)
        SCOM = Mid(DIM2, 213, 8)
        SMIN = Mid(DIM2, 313, 8)
        SAR = Mid(DIM2, 321, 8)
        SARS += Val(SAR)
        SART += Val(SAR)
        INF = Mid(DIM2, 329, 8)
        INFS += Val(INF)
        INFT += Val(INF)
        ' Always .00 right-aligned in 12 columns, so its sums stay 0.
        SBD = Strings.Right(Space(12) + "     .00", 12)
        SBDS += Val(SBD)
        SBDT += Val(SBD)
        ' Worked days; label 97 may rescale them into VDT1 before the work continues at 85.
        DT = Mid(DIM2, 18, 8)
        VDT = Val(DT)
        DEPTO1 = DEPTO
        ' Goes to 97 and comes back through 99 to label 85.
        GoTo 97
85:     Call NUMEROS1(NUM, (VDT1), 8)
        ' Formats VDT1 with three decimals in 8 columns: 7 becomes "   7.000".
        DT = NUM
        HRS = Strings.Right(Space(12) + Mid(DIM2, 197, 8), 12)
        HRSS += Val(HRS)
        HRST += Val(HRS)
        MINU = Mid(DIM2, 205, 8)
        MINUS += Val(MINU)
        MINUT += Val(MINU)
        DOB = Mid(DIM2, 26, 8)
        DOBS += Val(DOB)
        DOBT += Val(DOB)
        TRI = Mid(DIM2, 481, 8)
        TRIS += Val(TRI)
        TRIT += Val(TRI)
        SEP = Mid(DIM2, 457, 8)
        SEPS += Val(SEP)
        SEPT += Val(SEP)
        SPV = Mid(DIM2, 465, 8)
        SPVS += Val(SPV)
        SPVT += Val(SPV)
        ' Always empty, so its sums stay 0 and it prints as an empty field.
        LIQ = ""
        LIQS += Val(LIQ)
        LIQT += Val(LIQ)
        SUE = Mid(DIM2, 119, 12)
        SUES += Val(SUE)
        SUET += Val(SUE)
        EXT = Mid(DIM2, 179, 12)
        EXTS += Val(EXT)
        EXTT += Val(EXT)
        ' Overwrites the caption read from PERCEA with this record's amount.
        CONT1 = Mid(DIM2, 35, 12)
        P1S += Val(CONT1)
        P1T += Val(CONT1)
        P2 = Mid(DIM2, 221, 12)
        P2S += Val(P2)
        P2T += Val(P2)
        P3 = Mid(DIM2, 233, 12)
        P3S += Val(P3)
        P3T += Val(P3)
        P4 = Mid(DIM2, 245, 12)
        P4S += Val(P4)
        P4T += Val(P4)
        VAC = Mid(DIM2, 47, 12)
        VACS += Val(VAC)
        VACT += Val(VAC)
        SCOM1 = SCOM
        ' When SCOM is nonzero outside mode 3, a record with no worked days but vacation pay
        ' counts VAC / SCOM as days: VAC 1500 and SCOM 300 add 5. DT is then rewritten 12 wide, so
        ' it stays 8 wide only when SCOM is 0.
        If Val(SCOM1) = 0 Then
        Else
            If REG = 3 Then
                DTVAC = 0
            Else
                If Val(DT) = 0 And Val(VAC) > 0 Then DTVAC = Val(VAC) / Val(SCOM1) Else DTVAC = 0
                DTACUM = DTACUM + Val(DT) + DTVAC
            End If
            Call NUMEROS1(NUM, Val(DT) + DTVAC, 12)
            DT = NUM
        End If
        DTS += Val(DT)
        DTT += Val(DT)
        PVA = Mid(DIM2, 95, 12)
        PVAS += Val(PVA)
        PVAT += Val(PVA)
        AGU = Mid(DIM2, 59, 12)
        AGUS += Val(AGU)
        AGUT += Val(AGU)
        PDO = Mid(DIM2, 71, 12)
        PDOS += Val(PDO)
        PDOT += Val(PDO)
        PTU = Mid(DIM2, 257, 12)
        PTUS += Val(PTU)
        PTUT += Val(PTU)
        P5 = Mid(DIM2, 83, 12)
        P5S += Val(P5)
        P5T += Val(P5)
        P6 = Mid(DIM2, 437, 12)
        P6S += Val(P6)
        P6T += Val(P6)
        D90 = Mid(DIM2, 373, 12)
        D90S += Val(D90)
        D90T += Val(D90)
        D20 = Mid(DIM2, 385, 12)
        D20S += Val(D20)
        D20T += Val(D20)
        PAN = Mid(DIM2, 397, 12)
        PANS += Val(PAN)
        PANT += Val(PAN)
        ISR1 = Mid(DIM2, 131, 12)
        ISR2 = Mid(DIM2, 491, 8)
        ' A minus in the first column moves the amount to the SEM column without its sign: "-
        ' 120.50" puts 120.50 in SEM and .00 in ISR. Other values go to ISR.
        If Strings.Left(ISR1, 1) = "-" Then
            SEM = " " + Strings.Right(ISR1, 11)
            ISR = "         .00"
        Else
            ISR = " " + Strings.Right(ISR1, 11)
            SEM = "         .00"
        End If
        SEMS += Val(SEM)
        SEMT += Val(SEM)
        ISRS += Val(ISR)
        ISRT += Val(ISR)
        IMS = Mid(DIM2, 143, 12)
        IMSS += Val(IMS)
        IMST += Val(IMS)
        D1 = Mid(DIM2, 155, 12)
        D1S += Val(D1)
        D1T += Val(D1)
        ' These fields are 8 wide in the record and are right-aligned to 12 for output.
        D2 = Strings.Right(Space(12) + Mid(DIM2, 281, 8), 12)
        D2S += Val(D2)
        D2T += Val(D2)
        D3 = Strings.Right(Space(12) + Mid(DIM2, 289, 8), 12)
        D3S += Val(D3)
        D3T += Val(D3)
        CRI = Mid(DIM2, 167, 12)
        CRIS += Val(CRI)
        CRIT += Val(CRI)
        FNC = Mid(DIM2, 107, 12)
        FNCS += Val(FNC)
        FNCT += Val(FNC)
        D4 = Strings.Right(Space(12) + Mid(DIM2, 409, 8), 12)
        D4S += Val(D4)
        D4T += Val(D4)
        D5 = Strings.Right(Space(12) + Mid(DIM2, 417, 8), 12)
        D5S += Val(D5)
        D5T += Val(D5)
        D6 = Strings.Right(Space(12) + Mid(DIM2, 337, 8), 12)
        D6S += Val(D6)
        D6T += Val(D6)
        D7 = Strings.Right(Space(12) + Mid(DIM2, 345, 8), 12)
        D7S += Val(D7)
        D7T += Val(D7)
        D8 = Strings.Right(Space(12) + Mid(DIM2, 353, 8), 12)
        D8S += Val(D8)
        D8T += Val(D8)
        D9 = Strings.Right(Space(12) + Mid(DIM2, 361, 8), 12)
        D9S += Val(D9)
        D9T += Val(D9)
        D10 = Strings.Right(Space(12) + Mid(DIM2, 449, 8), 12)
        D10S += Val(D10)
        D10T += Val(D10)
        ' With T no line per record is written; only the employee line at 95 appears.
        If TA = "T" Then
        Else
            If REG = 3 Then GoTo 90
            If REG = 2 Then
                ' Years above 25 become 19xx, others 20xx, and dates are written as YYYYMMDD: FINI
                ' 150324 becomes 20240315.
                If Not (Strings.Right(FINI, 2) > "25") Then SIGLO1 = "20" Else SIGLO1 = "19"
                If Not (Strings.Right(FFIN, 2) > "25") Then SIGLO2 = "20" Else SIGLO2 = "19"
                ' The name is cut to 36 characters, and D8 comes before D7 here, in the text line,
                ' in the subtotal and in the total, so those orders must change together.
                LINEA = CLAVE + Strings.Left(NOMEMP, 36) + DEPTO + INDICE + SIGLO1 + Strings.Right(FINI, 2) + Mid(FINI, 3, 2) + Strings.Left(FINI, 2) + SIGLO2 + Strings.Right(FFIN, 2) + Mid(FFIN, 3, 2) + Strings.Left(FFIN, 2) + SDIA + SINT + SCOM + SMIN + SAR + INF + SBD + DT + HRS + MINU + DOB + TRI + SEP + SPV + LIQ + SUE + EXT + CONT1 + P2 + P3 + P4 + VAC + PVA + AGU + PDO + PTU + P5 + P6 + D90 + D20 + PAN + SEM + ISR + IMS + D1 + D2 + D3 + CRI + FNC + D4 + D5 + D8 + D7 + D9 + D10 + Space(8)
                DIM3 = LINEA
                FilePut(5, DIM3, CInt(REGDBF), True)
                REGDBF = REGDBF + 1
                GoTo 90
            End If
            PrintLine(5, """" + CLAVE + "  " + NOMEMP + " " + DEPTO + "     " + INDICE + "     " + FINI + "    " + FFIN + "  " + SDIA + " " + SINT + " " + SCOM + " " + SMIN + " " + SAR + " " + INF + " " + SBD + " " + DT + " " + HRS + " " + MINU + " " + DOB + " " + TRI + " " + SEP + " " + SPV + " " + LIQ + " " + SUE + " " + EXT + " " + CONT1 + " " + P2 + " " + P3 + " " + P4 + " " + VAC + " " + PVA + " " + AGU + " " + PDO + " " + PTU + " " + P5 + " " + P6 + " " + D90 + " " + D20 + " " + PAN + " " + SEM + " " + ISR + " " + IMS + " " + D1 + " " + D2 + " " + D3 + " " + CRI + " " + FNC + " " + D4 + " " + D5 + " " + D8 + " " + D7 + " " + D9 + " " + D10)
        End If
90:     Me.ProgressBar1.Value = CInt(REGIS)
        ' Kept so that label 95, reached only after the next key differs, still prints the
        ' previous employee.
        CLAVE0 = CLAVE
        NOMEMP0 = NOMEMP
        SDIA0 = SDIA
        SINT0 = SINT
        NUMREG = NUMREG + 1
        REGIS = REGIS + 1
        GoTo 60
95:     If REG = 2 Then
        Else
            ' Outside mode 2 the employee is closed: each subtotal is formatted, reported, and the
            ' S sums are cleared.
            Call NUMEROS(NUM, (SARS), 8) : SARS1 = NUM
            Call NUMEROS(NUM, (INFS), 8) : INFS1 = NUM
            Call NUMEROS(NUM, (SBDS), 12) : SBDS1 = NUM
            Call NUMEROS1(NUM, (DTS), 12) : DTS1 = NUM
            Call NUMEROS(NUM, (HRSS), 12) : HRSS1 = NUM
            Call NUMEROS(NUM, (MINUS), 8) : MINUS1 = NUM
            Call NUMEROS(NUM, (DOBS), 8) : DOBS1 = NUM
            Call NUMEROS(NUM, (TRIS), 8) : TRIS1 = NUM
            Call NUMEROS(NUM, (SEPS), 8) : SEPS1 = NUM
            Call NUMEROS(NUM, (SPVS), 8) : SPVS1 = NUM
            Call NUMEROS(NUM, (LIQS), 12) : LIQS1 = NUM
            Call NUMEROS(NUM, (SUES), 12) : SUES1 = NUM
            Call NUMEROS(NUM, (EXTS), 12) : EXTS1 = NUM
            Call NUMEROS(NUM, (P1S), 12) : P1S1 = NUM
            Call NUMEROS(NUM, (P2S), 12) : P2S1 = NUM
            Call NUMEROS(NUM, (P3S), 12) : P3S1 = NUM
            Call NUMEROS(NUM, (P4S), 12) : P4S1 = NUM
            Call NUMEROS(NUM, (VACS), 12) : VACS1 = NUM
            Call NUMEROS(NUM, (PVAS), 12) : PVAS1 = NUM
            Call NUMEROS(NUM, (AGUS), 12) : AGUS1 = NUM
            Call NUMEROS(NUM, (PDOS), 12) : PDOS1 = NUM
            Call NUMEROS(NUM, (PTUS), 12) : PTUS1 = NUM
            Call NUMEROS(NUM, (P5S), 12) : P5S1 = NUM
            Call NUMEROS(NUM, (P6S), 12) : P6S1 = NUM
            Call NUMEROS(NUM, (D90S), 12) : D90S1 = NUM
            Call NUMEROS(NUM, (D20S), 12) : D20S1 = NUM
            Call NUMEROS(NUM, (PANS), 12) : PANS1 = NUM
            Call NUMEROS(NUM, (SEMS), 12) : SEMS1 = NUM
            Call NUMEROS(NUM, (ISRS), 12) : ISRS1 = NUM
            Call NUMEROS(NUM, (IMSS), 12) : IMSS1 = NUM
            Call NUMEROS(NUM, (D1S), 12) : D1S1 = NUM
            Call NUMEROS(NUM, (D2S), 12) : D2S1 = NUM
            Call NUMEROS(NUM, (D3S), 12) : D3S1 = NUM
            Call NUMEROS(NUM, (CRIS), 12) : CRIS1 = NUM
            Call NUMEROS(NUM, (FNCS), 12) : FNCS1 = NUM
            Call NUMEROS(NUM, (D4S), 12) : D4S1 = NUM
            Call NUMEROS(NUM, (D5S), 12) : D5S1 = NUM
            Call NUMEROS(NUM, (D7S), 12) : D7S1 = NUM
            Call NUMEROS(NUM, (D8S), 12) : D8S1 = NUM
            Call NUMEROS(NUM, (D9S), 12) : D9S1 = NUM
            Call NUMEROS(NUM, (D10S), 12) : D10S1 = NUM
            ' PERC adds the earnings subtotals listed here; PROM is PERC per counted day, and 0
            ' when no days were counted.
            PERC = SUES + P1S + P2S + P4S + PDOS + P5S + P6S
            If DTS <= 0 Then PROM = 0 Else PROM = PERC / DTS
            Call NUMEROS(NUM, (PROM), 8) : PROM1 = NUM
            Call NUMEROS(NUM, (PERC), 8) : PERC1 = NUM
            ' Mode 3 lists the master key, name and the last daily and integrated salary seen for
            ' the employee.
            If REG = 3 Then List1.Items.Add(Strings.Left(DIM1, 4) + " " + NOMEMP + " " + SDIA0 + " " + SINT0)
            If REG = 3 Then
                ' Mode 3 stores the last daily and integrated salary seen for the employee in
                ' columns 49-60 and 61-72 of that employee's master record. Each is the
                ' 8-character field right-aligned in 12. A key that the search at 120 did not find
                ' leaves DIM1 on another record, which is not written.
                Mid(DIM1, 49, 12) = "    " + SDIA0
                Mid(DIM1, 61, 12) = "    " + SINT0
                If Mid(DIM1, 1, 4) = CLAVE0 Then FilePut(2, DIM1, CInt(IP), True)
            Else
                ' T writes one line per employee with key and name; any other choice writes a
                ' SUB-TOTAL line.
                If TA = "T" Then
                    PrintLine(5, """" + CLAVE0 + "  " + NOMEMP0 + "              " + Space(55) + SARS1 + " " + INFS1 + " " + SBDS1 + " " + DTS1 + " " + HRSS1 + " " + MINUS1 + " " + DOBS1 + " " + TRIS1 + " " + SEPS1 + " " + SPVS1 + " " + LIQS1 + " " + SUES1 + " " + EXTS1 + " " + P1S1 + " " + P2S1 + " " + P3S1 + " " + P4S1 + " " + VACS1 + " " + PVAS1 + " " + AGUS1 + " " + PDOS1 + " " + PTUS1 + " " + P5S1 + " " + P6S1 + " " + D90S1 + " " + D20S1 + " " + PANS1 + " " + SEMS1 + " " + ISRS1 + " " + IMSS1 + " " + D1S1 + " " + D2S1 + " " + D3S1 + " " + CRIS1 + " " + FNCS1 + " " + D4S1 + " " + D5S1 + " " + D8S1 + " " + D7S1 + " " + D9S1 + " " + D10S1)
                Else
                    PrintLine(5, """      SUB-TOTAL                                          " + Space(55) + SARS1 + " " + INFS1 + " " + SBDS1 + " " + DTS1 + " " + HRSS1 + " " + MINUS1 + " " + DOBS1 + " " + TRIS1 + " " + SEPS1 + " " + SPVS1 + " " + LIQS1 + " " + SUES1 + " " + EXTS1 + " " + P1S1 + " " + P2S1 + " " + P3S1 + " " + P4S1 + " " + VACS1 + " " + PVAS1 + " " + AGUS1 + " " + PDOS1 + " " + PTUS1 + " " + P5S1 + " " + P6S1 + " " + D90S1 + " " + D20S1 + " " + PANS1 + " " + SEMS1 + " " + ISRS1 + " " + IMSS1 + " " + D1S1 + " " + D2S1 + " " + D3S1 + " " + CRIS1 + " " + FNCS1 + " " + D4S1 + " " + D5S1 + " " + D8S1 + " " + D7S1 + " " + D9S1 + " " + D10S1)
                End If
                ' With A a blank line separates employees.
                If TA = "A" Then PrintLine(5, Space(80))
            End If
            ' Clearing the S sums starts the next employee at zero; the T sums keep running for
            ' the grand total.
            SARS = 0 : INFS = 0 : SBDS = 0 : DTS = 0 : HRSS = 0 : MINUS = 0 : DOBS = 0 : TRIS = 0 : SEPS = 0 : SPVS = 0
            LIQS = 0 : SUES = 0 : EXTS = 0 : P1S = 0 : P2S = 0 : P3S = 0 : P4S = 0 : VACS = 0 : PVAS = 0 : AGUS = 0
            PDOS = 0 : PTUS = 0 : P5S = 0 : P6S = 0 : D90S = 0 : D20S = 0 : PANS = 0 : SEMS = 0 : ISRS = 0 : IMSS = 0
            D1S = 0 : D2S = 0 : D3S = 0 : CRIS = 0 : FNCS = 0 : D4S = 0 : D5S = 0 : D7S = 0 : D8S = 0 : D9S = 0 : D10S = 0
        End If
        ' RETORNO1 records where 95 was entered from: 1 at end of data goes on to the totals, 2 on
        ' a key change returns to 70 to look up the new employee.
        If RETORNO1 = 1 Then GoTo 61
        If RETORNO1 = 2 Then GoTo 70
96:     If REG = 2 Or REG = 3 Then GoTo 62
        ' Grand totals are written only to DATOS.TXT; modes 2 and 3 go straight to 110.
        Call NUMEROS(NUM, (SART), 8) : SART1 = NUM
        Call NUMEROS(NUM, (INFT), 8) : INFT1 = NUM
        Call NUMEROS(NUM, (SBDT), 12) : SBDT1 = NUM
        Call NUMEROS1(NUM, (DTT), 12) : DTT1 = NUM
        Call NUMEROS(NUM, (HRST), 12) : HRST1 = NUM
        Call NUMEROS(NUM, (MINUT), 8) : MINUT1 = NUM
        Call NUMEROS(NUM, (DOBT), 8) : DOBT1 = NUM
        Call NUMEROS(NUM, (TRIT), 8) : TRIT1 = NUM
        Call NUMEROS(NUM, (SEPT), 8) : SEPT1 = NUM
        Call NUMEROS(NUM, (SPVT), 8) : SPVT1 = NUM
        Call NUMEROS(NUM, (LIQT), 12) : LIQT1 = NUM
        Call NUMEROS(NUM, (SUET), 12) : SUET1 = NUM
        Call NUMEROS(NUM, (EXTT), 12) : EXTT1 = NUM
        Call NUMEROS(NUM, (P1T), 12) : P1T1 = NUM
        Call NUMEROS(NUM, (P2T), 12) : P2T1 = NUM
        Call NUMEROS(NUM, (P3T), 12) : P3T1 = NUM
        Call NUMEROS(NUM, (P4T), 12) : P4T1 = NUM
        Call NUMEROS(NUM, (VACT), 12) : VACT1 = NUM
        Call NUMEROS(NUM, (PVAT), 12) : PVAT1 = NUM
        Call NUMEROS(NUM, (AGUT), 12) : AGUT1 = NUM
        Call NUMEROS(NUM, (PDOT), 12) : PDOT1 = NUM
        Call NUMEROS(NUM, (PTUT), 12) : PTUT1 = NUM
        Call NUMEROS(NUM, (P5T), 12) : P5T1 = NUM
        Call NUMEROS(NUM, (P6T), 12) : P6T1 = NUM
        Call NUMEROS(NUM, (D90T), 12) : D90T1 = NUM
        Call NUMEROS(NUM, (D20T), 12) : D20T1 = NUM
        Call NUMEROS(NUM, (PANT), 12) : PANT1 = NUM
        Call NUMEROS(NUM, (SEMT), 12) : SEMT1 = NUM
        Call NUMEROS(NUM, (ISRT), 12) : ISRT1 = NUM
        Call NUMEROS(NUM, (IMST), 12) : IMST1 = NUM
        Call NUMEROS(NUM, (D1T), 12) : D1T1 = NUM
        Call NUMEROS(NUM, (D2T), 12) : D2T1 = NUM
        Call NUMEROS(NUM, (D3T), 12) : D3T1 = NUM
        Call NUMEROS(NUM, (CRIT), 12) : CRIT1 = NUM
        Call NUMEROS(NUM, (FNCT), 12) : FNCT1 = NUM
        Call NUMEROS(NUM, (D4T), 12) : D4T1 = NUM
        Call NUMEROS(NUM, (D5T), 12) : D5T1 = NUM
        Call NUMEROS(NUM, (D7T), 12) : D7T1 = NUM
        Call NUMEROS(NUM, (D8T), 12) : D8T1 = NUM
        Call NUMEROS(NUM, (D9T), 12) : D9T1 = NUM
        Call NUMEROS(NUM, (D10T), 12) : D10T1 = NUM
        PrintLine(5, """      TOTAL                                " + Space(69) + SART1 + " " + INFT1 + " " + SBDT1 + " " + DTT1 + " " + HRST1 + " " + MINUT1 + " " + DOBT1 + " " + TRIT1 + " " + SEPT1 + " " + SPVT1 + " " + LIQT1 + " " + SUET1 + " " + EXTT1 + " " + P1T1 + " " + P2T1 + " " + P3T1 + " " + P4T1 + " " + VACT1 + " " + PVAT1 + " " + AGUT1 + " " + PDOT1 + " " + PTUT1 + " " + P5T1 + " " + P6T1 + " " + D90T1 + " " + D20T1 + " " + PANT1 + " " + SEMT1 + " " + ISRT1 + " " + IMST1 + " " + D1T1 + " " + D2T1 + " " + D3T1 + " " + CRIT1 + " " + FNCT1 + " " + D4T1 + " " + D5T1 + " " + D8T1 + " " + D7T1 + " " + D9T1 + " " + D10T1)
        GoTo 62
97:     If Combo4.Text = "N" Then VDT1 = VDT : GoTo 99
        ' With S the department's pay-period days are found by the linear scan at 105.
        CONTDEP = 1
        GoTo 105
98:     DESC = Val(DIAS)
        ' DIAS is the pay period in days: period 6 and 6 worked days give 7/6 × 6 = 7; period 13
        ' and 13 days give 15. Periods 7 and 10 leave the days as they are, and any other period
        ' leaves VDT1 at its earlier value.
        If DESC >= 1 And DESC <= 6 Then VDT1 = 7 / DESC * VDT
        If DESC = 10 Then VDT1 = 10 / DESC * VDT
        If DESC = 13 Or DESC = 15 Then VDT1 = 15 / DESC * VDT
        If DESC = 7 Then VDT1 = 7 / DESC * VDT
99:     GoTo 85
105:    Do While True
            ' A department missing from the file leaves DIAS unchanged before continuing at 98.
            If CONTDEP > LOF(4) / 150 Then DEP10 = 1 : GoTo 98
            FileGet(4, DIM8, CLng(CONTDEP), True)
            If Mid(DIM8, 4, 2) = DEPTO1 Then DIAS = Mid(DIM8, 132, 2) : DEP10 = 0 : GoTo 98
            CONTDEP = CONTDEP + 1
        Loop
110:    If REG = 3 Then
        ElseIf REG = 2 And REGDBF - 1 >= 4 Then
            ' Mode 2 with at least one row: the last row is padded to 566 bytes and marked, then
            ' record 1 receives the row count.
            FileGet(5, DIM3, CLng(REGDBF - 1), True)
            DIM3 = Strings.Left(DIM3 + Space(566), 566)
            ' Chr(26) is the end-of-file byte of DBF files.
            Mid(DIM3, 558, 1) = Chr(26)
            FilePut(5, DIM3, CInt(REGDBF - 1), True)
            FileGet(5, DIM3, 1, True)
            NUMDBF = CInt(REGDBF - 4)
            ' Count as two bytes, low first: 300 rows give Chr(44) & Chr(1).
            CAD = Chr(NUMDBF Mod 256) & Chr(NUMDBF \ 256)
            Mid(DIM3, 5, 2) = CAD
            FilePut(5, DIM3, 1, True)
            FileClose()
        End If
        ' Closes every file number, then deletes the working file NOMAS.
        FileClose()
        Kill(La400.Text + "NOMAS" + MCIA + ".TXT")
        GoTo 200
120:    IP = LOF(2) / 600 : CARRY = IP
        ' Same binary search as the department check, on the master's key in columns 1-4: IP is
        ' the position and CARRY the halving step. The file must be sorted by key, and IP keeps
        ' the found record's position for the write at 95.
        Do While True
            If IP < 1 Then IP = 1
            If IP > LOF(2) / 600 Then NOEXISTE = 1 : GoTo 75
            FileGet(2, DIM1, CLng(IP), True)
            ' Once the step drops below 0.01 the key counts as missing.
            If CARRY < 0.01 Then NOEXISTE = 1 : GoTo 75 Else CARRY = CARRY / 2
            CLA8 = Mid(DIM1, 1, 4) : CLA9 = Mid(DIM1, 1, 4)
            If CLA8 > CLAVE1 Then IP = Int(IP - CARRY + 0.5) : GoTo 125
            If CLA8 < CLAVE1 Then IP = Int(IP + CARRY + 0.5) : GoTo 125
            Exit Do
125:
        Loop
        ' The name joins columns 6-27 and 127-141 of the master record.
        NOMBRE = Mid(DIM1, 6, 22) + Mid(DIM1, 127, 15)
        For POS = 1 To Len(NOMBRE)
            ' Every $ in the name becomes a space.
            If Mid(NOMBRE, CInt(POS), 1) = "$" Then Mid(NOMBRE, CInt(POS), 1) = " "
        Next POS
        IP = IP
        IP2 = IP
        NOMEMP = NOMBRE
        GoTo 75
100:    FileClose()
200:    ProgressBar1.Visible = False
        ' Mode 0 shows duro63 modally and closes it once it returns.
        If REG = 0 Then My.Forms.duro63.ShowDialog() : My.Forms.duro63.Close()
    End Sub

    ''' <summary>
    ''' Checks a DDMMYY string and reports through CU: 0 when valid, 1 otherwise; the function
    ''' itself returns nothing.
    ''' </summary>
    Public Function FECHAS(ByRef FUA As String, ByRef CU As Double) As Object
        Dim AA, MM, DD As String
        Dim ANO, MES As Short
        ' Str puts a leading space before a non-negative number, which is cut off before padding
        ' to two digits. A non-numeric part becomes 0, so its 00 fails the range test.
        Dim DIA As Short = CShort(Val(Strings.Left(FUA, 2)))
        MES = CShort(Val(Mid(FUA, 3, 2)))
        ANO = CShort(Val(Strings.Right(FUA, 2)))
        DD = Str(DIA)
        DD = Strings.Right(DD, Len(DD) - 1)
        DD = Strings.Right("00" + DD, 2)
        MM = Str(MES)
        MM = Strings.Right(MM, Len(MM) - 1)
        MM = Strings.Right("00" + MM, 2)
        AA = Str(ANO)
        AA = Strings.Right(AA, Len(AA) - 1)
        AA = Strings.Right("00" + AA, 2)
        ' Rules: exactly six characters, day 01-31, month 01-12, no day 31 in 30-day months, and
        ' no day above 29 in February. 310424 fails; 290223 passes because February 29 is accepted
        ' in every year.
        If Len(FUA) <> 6 Then
            CU = 1
        ElseIf DD > "31" Or DD < "01" Or MM > "12" Or MM < "01" Or AA < "00" Then
            CU = 1
        ElseIf (MM = "04" Or MM = "06" Or MM = "09" Or MM = "11") And DD = "31" Then
            CU = 1
        ElseIf DD > "29" And MM = "02" Then
            CU = 1
        Else
            ' On success the caller's variable is cleared; callers passing (Combo1.Text) only
            ' clear a copy.
            FUA = ""
            CU = 0
        End If
    End Function

    ''' <summary>
    ''' Sets MM to the number of days in the month found at characters 3-4 of NI, also returned in
    ''' MM1; February gives 28 and an unknown month leaves MM unchanged. EXCEL1_Click passes a
    ''' YYMMDD date, so characters 3-4 are its month.
    ''' </summary>
    Public Function DIAMES(ByRef MM1 As String, ByRef NI As String, ByRef MM As Double) As Object
        MM1 = Mid(NI, 3, 2)
        If MM1 = "01" Then MM = 31
        If MM1 = "02" Then MM = 28
        If MM1 = "03" Then MM = 31
        If MM1 = "04" Then MM = 30
        If MM1 = "05" Then MM = 31
        If MM1 = "06" Then MM = 30
        If MM1 = "07" Then MM = 31
        If MM1 = "08" Then MM = 31
        If MM1 = "09" Then MM = 30
        If MM1 = "10" Then MM = 31
        If MM1 = "11" Then MM = 30
        If MM1 = "12" Then MM = 31
    End Function

    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
        ' Rounds half up to cents. Str adds a leading space or minus, which the next line drops; a
        ' negative sign is restored at the end.
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = Strings.Right(IM, Len(IM) - 1)
        ' Right-aligns in t characters; a value wider than t loses its leftmost characters.
        IM = Strings.Right(Space(CInt(t)) + IM, CInt(t))
        ' Pads to two decimals by where the point sits: 1234.5 at t 12 has its point at t-1, so a
        ' 0 is added, giving "     1234.50".
        If Mid(IM, CInt(t - 2), 1) = "." Then
        ElseIf Mid(IM, CInt(t - 1), 1) = "." Then
            IM = Strings.Right(Space(CInt(t)) + IM + "0", CInt(t))
        Else
            IM = Strings.Right(Space(CInt(t)) + IM + ".00", CInt(t))
        End If
        ' The minus goes in the first column: -3.456 at t 8 becomes "-   3.46", the form
        ' EXCEL1_Click checks for in the tax field.
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function

    ''' <summary>
    ''' Like NUMEROS with three decimals. For example, 7.5 with t 8 gives "   7.500". The sign is
    ''' restored as in NUMEROS.
    ''' </summary>
    Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double) As Object
        ' Rounds half up to thousandths; the sign is dropped by the next line as in NUMEROS.
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(CInt(t)) + IM, CInt(t))
        ' Pads to three decimals by where the point sits: at t-3 nothing is added, at t-2 a 0, at
        ' t-1 two zeros, otherwise .000. For example 2.25 at t 12 has its point at t-2 and becomes
        ' "       2.250".
        If Mid(IM, CInt(t - 3), 1) = "." Then
        Else
            If Mid(IM, CInt(t - 2), 1) = "." Then
                IM = Strings.Right(Space(CInt(t)) + IM + "0", CInt(t))
            Else
                If Mid(IM, CInt(t - 1), 1) = "." Then
                    IM = Strings.Right(Space(CInt(t)) + IM + "00", CInt(t))
                Else
                    IM = Strings.Right(Space(CInt(t)) + IM + ".000", CInt(t))
                End If
            End If
        End If
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function
End Class
