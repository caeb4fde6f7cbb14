' Locks one company's files with a marker, then sorts that company's movement file and merges it
' into a period file. ACUMULAR reads the company code from MCIA.TXT and uses it, with the prefix
' La400.Text, in every working file name. CrearMarca creates the marker file exclusively, and
' ACUMULAR deletes that marker when it finishes. Phase one sorts MOVNOM in memory batches of up to
' 200 keys and merges the batches into a list of up to 1000 keys. It merges that list with the run
' already on disk through TEMPO and GRABA2, and finally replaces MOVNOM with the sorted records.
' Phase two merges the sorted MOVNOM into the NOM file through GRABA and then deletes MOVNOM. File
' numbers 1 to 3 and ProgressBar1 are shared by all these steps.
Partial Class duro23
    Inherits System.Windows.Forms.Form

    Private Sub ACUMULAR()
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim l_mcia As String
        Input(1, l_mcia)
        FileClose(1)
        Dim l_Error As String, s As Double
        Dim marca_propia As Boolean = False
        ' On Error stays in force for the whole method. Any runtime error in the check, sort,
        ' merge or renames lands at 11111, shows the busy message and, once the marker is held,
        ' deletes it.
        On Error GoTo 11111
        ' The final value "Error" is exactly 5 characters, matching the record length of 5, so the
        ' fixed-length FilePut fills exactly one record.
        l_Error = New String(" "c, 5)
        l_Error = "Error"
        'VERIFICO SI OTRO USUARIO ESTA USANDO ESTA EMPRESA------------------------
        For s = 1 To 5
            FileOpen(1, La400.Text & "errorred" & l_mcia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, l_Error, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & l_mcia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, l_Error, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & l_mcia & ".txt")
            Rename(La400.Text & "errorred1" & l_mcia & ".txt", La400.Text & "errorred" & l_mcia & ".txt")
        Next s
        FileClose()
        GoTo 1
11111:
        FileClose()
        ' marca_propia becomes True only after CrearMarca has succeeded in this call, so only the
        ' call that created the marker deletes it.
        If marca_propia Then Kill(La400.Text & "duro23" & l_mcia & ".txt")
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Spins with no delay. CrearMarca returns False only while the marker file exists, so this
        ' waits until its holder deletes it; any other I/O failure raises an error and goes to
        ' 11111.
        While Not CrearMarca(La400.Text & "duro23" & l_mcia & ".txt")
        End While
        marca_propia = True
        FileOpen(1, La400.Text & "duro23" & l_mcia & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
4000:
        Dim lote_act, registro4, fecha, registro1, registro As String
        Dim carac2, carac1, fin_de1, mio, indice As Double
        Dim clave_nom As String
        Dim carac1d, z As Double
        Dim campo, registro3, registro2, comp_lote As String
        Dim i, max_a As Double
        Dim pp0, campo2, campo1 As String
        Dim vuelta, max_d, eto1, carac2a, carac1a As Double
        Dim clave2a, clave1a As String
        Dim eof_dep, eofd, x1, eof_new, acum_i, long_b As Double
        Dim mascara2, mascara1 As String
        Dim cant_recf, stot_a, ind_ord, cant_rec, primero_a, semilla3, semilla2, semilla, semilla1, cant_de, primero_a1, cant_max_rep, primero_d As Double
        Dim tempo_nue As String
        ' These buffers are 600 characters, the record length of every random file below. A
        ' fixed-length FileGet reads Len(buffer) bytes, so each buffer must keep this length to
        ' move exactly one record.
        Dim clave_fin_d As String = New String(" "c, 600)
        Dim graba_lote As String = New String(" "c, 600)
        Dim lote_gra As String = New String(" "c, 600)
4020:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, l_mcia)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & l_mcia & ".TXT", OpenMode.Input)
        Input(1, fecha)
        FileClose(1)
        ' DateString is MM-dd-yyyy, so its last two characters are the year's last two digits.
        ' SALDOS runs only when the stored FEDIA value ends in the same two characters.
        If Strings.Right(fecha, 2) = Strings.Right(DateString, 2) Then
            SALDOS()
        End If
