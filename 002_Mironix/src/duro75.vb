''' <summary>
''' Computes a recalculated integrated daily amount for each worker record in the 600-byte random
''' file MSTNOM&lt;QUI&gt;.TXT and reports the records where it exceeds the stored value by more
''' than a cent. On load the form sizes itself from SIZE.TXT, creates a per-company marker file and
''' walks every record, turning the start date, salary and several record fields into a new amount.
''' Qualifying records fill ListBox1 and, when chars 38-48 are filled, the fixed-width
''' idse&lt;QUI&gt;.TXT and movt&lt;QUI&gt;.TXT. Button2 runs the same calculation again inside the
''' PrintPage handler imprimir, with the fields R, HO and FIKU carrying the record position, page
''' number and SALINT file state from one page to the next. MESES, Vacaciones and NUMEROS are shared
''' helpers, and SaveSizes with ResizeControls keep the controls proportional to the client area.
''' </summary>
Public Class duro75
    ''' <summary>
    ''' Printer settings kept across clicks of Button2, so a choice made in the print dialog is
    ''' offered again on the next run.
    ''' </summary>
    Private prtSettings As Printing.PrinterSettings
    ''' <summary>
    ''' Created on the first Button2 click; imprimir is attached to its PrintPage only at creation,
    ''' so repeated clicks do not add handlers.
    ''' </summary>
    Private prtDoc As Printing.PrintDocument
    Private printFont As System.Drawing.Font
    Private lineaActual As Integer
    ''' <summary>
    ''' Selects the open mode for SALINT on the next page: 0 means Output, 1 means Append.
    ''' </summary>
    Dim FIKU As Double
    ''' <summary>
    ''' 1-based MSTNOM record that imprimir is on; it survives between PrintPage calls, so each new
    ''' page starts by stepping past the record the previous page ended on.
    ''' </summary>
    Dim R As Single
    ''' <summary>
    ''' Page number printed after HOJA NO.; imprimir adds one on each PrintPage call and on each
    ''' in-page heading repeat.
    ''' </summary>
    Dim HO As Single

    ''' <summary>
    ''' One entry per form control in Controls order, filled by SaveSizes from index 1;
    ''' ResizeControls pairs each control with its entry by walking Controls in the same order.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType

    ''' <summary>
    ''' Client-area size when SaveSizes ran, the base for the scale factors in ResizeControls.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

    ' Save the initial control positions.
    Private Sub SaveSizes()
        ' Make room to save the control information.
        ReDim m_ControlPositions(Controls.Count)

        ' Save the control information.
        Dim index As Short = 1
        ' The ReDim to Controls.Count gives indexes 0 to Count, and index starts at 1, so slot 0
        ' stays unused and each control has its own slot.
        Dim ctl As Control
        ' On Error Resume Next lets a control whose font or size cannot be read leave its slot
        ' partly filled instead of stopping the loop; index still advances, so later controls keep
        ' their pairing.
        For Each ctl In Controls
            ' Save information about ctl.
            On Error Resume Next
            With m_ControlPositions(index)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            index += 1
        Next ctl

        ' Save the form's information.
        m_FormWid = ClientRectangle.Width
        m_FormHgt = ClientRectangle.Height
    End Sub

    ' Resize the controls.
    Private Sub ResizeControls()
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub
        ' Get the form's current scale factors.
        If WindowState = FormWindowState.Minimized Then Exit Sub
        ' Ratio of current to saved client size: with a saved width of 800 and a current width of
        ' 1200, xa = 1.5, so a control saved at Left 100 moves to 150.
        Dim xa As Single = ClientRectangle.Width / m_FormWid
        Dim ya As Single = ClientRectangle.Height / m_FormHgt

        ' Position the controls.
        Dim index As Short = 1
        Dim ctl As Control
        For Each ctl In Controls
            ' Move and resize this control.
            On Error Resume Next

            With m_ControlPositions(index)
                On Error Resume Next
                ctl.Left = xa * .Left_Renamed
                ctl.Top = ya * .Top_Renamed
                ctl.Width = xa * .Width_Renamed

                ' ComboBox height is left alone; only its position, width and font follow the
                ' scale.
                If TypeOf ctl Is ComboBox Then
                Else
                    ctl.Height = ya * .Height_Renamed
                End If
                ' Font size follows the vertical factor only: a 10-point font with ya = 1.2
                ' becomes 12 points.
                ctl.Font = New Font(ctl.Font.Name, ya * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            index += 1
        Next ctl
    End Sub

    ''' <summary>
    ''' Geometry and font size of one control as captured by SaveSizes.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        ' Every resize, including the one caused by setting ClientSize in duro75_Load, scales from
        ' the saved positions rather than the current ones, so repeated resizes do not accumulate
        ' rounding.
        ResizeControls()


    End Sub
    ''' <summary>
    ''' Reads the data folder from PATH5.TXT into La400.Text, saves the designer geometry, scales
    ''' the form by the factors in SIZE.TXT and centers it on the primary screen.
    ''' </summary>
    Private Sub duro75_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lWidth As Double
        Dim lHeight As Double
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim ert As String
        Input(1, ert)
        FileClose()
        La400.Text = ert

        AutoSize = True
        ' Must run before ClientSize changes so the saved base is the unscaled layout; the resize
        ' that follows then scales the controls by the SIZE.TXT factors.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim L5, L6 As Double
        ' SIZE.TXT holds the height factor first and the width factor second; for example, Height
        ' 400 with L5 = 1.5 asks for a client height of 600.
        Input(1, L5)
        Input(1, L6)
        FileClose(1)
        lHeight = Height * L5
        lWidth = Width * L6
        ClientSize = New System.Drawing.Size(CInt(lWidth), CInt(lHeight))
        ' Centers the form using its outer size after resizing: a 1080-pixel-high screen and a
        ' 600-pixel form give a top of 240.
        lHeight = (Screen.PrimaryScreen.Bounds.Height / 2) - (Height / 2)
        lWidth = (Screen.PrimaryScreen.Bounds.Width / 2) - (Width / 2)

        Location = New Point(CInt(lWidth), CInt(lHeight))
        AutoSize = False

    End Sub

    ''' <summary>
    ''' Runs the integration pass over MSTNOM&lt;QUI&gt;.TXT on load; it reads PATH5.TXT itself, so
    ''' it does not depend on duro75_Load having run first.
    ''' </summary>
    Private Sub duro75_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim D As String
        Dim SALDIA As Double
        Dim DTT As Double
        Dim DT1 As Double
        Dim VACA As Double
        Dim DIAS As Double
        Dim AÑOS As Double
        Dim MES1 As Double
        Dim MES2 As Double
        Dim DIASANT As Double
        Dim RECIANT As Double
        Dim DIATRA As Double
        Dim RECIBE1 As Double
        Dim INTEGRA As Double
        Dim INTEGRAX As String
        Dim FEDATE As String
        Dim FIAS As String
        Dim FMES1 As Double
        Dim QUI As String
        Dim NOMENT As String
        Dim LINEAS2 As String
        Dim IMSS As Double
        Dim CUMP As String
        Dim PASE As Double
        Dim DIFE As Double
        Dim FEALTA As String
        Dim LUGA As String
        Dim MID1 As String
        Dim MID2 As String
        Dim MID3 As String
        Dim MID4 As String
        Dim CUM1 As String
        Dim CUM2 As String
        Dim NOM2 As String
        Dim MINIMO As Double
        Dim HEXENT As Double
        Dim MES12 As Double
        Dim FMES3 As Double
        Dim NUMREG As Double
        Dim DIAINI As Double
        Dim DIAACU As Double
        Dim DEPTO As String
        Dim DIASEM As String
        Dim YEK As Double
        Dim YEL As Double
        Dim YEG As Double
        Dim YE As Double
        Dim YEY As Double
        Dim YECH As Double
        Dim INFO As Double
        Dim RUT As Double
        Dim LARGO As Double
        Dim ROMA As String
        Dim X3 As String
        Dim X4 As String
        Dim MES11 As Double
        Dim XA As Double
        Dim NOMBRE As String
        Dim miArrayLeidoa As String
        Dim miArrayLeidoa1 As String
        Dim auxi As Double
        Dim auxi1 As Double
        Dim auxi11 As Double
        Dim cu As Double
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim ert As String
        Input(1, ert)
        FileClose()
        La400.Text = ert
        'CAMBIOS  PARA QUE VUELVA AL CAMBIO DE 2%
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' QUI is the suffix appended to most of the data file names used below.
        Input(1, QUI)
        FileClose(1)
        On Error GoTo errores
        Dim RE4 As String = New String(" ", 5)
        RE4 = "Error"
        Dim CONTA As Double
        ' Writes, deletes and renames the errorred pair five times under On Error GoTo errores; if
        ' any of these file operations raises an error, the handler shows the other-user message
        ' and leaves without processing.
        For CONTA = 1 To 5 'Intento 5 veces de cerrarlo; esto asegura que si un usuario lo deja abierto, no se caiga el menú
            FileOpen(1, La400.Text & "errorred" & QUI & ".txt", OpenMode.Random, , , 5)
            FilePut(1, RE4, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & QUI & ".txt", OpenMode.Random, , , 5)
            FilePut(1, RE4, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & QUI & ".txt")
            Rename(La400.Text & "errorred1" & QUI & ".txt", La400.Text & "errorred" & QUI & ".txt")
        Next CONTA
        FileClose()
        GoTo 1
errores:
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
errores2:
        MsgBox(Err.Description)
        FileClose()
        ' Errors raised after the marker has been written land here; the marker is removed so a
        ' later run is not held by it.
        If Dir(La400.Text & "duro752" & QUI & ".txt") <> "" Then Kill(La400.Text & "duro752" & QUI & ".txt")
        GoTo 11112
1:      If Dir(La400.Text & "duro752" & QUI & ".txt") <> "" Then GoTo 1
        ' The line before waits for as long as duro752<QUI>.txt exists; once it is gone, this
        ' routine creates the marker and removes it again at the end of the pass or in errores2.
        FileOpen(1, La400.Text & "duro752" & QUI & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)                     'FILEBAN
        ' From here on, errors go to errores2, which also removes the marker.
        On Error GoTo errores2
7940:   Dim AD As String = New String(" ", 150)
        Dim AA As String = New String(" ", 600)
        Dim record5 As String = New String(" ", 325)
        ' Only record 1 of CIA<QUI>.TXT is read; MID3 (its chars 86-100) supplies the first 11
        ' characters of every idse and movt line.
        FileOpen(1, La400.Text & "CIA" & QUI & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, record5, 1, True)
        MID1 = Microsoft.VisualBasic.Left(record5, 255)
        FileClose(1)
        MID2 = Mid(MID1, 58, 15)
        MID3 = Mid(MID1, 86, 15)
        MID4 = Mid(MID1, 114, 15)
        MID1 = Mid(MID1, 1, 45)
        FileClose(1)
        CUM2 = Mid(record5, 307, 18)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, QUI)
        FileClose(1)
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HEXENT)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & QUI & ".TXT", OpenMode.Input)
        Input(1, FEDATE)
        FileClose(1)
        FileOpen(4, La400.Text & "MSTDEP" & QUI & ".TXT", OpenMode.Random, , , 150)
        ' The last two characters of FEDATE choose which MIN1 file supplies MINIMO, used for the
        ' upper limit on INTEGRA and for IMSS.
        FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(FEDATE, 2) & ".TXT", OpenMode.Input)
        '***** leemos la minima
        Input(1, MINIMO)
        '***** se cerro
        FileClose(1)
7941:   LUGA = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Microsoft.VisualBasic.Right(DateString, 4)
        ' LUGA holds today as DDMMYYYY, rebuilt from DateString, which is MM-dd-yyyy. miArrayLeido
        ' receives the words of a name and miArrayLeido1 its grouped parts.
        Dim miArrayLeido(45) As Object
        Dim miArrayLeido1(45) As Object
        FileOpen(7, La400.Text & "idse" & QUI & ".TXT", OpenMode.Output)
        FileOpen(8, La400.Text & "movt" & QUI & ".TXT", OpenMode.Output)
        FileOpen(1, La400.Text & "MSTNOM" & QUI & ".TXT", OpenMode.Random, , , 600)
        ' Record count is LOF / 600; an empty file skips straight to the end-of-pass step.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 50
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        NUMREG = 1
        Me.Text = "INTEGRACION DE SALARIOS AL DIA " & Mid(DateString, 4, 2) & "/" & Mid(DateString, 1, 2) & "/" & Microsoft.VisualBasic.Right(DateString, 4)
        Label1.Text = "CLAVE   NOMBRE DEL TRABAJADOR                 INTEGRADO     SUGERIDO"
        ' TERMINA ENCABEZADOS
1800:   If NUMREG > LOF(1) / 600 Then GoTo 50
        FileGet(1, AA, NUMREG, True)
        If (Mid(AA, 5, 1)) <> "I" Then GoTo 2900
7942:   ProgressBar1.Value = NUMREG
        NUMREG = NUMREG + 1
        GoTo 1800
2900:   FEALTA = Str(Val(Mid(AA, 73, 6)))
        ' Chars 73-78 hold the start date as DDMMYY; Str adds a leading sign position, which
        ' Right(..., Len - 1) drops before the value is padded back to six digits.
        FEALTA = Microsoft.VisualBasic.Right("000000" & Microsoft.VisualBasic.Right(FEALTA, Len(FEALTA) - 1), 6)
        ' Two-digit years above 25 get century 19 and the rest get 20, and the string is rebuilt
        ' as DDMMYYYY; the string comparison works because both sides have two digits.
        If Microsoft.VisualBasic.Right(FEALTA, 2) > "25" Then
            FIAS = "19"
        Else
            FIAS = "20"
        End If
        FEALTA = Microsoft.VisualBasic.Left(FEALTA, 4) & FIAS & Microsoft.VisualBasic.Right(FEALTA, 2)
2930:   FMES1 = Val(Microsoft.VisualBasic.Right(FEALTA, 4))
        ' AÑOS counts the whole calendar years strictly between the start year and the current
        ' year; it is negative when the start year is the current year or later, and then the day
        ' counts below are skipped.
        FMES3 = Val(Microsoft.VisualBasic.Right(LUGA, 4))
2940:   AÑOS = FMES3 - FMES1 - 1
2950:   If AÑOS < 0 Then GoTo 3040 'si es menor esta tronando
2960:   MES12 = Val(Mid(FEALTA, 3, 2))
        ' DIAINI becomes the day of the year of the start date: for day 10 of month 3, MESES gives
        ' 90 and 31, and 90 - (31 - 10) = 69.
        Call MESES(MES12, DIAACU, DIFE)
        DIAINI = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(FEALTA, 2)))
2970:   MES12 = 12
        ' Month 12 with day 31 gives day 365, so DIASANT counts the days from the start date to
        ' the end of its year inclusive: 365 - 69 + 1 = 297 in the example above.
        Call MESES(MES12, DIAACU, DIFE)
        'le quite -1 modificado
        RECIANT = DIAACU - (DIFE - 31)
2980:   DIASANT = RECIANT - DIAINI + 1
3000:   MES12 = 1
        ' DIAINI = 1 and RECIANT is today's day of the year, so DIATRA counts the days already
        ' passed this year inclusive; leap days are not counted because MESES uses a 365-day year.
        Call MESES(MES12, DIAACU, DIFE)
        DIAINI = DIAACU - (DIFE - 1)
3010:   MES12 = Val(Mid(LUGA, 3, 2))
        Call MESES(MES12, DIAACU, DIFE)
        RECIANT = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(LUGA, 2)))
3020:   DIATRA = RECIANT - DIAINI + 1
3030:   DIAS = Int(AÑOS * 365) + DIASANT + DIATRA
3040:   If Mid(FEALTA, 3, 2) & Mid(FEALTA, 1, 2) > Mid(LUGA, 3, 2) & Mid(LUGA, 1, 2) Then
            ' Compares the MMDD strings of the start date and today. While this year's anniversary
            ' is still ahead, DIAS is the exact day count; otherwise the whole years including the
            ' last one are counted at 365.25 days, and the days since this year's anniversary are
            ' added afterwards.
            DIAS = Int(AÑOS * 365) + DIASANT + DIATRA
        Else
            ' AÑOS = 4 gives Int(5 * 365.25) = 1826. When the start year is the current year, AÑOS
            ' = -1 makes this 0, so only the days since the start date remain.
            DIAS = Int((AÑOS + 1) * 365.25)
            GoTo 3060
        End If
3050:   VACA = DIAS
        ' DT1 is the service in years; Vacaciones rounds it up in place and returns its table
        ' values in DTT and, through its third argument, in SALDIA.
        DT1 = VACA / 365
        ' For example, 400 days give DT1 = 1.096, which rounds up to 2, so DTT = 14 and SALDIA =
        ' 1.0507.
        Call Vacaciones(DT1, DTT, SALDIA)
        '*************************
        RECIBE1 = DIASANT + DIATRA
        If VACA > 365 Then
            VACA = RECIBE1
            GoTo 7943
        Else
            GoTo 7943
        End If
3060:   MES12 = Val(Mid(FEALTA, 3, 2))
        Call MESES(MES12, DIAACU, DIFE)
        DIAINI = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(FEALTA, 2)))
3070:   MES12 = Val(Mid(LUGA, 3, 2))
        Call MESES(MES12, DIAACU, DIFE)
        RECIANT = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(LUGA, 2)))
3080:   VACA = DIAS + (RECIANT - DIAINI + 1)
        ' VACA adds the days from this year's anniversary to today, inclusive, to the whole years
        ' counted above.
        DT1 = VACA / 365
        Call Vacaciones(DT1, DTT, SALDIA)
        '***********************************
        RECIBE1 = RECIANT - DIAINI + 1
        If VACA > 365 Then
            VACA = RECIBE1
        Else
        End If
7943:
        ' Chars 376-377, 378-379 and 380-381 can override the table: DIAS defaults to 15, DTT
        ' keeps the Vacaciones value, and AÑOS, read as a percentage divided by 100, defaults to
        ' 0.25.
        If Val(Mid(AA, 376, 2)) > 0 Then
            DIAS = Val(Mid(AA, 376, 2))
        Else
            DIAS = 15 'NO TENGO DIAS DE VACACIONES
        End If
        If Val(Mid(AA, 378, 2)) > 0 Then  'HAY PORCENTAJE
            DTT = Val(Mid(AA, 378, 2))
        Else
            DTT = DTT
        End If
        If Val(Mid(AA, 380, 2)) > 0 Then
            AÑOS = Val(Mid(AA, 380, 2)) / 100
        Else
            AÑOS = 0.25
        End If
        ' With all three overrides zero, the addition is the salary in chars 49-60 times the table
        ' factor minus one: 200 * 0.0493 = 9.86. Otherwise YEK and SALDIA come from the overrides,
        ' for example 200 * 12 * 0.25 / 365 = 1.64 and 200 * 15 / 365 = 8.22, each rounded to
        ' cents by Int(x * 100 + 0.5) / 100.
        If Val(Mid(AA, 376, 2)) = 0 And Val(Mid(AA, 378, 2)) = 0 And Val(Mid(AA, 380, 2)) = 0 Then
            YEK = 0
            SALDIA = Int(Val(Mid(AA, 49, 12)) * (SALDIA - 1) * 100 + 0.5) / 100
        Else
            YEK = Int(Val(Mid(AA, 49, 12)) * DTT * AÑOS / 365 * 100 + 0.5) / 100
            SALDIA = Int(Val(Mid(AA, 49, 12)) * DIAS / 365 * 100 + 0.5) / 100
        End If
        ' Chars 382-383 are split at 9: up to 9 units go to YEG at 2 * salary / 8 each, and
        ' anything above 9 goes to YEL at 3 * salary / 8 each.
        YEL = Val(Mid(AA, 382, 2)) - 9
        If YEL < 0 Then
            YEL = 0
            YEG = Val(Mid(AA, 382, 2))
        Else
            YEG = 9
        End If
        'Sobre sueldo
        YE = YEG * (2 * ((Val(Mid(AA, 49, 12)) / 8)))
        ' HEXENT = 1 drops the double-rate part but keeps the triple-rate part.
        If HEXENT = 1 Then
            YE = 0
        End If
        YEY = YEL * (3 * ((Val(Mid(AA, 49, 12)) / 8)))
        ' YECH spreads the weekly total over 7 days: a value of 12 with salary 200 gives YEG 9 and
        ' YEL 3, so 450 + 225 = 675, and 675 / 7 = 96.43.
        YECH = Int(((YE + YEY) / 7) * 100 + 0.5) / 100
        ' INTEGRA starts as the salary plus the three daily additions; INTEGRAX is kept in step
        ' because Val(INTEGRAX) is what gets formatted later.
        INTEGRA = Val(Mid(AA, 49, 12)) + YEK + SALDIA + YECH
        INTEGRAX = Str(INTEGRA)
7945:   'PASE REGULAR
        ' A value of 1 or more in char 277 adds a quarter of the salary spread over 7 days: a
        ' salary of 200 gives Int(714.79) / 100 = 7.14.
        If Val(Mid(AA, 277, 1)) >= 1 Then
            PASE = Int(Val(Mid(AA, 49, 12)) * 100 * 0.25 / 7 + 0.5) / 100
            INTEGRA = INTEGRA + PASE
            INTEGRAX = Str(INTEGRA)
        Else
            PASE = 0
        End If
7946:   'PASE ESPECIAL
        ' Only values in chars 294-299 whose integer part is at least 1 take the adding branch;
        ' the addition is the salary times that value, rounded to cents.
        If Int(Val(Mid(AA, 294, 6))) <= 0 Then
        Else
            PASE = Int(Val(Mid(AA, 49, 12)) * 100 * (Val(Mid(AA, 294, 6)) * 100) / 10000 + 0.5) / 100
            INTEGRA = INTEGRA + PASE
            INTEGRAX = Str(INTEGRA)
        End If
7960:   'QUITAR TOPE 2%
        ' INTEGRA is capped at MINIMO / 100 * 25; with MINIMO 250 the cap is 62.50.
        If INTEGRA > ((MINIMO / 100) * 25) Then
            INTEGRA = Int(((MINIMO / 100) * 25) * 100 + 0.5) / 100
            INTEGRAX = Str(INTEGRA)
        End If
        'Busco Fondeadora
        MES1 = 1
        ' Searches MSTDEP<QUI>.TXT linearly from its first record for the one whose chars 4-5
        ' equal this record's chars 142-143; when none matches, blanks and DIASEM = "00" are used.
        FIAS = Mid(AA, 142, 2) '(142-143)
        Do
3980:       If MES1 > LOF(4) / 150 Then
                DEPTO = Space(40)
                NOMENT = Space(25)
                DIASEM = "00"
                Exit Do
            End If
3990:       FileGet(4, AD, MES1, True)
4001:       If Mid(AD, 4, 2) <> FIAS Then GoTo 4030
4010:       DEPTO = Mid(AD, 12, 40)
            NOMENT = Mid(AD, 52, 25)
            DIASEM = Mid(AD, 132, 2)
            D = Mid(AD, 82, 10) & Mid(AD, 134, 17)
4020:       Exit Do
4030:       MES1 = MES1 + 1
        Loop
7961:   'ESTE PEDAZO ES PARA SI TIENE DE 1 A 5 LES SACO EL INFONAVIT
        ' Two-character string comparison: "07" to "99" set MES2 to their value, and anything up
        ' to "06", including the "00" default, gives 7.
        If DIASEM > "06" Then
            MES2 = Val(DIASEM)
        Else
            MES2 = 7
        End If
        ' IMSS is MINIMO * 0.4 / 100 rounded to cents: 250 gives 1.00.
        IMSS = Int(MINIMO * 0.4 + 0.5) / 100
        If Val(Mid(AA, 312, 8)) >= 1 Then 'INFONABIT
            ' The amount in chars 312-319 divided by MES2, minus IMSS, is added only when
            ' positive; INFO is reset to 0 after each record, so a record without this amount adds
            ' nothing.
            INFO = Val(Mid(AA, 312, 8)) / MES2 - IMSS
        End If
        If INFO > 0 Then
            INFO = Int(INFO * 100 + 0.5) / 100
            INTEGRA = INTEGRA + INFO
            INTEGRAX = Str(INTEGRA)
        End If
        RUT = Val(INTEGRAX)
        LARGO = 12
        ' NUMEROS turns the total into a 12-character right-aligned string with two decimals,
        ' which becomes the suggested value shown and exported.
        Call NUMEROS(ROMA, RUT, LARGO)
        FEDATE = ROMA
        X3 = Str(Val(FEDATE) * 100)
        X4 = Str(Val(FEDATE) * 100)
        ' X3 and X4 hold the same value in cents without a point, zero-padded to 6 and 9 digits
        ' and keeping only that many final digits: 215.50 gives 021550 and 000021550.
        X3 = Microsoft.VisualBasic.Right("000000" & Microsoft.VisualBasic.Right(X3, Len(X3) - 1), 6)
        X4 = Microsoft.VisualBasic.Right("000000000" & Microsoft.VisualBasic.Right(X4, Len(X4) - 1), 9)
        ' Both values are compared in whole cents: the record is skipped when the stored value in
        ' chars 61-72 is equal or higher, or when the new value is higher by only one cent.
        MES12 = Int(Val(Mid(AA, 61, 12)) * 100 + 0.5)
        MES11 = Int(Val(FEDATE) * 100 + 0.5)
        XA = MES12 - MES11
        If MES12 = MES11 Then GoTo 4000
        If MES12 > MES11 Then GoTo 4000
        If XA < 0 Then XA = XA * -1
        If XA = 1 Then GoTo 4000
        If XA = 0 Then GoTo 4000
        ' The name shown and exported is chars 6-27 plus chars 127-141, with every $ turned into a
        ' space.
        FIAS = Mid(AA, 6, 22) & Mid(AA, 127, 15)
        For MES1 = 1 To Len(FIAS)
            If Mid(FIAS, MES1, 1) = "$" Then
                Mid(FIAS, MES1, 1) = " "
            End If
        Next MES1
        ListBox1.Items.Add(Mid(AA, 1, 4) & " " & FIAS & " " & Mid(AA, 61, 12) & " " & FEDATE)
        ' Records with blank chars 38-48 are listed but not written to the export files.
        If Mid(AA, 38, 11) = "           " Then GoTo 4000 'SI NO ESTA DADO DE BAJA Y NO TIENE IMSS NO CONSIDERAR
        NOM2 = FIAS
        ' Splits the name into groups, then continues by writing the idse and movt lines before
        ' the shared per-record step.
        GoTo 42000
7962:   CUM1 = Mid(AA, 93, 18)
        ' The idse line is fixed width: the CIA prefix, chars 38-48, two 25-character name groups,
        ' the rest of the name in 25 characters, X3, today as DDMMYYYY and chars 93-110, joined
        ' with literal fillers.
        LINEAS2 = Mid(MID3, 1, 11) + Mid(AA, 38, 11) + miArrayLeido1(1) + "  " + miArrayLeido1(2) + "  " + NOMBRE + "  " + Microsoft.VisualBasic.Right(X3, 6) + "      " + "1" + "0" + "0" + Mid(DateString, 4, 2) + Mid(DateString, 1, 2) + Microsoft.VisualBasic.Right(DateString, 4) + "     " + "07" + "     " + "          " + " " + CUM1 + "9"

        ' The movt line carries the same prefix and chars 38-48, a literal code, today's date and
        ' the 9-digit X4.
        CUMP = Mid(MID3, 1, 11) & Mid(AA, 38, 11) & "07" & Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Microsoft.VisualBasic.Right(DateString, 4) & "        " & Microsoft.VisualBasic.Right(X4, 9)
        PrintLine(7, LINEAS2)
        PrintLine(8, CUMP)

4000:   INFO = 0
        GoTo 7942

        ' unimos los dos pedazos
42000:  NOMBRE = ""
        miArrayLeidoa = ""
42010:  auxi = 1
        auxi1 = 1
        auxi11 = 1
42020:  For cu = 1 To Len(NOM2)
            ' Ñ is replaced by N in place. Each space closes a word into miArrayLeido, starting at
            ' slot 1, and the text after the last space becomes the final word.
            If Mid(NOM2, cu, 1) = "Ñ" Then Mid(NOM2, cu, 1) = "N"
42030:      If Mid(NOM2, cu, 1) = " " Then
                miArrayLeido(auxi1) = Mid(NOM2, auxi, cu - auxi)
                auxi1 = auxi1 + 1
                auxi = cu + 1
            End If
42040:
        Next cu
42050:  miArrayLeido(auxi1) = Mid(NOM2, auxi, cu - auxi)
        auxi1 = auxi1 + 1
        auxi = cu + 1
42051:
42080:  For cu = 1 To auxi1
42090:      miArrayLeidoa1 = miArrayLeido(cu)
42110:      If Len(miArrayLeidoa1) = 2 Or Len(miArrayLeidoa1) = 3 Then
                ' Words of 2 or 3 characters are held and joined to the following word; a longer
                ' word closes the group, and a 1-character or empty word closes it without being
                ' added. DE LA AAAA BBBB gives the groups DE LA AAAA and BBBB, and runs of spaces
                ' give empty groups.
                miArrayLeidoa = miArrayLeidoa & miArrayLeidoa1 & " "
            Else
42120:          If Len(miArrayLeidoa1) > 2 Then
                    miArrayLeidoa = miArrayLeidoa & miArrayLeidoa1 & " "
                End If
42130:          miArrayLeido1(auxi11) = miArrayLeidoa
                miArrayLeidoa = ""
                auxi11 = auxi11 + 1
            End If
42140:
42100:
        Next cu
42150:  miArrayLeido1(1) = Microsoft.VisualBasic.Left(miArrayLeido1(1) & Space(25), 25)
42160:  miArrayLeido1(2) = Microsoft.VisualBasic.Left(miArrayLeido1(2) & Space(25), 25)
42170:  For cu = 3 To auxi11
42180:      NOMBRE = NOMBRE & miArrayLeido1(cu)
42190:
        Next cu
42200:  NOMBRE = Microsoft.VisualBasic.Left(NOMBRE & Space(25), 25)
        ' The first two groups are padded to 25 characters and groups 3 onward are joined into
        ' NOMBRE; when those are blank, the second group moves into NOMBRE and its slot is
        ' blanked.
        If NOMBRE = Space(25) Then
            NOMBRE = miArrayLeido1(2)
            miArrayLeido1(2) = Space(25)
        End If
42201:  GoTo 7962

50:     FileClose()
        ProgressBar1.Visible = False
        Button1.Focus()

        FileClose()

        ' At the end of the pass, listed rows lead to the two file notices and removal of the
        ' marker; with no rows, the marker is removed and the form closes through Button1_Click.
        If ListBox1.Items.Count > 0 Then
56:         ListBox1.Items.Add(" ")
            ListBox1.Items.Add("SE GENERO ARCHIVO IDSE" & QUI & ".TXT EN CARPETA " & La400.Text)
            ListBox1.Items.Add("SE GENERO ARCHIVO MOVT" & QUI & ".TXT EN CARPETA " & La400.Text)


            If Dir(La400.Text & "duro752" & QUI & ".txt") <> "" Then Kill(La400.Text & "duro752" & QUI & ".txt")
            MsgBox("Se genero Archivo idse" & QUI & ".TXT Y movt" & QUI & ".TXT EN " & La400.Text)
        Else
            If Dir(La400.Text & "duro752" & QUI & ".txt") <> "" Then Kill(La400.Text & "duro752" & QUI & ".txt")
            Button1_Click(Button1, New System.EventArgs())
        End If
57:
11112:
    End Sub

    ''' <summary>
    ''' Stores the print-or-file choice in RECORD8.TXT for imprimir, then shows a preview, the print
    ''' dialog and, if confirmed, the real print; each of these passes reruns imprimir from the
    ''' first record.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim TELE4 As String
        Dim TELE5 As String
        FIKU = 0
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, TELE4)
        FileClose(1)
        TELE5 = MsgBox("Si teclea aceptar Imprime Reporte, si no, Genera archivo SALINT" & TELE4 & ".TXT", MsgBoxStyle.OkCancel, "Iprimir o Generar ASCII.")

        Dim AROO As Single
        ' MsgBox returns 1 for OK, so OK writes 0 and Cancel writes 1; imprimir reads this back as
        ' P4, and 1 makes page breaks repeat the heading on the same page instead of starting a
        ' new one.
        If TELE5 = "1" Then
            AROO = 0
        Else
            AROO = 1
        End If
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
        PrintLine(1, AROO)
        FileClose(1)

        Dim dialogoImprimir As New PrintDialog
        'Verifiva si es eciste una configuracion de impreion
        '  bien si ha sido cargado los valores de las configuracion
        'caso contrario establecer una por defecto
        If Me.prtSettings Is Nothing Then
            Me.prtSettings = New Printing.PrinterSettings
        End If

        If Me.prtDoc Is Nothing Then '1ra vez

            Me.prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf Me.imprimir
            'AQUI CARGO MI DOCUMENTO

        End If

        ' Resetting R, HO and FIKU makes the preview start at record 1, page 1, with a newly
        ' created SALINT; the same reset before the real print repeats the whole pass.
        R = 0
        HO = 0
        FIKU = 0
        Me.prtDoc.PrinterSettings = Me.prtSettings

        Dim prevImp As New PrintPreviewDialog
        prevImp.Document = prtDoc
        prevImp.StartPosition = FormStartPosition.CenterScreen
        prevImp.WindowState = FormWindowState.Maximized
        prevImp.PrintPreviewControl.Zoom = 1
        prevImp.Text = "Previo de Impresion"
        prevImp.ShowDialog()

        ' SETP DOS
        ' mostramos la ventana de dialogo de inpresión
        ' que nos premitira inpresión

        'Verifiva si es eciste una configuracion de impreion
        '  bien si ha sido cargado los valores de las configuracion
        'caso contrario establecer una por defecto
        If Me.prtSettings Is Nothing Then
            Me.prtSettings = New Printing.PrinterSettings
        End If

        With dialogoImprimir
            ' llenamos los propieda del cuado de dialogo


            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' The page range is fixed at 1 to 999 before the dialog opens.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            .PrintToFile = False
            .ShowHelp = False ' mostrar la ayda
            .ShowNetwork = True ' mostrar la botón red

            'asignarle la configuración anterior 
            'NOTA solo puede tener la pripiedades de un PrinterSetting
            .PrinterSettings = Me.prtSettings
            ' Cancelling the dialog skips printing; file 7 is still closed and duro63 is still
            ' shown.
            If (.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                'Aplicamoc los cambios que el usuario ha realiza a 
                'prtSetting
                Me.prtSettings = .PrinterSettings
            Else
                GoTo 10000
            End If
        End With

        'SETP1 
        'creazos el documento que deseamso enviar a la impresora 

        If Me.prtDoc Is Nothing Then
            Me.prtDoc = New DocumentoImpresion
            'asingarle un controdar al evento del PrintPage
            AddHandler prtDoc.PrintPage, AddressOf Me.imprimir
        End If

        ' 1ra vez
        ' lllamamos al procedimiento que imprime las lieas

        R = 0
        HO = 0
        FIKU = 0
        'asignlar la coonfiguracion PrinterSetting al documentpo
        '  que deseamso imprimir 
        Me.prtDoc.PrinterSettings = Me.prtSettings

        prevImp.Document = prtDoc

        ' SETP TRES
        '  enviar el documento la impresora
        'asegurarse que exista la configuación de impresión
        If Me.prtSettings Is Nothing Then
            Me.prtSettings = New Printing.PrinterSettings
        End If

        Me.prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        Me.prtDoc.Print()
10000:
        ' imprimir leaves SALINT open as file 7 after its last page, so it is closed here.
        FileClose(7)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 12)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()
    End Sub

    ''' <summary>
    ''' PrintPage handler that draws one page of the same calculation and writes every drawn line to
    ''' SALINT&lt;QUI&gt;.TXT as well.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim FIAS As String
        Dim D As String
        Dim SALDIA As Double
        Dim DTT As Double
        Dim DT1 As Double
        Dim VACA As Double
        Dim DIAS As Double
        Dim AÑOS As Double
        Dim MES1 As Double
        Dim MES2 As Double
        Dim DIASANT As Double
        Dim RECIANT As Double
        Dim DIATRA As Double
        Dim RECIBE1 As Double
        Dim INTEGRA As Double
        Dim INTEGRAX As String
        Dim FEDATE As String
        Dim FMES1 As Double
        Dim QUI As String
        Dim NOMENT As String
        Dim IMSS As Double
        Dim PASE As Double
        Dim DIFE As Double
        Dim FEALTA As String
        Dim LUGA As String
        Dim MINIMO As Double
        Dim HEXENT As Double
        Dim MES12 As Double
        Dim FMES3 As Double
        Dim DIAINI As Double
        Dim DIAACU As Double
        Dim DEPTO As String
        Dim DIASEM As String
        Dim YEK As Double
        Dim YEL As Double
        Dim YEG As Double
        Dim YE As Double
        Dim YEY As Double
        Dim YECH As Double
        Dim INFO As Double
        Dim RUT As Double
        Dim LARGO As Double
        Dim ROMA As String
        Dim MES11 As Double
        Dim XA As Double
        Dim P12 As Double
        Dim P7 As Double
        Dim P9 As Double
        Dim P16 As Double
        Dim LINPAG As Double
        Dim P18 As Double
        Dim P19 As Double
        Dim UNO As Double
        Dim P47 As Double
        Dim P48 As Double
        Dim P25 As Double
        Dim P4 As Double
        Dim CD As String
        Dim TIPOFUENTE As String
        Dim LET10 As Double
        Dim LET11 As Double
        Dim LET12 As Double
        Dim LET13 As Single
        Dim LET14 As Single
        Dim LET15 As Double
        Dim LET16 As Double
        Dim LET17 As Double
        Dim record51 As String
        Dim NOM3 As Double
        Dim AROO As Double
        Dim NOM25 As String
        Dim FAK As Double
        'CAMBIOS  PARA QUE VUELVA AL CAMBIO DE 2%
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, QUI)
        FileClose(1)

        On Error GoTo errores
        Dim RE4 As String = New String(" ", 5)
        RE4 = "Error"
        Dim CONTA As Double
        For CONTA = 1 To 5
            FileOpen(1, La400.Text & "errorred" & QUI & ".txt", OpenMode.Random, , , 5)
            FilePut(1, RE4, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & QUI & ".txt", OpenMode.Random, , , 5)
            FilePut(1, RE4, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & QUI & ".txt")
            Rename(La400.Text & "errorred1" & QUI & ".txt", La400.Text & "errorred" & QUI & ".txt")
        Next CONTA
        FileClose()
        GoTo 1
