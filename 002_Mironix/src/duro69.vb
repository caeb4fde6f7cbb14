' Premios y Despensa: the premium percentages (PREAS, PREPU, AYUTR), whether the premiums join the aguinaldo, vacation and severance base (PREASI, PREPUN) and whether the despensa is included (INCDESP).
Public Class duro69

    ' creates arrays that will store the location of the
    ' original size and location of the form's controls
    '---------------------------------------------------

    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ' Saves the original size of the form and the controls on the form, the form's own controls
    ' first and then each frame's, in the order ResizeControls walks them.
    '------------------------------------------------------------------
    Private Sub SaveSizes()
        Dim ctl As Control
        Dim cont As Control
        Dim i As Short
        i = 0
        For Each cont In New Control() {Me, Frame1, Frame2, Frame3, Frame4}
            i = i + cont.Controls.Count
        Next cont
        ' Allocate an element for each control in the arrays.
        ReDim m_ControlPositions(i)
        i = 1
        For Each cont In New Control() {Me, Frame1, Frame2, Frame3, Frame4}
            For Each ctl In cont.Controls
                With m_ControlPositions(i)
                    ' Save the control's properties.
                    .Left_Renamed = ctl.Left
                    .Top_Renamed = ctl.Top
                    .Width_Renamed = ctl.Width
                    .Height_Renamed = ctl.Height
                    .FontSize = ctl.Font.SizeInPoints
                End With
                ' Do the next control.
                i = i + 1
            Next ctl
        Next cont
        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ' Positions and sizes the controls
    ' if this window is not minimized.
    '-------------------------------------------------
    Private Sub ResizeControls()
        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        Dim ctl As Control
        Dim cont As Control
        Dim i As Short
        ' See if the form is minimized.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub
        ' Get the form's current scale factors.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt
        i = 1
        For Each cont In New Control() {Me, Frame1, Frame2, Frame3, Frame4}
            For Each ctl In cont.Controls
                ' Get the control's position information.
                With m_ControlPositions(i)
                    ' Set the control's position and font.
                    ctl.Left = wid_ratio * .Left_Renamed
                    ctl.Top = hgt_ratio * .Top_Renamed
                    ctl.Width = wid_ratio * .Width_Renamed
                    ctl.Height = hgt_ratio * .Height_Renamed
                    ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                End With
                i = i + 1
            Next ctl
        Next cont
    End Sub

    '=================================================

    Private Sub form_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub

    Private Sub duro69_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AR1, AR2, alto, ancho As Double
        Dim PA1 As String
        ' The first value in PATH5.TXT is the data folder, a prefix that file names are joined to.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, PA1)
        FileClose() ' Cierra el archivo.
        La400.Text = PA1
        Me.AutoSize = True
        ' The designer layout becomes the baseline before ClientSize changes below.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, AR1)
        Input(1, AR2)
        FileClose(1) ' Cierra el archivo.
        alto = Me.Height * AR1
        ancho = Me.Width * AR2
        Me.ClientSize = New System.Drawing.Size(ancho, alto)
        alto = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        ancho = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(ancho, alto)
        Me.AutoSize = False
        Dim xcxz, xcxz1, xcxz2, xcxz3, xcxz4, xcxz5, xcxz6, xcxz7 As Double
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, xcxz)
        Input(1, xcxz1)
        Input(1, xcxz2)
        Input(1, xcxz3)
        Input(1, xcxz4)
        Input(1, xcxz5)
        Input(1, xcxz6)
        Input(1, xcxz7)
        FileClose(1) ' Cierra el archivo.
        ' The first colour is the background, the fifth the labels' text, the sixth and seventh
        ' the boxes' background and text, as in the other settings screens.
        Me.BackColor = ColorTranslator.FromOle(xcxz)
        For Each cont As Control In New Control() {Me, Frame1, Frame2, Frame3, Frame4}
            For Each ctl As Control In cont.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.BackColor = ColorTranslator.FromOle(xcxz5)
                    ctl.ForeColor = ColorTranslator.FromOle(xcxz6)
                ElseIf Not TypeOf ctl Is Button Then
                    ctl.BackColor = ColorTranslator.FromOle(xcxz)
                    If Not TypeOf ctl Is GroupBox Then ctl.ForeColor = ColorTranslator.FromOle(xcxz4)
                End If
            Next ctl
        Next cont
        duro69_LOAD1()
    End Sub

    Private Sub duro69_LOAD1()
        Dim preas, prepu, ayutr, preasi, prepun As Double
        Dim incdesp As String
        FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Input) : Input(1, preas) : FileClose(1)
        FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input) : Input(1, prepu) : FileClose(1)
        FileOpen(1, La400.Text & "AYUTR.TXT", OpenMode.Input) : Input(1, ayutr) : FileClose(1)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input) : Input(1, preasi) : FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input) : Input(1, prepun) : FileClose(1)
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input) : Input(1, incdesp) : FileClose(1)
        Text1.Text = CStr(preas)
        Text2.Text = CStr(prepu)
        Text3.Text = CStr(ayutr)
        ' PREASI and PREPUN: 1 adds the premium to the base, 0 leaves it out.
        If preasi = 1 Then Option1.Checked = True Else Option2.Checked = True
        If prepun = 1 Then Option3.Checked = True Else Option4.Checked = True
        ' INCDESP: "S" includes the despensa, anything else leaves it out.
        If incdesp = "S" Then Option5.Checked = True Else Option6.Checked = True
        Text1.Focus()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Output) : PrintLine(1, Val(Text1.Text)) : FileClose(1)
        FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Output) : PrintLine(1, Val(Text2.Text)) : FileClose(1)
        FileOpen(1, La400.Text & "AYUTR.TXT", OpenMode.Output) : PrintLine(1, Val(Text3.Text)) : FileClose(1)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Output) : PrintLine(1, IIf(Option1.Checked, 1, 0)) : FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Output) : PrintLine(1, IIf(Option3.Checked, 1, 0)) : FileClose(1)
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Output) : PrintLine(1, IIf(Option5.Checked, "S", "N")) : FileClose(1)
        Me.Close()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
End Class
