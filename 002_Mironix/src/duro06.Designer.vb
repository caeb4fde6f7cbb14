<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro06
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents command40 As System.Windows.Forms.Button
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Command6 As System.Windows.Forms.Button
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents La400 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(duro06))
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
		Me.command40 = New System.Windows.Forms.Button()
		Me.Text2 = New System.Windows.Forms.TextBox()
		Me.Text4 = New System.Windows.Forms.TextBox()
		Me.Command3 = New System.Windows.Forms.Button()
		Me.List1 = New System.Windows.Forms.ListBox()
		Me.Combo3 = New System.Windows.Forms.ComboBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Text3 = New System.Windows.Forms.TextBox()
		Me.Combo4 = New System.Windows.Forms.ComboBox()
		Me.Command6 = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Combo2 = New System.Windows.Forms.ComboBox()
		Me.Combo1 = New System.Windows.Forms.ComboBox()
		Me.label7 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.La400 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(2, 390)
		Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(100, 23)
		Me.ProgressBar1.TabIndex = 89
		'
		'command40
		'
		Me.command40.BackColor = System.Drawing.Color.LightSteelBlue
		Me.command40.Cursor = System.Windows.Forms.Cursors.Default
		Me.command40.ForeColor = System.Drawing.SystemColors.ControlText
		Me.command40.Image = CType(resources.GetObject("command40.Image"), System.Drawing.Image)
		Me.command40.Location = New System.Drawing.Point(574, 21)
		Me.command40.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.command40.Name = "command40"
		Me.command40.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.command40.Size = New System.Drawing.Size(40, 44)
		Me.command40.TabIndex = 88
		Me.command40.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.command40.UseCompatibleTextRendering = True
		Me.command40.UseVisualStyleBackColor = False
		'
		'Text2
		'
		Me.Text2.AcceptsReturn = True
		Me.Text2.BackColor = System.Drawing.SystemColors.Window
		Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text2.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text2.Location = New System.Drawing.Point(190, 23)
		Me.Text2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Text2.MaxLength = 0
		Me.Text2.Name = "Text2"
		Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text2.Size = New System.Drawing.Size(42, 20)
		Me.Text2.TabIndex = 85
		'
		'Text4
		'
		Me.Text4.AcceptsReturn = True
		Me.Text4.BackColor = System.Drawing.SystemColors.Window
		Me.Text4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text4.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text4.Location = New System.Drawing.Point(402, 2)
		Me.Text4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Text4.MaxLength = 0
		Me.Text4.Name = "Text4"
		Me.Text4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text4.Size = New System.Drawing.Size(66, 20)
		Me.Text4.TabIndex = 74
		'
		'Command3
		'
		Me.Command3.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command3.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command3.Location = New System.Drawing.Point(338, 388)
		Me.Command3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command3.Name = "Command3"
		Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command3.Size = New System.Drawing.Size(130, 26)
		Me.Command3.TabIndex = 73
		Me.Command3.Text = "&Salir"
		Me.Command3.UseCompatibleTextRendering = True
		Me.Command3.UseVisualStyleBackColor = False
		'
		'List1
		'
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.ItemHeight = 14
		Me.List1.Location = New System.Drawing.Point(2, 118)
		Me.List1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.List1.Name = "List1"
		Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.List1.Size = New System.Drawing.Size(622, 270)
		Me.List1.TabIndex = 72
		'
		'Combo3
		'
		Me.Combo3.BackColor = System.Drawing.SystemColors.Window
		Me.Combo3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo3.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Combo3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo3.Location = New System.Drawing.Point(190, 2)
		Me.Combo3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Combo3.Name = "Combo3"
		Me.Combo3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo3.Size = New System.Drawing.Size(42, 22)
		Me.Combo3.TabIndex = 71
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(236, 42)
		Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(166, 21)
		Me.Label6.TabIndex = 79
		Me.Label6.Text = "Fecha Final : (ddmmaa)"
		'
		'Text3
		'
		Me.Text3.AcceptsReturn = True
		Me.Text3.BackColor = System.Drawing.SystemColors.Window
		Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text3.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text3.Location = New System.Drawing.Point(190, 42)
		Me.Text3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Text3.MaxLength = 0
		Me.Text3.Name = "Text3"
		Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text3.Size = New System.Drawing.Size(42, 20)
		Me.Text3.TabIndex = 86
		'
		'Combo4
		'
		Me.Combo4.BackColor = System.Drawing.SystemColors.Window
		Me.Combo4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo4.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Combo4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo4.Location = New System.Drawing.Point(574, 2)
		Me.Combo4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Combo4.Name = "Combo4"
		Me.Combo4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo4.Size = New System.Drawing.Size(42, 22)
		Me.Combo4.TabIndex = 70
		'
		'Command6
		'
		Me.Command6.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command6.Location = New System.Drawing.Point(158, 390)
		Me.Command6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command6.Name = "Command6"
		Me.Command6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command6.Size = New System.Drawing.Size(147, 26)
		Me.Command6.TabIndex = 69
		Me.Command6.Text = "&Recuperar Salarios"
		Me.Command6.UseCompatibleTextRendering = True
		Me.Command6.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(4, 23)
		Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(186, 19)
		Me.Label2.TabIndex = 83
		Me.Label2.Text = "Numero de Grupo:"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(4, 42)
		Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(186, 19)
		Me.Label3.TabIndex = 82
		Me.Label3.Text = "Numero de Departamento:"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(236, 2)
		Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(166, 19)
		Me.Label4.TabIndex = 81
		Me.Label4.Text = "Clave del Empleado:"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(236, 21)
		Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(166, 21)
		Me.Label5.TabIndex = 80
		Me.Label5.Text = "Fecha Inicial: (ddmmaa)"
		'
		'Combo2
		'
		Me.Combo2.BackColor = System.Drawing.SystemColors.Window
		Me.Combo2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo2.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Combo2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo2.Location = New System.Drawing.Point(402, 42)
		Me.Combo2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Combo2.Name = "Combo2"
		Me.Combo2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo2.Size = New System.Drawing.Size(66, 22)
		Me.Combo2.TabIndex = 87
		'
		'Combo1
		'
		Me.Combo1.BackColor = System.Drawing.SystemColors.Window
		Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo1.Location = New System.Drawing.Point(402, 21)
		Me.Combo1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Combo1.Name = "Combo1"
		Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo1.Size = New System.Drawing.Size(66, 22)
		Me.Combo1.TabIndex = 68
		'
		'label7
		'
		Me.label7.BackColor = System.Drawing.Color.LightSteelBlue
		Me.label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.label7.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.label7.Location = New System.Drawing.Point(2, 66)
		Me.label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.label7.Name = "label7"
		Me.label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.label7.Size = New System.Drawing.Size(620, 18)
		Me.label7.TabIndex = 78
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(2, 83)
		Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(620, 18)
		Me.Label8.TabIndex = 77
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(2, 101)
		Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(620, 18)
		Me.Label9.TabIndex = 76
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(472, 2)
		Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(102, 21)
		Me.Label10.TabIndex = 75
		Me.Label10.Text = "Descansos S/N"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(4, 2)
		Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(186, 21)
		Me.Label1.TabIndex = 90
		Me.Label1.Text = "Desea Totales o Analisis (T/A)"
		'
		'La400
		'
		Me.La400.AutoSize = True
		Me.La400.Location = New System.Drawing.Point(521, 395)
		Me.La400.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.La400.Name = "La400"
		Me.La400.Size = New System.Drawing.Size(39, 14)
		Me.La400.TabIndex = 98
		Me.La400.Text = "Label5"
		Me.La400.Visible = False
		'
		'duro06
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Highlight
		Me.CancelButton = Me.Command3
		Me.ClientSize = New System.Drawing.Size(626, 418)
		Me.Controls.Add(Me.La400)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.ProgressBar1)
		Me.Controls.Add(Me.command40)
		Me.Controls.Add(Me.Text2)
		Me.Controls.Add(Me.Text4)
		Me.Controls.Add(Me.Command3)
		Me.Controls.Add(Me.List1)
		Me.Controls.Add(Me.Combo3)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Text3)
		Me.Controls.Add(Me.Combo4)
		Me.Controls.Add(Me.Command6)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Combo2)
		Me.Controls.Add(Me.Combo1)
		Me.Controls.Add(Me.label7)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label10)
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.MinimizeBox = False
		Me.Name = "duro06"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Recuperar Salarios de los Acumulados"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
