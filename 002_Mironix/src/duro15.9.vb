' Handles a button click that checks the overtime fields on the form, then sorts the MOVTOS file
' by the four-character key at the start of each 600-byte record and merges it into MOVNOM, for
' the company whose suffix is read from MCIA.TXT. A probe file and a duro15 marker file, both in
' the folder held by La400.Text, keep two runs from working on the same company at once; once the
' marker exists, the validation, success and error exits remove it. Sorting works in batches of up
' to 200 keys, each ordered in memory and merged into a running index of up to 1000
' key-plus-record-number entries kept alternately in bruto and temo. That index is merged with the
' TEMPO file into GRABA2, which then takes TEMPO's place. When MOVTOS is used up, the sorted
' result replaces MOVTOS, which is merged with MOVNOM through GRABA, and then MOVTOS is deleted.
Partial Class duro15
    Inherits System.Windows.Forms.Form

    Private Sub COMMAND2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COMMAND2.Click
        Dim remoto, reg, q3, cad, cad1 As String
        Dim posMayor, posMenor, POSICION, posi, tope As Double
        ' The first value in MCIA.TXT in the current directory is the suffix added to every shared
        ' file name below, so each company gets its own set of files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, remoto)
        FileClose(1)
        ' From here on, any runtime error jumps to 11111 and shows the busy message, not only a
        ' failure of the probe below. Once the duro15 marker is created, 11113 removes it first.
        On Error GoTo 11111
        Dim desc10 As String
        Dim i As Double
        desc10 = New String(Chr(32), 5)
        desc10 = "Error"
        ' Each pass rewrites both probe files and swaps them by Kill and Rename; if another
        ' process holds either file, the failing call goes to 11111 before any marker is made.
        For i = 1 To 5
            FileOpen(1, La400.Text & "errorred" & remoto & ".txt", OpenMode.Random, , , 5)
            FilePut(1, desc10, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & remoto & ".txt", OpenMode.Random, , , 5)
            FilePut(1, desc10, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & remoto & ".txt")
            Rename(La400.Text & "errorred1" & remoto & ".txt", La400.Text & "errorred" & remoto & ".txt")
        Next
        FileClose()
        GoTo 111
