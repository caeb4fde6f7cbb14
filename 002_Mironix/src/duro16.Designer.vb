<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro16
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
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Text5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Text6 As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents La400 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command5 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.La400 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(18, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 17)
        Me.Label1.Text = "Fecha Inicial de la Nomina (ddmmaa):"
        Me.Controls.Add(Me.Label1)
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(280, 18)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(70, 22)
        Me.Controls.Add(Me.Text1)
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(356, 18)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(30, 22)
        Me.Command3.Text = "<"
        Me.Controls.Add(Me.Command3)
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(390, 18)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(30, 22)
        Me.Command4.Text = ">"
        Me.Controls.Add(Me.Command4)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(18, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(260, 17)
        Me.Label2.Text = "Fecha Final de la Nomina (ddmmaa):"
        Me.Controls.Add(Me.Label2)
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(280, 46)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(70, 22)
        Me.Controls.Add(Me.Text2)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(18, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(260, 17)
        Me.Label3.Text = "Numero de Grupo:"
        Me.Controls.Add(Me.Label3)
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(280, 74)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(40, 22)
        Me.Controls.Add(Me.Text3)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(18, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(260, 17)
        Me.Label4.Text = "Numero de Departamento:"
        Me.Controls.Add(Me.Label4)
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(280, 102)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(40, 22)
        Me.Controls.Add(Me.Text4)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(18, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(260, 17)
        Me.Label5.Text = "Indice:"
        Me.Controls.Add(Me.Label5)
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(280, 130)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(40, 22)
        Me.Controls.Add(Me.Text5)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(18, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(260, 17)
        Me.Label6.Text = "Dias Trabajados:"
        Me.Controls.Add(Me.Label6)
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(280, 158)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(60, 22)
        Me.Controls.Add(Me.Text6)
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(18, 196)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(150, 30)
        Me.Command1.Text = "&Hacer Nomina"
        Me.Controls.Add(Me.Command1)
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(176, 196)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(120, 30)
        Me.Command2.Text = "&Importar"
        Me.Controls.Add(Me.Command2)
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(304, 196)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(116, 30)
        Me.Command5.Text = "&Salir"
        Me.Controls.Add(Me.Command5)
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 236)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(440, 16)
        Me.ProgressBar1.Visible = False
        Me.Controls.Add(Me.ProgressBar1)
        '
        'La400
        '
        Me.La400.Location = New System.Drawing.Point(18, 236)
        Me.La400.Name = "La400"
        Me.La400.Size = New System.Drawing.Size(60, 17)
        Me.La400.Text = "Label5"
        Me.La400.Visible = False
        Me.Controls.Add(Me.La400)
        '
        'duro16
        '
        Me.ClientSize = New System.Drawing.Size(440, 254)
        Me.CancelButton = Me.Command5
        Me.Name = "duro16"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hacer Nominas Automaticas"
        Me.ToolTip1.SetToolTip(Me.Command1, "Antes de usar esta opcion debe hacer los cambios fijos en mantenimiento a empleados.")
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
