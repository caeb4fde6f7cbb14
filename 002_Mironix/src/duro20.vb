' Windows form that takes a start and end date typed as DDMMYY, plus optional department, group
' and indicator codes. It rewrites the date fields of each 600-byte record in the MOVNOM file
' named with the code read from MCIA.TXT, and stops when a record carries "T" at position 499 or
' when the same code and dates already exist in the NOM file for the end year. On load it reads a
' folder path into La400, sizes and centres itself, colours its controls, and proposes a 7- or
' 14-day period from today's date or from the day count kept in RECORD3.TXT. Command3 and Command4
' write 1 or 2 to RECORD4.TXT and rerun the load routine to step that period back or forward. The
' date arithmetic is a chain of GoTo blocks in duro20_LOAD1, and both file lookups are binary
' searches over fixed-length records.
Imports ADODB
Partial Public Class duro20
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' One control's geometry and font size, captured once so that every later resize scales from
    ''' the original layout and not from the previous resize.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    ''' <summary>
    ''' Filled by SaveSizes in the order Me.Controls enumerates. Slot 0 is unused because both loops
    ''' start at index 1.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client width and height at capture time. ResizeControls divides by these to get its scale
    ''' ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single
    ''' <summary>
    ''' Records the layout that ResizeControls scales from. It must run after the controls exist and
    ''' before the first resize the form should react to.
    ''' </summary>
    Private Sub SaveSizes()
        ' ReDim with Count gives Count+1 slots, which covers indices 1..Count.
        ReDim m_ControlPositions(Me.Controls.Count)

        Dim ctl As Control
        Dim ctl_index As Short
        ctl_index = 1
        For Each ctl In Me.Controls
            ' Errors are skipped, so a control whose Font cannot be read still keeps its position
            ' and size.
            On Error Resume Next
            With m_ControlPositions(ctl_index)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            ctl_index = CShort(ctl_index + 1)
        Next ctl

        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub


    ''' <summary>
    ''' Scales every control from its saved position by the ratio of the current client size to the
    ''' saved one. It therefore depends on Me.Controls enumerating in the same order as it did in
    ''' SaveSizes.
    ''' </summary>
    Private Sub ResizeControls()
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub
        ' A minimized window has a collapsed client area, which would give ratios near zero and
        ' shrink every control.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        End If

        Dim xratio As Single
        Dim yratio As Single
        Dim wid As Single
        Dim hgt As Single
        Dim rx As Single
        Dim ry As Single
        Dim ctl As Control
        Dim ctl_index As Short
        ' Example: saved width 400, current width 600, so xratio is 1.5 and a control saved at
        ' Left 20 moves to 30.
        xratio = Me.ClientRectangle.Width / m_FormWid
        yratio = Me.ClientRectangle.Height / m_FormHgt

        ctl_index = 1
        For Each ctl In Me.Controls
            On Error Resume Next
            ' Controls are matched to saved entries by position in the enumeration. A control
            ' added or removed after SaveSizes shifts every later match.
            With m_ControlPositions(ctl_index)
                On Error Resume Next
                ctl.Left = CInt(xratio * .Left_Renamed)
                ctl.Top = CInt(yratio * .Top_Renamed)
                ctl.Width = CInt(xratio * .Width_Renamed)
                ' A standard ComboBox takes its height from its font, so only its other dimensions
                ' are set.
                If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
                    ctl.Height = CInt(yratio * .Height_Renamed)
                End If
                ' Font size follows the vertical ratio only. Example: 8 pt with yratio 1.5 becomes
                ' 12 pt.
                ctl.Font = New Font(ctl.Font.Name, yratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With
            ctl_index = CShort(ctl_index + 1)
        Next ctl
    End Sub


    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub

	''' <summary>
	''' Writes 0 to RECORD1.TXT, which RUTINA reads back as DEP. It then runs the update and closes
	''' the form whatever RUTINA's outcome was.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		RUTINA()
		Me.Close()
	End Sub
	''' <summary>
	''' Validates the inputs, then walks MOVNOM record by record. For each record it binary-searches
	''' the NOM file for the record's code and dates, and either rewrites the record in place or
	''' stops with a message. Every exit path goes through label 20, which closes all open files.
	''' </summary>
	Private Sub RUTINA()
		Dim K As Double
		' Fixed-length FileGet reads as many characters as the target string already holds. The
		' Space(600) and Space(150) buffers therefore set the record size read.
		Dim F As String = Space(600)
		Dim R As Double
		Dim DS As String
		Dim I As Double
		Dim CADENA As String
		Dim CAD As String
		Dim COD As String
		Dim NL As String
		Dim DEP As Double
		Dim GRU As Double
		Dim MI As String
		Dim MF As String
		Dim DEPTO As String
		Dim FS As String
		Dim FP As String
		Dim FA As Double
		Dim DES As String
		Dim DE As String
		Dim DI As String
		Dim DH As String
		Dim DG As String
		Dim V As Double
		Dim W As Double
		Dim U As Double
		Dim Y As String
		Dim X As Double
		Dim Q As Double
		Dim ANO As String
		Dim PRES As Double
		Dim M As Double
		Dim NDEP As String
		Dim NDEP2 As String
		Dim NOMBRE As String
		Dim ALTA As Double
		Dim S As Double
		Dim H1 As Double, H2 As Double, H3 As Double, H4 As Double
		Dim NOMS As String
		Dim DEN As String
		Dim NLN As String
		Dim DGN As String

        'INICIALIZACION DE VARIABLES (STRINGS * LONG)
        Dim dep1 As String = Space(150)
		Dim MOV As String = Space(600)
		Dim dep2 As String = Space(150)
		Dim NOMI As String = Space(600)
		Dim CAD2 As String = Space(600)
        Dim IND As String, GRUPO As String

        ' The text is passed in parentheses, so FECHAS receives a copy and its clearing of FIA
        ' does not empty the box. K = 0 means the date is valid.
        FECHAS((Text1.Text), K)
		If K = 0 Then

		Else
			MsgBox("La fecha Inicial esta incorrecta")
			Text1.Focus()
            GoTo 20
		End If
		FECHAS((Text2.Text), K)
		If K = 0 Then

		Else
            MsgBox("La fecha Final esta incorrecta")
            Text2.Focus()
            GoTo 20
        End If

		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		Input(1, CAD)
		FileClose(1)
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		Input(1, DEP)
		FileClose(1)
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		Input(1, GRU)
		FileClose(1)
		' File 4 holds 150-byte department records. It stays open until the final FileClose.
		FileOpen(4, La400.Text & "MSTDEP" & (CAD) & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
		' An empty department box skips the department lookup entirely.
		If Text4.Text = "" Then
			GoTo 30
        End If
        DEPTO = Text4.Text
        GoTo PRUEBA1
10:
        If I = 1 Then
            I = 0
            MsgBox("El Departamento no Existe.")
            GoTo 20
        End If
30: 
        MF = Text1.Text
		MI = Text2.Text
		' Each box is normalised to a fixed width. Example: "5" becomes "05" here and for GRUPO,
		' and an empty indicator becomes two spaces.
		DS = Strings.Right("00" & Text3.Text, 2)
		GRUPO = Strings.Right("00" & Text4.Text, 2)
		IND = Strings.Left(Text5.Text & Space(2), 2)
		FS = Strings.Right(Space(8) & Text6.Text, 8)
		FileOpen(1, La400.Text & "FEDIA" & (CAD) & ".TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		Input(1, FP)
		FileClose(1)
		Dim T_Fecha(100) As String
		FA = 1
		' Compares the two-digit years as strings against the date read from FEDIA. A later year
		' ends the routine without a message.
		If Strings.Right(MF, 2) > Strings.Right(FP, 2) Then
			FileClose()
			GoTo 20
		End If
		If Strings.Right(MI, 2) > Strings.Right(FP, 2) Then
			FileClose()
			GoTo 20
		End If
		DI = MF
		DES = DI
		DE = DI
		' Reorders DDMMYY to YYMMDD so that string comparison follows date order. Example:
		' "150324" becomes "240315".
		DE = Strings.Right(DE, 2) & Mid(DE, 3, 2) & Strings.Left(DE, 2)
		DH = MI
		DG = DH
		DG = Strings.Right(DG, 2) & Mid(DG, 3, 2) & Strings.Left(DG, 2)
		V = 1
		W = 1
		' File 1 is rewritten in place. File 6 is the lookup file, chosen by the end date's
		' two-digit year.
		FileOpen(1, La400.Text & "MOVNOM" & (CAD) & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
		R = 1
		U = 1
		Y = "      "
		X = 1
		FileOpen(6, La400.Text & "NOM" & Strings.Right(MI, 2) & (CAD) & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
		'// Read file
		
		Q = 1
		U = 1
		Y = "      "
60: 
		' LOF / 600 is the record count, so the loop ends after the last MOVNOM record.
		If X > LOF(1) / 600 Then
			FileClose()
			GoTo 20
		End If
		FileGet(1, NOMI, CLng(X), True)
		
		' A "T" here stops the whole run. Records already rewritten before this one stay changed.
		If Mid(NOMI,499,1) = "T" Then
			MsgBox("ESTA NOMINA ESTA TIMBRAD.NO PUEDE CAMBIAR LA FECHA")
			FileClose()
			GoTo 20
		End If
		'//take the search key from the code field (first four characters of code field):
		
		COD = Mid(NOMI, 1, 4)
		'// set up search key for Binary Search
		NL = COD & DE
		GoTo 50
70: 
		' PRES = 1 means the NOM search found the same code, start date and end date. PRES is
		' cleared and the run stops with the duplicate message.
		If PRES = 1 Then
			PRES = 0
		Else
			'  SI ESTA ES LA FECHA DE LA NOMINA ACTUAL, REALIZA EL CAMBIO , YA QUE EXISTE
			CADENA = NOMI
			' Both dates are stored as typed (DDMMYY) at positions 6–11 and 12–17.
			Mid$(CADENA, 6, 6) = DI
			Mid$(CADENA, 12, 6) = DH
			' "00" and a blank indicator mean "leave the stored value".
			If GRUPO = "00" Then
			Else
				Mid$(CADENA, 191, 2) = GRUPO
			End If
			If IND = "  " Then
			Else
				Mid$(CADENA, 489, 2) = IND
			End If
			NOMI = CADENA
			' Writes back to the same record number X, then advances to the next record.
			FilePut(1, NOMI, CInt(X), True)
			X = X + 1
			GoTo 60
		End If
		'    SI LA FECHA DE LA NOMINA EXISTE ENVIA EL MENSAJE QUE YA EXISTE
		MsgBox("Esta Fecha de la Nomina ya se Capturo")
		FileClose()
		GoTo 20
		
PRUEBA1: 
		' Binary search over MSTDEP for a record whose characters 4–5 equal DEPTO. It relies on
		' the file being ordered by that field.
		M = LOF(4) / 150
        ' L is the step size. It starts at the record count and halves after every read.
        Dim L As Double = CStr(M)
10005: 
        If M < 1 Then
            M = 1
        End If
        If M > LOF(4) / 150 Then
            I = 1
            GoTo 10
        End If
		FileGet(4, dep1, CLng(M), True)
		' Once the step falls below 0.01 the key is treated as absent. That allows roughly
		' log2(count)+7 reads.
		If L < 0.01 Then
			I = 1
			GoTo 10
		End If
		L = CStr(L / 2)
		NDEP = Mid(dep1, 4, 2)
		NDEP2 = Mid(dep1, 4, 2)
		' Example with 8 records and the key at record 3: reads 8, 4, 2 and 3. The steps 4, 2, 1
		' are each rounded by Int(x + 0.5).
		If NDEP > DEPTO Then
			M = Int(M - L + 0.5)
			GoTo 10005
		End If
		If NDEP < DEPTO Then
			M = Int(M + L + 0.5)
			GoTo 10005
		End If
		NOMBRE = Mid(dep1, 12, 15)
		ALTA = Val(Mid(dep1, 132, 2))
		GoTo 10
50: 
		' M tracks the fractional search position, S is the record actually read, and H3 and H4
		' are the halving steps.
		S = LOF(6) / 600
		M = LOF(6) / 600
		H1 = Int(M)
		H2 = M - H1 + 1
		H3 = S
		H4 = M
		' An empty NOM file goes straight to 70 with PRES still 0, so the record is updated.
		If LOF(6) / 600 = 0 Then
			GoTo 70
		End If
11080: 
        If S < 1 Then
            S = 1
        End If
        If S > LOF(6) / 600 Then
            S = LOF(6) / 600
        End If
        FileGet(6, F, CLng(S), True)
		' Step exhausted without an exact key match, so the record is treated as new.
		If H4 < 0.01 Then
			GoTo 70
		End If
        NOMS = F
        H3 = H3 / 2
        H4 = H4 / 2
        DEN = Mid(NOMS, 6, 6)
        DEN = Strings.Right(DEN, 2) & Mid(DEN, 3, 2) & Strings.Left(DEN, 2)
        NLN = Mid(NOMS, 1, 4) & DEN
        ' S is always reset to Int(M), so the fractional position M drives the search.
        If NLN > NL Then
            S = S - H3
            M = M - H4
            S = Int(M)
            H1 = Int(M)
            H2 = M - H1 + 1
        Else
            If NLN < NL Then
                S = S + H3
                M = M + H4
                S = Int(M)
                H1 = Int(M)
                H2 = M - H1 + 1
            Else
                GoTo 11338
            End If
        End If
        GoTo 11080
11338:
		' Several NOM records can share the same code and start date. Stepping back five records
		' before scanning forward lets the neighbours just before the landing point be compared
		' too.
		S = S - 5
		If S <= 0 Then
			S = 1
		End If
11343: 
        If S > LOF(6) / 600 Then
            PRES = 0
            GoTo 70
        End If
        FileGet(6, F, CLng(S), True)
        NOMS = F
        DEN = Mid(NOMS, 6, 6)
        DEN = Strings.Right(DEN, 2) & Mid(DEN, 3, 2) & Strings.Left(DEN, 2)
        NLN = Mid(NOMS, 1, 4) & DEN
        DGN = Mid(NOMS, 12, 6)
        DGN = Strings.Right(DGN, 2) & Mid(DGN, 3, 2) & Strings.Left(DGN, 2)
        ' The scan compares code, start date and end date together. The first greater key or the
        ' end of file means no match (PRES 0). An equal key means a duplicate (PRES 1).
        If NLN & DGN > NL & DG Then
            PRES = 0
            GoTo 70
        End If
        If NLN & DGN = NL & DG Then
            PRES = 1
            GoTo 70
        End If
11457: 
		S = S + 1
		GoTo 11343

20: FileClose()
	End Sub

    ''' <summary>
    ''' Stores 1 in RECORD4.TXT. duro20_LOAD1 reads it as ACCION and moves the proposed period one
    ''' period back.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose()
        duro20_LOAD1(Me, New System.EventArgs())
        Exit Sub
    End Sub
    ''' <summary>
    ''' Stores 2 in RECORD4.TXT, which moves the proposed period forward to start the day after the
    ''' stored end.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose()
        duro20_LOAD1(Me, New System.EventArgs())
        Exit Sub
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reads the folder prefix from PATH5.TXT, then scales and centres the form.
    ''' </summary>
    Private Sub duro20_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim DEFUALT As String
        Input(1, DEFUALT)
        FileClose()
        La400.Text = DEFUALT
        Me.AutoSize = True
        ' SaveSizes must run before ClientSize changes. The Resize raised by that change then
        ' scales the controls from this captured layout.
        SaveSizes()

        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim ALTO As Double
        Dim ANCHO As Double
        Input(1, ALTO)
        Input(1, ANCHO)
        FileClose(1)

        Dim NEW_HEIGHT As Double
        Dim NEW_WIDTH As Double
        ' ALTO and ANCHO are multipliers. Example: a height of 400 with ALTO 1.25 asks for a
        ' client height of 500.
        NEW_HEIGHT = Me.Height * ALTO
        NEW_WIDTH = Me.Width * ANCHO
        Me.ClientSize = New System.Drawing.Size(CInt(NEW_WIDTH), CInt(NEW_HEIGHT))

        Dim NEW_TOP As Double
        Dim NEW_LEFT As Double
        ' Centres the form on the primary screen using its outer size.
        NEW_TOP = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        NEW_LEFT = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(CInt(NEW_LEFT), CInt(NEW_TOP))
        Me.AutoSize = False

    End Sub
    ''' <summary>
    ''' Applies colours, then proposes the start date in Text1 and the end date in Text2. Dates are
    ''' handled as day counts, converted by the numbered blocks. ETAPA and INICIO say where each
    ''' block continues, since GoTo cannot return.
    ''' </summary>
    Private Sub duro20_LOAD1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim DEFUALT As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, DEFUALT)
        FileClose()
        La400.Text = DEFUALT

        ' The eight values are read in file order, so the Input calls must stay in this sequence.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)

        Dim FON As Double
        Input(1, FON)
        Dim LAB1 As Double
        Input(1, LAB1)
        Dim LAB2 As Double
        Input(1, LAB2)
        Dim TEX1 As Double
        Input(1, TEX1)
        Dim TEX2 As Double
        Input(1, TEX2)
        Dim TEX3 As Double
        Input(1, TEX3)
        Dim CMD1 As Double
        Input(1, CMD1)
        Dim CMD2 As Double
        Input(1, CMD2)
        FileClose(1)

        ' Each stored number is an OLE colour value, converted with ColorTranslator.FromOle.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(FON))
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX1))
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX2))
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX1))
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX2))
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX1))
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX2))
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX1))
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX2))
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX1))
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX2))
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX1))
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX2))
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX3))
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CMD1))
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX3))
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CMD1))
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX3))
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CMD1))
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX3))
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CMD1))
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX3))
        Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CMD1))
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(TEX3))
        Text6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(CMD1))

        Dim CADE As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CADE)
        FileClose(1)
        Dim PERIODOS As Double
        FileOpen(1, La400.Text & "PERIOD" & (CADE) & ".TXT", OpenMode.Input)
        Input(1, PERIODOS)
        FileClose(1)
        Dim SEMANAS As Double
        FileOpen(1, La400.Text & "SEMANA" & (CADE) & ".TXT", OpenMode.Input)
        Input(1, SEMANAS)
        FileClose(1)
        Dim ANO As Double
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, ANO)
        FileClose(1)
        Dim ACCION As Double
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Input)
        Input(1, ACCION)
        FileClose(1)
        ' A stored day count of 0 means no period yet, so the start is computed from today.
        ' Otherwise the stored count is stepped by ACCION.
        If ANO = 0 Then
        Else
            GoTo 10
        End If
        Dim INICIO As Double
        Dim FINO As String
        Dim T As String
        Dim MF As Double
        Dim AM As Double
        Dim Mf_Renamed As Double
        Dim AF As Double
        Dim DS As Double, DI As Double, DH As Double
        Dim ANOBI As Double
        Dim Me_Renamed As Double, AB As Double
        Dim K As Double, LAPSO As Double
        Dim CS As Double, D As Double, DIS As String, E As Double, SS As Double
        Dim ETAPA As Double
        Dim PRES As Double, PASADO As Double
        Dim Difference As Double
        Dim SDIA As String, SMES As String, SANO As String
        Dim PCORTE As Double, MESS As Double
        Dim MPA As Double, DMES As Double, DT As Double, PA As Double, YB As Double, DIAS As Double, BIS As Double
        INICIO = 1
        GoTo 40
