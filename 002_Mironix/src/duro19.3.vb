' Sorts the 600-byte movement records of the company named in MCIA.TXT by their first four
' characters, under a per-company lock file. CLASIFICAR reads MOVTOS in blocks of 200 and sorts
' each block in memory. It merges the blocks into a list of up to 1000 key-plus-record-number
' entries, then merges each full list with the sorted TEMPO file into GRABA2, which then replaces
' TEMPO. When the input ends, the result replaces MOVTOS and is copied into a freshly emptied
' MOVNOM, and MOVTOS is deleted. File numbers 1, 2 and 3 are reused across all phases.
Partial Public Class duro19
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Steps run in a fixed order: access probe, lock, sort into MOVTOS, copy into MOVNOM, unlock;
    ''' once the lock exists, both the normal end and the error path delete it.
    ''' </summary>
    Private Sub CLASIFICAR()
        Dim WX2a As String, CMax As String, B0a As Double, CMin As String, D99 As Double, FinArchivo As Double, FinBloque As Double, tam As Double
        Dim f1 As String


        ' The company code f1 read here is appended to every file name below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, f1)
        FileClose(1)
        ' From here on any run-time error, including a file held open elsewhere, jumps to 11111
        ' (through 11113, which first removes the duro19 marker once it is made) and shows the
        ' busy-company message.
        On Error GoTo 11111

        Dim msje As String = New String(" ", 5)
        msje = "Error"

        ' If another process holds either errorred file, one of these opens, deletes or renames
        ' fails and the handler reports the company busy before any lock is taken.
        For pepe As Double = 1 To 5
            FileOpen(1, La400.Text & "errorred" & f1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, msje, 1, True)
            FileClose(1)

            FileOpen(1, La400.Text & "errorred1" & f1 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, msje, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & f1 & ".txt")
            Rename(La400.Text & "errorred1" & f1 & ".txt", La400.Text & "errorred" & f1 & ".txt")
        Next
        FileClose()
1:      If Dir(La400.Text & "duro19" & f1 & ".txt") <> "" Then GoTo 1
        ' The check above spins without pause until this company's lock file is gone. The
        ' normal end of the procedure deletes it, or 11113 on an error.
        FileOpen(1, La400.Text & "duro19" & f1 & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

4000:   Dim Yreg As Double, Y As Double, WM1 As String, Temp2 As String, Temp1 As String, WO As String
        Dim WX1 As Double, Dultimo As Double, B00 As String
        Dim B1 As Double, X As Double, D1 As Double, E0 As Double, C0 As Double
        Dim WS0, S95 As String, NombreMovtos As String
        Dim WC, WW0, D0, WW1, WX0, WD0 As Double
        Dim Fmt1, Fmt0 As String
        Dim WT0, WM0, Cpos, Dpos, Dini, B4, B3, B2, B0, D5, D4, D3, D2 As Double


        Dim C1 As String = New String(" ", 600)
        Dim C2 As String = New String(" ", 600)
        Dim C3 As String = New String(" ", 600)
4020:   FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, f1)
        FileClose(1)

4070:   NombreMovtos = "TEMPO" & f1 & ".TXT"
4080:   D2 = 1 : D3 = 1 : D4 = 1 : D5 = 1
4090:   B0 = 1 : B2 = 2 : B3 = 3 : B4 = 3 : Dini = 1 : Dpos = 1 : Cpos = 1 : WM0 = 1 : WT0 = 1
        Fmt0 = "###,###,###" : Fmt1 = "######" : WD0 = 6
        B2 = (B2 - B0 + 1)
4120:   FileOpen(1, La400.Text & "MOVTOS" & f1 & ".TXT", OpenMode.Random, , , 600)
        ' WX0 is the next MOVTOS record to read and keeps its value across groups.
        WX0 = 1
        WW1 = 1
        D0 = 1
        WW0 = 1
        WC = 1
        tam = tam + 1
