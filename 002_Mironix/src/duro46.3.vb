' Merges the pending new records in ALTAS into the MSTNOM master file of the current company. Both
' are random-access files of 600-byte records, keyed by their first four characters. The company
' code comes from MCIA.TXT and the folder from La400's text, and a marker file duro46<cia>.txt is
' waited on, created, and removed at the end. ALTAS is first sorted by an external merge sort:
' chunks of up to 200 keys are sorted in CHEQUE1, merged into a block run of up to 1000 in
' YYY1/YYY2, and each block is merged with the growing sorted file TEMPO through GRABA2. The
' sorted ALTAS is then merged with MSTNOM into GRABA, which replaces MSTNOM. All stages share the
' variables and file numbers 1 to 3, with control moving by numbered labels and GoTo.
Partial Public Class duro46
    Inherits System.Windows.Forms.Form

    Private Sub MSTEMP()
        Dim cia As String
        Dim regAlta As String
        Dim mayorTexto As String
        Dim posMayor As Double
        Dim menorTexto As String
        Dim posMenor As Double
        Dim finAltas As Double
        Dim finBloque As Double
        Dim tope As Double
        ' The company code read here names every data file used below; for example, cia 07 gives
        ' ALTAS07.TXT, TEMPO07.TXT and duro4607.txt.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cia)
        FileClose(1)

        ' Until the duro46 marker is created, any file error ends at this message; later ones
        ' show their own and remove the marker.
        On Error GoTo 11111

        ' marca is exactly 5 characters, matching the record length of 5 used for both probe
        ' files.
        Dim marca As String = New String(" ", 5)
        marca = "Error"

        ' Each of the five passes writes both probe files, deletes one, and renames the other onto
        ' it. If any of these steps raises an error, for example because another process holds a
        ' file open, the handler above shows the busy message and the sub exits without creating
        ' the marker.
        For intento As Double = 1 To 5
            FileOpen(1, Me.La400.Text + "errorred" & cia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, marca, 1, True)
            FileClose(1)
            FileOpen(1, Me.La400.Text + "errorred1" & cia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, marca, 1, True)
            FileClose(1)
            Kill(Me.La400.Text + "errorred" & cia & ".txt")
            Rename(Me.La400.Text + "errorred1" & cia & ".txt", Me.La400.Text + "errorred" & cia & ".txt")
        Next
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Loops here, re-checking without pause, until the duro46 marker is gone, then creates it
        ' with content 1, so another run of this sub waits at this point until the marker is
        ' deleted at 7000.
        If Dir(Me.La400.Text + "duro46" & cia & ".txt") <> "" Then
            GoTo 1
        End If
        FileOpen(1, Me.La400.Text + "duro46" & cia & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here on, every error shows its description, closes all files and resumes at 7000,
        ' which removes the marker.
        On Error GoTo 11113

4000:
        Dim claveMaestro As String
        Dim numAlta As Double
        Dim cuenta As Double
        Dim clave1 As String
        Dim temporal2 As String
        Dim temporal1 As String
        Dim clave2 As String
        Dim indice As Double
        Dim ultimo As Double
        Dim numero As String
        Dim turno As Double
        Dim limite As Double
        Dim leidos As Double
        Dim destino As Double
        Dim origen As Double
        Dim mayor As String
        Dim menor As String
        Dim cambios As Double
        Dim regMaestro As Double
        Dim regSalida As Double
        Dim auxiliar1 As Double
        Dim regAltas As Double
        Dim columnas As Double
        Dim formato2 As String
        Dim formato1 As String
        Dim auxiliar2 As Double
        Dim posBloque As Double
        Dim posCheque As Double
        Dim totalCheques As Double
        Dim inicio As Double
        Dim auxiliar3 As Double
        Dim auxiliar4 As Double
        Dim longitud As Double
        Dim desde As Double
        Dim auxiliar5 As Double
        Dim auxiliar6 As Double
        Dim auxiliar7 As Double
        Dim auxiliar8 As Double
        Dim archivo As String

        ' FileGet and FilePut with fixed length move as many characters as the string holds, so
        ' these 600-space buffers make each read and write one whole 600-byte record.
        Dim Blancos1 As String = New String(" ", 600)
        Dim Blancos2 As String = New String(" ", 600)
        Dim Blancos3 As String = New String(" ", 600)

4020:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cia)
        FileClose(1)
