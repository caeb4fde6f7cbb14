' MSTDAT sorts the 600-byte records of the company's MOVNOM file by a 10-character key, then
' merges them into the NOM file chosen by the date read from FEDIA, while a duro461 lock file
' keeps concurrent runs apart. The sort is an external merge. Records are keyed in batches of up
' to 200 in Ci1, each batch is selection-sorted, and batches are merged into a run of up to 1000
' keys that alternates between Ci2 and Ci3. Each run is merged with TEMPO into GRABA2, which then
' becomes the new TEMPO, and the final result replaces MOVNOM. MOVNOM is then merged with the NOM
' file through GRABA, GRABA takes the NOM file's name, and MOVNOM is deleted.
Partial Public Class duro46
    Inherits System.Windows.Forms.Form

    Private Sub MSTDAT()

        Dim NEmpresa, ULFECHA As String
        Dim codigo, Cod_barras As Double
        Dim ssoc, nomtleacc As Double
        Dim Fenom, Ar01, nom1 As String
        Dim correl, corrini, tasa, cantdiapag As Double
        Dim med, dire, observ As Double
        Dim correl1, corre1, peri, corr As Double
        Dim clavered, clavered1, clavered2 As String
        Dim clavce, clavce1, clavce2, clavrmedio, clavrbaja As String
        Dim corrmedio, corrbaja, clavce0 As Double
        Dim med1 As String
        Dim val1, val2, val3, val4, val5 As Double
        Dim GR1, GR2, codactua, codabarra As Double
        Dim cant1, cant2, perio, Dia, ncampos As Double
        Dim FeForm, VarFoCo As String

        ' INICIALIZACION DE VARIABLES 

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' NEmpresa, the first value in MCIA.TXT in the current directory, is part of every data
        ' and lock file name below.
        Input(1, NEmpresa)
        FileClose(1)
        ' ****************************************PARA DETECTAR ERRORES DE MULTIUSUARIO

        On Error GoTo 11111

        Dim archerr As String
        Dim marcado As Boolean = False
        archerr = New String(" ", 5)
        archerr = "Error"
        Dim red As Double
        ' The On Error handler stays active for the whole procedure, so a failure in any of these
        ' five write, delete and rename rounds, or in any later file call, lands at 11111.
        For red = 1 To 5

            FileOpen(1, La400.Text & "errorred" & NEmpresa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, archerr, 1, True)
            FileClose(1)

            FileOpen(1, La400.Text & "errorred1" & NEmpresa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, archerr, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & NEmpresa & ".txt")

            Rename(La400.Text & "errorred1" & NEmpresa & ".txt", La400.Text & "errorred" & NEmpresa & ".txt")

        Next

        FileClose()
        GoTo 1
11111:
        FileClose()
        ' marcado becomes True only after this run creates the duro461 file, so an error before
        ' that point leaves another run's lock file alone.
        If marcado Then
            Kill(La400.Text & "duro461" & NEmpresa & ".txt")
        End If
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112

1:      If Dir(La400.Text & "duro461" & NEmpresa & ".txt") <> "" Then

            ' Loops without delay until the duro461 lock file no longer exists.
            GoTo 1
        End If
        ' Creating the lock file and setting marcado lets both the normal exit at 7000 and the
        ' error path at 11111 remove it.
        FileOpen(1, La400.Text & "duro461" & NEmpresa & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        marcado = True
4000:
        ' The three record buffers start as 600 spaces, the record length of every random file
        ' opened here.
        Dim cad0, cad1, cad2 As New String(" ", 600)
        Dim GR5 As Double
        Dim GR10 As String
4020:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NEmpresa)
        FileClose(1)

4070:
        ' TEMPO holds the records merged so far; GRABA2 receives each new merge pass.
        GR10 = "TEMPO" & NEmpresa & ".TXT"
4080:
        cant1 = 1
        cant2 = 1
        cantdiapag = 1
        perio = 1
