Partial Class duro33
#Region "Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Combo5 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Combo6 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Text10 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command40 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.La400 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(190, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Utilidad a Repartir"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(204, 8)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(90, 22)
        Me.Text1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(300, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Fecha de la Nomina (ddmmaa)"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(496, 8)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(90, 22)
        Me.Text2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(592, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 22)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Fecha del Sistema"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(788, 8)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(90, 22)
        Me.Text3.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Periodo del (ddmmaa)"
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(204, 36)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(50, 22)
        Me.Combo1.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(260, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 22)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "al (ddmmaa)"
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(456, 36)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(50, 22)
        Me.Combo2.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(512, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(190, 22)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Salario Mensual (S/N)"
        '
        'Combo3
        '
        Me.Combo3.Location = New System.Drawing.Point(708, 36)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(50, 22)
        Me.Combo3.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(190, 22)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Tope de Ingresos (1/2)"
        '
        'Combo4
        '
        Me.Combo4.Location = New System.Drawing.Point(204, 64)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(50, 22)
        Me.Combo4.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(260, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(190, 22)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Dias (1/2)"
        '
        'Combo5
        '
        Me.Combo5.Location = New System.Drawing.Point(456, 64)
        Me.Combo5.Name = "Combo5"
        Me.Combo5.Size = New System.Drawing.Size(50, 22)
        Me.Combo5.TabIndex = 15
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(512, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(190, 22)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Ingresos (1/2)"
        '
        'Combo6
        '
        Me.Combo6.Location = New System.Drawing.Point(708, 64)
        Me.Combo6.Name = "Combo6"
        Me.Combo6.Size = New System.Drawing.Size(50, 22)
        Me.Combo6.TabIndex = 17
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 92)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(240, 22)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Tope de Ingreso por Trabajador"
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(254, 92)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(90, 22)
        Me.Text10.TabIndex = 19
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(350, 92)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(90, 22)
        Me.TextBox1.TabIndex = 20
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(446, 92)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(90, 22)
        Me.TextBox2.TabIndex = 21
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(542, 92)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(150, 22)
        Me.Label17.TabIndex = 22
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(698, 92)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 22)
        Me.Label18.TabIndex = 23
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(854, 92)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(150, 22)
        Me.Label19.TabIndex = 24
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(8, 120)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(110, 26)
        Me.Command2.TabIndex = 25
        Me.Command2.Text = "&Calcular e Imprimir"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(124, 120)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(110, 26)
        Me.Command1.TabIndex = 26
        Me.Command1.Text = "&Aceptar"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(240, 120)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(110, 26)
        Me.Command3.TabIndex = 27
        Me.Command3.Text = "&Salir"
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(356, 120)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(110, 26)
        Me.Command40.TabIndex = 28
        Me.Command40.Text = "&Calculadora"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(472, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 26)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "&Pantalla"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 152)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(150, 22)
        Me.label7.TabIndex = 29
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(164, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 22)
        Me.Label9.TabIndex = 30
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(8, 180)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(760, 200)
        Me.List1.TabIndex = 31
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 386)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(760, 16)
        Me.ProgressBar1.TabIndex = 32
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(774, 386)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(150, 22)
        Me.La400.TabIndex = 33
        Me.La400.Visible = False
        '
        'duro33
        '
        Me.ClientSize = New System.Drawing.Size(1014, 418)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Combo3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Combo4)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Combo5)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Combo6)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Text10)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command40)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro33"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nomina de PTU"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