20: 
        Text1.Text = T
	   Text2.Text = FINO
		Text1.Focus()
		GoTo 30
10: 
        INICIO = 2
        GoTo 4930
70: 
        Text1.Text = T
        Text2.Text = FINO
        Text1.Focus()
30: 
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, ANO)
        FileClose()
        Exit Sub
40: 
        MF = 1
        ' DateString is "MM-dd-yyyy", so AM gets the day, Mf_Renamed the month and AF the year.
        AM = CDbl(Val(Mid(DateString, 4, 2)))
        Mf_Renamed = CDbl(Val(Strings.Left(DateString, 2)))
        AF = CDbl(Val(Strings.Right(DateString, 4)))
        If AM = 0 Then
            Exit Sub
        End If
        DS = AF
        DI = Mf_Renamed
        DH = Mf_Renamed
        ' The leap flag uses divisibility by 4 alone.
        If AF / 4 > Int(AF / 4) Then
            ANOBI = 0
        Else
            ANOBI = 1
        End If
        ' AF now counts completed years and Mf_Renamed (at 5000) completed months.
        AF = AF - 1
        GoTo 5000
4900:
        ' Day count = 365·AF + AF/4 − 1 + day of year, truncated. Example for 15 March 2024: AF
        ' 2023 and K 75 give Int(738899.75 + 75) = 738974.
        Me_Renamed = AF / 4
        AB = AF - Me_Renamed
        ANO = Me_Renamed * 366 + AB * 365 - 1
        ANO = Int(ANO + K)
        ' DIASEM leaves the remainder of the day count divided by 7 in E. For 738974 that is 5.
        DIASEM(CS, ANO, D, DIS, E, SS)
        ETAPA = 1
        GoTo 6000