4090:
        GR5 = 1
        med = 2
        dire = 3
        observ = 3
        nomtleacc = 1
        ssoc = 1
        val1 = 1
        val4 = 1
        Dia = 1
        FeForm = "###,###,###"
        VarFoCo = "######"
        ncampos = 6

        med = med - GR5 + 1
4120:
        FileOpen(1, La400.Text & "MOVNOM" & NEmpresa & ".TXT", OpenMode.Random, , , 600)
        correl1 = 1
        codabarra = 1
        val5 = 1
        corre1 = 1
        codactua = 1
        GR2 = GR2 + 1
        ' An empty MOVNOM skips both the sort and the NOM merge and goes straight to cleanup.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600

        ProgressBar1.Visible = True
4130:
        clavered1 = "zzzzzzzz"
        clavered = "        "
        codigo = 1
        val3 = 1
        Cod_barras = 1
4140:
        ' Both work files start empty, so LOF(2) / 600 is zero and the first run is copied
        ' straight into GRABA2.
        If Dir(La400.Text & GR10) <> "" Then Kill(La400.Text & GR10)
        If Dir(La400.Text & "GRABA2" & NEmpresa & ".TXT") <> "" Then Kill(La400.Text & "GRABA2" & NEmpresa & ".TXT")
        FileOpen(2, La400.Text & GR10, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & NEmpresa & ".TXT", OpenMode.Random, , , 600)
4200:
        ' GR2 and GR1 end up as 201 and 1001: one past the 200-entry capacity of Ci1 and the
        ' 1000-key capacity of Ci2 and Ci3, whose extra slot holds the "*" end marker.
        GR2 = LOF(1) / 600
        GR2 = 200
        GR1 = 1000
        Dim Ci1(200) As String
        Dim Ci2(1001) As String
        Dim Ci3(1001) As String
        GR2 = GR2 + 1
        GR1 = GR1 + 1
4210:
        ' A "*" entry marks the end of a run, so both run arrays start as empty runs.
        Ci2(1) = "*"
        Ci3(1) = "*"

        val2 = 1
4220:
        ' Once every MOVNOM record is read, the limits shrink to the actual counts and peri = 1
        ' marks this batch as the last.
        If correl1 > LOF(1) / 600 Then
            GR1 = Cod_barras
            GR2 = ssoc
            corr = 1
            peri = 1
            GoTo 4310
        End If
4230:

        FileGet(1, cad0, correl1, True)
4240:
        ' Cod_barras counts keys in the current run across batches. At 1001 the run is full, corr
        ' = 1 ends it, and the record just read into cad0 is read again and stored at 5270.
        If Cod_barras = GR1 Then
            GR2 = ssoc
            corr = 1
            GoTo 4310
        End If
4250:
        ' A full batch leaves the record in cad0 unstored; it becomes the first entry when filling
        ' resumes at 4250.
        If ssoc = GR2 Then
            GoTo 4310
        End If
        Fenom = Mid(cad0, 6, 6)
        ' Swaps the outer pairs of record characters 6 to 11, so "123456" becomes "563412".
        Fenom = Strings.Right(Fenom, 2) & Mid(Fenom, 3, 2) & Strings.Left(Fenom, 2)
4260:
        clavce = Str(correl1)
        ' Right-aligns the record number in 8 characters, so record 37 gives "      37".
        clavce = Strings.Right(Space(8) & clavce, 8)
4261:
        ' Each entry is a 10-character sort key followed by the 8-character MOVNOM record number,
        ' which later fetches the full record.
        Ci1(ssoc) = Mid(cad0, 1, 4) & Fenom & clavce
4280:
        ssoc = ssoc + 1
        Cod_barras = Cod_barras + 1

4300:

        ProgressBar1.Value = correl1
        correl1 = correl1 + 1
        GoTo 4220
4310:
        ' tasa is the batch size. Each pass of the loop below puts the smallest remaining key at
        ' nomtleacc and the largest at tasa, then narrows that range.
        tasa = ssoc - 1
4340:
        For correl = nomtleacc To tasa
4350:
            clavered2 = Strings.Left(Ci1(correl), 10)
