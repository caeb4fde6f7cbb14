Imports System.Drawing.Printing

Partial Public Class duro22
    Inherits System.Windows.Forms.Form

    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents La400 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Text4 As System.Windows.Forms.TextBox

    Private prtSettings As Printing.PrinterSettings
    Private prtDoc As Printing.PrintDocument
    Private R As Single
    Private HO As Single
    Private REC As Single
    Private TOT As Double
    ' Save the controls' positions.
    Private m_ControlPositions() As ControlPositionType

    ' Save the form's size.
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ' Save the controls' original positions.
    Private Sub SaveSizes()
        ' Index 0 is never used: the array is sized to Controls.Count so that indices 1 to Count
        ' match the order in which For Each visits Controls. ResizeControls relies on that same
        ' order.
        ReDim m_ControlPositions(Controls.Count)
        Dim i As Short
        With Me
            i = 1
            Dim ctl As System.Windows.Forms.Control

            For Each ctl In Controls
                ' If reading one control raises an error, the rest of that entry is skipped, but i
                ' still advances so later entries stay aligned with their controls.
                On Error Resume Next
                With m_ControlPositions(i)
                    On Error Resume Next
                    .Left_Renamed = ctl.Left
                    .Top_Renamed = ctl.Top
                    .Width_Renamed = ctl.Width
                    .Height_Renamed = ctl.Height
                    .FontSize = ctl.Font.SizeInPoints
                End With
                On Error GoTo 0
                i = i + 1
            Next ctl
            ' Save the form's size.
            m_FormWid = ClientRectangle.Width
            m_FormHgt = ClientRectangle.Height
        End With
    End Sub

    ' Position the controls.
    Private Sub ResizeControls()
        ' A minimized form has a zero client area, which would give ratios of 0 and collapse every
        ' control.
        If Me.WindowState = FormWindowState.Minimized Then
            Return
        End If
        ' Ratios are relative to the size stored by SaveSizes. For example, a saved width of 800
        ' and a current width of 1200 give xratio 1.5, so a control at Left 100 moves to 150.
        Dim xratio As Single = ClientRectangle.Width / m_FormWid
        Dim yratio As Single = ClientRectangle.Height / m_FormHgt
        Dim i As Short = 1
        Dim ctl As System.Windows.Forms.Control
        For Each ctl In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = xratio * .Left_Renamed
                ctl.Top = yratio * .Top_Renamed
                ctl.Width = xratio * .Width_Renamed
                ' A ComboBox's height follows its font, so only its font is scaled below.
                If Not TypeOf ctl Is ComboBox Then ctl.Height = yratio * .Height_Renamed
                ' Font size scales with the vertical ratio only. An 8-point font becomes 12 points
                ' when yratio is 1.5.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, yratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
            End With
            On Error GoTo 0
            i = i + 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub

    Private Sub Command40_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command40.Click
        Dim ss As String = "CALC.EXE"
        Dim x As Integer = 0
        ShellandWait(ss, x)
    End Sub

    Private Sub duro22_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim hh, d As Double
        ' PATH5.TXT in the current directory holds the data folder. It is appended directly to
        ' file names, so it must end with a path separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Cadena. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        Input(1, La400.Text)
        FileClose()
        AutoSize = True
        ' Sizes are captured before SIZE.TXT changes the client size. The Resize that follows then
        ' scales the controls from the designer layout.
        SaveSizes()

        ' Position the controls in case we loaded a smaller resolution.
        FileOpen(1, (La400.Text & "SIZE.TXT"), OpenMode.Input)
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        Dim alto, ancho As Double
        Input(1, ancho)
        Input(1, alto)
        FileClose(1)
        ' The first value in SIZE.TXT scales the height and the second scales the width. A Height
        ' of 400 with a first value of 1.25 gives a client height of 500.
        hh = Me.Height * ancho
        d = Me.Width * alto
        Me.ClientSize = New System.Drawing.Size((d), (hh))
        'UPGRADE_ISSUE: Color de Picture de Screen constante no actualizado. La instrucción Height de la pantalla primaria puede devolver resultados diferentes. Haga clic aquí para obtener más información sobre las constantes de sistema de 16 colores reservadas: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EF825521-B18B-49D4-B853-0EEEFA03C27F"'
        'UPGRADE_ISSUE: Color de Picture de Screen constante no actualizado. La instrucción Height de la pantalla primaria puede devolver resultados diferentes. Haga clic aquí para obtener más información sobre las constantes de sistema de 16 colores reservadas: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EF825521-B18B-49D4-B853-0EEEFA03C27F"'
        hh = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        'UPGRADE_ISSUE: Color de Picture de Screen constante no actualizado. La instrucción Width de la pantalla primaria puede devolver resultados diferentes. Haga clic aquí para obtener más información sobre las constantes de sistema de 16 colores reservadas: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EF825521-B18B-49D4-B853-0EEEFA03C27F"'
        'UPGRADE_ISSUE: Color de Picture de Screen constante no actualizado. La instrucción Width de la pantalla primaria puede devolver resultados diferentes. Haga clic aquí para obtener más información sobre las constantes de sistema de 16 colores reservadas: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="EF825521-B18B-49D4-B853-0EEEFA03C27F"'
        d = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        ' This centres the form on the primary screen. A 1080-pixel-high screen and a 500-pixel
        ' form give a top of 290.
        Me.Location = New System.Drawing.Point((d), (hh))
        AutoSize = False
    End Sub

    ''' <summary>
    ''' This is a second Load handler. It reads PATH5.TXT again itself, so it does not depend on
    ''' which Load handler runs first.
    ''' </summary>
    Private Sub duro22_load1(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        FileOpen(1, (CurDir() & "\PATH5.TXT"), OpenMode.Input)
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Cadena. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        Input(1, La400.Text)
        FileClose()
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        FileOpen(1, (La400.Text & "COLOR.TXT"), OpenMode.Input)
        ' COLOR.TXT is read in file order into a9, a8, a7, a6, a5, a4, a2, a1, and a3 is never
        ' filled. The file must hold at least eight numeric OLE colour values in that order.
        Dim a1, a2, a3, a4, a5, a6, a7, a8, a9 As Double
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        'UPGRADE_WARNING: No se puede asociar campo de grabación 1 a la variable de tipo Double. Haga clic aquí para más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DBB80DD5-1DDF-475E-A227-E6E2B6B1F22E"'
        Input(1, a9)
        Input(1, a8)
        Input(1, a7)
        Input(1, a6)
        Input(1, a5)
        Input(1, a4)
        Input(1, a2)
        Input(1, a1)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(a9)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(a6)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(a5)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(a6)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(a5)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(a6)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(a5)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(a6)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(a5)
        Label15.BackColor = System.Drawing.ColorTranslator.FromOle(a6)
        Label15.ForeColor = System.Drawing.ColorTranslator.FromOle(a5)
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(a4)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(a2)

        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(a4)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(a2)

        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(a4)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(a2)

        Combo1.Items.Clear()
        ' DateString is month-day-year, so this builds day, month and two-digit year as six digits
        ' with no separators.
        Text1.Text = Mid(DateString, 4, 2) & Strings.Left(DateString, 2) & Strings.Right(DateString, 2)
        Text3.Text = "15"
        Text4.Text = "N"
        Text1.Focus()
        Combo1.Items.Add("S")
        Combo1.Items.Add("N")
        ' Item 1 is "N", so the combo starts on "N".
        Combo1.Text = Combo1.Items.Item(1)
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command1.Click
        ' RECORD1.TXT in the current directory is overwritten with the value 1 before each
        ' preview.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Dim prVisor As PrintPreviewDialog
        Dim prDialog As New PrintDialog

        If prtSettings Is Nothing Then _
         prtSettings = New PrinterSettings
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            ' The PrintPage handler is attached only when the document is created, so repeated
            ' clicks do not attach it twice.
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        ' These counters are reset before the preview and reset again before printing.
        R = 0
        HO = 0
        REC = 0
        TOT = 0
        prtDoc.PrinterSettings = prtSettings
        prVisor = New PrintPreviewDialog
        prVisor.Document = prtDoc
        prVisor.StartPosition = FormStartPosition.CenterScreen
        prVisor.WindowState = FormWindowState.Maximized
        prVisor.PrintPreviewControl.Zoom = 1.0
        prVisor.Text = "Previo de Impresion"
        prVisor.ShowDialog()
        'EL PREVIO DE IMPRESION SE CIERRA, ENTONCES PASAMOS A EL 
        'DIALOGO MODAL DE SELECCION DE IMPRESORA (PRINTER DIALOG)

        If prtSettings Is Nothing Then _
            prtSettings = New Printing.PrinterSettings

        ' Set the printer controls.
        With prDialog
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True

            prtSettings.MinimumPage = 1
            ' The page range 1 to 999 is what the dialog offers when the user chooses to print
            ' some pages.
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True

            .PrinterSettings = prtSettings

            If .ShowDialog() = DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                ' Cancelling the printer dialog skips printing, but the form still closes.
                GoTo SALIR
            End If
        End With
        'CON LA CONFIGURACION DEL USUARIO EN prtSettings EMPEZAMOS EL PROCESO 
        'NUEVAMENTE AHORA SI PARA IMPRIMIR.
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        ' The preview has already run the PrintPage handler on this same document, so the counters
        ' must start from zero again for the real print.
        R = 0
        HO = 0
        REC = 0
        TOT = 0
        prtDoc.PrinterSettings = prtSettings
        prVisor.Document = prtDoc
        If prtSettings Is Nothing Then _
            prtSettings = New PrinterSettings
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
SALIR:
        Me.Close()
    End Sub

    Private Sub Command2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command2.Click
        Me.Close()
    End Sub

    Private Sub Text1_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Dim Dt As String, Res1 As Double
                Dt = Text1.Text : FECHAS(Dt, Res1)
                ' FECHAS reports a valid date by returning Res1 = 0, and focus then moves on. On
                ' this single line both the message and the return of focus to Text1 belong to the
                ' Else branch.
                If Res1 = 0 Then Text2.Focus() Else MsgBox("La fecha Inicial esta incorrecta") : Text1.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ' Up (38) stays on Text1 and Down (40) moves to Text2, each with its text selected, as in duro19.
    Private Sub Text1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
    End Sub

    Private Sub Text2_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves on to the next field. Other keys pass through unchanged.
        If KeyAscii = 13 Then Text3.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text3_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Combo1.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
