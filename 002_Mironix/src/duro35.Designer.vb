Partial Class duro35
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.La400 = New System.Windows.Forms.Label()
        Me.Text9 = New System.Windows.Forms.TextBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text14 = New System.Windows.Forms.TextBox()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Text11 = New System.Windows.Forms.TextBox()
        Me.Text10 = New System.Windows.Forms.TextBox()
        Me.Command40 = New System.Windows.Forms.Button()
        Me.Text15 = New System.Windows.Forms.TextBox()
        Me.Text12 = New System.Windows.Forms.TextBox()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(190, 20)
        Me.Label1.Text = "Periodo (S/Q/M)"
        Me.Controls.Add(Me.Label1)
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(200, 10)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(90, 20)
        Me.Combo1.Text = ""
        Me.Combo1.TabIndex = 0
        Me.Controls.Add(Me.Combo1)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 20)
        Me.Label2.Text = "Dias del Periodo (Mensual)"
        Me.Controls.Add(Me.Label2)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(200, 36)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(90, 20)
        Me.Text2.Text = ""
        Me.Text2.TabIndex = 1
        Me.Controls.Add(Me.Text2)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 20)
        Me.Label3.Text = "Sueldo Liquido Deseado"
        Me.Controls.Add(Me.Label3)
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(200, 62)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(90, 20)
        Me.Text3.Text = ""
        Me.Text3.TabIndex = 2
        Me.Controls.Add(Me.Text3)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 20)
        Me.Label4.Text = "Aplicar IMSS (S/N)"
        Me.Controls.Add(Me.Label4)
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(200, 88)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(90, 20)
        Me.Combo2.Text = ""
        Me.Combo2.TabIndex = 3
        Me.Controls.Add(Me.Combo2)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 20)
        Me.Label5.Text = "Aplicar ISR (S/N)"
        Me.Controls.Add(Me.Label5)
        '
        'Combo3
        '
        Me.Combo3.Location = New System.Drawing.Point(200, 114)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(90, 20)
        Me.Combo3.Text = ""
        Me.Combo3.TabIndex = 4
        Me.Controls.Add(Me.Combo3)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 143)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(190, 20)
        Me.Label6.Text = "% Otras Deducciones"
        Me.Controls.Add(Me.Label6)
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(200, 140)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(90, 20)
        Me.Text6.Text = ""
        Me.Text6.TabIndex = 5
        Me.Controls.Add(Me.Text6)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 169)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(190, 20)
        Me.Label7.Text = "% Prima de Riesgo"
        Me.Controls.Add(Me.Label7)
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(200, 166)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(90, 20)
        Me.Text7.Text = ""
        Me.Text7.TabIndex = 6
        Me.Controls.Add(Me.Text7)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 195)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(190, 20)
        Me.Label8.Text = "Fecha de Ingreso (DDMMAA)"
        Me.Controls.Add(Me.Label8)
        '
        'Text9
        '
        Me.Text9.Location = New System.Drawing.Point(200, 192)
        Me.Text9.Name = "Text9"
        Me.Text9.Size = New System.Drawing.Size(90, 20)
        Me.Text9.Text = ""
        Me.Text9.TabIndex = 7
        Me.Controls.Add(Me.Text9)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 221)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(190, 20)
        Me.Label9.Text = "Dias de Aguinaldo"
        Me.Controls.Add(Me.Label9)
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(200, 218)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(90, 20)
        Me.Text10.Text = ""
        Me.Text10.TabIndex = 8
        Me.Controls.Add(Me.Text10)
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 247)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(190, 20)
        Me.Label10.Text = "Dias de Vacaciones"
        Me.Controls.Add(Me.Label10)
        '
        'Text11
        '
        Me.Text11.Location = New System.Drawing.Point(200, 244)
        Me.Text11.Name = "Text11"
        Me.Text11.Size = New System.Drawing.Size(90, 20)
        Me.Text11.Text = ""
        Me.Text11.TabIndex = 9
        Me.Controls.Add(Me.Text11)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 273)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(190, 20)
        Me.Label11.Text = "% Prima Vacacional"
        Me.Controls.Add(Me.Label11)
        '
        'Text12
        '
        Me.Text12.Location = New System.Drawing.Point(200, 270)
        Me.Text12.Name = "Text12"
        Me.Text12.Size = New System.Drawing.Size(90, 20)
        Me.Text12.Text = ""
        Me.Text12.TabIndex = 10
        Me.Controls.Add(Me.Text12)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 299)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(190, 20)
        Me.Label12.Text = "Horas Extras"
        Me.Controls.Add(Me.Label12)
        '
        'Text15
        '
        Me.Text15.Location = New System.Drawing.Point(200, 296)
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(90, 20)
        Me.Text15.Text = ""
        Me.Text15.TabIndex = 11
        Me.Controls.Add(Me.Text15)
        Me.ToolTip1.SetToolTip(Me.Combo4, "Prima Dominical (S/N)")
        '
        'Combo4
        '
        Me.Combo4.Location = New System.Drawing.Point(200, 322)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(90, 20)
        Me.Combo4.Text = ""
        Me.Combo4.TabIndex = 12
        Me.Controls.Add(Me.Combo4)
        Me.ToolTip1.SetToolTip(Me.Text14, "% Premio")
        '
        'Text14
        '
        Me.Text14.Location = New System.Drawing.Point(200, 348)
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(90, 20)
        Me.Text14.Text = ""
        Me.Text14.TabIndex = 13
        Me.Controls.Add(Me.Text14)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 377)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(190, 20)
        Me.Label14.Text = "% Impuesto sobre Nomina"
        Me.Controls.Add(Me.Label14)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(200, 374)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(90, 20)
        Me.TextBox2.Text = ""
        Me.TextBox2.TabIndex = 14
        Me.Controls.Add(Me.TextBox2)
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 403)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(190, 20)
        Me.Label13.Text = "% Sobretasa"
        Me.Controls.Add(Me.Label13)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(200, 400)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(90, 20)
        Me.TextBox1.Text = ""
        Me.TextBox1.TabIndex = 15
        Me.Controls.Add(Me.TextBox1)
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(300, 10)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(660, 400)
        Me.Controls.Add(Me.List1)
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 430)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(150, 30)
        Me.Button1.Text = "&Desglose"
        Me.Button1.TabIndex = 16
        Me.Button1.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button1)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(168, 430)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(150, 30)
        Me.Button2.Text = "&Resumen"
        Me.Button2.TabIndex = 17
        Me.Button2.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button2)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(328, 430)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(150, 30)
        Me.Command2.Text = "&Imprimir Desglose"
        Me.Command2.TabIndex = 18
        Me.Command2.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command2)
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(488, 430)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(150, 30)
        Me.Command5.Text = "Imprimir Res&umen"
        Me.Command5.TabIndex = 19
        Me.Command5.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command5)
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(648, 430)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(150, 30)
        Me.Command40.Text = "Calculadora"
        Me.Command40.TabIndex = 20
        Me.Command40.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command40)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(808, 430)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(150, 30)
        Me.Command3.Text = "&Salir"
        Me.Command3.TabIndex = 21
        Me.Command3.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command3)
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(8, 470)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(200, 14)
        Me.La400.Text = ""
        Me.Controls.Add(Me.La400)
        Me.La400.Visible = False
        '
        'duro35
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(970, 490)
        Me.Name = "duro35"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calculo de Sueldos Liquidos"
        Me.ResumeLayout(False)
    End Sub
End Class
