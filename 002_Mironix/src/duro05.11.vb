' Sorts the company's movement file MOVTOS by the four-character key at the start of each 600-byte
' record, then merges it into MOVNOM for the same company. The company code comes from MCIA.TXT in
' the current folder, and the data files live in the folder held in La400. Before touching data
' the routine probes the errorred files, waits until no duro051 marker exists, and creates that
' marker for the run. Up to 200 keys with their record numbers are sorted in an array and merged
' into one of two alternating 1000-entry lists; whenever 1000 records are gathered or the input
' ends, the list is merged with the sorted TEMPO file into GRABA2, which then replaces TEMPO.
' Finally TEMPO replaces MOVTOS, MOVTOS and MOVNOM are merged into GRABA, GRABA replaces MOVNOM,
' and MOVTOS is deleted, all steered by numbered labels and GoTo, with counters such as CodMayo,
' J5 and Carac carrying state between loops.
Imports ADODB

Partial Public Class duro05
    Inherits Form

    Private Sub clasif()
        Dim Archi1, Archi3, Archi4, renglon, Renglo1, ArregloAux, Base As String
        Dim FinalArre, Final, Valor, Expo, Mascara, New1, New2, Cifra1, Cifra2 As String
        Dim I, Carac, Salto, Opcion, Iigua3, Iigua4, Iigua6, Ultimo, Primero, i1, i2, i3, Archi5 As Double
        Dim J, J1, J2, J4, J5, J7, Uno, cuantos, Cantidad1, Resultad, Resultad1, Codnom, CodMayo, Mayor, Menor As Double
        Dim Cantidad, K, k1, N As Double
        Dim Ta As String
        Dim si As Double

        ' Ta is the first field of MCIA.TXT; it is appended to every data file name below, so each
        ' company has its own set of files.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, Ta)
        FileClose(1)
        ' From here on, any run-time error in either phase jumps to the "another user" message;
        ' once the duro051 marker is created, it goes through 11113, which first removes it.
        On Error GoTo 11111
        Archi1 = New String(" ", 5)
        Archi1 = "Error"
        'Esta es Mi propia rutina de Errores 
        For si = 1 To 5
            FileOpen(1, La400.Text + "errorred" + Ta + ".txt", OpenMode.Random, , , 5)
            FilePut(1, Archi1, 1, True)
            FileClose(1)

            FileOpen(1, La400.Text + "errorred1" + Ta + ".txt", OpenMode.Random, , , 5)
            FilePut(1, Archi1, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + Ta + ".txt")
            Rename(La400.Text + "errorred1" + Ta + ".txt", La400.Text + "errorred" + Ta + ".txt")
        Next si
        FileClose()
        GoTo 1

