' Sorts the new records in the company's ALTAS file by their four-character key and merges them
' into the company's MSTNOM master file, working on 600-byte random-access records throughout.
' ALTAS is read in chunks of up to 200 entries, and each chunk is ordered in memory. Each chunk is
' then merged into an in-memory run of up to 1000 entries that alternates between two tables. Each
' full run is merged with the TEMPO file on disk through GRABA2, and when ALTAS is used up the
' sorted result replaces ALTAS. A second merge writes MSTNOM and the sorted ALTAS into GRABA,
' which replaces MSTNOM, and then ALTAS is deleted. After that, unless CHECK.TXT ends with a given
' line-break sequence, master records whose fifth character is "A" are counted, and above 1000 the
' master's record count is written into the CLAVE file.
Option Strict Off
Option Explicit On
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    Private Sub ORDENAR()
        Dim u3, hh, DD5 As String
        Dim DD0 As Double
        Dim DD00 As String
        Dim DD01b, V, W, Ae As Double
        Dim H As String
        ' The company code read here is appended to every data and lock file name, so each company
        ' has its own set of files in the folder given by La400.Text.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, u3)
        FileClose(1)
        ' Runtime errors before the lock file is taken land at 11111, which shows the busy message
        ' and returns; later errors land at 11113, which shows the error and deletes the lock file.
        On Error GoTo 11111
        ' Five-character buffer to match the record length of 5 used for the probe files below.
        Dim M1 As New String(" "c, 5)
        M1 = "Error"

        Dim aa2 As Double
        aa2 = 1
        ' Five rounds of writing, deleting and renaming the errorred probe files; any failure in
        ' them lands at label 11111 and is reported as the company being in use by another user.
        Do While aa2 <= 5
            FileOpen(1, La400.Text & "errorred" & u3 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, M1, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & u3 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, M1, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & u3 & ".txt")
            Rename(La400.Text & "errorred1" & u3 & ".txt", La400.Text & "errorred" & u3 & ".txt")
            aa2 = aa2 + 1
        Loop

        FileClose()
        GoTo 1
11111:
        FileClose()
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Spins with no pause until no other run's duro05 lock file exists for this company, then
        ' creates it; it is removed at label 20 or 11113.
        If Dir(La400.Text & "duro05" & u3 & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro05" & u3 & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
4000:
        Dim M As String
        Dim ee, BA As Double
        Dim One, DD2, DD1, DD As String
        Dim R, MC As Double
        Dim bb As String
        Dim X, Z, Z2, p2, B1 As Double
        Dim ac, ad As String
        Dim af, ag, ah, ai, aj, ak As Double
        Dim al, am As String
        Dim J, UP, ZB, ZC, ZA, D, C, B, A, I, Y, YY, xx As Double
        Dim HA As String
        ' Buffers sized to the 600-byte record length of ALTAS, TEMPO, GRABA2, MSTNOM and GRABA,
        ' so FileGet and FilePut always move whole records.
        Dim v9 As New String(" "c, 600), W4 As New String(" "c, 600), Y3 As New String(" "c, 600)
4020:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) 'empresa
        Input(1, u3)
        FileClose(1)
4070:
        ' TEMPO holds the sorted records written so far; each flush merges the in-memory run into
        ' it through GRABA2.
        HA = "TEMPO" & u3 & ".TXT"
4080:
        xx = 1
        YY = 1
        Y = 1
        I = 1
4090:
        A = 1
        B = 2
        C = 3
        D = 3
        ZA = 1
        ZC = 1
        ZB = 1
        UP = 1
        J = 1
        am = "###,###,###"
        al = "######"
        ak = 6
        B = B - A + 1
4120:
        FileOpen(1, La400.Text & "ALTAS" & u3 & ".TXT", OpenMode.Random, , , 600)
        aj = 1
        ai = 1
        ah = 1
        ag = 1
        af = 1
        Ae = Ae + 1
4130:
        ad = "zzzzzzzz"
        ac = "        "
        B1 = 1
        p2 = 1
        Z2 = 1
4140:
        ' File 2 is the sorted TEMPO file read by the disk merge, and file 3 is the GRABA2 output
        ' that then replaces it.
        FileOpen(2, La400.Text & HA, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & u3 & ".TXT", OpenMode.Random, , , 600)
        Dim h1a, hh1 As String
        Dim cc, I2 As Double
        Dim M0 As String
