Imports System.Drawing.Printing


Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        If sender.Checked Then

            Dim TEXREC1 As New String(" ", 2)

            TEXREC1 = " 0"

            ' Random mode with a record length of two overwrites record 1 with this flag, and
            ' passing True writes the string with no length prefix.
            FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Random, , , Len(TEXREC1))
            FilePut(1, TEXREC1, 1, True)
            FileClose(1)
            duro51_LOAD1(Me, New EventArgs)
        End If
    End Sub

    Private Sub Option2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
        If sender.Checked Then

            Dim TEXREC2 As New String(" ", 2)

            TEXREC2 = " 1"

            ' Same as Option1 but stores " 1" before rerunning duro51_LOAD1.
            FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Random, , , Len(TEXREC2))
            FilePut(1, TEXREC2, 1, True)
            FileClose(1)
            duro51_LOAD1(Me, New EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' The result comes back through IM, not the return value: RUT rounded to two decimals (halves
    ''' go upward), right-aligned in a field T1 wide. Example: RUT 12.5 with T1 8 gives "    12.5",
    ''' and with the point at T1-1 a 0 is appended, giving "   12.50".
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Str puts a leading space or minus sign in front, so dropping the first character leaves
        ' only the digits, and the sign is restored below.
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space((T1)) & IM, (T1))

        ' Where the point sits from the right shows how many decimals Str produced: two need
        ' nothing, one gets a 0 and none gets ".00".
        If Mid(IM, (T1 - 2), 1) = "." Then
        ElseIf Mid(IM, (T1 - 1), 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space((T1)) & IM & "0", (T1))

        Else
            IM = Microsoft.VisualBasic.Right(Space((T1)) & IM & ".00", (T1))

        End If
        ' The minus goes in the first column, not beside the digits, so -3.456 at width 8 becomes
        ' "-   3.46".
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    ''' <summary>
    ''' Three-decimal form of NUMEROS, with t as the width, adding 0, 00 or .000 as needed.
    ''' </summary>
    Function NUMEROS2(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space((t)) & IM, (t))

        If Mid(IM, (t - 3), 1) = "." Then
        ElseIf Mid(IM, (t - 2), 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space((t)) & IM & "0", (t))

        ElseIf Mid(IM, (t - 1), 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space((t)) & IM & "00", (t))

        Else
            IM = Microsoft.VisualBasic.Right(Space((t)) & IM & ".000", (t))

        End If
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim tipovista As Single
        Me.TopMost = False
        ' RECORD8.TXT in the working directory is overwritten with 0 on each click.
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)


        ' REG1 takes the last four characters of the selected list entry, or is empty when nothing
        ' is selected.
        If List1.SelectedIndex > -1 Then
            REG1 = Microsoft.VisualBasic.Right(List1.Items(List1.SelectedIndex), 4)
        End If
        If List1.SelectedIndex < 0 Then
            REG1 = ""
        End If

        Dim preview As New PrintPreviewDialog
        ' The settings and the document persist across clicks, so imprimir7 is attached only once.
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        If prtDoc7 Is Nothing Then
            prtDoc7 = New DocumentoImpresion
            AddHandler prtDoc7.PrintPage, AddressOf imprimir7
        End If
        ' RC1 and FIKU are zeroed before each pass through the document, here for the preview and
        ' again before the real print.
        RC1 = 0
        FIKU = 0
        prtDoc7.PrinterSettings = prtSettings
        preview.Document = prtDoc7
        preview.StartPosition = FormStartPosition.CenterScreen
        preview.WindowState = FormWindowState.Maximized
        preview.PrintPreviewControl.Zoom = 1
        preview.Text = "Previo de Impresion"
        preview.ShowDialog()


        Dim pd As New PrintDialog
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings
        End If
        If tipovista = 1 Then
        Else
            With pd
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = True
                ' The print dialog offers pages 1 to 999 by default.
                prtSettings.MinimumPage = 1
                prtSettings.MaximumPage = 999
                prtSettings.FromPage = 1
                prtSettings.ToPage = 999
                .PrintToFile = False
                .ShowHelp = False
                .ShowNetwork = True
                .PrinterSettings = prtSettings
                If .ShowDialog = DialogResult.OK Then
                    prtSettings = .PrinterSettings
                Else
                    ' Cancelling skips printing and goes straight to the cleanup.
                    GoTo salir
                End If
            End With
            If prtDoc7 Is Nothing Then
                prtDoc7 = New DocumentoImpresion
                AddHandler prtDoc7.PrintPage, AddressOf imprimir7
            End If
            FileClose(7)
            RC1 = 0
            FIKU = 0
            prtDoc7.PrinterSettings = prtSettings
            preview.Document = prtDoc7
            If prtSettings Is Nothing Then
                prtSettings = New PrinterSettings
            End If
            prtDoc7.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
            prtDoc7.Print()
        End If
salir:


        ' File number 7 is closed on both the printed and the cancelled paths.
        FileClose(7)
        If tipovista = 1 Then
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, 8)
            FileClose(1)
            duro63.ShowDialog()
            duro63.Close()
        End If

    End Sub

End Class
