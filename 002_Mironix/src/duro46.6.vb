' Sorts the 600-byte records of RESMOV<company>.TXT by a ten-character key and merges them into
' the NOM file for the current period, guarded by a per-company lock file. MSTDAT1 reads the
' company code from MCIA.TXT in the current directory and builds every other path from the folder
' in La400.Text. The sort is external: up to 200 keys at a time are selection-sorted in Matriz1
' and merged into a run of up to 1000 keys that alternates between Matriz2 and Matriz3, and each
' finished run is merged with the sorted TEMPO file into GRABA2, which then replaces TEMPO. When
' the input is used up, the sorted result replaces RESMOV, which is merged into NOM and deleted,
' and the lock file is removed on both the normal and the error exit.
Partial Public Class duro46
    Inherits System.Windows.Forms.Form

    Private Sub MSTDAT1()

        Dim Archivo As String
        Dim Vlfecha As String

        ' The company code read here names every working file; it is read again after the lock is
        ' taken and again before the second phase.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, Archivo)
        FileClose(1)
        ' Until the lock file is created, any run-time error also jumps to 11111 and leaves the routine.
        On Error GoTo 11111
        Dim ERRO As String = New String(" ", 5)

        ERRO = "Error"
        Dim TA As Double
        ' The five write, delete and rename cycles on the errorred files act as a probe: if
        ' another session holds them, one of these calls fails and the handler at 11111 reports
        ' the company as busy before any data is touched.
        For TA = 1 To 5
            FileOpen(1, La400.Text + "errorred" + Archivo + ".txt", OpenMode.Random, , , 5)
            FilePut(1, ERRO, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + Archivo + ".txt", OpenMode.Random, , , 5)
            FilePut(1, ERRO, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + Archivo + ".txt")
            Rename(La400.Text + "errorred1" + Archivo + ".txt",
                        La400.Text + "errorred" + Archivo + ".txt")
        Next TA
        FileClose()
        GoTo 1
11111:
        ' Leaves without creating the lock file, so nothing has to be cleaned up on this path.
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
        '        REALIZA LA MANIPULACION DE DATOS
1:
        ' Control de bloqueo de archivos
        While "" <> Dir(La400.Text + "duro463" + Archivo + ".txt")
        End While
        ' The empty loop above spins until no duro463 lock file exists; writing the file then
        ' claims the lock, and the 11113 handler set next deletes it again on any later error.
        FileOpen(1, La400.Text + "duro463" + Archivo + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

4000:
        Dim AlmacenTrab As String = New String(" ", 600)
        Dim AlmacenCab As String = New String(" ", 600)
        Dim AlmacenCabTerc As String = New String(" ", 600)

4020:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, Archivo)
        FileClose(1)

4070:
        ' TEMPO holds the records sorted by earlier passes; GRABA2 receives each new merge and
        ' then replaces it.
        Dim ArchMov As String = "TEMPO" + Archivo + ".TXT"
4080:
        Dim DA As Double = 1
        Dim IB As Double = 1
        Dim BDA As Double = 1
        Dim IA As Double = 0
4090:
        Dim IC As Double = 1
        Dim PTR As Double = 2
        Dim MJ As Double = 3
        Dim JI As Double = 3
        Dim CA As Double = 1
        BDA = 1
        Dim TBTT As Double = 1
        Dim TBYY As Double = 1
        Dim VI As Double = 1
        Dim PTRAA As String = "###,###,###"
        Dim PTRAC As String = "######"
        Dim MJJI As Double = 6

        PTR = PTR - IC + 1
4120:
        ' Records are fixed at 600 bytes, so LOF(1)/600 is the record count; an empty file jumps
        ' to 6480, which hides the progress bar and releases the lock.
        FileOpen(1, La400.Text + "RESMOV" + Archivo + ".TXT", OpenMode.Random, , , 600)
        Dim TBJA As Double = 1
        Dim TBJC As Double = 1
        Dim BDC As Double = 1
        IC = 1
        Dim TBRR As Double = 1

        Dim ND As Double
        ND = ND + 1

        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4130:
        ' IMaximo tracks the smallest key and IMinimo the largest during each selection-sort scan;
        ' they start as opposite sentinels and are reset after every scan.
        Dim IMaximo As String = "zzzzzzzz"
        Dim IMinimo As String = "        "
        Dim CONT As Double = 1
        MJ = 1
        ' Cargados is one more than the number of keys in the current run; reaching MQC (1001)
        ' means the run is full at 1000 keys.
        Dim Cargados As Double = 1
        Dim MQC As Double