4910:
        PRES = 0
        PASADO = 0
        If SEMANAS = 0 Then
        Else
            GoTo 4940
        End If
        DIASEM(CS, ANO, D, DIS, E, SS)
        ' Moves ANO back to the nearest day whose remainder equals PERIODOS. Example: E 5 and
        ' PERIODOS 1 give Difference 4, so ANO goes back 4 days.
        Difference = E - PERIODOS
        E = E - Difference
        If Difference < 0 Then
            ' A negative difference moves back 1–6 days. Control then falls into 4940, where the
            ' difference is now 0 and ANO is unchanged.
            ANO = ANO - Difference - 7
        Else
            ANO = ANO - Difference
            GoTo 4930
        End If

4940:
        DIASEM(CS, ANO, D, DIS, E, SS)
        Difference = E - PERIODOS
        E = E - Difference
        If Difference < 0 Then
            ' Same alignment for the 14-day case. A negative difference moves back 8–13 days.
            ANO = ANO - Difference - 14
        Else
            ANO = ANO - Difference
        End If
4930:
        If SEMANAS = 0 Then
        Else
            GoTo 4950
        End If
        ' ANO here is the previous period's end. Back 13 gives the start of the previous 7-day
        ' period, and +1 gives the day after the stored end.
        If ACCION = 1 Then
            ACCION = 0
            ANO = ANO - 13
        End If
        If ACCION = 2 Then
            ACCION = 0
            ANO = ANO + 1
        End If
        GoTo 4970

