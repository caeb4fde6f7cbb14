' Maintains the department master, a file of 150-character records named MSTDEP plus the company
' code from MCIA.TXT, in a base directory read from PATH5.TXT and kept in La400.Text. Loading
' backs up the master when every record starts with "0", lists each record's two-character code
' and name in List1, and scales controls with the client area. Command2 merges key-sorted records
' from the DEPTO file into the master, Command3 deletes the selected department when none of three
' other record files uses its code, and Command4 hands the code to duro09 through RECORD1.TXT.
' Command5 previews and prints the listing through imprimir.
Option Strict Off
Option Explicit On
Imports System.Drawing.Font
Imports System.Drawing.Printing.PrinterSettings
Imports System.Drawing.Printing.PrintDocument
Imports System
Imports System.Drawing.Printing

Public Class duro08

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Dim printFont As System.Drawing.Font

    Dim lineaActual As Int32


    ''' <summary>
    ''' One snapshot of a control's bounds and font size, taken by SaveSizes and used by
    ''' ResizeControls as the unscaled layout.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    ''' <summary>
    ''' Master record number that imprimir has reached; it survives between PrintPage calls so each
    ''' page continues where the previous one stopped, and COMMAND5 sets it to 0 before the preview
    ''' and again before printing.
    ''' </summary>
    Dim PR As Single
    ''' <summary>
    ''' Page number printed as HOJA NO. in each header; imprimir adds one per page and nothing in
    ''' this form resets it.
    ''' </summary>
    Dim HO As Single
    ''' <summary>
    ''' Indexed in the order Me.Controls enumerates; slot 0 stays unused because SaveSizes and
    ''' ResizeControls both start at 1, so the array holds Controls.Count + 1 entries.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client width and height at the time of SaveSizes; ResizeControls divides the current client
    ''' size by these.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    Private Sub SaveSizes()
        Dim CI As Short

        ReDim m_ControlPositions(Me.Controls.Count)
        Dim CTL As Windows.Forms.Control
        CI = 1
        For Each CTL In Me.Controls
            ' A property that cannot be read leaves its field at zero, but CI still advances, so
            ' later slots stay aligned with the enumeration order that ResizeControls repeats.
            On Error Resume Next
            With m_ControlPositions(CI)
                On Error Resume Next
                .Left_Renamed = CTL.Left
                .Top_Renamed = CTL.Top
                .Width_Renamed = CTL.Width
                .Height_Renamed = CTL.Height
                .FontSize = CTL.Font.SizeInPoints
                On Error GoTo 0
            End With
            CI = CI + 1
        Next CTL

        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub
    Private Sub ResizeControls()
        ' A minimized form's client area would give ratios near zero, so scaling is skipped.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub

        Dim CTL As Windows.Forms.Control
        Dim xratio As Single
        Dim yratio As Single
        Dim CI As Short

        ' Ratios are taken against the snapshot, not the previous size: saved width 400 and
        ' current width 600 give xratio 1.5, so a control saved at Left 20 and Width 100 goes to
        ' 30 and 150, and repeated resizes do not accumulate rounding.
        xratio = Me.ClientRectangle.Width / m_FormWid
        yratio = Me.ClientRectangle.Height / m_FormHgt

        CI = 1
        For Each CTL In Me.Controls

            On Error Resume Next
            With m_ControlPositions(CI)
                On Error Resume Next
                CTL.Left = xratio * .Left_Renamed
                CTL.Top = yratio * .Top_Renamed
                CTL.Width = xratio * .Width_Renamed
                ' A ComboBox keeps the height the control gives itself; its position, width and
                ' font are still scaled.
                If Not TypeOf CTL Is Windows.Forms.ComboBox Then
                    CTL.Height = yratio * .Height_Renamed
                End If
                ' The font is rebuilt at the saved size times yratio, the vertical ratio only, so
                ' a form made taller but not wider still gets larger text.
                CTL.Font = New Font(CTL.Font.Name,
                  yratio * .FontSize, CTL.Font.Style, CTL.Font.Unit)
                On Error GoTo 0
            End With
            CI = CI + 1
        Next CTL

    End Sub

    ''' <summary>
    ''' Every resize, including the ClientSize change made in duro08_Load, rescales from the
    ''' snapshot.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object,
                            ByVal eventArgs As System.EventArgs) _
                                Handles MyBase.Resize
        ResizeControls()
    End Sub

    ''' <summary>
    ''' SaveSizes runs before ClientSize changes, so the snapshot is the designer layout and the
    ''' Resize raised by the new ClientSize scales every control from it.
    ''' </summary>
    Private Sub duro08_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim por As Double
        Dim por1 As Double

        ' Both Load handlers read PATH5.TXT themselves, so neither depends on the other having
        ' filled La400.Text first; the label's text then prefixes the data file names.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim linea As String
        Input(1, linea)
        FileClose()
        La400.Text = linea
        Me.AutoSize = True
        SaveSizes()

        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim kso1 As Double
        Dim kso2 As Double
        Input(1, kso1)
        Input(1, kso2)
        FileClose(1)
        ' Factors from SIZE.TXT multiply the outer size and become the client size: Height 400 and
        ' kso1 1.5 give a client height of 600; kso2 scales the width the same way.
        por = Me.Height * kso1
        por1 = Me.Width * kso2

        Me.ClientSize = New System.Drawing.Size(por1, por)
        ' Centring uses the new outer size: on a 1080-pixel-high screen a 640-high form gets Top
        ' 220.
        por = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        por1 = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(por1, por)


        Me.AutoSize = False
    End Sub

    ''' <summary>
    ''' Also runs from update1 after each change, so path, backup, colours and list are all rebuilt
    ''' from the files each time.
    ''' </summary>
    Private Sub duro08_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim linea As String
        Input(1, linea)
        FileClose()
        La400.Text = linea
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        ' COPIAR4 copies the master to RESPALDO before the list is read.
        COPIAR4()


        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim DirBack As Double
        Dim DirBackList As Double
        Dim DirForeList As Double
        Dim DirForeList1 As Double
        Dim DirForeList2 As Double
        Dim FontSizeLi As Double
        Dim Back As Double
        ' COLOR.TXT is read by position: only the first three values are applied, values four to
        ' six are read but not used, and the seventh is overwritten by the eighth.
        Input(1, Back)
        Input(1, DirBackList)
        Input(1, DirForeList)
        Input(1, DirForeList1)
        Input(1, DirForeList2)
        Input(1, DirBack)
        Input(1, FontSizeLi)
        Input(1, FontSizeLi)
        FileClose(1)
        ' FromOle takes the stored numbers as OLE colour values.
        Me.BackColor = ColorTranslator.FromOle(Back)
        List1.BackColor = ColorTranslator.FromOle(DirBackList)
        List1.ForeColor = ColorTranslator.FromOle(DirForeList)


        Dim linea1 As String
        Dim mcia As String
        Dim valor1, valor As Double

        ' FileGet with StringIsFixedLength True reads as many characters as linea already holds,
        ' so it is sized to the 150-byte record.
        linea = New String(" ", 150)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, mcia)
        FileClose(1)

        ' Record length 150 makes LOF(2) / 150 the record count; Random mode creates the file when
        ' it is missing, which then counts 0 records.
        FileOpen(2, La400.Text & "MSTDEP" & mcia & ".TXT", OpenMode.Random, , , 150)

        valor = 1

        List1.Items.Clear()

        ' The message asks the user to add at least one department through the ALTAS option.
        If LOF(2) / 150 = 0 Then
            MsgBox("         Debe usar la opcion ALTAS" & vbCr & " y dar de alta por lo menos un Departamento")
            GoTo fin
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(2) / 150
        ProgressBar1.Visible = True
        Do
            If valor > LOF(2) / 150 Then
                valor = valor - 1
                valor1 = 1
                GoTo siguiente1
            End If
            FileGet(2, linea, valor, True)

            ' Each item starts with the department code from columns 4-5, then two spaces and the
            ' 40-character name from column 12; Command3 and Command4 recover the code with
            ' Strings.Left(item, 2).
            linea1 = Mid(linea, 4, 2) & "  " & Mid(linea, 12, 40)
            List1.Items.Add(linea1)
            ProgressBar1.Value = valor
            valor = valor + 1
        Loop

siguiente1:
fin:
        List1.Focus()

        ' FileClose with no arguments closes every open file number, including the one left open
        ' by the empty-file branch.
        FileClose()

        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Shows duro09, then merges the DEPTO file into the master in key order: pending records are
    ''' loaded into sw and sorted, then merged with the master, read in file order, into the GRABA
    ''' file, which replaces the master. The merge relies on the master already being in key order.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click

        ' RECORD1.TXT receives "0" here, whereas Command4 writes the selected department code
        ' before showing the same dialog.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)
        duro09.ShowDialog()
        duro09.Close()

        Dim MCIA As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)

        Dim valor1, termino, valor, g As Double
        Dim maximomin, minimi, ultimo As Double
        Dim linea1, linea2, linea3, linea6, linea8, linea10, linea11, linea12, linea13, linea14 As Double
        Dim m14, linea15, linea16, lineax, linea2Max As Double
        Dim itemW1, itemW, linea4, linea7, linea17, linea15s, linea88Min As String
        Dim mcia1, valor2s, longi, gto, gto1, minimo, minimo1, maximo, maximo1 As String

        Dim Empresa As String
        Dim Tabla As String
        Dim Tabla2 As String

        ' GRABA is the merge output, MSTDEP the master and DEPTO the pending records; they are
        ' file numbers 3, 2 and 1 during the merge.
        Tabla2 = "GRABA" & MCIA & ".TXT"

        Tabla = "MSTDEP" & MCIA & ".TXT"
        Empresa = "DEPTO" & MCIA & ".TXT"

        m14 = 1
        linea15 = 1
        linea16 = 1
        linea10 = 1
        linea11 = 1
        linea12 = 2
        linea14 = 3
        linea13 = linea14
        linea6 = 1
        linea3 = 1
        linea2 = 1
        linea1 = 1
        itemW1 = "###,###,###"
        itemW = "######"
        linea8 = 6
        linea4 = New String(" ", 150)
        linea7 = New String(" ", 150)
        linea17 = New String(" ", 150)
        linea12 = linea12 - linea11 + 1

        FileOpen(1, (La400.Text & Empresa), OpenMode.Random, , , 150)

        linea1 = 1
        linea2Max = 1
        valor1 = 1
        linea2 = 1
        lineax = 1
        g += 1
        ' With no pending records nothing is merged; the files are closed and the list reloaded.
        If LOF(1) / 150 = 0 Then GoTo siguiente0

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 150

        ProgressBar1.Visible = True

        maximo = "ZZZZZZZZ"
        maximo1 = "00000000"


        FileOpen(2, (La400.Text & Tabla), OpenMode.Random, , , 150)

        FileOpen(3, (La400.Text & Tabla2), OpenMode.Random, , , 150)
        ' g ends up as the pending count plus 1; linea10 reaching g means every pending record is
        ' stored, and linea6 reaching g later means every sorted record has been written.
        g = LOF(1) / 150
        ' sw holds pending records at indices 1 to 1000; index 0 stays unused.
        Dim sw(1000) As String
        g += 1
        If LOF(1) / 150 = 0 Then
            FileClose()
            GoTo siguiente0
        End If

inicio:
        If linea1 > LOF(1) / 150 Then

            g = linea10
            termino = 1
            GoTo siguiente
        End If

        FileGet(1, linea4, linea1, True)

        If linea10 = g Then GoTo siguiente

        linea15s = Mid(linea4, 6, 6)

        ' The sort key is columns 1-5 plus columns 6-11 with their three two-character pairs
        ' reversed, so "abcdef" becomes "efcdab"; the 11-character key is prefixed to the
        ' 150-character record.
        linea15s = Strings.Right(linea15s, 2) & Mid(linea15s, 3, 2) & Strings.Left(linea15s, 2)

        linea88Min = Mid(linea4, 1, 5)


        sw(linea10) = linea88Min & linea15s & linea4

subsi:

        linea10 = linea10 + 1

        ProgressBar1.Value = linea1


        linea1 = linea1 + 1

        GoTo inicio

siguiente:
        ' Double-ended selection sort over sw(linea11..ultimo): each pass finds the smallest key
        ' (index maximomin, record gto) and the largest (index minimi, record gto1), moves the
        ' smallest to the front unless the largest sits there, moves the largest to the end and
        ' shrinks the range. Keys C, A, B become B, A, C, then A, B, C, and a pass over the single
        ' remaining element ends it.
        ultimo = linea10 - 1
        Do
            For m14 = linea11 To ultimo
                longi = Strings.Left(sw(m14), 11)

                If longi < maximo Then maximo = longi : maximomin = m14 : gto = sw(m14)
                If longi > maximo1 Then maximo1 = longi : minimi = m14 : gto1 = sw(m14)
            Next

            ' The range is empty once linea11 passes ultimo; that ends the sort and starts the
            ' merge.
            If linea11 > ultimo Then GoTo subciclo
            If minimi = linea11 Then GoTo siguiente4

            minimo = sw(linea11)

            sw(linea11) = gto

            sw(maximomin) = minimo
            lineax += 1
            linea11 += 1
siguiente4:


            minimo1 = sw(ultimo)


            sw(ultimo) = gto1

            sw(minimi) = minimo1
            lineax += 1

            ultimo = ultimo - 1


            maximo = "ZZZZZZZZ"
            maximo1 = "00000000"

        Loop

subciclo:
        ' Merge: linea2 walks the master, linea6 the sorted sw entries and valor1 the output
        ' records; each master record and each sorted record is written once.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = (LOF(1) / 150) + (LOF(2) / 150)
        ProgressBar1.Visible = True
        ' Both inputs used up: siguiente1 goes on to replace the master.
        If linea2 > LOF(2) / 150 And linea6 = g Then GoTo siguiente1

        If linea2 > LOF(2) / 150 Then
            ' Master used up: this sentinel key sends control to point, which drains the remaining
            ' sorted records one by one.
            valor2s = "99999999"
            GoTo point
        End If

        FileGet(2, linea7, linea2, True)


' point returns here with the same master record still in linea7, so it is compared with the next
' sorted record instead of being reread.
errorlinea7:


        If linea2 > LOF(2) / 150 And linea6 = g Then GoTo siguiente1


        If linea2 > LOF(2) / 150 Then valor2s = "99999999" : GoTo point

        valor2s = Mid(linea7, 1, 5)


        If valor2s = "9999" And linea6 = g Then GoTo siguiente1


        If valor2s = "9999" Then valor2s = "99999999" : GoTo point


        ' Sorted records used up: the remaining master records are copied through pasoax.
        If linea6 = g Then
            longi = "ZZZZZZZZ"
            GoTo pasoax
        End If

        mcia1 = Mid(linea7, 6, 6)


        mcia1 = Strings.Right(mcia1, 2) & Mid(mcia1, 3, 2) & Strings.Left(mcia1, 2)
        ' The master key is built exactly like the sort key, so both sides compare on the same 11
        ' characters.
        valor2s = valor2s & mcia1
        ' valor is 0 only on the first comparison; later master records go straight to the output
        ' when their key is below longi, the last sorted key compared.
        If valor = 0 Then
            valor = 1
        Else
            If valor2s < longi Then GoTo pasoax
        End If

        If linea6 = g Then
            longi = "ZZZZZZZZ"
        Else
            longi = Strings.Left(sw(linea6), 11)
            ' The smaller key goes first and on equal keys the master record is written before the
            ' pending one. Example: master A, C and pending B give A, B, C.
            If valor2s > longi Then GoTo point
            GoTo pasolinea7
        End If

pasoax:

        ' LSet pads or cuts the record to 150 characters so FilePut writes a full record.
        linea17 = LSet(linea7, Len(linea17))

        ProgressBar1.Value = valor1

        FilePut(3, linea17, valor1, True)

        valor1 += 1
        GoTo fin1


point:

        ' Strings.Right(…, 150) drops the 11-character key prefix, leaving the original pending
        ' record.
        linea17 = LSet(Strings.Right(sw(linea6), 150), Len(linea17))


        linea6 += 1

        ProgressBar1.Value = valor1

        FilePut(3, linea17, valor1, True)
        valor1 += 1
        GoTo errorlinea7

pasolinea7:

        linea17 = LSet(linea7, Len(linea17))

        ProgressBar1.Value = valor1

        FilePut(3, linea17, valor1, True)

        valor1 += 1

fin1:

        linea2 = linea2 + 1

        GoTo subciclo
siguiente1:
        ' termino is set to 1 once the pending file has been read, before sorting, so this always
        ' continues at siguiente2.
        If termino = 1 Then GoTo siguiente2

        linea11 = 1
        linea2 = 1
        valor1 = 1
        linea10 = 1
        linea6 = 1
        maximo = "ZZZZZZZZ"
        maximo1 = "00000000"

        GoTo subsi


siguiente2:

        ' All files are closed before the master is deleted and GRABA renamed into its place; the
        ' DEPTO file is deleted so its records are not merged a second time.
        FileClose()
        Kill(La400.Text & Tabla)
        Rename(La400.Text & Tabla2, La400.Text & Tabla)
        Kill(La400.Text & Empresa)
siguiente0:
        FileClose()

        ProgressBar1.Visible = False

        ' update1 reloads the list, which also reruns COPIAR4.
        update1()

    End Sub

    ''' <summary>
    ''' Deletes the selected department after confirmation, provided its code appears in none of
    ''' three record files; it then takes a lock file, rewrites the master without that department's
    ''' records through DEP.TXT and reloads the list.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim KEYCIA As Double

        Dim linea As String
        Dim linea1 As String
        Dim llave2 As String
        Dim llave As String
        Dim linea2 As String
        Dim linea9 As String
        Dim opcion1 As String
        Dim v1 As Integer
        Dim v2 As Double
        Dim valor As Double


        linea = New String(" ", 150)
        Dim linea3 As String
        linea3 = New String(" ", 600)

        With List1
            If .SelectedIndex > -1 Then
                v1 = .SelectedIndex
                ' The department code is the first two characters of the list item built by
                ' duro08_LOAD1.
                linea1 = Strings.Left(List1.Items(v1), 2)
                linea9 = MsgBox("Desea continuar ", MsgBoxStyle.OkCancel, "Este Programa Borra el Departamento")
                If linea9 = MsgBoxResult.Ok Then
                    GoTo 460
                End If

            Else
                MsgBox("No hay Departamento seleccionado.")

            End If

        End With

        ' Without a selection or after Cancel, control reaches 450 with v2 still 0, so no lock
        ' file is touched.
        GoTo 450

460:
750:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, llave2)
        FileClose(1)

        ' The last two characters of the FEDIA file's first value become part of the NOM file name
        ' used below.
        FileOpen(1, (La400.Text & "FEDIA" & llave2 & ".TXT"), OpenMode.Input)
        Input(1, llave)
        FileClose(1)
        ' Each of the three scans reads 600-byte records and compares two columns with the code:
        ' 142-143 here, 191-192 in the NOM and MOVNOM files. A match sets v2 to 0, closes the
        ' files and stops the deletion; reaching the end sets v2 to 1.
        FileOpen(1, (La400.Text & "MSTNOM" & llave2 & ".TXT"), OpenMode.Random, , , 600)
        linea2 = linea1
410:
3680:
        KEYCIA = 1
        Do
3681:
            If KEYCIA > LOF(1) / 600 Then
                v2 = 1
                FileClose()

                GoTo 411
            End If
            FileGet(1, linea3, KEYCIA, True)
            opcion1 = Mid(linea3, 142, 2)
            If opcion1 = linea2 Then v2 = 0 : FileClose() : GoTo 411
            KEYCIA = KEYCIA + 1
        Loop
411:
        If v2 = 1 Then
        Else
            MsgBox("El departamento esta en uso.No puede borrar")
            FileClose()
            GoTo 450
        End If
412:
        FileOpen(1, (La400.Text & "NOM" & Strings.Right(llave, 2) & llave2 & ".TXT"), OpenMode.Random, , , 600)
        linea2 = linea1
        KEYCIA = 1
        Do
413:
            If KEYCIA > LOF(1) / 600 Then
                v2 = 1

                FileClose()
                GoTo 414
            End If

            FileGet(1, linea3, KEYCIA, True)
            opcion1 = Mid(linea3, 191, 2)
            If opcion1 = linea2 Then v2 = 0 : FileClose() : GoTo 414

            KEYCIA = KEYCIA + 1

        Loop

414:
        If v2 = 1 Then
        Else
            MsgBox("El departamento esta en uso.No puede borrar")
            FileClose()

            GoTo 450
        End If
415:
        FileOpen(1, (La400.Text & "MOVNOM" & llave2 & ".TXT"), OpenMode.Random, , , 600)
        linea2 = linea1
        KEYCIA = 1
        Do
416:
            If KEYCIA > LOF(1) / 600 Then
                v2 = 1
                FileClose()

                GoTo 417
            End If

            FileGet(1, linea3, KEYCIA, True)
            opcion1 = Mid(linea3, 191, 2)
            If opcion1 = linea2 Then v2 = 0 : FileClose() : GoTo 417

            KEYCIA = KEYCIA + 1

        Loop

417:
        If v2 = 1 Then
        Else
            MsgBox("El departamento esta en uso.No puede borrar")
            FileClose()
            GoTo 450
        End If
2010:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, llave2)
        FileClose(1)

        ' Five rounds of writing, deleting and renaming two small files in the data directory; any
        ' failure jumps through 11111 to the end of the Sub, leaving the master untouched and the
        ' list not reloaded.
        On Error GoTo 11111

        Dim error2 As String
        error2 = New String(" ", 5)
        error2 = "Error"
        Dim error3 As Double
        For error3 = 1 To 5
            FileOpen(1, (La400.Text & "errorred" & llave2 & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, error2, 1, True)
            FileClose(1)
            FileOpen(1, (La400.Text & "errorred1" & llave2 & ".txt"), OpenMode.Random, , , 5)
            FilePut(1, error2, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & llave2 & ".txt")
            Rename((La400.Text & "errorred1" & llave2 & ".txt"), (La400.Text & "errorred" & llave2 & ".txt"))
        Next

        FileClose()
        GoTo 1
11113:
        ' Reached only through On Error after the lock exists: the lock is removed and control
        ' falls through 11111 to the end of the Sub.
        FileClose()
        If Dir(La400.Text & "duro08" & llave2 & ".txt") <> "" Then Kill(La400.Text & "duro08" & llave2 & ".txt")
11111:
        GoTo 11112
1:
        ' Waits while another session's duro08 lock file exists, then creates it. Label 450
        ' deletes it again, or 11113 on an error.
        If Dir((La400.Text & "duro08" & llave2 & ".txt"), FileAttribute.Normal) <> "" Then
            GoTo 1
        End If

        FileOpen(1, (La400.Text & "duro08" & llave2 & ".txt"), OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here until the master is replaced, an error closes all files and removes the lock
        ' through 11113.
        On Error GoTo 11113


        FileOpen(1, (La400.Text & "MSTDEP" & llave2 & ".TXT"), OpenMode.Random, , , 150)

        KEYCIA = 1


        ' An empty master leaves nothing to delete; 450 still removes the lock because v2 is 1.
        If LOF(1) / 150 = 0 Then GoTo 450

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 150
        ProgressBar1.Visible = True

        ' DEP.TXT receives every other master record, numbered consecutively from 1 by valor.
        FileOpen(2, (La400.Text & "DEP.TXT"), OpenMode.Random, , , 150)
        valor = 1

4390:
        If KEYCIA > LOF(1) / 150 Then GoTo 4440
4400:
        FileGet(1, linea, KEYCIA, True)
4410:
        ' Every record whose columns 4-5 equal the code is skipped, not only the first.
        If Mid(linea, 4, 2) = linea1 Then GoTo 4430
4420:
        FilePut(2, linea, valor, True)

        valor += 1

4430:

        ProgressBar1.Value = KEYCIA

        KEYCIA = KEYCIA + 1

        GoTo 4390

4440:
        ' The master is deleted and DEP.TXT renamed into its place only after all files are
        ' closed.
        FileClose()
        Kill((La400.Text & "MSTDEP" & llave2 & ".TXT"))
        Rename(La400.Text & "DEP.TXT", La400.Text & "MSTDEP" & llave2 & ".TXT")
        FileClose()

450:
        FileClose()
        ProgressBar1.Visible = False

        ' Removes the lock file created before the master is rewritten. v2 is 1 only when the
        ' scans above found the department unused and this run made the lock file; a cancel or
        ' a department in use leaves another session's lock file alone.
        If v2 = 1 And Dir((La400.Text & "duro08" & llave2 & ".txt"), FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro08" & llave2 & ".txt")
        End If

        update1()

11112:
    End Sub

    ''' <summary>
    ''' Opens duro09 for the selected department by writing its two-character code to RECORD1.TXT;
    ''' update1 reloads the list whether or not a department was selected.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click


        Dim linea1 As String
        Dim v1 As Integer

        With List1
            If .SelectedIndex > -1 Then
                v1 = .SelectedIndex
                linea1 = Strings.Left(List1.Items(v1), 2)

                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, linea1)
                FileClose(1)

                FileClose()


                duro09.ShowDialog()

            Else
                MsgBox("No hay Departamento seleccionado.")

            End If
        End With
        FileClose()
        update1()
    End Sub

    ''' <summary>
    ''' PrintPage handler: each call prints one page of the master listing, starting after record PR
    ''' and stopping after linea8 rows, and sets HasMorePages while records remain. Font name comes
    ''' from LETRAS.TXT, font size from FONTS.TXT, row limit and indent from LINEAS.TXT.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)


        Dim Archivo As String
        Dim letreitor As String
        Dim tamletra1 As Double
        Dim tamletra As Single
        Dim linea As String
        Dim mcia As String
        Dim linea12 As String
        Dim tamlet2 As Single
        Dim a1 As Single
        Dim lima As Double
        Dim kso1 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim vacio As Double
        Dim linea1, linea2, linea3, linea4, linea5, linea6, linea7, linea8, linea10, linea11 As Double

        Archivo = La400.Text + "LETRAS.TXT"
        FileOpen(1, (Archivo), OpenMode.Input)
        Input(1, letreitor)
        FileClose(1)
        '
        Archivo = La400.Text + "FONTS.TXT"
        FileOpen(1, (Archivo), OpenMode.Input)
        ' Of FONTS.TXT's eight values only the fourth, tamlet2, is used, as the font size;
        ' tamletra1 is overwritten from LINEAS.TXT below.
        Input(1, tamletra)
        Input(1, b1)
        Input(1, b2)
        Input(1, tamlet2)
        Input(1, tamletra1)
        Input(1, a1)
        Input(1, lima)
        Input(1, kso1)
        FileClose(1)

        Archivo = La400.Text + "LINEAS.TXT"
        FileOpen(1, (Archivo), OpenMode.Input)
        ' LINEAS.TXT is read by position: the fourth value (linea8) is the row limit per page, the
        ' tenth (linea11) the number of spaces prefixed to every line, and the eleventh selects
        ' bold when non-zero.
        Input(1, linea5)
        Input(1, linea4)
        Input(1, linea3)
        Input(1, linea8)
        Input(1, linea7)
        Input(1, linea6)
        Input(1, linea2)
        Input(1, linea1)
        Input(1, linea10)
        Input(1, linea11)
        Dim linea20 As String
        Dim linea9 As String
        Dim linea19 As String

        linea20 = Space(linea11)

        Input(1, tamletra1)
        FileClose(1)
        Dim printFont As System.Drawing.Font

        Dim IzqOrg As Single


        ' Text starts 100 page units left of the left margin.
        IzqOrg = e.MarginBounds.Left - 100

        If tamletra1 = 0 Then
            printFont = New Font(letreitor, tamlet2, FontStyle.Regular)
        Else
            printFont = New Font(letreitor, tamlet2, FontStyle.Bold)
        End If

        Dim alt As Single
        alt = printFont.GetHeight(e.Graphics)
        Dim AlturaReal As Single
        AlturaReal = printFont.GetHeight(e.Graphics)
        Dim margenizq As Single

        margenizq = e.MarginBounds.Left

        Dim linea14 As Double
        Dim linea13 As String
        Dim linea21 As String
        Dim linea24, linea25, linea26, linea27 As String
        Dim valor As Double

        linea = New String(" ", 150)
        Dim vacio1 As String
        vacio1 = New String(" ", 325)

        valor = 1

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, mcia)
        FileClose(1)
        ' The first 40 characters of record 1 of the 325-byte CIA file form the first header line.
        FileOpen(1, (La400.Text & "CIA" & mcia & ".TXT"), OpenMode.Random, , , 325)
        FileGet(1, vacio1, 1, True)
        linea19 = Strings.Left(vacio1, 40)
        FileClose(1)


        FileOpen(2, (La400.Text & "MSTDEP" & mcia & ".TXT"), OpenMode.Random, , , 150)
        ' PR still points at the last record printed on the previous page, or is 0 before the
        ' first, so adding 1 resumes at the next record.
        PR += 1
        HO += 1
        Dim linea11s As String
        If LOF(2) / 150 = 0 Then
            GoTo fin
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(2) / 150
        ProgressBar1.Visible = True