4190:
        ' With no records in ALTAS both merges are skipped and control goes straight to the
        ' CHECK.TXT step.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4200:
        ' Ae ends as 201 and Z as 1001: a chunk fills TABboe(1..200) and the run takes up to 1000
        ' records before being flushed to disk; the LOF value is overwritten.
        Ae = LOF(1) / 600
        Ae = 200
        Z = 1000
        Dim TABboe(200), TABacu1(1001), TABacu2(1001) As String
        Ae = Ae + 1
        Z = Z + 1
4210:
        ' An entry ending in "*" marks the end of a run table; both runs start empty.
        TABacu1(1) = "*"
        TABacu2(1) = "*"
        X = 1
4220:
        ' At end of ALTAS the limits are cut to the counts reached so the last partial chunk and
        ' run get merged, and V and W mark the final flush. When the run already holds 1000
        ' records (Z2 = Z), the chunk closes early and W forces a flush, leaving the record just
        ' read pending. Otherwise a full chunk (ZC = Ae) goes to be sorted.
        If aj > LOF(1) / 600 Then
            Z = Z2
            Ae = ZC
            W = 1
            V = 1
        Else
4230:
            FileGet(1, v9, aj, True)
4240:
            If Z2 = Z Then
                Ae = ZC
                W = 1
            Else
4250:
                If ZC <> Ae Then GoTo 4260
            End If
        End If
        GoTo 4310
4260:
        ' Each chunk entry is the four-character key plus the ALTAS record number right-aligned in
        ' eight characters; for record 57 with key 0123, Str gives " 57" and the entry is "0123
        ' 57".
        bb = Str(aj)
        bb = Strings.Right(Space(8) & bb, 8)
4261:
        TABboe(ZC) = Mid(v9, 1, 4) & bb
4280:
        ZC = ZC + 1
        Z2 = Z2 + 1
4300:
        ProgressBar1.Value = aj
        aj = aj + 1
        GoTo 4220
4310:
        MC = ZC - 1
4340:
        ' Double-ended selection sort of TABboe(ZA..MC): each pass finds the first smallest and
        ' first largest key, moves the smallest to ZA and the largest to MC, then narrows the
        ' range from both ends until ZA passes MC.
        For R = ZA To MC
4350:
            DD = Strings.Left(TABboe(R), 4)
4360:
            If DD < ad Then
                ad = DD
                DD01b = R
                DD00 = TABboe(R)
            End If
4370:
            If DD > ac Then
                ac = DD
                DD0 = R
                DD5 = TABboe(R)
            End If
4380:
        Next R
4390:
        If ZA > MC Then GoTo 4450
4400:
        ' If the largest key sits at ZA, moving the smallest there first would displace it and
        ' leave DD0 pointing at the wrong entry, so only the largest is moved this pass and ZA
        ' stays for the next.
        If DD0 = ZA Then
        Else
4410:
            DD1 = TABboe(ZA)
            TABboe(ZA) = DD00
            TABboe(DD01b) = DD1
            af = af + 1
            ZA = ZA + 1
        End If
4420:
        DD2 = TABboe(MC)
        TABboe(MC) = DD5
        TABboe(DD0) = DD2
        af = af + 1
        MC = MC - 1
4430:
        ad = "zzzzzzzz"
        ac = "        "
4440:
        GoTo 4340
4450:
        ' X names the table holding the current run: with 1 the chunk merges with TABacu1 into
        ' TABacu2, otherwise with TABacu2 into TABacu1.
        If X = 1 Then GoTo 4460 Else GoTo 5330
4460:
        ' Merges the sorted chunk (ZB up to Ae) with the run (B1, ending at "*" or a key of 9999)
        ' into the other table at p2; on equal keys the run entry goes first, and each entry taken
        ' is blanked in its source.
        If Strings.Right(TABacu1(B1), 1) = "*" And ZB = Ae Then GoTo 4750
4470:
        If Strings.Right(TABacu1(B1), 1) = "*" Then One = "        " : GoTo 4680
4500:
        If Strings.Right(TABacu1(B1), 1) = "*" And ZB = Ae Then GoTo 4750
4510:
        If Strings.Right(TABacu1(B1), 1) = "*" Then One = "        " : GoTo 4680