4070:
        tempo_nue = "TEMPO" & l_mcia & ".TXT"
4080:
        primero_d = 1
        cant_max_rep = 1
        primero_a1 = 1
        cant_de = 1
4090:
        semilla1 = 1
        semilla = 2
        semilla2 = 3
        semilla3 = 3
        primero_a = 1
        cant_rec = 1
        ind_ord = 1
        stot_a = 1
        cant_recf = 1
        mascara1 = "###,###,###"
        mascara2 = "######"
        long_b = 6
        semilla = semilla - semilla1 + 1

        '*********** MERGE DE MOVIMIENTOS ****************************
4120:
        FileOpen(1, La400.Text & "MOVNOM" & l_mcia & ".TXT", OpenMode.Random, , , 600)
        acum_i = 1
        eof_new = 1
        x1 = 1
        eofd = 1
        eof_dep = 1
        indice = indice + 1
        ' A zero-length MOVNOM skips both merge phases and goes straight to hiding the progress
        ' bar and removing the marker.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = CInt(LOF(1) / 600)
            ProgressBar1.Visible = True
4130:
            clave1a = "zzzzzzzz"
            clave2a = "        "
            carac1a = 1
            carac2a = 1
            eto1 = 1
4140:
            ' File 2 holds the run merged so far and file 3 receives the next run. After each disk
            ' merge, GRABA2 is renamed to TEMPO and a fresh GRABA2 is opened.
            FileOpen(2, La400.Text & tempo_nue, OpenMode.Random, , , 600)
            FileOpen(3, La400.Text & "GRABA2" & l_mcia & ".TXT", OpenMode.Random, , , 600)
4200:
            indice = LOF(1) / 600
            ' indice ends at 201, so a batch holds keys 1 to 200 of cant_previa and is full when
            ' cant_rec reaches 201. max_d ends at 1001, so flag and cl_alfa take up to 1000 keys
            ' before a disk merge, which is five full batches.
            indice = 200
            max_d = 1000
            Dim cant_previa(200) As String
            Dim flag(1001) As String
            Dim cl_alfa(1001) As String
            indice = indice + 1
            max_d = max_d + 1
4210:
            ' A "*" as the last character marks the end of a list in flag or cl_alfa, so both
            ' lists start empty.
            flag(1) = "*"
            cl_alfa(1) = "*"
            vuelta = 1
4220:
            ' Filling stops in three cases: input is exhausted (max_d shrinks to the key count
            ' plus one), eto1 reaches max_d, or the batch is full. In the last two cases the
            ' record at acum_i has been read but not stored.
            If acum_i > LOF(1) / 600 Then
                max_d = eto1
                indice = cant_rec
                mio = 1
                fin_de1 = 1
            Else
4230:
                FileGet(1, clave_fin_d, acum_i, True)
4240:
                If eto1 = max_d Then
                    indice = cant_rec
                    mio = 1
                Else
4250:
                    If cant_rec <> indice Then GoTo 4260
                End If
            End If
            GoTo 4310
4260:
            ' Builds the sort key. Characters 6 to 11, for example "150324", become "240315", and
            ' the same is done for characters 12 to 17. Each entry is a 16-character key followed
            ' by the record number in 8 columns; record 37 gives "      37".
            campo1 = Mid(clave_fin_d, 6, 6)
            campo1 = Strings.Right(campo1, 2) & Mid(campo1, 3, 2) & Strings.Left(campo1, 2)  ' ordena en AAMMDD
            campo2 = Mid(clave_fin_d, 12, 6)
            campo2 = Strings.Right(campo2, 2) & Mid(campo2, 3, 2) & Strings.Left(campo2, 2)
            pp0 = Str(acum_i)
            pp0 = Strings.Right(Space(8) & pp0, 8)
