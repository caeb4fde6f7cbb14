' Sorts the 600-character records of a company's MOVTOS file by their first four characters with
' an external merge sort over random-access files, and leaves the result in the company's MOVNOM
' file. CLASIFICAR first tests for other users by rewriting and renaming scratch files, then holds
' a duro22 marker file while it works. Chunks of up to 200 keys are sorted in memory and merged
' into one of two alternating buffers of up to 1000 keys; each full or final buffer is merged with
' the TEMPO file. The sorted result replaces MOVTOS, is copied into MOVNOM, and MOVTOS is deleted.
Partial Public Class duro22
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs as one labelled state machine driven by GoTo. It has a busy test, a marker-protected
    ''' sort of MOVTOS through TEMPO and GRABA2, then a copy into MOVNOM through GRABA. File numbers
    ''' 1, 2 and 3 are reused across phases, so each phase closes all files before the next one
    ''' opens them.
    ''' </summary>
    Private Sub CLASIFICAR()
        Dim Arc1 As String
        Dim CVEC, OS2, AGRUP0 As String
        Dim fila2, inter, inm, suma2, suma As Double

        ' Arc1 is the first value read from MCIA.TXT in the current directory. It is appended to
        ' every data and marker file name, so each company works on its own set of files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Arc1)
        FileClose(1)
        ' se borran archivos para detectar usuarios activos
        On Error GoTo 11111
        Dim BORRA As String
        BORRA = New String(CChar(" "), 5)
        BORRA = "Error"
        Dim fi2 As Double = 1
        ' Each round rewrites both company marker files and swaps them with Kill and Rename,
        ' five times. An error at any step jumps to 11111, and that handler stays in force for
        ' every later statement in this routine (through 11113, which first removes the duro22
        ' marker once it is made).
        Do
            FileOpen(1, La400.Text & "errorred" & Arc1 & ".txt", OpenMode.Random, , , 5)
            ' BORRA is written as record 1 of a random file whose record length is 5, matching the
            ' five characters of "Error". If any open, write, Kill or Rename here fails, the
            ' routine shows the busy message and ends.
            FilePut(1, BORRA, 1, True)
            FileClose(1)

            FileOpen(1, La400.Text & "errorred1" & Arc1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, BORRA, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & Arc1 & ".txt")
            Rename(La400.Text & "errorred1" & Arc1 & ".txt", La400.Text & "errorred" & Arc1 & ".txt")
            fi2 += 1
        Loop Until fi2 > 5
        FileClose()
        ' Jumps over the two error blocks so that normal flow reaches label 1.
        GoTo 1

