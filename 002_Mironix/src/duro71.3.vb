' Fills a date range for a chosen month, moves focus between fields with the arrow keys, and
' prints a document, with helpers that check dates and format numbers. The Up and Down key
' handlers move focus along Text2, Text3, Text4, Combo1 and Combo2, selecting the whole text of
' the field they land on. Choosing a month in Combo3 fills Combo1 and Combo2 with that month's
' first and last day as six-digit day-month-year text. The print button runs recibos and writes
' control values to RECORD text files in the working directory. It then shows a preview and, if
' the print dialog is confirmed, prints through prtDoc3, whose pages come from imprimir10. Whether
' or not it prints, it then deletes a per-company MAYANA file, writes 7 to RECORD1.TXT and opens
' duro63.
Imports ADODB

Partial Friend Class duro71
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Kept on the form between clicks, so the printer chosen in the print dialog is reused by the
    ''' next preview and print.
    ''' </summary>
    Dim prtSettings As System.Drawing.Printing.PrinterSettings
    ''' <summary>
    ''' Created once and reused; the Is Nothing checks before each AddHandler attach imprimir10 to
    ''' its PrintPage event only once, so repeated clicks do not draw each page twice.
    ''' </summary>
    Dim prtDoc3 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Key codes 38 and 40 are the Up and Down arrows. GRUPO.TXT is read on every key release. A
    ''' nonzero first value lets Up move back to Text2, while zero keeps Up on Text3 itself by
    ''' reselecting its text. Down goes to Text4 either way.
    ''' </summary>
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim FILE As Double
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, FILE)
        FileClose(1)
        If FILE <> 0 Then GoTo 101
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
            Exit Sub
        ElseIf KeyCode = 40 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
            Exit Sub
        End If
101:    If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub
    ''' <summary>
    ''' Up returns to Text3 and Down moves on to Combo1, each time selecting the target's whole text
    ''' so typing replaces it.
    ''' </summary>
    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = 40 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
    End Sub
    Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = 40 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Combo2 is the end of the chain: Down reselects its own text instead of moving on.
    ''' </summary>
    Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
        If KeyCode = 40 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Checks FUA as a six-character day-month-year string and reports through CU: 1 for bad input,
    ''' 0 for good. On good input FUA is also cleared to an empty string. The function's own return
    ''' value is never set, so callers read CU.
    ''' </summary>
    Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        Dim AÑO1, MES1, DIA1 As String
        Dim AÑO, MES As Short
        Dim DIA As Short = Val(Strings.Left(FUA, 2))
        MES = Val(Mid(FUA, 3, 2))
        AÑO = Val(Strings.Right(FUA, 2))
        ' Str puts a leading space before a non-negative number, which Right(..., Len - 1)
        ' removes; zero-padding to two digits then makes the string comparisons below order like
        ' numbers. Example: day text "09" gives Val 9, Str " 9", then "9", then "09".
        DIA1 = Str(DIA)
        DIA1 = Strings.Right(DIA1, Len(DIA1) - 1)
        DIA1 = Strings.Right("00" & DIA1, 2)
        MES1 = Str(MES)
        MES1 = Strings.Right(MES1, Len(MES1) - 1)
        MES1 = Strings.Right("00" & MES1, 2)
        AÑO1 = Str(AÑO)
        AÑO1 = Strings.Right(AÑO1, Len(AÑO1) - 1)
        AÑO1 = Strings.Right("00" & AÑO1, 2)
        ' The tests run in order and the first failure sets CU to 1: wrong length, day or month
        ' out of range, day 31 in a 30-day month, then a February day above 29. A February day of
        ' 29 passes whatever the year.
        If Len(FUA) <> 6 Then
            CU = 1
        ElseIf DIA1 > "31" Or DIA1 < "01" Or MES1 > "12" Or MES1 < "01" Or AÑO1 < "00" Then
            CU = 1
        ElseIf (MES1 = "04" Or MES1 = "06" Or MES1 = "09" Or MES1 = "11") And DIA1 = "31" Then
            CU = 1
        ElseIf DIA1 > "29" And MES1 = "02" Then
            CU = 1
        Else
            FUA = ""
            CU = 0
        End If
    End Function
    ''' <summary>
    ''' Copies characters 3 and 4 of the day-month-year string NI into MM1 and sets MM to that
    ''' month's day count, with February always 28. For month text outside 01 to 12, MM keeps
    ''' whatever value it had. Example: "06" in those positions gives MM 30.
    ''' </summary>
    Function DIAMES(ByRef MM1 As String, ByRef NI As String, ByRef MM As Double)
        MM1 = Mid(NI, 3, 2)
        If MM1 = "01" Then
            MM = 31
        End If
        If MM1 = "02" Then
            MM = 28
        End If
        If MM1 = "03" Then
            MM = 31
        End If
        If MM1 = "04" Then
            MM = 30
        End If
        If MM1 = "05" Then
            MM = 31
        End If
        If MM1 = "06" Then
            MM = 30
        End If
        If MM1 = "07" Then
            MM = 31
        End If
        If MM1 = "08" Then
            MM = 31
        End If
        If MM1 = "09" Then
            MM = 30
        End If
        If MM1 = "10" Then
            MM = 31
        End If
        If MM1 = "11" Then
            MM = 30
        End If
        If MM1 = "12" Then
            MM = 31
        End If
    End Function
    ''' <summary>
    ''' Puts RUT, rounded half up to two decimals and right-aligned in a field of t characters, into
    ''' IM; like the other helpers it returns its result only through a ByRef argument.
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Example: 3.456 gives Int(345.6 + 0.5) / 100 = 3.46.
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Strips Str's first character: the leading space of a non-negative number, or the minus
        ' sign of a negative one, which is put back at the end.
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) & IM, t)
        ' Pads the decimals to two by finding the point: at t-2 nothing is added, at t-1 one zero,
        ' and otherwise a whole number gets ".00". Example with t = 8 and RUT 12.5: "    12.5" has
        ' its point at 7, so it becomes "   12.50".
        If Mid(IM, t - 2, 1) = "." Then
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) & IM & "0", t)
        Else
            IM = Strings.Right(Space(t) & IM & ".00", t)
        End If
        ' The minus overwrites the first column, so t must leave a leading space for the sign not
        ' to replace a digit.
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
    ''' <summary>
    ''' Same scheme as NUMEROS, but to three decimals: it tests for the point at t-3, t-2 and t-1.
    ''' Example with t = 6 and RUT 2.5: "   2.5" has its point at t-1, so "00" is appended, giving "
    ''' 2.500".
    ''' </summary>
    Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) & IM, t)
        If Mid(IM, t - 3, 1) = "." Then
        ElseIf Mid(IM, t - 2, 1) = "." Then
            IM = Strings.Right(Space(t) & IM & "0", t)
        ElseIf Mid(IM, t - 1, 1) = "." Then
            IM = Strings.Right(Space(t) & IM & "00", t)
        Else
            IM = Strings.Right(Space(t) & IM & ".000", t)
        End If
    End Function
    ''' <summary>
    ''' Writes the month's first and last day in the same two-digit day, month and year layout that
    ''' FECHAS checks.
    ''' </summary>
    Private Sub Combo3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo3.SelectedIndexChanged
        Dim IM, IM1 As String
        ' MCIA.TXT in the working directory holds a code that picks which FEDIA file in the
        ' La400.Text folder to read. Only the last two characters of that file's first value are
        ' used, as the year.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, IM1)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & IM1 & ".TXT", OpenMode.Input)
        Input(1, IM)
        FileClose(1)
        ' Names are matched on their first 11 characters including trailing spaces, so each Combo3
        ' item must carry that padding. Text matching no case leaves both fields unchanged.
        ' Example: "ABRIL" with year digits YY gives "0104YY" and "3004YY".
        Select Case Strings.Left(Combo3.Text, 11)
            Case "ENERO      "
                Combo1.Text = "0101" & Strings.Right(IM, 2)
                Combo2.Text = "3101" & Strings.Right(IM, 2)
            Case "FEBRERO    "
                Combo1.Text = "0102" & Strings.Right(IM, 2)
                ' This period ends on February's last day, the 29th in years divisible by 4.
                Combo2.Text = IIf(Val(Strings.Right(IM, 2)) Mod 4 = 0, "29", "28") & "02" & Strings.Right(IM, 2)
            Case "MARZO      "
                Combo1.Text = "0103" & Strings.Right(IM, 2)
                Combo2.Text = "3103" & Strings.Right(IM, 2)
            Case "ABRIL      "
                Combo1.Text = "0104" & Strings.Right(IM, 2)
                Combo2.Text = "3004" & Strings.Right(IM, 2)
            Case "MAYO       "
                Combo1.Text = "0105" & Strings.Right(IM, 2)
                Combo2.Text = "3105" & Strings.Right(IM, 2)
            Case "JUNIO      "
                Combo1.Text = "0106" & Strings.Right(IM, 2)
                Combo2.Text = "3006" & Strings.Right(IM, 2)
            Case "JULIO      "
                Combo1.Text = "0107" & Strings.Right(IM, 2)
                Combo2.Text = "3107" & Strings.Right(IM, 2)
            Case "AGOSTO     "
                Combo1.Text = "0108" & Strings.Right(IM, 2)
                Combo2.Text = "3108" & Strings.Right(IM, 2)
            Case "SEPTIEMBRE "
                Combo1.Text = "0109" & Strings.Right(IM, 2)
                Combo2.Text = "3009" & Strings.Right(IM, 2)
            Case "OCTUBRE    "
                Combo1.Text = "0110" & Strings.Right(IM, 2)
                Combo2.Text = "3110" & Strings.Right(IM, 2)
            Case "NOVIEMBRE  "
                Combo1.Text = "0111" & Strings.Right(IM, 2)
                Combo2.Text = "3011" & Strings.Right(IM, 2)
            Case "DICIEMBRE  "
                Combo1.Text = "0112" & Strings.Right(IM, 2)
                Combo2.Text = "3112" & Strings.Right(IM, 2)
        End Select
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim IM2 As String
        Call recibos()
        Dim prtDialog As New PrintDialog
        Dim prtPreviewDlg As New PrintPreviewDialog
        ' The RECORD files are written after recibos and before imprimir and LEE run: RECORD1 gets
        ' 2, RECORD2 gets Text3 as two digits (5 becomes "05"), and RECORD8 gets 0.
        IM2 = Strings.Right("00" & Text3.Text, 2)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        ' FileClose with no argument closes every open file number, not only number 1.
        FileClose()
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, IM2)
        FileClose()
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        Call imprimir()
        Call LEE()
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If
        If prtDoc3 Is Nothing Then
            prtDoc3 = New DocumentoImpresion
            AddHandler prtDoc3.PrintPage, New _
                               System.Drawing.Printing.PrintPageEventHandler _
                               (AddressOf imprimir10)
        End If
        ' RR is set to 0 before each of the two passes over prtDoc3, the preview here and the real
        ' print below.
        RR = 0
        prtDoc3.PrinterSettings = prtSettings
        prtPreviewDlg.Document = prtDoc3
        prtPreviewDlg.StartPosition = FormStartPosition.CenterScreen
        prtPreviewDlg.WindowState = FormWindowState.Maximized
        prtPreviewDlg.PrintPreviewControl.Zoom = 1
        prtPreviewDlg.Text = "Previo de Impresion"
        prtPreviewDlg.ShowDialog()
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If
        With prtDialog
            .AllowPrintToFile = False
            .AllowSelection = False
            ' Page ranges are allowed, and prtSettings is preset to pages 1 through 999 before the
            ' dialog sees it.
            .AllowSomePages = True

            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999

            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings

            ' Cancel jumps to salta1, skipping the print but not the closing steps, so the MAYANA
            ' file is still deleted and duro63 still opens.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                GoTo salta1
            End If
        End With
        If prtDoc3 Is Nothing Then
            prtDoc3 = New DocumentoImpresion
            AddHandler prtDoc3.PrintPage, New _
                              System.Drawing.Printing.PrintPageEventHandler _
                              (AddressOf imprimir10)
        End If
        RR = 0
        prtDoc3.PrinterSettings = prtSettings
        prtPreviewDlg.Document = prtDoc3
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings
        End If
        prtDoc3.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc3.Print()
        'PARA EL CIERRE
        Dim IM As String
' The code from MCIA.TXT names the MAYANA file to delete in the La400.Text folder; Kill raises an
' error if that file does not exist.
salta1: FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, IM)
        FileClose(1)
        Kill(La400.Text & "MAYANA" & IM & ".TXT")
        ' RECORD1.TXT is rewritten to 7, replacing the 2 written before printing.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 7)
        FileClose(1)
        ' duro63 is shown modally, so Close runs only after the user dismisses it.
        duro63.ShowDialog()
        duro63.Close()
    End Sub
End Class
