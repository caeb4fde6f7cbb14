' A form that lists employees for selection and hands the chosen one to other routines through
' small text files in the current directory. Both Load handlers read a base path from PATH5.TXT
' into La400.Text; all company files are then opened under that path. One handler sizes and
' centres the form. The other checks that the company files can be written, holds a duro612 marker
' file while it fills List1 from the employee records, and then deletes the marker. A double-click
' reads a selector from RECORD6.TXT and runs the matching routine; RUTINA passes the selected
' employee's code in RECORD1.TXT.
Partial Friend Class duro61
    Inherits System.Windows.Forms.Form

    Private Sub duro61_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim lukr As String
        Input(1, lukr)
        FileClose()
        La400.Text = lukr
        Me.AutoSize = True
        SaveSizes()
        ' SIZE.TXT holds two factors, the first for height and the second for width, each
        ' multiplied by the form's current size.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim nowid, got As Double
        Input(1, got)
        Dim wid2 As Double
        Input(1, wid2)
        FileClose(1)
        ' Example: a form 400 high with factor 1.5 gets a client height of 600.
        nowid = Me.Height * got
        wid2 = Me.Width * wid2
        Me.ClientSize = New System.Drawing.Size(wid2, nowid)
        ' Centres the form on the primary screen: screen height 1080 and form height 600 give a
        ' top of 240.
        nowid = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        wid2 = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New Point(wid2, nowid)
        Me.AutoSize = False
    End Sub

    Private Sub duro61_LOAD1(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim rest1, comp As String
        ' The company code from MCIA.TXT is appended to every per-company file name below.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, rest1)
        FileClose()
        La400.Text = rest1
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, comp)
        FileClose(1)
        ' From here on, any error jumps to the "another user" message and leaves the load,
        ' including errors while reading colours or employee records; once the duro612 marker
        ' is made (marca), it is removed at 5350.
        On Error GoTo 11111

        Dim pll As String
        Dim nw As Double
        Dim marca As Boolean
        pll = New String(" ", 5)

        ' Five times, writes a 5-byte "Error" record to errorred and errorred1, deletes the first
        ' and renames the second to take its place. Any failure in these steps jumps to 11111.
        pll = "Error"
        For nw = 1 To 5
            FileOpen(1, La400.Text & "errorred" & comp & ".txt", OpenMode.Random, , , 5)
            FilePut(1, pll, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & comp & ".txt", OpenMode.Random, , , 5)
            FilePut(1, pll, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & comp & ".txt")
            Rename(La400.Text & "errorred1" & comp & ".txt", La400.Text & "errorred" & comp & ".txt")
        Next nw
        FileClose()
        GoTo 1
11111:
        FileClose()
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        ' The marker is deleted only if this load created it; otherwise the handler just ends.
        If marca Then GoTo 5350
        GoTo 11112
1:
        ' Loops back until no duro612 marker exists for this company, then creates one so other
        ' copies wait here.
        If Dir(La400.Text & "duro612" & comp & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro612" & comp & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        marca = True

        Combo1.Items.Clear()
        Combo1.Items.Add("S")
        Combo1.Items.Add("N")
        Combo1.Text = Combo1.Items(1)
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False


        Dim brum As String
        Dim bi4, bi3, bi2, bi1, bn4, bn3, bn2, bn1 As Double
        ' Reads eight OLE colour values; the first five are applied in order to the form, List1
        ' back and fore, and Label2 back and fore.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, bi4)
        Input(1, bi3)
        Input(1, bi2)
        Input(1, bi1)
        Input(1, bn4)
        Input(1, bn3)
        Input(1, bn2)
        Input(1, bn1)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(bi4)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(bi3)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(bi2)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(bi1)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(bn4)
        Combo1.Text = "N"
        List1.Items.Clear()
        Dim rty As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, rty)
        FileClose(1)
        Dim REGMST As String
        REGMST = New String(" ", 600)
        FileOpen(4, La400.Text & "MSTDEP" & rty & ".TXT", OpenMode.Random, , , 150)
        ' With no 150-byte department records, shows a message and jumps to 5350 to remove the
        ' marker.
        If LOF(4) / 150 = 0 Then
            GoTo 4550
        End If
        Dim total, ladi As String
        Dim iv, coun, maso As Double
        ladi = "MSTNOM" & rty & ".TXT"

