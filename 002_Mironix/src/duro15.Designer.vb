Partial Class duro15
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Text40 = New System.Windows.Forms.TextBox
        Me.Text49 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Text7 = New System.Windows.Forms.TextBox
        Me.Text41 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Text8 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Text9 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Text10 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Text11 = New System.Windows.Forms.TextBox
        Me.text44 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Text12 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Text13 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Text38 = New System.Windows.Forms.TextBox
        Me.Text14 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Text39 = New System.Windows.Forms.TextBox
        Me.Text15 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Text42 = New System.Windows.Forms.TextBox
        Me.Text16 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Text48 = New System.Windows.Forms.TextBox
        Me.Text17 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Text26 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Text18 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Text19 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Text20 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Text21 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Text22 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Text23 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Text24 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Text25 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Text32 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Text36 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Text28 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Text27 = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Text29 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Text35 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Text30 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.Text31 = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.Text47 = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Text33 = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Text34 = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Text37 = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Text50 = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.Text51 = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.Text52 = New System.Windows.Forms.TextBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.Text53 = New System.Windows.Forms.TextBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.Text54 = New System.Windows.Forms.TextBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.Text55 = New System.Windows.Forms.TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.Text43 = New System.Windows.Forms.TextBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Text45 = New System.Windows.Forms.TextBox
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Command1 = New System.Windows.Forms.Button
        Me.COMMAND2 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command5 = New System.Windows.Forms.Button
        Me.Command7 = New System.Windows.Forms.Button
        Me.Command8 = New System.Windows.Forms.Button
        Me.Command9 = New System.Windows.Forms.Button
        Me.Command10 = New System.Windows.Forms.Button
        Me.Command11 = New System.Windows.Forms.Button
        Me.Command40 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.La400 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 18)
        Me.Label1.Text = "Clave"
        Me.Controls.Add(Me.Label1)
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(55, 8)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(60, 22)
        Me.Controls.Add(Me.Text1)
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(125, 11)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(300, 18)
        Me.Label39.Text = ""
        Me.Controls.Add(Me.Label39)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(435, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 18)
        Me.Label2.Text = "Departamento"
        Me.Controls.Add(Me.Label2)
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(530, 11)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(30, 18)
        Me.Label56.Text = ""
        Me.Controls.Add(Me.Label56)
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(565, 11)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(160, 18)
        Me.Label43.Text = ""
        Me.Controls.Add(Me.Label43)
        '
        'SSTab1
        '
        Me.SSTab1.Location = New System.Drawing.Point(8, 40)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.Size = New System.Drawing.Size(640, 430)
        Me.Controls.Add(Me.SSTab1)
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(632, 404)
        Me._SSTab1_TabPage0.Text = "Percepciones"
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(632, 404)
        Me._SSTab1_TabPage1.Text = "Deducciones"
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(632, 404)
        Me._SSTab1_TabPage2.Text = "Sueldo, ISR e IMSS"
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(632, 404)
        Me.TabPage1.Text = "Ajuste Anual"
        Me.SSTab1.Controls.Add(Me.TabPage1)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 18)
        Me.Label3.Text = "Dias Trabajados / Dias Adicionales"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label3)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(255, 10)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text2)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(350, 10)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.TextBox2)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(240, 18)
        Me.Label4.Text = "Horas / Minutos Trabajados"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label4)
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(255, 34)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text3)
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(350, 34)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text4)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(240, 18)
        Me.Label5.Text = "Horas Dobles / Dias / Semanas"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label5)
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(255, 58)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text6)
        '
        'Text40
        '
        Me.Text40.Location = New System.Drawing.Point(350, 58)
        Me.Text40.Name = "Text40"
        Me.Text40.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text40)
        '
        'Text49
        '
        Me.Text49.Location = New System.Drawing.Point(445, 58)
        Me.Text49.Name = "Text49"
        Me.Text49.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text49)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(240, 18)
        Me.Label6.Text = "Horas Triples / Dias"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label6)
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(255, 82)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text7)
        '
        'Text41
        '
        Me.Text41.Location = New System.Drawing.Point(350, 82)
        Me.Text41.Name = "Text41"
        Me.Text41.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text41)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 109)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(240, 18)
        Me.Label7.Text = "Premio Asistencia"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label7)
        '
        'Text8
        '
        Me.Text8.Location = New System.Drawing.Point(255, 106)
        Me.Text8.Name = "Text8"
        Me.Text8.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text8)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 133)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(240, 18)
        Me.Label8.Text = "Dia Festivo"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label8)
        '
        'Text9
        '
        Me.Text9.Location = New System.Drawing.Point(255, 130)
        Me.Text9.Name = "Text9"
        Me.Text9.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text9)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 157)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(240, 18)
        Me.Label9.Text = "Gratificaciones"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label9)
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(255, 154)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text10)
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 181)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(240, 18)
        Me.Label10.Text = "Premio Puntualidad / Dias"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label10)
        '
        'Text11
        '
        Me.Text11.Location = New System.Drawing.Point(255, 178)
        Me.Text11.Name = "Text11"
        Me.Text11.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text11)
        '
        'text44
        '
        Me.text44.Location = New System.Drawing.Point(350, 178)
        Me.text44.Name = "text44"
        Me.text44.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.text44)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 205)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(240, 18)
        Me.Label11.Text = "Comisiones"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label11)
        '
        'Text12
        '
        Me.Text12.Location = New System.Drawing.Point(255, 202)
        Me.Text12.Name = "Text12"
        Me.Text12.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text12)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 229)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(240, 18)
        Me.Label12.Text = "Participacion de Utilidades"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label12)
        '
        'Text13
        '
        Me.Text13.Location = New System.Drawing.Point(255, 226)
        Me.Text13.Name = "Text13"
        Me.Text13.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text13)
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(10, 253)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(240, 18)
        Me.Label13.Text = "Dias de Aguinaldo / Aguinaldo"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label13)
        '
        'Text38
        '
        Me.Text38.Location = New System.Drawing.Point(255, 250)
        Me.Text38.Name = "Text38"
        Me.Text38.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text38)
        '
        'Text14
        '
        Me.Text14.Location = New System.Drawing.Point(350, 250)
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text14)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(10, 277)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(240, 18)
        Me.Label14.Text = "Dias de Vacaciones / Vacaciones"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label14)
        '
        'Text39
        '
        Me.Text39.Location = New System.Drawing.Point(255, 274)
        Me.Text39.Name = "Text39"
        Me.Text39.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text39)
        '
        'Text15
        '
        Me.Text15.Location = New System.Drawing.Point(350, 274)
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text15)
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 301)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(240, 18)
        Me.Label15.Text = "% Prima Vacacional / Prima Vacacional"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label15)
        '
        'Text42
        '
        Me.Text42.Location = New System.Drawing.Point(255, 298)
        Me.Text42.Name = "Text42"
        Me.Text42.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text42)
        '
        'Text16
        '
        Me.Text16.Location = New System.Drawing.Point(350, 298)
        Me.Text16.Name = "Text16"
        Me.Text16.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text16)
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(10, 325)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(240, 18)
        Me.Label16.Text = "Domingos / Prima Dominical"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label16)
        '
        'Text48
        '
        Me.Text48.Location = New System.Drawing.Point(255, 322)
        Me.Text48.Name = "Text48"
        Me.Text48.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text48)
        '
        'Text17
        '
        Me.Text17.Location = New System.Drawing.Point(350, 322)
        Me.Text17.Name = "Text17"
        Me.Text17.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text17)
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 349)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(240, 18)
        Me.Label17.Text = "Despensa"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label17)
        '
        'Text26
        '
        Me.Text26.Location = New System.Drawing.Point(255, 346)
        Me.Text26.Name = "Text26"
        Me.Text26.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text26)
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 13)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(240, 18)
        Me.Label18.Text = "Credito FONACOT"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label18)
        '
        'Text18
        '
        Me.Text18.Location = New System.Drawing.Point(255, 10)
        Me.Text18.Name = "Text18"
        Me.Text18.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text18)
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(10, 37)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(240, 18)
        Me.Label19.Text = "Fonacot2"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label19)
        '
        'Text19
        '
        Me.Text19.Location = New System.Drawing.Point(255, 34)
        Me.Text19.Name = "Text19"
        Me.Text19.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text19)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(240, 18)
        Me.Label20.Text = "Descuento Prestamo"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label20)
        '
        'Text20
        '
        Me.Text20.Location = New System.Drawing.Point(255, 58)
        Me.Text20.Name = "Text20"
        Me.Text20.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text20)
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(10, 85)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(240, 18)
        Me.Label21.Text = "Herramienta"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label21)
        '
        'Text21
        '
        Me.Text21.Location = New System.Drawing.Point(255, 82)
        Me.Text21.Name = "Text21"
        Me.Text21.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text21)
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 109)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(240, 18)
        Me.Label22.Text = "Descuento por Vale"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label22)
        '
        'Text22
        '
        Me.Text22.Location = New System.Drawing.Point(255, 106)
        Me.Text22.Name = "Text22"
        Me.Text22.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text22)
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(10, 133)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(240, 18)
        Me.Label23.Text = "Uniformes"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label23)
        '
        'Text23
        '
        Me.Text23.Location = New System.Drawing.Point(255, 130)
        Me.Text23.Name = "Text23"
        Me.Text23.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text23)
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(10, 157)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(240, 18)
        Me.Label24.Text = "Aport. Caja Ahorro"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label24)
        '
        'Text24
        '
        Me.Text24.Location = New System.Drawing.Point(255, 154)
        Me.Text24.Name = "Text24"
        Me.Text24.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text24)
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(10, 181)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(240, 18)
        Me.Label25.Text = "Prest. Caja Ahorro"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label25)
        '
        'Text25
        '
        Me.Text25.Location = New System.Drawing.Point(255, 178)
        Me.Text25.Name = "Text25"
        Me.Text25.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text25)
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(10, 205)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(240, 18)
        Me.Label26.Text = "Credito INFONAVIT"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label26)
        '
        'Text32
        '
        Me.Text32.Location = New System.Drawing.Point(255, 202)
        Me.Text32.Name = "Text32"
        Me.Text32.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text32)
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(10, 229)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(240, 18)
        Me.Label27.Text = "Pension Alimenticia"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label27)
        '
        'Text36
        '
        Me.Text36.Location = New System.Drawing.Point(255, 226)
        Me.Text36.Name = "Text36"
        Me.Text36.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text36)
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(10, 253)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(240, 18)
        Me.Label28.Text = "Fondo de Ahorro"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label28)
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(255, 250)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text5)
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(10, 13)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(240, 18)
        Me.Label29.Text = "Sueldo"
        Me._SSTab1_TabPage2.Controls.Add(Me.Label29)
        '
        'Text28
        '
        Me.Text28.Location = New System.Drawing.Point(255, 10)
        Me.Text28.Name = "Text28"
        Me.Text28.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text28)
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(10, 37)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(240, 18)
        Me.Label30.Text = "Horas Extras"
        Me._SSTab1_TabPage2.Controls.Add(Me.Label30)
        '
        'Text27
        '
        Me.Text27.Location = New System.Drawing.Point(255, 34)
        Me.Text27.Name = "Text27"
        Me.Text27.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text27)
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(10, 61)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(240, 18)
        Me.Label31.Text = "I.M.S.S."
        Me._SSTab1_TabPage2.Controls.Add(Me.Label31)
        '
        'Text29
        '
        Me.Text29.Location = New System.Drawing.Point(255, 58)
        Me.Text29.Name = "Text29"
        Me.Text29.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text29)
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(10, 85)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(240, 18)
        Me.Label32.Text = "R.C.V."
        Me._SSTab1_TabPage2.Controls.Add(Me.Label32)
        '
        'Text35
        '
        Me.Text35.Location = New System.Drawing.Point(255, 82)
        Me.Text35.Name = "Text35"
        Me.Text35.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text35)
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(10, 109)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(240, 18)
        Me.Label33.Text = "I.S.R."
        Me._SSTab1_TabPage2.Controls.Add(Me.Label33)
        '
        'Text30
        '
        Me.Text30.Location = New System.Drawing.Point(255, 106)
        Me.Text30.Name = "Text30"
        Me.Text30.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text30)
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(10, 133)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(240, 18)
        Me.Label34.Text = "(sin uso)"
        Me._SSTab1_TabPage2.Controls.Add(Me.Label34)
        '
        'Text31
        '
        Me.Text31.Location = New System.Drawing.Point(255, 130)
        Me.Text31.Name = "Text31"
        Me.Text31.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text31)
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(10, 157)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(240, 18)
        Me.Label35.Text = "Subsidio al Empleo Aplicado"
        Me._SSTab1_TabPage2.Controls.Add(Me.Label35)
        '
        'Text47
        '
        Me.Text47.Location = New System.Drawing.Point(255, 154)
        Me.Text47.Name = "Text47"
        Me.Text47.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text47)
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(10, 181)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(240, 18)
        Me.Label36.Text = "Septimo Dia"
        Me._SSTab1_TabPage2.Controls.Add(Me.Label36)
        '
        'Text33
        '
        Me.Text33.Location = New System.Drawing.Point(255, 178)
        Me.Text33.Name = "Text33"
        Me.Text33.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text33)
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(10, 205)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(240, 18)
        Me.Label37.Text = "Septimo Dia de Vacaciones"
        Me._SSTab1_TabPage2.Controls.Add(Me.Label37)
        '
        'Text34
        '
        Me.Text34.Location = New System.Drawing.Point(255, 202)
        Me.Text34.Name = "Text34"
        Me.Text34.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text34)
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(10, 229)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(240, 18)
        Me.Label38.Text = "Salario + Compensacion"
        Me._SSTab1_TabPage2.Controls.Add(Me.Label38)
        '
        'Text37
        '
        Me.Text37.Location = New System.Drawing.Point(255, 226)
        Me.Text37.Name = "Text37"
        Me.Text37.Size = New System.Drawing.Size(90, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text37)
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(10, 13)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(240, 18)
        Me.Label44.Text = "ISR a Favor Anual"
        Me.TabPage1.Controls.Add(Me.Label44)
        '
        'Text50
        '
        Me.Text50.Location = New System.Drawing.Point(255, 10)
        Me.Text50.Name = "Text50"
        Me.Text50.Size = New System.Drawing.Size(90, 22)
        Me.TabPage1.Controls.Add(Me.Text50)
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(10, 37)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(240, 18)
        Me.Label45.Text = "ISR Ajustado por Subsidio"
        Me.TabPage1.Controls.Add(Me.Label45)
        '
        'Text51
        '
        Me.Text51.Location = New System.Drawing.Point(255, 34)
        Me.Text51.Name = "Text51"
        Me.Text51.Size = New System.Drawing.Size(90, 22)
        Me.TabPage1.Controls.Add(Me.Text51)
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(10, 61)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(240, 18)
        Me.Label46.Text = "Subsidio Pagado por Error"
        Me.TabPage1.Controls.Add(Me.Label46)
        '
        'Text52
        '
        Me.Text52.Location = New System.Drawing.Point(255, 58)
        Me.Text52.Name = "Text52"
        Me.Text52.Size = New System.Drawing.Size(90, 22)
        Me.TabPage1.Controls.Add(Me.Text52)
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(10, 85)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(240, 18)
        Me.Label48.Text = "ISR a Pagar Anual"
        Me.TabPage1.Controls.Add(Me.Label48)
        '
        'Text53
        '
        Me.Text53.Location = New System.Drawing.Point(255, 82)
        Me.Text53.Name = "Text53"
        Me.Text53.Size = New System.Drawing.Size(90, 22)
        Me.TabPage1.Controls.Add(Me.Text53)
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(10, 109)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(240, 18)
        Me.Label55.Text = "Ajuste Subsidio Causado"
        Me.TabPage1.Controls.Add(Me.Label55)
        '
        'Text54
        '
        Me.Text54.Location = New System.Drawing.Point(255, 106)
        Me.Text54.Name = "Text54"
        Me.Text54.Size = New System.Drawing.Size(90, 22)
        Me.TabPage1.Controls.Add(Me.Text54)
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(10, 133)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(240, 18)
        Me.Label57.Text = "Ajuste Subsidio Pagado"
        Me.TabPage1.Controls.Add(Me.Label57)
        '
        'Text55
        '
        Me.Text55.Location = New System.Drawing.Point(255, 130)
        Me.Text55.Name = "Text55"
        Me.Text55.Size = New System.Drawing.Size(90, 22)
        Me.TabPage1.Controls.Add(Me.Text55)
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(10, 157)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(240, 18)
        Me.Label60.Text = "(sin uso)"
        Me.TabPage1.Controls.Add(Me.Label60)
        '
        'Text43
        '
        Me.Text43.Location = New System.Drawing.Point(255, 154)
        Me.Text43.Name = "Text43"
        Me.Text43.Size = New System.Drawing.Size(90, 22)
        Me.TabPage1.Controls.Add(Me.Text43)
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(660, 47)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(150, 18)
        Me.Label61.Text = "Periodo (del / al)"
        Me.Controls.Add(Me.Label61)
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(815, 47)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(80, 18)
        Me.Label52.Text = ""
        Me.Controls.Add(Me.Label52)
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(900, 47)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(80, 18)
        Me.Label53.Text = ""
        Me.Controls.Add(Me.Label53)
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(660, 73)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(150, 18)
        Me.Label62.Text = "Dias de Pago"
        Me.Controls.Add(Me.Label62)
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(815, 73)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(80, 18)
        Me.Label51.Text = ""
        Me.Controls.Add(Me.Label51)
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(660, 99)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(150, 18)
        Me.Label63.Text = "Tipo de Nomina / Registro"
        Me.Controls.Add(Me.Label63)
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(815, 99)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(80, 18)
        Me.Label66.Text = ""
        Me.Controls.Add(Me.Label66)
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(900, 99)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(80, 18)
        Me.Label58.Text = ""
        Me.Controls.Add(Me.Label58)
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(660, 125)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(150, 18)
        Me.Label64.Text = "Salario Diario / Nuevo"
        Me.Controls.Add(Me.Label64)
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(815, 125)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(80, 18)
        Me.Label40.Text = ""
        Me.Controls.Add(Me.Label40)
        '
        'Text45
        '
        Me.Text45.Location = New System.Drawing.Point(900, 122)
        Me.Text45.Name = "Text45"
        Me.Text45.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.Text45)
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(660, 151)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(150, 18)
        Me.Label68.Text = "Salario Integrado"
        Me.Controls.Add(Me.Label68)
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(815, 151)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(80, 18)
        Me.Label41.Text = ""
        Me.Controls.Add(Me.Label41)
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(660, 177)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(150, 18)
        Me.Label69.Text = "Salario Base"
        Me.Controls.Add(Me.Label69)
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(815, 177)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(80, 18)
        Me.Label50.Text = ""
        Me.Controls.Add(Me.Label50)
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(660, 203)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(150, 18)
        Me.Label70.Text = "Premios"
        Me.Controls.Add(Me.Label70)
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(815, 203)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(80, 18)
        Me.Label42.Text = ""
        Me.Controls.Add(Me.Label42)
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(660, 229)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(150, 18)
        Me.Label71.Text = "Salario Fijo"
        Me.Controls.Add(Me.Label71)
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(815, 229)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(80, 18)
        Me.Label47.Text = ""
        Me.Controls.Add(Me.Label47)
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(660, 255)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(150, 18)
        Me.Label72.Text = "Con Salario Fijo (S/N)"
        Me.Controls.Add(Me.Label72)
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(815, 252)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.Combo1)
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(660, 281)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(150, 18)
        Me.Label73.Text = "U.M.A."
        Me.Controls.Add(Me.Label73)
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(815, 281)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(80, 18)
        Me.Label65.Text = ""
        Me.Controls.Add(Me.Label65)
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(660, 307)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(150, 18)
        Me.Label74.Text = "Ingreso / Baja"
        Me.Controls.Add(Me.Label74)
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(815, 307)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(80, 18)
        Me.Label49.Text = ""
        Me.Controls.Add(Me.Label49)
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(900, 307)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(80, 18)
        Me.Label59.Text = ""
        Me.Controls.Add(Me.Label59)
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(660, 333)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(150, 18)
        Me.Label75.Text = "Prima Dominical"
        Me.Controls.Add(Me.Label75)
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(815, 333)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(80, 18)
        Me.Label67.Text = ""
        Me.Controls.Add(Me.Label67)
        '
        'Label76
        '
        Me.Label76.Location = New System.Drawing.Point(660, 359)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(150, 18)
        Me.Label76.Text = "Importe ya Pagado"
        Me.Controls.Add(Me.Label76)
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(815, 359)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(80, 18)
        Me.Label54.Text = ""
        Me.Controls.Add(Me.Label54)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(8, 480)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(170, 30)
        Me.Command1.Text = "&Grabar"
        Me.Controls.Add(Me.Command1)
        '
        'COMMAND2
        '
        Me.COMMAND2.Location = New System.Drawing.Point(182, 480)
        Me.COMMAND2.Name = "COMMAND2"
        Me.COMMAND2.Size = New System.Drawing.Size(170, 30)
        Me.COMMAND2.Text = "&Terminar"
        Me.Controls.Add(Me.COMMAND2)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(356, 480)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(170, 30)
        Me.Command4.Text = "<"
        Me.Controls.Add(Me.Command4)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(530, 480)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(170, 30)
        Me.Command3.Text = ">"
        Me.Controls.Add(Me.Command3)
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(704, 480)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(170, 30)
        Me.Command5.Text = "&Calcular"
        Me.Controls.Add(Me.Command5)
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(878, 480)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(170, 30)
        Me.Command7.Text = "&Buscar Clave"
        Me.Controls.Add(Me.Command7)
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(8, 516)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(170, 30)
        Me.Command8.Text = "&Empleado"
        Me.Controls.Add(Me.Command8)
        '
        'Command9
        '
        Me.Command9.Location = New System.Drawing.Point(182, 516)
        Me.Command9.Name = "Command9"
        Me.Command9.Size = New System.Drawing.Size(170, 30)
        Me.Command9.Text = "Calculo Sueldos &Liquidos"
        Me.Controls.Add(Me.Command9)
        '
        'Command10
        '
        Me.Command10.Location = New System.Drawing.Point(356, 516)
        Me.Command10.Name = "Command10"
        Me.Command10.Size = New System.Drawing.Size(170, 30)
        Me.Command10.Text = "Cambiar &Salario"
        Me.Controls.Add(Me.Command10)
        '
        'Command11
        '
        Me.Command11.Location = New System.Drawing.Point(530, 516)
        Me.Command11.Name = "Command11"
        Me.Command11.Size = New System.Drawing.Size(170, 30)
        Me.Command11.Text = "&Mantenimiento a Empleados"
        Me.Controls.Add(Me.Command11)
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(704, 516)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(170, 30)
        Me.Command40.Text = "Ca&lculadora"
        Me.Controls.Add(Me.Command40)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 556)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1060, 16)
        Me.ProgressBar1.Visible = False
        Me.Controls.Add(Me.ProgressBar1)
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(800, 10)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(60, 17)
        Me.La400.Text = "Label5"
        Me.La400.Visible = False
        Me.Controls.Add(Me.La400)
        '
        'duro15
        '
        Me.ClientSize = New System.Drawing.Size(1060, 576)
        Me.Name = "duro15"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cambios a Nomina en Proceso"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
