' Sorts a company's file of fixed 600-byte records into ascending key order, using an external
' merge sort driven by GoTo labels. The company name comes from MCIA.TXT in the current directory
' and forms the NOMAS, TEMPO, GRABA2 and lock file names under the folder in La400.Text. Records
' are read in batches of 200, and each batch is sorted in memory and merged into a run of up to
' 1000 keys. Each full run is merged with TEMPO into GRABA2, which then takes TEMPO's name. When
' the input is used up, the merged file replaces NOMAS1 and the lock file is deleted.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Reports only through message boxes, the progress bar and the files it rewrites.
	''' </summary>
	Private Sub CLASIFICAR()
        Dim nomempr, pathsis, tras As String
        Dim comprtaj, bbcpg, RABDE As String
        Dim sx, sq, xxth, ssth, mm0, qu, varur, comp5, k, tt As String
        Dim d1, d2 As String
        Dim Xt, kj, hd, ab, cd, lp, ja, hc, Re As Double
        Dim jk, wow, u5, yt2, r5, s0, s1, s2, s3, rdp, procs As Double
        Dim j1, jj, yt, yy, kji, u, ut, t9, y, j, a2, cont, rec As Double
        Dim bloqueo As Boolean = False

        ' The company name read here becomes part of every file name used below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nomempr)
        FileClose(1)
        ' Errors before the lock file is created end at the busy message; later errors show their own description.
        On Error GoTo 11111

        Dim wux As String = Space(5)
        Dim UUi As Double
        Dim nombre_archivo As String
        wux = "Error"
        ' Writes, deletes and renames the two errorred files five times. If any of these
        ' operations fails, the handler shows the busy message instead of sorting.
        For UUi = 1 To 5
            nombre_archivo = La400.Text & "errorred" & nomempr & ".txt"
            FileOpen(1, nombre_archivo, OpenMode.Random, , , 5)
            FilePut(1, wux, 1, True)
            FileClose(1)

            nombre_archivo = La400.Text & "errorred1" & nomempr & ".txt"
            FileOpen(1, nombre_archivo, OpenMode.Random, , , 5)
            FilePut(1, wux, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & nomempr & ".txt")
            Rename(La400.Text & "errorred1" & nomempr & ".txt", La400.Text & "errorred" & nomempr & ".txt")
        Next
        FileClose()

        GoTo 1
11111:  If bloqueo Then
            MsgBox(Err.Description)
            FileClose()
            Kill(La400.Text & "duro51" & nomempr & ".txt")
        Else
            FileClose()
            MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        End If
        GoTo 11112
1:      pathsis = Dir(La400.Text & "duro51" & nomempr & ".txt", FileAttribute.Normal)
        If pathsis <> "" Then GoTo 1
        ' This lock file is deleted when the sort completes or stops on an error.
        FileOpen(1, La400.Text & "duro51" & nomempr & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' Set only after the lock file exists, so the handler deletes the lock only when this run
        ' created it.
        bloqueo = True


        Dim Acc As Object

        ' The FileSystemObject is used only for the copy below.
        Acc = CreateObject("Scripting.FileSystemObject")

4000:   comprtaj = Space(600)
        ' Each buffer holds 600 characters, so FileGet and FilePut with the fixed-length flag move
        ' whole records.
        bbcpg = Space(600)
        RABDE = Space(600)

4020:   FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nomempr)
        FileClose(1)

        ' File 1 below is this NOMAS1 copy, and the sorted output finally replaces it; NOMAS is
        ' only read.
        Acc.copyfile(La400.Text & "NOMAS" & nomempr & ".TXT", La400.Text & "NOMAS1" & nomempr & ".TXT")

4070:   tras = "TEMPO" & nomempr & ".TXT"

4080:   Xt = 1
        kj = 1
        hd = 1
        ab = 1

4090:   cd = 1
        lp = 2
        ja = 3
        hc = ja

        jk = 1
        wow = 1
        u5 = 1
        yt2 = 1
        r5 = 1
        d2 = "###,###,###"
        d1 = "######"
        Re = 6
        lp = lp - cd + 1

4120:   FileOpen(1, La400.Text & "NOMAS1" & nomempr & ".TXT", OpenMode.Random, , , 600)
        ' s3 is the next NOMAS1 record to read, s0 the next TEMPO record and rdp the next GRABA2
        ' record to write, all as 1-based record numbers.
        s3 = 1
        s2 = 1
        rdp = 1
        s0 = 1
        s1 = 1
        procs = procs + 1

4130:   sx = "zzzzzzzz"
        ' Sentinels for the batch sort's minimum and maximum search: a key below eight z's or
        ' above eight spaces replaces them.
        sq = "        "
        j1 = 1
        jj = 1
        yt = 1


4140:   FileOpen(2, La400.Text & tras, OpenMode.Random, , , 600)
        ' File 2 holds the merge of the earlier runs and file 3 receives the next merge.
        FileOpen(3, La400.Text & "GRABA2" & nomempr & ".TXT", OpenMode.Random, , , 600)

4190:   If LOF(1) / 600 = 0 Then GoTo 5310
        ' Reached only when NOMAS1 holds at least one record; an empty file skips straight to
        ' closing the files and deleting the lock.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True


4200:   procs = LOF(1) / 600
        ' procs ends at 201, so a batch is full when wow, the next free slot of sc, reaches 201
        ' after 200 keys. yy ends at 1001, so a run closes after yt counts 1000 records.
        procs = 200
        yy = 1000
        ' sc holds the current batch. s5 and s6 take turns as the run merged from and the run
        ' being built, and each run ends with an entry ending in "*".
        Dim sc(200) As String
        Dim s5(1001) As String
        Dim s6(1001) As String
        procs = procs + 1
        yy = yy + 1

4210:   s5(1) = "*"
        s6(1) = "*"
        kji = 1
4220:   If s3 <= LOF(1) / 600 Then GoTo 4230
        ' Once the input is used up, the partial batch ends at wow and yy takes the run's count. u
        ' and ut are both set, so after this batch the run is merged with TEMPO and the sort
        ' finishes.
        yy = yt
        procs = wow
        u = 1
        ut = 1
        GoTo 4310
4230:   FileGet(1, comprtaj, s3, True)

4240:   If yt = yy Then procs = wow : u = 1 : GoTo 4310
4250:   If wow <> procs Then GoTo 4260
        GoTo 4310

4260:   xxth = Mid(comprtaj, 6, 6)
        ' The six characters at position 6 are reordered by pairs, so ABCDEF becomes EFCDAB, and
        ' position 12 gets the same treatment. The 20-character key is these 12 characters plus
        ' the two at 191, the two at 489 and the first four.
        xxth = Strings.Right(xxth, 2) & Mid(xxth, 3, 2) & Strings.Left(xxth, 2)
        ssth = Mid(comprtaj, 12, 6)
        ssth = Strings.Right(ssth, 2) & Mid(ssth, 3, 2) & Strings.Left(ssth, 2)
        ' Str adds a leading space, so record 37 becomes " 37" and is then padded to "      37".
        ' The merge reads this tail back with Val to fetch the source record.
        mm0 = Str(s3)
        mm0 = Strings.Right(Space(8) & mm0, 8)
4261:   sc(wow) = xxth & ssth & Mid(comprtaj, 191, 2) & Mid(comprtaj, 489, 2) & Mid(comprtaj, 1, 4) & mm0

4280:   wow = wow + 1
        yt = yt + 1

4300:   ProgressBar1.Value = s3
        ' s3 advances only after a record is stored. A record read while the batch or run is full
        ' stays in comprtaj and is stored on the next pass.
        s3 = s3 + 1
        ' When reading stops, the code from 4310 sorts sc(jk..t9). Each pass finds the smallest
        ' and largest 20-character keys, moves them toward the two ends and narrows the range
        ' until jk passes t9.
        GoTo 4220
4310:   t9 = wow - 1
4340:   For y = jk To t9
4350:       qu = Strings.Left(sc(y), 20)
4360:       If qu < sx Then sx = qu : j = y : varur = sc(y)
4370:       If qu > sq Then sq = qu : a2 = y : comp5 = sc(y)
4380:   Next
4390:   If jk > t9 Then GoTo 4450
4400:   If a2 = jk Then GoTo 4420
4410:   k = sc(jk) : sc(jk) = varur : sc(j) = k : s1 = s1 + 1 : jk = jk + 1
4420:   k = sc(t9) : sc(t9) = comp5 : sc(a2) = k : s1 = s1 + 1 : t9 = t9 - 1
4430:   sx = "zzzzzzzz" : sq = "        "
4440:   GoTo 4340

4450:   If kji = 1 Then GoTo 4460
        ' kji 1 merges s5 with the batch into s6, and kji 2 merges s6 into s5 at 5330. The smaller
        ' key is taken each time. When u5 reaches procs the run's entries copy through, and when
        ' the run reaches its "*" the batch's entries copy through.
        GoTo 5330

4460:   If Strings.Right(s5(j1), 1) = "*" And u5 = procs Then GoTo 4750
4470:   If Strings.Right(s5(j1), 1) = "*" Then tt = "        " : GoTo 4680
4500:   If Strings.Right(s5(j1), 1) = "*" And u5 = procs Then GoTo 4750
4510:   If Strings.Right(s5(j1), 1) = "*" Then tt = "        " : GoTo 4680
4520:   tt = Mid(s5(j1), 1, 20)
4530:   If tt = "9999" And u5 = procs Then GoTo 4750

4540:   If tt = "9999" Then tt = "        " : GoTo 4680
4550:   If u5 = procs Then qu = "zzzzzzzz" : GoTo 4670

4580:   tt = Strings.Left(s5(j1), 20)
4610:   If u5 = procs Then qu = "zzzzzzzz" : GoTo 4670
4620:   qu = Strings.Left(sc(u5), 20)

4640:   If tt < qu Then GoTo 4670
4650:   If tt > qu Then GoTo 4680
4660:   GoTo 4690
4670:   s6(jj) = s5(j1) : s5(j1) = "" : jj = jj + 1 : GoTo 4700
4680:   s6(jj) = sc(u5) : sc(u5) = "" : u5 = u5 + 1 : jj = jj + 1 : GoTo 4500


4690:   s6(jj) = s5(j1) : s5(j1) = "" : jj = jj + 1
4700:   j1 = j1 + 1 : GoTo 4460
4750:   GoTo 4840
4760:   If ut = 1 Or u = 1 Then GoTo 4800
4790:   cont = 0 : jk = 1 : j1 = 1 : jj = 1 : wow = 1 : u5 = 1 : sx = "zzzzzzzz" : sq = "        " : GoTo 4260
4800:
4830:   GoTo 4930
4840:   If kji = 1 Then
            ' The new run gets its "*" at jj and the source array is cleared. kji flips, so the
            ' next batch merges from the array just built.
            kji = 2
        Else
            kji = 1
            GoTo 4860
        End If
4850:   Array.Clear(s5, 0, s5.Length) : s6(jj) = "*" : GoTo 4760

4860:   Array.Clear(s6, 0, s6.Length) : s5(jj) = "*" : GoTo 4760


4930:   If kji = 2 Then kji = 1 : GoTo 5630
4940:   If s0 > LOF(2) / 600 And yt2 = yy Then GoTo 5230
4950:   If s0 > LOF(2) / 600 Then tt = "        " : GoTo 5160
4960:   FileGet(2, bbcpg, s0, True)
4980:   If s0 > LOF(2) / 600 And yt2 = yy Then GoTo 5230
4990:   If s0 > LOF(2) / 600 Then tt = "        " : GoTo 5160
        ' A TEMPO record's key is rebuilt from the record itself, without a record number. It
        ' merges against the run's key, and on equal keys the TEMPO record is written first.
        xxth = Mid(bbcpg, 6, 6) : xxth = Strings.Right(xxth, 2) & Mid(xxth, 3, 2) & Strings.Left(xxth, 2)
        ssth = Mid(bbcpg, 12, 6) : ssth = Strings.Right(ssth, 2) & Mid(ssth, 3, 2) & Strings.Left(ssth, 2)
5000:   tt = xxth & ssth & Mid(bbcpg, 191, 2) & Mid(bbcpg, 489, 2) & Mid(bbcpg, 1, 4)
5030:   If yt2 = yy Then qu = "zzzzzzzz" : GoTo 5150
5060:   tt = xxth & ssth & Mid(bbcpg, 191, 2) & Mid(bbcpg, 489, 2) & Mid(bbcpg, 1, 4)
5090:   If yt2 = yy Then qu = "zzzzzzzz" : GoTo 5150
5100:   qu = Strings.Left(s5(yt2), 20)
5120:   If tt < qu Then GoTo 5150
5130:   If tt > qu Then GoTo 5160
5140:   GoTo 5170
5150:   RABDE = bbcpg
        ' Also taken once the run is exhausted (yt2 = yy), so the rest of TEMPO copies through.
        FilePut(3, RABDE, CInt(rdp), True)
        rdp = rdp + 1
        GoTo 5190

5160:   rec = Val(Strings.Right(s5(yt2), 8))
        FileGet(1, comprtaj, rec, True)
        RABDE = comprtaj
        yt2 = yt2 + 1
        FilePut(3, RABDE, CInt(rdp), True)
        rdp = rdp + 1
        GoTo 4980

5170:   RABDE = bbcpg
        FilePut(3, RABDE, CInt(rdp), True)
        rdp = rdp + 1
5190:   s0 = s0 + 1
        GoTo 4940
5230:   If ut = 1 Then GoTo 5280

5240:   FileClose(3)
        ' More input remains, so GRABA2 becomes the new TEMPO and an empty GRABA2 opens. Counters
        ' and arrays then restart for the next run.
        FileClose(2)
        Kill(La400.Text & tras)
        Rename(La400.Text & "GRABA2" & nomempr & ".TXT", La400.Text & tras)
5250:   FileOpen(2, La400.Text & tras, OpenMode.Random, , , 600)
5260:   FileOpen(3, La400.Text & "GRABA2" & nomempr & ".TXT", OpenMode.Random, , , 600)
5270:   cont = 0 : jk = 1 : s0 = 1 : j1 = 1 : rdp = 1 : jj = 1 : wow = 1 : yt = 1 : u5 = 1 : yt2 = 1 : u = 0 : procs = 201 : sx = "zzzzzzzz" : Array.Clear(sc, 0, sc.Length) : Array.Clear(s5, 0, s5.Length) : Array.Clear(s6, 0, s6.Length) : s5(1) = "*" : s6(1) = "*" : sq = "        "
        ' The record at s3 was read but not stored when the run filled, so it is read again to
        ' start the next run.
        FileGet(1, comprtaj, s3, True) : GoTo 4260
5280:   FileClose() : Kill(La400.Text & tras) : Rename(La400.Text & "GRABA2" & nomempr & ".TXT", La400.Text & tras)
5290:   Kill(La400.Text & "NOMAS1" & nomempr & ".TXT") : Rename(La400.Text & tras, La400.Text & "NOMAS1" & nomempr & ".TXT")
5310:   FileClose()
        ' After the last merge the merged file has replaced TEMPO and then NOMAS1, so NOMAS1 holds
        ' the sorted records.
        GoTo 6010

5330:   If Strings.Right(s6(j1), 1) = "*" And u5 = procs Then GoTo 4750
5340:   If Strings.Right(s6(j1), 1) = "*" Then tt = "        " : GoTo 5550
5370:   If Strings.Right(s6(j1), 1) = "*" And u5 = procs Then GoTo 4750
5380:   If Strings.Right(s6(j1), 1) = "*" Then tt = "        " : GoTo 5550

5390:   tt = Mid(s6(j1), 1, 20)
5400:   If tt = "9999" And u5 = procs Then GoTo 4750
5410:   If tt = "9999" Then tt = "        " : GoTo 5550
5420:   If u5 = procs Then qu = "zzzzzzzz" : GoTo 5540
5450:   tt = Strings.Left(s6(j1), 20)
5480:   If u5 = procs Then qu = "zzzzzzzz" : GoTo 5540
5490:   qu = Strings.Left(sc(u5), 20)
5510:   If tt < qu Then GoTo 5540
5520:   If tt > qu Then GoTo 5550
5530:   GoTo 5560
5540:   s5(jj) = s6(j1) : s6(j1) = "" : jj = jj + 1 : GoTo 5570
5550:   s5(jj) = sc(u5) : sc(u5) = "" : u5 = u5 + 1 : jj = jj + 1 : GoTo 5370
5560:   s5(jj) = s6(j1) : s6(j1) = "" : jj = jj + 1
5570:   j1 = j1 + 1 : GoTo 5330
5630:   If s0 > LOF(2) / 600 And yt2 = yy Then GoTo 5920
5640:   If s0 > LOF(2) / 600 Then tt = "        " : GoTo 5850
5650:   FileGet(2, bbcpg, s0, True)

5670:   If s0 > LOF(2) / 600 And yt2 = yy Then GoTo 5920
5680:   If s0 > LOF(2) / 600 Then tt = "        " : GoTo 5850
        ' Same merge as the s5 path, for a run that was built in s6.
        xxth = Mid(bbcpg, 6, 6) : xxth = Strings.Right(xxth, 2) & Mid(xxth, 3, 2) & Strings.Left(xxth, 2)
        ssth = Mid(bbcpg, 12, 6) : ssth = Strings.Right(ssth, 2) & Mid(ssth, 3, 2) & Strings.Left(ssth, 2)
5690:   tt = xxth & ssth & Mid(bbcpg, 191, 2) & Mid(bbcpg, 489, 2) & Mid(bbcpg, 1, 4)
5720:   If yt2 = yy Then qu = "zzzzzzzz" : GoTo 5840
5750:   tt = xxth & ssth & Mid(bbcpg, 191, 2) & Mid(bbcpg, 489, 2) & Mid(bbcpg, 1, 4)
5780:   If yt2 = yy Then qu = "zzzzzzzz" : GoTo 5840
5790:   qu = Strings.Left(s6(yt2), 20)
5810:   If tt < qu Then GoTo 5840
5820:   If tt > qu Then GoTo 5850
5830:   GoTo 5860

5840:   RABDE = bbcpg
        FilePut(3, RABDE, CInt(rdp), True)
        rdp = rdp + 1
        GoTo 5880

5850:   rec = Val(Strings.Right(s6(yt2), 8))
        FileGet(1, comprtaj, rec, True)
        RABDE = comprtaj
        yt2 = yt2 + 1
        FilePut(3, RABDE, CInt(rdp), True)
        rdp = rdp + 1
        GoTo 5670

5860:   RABDE = bbcpg
        FilePut(3, RABDE, CInt(rdp), True)
        rdp = rdp + 1
5880:   s0 = s0 + 1
        GoTo 5630
5920:   If ut = 1 Then GoTo 5970
5930:   FileClose(3)
        FileClose(2)
        Kill(La400.Text & tras)
        Rename(La400.Text & "GRABA2" & nomempr & ".TXT", La400.Text & tras)
5940:   FileOpen(2, La400.Text & tras, OpenMode.Random, , , 600)
5950:   FileOpen(3, La400.Text & "GRABA2" & nomempr & ".TXT", OpenMode.Random, , , 600)
5960:   cont = 0 : jk = 1 : s0 = 1 : j1 = 1 : rdp = 1 : jj = 1 : wow = 1 : yt = 1 : u5 = 1 : yt2 = 1 : u = 0 : procs = 201 : sx = "zzzzzzzz" : Array.Clear(sc, 0, sc.Length) : Array.Clear(s5, 0, s5.Length) : Array.Clear(s6, 0, s6.Length) : s5(1) = "*" : s6(1) = "*" : sq = "        " : FileGet(1, comprtaj, s3, True) : GoTo 4260
5970:   FileClose() : Kill(La400.Text & tras) : Rename(La400.Text & "GRABA2" & nomempr & ".TXT", La400.Text & tras)
5980:   Kill(La400.Text & "NOMAS1" & nomempr & ".TXT") : Rename(La400.Text & tras, La400.Text & "NOMAS1" & nomempr & ".TXT")

6010:   FileClose()
        ProgressBar1.Visible = False
        pathsis = Dir(La400.Text & "duro51" & nomempr & ".txt", FileAttribute.Normal)
        ' Deleting the lock lets an instance waiting at label 1 go ahead.
        If pathsis <> "" Then Kill(La400.Text & "duro51" & nomempr & ".txt")

11112:
    End Sub
End Class
