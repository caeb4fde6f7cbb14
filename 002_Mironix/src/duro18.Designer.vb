Partial Class duro18
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.List2 = New System.Windows.Forms.ListBox
		Me.List1 = New System.Windows.Forms.ListBox
		Me.Command21 = New System.Windows.Forms.Button
		Me.Command19 = New System.Windows.Forms.Button
		Me.lblEstado = New System.Windows.Forms.Label
		Me.Text13 = New System.Windows.Forms.TextBox
		Me.Text12 = New System.Windows.Forms.TextBox
		Me.Text11 = New System.Windows.Forms.TextBox
		Me.Text10 = New System.Windows.Forms.TextBox
		Me.Text9 = New System.Windows.Forms.TextBox
		Me.Text8 = New System.Windows.Forms.TextBox
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.command17 = New System.Windows.Forms.Button
		Me.Command23 = New System.Windows.Forms.Button
		Me.Command24 = New System.Windows.Forms.Button
		Me.Command25 = New System.Windows.Forms.Button
		Me.Text7 = New System.Windows.Forms.TextBox
		Me.Text6 = New System.Windows.Forms.TextBox
		Me.Text5 = New System.Windows.Forms.TextBox
		Me.Text2 = New System.Windows.Forms.TextBox
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Button4 = New System.Windows.Forms.Button
		Me.Button3 = New System.Windows.Forms.Button
		Me.Command12 = New System.Windows.Forms.Button
		Me.Button1 = New System.Windows.Forms.Button
		Me.Option2 = New System.Windows.Forms.RadioButton
		Me.Command3 = New System.Windows.Forms.Button
		Me.Option1 = New System.Windows.Forms.RadioButton
		Me.Command4 = New System.Windows.Forms.Button
		Me.Command2 = New System.Windows.Forms.Button
		Me.Command1 = New System.Windows.Forms.Button
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.List3 = New System.Windows.Forms.ListBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.La400 = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.Label21 = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.Label19 = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.Label17 = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me.Label22 = New System.Windows.Forms.Label
		Me.ListBox2 = New System.Windows.Forms.ListBox
		Me.Text3 = New System.Windows.Forms.TextBox
		Me.Text4 = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label15 = New System.Windows.Forms.Label
		Me.Command22 = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'List2
		'
		Me.List2.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.List2.FormattingEnabled = True
		Me.List2.ItemHeight = 14
		Me.List2.Location = New System.Drawing.Point(327, 212)
		Me.List2.Margin = New System.Windows.Forms.Padding(2)
		Me.List2.Name = "List2"
		Me.List2.Size = New System.Drawing.Size(306, 158)
		Me.List2.TabIndex = 157
		'
		'List1
		'
		Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.List1.FormattingEnabled = True
		Me.List1.ItemHeight = 14
		Me.List1.Location = New System.Drawing.Point(1, 212)
		Me.List1.Margin = New System.Windows.Forms.Padding(2)
		Me.List1.Name = "List1"
		Me.List1.Size = New System.Drawing.Size(322, 158)
		Me.List1.TabIndex = 156
		'
		'Command21
		'
		Me.Command21.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command21.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command21.Location = New System.Drawing.Point(146, 433)
		Me.Command21.Margin = New System.Windows.Forms.Padding(2)
		Me.Command21.Name = "Command21"
		Me.Command21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command21.Size = New System.Drawing.Size(154, 26)
		Me.Command21.TabIndex = 152
		Me.Command21.Text = "&Prueba Timbrado"
		Me.ToolTip1.SetToolTip(Me.Command21, "Hace la prueba de Timbrado.no genera los XML y PDF.")
		Me.Command21.UseVisualStyleBackColor = False
		'
		'Command19
		'
		Me.Command19.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command19.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command19.Location = New System.Drawing.Point(303, 433)
		Me.Command19.Margin = New System.Windows.Forms.Padding(2)
		Me.Command19.Name = "Command19"
		Me.Command19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command19.Size = New System.Drawing.Size(126, 26)
		Me.Command19.TabIndex = 151
		Me.Command19.Text = "&Timbrar CFDI"
		Me.ToolTip1.SetToolTip(Me.Command19, "Genera los archivos XML y PDF ya Timbrados en carpeta RECFFD mas el numero de emp" & _
				"resa.")
		Me.Command19.UseVisualStyleBackColor = False
		'
		'lblEstado
		'
		Me.lblEstado.BackColor = System.Drawing.Color.LightSteelBlue
		Me.lblEstado.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEstado.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEstado.Location = New System.Drawing.Point(-3, 433)
		Me.lblEstado.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.lblEstado.Name = "lblEstado"
		Me.lblEstado.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEstado.Size = New System.Drawing.Size(147, 26)
		Me.lblEstado.TabIndex = 153
		Me.lblEstado.Text = "Estado"
		Me.lblEstado.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Text13
		'
		Me.Text13.AcceptsReturn = True
		Me.Text13.BackColor = System.Drawing.Color.White
		Me.Text13.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text13.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text13.Location = New System.Drawing.Point(484, 74)
		Me.Text13.Margin = New System.Windows.Forms.Padding(2)
		Me.Text13.MaxLength = 0
		Me.Text13.Name = "Text13"
		Me.Text13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text13.Size = New System.Drawing.Size(20, 20)
		Me.Text13.TabIndex = 149
		Me.Text13.Text = "13"
		'
		'Text12
		'
		Me.Text12.AcceptsReturn = True
		Me.Text12.BackColor = System.Drawing.Color.White
		Me.Text12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text12.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text12.Location = New System.Drawing.Point(326, 74)
		Me.Text12.Margin = New System.Windows.Forms.Padding(2)
		Me.Text12.MaxLength = 0
		Me.Text12.Name = "Text12"
		Me.Text12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text12.Size = New System.Drawing.Size(156, 20)
		Me.Text12.TabIndex = 148
		Me.Text12.Text = "13"
		'
		'Text11
		'
		Me.Text11.AcceptsReturn = True
		Me.Text11.BackColor = System.Drawing.Color.White
		Me.Text11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text11.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text11.Location = New System.Drawing.Point(514, 91)
		Me.Text11.Margin = New System.Windows.Forms.Padding(2)
		Me.Text11.MaxLength = 0
		Me.Text11.Name = "Text11"
		Me.Text11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text11.Size = New System.Drawing.Size(74, 20)
		Me.Text11.TabIndex = 145
		Me.Text11.Text = "13"
		'
		'Text10
		'
		Me.Text10.AcceptsReturn = True
		Me.Text10.BackColor = System.Drawing.Color.White
		Me.Text10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text10.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text10.Location = New System.Drawing.Point(197, 55)
		Me.Text10.Margin = New System.Windows.Forms.Padding(2)
		Me.Text10.MaxLength = 0
		Me.Text10.Name = "Text10"
		Me.Text10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text10.Size = New System.Drawing.Size(126, 20)
		Me.Text10.TabIndex = 143
		Me.Text10.Text = "13"
		'
		'Text9
		'
		Me.Text9.AcceptsReturn = True
		Me.Text9.BackColor = System.Drawing.Color.White
		Me.Text9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text9.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text9.Location = New System.Drawing.Point(197, 38)
		Me.Text9.Margin = New System.Windows.Forms.Padding(2)
		Me.Text9.MaxLength = 0
		Me.Text9.Name = "Text9"
		Me.Text9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text9.Size = New System.Drawing.Size(126, 20)
		Me.Text9.TabIndex = 141
		Me.Text9.Text = "13"
		'
		'Text8
		'
		Me.Text8.AcceptsReturn = True
		Me.Text8.BackColor = System.Drawing.Color.White
		Me.Text8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text8.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text8.Location = New System.Drawing.Point(451, 55)
		Me.Text8.Margin = New System.Windows.Forms.Padding(2)
		Me.Text8.MaxLength = 0
		Me.Text8.Name = "Text8"
		Me.Text8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text8.Size = New System.Drawing.Size(174, 20)
		Me.Text8.TabIndex = 139
		Me.Text8.Text = "13"
		'
		'command17
		'
		Me.command17.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.command17.Cursor = System.Windows.Forms.Cursors.Default
		Me.command17.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.command17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.command17.Location = New System.Drawing.Point(328, 183)
		Me.command17.Margin = New System.Windows.Forms.Padding(2)
		Me.command17.Name = "command17"
		Me.command17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.command17.Size = New System.Drawing.Size(126, 28)
		Me.command17.TabIndex = 164
		Me.command17.Text = "&Demo Timbrar"
		Me.ToolTip1.SetToolTip(Me.command17, "Genera los archivos XML y PDF ya Timbrados en carpeta RECFFD mas el numero de emp" & _
				"resa.")
		Me.command17.UseVisualStyleBackColor = False
		'
		'Command23
		'
		Me.Command23.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command23.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command23.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command23.Location = New System.Drawing.Point(435, 433)
		Me.Command23.Margin = New System.Windows.Forms.Padding(2)
		Me.Command23.Name = "Command23"
		Me.Command23.Text = "&Reenviar"
		Me.Command23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command23.Size = New System.Drawing.Size(33, 26)
		Me.Command23.TabIndex = 167
		Me.Command23.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.Command23, "Reenviar archivos XML y PDF a los trabajadores.")
		Me.Command23.UseVisualStyleBackColor = False
		'
		'Command24
		'
		Me.Command24.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command24.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command24.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command24.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command24.Location = New System.Drawing.Point(514, 70)
		Me.Command24.Margin = New System.Windows.Forms.Padding(2)
		Me.Command24.Name = "Command24"
		Me.Command24.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command24.Size = New System.Drawing.Size(118, 26)
		Me.Command24.TabIndex = 171
		Me.Command24.Text = "&Cancelacion"
		Me.ToolTip1.SetToolTip(Me.Command24, "Cancelacion de CFDI.")
		Me.Command24.UseVisualStyleBackColor = False
		'
		'Command25
		'
		Me.Command25.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command25.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command25.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command25.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command25.Location = New System.Drawing.Point(473, 433)
		Me.Command25.Margin = New System.Windows.Forms.Padding(2)
		Me.Command25.Name = "Command25"
		Me.Command25.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command25.Size = New System.Drawing.Size(90, 26)
		Me.Command25.TabIndex = 173
		Me.Command25.Text = "&Timbrados"
		Me.ToolTip1.SetToolTip(Me.Command25, "Reporte de recibos Timbrados y genera los PDF.")
		Me.Command25.UseVisualStyleBackColor = False
		'
		'Text7
		'
		Me.Text7.AcceptsReturn = True
		Me.Text7.BackColor = System.Drawing.Color.White
		Me.Text7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text7.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text7.Location = New System.Drawing.Point(451, 38)
		Me.Text7.Margin = New System.Windows.Forms.Padding(2)
		Me.Text7.MaxLength = 0
		Me.Text7.Name = "Text7"
		Me.Text7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text7.Size = New System.Drawing.Size(174, 20)
		Me.Text7.TabIndex = 137
		Me.Text7.Text = "13"
		'
		'Text6
		'
		Me.Text6.AcceptsReturn = True
		Me.Text6.BackColor = System.Drawing.Color.White
		Me.Text6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text6.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text6.Location = New System.Drawing.Point(499, 21)
		Me.Text6.Margin = New System.Windows.Forms.Padding(2)
		Me.Text6.MaxLength = 0
		Me.Text6.Name = "Text6"
		Me.Text6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text6.Size = New System.Drawing.Size(111, 20)
		Me.Text6.TabIndex = 135
		Me.Text6.Text = "13"
		'
		'Text5
		'
		Me.Text5.AcceptsReturn = True
		Me.Text5.BackColor = System.Drawing.Color.White
		Me.Text5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text5.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text5.Location = New System.Drawing.Point(499, 3)
		Me.Text5.Margin = New System.Windows.Forms.Padding(2)
		Me.Text5.MaxLength = 0
		Me.Text5.Name = "Text5"
		Me.Text5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text5.Size = New System.Drawing.Size(111, 20)
		Me.Text5.TabIndex = 133
		Me.Text5.Text = "13"
		'
		'Text2
		'
		Me.Text2.AcceptsReturn = True
		Me.Text2.BackColor = System.Drawing.Color.White
		Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text2.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text2.Location = New System.Drawing.Point(197, 21)
		Me.Text2.Margin = New System.Windows.Forms.Padding(2)
		Me.Text2.MaxLength = 0
		Me.Text2.Name = "Text2"
		Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text2.Size = New System.Drawing.Size(126, 20)
		Me.Text2.TabIndex = 127
		Me.Text2.Text = "13"
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.Color.White
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(197, 3)
		Me.Text1.Margin = New System.Windows.Forms.Padding(2)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(126, 20)
		Me.Text1.TabIndex = 125
		Me.Text1.Text = "13"
		'
		'Label13
		'
		Me.Label13.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(326, 92)
		Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(186, 18)
		Me.Label13.TabIndex = 146
		Me.Label13.Text = "  CANTIDAD DE RECIBOS:"
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(0, 55)
		Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(196, 18)
		Me.Label12.TabIndex = 144
		Me.Label12.Text = "  TOTAL DE DEDUCCIONES:"
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(0, 38)
		Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(196, 18)
		Me.Label11.TabIndex = 142
		Me.Label11.Text = "  TOTAL DE PERCEPCIONES:"
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(326, 55)
		Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(127, 18)
		Me.Label10.TabIndex = 140
		Me.Label10.Text = "  FECHA Y HORA:"
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(326, 38)
		Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(127, 18)
		Me.Label9.TabIndex = 138
		Me.Label9.Text = "  LUGAR DE EXP.:"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(326, 21)
		Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(175, 18)
		Me.Label8.TabIndex = 136
		Me.Label8.Text = "  PRIMER FOLIO:"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(326, 3)
		Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(175, 18)
		Me.Label7.TabIndex = 134
		Me.Label7.Text = "  SERIE DEL CFDI:"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(0, 21)
		Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(196, 18)
		Me.Label1.TabIndex = 128
		Me.Label1.Text = "  FECHA DE PAGO:"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(0, 3)
		Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(196, 18)
		Me.Label2.TabIndex = 126
		Me.Label2.Text = "  RFC DE LA EMPRESA:"
		'
		'Button4
		'
		Me.Button4.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Button4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Button4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Button4.Location = New System.Drawing.Point(272, 371)
		Me.Button4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Button4.Name = "Button4"
		Me.Button4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Button4.Size = New System.Drawing.Size(86, 26)
		Me.Button4.TabIndex = 124
		Me.Button4.Text = "&Estandar4"
		Me.Button4.UseCompatibleTextRendering = True
		Me.Button4.UseVisualStyleBackColor = False
		'
		'Button3
		'
		Me.Button3.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Button3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Button3.Location = New System.Drawing.Point(182, 371)
		Me.Button3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Button3.Name = "Button3"
		Me.Button3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Button3.Size = New System.Drawing.Size(86, 26)
		Me.Button3.TabIndex = 123
		Me.Button3.Text = "&Estandar3"
		Me.Button3.UseCompatibleTextRendering = True
		Me.Button3.UseVisualStyleBackColor = False
		'
		'Command12
		'
		Me.Command12.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command12.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command12.Location = New System.Drawing.Point(485, 108)
		Me.Command12.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command12.Name = "Command12"
		Me.Command12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command12.Size = New System.Drawing.Size(146, 26)
		Me.Command12.TabIndex = 121
		Me.Command12.Text = "&Configurar Reportes"
		Me.Command12.UseCompatibleTextRendering = True
		Me.Command12.UseVisualStyleBackColor = False
		'
		'Button1
		'
		Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Button1.Location = New System.Drawing.Point(362, 371)
		Me.Button1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Button1.Name = "Button1"
		Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Button1.Size = New System.Drawing.Size(86, 26)
		Me.Button1.TabIndex = 120
		Me.Button1.Text = "&Graficos"
		Me.Button1.UseCompatibleTextRendering = True
		Me.Button1.UseVisualStyleBackColor = False
		'
		'Option2
		'
		Me.Option2.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option2.Location = New System.Drawing.Point(306, 193)
		Me.Option2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Option2.Name = "Option2"
		Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option2.Size = New System.Drawing.Size(18, 18)
		Me.Option2.TabIndex = 116
		Me.Option2.TabStop = True
		Me.Option2.UseCompatibleTextRendering = True
		Me.Option2.UseVisualStyleBackColor = False
		'
		'Command3
		'
		Me.Command3.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command3.Location = New System.Drawing.Point(90, 371)
		Me.Command3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command3.Name = "Command3"
		Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command3.Size = New System.Drawing.Size(86, 26)
		Me.Command3.TabIndex = 118
		Me.Command3.Text = "&Estandar1"
		Me.Command3.UseCompatibleTextRendering = True
		Me.Command3.UseVisualStyleBackColor = False
		'
		'Option1
		'
		Me.Option1.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option1.Location = New System.Drawing.Point(147, 193)
		Me.Option1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Option1.Name = "Option1"
		Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option1.Size = New System.Drawing.Size(18, 18)
		Me.Option1.TabIndex = 114
		Me.Option1.TabStop = True
		Me.Option1.UseCompatibleTextRendering = True
		Me.Option1.UseVisualStyleBackColor = False
		'
		'Command4
		'
		Me.Command4.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command4.Location = New System.Drawing.Point(454, 371)
		Me.Command4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command4.Name = "Command4"
		Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command4.Size = New System.Drawing.Size(86, 26)
		Me.Command4.TabIndex = 108
		Me.Command4.Text = "&Espacios"
		Me.Command4.UseCompatibleTextRendering = True
		Me.Command4.UseVisualStyleBackColor = False
		'
		'Command2
		'
		Me.Command2.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command2.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command2.Location = New System.Drawing.Point(545, 405)
		Me.Command2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command2.Name = "Command2"
		Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command2.Size = New System.Drawing.Size(86, 26)
		Me.Command2.TabIndex = 112
		Me.Command2.Text = "&Salir"
		Me.Command2.UseCompatibleTextRendering = True
		Me.Command2.UseVisualStyleBackColor = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Location = New System.Drawing.Point(1, 371)
		Me.Command1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(86, 26)
		Me.Command1.TabIndex = 107
		Me.Command1.Text = "&Estandar"
		Me.Command1.UseCompatibleTextRendering = True
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(170, 186)
		Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(137, 22)
		Me.Label6.TabIndex = 115
		Me.Label6.Text = "Recibos 2 por hoja"
		Me.Label6.UseCompatibleTextRendering = True
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(1, 186)
		Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(146, 22)
		Me.Label5.TabIndex = 113
		Me.Label5.Text = "Recibos 3 por hoja"
		Me.Label5.UseCompatibleTextRendering = True
		'
		'List3
		'
		Me.List3.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.List3.FormattingEnabled = True
		Me.List3.ItemHeight = 14
		Me.List3.Location = New System.Drawing.Point(1, 76)
		Me.List3.Margin = New System.Windows.Forms.Padding(2)
		Me.List3.Name = "List3"
		Me.List3.Size = New System.Drawing.Size(324, 32)
		Me.List3.TabIndex = 159
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(326, 110)
		Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(104, 18)
		Me.Label3.TabIndex = 160
		Me.Label3.Text = "  EMPLEADOS"
		'
		'La400
		'
		Me.La400.AutoSize = True
		Me.La400.Location = New System.Drawing.Point(56, 433)
		Me.La400.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.La400.Name = "La400"
		Me.La400.Size = New System.Drawing.Size(39, 13)
		Me.La400.TabIndex = 163
		Me.La400.Text = "Label5"
		Me.La400.Visible = False
		'
		'Label14
		'
		Me.Label14.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(457, 191)
		Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(166, 18)
		Me.Label14.TabIndex = 166
		Me.Label14.Text = "  "
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(0, 441)
		Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(80, 18)
		Me.ProgressBar1.TabIndex = 172
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(154, 164)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(477, 19)
		Me.Label21.TabIndex = 180
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Location = New System.Drawing.Point(154, 148)
		Me.Label20.Name = "Label20"
		Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label20.Size = New System.Drawing.Size(477, 19)
		Me.Label20.TabIndex = 179
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(3, 164)
		Me.Label19.Name = "Label19"
		Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label19.Size = New System.Drawing.Size(149, 19)
		Me.Label19.TabIndex = 178
		Me.Label19.Text = "  RFC"
		'
		'Label18
		'
		Me.Label18.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(3, 148)
		Me.Label18.Name = "Label18"
		Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label18.Size = New System.Drawing.Size(149, 19)
		Me.Label18.TabIndex = 177
		Me.Label18.Text = "  NOMBRE"
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(154, 132)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(477, 19)
		Me.Label17.TabIndex = 176
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(3, 132)
		Me.Label16.Name = "Label16"
		Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label16.Size = New System.Drawing.Size(149, 19)
		Me.Label16.TabIndex = 175
		Me.Label16.Text = "  VIGENCIA CSDI"
		'
		'Label22
		'
		Me.Label22.BackColor = System.Drawing.Color.LightSteelBlue
		Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label22.Location = New System.Drawing.Point(451, 406)
		Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
		Me.Label22.Name = "Label22"
		Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label22.Size = New System.Drawing.Size(90, 22)
		Me.Label22.TabIndex = 181
		'
		'ListBox2
		'
		Me.ListBox2.BackColor = System.Drawing.SystemColors.Window
		Me.ListBox2.Cursor = System.Windows.Forms.Cursors.Default
		Me.ListBox2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListBox2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ListBox2.ItemHeight = 14
		Me.ListBox2.Location = New System.Drawing.Point(592, 94)
		Me.ListBox2.Margin = New System.Windows.Forms.Padding(2)
		Me.ListBox2.Name = "ListBox2"
		Me.ListBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ListBox2.Size = New System.Drawing.Size(12, 18)
		Me.ListBox2.TabIndex = 182
		'
		'duro51
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Highlight
		Me.CancelButton = Me.Command2
		Me.Controls.Add(Me.ListBox2)
		Me.Controls.Add(Me.Label22)
		Me.Controls.Add(Me.Label21)
		Me.Controls.Add(Me.Label20)
		Me.Controls.Add(Me.Label19)
		Me.Controls.Add(Me.Label18)
		Me.Controls.Add(Me.Label17)
		Me.Controls.Add(Me.Label16)
		Me.Controls.Add(Me.Command25)
		Me.Controls.Add(Me.ProgressBar1)
		Me.Controls.Add(Me.Command24)
		Me.Controls.Add(Me.Command23)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.command17)
		Me.Controls.Add(Me.La400)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.List3)
		Me.Controls.Add(Me.List2)
		Me.Controls.Add(Me.List1)
		Me.Controls.Add(Me.Command21)
		Me.Controls.Add(Me.Command19)
		Me.Controls.Add(Me.lblEstado)
		Me.Controls.Add(Me.Text13)
		Me.Controls.Add(Me.Text12)
		Me.Controls.Add(Me.Text11)
		Me.Controls.Add(Me.Text10)
		Me.Controls.Add(Me.Text9)
		Me.Controls.Add(Me.Text8)
		Me.Controls.Add(Me.Text7)
		Me.Controls.Add(Me.Text6)
		Me.Controls.Add(Me.Text5)
		Me.Controls.Add(Me.Text2)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Button4)
		Me.Controls.Add(Me.Button3)
		Me.Controls.Add(Me.Command12)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Option2)
		Me.Controls.Add(Me.Command3)
		Me.Controls.Add(Me.Option1)
		Me.Controls.Add(Me.Command4)
		Me.Controls.Add(Me.Command2)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(590, 40)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(150, 17)
		Me.Label4.Text = "  PERIODO:"
		'
		'Text3
		'
		Me.Text3.Location = New System.Drawing.Point(590, 58)
		Me.Text3.Name = "Text3"
		Me.Text3.Size = New System.Drawing.Size(80, 20)
		'
		'Text4
		'
		Me.Text4.Location = New System.Drawing.Point(674, 58)
		Me.Text4.Name = "Text4"
		Me.Text4.Size = New System.Drawing.Size(80, 20)
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(590, 91)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(150, 17)
		'
		'Command22
		'
		Me.Command22.Location = New System.Drawing.Point(590, 120)
		Me.Command22.Name = "Command22"
		Me.Command22.Size = New System.Drawing.Size(150, 26)
		Me.Command22.Text = "&Cambios"
		Me.ToolTip1.SetToolTip(Me.Command22, "Abre otra vez para cambios los recibos cancelados ante el SAT.")
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Text3)
		Me.Controls.Add(Me.Text4)
		Me.Controls.Add(Me.Label15)
		Me.Controls.Add(Me.Command22)
		Me.Name = "duro18"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Recibos y Timbrado de la Nomina en Proceso"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	
	End Sub
#End Region
End Class
