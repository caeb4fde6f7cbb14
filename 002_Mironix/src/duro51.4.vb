' Runs the print flow behind Command1: it writes a marker to RECORD8.TXT, takes the last four
' characters of the selected List1 entry as REG1, and renders the shared prtDoc through imprimir1,
' first in a maximized preview and then, once the user confirms a print dialog, to the printer.
' prtSettings and prtDoc are created only when missing and are reused across clicks. imprimir1 is
' attached to PrintPage only when the document is first built, so repeat clicks do not add it
' twice. RC1 and FIKU are zeroed before each rendering pass.
Imports ADODB
Imports System.Drawing.Printing
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    '======================================================
    '======================================================

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim OKCancel As Single
        TopMost = False
        FIKU = 0
        '===========RECORD8.TXT==========================================
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Output)
        ' Overwrites RECORD8.TXT in the current directory with a single 0.
        PrintLine(1, 0)
        FileClose(1)

        Dim hh As Double
        Dim myPrintPreviewDialog1 As New PrintPreviewDialog
        With List1
            hh = .SelectedIndex
            If .SelectedIndex > -1 Then
                hh = .SelectedIndex
                ' Example: an item "Cliente 0123" gives REG1 = "0123"; an item shorter than four
                ' characters is taken whole.
                REG1 = Strings.Right(List1.Items(hh), 4)
            End If
        End With

        ' With no selection, hh holds -1 from SelectedIndex, so REG1 is cleared instead of keeping
        ' a value from an earlier click.
        If hh < 0 Then REG1 = ""

        '*****************************
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir1
        End If
        '*****************************

        RC1 = 0 : FIKU = 0

        prtDoc.PrinterSettings = prtSettings
        myPrintPreviewDialog1.Document = prtDoc

        myPrintPreviewDialog1.StartPosition = FormStartPosition.CenterScreen
        myPrintPreviewDialog1.WindowState = FormWindowState.Maximized
        myPrintPreviewDialog1.PrintPreviewControl.Zoom = 1
        myPrintPreviewDialog1.Text = "Previo de Impresion"

        myPrintPreviewDialog1.ShowDialog()

        Dim dlgPrint As New PrintDialog

        '*****************************
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        If OKCancel = 1 Then
        Else
            With dlgPrint
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = True

                ' The page range 1 to 999 is written to the shared settings before the dialog
                ' receives them, so it is reset on every click.
                With prtSettings
                    .MinimumPage = 1
                    .MaximumPage = 999
                    .FromPage = 1
                    .ToPage = 999
                End With

                .PrintToFile = False
                .ShowHelp = False
                .ShowNetwork = True
                .PrinterSettings = prtSettings
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    prtSettings = .PrinterSettings

                    '*****************************
                    If prtDoc Is Nothing Then
                        prtDoc = New DocumentoImpresion
                        AddHandler prtDoc.PrintPage, AddressOf imprimir1
                    End If
                    '*****************************
                    FileClose(7)

                    ' Zeroed again after the preview pass so that printing starts from the same
                    ' state the preview started from.
                    RC1 = 0 : FIKU = 0
                    prtDoc.PrinterSettings = prtSettings
                    myPrintPreviewDialog1.Document = prtDoc

                    '*****************************
                    If prtSettings Is Nothing Then prtSettings = New PrinterSettings
                    prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
                    prtDoc.Print()
                End If
            End With
        End If

        '=======================================================================
        FileClose(7)
        myPrintPreviewDialog1.Dispose()

        '====5=====================================

        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        ' Writes 8 to RECORD1.TXT before duro63 opens modally.
        PrintLine(1, 8)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()
    End Sub
End Class
