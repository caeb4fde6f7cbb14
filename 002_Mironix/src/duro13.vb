' A form holding several tab pages and their input controls. SaveSizes snapshots the left, top,
' width, height and font size of the form's direct children and of each tab page's children into
' one array per container. It also records the form's client size. Each record is paired with its
' control only by the collection's enumeration order, so these snapshots match the layout only
' while no control is added, removed or reordered after the call.
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets event handlers attach to these controls with Handles clauses; each is a
    ''' public field, so other code can reach it directly.
    ''' </summary>
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Text65 As System.Windows.Forms.TextBox
    Public WithEvents Text63 As System.Windows.Forms.TextBox
    Public WithEvents Label69 As System.Windows.Forms.Label
    ''' <summary>
    ''' TabPage1 is a different page from _SSTab1_TabPage1 and gets its own array,
    ''' m5_ControlPositions.
    ''' </summary>
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Label71 As System.Windows.Forms.Label
    Public WithEvents Label72 As System.Windows.Forms.Label
    Public WithEvents Label73 As System.Windows.Forms.Label
    Public WithEvents Text66 As System.Windows.Forms.TextBox
    Public WithEvents Text67 As System.Windows.Forms.TextBox
    Public WithEvents Text69 As System.Windows.Forms.TextBox
    Public WithEvents Label75 As System.Windows.Forms.Label
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Combo5 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Combo6 As System.Windows.Forms.ComboBox
    Public WithEvents Label74 As System.Windows.Forms.Label
    Public WithEvents Label76 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Text70 As System.Windows.Forms.TextBox
    Public WithEvents Label77 As System.Windows.Forms.Label
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Label78 As System.Windows.Forms.Label
    Public WithEvents Text71 As System.Windows.Forms.TextBox
    Public WithEvents Text72 As System.Windows.Forms.TextBox
    Public WithEvents Text73 As System.Windows.Forms.TextBox
    Public WithEvents Label79 As System.Windows.Forms.Label
    Public WithEvents Label80 As System.Windows.Forms.Label
    Public WithEvents Text74 As System.Windows.Forms.TextBox
    Public WithEvents Label81 As System.Windows.Forms.Label

    Private Sub SaveSizes()
        Dim ctl As Control
        Dim i As Short

        ' ReDim without Preserve discards any earlier snapshot. Bounds 0 To Count give Count+1
        ' slots while the loops fill from index 1, so slot 0 stays empty: 5 controls give indices
        ' 0..5, filled 1..5.
        ReDim m_ControlPositions(0 To Me.Controls.Count)
        ReDim m1_ControlPositions(0 To _SSTab1_TabPage0.Controls.Count)
        ReDim m2_ControlPositions(0 To _SSTab1_TabPage1.Controls.Count)
        ReDim m3_ControlPositions(0 To _SSTab1_TabPage2.Controls.Count)
        ReDim m4_ControlPositions(0 To _SSTab1_TabPage3.Controls.Count)
        ReDim m5_ControlPositions(0 To TabPage1.Controls.Count)

        i = 1
        ' Me.Controls holds only the form's direct children, so controls placed on the tab pages
        ' are not reached here and are recorded by the loops below.
        For Each ctl In Me.Controls
            ' With resume-next active, any failing read is skipped and leaves that field at its
            ' default of zero while the loop carries on.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                ' SizeInPoints stores the font size in points whatever unit the font was created
                ' with.
                .FontSize = ctl.Font.SizeInPoints
                ' Turning error handling back to the default after each record means only these
                ' assignments are shielded; a fault in the loop bookkeeping still raises.
                On Error GoTo 0
            End With

            ' i is a Short, so a container with more than 32767 controls would overflow here.
            i = i + 1
        Next
        i = 1
        ' Each container's loop restarts i at 1, so its indices line up with its own array rather
        ' than continuing from the form's count.
        For Each ctl In _SSTab1_TabPage0.Controls
            On Error Resume Next
            With m1_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed1 = ctl.Left
                .Top_Renamed1 = ctl.Top
                .Width_Renamed1 = ctl.Width
                .Height_Renamed1 = ctl.Height
                .FontSize1 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next
        i = 1
        For Each ctl In _SSTab1_TabPage1.Controls
            On Error Resume Next
            With m2_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed2 = ctl.Left
                .Top_Renamed2 = ctl.Top
                .Width_Renamed2 = ctl.Width
                .Height_Renamed2 = ctl.Height
                .FontSize2 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next
        i = 1
        For Each ctl In _SSTab1_TabPage2.Controls
            On Error Resume Next
            With m3_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed3 = ctl.Left
                .Top_Renamed3 = ctl.Top
                .Width_Renamed3 = ctl.Width
                .Height_Renamed3 = ctl.Height
                .FontSize3 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next
        i = 1
        For Each ctl In _SSTab1_TabPage3.Controls
            On Error Resume Next
            With m4_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed4 = ctl.Left
                .Top_Renamed4 = ctl.Top
                .Width_Renamed4 = ctl.Width
                .Height_Renamed4 = ctl.Height
                .FontSize4 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next
        i = 1
        ' This is the last container recorded before the form size.
        For Each ctl In TabPage1.Controls
            On Error Resume Next
            With m5_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed5 = ctl.Left
                .Top_Renamed5 = ctl.Top
                .Width_Renamed5 = ctl.Width
                .Height_Renamed5 = ctl.Height
                .FontSize5 = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next

20:
        ' ClientRectangle excludes the border and title bar, so these are the inner width and
        ' height at the moment the snapshot was taken.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height

    End Sub
End Class
