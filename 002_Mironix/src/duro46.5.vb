' Sorts the 600-byte records of RESTRA.TXT, in the folder held by La400.Text, by their first four
' characters and then merges them into the company's MSTNOM file; the company code is the first
' value read from MCIA.TXT in the current directory. MSTEMP1 first claims the company by rewriting
' the errorred files and then creating a duro462 marker file, which its normal end and its error
' handler both delete. For the sort, it stores each record's key with its record number in a
' 200-entry table and sorts that table in memory. It merges successive tables into a block of up
' to 1000 entries and merges each finished block with the TEMPO file through GRABA2. The sorted
' file replaces RESTRA.TXT, is merged with MSTNOM through GRABA, and is then deleted, while
' ProgressBar1 shows the progress.
Partial Public Class duro46
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All control flow runs through line labels and GoTo. The label ranges 4460-4700 and 5330-5570
    ''' mirror each other, as do 4940-5190 and 5630-5880; each pair differs only in which block
    ''' array is read and which is written, so a change to one copy has to be made to the other.
    ''' </summary>
    Private Sub MSTEMP1()
        Dim empresa As String
        Dim registroRestra As String
        Dim valorMayor As String
        Dim posMayor As Double
        Dim valorMenor As String
        Dim posMenor As Double
        Dim finRestra As Double
        Dim finTabla As Double
        Dim limiteTabla As Double
        FileOpen(1, CurDir() & "\" & "MCIA" & ".TXT", OpenMode.Input)
        Input(1, empresa)
        FileClose(1)
        ' This handler covers only the writes to the errorred files below; it is replaced before
        ' the duro462 marker is created.
        On Error GoTo 11111
        Dim textoError As String
        textoError = Space(5)
        textoError = "Error"
        Dim intento As Double
        ' Each pass writes "Error" as a fixed-length 5-byte record into both files, deletes the
        ' first file and renames the second onto it. Any error in these steps, such as another
        ' process holding one of the files open, jumps to 11111, which shows the busy message and
        ' exits before the marker exists.
        For intento = 1 To 5
            FileOpen(1, La400.Text & "errorred" & empresa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, textoError, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & empresa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, textoError, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & empresa & ".txt")
            Rename(La400.Text & "errorred1" & empresa & ".txt", La400.Text & "errorred" & empresa & ".txt")
        Next intento
        FileClose()
        On Error GoTo 0
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo", MsgBoxStyle.OkOnly)
        GoTo 11112
1:
        ' The check jumps back to itself as long as a duro462 marker for this company exists, so
        ' control passes only once no such marker is present.
        If Dir(La400.Text & "duro462" & empresa & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro462" & empresa & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here on, any runtime error goes to 9000, which closes every file, hides the
        ' progress bar, deletes the marker and shows Err.Description.
        On Error GoTo 9000
4000:
        Dim claveMaestro As String
        Dim numRegistro As Double
        Dim reinicio As Double
        Dim claveA As String
        Dim tempFin As String
        Dim tempInicio As String
        Dim claveB As String
        Dim indice As Double
        Dim fin As Double
        Dim numTexto As String
        Dim fase As Double
        Dim limiteBloque As Double
        Dim contadorBloque As Double
        Dim posDestino As Double
        Dim posOrigen As Double
        Dim maximo As String
        Dim minimo As String
        Dim intercambios As Double
        Dim regTempo As Double
        Dim regGraba As Double
        Dim regAux As Double
        Dim regRestra As Double
        Dim ancho As Double
        Dim formatoCorto As String
        Dim formatoMiles As String
        Dim contador As Double
        Dim posBloque As Double
        Dim posTabla As Double
        Dim totalTabla As Double
        Dim inicio As Double
        Dim nivel2 As Double
        Dim nivel1 As Double
        Dim hasta As Double
        Dim desde As Double
        Dim opcion4 As Double
        Dim opcion3 As Double
        Dim opcion2 As Double
        Dim opcion1 As Double
        Dim archivo As String
        Dim registro As String
        Dim registroTempo As String
        Dim registroSalida As String
        ' The buffers hold 600 characters because a fixed-length FileGet reads as many characters
        ' as the string already has, which matches the 600-byte record length used for every file.
        registro = Space(600)
        registroTempo = Space(600)
        registroSalida = Space(600)
4020:
        FileOpen(1, CurDir() & "\" & "MCIA" & ".TXT", OpenMode.Input)
        Input(1, empresa)
        FileClose(1)
4070:
        archivo = "TEMPO" & empresa & ".TXT"
4080:
        opcion1 = 1
        opcion2 = 1
        opcion3 = 1
        opcion4 = 1
4090:
        desde = 1
        hasta = 2
        nivel1 = 3
        nivel2 = 3
        inicio = 1
        totalTabla = 1
        posTabla = 1
        posBloque = 1
        contador = 1
        formatoMiles = "###,###,###" 'formato
        formatoCorto = "######" 'formato
        ancho = 6
        hasta = hasta - desde + 1
4120:
        FileOpen(1, La400.Text & "RESTRA.TXT", OpenMode.Random, , , 600)
        regRestra = 1
        regAux = 1
        regGraba = 1
        regTempo = 1
        intercambios = 1
        limiteTabla = limiteTabla + 1
4130:
        minimo = "zzzzzzzz"
        maximo = "        "
        posOrigen = 1
        posDestino = 1
        contadorBloque = 1
4140:
        ' Leftover TEMPO and GRABA2 files are deleted so both start empty. TEMPO (#2) collects the
        ' records sorted so far, and GRABA2 (#3) receives each merge before it replaces TEMPO.
        If Dir(La400.Text & archivo) <> "" Then Kill(La400.Text & archivo)
        If Dir(La400.Text & "GRABA2" & empresa & ".TXT") <> "" Then Kill(La400.Text & "GRABA2" & empresa & ".TXT")
        FileOpen(2, La400.Text & archivo, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & empresa & ".TXT", OpenMode.Random, , , 600)
4190:
        ' With no records, every file is closed and control drops to 6480, which hides the
        ' progress bar and removes the marker.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
4200:
            limiteTabla = LOF(1) / 600
            ' The table holds at most 200 keys and a block holds at most 1000. Both limits are
            ' stored one higher because a position equal to its limit is read as "exhausted".
            limiteTabla = 200
            limiteBloque = 1000
            Dim tabla(0 To 200) As String
            Dim bloqueA(0 To 1001) As String
            Dim bloqueB(0 To 1001) As String
            limiteTabla = limiteTabla + 1
            limiteBloque = limiteBloque + 1
4210:
            ' A final "*" marks the end of a block's entries, so a block whose slot 1 holds "*" is
            ' empty. When fase is 1 the current block is bloqueA, and when it is 2 the current
            ' block is bloqueB.
            bloqueA(1) = "*"
            bloqueB(1) = "*"
            fase = 1
4220:
            ' Once RESTRA runs out, both finish flags are set and the limits shrink to the counts
            ' gathered, so the sort and the merges stop at the real data.
            If regRestra > LOF(1) / 600 Then
                limiteBloque = contadorBloque
                limiteTabla = totalTabla
                finTabla = 1
                finRestra = 1
            Else
4230:
                ' The record is read before the space checks. When the table or block turns out to
                ' be full, regRestra is not advanced, so the record waits in registro until 4260
                ' stores it.
                FileGet(1, registro, regRestra, True)
4240:
                ' contadorBloque reaches 1001 once the block holds 1000 keys; finTabla then tells
                ' 4760 to write the block out to file.
                If contadorBloque = limiteBloque Then
                    limiteTabla = totalTabla
                    finTabla = 1
                Else
4250:
                    If totalTabla <> limiteTabla Then GoTo 4260
                End If
            End If
            GoTo 4310
4260:
            ' Example: record 37 whose first four characters are "0123" gives Str " 37", which is
            ' right-justified to eight characters, so the entry is "0123      37". Val of the last
            ' eight characters recovers 37 at 5160 and 5850.
            numTexto = Str(regRestra)
            numTexto = Strings.Right(Space(8) & numTexto, 8)
4261:
            tabla(totalTabla) = Mid(registro, 1, 4) & numTexto
4280:
            totalTabla = totalTabla + 1
            contadorBloque = contadorBloque + 1
4300:
            ProgressBar1.Value = regRestra
            regRestra = regRestra + 1
            GoTo 4220
4310:
            ' A double-ended selection sort runs over tabla(inicio..fin). Each pass finds the
            ' smallest and the largest four-character key, moves the smallest to inicio and the
            ' largest to fin, and then narrows both ends. An empty table (fin = 0) goes straight
            ' to 4450.
            fin = totalTabla - 1
4340:
            For indice = inicio To fin
4350:
                claveB = Strings.Left(tabla(indice), 4)
4360:
                If claveB < minimo Then
                    minimo = claveB
                    posMenor = indice
                    valorMenor = tabla(indice)
                End If
4370:
                If claveB > maximo Then
                    maximo = claveB
                    posMayor = indice
                    valorMayor = tabla(indice)
                End If
4380:
            Next indice
4390:
            If inicio > fin Then GoTo 4450
4400:
            ' When the largest key sits at inicio, swapping the smallest into inicio would move it
            ' away from posMayor, so this pass places only the largest key. Example: B,A at
            ' positions 1 and 2 has its maximum at 1; positions 1 and 2 are swapped to give A,B,
            ' fin drops to 1, and the next pass handles the single element left.
            If posMayor = inicio Then GoTo 4420
4410:
            tempInicio = tabla(inicio)
            tabla(inicio) = valorMenor
            tabla(posMenor) = tempInicio
            intercambios = intercambios + 1
            inicio = inicio + 1
4420:
            tempFin = tabla(fin)
            tabla(fin) = valorMayor
            tabla(posMayor) = tempFin
            intercambios = intercambios + 1
            fin = fin - 1
4430:
            ' The sentinels are reset so the next pass finds its minimum and maximum afresh.
            minimo = "zzzzzzzz"
            maximo = "        "
4440:
            GoTo 4340
4450:
            ' In phase 1 the sorted table is merged with bloqueA into bloqueB. In phase 2 the same
            ' merge runs at 5330, from bloqueB into bloqueA.
            If fase = 1 Then
            Else
                GoTo 5330
            End If
4460:
            ' The merge ends when the block has reached its "*" and the table is used up. If only
            ' the block has ended, the table's remaining entries are copied across at 4680, which
            ' returns to the identical checks at 4500.
            If Strings.Right(bloqueA(posOrigen), 1) = "*" And posTabla = limiteTabla Then
                GoTo 4750
            End If
4470:
            If Strings.Right(bloqueA(posOrigen), 1) = "*" Then
                claveA = "        "
                GoTo 4680
            End If
4500:
            If Strings.Right(bloqueA(posOrigen), 1) = "*" And posTabla = limiteTabla Then
                GoTo 4750
            End If
4510:
            If Strings.Right(bloqueA(posOrigen), 1) = "*" Then
                claveA = "        "
                GoTo 4680
            End If
4520:
            claveA = Mid(bloqueA(posOrigen), 1, 4)
4530:
            If claveA = "9999" And posTabla = limiteTabla Then
                GoTo 4670
            End If
4540:
            ' A key of 9999 is compared like any other key, so those block entries are carried
            ' into the destination.
            If claveA = "9999" Then
                GoTo 4620
            End If
4550:
            If posTabla = limiteTabla Then
                claveB = "zzzzzzzz"
                GoTo 4670
            End If
4580:
            claveA = Strings.Left(bloqueA(posOrigen), 4)
4610:
            If posTabla = limiteTabla Then
                claveB = "zzzzzzzz"
                GoTo 4670
            End If
4620:
            claveB = Strings.Left(tabla(posTabla), 4)
4640:
            ' Equal keys take the block entry at 4690, so entries from earlier tables stay ahead
            ' of equal keys from the current table. Consumed entries are blanked, and posDestino
            ' advances separately from both sources.
            If claveA < claveB Then
                GoTo 4670
            End If
4650:
            If claveA > claveB Then GoTo 4680
4660:
            GoTo 4690
4670:
            bloqueB(posDestino) = bloqueA(posOrigen)
            bloqueA(posOrigen) = ""
            posDestino = posDestino + 1
            GoTo 4700
4680:
            bloqueB(posDestino) = tabla(posTabla)
            tabla(posTabla) = ""
            posTabla = posTabla + 1
            posDestino = posDestino + 1
            GoTo 4500
4690:
            bloqueB(posDestino) = bloqueA(posOrigen)
            bloqueA(posOrigen) = ""
            posDestino = posDestino + 1
4700:
            posOrigen = posOrigen + 1
            GoTo 4460
4750:
            GoTo 4840
4760:
            ' The block is written out only once RESTRA is exhausted or the block is full.
            ' Otherwise the table restarts empty and 4260 first stores the record still waiting in
            ' registro.
            If finRestra = 1 Or finTabla = 1 Then
            Else
4790:
                reinicio = 0
                inicio = 1
                posOrigen = 1
                posDestino = 1
                totalTabla = 1
                posTabla = 1
                minimo = "zzzzzzzz"
                maximo = "        "
                GoTo 4260
            End If
4800:
4830:
            GoTo 4930
4840:
            ' The phase is toggled so that the array just written becomes the current block. The
            ' source array is cleared, and "*" is placed at posDestino, one past the last merged
            ' entry.
            If fase = 1 Then
                fase = 2
            Else
                fase = 1
                GoTo 4860
            End If
4850:
            Array.Clear(bloqueA, 0, bloqueA.Length)
            bloqueB(posDestino) = "*"
            GoTo 4760
4860:
            Array.Clear(bloqueB, 0, bloqueB.Length)
            bloqueA(posDestino) = "*"
            GoTo 4760
4930:
            ' When fase is 2 the finished block is bloqueB, which is merged with the file at 5630.
            ' Setting fase back to 1 makes the next block start in bloqueA.
            If fase = 2 Then
                fase = 1
                GoTo 5630
            End If
4940:
            ' TEMPO's full records are merged with the block's entries into GRABA2. Each block
            ' entry is turned back into its full record by reading RESTRA at the stored record
            ' number.
            If regTempo > LOF(2) / 600 And posBloque = limiteBloque Then GoTo 5230
4950:
            If regTempo > LOF(2) / 600 Then
                claveA = "        "
                GoTo 5160
            End If
4960:
            ' After 5160 writes a block record, control returns to 4980 rather than here, so the
            ' TEMPO record already in registroTempo is compared again without being read twice.
            FileGet(2, registroTempo, regTempo, True)
4980:
            If regTempo > LOF(2) / 600 And posBloque = limiteBloque Then GoTo 5230
4990:
            If regTempo > LOF(2) / 600 Then
                claveA = "        "
                GoTo 5160
            End If
5000:
            claveA = Mid(registroTempo, 1, 4)
5030:
            If posBloque = limiteBloque Then
                claveB = "zzzzzzzz"
                GoTo 5150
            End If
5060:
            claveA = Mid(registroTempo, 1, 4)
5090:
            If posBloque = limiteBloque Then
                claveB = "zzzzzzzz"
                GoTo 5150
            End If
5100:
            claveB = Strings.Left(bloqueA(posBloque), 4)
5120:
            ' Equal keys go to 5170, which writes the TEMPO record, so records from earlier blocks
            ' come before later ones with the same key.
            If claveA < claveB Then
                GoTo 5150
            End If
5130:
            If claveA > claveB Then GoTo 5160
5140:
            GoTo 5170
5150:
            registroSalida = LSet(registroTempo, Len(registroSalida))
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
            GoTo 5190
5160:
            numRegistro = Val(Strings.Right(bloqueA(posBloque), 8))
            FileGet(1, registro, numRegistro, True)
            registroSalida = registro
            posBloque = posBloque + 1
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
            GoTo 4980
5170:
            registroSalida = registroTempo
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
5190:
            regTempo = regTempo + 1
            GoTo 4940
5230:
            ' If RESTRA has more records, GRABA2 replaces TEMPO and a new, empty GRABA2 is opened.
            ' Counters, arrays and end markers are then reset, and the waiting record at regRestra
            ' is read again so that 4260 makes it the first entry of the next block.
            If finRestra = 1 Then
            Else
5240:
                FileClose(3)
                FileClose(2)
                Kill(La400.Text & archivo)
                Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivo)
5250:
                FileOpen(2, La400.Text & archivo, OpenMode.Random, , , 600)
5260:
                FileOpen(3, La400.Text & "GRABA2" & empresa & ".TXT", OpenMode.Random, , , 600)
5270:
                reinicio = 0
                inicio = 1
                regTempo = 1
                posOrigen = 1
                regGraba = 1
                posDestino = 1
                totalTabla = 1
                contadorBloque = 1
                posTabla = 1
                posBloque = 1
                finTabla = 0
                limiteTabla = 201
                minimo = "zzzzzzzz"
                Array.Clear(tabla, 0, tabla.Length)
                Array.Clear(bloqueA, 0, bloqueA.Length)
                Array.Clear(bloqueB, 0, bloqueB.Length)
                bloqueA(1) = "*"
                bloqueB(1) = "*"
                maximo = "        "
                FileGet(1, registro, regRestra, True)
                GoTo 4260
            End If
5280:
            ' For the last block, GRABA2 becomes TEMPO and TEMPO then replaces RESTRA.TXT, so
            ' RESTRA now holds every record ordered by its first four characters.
            FileClose()
            Kill(La400.Text & archivo)
            Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivo)
5290:
            Kill(La400.Text & "RESTRA.TXT")
            Rename(La400.Text & archivo, La400.Text & "RESTRA.TXT")
5310:
            FileClose()
            GoTo 6010
5330:
            ' This mirrors 4460-4700 with the roles swapped: entries from bloqueB are merged with
            ' the table into bloqueA.
            If Strings.Right(bloqueB(posOrigen), 1) = "*" And posTabla = limiteTabla Then
                GoTo 4750
            End If
5340:
            If Strings.Right(bloqueB(posOrigen), 1) = "*" Then
                claveA = "        "
                GoTo 5550
            End If
5370:
            If Strings.Right(bloqueB(posOrigen), 1) = "*" And posTabla = limiteTabla Then
                GoTo 4750
            End If
5380:
            If Strings.Right(bloqueB(posOrigen), 1) = "*" Then
                claveA = "        "
                GoTo 5550
            End If
5390:
            claveA = Mid(bloqueB(posOrigen), 1, 4)
5400:
            If claveA = "9999" And posTabla = limiteTabla Then
                GoTo 5540
            End If
5410:
            If claveA = "9999" Then
                GoTo 5490
            End If
5420:
            If posTabla = limiteTabla Then
                claveB = "zzzzzzzz"
                GoTo 5540
            End If
5450:
            claveA = Strings.Left(bloqueB(posOrigen), 4)
5480:
            If posTabla = limiteTabla Then
                claveB = "zzzzzzzz"
                GoTo 5540
            End If
5490:
            claveB = Strings.Left(tabla(posTabla), 4)
5510:
            If claveA < claveB Then
                GoTo 5540
            End If
5520:
            If claveA > claveB Then GoTo 5550
5530:
            GoTo 5560
5540:
            bloqueA(posDestino) = bloqueB(posOrigen)
            bloqueB(posOrigen) = ""
            posDestino = posDestino + 1
            GoTo 5570
5550:
            bloqueA(posDestino) = tabla(posTabla)
            tabla(posTabla) = ""
            posTabla = posTabla + 1
            posDestino = posDestino + 1
            GoTo 5370
5560:
            bloqueA(posDestino) = bloqueB(posOrigen)
            bloqueB(posOrigen) = ""
            posDestino = posDestino + 1
5570:
            posOrigen = posOrigen + 1
            GoTo 5330
5630:
            ' This mirrors 4940-5190, taking the block's keys from bloqueB.
            If regTempo > LOF(2) / 600 And posBloque = limiteBloque Then GoTo 5920
5640:
            If regTempo > LOF(2) / 600 Then
                claveA = "        "
                GoTo 5850
            End If
5650:
            FileGet(2, registroTempo, regTempo, True)
5670:
            If regTempo > LOF(2) / 600 And posBloque = limiteBloque Then GoTo 5920
5680:
            If regTempo > LOF(2) / 600 Then
                claveA = "        "
                GoTo 5850
            End If
5690:
            claveA = Mid(registroTempo, 1, 4)
5720:
            If posBloque = limiteBloque Then
                claveB = "zzzzzzzz"
                GoTo 5840
            End If
5750:
            claveA = Mid(registroTempo, 1, 4)
5780:
            If posBloque = limiteBloque Then
                claveB = "zzzzzzzz"
                GoTo 5840
            End If
5790:
            claveB = Strings.Left(bloqueB(posBloque), 4)
5810:
            If claveA < claveB Then
                GoTo 5840
            End If
5820:
            If claveA > claveB Then GoTo 5850
5830:
            GoTo 5860
5840:
            registroSalida = registroTempo
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
            GoTo 5880
5850:
            numRegistro = Val(Strings.Right(bloqueB(posBloque), 8))
            FileGet(1, registro, numRegistro, True)
            registroSalida = registro
            posBloque = posBloque + 1
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
            GoTo 5670
5860:
            registroSalida = registroTempo
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
5880:
            regTempo = regTempo + 1
            GoTo 5630
5920:
            ' This is the same flush as 5230, reached when the finished block was bloqueB.
            If finRestra = 1 Then
            Else
5930:
                FileClose(3)
                FileClose(2)
                Kill(La400.Text & archivo)
                Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivo)
5940:
                FileOpen(2, La400.Text & archivo, OpenMode.Random, , , 600)
5950:
                FileOpen(3, La400.Text & "GRABA2" & empresa & ".TXT", OpenMode.Random, , , 600)
5960:
                reinicio = 0
                inicio = 1
                regTempo = 1
                posOrigen = 1
                regGraba = 1
                posDestino = 1
                totalTabla = 1
                contadorBloque = 1
                posTabla = 1
                posBloque = 1
                finTabla = 0
                limiteTabla = 201
                minimo = "zzzzzzzz"
                Array.Clear(tabla, 0, tabla.Length)
                Array.Clear(bloqueA, 0, bloqueA.Length)
                Array.Clear(bloqueB, 0, bloqueB.Length)
                bloqueA(1) = "*"
                bloqueB(1) = "*"
                maximo = "        "
                FileGet(1, registro, regRestra, True)
                GoTo 4260
            End If
5970:
            FileClose()
            Kill(La400.Text & archivo)
            Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivo)
5980:
            Kill(La400.Text & "RESTRA.TXT")
            Rename(La400.Text & archivo, La400.Text & "RESTRA.TXT")
6000:
            FileClose()
6010:
6050:
            ' The second phase merges the sorted RESTRA.TXT (#1) with the master file MSTNOM (#2)
            ' into GRABA (#3).
            FileOpen(1, CurDir() & "\" & "MCIA" & ".TXT", OpenMode.Input)
            Input(1, empresa)
            FileClose(1)
6060:
            limiteTabla = 500
            inicio = 1
            totalTabla = 1
            posTabla = 1
            contador = 1
            ancho = 2
6090:
            archivo = "MSTNOM" & empresa & ".TXT"
6100:
            FileOpen(1, La400.Text & "RESTRA.TXT", OpenMode.Random, , , 600)
            regRestra = 1
            regAux = 1
            regGraba = 1
            intercambios = 1
            regTempo = 1
            limiteTabla = limiteTabla + 1
6110:
            minimo = "zzzzzzzzzz"
            maximo = "          "
            finRestra = 0
6120:
            FileOpen(2, La400.Text & archivo, OpenMode.Random, , , 600)
            ProgressBar1.Minimum = 0
            ' The maximum is the sum of both record counts, and ProgressBar1.Value follows
            ' regGraba, the number of records written so far.
            ProgressBar1.Maximum = (LOF(1) / 600) + (LOF(2) / 600)
            ProgressBar1.Visible = True
            FileOpen(3, La400.Text & "GRABA" & empresa & ".TXT", OpenMode.Random, , , 600)
6160:
            ' The next sorted record goes into registroRestra. Once RESTRA is exhausted, its last
            ' value remains but is ignored, because claveB becomes the sentinel at 6300.
            If regRestra > LOF(1) / 600 Then
                finRestra = 1
                GoTo 257
            End If
6170:
            FileGet(1, registro, regRestra, True)
6180:
            registroRestra = registro
257:
            GoTo 6210
6190:
6200:
            regRestra = regRestra + 1
            GoTo 6160
6210:
            ' When both files are exhausted, control reaches 6440 with finRestra set and finishes
            ' at 6460.
            If regTempo > LOF(2) / 600 And finRestra = 1 Then GoTo 6440
6220:
            If regTempo > LOF(2) / 600 Then
                ' The ten-z sentinel takes the place of the master key once MSTNOM has no records
                ' left, so the comparison falls to the RESTRA side.
                claveMaestro = "zzzzzzzzzz"
            Else
6230:
                FileGet(2, registroTempo, regTempo, True)
6250:
                If regTempo > LOF(2) / 600 And finRestra = 1 Then GoTo 6440
6260:
                If regTempo > LOF(2) / 600 Then
                    claveMaestro = "zzzzzzzzzz"
                Else
6290:
                    claveMaestro = Mid(registroTempo, 1, 4)
                End If
            End If
6300:
            If finRestra = 1 Then
                claveB = "zzzzzzzzzz"
            Else
6320:
                claveB = Mid(registroRestra, 1, 4)
            End If
6340:
            ' Only a greater master key lets the RESTRA record through. On equal keys the master
            ' record is written and the RESTRA record waits. Example: master keys
            ' 0001,0002,0002,0005 with a RESTRA key of 0002 give the output 0001, 0002 master,
            ' 0002 master, 0002 RESTRA, 0005.
            If claveMaestro < claveB Then
            Else
6350:
                If claveMaestro > claveB Then
                    GoTo 6380
                End If
6360:
                If claveMaestro = claveB Then
                    GoTo 6390
                End If
            End If
6370:
            registroSalida = registroTempo
            ProgressBar1.Value = regGraba
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
            GoTo 6410
6380:
            ' After a RESTRA record is written, control returns through 6190 to 6200, which
            ' advances regRestra and reads the next record. regTempo stays unchanged, so the same
            ' master record is compared again.
            registroSalida = registroRestra
            posTabla = posTabla + 1
            ProgressBar1.Value = regGraba
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
            GoTo 6190
6390:
            registroSalida = registroTempo
            ProgressBar1.Value = regGraba
            FilePut(3, registroSalida, CInt(regGraba), True)
            regGraba = regGraba + 1
6410:
            regTempo = regTempo + 1
            GoTo 6210
6440:
            If finRestra = 1 Then GoTo 6460
6450:
            inicio = 1
            regTempo = 1
            regGraba = 1
            totalTabla = 1
            posTabla = 1
            minimo = "zzzzzzzz"
            maximo = "        "
            GoTo 6180
6460:
            ' GRABA replaces MSTNOM and RESTRA.TXT is deleted, so the merged records now exist
            ' only in MSTNOM.
            FileClose()
            Kill(La400.Text & archivo)
            Rename(La400.Text & "GRABA" & empresa & ".TXT", La400.Text & archivo)
6470:
            Kill(La400.Text & "RESTRA.TXT")
            FileClose()
        End If
6480:
        ProgressBar1.Visible = False
7000:
        ' This is reached both after a full run and when RESTRA was empty; the marker is removed
        ' so that a later call can get past the wait at label 1.
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro462" & empresa & ".txt") <> "" Then
            Kill(La400.Text & "duro462" & empresa & ".txt")
        End If
11112:
        Exit Sub
9000:
        ' Because the error may occur while any of files 1 to 3 is open, every file is closed here
        ' before the marker is removed.
        FileClose()
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro462" & empresa & ".txt") <> "" Then
            Kill(La400.Text & "duro462" & empresa & ".txt")
        End If
        MsgBox(Err.Description, MsgBoxStyle.OkOnly)
    End Sub
End Class
