' Lets the user edit a set of settings kept in small text files, in a folder whose path is read
' from PATH5.TXT in the current directory and held in La400.Text. On load, one handler sizes and
' centres the form from SIZE.TXT and snapshots each control's layout, so the Resize handler can
' scale positions and fonts in proportion. Another handler applies colours from COLOR.TXT and
' fills the text boxes and option buttons from the setting files. Each option button writes its
' code to its file when it becomes checked and then reruns that loader, while Command2 writes the
' text boxes back and closes the form. Every file access reuses file number 1, so each file must
' be closed before the next one is opened.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class duro66
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Each of the six structures holds one control's position, size and font size as captured by
	''' SaveSizes. They differ only in field names, one structure per container whose children are
	''' scaled.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	Private Structure ControlPositionType1
		Dim Left_Renamed1 As Single
		Dim Top_Renamed1 As Single
		Dim Width_Renamed1 As Single
		Dim Height_Renamed1 As Single
		Dim FontSize1 As Single
	End Structure
	Private Structure ControlPositionType2
		Dim Left_Renamed2 As Single
		Dim Top_Renamed2 As Single
		Dim Width_Renamed2 As Single
		Dim Height_Renamed2 As Single
		Dim FontSize2 As Single
	End Structure
	Private Structure ControlPositionType3
		Dim Left_Renamed3 As Single
		Dim Top_Renamed3 As Single
		Dim Width_Renamed3 As Single
		Dim Height_Renamed3 As Single
		Dim FontSize3 As Single
	End Structure
	Private Structure ControlPositionType4
		Dim Left_Renamed4 As Single
		Dim Top_Renamed4 As Single
		Dim Width_Renamed4 As Single
		Dim Height_Renamed4 As Single
		Dim FontSize4 As Single
	End Structure
	Private Structure ControlPositionType5
		Dim Left_Renamed5 As Single
		Dim Top_Renamed5 As Single
		Dim Width_Renamed5 As Single
		Dim Height_Renamed5 As Single
		Dim FontSize5 As Single
	End Structure
	''' <summary>
	''' Each array is filled from index 1 in the order its container enumerates its controls, and
	''' index 0 is never used. ResizeControls walks the same collections in the same order, so slot
	''' i must still describe the i-th control. The arrays stay Nothing until SaveSizes runs.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	Private m1_ControlPositions() As ControlPositionType1
	Private m2_ControlPositions() As ControlPositionType2
	Private m3_ControlPositions() As ControlPositionType3
	Private m4_ControlPositions() As ControlPositionType4
	Private m5_ControlPositions() As ControlPositionType5
	''' <summary>
	''' Client-area size at the moment SaveSizes ran; ResizeControls divides the current client size
	''' by these values to get its scale factors.
	''' </summary>
	Dim m_FormWid As Single
	Dim m_FormHgt As Single
	Private Sub SaveSizes()
		' ReDim to Count gives Count+1 slots, which is enough for the 1-based index used below,
		' and it discards any earlier snapshot.
		ReDim m_ControlPositions(Me.Controls.Count)
		ReDim m1_ControlPositions(Frame1.Controls.Count)
		ReDim m2_ControlPositions(Frame2.Controls.Count)
		ReDim m3_ControlPositions(Frame3.Controls.Count)
		ReDim m4_ControlPositions(Frame4.Controls.Count)
		ReDim m5_ControlPositions(GroupBox1.Controls.Count)
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		i = 1
		For Each ctl In Me.Controls
			With m_ControlPositions(i)
				' A property that cannot be read is skipped, and its field stays at the zero left
				' by the ReDim; error trapping is switched off again before the next control.
				On Error Resume Next
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height
				.FontSize = ctl.Font.SizeInPoints
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
        i = 1
        ' The children of each frame and of GroupBox1 are captured separately because Me.Controls
        ' lists only the form's direct children; their coordinates are relative to their own
        ' container.
        For Each ctl In Frame1.Controls
            With m1_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed1 = ctl.Left
                .Top_Renamed1 = ctl.Top
                .Width_Renamed1 = ctl.Width
                .Height_Renamed1 = ctl.Height
                .FontSize1 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame2.Controls
            With m2_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed2 = ctl.Left
                .Top_Renamed2 = ctl.Top
                .Width_Renamed2 = ctl.Width
                .Height_Renamed2 = ctl.Height
                .FontSize2 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame3.Controls
            With m3_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed3 = ctl.Left
                .Top_Renamed3 = ctl.Top
                .Width_Renamed3 = ctl.Width
                .Height_Renamed3 = ctl.Height
                .FontSize3 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame4.Controls
            With m4_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed4 = ctl.Left
                .Top_Renamed4 = ctl.Top
                .Width_Renamed4 = ctl.Width
                .Height_Renamed4 = ctl.Height
                .FontSize4 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In GroupBox1.Controls
            With m5_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed5 = ctl.Left
                .Top_Renamed5 = ctl.Top
                .Width_Renamed5 = ctl.Width
                .Height_Renamed5 = ctl.Height
                .FontSize5 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
