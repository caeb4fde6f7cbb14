Option Strict Off
Option Explicit On
Friend Class duro17
    Inherits System.Windows.Forms.Form
    ' The payroll in process MOVNOM<cia>, opened by duro05 with RECORD6 = 0 (print: the payroll
    ' register, then receipts, bank file, monthly ISR) or RECORD6 = 1 (accumulate: sorted merge
    ' of MOVNOM into NOM<yy><cia> on key, start and end date, after the RESPALDO copies that
    ' duro05's recovery reads; MOVNOM is left empty). Without RECORD6 (the vacation, bonus and
    ' severance payrolls write none) it prints.
    Private prtDoc As System.Drawing.Printing.PrintDocument
    Private REGS As New List(Of String)
    Private NOMBRES As New Dictionary(Of String, String)
    Private RC As Integer
    Private HOJA As Integer
    Private TOTALES(4) As Double
    Private INCLUYE As String = "S"

    Private Sub duro17_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim AC As String
        Dim MODO As Double
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, AC)
        FileClose(1)
        La400.Text = AC
        If Dir(CurDir() & "\RECORD6.TXT") <> "" Then
            FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Input)
            Input(1, MODO)
            FileClose(1)
        End If
        Command3.Visible = MODO = 1
        Command1.Visible = MODO <> 1
        Command2.Visible = MODO <> 1
        Command6.Visible = MODO <> 1
        Command7.Visible = MODO <> 1
        Command8.Visible = MODO <> 1
        If Text1.Text = "" Then Text1.Text = "00"
        ProgressBar1.Visible = False
    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ' Reads MOVNOM (filtered by department Text1, "00" = all, and index Text2) and the names of
    ' MSTNOM (6-27 and 127-141, "$" blanked, as duro18 prints them).
    Private Function LEER(ByVal FILTRA As Boolean) As String
        Dim CIA, DEP, IND As String
        Dim N As Double
        Dim REG As String = Space(600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA)
        FileClose(1)
        DEP = Strings.Right("00" & Trim(Text1.Text), 2)
        IND = Trim(Text2.Text)
        If IND <> "" Then IND = Strings.Right("  " & IND, 2)
        REGS.Clear()
        NOMBRES.Clear()
        FileOpen(1, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        For N = 1 To LOF(1) / 600
            FileGet(1, REG, N, True)
            If Not FILTRA OrElse ((DEP = "00" Or Mid(REG, 191, 2) = DEP) And (IND = "" Or Mid(REG, 489, 2) = IND)) Then REGS.Add(REG)
        Next N
        FileClose(1)
        FileOpen(1, La400.Text & "MSTNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        For N = 1 To LOF(1) / 600
            FileGet(1, REG, N, True)
            NOMBRES(Mid(REG, 1, 4)) = Replace(Mid(REG, 6, 22) & Mid(REG, 127, 15), "$", " ")
        Next N
        FileClose(1)
        If Dir(La400.Text & "INCDESP.TXT") <> "" Then
            FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
            Input(1, INCLUYE)
            FileClose(1)
        End If
        LEER = CIA
    End Function

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim CIA As String = LEER(True)
        If REGS.Count = 0 Then
            MsgBox("NO EXISTE NOMINA EN PROCESO")
            Exit Sub
        End If
        ' Text copy of the register, the file duro63 shows as NOMINA<cia>.TXT.
        FileOpen(7, La400.Text & "NOMINA" & CIA & ".TXT", OpenMode.Output)
        For Each R As String In REGS
            PrintLine(7, RENGLON(R))
        Next
        FileClose(7)
        Dim prtDialog As New PrintDialog
        If prtDoc Is Nothing Then
            prtDoc = New System.Drawing.Printing.PrintDocument
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If
        prtDialog.Document = prtDoc
        If prtDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        RC = 0
        HOJA = 0
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
    End Sub

    ' One register line: key, name, days, earnings, ISR (131-142, a leading "-" is employment
    ' subsidy), IMSS (143-154), other deductions and net, with the concepts and net of the bank
    ' report (duro55): sueldo 120 plus the other earnings, less the deductions.
    Private Function RENGLON(ByVal R As String) As String
        Dim PER, ISR, IMS, DED, NETO As Double
        Dim NOM As String = ""
        Dim VALES As Double = Val(Mid(R, 84, 11))
        NOMBRES.TryGetValue(Mid(R, 1, 4), NOM)
        If INCLUYE <> "S" Then VALES = 0
        PER = Val(Mid(R, 120, 11)) + Val(Mid(R, 180, 11)) + Val(Mid(R, 222, 11)) + Val(Mid(R, 234, 11)) + Val(Mid(R, 36, 11)) + Val(Mid(R, 246, 11)) + Val(Mid(R, 438, 11)) + Val(Mid(R, 258, 11)) + Val(Mid(R, 60, 11)) + Val(Mid(R, 48, 11)) + Val(Mid(R, 96, 11)) + Val(Mid(R, 72, 11)) + Val(Mid(R, 501, 8)) + Val(Mid(R, 509, 8)) + Val(Mid(R, 517, 8)) + VALES + Val(Mid(R, 270, 11)) + Val(Mid(R, 374, 11))
        ISR = Val(Mid(R, 131, 12))
        IMS = Val(Mid(R, 144, 11))
        DED = Val(Mid(R, 156, 11)) + Val(Mid(R, 353, 8)) + Val(Mid(R, 345, 8)) + Val(Mid(R, 361, 8)) + Val(Mid(R, 449, 8)) + Val(Mid(R, 525, 8)) + Val(Mid(R, 533, 8)) + Val(Mid(R, 541, 8)) + Val(Mid(R, 417, 8)) + Val(Mid(R, 337, 8)) + Val(Mid(R, 281, 8)) + Val(Mid(R, 289, 8)) + Val(Mid(R, 168, 11)) + Val(Mid(R, 108, 11)) + Val(Mid(R, 409, 8))
        NETO = PER - ISR - IMS - DED
        TOTALES(0) += PER
        TOTALES(1) += ISR
        TOTALES(2) += IMS
        TOTALES(3) += DED
        TOTALES(4) += NETO
        RENGLON = Mid(R, 1, 4) & " " & Strings.Left(NOM & Space(30), 30) & " " & Mid(R, 18, 8) & CIFRA(PER) & CIFRA(ISR) & CIFRA(IMS) & CIFRA(DED) & CIFRA(NETO)
    End Function
    Private Function CIFRA(ByVal V As Double) As String
        CIFRA = Strings.Right(Space(12) & Format(V, "#,##0.00"), 12)
    End Function

    Private Sub imprimir(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim LETRA As String = "Courier New"
        If Dir(La400.Text & "LETRAS.TXT") <> "" Then
            FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
            Input(1, LETRA)
            FileClose(1)
        End If
        Dim F As New System.Drawing.Font(LETRA, 6.5)
        Dim Y As Single = e.MarginBounds.Top
        Dim X As Single = 25
        Dim H As Single = F.GetHeight(e.Graphics)
        If RC = 0 Then Array.Clear(TOTALES, 0, TOTALES.Length)
        HOJA += 1
        e.Graphics.DrawString("REGISTRO DE NOMINA DEL " & Mid(REGS(0), 6, 6) & " AL " & Mid(REGS(0), 12, 6) & Space(20) & "HOJA NO. " & HOJA, F, Brushes.Black, X, Y)
        Y += H
        e.Graphics.DrawString("CVE. NOMBRE                              DIAS  PERCEPCION         ISR        IMSS    OTRAS D.        NETO", F, Brushes.Black, X, Y)
        Y += H * 2
        Do While RC < REGS.Count And Y + H < e.MarginBounds.Bottom
            e.Graphics.DrawString(RENGLON(REGS(RC)), F, Brushes.Black, X, Y)
            Y += H
            RC += 1
        Loop
        If RC < REGS.Count Then
            e.HasMorePages = True
        Else
            e.Graphics.DrawString("TOTALES" & Space(37) & CIFRA(TOTALES(0)) & CIFRA(TOTALES(1)) & CIFRA(TOTALES(2)) & CIFRA(TOTALES(3)) & CIFRA(TOTALES(4)), F, Brushes.Black, X, Y + H)
            e.HasMorePages = False
            RC = 0
            HOJA = 0
        End If
    End Sub

    ' Bank file or report (duro55), from MOVNOM.
    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        duro55.ShowDialog()
        duro55.Close()
    End Sub
    ' Finiquito letter and receipt (duro42) of an employee's type 6 or D movement: duro42 reads
    ' the key from RECORD1 and starts at the MOVNOM record in RECORD13. Its print refuses while
    ' MOVNOM holds data, so MOVNOM is left empty once duro42 has read the movement, and written
    ' back afterwards, with the movement duro42 saved in its place (Grabar) if it did.
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        Dim CLA As String = InputBox("Teclear con cuatro digitos la Clave del Empleado.", "BUSQUEDA DE CLAVE")
        Dim REG As String = Space(600)
        If CLA = "" Then Exit Sub
        CLA = Strings.Left(CLA & Space(4), 4)
        Dim CIA As String = LEER(False)
        For N As Integer = 0 To REGS.Count - 1
            If Mid(REGS(N), 1, 4) = CLA And (Mid(REGS(N), 500, 1) = "6" Or Mid(REGS(N), 500, 1) = "D") Then
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, CLA)
                FileClose(1)
                FileOpen(1, CurDir() & "\RECORD13.TXT", OpenMode.Output)
                PrintLine(1, N + 1)
                FileClose(1)
                AddHandler duro42.Load, Sub()
                                            FileOpen(1, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Output)
                                            FileClose(1)
                                        End Sub
                duro42.ShowDialog()
                duro42.Close()
                FileOpen(1, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
                If LOF(1) / 600 > N Then FileGet(1, REG, N + 1, True) : REGS(N) = REG
                For M As Integer = 0 To REGS.Count - 1
                    FilePut(1, REGS(M), M + 1, True)
                Next M
                FileClose(1)
                Exit Sub
            End If
        Next N
        MsgBox("Esta Clave del Trabajador no existe")
    End Sub

    ' Monthly ISR (duro62) over every movement of the payroll in process.
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "CAMBIOS")
        FileClose(1)
        duro62.ShowDialog()
        duro62.Close()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Dim CIA As String = LEER(False)
        Dim N, M As Double
        Dim REG As String = Space(600)
        Dim ANIOS As New SortedSet(Of String)
        If REGS.Count = 0 Then
            MsgBox("NO EXISTE NOMINA EN PROCESO")
            Me.Close()
            Exit Sub
        End If
        If Dir(La400.Text & "RESPALDO", FileAttribute.Directory) = "" Then MkDir(La400.Text & "RESPALDO")
        FileCopy(La400.Text & "MOVNOM" & CIA & ".TXT", La400.Text & "RESPALDO\MOVNOM" & CIA & ".TXT")
        For Each R As String In REGS
            ANIOS.Add(Mid(R, 16, 2))
        Next
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = REGS.Count + 1
        ProgressBar1.Visible = True
        ' NOM<yy> is kept sorted on key 1-4, start date (yymmdd) and end date, the order duro05
        ' searches it in. Each year of the payroll goes into its own file (end date, cols 16-17).
        For Each AN As String In ANIOS
            Dim NOMBR1 As String = "NOM" & AN & CIA & ".TXT"
            Dim NUEVOS As New List(Of String)
            For Each R As String In REGS
                If Mid(R, 16, 2) = AN Then NUEVOS.Add(R)
            Next
            NUEVOS.Sort(Function(A, B) String.CompareOrdinal(LLAVE(A), LLAVE(B)))
            FileOpen(1, La400.Text & NOMBR1, OpenMode.Random, , , 600)
            FileClose(1)
            FileCopy(La400.Text & NOMBR1, La400.Text & "RESPALDO\" & NOMBR1)
            FileOpen(1, La400.Text & NOMBR1, OpenMode.Random, , , 600)
            FileOpen(2, La400.Text & "GRABA" & CIA & ".TXT", OpenMode.Random, , , 600)
            Dim I As Integer = 0
            M = 1
            N = 1
            Do While I < NUEVOS.Count Or M <= LOF(1) / 600
                If M <= LOF(1) / 600 Then FileGet(1, REG, M, True)
                If I < NUEVOS.Count AndAlso (M > LOF(1) / 600 OrElse String.CompareOrdinal(LLAVE(NUEVOS(I)), LLAVE(REG)) < 0) Then
                    FilePut(2, NUEVOS(I), N, True)
                    I += 1
                    ProgressBar1.Value = Math.Min(ProgressBar1.Maximum, ProgressBar1.Value + 1)
                Else
                    FilePut(2, REG, N, True)
                    M = M + 1
                End If
                N = N + 1
            Loop
            FileClose()
            Kill(La400.Text & NOMBR1)
            Rename(La400.Text & "GRABA" & CIA & ".TXT", La400.Text & NOMBR1)
        Next
        FileOpen(1, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Output)
        FileClose(1)
        ProgressBar1.Visible = False
        MsgBox("La nomina en proceso quedo acumulada.")
        Me.Close()
    End Sub
    Private Function LLAVE(ByVal R As String) As String
        LLAVE = Mid(R, 1, 4) & Mid(R, 10, 2) & Mid(R, 8, 2) & Mid(R, 6, 2) & Mid(R, 16, 2) & Mid(R, 14, 2) & Mid(R, 12, 2)
    End Function
End Class
