Namespace Descarga
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duropag2
  Inherits System.Windows.Forms.Form

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  Public WithEvents Command1 As Button
  Public WithEvents Command10 As Button
  Public WithEvents Command7 As Button
  Public WithEvents Command3 As Button
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(duropag2))
    Me.Command1 = New System.Windows.Forms.Button
    Me.Command10 = New System.Windows.Forms.Button
    Me.Command7 = New System.Windows.Forms.Button
    Me.Command3 = New System.Windows.Forms.Button
    Me.Button1 = New System.Windows.Forms.Button
    Me.Button3 = New System.Windows.Forms.Button
    Me.Button4 = New System.Windows.Forms.Button
    Me.Button2 = New System.Windows.Forms.Button
    Me.la400 = New System.Windows.Forms.Label
    Me.Button5 = New System.Windows.Forms.Button
    Me.Label3 = New System.Windows.Forms.Label
    Me.PictureBox2 = New System.Windows.Forms.PictureBox
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Command1
    '
    Me.Command1.BackColor = System.Drawing.SystemColors.Control
    Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command1.Location = New System.Drawing.Point(36, 200)
    Me.Command1.Name = "Command1"
    Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command1.Size = New System.Drawing.Size(100, 24)
    Me.Command1.TabIndex = 12
    Me.Command1.Text = "&Tarifas 2025"
    Me.Command1.UseVisualStyleBackColor = False
    '
    'Command10
    '
    Me.Command10.BackColor = System.Drawing.SystemColors.Control
    Me.Command10.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command10.Location = New System.Drawing.Point(193, 200)
    Me.Command10.Name = "Command10"
    Me.Command10.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command10.Size = New System.Drawing.Size(100, 24)
    Me.Command10.TabIndex = 3
    Me.Command10.Text = "&Direccion Url"
    Me.Command10.UseVisualStyleBackColor = False
    '
    'Command7
    '
    Me.Command7.BackColor = System.Drawing.SystemColors.Control
    Me.Command7.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Command7.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command7.Location = New System.Drawing.Point(111, 239)
    Me.Command7.Name = "Command7"
    Me.Command7.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command7.Size = New System.Drawing.Size(100, 24)
    Me.Command7.TabIndex = 4
    Me.Command7.Text = "&Salir"
    Me.Command7.UseVisualStyleBackColor = False
    '
    'Command3
    '
    Me.Command3.BackColor = System.Drawing.SystemColors.Control
    Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Command3.Location = New System.Drawing.Point(193, 106)
    Me.Command3.Name = "Command3"
    Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Command3.Size = New System.Drawing.Size(100, 24)
    Me.Command3.TabIndex = 1
    Me.Command3.Text = "&Actualizacion"
    Me.Command3.UseVisualStyleBackColor = False
    '
    'Button1
    '
    Me.Button1.BackColor = System.Drawing.SystemColors.Control
    Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Button1.Location = New System.Drawing.Point(36, 104)
    Me.Button1.Name = "Button1"
    Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Button1.Size = New System.Drawing.Size(100, 24)
    Me.Button1.TabIndex = 13
    Me.Button1.Text = "&Tarifas 2022"
    Me.Button1.UseVisualStyleBackColor = False
    '
    'Button3
    '
    Me.Button3.BackColor = System.Drawing.SystemColors.Control
    Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Button3.Location = New System.Drawing.Point(36, 137)
    Me.Button3.Name = "Button3"
    Me.Button3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Button3.Size = New System.Drawing.Size(100, 24)
    Me.Button3.TabIndex = 15
    Me.Button3.Text = "&Tarifas 2023"
    Me.Button3.UseVisualStyleBackColor = False
    '
    'Button4
    '
    Me.Button4.BackColor = System.Drawing.SystemColors.Control
    Me.Button4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Button4.Location = New System.Drawing.Point(36, 167)
    Me.Button4.Name = "Button4"
    Me.Button4.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Button4.Size = New System.Drawing.Size(100, 24)
    Me.Button4.TabIndex = 16
    Me.Button4.Text = "&Tarifas 2024"
    Me.Button4.UseVisualStyleBackColor = False
    '
    'Button2
    '
    Me.Button2.BackColor = System.Drawing.SystemColors.Control
    Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Button2.Location = New System.Drawing.Point(193, 168)
    Me.Button2.Name = "Button2"
    Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Button2.Size = New System.Drawing.Size(100, 24)
    Me.Button2.TabIndex = 17
    Me.Button2.Text = "&Actualizacion1"
    Me.Button2.UseVisualStyleBackColor = False
    '
    'la400
    '
    Me.la400.AutoSize = True
    Me.la400.Location = New System.Drawing.Point(42, 84)
    Me.la400.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
    Me.la400.Name = "la400"
    Me.la400.Size = New System.Drawing.Size(39, 13)
    Me.la400.TabIndex = 26
    Me.la400.Text = "Label1"
    Me.la400.Visible = False
    '
    'Button5
    '
    Me.Button5.BackColor = System.Drawing.SystemColors.Control
    Me.Button5.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Button5.Location = New System.Drawing.Point(173, 137)
    Me.Button5.Name = "Button5"
    Me.Button5.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Button5.Size = New System.Drawing.Size(146, 24)
    Me.Button5.TabIndex = 29
    Me.Button5.Text = "&Descargar Instalador"
    Me.Button5.UseVisualStyleBackColor = False
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(125, Byte), Integer))
    Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic) _
                Or System.Drawing.FontStyle.Underline, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.Control
    Me.Label3.Location = New System.Drawing.Point(111, 9)
    Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label3.Size = New System.Drawing.Size(237, 22)
    Me.Label3.TabIndex = 31
    Me.Label3.Text = "MiroNixos Ver- 2025.0"
    Me.Label3.UseCompatibleTextRendering = True
    '
    'PictureBox2
    '
    Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(125, Byte), Integer))
    Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
    Me.PictureBox2.Location = New System.Drawing.Point(36, 9)
    Me.PictureBox2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(55, 50)
    Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.PictureBox2.TabIndex = 30
    Me.PictureBox2.TabStop = False
    '
    'duropag2
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(125, Byte), Integer))
    Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.CancelButton = Me.Command7
    Me.ClientSize = New System.Drawing.Size(359, 266)
    Me.ControlBox = False
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.PictureBox2)
    Me.Controls.Add(Me.Button5)
    Me.Controls.Add(Me.la400)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button4)
    Me.Controls.Add(Me.Button3)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Command1)
    Me.Controls.Add(Me.Command10)
    Me.Controls.Add(Me.Command7)
    Me.Controls.Add(Me.Command3)
    Me.ForeColor = System.Drawing.Color.Black
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(11, 37)
    Me.Name = "duropag2"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Descargas Nomi-Pagos 2025"
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents Button1 As Button
  Public WithEvents Button3 As Button
  Public WithEvents Button4 As Button
  Public WithEvents Button2 As Button
  Friend WithEvents la400 As Label
  Public WithEvents Button5 As Button
  Public WithEvents Label3 As Label
  Friend WithEvents PictureBox2 As PictureBox
End Class
End Namespace
