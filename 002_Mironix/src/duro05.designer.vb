Partial Class duro05
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public WithEvents EM As ToolStripMenuItem
    Public WithEvents nom3 As ToolStripMenuItem
    Public WithEvents nom9 As ToolStripMenuItem
    Public WithEvents nom8 As ToolStripMenuItem
    Public WithEvents nom10 As ToolStripMenuItem
    Public WithEvents nom7 As ToolStripMenuItem
    Public WithEvents MENU3 As ToolStripMenuItem
    Public WithEvents emp2 As ToolStripMenuItem
    Public WithEvents emp4 As ToolStripMenuItem
    Public WithEvents emp5 As ToolStripMenuItem
    Public WithEvents emp As ToolStripMenuItem
    Public WithEvents dep As ToolStripMenuItem
    Public WithEvents rep1 As ToolStripMenuItem
    Public WithEvents rep6 As ToolStripMenuItem
    Public WithEvents rep10 As ToolStripMenuItem
    Public WithEvents rep2 As ToolStripMenuItem
    Public WithEvents rep3 As ToolStripMenuItem
    Public WithEvents rep4 As ToolStripMenuItem
    Public WithEvents rep5 As ToolStripMenuItem
    Public WithEvents rep8 As ToolStripMenuItem
    Public WithEvents rep9 As ToolStripMenuItem
    Public WithEvents MENU1 As ToolStripMenuItem
    Public WithEvents uti2 As ToolStripMenuItem
    Public WithEvents uti16 As ToolStripMenuItem
    Public WithEvents uti14 As ToolStripMenuItem
    Public WithEvents uti15 As ToolStripMenuItem
    Public WithEvents uti4 As ToolStripMenuItem
    Public WithEvents uti6 As ToolStripMenuItem
    Public WithEvents uti8 As ToolStripMenuItem
    Public WithEvents uti13 As ToolStripMenuItem
    Public WithEvents MENU2 As ToolStripMenuItem
    Public WithEvents con15 As ToolStripMenuItem
    Public WithEvents con11 As ToolStripMenuItem
    Public WithEvents con10 As ToolStripMenuItem
    Public WithEvents con9 As ToolStripMenuItem
    Public WithEvents con5 As ToolStripMenuItem
    Public WithEvents con7 As ToolStripMenuItem
    Public WithEvents con8 As ToolStripMenuItem
    Public WithEvents con13 As ToolStripMenuItem
    Public WithEvents con14 As ToolStripMenuItem
    Public WithEvents con6 As ToolStripMenuItem
    Public WithEvents con20 As ToolStripMenuItem
    Public WithEvents con12 As ToolStripMenuItem
    Public WithEvents con3 As ToolStripMenuItem
    Public WithEvents con1 As ToolStripMenuItem
    Public WithEvents MainMenu1 As MenuStrip
End Class
