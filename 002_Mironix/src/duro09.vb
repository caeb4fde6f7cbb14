' Edits one company's department catalogue. Each department is a 150-character fixed-width record
' in a random-access master file kept in ascending order of columns 4–5. The two Load handlers
' take a folder prefix from PATH5.TXT and size, centre and colour the form from SIZE.TXT and
' COLOR.TXT; in change mode they binary-search the master for the department named in RECORD1.TXT
' and fill the fields. Command1 either rewrites that master record in place or, after checking the
' master and a pending DEPTO file for duplicates, appends a new record to the pending file.
' Button1 saves the entry, claims the company through marker files, sorts the pending records in
' memory and merges them with the master into a GRABA file that then replaces the master.
' SaveSizes must run before any resize is handled so that ResizeControls can scale every top-level
' control from the saved layout.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro09
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Design-time geometry and font size of one control, captured by SaveSizes and read back by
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
	''' Indexed from 1 in Me.Controls order, and element 0 is never filled; it stays Nothing until
	''' SaveSizes runs, which ResizeControls checks.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	''' <summary>
	''' Client-area size when SaveSizes ran; these are the divisors of both scale ratios.
	''' </summary>
	Private m_FormWid As Single
	Private m_FormHgt As Single

	Private Sub SaveSizes()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control

		' ReDim to Count gives Count+1 slots, so indexes 1..Count line up with the counter below.
		' Me.Controls holds only the form's direct children, so controls inside containers are not
		' recorded.
		ReDim m_ControlPositions(Me.Controls.Count)
		i = 1
		For Each ctl In Me.Controls
			' Save the control's size and position.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height
				.FontSize = ctl.Font.SizeInPoints
				On error GoTo 0
			End With
			On Error GoTo 0
			i = i + 1
		Next ctl
		' Save the form's size.
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub

	''' <summary>
	''' Controls are matched to saved entries purely by their position in Me.Controls, so adding,
	''' removing or reordering controls after SaveSizes misaligns them. Sizes are always scaled from
	''' the saved values, not the current ones, so repeated resizes do not compound. Example: a
	''' saved client width of 600, a saved Left of 100 and a new width of 900 give a ratio of 1.5
	''' and a Left of 150.
	''' </summary>
	Private Sub ResizeControls()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		Dim xLeft As Single
		Dim ytop As Single
		Dim xWid As Single
		Dim yHgt As Single

		Dim xx_ratio As Single
		Dim yy_ratio As Single
		Dim ctl_lft As Single
		Dim ctl_top As Single
		Dim ctl_wid As Single
		Dim ctl_hgt As Single
		Dim fontsize As Single

		' A minimised form's client area would scale every control toward zero.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
		If m_ControlPositions Is Nothing Then Exit Sub

		' Get the form's current size.
		xx_ratio = Me.ClientRectangle.Width / m_FormWid
		yy_ratio = Me.ClientRectangle.Height / m_FormHgt

		i = 1
		For Each ctl In Me.Controls
			' Get the control's current position and size.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				xLeft = .Left_Renamed
				ytop = .Top_Renamed
				xWid = .Width_Renamed
				yHgt = .Height_Renamed
				fontsize = .FontSize
				On error GoTo 0
			End With
			On Error GoTo 0

			' Scale the control's position and size.
			ctl_lft = xx_ratio * xLeft
			ctl_top = yy_ratio * ytop
			ctl_wid = xx_ratio * xWid
			ctl_hgt = yy_ratio * yHgt

			' Move and size the control.
			ctl.Left = ctl_lft
			ctl.Top = ctl_top
			ctl.Width = ctl_wid

			' Special case for ComboBoxes.
			If TypeOf ctl Is System.Windows.Forms.ComboBox Then
			Else
				ctl.Height = ctl_hgt
			End If

			' Scale the font.

			ctl.Font = New System.Drawing.Font(ctl.Font.Name, yy_ratio * fontsize, ctl.Font.Style, ctl.Font.Unit)

			On Error GoTo 0
			i = i + 1
		Next ctl
	End Sub
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControls()
	End Sub

	''' <summary>
	''' PATH5.TXT in the working folder holds the folder prefix that La400 carries to every other
	''' method. File names are built by plain concatenation, so the prefix needs its trailing
	''' separator.
	''' </summary>
	Private Sub duro09_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim La As String
		Dim lala As Double
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, La)
		FileClose()
		La400.Text = La


		Me.AutoSize = True
		' Sizes are saved before ClientSize changes below, so the Resize it raises scales the
		' controls from the designed layout.
		SaveSizes()
		' SIZE.TXT holds two factors: the first multiplies the outer Height and the second the
		' Width, and the products become the client size. Example: Height 400, Width 600 and
		' factors 1.5 and 1.2 give a client area of 720 by 600.
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Dim wid As Double
		Input(1, wid)
		Dim ancho As Double
		Input(1, ancho)
		FileClose(1)

		lala = Me.Height * wid
		ancho = Me.Width * ancho

		Me.ClientSize = New System.Drawing.Size(ancho, lala)
		' Centres the resized form on the primary screen: the top is half the screen height minus
		' half the form height.
		lala = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
		ancho = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)

		Me.Location = New System.Drawing.Point(ancho, lala)
		Me.AutoSize = False
	End Sub
	Private Sub duro09_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim nombre As Double
		Dim fechita As String
		Dim La As String
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, La)
		FileClose()
		La400.Text = La
		ProgressBar1.Dock = DockStyle.Bottom
		ProgressBar1.Visible = False
		' COLOR.TXT holds OLE colour numbers read in order. h1 paints the form and option buttons,
		' h4 and b1 paint label back and fore colours, and b2 and b3 paint text box back and fore
		' colours.
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Dim h1 As Double
		Input(1, h1)
		Dim h2 As Double
		Input(1, h2)
		Dim h3 As Double
		Input(1, h3)
		Dim h4 As Double
		Input(1, h4)
		Dim b1 As Double
		Input(1, b1)
		Dim b2 As Double
		Input(1, b2)
		Dim b3 As Double
		Input(1, b3)
		Dim b4 As Double
		Input(1, b4)
		FileClose(1)
		Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))
		Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))
		Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))
		Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))
		Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))
		Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label8.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label10.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label11.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label12.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label13.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label17.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label17.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label18.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label18.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))

		Label19.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h4))
		Label19.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b1))


		Text1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(b2))
		Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b3))
		Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(b2))
		Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b3))
		Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(b2))
		Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b3))
		Text4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(b2))
		Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(b3))

		Option1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))

		RadioButton1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))
		RadioButton2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))

		Option2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))
		Option3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))
		Option11.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))
		Option12.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))
		Option13.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(h1))



		Dim c1 As String
		Dim une As String
		Dim x1 As Double
		Dim dato1 As String
		Dim g1 As Double
		Dim Record As String = New String(Chr(32), 150)

		' A GRUPO.TXT value of "0" leaves Text3 and Text4 as designed and blanks Label3 and
		' Label4; any other value enables both fields.
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, fechita)
		FileClose(1)
		' RECORD1.TXT holds "0" for adding departments; otherwise it holds the two-character
		' department number to change. In change mode Text1 is disabled, so that key cannot be
		' edited.
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
		Input(1, dato1)
		FileClose(1)
		If dato1 = "0" Then Label6.Text = "   A L T A S   " Else Label6.Text = " C A M B I O S "
		If dato1 <> "0" Then Text1.Enabled = False Else Text1.Enabled = True : Text1.Focus()
		Text2.Enabled = True
		If fechita = "0" Then
		Else
			Text3.Enabled = True
			Text4.Enabled = True
		End If
		If fechita = "0" Then Label3.Text = ""
		If fechita = "0" Then Label4.Text = ""
		' MCIA.TXT gives the company suffix appended to the DEPTO and MSTDEP file names.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, une)
		FileClose(1)
		' Random mode creates the file if it is absent; an empty one is deleted again, while
		' pending entries left by another session are kept for its merge.
		FileOpen(1, La400.Text & "DEPTO" & une & ".TXT", OpenMode.Random, , , 150)
		Dim pendientes As Double = LOF(1) / 150
		FileClose()
		If pendientes = 0 Then Kill(La400.Text & "DEPTO" & une & ".TXT")

		FileOpen(1, La400.Text & "MSTDEP" & une & ".TXT", OpenMode.Random, , , 150)
		' c1 keeps the key being searched for; dato1 and fechita are reused as scratch inside the
		' search.
		c1 = dato1
		If dato1 = "0" Then
		Else
			GoTo bus100
		End If
		Text1.Text = ""
		Text2.Text = ""
		Text3.Text = ""
		Text4.Text = ""
		Option1.Checked = False
		Option3.Checked = False
		Option2.Checked = False
		Option11.Checked = False
		Option12.Checked = False
		Option13.Checked = False
		RadioButton1.Checked = False
		RadioButton2.Checked = False
		GoTo bus102
bus100:
		' Binary search on columns 4–5: x1 starts at the last record and lol is the step, halved
		' on each probe and added or subtracted with rounding. With 8 records and a search for
		' "03": probe 8 ("07") → 4 ("05") → 2 ("02") → 3, found. Keys compare as strings, so
		' numeric order needs zero-padded two-digit keys.
		x1 = LOF(1) / 150
		Dim lol As Double = x1
bus101:
		' Clamping to 1 covers a probe that rounds below the first record. An empty file clamps to
		' 1 and then fails the end check, so it counts as not found.
		If x1 < 1 Then x1 = 1
		If x1 > LOF(1) / 150 Then
			nombre = 1
			GoTo BUS9
		End If
		FileGet(1, Record, x1, True)
		If lol < 0.01 Then
			nombre = 1
			GoTo BUS9
		End If
		lol = lol / 2
		fechita = Mid(Record, 4, 2)
		dato1 = Mid(Record, 4, 2)
		If fechita > c1 Then
			x1 = Int(x1 - lol + 0.5)
		ElseIf fechita < c1 Then
			x1 = Int(x1 + lol + 0.5)
		Else
			GoTo bus96
		End If
		GoTo bus101
bus96:
		x1 = x1
		g1 = x1
BUS9:
		' nombre = 1 means not found; it is reset here so the flag does not carry over.
		If nombre = 1 Then
			nombre = 0
			MsgBox("No hay Departamento seleccionado.")
		Else
			' Record layout: columns 4–5 department, 6–7 group, 12–51 name, 82–91 and 134–150 the
			' two pieces of Text4, and 131 the payroll-period code.
			Text1.Text = Mid(Record, 4, 2)
			Text2.Text = Mid(Record, 12, 40)
			Text3.Text = Mid(Record, 6, 2)
			Text4.Text = Mid(Record, 82, 10) & Mid(Record, 134, 17)
			' une is reused for the period code; digits 0–7 each check one option, in the same
			' mapping Command1 writes.
			une = Mid(Record, 131, 1)
			If une = "0" Then Option1.Checked = True
			If une = "1" Then Option3.Checked = True
			If une = "2" Then Option2.Checked = True
			If une = "3" Then Option11.Checked = True
			If une = "4" Then Option12.Checked = True
			If une = "5" Then Option13.Checked = True
			If une = "6" Then RadioButton1.Checked = True
			If une = "7" Then RadioButton2.Checked = True
			Text2.Focus()
			GoTo bus98
		End If
bus102:
		Text1.Focus()
bus98:
		' Closes every open file, including the master, on both paths.
		FileClose()
	End Sub
	''' <summary>
	''' In add mode it appends to the pending file and keeps the form open for the next entry; in
	''' change mode it overwrites the master record and closes the form.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Dim c5 As Double
		Dim une As String
		Dim c1 As Double
		Dim Record As String
		Dim respont As String
		Dim c2 As Double
		Dim c3 As Double
		Dim respon As String
		Dim grupon As String
		Dim grupo As String
		Dim depto As String
		Dim clave As String
		Dim respons As String
		Dim relleno1 As String
		Dim relleno2 As String
		Dim dato1 As String
		Dim fechita As String
		Dim r As Double
		Dim s As Double
		If Len(Text1.Text) = 0 Or Text1.Text = "0" Or Text1.Text = "00" Then
			MsgBox("El numero de Departamento es Necesario")
			Text1.Text = ""
			Text1.Focus()
			Exit Sub
		End If

		' Maps the period choice to a code character (column 131) and a two-digit value (columns
		' 132–133). The first checked option in this order wins; with none checked, it stops.
		If Option1.Checked = True Then
			respons = "0"
			respon = "06"
		ElseIf RadioButton1.Checked = True Then
			respons = "6"
			respon = "07"
		ElseIf RadioButton2.Checked = True Then
			respons = "7"
			respon = "05"
		ElseIf Option3.Checked = True Then
			respons = "1"
			respon = "15"
		ElseIf Option2.Checked = True Then
			respons = "2"
			respon = "15"
		ElseIf Option11.Checked = True Then
			respons = "3"
			respon = "15"
		ElseIf Option12.Checked = True Then
			respons = "4"
			respon = "06"
		ElseIf Option13.Checked = True Then
			respons = "5"
			respon = "15"
		Else
			respons = " "
			MsgBox("Favor de elegir el Periodo de la Nomina")
			Exit Sub
		End If
		If Len(Text1.Text) = 0 Then
			MsgBox("El numero de Departamento es Necesario")
			Text1.Focus()
		ElseIf Len(Text2.Text) = 0 Then
			MsgBox("El Nombre del Departamento es Necesario")
			Text2.Focus()

		ElseIf Text1.Text = "  " Then
			MsgBox("El numero del Departamento es Necesario")
			Text1.Focus()
		ElseIf Text1.Text = "00" Then
			MsgBox("El numero del Departamento es Necesario")
			Text1.Focus()
		Else
			Dim t As Double
			Dim Record1 As String = New String(Chr(32), 150)
			Dim Record2 As String = New String(Chr(32), 150)
			FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)


			Input(1, respont)


			FileClose(1)
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, une)
			FileClose(1)
			FileOpen(2, La400.Text & "DEPTO" & une & ".TXT", OpenMode.Random, , , 150)
			Dim SearchKey2 As Double = LOF(2) / 150 + 1.0#
			FileOpen(1, La400.Text & "MSTDEP" & une & ".TXT", OpenMode.Random, , , 150)
			Dim SearchKey1 As String
			' In add mode the key is Text1 zero-padded to two characters ("5" → "05"); in change
			' mode it is the number from RECORD1.TXT.
			If respont = "0" Then
				SearchKey1 = Strings.Right("00" & Text1.Text, 2)
			Else
				SearchKey1 = respont
			End If
			Dim y1 As Double
			' Same search as in Load: c3 = 1 means the key is not in the master; otherwise c2 is
			' the record found.
			y1 = LOF(1) / 150
			t = y1