4140:
        ' Both work files start empty, so the first merge with TEMPO simply copies the first run.
        If "" <> Dir(La400.Text + ArchMov) Then Kill(La400.Text + ArchMov)
        If "" <> Dir(La400.Text + "GRABA2" + Archivo + ".TXT") Then Kill(La400.Text + "GRABA2" + Archivo + ".TXT")
        FileOpen(2, La400.Text + ArchMov, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text + "GRABA2" + Archivo + ".TXT", OpenMode.Random, , , 600)

4200:
        ND = LOF(1) / 600

        ' The record count just computed is overwritten: ND becomes the chunk limit, 201 after the
        ' increment below, so Matriz1 holds keys 1 to 200, and MQC becomes 1001 as the run limit.
        ND = 200

        MQC = 1000

        Dim Matriz1(200) As String

        Dim Matriz2(1001) As String, Matriz3(1001) As String

        ND = ND + 1

        MQC = MQC + 1
4210:
        ' A '*' marks the end of the run in whichever of Matriz2 and Matriz3 holds it; both start
        ' as empty runs.
        Matriz2(1) = "*"
        Matriz3(1) = "*"
        Dim DB As Double = 1
        Dim Valor, Valor1 As String
        Dim AA, CB, AC, VO, QK, Cuenta As Double
        Dim PTRAB, ZZ, ZX, C, CD, Cenc As String

4220:
        ' At end of input, MQC and ND are set to the counts actually loaded so the merges stop
        ' there, and QK records that nothing remains to read.
        If TBJA > LOF(1) / 600 Then
            MQC = Cargados
            ND = BDA
            IA = 1
            QK = 1
            GoTo 4310
        End If
4230:
        FileGet(1, AlmacenTrab, TBJA, True)

4240:
        ' A full run stops loading with record TBJA read but not stored; TBJA is not advanced, and
        ' 5270 reads it again once the run is written.
        If Cargados = MQC Then
            ND = BDA
            IA = 1
            GoTo 4310
        End If
4250:
        ' A full chunk goes to be sorted; the record already in AlmacenTrab is stored when loading
        ' resumes at 4250.
        If BDA = ND Then GoTo 4310
        ' Key layout: characters 1-4 of the record, then characters 6-11 with their outer pairs
        ' swapped (ABCDEF becomes EFCDAB), then the record number right-justified in 8 characters,
        ' e.g. record 42 gives six spaces and 42.
        Valor1 = Mid(AlmacenTrab, 6, 6)
        Valor1 = Strings.Right(Valor1, 2) & Mid(Valor1, 3, 2) & Strings.Left(Valor1, 2)
4260:
        Valor = Str(TBJA)
        Valor = Strings.Right(Space(8) + Valor, 8)
4261:
        Matriz1(BDA) = Mid(AlmacenTrab, 1, 4) + Valor1 + Valor
4280:
        BDA = BDA + 1
        Cargados = Cargados + 1
4300:
        ProgressBar1.Value = TBJA
        TBJA = TBJA + 1
        GoTo 4220
4310:
        ' Double-ended selection sort over Matriz1(CA..CB): each scan compares the first 10
        ' characters, finds the smallest (AC, PTRAA) and largest (VO, PTRAB), moves them to CA and
        ' CB, and narrows the range until CA passes CB.
        CB = BDA - 1
4340:
        For AA = CA To CB
4350:
            CD = Strings.Left(Matriz1(AA), 10)
4360:
            If CD < IMaximo Then
                IMaximo = CD
                AC = AA
                PTRAA = Matriz1(AA)
            End If
4370:
            If CD > IMinimo Then
                IMinimo = CD
                VO = AA
                PTRAB = Matriz1(AA)
            End If
4380:
        Next AA

4390:
        If CA > CB Then GoTo 4450
4400:
        ' If the largest key sits at CA, putting the smallest there first would move it away from
        ' VO, so only the largest is placed this round and CA is sorted on the next scan.
        If VO = CA Then GoTo 4420
4410:
        ZZ = Matriz1(CA)
        Matriz1(CA) = PTRAA
        Matriz1(AC) = ZZ
        TBRR = TBRR + 1
        CA = CA + 1
4420:
        ZX = Matriz1(CB)
        Matriz1(CB) = PTRAB
        Matriz1(VO) = ZX
        TBRR = TBRR + 1
        CB = CB - 1
4430:
        IMaximo = "zzzzzzzz"
        IMinimo = "        "
