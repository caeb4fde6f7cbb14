' Lets the user pick a month to fill a first-day and last-day date pair, prints a report through a
' preview followed by a print dialog, rescales its controls when the form is resized, and can
' launch a calculator. Picking a month reads a company code from MCIA.TXT, then a per-company file
' in the folder held by La400.Text; the last two characters of that file's first field supply the
' year. Printing clears the shared report accumulators before the preview and again before the
' real print, because the page handler imprimir runs in both passes. SaveSizes must run before
' ResizeControls, which divides by the saved client size and reads the saved positions in the same
' control order.
Partial Friend Class duro54
    Inherits System.Windows.Forms.Form
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Sets Combo2 to the first day and Combo3 to the last day of the chosen month, both as DDMMYY.
    ''' For example, if NOMItexto ends in "24" and FEBRERO is chosen, the result is "010224" and
    ''' "290224", because 24 Mod 4 = 0; an ending of "23" gives "280223". Text that matches no month
    ''' leaves both combos unchanged.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim NOMItexto As String

        Dim EMPRESA As String

        Dim x1 As String
        ' File number 1 is used for both reads, so each file must be closed before the next
        ' FileOpen on that number.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, EMPRESA)
        FileClose(1)

        ' La400.Text is joined to the file name as is, so it must already end with a path
        ' separator.
        FileOpen(1, La400.Text & "FEDIA" & EMPRESA & ".TXT", OpenMode.Input)
        Input(1, NOMItexto)
        FileClose(1)
        ' Every month test compares against a name padded with spaces to 11 characters.
        ' Strings.Left returns the whole text when it is shorter, so an unpadded "MAYO" would not
        ' match "MAYO       ".
        x1 = Strings.Left(ComboBox1.Text, 11)

        If x1 = "ENERO      " Then
            Combo2.Text = "0101" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3101" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "FEBRERO    " Then
            Combo2.Text = "0102" & Strings.Right(NOMItexto, 2)
            ' The leap test checks only whether the two-digit year divides by 4, so "00" yields
            ' day 29. CInt needs the last two characters to be numeric.
            Combo3.Text = IIf(CInt(Strings.Right(NOMItexto, 2)) Mod 4 = 0, "29", "28") & "02" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "MARZO      " Then
            Combo2.Text = "0103" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3103" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "ABRIL      " Then
            Combo2.Text = "0104" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3004" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "MAYO       " Then
            Combo2.Text = "0105" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3105" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "JUNIO      " Then
            Combo2.Text = "0106" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3006" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "JULIO      " Then
            Combo2.Text = "0107" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3107" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "AGOSTO     " Then
            Combo2.Text = "0108" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3108" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "SEPTIEMBRE " Then
            Combo2.Text = "0109" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3009" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "OCTUBRE    " Then
            Combo2.Text = "0110" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3110" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "NOVIEMBRE  " Then
            Combo2.Text = "0111" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3011" & Strings.Right(NOMItexto, 2)
        End If
        If x1 = "DICIEMBRE  " Then
            Combo2.Text = "0112" & Strings.Right(NOMItexto, 2)
            Combo3.Text = "3112" & Strings.Right(NOMItexto, 2)
        End If

    End Sub
    ''' <summary>
    ''' Records each control's bounds and font size in m_ControlPositions, plus the client size, as
    ''' the baseline that ResizeControls scales from. Slots start at index 1 in Me.Controls
    ''' enumeration order; the ReDim to Controls.Count gives Count + 1 slots, so index 0 stays
    ''' unused.
    ''' </summary>
    Private Sub SaveSizes()
        Dim i As Integer
        Dim ctl As Control

        ' Get the control positions.
        ReDim m_ControlPositions(Controls.Count)
        i = 1
        For Each ctl In Me.Controls
            ' A failed property read is skipped rather than aborting the loop, so i still advances
            ' and stays aligned with the control order.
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
            On Error GoTo 0
            i = i + 1
        Next ctl

        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ' Resize the controls to fit the form.
    Private Sub ResizeControls()
        ' Positions are always computed from the saved baseline, never from the current layout, so
        ' repeated resizes do not compound. For example, if the width was saved at 800 and the
        ' form is now 1200, xratio is 1.5, and a control saved at Left 100 and Width 200 becomes
        ' 150 and 300.
        Dim i As Integer
        Dim ctl As Control
        Dim xratio As Single
        Dim yratio As Single
        Dim oldFont As Font

        ' Get the form's current scale factor.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        xratio = Me.ClientRectangle.Width / m_FormWid
        yratio = Me.ClientRectangle.Height / m_FormHgt

        ' Position the controls.
        i = 1
        For Each ctl In Me.Controls
            On Error Resume Next    ' Ignore errors.
            With m_ControlPositions(i)
                On Error Resume Next
                ' Hidden controls keep their layout, but i still advances below so later controls
                ' read their own slots.
                If ctl.Visible = True Then
                    ctl.Left = xratio * .Left_Renamed
                    ctl.Top = yratio * .Top_Renamed
                    ctl.Width = xratio * .Width_Renamed
                    ' A ComboBox's height is left alone because it follows its font, which is
                    ' scaled a few lines below.
                    If TypeOf ctl Is ComboBox Then
                    Else
                        ctl.Height = yratio * .Height_Renamed
                    End If
                    oldFont = ctl.Font
                    ctl.Font = New Font(
                        ctl.Font.Name, yratio * .FontSize,
                        ctl.Font.Style, ctl.Font.Unit)
                    ' The replaced font is disposed only when it is not the form's own Font.
                    ' Controls that inherit the form font hold that same object, and disposing it
                    ' would break the form and its other controls.
                    If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
                    On Error GoTo 0
                End If
            End With
            On Error GoTo 0
            i = i + 1
        Next ctl
    End Sub

    ''' <summary>
    ''' Runs on every resize, including the ones raised while the form is being laid out.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub
    ''' <summary>
    ''' Shows a print preview first, then the print dialog. Cancelling the dialog disposes both
    ''' dialogs and returns without printing; OK prints with the chosen settings.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        ' Imprime los datos y envía los resultados a la impresora.
        Dim Dialogo As System.Windows.Forms.PrintDialog
        Dim Vista As System.Windows.Forms.PrintPreviewDialog
        Dim m As Integer
        ' Overwrites RECORD1.TXT in the current directory with the value 2 before any printing
        ' happens.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        m = 2
        PrintLine(1, m)
        FileClose(1)
        ' cargamos las propiedades de la impresion
        Dialogo = New Windows.Forms.PrintDialog

        ' prtSettings and prtDoc are shared fields created on first use. The PrintPage handler is
        ' attached only when the document is created, so repeated clicks do not attach imprimir
        ' twice and draw each page twice.
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion

            AddHandler prtDoc.PrintPage, AddressOf Me.imprimir
        End If

        ' These totals and flags belong to imprimir, which accumulates them across pages, so they
        ' must start from zero before the preview renders.
        R = 0.0
        HO = 0.0
        s = 0.0
        ANT = ""
        LAVE = 0.0

        TDIVA = 0.0
        TDIVA1 = 0.0
        TTDIVA = 0.0
        TTDIVA1 = 0.0
        D1 = 0.0
        D2 = 0.0
        D3 = 0.0
        D4 = 0.0
        SALDOT = 0.0
        SALDO43 = ""
        SALDOT43 = ""
        SALDO43A = ""

        T1 = 0.0
        T2 = 0.0
        T3 = 0.0
        T4 = 0.0
        T5 = 0.0
        T6 = 0.0
        T7 = 0.0
        T8 = 0.0
        T9 = 0.0
        T10 = 0.0
        T11 = 0.0
        T12 = 0.0
        T13 = 0.0
        T14 = 0.0
        T15 = 0.0
        T16 = 0.0
        T17 = 0.0
        T18 = 0.0
        T19 = 0.0
        T20 = 0.0
        T21 = 0.0
        T22 = 0.0
        T23 = 0.0
        T24 = 0.0
        T25 = 0.0
        T26 = 0.0
        T27 = 0.0
        T28 = 0.0
        T29 = 0.0
        T30 = 0.0
        T31 = 0.0
        T32 = 0.0
        T33 = 0.0
        T34 = 0.0
        T35 = 0.0
        T36 = 0.0
        T37 = 0.0
        T38 = 0.0
        T39 = 0.0
        T40 = 0.0
        T41 = 0.0
        T42 = 0.0
        T43 = 0.0
        T44 = 0.0
        T45 = 0.0
        T46 = 0.0
        T47 = 0.0
        T48 = 0.0
        T49 = 0.0
        THNOR = 0.0
        THDOB = 0.0
        THTRI = 0.0
        NOVIT4 = 0.0
        DD1 = 0.0
        DD2 = 0.0
        DD3 = 0.0
        DD4 = 0.0
        TT1 = 0.0
        TT2 = 0.0
        TT3 = 0.0
        TT4 = 0.0
        TT5 = 0.0
        TT6 = 0.0
        TT7 = 0.0
        TT8 = 0.0
        TT9 = 0.0
        TT10 = 0.0
        TT11 = 0.0
        TT12 = 0.0
        TT13 = 0.0
        TT14 = 0.0
        TT15 = 0.0
        TT16 = 0.0
        TT17 = 0.0
        TT18 = 0.0
        TT19 = 0.0
        TT20 = 0.0
        TT21 = 0.0
        TT22 = 0.0
        TT23 = 0.0
        TT24 = 0.0
        TT25 = 0.0
        TT26 = 0.0
        TT27 = 0.0
        TT28 = 0.0
        TT29 = 0.0
        TT30 = 0.0
        TT31 = 0.0
        TT32 = 0.0
        TT33 = 0.0
        TT34 = 0.0
        TT35 = 0.0
        TT36 = 0.0
        TT37 = 0.0
        TT38 = 0.0
        TT39 = 0.0
        TT40 = 0.0
        TT41 = 0.0
        TT42 = 0.0
        TT43 = 0.0
        TT44 = 0.0
        TT45 = 0.0
        TT46 = 0.0
        TT47 = 0.0
        TT48 = 0.0
        TT49 = 0.0
        TTHNOR = 0.0
        TTHDOB = 0.0
        TTHTRI = 0.0
        NOVITT4 = 0.0


        prtDoc.PrinterSettings = prtSettings

        'cargamos la vista preliminar
        Vista = New PrintPreviewDialog()

        Vista.Document = prtDoc
        Vista.StartPosition = FormStartPosition.CenterScreen
        Vista.WindowState = FormWindowState.Maximized
        Vista.PrintPreviewControl.Zoom = 1

        'titulo para la vista preliminar
        Vista.Text = "Previo de Impresion"


        ' The modal preview renders pages by running imprimir, which leaves the accumulators
        ' filled; they are cleared again before the real print.
        Vista.ShowDialog()

        With Dialogo
            If prtSettings Is Nothing Then
                prtSettings = New System.Drawing.Printing.PrinterSettings
            End If

            .AllowPrintToFile = False
            .AllowSelection = False
            ' AllowSomePages works with the page range set below, so the user can narrow the
            ' preset 1 to 999 range.
            .AllowSomePages = True


            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True


            .PrinterSettings = prtSettings

            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                ' Keeps the printer and page range the user chose for the real print and for later
                ' clicks.
                prtSettings = .PrinterSettings
            Else
                Vista.Dispose()
                Dialogo.Dispose()
                Exit Sub
            End If
        End With


        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion

            AddHandler prtDoc.PrintPage, AddressOf Me.imprimir
        End If
        'Inicializa las Variables para la Impresión
        R = 0.0
        HO = 0.0
        s = 0.0
        ANT = ""
        LAVE = 0.0
        TDIVA = 0.0
        TDIVA1 = 0.0
        TTDIVA = 0.0
        TTDIVA1 = 0.0
        D1 = 0.0
        D2 = 0.0
        D3 = 0.0
        D4 = 0.0
        SALDOT = 0.0
        SALDO43 = ""
        SALDOT43 = ""
        SALDO43A = ""

        T1 = 0.0
        T2 = 0.0
        T3 = 0.0
        T4 = 0.0
        T5 = 0.0
        T6 = 0.0
        T7 = 0.0
        T8 = 0.0
        T9 = 0.0
        T10 = 0.0
        T11 = 0.0
        T12 = 0.0
        T13 = 0.0
        T14 = 0.0
        T15 = 0.0
        T16 = 0.0
        T17 = 0.0
        T18 = 0.0
        T19 = 0.0
        T20 = 0.0
        T21 = 0.0
        T22 = 0.0
        T23 = 0.0
        T24 = 0.0
        T25 = 0.0
        T26 = 0.0
        T27 = 0.0
        T28 = 0.0
        T29 = 0.0
        T30 = 0.0
        T31 = 0.0
        T32 = 0.0
        T33 = 0.0
        T34 = 0.0
        T35 = 0.0
        T36 = 0.0
        T37 = 0.0
        T38 = 0.0
        T39 = 0.0
        T40 = 0.0
        T41 = 0.0
        T42 = 0.0
        T43 = 0.0
        T44 = 0.0
        T45 = 0.0
        T46 = 0.0
        T47 = 0.0
        T48 = 0.0
        T49 = 0.0
        THNOR = 0.0
        THDOB = 0.0
        THTRI = 0.0
        NOVIT4 = 0.0
        DD1 = 0.0
        DD2 = 0.0
        DD3 = 0.0
        DD4 = 0.0
        TT1 = 0.0
        TT2 = 0.0
        TT3 = 0.0
        TT4 = 0.0
        TT5 = 0.0
        TT6 = 0.0
        TT7 = 0.0
        TT8 = 0.0
        TT9 = 0.0
        TT10 = 0.0
        TT11 = 0.0
        TT12 = 0.0
        TT13 = 0.0
        TT14 = 0.0
        TT15 = 0.0
        TT16 = 0.0
        TT17 = 0.0
        TT18 = 0.0
        TT19 = 0.0
        TT20 = 0.0
        TT21 = 0.0
        TT22 = 0.0
        TT23 = 0.0
        TT24 = 0.0
        TT25 = 0.0
        TT26 = 0.0
        TT27 = 0.0
        TT28 = 0.0
        TT29 = 0.0
        TT30 = 0.0
        TT31 = 0.0
        TT32 = 0.0
        TT33 = 0.0
        TT34 = 0.0
        TT35 = 0.0
        TT36 = 0.0
        TT37 = 0.0
        TT38 = 0.0
        TT39 = 0.0
        TT40 = 0.0
        TT41 = 0.0
        TT42 = 0.0
        TT43 = 0.0
        TT44 = 0.0
        TT45 = 0.0
        TT46 = 0.0
        TT47 = 0.0
        TT48 = 0.0
        TT49 = 0.0
        TTHNOR = 0.0
        TTHDOB = 0.0
        TTHTRI = 0.0
        NOVITT4 = 0.0

        ' Reassigned so the real print uses the settings chosen in the dialog rather than the ones
        ' the preview used.
        prtDoc.PrinterSettings = prtSettings
        Vista.Document = prtDoc
        If (prtSettings Is Nothing) Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If


        ' Set before Print so the real pass runs under ControladorImpresion instead of whatever
        ' controller is currently on the document.
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
        ' Both dialogs are disposed on the print path here and on the cancel path above.
        Vista.Dispose()
        Dialogo.Dispose()
    End Sub
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        ' Closing the form ends its work; nothing is saved first.
        Me.Close()
    End Sub

    Private Sub Command40_Click(sender As Object, e As EventArgs) Handles Command40.Click
        Dim SFILE As String
        Dim ICON As Integer
        SFILE = "CALC.EXE"
        ICON = 0
        ' Passes the program name and the value 0 for ICON to Module4.ShellandWait.
        Module4.ShellandWait(SFILE, ICON)
    End Sub
End Class
