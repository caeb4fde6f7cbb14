' Designer-side part of a Windows Forms form: the constructor runs InitializeComponent, and
' Dispose releases the component container before the base form. Its fields (a progress bar, two
' buttons, a label, printer settings, four print documents, a font and many numeric and string
' working values) are visible to every part of this partial class.
Imports System.Data.OleDb


Imports ADODB
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Drawing.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class duro39
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is disposed only when disposing is True and it exists, so a call with
            ' disposing False skips it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Calling the base Dispose in Finally still releases the form if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Command3 As Button
    Friend WithEvents Command8 As Button
    Friend WithEvents La400 As Label

    Private prtSettings As PrinterSettings
    Private prtDoc As PrintDocument

    Private prtDoc1 As PrintDocument
    Private prtDoc2 As PrintDocument
    Private prtDoc3 As PrintDocument
    Private printFont As Font
    ''' <summary>
    ''' Dim at class level makes these Private fields that every method of the class shares.
    ''' </summary>
    Dim REC, HH, HO, EMPE, FINAL As Single
    Dim CCT, FEI, FFE, PED, PED1, IND As String
    Dim RR As Single
    Dim TSUE, THEA, TGRA, TREAA, TDFEA, TCOMIA, TVAA, TPVAA, TAGA, TCOA, TPTUA, TPSA, TPS1A, TOTPEA, BOF As Double
    Dim TSDA, BOF1, TOTA, THERA, TDVDA, TINFA As Double
    Dim TFOAA, TFO1A, TPAA, TPAA1, TAUSA, TINGA, TICPA, TINMA, TSBU, TDE As Double
    Dim TTF, TINDEM, TIDM, TIDM1, TIDM2, TRUMO, THE1, THET, TIMPU1, TISR1A, TSUTQ, TISR2A As Double
    Dim TTIMPU1A, TTQUA As Double

    Dim ZZ, L, J, AA, y, BB, WW, H, DAA, UUA, E20, CUA, CUA1, M, MUN1, CCA, XX As Single
    Private lineaActual As Integer

    ''' <summary>
    ''' The array has no bounds here, so it stays Nothing until code sizes it with ReDim.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single
End Class
