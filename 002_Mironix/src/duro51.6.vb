' Lets the user preview and then print a document for the selected list entry, or for no entry
' when nothing is selected. The entry's key goes into REG1, the RC1 and FIKU counters are zeroed,
' and pages are drawn by imprimir2 through a shared prtDoc2/prtSettings pair. Marker values are
' written to RECORD8.TXT and RECORD1.TXT, and duro63 opens last.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro51
	Inherits System.Windows.Forms.Form

	Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
		Me.Close()
	End Sub

	Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
		Dim opcion As Single
		TopMost = False
		' Overwrites RECORD8.TXT in the current directory with 0 before any printing.
		FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		Dim INDICE As Double
		Dim PRESS1 As New PrintPreviewDialog
		With List1
			' With no selection INDICE is -1, so REG1 is cleared below; otherwise REG1 takes the
			' item's last four characters, e.g. "Item 0042" gives "0042".
			INDICE = .SelectedIndex
			If .SelectedIndex > -1 Then
				INDICE = .SelectedIndex
				REG1 = Strings.Right(List1.Items.Item(INDICE), 4)
			End If
		End With
		If INDICE < 0 Then
			REG1 = ""
		End If
		If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings
		' The handler is attached only when the document is created, so repeat clicks never
		' register imprimir2 twice.
		If prtDoc2 Is Nothing Then
			prtDoc2 = New DocumentoImpresion
			AddHandler prtDoc2.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf imprimir2)
		End If
		' Zeroed before the preview renders, so each run starts fresh.
		RC1 = 0
		FIKU = 0
		prtDoc2.PrinterSettings = prtSettings
		PRESS1.Document = prtDoc2
		PRESS1.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		PRESS1.WindowState = System.Windows.Forms.FormWindowState.Maximized
		PRESS1.PrintPreviewControl.Zoom = 1
		PRESS1.Text = "Previo de Impresion"
		PRESS1.ShowDialog()
		Dim PRESS2 As New System.Windows.Forms.PrintDialog
		If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings
		If opcion = 1 Then GoTo Mida
		With PRESS2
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
			' Cancel jumps to FIN, skipping the real print but still running cleanup and the steps
			' after it.
			If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then prtSettings = .PrinterSettings Else GoTo FIN
			If prtDoc2 Is Nothing Then
				prtDoc2 = New DocumentoImpresion
				AddHandler prtDoc2.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf imprimir2)
			End If
			FileClose(7)
			' Zeroed again because the preview pass already advanced these counters.
			RC1 = 0
			FIKU = 0
			prtDoc2.PrinterSettings = prtSettings
			PRESS1.Document = prtDoc2
			If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings
			prtDoc2.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
			prtDoc2.Print()
		End With
Mida:
FIN:
		PRESS1.Dispose()
		FileClose(7)
		' Writes 8 to RECORD1.TXT, then opens duro63 modally.
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 8)
		FileClose(1)
		duro63.ShowDialog()
		duro63.Close()
	End Sub
End Class