4261:
            cant_previa(cant_rec) = Mid(clave_fin_d, 1, 4) & campo1 & campo2 & pp0
4280:
            cant_rec = cant_rec + 1
            eto1 = eto1 + 1
4300:
            ProgressBar1.Value = CInt(acum_i)
            acum_i = acum_i + 1
            GoTo 4220
4310:
            max_a = cant_rec - 1
4340:
            ' Runs a double-ended selection sort on the 16-character key. Each pass finds the
            ' smallest and largest keys between primero_a and max_a, moves them to the two ends,
            ' and narrows the range.
            For i = primero_a To max_a
4350:
                comp_lote = Strings.Left(cant_previa(i), 16)
4360:
                ' The strict comparisons keep the first of equal keys. If all keys are equal,
                ' carac1 and carac2 both equal primero_a.
                If comp_lote < clave1a Then
                    clave1a = comp_lote
                    carac1 = i
                    registro = cant_previa(i)
                End If
4370:
                If comp_lote > clave2a Then
                    clave2a = comp_lote
                    carac2 = i
                    registro1 = cant_previa(i)
                End If
4380:
            Next i
4390:
            If primero_a > max_a Then GoTo 4450
4400:
            ' When the largest key sits in the front slot, swapping the smallest in first would
            ' move it to carac1 and leave carac2 pointing at the smallest. So only the largest
            ' moves this pass, primero_a stays, and the next pass places the smallest.
            If carac2 = primero_a Then GoTo 4420
4410:
            'intercambio
            registro2 = cant_previa(primero_a)
            cant_previa(primero_a) = registro
            cant_previa(carac1) = registro2
            eof_dep = eof_dep + 1
            primero_a = primero_a + 1
4420:
            registro3 = cant_previa(max_a)
            cant_previa(max_a) = registro1
            cant_previa(carac2) = registro3
            eof_dep = eof_dep + 1
            max_a = max_a - 1
4430:
            clave1a = "zzzzzzzz"
            clave2a = "        "
4440:
            GoTo 4340
4450:
            ' vuelta chooses the merge direction. When vuelta is 1, the batch and flag merge into
            ' cl_alfa; otherwise 5330 merges the batch and cl_alfa into flag, so the two lists
            ' swap roles after each batch.
            If vuelta <> 1 Then GoTo 5330
4460:
            ' The merge ends when the old list has reached its "*" and ind_ord has passed the last
            ' batch key.
            If Strings.Right(flag(carac1a), 1) = "*" And ind_ord = indice Then GoTo 4750
4470:
            If Strings.Right(flag(carac1a), 1) = "*" Then
                campo = "        "
                GoTo 4680
            End If
4500:
            If Strings.Right(flag(carac1a), 1) = "*" And ind_ord = indice Then GoTo 4750
4510:
            If Strings.Right(flag(carac1a), 1) = "*" Then
                campo = "        "
            Else
4520:
                campo = Mid(flag(carac1a), 1, 16)
4530:
                If campo = "9999" And ind_ord = indice Then GoTo 4750
4540:
                If campo = "9999" Then
                    campo = "        "
                Else
4550:
                    If ind_ord = indice Then
                        comp_lote = "zzzzzzzz"
                    Else
4580:
                        campo = Strings.Left(flag(carac1a), 16)
4610:
                        If ind_ord = indice Then
                            comp_lote = "zzzzzzzz"
                        Else
4620:
                            comp_lote = Strings.Left(cant_previa(ind_ord), 16)
4640:
                            ' On equal keys the entry from the existing list is taken first at
                            ' 4690, so earlier records stay ahead of later records with the same
                            ' key.
                            If campo < comp_lote Then GoTo 4670
4650:
                            If campo > comp_lote Then GoTo 4680
4660:
                            GoTo 4690
                        End If
                    End If
