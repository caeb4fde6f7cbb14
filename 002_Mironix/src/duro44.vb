' Configurar Reportes: the font (LETRAS.TXT), its ten sizes (FONTS.TXT), bold print and the page lengths (LINEAS.TXT 1-5, 11) that the print routines read.
Public Class duro44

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

    Private Sub duro44_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
        duro44_LOAD1()
    End Sub

    ' Reads the numbers a print routine reads from this file, in their order; a value the file lacks stays 0.
    Private Function Leer(ByVal archivo As String, ByVal cuantos As Short) As Object()
        Dim v(cuantos - 1) As Object
        Dim x As Double
        Dim i As Short
        FileOpen(1, La400.Text & archivo, OpenMode.Input) ' Abre un archivo secuencial.
        For i = 0 To cuantos - 1
            x = 0
            If Not EOF(1) Then Input(1, x)
            v(i) = x
        Next i
        FileClose(1) ' Cierra el archivo.
        Return v
    End Function

    Private Sub duro44_LOAD1()
        Dim letra As String
        Dim fuentes(), lineas() As Object
        Dim i As Short
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input) ' Abre un archivo secuencial.
        Input(1, letra)
        FileClose(1) ' Cierra el archivo.
        Text1.Text = letra
        fuentes = Leer("FONTS.TXT", 10)
        For i = 0 To 9
            Frame2.Controls("Text" & (i + 2)).Text = CStr(fuentes(i))
        Next i
        ' LINEAS.TXT: values 1-5 are page and line counts, 11 is 0 for normal print and 1 for bold.
        lineas = Leer("LINEAS.TXT", 12)
        For i = 0 To 4
            Frame3.Controls("Text" & (i + 12)).Text = CStr(lineas(i))
        Next i
        If lineas(10) = 0 Then Option1.Checked = True Else Option2.Checked = True
        Text1.Focus()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim fuentes(), lineas() As Object
        Dim i As Short
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Output) ' Abre un archivo secuencial.
        PrintLine(1, Trim(Text1.Text)) ' Imprime los datos.
        FileClose(1) ' Cierra el archivo.
        fuentes = Leer("FONTS.TXT", 10)
        For i = 0 To 9
            fuentes(i) = Val(Frame2.Controls("Text" & (i + 2)).Text)
        Next i
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Output) ' Abre un archivo secuencial.
        PrintLine(1, fuentes) ' Imprime los datos.
        FileClose(1) ' Cierra el archivo.
        ' The other LINEAS.TXT values belong to Espacios (duro50) and are written back unchanged.
        lineas = Leer("LINEAS.TXT", 12)
        For i = 0 To 4
            lineas(i) = Val(Frame3.Controls("Text" & (i + 12)).Text)
        Next i
        lineas(10) = IIf(Option2.Checked, 1, 0)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Output) ' Abre un archivo secuencial.
        PrintLine(1, lineas) ' Imprime los datos.
        FileClose(1) ' Cierra el archivo.
        Me.Close()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
End Class