4360:
            ' clavered1 and clavered start at "zzzzzzzz" and eight spaces, so the first key
            ' examined becomes both minimum and maximum.
            If clavered2 < clavered1 Then
                clavered1 = clavered2
                corrmedio = correl
                clavrmedio = Ci1(correl)
            End If
4370:
            If clavered2 > clavered Then
                clavered = clavered2
                corrbaja = correl
                clavrbaja = Ci1(correl)
            End If
4380:
        Next correl
4390:
        If nomtleacc > tasa Then
            GoTo 4450
        End If
4400:
        ' If the maximum sits at the low end, a minimum swap would move it away, so only the
        ' maximum is placed this pass.
        If corrbaja = nomtleacc Then
            GoTo 4420
        End If
4410:
        clavce1 = Ci1(nomtleacc)
        Ci1(nomtleacc) = clavrmedio
        Ci1(corrmedio) = clavce1
        codactua = codactua + 1
        nomtleacc = nomtleacc + 1
4420:
        clavce2 = Ci1(tasa)
        Ci1(tasa) = clavrbaja
        Ci1(corrbaja) = clavce2
        codactua = codactua + 1
        tasa = tasa - 1
4430:
        clavered1 = "zzzzzzzz"
        clavered = "        "
4440:
        GoTo 4340
4450:

        ' val2 = 1 merges the run in Ci2 with the sorted batch into Ci3; val2 = 2 merges Ci3 and
        ' the batch into Ci2 at 5330.
        If val2 = 1 Then
        Else
            GoTo 5330
        End If
4460:
        ' codigo walks the run, val1 the batch and val3 the output; the merge ends when the run
        ' reaches "*" and val1 reaches GR2, one past the last batch entry.
        If Strings.Right(Ci2(codigo), 1) = "*" And val1 = GR2 Then
            GoTo 4750

        End If

4470:
        If Strings.Right(Ci2(codigo), 1) = "*" Then
            med1 = "        "
            GoTo 4680
        End If
4500:
        If Strings.Right(Ci2(codigo), 1) = "*" And val1 = GR2 Then
            GoTo 4750
        End If
4510:
        If Strings.Right(Ci2(codigo), 1) = "*" Then
            med1 = "        "
        Else
4520:
            med1 = Mid(Ci2(codigo), 1, 10)
4530:
            If med1 = "9999" And val1 = GR2 Then
                GoTo 4750
            End If
4540:
            If med1 = "9999" Then
                med1 = "        "
            Else
4550:
                If val1 = GR2 Then
                    clavered2 = "zzzzzzzz"
                Else

4580:
                    med1 = Strings.Left(Ci2(codigo), 10)
4610:
                    If val1 = GR2 Then
                        clavered2 = "zzzzzzzz"
                    Else
4620:
                        clavered2 = Strings.Left(Ci1(val1), 10)
4640:
                        ' Equal keys go to 4690, which takes the run entry first, so keys from
                        ' earlier batches stay ahead.
                        If med1 < clavered2 Then
                            GoTo 4670
                        End If
4650:
                        If med1 > clavered2 Then
                            GoTo 4680
                        End If
4660:
                        GoTo 4690
                    End If
                End If
4670:
                Ci3(val3) = Ci2(codigo)
                Ci2(codigo) = ""
                val3 = val3 + 1

                GoTo 4700
            End If
        End If
4680:
        Ci3(val3) = Ci1(val1)
        Ci1(val1) = ""
        val1 = val1 + 1
        val3 = val3 + 1
        GoTo 4500
4690:
        Ci3(val3) = Ci2(codigo)
        Ci2(codigo) = ""
        val3 = val3 + 1

4700:
        codigo = codigo + 1
        GoTo 4460
4750:
        GoTo 4840
4760:
        ' If MOVNOM is exhausted or the run holds 1000 keys, the run is merged with TEMPO;
        ' otherwise the batch counters reset and filling resumes at 4250.
        If peri = 1 Or corr = 1 Then
            GoTo 4800
        End If
4790:
        corrini = 0
        nomtleacc = 1
        codigo = 1
        val3 = 1
        ssoc = 1
        val1 = 1
        clavered1 = "zzzzzzzz"
        clavered = "        "
        GoTo 4250
