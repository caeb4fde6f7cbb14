' Records a layout snapshot for the duro15 form so the controls' original geometry is kept for
' later use. The snapshot covers the form's own controls and those on four tab pages. SaveSizes
' walks each control collection in turn and stores every control's left, top, width, height and
' font point size. Each collection gets its own array, and a control's slot is its position in
' that collection counted from 1. The method finishes by storing the form's client width and
' height as the baseline those values belong to.
Partial Class duro15
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WithEvents fields are the form's text boxes, labels, list, combo box and tab pages; the
    ''' resize arrays below cover only the collections named in SaveSizes.
    ''' </summary>
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text38 As System.Windows.Forms.TextBox
    Public WithEvents Text39 As System.Windows.Forms.TextBox
    Public WithEvents Text42 As System.Windows.Forms.TextBox


    Public WithEvents Text48 As System.Windows.Forms.TextBox
    Public WithEvents Text14 As System.Windows.Forms.TextBox
    Public WithEvents Text26 As System.Windows.Forms.TextBox
    Public WithEvents Text17 As System.Windows.Forms.TextBox
    Public WithEvents Text16 As System.Windows.Forms.TextBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Text15 As System.Windows.Forms.TextBox
    Public WithEvents Text43 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Label66 As System.Windows.Forms.Label
    Public WithEvents Label67 As System.Windows.Forms.Label
    Public WithEvents Label68 As System.Windows.Forms.Label
    Public WithEvents Label69 As System.Windows.Forms.Label

    Public WithEvents Text40 As System.Windows.Forms.TextBox

    Public WithEvents Text41 As System.Windows.Forms.TextBox

    Public WithEvents TabPage1 As System.Windows.Forms.TabPage


    Public WithEvents List1 As ListBox
    Public WithEvents Label70 As System.Windows.Forms.Label
    Public WithEvents text44 As System.Windows.Forms.TextBox
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox

    Public WithEvents Text49 As System.Windows.Forms.TextBox
    Public WithEvents Label71 As System.Windows.Forms.Label
    Public WithEvents Label72 As System.Windows.Forms.Label
    Public WithEvents Label73 As System.Windows.Forms.Label
    Public WithEvents Text50 As System.Windows.Forms.TextBox
    Public WithEvents Text51 As System.Windows.Forms.TextBox
    Public WithEvents Text52 As System.Windows.Forms.TextBox
    Public WithEvents Text55 As System.Windows.Forms.TextBox
    Public WithEvents Text54 As System.Windows.Forms.TextBox
    Public WithEvents Label76 As System.Windows.Forms.Label
    Public WithEvents Label75 As System.Windows.Forms.Label
    Public WithEvents Label74 As System.Windows.Forms.Label
    Public WithEvents Text53 As System.Windows.Forms.TextBox


    ''' <summary>
    ''' Must run after the controls are placed, because it copies their current geometry; calling it
    ''' again overwrites the earlier snapshot.
    ''' </summary>
    Private Sub SaveSizes()
        ' Each array gets Count + 1 slots (0 To Count) while filling starts at 1, so slot 0 stays
        ' unused. For example, 3 controls give slots 0–3, and entries land in 1, 2 and 3.
        ReDim m_ControlPositions(0 To Controls.Count)
        ReDim m1_ControlPositions(0 To _SSTab1_TabPage0.Controls.Count)
        ReDim m2_ControlPositions(0 To _SSTab1_TabPage1.Controls.Count)
        ReDim m3_ControlPositions(0 To _SSTab1_TabPage2.Controls.Count)
        ReDim m4_ControlPositions(0 To TabPage1.Controls.Count)
        Dim CtlNdx As Short
        Dim ctl As Control

        ' The index counts items in the order For Each returns them, so code reading an entry back
        ' must walk the same collection in the same order to match it to its control.
        CtlNdx = 1
        For Each ctl In Controls
            ' With Resume Next, a property that raises an error is skipped and that field keeps
            ' its default of 0, while the loop carries on with the next control.
            On Error Resume Next
            With m_ControlPositions(CtlNdx)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
            End With
            ' Error trapping is switched off again after each control, so faults outside these
            ' copies still surface.
            On Error GoTo 0
            CtlNdx = CtlNdx + 1
        Next ctl
        ' The index restarts at 1 for every collection, because each tab page writes into its own
        ' array.
        CtlNdx = 1
        ' Only controls directly on the page are listed here; controls nested inside containers on
        ' the page are not recorded.
        For Each ctl In _SSTab1_TabPage0.Controls
            On Error Resume Next
            With m1_ControlPositions(CtlNdx)
                On Error Resume Next
                .Left_Renamed1 = ctl.Left
                .Top_Renamed1 = ctl.Top
                .Width_Renamed1 = ctl.Width
                .Height_Renamed1 = ctl.Height
                .FontSize1 = ctl.Font.SizeInPoints

            End With
            On Error GoTo 0

            CtlNdx = CtlNdx + 1
        Next ctl

        CtlNdx = 1
        For Each ctl In _SSTab1_TabPage1.Controls
            On Error Resume Next
            With m2_ControlPositions(CtlNdx)
                On Error Resume Next
                .Left_Renamed2 = ctl.Left
                .Top_Renamed2 = ctl.Top
                .Width_Renamed2 = ctl.Width
                .Height_Renamed2 = ctl.Height
                .FontSize2 = ctl.Font.SizeInPoints

            End With
            On Error GoTo 0

            CtlNdx = CtlNdx + 1
        Next ctl
        CtlNdx = 1
        For Each ctl In _SSTab1_TabPage2.Controls
            On Error Resume Next
            With m3_ControlPositions(CtlNdx)
                On Error Resume Next
                .Left_Renamed3 = ctl.Left
                .Top_Renamed3 = ctl.Top
                .Width_Renamed3 = ctl.Width
                .Height_Renamed3 = ctl.Height
                .FontSize3 = ctl.Font.SizeInPoints

            End With
            On Error GoTo 0

            CtlNdx = CtlNdx + 1
        Next ctl
        CtlNdx = 1
        For Each ctl In TabPage1.Controls
            On Error Resume Next
            With m4_ControlPositions(CtlNdx)
                On Error Resume Next
                .Left_Renamed4 = ctl.Left
                .Top_Renamed4 = ctl.Top
                .Width_Renamed4 = ctl.Width
                .Height_Renamed4 = ctl.Height
                .FontSize4 = ctl.Font.SizeInPoints

            End With
            On Error GoTo 0

            CtlNdx = CtlNdx + 1
        Next ctl
20:
        ' The client area, not the outer window size, is saved, so later ratios exclude the border
        ' and title bar.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub
End Class