4070:
        ' TEMPO holds the sorted result of all ALTAS blocks merged so far; GRABA2 receives each
        ' new merge and is then renamed onto it.
        archivo = "TEMPO" & cia & ".TXT"
4080:
        auxiliar8 = 1
        auxiliar7 = 1
        auxiliar6 = 1
        auxiliar5 = 1
4090:
        desde = 1
        longitud = 2
        auxiliar4 = 3
        auxiliar3 = 3
        inicio = 1
        totalCheques = 1
        posCheque = 1
        posBloque = 1
        auxiliar2 = 1
        formato1 = "###,###,###"
        formato2 = "######"
        columnas = 6
        longitud = longitud - desde + 1
4120:
        ' ALTAS stays open as file 1 for the whole sort, and its record count is LOF(1)/600.
        FileOpen(1, Me.La400.Text + "ALTAS" & cia & ".TXT", OpenMode.Random, , , 600)
        regAltas = 1
        auxiliar1 = 1
        regSalida = 1
        regMaestro = 1
        cambios = 1
        tope += 1
4130:
        menor = "zzzzzzzz"
        mayor = "        "
        origen = 1
        destino = 1
        leidos = 1
4140:
        ' Both work files are deleted and reopened, so they start empty and the first block merge
        ' writes only block records.
        If Dir(Me.La400.Text + archivo) <> "" Then Kill(Me.La400.Text + archivo)
        If Dir(Me.La400.Text + "GRABA2" & cia & ".TXT") <> "" Then Kill(Me.La400.Text + "GRABA2" & cia & ".TXT")
        FileOpen(2, Me.La400.Text + archivo, OpenMode.Random, , , 600)
        FileOpen(3, Me.La400.Text + "GRABA2" & cia & ".TXT", OpenMode.Random, , , 600)
4190:
        ' With no ALTAS records, the sort and the master merge are both skipped; only the progress
        ' bar is hidden and the marker removed.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
4200:
            tope = LOF(1) / 600
            ' The record count just computed is overwritten: tope is the chunk size of 200 and
            ' limite the block size of 1000. Both are raised by one because the counters start at
            ' 1, so totalCheques=201 means CHEQUE1(1..200) is full and leidos=1001 means 1000 keys
            ' are in the block.
            tope = 200
            limite = 1000
            ' CHEQUE1 holds one chunk as 12-character entries (a 4-character key plus an
            ' 8-character ALTAS record number). YYY1 and YYY2 take turns as source and destination
            ' of the block run.
            Dim CHEQUE1(200) As String
            Dim YYY1(1001) As String
            Dim YYY2(1001) As String
            tope += 1
            limite += 1
4210:
            ' A value ending in * marks the end of a run, so each run starts empty; turno=1 means
            ' the current run is in YYY1.
            YYY1(1) = "*"
            YYY2(1) = "*"
            turno = 1
4220:
            ' At end of file, the limits shrink to what was read: limite=leidos and
            ' tope=totalCheques make the exhausted tests below (posBloque=limite, posCheque=tope)
            ' true just after the last stored entry. Both end flags are set.
            If regAltas > LOF(1) / 600 Then
                limite = leidos
                tope = totalCheques
                finBloque = 1
                finAltas = 1
            Else
4230:
                FileGet(1, Blancos1, regAltas, True)
4240:
                ' When the block is full, the record just read is not stored and regAltas is not
                ' advanced; 5270 reads it again as the first entry of the next block.
                If leidos = limite Then
                    tope = totalCheques
                    finBloque = 1
                Else
4250:
                    ' With the chunk full (totalCheques=201), the record stays in Blancos1 and is
                    ' stored after the merge by the jump to 4260 at 4760.
                    If totalCheques <> tope Then
                        GoTo 4260
                    End If
                End If
            End If
            GoTo 4310
4260:
            ' For example, record 37 with key AB12 gives the entry "AB12      37"; Val later turns
            ' its last 8 characters back into 37.
            numero = Str(regAltas)
            numero = Strings.Right(Space(8) + numero, 8)
4261:
            CHEQUE1(totalCheques) = Mid(Blancos1, 1, 4) + numero
