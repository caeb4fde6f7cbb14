Partial Public Class duro29
    Inherits System.Windows.Forms.Form
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Text11 As System.Windows.Forms.TextBox
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Command10 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Button3 As System.Windows.Forms.Button
#Region "Controls Scaling "

    ' This procedure saves the form's current client area size
    ' and the positions, sizes, and font sizes of all of its controls.
    Private Sub SaveSizes()
        Dim i As Short
        Dim ctl As Control

        ' Save new locations.
        ReDim m_ControlPositions(0 To Me.Controls.Count)
        i = 1
        For Each ctl In Me.Controls
            ' Skip controls that do not have Left, Top, etc. Check this with on error resume next
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ' This procedure resizes the controls. It assumes that the
    ' form has not been resized (much) since the SaveSizes
    ' procedure saved the controls' sizes.
    Private Sub ResizeControls()
        Dim i As Short
        Dim ctl As Control
        Dim X_Scale As Single
        Dim Y_Scale As Single

        ' A minimized form has a near-zero client area, and scaling to it would collapse every
        ' control.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Get the form's current scale factors.
        X_Scale = Me.ClientRectangle.Width / m_FormWid
        Y_Scale = Me.ClientRectangle.Height / m_FormHgt

        ' Position the controls.
        i = 1
        For Each ctl In Me.Controls
            ' Skip controls that do not have Left, Top, etc. Check this with on error resume next
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = CInt(X_Scale * .Left_Renamed)
                ctl.Top = CInt(Y_Scale * .Top_Renamed)
                ctl.Width = CInt(X_Scale * .Width_Renamed)
                ' A ComboBox sets its own height from its font, so only its width is scaled.
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = CInt(Y_Scale * .Height_Renamed)
                End If

                ' AutoSize labels
                ' Selection controls(RadioButtons, Check - boxes)
                ' and  layout controls (GroupBox Panel)
                ' do not resize vertically(ie do not process changes to their Height property), except AutoSize
                ' Not sure putting this on error would help or not.. no harm in using the On Error
                ctl.Font = New Font(ctl.Font.Name, Y_Scale * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next ctl
    End Sub

    ' Make the controls grow and shrink as the form is resized.
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Call ResizeControls()
    End Sub
#End Region

    Private Sub Command10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command10.Click
        Dim Aviso As String
        ' The company code is the first field of MCIA.TXT in the current folder, and it selects
        ' which MOVNOM file is checked.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Aviso)
        FileClose(1)
        ' Random mode with 600-byte records creates the file when it is absent, so a new company
        ' file has length zero and lets printing go on.
        FileOpen(1, La400.Text & "MOVNOM" & Aviso & ".TXT", OpenMode.Random, , , 600)
        ' LOF divided by the record length is the number of records, e.g. 1200 bytes gives 2; any
        ' record left means a payroll batch is still unposted.
        If (LOF(1) / 600) <> 0 Then
            ' With no argument FileClose closes every open file, not just number 1.
            FileClose()
            MsgBox("Existe nomina en proceso.Favor de acumularla")
            Exit Sub
        End If
        FileClose()
        ' Output mode truncates RECORD1.TXT, so only the value written here remains as the report
        ' choice.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 5)
        FileClose(1)
        Call imprimir2()
    End Sub
End Class
