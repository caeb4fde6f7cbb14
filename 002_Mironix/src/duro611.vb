Option Strict Off
Option Explicit On
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class duro61
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Builds the form's controls through InitializeComponent; sizes are not saved here.
	''' </summary>
	Public Sub New()
		MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The Finally block lets the base form release its resources even if disposing the
        ' component container throws.
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Command1 = New System.Windows.Forms.Button
		Me.Label48 = New System.Windows.Forms.Label
		Me.List1 = New System.Windows.Forms.ListBox
		Me.Command5 = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.Combo1 = New System.Windows.Forms.ComboBox
		Me.La400 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(95, 402)
		Me.Command1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(114, 26)
		Me.Command1.TabIndex = 12
		Me.Command1.Text = "&Hacer Nomina"
		Me.Command1.UseCompatibleTextRendering = True
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Label48
		'
		Me.Label48.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label48.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label48.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label48.Location = New System.Drawing.Point(250, 381)
		Me.Label48.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label48.Name = "Label48"
		Me.Label48.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label48.Size = New System.Drawing.Size(90, 18)
		Me.Label48.TabIndex = 11
		Me.Label48.Text = "S.Promedio (S/N)"
		'
		'List1
		'
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.ItemHeight = 14
		Me.List1.Location = New System.Drawing.Point(0, 22)
		Me.List1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.List1.Name = "List1"
		Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.List1.Size = New System.Drawing.Size(392, 354)
		Me.List1.Sorted = True
		Me.List1.TabIndex = 9
		'
		'Command5
		'
		Me.Command5.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command5.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command5.Location = New System.Drawing.Point(227, 402)
		Me.Command5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command5.Name = "Command5"
		Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command5.Size = New System.Drawing.Size(100, 26)
		Me.Command5.TabIndex = 8
		Me.Command5.Text = "&Salir"
		Me.Command5.UseCompatibleTextRendering = True
		Me.Command5.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(0, 6)
		Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(391, 18)
		Me.Label2.TabIndex = 10
		Me.Label2.Text = "Nombre del Empleado             No.Emp.Registro"
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(1, 402)
		Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(100, 23)
		Me.ProgressBar1.TabIndex = 14
		'
		'Combo1
		'
		Me.Combo1.BackColor = System.Drawing.SystemColors.Window
		Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo1.Location = New System.Drawing.Point(343, 381)
		Me.Combo1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Combo1.Name = "Combo1"
		Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo1.Size = New System.Drawing.Size(42, 22)
		Me.Combo1.TabIndex = 15
		'
		'La400
		'
		Me.La400.AutoSize = True
		Me.La400.Location = New System.Drawing.Point(60, 385)
		Me.La400.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.La400.Name = "La400"
		Me.La400.Size = New System.Drawing.Size(39, 13)
		Me.La400.TabIndex = 100
		Me.La400.Text = "Label5"
		Me.La400.Visible = False
		'
		'duro61
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Highlight
		Me.CancelButton = Me.Command5
		Me.ClientSize = New System.Drawing.Size(392, 430)
		Me.Controls.Add(Me.La400)
		Me.Controls.Add(Me.Combo1)
		Me.Controls.Add(Me.ProgressBar1)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me.Label48)
		Me.Controls.Add(Me.List1)
		Me.Controls.Add(Me.Command5)
		Me.Controls.Add(Me.Label2)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.MinimizeBox = False
		Me.Name = "duro61"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Lista de Trabajadores"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Label48 As System.Windows.Forms.Label
	''' <summary>
	''' Sorted list of workers; a worker must be selected before Command1_Click runs any routine.
	''' </summary>
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents Command5 As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	''' <summary>
	''' Its text is written to RECORD7.TXT just before the routine for the selected type runs.
	''' </summary>
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	''' <summary>
	''' Hidden label whose text is used as the path prefix for every lock and busy file in
	''' Command1_Click.
	''' </summary>
	Friend WithEvents La400 As System.Windows.Forms.Label
#End Region 
    ''' <summary>
    ''' One entry per control, filled from index 1 by SaveSizes and read back by ResizeControls in
    ''' the same order.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client size at save time; ResizeControls divides by these to get its ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' Records each control's bounds and font size, plus the client size, as the baseline that
    ''' ResizeControls scales from.
    ''' </summary>
    Private Sub SaveSizes()
        Dim i As Short
        Dim Ctl As Control

        ' Sized Controls.Count plus one and filled from index 1; ResizeControls reads in the same
        ' Controls order, so adding or removing controls after saving misaligns entries.
        ReDim m_ControlPositions(Controls.Count)
        i = 1
        For Each Ctl In Controls
            ' With Resume Next, a control whose property cannot be read keeps default values
            ' instead of stopping the loop.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = Ctl.Left
                .Top_Renamed = Ctl.Top
                .Width_Renamed = Ctl.Width
                .Height_Renamed = Ctl.Height
                .FontSize = Ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            On Error GoTo 0
            i = i + 1
        Next Ctl

        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub
    ''' <summary>
    ''' Rescales every control from its saved baseline by the ratio of current to saved client size.
    ''' </summary>
    Private Sub ResizeControls()
        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        Dim i As Short
        Dim Ctl As Control

        ' A minimized form has an empty client area, which would scale every control to zero.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

        ' Example: saved width 392 and current width 588 give a ratio of 1.5, so Command1's Left
        ' of 95 becomes 142.5, rounded to 142, and its Width of 114 becomes 171.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt

        i = 1
        For Each Ctl In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                Ctl.Left = wid_ratio * .Left_Renamed
                Ctl.Top = hgt_ratio * .Top_Renamed
                Ctl.Width = wid_ratio * .Width_Renamed
                ' ComboBox height follows its font, so only its width is scaled.
                If Not TypeOf Ctl Is ComboBox Then
                    Ctl.Height = hgt_ratio * .Height_Renamed
                End If
                ' Fonts scale with height alone: 10 pt at 430 high becomes 15 pt at 645.
                Ctl.Font = New System.Drawing.Font(Ctl.Font.Name, hgt_ratio * .FontSize, Ctl.Font.Style, Ctl.Font.Unit)
                On Error GoTo 0
            End With

            On Error GoTo 0
            i = i + 1
        Next Ctl
    End Sub

    ''' <summary>
    ''' Each resize scales from the saved baseline rather than from the current sizes, so rounding
    ''' does not build up over repeated resizes.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    ''' <summary>
    ''' Polls for a company lock, creates a busy file, reads the routine type from RECORD6.TXT,
    ''' writes the Combo1 choice to RECORD7.TXT, runs the matching routine and then deletes the busy
    ''' file.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim A As String
        Dim I, XO As Double

        ' The first value in MCIA.TXT names the company; it is appended to every lock file name,
        ' so each company locks separately.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, A)
        FileClose(1)

        ' From here on any runtime error jumps to the other-user message; errors raised after the
        ' lock file is created remove that lock file first.
        On Error GoTo 11111
        ' The five-character string matches the record length of 5 used by the FileOpen calls
        ' below.
        Dim S As String = New String(Chr(32), 5)
        S = "Error"
        ' Five rounds of write, delete and rename; a failure in any round is taken as another user
        ' holding this company's files.
        For XO = 1 To 5
            FileOpen(1, La400.Text & "errorred" & A & ".txt", OpenMode.Random, , , 5)
            FilePut(1, S, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & A & ".txt", OpenMode.Random, , , 5)
            FilePut(1, S, 1, True)
            FileClose(1)
            ' After each round only the errorred file remains, because the copy has been renamed
            ' over it.
            Kill(La400.Text & "errorred" & A & ".txt")
            Rename(La400.Text & "errorred1" & A & ".txt", La400.Text & "errorred" & A & ".txt")
        Next XO
        ' FileClose with no argument closes every open file before leaving the check.
        FileClose()
        GoTo 1