4280:
            totalCheques += 1
            leidos += 1
4300:
            ProgressBar1.Value = regAltas
            regAltas += 1
            GoTo 4220
4310:
            ' Double-ended selection sort of CHEQUE1(inicio..ultimo). Each pass finds the smallest
            ' and largest key, moves the smallest to inicio and the largest to ultimo, and narrows
            ' the range from both ends until inicio passes ultimo.
            ultimo = totalCheques - 1
4340:
            For indice = inicio To ultimo
4350:
                clave2 = Strings.Left(CHEQUE1(indice), 4)
4360:
                ' The strict comparisons keep the first position found among equal keys.
                If clave2 < menor Then
                    menor = clave2
                    posMenor = indice
                    menorTexto = CHEQUE1(indice)
                End If
4370:
                If clave2 > mayor Then
                    mayor = clave2
                    posMayor = indice
                    mayorTexto = CHEQUE1(indice)
                End If
4380:
            Next
4390:
            If inicio > ultimo Then
                GoTo 4450
            End If
4400:
            ' When the largest key sits at inicio, swapping the smallest into inicio would move it
            ' and leave posMayor stale. So this pass places only the largest and inicio stays put;
            ' a later pass handles the smallest.
            If posMayor = inicio Then

            Else
4410:
                temporal1 = CHEQUE1(inicio)
                CHEQUE1(inicio) = menorTexto
                CHEQUE1(posMenor) = temporal1
                cambios += 1
                inicio += 1
            End If
4420:
            temporal2 = CHEQUE1(ultimo)
            CHEQUE1(ultimo) = mayorTexto
            CHEQUE1(posMayor) = temporal2
            cambios += 1
            ultimo -= 1
4430:
            ' Resetting the extremes before rescanning lets the next pass find them afresh in the
            ' narrower range.
            menor = "zzzzzzzz"
            mayor = "        "
4440:
            GoTo 4340
4450:
            ' turno chooses the merge direction. With 1, the sorted chunk is merged with YYY1 into
            ' YYY2; with 2, it is merged with YYY2 into YYY1 at 5330. The run thus alternates
            ' between the arrays without copying back.
            If turno = 1 Then

            Else
                GoTo 5330
            End If
4460:
            ' The merge ends when the run has reached its * marker and CHEQUE1 is exhausted
            ' (posCheque=tope).
            If Strings.Right(YYY1(origen), 1) = "*" And posCheque = tope Then
                GoTo 4750
            End If
4470:
            If Strings.Right(YYY1(origen), 1) = "*" Then
                clave1 = "        "
                GoTo 4680
            End If
4500:
            If Strings.Right(YYY1(origen), 1) = "*" And posCheque = tope Then
                GoTo 4750
            End If
4510:
            If Strings.Right(YYY1(origen), 1) = "*" Then
                clave1 = "        "
            Else
4520:
                ' A run entry keyed 9999 is handled like the end marker: once CHEQUE1 is exhausted
                ' the merge ends without copying it, and before that chunk entries are taken.
                clave1 = Mid(YYY1(origen), 1, 4)
4530:
                If clave1 = "9999" And posCheque = tope Then
                    GoTo 4750
                End If
4540:
                If clave1 = "9999" Then
                    clave1 = "        "
                Else
4550:
                    ' With CHEQUE1 exhausted, clave2 is set above any key and control falls to
                    ' 4670, which copies the run entry.
                    If posCheque = tope Then
                        clave2 = "zzzzzzzz"
                    Else
4580:
                        clave1 = Strings.Left(YYY1(origen), 4)
4610:
                        If posCheque = tope Then
                            clave2 = "zzzzzzzz"
                        Else
4620:
                            clave2 = Strings.Left(CHEQUE1(posCheque), 4)
4640:
                            ' On equal keys the run entry is copied first (4690), so records from
                            ' earlier chunks stay ahead of later ones with the same key.
                            If clave1 < clave2 Then
                                GoTo 4670
                            End If
4650:
                            If clave1 > clave2 Then
                                GoTo 4680
                            End If
4660:
                            GoTo 4690
                        End If
                    End If
4670:
                    YYY2(destino) = YYY1(origen)
                    YYY1(origen) = ""
                    destino += 1
                    GoTo 4700
                End If
            End If
