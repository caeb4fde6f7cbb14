<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class duro46
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.La400 = New System.Windows.Forms.Label()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'List1
        '
        Me.List1.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.List1.Location = New System.Drawing.Point(8, 8)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(400, 380)
        Me.List1.TabIndex = 0
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(420, 8)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(180, 34)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "&Cambiar Clave"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(420, 50)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(180, 34)
        Me.Command6.TabIndex = 2
        Me.Command6.Text = "&Respaldar Empleado"
        Me.Command6.UseVisualStyleBackColor = True
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(420, 92)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(180, 34)
        Me.Command7.TabIndex = 3
        Me.Command7.Text = "Recu&perar Clave 9999"
        Me.Command7.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(420, 134)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(180, 34)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Co&mbinar Nominas"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(420, 176)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(180, 34)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "&Borrar Empleado"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(420, 354)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(180, 34)
        Me.Command2.TabIndex = 6
        Me.Command2.Text = "&Salir"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 396)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(592, 12)
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(8, 412)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(100, 12)
        Me.La400.Visible = False
        '
        'duro46
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 420)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro46"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cambiar Clave de Empleados"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command7 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
