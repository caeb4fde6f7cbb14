' Datos para CFDI: edits the company's 778-byte record CFCIA<cia>.TXT that the stamping code reads (issuer, seal certificate, PAC web service and mail).
Public Class duro77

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
        For Each cont In New Control() {Me, Frame1, Frame2, Frame3}
            i = i + cont.Controls.Count
        Next cont
        ' Allocate an element for each control in the arrays.
        ReDim m_ControlPositions(i)
        i = 1
        For Each cont In New Control() {Me, Frame1, Frame2, Frame3}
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
        For Each cont In New Control() {Me, Frame1, Frame2, Frame3}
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

    Private Sub duro77_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
        For Each cont As Control In New Control() {Me, Frame1, Frame2, Frame3}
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
        duro77_LOAD1()
    End Sub

    ' Where each box lives in the record: start column and length. The KEY and CER paths are
    ' 110 characters kept in two halves of 55, the first half at 504/559 and the rest at 244/334.
    Private ReadOnly Campos(,) As Integer = {{1, 1, 13}, {2, 14, 55}, {3, 69, 100}, {4, 234, 10}, {5, 424, 35}, _
        {6, 494, 10}, {9, 614, 35}, {10, 649, 35}, {11, 684, 25}, {12, 709, 20}, {13, 729, 30}, {14, 759, 20}}

    Private Function Archivo() As String
        Dim cia As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, cia)
        FileClose(1) ' Cierra el archivo.
        Return La400.Text & "CFCIA" & cia & ".TXT"
    End Function

    ' The record as it stands, padded to 778 (a new company's file is shorter).
    Private Function Registro() As String
        Dim CFIN As String
        FileOpen(1, Archivo(), OpenMode.Random, , , 778)
        CFIN = New String(" ", IIf(LOF(1) < 778, LOF(1), 778))
        If LOF(1) > 0 Then FileGet(1, CFIN, 1, True)
        FileClose(1)
        Return Strings.Left(CFIN & Space(778), 778)
    End Function

    Private Function Caja(ByVal n As Integer) As TextBox
        For Each cont As Control In New Control() {Frame1, Frame2, Frame3}
            If cont.Controls.ContainsKey("Text" & n) Then Return cont.Controls("Text" & n)
        Next cont
        Return Nothing
    End Function

    Private Sub duro77_LOAD1()
        Dim CFIN As String
        Dim i As Integer
        CFIN = Registro()
        For i = 0 To UBound(Campos)
            Caja(Campos(i, 0)).Text = RTrim(Mid(CFIN, Campos(i, 1), Campos(i, 2)))
        Next i
        Text7.Text = RTrim(Mid(CFIN, 504, 55) & Mid(CFIN, 244, 55))
        Text8.Text = RTrim(Mid(CFIN, 559, 55) & Mid(CFIN, 334, 55))
        Text1.Focus()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim CFIN, ruta As String
        Dim i As Integer
        ' Columns no box owns keep what the record held. The whole 778 bytes are always written.
        CFIN = Registro()
        For i = 0 To UBound(Campos)
            Mid(CFIN, Campos(i, 1), Campos(i, 2)) = Strings.Left(Caja(Campos(i, 0)).Text & Space(Campos(i, 2)), Campos(i, 2))
        Next i
        ruta = Strings.Left(Text7.Text & Space(110), 110)
        Mid(CFIN, 504, 55) = Strings.Left(ruta, 55)
        Mid(CFIN, 244, 55) = Mid(ruta, 56, 55)
        ruta = Strings.Left(Text8.Text & Space(110), 110)
        Mid(CFIN, 559, 55) = Strings.Left(ruta, 55)
        Mid(CFIN, 334, 55) = Mid(ruta, 56, 55)
        FileOpen(1, Archivo(), OpenMode.Random, , , 778)
        FilePut(1, CFIN, 1, True)
        FileClose(1)
        Me.Close()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
End Class