errores:
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
errores2:
        MsgBox(Err.Description)
        FileClose()
        If Dir(La400.Text & "duro751" & QUI & ".txt") <> "" Then Kill(La400.Text & "duro751" & QUI & ".txt")
        GoTo 11112

1:      If Dir(La400.Text & "duro751" & QUI & ".txt") <> "" Then GoTo 1
        ' Same marker scheme as on load, using duro751; each page creates the marker and removes
        ' it before returning.
        FileOpen(1, La400.Text & "duro751" & QUI & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)                     'FILEBAN
        On Error GoTo errores2
        ' Of the LINEAS.TXT values read in order, this routine uses LINPAG (rows per page), UNO
        ' (blank lines above the heading), P48 (width of the left indent CD) and P25 (bold when
        ' not 0).
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, P12)
        Input(1, P7)
        Input(1, P9)
        Input(1, P16)
        Input(1, LINPAG)
        Input(1, P18)
        Input(1, P19)
        Input(1, UNO)
        Input(1, P47)
        Input(1, P48)
        CD = Space(P48)
        Input(1, P25)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, TIPOFUENTE)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input)
        Input(1, P4)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        ' Only LET14 from FONTS.TXT is used, as the font size, with the font name from LETRAS.TXT.
        Input(1, LET10)
        Input(1, LET11)
        Input(1, LET12)
        Input(1, LET13)
        Input(1, LET14)
        Input(1, LET15)
        Input(1, LET16)
        Input(1, LET17)
        FileClose(1)
        Dim lineHeight As Single
        ' Text starts 100 units left of the left margin; the first line sits one line height below
        ' the page top, not the top margin.
        Dim PostX As Single = (e.MarginBounds.Left - 100)
        Dim unFonta As Font
        If P25 = 0 Then
            unFonta = New Font(TIPOFUENTE, LET14, FontStyle.Regular)
        Else
            unFonta = New Font(TIPOFUENTE, LET14, FontStyle.Bold)
        End If
        Dim PostY As Single = unFonta.GetHeight(e.Graphics)
        lineHeight = unFonta.GetHeight(e.Graphics)