4670:
                    cl_alfa(carac2a) = flag(carac1a)
                    flag(carac1a) = ""
                    carac2a = carac2a + 1
                    GoTo 4700
                End If
            End If
4680:
            ' carac1a does not advance here, so 4500 compares the same list entry with the next
            ' batch key.
            cl_alfa(carac2a) = cant_previa(ind_ord)
            cant_previa(ind_ord) = ""
            ind_ord = ind_ord + 1
            carac2a = carac2a + 1
            GoTo 4500
4690:
            cl_alfa(carac2a) = flag(carac1a)
            flag(carac1a) = ""
            carac2a = carac2a + 1
4700:
            carac1a = carac1a + 1
            GoTo 4460
4750:
            GoTo 4840
4760:
            ' Starts the next batch unless input has ended or max_d keys are held. The pending
            ' record is still in clave_fin_d, so 4260 stores it without another FileGet, and eto1
            ' keeps counting toward max_d.
            If Not (fin_de1 = 1 Or mio = 1) Then
4790:
                z = 0
                primero_a = 1
                carac1a = 1
                carac2a = 1
                cant_rec = 1
                ind_ord = 1
                clave1a = "zzzzzzzz"
                clave2a = "        "
                GoTo 4260
            End If
4800:
4830:
            GoTo 4930
4840:
            ' The destination list gets its "*" at carac2a and the source list is cleared. vuelta
            ' flips so the next batch merges in the other direction.
            If vuelta = 1 Then
                vuelta = 2
            Else
                vuelta = 1
                GoTo 4860
            End If
4850:
            Array.Clear(flag, 0, flag.Length)
            cl_alfa(carac2a) = "*"
            GoTo 4760
4860:
            Array.Clear(cl_alfa, 0, cl_alfa.Length)
            flag(carac2a) = "*"
            GoTo 4760
4930:
            ' Here vuelta 2 means the latest merge went into cl_alfa, so 5630 merges cl_alfa with
            ' disk; otherwise the merged list is in flag and is handled from 4940.
            If vuelta = 2 Then
                vuelta = 1
                GoTo 5630
            End If
4940:
            ' Merges TEMPO records (eofd) with flag entries 1 to max_d-1 (stot_a) into GRABA2 at
            ' record x1. When stot_a equals max_d, the list is used up.
            If eofd > LOF(2) / 600 And stot_a = max_d Then GoTo 5230
4950:
            If eofd > LOF(2) / 600 Then
                campo = "        "
                GoTo 5160
            End If
4960:
            FileGet(2, graba_lote, eofd, True)
4980:
            If eofd > LOF(2) / 600 And stot_a = max_d Then GoTo 5230
4990:
            If eofd > LOF(2) / 600 Then
                campo = "        "
            Else
                campo1 = Mid(graba_lote, 6, 6)
                campo1 = Strings.Right(campo1, 2) & Mid(campo1, 3, 2) & Strings.Left(campo1, 2)
                campo2 = Mid(graba_lote, 12, 6)
                campo2 = Strings.Right(campo2, 2) & Mid(campo2, 3, 2) & Strings.Left(campo2, 2)
5000:
                campo = Mid(graba_lote, 1, 4) & campo1 & campo2
5030:
                If stot_a = max_d Then
                    comp_lote = "zzzzzzzz"
                Else
5060:
                    campo = Mid(graba_lote, 1, 4) & campo1 & campo2
5090:
                    If stot_a = max_d Then
                        comp_lote = "zzzzzzzz"
                    Else
5100:
                        comp_lote = Strings.Left(flag(stot_a), 16)
5120:
                        ' On equal keys the TEMPO record is written first, at 5170.
                        If campo < comp_lote Then GoTo 5150
5130:
                        If campo > comp_lote Then GoTo 5160
5140:
                        GoTo 5170
                    End If
                End If