4130:   S95 = "zzzzzzzz"
        WS0 = "        "
        C0 = 1
        E0 = 1
        D1 = 1
4140:   FileOpen(2, La400.Text & NombreMovtos, OpenMode.Random, , , 600)
        ' TEMPO (file 2) holds every group merged so far in sorted order; GRABA2 (file 3) receives
        ' the next merge and then replaces it.
        FileOpen(3, La400.Text & "GRABA2" & f1 & ".TXT", OpenMode.Random, , , 600)

4190:   If LOF(1) / 600 = 0 Then FileClose() : GoTo 6480
        ' An empty MOVTOS has already gone to 6480, which hides the bar and removes the lock
        ' without sorting.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4200:   tam = LOF(1) / 600 : tam = 200 : X = 1000
        ' Block size is fixed at 200 whatever the file size: after the increments below, tam is
        ' 201, one past the last CL1 slot, and X is 1001, one past a group of 1000 entries.
        Dim CL1(200), L0(1001), L1(1001) As String
        tam = tam + 1 : X = X + 1

4210:   L0(1) = "*"
        ' '*' ends a list. Each sorted block is merged with the group list (index C0) into the
        ' other list (index E0); on equal keys the list entry goes first, an entry keyed 9999
        ' counts as the end mark, and a used-up block (Cpos = tam) counts as 'zzzzzzzz'. Then B1
        ' flips, the source list is cleared and the new one gets '*' after its last entry.
        L1(1) = "*"
        ' A full block (Dpos = tam) stops before storing the record just read, which stays in C1
        ' and starts the next block; D1 = X closes the group; end of input cuts X to D1 and tam to
        ' Dpos, so 450 records give a last block of 50 and X = 451.
        B1 = 1

4220:   If WX0 > LOF(1) / 600 Then X = D1 : tam = Dpos : FinBloque = 1 : FinArchivo = 1 : GoTo 4310
4230:   FileGet(1, C1, WX0, True)
4240:   If D1 = X Then tam = Dpos : FinBloque = 1 : GoTo 4310
4250:   If Dpos = tam Then GoTo 4310
4260:   B00 = Str(WX0)
        ' An entry is the key plus the record number right-aligned in 8 characters: key AB12 from
        ' record 37 gives 'AB12', six spaces and '37'.
        B00 = Strings.Right(Space(4 * 2) & B00, 4 * 2)
4261:   CL1(Dpos) = Mid(C1, 1, 4) & B00
4280:   Dpos = Dpos + 1 : D1 = D1 + 1
4300:   ProgressBar1.Value = WX0 : WX0 = WX0 + 1 : GoTo 4220

4310:   Dultimo = Dpos - 1
4340:   For WX1 = Dini To Dultimo
4350:       WO = Strings.Left(CL1(WX1), 4)
4360:       If WO < S95 Then S95 = WO : D99 = WX1 : CMin = CL1(WX1)
4370:       If WO > WS0 Then WS0 = WO : B0a = WX1 : CMax = CL1(WX1)
4380:   Next WX1
4390:   If Dini > Dultimo Then GoTo 4450
4400:   If B0a = Dini Then GoTo 4420
4410:   Temp1 = CL1(Dini) : CL1(Dini) = CMin : CL1(D99) = Temp1 : WC = WC + 1 : Dini = Dini + 1
4420:   Temp2 = CL1(Dultimo) : CL1(Dultimo) = CMax : CL1(B0a) = Temp2 : WC = WC + 1 : Dultimo = Dultimo - 1
4430:   S95 = "zzzzzzzz"
        ' The loop from 4340 is a double-ended selection sort: each pass finds the smallest and
        ' largest key in Dini..Dultimo, swaps them to the two ends and narrows the range. When the
        ' maximum sits at Dini, the minimum swap is skipped that pass so the maximum is not moved
        ' away before reaching Dultimo.
        WS0 = "        "