4680:
            ' Takes the chunk entry and re-enters the tests at 4500 without advancing origen,
            ' because the run entry is still unconsumed.
            YYY2(destino) = CHEQUE1(posCheque)
            CHEQUE1(posCheque) = ""
            posCheque += 1
            destino += 1
            GoTo 4500
4690:
            YYY2(destino) = YYY1(origen)
            YYY1(origen) = ""
            destino += 1
4700:
            origen += 1
            GoTo 4460
4750:
            GoTo 4840
4760:
            ' If the block has room for more records, the chunk counters reset and control returns
            ' to 4260 rather than 4220. This stores the record already held in Blancos1 without
            ' reading it again.
            If finAltas = 1 Or finBloque = 1 Then

            Else
4790:
                cuenta = 0
                inicio = 1
                origen = 1
                destino = 1
                totalCheques = 1
                posCheque = 1
                menor = "zzzzzzzz"
                mayor = "        "
                GoTo 4260
            End If
4800:
4830:
            GoTo 4930
4840:
            ' After each merge turno flips, the source array is cleared and a * is placed after
            ' the last merged entry, so the destination becomes the run for the next chunk.
            If turno = 1 Then
                turno = 2
            Else
                turno = 1
                GoTo 4860
            End If
4850:
            Array.Clear(YYY1, 0, YYY1.Length)
            YYY2(destino) = "*"
            GoTo 4760
4860:
            Array.Clear(YYY2, 0, YYY2.Length)
            YYY1(destino) = "*"
            GoTo 4760
4930:
            ' At block end, turno tells which array holds the block: 2 means YYY2 and the merge at
            ' 5630. turno is set back to 1 because the next block starts in YYY1.
            If turno = 2 Then
                turno = 1
                GoTo 5630
            End If
4940:
            ' Merges the sorted block with TEMPO (file 2) into GRABA2 (file 3); when both are
            ' exhausted, control goes to 5230.
            If regMaestro > LOF(2) / 600 And posBloque = limite Then
                GoTo 5230
            End If
4950:
            ' With TEMPO exhausted, only block entries remain, and 5160 takes them.
            If regMaestro > LOF(2) / 600 Then
                clave1 = "        "
                GoTo 5160
            End If
4960:
            FileGet(2, Blancos2, regMaestro, True)
4980:
            If regMaestro > LOF(2) / 600 And posBloque = limite Then
                GoTo 5230
            End If
4990:
            If regMaestro > LOF(2) / 600 Then
                clave1 = "        "
            Else
5000:
                clave1 = Mid(Blancos2, 1, 4)
5030:
                ' With the block exhausted, clave2 sorts above any key, so 5150 copies the TEMPO
                ' record.
                If posBloque = limite Then
                    clave2 = "zzzzzzzz"
                Else
5060:
                    clave1 = Mid(Blancos2, 1, 4)
5090:
                    If posBloque = limite Then
                        clave2 = "zzzzzzzz"
                    Else
5100:
                        clave2 = Strings.Left(YYY1(posBloque), 4)
5120:
                        ' Equal keys copy the TEMPO record first (5170), which keeps records of
                        ' earlier blocks ahead of later ones.
                        If clave1 < clave2 Then
                            GoTo 5150
                        End If
5130:
                        If clave1 > clave2 Then
                            GoTo 5160
                        End If
5140:
                        GoTo 5170
                    End If
                End If
5150:
                ' LSet keeps the written record exactly as long as Blancos3, 600 characters.
                Blancos3 = LSet(Blancos2, Len(Blancos3))
                FilePut(3, Blancos3, CInt(regSalida), True)
                regSalida += 1
                GoTo 5190
            End If
5160:
            ' The block holds only keys and record numbers, so the full record is fetched from
            ' ALTAS by the number in the entry's last 8 characters; for example, "AB12      37"
            ' reads record 37.
            numAlta = Val(Strings.Right(YYY1(posBloque), 8))
            FileGet(1, Blancos1, numAlta, True)
            Blancos3 = Blancos1
            posBloque += 1
            FilePut(3, Blancos3, CInt(regSalida), True)
            regSalida += 1
            ' Returns to 4980, not 4940, so the TEMPO record already in Blancos2 is compared again
            ' without a second read.
            GoTo 4980
