' Form handlers that close the window, launch a calculator, and print a report drawn by imprimir1.
' The print button first rewrites RECORD1.TXT in the current directory. It then shows a maximized
' preview and a print dialog, and sends the document to the printer once the dialog returns OK.
' The shared totals RC, HO, TIAG, TIAE, TM1–TM3 and TXE1–TXE8 are zeroed before each rendering
' pass, because imprimir1 reads them.
Imports System.Drawing.Printing

Partial Public Class duro29
    Inherits System.Windows.Forms.Form

    Private Sub Command3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command3.Click
        Close()
    End Sub

    Private Sub Command40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command40.Click
        Dim Archivo As String
        Archivo = "CALC.EXE"

        ' The second argument is False; what it controls is decided inside ShellandWait.
        ShellandWait(Archivo, False)
    End Sub

    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        Dim Dialogo As PrintDialog
        Dim vistaprevia As PrintPreviewDialog

        ' Output mode truncates the file, so each click leaves only the single value written by
        ' PrintLine.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)

        Dialogo = New PrintDialog
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        ' The document and its PrintPage handler are created only once, so later clicks do not
        ' attach imprimir1 a second time.
        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            AddHandler prtDoc1.PrintPage, AddressOf Me.imprimir1
        End If
        ' The preview renders the pages through imprimir1, so these values must start at zero
        ' before that pass.
        RC = 0
        HO = 0
        TIAG = 0
        TM1 = 0
        TM2 = 0
        TM3 = 0
        TXE1 = 0
        TXE2 = 0
        TXE3 = 0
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
        TM1 = 0
        TM2 = 0
        TM3 = 0

        prtDoc1.PrinterSettings = prtSettings
        vistaprevia = New PrintPreviewDialog
        vistaprevia.Document = prtDoc1
        vistaprevia.StartPosition = FormStartPosition.CenterScreen
        vistaprevia.WindowState = FormWindowState.Maximized
        vistaprevia.PrintPreviewControl.Zoom = 1
        vistaprevia.Text = "Previo de Impresion"
        vistaprevia.ShowDialog()

        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        With Dialogo
            .AllowPrintToFile = False 'Cambiar True para mostrar casilla para redirigir a archivo
            .AllowSelection = False
            ' With AllowSomePages on, the user may choose any range inside 1–999.
            .AllowSomePages = True
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' On Cancel, both dialogs are disposed and nothing is printed, but RECORD1.TXT has
            ' already been written.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                .Dispose()
                vistaprevia.Dispose()
                Exit Sub
            End If
        End With
        Dialogo.Dispose()
        Dialogo = Nothing

        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            AddHandler prtDoc1.PrintPage, AddressOf Me.imprimir1
        End If

        'Variables para poder usar en el procedimiento imprimir1
        RC = 0
        ' The preview pass left these values holding its own results, so they are zeroed again
        ' before the real print.
        HO = 0
        TIAG = 0
        TM1 = 0
        TM2 = 0
        TM3 = 0
        TXE1 = 0
        TXE2 = 0
        TXE3 = 0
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
        TM1 = 0
        TM2 = 0
        TM3 = 0

        prtDoc1.PrinterSettings = prtSettings
        vistaprevia.Document = prtDoc1

        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        prtDoc1.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        ' Print runs imprimir1 again, this time using the printer and page range chosen in the
        ' dialog.
        prtDoc1.Print()
        vistaprevia.Dispose()
    End Sub
End Class