4440:   GoTo 4340

4450:   If B1 = 1 Then GoTo 4460 Else GoTo 5330
4460:   If Strings.Right(L0(C0), 1) = "*" And Cpos = tam Then GoTo 4750
4470:   If Strings.Right(L0(C0), 1) = "*" Then WM1 = "        " : GoTo 4680
4500:   If Strings.Right(L0(C0), 1) = "*" And Cpos = tam Then GoTo 4750
4510:   If Strings.Right(L0(C0), 1) = "*" Then WM1 = "        " : GoTo 4680
4520:   WM1 = Mid(L0(C0), 1, 4)
4530:   If WM1 = "9999" And Cpos = tam Then GoTo 4750
4540:   If WM1 = "9999" Then WM1 = "        " : GoTo 4680
4550:   If Cpos = tam Then WO = "zzzzzzzz" : GoTo 4670
4580:   WM1 = Strings.Left(L0(C0), 4)
4610:   If Cpos = tam Then WO = "zzzzzzzz" : GoTo 4670
4620:   WO = Strings.Left(CL1(Cpos), 4)
4640:   If WM1 < WO Then GoTo 4670
4650:   If WM1 > WO Then GoTo 4680
4660:   GoTo 4690
4670:   L1(E0) = L0(C0) : L0(C0) = "" : E0 = E0 + 1 : GoTo 4700
4680:   L1(E0) = CL1(Cpos) : CL1(Cpos) = "" : Cpos = Cpos + 1 : E0 = E0 + 1 : GoTo 4500
4690:   L1(E0) = L0(C0) : L0(C0) = "" : E0 = E0 + 1
4700:   C0 = C0 + 1 : GoTo 4460
4750:   GoTo 4840
4760:   If FinArchivo = 1 Or FinBloque = 1 Then GoTo 4800
4790:   Y = 0 : Dini = 1 : C0 = 1 : E0 = 1 : Dpos = 1 : Cpos = 1 : S95 = "zzzzzzzz" : WS0 = "        " : GoTo 4260
4800:
4830:   GoTo 4930
4840:   If B1 = 1 Then B1 = 2 Else B1 = 1 : GoTo 4860
4850:   Array.Clear(L0, 0, L0.Length) : L1(E0) = "*" : GoTo 4760
4860:   Array.Clear(L1, 0, L1.Length) : L0(E0) = "*" : GoTo 4760

4930:   If B1 = 2 Then B1 = 1 : GoTo 5630

4940:   If WW0 > LOF(2) / 600 And WM0 = X Then GoTo 5230
4950:   If WW0 > LOF(2) / 600 Then WM1 = "        " : GoTo 5160
4960:   FileGet(2, C2, WW0, True)
4980:   If WW0 > LOF(2) / 600 And WM0 = X Then GoTo 5230
4990:   If WW0 > LOF(2) / 600 Then WM1 = "        " : GoTo 5160
5000:   WM1 = Mid(C2, 1, 4)
5030:   If WM0 = X Then WO = "zzzzzzzz" : GoTo 5150
5060:   WM1 = Mid(C2, 1, 4)
5090:   If WM0 = X Then WO = "zzzzzzzz" : GoTo 5150
5100:   WO = Strings.Left(L0(WM0), 4)
5120:   If WM1 < WO Then GoTo 5150
5130:   If WM1 > WO Then GoTo 5160
5140:   GoTo 5170

5150:   C3 = LSet(C2, Len(C3))
        ' From 4940, TEMPO's record in C2 is compared with the list entry at WM0 and the smaller
        ' goes to GRABA2 at D0; WM0 = X means the list is used up, and the end of TEMPO sends the
        ' remaining entries through 5160. Here TEMPO's record is written and WW0 advances.
        FilePut(3, C3, CInt(D0), True)
        D0 = D0 + 1
        GoTo 5190