7940:   Dim AD As String = New String(" ", 150)
        Dim AA2 As String = New String(" ", 600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, QUI)
        FileClose(1)
        FileOpen(1, La400.Text & "CIA" & QUI & ".TXT", OpenMode.Input)
        ' Sequential Input reads only the first field of CIA<QUI>.TXT; its first 45 characters
        ' head every page.
        Input(1, record51)
        FileClose(1)
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HEXENT)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & QUI & ".TXT", OpenMode.Input)
        Input(1, FEDATE)
        FileClose(1)
        FileOpen(4, La400.Text & "MSTDEP" & QUI & ".TXT", OpenMode.Random, , , 150)
        FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(FEDATE, 2) & ".TXT", OpenMode.Input)
        '***** leemos la minima
        Input(1, MINIMO)
        '***** se cerro
        FileClose(1)
7941:   LUGA = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Microsoft.VisualBasic.Right(DateString, 4)
        FileOpen(1, La400.Text & "MSTNOM" & QUI & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 50
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        ' R moves to the record after the one the previous page ended on (from 0 to 1 on the first
        ' page), and HO numbers this page.
        R = R + 1
        HO = HO + 1
        ' AROO = 0 makes the first record reached on this page draw the heading first; NOM3 counts
        ' the rows on the page.
        AROO = 0
        NOM3 = 1
        ' SALINT is started anew only once per pass. Button2_Click resets FIKU before the preview
        ' and again before the real print, so each pass starts a new file; the FileClose() at the
        ' top of every page closes it, so later pages open it again to add to it.
        If FIKU = 0 Then 'solo la primera Vez
            FileOpen(7, La400.Text & "SALINT" & QUI & ".TXT", OpenMode.Output)
            FIKU = 1
        Else
            FileOpen(7, La400.Text & "SALINT" & QUI & ".TXT", OpenMode.Append)
        End If
        GoTo 1800
1500:   For FAK = 1 To UNO
            ' Draws UNO blank lines, then the company line with the page number, the title, the
            ' column header and a rule of 80 equal signs; each of these lines also goes to SALINT.
            PostY = PostY + lineHeight
            e.Graphics.DrawString(CD & " ", unFonta, Brushes.Black, PostX, PostY)
            PrintLine(7, " ")
        Next FAK
        PostY = PostY + lineHeight

        e.Graphics.DrawString(CD & Microsoft.VisualBasic.Left(record51, 45) & Space(20) & "HOJA NO. " & Str(HO), unFonta, Brushes.Black, PostX, PostY)
        PostY = PostY + lineHeight
        e.Graphics.DrawString(CD & "INTEGRACION DE SALARIOS AL DIA " & Mid(DateString, 4, 2) & "/" & Mid(DateString, 1, 2) & "/" & Microsoft.VisualBasic.Right(DateString, 4), unFonta, Brushes.Black, PostX, PostY)
        PostY = PostY + lineHeight
        e.Graphics.DrawString(CD & "CLAVE   NOMBRE DEL TRABAJADOR               REG.IMSS      INTEGRADO     SUGERIDO", unFonta, Brushes.Black, PostX, PostY)
        PostY = PostY + lineHeight
        e.Graphics.DrawString(CD & New String("="c, 80), unFonta, Brushes.Black, PostX, PostY)
        PrintLine(7, Microsoft.VisualBasic.Left(record51, 45) & Space(20) & "HOJA NO. " & Str(HO))
        PrintLine(7, "INTEGRACION DE SALARIOS AL DIA " & Mid(DateString, 4, 2) & "/" & Mid(DateString, 1, 2) & "/" & Microsoft.VisualBasic.Right(DateString, 4))
        PrintLine(7, "CLAVE   NOMBRE DEL TRABAJADOR               REG.IMSS      INTEGRADO     SUGERIDO")
        PrintLine(7, New String("="c, 80))

        ' NOM25 tells where to continue after the heading: 1 returns to the record that triggered
        ' it, and 2 goes on to the next record after an in-page repeat.
        If NOM25 = 1 Then GoTo 1801
        If NOM25 = 2 Then GoTo 6002
1800:   If R > LOF(1) / 600 Then GoTo 50
        FileGet(1, AA2, R, True)
        If (Mid(AA2, 5, 1)) = "I" Then GoTo 7942
        If AROO = 0 Then
            AROO = 1
            NOM25 = 1
            GoTo 1500
        End If
1801:   GoTo 2900
7942:   ProgressBar1.Value = R
        R = R + 1
        GoTo 1800

2900:   FEALTA = Str(Val(Mid(AA2, 73, 6)))
        ' From here through the cent comparison, the calculation matches duro75_LOAD1 step for
        ' step, so a change to one must be made in both.
        FEALTA = Microsoft.VisualBasic.Right("000000" & Microsoft.VisualBasic.Right(FEALTA, Len(FEALTA) - 1), 6)
        If Microsoft.VisualBasic.Right(FEALTA, 2) > "25" Then
            FIAS = "19"
        Else
            FIAS = "20"
        End If
        FEALTA = Microsoft.VisualBasic.Left(FEALTA, 4) & FIAS & Microsoft.VisualBasic.Right(FEALTA, 2)
2930:   FMES1 = Val(Microsoft.VisualBasic.Right(FEALTA, 4))
        FMES3 = Val(Microsoft.VisualBasic.Right(LUGA, 4))
2940:   AÑOS = FMES3 - FMES1 - 1
2950:   If AÑOS < 0 Then GoTo 3040 'si es menor esta tronando
2960:   MES12 = Val(Mid(FEALTA, 3, 2))
        Call MESES(MES12, DIAACU, DIFE)
        DIAINI = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(FEALTA, 2)))