11113:
        ' Closes every file number left open by the failed step and removes the marker, so a run
        ' waiting at label 1 can go on, then falls through to the same message.
        FileClose()
        If Dir(La400.Text + "duro051" + Ta + ".txt") <> "" Then Kill(La400.Text + "duro051" + Ta + ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112

1:
        ' Spins with no pause while a duro051 marker exists and continues only once that file is
        ' deleted; a marker that is never removed keeps this loop running.
        If Dir(La400.Text + "duro051" + Ta + ".txt") <> "" Then
            GoTo 1
        End If
        ' Creates the marker that other runs wait on. It is deleted at the end of the routine,
        ' or at 11113 on an error.
        FileOpen(1, La400.Text + "duro051" + Ta + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        '******************************************** TERMINO DE TEMPORALES ************************************************* 

4000:
        ' FileGet and FilePut with fixed-length strings transfer Len(buffer) characters, so each
        ' buffer must stay exactly 600 characters to match the 600-byte records of MOVTOS, TEMPO,
        ' GRABA2, MOVNOM and GRABA.
        Dim Renglon6, Renglon7, Renglon8 As String 'Declarar los nuevos renglones
        Renglon6 = New String(" ", 600) 'Memoria para los Renglones
        Renglon7 = New String(" ", 600) 'Memoria para los Renglones
        Renglon8 = New String(" ", 600) 'Memoria para los Renglones
4020:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, Ta)
        FileClose(1)
4070:
        Archi3 = "TEMPO" + Ta + ".TXT"
4080:
        Iigua6 = 1
        Uno = 1
        Iigua3 = 1
        Iigua4 = 1
4090:
        J = 1
        J1 = 2
        Cantidad1 = 3
        cuantos = 3
        Codnom = 1
        i1 = 1
        Primero = 1
        i2 = 1
        Resultad = 1
        Mascara = "###,###,###"
        Expo = "######"
        Salto = 6
        J1 = J1 - J + 1
4120:
        'Pasar los movimientos a Structuras
        FileOpen(1, La400.Text + "MOVTOS" + Ta + ".TXT", OpenMode.Random, , , 600)
        CodMayo = 1
        i3 = 1
        Resultad1 = 1
        J2 = 1
        J4 = 1
        FinalArre = FinalArre + 1
4130:
        Cifra2 = "zzzzzzzz"
        Cifra1 = "        "
        J7 = 1
        K = 1
        J5 = 1
4140:
        ' TEMPO (file 2) collects the records sorted so far, and GRABA2 (file 3) receives each new
        ' merge of TEMPO with the in-memory list.
        FileOpen(2, La400.Text + Archi3, OpenMode.Random, , , 600) 'Abrior Archivo Chico
        FileOpen(3, La400.Text + "GRABA2" + Ta + ".TXT", OpenMode.Random, , , 600)
4190:
        ' An empty MOVTOS skips both the sort and the merge with MOVNOM: all files are closed and
        ' control goes straight to hiding the progress bar and deleting the marker.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4200:
        FinalArre = LOF(1) / 600
        ' FinalArre is one past the last of 200 batch slots, so i1 = 201 means the batch is full.
        ' Ultimo = 1001 is one past 1000 list entries (five full batches), the point where the
        ' list is merged with TEMPO. The LOF value assigned just above is overwritten.
        FinalArre = 200
        Ultimo = 1000
        Dim FinalArreg(200), ArregloAux1(1001), ArregloAux2(1001) As String
        FinalArre = FinalArre + 1
        Ultimo = Ultimo + 1
4210:
        ' "*" marks the end of each list; the merges test an entry's last character for it, and
        ' real entries end in a digit of their record number.
        ArregloAux1(1) = "*"
        ArregloAux2(1) = "*"
        Carac = 1
4220:
        ' At the end of MOVTOS the batch closes at i1, and Ultimo takes J5 so the file merge stops
        ' after the entries actually gathered. Opcion and Cantidad become 1, which at 4760 and
        ' 5230 ends the sort instead of starting another batch.
        If CodMayo > LOF(1) / 600 Then
            Ultimo = J5
            FinalArre = i1
            Opcion = 1
            Cantidad = 1
        Else
4230:
            ' The record is read before the limit checks; when the batch or list is full it is not
            ' stored yet, and CodMayo still points at it for the next batch.
            FileGet(1, Renglon6, CodMayo, True)
4240:
            ' J5 counts entries gathered since the last merge with TEMPO and is reset only at 5270
            ' and 5960. J5 = 1001 therefore means 1000 entries are in hand: the batch closes and
            ' Opcion = 1 sends the list to the file merge.
            If J5 = Ultimo Then
                FinalArre = i1
                Opcion = 1
            Else
4250:
                If i1 <> FinalArre Then
                    GoTo 4260
                End If
            End If
        End If
        GoTo 4310
4260:
        ' A batch entry is the 4-character key followed by the record number right-aligned in 8
        ' characters. Example: record 37 with key "0123" gives "0123      37", and the merges
        ' recover 37 with Val of the last 8 characters.
        Renglo1 = Str(CodMayo)
        Renglo1 = Strings.Right(Space(8) + Renglo1, 8)
4261:
        FinalArreg(i1) = Mid(Renglon6, 1, 4) + Renglo1
4280:
        i1 = i1 + 1
        J5 = J5 + 1
4300:
        ProgressBar1.Value = CodMayo
        CodMayo = CodMayo + 1
        GoTo 4220
4310:
        ' Orders FinalArreg(1..N) by their first 4 characters with a two-ended selection sort:
        ' each pass finds the first smallest and first largest key between Codnom and N, places
        ' the smallest at Codnom and the largest at N, then narrows the range from both ends.
        N = i1 - 1
4340:
        For k1 = Codnom To N
4350:
            Archi4 = Strings.Left(FinalArreg(k1), 4)
4360:
            ' Cifra2 and Cifra1 restart each pass at "zzzzzzzz" and eight spaces, so the first key
            ' scanned becomes both candidates; the strict comparisons keep the first of any equal
            ' keys.
            If Archi4 < Cifra2 Then
                Cifra2 = Archi4
                Menor = k1
                Valor = FinalArreg(k1)
            End If
4370:
            If Archi4 > Cifra1 Then
                Cifra1 = Archi4
                Mayor = k1
                Final = FinalArreg(k1)
            End If
4380:
        Next k1
4390:
        If Codnom > N Then
            GoTo 4450
        End If
4400:
        ' When the largest key sits at Codnom, swapping the smallest into Codnom would move it
        ' away from the index in Mayor, so this pass only places the largest. Example:
        ' 0300,0100,0400,0200 becomes 0100,0300,0200,0400 after pass one; pass two finds the
        ' largest (0300) at Codnom 2 and only swaps it with 0200 at N = 3.
        If Mayor <> Codnom Then
4410:
            New1 = FinalArreg(Codnom)
            FinalArreg(Codnom) = Valor
            FinalArreg(Menor) = New1
            J4 = J4 + 1
            Codnom = Codnom + 1
        End If
4420:
        New2 = FinalArreg(N)
        FinalArreg(N) = Final
        FinalArreg(Mayor) = New2
        J4 = J4 + 1
        N = N - 1
4430:
        Cifra2 = "zzzzzzzz"
        Cifra1 = "        "
4440:
        GoTo 4340
4450:
        ' Carac tells which list holds the entries merged so far: 1 means ArregloAux1, which is
        ' merged with the batch into ArregloAux2 here; otherwise the mirrored code at 5330 merges
        ' ArregloAux2 with the batch into ArregloAux1.
        If Carac <> 1 Then
            GoTo 5330
        End If
4460:
        ' The sorted batch (index Primero) and ArregloAux1 (index J7) are merged into ArregloAux2
        ' (index K). The merge ends when the list is at its "*" marker and Primero has passed the
        ' last batch entry; while the list is at its end, batch entries are taken.
        If Strings.Right(ArregloAux1(J7), 1) = "*" And Primero = FinalArre Then 'Verificar combinacion caso 1
            GoTo 4750
        End If
4470:
        If Strings.Right(ArregloAux1(J7), 1) = "*" Then 'Asignar ceros
            ArregloAux = "        "
            GoTo 4680
        End If
4500:
        If Strings.Right(ArregloAux1(J7), 1) = "*" And Primero = FinalArre Then 'verificar combinacion caso 1
            GoTo 4750
        End If
4510:
        If Strings.Right(ArregloAux1(J7), 1) = "*" Then 'Asignar ceros
            ArregloAux = "        "
        Else
4520:
            ArregloAux = Mid(ArregloAux1(J7), 1, 4)
4530:
            ' An entry keyed "9999" acts like the end marker: batch entries are taken until the
            ' batch runs out, then the merge stops without copying that entry or any list entry
            ' after it.
            If ArregloAux = "9999" And Primero = FinalArre Then 'Verificar Combinacion Caso 2
                GoTo 4750
            End If
4540:
            If ArregloAux = "9999" Then 'Asignar Ceros
                ArregloAux = "        "
            Else
4550:
                ' With the batch used up, Archi4 gets the "zzzzzzzz" ceiling and control drops to
                ' 4670, which copies the list entry.
                If Primero = FinalArre Then
                    Archi4 = "zzzzzzzz"
                Else
4580:
                    ArregloAux = Strings.Left(ArregloAux1(J7), 4)
4610:
                    If Primero = FinalArre Then
                        Archi4 = "zzzzzzzz"
                    Else
4620:
                        Archi4 = Strings.Left(FinalArreg(Primero), 4)
4640:
                        ' The smaller key goes first. On equal keys 4690 copies the list entry, so
                        ' entries from earlier batches stay ahead of equal keys from the current
                        ' batch.
                        If ArregloAux < Archi4 Then
                            GoTo 4670
                        End If
4650:
                        If ArregloAux > Archi4 Then
                            GoTo 4680
                        End If
4660:
                        GoTo 4690
                    End If
                End If
4670:
                ArregloAux2(K) = ArregloAux1(J7)
                ArregloAux1(J7) = ""
                K = K + 1
                GoTo 4700
            End If
        End If
4680:
        ' Taking a batch entry clears its slot and returns to 4500, not 4460, so the same list
        ' entry J7 is compared with the next batch entry.
        ArregloAux2(K) = FinalArreg(Primero)
        FinalArreg(Primero) = ""
        Primero = Primero + 1
        K = K + 1
        GoTo 4500
4690:
        ArregloAux2(K) = ArregloAux1(J7)
        ArregloAux1(J7) = ""
        K = K + 1
4700:
        J7 = J7 + 1
        GoTo 4460
4750:
4840:
        ' Flips Carac to show which list now holds the result, clears the list that was just read,
        ' and writes the "*" marker after the last entry written at K.
        If Carac = 1 Then
            Carac = 2
        Else
            Carac = 1
            GoTo 4860
        End If
4850:
        Array.Clear(ArregloAux1, 0, ArregloAux1.Length)
        ArregloAux2(K) = "*"
        GoTo 4760
4860:
        Array.Clear(ArregloAux2, 0, ArregloAux2.Length)
        ArregloAux1(K) = "*"
4760:
        ' Unless MOVTOS is exhausted or 1000 entries are gathered, the batch indexes reset and the
        ' record already read at CodMayo becomes the first entry of the next batch; J5 and the
        ' merged list carry over.
        If Not (Cantidad = 1 Or Opcion = 1) Then
4790:
            I = 0
            Codnom = 1
            J7 = 1
            K = 1
            i1 = 1
            Primero = 1
            Cifra2 = "zzzzzzzz"
            Cifra1 = "        "
            GoTo 4260
        End If
4930:
        ' Carac = 2 means the result is in ArregloAux2, which the mirrored file merge at 5630
        ' reads. Carac goes back to 1 because that merge resets both lists, and the next batch
        ' again merges into ArregloAux2.
        If Carac = 2 Then
            Carac = 1
            GoTo 5630
        End If
4940:
        ' TEMPO (file 2, record J2) and the sorted list (entry i2) are merged into GRABA2 (record
        ' Resultad1). The merge ends when TEMPO is past its last record and i2 equals Ultimo, one
        ' past the last list entry.
        If J2 > LOF(2) / 600 And i2 = Ultimo Then
            GoTo 5230
        End If
4950:
        If J2 > LOF(2) / 600 Then
            ArregloAux = "        "
            GoTo 5160
        End If
4960:
        ' A TEMPO record stays in Renglon7 until it is written. After a list entry is written,
        ' control returns to 4980 rather than 4940, so the same record is compared again without
        ' being read anew.
        FileGet(2, Renglon7, J2, True)
4980:
        If J2 > LOF(2) / 600 And i2 = Ultimo Then
            GoTo 5230
        End If
4990:
        If J2 > LOF(2) / 600 Then
            ArregloAux = "        "
        Else
5000:
            ArregloAux = Mid(Renglon7, 1, 4)
5030:
            If i2 = Ultimo Then
                Archi4 = "zzzzzzzz"
            Else
5060:
                ArregloAux = Mid(Renglon7, 1, 4)
5090:
                If i2 = Ultimo Then
                    Archi4 = "zzzzzzzz"
                Else
5100:
                    Archi4 = Strings.Left(ArregloAux1(i2), 4)
5120:
                    ' The TEMPO record is written first when its key is smaller or equal (5170),
                    ' so records from earlier rounds stay ahead of equal keys in the new list.
                    If ArregloAux < Archi4 Then
                        GoTo 5150
                    End If
5130:
                    If ArregloAux > Archi4 Then
                        GoTo 5160
                    End If
5140:
                    GoTo 5170
                End If
            End If
5150:
            ' LSet pads or cuts the record to exactly 600 characters before it is written.
            Renglon8 = LSet(Renglon7, Len(Renglon8))
            FilePut(3, Renglon8, CInt(Resultad1), True)
            Resultad1 = Resultad1 + 1
            GoTo 5190
        End If
5160:
        ' A list entry holds only the key and a record number, so the full record is read back
        ' from MOVTOS by that number and copied. Example: entry "0123      37" reads MOVTOS record
        ' 37.
        Archi5 = Val(Strings.Right(ArregloAux1(i2), 8))
        FileGet(1, Renglon6, Archi5, True)
        Renglon8 = Renglon6
        i2 = i2 + 1
        FilePut(3, Renglon8, CInt(Resultad1), True)
        Resultad1 = Resultad1 + 1
        GoTo 4980
5170:
        Renglon8 = Renglon7
        FilePut(3, Renglon8, CInt(Resultad1), True)
        Resultad1 = Resultad1 + 1
5190:
        J2 = J2 + 1
        GoTo 4940
5230:
        ' While MOVTOS still has records, GRABA2 becomes the new TEMPO and GRABA2 is reopened
        ' under its freed name, all batch and list state is reset, and record CodMayo is read
        ' again because Renglon6 was reused for the copied records; that record starts the next
        ' batch.
        If Cantidad <> 1 Then
5240:
            FileClose(3)
            FileClose(2)
            Kill(La400.Text + Archi3)
            Rename(La400.Text + "GRABA2" + Ta + ".TXT", La400.Text + Archi3)
5250:
            FileOpen(2, La400.Text + Archi3, OpenMode.Random, , , 600)
5260:
            FileOpen(3, La400.Text + "GRABA2" + Ta + ".TXT", OpenMode.Random, , , 600)
5270:
            I = 0
            Codnom = 1
            J2 = 1
            J7 = 1
            Resultad1 = 1
            K = 1
            i1 = 1
            J5 = 1
            Primero = 1
            i2 = 1
            Opcion = 0
            FinalArre = 201
            Cifra2 = "zzzzzzzz"
            Array.Clear(FinalArreg, 0, FinalArreg.Length)
            Array.Clear(ArregloAux1, 0, ArregloAux1.Length)
            Array.Clear(ArregloAux2, 0, ArregloAux2.Length)
            ArregloAux1(1) = "*"
            ArregloAux2(1) = "*"
            Cifra1 = "        "
            FileGet(1, Renglon6, CodMayo, True)
            GoTo 4260
        End If
5280:
        ' After the last round TEMPO holds every MOVTOS record in key order and replaces MOVTOS;
        ' this is the only point where the sort replaces MOVTOS.
        FileClose()
        Kill(La400.Text + Archi3)
        Rename(La400.Text + "GRABA2" + Ta + ".TXT", La400.Text + Archi3)
5290:
        Kill(La400.Text + "MOVTOS" + Ta + ".TXT")
        Rename(La400.Text + Archi3, La400.Text + "MOVTOS" + Ta + ".TXT")
5310:
        FileClose()
        GoTo 6010
5330:
        ' Mirrors the merge at 4460, reading ArregloAux2 at J7 and writing into ArregloAux1 at K;
        ' the same end, "9999" and tie rules apply.
        If Strings.Right(ArregloAux2(J7), 1) = "*" And Primero = FinalArre Then
            GoTo 4750
        End If
5340:
        If Strings.Right(ArregloAux2(J7), 1) = "*" Then
            ArregloAux = "        "
            GoTo 5550
        End If
5370:
        If Strings.Right(ArregloAux2(J7), 1) = "*" And Primero = FinalArre Then
            GoTo 4750
        End If
5380:
        If Strings.Right(ArregloAux2(J7), 1) = "*" Then
            ArregloAux = "        "
        Else
5390:
            ArregloAux = Mid(ArregloAux2(J7), 1, 4)
5400:
            If ArregloAux = "9999" And Primero = FinalArre Then
                GoTo 4750
            End If
5410:
            If ArregloAux = "9999" Then
                ArregloAux = "        "
            Else
5420:
                If Primero = FinalArre Then
                    Archi4 = "zzzzzzzz"
                Else
5450:
                    ArregloAux = Strings.Left(ArregloAux2(J7), 4)
5480:
                    If Primero = FinalArre Then
                        Archi4 = "zzzzzzzz"
                    Else
5490:
                        Archi4 = Strings.Left(FinalArreg(Primero), 4)
5510:
                        If ArregloAux < Archi4 Then
                            GoTo 5540
                        End If
5520:
                        If ArregloAux > Archi4 Then
                            GoTo 5550
                        End If
5530:
                        GoTo 5560
                    End If
                End If
5540:
                ArregloAux1(K) = ArregloAux2(J7)
                ArregloAux2(J7) = ""
                K = K + 1
                GoTo 5570
            End If
        End If
5550:
        ArregloAux1(K) = FinalArreg(Primero)
        FinalArreg(Primero) = ""
        Primero = Primero + 1
        K = K + 1
        GoTo 5370
5560:
        ArregloAux1(K) = ArregloAux2(J7)
        ArregloAux2(J7) = ""
        K = K + 1
5570:
        J7 = J7 + 1
        GoTo 5330
5630:
        ' Mirrors the TEMPO merge at 4940, taking list entries from ArregloAux2 instead of
        ' ArregloAux1.
        If J2 > LOF(2) / 600 And i2 = Ultimo Then
            GoTo 5920
        End If
5640:
        If J2 > LOF(2) / 600 Then
            ArregloAux = "        "
            GoTo 5850
        End If
5650:
        FileGet(2, Renglon7, J2, True)
5670:
        If J2 > LOF(2) / 600 And i2 = Ultimo Then
            GoTo 5920
        End If
5680:
        If J2 > LOF(2) / 600 Then
            ArregloAux = "        "
        Else
5690:
            ArregloAux = Mid(Renglon7, 1, 4)
5720:
            If i2 = Ultimo Then
                Archi4 = "zzzzzzzz"
            Else
5750:
                ArregloAux = Mid(Renglon7, 1, 4)
5780:
                If i2 = Ultimo Then
                    Archi4 = "zzzzzzzz"
                Else
5790:
                    Archi4 = Strings.Left(ArregloAux2(i2), 4)
5810:
                    If ArregloAux < Archi4 Then
                        GoTo 5840
                    End If
5820:
                    If ArregloAux > Archi4 Then
                        GoTo 5850
                    End If
5830:
                    GoTo 5860
                End If
            End If
5840:
            Renglon8 = Renglon7
            FilePut(3, Renglon8, CInt(Resultad1), True)
            Resultad1 = Resultad1 + 1
            GoTo 5880
        End If
5850:
        Archi5 = Val(Strings.Right(ArregloAux2(i2), 8))
        FileGet(1, Renglon6, Archi5, True)
        Renglon8 = Renglon6
        i2 = i2 + 1
        FilePut(3, Renglon8, CInt(Resultad1), True)
        Resultad1 = Resultad1 + 1
        GoTo 5670
5860:
        Renglon8 = Renglon7
        FilePut(3, Renglon8, CInt(Resultad1), True)
        Resultad1 = Resultad1 + 1
5880:
        J2 = J2 + 1
        GoTo 5630
5920:
        ' Same round change as at 5230: TEMPO is swapped for GRABA2, state is reset, and the
        ' pending record CodMayo is read again.
        If Cantidad <> 1 Then
5930:
            FileClose(3)
            FileClose(2)
            Kill(La400.Text + Archi3)
            Rename(La400.Text + "GRABA2" + Ta + ".TXT", La400.Text + Archi3)
5940:
            FileOpen(2, La400.Text + Archi3, OpenMode.Random, , , 600)
5950:
            FileOpen(3, La400.Text + "GRABA2" + Ta + ".TXT", OpenMode.Random, , , 600)
5960:
            I = 0
            Codnom = 1
            J2 = 1
            J7 = 1
            Resultad1 = 1
            K = 1
            i1 = 1
            J5 = 1
            Primero = 1
            i2 = 1
            Opcion = 0
            FinalArre = 201
            Cifra2 = "zzzzzzzz"
            Array.Clear(FinalArreg, 0, FinalArreg.Length)
            Array.Clear(ArregloAux1, 0, ArregloAux1.Length)
            Array.Clear(ArregloAux2, 0, ArregloAux2.Length)
            ArregloAux1(1) = "*"
            ArregloAux2(1) = "*"
            Cifra1 = "        "
            FileGet(1, Renglon6, CodMayo, True)
            GoTo 4260
        End If
5970:
        FileClose()
        Kill(La400.Text + Archi3)
        Rename(La400.Text + "GRABA2" + Ta + ".TXT", La400.Text + Archi3)
5980:
        Kill(La400.Text + "MOVTOS" + Ta + ".TXT")
        Rename(La400.Text + Archi3, La400.Text + "MOVTOS" + Ta + ".TXT")
6000:
        FileClose()
6010:
6050:
        'MOVIMIENTOS DE NOMINAS
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, Ta)
        FileClose(1)
