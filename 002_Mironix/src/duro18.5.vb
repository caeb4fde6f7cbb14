' Handles the print button: it writes marker files in the current directory and takes a key from
' the selected list item into REG1. It then shows a maximized print preview of prtDoc2, whose
' pages are drawn by imprimir2. If the user confirms the print dialog, it prints for real and
' finally opens duro63 modally. RC1 and FIKU are reset to 0 before each rendering pass.
Imports ADODB
Imports System.Drawing.Printing

Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Me.Close()
    End Sub
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim ValorImprimir As Single
        Me.TopMost = False

        ' Overwrites RECORD8.TXT with the single value 0. File number 1 is closed at once, so it
        ' is free for the later write.
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        Dim Seleccion As Double
        Dim printDialog As New PrintPreviewDialog
        With List1
            Seleccion = .SelectedIndex
            If .SelectedIndex > -1 Then
                Seleccion = .SelectedIndex
                ' Keeps the last four characters: an item "Cliente 0042" gives REG1 = "0042".
                REG1 = Microsoft.VisualBasic.Right(List1.Items(CInt(Seleccion)), 4)
            End If
            ' With no selection SelectedIndex is -1, so REG1 is cleared.
            If Seleccion < 0 Then
                REG1 = ""
            End If
        End With

        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        ' The handler is attached only when the document is created, so repeated clicks don't
        ' register imprimir2 twice.
        If prtDoc2 Is Nothing Then
            prtDoc2 = New DocumentoImpresion
            AddHandler prtDoc2.PrintPage, AddressOf Me.imprimir2
        End If

        RC1 = 0
        FIKU = 0
        prtDoc2.PrinterSettings = prtSettings
        printDialog.Document = prtDoc2
        printDialog.StartPosition = FormStartPosition.CenterScreen
        printDialog.WindowState = FormWindowState.Maximized
        printDialog.PrintPreviewControl.Zoom = 1
        printDialog.Text = "Previo de Impresion"
        printDialog.ShowDialog()

        Dim printDialog2 As New PrintDialog
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        If ValorImprimir = 1 Then GoTo Cierre
        With printDialog2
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
            ' Cancelling jumps to Cierre, which skips printing but still runs the cleanup and the
            ' closing steps.
            If .ShowDialog = DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else : GoTo Cierre
            End If
        End With

        If prtDoc2 Is Nothing Then
            prtDoc2 = New DocumentoImpresion
            AddHandler prtDoc2.PrintPage, AddressOf Me.imprimir2
        End If

        FileClose(7)
        RC1 = 0
        FIKU = 0
        prtDoc2.PrinterSettings = prtSettings
        printDialog.Document = prtDoc2

        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        prtDoc2.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc2.Print()
Cierre:
        printDialog.Dispose()
        FileClose(7)

        ' Runs whether or not anything was printed: RECORD1.TXT is overwritten with 8, then duro63
        ' is shown.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 8)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()
    End Sub
End Class
