<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro42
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
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Command7 As System.Windows.Forms.Button
    Friend WithEvents Command8 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command40 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Text7 = New System.Windows.Forms.TextBox
        Me.Text8 = New System.Windows.Forms.TextBox
        Me.Text9 = New System.Windows.Forms.TextBox
        Me.Text10 = New System.Windows.Forms.TextBox
        Me.Text12 = New System.Windows.Forms.TextBox
        Me.Text13 = New System.Windows.Forms.TextBox
        Me.Text14 = New System.Windows.Forms.TextBox
        Me.Text15 = New System.Windows.Forms.TextBox
        Me.Text16 = New System.Windows.Forms.TextBox
        Me.Text17 = New System.Windows.Forms.TextBox
        Me.Text19 = New System.Windows.Forms.TextBox
        Me.Text20 = New System.Windows.Forms.TextBox
        Me.Text21 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.List1 = New System.Windows.Forms.ListBox
        Me.Command7 = New System.Windows.Forms.Button
        Me.Command8 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.Command6 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command40 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.La400 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(130, 16)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text1)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(130, 46)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text2)
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(130, 76)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text3)
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(130, 106)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text4)
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(130, 136)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text5)
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(130, 166)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text6)
        '
        'Text7
        '
        Me.Text7.Location = New System.Drawing.Point(130, 196)
        Me.Text7.Name = "Text7"
        Me.Text7.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text7)
        '
        'Text8
        '
        Me.Text8.Location = New System.Drawing.Point(130, 226)
        Me.Text8.Name = "Text8"
        Me.Text8.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text8)
        '
        'Text9
        '
        Me.Text9.Location = New System.Drawing.Point(130, 256)
        Me.Text9.Name = "Text9"
        Me.Text9.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text9)
        '
        'Text10
        '
        Me.Text10.Location = New System.Drawing.Point(130, 286)
        Me.Text10.Name = "Text10"
        Me.Text10.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text10)
        '
        'Text12
        '
        Me.Text12.Location = New System.Drawing.Point(460, 16)
        Me.Text12.Name = "Text12"
        Me.Text12.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text12)
        '
        'Text13
        '
        Me.Text13.Location = New System.Drawing.Point(460, 46)
        Me.Text13.Name = "Text13"
        Me.Text13.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text13)
        '
        'Text14
        '
        Me.Text14.Location = New System.Drawing.Point(460, 76)
        Me.Text14.Name = "Text14"
        Me.Text14.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text14)
        '
        'Text15
        '
        Me.Text15.Location = New System.Drawing.Point(460, 106)
        Me.Text15.Name = "Text15"
        Me.Text15.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text15)
        '
        'Text16
        '
        Me.Text16.Location = New System.Drawing.Point(460, 136)
        Me.Text16.Name = "Text16"
        Me.Text16.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text16)
        '
        'Text17
        '
        Me.Text17.Location = New System.Drawing.Point(460, 166)
        Me.Text17.Name = "Text17"
        Me.Text17.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text17)
        '
        'Text19
        '
        Me.Text19.Location = New System.Drawing.Point(460, 196)
        Me.Text19.Name = "Text19"
        Me.Text19.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text19)
        '
        'Text20
        '
        Me.Text20.Location = New System.Drawing.Point(460, 226)
        Me.Text20.Name = "Text20"
        Me.Text20.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text20)
        '
        'Text21
        '
        Me.Text21.Location = New System.Drawing.Point(460, 256)
        Me.Text21.Name = "Text21"
        Me.Text21.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.Text21)
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(460, 286)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(120, 22)
        Me.Controls.Add(Me.TextBox1)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(680, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 18)
        Me.Label1.Text = ""
        Me.Controls.Add(Me.Label1)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(680, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 18)
        Me.Label2.Text = ""
        Me.Controls.Add(Me.Label2)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(680, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 18)
        Me.Label3.Text = ""
        Me.Controls.Add(Me.Label3)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(680, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 18)
        Me.Label4.Text = ""
        Me.Controls.Add(Me.Label4)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(680, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 18)
        Me.Label5.Text = ""
        Me.Controls.Add(Me.Label5)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(680, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 18)
        Me.Label6.Text = ""
        Me.Controls.Add(Me.Label6)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(680, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(160, 18)
        Me.Label7.Text = ""
        Me.Controls.Add(Me.Label7)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(680, 170)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(160, 18)
        Me.Label8.Text = ""
        Me.Controls.Add(Me.Label8)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(680, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 18)
        Me.Label9.Text = ""
        Me.Controls.Add(Me.Label9)
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(680, 214)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(160, 18)
        Me.Label10.Text = ""
        Me.Controls.Add(Me.Label10)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(680, 236)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(160, 18)
        Me.Label11.Text = ""
        Me.Controls.Add(Me.Label11)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(680, 258)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 18)
        Me.Label12.Text = ""
        Me.Controls.Add(Me.Label12)
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(680, 280)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(160, 18)
        Me.Label13.Text = ""
        Me.Controls.Add(Me.Label13)
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(680, 302)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 18)
        Me.Label14.Text = ""
        Me.Controls.Add(Me.Label14)
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(680, 324)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(160, 18)
        Me.Label15.Text = ""
        Me.Controls.Add(Me.Label15)
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(680, 346)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(160, 18)
        Me.Label16.Text = ""
        Me.Controls.Add(Me.Label16)
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(680, 368)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(160, 18)
        Me.Label17.Text = ""
        Me.Controls.Add(Me.Label17)
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(850, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(160, 18)
        Me.Label18.Text = ""
        Me.Controls.Add(Me.Label18)
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(850, 38)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(160, 18)
        Me.Label19.Text = ""
        Me.Controls.Add(Me.Label19)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(850, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(160, 18)
        Me.Label20.Text = ""
        Me.Controls.Add(Me.Label20)
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(850, 82)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(160, 18)
        Me.Label21.Text = ""
        Me.Controls.Add(Me.Label21)
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(850, 104)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(160, 18)
        Me.Label22.Text = ""
        Me.Controls.Add(Me.Label22)
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(850, 126)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(160, 18)
        Me.Label23.Text = ""
        Me.Controls.Add(Me.Label23)
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(850, 148)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(160, 18)
        Me.Label24.Text = ""
        Me.Controls.Add(Me.Label24)
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(850, 170)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(160, 18)
        Me.Label25.Text = ""
        Me.Controls.Add(Me.Label25)
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(850, 192)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(160, 18)
        Me.Label26.Text = ""
        Me.Controls.Add(Me.Label26)
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(850, 214)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(160, 18)
        Me.Label29.Text = ""
        Me.Controls.Add(Me.Label29)
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(850, 236)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(160, 18)
        Me.Label30.Text = ""
        Me.Controls.Add(Me.Label30)
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(850, 258)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(160, 18)
        Me.Label31.Text = ""
        Me.Controls.Add(Me.Label31)
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(850, 280)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(160, 18)
        Me.Label33.Text = ""
        Me.Controls.Add(Me.Label33)
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(850, 302)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(160, 18)
        Me.Label34.Text = ""
        Me.Controls.Add(Me.Label34)
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(850, 324)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(160, 18)
        Me.Label35.Text = ""
        Me.Controls.Add(Me.Label35)
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(850, 346)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(160, 18)
        Me.Label36.Text = ""
        Me.Controls.Add(Me.Label36)
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(850, 368)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(160, 18)
        Me.Label37.Text = ""
        Me.Controls.Add(Me.Label37)
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(130, 320)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(60, 22)
        Me.Controls.Add(Me.Combo1)
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(16, 352)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(640, 120)
        Me.Controls.Add(Me.List1)
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(16, 486)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(154, 30)
        Me.Command7.Text = "&Finiquito"
        Me.Controls.Add(Me.Command7)
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(176, 486)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(154, 30)
        Me.Command8.Text = "&Indemnizacion"
        Me.Controls.Add(Me.Command8)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(336, 486)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(154, 30)
        Me.Command1.Text = "&Grabar"
        Me.Controls.Add(Me.Command1)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(496, 486)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(154, 30)
        Me.Command3.Text = "&Carta de Renuncia"
        Me.Controls.Add(Me.Command3)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(16, 522)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(154, 30)
        Me.Command4.Text = "&Recibo de Finiquito"
        Me.Controls.Add(Me.Command4)
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(176, 522)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(154, 30)
        Me.Command6.Text = "Calcular &ISR"
        Me.Controls.Add(Me.Command6)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(336, 522)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(154, 30)
        Me.Command2.Text = "&Salir"
        Me.Controls.Add(Me.Command2)
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(496, 522)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(154, 30)
        Me.Command40.Text = "Ca&lculadora"
        Me.Controls.Add(Me.Command40)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 560)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1030, 16)
        Me.ProgressBar1.Visible = False
        Me.Controls.Add(Me.ProgressBar1)
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(600, 486)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(60, 17)
        Me.La400.Text = "Label5"
        Me.La400.Visible = False
        Me.Controls.Add(Me.La400)
        '
        'duro42
        '
        Me.ClientSize = New System.Drawing.Size(1030, 578)
        Me.Name = "duro42"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Finiquitos e Indemnizaciones"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