5150:
                lote_gra = LSet(graba_lote, Len(lote_gra))
                FilePut(3, lote_gra, CInt(x1), True)
                x1 = x1 + 1
                GoTo 5190
            End If
5160:
            ' The last 8 characters of a list entry give the MOVNOM record number. The full
            ' 600-byte record is re-read from file 1, so the whole record is written rather than
            ' the key.
            carac1d = Val(Strings.Right(flag(stot_a), 8))
            FileGet(1, clave_fin_d, carac1d, True)
            lote_gra = clave_fin_d
            stot_a = stot_a + 1             'accede al sgte en el array de indices
            FilePut(3, lote_gra, CInt(x1), True)
            x1 = x1 + 1
            ' Returns to 4980 rather than 4940, so the TEMPO record already in graba_lote is
            ' compared with the next list entry without being read again.
            GoTo 4980
5170:
            lote_gra = graba_lote
            FilePut(3, lote_gra, CInt(x1), True)
            x1 = x1 + 1
5190:
            eofd = eofd + 1
            GoTo 4940
5230:
            ' When input remains, GRABA2 becomes TEMPO, all counters and lists are reset, and the
            ' pending record at acum_i is re-read so the next run starts with it.
            If fin_de1 <> 1 Then
5240:
                FileClose(3)
                FileClose(2)
                Kill(La400.Text & tempo_nue)
                Rename(La400.Text & "GRABA2" & l_mcia & ".TXT", La400.Text & tempo_nue)
5250:
                FileOpen(2, La400.Text & tempo_nue, OpenMode.Random, , , 600)
5260:
                FileOpen(3, La400.Text & "GRABA2" & l_mcia & ".TXT", OpenMode.Random, , , 600)
5270:
                z = 0
                primero_a = 1
                eofd = 1
                carac1a = 1
                x1 = 1
                carac2a = 1
                cant_rec = 1
                eto1 = 1
                ind_ord = 1
                stot_a = 1
                mio = 0
                indice = 201
                clave1a = "zzzzzzzz"
                Array.Clear(cant_previa, 0, cant_previa.Length)
                Array.Clear(flag, 0, flag.Length)
                Array.Clear(cl_alfa, 0, cl_alfa.Length)
                flag(1) = "*"
                cl_alfa(1) = "*"
                clave2a = "        "
                FileGet(1, clave_fin_d, acum_i, True)
                GoTo 4260
            End If
5280:
            ' Once all input is merged, the last GRABA2 replaces MOVNOM by way of TEMPO, so MOVNOM
            ' now holds its records sorted by key.
            FileClose()
            Kill(La400.Text & tempo_nue)
            Rename(La400.Text & "GRABA2" & l_mcia & ".TXT", La400.Text & tempo_nue)
5290:
            Kill(La400.Text & "MOVNOM" & l_mcia & ".TXT")
            Rename(La400.Text & tempo_nue, La400.Text & "MOVNOM" & l_mcia & ".TXT")
5310:
            FileClose()
            GoTo 6010
5330:
            ' Does the same as 4460 to 4700, with cl_alfa as the source list and flag as the
            ' destination.
            If Strings.Right(cl_alfa(carac1a), 1) = "*" And ind_ord = indice Then GoTo 4750
5340:
            If Strings.Right(cl_alfa(carac1a), 1) = "*" Then
                campo = "        "
                GoTo 5550
            End If
5370:
            If Strings.Right(cl_alfa(carac1a), 1) = "*" And ind_ord = indice Then GoTo 4750
5380:
            If Strings.Right(cl_alfa(carac1a), 1) = "*" Then
                campo = "        "
            Else
5390:
                campo = Mid(cl_alfa(carac1a), 1, 16)
5400:
                If campo = "9999" And ind_ord = indice Then GoTo 4750
5410:
                If campo = "9999" Then
                    campo = "        "
                Else
5420:
                    If ind_ord = indice Then
                        comp_lote = "zzzzzzzz"
                    Else
