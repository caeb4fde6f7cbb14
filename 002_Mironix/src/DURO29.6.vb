' Sets up and starts a run for the company whose code is read from MCIA.TXT, with its data files
' under the folder path read from PATH5.TXT into La400. On load, two handlers size and center the
' window from SIZE.TXT, color the controls from COLOR.TXT and fill the date combos with month
' starts and ends for the year held in the company's FEDIA file. Command8 locks the company by
' probing the errorred files and creating the duro295 marker. It then asks for a payment date,
' writes DANOM.TXT and the RECORDn flag files, opens duro61 and runs CLASIFICAR. Pressing Enter in
' Text3 checks a department code against the MSTDEP file with a binary search.
Option Strict Off
Option Explicit On
Partial Public Class duro29
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so the Handles clauses below can bind to them;
    ''' duro29_load1 colors them and fills the combo lists.
    ''' </summary>
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Combo5 As System.Windows.Forms.ComboBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo6 As System.Windows.Forms.ComboBox

	Private Sub Command6_Click()
		
	End Sub
	''' <summary>
	''' Command8 writes 0 to this same file before the closing step; this path writes 3 before
	''' imprimir2.
	''' </summary>
	Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        ' RECORD1 is in the current directory, not under the La400 company path.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
        imprimir2()
    End Sub
    ''' <summary>
    ''' The steps run in a fixed order: company code, lock probe, wait for and create the marker,
    ''' date prompt and checks, output files, marker removal, then duro61 and CLASIFICAR. The On
    ''' Error target changes along the way, so a failure is handled according to whether the marker
    ''' is held at that moment.
    ''' </summary>
    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click
        Dim i As String
        Dim e1, p1, p2 As String
        Dim f1 As Double
        Dim k As String
        Dim j, ld As String
        Dim g As String
        Dim m As String
        Dim yr, datetodayreversed As String
        Dim Kx6 As String
        Dim tr As Object
        Dim kiu As String
10:
        ' The company code k becomes part of every lock and marker file name, so each company is
        ' locked separately.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, k)
        FileClose(1)
        ' Any error from here to the marker step, such as a file held open elsewhere, is reported
        ' as the company being in use, and nothing is reset. Between the marker step and its
        ' removal, 11113 removes the marker first.
        On Error GoTo 11111
        Dim u As Double
        Dim Prwad As String
        Prwad = New String(CChar(" "), 5)
        ' Prwad is exactly five characters, matching the record length of 5, and FilePut with True
        ' writes it without a length prefix, so it fills record 1 exactly.
        Prwad = "Error"
        ' Each of the five passes writes both files, deletes the first and renames the second onto
        ' it. If another process holds either file open, FileOpen, Kill or Rename raises, and
        ' control jumps to 11111 before any marker exists.
        For u = 1 To 5
            FileOpen(1, La400.Text & "errorred" & k & ".txt", OpenMode.Random, , , 5)
            FilePut(1, Prwad, 1, True)
            FileClose(1)

            FileOpen(1, La400.Text & "errorred1" & k & ".txt", OpenMode.Random, , , 5)
            FilePut(1, Prwad, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & k & ".txt")
            Rename(La400.Text & "errorred1" & k & ".txt", La400.Text & "errorred" & k & ".txt")
        Next
        FileClose()
        GoTo 1
