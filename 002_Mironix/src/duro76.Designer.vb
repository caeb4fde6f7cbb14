<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro76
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
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.Command3 = New System.Windows.Forms.Button
		Me.Command1 = New System.Windows.Forms.Button
		Me.Label23 = New System.Windows.Forms.Label
		Me.Command5 = New System.Windows.Forms.Button
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Command4 = New System.Windows.Forms.Button
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.PicOriginal = New System.Windows.Forms.PictureBox
		Me.PicResultado = New System.Windows.Forms.PictureBox
		Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
		Me.La400 = New System.Windows.Forms.Label
		CType(Me.PicOriginal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PicResultado, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(10, 494)
		Me.Text1.Margin = New System.Windows.Forms.Padding(2)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(321, 23)
		Me.Text1.TabIndex = 13
		Me.Command3.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command3.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command3.Location = New System.Drawing.Point(637, 489)
		Me.Command3.Margin = New System.Windows.Forms.Padding(2)
		Me.Command3.Name = "Command3"
		Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command3.Size = New System.Drawing.Size(74, 32)
		Me.Command3.TabIndex = 12
		Me.Command3.Text = "&Salir"
		Me.Command3.UseVisualStyleBackColor = False
		Me.Command1.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(377, 489)
		Me.Command1.Margin = New System.Windows.Forms.Padding(2)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(102, 32)
		Me.Command1.TabIndex = 11
		Me.Command1.Text = "&Pantalla"
		Me.Command1.UseVisualStyleBackColor = False
		Me.Label23.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label23.Location = New System.Drawing.Point(106, 7)
		Me.Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label23.Name = "Label23"
		Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label23.Size = New System.Drawing.Size(308, 21)
		Me.Label23.TabIndex = 16
		Me.Command5.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command5.Location = New System.Drawing.Point(492, 489)
		Me.Command5.Margin = New System.Windows.Forms.Padding(2)
		Me.Command5.Name = "Command5"
		Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command5.Size = New System.Drawing.Size(122, 32)
		Me.Command5.TabIndex = 21
		Me.Command5.Text = "&Generar PDF"
		Me.Command5.UseVisualStyleBackColor = False
		Me.Command4.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command4.Location = New System.Drawing.Point(327, 494)
		Me.Command4.Margin = New System.Windows.Forms.Padding(2)
		Me.Command4.Name = "Command4"
		Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command4.Size = New System.Drawing.Size(22, 22)
		Me.Command4.TabIndex = 14
		Me.ToolTip1.SetToolTip(Me.Command4, "Buscar")
		Me.Command4.UseVisualStyleBackColor = False
		Me.OpenFileDialog1.FileName = "OpenFileDialog1"
		Me.PicOriginal.AccessibleRole = System.Windows.Forms.AccessibleRole.None
		Me.PicOriginal.InitialImage = Nothing
		Me.PicOriginal.Location = New System.Drawing.Point(483, 52)
		Me.PicOriginal.Margin = New System.Windows.Forms.Padding(2)
		Me.PicOriginal.Name = "PicOriginal"
		Me.PicOriginal.Size = New System.Drawing.Size(113, 110)
		Me.PicOriginal.TabIndex = 23
		Me.PicOriginal.TabStop = False
		Me.PicResultado.Location = New System.Drawing.Point(619, 52)
		Me.PicResultado.Margin = New System.Windows.Forms.Padding(2)
		Me.PicResultado.Name = "PicResultado"
		Me.PicResultado.Size = New System.Drawing.Size(113, 110)
		Me.PicResultado.TabIndex = 24
		Me.PicResultado.TabStop = False
		Me.RichTextBox1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.RichTextBox1.Location = New System.Drawing.Point(1, 31)
		Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(2)
		Me.RichTextBox1.Name = "RichTextBox1"
		Me.RichTextBox1.Size = New System.Drawing.Size(790, 454)
		Me.RichTextBox1.TabIndex = 25
		Me.RichTextBox1.Text = "RichTextBox1"
		Me.RichTextBox1.WordWrap = False
		Me.La400.AutoSize = True
		Me.La400.Location = New System.Drawing.Point(716, 495)
		Me.La400.Name = "La400"
		Me.La400.Size = New System.Drawing.Size(59, 20)
		Me.La400.TabIndex = 100
		Me.La400.Text = "Label5"
		Me.La400.Visible = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Highlight
		Me.CancelButton = Me.Command3
		Me.ClientSize = New System.Drawing.Size(790, 532)
		Me.Controls.Add(Me.La400)
		Me.Controls.Add(Me.RichTextBox1)
		Me.Controls.Add(Me.PicResultado)
		Me.Controls.Add(Me.PicOriginal)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.Command3)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me.Label23)
		Me.Controls.Add(Me.Command5)
		Me.Controls.Add(Me.Command4)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(2)
		Me.Name = "duro76"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Representacion impresa de un CFDI"
		CType(Me.PicOriginal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PicResultado, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Label23 As System.Windows.Forms.Label
	Public WithEvents Command5 As System.Windows.Forms.Button
	Public WithEvents Command4 As System.Windows.Forms.Button
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
	Friend WithEvents PicOriginal As System.Windows.Forms.PictureBox
	Friend WithEvents PicResultado As System.Windows.Forms.PictureBox
	Public WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
	Friend WithEvents La400 As System.Windows.Forms.Label
#End Region 
End Class
