Imports System
Imports System.Drawing.Imaging


Partial Public Class duro18
    Inherits System.Windows.Forms.Form
#Region "Declarations"

    Private prtSettings As Printing.PrinterSettings
    Private prtDoc As Printing.PrintDocument
    Private prtDoc2 As Printing.PrintDocument
    Private prtDoc3 As Printing.PrintDocument
    Private prtDoc4 As Printing.PrintDocument
    Private prtDoc5 As Printing.PrintDocument
    Private prtDoc6 As Printing.PrintDocument
    Private prtDoc7 As Printing.PrintDocument
    Private prtDoc8 As Printing.PrintDocument
    Private prtDoc9 As Printing.PrintDocument
    Private prtDoc10 As Printing.PrintDocument

    Private printFont As Font
    Private lineaActual As Integer

    Dim RC As Single
    Dim RC1 As Single
    Dim REG1 As String
    Dim FIKU As Double


    ''' <summary>
    ''' Declared Ansi, so both strings are converted to the system ANSI code page on the way in.
    ''' Characters that the code page cannot represent do not reach the DLL unchanged.
    ''' </summary>
    Private Declare Ansi Sub FastQRCode Lib "QRCodeLib.dll" (ByVal Texto As String, ByVal FileName As String)

    ''' <summary>
    ''' An Object return is marshaled as a VARIANT, so the native function has to return a VARIANT
    ''' for this declaration to hold.
    ''' </summary>
    Private Declare Ansi Function QRCodeLibVer Lib "QRCodeLib.dll" (ByVal version As Integer) As Object

#End Region

#Region " Controls Resizing Code "

    ' Array storing parameters for the controls.
    Private m_ControlPositions() As ControlPositionType

    ' The form's original size.
    Private m_FormWid As Single
    ''' <summary>
    ''' Together with m_FormWid, this is the reference size that current sizes are compared against
    ''' when rescaling the entries in m_ControlPositions.
    ''' </summary>
    Private m_FormHgt As Single

#End Region ' Controls Resizing Code
#Region " Windows Form Designer generated code "

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents List2 As System.Windows.Forms.ListBox
    Friend WithEvents La400 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even when disposing the components
        ' throws.
        Try
            ' When disposing is False, the call comes from the finalizer. Other managed objects
            ' may already be finalized then, so only the base class cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region


End Class
