' A Windows Forms window with a progress bar, a tooltip and a label, plus printing objects and
' many numeric and string fields; the constructor builds the controls through InitializeComponent,
' and Dispose releases the designer's component container before the base form cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents La400 As System.Windows.Forms.Label

    ''' <summary>
    ''' These printing objects are declared without New, so each stays Nothing until it is assigned.
    ''' </summary>
    Dim prtSettings As System.Drawing.Printing.PrinterSettings
    Dim prtDoc As System.Drawing.Printing.PrintDocument
    Dim prtDoc1 As System.Drawing.Printing.PrintDocument
    Dim printFont As System.Drawing.Font
    Dim lineaActual As Integer
    Private RC As Single
    Private HO As Single
    Private emp As Single
    Private s As Single
    Dim LAVE As Single
    Dim G42, T42 As Double
    Dim D0T As Double
    Dim dep, ANT As String
    Dim TIN As Double
    Dim TIN1 As Double
    Dim IDM1 As Double
    Dim PTU1 As Double
    Dim TPTU1 As Double
    Dim TING As Double
    Dim TING1 As Double
    Dim TIDM1 As Double
    Dim TSRE As Double
    Dim TSAR As Double
    Dim P3 As Double
    Dim P4 As Double
    Dim G0 As Double, G1 As Double, G2 As Double, G3 As Double, G4 As Double, G5 As Double, G6 As Double, G7 As Double, G8 As Double, G9 As Double, G10 As Double, G11 As Double, G12 As Double, G13 As Double, G14 As Double, G15 As Double, G16 As Double, G17 As Double, G18 As Double, G19 As Double, G20 As Double, G141 As Double, G142 As Double
    Dim T0 As Double, T1 As Double, T2 As Double, T3 As Double, T4 As Double, T5 As Double, T6 As Double, T7 As Double, T8 As Double, T9 As Double, T10 As Double, T11 As Double, T12 As Double, T13 As Double, T14 As Double, T15 As Double, T16 As Double, T17 As Double, T18 As Double, T19 As Double, T20 As Double, T141 As Double, T142 As Double

    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' InitializeComponent must run first, because the WithEvents control fields stay Nothing until
    ''' it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form's Dispose still runs even if disposing the components
        ' throws.
        Try
            ' components is Nothing when no container was created, and disposing is False on the
            ' finalizer path, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
