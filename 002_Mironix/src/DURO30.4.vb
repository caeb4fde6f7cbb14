' A report form that collects a department code and a date range, then previews and prints through
' the shared print objects prtDoc and prtSettings, whose PrintPage event is handled by imprimir.
' Two Load handlers read configuration files. PATH5.TXT gives the data-folder prefix kept in
' La400.Text, and every later data file name is appended to it. SIZE.TXT scales and centres the
' form, COLOR.TXT colours the controls, and a FEDIA file supplies the two-digit year for the date
' lists. Enter and the arrow keys move focus along Text2, Text3, Text4, Combo1, Combo2 and
' Command2. Enter on Text3 checks the code by binary search in an MSTDEP file, and Enter on each
' combo checks its date through FECHAS.
Option Explicit On
Partial Friend Class duro30
	Inherits System.Windows.Forms.Form
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		' Overwrites RECORD1.TXT in the working directory with a single line holding 2 before any
		' page is rendered.
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 2)
		FileClose(1)
		Dim PrintDialog1 As New PrintDialog
		' The settings and document are created once and then reused on later clicks. The
		' PrintPage handler is attached only when the document is first created, so imprimir never
		' gets wired twice.
		If prtSettings Is Nothing Then
			prtSettings = New System.Drawing.Printing.PrinterSettings
		End If
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf Me.imprimir
		End If
		' RC is reset to 0 here and again before the real print, so the preview pass and the print
		' pass start from the same value.
		RC = 0


		prtDoc.PrinterSettings = prtSettings
		Dim PrintPreviewDialog1 As New System.Windows.Forms.PrintPreviewDialog
		PrintPreviewDialog1.Document = prtDoc
		PrintPreviewDialog1.StartPosition = FormStartPosition.CenterScreen
		PrintPreviewDialog1.WindowState = FormWindowState.Maximized
		PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
		PrintPreviewDialog1.Text = "Previo de Impresion"

		'--- Mostramos la vista previa
		PrintPreviewDialog1.ShowDialog()
		If prtSettings Is Nothing Then
			prtSettings = New System.Drawing.Printing.PrinterSettings
		End If
		' The page range is preset to 1 through 999. The settings the user picks replace
		' prtSettings, so later clicks start from that choice.
		With PrintDialog1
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
			' Cancelling the dialog ends the click after the preview, and nothing is sent to the
			' printer.
			If .ShowDialog() = Windows.Forms.DialogResult.OK Then
				prtSettings = .PrinterSettings
			Else
				Exit Sub
			End If
		End With
    If prtDoc Is Nothing Then
      prtDoc = New DocumentoImpresion
      AddHandler prtDoc.PrintPage, AddressOf Me.imprimir
    End If
    RC = 0
    ' The document is given the settings just chosen in the dialog, so the real print uses that
    ' printer and page range rather than the ones used for the preview.
    prtDoc.PrinterSettings = prtSettings
    PrintPreviewDialog1.Document = prtDoc
    If prtSettings Is Nothing Then
      prtSettings = New System.Drawing.Printing.PrinterSettings
    End If
    prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
    ' Print raises PrintPage again, so imprimir renders every page a second time for the printer.
    prtDoc.Print()
  End Sub
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
    Me.Close()
	End Sub
	Private Sub Command4_Click()

	End Sub
	Private Sub Command40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command40.Click
		' The calculator is started by passing CALC.EXE to ShellandWait with 0.
		ShellandWait("CALC.EXE", 0)
	End Sub

	Private Sub duro30_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim sp As String
    ' Input reads only the first field of PATH5.TXT. That value becomes the prefix joined directly
    ' to file names such as SIZE.TXT, so it must already end with a path separator.
    FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
		Input(1, sp)
    FileClose()
    La400.Text = sp
    Me.AutoSize = True
    SaveSizes()
    Dim p As Double
    Dim ht As Double
    Dim wd As Double
    ' SIZE.TXT holds a height factor, then a width factor. Each multiplies the current outer size:
    ' for example, a Height of 400 with factor 1.5 gives a client height of 600.
    FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
    Input(1, ht)
    Input(1, wd)
    FileClose(1)
    p = (Me.Height * ht)
    wd = (Me.Width * wd)
    Me.ClientSize = New System.Drawing.Size(CInt(wd), CInt(p))

    ' Centres the resized form on the primary screen: for example, a screen 1080 high and a form
    ' 600 high give a top of 1080/2 - 600/2 = 240.
    p = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
    wd = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
    Me.Location = New Point(CInt(wd), CInt(p))

    Me.AutoSize = False
  End Sub
	Private Sub duro30_load1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim a As Double
		Dim sp, p1 As String
    FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
		Input(1, sp)
    FileClose()
    La400.Text = sp

		ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
		ProgressBar1.Visible = False
		
		Dim BackColor1, List1Forecolor1, ListBackColor1, Label1BackColor1, Label1Forecolor1, Text1BackColor1, Text1Forecolor1 As Double
		Dim Clase As Double
		' COLOR.TXT is read in a fixed order of eight numbers, and each is turned into a colour
		' with ColorTranslator.FromOle. All labels share one back and fore colour, and all text
		' boxes and combos share another pair.
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Input(1, BackColor1)
		Input(1, List1Forecolor1)
		Input(1, ListBackColor1)
		Input(1, Label1BackColor1)
		Input(1, Label1Forecolor1)
		Input(1, Text1BackColor1)
		Input(1, Text1Forecolor1)
    Input(1, Clase)
    FileClose(1)
		BackColor = System.Drawing.ColorTranslator.FromOle(CInt(BackColor1))
		List1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(List1Forecolor1))
		List1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(ListBackColor1))
		Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
		Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))
    Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
    Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))
		Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
		Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))
		Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
    Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))
		Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
    Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))
		label7.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
    label7.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))
		Label8.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
    Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))
		Label9.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1BackColor1))
    Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Label1Forecolor1))

    Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1BackColor1))
    Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1Forecolor1))
    Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1BackColor1))
    Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1Forecolor1))
    Text4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1BackColor1))
    Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1Forecolor1))
    Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1BackColor1))
    Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1Forecolor1))
    Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1BackColor1))
    Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Text1Forecolor1))

    Combo1.Items.Clear()
		Combo2.Items.Clear()
		Dim v1 As String
		' MCIA.TXT supplies a code that picks which FEDIA file to read. Only the last two
		' characters of that file's first field are used, as the year.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, p1)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & p1 & ".TXT", OpenMode.Input)
		Input(1, v1)
		FileClose(1)
		' Items are day, month and two-digit year run together: with a year ending in 07, January
		' becomes 010107. Combo1 holds the first day of each month.
		Combo1.Items.Add("0101" & Strings.Right(v1, 2))
		Combo1.Items.Add("0102" & Strings.Right(v1, 2))
		Combo1.Items.Add("0103" & Strings.Right(v1, 2))
		Combo1.Items.Add("0104" & Strings.Right(v1, 2))
		Combo1.Items.Add("0105" & Strings.Right(v1, 2))
		Combo1.Items.Add("0106" & Strings.Right(v1, 2))
		Combo1.Items.Add("0107" & Strings.Right(v1, 2))
		Combo1.Items.Add("0108" & Strings.Right(v1, 2))
		Combo1.Items.Add("0109" & Strings.Right(v1, 2))
		Combo1.Items.Add("0110" & Strings.Right(v1, 2))
		Combo1.Items.Add("0111" & Strings.Right(v1, 2))
		Combo1.Items.Add("0112" & Strings.Right(v1, 2))
		Dim ap As Double
		For ap = 0 To Combo1.Items.Count - 1
			' DateString begins with the month digits, so this compares characters 3-4 of each
			' item with the current month. The loop stops on the first match, and ap then indexes
			' it.
			If Mid(CStr(Combo1.Items(CInt(ap))), 3, 2) = Strings.Left(DateString, 2) Then
				Exit For
			End If
		Next
		Combo1.Text = CStr(Combo1.Items(CInt(ap)))
		' Combo2 holds the last day of each month, in the same format. February is always given
		' day 29.
		Combo2.Items.Add("3101" & Strings.Right(v1, 2))
		Combo2.Items.Add("2902" & Strings.Right(v1, 2))
		Combo2.Items.Add("3103" & Strings.Right(v1, 2))
		Combo2.Items.Add("3004" & Strings.Right(v1, 2))
		Combo2.Items.Add("3105" & Strings.Right(v1, 2))
		Combo2.Items.Add("3006" & Strings.Right(v1, 2))
		Combo2.Items.Add("3107" & Strings.Right(v1, 2))
		Combo2.Items.Add("3108" & Strings.Right(v1, 2))
		Combo2.Items.Add("3009" & Strings.Right(v1, 2))
		Combo2.Items.Add("3110" & Strings.Right(v1, 2))
		Combo2.Items.Add("3011" & Strings.Right(v1, 2))
		Combo2.Items.Add("3112" & Strings.Right(v1, 2))
		For ap = 0 To Combo2.Items.Count - 1
			If Mid(CStr(Combo2.Items(CInt(ap))), 3, 2) = Strings.Left(DateString, 2) Then
				Exit For
			End If
		Next
		Combo2.Text = CStr(Combo2.Items(CInt(ap)))
		' These lines replace the month-based choices made above. The range therefore opens as the
		' first item of Combo1 through the twelfth item of Combo2, covering the whole year.
		Combo1.Text = CStr(Combo1.Items(0))
		Combo2.Text = CStr(Combo2.Items(11))
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, a)
		FileClose(1)
		' A zero in GRUPO.TXT disables Text2, so that field cannot be edited.
		If a = 0 Then
			Text2.Enabled = False
		End If
    Combo1.Focus()

  End Sub
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text3.Focus()
		End If
		' The character is passed through unchanged, so the key is never suppressed. Enter only
		' moves focus on to Text3.
		eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter validates the department code. The record is sought by its two-character key, and
		' focus goes to Text4 only when it is found.
		If KeyAscii = 13 Then
			Dim a, b, c As Double
			Dim a1, a2, v1, v2 As String
			Dim d As String = New String(CChar(" "), 150)
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, v1)
			FileClose(1)
			' File 3 is opened for random access in 150-byte records, and LOF/150 gives the record
			' count. The search relies on the records being sorted by characters 4-5.
			FileOpen(3, La400.Text & "MSTDEP" & v1 & ".TXT", OpenMode.Random, , , 150)
			' The typed code is zero-padded or truncated to two characters, so 5 becomes 05,
			' matching the key's width.
			a1 = Strings.Right("00" & Me.Text3.Text, 2)
			GoTo Inicio