11111:  FileClose()
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:      If Dir(La400.Text & "duro611" & A & ".txt") = "" Then
            FileOpen(1, La400.Text & "duro611" & A & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            ' Once the busy file exists, errors go to 11113, which deletes it before the message
            ' is shown.
            On Error GoTo 11113
        Else
            GoTo 1
        End If
        With List1
            I = .SelectedIndex
            If I < 0 Then
                MsgBox("No ha escogido un Trabajador")
                GoTo 20
            End If
            FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Input)
            Input(1, I)
            FileClose(1)

            FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
            PrintLine(1, Combo1.Text)
            FileClose(1)

            ' Types 1, 2, 3 and 5 each run their own routine; any other value runs none.
            If I <= -1 Then GoTo 20
10:         If I = 1 Then RUTINA()
15:         If I = 2 Then RUTINA1()
16:         If I = 3 Then RUTINA2()
18:         If I = 5 Then RUTINA4()
20:     End With
        ' Both the normal path and the no-selection path through label 20 remove the busy file
        ' here.
        If Dir(La400.Text & "duro611" & A & ".txt") <> "" Then Kill(La400.Text & "duro611" & A & ".txt")
        GoTo 11112
11113:  If Dir(La400.Text & "duro611" & A & ".txt") <> "" Then Kill(La400.Text & "duro611" & A & ".txt")
        GoTo 11111
11112:
    End Sub
End Class
