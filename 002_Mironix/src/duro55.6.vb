' Handles a button that asks whether to print a bank report or generate a file, writes that choice
' to RECORD1.TXT, and previews a shared print document whose pages come from imprimir2. When
' printing is chosen, a print dialog follows the preview and the document is printed with the
' chosen settings. When file generation is chosen, RECORD1.TXT is rewritten with 11 and duro63 is
' shown. RC, HO and TIM2 are reset before each rendering pass.
Imports System.Drawing.Printing
Partial Public Class duro55
    Inherits System.Windows.Forms.Form



    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click

        Dim cul As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' Finally closes file number 1 even if Input fails, so later FileOpen(1, ...) calls can
        ' reuse that number.
        Try
            Input(1, cul)
        Finally
            FileClose(1)
        End Try
        Dim simpab As String
        simpab = MsgBox("Si teclea aceptar Imprime Reporte, si teclea cancelar, Genera archivo. ", MsgBoxStyle.OkCancel, "Iprimir Reporte del Banco o Generar ASCII.")
        Dim REPO As Single
        ' MsgBox returns 1 for OK and 2 for Cancel, so OK gives REPO 0 (print) and Cancel gives
        ' REPO 1 (file).
        If simpab = 1 Then REPO = 0 Else REPO = 1

        ' Overwrites RECORD1.TXT with the mode, 0 or 1.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, REPO)
        FileClose(1)
        Dim PrintDialog1 As New PrintDialog
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If

        ' The document is created once and reused, so imprimir2 is attached to PrintPage only
        ' once.
        If prtDoc2 Is Nothing Then
            prtDoc2 = New DocumentoImpresion()
            AddHandler prtDoc2.PrintPage, AddressOf imprimir2
        End If

        RC = 0
        HO = 0
        TIM2 = 0

        prtDoc2.PrinterSettings = prtSettings

        Dim dialogo As PrintPreviewDialog = New PrintPreviewDialog

        dialogo.Document = prtDoc2
        dialogo.StartPosition = FormStartPosition.CenterScreen
        dialogo.WindowState = FormWindowState.Maximized
        dialogo.PrintPreviewControl.Zoom = 1
        dialogo.Text = "Previo de Impresion"

        dialogo.ShowDialog()

        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        If REPO <> 1 Then
            With PrintDialog1
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = True
                ' Allows a page range of 1 to 999 in the dialog.
                prtSettings.MinimumPage = 1
                prtSettings.MaximumPage = 999
                prtSettings.FromPage = 1
                prtSettings.ToPage = 999
                .PrintToFile = False
                .ShowHelp = False
                .ShowNetwork = True
                .PrinterSettings = prtSettings

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    prtSettings = .PrinterSettings
                Else
                    ' On cancel, nothing is printed and RECORD1.TXT keeps 0.
                    dialogo.Dispose()
                    PrintDialog1.Dispose()
                    Exit Sub
                End If
            End With

            If prtDoc2 Is Nothing Then
                prtDoc2 = New DocumentoImpresion()
                AddHandler prtDoc2.PrintPage, AddressOf imprimir2
            End If

            ' Resets the counters again so printing starts from the same state as the preview did.
            RC = 0
            HO = 0
            TIM2 = 0

            prtDoc2.PrinterSettings = prtSettings

            dialogo.Document = prtDoc2
            If prtSettings Is Nothing Then
                prtSettings = New PrinterSettings()
            End If
            ' Uses a fresh controller so the output goes to the printer and not through the
            ' controller the preview left on the document.
            prtDoc2.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
            prtDoc2.Print()
        End If
        dialogo.Dispose()
        PrintDialog1.Dispose()
        If REPO = 1 Then MsgBox("SE GENERO EL ARCHIVO" & La400.Text & "NI" & Strings.Left(Text36.Text, 7) & ".pag EN LA CARPETA " & La400.Text)

        If REPO = 1 Then


            ' After a file is generated, the mode in RECORD1.TXT becomes 11 before duro63 opens.
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, 11)
            FileClose(1)


            duro63.ShowDialog()
            duro63.Close()
        End If


    End Sub


End Class
