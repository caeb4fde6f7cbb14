Partial Class duro29
#Region "Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Combo5 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Combo6 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command10 = New System.Windows.Forms.Button()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command40 = New System.Windows.Forms.Button()
        Me.label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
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
        Me.Label1.Text = "Fecha Inicial (ddmmaa)"
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(204, 8)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(50, 22)
        Me.Combo1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(260, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Fecha Final (ddmmaa)"
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(456, 8)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(50, 22)
        Me.Combo2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 22)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Mensual o Anual (M/A)"
        '
        'Combo3
        '
        Me.Combo3.Location = New System.Drawing.Point(204, 36)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(50, 22)
        Me.Combo3.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(260, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Tipo (A/B/C)"
        '
        'Combo4
        '
        Me.Combo4.Location = New System.Drawing.Point(456, 36)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(50, 22)
        Me.Combo4.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 22)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Dias Trabajados (S/N)"
        '
        'Combo5
        '
        Me.Combo5.Location = New System.Drawing.Point(204, 64)
        Me.Combo5.Name = "Combo5"
        Me.Combo5.Size = New System.Drawing.Size(50, 22)
        Me.Combo5.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(260, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(190, 22)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Opcion (S/N)"
        '
        'Combo6
        '
        Me.Combo6.Location = New System.Drawing.Point(456, 64)
        Me.Combo6.Name = "Combo6"
        Me.Combo6.Size = New System.Drawing.Size(50, 22)
        Me.Combo6.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(190, 22)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Grupo"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(204, 92)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(90, 22)
        Me.Text2.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(300, 92)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(190, 22)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Departamento"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(496, 92)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(90, 22)
        Me.Text3.TabIndex = 15
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(592, 92)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(190, 22)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Clave"
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(788, 92)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(90, 22)
        Me.Text4.TabIndex = 17
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(8, 120)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(110, 26)
        Me.Command2.TabIndex = 18
        Me.Command2.Text = "&Imprimir"
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(124, 120)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(110, 26)
        Me.Command5.TabIndex = 19
        Me.Command5.Text = "Imprimir &2"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(240, 120)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 26)
        Me.Button2.TabIndex = 20
        Me.Button2.Text = "&Pantalla"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(356, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 26)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "Pantalla &2"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(472, 120)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(110, 26)
        Me.Button3.TabIndex = 22
        Me.Button3.Text = "&Archivo"
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(588, 120)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(110, 26)
        Me.Command7.TabIndex = 23
        Me.Command7.Text = "&Reporte"
        '
        'Command10
        '
        Me.Command10.Location = New System.Drawing.Point(704, 120)
        Me.Command10.Name = "Command10"
        Me.Command10.Size = New System.Drawing.Size(110, 26)
        Me.Command10.TabIndex = 24
        Me.Command10.Text = "&Calculo Anual"
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(820, 120)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(110, 26)
        Me.Command8.TabIndex = 25
        Me.Command8.Text = "Saldo a &Favor"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(8, 152)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(110, 26)
        Me.Command3.TabIndex = 26
        Me.Command3.Text = "&Salir"
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(124, 152)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(110, 26)
        Me.Command40.TabIndex = 27
        Me.Command40.Text = "&Calculadora"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 184)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(150, 22)
        Me.label7.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(164, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 22)
        Me.Label8.TabIndex = 29
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(320, 184)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 22)
        Me.Label9.TabIndex = 30
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(8, 212)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(760, 200)
        Me.List1.TabIndex = 31
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 418)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(760, 16)
        Me.ProgressBar1.TabIndex = 32
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(774, 418)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(150, 22)
        Me.La400.TabIndex = 33
        Me.La400.Visible = False
        '
        'duro29
        '
        Me.ClientSize = New System.Drawing.Size(940, 450)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Combo3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Combo4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Combo5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Combo6)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command10)
        Me.Controls.Add(Me.Command8)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command40)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro29"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculo Anual para Informativas"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