6060:
        FinalArre = 500
        Codnom = 1
        i1 = 1
        Primero = 1
        Resultad = 1
        Salto = 2
6090:
        Archi3 = "MOVNOM" + Ta + ".TXT"
6100:
        FileOpen(1, La400.Text + "MOVTOS" + Ta + ".TXT", OpenMode.Random, , , 600)
        CodMayo = 1
        i3 = 1
        Resultad1 = 1
        J4 = 1
        J2 = 1
        FinalArre = FinalArre + 1
6110:
        Cifra2 = "zzzzzzzzzz"
        Cifra1 = "          "
        Cantidad = 0
6120:
        FileOpen(2, La400.Text + Archi3, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ' The maximum is the total record count of both files, and Resultad1 counts written
        ' records, so the bar fills once both are copied.
        ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text + "GRABA" + Ta + ".TXT", OpenMode.Random, , , 600)
6160:
        If CodMayo > LOF(1) / 600 Then
            Cantidad = 1
            GoTo 6190
        End If
6170:
        FileGet(1, Renglon6, CodMayo, True)
6180:
        ' renglon keeps the current MOVTOS record while MOVNOM records are written ahead of it;
        ' the next one is read only after it is written (6380 to 6200).
        renglon = Renglon6
6190:
        GoTo 6210