4800:
4830:
        GoTo 4930
4840:
        ' The merge output becomes the run: it gets a "*" after its last key and the other array
        ' is cleared for the next merge.
        If val2 = 1 Then
            val2 = 2
        Else
            val2 = 1
            GoTo 4860
        End If
4850:
        Array.Clear(Ci2, 0, Ci2.Length)
        Ci3(val3) = "*"
        GoTo 4760
4860:
        Array.Clear(Ci3, 0, Ci3.Length)
        Ci2(val3) = "*"
        GoTo 4760
4930:
        ' val2 = 2 means the run is in Ci3 and is handled by the mirror merge at 5630; val2
        ' returns to 1 for the next run.
        If val2 = 2 Then
            val2 = 1
            GoTo 5630
        End If
4940:
        ' Merges TEMPO (file 2, index corre1) with the run in Ci2 (index val4) into GRABA2 (file
        ' 3, index val5), comparing each record's rebuilt key with the first 10 characters of the
        ' run entry.
        If corre1 > LOF(2) / 600 And val4 = GR1 Then
            GoTo 5230
        End If
4950:
        ' With TEMPO exhausted, the remaining run entries are written through 5160.
        If corre1 > LOF(2) / 600 Then
            med1 = "        "
            GoTo 5160
        End If
4960:
        FileGet(2, cad1, corre1, True)
4980:
        If corre1 > LOF(2) / 600 And val4 = GR1 Then
            GoTo 5230
        End If
4990:
        If corre1 > LOF(2) / 600 Then
            med1 = "        "
        Else
            Fenom = Mid(cad1, 6, 6)
            Fenom = Strings.Right(Fenom, 2) & Mid(Fenom, 3, 2) & Strings.Left(Fenom, 2)
5000:
            med1 = Mid(cad1, 1, 4) & Fenom
5030:
            If val4 = GR1 Then
                clavered2 = "zzzzzzzz"
            Else
5060:
                med1 = Mid(cad1, 1, 4) & Fenom
5090:
                If val4 = GR1 Then
                    clavered2 = "zzzzzzzz"
                Else
5100:
                    clavered2 = Strings.Left(Ci2(val4), 10)
5120:
                    ' On equal keys the TEMPO record is written first at 5170, ahead of the run
                    ' entry.
                    If med1 < clavered2 Then
                        GoTo 5150
                    End If
5130:
                    If med1 > clavered2 Then
                        GoTo 5160
                    End If
5140:
                    GoTo 5170
                End If
            End If
5150:
            ' LSet pads or truncates cad1 to the current length of cad2 before it is written.
            cad2 = LSet(cad1, Len(cad2))
            FilePut(3, cad2, CInt(val5), True)
            val5 = val5 + 1
            GoTo 5190
        End If
5160:
        ' The last 8 characters of a run entry are its MOVNOM record number, so an entry ending in
        ' "      37" reads record 37 from file 1.
        clavce0 = Val(Strings.Right(Ci2(val4), 8))
        FileGet(1, cad0, clavce0, True)
        cad2 = cad0
        val4 = val4 + 1
        FilePut(3, cad2, CInt(val5), True)
        val5 = val5 + 1
        GoTo 4980
5170:
        cad2 = cad1
        FilePut(3, cad2, CInt(val5), True)
        val5 = val5 + 1
5190:
        corre1 = corre1 + 1
        GoTo 4940
5230:
        ' peri = 1 means all of MOVNOM is now sorted in GRABA2. Otherwise GRABA2 becomes TEMPO, a
        ' fresh GRABA2 is opened, and sorting resumes with the record that ended the run.
        If peri = 1 Then
        Else
5240:
            FileClose(3)
            FileClose(2)
            Kill(La400.Text & GR10)
            Rename(La400.Text & "GRABA2" & NEmpresa & ".TXT", La400.Text & GR10)
5250:
            FileOpen(2, La400.Text & GR10, OpenMode.Random, , , 600)
