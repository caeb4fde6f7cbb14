' Form code that stores a two-character flag in RECIBO.TXT when either option button is selected,
' formats numbers into fixed-width text with two or three decimals, and previews and then prints a
' document. Both option handlers write record 1 of that file and then rerun duro18_LOAD1 so the
' form reloads with the new flag. Button1 reads the selected list item into REG1 and resets RC1
' and FIKU. It shows a preview and then a print dialog through one shared prtDoc7 and prtSettings.
' It finally writes marker values to RECORD8.TXT and RECORD1.TXT and shows duro63.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        Dim PPP As New String(" "c, 2)
        ' CheckedChanged fires on both check and uncheck, so only the button that became checked
        ' writes.
        If sender.Checked Then
            PPP = " 0"
            ' The file is opened in Random mode with 2-byte records, and the fixed-length FilePut
            ' writes exactly the two characters into record 1 with no length prefix.
            FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Random, , , 2)
            FilePut(1, PPP, 1, True)
            FileClose(1)
            Call duro18_LOAD1(Me, New System.EventArgs())
        End If
    End Sub

    Private Sub Option2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
        Dim PPP As New String(" "c, 2)

        If sender.Checked Then
            PPP = " 1"
            FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Random, , , 2)
            FilePut(1, PPP, 1, True)
            FileClose(1)
            Call duro18_LOAD1(Me, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' The result comes back through IM. For RUT=3.5 and T1=8, Str gives " 3.5" and the leading
    ''' sign position is dropped, giving "     3.5". The dot sits at T1-1, so a "0" is appended,
    ''' giving "    3.50". Whole numbers get ".00" appended instead.
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
        IM = Str((Int(RUT * 100 + 0.5)) / 100) : IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1) : IM = Microsoft.VisualBasic.Right(Space(T1) + IM, T1)
        If Mid(IM, T1 - 2, 1) = "." Then
        Else
            If Mid(IM, T1 - 1, 1) = "." Then : IM = Microsoft.VisualBasic.Right(Space(T1) + IM + "0", T1) : Else : IM = Microsoft.VisualBasic.Right(Space(T1) + IM + ("." & "00"), T1) : End If
        End If
        ' Str's minus sign was cut off with the sign position, so it is restored over the first
        ' padding character.
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function
    ''' <summary>
    ''' Same as NUMEROS but rounds to three decimals. The dot is checked at t-3, t-2 and t-1 to
    ''' append "", "0" or "00", and ".000" is appended when there is no dot.
    ''' </summary>
    Function NUMEROS2(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str((Int(RUT * 1000 + 0.5)) / 1000) : IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1) : IM = Microsoft.VisualBasic.Right(Space(t) + IM, t)
        If Mid(IM, t - 3, 1) = "." Then
        Else
            If Mid(IM, t - 2, 1) = "." Then : IM = Microsoft.VisualBasic.Right(Space(t) + IM + "0", t) : Else : If Mid(IM, t - 1, 1) = "." Then : IM = Microsoft.VisualBasic.Right(Space(t) + IM + "00", t) : Else : IM = Microsoft.VisualBasic.Right(Space(t) + IM + ("." & "000"), t) : End If : End If
        End If
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim response As Single = Nothing
        Me.TopMost = False
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        Dim PrintPreviewDialog7 As New System.Windows.Forms.PrintPreviewDialog()
        With List1
            Dim index As Double = .SelectedIndex
            If .SelectedIndex > -1 Then
                index = .SelectedIndex
                ' REG1 takes the last four characters of the selected item, or stays empty when
                ' nothing is selected.
                REG1 = Microsoft.VisualBasic.Right(Me.List1.Items(index), 4)
            End If
            If index < 0 Then REG1 = ""
        End With


        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings()
        End If

        ' The document and its PrintPage handler are created once and reused, so the handler is
        ' not attached twice.
        If prtDoc7 Is Nothing Then
            prtDoc7 = New DocumentoImpresion()
            AddHandler prtDoc7.PrintPage, AddressOf imprimir7
        End If
        ' These are reset before every rendering so the preview and the later print each start
        ' from zero.
        RC1 = 0 : FIKU = 0
        prtDoc7.PrinterSettings = prtSettings
        PrintPreviewDialog7.Document = prtDoc7
        PrintPreviewDialog7.StartPosition = FormStartPosition.CenterScreen
        PrintPreviewDialog7.WindowState = FormWindowState.Maximized
        PrintPreviewDialog7.PrintPreviewControl.Zoom = 1
        PrintPreviewDialog7.Text = "Previo de Impresion"
        PrintPreviewDialog7.ShowDialog()


        Dim PrintDialog7 As New System.Windows.Forms.PrintDialog()

        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings()
        End If

        If response = 1 Then
        Else
            With PrintDialog7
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
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    prtSettings = .PrinterSettings
                Else
                    ' Cancelling the print dialog skips printing but still runs the cleanup below.
                    GoTo sigue
                End If
            End With

            If prtDoc7 Is Nothing Then
                prtDoc7 = New DocumentoImpresion()
                AddHandler prtDoc7.PrintPage, AddressOf imprimir7
            End If
            FileClose(7)
            RC1 = 0 : FIKU = 0
            prtDoc7.PrinterSettings = prtSettings
            PrintPreviewDialog7.Document = prtDoc7
            If prtSettings Is Nothing Then
                prtSettings = New System.Drawing.Printing.PrinterSettings()
            End If
            prtDoc7.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
            prtDoc7.Print()
        End If
sigue:
        PrintPreviewDialog7.Dispose()
        FileClose(7)
        ' After previewing or printing, RECORD1.TXT is overwritten with 8, replacing the 0 written
        ' to RECORD8.TXT at the start.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 8)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()
    End Sub

End Class
