' Collects a period and a department, then writes a mode number to RECORD1.TXT in the working
' directory and calls EXCEL_Click. Two Load handlers each read the data folder from PATH5.TXT into
' La400.Text. One of them scales and centres the form from SIZE.TXT. The other applies the
' COLOR.TXT colours and fills the date combos from the year files chosen through MCIA.TXT. On
' Enter, KeyPress handlers move focus, checking the department against MSTDEP by binary search and
' the dates through FECHAS; KeyUp handlers move focus on the arrow keys, and GRUPO.TXT, reread
' each time, decides whether Text2 is part of that chain.
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador de Windows Forms "
    ''' <summary>
    ''' The WithEvents fields let the Handles clauses below attach; Combo1 and Combo2 carry the
    ''' start and end date text that FECHAS checks.
    ''' </summary>
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents List1 As System.Windows.Forms.ListBox
#End Region

    ''' <summary>
    ''' Writes mode 0 as the only line of RECORD1.TXT, replacing earlier content since Output mode
    ''' truncates, and closes the file before EXCEL_Click runs so the value is already on disk when
    ''' that routine starts.
    ''' </summary>
    Private Sub Command7_Click(eventSender As Object, eventArgs As EventArgs) Handles Command7.Click


        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        EXCEL_Click()

    End Sub

    ''' <summary>
    ''' Same sequence as Command7 but with mode 2; these buttons differ only in the number written.
    ''' </summary>
    Private Sub Command9_Click(eventSender As Object, eventArgs As EventArgs) Handles Command9.Click


        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)
        EXCEL_Click()

    End Sub

    ' modo 3 in RECORD1.TXT: each employee's daily average of the period goes into MSTNOM columns 344-351
    ' (the salary the payroll forms take with "Salario Promedio" S) and is listed in List1, as duro07's
    ' S.Diario Promedio does.
    Private Sub Command1_Click(eventSender As Object, eventArgs As EventArgs) Handles Command1.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
        EXCEL_Click()
    End Sub

    ''' <summary>
    ''' One of two Load handlers; each reads PATH5.TXT itself into La400.Text, so neither depends on
    ''' which runs first.
    ''' </summary>
    Private Sub duro28_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        Dim pat As String

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, pat)
        ' FileClose without an argument closes every file opened through FileOpen, not just file
        ' 1.
        FileClose()

        La400.Text = pat
        Me.AutoSize = True
        SaveSizes()
        Dim AltOri, AncOri, Alto, Ancho As Double
        ' SIZE.TXT in the data folder holds a height factor and then a width factor; the current
        ' outer size times each factor becomes the new client area, e.g. Height 400 and AltOri 1.5
        ' give a client height of 600.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, AltOri)
        Input(1, AncOri)
        FileClose(1)
        Alto = Me.Height * AltOri
        Ancho = Me.Width * AncOri
        Me.ClientSize = New System.Drawing.Size(Ancho, Alto)
        ' Centres the form on the primary screen using its size after the rescale: a
        ' 1080-pixel-high screen and a form 600 pixels high overall give a top of 540 - 300 = 240.
        Alto = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        Ancho = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(Ancho, Alto)
        Me.AutoSize = False

    End Sub
    ''' <summary>
    ''' Second Load handler: applies the colour scheme, fills the period and option combos and sets
    ''' the starting focus.
    ''' </summary>
    Private Sub duro28_load1(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        Dim ress, rcode, mat1, pat, fio As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, pat)
        FileClose()

        La400.Text = pat

        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        Dim h As Boolean
        Dim CORREC As String
        ' COLOR.TXT is read by position, so its order fixes each value's use: form background,
        ' list background and text, label background and text, then input background and text;
        ' each value is an OLE colour number converted by ColorTranslator.FromOle.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim mic4, mic5, mic6, mic7, mic8, mic9, mic10, mic11, mic12 As Double
        Input(1, mic12)
        Input(1, mic11)
        Input(1, mic10)
        Input(1, mic9)
        Input(1, mic8)
        Input(1, mic7)
        Input(1, mic6)
        Input(1, mic5)
        FileClose(1)

        Me.BackColor = ColorTranslator.FromOle(mic12)
        List1.BackColor = ColorTranslator.FromOle(mic11)
        List1.ForeColor = ColorTranslator.FromOle(mic10)

        Label1.BackColor = ColorTranslator.FromOle(mic9)
        Label1.ForeColor = ColorTranslator.FromOle(mic8)
        Label2.BackColor = ColorTranslator.FromOle(mic9)
        Label2.ForeColor = ColorTranslator.FromOle(mic8)
        Label3.BackColor = ColorTranslator.FromOle(mic9)
        Label3.ForeColor = ColorTranslator.FromOle(mic8)
        Label4.BackColor = ColorTranslator.FromOle(mic9)
        Label4.ForeColor = ColorTranslator.FromOle(mic8)
        Label5.BackColor = ColorTranslator.FromOle(mic9)
        Label5.ForeColor = ColorTranslator.FromOle(mic8)
        Label6.BackColor = ColorTranslator.FromOle(mic9)
        Label6.ForeColor = ColorTranslator.FromOle(mic8)
        label7.BackColor = ColorTranslator.FromOle(mic9)
        label7.ForeColor = ColorTranslator.FromOle(mic8)
        Label8.BackColor = ColorTranslator.FromOle(mic9)
        Label8.ForeColor = ColorTranslator.FromOle(mic8)
        Label9.BackColor = ColorTranslator.FromOle(mic9)
        Label9.ForeColor = ColorTranslator.FromOle(mic8)
        Label10.BackColor = ColorTranslator.FromOle(mic9)
        Label10.ForeColor = ColorTranslator.FromOle(mic8)
        Label11.BackColor = ColorTranslator.FromOle(mic9)
        Label11.ForeColor = ColorTranslator.FromOle(mic8)

        Combo3.BackColor = ColorTranslator.FromOle(mic7)
        Combo3.ForeColor = ColorTranslator.FromOle(mic6)
        Text2.BackColor = ColorTranslator.FromOle(mic7)
        Text2.ForeColor = ColorTranslator.FromOle(mic6)
        Text3.BackColor = ColorTranslator.FromOle(mic7)
        Text3.ForeColor = ColorTranslator.FromOle(mic6)
        Text4.BackColor = ColorTranslator.FromOle(mic7)
        Text4.ForeColor = ColorTranslator.FromOle(mic6)
        Combo1.BackColor = ColorTranslator.FromOle(mic7)
        Combo1.ForeColor = ColorTranslator.FromOle(mic6)
        Combo2.BackColor = ColorTranslator.FromOle(mic7)
        Combo2.ForeColor = ColorTranslator.FromOle(mic6)

        Combo1.Items.Clear()
        Combo2.Items.Clear()
        Combo3.Items.Clear()
        Combo4.Items.Clear()
        ComboBox1.Items.Clear()
        Dim ANOS, PRODUCT As String
        ' MCIA.TXT in the working directory gives the suffix that picks the year's files, AF02 and
        ' FEDIA here; Text3_KeyPress rereads it to open MSTDEP.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ANOS)
        FileClose(1)

        ' The first field of AF02 plus the suffix is shown in TextBox1.
        FileOpen(1, La400.Text & "AF02" & ANOS & ".TXT", OpenMode.Input)
        Input(1, PRODUCT)
        FileClose(1)

        TextBox1.Text = PRODUCT

        FileOpen(1, La400.Text & "FEDIA" & ANOS & ".TXT", OpenMode.Input)
        Dim fecha, sss As String
        Dim xxx As Double

        ' Only the last two characters of the first field in FEDIA plus the suffix are used,
        ' appended as the year part of every date item below.
        Input(1, fecha)
        FileClose(1)
        ' Combo1 gets the first day of each month as DDMM followed by those two characters, in
        ' month order, so index 0 is January.
        Combo1.Items.Add("0101" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0102" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0103" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0104" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0105" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0106" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0107" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0108" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0109" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0110" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0111" & Strings.Right(fecha, 2))
        Combo1.Items.Add("0112" & Strings.Right(fecha, 2))

        ' DateString is MM-dd-yyyy, so its first two characters are the current month; the loop
        ' stops at the item whose characters 3-4 match, e.g. month 07 stops at index 6, the July
        ' item.
        For xxx = 0 To Combo1.Items.Count - 1
            If Mid(Combo1.Items.Item(xxx), 3, 2) = Strings.Left(DateString, 2) Then
                Exit For
            End If
        Next
        Combo1.Text = Combo1.Items.Item(xxx)

        ' Combo2 holds the last day of each month in the same layout and order, with February
        ' given as 29.
        Combo2.Items.Add("3101" & Strings.Right(fecha, 2))
        Combo2.Items.Add("2902" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3103" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3004" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3105" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3006" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3107" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3108" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3009" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3110" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3011" & Strings.Right(fecha, 2))
        Combo2.Items.Add("3112" & Strings.Right(fecha, 2))
        For xxx = 0 To Combo2.Items.Count - 1
            If Mid(Combo2.Items.Item(xxx), 3, 2) = Strings.Left(DateString, 2) Then
                Exit For
            End If
        Next
        Combo2.Text = Combo2.Items.Item(xxx)

        ComboBox1.Items.Add("ENERO      " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("FEBRERO    " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("MARZO      " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("ABRIL      " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("MAYO       " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("JUNIO      " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("JULIO      " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("AGOSTO     " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("SEPTIEMBRE " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("OCTUBRE    " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("NOVIEMBRE  " & Strings.Right(fecha, 2))
        ComboBox1.Items.Add("DICIEMBRE  " & Strings.Right(fecha, 2))
        ' Reuses xxx left by the Combo2 search; all three lists are in month order, so the same
        ' index names the current month here.
        ComboBox1.Text = ComboBox1.Items.Item(xxx)

        ' Combo3 offers A or T and Combo4 S or N; each starts on its first item.
        Combo3.Items.Add("A")
        Combo3.Items.Add("T")
        Combo3.Text = Combo3.Items.Item(0)
        Combo4.Items.Add("S")
        Combo4.Items.Add("N")
        Text1.Text = "T"
        Combo4.Text = Combo4.Items.Item(0)
        Dim Grupos As Double


        ' GRUPO.TXT holds a single number; 0 disables Text2, and the focus handlers below read the
        ' same file again to route around Text2 in that case.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Grupos)
        FileClose(1)

        If (Grupos = 0) Then
            Text2.Enabled = False
        End If
        Combo1.Focus()

    End Sub
    ''' <summary>
    ''' On Enter, rereads GRUPO.TXT and moves to Text3 when it holds 0, with Text2 disabled, or to
    ''' Text2 otherwise.
    ''' </summary>
    Private Sub COMBO3_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Combo3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim ro, h As Boolean
        Dim Grupos As Double

        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Grupos)
        FileClose(1)
        If KeyAscii = 13 Then
            If KeyAscii = 13 And Grupos = 0 Then
                Text3.Focus()
            Else
                Text2.Focus()
            End If
        End If
        ' The character is written back unchanged, so typing still reaches the combo; Handled is
        ' set only for a zero code.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text2_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' On Enter, looks up the typed department in MSTDEP plus the suffix and moves on to Text4 only
    ''' if it is found.
    ''' </summary>
    Private Sub Text3_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then

            Dim res1, re1 As String
            Dim res2, res3, fiona As String
            Dim res4, res1p As Double
            Dim fin As String
            Dim regdpt As String
            ' fin is a 150-character buffer matching the record length, so FileGet with the
            ' fixed-length flag reads one whole record into it.
            fin = New String(Chr(32), 150)

            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, fiona)
            FileClose(1)

            ' Random access with 150-byte records; LOF / 150 is the record count, which serves
            ' both as the first record probed and as the starting step.
            FileOpen(3, La400.Text & "MSTDEP" & fiona & ".TXT", OpenMode.Random, , , 150)
            ' The code is padded to two characters so the text comparison matches the stored form:
            ' "5" becomes "05", and "123" keeps only "23".
            regdpt = Strings.Right("00" & Text3.Text, 2)
            res1p = LOF(3) / 150
            Dim p As Double
            p = res1p

            ' Binary search over records sorted ascending by the code at characters 4-5, compared
            ' as text: the step halves on each probe and the position moves by it, rounded, toward
            ' the target. With 8 records: probe 8, step 4; if the code there is too big, go to 4
            ' with step 2, then 2 or 6, and so on. Once the step falls below 0.01 the code counts
            ' as absent.
            While True
                ' Clamping to 1 keeps a probe that runs below the first record valid; an empty
                ' file has 0 records, so the next test reports the department as missing.
                If res1p < 1 Then
                    res1p = 1
                End If
                If res1p > LOF(3) / 150 Then
                    res4 = 1
                    GoTo WORKOUT
                End If
                FileGet(3, fin, res1p, True)
                If p < 0.01 Then
                    res4 = 1
                    GoTo WORKOUT
                Else
                    p = p / 2
                End If
                re1 = Mid(fin, 4, 2)
                res1 = Mid(fin, 4, 2)
                If re1 > regdpt Then
                    res1p = Int(res1p - p + 0.5)
                ElseIf re1 < regdpt Then
                    res1p = Int(res1p + p + 0.5)
                Else
                    Exit While
                End If
            End While

            GoTo WORKOUT
WORKOUT:

            ' res4 = 1 marks a failed lookup: the message shows and focus stays on Text3; on a
            ' match res4 is still 0 and focus moves to Text4.
            If res4 = 1 Then
                res4 = 0
                MsgBox("El Departamento no existe.")
                Text3.Focus()
                GoTo MALO
            Else

                Text4.Focus()
                GoTo MALO

            End If
MALO:
        End If

        ' Runs for every key, Enter or not, closing all open files, the MSTDEP file included.
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to Combo1, so the department fields lead into the date fields.
    ''' </summary>
    Private Sub Text4_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Text4.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO1_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim fe As Double

        If KeyAscii = 13 Then
            ' The parentheses pass a copy of Combo1.Text; a fe of 0 after FECHAS means the date is
            ' accepted and focus moves to Combo2, otherwise the user stays on Combo1.
            FECHAS((Combo1.Text), fe)
            If fe = 0 Then
                Combo2.Focus()
            Else
                MsgBox("La fecha Inicial esta incorrecta")
                Combo1.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO2_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Combo2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim fe As Double
        If KeyAscii = 13 Then
            ' Same check for the end date; an accepted one moves focus to Command2.
            FECHAS((Combo2.Text), fe)
            If fe = 0 Then
                Command2.Focus()
            Else
                MsgBox("La fecha Final esta incorrecta")
                Combo2.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO3_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Combo3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim Grupos As Double

        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Grupos)
        FileClose(1)

        If Grupos = 0 Then
            GoTo ONEMORE
        End If
        ' 38 and 40 are the Up and Down arrow key codes. Any GRUPO.TXT value other than 0 sends
        ' Down to Text2; a value of 0 jumps to Text3.
        If KeyCode = 38 Then
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
            Exit Sub
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
            Exit Sub
        End If
' Down from here goes to Text3, passing over the disabled Text2; with a nonzero value only keys
' other than the arrows reach this label, and they do nothing.
ONEMORE:
        If KeyCode = 38 Then
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
        ElseIf KeyCode = 40 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    ''' <summary>
    ''' Up goes back to Combo3 and Down on to Text3; each move selects the target's whole text so
    ''' typing replaces it.
    ''' </summary>
    Private Sub Text2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
        End If
        If KeyCode = 40 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors COMBO3_KeyUp: with GRUPO.TXT at 0, Up passes over the disabled Text2 to Combo3,
    ''' otherwise Up goes to Text2; Down goes to Text4 either way.
    ''' </summary>
    Private Sub Text3_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim Grupos As Double

        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Grupos)
        FileClose(1)

        If Grupos <> 0 Then
            GoTo ONEMORE
        End If
        If KeyCode = 38 Then
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
            Exit Sub
        End If
        If KeyCode = 40 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
            Exit Sub
        End If
ONEMORE:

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
    ''' <summary>
    ''' Up returns to Text3 and Down moves on to Combo1.
    ''' </summary>
    Private Sub Text4_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = 40 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
    End Sub
    ''' <summary>
    ''' Combo1 sits between Text4 above and Combo2 below in the arrow chain.
    ''' </summary>
    Private Sub COMBO1_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Combo1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = 40 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Combo2 ends the chain: Down refocuses Combo2 itself and reselects its text, while Up returns
    ''' to Combo1.
    ''' </summary>
    Private Sub COMBO2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Combo2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
        If KeyCode = 40 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub

End Class