11113:  FileClose()
        If Dir(La400.Text & "duro15" & remoto & ".txt") <> "" Then Kill(La400.Text & "duro15" & remoto & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
111:    If Dir(La400.Text & "duro15" & remoto & ".txt") <> "" Then GoTo 111
        ' Creating the marker claims the company. From here on, errors go to 11113 so the marker
        ' is removed before the busy message.
        FileOpen(1, La400.Text & "duro15" & remoto & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        ' An empty Text1 skips the worker and overtime checks and the Command1 call, and goes
        ' straight to the file work.
        If Len(Text1.Text) = 0 Then GoTo 11
        If Trim(Label39.Text) = "" Then
            MsgBox("DEBE DAR ENTER EN LA CLAVE DEL TRABAJADOR")
            Text1.Focus()
            GoTo 8000
        End If
        ' The four checks enforce pairs: a double-overtime amount (Text6) needs its days (Text40)
        ' and the reverse, and triple overtime (Text7) and its days (Text41) follow the same rule.
        ' A failed check selects the offending box and leaves through 8000.
        If Val(Text6.Text) > 0 Then GoTo 1

        GoTo 2
1:      If Val(Text40.Text) > 0 Then GoTo 2
        MsgBox("ERROR FALTAN LOS DIAS EN QUE SE PAGARON LAS Horas Extras Dobles")
        Text40.Focus()
        Text40.SelectionStart = 0
        Text40.SelectionLength = Len(Text40.Text)
        GoTo 8000
2:      If Val(Text7.Text) > 0 Then GoTo 3

        GoTo 4
3:      If Val(Text41.Text) > 0 Then GoTo 4
        MsgBox("ERROR FALTAN LOS DIAS EN QUE SE PAGARON LAS Horas Extras TripleS")
        Text41.Focus()
        Text41.SelectionStart = 0
        Text41.SelectionLength = Len(Text41.Text)
        GoTo 8000
4:      If Val(Text40.Text) > 0 Then GoTo 5

        GoTo 6
5:      If Val(Text6.Text) > 0 Then GoTo 6
        MsgBox("ERROR FALTA LA CANTIDAD DE Horas Extras Dobles")
        Text6.Focus()
        Text6.SelectionStart = 0
        Text6.SelectionLength = Len(Text6.Text)
        GoTo 8000
6:      If Val(Text41.Text) > 0 Then GoTo 7

        GoTo 10
7:      If Val(Text7.Text) > 0 Then GoTo 10
        MsgBox("ERROR FALTA LA CANTIDAD DE Horas Extras TripleS")
        Text7.Focus()
        Text7.SelectionStart = 0
        Text7.SelectionLength = Len(Text7.Text)
        GoTo 8000
10:     Call Command1_Click(Command1, New System.EventArgs())
11:     FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
4000:
        Dim q4, tomado, ruta, ruta1, hasta, Des1, tab, tam, FORMATO, formato3 As String
        Dim With1, total, indice, Final, switch, tojo As Double
        Dim contador1, contador2, contador3, contador4, contador5, contador6, contador7, contador8, contador9 As Double
        Dim puntero, tamano, fecha1, fecha3, numero, recx, grabado1, i3, i4, i5, i6, Uso, herramienta As Double
        Dim buf1 As String
        buf1 = New String(Chr(32), 600)
        Dim buf2 As String
        buf2 = New String(Chr(32), 600)
        Dim buf3 As String
        buf3 = New String(Chr(32), 600)
4020:   FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, remoto)
        FileClose(1)
4070:   reg = "TEMPO" & remoto & ".TXT"
4080:   herramienta = 1
        Uso = 1
        i3 = 1
        i4 = 1
4090:   i5 = 1
        i6 = 2
        grabado1 = 3
        recx = 3
        contador4 = 1
        contador5 = 1
        puntero = 1
        contador6 = 1
        fecha3 = 1
        formato3 = "###,###,###"
        FORMATO = "######"
        numero = 6
        i6 = i6 - i5 + 1
4120:   FileOpen(1, La400.Text & "MOVTOS" & remoto & ".TXT", OpenMode.Random, , , 600)
        contador7 = 1
        contador1 = 1
        fecha1 = 1
        contador8 = 1
        tamano = 1
        tope = tope + 1
4130:   tam = "zzzzzzzz"
        tab = "        "
        contador2 = 1
        contador3 = 1
        contador9 = 1
4140:   FileOpen(2, La400.Text & reg, OpenMode.Random, , , 600)
        FileOpen(3, La400.Text & "GRABA2" & remoto & ".TXT", OpenMode.Random, , , 600)
4190:   If LOF(1) / 600 = 0 Then FileClose() : GoTo 6480
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4200:   tope = LOF(1) / 600
        ' mat holds at most 200 keys (indexes 1 to 200, with tope = 201 as the stop value). bruto
        ' and temo hold at most 1000 entries (tojo = 1001), and index 0 is unused.
        tope = 200
        tojo = 1000
        Dim mat(200) As String
        Dim bruto(1001) As String
        Dim temo(1001) As String
        tope = tope + 1
        tojo = tojo + 1
4210:   bruto(1) = "*"
        temo(1) = "*"
        switch = 1
4220:   If contador7 > LOF(1) / 600 Then tojo = contador9 : tope = contador5 : posi = 1 : POSICION = 1 : GoTo 4310
4230:   FileGet(1, buf1, contador7, True)
4240:   If contador9 = tojo Then tope = contador5 : posi = 1 : GoTo 4310
4250:   If contador5 = tope Then GoTo 4310
4260:   Des1 = Str(contador7)
        Des1 = Strings.Right(Space(8) & Des1, 8)
4261:   mat(contador5) = Mid(buf1, 1, 4) & Des1
4280:   contador5 = contador5 + 1
        contador9 = contador9 + 1
4300:   ProgressBar1.Value = contador7
        contador7 = contador7 + 1
        GoTo 4220
4310:   Final = contador5 - 1
4340:   For indice = contador4 To Final
4350:       hasta = Strings.Left(mat(indice), 4)
4360:       If hasta < tam Then tam = hasta : posMenor = indice : cad1 = mat(indice)
4370:       If hasta > tab Then tab = hasta : posMayor = indice : cad = mat(indice)
4380:
        Next
4390:   If contador4 > Final Then GoTo 4450
4400:   If posMayor = contador4 Then GoTo 4420
4410:   ruta = mat(contador4)
        mat(contador4) = cad1
        mat(posMenor) = ruta
        tamano = tamano + 1
        contador4 = contador4 + 1
4420:   ruta1 = mat(Final)
        mat(Final) = cad
        mat(posMayor) = ruta1
        tamano = tamano + 1
        Final = Final - 1
4430:   tam = "zzzzzzzz"
        tab = "        "
4440:   GoTo 4340
4450:   If switch = 1 Then GoTo 4460 Else GoTo 5330
4460:   If Strings.Right(bruto(contador2), 1) = "*" And puntero = tope Then GoTo 4750
4470:   If Strings.Right(bruto(contador2), 1) = "*" Then tomado = "        " : GoTo 4680
4500:   If Strings.Right(bruto(contador2), 1) = "*" And puntero = tope Then GoTo 4750
4510:   If Strings.Right(bruto(contador2), 1) = "*" Then tomado = "        " : GoTo 4680
4520:   tomado = Mid(bruto(contador2), 1, 4)
4530:   If tomado = "9999" And puntero = tope Then GoTo 4750
4540:   If tomado = "9999" Then tomado = "        " : GoTo 4680
4550:   If puntero = tope Then hasta = "zzzzzzzz" : GoTo 4670
4580:   tomado = Strings.Left(bruto(contador2), 4)
4610:   If puntero = tope Then hasta = "zzzzzzzz" : GoTo 4670
4620:   hasta = Strings.Left(mat(puntero), 4)
4640:   If tomado < hasta Then GoTo 4670
4650:   If tomado > hasta Then GoTo 4680
4660:   GoTo 4690
4670:   temo(contador3) = bruto(contador2)
        bruto(contador2) = ""
        contador3 = contador3 + 1
        GoTo 4700
4680:   temo(contador3) = mat(puntero)
        mat(puntero) = ""
        puntero = puntero + 1
        contador3 = contador3 + 1
        GoTo 4500
4690:   temo(contador3) = bruto(contador2)
        bruto(contador2) = ""
        contador3 = contador3 + 1
4700:   contador2 = contador2 + 1
        GoTo 4460
4750:   GoTo 4840
4760:   If POSICION = 1 Or posi = 1 Then GoTo 4800
4790:   total = 0
        contador4 = 1
        contador2 = 1
        contador3 = 1
        contador5 = 1
        puntero = 1
        tam = "zzzzzzzz"
        tab = "        "
        GoTo 4260
4800:
4830:   GoTo 4930
4840:   If switch = 1 Then switch = 2 Else switch = 1 : GoTo 4860
4850:   Array.Clear(bruto, 0, bruto.Length)
        temo(contador3) = "*"
        GoTo 4760
4860:   Array.Clear(temo, 0, temo.Length)
        bruto(contador3) = "*"
        GoTo 4760
4930:   If switch = 2 Then switch = 1 : GoTo 5630
4940:   If contador8 > LOF(2) / 600 And contador6 = tojo Then GoTo 5230
4950:   If contador8 > LOF(2) / 600 Then tomado = "        " : GoTo 5160
4960:   FileGet(2, buf2, contador8, True)
4980:   If contador8 > LOF(2) / 600 And contador6 = tojo Then GoTo 5230
4990:   If contador8 > LOF(2) / 600 Then tomado = "        " : GoTo 5160
5000:   tomado = Mid(buf2, 1, 4)
5030:   If contador6 = tojo Then hasta = "zzzzzzzz" : GoTo 5150
5060:   tomado = Mid(buf2, 1, 4)
5090:   If contador6 = tojo Then hasta = "zzzzzzzz" : GoTo 5150
5100:   hasta = Strings.Left(bruto(contador6), 4)
5120:   If tomado < hasta Then GoTo 5150
5130:   If tomado > hasta Then GoTo 5160
5140:   GoTo 5170
5150:   buf3 = LSet(buf2, Len(buf3))
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
        GoTo 5190
5160:   With1 = Val(Strings.Right(bruto(contador6), 8))
        FileGet(1, buf1, With1, True)
        buf3 = buf1
        contador6 = contador6 + 1
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
        GoTo 4980
5170:   buf3 = buf2
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
5190:   contador8 = contador8 + 1
        GoTo 4940
5230:   If POSICION = 1 Then GoTo 5280
5240:   FileClose(3)
        FileClose(2)
        Kill(La400.Text & reg)
        Rename(La400.Text & "GRABA2" & remoto & ".TXT", La400.Text & reg)
5250:   FileOpen(2, La400.Text & reg, OpenMode.Random, , , 600)
5260:   FileOpen(3, La400.Text & "GRABA2" & remoto & ".TXT", OpenMode.Random, , , 600)
5270:   total = 0
        contador4 = 1
        contador8 = 1
        contador2 = 1
        fecha1 = 1
        contador3 = 1
        contador5 = 1
        contador9 = 1
        puntero = 1
        contador6 = 1
        posi = 0
        tope = 201
        tam = "zzzzzzzz"
        Array.Clear(mat, 0, mat.Length)
        Array.Clear(bruto, 0, bruto.Length)
        Array.Clear(temo, 0, temo.Length)
        bruto(1) = "*"
        temo(1) = "*"
        tab = "        "
        FileGet(1, buf1, contador7, True)
        GoTo 4260
5280:   FileClose()
        Kill(La400.Text & reg)
        Rename(La400.Text & "GRABA2" & remoto & ".TXT", La400.Text & reg)
5290:   Kill(La400.Text & "MOVTOS" & remoto & ".TXT")
        Rename(La400.Text & reg, La400.Text & "MOVTOS" & remoto & ".TXT")
5310:   FileClose()
        GoTo 6010
5330:   If Strings.Right(temo(contador2), 1) = "*" And puntero = tope Then GoTo 4750
5340:   If Strings.Right(temo(contador2), 1) = "*" Then tomado = "        " : GoTo 5550
5370:   If Strings.Right(temo(contador2), 1) = "*" And puntero = tope Then GoTo 4750
5380:   If Strings.Right(temo(contador2), 1) = "*" Then tomado = "        " : GoTo 5550
5390:   tomado = Mid(temo(contador2), 1, 4)
5400:   If tomado = "9999" And puntero = tope Then GoTo 4750
5410:   If tomado = "9999" Then tomado = "        " : GoTo 5550
5420:   If puntero = tope Then hasta = "zzzzzzzz" : GoTo 5540
5450:   tomado = Strings.Left(temo(contador2), 4)
5480:   If puntero = tope Then hasta = "zzzzzzzz" : GoTo 5540
5490:   hasta = Strings.Left(mat(puntero), 4)
5510:   If tomado < hasta Then GoTo 5540
5520:   If tomado > hasta Then GoTo 5550
5530:   GoTo 5560
5540:   bruto(contador3) = temo(contador2)
        temo(contador2) = ""
        contador3 = contador3 + 1
        GoTo 5570
5550:   bruto(contador3) = mat(puntero)
        mat(puntero) = ""
        puntero = puntero + 1
        contador3 = contador3 + 1
        GoTo 5370
5560:   bruto(contador3) = temo(contador2)
        temo(contador2) = ""
        contador3 = contador3 + 1
5570:   contador2 = contador2 + 1
        GoTo 5330
5630:   If contador8 > LOF(2) / 600 And contador6 = tojo Then GoTo 5920
5640:   If contador8 > LOF(2) / 600 Then tomado = "        " : GoTo 5850
5650:   FileGet(2, buf2, contador8, True)
5670:   If contador8 > LOF(2) / 600 And contador6 = tojo Then GoTo 5920
5680:   If contador8 > LOF(2) / 600 Then tomado = "        " : GoTo 5850
5690:   tomado = Mid(buf2, 1, 4)
5720:   If contador6 = tojo Then hasta = "zzzzzzzz" : GoTo 5840
5750:   tomado = Mid(buf2, 1, 4)
5780:   If contador6 = tojo Then hasta = "zzzzzzzz" : GoTo 5840
5790:   hasta = Strings.Left(temo(contador6), 4)
5810:   If tomado < hasta Then GoTo 5840
5820:   If tomado > hasta Then GoTo 5850
5830:   GoTo 5860
5840:   buf3 = buf2
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
        GoTo 5880
5850:   With1 = Val(Strings.Right(temo(contador6), 8))
        FileGet(1, buf1, With1, True)
        buf3 = buf1
        contador6 = contador6 + 1
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
        GoTo 5670
5860:   buf3 = buf2
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
5880:   contador8 = contador8 + 1
        GoTo 5630
5920:   If POSICION = 1 Then GoTo 5970
5930:   FileClose(3)
        FileClose(2)
        Kill(La400.Text & reg)
        Rename(La400.Text & "GRABA2" & remoto & ".TXT", La400.Text & reg)
5940:   FileOpen(2, La400.Text & reg, OpenMode.Random, , , 600)
5950:   FileOpen(3, La400.Text & "GRABA2" & remoto & ".TXT", OpenMode.Random, , , 600)
5960:   total = 0
        contador4 = 1
        contador8 = 1
        contador2 = 1
        fecha1 = 1
        contador3 = 1
        contador5 = 1
        contador9 = 1
        puntero = 1
        contador6 = 1
        posi = 0
        tope = 201
        tam = "zzzzzzzz"
        Array.Clear(mat, 0, mat.Length)
        Array.Clear(bruto, 0, bruto.Length)
        Array.Clear(temo, 0, temo.Length)
        bruto(1) = "*"
        temo(1) = "*"
        tab = "        "
        FileGet(1, buf1, contador7, True)
        GoTo 4260
5970:   FileClose()
        Kill(La400.Text & reg)
        Rename(La400.Text & "GRABA2" & remoto & ".TXT", La400.Text & reg)
5980:   Kill(La400.Text & "MOVTOS" & remoto & ".TXT")
        Rename(La400.Text & reg, La400.Text & "MOVTOS" & remoto & ".TXT")
6000:   FileClose()
6010:
6050:   FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, remoto)
        FileClose(1)
