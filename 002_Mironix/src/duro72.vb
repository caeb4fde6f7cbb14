' Lets the user print a report: it shows a print preview, then a print dialog, then prints through
' a PrintDocument whose PrintPage handler is RUTINA. On load, the folder prefix is read from
' PATH5.TXT in the current directory. That prefix locates SIZE.TXT, whose factors scale and centre
' the form, and COLOR.TXT, whose OLE colour numbers paint the labels and text boxes. SaveSizes
' takes one snapshot of every control's geometry at load, and each later Resize rescales the
' controls from that snapshot, so the snapshot must exist before the form is first resized.
Imports System.Drawing.Printing

Partial Friend Class duro72
    Inherits System.Windows.Forms.Form
    Private prtSettings As PrinterSettings
    Private prtDoc As PrintDocument
    Dim R, HO, REC As Single
    Dim TOT As Double

    ''' <summary>
    ''' Filled from index 1 in the order of Me.Controls, so entry 0 is unused. ResizeControls pairs
    ''' entries with controls by that same order, so adding or removing controls after SaveSizes
    ''' would misalign them.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Baseline client size that ResizeControls divides by, so the ratios are only meaningful once
    ''' SaveSizes has stored it.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents La400 As System.Windows.Forms.Label

    ''' <summary>
    ''' Records the baseline that all later scaling multiplies. It runs in Load before ClientSize is
    ''' set from SIZE.TXT, so that size change raises Resize and scales the controls from this
    ''' snapshot.
    ''' </summary>
    Private Sub SaveSizes()
        ReDim m_ControlPositions(Controls.Count)
        Dim i As Short = 1
        Dim ctl As Control
        For Each ctl In Me.Controls
            With m_ControlPositions(i)
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
            End With
            i = i + 1
        Next ctl
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Each control's left and width are multiplied by the width ratio, its top and height by the
    ''' height ratio, and its font by the height ratio only. A minimized form is skipped because its
    ''' client area collapses and would give ratios near zero.
    ''' </summary>
    Private Sub ResizeControls()
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt

        Dim i As Short
        Dim ctl As Control
        i = 1
        For Each ctl In Me.Controls
            ' Any assignment that fails, such as an out-of-range value or a missing entry, is
            ' skipped so the remaining controls still get resized. On Error GoTo 0 ends this
            ' within each pass.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * (.Left_Renamed)
                ctl.Top = hgt_ratio * (.Top_Renamed)
                ctl.Width = wid_ratio * (.Width_Renamed)
                ' A ComboBox's height follows its font, so only its position, width and font are
                ' scaled.
                If Not (TypeOf ctl Is ComboBox) Then
                    ctl.Height = hgt_ratio * (.Height_Renamed)
                End If
                ' For example, a baseline of 8.25 pt with a height ratio of 1.5 gives a 12.375 pt
                ' font.
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * (.FontSize), ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            i += 1
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub

    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
        ShellandWait("CALC.EXE", 0)
    End Sub

    Private Sub duro72_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ALT3, WID3 As Double
        ' The path is parked in La400.Text and joined directly to file names, so the stored prefix
        ' must end with a folder separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, La400.Text)
        FileClose()
        AutoSize = True
        SaveSizes()
        'INPUT RESOLUTION VIDEO
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, ALT3)
        Input(1, WID3)
        FileClose(1)
        'REDIMENSIONA FORMULARIO
        ALT3 = Me.Height * ALT3
        WID3 = Me.Width * WID3
        Me.ClientSize = New System.Drawing.Size(CInt(WID3), CInt(ALT3))
        'CENTAR FORMULARIO
        ALT3 = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        WID3 = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(CInt(WID3), CInt(ALT3))
        AutoSize = False
    End Sub

    Private Sub duro72_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'COLOR DE FONDO DE CADA PRODUCTO
        Dim MOS, Ab, S_Foreg, foren, P_Foreg, pc_Foreg, pc_back, pl_back As Double
        ' The path is re-read here, so this handler works whichever Load handler runs first.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, La400.Text)
        FileClose()
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        'COLOR PRODUCTOS
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, MOS)
        Input(1, Ab) '################## ARRIBA
        Input(1, S_Foreg) '################
        Input(1, foren)
        Input(1, P_Foreg) 'Fore sombra con que se enmarcan las lineas de adentro
        Input(1, pc_Foreg) 'Fo marco de sombra de los botones
        Input(1, pc_back)
        Input(1, pl_back)
        FileClose(1)
        Me.BackColor = ColorTranslator.FromOle(MOS)
        Label1.BackColor = ColorTranslator.FromOle(foren)
        Label1.ForeColor = ColorTranslator.FromOle(P_Foreg)
        Label2.BackColor = ColorTranslator.FromOle(foren)
        Label2.ForeColor = ColorTranslator.FromOle(P_Foreg)
        Label3.BackColor = ColorTranslator.FromOle(foren)
        Label3.ForeColor = ColorTranslator.FromOle(P_Foreg)
        Label15.BackColor = ColorTranslator.FromOle(foren)
        Label15.ForeColor = ColorTranslator.FromOle(P_Foreg)
        Text1.BackColor = ColorTranslator.FromOle(pc_Foreg) 'fondo datos
        Text1.ForeColor = ColorTranslator.FromOle(pc_back)
        Text2.BackColor = ColorTranslator.FromOle(pc_Foreg) 'fondo datos
        Text2.ForeColor = ColorTranslator.FromOle(pc_back)
        Text3.BackColor = ColorTranslator.FromOle(pc_Foreg) 'fondo datos
        Text3.ForeColor = ColorTranslator.FromOle(pc_back)
        Combo1.Items.Clear()
        ' DateString is month-day-year, so this builds day, month and two-digit year as six digits
        ' (ddMMyy).
        Text1.Text = Mid(DateString, 4, 2) & Strings.Left(DateString, 2) & Strings.Right(DateString, 2)
        Text3.Text = "15"
        Text1.Focus()
        Combo1.Items.Add("S")
        Combo1.Items.Add("N")


        ' Item 1 is "N", so the combo starts on N.
        Combo1.Text = Combo1.Items.Item(1)



    End Sub
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        ' Overwrites RECORD1.TXT with the single value 1 each time printing starts.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output) 'PARA GRABAR AUTOMATICAMENTE EN EL ARCHIVO RECORD1.TXT
        PrintLine(1, 1)
        FileClose(1)
        Dim prtsetdlg As New PrintDialog
        '---ENVIA A PREVIO DE IMPRESION PRIMERO
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings

        ' The handler is attached only when the document is first created, so a repeat click never
        ' adds a second PrintPage handler.
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        ' The preview runs the PrintPage handler against these shared fields, so they start from
        ' zero here and are zeroed again before the real print.
        R = 0 : HO = 0 : REC = 0 : TOT = 0
        prtDoc.PrinterSettings = prtSettings

        Dim oPrevDlg As New PrintPreviewDialog
        oPrevDlg.Document = prtDoc
        oPrevDlg.StartPosition = FormStartPosition.CenterScreen
        oPrevDlg.WindowState = FormWindowState.Maximized
        oPrevDlg.PrintPreviewControl.Zoom = 1
        oPrevDlg.Text = "Previo de Impresion"
        ' The preview's result is not checked; the print dialog always follows.
        oPrevDlg.ShowDialog()
        '-----------------------------------------

        '----si acepta la configuration de preview continuamos----
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        With prtsetdlg
            .AllowPrintToFile = False
            .AllowSelection() = False
            .AllowSomePages() = True

            ' Together with AllowSomePages, this lets the user choose any range from page 1 to
            ' 999.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp() = False
            .ShowNetwork() = True
            .PrinterSettings = prtSettings
            ' Cancelling closes the form without printing.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                Me.Close()
                Exit Sub
            End If
        End With

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        R = 0 : HO = 0 : REC = 0 : TOT = 0
        prtDoc.PrinterSettings = prtSettings
        oPrevDlg.Document = prtDoc

        If prtSettings Is Nothing Then prtSettings = New PrinterSettings

        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        ' Print drives RUTINA once per page, and the form then closes.
        prtDoc.Print()
        Me.Close()
    End Sub

End Class