5260:
            FileOpen(3, La400.Text & "GRABA2" & NEmpresa & ".TXT", OpenMode.Random, , , 600)
5270:
            corrini = 0
            nomtleacc = 1
            corre1 = 1
            codigo = 1
            val5 = 1
            val3 = 1
            ssoc = 1
            Cod_barras = 1
            val1 = 1
            val4 = 1
            corr = 0
            ' GR1 keeps its value of 1001 because this branch is reached only after a run filled
            ' up.
            GR2 = 201
            clavered1 = "zzzzzzzz"
            Array.Clear(Ci1, 0, Ci1.Length)
            Array.Clear(Ci2, 0, Ci2.Length)
            Array.Clear(Ci3, 0, Ci3.Length)
            Ci2(1) = "*"
            Ci3(1) = "*"
            clavered = "        "
            ' Re-reads record correl1, which was read but not stored when the run filled.
            FileGet(1, cad0, correl1, True)
            GoTo 4250
        End If
5280:
        FileClose()
        Kill(La400.Text & GR10)
        Rename(La400.Text & "GRABA2" & NEmpresa & ".TXT", La400.Text & GR10)
5290:
        ' The fully sorted GRABA2 passes through the TEMPO name and then replaces MOVNOM.
        Kill(La400.Text & "MOVNOM" & NEmpresa & ".TXT")
        Rename(La400.Text & GR10, La400.Text & "MOVNOM" & NEmpresa & ".TXT")
5310:
        FileClose()
        GoTo 6010
5330:
        ' Mirrors 4460 to 4700 with Ci2 and Ci3 swapped: the run in Ci3 and the batch merge into
        ' Ci2.
        If Strings.Right(Ci3(codigo), 1) = "*" And val1 = GR2 Then
            GoTo 4750
        End If
5340:
        If Strings.Right(Ci3(codigo), 1) = "*" Then
            med1 = "        "
            GoTo 5550
        End If
5370:
        If Strings.Right(Ci3(codigo), 1) = "*" And val1 = GR2 Then
            GoTo 4750
        End If
5380:
        If Strings.Right(Ci3(codigo), 1) = "*" Then
            med1 = "        "
        Else
5390:
            med1 = Mid(Ci3(codigo), 1, 10)
5400:
            If med1 = "9999" And val1 = GR2 Then
                GoTo 4750
            End If
5410:
            If med1 = "9999" Then
                med1 = "        "
            Else
5420:
                If val1 = GR2 Then
                    clavered2 = "zzzzzzzz"
                Else
5450:
                    med1 = Strings.Left(Ci3(codigo), 10)
5480:
                    If val1 = GR2 Then
                        clavered2 = "zzzzzzzz"
                    Else
5490:
                        clavered2 = Strings.Left(Ci1(val1), 10)
5510:
                        If med1 < clavered2 Then
                            GoTo 5540
                        End If
5520:
                        If med1 > clavered2 Then
                            GoTo 5550
                        End If
5530:
                        GoTo 5560
                    End If
                End If
5540:
                Ci2(val3) = Ci3(codigo)
                Ci3(codigo) = ""
                val3 = val3 + 1
                GoTo 5570
            End If
        End If
5550:
        Ci2(val3) = Ci1(val1)
        Ci1(val1) = ""
        val1 = val1 + 1
        val3 = val3 + 1
        GoTo 5370
5560:
        Ci2(val3) = Ci3(codigo)
        Ci3(codigo) = ""
        val3 = val3 + 1
5570:
        codigo = codigo + 1
        GoTo 5330
5630:
        ' Mirrors 4940 to 5190 for a run held in Ci3.
        If corre1 > LOF(2) / 600 And val4 = GR1 Then
            GoTo 5920
        End If
5640:
        If corre1 > LOF(2) / 600 Then
            med1 = "        "
            GoTo 5850
        End If
5650:
        FileGet(2, cad1, corre1, True)
5670:
        If corre1 > LOF(2) / 600 And val4 = GR1 Then
            GoTo 5920
        End If