5450:
                        campo = Strings.Left(cl_alfa(carac1a), 16)
5480:
                        If ind_ord = indice Then
                            comp_lote = "zzzzzzzz"
                        Else
5490:
                            comp_lote = Strings.Left(cant_previa(ind_ord), 16)
5510:
                            If campo < comp_lote Then GoTo 5540
5520:
                            If campo > comp_lote Then GoTo 5550
5530:
                            GoTo 5560
                        End If
                    End If
5540:
                    flag(carac2a) = cl_alfa(carac1a)
                    cl_alfa(carac1a) = ""
                    carac2a = carac2a + 1
                    GoTo 5570
                End If
            End If
5550:
            flag(carac2a) = cant_previa(ind_ord)
            cant_previa(ind_ord) = ""
            ind_ord = ind_ord + 1
            carac2a = carac2a + 1
            GoTo 5370
5560:
            flag(carac2a) = cl_alfa(carac1a)
            cl_alfa(carac1a) = ""
            carac2a = carac2a + 1
5570:
            carac1a = carac1a + 1
            GoTo 5330
5630:
            ' Does the same as 4940 to 5230, reading list entries from cl_alfa.
            If eofd > LOF(2) / 600 And stot_a = max_d Then GoTo 5920
5640:
            If eofd > LOF(2) / 600 Then
                campo = "        "
                GoTo 5850
            End If
5650:
            FileGet(2, graba_lote, eofd, True)
5670:
            If eofd > LOF(2) / 600 And stot_a = max_d Then GoTo 5920
5680:
            If eofd > LOF(2) / 600 Then
                campo = "        "
            Else
                campo1 = Mid(graba_lote, 6, 6)
                campo1 = Strings.Right(campo1, 2) & Mid(campo1, 3, 2) & Strings.Left(campo1, 2)
                campo2 = Mid(graba_lote, 12, 6)
                campo2 = Strings.Right(campo2, 2) & Mid(campo2, 3, 2) & Strings.Left(campo2, 2)
5690:
                campo = Mid(graba_lote, 1, 4) & campo1 & campo2
5720:
                If stot_a = max_d Then
                    comp_lote = "zzzzzzzz"
                Else
5750:
                    campo = Mid(graba_lote, 1, 4) & campo1 & campo2
5780:
                    If stot_a = max_d Then
                        comp_lote = "zzzzzzzz"
                    Else
5790:
                        comp_lote = Strings.Left(cl_alfa(stot_a), 16)
5810:
                        If campo < comp_lote Then GoTo 5840
5820:
                        If campo > comp_lote Then GoTo 5850
5830:
                        GoTo 5860
                    End If
                End If
5840:
                lote_gra = graba_lote
                FilePut(3, lote_gra, CInt(x1), True)
                x1 = x1 + 1
                GoTo 5880
            End If
5850:
            carac1d = Val(Strings.Right(cl_alfa(stot_a), 8))
            FileGet(1, clave_fin_d, carac1d, True)
            lote_gra = clave_fin_d
            stot_a = stot_a + 1
            FilePut(3, lote_gra, CInt(x1), True)
            x1 = x1 + 1
            GoTo 5670
5860:
            lote_gra = graba_lote
            FilePut(3, lote_gra, CInt(x1), True)
            x1 = x1 + 1
5880:
            eofd = eofd + 1
            GoTo 5630
5920:
            If fin_de1 <> 1 Then
5930:
                FileClose(3)
                FileClose(2)
                Kill(La400.Text & tempo_nue)
                Rename(La400.Text & "GRABA2" & l_mcia & ".TXT", La400.Text & tempo_nue)
5940:
                FileOpen(2, La400.Text & tempo_nue, OpenMode.Random, , , 600)
5950:
                FileOpen(3, La400.Text & "GRABA2" & l_mcia & ".TXT", OpenMode.Random, , , 600)
