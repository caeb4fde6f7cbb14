' Records the position, size and font size of each control on the form, in Frame1 and in Frame5,
' together with the client area size, when the form loads. ResizeControls later stretches those
' controls by the ratio of the current client size to that recorded size. Loading reads a folder
' from PATH5.TXT in the current directory into La400 and saves the layout. It then reads two
' proportions from SIZE.TXT in that folder to size the form and centres it on the primary screen.
' SaveSizes must run before ResizeControls, which divides by m_FormWid and m_FormHgt and reads the
' saved arrays.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label

#Region " DIMENSIONAR FORMULARIO - DEVOLVER LOS CONTROLES AL SACAR EL MAXIMIZAR. "

    '**************************************************************************
    'Nombre:                  SaveSizes()
    'Objetivo:                Cuarda los tamaños originales del formulario 
    '                         y las posisiones de sus controles.
    'Propiedades Modificadas: None
    'Métodos Invocados:       Ninguno.
    'Eventos:                 Ninguno.
    'Parámetros:              Ninguno.
    '**************************************************************************

    Private Sub SaveSizes() 'DIMENSIONAR FORMULARIO
        ' Preparar el arreglo
        ReDim m_ControlPositions(0 To Me.Controls.Count)
        ' Each array gets one slot more than the control count and is filled from index 1, so slot
        ' 0 stays unused and slot n holds the n-th control in collection order; ResizeControls
        ' walks the same collections in the same order.
        ReDim m1_ControlPositions(0 To Frame1.Controls.Count)
        ReDim m2_ControlPositions(0 To Frame5.Controls.Count)

        Dim i As Short
        Dim ctl As Control

        ' Obtener las posiciones originales
        ' en twips, los tamaños del formulario
        ' y la escala original.
        i = 1
        For Each ctl In Me.Controls
            ' A control whose properties or font cannot be read leaves its slot partly filled
            ' instead of stopping the snapshot.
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
            ' The index advances for every control, even one that raised an error, so slots stay
            ' aligned with the collection order.
            i = i + 1
        Next ctl

        i = 1
        For Each ctl In Frame1.Controls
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
        Next ctl

        i = 1
        For Each ctl In Frame5.Controls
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
        Next ctl


        ' The client area, not the outer window size, is the baseline that ResizeControls compares
        ' against.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height

    End Sub

    Private Sub ResizeControls()
        ' Skipped while minimized, so controls are not rescaled to the shrunken client area.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

        Dim i As Short
        Dim ctl As Control

        Dim x_scale As Single
        Dim y_scale As Single

        ' Example: with a recorded width of 800 and a current width of 1200, x_scale is 1.5, so a
        ' control at Left 100 with Width 200 moves to Left 150 with Width 300. Fonts follow
        ' y_scale only.
        x_scale = Me.ClientRectangle.Width / m_FormWid
        y_scale = Me.ClientRectangle.Height / m_FormHgt


        i = 1
        For Each ctl In Me.Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = x_scale * (.Left_Renamed)
                ctl.Top = y_scale * (.Top_Renamed)
                ctl.Width = x_scale * (.Width_Renamed)
                ' A ComboBox keeps its own height; only its position and width are scaled.
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = y_scale * (.Height_Renamed)
                End If
                ' The new size comes from the recorded original font size times the scale, not
                ' from the current font, so repeated resizes do not compound.
                ctl.Font = New Font(ctl.Font.Name, (CSng(y_scale * (.FontSize))), ctl.Font.Style, ctl.Font.Unit)
                ' These menu and status items are reassigned on every pass of the loop, so each
                ' ends up with the size derived from the last control in Me.Controls.
                ToolStripStatusLabel1.Font = New Font(ToolStripStatusLabel1.Font.Name, (CSng(y_scale * (.FontSize))), ToolStripStatusLabel1.Font.Style, ToolStripStatusLabel1.Font.Unit)
                EM.Font = New Font(EM.Font.Name, (CSng(y_scale * (.FontSize))), EM.Font.Style, EM.Font.Unit)
                dep.Font = New Font(dep.Font.Name, (CSng(y_scale * (.FontSize))), dep.Font.Style, dep.Font.Unit)
                emp.Font = New Font(emp.Font.Name, (CSng(y_scale * (.FontSize))), emp.Font.Style, emp.Font.Unit)
                MENU3.Font = New Font(MENU3.Font.Name, (CSng(y_scale * (.FontSize))), MENU3.Font.Style, MENU3.Font.Unit)
                MENU1.Font = New Font(MENU1.Font.Name, (CSng(y_scale * (.FontSize))), MENU1.Font.Style, MENU1.Font.Unit)
                MENU2.Font = New Font(MENU2.Font.Name, (CSng(y_scale * (.FontSize))), MENU2.Font.Style, MENU2.Font.Unit)
                con1.Font = New Font(con1.Font.Name, (CSng(y_scale * (.FontSize))), con1.Font.Style, con1.Font.Unit)
                ToolStripMenuItem1.Font = New Font(ToolStripMenuItem1.Font.Name, (CSng(y_scale * (.FontSize))), ToolStripMenuItem1.Font.Style, ToolStripMenuItem1.Font.Unit)

                On Error GoTo 0

            End With
            i = i + 1


        Next ctl

        i = 1
        ' Frame children are placed relative to their frame but use the same form-wide scales.
        For Each ctl In Frame1.Controls
            On Error Resume Next
            With m1_ControlPositions(i)
                On Error Resume Next

                ctl.Left = x_scale * (.Left_Renamed1)
                ctl.Top = y_scale * (.Top_Renamed1)
                ctl.Width = x_scale * (.Width_Renamed1)

                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = y_scale * (.Height_Renamed1)
                End If

                ctl.Font = New Font(ctl.Font.Name, (CSng(y_scale * (.FontSize1))), ctl.Font.Style, ctl.Font.Unit)

                On Error GoTo 0
            End With
            i = i + 1
        Next ctl

        i = 1
        For Each ctl In Frame5.Controls
            On Error Resume Next
            With m2_ControlPositions(i)
                On Error Resume Next

                ctl.Left = x_scale * (.Left_Renamed2)
                ctl.Top = y_scale * (.Top_Renamed2)
                ctl.Width = x_scale * (.Width_Renamed2)

                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = y_scale * (.Height_Renamed2)
                End If

                ctl.Font = New Font(ctl.Font.Name, (CSng(y_scale * (.FontSize2))), ctl.Font.Style, ctl.Font.Unit)

                On Error GoTo 0
            End With
            i = i + 1
        Next ctl

    End Sub

    Private Sub duro05_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' File number 1 is reused for SIZE.TXT below, so it has to be closed in between.
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Dim path As String
        Input(1, path)
        FileClose()

        La400.Text = path
        AutoSize = True
        ' The snapshot is taken before SIZE.TXT changes the size, so the baseline is the layout
        ' the form has at this point.
        SaveSizes()

        ' The folder is joined to the file name with no separator added, so the text from
        ' PATH5.TXT must already end with one.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim proportionH, proportionW As Double
        Input(1, proportionH)
        Dim alto, ancho As Double
        Input(1, proportionW)
        FileClose(1)
        ' The proportions scale the outer Height and Width, but the result is applied as
        ' ClientSize. For example, Height 600 with proportionH 1.2 gives a client height of 720.
        alto = Me.Height * proportionH
        ancho = Me.Width * proportionW
        ClientSize = New System.Drawing.Size(ancho, alto)
        ' Centring subtracts half the form's outer size from half the screen size. For example, a
        ' 1080-pixel screen and a 760-pixel-high form put the top edge at 180.
        alto = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        ancho = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Location = New System.Drawing.Point(ancho, alto)
        AutoSize = False

    End Sub
#End Region       'DIMENSIONAR FORMULARIO “ DEVOLVER LOS CONTROLES AL SACAR EL MAXIMIZAR”. 

    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Button2 As System.Windows.Forms.Button
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Button5 As System.Windows.Forms.Button
    Public WithEvents Button6 As System.Windows.Forms.Button
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Button7 As System.Windows.Forms.Button
    Public WithEvents Button3 As System.Windows.Forms.Button
    Private WithEvents oMail As clsCDOmail


End Class