5170:
            Blancos3 = Blancos2
            FilePut(3, Blancos3, CInt(regSalida), True)
            regSalida += 1
5190:
            regMaestro += 1
            GoTo 4940
5230:
            ' At end of ALTAS, control finishes at 5280. Otherwise GRABA2 becomes the new TEMPO
            ' and a fresh GRABA2 is opened for the next block.
            If finAltas = 1 Then

            Else
5240:
                FileClose(3)
                FileClose(2)
                Kill(Me.La400.Text + archivo)
                Rename(Me.La400.Text + "GRABA2" & cia & ".TXT", Me.La400.Text + archivo)
5250:
                FileOpen(2, Me.La400.Text + archivo, OpenMode.Random, , , 600)
5260:
                FileOpen(3, Me.La400.Text + "GRABA2" & cia & ".TXT", OpenMode.Random, , , 600)
5270:
                cuenta = 0
                inicio = 1
                regMaestro = 1
                origen = 1
                regSalida = 1
                destino = 1
                totalCheques = 1
                leidos = 1
                posCheque = 1
                posBloque = 1
                finBloque = 0
                tope = 201
                menor = "zzzzzzzz"
                Array.Clear(CHEQUE1, 0, CHEQUE1.Length)
                Array.Clear(YYY1, 0, YYY1.Length)
                Array.Clear(YYY2, 0, YYY2.Length)
                YYY1(1) = "*"
                YYY2(1) = "*"
                mayor = "        "
                ' Reads record regAltas again, the one left unstored when the block filled, and
                ' 4260 stores it as the first entry of the new block.
                FileGet(1, Blancos1, regAltas, True)
                GoTo 4260
            End If
5280:
            ' GRABA2 replaces TEMPO, which is then renamed onto ALTAS, leaving ALTAS sorted by its
            ' 4-character key.
            FileClose()
            Kill(Me.La400.Text + archivo)
            Rename(Me.La400.Text + "GRABA2" & cia & ".TXT", Me.La400.Text + archivo)
5290:
            Kill(Me.La400.Text + "ALTAS" & cia & ".TXT")
            Rename(Me.La400.Text + archivo, Me.La400.Text + "ALTAS" & cia & ".TXT")
5310:
            FileClose()
            GoTo 6010
5330:
            ' Same merge as at 4460, with the roles of YYY1 and YYY2 swapped.
            If Strings.Right(YYY2(origen), 1) = "*" And posCheque = tope Then
                GoTo 4750
            End If
5340:
            If Strings.Right(YYY2(origen), 1) = "*" Then
                clave1 = "        "
                GoTo 5550
            End If
5370:
            If Strings.Right(YYY2(origen), 1) = "*" And posCheque = tope Then
                GoTo 4750
            End If
5380:
            If Strings.Right(YYY2(origen), 1) = "*" Then
                clave1 = "        "
            Else
5390:
                clave1 = Mid(YYY2(origen), 1, 4)
5400:
                If clave1 = "9999" And posCheque = tope Then
                    GoTo 4750
                End If
5410:
                If clave1 = "9999" Then
                    clave1 = "        "
                Else
5420:
                    If posCheque = tope Then
                        clave2 = "zzzzzzzz"
                    Else
5450:
                        clave1 = Strings.Left(YYY2(origen), 4)
5480:
                        If posCheque = tope Then
                            clave2 = "zzzzzzzz"
                        Else
5490:
                            clave2 = Strings.Left(CHEQUE1(posCheque), 4)
5510:
                            If clave1 < clave2 Then
                                GoTo 5540
                            End If
5520:
                            If clave1 > clave2 Then
                                GoTo 5550
                            End If
5530:
                            GoTo 5560
                        End If
                    End If
5540:
                    YYY1(destino) = YYY2(origen)
                    YYY2(origen) = ""
                    destino += 1
                    GoTo 5570
                End If
            End If
5550:
            YYY1(destino) = CHEQUE1(posCheque)
            CHEQUE1(posCheque) = ""
            posCheque += 1
            destino += 1
            GoTo 5370
5560:
            YYY1(destino) = YYY2(origen)
            YYY2(origen) = ""
            destino += 1
5570:
            origen += 1
            GoTo 5330
