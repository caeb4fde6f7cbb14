Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports ADODB
Imports System.Runtime.InteropServices

Partial Public Class duro18
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador de Windows Forms "
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Option2 As System.Windows.Forms.RadioButton
	Public WithEvents Option1 As System.Windows.Forms.RadioButton
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Button1 As System.Windows.Forms.Button
	Public WithEvents Command12 As System.Windows.Forms.Button
	Public WithEvents Button3 As System.Windows.Forms.Button
	Public WithEvents Button4 As System.Windows.Forms.Button
	Public WithEvents Text11 As System.Windows.Forms.TextBox
	Public WithEvents Text10 As System.Windows.Forms.TextBox
	Public WithEvents Text9 As System.Windows.Forms.TextBox
	Public WithEvents Text8 As System.Windows.Forms.TextBox
	Public WithEvents Text7 As System.Windows.Forms.TextBox
	Public WithEvents Text6 As System.Windows.Forms.TextBox
	Public WithEvents Text5 As System.Windows.Forms.TextBox
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Text13 As System.Windows.Forms.TextBox
	Public WithEvents Text12 As System.Windows.Forms.TextBox
	Public WithEvents Command22 As System.Windows.Forms.Button
	Public WithEvents Command21 As System.Windows.Forms.Button
	Public WithEvents Command19 As System.Windows.Forms.Button
	Public WithEvents lblEstado As System.Windows.Forms.Label
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents PicResultado As System.Windows.Forms.PictureBox
	Public WithEvents PicOriginal As System.Windows.Forms.PictureBox
	Public WithEvents command17 As System.Windows.Forms.Button
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Command23 As System.Windows.Forms.Button
	Public WithEvents Command24 As System.Windows.Forms.Button
	Public WithEvents Command25 As System.Windows.Forms.Button
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents List3 As System.Windows.Forms.ListBox
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label22 As System.Windows.Forms.Label
	Public WithEvents ListBox2 As System.Windows.Forms.ListBox
#End Region 

    #Region "OnResize"

    '1. make 3 modifications to your form module:
    'a) first add these declarations to the top of your form module
    'these record the original size of the form and control,
    'and have one entry per control
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    'b) add the following function that records
    'the positions of all the controls when the form loads
    Private Sub SaveSizes()
        ' Slot 0 is never used. Entries 1 to Count pair with controls by their order in
        ' Me.Controls, so adding or removing a control after this runs misaligns every later
        ' entry. Only controls placed directly on the form are recorded.
        ReDim m_ControlPositions(0 To Me.Controls.Count)
        Dim i As Short = 1
        Dim c As Control
        For Each c In Me.Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = c.Left
                .Top_Renamed = c.Top
                .Width_Renamed = c.Width
                .Height_Renamed = c.Height
                ' The font is stored in points so that ResizeControls can scale it from this base
                ' size.
                .FontSize = c.Font.SizeInPoints
                On Error GoTo 0
            End With
            ' This advances even when a property read fails, so the next control still gets its
            ' own slot.
            i = i + 1
        Next
        'record size of main form
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    'c) finally add this function to do the actual resizing
    Private Sub ResizeControls()
        ' A minimized form has a zero-sized client area, so the ratios would be zero and every
        ' control and font would shrink to nothing.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        Dim i As Short
        Dim c As Control
        Dim sngXRatio As Single
        Dim sngYRatio As Single
        ' Ratios are always taken against the saved size, so repeated resizes never compound
        ' rounding. For example, a width going from 800 to 1000 gives 1.25, and a saved Left of
        ' 100 becomes 125.
        sngXRatio = CSng(Me.ClientRectangle.Width / m_FormWid) 'ratio of current form size to original size
        sngYRatio = CSng(Me.ClientRectangle.Height / m_FormHgt)
        i = 1
        ' This loop walks Me.Controls in the same order SaveSizes did, which is what keeps each
        ' control paired with its slot.
        For Each c In Me.Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                'reposition the controls...
                c.Left = CInt(sngXRatio * .Left_Renamed)
                c.Top = CInt(sngYRatio * .Top_Renamed)
                c.Width = CInt(sngXRatio * .Width_Renamed)
                'comboboxes ignore change in height - fundamental limitation -
                'unless you choose to handle every drop down event
                'and do thunking, which I chose not to do
                If Not TypeOf c Is System.Windows.Forms.ComboBox Then
                    ' Combo boxes are skipped because they keep their own height.
                    c.Height = CInt(sngYRatio * .Height_Renamed)
                End If
                'resize the font
                'using same ratio as
                'for the control itself
                Dim oldFont As Font = c.Font
                c.Font = New Font(oldFont.Name, sngYRatio * .FontSize, oldFont.Style, oldFont.Unit)
                If c.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then
                    oldFont.Dispose()
                End If
                ' The font follows the vertical ratio only. For example, an 8 pt font on a form
                ' going from 400 to 600 high becomes 12 pt.
                On Error GoTo 0
            End With
            i = i + 1
        Next
    End Sub

    'd) Finally, you simply call the saveSizes function in the form load event and
    'call the resizeControls function in the form resize event
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' This runs on every size change, including maximize and restore.
        ResizeControls()
    End Sub

    #End Region

    #Region "Modulo de envio y configuracion de emails"

    '' Clase para envio de mails
    Private WithEvents oMail As clsCDOmail

    #End Region

End Class