Salida:
			If c = 1 Then
				c = 0
				MsgBox("El Departamento no existe.")
				Text3.Focus()
				GoTo Exitus
			End If
			Text4.Focus()
			GoTo Exitus
Inicio:
			' Binary search: a is the record probed, starting at the last one, and b is the step,
			' halved on each probe. For example, with 8 records and the key in record 3, the
			' probes run 8, 4, 2 and then 3.
			a = LOF(3) / 150
			b = a
top:

			' Rounding can step below record 1, so a is clamped there. Stepping past the last
			' record ends the search as not found.
			If (a < 1) Then
				a = 1
			End If
			If (a > ((LOF(3) / 150))) Then
				c = 1
        GoTo Salida
      End If
      FileGet(3, d, CLng(a), True)
      ' The step is checked before it is halved. Once it falls below 0.01, the search ends as not
      ' found. With a single record that does not match, this happens after about eight probes.
      If (b < 0.01) Then
        c = 1
        GoTo Salida
      End If
      b = b / 2
      v2 = Mid(d, 4, 2)
      a2 = Mid(d, 4, 2)

      ' The keys are compared as strings, so this order holds only because both sides are exactly
      ' two characters long.
      If (v2 > a1) Then
        a = Int(a - b + 0.5)
        GoTo top
      End If
      If ((v2 < a1)) Then
        a = Int(a + b + 0.5)
        GoTo top
      End If
      ' Falling through here means the key matched, and c is still 0, so Salida moves focus to
      ' Text4.
      GoTo Salida