5160:   Yreg = Val(Strings.Right(L0(WM0), 8))
        ' Val of the entry's last eight characters recovers the record number, and the full record
        ' is reread from MOVTOS.
        FileGet(1, C1, Yreg, True)
        C3 = C1
        WM0 = WM0 + 1
        FilePut(3, C3, CInt(D0), True)
        D0 = D0 + 1
        ' Returning to 4980 keeps the TEMPO record in C2 for the next comparison instead of
        ' reading another.
        GoTo 4980
5170:   C3 = C2
        ' On equal keys TEMPO's record goes first, so earlier groups stay ahead of later ones with
        ' the same key.
        FilePut(3, C3, CInt(D0), True)
        D0 = D0 + 1
5190:   WW0 = WW0 + 1
        GoTo 4940

5230:   If FinArchivo = 1 Then GoTo 5280
5240:   FileClose(3)
        FileClose(2)
        Kill(La400.Text & NombreMovtos)
        Rename(La400.Text & "GRABA2" & f1 & ".TXT", La400.Text & NombreMovtos)
5250:   FileOpen(2, La400.Text & NombreMovtos, OpenMode.Random, , , 600)
5260:   FileOpen(3, La400.Text & "GRABA2" & f1 & ".TXT", OpenMode.Random, , , 600)
5270:   Y = 0 : Dini = 1 : WW0 = 1 : C0 = 1 : D0 = 1 : E0 = 1 : Dpos = 1 : D1 = 1 : Cpos = 1 : WM0 = 1
        FinBloque = 0 : tam = 201 : S95 = "zzzzzzzz"
        Array.Clear(CL1, 0, CL1.Length) : Array.Clear(L0, 0, L0.Length) : Array.Clear(L1, 0, L1.Length) : L0(1) = "*" : L1(1) = "*" : WS0 = "        "
        ' C1 was overwritten by the fetches at 5160, so pending record WX0 is read again to start
        ' the next group.
        FileGet(1, C1, WX0, True)
        GoTo 4260


5280:   FileClose()
        ' The last merge becomes TEMPO and then replaces MOVTOS, leaving MOVTOS sorted.
        Kill(La400.Text & NombreMovtos)
        Rename(La400.Text & "GRABA2" & f1 & ".TXT", La400.Text & NombreMovtos)
5290:   Kill(La400.Text & "MOVTOS" & f1 & ".TXT")
        Rename(La400.Text & NombreMovtos, La400.Text & "MOVTOS" & f1 & ".TXT")
5310:   FileClose()
        GoTo 6010

5330:   If Strings.Right(L1(C0), 1) = "*" And Cpos = tam Then GoTo 4750
5340:   If Strings.Right(L1(C0), 1) = "*" Then WM1 = "        " : GoTo 5550
5370:   If Strings.Right(L1(C0), 1) = "*" And Cpos = tam Then GoTo 4750
5380:   If Strings.Right(L1(C0), 1) = "*" Then WM1 = "        " : GoTo 5550
5390:   WM1 = Mid(L1(C0), 1, 4)
5400:   If WM1 = "9999" And Cpos = tam Then GoTo 4750
5410:   If WM1 = "9999" Then WM1 = "        " : GoTo 5550
5420:   If Cpos = tam Then WO = "zzzzzzzz" : GoTo 5540
5450:   WM1 = Strings.Left(L1(C0), 4)
5480:   If Cpos = tam Then WO = "zzzzzzzz" : GoTo 5540
5490:   WO = Strings.Left(CL1(Cpos), 4)
5510:   If WM1 < WO Then GoTo 5540
5520:   If WM1 > WO Then GoTo 5550
5530:   GoTo 5560
5540:   L0(E0) = L1(C0) : L1(C0) = "" : E0 = E0 + 1 : GoTo 5570
5550:   L0(E0) = CL1(Cpos) : CL1(Cpos) = "" : Cpos = Cpos + 1 : E0 = E0 + 1 : GoTo 5370
5560:   L0(E0) = L1(C0) : L1(C0) = "" : E0 = E0 + 1
5570:   C0 = C0 + 1 : GoTo 5330

