' Shows and prints an employee balance report for the company whose code is read from MCIA.TXT. It
' reads fixed 600-byte records from the MSTNOM master file and lists each key, name and five
' 9-character amount columns, followed by their totals. On load the form scales itself and its
' controls from SIZE.TXT and applies colors from COLOR.TXT; it may first recompute one amount
' field of every master record from the NOM detail file, then fills List1 through imprimir1.
' Command1 runs the report through a preview and then a printer, with imprimir as the PrintPage
' handler; the fields R, HO and T1–T5 carry record position, page number and totals from page to
' page, so they are zeroed before each run. Each of the three data routines first probes the
' shared errorred files, then takes its own marker file as a lock and deletes it when done.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Partial Public Class duro31
    ''' <summary>
    ''' Kept across Command1 clicks, so the printer chosen in the dialog is offered again on the
    ''' next click.
    ''' </summary>
    Dim prtSettings As Printing.PrinterSettings
    ''' <summary>
    ''' Created on the first Command1 click with imprimir attached to PrintPage; later clicks reuse
    ''' it, so the handler is attached only once.
    ''' </summary>
    Dim prtDoc As System.Drawing.Printing.PrintDocument
    Dim prtDoc1 As System.Drawing.Printing.PrintDocument
    Dim printFont As Font
    Dim lineaActual As Integer
    ''' <summary>
    ''' R is the 1-based MSTNOM record number and HO the page number; both persist between PrintPage
    ''' calls so each page resumes after the last record printed on the previous one.
    ''' </summary>
    Dim R, HO As Single
    ''' <summary>
    ''' Running totals across all printed pages: T1, T2 and T3 sum the fields at offsets 187, 195
    ''' and 211, T4 the one at 243 and T5 the one at 227, matching the printed column order.
    ''' </summary>
    Dim T1 As Double
    Dim T2 As Double
    Dim T3 As Double
    Dim T4 As Double
    Dim T5 As Double
    ''' <summary>
    ''' Original bounds and font size of one control, captured by SaveSizes and scaled by
    ''' ResizeControls.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    ''' <summary>
    ''' Indexed from 1 in the same order as Me.Controls; element 0 is never filled.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client size at the moment SaveSizes ran; the divisor for the resize ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single
    Private Sub SaveSizes()
        ' Make an array big enough to
        ' hold the control information.
        ReDim m_ControlPositions(Me.Controls.Count)

        ' Load the array with the controls' info.
        Dim i As Short = 1
        Dim ctl As Control
        For Each ctl In Me.Controls
            ' Save the control information.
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

        ' Save the form's size and position.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height

    End Sub
    Private Sub ResizeControls()
        ' Do nothing while the form is minimized.
        If Me.WindowState = FormWindowState.Minimized Then Return

        ' Get the form's current client area dimensions.
        Dim wid As Single = Me.ClientRectangle.Width
        Dim hgt As Single = Me.ClientRectangle.Height

        ' Get the ratio of the new size to the original size.
        Dim xratio As Single = wid / m_FormWid
        Dim yratio As Single = hgt / m_FormHgt

        ' Position and size the controls.
        Dim i As Short = 1
        Dim ctl As Control
        ' Entries are matched by position, so Me.Controls must keep the same order and count as
        ' when SaveSizes ran.
        For Each ctl In Me.Controls
            ' Find the control's ControlPositions index.
            ' Find the control's original position and size.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ' Position and size the control.
                ctl.Left = xratio * .Left_Renamed
                ctl.Top = yratio * .Top_Renamed
                ctl.Width = xratio * .Width_Renamed

                ' ComboBox controls keep their own height; only their position, width and font
                ' change.
                If Not TypeOf ctl Is ComboBox Then ctl.Height = yratio * .Height_Renamed
                ' Set the font size.
                On Error Resume Next
                ' The font size follows the vertical ratio only; if building the new font fails,
                ' the old font stays.
                ctl.Font = New Font(ctl.Font.Name, yratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            On Error GoTo 0

            ' Increment the index in ControlPositions.
            i = i + 1
        Next ctl
    End Sub
    ''' <summary>
    ''' Every resize, including the ClientSize change made in duro31_Load, rescales all controls
    ''' from the saved baseline.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub
    Private Sub duro31_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Y, X As Double
        ' PATH5.TXT in the current directory holds the data folder prefix; it goes into La400.Text
        ' and is concatenated directly with file names, so it must end with a separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim IMPRE As String
        Input(1, IMPRE)
        FileClose()
        La400.Text = IMPRE
        Me.AutoSize = True
        ' The baseline is captured at the designer size, before the scaling below.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim TIP, TIPX As Double
        ' SIZE.TXT holds the height factor first and the width factor second.
        Input(1, TIP)
        Input(1, TIPX)
        FileClose(1)
        ' The factors multiply the outer Height and Width but set ClientSize; e.g. Height 400 with
        ' factor 1.5 gives a client height of 600, and the Resize this raises scales the controls
        ' to match.
        Y = Me.Height * TIP
        X = Me.Width * TIPX
        Me.ClientSize = New Size(X, Y)
        ' Centres the form on the primary screen using its new outer size.
        Y = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        X = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(X, Y)
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' A second Load handler; it reads PATH5.TXT itself, so it does not depend on duro31_Load
    ''' having set La400.Text first.
    ''' </summary>
    Private Sub duro31_load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim IMPRE As String
        Input(1, IMPRE)
        FileClose()
        La400.Text = IMPRE
        FileOpen(1, La400.Text & "CAJAHO.TXT", OpenMode.Input)
        Dim SESI As String
        Input(1, SESI)
        FileClose(1)
        ' When CAJAHO.TXT holds N, aportaciones rewrites the field at offset 227 of every master
        ' record before the listing reads it.
        If SESI = "N" Then Call aportaciones()
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT values are OLE color numbers read in reverse variable order: the first is the
        ' form background, the next two the list colors, the next two the colors shared by the
        ' three labels.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim A1, A2, A3, A4, A5, A6, A7, A8 As Double
        Input(1, A8)
        Input(1, A7)
        Input(1, A6)
        Input(1, A5)
        Input(1, A4)
        Input(1, A3)
        Input(1, A2)
        Input(1, A1)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(A8)
        Me.List1.BackColor = System.Drawing.ColorTranslator.FromOle(A7)
        Me.List1.ForeColor = System.Drawing.ColorTranslator.FromOle(A6)
        Me.label7.BackColor = System.Drawing.ColorTranslator.FromOle(A5)
        Me.label7.ForeColor = System.Drawing.ColorTranslator.FromOle(A4)
        Me.Label8.BackColor = System.Drawing.ColorTranslator.FromOle(A5)
        Me.Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(A4)
        Me.Label9.BackColor = System.Drawing.ColorTranslator.FromOle(A5)
        Me.Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(A4)
        ' RECORD1.TXT carries the mode flag that imprimir reads as PRIMERA: 1 here for the
        ' on-screen listing; Command1 writes 2 so imprimir draws pages instead.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' Fills List1 and the heading labels.
        Call imprimir1()
        List1.Focus()
    End Sub
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)
        Dim dlgPrintDialog1 As New PrintDialog()

        ' Crea un objeto PrinterSettings si no se ha creado aún
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If

        ' *** PASO I: Ejecución de vista preliminar ***

        ' Establece el objeto PrintDocument para ejecutar la vista preliminar
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()

            ' Enlaza el Módulo de Código que creó con el evento PrintPage
            ' del objeto PrintDocument
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        ' The same PrintDocument is rendered twice, once for the preview and once for the printer,
        ' and imprimir continues from these fields, so they are zeroed before each run or the
        ' second run would start past the last record.
        R = 0
        HO = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        prtDoc.PrinterSettings = prtSettings

        ' Configura el componente de Vista Preliminar
        ' y la carga con el documento que se desea examinar
        Dim prtPrev As New PrintPreviewDialog()
        prtPrev.Document = prtDoc

        ' Establece propiedades estándar de vb.net del cuadro de diálogo.
        prtPrev.StartPosition = FormStartPosition.CenterScreen
        prtPrev.WindowState = FormWindowState.Maximized

        ' Vista preliminar al 100%
        prtPrev.PrintPreviewControl.Zoom = 1.0

        ' Cambiar la propiedad Text porque por defecto aparece una ventana muy extraña
        ' ("Vista preliminar" no es muy informativo)
        prtPrev.Text = "Previo de Impresion"

        ' Muestra la vista preliminar
        prtPrev.ShowDialog()

        ' *** PASO II: Configurar la impresora y ejecutar la impresión ***

        ' Por si acaso ...
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If

        ' Configurar el PrintDialog y decirle que muestre el
        ' cuadro de diálogo de configuración intentaremos conservar la configuración
        With dlgPrintDialog1
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' The page range is set on the shared settings object before the dialog shows it;
            ' imprimir does not read these values.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' Cancelling the dialog ends the click after the preview, without printing.
            If (.ShowDialog() = DialogResult.OK) Then
                prtSettings = .PrinterSettings
            Else
                Exit Sub
            End If
        End With

        ' *** IMPRIME ***
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()

            ' Enlaza el Módulo de Código que creó con el evento PrintPage
            ' del objeto PrintDocument
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        ' Zeroed again because the preview run left R past the last record and the totals filled.
        R = 0
        HO = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        ' Copia las nuevas opciones cambiadas al objeto que ha configurado el resto del proceso de impresión
        prtDoc.PrinterSettings = prtSettings
        prtPrev.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        ' Print raises PrintPage once per page, calling imprimir until it leaves HasMorePages
        ' false.
        prtDoc.Print()
    End Sub
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Draws one page of the report on e1.Graphics, starting at the record after R, and sets
    ''' HasMorePages when the page's row limit is reached before the last record.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim SUM As String
        ' MCIA.TXT holds the company code appended to every per-company file name; with code 05
        ' the master file is MSTNOM05.TXT.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, SUM)
        FileClose(1)
        ' Until the marker is created, any error lands at 11111, which only shows the message and
        ' leaves without touching the marker.
        On Error GoTo 11111
        Dim counter As String = New String(" ", 5)
        counter = "Error"
        ' Five rounds of writing, deleting and renaming the shared errorred files; if any of these
        ' file operations fails, the page is abandoned with the busy message.
        For G1 As Double = 1 To 5
            FileOpen(1, (La400.Text & "errorred" & SUM & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, counter, 1, True)
            FileClose(1)
            FileOpen(1, (La400.Text & "errorred1" & SUM & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, counter, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & SUM & ".txt")
            Rename((La400.Text & "errorred1" & SUM & ".txt"), (La400.Text & "errorred" & SUM & ".txt"))
        Next
        FileClose()
        GoTo 1
11113:  FileClose()
        ' Error handler once the marker exists: all files are closed, the marker removed, and
        ' control falls through to the message.
        If Dir(La400.Text & "duro312" & SUM & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro312" & SUM & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:      If Dir(La400.Text & "duro312" & SUM & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        ' Reached only when no duro312 marker exists; the line above keeps polling until it is
        ' gone. The marker is deleted at the end of the method, including the empty-file path, or
        ' at 11113 on an error.
        FileOpen(1, La400.Text & "duro312" & SUM & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here on errors go to 11113, which also releases the marker.
        On Error GoTo 11113
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Dim PRIMERA As Double
        ' PRIMERA 1 means listing into List1, 2 means drawing the page.
        Input(1, PRIMERA)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Dim IMPRE As String
        Input(1, IMPRE)
        FileClose(1)
        ' The fifth FONTS.TXT value, SIZ, is the report font size; LETRAS.TXT gives the font
        ' family.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Dim TIP, TIP1, TIP2 As Double
        Dim SIZ1, SIZ As Single
        Dim TIP3, TIP4, TIP5 As Double
        Input(1, TIP)
        Input(1, TIP1)
        Input(1, TIP2)
        Input(1, SIZ1)
        Input(1, SIZ)
        Input(1, TIP3)
        Input(1, TIP4)
        Input(1, TIP5)
        FileClose(1)
        Dim NUEVO As String
        Dim TIRAS, LSIMPLE, LUNAFI, LTRESME, LDOSME, LDOBFIN, L3CEROS, L4CEROS As Double
        Dim TRAZO, MAXIC, TRAZON As Double
        Dim L4CEROSt As String
        Dim MISMA As Single
        Dim X1 As Single
        Dim impreFont As Font
        Dim TEXTOS As Single
        Dim TEXTOS1 As Single
        ' Page layout and font are loaded only when drawing.
        If PRIMERA = 1 Then
        Else
5:          NUEVO = New String(" ", 84)

            'inicia empresa**************************************************************************************************
            FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
            ' From LINEAS.TXT, L4CEROS is the count of blank lines above the header, MAXIC the
            ' width of the padding prefixed to every printed line, LDOSME the data rows per page,
            ' and a nonzero TRAZON selects bold.
            Input(1, TIRAS)
            Input(1, LSIMPLE)
            Input(1, LUNAFI)
            Input(1, LTRESME)
            Input(1, LDOSME)
            Input(1, LDOBFIN)
            Input(1, L3CEROS)
            Input(1, L4CEROS)
            Input(1, TRAZO)
            Input(1, MAXIC)
            L4CEROSt = Space(MAXIC)
            Input(1, TRAZON)
            FileClose(1)

            MISMA = e1.MarginBounds.Left
            ' Text starts 100 page units left of the left margin.
            X1 = e1.MarginBounds.Left - 100
            If TRAZON = 0 Then
                impreFont = New Font(IMPRE, SIZ, FontStyle.Regular)
            Else
                impreFont = New Font(IMPRE, SIZ, FontStyle.Bold)
            End If

            ' TEXTOS is the y position, advanced by one font height before each line, so the first
            ' line lands at twice the height; a 15-unit font puts it at y 30.
            TEXTOS = impreFont.GetHeight(e1.Graphics)
            TEXTOS1 = impreFont.GetHeight(e1.Graphics)

            'fin empresa *** INICIA TEXTO ***************************************************************************
        End If
4000:   FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim EMPRE As String
        Input(1, EMPRE)
        FileClose(1)
        ' Record 1 of the 84-byte DEDUCA file supplies the two 9-character column titles at
        ' offsets 49 and 73.
        FileOpen(1, (La400.Text & "DEDUCA" & EMPRE & ".TXT"), OpenMode.Random, , , 84)
        FileGet(1, NUEVO, 1, True)
        Dim NUEVO1 As String
        NUEVO1 = NUEVO
        FileClose(1)
        Dim TITU As String = Mid(NUEVO1, 49, 9)
        Dim TITU1 As String = Mid(NUEVO1, 73, 9)
        ' The first value in the CIA file is the company line printed in the header.
        FileOpen(1, (La400.Text & "CIA" & EMPRE & ".TXT"), OpenMode.Input)
        Dim LINEAC As String
        Input(1, LINEAC)
        FileClose()
        Dim ACU As String
        ACU = New String(" ", 600)
        Dim RUTA As String
        RUTA = "MSTNOM" & EMPRE & ".TXT"
4130:   FileOpen(1, (La400.Text & RUTA), OpenMode.Random, , , 600)
        ' Record count is the file length over 600, e.g. 60000 bytes gives 100 records and a
        ' progress maximum of 100; an empty file goes straight to cleanup.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        Dim INICIO, N1, NN1, LSIMPLE1, ANCHO As Double
        Dim CONCE As String
        Dim ACUMS, B1, QQQ7, SSS, NOMBRES1, NOMBRES, IMPRESO, IMPORTE, IMPRE1 As String
        Dim mesen, mesen1, mesen2, mesen3, mesen4, mesen5, mesen6, mesen7 As String
        Dim NUMER3, B2 As Double
        Dim A10 As Double
        Dim ACUM As Double
        Dim NUMERO As String
        Dim TOTAL1, TOTAL2, TOTAL3, TOTAL4, TOTAL5 As String
4150:   R = R + 1
        HO = HO + 1
        ' LSIMPLE1 counts data rows on this page starting at 1; header lines are not counted.
        LSIMPLE1 = 1
        ANCHO = 9
        CONCE = Space(1)
4200:   If R > LOF(1) / 600 Then GoTo 9000
4210:   FileGet(1, ACU, R, True)
        ' INICIO is local and so 0 on every page: the first record read jumps to the header at
        ' 5000, which returns to 4211 through N1 = 1 to process that same record.
        If INICIO = 0 Then
            INICIO = 1
            N1 = 1
            GoTo 5000
        End If
4211:   ACUMS = Strings.Left(ACU, 4)
        ' Name text from two fields, 22 + 15 characters, with every $ turned into a space.
        B1 = Mid(ACU, 6, 22) + Mid(ACU, 127, 15)
        NUMER3 = Len(B1)
        For B2 = 1 To NUMER3
            If Mid(B1, B2, 1) = "$" Then Mid(B1, B2, 1) = " "
        Next B2
        QQQ7 = B1
        SSS = Mid(ACU, 28, 10) + Mid(ACU, 124, 3)
        NOMBRES1 = Mid(ACU, 38, 11)
        NOMBRES = Mid(ACU, 73, 6)
        IMPRESO = Mid(ACU, 117, 6)
        IMPORTE = Mid(ACU, 5, 1)
        IMPRE1 = Mid(ACU, 161, 20)
        mesen = Mid(ACU, 49, 12)
        mesen1 = Mid(ACU, 61, 12)
        mesen2 = Mid(ACU, 267, 8)
        ' Each amount is a space plus an 8-character field, giving 9-character columns that match
        ' the width NUMEROS uses for totals.
        mesen3 = CONCE & Mid(ACU, 187, 8)
        mesen4 = CONCE & Mid(ACU, 195, 8)
        mesen5 = CONCE & Mid(ACU, 211, 8)
        mesen6 = CONCE & Mid(ACU, 227, 8)
        mesen7 = CONCE & Mid(ACU, 243, 8)
        ' Rows whose five amounts are all zero or negative (Val reads blank fields as 0) are
        ' skipped and take no line.
        If Val(mesen3) <= 0 And Val(mesen4) <= 0 And Val(mesen5) <= 0 And Val(mesen6) <= 0 And Val(mesen7) <= 0 Then GoTo 4240
        T1 = T1 + Val(mesen3)
        T2 = T2 + Val(mesen4)
        T3 = T3 + Val(mesen5)
        ' T4 takes the 243 field and T5 the 227 field, in the order the columns are printed.
        T4 = T4 + Val(mesen7)
        T5 = T5 + Val(mesen6)
        If PRIMERA = 2 Then
        Else
            ' Key (4) + space + 36 name characters = 41 columns, which is why the totals line is
            ' indented by Space(41).
            List1.Items.Add(ACUMS + " " + Strings.Left(QQQ7, 36) + mesen3 + mesen4 + mesen5 + mesen7 + mesen6)
            GoTo 4240
        End If
4220:   TEXTOS = TEXTOS + TEXTOS1
        ' Printed rows keep 30 name characters: 4 + 1 + 30 = 35 columns after the padding,
        ' matching Space(35) for the totals.
        e1.Graphics.DrawString((L4CEROSt + ACUMS + " " + Strings.Left(QQQ7, 30) + mesen3 + mesen4 + mesen5 + mesen7 + mesen6), (impreFont), Brushes.Black, X1, TEXTOS)
4235:   NN1 = 1
        ' NN1 = 1 sends the shared check at 6000/6001 back to the record loop; NN1 = 2 sends it to
        ' the end after the totals.
        LSIMPLE1 = LSIMPLE1 + 1
        GoTo 6000
4236:
4240:   ProgressBar1.Value = R
        ' R is only advanced here, not when a page breaks, so the next page's R + 1 at 4150 picks
        ' up the next record.
        R = R + 1
        GoTo 4200
4250:   If PRIMERA = 2 Then
        Else
            FileClose()
            GoTo 7000
        End If
4270:   FileClose()
        GoTo 7000
5000:   If PRIMERA = 2 Then
        Else
            ' On screen the header goes into the three labels instead of being drawn.
            label7.Text = "SALDOS DE EMPLEADOS                " & DateString
            Label8.Text = Space(80)
            Label9.Text = "CLAVE   N O M B R E                       PRESTAMO FONACOT1 " & TITU & TITU1 & "  AP.C/A"
            GoTo 5030
        End If
5010:   For A10 = 1 To L4CEROS
            ' L4CEROS padding-only lines before the header block.
            TEXTOS = TEXTOS + TEXTOS1
            e1.Graphics.DrawString((L4CEROSt + " "), (impreFont), Brushes.Black, X1, TEXTOS)
        Next A10
        TEXTOS = TEXTOS + TEXTOS1
        ' Company line cut to 45 characters, then the page number from HO.
        e1.Graphics.DrawString((L4CEROSt + Strings.Left(LINEAC, 45) + Space(20) + "HOJA NO. " + Str(HO)), (impreFont), Brushes.Black, X1, TEXTOS)
        TEXTOS = TEXTOS + TEXTOS1
        e1.Graphics.DrawString((L4CEROSt + "SALDOS DE EMPLEADOS              " & DateString), (impreFont), Brushes.Black, X1, TEXTOS)
        TEXTOS = TEXTOS + TEXTOS1
        e1.Graphics.DrawString((L4CEROSt + New String("-", 80)), (impreFont), Brushes.Black, X1, TEXTOS)
        TEXTOS = TEXTOS + TEXTOS1
        e1.Graphics.DrawString((L4CEROSt + "CLAVE   N O M B R E                 PRESTAMO FONACOT1 " & TITU & TITU1 & "  AP.C/A"), (impreFont), Brushes.Black, X1, TEXTOS)
        TEXTOS = TEXTOS + TEXTOS1
        e1.Graphics.DrawString((L4CEROSt + New String("-", 80)), (impreFont), Brushes.Black, X1, TEXTOS)
5030:
5031:   If N1 = 1 Then GoTo 4211
        ' At 6000 the page breaks once LSIMPLE1 exceeds LDOSME while records remain: with LDOSME
        ' 50 the 50th printed row makes LSIMPLE1 51 and the page ends; the R < count test means no
        ' break follows the last record, so the totals stay on the final page.
        If N1 = 2 Then GoTo 6001
6000:   If LSIMPLE1 > LDOSME And R < LOF(1) / 600 Then e1.HasMorePages = True : GoTo 7000
6001:   If NN1 = 1 Then GoTo 4236
        If NN1 = 2 Then GoTo 9041

        'fin texto
9000:   ACUM = T1
        ' NUMEROS writes each total into NUMERO as a 9-character right-aligned string with two
        ' decimals.
        Call NUMEROS(NUMERO, ACUM, ANCHO)
        TOTAL1 = NUMERO
        ACUM = T2
        Call NUMEROS(NUMERO, ACUM, ANCHO)
        TOTAL2 = NUMERO
        ACUM = T3
        Call NUMEROS(NUMERO, ACUM, ANCHO)
        TOTAL3 = NUMERO
        ACUM = T4
        Call NUMEROS(NUMERO, ACUM, ANCHO)
        TOTAL4 = NUMERO
        ACUM = T5
        Call NUMEROS(NUMERO, ACUM, ANCHO)
        TOTAL5 = NUMERO
        If PRIMERA = 2 Then
        Else
            ' The 45-character dash line covers the five 9-character total columns.
            List1.Items.Add(Space(41) + New String("-", 45))
            List1.Items.Add(Space(41) + TOTAL1 + TOTAL2 + TOTAL3 + TOTAL4 + TOTAL5)
            GoTo 9041
        End If
9020:   TEXTOS = TEXTOS + TEXTOS1
        e1.Graphics.DrawString(L4CEROSt + Space(35) + New String("-", 45), (impreFont), Brushes.Black, X1, TEXTOS)
9030:   TEXTOS = TEXTOS + TEXTOS1
        e1.Graphics.DrawString(L4CEROSt + Space(35) + TOTAL1 + TOTAL2 + TOTAL3 + TOTAL4 + TOTAL5, (impreFont), Brushes.Black, X1, TEXTOS)
        ' Totals count as two rows; R is past the last record here, so 6000 never starts a new
        ' page, and NN1 = 2 leads through 9041 to the close at 7000.
        NN1 = 2
        LSIMPLE1 = LSIMPLE1 + 2
        GoTo 6000
9041:   GoTo 4250

7000:   FileClose()
16000:  ProgressBar1.Visible = False
        If Dir(La400.Text & "duro312" & SUM & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro312" & SUM & ".txt")
        End If
11112:
    End Sub
    ''' <summary>
    ''' Builds the on-screen listing in one pass. It shares imprimir's probe, record parsing and
    ''' skip rule, but locks with the duro313 marker, always fills List1, keeps its own local R and
    ''' totals, and sets the labels from the first record.
    ''' </summary>
    Private Sub imprimir1()
        Dim SUM As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, SUM)
        FileClose(1)
        ' Same error routing as imprimir: 11111 before the marker exists, 11113 after.
        On Error GoTo 11111
        Dim counter As String = New String(" ", 5)
        counter = "Error"
        For G1 As Double = 1 To 5
            FileOpen(1, (La400.Text & "errorred" & SUM & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, counter, 1, True)
            FileClose(1)
            FileOpen(1, (La400.Text & "errorred1" & SUM & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, counter, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & SUM & ".txt")
            Rename((La400.Text & "errorred1" & SUM & ".txt"), (La400.Text & "errorred" & SUM & ".txt"))
        Next
        FileClose()
        GoTo 1
11113:  FileClose()
        If Dir(La400.Text & "duro313" & SUM & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro313" & SUM & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:      If Dir(La400.Text & "duro313" & SUM & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        ' The check above polls without delay until no duro313 marker exists; this marker then
        ' holds off other runs of imprimir1 for the same company until cleanup.
        FileOpen(1, La400.Text & "duro313" & SUM & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Dim PRIMERA As Double
        Input(1, PRIMERA)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Dim IMPRE As String
        Input(1, IMPRE)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Dim TIP, TIP1, TIP2 As Double
        Dim SIZ1, SIZ As Single
        Dim TIP3, TIP4, TIP5 As Double
        Input(1, TIP)
        Input(1, TIP1)
        Input(1, TIP2)
        Input(1, SIZ1)
        Input(1, SIZ)
        Input(1, TIP3)
        Input(1, TIP4)
        Input(1, TIP5)
        FileClose(1)
        Dim NUEVO As String = New String(" ", 84)

4000:   FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim EMPRE As String
        Input(1, EMPRE)
        FileClose(1)
        FileOpen(1, (La400.Text & "DEDUCA" & EMPRE & ".TXT"), OpenMode.Random, , , 84)
        FileGet(1, NUEVO, 1, True)
        Dim NUEVO1 As String
        NUEVO1 = NUEVO
        FileClose(1)
        Dim TITU As String = Mid(NUEVO1, 49, 9)
        Dim TITU1 As String = Mid(NUEVO1, 73, 9)
        FileOpen(1, (La400.Text & "CIA" & EMPRE & ".TXT"), OpenMode.Input)
        Dim LINEAC As String
        Input(1, LINEAC)
        FileClose()
        Dim ACU As String
        ACU = New String(" ", 600)
        Dim RUTA As String
        RUTA = "MSTNOM" & EMPRE & ".TXT"
4130:   FileOpen(1, (La400.Text & RUTA), OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        ' This local R hides the class field, so the listing never moves the print position.
        Dim R, LINEA, HOJA, ANCHO As Double
        Dim INICIO, N1, NN1 As Double
        Dim CONCE As String
        Dim ACUMS, B1, QQQ7, SSS, NOMBRES1, NOMBRES, IMPRESO, IMPORTE, IMPRE1 As String
        Dim mesen, mesen1, mesen2, mesen3, mesen4, mesen5, mesen6, mesen7 As String
        Dim B2 As Double
        Dim ACUM, ACUM1, ACUM2, ACUM3, ACUM4, ACU11 As Double
        Dim NUMERO As String
        Dim TOTAL1, TOTAL2, TOTAL3, TOTAL4, TOTAL5 As String
4150:   R = 1
        LINEA = 1
        HOJA = 1
        ANCHO = 9
        CONCE = Space(1)
4200:   If R > LOF(1) / 600 Then GoTo 9000
4210:   FileGet(1, ACU, R, True)
        ' The first record goes through 5000 to set the labels and comes back to 4211 to be
        ' listed.
        If INICIO = 0 Then
            INICIO = 1
            N1 = 1
            GoTo 5000
        End If
4211:   ACUMS = Strings.Left(ACU, 4)
        Dim NUMER2 As Double
        B1 = Mid(ACU, 6, 22) + Mid(ACU, 127, 15)
        NUMER2 = Len(B1)
        For B2 = 1 To NUMER2
            If Mid(B1, B2, 1) = "$" Then Mid(B1, B2, 1) = " "
        Next B2
        QQQ7 = B1
        SSS = Mid(ACU, 28, 10) + Mid(ACU, 124, 3)
        NOMBRES1 = Mid(ACU, 38, 11)
        NOMBRES = Mid(ACU, 73, 6)
        IMPRESO = Mid(ACU, 117, 6)
        IMPORTE = Mid(ACU, 5, 1)
        IMPRE1 = Mid(ACU, 161, 20)
        mesen = Mid(ACU, 49, 12)
        mesen1 = Mid(ACU, 61, 12)
        mesen2 = Mid(ACU, 267, 8)
        mesen3 = CONCE & Mid(ACU, 187, 8)
        mesen4 = CONCE & Mid(ACU, 195, 8)
        mesen5 = CONCE & Mid(ACU, 211, 8)
        mesen6 = CONCE & Mid(ACU, 227, 8)
        mesen7 = CONCE & Mid(ACU, 243, 8)
        If Val(mesen3) <= 0 And Val(mesen4) <= 0 And Val(mesen5) <= 0 And Val(mesen6) <= 0 And Val(mesen7) <= 0 Then GoTo 4240
        ACUM = ACUM + Val(mesen3)
        ACUM1 = ACUM1 + Val(mesen4)
        ACUM2 = ACUM2 + Val(mesen5)
        ' ACUM3 takes the 243 field and ACUM4 the 227 field, matching the column order.
        ACUM3 = ACUM3 + Val(mesen7)
        ACUM4 = ACUM4 + Val(mesen6)
        List1.Items.Add(ACUMS + " " + Strings.Left(QQQ7, 36) + mesen3 + mesen4 + mesen5 + mesen7 + mesen6)
        GoTo 4240
4236:
4240:   ProgressBar1.Value = R
        R = R + 1
        GoTo 4200
4250:   FileClose()
        GoTo 7000
5000:   label7.Text = "SALDOS DE EMPLEADOS                " & DateString
        Label8.Text = Space(80)
        Label9.Text = "CLAVE   N O M B R E                       PRESTAMO FONACOT1 " & TITU & TITU1 & "  AP.C/A"
5031:   If N1 = 1 Then GoTo 4211
        If N1 = 2 Then GoTo 6001
6000:
6001:   If NN1 = 1 Then GoTo 4236
        If NN1 = 2 Then GoTo 9041
9000:   ACU11 = ACUM
        ' Totals are formatted to 9 characters and sit under the amount columns thanks to the
        ' 41-space indent.
        Call NUMEROS(NUMERO, ACU11, ANCHO)
        TOTAL1 = NUMERO
        ACU11 = ACUM1
        Call NUMEROS(NUMERO, ACU11, ANCHO)
        TOTAL2 = NUMERO
        ACU11 = ACUM2
        Call NUMEROS(NUMERO, ACU11, ANCHO)
        TOTAL3 = NUMERO
        ACU11 = ACUM3
        Call NUMEROS(NUMERO, ACU11, ANCHO)
        TOTAL4 = NUMERO
        ACU11 = ACUM4
        Call NUMEROS(NUMERO, ACU11, ANCHO)
        TOTAL5 = NUMERO
        List1.Items.Add(Space(41) + New String("-", 45))
        List1.Items.Add(Space(41) + TOTAL1 + TOTAL2 + TOTAL3 + TOTAL4 + TOTAL5)
9041:   GoTo 4250

7000:   FileClose()
16000:  ProgressBar1.Visible = False
        ' Cleanup, reached on an empty master file or after the listing, releases the marker.
        If Dir(La400.Text & "duro313" & SUM & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro313" & SUM & ".txt")
        End If
11112:
    End Sub
    ''' <summary>
    ''' Returns nothing; the result goes back through IM as RUT right-aligned in t characters with
    ''' two decimals, and a - in column 1 when negative.
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(RUT)

        ' Drops the sign position that Str adds: a space for positive values, - for negative.
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) + IM, t)
        ' Example with t = 9: 1234.5 becomes '   1234.5' with the point at t - 1, so a 0 is added
        ' to give '  1234.50'; 25 has no point and becomes '    25.00'.
        If Mid(IM, t - 2, 1) = "." Then
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) + IM + "0", t)
        Else
            IM = Strings.Right(Space(t) + IM + ".00", t)
        End If
        If RUT < 0 Then
            ' Example: -3 formats as '     3.00' and then '-    3.00'.
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    ''' <summary>
    ''' Recomputes the 8-character field at offset 227 of every MSTNOM record as the sum of the
    ''' amounts at offset 353 of the matching NOM detail records, writing each master record back in
    ''' place.
    ''' </summary>
    Private Sub aportaciones()
        Dim SUM As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, SUM)
        FileClose(1)
        On Error GoTo 11111
        Dim counter As String = New String(" ", 5)
        counter = "Error"
        For G1 As Double = 1 To 5
            FileOpen(1, (La400.Text & "errorred" & SUM & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, counter, 1, True)
            FileClose(1)
            FileOpen(1, (La400.Text & "errorred1" & SUM & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, counter, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & SUM & ".txt")
            Rename((La400.Text & "errorred1" & SUM & ".txt"), (La400.Text & "errorred" & SUM & ".txt"))
        Next
        FileClose()
        GoTo 1
11113:  FileClose()
        If Dir(La400.Text & "duro311" & SUM & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro311" & SUM & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:      If Dir(La400.Text & "duro311" & SUM & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        ' Uses its own duro311 marker, waited for and released the same way as in imprimir.
        FileOpen(1, La400.Text & "duro311" & SUM & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        Dim acu21, acu22 As String
10:     acu21 = New String(" ", 600)
        acu22 = New String(" ", 600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, SUM)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & SUM & ".TXT", OpenMode.Input)
        Dim NUME1 As String
        Input(1, NUME1)
        FileClose(1)
        Dim NOMBRE1 As String
        ' The detail file name is NOM plus the last two characters of the FEDIA value plus the
        ' company code.
        NOMBRE1 = "NOM" & Strings.Right(NUME1, 2) & SUM & ".TXT"
        FileOpen(3, La400.Text & NOMBRE1, OpenMode.Random, , , 600)
        Dim CONTp1 As Double = 1
        ' An empty detail file skips the whole update.
        If LOF(3) / 600 = 0 Then FileClose() : GoTo 16000
        Dim ELNOMBRE As String
1400:   ELNOMBRE = "MSTNOM" & SUM & ".TXT"
1460:   FileOpen(1, La400.Text & ELNOMBRE, OpenMode.Random, , , 600)
        Dim contp As Object = 1
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        Dim TITU1 As String
        Dim TOTAL1, SUMA1 As Double
        Dim NUMERO As String
1500:   If contp > LOF(1) / 600 Then FileClose() : GoTo 16000
1510:   FileGet(1, acu21, contp, True)
1690:   TITU1 = Mid(acu21, 1, 4)
        ' For each master key, 2000 sums the matching detail rows, then 1700 stores the sum.
        GoTo 2000
1700:   TOTAL1 = SUMA1
        ' Width 8 matches the 8-character field it replaces.
        Call NUMEROS(NUMERO, TOTAL1, 8)
        Dim TOTA As String
        TOTA = NUMERO
        Mid(acu21, 227, 8) = TOTA
        ' Written back to the same record number it was read from.
        FilePut(1, acu21, CInt(contp), True)
        ProgressBar1.Value = contp
        contp = contp + 1
        GoTo 1500
2000:   SUMA1 = 0
2005:   If CONTp1 > LOF(3) / 600 Then GoTo 1700
2010:   FileGet(3, acu22, CONTp1, True)
2020:   If Mid(acu22, 1, 4) > TITU1 Then GoTo 1700
        ' CONTp1 is never reset between master records, so this is a merge and both files must be
        ' in ascending text order of the 4-character key. Lower detail keys are passed over, equal
        ' keys are added, and the first higher key ends the sum and is kept for the next master.
        ' Example: masters 0001, 0002 and details 0001, 0001, 0002 sum rows 1–2, then row 3.
        If Mid(acu22, 1, 4) = TITU1 Then
        Else
            GoTo 2040
        End If
2030:   SUMA1 = SUMA1 + Val(Mid(acu22, 353, 8))
2040:   CONTp1 = CONTp1 + 1
        GoTo 2005
16000:  ProgressBar1.Visible = False
        ' Cleanup for the empty-file exits and the normal end releases the marker.
        If Dir(La400.Text & "duro311" & SUM & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro311" & SUM & ".txt")
        End If
11112:
    End Sub
End Class
