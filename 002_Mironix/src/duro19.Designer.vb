<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro19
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
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Command40 As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text4 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Command7 = New System.Windows.Forms.Button()
        Me.Command40 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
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
        Me.Label1.Text = "Fecha de la Nomina (ddmmaa)"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(204, 8)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(90, 22)
        Me.Text1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Departamento (00 = todos)"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(204, 36)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(90, 22)
        Me.Text2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(190, 22)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Dias de Vacaciones"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(204, 64)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(90, 22)
        Me.Text3.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(190, 22)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Clave del Trabajador"
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(204, 92)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(90, 22)
        Me.Text4.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(190, 22)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Salario Promedio (S/N)"
        '
        'Combo1
        '
        Me.Combo1.Location = New System.Drawing.Point(204, 120)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(50, 22)
        Me.Combo1.TabIndex = 9
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(8, 148)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(110, 26)
        Me.Command1.TabIndex = 10
        Me.Command1.Text = "&Imprimir"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(124, 148)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 26)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "&Pantalla"
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(240, 148)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(110, 26)
        Me.Command7.TabIndex = 12
        Me.Command7.Text = "&Trabajadores"
        '
        'Command40
        '
        Me.Command40.Location = New System.Drawing.Point(356, 148)
        Me.Command40.Name = "Command40"
        Me.Command40.Size = New System.Drawing.Size(110, 26)
        Me.Command40.TabIndex = 13
        Me.Command40.Text = "&Calculadora"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(784, 148)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(110, 26)
        Me.Command2.TabIndex = 19
        Me.Command2.Text = "&Salir"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(472, 148)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 22)
        Me.Label5.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(628, 148)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 22)
        Me.Label6.TabIndex = 15
        '
        'List1
        '
        Me.List1.Location = New System.Drawing.Point(8, 180)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(760, 200)
        Me.List1.TabIndex = 16
        Me.List1.Font = New System.Drawing.Font("Courier New", 8.0!)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 386)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(760, 16)
        Me.ProgressBar1.TabIndex = 17
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(774, 386)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(150, 22)
        Me.La400.TabIndex = 18
        Me.La400.Visible = False
        '
        'duro19
        '
        Me.ClientSize = New System.Drawing.Size(934, 418)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command40)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.La400)
        Me.Name = "duro19"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nomina de Vacaciones global"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