4520:
        One = Mid(TABacu1(B1), 1, 4)
4530:
        If One = "9999" And ZB = Ae Then GoTo 4750
4540:
        If One = "9999" Then One = "        " : GoTo 4680
4550:
        If ZB = Ae Then DD = "zzzzzzzz" : GoTo 4670
4580:
        One = Strings.Left(TABacu1(B1), 4)
4610:
        If ZB = Ae Then DD = "zzzzzzzz" : GoTo 4670
4620:
        DD = Strings.Left(TABboe(ZB), 4)
4640:
        If One < DD Then GoTo 4670
4650:
        If One > DD Then GoTo 4680
4660:
        GoTo 4690
4670:
        TABacu2(p2) = TABacu1(B1)
        TABacu1(B1) = ""
        p2 = p2 + 1
        GoTo 4700
4680:
        TABacu2(p2) = TABboe(ZB)
        TABboe(ZB) = ""
        ZB = ZB + 1
        p2 = p2 + 1
        GoTo 4500
4690:
        TABacu2(p2) = TABacu1(B1)
        TABacu1(B1) = ""
        p2 = p2 + 1
4700:
        B1 = B1 + 1
        GoTo 4460
4750:
4840:
        ' Flips X to name the table just filled, marks its end at p2 and clears the old run table;
        ' the single-line If puts both X = 1 and the jump in its Else part.
        If X = 1 Then X = 2 Else X = 1 : GoTo 4860
4850:
        Array.Clear(TABacu1, 0, TABacu1.Length)
        TABacu2(p2) = "*"
        GoTo 4760
4860:
        Array.Clear(TABacu2, 0, TABacu2.Length)
        TABacu1(p2) = "*"
4760:
        ' Unless input ended or the run is full, counters are reset for a new chunk and the
        ' pending record in v9 becomes its first entry.
        If V = 1 Or W = 1 Then GoTo 4800
4790:
        BA = 0
        ZA = 1
        B1 = 1
        p2 = 1
        ZC = 1
        ZB = 1
        ad = "zzzzzzzz"
        ac = "        "
        GoTo 4260
4800:
4830:
4930:
        ' X is 2 when the finished run is in TABacu2; it is set back to 1 because after the flush
        ' the next chunk starts from an empty TABacu1.
        If X = 2 Then X = 1 : GoTo 5630
4940:
        ' Merges TEMPO (file 2 at ag) with the run (at UP, exhausted when UP reaches Z) into
        ' GRABA2 at ah; on equal keys the TEMPO record goes first, and an exhausted side gets a
        ' sentinel so the other side drains.
        If ag > LOF(2) / 600 And UP = Z Then GoTo 5230
4950:
        If ag > LOF(2) / 600 Then One = "        " : GoTo 5160
4960:
        FileGet(2, W4, ag, True)
4980:
        If ag > LOF(2) / 600 And UP = Z Then GoTo 5230
4990:
        If ag > LOF(2) / 600 Then One = "        " : GoTo 5160
5000:
        One = Mid(W4, 1, 4)
5030:
        If UP = Z Then DD = "zzzzzzzz" : GoTo 5150
5060:
        One = Mid(W4, 1, 4)
5090:
        If UP = Z Then DD = "zzzzzzzz" : GoTo 5150
5100:
        DD = Strings.Left(TABacu1(UP), 4)
5120:
        If One < DD Then GoTo 5150
5130:
        If One > DD Then GoTo 5160
5140:
        GoTo 5170
5150:
        Y3 = LSet(W4, Len(Y3))
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
        GoTo 5190
5160:
        ' Val of the last eight characters recovers the ALTAS record number, e.g. "      57" gives
        ' 57; v9 is overwritten here, which is why the pending record is read again before the
        ' next chunk.
        ee = Val(Strings.Right(TABacu1(UP), 8))
        FileGet(1, v9, ee, True)
        Y3 = v9
        UP = UP + 1
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
        ' The TEMPO record in W4 is still unwritten, so control returns to label 4980 and skips
        ' the FileGet.
        GoTo 4980
5170:
        Y3 = W4
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
5190:
        ag = ag + 1
        GoTo 4940
5230:
        If V = 1 Then
            GoTo 5280
        End If