5630:   If WW0 > LOF(2) / 600 And WM0 = X Then GoTo 5920
5640:   If WW0 > LOF(2) / 600 Then WM1 = "        " : GoTo 5850
5650:   FileGet(2, C2, WW0, True)
5670:   If WW0 > LOF(2) / 600 And WM0 = X Then GoTo 5920
5680:   If WW0 > LOF(2) / 600 Then WM1 = "        " : GoTo 5850
5690:   WM1 = Mid(C2, 1, 4)
5720:   If WM0 = X Then WO = "zzzzzzzz" : GoTo 5840
5750:   WM1 = Mid(C2, 1, 4)

5780:   If WM0 = X Then WO = "zzzzzzzz" : GoTo 5840
5790:   WO = Strings.Left(L1(WM0), 4)
5810:   If WM1 < WO Then GoTo 5840
5820:   If WM1 > WO Then GoTo 5850
5830:   GoTo 5860
5840:   C3 = C2
        ' This copy of the file merge reads the group from L1 and otherwise works as the one at
        ' 4940, including the group switch and final replacement after it.
        FilePut(3, C3, CInt(D0), True)
        D0 = D0 + 1
        GoTo 5880
5850:   Yreg = Val(Strings.Right(L1(WM0), 8))
        FileGet(1, C1, Yreg, True)
        C3 = C1
        WM0 = WM0 + 1
        FilePut(3, C3, CInt(D0), True)
        D0 = D0 + 1
        GoTo 5670
5860:   C3 = C2
        FilePut(3, C3, CInt(D0), True)
        D0 = D0 + 1
5880:   WW0 = WW0 + 1
        GoTo 5630

5920:   If FinArchivo = 1 Then GoTo 5970
5930:   FileClose(3)
        FileClose(2)
        Kill(La400.Text & NombreMovtos)
        Rename(La400.Text & "GRABA2" & f1 & ".TXT", La400.Text & NombreMovtos)

5940:   FileOpen(2, La400.Text & NombreMovtos, OpenMode.Random, , , 600)
5950:   FileOpen(3, La400.Text & "GRABA2" & f1 & ".TXT", OpenMode.Random, , , 600)
5960:   Y = 0 : Dini = 1 : WW0 = 1 : C0 = 1 : D0 = 1 : E0 = 1 : Dpos = 1 : D1 = 1 : Cpos = 1 : WM0 = 1
        FinBloque = 0 : tam = 201 : S95 = "zzzzzzzz"
        Array.Clear(CL1, 0, CL1.Length) : Array.Clear(L0, 0, L0.Length) : Array.Clear(L1, 0, L1.Length) : L0(1) = "*" : L1(1) = "*" : WS0 = "        "
        FileGet(1, C1, WX0, True)
        GoTo 4260


5970:   FileClose()
        Kill(La400.Text & NombreMovtos)
        Rename(La400.Text & "GRABA2" & f1 & ".TXT", La400.Text & NombreMovtos)

5980:   Kill(La400.Text & "MOVTOS" & f1 & ".TXT")
        Rename(La400.Text & NombreMovtos, La400.Text & "MOVTOS" & f1 & ".TXT")

6000:   FileClose()
6010:   Dim WX3 As String

6050:   FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' The second phase merges the sorted MOVTOS with MOVNOM into GRABA, which then replaces
        ' MOVNOM.
        Input(1, f1)
        FileClose(1)

6060:   tam = 500 : Dini = 1 : Dpos = 1 : Cpos = 1 : WT0 = 1 : WD0 = 2
6090:   NombreMovtos = "MOVNOM" & f1 & ".TXT"
6100:   FileOpen(1, La400.Text & "MOVTOS" & f1 & ".TXT", OpenMode.Random, , , 600)
        WX0 = 1 : WW1 = 1 : D0 = 1 : WC = 1 : WW0 = 1 : tam = tam + 1
