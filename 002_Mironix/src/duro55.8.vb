Option Strict Off
Option Explicit On
Partial Public Class duro55
    Inherits System.Windows.Forms.Form
    ' HSBC (imprimir) and Banorte (imprimir2), beside Bancomer (imprimir1) and Santander
    ' (imprimir3): the payroll in process MOVNOM with each employee's account (MSTNOM 302-311 and
    ' 385-394) and name, net pay as imprimir1 works it out. RECORD1 = 1 writes the bank file
    ' (HSBC: TARJETA<cia>.TXT, which duro63 shows; Banorte: NI<emisora>.pag), else prints the
    ' report, page by page.
    Private Function NETO55(ByVal I1 As String, ByVal INCLUYE As String) As Double
        ' VALES (columns 84-94) counts toward the net only when INCDESP.TXT holds "S"; Val turns a
        ' blank field into 0, so empty columns add nothing.
        Dim VALES As Double = Val(Mid(I1, 84, 11))
        If INCLUYE <> "S" Then VALES = 0
        ' DIP adds up the movement record's fixed-width additions: the 11-character fields plus
        ' the 8-character ones at 501, 509 and 517.
        Dim DIP As Double = Val(Mid(I1, 180, 11)) + Val(Mid(I1, 222, 11)) + Val(Mid(I1, 234, 11)) + Val(Mid(I1, 36, 11)) + Val(Mid(I1, 246, 11)) + Val(Mid(I1, 438, 11)) + Val(Mid(I1, 258, 11)) + Val(Mid(I1, 60, 11)) + Val(Mid(I1, 48, 11)) + Val(Mid(I1, 96, 11)) + Val(Mid(I1, 72, 11)) + Val(Mid(I1, 501, 8)) + Val(Mid(I1, 509, 8)) + Val(Mid(I1, 517, 8)) + VALES + Val(Mid(I1, 270, 11)) + Val(Mid(I1, 374, 11))
        ' Net is the amount at column 120 plus DIP, minus the deduction fields listed here.
        NETO55 = Val(Mid(I1, 120, 11)) + DIP - (Val(Mid(I1, 144, 11)) + Val(Mid(I1, 131, 12)) + Val(Mid(I1, 156, 11)) + Val(Mid(I1, 353, 8)) + Val(Mid(I1, 345, 8)) + Val(Mid(I1, 361, 8)) + Val(Mid(I1, 449, 8)) + Val(Mid(I1, 525, 8)) + Val(Mid(I1, 533, 8)) + Val(Mid(I1, 541, 8)) + Val(Mid(I1, 417, 8)) + Val(Mid(I1, 337, 8)) + Val(Mid(I1, 281, 8)) + Val(Mid(I1, 289, 8)) + Val(Mid(I1, 168, 11)) + Val(Mid(I1, 108, 11)) + Val(Mid(I1, 409, 8)))
        ' Rounds half up to cents: 10.125 gives Int(1012.5 + 0.5) / 100 = 10.13. For negatives Int
        ' floors, so -1.125 gives -112 / 100 = -1.12.
        NETO55 = Int(NETO55 * 100 + 0.5) / 100
    End Function

    ' (account, name, net) of every movement whose employee has an account.
    Private Function PAGOS55(ByRef INICIO As String, ByRef FIN As String) As List(Of String())
        Dim CIA, INCLUYE As String
        Dim N, M As Double
        Dim I1 As String = Space(600)
        Dim EMP As String = Space(600)
        ' CUENTAS maps the first four characters of each MSTNOM record to its account and name; a
        ' repeated key keeps the values of the last such record.
        Dim CUENTAS As New Dictionary(Of String, String())
        Dim L As New List(Of String())
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA)
        FileClose(1)
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, INCLUYE)
        FileClose(1)
        FileOpen(2, La400.Text & "MSTNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        For M = 1 To LOF(2) / 600
            FileGet(2, EMP, M, True)
            ' The account is columns 302-311 joined to 385-394, and the name is 6-27 joined to
            ' 127-141 with every "$" turned into a space.
            CUENTAS(Mid(EMP, 1, 4)) = New String() {Mid(EMP, 302, 10) & Mid(EMP, 385, 10), Replace(Mid(EMP, 6, 22) & Mid(EMP, 127, 15), "$", " ")}
        Next M
        FileClose(2)
        ' Channel 1 is closed again before returning, which lets IMPRIME55 reuse it right after
        ' for RECORD1.TXT.
        FileOpen(1, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        For N = 1 To LOF(1) / 600
            FileGet(1, I1, N, True)
            ' Every record overwrites INICIO and FIN, so the caller gets the period of the last
            ' movement; with no movements they keep the caller's values.
            INICIO = Mid(I1, 6, 6)
            FIN = Mid(I1, 12, 6)
            ' Val skips spaces and stops at the first non-digit, so a blank account or one that
            ' starts with a letter counts as 0 and the movement is left out; movements with no
            ' MSTNOM record are skipped too.
            If CUENTAS.ContainsKey(Mid(I1, 1, 4)) AndAlso Val(CUENTAS(Mid(I1, 1, 4))(0)) > 0 Then
                L.Add(New String() {CUENTAS(Mid(I1, 1, 4))(0), CUENTAS(Mid(I1, 1, 4))(1), CStr(NETO55(I1, INCLUYE))})
            End If
        Next N
        FileClose(1)
        PAGOS55 = L
    End Function

    Private Sub IMPRIME55(ByVal e1 As System.Drawing.Printing.PrintPageEventArgs, ByVal BANCO As String)
        Dim INICIO, FIN, LETRA As String
        Dim MODO As Double
        ' PAGOS55 runs on every page call and rereads the files; it has to run before channel 1 is
        ' opened below.
        Dim PAGOS As List(Of String()) = PAGOS55(INICIO, FIN)
        Dim CIA As String
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, MODO)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA)
        FileClose(1)
        ' A 1 in RECORD1.TXT selects the bank file instead of the printed report.
        If MODO = 1 Then
            ' The bank file is written whole on the first page call.
            Dim TOTAL As Double = 0
            ' Any bank other than "HSBC" gets the Banorte layout, with an H header and a T
            ' trailer.
            If BANCO = "HSBC" Then
                FileOpen(7, La400.Text & "TARJETA" & CIA & ".TXT", OpenMode.Output)
            Else
                FileOpen(7, La400.Text & "NI" & Strings.Left(Text36.Text, 7) & ".pag", OpenMode.Output)
                PrintLine(7, "H" & Strings.Left(Text36.Text & Space(16), 16) & Strings.Left(Text1.Text & Space(8), 8) & Format(PAGOS.Count, "000000"))
            End If
            For Each P As String() In PAGOS
                ' SECU is not reset here, so the sequence numbers continue from whatever value it
                ' held before the call.
                SECU = SECU + 1
                TOTAL = TOTAL + Val(P(2))
                ' The amount goes in cents, zero-padded to 15 digits, so 1234.57 becomes
                ' 000000000123457; the account is right-aligned in 20 characters and the name is
                ' cut or padded to 37.
                PrintLine(7, IIf(BANCO = "HSBC", "", "D") & Format(SECU, "000000000") & Strings.Right(Space(20) & Trim(P(0)), 20) & Format(Val(P(2)) * 100, "000000000000000") & Strings.Left(P(1) & Space(37), 37))
            Next
            ' The trailer holds the count in 6 digits and the total in cents in 15.
            If BANCO <> "HSBC" Then PrintLine(7, "T" & Format(PAGOS.Count, "000000") & Format(TOTAL * 100, "000000000000000"))
            FileClose(7)
            e1.HasMorePages = False
            Exit Sub
        End If
        LETRA = "Courier New"
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, LETRA)
        FileClose(1)
        ' The report uses the font named in LETRAS.TXT, at 8 points.
        Dim Font1 As New System.Drawing.Font(LETRA, 8)
        Dim Y As Single = e1.MarginBounds.Top
        Dim H As Single = Font1.GetHeight(e1.Graphics)
        Dim X As Single = e1.MarginBounds.Left - 50
        ' RC (the next row, 1-based), HO (the page number) and TIM2 (the running total) are kept
        ' across PrintPage calls.
        If RC < 1 Then RC = 1
        HO = HO + 1
        e1.Graphics.DrawString("REPORTE DE NOMINA " & BANCO & " DEL " & INICIO & " AL " & FIN & Space(10) & "HOJA NO. " & HO, Font1, Brushes.Black, X, Y)
        Y = Y + H
        e1.Graphics.DrawString("NO.DE CUENTA         N O M B R E                                   IMPORTE", Font1, Brushes.Black, X, Y)
        Y = Y + H * 2
        ' Rows stop while three line heights still fit, which leaves room for the total line.
        Do While RC <= PAGOS.Count And Y + H * 3 < e1.MarginBounds.Bottom
            Dim P As String() = PAGOS(RC - 1)
            e1.Graphics.DrawString(P(0) & " " & P(1) & Strings.Right(Space(13) & Format(Val(P(2)), "#,##0.00"), 13), Font1, Brushes.Black, X, Y)
            TIM2 = TIM2 + Val(P(2))
            Y = Y + H
            RC = RC + 1
        Loop
        ' If rows remain, the next PrintPage call resumes at RC.
        If RC <= PAGOS.Count Then
            e1.HasMorePages = True
        Else
            e1.Graphics.DrawString(Space(59) & Strings.Right(Space(13) & Format(TIM2, "#,##0.00"), 13), Font1, Brushes.Black, X, Y + H)
            e1.HasMorePages = False
            ' Resetting the counters makes the next print start at row 1, page 1, with a total of
            ' 0.
            RC = 1
            HO = 0
            TIM2 = 0
        End If
    End Sub
    ''' <summary>
    ''' PrintPage handler that labels the report HSBC; imprimir2 does the same for Banorte.
    ''' </summary>
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        IMPRIME55(e1, "HSBC")
    End Sub
    Private Sub imprimir2(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        IMPRIME55(e1, "BANORTE")
    End Sub
End Class