4440:
        GoTo 4340
4450:
        ' DB chooses the merge direction: 1 merges Matriz2 with the sorted chunk into Matriz3, 2
        ' merges Matriz3 into Matriz2, so the run is never copied back.
        If DB <> 1 Then GoTo 5330
4460:
        ' TBTT = ND means every chunk entry has been taken; the merge ends when that meets the
        ' run's '*' marker.
        If Strings.Right(Matriz2(CONT), 1) = "*" And TBTT = ND Then GoTo 4750
4470:
        If Strings.Right(Matriz2(CONT), 1) = "*" Then C = "        " : GoTo 4680
4500:
        If Strings.Right(Matriz2(CONT), 1) = "*" And TBTT = ND Then GoTo 4750
4510:
        If Strings.Right(Matriz2(CONT), 1) = "*" Then C = "        " : GoTo 4680
4520:
        C = Mid(Matriz2(CONT), 1, 10)
4530:
        ' A run entry of exactly 9999 is treated like the end marker, so the rest of the chunk is
        ' written ahead of it.
        If C = "9999" And TBTT = ND Then GoTo 4750
4540:
        If C = "9999" Then C = "        " : GoTo 4680
4550:
        If TBTT = ND Then CD = "zzzzzzzz" : GoTo 4670
4580:
        C = Strings.Left(Matriz2(CONT), 10)
4610:
        If TBTT = ND Then CD = "zzzzzzzz" : GoTo 4670
4620:
        CD = Strings.Left(Matriz1(TBTT), 10)
4640:
        ' Ties take the run entry first, so keys from earlier chunks stay ahead of equal keys from
        ' later ones.
        If C < CD Then GoTo 4670
4650:
        If C > CD Then GoTo 4680
4660:
        GoTo 4690
4670:
        Matriz3(MJ) = Matriz2(CONT)
        Matriz2(CONT) = ""
        MJ = MJ + 1
        GoTo 4700
4680:
        ' Taking a chunk entry blanks it and returns to 4500 without advancing CONT, since the run
        ' entry is still pending.
        Matriz3(MJ) = Matriz1(TBTT)
        Matriz1(TBTT) = ""
        TBTT = TBTT + 1
        MJ = MJ + 1
        GoTo 4500
4690:
        Matriz3(MJ) = Matriz2(CONT)
        Matriz2(CONT) = ""
        MJ = MJ + 1
4700:
        CONT = CONT + 1
        GoTo 4460
4750:
        GoTo 4840
4760:
        ' While the run is neither full nor at end of input, the chunk counters are reset and the
        ' next chunk is loaded; the merge has already blanked Matriz1.
        If QK = 1 Or IA = 1 Then GoTo 4830
4790:
        Cuenta = 0
        CA = 1
        CONT = 1
        MJ = 1
        BDA = 1
        TBTT = 1
        IMaximo = "zzzzzzzz"
        IMinimo = "        "
4800:
        GoTo 4250
4830:
        GoTo 4930
4840:
        ' In this one-line If the GoTo belongs to the Else branch: DB 1 becomes 2 and falls into
        ' 4850, DB 2 becomes 1 and jumps to 4860; either way the old run array is cleared and '*'
        ' ends the new run at MJ.
        If DB = 1 Then DB = 2 Else DB = 1 : GoTo 4860
4850:
        Array.Clear(Matriz2, 0, Matriz2.Length)
        Matriz3(MJ) = "*"
        GoTo 4760
4860:
        Array.Clear(Matriz3, 0, Matriz3.Length)
        Matriz2(MJ) = "*"
        GoTo 4760
4930:
        ' After the toggle, DB 2 means the finished run is in Matriz3 and is written by the mirror
        ' loop at 5630.
        If DB = 2 Then DB = 1 : GoTo 5630
4940:
        ' Merges TEMPO (#2, index IC) with the run (index TBYY, ending at MQC) into GRABA2 (#3,
        ' index BDC); TEMPO records win ties.
        If IC > LOF(2) / 600 And TBYY = MQC Then GoTo 5230
4950:
        If IC > LOF(2) / 600 Then C = "        " : GoTo 5160
4960:
        FileGet(2, AlmacenCab, IC, True)
4980:
        If IC > LOF(2) / 600 And TBYY = MQC Then GoTo 5230
4990:
        If IC > LOF(2) / 600 Then C = "        " : GoTo 5160
        Valor1 = Mid(AlmacenCab, 6, 6)
        Valor1 = Strings.Right(Valor1, 2) & Mid(Valor1, 3, 2) & Strings.Left(Valor1, 2)