11113:
        ' This is reached from any error after the marker is created. It closes all channels and
        ' removes the marker so other users are not blocked, then falls through to the same busy
        ' message.
        FileClose()
        If Dir(La400.Text & "duro295" & k & ".txt") <> "" Then Kill(La400.Text & "duro295" & k & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' This line repeats until the duro295 marker of this company is gone. The marker is
        ' created below and deleted just before duro61 opens, or when the run ends early.
        If Dir(La400.Text & "duro295" & k & ".txt") <> "" Then
            GoTo 1
        End If
        ' Creating the marker right after the wait makes other instances at this step for the same
        ' company wait at label 1.
        FileOpen(1, La400.Text & "duro295" & k & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
175:
        ' DateString gives mm-dd-yyyy, so this builds today's date as ddmmaa: for 03-15-2024, Mid
        ' gives 15, Left gives 03 and Right gives 24, making 150324.
        ld = Mid(DateString, 4, 2) & Microsoft.VisualBasic.Left(DateString, 2) & Microsoft.VisualBasic.Right(DateString, 2)
        j = InputBox("Teclear fecha de pago de Saldo a Favor (ddmmaa)= ", "Saldo a Favor", ld)
        ' An empty entry or Cancel ends here without resetting anything, only removing the marker.
        If j = "" Then Kill(La400.Text & "duro295" & k & ".txt") : GoTo 20
15:
        ' A zero in f1 after FECHAS counts as a valid date; any other value shows the error and
        ' asks again at 175 while the marker stays in place.
        FECHAS((j), f1)
        If f1 = 0 Then GoTo 17
3520:
        MsgBox("La fecha esta incorrecta")
        GoTo 175
17:
        ' kiu is read from the same MCIA.TXT as k, and the first value of that company's FEDIA
        ' file is read into m.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, kiu)
        FileClose(1)

        FileOpen(1, La400.Text & "FEDIA" & kiu & ".TXT", OpenMode.Input)
        Input(1, m)
        FileClose(1)

        ' The last two characters of a ddmmaa entry are the year, compared here as text. Anything
        ' that sorts after "25" ends without resetting, only removing the marker.
        If Microsoft.VisualBasic.Right(j, 2) > "25" Then
            FileClose()
            Kill(La400.Text & "duro295" & k & ".txt")
            GoTo 20
        End If

        Kx6 = New String(CChar(" "), 150)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, i)
        FileClose(1)
        ' MSTDEP is opened on channel 3 with 150-byte records, the layout that Text3_KeyPress
        ' searches. The FileClose() after DANOM.TXT closes it together with channel 1.
        FileOpen(3, La400.Text & "MSTDEP" & i & ".TXT", OpenMode.Random, , , 150)

        ' p1 and p2 both take the entered date, so for 150324 the line begins 150324150324,
        ' followed by two "00" fields, a field of at most two characters and an eight-character
        ' field.
        p2 = j
        p1 = j
		g = Microsoft.VisualBasic.Right("00", 2)
        yr = Microsoft.VisualBasic.Right("00", 2)
		e1 = Microsoft.VisualBasic.Left((tr + "  "), 2)
		datetodayreversed = Microsoft.VisualBasic.Right("        ", 8)
		FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
		PrintLine(1, p2 & p1 & g & yr & e1 & datetodayreversed)
		FileClose()

        ' The four flag files in the current directory are reset before duro61 opens: RECORD6 is
        ' set to 5 and the others to 0.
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
        PrintLine(1, 5)
        FileClose(1)
        ' The marker is removed before duro61 opens, so the lock covers only the setup; from here
        ' on, an error shows the busy message without touching the marker.
        If Dir(La400.Text & "duro295" & k & ".txt") <> "" Then
            Kill(La400.Text & "duro295" & k & ".txt")
        End If
        On Error GoTo 11111
        duro61.ShowDialog()
        duro61.Close()
        ' CLASIFICAR runs only after the duro61 dialog has closed.
        CLASIFICAR()
20:
11112:
    End Sub
	
	''' <summary>
	''' Reads the data folder into La400, then scales the window by the two factors in that folder's
	''' SIZE.TXT and centers it on the primary screen. The height factor comes first, then the width
	''' factor: a Height of 400 with a factor of 1.5 gives a client height of 600. Centering uses
	''' the size after scaling, and AutoSize is on only while sizing.
	''' </summary>
	Private Sub duro29_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
		Dim Path1 As String
		Input(1, Path1)
		FileClose()
		La400.Text = Path1
		
		
		AutoSize = True
		SaveSizes()
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Dim sf, sw As Double
		Input(1, sf) : Input(1, sw)
		FileClose(1)
		sf = Me.Height * sf
		sw = Me.Width * sw
		ClientSize = New System.Drawing.Size(sw, sf)
		sf = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
		sw = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
		Location = New System.Drawing.Point(sw, sf)
		AutoSize = False
		
	End Sub
	
	''' <summary>
	''' Runs on the same Load event as duro29_Load and reads PATH5.TXT into La400 again, so La400 is
	''' set whichever handler runs first.
	''' </summary>
	Private Sub duro29_load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim dir2 As String
        Input(1, dir2)
        FileClose()
        La400.Text = dir2
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT holds OLE color values in a fixed order: form background, list background and
        ' text, label background and text, then input background and text, with an eighth value
        ' read into C22.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim c, C22, C77, C88, C99, C12, C13, C14, c12p As Double
        Input(1, c12p) : Input(1, C14) : Input(1, C13) : Input(1, C12) : Input(1, C99)
        Input(1, C88) : Input(1, C77) : Input(1, C22) : FileClose(1)
        BackColor = System.Drawing.ColorTranslator.FromOle(c12p)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(C14)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(C13)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        label7.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        label7.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(C12)
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(C99)
        Combo3.BackColor = System.Drawing.ColorTranslator.FromOle(C88)
        Combo3.ForeColor = System.Drawing.ColorTranslator.FromOle(C77)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(C88)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(C77)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(C88)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(C77)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(C88)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(C77)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(C88)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(C77)
        Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(C88)
        Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(C77)
        Combo4.BackColor = System.Drawing.ColorTranslator.FromOle(C88)
        Combo4.ForeColor = System.Drawing.ColorTranslator.FromOle(C77)
        Dim i As Double
        Dim e1, k As String
        Combo1.Items.Clear()
        Combo2.Items.Clear()
        Combo3.Items.Clear()
        Combo4.Items.Clear()
        Combo5.Items.Clear()
        ' Only the last two characters of the first value in the company's FEDIA file are used, as
        ' the two-digit year suffix of every date item.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, k)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & k & ".TXT", OpenMode.Input)
        Input(1, e1)
        FileClose(1)

        ' Combo1 lists the first day of each month as ddmmaa; with a year suffix of 24, March is
        ' 010324.
        Combo1.Items.Add("0101" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0102" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0103" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0104" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0105" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0106" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0107" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0108" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0109" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0110" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0111" & Microsoft.VisualBasic.Right(e1, 2))
        Combo1.Items.Add("0112" & Microsoft.VisualBasic.Right(e1, 2))
        ' Finds the item whose month matches today's month from DateString; because that month is
        ' always 01 to 12, a match is found before the loop runs out.
        For i = 0 To Combo1.Items.Count - 1
            If Mid(Combo1.Items.Item(i), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next i
        Combo1.Text = Combo1.Items.Item(i)

        ' Combo2 lists each month's last day, with February fixed at 29.
        Combo2.Items.Add("3101" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("2902" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3103" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3004" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3105" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3006" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3107" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3108" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3009" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3110" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3011" & Microsoft.VisualBasic.Right(e1, 2))
        Combo2.Items.Add("3112" & Microsoft.VisualBasic.Right(e1, 2))
        For i = 0 To Combo2.Items.Count - 1
            If Mid(Combo2.Items.Item(i), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next i
        Combo2.Text = Combo2.Items.Item(i)

        ' These replace the months found above with the first and twelfth items, so the range runs
        ' from 01 January to 31 December of that year.
        Combo1.Text = Combo1.Items.Item(0)
        Combo2.Text = Combo2.Items.Item(11)
        Combo3.Items.Add("M")
        Combo3.Items.Add("A")
        Combo3.Text = Combo3.Items.Item(0)
        Combo4.Items.Add("A")
        Combo4.Items.Add("B")
        Combo4.Items.Add("C")
        Combo4.Text = Combo4.Items.Item(0)
        Combo5.Items.Add("S")
        Combo5.Items.Add("N")
        Combo5.Text = Combo5.Items.Item(0)
        Combo6.Items.Add("S")
        Combo6.Items.Add("N")
        ' Combo6 starts on N, its second item; Combo3 and Combo5 are set again below.
        Combo6.Text = Combo6.Items.Item(1)
		
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, c)
		FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, k)
        FileClose(1)
		' A GRUPO.TXT value of 0 disables Text2.
		If c = 0 Then
			Text2.Enabled = False
		End If
        Combo3.Text = "A"
        Combo5.Text = "S"
        Combo1.Focus()
	End Sub
	
	''' <summary>
	''' On Enter, looks up the department code typed in Text3 in the MSTDEP file and moves focus to
	''' Text4 when it is found. Other keys pass through, but every key press ends with FileClose().
	''' </summary>
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		Select Case KeyAscii
			Case 13
				Dim kt As String
				Dim MID2 As Double
				Dim x1, x2 As String
				Dim n As String
				Dim yt As Double
				Dim count As Double
				Dim centapl As String
                n = New String(CChar(" "), 150)
                FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
                Input(1, kt)
                FileClose(1)

                FileOpen(3, La400.Text & "MSTDEP" & kt & ".TXT", OpenMode.Random, , , 150)
                ' The code is padded on the left to two characters, so 7 becomes 07, and only the
                ' last two characters of a longer entry are kept, so 123 becomes 23.
                x1 = Microsoft.VisualBasic.Right("00" & Text3.Text, 2)
again:
				' The search starts at the last record, with the step equal to the record count,
				' and halves the step on each pass.
				MID2 = LOF(3) / 150
				count = MID2
				
checknext:
				' A position of zero or below is raised to 1; a position past the end, as with an
				' empty file, ends the search as not found.
				If MID2 < 1 Then
					MID2 = 1
				End If
				If MID2 > LOF(3) / 150 Then
					yt = 1
					GoTo outahere
				End If
				FileGet(3, n, MID2, True)
				' Once the step drops below 0.01 the search gives up; with 8 records the step goes
				' 8, 4, 2, 1, 0.5 and so on, falling below 0.01 at the eleventh read.
				If count < 0.01 Then
					yt = 1
					GoTo outahere
				End If
				count = count / 2
				' Characters 4 and 5 of each record hold the code, compared as text, so the
				' records must be sorted ascending on that field. With 8 records: read record 8
				' and the step becomes 4; if that code is greater, move to Int(8 - 4 + 0.5) = 4,
				' then the step becomes 2, and so on.
				x2 = Mid(n, 4, 2)
				centapl = Mid(n, 4, 2)
				If x2 > x1 Then
					MID2 = Int(MID2 - count + 0.5)
				ElseIf x2 < x1 Then
					MID2 = Int(MID2 + count + 0.5)
				Else
					GoTo outahere
				End If
				
				GoTo checknext
outahere:
				' yt = 1 means not found: the message shows and focus returns to Text3. Otherwise
				' Text4 gets focus with all its text selected.
				If yt = 1 Then
					yt = 0
					MsgBox("El Departamento no existe.")
					Text3.Focus()
				Else
					Text4.Focus()
					Text4.SelectionStart = 0
					Text4.SelectionLength = Len(Text4.Text)
				End If
		End Select
        FileClose()
		' KeyAscii is written back unchanged, so the key reaches the text box; it would be marked
		' handled only if it were 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