2970:   MES12 = 12
        Call MESES(MES12, DIAACU, DIFE)
        'le quite -1 modificado
        RECIANT = DIAACU - (DIFE - 31)
2980:   DIASANT = RECIANT - DIAINI + 1
3000:   MES12 = 1
        Call MESES(MES12, DIAACU, DIFE)
        DIAINI = DIAACU - (DIFE - 1)
3010:   MES12 = Val(Mid(LUGA, 3, 2))
        Call MESES(MES12, DIAACU, DIFE)
        RECIANT = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(LUGA, 2)))
3020:   DIATRA = RECIANT - DIAINI + 1
3030:   DIAS = Int(AÑOS * 365) + DIASANT + DIATRA
3040:   If Mid(FEALTA, 3, 2) & Mid(FEALTA, 1, 2) > Mid(LUGA, 3, 2) & Mid(LUGA, 1, 2) Then
            DIAS = Int(AÑOS * 365) + DIASANT + DIATRA
        Else
            DIAS = Int((AÑOS + 1) * 365.25)
            GoTo 3060
        End If
3050:   VACA = DIAS
        DT1 = VACA / 365
        Call Vacaciones(DT1, DTT, SALDIA)
        '*************************
        RECIBE1 = DIASANT + DIATRA
        If VACA > 365 Then
            VACA = RECIBE1
            GoTo 7943
        Else
            GoTo 7943
        End If