5000:
        C = Mid(AlmacenCab, 1, 4) & Valor1
5030:
        If TBYY = MQC Then CD = "zzzzzzzz" : GoTo 5150
5060:
        C = Mid(AlmacenCab, 1, 4) & Valor1
5090:
        If TBYY = MQC Then CD = "zzzzzzzz" : GoTo 5150
5100:
        CD = Strings.Left(Matriz2(TBYY), 10)
5120:
        If C < CD Then GoTo 5150
5130:
        If C > CD Then GoTo 5160
5140:
        GoTo 5170
5150:
        AlmacenCabTerc = LSet(AlmacenCab, Len(AlmacenCabTerc))
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
        GoTo 5190
5160:
        ' The run keeps only the record number in its last 8 characters, so the full record is
        ' fetched from RESMOV; returning to 4980 leaves the TEMPO record in AlmacenCab pending.
        DA = Val(Strings.Right(Matriz2(TBYY), 8))
        FileGet(1, AlmacenTrab, DA, True)
        AlmacenCabTerc = AlmacenTrab
        TBYY = TBYY + 1
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
        GoTo 4980
5170:
        AlmacenCabTerc = AlmacenCab
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
5190:
        IC = IC + 1
        GoTo 4940
5230:
        ' With input left, GRABA2 replaces TEMPO, all counters and arrays are reset, the unstored
        ' record TBJA is read again and loading resumes at 4250.
        If QK = 1 Then GoTo 5280
5240:
        FileClose(3)
        FileClose(2)
        Kill(La400.Text + ArchMov)
        Rename(La400.Text + "GRABA2" + Archivo + ".TXT",
                    La400.Text + ArchMov)
5250:
        FileOpen(2, La400.Text + ArchMov, OpenMode.Random, , , 600)
5260:
        FileOpen(3, La400.Text + "GRABA2" + Archivo + ".TXT", OpenMode.Random, , , 600)
5270:
        Cuenta = 0
        CA = 1
        IC = 1
        CONT = 1
        BDC = 1
        MJ = 1
        BDA = 1
        Cargados = 1
        TBTT = 1
        TBYY = 1
        IA = 0
        ND = 201
        IMaximo = "zzzzzzzz"
        Array.Clear(Matriz1, 0, Matriz1.Length)
        Array.Clear(Matriz2, 0, Matriz2.Length)
        Array.Clear(Matriz3, 0, Matriz3.Length)
        Matriz2(1) = "*"
        Matriz3(1) = "*"
        IMinimo = "        "
        FileGet(1, AlmacenTrab, TBJA, True)
        GoTo 4250
5280:
        ' At end of input the last merge output becomes TEMPO and then replaces RESMOV, which is
        ' now in key order.
        FileClose()
        Kill(La400.Text + ArchMov)
        Rename(La400.Text + "GRABA2" + Archivo + ".TXT",
                    La400.Text + ArchMov)
5290:
        Kill(La400.Text + "RESMOV" + Archivo + ".TXT")
        Rename(La400.Text + ArchMov,
                             La400.Text + "RESMOV" + Archivo + ".TXT")
5310:
        FileClose()
        GoTo 6010
5330:
        ' Same merge as 4460-4700 with Matriz2 and Matriz3 swapped.
        If Strings.Right(Matriz3(CONT), 1) = "*" And TBTT = ND Then GoTo 4750
5340:
        If Strings.Right(Matriz3(CONT), 1) = "*" Then C = "        " : GoTo 5550
5370:
        If Strings.Right(Matriz3(CONT), 1) = "*" And TBTT = ND Then GoTo 4750
5380:
        If Strings.Right(Matriz3(CONT), 1) = "*" Then C = "        " : GoTo 5550
5390:
        C = Mid(Matriz3(CONT), 1, 10)
5400:
        If C = "9999" And TBTT = ND Then GoTo 4750
5410:
        If C = "9999" Then C = "        " : GoTo 5550
5420:
        If TBTT = ND Then CD = "zzzzzzzz" : GoTo 5540
5450:
        C = Strings.Left(Matriz3(CONT), 10)
5480:
        If TBTT = ND Then CD = "zzzzzzzz" : GoTo 5540
5490:
        CD = Strings.Left(Matriz1(TBTT), 10)
5510:
        If C < CD Then GoTo 5540
5520:
        If C > CD Then GoTo 5550
5530:
        GoTo 5560