6060:   tope = 500
        contador4 = 1
        contador5 = 1
        puntero = 1
        fecha3 = 1
        numero = 2
6090:   reg = "MOVNOM" & remoto & ".TXT"
6100:   FileOpen(1, La400.Text & "MOVTOS" & remoto & ".TXT", OpenMode.Random, , , 600)
        contador7 = 1
        contador1 = 1
        fecha1 = 1
        tamano = 1
        contador8 = 1
        tope = tope + 1
6110:   tam = "zzzzzzzzzz"
        tab = "          "
        POSICION = 0
6120:   FileOpen(2, La400.Text & reg, OpenMode.Random, , , 600)
        ProgressBar1.Minimum = 0
        ' The bar's maximum is the total record count of both files, and its value follows the
        ' number of records written.
        ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
        ProgressBar1.Visible = True
        FileOpen(3, La400.Text & "GRABA" & remoto & ".TXT", OpenMode.Random, , , 600)
6160:   If contador7 > LOF(1) / 600 Then POSICION = 1 : GoTo 6210
6170:   FileGet(1, buf1, contador7, True)
6180:   q3 = buf1
        GoTo 6210
6190:
6200:   contador7 = contador7 + 1
        GoTo 6160
6210:   If contador8 > LOF(2) / 600 And POSICION = 1 Then GoTo 6440
6220:   If contador8 > LOF(2) / 600 Then q4 = "zzzzzzzzzz" : GoTo 6300
6230:   FileGet(2, buf2, contador8, True)
6250:   If contador8 > LOF(2) / 600 And POSICION = 1 Then GoTo 6440
6260:   If contador8 > LOF(2) / 600 Then q4 = "zzzzzzzzzz" : GoTo 6300
6290:   q4 = Mid(buf2, 1, 4)
6300:   If POSICION = 1 Then hasta = "zzzzzzzzzz" : GoTo 6340
6320:   hasta = Mid(q3, 1, 4)
6340:   If q4 < hasta Then GoTo 6370
6350:   If q4 > hasta Then GoTo 6380
6360:   If q4 = hasta Then GoTo 6390
6370:   buf3 = buf2
        ProgressBar1.Value = fecha1
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
        GoTo 6410