3060:   MES12 = Val(Mid(FEALTA, 3, 2))
        Call MESES(MES12, DIAACU, DIFE)
        DIAINI = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(FEALTA, 2)))
3070:   MES12 = Val(Mid(LUGA, 3, 2))
        Call MESES(MES12, DIAACU, DIFE)
        RECIANT = DIAACU - (DIFE - Val(Microsoft.VisualBasic.Left(LUGA, 2)))
3080:   VACA = DIAS + (RECIANT - DIAINI + 1)
        DT1 = VACA / 365
        Call Vacaciones(DT1, DTT, SALDIA)
        '***********************************
        RECIBE1 = RECIANT - DIAINI + 1
        If VACA > 365 Then
            VACA = RECIBE1
        Else
        End If
7943:
        If Val(Mid(AA2, 376, 2)) > 0 Then
            DIAS = Val(Mid(AA2, 376, 2))
        Else
            DIAS = 15 'NO TENGO DIAS DE VACACIONES
        End If
        If Val(Mid(AA2, 378, 2)) > 0 Then  'HAY PORCENTAJE
            DTT = Val(Mid(AA2, 378, 2))
        Else
            DTT = DTT
        End If
        If Val(Mid(AA2, 380, 2)) > 0 Then
            AÑOS = Val(Mid(AA2, 380, 2)) / 100
        Else
            AÑOS = 0.25
        End If
        If Val(Mid(AA2, 376, 2)) = 0 And Val(Mid(AA2, 378, 2)) = 0 And Val(Mid(AA2, 380, 2)) = 0 Then
            YEK = 0
            SALDIA = Int(Val(Mid(AA2, 49, 12)) * (SALDIA - 1) * 100 + 0.5) / 100
        Else
            YEK = Int(Val(Mid(AA2, 49, 12)) * DTT * AÑOS / 365 * 100 + 0.5) / 100
            SALDIA = Int(Val(Mid(AA2, 49, 12)) * DIAS / 365 * 100 + 0.5) / 100
        End If
        YEL = Val(Mid(AA2, 382, 2)) - 9
        If YEL < 0 Then
            YEL = 0
            YEG = Val(Mid(AA2, 382, 2))
        Else
            YEG = 9
        End If
        'Sobre sueldo
        YE = YEG * (2 * ((Val(Mid(AA2, 49, 12)) / 8)))
        If HEXENT = 1 Then
            YE = 0
        End If
        YEY = YEL * (3 * ((Val(Mid(AA2, 49, 12)) / 8)))
        YECH = Int(((YE + YEY) / 7) * 100 + 0.5) / 100
        INTEGRA = Val(Mid(AA2, 49, 12)) + YEK + SALDIA + YECH
        INTEGRAX = Str(INTEGRA)