6110:   S95 = "zzzzzzzzzz" : WS0 = "          " : FinArchivo = 0
6120:   FileOpen(2, La400.Text & NombreMovtos, OpenMode.Random, , , 600)
        ' Deleting and reopening leaves file 2 empty whatever MOVNOM held.
        FileClose(2)
        Kill(La400.Text & NombreMovtos)
        FileOpen(2, La400.Text & NombreMovtos, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(2) / 600 + LOF(1) / 600
        ProgressBar1.Visible = True
        ' With file 2 empty, WX3 is the sentinel 'zzzzzzzzzz' at each step, so MOVTOS records
        ' whose keys sort below it are written through 6380 in order until MOVTOS ends.
        FileOpen(3, La400.Text & "GRABA" & f1 & ".TXT", OpenMode.Random, , , 600)
6160:   If WX0 > LOF(1) / 600 Then FinArchivo = 1 : GoTo 6190
6170:   FileGet(1, C1, WX0, True)
6180:   WX2a = C1
6190:   GoTo 6210
6200:   WX0 = WX0 + 1 : GoTo 6160

6210:   If WW0 > LOF(2) / 600 And FinArchivo = 1 Then GoTo 6440
6220:   If WW0 > LOF(2) / 600 Then WX3 = "zzzzzzzzzz" : GoTo 6300
6230:   FileGet(2, C2, WW0, True)
6250:   If WW0 > LOF(2) / 600 And FinArchivo = 1 Then GoTo 6440
6260:   If WW0 > LOF(2) / 600 Then WX3 = "zzzzzzzzzz" : GoTo 6300
6290:   WX3 = Mid(C2, 1, 4)
6300:   If FinArchivo = 1 Then WO = "zzzzzzzzzz" : GoTo 6340
6320:   WO = Mid(WX2a, 1, 4)
6340:   If WX3 < WO Then GoTo 6370
6350:   If WX3 > WO Then GoTo 6380
6360:   If WX3 = WO Then GoTo 6390
6370:   C3 = C2 : ProgressBar1.Value = D0 : FilePut(3, C3, CInt(D0), True) : D0 = D0 + 1 : GoTo 6410
6380:   C3 = WX2a : Cpos = Cpos + 1 : ProgressBar1.Value = D0 : FilePut(3, C3, CInt(D0), True) : D0 = D0 + 1 : GoTo 6200
6390:   C3 = C2 : ProgressBar1.Value = D0 : FilePut(3, C3, CInt(D0), True) : D0 = D0 + 1
6410:   WW0 = WW0 + 1
        GoTo 6210

6440:   If FinArchivo = 1 Then GoTo 6460
6450:   Dini = 1 : WW0 = 1 : D0 = 1 : Dpos = 1 : Cpos = 1 : S95 = "zzzzzzzz" : WS0 = "        " : GoTo 6180

6460:   FileClose()
        ' The sorted records remain only in MOVNOM once MOVTOS is deleted.
        Kill(La400.Text & NombreMovtos)
        Rename(La400.Text & "GRABA" & f1 & ".TXT", La400.Text & NombreMovtos)
6470:   Kill(La400.Text & "MOVTOS" & f1 & ".TXT")
        FileClose()
6480:   ProgressBar1.Visible = False
7000:   If Dir(La400.Text & "duro19" & f1 & ".txt") <> "" Then Kill(La400.Text & "duro19" & f1 & ".txt")
11112:
        Exit Sub
11113:
        FileClose()
        If Dir(La400.Text & "duro19" & f1 & ".txt") <> "" Then Kill(La400.Text & "duro19" & f1 & ".txt")
11111:
        ' Reached directly from a failed access probe, or through 11113 after any later error.
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
    End Sub
End Class
