Partial Class duro23
    Inherits System.Windows.Forms.Form

    Public WithEvents Combo1 As ComboBox
    Public WithEvents Command8 As Button
    Public WithEvents Command7 As Button
    Public WithEvents Command6 As Button
    Public WithEvents Command4 As Button
    Public WithEvents Command3 As Button
    Public WithEvents Text9 As TextBox
    Public WithEvents Text6 As TextBox
    Public WithEvents Text2 As TextBox
    Public WithEvents Text1 As TextBox
    Public WithEvents Command1 As Button
    Public WithEvents Command2 As Button
    Public WithEvents Text3 As TextBox
    Public WithEvents Label27 As Label
    Public WithEvents Label20 As Label
    Public WithEvents Label12 As Label
    Public WithEvents Label26 As Label
    Public WithEvents Label25 As Label
    Public WithEvents Label24 As Label
    Public WithEvents List1 As ListBox
    Public WithEvents Text5 As TextBox
    Public WithEvents Text20 As TextBox
    Public WithEvents Text19 As TextBox
    Public WithEvents Text17 As TextBox
    Public WithEvents Text15 As TextBox
    Public WithEvents Text13 As TextBox
    Public WithEvents Command40 As Button
    Public WithEvents Label11 As Label
    Public WithEvents Label9 As Label
    Public WithEvents Label8 As Label
    Public WithEvents Label7 As Label
    Public WithEvents Label5 As Label
    Public WithEvents Label3 As Label
    Public WithEvents Label4 As Label
    Public WithEvents Text12 As TextBox
    Public WithEvents Text10 As TextBox
    Public WithEvents Text21 As TextBox
    Public WithEvents Text7 As TextBox
    Public WithEvents Text4 As TextBox
    Public WithEvents Label23 As Label
    Public WithEvents Label22 As Label
    Public WithEvents Label19 As Label
    Public WithEvents Label21 As Label
    Public WithEvents Label18 As Label
    Public WithEvents Label17 As Label
    Public WithEvents Label16 As Label
    Public WithEvents Label15 As Label
    Public WithEvents Label14 As Label
    Public WithEvents Label13 As Label
    Public WithEvents Label10 As Label
    Public WithEvents Label6 As Label
    Public WithEvents Label2 As Label
    Public WithEvents Label1 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Public WithEvents Label28 As Label
    Public WithEvents Label29 As Label
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text16 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Text9 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Text10 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Text21 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Text12 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Text13 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Text15 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Text17 = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Text19 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Text20 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Text8 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Text14 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command40 = New System.Windows.Forms.Button()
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
        Me.Label1.Text = "Fecha de Pago (ddmmaa)"
        '
        'Text16
        '
        Me.Text16.Location = New System.Drawing.Point(204, 8)
        Me.Text16.Name = "Text16"
        Me.Text16.Size = New System.Drawing.Size(90, 22)
        Me.Text16.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(300, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Clave del Trabajador"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(496, 8)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(90, 22)
        Me.Text2.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(592, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 22)
        Me.Label13.TabIndex = 4
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(748, 8)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(150, 22)
        Me.Label34.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 22)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Fecha de Baja (ddmmaa)"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(204, 36)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(90, 22)
        Me.Text1.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(300, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 22)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Dias"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(496, 36)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(90, 22)
        Me.Text3.TabIndex = 9
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(592, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(150, 22)
        Me.Label14.TabIndex = 10
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(748, 36)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(150, 22)
        Me.Label15.TabIndex = 11
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(904, 36)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(150, 22)
        Me.Label16.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(190, 22)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Dias de Sueldo"
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(204, 64)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(90, 22)
        Me.Text6.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(300, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(190, 22)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Parte Proporcional de Aguinaldo"
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(496, 64)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(90, 22)
        Me.Text4.TabIndex = 16
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(592, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(150, 22)
        Me.Label17.TabIndex = 17
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(748, 64)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 22)
        Me.Label18.TabIndex = 18
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(904, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(150, 22)
        Me.Label19.TabIndex = 19
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(190, 22)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Dias de Vacaciones"
        '
        'Text9
        '
        Me.Text9.Location = New System.Drawing.Point(204, 92)
        Me.Text9.Name = "Text9"
        Me.Text9.Size = New System.Drawing.Size(90, 22)
        Me.Text9.TabIndex = 21
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(300, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(190, 22)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Vacaciones"
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(496, 92)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(90, 22)
        Me.Text7.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(592, 92)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(150, 22)
        Me.Label20.TabIndex = 24
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(748, 92)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(150, 22)
        Me.Label22.TabIndex = 25
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(904, 92)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(150, 22)
        Me.Label24.TabIndex = 26
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(190, 22)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Prima Vacacional"
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(204, 120)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(90, 22)
        Me.Text10.TabIndex = 28
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(300, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(190, 22)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Septimo Dia de Vacaciones"
        '
        'Text21
        '
        Me.Text21.Location = New System.Drawing.Point(496, 120)
        Me.Text21.Name = "Text21"
        Me.Text21.Size = New System.Drawing.Size(90, 22)
        Me.Text21.TabIndex = 30
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(592, 120)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(150, 22)
        Me.Label25.TabIndex = 31
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(748, 120)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(150, 22)
        Me.Label30.TabIndex = 32
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(904, 120)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(150, 22)
        Me.Label36.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 148)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(190, 22)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Otras Percepciones"
        '
        'Text12
        '
        Me.Text12.Location = New System.Drawing.Point(204, 148)
        Me.Text12.Name = "Text12"
        Me.Text12.Size = New System.Drawing.Size(90, 22)
        Me.Text12.TabIndex = 35
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(300, 148)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(190, 22)
        Me.Label21.TabIndex = 36
        Me.Label21.Text = "Indemnizacion 90 Dias"
        '
        'Text13
        '
        Me.Text13.Location = New System.Drawing.Point(496, 148)
        Me.Text13.Name = "Text13"
        Me.Text13.Size = New System.Drawing.Size(90, 22)
        Me.Text13.TabIndex = 37
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(592, 148)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(150, 22)
        Me.Label37.TabIndex = 38
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 176)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(190, 22)
        Me.Label23.TabIndex = 39
        Me.Label23.Text = "20 Dias por Año"
        '
        'Text15
        '
        Me.Text15.Location = New System.Drawing.Point(204, 176)
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(90, 22)
        Me.Text15.TabIndex = 40
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(300, 176)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(190, 22)
        Me.Label26.TabIndex = 41
        Me.Label26.Text = "Prima de Antiguedad"
        '
        'Text17
        '
        Me.Text17.Location = New System.Drawing.Point(496, 176)
        Me.Text17.Name = "Text17"
        Me.Text17.Size = New System.Drawing.Size(90, 22)
        Me.Text17.TabIndex = 42
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 204)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(190, 22)
        Me.Label31.TabIndex = 43
        Me.Label31.Text = "Otras Deducciones"
        '
        'Text19
        '
        Me.Text19.Location = New System.Drawing.Point(204, 204)
        Me.Text19.Name = "Text19"
        Me.Text19.Size = New System.Drawing.Size(90, 22)
        Me.Text19.TabIndex = 44
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(300, 204)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(190, 22)
        Me.Label33.TabIndex = 45
        Me.Label33.Text = "I.S.R."
        '
        'Text20
        '
        Me.Text20.Location = New System.Drawing.Point(496, 204)
        Me.Text20.Name = "Text20"
        Me.Text20.Size = New System.Drawing.Size(90, 22)
        Me.Text20.TabIndex = 46
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 232)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(190, 22)
        Me.Label12.TabIndex = 47
        Me.Label12.Text = "Pension Alimenticia:"
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(204, 232)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(90, 22)
        Me.Text5.TabIndex = 48
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(300, 232)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(190, 22)
        Me.Label29.TabIndex = 49
        Me.Label29.Text = "Fondo de Ahorro:"
        '
        'Text8
        '
        Me.Text8.Location = New System.Drawing.Point(496, 232)
        Me.Text8.Name = "Text8"
        Me.Text8.Size = New System.Drawing.Size(90, 22)
        Me.Text8.TabIndex = 50
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(592, 232)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(190, 22)
        Me.Label35.TabIndex = 51
        Me.Label35.Text = "Infonavit"
        '
        'Text14
        '
        Me.Text14.Location = New System.Drawing.Point(788, 232)
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(90, 22)
        Me.Text14.TabIndex = 52
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(8, 260)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(190, 22)
        Me.Label32.TabIndex = 53
        Me.Label32.Text = "Exento Acumulado"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(204, 260)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(90, 22)
        Me.TextBox1.TabIndex = 54
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(300, 260)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(190, 22)
        Me.Label28.TabIndex = 55
        Me.Label28.Text = "Salario Fijo (S/N)"
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(496, 260)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(50, 22)
        Me.Combo1.TabIndex = 56
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(8, 288)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(110, 26)
        Me.Command7.TabIndex = 57
        Me.Command7.Text = "&Finiquito"
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(124, 288)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(110, 26)
        Me.Command8.TabIndex = 58
        Me.Command8.Text = "&Liquidacion"
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(240, 288)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(110, 26)
        Me.Command6.TabIndex = 59
        Me.Command6.Text = "&I.S.R."
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(356, 288)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(110, 26)
        Me.Command3.TabIndex = 60
        Me.Command3.Text = "&Carta"
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(472, 288)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(110, 26)
        Me.Command4.TabIndex = 61
        Me.Command4.Text = "&Recibo"
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(588, 288)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(110, 26)
        Me.Command1.TabIndex = 62
        Me.Command1.Text = "&Grabar"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(704, 288)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(110, 26)
        Me.Command2.TabIndex = 63
        Me.Command2.Text = "&Salir"
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(820, 288)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(110, 26)
        Me.Command40.TabIndex = 64
        Me.Command40.Text = "&Calculadora"
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(8, 320)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(760, 200)
        Me.List1.TabIndex = 65
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 526)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(760, 16)
        Me.ProgressBar1.TabIndex = 66
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(774, 526)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(150, 22)
        Me.La400.TabIndex = 67
        Me.La400.Visible = False
        '
        'duro23
        '
        Me.ClientSize = New System.Drawing.Size(1064, 558)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text16)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Text6)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Text9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Text7)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Text10)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Text21)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Text12)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Text13)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Text15)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Text17)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Text19)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Text20)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Text5)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Text8)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Text14)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command8)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command40)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro23"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Finiquitos e Indemnizaciones"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
