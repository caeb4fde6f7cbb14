<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro64
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.La400 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 18)
        Me.Label5.Text = "Fecha Inicial: (ddmmaa)"
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(198, 4)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(110, 20)
        Me.Combo1.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(320, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(190, 18)
        Me.Label6.Text = "Fecha Final : (ddmmaa)"
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(514, 4)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(110, 20)
        Me.Combo2.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 18)
        Me.Label2.Text = "Numero de Grupo:"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(198, 26)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(110, 20)
        Me.Text2.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(320, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 18)
        Me.Label3.Text = "Numero de Departamento:"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(514, 26)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(110, 20)
        Me.Text3.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 18)
        Me.Label4.Text = "Clave del Empleado:"
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(198, 48)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(110, 20)
        Me.Text4.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(320, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(190, 18)
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(514, 48)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(110, 20)
        Me.Text7.TabIndex = 5
        '
        'label7
        '
        Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label7.Location = New System.Drawing.Point(2, 74)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(634, 17)
        Me.label7.Text = ""
        Me.label7.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(2, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(634, 17)
        Me.Label8.Text = ""
        Me.Label8.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(2, 108)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(634, 17)
        Me.Label9.Text = ""
        Me.Label9.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(2, 125)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(634, 260)
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.List1.HorizontalScrollbar = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(4, 389)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(310, 26)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "&Pantalla"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.Location = New System.Drawing.Point(318, 389)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(310, 26)
        Me.Command2.TabIndex = 7
        Me.Command2.Text = "&Imprimir"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(2, 419)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(480, 20)
        Me.ProgressBar1.Visible = False
        '
        'La400
        '
        Me.La400.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.La400.Location = New System.Drawing.Point(490, 419)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(140, 18)
        Me.La400.Text = ""
        Me.La400.Visible = False
        '
        'duro64
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 443)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Text7)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro64"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Desgloce de Remuneraciones"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
