' Designer-side half of a Windows Forms form that declares its list boxes and menu items, keeps
' three arrays of position records with stored form width and height, and imports the ANSI entry
' of the shell path helper PathIsDirectory.
Imports System.Data.OleDb
Imports ADODB
Imports System.Math
Imports System.Drawing.Printing
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method with a Handles clause on these fields receive their events.
    ''' </summary>
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents DatosDeLaEmpresaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These arrays stay Nothing until a ReDim sizes them.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1
    Private m2_ControlPositions() As ControlPositionType2
    ''' <summary>
    ''' Both Single fields start at 0 until assigned.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' The Declare string is marshalled as ANSI; the result is nonzero for a directory and 0
    ''' otherwise, so compare it with 0 rather than True.
    ''' </summary>
    Private Declare Function PathIsDirectory Lib "shlwapi.dll" _
         Alias "PathIsDirectoryA" (ByVal pszPath As String) As Integer

End Class
