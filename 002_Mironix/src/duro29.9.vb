' Sorts the 600-byte records of the MOVTOS file by their first four characters and leaves the
' sorted result in MOVNOM, removing MOVTOS; the company code read from MCIA.TXT names every file.
' CLASIFICAR first checks that the company's files can be written and renamed, then holds a duro29
' marker file for the whole run. Records are loaded in chunks of up to 200, and each chunk is
' sorted in memory and merged into a run of up to 1000 entries. Each finished run is merged with
' TEMPO into GRABA2, which then becomes TEMPO. A second pass copies the sorted file through GRABA
' into MOVNOM, and ProgressBar1 shows progress in both passes.
Partial Public Class duro29
    Inherits System.Windows.Forms.Form

    Private Sub CLASIFICAR()
        Dim archivo As String
        Dim L As Double
        Dim S10, S As String
        Dim A14, CONTTEMPO As Double
        Dim NVALOR, NVALOR2, AUX1, AUX2 As String
        Dim NVALOR10, NVALOR12 As String
        Dim A2i, A1f, VALOR1, NVALOR3 As Double
        Dim A0 As String
        Dim fin, ACUMULADOR, ACUMULADORGRUESO, S11, CONT1, A12, A13, Y1 As Double
        Dim A2f, S3 As String
        Dim A2, A3, A4, A5, A7, A8, A9, A10 As Double
        Dim s2, s1 As String
        Dim TC1, NTC1, TC2, NTC2, VALOR3, NVALOR1, VALOR9, NVALOR8, NVALOR9, NVALOR11, NVALOR13 As Double
        Dim ARCHTEMPO As String
        Dim D2 As String

        'ESTE PROGRAMA CLASIFICA EL ARCHIVO DE ORIGINALES COMPLETO USANDOLO COMO EL MAYOR
        FileOpen(1, CurDir() & "\" & "MCIA" & ".TXT", OpenMode.Input)
        ' The company code read here is part of every file name below, and each name is prefixed
        ' with La400.Text.
        Input(1, archivo)
        FileClose(1)

        On Error GoTo ERRORDECLASIFICAR

        Dim cladena5 As String = New String(Chr(32), 5)

        ' Writing, deleting and renaming the errorred files five times raises an error, and so
        ' reaches the busy-company message, when any of those steps cannot be done.
        cladena5 = "Error"
        For L = 1 To 5
            FileOpen(1, La400.Text & "errorred" & archivo & ".txt", OpenMode.Random, , , 5)
            FilePut(1, cladena5, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & archivo & ".txt", OpenMode.Random, , , 5)
            FilePut(1, cladena5, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & archivo & ".txt")
            Rename(La400.Text & "errorred1" & archivo & ".txt", La400.Text & "errorred" & archivo & ".txt")
        Next L
        FileClose()

        GoTo SIGUEACA

ERRORDECLASIFICAR:
        'ARCHIVO OCUPADO POR OTRO USUARIO
        GoTo 11111
11113:
        ' Any error after the marker exists comes here: every open file is closed and this run's
        ' marker is removed before the message is shown.
        FileClose()
        If Dir(La400.Text & "duro29" & archivo & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro29" & archivo & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
SIGUEACA:
1:
        ' This polls with no pause or limit until another run's duro29 marker is gone. It then
        ' creates the marker for this run, which is deleted at the end, or at 11113 on an error.
        If Dir(La400.Text & "duro29" & archivo & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro29" & archivo & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        GoTo 4000

4000:
        ' D2 holds MOVTOS records, D3 holds TEMPO records and D4 holds the record being written;
        ' each is 600 characters to match the record length given to FileOpen.
        D2 = New String(Chr(32), 600)
        Dim D3 As String = New String(Chr(32), 600)
        Dim D4 As String = New String(Chr(32), 600)
4020:
        FileOpen(1, CurDir() & "\" & "MCIA" & ".TXT", OpenMode.Input)
        Input(1, archivo)
        FileClose(1)
4070:
        ' TEMPO collects the merged records of every flushed run, and GRABA2 receives each new
        ' merge.
        ARCHTEMPO = "TEMPO" & archivo & ".TXT"
4080:
        TC2 = 1
        NTC2 = 1
        VALOR3 = 1
        NVALOR1 = 1
4090:
        NVALOR8 = 1
        VALOR9 = 2
        NVALOR11 = 3
        NVALOR13 = 3
        NTC1 = 1
        TC1 = 1
        NVALOR9 = 1
        A4 = 1
        A10 = 1
        s2 = "###,###,###"
        s1 = "######"
        A5 = 6
        VALOR9 = VALOR9 - NVALOR8 + 1
4120:
        FileOpen(1, La400.Text & "MOVTOS" & archivo & ".TXT", OpenMode.Random, , , 600)

        A9 = 1
        A3 = 1
        A2 = 1
        A8 = 1
        A7 = 1
        Y1 = Y1 + 1
4130:
        ' A2f and S3 are the running minimum and maximum keys of a sort pass. They start as the z
        ' and blank fillers and are reset after each pass.
        A2f = "zzzzzzzz"
        S3 = "        "
        A13 = 1
        A12 = 1
        CONT1 = 1
4140:
        FileOpen(2, La400.Text & ARCHTEMPO, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & archivo & ".TXT", OpenMode.Random, , , 600)

4190:
        ' An empty MOVTOS skips both passes; the code only hides the progress bar and removes the
        ' marker.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True

4200: 'PROGRAMA QUE CLASIFICA EL COMPLETO USANDOLO COMO EL MAYOR
        ' The record count is overwritten. Y1 = 200 is the chunk size, so A17 uses entries 1..200
        ' and Y1 becomes 201, one past a full chunk. S11 becomes 1001, one past the 1000 entries a
        ' run may hold in A16 or A18.
        Y1 = LOF(1) / 600
        Y1 = 200
        S11 = 1000

        Dim A17(200), A16(1001), A18(1001) As String

        Y1 = Y1 + 1
        S11 = S11 + 1
4210:
        ' A trailing "*" marks the end of a run, so both run buffers start empty.
        A16(1) = "*"
        A18(1) = "*"
        ACUMULADORGRUESO = 1
4220:
        ' At end of file, Y1 and S11 become one past what was loaded, and fin requests the final
        ' flush.
        If A9 > LOF(1) / 600 Then
            S11 = CONT1
            Y1 = TC1
            ACUMULADOR = 1
            fin = 1
            GoTo 4310
        End If
4230:
        FileGet(1, D2, A9, True)
4240:
        ' CONT1 reaching 1001 means 1000 records, five full chunks, are in memory, so the run is
        ' flushed to disk. A full chunk alone (TC1 = 201) leads only to a sort and an in-memory
        ' merge. In both cases the record just read stays in D2 and is stored when control comes
        ' back to label 5.
        If CONT1 = S11 Then
            Y1 = TC1
            ACUMULADOR = 1
            GoTo 4310
        Else
4250:
            If TC1 = Y1 Then GoTo 4310
        End If
5:
4260:
        A0 = Str(A9)
        A0 = Strings.Right(Space(8) & A0, 8)
4261:
        ' Each entry is the 4-character key followed by the record number right-aligned in 8
        ' characters. For example, record 37 with key AB12 gives "AB12" plus six spaces and "37",
        ' and Val of the last 8 characters gives the number back.
        A17(TC1) = Mid(D2, 1, 4) & A0
4280:
        TC1 = TC1 + 1
        CONT1 = CONT1 + 1
4300:
        ProgressBar1.Value = A9


        A9 = A9 + 1
        GoTo 4220
4310:
        ' A double-ended selection sort runs on A17(NTC1..NVALOR3). Each pass finds the first
        ' smallest and first largest key, moves them to the two ends, then narrows the range. With
        ' keys C, A, B, the maximum C sits at NTC1, so only it moves, giving B, A, C; the next
        ' pass gives A, B, C.
        NVALOR3 = TC1 - 1
        Do
4340:
            For VALOR1 = NTC1 To NVALOR3
4350:
                NVALOR2 = Strings.Left(A17(VALOR1), 4)
4360:
                If NVALOR2 < A2f Then
                    A2f = NVALOR2
                    A1f = VALOR1
                    NVALOR12 = A17(VALOR1)
                End If
4370:
                If NVALOR2 > S3 Then
                    S3 = NVALOR2
                    A2i = VALOR1
                    NVALOR10 = A17(VALOR1)
                End If
4380:
            Next VALOR1
4390:
            If NTC1 > NVALOR3 Then Exit Do
4400:
            ' When the largest key is at NTC1, the minimum swap is skipped so the maximum moves
            ' first, and the minimum is found again on the next pass.
            If A2i = NTC1 Then
                GoTo 1000
            End If
4410:
            AUX1 = A17(NTC1)
            A17(NTC1) = NVALOR12
            A17(A1f) = AUX1
            A7 = A7 + 1
            NTC1 = NTC1 + 1
1000:
4420:
            AUX2 = A17(NVALOR3)
            A17(NVALOR3) = NVALOR10
            A17(A2i) = AUX2
            A7 = A7 + 1
            NVALOR3 = NVALOR3 - 1
4430:
            A2f = "zzzzzzzz"
            S3 = "        "
4440:
        Loop
4450:
        ' ACUMULADORGRUESO picks the merge direction. A value of 1 merges run A16 with chunk A17
        ' into A18; any other value merges A18 with A17 into A16 at label 1009.
        If ACUMULADORGRUESO <> 1 Then GoTo 1009
7777:
4460:
        ' A16 ends at its "*" or at a key of 9999. If A17 is also used up (NVALOR9 = Y1), the
        ' merge ends at label 3; otherwise the rest of A17 is copied through label 4.
        If Strings.Right(A16(A13), 1) = "*" And NVALOR9 = Y1 Then GoTo 3
4470:
        If Strings.Right(A16(A13), 1) = "*" Then
            NVALOR = "        "
            GoTo 4
        End If
4500:
        If Strings.Right(A16(A13), 1) = "*" And NVALOR9 = Y1 Then GoTo 3
4510:
        If Strings.Right(A16(A13), 1) = "*" Then
            NVALOR = "        "
            GoTo 4
        End If
4520:
        NVALOR = Mid(A16(A13), 1, 4)
4530:
        If NVALOR = "9999" And NVALOR9 = Y1 Then GoTo 3
4540:
        If NVALOR = "9999" Then
            NVALOR = "        "
            GoTo 4
        End If
4550:
        ' If A17 is used up, the run entry is taken. Otherwise the smaller key is taken, and on
        ' equal keys the run entry goes first.
        If NVALOR9 = Y1 Then
            NVALOR2 = "zzzzzzzz"
            GoTo 1200
        End If
4580:
        NVALOR = Strings.Left(A16(A13), 4)
4610:
        If NVALOR9 = Y1 Then
            NVALOR2 = "zzzzzzzz"
            GoTo 9999
        End If
4620:
        NVALOR2 = Strings.Left(A17(NVALOR9), 4)
4640:
        If NVALOR < NVALOR2 Then GoTo 1200
4650:
        If NVALOR > NVALOR2 Then GoTo 4
4660:
        GoTo 4690
9999:
4670:
1200:
        ' Each consumed entry is blanked, and A12 is the write index of the output buffer.
        A18(A12) = A16(A13)
        A16(A13) = ""
        A12 = A12 + 1
        GoTo 5999
4:
4680:
        A18(A12) = A17(NVALOR9)
        A17(NVALOR9) = ""
        NVALOR9 = NVALOR9 + 1
        A12 = A12 + 1
        ' After taking from A17, control goes back to the end checks, not to 7777, because A13 has
        ' not moved.
        GoTo 4500
4690:
        A18(A12) = A16(A13)
        A16(A13) = ""
        A12 = A12 + 1
5999:
4700:
        A13 = A13 + 1
        GoTo 7777
3:
4750:
        GoTo 1003
1002:
4760:
        ' Unless the run is full or the file has ended, the counters restart for the next chunk
        ' and loading resumes at label 5 with the record already in D2.
        If fin = 1 Or ACUMULADOR = 1 Then GoTo 1001
4790:
        CONTTEMPO = 0
        NTC1 = 1
        A13 = 1
        A12 = 1
        TC1 = 1
        NVALOR9 = 1
        A2f = "zzzzzzzz"
        S3 = "        "
        GoTo 5
1001:
4800:
4830:
        GoTo 4930
1003:
4840:
        ' The output buffer gets its "*" at A12 and the input buffer is cleared. ACUMULADORGRUESO
        ' then flips so the next merge reads the buffer just written: after a merge into A18 it
        ' becomes 2, and the next chunk is merged from A18 into A16.
        If ACUMULADORGRUESO = 1 Then
            ACUMULADORGRUESO = 2
            GoTo 999
        End If
        ACUMULADORGRUESO = 1
        GoTo 995
999:
4850:
        Array.Clear(A16, 0, A16.Length)
        A18(A12) = "*"
        GoTo 1002
995:
4860:
        Array.Clear(A18, 0, A18.Length)
        A16(A12) = "*"
        GoTo 1002
4930: 'PROGRAMA QUE TOMA UN DE LOS DOS COMO BASE
        ' After a merge into A18 the flag is 2, so the disk merge reads A18 at label 2222 and the
        ' flag goes back to 1 for the next run. Otherwise the merge reads A16 here.
        If ACUMULADORGRUESO = 2 Then ACUMULADORGRUESO = 1 : GoTo 2222
1004:
4940:
        ' TEMPO (file 2, index A8) is merged with the run (index A4, up to S11) into GRABA2 (file
        ' 3, index A2). When both are used up, the flush ends at 5230.
        If A8 > LOF(2) / 600 And A4 = S11 Then
            GoTo 5230
        End If
4950:
        If A8 > LOF(2) / 600 Then
            NVALOR = "        "
            GoTo 1995
        End If
4960:
        FileGet(2, D3, A8, True)
4980:
        If A8 > LOF(2) / 600 And A4 = S11 Then
            GoTo 5230
        End If
4990:
        If A8 > LOF(2) / 600 Then
            NVALOR = "        "
            GoTo 1995
        End If
5000:
        NVALOR = Mid(D3, 1, 4)
5030:
        ' Once the run is used up, TEMPO records are written as they come. On equal keys the TEMPO
        ' record also goes first.
        If A4 = S11 Then
            NVALOR2 = "zzzzzzzz"
        Else
5060:
            NVALOR = Mid(D3, 1, 4)
5090:
            If A4 = S11 Then
                NVALOR2 = "zzzzzzzz"
            Else
5100:
                NVALOR2 = Strings.Left(A16(A4), 4)
5120:
                If NVALOR < NVALOR2 Then GoTo 1900
5130:
                If NVALOR > NVALOR2 Then GoTo 1995
5140:
                GoTo 5170
                'GRABAR 3 EL 2
            End If
        End If
1900:
5150:
        ' LSet pads or cuts D3 to the 600 characters of D4 before it is written.
        D4 = LSet(D3, Len(D4))
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
        GoTo 5190
5160:
1995:
        ' The last 8 characters of the run entry give the MOVTOS record number, and that full
        ' record is read and written. Control returns to 4980, not 4960, so the TEMPO record
        ' already in D3 is compared again without being read again.
        A14 = Val(Strings.Right(A16(A4), 8))
        FileGet(1, D2, A14, True)
        D4 = D2
        A4 = A4 + 1
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
        GoTo 4980
5170:
        'PASAREGISTRO DE 2 HACIA EL 3
        D4 = D3
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
5190:
        A8 = A8 + 1
        GoTo 1004
5230:
        ' An intermediate flush makes GRABA2 the new TEMPO and reopens both files. It resets every
        ' counter and buffer, reads again the record at A9 that hit the 1000 limit, and goes on
        ' loading at label 5.
        If fin = 1 Then GoTo 7
5240:
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & ARCHTEMPO)
        Rename(La400.Text & "GRABA2" & archivo & ".TXT", La400.Text & ARCHTEMPO)
5250:
        FileOpen(2, La400.Text & ARCHTEMPO, OpenMode.Random, , , 600)
5260:
        FileOpen(3, La400.Text & "GRABA2" & archivo & ".TXT", OpenMode.Random, , , 600)
5270:
        CONTTEMPO = 0
        NTC1 = 1
        A8 = 1
        A13 = 1
        A2 = 1
        A12 = 1
        TC1 = 1
        CONT1 = 1
        NVALOR9 = 1
        A4 = 1
        ACUMULADOR = 0
        Y1 = 201
        A2f = "zzzzzzzz"
        Array.Clear(A17, 0, A17.Length)
        Array.Clear(A16, 0, A16.Length)
        Array.Clear(A18, 0, A18.Length)
        A16(1) = "*"
        A18(1) = "*"
        S3 = "        "
        FileGet(1, D2, A9, True)

        GoTo 5
5280:
7:
        ' After the final flush, GRABA2 becomes TEMPO and then replaces MOVTOS, so MOVTOS holds
        ' the records sorted by their first four characters.
        FileClose()
        Kill(La400.Text & ARCHTEMPO)
        Rename(La400.Text & "GRABA2" & archivo & ".TXT", La400.Text & ARCHTEMPO)
5290:
        Kill(La400.Text & "MOVTOS" & archivo & ".TXT")
        Rename(La400.Text & ARCHTEMPO, La400.Text & "MOVTOS" & archivo & ".TXT")
5310:
        FileClose()
        GoTo 1010
1009:
5330:
        ' This mirrors the merge at 7777, with A18 as the run and A16 as the output; ties again
        ' take the run entry first.
        If Strings.Right(A18(A13), 1) = "*" And NVALOR9 = Y1 Then GoTo 3
5340:
        If Strings.Right(A18(A13), 1) = "*" Then
            NVALOR = "        "
            GoTo 5550
        End If
5370:
        If Strings.Right(A18(A13), 1) = "*" And NVALOR9 = Y1 Then GoTo 3
5380:
        If Strings.Right(A18(A13), 1) = "*" Then
            NVALOR = "        "
            GoTo 5550
        End If
5390:
        NVALOR = Mid(A18(A13), 1, 4)
5400:
        If NVALOR = "9999" And NVALOR9 = Y1 Then GoTo 3
5410:
        If NVALOR = "9999" Then
            NVALOR = "        "
            GoTo 5550
        End If
5420:
        If NVALOR9 = Y1 Then
            NVALOR2 = "zzzzzzzz"
            GoTo 5540
        End If
5450:
        NVALOR = Strings.Left(A18(A13), 4)
5480:
        If NVALOR9 = Y1 Then
            NVALOR2 = "zzzzzzzz"
            GoTo 5540
        End If
5490:
        NVALOR2 = Strings.Left(A17(NVALOR9), 4)
5510:
        If NVALOR < NVALOR2 Then GoTo 5540
5520:
        If NVALOR > NVALOR2 Then GoTo 5550
5530:
        GoTo 5560
5540:
        A16(A12) = A18(A13)
        A18(A13) = ""
        A12 = A12 + 1
        GoTo 5570
5550:
        A16(A12) = A17(NVALOR9)
        A17(NVALOR9) = ""
        NVALOR9 = NVALOR9 + 1
        A12 = A12 + 1
        GoTo 5370
5560:
        A16(A12) = A18(A13)
        A18(A13) = ""
        A12 = A12 + 1
5570:
        A13 = A13 + 1
        GoTo 5330
2222:
5630:
        ' This mirrors the disk merge at 1004 but reads the run entries from A18.
        If A8 > LOF(2) / 600 And A4 = S11 Then GoTo 5920
5640:
        If A8 > LOF(2) / 600 Then
            NVALOR = "        "
            GoTo 2295
        End If
5650:
        FileGet(2, D3, A8, True)
5670:
        If A8 > LOF(2) / 600 And A4 = S11 Then GoTo 5920
5680:
        If A8 > LOF(2) / 600 Then
            NVALOR = "        "
            GoTo 2295
        End If
5690:
        NVALOR = Mid(D3, 1, 4)
5720:
        If A4 = S11 Then
            NVALOR2 = "zzzzzzzz"
        Else
5750:
            NVALOR = Mid(D3, 1, 4)
5780:
            If A4 = S11 Then
                NVALOR2 = "zzzzzzzz"
            Else
5790:
                NVALOR2 = Strings.Left(A18(A4), 4)
5810:
                If NVALOR < NVALOR2 Then GoTo 2299
5820:
                If NVALOR > NVALOR2 Then GoTo 2295
5830:
                GoTo 2391
            End If
        End If
2299:
5840:
        D4 = D3
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
        GoTo 5880
2295:
5850:
        A14 = Val(Strings.Right(A18(A4), 8))
        FileGet(1, D2, A14, True)
        D4 = D2
        A4 = A4 + 1
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
        GoTo 5670
2391:
5860:
        D4 = D3
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
5880:
        A8 = A8 + 1
        GoTo 2222
5920:
        ' This is the same final or intermediate flush as at 5230.
        If fin = 1 Then GoTo 9900
5930:
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & ARCHTEMPO)
        Rename(La400.Text & "GRABA2" & archivo & ".TXT", La400.Text & ARCHTEMPO)
5940:
        FileOpen(2, La400.Text & ARCHTEMPO, OpenMode.Random, , , 600)
5950:
        FileOpen(3, La400.Text & "GRABA2" & archivo & ".TXT", OpenMode.Random, , , 600)
5960:
        CONTTEMPO = 0
        NTC1 = 1
        A8 = 1
        A13 = 1
        A2 = 1
        A12 = 1
        TC1 = 1
        CONT1 = 1
        NVALOR9 = 1
        A4 = 1
        ACUMULADOR = 0
        Y1 = 201
        A2f = "zzzzzzzz"
        Array.Clear(A17, 0, A17.Length)
        Array.Clear(A16, 0, A16.Length)
        Array.Clear(A18, 0, A18.Length)
        A16(1) = "*"
        A18(1) = "*"
        S3 = "        "
        FileGet(1, D2, A9, True)
        GoTo 5
5970:
9900:
        FileClose()
        Kill(La400.Text & ARCHTEMPO)
        Rename(La400.Text & "GRABA2" & archivo & ".TXT", La400.Text & ARCHTEMPO)
5980:
        Kill(La400.Text & "MOVTOS" & archivo & ".TXT")
        Rename(La400.Text & ARCHTEMPO, La400.Text & "MOVTOS" & archivo & ".TXT")

6000:
        FileClose()
1010:
6010:
6050:
        FileOpen(1, CurDir() & "\" & "MCIA" & ".TXT", OpenMode.Input)
        Input(1, archivo)
        FileClose(1)
        ' PRPARACION DE ARCHIVO DE NOMBRES
6060:
        Y1 = 500
        NTC1 = 1
        TC1 = 1
        NVALOR9 = 1
        A10 = 1
        A5 = 2
6090:
        ' The second pass writes into GRABA and at the end renames it to MOVNOM.
        ARCHTEMPO = "MOVNOM" & archivo & ".TXT"
6100:
        FileOpen(1, La400.Text & "MOVTOS" & archivo & ".TXT", OpenMode.Random, , , 600)
        A9 = 1
        A3 = 1
        A2 = 1
        A7 = 1
        A8 = 1
        Y1 = Y1 + 1
6110:
        A2f = "zzzzzzzzzz"
        S3 = "          "
        fin = 0
6120:
        ' Opening, closing, deleting and reopening MOVNOM leaves file 2 empty, so LOF(2) is zero
        ' during this pass.
        FileOpen(2, La400.Text & ARCHTEMPO, OpenMode.Random, , , 600)
        FileClose(2)
        Kill(La400.Text & ARCHTEMPO)
        FileOpen(2, La400.Text & ARCHTEMPO, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = (LOF(2) / 600) + (LOF(1) / 600)
        ProgressBar1.Visible = True

        FileOpen(3, La400.Text & "GRABA" & archivo & ".TXT", OpenMode.Random, , , 600)
1020:
6160:
        ' MOVTOS is read in order into S, and fin marks its end.
        If A9 > LOF(1) / 600 Then
            fin = 1
            GoTo 1021
        End If
6170:
        FileGet(1, D2, A9, True)
6180:
        S = D2
1021:

        GoTo 1022
1023:
6190:
6200:
        A9 = A9 + 1
        GoTo 1020
1022:
6210:
        ' File 2 is merged with MOVTOS by key into GRABA. The ten-character z filler stands for a
        ' used-up file 2, a smaller or equal file-2 key writes D3, and a larger one writes S.
        ' Since file 2 is empty, MOVTOS records whose keys sort below the filler are written in
        ' turn until fin is set.
        If A8 > LOF(2) / 600 And fin = 1 Then
            GoTo 1024
        End If
6220:
        If A8 > LOF(2) / 600 Then
            S10 = "zzzzzzzzzz"
        Else
6230:
            FileGet(2, D3, A8, True)
6250:
            If A8 > LOF(2) / 600 And fin = 1 Then
                GoTo 1024
            End If
6260:
            If A8 > LOF(2) / 600 Then
                S10 = "zzzzzzzzzz"
            Else
6290:
                S10 = Mid(D3, 1, 4)
            End If
        End If
6300:
        If fin = 1 Then
            NVALOR2 = "zzzzzzzzzz"
        Else
6320:
            NVALOR2 = Mid(S, 1, 4)
        End If
6340:
        If S10 < NVALOR2 Then
            GoTo 1026
        Else
6350:
            If S10 > NVALOR2 Then GoTo 1025
6360:
            If S10 = NVALOR2 Then GoTo 1027
        End If
6370:
1026:
        D4 = D3
        ProgressBar1.Value = A2
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
        GoTo 1031
1025:
6380:
        D4 = S
        NVALOR9 = NVALOR9 + 1
        ProgressBar1.Value = A2
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
        GoTo 1023
1027:
6390:
        D4 = D3
        ProgressBar1.Value = A2
        FilePut(3, D4, CInt(A2), True)
        A2 = A2 + 1
1031:
6410:
        A8 = A8 + 1
        GoTo 1022
1024:
6440:
        ' This point is reached only with fin set, because both jumps to 1024 require it.
        If fin = 1 Then GoTo 1033
6450:
        NTC1 = 1
        A8 = 1
        A2 = 1
        TC1 = 1
        NVALOR9 = 1
        A2f = "zzzzzzzz"
        S3 = "        "
        GoTo 6180
1033:
6460:
        ' GRABA becomes MOVNOM and MOVTOS is deleted, so the sorted records remain only in MOVNOM.
        FileClose()
        Kill(La400.Text & ARCHTEMPO)
        Rename(La400.Text & "GRABA" & archivo & ".TXT", La400.Text & ARCHTEMPO)
6470:
        Kill(La400.Text & "MOVTOS" & archivo & ".TXT")
        FileClose()
6480:
        ProgressBar1.Visible = False
7000:
        ' Removing this run's marker lets another run waiting at label 1 go ahead.
        If Dir(La400.Text & "duro29" & archivo & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro29" & archivo & ".txt")
        End If
11112:
    End Sub

End Class