4950:
        If ACCION = 1 Then
            ACCION = 0
            ANO = ANO - 27
        End If
        If ACCION = 2 Then
            ACCION = 0
            ANO = ANO + 1
        End If

4970:
        If SEMANAS = 0 Then
        Else
            GoTo 4960
        End If
        ETAPA = 2
        GoTo 6000
4972:
        PRES = 0
        PASADO = 0
        ' End of a 7-day period is the start plus 6. PCORTE, MESS, MPA and DMES still hold the
        ' start date, which 4968 formats.
        ANO = ANO + 6
        GoTo 4968
4960:
        ETAPA = 3
        GoTo 6000
4965:
        PRES = 0
        PASADO = 0
        ' End of a 14-day period is the start plus 13.
        ANO = ANO + 13
4968:
        ' Str puts a leading space before non-negative numbers, which Len − 1 strips. Example: 5
        ' becomes "05", and year 2024 becomes "24".
        SDIA = Strings.Right("00" & Strings.Right(Str(PCORTE), Len(Str(PCORTE)) - 1), 2)
        SMES = Strings.Right("00" & Strings.Right(Str(MESS), Len(Str(MESS)) - 1), 2)
        SANO = Strings.Right("00" & Strings.Right(Str(MPA + DMES), 2), 2)
        T = SDIA & SMES & SANO
        ETAPA = 4
        GoTo 6000
