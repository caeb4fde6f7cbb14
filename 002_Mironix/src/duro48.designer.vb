<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro48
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
	Public WithEvents Option3 As System.Windows.Forms.RadioButton
	Public WithEvents Option1 As System.Windows.Forms.RadioButton
	Public WithEvents Option4 As System.Windows.Forms.RadioButton
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Option2 As System.Windows.Forms.RadioButton
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Option7 As System.Windows.Forms.RadioButton
	Public WithEvents Option6 As System.Windows.Forms.RadioButton
	Public WithEvents Option8 As System.Windows.Forms.RadioButton
	Public WithEvents Option5 As System.Windows.Forms.RadioButton
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Option3 = New System.Windows.Forms.RadioButton
		Me.Option1 = New System.Windows.Forms.RadioButton
		Me.Option4 = New System.Windows.Forms.RadioButton
		Me.Label6 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Option2 = New System.Windows.Forms.RadioButton
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Command3 = New System.Windows.Forms.Button
		Me.Option7 = New System.Windows.Forms.RadioButton
		Me.Option6 = New System.Windows.Forms.RadioButton
		Me.Option8 = New System.Windows.Forms.RadioButton
		Me.Option5 = New System.Windows.Forms.RadioButton
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.La400 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		Me.Option3.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option3.Location = New System.Drawing.Point(191, 53)
		Me.Option3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option3.Name = "Option3"
		Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option3.Size = New System.Drawing.Size(22, 22)
		Me.Option3.TabIndex = 7
		Me.Option3.TabStop = True
		Me.Option3.UseVisualStyleBackColor = False
		Me.Option1.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option1.Location = New System.Drawing.Point(191, 20)
		Me.Option1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option1.Name = "Option1"
		Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option1.Size = New System.Drawing.Size(22, 22)
		Me.Option1.TabIndex = 3
		Me.Option1.TabStop = True
		Me.Option1.UseVisualStyleBackColor = False
		Me.Option4.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option4.Location = New System.Drawing.Point(411, 53)
		Me.Option4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option4.Name = "Option4"
		Me.Option4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option4.Size = New System.Drawing.Size(22, 22)
		Me.Option4.TabIndex = 9
		Me.Option4.TabStop = True
		Me.Option4.UseVisualStyleBackColor = False
		Me.Label6.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(228, 52)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(176, 22)
		Me.Label6.TabIndex = 15
		Me.Label6.Text = "Sin Tope"
		Me.Frame1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
		Me.Frame1.Controls.Add(Me.Option4)
		Me.Frame1.Controls.Add(Me.Option3)
		Me.Frame1.Controls.Add(Me.Option1)
		Me.Frame1.Controls.Add(Me.Option2)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.Frame1.Location = New System.Drawing.Point(11, 37)
		Me.Frame1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(447, 86)
		Me.Frame1.TabIndex = 12
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Pension Alimenticia                     Fondo de Ahorro"
		Me.Option2.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option2.Location = New System.Drawing.Point(411, 23)
		Me.Option2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option2.Name = "Option2"
		Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option2.Size = New System.Drawing.Size(22, 22)
		Me.Option2.TabIndex = 2
		Me.Option2.TabStop = True
		Me.Option2.UseVisualStyleBackColor = False
		Me.Label5.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(228, 54)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(176, 22)
		Me.Label5.TabIndex = 8
		Me.Label5.Text = "Sin Tope"
		Me.Label4.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(10, 52)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(174, 22)
		Me.Label4.TabIndex = 6
		Me.Label4.Text = "No incluir Infonavit"
		Me.Label2.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(228, 23)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(176, 22)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Tope 1.3 Salarios"
		Me.Label3.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(10, 21)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(174, 22)
		Me.Label3.TabIndex = 4
		Me.Label3.Text = "Incluir Infonavit"
		Me.Command3.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command3.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command3.Location = New System.Drawing.Point(172, 232)
		Me.Command3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Command3.Name = "Command3"
		Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command3.Size = New System.Drawing.Size(92, 32)
		Me.Command3.TabIndex = 11
		Me.Command3.Text = "&Salir"
		Me.Command3.UseCompatibleTextRendering = True
		Me.Command3.UseVisualStyleBackColor = False
		Me.Option7.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option7.Location = New System.Drawing.Point(191, 52)
		Me.Option7.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option7.Name = "Option7"
		Me.Option7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option7.Size = New System.Drawing.Size(22, 22)
		Me.Option7.TabIndex = 13
		Me.Option7.TabStop = True
		Me.Option7.UseVisualStyleBackColor = False
		Me.Option6.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option6.Location = New System.Drawing.Point(411, 20)
		Me.Option6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option6.Name = "Option6"
		Me.Option6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option6.Size = New System.Drawing.Size(22, 22)
		Me.Option6.TabIndex = 12
		Me.Option6.TabStop = True
		Me.Option6.UseVisualStyleBackColor = False
		Me.Option8.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option8.Location = New System.Drawing.Point(411, 51)
		Me.Option8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option8.Name = "Option8"
		Me.Option8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option8.Size = New System.Drawing.Size(22, 22)
		Me.Option8.TabIndex = 14
		Me.Option8.TabStop = True
		Me.Option8.UseVisualStyleBackColor = False
		Me.Option5.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option5.Location = New System.Drawing.Point(191, 20)
		Me.Option5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Option5.Name = "Option5"
		Me.Option5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option5.Size = New System.Drawing.Size(22, 22)
		Me.Option5.TabIndex = 11
		Me.Option5.TabStop = True
		Me.Option5.UseVisualStyleBackColor = False
		Me.Label9.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(10, 21)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(174, 22)
		Me.Label9.TabIndex = 18
		Me.Label9.Text = "Incluir Infonavit"
		Me.Label8.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(228, 21)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(176, 22)
		Me.Label8.TabIndex = 17
		Me.Label8.Text = "Tope 1.3 Salarios"
		Me.Label7.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(10, 52)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(174, 22)
		Me.Label7.TabIndex = 16
		Me.Label7.Text = "No incluir Infonavit"
		Me.Frame2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
		Me.Frame2.Controls.Add(Me.Option8)
		Me.Frame2.Controls.Add(Me.Option7)
		Me.Frame2.Controls.Add(Me.Option6)
		Me.Frame2.Controls.Add(Me.Option5)
		Me.Frame2.Controls.Add(Me.Label9)
		Me.Frame2.Controls.Add(Me.Label8)
		Me.Frame2.Controls.Add(Me.Label7)
		Me.Frame2.Controls.Add(Me.Label6)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.HighlightText
		Me.Frame2.Location = New System.Drawing.Point(11, 129)
		Me.Frame2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(447, 86)
		Me.Frame2.TabIndex = 13
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Pension Alimenticia                     Fondo de Ahorro"
		Me.La400.AutoSize = True
		Me.La400.Location = New System.Drawing.Point(107, 244)
		Me.La400.Name = "La400"
		Me.La400.Size = New System.Drawing.Size(59, 20)
		Me.La400.TabIndex = 99
		Me.La400.Text = "Label5"
		Me.La400.Visible = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Highlight
		Me.CancelButton = Me.Command3
		Me.ClientSize = New System.Drawing.Size(457, 309)
		Me.Controls.Add(Me.La400)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Command3)
		Me.Controls.Add(Me.Frame2)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MinimizeBox = False
		Me.Name = "duro48"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Configurar Pension Alimenticia y Fondo de Ahorro"
		Me.Frame1.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents La400 As System.Windows.Forms.Label
#End Region 
End Class
