Imports System.Drawing.Text
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class duro21
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents La400 As Label

    ' Variables related to resizing form objects
    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1
    Private m2_ControlPositions() As ControlPositionType2
    ''' <summary>
    ''' The form size is kept so later control positions can be scaled against it when the window is
    ''' resized.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' Controls are Nothing until InitializeComponent runs, so no control position can be read
    ''' before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base cleanup run even if disposing the components throws.
        Try
            ' When called with disposing False, only the base cleanup runs and the components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
