' Derives the first and last dates of a chosen month, keeps the form's controls scaled to the
' window, and previews and then prints a report. Choosing a month reads MCIA.TXT to build the name
' of a second file, takes the year digits from that file's first value, and fills Combo2 and
' Combo3. SaveSizes records each control's geometry against the starting client size, and each
' Resize event rescales from that record, so SaveSizes must run before any resize that is meant to
' scale. Printing resets a large set of shared counters and totals before the preview, and again
' before the real print job.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Drawing.Printing
Imports System.Drawing
Partial Public Class duro36
    Inherits System.Windows.Forms.Form

    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Combo5 As System.Windows.Forms.ComboBox
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Combo2 and Combo3 receive the month's first and last dates as DDMMYY text when a month is
    ''' picked in ComboBox1.
    ''' </summary>
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Text4 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Builds DDMMYY start and end dates for the chosen month, using the last two characters of the
    ''' first value in the per-MCIA file as the year. For example, if the text starts "ABRIL      "
    ''' and Addío ends in "24", Combo2 becomes "010424" and Combo3 becomes "300424". If the first 11
    ''' characters match no padded month name, both combos keep their old text.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' File number 1 is closed after each read, so the same number can be reused for the second
        ' file. Input takes only the first delimited value of each file.
        FileOpen((1), CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim MCIA As String
        Input((1), MCIA)
        FileClose(1)

        ' The second path is joined with no separator, so La400.Text must already end in whatever
        ' divider the path needs.
        FileOpen((1), La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
        Dim Addío As String
        Input((1), Addío)
        FileClose(1)
        Dim mes As String
        ' Month names are compared padded to 11 characters, so the list entries must carry exactly
        ' this spacing; "SEPTIEMBRE " is the longest and fills all 11.
        mes = VB.Left(ComboBox1.Text, 11)

        If mes = "ENERO      " Then
            Combo2.Text = "0101" & VB.Right(Addío, 2)
            Combo3.Text = "3101" & VB.Right(Addío, 2)
        End If
        If mes = "FEBRERO    " Then
            Combo2.Text = "0102" & VB.Right(Addío, 2)
            ' February ends on the 29th when the two year digits are divisible by 4: "24" gives
            ' "290224" and "25" gives "280225". Val of non-numeric digits is 0, which counts as
            ' divisible and gives 29.
            Combo3.Text = IIf(Val(VB.Right(Addío, 2)) Mod 4 = 0, "29", "28") & "02" & VB.Right(Addío, 2)
        End If
        If mes = "MARZO      " Then
            Combo2.Text = "0103" & VB.Right(Addío, 2)
            Combo3.Text = "3103" & VB.Right(Addío, 2)
        End If
        If mes = "ABRIL      " Then
            Combo2.Text = "0104" & VB.Right(Addío, 2)
            Combo3.Text = "3004" & VB.Right(Addío, 2)
        End If
        If mes = "MAYO       " Then
            Combo2.Text = "0105" & VB.Right(Addío, 2)
            Combo3.Text = "3105" & VB.Right(Addío, 2)
        End If
        If mes = "JUNIO      " Then
            Combo2.Text = "0106" & VB.Right(Addío, 2)
            Combo3.Text = "3006" & VB.Right(Addío, 2)
        End If
        If mes = "JULIO      " Then
            Combo2.Text = "0107" & VB.Right(Addío, 2)
            Combo3.Text = "3107" & VB.Right(Addío, 2)
        End If
        If mes = "AGOSTO     " Then
            Combo2.Text = "0108" & VB.Right(Addío, 2)
            Combo3.Text = "3108" & VB.Right(Addío, 2)
        End If
        If mes = "SEPTIEMBRE " Then
            Combo2.Text = "0109" & VB.Right(Addío, 2)
            Combo3.Text = "3009" & VB.Right(Addío, 2)
        End If
        If mes = "OCTUBRE    " Then
            Combo2.Text = "0110" & VB.Right(Addío, 2)
            Combo3.Text = "3110" & VB.Right(Addío, 2)
        End If
        If mes = "NOVIEMBRE  " Then
            Combo2.Text = "0111" & VB.Right(Addío, 2)
            Combo3.Text = "3011" & VB.Right(Addío, 2)
        End If
        If mes = "DICIEMBRE  " Then
            Combo2.Text = "0112" & VB.Right(Addío, 2)
            Combo3.Text = "3112" & VB.Right(Addío, 2)
        End If
    End Sub

    Private Sub SaveSizes()
        'fill the controls structure array with
        'each controls' name, position and size
        Dim ctl As Control
        Dim ctlIndex As Short
        ' ReDim to Count gives slots 0 to Count, and filling starts at 1, so slot 0 stays unused.
        ' Each control gets the slot matching its place in Me.Controls.
        ReDim m_ControlPositions(Me.Controls.Count)
        ctlIndex = 1
        For Each ctl In Me.Controls
            ' A control lacking one of these properties skips only the failing assignments; the
            ' index still advances, which keeps the slots aligned with the enumeration order.
            On Error Resume Next
            'ctl will not have Left property if it is a menu
            With m_ControlPositions(ctlIndex)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            ctlIndex = ctlIndex + 1
            On Error GoTo 0
        Next ctl
        'form's start size
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Scales each control's stored position, size and font by the ratio of the current client size
    ''' to the size saved in SaveSizes. For example, a form saved 800 wide and now 1200 wide gives
    ''' wScale 1.5, so a Left of 100 becomes 150. It matches controls to slots by enumeration order,
    ''' so adding or removing controls after SaveSizes would pair them with the wrong slots.
    ''' </summary>
    Private Sub ResizeControls()
        'step through each control and resize/relocate it
        Dim ctl As Control
        Dim ctlIndex As Short
        Dim wScale As Single
        Dim hScale As Single
        ' A minimized form reports a near-zero client area, and scaling by it would collapse every
        ' control; skipping keeps the last layout.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If
        'resize/relocate controls if form is not minimized
        wScale = Me.ClientRectangle.Width / m_FormWid
        hScale = Me.ClientRectangle.Height / m_FormHgt
        ctlIndex = 1
        For Each ctl In Me.Controls
            On Error Resume Next
            'ctl will not have Left property if it is a menu
            With m_ControlPositions(ctlIndex)
                On Error Resume Next
                ctl.Left = wScale * .Left_Renamed
                ctl.Top = hScale * .Top_Renamed
                ctl.Width = wScale * .Width_Renamed
                ' ComboBox heights are left alone because a combo's height follows its font rather
                ' than a set value; the new font below changes it instead.
                If (TypeOf (ctl) Is ComboBox) = False Then
                    ctl.Height = hScale * .Height_Renamed
                End If
                Dim FS As Single
                ' Font size follows only the vertical ratio: 8.25 points at hScale 1.5 becomes
                ' 12.375 points.
                FS = hScale * .FontSize
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, FS, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            ctlIndex = ctlIndex + 1
            On Error GoTo 0
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click

        ' Overwrites RECORD1.TXT in the current directory with the single value 2 before any
        ' rendering starts.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)

        Dim printdialog1 As New PrintDialog()

        ' The settings and document are created once and kept for later clicks. The PrintPage
        ' handler is attached only on creation, so repeated clicks never add a second handler.
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings()
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If
        ' These fields are shared beyond this method, and every one is reset here so the preview
        ' starts from zero. The same resets are repeated before the real print so that it starts
        ' from the same values.
        R = 0
        HO = 0
        s = 0
        ANT = ""
        LAVE = 0
        RC1 = 1
        TDIVA = 0
        TDIVA1 = 0
        TTDIVA = 0
        TTDIVA1 = 0
        D1 = 0
        D2 = 0
        D3 = 0
        D4 = 0
        SALDOT = 0
        SALDO43 = ""
        SALDOT43 = ""
        SALDO43A = ""

        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0
        T21 = 0
        T22 = 0
        T23 = 0
        T24 = 0
        T25 = 0
        T26 = 0
        T27 = 0
        T28 = 0
        T29 = 0
        T30 = 0
        T31 = 0
        T32 = 0
        T33 = 0
        T34 = 0
        T35 = 0
        T36 = 0
        T37 = 0
        T38 = 0
        T39 = 0
        T40 = 0
        T41 = 0
        T42 = 0
        T43 = 0
        T44 = 0
        T45 = 0
        T46 = 0
        T47 = 0
        T48 = 0
        T49 = 0
        THNOR = 0
        THDOB = 0
        THTRI = 0
        NOVIT4 = 0
        DD1 = 0
        DD2 = 0
        DD3 = 0
        DD4 = 0

        TT1 = 0
        TT2 = 0
        TT3 = 0
        TT4 = 0
        TT5 = 0
        TT6 = 0
        TT7 = 0
        TT8 = 0
        TT9 = 0
        TT10 = 0
        TT11 = 0
        TT12 = 0
        TT13 = 0
        TT14 = 0
        TT15 = 0
        TT16 = 0
        TT17 = 0
        TT18 = 0
        TT19 = 0
        TT20 = 0
        TT21 = 0
        TT22 = 0
        TT23 = 0
        TT24 = 0
        TT25 = 0
        TT26 = 0
        TT27 = 0
        TT28 = 0
        TT29 = 0
        TT30 = 0
        TT31 = 0
        TT32 = 0
        TT33 = 0
        TT34 = 0
        TT35 = 0
        TT36 = 0
        TT37 = 0
        TT38 = 0
        TT39 = 0
        TT40 = 0
        TT41 = 0
        TT42 = 0
        TT43 = 0
        TT44 = 0
        TT45 = 0
        TT46 = 0
        TT47 = 0
        TT48 = 0
        TT49 = 0
        TTHNOR = 0
        TTHDOB = 0
        TTHTRI = 0
        NOVITT4 = 0
        ' Rendering into the preview uses whatever printer settings are current at this point,
        ' before the user picks a printer.
        prtDoc.PrinterSettings = prtSettings

        Dim previewDialog As New PrintPreviewDialog()
        previewDialog.Document = prtDoc
        previewDialog.StartPosition = FormStartPosition.CenterScreen
        previewDialog.WindowState = FormWindowState.Maximized
        previewDialog.PrintPreviewControl.Zoom = 1.0
        previewDialog.Text = "Previo de Impresion"
        previewDialog.ShowDialog()

        ' The print dialog opens after the preview is closed. It allows page ranges from 1 to 999,
        ' and Cancel ends the method without printing.
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings()
        With printdialog1
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            prtSettings.MinimumPage = 1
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
                Exit Sub
            End If
        End With

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        ' Rendering the preview has changed the shared counters, so they are zeroed again;
        ' otherwise the printed pages would continue from the preview's final totals.
        R = 0
        HO = 0
        s = 0
        ANT = ""
        LAVE = 0
        RC1 = 1
        TDIVA = 0
        TDIVA1 = 0
        TTDIVA = 0
        TTDIVA1 = 0
        D1 = 0
        D2 = 0
        D3 = 0
        D4 = 0
        SALDOT = 0
        SALDO43 = ""
        SALDOT43 = ""
        SALDO43 = ""



        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0
        T21 = 0
        T22 = 0
        T23 = 0
        T24 = 0
        T25 = 0
        T26 = 0
        T27 = 0
        T28 = 0
        T29 = 0
        T30 = 0
        T31 = 0
        T32 = 0
        T33 = 0
        T34 = 0
        T35 = 0
        T36 = 0
        T37 = 0
        T38 = 0
        T39 = 0
        T40 = 0
        T41 = 0
        T42 = 0
        T43 = 0
        T44 = 0
        T45 = 0
        T46 = 0
        T47 = 0
        T48 = 0
        T49 = 0
        THNOR = 0
        THDOB = 0
        THTRI = 0
        NOVIT4 = 0
        DD1 = 0
        DD2 = 0
        DD3 = 0
        DD4 = 0

        TT1 = 0
        TT2 = 0
        TT3 = 0
        TT4 = 0
        TT5 = 0
        TT6 = 0
        TT7 = 0
        TT8 = 0
        TT9 = 0
        TT10 = 0
        TT11 = 0
        TT12 = 0
        TT13 = 0
        TT14 = 0
        TT15 = 0
        TT16 = 0
        TT17 = 0
        TT18 = 0
        TT19 = 0
        TT20 = 0
        TT21 = 0
        TT22 = 0
        TT23 = 0
        TT24 = 0
        TT25 = 0
        TT26 = 0
        TT27 = 0
        TT28 = 0
        TT29 = 0
        TT30 = 0
        TT31 = 0
        TT32 = 0
        TT33 = 0
        TT34 = 0
        TT35 = 0
        TT36 = 0
        TT37 = 0
        TT38 = 0
        TT39 = 0
        TT40 = 0
        TT41 = 0
        TT42 = 0
        TT43 = 0
        TT44 = 0
        TT45 = 0
        TT46 = 0
        TT47 = 0
        TT48 = 0
        TT49 = 0
        TTHNOR = 0
        TTHDOB = 0
        TTHTRI = 0
        NOVITT4 = 0
        prtDoc.PrinterSettings = prtSettings

        previewDialog.Document = prtDoc
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        ' The settings chosen in the dialog are applied above, and printing then runs through the
        ' custom controller, with no dialog of its own.
        prtDoc.Print()
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        ' Closing the form ends its print and layout state along with it.
        Me.Close()
    End Sub

    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
        ' Passes "CALC.EXE" and 0 to ShellandWait.
        ShellandWait("CALC.EXE", 0)
    End Sub
End Class
