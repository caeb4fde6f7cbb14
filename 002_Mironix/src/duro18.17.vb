' Turns a running count of days into whole years, a leap-year flag, a month and a day of that
' month, returning all of them through ByRef arguments. The button handler separately runs the
' print flow for a report chosen from List1. It writes 0 to RECORD8.TXT, stores the selected
' item's key in REG1, and builds the shared printer settings and document once, with imprimir9
' rendering the pages. It shows a preview, then a print dialog, and prints only on OK.
Imports System.Drawing.Printing
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Function DIARIO(ByRef A11 As Double, ByRef DTN As Double, ByRef AO As Double, ByRef AB1 As Double, ByRef AN1 As Double, ByRef DT1 As Double, ByRef DIAS As Double, ByRef B1 As Double, ByRef M1 As Double, ByRef J1 As Double, ByRef D1 As Double, ByRef J2 As Double)
        'PARA EL MES DONDE SE INDICA J1=1=31 DIAS; J1=2=59 DIAS Y ASI SUCESIVAMENTE
        A11 = Int(DTN / 365.25) 'A11 AÑOS
        AO = IIf(DTN / 365.25 >= A11, 1, 0)
        AB1 = Int(A11 / 4)
        AN1 = A11 - AB1
        ' DT1 counts the days in A11 whole years, taking one year in four as 366, less one, so
        ' DIAS starts at 1. Example: DTN = 400 gives A11 = 1, AB1 = 0, AN1 = 1, DT1 = 364 and DIAS
        ' = 36.
        DT1 = AB1 * 366 + AN1 * 365 - 1
        DIAS = DTN - DT1 'DIAS SON LOS DIAS QUE SOBRAN DEL ULTIMO AÑO
        ' B1 is 1 when A11 + AO is a multiple of 4, which selects the 366-day table below. With
        ' A11 = 1 and AO = 1 the quotient is 0.5, so B1 = 0.
        B1 = IIf((A11 + AO) / 4 > Int((A11 + AO) / 4), 0, 1)
        ' Both Do loops run their body once, because Exit Do leaves on the first pass.
        Do
            Do
                ' Each branch maps the day of the year to a month number. If DIAS lies outside 1
                ' to 366, J1 keeps the value the caller passed in.
                Select Case B1
                    Case 1
                        If DIAS >= 1 And DIAS <= 31 Then J1 = 1
                        If DIAS >= 32 And DIAS <= 60 Then J1 = 2
                        If DIAS >= 61 And DIAS <= 91 Then J1 = 3
                        If DIAS >= 92 And DIAS <= 121 Then J1 = 4
                        If DIAS >= 122 And DIAS <= 152 Then J1 = 5
                        If DIAS >= 153 And DIAS <= 182 Then J1 = 6
                        If DIAS >= 183 And DIAS <= 213 Then J1 = 7
                        If DIAS >= 214 And DIAS <= 244 Then J1 = 8
                        If DIAS >= 245 And DIAS <= 274 Then J1 = 9
                        If DIAS >= 275 And DIAS <= 305 Then J1 = 10
                        If DIAS >= 306 And DIAS <= 335 Then J1 = 11
                        If DIAS >= 336 And DIAS <= 366 Then J1 = 12
                    Case Else
                        If DIAS >= 1 And DIAS <= 31 Then J1 = 1
                        If DIAS >= 32 And DIAS <= 59 Then J1 = 2
                        If DIAS >= 60 And DIAS <= 90 Then J1 = 3
                        If DIAS >= 91 And DIAS <= 120 Then J1 = 4
                        If DIAS >= 121 And DIAS <= 151 Then J1 = 5
                        If DIAS >= 152 And DIAS <= 181 Then J1 = 6
                        If DIAS >= 182 And DIAS <= 212 Then J1 = 7
                        If DIAS >= 213 And DIAS <= 243 Then J1 = 8
                        If DIAS >= 244 And DIAS <= 273 Then J1 = 9
                        If DIAS >= 274 And DIAS <= 304 Then J1 = 10
                        If DIAS >= 305 And DIAS <= 334 Then J1 = 11
                        If DIAS >= 335 And DIAS <= 365 Then J1 = 12
                        ' In a year flagged as common, day 366 becomes day 1 of January of the
                        ' next year, and A11 goes up by one.
                        If DIAS = 366 Then
                            J1 = 1 : J2 = 0 : DIAS = 1 : A11 = A11 + 1
                        End If
                End Select
                ' M1 keeps the month, and J1 steps back one month so the next loop can look up how
                ' many days come before M1.
                M1 = J1 : J1 = J1 - 1 : Exit Do
            Loop Until 7 = 7
        Loop Until 7 = 7
        ' J2 is the number of days before month M1 in a common year, and in a leap year one day is
        ' added once February is past. Examples: DIAS = 36 gives M1 = 2, J2 = 31 and D1 = 5. A
        ' leap-year DIAS of 70 gives M1 = 3, J2 = 60 and D1 = 10.
        Do
            If J1 = 1 Then J2 = 31
            If J1 = 2 Then J2 = 59
            If J1 = 3 Then J2 = 90
            If J1 = 4 Then J2 = 120
            If J1 = 5 Then J2 = 151
            If J1 = 6 Then J2 = 181
            If J1 = 7 Then J2 = 212
            If J1 = 8 Then J2 = 243
            If J1 = 9 Then J2 = 273
            If J1 = 10 Then J2 = 304
            If J1 = 11 Then J2 = 334
            If J1 = 12 Then J2 = 365
            If J1 = 0 Then J2 = 0
            If B1 = 1 And J1 > 1 Then J2 = J2 + 1
            D1 = DIAS - J2
            Exit Do
        Loop Until 7 = 7
    End Function
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
 Handles Button3.Click
        Dim convertir As Single
        TopMost = False
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        PrintLine(1, 0)
        FileClose(1)
        Dim RES1 As Double
        Dim PP4 As New PrintPreviewDialog
        With List1
            RES1 = .SelectedIndex
            ' REG1 takes the last four characters of the selected item. With no selection, RES1
            ' stays -1 and the next line clears REG1.
            If .SelectedIndex > -1 Then RES1 = .SelectedIndex : REG1 = Microsoft.VisualBasic.Right(List1.Items(RES1), 4)
        End With
        If RES1 < 0 Then REG1 = ""
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        ' The document is created only once, so imprimir9 is never attached twice across repeated
        ' clicks.
        If prtDoc9 Is Nothing Then
            prtDoc9 = New DocumentoImpresion()
            AddHandler prtDoc9.PrintPage, AddressOf imprimir9
        End If
        ' RC1 and FIKU are zeroed before each rendering pass, here for the preview and again
        ' before the real print.
        RC1 = 0
        FIKU = 0
        prtDoc9.PrinterSettings = prtSettings
        PP4.Document = prtDoc9
        PP4.StartPosition = FormStartPosition.CenterScreen
        PP4.WindowState = FormWindowState.Maximized
        PP4.PrintPreviewControl.Zoom = 1
        PP4.Text = "Previo de Impresion"
        PP4.ShowDialog()
        Dim PDoc7 As New PrintDialog
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        If convertir = 1 Then GoTo 2
        With PDoc7
            .AllowPrintToFile = False : .AllowSelection = False : .AllowSomePages = True
            ' The shared settings get a page range of 1 to 999, which bounds the dialog's page
            ' selection.
            prtSettings.MinimumPage = 1 : prtSettings.MaximumPage = 999 : prtSettings.FromPage = 1 : prtSettings.ToPage = 999
            .PrintToFile = False : .ShowHelp = False : .ShowNetwork = True : .PrinterSettings = prtSettings
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                ' Cancelling skips printing and jumps straight to the cleanup.
                GoTo 1
            End If
        End With
        If prtDoc9 Is Nothing Then
            prtDoc9 = New DocumentoImpresion()
            AddHandler prtDoc9.PrintPage, AddressOf imprimir9
        End If
        FileClose(7)
        RC1 = 0
        FIKU = 0
        prtDoc9.PrinterSettings = prtSettings
        PP4.Document = prtDoc9
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        prtDoc9.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc9.Print()
2:
1:
        ' Both the printed and the cancelled paths end here: the preview is disposed, 8 is written
        ' to RECORD1.TXT, and duro63 is shown modally.
        PP4.Dispose()
        FileClose(7)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        PrintLine(1, 8)
        FileClose(1)
        My.Forms.duro63.ShowDialog() : My.Forms.duro63.Close()
    End Sub
End Class
