Partial Class duro05
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(duro05))
        Me.MENU3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nom3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nom9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nom8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nom10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.nom7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.EM = New System.Windows.Forms.ToolStripMenuItem()
        Me.dep = New System.Windows.Forms.ToolStripMenuItem()
        Me.emp = New System.Windows.Forms.ToolStripMenuItem()
        Me.emp2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.emp4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.emp5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PruebaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.rep9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MENU2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarLeyendaEnRecibos2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.uti13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MiComputadoraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.con3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatosDeLaEmpresaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command42 = New System.Windows.Forms.Button()
        Me.Command39 = New System.Windows.Forms.Button()
        Me.Command38 = New System.Windows.Forms.Button()
        Me.Command36 = New System.Windows.Forms.Button()
        Me.Command35 = New System.Windows.Forms.Button()
        Me.Command34 = New System.Windows.Forms.Button()
        Me.Command33 = New System.Windows.Forms.Button()
        Me.Command32 = New System.Windows.Forms.Button()
        Me.Command31 = New System.Windows.Forms.Button()
        Me.Command30 = New System.Windows.Forms.Button()
        Me.Command29 = New System.Windows.Forms.Button()
        Me.Command28 = New System.Windows.Forms.Button()
        Me.Command27 = New System.Windows.Forms.Button()
        Me.Command41 = New System.Windows.Forms.Button()
        Me.Command10 = New System.Windows.Forms.Button()
        Me.Command11 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command12 = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Text10 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Text8 = New System.Windows.Forms.TextBox()
        Me.Text9 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.La400 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.MainMenu1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MENU3
        '
        Me.MENU3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.nom3, Me.nom9, Me.nom8, Me.nom10, Me.nom7})
        Me.MENU3.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MENU3.ForeColor = System.Drawing.Color.Crimson
        Me.MENU3.Name = "MENU3"
        Me.MENU3.Size = New System.Drawing.Size(69, 23)
        Me.MENU3.Text = "&Nóminas"
        '
        'nom3
        '
        Me.nom3.Name = "nom3"
        Me.nom3.Size = New System.Drawing.Size(301, 22)
        Me.nom3.Text = "Nomina de Vacaciones global"
        '
        'nom9
        '
        Me.nom9.Name = "nom9"
        Me.nom9.Size = New System.Drawing.Size(301, 22)
        Me.nom9.Text = "Nomina de Aguinaldos X fecha de Ingreso"
        '
        'nom8
        '
        Me.nom8.Name = "nom8"
        Me.nom8.Size = New System.Drawing.Size(301, 22)
        Me.nom8.Text = "Nomina de Aguinaldos X Dias Trabajados"
        '
        'nom10
        '
        Me.nom10.Name = "nom10"
        Me.nom10.Size = New System.Drawing.Size(301, 22)
        Me.nom10.Text = "Nomina de PTU   "
        '
        'nom7
        '
        Me.nom7.Name = "nom7"
        Me.nom7.Size = New System.Drawing.Size(301, 22)
        Me.nom7.Text = "Copia de Nominas"
        '
        'MainMenu1
        '
        Me.MainMenu1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenu1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EM, Me.dep, Me.emp, Me.MENU3, Me.MENU1, Me.MENU2, Me.con1, Me.ToolStripMenuItem1})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(636, 27)
        Me.MainMenu1.TabIndex = 43
        '
        'EM
        '
        Me.EM.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EM.ForeColor = System.Drawing.Color.Black
        Me.EM.Name = "EM"
        Me.EM.Size = New System.Drawing.Size(73, 23)
        Me.EM.Text = "&Empresas"
        '
        'dep
        '
        Me.dep.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dep.ForeColor = System.Drawing.Color.Crimson
        Me.dep.Name = "dep"
        Me.dep.Size = New System.Drawing.Size(103, 23)
        Me.dep.Text = "&Departamentos"
        '
        'emp
        '
        Me.emp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.emp2, Me.emp4, Me.emp5, Me.PruebaToolStripMenuItem})
        Me.emp.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.emp.ForeColor = System.Drawing.Color.Crimson
        Me.emp.Name = "emp"
        Me.emp.Size = New System.Drawing.Size(80, 23)
        Me.emp.Text = "&Empleados"
        '
        'emp2
        '
        Me.emp2.Name = "emp2"
        Me.emp2.Size = New System.Drawing.Size(332, 22)
        Me.emp2.Text = "Lista de Asistencia"
        '
        'emp4
        '
        Me.emp4.Name = "emp4"
        Me.emp4.Size = New System.Drawing.Size(332, 22)
        Me.emp4.Text = "Cambiar Clave de Empleados"
        '
        'emp5
        '
        Me.emp5.Name = "emp5"
        Me.emp5.Size = New System.Drawing.Size(332, 22)
        Me.emp5.Text = "Creacion de Archivo para RFC Y datos para SUA"
        '
        'PruebaToolStripMenuItem
        '
        Me.PruebaToolStripMenuItem.Name = "PruebaToolStripMenuItem"
        Me.PruebaToolStripMenuItem.Size = New System.Drawing.Size(332, 22)
        Me.PruebaToolStripMenuItem.Text = "Concentrar Informacion de varias Empresas"
        '
        'MENU1
        '
        Me.MENU1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rep1, Me.rep6, Me.ToolStripMenuItem6, Me.rep10, Me.ToolStripMenuItem4, Me.ToolStripMenuItem2, Me.rep2, Me.rep3, Me.rep4, Me.rep5, Me.rep8, Me.ToolStripMenuItem11, Me.rep9})
        Me.MENU1.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MENU1.ForeColor = System.Drawing.Color.Crimson
        Me.MENU1.Name = "MENU1"
        Me.MENU1.Size = New System.Drawing.Size(68, 23)
        Me.MENU1.Text = "&Reportes"
        '
        'rep1
        '
        Me.rep1.Name = "rep1"
        Me.rep1.Size = New System.Drawing.Size(382, 22)
        Me.rep1.Text = "Acumulados de Percepciones y Deducciones"
        '
        'rep6
        '
        Me.rep6.Name = "rep6"
        Me.rep6.Size = New System.Drawing.Size(382, 22)
        Me.rep6.Text = "Acumulados por un solo concepto"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(382, 22)
        Me.ToolStripMenuItem6.Text = "Reporte de Vacaciones Pagadas en el Ejercicio"
        '
        'rep10
        '
        Me.rep10.Name = "rep10"
        Me.rep10.Size = New System.Drawing.Size(382, 22)
        Me.rep10.Text = "Reimpresion de Recibos de Sueldo y Timbrado Mensual"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(382, 22)
        Me.ToolStripMenuItem4.Text = "Resumen global para Poliza Mensual"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(382, 22)
        Me.ToolStripMenuItem2.Text = "Representacion Impresa de CFDI"
        '
        'rep2
        '
        Me.rep2.Name = "rep2"
        Me.rep2.Size = New System.Drawing.Size(382, 22)
        Me.rep2.Text = "Calculo Anual para Informativas"
        '
        'rep3
        '
        Me.rep3.Name = "rep3"
        Me.rep3.Size = New System.Drawing.Size(382, 22)
        Me.rep3.Text = "Constancias de Retencion"
        '
        'rep4
        '
        Me.rep4.Name = "rep4"
        Me.rep4.Size = New System.Drawing.Size(382, 22)
        Me.rep4.Text = "Reporte de Saldos"
        '
        'rep5
        '
        Me.rep5.Name = "rep5"
        Me.rep5.Size = New System.Drawing.Size(382, 22)
        Me.rep5.Text = "Catalogo de Nominas"
        '
        'rep8
        '
        Me.rep8.Name = "rep8"
        Me.rep8.Size = New System.Drawing.Size(382, 22)
        Me.rep8.Text = "Integracion Salario Diario"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(382, 22)
        Me.ToolStripMenuItem11.Text = "Reportes de IMSS"
        '
        'rep9
        '
        Me.rep9.Name = "rep9"
        Me.rep9.Size = New System.Drawing.Size(382, 22)
        Me.rep9.Text = "Desgloce de Remuneraciones"
        '
        'MENU2
        '
        Me.MENU2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uti2, Me.uti16, Me.uti14, Me.uti15, Me.ToolStripMenuItem10, Me.uti4, Me.uti6, Me.CambiarLeyendaEnRecibos2ToolStripMenuItem, Me.uti8, Me.uti13, Me.MiComputadoraToolStripMenuItem, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem7, Me.ToolStripMenuItem5, Me.ToolStripMenuItem3})
        Me.MENU2.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MENU2.ForeColor = System.Drawing.Color.Black
        Me.MENU2.Name = "MENU2"
        Me.MENU2.Size = New System.Drawing.Size(66, 23)
        Me.MENU2.Text = "&Utilerias"
        '
        'uti2
        '
        Me.uti2.Name = "uti2"
        Me.uti2.Size = New System.Drawing.Size(351, 22)
        Me.uti2.Text = "Calculo Sueldos Liquidos"
        '
        'uti16
        '
        Me.uti16.Name = "uti16"
        Me.uti16.Size = New System.Drawing.Size(351, 22)
        Me.uti16.Text = "Calculo Anual Personas Fisicas"
        '
        'uti14
        '
        Me.uti14.Name = "uti14"
        Me.uti14.Size = New System.Drawing.Size(351, 22)
        Me.uti14.Text = "Recuperar Salarios del Acumulado"
        '
        'uti15
        '
        Me.uti15.Name = "uti15"
        Me.uti15.Size = New System.Drawing.Size(351, 22)
        Me.uti15.Text = "Calcular Salarios Promedio"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItem10.Text = "Sumar Aportaciones Caja de Ahorros"
        '
        'uti4
        '
        Me.uti4.Name = "uti4"
        Me.uti4.Size = New System.Drawing.Size(351, 22)
        Me.uti4.Text = "Firmas al Pie de la Nomina"
        '
        'uti6
        '
        Me.uti6.Name = "uti6"
        Me.uti6.Size = New System.Drawing.Size(351, 22)
        Me.uti6.Text = "Cambiar leyenda en Recibos Estandar y Estandar 1"
        '
        'CambiarLeyendaEnRecibos2ToolStripMenuItem
        '
        Me.CambiarLeyendaEnRecibos2ToolStripMenuItem.Name = "CambiarLeyendaEnRecibos2ToolStripMenuItem"
        Me.CambiarLeyendaEnRecibos2ToolStripMenuItem.Size = New System.Drawing.Size(351, 22)
        Me.CambiarLeyendaEnRecibos2ToolStripMenuItem.Text = "Cambiar leyenda en Recibos Estandar 2"
        '
        'uti8
        '
        Me.uti8.Name = "uti8"
        Me.uti8.Size = New System.Drawing.Size(351, 22)
        Me.uti8.Text = "Datos de la Empresa"
        '
        'uti13
        '
        Me.uti13.Name = "uti13"
        Me.uti13.Size = New System.Drawing.Size(351, 22)
        Me.uti13.Text = "Borrar Datos de Ejercicios Anteriores"
        '
        'MiComputadoraToolStripMenuItem
        '
        Me.MiComputadoraToolStripMenuItem.Name = "MiComputadoraToolStripMenuItem"
        Me.MiComputadoraToolStripMenuItem.Size = New System.Drawing.Size(351, 22)
        Me.MiComputadoraToolStripMenuItem.Text = "Mi Computadora"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItem8.Text = "Eliminar Datos Duplicados"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItem9.Text = "Ver pagina en el Navegador"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItem7.Text = "Cambiar Colores del Sistema"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItem5.Text = "Recuperar el Sistema cuando (No Responde)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(351, 22)
        Me.ToolStripMenuItem3.Text = "Actualizar programa de descargas"
        '
        'con1
        '
        Me.con1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.con15, Me.con11, Me.con10, Me.con9, Me.con5, Me.con7, Me.con8, Me.con13, Me.con14, Me.con6, Me.con20, Me.con12, Me.con3, Me.DatosDeLaEmpresaToolStripMenuItem})
        Me.con1.Font = New System.Drawing.Font("Cambria", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.con1.ForeColor = System.Drawing.Color.Black
        Me.con1.Name = "con1"
        Me.con1.Size = New System.Drawing.Size(77, 23)
        Me.con1.Text = "&Configurar"
        '
        'con15
        '
        Me.con15.Name = "con15"
        Me.con15.Size = New System.Drawing.Size(366, 22)
        Me.con15.Text = "Tarifas de ISR"
        '
        'con11
        '
        Me.con11.Name = "con11"
        Me.con11.Size = New System.Drawing.Size(366, 22)
        Me.con11.Text = "ISR"
        '
        'con10
        '
        Me.con10.Name = "con10"
        Me.con10.Size = New System.Drawing.Size(366, 22)
        Me.con10.Text = "IMSS - Importación del Sua - Reporte de Integrados"
        '
        'con9
        '
        Me.con9.Name = "con9"
        Me.con9.Size = New System.Drawing.Size(366, 22)
        Me.con9.Text = "Impuesto S/Nominas"
        '
        'con5
        '
        Me.con5.Name = "con5"
        Me.con5.Size = New System.Drawing.Size(366, 22)
        Me.con5.Text = "Vacaciones y Septimo Dia"
        '
        'con7
        '
        Me.con7.Name = "con7"
        Me.con7.Size = New System.Drawing.Size(366, 22)
        Me.con7.Text = "Pension  Alimenticia o Fondo de Ahorro"
        '
        'con8
        '
        Me.con8.Name = "con8"
        Me.con8.Size = New System.Drawing.Size(366, 22)
        Me.con8.Text = "Indemnizacion y Prima de Antiguedad"
        '
        'con13
        '
        Me.con13.Name = "con13"
        Me.con13.Size = New System.Drawing.Size(366, 22)
        Me.con13.Text = "Premios y Despensa"
        '
        'con14
        '
        Me.con14.Name = "con14"
        Me.con14.Size = New System.Drawing.Size(366, 22)
        Me.con14.Text = "Percepciones y Deducciones"
        '
        'con6
        '
        Me.con6.Name = "con6"
        Me.con6.Size = New System.Drawing.Size(366, 22)
        Me.con6.Text = "Sindicato"
        '
        'con20
        '
        Me.con20.Name = "con20"
        Me.con20.Size = New System.Drawing.Size(366, 22)
        Me.con20.Text = "Nominas Semanal, Catorcenal, Quincenal"
        '
        'con12
        '
        Me.con12.Name = "con12"
        Me.con12.Size = New System.Drawing.Size(366, 22)
        Me.con12.Text = "Varios Direccion URL - Listado de PAC'S - Caja Ahorro"
        '
        'con3
        '
        Me.con3.Name = "con3"
        Me.con3.Size = New System.Drawing.Size(366, 22)
        Me.con3.Text = "Reportes"
        '
        'DatosDeLaEmpresaToolStripMenuItem
        '
        Me.DatosDeLaEmpresaToolStripMenuItem.Name = "DatosDeLaEmpresaToolStripMenuItem"
        Me.DatosDeLaEmpresaToolStripMenuItem.Size = New System.Drawing.Size(366, 22)
        Me.DatosDeLaEmpresaToolStripMenuItem.Text = "Datos de la Empresa"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.Color.Crimson
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(65, 23)
        Me.ToolStripMenuItem1.Text = "&SALIR"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(9, 422)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 26)
        Me.ProgressBar1.TabIndex = 44
        '
        'Command7
        '
        Me.Command7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command7.Image = CType(resources.GetObject("Command7.Image"), System.Drawing.Image)
        Me.Command7.Location = New System.Drawing.Point(210, 232)
        Me.Command7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command7.Name = "Command7"
        Me.Command7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command7.Size = New System.Drawing.Size(42, 44)
        Me.Command7.TabIndex = 74
        Me.Command7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command7, "Pago de Vacaciones trabajador por trabajador.")
        Me.Command7.UseCompatibleTextRendering = True
        Me.Command7.UseVisualStyleBackColor = False
        '
        'Command42
        '
        Me.Command42.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command42.Image = CType(resources.GetObject("Command42.Image"), System.Drawing.Image)
        Me.Command42.Location = New System.Drawing.Point(418, 376)
        Me.Command42.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command42.Name = "Command42"
        Me.Command42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command42.Size = New System.Drawing.Size(40, 44)
        Me.Command42.TabIndex = 59
        Me.Command42.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command42, "Manual de uso del Sistema.")
        Me.Command42.UseCompatibleTextRendering = True
        Me.Command42.UseVisualStyleBackColor = False
        '
        'Command39
        '
        Me.Command39.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command39.Image = CType(resources.GetObject("Command39.Image"), System.Drawing.Image)
        Me.Command39.Location = New System.Drawing.Point(418, 280)
        Me.Command39.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command39.Name = "Command39"
        Me.Command39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command39.Size = New System.Drawing.Size(42, 44)
        Me.Command39.TabIndex = 57
        Me.Command39.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command39, "Cambio de Colores del Sistema.")
        Me.Command39.UseCompatibleTextRendering = True
        Me.Command39.UseVisualStyleBackColor = False
        '
        'Command38
        '
        Me.Command38.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command38.Image = CType(resources.GetObject("Command38.Image"), System.Drawing.Image)
        Me.Command38.Location = New System.Drawing.Point(418, 232)
        Me.Command38.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command38.Name = "Command38"
        Me.Command38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command38.Size = New System.Drawing.Size(42, 44)
        Me.Command38.TabIndex = 56
        Me.Command38.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command38, "Recuperar el sistema cuando (no responde).")
        Me.Command38.UseCompatibleTextRendering = True
        Me.Command38.UseVisualStyleBackColor = False
        '
        'Command36
        '
        Me.Command36.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command36.Image = CType(resources.GetObject("Command36.Image"), System.Drawing.Image)
        Me.Command36.Location = New System.Drawing.Point(2, 136)
        Me.Command36.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command36.Name = "Command36"
        Me.Command36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command36.Size = New System.Drawing.Size(42, 44)
        Me.Command36.TabIndex = 55
        Me.Command36.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command36, "Importar Datos del SUA, Trabajadores, incapacidades, faltas, Modificacion de sala" &
        "rio.")
        Me.Command36.UseCompatibleTextRendering = True
        Me.Command36.UseVisualStyleBackColor = False
        '
        'Command35
        '
        Me.Command35.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command35.Image = CType(resources.GetObject("Command35.Image"), System.Drawing.Image)
        Me.Command35.Location = New System.Drawing.Point(210, 184)
        Me.Command35.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command35.Name = "Command35"
        Me.Command35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command35.Size = New System.Drawing.Size(42, 44)
        Me.Command35.TabIndex = 52
        Me.Command35.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command35, "Finiquitos e Indemnizaciones.")
        Me.Command35.UseCompatibleTextRendering = True
        Me.Command35.UseVisualStyleBackColor = False
        '
        'Command34
        '
        Me.Command34.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command34.Image = CType(resources.GetObject("Command34.Image"), System.Drawing.Image)
        Me.Command34.Location = New System.Drawing.Point(418, 136)
        Me.Command34.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command34.Name = "Command34"
        Me.Command34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command34.Size = New System.Drawing.Size(42, 44)
        Me.Command34.TabIndex = 50
        Me.Command34.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command34, "Borrar la Nomina en Proceso.")
        Me.Command34.UseCompatibleTextRendering = True
        Me.Command34.UseVisualStyleBackColor = False
        '
        'Command33
        '
        Me.Command33.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command33.Image = CType(resources.GetObject("Command33.Image"), System.Drawing.Image)
        Me.Command33.Location = New System.Drawing.Point(210, 136)
        Me.Command33.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command33.Name = "Command33"
        Me.Command33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command33.Size = New System.Drawing.Size(42, 44)
        Me.Command33.TabIndex = 51
        Me.Command33.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command33, "Recuperacion de Nominas Acumuladas para volverlas a imprimir o hacerles cambios.")
        Me.Command33.UseCompatibleTextRendering = True
        Me.Command33.UseVisualStyleBackColor = False
        '
        'Command32
        '
        Me.Command32.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command32.Image = CType(resources.GetObject("Command32.Image"), System.Drawing.Image)
        Me.Command32.Location = New System.Drawing.Point(2, 184)
        Me.Command32.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command32.Name = "Command32"
        Me.Command32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command32.Size = New System.Drawing.Size(42, 44)
        Me.Command32.TabIndex = 46
        Me.Command32.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command32, "Hacer Nominas Automaticas")
        Me.Command32.UseCompatibleTextRendering = True
        Me.Command32.UseVisualStyleBackColor = False
        '
        'Command31
        '
        Me.Command31.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command31.Image = CType(resources.GetObject("Command31.Image"), System.Drawing.Image)
        Me.Command31.Location = New System.Drawing.Point(2, 328)
        Me.Command31.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command31.Name = "Command31"
        Me.Command31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command31.Size = New System.Drawing.Size(42, 44)
        Me.Command31.TabIndex = 49
        Me.Command31.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command31, "Acumular Nomina en Proceso.")
        Me.Command31.UseCompatibleTextRendering = True
        Me.Command31.UseVisualStyleBackColor = False
        '
        'Command30
        '
        Me.Command30.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command30.Image = CType(resources.GetObject("Command30.Image"), System.Drawing.Image)
        Me.Command30.Location = New System.Drawing.Point(210, 328)
        Me.Command30.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command30.Name = "Command30"
        Me.Command30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command30.Size = New System.Drawing.Size(42, 44)
        Me.Command30.TabIndex = 54
        Me.Command30.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command30, "Catalago de Empleados.")
        Me.Command30.UseCompatibleTextRendering = True
        Me.Command30.UseVisualStyleBackColor = False
        '
        'Command29
        '
        Me.Command29.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command29.Image = CType(resources.GetObject("Command29.Image"), System.Drawing.Image)
        Me.Command29.Location = New System.Drawing.Point(3, 232)
        Me.Command29.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command29.Name = "Command29"
        Me.Command29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command29.Size = New System.Drawing.Size(42, 44)
        Me.Command29.TabIndex = 47
        Me.Command29.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command29, "Cambios a Nomina en Proceso.")
        Me.Command29.UseCompatibleTextRendering = True
        Me.Command29.UseVisualStyleBackColor = False
        '
        'Command28
        '
        Me.Command28.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command28.Image = CType(resources.GetObject("Command28.Image"), System.Drawing.Image)
        Me.Command28.Location = New System.Drawing.Point(210, 280)
        Me.Command28.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command28.Name = "Command28"
        Me.Command28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command28.Size = New System.Drawing.Size(42, 44)
        Me.Command28.TabIndex = 53
        Me.Command28.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command28, "Altas Bajas y Cambios a datos de Trabajadores.")
        Me.Command28.UseCompatibleTextRendering = True
        Me.Command28.UseVisualStyleBackColor = False
        '
        'Command27
        '
        Me.Command27.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command27.Image = CType(resources.GetObject("Command27.Image"), System.Drawing.Image)
        Me.Command27.Location = New System.Drawing.Point(2, 280)
        Me.Command27.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command27.Name = "Command27"
        Me.Command27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command27.Size = New System.Drawing.Size(42, 44)
        Me.Command27.TabIndex = 48
        Me.Command27.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command27, "Impresion de Nomina por Pantalla e Impresor.")
        Me.Command27.UseCompatibleTextRendering = True
        Me.Command27.UseVisualStyleBackColor = False
        '
        'Command41
        '
        Me.Command41.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command41.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command41.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command41.Image = CType(resources.GetObject("Command41.Image"), System.Drawing.Image)
        Me.Command41.Location = New System.Drawing.Point(418, 328)
        Me.Command41.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command41.Name = "Command41"
        Me.Command41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command41.Size = New System.Drawing.Size(42, 44)
        Me.Command41.TabIndex = 58
        Me.Command41.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command41, "Configuracion de Datos para CFDI")
        Me.Command41.UseCompatibleTextRendering = True
        Me.Command41.UseVisualStyleBackColor = False
        '
        'Command10
        '
        Me.Command10.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command10.Image = CType(resources.GetObject("Command10.Image"), System.Drawing.Image)
        Me.Command10.Location = New System.Drawing.Point(524, 10)
        Me.Command10.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command10.Name = "Command10"
        Me.Command10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command10.Size = New System.Drawing.Size(50, 42)
        Me.Command10.TabIndex = 57
        Me.Command10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command10, "Respaldo de Archivos en carpeta pagtot o carpeta pagemp.")
        Me.Command10.UseCompatibleTextRendering = True
        Me.Command10.UseVisualStyleBackColor = False
        '
        'Command11
        '
        Me.Command11.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command11.Image = CType(resources.GetObject("Command11.Image"), System.Drawing.Image)
        Me.Command11.Location = New System.Drawing.Point(468, 11)
        Me.Command11.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command11.Name = "Command11"
        Me.Command11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command11.Size = New System.Drawing.Size(50, 42)
        Me.Command11.TabIndex = 56
        Me.Command11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command11, "Actualizar el sistema por internet.")
        Me.Command11.UseCompatibleTextRendering = True
        Me.Command11.UseVisualStyleBackColor = False
        '
        'Command4
        '
        Me.Command4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
        Me.Command4.Location = New System.Drawing.Point(446, 8)
        Me.Command4.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command4.Name = "Command4"
        Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command4.Size = New System.Drawing.Size(24, 23)
        Me.Command4.TabIndex = 59
        Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command4, "Desactivar el SUA.")
        Me.Command4.UseCompatibleTextRendering = True
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Command12
        '
        Me.Command12.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command12.Image = CType(resources.GetObject("Command12.Image"), System.Drawing.Image)
        Me.Command12.Location = New System.Drawing.Point(605, 8)
        Me.Command12.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command12.Name = "Command12"
        Me.Command12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command12.Size = New System.Drawing.Size(24, 23)
        Me.Command12.TabIndex = 58
        Me.Command12.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command12, "Activar SUA en c:\Cobranza\sua\.")
        Me.Command12.UseCompatibleTextRendering = True
        Me.Command12.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(488, 78)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(92, 20)
        Me.Label19.TabIndex = 95
        Me.Label19.Text = "EJERCICIO"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Label19, "Dar click aqui para hacer cambio de Ejercicio.")
        Me.Label19.UseCompatibleTextRendering = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(45, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(162, 44)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "Hacer Nominas Automaticas"
        Me.ToolTip1.SetToolTip(Me.Label5, "Antes de usar esta opcion debe hacer los cambios fijos en mantenimiento a emplead" &
        "os.")
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(45, 136)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(162, 44)
        Me.Label23.TabIndex = 102
        Me.Label23.Text = "Importar Datos del SUA"
        Me.ToolTip1.SetToolTip(Me.Label23, "Antes de usar esta opcion debe  actualizar la informacion en el programa del SUA." &
        "")
        '
        'Command9
        '
        Me.Command9.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command9.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Command9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command9.Image = CType(resources.GetObject("Command9.Image"), System.Drawing.Image)
        Me.Command9.Location = New System.Drawing.Point(578, 12)
        Me.Command9.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command9.Name = "Command9"
        Me.Command9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command9.Size = New System.Drawing.Size(50, 42)
        Me.Command9.TabIndex = 47
        Me.Command9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command9, "Salir del sistema")
        Me.Command9.UseCompatibleTextRendering = True
        Me.Command9.UseVisualStyleBackColor = False
        '
        'Command8
        '
        Me.Command8.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command8.Image = CType(resources.GetObject("Command8.Image"), System.Drawing.Image)
        Me.Command8.Location = New System.Drawing.Point(4, 10)
        Me.Command8.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command8.Name = "Command8"
        Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command8.Size = New System.Drawing.Size(46, 42)
        Me.Command8.TabIndex = 43
        Me.Command8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Command8, "Mantenimiento a las  Empresas")
        Me.Command8.UseCompatibleTextRendering = True
        Me.Command8.UseVisualStyleBackColor = False
        '
        'Command5
        '
        Me.Command5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command5.Location = New System.Drawing.Point(92, 78)
        Me.Command5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command5.Name = "Command5"
        Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command5.Size = New System.Drawing.Size(43, 21)
        Me.Command5.TabIndex = 50
        Me.Command5.Text = "UMA"
        Me.Command5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Command5, "Cambiar la Unidad de Medida y Actualizacion")
        Me.Command5.UseCompatibleTextRendering = True
        Me.Command5.UseVisualStyleBackColor = False
        '
        'Command6
        '
        Me.Command6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Command6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command6.Location = New System.Drawing.Point(182, 78)
        Me.Command6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Command6.Name = "Command6"
        Me.Command6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command6.Size = New System.Drawing.Size(45, 21)
        Me.Command6.TabIndex = 52
        Me.Command6.Text = "SMG"
        Me.Command6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Command6, "Cambiar el Salario Minimo de la Zona.")
        Me.Command6.UseCompatibleTextRendering = True
        Me.Command6.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(461, 328)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(162, 44)
        Me.Label1.TabIndex = 113
        Me.Label1.Text = "Configurar Datos para Timbrar"
        Me.ToolTip1.SetToolTip(Me.Label1, "Cambios en los datos del cfdi para el proceso de timbrado.")
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(253, 136)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(162, 44)
        Me.Label12.TabIndex = 107
        Me.Label12.Text = "Recuperar Nominas Anteriores"
        Me.ToolTip1.SetToolTip(Me.Label12, "Recuperar nominas del acumulado anual.")
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(45, 328)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(162, 44)
        Me.Label6.TabIndex = 106
        Me.Label6.Text = "Acumular Nomina en Proceso"
        Me.ToolTip1.SetToolTip(Me.Label6, "Guarda la nomiina en el acumulado anual.")
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(274, 78)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(59, 21)
        Me.Button1.TabIndex = 119
        Me.Button1.Text = "UMA INF"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Button1, "Cambiar Unidad de Medidad de Actualizacion.")
        Me.Button1.UseCompatibleTextRendering = True
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Location = New System.Drawing.Point(1, 78)
        Me.Button2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button2.Size = New System.Drawing.Size(44, 21)
        Me.Button2.TabIndex = 121
        Me.Button2.Text = "UMI"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Button2, "Cambiar UMI")
        Me.Button2.UseCompatibleTextRendering = True
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(253, 232)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(162, 44)
        Me.Label20.TabIndex = 116
        Me.Label20.Text = "Vacaciones por Empleado"
        Me.ToolTip1.SetToolTip(Me.Label20, "Usar esta opcion solo cuando se gozen las vacaciones. En caso contrario pagar las" &
        " vacaciones dentro de la ultima nomina normal.")
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.Location = New System.Drawing.Point(418, 184)
        Me.Button5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Button5.Name = "Button5"
        Me.Button5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button5.Size = New System.Drawing.Size(42, 44)
        Me.Button5.TabIndex = 127
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Button5, "Sueldos Liquidos.")
        Me.Button5.UseCompatibleTextRendering = True
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.Location = New System.Drawing.Point(210, 376)
        Me.Button6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Button6.Name = "Button6"
        Me.Button6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button6.Size = New System.Drawing.Size(42, 44)
        Me.Button6.TabIndex = 126
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Button6, "Reporte Bimestral para sueldos mixtos.")
        Me.Button6.UseCompatibleTextRendering = True
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(45, 376)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(162, 44)
        Me.Label26.TabIndex = 128
        Me.Label26.Text = "Descargar Instalador"
        Me.ToolTip1.SetToolTip(Me.Label26, "Guarda la nomiina en el acumulado anual.")
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.Location = New System.Drawing.Point(2, 376)
        Me.Button7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Button7.Name = "Button7"
        Me.Button7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button7.Size = New System.Drawing.Size(42, 44)
        Me.Button7.TabIndex = 125
        Me.Button7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Button7, "Descargar el Programa de Instalacion para Reinstalar o actualizar.")
        Me.Button7.UseCompatibleTextRendering = True
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button3.Location = New System.Drawing.Point(378, 77)
        Me.Button3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button3.Size = New System.Drawing.Size(54, 21)
        Me.Button3.TabIndex = 132
        Me.Button3.Text = "ZOOM"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.Button3, "Cambiar el Tamaño de las Pantallas del Sistema.")
        Me.Button3.UseCompatibleTextRendering = True
        Me.Button3.UseVisualStyleBackColor = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Frame5.Controls.Add(Me.Command4)
        Me.Frame5.Controls.Add(Me.Command12)
        Me.Frame5.Controls.Add(Me.Label15)
        Me.Frame5.Controls.Add(Me.Label7)
        Me.Frame5.Controls.Add(Me.Text10)
        Me.Frame5.Controls.Add(Me.Label8)
        Me.Frame5.Controls.Add(Me.Text8)
        Me.Frame5.Controls.Add(Me.Text9)
        Me.Frame5.Controls.Add(Me.Label9)
        Me.Frame5.Controls.Add(Me.Label10)
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(0, 98)
        Me.Frame5.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(634, 34)
        Me.Frame5.TabIndex = 76
        Me.Frame5.TabStop = False
        Me.Frame5.UseCompatibleTextRendering = True
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(473, 8)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(132, 23)
        Me.Label15.TabIndex = 22
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.UseCompatibleTextRendering = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(2, 18)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Label7"
        Me.Label7.UseCompatibleTextRendering = True
        '
        'Text10
        '
        Me.Text10.AcceptsReturn = True
        Me.Text10.BackColor = System.Drawing.SystemColors.Window
        Me.Text10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text10.Location = New System.Drawing.Point(403, 8)
        Me.Text10.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text10.MaxLength = 0
        Me.Text10.Name = "Text10"
        Me.Text10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text10.Size = New System.Drawing.Size(40, 23)
        Me.Text10.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(6, 8)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(102, 23)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "En Proceso:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.UseCompatibleTextRendering = True
        '
        'Text8
        '
        Me.Text8.AcceptsReturn = True
        Me.Text8.BackColor = System.Drawing.SystemColors.Window
        Me.Text8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text8.Location = New System.Drawing.Point(109, 8)
        Me.Text8.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text8.MaxLength = 0
        Me.Text8.Name = "Text8"
        Me.Text8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text8.Size = New System.Drawing.Size(40, 23)
        Me.Text8.TabIndex = 17
        '
        'Text9
        '
        Me.Text9.AcceptsReturn = True
        Me.Text9.BackColor = System.Drawing.SystemColors.Window
        Me.Text9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text9.Location = New System.Drawing.Point(256, 8)
        Me.Text9.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text9.MaxLength = 0
        Me.Text9.Name = "Text9"
        Me.Text9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text9.Size = New System.Drawing.Size(48, 23)
        Me.Text9.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(150, 8)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(106, 23)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Acumuladas:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.UseCompatibleTextRendering = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(304, 8)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(100, 23)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Empleados:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.UseCompatibleTextRendering = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Frame1.Controls.Add(Me.Command10)
        Me.Frame1.Controls.Add(Me.Command9)
        Me.Frame1.Controls.Add(Me.Text2)
        Me.Frame1.Controls.Add(Me.Text1)
        Me.Frame1.Controls.Add(Me.Command8)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Controls.Add(Me.Command11)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(0, 22)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(634, 56)
        Me.Frame1.TabIndex = 77
        Me.Frame1.TabStop = False
        Me.Frame1.UseCompatibleTextRendering = True
        '
        'Text2
        '
        Me.Text2.AcceptsReturn = True
        Me.Text2.BackColor = System.Drawing.SystemColors.Window
        Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text2.Location = New System.Drawing.Point(190, 33)
        Me.Text2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text2.MaxLength = 0
        Me.Text2.Name = "Text2"
        Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text2.Size = New System.Drawing.Size(274, 19)
        Me.Text2.TabIndex = 46
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(54, 10)
        Me.Text1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(410, 19)
        Me.Text1.TabIndex = 44
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(59, 35)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(112, 18)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Carpeta de Datos"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.UseCompatibleTextRendering = True
        '
        'Text6
        '
        Me.Text6.AcceptsReturn = True
        Me.Text6.BackColor = System.Drawing.SystemColors.Window
        Me.Text6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text6.Location = New System.Drawing.Point(134, 78)
        Me.Text6.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text6.MaxLength = 0
        Me.Text6.Name = "Text6"
        Me.Text6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text6.Size = New System.Drawing.Size(49, 21)
        Me.Text6.TabIndex = 58
        '
        'Text7
        '
        Me.Text7.AcceptsReturn = True
        Me.Text7.BackColor = System.Drawing.SystemColors.Window
        Me.Text7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text7.Location = New System.Drawing.Point(226, 78)
        Me.Text7.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Text7.MaxLength = 0
        Me.Text7.Name = "Text7"
        Me.Text7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text7.Size = New System.Drawing.Size(49, 21)
        Me.Text7.TabIndex = 53
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 422)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 14, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(636, 22)
        Me.StatusStrip1.TabIndex = 78
        Me.StatusStrip1.Text = "Derechos reservados 2020 sistema Nomi-Pagos"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.White
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Cambria", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(509, 17)
        Me.ToolStripStatusLabel1.Text = "@Derechos Reservados. Nomi-Pagos. Prohibida su Reproduccion Parcial o Total."
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'La400
        '
        Me.La400.AutoSize = True
        Me.La400.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.La400.Location = New System.Drawing.Point(113, 422)
        Me.La400.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(51, 17)
        Me.La400.TabIndex = 97
        Me.La400.Text = "Label5"
        Me.La400.Visible = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(461, 376)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(162, 44)
        Me.Label22.TabIndex = 115
        Me.Label22.Text = "Manual de Ayuda del Usuario"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(461, 280)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(162, 44)
        Me.Label21.TabIndex = 114
        Me.Label21.Text = "Timbrado Mensual"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(461, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(162, 44)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "Borrar Nomina en Proceso"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(461, 232)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(162, 44)
        Me.Label17.TabIndex = 111
        Me.Label17.Text = "Desbloquear el Sistema"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(253, 328)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(162, 44)
        Me.Label16.TabIndex = 110
        Me.Label16.Text = "Catalogo de Empleados"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(253, 280)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(162, 44)
        Me.Label14.TabIndex = 109
        Me.Label14.Text = "Mantenimiento a Empleados"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(253, 184)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(162, 44)
        Me.Label13.TabIndex = 108
        Me.Label13.Text = "Finiquitos e Indemnizaciones"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(45, 280)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(162, 44)
        Me.Label4.TabIndex = 105
        Me.Label4.Text = "Imprimir Nomina en Proceso"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(45, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(162, 44)
        Me.Label3.TabIndex = 104
        Me.Label3.Text = "Cambios a Nomina en Proceso"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 17
        Me.ListBox1.Location = New System.Drawing.Point(433, 78)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(54, 4)
        Me.ListBox1.TabIndex = 117
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Location = New System.Drawing.Point(330, 78)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(49, 21)
        Me.TextBox1.TabIndex = 120
        '
        'TextBox2
        '
        Me.TextBox2.AcceptsReturn = True
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox2.Location = New System.Drawing.Point(45, 78)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TextBox2.MaxLength = 0
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox2.Size = New System.Drawing.Size(49, 21)
        Me.TextBox2.TabIndex = 122
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(461, 184)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(162, 44)
        Me.Label24.TabIndex = 130
        Me.Label24.Text = "Calcular Sueldos Netos"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(253, 376)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(162, 44)
        Me.Label25.TabIndex = 129
        Me.Label25.Text = "Reporte Bimestral P/integrar Salario"
        '
        'ListBox2
        '
        Me.ListBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 17
        Me.ListBox2.Location = New System.Drawing.Point(580, 78)
        Me.ListBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(56, 4)
        Me.ListBox2.TabIndex = 131
        '
        'duro05
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Highlight
        Me.CancelButton = Me.Command9
        Me.ClientSize = New System.Drawing.Size(636, 444)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Command42)
        Me.Controls.Add(Me.Command41)
        Me.Controls.Add(Me.Command39)
        Me.Controls.Add(Me.Command38)
        Me.Controls.Add(Me.Command34)
        Me.Controls.Add(Me.Command30)
        Me.Controls.Add(Me.Command28)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Command27)
        Me.Controls.Add(Me.Command35)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Command33)
        Me.Controls.Add(Me.Command31)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Command29)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Command32)
        Me.Controls.Add(Me.La400)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Command36)
        Me.Controls.Add(Me.Text6)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Text7)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 42)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "duro05"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nomi-Pagos Ver-2025.6"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
