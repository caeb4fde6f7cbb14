' Drives a print run from this form. Command2 writes a 1 to RECORD1.TXT in the current directory,
' runs imprimir1, writes a 2, then shows a preview and a print dialog for the shared prtDoc, whose
' pages come from imprimir, and repeats that sequence before sending the real print. Before each
' pass the same group of shared fields is set back to its starting values, so each pass starts
' from the same state. On load, two handlers read a base folder from PATH5.TXT, scale and centre
' the form from SIZE.TXT, colour the controls from COLOR.TXT and fill date combos for a year taken
' from a FEDIA file. Enter and the arrow keys move focus along a fixed chain of fields, and the
' three date fields must pass FECHAS before focus moves on.
Option Strict Off
Option Explicit On
Partial Public Class duro33
	Inherits System.Windows.Forms.Form

	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Label17.Text = ""
		Label18.Text = ""
		Label19.Text = ""
		' Each write replaces the whole content of RECORD1.TXT, so only the value written last is
		' in the file during the pass that follows: 1 before the imprimir1 passes and 2 before the
		' preview and print passes.
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		' When TextBox1 and TextBox2 are both positive and Text1 is zero, the first imprimir1 pass
		' is skipped and the labels are only cleared again; any other mix runs it. For example,
		' TextBox1 "5", TextBox2 "3" and an empty Text1 give 5>0, 3>0 and 0=0, so the pass is
		' skipped.
		If Val(TextBox1.Text) > 0 And Val(TextBox2.Text) > 0 And Val(Text1.Text) = 0 Then
			Label17.Text = ""
			Label18.Text = ""
			Label19.Text = ""
		Else
			' TRA1 is not reset here; it is reset only before the preview and print passes.
			RC5 = 1
			HO1 = 0
			BUR = 1
			TDOT1 = 0
			TIMM1 = 0
			TUTIL1 = 0
			' A False result ends the click with RECORD1.TXT still holding 1 and no preview shown.
			If Not imprimir1() Then Exit Sub
		End If
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 2)
		FileClose(1)
		' Created before the preview so that the cancel path at salir1 can dispose it.
		Dim prtDiag As PrintDialog
		prtDiag = New PrintDialog()
		' prtSettings and prtDoc are form fields kept between clicks. imprimir is attached to
		' PrintPage only when prtDoc is first created, so repeated clicks do not attach it twice.
		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings()
		End If
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf imprimir
		End If
		RC5 = 1
		HO1 = 0
		BUR = 1
		TRA1 = 0
		TDOT1 = 0
		TIMM1 = 0
		TUTIL1 = 0
		' The preview draws each page by calling imprimir on prtDoc, with RECORD1.TXT holding 2.
		prtDoc.PrinterSettings = prtSettings
		Dim PrtPreviewDlg As PrintPreviewDialog
		PrtPreviewDlg = New PrintPreviewDialog()
		PrtPreviewDlg.Document = prtDoc
		PrtPreviewDlg.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		PrtPreviewDlg.WindowState = System.Windows.Forms.FormWindowState.Maximized
		PrtPreviewDlg.PrintPreviewControl.Zoom = 1
		PrtPreviewDlg.Text = "Previo de Impresion"
		PrtPreviewDlg.ShowDialog()
		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings
		End If
		With prtDiag
			.AllowPrintToFile = False
			.AllowSelection = False
			.AllowSomePages = True
			' The page range 1 to 999 is set on prtSettings, and the dialog then uses those
			' settings, so the user can pick any pages in that range.
			prtSettings.MinimumPage = 1
			prtSettings.MaximumPage = 999
			prtSettings.FromPage = 1
			prtSettings.ToPage = 999
			.PrintToFile = False
			.ShowHelp = False
			.ShowNetwork = True
			.PrinterSettings = prtSettings
			' OK keeps the dialog's settings for the real print. Cancel jumps to salir1, which
			' skips the second pass and the print but still disposes both dialogs and closes the
			' form.
			If .ShowDialog = DialogResult.OK Then
				prtSettings = .PrinterSettings
			Else
				GoTo salir1
			End If
		End With
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf imprimir
		End If
		' The whole pass sequence runs again for the printer: 1 and imprimir1, then 2 and the
		' PrintPage pass.
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		RC5 = 1
		HO1 = 0
		BUR = 1
		TDOT1 = 0
		TIMM1 = 0
		TUTIL1 = 0
		' As before, a False result returns at once and leaves the form open.
		If Not imprimir1() Then Exit Sub
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 2)
		FileClose(1)
		RC5 = 1
		HO1 = 0
		BUR = 1
		TRA1 = 0
		TDOT1 = 0
		TIMM1 = 0
		TUTIL1 = 0
		' Applies the printer chosen in the dialog before printing.
		prtDoc.PrinterSettings = prtSettings
		PrtPreviewDlg.Document = prtDoc
		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings()
		End If
		prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
		' Print raises PrintPage into imprimir again and again until that handler reports no more
		' pages.
		prtDoc.Print()
