' Holds the state and lifetime code for a Windows Forms window. It declares the form's controls,
' printing objects and a large block of numeric and string fields kept for the life of each form
' instance. The constructor only calls InitializeComponent, and Dispose frees the components
' container before handing off to the base form.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports ADODB
Imports System.Data.OleDb
Imports System.ComponentModel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class duro54
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means any method declared with Handles on one of these controls is attached
    ''' automatically whenever the field is assigned a control.
    ''' </summary>
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents La400 As System.Windows.Forms.Label

    ''' <summary>
    ''' Printing state: settings, two print documents, a font and a current line counter. Each stays
    ''' Nothing or 0 until it is assigned.
    ''' </summary>
    Dim prtSettings As PrinterSettings
    Dim prtDoc As PrintDocument
    Dim prtDoc1 As PrintDocument
    Dim printFont As Font
    Dim lineaActual As Integer
    Dim R As Single
    Dim HO As Single
    Dim s As Single
    Dim LAVE As Single
    ''' <summary>
    ''' Dim at class level makes each of these a private field. The Double fields start at 0 and
    ''' keep their values between method calls until they are reset.
    ''' </summary>
    Dim D1 As Double
    Dim D2 As Double
    Dim D3 As Double
    Dim D4 As Double
    Dim T1 As Double
    Dim T2 As Double
    Dim T3 As Double
    Dim T4 As Double
    Dim T5 As Double
    Dim T6 As Double
    Dim T7 As Double
    Dim T8 As Double
    Dim T9 As Double
    Dim T10 As Double
    Dim T11 As Double
    Dim T12 As Double
    Dim T13 As Double
    Dim T14 As Double
    Dim T15 As Double
    Dim T16 As Double
    Dim T17 As Double
    Dim T18 As Double
    Dim T19 As Double
    Dim T20 As Double
    Dim T21 As Double
    Dim T22 As Double
    Dim T23 As Double
    Dim T24 As Double
    Dim T25 As Double
    Dim T26 As Double
    Dim T27 As Double
    Dim T28 As Double
    Dim T29 As Double
    Dim T30 As Double
    Dim T31 As Double
    Dim T32 As Double
    Dim T33 As Double
    Dim T34 As Double
    Dim T35 As Double
    Dim SALDOT As Double
    Dim TDIVA As Double
    Dim TDIVA1 As Double
    Dim TTDIVA As Double
    Dim TTDIVA1 As Double
    ''' <summary>
    ''' These String fields start as Nothing until they are assigned.
    ''' </summary>
    Dim SALDO43 As String
    Dim SALDOT43 As String
    Dim SALDO43A As String
    Dim T36 As Double
    Dim T37 As Double
    Dim T38 As Double
    Dim T39 As Double
    Dim T40 As Double
    Dim T41 As Double
    Dim T42 As Double
    Dim T43 As Double
    Dim T44 As Double
    Dim T45 As Double
    Dim T46 As Double
    Dim T47 As Double
    Dim T48 As Double
    Dim T49 As Double
    Dim THNOR As Double
    Dim THDOB As Double
    Dim THTRI As Double
    Dim NOVIT4 As Double

    ''' <summary>
    ''' This set repeats the names of the D, T, TH and NOVIT fields above with one extra D or T.
    ''' Each is a separate field that also starts at 0.
    ''' </summary>
    Dim DD1 As Double
    Dim DD2 As Double
    Dim DD3 As Double
    Dim DD4 As Double
    Dim TT1 As Double
    Dim TT2 As Double
    Dim TT3 As Double
    Dim TT4 As Double
    Dim TT5 As Double
    Dim TT6 As Double
    Dim TT7 As Double
    Dim TT8 As Double
    Dim TT9 As Double
    Dim TT10 As Double
    Dim TT11 As Double
    Dim TT12 As Double
    Dim TT13 As Double
    Dim TT14 As Double
    Dim TT15 As Double
    Dim TT16 As Double
    Dim TT17 As Double
    Dim TT18 As Double
    Dim TT19 As Double
    Dim TT20 As Double
    Dim TT21 As Double
    Dim TT22 As Double
    Dim TT23 As Double
    Dim TT24 As Double
    Dim TT25 As Double
    Dim TT26 As Double
    Dim TT27 As Double
    Dim TT28 As Double
    Dim TT29 As Double
    Dim TT30 As Double
    Dim TT31 As Double
    Dim TT32 As Double
    Dim TT33 As Double
    Dim TT34 As Double
    Dim TT35 As Double
    Dim TT36 As Double
    Dim TT37 As Double
    Dim TT38 As Double
    Dim TT39 As Double
    Dim TT40 As Double
    Dim TT41 As Double
    Dim TT42 As Double
    Dim TT43 As Double
    Dim TT44 As Double
    Dim TT45 As Double
    Dim TT46 As Double
    Dim TT47 As Double
    Dim TT48 As Double
    Dim TT49 As Double
    Dim TTHNOR As Double
    Dim TTHDOB As Double
    Dim TTHTRI As Double
    Dim NOVITT4 As Double
    Dim ANT As String
    ''' <summary>
    ''' The array stays Nothing until it is sized with ReDim or assigned. m_FormWid and m_FormHgt
    ''' start at 0.
    ''' </summary>
    Dim m_ControlPositions() As ControlPositionType
    Dim m_FormWid As Single
    Dim m_FormHgt As Single

    ''' <summary>
    ''' Any further setup added here belongs after InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws.
        Try
            ' Components are freed only on an explicit Dispose, where disposing is True, and only
            ' if the container exists. During finalization, managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