4969:
        PRES = 0
        PASADO = 0
        SDIA = Strings.Right("00" & Strings.Right(Str(PCORTE), Len(Str(PCORTE)) - 1), 2)
        SMES = Strings.Right("00" & Strings.Right(Str(MESS), Len(Str(MESS)) - 1), 2)
        SANO = Strings.Right("00" & Strings.Right(Str(MPA + DMES), 2), 2)
        FINO = SDIA & SMES & SANO
        ' INICIO picks where to continue. Both targets fill the boxes and save ANO, the end's day
        ' count, to RECORD3.TXT.
        If INICIO = 1 Then GoTo 20
        If INICIO = 2 Then GoTo 70
5000:
        ' LAPSO is the number of days before the current month in a common year. Example: 2
        ' completed months give 59.
        Mf_Renamed = Mf_Renamed - 1
        If Mf_Renamed = 1 Then LAPSO = 31
        If Mf_Renamed = 2 Then LAPSO = 59
        If Mf_Renamed = 3 Then LAPSO = 90
        If Mf_Renamed = 4 Then LAPSO = 120
        If Mf_Renamed = 5 Then LAPSO = 151
        If Mf_Renamed = 6 Then LAPSO = 181
        If Mf_Renamed = 7 Then LAPSO = 212
        If Mf_Renamed = 8 Then LAPSO = 243
        If Mf_Renamed = 9 Then LAPSO = 273
        If Mf_Renamed = 10 Then LAPSO = 304
        If Mf_Renamed = 11 Then LAPSO = 334
        If Mf_Renamed = 12 Then LAPSO = 365
        If Mf_Renamed = 0 Then LAPSO = 0
        ' In a leap year, months from March on gain one day. Example: 59 becomes 60, so K for 15
        ' March is 75.
        If ANOBI = 1 And Mf_Renamed > 1 Then LAPSO = LAPSO + 1
        K = LAPSO + AM
        GoTo 4900