salir1:
		' Both the printed path and the cancel path reach this point, and the form closes after
		' either.
		PrtPreviewDlg.Dispose()
		prtDiag.Dispose()
		Me.Close()
	End Sub

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub

	Private Sub Command40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command40.Click
		Dim ParmReloj2 As String = "CALC.EXE"
		ShellandWait(ParmReloj2, 0)
	End Sub

	' The list is the imprimir1 pass of Command2 (RECORD1 1). Its print follows a first pass, so a second pass here
	' shares out the cents the first left over (Label17 to Label19), and the list shows the amounts printed.
	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
		Dim pasada As Integer
		Label17.Text = ""
		Label18.Text = ""
		Label19.Text = ""
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		' Runs two passes with the same reset before each. RECORD1.TXT stays at 1 the whole time,
		' and the result of imprimir1 is not checked, so a False first pass does not stop the
		' second.
		For pasada = 1 To 2
			RC5 = 1
			HO1 = 0
			BUR = 1
			TDOT1 = 0
			TIMM1 = 0
			TUTIL1 = 0
			imprimir1()
		Next
	End Sub

	Private Sub COMMAND5_Click()

	End Sub

	Private Sub duro33_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim X, Y As Double
		Dim RUTA As String
		' PATH5.TXT in the current directory holds the base folder. Other files are named by
		' appending to that text directly, so the stored path must end with a separator. FileClose
		' with no argument closes every open file.
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, RUTA)
		FileClose()
		La400.Text = RUTA
		AutoSize = True
		SaveSizes()
		' SIZE.TXT holds two factors, height first and then width, which multiply the form's
		' current outer size. For example, Height 600 and a factor of 1.25 give a client height of
		' 750.
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Input(1, Y)
		Input(1, X)
		FileClose(1)
		Y = Me.Height * Y
		X = Me.Width * X
		Me.ClientSize = New System.Drawing.Size(CInt(X), CInt(Y))
		' X and Y swap roles here: X becomes the top offset and Y the left offset. Each is half
		' the primary screen's bounds minus half the form; a 1080-high screen and a 750-high form
		' give a top of 540 - 375 = 165.
		X = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
		Y = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
		Me.Location = New Point(CInt(Y), CInt(X))
		AutoSize = False
	End Sub


	''' <summary>
	''' A second handler for the same Load event. It reads PATH5.TXT again itself instead of relying
	''' on the La400 value set by the first handler.
	''' </summary>
	Private Sub duro33_load1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim RUTA As String
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, RUTA)
		FileClose()
		La400.Text = RUTA
		ProgressBar1.Dock = DockStyle.Bottom
		ProgressBar1.Visible = False
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Dim Y As Double, FEDIA As String, AA, BB, CC, DD, EE, FF, GG, HH As Double, BB5 As String
		' Values are read in the order HH down to AA. HH colours the form, GG and FF the list, EE
		' and DD the labels, and CC and BB the text boxes and combos, all converted from OLE
		' colour numbers.
		Input(1, HH)
		Input(1, GG)
		Input(1, FF)
		Input(1, EE)
		Input(1, DD)
		Input(1, CC)
		Input(1, BB)
		Input(1, AA)
		FileClose(1)
		Me.BackColor = System.Drawing.ColorTranslator.FromOle(HH)
		List1.BackColor = System.Drawing.ColorTranslator.FromOle(GG)
		List1.ForeColor = System.Drawing.ColorTranslator.FromOle(FF)
		Label1.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label2.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label3.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label4.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label5.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label6.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		label7.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		label7.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label9.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label10.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label11.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label12.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Label13.BackColor = System.Drawing.ColorTranslator.FromOle(EE)
		Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(DD)
		Text1.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Combo4.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Combo4.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Combo5.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Combo5.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Combo6.BackColor = System.Drawing.ColorTranslator.FromOle(CC)
		Combo6.ForeColor = System.Drawing.ColorTranslator.FromOle(BB)
		Combo1.Items.Clear()
		Combo2.Items.Clear()
		Combo3.Items.Clear()
		Combo4.Items.Clear()
		Combo5.Items.Clear()
		Combo6.Items.Clear()
		' MCIA.TXT in the current directory gives the suffix that chooses which FEDIA file in the
		' base folder is read.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, BB5)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & BB5 & ".TXT", OpenMode.Input)
		Input(1, FEDIA)
		FileClose(1)
		' Takes the last two characters of FEDIA as a number and subtracts one. Str puts a space
		' before a non-negative number, which the next line removes, and then the result is padded
		' to two digits. Traces: "24" gives 23, " 23", "23"; "01" gives 0, " 0", "0", "00"; "00"
		' gives -1, "-1", "1", "01".
		Y = Val(Microsoft.VisualBasic.Right(FEDIA, 2))
		Y = Y - 1
		FEDIA = Str(Y)
		FEDIA = Microsoft.VisualBasic.Right(FEDIA, Len(FEDIA) - 1)
		FEDIA = Microsoft.VisualBasic.Right("00" & FEDIA, 2)
		' Combo1 lists the first day of each month of that year as ddMMyy, for example "010323"
		' for March when FEDIA is "23".
		Combo1.Items.Add("0101" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0102" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0103" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0104" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0105" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0106" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0107" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0108" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0109" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0110" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0111" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo1.Items.Add("0112" & Microsoft.VisualBasic.Right(FEDIA, 2))
		' DateString is MM-dd-yyyy, so its first two characters are today's month, which is
		' matched against characters 3 to 4 of each item. Every month from 01 to 12 has an item,
		' so the loop always exits with a valid index.
		For Y = 0 To Combo1.Items.Count - 1
			If Mid(Combo1.Items.Item(Y), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then Exit For
		Next Y
		Combo1.Text = Combo1.Items.Item(Y)
		' Combo2 lists the last day of each month in the same ddMMyy form.
		Combo2.Items.Add("3101" & Microsoft.VisualBasic.Right(FEDIA, 2))
		' February ends on the 29th when the two-digit year divides by 4: "24" gives "290224" and
		' "23" gives "280223", and "00" also counts as divisible.
		Combo2.Items.Add(IIf(Val(FEDIA) Mod 4 = 0, "2902", "2802") & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3103" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3004" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3105" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3006" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3107" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3108" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3009" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3110" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3011" & Microsoft.VisualBasic.Right(FEDIA, 2))
		Combo2.Items.Add("3112" & Microsoft.VisualBasic.Right(FEDIA, 2))
		For Y = 0 To Combo2.Items.Count - 1
			If Mid(Combo2.Items.Item(Y), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then Exit For
		Next Y
		Combo2.Text = Combo2.Items.Item(Y)
		' These two lines replace the current-month picks made above, so the range defaults to the
		' whole year, from 01 January to 31 December.
		Combo1.Text = Combo1.Items.Item(0)
		Combo2.Text = Combo2.Items.Item(11)
		' Combo3 offers S or N and defaults to S; Combo4 to Combo6 offer 1 or 2 and default to 2.
		Combo3.Items.Add("S")
		Combo3.Items.Add("N")
		Combo3.Text = Combo3.Items.Item(0)
		Combo4.Items.Add("1")
		Combo4.Items.Add("2")
		Combo4.Text = Combo4.Items.Item(1)
		Combo5.Items.Add("1")
		Combo5.Items.Add("2")
		Combo5.Text = Combo5.Items.Item(1)
		Combo6.Items.Add("1")
		Combo6.Items.Add("2")
		Combo6.Text = Combo6.Items.Item(1)
		' Rearranges today's MM-dd-yyyy DateString into ddMMyy, so 03-15-2024 becomes "150324".
		Text2.Text = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Microsoft.VisualBasic.Right(DateString, 2)
		' Text3 gets the adjusted two-digit year from the FEDIA file, not the current year.
		Text3.Text = FEDIA
		Text1.Focus()
	End Sub

	Private Sub Text1_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		' Enter moves focus along the chain Text1, Text2, Text3, Combo1, Combo2, Combo4, Combo5,
		' Combo6, Command1, and Combo3 is not on it. KeyAscii is never changed, so every key goes
		' through as typed and only a null character is marked handled.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Text2.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub


	Private Sub Text2_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim MODIFICADOR As Double
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case 13
				Dim FECHA As String = Text2.Text
				' FECHAS gets the typed text and MODIFICADOR. Only a result of 0 moves focus on;
				' any other value shows the message and keeps focus on this field.
				FECHAS(FECHA, MODIFICADOR)
				If MODIFICADOR = 0 Then
					Text3.Focus()
				Else
					MsgBox("La fecha de la Nomina esta incorrecta")
					Text2.Focus()
				End If

		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text3_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Combo1.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub COMBO4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Combo5.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
		Dim MODIFICADOR As Double
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case 13
				Dim FECHA As String = Combo1.Text
				' The same check as the payroll date, applied to the start date in Combo1.
				FECHAS(FECHA, MODIFICADOR)
				If MODIFICADOR = 0 Then
					Combo2.Focus()
				Else
					MsgBox("La fecha Inicial esta incorrecta")
					Combo1.Focus()
				End If
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
		Dim MODIFICADOR As Double
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case 13
				Dim FECHA As String = Combo2.Text
				' The same check, applied to the end date in Combo2.
				FECHAS(FECHA, MODIFICADOR)
				If MODIFICADOR = 0 Then
					Combo4.Focus()
				Else
					MsgBox("La fecha Final esta incorrecta")
					Combo2.Focus()
				End If

		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub COMBO5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo5.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Combo6.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub COMBO6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo6.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then Command1.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	Private Sub Text1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
		' Key codes 38 and 40 are the Up and Down arrows. Up moves to the previous field and Down
		' to the next, selecting all its text so that typing replaces it. Text1 is first in the
		' chain, so Up keeps focus on it.
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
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


	Private Sub Text2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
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

	Private Sub Text3_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		If KeyCode = 40 Then
			' Down from Text3 goes to Combo1, the same order that Enter follows.
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
	End Sub

	Private Sub COMBO4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
		If KeyCode = 40 Then
			Combo5.Focus()
			Combo5.SelectionStart = 0
			Combo5.SelectionLength = Len(Combo5.Text)
		End If
	End Sub

	Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If

		If KeyCode = 40 Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
	End Sub

	Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
		If KeyCode = 40 Then
			Combo4.Focus()
			Combo4.SelectionStart = 0
			Combo4.SelectionLength = Len(Combo4.Text)
		End If
	End Sub

	Private Sub COMBO5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo5.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Combo4.Focus()
			Combo4.SelectionStart = 0
			Combo4.SelectionLength = Len(Combo4.Text)
		End If
		If KeyCode = 40 Then
			Combo6.Focus()
			Combo6.SelectionStart = 0
			Combo6.SelectionLength = Len(Combo6.Text)
		End If
	End Sub

	Private Sub COMBO6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo6.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Combo5.Focus()
			Combo5.SelectionStart = 0
			Combo5.SelectionLength = Len(Combo5.Text)
		End If
		If KeyCode = 40 Then
			' Combo6 is last in the arrow chain, so Down keeps focus on it and selects its text
			' again.
			Combo6.Focus()
			Combo6.SelectionStart = 0
			Combo6.SelectionLength = Len(Combo6.Text)
		End If
	End Sub
End Class