6200:
        CodMayo = CodMayo + 1
        GoTo 6160
6210:
        If J2 > LOF(2) / 600 And Cantidad = 1 Then
            GoTo 6440
        End If
6220:
        If J2 > LOF(2) / 600 Then
            ' "zzzzzzzzzz" stands for an exhausted file: it compares above keys made of digits and
            ' letters, so the other file's records are written until both are done.
            Base = "zzzzzzzzzz"
        Else
6230:
            FileGet(2, Renglon7, J2, True)
6250:
            If J2 > LOF(2) / 600 And Cantidad = 1 Then
                GoTo 6440
            End If
6260:
            If J2 > LOF(2) / 600 Then
                Base = "zzzzzzzzzz"
            Else
6290:
                Base = Mid(Renglon7, 1, 4)
            End If
        End If
6300:
        If Cantidad = 1 Then
            Archi4 = "zzzzzzzzzz"
        Else
6320:
            Archi4 = Mid(renglon, 1, 4)
        End If
6340:
        ' Example: MOVNOM keys 0001 and 0003 with MOVTOS keys 0002 and 0003 give 0001, 0002, then
        ' the MOVNOM 0003 before the MOVTOS 0003, because equal keys write the MOVNOM record first
        ' (6390).
        If Base < Archi4 Then
            GoTo 6370
        End If