7945:   'PASE REGULAR
        If Val(Mid(AA2, 277, 1)) >= 1 Then
            PASE = Int(Val(Mid(AA2, 49, 12)) * 100 * 0.25 / 7 + 0.5) / 100
            INTEGRA = INTEGRA + PASE
            INTEGRAX = Str(INTEGRA)
        Else
            PASE = 0
        End If
7946:   'PASE ESPECIAL
        If Int(Val(Mid(AA2, 294, 6))) <= 0 Then
        Else
            PASE = Int(Val(Mid(AA2, 49, 12)) * 100 * (Val(Mid(AA2, 294, 6)) * 100) / 10000 + 0.5) / 100
            INTEGRA = INTEGRA + PASE
            INTEGRAX = Str(INTEGRA)
        End If
7960:   'QUITAR TOPE 2%
        If INTEGRA > ((MINIMO / 100) * 25) Then
            INTEGRA = Int(((MINIMO / 100) * 25) * 100 + 0.5) / 100
            INTEGRAX = Str(INTEGRA)
        End If
        'Busco Fondeadora
        MES1 = 1
        FIAS = Mid(AA2, 142, 2) '(142-143)
        Do
3980:       If MES1 > LOF(4) / 150 Then
                DEPTO = Space(40)
                NOMENT = Space(25)
                DIASEM = "00"
                Exit Do
            End If
