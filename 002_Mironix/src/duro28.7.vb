Imports System.Drawing.Printing

Partial Public Class duro28
    Inherits System.Windows.Forms.Form
    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
        ShellandWait("CALC.EXE", 0)
    End Sub
    ''' <summary>
    ''' Shows a full-screen preview first, then the printer dialog. Printing happens only if the
    ''' user confirms that dialog.
    ''' </summary>
    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        Dim R As PrintDialog = New PrintDialog
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        ' The document and its PrintPage handler are created only once and reused. Attaching
        ' imprimir1 on every click would run it several times per page.
        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            AddHandler prtDoc1.PrintPage, AddressOf imprimir1
        End If
        ' Assigning Nothing to a Single or Double sets it to zero. The preview renders its pages
        ' through imprimir1, so these fields are zeroed here and again before the real print, so
        ' that both passes start from the same state.
        RC = Nothing 'Variable que almacena el numero de folio
        HO = Nothing
        emp = Nothing
        D0T = Nothing
        s = Nothing
        LAVE = Nothing
        dep = ""
        ANT = ""
        TIN = Nothing
        TIN1 = Nothing
        PTU1 = Nothing
        TPTU1 = Nothing
        IDM1 = Nothing 'Variables que reciben valores de los datos presentados en el RE y que serviran para determinar si se imprime o no en la factura
        TING = Nothing
        TING1 = Nothing

        TIDM1 = Nothing
        'VAriables para las notas de credito 
        TSRE = Nothing 'NOTA DE CREDITO PESOS
        TSAR = Nothing 'NOTA DE CREDITO DOLARES

        P3 = Nothing
        P4 = Nothing
        G0 = Nothing
        G1 = Nothing
        G2 = Nothing
        G3 = Nothing
        G4 = Nothing
        G5 = Nothing
        G6 = Nothing
        G7 = Nothing
        G8 = Nothing
        G9 = Nothing
        G10 = Nothing
        G11 = Nothing
        G12 = Nothing
        G13 = Nothing
        G14 = Nothing
        G15 = Nothing
        G16 = Nothing
        G42 = Nothing
        T0 = Nothing
        T1 = Nothing
        T2 = Nothing
        T3 = Nothing
        T4 = Nothing
        T5 = Nothing
        T6 = Nothing
        T7 = Nothing
        T8 = Nothing
        T9 = Nothing
        T10 = Nothing
        T11 = Nothing
        T12 = Nothing
        T13 = Nothing
        T14 = Nothing
        T15 = Nothing
        T16 = Nothing
        T42 = Nothing

        ' The preview lays out pages for the same printer settings that the print will use.
        prtDoc1.PrinterSettings = prtSettings
        Dim ppv As PrintPreviewDialog = New PrintPreviewDialog
        ppv.Document = prtDoc1
        ppv.StartPosition = FormStartPosition.CenterScreen
        ppv.WindowState = FormWindowState.Maximized
        ' A zoom of 1.0 shows the page at 100%.
        ppv.PrintPreviewControl.Zoom = 1.0
        ppv.Text = "Previo de Impresion"
        ppv.ShowDialog()
        ppv.Dispose()
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        With R
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' The page range is reset to 1-999 on every click, so a range chosen in an earlier run
            ' is not kept.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' Cancelling the dialog ends here, after the preview but with nothing sent to the
            ' printer.
            If .ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            ' The chosen printer and pages are kept in prtSettings for the next click and applied
            ' to the document below.
            prtSettings = .PrinterSettings
        End With
        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            AddHandler prtDoc1.PrintPage, AddressOf imprimir1
        End If
        ' Second reset, so the printed pass does not start from the values left by the preview
        ' pass.
        RC = Nothing 'Variable que almacena el numero de folio
        HO = Nothing
        emp = Nothing
        D0T = Nothing
        s = Nothing
        LAVE = Nothing
        dep = ""
        ANT = ""
        TIN = Nothing
        TIN1 = Nothing
        PTU1 = Nothing
        TPTU1 = Nothing
        IDM1 = Nothing 'Variables que reciben valores de los datos presentados en el RE y que serviran para determinar si se imprime o no en la factura
        TING = Nothing
        TING1 = Nothing

        TIDM1 = Nothing
        'VAriables para las notas de credito 
        TSRE = Nothing 'NOTA DE CREDITO PESOS
        TSAR = Nothing 'NOTA DE CREDITO DOLARES

        P3 = Nothing
        P4 = Nothing
        G0 = Nothing
        G1 = Nothing
        G2 = Nothing
        G3 = Nothing
        G4 = Nothing
        G5 = Nothing
        G6 = Nothing
        G7 = Nothing
        G8 = Nothing
        G9 = Nothing
        G10 = Nothing
        G11 = Nothing
        G12 = Nothing
        G13 = Nothing
        G14 = Nothing
        G15 = Nothing
        G16 = Nothing
        G42 = Nothing
        T0 = Nothing
        T1 = Nothing
        T2 = Nothing
        T3 = Nothing
        T4 = Nothing
        T5 = Nothing
        T6 = Nothing
        T7 = Nothing
        T8 = Nothing
        T9 = Nothing
        T10 = Nothing
        T11 = Nothing
        T12 = Nothing
        T13 = Nothing
        T14 = Nothing
        T15 = Nothing
        T16 = Nothing
        T42 = Nothing

        'Utilizaremos el metodo de impresion presentado por la funcion
        prtDoc1.PrinterSettings = prtSettings
        ppv.Document = prtDoc1
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        prtDoc1.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc1.Print()
    End Sub

End Class