6000:
        ' Converts the day count ANO back to a date. Example: 738974 / 365.25 gives MPA 2023 with
        ' a remainder, so DMES is 1, the year is 2024, YB is 738899 and DIAS is 75.
        MPA = Int(ANO / 365.25)
        If ANO / 365.25 > MPA Then
            DMES = 1
        Else
            DMES = 0
        End If
        DT = Int(MPA / 4)
        PA = MPA - DT
        YB = DT * 366 + PA * 365 - 1
        DIAS = ANO - YB
        ' Same divisible-by-4 rule as at 541, applied to the year found.
        If (MPA + DMES) / 4 > Int((MPA + DMES) / 4) Then
            BIS = 0
        Else
            BIS = 1
        End If
        GoTo 4990
5010:
        ' PRES holds the month found by 4990. MESS keeps it, and PRES becomes the count of
        ' completed months.
        MESS = PRES
        PRES = PRES - 1
        GoTo 4980
6010:
        ' Day of month. Example: DIAS 75 minus PASADO 60 gives 15, with MESS 3.
        PCORTE = DIAS - PASADO
        ' ETAPA records which caller asked for the conversion.
        If ETAPA = 1 Then GoTo 4910
        If ETAPA = 2 Then GoTo 4972
        If ETAPA = 3 Then GoTo 4965
        If ETAPA = 4 Then GoTo 4969
