Imports System.Drawing.Printing

Partial Public Class duro55
    Inherits System.Windows.Forms.Form


    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click

        Dim I40 As String

        ' Paths use the current directory, not the program folder, and MCIA.TXT must already exist
        ' there.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' Open file for input.
        Try
            Input(1, I40)
        Finally
            FileClose(1)
        End Try

        Dim X9 As String

        X9 = MsgBox("Si teclea aceptar Imprime Reporte, si teclea cancelar, Genera archivo. ", MsgBoxStyle.OkCancel, "Iprimir Reporte del Banco o Generar ASCII.")

        Dim TI As Single

        ' MsgBox returns OK as 1, so only OK selects printing (TI = 0); Cancel or closing the box
        ' selects file generation (TI = 1).
        If X9 = CStr(1) Then
            TI = 0
        Else
            TI = 1
        End If

        ' The choice is saved before the preview runs.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output) ' Open file for output.

        PrintLine(1, TI)
        FileClose(1)


        Dim pdi As New PrintDialog()


        'declaraciones y control de error ppr si no lo hay
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings()
        ' imprimir3 is attached only when the document is first created, so repeated clicks don't
        ' add a second PrintPage handler.
        If prtDoc3 Is Nothing Then
            prtDoc3 = New DocumentoImpresion()
            AddHandler prtDoc3.PrintPage, AddressOf imprimir3

        End If
        ' These fields are zeroed before each run of prtDoc3, so the preview and the later print
        ' both start from the same state.
        RC = 0
        HO = 0
        SECU = 0
        TIM2 = 0
        'asignación del documento al evento
        prtDoc3.PrinterSettings = prtSettings

        Dim ppd As New PrintPreviewDialog()
        ppd.Document = prtDoc3
        ppd.StartPosition = FormStartPosition.CenterScreen
        ppd.WindowState = FormWindowState.Maximized
        ppd.PrintPreviewControl.Zoom = 1.0
        ppd.Text = "Previo de Impresion"
        ' The preview is shown whichever option was chosen.
        ppd.ShowDialog()

        If prtSettings Is Nothing Then prtSettings = New PrinterSettings()
        If TI = 1 Then

        Else
            'declaraciones y control de error ppr si no lo hay
            With pdi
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

                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    prtSettings = .PrinterSettings
                Else
                    ' Cancelling the printer dialog skips printing; with TI = 0 nothing more
                    ' happens after out3.
                    GoTo out3
                End If
            End With 'pdi
            'sE DECLARA UN NUEVO DOCUMENTO PARA CADA INICIO DE LA IMPRESION CON PRINTPAGE
            'declaraciones y control de error ppr si no lo hay
            If prtDoc3 Is Nothing Then
                prtDoc3 = New DocumentoImpresion()
                AddHandler prtDoc3.PrintPage, AddressOf imprimir3

            End If
            RC = 0
            HO = 0
            SECU = 0
            TIM2 = 0
            'asignación del documento al evento
            prtDoc3.PrinterSettings = prtSettings

            ppd.Document = prtDoc3
            'declaraciones y control de error ppr si no lo hay
            If prtSettings Is Nothing Then prtSettings = New PrinterSettings()
            'impresión por el puerto establecido
            prtDoc3.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
            prtDoc3.Print()
        End If
out3:
        ppd.Dispose()
        pdi.Dispose()
        If TI = 1 Then
            MsgBox("SE GENERO EL ARCHIVO TARJETA" & I40 & " EN LA CARPETA " & La400.Text)
        End If
        If TI = 1 Then
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output) ' Open file for output.

            ' After the file is generated, RECORD1.TXT is overwritten with 11 before duro63 opens.
            PrintLine(1, 11)
            FileClose(1)
            duro63.ShowDialog()
            duro63.Close()
        End If


    End Sub

End Class