siguiente:

        ' Past the last record: PR is put back onto the final record and HasMorePages stays False,
        ' ending the document.
        If PR > LOF(2) / 150 Then
            PR = PR - 1
            vacio = 1
            GoTo fin
        End If
        FileGet(2, linea, PR, True)


        linea11s = linea
        linea12 = Mid(linea11s, 1, 5)

        linea13 = Mid(linea11s, 6, 2)
        linea24 = Mid(linea11s, 12, 40)
        linea25 = Mid(linea11s, 52, 30)
        linea26 = Mid(linea11s, 92, 30)
        linea27 = Mid(linea11s, 132, 2)
        linea21 = Mid(linea11s, 82, 10) & Mid(linea11s, 134, 17)
        ' linea14 is a local that starts at 0 on every call, so the header is drawn once per page,
        ' before its first row.
        If linea14 = 0 Then
            linea14 = 1
            GoTo entro
        End If


entro1:
        ' Row layout: a space, the department code (last two of columns 1-5), the name from column
        ' 12, the two characters from column 6 under GRUPO, then columns 82-91 and 134-150.
        linea9 = Space(1) & Strings.Right(linea12, 2) & Space(7) & linea24 & Space(20) & linea13 & Space(10) & linea21


        alt += AlturaReal

        e.Graphics.DrawString(linea20 & linea9, printFont, System.Drawing.Brushes.Black, IzqOrg, alt)

        valor += 1

        ' valor counts rows from 1, so with linea8 = 50 the page ends after its 50th row; PR is
        ' not advanced here because the next call adds 1 first, and no new page is requested when
        ' the row just printed was the last record.
        If valor > linea8 And PR < LOF(2) / 150 Then
            e.HasMorePages = True
            GoTo fin
        End If

        ProgressBar1.Value = PR


        PR += 1

        GoTo siguiente