5240:
        ' Not the last flush: GRABA2 becomes the new TEMPO, a fresh GRABA2 is opened, all counters
        ' and tables are reset with Ae back to 201, and ALTAS record aj, pending when the run
        ' filled, is read again.
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & HA)
        Rename(La400.Text & "GRABA2" & u3 & ".TXT", La400.Text & HA)
5250:
        FileOpen(2, La400.Text & HA, OpenMode.Random, , , 600)
5260:
        FileOpen(3, La400.Text & "GRABA2" & u3 & ".TXT", OpenMode.Random, , , 600)
5270:
        BA = 0
        ZA = 1
        ag = 1
        B1 = 1
        ah = 1
        p2 = 1
        ZC = 1
        Z2 = 1
        ZB = 1
        UP = 1
        W = 0
        Ae = 201
        ad = "zzzzzzzz"
        Array.Clear(TABboe, 0, TABboe.Length)
        Array.Clear(TABacu1, 0, TABacu1.Length)
        Array.Clear(TABacu2, 0, TABacu2.Length)
        TABacu1(1) = "*"
        TABacu2(1) = "*"
        ac = "        "
        FileGet(1, v9, aj, True)
        GoTo 4260
5280:
        ' Final flush: GRABA2 becomes TEMPO, which then replaces ALTAS, so ALTAS ends fully sorted
        ' by key.
        FileClose()
        Kill(La400.Text & HA)
        Rename(La400.Text & "GRABA2" & u3 & ".TXT", La400.Text & HA)
5290:
        Kill(La400.Text & "ALTAS" & u3 & ".TXT")
        Rename(La400.Text & HA, La400.Text & "ALTAS" & u3 & ".TXT")
5310:
        FileClose()
        GoTo 6010
5330:
        ' Mirror of the merge at label 4460 with roles swapped: the run is read from TABacu2 and
        ' the result written into TABacu1.
        If Strings.Right(TABacu2(B1), 1) = "*" And ZB = Ae Then GoTo 4750
5340:
        If Strings.Right(TABacu2(B1), 1) = "*" Then One = "        " : GoTo 5550
5370:
        If Strings.Right(TABacu2(B1), 1) = "*" And ZB = Ae Then GoTo 4750
5380:
        If Strings.Right(TABacu2(B1), 1) = "*" Then One = "        " : GoTo 5550
5390:
        One = Mid(TABacu2(B1), 1, 4)
5400:
        If One = "9999" And ZB = Ae Then GoTo 4750
5410:
        If One = "9999" Then One = "        " : GoTo 5550
5420:
        If ZB = Ae Then DD = "zzzzzzzz" : GoTo 5540
5450:
        One = Strings.Left(TABacu2(B1), 4)
5480:
        If ZB = Ae Then DD = "zzzzzzzz" : GoTo 5540
5490:
        DD = Strings.Left(TABboe(ZB), 4)
5510:
        If One < DD Then GoTo 5540
5520:
        If One > DD Then GoTo 5550
5530:
        GoTo 5560
5540:
        TABacu1(p2) = TABacu2(B1)
        TABacu2(B1) = ""
        p2 = p2 + 1
        GoTo 5570
5550:
        TABacu1(p2) = TABboe(ZB)
        TABboe(ZB) = ""
        ZB = ZB + 1
        p2 = p2 + 1
        GoTo 5370
5560:
        TABacu1(p2) = TABacu2(B1)
        TABacu2(B1) = ""
        p2 = p2 + 1
5570:
        B1 = B1 + 1
        GoTo 5330
5630:
        ' Mirror of the disk merge at label 4940, reading the run from TABacu2.
        If ag > LOF(2) / 600 And UP = Z Then GoTo 5920
5640:
        If ag > LOF(2) / 600 Then One = "        " : GoTo 5850
5650:
        FileGet(2, W4, ag, True)
5670:
        If ag > LOF(2) / 600 And UP = Z Then GoTo 5920
5680:
        If ag > LOF(2) / 600 Then One = "        " : GoTo 5850
5690:
        One = Mid(W4, 1, 4)
5720:
        If UP = Z Then DD = "zzzzzzzz" : GoTo 5840
5750:
        One = Mid(W4, 1, 4)
5780:
        If UP = Z Then DD = "zzzzzzzz" : GoTo 5840
