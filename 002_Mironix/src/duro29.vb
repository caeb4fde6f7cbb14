' Designer-side half of a Windows Forms window: it declares the form's controls, printing objects
' and numeric fields, builds the form in the constructor, and on disposal releases its component
' container before handing off to the base form.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System
Imports System.Drawing.printing
Imports System.Drawing
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro29
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs even if releasing the
        ' container throws.
        Try
            ' Only an explicit Dispose call (disposing True) releases the container, and only if
            ' one was ever created; finalizer cleanup leaves managed components alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents La400 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    Private prtSettings As PrinterSettings
    Private prtDoc As PrintDocument
    Private prtDoc1 As PrintDocument
    Private printFont As Font
    Private lineaActual As Integer

    Private RC As Single
    Private HO As Single

    Private IAG As Double
    Private IAE As Double

    Private XE1 As Double
    Private XE2 As Double
    Private XE3 As Double
    Private XE4 As Double
    Private XE5 As Double
    Private XE6 As Double
    Private XE7 As Double
    Private XE8 As Double

    Private TIAG As Double
    Private TIAE As Double

    Private TXE1 As Double
    Private TXE2 As Double
    Private TXE3 As Double
    Private TXE4 As Double
    Private TXE5 As Double
    Private TXE6 As Double
    Private TXE7 As Double
    Private TXE8 As Double

    Private TM1 As Double
    Private TM2 As Double
    Private TM3 As Double
    ' This array will hold the information
    ' about each control.
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' Control fields stay Nothing until assigned, so InitializeComponent runs first here, before
    ''' anything uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