3990:       FileGet(4, AD, MES1, True)
4001:       If Mid(AD, 4, 2) <> FIAS Then GoTo 4030
4010:       DEPTO = Mid(AD, 12, 40)
            NOMENT = Mid(AD, 52, 25)
            DIASEM = Mid(AD, 132, 2)
            D = Mid(AD, 82, 10) & Mid(AD, 134, 17)
4020:       Exit Do
4030:       MES1 = MES1 + 1
        Loop
7961:   'ESTE PEDAZO ES PARA SI TIENE DE 1 A 5 LES SACO EL INFONAVIT
        If DIASEM > "06" Then
            MES2 = Val(DIASEM)
        Else
            MES2 = 7
        End If
        IMSS = Int(MINIMO * 0.4 + 0.5) / 100
        If Val(Mid(AA2, 312, 8)) >= 1 Then 'INFONABIT
            INFO = Val(Mid(AA2, 312, 8)) / MES2 - IMSS
        End If
        If INFO > 0 Then
            INFO = Int(INFO * 100 + 0.5) / 100
            INTEGRA = INTEGRA + INFO
            INTEGRAX = Str(INTEGRA)
        End If
        RUT = Val(INTEGRAX)
        LARGO = 12
        Call NUMEROS(ROMA, RUT, LARGO)
        FEDATE = ROMA
        MES12 = Int(Val(Mid(AA2, 61, 12)) * 100 + 0.5)
        MES11 = Int(Val(FEDATE) * 100 + 0.5)
        XA = MES12 - MES11
        If MES12 = MES11 Then GoTo 4000
        If MES12 > MES11 Then GoTo 4000
        If XA < 0 Then XA = XA * -1
        If XA = 1 Then GoTo 4000
        If XA = 0 Then GoTo 4000
        FIAS = Mid(AA2, 6, 22) & Mid(AA2, 127, 15)
        For MES1 = 1 To Len(FIAS)
            If Mid(FIAS, MES1, 1) = "$" Then
                Mid(FIAS, MES1, 1) = " "
            End If
        Next MES1
        ' Drawn and file rows put chars 38-48 between the name and the stored value, unlike the
        ' list box rows.
        PostY = PostY + lineHeight
        e.Graphics.DrawString(CD & Mid(AA2, 1, 4) & " " & FIAS & " " & Mid(AA2, 38, 11) & " " & Mid(AA2, 61, 12) & " " & FEDATE, unFonta, Brushes.Black, PostX, PostY)
        PrintLine(7, Mid(AA2, 1, 4) & " " & FIAS & " " & Mid(AA2, 38, 11) & " " & Mid(AA2, 61, 12) & " " & FEDATE)


        ' Only rows that pass the cent filter count toward LINPAG.
        NOM3 = NOM3 + 1
        '***** aqui vemos si se termino la hoja