5790:
        DD = Strings.Left(TABacu2(UP), 4)
5810:
        If One < DD Then GoTo 5840
5820:
        If One > DD Then GoTo 5850
5830:
        GoTo 5860
5840:
        Y3 = W4
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
        GoTo 5880
5850:
        ee = Val(Strings.Right(TABacu2(UP), 8))
        FileGet(1, v9, ee, True)
        Y3 = v9
        UP = UP + 1
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
        GoTo 5670
5860:
        Y3 = W4
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
5880:
        ag = ag + 1
        GoTo 5630
5920:
        If V = 1 Then
            GoTo 5970
        End If
5930:
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & HA)
        Rename(La400.Text & "GRABA2" & u3 & ".TXT", La400.Text & HA)
5940:
        FileOpen(2, La400.Text & HA, OpenMode.Random, , , 600)
5950:
        FileOpen(3, La400.Text & "GRABA2" & u3 & ".TXT", OpenMode.Random, , , 600)
5960:
        BA = 0
        ZA = 1
        ag = 1
        B1 = 1
        ah = 1
        p2 = 1
        ZC = 1
        Z2 = 1
        ZB = 1
        UP = 1
        W = 0
        Ae = 201
        ad = "zzzzzzzz"
        Array.Clear(TABboe, 0, TABboe.Length)
        Array.Clear(TABacu1, 0, TABacu1.Length)
        Array.Clear(TABacu2, 0, TABacu2.Length)
        TABacu1(1) = "*"
        TABacu2(1) = "*"
        ac = "        "
        FileGet(1, v9, aj, True)
        GoTo 4260
5970:
        FileClose()
        Kill(La400.Text & HA)
        Rename(La400.Text & "GRABA2" & u3 & ".TXT", La400.Text & HA)
5980:
        Kill(La400.Text & "ALTAS" & u3 & ".TXT")
        Rename(La400.Text & HA, La400.Text & "ALTAS" & u3 & ".TXT")
6000:
        FileClose()
6010:
6050:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, u3)
        FileClose(1)
6060:
        Ae = 500
        ZA = 1
        ZC = 1
        ZB = 1
        J = 1
        ak = 2
6090:
        ' Second phase: merges the sorted ALTAS (file 1 at aj, current record in hh) with MSTNOM
        ' (file 2 at ag) into GRABA (file 3 at ah).
        HA = "MSTNOM" & u3 & ".TXT"
6100:
        FileOpen(1, La400.Text & "ALTAS" & u3 & ".TXT", OpenMode.Random, , , 600)
        aj = 1
        ai = 1
        ah = 1
        af = 1
        ag = 1
        Ae = Ae + 1
6110:
        ad = "zzzzzzzzzz"
        ac = "          "
        V = 0
6120:
        FileOpen(2, La400.Text & HA, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ' The bar counts records written to GRABA, which total the records of both inputs.
        ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text & "GRABA" & u3 & ".TXT", OpenMode.Random, , , 600)
6160:
        ' V = 1 marks ALTAS as used up; its key side then compares as the "zzzzzzzzzz" sentinel.
        If aj > LOF(1) / 600 Then V = 1 : GoTo 6210
6170:
        FileGet(1, v9, aj, True)
6180:
        hh = v9
        GoTo 6210
6190:
6200:
        aj = aj + 1
        GoTo 6160
6210:
        If ag > LOF(2) / 600 And V = 1 Then GoTo 6440
6220:
        ' With MSTNOM exhausted its key becomes the sentinel, so the remaining ALTAS records
        ' drain.
        If ag > LOF(2) / 600 Then M = "zzzzzzzzzz" : GoTo 6300
6230:
        FileGet(2, W4, ag, True)
6250:
        If ag > LOF(2) / 600 And V = 1 Then GoTo 6440
6260:
        If ag > LOF(2) / 600 Then M = "zzzzzzzzzz" : GoTo 6300
6290:
        M = Mid(W4, 1, 4)
6300:
        If V = 1 Then DD = "zzzzzzzzzz" : GoTo 6340
6320:
        DD = Mid(hh, 1, 4)
6340:
        ' The MSTNOM record is written when its key is lower or equal, and the ALTAS record only
        ' when its key is strictly lower, after which the next ALTAS record is read; so on equal
        ' keys both are kept, master first.
        If M < DD Then
        Else
