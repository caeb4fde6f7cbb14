<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro41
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
        Me.label7 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.La400 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'label7
        '
        Me.label7.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.label7.Location = New System.Drawing.Point(2, 4)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(776, 17)
        '
        'List1
        '
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.List1.HorizontalScrollbar = True
        Me.List1.Location = New System.Drawing.Point(2, 22)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(776, 350)
        Me.List1.TabIndex = 0
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(430, 380)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(170, 26)
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "&Archivo de Texto"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(608, 380)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(170, 26)
        Me.Command3.TabIndex = 2
        Me.Command3.Text = "&Salir"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(2, 386)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(100, 18)
        Me.La400.Visible = False
        '
        'duro41
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(780, 412)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro41"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Catalogo de Empleados"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents La400 As System.Windows.Forms.Label
End Class
