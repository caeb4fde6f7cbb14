' Turns a DDMM…YYYY date string into a day count, and runs a print preview followed by an optional
' print of a report. DIANAC2 returns all of its results through ByRef arguments. Button4_Click
' keeps its state in form-level fields, and in RECORD8.TXT and RECORD1.TXT in the current
' directory. It then shows the preview, then the print dialog, and always ends by opening duro63.
Imports ADODB

Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the day from characters 1–2, the month from characters 3–4 and the year from the last
    ''' four characters, and leaves the day count in DT. For example, "15032024" gives SD = 60 + 15
    ''' = 75 and DT = Int(2023 × 365.25 − 1 + 75) = 738974.
    ''' </summary>
    Function DIANAC2(ByRef ND As Double, ByRef DI As Double, ByRef DAT As String, ByRef MES As Double, ByRef A As Double, ByRef AA As Double, ByRef MM As Double, ByRef AM As Double, ByRef B As Double, ByRef AB As Double, ByRef AN As Double, ByRef DT As Double, ByRef SD As Double, ByRef J As Double)
        ND = 1
        DI = Val(Mid(DAT, 1, 2))
        MES = Val(Mid(DAT, 3, 2))
        A = Val(Microsoft.VisualBasic.Right(DAT, 4))
        ' With day 0 the function returns at once, having set only ND, DI, MES and A.
        If DI = 0 Then GoTo FIN
        AA = A
        MM = MES
        AM = MES
        ' Marks the year as a leap year (B = 1) when it divides evenly by 4.
        If A / 4 > Int(A / 4) Then B = 0 Else B = 1
        A = A - 1
        GoTo LIMS
LID:
        ' AB is not truncated, so the two products sum to A × 365.25 before the −1.
        AB = A / 4
        AN = A - AB
        DT = AB * 366 + AN * 365 - 1
        DT = Int(DT + SD)
        GoTo LABI
LIMS:
        MES = MES - 1
        ' J is the number of days in the months before the given one, counted for a non-leap year.
        If MES = 1 Then J = 31
        If MES = 2 Then J = 59
        If MES = 3 Then J = 90
        If MES = 4 Then J = 120
        If MES = 5 Then J = 151
        If MES = 6 Then J = 181
        If MES = 7 Then J = 212
        If MES = 8 Then J = 243
        If MES = 9 Then J = 273
        If MES = 10 Then J = 304
        If MES = 11 Then J = 334
        If MES = 12 Then J = 365
        If MES = 0 Then J = 0
        ' The leap day is added only for dates after February.
        If B = 1 And MES > 1 Then J = J + 1
        SD = J + DI
        GoTo LID
LABI:
FIN:
    End Function

    ''' <summary>
    ''' A Handles clause wires this to Button4.Click. Dropping TopMost lets the preview and print
    ''' dialogs appear above the form.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim RC As Single
        Me.TopMost = False

        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        Dim RID1 As Double
        Dim PVD2 As New PrintPreviewDialog

        With List1
            RID1 = .SelectedIndex
            If .SelectedIndex > -1 Then
                RID1 = .SelectedIndex
                ' REG1 takes the last four characters of the selected item. It becomes empty when
                ' nothing is selected.
                REG1 = Microsoft.VisualBasic.Right(Me.List1.Items(RID1), 4)
            End If
            If RID1 < 0 Then REG1 = ""
        End With


        If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings
        ' The document and its PrintPage handler are created only once. This keeps imprimir10 from
        ' being attached twice.
        If prtDoc10 Is Nothing Then
            prtDoc10 = New DocumentoImpresion
            AddHandler prtDoc10.PrintPage, AddressOf imprimir10
        End If
        ' These are reset here and again before printing, so the preview pass and the print pass
        ' start from the same values.
        RC1 = 0
        FIKU = 0

        prtDoc10.PrinterSettings = prtSettings
        PVD2.Document = prtDoc10
        PVD2.StartPosition = FormStartPosition.CenterScreen
        PVD2.WindowState = FormWindowState.Maximized
        PVD2.PrintPreviewControl.Zoom = 1
        PVD2.Text = "Previo de Impresion"
        PVD2.ShowDialog()

        Dim PRD2 As New PrintDialog
        If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings
        If RC = 1 Then GoTo NOIMP

        With PRD2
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
            ' Cancelling the print dialog skips printing but still runs the cleanup below.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                GoTo NOIMP
            End If
        End With

        If prtDoc10 Is Nothing Then
            prtDoc10 = New DocumentoImpresion
            AddHandler prtDoc10.PrintPage, AddressOf imprimir10
        End If

        FileClose(7)

        RC1 = 0
        FIKU = 0
        prtDoc10.PrinterSettings = prtSettings
        PVD2.Document = prtDoc10

        If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings

        prtDoc10.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc10.Print()

NOIMP:

        PRD2.Dispose()
        PVD2.Dispose()
        FileClose(7)
        ' RECORD1.TXT is written with 8 before duro63 is shown modally.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 8)
        FileClose(1)

        duro63.ShowDialog()
        duro63.Close()

        Exit Sub
    End Sub

End Class