4990:
        ' Maps the day of year to a month, using the common-year table or the leap-year table per
        ' BIS. Example: day 75 falls in 61–91 of the leap table, so PRES is 3.
        If BIS = 1 Then
        Else
            If DIAS >= 1 And DIAS <= 31 Then PRES = 1
            If DIAS >= 32 And DIAS <= 59 Then PRES = 2
            If DIAS >= 60 And DIAS <= 90 Then PRES = 3
            If DIAS >= 91 And DIAS <= 120 Then PRES = 4
            If DIAS >= 121 And DIAS <= 151 Then PRES = 5
            If DIAS >= 152 And DIAS <= 181 Then PRES = 6
            If DIAS >= 182 And DIAS <= 212 Then PRES = 7
            If DIAS >= 213 And DIAS <= 243 Then PRES = 8
            If DIAS >= 244 And DIAS <= 273 Then PRES = 9
            If DIAS >= 274 And DIAS <= 304 Then PRES = 10
            If DIAS >= 305 And DIAS <= 334 Then PRES = 11
            If DIAS >= 335 And DIAS <= 365 Then PRES = 12
            GoTo 4985
        End If
        If DIAS >= 1 And DIAS <= 31 Then PRES = 1
        If DIAS >= 32 And DIAS <= 60 Then PRES = 2
        If DIAS >= 61 And DIAS <= 91 Then PRES = 3
        If DIAS >= 92 And DIAS <= 121 Then PRES = 4
        If DIAS >= 122 And DIAS <= 152 Then PRES = 5
        If DIAS >= 153 And DIAS <= 182 Then PRES = 6
        If DIAS >= 183 And DIAS <= 213 Then PRES = 7
        If DIAS >= 214 And DIAS <= 244 Then PRES = 8
        If DIAS >= 245 And DIAS <= 274 Then PRES = 9
        If DIAS >= 275 And DIAS <= 305 Then PRES = 10
        If DIAS >= 306 And DIAS <= 335 Then PRES = 11
        If DIAS >= 336 And DIAS <= 366 Then PRES = 12
4985:
        GoTo 5010