6350:
            If M > DD Then GoTo 6380
6360:
            If M = DD Then GoTo 6390
        End If
6370:
        Y3 = W4
        ProgressBar1.Value = ah
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
        GoTo 6410
6380:
        Y3 = hh
        ZB = ZB + 1
        ProgressBar1.Value = ah
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
        GoTo 6190
6390:
        Y3 = W4
        ProgressBar1.Value = ah
        FilePut(3, Y3, CInt(ah), True)
        ah = ah + 1
6410:
        ag = ag + 1
        GoTo 6210
6440:
        If V = 1 Then
            GoTo 6460
        End If
6450:
        ZA = 1
        ag = 1
        ah = 1
        ZC = 1
        ZB = 1
        ad = "zzzzzzzz"
        ac = "        "
        GoTo 6180
6460:
        ' GRABA replaces MSTNOM and ALTAS is deleted, as all its records are now in the master.
        FileClose()
        Kill(La400.Text & HA)
        Rename(La400.Text & "GRABA" & u3 & ".TXT", La400.Text & HA)
6470:
        Kill(La400.Text & "ALTAS" & u3 & ".TXT")
        FileClose()
6480:
7000:
        ProgressBar1.Visible = False
        Dim H1 As New String(" "c, 600), H5 As New String(" "c, 21)
        ' Reads the first 21-byte record of CHECK.TXT; when it ends with LF followed by CR LF the
        ' counting step below is skipped.
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Random, , , 21)
        FileGet(1, H5, 1, True)
        FileClose(1)
        If Strings.Right(H5, 3) = vbLf & vbCrLf Then
        Else
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, H)
            FileClose(1)
            FileOpen(1, La400.Text & "MSTNOM" & H & ".TXT", OpenMode.Random, , , 600)
            ah = 1
            I2 = 0
            cc = LOF(1) / 600
            hh1 = Str(cc)
            ' Four-digit form of the master record count: the leading space from Str is dropped,
            ' then the digits are zero-padded and the last four kept, so 57 gives "0057" and 12345
            ' gives "2345".
            hh1 = Strings.Right("0000" & Strings.Right(hh1, Len(hh1) - 1), 4)
10:
            ' Counts master records whose fifth character is "A".
            If ah > LOF(1) / 600 Then FileClose() : ah = 0 : GoTo 11
            FileGet(1, H1, ah, True)
            If Mid(H1, 5, 1) = "A" Then I2 = I2 + 1
            ah = ah + 1
            GoTo 10
11:
            M0 = New String(" "c, 20)
            If I2 > 1000 Then
                ' Without a CLAVE file nothing is written and the run ends normally.
                If Dir(La400.Text & "CLAVE" & H & ".TXT") = "" Then GoTo 20
                FileOpen(1, La400.Text & "CLAVE" & H & ".TXT", OpenMode.Random)
                FileGet(1, M0, 1, True)
                h1a = M0
                FileClose(1)
                FileClose()
                M0 = h1a
                ' The four count digits go into characters 2, 5, 9 and 12 of the first 20
                ' characters read from CLAVE, and the result is written back as record 1.
                Mid(M0, 2, 1) = Mid(hh1, 1, 1)
                Mid(M0, 5, 1) = Mid(hh1, 2, 1)
                Mid(M0, 9, 1) = Mid(hh1, 3, 1)
                Mid(M0, 12, 1) = Mid(hh1, 4, 1)
                FileOpen(1, La400.Text & "CLAVE" & H & ".TXT", OpenMode.Random)
                FilePut(1, M0, 1, True)
                FileClose(1)
                FileClose()
            Else
            End If
        End If
20:
        ' Normal exit: removing the lock file lets runs waiting at label 1 proceed.
        If Dir(La400.Text & "duro05" & u3 & ".txt") <> "" Then Kill(La400.Text & "duro05" & u3 & ".txt")
        GoTo 11112
11113:
        ' Error exit after the lock was taken: open files are closed, the message is shown and the
        ' lock file is removed so other runs are not left waiting.
        FileClose()
        ProgressBar1.Visible = False
        MsgBox(Err.Description)
        If Dir(La400.Text & "duro05" & u3 & ".txt") <> "" Then Kill(La400.Text & "duro05" & u3 & ".txt")
11112:
    End Sub
End Class
