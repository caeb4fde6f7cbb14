' Filters one company's payroll records by a date range and by department group, department, key
' prefix or none, and by a status flag, and copies the matches into a scratch file. A second pass
' groups consecutive scratch records by their four-character key and finds each key in the master
' file by binary search. It adds each record's fixed-column amounts into per-group and overall
' accumulators, then writes one of three outputs: a quoted text report with detail, subtotal and
' total lines; 566-byte rows in a DBF file; or a ratio stored back into each master record.
' Control moves between labels by GoTo, and Status tells the shared subtotal block whether to
' continue with the next key or finish. A per-company marker file makes a second run wait until
' the first removes it, and the Finally block removes it on every exit from the Try.
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Entry point for the whole report. After it, every stage is reached by GoTo, so the labels
    ''' act as internal subroutines and their fall-through order matters: Seguir6 falls into
    ''' SEGUIR10, PAF into SIGA2, and SEGUILI4 into tiene.
    ''' </summary>
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        Dim MCIA$, Error1$, Record$, Record1$, RECORDT$, recorddim$, Record4$, regtab$, Maskproy$
        Dim TP91$, TP92$, TP93$, TP94$, TP95$, TP96$, TP97$
        Dim TP21$, TP22$, TP23$, TP24$, TP25$, TP26$
        Dim MaskCia$, Rfc$, Patron$, Registro$, RECIB$, dta$, constr$, deptoaa$
        Dim fec1$, fec2$, NomF$, FORMAS1$, FORMAS2$, FORMAS3$, reg$, FEC9$, FECHACLAV$, fecaux$
        Dim PERIODO$, NomDep$, empleado$, empresa$, transfe$, Eof1$, titulo$, titulo1$, TITULO11$
        Dim ASIG5$, CLAVED$, CLAVE$, Dept$, TAB$, Transf1$, FECHAINI$, FECHfin$, nf$, nu$
        Dim VL2$, VL5$, VLD$, VL6$, VL7$, VL8$, VLC$, VLB$, VLJ$, VLS$, VLE$, VL19$, VL20$, VL23$, VL24$, VL21$
        Dim VL9$, VLA$, VLB1$, VLB2$, VLB3$, VLB4$, VLB5$, VLB6$, VLB7$, VLB8$, VLB9$, VLB10$
        Dim VLC1$, VLC2$, VLC3$, VLC4$, VLC5$, VLC6$, VLC7$, VLC8$, VLC9$, VLD92$, DED93$, DED94$, DED95$, DED96$
        Dim DATOS$, FinA$, finB$, finC$, indi4$, INDICOM$, n16$, ASIG7$, ASIG8$, cuenta$
        Dim banco, zona As String
        Dim VL10, VL11, VL1, VL12, VL13, VL14 As String
        Dim ninicio, nfin, nfec1, nfec2, fecha1, fecha2 As String
        Dim SD4, VL2T4, vl34, TD4, DIASE4, HORESO4, HORAS4, DOBLES4, TRIPLES4, DESCAN4, SEPVAC4 As String
        Dim SUEXT14, EXTRAST14, TP21T4, TP22T4, TP23T4, TP24T4, TP95T4, TF4, TG4 As String
        Dim CP21T4, CP22T4, CP23T4, CP24T4, CP95T4, CP96T4, CP97T4, max14, max24 As String
        Dim DED21T4, DED22T4, DED23T4, DED24T4, IMPUEST4, COTIMSS4, DED51T4, DED52T4 As String
        Dim DED93T4, DED94T4, DED95T4, DED96T4, DED924, IDEAL4, BIPT As String
        Dim SI4, SC4, SR4, TE4, DIAST4, HOREST4, HORAST4, DOBLEST4, TRIPLEST4, DESCANT4, SEPVACT4 As String
        Dim SUEXT1T4, EXTRAST4, TP21t14, TP22t14, TP23t14, TP24t14, TP95t14, TP21t04, TP22t04 As String
        Dim CP21t04, CP22t04, CP23t04, CP24t04, CP95t04, CP96t04, CP97t04, max1t4, max2t4 As String
        Dim ded21t14, ded22t14, DED23t14, DED24t14, IMPUESTT4, COTIMSSC4, DED51t14, DED52t14 As String
        Dim DED93t14, DED94t14, DED95t14, DED96t14, DED92t4 As String
        Dim metodo, GRUPO, reproc, P4 As Double
        Dim Tcia As Object
        Dim I, Array1t, Write, indice, ESPERA4, suma0, suma1, suma, key4 As Double
        Dim indicr, cont, CONSU, esp, KID, KIDF, mesini, M, cont1 As Double
        Dim Write1, indicd, indicee, indict, ordeneof, Fila1, Status, key5, Contador As Double
        Dim VLN5, ci, num, dec, n, PAS3, T0, bip, IDEAL, limite3, lit, maxi As Double
        Dim SD, SI, VL2T, SC, vl3, SR, TD, TE, TF, TG As Double
        Dim DIASE, DIAST, HORESO, HOREST, HORAS, HORAST, DOBLES, DOBLEST, TRIPLES, TRIPLEST As Double
        Dim DESCAN, DESCANT, SEPVAC, SEPVACT, SUEXT1, SUEXT1T, EXTRAST1, EXTRAST As Double
        Dim TP21T, TP21t1, TP21t0, TP22T, TP22t1, TP22t0, TP23T, TP23t1, TP24T, TP24t1, TP95T, TP95t1 As Double
        Dim CP21T, CP21t0, CP22T, CP22t0, CP23T, CP23t0, CP24T, CP24t0, CP95T, CP95t0, CP96T, CP96t0, CP97T, CP97t0 As Double
        Dim max1, max1t, max2, max2t As Double
        Dim DED21T, ded21t1, DED22T, ded22t1, DED23T, DED23t1, DED24T, DED24t1 As Double
        Dim IMPUEST, IMPUESTT, COTIMSS, COTIMSSC, DED51T, DED51t1, DED52T, DED52t1 As Double
        Dim DED92, DED92t, DED93T, DED93t1, DED94T, DED94t1, DED95T, DED95t1, DED96T, DED96t1 As Double
        Dim regs As Integer

        ' Sets RECORD1.TXT to 0. The method code metodo is read back from this same file inside
        ' the Try, and archivo sets the file to 15 when the run ends.
        FileOpen(1, CurDir$ + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir$ + "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA$)
        FileClose(1)
        Error1$ = New String(" "c, 5)
        Error1$ = "Error"
        ' Each pass writes "Error" as one 5-byte random record into both errorred files, then
        ' deletes the first and renames the second to its name, so after the loop only
        ' errorred<company>.txt remains, holding that record.
        For I = 1 To 5
            FileOpen(1, La400.Text + "errorred" + MCIA$ + ".txt", OpenMode.Random, , , 5)
            FilePut(1, Error1$, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + MCIA$ + ".txt", OpenMode.Random, , , 5)
            FilePut(1, Error1$, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + MCIA$ + ".txt")
            Rename(La400.Text + "errorred1" + MCIA$ + ".txt", La400.Text + "errorred" + MCIA$ + ".txt")
        Next
        ' FileClose with no argument closes every open file number, so the numbered opens below
        ' start from a clean state.
        FileClose()
        ' Loops with no pause until the duro431 marker for this company is gone. The marker is
        ' created just below and deleted at archivo, or at the end of the routine when a run
        ' stops early.
        Do While Dir$(La400.Text + "duro431" + MCIA$ + ".txt") <> ""
        Loop
        ' The marker is written just before the Try; once the Try is entered, the Finally deletes
        ' it however the routine leaves.
        FileOpen(1, La400.Text + "duro431" + MCIA$ + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Try
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' With the fixed-length flag set to True, FileGet and FilePut use each buffer's current
        ' length. These lengths therefore match the record sizes used below: 600 for payroll and
        ' master records, 150 for departments, 84 for the title records and 325 for the company
        ' record.
        Record$ = New String(" "c, 600)
        Record1$ = New String(" "c, 600)
        RECORDT$ = New String(" "c, 150)
        recorddim$ = New String(" "c, 600)
        Record4$ = New String(" "c, 84)
        regtab$ = New String(" "c, 84)
        Maskproy$ = New String(" "c, 325)
        ' Reads back the method code written as 0 at the start. Here 2 selects the DBF output, 3
        ' selects the master-file update, and any other value selects the text report.
        FileOpen(1, CurDir$ + "\RECORD1.TXT", OpenMode.Input)
        Input(1, metodo)
        FileClose(1)
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
        Input(1, reproc)
        FileClose(1)
        ' P4 and Tcia choose the titles of two report columns: 0 or 3 gives PENSION, and any other
        ' value gives F.AHORRO.
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, P4)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, Tcia)
        FileClose(1)
        FileOpen(1, CurDir$ + "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA$)
        FileClose(1)
        ' The first 84-byte record holds seven 9-character titles at 12-character strides (columns
        ' 1, 13, 25 and so on up to 73), which become column headings in the text report.
        FileOpen(1, La400.Text + "DEDUCA" + MCIA$ + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, regtab$, 1, True)
        FileClose()
        TP91$ = Mid(regtab$, 1, 9)
        TP92$ = Mid(regtab$, 13, 9)
        TP93$ = Mid(regtab$, 25, 9)
        TP94$ = Mid(regtab$, 37, 9)
        TP95$ = Mid(regtab$, 49, 9)
        TP96$ = Mid(regtab$, 61, 9)
        TP97$ = Mid(regtab$, 73, 9)
        FileClose(1)
        ' Same stride layout, giving six titles from PERCEA.
        FileOpen(1, La400.Text + "PERCEA" + MCIA$ + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, Record4$, 1, True)
        FileClose()
        TP21$ = Mid(Record4$, 1, 9)
        TP22$ = Mid(Record4$, 13, 9)
        TP23$ = Mid(Record4$, 25, 9)
        TP24$ = Mid(Record4$, 37, 9)
        TP25$ = Mid(Record4$, 49, 9)
        TP26$ = Mid(Record4$, 61, 9)
        FileClose(1)
        FileOpen(1, CurDir$ + "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA$)
        FileClose(1)
        Array1t = 1
        Dim arrayg(100) As String
        ' Only the first 255 of the 325 bytes are kept. The three 15-character fields at columns
        ' 58, 86 and 114 are cut out before MaskCia$ is shortened to its first 40 characters.
        FileOpen(1, La400.Text + "CIA" + MCIA$ + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, Maskproy$, 1, True)
        MaskCia$ = Strings.Left(Maskproy$, 255)
        FileClose(1)
        Rfc$ = Mid(MaskCia$, 58, 15)
        Patron$ = Mid(MaskCia$, 86, 15)
        Registro$ = Mid(MaskCia$, 114, 15)
        MaskCia$ = Mid(MaskCia$, 1, 40)
        FileClose(1)
        banco = "0000000000"
        ' The last two characters of the FEDIA value select the NOM file that holds the period's
        ' records: NOM, then those two characters, then the company code.
        FileOpen(1, La400.Text + "FEDIA" + MCIA$ + ".TXT", OpenMode.Input)
        Input(1, RECIB$)
        FileClose(1)
        ' File 2 holds 600-byte master records, searched by key at fin and rewritten for method 3.
        ' File 4 holds 150-byte department records: department code at columns 4-5, group code at
        ' 6-7, period code at 132-133.
        FileOpen(2, La400.Text + "MSTNOM" + MCIA$ + ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text + "MSTDEP" + MCIA$ + ".TXT", OpenMode.Random, , , 150)
        ' When only Text4 is filled, Text3 defaults to 00, so constr$ below always begins with a
        ' two-character department part.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        ' The leading space makes zona a single blank when Combo3 is empty. T prints one total
        ' line per key instead of detail lines, and A adds a blank line after each subtotal.
        zona = Strings.Right(" " + Combo3.Text, 1)
        ' The group path runs only when GRUPO is non-zero and Text2 holds a code. The code is
        ' zero-padded (7 becomes 07), and every department with that group code is collected into
        ' arrayg. constr$ is never set on this path, so inicio passes straight on to rigue.
        If GRUPO = 0 Then GoTo ini
        dta$ = Text2.Text
        If dta$ = "" Then GoTo ini
        dta$ = Strings.Right("00" + dta$, 2)
        Write = 1
        indice = 1
        GoTo buscadep
ini:
        ' constr$ is the department code followed by an optional key prefix. For example, Text3 =
        ' 03 and Text4 = 12 give 0312, which keeps records of department 03 whose key begins with
        ' 12.
        constr$ = Text3.Text + Text4.Text
inicio:
        ' An empty filter skips the department lookup and keeps every record in the date range.
        If constr$ = "" Then GoTo rigue
        ESPERA4 = 0
        suma0 = 0
        suma1 = 1
        suma = 1
        deptoaa$ = Strings.Left(constr$, 2)
        deptoaa$ = Strings.Right("00" + deptoaa$, 2)
        ' A one-character entry is padded, so 5 becomes 05 for both the department code and the
        ' whole filter.
        If Len(constr$) = 1 Then constr$ = deptoaa$
        ' Department 00 means no department: the lookup is skipped, and whatever follows the first
        ' two characters is matched against the key alone.
        If deptoaa$ = "00" Then GoTo rigue
        Write = 1
        indice = 2
        GoTo buscadep
INICIE:
        ' key4 is 1 when buscadep scanned past the last department record without finding the
        ' code.
        If key4 = 1 Then
            key4 = 0
            MsgBox("El Departamento no existe.")
            GoTo concluye
        End If
rigue:
        fec1$ = Combo1.Text
        fec2$ = Combo2.Text
        NomF$ = "NOM" + Strings.Right(RECIB$, 2) + MCIA$ + ".TXT"
        FileOpen(3, La400.Text + NomF$, OpenMode.Random, , , 600)
        indicr = 1
        ' An empty NOM file ends the run early through archivo, after every file is closed.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo archivo
        End If
        ProgressBar1.Minimum = 0
        ' LOF divided by the record length gives the record count, and the bar advances once per
        ' record read.
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        ' NOMAS is a scratch copy of the records that pass the filters; the second pass reads it
        ' back from record 1, and FFFF deletes it.
        FileOpen(1, La400.Text + "NOMAS" + MCIA$ + ".TXT", OpenMode.Random, , , 600)
        cont = 1
        CONSU = 0
        suma = 1
        suma1 = 1
        esp = 1
        FORMAS1$ = "######.##"
        FORMAS2$ = "#####.##"
        ' Swaps the first and last two characters, turning 150324 into 240315, so dates compare as
        ' strings with the last two digits first.
        fec1$ = Strings.Right(fec1$, 2) + Mid(fec1$, 3, 2) + Strings.Left(fec1$, 2)
        fec2$ = Strings.Right(fec2$, 2) + Mid(fec2$, 3, 2) + Strings.Left(fec2$, 2)
        Do While indicr <= LOF(3) / 600
            FileGet(3, recorddim$, indicr, True)
            ' reg$ is the two-character department from columns 191-192 followed by the
            ' four-character key from columns 1-4. FEC9$ is columns 12-17, reordered the same way
            ' as the combo dates.
            reg$ = Mid(recorddim$, 191, 2) + Mid(recorddim$, 1, 4)
            FEC9$ = Mid(recorddim$, 12, 6)
            FEC9$ = Strings.Right(FEC9$, 2) + Mid(FEC9$, 3, 2) + Mid(FEC9$, 1, 2)
            DIAMES(FECHACLAV$, FEC9$, KID)
            mesini = Val(Strings.Left(FEC9$, 2))
            ' When DIAMES returns a negative KID, the middle two digits of FEC9$ go up by one
            ' before the range test (07 becomes 08). Str$ puts a leading space before positive
            ' numbers, and the Right call strips it.
            If KID < 0 Then
                fecaux$ = Mid(FEC9$, 3, 2)
                fecaux$ = Val(fecaux$)
                fecaux$ = fecaux$ + 1
                fecaux$ = Str$(CDbl(fecaux$))
                fecaux$ = Strings.Right("00" + Strings.Right(fecaux$, Len(fecaux$) - 1), 2)
                Mid(FEC9$, 3, 2) = fecaux$
            End If
            ' Exactly one filter applies, in this priority: department group, no filter,
            ' department with optional key prefix, then key prefix only. Each one also requires
            ' fec1$ <= FEC9$ <= fec2$.
            If dta$ <> "" Then GoTo Conclu
            If constr$ = "" Then GoTo Termine
            If deptoaa$ <> "00" Then GoTo Termina
            ' With department 00, the key part of reg$ must start with constr$ minus its first two
            ' characters. constr$ = 00 alone compares two empty strings, so every dated record is
            ' kept.
            If FEC9$ >= fec1$ And FEC9$ <= fec2$ And Mid(reg$, 3, Len(constr$) - 2) = Strings.Right(constr$, Len(constr$) - 2) Then GoTo recu
            GoTo Avanza
Termina:
            If FEC9$ >= fec1$ And FEC9$ <= fec2$ And Mid(reg$, 1, Len(constr$)) = constr$ Then GoTo recu
            GoTo Avanza
Termine:
            If FEC9$ >= fec1$ And FEC9$ <= fec2$ Then GoTo recu
            GoTo Avanza
Conclu:
            For M = 1 To Array1t - 1
                ' Group mode keeps a dated record when its department equals any code collected in
                ' arrayg.
                If FEC9$ >= fec1$ And FEC9$ <= fec2$ And Mid(reg$, 1, 2) = arrayg(M) Then GoTo recu
            Next
            GoTo Avanza
recu:
            Record1$ = recorddim$
            cont1 = cont1 + 1
            ' Records with 9 in column 500 are always dropped. Text1 = S keeps only records with T
            ' in column 499, N keeps only those with a blank there, and any other value keeps all
            ' the rest.
            If Mid(recorddim$, 500, 1) = "9" Then GoTo Avanza
            If Text1.Text = "S" Then
                If Mid(recorddim$, 499, 1) = "T" Then GoTo buen
                GoTo Avanza
            ElseIf Text1.Text = "N" Then
                If Mid(recorddim$, 499, 1) = " " Then GoTo buen
                GoTo Avanza
            End If
buen:
            ' esp is the next free record number in NOMAS. It is reset to 1 when the pass ends and
            ' later serves as the record number found by fin.
            FilePut(1, Record1$, esp, True)
            esp = esp + 1
Avanza:
            ProgressBar1.Value = indicr
            indicr = indicr + 1
        Loop
        esp = 1
        GoTo Seguir
' Scans the department file from record Write. In group mode deptoaa$ is still empty, so the scan
' runs to the end collecting matches. Otherwise it stops at the first code equal to deptoaa$. key4
' = 1 means the end was reached, which always happens in group mode.
buscadep:
        Do
            If Write > LOF(4) / 150 Then
                key4 = 1
                Exit Do
            End If
            FileGet(4, RECORDT$, Write, True)
            If deptoaa$ = "" Then
                If Mid(RECORDT$, 6, 2) = dta$ Then
                    PERIODO$ = Mid(RECORDT$, 132, 2)
                    ' arrayg holds codes from index 1. Array1t is one past the last filled index,
                    ' which is why Conclu loops to Array1t - 1.
                    arrayg(Array1t) = Mid(RECORDT$, 4, 2)
                    NomDep$ = Mid(RECORDT$, 82, 10) + Mid(RECORDT$, 134, 17)
                    Array1t = Array1t + 1
                End If
            ElseIf Mid(RECORDT$, 4, 2) = deptoaa$ Then
                NomDep$ = Mid(RECORDT$, 12, 40)
                PERIODO$ = Mid(RECORDT$, 132, 2)
                key4 = 0
                Exit Do
            End If
            Write = Write + 1
        Loop
        ' indice tells this shared block which caller to return to, standing in for a subroutine
        ' return.
        If indice = 1 Then GoTo inicio
        If indice = 2 Then GoTo INICIE
Seguir:
        ' Starts the second pass over NOMAS, which groups consecutive records by the key in
        ' columns 1-4.
        Write1 = 1
        empleado$ = Space$(2)
        empresa$ = Space$(1)
        transfe$ = Space$(3)
        FORMAS3$ = "##.##"
        indicd = 1
        indicee = 1
        suma1 = 1
        Eof1$ = New String(" "c, 566)
        indict = 1
        ordeneof = 2
        ' Method 3 opens no output file because its result goes back into the master file. Method
        ' 2 writes fixed 566-byte rows into DATOS.DBF from record 4 onward. Every other method
        ' writes a text report to REIMS1<company>.TXT.
        Select Case metodo
            Case 3
            Case 2
                FileOpen(5, La400.Text + "DATOS.DBF", OpenMode.Random, , , 566)
                Fila1 = 4
            Case Else
                FileOpen(5, La400.Text + "REIMS1" + MCIA$ + ".TXT", OpenMode.Output)
                If P4 = 0 Or P4 = 3 Then titulo$ = "PENSION....." Else titulo$ = "F.AHORRO...."
                If Tcia = 0 Or Tcia = 3 Then titulo1$ = "PENSION....." Else titulo1$ = "F.AHORRO...."
                TITULO11$ = "DEPTO. INDICE F.INICIAL. F.FINAL... S.DIARIO S.INTEG. S.+COMP. UMA..... S.A.R... INFONAV. SUBSIDIO.... D.TRAB...... HORAS....... MINUT... DOBLES.. TRIPLES. SEPTIMO. SEP.VAC. SUELDO...... EXTRAS...... " + TP23$ + "... " + TP21$ + "... " + TP22$ + "... " + TP24$ + "... Vacaciones.. PRIMA.VAC... Aguinaldo... PRIMA.DOM... PART.UTILID. " + TP25$ + "... " + TP26$ + "... 90.DIAS..... 20.DIAS..... P.ANTIG..... SUB.EMPLEO.. ISR......... IMSS........ " + TP91$ + "... " + TP92$ + "... " + TP93$ + "... CR.INFONAV.. FONACOT.1... " + TP95$ + "... " + titulo$ + " " + TP94$ + "... " + TP97$ + "... RCV......... " + TP96$ + "... " + titulo1$
                ' Each line of the text report, including this header, starts with a double-quote
                ' character.
                PrintLine(5, """CLAVE NOMBRE DEL EMPLEADO..................    NSS            CURP         " + TITULO11$)
        End Select
        ' When nothing was copied to NOMAS, the output gets only its header, and FFFF closes up.
        If LOF(1) / 600 = 0 Then GoTo FFFF
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        indict = 1
inic:
        ' Reaching the end sets Status 1, so SEGUILI4 prints the last key's subtotal and then
        ' moves on to the grand total instead of reading another record.
        If indict > LOF(1) / 600 Then
            Status = 1
            GoTo SEGUILI4
        End If
        GoTo SEGUIR1
SEGUIR3:
        GoTo seguir41
SEGUIR2:
        GoTo FFFF
SEGUIR1:
        ' Record1$ is reused from the first pass and now holds the NOMAS record at indict.
        FileGet(1, Record1$, indict, True)
        ASIG5$ = Mid(Record1$, 1, 4)
        ' The first record has no previous key to close, so it goes straight to the master lookup.
        ' A later record with the previous key joins the running group. A new key sets Status 2,
        ' so SEGUILI4 closes the old group before fin looks up the new key. Records of one key
        ' that are not adjacent produce separate subtotals.
        If ESPERA4 = 0 Then
            ESPERA4 = 1
        Else
            If ASIG5$ = CLAVED$ Then GoTo SEGUIR10
            Status = 2
            GoTo SEGUILI4
        End If
SEGUIR5:
        CLAVE$ = ASIG5$
        GoTo fin
Seguir6:
        ' fin sets key5 when the key is missing from the master file. The name and two identifying
        ' fields are then blanked to their usual widths of 37, 11 and 18 characters, so the report
        ' columns stay aligned.
        If key5 = 1 Then
            key5 = 0
            MsgBox("LA CLAVE " & ASIG5$ & " NO EXISTE")
            Dept$ = Space$(37)
            ASIG7$ = Space$(11)
            ASIG8$ = Space$(18)
        End If
SEGUIR10:
        TAB$ = Mid(Record1$, 191, 2)
        Transf1$ = Mid(Record1$, 489, 2)
        FECHAINI$ = Mid(Record1$, 6, 6)
        FECHfin$ = Mid(Record1$, 12, 6)
        VL10 = Mid(Record1$, 297, 8)
        VL11 = Mid(Record1$, 305, 8)
        VL1 = Mid(Record1$, 213, 8)
        VL12 = Mid(Record1$, 313, 8)
        VL13 = Mid(Record1$, 321, 8)
        ' Each amount feeds two accumulators. The first is reset after every group's subtotal; the
        ' second only grows and feeds the final TOTAL line.
        SD = SD + Val(VL13)
        SI = SI + Val(VL13)
        VL14 = Mid(Record1$, 329, 8)
        VL2T = VL2T + Val(VL14)
        SC = SC + Val(VL14)
        ' VL2$ is a fixed 12-character zero amount, so vl3 and SR stay 0 and that column always
        ' prints zero.
        VL2$ = Strings.Right(Space$(12) + "     .00", 12)
        vl3 = vl3 + Val(VL2$)
        SR = SR + Val(VL2$)
        VL5$ = Mid(Record1$, 18, 8)
        ' VLN5 is the raw amount from columns 18-25. pens scales it unless Combo4 is N, and PAF
        ' picks up the result from ci.
        VLN5 = Val(VL5$)
        nf$ = TAB$
        GoTo pens
PAF:
        num = ci
        dec = 8
        ' The scaled amount is formatted at width 8 here. It is formatted again at width 12 below
        ' unless columns 213-220 are zero.
        NUMEROS1(nu$, num, dec)
        VL5$ = nu$
        ' 8-character fields are right-aligned into 12 characters, so the amount columns built
        ' this way share one width.
        VLD$ = Strings.Right(Space$(12) + Mid(Record1$, 197, 8), 12)
        DIASE = DIASE + Val(VLD$)
        DIAST = DIAST + Val(VLD$)
        VL6$ = Mid(Record1$, 205, 8)
        HORESO = HORESO + Val(VL6$)
        HOREST = HOREST + Val(VL6$)
        VL7$ = Mid(Record1$, 26, 8)
        HORAS = HORAS + Val(VL7$)
        HORAST = HORAST + Val(VL7$)
        VL8$ = Mid(Record1$, 481, 8)
        DOBLES = DOBLES + Val(VL8$)
        DOBLEST = DOBLEST + Val(VL8$)
        VLC$ = Mid(Record1$, 457, 8)
        TRIPLES = TRIPLES + Val(VLC$)
        TRIPLEST = TRIPLEST + Val(VLC$)
        VLB$ = Mid(Record1$, 465, 8)
        DESCAN = DESCAN + Val(VLB$)
        DESCANT = DESCANT + Val(VLB$)
        ' VLJ$ is empty, so SEPVAC and SEPVACT always add 0.
        VLJ$ = ""
        SEPVAC = SEPVAC + Val(VLJ$)
        SEPVACT = SEPVACT + Val(VLJ$)
        VLS$ = Mid(Record1$, 119, 12)
        SUEXT1 = SUEXT1 + Val(VLS$)
        SUEXT1T = SUEXT1T + Val(VLS$)
        VLE$ = Mid(Record1$, 179, 12)
        EXTRAST1 = EXTRAST1 + Val(VLE$)
        EXTRAST = EXTRAST + Val(VLE$)
        ' Until now TP23$ held a header title. The header has already been printed, so from here
        ' on it carries this record's amount from columns 35-46.
        TP23$ = Mid(Record1$, 35, 12)
        TP21T = TP21T + Val(TP23$)
        TP21t1 = TP21t1 + Val(TP23$)
        VL19$ = Mid(Record1$, 221, 12)
        TP22T = TP22T + Val(VL19$)
        TP22t1 = TP22t1 + Val(VL19$)
        VL20$ = Mid(Record1$, 233, 12)
        TP23T = TP23T + Val(VL20$)
        TP23t1 = TP23t1 + Val(VL20$)
        VL23$ = Mid(Record1$, 245, 12)
        TP24T = TP24T + Val(VL23$)
        TP24t1 = TP24t1 + Val(VL23$)
        VL24$ = Mid(Record1$, 47, 12)
        TP95T = TP95T + Val(VL24$)
        TP95t1 = TP95t1 + Val(VL24$)
        ' Outside method 3, when columns 213-220 are non-zero and the scaled amount is 0 while
        ' columns 47-58 are positive, their ratio fills the amount. For example, 700 and 7 give
        ' PAS3 = 100. A zero in columns 213-220 skips both the division and the reformatting.
        VL21$ = VL1
        If Val(VL21$) = 0 Then GoTo SIGA2
        If metodo = 3 Then
            PAS3 = 0
        Else
            If Val(VL5$) = 0 And Val(VL24$) > 0 Then PAS3 = Val(VL24$) / Val(VL21$) Else PAS3 = 0
            T0 = T0 + Val(VL5$) + PAS3
        End If
        num = Val(VL5$) + PAS3
        dec = 12
        NUMEROS1(nu$, num, dec)
        VL5$ = nu$
SIGA2:
        ' TD and TE sum the final VL5$, so amounts filled in by PAS3 count toward TD, which later
        ' divides bip.
        TD = TD + Val(VL5$)
        TE = TE + Val(VL5$)
        VL9$ = Mid(Record1$, 95, 12)
        TF = TF + Val(VL9$)
        TP21t0 = TP21t0 + Val(VL9$)
        VLA$ = Mid(Record1$, 59, 12)
        TG = TG + Val(VLA$)
        TP22t0 = TP22t0 + Val(VLA$)
        VLB1$ = Mid(Record1$, 71, 12)
        CP21T = CP21T + Val(VLB1$)
        CP21t0 = CP21t0 + Val(VLB1$)
        VLB2$ = Mid(Record1$, 257, 12)
        CP22T = CP22T + Val(VLB2$)
        CP22t0 = CP22t0 + Val(VLB2$)
        VLB3$ = Mid(Record1$, 83, 12)
        CP23T = CP23T + Val(VLB3$)
        CP23t0 = CP23t0 + Val(VLB3$)
        VLB4$ = Mid(Record1$, 437, 12)
        CP24T = CP24T + Val(VLB4$)
        CP24t0 = CP24t0 + Val(VLB4$)
        VLB5$ = Mid(Record1$, 373, 12)
        CP95T = CP95T + Val(VLB5$)
        CP95t0 = CP95t0 + Val(VLB5$)
        VLB6$ = Mid(Record1$, 385, 12)
        CP96T = CP96T + Val(VLB6$)
        CP96t0 = CP96t0 + Val(VLB6$)
        VLB7$ = Mid(Record1$, 397, 12)
        CP97T = CP97T + Val(VLB7$)
        CP97t0 = CP97t0 + Val(VLB7$)
        VLB8$ = Mid(Record1$, 131, 12)
        VLB9$ = Mid(Record1$, 491, 8)
        ' Columns 131-142 hold a signed amount split across two columns. A value starting with -
        ' puts its last 11 characters in VLB10$ and zero in VLC1$; anything else goes to VLC1$.
        ' For -     125.50, max1 grows by a positive 125.50.
        If Strings.Left(VLB8$, 1) = "-" Then
            VLB10$ = " " + Strings.Right(VLB8$, 11)
            VLC1$ = "         .00"
        Else
            VLC1$ = " " + Strings.Right(VLB8$, 11)
            VLB10$ = "         .00"
        End If
        max1 = max1 + Val(VLB10$)
        max1t = max1t + Val(VLB10$)
        max2 = max2 + Val(VLC1$)
        max2t = max2t + Val(VLC1$)
        VLC2$ = Mid(Record1$, 143, 12)
        DED21T = DED21T + Val(VLC2$)
        ded21t1 = ded21t1 + Val(VLC2$)
        VLC3$ = Mid(Record1$, 155, 12)
        DED22T = DED22T + Val(VLC3$)
        ded22t1 = ded22t1 + Val(VLC3$)
        VLC4$ = Strings.Right(Space$(12) + Mid(Record1$, 281, 8), 12)
        DED23T = DED23T + Val(VLC4$)
        DED23t1 = DED23t1 + Val(VLC4$)
        VLC5$ = Strings.Right(Space$(12) + Mid(Record1$, 289, 8), 12)
        DED24T = DED24T + Val(VLC5$)
        DED24t1 = DED24t1 + Val(VLC5$)
        VLC6$ = Mid(Record1$, 167, 12)
        IMPUEST = IMPUEST + Val(VLC6$)
        IMPUESTT = IMPUESTT + Val(VLC6$)
        VLC7$ = Mid(Record1$, 107, 12)
        COTIMSS = COTIMSS + Val(VLC7$)
        COTIMSSC = COTIMSSC + Val(VLC7$)
        VLC8$ = Strings.Right(Space$(12) + Mid(Record1$, 409, 8), 12)
        DED51T = DED51T + Val(VLC8$)
        DED51t1 = DED51t1 + Val(VLC8$)
        VLC9$ = Strings.Right(Space$(12) + Mid(Record1$, 417, 8), 12)
        DED52T = DED52T + Val(VLC9$)
        DED52t1 = DED52t1 + Val(VLC9$)
        VLD92$ = Strings.Right(Space$(12) + Mid(Record1$, 337, 8), 12)
        DED92 = DED92 + Val(VLD92$)
        DED92t = DED92t + Val(VLD92$)
        DED93$ = Strings.Right(Space$(12) + Mid(Record1$, 345, 8), 12)
        DED93T = DED93T + Val(DED93$)
        DED93t1 = DED93t1 + Val(DED93$)
        DED94$ = Strings.Right(Space$(12) + Mid(Record1$, 353, 8), 12)
        DED94T = DED94T + Val(DED94$)
        DED94t1 = DED94t1 + Val(DED94$)
        DED95$ = Strings.Right(Space$(12) + Mid(Record1$, 361, 8), 12)
        DED95T = DED95T + Val(DED95$)
        DED95t1 = DED95t1 + Val(DED95$)
        DED96$ = Strings.Right(Space$(12) + Mid(Record1$, 449, 8), 12)
        DED96T = DED96T + Val(DED96$)
        DED96t1 = DED96t1 + Val(DED96$)
        ' Two-digit years above 25 go to the 1900s and the rest to the 2000s, by string
        ' comparison. So 010599 prints as 01/05/1999 and 150324 as 15/03/2024.
        If Strings.Right(FECHAINI$, 2) > "25" Then
            ninicio = "19"
        Else
            ninicio = "20"
        End If
        If Strings.Right(FECHfin$, 2) > "25" Then
            nfin = "19"
        Else
            nfin = "20"
        End If
        If Strings.Right(Combo1.Text, 2) > "25" Then
            nfec1 = "19"
        Else
            nfec1 = "20"
        End If
        If Strings.Right(Combo2.Text, 2) > "25" Then
            nfec2 = "19"
        Else
            nfec2 = "20"
        End If
        FECHAINI$ = Strings.Left(FECHAINI$, 2) + "/" + Mid(FECHAINI$, 3, 2) + "/" + ninicio + Strings.Right(FECHAINI$, 2)
        FECHfin$ = Strings.Left(FECHfin$, 2) + "/" + Mid(FECHfin$, 3, 2) + "/" + nfin + Strings.Right(FECHfin$, 2)
        fecha1 = Strings.Left(Combo1.Text, 2) + "/" + Mid(Combo1.Text, 3, 2) + "/" + nfec1 + Strings.Right(Combo1.Text, 2)
        fecha2 = Strings.Left(Combo2.Text, 2) + "/" + Mid(Combo2.Text, 3, 2) + "/" + nfec2 + Strings.Right(Combo2.Text, 2)
        ' zona T and method 3 write no detail line, but the record has already been added to every
        ' accumulator.
        If zona = "T" Then GoTo expor
        If metodo = 3 Then GoTo expor
        Select Case metodo
            Case 2
                If Strings.Right(FECHAINI$, 2) > "25" Then
                    ninicio = "19"
                Else
                    ninicio = "20"
                End If
                If Strings.Right(FECHfin$, 2) > "25" Then
                    nfin = "19"
                Else
                    nfin = "20"
                End If
                ' The DBF row is the key, 36 characters of the name, the department, columns
                ' 489-490, the two dates and the amounts, joined with no separators and followed
                ' by 8 spaces. It is written at record Fila1.
                DATOS$ = ASIG5$ + Strings.Left(Dept$, 36) + TAB$ + Transf1$ + ninicio + Strings.Right(FECHAINI$, 2) + Mid(FECHAINI$, 3, 2) + Strings.Left(FECHAINI$, 2) + nfin + Strings.Right(FECHfin$, 2) + Mid(FECHfin$, 3, 2) + Strings.Left(FECHfin$, 2) + VL10 + VL11 + VL1 + VL12 + VL13 + VL14 + VL2$ + VL5$ + VLD$ + VL6$ + VL7$ + VL8$ + VLC$ + VLB$ + VLJ$ + VLS$ + VLE$ + TP23$ + VL19$ + VL20$ + VL23$ + VL24$ + VL9$ + VLA$ + VLB1$ + VLB2$ + VLB3$ + VLB4$ + VLB5$ + VLB6$ + VLB7$ + VLB10$ + VLC1$ + VLC2$ + VLC3$ + VLC4$ + VLC5$ + VLC6$ + VLC7$ + VLC8$ + VLC9$ + DED94$ + DED93$ + DED95$ + DED96$ + Space$(8)
                Eof1$ = DATOS$
                FilePut(5, Eof1$, Fila1, True)
                Fila1 = Fila1 + 1
            Case Else
                ' Unlike the DBF row, the text line also carries ASIG7$, ASIG8$ and VLD92$, and it
                ' leaves out VLJ$.
                PrintLine(5, """" + ASIG5$ + "  " + Dept$ + " " + ASIG7$ + " " + ASIG8$ + " " + TAB$ + "     " + Transf1$ + "     " + FECHAINI$ + " " + FECHfin$ + " " + VL10 + " " + VL11 + " " + VL1 + " " + VL12 + " " + VL13 + " " + VL14 + " " + VL2$ + " " + VL5$ + " " + VLD$ + " " + VL6$ + " " + VL7$ + " " + VL8$ + " " + VLC$ + " " + VLB$ + " " + VLS$ + " " + VLE$ + " " + TP23$ + " " + VL19$ + " " + VL20$ + " " + VL23$ + " " + VL24$ + " " + VL9$ + " " + VLA$ + " " + VLB1$ + " " + VLB2$ + " " + VLB3$ + " " + VLB4$ + " " + VLB5$ + " " + VLB6$ + " " + VLB7$ + " " + VLB10$ + " " + VLC1$ + " " + VLC2$ + " " + VLC3$ + " " + VLC4$ + " " + VLC5$ + " " + VLC6$ + " " + VLC7$ + " " + VLC8$ + " " + VLC9$ + " " + DED94$ + " " + DED93$ + " " + DED95$ + " " + DED96$ + " " + VLD92$)
        End Select
expor:
        ProgressBar1.Value = indict
        ' These copies keep the current key and its names, because ASIG5$ already holds the next
        ' key by the time SEGUILI4 writes this group's line.
        CLAVED$ = ASIG5$
        FinA$ = Dept$
        finB$ = ASIG7$
        finC$ = ASIG8$
        Contador = Contador + 1
        indict = indict + 1
        GoTo inic
SEGUILI4:
        ' Method 2 keeps no subtotals, so it skips formatting, printing and resetting and goes
        ' straight to the Status dispatch.
        If metodo = 2 Then GoTo tiene
        ' NUMEROS formats each per-group accumulator into nu$ at width dec (8 or 12). TD uses
        ' NUMEROS1, like the detail column it sums.
        num = SD
        dec = 8
        NUMEROS(nu$, num, dec)
        SD4 = nu$
        num = VL2T
        dec = 8
        NUMEROS(nu$, num, dec)
        VL2T4 = nu$
        num = vl3
        dec = 12
        NUMEROS(nu$, num, dec)
        vl34 = nu$
        num = TD
        dec = 12
        NUMEROS1(nu$, num, dec)
        TD4 = nu$
        num = DIASE
        dec = 12
        NUMEROS(nu$, num, dec)
        DIASE4 = nu$
        num = HORESO
        dec = 8
        NUMEROS(nu$, num, dec)
        HORESO4 = nu$
        num = HORAS
        dec = 8
        NUMEROS(nu$, num, dec)
        HORAS4 = nu$
        num = DOBLES
        dec = 8
        NUMEROS(nu$, num, dec)
        DOBLES4 = nu$
        num = TRIPLES
        dec = 8
        NUMEROS(nu$, num, dec)
        TRIPLES4 = nu$
        num = DESCAN
        dec = 8
        NUMEROS(nu$, num, dec)
        DESCAN4 = nu$
        num = SEPVAC
        dec = 12
        NUMEROS(nu$, num, dec)
        SEPVAC4 = nu$
        num = SUEXT1
        dec = 12
        NUMEROS(nu$, num, dec)
        SUEXT14 = nu$
        num = EXTRAST1
        dec = 12
        NUMEROS(nu$, num, dec)
        EXTRAST14 = nu$
        num = TP21T
        dec = 12
        NUMEROS(nu$, num, dec)
        TP21T4 = nu$
        num = TP22T
        dec = 12
        NUMEROS(nu$, num, dec)
        TP22T4 = nu$
        num = TP23T
        dec = 12
        NUMEROS(nu$, num, dec)
        TP23T4 = nu$
        num = TP24T
        dec = 12
        NUMEROS(nu$, num, dec)
        TP24T4 = nu$
        num = TP95T
        dec = 12
        NUMEROS(nu$, num, dec)
        TP95T4 = nu$
        num = TF
        dec = 12
        NUMEROS(nu$, num, dec)
        TF4 = nu$
        num = TG
        dec = 12
        NUMEROS(nu$, num, dec)
        TG4 = nu$
        num = CP21T
        dec = 12
        NUMEROS(nu$, num, dec)
        CP21T4 = nu$
        num = CP22T
        dec = 12
        NUMEROS(nu$, num, dec)
        CP22T4 = nu$
        num = CP23T
        dec = 12
        NUMEROS(nu$, num, dec)
        CP23T4 = nu$
        num = CP24T
        dec = 12
        NUMEROS(nu$, num, dec)
        CP24T4 = nu$
        num = CP95T
        dec = 12
        NUMEROS(nu$, num, dec)
        CP95T4 = nu$
        num = CP96T
        dec = 12
        NUMEROS(nu$, num, dec)
        CP96T4 = nu$
        num = CP97T
        dec = 12
        NUMEROS(nu$, num, dec)
        CP97T4 = nu$
        num = max1
        dec = 12
        NUMEROS(nu$, num, dec)
        max14 = nu$
        num = max2
        dec = 12
        NUMEROS(nu$, num, dec)
        max24 = nu$
        num = DED21T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED21T4 = nu$
        num = DED22T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED22T4 = nu$
        num = DED23T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED23T4 = nu$
        num = DED24T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED24T4 = nu$
        num = IMPUEST
        dec = 12
        NUMEROS(nu$, num, dec)
        IMPUEST4 = nu$
        num = COTIMSS
        dec = 12
        NUMEROS(nu$, num, dec)
        COTIMSS4 = nu$
        num = DED51T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED51T4 = nu$
        num = DED52T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED52T4 = nu$
        num = DED93T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED93T4 = nu$
        num = DED94T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED94T4 = nu$
        num = DED95T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED95T4 = nu$
        num = DED96T
        dec = 12
        NUMEROS(nu$, num, dec)
        DED96T4 = nu$
        num = DED92
        dec = 12
        NUMEROS(nu$, num, dec)
        DED924 = nu$
        ' bip adds the group's sums of the 12-character fields at columns 119, 35, 221, 245, 71,
        ' 83 and 437. IDEAL divides bip by TD and is 0 when TD is zero or negative; for example,
        ' bip = 1400 and TD = 7 give 200.
        bip = SUEXT1 + TP21T + TP22T + TP24T + CP21T + CP23T + CP24T
        If TD <= 0 Then IDEAL = 0 Else IDEAL = bip / TD
        num = IDEAL
        dec = 8
        NUMEROS(nu$, num, dec)
        IDEAL4 = nu$
        num = bip
        dec = 8
        NUMEROS(nu$, num, dec)
        BIPT = nu$
        ' In method 3, List1 shows one line per key: the master key, name, bip, TD and IDEAL.
        If metodo = 3 Then List1.Items.Add(Strings.Left(Record$, 4) + " " + Dept$ + " " + BIPT + " " + TD4 + " " + IDEAL4)
        ' This runs before fin searches for the next key, so Record$ and esp still point at
        ' the master record of the employee just totalled. IDEAL4 goes into columns 344-351 of
        ' that record in MSTNOM; a key missing from MSTNOM leaves another employee's record in
        ' Record$, which is not written.
        If metodo = 3 Then
            Mid(Record$, 344, 8) = IDEAL4
            If Strings.Left(Record$, 4) = CLAVED$ Then FilePut(2, Record$, esp, True)
        Else
            ' zona T writes one line per key, with its names and the selected date range, in place
            ' of detail lines. Other zones write a SUB-TOTAL line after the key's detail lines.
            If zona = "T" Then
                PrintLine(5, """" + CLAVED$ + "  " + FinA$ + " " + finB$ + " " + finC$ + "               " + fecha1 + " " + fecha2 + " " + Space$(36) + SD4 + " " + VL2T4 + " " + vl34 + " " + TD4 + " " + DIASE4 + " " + HORESO4 + " " + HORAS4 + " " + DOBLES4 + " " + TRIPLES4 + " " + DESCAN4 + " " + SUEXT14 + " " + EXTRAST14 + " " + TP21T4 + " " + TP22T4 + " " + TP23T4 + " " + TP24T4 + " " + TP95T4 + " " + TF4 + " " + TG4 + " " + CP21T4 + " " + CP22T4 + " " + CP23T4 + " " + CP24T4 + " " + CP95T4 + " " + CP96T4 + " " + CP97T4 + " " + max14 + " " + max24 + " " + DED21T4 + " " + DED22T4 + " " + DED23T4 + " " + DED24T4 + " " + IMPUEST4 + " " + COTIMSS4 + " " + DED51T4 + " " + DED52T4 + " " + DED94T4 + " " + DED93T4 + " " + DED95T4 + " " + DED96T4 + " " + DED924)
            Else
                PrintLine(5, """      SUB-TOTAL                                          " + Space$(90) + SD4 + " " + VL2T4 + " " + vl34 + " " + TD4 + " " + DIASE4 + " " + HORESO4 + " " + HORAS4 + " " + DOBLES4 + " " + TRIPLES4 + " " + DESCAN4 + " " + SUEXT14 + " " + EXTRAST14 + " " + TP21T4 + " " + TP22T4 + " " + TP23T4 + " " + TP24T4 + " " + TP95T4 + " " + TF4 + " " + TG4 + " " + CP21T4 + " " + CP22T4 + " " + CP23T4 + " " + CP24T4 + " " + CP95T4 + " " + CP96T4 + " " + CP97T4 + " " + max14 + " " + max24 + " " + DED21T4 + " " + DED22T4 + " " + DED23T4 + " " + DED24T4 + " " + IMPUEST4 + " " + COTIMSS4 + " " + DED51T4 + " " + DED52T4 + " " + DED94T4 + " " + DED93T4 + " " + DED95T4 + " " + DED96T4 + " " + DED924)
            End If
            If zona = "A" Then PrintLine(5, Space$(80))
        End If
        ' Only the per-group accumulators are reset; the grand ones keep growing until the TOTAL
        ' line.
        SD = 0
        VL2T = 0
        vl3 = 0
        TD = 0
        DIASE = 0
        HORESO = 0
        HORAS = 0
        DOBLES = 0
        TRIPLES = 0
        DESCAN = 0
        SEPVAC = 0
        SUEXT1 = 0
        EXTRAST1 = 0
        TP21T = 0
        TP22T = 0
        TP23T = 0
        TP24T = 0
        TP95T = 0
        TF = 0
        TG = 0
        CP21T = 0
        CP22T = 0
        CP23T = 0
        CP24T = 0
        CP95T = 0
        CP96T = 0
        CP97T = 0
        max1 = 0
        max2 = 0
        DED21T = 0
        DED22T = 0
        DED23T = 0
        DED24T = 0
        IMPUEST = 0
        COTIMSS = 0
        DED51T = 0
        DED52T = 0
        DED93T = 0
        DED94T = 0
        DED95T = 0
        DED96T = 0
        DED92 = 0
tiene:
        ' Status 1 moves on to the grand total; Status 2 moves on to the lookup of the new key
        ' held in ASIG5$.
        If Status = 1 Then GoTo SEGUIR3
        If Status = 2 Then GoTo SEGUIR5
seguir41:
        ' Methods 2 and 3 write no grand total and go straight to FFFF.
        If metodo = 2 Or metodo = 3 Then GoTo SEGUIR2
        num = SI
        dec = 8
        NUMEROS(nu$, num, dec)
        SI4 = nu$
        num = SC
        dec = 8
        NUMEROS(nu$, num, dec)
        SC4 = nu$
        num = SR
        dec = 12
        NUMEROS(nu$, num, dec)
        SR4 = nu$
        num = TE
        dec = 12
        NUMEROS1(nu$, num, dec)
        TE4 = nu$
        num = DIAST
        dec = 12
        NUMEROS(nu$, num, dec)
        DIAST4 = nu$
        num = HOREST
        dec = 8
        NUMEROS(nu$, num, dec)
        HOREST4 = nu$
        num = HORAST
        dec = 8
        NUMEROS(nu$, num, dec)
        HORAST4 = nu$
        num = DOBLEST
        dec = 8
        NUMEROS(nu$, num, dec)
        DOBLEST4 = nu$
        num = TRIPLEST
        dec = 8
        NUMEROS(nu$, num, dec)
        TRIPLEST4 = nu$
        num = DESCANT
        dec = 8
        NUMEROS(nu$, num, dec)
        DESCANT4 = nu$
        num = SEPVACT
        dec = 12
        NUMEROS(nu$, num, dec)
        SEPVACT4 = nu$
        num = SUEXT1T
        dec = 12
        NUMEROS(nu$, num, dec)
        SUEXT1T4 = nu$
        num = EXTRAST
        dec = 12
        NUMEROS(nu$, num, dec)
        EXTRAST4 = nu$
        num = TP21t1
        dec = 12
        NUMEROS(nu$, num, dec)
        TP21t14 = nu$
        num = TP22t1
        dec = 12
        NUMEROS(nu$, num, dec)
        TP22t14 = nu$
        num = TP23t1
        dec = 12
        NUMEROS(nu$, num, dec)
        TP23t14 = nu$
        num = TP24t1
        dec = 12
        NUMEROS(nu$, num, dec)
        TP24t14 = nu$
        num = TP95t1
        dec = 12
        NUMEROS(nu$, num, dec)
        TP95t14 = nu$
        num = TP21t0
        dec = 12
        NUMEROS(nu$, num, dec)
        TP21t04 = nu$
        num = TP22t0
        dec = 12
        NUMEROS(nu$, num, dec)
        TP22t04 = nu$
        num = CP21t0
        dec = 12
        NUMEROS(nu$, num, dec)
        CP21t04 = nu$
        num = CP22t0
        dec = 12
        NUMEROS(nu$, num, dec)
        CP22t04 = nu$
        num = CP23t0
        dec = 12
        NUMEROS(nu$, num, dec)
        CP23t04 = nu$
        num = CP24t0
        dec = 12
        NUMEROS(nu$, num, dec)
        CP24t04 = nu$
        num = CP95t0
        dec = 12
        NUMEROS(nu$, num, dec)
        CP95t04 = nu$
        num = CP96t0
        dec = 12
        NUMEROS(nu$, num, dec)
        CP96t04 = nu$
        num = CP97t0
        dec = 12
        NUMEROS(nu$, num, dec)
        CP97t04 = nu$
        num = max1t
        dec = 12
        NUMEROS(nu$, num, dec)
        max1t4 = nu$
        num = max2t
        dec = 12
        NUMEROS(nu$, num, dec)
        max2t4 = nu$
        num = ded21t1
        dec = 12
        NUMEROS(nu$, num, dec)
        ded21t14 = nu$
        num = ded22t1
        dec = 12
        NUMEROS(nu$, num, dec)
        ded22t14 = nu$
        num = DED23t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED23t14 = nu$
        num = DED24t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED24t14 = nu$
        num = IMPUESTT
        dec = 12
        NUMEROS(nu$, num, dec)
        IMPUESTT4 = nu$
        num = COTIMSSC
        dec = 12
        NUMEROS(nu$, num, dec)
        COTIMSSC4 = nu$
        num = DED51t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED51t14 = nu$
        num = DED52t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED52t14 = nu$
        num = DED93t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED93t14 = nu$
        num = DED94t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED94t14 = nu$
        num = DED95t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED95t14 = nu$
        num = DED96t1
        dec = 12
        NUMEROS(nu$, num, dec)
        DED96t14 = nu$
        num = DED92t
        dec = 12
        NUMEROS(nu$, num, dec)
        DED92t4 = nu$
        ' The TOTAL line uses the grand accumulators, so it covers every copied record whatever
        ' zona is.
        PrintLine(5, """      TOTAL                                " + Space$(104) + SI4 + " " + SC4 + " " + SR4 + " " + TE4 + " " + DIAST4 + " " + HOREST4 + " " + HORAST4 + " " + DOBLEST4 + " " + TRIPLEST4 + " " + DESCANT4 + " " + SUEXT1T4 + " " + EXTRAST4 + " " + TP21t14 + " " + TP22t14 + " " + TP23t14 + " " + TP24t14 + " " + TP95t14 + " " + TP21t04 + " " + TP22t04 + " " + CP21t04 + " " + CP22t04 + " " + CP23t04 + " " + CP24t04 + " " + CP95t04 + " " + CP96t04 + " " + CP97t04 + " " + max1t4 + " " + max2t4 + " " + ded21t14 + " " + ded22t14 + " " + DED23t14 + " " + DED24t14 + " " + IMPUESTT4 + " " + COTIMSSC4 + " " + DED51t14 + " " + DED52t14 + " " + DED94t14 + " " + DED93t14 + " " + DED95t14 + " " + DED96t14 + " " + DED92t4)
        GoTo SEGUIR2
pens:
        ' Combo4 = N uses the amount from columns 18-25 unscaled and skips the department scan.
        If Combo4.Text = "N" Then
            ci = VLN5
            GoTo PAF
        End If
        ' A department missing from MSTDEP clears PERIODO$, so its amount is used unscaled.
        Write = 1
        ' A linear scan per record. It reuses Write and key4 from buscadep, whose work is finished
        ' by this point.
        Do
            If Write > LOF(4) / 150 Then
                key4 = 1
                PERIODO$ = ""
                GoTo calcula
            End If
            FileGet(4, RECORDT$, Write, True)
            If Mid(RECORDT$, 4, 2) = nf$ Then
                PERIODO$ = Mid(RECORDT$, 132, 2)
                key4 = 0
                GoTo calcula
            End If
            Write = Write + 1
        Loop
calcula:
        ' The department's period code scales the amount from columns 18-25. Codes 1-6 give
        ' 7/n of it (n = 5 and 400 give 560). Codes 13 and 15 give 15/n of it (n = 13 and 260
        ' give 300). Codes 7 and 10 leave it as is. Any other code, blank or 0 included,
        ' leaves it as is too.
        ci = VLN5
        n = Val(PERIODO$)
        If n >= 1 And n <= 6 Then ci = 7 / n * VLN5
        If n = 10 Then ci = 10 / n * VLN5
        If n = 13 Or n = 15 Then ci = 15 / n * VLN5
        If n = 7 Then ci = 7 / n * VLN5
        GoTo PAF
FFFF:
        ' Method 3 has nothing to close off. For method 2 with at least one row, the last row's
        ' final byte becomes character 26, and bytes 5-6 of record 1 receive the row count as a
        ' low byte then a high byte. For example, 300 rows give characters 44 and 1.
        If metodo = 3 Then
        ElseIf metodo = 2 And Fila1 - 1 >= 4 Then
            FileGet(5, Eof1$, Fila1 - 1, True)
            ' The row is padded or cut to 566 characters first, so the marker lands in its last
            ' position.
            Eof1$ = Strings.Left(Eof1$ + Space$(566), 566)
            Mid(Eof1$, 566, 1) = Chr(26)
            FilePut(5, Eof1$, Fila1 - 1, True)
            FileGet(5, Eof1$, 1, True)
            regs = Fila1 - 4
            cuenta$ = Chr(regs Mod 256) & Chr(regs \ 256)
            Mid(Eof1$, 5, 2) = cuenta$
            FilePut(5, Eof1$, 1, True)
            FileClose()
        End If
        FileClose()
        ' The scratch copy is removed once the output is complete.
        Kill(La400.Text + "NOMAS" + MCIA$ + ".TXT")
        GoTo archivo
fin:
        ' Binary search of the master file, which must be sorted by the key in columns 1-4. It
        ' starts at the last record with a step of half the record count, halving the step each
        ' time and rounding the new position. With 8 records and the key in record 3, it reads
        ' records 8, 4, 2 and 3. A probe past the end, or a step below 0.01, reports a missing key
        ' through key5.
        esp = LOF(2) / 600
        limite3 = esp
        Do
            ' Positions below 1 are clamped so the search can still probe the first record.
            If esp < 1 Then esp = 1
            If esp > LOF(2) / 600 Then
                key5 = 1
                GoTo Seguir6
            End If
            FileGet(2, Record$, esp, True)
            If limite3 < 0.01 Then
                key5 = 1
                GoTo Seguir6
            End If
            limite3 = limite3 / 2
            indi4$ = Mid(Record$, 1, 4)
            INDICOM$ = Mid(Record$, 1, 4)
            If indi4$ > CLAVE$ Then
                esp = Int(esp - limite3 + 0.5)
            ElseIf indi4$ < CLAVE$ Then
                esp = Int(esp + limite3 + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' The name is columns 6-27 plus 127-141, 37 characters in all, with every $ turned into a
        ' space. ASIG7$ and ASIG8$ are columns 38-48 and 93-110.
        n16$ = Mid(Record$, 6, 22) + Mid(Record$, 127, 15)
        ASIG7$ = Mid(Record$, 38, 11)
        ASIG8$ = Mid(Record$, 93, 18)
        For lit = 1 To Len(n16$)
            If Mid(n16$, lit, 1) = "$" Then Mid(n16$, lit, 1) = " "
        Next
        esp = esp
        maxi = esp
        Dept$ = n16$
        GoTo Seguir6
' Reached only when the requested department is missing; it closes files and joins the normal
' ending.
concluye:
        FileClose()
archivo:
        ProgressBar1.Visible = False
        ' Every path through archivo sets RECORD1.TXT to 15.
        FileOpen(1, CurDir$ + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 15)
        FileClose(1)
        If Dir$(La400.Text + "duro431" + MCIA$ + ".txt") <> "" Then Kill(La400.Text + "duro431" + MCIA$ + ".txt")
        ' A non-zero metodo jumps to tad, which lies outside the Try, so the Finally still runs
        ' first. Only method 0 shows the saved-file message and opens duro63, which is shown
        ' modally and then closed.
        If metodo <> 0 Then GoTo tad
        MsgBox("!! EL ARCHIVO REIMS1" + MCIA$ + ".TXT SE GUARDO EN " + La400.Text + "!!")
        duro63.ShowDialog()
        duro63.Close()
        Finally
            ' There is no Catch, so this also runs when an exception is thrown. Files are closed
            ' and the marker is removed before the exception propagates, so later runs do not stay
            ' stuck in the wait loop.
            FileClose()
            If Dir$(La400.Text + "duro431" + MCIA$ + ".txt") <> "" Then Kill(La400.Text + "duro431" + MCIA$ + ".txt")
        End Try
tad:
    End Sub
End Class
