' Prepares a run over a chosen date range. At load the form takes a base folder from PATH5.TXT,
' colors and sizes itself from COLOR.TXT and SIZE.TXT, and fills its date combos with the first
' and last day of each month of a year read from the FEDIA file. SaveSizes records each control's
' layout once, and ResizeControls rescales from that record on every Resize, so the saved array
' and the Controls order must stay in step. Command8_Click takes a file-based lock, checks that
' both dates share a month and year, and calls recibos. It then writes RECORD2, RECORD3 and
' RECORD12 in the current directory and opens duro51.
Option Explicit On
Option Strict Off
Imports System.Data.SqlClient
Imports ADODB
Partial Friend Class duro71
    Inherits System.Windows.Forms.Form

    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents La400 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents List1 As System.Windows.Forms.ListBox

	Dim FINAL As Single
	
	
	''' <summary>
	''' One entry per control, filled from index 1 in Controls order; ResizeControls reads the same
	''' index for the same control.
	''' </summary>
	Dim m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client size at the time SaveSizes ran; ResizeControls divides the current client size by
    ''' these to get its scale ratios.
    ''' </summary>
    Dim m_FormWid As Single
    Dim m_FormHgt As Single
	
	Private Sub SaveSizes()
		
		'Use this method to save the form's current size and its controls
		Dim Ctrl As Control
		Dim i As Short
		
		' Sized by Controls.Count so indexes 1 to Count fit; element 0 stays unused.
		ReDim m_ControlPositions(Controls.Count)
		
		'Save the control locations.
		i = 1
		For	Each Ctrl In Controls
			' Any property a control lacks or rejects is skipped rather than stopping the save.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				.Left_Renamed = Ctrl.Left
				.Top_Renamed = Ctrl.Top
				.Width_Renamed = Ctrl.Width
				.Height_Renamed = Ctrl.Height
				.FontSize = Ctrl.Font.SizeInPoints
				On Error GoTo 0
			End With
			i = i + 1
		Next Ctrl
		
		'Save the forms current sizes
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	
	Private Sub ResizeControls()
		
		'Use this method to resize the controls
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		
		Dim xswap, yswap As Single
		Dim i As Short
		Dim Ctrl As Control
		
		' Ratios against the saved size: a form saved 400 wide and now 600 gives xswap 1.5, so a
		' control at Left 20, Width 100 moves to Left 30, Width 150.
		xswap = Me.ClientRectangle.Width / m_FormWid
		yswap = Me.ClientRectangle.Height / m_FormHgt
		
		'Loops through each control
		i = 1
        ' Relies on Controls enumerating in the same order as in SaveSizes; a control added or
        ' removed since then takes another control's saved values.
        For Each Ctrl In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                Ctrl.Left = (xswap * .Left_Renamed)
                Ctrl.Top = (yswap * .Top_Renamed)
                Ctrl.Width = (xswap * .Width_Renamed)

                ' ComboBox height is not set; it follows from the font it gets below.
                If TypeOf Ctrl Is ComboBox Then
                Else
                    Ctrl.Height = (yswap * .Height_Renamed)
                End If

                ' Font size scales by the vertical ratio only, always from the saved point size,
                ' so repeated resizes do not compound.
                Ctrl.Font = New System.Drawing.Font(Ctrl.Font.Name, yswap * .FontSize, Ctrl.Font.Style, Ctrl.Font.Unit)
                On Error GoTo 0
            End With
            i = i + 1
        Next Ctrl
	End Sub
	
	''' <summary>
	''' Fires on every size change, including the ClientSize set during load.
	''' </summary>
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		'MAKE THE FORM RESPONSIVE TO USER REDIMS
		ResizeControls()
	End Sub
	
	Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub

    ' ESTE ES EL TIMBRADOR MENSUAL

    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click

        Dim periodicidad As String
        Dim shhora As String
        Dim shora As String


        'CONTROL DE USUARIOS

        Dim peri As String

        ' The first value of MCIA.TXT is the suffix appended to every lock and marker file name
        ' below.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, peri)
        FileClose(1)
        Dim pprr As Double
        ' Until the duro712 marker is created, any run-time error lands on the "another user"
        ' message; later ones show their own and remove the marker.
        On Error GoTo 11111

        Dim CADF As New String(" ", 5)


        CADF = "Error"
        ' Five rounds of writing the five-character record into errorred and errorred1, deleting
        ' the first and renaming the second over it; if any open, delete or rename fails,
        ' execution jumps to 11111.
        For pprr = 1 To 5

            FileOpen(1, La400.Text + "errorred" + peri + ".txt", OpenMode.Random,
               OpenAccess.Default, OpenShare.Default, RecordLength:=5)
            FilePut(1, CADF, 1, True)
            FileClose(1)


            FileOpen(1, La400.Text + "errorred1" + peri + ".txt", OpenMode.Random,
             OpenAccess.Default, OpenShare.Default, RecordLength:=5)
            FilePut(1, CADF, 1, True)
            FileClose(1)


            Kill(La400.Text + "errorred" + peri + ".txt")
            Rename(La400.Text + "errorred1" + peri + ".txt", La400.Text + "errorred" + peri + ".txt")

        Next
        ' Closes every file still open by number.
        FileClose()

        GoTo 1
11111:     'SI YA HAY OTRO USUARIO EN ESTE CENTRO DE COSTOS
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")

        GoTo 11112
1:

        While Dir(La400.Text + "duro712" + peri + ".txt") <> ""

        End While
        FileOpen(1, La400.Text + "duro712" + peri + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here a failure shows its message, closes all files and removes the marker at 11113.
        On Error GoTo 11113

        ' Combo texts are DDMMYY, so the last four characters are MMYY: 010324 and 310324 both
        ' give 0324 and pass.
        If Strings.Right(Combo1.Text, 4) = Strings.Right(Combo2.Text, 4) Then
        Else
            Dim decisionmes As String
            decisionmes = (MsgBox("¡¡ESTA MEZCLANDO VARIOS MESES. PARA TIMBRAR MENSUALMENTE LA FECHA INICIAL Y LA FINAL DEBEN TENER EL MISMO MES Y AÑO¡¡", MsgBoxStyle.OKCancel))
            ' MsgBox returns 1 for OK, so OK continues with the mixed months and Cancel removes the
            ' marker and skips to the end.
            If decisionmes = 1 Then GoTo 10

            Kill(La400.Text + "duro712" + peri + ".txt") : GoTo 20

        End If
10:

        

        ' A False result from recibos removes the marker and leaves before any RECORD file is
        ' written.
        If Not recibos() Then Kill(La400.Text + "duro712" + peri + ".txt") : Exit Sub


        'PARA REALIZAR EL TIMBRADOR MENSUAL Y CATORCENAL

        shhora = "00"
        ' Taking the left two characters of "00  " gives "00", so RECORD2 and RECORD3 both receive
        ' 00.
        periodicidad = Strings.Left(shhora + "  ", 2)

        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, shhora)
        FileClose()


        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, periodicidad)
        FileClose()


        FileOpen(1, CurDir() & "\RECORD12.TXT", OpenMode.Output)
        ' Rewrites both dates as YYMMDD on one line: 010324 and 310324 become 240301240331.
        PrintLine(1, Strings.Right(Combo1.Text, 2) + Mid(Combo1.Text, 3, 2) + Strings.Left(Combo1.Text, 2) + Strings.Right(Combo2.Text, 2) + Mid(Combo2.Text, 3, 2) + Strings.Left(Combo2.Text, 2))
        FileClose()



        ' The marker is removed before duro51 opens, so the dialog runs without the marker in
        ' place.
        If Dir(La400.Text + "duro712" + peri + ".txt") <> "" Then Kill(La400.Text + "duro712" + peri + ".txt")
        ' duro51 is shown modally and closed once it returns.
        duro51.ShowDialog()
        duro51.Close()

20:
11112:
        ' Labels 20 and 11112 both end here, so the cancel and lock-failure paths leave without
        ' writing any RECORD file.
        Exit Sub
11113:
        ' Error handler for everything after the marker exists; the Dir check keeps Kill from
        ' raising when the marker is already gone.
        MsgBox(Err.Description)
        FileClose()
        If Dir(La400.Text + "duro712" + peri + ".txt") <> "" Then Kill(La400.Text + "duro712" + peri + ".txt")
    End Sub


    ''' <summary>
    ''' Sets the base folder, records the layout with SaveSizes, then resizes and centers the form.
    ''' SaveSizes must run before ClientSize changes so the saved sizes are the ones the ratios are
    ''' taken from.
    ''' </summary>
    Private Sub duro100_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim peri As String
        'CONTROL DE USUARIOS
        ' PARA VER SI EXIXSTE PATH5
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, peri)
        FileClose()
        ' La400.Text is joined directly to file names here and in Command8_Click, so PATH5.TXT
        ' must hold a folder path ending in a separator.
        La400.Text = peri

        Dim DESPL As Double
        Dim DESPW As Double
        Dim y As Double
        Dim x As Double

        Me.AutoSize = True
        SaveSizes()
        ' SIZE.TXT holds a height factor then a width factor, applied to the outer form size:
        ' Height 300 with factor 1.2 gives a client height of 360.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, y)

        Input(1, x)

        FileClose(1)
        DESPL = (Me.Height * y)
        DESPW = (Me.Width * x)

        ' Changing ClientSize raises Resize, which runs ResizeControls against the sizes just
        ' saved.
        Me.ClientSize = New System.Drawing.Size(DESPW, DESPL)

        ' Centers on the primary screen: a 1080-pixel screen and a 400-pixel form give a top of
        ' 340.
        DESPL = ((Screen.PrimaryScreen.Bounds.Height) / 2) - (Me.Height / 2)
        DESPW = (CInt(Screen.PrimaryScreen.Bounds.Width) / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(DESPW, DESPL)
        Me.AutoSize = False

    End Sub

    ''' <summary>
    ''' Second Load handler: colors the controls, fills the date combos for the year from the FEDIA
    ''' file and disables Text2 when GRUPO.TXT holds 0.
    ''' </summary>
    Private Sub duro100_load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim peri As String
        'CONTROL DE USUARIOS
        ' PARA VER SI EXIXSTE PATH5
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, peri)
        FileClose()
        La400.Text = peri
        'DEFINICION DE LA BARRA DE PROGRESO


        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        Dim RNG As Double
        Dim MESA As Double
        Dim ANO As Double
        Dim LETRA As Double

        'INICIO DEL COLOR
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)

        Dim A1 As Double
        Dim A2 As Double
        Dim A3 As Double
        Dim A4 As Double


        ' COLOR.TXT holds eight numbers read in this order; the first colors the form, the fourth
        ' and fifth the labels' back and fore colors, the sixth and seventh those of the text and
        ' combo boxes.
        Input(1, A1)
        Input(1, A2)
        Input(1, A3)
        Input(1, RNG)
        Input(1, MESA)
        Input(1, ANO)
        Input(1, LETRA)
        Input(1, A4)
        FileClose(1)
        ' FromOle turns each stored OLE color number into a Color.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(A1)

        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(RNG)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(MESA)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(RNG)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(MESA)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(RNG)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(MESA)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(RNG)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(MESA)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(RNG)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(MESA)

        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(RNG)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(MESA)

        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(ANO)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(LETRA)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(ANO)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(LETRA)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(ANO)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(LETRA)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(ANO)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(LETRA)
        Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(ANO)
        Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(LETRA)
        'FIN DEL Color


        Combo1.Items.Clear()
        Combo2.Items.Clear()
        Combo3.Items.Clear()
        Dim fechahoy As Double

        Dim ARCHIVO2 As String
        Dim MESCAR1 As String

        ' MCIA.TXT names the FEDIA file whose first value ends in the two-digit year used for
        ' every combo item.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, ARCHIVO2)
        FileClose(1)


        FileOpen(1, La400.Text + "FEDIA" + ARCHIVO2 + ".TXT", OpenMode.Input)
        Input(1, MESCAR1)

        FileClose(1)


        ' Combo1 gets the first day of each month as DDMMYY, January at index 0.
        Combo1.Items.Add("0101" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0102" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0103" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0104" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0105" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0106" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0107" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0108" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0109" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0110" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0111" + Strings.Right(MESCAR1, 2))
        Combo1.Items.Add("0112" + Strings.Right(MESCAR1, 2))

        ' DateString starts with the current month as MM, so the loop stops on that month's index:
        ' in March it stops at 2 and selects 0103 plus the year.
        For fechahoy = 0 To (Combo1.Items.Count - 1) Step 1
            If Mid(Combo1.Items(fechahoy), 3, 2) = Strings.Left(DateString, 2) Then
                Exit For
            End If
        Next
        Combo1.Text = Combo1.Items(fechahoy)
        'FIN DE FECHA HOY


        Combo2.Items.Add("3101" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("2902" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3103" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3004" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3105" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3006" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3107" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3108" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3009" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3110" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3011" + Strings.Right(MESCAR1, 2))
        Combo2.Items.Add("3112" + Strings.Right(MESCAR1, 2))
        ' Combo2 holds each month's last day in the same DDMMYY form and index order, so this loop
        ' lands on the same index as the one for Combo1.
        For fechahoy = 0 To (Combo2.Items.Count - 1) Step 1
            If Mid(Combo2.Items(fechahoy), 3, 2) = Strings.Left(DateString, 2) Then
                Exit For
            End If
        Next

        Combo2.Text = Combo2.Items(fechahoy)

        Combo3.Items.Add("ENERO      " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("FEBRERO    " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("MARZO      " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("ABRIL      " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("MAYO       " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("JUNIO      " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("JULIO      " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("AGOSTO     " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("SEPTIEMBRE " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("OCTUBRE    " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("NOVIEMBRE  " + Strings.Right(MESCAR1, 2))
        Combo3.Items.Add("DICIEMBRE  " + Strings.Right(MESCAR1, 2))
        ' Reuses the index from the Combo2 loop, which matches the month names' order.
        Combo3.Text = Combo3.Items(fechahoy)

        Dim grupo As Double

        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)

        Input(1, grupo)

        FileClose(1)

        If grupo = 0 Then

            Text2.Enabled = False

        End If

        Combo1.Focus()

    End Sub

End Class
