' Lets the form's controls grow and shrink with the window. SaveSizes records each control's
' position, size and font size, plus the form's client width and height, into the shared fields
' m_ControlPositions, m_FormWid and m_FormHgt. On every Resize event, ResizeControls scales those
' saved values by the ratio of the current client size to the saved one. SaveSizes must have run
' before any resize. Both methods pair saved entries with controls purely by the order of
' Me.Controls.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador de Windows Forms "
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents PicResultado As System.Windows.Forms.PictureBox
    Public WithEvents PicOriginal As System.Windows.Forms.PictureBox
    Public WithEvents Command21 As System.Windows.Forms.Button
    Public WithEvents Command19 As System.Windows.Forms.Button
    Public WithEvents lblEstado As System.Windows.Forms.Label
    Public WithEvents Text13 As System.Windows.Forms.TextBox
    Public WithEvents Text12 As System.Windows.Forms.TextBox
    Public WithEvents Text11 As System.Windows.Forms.TextBox
    Public WithEvents Text10 As System.Windows.Forms.TextBox
    Public WithEvents Text9 As System.Windows.Forms.TextBox
    Public WithEvents Text8 As System.Windows.Forms.TextBox
    Public WithEvents Text7 As System.Windows.Forms.TextBox
    Public WithEvents Text6 As System.Windows.Forms.TextBox
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Button4 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Public WithEvents Command12 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Option2 As System.Windows.Forms.RadioButton
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Option1 As System.Windows.Forms.RadioButton
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Text14 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents command17 As System.Windows.Forms.Button
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Command23 As System.Windows.Forms.Button
    Public WithEvents Command24 As System.Windows.Forms.Button
    Public WithEvents Command25 As System.Windows.Forms.Button
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents ListBox2 As System.Windows.Forms.ListBox
#End Region

    'Redimensionable
    Private Sub SaveSizes()
        Dim I As Short
        Dim Ctl As Control

        ' ReDim to Controls.Count gives indices 0 to Count, and the loop fills from 1, so slot 0
        ' stays unused. Entries match controls only by enumeration order, so adding, removing or
        ' reordering controls after this call misaligns ResizeControls.
        ReDim m_ControlPositions(Me.Controls.Count)
        I = 1
        For Each Ctl In Me.Controls
            ' Under Resume Next, a property that throws skips only its own assignment, so that
            ' field keeps whatever value it had before.
            On Error Resume Next        'Not all controls have all these properties
            With m_ControlPositions(I)
                .Left_Renamed = Ctl.Left
                .Top_Renamed = Ctl.Top
                .Width_Renamed = Ctl.Width
                .Height_Renamed = Ctl.Height
                .FontSize = Ctl.Font.SizeInPoints
            End With
            On Error GoTo 0
            I = I + 1
        Next
        ' These are the baseline dimensions that ResizeControls divides the current client size
        ' by.
        m_FormWid = Me.ClientRectangle.Width        'ClientRectangle is the portion of the 'form.
        m_FormHgt = Me.ClientRectangle.Height       '...that's not taken up by the menu & title bars.
    End Sub

    Private Sub ResizeControls()
        Dim I As Short
        Dim Ctl As Control
        Dim FormWidScale As Single
        Dim FormHgtScale As Single
        Dim OldFont As Font
        ' A minimized form has a zero-sized client area, so scaling then would shrink every
        ' control to zero.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Example: saved client width 400 and current width 600 give a scale of 1.5, so a control
        ' saved at Left 20 and Width 100 moves to 30 and widens to 150. Scaling always starts from
        ' the saved values, so repeated resizes don't compound.
        FormWidScale = Me.ClientRectangle.Width / m_FormWid
        FormHgtScale = Me.ClientRectangle.Height / m_FormHgt

        I = 1
        For Each Ctl In Me.Controls
            On Error Resume Next        'Not all controls have all these properties
            With m_ControlPositions(I)
                Ctl.Left = FormWidScale * .Left_Renamed
                Ctl.Top = FormHgtScale * .Top_Renamed
                Ctl.Width = FormWidScale * .Width_Renamed
                If Not TypeOf Ctl Is ComboBox Then          'Some1 removed control box's Height-setting
                    Ctl.Height = FormHgtScale * .Height_Renamed
                End If
                OldFont = Ctl.Font
                ' Font size follows only the height scale. A saved 8pt font with a height scale of
                ' 1.5 becomes 12pt. The size comes from the saved value rather than the current
                ' font, so it also doesn't compound.
                Ctl.Font = New Font(Ctl.Font.Name, FormHgtScale * .FontSize, Ctl.Font.Style, Ctl.Font.Unit)
                ' The replaced font is disposed unless it is the form's font or the default font,
                ' because those are shared with other controls.
                If Ctl.Font IsNot OldFont AndAlso OldFont IsNot Me.Font AndAlso OldFont IsNot Control.DefaultFont Then OldFont.Dispose()
            End With
            On Error GoTo 0
            I = I + 1
        Next
    End Sub

    ''' <summary>
    ''' Fires on every size change, including restoring from minimized, so layout is recomputed from
    ''' the saved baseline each time.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()

    End Sub

    ''' <summary>
    ''' WithEvents lets methods with a Handles oMail clause receive this object's events.
    ''' </summary>
    Private WithEvents oMail As clsCDOmail

End Class
