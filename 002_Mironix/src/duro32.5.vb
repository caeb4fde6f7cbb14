' Rewrites the partition's NOMAS file with its fixed-length 600-byte records ordered by a
' 20-character key built from several fields, showing progress on ProgressBar1. It first rewrites
' and renames an errorred file, then takes a duro32 marker file as a lock, waiting while another
' marker exists and deleting its own at the end. Records are read in chunks of up to 200, ordered
' in memory by a two-ended selection sort, and merged into one of two arrays that collect up to
' 1000 keys. When that array fills or input ends, it is merged with the sorted TEMPO file into
' GRABA2, each full record being re-read from NOMAS by the record number stored in its key, and
' GRABA2 then replaces TEMPO. After the last batch, TEMPO replaces NOMAS.
Partial Public Class duro32
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region

    Private Sub CLASIFICAR()
        Dim ISPARTICION As String, VARIABLE As String, GUARDA As String, BASE As String
        Dim GUARDAMIN As String, GUARDAMAX As String, CAMPOCOMP As String, MAYOR1 As String, AUX As String
        Dim FOLIO As String, RA As String, SACAMES As String, NOMBCAMPO As String, CAMPOACTUAL As String
        Dim DIMENSION14 As String, DIMENSION15 As String
        Dim PARTEFIJA() As String, VALOR1() As String, VALOR2() As String
        Dim V As Double, PORKEMIN As Double, PORKEMAX As Double, DESP1 As Double, DESP2 As Double, ELEMENTOS As Double
        Dim FAVORITO As Double, CAMBIO As Double, KK As Double, TRABA As Double, PASADAS As Double, RIESGO As Double
        Dim ABIERTO As Double, BUSCARDIF As Double, BUSCARDIFE As Double, PERMANENTE As Double, BUSCAR As Double, REGISTRO As Double, I As Double
        Dim DIMENSION1 As Double, DIMENSION2 As Double, DIMENSION3 As Double, DIMENSION4 As Double, DIMENSION5 As Double, DIMENSION6 As Double
        Dim DIMENSION7 As Double, DIMENSION8 As Double, DIMENSION9 As Double, DIMENSION10 As Double, DIMENSION11 As Double, DIMENSION12 As Double
        Dim DIMENSION13 As Double, DIMENSION16 As Double, DIMENSION23 As Double
        ' The partition suffix read here is appended to every working file name, so each partition
        ' has its own errorred, duro32, NOMAS, TEMPO and GRABA2 files.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, ISPARTICION)
        FileClose(1)
        ' From here on, any run-time error jumps to the "another user" message. Once the duro32
        ' marker is made, it passes through 11113, which closes the files and removes the marker.
        On Error GoTo 11111
        VARIABLE = Space(5)
        VARIABLE = "Error"
        ' If any of these writes, deletes or renames fails, for example because another process
        ' holds a file, control lands at 11111 before any marker exists.
        For V = 1 To 5
            FileOpen(1, La400.Text + "errorred" + ISPARTICION + ".txt", OpenMode.Random, , , 5)
            FilePut(1, VARIABLE, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + ISPARTICION + ".txt", OpenMode.Random, , , 5)
            FilePut(1, VARIABLE, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + ISPARTICION + ".txt")
            Rename(La400.Text + "errorred1" + ISPARTICION + ".txt", La400.Text + "errorred" + ISPARTICION + ".txt")
        Next V
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text + "duro32" + ISPARTICION + ".txt") <> "" Then Kill(La400.Text + "duro32" + ISPARTICION + ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' While a duro32 marker exists this line jumps back to itself, so the method waits until
        ' that marker is deleted before creating its own.
        If Dir(Me.La400.Text + "duro32" + ISPARTICION + ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text + "duro32" + ISPARTICION + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
4000:
        Dim DESCRIPIP As String, TEMPORAL As String
        ' All three files use 600-byte records, and the buffers are padded to that length so
        ' FileGet and FilePut move whole records.
        Const MAYOR As String = "zzzzzzzz", TAM1 = 600, TAM2 = 600, TAM3 = 600
        DESCRIPIP = Space(TAM1) : GUARDA = Space(TAM2) : TEMPORAL = Space(TAM3)
4020:

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, ISPARTICION)
        FileClose(1)
4070:
        ' TEMPO holds the records merged so far, in key order, and grows by one batch each time
        ' GRABA2 replaces it.
        BASE = "TEMPO" + ISPARTICION + ".TXT"
4080:
        DIMENSION1 = 1
        DIMENSION2 = 1
        DIMENSION3 = 1
        DIMENSION4 = 1
4090:
        DIMENSION5 = 1
        DIMENSION6 = 2
        DIMENSION7 = 3
        DIMENSION8 = 3
        ' DIMENSION9 is the low end of the unsorted window in PARTEFIJA, DIMENSION10 its next free
        ' slot, DIMENSION11 the read position when PARTEFIJA is merged, and DIMENSION12 the read
        ' position in the collecting array during the file merge.
        DIMENSION9 = 1
        DIMENSION10 = 1
        DIMENSION11 = 1
        DIMENSION12 = 1
        DIMENSION13 = 1
        DIMENSION14 = "###,###,###"
        DIMENSION15 = "######"
        DIMENSION16 = 6
        DIMENSION6 = DIMENSION6 - DIMENSION5 + 1
4120:
        FileOpen(1, La400.Text + "NOMAS" + ISPARTICION + ".TXT", OpenMode.Random, , , TAM1)
        I = 1 : DIMENSION23 = 1 : REGISTRO = 1 : BUSCAR = 1 : PERMANENTE = 1 : ELEMENTOS = ELEMENTOS + 1
4130:
        NOMBCAMPO = "zzzzzzzz" : CAMPOACTUAL = "        "
        BUSCARDIFE = 1 : BUSCARDIF = 1 : ABIERTO = 1
4140:
        FileOpen(2, La400.Text + BASE, OpenMode.Random, , , TAM2)
        FileOpen(3, La400.Text + "GRABA2" + ISPARTICION + ".TXT", OpenMode.Random, , , TAM3)

4190:
        ' With no records in NOMAS there is nothing to sort, so the method only removes its marker
        ' and ends.
        If (LOF(1) / TAM1) = 0 Then
            FileClose()
            GoTo 6010
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / TAM1
        ProgressBar1.Visible = True
4200:
        ELEMENTOS = LOF(1) / TAM1
        ' The count just computed is replaced: ELEMENTOS becomes 201, one past the last of 200
        ' chunk slots, and RIESGO 1001, one past the last of 1000 collected keys. A "*" in slot 1
        ' marks a collecting array as empty.
        ELEMENTOS = 200
        RIESGO = 1000
        ReDim PARTEFIJA(200)
        ReDim VALOR1(1001)
        ReDim VALOR2(1001)
        ELEMENTOS = ELEMENTOS + 1
        RIESGO = RIESGO + 1
4210:
        VALOR1(1) = "*"
        VALOR2(1) = "*"
        PASADAS = 1
4220:
        ' At end of input the bounds shrink to what was loaded, and DESP1 and DESP2 make this the
        ' final sort, merge and file merge.
        If I > LOF(1) / TAM1 Then RIESGO = ABIERTO : ELEMENTOS = DIMENSION10 : DESP1 = 1 : DESP2 = 1 : GoTo 4310
4230:
        FileGet(1, DESCRIPIP, I, True)
4240:
        If ABIERTO = RIESGO Then ELEMENTOS = DIMENSION10 : DESP1 = 1 : GoTo 4310
4250:
        ' A full chunk also leaves the record just read unstored; the jump back to 4260 after the
        ' merge stores it first.
        If DIMENSION10 = ELEMENTOS Then GoTo 4310
4260:
        ' Each 6-character field is reordered by pairs, last pair first: "150324" becomes
        ' "240315".
        SACAMES = Mid(DESCRIPIP, 6, 6)
        SACAMES = Strings.Right(SACAMES, 2) + Mid(SACAMES, 3, 2) + Strings.Left(SACAMES, 2)
        RA = Mid(DESCRIPIP, 12, 6)
        RA = Strings.Right(RA, 2) + Mid(RA, 3, 2) + Strings.Left(RA, 2)
        ' Str puts a leading space before a positive number, so record 37 becomes "      37";
        ' these 8 characters follow the key and let Val recover the NOMAS record number later.
        FOLIO = Str(I)
        FOLIO = Strings.Right(Space(8) + FOLIO, 8)
4261:
        ' Key parts are 6+6+2+2+4 = 20 characters, which is why only Left(..., 20) is compared.
        PARTEFIJA(DIMENSION10) = SACAMES + RA + Mid(DESCRIPIP, 191, 2) + Mid(DESCRIPIP, 489, 2) + Mid(DESCRIPIP, 1, 4) + FOLIO
4280:
        DIMENSION10 = DIMENSION10 + 1
        ABIERTO = ABIERTO + 1
4300:
        ProgressBar1.Value = I
        I = I + 1
        GoTo 4220
4310:
        TRABA = DIMENSION10 - 1
4340:
        ' Each pass finds the smallest and largest key in DIMENSION9..TRABA, moves them to the two
        ' ends and narrows the window from both sides.
        For KK = DIMENSION9 To TRABA
4350:
            MAYOR1 = Strings.Left(PARTEFIJA(KK), 20)
4360:
            If MAYOR1 < NOMBCAMPO Then NOMBCAMPO = MAYOR1 : PORKEMIN = KK : GUARDAMIN = PARTEFIJA(KK)
4370:
            If MAYOR1 > CAMPOACTUAL Then CAMPOACTUAL = MAYOR1 : PORKEMAX = KK : GUARDAMAX = PARTEFIJA(KK)
4380:
        Next KK
4390:
        If DIMENSION9 > TRABA Then GoTo 4450
4400:
        ' If the largest key sits at the low end, placing the smallest there first would move it
        ' away from PORKEMAX, so only the largest is placed this round; the smallest is found
        ' again next pass.
        If PORKEMAX = DIMENSION9 Then GoTo 4420
4410:
        AUX = PARTEFIJA(DIMENSION9) : PARTEFIJA(DIMENSION9) = GUARDAMIN : PARTEFIJA(PORKEMIN) = AUX : PERMANENTE = PERMANENTE + 1 : DIMENSION9 = DIMENSION9 + 1
4420:
        AUX = PARTEFIJA(TRABA) : PARTEFIJA(TRABA) = GUARDAMAX : PARTEFIJA(PORKEMAX) = AUX : PERMANENTE = PERMANENTE + 1 : TRABA = TRABA - 1
4430:
        NOMBCAMPO = MAYOR : CAMPOACTUAL = "        "
4440:
        GoTo 4340
4450:
        ' PASADAS 1 means the collected keys are in VALOR1 and are merged with PARTEFIJA into
        ' VALOR2; PASADAS 2 means the reverse.
        If PASADAS = 1 Then GoTo 4460 Else GoTo 5330
4460: If Strings.Right(VALOR1(BUSCARDIFE), 1) = "*" And DIMENSION11 = ELEMENTOS Then GoTo 4750
4470: If Strings.Right(VALOR1(BUSCARDIFE), 1) = "*" Then CAMPOCOMP = "        " : GoTo 4680
4500: If Strings.Right(VALOR1(BUSCARDIFE), 1) = "*" And DIMENSION11 = ELEMENTOS Then GoTo 4750
4510: If Strings.Right(VALOR1(BUSCARDIFE), 1) = "*" Then CAMPOCOMP = "        " : GoTo 4680
4520: CAMPOCOMP = Mid(VALOR1(BUSCARDIFE), 1, 20)
4530: If CAMPOCOMP = "9999" And DIMENSION11 = ELEMENTOS Then GoTo 4750
4540: If CAMPOCOMP = "9999" Then CAMPOCOMP = "        " : GoTo 4680
4550: If DIMENSION11 = ELEMENTOS Then MAYOR1 = "zzzzzzzz" : GoTo 4670
4580: CAMPOCOMP = Strings.Left(VALOR1(BUSCARDIFE), 20)
4610: If DIMENSION11 = ELEMENTOS Then MAYOR1 = "zzzzzzzz" : GoTo 4670
4620: MAYOR1 = Strings.Left(PARTEFIJA(DIMENSION11), 20)
4640: If CAMPOCOMP < MAYOR1 Then GoTo 4670
4650: If CAMPOCOMP > MAYOR1 Then GoTo 4680
4660: GoTo 4690
4670: VALOR2(BUSCARDIF) = VALOR1(BUSCARDIFE) : VALOR1(BUSCARDIFE) = "" : BUSCARDIF = BUSCARDIF + 1 : GoTo 4700
4680: VALOR2(BUSCARDIF) = PARTEFIJA(DIMENSION11) : PARTEFIJA(DIMENSION11) = "" : DIMENSION11 = DIMENSION11 + 1 : BUSCARDIF = BUSCARDIF + 1 : GoTo 4500
4690: VALOR2(BUSCARDIF) = VALOR1(BUSCARDIFE) : VALOR1(BUSCARDIFE) = "" : BUSCARDIF = BUSCARDIF + 1
4700: BUSCARDIFE = BUSCARDIFE + 1
        ' In this merge a "*" ends the collecting array and DIMENSION11 = ELEMENTOS ends the
        ' chunk; on equal keys the collected entry is taken first, so earlier NOMAS records stay
        ' ahead.
        GoTo 4460
4750:
        GoTo 4840
4760:
        If DESP2 = 1 Or DESP1 = 1 Then GoTo 4800
4790:
        ' ABIERTO is not reset here, so the 1000-key limit spans chunks.
        CAMBIO = 0 : DIMENSION9 = 1 : BUSCARDIFE = 1 : BUSCARDIF = 1 : DIMENSION10 = 1 : DIMENSION11 = 1 : NOMBCAMPO = "zzzzzzzz" : CAMPOACTUAL = "        " : GoTo 4260
4800:
4830:
        GoTo 4930
4840:
        ' The single-line Else runs both PASADAS = 1 and the jump, so each target clears the array
        ' just consumed and puts "*" after the last merged entry.
        If PASADAS = 1 Then PASADAS = 2 Else PASADAS = 1 : GoTo 4860
4850:
        Array.Clear(VALOR1, 0, VALOR1.Length)
        VALOR2(BUSCARDIF) = "*" : GoTo 4760
4860:
        Array.Clear(VALOR2, 0, VALOR2.Length)
        VALOR1(BUSCARDIF) = "*" : GoTo 4760
4930: If PASADAS = 2 Then PASADAS = 1 : GoTo 5630
4940: If BUSCAR > LOF(2) / TAM2 And DIMENSION12 = RIESGO Then GoTo 5230
4950: If BUSCAR > LOF(2) / TAM2 Then CAMPOCOMP = "        " : GoTo 5160
4960:
        ' A TEMPO key smaller than or equal to the collected key writes the TEMPO record, keeping
        ' earlier batches ahead on ties; a larger one writes the collected record fetched from
        ' NOMAS and compares again with the same TEMPO record.
        FileGet(2, GUARDA, BUSCAR, True)
4980: If BUSCAR > LOF(2) / TAM2 And DIMENSION12 = RIESGO Then GoTo 5230
4990: If BUSCAR > LOF(2) / TAM2 Then CAMPOCOMP = "        " : GoTo 5160
        ' The TEMPO key is rebuilt from the same fields as at 4260, without the record number.
        SACAMES = Mid(GUARDA, 6, 6) : SACAMES = Strings.Right(SACAMES, 2) + Mid(SACAMES, 3, 2) + Strings.Left(SACAMES, 2)
        RA = Mid(GUARDA, 12, 6) : RA = Strings.Right(RA, 2) + Mid(RA, 3, 2) + Strings.Left(RA, 2)
5000: CAMPOCOMP = SACAMES + RA + Mid(GUARDA, 191, 2) + Mid(GUARDA, 489, 2) + Mid(GUARDA, 1, 4)
5030: If DIMENSION12 = RIESGO Then MAYOR1 = "zzzzzzzz" : GoTo 5150
5060: CAMPOCOMP = SACAMES + RA + Mid(GUARDA, 191, 2) + Mid(GUARDA, 489, 2) + Mid(GUARDA, 1, 4)
5090: If DIMENSION12 = RIESGO Then MAYOR1 = "zzzzzzzz" : GoTo 5150
5100: MAYOR1 = Strings.Left(VALOR1(DIMENSION12), 20)
5120: If CAMPOCOMP < MAYOR1 Then GoTo 5150
5130: If CAMPOCOMP > MAYOR1 Then GoTo 5160
5140: GoTo 5170
5150: TEMPORAL = GUARDA : FilePut(3, TEMPORAL, CInt(REGISTRO), True) : REGISTRO = REGISTRO + 1 : GoTo 5190
5160: FAVORITO = Val(Strings.Right(VALOR1(DIMENSION12), 8)) : FileGet(1, DESCRIPIP, FAVORITO, True) : TEMPORAL = DESCRIPIP : DIMENSION12 = DIMENSION12 + 1 : FilePut(3, TEMPORAL, CInt(REGISTRO), True) : REGISTRO = REGISTRO + 1 : GoTo 4980
5170: TEMPORAL = GUARDA : FilePut(3, TEMPORAL, CInt(REGISTRO), True) : REGISTRO = REGISTRO + 1
5190:
        BUSCAR = BUSCAR + 1
        GoTo 4940
5230: If DESP2 = 1 Then GoTo 5280
5240:
        FileClose(3) : FileClose(2) : Kill(La400.Text + BASE) : Rename(La400.Text + "GRABA2" + ISPARTICION + ".TXT", La400.Text + BASE)
5250:
        FileOpen(2, La400.Text + BASE, OpenMode.Random, , , TAM2)
5260:
        FileOpen(3, La400.Text + "GRABA2" + ISPARTICION + ".TXT", OpenMode.Random, , , TAM2)
5270:
        CAMBIO = 0 : DIMENSION9 = 1 : BUSCAR = 1 : BUSCARDIFE = 1 : REGISTRO = 1 : BUSCARDIF = 1 : DIMENSION10 = 1 : ABIERTO = 1 : DIMENSION11 = 1 : DIMENSION12 = 1 : DESP1 = 0 : ELEMENTOS = 201 : NOMBCAMPO = "zzzzzzzz"
        Array.Clear(PARTEFIJA, 0, PARTEFIJA.Length)
        Array.Clear(VALOR1, 0, VALOR1.Length)
        Array.Clear(VALOR2, 0, VALOR2.Length)
        VALOR1(1) = "*"
        VALOR2(1) = "*"
        CAMPOACTUAL = "        "
        FileGet(1, DESCRIPIP, I, True)
        GoTo 4260
5280: FileClose()
        ' GRABA2 now holds every record in key order; it becomes TEMPO and then replaces NOMAS.
        Kill(La400.Text + BASE) : Rename(La400.Text + "GRABA2" + ISPARTICION + ".TXT", La400.Text + BASE)
5290: Kill(La400.Text + "NOMAS" + ISPARTICION + ".TXT") : Rename(La400.Text + BASE, La400.Text + "NOMAS" + ISPARTICION + ".TXT")
5310: FileClose()
        GoTo 6010
5330: If Strings.Right(VALOR2(BUSCARDIFE), 1) = "*" And DIMENSION11 = ELEMENTOS Then GoTo 4750
5340: If Strings.Right(VALOR2(BUSCARDIFE), 1) = "*" Then CAMPOCOMP = "        " : GoTo 5550
5370: If Strings.Right(VALOR2(BUSCARDIFE), 1) = "*" And DIMENSION11 = ELEMENTOS Then GoTo 4750
5380: If Strings.Right(VALOR2(BUSCARDIFE), 1) = "*" Then CAMPOCOMP = "        " : GoTo 5550
5390: CAMPOCOMP = Mid(VALOR2(BUSCARDIFE), 1, 20)
5400: If CAMPOCOMP = "9999" And DIMENSION11 = ELEMENTOS Then GoTo 4750
5410: If CAMPOCOMP = "9999" Then CAMPOCOMP = "        " : GoTo 5550
5420: If DIMENSION11 = ELEMENTOS Then MAYOR1 = "zzzzzzzz" : GoTo 5540
5450: CAMPOCOMP = Strings.Left(VALOR2(BUSCARDIFE), 20)
5480: If DIMENSION11 = ELEMENTOS Then MAYOR1 = "zzzzzzzz" : GoTo 5540
5490: MAYOR1 = Strings.Left(PARTEFIJA(DIMENSION11), 20)
5510: If CAMPOCOMP < MAYOR1 Then GoTo 5540
5520: If CAMPOCOMP > MAYOR1 Then GoTo 5550
5530: GoTo 5560
5540: VALOR1(BUSCARDIF) = VALOR2(BUSCARDIFE) : VALOR2(BUSCARDIFE) = "" : BUSCARDIF = BUSCARDIF + 1 : GoTo 5570
5550: VALOR1(BUSCARDIF) = PARTEFIJA(DIMENSION11) : PARTEFIJA(DIMENSION11) = "" : DIMENSION11 = DIMENSION11 + 1 : BUSCARDIF = BUSCARDIF + 1 : GoTo 5370
5560: VALOR1(BUSCARDIF) = VALOR2(BUSCARDIFE) : VALOR2(BUSCARDIFE) = "" : BUSCARDIF = BUSCARDIF + 1
5570: BUSCARDIFE = BUSCARDIFE + 1
        ' Same merge as above with VALOR2 and VALOR1 swapped.
        GoTo 5330
5630: If BUSCAR > LOF(2) / TAM2 And DIMENSION12 = RIESGO Then GoTo 5920
5640: If BUSCAR > LOF(2) / TAM2 Then CAMPOCOMP = "        " : GoTo 5850
5650: FileGet(2, GUARDA, BUSCAR, True)
5670: If BUSCAR > LOF(2) / TAM2 And DIMENSION12 = RIESGO Then GoTo 5920
5680: If BUSCAR > LOF(2) / TAM2 Then CAMPOCOMP = "        " : GoTo 5850
        SACAMES = Mid(GUARDA, 6, 6) : SACAMES = Strings.Right(SACAMES, 2) + Mid(SACAMES, 3, 2) + Strings.Left(SACAMES, 2)
        RA = Mid(GUARDA, 12, 6) : RA = Strings.Right(RA, 2) + Mid(RA, 3, 2) + Strings.Left(RA, 2)
5690: CAMPOCOMP = SACAMES + RA + Mid(GUARDA, 191, 2) + Mid(GUARDA, 489, 2) + Mid(GUARDA, 1, 4)
5720: If DIMENSION12 = RIESGO Then MAYOR1 = "zzzzzzzz" : GoTo 5840
5750: CAMPOCOMP = SACAMES + RA + Mid(GUARDA, 191, 2) + Mid(GUARDA, 489, 2) + Mid(GUARDA, 1, 4)
5780: If DIMENSION12 = RIESGO Then MAYOR1 = "zzzzzzzz" : GoTo 5840
5790: MAYOR1 = Strings.Left(VALOR2(DIMENSION12), 20)
5810: If CAMPOCOMP < MAYOR1 Then GoTo 5840
5820: If CAMPOCOMP > MAYOR1 Then GoTo 5850
5830: GoTo 5860
5840: TEMPORAL = GUARDA : FilePut(3, TEMPORAL, CInt(REGISTRO), True) : REGISTRO = REGISTRO + 1 : GoTo 5880
5850: FAVORITO = Val(Strings.Right(VALOR2(DIMENSION12), 8)) : FileGet(1, DESCRIPIP, FAVORITO, True) : TEMPORAL = DESCRIPIP : DIMENSION12 = DIMENSION12 + 1 : FilePut(3, TEMPORAL, CInt(REGISTRO), True) : REGISTRO = REGISTRO + 1 : GoTo 5670
5860: TEMPORAL = GUARDA : FilePut(3, TEMPORAL, CInt(REGISTRO), True) : REGISTRO = REGISTRO + 1
5880: BUSCAR = BUSCAR + 1
        ' Same file merge as above, taking collected records from VALOR2.
        GoTo 5630
5920: If DESP2 = 1 Then GoTo 5970
5930: FileClose(3) : FileClose(2) : Kill(La400.Text + BASE) : Rename(La400.Text + "GRABA2" + ISPARTICION + ".TXT", La400.Text + BASE)
5940: FileOpen(2, La400.Text + BASE, OpenMode.Random, , , TAM2)
5950: FileOpen(3, La400.Text + "GRABA2" + ISPARTICION + ".TXT", OpenMode.Random, , , TAM2)
5960: CAMBIO = 0 : DIMENSION9 = 1 : BUSCAR = 1 : BUSCARDIFE = 1 : REGISTRO = 1 : BUSCARDIF = 1 : DIMENSION10 = 1 : ABIERTO = 1 : DIMENSION11 = 1 : DIMENSION12 = 1 : DESP1 = 0 : ELEMENTOS = 201
        NOMBCAMPO = "zzzzzzzz"
        Array.Clear(PARTEFIJA, 0, PARTEFIJA.Length)
        Array.Clear(VALOR1, 0, VALOR1.Length)
        Array.Clear(VALOR2, 0, VALOR2.Length)
        VALOR1(1) = "*"
        VALOR2(1) = "*"
        CAMPOACTUAL = "        "
        FileGet(1, DESCRIPIP, I, True)
        GoTo 4260
5970: FileClose()
        Kill(La400.Text + BASE) : Rename(La400.Text + "GRABA2" + ISPARTICION + ".TXT", La400.Text + BASE)
5980: Kill(La400.Text + "NOMAS" + ISPARTICION + ".TXT") : Rename(La400.Text + BASE, La400.Text + "NOMAS" + ISPARTICION + ".TXT")
6010: FileClose()
        ProgressBar1.Visible = False
        ' Removing the marker lets a run waiting at label 1 proceed.
        If Dir(La400.Text + "duro32" + ISPARTICION + ".txt") <> "" Then Kill(La400.Text + "duro32" + ISPARTICION + ".txt")
11112:
    End Sub


End Class