Exitus:
    End If
		' FileClose with no argument closes every open file, including file 3 opened above. It
		' runs on every key press, whether or not a search took place.
		FileClose()
		eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      Combo1.Focus()
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      Dim k As Double
      ' FECHAS is given the combo text and sets k. A 0 lets focus move on, and any other value
      ' shows the error and keeps focus on the combo.
      FECHAS(CStr(Combo1.Text), k)
      If k = 0 Then
        Combo2.Focus()
      Else
        MsgBox("La fecha Inicial esta incorrecta")
        Combo1.Focus()
      End If
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      Dim k As Double
      ' The end date is checked the same way. A 0 moves focus to the print button.
      FECHAS(CStr(Combo2.Text), k)
      If k = 0 Then
        Command2.Focus()
      Else
        MsgBox("La fecha Final esta incorrecta")
        Combo2.Focus()
      End If
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up and Down move focus between fields and select the whole text of the target, so typing
		' replaces it.
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text2.Focus()
      Text2.SelectionStart = 0
      Text2.SelectionLength = Len(Text2.Text)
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
		Dim a As Double
		' GRUPO.TXT is read on every key release in Text3. Up and Down lead to Text2 and Text4
		' whether or not its value is 0.
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, a)
		FileClose(1)
    If a = 0 Then
      If KeyCode = System.Windows.Forms.Keys.Up Then
        Text2.Focus()
        Text2.SelectionStart = 0
        Text2.SelectionLength = Len(Text2.Text)
        Exit Sub
      End If
      If KeyCode = System.Windows.Forms.Keys.Down Then
        Text4.Focus()
        Text4.SelectionStart = 0
        Text4.SelectionLength = Len(Text4.Text)
        Exit Sub
      End If
    End If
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
      Combo1.Focus()
      Combo1.SelectionStart = 0
      Combo1.SelectionLength = Len(Combo1.Text)
    End If
  End Sub
  Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000
    If KeyCode = System.Windows.Forms.Keys.Up Then
      Text4.Focus()
      Text4.SelectionStart = 0
      Text4.SelectionLength = Len(Text4.Text)
    End If
    If KeyCode = System.Windows.Forms.Keys.Down Then
      Combo2.Focus()
      Combo2.SelectionStart = 0
      Combo2.SelectionLength = Len(Combo2.Text)
    End If
  End Sub
  Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000
    If KeyCode = System.Windows.Forms.Keys.Up Then
      Combo1.Focus()
      Combo1.SelectionStart = 0
      Combo1.SelectionLength = Len(Combo1.Text)
    End If
    ' Combo2 is the last field, so Down keeps focus on it and only reselects its text.
    If KeyCode = System.Windows.Forms.Keys.Down Then
      Combo2.Focus()
      Combo2.SelectionStart = 0
      Combo2.SelectionLength = Len(Combo2.Text)
    End If
  End Sub

End Class
