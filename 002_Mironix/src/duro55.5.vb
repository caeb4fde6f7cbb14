' Reads two fixed-width files of 600-byte records, totals the ones that pair up, and then prints a
' report or produces a file, as the user chooses. Both Load handlers read the data folder from
' PATH5.TXT into La400.Text, and later file names are added to the end of it. One handler sizes
' and centres the form from SIZE.TXT. The other applies colours from COLOR.TXT and walks the
' MOVNOM file, matching each record to a MSTNOM record by its first four characters, and shows the
' totals in Label3 and Label4. Command1_Click writes the chosen mode to RECORD1.TXT, previews
' prtDoc, then either prints it or opens duro63.
Imports ADODB
Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Public Class duro55
    Inherits System.Windows.Forms.Form

    Private Sub duro55_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PATH5.TXT in the current directory holds the folder prefix; La400.Text must end in
        ' whatever separator the folder needs, because file names are added directly after it.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim TEMP3 As String
        Input(1, TEMP3)
        FileClose()
        La400.Text = TEMP3

        Me.AutoSize = True
        SaveSizes()
        ' SIZE.TXT gives two factors, height first and width second. With a 400-pixel height and a
        ' factor of 1.5 the client height becomes 600.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim CA2 As Double
        Dim Temp2 As Double
        Input(1, Temp2)
        Dim Temp4 As Double
        Input(1, Temp4)
        FileClose(1)
        CA2 = Me.Height * Temp2
        Me.ClientSize = New System.Drawing.Size(Me.Width * Temp4, CA2)
        ' The centre is computed from the new outer size. For a 1080-pixel screen and a 600-pixel
        ' form the top is 1080/2 - 600/2 = 240.
        CA2 = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        Temp2 = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New Point(Temp2, CA2)
        ' AutoSize is on only during the resize and is turned off afterwards, so the computed
        ' ClientSize stays fixed.
        Me.AutoSize = False


    End Sub
    Private Sub duro55_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ND, NP As String, TOT1, TOT2 As Double
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, ND)
        FileClose()
        La400.Text = ND
        ' COLOR.TXT is read in reverse order, so the first value lands in CL8 (form background).
        ' Only CL8, CL5 (label background) and CL4 (label text) are used.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim CL1, CL2, CL3, CL4, CL5, CL6, CL7, CL8 As Object
        Input(1, CL8)
        Input(1, CL7)
        Input(1, CL6)
        Input(1, CL5)
        Input(1, CL4)
        Input(1, CL3)
        Input(1, CL2)
        Input(1, CL1)
        FileClose(1)
        Me.BackColor = ColorTranslator.FromOle(CL8)
        Label2.BackColor = ColorTranslator.FromOle(CL5)
        Label2.ForeColor = ColorTranslator.FromOle(CL4)
        Label3.BackColor = ColorTranslator.FromOle(CL5)
        Label3.ForeColor = ColorTranslator.FromOle(CL4)
        Label4.BackColor = ColorTranslator.FromOle(CL5)
        Label4.ForeColor = ColorTranslator.FromOle(CL4)
        Label10.BackColor = ColorTranslator.FromOle(CL5)
        Label10.ForeColor = ColorTranslator.FromOle(CL4)

        Dim ALTA As New String(Chr(32), 600)
        Dim MOV As New String(Chr(32), 600)
        Dim MOV1 As New String(Chr(32), 600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim NUM As String
        Input(1, NUM)
        FileClose(1)
        ' Despensa decides, further down, whether the field at position 84 is counted.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Dim Despensa As String
        Input(1, Despensa)
        FileClose(1)
        Dim Q1 As String
        Dim QP As String
        Dim pd As String
        Dim pd1 As String
        pd = "00"
        QP = "MOVNOM" & NUM & ".TXT"

        Q1 = "MSTNOM" & NUM & ".TXT"
        ' File 2 is the MSTNOM master file, opened with 600-byte records; it is searched linearly
        ' for each MOVNOM record.
        FileOpen(2, La400.Text & Q1, OpenMode.Random, , , 600)

        Dim u, u2, u1 As Object
        Dim IMSS, INFO1 As String
        Dim M1, M2, M3, M4, M5, M6, M7, M8, M9, M10 As String
        Dim M11, M13, M14, M15, M16, M17, M20, M21 As String
        Dim A1, A2, A3, A4, A5 As String
        Dim BC As String
        Dim T, T1, T2, T3, T4, T6, T7, T8, T9, T10 As String
        Dim P1, P2, P3 As String
        Dim MM3, MM4, MM5, MM6, MM7 As String
        Dim R1, R2, R3 As String
        Dim CA2 As Object
        Dim BP1 As Object

        u = 1
        u1 = 1
        u2 = 1
        ' INFO1 puts three spaces in front of several fields; Val skips blanks, so the prefix does
        ' not change any sum.
        INFO1 = Space(3)

        FileOpen(1, La400.Text & QP, OpenMode.Random, , , 600)
        BP1 = 1
        Dim Sigla As Object = 0

        pd1 = Strings.Left(pd1 & "  ", 2)
        Dim MONTO As Double
        Dim CANTIDAD As Double
        Dim CA As String
        Dim ca1 As String
        Dim ca3 As String
        Dim CUENTA As String
        Dim [NeW] As String
        ' An empty MOVNOM file closes every open file and leaves TOT1, TOT2 and Sigla at zero.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            Me.ProgressBar1.Minimum = 0
            ' The bar's maximum is the record count; Value is set only for records that found a
            ' positive account, so it can finish short of full.
            Me.ProgressBar1.Maximum = CInt(LOF(1) / 600)
            Me.ProgressBar1.Visible = True
            BP1 = 1
9:          If BP1 > LOF(1) / 600 Then GoTo 5
            FileGet(1, MOV, BP1, True)
            u = 1
            GoTo 4
1:          If Val(CUENTA) > 0 Then

                ' While pd is "00", every record with a positive CUENTA goes to label 7. Otherwise
                ' the two characters at 191 and at 489 must both match, or the record only counts
                ' in Sigla.
                If pd = "00" Then GoTo 7
                If Mid(MOV, 191, 2) = pd And Mid(MOV, 489, 2) = pd1 Then GoTo 7
                GoTo 3

7:              [NeW] = MOV
                M10 = Mid([NeW], 26, 8)
                BC = Mid([NeW], 481, 8)
                M14 = Mid([NeW], 36, 11)
                M4 = Mid([NeW], 48, 11)
                M5 = Mid([NeW], 60, 11)
                M6 = Mid([NeW], 72, 11)
                M7 = Mid([NeW], 156, 11)
                M8 = Mid([NeW], 108, 11)
                IMSS = Mid([NeW], 84, 11)
                M15 = Mid([NeW], 96, 11)


                A5 = INFO1 & Mid([NeW], 501, 8)
                A4 = INFO1 & Mid([NeW], 509, 8)
                A3 = INFO1 & Mid([NeW], 517, 8)
                A2 = INFO1 & Mid([NeW], 525, 8)
                A1 = INFO1 & Mid([NeW], 533, 8)
                T10 = INFO1 & Mid([NeW], 541, 8)
                Dim TEM01 As String

                P1 = Mid([NeW], 222, 11)
                P2 = Mid([NeW], 234, 11)
                P3 = Mid([NeW], 246, 11)
                M9 = Mid([NeW], 438, 11)
                M2 = Mid([NeW], 258, 11)
                M3 = Mid([NeW], 270, 11)
                T1 = INFO1 & Mid([NeW], 281, 8)


                T = INFO1 & "     .00"
                TEM01 = Mid([NeW], 180, 11)
                M1 = INFO1 & Mid([NeW], 289, 8)
                T2 = INFO1 & Mid([NeW], 345, 8)
                T3 = INFO1 & Mid([NeW], 353, 8)
                T4 = INFO1 & Mid([NeW], 361, 8)
                Dim T5 As String
                Dim M12 As String
                T5 = INFO1 & Mid([NeW], 449, 8)

                M12 = Mid([NeW], 270, 11)
                M13 = Mid([NeW], 84, 11)

                If Despensa <> "S" Then
                    IMSS = "       0.00"
                    M13 = "       0.00"
                    M17 = Mid([NeW], 84, 11)
                End If


                M11 = INFO1 & Mid([NeW], 417, 8)
                M21 = INFO1 & Mid([NeW], 337, 8)
                ' This replaces the value of M3 taken from position 270; that field still reaches
                ' the sums through M12.
                M3 = Mid([NeW], 120, 11)
                M16 = Mid([NeW], 144, 11)
                M20 = INFO1 & Mid([NeW], 409, 8)
                T6 = INFO1 & Mid([NeW], 457, 8)
                T7 = INFO1 & Mid([NeW], 465, 8)
                T8 = Mid([NeW], 131, 12)
                T9 = Mid([NeW], 168, 11)
                CA = Mid([NeW], 191, 2)

                CA = Mid([NeW], 191, 2)
                CA2 = 1
                ca1 = Mid([NeW], 6, 6)
                ca3 = Mid([NeW], 12, 6)

                MM5 = Mid([NeW], 374, 11)
                MM6 = Mid([NeW], 386, 11)
                MM7 = Mid([NeW], 398, 11)

                ' T8 is a 12-character signed field. Given "-     123.45", MM3 becomes "
                ' 123.45" and is added to earnings, while MM4 is zero. Without the sign, the last
                ' 11 characters go to MM4 as a deduction instead.
                If Strings.Left(T8, 1) = "-" Then
                    MM3 = Strings.Right(T8, 11)
                    MM4 = "      0.0"
                Else
                    MM4 = Strings.Right(T8, 11)
                    MM3 = "        .00"
                End If
                Dim SUMA1 As Double
                ' SUMA1 collects the earning fields. IMSS is zero when Despensa is not "S", so the
                ' field at 84 then drops out.
                SUMA1 = Val(TEM01) + Val(P1) + Val(P2) + Val(M14) + Val(P3) + Val(M9) + Val(M2) + Val(M5) + Val(M4) + Val(M15) + Val(M6) + Val(A5) + Val(A4) + Val(A3) + Val(IMSS) + Val(M12) + Val(MM5) + Val(MM6) + Val(MM7)

                ' MONTO is earnings minus deductions. The deduction list is the same one used for
                ' R2 below.
                MONTO = Val(M3) + SUMA1 + Val(MM3) - (Val(M16) + Val(M7) + Val(T2) + Val(T3) + Val(T4) + Val(T5) + Val(A2) + Val(A1) + Val(T10) + Val(M11) + Val(M21) + Val(T1) + Val(M1) + Val(T9) + Val(M8) + Val(M20) + Val(MM4))
                CANTIDAD = Val(M3) + SUMA1 + Val(MM3)
                ' R1 takes whatever NP holds after NUMEROS is called with the earnings and 11.
                NUMEROS(NP, CANTIDAD, 11)
                R1 = NP
                CANTIDAD = Val(M16) + Val(MM4) + Val(M7) + Val(T2) + Val(T3) + Val(T4) + Val(T5) + Val(A2) + Val(A1) + Val(T10) + Val(M11) + Val(M21) + Val(T1) + Val(M1) + Val(T9) + Val(M8) + Val(M20)


                NUMEROS(NP, CANTIDAD, 11)
                R2 = NP

                CANTIDAD = MONTO
                NUMEROS(NP, CANTIDAD, 11)
                R3 = NP


                ' The totals are kept in hundredths. R1 = 123.45 adds 12345, so Label3 later shows
                ' the net in cents after Int.
                TOT1 += Val(R1) * 100
                TOT2 += Val(R2) * 100

3:              Sigla = Sigla + 1

                Me.ProgressBar1.Value = BP1
            End If
            BP1 = BP1 + 1
            GoTo 9
4:          If u > LOF(2) / 600 Then
                CUENTA = ""
                GoTo 1
            End If
            FileGet(2, MOV1, u, True)
            If Strings.Left(MOV1, 4) <> Strings.Left(MOV, 4) Then GoTo 8
            CUENTA = Mid(MOV1, 302, 10) & Mid(MOV1, 385, 8)
            ' The account joins 10 and 8 characters, is trimmed, then left-padded with zeros to
            ' 18. For example, "4567890" becomes eleven zeros followed by 4567890.
            CUENTA = Strings.Right("000000000000000000" & Trim(CUENTA), 18)
            GoTo 1
8:          u = u + 1
            GoTo 4
        End If
5:

        ' Closes both data files. It also runs after the empty-file branch, where they are already
        ' closed.
        FileClose()
        Label3.Text = Str(Int(TOT1 - TOT2))
        Label4.Text = Str(Sigla)
        Me.ProgressBar1.Dock = DockStyle.Bottom
        Me.ProgressBar1.Visible = False
        Dim SP1 As New String(Chr(32), 150)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NUM)
        FileClose(1)
        ' CUBAN plus the number from MCIA.TXT names the file whose first value fills Text36.
        FileOpen(1, La400.Text & "CUBAN" & NUM & ".TXT", OpenMode.Input)
        Dim RTA As String
        Input(1, RTA)
        FileClose(1)
        Text36.Text = RTA
        Text36.Focus()
        ' DateString is mm-dd-yyyy; taking characters 1–2, 4–5 and the last four drops the dashes
        ' to give mmddyyyy.
        Text1.Text = Mid(DateString, 1, 2) & Mid(DateString, 4, 2) & Strings.Right(DateString, 4)
        FileClose()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim NUM As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Try
            Input(1, NUM)
        Finally
            FileClose(1)
        End Try

        Dim TA As String
        ' Style 1 shows OK and Cancel. OK returns 1, which gives BA1 = 0 (print); Cancel gives BA1
        ' = 1 (file).
        TA = MsgBox("Si teclea aceptar Imprime Reporte, si teclea cancelar, Genera archivo. ", 1, "Iprimir Reporte del Banco o Generar ASCII.")
        Dim BA1 As Single
        If TA = CStr(1) Then
            BA1 = 0
        Else
            BA1 = 1
        End If
        ' The mode is written to RECORD1.TXT before the document is built for preview.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, BA1)
        FileClose(1)

        Dim prtDialog As New System.Windows.Forms.PrintDialog

        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        ' The PrintPage handler is attached only when prtDoc is first created, so repeated clicks
        ' do not add a second handler.
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If
        ' RC, HO and TIM2 are set back here, and again before printing, so each pass over the
        ' document starts from the same values.
        RC = 1
        HO = 0
        TIM2 = 0
        prtDoc.PrinterSettings = prtSettings
        Dim prevDialog2 As New System.Windows.Forms.PrintPreviewDialog
        prevDialog2.Document = prtDoc
        prevDialog2.StartPosition = FormStartPosition.CenterScreen
        prevDialog2.WindowState = FormWindowState.Maximized
        prevDialog2.PrintPreviewControl.Zoom = 1
        prevDialog2.Text = "Previo de Impresion"
        ' The preview is shown in both modes, before the mode decides whether a printer dialog
        ' follows.
        prevDialog2.ShowDialog()

        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        ' In file mode the printer dialog and Print are skipped; control goes straight to cleanup.
        If BA1 = 1 Then GoTo sigue
        With prtDialog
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
            ' Cancelling the printer dialog jumps to PUM and skips printing, but the dialogs are
            ' still disposed.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                GoTo PUM
            End If

        End With
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion

            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If

        RC = 1
        HO = 0
        TIM2 = 0
        prtDoc.PrinterSettings = prtSettings

        prevDialog2.Document = prtDoc
        If prtSettings Is Nothing Then prtSettings = New PrinterSettings
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
sigue:
PUM:
        prevDialog2.Dispose()
        prtDialog.Dispose()
        ' In file mode, RECORD1.TXT is rewritten with 11 before duro63 is shown modally, then
        ' duro63 is closed.
        If BA1 = 1 Then MsgBox("SE GENERO EL ARCHIVO TARJETA" & NUM & " EN LA CARPETA " & La400.Text)
        If BA1 = 1 Then
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, 11)
            FileClose(1)
            duro63.ShowDialog()
            duro63.Close()
        End If
        Exit Sub

    End Sub

End Class
