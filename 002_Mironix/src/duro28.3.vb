' Shows a maximized preview of the print document, then a printer dialog, and prints the same
' document to the chosen printer if the user confirms. The document and printer settings are kept
' in form fields and created only when missing. The imprimir handler is attached to PrintPage when
' the document is created. Every counter and total field is zeroed before each of the two
' renderings.
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Dim prtDlg As New PrintDialog
        If prtSettings Is Nothing Then prtSettings = New Printing.PrinterSettings
        ' Creating the document only when the field is empty attaches imprimir once; a second
        ' AddHandler would make it run twice per page.
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        ' These fields are zeroed before the preview so the first page starts fresh. The same
        ' block is repeated before the real print because the preview pass may have left them at
        ' other values.
        RC = 0

        HO = 0

        emp = 0

        D0T = 0

        s = 0

        LAVE = 0

        dep = ""

        ANT = ""


        G0 = 0
        G1 = 0
        G2 = 0
        G3 = 0
        G4 = 0
        G5 = 0
        G6 = 0


        G7 = 0
        G8 = 0
        G9 = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G15 = 0
        G16 = 0

        G17 = 0
        G18 = 0
        G19 = 0
        G20 = 0

        G141 = 0
        G142 = 0

        T0 = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0

        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0

        T141 = 0
        T142 = 0

        prtDoc.PrinterSettings = prtSettings
        Dim prtPrev As New PrintPreviewDialog
        prtPrev.Document = prtDoc
        prtPrev.StartPosition = FormStartPosition.CenterScreen
        prtPrev.WindowState = FormWindowState.Maximized
        ' A zoom of 1 shows the page at full size.
        prtPrev.PrintPreviewControl.Zoom = 1
        prtPrev.Text = "Previo de Impresion"
        ' ShowDialog blocks until the preview window closes, so the printer dialog opens only
        ' afterwards.
        prtPrev.ShowDialog()

        If prtSettings Is Nothing Then prtSettings = New Printing.PrinterSettings
        With prtDlg
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' The page range is set on the settings object before it is handed to the dialog, so a
            ' "some pages" choice stays within 1 to 999.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' On Cancel both dialogs are disposed and the method returns without printing, leaving
            ' prtDoc and prtSettings for the next click.
            If .ShowDialog = DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                prtPrev.Dispose()
                prtDlg.Dispose()
                Exit Sub
            End If
        End With
        prtDlg.Dispose()

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        RC = 0

        HO = 0

        emp = 0

        D0T = 0

        s = 0

        LAVE = 0

        dep = ""

        ANT = ""


        G0 = 0
        G1 = 0
        G2 = 0
        G3 = 0
        G4 = 0
        G5 = 0
        G6 = 0


        G7 = 0
        G8 = 0
        G9 = 0
        G10 = 0
        G11 = 0
        G12 = 0
        G13 = 0
        G14 = 0
        G15 = 0
        G16 = 0

        G17 = 0
        G18 = 0
        G19 = 0
        G20 = 0

        G141 = 0
        G142 = 0

        T0 = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0

        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0

        T141 = 0
        T142 = 0

        prtDoc.PrinterSettings = prtSettings
        prtPrev.Document = prtDoc
        If prtSettings Is Nothing Then prtSettings = New Printing.PrinterSettings
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        ' Print raises PrintPage for each page, so imprimir runs again from the zeroed counters.
        ' The preview dialog is disposed only after printing ends.
        prtDoc.Print()
        prtPrev.Dispose()
    End Sub

End Class
