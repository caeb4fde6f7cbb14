' Declares a Windows Forms form class that holds designer-generated control fields: many labels,
' seven buttons, a progress bar and a tooltip, plus five arrays of position records and two Single
' values.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class duro15
#Disable Warning IDE1006 ' Naming Styles
    Inherits System.Windows.Forms.Form
#Enable Warning IDE1006 ' Naming Styles


    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is declared WithEvents, so any method whose Handles clause names it
    ''' receives that control's events, and assigning a new control to the field moves those
    ''' handlers onto the new control.
    ''' </summary>
    Friend WithEvents Label65 As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents Label61 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label64 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Command11 As Button
    Friend WithEvents Command9 As Button
    Friend WithEvents Command8 As Button
    Friend WithEvents Command7 As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Command40 As Button
    Friend WithEvents Command5 As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    ''' <summary>
    ''' One ToolTip component can supply hover text for many controls, each set through its
    ''' SetToolTip method.
    ''' </summary>
    Friend WithEvents ToolTip1 As ToolTip
    ''' <summary>
    ''' Visual Basic identifiers ignore case, so COMMAND2 is the same name as Command2, and no
    ''' second field of that name can be added.
    ''' </summary>
    Friend WithEvents COMMAND2 As Button
    Friend WithEvents La400 As Label

    ''' <summary>
    ''' These arrays are declared without bounds, so each stays Nothing until it is ReDim'd or
    ''' assigned, and indexing it or reading its Length before then throws NullReferenceException.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    Private m1_ControlPositions() As ControlPositionType1
    Private m2_ControlPositions() As ControlPositionType2
    Private m3_ControlPositions() As ControlPositionType3
    Private m4_ControlPositions() As ControlPositionType4
    ''' <summary>
    ''' A Single field is 0 until assigned, so dividing by it first gives Infinity or NaN rather
    ''' than an exception.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

End Class
