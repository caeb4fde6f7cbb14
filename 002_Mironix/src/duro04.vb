''' <summary>
''' Edits the fixed-width record of one numbered company, stored in flat files under a data folder,
''' and can fill its fields from the PATRON table of a chosen .mdb database. At load, PATH5.TXT in
''' the current directory gives the data-folder prefix, and SIZE.TXT and COLOR.TXT give the scaling
''' and colours. RECORD1.TXT decides the mode: 0 means a new company numbered one past RECORD.TXT,
''' and any other value is the number of the company being edited. duro04_LOAD1 seeds that company's
''' auxiliary files and splits record 1 of CIA&lt;n&gt;.TXT into the text boxes; GRABAR packs the
''' boxes back into the same 325-character layout, and Button4 copies template files for a new
''' company before running duro04_LOAD1 again. SaveSizes and ResizeControls share one saved-layout
''' array, so each resize scales controls from the designed layout rather than from the current one.
''' </summary>
Public Class duro04
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the designed geometry and font size of one control, captured once by SaveSizes.
    ''' ResizeControls always scales from these values, so repeated resizes never compound earlier
    ''' scaling.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    ''' <summary>
    ''' Indexed from 1 in the order Me.Controls enumerates. ReDim also allocates slot 0, but nothing
    ''' fills it. ResizeControls walks the controls in the same order, so adding or reordering
    ''' controls after SaveSizes would pair controls with the wrong entries.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client-area size at the moment SaveSizes ran. ResizeControls divides the current client size
    ''' by this value and by m_FormHgt to get its two scale factors.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' Snapshots every control's bounds and font size, plus the client size. duro04_Load calls it
    ''' before applying SIZE.TXT, so the snapshot is the designed layout and the ClientSize change
    ''' that follows scales from it.
    ''' </summary>
    Private Sub SaveSizes()
        Dim cCtl As System.Windows.Forms.Control
        Dim iCtl As Int16
        ReDim m_ControlPositions(Controls.Count)
        iCtl = 1
        For Each cCtl In Me.Controls
            ' A property that throws leaves its field at zero while the remaining assignments
            ' still run, and iCtl still advances, so later slots stay aligned with the enumeration
            ' order.
            On Error Resume Next 'yeah, I know, but this is the simplest way
            With m_ControlPositions(iCtl)
                On Error Resume Next 'if this happens, we'll just skip the control
                .Left_Renamed = cCtl.Left
                .Top_Renamed = cCtl.Top
                .Width_Renamed = cCtl.Width
                .Height_Renamed = cCtl.Height
                .FontSize = cCtl.Font.SizeInPoints
                On Error GoTo 0
            End With
            iCtl = iCtl + 1
        Next
        ' ClientRectangle excludes borders and title bar, so the saved size compares like with
        ' like against the client size read in ResizeControls.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub

    ''' <summary>
    ''' Scales each control by the ratio of the current client size to the saved one. Example: a
    ''' saved client area of 800x600, resized to 1200x900, gives ratios 1.5 and 1.5. A control saved
    ''' at Left 100 and Width 200 then becomes Left 150 and Width 300, and a 10pt font becomes 15pt.
    ''' Fonts follow only the vertical ratio.
    ''' </summary>
    Private Sub ResizeControls()
        Dim fXRatio As Single
        Dim fYRatio As Single
        Dim iCtl As Int16
        Dim cCtl As System.Windows.Forms.Control

        ' A minimized form has a zero client area, which would give ratios of 0 and collapse every
        ' control.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        fXRatio = Me.ClientRectangle.Width / m_FormWid
        fYRatio = Me.ClientRectangle.Height / m_FormHgt
        iCtl = 1
        For Each cCtl In Me.Controls
            On Error Resume Next 'may or may not be necessary
            With m_ControlPositions(iCtl)
                On Error Resume Next 'if this happens, oh well...
                cCtl.Left = fXRatio * .Left_Renamed
                cCtl.Top = fYRatio * .Top_Renamed
                cCtl.Width = fXRatio * .Width_Renamed
                ' ComboBox height is not assigned here; a ComboBox's height follows its font,
                ' which is scaled on the next statement.
                If Not TypeOf cCtl Is System.Windows.Forms.ComboBox Then
                    cCtl.Height = fYRatio * .Height_Renamed
                End If
                ' A new Font is built because a Font's size cannot be changed in place. The size
                ' is the saved point size times fYRatio; name, style and unit are kept.
                cCtl.Font = New System.Drawing.Font(cCtl.Font.Name, fYRatio * .FontSize, cCtl.Font.Style, cCtl.Font.Unit)
                On Error GoTo 0
            End With
            iCtl = iCtl + 1
        Next
    End Sub

    ''' <summary>
    ''' Runs on every size change, including the ClientSize assignment in duro04_Load.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

    ''' <summary>
    ''' Presets the folder, with a trailing separator, and the database path built from it.
    ''' Command4, Button1, Button2 and Button3 do the same for other folders. Command9 and
    ''' List1_DoubleClick open the database named in Text6, and GRABAR saves Text9.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click


        Text9.Text = "c:\Program Files\sua\"
        Text6.Text = "c:\Program Files\sua\sua.mdb"

    End Sub

    ''' <summary>
    ''' Sizes the form from SIZE.TXT and centres it on the primary screen.
    ''' </summary>
    Private Sub duro04_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim caden1 As String
        Dim altu As Double
        Dim ALTO As Double
        Dim ancho As Double
        Dim anchura As Double

        ' The first field of PATH5.TXT is the data-folder prefix. Every data file name is appended
        ' to La400.Text directly, so the prefix must end with a separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, caden1)
        FileClose()
        La400.Text = caden1
        AutoSize = True
        SaveSizes()

        ' SIZE.TXT holds two multipliers: height first, then width.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, ALTO)
        Input(1, anchura)
        FileClose(1)

        ' Example: a form 800 wide and 600 high, with factors 1.5 and 1.25, gets a client area of
        ' 1000 by 900. The factors multiply the outer size but are assigned to ClientSize. The
        ' Resize event this raises makes ResizeControls scale the controls.
        altu = Me.Height * ALTO
        ancho = Me.Width * anchura
        ClientSize = New System.Drawing.Size(ancho, altu)

        ' Centres the form using its new outer size. Example: on a 1920x1080 screen, a 1016x940
        ' form gets Left 452 and Top 70.
        altu = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        ancho = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Location = New System.Drawing.Point(ancho, altu)
        AutoSize = False

    End Sub

    ''' <summary>
    ''' Applies colours, works out which company number is in use, creates that company's auxiliary
    ''' files if they are empty, and loads its CIA record into the text boxes. Button4 also calls it
    ''' directly, after copying a new company's template files.
    ''' </summary>
    Private Sub duro04_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim corto As String
        Dim corto2 As String
        Dim caden1 As String
        Dim caden3 As String
        Dim Nom_Cia As String
        Dim Direc As String
        Dim mun As String
        Dim St71 As String
        Dim Rfc_pat As String
        Dim Reg_pat As String
        Dim Rep_Legal As String
        Dim Curp_pat As String
        Dim Num_Celula As Double
        Dim altu As Double
        Dim Letra As String
        Dim Letra1 As String
        Dim Suadir As String
        Dim Color_Empresa As Double
        Dim COLOR_STR As Double
        Dim COLOR_BUR As Double
        Dim COLOR_FOND As Double
        Dim COLOR_TEXT As Double

        Dim Color_Fondo_Str As Double
        Dim Color_Letras_Str As Double
        Dim Color_Fondo_Text As Double
        Dim Color_Letras_Text As Double
        Dim Color_Fondo_But As Double
        Dim Color_Letras_But As Double
        Dim Color_Fondo_Form As Double
        Dim Directori As Double
        Dim BLANK400 As String

        ' PATH5.TXT is read again here so that La400.Text is set whichever Load handler runs
        ' first, and when Button4 calls this method.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, caden1)
        FileClose()
        La400.Text = caden1
        ' Label23 keeps the startup current directory; Command8 changes back to it after its file
        ' dialog.
        Label23.Text = CurDir()

        ' Input reads sequentially, so all eight numbers must be read in this order. The button
        ' values and Color_Empresa are read but not applied in this form.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, Color_Fondo_Form)
        Input(1, Color_Letras_But)
        Input(1, Color_Fondo_But)
        Input(1, Color_Letras_Str)
        Input(1, Color_Fondo_Str)
        Input(1, Color_Fondo_Text)
        Input(1, Color_Letras_Text)
        Input(1, Color_Empresa)
        FileClose(1)

        ' The file holds OLE colour integers, which FromOle converts to Color values.
        BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Form) 'Color de Fondo de Formularios
        ' Every header label takes the fourth value read as its background and the fifth as its
        ' text colour.
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str) 'ENCABEZADO DE ARRIBA
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label13.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)
        Label23.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Str)
        Label23.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Str)

        ' The text boxes take the sixth value read as their background and the seventh as their
        ' text colour.
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text7.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text8.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text8.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text9.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text9.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)
        Text10.BackColor = System.Drawing.ColorTranslator.FromOle(Color_Fondo_Text)
        Text10.ForeColor = System.Drawing.ColorTranslator.FromOle(Color_Letras_Text)

        ' The buffer is as long as the CIA record length of 325. FileGet with a fixed-length
        ' string reads exactly that many characters.
        BLANK400 = New String(" ", 325)
        ' RECORD1.TXT in the current directory selects the mode: 0 for a new company, and
        ' otherwise the number of the company to edit.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, altu)
        FileClose(1)


        If altu = 0 Then
            Label11.Text = " A L T A S "
            Text1.Focus()

        Else
            Label11.Text = " C A M B I O S "
            Num_Celula = altu
            GoTo L10

        End If


        ' New mode only. RECORD.TXT holds the highest number issued so far, and the new company
        ' takes the next one. GRABAR repeats this computation and writes the number back, so both
        ' agree as long as RECORD.TXT does not change in between.
        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, Num_Celula)
        FileClose(1)

        ' Numbers are capped at 99. Beyond that a message is shown and nothing is loaded or
        ' seeded.
        Num_Celula = Num_Celula + 1
        'CREAR ARCHIVOS CON EL NUMERO DE EMPRESA
        If Num_Celula > 99 Then
            MsgBox("SE AGOTO LA CAPACIDAD PARA EMPRESAS")
            FileClose()
            Exit Sub
        End If
' Str puts a leading space before a positive number, so Str(7) is " 7". Dropping the first
' character leaves "7", so file names are unpadded, as in CIA7.TXT or PERIOD12.TXT.
L10:    Letra1 = Str(Num_Celula)
        Letra = Microsoft.VisualBasic.Right(Letra1, Len(Letra1) - 1)
        Letra1 = Letra

        ' Opening in Random mode creates the file if it is absent, so a LOF of 0 means the file is
        ' new or empty. Only then is it replaced by a one-line starter file: 1 here, 0 for GENPRE,
        ' SEMANA, SUPRO and NOCOM, and three zeros for PREFI. Files that are not empty are left
        ' untouched, so the seeding takes effect only once per company.
        FileOpen(1, La400.Text & "PERIOD" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "PERIOD" & Letra1 & ".TXT")
            FileOpen(1, La400.Text & "PERIOD" & Letra1 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            PrintLine(1, 1)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "GENPRE" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "GENPRE" & Letra1 & ".TXT")
            FileOpen(1, La400.Text & "GENPRE" & Letra1 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "PREFI" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "PREFI" & Letra1 & ".TXT")
            FileOpen(1, La400.Text & "PREFI" & Letra1 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' PrintLine places the three values on one line, separated by print zones rather than
            ' commas.
            PrintLine(1, 0, 0, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SEMANA" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SEMANA" & Letra1 & ".TXT")
            FileOpen(1, La400.Text & "SEMANA" & Letra1 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SUPRO" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SUPRO" & Letra1 & ".TXT")
            FileOpen(1, La400.Text & "SUPRO" & Letra1 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "NOCOM" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "NOCOM" & Letra1 & ".TXT")
            FileOpen(1, La400.Text & "NOCOM" & Letra1 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If

        ' Edit mode. The CIA file is first probed with a record length of 100. If it is empty, the
        ' fields load as blanks; otherwise the file is reopened at the real record length of 325.
        If altu <> 0 Then
            FileOpen(1, La400.Text & "CIA" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 100)
            If LOF(1) / 100 = 0 Then
                caden3 = Space(200)
                FileClose(1)
                GoTo L11
            Else
                FileClose(1)
                FileOpen(1, La400.Text & "CIA" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
            End If
        Else
            ' New mode shows blank fields. Suadir is never read, so Text9 ends up empty and
            ' receives the default folder below.
            caden3 = Space(200)
            GoTo L11
        End If

        ' Record 1 is split at character 255: caden3 gets characters 1-255 and corto gets
        ' characters 256-325.
        FileGet(1, BLANK400, 1, True)
        caden3 = Microsoft.VisualBasic.Left(BLANK400, 255)
        corto = Microsoft.VisualBasic.Right(BLANK400, 70)
        FileClose(1)
        ' SUADOS<n>.TXT holds the folder shown in Text9. An empty one is seeded with C:.
        FileOpen(1, La400.Text & "SUADOS" & Letra1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SUADOS" & Letra1 & ".TXT")
            FileOpen(1, La400.Text & "SUADOS" & Letra1 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            PrintLine(1, "C:")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SUADOS" & Letra1 & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, Suadir)
        FileClose(1)

L11:
        ' Field positions match the layout GRABAR writes: 1-45, 58-72, 86-105, 114-128, 142-186
        ' and 198-212, then the address at 226-260 and the rest from 272. Load and save use
        ' different variable names for the same columns; for example, columns 58-72 load as
        ' Rep_Legal but are saved from Text4 as St71. Go by the positions, not the names.
        Reg_pat = Microsoft.VisualBasic.Left(caden3, 45)
        Rep_Legal = Mid(caden3, 58, 15)
        Curp_pat = Mid(caden3, 86, 20)
        Rfc_pat = Mid(caden3, 114, 15)
        Nom_Cia = Mid(caden3, 142, 45)
        St71 = Mid(caden3, 198, 15)
        ' The address spans the split: the last 30 characters of caden3 (columns 226-255) plus the
        ' first 5 of corto (256-260), 35 in all.
        Direc = Microsoft.VisualBasic.Right(caden3, 30) + Mid(corto, 1, 5)
        ' Mid(corto, 17, 55) starts at record column 272. corto has only 54 characters from there,
        ' so mun holds columns 272-325.
        mun = Mid(corto, 17, 55)

        ' Each field is padded and then cut to a fixed width. Short sources still give full-width
        ' values, as with the 200-space blank record, where Mid at position 198 yields only 3
        ' characters.
        Reg_pat = Microsoft.VisualBasic.Left(Reg_pat + Space(45), 45)
        Rep_Legal = Microsoft.VisualBasic.Left(Rep_Legal + Space(15), 15)
        Curp_pat = Microsoft.VisualBasic.Left(Curp_pat + Space(20), 20)
        Rfc_pat = Microsoft.VisualBasic.Left(Rfc_pat + Space(15), 15)
        Nom_Cia = Microsoft.VisualBasic.Left(Nom_Cia + Space(45), 45)
        St71 = Microsoft.VisualBasic.Left(St71 + Space(15), 15)
        Direc = Microsoft.VisualBasic.Left(Direc + Space(35), 35)
        ' Columns 272-306 become the Text3 value and columns 307-324 the Text10 value, mirroring
        ' mun and Letra2 in GRABAR.
        caden1 = Microsoft.VisualBasic.Left(mun + Space(35), 35)
        Letra1 = Mid(mun, 36, 18)


        Text1.Text = Reg_pat
        Text2.Text = Direc
        Text3.Text = caden1
        Text4.Text = Rep_Legal
        Text5.Text = Curp_pat
        Text7.Text = Nom_Cia
        Text8.Text = St71
        Text9.Text = Suadir
        Text10.Text = Letra1

        Text1.Focus()


        ' An empty folder falls back to a default. Text6 is then Text9 plus the database file
        ' name, so C:\Cobranza\sua\ gives C:\Cobranza\sua\sua.mdb.
        If Text9.Text = "" Then
            Text9.Text = "C:\Cobranza\sua\"
        End If


        Text6.Text = Text9.Text & "sua.mdb"


    End Sub

    ''' <summary>
    ''' Saves and then closes. GRABAR returns without writing when Text1 is blank, and the form
    ''' still closes.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click


        GRABAR()
        Dispose()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter moves to the next field, in the order Text1, 2, 3, 4, 5, 7, 8, 10, 9 and then the
    ''' Command3 button. It selects the whole text there, so typing replaces it. A KeyAscii of 0
    ''' marks the key as handled so the box ignores it; every KeyPress handler below follows the
    ''' same pattern.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text10_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text10.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys walk the same field order as Enter: Up goes to the previous box and Down to
    ''' the next.
    ''' </summary>
    Private Sub Text10_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text10.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If

    End Sub

    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
        ' Hyphens (45) and spaces (32) are dropped as they are typed, here and in Text5 and Text8.
        ' Values set from code, such as by List1_DoubleClick, are not filtered.
        If KeyAscii = 45 Then
            KeyAscii = 0
        End If
        If KeyAscii = 32 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If
        If KeyAscii = 45 Then
            KeyAscii = 0
        End If
        If KeyAscii = 32 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text7.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text8_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text8.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If
        If KeyAscii = 45 Then
            KeyAscii = 0
        End If
        If KeyAscii = 32 Then
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The last field hands focus to the Command3 button, so the next Enter activates it and saves.
    ''' </summary>
    Private Sub Text9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text9.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            Command3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up on the first field stays on Text1 and only re-selects its text. Down on Text9, the last
    ''' field, does the same.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If

    End Sub

    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If

    End Sub

    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If

    End Sub

    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If

    End Sub

    Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If

    End Sub

    Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text8.Focus()
            Text8.SelectionStart = 0
            Text8.SelectionLength = Len(Text8.Text)
        End If

    End Sub

    Private Sub Text8_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text8.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text7.Focus()
            Text7.SelectionStart = 0
            Text7.SelectionLength = Len(Text7.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If

    End Sub

    Private Sub Text9_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text9.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Up Then
            Text10.Focus()
            Text10.SelectionStart = 0
            Text10.SelectionLength = Len(Text10.Text)
        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text9.Focus()
            Text9.SelectionStart = 0
            Text9.SelectionLength = Len(Text9.Text)
        End If

    End Sub

    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click


        ' Same preset pattern as Command2, for a different folder.
        Text9.Text = "c:\Archivos de Programa\sua\"
        Text6.Text = "c:\Archivos de Programa\sua\sua.mdb"

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


        Text9.Text = "c:\Cobranza\sua\"
        Text6.Text = "c:\Cobranza\sua\sua.mdb"

    End Sub

    ''' <summary>
    ''' Packs the text boxes into one 325-character record and writes it as record 1 of
    ''' CIA&lt;n&gt;.TXT. It also writes Text9 to SUADOS&lt;n&gt;.TXT, records the company number in
    ''' MCIA.TXT, and in new mode advances RECORD.TXT. The company number is chosen exactly as in
    ''' duro04_LOAD1.
    ''' </summary>
    Private Sub GRABAR()
        Dim valor As Double
        Dim altu As Double
        Dim Suadir As String
        Dim corto2 As String
        Dim Letra As String
        Dim Letra1 As String
        Dim Letra2 As String
        Dim caden4 As String
        Dim Nom_Cia As String
        Dim Direc As String
        Dim mun As String
        Dim St71 As String
        Dim Rfc_pat As String
        Dim Reg_pat As String
        Dim Rep_Legal As String
        Dim Curp_pat As String
        Dim Letra3 As String
        Dim WORD_AUX40 As String
        Dim BLANK400 As String
        Dim Buffer4 As String
        Dim Buffer2 As String

        WORD_AUX40 = Microsoft.VisualBasic.Left(Text1.Text & Space(45), 45)
        ' Nothing is saved when Text1 is empty, all spaces, or exactly 45 dots.
        If Len(Trim(Text1.Text)) = 0 Then
            Exit Sub
        End If
        If Text1.Text = Space(45) Then
            Exit Sub
        End If
        If Text1.Text = New String(".", 45) Then
            Exit Sub
        End If
        BLANK400 = New String(" ", 325)
        Buffer4 = New String(" ", 2)
        Buffer2 = New String(" ", 3)
        ' The mode is re-read here rather than remembered from load, so it reflects RECORD1.TXT as
        ' it stands at save time.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, altu)
        FileClose(1)
        If altu = 0 Then
            Label11.Text = " A L T A S "
        Else
            Label11.Text = " C A M B I O S "
            valor = altu
            GoTo L10

        End If

        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, valor)
        FileClose(1)
        valor = valor + 1
        If valor > 99 Then
            MsgBox("SE AGOTO LA CAPACIDAD PARA EMPRESAS")
            FileClose()
            Exit Sub
        End If

L10:    caden4 = Str(valor)
        Letra1 = Microsoft.VisualBasic.Right(caden4, Len(caden4) - 1)
        caden4 = Letra1
        ' Record 1 of MCIA.TXT is the number followed by a carriage return, with the record length
        ' sized to fit. For example, 7 becomes the 2-character record 7+CR and 12 the 3-character
        ' record 12+CR. The cap of 99 keeps every number within these two sizes.
        If Val(caden4) < 10 Then
            Buffer4 = caden4 & Chr(13)
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 2)
            FilePut(1, Buffer4, 1, True)
            FileClose(1)
        End If
        If Val(caden4) > 9 Then
            Buffer2 = caden4 & Chr(13)
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 3)
            FilePut(1, Buffer2, 1, True)
            FileClose(1)
        End If
        ' Record 1 is overwritten in place at a record length of 325, the length duro04_LOAD1
        ' reads it with.
        FileOpen(1, La400.Text & "CIA" & caden4 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        Reg_pat = Microsoft.VisualBasic.Left(Text1.Text & Space(45), 45)
        Direc = Microsoft.VisualBasic.Left(Text2.Text & Space(35), 35)
        mun = Microsoft.VisualBasic.Left(Text3.Text & Space(35), 35)
        St71 = Microsoft.VisualBasic.Left(Text4.Text & Space(15), 15)
        Rep_Legal = Microsoft.VisualBasic.Left(Text5.Text & Space(20), 20)
        Curp_pat = Space(15)
        Nom_Cia = Microsoft.VisualBasic.Left(Text7.Text & Space(45), 45)
        Rfc_pat = Microsoft.VisualBasic.Left(Text8.Text & Space(15), 15)
        Suadir = Microsoft.VisualBasic.Left(Text9.Text & Space(40), 40)
        Letra2 = Microsoft.VisualBasic.Left(Text10.Text & Space(18), 18)

        ' Column map: 1-45 Text1, 46-57 gap, 58-72 Text4, 73-85 gap, 86-105 Text5, 106-113 gap,
        ' 114-128 spaces, 129-141 gap, 142-186 Text7, 187-197 gap, 198-212 Text8, 213-225 gap,
        ' 226-260 Text2 (written as its first 30 and last 5 characters, together the whole 35),
        ' 261-271 gap, 272-306 Text3, 307-324 Text10, and 325 a space. Total: 325 characters.
        BLANK400 = Reg_pat & Space(12) & St71 & Space(13) & Rep_Legal & Space(8) & Curp_pat & Space(13) & Nom_Cia & Space(11) & Rfc_pat & Space(13) & Microsoft.VisualBasic.Left(Direc, 30) & Microsoft.VisualBasic.Right(Direc, 5) & Space(11) & mun & Letra2 & Space(1)

        FilePut(1, BLANK400, 1, True)
        FileClose(1)

        ' Output mode replaces the whole file with the folder, padded to 40 characters.
        FileOpen(1, La400.Text & "SUADOS" & caden4 & ".TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        PrintLine(1, Suadir)
        FileClose(1)

        ' Edit mode stops here. Only a new company advances RECORD.TXT, so the next new company
        ' gets the following number.
        If altu = 0 Then
        Else
            Exit Sub
        End If

        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        PrintLine(1, caden4)
        FileClose(1)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' The database sits in this folder under the fixed file name, like the other presets.
        Text9.Text = "c:\sua\"
        Text6.Text = "c:\sua\sua.mdb"

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click


        Text9.Text = "c:\Cobranza\"
        Text6.Text = "c:\Cobranza\sua.mdb"


    End Sub

    ''' <summary>
    ''' Lets the user browse for an .mdb file. The folder is the chosen path minus its last 7
    ''' characters, the length of sua.mdb, so D:\Datos\sua.mdb gives D:\Datos\. Any chosen file name
    ''' loses 7 characters the same way.
    ''' </summary>
    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click


        Dim CurrentDirectory As String
        Dim Fileaux As String

        CurrentDirectory = Label23.Text
        OpenFileDialog1.Filter = "archivos dbf(*.mdb)|*.mdb"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        Fileaux = OpenFileDialog1.FileName
        If Fileaux = "" Then
        Else
            Text6.Text = Fileaux
            Text9.Text = Microsoft.VisualBasic.Left(Text6.Text, Len(Text6.Text) - 7)
        End If
        ' The dialog can change the current directory. RECORD1.TXT, MCIA.TXT and the template
        ' files are opened relative to it, so the startup directory kept in Label23 is restored.
        ChDir(CurrentDirectory)


    End Sub

    ''' <summary>
    ''' Fills List1 with every PATRON row in the database at Text6 whose REG_PAT and NOM_PAT are
    ''' both non-null.
    ''' </summary>
    Private Sub Command9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command9.Click

        '**************************************************************
        '* ACCESO PARA CARGAR UN PATRON EN LA LISTA DE PATRONES
        '**************************************************************
        'DEFINICION:
        'sql  es una cadena que almacena la linea de comando sql
        'dsn  es una cadena que indica el nombre del DSN
        'cn  es una conexion que se genera al abir una base  de datos
        'rs  es un objeto para manejo de datos 
        'lin es una cadena que sirve para llenar listboxes

        Dim sql As String
        Dim dsn As String
        Dim rs As ADODB.Recordset
        Dim cn As ADODB.Connection
        Dim lin As String


        cn = New ADODB.Connection
        rs = New ADODB.Recordset

        List1.Items.Clear()


        dsn = Text6.Text
        ' The file's existence is checked first, so a missing database gives a message instead of
        ' a failed connection.
        If CreateObject("Scripting.FileSystemObject").FileExists(Text6.Text) Then
        Else
            MsgBox("La Base de Datos del sua no existe")
            Exit Sub
        End If
        cn.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & dsn & "; Jet OLEDB:Database Password=<SUA_DB_PASSWORD>")
        rs.Open("select * from PATRON", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        ' An empty table shows a message and leaves the list empty.
        If rs.EOF = True And rs.BOF = True Then GoTo rsNoReg
        Do Until rs.EOF Or rs.BOF = True
            If IsDBNull(rs.Fields("REG_PAT").Value) = True Or IsDBNull(rs.Fields("NOM_PAT").Value) = True Then GoTo sale
            ' Each line is NOM_PAT padded or cut to 40 characters, then a space, then REG_PAT, so
            ' REG_PAT starts at column 42. List1_DoubleClick reads it back from that column.
            lin = Microsoft.VisualBasic.Left((rs.Fields("NOM_PAT").Value + Space(40)), 40)


            List1.Items.Add(lin + " " + rs.Fields("REG_PAT").Value & " " + rs.Fields("Clase").Value)
sale:
            rs.MoveNext()
        Loop
        GoTo SalirProcess

rsNoReg:
        'si no hay datos para mostrar

        MsgBox("No se encontró registro")
        List1.Items.Clear()

SalirProcess:
        rs.Close()
        cn.Close()

    End Sub



    ''' <summary>
    ''' Loads the chosen employer's details from PATRON into Text1 through Text5.
    ''' </summary>
    Private Sub List1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.DoubleClick
        Dim corr As Double
        Dim Clave As String
        Dim aux As String
        Dim imss As String


        With List1
            corr = .SelectedIndex
            If corr < 0 Then Exit Sub
            ' Takes 11 characters starting at column 42, where Command9 placed REG_PAT.
            Clave = Mid(List1.Items.Item(corr), 42, 11)
        End With

        If (Trim(Text1.Text) = "") Then
            GoTo LnoDouble
        Else
            ' Asked only when Text1 already has content. MsgBox returns 1 for OK, which continues,
            ' and 2 for Cancel, which leaves the boxes unchanged.
            aux = MsgBox("EL PATRON YA EXISTE. DESEA ACTUALIZAR O CAMBIAR", MsgBoxStyle.OkCancel, "DATOS DEL PATRON")
            If aux = 1 Then
            ElseIf aux = 2 Then
                FileClose()
                Exit Sub
            End If
        End If
LnoDouble:

        '**************************************************************
        '* ACCESO PARA CARGAR UN PATRON EN LA LISTA DE PATRONES
        '**************************************************************
        'DEFINICION:
        'sql  es una cadena que almacena la linea de comando sql
        'dsn  es una cadena que indica el nombre del DSN
        'cn  es una conexion que se genera al abir una base  de datos
        'rs  es un objeto para manejo de datos 

        Dim sql As String
        Dim dsn As String

        Dim rs As ADODB.Recordset
        Dim cn As ADODB.Connection


        cn = New ADODB.Connection
        rs = New ADODB.Recordset


        dsn = Text6.Text
        If CreateObject("Scripting.FileSystemObject").FileExists(Text6.Text) Then
        Else
            MsgBox("La Base de Datos del sua no existe")
            Exit Sub
        End If
        cn.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & dsn & "; Jet OLEDB:Database Password=<SUA_DB_PASSWORD>")


        ' Single quotes in the key are doubled so the value stays inside the SQL string literal.
        rs.Open("select * from PATRON where REG_PAT = " & "'" & Replace(Clave, "'", "''") & "'", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        If rs.EOF = True And rs.BOF = True Then GoTo rsNoReg
        ' Only the first matching row is used, and null columns become empty boxes. Note that
        ' NOM_PAT goes into Text1, the field GRABAR saves first.
        If IsDBNull(rs.Fields("NOM_PAT").Value) Then Text1.Text = "" Else Text1.Text = rs.Fields("NOM_PAT").Value
        If IsDBNull(rs.Fields("DOM_PAT").Value) Then Text2.Text = "" Else Text2.Text = rs.Fields("DOM_PAT").Value
        If IsDBNull(rs.Fields("MUN_PAT").Value) Then Text3.Text = "" Else Text3.Text = rs.Fields("MUN_PAT").Value
        If IsDBNull(rs.Fields("RFC_PAT").Value) Then Text4.Text = "" Else Text4.Text = rs.Fields("RFC_PAT").Value
        If IsDBNull(rs.Fields("REG_PAT").Value) Then Text5.Text = "" Else Text5.Text = rs.Fields("REG_PAT").Value
        GoTo SalirProcess

rsNoReg:
        'si no hay datos para mostrar

        MsgBox("No se encontró registro")

SalirProcess:
        rs.Close()
        cn.Close()



    End Sub


    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Creates a demo company, in new mode only. It takes the next number from RECORD.TXT and
    ''' copies each PR template from the current directory into the data folder under that number,
    ''' where the target is absent. Then it reloads the form.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim caden1 As String
        Dim Suadir As String
        Dim valor As Double
        Dim altu As Double
        Dim letra As String
        Dim letra1 As String
        Dim objFSO
        Dim caden2 As String
        '====================ALTA EMPRESA PRUEBA, DEMO==================

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, caden1)
        FileClose()
        La400.Text = caden1

        objFSO = CreateObject("Scripting.FileSystemObject")

        ' Opened relative to the current directory; this is the same file duro04_LOAD1 reads
        ' through CurDir().
        FileOpen(1, "RECORD1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, altu)
        FileClose(1)

        'MODIFICA ARCHIVOS CON EL NUMERO DE EMPRESA
        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Input(1, valor)
        FileClose(1)
        valor = valor + 1
        If valor > 99 Then
            MsgBox("SE AGOTO LA CAPACIDAD PARA EMPRESAS")
            FileClose()
            Exit Sub
        End If
        If altu = 0 Then
            caden2 = Str(valor)
            letra1 = Microsoft.VisualBasic.Right(caden2, Len(caden2) - 1)
            caden2 = letra1
            ' Dir returns an empty string when the file does not exist, so existing company files
            ' are never overwritten. Example: if RECORD.TXT holds 4, the files become CIA5.TXT,
            ' CFCIA5.TXT and so on. After each copy the number goes into both RECORD.TXT and
            ' RECORD1.TXT, which puts the next load and save into edit mode for this company.
            If Dir(La400.Text & "CIA" & caden2 & ".TXT", FileAttribute.Normal) = "" Then
                objFSO.copyfile("PRCIA.TXT", La400.Text & "CIA" & caden2 & ".TXT")
                FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
                FileOpen(1, "RECORD1.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
            End If
            If Dir(La400.Text & "CFCIA" & caden2 & ".TXT", FileAttribute.Normal) = "" Then
                objFSO.copyfile("PRCFCIA.TXT", La400.Text & "CFCIA" & caden2 & ".TXT")
                FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
                FileOpen(1, "RECORD1.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
            End If
            If Dir(La400.Text & "MSTDEP" & caden2 & ".TXT", FileAttribute.Normal) = "" Then
                objFSO.copyfile("PRMSTDEP.TXT", La400.Text & "MSTDEP" & caden2 & ".TXT")
                FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
                FileOpen(1, "RECORD1.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
            End If
            If Dir(La400.Text & "MSTNOM" & caden2 & ".TXT", FileAttribute.Normal) = "" Then
                objFSO.copyfile("PRMSTNOM.TXT", La400.Text & "MSTNOM" & caden2 & ".TXT")
                FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
                FileOpen(1, "RECORD1.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                PrintLine(1, caden2)
                FileClose(1)
            End If
            ' If any template was copied, RECORD1.TXT is now nonzero, so this reload fills the
            ' fields from the newly copied CIA file. If nothing was copied, it reloads in new mode
            ' again.
            Call duro04_LOAD1(Me, New System.EventArgs())
        End If

    End Sub


End Class