11113:
        FileClose()
        If Dir(La400.Text & "duro22" & Arc1 & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro22" & Arc1 & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Waits, with no delay, until no duro22 marker exists for this company. The marker
        ' created below is deleted at label 7000, or at 11113 on an error.
        If Dir(La400.Text & "duro22" & Arc1 & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        ' From here on, a run-time error goes to 11113, which closes every file and deletes this
        ' marker before showing the same busy message.
        FileOpen(1, La400.Text & "duro22" & Arc1 & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
4000:
        Dim cue As String
        Dim asiu, Z As Double
        Dim clave, r, AGRUP1, CVE As String
        Dim RENGL, TODOS As Double
        Dim gcia As String
        Dim aux, sumi, Aux2, eze, axu As Double
        Dim fila1, ROK As String
        Dim Aux4, paso, Ktam, ie, REGIS, D As Double
        Dim CVE1, CVE0 As String
        Dim ia, asti, fil, total3, Aux1, asta, fil1, fil2, c7, eman, ren3, ren2, ren1 As Double
        Dim MOV2 As String

        'ORDENAMIENTO
        Dim BORRA1 As String
        ' All three 600-character buffers match the record length used to open MOVTOS, TEMPO,
        ' GRABA2, GRABA and MOVNOM.
        BORRA1 = New String(CChar(" "), 600)
        Dim REGMOV As String
        REGMOV = New String(CChar(" "), 600)
        Dim BUF As String
        BUF = New String(CChar(" "), 600)
4020:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Arc1)
        FileClose(1)
4070:
        MOV2 = "TEMPO" & Arc1 & ".TXT"
4080:
        ren1 = 1
        ren2 = 1
        ren3 = 1
        eman = 1
4090:
        c7 = 1
        fil2 = 2
        fil1 = 3
        asta = 3
        Aux1 = 1
        total3 = 1
        fil = 1
        asti = 1
        ia = 1

        CVE0 = "##,###,###"
        CVE1 = "######"

        D = 6

        fil2 = fil2 - c7 + 1
4120:
        ' File 1 is the unsorted source, file 2 (TEMPO) holds the merged output of earlier
        ' buffers, and file 3 (GRABA2) receives the next merge.
        FileOpen(1, La400.Text & "MOVTOS" & Arc1 & ".TXT", OpenMode.Random, , , 600)
        REGIS = 1
        ie = 1
        Ktam = 1
        paso = 1
        Aux4 = 1
        suma += 1
4130:
        ROK = "zzzzzzzz"
        fila1 = "        "
        axu = 1
        eze = 1
        Aux2 = 1
4140:
        FileOpen(2, La400.Text & MOV2, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & Arc1 & ".TXT", OpenMode.Random, , , 600)
4190:
        ' An empty source closes everything and jumps straight to hiding the bar and removing the
        ' marker, so neither phase runs and MOVTOS is left untouched.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4200:
        suma += LOF(1) / 600
        ' The value just added is overwritten, so suma ends at 201 and sumi at 1001. These are one
        ' past the chunk limit of 200 keys and the buffer limit of 1000 keys.
        suma = 200
        sumi = 1000
        ' D1f holds the current chunk from index 1. B1f and B2f take turns as the merged buffer,
        ' and each list is ended by an entry whose last character is "*".
        Dim D1f(200) As String
        Dim B1f(1001) As String
        Dim B2f(1001) As String
        suma += 1
        sumi += 1
4210:
        B1f(1) = "*"
        B2f(1) = "*"
        aux = 1
4220:
        ' At end of input, sumi and suma are narrowed to one past the actual counts, so the
        ' exhaustion tests further on stop at the real last entry. inm=1 and suma2=1 force the
        ' final flush.
        If REGIS > LOF(1) / 600 Then
            sumi = Aux2
            suma = total3
            suma2 = 1
            inm = 1
            GoTo 4310
        End If
4230:
        FileGet(1, BORRA1, REGIS, True)
4240:
        ' Aux2 counts keys since the last flush and is not reset per chunk. At 1001 the buffer is
        ' full, and record REGIS, already read, is left to start the next round.
        If Aux2 = sumi Then
            suma = total3
            suma2 = 1
            GoTo 4310
        End If
4250:
        ' The chunk is full. Record REGIS has been read but not stored; it is stored at 4260 once
        ' the chunk has been merged, because REGIS does not advance on this path.
        If total3 = suma Then
            GoTo 4310
        End If
4260:
        gcia = Str(REGIS)
        gcia = Strings.Right(Space(8) & gcia, 8)
4261:
        ' Each entry is the 4-character key plus the record number right-aligned in 8 characters.
        ' For example, record 37 with key "0012" becomes "0012" & "      37".
        D1f(total3) = Mid(BORRA1, 1, 4) & gcia
4280:
        total3 = total3 + 1
        Aux2 = Aux2 + 1
4300:

        ProgressBar1.Value = REGIS
        REGIS = REGIS + 1

        GoTo 4220
4310:
        TODOS = total3 - 1
        While (1 = 1)
4340:
            For RENGL = Aux1 To TODOS
4350:
                CVE = Strings.Left(D1f(RENGL), 4)
4360:
                ' Strict comparisons keep the first occurrence of equal keys. ROK and fila1 are
                ' reset after every pass, so the first key scanned replaces each of them.
                If CVE < ROK Then

                    ROK = CVE
                    inter = RENGL
                    AGRUP0 = D1f(RENGL)
                End If

4370:
                If CVE > fila1 Then

                    fila1 = CVE
                    fila2 = RENGL
                    OS2 = D1f(RENGL)
                End If
4380:
            Next

4390:
            If Aux1 > TODOS Then
                Exit While
            End If
4400:
            ' When the largest key sits at Aux1, only the largest is placed this pass and Aux1
            ' stays, so that element is not swapped twice.
            If fila2 = Aux1 Then
                GoTo 4420
            End If
4410:
            AGRUP1 = D1f(Aux1)

            D1f(Aux1) = AGRUP0
            D1f(inter) = AGRUP1
            Aux4 += 1
            Aux1 += 1
4420:
            r = D1f(TODOS)
            D1f(TODOS) = OS2
            D1f(fila2) = r
            Aux4 += 1
            TODOS -= 1
4430:
            ROK = "zzzzzzzz"
            fila1 = "        "
4440:
        End While
4450:
        ' aux=1 means B1f holds the merged list and the chunk is merged into B2f below. aux=2 runs
        ' the mirror at 5330, which merges into B1f.
        If aux <> 1 Then
            GoTo 5330
        End If
4460:
        ' An end marker or the key "9999" counts as the end of the buffer, and fil=suma counts as
        ' the end of the chunk; both ended finishes the merge.
        If Strings.Right(B1f(axu), 1) = "*" And fil = suma Then GoTo 4750
4470:
        If Strings.Right(B1f(axu), 1) = "*" Then

            clave = "        "
            GoTo 4680
        End If
4500:
        If Strings.Right(B1f(axu), 1) = "*" And fil = suma Then GoTo 4750
4510:
        If Strings.Right(B1f(axu), 1) = "*" Then
            clave = "        "
            GoTo 4680
        End If
4520:
        clave = Mid(B1f(axu), 1, 4)
4530:
        If clave = "9999" And fil = suma Then GoTo 4750
4540:
        If clave = "9999" Then
            clave = "        "
            GoTo 4680
        End If
4550:
        If fil = suma Then
            CVE = "zzzzzzzz"
            GoTo 4670
        End If
4580:
        clave = Strings.Left(B1f(axu), 4)
4610:
        If fil = suma Then
            CVE = "zzzzzzzz"
            GoTo 4670
        End If
4620:
        CVE = Strings.Left(D1f(fil), 4)
4640:
        ' On equal keys the buffer entry goes first, so keys from earlier chunks stay ahead of
        ' later ones with the same key.
        If clave < CVE Then
            GoTo 4670
        End If
4650:
        If clave > CVE Then
            GoTo 4680
        End If
4660:
        GoTo 4690
4670:
        B2f(eze) = B1f(axu)
        B1f(axu) = ""
        eze += 1
        GoTo 4700
4680:
        B2f(eze) = D1f(fil)
        D1f(fil) = ""
        fil += 1
        eze += 1
        ' After taking a chunk entry, control returns to 4500 without advancing axu, so the same
        ' buffer entry is compared against the next chunk key.
        GoTo 4500
4690:
        B2f(eze) = B1f(axu)
        B1f(axu) = ""
        eze += 1
4700:
        axu += 1
        GoTo 4460
4750:
        GoTo 4840
4760:
        ' If input has ended or the buffer is full, the buffer goes to disk. Otherwise 4790 starts
        ' a new chunk at 4260 with the pending record REGIS.
        If inm = 1 Or suma2 = 1 Then
            GoTo 4800
        End If
4790:
        Z = 0
        Aux1 = 1
        axu = 1
        eze = 1
        total3 = 1
        fil = 1
        ROK = "zzzzzzzz"
        fila1 = "        "
        GoTo 4260
4800:
4830:
        GoTo 4930
4840:
        ' aux flips to name the buffer that now holds the result. The other buffer is cleared, and
        ' "*" is written after the last merged entry. On the first chunk, for example, 200 entries
        ' go to B2f(1..200), B2f(201)="*" and aux becomes 2.
        If aux = 1 Then
            aux = 2
        Else
            aux = 1
            GoTo 4860
        End If
4850:
        Array.Clear(B1f, 0, B1f.Length)
        B2f(eze) = "*"
        GoTo 4760
4860:
        Array.Clear(B2f, 0, B2f.Length)
        B1f(eze) = "*"
        GoTo 4760
4930:
        ' aux=2 means the result is in B2f, so the mirror file merge at 5630 is used. aux returns
        ' to 1 because after the flush both buffers are emptied and B1f restarts with "*".
        If aux = 2 Then
            aux = 1
            GoTo 5630
        End If
4940:
        ' Merges the TEMPO records (index paso) with the buffer keys (index asti; asti=sumi means
        ' the buffer is used up) into GRABA2 at position Ktam. A blank clave means TEMPO is
        ' exhausted.
        If paso > LOF(2) / 600 And asti = sumi Then GoTo 5230
4950:
        If paso > LOF(2) / 600 Then
            clave = "        "
            GoTo 5160
        End If
4960:
        FileGet(2, REGMOV, paso, True)
4980:
        If paso > LOF(2) / 600 And asti = sumi Then GoTo 5230
4990:
        If paso > LOF(2) / 600 Then
            clave = "        "
            GoTo 5160
        End If
5000:
        clave = Mid(REGMOV, 1, 4)
5030:
        If asti = sumi Then
            CVE = "zzzzzzzz"
            GoTo 5150
        End If
5060:
        clave = Mid(REGMOV, 1, 4)
5090:
        If asti = sumi Then
            CVE = "zzzzzzzz"
            GoTo 5150
        End If
5100:
        CVE = Strings.Left(B1f(asti), 4)
5120:
        ' On equal keys the TEMPO record is written first, so earlier-flushed records keep their
        ' place ahead of the buffer's.
        If clave < CVE Then
            GoTo 5150
        End If
5130:
        If clave > CVE Then
            GoTo 5160
        End If
5140:
        GoTo 5170
5150:
        BUF = LSet(REGMOV, Len(BUF))
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
        GoTo 5190
5160:
        ' The last 8 characters give the MOVTOS record number. That whole record is copied, and
        ' this read reuses BORRA1, which is why 5270 reads record REGIS again.
        asiu = Val(Strings.Right(B1f(asti), 8))
        FileGet(1, BORRA1, asiu, True)
        BUF = BORRA1
        asti += 1
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
        ' Returns to 4980 without advancing paso, so REGMOV, already read, is compared with the
        ' next buffer key.
        GoTo 4980
5170:
        BUF = REGMOV
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
5190:
        paso += 1
        GoTo 4940
5230:
        If inm = 1 Then
            GoTo 5280
        End If
5240:
        FileClose(3)
        FileClose(2)

        ' GRABA2 becomes the new TEMPO. Reopening GRABA2 after the rename starts it as an empty
        ' file for the next merge.
        Kill(La400.Text & MOV2)
        Rename(La400.Text & "GRABA2" & Arc1 & ".TXT", La400.Text & MOV2)
5250:
        FileOpen(2, La400.Text & MOV2, OpenMode.Random, , , 600)
5260:
        FileOpen(3, La400.Text & "GRABA2" & Arc1 & ".TXT", OpenMode.Random, , , 600)
5270:
        Z = 0
        Aux1 = 1
        paso = 1
        axu = 1
        Ktam = 1
        eze = 1
        total3 = 1
        Aux2 = 1
        fil = 1
        asti = 1
        suma2 = 0
        ' suma was narrowed to total3 at 4240, so it is restored to 201 here; sumi keeps 1001 on
        ' this path.
        suma = 201
        ROK = "zzzzzzzz"
        Array.Clear(D1f, 0, D1f.Length)
        Array.Clear(B1f, 0, B1f.Length)
        Array.Clear(B2f, 0, B2f.Length)
        B1f(1) = "*"
        B2f(1) = "*"
        fila1 = "        "
        ' Restores the pending record, overwritten during the file merge, so that 4260 stores it
        ' as the first key of the next chunk.
        FileGet(1, BORRA1, REGIS, True)
        GoTo 4260

5280:
        FileClose()
        Kill(La400.Text & MOV2)
        Rename(La400.Text & "GRABA2" & Arc1 & ".TXT", La400.Text & MOV2)
5290:
        ' After the last merge, TEMPO holds every record in key order and takes the place of
        ' MOVTOS.
        Kill(La400.Text & "MOVTOS" & Arc1 & ".TXT")
        Rename(La400.Text & MOV2, La400.Text & "MOVTOS" & Arc1 & ".TXT")
5310:
        FileClose()
        GoTo 6010
5330:
        ' Mirror of 4460 with the buffers swapped: B2f is merged with the chunk into B1f, with the
        ' same end markers and tie rule.
        If Strings.Right(B2f(axu), 1) = "*" And fil = suma Then GoTo 4750
5340:
        If Strings.Right(B2f(axu), 1) = "*" Then

            clave = "        "
            GoTo 5550
        End If
5370:
        If Strings.Right(B2f(axu), 1) = "*" And fil = suma Then GoTo 4750
5380:
        If Strings.Right(B2f(axu), 1) = "*" Then
            clave = "        "
            GoTo 5550
        End If
5390:
        clave = Mid(B2f(axu), 1, 4)
5400:
        If clave = "9999" And fil = suma Then GoTo 4750
5410:
        If clave = "9999" Then
            clave = "        "
            GoTo 5550
        End If
5420:
        If fil = suma Then
            CVE = "zzzzzzzz"
            GoTo 5540
        End If
5450:
        clave = Strings.Left(B2f(axu), 4)
5480:
        If fil = suma Then
            CVE = "zzzzzzzz"
            GoTo 5540
        End If
5490:
        CVE = Strings.Left(D1f(fil), 4)
5510:
        If clave < CVE Then
            GoTo 5540
        End If
5520:
        If clave > CVE Then
            GoTo 5550
        End If
5530:
        GoTo 5560
5540:
        B1f(eze) = B2f(axu)
        B2f(axu) = ""
        eze += 1
        GoTo 5570
5550:
        B1f(eze) = D1f(fil)
        D1f(fil) = ""
        fil += 1
        eze += 1
        GoTo 5370
5560:
        B1f(eze) = B2f(axu)
        B2f(axu) = ""
        eze += 1
5570:
        axu += 1
        GoTo 5330
5630:
        ' Mirror of 4940 that reads buffer keys from B2f instead of B1f.
        If paso > LOF(2) / 600 And asti = sumi Then GoTo 5920
5640:
        If paso > LOF(2) / 600 Then
            clave = "        "
            GoTo 5850
        End If
5650:
        FileGet(2, REGMOV, paso, True)
5670:
        If paso > LOF(2) / 600 And asti = sumi Then GoTo 5920
5680:
        If paso > LOF(2) / 600 Then
            clave = "        "
            GoTo 5850
        End If
5690:
        clave = Mid(REGMOV, 1, 4)
5720:
        If asti = sumi Then
            CVE = "zzzzzzzz"
            GoTo 5840
        End If
5750:
        clave = Mid(REGMOV, 1, 4)
5780:
        If asti = sumi Then
            CVE = "zzzzzzzz"
            GoTo 5840
        End If
5790:
        CVE = Strings.Left(B2f(asti), 4)
5810:
        If clave < CVE Then
            GoTo 5840
        End If
5820:
        If clave > CVE Then
            GoTo 5850
        End If
5830:
        GoTo 5860
5840:
        BUF = REGMOV
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
        GoTo 5880
5850:
        asiu = Val(Strings.Right(B2f(asti), 8))
        FileGet(1, BORRA1, asiu, True)
        BUF = BORRA1
        asti += 1
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
        GoTo 5670
5860:
        BUF = REGMOV
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
5880:
        paso += 1
        GoTo 5630
5920:
        If inm = 1 Then
            GoTo 5970
        End If
5930:
        FileClose(3)
        FileClose(2)

        Kill(La400.Text & MOV2)
        Rename(La400.Text & "GRABA2" & Arc1 & ".TXT", La400.Text & MOV2)
5940:
        FileOpen(2, La400.Text & MOV2, OpenMode.Random, , , 600)
5950:
        FileOpen(3, La400.Text & "GRABA2" & Arc1 & ".TXT", OpenMode.Random, , , 600)
5960:
        Z = 0
        Aux1 = 1
        paso = 1
        axu = 1
        Ktam = 1
        eze = 1
        total3 = 1
        Aux2 = 1
        fil = 1
        asti = 1
        suma2 = 0
        suma = 201
        ROK = "zzzzzzzz"
        Array.Clear(D1f, 0, D1f.Length)
        Array.Clear(B1f, 0, B1f.Length)
        Array.Clear(B2f, 0, B2f.Length)
        B1f(1) = "*"
        B2f(1) = "*"
        fila1 = "        "
        FileGet(1, BORRA1, REGIS, True)
        GoTo 4260
5970:
        FileClose()
        Kill(La400.Text & MOV2)
        Rename(La400.Text & "GRABA2" & Arc1 & ".TXT", La400.Text & MOV2)
5980:
        Kill(La400.Text & "MOVTOS" & Arc1 & ".TXT")
        Rename(La400.Text & MOV2, La400.Text & "MOVTOS" & Arc1 & ".TXT")
6000:
        FileClose()
6010:
6050:
        ' Second phase: the sorted MOVTOS is merged with MOVNOM through GRABA.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Arc1)
        FileClose(1)
6060:
        suma = 500
        Aux1 = 1
        total3 = 1
        fil = 1
        ia = 1
        D = 2

6090:
        MOV2 = "MOVNOM" & Arc1 & ".TXT"

6100:
        FileOpen(1, La400.Text & "MOVTOS" & Arc1 & ".TXT", OpenMode.Random, , , 600)
        REGIS = 1
        ie = 1
        Ktam = 1
        Aux4 = 1
        paso = 1
        suma += 1
6110:
        ROK = "zzzzzzzzzz"
        fila1 = "          "
        inm = 0
6120:
        ' Opening, closing, deleting and reopening MOVNOM leaves it empty, so LOF(2) is 0. The
        ' merge below then copies every MOVTOS record into GRABA in order.
        FileOpen(2, La400.Text & MOV2, OpenMode.Random, , , 600)
        FileClose(2)
        Kill(La400.Text & MOV2)
        FileOpen(2, La400.Text & MOV2, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(2) / 600 + LOF(1) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text & "GRABA" & Arc1 & ".TXT", OpenMode.Random, , , 600)
6160:
        If REGIS > LOF(1) / 600 Then
            inm = 1
            GoTo 6210
        End If
6170:
        FileGet(1, BORRA1, REGIS, True)
6180:
        CVEC = BORRA1
        GoTo 6210
6190:
6200:
        REGIS += 1
        GoTo 6160
6210:
        If paso > LOF(2) / 600 And inm = 1 Then GoTo 6440
6220:
        If paso > LOF(2) / 600 Then
            ' A 10-character "z" run compares above a 4-character key, so the MOVTOS record is
            ' taken at 6380 whenever MOVNOM has nothing left.
            cue = "zzzzzzzzzz"
            GoTo 6300
        End If
6230:
        FileGet(2, REGMOV, paso, True)
6250:
        If paso > LOF(2) / 600 And inm = 1 Then GoTo 6440
6260:
        If paso > LOF(2) / 600 Then
            cue = "zzzzzzzzzz"
            GoTo 6300
        End If
6290:
        cue = Mid(REGMOV, 1, 4)
6300:
        If inm = 1 Then
            CVE = "zzzzzzzzzz"
            GoTo 6340
        End If
6320:
        CVE = Mid(CVEC, 1, 4)
6340:
        If cue < CVE Then
            GoTo 6370
        End If
6350:
        If cue > CVE Then
            GoTo 6380
        End If
6360:
        If cue = CVE Then
            GoTo 6390
        End If
6370:
        BUF = REGMOV
        ProgressBar1.Value = Ktam
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
        GoTo 6410
6380:
        BUF = CVEC
        ' After writing the MOVTOS record, control goes to 6200, which advances REGIS and reads
        ' the next one; paso stays put.
        fil += 1
        ProgressBar1.Value = Ktam
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
        GoTo 6200
6390:
        BUF = REGMOV
        ProgressBar1.Value = Ktam
        FilePut(3, BUF, CInt(Ktam), True)
        Ktam += 1
6410:
        paso += 1
        GoTo 6210
6440:
        If inm = 1 Then
            GoTo 6460
        End If
6450:
        Aux1 = 1
        paso = 1
        Ktam = 1
        total3 = 1
        fil = 1
        ROK = "zzzzzzzz"
        fila1 = "        "
        GoTo 6180
6460:
        FileClose()
        ' GRABA becomes the new MOVNOM, and MOVTOS is then deleted, so the sorted records remain
        ' only in MOVNOM.
        Kill(La400.Text & MOV2)
        Rename(La400.Text & "GRABA" & Arc1 & ".TXT", La400.Text & MOV2)
6470:
        Kill(La400.Text & "MOVTOS" & Arc1 & ".TXT")
        FileClose()
6480:
        ' Also reached directly when MOVTOS was empty.
        ProgressBar1.Visible = False

7000:
        ' The marker is removed on this path, and on an error at 11113 before the message at 11111.
        If Dir(La400.Text & "duro22" & Arc1 & ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text & "duro22" & Arc1 & ".txt")
        End If

11112:
    End Sub
End Class