entro:

        e.Graphics.DrawString(linea20 & linea19, printFont, System.Drawing.Brushes.Black, IzqOrg, alt)
        alt += AlturaReal
        e.Graphics.DrawString(linea20 & "LISTADO DE DEPARTAMENTOS" & Space(90) & "HOJA NO." & Str(HO), printFont, System.Drawing.Brushes.Black, IzqOrg, alt)
        alt += AlturaReal
        e.Graphics.DrawString(linea20 & New String("=", 133), printFont, System.Drawing.Brushes.Black, IzqOrg, alt)
        alt += AlturaReal
        e.Graphics.DrawString(linea20 & Space(1) & "DEPTO." & Space(3) & "NOMBRE DEL DEPARTAMENTO" & Space(37) & "GRUPO" & Space(10) & "NOMBRE DEL GRUPO", printFont, System.Drawing.Brushes.Black, IzqOrg, alt)

        alt += AlturaReal
        e.Graphics.DrawString(linea20 & New String("=", 133), printFont, System.Drawing.Brushes.Black, IzqOrg, alt)

        GoTo entro1
fin:
        ' FileClose with no argument closes the MSTDEP file on every exit path.
        FileClose()
        ProgressBar1.Visible = False

    End Sub

    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        Close()
    End Sub

    ''' <summary>
    ''' A double-click on an item does the same as Command4.
    ''' </summary>
    Private Sub List1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.DoubleClick
        With List1
            Dim valor1 As Double
            valor1 = .SelectedIndex
            If valor1 > -1 Then
                Command4_Click(Command4, New System.EventArgs())
            End If
        End With
    End Sub
    Dim prtSettings As System.Drawing.Printing.PrinterSettings ' используется для задания размера и вывода бумаги
    Dim prtDoc As System.Drawing.Printing.PrintDocument ' задает событияб выводимые на принтер
    ''' <summary>
    ''' Shows a preview and then the print dialog; the document is printed only when the dialog
    ''' returns OK, using the settings chosen there.
    ''' </summary>
    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        ' задаем параметры принтера
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If
        ' The document and its PrintPage handler are created once and kept in prtDoc, so later
        ' clicks reuse them without attaching imprimir twice.
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        PR = 0
        ' вызов диалога предварительного просмотра
        prtDoc.PrinterSettings = prtSettings
        Dim prtPrevDlg As New System.Windows.Forms.PrintPreviewDialog
        prtPrevDlg.Document = prtDoc
        prtPrevDlg.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        prtPrevDlg.WindowState = System.Windows.Forms.FormWindowState.Maximized
        prtPrevDlg.PrintPreviewControl.Zoom = 1
        prtPrevDlg.Text = "Previo de Impresion"
        prtPrevDlg.ShowDialog()


        Dim prtDg As New System.Windows.Forms.PrintDialog
        If prtSettings Is Nothing Then prtSettings = _
                                       New System.Drawing.Printing.PrinterSettings
        With prtDg
            .AllowPrintToFile = False  ' разрешает печать на файл
            .AllowSelection = False    ' разрешает печать выделенного 
            .AllowSomePages = True     ' разрешает печатать только отдельные страницы 
            ' Page range limits 1 to 999 are written to prtSettings, which the dialog then edits.
            prtSettings.MinimumPage = 1       ' минимальный номер страницы
            prtSettings.MaximumPage = 999       ' максимальный номер страницы
            prtSettings.FromPage = 1       ' номер страницы с которой начинается печать
            prtSettings.ToPage = 999       ' номер страницы которой заканчивается печать

            .PrintToFile = False       ' включает/выключает печать на файл
            .ShowHelp = False       ' отображает/скрывает кнопку Справка
            .ShowNetwork = True
            .PrinterSettings = prtSettings 'ассоциируется с диалоговым окном
            ' вызываем диалоговое окно печати Windows
            If .ShowDialog() <> DialogResult.OK Then
                Exit Sub
            Else
                ' присваиваем переменной prtSettings выбор из диалогового окна
                prtSettings = .PrinterSettings
            End If
        End With

        PR = 0 'иначе печатаются не все листы а только начиная с текущей страницы.
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If
        prtDoc.PrinterSettings = prtSettings
        prtPrevDlg.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = _
            New System.Drawing.Printing.PrinterSettings
        End If
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
    End Sub
    ''' <summary>
    ''' Refreshing goes through duro08_LOAD1, so each refresh also runs COPIAR4.
    ''' </summary>
    Private Sub update1()
        duro08_LOAD1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Copies the master record by record to RESPALDO under the data directory, but only when the
    ''' master is non-empty and every record's first character is "0"; a record starting with
    ''' anything else stops it before the old backup is touched.
    ''' </summary>
    Private Sub COPIAR4()
        Dim respal As Object
        Dim MCIA As String
        Dim TABLA1 As String
        Dim KEY1 As Object
        Dim KEY2 As Object
        Dim I As Double


        Dim linea17 As String
        linea17 = New String(" ", 150)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)


        TABLA1 = "MSTDEP" & MCIA & ".TXT"
        FileOpen(3, (La400.Text & TABLA1), OpenMode.Random, , , 150)
        KEY2 = 1
        KEY1 = 1
        If LOF(3) / 150 = 0 Then FileClose() : GoTo fin

        I = 1
        Do
            If I > LOF(3) / 150 Then GoTo seguir
            FileGet(3, linea17, I, True)
            If Mid(linea17, 1, 1) <> ("0") Then
                GoTo seguir1
            End If
            I = I + 1
        Loop
seguir1:
        FileClose()
        GoTo fin
seguir:

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 150
        ProgressBar1.Visible = True


        ' The old backup is deleted first: writing into an existing Random file only overwrites
        ' the records it puts, so a longer old backup would keep its extra records.
        respal = Dir(La400.Text & "RESPALDO\" & "MSTDEP" & MCIA & ".TXT", FileAttribute.Normal)
        If respal <> "" Then Kill(La400.Text & "RESPALDO\" & "MSTDEP" & MCIA & ".TXT")

        FileOpen(1, (La400.Text & "RESPALDO\" & "MSTDEP" & MCIA & ".TXT"), OpenMode.Random, , , 150)
        Do
            If KEY2 > (LOF(3) / 150) Then
                KEY1 = 1
                FileClose()
                GoTo fin
            End If
            FileGet(3, linea17, KEY2, True)
            ' KEY1 and KEY2 advance together, so record n of the master becomes record n of the
            ' backup.
            FilePut(1, linea17, KEY1, True)

            KEY1 = KEY1 + 1
            ' The progress bar stays visible here; duro08_LOAD1 hides it at the end of the reload.
            ProgressBar1.Value = KEY2

            KEY2 = KEY2 + 1

        Loop
fin:
    End Sub
End Class
