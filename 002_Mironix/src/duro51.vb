' Declares the designer half of a Windows Forms window: its list boxes, label and progress bar,
' two entry points imported from the native QRCodeLib.dll, and fields for printer settings, ten
' print documents, a font and saved control positions with form width and height. The constructor
' builds the controls through InitializeComponent, and Dispose releases the designer's component
' container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if releasing the components throws.
        Try
            ' The disposing check skips managed cleanup when called from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents List2 As System.Windows.Forms.ListBox
    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents List3 As System.Windows.Forms.ListBox
    Friend WithEvents La400 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents List4 As System.Windows.Forms.ListBox

    ''' <summary>
    ''' The DLL loads on first call, so a missing library fails only then.
    ''' </summary>
    Private Declare Sub FastQRCode Lib "QRCodeLib.dll" (ByVal Texto As String, ByVal FileName As String)

    Private Declare Function QRCodeLibVer Lib "QRCodeLib.dll" (ByVal version As Integer)

    Private prtSettings As Printing.PrinterSettings
    Private prtDoc As System.Drawing.Printing.PrintDocument
    Private prtDoc2 As System.Drawing.Printing.PrintDocument
    Private prtDoc3 As System.Drawing.Printing.PrintDocument
    Private prtDoc4 As System.Drawing.Printing.PrintDocument
    Private prtDoc5 As System.Drawing.Printing.PrintDocument
    Private prtDoc6 As System.Drawing.Printing.PrintDocument
    Private prtDoc7 As Printing.PrintDocument
    Private prtDoc8 As Printing.PrintDocument
    Private prtDoc9 As Printing.PrintDocument
    Private prtDoc10 As System.Drawing.Printing.PrintDocument
    Private printFont As Font
    Private lineaActual As Integer
    Dim RC As Single
    Dim RC1 As Single
    Dim REG1 As String
    Dim FIKU As Double
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

End Class
