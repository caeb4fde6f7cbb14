' A form that rescales its controls with the window, colors them from saved files, fills default
' entry values, and previews and then prints a document. At load it reads a folder path from
' PATH5.TXT in the current directory, and the later files are opened under that folder. SaveSizes
' must record the layout before the client size changes, because every later Resize rescales from
' that saved layout. The print button resets the shared print fields, shows a preview, asks for a
' printer and prints, and the form closes whether the user prints or cancels.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing.PrintDocument
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Printing.PrinterSettings
Partial Public Class duro19
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents Text3 As System.Windows.Forms.TextBox
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents La400 As System.Windows.Forms.Label
#End Region
	Dim prtSettings As System.Drawing.Printing.PrinterSettings
	Dim prtDoc As System.Drawing.Printing.PrintDocument
	Dim R As Single
	Dim HO As Single
	Dim REC As Single
	Dim TOT As Double
	Dim TOT2 As Double
	''' <summary>
	''' One slot per control plus an unused slot 0; slot i holds the geometry and font size of the
	''' i-th control in Controls order.
	''' </summary>
	Dim m_ControlPositions() As ControlPositionType
	''' <summary>
	''' Client size at the time SaveSizes ran, used as the denominator for the scaling ratios.
	''' </summary>
	Dim m_FormWid As Single
	Dim m_FormHgt As Single
	''' <summary>
	''' Takes a snapshot of every control's bounds and font size, which ResizeControls scales from.
	''' It must run again if controls are added, because both loops pair controls with slots by
	''' position only.
	''' </summary>
	Private Sub SaveSizes()
		
		'Allocate.
		ReDim m_ControlPositions(Me.Controls.Count)
		
		Dim i As Short
		
		i = 1
		Dim ctl As System.Windows.Forms.Control
		For	Each ctl In  Me.Controls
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
		Next ctl
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	''' <summary>
	''' Scales each control from its saved geometry by the ratio of the current client size to the
	''' saved one. For example, a saved width of 400 and a current width of 600 give a ratio of 1.5,
	''' so Left 20 becomes 30.
	''' </summary>
	Private Sub ResizeControls()
		'Don't bother after the user minimizes.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		
		Dim wid_ratio As Single
		Dim hgt_ratio As Single
		
		wid_ratio = Me.ClientRectangle.Width / m_FormWid
		hgt_ratio = Me.ClientRectangle.Height / m_FormHgt
		
		Dim i As Short
		
		i = 1
		Dim ctl As System.Windows.Forms.Control
		For	Each ctl In  Me.Controls
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				ctl.Left = wid_ratio * .Left_Renamed
				ctl.Top = hgt_ratio * .Top_Renamed
				ctl.Width = wid_ratio * .Width_Renamed
				' ComboBox height follows its font, so only the font scaling changes it.
				If (TypeOf ctl Is System.Windows.Forms.ComboBox) = False Then ctl.Height = hgt_ratio * .Height_Renamed
				' The font follows the height ratio only, so an 8 pt font in a window 1.25 times
				' taller becomes 10 pt.
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
	End Sub
	
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		ResizeControls()
	End Sub
	
	Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
		
		ShellandWait("CALC.EXE", 0)
		
	End Sub
	
	Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
		' Shows duro12 modally, then closes it once the dialog returns.
		duro12.ShowDialog()
		duro12.Close()
	End Sub
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Me.Close()
	End Sub
	
	Private Sub duro19_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim PATH As String
		' The first field of PATH5.TXT is a folder prefix that SIZE.TXT and COLOR.TXT are appended
		' to directly, so it must end with a separator.
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, PATH)
		FileClose()
		
		La400.Text = PATH
		
		AutoSize = True
		' This must run before ClientSize is set below, because that change raises Resize and
		' scales the controls against this snapshot.
		SaveSizes()
		
		Dim h, w As Double
		Dim hFactor, wFactor As Double
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Input(1, hFactor)
		Input(1, wFactor)
		FileClose(1)
		' SIZE.TXT holds the height factor and then the width factor. A form height of 400 with a
		' factor of 1.5 gives a client height of 600.
		h = (Me.Height * hFactor)
		w = (Me.Width * wFactor)
		ClientSize = New System.Drawing.Size(w, h)
		' Centers the form on the primary screen. On a screen 1080 high, a form 600 high gets Top
		' 240.
		h = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
		w = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
		Location = New Point(w, h)
		AutoSize = False
	End Sub
	Private Sub duro19_load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'esto va adentro de un compartiame
		Dim PATH As String
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Input(1, PATH)
		FileClose()
		
		La400.Text = PATH
		ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
		
		ProgressBar1.Visible = False
		
		'DE AQUI
		
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		
		Dim c1, c2, d1, d2, v1, v2, l1, l2 As Double
		
		' COLOR.TXT holds eight values in this order. Only l2, v1, d2, d1 and c2 are applied, as
		' OLE color integers.
		Input(1, l2)
		Input(1, l1)
		Input(1, v2)
		Input(1, v1)
		Input(1, d2)
		Input(1, d1)
		Input(1, c2)
		Input(1, c1)
		
		FileClose(1)
		BackColor = ColorTranslator.FromOle(l2)
		Label1.BackColor = ColorTranslator.FromOle(v1)
		Label1.ForeColor = ColorTranslator.FromOle(d2)
		Label2.BackColor = ColorTranslator.FromOle(v1)
		Label2.ForeColor = ColorTranslator.FromOle(d2)
		Label3.BackColor = ColorTranslator.FromOle(v1)
		Label3.ForeColor = ColorTranslator.FromOle(d2)
		Label4.BackColor = ColorTranslator.FromOle(v1)
		Label4.ForeColor = ColorTranslator.FromOle(d2)
		Label15.BackColor = ColorTranslator.FromOle(v1)
		Label15.ForeColor = ColorTranslator.FromOle(d2)
		Text1.BackColor = ColorTranslator.FromOle(d1)
		Text1.ForeColor = ColorTranslator.FromOle(c2)
		Text2.BackColor = ColorTranslator.FromOle(d1)
		Text2.ForeColor = ColorTranslator.FromOle(c2)
		Text3.BackColor = ColorTranslator.FromOle(d1)
		Text3.ForeColor = ColorTranslator.FromOle(c2)
		Text4.BackColor = ColorTranslator.FromOle(d1)
		Text4.ForeColor = ColorTranslator.FromOle(c2)
		
		'esto hasta aqui
		Combo1.Items.Clear()
		
		' DateString has the form MM-dd-yyyy, so this builds ddMMyy from the day, the month and
		' the last two digits of the year.
		Text1.Text = Mid(DateString, 4, 2) & VB.Left(DateString, 2) & VB.Right(DateString, 2)
		Text3.Text = "15"
		Text1.Focus()
		
		Combo1.Items.Add("S")
		Combo1.Items.Add("N")
		' Items(1) is "N", so the combo starts on N.
		Combo1.Text = Combo1.Items(1)
		Text1.Focus()
		
	End Sub
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		Dim Dialog As New System.Windows.Forms.PrintDialog
		If prtSettings Is Nothing Then
			prtSettings = New System.Drawing.Printing.PrinterSettings
		End If
		' -- Debe copiar los valores para no perderlos.
		
		' Aqui crea el objeto printdoc. (no depende de ADO)
		If prtDoc Is Nothing Then
			' The document and its PrintPage handler are created once and reused, so RUTINA is
			' never attached twice.
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf RUTINA
		End If
		' -- Aqui inicializamos el objeto prtDoc.
		
		R = 0
		' These fields are zeroed before the preview and again before the real print, because each
		' pass raises PrintPage from the first page.
		HO = 0
		REC = 0
		TOT = 0
		TOT2 = 0
		prtDoc.PrinterSettings = prtSettings
		Dim dlgPreview As PrintPreviewDialog
		dlgPreview = New PrintPreviewDialog
		dlgPreview.Document = Me.prtDoc
		dlgPreview.StartPosition = FormStartPosition.CenterScreen
		dlgPreview.WindowState = FormWindowState.Maximized
		'Define the PrintPreviewControl Zoom
		dlgPreview.PrintPreviewControl.Zoom = 1
		'Assign some text in the PrintPreviewDialog dialog
		dlgPreview.Text = "Previo de Impresion"
		dlgPreview.ShowDialog()
		
		If prtSettings Is Nothing Then
			prtSettings = New System.Drawing.Printing.PrinterSettings
		End If
		
		With Dialog
			.AllowPrintToFile = False
			.AllowSelection = False
			.AllowSomePages = True
			' The page range 1 to 999 is set on the settings before the dialog receives them, so
			' the dialog opens with that range.
			prtSettings.MinimumPage = 1
			prtSettings.MaximumPage = 999
			prtSettings.FromPage = 1
			prtSettings.ToPage = 999
			.PrintToFile = False
			.ShowHelp = False
			.ShowNetwork = True
			.PrinterSettings = prtSettings
			'aqui llamamos el cuadro de dialogo
			If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
				prtSettings = .PrinterSettings
			Else
				' Cancel skips printing but still reaches the Close below.
				GoTo cancel_Click
			End If
		End With
		
		
		' Aqui crea el objeto printdoc. (no depende de ADO)
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf RUTINA
		End If
		' -- Aqui inicializamos el objeto prtDoc.
		
		R = 0
		HO = 0
		REC = 0
		TOT = 0
		TOT2 = 0
		prtDoc.PrinterSettings = prtSettings
		dlgPreview.Document = Me.prtDoc
		If prtSettings Is Nothing Then
			prtSettings = New System.Drawing.Printing.PrinterSettings
		End If
		
		prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
		prtDoc.Print()
cancel_Click: 
		Me.Close()
	End Sub
End Class