5960:
                z = 0
                primero_a = 1
                eofd = 1
                carac1a = 1
                x1 = 1
                carac2a = 1
                cant_rec = 1
                eto1 = 1
                ind_ord = 1
                stot_a = 1
                mio = 0
                indice = 201
                clave1a = "zzzzzzzz"
                Array.Clear(cant_previa, 0, cant_previa.Length)
                Array.Clear(flag, 0, flag.Length)
                Array.Clear(cl_alfa, 0, cl_alfa.Length)
                flag(1) = "*"
                cl_alfa(1) = "*"
                clave2a = "        "
                FileGet(1, clave_fin_d, acum_i, True)
                GoTo 4260
            End If
5970:
            FileClose()
            Kill(La400.Text & tempo_nue)
            Rename(La400.Text & "GRABA2" & l_mcia & ".TXT", La400.Text & tempo_nue)
5980:
            Kill(La400.Text & "MOVNOM" & l_mcia & ".TXT")
            Rename(La400.Text & tempo_nue, La400.Text & "MOVNOM" & l_mcia & ".TXT")
6000:
            FileClose()
6010:
            '********************** END MERGE DE MOVIMIENTOS ***************
6050:
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, l_mcia)
            FileClose(1)
            FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Input)
            Input(1, lote_act)
            FileClose(1)
            FileOpen(1, La400.Text & "FEDIA" & l_mcia & ".TXT", OpenMode.Input)
            Input(1, fecha)
            FileClose(1)
            ' The NOM file name uses the last two characters of fecha. Opening it in Random mode
            ' at 609 creates it empty when it is absent, so the merge then only copies MOVNOM.
            tempo_nue = "NOM" & Strings.Right(fecha, 2) & l_mcia & ".TXT"
6060:
            indice = 500
            primero_a = 1
            cant_rec = 1
            ind_ord = 1
            cant_recf = 1
            long_b = 2
6100:
            FileOpen(1, La400.Text & "MOVNOM" & l_mcia & ".TXT", OpenMode.Random, , , 600)
            acum_i = 1
            eof_new = 1
            x1 = 1
            eof_dep = 1
            eofd = 1
            indice = indice + 1
6110:
            clave1a = "zzzzzzzzzz"
            clave2a = "          "
            fin_de1 = 0
6120:
            FileOpen(2, La400.Text & tempo_nue, OpenMode.Random, , , 600)
            ProgressBar1.Minimum = 0
            ' The maximum is the combined record count, because x1 counts every record written to
            ' GRABA.
            ProgressBar1.Maximum = CInt((LOF(1) / 600) + (LOF(2) / 600))
            ProgressBar1.Visible = True
            ' GRABA is deleted first so no old records remain after the last record of the new
            ' output.
            If Dir(La400.Text & "GRABA" & l_mcia & ".TXT") <> "" Then Kill(La400.Text & "GRABA" & l_mcia & ".TXT")
            FileOpen(3, La400.Text & "GRABA" & l_mcia & ".TXT", OpenMode.Random, , , 600)
6160:
            ' Merges the sorted MOVNOM (acum_i, current record in registro4) with the NOM file
            ' (eofd) into GRABA. A side that is used up gets the "zzzzzzzzzz" sentinel key.
            If acum_i > LOF(1) / 600 Then
                fin_de1 = 1
                GoTo exist_new
            End If
6170:
            FileGet(1, clave_fin_d, acum_i, True)
6180:
            registro4 = clave_fin_d
exist_new:
            GoTo 6210
6190:
6200:
            acum_i = acum_i + 1
            GoTo 6160
6210:
            If eofd > LOF(2) / 600 And fin_de1 = 1 Then GoTo 6440
6220:
            If eofd > LOF(2) / 600 Then
                clave_nom = "zzzzzzzzzz"
            Else
6230:
                FileGet(2, graba_lote, eofd, True)
6250:
                If eofd > LOF(2) / 600 And fin_de1 = 1 Then GoTo 6440
