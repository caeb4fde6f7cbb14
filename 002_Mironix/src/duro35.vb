Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class duro35
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents La400 As Label

    Dim prtSettings As PrinterSettings
    Dim prtDoc As PrintDocument
    Dim printFont As Font
    Dim lineaActual As Integer

    ' Position information for the controls.
    Private m_ControlPositions() As ControlPositionType

    ' The form's height and width at design time.
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' The control fields above are declared without New and stay Nothing until InitializeComponent
    ''' assigns them, so nothing may use them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects must not be touched, so components is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is always disposed, even when disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