4980:
        ' Days before month PRES+1, with one day added in leap years from March on.
        If PRES = 1 Then PASADO = 31
        If PRES = 2 Then PASADO = 59
        If PRES = 3 Then PASADO = 90
        If PRES = 4 Then PASADO = 120
        If PRES = 5 Then PASADO = 151
        If PRES = 6 Then PASADO = 181
        If PRES = 7 Then PASADO = 212
        If PRES = 8 Then PASADO = 243
        If PRES = 9 Then PASADO = 273
        If PRES = 10 Then PASADO = 304
        If PRES = 11 Then PASADO = 334
        If PRES = 12 Then PASADO = 365
        If PRES = 0 Then PASADO = 0
        If BIS = 1 And PRES > 1 Then PASADO = PASADO + 1
        GoTo 6010
    End Sub
    ''' <summary>
    ''' Enter validates the start date. A valid date moves focus to Text2, and an invalid one keeps
    ''' focus with a message. Other keys pass through unchanged.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim K As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
        Else
            GoTo 10
        End If
        FECHAS((Text1.Text), K)
        If K = 0 Then
            Text2.Focus()
        Else
            MsgBox("La fecha Inicial esta incorrecta")
            Text1.Focus()
        End If
10:
        ' Characters reach the box unless KeyAscii is 0, in which case the key is marked handled.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim K As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
        Else
            GoTo 10
        End If
        FECHAS((Text2.Text), K)
        If K = 0 Then
            Text3.Focus()
        Else
            MsgBox("La fecha Final esta incorrecta")
            Text2.Focus()
        End If
10:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus along the entry chain Text3 → Text4 → Text5 → Text6 → Command1.
    ''' </summary>
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text4.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text5.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text6.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Command1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Key codes 38 and 40 are the Up and Down arrows. Each moves focus to the previous or next box
    ''' and selects all its text. Text1 has no previous box, so Up stays on it.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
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
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub
    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = 40 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
    End Sub
    Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = 40 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub


    ''' <summary>
    ''' Text6 is the last box, so Down reselects its own text.
    ''' </summary>
    Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
        Dim KeyCode As Short = CShort(eventArgs.KeyCode)
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        If KeyCode = 38 Then
            Text5.Focus()
            Text5.SelectionStart = 0
            Text5.SelectionLength = Len(Text5.Text)
        End If
        If KeyCode = 40 Then
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
        End If
    End Sub
	''' <summary>
	''' Validates a DDMMYY string and sets C to 0 when valid or 1 otherwise. Only a valid call
	''' clears FIA. MA holds the day and DIA the month.
	''' </summary>
	Function FECHAS(ByRef FIA As String, ByRef C As Double)
		Dim AN As Short
		Dim MES As Short
		Dim DI As Short
		Dim MA As String
		Dim DIA As String
		Dim ANO As String
		' Val returns 0 for non-numeric text. The value then pads to "00" and fails the range
		' checks.
		DI = CShort(Val(Strings.Left(FIA, 2)))
		MES = CShort(Val(Mid(FIA, 3, 2)))
		AN = CShort(Val(Strings.Right(FIA, 2)))
		' Str adds a leading space for non-negative numbers. It is stripped, and the value is
		' zero-padded to two digits.
		MA = Str(DI)
		MA = Strings.Right(MA, Len(MA) - 1)
		MA = Strings.Right("00" & MA, 2)
		DIA = Str(MES)
		DIA = Strings.Right(DIA, Len(DIA) - 1)
		DIA = Strings.Right("00" & DIA, 2)
		ANO = Str(AN)
		ANO = Strings.Right(ANO, Len(ANO) - 1)
		ANO = Strings.Right("00" & ANO, 2)
		If Len(FIA) = 6 Then
		Else
			C = 1
			Exit Function
		End If
		' Two-digit zero-padded strings compare in numeric order, so string range checks work
		' here.
		If MA > "31" Or MA < "01" Or DIA > "12" Or DIA < "01" Or ANO < "00" Then
			C = 1
			Exit Function
		End If
		' Rejects day 31 in April, June, September and November. Example: "310424" gives C = 1.
		If (DIA = "04" Or DIA = "06" Or DIA = "09" Or DIA = "11") And MA = "31" Then
			C = 1
			Exit Function
		End If
		' February accepts up to day 29 in any year, so "290223" passes.
		If MA > "29" And DIA = "02" Then
			C = 1
			Exit Function
		End If
		FIA = ""
		C = 0
	End Function
	''' <summary>
	''' Splits a day count into whole weeks (C, D = C·7) and a remainder E from 0 to 6. E selects
	''' the day name in DIS and the value in S. Results return only through the ByRef arguments.
	''' </summary>
	Function DIASEM(ByRef C As Double, ByRef DT As Double, ByRef D As Double, ByRef DIS As String, ByRef E As Double, ByRef S As Double)
		C = Int(DT / 7)
		D = C * 7
		' Example: 738974 gives C 105567, D 738969 and E 5, so DIS is "VIERNES".
		E = Int(DT - D)
		If E = 0 Then
			DIS = "DOMINGO"
			S = 8
		End If
		If E = 1 Then
			DIS = "LUNES"
			S = 18
		End If
		If E = 2 Then
			DIS = "MARTES"
			S = 28
		End If
		If E = 3 Then
			DIS = "MIERCOLES"
			S = 38
		End If
		If E = 4 Then
			DIS = "JUEVES"
			S = 48
		End If
		If E = 5 Then
			DIS = "VIERNES"
			S = 58
		End If
		If E = 6 Then
			DIS = "SABADO"
			S = 68
		End If
	End Function
End Class
