Partial Class duro28
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.Command40 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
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
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(4, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(190, 18)
        Me.Label11.Text = "Mes:"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(198, 26)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(110, 20)
        Me.ComboBox1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(320, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(190, 18)
        Me.Label1.Text = "Desea Totales o Analisis (T/A)"
        '
        'Combo3
        '
        Me.Combo3.Location = New System.Drawing.Point(514, 26)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(110, 20)
        Me.Combo3.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(4, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(190, 18)
        Me.Label10.Text = "Descansos S/N"
        '
        'Combo4
        '
        Me.Combo4.Location = New System.Drawing.Point(198, 48)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(110, 20)
        Me.Combo4.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(320, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 18)
        Me.Label2.Text = "Numero de Grupo:"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(514, 48)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(110, 20)
        Me.Text2.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 18)
        Me.Label3.Text = "Numero de Departamento:"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(198, 70)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(110, 20)
        Me.Text3.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(320, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 18)
        Me.Label4.Text = "Clave del Empleado:"
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(514, 70)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(110, 20)
        Me.Text4.TabIndex = 7
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(198, 92)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(110, 20)
        Me.Text1.TabIndex = 8
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(514, 92)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(110, 20)
        Me.TextBox1.TabIndex = 9
        '
        'label7
        '
        Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label7.Location = New System.Drawing.Point(2, 118)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(634, 17)
        Me.label7.Text = ""
        Me.label7.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(2, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(634, 17)
        Me.Label8.Text = ""
        Me.Label8.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(2, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(634, 17)
        Me.Label9.Text = ""
        Me.Label9.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(2, 169)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(634, 260)
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.List1.HorizontalScrollbar = True
        '
        'Command2
        '
        Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.Location = New System.Drawing.Point(4, 433)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(121, 26)
        Me.Command2.TabIndex = 10
        Me.Command2.Text = "Imprimir &Percepciones"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Command5
        '
        Me.Command5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command5.Location = New System.Drawing.Point(129, 433)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(121, 26)
        Me.Command5.TabIndex = 11
        Me.Command5.Text = "Imprimir &Deducciones"
        Me.Command5.UseVisualStyleBackColor = True
        '
        'Command4
        '
        Me.Command4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command4.Location = New System.Drawing.Point(254, 433)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(121, 26)
        Me.Command4.TabIndex = 12
        Me.Command4.Text = "Deducciones en Pan&talla"
        Me.Command4.UseVisualStyleBackColor = True
        '
        'Command7
        '
        Me.Command7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command7.Location = New System.Drawing.Point(379, 433)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(121, 26)
        Me.Command7.TabIndex = 13
        Me.Command7.Text = "Archivo de Te&xto"
        Me.Command7.UseVisualStyleBackColor = True
        '
        'Command9
        '
        Me.Command9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command9.Location = New System.Drawing.Point(504, 433)
        Me.Command9.Name = "Command9"
        Me.Command9.Size = New System.Drawing.Size(121, 26)
        Me.Command9.TabIndex = 14
        Me.Command9.Text = "Archivo &DBF"
        Me.Command9.UseVisualStyleBackColor = True
        '
        'Command40
        '
        Me.Command40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command40.Location = New System.Drawing.Point(4, 463)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(121, 26)
        Me.Command40.TabIndex = 15
        Me.Command40.Text = "Calculadora"
        Me.Command40.UseVisualStyleBackColor = True
        '
        'Command3
        '
        Me.Command3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command3.Location = New System.Drawing.Point(129, 463)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(121, 26)
        Me.Command3.TabIndex = 16
        Me.Command3.Text = "&Salir"
        Me.Command3.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.Location = New System.Drawing.Point(254, 463)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(121, 26)
        Me.Command1.TabIndex = 17
        Me.Command1.Text = "S.Diario Pro&medio"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(2, 493)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(480, 20)
        Me.ProgressBar1.Visible = False
        '
        'La400
        '
        Me.La400.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.La400.Location = New System.Drawing.Point(490, 493)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(140, 18)
        Me.La400.Text = ""
        Me.La400.Visible = False
        '
        'duro28
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 517)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Combo3)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Combo4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command9)
        Me.Controls.Add(Me.Command40)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro28"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Acumulados de Percepciones y Deducciones"
        Me.ResumeLayout(False)
    End Sub
End Class