6350:
        If Base > Archi4 Then
            GoTo 6380
        End If
6360:
        If Base = Archi4 Then
            GoTo 6390
        End If
6370:
        Renglon8 = Renglon7
        ProgressBar1.Value = Resultad1
        FilePut(3, Renglon8, CInt(Resultad1), True)
        Resultad1 = Resultad1 + 1
        GoTo 6410
6380:
        Renglon8 = renglon
        Primero = Primero + 1
        ProgressBar1.Value = Resultad1
        FilePut(3, Renglon8, CInt(Resultad1), True)
        Resultad1 = Resultad1 + 1
        GoTo 6200
6390:
        Renglon8 = Renglon7
        ProgressBar1.Value = Resultad1
        FilePut(3, Renglon8, CInt(Resultad1), True)
        Resultad1 = Resultad1 + 1
6410:
        J2 = J2 + 1
        GoTo 6210
6440:
        If Cantidad <> 1 Then
6450:
            Codnom = 1
            J2 = 1
            Resultad1 = 1
            i1 = 1
            Primero = 1
            Cifra2 = "zzzzzzzz"
            Cifra1 = "        "
            GoTo 6180
        End If
6460:
        ' GRABA replaces MOVNOM and the sorted MOVTOS is deleted, so its movements remain only
        ' inside MOVNOM.
        FileClose()
        Kill(La400.Text + Archi3)
        Rename(La400.Text + "GRABA" + Ta + ".TXT", La400.Text + Archi3)
6470:
        Kill(La400.Text + "MOVTOS" + Ta + ".TXT")
        FileClose()
6480:
        ' This label is reached after a normal finish and also directly from 4190 when MOVTOS is
        ' empty.
        ProgressBar1.Visible = False
7000:
        ProgressBar1.Visible = False
        ' Deleting the marker lets a run waiting at label 1 proceed.
        If Dir(La400.Text + "duro051" + Ta + ".txt") <> "" Then
            Kill(La400.Text + "duro051" + Ta + ".txt")
        End If
11112:
    End Sub
End Class