5680:
        If corre1 > LOF(2) / 600 Then
            med1 = "        "
        Else
            Fenom = Mid(cad1, 6, 6)
            Fenom = Strings.Right(Fenom, 2) & Mid(Fenom, 3, 2) & Strings.Left(Fenom, 2)
5690:
            med1 = Mid(cad1, 1, 4) & Fenom
5720:
            If val4 = GR1 Then
                clavered2 = "zzzzzzzz"
            Else
5750:
                med1 = Mid(cad1, 1, 4) & Fenom
5780:
                If val4 = GR1 Then
                    clavered2 = "zzzzzzzz"
                Else
5790:
                    clavered2 = Strings.Left(Ci3(val4), 10)
5810:
                    If med1 < clavered2 Then
                        GoTo 5840
                    End If
5820:
                    If med1 > clavered2 Then
                        GoTo 5850
                    End If
5830:
                    GoTo 5860
                End If
            End If
5840:
            cad2 = cad1
            FilePut(3, cad2, CInt(val5), True)
            val5 = val5 + 1
            GoTo 5880
        End If
5850:
        clavce0 = Val(Strings.Right(Ci3(val4), 8))
        FileGet(1, cad0, clavce0, True)
        cad2 = cad0
        val4 = val4 + 1
        FilePut(3, cad2, CInt(val5), True)
        val5 = val5 + 1
        GoTo 5670
5860:
        cad2 = cad1
        FilePut(3, cad2, CInt(val5), True)
        val5 = val5 + 1
5880:
        corre1 = corre1 + 1
        GoTo 5630
5920:
        ' Handles the run boundary the same way as 5230.
        If peri = 1 Then
        Else
5930:
            FileClose(3)
            FileClose(2)
            Kill(La400.Text & GR10)
            Rename(La400.Text & "GRABA2" & NEmpresa & ".TXT", La400.Text & GR10)
5940:
            FileOpen(2, La400.Text & GR10, OpenMode.Random, , , 600)
5950:
            FileOpen(3, La400.Text & "GRABA2" & NEmpresa & ".TXT", OpenMode.Random, , , 600)
5960:
            corrini = 0
            nomtleacc = 1
            corre1 = 1
            codigo = 1
            val5 = 1
            val3 = 1
            ssoc = 1
            Cod_barras = 1
            val1 = 1
            val4 = 1
            corr = 0
            GR2 = 201
            clavered1 = "zzzzzzzz"
            Array.Clear(Ci1, 0, Ci1.Length)
            Array.Clear(Ci2, 0, Ci2.Length)
            Array.Clear(Ci3, 0, Ci3.Length)
            Ci2(1) = "*"
            Ci3(1) = "*"
            clavered = "        "
            FileGet(1, cad0, correl1, True)
            GoTo 4250
        End If

5970:
        FileClose()
        Kill(La400.Text & GR10)
        Rename(La400.Text & "GRABA2" & NEmpresa & ".TXT", La400.Text & GR10)
5980:
        Kill(La400.Text & "MOVNOM" & NEmpresa & ".TXT")
        Rename(La400.Text & GR10, La400.Text & "MOVNOM" & NEmpresa & ".TXT")
6000:
        FileClose()
6010:
6050:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NEmpresa)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & NEmpresa & ".TXT", OpenMode.Input)
        Input(1, ULFECHA)
        FileClose(1)

        ' The target name uses the last two characters of the FEDIA value, so a value ending in
        ' "07" for company "3" gives NOM073.TXT.
        GR10 = "NOM" & Strings.Right(ULFECHA, 2) & NEmpresa & ".TXT"
6060:
        GR2 = 500
        nomtleacc = 1
        ssoc = 1
        val1 = 1
        Dia = 1
        ncampos = 2
6100:
        FileOpen(1, La400.Text & "MOVNOM" & NEmpresa & ".TXT", OpenMode.Random, , , 600)
        correl1 = 1
        codabarra = 1
        val5 = 1
        codactua = 1
        corre1 = 1
        GR2 = GR2 + 1
6110:
        clavered1 = "zzzzzzzzzz"
        clavered = "          "
        peri = 0
