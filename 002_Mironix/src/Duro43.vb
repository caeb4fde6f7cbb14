' Designer half of the duro43 form: the constructor builds the controls through
' InitializeComponent, Dispose releases the component container before the base form, and the
' fields hold printing objects, many numeric values and stored form and control dimensions.
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call, when disposing is True,
            ' and only if a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents La400 As Label
    Friend WithEvents Text1 As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Command7 As Button
    Friend WithEvents ProgressBar1 As ProgressBar

    ''' <summary>
    ''' These printing objects are declared without instances, so each is Nothing until assigned.
    ''' </summary>
    Dim prtSettings As PrinterSettings
    Dim prtDoc As PrintDocument
    Dim prtDoc1 As PrintDocument
    Dim printFont As Font
    Dim lineaActual As Integer
    Dim RC, HO, emp, s, LAVE As Single
    Dim G42, T42, D0T As Double
    Dim dep, ANT As String
    Dim TIN, TIN1, IDM1, PTU1, TPTU1, TING, TING1, TIDM1, TSRE, TSAR, P3, P4 As Double
    Dim G0, G1, G2, G3, G4, G5, G6, G7, G8, G9, G10, G11, G12, G13, G14, G15, G16, G17, G18, G19, G20, G141, G142 As Double
    Dim T0, T1, T2, T3, T4, T5, T6, T7, T8, T9, T10, T11, T12, T13, T14, T15, T16, T17, T18, T19, T20, T141, T142 As Double
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

End Class