20:
		' Stored after the controls, as the baseline size for every later ratio.
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	Private Sub ResizeControls()
		' A minimized form reports a zero client area, which would shrink every control toward
		' nothing, so resizing waits until the form is restored.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
		If m_ControlPositions Is Nothing Then Exit Sub
        Dim xratio As Single
        Dim yratio As Single
        ' Example: a captured client width of 800 and a current width of 1000 give an xratio of
        ' 1.25, so a control saved at Left 40, Width 100 becomes Left 50, Width 125. Scaling
        ' always starts from the saved values, so repeated resizes do not compound.
        xratio = Me.ClientRectangle.Width / m_FormWid
        yratio = Me.ClientRectangle.Height / m_FormHgt
        Dim i As Short
        Dim ctl As System.Windows.Forms.Control
        i = 1
        For Each ctl In Me.Controls
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed
                ctl.Top = yratio * .Top_Renamed
                ctl.Width = xratio * .Width_Renamed
                ' Combo boxes keep their height, which follows from their font, and the font is
                ' scaled just below.
                If TypeOf ctl Is System.Windows.Forms.ComboBox Then
                Else
                    ctl.Height = yratio * .Height_Renamed
                End If
                ' Fonts scale with the vertical ratio only: a saved 8-point font at yratio 1.5
                ' becomes 12 points. Style and unit are taken from the current font.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        ' The container loops repeat the form loop, each with its own snapshot array and the same
        ' two ratios.
        For Each ctl In Frame1.Controls
            With m1_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed1
                ctl.Top = yratio * .Top_Renamed1
                ctl.Width = xratio * .Width_Renamed1
                If TypeOf ctl Is System.Windows.Forms.ComboBox Then
                Else
                    ctl.Height = yratio * .Height_Renamed1
                End If
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame2.Controls
            With m2_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed2
                ctl.Top = yratio * .Top_Renamed2
                ctl.Width = xratio * .Width_Renamed2
                ' Unlike the other loops, this one sets Height on combo boxes too.
                ctl.Height = yratio * .Height_Renamed2
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize2, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame3.Controls
            With m3_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed3
                ctl.Top = yratio * .Top_Renamed3
                ctl.Width = xratio * .Width_Renamed3
                If TypeOf ctl Is System.Windows.Forms.ComboBox Then
                Else
                    ctl.Height = yratio * .Height_Renamed3
                End If
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize3, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In Frame4.Controls
            With m4_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed4
                ctl.Top = yratio * .Top_Renamed4
                ctl.Width = xratio * .Width_Renamed4
                If TypeOf ctl Is System.Windows.Forms.ComboBox Then
                Else
                    ctl.Height = yratio * .Height_Renamed4
                End If
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize4, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        i = 1
        For Each ctl In GroupBox1.Controls
            With m5_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed5
                ctl.Top = yratio * .Top_Renamed5
                ctl.Width = xratio * .Width_Renamed5
                If TypeOf ctl Is System.Windows.Forms.ComboBox Then
                Else
                    ctl.Height = yratio * .Height_Renamed5
                End If
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize5, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
20:
    End Sub
    ''' <summary>
    ''' Every resize rescales from the saved snapshot, including the resize caused by setting
    ''' ClientSize during Load.
    ''' </summary>
    Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Call ResizeControls()
    End Sub
	''' <summary>
	''' Sizes and centres the form. It reads the folder path, snapshots the layout at design size,
	''' then multiplies the form's outer height and width by the two factors in SIZE.TXT and applies
	''' the results as the client size.
	''' </summary>
	Private Sub duro66_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim RUTACLI As String
		' CurDir is the process's working directory, so PATH5.TXT is looked up there. Its single
		' value is the prefix that every later file name is appended to, so it must end with a
		' path separator.
		FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, RUTACLI)
		' FileClose with no argument closes all open files, which frees number 1 for the next
		' open.
		FileClose()
		La400.Text = RUTACLI
        Me.AutoSize = True 'el formulario cambia su tamaño al tamaño del texto
		SaveSizes() 'guarda el tamaño original del formulario
		' SIZE.TXT holds two factors: the first scales height, the second scales width.
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Dim a, AlturaOriginal, b, AnchuraOriginal As Double
		Input(1, a)
		Input(1, b)
		FileClose(1)
		' Example: a Height of 400, a Width of 600 and factors of 1.5 and 2 give a client size of
		' 1200 by 600. The outer size is what gets multiplied, so borders and the title bar add to
		' the result. Setting ClientSize raises Resize, and because the snapshot was taken just
		' before, the controls grow in proportion.
		AlturaOriginal = Me.Height * a
		AnchuraOriginal = Me.Width * b
        Me.ClientSize = New System.Drawing.Size(CInt(AnchuraOriginal), CInt(AlturaOriginal))
		' Re-centres on the primary screen using the new outer size. A 1920-pixel-wide screen and
		' a 900-pixel form give Left = 960 - 450 = 510.
		AlturaOriginal = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
		AnchuraOriginal = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
		Me.Location = New System.Drawing.Point(CInt(AnchuraOriginal), CInt(AlturaOriginal))
		Me.AutoSize = False 'formulario ya no cambia de tamaño
	End Sub
	''' <summary>
	''' Fills the form from the setting files. It runs on Load and again from every option handler,
	''' so each run rereads all the files and replaces the contents of the text boxes, discarding
	''' unsaved edits.
	''' </summary>
	Private Sub duro66_LOAD1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim RUTACLI As String
		FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, RUTACLI)
		FileClose()
		La400.Text = RUTACLI
		' COLOR.TXT holds eight numbers, read in file order into VAR11 down to VAR4. Only four are
		' applied: VAR11 for the backgrounds of the form, containers, option buttons and labels,
		' VAR7 for label text, VAR6 for text box backgrounds and VAR5 for text box text.
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Dim NUMERO As Object
		Dim NUMERO1 As Object
		Dim VAR4, VAR5, VAR6, VAR7, VAR8, VAR9, VAR10, VAR11 As Double
		Input(1, VAR11)
		Input(1, VAR10)
		Input(1, VAR9)
		Input(1, VAR8)
		Input(1, VAR7)
		Input(1, VAR6)
		Input(1, VAR5)
		Input(1, VAR4)
		FileClose(1)
        ' FromOle turns each stored OLE colour integer into a Color; CInt rounds the Double first.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Option1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Option2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Option3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Option4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Option5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Option6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Option9.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.RadioButton1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.RadioButton2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Frame2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Frame3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Frame4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.GroupBox1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label24.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label24.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label7.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label8.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label9.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label10.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label11.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label12.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label13.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label14.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label14.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Label15.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR11))
        Me.Label15.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR7))
        Me.Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR6))
        Me.Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR5))
        Me.Text4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR6))
        Me.Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR5))
        Me.Text5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR6))
        Me.Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR5))
        Me.Text6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR6))
        Me.Text6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR5))
        Me.Text24.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR6))
        Me.Text24.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(VAR5))
        ' MCIA.TXT, also in the current directory, supplies a suffix for the FEDIA and RETIMS
        ' files. The last two characters of the value read from FEDIA<MCIA>.TXT then select the
        ' SEG and MIN2 files. Example: an MCIA of 3 and a FEDIA value ending in 07 open
        ' FEDIA3.TXT, then SEG107.TXT through SEG407.TXT and MIN207.TXT.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Dim MCIA As String
		Input(1, MCIA)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
		Dim A3 As String
		Input(1, A3)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG1" & VB.Right(A3, 2) & ".TXT", OpenMode.Input)
		Dim VAR12, VAR13, VAR14, VAR15 As Double
		Input(1, VAR12)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG2" & VB.Right(A3, 2) & ".TXT", OpenMode.Input)
		Input(1, VAR13)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG3" & VB.Right(A3, 2) & ".TXT", OpenMode.Input)
		Input(1, VAR14)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG4" & VB.Right(A3, 2) & ".TXT", OpenMode.Input)
		Input(1, VAR15)
		FileClose(1)
		' The INFO, INFO1, HEXENT, VERSUA and INTIMSS file names carry no suffix. The SEG and MIN2
		' files depend on the FEDIA value, and RETIMS depends on MCIA.
		FileOpen(1, La400.Text & "INFO.TXT", OpenMode.Input)
		Dim WMAT1 As String
		Input(1, WMAT1)
		FileClose(1)
		FileOpen(1, La400.Text & "INFO1.TXT", OpenMode.Input)
		Dim WMAT2 As String
		Input(1, WMAT2)
		FileClose(1)
		FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
		Dim NUMERO3 As Object
		Dim NUMERO2 As Double
		Input(1, NUMERO2)
		FileClose(1)
		FileOpen(1, La400.Text & "MIN2" & VB.Right(A3, 2) & ".TXT", OpenMode.Input)
		Dim VAR16 As Double
		Input(1, VAR16)
		FileClose(1)
		FileOpen(1, La400.Text & "VERSUA.TXT", OpenMode.Input)
		Dim NUMERO4 As Double
		Input(1, NUMERO4)
		FileClose(1)
		FileOpen(1, La400.Text & "INTIMSS.TXT", OpenMode.Input)
		Dim var88 As Double
		Input(1, var88)
		FileClose(1)
		FileOpen(1, La400.Text & "RETIMS" & MCIA & ".TXT", OpenMode.Input)
		Dim NUMERO5 As Double
		Input(1, NUMERO5)
		FileClose(1)
		' Text5 shows SEG4 and Text6 shows SEG3. Command2 writes them back with the same crossing,
		' so the pairing stays consistent.
		Text3.Text = CStr(VAR12)
		Text4.Text = CStr(VAR13)
		Text5.Text = CStr(VAR15)
		Text6.Text = CStr(VAR14)
		Text1.Text = WMAT1
		TextBox1.Text = WMAT2
		NUMERO3 = NUMERO2
		' MIN2 holds the value times 100, so a stored 12345 is shown as 123.45.
		Text24.Text = CStr(VAR16 / 100)
		NUMERO1 = NUMERO4
		NUMERO = NUMERO5
		Text24.Focus()
		' Each file code checks at most one button, and a code not listed leaves its group as it
		' was. Checking a button here raises its CheckedChanged handler, which writes the same
		' code back and calls this method again. On that nested run the button is already checked,
		' so Checked does not change, no event fires and the recursion stops.
		If NUMERO2 = 2 Then
			Option2.Checked = True
		End If
		If NUMERO2 = 1 Then
			Option1.Checked = True
		End If
		If NUMERO4 = 0 Then
			Option3.Checked = True
		End If
		If NUMERO4 = 2 Then
			Option4.Checked = True
		End If
		If NUMERO4 = 1 Then
			Option9.Checked = True
		End If
		If NUMERO5 = 1 Then
			Option5.Checked = True
		End If
		If NUMERO5 = 0 Then
			Option6.Checked = True
		End If
		If var88 = 0 Then
			RadioButton2.Checked = True
		End If
		If var88 = 1 Then
			RadioButton1.Checked = True
		End If
	End Sub
	''' <summary>
	''' Saves the text boxes to their files and closes the form. Only Text24 is validated; the other
	''' boxes are written exactly as typed. MCIA.TXT and the FEDIA file are read again to rebuild
	''' the same two-character suffix the loader used.
	''' </summary>
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		If Not IsNumeric(Text24.Text) Then
			Text24.Focus()
			Exit Sub
		End If
		Dim MCIA As String
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
		Dim A3 As String
        Input(1, A3)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG1" & VB.Right(A3, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, Text3.Text)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG2" & VB.Right(A3, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, Text4.Text)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG3" & VB.Right(A3, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, Text6.Text)
		FileClose(1)
		FileOpen(1, La400.Text & "SEG4" & VB.Right(A3, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, Text5.Text)
		FileClose(1)
		' A blank box is saved as N. Only an exact uppercase S or N is written, and any other text
		' leaves INFO.TXT unchanged, because comparisons are case-sensitive under the default
		' Option Compare Binary.
		If Text1.Text = "" Then Text1.Text = "N"
		If Text1.Text = "S" Or Text1.Text = "N" Then
			FileOpen(1, La400.Text & "INFO.TXT", OpenMode.Output)
            PrintLine(1, Text1.Text)
			FileClose(1)
		End If
		' TextBox1 follows the same rule for INFO1.TXT.
		If TextBox1.Text = "" Then TextBox1.Text = "N"
		If TextBox1.Text = "S" Or TextBox1.Text = "N" Then
			FileOpen(1, La400.Text & "INFO1.TXT", OpenMode.Output)
            PrintLine(1, TextBox1.Text)
			FileClose(1)
		End If
		FileOpen(1, La400.Text & "MIN2" & VB.Right(A3, 2) & ".TXT", OpenMode.Output)
        ' The value is written back times 100, so 123.45 is stored as 12345. Empty or non-numeric
        ' text is turned away at the start, before any file is written. CDbl
        ' reads the decimal separator of the current culture.
        PrintLine(1, CDbl(Text24.Text) * 100)
		FileClose(1)
		Me.Close()
	End Sub
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		' Runs the save handler directly. If Text24 is not numeric, that handler returns without
		' writing anything, and this handler still closes the form.
		Command2_Click(Command2, New System.EventArgs())
		Me.Close()
	End Sub
	Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
		' Option Strict Off allows the late-bound read of Checked on the sender. The guard matters
		' because a button being unchecked in the same group raises its own handler too; only the
		' newly checked button writes its code, here 1 to HEXENT.TXT, before reloading.
		If CBool(eventSender.Checked) Then
			FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Output)
            PrintLine(1, 1)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
		If CBool(eventSender.Checked) Then
			FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Output)
            PrintLine(1, 2)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged
		If CBool(eventSender.Checked) Then
			' VERSUA codes: Option3 writes 0, Option9 writes 1 and Option4 writes 2, matching how
			' the loader maps them back.
			FileOpen(1, La400.Text & "VERSUA.TXT", OpenMode.Output)
            PrintLine(1, 0)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option4_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option4.CheckedChanged
		If CBool(eventSender.Checked) Then
			FileOpen(1, La400.Text & "VERSUA.TXT", OpenMode.Output)
            PrintLine(1, 2)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option5_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option5.CheckedChanged
		If CBool(eventSender.Checked) Then
			Dim MCIA As String
			' RETIMS has one file per MCIA value, so MCIA.TXT is reread to find it; Option5 stores
			' 1 and Option6 stores 0.
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, MCIA)
			FileClose(1)
			FileOpen(1, La400.Text & "RETIMS" & MCIA & ".TXT", OpenMode.Output)
            PrintLine(1, 1)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option6_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option6.CheckedChanged
		If CBool(eventSender.Checked) Then
			Dim MCIA As String
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, MCIA)
			FileClose(1)
			FileOpen(1, La400.Text & "RETIMS" & MCIA & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' KeyUp navigation: 38 is Up, 40 is Down and 13 is Enter. The chain runs Text24, Text3, Text4,
	''' Text5, Text6, then Command2, and Up walks it backwards. The target's whole text is selected,
	''' so typing replaces it.
	''' </summary>
	Private Sub Text3_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000


		If KeyCode = 38 Then
			Text24.Focus()
			Text24.SelectionStart = 0
			Text24.SelectionLength = Len(Text24.Text)
		End If 'FLECHA arriba
		If KeyCode = 40 Or KeyCode = 13 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If 'ABAJO
	End Sub
	Private Sub Text4_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000


		If KeyCode = 38 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If 'FLECHA arriba
		If KeyCode = 40 Or KeyCode = 13 Then
			Text5.Focus()
			Text5.SelectionStart = 0
			Text5.SelectionLength = Len(Text5.Text)
		End If 'ABAJO
	End Sub
	Private Sub Text5_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000


		If KeyCode = 38 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If 'FLECHA arriba
		If KeyCode = 40 Or KeyCode = 13 Then
			Text6.Focus()
			Text6.SelectionStart = 0
			Text6.SelectionLength = Len(Text6.Text)
		End If 'ABAJO
	End Sub
	Private Sub Text6_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000


		If KeyCode = 38 Then
			Text5.Focus()
			Text5.SelectionStart = 0
			Text5.SelectionLength = Len(Text5.Text)
		End If 'FLECHA arriba
		' Down or Enter from the last box moves focus to the save button, so a further Enter can
		' press it.
		If KeyCode = 40 Or KeyCode = 13 Then Command2.Focus()
	End Sub
	Private Sub Text24_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text24.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000


		' Text24 is first in the chain, so Up keeps focus on it and only reselects its text.
		If KeyCode = 38 Then
			Text24.Focus()
			Text24.SelectionStart = 0
			Text24.SelectionLength = Len(Text24.Text)
		End If 'FLECHA arriba
		If KeyCode = 40 Or KeyCode = 13 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If 'ABAJO o ENTER
	End Sub
	Private Sub RadioButton2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButton2.CheckedChanged
		If CBool(eventSender.Checked) Then
			' INTIMSS.TXT stores 0 for RadioButton2 and 1 for RadioButton1, the same mapping the
			' loader uses to check them.
			FileOpen(1, La400.Text & "INTIMSS.TXT", OpenMode.Output)
            PrintLine(1, 0)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub RadioButton1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButton1.CheckedChanged
		If CBool(eventSender.Checked) Then
			FileOpen(1, La400.Text & "INTIMSS.TXT", OpenMode.Output)
            PrintLine(1, 1)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option9_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option9.CheckedChanged
		If CBool(eventSender.Checked) Then
			FileOpen(1, La400.Text & "VERSUA.TXT", OpenMode.Output)
            PrintLine(1, 1)
			FileClose(1)
			duro66_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
End Class
