' A Windows Forms window that declares its controls, its printing objects and a large set of
' numeric fields, in a partial class marked as designer generated. The constructor runs
' InitializeComponent before anything else can use the controls. Dispose frees the components
' container only on an explicit dispose, then passes the call on to the base form. The private
' numeric and printing fields have no initial values, so they start at zero or Nothing.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro32
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are declared WithEvents so that handler methods can attach to them through Handles
    ''' clauses, and each one stays Nothing until InitializeComponent has run.
    ''' </summary>
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Command6 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents La400 As System.Windows.Forms.Label
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' These printing objects live at class level so that they persist between calls, and none of
    ''' them is created in this part of the class.
    ''' </summary>
    Dim prtSettings As System.Drawing.Printing.PrinterSettings
    Dim prtDoc As System.Drawing.Printing.PrintDocument
    Dim prtDoc1 As System.Drawing.Printing.PrintDocument
    Dim printFont As System.Drawing.Font
    Dim lineaActual As Integer

    ''' <summary>
    ''' A single As clause gives its type to every name in the list before it, so REC, RC, HH and
    ''' emp are all Single, not Variant or Object.
    ''' </summary>
    Dim REC, RC, HH, emp As Single
    Dim TIF As Double
    Dim dep As String
    Dim ANT As String
    Dim s, HULE As Single
    Dim P1, P2, P3, P4 As Double
    Dim TIN, PTU1, TPTU1 As Double
    Dim IDM1, TIDM1 As Double
    Dim TIN1 As Double
    Dim I4, I9, I6, I5 As Double
    Dim TING, TING1 As Double
    Dim TSAR, TSRE As Double
    ''' <summary>
    ''' The T, TD, G and GD groups mostly share the same numeric suffixes, which makes them parallel
    ''' sets of Double fields, and all of them start at 0 until assigned.
    ''' </summary>
    Dim D0T, T0, T2, T5, T1, T4, T6, T7, T8, T3 As Double
    Dim T10, T11, T12, T13, T14, T15 As Double
    Dim T20, T21, T22 As Double
    Dim TD0, TD2, TD5, TD1, TD4, TD6, TD7, TD8, TD3 As Double
    Dim TD10, TD11, TD12, TD13, TD14, TD141 As Double
    Dim TD15 As Double
    Dim TPS1A As Double
    Dim G0, G2, G5, G1, G4, G6, G7, G8, G3 As Double
    Dim G10, G11, G12, G13, G14, G15 As Double
    Dim G20, G21, G22 As Double
    Dim GD0, GD2, GD5, GD1, GD4, GD6, GD7, GD8, GD3 As Double
    Dim GD10, GD11, GD12, GD13, GD14, GD141 As Double
    Dim GD15 As Double
    Dim GPS1A As Double

    'Variables necesarias para autoajustar los controles. Contienen el tamaño
    'y la posición de los controles redimensionados a los tamaños originales.
    Private m_ControlPositions() As ControlPositionType

    'Variables necesarias para autoajustar los controles. Contienen el tamaño
    Dim m_FormWid As Single
    ''' <summary>
    ''' This field pairs with m_FormWid to hold a width and a height as Single values, and both are
    ''' 0 until something assigns them.
    ''' </summary>
    Dim m_FormHgt As Single

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The components container is released only when Disposing is True, so a call from
        ' finalization leaves managed objects untouched.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' This runs on both paths whatever the flag says, so the base form always gets to release
        ' its own resources.
        MyBase.Dispose(Disposing)
    End Sub
End Class
