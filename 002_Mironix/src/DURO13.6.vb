' Validates a new employee's details on the form, then files pending employee records into a
' company's master file. After validation it resets the RECORD files, stores the employee code,
' reads the company suffix from MCIA.TXT and creates a per-company flag file that other sessions
' wait on. The ALTAS file is then sorted on its first four characters by an external merge sort:
' batches of up to 200 keys are sorted in memory and merged into a run of up to 1000 keys, and
' each run is merged with the TEMPO file into GRABA2. The sorted ALTAS records are then merged
' into MSTNOM through GRABA and ALTAS is deleted. A record count may be written into the CLAVE
' file before the flag is removed.
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All the work happens in this handler and is driven by numbered labels and GoTo. The sort and
    ''' merge phases share the counters declared here, so a jump must land with those counters set
    ''' as its target expects. When Text1 is empty, execution goes straight to label 4000. It skips
    ''' the validation, the RECORD files and the flag.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim empresa As String
        Dim altaActual As String
        Dim registroMayor As String
        Dim posMayor As Double
        Dim registroMenor As String
        Dim posMenor As Double
        Dim finAltas, loteLleno, limiteLote As Double
        Dim empresaClave As String
        Dim claveMaestro As String
        Dim numRegistro, ciclo As Double
        Dim claveA, tempFinal, tempInicio, claveB As String
        Dim idx, fin As Double
        Dim numTexto As String
        Dim bufferActivo, limiteMezcla, totalLeidos, posSalida, posEntrada As Double
        Dim claveMax, claveMin As String
        Dim intercambios, regTemp, regSalida, regAux, regAltas, ancho As Double
        Dim formatoNum, formatoMiles As String
        Dim pagina, posLote, posOrden, cuentaLote, inicio, nivel, paso, rango, base As Double
        Dim contA, contB, contC, contD As Double
        Dim archivoTemp, claveLeida, totalTexto As String
        Dim totalRegistros, activos As Double
        Dim registro As String
        Dim clave As String
        Dim marcaControl As String
        Dim codigo As String
        ' The preset lengths matter. FileGet with a fixed-length string reads exactly that many
        ' characters, so master records come in as 600 characters, the CLAVE key as 20 and the
        ' CHECK marker as 21.
        registro = Space(600)
        clave = Space(20)
        marcaControl = Space(21)

        '************************************************************************************
        '                                                                                   *
        '  Este programa se usa para grabar los nuevos empleados en las bases de datos      *
        '                                                                                   *
        '************************************************************************************

        If Val(Text70.Text) <= 0 Then Text70.Text = Text8.Text ' actualizar fecha de baja en blanco a la fecha actual
        If Len(Text1.Text) = 0 Then
        Else
            If Len(Text2.Text) = 0 Then
                MsgBox("El Nombre del Empleado es necesario")
                Text2.Focus()
                Exit Sub
            End If

            If Val(Text7.Text) <= 0 Then
                MsgBox("El Salario Diario del Empleado es necesario")
                Text7.Focus()
                Exit Sub
            End If

            If Len(Text48.Text) = 0 Then
                MsgBox("El Numero de Departamento del Empleado es necesario")
                Text48.Focus()
                Exit Sub
            End If

            ' Accepts a trimmed bank account of 0, 10, 11, 15, 16 or 18 characters. Any other
            ' length, for example 12, stops here.
            If Len(Trim(Text25.Text)) = 0 Or Len(Trim(Text25.Text)) = 10 Or
            Len(Trim(Text25.Text)) = 11 Or Len(Trim(Text25.Text)) = 15 Or
            Len(Trim(Text25.Text)) = 16 Or Len(Trim(Text25.Text)) = 18 Then
            Else
                MsgBox("ERROR EN NUMERO DE CUENTA DEL BANCO")
                Text25.Focus()
                Exit Sub
            End If

            ' For any length other than 18, including an empty account, the account and the bank
            ' number in Text60 must be both filled or both empty. An 18-character account needs no
            ' bank number.
            If Len(Trim(Text25.Text)) <> 18 Then
                If Trim(Text25.Text) <> "" And Trim(Text60.Text) = "" Then
                    MsgBox("ERROR FALTA EL NUMERO DE BANCO ")
                    Text60.Focus()
                    Exit Sub
                End If

                If Trim(Text60.Text) <> "" And Trim(Text25.Text) = "" Then
                    MsgBox("ERROR FALTA EL NUMERO DE CUENTA ")
                    Text25.Focus()
                    Exit Sub
                End If
            End If

            ' Each type field below treats zero or non-numeric text as unset and fills in a
            ' default before its range check, so only explicit out-of-range numbers are refused.
            ' The ranges are regime 2 to 9, contract 1 to 9, workday 1 to 8 and risk 1 to 5.
            If Val(Text47.Text) = 0 Then Text47.Text = "2"
            If Val(Text47.Text) < 2 Or Val(Text47.Text) > 9 Then
                MsgBox("ERROR EN TIPO DE REGIMEN DEL EMPLEADO ")
                Text47.Focus()
                Exit Sub
            End If

            ' This comparison is on text, not numbers. For the single digits that passed the check
            ' above, it matches the numeric range 5 to 9. In that case Text57, Text16 and Text11
            ' are overwritten, so the contract check below sees 9.
            If Text47.Text >= "5" And Text47.Text <= "9" Then
                Text57.Text = "9"
                Text16.Text = "5"
                Text11.Text = "0"
            End If

            If Val(Text57.Text) = 0 Then Text57.Text = "1"
            If Val(Text57.Text) < 1 Or Val(Text57.Text) > 9 Then
                MsgBox("ERROR EN TIPO DE CONTRATO DEL EMPLEADO ")
                Text57.Focus()
                Exit Sub
            End If

            If Val(Text58.Text) = 0 Then Text58.Text = "1"
            If Val(Text58.Text) < 1 Or Val(Text58.Text) > 8 Then
                MsgBox("ERROR EN TIPO DE JORNADA DEL EMPLEADO ")
                Text58.Focus()
                Exit Sub
            End If

            If Val(Text59.Text) = 0 Then Text59.Text = "1"
            If Val(Text59.Text) < 1 Or Val(Text59.Text) > 5 Then
                MsgBox("ERROR EN TIPO DE RIESGO PUESTO DEL EMPLEADO ")
                Text59.Focus()
                Exit Sub
            End If

            ' With no value in Text56, both day fields are forced to zero, so the next test sends
            ' the record straight to label 9.
            If Val(Text56.Text) = 0 Then
                Text61.Text = "0 "
                Text62.Text = "0 "
            End If

            ' Routing by Text56: zero with no days goes on to label 9. A value up to 9 goes to
            ' label 5, which wants exactly one day, in Text61. A value above 9 goes to label 6,
            ' which wants both days. A negative Text56 also reaches label 5 and fails there.
            If Val(Text56.Text) = 0 And Val(Text61.Text) = 0 And Val(Text62.Text) = 0 Then
                GoTo 9
            ElseIf Val(Text56.Text) <= 9 Then
                GoTo 5
            Else
                GoTo 6
            End If
5:
            ' For example, Text56 = 5 with Text61 = 2 and Text62 = 0 passes. If Text62 = 3 as
            ' well, it is refused here, and Text61 = 0 falls to the message below.
            If Val(Text56.Text) <= 9 And Val(Text56.Text) > 0 And Val(Text61.Text) > 0 And Val(Text62.Text) > 0 Then
                MsgBox("El Dia de las Horas Extras Triples no es necesario")
                Text62.Focus()
                Exit Sub
            End If

            If Val(Text56.Text) <= 9 And Val(Text56.Text) > 0 And Val(Text61.Text) > 0 And Val(Text62.Text) = 0 Then
                GoTo 9
            Else
                MsgBox("El Dia de las horas extras es necesario")
                Text61.Focus()
                Exit Sub
            End If
6:
            ' Above 9 both days are required. Text56 = 12 with Text61 = 3 and Text62 = 0 stops
            ' here; with both days set it passes at label 9.
            If Val(Text56.Text) > 9 And Val(Text61.Text) > 0 And Val(Text62.Text) = 0 Then
                MsgBox("El Dia de las Horas Extras Triples es necesario")
                Text62.Focus()
                Exit Sub
            End If

            If Val(Text56.Text) > 9 And Val(Text61.Text) = 0 And Val(Text62.Text) > 0 Then
                MsgBox("El Dia de las Horas Extras Dobles es necesario")
                Text61.Focus()
                Exit Sub
            End If

            If Val(Text56.Text) > 9 And Val(Text61.Text) > 0 And Val(Text62.Text) > 0 Then
                GoTo 9
            Else
                MsgBox("El Dia de las horas extras es necesario")
                Text61.Focus()
                Exit Sub
            End If
9:

            If Text23.Text = "" Then Text23.Text = "A"
            If Text23.Text = "I" And Val(Text24.Text) = 0 Then
                MsgBox("La Fecha de Baja esta incorrecta")
                FileClose()
                Text24.Focus()
                Text24.SelectionStart = 0
                Text24.SelectionLength = Len(Text24.Text)
                Exit Sub
            ElseIf Text23.Text = "A" Or Text23.Text = "I" Then
            Else
                MsgBox("Debe teclear A o I Mayusculas")
                Text23.Focus()
                Text23.SelectionStart = 0
                Text23.SelectionLength = Len(Text23.Text)
                Exit Sub
            End If
10:
            Text1.Enabled = True

            ' RECORD2, RECORD5 and RECORD6 in the current directory are each overwritten with a
            ' single 0 line before Command1_Click runs.
            FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)

            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)

            FileClose()
            FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)

            Command1_Click(Command1, New System.EventArgs())

            codigo = Text1.Text

            ' RECORD1 receives the employee code from Text1.
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, codigo)
            FileClose(1)

            ' The company suffix read from MCIA.TXT names every per-company file used below. Each
            ' name is built as La400.Text plus a prefix plus this suffix.
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, empresa)
            FileClose(1)
            ' Lock probe: writing and renaming the company's errorred files fails while another
            ' session holds them, and the error jumps to 11111. This handler stays active for the
            ' rest of the method, so any later runtime error also ends at 11111 with the same
            ' message; once the duro13 flag is created, it goes through 11113, which first
            ' removes it.
            On Error GoTo 11111

            Dim Texto As String, longi As Double

            ' The record length of 5 given to FileOpen matches the five characters written. The
            ' probe repeats its write, write, delete and rename cycle five times.
            Texto = Space(5)
            Texto = "Error"
            For longi = 1 To 5
                FileOpen(1, La400.Text & "errorred" & empresa & ".txt", OpenMode.Random, , , 5)

                FilePut(1, Texto, 1, True)
                FileClose(1)
                FileOpen(1, La400.Text & "errorred1" & empresa & ".txt", OpenMode.Random, , , 5)

                FilePut(1, Texto, 1, True)
                FileClose(1)
                Kill(La400.Text & "errorred" & empresa & ".txt")
                Rename(La400.Text & "errorred1" & empresa & ".txt", La400.Text & "errorred" & empresa & ".txt")
            Next longi
            FileClose()
            ' A probe with no error jumps past the error labels to label 1.
            GoTo 1
11113:
            ' Reached only through the handler set after the flag is created. It closes
            ' everything, drops this session's flag and falls into the message below.
            FileClose()
            If Dir(La400.Text & "duro13" & empresa & ".txt") <> "" Then Kill(La400.Text & "duro13" & empresa & ".txt")
11111:
            MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
            ' After the message, control skips all remaining work and goes to the final Close.
            GoTo 11112
1:
            ' Waits, with no delay, until no duro13 flag file exists for the company, then creates
            ' one. It is removed at 201 and 202, or at 11113 on an error.
            If Dir(La400.Text & "duro13" & empresa & ".txt") <> "" Then GoTo 1
            FileOpen(1, La400.Text & "duro13" & empresa & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            On Error GoTo 11113
        End If
4000:
        Dim regAlta, regTemporal, regGrabar As String
        ' Working records are 600 characters, the record length used for ALTAS, TEMPO, GRABA2,
        ' GRABA and MSTNOM.
        regAlta = Space(600)
        regTemporal = Space(600)
        regGrabar = Space(600)
4020:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, empresa)
        FileClose(1)
4070:
        ' TEMPO collects the sorted output of earlier runs, and any records already in it are
        ' merged in too. The finishing renames leave no TEMPO file behind.
        archivoTemp = "TEMPO" & empresa & ".TXT"
4080:
        contD = 1 : contC = 1 : contB = 1 : contA = 1
4090:
        base = 1 : rango = 2 : paso = 3 : nivel = 3
        inicio = 1 : cuentaLote = 1 : posOrden = 1 : posLote = 1 : pagina = 1
        formatoMiles = "###,###,###"
        formatoNum = "######"
        ancho = 6
        rango = rango - base + 1
4120:
        FileOpen(1, La400.Text & "ALTAS" & empresa & ".TXT", OpenMode.Random, , , 600)
        ' regAltas walks ALTAS, regTemp walks TEMPO and regSalida counts the records written to
        ' GRABA2.
        regAltas = 1 : regAux = 1 : regSalida = 1 : regTemp = 1 : intercambios = 1
        limiteLote = limiteLote + 1
4130:
        claveMin = "zzzzzzzz" : claveMax = "        "
        ' posEntrada reads the buffered run and posSalida writes into the other buffer.
        ' totalLeidos is one more than the number of keys taken into the current run.
        posEntrada = 1 : posSalida = 1 : totalLeidos = 1
4140:
        FileOpen(2, La400.Text & archivoTemp, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & empresa & ".TXT", OpenMode.Random, , , 600)
4190:
        ' An empty ALTAS skips both the sort and the master merge and goes directly to the CHECK
        ' step at label 6480.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4200:
        limiteLote = LOF(1) / 600
        ' Only these limits take effect: a batch holds at most 200 keys and a run at most 1000.
        ' Adding 1 turns them into the exclusive bounds 201 and 1001 that the loops compare
        ' against.
        limiteLote = 200
        limiteMezcla = 1000
        ' Index 0 is never used. The batch and the buffers are filled from 1.
        Dim lote(200), mezcla1(1001), mezcla2(1001) As String
        limiteLote = limiteLote + 1
        limiteMezcla = limiteMezcla + 1
4210:
        ' An entry ending in * marks the end of a buffered run, so both buffers start as empty
        ' runs. Real entries end in a digit of the record number and cannot match.
        mezcla1(1) = "*"
        mezcla2(1) = "*"
        ' bufferActivo names the buffer that holds the current run: 1 for mezcla1, 2 for mezcla2.
        bufferActivo = 1
4220:
        ' At the end of ALTAS the current batch and run are closed off. limiteLote and
        ' limiteMezcla become one past the last filled slot, so the merges below stop exactly
        ' there.
        If regAltas > LOF(1) / 600 Then limiteMezcla = totalLeidos : limiteLote = cuentaLote : loteLleno = 1 : finAltas = 1 : GoTo 4310
4230:
        FileGet(1, regAlta, regAltas, True)
4240:
        ' When the run already has 1000 keys, the batch is cut short. The record just read stays
        ' in regAlta and becomes the first key of the next run once this run is written to disk.
        If totalLeidos = limiteMezcla Then limiteLote = cuentaLote : loteLleno = 1 : GoTo 4310
4250:
        ' A full batch of 200 is sorted and merged into the run. The pending record in regAlta is
        ' added at label 4260 when the next batch starts, without being read again.
        If cuentaLote = limiteLote Then GoTo 4310
4260:
        ' Each batch entry is the 4-character key followed by the ALTAS record number
        ' right-aligned in 8 characters, so later steps can reread the full record. Record 37 with
        ' key 0123 gives 0123, then six spaces and 37.
        numTexto = Str(regAltas)
        numTexto = Strings.Right(Space(8) & numTexto, 8)
4261:
        lote(cuentaLote) = Mid(regAlta, 1, 4) & numTexto
4280:
        cuentaLote = cuentaLote + 1
        totalLeidos = totalLeidos + 1
4300:
        ProgressBar1.Value = regAltas
        regAltas = regAltas + 1
        GoTo 4220
4310:
        fin = cuentaLote - 1
4340:
        ' The batch is sorted by a two-ended selection. Each pass finds the smallest and largest
        ' keys between inicio and fin, moves the smallest to inicio and the largest to fin, then
        ' narrows the range from both ends. Strict comparisons keep the first of equal keys.
        For idx = inicio To fin
4350:
            claveB = Strings.Left(lote(idx), 4)
4360:
            If claveB < claveMin Then
                claveMin = claveB
                posMenor = idx
                registroMenor = lote(idx)
            End If
4370:
            If claveB > claveMax Then
                claveMax = claveB
                posMayor = idx
                registroMayor = lote(idx)
            End If
4380:
        Next idx
4390:
        ' Sorting ends once inicio passes fin.
        If inicio > fin Then GoTo 4450
4400:
        ' If the largest key sits at inicio, swapping the smallest in first would move it and
        ' leave posMayor pointing at the wrong entry. So this pass places only the largest and
        ' leaves inicio unchanged.
        If posMayor = inicio Then GoTo 4420
4410:
        tempInicio = lote(inicio)
        lote(inicio) = registroMenor
        lote(posMenor) = tempInicio
        intercambios = intercambios + 1
        inicio = inicio + 1
4420:
        tempFinal = lote(fin)
        lote(fin) = registroMayor
        lote(posMayor) = tempFinal
        intercambios = intercambios + 1
        fin = fin - 1
4430:
        ' The sentinels are reset for the next pass. Eight z's compare above any four-character
        ' key of digits or letters, and eight spaces compare below them.
        claveMin = "zzzzzzzz" : claveMax = "        "
4440:
        GoTo 4340
4450:
        ' Merges the sorted batch with the run held in the active buffer, writing into the other
        ' buffer. With mezcla1 as input the merge runs at label 4460; with mezcla2 it runs at
        ' label 5330.
        If bufferActivo = 1 Then GoTo 4460 Else GoTo 5330
4460:
        ' posEntrada walks the run, posOrden the batch and posSalida the output buffer. posOrden
        ' equal to limiteLote means the batch is used up, and an entry ending in * means the run
        ' is.
        If Strings.Right(mezcla1(posEntrada), 1) = "*" And posOrden = limiteLote Then GoTo 4750
4470:
        ' Once the run is used up, the remaining batch entries are copied one by one.
        If Strings.Right(mezcla1(posEntrada), 1) = "*" Then claveA = "        " : GoTo 4680
4500:
        If Strings.Right(mezcla1(posEntrada), 1) = "*" And posOrden = limiteLote Then GoTo 4750
4510:
        If Strings.Right(mezcla1(posEntrada), 1) = "*" Then claveA = "        " : GoTo 4680
4520:
        claveA = Mid(mezcla1(posEntrada), 1, 4)
4530:
        If claveA = "9999" And posOrden = limiteLote Then GoTo 4750
4540:
        If claveA = "9999" Then claveA = "        " : GoTo 4680
4550:
        If posOrden = limiteLote Then claveB = "zzzzzzzz" : GoTo 4670
4580:
        claveA = Strings.Left(mezcla1(posEntrada), 4)
4610:
        If posOrden = limiteLote Then claveB = "zzzzzzzz" : GoTo 4670
4620:
        claveB = Strings.Left(lote(posOrden), 4)
4640:
        ' Equal keys take the run entry first, so records read earlier stay ahead of later ones
        ' with the same key.
        If claveA < claveB Then GoTo 4670
4650:
        If claveA > claveB Then GoTo 4680
4660:
        GoTo 4690
4670:
        mezcla2(posSalida) = mezcla1(posEntrada)
        mezcla1(posEntrada) = ""
        posSalida = posSalida + 1
        GoTo 4700
4680:
        ' Taking a batch entry blanks it and returns to label 4500, which repeats the end checks
        ' without advancing posEntrada.
        mezcla2(posSalida) = lote(posOrden)
        lote(posOrden) = ""
        posOrden = posOrden + 1
        posSalida = posSalida + 1
        GoTo 4500
4690:
        mezcla2(posSalida) = mezcla1(posEntrada)
        mezcla1(posEntrada) = ""
        posSalida = posSalida + 1
4700:
        posEntrada = posEntrada + 1
        GoTo 4460
4750:
4840:
        ' On a one-line If, the Else part covers both statements. A switch from 1 to 2 falls into
        ' label 4850, and a switch from 2 to 1 jumps to label 4860. Either way the old input
        ' buffer is cleared and the new run is closed with * at posSalida.
        If bufferActivo = 1 Then bufferActivo = 2 Else bufferActivo = 1 : GoTo 4860
4850:
        Array.Clear(mezcla1, 0, mezcla1.Length)
        mezcla2(posSalida) = "*"
        GoTo 4760
4860:
        Array.Clear(mezcla2, 0, mezcla2.Length)
        mezcla1(posSalida) = "*"
4760:
        ' Unless ALTAS has ended or the run is full, the indices reset and the next batch begins
        ' at label 4260 with the pending record. totalLeidos is kept, so it goes on counting the
        ' run toward 1000.
        If finAltas = 1 Or loteLleno = 1 Then GoTo 4800
4790:
        ciclo = 0 : inicio = 1 : posEntrada = 1 : posSalida = 1 : cuentaLote = 1 : posOrden = 1
        claveMin = "zzzzzzzz" : claveMax = "        "
        GoTo 4260
4800:
4830:
4930:
        ' The finished run is merged with TEMPO into GRABA2. A run in mezcla2 is handled at label
        ' 5630, and bufferActivo goes back to 1, so the next run always starts in mezcla1.
        If bufferActivo = 2 Then bufferActivo = 1 : GoTo 5630
4940:
        ' regTemp past the end of TEMPO together with posLote at limiteMezcla means both sides are
        ' used up. TEMPO alone being used up forces the rest of the run to be written.
        If regTemp > LOF(2) / 600 And posLote = limiteMezcla Then GoTo 5230
4950:
        If regTemp > LOF(2) / 600 Then claveA = "        " : GoTo 5160
4960:
        FileGet(2, regTemporal, regTemp, True)
4980:
        If regTemp > LOF(2) / 600 And posLote = limiteMezcla Then GoTo 5230
4990:
        If regTemp > LOF(2) / 600 Then claveA = "        " : GoTo 5160
5000:
        claveA = Mid(regTemporal, 1, 4)
5030:
        If posLote = limiteMezcla Then claveB = "zzzzzzzz" : GoTo 5150
5060:
        claveA = Mid(regTemporal, 1, 4)
5090:
        If posLote = limiteMezcla Then claveB = "zzzzzzzz" : GoTo 5150
5100:
        ' Keys are compared on their first four characters. Equal keys write the TEMPO record
        ' first, since it came from earlier runs.
        claveB = Strings.Left(mezcla1(posLote), 4)
5120:
        If claveA < claveB Then GoTo 5150
5130:
        If claveA > claveB Then GoTo 5160
5140:
        GoTo 5170
5150:
        ' LSet pads or cuts the record to exactly 600 characters before the write.
        regGrabar = LSet(regTemporal, Len(regGrabar))
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
        GoTo 5190
5160:
        ' The run entry carries only the key, so the full record is reread from ALTAS by the
        ' number in its last 8 characters; Val ignores the leading spaces. Control then returns to
        ' label 4980, which keeps the TEMPO record already read.
        numRegistro = Val(Strings.Right(mezcla1(posLote), 8))
        FileGet(1, regAlta, numRegistro, True)
        regGrabar = regAlta
        posLote = posLote + 1
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
        GoTo 4980
5170:
        regGrabar = regTemporal
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
5190:
        regTemp = regTemp + 1
        GoTo 4940
5230:
        If finAltas = 1 Then GoTo 5280
5240:
        ' More ALTAS records remain. GRABA2 replaces TEMPO and is reopened empty, and all counters
        ' and buffers are reset. The pending record at regAltas is read again to start the next
        ' run.
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & archivoTemp)
        Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivoTemp)
5250:
        FileOpen(2, La400.Text & archivoTemp, OpenMode.Random, , , 600)
5260:
        FileOpen(3, La400.Text & "GRABA2" & empresa & ".TXT", OpenMode.Random, , , 600)
5270:
        ciclo = 0 : inicio = 1 : regTemp = 1 : posEntrada = 1 : regSalida = 1 : posSalida = 1
        cuentaLote = 1 : totalLeidos = 1 : posOrden = 1 : posLote = 1 : loteLleno = 0 : limiteLote = 201
        claveMin = "zzzzzzzz"
        Array.Clear(lote, 0, lote.Length)
        Array.Clear(mezcla1, 0, mezcla1.Length)
        Array.Clear(mezcla2, 0, mezcla2.Length)
        mezcla1(1) = "*"
        mezcla2(1) = "*"
        claveMax = "        "
        FileGet(1, regAlta, regAltas, True)
        GoTo 4260
5280:
        ' At the end of ALTAS, GRABA2 becomes TEMPO and TEMPO then replaces ALTAS. ALTAS now holds
        ' every record sorted by its first four characters.
        FileClose()
        Kill(La400.Text & archivoTemp)
        Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivoTemp)
5290:
        Kill(La400.Text & "ALTAS" & empresa & ".TXT")
        Rename(La400.Text & archivoTemp, La400.Text & "ALTAS" & empresa & ".TXT")
5310:
        FileClose()
        GoTo 6010
5330:
        ' Mirror of the merge at label 4460, with mezcla2 as input and mezcla1 as output. The same
        ' end markers and tie rule apply.
        If Strings.Right(mezcla2(posEntrada), 1) = "*" And posOrden = limiteLote Then GoTo 4750
5340:
        If Strings.Right(mezcla2(posEntrada), 1) = "*" Then claveA = "        " : GoTo 5550
5370:
        If Strings.Right(mezcla2(posEntrada), 1) = "*" And posOrden = limiteLote Then GoTo 4750
5380:
        If Strings.Right(mezcla2(posEntrada), 1) = "*" Then claveA = "        " : GoTo 5550
5390:
        claveA = Mid(mezcla2(posEntrada), 1, 4)
5400:
        If claveA = "9999" And posOrden = limiteLote Then GoTo 4750
5410:
        If claveA = "9999" Then claveA = "        " : GoTo 5550
5420:
        If posOrden = limiteLote Then claveB = "zzzzzzzz" : GoTo 5540
5450:
        claveA = Strings.Left(mezcla2(posEntrada), 4)
5480:
        If posOrden = limiteLote Then claveB = "zzzzzzzz" : GoTo 5540
5490:
        claveB = Strings.Left(lote(posOrden), 4)
5510:
        If claveA < claveB Then GoTo 5540
5520:
        If claveA > claveB Then GoTo 5550
5530:
        GoTo 5560
5540:
        mezcla1(posSalida) = mezcla2(posEntrada)
        mezcla2(posEntrada) = ""
        posSalida = posSalida + 1
        GoTo 5570
5550:
        mezcla1(posSalida) = lote(posOrden)
        lote(posOrden) = ""
        posOrden = posOrden + 1
        posSalida = posSalida + 1
        GoTo 5370
5560:
        mezcla1(posSalida) = mezcla2(posEntrada)
        mezcla2(posEntrada) = ""
        posSalida = posSalida + 1
5570:
        posEntrada = posEntrada + 1
        GoTo 5330
5630:
        ' Mirror of the TEMPO merge at label 4940, taking the run from mezcla2.
        If regTemp > LOF(2) / 600 And posLote = limiteMezcla Then GoTo 5920
5640:
        If regTemp > LOF(2) / 600 Then claveA = "        " : GoTo 5850
5650:
        FileGet(2, regTemporal, regTemp, True)
5670:
        If regTemp > LOF(2) / 600 And posLote = limiteMezcla Then GoTo 5920
5680:
        If regTemp > LOF(2) / 600 Then claveA = "        " : GoTo 5850
5690:
        claveA = Mid(regTemporal, 1, 4)
5720:
        If posLote = limiteMezcla Then claveB = "zzzzzzzz" : GoTo 5840
5750:
        claveA = Mid(regTemporal, 1, 4)
5780:
        If posLote = limiteMezcla Then claveB = "zzzzzzzz" : GoTo 5840
5790:
        claveB = Strings.Left(mezcla2(posLote), 4)
5810:
        If claveA < claveB Then GoTo 5840
5820:
        If claveA > claveB Then GoTo 5850
5830:
        GoTo 5860
5840:
        regGrabar = regTemporal
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
        GoTo 5880
5850:
        numRegistro = Val(Strings.Right(mezcla2(posLote), 8))
        FileGet(1, regAlta, numRegistro, True)
        regGrabar = regAlta
        posLote = posLote + 1
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
        GoTo 5670
5860:
        regGrabar = regTemporal
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
5880:
        regTemp = regTemp + 1
        GoTo 5630
5920:
        ' Same choice as at label 5230: start another run or install the sorted ALTAS.
        If finAltas = 1 Then GoTo 5970
5930:
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & archivoTemp)
        Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivoTemp)
5940:
        FileOpen(2, La400.Text & archivoTemp, OpenMode.Random, , , 600)
5950:
        FileOpen(3, La400.Text & "GRABA2" & empresa & ".TXT", OpenMode.Random, , , 600)
5960:
        ciclo = 0 : inicio = 1 : regTemp = 1 : posEntrada = 1 : regSalida = 1 : posSalida = 1
        cuentaLote = 1 : totalLeidos = 1 : posOrden = 1 : posLote = 1 : loteLleno = 0 : limiteLote = 201
        claveMin = "zzzzzzzz"
        Array.Clear(lote, 0, lote.Length)
        Array.Clear(mezcla1, 0, mezcla1.Length)
        Array.Clear(mezcla2, 0, mezcla2.Length)
        mezcla1(1) = "*"
        mezcla2(1) = "*"
        claveMax = "        "
        FileGet(1, regAlta, regAltas, True)
        GoTo 4260
5970:
        FileClose()
        Kill(La400.Text & archivoTemp)
        Rename(La400.Text & "GRABA2" & empresa & ".TXT", La400.Text & archivoTemp)
5980:
        Kill(La400.Text & "ALTAS" & empresa & ".TXT")
        Rename(La400.Text & archivoTemp, La400.Text & "ALTAS" & empresa & ".TXT")
6000:
        FileClose()
6010:
6050:
        ' The company suffix is read again for the master merge.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, empresa)
        FileClose(1)
6060:
        limiteLote = 500 : inicio = 1 : cuentaLote = 1 : posOrden = 1 : pagina = 1 : ancho = 2
6090:
        ' The second phase merges the sorted ALTAS into the master file MSTNOM and writes the
        ' result to GRABA.
        archivoTemp = "MSTNOM" & empresa & ".TXT"
6100:
        FileOpen(1, La400.Text & "ALTAS" & empresa & ".TXT", OpenMode.Random, , , 600)
        regAltas = 1 : regAux = 1 : regSalida = 1 : intercambios = 1 : regTemp = 1
        limiteLote = limiteLote + 1
6110:
        claveMin = "zzzzzzzzzz" : claveMax = "          "
        finAltas = 0
6120:
        FileOpen(2, La400.Text & archivoTemp, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ' The bar counts written records, so its maximum is the sum of the ALTAS and MSTNOM record
        ' counts.
        ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text & "GRABA" & empresa & ".TXT", OpenMode.Random, , , 600)
6160:
        ' Reads the next ALTAS record into altaActual. finAltas marks that none remain.
        If regAltas > LOF(1) / 600 Then finAltas = 1 : GoTo 6210
6170:
        FileGet(1, regAlta, regAltas, True)
6180:
        altaActual = regAlta
        GoTo 6210
6190:
6200:
        regAltas = regAltas + 1
        GoTo 6160
6210:
        ' When both files are used up, the merge ends. When only MSTNOM is used up, its key
        ' becomes ten z's, which sorts after any real key, so the remaining ALTAS records are
        ' written.
        If regTemp > LOF(2) / 600 And finAltas = 1 Then GoTo 6440
6220:
        If regTemp > LOF(2) / 600 Then claveMaestro = "zzzzzzzzzz" : GoTo 6300
6230:
        FileGet(2, regTemporal, regTemp, True)
6250:
        If regTemp > LOF(2) / 600 And finAltas = 1 Then GoTo 6440
6260:
        If regTemp > LOF(2) / 600 Then claveMaestro = "zzzzzzzzzz" : GoTo 6300
6290:
        claveMaestro = Mid(regTemporal, 1, 4)
6300:
        ' After the last ALTAS record, its key becomes ten z's, so only master records are written
        ' from then on.
        If finAltas = 1 Then claveB = "zzzzzzzzzz" : GoTo 6340
6320:
        claveB = Mid(altaActual, 1, 4)
6340:
        ' A master record is written when its key is smaller or equal. A new record is written
        ' only when its key is smaller, and then label 6190 moves to the next ALTAS record. Equal
        ' keys are both kept with the master first: masters 0100 and 0100 with new 0100 are
        ' written as master, master, new.
        If claveMaestro < claveB Then GoTo 6370
6350:
        If claveMaestro > claveB Then GoTo 6380
6360:
        If claveMaestro = claveB Then GoTo 6390
6370:
        regGrabar = regTemporal
        ProgressBar1.Value = regSalida
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
        GoTo 6410
6380:
        regGrabar = altaActual
        posOrden = posOrden + 1
        ProgressBar1.Value = regSalida
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
        GoTo 6190
6390:
        regGrabar = regTemporal
        ProgressBar1.Value = regSalida
        FilePut(3, regGrabar, CInt(regSalida), True)
        regSalida = regSalida + 1
6410:
        regTemp = regTemp + 1
        GoTo 6210
6440:
        If finAltas = 1 Then GoTo 6460
6450:
        inicio = 1 : regTemp = 1 : regSalida = 1 : cuentaLote = 1 : posOrden = 1
        claveMin = "zzzzzzzz" : claveMax = "        "
        GoTo 6180
6460:
        ' The merged GRABA replaces MSTNOM, and the now-merged ALTAS is deleted.
        FileClose()
        Kill(La400.Text & archivoTemp)
        Rename(La400.Text & "GRABA" & empresa & ".TXT", La400.Text & archivoTemp)
6470:
        Kill(La400.Text & "ALTAS" & empresa & ".TXT")
        FileClose()
6480:
        ProgressBar1.Visible = False
        ' CHECK.TXT holds a 21-character marker. When it ends in a line feed followed by a
        ' carriage return and line feed, the count step is skipped.
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Random, , , 21)
        FileGet(1, marcaControl, 1, True)
        FileClose(1)
        If Strings.Right(marcaControl, 3) = vbLf & vbCrLf Then
        Else
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, empresaClave)
            FileClose(1)
            FileOpen(1, La400.Text & "MSTNOM" & empresaClave & ".TXT", OpenMode.Random, , , 600)
            regSalida = 1
            activos = 0
            totalRegistros = LOF(1) / 600
            totalTexto = Str(totalRegistros)
            ' Str puts a leading space before a non-negative number. Dropping it, prefixing zeros
            ' and keeping the last four characters gives a four-digit count: 37 records give 0037,
            ' and 12345 give 2345.
            totalTexto = Strings.Right("0000" & Strings.Right(totalTexto, Len(totalTexto) - 1), 4)
101:
            If regSalida > LOF(1) / 600 Then FileClose() : regSalida = 0 : GoTo 1111
            FileGet(1, registro, regSalida, True)
            ' Counts master records whose fifth character is A.
            If Mid(registro, 5, 1) = "A" Then activos = activos + 1
            regSalida = regSalida + 1
            GoTo 101
1111:
            ' Only when there are more than 1000 such records and the CLAVE file exists are the
            ' four digits of the total record count written into characters 2, 5, 9 and 12 of its
            ' first 20 characters. This uses the total count, not the A count. A total of 1250
            ' puts 1, 2, 5 and 0 there.
            If activos > 1000 Then
                If Dir(La400.Text & "CLAVE" & empresaClave & ".TXT") = "" Then GoTo 201
                FileOpen(1, La400.Text & "CLAVE" & empresaClave & ".TXT", OpenMode.Random)
                FileGet(1, clave, 1, True)
                claveLeida = clave
                FileClose(1)
                FileClose()
                clave = claveLeida
                Mid(clave, 2, 1) = Mid(totalTexto, 1, 1)
                Mid(clave, 5, 1) = Mid(totalTexto, 2, 1)
                Mid(clave, 9, 1) = Mid(totalTexto, 3, 1)
                Mid(clave, 12, 1) = Mid(totalTexto, 4, 1)
                FileOpen(1, La400.Text & "CLAVE" & empresaClave & ".TXT", OpenMode.Random)
                FilePut(1, clave, 1, True)
                FileClose(1)
                FileClose()
            End If
        End If
201:
        ' The flag is removed only if present, then all files are closed.
        If Dir(La400.Text & "duro13" & empresa & ".txt") <> "" Then Kill(La400.Text & "duro13" & empresa & ".txt")
        Close()
7000:
        ' Execution falls through into this block. It repeats the same CHECK test and CLAVE update
        ' under its own labels, then removes the flag again if present.
        ProgressBar1.Visible = False
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Random, , , 21)
        FileGet(1, marcaControl, 1, True)
        FileClose(1)
        If Strings.Right(marcaControl, 3) = vbLf & vbCrLf Then
        Else
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, empresaClave)
            FileClose(1)
            FileOpen(1, La400.Text & "MSTNOM" & empresaClave & ".TXT", OpenMode.Random, , , 600)
            regSalida = 1
            activos = 0
            totalRegistros = LOF(1) / 600
            totalTexto = Str(totalRegistros)
            totalTexto = Strings.Right("0000" & Strings.Right(totalTexto, Len(totalTexto) - 1), 4)
102:
            If regSalida > LOF(1) / 600 Then FileClose() : regSalida = 0 : GoTo 112
            FileGet(1, registro, regSalida, True)
            If Mid(registro, 5, 1) = "A" Then activos = activos + 1
            regSalida = regSalida + 1
            GoTo 102
112:
            If activos > 1000 Then
                If Dir(La400.Text & "CLAVE" & empresaClave & ".TXT") = "" Then GoTo 202
                FileOpen(1, La400.Text & "CLAVE" & empresaClave & ".TXT", OpenMode.Random)
                FileGet(1, clave, 1, True)
                claveLeida = clave
                FileClose(1)
                FileClose()
                clave = claveLeida
                Mid(clave, 2, 1) = Mid(totalTexto, 1, 1)
                Mid(clave, 5, 1) = Mid(totalTexto, 2, 1)
                Mid(clave, 9, 1) = Mid(totalTexto, 3, 1)
                Mid(clave, 12, 1) = Mid(totalTexto, 4, 1)
                FileOpen(1, La400.Text & "CLAVE" & empresaClave & ".TXT", OpenMode.Random)
                FilePut(1, clave, 1, True)
                FileClose(1)
                FileClose()
            End If
        End If
202:
        If Dir(La400.Text & "duro13" & empresa & ".txt") <> "" Then Kill(La400.Text & "duro13" & empresa & ".txt")
11112:
        ' The busy message at label 11111 also lands here, so that path closes all files as well.
        Close()
7500:
    End Sub
End Class
