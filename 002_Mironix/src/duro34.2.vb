Imports ADODB
Imports System.Windows.Forms
Imports System.Windows.Forms.DialogResult
Imports System.Drawing.Printing

Partial Friend Class duro34
	Inherits System.Windows.Forms.Form
	Private prtSettings As Printing.PrinterSettings
	Private prtDoc As Printing.PrintDocument
	Dim RC, HO, emp, HULE As Single
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click


        Dim nom As String

        ' The first field of MCIA.TXT becomes nom, which names the report file deleted at the end.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, nom)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)

        Dim xP As PrintDialog
        xP = New PrintDialog

        ' inicializar el documento con la configuración de la impresora
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            ' The document is kept across clicks, so the handler is attached only once; attaching
            ' it again would run imprimir twice for each page.
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        ' The counters are cleared before the preview renders the pages, and cleared again before
        ' printing, so both passes start from the same state.
        RC = 0
        HO = 0
        emp = 0
        HULE = 0

        prtDoc.PrinterSettings = prtSettings

        Dim p As PrintPreviewDialog
        p = New PrintPreviewDialog
        p.Document = prtDoc
        p.StartPosition = FormStartPosition.CenterScreen
        p.WindowState = FormWindowState.Maximized
        p.PrintPreviewControl.Zoom = 1
        p.Text = "Previo de Impresion"
        p.ShowDialog()

        ' Recupera la últimas selecciones del usuario.
        ' Si no se pone, siempre selecciona por defecto
        ' la impresora principal del sistema.
        If (prtSettings Is Nothing) Then
            prtSettings = New PrinterSettings
        End If

        'Inicializa el dialogo con las páginas que se pueden imprimir.
        With xP
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' Offers pages 1 to 999 as the selectable range.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True

            ' Establece el valor por defecto con los últimos seleccionados.
            .PrinterSettings = prtSettings

            ' Muestra el diálogo y captura la selección.
            If .ShowDialog = DialogResult.OK Then
                ' Se llevó a cabo la selección
                prtSettings = xP.PrinterSettings
            Else
                ' Se canceló la impresión
                GoTo Salir
            End If
        End With

        ' inicializar el documento con la configuración de la impresora
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        RC = 0
        HO = 0
        emp = 0
        HULE = 0

        ' asignar configuración al documento
        prtDoc.PrinterSettings = prtSettings
        p.Document = prtDoc

        ' imprimir
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()

' Cancelling the dialog also jumps here, so the report file is deleted whether or not it printed.
Salir:
        p.Dispose()
        FileClose()
        ' A page that refused a date or failed made no file to delete.
        If Dir(La400.Text + "NOMAS" + nom + ".TXT") <> "" Then Kill(La400.Text + "NOMAS" + nom + ".TXT")
    End Sub

End Class
