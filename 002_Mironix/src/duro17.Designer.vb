<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro17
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command7 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command8 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents La400 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command7 = New System.Windows.Forms.Button
        Me.Command6 = New System.Windows.Forms.Button
        Me.Command8 = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.La400 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(18, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 17)
        Me.Label1.Text = "Numero de Departamento (00=Todos):"
        Me.Controls.Add(Me.Label1)
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(280, 18)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(40, 22)
        Me.Controls.Add(Me.Text1)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(18, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(250, 17)
        Me.Label2.Text = "Indice:"
        Me.Controls.Add(Me.Label2)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(280, 46)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(40, 22)
        Me.Controls.Add(Me.Text2)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(18, 84)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(200, 30)
        Me.Command1.Text = "&Imprimir Nomina"
        Me.Controls.Add(Me.Command1)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(224, 84)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(200, 30)
        Me.Command2.Text = "&Recibos y Timbrado"
        Me.Controls.Add(Me.Command2)
        '
        'Command7
        '
        Me.Command7.Location = New System.Drawing.Point(18, 120)
        Me.Command7.Name = "Command7"
        Me.Command7.Size = New System.Drawing.Size(200, 30)
        Me.Command7.Text = "Archivo para &Banco"
        Me.Controls.Add(Me.Command7)
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(224, 120)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(200, 30)
        Me.Command6.Text = "ISR &Mensual"
        Me.Controls.Add(Me.Command6)
        '
        'Command8
        '
        Me.Command8.Location = New System.Drawing.Point(18, 156)
        Me.Command8.Name = "Command8"
        Me.Command8.Size = New System.Drawing.Size(200, 30)
        Me.Command8.Text = "Carta de &Finiquito"
        Me.Controls.Add(Me.Command8)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(18, 84)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(200, 30)
        Me.Command3.Text = "&Acumular Nomina"
        Me.Controls.Add(Me.Command3)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(224, 156)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(200, 30)
        Me.Command4.Text = "&Salir"
        Me.Controls.Add(Me.Command4)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 196)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(440, 16)
        Me.ProgressBar1.Visible = False
        Me.Controls.Add(Me.ProgressBar1)
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(18, 196)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(60, 17)
        Me.La400.Text = "Label5"
        Me.La400.Visible = False
        Me.Controls.Add(Me.La400)
        '
        'duro17
        '
        Me.ClientSize = New System.Drawing.Size(440, 214)
        Me.CancelButton = Me.Command4
        Me.Name = "duro17"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nomina en Proceso"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
