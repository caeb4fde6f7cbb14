<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class duro71
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command8 As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Combo2 = New System.Windows.Forms.ComboBox()
        Me.Combo3 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.La400 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Fecha Inicial"
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(140, 14)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(100, 21)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(256, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.Text = "Fecha Final"
        '
        'Combo2
        '
        Me.Combo2.Location = New System.Drawing.Point(380, 14)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.Size = New System.Drawing.Size(100, 21)
        '
        'Combo3
        '
        Me.Combo3.Location = New System.Drawing.Point(500, 14)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.Size = New System.Drawing.Size(140, 21)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(16, 46)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(624, 20)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(140, 76)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(60, 20)
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(260, 76)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(40, 20)
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(380, 76)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(60, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(624, 20)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(624, 20)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(624, 20)
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(16, 180)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(624, 212)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 404)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(150, 32)
        Me.Button1.Text = "&Imprimir Nomina"
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(180, 404)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(200, 32)
        Me.Command8.Text = "TIMBRADOR MENSUAL"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(540, 404)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(100, 32)
        Me.Command3.Text = "&Salir"
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(400, 440)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(10, 10)
        Me.La400.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 440)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(200, 10)
        '
        'duro71
        '
        Me.ClientSize = New System.Drawing.Size(656, 456)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Combo2)
        Me.Controls.Add(Me.Combo3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Command8)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.La400)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Name = "duro71"
        Me.Text = "Reimpresion de Recibos de Sueldo y Timbrado Mensual"
        Me.ResumeLayout(False)
    End Sub
End Class