bus10:
			If y1 < 1 Then y1 = 1
			If y1 > LOF(1) / 150 Then
				c3 = 1
				GoTo bus11
			End If
			FileGet(1, Record1, y1, True)
			If t < 0.01 Then
				c3 = 1
				GoTo bus11
			End If
			t = t / 2
			dato1 = Mid(Record1, 4, 2)
			fechita = Mid(Record1, 4, 2)
			If dato1 > SearchKey1 Then
				y1 = Int(y1 - t + 0.5)
			ElseIf dato1 < SearchKey1 Then
				y1 = Int(y1 + t + 0.5)
			Else
				GoTo bus12
			End If
			GoTo bus10
bus12:
			y1 = y1
			c2 = y1
bus11:
			Dim w1 As Double
			w1 = 1
			c1 = 0
' Linear scan, because the pending file is unsorted; c1 = 1 means the key is not pending yet.
bus2:
			If w1 > LOF(2) / 150 Then
				c1 = 1
				GoTo bus3
			End If
			FileGet(2, Record2, w1, True)
			If Mid(Record2, 4, 2) = SearchKey1 Then
				c1 = 0
				GoTo bus3
			End If
			w1 = w1 + 1
			GoTo bus2
bus3:
			' Adding is refused when the key exists in the master or in the pending file; changing
			' requires the key to exist in the master.
			If respont = "0" Then
			Else
				GoTo bus4
			End If
			If c3 = 1 Then
				c3 = 0
			Else
				MsgBox("El Departamento ya existe.")
				Text1.Focus()
				Text1.SelectionStart = 0
				Text1.SelectionLength = Len(Text1.Text)
				GoTo bus5
			End If
			If c1 = 1 Then
				c1 = 0
				GoTo bus8
			Else
				MsgBox("El Departamento ya existe.")
				Text1.Focus()
				Text1.SelectionStart = 0
				Text1.SelectionLength = Len(Text1.Text)
				GoTo bus5
			End If
