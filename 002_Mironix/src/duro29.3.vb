' Previews and then prints a document whose pages come from the imprimir handler, after writing a
' marker file to the current directory. The printer settings and print document are kept in shared
' fields and reused across clicks. A set of counters and totals is zeroed before each rendering
' pass, first for the preview and then for the real print, which only happens if the print dialog
' returns OK.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports ADODB
Partial Public Class duro29
	Inherits System.Windows.Forms.Form
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		' Overwrites RECORD1.TXT in the current directory with the single value 2 on one line.
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 2)
		FileClose(1)
		Dim prtDlg As New PrintDialog
		Dim ppv As PrintPreviewDialog
		If prtSettings Is Nothing Then prtSettings = New PrinterSettings
		' The document is created once and reused on later clicks, so imprimir is attached to
		' PrintPage only once.
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf imprimir
		End If

        ' Zeroed so the preview renders starting from empty counters and totals.
        RC = 0
        HO = 0
        IAG = 0
        IAE = 0
        XE1 = 0
        XE2 = 0
        XE3 = 0
        XE4 = 0
        XE5 = 0
        XE6 = 0
        XE7 = 0
        XE8 = 0
        ''
        TIAG = 0
        TIAE = 0
        TXE1 = 0
        TXE2 = 0
        TXE3 = 0
        TXE4 = 0
        TXE5 = 0
        TXE6 = 0
        TXE7 = 0
        TXE8 = 0
        ''
        TM1 = 0
        TM2 = 0
        TM3 = 0
		prtDoc.PrinterSettings = prtSettings
		ppv = New PrintPreviewDialog
		ppv.Document = prtDoc
		ppv.StartPosition = FormStartPosition.CenterScreen
		ppv.WindowState = FormWindowState.Maximized
		ppv.PrintPreviewControl.Zoom = 1
		ppv.Text = "Previo de Impresion"
		ppv.ShowDialog()
		If prtSettings Is Nothing Then prtSettings = New PrinterSettings
		With prtDlg
			.AllowPrintToFile = False
			.AllowSelection = False
			.AllowSomePages = True
			' Allows a page range of 1 to 999 on the shared settings the dialog edits.
			prtSettings.MinimumPage = 1
			prtSettings.MaximumPage = 999
			prtSettings.FromPage = 1
			prtSettings.ToPage = 999
			.PrintToFile = False
			.ShowHelp = False
			.ShowNetwork = True
			.PrinterSettings = prtSettings
			' Cancelling disposes both dialogs and exits without printing.
			If .ShowDialog = DialogResult.OK Then
				prtSettings = .PrinterSettings
			Else
				ppv.Dispose()
				prtDlg.Dispose()
				Exit Sub
			End If
		End With
		If prtDoc Is Nothing Then
			prtDoc = New DocumentoImpresion
			AddHandler prtDoc.PrintPage, AddressOf imprimir
		End If

        ' Zeroed again because the preview has already run through the whole document once.
        RC = 0
        HO = 0
        IAG = 0
        IAE = 0
        XE1 = 0
        XE2 = 0
        XE3 = 0
        XE4 = 0
        XE5 = 0
        XE6 = 0
        XE7 = 0
        XE8 = 0
        ''
        TIAG = 0
        TIAE = 0
        TXE1 = 0
        TXE2 = 0
        TXE3 = 0
        TXE4 = 0
        TXE5 = 0
        TXE6 = 0
        TXE7 = 0
        TXE8 = 0
        ''
        TM1 = 0
        TM2 = 0
        TM3 = 0

		prtDoc.PrinterSettings = prtSettings
		ppv.Document = prtDoc
		If prtSettings Is Nothing Then prtSettings = New PrinterSettings
		prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
		prtDoc.Print()
		ppv.Dispose()
		prtDlg.Dispose()
	End Sub
End Class