5630:
            ' Same merge with TEMPO as at 4940, reading the block from YYY2.
            If regMaestro > LOF(2) / 600 And posBloque = limite Then
                GoTo 5920
            End If
5640:
            If regMaestro > LOF(2) / 600 Then
                clave1 = "        "
                GoTo 5850
            End If
5650:
            FileGet(2, Blancos2, regMaestro, True)
5670:
            If regMaestro > LOF(2) / 600 And posBloque = limite Then
                GoTo 5920
            End If
5680:
            If regMaestro > LOF(2) / 600 Then
                clave1 = "        "
            Else
5690:
                clave1 = Mid(Blancos2, 1, 4)
5720:
                If posBloque = limite Then
                    clave2 = "zzzzzzzz"
                Else
5750:
                    clave1 = Mid(Blancos2, 1, 4)
5780:
                    If posBloque = limite Then
                        clave2 = "zzzzzzzz"
                    Else
5790:
                        clave2 = Strings.Left(YYY2(posBloque), 4)
5810:
                        If clave1 < clave2 Then
                            GoTo 5840
                        End If
5820:
                        If clave1 > clave2 Then
                            GoTo 5850
                        End If
5830:
                        GoTo 5860
                    End If
                End If
5840:
                Blancos3 = Blancos2
                FilePut(3, Blancos3, CInt(regSalida), True)
                regSalida += 1
                GoTo 5880
            End If
5850:
            numAlta = Val(Strings.Right(YYY2(posBloque), 8))
            FileGet(1, Blancos1, numAlta, True)
            Blancos3 = Blancos1
            posBloque += 1
            FilePut(3, Blancos3, CInt(regSalida), True)
            regSalida += 1
            GoTo 5670
5860:
            Blancos3 = Blancos2
            FilePut(3, Blancos3, CInt(regSalida), True)
            regSalida += 1
5880:
            regMaestro += 1
            GoTo 5630
5920:
            If finAltas = 1 Then

            Else
5930:
                FileClose(3)
                FileClose(2)
                Kill(Me.La400.Text + archivo)
                Rename(Me.La400.Text + "GRABA2" & cia & ".TXT", Me.La400.Text + archivo)
5940:
                FileOpen(2, Me.La400.Text + archivo, OpenMode.Random, , , 600)
5950:
                FileOpen(3, Me.La400.Text + "GRABA2" & cia & ".TXT", OpenMode.Random, , , 600)
5960:
                cuenta = 0
                inicio = 1
                regMaestro = 1
                origen = 1
                regSalida = 1
                destino = 1
                totalCheques = 1
                leidos = 1
                posCheque = 1
                posBloque = 1
                finBloque = 0
                tope = 201
                menor = "zzzzzzzz"
                Array.Clear(CHEQUE1, 0, CHEQUE1.Length)
                Array.Clear(YYY1, 0, YYY1.Length)
                Array.Clear(YYY2, 0, YYY2.Length)
                YYY1(1) = "*"
                YYY2(1) = "*"
                mayor = "        "
                FileGet(1, Blancos1, regAltas, True)
                GoTo 4260
            End If
5970:
            FileClose()
            Kill(Me.La400.Text + archivo)
            Rename(Me.La400.Text + "GRABA2" & cia & ".TXT", Me.La400.Text + archivo)
5980:
            Kill(Me.La400.Text + "ALTAS" & cia & ".TXT")
            Rename(Me.La400.Text + archivo, Me.La400.Text + "ALTAS" & cia & ".TXT")
6000:
            FileClose()
6010:
6050:
            FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
            Input(1, cia)
            FileClose(1)
6060:
            tope = 500
            inicio = 1
            totalCheques = 1
            posCheque = 1
            auxiliar2 = 1
            columnas = 2
6090:
            ' Second stage: the sorted ALTAS (file 1) is merged with MSTNOM (file 2) into GRABA
            ' (file 3).
            archivo = "MSTNOM" & cia & ".TXT"
6100:
            FileOpen(1, Me.La400.Text + "ALTAS" & cia & ".TXT", OpenMode.Random, , , 600)
            regAltas = 1
            auxiliar1 = 1
            regSalida = 1
            cambios = 1
            regMaestro = 1
            tope += 1
