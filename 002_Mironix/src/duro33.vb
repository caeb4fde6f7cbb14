' Declares the controls and fields of a Windows Forms form: a progress bar, tooltip, labels and a
' print-preview dialog, plus printing state (settings, document, font, current line), Single and
' Double fields, and stored control positions with form width and height. The constructor only
' calls InitializeComponent, and Dispose releases the component container before handing over to
' the base form.
Imports System.Drawing.Printing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro33
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents La400 As System.Windows.Forms.Label

    Dim prtSettings As Printing.PrinterSettings
    Dim prtDoc As Printing.PrintDocument
    Dim printFont As Font
    Dim lineaActual As Integer
    Dim RC5 As Single
    Dim HO1 As Single
    Dim BUR As Single
    Dim TDOT1 As Double
    Dim TIMM1 As Double
    Dim TUTIL1 As Double
    Dim TRA1 As Double

    Private m_ControlPositions() As ControlPositionType

    Private m_FormWid As Single
    Private m_FormHgt As Single

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Skips the container when the call comes from finalization (disposing False) or when
            ' no container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form's cleanup still runs if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