4130:   FileOpen(1, La400.Text & ladi, OpenMode.Random, , , 600)

        coun = 1

        ' An employee file with no 600-byte records skips straight to 4250 after telling the user
        ' to add workers.
        If LOF(1) / 600 = 0 Then MsgBox("         Debe usar la opcion ALTAS" & vbCr & " y dar de alta por lo menos un Trabajador") : GoTo 4250
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4150:
        coun = 1
4200:   If coun > LOF(1) / 600 Then GoTo 4250

4210:   FileGet(1, REGMST, coun, True)
        ' Turns the record number into four digits: coun 7 gives " 7", then "7", then "0007".
        total = Str(coun)
        total = Strings.Right(total, Len(total) - 1)
        total = Strings.Right("0000" & total, 4)
        ' Shows 22 characters from position 6 and 15 from position 127, with each "$" blanked. The
        ' record's first four characters then start at position 40, where RUTINA reads them back.
        brum = Mid(REGMST, 6, 22) & Mid(REGMST, 127, 15)
        maso = Len(brum)
        For iv = 1 To maso
            If Mid(brum, iv, 1) = "$" Then
                Mid(brum, iv, 1) = " "
            End If
        Next iv
        List1.Items.Add(brum & "  " & Strings.Left(REGMST, 4) & " " & total)
4240:   ProgressBar1.Value = coun
        coun = coun + 1
        GoTo 4200
4550:   MsgBox("No Existen Departamentos. Favor de darlos de Alta.")
        FileClose()
        ProgressBar1.Visible = False
        GoTo 5350
4250:   List1.Focus()
        FileClose()
        ProgressBar1.Visible = False
5350:
        ' Every path except the failure without a marker reaches here, so the marker is removed.
        If Dir(La400.Text & "duro612" & comp & ".txt") <> "" Then
            Kill(La400.Text & "duro612" & comp & ".txt")
        End If
11112:
    End Sub

    Private Sub RUTINA()
        Dim lol As String
        Dim JDL As ListBox
        JDL = List1
        Dim INDICE As Integer
        ' With a selection, RECORD1 gets the four-character employee code and RECORD2, 5 and 6 are
        ' reset to 0. Because RECORD6 is now 0, a later double-click runs no routine until that
        ' file is rewritten.
        If JDL.SelectedIndex > -1 Then
            INDICE = JDL.SelectedIndex
            lol = Mid(List1.Items(INDICE), 40, 4)
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, lol)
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
            Call Vacaciones()
        Else
            ' Without a selection, RECORD1 gets "CAMBIOS" in place of a code and the same three
            ' files are zeroed.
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
            MsgBox("No hay Empleado seleccionado.")
        End If
    End Sub

    Private Sub List1_DoubleClick(sender As Object, e As EventArgs) Handles List1.DoubleClick
        Dim lol As Double
        Dim JDL As ListBox
        JDL = List1
        lol = List1.SelectedIndex
        Dim RUTINASEL As Double
        ' RECORD6 picks the routine: 1, 2, 3 or 5. Any other value does nothing.
        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Input)
        Input(1, RUTINASEL)
        FileClose(1)
        ' The Combo1 choice, "S" or "N", is written to RECORD7 before any routine runs, even when
        ' nothing is selected.
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, Combo1.Text)
        FileClose(1)
        If lol > -1 Then
            If RUTINASEL = 1 Then Call RUTINA()
            If RUTINASEL = 2 Then Call RUTINA1()
            If RUTINASEL = 3 Then Call RUTINA2()
            If RUTINASEL = 5 Then Call RUTINA4()
        End If
    End Sub


End Class