6110:
            menor = "zzzzzzzzzz"
            mayor = "          "
            finAltas = 0
6120:
            FileOpen(2, Me.La400.Text + archivo, OpenMode.Random, , , 600)
            ProgressBar1.Minimum = 0
            ' The maximum covers both files, since each record of either is written once to GRABA
            ' and regSalida drives the bar.
            ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
            ProgressBar1.Visible = True
            FileOpen(3, Me.La400.Text + "GRABA" & cia & ".TXT", OpenMode.Random, , , 600)
6160:
            ' Fetches the next ALTAS record into regAlta, or sets finAltas when none remain.
            If regAltas > LOF(1) / 600 Then
                finAltas = 1
            Else
6170:
                FileGet(1, Blancos1, regAltas, True)
6180:
                regAlta = Blancos1
            End If
            GoTo 6210
6190:
6200:
            regAltas += 1
            GoTo 6160
6210:
            If regMaestro > LOF(2) / 600 And finAltas = 1 Then
                GoTo 6440
            End If
6220:
            ' An exhausted MSTNOM gets a key of ten z characters, above any 4-character key, so
            ' the remaining ALTAS records are written.
            If regMaestro > LOF(2) / 600 Then
                claveMaestro = "zzzzzzzzzz"
            Else
6230:
                FileGet(2, Blancos2, regMaestro, True)
6250:
                If regMaestro > LOF(2) / 600 And finAltas = 1 Then
                    GoTo 6440
                End If
6260:
                If regMaestro > LOF(2) / 600 Then
                    claveMaestro = "zzzzzzzzzz"
                Else
6290:
                    claveMaestro = Mid(Blancos2, 1, 4)
                End If
            End If
6300:
            If finAltas = 1 Then
                clave2 = "zzzzzzzzzz"
            Else
6320:
                clave2 = Mid(regAlta, 1, 4)
            End If
6340:
            ' If the master key is smaller, the master record is written and the master advances.
            ' If it is larger, the ALTAS record is written and the next one is read via 6190. If
            ' equal, the master record is written first and the ALTAS record waits, so new records
            ' follow existing ones with the same key.
            If claveMaestro < clave2 Then

            Else
6350:
                If claveMaestro > clave2 Then
                    GoTo 6380
                End If
6360:
                If claveMaestro = clave2 Then
                    GoTo 6390
                End If
            End If
6370:
            Blancos3 = Blancos2
            ProgressBar1.Value = regSalida
            FilePut(3, Blancos3, CInt(regSalida), True)
            regSalida += 1
            GoTo 6410
6380:
            Blancos3 = regAlta
            posCheque += 1
            ProgressBar1.Value = regSalida
            FilePut(3, Blancos3, CInt(regSalida), True)
            regSalida += 1
            GoTo 6190
6390:
            Blancos3 = Blancos2
            ProgressBar1.Value = regSalida
            FilePut(3, Blancos3, CInt(regSalida), True)
            regSalida += 1
6410:
            regMaestro += 1
            GoTo 6210
6440:
            If finAltas = 1 Then

            Else
6450:
                inicio = 1
                regMaestro = 1
                regSalida = 1
                totalCheques = 1
                posCheque = 1
                menor = "zzzzzzzz"
                mayor = "        "
                GoTo 6180
            End If
6460:
            ' GRABA replaces MSTNOM, and the consumed ALTAS is deleted.
            FileClose()
            Kill(Me.La400.Text + archivo)
            Rename(Me.La400.Text + "GRABA" & cia & ".TXT", Me.La400.Text + archivo)
6470:
            Kill(Me.La400.Text + "ALTAS" & cia & ".TXT")
            FileClose()
        End If
6480:
        ProgressBar1.Visible = False
7000:
        ' Reached both at the normal end and from the error handler; deleting the marker lets a
        ' run waiting at label 1 continue.
        ProgressBar1.Visible = False
        If Dir(Me.La400.Text + "duro46" & cia & ".txt") <> "" Then
            Kill(Me.La400.Text + "duro46" & cia & ".txt")
        End If
11112:
        Exit Sub
11113:
        ' Resume 7000 clears the error and still removes the marker after a failed merge.
        MsgBox(Err.Description)
        FileClose()
        Resume 7000
    End Sub
End Class
