' Handles two buttons on the duro18 form, and both take the last four characters of the item
' selected in List1 as REG1, or an empty REG1 when nothing is selected. Command1 shows a print
' preview of the shared prtDoc and then prints it after the user confirms a print dialog, with
' pages drawn by imprimir1. Before each rendering it resets RC1 and FIKU, and it writes marker
' values to RECORD8.TXT and RECORD1.TXT around the job. Command22 clears column 499 in the
' 600-byte records of a payroll movement file, either for every worker or only for the selected
' one.
Partial Public Class duro18
	Inherits System.Windows.Forms.Form
	
	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
		Dim b As Single
		TopMost = False
		FIKU = 0
		' Writes 0 to RECORD8.TXT in the current directory before any printing happens.
		FileOpen(1, CurDir & "\RECORD8.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		Dim PrintPreviewDialog1 As PrintPreviewDialog = New PrintPreviewDialog()
		With List1
			Dim x As Double
			x = .SelectedIndex
			If .SelectedIndex > - 1 Then
				x = .SelectedIndex
				REG1 = Microsoft.VisualBasic.Right(List1.Items.Item(x), 4)
			End If
			If x < 0 Then REG1 = ""
		End With
		
		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings
		End If
		
		
		' The document is created once and reused, so the PrintPage handler is attached only once;
		' attaching it again would run imprimir1 twice for each page.
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf imprimir1
		End If
		
		
		' The counters are reset here for the preview and again before the real print, so each
		' rendering starts from the first page.
		RC1 = 0
		FIKU = 0
		prtDoc.PrinterSettings = prtSettings
		PrintPreviewDialog1.Document = prtDoc
		PrintPreviewDialog1.StartPosition = FormStartPosition.CenterScreen
		PrintPreviewDialog1.WindowState = FormWindowState.Maximized
		PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
		PrintPreviewDialog1.Text = "Previo de Impresion"
		PrintPreviewDialog1.ShowDialog()
		
		Dim prtDlg As PrintDialog
		prtDlg = New PrintDialog
		
		
		
		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings
		End If
		If b = 1 Then
			GoTo desecho1
		End If
		
		
		With prtDlg
			.AllowPrintToFile = False
			.AllowSelection = False
			.AllowSomePages = True
			' The print dialog offers the page range 1 to 999.
			prtSettings.MinimumPage = 1
			prtSettings.MaximumPage = 999
			prtSettings.FromPage = 1
			prtSettings.ToPage = 999
			.PrintToFile = False
			.ShowHelp = False
			.ShowNetwork = True
			
			.PrinterSettings = prtSettings
			
			If .ShowDialog = Windows.Forms.DialogResult.OK Then
				prtSettings = .PrinterSettings
			Else
				' Cancelling still reaches desecho1, which disposes the preview, writes 8 to
				' RECORD1.TXT and shows duro63.
				GoTo desecho1
			End If
			
		End With
		
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf imprimir1
			
		End If
		
		FileClose(7)
		
		RC1 = 0
		FIKU = 0
		
		prtDoc.PrinterSettings = prtSettings
		
		PrintPreviewDialog1.Document = prtDoc
		
		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings
		End If
		
		prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
		prtDoc.Print()
desecho1: 
		PrintPreviewDialog1.Dispose()
		FileClose(7)
		
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 8)
		FileClose(1)
		
		duro63.ShowDialog()
		duro63.Close()
		
	End Sub

	Private Sub Command22_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command22.Click
		Dim NUM1, REGIN5 As Object
		Dim mensa As String
		Dim NUNO As String
		Dim RES4 As String
		Dim REGIN3 As String = New String(CType(" ", Char), 600)

		With List1
			NUM1 = .SelectedIndex
			If .SelectedIndex > - 1 Then
				NUM1 = .SelectedIndex
				REG1 = Microsoft.VisualBasic.Right(List1.Items.Item(NUM1), 4)
				
			End If
			
		End With
		
		If NUM1 < 0 Then REG1 = ""
		
		
		Select Case REG1
			Case ""
				RES4 = CStr(MsgBox("Debe cancelar los recibos en el SAT. Desea continuar? ", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.MsgBoxRight, "PRETENDE HACER CAMBIOS EN TODA LA NOMINA"))
			Case Else
		End Select
		
		
		Select Case REG1
			Case ""
			Case Else
				RES4 = CStr(MsgBox("Debe cancelar el recibo en el SAT. Desea continuar? ", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.MsgBoxRight, "PRETENDE HACER CAMBIOS EN UN TRABAJADOR"))
		End Select
		
		' MsgBox returns 1 for OK, and any other answer skips all file work.
		Select Case RES4
			Case 1
			Case Else
				GoTo desecho2
		End Select
		
		
		' The company number read from MCIA.TXT builds the payroll file name inside the folder
		' given by La400.Text.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		
		Input(1, NUNO)
		FileClose(1)
		
		FileOpen(1, La400.Text & "MOVNOM" & NUNO & ".TXT", OpenMode.Random, , , 600)
		
		REGIN5 = 1
		
		' The record count is LOF divided by 600, so a 1800-byte file holds 3 records and the loop
		' stops when REGIN5 reaches 4.
		If LOF(1) / 600 = 0 Then
			
			FileClose()
			MsgBox("NO EXISTE NOMINA EN PROCESO")
			GoTo desecho2
		End If
		
45:     If REGIN5 > LOF(1) / 600 Then
			
			FileClose()
			GoTo 127
			
		End If
		
		FileGet(1, REGIN3, REGIN5, True)
		
		If REG1 = "" Then
			
			GoTo 35
			
		Else
			' Only records whose first four characters equal REG1 are changed, and an empty REG1
			' changes every record.
			If Mid(REGIN3, 1, 4) = REG1 Then
				
				GoTo 35
				
			Else
				
				GoTo 40
				
			End If
			
		End If
		
35:     Mid(REGIN3, 499, 1) = " "
		
		FilePut(1, REGIN3, REGIN5, True)
40:     REGIN5 = REGIN5 + 1
		
		GoTo 45
		
127:    FileClose()
		
		mensa = MsgBox("LA NOMINA ESTA LISTA PARA HACER CAMBIOS, BORRAR O VOLVER A TRIMBRAR")
		
desecho2: 
		
	End Sub
End Class