6260:
                If eofd > LOF(2) / 600 Then
                    clave_nom = "zzzzzzzzzz"
                Else
6290:
                    campo1 = Mid(graba_lote, 6, 6)
                    campo1 = Strings.Right(campo1, 2) & Mid(campo1, 3, 2) & Strings.Left(campo1, 2)
                    campo2 = Mid(graba_lote, 12, 6)
                    campo2 = Strings.Right(campo2, 2) & Mid(campo2, 3, 2) & Strings.Left(campo2, 2)
                    clave_nom = Mid(graba_lote, 1, 4) & campo1 & campo2
                End If
            End If
6300:
            If fin_de1 = 1 Then
                comp_lote = "zzzzzzzzzz"
            Else
6320:
                campo1 = Mid(registro4, 6, 6)
                campo1 = Strings.Right(campo1, 2) & Mid(campo1, 3, 2) & Strings.Left(campo1, 2)
                campo2 = Mid(registro4, 12, 6)
                campo2 = Strings.Right(campo2, 2) & Mid(campo2, 3, 2) & Strings.Left(campo2, 2)
                comp_lote = Mid(registro4, 1, 4) & campo1 & campo2
            End If
6340:
            ' On equal keys the NOM record is written at 6390 and the MOVNOM record is written
            ' afterwards. Writing a MOVNOM record goes through 6190 to read the next one; writing
            ' a NOM record advances eofd.
            If clave_nom < comp_lote Then GoTo 6370
6350:
            If clave_nom > comp_lote Then GoTo 6380
6360:
            If clave_nom = comp_lote Then GoTo 6390
6370:
            lote_gra = graba_lote
            ProgressBar1.Value = CInt(x1)
            FilePut(3, lote_gra, CInt(x1), True)
            x1 = x1 + 1
            GoTo 6410
6380:
            lote_gra = registro4
            ind_ord = ind_ord + 1
            ProgressBar1.Value = CInt(x1)
            FilePut(3, lote_gra, CInt(x1), True)
            x1 = x1 + 1
            GoTo 6190
6390:
            lote_gra = graba_lote
            ProgressBar1.Value = CInt(x1)
            FilePut(3, lote_gra, CInt(x1), True)
            x1 = x1 + 1
6410:
            eofd = eofd + 1
            GoTo 6210
6440:
            If fin_de1 <> 1 Then
6450:
                primero_a = 1
                eofd = 1
                x1 = 1
                cant_rec = 1
                ind_ord = 1
                clave1a = "zzzzzzzz"
                clave2a = "        "
                GoTo 6180
            End If
6460:
            ' GRABA replaces the NOM file, and MOVNOM is deleted because its records are now in
            ' NOM.
            FileClose()
            Kill(La400.Text & tempo_nue)
            Rename(La400.Text & "GRABA" & l_mcia & ".TXT", La400.Text & tempo_nue)
6470:
            Kill(La400.Text & "MOVNOM" & l_mcia & ".TXT")
            FileClose()
        End If
6480:
        ProgressBar1.Visible = False
7000:
        ' The Dir check keeps Kill from raising an error when the marker is already gone.
        If Dir(La400.Text & "duro23" & l_mcia & ".txt") <> "" Then
            Kill(La400.Text & "duro23" & l_mcia & ".txt")
        End If
11112:
    End Sub

    ''' <summary>
    ''' FileMode.CreateNew fails when the file exists, so only one caller can create the marker.
    ''' That case returns False, while other exceptions, or an IOException when the file is absent,
    ''' pass to the caller.
    ''' </summary>
    Private Function CrearMarca(ByVal ruta As String) As Boolean
        Try
            Dim fs As New IO.FileStream(ruta, IO.FileMode.CreateNew)
            fs.Close()
            Return True
        Catch ex As IO.IOException When IO.File.Exists(ruta)
            Return False
        End Try
    End Function

End Class
