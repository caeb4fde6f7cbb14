' Sorts the company's MOVNOM movement file by a 16-character key and then merges it into the
' year's NOM file, keeping all record data in random-access files of 600-byte records. ACUMULAR
' first takes a per-company duro42 marker file so that one run at a time works on a company, and
' it removes that marker on both the normal path and the error path. The sort reads MOVNOM in
' batches of up to 200 records and orders each batch in memory. It merges the batches into a key
' buffer of up to 1000 entries, then merges that buffer with the partial result in TEMPO, which is
' rebuilt through GRABA2 after each round. When every record has been read, the sorted file
' replaces MOVNOM and is merged with NOM into GRABA, which then replaces NOM, and MOVNOM is
' deleted.
Partial Public Class duro42
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The company code s1 comes from the first field of MCIA.TXT in the current directory and is
    ''' appended to every company file name; for example, code 07 gives MOVNOM07.TXT under the
    ''' La400.Text prefix.
    ''' </summary>
    Private Sub ACUMULAR()
        Dim s1 As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, s1)
        FileClose(1)
        ' This handler stays in force until the duro42 marker is created; after that any runtime
        ' error goes through 11113, which removes the marker before the "another user" message.
        On Error GoTo 11111
        Dim EST1 As String
        EST1 = New String(" ", 5)
        EST1 = "Error"

        Dim i1 As Double
        ' Five rounds each write the 5-character text as record 1 of both errorred files, then
        ' delete the first file and rename the second onto its name. Any failure here jumps to
        ' 11111, so the message shows and the sub ends with no marker to remove.
        For i1 = 1 To 5
            FileOpen(1, La400.Text & "errorred" & s1 & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, EST1, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & s1 & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, EST1, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & s1 & ".txt")
            Rename(La400.Text & "errorred1" & s1 & ".txt", La400.Text & "errorred" & s1 & ".txt")
        Next i1
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro42" & s1 & ".txt") <> "" Then Kill(La400.Text & "duro42" & s1 & ".txt")
11111:
        ' Jumping to 11112 ends the sub without reaching 7000, so nothing after the marker step
        ' runs on this path.
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Spins until the duro42 marker for this company is gone, then creates it. The marker is
        ' deleted again at 7000, or at 11113 on an error.
        If Dir(La400.Text & "duro42" & s1 & ".txt") <> "" Then GoTo 1
        ' Only the marker's existence is tested by Dir; its content, the number 1, is never read.
        FileOpen(1, La400.Text & "duro42" & s1 & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
4000:
        Dim s2 As String = New String(" ", 600)
        Dim s3 As String = New String(" ", 600)
        Dim s4 As String = New String(" ", 600)
        Dim s5 As Double
        Dim s6 As String
        Dim s7 As String
        Dim s8 As Double
        Dim s11 As String
        Dim x As Double
        Dim xx As Double
        Dim x11 As String
        Dim temp1 As String
        Dim temp2 As String
        Dim temp3 As String
        Dim temp5 As String
        Dim temp6 As String
        Dim tempmen As String
        Dim goda As String
        Dim codigo As String
        Dim fecha As String
        Dim p As String
        Dim p1 As String
        Dim tempp2 As String
        Dim fmt1 As String
        Dim fmt2 As String
        Dim hago1 As Double
        Dim ii As Double
        Dim buscmenor As Double
        Dim hago As Double
        Dim tempp1 As Double
        Dim tempp11 As Double
        Dim tempe As Double
        Dim cont1 As Double
        Dim pag As Double
        Dim pagina As Double
        Dim pp As Double
        Dim r3 As Double
        Dim arc2 As Double
        Dim arc3 As Double
        Dim arc4 As Double
        Dim hace As Double
        Dim pos9 As Double
        Dim p3 As Double
        Dim recep As Double
        Dim codigos As Double
        Dim costo As Double
        Dim lugar As Double
        Dim nume As Double
        Dim NN As Double
        Dim N1 As Double
        Dim tot_err As Double
        Dim tot_err1 As Double
        Dim x1 As Double
        Dim i3 As Double
4020:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, s1)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & s1 & ".TXT", OpenMode.Input)
        Input(1, s7)
        FileClose(1)
        ' DateString has the form MM-dd-yyyy, so this compares the last two characters of the
        ' FEDIA value with the current year's last two digits. SALDOS runs only when they match,
        ' and it runs before any sorting.
        If Strings.Right(s7, 2) = Strings.Right(DateString, 2) Then
            SALDOS()
        End If
4070:
        ' TEMPO holds the sorted result built so far. Opening it in Random mode creates it empty
        ' when it does not exist.
        s11 = "TEMPO" & s1 & ".TXT"
4080:
        tot_err = 1
        tot_err1 = 1
        x1 = 1
        i3 = 1
4090:
        NN = 1
        N1 = 2
        lugar = 3
        nume = 3
        buscmenor = 1
        arc2 = 1
        arc3 = 1
        pos9 = 1
        pagina = 1
        fmt1 = "###,###,###"
        fmt2 = "######"
        s8 = 6
        N1 = N1 - NN + 1
4120:
        FileOpen(1, La400.Text & "MOVNOM" & s1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        pp = 1
        r3 = 1
        arc4 = 1
        hace = 1
        tempp11 = 1
        ii += 1
        ' An empty MOVNOM skips both the sort and the merge and goes straight to hiding the bar
        ' and removing the marker.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 6480
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
4130:
        goda = "zzzzzzzz"
        temp1 = "        "
        tempp1 = 1
        tempe = 1
        cont1 = 1
4140:
        ' Channel roles for the sort: 1 is MOVNOM input, 2 is TEMPO (sorted so far), and 3 is
        ' GRABA2, which receives the current merge.
        FileOpen(2, La400.Text & s11, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        FileOpen(3, La400.Text & "GRABA2" & s1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
4200:
        ii = LOF(1) / 600
        ' The record count just computed is overwritten. After the increments, ii is 201, meaning
        ' temp4 is full at 200 keys, and s5 is 1001, the cont1 value at which the s9/s10 buffer
        ' holds 1000 keys.
        ii = 200
        s5 = 1000
        Dim temp4(200) As String
        Dim s9(1001) As String
        Dim s10(1001) As String
        ii = ii + 1
        s5 = s5 + 1
4210:
        ' A trailing "*" marks the end of a buffer, so both start empty. hago1 = 1 means the
        ' accumulated run sits in s9.
        s9(1) = "*"
        s10(1) = "*"
        hago1 = 1
4220:
        ' Past the last record, s5 and ii take the current counts so that both merges stop at what
        ' was loaded, and x = 1 marks the final round.
        If pp > LOF(1) / 600 Then
            s5 = cont1
            ii = arc2
            xx = 1
            x = 1
        Else
4230:
            FileGet(1, s2, pp, True)
4240:
            ' When cont1 reaches s5 the buffer is full, so the record just read into s2 stays
            ' unloaded. It is read again at 5270 or 5960, after TEMPO has been rebuilt.
            If cont1 = s5 Then
                ii = arc2
                xx = 1
            Else
4250:
                ' The record is loaded while arc2 is below ii. At 201, temp4 is full and the batch
                ' goes to sorting, with s2 still holding the unloaded record for the next batch.
                If arc2 <> ii Then GoTo 4260
            End If
        End If
        GoTo 4310
4260:
        ' Positions 6–11 and 12–17 each have their three 2-character pairs reversed, so 010203
        ' becomes 030201. Position 5 is not part of the key.
        codigo = Mid(s2, 6, 6)
        codigo = Strings.Right(codigo, 2) & Mid(codigo, 3, 2) & Strings.Left(codigo, 2)
        fecha = Mid(s2, 12, 6)
        fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
        ' Str(57) gives " 57", which is padded to "      57". Each entry is 24 characters: the
        ' first 16 are the sort key and the last 8 are the MOVNOM record number.
        x11 = Str(pp)
        x11 = Strings.Right(Space(8) & x11, 8)
4261:
        temp4(arc2) = Mid(s2, 1, 4) & codigo & fecha & x11
4280:
        arc2 = arc2 + 1
        cont1 = cont1 + 1
4300:
        ProgressBar1.Value = pp
        pp = pp + 1
        GoTo 4220
4310:
        p3 = arc2 - 1
4340:
        ' Double-ended selection sort: each pass finds the smallest key (below goda) and the
        ' largest (above temp1) in buscmenor..p3. The smallest goes to the front and the largest
        ' to the back, narrowing the range from both ends.
        For hago = buscmenor To p3
4350:
            tempp2 = Strings.Left(temp4(hago), 16)
4360:
            If tempp2 < goda Then
                goda = tempp2
                recep = hago
                tempmen = temp4(hago)
            End If
4370:
            If tempp2 > temp1 Then
                temp1 = tempp2
                codigos = hago
                temp2 = temp4(hago)
            End If
4380:
        Next hago
4390:
        If buscmenor > p3 Then GoTo 4450
4400:
        ' If the largest key sits at buscmenor, the smallest is not moved this pass; only the
        ' largest goes to p3.
        If codigos = buscmenor Then GoTo 4420
4410:
        temp3 = temp4(buscmenor)
        temp4(buscmenor) = tempmen
        temp4(recep) = temp3
        tempp11 = tempp11 + 1
        buscmenor = buscmenor + 1
4420:
        ' The largest entry is swapped into slot p3, which then shrinks by one.
        temp6 = temp4(p3)
        temp4(p3) = temp2
        temp4(codigos) = temp6
        tempp11 = tempp11 + 1
        p3 = p3 - 1
4430:
        ' The sentinels are reset so that the next pass finds fresh extremes within the narrowed
        ' range.
        goda = "zzzzzzzz"
        temp1 = "        "
4440:
        GoTo 4340
4450:
        ' The buffers ping-pong: with hago1 = 1, s9 and temp4 merge into s10; otherwise s10 and
        ' temp4 merge into s9.
        If hago1 = 1 Then GoTo 4460 Else GoTo 5330
4460:
        ' Both inputs are exhausted when s9 reaches its "*" end marker and arc3 reaches ii.
        If Strings.Right(s9(tempp1), 1) = "*" And arc3 = ii Then GoTo 4750
4470:
        If Strings.Right(s9(tempp1), 1) = "*" Then
            temp5 = "        "
            GoTo 4680
        End If
4500:
        If Strings.Right(s9(tempp1), 1) = "*" And arc3 = ii Then GoTo 4750
4510:
        If Strings.Right(s9(tempp1), 1) = "*" Then
            temp5 = "        "
        Else
4520:
            temp5 = Mid(s9(tempp1), 1, 16)
4530:
            ' An entry of "9999" is treated like the "*" end marker.
            If temp5 = "9999" And arc3 = ii Then GoTo 4750
4540:
            If temp5 = "9999" Then
                temp5 = "        "
            Else
4550:
                If arc3 = ii Then
                    tempp2 = "zzzzzzzz"
                Else
4580:
                    temp5 = Strings.Left(s9(tempp1), 16)
4610:
                    If arc3 = ii Then
                        tempp2 = "zzzzzzzz"
                    Else
4620:
                        tempp2 = Strings.Left(temp4(arc3), 16)
4640:
                        ' Equal keys take the buffer entry first (4690), and the batch entry
                        ' follows on a later comparison.
                        If temp5 < tempp2 Then GoTo 4670
4650:
                        If temp5 > tempp2 Then GoTo 4680
4660:
                        GoTo 4690
                    End If
                End If
4670:
                s10(tempe) = s9(tempp1)
                s9(tempp1) = ""
                tempe = tempe + 1
                GoTo 4700
            End If
        End If
4680:
        ' Each moved entry is blanked at its source, and the read and write indexes advance.
        s10(tempe) = temp4(arc3)
        temp4(arc3) = ""
        arc3 = arc3 + 1
        tempe = tempe + 1
        GoTo 4500
4690:
        s10(tempe) = s9(tempp1)
        s9(tempp1) = ""
        tempe = tempe + 1
4700:
        tempp1 = tempp1 + 1
        GoTo 4460
4750:
        GoTo 4840
4760:
        ' Unless input has ended (x) or the buffer is full (xx), the counters reset and the next
        ' batch starts from s2, which already holds record pp. cont1 is not reset, so it keeps
        ' counting the keys in the buffer.
        If x = 1 Or xx = 1 Then GoTo 4800
4790:
        pag = 0
        buscmenor = 1
        tempp1 = 1
        tempe = 1
        arc2 = 1
        arc3 = 1
        goda = "zzzzzzzz"
        temp1 = "        "
        GoTo 4260
4800:
4830:
        GoTo 4930
4840:
        ' The merge direction toggles, and the source buffer is cleared. "*" is placed at tempe,
        ' just after the last merged entry.
        If hago1 = 1 Then
            hago1 = 2
        Else
            hago1 = 1
            GoTo 4860
        End If
4850:
        Array.Clear(s9, 0, s9.Length)
        s10(tempe) = "*"
        GoTo 4760
4860:
        Array.Clear(s10, 0, s10.Length)
        s9(tempe) = "*"
        GoTo 4760
4930:
        ' hago1 = 2 means the merged keys are in s10, which go to 5630; otherwise the s9 keys
        ' merge with TEMPO at 4940.
        If hago1 = 2 Then
            hago1 = 1
            GoTo 5630
        End If
4940:
        ' TEMPO (record hace) merges with buffer entries pos9 through s5 - 1 into GRABA2 (record
        ' arc4).
        If hace > LOF(2) / 600 And pos9 = s5 Then GoTo 5230
4950:
        If hace > LOF(2) / 600 Then
            temp5 = "        "
            GoTo 5160
        End If
4960:
        FileGet(2, s3, hace, True)
4980:
        If hace > LOF(2) / 600 And pos9 = s5 Then GoTo 5230
4990:
        If hace > LOF(2) / 600 Then
            temp5 = "        "
        Else
            codigo = Mid(s3, 6, 6)
            codigo = Strings.Right(codigo, 2) & Mid(codigo, 3, 2) & Strings.Left(codigo, 2)
            fecha = Mid(s3, 12, 6)
            fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
5000:
            temp5 = Mid(s3, 1, 4) & codigo & fecha
5030:
            If pos9 = s5 Then
                tempp2 = "zzzzzzzz"
            Else
5060:
                temp5 = Mid(s3, 1, 4) & codigo & fecha
5090:
                If pos9 = s5 Then
                    tempp2 = "zzzzzzzz"
                Else
5100:
                    tempp2 = Strings.Left(s9(pos9), 16)
5120:
                    ' Equal keys write the TEMPO record first (5170); the buffer entry stays and
                    ' is compared with the next TEMPO record.
                    If temp5 < tempp2 Then GoTo 5150
5130:
                    If temp5 > tempp2 Then GoTo 5160
5140:
                    GoTo 5170
                End If
            End If
5150:
            s4 = LSet(s3, Len(s4))
            FilePut(3, s4, CInt(arc4), True)
            arc4 = arc4 + 1
            GoTo 5190
        End If
5160:
        ' Buffer entries hold only keys, so the full 600-byte record is read back from MOVNOM by
        ' the number in the last 8 characters; "      57" gives record 57.
        costo = Val(Strings.Right(s9(pos9), 8))
        FileGet(1, s2, costo, True)
        s4 = s2
        pos9 = pos9 + 1
        FilePut(3, s4, CInt(arc4), True)
        arc4 = arc4 + 1
        GoTo 4980
5170:
        s4 = s3
        FilePut(3, s4, CInt(arc4), True)
        arc4 = arc4 + 1
5190:
        hace = hace + 1
        GoTo 4940
5230:
        ' x = 1 means no MOVNOM records remain, so this merged file is final.
        If x = 1 Then GoTo 5280
5240:
        ' GRABA2 becomes the new TEMPO, and a fresh GRABA2 is created for the next round.
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & s11)
        Rename(La400.Text & "GRABA2" & s1 & ".TXT", La400.Text & s11)
5250:
        FileOpen(2, La400.Text & s11, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
5260:
        FileOpen(3, La400.Text & "GRABA2" & s1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
5270:
        pag = 0
        buscmenor = 1
        hace = 1
        tempp1 = 1
        arc4 = 1
        tempe = 1
        arc2 = 1
        cont1 = 1
        arc3 = 1
        pos9 = 1
        xx = 0
        ii = 201
        goda = "zzzzzzzz"
        Array.Clear(temp4, 0, temp4.Length)
        Array.Clear(s9, 0, s9.Length)
        Array.Clear(s10, 0, s10.Length)
        s9(1) = "*"
        s10(1) = "*"
        temp1 = "        "
        ' Record pp was read at 4230 but not loaded, so it is fetched again to start the next
        ' batch.
        FileGet(1, s2, pp, True)
        GoTo 4260
5280:
        ' Every read of MOVNOM by record number is finished before this point, so it can be
        ' replaced by the sorted file.
        FileClose()
        Kill(La400.Text & s11)
        Rename(La400.Text & "GRABA2" & s1 & ".TXT", La400.Text & s11)
5290:
        Kill(La400.Text & "MOVNOM" & s1 & ".TXT")
        Rename(La400.Text & s11, La400.Text & "MOVNOM" & s1 & ".TXT")
5310:
        FileClose()
        GoTo 6010
5330:
        ' Same merge as 4460–4700 with the buffers swapped: s10 and temp4 merge into s9.
        If Strings.Right(s10(tempp1), 1) = "*" And arc3 = ii Then GoTo 4750
5340:
        If Strings.Right(s10(tempp1), 1) = "*" Then
            temp5 = "        "
            GoTo 5550
        End If
5370:
        If Strings.Right(s10(tempp1), 1) = "*" And arc3 = ii Then GoTo 4750
5380:
        If Strings.Right(s10(tempp1), 1) = "*" Then
            temp5 = "        "
        Else
5390:
            temp5 = Mid(s10(tempp1), 1, 16)
5400:
            If temp5 = "9999" And arc3 = ii Then GoTo 4750
5410:
            If temp5 = "9999" Then
                temp5 = "        "
            Else
5420:
                If arc3 = ii Then
                    tempp2 = "zzzzzzzz"
                Else
5450:
                    temp5 = Strings.Left(s10(tempp1), 16)
5480:
                    If arc3 = ii Then
                        tempp2 = "zzzzzzzz"
                    Else
5490:
                        tempp2 = Strings.Left(temp4(arc3), 16)
5510:
                        If temp5 < tempp2 Then GoTo 5540
5520:
                        If temp5 > tempp2 Then GoTo 5550
5530:
                        GoTo 5560
                    End If
                End If
5540:
                s9(tempe) = s10(tempp1)
                s10(tempp1) = ""
                tempe = tempe + 1
                GoTo 5570
            End If
        End If
5550:
        s9(tempe) = temp4(arc3)
        temp4(arc3) = ""
        arc3 = arc3 + 1
        tempe = tempe + 1
        GoTo 5370
5560:
        s9(tempe) = s10(tempp1)
        s10(tempp1) = ""
        tempe = tempe + 1
5570:
        tempp1 = tempp1 + 1
        GoTo 5330
5630:
        ' Same merge as 4940–5190, but the buffer keys are taken from s10.
        If hace > LOF(2) / 600 And pos9 = s5 Then GoTo 5920
5640:
        If hace > LOF(2) / 600 Then
            temp5 = "        "
            GoTo 5850
        End If
5650:
        FileGet(2, s3, hace, True)
5670:
        If hace > LOF(2) / 600 And pos9 = s5 Then GoTo 5920
5680:
        If hace > LOF(2) / 600 Then
            temp5 = "        "
        Else
            codigo = Mid(s3, 6, 6)
            codigo = Strings.Right(codigo, 2) & Mid(codigo, 3, 2) & Strings.Left(codigo, 2)
            fecha = Mid(s3, 12, 6)
            fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
5690:
            temp5 = Mid(s3, 1, 4) & codigo & fecha
5720:
            If pos9 = s5 Then
                tempp2 = "zzzzzzzz"
            Else
5750:
                temp5 = Mid(s3, 1, 4) & codigo & fecha
5780:
                If pos9 = s5 Then
                    tempp2 = "zzzzzzzz"
                Else
5790:
                    tempp2 = Strings.Left(s10(pos9), 16)
5810:
                    If temp5 < tempp2 Then GoTo 5840
5820:
                    If temp5 > tempp2 Then GoTo 5850
5830:
                    GoTo 5860
                End If
            End If
5840:
            s4 = s3
            FilePut(3, s4, CInt(arc4), True)
            arc4 = arc4 + 1
            GoTo 5880
        End If
5850:
        costo = Val(Strings.Right(s10(pos9), 8))
        FileGet(1, s2, costo, True)
        s4 = s2
        pos9 = pos9 + 1
        FilePut(3, s4, CInt(arc4), True)
        arc4 = arc4 + 1
        GoTo 5670
5860:
        s4 = s3
        FilePut(3, s4, CInt(arc4), True)
        arc4 = arc4 + 1
5880:
        hace = hace + 1
        GoTo 5630
5920:
        ' Same rebuild or final replacement as 5230–5290.
        If x = 1 Then GoTo 5970
5930:
        FileClose(3)
        FileClose(2)
        Kill(La400.Text & s11)
        Rename(La400.Text & "GRABA2" & s1 & ".TXT", La400.Text & s11)
5940:
        FileOpen(2, La400.Text & s11, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
5950:
        FileOpen(3, La400.Text & "GRABA2" & s1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
5960:
        pag = 0
        buscmenor = 1
        hace = 1
        tempp1 = 1
        arc4 = 1
        tempe = 1
        arc2 = 1
        cont1 = 1
        arc3 = 1
        pos9 = 1
        xx = 0
        ii = 201
        goda = "zzzzzzzz"
        Array.Clear(temp4, 0, temp4.Length)
        Array.Clear(s9, 0, s9.Length)
        Array.Clear(s10, 0, s10.Length)
        s9(1) = "*"
        s10(1) = "*"
        temp1 = "        "
        FileGet(1, s2, pp, True)
        GoTo 4260
5970:
        FileClose()
        Kill(La400.Text & s11)
        Rename(La400.Text & "GRABA2" & s1 & ".TXT", La400.Text & s11)
5980:
        Kill(La400.Text & "MOVNOM" & s1 & ".TXT")
        Rename(La400.Text & s11, La400.Text & "MOVNOM" & s1 & ".TXT")
6000:
        FileClose()
6010:
6050:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, s1)
        FileClose(1)
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Input)
        Input(1, s6)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & s1 & ".TXT", OpenMode.Input)
        Input(1, s7)
        FileClose(1)
        ' The merge target is the year's NOM file; a FEDIA value ending in 24 with company 07
        ' gives NOM2407.TXT.
        s11 = "NOM" & Strings.Right(s7, 2) & s1 & ".TXT"
6060:
        ii = 500
        buscmenor = 1
        arc2 = 1
        arc3 = 1
        pagina = 1
        s8 = 2
6100:
        FileOpen(1, La400.Text & "MOVNOM" & s1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        pp = 1
        r3 = 1
        arc4 = 1
        tempp11 = 1
        hace = 1
        ii += 1
6110:
        goda = "zzzzzzzzzz"
        temp1 = "          "
        x = 0
6120:
        FileOpen(2, La400.Text & s11, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ProgressBar1.Minimum = 0
        ' The maximum is the sum of both files' record counts. The value follows arc4, the number
        ' of records written, so it stays within that sum.
        ProgressBar1.Maximum = LOF(1) / 600 + LOF(2) / 600
        ProgressBar1.Visible = True
        ' Channel roles for the merge: 1 is the now-sorted MOVNOM, 2 is NOM, and 3 is GRABA, which
        ' receives the merge.
        FileOpen(3, La400.Text & "GRABA" & s1 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
6160:
        ' x = 1 marks MOVNOM as exhausted; from then on tempp2 is forced to "zzzzzzzzzz" instead
        ' of using p1.
        If pp > LOF(1) / 600 Then
            x = 1
            GoTo 6210
        End If
6170:
        FileGet(1, s2, pp, True)
6180:
        p1 = s2
        GoTo 6210
6190:
6200:
        pp += 1
        GoTo 6160
6210:
        ' The merge ends once NOM is past its last record and MOVNOM is exhausted.
        If hace > LOF(2) / 600 And x = 1 Then GoTo 6440
6220:
        If hace > LOF(2) / 600 Then
            p = "zzzzzzzzzz"
        Else
6230:
            FileGet(2, s3, hace, True)
6250:
            If hace > LOF(2) / 600 And x = 1 Then GoTo 6440
6260:
            If hace > LOF(2) / 600 Then
                p = "zzzzzzzzzz"
            Else
6290:
                codigo = Mid(s3, 6, 6)
                codigo = Strings.Right(codigo, 2) & Mid(codigo, 3, 2) & Strings.Left(codigo, 2)
                fecha = Mid(s3, 12, 6)
                fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
                p = Mid(s3, 1, 4) & codigo & fecha
            End If
        End If
6300:
        If x = 1 Then
            tempp2 = "zzzzzzzzzz"
        Else
6320:
            codigo = Mid(p1, 6, 6)
            codigo = Strings.Right(codigo, 2) & Mid(codigo, 3, 2) & Strings.Left(codigo, 2)
            fecha = Mid(p1, 12, 6)
            fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
            tempp2 = Mid(p1, 1, 4) & codigo & fecha
        End If
6340:
        ' A smaller NOM key writes the NOM record and advances hace. A larger one writes p1 and
        ' advances pp through 6190/6200. Equal keys write the NOM record first, and the MOVNOM
        ' record follows later.
        If p < tempp2 Then GoTo 6370
6350:
        If p > tempp2 Then GoTo 6380
6360:
        If p = tempp2 Then GoTo 6390
6370:
        s4 = s3
        ProgressBar1.Value = arc4
        FilePut(3, s4, CInt(arc4), True)
        arc4 = arc4 + 1
        GoTo 6410
6380:
        s4 = p1
        arc3 += 1
        ProgressBar1.Value = arc4
        FilePut(3, s4, CInt(arc4), True)
        arc4 = arc4 + 1
        GoTo 6190
6390:
        s4 = s3
        ProgressBar1.Value = arc4
        FilePut(3, s4, CInt(arc4), True)
        arc4 = arc4 + 1
6410:
        hace = hace + 1
        GoTo 6210
6440:
        If x = 1 Then GoTo 6460
6450:
        buscmenor = 1
        hace = 1
        arc4 = 1
        arc2 = 1
        arc3 = 1
        goda = "zzzzzzzz"
        temp1 = "        "
        GoTo 6180
6460:
        FileClose()
        ' The NOM file exists here because the Random-mode open at 6120 creates it, so Kill
        ' succeeds before GRABA takes its name. MOVNOM is then deleted, leaving its records only
        ' in NOM.
        Kill(La400.Text & s11)
        Rename(La400.Text & "GRABA" & s1 & ".TXT", La400.Text & s11)
6470:
        Kill(La400.Text & "MOVNOM" & s1 & ".TXT")
        FileClose()
6480:
        ProgressBar1.Visible = False
7000:
        ' Removing the marker on the normal path lets the next run for this company get past the
        ' wait loop at label 1.
        If Dir(La400.Text & "duro42" & s1 & ".txt") <> "" Then Kill(La400.Text & "duro42" & s1 & ".txt")
11112:
    End Sub
End Class