5540:
        Matriz2(MJ) = Matriz3(CONT)
        Matriz3(CONT) = ""
        MJ = MJ + 1
        GoTo 5570
5550:
        Matriz2(MJ) = Matriz1(TBTT)
        Matriz1(TBTT) = ""
        TBTT = TBTT + 1
        MJ = MJ + 1
        GoTo 5370
5560:
        Matriz2(MJ) = Matriz3(CONT)
        Matriz3(CONT) = ""
        MJ = MJ + 1
5570:
        CONT = CONT + 1
        GoTo 5330
5630:
        ' Same file merge as 4940-5190, taking the run from Matriz3.
        If IC > LOF(2) / 600 And TBYY = MQC Then GoTo 5920
5640:
        If IC > LOF(2) / 600 Then C = "        " : GoTo 5850
5650:
        FileGet(2, AlmacenCab, IC, True)
5670:
        If IC > LOF(2) / 600 And TBYY = MQC Then GoTo 5920
5680:
        If IC > LOF(2) / 600 Then C = "        " : GoTo 5850
        Valor1 = Mid(AlmacenCab, 6, 6)
        Valor1 = Strings.Right(Valor1, 2) + Mid(Valor1, 3, 2) + Strings.Left(Valor1, 2)
5690:
        C = Mid(AlmacenCab, 1, 4) & Valor1
5720:
        If TBYY = MQC Then CD = "zzzzzzzz" : GoTo 5840
5750:
        C = Mid(AlmacenCab, 1, 4) & Valor1
5780:
        If TBYY = MQC Then CD = "zzzzzzzz" : GoTo 5840
5790:
        CD = Strings.Left(Matriz3(TBYY), 10)
5810:
        If C < CD Then GoTo 5840
5820:
        If C > CD Then GoTo 5850
5830:
        GoTo 5860
5840:
        AlmacenCabTerc = AlmacenCab
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
        GoTo 5880
5850:
        DA = Val(Strings.Right(Matriz3(TBYY), 8))
        FileGet(1, AlmacenTrab, DA, True)
        AlmacenCabTerc = AlmacenTrab
        TBYY = TBYY + 1
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
        GoTo 5670
5860:
        AlmacenCabTerc = AlmacenCab
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
5880:
        IC = IC + 1
        GoTo 5630
5920:
        If QK = 1 Then GoTo 5970
5930:
        FileClose(3)
        FileClose(2)
        Kill(La400.Text + ArchMov)
        Rename(La400.Text + "GRABA2" + Archivo + ".TXT",
                    La400.Text + ArchMov)
5940:
        FileOpen(2, La400.Text + ArchMov, OpenMode.Random, , , 600)
5950:
        FileOpen(3, La400.Text + "GRABA2" + Archivo + ".TXT", OpenMode.Random, , , 600)
5960:
        Cuenta = 0
        CA = 1
        IC = 1
        CONT = 1
        BDC = 1
        MJ = 1
        BDA = 1
        Cargados = 1
        TBTT = 1
        TBYY = 1
        IA = 0
        ND = 201
        IMaximo = "zzzzzzzz"
        Array.Clear(Matriz1, 0, Matriz1.Length)
        Array.Clear(Matriz2, 0, Matriz2.Length)
        Array.Clear(Matriz3, 0, Matriz3.Length)
        Matriz2(1) = "*"
        Matriz3(1) = "*"
        IMinimo = "        "
        FileGet(1, AlmacenTrab, TBJA, True)
        GoTo 4250
5970:
        FileClose()
        Kill(La400.Text + ArchMov)
        Rename(La400.Text + "GRABA2" + Archivo + ".TXT", La400.Text + ArchMov)
5980:
        Kill(La400.Text + "RESMOV" + Archivo + ".TXT")
        Rename(La400.Text + ArchMov, La400.Text + "RESMOV" + Archivo + ".TXT")
6000:
        FileClose()
6010:
        'ARMADO DE ARCHIVO TERMINADO
6050:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, Archivo)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + Archivo + ".TXT", OpenMode.Input)
        Input(1, Vlfecha)
        FileClose(1)

        ' The target name takes the last two characters of the value read from FEDIA, e.g. a value
        ' ending in 07 with company 01 gives NOM0701.TXT.
        ArchMov = "NOM" + Strings.Right(Vlfecha, 2) + Archivo + ".TXT"
6060:
        ND = 500
        CA = 1
        BDA = 1
        TBTT = 1
        VI = 1
        MJJI = 2
