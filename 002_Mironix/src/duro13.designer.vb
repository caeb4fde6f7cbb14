<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro13
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Friend WithEvents Command40 As System.Windows.Forms.Button
    Friend WithEvents Label8 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Button1 As Button
    Friend WithEvents La400 As Label
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.Command40 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.La400 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Text6 = New System.Windows.Forms.TextBox()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Text8 = New System.Windows.Forms.TextBox()
        Me.Text11 = New System.Windows.Forms.TextBox()
        Me.Text14 = New System.Windows.Forms.TextBox()
        Me.Text25 = New System.Windows.Forms.TextBox()
        Me.Text48 = New System.Windows.Forms.TextBox()
        Me.Text15 = New System.Windows.Forms.TextBox()
        Me.Text49 = New System.Windows.Forms.TextBox()
        Me.Text43 = New System.Windows.Forms.TextBox()
        Me.Text42 = New System.Windows.Forms.TextBox()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.TEXT29 = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Text30 = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Text47 = New System.Windows.Forms.TextBox()
        Me.Text57 = New System.Windows.Forms.TextBox()
        Me.Text58 = New System.Windows.Forms.TextBox()
        Me.Text59 = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Text60 = New System.Windows.Forms.TextBox()
        Me.Text64 = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Text61 = New System.Windows.Forms.TextBox()
        Me.Text62 = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.Text65 = New System.Windows.Forms.TextBox()
        Me.Text63 = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Text66 = New System.Windows.Forms.TextBox()
        Me.Text67 = New System.Windows.Forms.TextBox()
        Me.Text69 = New System.Windows.Forms.TextBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Combo4 = New System.Windows.Forms.ComboBox()
        Me.Combo5 = New System.Windows.Forms.ComboBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Combo6 = New System.Windows.Forms.ComboBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Text70 = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Text71 = New System.Windows.Forms.TextBox()
        Me.Text72 = New System.Windows.Forms.TextBox()
        Me.Text73 = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Text74 = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Text31 = New System.Windows.Forms.TextBox()
        Me.Text12 = New System.Windows.Forms.TextBox()
        Me.Text5 = New System.Windows.Forms.TextBox()
        Me.Text18 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Text41 = New System.Windows.Forms.TextBox()
        Me.Text50 = New System.Windows.Forms.TextBox()
        Me.Text51 = New System.Windows.Forms.TextBox()
        Me.Text52 = New System.Windows.Forms.TextBox()
        Me.Text54 = New System.Windows.Forms.TextBox()
        Me.Text55 = New System.Windows.Forms.TextBox()
        Me.Text21 = New System.Windows.Forms.TextBox()
        Me.Text22 = New System.Windows.Forms.TextBox()
        Me.Text10 = New System.Windows.Forms.TextBox()
        Me.Text53 = New System.Windows.Forms.TextBox()
        Me.Text17 = New System.Windows.Forms.TextBox()
        Me.Text16 = New System.Windows.Forms.TextBox()
        Me.Text13 = New System.Windows.Forms.TextBox()
        Me.Text32 = New System.Windows.Forms.TextBox()
        Me.Text33 = New System.Windows.Forms.TextBox()
        Me.Text34 = New System.Windows.Forms.TextBox()
        Me.Text35 = New System.Windows.Forms.TextBox()
        Me.Text36 = New System.Windows.Forms.TextBox()
        Me.Text37 = New System.Windows.Forms.TextBox()
        Me.Text38 = New System.Windows.Forms.TextBox()
        Me.Text39 = New System.Windows.Forms.TextBox()
        Me.Text40 = New System.Windows.Forms.TextBox()
        Me.Text44 = New System.Windows.Forms.TextBox()
        Me.Text20 = New System.Windows.Forms.TextBox()
        Me.Text23 = New System.Windows.Forms.TextBox()
        Me.Text28 = New System.Windows.Forms.TextBox()
        Me.Text24 = New System.Windows.Forms.TextBox()
        Me.Text27 = New System.Windows.Forms.TextBox()
        Me.Text26 = New System.Windows.Forms.TextBox()
        Me.Text9 = New System.Windows.Forms.TextBox()
        Me.Text19 = New System.Windows.Forms.TextBox()
        Me.Text45 = New System.Windows.Forms.TextBox()
        Me.Text46 = New System.Windows.Forms.TextBox()
        Me.Text56 = New System.Windows.Forms.TextBox()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        Me._SSTab1_TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 12)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(145, 20)
        Me.Label34.Text = "Apellido Paterno"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label34)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(158, 10)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(135, 20)
        Me.Text2.Text = ""
        Me.Text2.TabIndex = 0
        Me._SSTab1_TabPage0.Controls.Add(Me.Text2)
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(308, 12)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(145, 20)
        Me.Label35.Text = "Apellido Materno"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label35)
        '
        'Text72
        '
        Me.Text72.Location = New System.Drawing.Point(458, 10)
        Me.Text72.Name = "Text72"
        Me.Text72.Size = New System.Drawing.Size(135, 20)
        Me.Text72.Text = ""
        Me.Text72.TabIndex = 1
        Me._SSTab1_TabPage0.Controls.Add(Me.Text72)
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(608, 12)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(145, 20)
        Me.Label42.Text = "Nombre(s)"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label42)
        '
        'Text73
        '
        Me.Text73.Location = New System.Drawing.Point(758, 10)
        Me.Text73.Name = "Text73"
        Me.Text73.Size = New System.Drawing.Size(135, 20)
        Me.Text73.Text = ""
        Me.Text73.TabIndex = 2
        Me._SSTab1_TabPage0.Controls.Add(Me.Text73)
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(8, 40)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(145, 20)
        Me.Label55.Text = "CURP"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label55)
        '
        'Text21
        '
        Me.Text21.Location = New System.Drawing.Point(158, 38)
        Me.Text21.Name = "Text21"
        Me.Text21.Size = New System.Drawing.Size(135, 20)
        Me.Text21.Text = ""
        Me.Text21.TabIndex = 3
        Me._SSTab1_TabPage0.Controls.Add(Me.Text21)
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(308, 40)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(145, 20)
        Me.Label56.Text = "R.F.C."
        Me._SSTab1_TabPage0.Controls.Add(Me.Label56)
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(458, 38)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(135, 20)
        Me.Text3.Text = ""
        Me.Text3.TabIndex = 4
        Me._SSTab1_TabPage0.Controls.Add(Me.Text3)
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(608, 40)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(145, 20)
        Me.Label50.Text = "Numero de Seguro Social"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label50)
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(758, 38)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(135, 20)
        Me.Text4.Text = ""
        Me.Text4.TabIndex = 5
        Me._SSTab1_TabPage0.Controls.Add(Me.Text4)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 68)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(145, 20)
        Me.Label20.Text = "Domicilio"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label20)
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(158, 66)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(135, 20)
        Me.Text6.Text = ""
        Me.Text6.TabIndex = 6
        Me._SSTab1_TabPage0.Controls.Add(Me.Text6)
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(308, 68)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(145, 20)
        Me.Label29.Text = "Numero de Cuenta"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label29)
        '
        'Text25
        '
        Me.Text25.Location = New System.Drawing.Point(458, 66)
        Me.Text25.Name = "Text25"
        Me.Text25.Size = New System.Drawing.Size(135, 20)
        Me.Text25.Text = ""
        Me.Text25.TabIndex = 7
        Me._SSTab1_TabPage0.Controls.Add(Me.Text25)
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(608, 68)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(145, 20)
        Me.Label30.Text = "Cuenta (cont.)"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label30)
        '
        'Text15
        '
        Me.Text15.Location = New System.Drawing.Point(758, 66)
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(135, 20)
        Me.Text15.Text = ""
        Me.Text15.TabIndex = 8
        Me._SSTab1_TabPage0.Controls.Add(Me.Text15)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 20)
        Me.Label4.Text = "Numero de Banco"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label4)
        '
        'Text60
        '
        Me.Text60.Location = New System.Drawing.Point(158, 94)
        Me.Text60.Name = "Text60"
        Me.Text60.Size = New System.Drawing.Size(135, 20)
        Me.Text60.Text = ""
        Me.Text60.TabIndex = 9
        Me._SSTab1_TabPage0.Controls.Add(Me.Text60)
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(458, 94)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(135, 20)
        Me.Combo1.Text = ""
        Me.Combo1.TabIndex = 10
        Me._SSTab1_TabPage0.Controls.Add(Me.Combo1)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(608, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 20)
        Me.Label5.Text = "Correo Electronico"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label5)
        '
        'Text64
        '
        Me.Text64.Location = New System.Drawing.Point(758, 94)
        Me.Text64.Name = "Text64"
        Me.Text64.Size = New System.Drawing.Size(135, 20)
        Me.Text64.Text = ""
        Me.Text64.TabIndex = 11
        Me._SSTab1_TabPage0.Controls.Add(Me.Text64)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(145, 20)
        Me.Label7.Text = "Salario Diario"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label7)
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(158, 122)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(135, 20)
        Me.Text7.Text = ""
        Me.Text7.TabIndex = 12
        Me._SSTab1_TabPage0.Controls.Add(Me.Text7)
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(308, 124)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(145, 20)
        Me.Label19.Text = "Fecha de Ingreso"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label19)
        '
        'Text8
        '
        Me.Text8.Location = New System.Drawing.Point(458, 122)
        Me.Text8.Name = "Text8"
        Me.Text8.Size = New System.Drawing.Size(135, 20)
        Me.Text8.Text = ""
        Me.Text8.TabIndex = 13
        Me._SSTab1_TabPage0.Controls.Add(Me.Text8)
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(608, 124)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(145, 20)
        Me.Label23.Text = "Salario Base"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label23)
        '
        'Text70
        '
        Me.Text70.Location = New System.Drawing.Point(758, 122)
        Me.Text70.Name = "Text70"
        Me.Text70.Size = New System.Drawing.Size(135, 20)
        Me.Text70.Text = ""
        Me.Text70.TabIndex = 14
        Me._SSTab1_TabPage0.Controls.Add(Me.Text70)
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 152)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(145, 20)
        Me.Label25.Text = "Salario Diario Integrado (F1)"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label25)
        '
        'Text11
        '
        Me.Text11.Location = New System.Drawing.Point(158, 150)
        Me.Text11.Name = "Text11"
        Me.Text11.Size = New System.Drawing.Size(135, 20)
        Me.Text11.Text = ""
        Me.Text11.TabIndex = 15
        Me._SSTab1_TabPage0.Controls.Add(Me.Text11)
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(308, 152)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(145, 20)
        Me.Label24.Text = "Tipo de Salario"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label24)
        '
        'Text14
        '
        Me.Text14.Location = New System.Drawing.Point(458, 150)
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(135, 20)
        Me.Text14.Text = ""
        Me.Text14.TabIndex = 16
        Me._SSTab1_TabPage0.Controls.Add(Me.Text14)
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(608, 152)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(145, 20)
        Me.Label18.Text = "Departamento"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label18)
        '
        'Text48
        '
        Me.Text48.Location = New System.Drawing.Point(758, 150)
        Me.Text48.Name = "Text48"
        Me.Text48.Size = New System.Drawing.Size(135, 20)
        Me.Text48.Text = ""
        Me.Text48.TabIndex = 17
        Me._SSTab1_TabPage0.Controls.Add(Me.Text48)
        '
        'Combo6
        '
        Me.Combo6.Location = New System.Drawing.Point(158, 178)
        Me.Combo6.Name = "Combo6"
        Me.Combo6.Size = New System.Drawing.Size(135, 20)
        Me.Combo6.Text = ""
        Me.Combo6.TabIndex = 18
        Me._SSTab1_TabPage0.Controls.Add(Me.Combo6)
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(308, 178)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(290, 20)
        Me.Label43.Text = ""
        Me._SSTab1_TabPage0.Controls.Add(Me.Label43)
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(608, 180)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(145, 20)
        Me.Label17.Text = "Tipo de Regimen"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label17)
        '
        'Text47
        '
        Me.Text47.Location = New System.Drawing.Point(758, 178)
        Me.Text47.Name = "Text47"
        Me.Text47.Size = New System.Drawing.Size(135, 20)
        Me.Text47.Text = ""
        Me.Text47.TabIndex = 19
        Me._SSTab1_TabPage0.Controls.Add(Me.Text47)
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(158, 206)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(135, 20)
        Me.Combo2.Text = ""
        Me.Combo2.TabIndex = 20
        Me._SSTab1_TabPage0.Controls.Add(Me.Combo2)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(308, 208)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(145, 20)
        Me.Label14.Text = "Tipo de Contrato"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label14)
        '
        'Text57
        '
        Me.Text57.Location = New System.Drawing.Point(458, 206)
        Me.Text57.Name = "Text57"
        Me.Text57.Size = New System.Drawing.Size(135, 20)
        Me.Text57.Text = ""
        Me.Text57.TabIndex = 21
        Me._SSTab1_TabPage0.Controls.Add(Me.Text57)
        '
        'Combo3
        '
        Me.Combo3.Location = New System.Drawing.Point(758, 206)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(135, 20)
        Me.Combo3.Text = ""
        Me.Combo3.TabIndex = 22
        Me._SSTab1_TabPage0.Controls.Add(Me.Combo3)
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 236)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(145, 20)
        Me.Label13.Text = "Tipo de Jornada"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label13)
        '
        'Text58
        '
        Me.Text58.Location = New System.Drawing.Point(158, 234)
        Me.Text58.Name = "Text58"
        Me.Text58.Size = New System.Drawing.Size(135, 20)
        Me.Text58.Text = ""
        Me.Text58.TabIndex = 23
        Me._SSTab1_TabPage0.Controls.Add(Me.Text58)
        '
        'Combo4
        '
        Me.Combo4.Location = New System.Drawing.Point(458, 234)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.Size = New System.Drawing.Size(135, 20)
        Me.Combo4.Text = ""
        Me.Combo4.TabIndex = 24
        Me._SSTab1_TabPage0.Controls.Add(Me.Combo4)
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(608, 236)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(145, 20)
        Me.Label28.Text = "Riesgo del Puesto"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label28)
        '
        'Text59
        '
        Me.Text59.Location = New System.Drawing.Point(758, 234)
        Me.Text59.Name = "Text59"
        Me.Text59.Size = New System.Drawing.Size(135, 20)
        Me.Text59.Text = ""
        Me.Text59.TabIndex = 25
        Me._SSTab1_TabPage0.Controls.Add(Me.Text59)
        '
        'Combo5
        '
        Me.Combo5.Location = New System.Drawing.Point(158, 262)
        Me.Combo5.Name = "Combo5"
        Me.Combo5.Size = New System.Drawing.Size(135, 20)
        Me.Combo5.Text = ""
        Me.Combo5.TabIndex = 26
        Me._SSTab1_TabPage0.Controls.Add(Me.Combo5)
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(308, 264)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(145, 20)
        Me.Label27.Text = "Entidad"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label27)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(458, 262)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(135, 20)
        Me.TextBox1.Text = ""
        Me.TextBox1.TabIndex = 27
        Me._SSTab1_TabPage0.Controls.Add(Me.TextBox1)
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(608, 264)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(145, 20)
        Me.Label10.Text = "Codigo Postal"
        Me._SSTab1_TabPage0.Controls.Add(Me.Label10)
        '
        'Text71
        '
        Me.Text71.Location = New System.Drawing.Point(758, 262)
        Me.Text71.Name = "Text71"
        Me.Text71.Size = New System.Drawing.Size(135, 20)
        Me.Text71.Text = ""
        Me.Text71.TabIndex = 28
        Me._SSTab1_TabPage0.Controls.Add(Me.Text71)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 292)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(145, 20)
        Me.Label11.Text = ""
        Me._SSTab1_TabPage0.Controls.Add(Me.Label11)
        '
        'Text74
        '
        Me.Text74.Location = New System.Drawing.Point(158, 290)
        Me.Text74.Name = "Text74"
        Me.Text74.Size = New System.Drawing.Size(135, 20)
        Me.Text74.Text = ""
        Me.Text74.TabIndex = 29
        Me._SSTab1_TabPage0.Controls.Add(Me.Text74)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(308, 292)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(145, 20)
        Me.Label6.Text = ""
        Me._SSTab1_TabPage0.Controls.Add(Me.Label6)
        '
        'Text61
        '
        Me.Text61.Location = New System.Drawing.Point(458, 290)
        Me.Text61.Name = "Text61"
        Me.Text61.Size = New System.Drawing.Size(135, 20)
        Me.Text61.Text = ""
        Me.Text61.TabIndex = 30
        Me._SSTab1_TabPage0.Controls.Add(Me.Text61)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(608, 292)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(145, 20)
        Me.Label8.Text = ""
        Me._SSTab1_TabPage0.Controls.Add(Me.Label8)
        '
        'Text62
        '
        Me.Text62.Location = New System.Drawing.Point(758, 290)
        Me.Text62.Name = "Text62"
        Me.Text62.Size = New System.Drawing.Size(135, 20)
        Me.Text62.Text = ""
        Me.Text62.TabIndex = 31
        Me._SSTab1_TabPage0.Controls.Add(Me.Text62)
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 12)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(145, 20)
        Me.Label22.Text = "Estatus (A/I)"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label22)
        '
        'Text23
        '
        Me.Text23.Location = New System.Drawing.Point(158, 10)
        Me.Text23.Name = "Text23"
        Me.Text23.Size = New System.Drawing.Size(135, 20)
        Me.Text23.Text = ""
        Me.Text23.TabIndex = 32
        Me._SSTab1_TabPage1.Controls.Add(Me.Text23)
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(308, 12)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(145, 20)
        Me.Label26.Text = "Fecha de Baja"
        Me._SSTab1_TabPage1.Controls.Add(Me.Label26)
        '
        'Text24
        '
        Me.Text24.Location = New System.Drawing.Point(458, 10)
        Me.Text24.Name = "Text24"
        Me.Text24.Size = New System.Drawing.Size(135, 20)
        Me.Text24.Text = ""
        Me.Text24.TabIndex = 33
        Me._SSTab1_TabPage1.Controls.Add(Me.Text24)
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(608, 12)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(145, 20)
        Me.Label54.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label54)
        '
        'Text12
        '
        Me.Text12.Location = New System.Drawing.Point(758, 10)
        Me.Text12.Name = "Text12"
        Me.Text12.Size = New System.Drawing.Size(135, 20)
        Me.Text12.Text = ""
        Me.Text12.TabIndex = 34
        Me._SSTab1_TabPage1.Controls.Add(Me.Text12)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(145, 20)
        Me.Label9.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label9)
        '
        'Text13
        '
        Me.Text13.Location = New System.Drawing.Point(158, 38)
        Me.Text13.Name = "Text13"
        Me.Text13.Size = New System.Drawing.Size(135, 20)
        Me.Text13.Text = ""
        Me.Text13.TabIndex = 35
        Me._SSTab1_TabPage1.Controls.Add(Me.Text13)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(308, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(145, 20)
        Me.Label12.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label12)
        '
        'Text16
        '
        Me.Text16.Location = New System.Drawing.Point(458, 38)
        Me.Text16.Name = "Text16"
        Me.Text16.Size = New System.Drawing.Size(135, 20)
        Me.Text16.Text = ""
        Me.Text16.TabIndex = 36
        Me._SSTab1_TabPage1.Controls.Add(Me.Text16)
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(608, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(145, 20)
        Me.Label15.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label15)
        '
        'Text17
        '
        Me.Text17.Location = New System.Drawing.Point(758, 38)
        Me.Text17.Name = "Text17"
        Me.Text17.Size = New System.Drawing.Size(135, 20)
        Me.Text17.Text = ""
        Me.Text17.TabIndex = 37
        Me._SSTab1_TabPage1.Controls.Add(Me.Text17)
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(8, 68)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(145, 20)
        Me.Label49.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label49)
        '
        'Text20
        '
        Me.Text20.Location = New System.Drawing.Point(158, 66)
        Me.Text20.Name = "Text20"
        Me.Text20.Size = New System.Drawing.Size(135, 20)
        Me.Text20.Text = ""
        Me.Text20.TabIndex = 38
        Me._SSTab1_TabPage1.Controls.Add(Me.Text20)
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(308, 68)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(145, 20)
        Me.Label59.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label59)
        '
        'Text28
        '
        Me.Text28.Location = New System.Drawing.Point(458, 66)
        Me.Text28.Name = "Text28"
        Me.Text28.Size = New System.Drawing.Size(135, 20)
        Me.Text28.Text = ""
        Me.Text28.TabIndex = 39
        Me._SSTab1_TabPage1.Controls.Add(Me.Text28)
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(608, 68)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(145, 20)
        Me.Label60.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label60)
        '
        'Text26
        '
        Me.Text26.Location = New System.Drawing.Point(758, 66)
        Me.Text26.Name = "Text26"
        Me.Text26.Size = New System.Drawing.Size(135, 20)
        Me.Text26.Text = ""
        Me.Text26.TabIndex = 40
        Me._SSTab1_TabPage1.Controls.Add(Me.Text26)
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(8, 96)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(145, 20)
        Me.Label61.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label61)
        '
        'Text27
        '
        Me.Text27.Location = New System.Drawing.Point(158, 94)
        Me.Text27.Name = "Text27"
        Me.Text27.Size = New System.Drawing.Size(135, 20)
        Me.Text27.Text = ""
        Me.Text27.TabIndex = 41
        Me._SSTab1_TabPage1.Controls.Add(Me.Text27)
        '
        'Label62
        '
        Me.Label62.Location = New System.Drawing.Point(308, 96)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(145, 20)
        Me.Label62.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label62)
        '
        'Text9
        '
        Me.Text9.Location = New System.Drawing.Point(458, 94)
        Me.Text9.Name = "Text9"
        Me.Text9.Size = New System.Drawing.Size(135, 20)
        Me.Text9.Text = ""
        Me.Text9.TabIndex = 42
        Me._SSTab1_TabPage1.Controls.Add(Me.Text9)
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(608, 96)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(145, 20)
        Me.Label63.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label63)
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(758, 94)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(135, 20)
        Me.Text10.Text = ""
        Me.Text10.TabIndex = 43
        Me._SSTab1_TabPage1.Controls.Add(Me.Text10)
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(8, 124)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(145, 20)
        Me.Label64.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label64)
        '
        'Text53
        '
        Me.Text53.Location = New System.Drawing.Point(158, 122)
        Me.Text53.Name = "Text53"
        Me.Text53.Size = New System.Drawing.Size(135, 20)
        Me.Text53.Text = ""
        Me.Text53.TabIndex = 44
        Me._SSTab1_TabPage1.Controls.Add(Me.Text53)
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(308, 124)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(145, 20)
        Me.Label65.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label65)
        '
        'Text54
        '
        Me.Text54.Location = New System.Drawing.Point(458, 122)
        Me.Text54.Name = "Text54"
        Me.Text54.Size = New System.Drawing.Size(135, 20)
        Me.Text54.Text = ""
        Me.Text54.TabIndex = 45
        Me._SSTab1_TabPage1.Controls.Add(Me.Text54)
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(608, 124)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(145, 20)
        Me.Label66.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label66)
        '
        'Text55
        '
        Me.Text55.Location = New System.Drawing.Point(758, 122)
        Me.Text55.Name = "Text55"
        Me.Text55.Size = New System.Drawing.Size(135, 20)
        Me.Text55.Text = ""
        Me.Text55.TabIndex = 46
        Me._SSTab1_TabPage1.Controls.Add(Me.Text55)
        '
        'Label70
        '
        Me.Label70.Location = New System.Drawing.Point(8, 152)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(145, 20)
        Me.Label70.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label70)
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(158, 150)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(135, 20)
        Me.Text5.Text = ""
        Me.Text5.TabIndex = 47
        Me._SSTab1_TabPage1.Controls.Add(Me.Text5)
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(308, 152)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(145, 20)
        Me.Label67.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label67)
        '
        'Text63
        '
        Me.Text63.Location = New System.Drawing.Point(458, 150)
        Me.Text63.Name = "Text63"
        Me.Text63.Size = New System.Drawing.Size(135, 20)
        Me.Text63.Text = ""
        Me.Text63.TabIndex = 48
        Me._SSTab1_TabPage1.Controls.Add(Me.Text63)
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(608, 150)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(290, 20)
        Me.Label21.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label21)
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(8, 178)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(290, 20)
        Me.Label58.Text = ""
        Me._SSTab1_TabPage1.Controls.Add(Me.Label58)
        '
        'Label68
        '
        Me.Label68.Location = New System.Drawing.Point(8, 12)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(145, 20)
        Me.Label68.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label68)
        '
        'Text31
        '
        Me.Text31.Location = New System.Drawing.Point(158, 10)
        Me.Text31.Name = "Text31"
        Me.Text31.Size = New System.Drawing.Size(135, 20)
        Me.Text31.Text = ""
        Me.Text31.TabIndex = 49
        Me._SSTab1_TabPage2.Controls.Add(Me.Text31)
        '
        'Label69
        '
        Me.Label69.Location = New System.Drawing.Point(308, 12)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(145, 20)
        Me.Label69.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label69)
        '
        'Text32
        '
        Me.Text32.Location = New System.Drawing.Point(458, 10)
        Me.Text32.Name = "Text32"
        Me.Text32.Size = New System.Drawing.Size(135, 20)
        Me.Text32.Text = ""
        Me.Text32.TabIndex = 50
        Me._SSTab1_TabPage2.Controls.Add(Me.Text32)
        '
        'Label71
        '
        Me.Label71.Location = New System.Drawing.Point(608, 12)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(145, 20)
        Me.Label71.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label71)
        '
        'Text33
        '
        Me.Text33.Location = New System.Drawing.Point(758, 10)
        Me.Text33.Name = "Text33"
        Me.Text33.Size = New System.Drawing.Size(135, 20)
        Me.Text33.Text = ""
        Me.Text33.TabIndex = 51
        Me._SSTab1_TabPage2.Controls.Add(Me.Text33)
        '
        'Label72
        '
        Me.Label72.Location = New System.Drawing.Point(8, 40)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(145, 20)
        Me.Label72.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label72)
        '
        'Text34
        '
        Me.Text34.Location = New System.Drawing.Point(158, 38)
        Me.Text34.Name = "Text34"
        Me.Text34.Size = New System.Drawing.Size(135, 20)
        Me.Text34.Text = ""
        Me.Text34.TabIndex = 52
        Me._SSTab1_TabPage2.Controls.Add(Me.Text34)
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(308, 40)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(145, 20)
        Me.Label73.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label73)
        '
        'Text35
        '
        Me.Text35.Location = New System.Drawing.Point(458, 38)
        Me.Text35.Name = "Text35"
        Me.Text35.Size = New System.Drawing.Size(135, 20)
        Me.Text35.Text = ""
        Me.Text35.TabIndex = 53
        Me._SSTab1_TabPage2.Controls.Add(Me.Text35)
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(608, 38)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(290, 20)
        Me.Label36.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label36)
        '
        'Label75
        '
        Me.Label75.Location = New System.Drawing.Point(8, 68)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(145, 20)
        Me.Label75.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label75)
        '
        'Text36
        '
        Me.Text36.Location = New System.Drawing.Point(158, 66)
        Me.Text36.Name = "Text36"
        Me.Text36.Size = New System.Drawing.Size(135, 20)
        Me.Text36.Text = ""
        Me.Text36.TabIndex = 54
        Me._SSTab1_TabPage2.Controls.Add(Me.Text36)
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(308, 66)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(290, 20)
        Me.Label37.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label37)
        '
        'Label74
        '
        Me.Label74.Location = New System.Drawing.Point(608, 68)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(145, 20)
        Me.Label74.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label74)
        '
        'Text37
        '
        Me.Text37.Location = New System.Drawing.Point(758, 66)
        Me.Text37.Name = "Text37"
        Me.Text37.Size = New System.Drawing.Size(135, 20)
        Me.Text37.Text = ""
        Me.Text37.TabIndex = 55
        Me._SSTab1_TabPage2.Controls.Add(Me.Text37)
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 94)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(290, 20)
        Me.Label38.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label38)
        '
        'Label76
        '
        Me.Label76.Location = New System.Drawing.Point(308, 96)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(145, 20)
        Me.Label76.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label76)
        '
        'Text38
        '
        Me.Text38.Location = New System.Drawing.Point(458, 94)
        Me.Text38.Name = "Text38"
        Me.Text38.Size = New System.Drawing.Size(135, 20)
        Me.Text38.Text = ""
        Me.Text38.TabIndex = 56
        Me._SSTab1_TabPage2.Controls.Add(Me.Text38)
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(608, 94)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(290, 20)
        Me.Label39.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label39)
        '
        'Label77
        '
        Me.Label77.Location = New System.Drawing.Point(8, 124)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(145, 20)
        Me.Label77.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label77)
        '
        'Text39
        '
        Me.Text39.Location = New System.Drawing.Point(158, 122)
        Me.Text39.Name = "Text39"
        Me.Text39.Size = New System.Drawing.Size(135, 20)
        Me.Text39.Text = ""
        Me.Text39.TabIndex = 57
        Me._SSTab1_TabPage2.Controls.Add(Me.Text39)
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(308, 122)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(290, 20)
        Me.Label40.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label40)
        '
        'Label78
        '
        Me.Label78.Location = New System.Drawing.Point(608, 124)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(145, 20)
        Me.Label78.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label78)
        '
        'Text40
        '
        Me.Text40.Location = New System.Drawing.Point(758, 122)
        Me.Text40.Name = "Text40"
        Me.Text40.Size = New System.Drawing.Size(135, 20)
        Me.Text40.Text = ""
        Me.Text40.TabIndex = 58
        Me._SSTab1_TabPage2.Controls.Add(Me.Text40)
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 150)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(290, 20)
        Me.Label41.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label41)
        '
        'Label79
        '
        Me.Label79.Location = New System.Drawing.Point(308, 152)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(145, 20)
        Me.Label79.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label79)
        '
        'Text69
        '
        Me.Text69.Location = New System.Drawing.Point(458, 150)
        Me.Text69.Name = "Text69"
        Me.Text69.Size = New System.Drawing.Size(135, 20)
        Me.Text69.Text = ""
        Me.Text69.TabIndex = 59
        Me._SSTab1_TabPage2.Controls.Add(Me.Text69)
        '
        'Label80
        '
        Me.Label80.Location = New System.Drawing.Point(608, 152)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(145, 20)
        Me.Label80.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label80)
        '
        'Text44
        '
        Me.Text44.Location = New System.Drawing.Point(758, 150)
        Me.Text44.Name = "Text44"
        Me.Text44.Size = New System.Drawing.Size(135, 20)
        Me.Text44.Text = ""
        Me.Text44.TabIndex = 60
        Me._SSTab1_TabPage2.Controls.Add(Me.Text44)
        '
        'Label81
        '
        Me.Label81.Location = New System.Drawing.Point(8, 180)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(145, 20)
        Me.Label81.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label81)
        '
        'Text45
        '
        Me.Text45.Location = New System.Drawing.Point(158, 178)
        Me.Text45.Name = "Text45"
        Me.Text45.Size = New System.Drawing.Size(135, 20)
        Me.Text45.Text = ""
        Me.Text45.TabIndex = 61
        Me._SSTab1_TabPage2.Controls.Add(Me.Text45)
        '
        'Text46
        '
        Me.Text46.Location = New System.Drawing.Point(458, 178)
        Me.Text46.Name = "Text46"
        Me.Text46.Size = New System.Drawing.Size(135, 20)
        Me.Text46.Text = ""
        Me.Text46.TabIndex = 62
        Me._SSTab1_TabPage2.Controls.Add(Me.Text46)
        '
        'Text41
        '
        Me.Text41.Location = New System.Drawing.Point(758, 178)
        Me.Text41.Name = "Text41"
        Me.Text41.Size = New System.Drawing.Size(135, 20)
        Me.Text41.Text = ""
        Me.Text41.TabIndex = 63
        Me._SSTab1_TabPage2.Controls.Add(Me.Text41)
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(8, 206)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(290, 20)
        Me.Label46.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label46)
        '
        'Text50
        '
        Me.Text50.Location = New System.Drawing.Point(458, 206)
        Me.Text50.Name = "Text50"
        Me.Text50.Size = New System.Drawing.Size(135, 20)
        Me.Text50.Text = ""
        Me.Text50.TabIndex = 64
        Me._SSTab1_TabPage2.Controls.Add(Me.Text50)
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(608, 206)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(290, 20)
        Me.Label47.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label47)
        '
        'Text51
        '
        Me.Text51.Location = New System.Drawing.Point(158, 234)
        Me.Text51.Name = "Text51"
        Me.Text51.Size = New System.Drawing.Size(135, 20)
        Me.Text51.Text = ""
        Me.Text51.TabIndex = 65
        Me._SSTab1_TabPage2.Controls.Add(Me.Text51)
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(308, 234)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(290, 20)
        Me.Label48.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label48)
        '
        'Text52
        '
        Me.Text52.Location = New System.Drawing.Point(758, 234)
        Me.Text52.Name = "Text52"
        Me.Text52.Size = New System.Drawing.Size(135, 20)
        Me.Text52.Text = ""
        Me.Text52.TabIndex = 66
        Me._SSTab1_TabPage2.Controls.Add(Me.Text52)
        '
        'Text65
        '
        Me.Text65.Location = New System.Drawing.Point(158, 262)
        Me.Text65.Name = "Text65"
        Me.Text65.Size = New System.Drawing.Size(135, 20)
        Me.Text65.Text = ""
        Me.Text65.TabIndex = 67
        Me._SSTab1_TabPage2.Controls.Add(Me.Text65)
        '
        'Text56
        '
        Me.Text56.Location = New System.Drawing.Point(458, 262)
        Me.Text56.Name = "Text56"
        Me.Text56.Size = New System.Drawing.Size(135, 20)
        Me.Text56.Text = ""
        Me.Text56.TabIndex = 68
        Me._SSTab1_TabPage2.Controls.Add(Me.Text56)
        '
        'Text22
        '
        Me.Text22.Location = New System.Drawing.Point(758, 262)
        Me.Text22.Name = "Text22"
        Me.Text22.Size = New System.Drawing.Size(135, 20)
        Me.Text22.Text = ""
        Me.Text22.TabIndex = 69
        Me._SSTab1_TabPage2.Controls.Add(Me.Text22)
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(8, 290)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(290, 20)
        Me.Label51.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label51)
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(308, 290)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(290, 20)
        Me.Label52.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label52)
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(608, 290)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(290, 20)
        Me.Label53.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label53)
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(8, 318)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(290, 20)
        Me.Label57.Text = ""
        Me._SSTab1_TabPage2.Controls.Add(Me.Label57)
        '
        'Text18
        '
        Me.Text18.Location = New System.Drawing.Point(158, 10)
        Me.Text18.Name = "Text18"
        Me.Text18.Size = New System.Drawing.Size(135, 20)
        Me.Text18.Text = ""
        Me.Text18.TabIndex = 70
        Me._SSTab1_TabPage3.Controls.Add(Me.Text18)
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(308, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(290, 20)
        Me.Label16.Text = ""
        Me._SSTab1_TabPage3.Controls.Add(Me.Label16)
        '
        'Text19
        '
        Me.Text19.Location = New System.Drawing.Point(758, 10)
        Me.Text19.Name = "Text19"
        Me.Text19.Size = New System.Drawing.Size(135, 20)
        Me.Text19.Text = ""
        Me.Text19.TabIndex = 71
        Me._SSTab1_TabPage3.Controls.Add(Me.Text19)
        '
        'TEXT29
        '
        Me.TEXT29.Location = New System.Drawing.Point(158, 38)
        Me.TEXT29.Name = "TEXT29"
        Me.TEXT29.Size = New System.Drawing.Size(135, 20)
        Me.TEXT29.Text = ""
        Me.TEXT29.TabIndex = 72
        Me._SSTab1_TabPage3.Controls.Add(Me.TEXT29)
        '
        'Text30
        '
        Me.Text30.Location = New System.Drawing.Point(458, 38)
        Me.Text30.Name = "Text30"
        Me.Text30.Size = New System.Drawing.Size(135, 20)
        Me.Text30.Text = ""
        Me.Text30.TabIndex = 73
        Me._SSTab1_TabPage3.Controls.Add(Me.Text30)
        '
        'Text49
        '
        Me.Text49.Location = New System.Drawing.Point(758, 38)
        Me.Text49.Name = "Text49"
        Me.Text49.Size = New System.Drawing.Size(135, 20)
        Me.Text49.Text = ""
        Me.Text49.TabIndex = 74
        Me._SSTab1_TabPage3.Controls.Add(Me.Text49)
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(8, 8)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(880, 230)
        Me.TabPage1.Controls.Add(Me.List1)
        '
        'Text66
        '
        Me.Text66.Location = New System.Drawing.Point(150, 248)
        Me.Text66.Name = "Text66"
        Me.Text66.Size = New System.Drawing.Size(110, 20)
        Me.Text66.Text = ""
        Me.Text66.TabIndex = 75
        Me.TabPage1.Controls.Add(Me.Text66)
        '
        'Text67
        '
        Me.Text67.Location = New System.Drawing.Point(450, 248)
        Me.Text67.Name = "Text67"
        Me.Text67.Size = New System.Drawing.Size(110, 20)
        Me.Text67.Text = ""
        Me.Text67.TabIndex = 76
        Me.TabPage1.Controls.Add(Me.Text67)
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Text = "Datos Generales"
        Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Text = "Datos Complementarios"
        Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Text = "Percepciones y Deducciones"
        Me._SSTab1_TabPage2.UseVisualStyleBackColor = True
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Text = "Retenciones"
        Me._SSTab1_TabPage3.UseVisualStyleBackColor = True
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
        '
        'TabPage1
        '
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Movimientos SUA"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.SSTab1.Controls.Add(Me.TabPage1)
        '
        'SSTab1
        '
        Me.SSTab1.Location = New System.Drawing.Point(8, 64)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.Size = New System.Drawing.Size(910, 400)
        Me.Controls.Add(Me.SSTab1)
        Me.SSTab1.SelectedIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 22)
        Me.Label1.Text = ""
        Me.Controls.Add(Me.Label1)
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(220, 10)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(60, 20)
        Me.Label31.Text = "Numero"
        Me.Controls.Add(Me.Label31)
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(285, 8)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(60, 20)
        Me.Text1.Text = ""
        Me.Text1.TabIndex = 77
        Me.Controls.Add(Me.Text1)
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(360, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(110, 20)
        Me.Label32.Text = "Estatus (A/I/C)"
        Me.Controls.Add(Me.Label32)
        '
        'Text42
        '
        Me.Text42.Location = New System.Drawing.Point(475, 8)
        Me.Text42.Name = "Text42"
        Me.Text42.Size = New System.Drawing.Size(30, 20)
        Me.Text42.Text = ""
        Me.Text42.TabIndex = 78
        Me.Controls.Add(Me.Text42)
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(520, 10)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(100, 20)
        Me.Label33.Text = "Departamento"
        Me.Controls.Add(Me.Label33)
        '
        'Text43
        '
        Me.Text43.Location = New System.Drawing.Point(625, 8)
        Me.Text43.Name = "Text43"
        Me.Text43.Size = New System.Drawing.Size(40, 20)
        Me.Text43.Text = ""
        Me.Text43.TabIndex = 79
        Me.Controls.Add(Me.Text43)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 20)
        Me.Label2.Text = ""
        Me.Controls.Add(Me.Label2)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(320, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 20)
        Me.Label3.Text = ""
        Me.Controls.Add(Me.Label3)
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(630, 36)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(140, 20)
        Me.Label44.Text = ""
        Me.Controls.Add(Me.Label44)
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(780, 36)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(140, 20)
        Me.Label45.Text = ""
        Me.Controls.Add(Me.Label45)
        '
        'Picture1
        '
        Me.Picture1.Location = New System.Drawing.Point(930, 8)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(110, 130)
        Me.Controls.Add(Me.Picture1)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(8, 472)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(110, 30)
        Me.Command1.Text = "&Grabar"
        Me.Command1.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command1)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(122, 472)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(110, 30)
        Me.Command4.Text = "&Anterior"
        Me.Command4.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command4)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(236, 472)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(110, 30)
        Me.Command3.Text = "&Siguiente"
        Me.Command3.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command3)
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(350, 472)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(110, 30)
        Me.Command6.Text = "&Buscar"
        Me.Command6.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command6)
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(464, 472)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(110, 30)
        Me.Command7.Text = "Sueldos &Netos"
        Me.Command7.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command7)
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(578, 472)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 30)
        Me.Button2.Text = "&Caja de Ahorro"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button2)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(692, 472)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 30)
        Me.Button1.Text = "&Salir"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button1)
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(806, 472)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(110, 30)
        Me.Command40.Text = "Calculadora"
        Me.Command40.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Command40)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 510)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(910, 14)
        Me.Controls.Add(Me.ProgressBar1)
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(930, 510)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(110, 14)
        Me.La400.Text = ""
        Me.Controls.Add(Me.La400)
        Me.La400.Visible = False
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'duro13
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1050, 530)
        Me.Name = "duro13"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mantenimiento a Empleados"
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me._SSTab1_TabPage3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SSTab1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1
    Private m2_ControlPositions() As ControlPositionType2
    Private m3_ControlPositions() As ControlPositionType3
    Private m4_ControlPositions() As ControlPositionType4
    Private m5_ControlPositions() As ControlPositionType5
    Private m_FormWid As Single
    Private m_FormHgt As Single
End Class
