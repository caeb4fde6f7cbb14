<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro02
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
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Command9 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.List1 = New System.Windows.Forms.ListBox()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.La400 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(420, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "MENU DE EMPRESAS DEL SISTEMA"
        '
        'List1
        '
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.ItemHeight = 14
        Me.List1.Location = New System.Drawing.Point(8, 28)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(420, 284)
        Me.List1.TabIndex = 1
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(8, 320)
        Me.Text1.MaxLength = 2
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(40, 20)
        Me.Text1.TabIndex = 2
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(56, 318)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(90, 24)
        Me.Command8.TabIndex = 3
        Me.Command8.Text = "&Entrar"
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(150, 318)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(90, 24)
        Me.Command4.TabIndex = 4
        Me.Command4.Text = "&Altas o Cambios"
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(244, 318)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(90, 24)
        Me.Command3.TabIndex = 5
        Me.Command3.Text = "&Borrar"
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(338, 318)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(90, 24)
        Me.Command5.TabIndex = 6
        Me.Command5.Text = "&Periodo"
        '
        'Command9
        '
        Me.Command9.Location = New System.Drawing.Point(56, 346)
        Me.Command9.Name = "Command9"
        Me.Command9.Size = New System.Drawing.Size(90, 24)
        Me.Command9.TabIndex = 7
        Me.Command9.Text = "A&yuda"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(150, 346)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 24)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "&Salir"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(436, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 18)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "CARPETAS DE NOMINA"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(436, 28)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(200, 160)
        Me.ListBox1.TabIndex = 10
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(436, 196)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(200, 20)
        Me.TextBox1.TabIndex = 11
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(436, 222)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(200, 24)
        Me.Command7.TabIndex = 12
        Me.Command7.Text = "Busqueda de Carpetas de Nomina"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(436, 250)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(200, 24)
        Me.Button3.TabIndex = 13
        Me.Button3.Text = "Carpeta de Datos Local"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(436, 278)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(200, 24)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Cambio Carpeta del SUA"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(244, 350)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(392, 18)
        Me.Label23.TabIndex = 15
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(436, 306)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(200, 18)
        Me.Label34.TabIndex = 16
        Me.Label34.Visible = False
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(436, 326)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(200, 18)
        Me.La400.TabIndex = 17
        Me.La400.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 376)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(628, 14)
        Me.ProgressBar1.TabIndex = 18
        Me.ProgressBar1.Visible = False
        '
        'duro02
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 396)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Command8)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command9)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.La400)
        Me.Controls.Add(Me.ProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "duro02"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MENU DE EMPRESAS"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