6120:
        FileOpen(2, La400.Text & GR10, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ' The bar tracks records written to GRABA, which never exceed the combined count of both
        ' inputs.
        ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text & "GRABA" & NEmpresa & ".TXT", OpenMode.Random, , , 600)
6160:
        ' Merges sorted MOVNOM (Ar01, advanced by correl1) with the NOM file (cad1, advanced by
        ' corre1) into GRABA; peri = 1 marks MOVNOM as exhausted.
        If correl1 > LOF(1) / 600 Then
            peri = 1
            GoTo 6210
        End If
6170:
        FileGet(1, cad0, correl1, True)
6180:
        Ar01 = cad0
        GoTo 6210
6190:
6200:
        correl1 = correl1 + 1
        GoTo 6160
6210:
        If corre1 > LOF(2) / 600 And peri = 1 Then
            GoTo 6440
        End If
6220:
        If corre1 > LOF(2) / 600 Then
            ' Ten z's rank above any real key, so the other file keeps supplying records.
            nom1 = "zzzzzzzzzz"
            GoTo 6300
        End If
6230:
        FileGet(2, cad1, corre1, True)
6250:
        If corre1 > LOF(2) / 600 And peri = 1 Then
            GoTo 6440
        End If
6260:
        If corre1 > LOF(2) / 600 Then
            nom1 = "zzzzzzzzzz"
        Else
6290:
            Fenom = Mid(cad1, 6, 6)
            Fenom = Strings.Right(Fenom, 2) & Mid(Fenom, 3, 2) & Strings.Left(Fenom, 2)
            nom1 = Mid(cad1, 1, 4) & Fenom
        End If
6300:
        If peri = 1 Then
            clavered2 = "zzzzzzzzzz"
        Else
6320:
            Fenom = Mid(Ar01, 6, 6)
            Fenom = Strings.Right(Fenom, 2) & Mid(Fenom, 3, 2) & Strings.Left(Fenom, 2)
            clavered2 = Mid(Ar01, 1, 4) & Fenom
        End If
6340:
        ' The smaller key is written. On equal keys the NOM record goes first and the MOVNOM
        ' record waits for the next comparison, so both are kept.
        If nom1 < clavered2 Then
            GoTo 6370
        End If
6350:
        If nom1 > clavered2 Then
            GoTo 6380
        End If
6360:
        If nom1 = clavered2 Then
            GoTo 6390
        End If
6370:
        cad2 = cad1
        ProgressBar1.Value = val5
        FilePut(3, cad2, CInt(val5), True)
        val5 = val5 + 1
        GoTo 6410
6380:
        cad2 = Ar01
        val1 = val1 + 1
        ProgressBar1.Value = val5
        FilePut(3, cad2, CInt(val5), True)
        val5 = val5 + 1
        ' After a MOVNOM record is written, control passes through 6190 to read the next one.
        GoTo 6190
6390:
        cad2 = cad1
        ProgressBar1.Value = val5
        FilePut(3, cad2, CInt(val5), True)
        val5 = val5 + 1
6410:
        corre1 = corre1 + 1
        GoTo 6210
6440:
        If peri = 1 Then
        Else
6450:
            nomtleacc = 1
            corre1 = 1
            val5 = 1
            ssoc = 1
            val1 = 1
            clavered1 = "zzzzzzzz"
            clavered = "        "
            GoTo 6180
        End If
6460:
        FileClose()
        Kill(La400.Text & GR10)
        ' GRABA takes the NOM file's name and MOVNOM is deleted, so its records now exist only in
        ' the NOM file.
        Rename(La400.Text & "GRABA" & NEmpresa & ".TXT", La400.Text & GR10)
6470:
        Kill(La400.Text & "MOVNOM" & NEmpresa & ".TXT")
        FileClose()
6480:
        ProgressBar1.Visible = False

7000:
        ' Removing the lock file lets waiting runs continue past label 1.
        If Dir(La400.Text & "duro461" & NEmpresa & ".txt") <> "" Then
            Kill(La400.Text & "duro461" & NEmpresa & ".txt")

        End If
11112:
    End Sub

End Class
