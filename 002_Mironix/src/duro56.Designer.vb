<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro56
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.La400 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 34)
        Me.Label1.Text = "Respaldo de Archivos en carpeta pagtot o carpeta pagemp."
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(12, 50)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(360, 26)
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "Respaldo de todos los archivos (carpeta pag&tot)"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(12, 82)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(360, 26)
        Me.Command2.TabIndex = 1
        Me.Command2.Text = "Respaldo de los archivos de la &Empresa (carpeta pagemp)"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(12, 114)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(360, 26)
        Me.Command3.TabIndex = 2
        Me.Command3.Text = "&Salir"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(12, 146)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(100, 18)
        Me.La400.Visible = False
        '
        'duro56
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Command3
        Me.ClientSize = New System.Drawing.Size(384, 150)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro56"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Respaldo de Archivos"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents La400 As System.Windows.Forms.Label
End Class