6380:   buf3 = q3
        puntero = puntero + 1
        ProgressBar1.Value = fecha1
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
        GoTo 6190
6390:   buf3 = buf2
        ProgressBar1.Value = fecha1
        FilePut(3, buf3, fecha1, True)
        fecha1 = fecha1 + 1
6410:   contador8 = contador8 + 1
        GoTo 6210
6440:   If POSICION = 1 Then GoTo 6460
6450:   contador4 = 1
        contador8 = 1
        fecha1 = 1
        contador5 = 1
        puntero = 1
        tam = "zzzzzzzz"
        tab = "        "
        GoTo 6180
6460:   FileClose()
        Kill(La400.Text & reg)
        Rename(La400.Text & "GRABA" & remoto & ".TXT", La400.Text & reg)
6470:   Kill(La400.Text & "MOVTOS" & remoto & ".TXT")
        FileClose()
6480:   ProgressBar1.Visible = False
        If Dir(La400.Text & "duro15" & remoto & ".txt") <> "" Then Kill(La400.Text & "duro15" & remoto & ".txt")
        Close()
        GoTo 9000
11112:  Close()
        GoTo 9000
8000:   If Dir(La400.Text & "duro15" & remoto & ".txt") <> "" Then Kill(La400.Text & "duro15" & remoto & ".txt")
9000:
    End Sub

End Class