bus4:
			If c3 = 1 Then
				c3 = 0
				MsgBox("No hay Departamento seleccionado.")

				GoTo bus5
			End If
bus8:
			depto = Strings.Right("00" & Text1.Text, 2)
			clave = Strings.Left(Text2.Text & Space(40), 40)
			grupon = Strings.Right("00" & Text3.Text, 2)
			grupo = Strings.Left(Text4.Text & Space(27), 27)
			relleno1 = Space(30)
			relleno2 = Space(39)


			If Option1.Checked = True Then
				respons = "0"
				respon = "06"
			ElseIf RadioButton1.Checked = True Then
				respons = "6"
				respon = "07"
			ElseIf RadioButton2.Checked = True Then
				respons = "7"
				respon = "05"
			ElseIf Option3.Checked = True Then
				respons = "1"
				respon = "15"
			ElseIf Option2.Checked = True Then
				respons = "2"
				respon = "15"
			ElseIf Option11.Checked = True Then
				respons = "3"
				respon = "15"
			ElseIf Option12.Checked = True Then
				respons = "4"
				respon = "06"
			ElseIf Option13.Checked = True Then
				respons = "5"
				respon = "15"
			Else
				respons = " "
				MsgBox("Favor de elegir Tipo de Nomina")
				GoTo bus5
			End If

			' The record is exactly 150 characters: "000", department, group, "0000", 40-character
			' name, 30 spaces, the first 10 characters of Text4, 39 spaces, period code, period
			' value, and the last 17 characters of Text4.
			Record1 = "000" & depto & grupon & "0000" & clave & relleno1 & Strings.Left(grupo, 10) & relleno2 & respons & respon & Strings.Right(grupo, 17)

			If respont = "0" Then
			Else
				GoTo bus9
			End If
			' New departments go to the end of the pending file, not the master; Button1 merges
			' them in key order.
			FilePut(2, Record1, LOF(2) / 150 + 1.0#, True)
			Text1.Text = ""
			Text2.Text = ""
			Text3.Text = ""
			Text4.Text = ""
			Text1.Focus()

			GoTo bus5
bus9:
			' Rewrites the master record in place at the position the search found.
			FilePut(1, Record1, c2, True)
' Every path that opened files ends here, and FileClose without arguments closes them all.
bus5:
			FileClose()
			If respont = "0" Then
			Else
				Me.Close()
			End If
		End If
	End Sub
	''' <summary>
	''' Enter moves to the name field; a space becomes character 0 and is marked handled, so it
	''' never reaches the box.
	''' </summary>
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Text2.Focus()
		If KeyAscii = 32 then KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Enter moves to Text3 when it is enabled, otherwise to Command1.
	''' </summary>
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If Text3.Enabled = True Then
			If KeyAscii = 13 Then Text3.Focus() : GoTo reaser
			GoTo reaser
		Else
			If KeyAscii = 13 Then Command1.Focus()
		End If
reaser:
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text4.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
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
	''' Same Enter handling as Text4; this method has no Handles clause.
	''' </summary>
	Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs)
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
	''' Saves the current entry through Command1, claims the company, merges the pending records
	''' into the master and closes the form.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		Dim respont As String
		Dim primero As Double
		Dim regMayor As String
		Dim posMayor As Double
		Dim regMenor As String
		Dim posMenor As Double
		Dim llave As String
		Dim fin As Double
		Dim totalReg As Double
		Dim fecha2 As String
		Dim llave2 As String
		Dim temp2 As String
		Dim temp1 As String
		Dim idx As Double
		Dim ultimo As Double
		Dim depto As String
		Dim fecha As String
		Dim maxLlave As String
		Dim minLlave As String
		Dim cambios As Double
		Dim regMaestro As Double
		Dim regSalida As Double
		Dim aux As Double
		Dim regLeido As Double
		Dim q11 As Double
		Dim r11 As String
		Dim n11 As String
		Dim dato22 As Double
		Dim regArreglo As Double
		Dim renglones As Double
		Dim inicio As Double
		Dim t1 As Double
		Dim u1 As Double
		Dim v1 As Double
		Dim w1 As Double
		Dim x11 As Double
		Dim y11 As Double
		Dim z11 As Double
		Dim b1 As Double
		Dim v12arch As String
		Dim w12arch As String
		Dim dato8 As String
		Dim respons As String
		Dim respon As String
		Dim bloqueo As String
		Dim intento As Double
		Dim marcado As Boolean
		' An empty department number skips the save and goes straight to the lock steps and the
		' merge.
		If Len(Text1.Text) = 0 Then GoTo 12
		If Option1.Checked = True Then
			respons = "0"
			respon = "06"
		ElseIf RadioButton1.Checked = True Then
			respons = "6"
			respon = "07"
		ElseIf RadioButton2.Checked = True Then
			respons = "7"
			respon = "05"
		ElseIf Option3.Checked = True Then
			respons = "1"
			respon = "15"
		ElseIf Option2.Checked = True Then
			respons = "2"
			respon = "15"
		ElseIf Option11.Checked = True Then
			respons = "3"
			respon = "15"
		ElseIf Option12.Checked = True Then
			respons = "4"
			respon = "06"
		ElseIf Option13.Checked = True Then
			respons = "5"
			respon = "15"
		Else
			respons = " "
			respon = "06"
			MsgBox("Favor de elegir el Periodo de la Nomina")
			GoTo 4000
		End If
10:
		If Len(Text2.Text) = 0 Then
			MsgBox("El Nombre del Departamento es Necesario")
			Text2.Focus()
			GoTo 4000
		End If
		Command1_Click(Command1, New System.EventArgs())
12:
		' From here on, respont holds the company suffix from MCIA.TXT, not the RECORD1 value.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, respont)
		FileClose(1)


		' From here on, any file error jumps to 11111. Five rounds rewrite errorred<suffix>.txt
		' through a second file and a rename, and any failure is reported as another user holding
		' the company.
		On Error GoTo 11111
		bloqueo = New String(Chr(32), 5)
		bloqueo = "Error"
		intento = 1
bus1112:
		FileOpen(1, La400.Text & "errorred" & respont & ".txt", OpenMode.Random, , , 5)
		FilePut(1, bloqueo, 1, True)
		FileClose(1)
		FileOpen(1, La400.Text & "errorred1" & respont & ".txt", OpenMode.Random, , , 5)
		FilePut(1, bloqueo, 1, True)
		FileClose(1)
		Kill(La400.Text & "errorred" & respont & ".txt")
		Rename(La400.Text & "errorred1" & respont & ".txt", La400.Text & "errorred" & respont & ".txt")

		' intento starts at 1, so the loop leaves after the fifth round, when it reaches 6.
		intento = intento + 1
		If intento > 5 Then
			GoTo bus1111
		End If
		GoTo bus1112

bus1111:
		FileClose()
		GoTo 1
11111:
		' marcado becomes True only once this session has created the duro09 marker, so an error
		' before that never deletes another session's marker.
		FileClose()
		If marcado AndAlso Dir(La400.Text & "duro09" & respont & ".txt") <> "" Then
			Kill(La400.Text & "duro09" & respont & ".txt")
		End If
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		GoTo 11112
1:
		' Re-checks without pause until no duro09 marker exists, then writes one as this session's
		' claim; it is removed at 2530 or 11111.
		If Dir(La400.Text & "duro09" & respont & ".txt") <> "" Then GoTo 1
		FileOpen(1, La400.Text & "duro09" & respont & ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		marcado = True
11:
1750:
1770:
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, respont)
		FileClose(1)
		' DEPTO holds the pending additions, GRABA receives the merge output, and MSTDEP is the
		' master that GRABA replaces.
		dato8 = "DEPTO" & respont & ".TXT"
		w12arch = "GRABA" & respont & ".TXT"
1790:
		v12arch = "MSTDEP" & respont & ".TXT"
1800:
		b1 = 1
		z11 = 1
		y11 = 1
		x11 = 1
1840:
		w1 = 1
		v1 = 2
		u1 = 3
		t1 = 3
		inicio = 1
		renglones = 1
		regArreglo = 1
		dato22 = 1

		n11 = "###,###,###"
		r11 = "######"
1850:
		q11 = 6
		Dim RecordT As New String(Chr(32), 150)
		Dim ssh As New String(Chr(32), 150)
		Dim DELIMPIA1 As New String(Chr(32), 150)
1860:
		v1 = v1 - w1 + 1
1870:
		FileOpen(1, La400.Text & dato8, OpenMode.Random, , , 150)
		regLeido = 1
		aux = 1
		regSalida = 1
		regMaestro = 1
		cambios = 1
		totalReg = totalReg + 1
		' An empty pending file leaves nothing to merge, and control falls through to cleanup.
		If LOF(1) / 150 = 0 Then
		Else
			ProgressBar1.Minimum = 0
			ProgressBar1.Maximum = LOF(1) / 150
			ProgressBar1.Visible = True
1880:
			minLlave = "ZZZZZZZZ"
			maxLlave = "00000000"
1890:
			FileOpen(2, La400.Text & v12arch, OpenMode.Random, , , 150)
			FileOpen(3, La400.Text & w12arch, OpenMode.Random, , , 150)
1930:
			totalReg = LOF(1) / 150
			' Pending records plus their sort keys go in indexes 1..1000, so at most 1000 fit.
			Dim Datos(1000) As String
			totalReg = totalReg + 1
1940:
			If LOF(1) / 150 = 0 Then
				FileClose()
			Else
1950:
				' Once every pending record is loaded, totalReg becomes one past the last filled
				' index and fin is set.
				If regLeido > LOF(1) / 150 Then
					totalReg = renglones
					fin = 1
					GoTo 2070
				End If
1960:
				FileGet(1, RecordT, regLeido, True)
1970:
				If renglones = totalReg Then GoTo 2070
1980:
				' The sort key is columns 1–5 plus columns 6–11 with their three pairs reversed
				' ("ABCDEF" → "EFCDAB"). A Command1 record starting "000DD" and "GG0000" gives
				' "000DD0000GG". The 150-character record follows at character 12.
				fecha = Mid(RecordT, 6, 6)
				fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
1990:
				depto = Mid(RecordT, 1, 5)
2000:
				Datos(renglones) = depto & fecha & RecordT
2010:
2020:
				renglones = renglones + 1
2040:
				ProgressBar1.Value = regLeido
				regLeido = regLeido + 1
				GoTo 1950
2070:
				ultimo = renglones - 1
2080:
				' Double-ended selection sort on the first 11 characters. Each pass finds the
				' smallest and largest keys between inicio and ultimo, moves them to the ends and
				' narrows the range. The sentinels start above and below any digit key.
				For idx = inicio To ultimo
2090:
					llave = Strings.Left(Datos(idx), 11)
2100:
					If llave < minLlave Then
						minLlave = llave
						posMenor = idx
						regMenor = Datos(idx)
					End If
2110:
					If llave > maxLlave Then
						maxLlave = llave
						posMayor = idx
						regMayor = Datos(idx)
					End If
2120:
				Next idx
2130:
				If inicio > ultimo Then GoTo 2200
2140:
				' When the largest key sits at inicio, swapping the smallest there would move it
				' away from posMayor, so the smallest waits for the next pass and inicio stays
				' put.
				If posMayor = inicio Then
				Else
2150:
					temp1 = Datos(inicio)
					Datos(inicio) = regMenor
					Datos(posMenor) = temp1
					cambios = cambios + 1
					inicio = inicio + 1
				End If
2160:
				temp2 = Datos(ultimo)
				Datos(ultimo) = regMayor
				Datos(posMayor) = temp2
				cambios = cambios + 1
				ultimo = ultimo - 1
2170:
				minLlave = "ZZZZZZZZ"
				maxLlave = "00000000"
2180:
				GoTo 2080
2200:
				' Merges master records (file 2, regMaestro) with the sorted pending records
				' (regArreglo) into GRABA (file 3, regSalida) in key order. It ends when the
				' master is exhausted and regArreglo reaches totalReg.
				ProgressBar1.Minimum = 0
				ProgressBar1.Maximum = LOF(1) / 150 + LOF(2) / 150
				ProgressBar1.Visible = True
				If regMaestro > LOF(2) / 150 And regArreglo = totalReg Then GoTo 2480
2210:
				' Past the end of the master only pending records remain, and label 2410 writes
				' them one by one.
				If regMaestro > LOF(2) / 150 Then
					llave2 = "99999999"
					GoTo 2410
				End If
2220:
				FileGet(2, ssh, regMaestro, True)
2240:
				If regMaestro > LOF(2) / 150 And regArreglo = totalReg Then GoTo 2480
2250:
				If regMaestro > LOF(2) / 150 Then
					llave2 = "99999999"
					GoTo 2410
				End If
2260:
				llave2 = Mid(ssh, 1, 5)
2270:
				If llave2 = "9999" And regArreglo = totalReg Then GoTo 2480
2280:
				If llave2 = "9999" Then
					llave2 = "99999999"
					GoTo 2410
				End If
2290:
				' Once every pending record is written, the rest of the master is copied
				' unchanged.
				If regArreglo = totalReg Then
					llave = "ZZZZZZZZ"
					GoTo 2400
				End If
2310:
				fecha2 = Mid(ssh, 6, 6)
				fecha2 = Strings.Right(fecha2, 2) & Mid(fecha2, 3, 2) & Strings.Left(fecha2, 2)
2320:
				llave2 = llave2 & fecha2
2330:
				' On the first comparison llave still holds a value from the sort, so the
				' comparison is skipped and the first pending key is loaded.
				If primero = 0 Then
					primero = 1
					GoTo 2350
				End If
2340:
				If llave2 < llave Then GoTo 2400
2350:
				If regArreglo = totalReg Then
					llave = "ZZZZZZZZ"
					GoTo 2400
				End If
2360:
				llave = Strings.Left(Datos(regArreglo), 11)
2380:
				' The smaller key is written first; on equal keys the master record goes before
				' the pending one. After a pending record, control returns to 2240 without
				' rereading, so the same master record meets the next pending key.
				If llave2 > llave Then GoTo 2410
2390:
				GoTo 2420
2400:
				DELIMPIA1 = LSet(ssh, Len(DELIMPIA1))
				ProgressBar1.Value = regSalida
				FilePut(3, DELIMPIA1, regSalida, True)
				regSalida = regSalida + 1
				GoTo 2440
2410:
				' Right(…, 150) strips the 11-character sort key, and LSet pads or cuts the record
				' to 150 characters.
				DELIMPIA1 = LSet(Strings.Right(Datos(regArreglo), 150), Len(DELIMPIA1))
				regArreglo = regArreglo + 1
				ProgressBar1.Value = regSalida
				FilePut(3, DELIMPIA1, regSalida, True)
				regSalida = regSalida + 1
				GoTo 2240
2420:
				DELIMPIA1 = LSet(ssh, Len(DELIMPIA1))
				ProgressBar1.Value = regSalida
				FilePut(3, DELIMPIA1, regSalida, True)
				regSalida = regSalida + 1
2440:
				regMaestro = regMaestro + 1
				GoTo 2200
2480:
				If fin = 1 Then
				Else
2490:
					inicio = 1
					regMaestro = 1
					regSalida = 1
					renglones = 1
					regArreglo = 1
					minLlave = "ZZZZZZZZ"
					maxLlave = "00000000"
					GoTo 2010
				End If
2500:
				' Only after a full merge is the master replaced by GRABA and the pending file
				' deleted.
				FileClose()
				Kill(La400.Text & v12arch)
				Rename(La400.Text & w12arch, La400.Text & v12arch)
				Kill(La400.Text & dato8)
			End If
		End If
2530:
		' Normal end: closes everything and removes this session's marker.
		FileClose()
		ProgressBar1.Visible = False
		If Dir(La400.Text & "duro09" & respont & ".txt") <> "" Then
			Kill(La400.Text & "duro09" & respont & ".txt")
		End If
11112:
		' Label 4000 below skips this, so a validation failure leaves the form open for
		' correction.
		Me.Close()
4000:
	End Sub

	Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged

	End Sub
End Class
