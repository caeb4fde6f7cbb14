' Turns a DDMMYYYY date string into a running day count and runs a preview-then-print pass for one
' report. DIANAC2 hands back all its results through ByRef parameters. Button4_Click writes 0 to
' RECORD8.TXT and copies the last four characters of the List1 selection into REG1. It then
' previews and optionally prints the shared prtDoc10 with prtSettings, zeroing RC1 and FIKU before
' each pass, and finally writes 8 to RECORD1.TXT and shows duro63 modally.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class duro18
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' DAT is read as DDMMYYYY; MES and A are overwritten with month-1 and year-1, while MM, AM and
    ''' AA keep the originals.
    ''' </summary>
    Public Function DIANAC2(ByRef ND As Double, ByRef DI As Double, ByRef DAT As String, ByRef MES As Double, ByRef A As Object, ByRef AA As Double, ByRef MM As Double, ByRef AM As Double, ByRef B As Object, ByRef AB As Double, ByRef AN As Double, ByRef DT As Double, ByRef SD As Double, ByRef J As Double) As Object
        ND = 1
        DI = Val(Mid(DAT, 1, 2))
        MES = Val(Mid(DAT, 3, 2))
        A = Val(Microsoft.VisualBasic.Right(DAT, 4))
        ' A zero day exits early with only ND, DI, MES and A set.
        If DI = 0 Then
            Exit Function
        End If
        AA = A
        MM = MES
        AM = MES
        ' B is 1 when the year divides by 4 (2024 gives 1, 2023 gives 0).
        If A / 4 > VB.Int(A / 4) Then B = 0 Else B = 1
        ' Decrementing makes J count only whole months before DI and AB/AN count only whole years
        ' before the date.
        A = A - 1
        MES = MES - 1
        If MES = 1 Then J = 31 'Enero
        If MES = 2 Then J = 59 'Febrero
        If MES = 3 Then J = 90 'Marzo
        If MES = 4 Then J = 120 'Abril
        If MES = 5 Then J = 151 'Mayo
        If MES = 6 Then J = 181 'Junio
        If MES = 7 Then J = 212 'Julio
        If MES = 8 Then J = 243 'Agosto
        If MES = 9 Then J = 273 'Septiembre
        If MES = 10 Then J = 304 'Octubre
        If MES = 11 Then J = 334 'Noviembre
        If MES = 12 Then J = 365 'Diciembre
        If MES = 0 Then J = 0
        ' The leap day is added only after February, so March 2024 gives J = 60.
        If B = 1 And MES > 1 Then J = J + 1
        SD = J + DI
        ' AB is not truncated, so DT is Int(365*(year-1) + (year-1)/4 - 1 + SD); for "15032024"
        ' that is Int(738900.75 - 1 + 75) = 738974.
        AB = A / 4
        AN = A - AB
        DT = AB * 366 + AN * 365 - 1
        DT = VB.Int(DT + SD)
    End Function

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim shift As Single
        Me.TopMost = False
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        Dim IND As Double
        Dim PrintPre As System.Windows.Forms.PrintPreviewDialog = New System.Windows.Forms.PrintPreviewDialog
        Dim PrintDi As System.Windows.Forms.PrintDialog
        With List1
            ' REG1 is left empty when nothing is selected.
            IND = .SelectedIndex
            If .SelectedIndex > -1 Then
                IND = .SelectedIndex
                REG1 = VB.Right(List1.Items(CInt(IND)), 4)
            End If
            If IND < 0 Then
                REG1 = ""
            End If
        End With


        If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings()
        ' The handler is attached only when the document is created, so imprimir10 is not hooked
        ' twice.
        If prtDoc10 Is Nothing Then
            prtDoc10 = New DocumentoImpresion()
            AddHandler prtDoc10.PrintPage, AddressOf imprimir10
        End If

        ' RC1 and FIKU are zeroed before the preview and again before the real print.
        RC1 = 0
        FIKU = 0
        prtDoc10.PrinterSettings = prtSettings
        PrintPre.Document = prtDoc10
        PrintPre.StartPosition = FormStartPosition.CenterScreen
        PrintPre.WindowState = FormWindowState.Maximized
        PrintPre.PrintPreviewControl.Zoom = 1
        PrintPre.Text = ("Previo de Impresion")
        PrintPre.ShowDialog()

        PrintDi = New PrintDialog
        If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings()
        If shift <> 1 Then
            With PrintDi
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
                    ' The chosen printer settings stay in prtSettings for later clicks.
                    prtSettings = .PrinterSettings
                    If prtDoc10 Is Nothing Then
                        prtDoc10 = New DocumentoImpresion()
                        AddHandler prtDoc10.PrintPage, AddressOf imprimir10
                    End If
                    FileClose(7)
                    RC1 = 0
                    FIKU = 0
                    prtDoc10.PrinterSettings = prtSettings
                    PrintPre.Document = prtDoc10
                    If prtSettings Is Nothing Then prtSettings = New System.Drawing.Printing.PrinterSettings()
                    prtDoc10.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
                    prtDoc10.Print()
                End If
            End With
        End If
        FileClose(7)
        PrintPre.Dispose()
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 8)
        FileClose(1)

        duro63.ShowDialog()
        duro63.Close()
    End Sub

End Class
