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
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Text7 = New System.Windows.Forms.TextBox
        Me.Text8 = New System.Windows.Forms.TextBox
        Me.Text9 = New System.Windows.Forms.TextBox
        Me.Text10 = New System.Windows.Forms.TextBox
        Me.Text11 = New System.Windows.Forms.TextBox
        Me.Text12 = New System.Windows.Forms.TextBox
        Me.Text13 = New System.Windows.Forms.TextBox
        Me.Text14 = New System.Windows.Forms.TextBox
        Me.Text15 = New System.Windows.Forms.TextBox
        Me.Text16 = New System.Windows.Forms.TextBox
        Me.Text17 = New System.Windows.Forms.TextBox
        Me.Text18 = New System.Windows.Forms.TextBox
        Me.Text19 = New System.Windows.Forms.TextBox
        Me.Text20 = New System.Windows.Forms.TextBox
        Me.Text21 = New System.Windows.Forms.TextBox
        Me.Text22 = New System.Windows.Forms.TextBox
        Me.Text23 = New System.Windows.Forms.TextBox
        Me.Text24 = New System.Windows.Forms.TextBox
        Me.Text25 = New System.Windows.Forms.TextBox
        Me.Text26 = New System.Windows.Forms.TextBox
        Me.Text27 = New System.Windows.Forms.TextBox
        Me.Text28 = New System.Windows.Forms.TextBox
        Me.Text29 = New System.Windows.Forms.TextBox
        Me.Text30 = New System.Windows.Forms.TextBox
        Me.Text31 = New System.Windows.Forms.TextBox
        Me.Text32 = New System.Windows.Forms.TextBox
        Me.Text33 = New System.Windows.Forms.TextBox
        Me.Text34 = New System.Windows.Forms.TextBox
        Me.Text35 = New System.Windows.Forms.TextBox
        Me.Text36 = New System.Windows.Forms.TextBox
        Me.Text37 = New System.Windows.Forms.TextBox
        Me.Text38 = New System.Windows.Forms.TextBox
        Me.Text39 = New System.Windows.Forms.TextBox
        Me.Text40 = New System.Windows.Forms.TextBox
        Me.Text41 = New System.Windows.Forms.TextBox
        Me.Text42 = New System.Windows.Forms.TextBox
        Me.Text43 = New System.Windows.Forms.TextBox
        Me.text44 = New System.Windows.Forms.TextBox
        Me.Text45 = New System.Windows.Forms.TextBox
        Me.Text47 = New System.Windows.Forms.TextBox
        Me.Text48 = New System.Windows.Forms.TextBox
        Me.Text49 = New System.Windows.Forms.TextBox
        Me.Text50 = New System.Windows.Forms.TextBox
        Me.Text51 = New System.Windows.Forms.TextBox
        Me.Text52 = New System.Windows.Forms.TextBox
        Me.Text53 = New System.Windows.Forms.TextBox
        Me.Text54 = New System.Windows.Forms.TextBox
        Me.Text55 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Combo1 = New System.Windows.Forms.ComboBox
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
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(90, 8)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(60, 22)
        Me.Controls.Add(Me.Text1)
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(160, 10)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(330, 18)
        Me.Label39.Text = ""
        Me.Controls.Add(Me.Label39)
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(500, 10)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(30, 18)
        Me.Label56.Text = ""
        Me.Controls.Add(Me.Label56)
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(540, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(160, 18)
        Me.Label43.Text = ""
        Me.Controls.Add(Me.Label43)
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(710, 10)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(60, 18)
        Me.Label58.Text = ""
        Me.Controls.Add(Me.Label58)
        '
        'SSTab1
        '
        Me.SSTab1.Location = New System.Drawing.Point(8, 40)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.Size = New System.Drawing.Size(700, 430)
        Me.Controls.Add(Me.SSTab1)
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(692, 404)
        Me._SSTab1_TabPage0.Text = "1"
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(692, 404)
        Me._SSTab1_TabPage1.Text = "2"
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(692, 404)
        Me._SSTab1_TabPage2.Text = "3"
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(692, 404)
        Me.TabPage1.Text = "4"
        Me.SSTab1.Controls.Add(Me.TabPage1)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(20, 16)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text2)
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(20, 56)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text3)
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(20, 96)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text4)
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(20, 136)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text5)
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(20, 176)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text6)
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(20, 216)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text7)
        '
        'Text8
        '
        Me.Text8.Location = New System.Drawing.Point(240, 16)
        Me.Text8.Name = "Text8"
        Me.Text8.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text8)
        '
        'Text9
        '
        Me.Text9.Location = New System.Drawing.Point(240, 56)
        Me.Text9.Name = "Text9"
        Me.Text9.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text9)
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(240, 96)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text10)
        '
        'Text11
        '
        Me.Text11.Location = New System.Drawing.Point(240, 136)
        Me.Text11.Name = "Text11"
        Me.Text11.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text11)
        '
        'Text12
        '
        Me.Text12.Location = New System.Drawing.Point(240, 176)
        Me.Text12.Name = "Text12"
        Me.Text12.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text12)
        '
        'Text13
        '
        Me.Text13.Location = New System.Drawing.Point(240, 216)
        Me.Text13.Name = "Text13"
        Me.Text13.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text13)
        '
        'Text14
        '
        Me.Text14.Location = New System.Drawing.Point(460, 16)
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text14)
        '
        'Text15
        '
        Me.Text15.Location = New System.Drawing.Point(460, 56)
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text15)
        '
        'Text16
        '
        Me.Text16.Location = New System.Drawing.Point(460, 96)
        Me.Text16.Name = "Text16"
        Me.Text16.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text16)
        '
        'Text17
        '
        Me.Text17.Location = New System.Drawing.Point(460, 136)
        Me.Text17.Name = "Text17"
        Me.Text17.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text17)
        '
        'Text18
        '
        Me.Text18.Location = New System.Drawing.Point(460, 176)
        Me.Text18.Name = "Text18"
        Me.Text18.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text18)
        '
        'Text19
        '
        Me.Text19.Location = New System.Drawing.Point(460, 216)
        Me.Text19.Name = "Text19"
        Me.Text19.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage0.Controls.Add(Me.Text19)
        '
        'Text20
        '
        Me.Text20.Location = New System.Drawing.Point(20, 16)
        Me.Text20.Name = "Text20"
        Me.Text20.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text20)
        '
        'Text21
        '
        Me.Text21.Location = New System.Drawing.Point(20, 56)
        Me.Text21.Name = "Text21"
        Me.Text21.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text21)
        '
        'Text22
        '
        Me.Text22.Location = New System.Drawing.Point(20, 96)
        Me.Text22.Name = "Text22"
        Me.Text22.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text22)
        '
        'Text23
        '
        Me.Text23.Location = New System.Drawing.Point(20, 136)
        Me.Text23.Name = "Text23"
        Me.Text23.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text23)
        '
        'Text24
        '
        Me.Text24.Location = New System.Drawing.Point(20, 176)
        Me.Text24.Name = "Text24"
        Me.Text24.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text24)
        '
        'Text25
        '
        Me.Text25.Location = New System.Drawing.Point(20, 216)
        Me.Text25.Name = "Text25"
        Me.Text25.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text25)
        '
        'Text26
        '
        Me.Text26.Location = New System.Drawing.Point(240, 16)
        Me.Text26.Name = "Text26"
        Me.Text26.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text26)
        '
        'Text27
        '
        Me.Text27.Location = New System.Drawing.Point(240, 56)
        Me.Text27.Name = "Text27"
        Me.Text27.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text27)
        '
        'Text28
        '
        Me.Text28.Location = New System.Drawing.Point(240, 96)
        Me.Text28.Name = "Text28"
        Me.Text28.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text28)
        '
        'Text29
        '
        Me.Text29.Location = New System.Drawing.Point(240, 136)
        Me.Text29.Name = "Text29"
        Me.Text29.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text29)
        '
        'Text30
        '
        Me.Text30.Location = New System.Drawing.Point(240, 176)
        Me.Text30.Name = "Text30"
        Me.Text30.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text30)
        '
        'Text31
        '
        Me.Text31.Location = New System.Drawing.Point(240, 216)
        Me.Text31.Name = "Text31"
        Me.Text31.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text31)
        '
        'Text32
        '
        Me.Text32.Location = New System.Drawing.Point(460, 16)
        Me.Text32.Name = "Text32"
        Me.Text32.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text32)
        '
        'Text33
        '
        Me.Text33.Location = New System.Drawing.Point(460, 56)
        Me.Text33.Name = "Text33"
        Me.Text33.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text33)
        '
        'Text34
        '
        Me.Text34.Location = New System.Drawing.Point(460, 96)
        Me.Text34.Name = "Text34"
        Me.Text34.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text34)
        '
        'Text35
        '
        Me.Text35.Location = New System.Drawing.Point(460, 136)
        Me.Text35.Name = "Text35"
        Me.Text35.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text35)
        '
        'Text36
        '
        Me.Text36.Location = New System.Drawing.Point(460, 176)
        Me.Text36.Name = "Text36"
        Me.Text36.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text36)
        '
        'Text37
        '
        Me.Text37.Location = New System.Drawing.Point(460, 216)
        Me.Text37.Name = "Text37"
        Me.Text37.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage1.Controls.Add(Me.Text37)
        '
        'Text38
        '
        Me.Text38.Location = New System.Drawing.Point(20, 16)
        Me.Text38.Name = "Text38"
        Me.Text38.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text38)
        '
        'Text39
        '
        Me.Text39.Location = New System.Drawing.Point(20, 56)
        Me.Text39.Name = "Text39"
        Me.Text39.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text39)
        '
        'Text40
        '
        Me.Text40.Location = New System.Drawing.Point(20, 96)
        Me.Text40.Name = "Text40"
        Me.Text40.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text40)
        '
        'Text41
        '
        Me.Text41.Location = New System.Drawing.Point(20, 136)
        Me.Text41.Name = "Text41"
        Me.Text41.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text41)
        '
        'Text42
        '
        Me.Text42.Location = New System.Drawing.Point(20, 176)
        Me.Text42.Name = "Text42"
        Me.Text42.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text42)
        '
        'Text43
        '
        Me.Text43.Location = New System.Drawing.Point(20, 216)
        Me.Text43.Name = "Text43"
        Me.Text43.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text43)
        '
        'text44
        '
        Me.text44.Location = New System.Drawing.Point(240, 16)
        Me.text44.Name = "text44"
        Me.text44.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.text44)
        '
        'Text45
        '
        Me.Text45.Location = New System.Drawing.Point(240, 56)
        Me.Text45.Name = "Text45"
        Me.Text45.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text45)
        '
        'Text47
        '
        Me.Text47.Location = New System.Drawing.Point(240, 96)
        Me.Text47.Name = "Text47"
        Me.Text47.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text47)
        '
        'Text48
        '
        Me.Text48.Location = New System.Drawing.Point(240, 136)
        Me.Text48.Name = "Text48"
        Me.Text48.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text48)
        '
        'Text49
        '
        Me.Text49.Location = New System.Drawing.Point(240, 176)
        Me.Text49.Name = "Text49"
        Me.Text49.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text49)
        '
        'Text50
        '
        Me.Text50.Location = New System.Drawing.Point(240, 216)
        Me.Text50.Name = "Text50"
        Me.Text50.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text50)
        '
        'Text51
        '
        Me.Text51.Location = New System.Drawing.Point(460, 16)
        Me.Text51.Name = "Text51"
        Me.Text51.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text51)
        '
        'Text52
        '
        Me.Text52.Location = New System.Drawing.Point(460, 56)
        Me.Text52.Name = "Text52"
        Me.Text52.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text52)
        '
        'Text53
        '
        Me.Text53.Location = New System.Drawing.Point(460, 96)
        Me.Text53.Name = "Text53"
        Me.Text53.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text53)
        '
        'Text54
        '
        Me.Text54.Location = New System.Drawing.Point(460, 136)
        Me.Text54.Name = "Text54"
        Me.Text54.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text54)
        '
        'Text55
        '
        Me.Text55.Location = New System.Drawing.Point(460, 176)
        Me.Text55.Name = "Text55"
        Me.Text55.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.Text55)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(460, 216)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(120, 22)
        Me._SSTab1_TabPage2.Controls.Add(Me.TextBox2)
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(720, 44)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(170, 18)
        Me.Label40.Text = ""
        Me.Controls.Add(Me.Label40)
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(720, 70)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(170, 18)
        Me.Label41.Text = ""
        Me.Controls.Add(Me.Label41)
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(720, 96)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(170, 18)
        Me.Label42.Text = ""
        Me.Controls.Add(Me.Label42)
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(720, 122)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(170, 18)
        Me.Label47.Text = ""
        Me.Controls.Add(Me.Label47)
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(720, 148)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(170, 18)
        Me.Label49.Text = ""
        Me.Controls.Add(Me.Label49)
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(720, 174)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(170, 18)
        Me.Label50.Text = ""
        Me.Controls.Add(Me.Label50)
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(720, 200)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(170, 18)
        Me.Label51.Text = ""
        Me.Controls.Add(Me.Label51)
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(720, 226)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(170, 18)
        Me.Label52.Text = ""
        Me.Controls.Add(Me.Label52)
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(720, 252)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(170, 18)
        Me.Label53.Text = ""
        Me.Controls.Add(Me.Label53)
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(720, 278)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(170, 18)
        Me.Label54.Text = ""
        Me.Controls.Add(Me.Label54)
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(720, 304)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(170, 18)
        Me.Label59.Text = ""
        Me.Controls.Add(Me.Label59)
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(720, 330)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(170, 18)
        Me.Label65.Text = ""
        Me.Controls.Add(Me.Label65)
        '
        'Label66
        '
        Me.Label66.Location = New System.Drawing.Point(720, 356)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(170, 18)
        Me.Label66.Text = ""
        Me.Controls.Add(Me.Label66)
        '
        'Label67
        '
        Me.Label67.Location = New System.Drawing.Point(720, 382)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(170, 18)
        Me.Label67.Text = ""
        Me.Controls.Add(Me.Label67)
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(720, 408)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(60, 22)
        Me.Controls.Add(Me.Combo1)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(8, 480)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(144, 30)
        Me.Command1.Text = "&Grabar"
        Me.Controls.Add(Me.Command1)
        '
        'COMMAND2
        '
        Me.COMMAND2.Location = New System.Drawing.Point(158, 480)
        Me.COMMAND2.Name = "COMMAND2"
        Me.COMMAND2.Size = New System.Drawing.Size(144, 30)
        Me.COMMAND2.Text = "&Terminar"
        Me.Controls.Add(Me.COMMAND2)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(308, 480)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(144, 30)
        Me.Command4.Text = "<"
        Me.Controls.Add(Me.Command4)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(458, 480)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(144, 30)
        Me.Command3.Text = ">"
        Me.Controls.Add(Me.Command3)
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(608, 480)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(144, 30)
        Me.Command5.Text = "&Calcular"
        Me.Controls.Add(Me.Command5)
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(758, 480)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(144, 30)
        Me.Command7.Text = "&Buscar Clave"
        Me.Controls.Add(Me.Command7)
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(8, 516)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(144, 30)
        Me.Command8.Text = "&Empleado"
        Me.Controls.Add(Me.Command8)
        '
        'Command9
        '
        Me.Command9.Location = New System.Drawing.Point(158, 516)
        Me.Command9.Name = "Command9"
        Me.Command9.Size = New System.Drawing.Size(144, 30)
        Me.Command9.Text = "Calculo Sueldos &Liquidos"
        Me.Controls.Add(Me.Command9)
        '
        'Command10
        '
        Me.Command10.Location = New System.Drawing.Point(308, 516)
        Me.Command10.Name = "Command10"
        Me.Command10.Size = New System.Drawing.Size(144, 30)
        Me.Command10.Text = "Cambiar &Salario"
        Me.Controls.Add(Me.Command10)
        '
        'Command11
        '
        Me.Command11.Location = New System.Drawing.Point(458, 516)
        Me.Command11.Name = "Command11"
        Me.Command11.Size = New System.Drawing.Size(144, 30)
        Me.Command11.Text = "&Mantenimiento a Empleados"
        Me.Controls.Add(Me.Command11)
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(608, 516)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(144, 30)
        Me.Command40.Text = "Ca&lculadora"
        Me.Controls.Add(Me.Command40)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 560)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(910, 16)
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
        Me.ClientSize = New System.Drawing.Size(910, 580)
        Me.Name = "duro15"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cambios a Nomina en Proceso"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