6000:   If P4 = 1 Then GoTo 6001
        ' A page ends when it holds LINPAG rows and records remain; with LINPAG 50, the 50th row
        ' raises NOM3 to 51. HasMorePages asks for another call, which resumes after record R.
        If NOM3 > LINPAG And R < (LOF(1) / 600) Then
            e.HasMorePages = True
            ' Ends this page without closing file 7; the next PrintPage call closes it at its
            ' start and opens it again to add its lines to SALINT.
            GoTo 56
        Else
            GoTo 6002
        End If
6001:   If NOM3 > LINPAG And R < (LOF(1) / 600) Then
            ' With P4 = 1, the heading is repeated below the rows on the same page and HO
            ' advances, so SALINT gets a heading every LINPAG rows without a page break.
            NOM3 = 1
            HO = HO + 1
            NOM25 = 2
            GoTo 1500
        End If
6002:   GoTo 4000
4000:   INFO = 0
        ' Each record, printed or not, ends by updating the progress bar and advancing R.
        GoTo 7942

50:     FileClose(1)
        FileClose(4)
        ProgressBar1.Visible = False
        Button1.Focus()
56:     FileClose(1)
        FileClose(4)

        ' The end-of-records path falls through into the end-of-page closes, so both the last page
        ' and every page that sets HasMorePages remove the duro751 marker.
        If Dir(La400.Text & "duro751" & QUI & ".txt") <> "" Then Kill(La400.Text & "duro751" & QUI & ".txt")
11112:
    End Sub

    ''' <summary>
    ''' Returns through ByRef values: J is the day of the year of the month's last day and N is the
    ''' month's length, for a 365-day year. A month outside 1 to 12 leaves both as they were; day d
    ''' of month m is then J - (N - d).
    ''' </summary>
    Function MESES(ByRef MES As Double, ByRef J As Double, ByRef N As Double)

72:     If MES = 1 Then J = 31 : N = 31
        If MES = 2 Then J = 59 : N = 28
        If MES = 3 Then J = 90 : N = 31
        If MES = 4 Then J = 120 : N = 30
        If MES = 5 Then J = 151 : N = 31
        If MES = 6 Then J = 181 : N = 30
        If MES = 7 Then J = 212 : N = 31
        If MES = 8 Then J = 243 : N = 31
        If MES = 9 Then J = 273 : N = 30
        If MES = 10 Then J = 304 : N = 31
        If MES = 11 Then J = 334 : N = 30
        If MES = 12 Then J = 365 : N = 31
    End Function
    ''' <summary>
    ''' Rounds VACA up to a whole number in place (2.1 becomes 3, 2 stays 2) and maps it to a DTT
    ''' and DT1 pair. 0 and 1 share the first row, 6 onward go in blocks of five, and above 55 both
    ''' outputs keep their incoming values.
    ''' </summary>
    Function Vacaciones(ByRef VACA As Double, ByRef DTT As Double, ByRef DT1 As Double)
31:     If Int(VACA) = VACA Then GoTo 40
32:     VACA = Int(VACA) + 1
40:
50:     VACA = Int(VACA)
52:     If VACA = 1 Or VACA = 0 Then DTT = 12 : DT1 = 1.0493
53:     If VACA = 2 Then DTT = 14 : DT1 = 1.0507
54:     If VACA = 3 Then DTT = 16 : DT1 = 1.0521
55:     If VACA = 4 Then DTT = 18 : DT1 = 1.0534
56:     If VACA = 5 Then DTT = 20 : DT1 = 1.0548
57:     If VACA >= 6 And VACA <= 10 Then DTT = 22 : DT1 = 1.0562
58:     If VACA >= 11 And VACA <= 15 Then DTT = 24 : DT1 = 1.0575
59:     If VACA >= 16 And VACA <= 20 Then DTT = 26 : DT1 = 1.0589
61:     If VACA >= 21 And VACA <= 25 Then DTT = 28 : DT1 = 1.0603
63:     If VACA >= 26 And VACA <= 30 Then DTT = 30 : DT1 = 1.0616
        If VACA >= 31 And VACA <= 35 Then DTT = 32 : DT1 = 1.063
        If VACA >= 36 And VACA <= 40 Then DTT = 34 : DT1 = 1.0644
        If VACA >= 41 And VACA <= 45 Then DTT = 36 : DT1 = 1.0658
        If VACA >= 46 And VACA <= 50 Then DTT = 38 : DT1 = 1.0671
        If VACA >= 51 And VACA <= 55 Then DTT = 40 : DT1 = 1.0685
    End Function
    ''' <summary>
    ''' Formats RUT, rounded to cents, into IM, right-aligned in T characters with exactly two
    ''' decimals.
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T As Double)
21:     IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Str puts a sign position first; dropping it leaves only the digits, and a negative sign
        ' is put back as a leading minus at the end.
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(T) & IM, T)
        ' Adds .00 when there is no point, and a single 0 when the point is second from the end:
        ' 215.5 becomes 215.50 and 215 becomes 215.00.
        If Not (Mid(IM, T - 2, 1)) = "." Then
            If Not (Mid(IM, T - 1, 1)) = "." Then
                IM = (Microsoft.VisualBasic.Right(Space(T) & IM & ".00", T))
            Else
                IM = (Microsoft.VisualBasic.Right(Space(T) & IM & "0", T))
            End If
        End If
        ' The minus replaces the first of the T characters, so the number must leave at least one
        ' leading space for it.
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function

    ''' <summary>
    ''' Closes the form; duro75_LOAD1 also calls this when no record qualified.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