6100:
        FileOpen(1, La400.Text + "RESMOV" + Archivo + ".TXT", OpenMode.Random, , , 600)
        TBJA = 1
        TBJC = 1
        BDC = 1
        TBRR = 1
        IC = 1
        ND = ND + 1
6110:
        IMaximo = "zzzzzzzzzz"
        IMinimo = "          "
        QK = 0
6120:
        ' The bar tracks BDC, the output record number, so its maximum is both inputs combined.
        FileOpen(2, La400.Text + ArchMov, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text + "GRABA" + Archivo + ".TXT", OpenMode.Random, , , 600)
6160:
        ' QK = 1 marks RESMOV as used up; PTRAC keeps the pending RESMOV record across
        ' comparisons.
        If TBJA > LOF(1) / 600 Then QK = 1 : GoTo 6210
6170:
        FileGet(1, AlmacenTrab, TBJA, True)
6180:
        PTRAC = AlmacenTrab
        GoTo 6210
6190:
6200:
        TBJA = TBJA + 1
        GoTo 6160
6210:
        If IC > LOF(2) / 600 And QK = 1 Then GoTo 6440
6220:
        ' An exhausted NOM file uses the sentinel zzzzzzzzzz so the remaining RESMOV records
        ' compare lower and are written.
        If IC > LOF(2) / 600 Then Cenc = "zzzzzzzzzz" : GoTo 6300
6230:
        FileGet(2, AlmacenCab, IC, True)
6250:
        If IC > LOF(2) / 600 And QK = 1 Then GoTo 6440
6260:
        If IC > LOF(2) / 600 Then Cenc = "zzzzzzzzzz" : GoTo 6300
6290:
        Valor1 = Mid(AlmacenCab, 6, 6)
        Valor1 = Strings.Right(Valor1, 2) + Mid(Valor1, 3, 2) + Strings.Left(Valor1, 2)
        Cenc = Mid(AlmacenCab, 1, 4) + Valor1
6300:
        If QK = 1 Then CD = "zzzzzzzzzz" : GoTo 6340
6320:
        Valor1 = Mid(PTRAC, 6, 6)
        Valor1 = Strings.Right(Valor1, 2) & Mid(Valor1, 3, 2) & Strings.Left(Valor1, 2)
        CD = Mid(PTRAC, 1, 4) & Valor1
6340:
        ' Equal keys write the NOM record first; only the 6380 branch moves on to the next RESMOV
        ' record.
        If Cenc < CD Then GoTo 6370
6350:
        If Cenc > CD Then GoTo 6380
6360:
        If Cenc = CD Then GoTo 6390
6370:
        AlmacenCabTerc = AlmacenCab
        ProgressBar1.Value = BDC
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
        GoTo 6410
6380:
        AlmacenCabTerc = PTRAC
        TBTT = TBTT + 1
        ProgressBar1.Value = BDC
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
        GoTo 6190
6390:
        AlmacenCabTerc = AlmacenCab
        ProgressBar1.Value = BDC
        FilePut(3, AlmacenCabTerc, CInt(BDC), True)
        BDC = BDC + 1
6410:
        IC = IC + 1
        GoTo 6210
6440:
        If QK = 1 Then GoTo 6460
6450:
        CA = 1
        IC = 1
        BDC = 1
        BDA = 1
        TBTT = 1
        IMaximo = "zzzzzzzz"
        IMinimo = "        "
        GoTo 6180
6460:
        ' GRABA replaces the NOM file and the sorted RESMOV is deleted, so each record is merged
        ' once.
        FileClose()
        Kill(La400.Text + ArchMov)
        Rename(La400.Text + "GRABA" + Archivo + ".TXT", La400.Text + ArchMov)
6470:
        Kill(La400.Text + "RESMOV" + Archivo + ".TXT")
        FileClose()
6480:
        ProgressBar1.Visible = False
7000:
        ' Removing the lock lets sessions waiting in the spin loop proceed.
        If "" <> Dir(La400.Text + "duro463" + Archivo + ".txt") Then
            Kill(La400.Text + "duro463" + Archivo + ".txt")
        End If
        GoTo 11112
11113:
        ' Any error after the lock was taken shows its description, closes every file and still
        ' removes the lock; work files stay as they were at the failure.
        MsgBox(Err.Description)
        FileClose()
        ProgressBar1.Visible = False
        If "" <> Dir(La400.Text + "duro463" + Archivo + ".txt") Then
            Kill(La400.Text + "duro463" + Archivo + ".txt")
        End If
11112:
    End Sub

End Class
