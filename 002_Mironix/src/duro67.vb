' Edits a few settings that are stored as one-value text files under a base folder, whose path is
' read from PATH5.TXT in the current directory, and colours the form from COLOR.TXT. On load,
' duro67_Load snapshots every control's geometry and font size, sizes the form by factors from
' SIZE.TXT and centres it; each later Resize scales the controls proportionally from that
' snapshot. duro67_LOAD1 fills the controls from the files and selects the option buttons. Each
' option button writes its value and re-runs duro67_LOAD1, and Command2 writes the text fields
' back. Every file access uses file number 1, so each open is closed before the next.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class duro67
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' One snapshot of a control's left, top, width, height and font size in points. The four
    ''' identical structures serve the form itself, Frame1, Frame2 and Frame3 respectively.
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
    ''' <summary>
    ''' Filled from index 1 in the order the container enumerates its controls, so index 0 stays
    ''' empty; ResizeControls depends on that order staying the same after SaveSizes.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1
    Private m2_ControlPositions() As ControlPositionType2
    Private m3_ControlPositions() As ControlPositionType3
    ''' <summary>
    ''' Client size at snapshot time, used as the divisors for the scale factors, so SaveSizes must
    ''' run before any resize that should scale controls.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
    End Sub

    Private Sub SaveSizes()
        Dim i As Short
        Dim ctl As System.Windows.Forms.Control

        ' ReDim to Count gives Count+1 slots, enough for the 1-based indexing below.
        ReDim m_ControlPositions(Me.Controls.Count)
        ReDim m1_ControlPositions(Frame1.Controls.Count)
        ReDim m2_ControlPositions(Frame2.Controls.Count)
        ReDim m3_ControlPositions(Frame3.Controls.Count)
        i = 1
        For Each ctl In Me.Controls
            ' A property read that fails skips only that assignment, and the loop goes on to the
            ' next control.
            On Error Resume Next
            With m_ControlPositions(i)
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
        For Each ctl In Frame1.Controls
            On Error Resume Next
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
            On Error Resume Next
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
            On Error Resume Next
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
20:
        ' Taken after the loops so that the baseline matches the geometry just recorded.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    Private Sub ResizeControls()
        ' While minimized the client area is not a usable size, so the stored layout is left as it
        ' is until the form is restored.
        If Me.WindowState <> System.Windows.Forms.FormWindowState.Minimized Then
            Dim i As Short
            Dim ctl As System.Windows.Forms.Control
            ' Example: baseline width 400 and current width 600 give x_scale 1.5, so a control at
            ' Left 20 with Width 100 becomes 30 and 150; fonts follow y_scale only, so 8.25 pt
            ' with y_scale 1.2 becomes 9.9 pt.
            Dim x_scale As Single = Me.ClientRectangle.Width / m_FormWid
            Dim y_scale As Single = Me.ClientRectangle.Height / m_FormHgt
            i = 1
            For Each ctl In Me.Controls
                On Error Resume Next
                With m_ControlPositions(i)
                    On Error Resume Next
                    ctl.Left = CInt(x_scale * .Left_Renamed)
                    ctl.Top = CInt(y_scale * .Top_Renamed)
                    ctl.Width = CInt(x_scale * .Width_Renamed)
                    ' ComboBox height is not set; only its position, width and font are scaled.
                    If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
                        ctl.Height = CInt(y_scale * .Height_Renamed)
                    End If
                    ' A new Font keeps the current name, style and unit; the size always comes
                    ' from the stored original times the scale, so repeated resizes don't
                    ' compound.
                    ctl.Font = New System.Drawing.Font(ctl.Font.Name, y_scale * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                    On Error GoTo 0
                End With
                i = i + 1
            Next ctl
            i = 1
            For Each ctl In Frame1.Controls
                On Error Resume Next
                With m1_ControlPositions(i)
                    On Error Resume Next
                    ctl.Left = CInt(x_scale * .Left_Renamed1)
                    ctl.Top = CInt(y_scale * .Top_Renamed1)
                    ctl.Width = CInt(x_scale * .Width_Renamed1)
                    If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
                        ctl.Height = CInt(y_scale * .Height_Renamed1)
                    End If
                    ctl.Font = New System.Drawing.Font(ctl.Font.Name, y_scale * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
                    On Error GoTo 0
                End With
                i = i + 1
            Next ctl
            i = 1
            For Each ctl In Frame2.Controls
                On Error Resume Next
                With m2_ControlPositions(i)
                    On Error Resume Next
                    ctl.Left = CInt(x_scale * .Left_Renamed2)
                    ctl.Top = CInt(y_scale * .Top_Renamed2)
                    ctl.Width = CInt(x_scale * .Width_Renamed2)
                    ' In Frame2 every control's height is scaled, with no ComboBox exception.
                    ctl.Height = CInt(y_scale * .Height_Renamed2)
                    ctl.Font = New System.Drawing.Font(ctl.Font.Name, y_scale * .FontSize2, ctl.Font.Style, ctl.Font.Unit)
                    On Error GoTo 0
                End With
                i = i + 1
            Next ctl
            i = 1
            For Each ctl In Frame3.Controls
                On Error Resume Next
                With m3_ControlPositions(i)
                    On Error Resume Next
                    ctl.Left = CInt(x_scale * .Left_Renamed3)
                    ctl.Top = CInt(y_scale * .Top_Renamed3)
                    ctl.Width = CInt(x_scale * .Width_Renamed3)
                    If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
                        ctl.Height = CInt(y_scale * .Height_Renamed3)
                    End If
                    ctl.Font = New System.Drawing.Font(ctl.Font.Name, y_scale * .FontSize3, ctl.Font.Style, ctl.Font.Unit)
                    On Error GoTo 0
                End With
                i = i + 1
            Next ctl
        End If
20:
    End Sub

    ''' <summary>
    ''' Also raised when duro67_Load sets ClientSize, which is what applies the SIZE.TXT scaling to
    ''' the controls.
    ''' </summary>
    Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub
	
	''' <summary>
	''' CheckedChanged fires on both check and uncheck, so only the newly checked button acts. It
	''' writes 1 to MON.TXT under the base folder, then reloads the form.
	''' </summary>
	Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
		If sender.Checked Then
            FileOpen(1, La400.Text + "MON.TXT", OpenMode.Output)
			PrintLine(1, 1)
			FileClose(1)
            duro67_LOAD1(Me, New EventArgs())
		End If

	End Sub
	
	''' <summary>
	''' Writes 0 to MON.TXT and reloads; duro67_LOAD1 then checks Option2 because the value is 0.
	''' </summary>
	Private Sub Option2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
		If sender.Checked Then
            FileOpen(1, La400.Text + "MON.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
            duro67_LOAD1(Me, New EventArgs())
		End If

	End Sub
	
	''' <summary>
	''' The code read from MCIA.TXT in the current directory picks the NOCOM file; this button
	''' writes 0 to it, then reloads.
	''' </summary>
	Private Sub Option3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option3.CheckedChanged
		Dim CB As String
		If sender.Checked Then
            FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, CB)
			FileClose(1)
            FileOpen(1, La400.Text & "NOCOM" & CB & ".TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
            duro67_LOAD1(Me, New EventArgs())
		End If

	End Sub
	
	''' <summary>
	''' Same as Option3 but writes 1, which makes duro67_LOAD1 select Option4.
	''' </summary>
	Private Sub Option4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option4.CheckedChanged
		Dim CB As String
		If sender.Checked Then
            FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, CB)
			FileClose(1)
            FileOpen(1, La400.Text & "NOCOM" & CB & ".TXT", OpenMode.Output)
			PrintLine(1, 1)
			FileClose(1)
            duro67_LOAD1(Me, New EventArgs())
		End If

	End Sub
	
	Private Sub duro67_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Text1second As String
        ' La400.Text is joined directly to file names, so the path in PATH5.TXT has to end with a
        ' separator. FileClose with no argument closes every open file.
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, Text1second)
        FileClose()
        La400.Text = Text1second
        Me.AutoSize = True
        ' The snapshot is taken before ClientSize changes, so the designer layout becomes the
        ' baseline for all scaling.
        SaveSizes()
        ' SIZE.TXT holds the height factor first and then the width factor; each multiplies the
        ' current outer size and the result is used as the client size. Example: Height 300 with
        ' factor 1.5 gives a client height of 450.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Dim MH, MW As Double
        Input(1, MH)
        Input(1, MW)
        FileClose(1)
        MH = Me.Height * MH
        MW = Me.Width * MW
        Me.ClientSize = New System.Drawing.Size(MW, MH)
        ' Centres the form on the primary screen: with a screen 1080 high and a form 450 high, the
        ' top is 315.
        MH = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        MW = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(MW, MH)
        Me.AutoSize = False
	End Sub
	
	''' <summary>
	''' Runs at load and again after each option-button write, refreshing colours, values and option
	''' selections from the files.
	''' </summary>
	Private Sub duro67_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim File, PERM, MEN As Object
		Dim Text1second As String
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
        Input(1, Text1second)
		FileClose()
		La400.Text = Text1second
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Dim Color1, Color2, Color3, Color4, Color5, Color6, Color7, Color8 As Double
		Dim CB As String
		Dim CE As String
		Dim SINCOM, GRAEXE As String
		Dim MONFED, TASA, SUBS As Double
		' Eight values are read in sequence, so COLOR.TXT must contain all eight. Color1 is the
		' background, Color5 the label and option text, and Color6 and Color7 the Text1 back and
		' fore colours.
		Input(1, Color1)
		Input(1, Color2)
		Input(1, Color3)
		Input(1, Color4)
		Input(1, Color5)
		Input(1, Color6)
		Input(1, Color7)
		Input(1, Color8)
		FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Frame2.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Frame3.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(Color6)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(Color7)
        Option1.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Option1.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Option2.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Option2.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Option3.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Option3.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Option4.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Option4.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(Color1)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(Color5)
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, CB)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & CB & ".TXT", OpenMode.Input)
		Input(1, CE)
		FileClose(1)
		FileOpen(1, La400.Text & "MON.TXT", OpenMode.Input)
		Input(1, MONFED)
		FileClose(1)
		FileOpen(1, La400.Text & "ISRMIN.TXT", OpenMode.Input)
		Input(1, SINCOM)
		FileClose(1)
        ' The last two characters of the value from FEDIA<CB>.TXT pick the rate file: a value
        ' ending in "05" opens MIN105.TXT.
        FileOpen(1, La400.Text & "MIN1" & VB.Right(CE, 2) & ".TXT", OpenMode.Input)
		Input(1, TASA)
		FileClose(1)
		FileOpen(1, La400.Text & "NOCOM" & CB & ".TXT", OpenMode.Input)
		Input(1, SUBS)
		FileClose(1)
        FileOpen(1, La400.Text & "GRAEXE" & CB & ".TXT", OpenMode.Input)
		Input(1, GRAEXE)
		FileClose(1)
		' The file holds the rate times 100 and Command2 multiplies back, so 1600 on file shows as
		' 16 and an entry of 16.5 saves as 1650.
		Text1.Text = CStr(TASA / 100)
		File = MONFED
		PERM = SUBS
		Text1.Focus()
        Text2.Text = GRAEXE
        TextBox1.Text = SINCOM
		' MEN is never assigned, so this compares MONFED with Nothing, which VB treats as zero; a
		' negative MONFED selects neither button.
		If MONFED = MEN Then
			Option2.Checked = True
		End If
		If MONFED > 0 Then
			' Setting Checked on a button that is not yet checked fires its handler, which
			' rewrites the same value and calls this method again. That second pass finds the
			' button already checked, raises no event, and the recursion stops.
			Option1.Checked = True
		End If
		If SUBS = 0 Then
			Option3.Checked = True
		End If
		If SUBS > 0 Then
			Option4.Checked = True
		End If
	End Sub
	
	Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
		Dim CE As String
		Dim CB As String
        FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, CB)
		FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & CB & ".TXT", OpenMode.Input)
		Input(1, CE)
		FileClose(1)
        ' The two flag files are written only for an exact upper-case S or N; any other text
        ' leaves the file unchanged.
        If Text2.Text = "S" Or Text2.Text = "N" Then
            FileOpen(1, La400.Text & "GRAEXE" & CB & ".TXT", OpenMode.Output)
            PrintLine(1, Text2.Text)
            FileClose(1)
        End If

        If TextBox1.Text = "S" Or TextBox1.Text = "N" Then
            FileOpen(1, La400.Text & "ISRMIN.TXT", OpenMode.Output)
            PrintLine(1, TextBox1.Text)
            FileClose(1)
        End If
        ' CDbl raises an exception on text that isn't a number, after the flag files above have
        ' already been written.
        Dim MIN1 As Double = CDbl(Text1.Text) * 100
        FileOpen(1, La400.Text & "MIN1" & VB.Right(CE, 2) & ".TXT", OpenMode.Output)
		PrintLine(1, MIN1)
		FileClose(1)
        ' The same rate is also written to a copy in the current directory.
        FileOpen(1, CurDir() + "\MIN1" & VB.Right(CE, 2) & ".TXT", OpenMode.Output)
        PrintLine(1, MIN1)
		FileClose(1)
        Close()
	End Sub
	
	Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
		' Saves exactly as Command2 does.
		Call Command2_Click(Command2, New System.EventArgs())
        Close()
	End Sub

    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Up arrow (38) selects all of Text1; Down arrow (40) or Enter (13) moves focus to the
        ' save button.
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Or KeyCode = 13 Then
            Command2.Focus()
        End If
    End Sub
End Class
