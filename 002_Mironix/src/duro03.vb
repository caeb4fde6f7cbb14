' Shows a user manual for a payroll system, stored as fixed 80-character records in MANUAL.TXT,
' and lets the user preview and print it. The two Load handlers read a base folder from PATH5.TXT
' into La400, then scale the form and fill List1 with an index of topics. Double-clicking a topic
' makes LEER look up that topic's record range and write it to RECORD9.TXT, and PRUEBA reads the
' range back and lists those records. Printing pages through the whole manual with imprimir, which
' shares the PR and HO counters across PrintPage calls, and reiniciarImpresion resets them at the
' start of each job.
Imports System.Drawing.Printing
Imports ADODB
Partial Public Class duro03

    Inherits System.Windows.Forms.Form

    Private prtSettings As System.Drawing.Printing.PrinterSettings ' Settings to print with
    Private prtDoc As System.Drawing.Printing.PrintDocument ' Document to print
    Private printFont As Font
    '''''''''''''''''''''''''''''''''
    Private lineaActual As Integer
    ''' <summary>
    ''' PR is the number of the MANUAL.TXT record being printed and HO is the number of the last
    ''' page begun; imprimir keeps both between pages.
    ''' </summary>
    Private PR, HO As Single
    ''' <summary>
    ''' True while List1 holds the topic index, so a double-click opens a topic; PRUEBA sets it to
    ''' False once manual text fills the list.
    ''' </summary>
    Private mostrandoIndice As Boolean
    '''''''''''''''''''''''''''''''''

    ''Esta estructura se utiliza para registrar en un SAVE LEVEL los tamanos
    ''de los objetos
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    ''' <summary>
    ''' Indexed from 1 in Me.Controls order, so ResizeControls matches entries to controls only if
    ''' that order is unchanged since SaveSizes.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType

    ''' <summary>
    ''' Baseline client size that ResizeControls divides by to get its scale ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' Records each control's bounds and font size, plus the form's client size, as the reference
    ''' layout for proportional scaling.
    ''' </summary>
    Private Sub SaveSizes()
        Dim i As Short
        Dim ctl As System.Windows.Forms.Control

        ' Dim the control array.
        ReDim m_ControlPositions(Me.Controls.Count)

        ' Save the control information.
        i = 1

        For Each ctl In Me.Controls
            ' Controls whose properties throw are skipped, and their slot keeps its default
            ' values.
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

            i = i + 1
            On Error GoTo 0
        Next ctl

        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Scales every control from the saved layout by the ratio of the current client size to the
    ''' saved one.
    ''' </summary>
    Private Sub ResizeControls()
        Dim i As Short
        Dim ctl As System.Windows.Forms.Control
        Dim wid_ratio As Single
        Dim hgt_ratio As Single

        ' Don't bother if we're minimized.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

        ' Get the form's current scale factors.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        ' Example: a saved width of 400 and a current width of 600 give a ratio of 1.5, so a
        ' control saved at Left 20 moves to 30.
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt

        ' Position the controls.
        i = 1

        For Each ctl In Me.Controls
            On Error Resume Next

            With m_ControlPositions(i)

                On Error Resume Next

                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed
                ctl.Width = wid_ratio * .Width_Renamed

                ' The check compares the exact type name, so only plain ComboBox controls keep
                ' their own height.
                If ctl.GetType.ToString <> "System.Windows.Forms.ComboBox" Then
                    ctl.Height = hgt_ratio * .Height_Renamed
                End If

                ' Font size scales with height only, for example 8.25 pt at a ratio of 1.5 becomes
                ' 12.375.
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)

                On Error GoTo 0
            End With

            i = i + 1
            On Error GoTo 0
        Next ctl
    End Sub

    Private Sub Form_Resize(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the list and rebuilds the topic index, which returns the form from a topic view to
    ''' the index.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        List1.Items.Clear()
        DURO03_LOAD1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Both this handler and DURO03_LOAD1 handle Load; this one sets the size and position of the
    ''' form.
    ''' </summary>
    Private Sub duro03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PATH5.TXT in the current directory gives a folder prefix; later paths are built by
        ' joining text to it, so it must end with a separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim W As String
        Input(1, W)
        FileClose()
        La400.Text = W
        Me.AutoSize = True
        Dim D, T, L, A, HEIGHT, WIDTH, RES As Double
        ' The reference layout is saved before ClientSize changes; the new size then raises
        ' Resize, and ResizeControls scales the controls to it.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, RES) : Input(1, A)
        FileClose(1)
        ' SIZE.TXT holds a height factor and then a width factor, for example a Height of 400 with
        ' a factor of 1.5 gives a client height of 600.
        HEIGHT = Me.Height * (RES)
        WIDTH = Me.Width * (A)
        Me.ClientSize = New System.Drawing.Size(WIDTH, HEIGHT)
        'CAMBIAR POSICION
        T = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) / 2 - (Me.Height / 2)
        ' Centers on the primary screen, for example a screen height of 1080 and a form height of
        ' 600 give Top 240.
        L = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / 2 - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(L, T)
        Me.AutoSize = False
    End Sub

    ''' <summary>
    ''' Also called by Command3 and after printing, to reread the colors and rebuild the topic
    ''' index.
    ''' </summary>
    Private Sub DURO03_LOAD1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim W As String
        Input(1, W)
        FileClose()
        La400.Text = W
        List1.Items.Clear()
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' The first three values in COLOR.TXT set the form background and the list background and
        ' text colors, as OLE color numbers.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim _burocolor2, _burofore2, _burobase2, _burobase1, _burofore1, _burocolor1, _burocolor3, _burobase3 As Double
        Input(1, _burocolor3)
        Input(1, _burocolor2) : Input(1, _burofore2) : Input(1, _burobase2) : Input(1, _burobase1) : Input(1, _burofore1) : Input(1, _burocolor1) : Input(1, _burobase3)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(_burocolor3))
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(_burocolor2))
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(_burofore2))
        ' Each title's position in this list is the index that LEER maps to a record range, so
        ' reordering or inserting titles breaks the mapping.
        List1.Items.Add("INSTALAR O REINSTALAR EL SISTEMA NOMI-PAGOS")
        List1.Items.Add("ENTRAR EMPRESA")
        List1.Items.Add("ALTAS O CAMBIOS A LOS DATOS DE LA EMPRESA")
        List1.Items.Add("BORRAR EMPRESA INCLUYENDO EMPLEADOS Y DATOS")
        List1.Items.Add("CAMBIO DE EJERCICIO")
        List1.Items.Add("COMO ENTRAR AL SISTEMA")
        List1.Items.Add("CONFIGURAR EL SISTEMA")
        List1.Items.Add("CAMBIOS A CONCEPTOS DE PERCEPCIONES Y DEDUCCIONES")
        List1.Items.Add("ALTAS DEPARTAMENTOS")
        List1.Items.Add("ALTAS EMPLEADOS")
        List1.Items.Add("ALTAS EMPLEADOS ASIMILABLES")
        List1.Items.Add("DESCUENTOS A PRESTAMOS")
        List1.Items.Add("RETENCION INFONAVIT")
        List1.Items.Add("CAMBIOS A LOS DATOS DE LOS EMPLEADOS")
        List1.Items.Add("CALCULOS AUTOMATICOS")
        List1.Items.Add("HACER NOMINAS")
        List1.Items.Add("IMPORTANCIA EN EL MANEJO DE LOS PERIODOS")
        List1.Items.Add("IMPRESION Y ACUMULAR NOMINAS")
        List1.Items.Add("CAMBIOS EN NOMINAS YA ACUMULADAS")
        List1.Items.Add("BORRAR NOMINAS ACTUALES O YA ACUMULADAS")
        List1.Items.Add("FINIQUITO E INDEMNIZACIONES")
        List1.Items.Add("AguinaldoS")
        List1.Items.Add("CORREGIR EL PERIODO DE UNA NOMINA")
        List1.Items.Add("RENUNCIA O BAJAS DE EMPLEADOS")
        List1.Items.Add("IMPRESION DE REPORTES")
        List1.Items.Add("COMO PASAR DE UN EJERCICIO A OTRO")
        List1.Items.Add("COMO HACER NOMINAS DE Vacaciones")
        List1.Items.Add("COMO CONFIGURAR CALCULO AUTOMATICO DE PREMIOS")
        List1.Items.Add("CREACION DE BASE DE DATOS PARA LAS INFORMATIVAS")
        List1.Items.Add("CONCEPTOS Y PARTES EXENTAS PARA ISR.")
        List1.Items.Add("PROCEDIMIENTO PARA HACER NOMINAS.")
        List1.Items.Add("IMPORTAR NOMINAS DE RELOJ CHECADOR.")
        List1.Items.Add("COMO IMPORTAR DATOS DEL SUA.")
        List1.Items.Add("MANUAL DE ERRORES DE TIMBRADO.")
        List1.Items.Add("ASIMILADOS.")
        List1.Items.Add("CAMBIAR EL PERIODO DE PAGO DE UNA NOMINA")
        List1.Items.Add("VOLVER A TIMBRAR UNA NOMINA O UN SOLO TRABAJADOR")
        List1.Items.Add("CREAR O BUSCAR BASE DE DATOS LOCAL O EN LA RED")
        List1.Items.Add("DESBLOQUEAR EL SISTEMA CUANDO (NO RESPONDE)")
        List1.Items.Add("PARA CAMBIAR DE PROVEEDOR (PAC)")
        List1.Items.Add("COMO CAMBIAR EL METODO DE PAGO DE LOS CFDI PARA TIMBRAR")
        mostrandoIndice = True
        List1.Focus()
        FileClose()
        ProgressBar1.Visible = False
    End Sub


    ''' <summary>
    ''' Lists the MANUAL.TXT records whose range LEER saved in RECORD9.TXT, replacing the index in
    ''' List1.
    ''' </summary>
    Private Sub PRUEBA()
        FileOpen(1, CurDir() & "\RECORD9.TXT", OpenMode.Input)
        Dim I, F, ARREGLO17, ARREGLO18, ARREGLO19, ARREGLO20, ARREGLO21, ARREGLO22, ARREGLO23, C As Double
        Dim D As String
        ' Start record first, then end record, the same order in which LEER writes them.
        Input(1, ARREGLO23)
        Input(1, ARREGLO22)
        FileClose()
        List1.Items.Clear()
        mostrandoIndice = False
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim A, B, _burocolor2, _burofore2, _burobase2, _burobase1, _burofore1, _burocolor1, _burocolor3, _burobase3 As Double
        Input(1, _burocolor3)
        Input(1, _burocolor2) : Input(1, _burofore2) : Input(1, _burobase2) : Input(1, _burobase1) : Input(1, _burofore1) : Input(1, _burocolor1) : Input(1, _burobase3)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(_burocolor3))
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(_burocolor2))
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(_burofore2))

        'MANUAL ---------------------------------------------------------------

        Dim CADENABLANK As String = StrDup(80, " ")
        ' Opens the manual as random-access records of 80 characters, so LOF divided by 80 is the
        ' record count.
        FileOpen(2, La400.Text & "MANUAL.TXT", OpenMode.Random, , , 80)
        ' An empty manual leaves the list blank.
        If (LOF(2) / 80) = 0 Then
        Else

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(2) / 80
            ProgressBar1.Visible = True
            Do
                ' Stops once the start counter passes the end record, so the range is inclusive,
                ' and 40 to 52 lists 13 records.
                If ARREGLO23 > ARREGLO22 Then
                    A = 19
                    ARREGLO23 = ARREGLO23 - 1 : F = 1
                    Exit Do
                Else
                    ' Reads record number ARREGLO23 into the 80-character buffer as a fixed-length
                    ' string.
                    FileGet(2, CADENABLANK, ARREGLO23, True)

                    ' A leading space is added and the result is cut to 80 characters, which drops
                    ' the record's last character.
                    D = Microsoft.VisualBasic.Left(Space(1) & CADENABLANK, 80)
                    List1.Items.Add(D)
                    ' The bar's value is the record number, checked against the maximum of the
                    ' record count.
                    ProgressBar1.Value = ARREGLO23
                    ARREGLO23 = ARREGLO23 + 1
                End If
            Loop
        End If
        FileClose()
        ProgressBar1.Visible = False
    End Sub

    Private Sub List1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.DoubleClick
        Dim ARREGLO2 As Double
        With List1
            ARREGLO2 = .SelectedIndex
            ' Acts only while the index is shown, so double-clicking a line of manual text does
            ' nothing.
            If ARREGLO2 > -1 AndAlso mostrandoIndice Then
                LEER()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Turns the selected topic index into a first and last record number in MANUAL.TXT, then hands
    ''' them to PRUEBA through RECORD9.TXT.
    ''' </summary>
    Private Sub LEER()
        Dim ARREGLO22, ARREGLO23, ARREGLO2 As Double
        With List1
            If .SelectedIndex > -1 Then

                'AQUI HACEMOS EL RANGO PARA LEER DEL TEXTO
                ARREGLO2 = .SelectedIndex
                ' Example: topic 0 covers records 1 to 28 and topic 1 covers records 29 to 39.
                If ARREGLO2 = 0 Then ARREGLO23 = 1 : ARREGLO22 = 28
                If ARREGLO2 = 1 Then ARREGLO23 = 29 : ARREGLO22 = 39
                If ARREGLO2 = 2 Then ARREGLO23 = 40 : ARREGLO22 = 52
                If ARREGLO2 = 3 Then ARREGLO23 = 53 : ARREGLO22 = 58
                If ARREGLO2 = 4 Then ARREGLO23 = 59 : ARREGLO22 = 77
                If ARREGLO2 = 5 Then ARREGLO23 = 78 : ARREGLO22 = 88
                If ARREGLO2 = 6 Then ARREGLO23 = 89 : ARREGLO22 = 167
                If ARREGLO2 = 7 Then ARREGLO23 = 168 : ARREGLO22 = 179
                If ARREGLO2 = 8 Then ARREGLO23 = 180 : ARREGLO22 = 196
                If ARREGLO2 = 9 Then ARREGLO23 = 197 : ARREGLO22 = 244
                If ARREGLO2 = 10 Then ARREGLO23 = 245 : ARREGLO22 = 256
                If ARREGLO2 = 11 Then ARREGLO23 = 257 : ARREGLO22 = 266
                If ARREGLO2 = 12 Then ARREGLO23 = 267 : ARREGLO22 = 274
                If ARREGLO2 = 13 Then ARREGLO23 = 275 : ARREGLO22 = 285
                If ARREGLO2 = 14 Then ARREGLO23 = 286 : ARREGLO22 = 294
                If ARREGLO2 = 15 Then ARREGLO23 = 295 : ARREGLO22 = 310
                If ARREGLO2 = 16 Then ARREGLO23 = 311 : ARREGLO22 = 319
                If ARREGLO2 = 17 Then ARREGLO23 = 320 : ARREGLO22 = 338
                If ARREGLO2 = 18 Then ARREGLO23 = 339 : ARREGLO22 = 351
                If ARREGLO2 = 19 Then ARREGLO23 = 352 : ARREGLO22 = 370
                If ARREGLO2 = 20 Then ARREGLO23 = 371 : ARREGLO22 = 379
                If ARREGLO2 = 21 Then ARREGLO23 = 380 : ARREGLO22 = 394
                If ARREGLO2 = 22 Then ARREGLO23 = 395 : ARREGLO22 = 405
                If ARREGLO2 = 23 Then ARREGLO23 = 406 : ARREGLO22 = 414
                If ARREGLO2 = 24 Then ARREGLO23 = 415 : ARREGLO22 = 429
                If ARREGLO2 = 25 Then ARREGLO23 = 430 : ARREGLO22 = 448
                If ARREGLO2 = 26 Then ARREGLO23 = 449 : ARREGLO22 = 457
                If ARREGLO2 = 27 Then ARREGLO23 = 458 : ARREGLO22 = 487
                If ARREGLO2 = 28 Then ARREGLO23 = 505 : ARREGLO22 = 545
                If ARREGLO2 = 29 Then ARREGLO23 = 546 : ARREGLO22 = 573
                If ARREGLO2 = 30 Then ARREGLO23 = 574 : ARREGLO22 = 602
                If ARREGLO2 = 31 Then ARREGLO23 = 615 : ARREGLO22 = 632
                If ARREGLO2 = 32 Then ARREGLO23 = 633 : ARREGLO22 = 669
                If ARREGLO2 = 33 Then ARREGLO23 = 670 : ARREGLO22 = 702
                If ARREGLO2 = 34 Then ARREGLO23 = 704 : ARREGLO22 = 711
                ' Topic 35 points to a block earlier in the file than topic 34, so the ranges do
                ' not follow list order.
                If ARREGLO2 = 35 Then ARREGLO23 = 489 : ARREGLO22 = 493
                If ARREGLO2 = 36 Then ARREGLO23 = 712 : ARREGLO22 = 719
                If ARREGLO2 = 37 Then ARREGLO23 = 720 : ARREGLO22 = 751
                If ARREGLO2 = 38 Then ARREGLO23 = 752 : ARREGLO22 = 757
                If ARREGLO2 = 39 Then ARREGLO23 = 758 : ARREGLO22 = 762
                If ARREGLO2 = 40 Then ARREGLO23 = 763 : ARREGLO22 = 771

                ' Output mode overwrites RECORD9.TXT, so it always holds only the latest
                ' selection.
                FileOpen(1, CurDir() & "\RECORD9.TXT", OpenMode.Output)
                PrintLine(1, ARREGLO23, ARREGLO22)
                FileClose()
                FileClose()
                Call PRUEBA()
            Else
                MsgBox("No hay Empleado seleccionado.")
            End If
        End With
    End Sub


    ''' <summary>
    ''' PrintPage handler that draws one page: three header lines, then up to LINEAS manual records,
    ''' continuing from PR.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, _
      ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim A, ARREGLO17, ARREGLO18, ARREGLO19, ARREGLO20, ARREGLO21, LINES, PAGELINES As Double
        Dim TEXTTIT, fontname, TEXTSTYLE As String
        Dim I, J, CHARFONT, CHARPITCH As Single
        Dim fontsize, fontpitch As Double
        Dim vl As Single
        ' Printing empties the list; COMMAND1_Click calls DURO03_LOAD1 afterwards to restore the
        ' index.
        List1.Items.Clear()
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Dim fl As String
        Input(1, fl)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Dim FB, FP, CJI, CJS, MR, ML As Double
        Dim FH, LF As Single
        ' Of these values, only FH, the font size, is used here.
        Input(1, ML) : Input(1, MR) : Input(1, CJS)
        Input(1, CJI) : Input(1, FH) : Input(1, LF)
        Input(1, FP) : Input(1, FB)
        FileClose(1)

        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Dim LINEAS, V1, V2, V3, V4, V5, V6, V7 As Double
        ' The fifth value in LINEAS.TXT, LINEAS, is the number of records per page; ARREGLO18
        ' gives how many spaces of indent SANGRIA adds.
        Input(1, V1) : Input(1, V2) : Input(1, V3) : Input(1, V4) : Input(1, LINEAS)
        Input(1, V5) : Input(1, V6) : Input(1, V7) : Input(1, ARREGLO17) : Input(1, ARREGLO18)
        Dim SANGRIA As String = Space(ARREGLO18) : Input(1, ARREGLO21)
        FileClose(1)

        Dim FONTFACE, FILL As String
        Dim XI As Single
        Dim YI As Single

        ' Body lines start 100 units left of the margin, while the header lines use the margin
        ' itself.
        XI = e.MarginBounds.Left - 100
        Dim printFont As Font = New Font(fl, FH, FontStyle.Regular)
        ' Drawing starts one line height below the top of the page.
        YI = printFont.GetHeight(e.Graphics)
        Dim FontHeight As Single = printFont.GetHeight(e.Graphics)
        Dim LEFTMARGEN As Single = e.MarginBounds.Left
        Dim CADENABLANK As String = StrDup(80, " ")
        FileOpen(2, La400.Text & "MANUAL.TXT", OpenMode.Random, , , 80)
        If (LOF(2) / 80) = 0 Then
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(2) / 80
            ProgressBar1.Visible = True
            ' To jump to a requested first page, both counters skip ahead, for example FromPage 3
            ' with LINEAS 50 gives HO 2 and PR 100, so the page starts at record 101.
            If prtDoc.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso HO + 1 < prtDoc.PrinterSettings.FromPage Then
                HO = prtDoc.PrinterSettings.FromPage - 1 : PR = HO * LINEAS
            End If
            ' PR is advanced here and not at the end of the previous page, because the loop exits
            ' without stepping past the last record it drew.
            PR += 1 : HO += 1
            e.Graphics.DrawString(SANGRIA & "MANUAL DE OPERACION DEL SISTEMA DE NOMINAS NOMI-PAGOS " & Space(12) & "HOJA NO. " & HO, printFont, System.Drawing.Brushes.Black, LEFTMARGEN, YI)
            YI += FontHeight
            e.Graphics.DrawString(SANGRIA & "EMPRESA EJEMPLO S.A.", printFont, System.Drawing.Brushes.Black, LEFTMARGEN, YI)
            YI += FontHeight
            e.Graphics.DrawString(SANGRIA & StrDup(71, "-"), printFont, System.Drawing.Brushes.Black, LEFTMARGEN, YI)
            YI += FontHeight
            Do
                ' Past the last record the page ends at once, and HasMorePages keeps its default
                ' of False.
                If PR > LOF(2) / 80 Then
                    FileClose()
                    GoTo FIN
                End If
                FileGet(2, CADENABLANK, PR, True)
                ' Only the first 76 characters of each record are printed.
                Dim lineOutput As String = Microsoft.VisualBasic.Left(CADENABLANK, 76)
                ' Moving down before drawing leaves a blank line between the dashes and the first
                ' body line.
                YI += FontHeight
                e.Graphics.DrawString(SANGRIA & lineOutput, printFont, System.Drawing.Brushes.Black, XI, YI)

                A = (A + 1)
                ' For example, with LINEAS 50 page 1 draws records 1 to 50 and ends with PR at 50.
                If A >= LINEAS OrElse PR >= LOF(2) / 80 Then
                    Exit Do
                End If

                ProgressBar1.Value = PR
                PR += 1

            Loop
            ' More pages follow only while records remain after the last one drawn.
            If PR < LOF(2) / 80 Then e.HasMorePages = True Else e.HasMorePages = False
            ' A page range ends the job once the page number reaches ToPage.
            If prtDoc.PrinterSettings.PrintRange = PrintRange.SomePages AndAlso HO >= prtDoc.PrinterSettings.ToPage Then e.HasMorePages = False

        End If
FIN:
        printFont.Dispose()
        FileClose()
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Runs at the start of every print job, including preview, so each job starts from record 1
    ''' and page 1.
    ''' </summary>
    Private Sub reiniciarImpresion(ByVal sender As Object, ByVal e As PrintEventArgs)
        PR = 0 : HO = 0
    End Sub

    ''' <summary>
    ''' Shows a preview of the whole manual, then a print dialog, and prints with the chosen
    ''' settings unless the dialog is cancelled.
    ''' </summary>
    Private Sub COMMAND1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim dlgPrint As New System.Windows.Forms.PrintDialog
        If ReferenceEquals(prtSettings, Nothing) Then prtSettings = New System.Drawing.Printing.PrinterSettings
        ' Handlers are attached only when the document is created, so repeated clicks do not add
        ' them twice.
        If ReferenceEquals(prtDoc, Nothing) Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
            AddHandler prtDoc.BeginPrint, AddressOf reiniciarImpresion
        End If
        PR = 0 : HO = 0
        prtDoc.PrinterSettings = prtSettings
        Dim printForm As New System.Windows.Forms.PrintPreviewDialog
        printForm.Document = prtDoc
        printForm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        printForm.WindowState = System.Windows.Forms.FormWindowState.Maximized
        printForm.PrintPreviewControl.Zoom = 1
        printForm.Text = "Previo de Impresion"
        ' The preview lays out the pages by calling imprimir through the same document.
        printForm.ShowDialog()
        If ReferenceEquals(prtSettings, Nothing) Then prtSettings = New System.Drawing.Printing.PrinterSettings
        With dlgPrint
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' The dialog opens with pages 1 to 999 as the default range.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                ' Cancel skips printing but still reaches the cleanup below.
                GoTo ExitProc
            End If
        End With
        If ReferenceEquals(prtDoc, Nothing) Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
            AddHandler prtDoc.BeginPrint, AddressOf reiniciarImpresion
        End If
        PR = 0 : HO = 0
        prtDoc.PrinterSettings = prtSettings
        printForm.Document = prtDoc
        If ReferenceEquals(prtSettings, Nothing) Then prtSettings = New System.Drawing.Printing.PrinterSettings
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
ExitProc:
        ' Rebuilds the index that imprimir cleared from the list.
        Call DURO03_LOAD1(Me, New System.EventArgs())
        printForm.Dispose()
        dlgPrint.Dispose()
    End Sub
End Class
