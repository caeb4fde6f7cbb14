' Declares the designer half of a Windows Forms window: four buttons, a label and a progress bar,
' plus printing objects and many Single, Double and String fields that the rest of the class
' shares. The constructor builds the controls, and Dispose releases them when the form is closed.
Imports ADODB
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class duro36
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods in the other part of the partial class attach to these
    ''' controls with Handles clauses.
    ''' </summary>
    Friend WithEvents La400 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Command40 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Command3 As System.Windows.Forms.Button

    ''' <summary>
    ''' Declared with Dim at class level, so these are private fields; each stays Nothing until
    ''' assigned.
    ''' </summary>
    Dim prtSettings As PrinterSettings
    Dim prtDoc As PrintDocument
    Dim prtDoc1 As PrintDocument

    Dim printFont As Font
    Dim lineaActual As Integer

    Dim R, HO, s, LAVE As Single

    ''' <summary>
    ''' Double fields start at zero for each new form instance.
    ''' </summary>
    Dim D1, D2, D3, D4, RC1 As Double
    Dim T1, T2, T3, T4, T5, T6, T7, T8, T9, T10 As Double
    Dim T11, T12, T13, T14, T15, T16, T17, T18, T19, T20 As Double
    Dim T21, T22, T23, T24, T25, T26, T27, T28, T29, T30 As Double
    Dim T31, T32, T33, T34, T35 As Double
    Dim SALDOT, TDIVA, TDIVA1, TTDIVA, TTDIVA1 As Double
    Dim SALDO43, SALDOT43, SALDO43A As String
    Dim T36, T37, T38, T39 As Double
    Dim T40, T41, T42, T43 As Double
    Dim T44, T45, T46, T47 As Double
    Dim T48, T49 As Double
    Dim THNOR, THDOB, THTRI As Double
    Dim NOVIT4 As Double
    Dim DD1, DD2, DD3, DD4 As Double
    Dim TT1, TT2, TT3, TT4, TT5, TT6, TT7, TT8, TT9, TT10 As Double
    Dim TT11, TT12, TT13, TT14, TT15, TT16, TT17, TT18, TT19, TT20 As Double
    Dim TT21, TT22, TT23, TT24, TT25, TT26, TT27, TT28, TT29, TT30 As Double
    Dim TT31, TT32, TT33, TT34, TT35 As Double
    Dim TT36, TT37, TT38, TT39 As Double
    Dim TT40, TT41, TT42, TT43 As Double
    Dim TT44, TT45, TT46, TT47 As Double
    Dim TT48, TT49 As Double
    Dim TTHNOR, TTHDOB, TTHTRI As Double
    Dim NOVITT4 As Double
    Dim ANT As String

    ''' <summary>
    ''' The array stays Nothing until the code sizes it, so reading it before then throws.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' InitializeComponent must run first so the control fields are set before any handler uses
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from finalization, and the managed
            ' components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
