' Produces a report in List1 from fixed-width text files. imprimir1 takes a per-company lock,
' checks the two date combos and loads settings from several small files. It then copies into the
' NOMAS work file the NOM records that fall in the date range and match the chosen group,
' department or key. Next it walks NOMAS record by record, looks up each record's department in
' MSTDEP and its key in MSTNOM, and keeps running sums that come out as a sub-total whenever the
' four-character key changes and as a total at the end. Control moves by numbered labels, with
' flags such as ocom, retTotal, retEmp, retEncab and si2 naming the label to return to after a
' shared block. The class-level R, s, LAVE and ANT carry the position between calls, so a call
' that stops once des passes vin lets a later call continue from the saved NOMAS record instead of
' rebuilding the file.
Partial Public Class duro36
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' La400.Text is joined directly to file names, so it must end with its own path separator;
    ''' MCIA.TXT and RECORD1.TXT are read from the current directory instead.
    ''' </summary>
    Private Sub imprimir1()
        Dim cr, ms, vac, tpmensa, dep, lin3, lpta As String
        Dim fdes6, fdes5, fdes4, fdes0, fdes1, fdes2 As String
        Dim fdep6, fdep5, fdep4, fdep0, fdep1, fdep2 As String
        Dim affa, idre2, folios, folavi, fechap, fer, fdtp65 As String
        Dim notpt, nodep, lpto, cotofe, retefue, Cancelar, vavar68, sindepto1, siglo, NNN As String
        Dim formnom1, formnom, formnom2, fecha111, xnumofa, ddd123, mode, desccc1, fdtp, depbus As String
        Dim reme, gui12, gui218, nodepa, depant, hexta, hexant, blancos As String
        Dim dec30saa, dec30sab, re113, fecingre, fecha22, re117, re118, firmaing As String
        Dim re1777, re17771, re1788, re1789 As String
        Dim dav2, dav0, dav1, dav25, dav6, dav7, earn, longas, fass As String
        Dim cot59, cot60, cot61, cot62, cot63, cot581, re81, cot65, cot66, cot67, cot68, cot69, cot70 As String
        Dim cot91, cot101, cot111, cot121, cot131, cot141, Dp As String
        Dim cot71, cot72, cot73, cot74, cot75, cot76, cot77, cot78, cot79, promini, emb, prdes, cancel1 As String
        Dim cot80, cot81, cot82, cot83, cot84, cot85, cot86, cot87, cot57, cot88, cot89, cot90, cot92, cot93 As String
        Dim mas, tot55, tot56, tot57, Ssb1, Ssb2, Ssb3, fechafin, fechacal As String
        Dim clave, clave0, nomie1, dac, EndDate, cot1_1t As String
        Dim subD1, subD2, subD3, subD4, subNovit, subHnor, subHdob, subHtri As String
        Dim subT1, subT2, subT3, subT4, subT5, subT6, subT7, subT8, subT9, subT10 As String
        Dim subT11, subT12, subT13, subT14, subT15, subT16, subT17, subT18, subT19, subT20 As String
        Dim subT21, subT22, subT23, subT24, subT25, subT26, subT27, subT28, subT29, subT30 As String
        Dim subT31, subT32, subT33, subT34, subT35, subT36, subT37, subT38, subT39, subT40 As String
        Dim subT41, subT42, subT43, subT44, subT45, subT46, subT47, subT48, subT49 As String
        Dim totD1, totD2, totD3, totD4, totNovit, totHnor, totHdob, totHtri As String
        Dim totT1, totT2, totT3, totT4, totT5, totT6, totT7, totT8, totT9, totT10 As String
        Dim totT11, totT12, totT13, totT14, totT15, totT16, totT17, totT18, totT19, totT20 As String
        Dim totT21, totT22, totT23, totT24, totT25, totT26, totT27, totT28, totT29, totT30 As String
        Dim totT31, totT32, totT33, totT34, totT35, totT36, totT37, totT38, totT39, totT40 As String
        Dim totT41, totT42, totT43, totT44, totT45, totT46, totT47, totT48, totT49 As String
        Dim fie, ms9, ms10, pata, regis, nore, ml1, ml2, vin, dec, fte, fta, lin1, lin2, dep45 As Double
        Dim imp6, imp12, ptoch, ptolch, stmede, st12, pq, nohex, ka6, dlpto, ocom, vp11, des, yu32 As Double
        Dim kfr, ka, lpm1, war, tyty, ajmes, idx, ab5, pdv54, vac65, vac67, kemp, stvar68 As Double
        Dim retTotal, retEncab, retEmp, si2, noexis, De, g, cor, rest, floate, longs, deaj As Double
        Dim tota5000, bono1, noprotitu, noimpormayor, noprodorti, nblan, tga, sd, diasnum As Double
        Dim fech70, fech71, ano, Ann, mes, anos, Aguin, totald1, totald3, ex, const1, const2 As Double
        Dim larg, stmeds, vac1 As Single
        Dim ichaw, ichaw1, dia, con1, fechaini, gas, Ann1 As Object

        ' cr is read first because every per-company file name below, the lock files included,
        ' ends with it.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cr)
        FileClose(1)

        ' Until the duro361 file is made, a run-time error jumps to label 11111, shows the busy
        ' message and exits at label 11112. After that, label 11113 shows the error, closes the
        ' files and removes NOMAS and the duro361 file through label 16000.
        On Error GoTo 11111
        Dim cad As String = New String(" "c, 5)
        cad = "Error"
        Dim kon As Double = 1
        ' FilePut with True writes the text without a length prefix, so the five characters fit
        ' the five-byte record; kon counts the write, delete and rename rounds and stops after
        ' five.
        Do
            FileOpen(1, La400.Text + "errorred" + cr + ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)

            FilePut(1, cad, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + cr + ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)

            FilePut(1, cad, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + cr + ".txt")
            Rename(La400.Text + "errorred1" + cr + ".txt", La400.Text + "errorred" + cr + ".txt")
            kon = kon + 1
            If kon > 5 Then Exit Do
        Loop
        ' FileClose with no argument closes every open file before the wait below.
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
11113:
        MsgBox(Err.Description)
        FileClose()
        If Dir(La400.Text + "NOMAS" + cr + ".TXT") <> "" Then Kill(La400.Text + "NOMAS" + cr + ".TXT")
        GoTo 16000
1:
        ' Jumps back to itself, with no pause or limit, for as long as a duro361 file exists in
        ' the company folder; the file is created just below and deleted at label 16000.
        If Dir(La400.Text + "duro361" + cr + ".txt") <> "" Then GoTo 1

        FileOpen(1, La400.Text + "duro361" + cr + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        ' A key typed in Text4 with no department gets department "00", which the filter at label
        ' 1612 reads as a match on the key part only.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        ms = Combo2.Text
        ' FECHAS leaves fie at zero when the text in ms is accepted; any other value reselects the
        ' combo text and leaves through label 16000, which also removes duro361.
        FECHAS(ms, fie)
        If fie = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            GoTo 16000
        End If
12:
        ms = Combo3.Text
        FECHAS(ms, fie)
        If fie = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
            GoTo 16000
        End If
20:

        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
10:
        vac = "    Vacaciones     "

        ' tpmensa is set only here, so the "22" branches below are the ones taken, and ms9 and
        ' ms10 pick the 12 characters at 47 for the filter at label 1512.
        tpmensa = "22"
        If tpmensa = "22" Then ms9 = 47 : ms10 = 12
        ' FileGet with True reads as many characters as the buffer holds, so these lengths must
        ' match the record sizes used below: 600 for NOM, NOMAS and MSTNOM, 150 for MSTDEP, 72 for
        ' DEDUCA and PERCEA, 325 for CIA.
        Dim imprimo2 As String = New String(" "c, 600)
        Dim affam As String = New String(" "c, 600)
        Dim ddn1 As String = New String(" "c, 150)
        Dim imprimo As String = New String(" "c, 600)
        Dim bsu7 As String = New String(" "c, 72)
        Dim bsu6 As String = New String(" "c, 72)
        Dim bsu9 As String = New String(" "c, 325)
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        ' At labels 52352, 18002 and 18503 a pata of 1 or 3 adds the line to List1, and any other
        ' value counts it in des instead; at label 3700 the test is for pata 2 alone, and pata 2
        ' also skips the screen headers at label 9022.
        Input(1, pata)
        FileClose(1)

        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, dep)
        FileClose(1)

        ' vin is the line limit tested at label 4000, and lin2 sets the width of lin3.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, regis)
        Input(1, nore)
        Input(1, ml1)
        Input(1, ml2)
        Input(1, vin)
        Input(1, dec)
        Input(1, fte)
        Input(1, fta)
        Input(1, lin1)
        Input(1, lin2)
        lin3 = Space(lin2)
        Input(1, dep45)
        FileClose(1)

        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, imp6)
        Input(1, imp12)
        Input(1, ptoch)
        Input(1, ptolch)
        Input(1, larg)
        Input(1, stmeds)
        Input(1, stmede)
        Input(1, st12)
        FileClose(1)
        If pata = 1 Or pata = 3 Then
        Else
5:
        End If
30:
31:
        ' A nonzero pq turns on selection by group through Text2 at label 270.
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, pq)
        FileClose(1)
34:
41:
        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
        Input(1, nohex)
        FileClose(1)

        FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Input)
        Input(1, lpta)
        FileClose(1)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cr)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, ichaw)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, ichaw1)
        FileClose(1)

        FileOpen(1, La400.Text + "DIAREN" + cr + ".TXT", OpenMode.Input)
        Input(1, dia)

        FileClose(1)

        ' dia is overwritten with 1 right after being read, so con1 is always 0 and adds nothing
        ' to the gap at label 5214.
        dia = 1
        If dia = 0 Then con1 = 1 Else con1 = 0
70:
        ' Only the first 72-byte record is read; its six 9-character fields start every 12
        ' characters, at 1, 13, 25, 37, 49 and 61.
        FileOpen(1, La400.Text + "DEDUCA" + cr + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, bsu6, 1, True)
        FileClose()
        fdes6 = Mid(bsu6, 1, 9)
        fdes5 = Mid(bsu6, 13, 9)
        fdes4 = Mid(bsu6, 25, 9)
        fdes0 = Mid(bsu6, 37, 9)
        fdes1 = Mid(bsu6, 49, 9)
        fdes2 = Mid(bsu6, 61, 9)
        FileClose(1)
92:
        ' PERCEA is read with the same layout as DEDUCA.
        FileOpen(1, La400.Text + "PERCEA" + cr + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, bsu7, 1, True)
        FileClose()
        fdep6 = Mid(bsu7, 1, 9)
        fdep5 = Mid(bsu7, 13, 9)
        fdep4 = Mid(bsu7, 25, 9)
        fdep0 = Mid(bsu7, 37, 9)
        fdep1 = Mid(bsu7, 49, 9)
        fdep2 = Mid(bsu7, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cr)
        FileClose(1)
        ka6 = 1
        ' Holds the department codes of the chosen group from index 1, with ka6 - 1 as the count.
        ' A 101st match raises an error and ends at label 11113.
        Dim ccc1(100) As String


150:
        ' Only the first 325-byte record is read; three 15-character fields at 58, 86 and 114 are
        ' taken from its first 255 characters before affa is cut to 40.
        FileOpen(1, La400.Text + "CIA" + cr + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        FileGet(1, bsu9, 1, True)
        affa = Strings.Left(bsu9, 255)

        FileClose(1)
155:
        idre2 = Mid(affa, 58, 15)
        folios = Mid(affa, 86, 15)
        folavi = Mid(affa, 114, 15)
        affa = Mid(affa, 1, 40)


        FileClose(1)
        fechap = "0000000000"

130:
        ' The last two characters of fer choose which NOM file label 1460 scans.
        FileOpen(1, La400.Text + "FEDIA" + cr + ".TXT", OpenMode.Input)    ' Open our file.
        Input(1, fer)                    ' Input data.
        FileClose(1)    ' Close file.
140:
        ' Files 2 and 4 stay open for the rest of the method and are closed only by the
        ' argument-less FileClose calls on the exit paths.
        FileOpen(2, La400.Text + "MSTNOM" + cr + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        FileOpen(4, La400.Text + "MSTDEP" + cr + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)

        ' The leading space yields a character even from an empty combo; a final "T" makes each
        ' detail record skip its list line at label 5235 while its sums still accumulate.
        fdtp65 = Strings.Right(" " + Combo4.Text, 1)
270:
        ' With pq zero there is no group mode; with a blank Text2 it falls back to the department
        ' and key filter at label 300.
        If pq = 0 Then
        Else
            notpt = Text2.Text
290:
            If notpt = "" Then GoTo 300
            ' Padding gives the two-digit form compared with MSTDEP characters 6-7: "7" becomes
            ' "07".
            notpt = Strings.Right("00" + notpt, 2)
            ' ocom = 1 makes the MSTDEP scan return to label 312, past the nodep assignment, so
            ' nodep stays unset; VB compares an unset string as equal to "", and the test there
            ' moves straight on to label 320.
            dlpto = 1
            ocom = 1
            GoTo 2040
        End If
300:
        ' nodep joins the two-digit department from Text3 with the key from Text4, the same shape
        ' as fecha111 built at label 1540.
        nodep = Text3.Text + Text4.Text
312:

        If nodep = "" Then GoTo 320
313:
        vac1 = 0
        vp11 = 0
        des = 1
314:
        ' lpto is the department part padded to two characters: a one-character nodep "5" gives
        ' "05". Department "00" makes no MSTDEP lookup.
        lpto = Strings.Left(nodep, 2)
        lpto = Strings.Right("00" + lpto, 2)
315:
        If lpto = "00" Then GoTo 320
316:
        ' ocom = 2 brings the scan back to label 317, where yu32 = 1 means no MSTDEP record had
        ' this department in characters 4-5.
        dlpto = 1
        ocom = 2
        GoTo 2040

317:
        If yu32 = 1 Then
            yu32 = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If

320:
        cotofe = Combo2.Text
        retefue = cotofe
        Cancelar = Combo3.Text
        vavar68 = Cancelar
        ' A year pair above "25" as text gets 19 and any other gets 20, inserted after the first
        ' four characters, so DDMMYY becomes DDMM followed by a four-digit year.
        If Strings.Right(retefue, 2) > "25" Then sindepto1 = "19" Else sindepto1 = "20"
        retefue = Strings.Left(retefue, 4) + sindepto1 + Strings.Right(retefue, 2)
        If Strings.Right(vavar68, 2) > "25" Then sindepto1 = "19" Else sindepto1 = "20"
        vavar68 = Strings.Left(vavar68, 4) + sindepto1 + Strings.Right(vavar68, 2)
1390:
1400:
        ' NNN is "NOM", the last two characters of fer, cr and ".TXT".
        NNN = "NOM" + Strings.Right(fer, 2) + cr + ".TXT"

1460:
        FileOpen(3, La400.Text + NNN, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        kfr = 1
        ' An empty NOM file ends the run at once; the argument-less FileClose also closes files 2
        ' and 4.
        If LOF(3) / 600 = 0 Then FileClose() : GoTo 16000

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:
        ' A fresh extraction deletes the old NOMAS; when Combo5 is "S" or R is above zero, the
        ' existing NOMAS is kept for label 9000.
        If Combo5.Text <> "S" And R <= 0 And Dir(La400.Text + "NOMAS" + cr + ".TXT") <> "" Then Kill(La400.Text + "NOMAS" + cr + ".TXT")
        FileOpen(1, La400.Text + "NOMAS" + cr + ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ka = 1
        lpm1 = 0
        des = 1
        ' war is the next NOMAS record number to write.
        war = 1
1480:
        formnom1 = "######.##"
        formnom = "#####.##"

1490:
        ' Both bounds go from DDMMYY to YYMMDD by swapping the first and last pairs, so plain
        ' string comparison with xnumofa orders dates within one century.
        cotofe = Strings.Right(cotofe, 2) + Mid(cotofe, 3, 2) + Strings.Left(cotofe, 2)
        Cancelar = Strings.Right(Cancelar, 2) + Mid(Cancelar, 3, 2) + Strings.Left(Cancelar, 2)

        ' Going to label 9000 reuses NOMAS as it stands: Combo5 "S" asks for that, and R above
        ' zero means an earlier call stopped partway.
        If Combo5.Text = "S" Then war = 1 : GoTo 9000
        If R > 0 Then GoTo 9000
1500:
        ' kfr walks the NOM records in order; past the last one, war is reset and processing moves
        ' to label 9000.
        If kfr > LOF(3) / 600 Then war = 1 : GoTo 9000
1510:

        FileGet(3, imprimo, kfr, True)
        If tpmensa = "09" Then
        ElseIf tpmensa = "08" Then
1511:
            If Val(Mid(imprimo, 18, 8)) = 0 Then GoTo 1700 Else GoTo 1540
        Else
1512:
            ' The 12 characters at 47 are the field summed later as cot70; when Val gives zero for
            ' them, blank or not a number included, the record is skipped without being copied.
            If Val(Mid(imprimo, ms9, ms10)) = 0 Then GoTo 1700
        End If

1540:
        ' fecha111 is the two characters at 191 followed by the four at 1: department first, then
        ' key, like nodep.
        fecha111 = Mid(imprimo, 191, 2) + Mid(imprimo, 1, 4)
1550:
        xnumofa = Mid(imprimo, 12, 6)
1570:
        ' The record's date at 12 goes from DDMMYY to YYMMDD in the same way as the bounds at
        ' label 1490.
        xnumofa = Strings.Right(xnumofa, 2) + Mid(xnumofa, 3, 2) + Mid(xnumofa, 1, 2)
1580:
        ' The path runs through the month table at label 1720, then labels 1581 and 1590, and
        ' reaches the filters at label 1600.
        GoTo 1720

1581:
        tyty = Val(Strings.Left(xnumofa, 2))

1590:
        ' When ajmes is negative the month pair goes up by one: "03" gives Val 3, then 4, then Str
        ' gives " 4", whose leading space is dropped before padding back to "04".
        If ajmes < 0 Then
            ddd123 = Mid(xnumofa, 3, 2)
            ddd123 = Val(ddd123)
            ddd123 = ddd123 + 1
            ddd123 = Str(CDbl(ddd123))
            ddd123 = Strings.Right("00" + Strings.Right(ddd123, Len(ddd123) - 1), 2)
            Mid(xnumofa, 3, 2) = ddd123
        End If
1600:
        ' Filters are tried in order: the group codes when notpt is set, then department or key
        ' when nodep is set, otherwise the date range alone; a passing record goes to label 1680.
        If notpt = "" Then
        Else
            GoTo 1640
        End If
1610:
        If nodep = "" Then
        Else
1611:
            If lpto = "00" Then
            Else
                GoTo 1620
            End If
1612:
            ' Department "00" compares only the key part: nodep "001234" checks characters 3-6 of
            ' fecha111 against "1234". If nodep is just "00", both sides are empty and every
            ' record in the date range passes.
            If xnumofa >= cotofe And xnumofa <= Cancelar And Mid(fecha111, 3, Len(nodep) - 2) = Strings.Right(nodep, Len(nodep) - 2) Then GoTo 1680
            GoTo 1700
1620:
            ' A prefix match: nodep "03" takes every key of department 03, and "031234" needs both
            ' department and key to match.
            If xnumofa >= cotofe And xnumofa <= Cancelar And Mid(fecha111, 1, Len(nodep)) = nodep Then GoTo 1680
            GoTo 1700
        End If

1630:
        If xnumofa >= cotofe And xnumofa <= Cancelar Then GoTo 1680
        GoTo 1700
1640:
        For idx = 1 To ka6 - 1
1650:
            ' ccc1 holds the codes gathered at label 2090; with none gathered the loop doesn't run
            ' and no record passes.
            If xnumofa >= cotofe And xnumofa <= Cancelar And Mid(fecha111, 1, 2) = ccc1(idx) Then GoTo 1680
1660:
        Next
1670:
        GoTo 1700
1680:
        affam = imprimo
        ab5 = ab5 + 1
        ' A "9" at character 500 counts the record in ab5 but keeps it out of NOMAS.
        If Mid(imprimo, 500, 1) = "9" Then
        Else
1690:
            FilePut(1, affam, CInt(war), True)
            war = war + 1
        End If
1700:
        ' The bar's maximum was set to the NOM record count, so kfr can be shown directly.
        ProgressBar1.Value = kfr
        kfr = kfr + 1
        GoTo 1500
1720:
        ' Maps the month pair of xnumofa to its day count, kept as text because mode is a String:
        ' "04" becomes "30". February gets 28 in every year, and a pair outside 01-12 is left as
        ' it is.
        mode = Mid(xnumofa, 3, 2)
1730:
        If mode = "01" Then mode = 31
1740:
        If mode = "02" Then mode = 28
1750:
        If mode = "03" Then mode = 31
1760:
        If mode = "04" Then mode = 30
1770:
        If mode = "05" Then mode = 31
1780:
        If mode = "06" Then mode = 30
1790:
        If mode = "07" Then mode = 31
1800:
        If mode = "08" Then mode = 31
1810:
        If mode = "09" Then mode = 30
1820:
        If mode = "10" Then mode = 31
1830:
        If mode = "11" Then mode = 30
1840:
        If mode = "12" Then mode = 31
1850:
        GoTo 1581

2040:
        ' MSTDEP scan shared by both selection modes; yu32 = 1 records that the end of the file
        ' was reached.
        If dlpto > LOF(4) / 150 Then yu32 = 1 : GoTo 2111
2050:
        FileGet(4, ddn1, dlpto, True)
2060:
        ' lpto is still unset in group mode, so that mode goes to label 2090; the department mode
        ' compares characters 4-5 with lpto and stops at the first match.
        If lpto = "" Then
        Else
2070:
            If Mid(ddn1, 4, 2) = lpto Then
            Else
                GoTo 2110
            End If
2080:
            desccc1 = Mid(ddn1, 12, 40)
            GoTo 2100
        End If
2090:
        ' Group mode reads to the end of MSTDEP, adding each department whose characters 6-7 equal
        ' notpt to ccc1 and keeping fdtp and desccc1 of the last one; the yu32 = 1 left at the end
        ' isn't tested on this path.
        If Mid(ddn1, 6, 2) = notpt Then
            fdtp = Mid(ddn1, 132, 2)
            ccc1(ka6) = Mid(ddn1, 4, 2)
            desccc1 = Mid(ddn1, 82, 10) + Mid(ddn1, 134, 17)
            ka6 = ka6 + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        fdtp = Mid(ddn1, 132, 2)
        yu32 = 0
        GoTo 2111
2110:
        dlpto = dlpto + 1
        GoTo 2040
2111:
        ' ocom holds the return point of the scan: 1 goes back to label 312 and 2 to label 317.
        If ocom = 1 Then GoTo 312
        If ocom = 2 Then GoTo 317

9000:
9020:
        HO = HO + 1

        pdv54 = 1
        reme = Space(2)
        gui12 = Space(1)
        gui218 = Space(3)
        formnom2 = "##.##"
        vac65 = 1
        vac67 = 1
        ' des counts output lines against vin and starts again at 1 on each call.
        des = 1
        ' kemp is the MSTNOM read position; it is set to 1 only here and only moves forward, so
        ' each key's search at label 3700 starts where the previous one stopped.
        kemp = 1


        If LOF(1) / 600 = 0 Then
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True
        End If

9022:
        ' R is the next NOMAS record to read and lives outside this method: a call starting with R
        ' at 0 begins at record 1, and a continued call steps on from the value left at label 55.
        R = R + 1
        stvar68 = 2
        ' Opening DATOS.TXT for Output creates it or empties it on each call.
        FileOpen(5, La400.Text + "DATOS.TXT", OpenMode.Output)

        If pata = 2 Then GoTo 9030
9021:
        Label9.Text = "DEPTO. INDICE F.INICIAL F.FINAL D.VAC      " + vac + " Dias   Dias sin 7mo"
        If tpmensa = "22" Then
        End If
9024:
        Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  F.GRUP F.INGR  F.HOY  AÑOS DIAS D.VAC"
9026:
        label7.Text = desccc1

9030:
        GoTo 5150
9040:
        If pata = 1 Or pata = 3 Then
        Else
            If tpmensa = "22" Then
            End If
90412:
        End If
9043:
        If retEncab = 1 Then GoTo 52101
        If retEncab = 2 Then GoTo 4001
5150:
5200:
        ' Past the last NOMAS record, retTotal = 1 prints the open group's subtotal, then runs a
        ' last MSTNOM pass with retEmp = 2 before the grand total at label 18500.
        If R > LOF(1) / 600 Then
        Else
            GoTo 5210
        End If
5201:
        retTotal = 1
        GoTo 18000
5202:
        GoTo 18500
5204:
        retEmp = 2
        GoTo 3690
5203:
        GoTo 4250
5210:
        FileGet(1, affam, R, True)
        nodepa = Mid(affam, 1, 4)
        ' The first record of each call goes through the header block at label 9040 once, and
        ' retEncab = 1 brings it back to label 52101.
        If vac1 = 0 Then vac1 = 1 : retEncab = 1 : GoTo 9040
52101:
        ' s = 0 means no key group is open, as on the first record and after a stop at label 55,
        ' so the key is looked up without a subtotal; a key different from ANT first closes the
        ' old group at label 18000.
        If s = 0 Then s = 1 : GoTo 5211
        If nodepa = ANT Then GoTo 5212
        retTotal = 2
        GoTo 18000
5211:
        ' LAVE = 1, set at label 55, skips the MSTNOM lookup once for a key whose lookup already
        ' ran or began before the stop.
        If LAVE = 1 Then LAVE = 0 : GoTo 5212
        ' retEmp = 1 ends the lookup at the first key above depant and returns to label 5213;
        ' noexis stays 1 unless a record with exactly this key is handled.
        retEmp = 1
        depant = nodepa
        noexis = 1
        GoTo 3690
5213:
        ' With no matching MSTNOM record the key is reported as missing and the 37-character name
        ' in hexta is blanked.
        If noexis = 1 Then
            noexis = 0
            MsgBox("LA CLAVE " + nodepa + " NO EXISTE")
            hexta = Space(37)
        End If
5212:
        ' The record's 191-192 is the department looked up in MSTDEP, 6-11 and 12-17 are the range
        ' tested at label 5214, and 425-430 and 431-436 replace the MSTNOM dates when nonzero.
        dec30saa = Mid(affam, 191, 2)
        dec30sab = Mid(affam, 489, 2)
        re113 = Mid(affam, 6, 6)
        fecingre = Mid(affam, 425, 6)
        fecha22 = Mid(affam, 12, 6)
        retefue = Mid(affam, 431, 6)

        ' Years 00-25 get 20 and 26-99 get 19, the same split as at label 320, giving DDMM
        ' followed by a four-digit year for DIANAC2.
        If Strings.Right(re113, 2) >= "00" And Strings.Right(re113, 2) <= "25" Then sindepto1 = "20" Else sindepto1 = "19"
        If Strings.Right(fecha22, 2) >= "00" And Strings.Right(fecha22, 2) <= "25" Then siglo = "20" Else siglo = "19"
        re117 = Strings.Left(re113, 4) + sindepto1 + Strings.Right(re113, 2)
        re118 = re117
        DIANAC2(re118, earn)
        fechaini = earn
        firmaing = Strings.Left(fecha22, 4) + siglo + Strings.Right(fecha22, 2)
        re118 = firmaing
        DIANAC2(re118, earn)
        gas = earn
        ' Ann1 is the difference between the DIANAC2 results for fecha22 and re113; fechaini and
        ' gas are Object, so the subtraction is resolved at run time.
        Ann1 = gas - fechaini

        ' A nonzero date in the NOMAS record replaces the one taken from MSTNOM at label 3720; a
        ' zero or blank one keeps that value.
        If Val(fecingre) > 0 Then re1777 = fecingre
        If Val(retefue) > 0 Then re17771 = retefue
        ' Str puts a leading space before a non-negative number, which the next line drops;
        ' padding restores a leading zero lost by Val, so five digits become six, and the swap
        ' gives YYMMDD. A blank value ends as "000000".
        re1777 = Str(Val(re1777))
        re1777 = Strings.Right(re1777, Len(re1777) - 1)
        re1777 = Strings.Right("000000" + re1777, 6)
        re1777 = Strings.Right(re1777, 2) + Mid(re1777, 3, 2) + Strings.Left(re1777, 2)

        re17771 = Str(Val(re17771))
        re17771 = Strings.Right(re17771, Len(re17771) - 1)
        re17771 = Strings.Right("000000" + re17771, 6)
        re17771 = Strings.Right(re17771, 2) + Mid(re17771, 3, 2) + Strings.Left(re17771, 2)

        ' re1788 and re1789 are the record's own range bounds in the same YYMMDD form.
        re1788 = Str(Val(re113))
        re1788 = Strings.Right(re1788, Len(re1788) - 1)
        re1788 = Strings.Right("000000" + re1788, 6)
        re1788 = Strings.Right(re1788, 2) + Mid(re1788, 3, 2) + Strings.Left(re1788, 2)

        re1789 = Str(Val(fecha22))
        re1789 = Strings.Right(re1789, Len(re1789) - 1)
        re1789 = Strings.Right("000000" + re1789, 6)
        re1789 = Strings.Right(re1789, 2) + Mid(re1789, 3, 2) + Strings.Left(re1789, 2)

        ' Each amount goes into two sums: the D and T sums are cleared after every subtotal at
        ' label 18003, while the DD and TT sums run on to the grand total.
        dav2 = Mid(affam, 297, 8)
        D1 = D1 + Val(dav2)
        DD1 = DD1 + Val(dav2)
        dav0 = Mid(affam, 305, 8)
        D2 = D2 + Val(dav0)
        DD2 = DD2 + Val(dav0)
        dav1 = Mid(affam, 213, 8)
        D3 = D3 + Val(dav1)
        DD3 = DD3 + Val(dav1)
        dav25 = Mid(affam, 313, 8)
        D4 = D4 + Val(dav25)
        DD4 = DD4 + Val(dav25)
        dav6 = Mid(affam, 321, 8)
        T1 = T1 + Val(dav6)
        TT1 = TT1 + Val(dav6)
        dav7 = Mid(affam, 329, 8)
        T2 = T2 + Val(dav7)
        TT2 = TT2 + Val(dav7)
        ' De is the amount at 18-25; it feeds the divisor scaling at label 19010 and the remainder
        ' at label 5215.
        earn = Mid(affam, 18, 8)
        De = Val(earn)
        ' The MSTDEP lookup at label 19000 sets fdtp, label 19001 derives cor and deaj, and
        ' control continues at label 5214.
        depbus = dec30saa
        GoTo 19000

5214:
        ' g is the gap in calendar days between two dates, each turned back to ddmmyy and counted
        ' by DIANAC. When neither date falls in the record's range, g is the department
        ' divisor cor.
        If re1777 >= re1788 And re1777 <= re1789 Then
            g = diasYmd(re1789) - diasYmd(re1777)
        Else
            g = cor
            If re17771 >= re1788 And re17771 <= re1789 Then
                g = diasYmd(re17771) - diasYmd(re1788) + con1
            Else
                g = cor
            End If
        End If
5215:
        ' Ann1 is the span in days between the record's two dates; a span under 7, such as 4,
        ' replaces g.
        If Ann1 < 7 Then g = Ann1

        ' rest is the part of g not covered by De: g 6 and De 4 give 2, while a De of 0 or above 6
        ' gives 0.
        If De = 0 Or De > g Then rest = 0 Else rest = g - De

        ' NUMEROS1 hands its text back through longas; here rest becomes fass and deaj becomes
        ' earn, both at width 8, and earn is read again with Val below.
        floate = rest
        longs = 8
        NUMEROS1(longas, floate, longs)
        fass = longas

        floate = deaj
        longs = 8
        NUMEROS1(longas, floate, longs)
        earn = longas

        ' An 8-character field is right-justified into 12 before summing, which leaves its Val
        ' unchanged.
        cot59 = Strings.Right(Space(12) + Mid(affam, 197, 8), 12)
        T5 = T5 + Val(cot59)
        TT5 = TT5 + Val(cot59)
        cot60 = Mid(affam, 205, 8)
        T6 = T6 + Val(cot60)
        TT6 = TT6 + Val(cot60)
        cot61 = Mid(affam, 26, 8)
        T7 = T7 + Val(cot61)
        TT7 = TT7 + Val(cot61)
        cot62 = Mid(affam, 481, 8)
        T8 = T8 + Val(cot62)
        TT8 = TT8 + Val(cot62)
        cot63 = Mid(affam, 457, 8)
        T9 = T9 + Val(cot63)
        TT9 = TT9 + Val(cot63)
        cot581 = Mid(affam, 465, 8)
        T10 = T10 + Val(cot581)
        TT10 = TT10 + Val(cot581)
        re81 = Mid(affam, 425, 6)
        cot65 = Mid(affam, 119, 12)
        T12 = T12 + Val(cot65)
        TT12 = TT12 + Val(cot65)
        cot66 = Mid(affam, 179, 12)
        T13 = T13 + Val(cot66)
        TT13 = TT13 + Val(cot66)
        ' fdep4 now holds this record's 35-46, replacing the PERCEA value read at label 92.
        fdep4 = Mid(affam, 35, 12)
        T14 = T14 + Val(fdep4)
        TT14 = TT14 + Val(fdep4)
        cot67 = Mid(affam, 221, 12)
        T15 = T15 + Val(cot67)
        TT15 = TT15 + Val(cot67)
        cot68 = Mid(affam, 233, 12)
        T16 = T16 + Val(cot68)
        TT16 = TT16 + Val(cot68)
        cot69 = Mid(affam, 245, 12)
        T17 = T17 + Val(cot69)
        ' The grand sum for this field is kept in tga, which label 18500 formats as totT17.
        tga = tga + Val(cot69)
        cot70 = Mid(affam, 47, 12)
        T18 = T18 + Val(cot70)
        TT18 = TT18 + Val(cot70)
        cot91 = Strings.Right(Space(12) + Mid(affam, 501, 8), 12)
        T44 = T44 + Val(cot91)
        TT44 = TT44 + Val(cot91)
        cot101 = Strings.Right(Space(12) + Mid(affam, 509, 8), 12)
        T45 = T45 + Val(cot101)
        TT45 = TT45 + Val(cot101)
        cot111 = Strings.Right(Space(12) + Mid(affam, 517, 8), 12)
        T46 = T46 + Val(cot111)
        TT46 = TT46 + Val(cot111)
        cot121 = Strings.Right(Space(12) + Mid(affam, 525, 8), 12)
        T47 = T47 + Val(cot121)
        TT47 = TT47 + Val(cot121)
        cot131 = Strings.Right(Space(12) + Mid(affam, 533, 8), 12)
        T48 = T48 + Val(cot131)
        TT48 = TT48 + Val(cot131)
        cot141 = Strings.Right(Space(12) + Mid(affam, 541, 8), 12)
        T49 = T49 + Val(cot141)
        TT49 = TT49 + Val(cot141)

        Dp = dav1

        If Val(Dp) = 0 Then
        Else
            ' When deaj came out as zero and cot70 is positive, bono1 adds cot70 per unit of Dp:
            ' cot70 300 with Dp 6 gives 50, so earn becomes 50 at width 12. A zero Dp skips the
            ' block and earn keeps width 8.
            If Val(earn) = 0 And Val(cot70) > 0 Then bono1 = Val(cot70) / Val(Dp) Else bono1 = 0

            tota5000 = tota5000 + Val(earn) + bono1

            floate = Val(earn) + bono1
            longs = 12
            NUMEROS1(longas, floate, longs)
            earn = longas
        End If

9590:
        ' Records with Dp zero are left out, since Double division by zero gives Infinity rather
        ' than an error.
        If Val(cot70) > 0 And Val(Dp) <> 0 Then
            noprotitu = noprotitu + Val(cot70) / Val(Dp)
            noimpormayor = noimpormayor + Val(cot70) / Val(Dp)
            noprodorti = noprodorti + (Val(cot70) - Val(cot581)) / Val(Dp)
            nblan = nblan + (Val(cot70) - Val(cot581)) / Val(Dp)
        End If

        ' T4 and NOVIT4 take the adjusted earn and rest, and the subtotal formats them with
        ' NUMEROS1 rather than NUMEROS.
        T4 = T4 + Val(earn)
        TT4 = TT4 + Val(earn)

        NOVIT4 = NOVIT4 + rest
        NOVITT4 = NOVITT4 + rest

        cot71 = Mid(affam, 95, 12)
        T19 = T19 + Val(cot71)
        TT19 = TT19 + Val(cot71)
        cot72 = Mid(affam, 59, 12)
        T20 = T20 + Val(cot72)
        TT20 = TT20 + Val(cot72)
        cot73 = Mid(affam, 71, 12)
        T21 = T21 + Val(cot73)
        TT21 = TT21 + Val(cot73)
        cot74 = Mid(affam, 257, 12)
        T22 = T22 + Val(cot74)
        TT22 = TT22 + Val(cot74)
        cot75 = Mid(affam, 83, 12)
        T23 = T23 + Val(cot75)
        TT23 = TT23 + Val(cot75)
        cot76 = Mid(affam, 437, 12)
        T24 = T24 + Val(cot76)
        TT24 = TT24 + Val(cot76)
        cot77 = Mid(affam, 373, 12)
        T25 = T25 + Val(cot77)
        TT25 = TT25 + Val(cot77)
        cot78 = Mid(affam, 385, 12)
        T26 = T26 + Val(cot78)
        TT26 = TT26 + Val(cot78)
        cot79 = Mid(affam, 397, 12)
        T27 = T27 + Val(cot79)
        TT27 = TT27 + Val(cot79)
        promini = Mid(affam, 131, 12)
        emb = Mid(affam, 491, 8)
        ' A leading "-" sends the other 11 characters to prdes without the sign and zeroes
        ' cancel1; otherwise the amount goes to cancel1 and prdes is zero, so T28 sums negative
        ' amounts as positives and T29 the rest.
        If Strings.Left(promini, 1) = "-" Then
            prdes = " " + Strings.Right(promini, 11)
            cancel1 = "         .00"
        Else
            cancel1 = " " + Strings.Right(promini, 11)
            prdes = "         .00"
        End If
        T28 = T28 + Val(prdes)
        TT28 = TT28 + Val(prdes)
        T29 = T29 + Val(cancel1)
        TT29 = TT29 + Val(cancel1)
        cot80 = Mid(affam, 143, 12)
        T30 = T30 + Val(cot80)
        TT30 = TT30 + Val(cot80)
        cot81 = Mid(affam, 155, 12)
        T31 = T31 + Val(cot81)
        TT31 = TT31 + Val(cot81)
        cot82 = Strings.Right(Space(12) + Mid(affam, 281, 8), 12)
        T32 = T32 + Val(cot82)
        TT32 = TT32 + Val(cot82)
        cot83 = Strings.Right(Space(12) + Mid(affam, 289, 8), 12)
        T33 = T33 + Val(cot83)
        TT33 = TT33 + Val(cot83)
        cot84 = Mid(affam, 167, 12)
        T34 = T34 + Val(cot84)
        TT34 = TT34 + Val(cot84)
        cot85 = Mid(affam, 107, 12)
        T35 = T35 + Val(cot85)
        TT35 = TT35 + Val(cot85)
        cot86 = Strings.Right(Space(12) + Mid(affam, 409, 8), 12)
        T36 = T36 + Val(cot86)
        TT36 = TT36 + Val(cot86)
        cot87 = Strings.Right(Space(12) + Mid(affam, 417, 8), 12)
        T37 = T37 + Val(cot87)
        TT37 = TT37 + Val(cot87)
        cot57 = Strings.Right(Space(12) + Mid(affam, 337, 8), 12)
        T3 = T3 + Val(cot57)
        TT3 = TT3 + Val(cot57)
        cot88 = Strings.Right(Space(12) + Mid(affam, 345, 8), 12)
        T38 = T38 + Val(cot88)
        TT38 = TT38 + Val(cot88)
        cot89 = Strings.Right(Space(12) + Mid(affam, 353, 8), 12)
        T39 = T39 + Val(cot89)
        TT39 = TT39 + Val(cot89)
        cot90 = Strings.Right(Space(12) + Mid(affam, 361, 8), 12)
        T40 = T40 + Val(cot90)
        TT40 = TT40 + Val(cot90)
        cot92 = Strings.Right(Space(12) + Mid(affam, 449, 8), 12)
        T41 = T41 + Val(cot92)
        TT41 = TT41 + Val(cot92)
        cot93 = Strings.Right(Space(12) + Mid(affam, 491, 8), 12)
        T42 = T42 + Val(cot93)
        TT42 = TT42 + Val(cot93)

        ' lpta "1" reads the second field as hundredths and any other value as sixtieths: 7 and 30
        ' give 7.30 or 7.5.
        If lpta = "1" Then
            floate = Val(cot59) + Val(cot60) / 100
            longs = 12
            NUMEROS(longas, floate, longs)
            mas = longas
        Else
            floate = Val(cot59) + Val(cot60) / 60
            longs = 12
            NUMEROS(longas, floate, longs)
            mas = longas
        End If
        ' sd comes from the last MSTNOM record handled at label 3720: mas 7.5, dav2 4 and sd 8
        ' give tot55 3.75; tot56 doubles cot61 scaled the same way, and tot57 is cot66 less tot56.
        floate = Val(mas) * (Val(dav2) / sd)
        longs = 12
        NUMEROS(longas, floate, longs)
        tot55 = longas
        floate = Val(cot61) * (Val(dav2) / sd) * 2
        longs = 12
        NUMEROS(longas, floate, longs)
        tot56 = longas
        floate = Val(cot66) - Val(tot56)
        longs = 12
        NUMEROS(longas, floate, longs)
        tot57 = longas

        THNOR = THNOR + Val(tot55)
        THDOB = THDOB + Val(tot56)
        THTRI = THTRI + Val(tot57)
        TTHNOR = TTHNOR + Val(tot55)
        TTHDOB = TTHDOB + Val(tot56)
        TTHTRI = TTHTRI + Val(tot57)

5235:
        ' A Combo4 ending in "T" skips this record's line and its Aguin band; its sums above are
        ' already counted.
        If fdtp65 = "T" Then GoTo 5236

        ' Ssb2 and Ssb3 are cot70, and cot70 less cot581, per unit of Dp, or zero when Dp is zero.
        If tpmensa = "22" Then
            Ssb1 = Strings.Right(Space(12) + cot70, 12)
            If Val(Dp) <> 0 Then floate = Val(cot70) / Val(Dp) Else floate = 0
            longs = 12
            NUMEROS1(longas, floate, longs)
            Ssb2 = longas
            If Val(Dp) <> 0 Then floate = (Val(cot70) - Val(cot581)) / Val(Dp) Else floate = 0
            longs = 12
            NUMEROS1(longas, floate, longs)
            Ssb3 = longas
        End If

        ' Here the years run from the record's date at 425 to its date at 6, both counted by
        ' DIANAC; at label 3720 the same steps run up to today's date.
        fechafin = re113
        fechacal = fecingre
        DIANAC(fechacal, diasnum)
        fech70 = diasnum
        fechacal = fechafin
        DIANAC(fechacal, diasnum)
        fech71 = diasnum
        ano = Int(fech71 - fech70 + 1)
        ' For a gap of 800 days, ano is 801, Ann is Int(801 / 365.25) = 2, and mes is Int(800 -
        ' 730 + 1) = 71, the days past whole years.
        Ann = Int((fech71 - fech70 + 1) / 365.25)
        mes = Int(fech71 - fech70 - Int(Ann * 365.25) + 1)
        anos = Ann
        ' Bands for 0 to 5 years give 0, 12, 14, 16, 18 and 20; each later five-year band adds 2,
        ' from 22 for 6-10 up to 40 for 51-55. Any other anos leaves Aguin from the previous line.
        If anos = 0 Then Aguin = 0
        If anos = 1 Then Aguin = 12
        If anos = 2 Then Aguin = 14
        If anos = 3 Then Aguin = 16
        If anos = 4 Then Aguin = 18
        If anos = 5 Then Aguin = 20
        If anos >= 6 And anos <= 10 Then Aguin = 22
        If anos >= 11 And anos <= 15 Then Aguin = 24
        If anos >= 16 And anos <= 20 Then Aguin = 26
        If anos >= 21 And anos <= 25 Then Aguin = 28
        If anos >= 26 And anos <= 30 Then Aguin = 30
        If anos >= 31 And anos <= 35 Then Aguin = 32
        If anos >= 36 And anos <= 40 Then Aguin = 34
        If anos >= 41 And anos <= 45 Then Aguin = 36
        If anos >= 46 And anos <= 50 Then Aguin = 38
        If anos >= 51 And anos <= 55 Then Aguin = 40

52352:
        ' The counted path goes through label 4000, which returns to label 5238 or stops at label
        ' 55.
        If pata = 1 Or pata = 3 Then GoTo 52351
5237:
        des = des + 1
        si2 = 2
        GoTo 4000
5238:
        GoTo 5236
52351:
        List1.Items.Add(dec30saa + "     " + dec30sab + "     " + re113 + "    " + fecha22 + " " + Strings.Right("    " + Str(Aguin), 4) + Space(11) + Ssb1 + Ssb2 + Ssb3 + blancos)
5236:
        ' ANT and hexant keep the key and name just handled so the next record can tell whether
        ' the group changes.
        ProgressBar1.Value = R
        ANT = nodepa
        hexant = hexta
        totald3 = totald3 + 1
        R = R + 1
        GoTo 5200

18000:
        ' Every per-group sum is formatted at width 12 with NUMEROS, except T4 and NOVIT4, which
        ' use NUMEROS1; each result comes back through longas.
        floate = D1
        longs = 12
        NUMEROS(longas, floate, longs)
        subD1 = longas
        floate = D2
        longs = 12
        NUMEROS(longas, floate, longs)
        subD2 = longas
        floate = D3
        longs = 12
        NUMEROS(longas, floate, longs)
        subD3 = longas
        floate = D4
        longs = 12
        NUMEROS(longas, floate, longs)
        subD4 = longas
        floate = T1
        longs = 12
        NUMEROS(longas, floate, longs)
        subT1 = longas
        floate = T2
        longs = 12
        NUMEROS(longas, floate, longs)
        subT2 = longas
        floate = T3
        longs = 12
        NUMEROS(longas, floate, longs)
        subT3 = longas
        floate = T4
        longs = 12
        NUMEROS1(longas, floate, longs)
        subT4 = longas
        floate = NOVIT4
        longs = 12
        NUMEROS1(longas, floate, longs)
        subNovit = longas
        floate = T5
        longs = 12
        NUMEROS(longas, floate, longs)
        subT5 = longas
        floate = T6
        longs = 12
        NUMEROS(longas, floate, longs)
        subT6 = longas
        floate = T7
        longs = 12
        NUMEROS(longas, floate, longs)
        subT7 = longas
        floate = T8
        longs = 12
        NUMEROS(longas, floate, longs)
        subT8 = longas
        floate = T9
        longs = 12
        NUMEROS(longas, floate, longs)
        subT9 = longas
        floate = T10
        longs = 12
        NUMEROS(longas, floate, longs)
        subT10 = longas
        floate = T11
        longs = 12
        NUMEROS(longas, floate, longs)
        subT11 = longas
        floate = T12
        longs = 12
        NUMEROS(longas, floate, longs)
        subT12 = longas
        floate = T13
        longs = 12
        NUMEROS(longas, floate, longs)
        subT13 = longas
        floate = T14
        longs = 12
        NUMEROS(longas, floate, longs)
        subT14 = longas
        floate = T15
        longs = 12
        NUMEROS(longas, floate, longs)
        subT15 = longas
        floate = T16
        longs = 12
        NUMEROS(longas, floate, longs)
        subT16 = longas
        floate = T17
        longs = 12
        NUMEROS(longas, floate, longs)
        subT17 = longas
        floate = T18
        longs = 12
        NUMEROS(longas, floate, longs)
        subT18 = longas
        floate = T19
        longs = 12
        NUMEROS(longas, floate, longs)
        subT19 = longas
        floate = T20
        longs = 12
        NUMEROS(longas, floate, longs)
        subT20 = longas
        floate = T21
        longs = 12
        NUMEROS(longas, floate, longs)
        subT21 = longas
        floate = T22
        longs = 12
        NUMEROS(longas, floate, longs)
        subT22 = longas
        floate = T23
        longs = 12
        NUMEROS(longas, floate, longs)
        subT23 = longas
        floate = T24
        longs = 12
        NUMEROS(longas, floate, longs)
        subT24 = longas
        floate = T25
        longs = 12
        NUMEROS(longas, floate, longs)
        subT25 = longas
        floate = T26
        longs = 12
        NUMEROS(longas, floate, longs)
        subT26 = longas
        floate = T27
        longs = 12
        NUMEROS(longas, floate, longs)
        subT27 = longas
        floate = T28
        longs = 12
        NUMEROS(longas, floate, longs)
        subT28 = longas
        floate = T29
        longs = 12
        NUMEROS(longas, floate, longs)
        subT29 = longas
        floate = T30
        longs = 12
        NUMEROS(longas, floate, longs)
        subT30 = longas
        floate = T31
        longs = 12
        NUMEROS(longas, floate, longs)
        subT31 = longas
        floate = T32
        longs = 12
        NUMEROS(longas, floate, longs)
        subT32 = longas
        floate = T33
        longs = 12
        NUMEROS(longas, floate, longs)
        subT33 = longas
        floate = T34
        longs = 12
        NUMEROS(longas, floate, longs)
        subT34 = longas
        floate = T35
        longs = 12
        NUMEROS(longas, floate, longs)
        subT35 = longas
        floate = T36
        longs = 12
        NUMEROS(longas, floate, longs)
        subT36 = longas
        floate = T37
        longs = 12
        NUMEROS(longas, floate, longs)
        subT37 = longas
        floate = T38
        longs = 12
        NUMEROS(longas, floate, longs)
        subT38 = longas
        floate = T39
        longs = 12
        NUMEROS(longas, floate, longs)
        subT39 = longas
        floate = T40
        longs = 12
        NUMEROS(longas, floate, longs)
        subT40 = longas
        floate = T41
        longs = 12
        NUMEROS(longas, floate, longs)
        subT41 = longas
        floate = T42
        longs = 12
        NUMEROS(longas, floate, longs)
        subT42 = longas
        floate = T43
        longs = 12
        NUMEROS(longas, floate, longs)
        subT43 = longas
        floate = T44
        longs = 12
        NUMEROS(longas, floate, longs)
        subT44 = longas
        floate = T45
        longs = 12
        NUMEROS(longas, floate, longs)
        subT45 = longas
        floate = T46
        longs = 12
        NUMEROS(longas, floate, longs)
        subT46 = longas
        floate = T47
        longs = 12
        NUMEROS(longas, floate, longs)
        subT47 = longas
        floate = T48
        longs = 12
        NUMEROS(longas, floate, longs)
        subT48 = longas
        floate = T49
        longs = 12
        NUMEROS(longas, floate, longs)
        subT49 = longas
        floate = THNOR
        longs = 12
        NUMEROS(longas, floate, longs)
        subHnor = longas
        floate = THDOB
        longs = 12
        NUMEROS(longas, floate, longs)
        subHdob = longas
        floate = THTRI
        longs = 12
        NUMEROS(longas, floate, longs)
        subHtri = longas
        ' Ssb1 is the formatted cot70 subtotal, and Ssb2 and Ssb3 are the per-Dp sums gathered at
        ' label 9590.
        If tpmensa = "22" Then
            Ssb1 = subT18
            floate = noprotitu
            longs = 12
            NUMEROS1(longas, floate, longs)
            Ssb2 = longas
            floate = noprodorti
            longs = 12
            NUMEROS1(longas, floate, longs)
            Ssb3 = longas
        End If

180012:
        ' A group whose three figures are all zero prints nothing, but its sums are still cleared.
        If Val(Ssb1) = 0 And Val(Ssb2) = 0 And Val(Ssb3) = 0 Then GoTo 18003
        GoTo 18002
18004:
        des = des + 1
        si2 = 4
        GoTo 4000
18005:
        GoTo 18003
18002:
        ' When the counted subtotal pushes des past vin, label 55 steps R back by one and clears
        ' s.
        If pata = 1 Or pata = 3 Then GoTo 180021
18006:
        des = des + 1
        si2 = 6
        GoTo 4000
18007:
        GoTo 18003
180021:
        List1.Items.Add("     SUB-TOTAL " + Space(31) + Ssb1 + Ssb2 + Ssb3)
18003:
        ' Clears the per-group sums, rest and the group's per-Dp sums; the doubled grand sums and
        ' tga carry on.
        noprotitu = 0
        noprodorti = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0
        T10 = 0
        D1 = 0
        D2 = 0
        D3 = 0
        D4 = 0
        rest = 0
        NOVIT4 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T16 = 0
        T17 = 0
        T18 = 0
        T19 = 0
        T20 = 0
        T21 = 0
        T22 = 0
        T23 = 0
        T24 = 0
        T25 = 0
        T26 = 0
        T27 = 0
        T28 = 0
        T29 = 0
        T30 = 0
        T31 = 0
        T32 = 0
        T33 = 0
        T34 = 0
        T35 = 0
        T36 = 0
        T37 = 0
        T38 = 0
        T39 = 0
        T40 = 0
        T41 = 0
        T42 = 0
        T43 = 0
        T44 = 0
        T45 = 0
        T46 = 0
        T47 = 0
        T48 = 0
        T49 = 0
        THNOR = 0
        THDOB = 0
        THTRI = 0

        ' retTotal 1, the end of data, goes on to the last MSTNOM pass and the grand total;
        ' retTotal 2, a key change, goes to the lookup for the new key.
        If retTotal = 1 Then GoTo 5204
        If retTotal = 2 Then GoTo 5211

18500:
        ' The same formatting as label 18000, applied to the grand sums, with tga standing in for
        ' TT17.
        floate = DD1
        longs = 12
        NUMEROS(longas, floate, longs)
        totD1 = longas
        floate = DD2
        longs = 12
        NUMEROS(longas, floate, longs)
        totD2 = longas
        floate = DD3
        longs = 12
        NUMEROS(longas, floate, longs)
        totD3 = longas
        floate = DD4
        longs = 12
        NUMEROS(longas, floate, longs)
        totD4 = longas
        floate = TT1
        longs = 12
        NUMEROS(longas, floate, longs)
        totT1 = longas
        floate = TT2
        longs = 12
        NUMEROS(longas, floate, longs)
        totT2 = longas
        floate = TT3
        longs = 12
        NUMEROS(longas, floate, longs)
        totT3 = longas
        floate = TT4
        longs = 12
        NUMEROS1(longas, floate, longs)
        totT4 = longas
        floate = NOVITT4
        longs = 12
        NUMEROS1(longas, floate, longs)
        totNovit = longas
        floate = TT5
        longs = 12
        NUMEROS(longas, floate, longs)
        totT5 = longas
        floate = TT6
        longs = 12
        NUMEROS(longas, floate, longs)
        totT6 = longas
        floate = TT7
        longs = 12
        NUMEROS(longas, floate, longs)
        totT7 = longas
        floate = TT8
        longs = 12
        NUMEROS(longas, floate, longs)
        totT8 = longas
        floate = TT9
        longs = 12
        NUMEROS(longas, floate, longs)
        totT9 = longas
        floate = TT10
        longs = 12
        NUMEROS(longas, floate, longs)
        totT10 = longas
        floate = TT11
        longs = 12
        NUMEROS(longas, floate, longs)
        totT11 = longas
        floate = TT12
        longs = 12
        NUMEROS(longas, floate, longs)
        totT12 = longas
        floate = TT13
        longs = 12
        NUMEROS(longas, floate, longs)
        totT13 = longas
        floate = TT14
        longs = 12
        NUMEROS(longas, floate, longs)
        totT14 = longas
        floate = TT15
        longs = 12
        NUMEROS(longas, floate, longs)
        totT15 = longas
        floate = TT16
        longs = 12
        NUMEROS(longas, floate, longs)
        totT16 = longas
        floate = tga
        longs = 12
        NUMEROS(longas, floate, longs)
        totT17 = longas
        floate = TT18
        longs = 12
        NUMEROS(longas, floate, longs)
        totT18 = longas
        floate = TT19
        longs = 12
        NUMEROS(longas, floate, longs)
        totT19 = longas
        floate = TT20
        longs = 12
        NUMEROS(longas, floate, longs)
        totT20 = longas
        floate = TT21
        longs = 12
        NUMEROS(longas, floate, longs)
        totT21 = longas
        floate = TT22
        longs = 12
        NUMEROS(longas, floate, longs)
        totT22 = longas
        floate = TT23
        longs = 12
        NUMEROS(longas, floate, longs)
        totT23 = longas
        floate = TT24
        longs = 12
        NUMEROS(longas, floate, longs)
        totT24 = longas
        floate = TT25
        longs = 12
        NUMEROS(longas, floate, longs)
        totT25 = longas
        floate = TT26
        longs = 12
        NUMEROS(longas, floate, longs)
        totT26 = longas
        floate = TT27
        longs = 12
        NUMEROS(longas, floate, longs)
        totT27 = longas
        floate = TT28
        longs = 12
        NUMEROS(longas, floate, longs)
        totT28 = longas
        floate = TT29
        longs = 12
        NUMEROS(longas, floate, longs)
        totT29 = longas
        floate = TT30
        longs = 12
        NUMEROS(longas, floate, longs)
        totT30 = longas
        floate = TT31
        longs = 12
        NUMEROS(longas, floate, longs)
        totT31 = longas
        floate = TT32
        longs = 12
        NUMEROS(longas, floate, longs)
        totT32 = longas
        floate = TT33
        longs = 12
        NUMEROS(longas, floate, longs)
        totT33 = longas
        floate = TT34
        longs = 12
        NUMEROS(longas, floate, longs)
        totT34 = longas
        floate = TT35
        longs = 12
        NUMEROS(longas, floate, longs)
        totT35 = longas
        floate = TT36
        longs = 12
        NUMEROS(longas, floate, longs)
        totT36 = longas
        floate = TT37
        longs = 12
        NUMEROS(longas, floate, longs)
        totT37 = longas
        floate = TT38
        longs = 12
        NUMEROS(longas, floate, longs)
        totT38 = longas
        floate = TT39
        longs = 12
        NUMEROS(longas, floate, longs)
        totT39 = longas
        floate = TT40
        longs = 12
        NUMEROS(longas, floate, longs)
        totT40 = longas
        floate = TT41
        longs = 12
        NUMEROS(longas, floate, longs)
        totT41 = longas
        floate = TT42
        longs = 12
        NUMEROS(longas, floate, longs)
        totT42 = longas
        floate = TT43
        longs = 12
        NUMEROS(longas, floate, longs)
        totT43 = longas
        floate = TT44
        longs = 12
        NUMEROS(longas, floate, longs)
        totT44 = longas
        floate = TT45
        longs = 12
        NUMEROS(longas, floate, longs)
        totT45 = longas
        floate = TT46
        longs = 12
        NUMEROS(longas, floate, longs)
        totT46 = longas
        floate = TT47
        longs = 12
        NUMEROS(longas, floate, longs)
        totT47 = longas
        floate = TT48
        longs = 12
        NUMEROS(longas, floate, longs)
        totT48 = longas
        floate = TT49
        longs = 12
        NUMEROS(longas, floate, longs)
        totT49 = longas
        floate = TTHNOR
        longs = 12
        NUMEROS(longas, floate, longs)
        totHnor = longas
        floate = TTHDOB
        longs = 12
        NUMEROS(longas, floate, longs)
        totHdob = longas
        floate = TTHTRI
        longs = 12
        NUMEROS(longas, floate, longs)
        totHtri = longas
        ' noimpormayor and nblan are the grand counterparts of noprotitu and noprodorti.
        If tpmensa = "22" Then
            Ssb1 = totT18
            floate = noimpormayor
            longs = 12
            NUMEROS1(longas, floate, longs)
            Ssb2 = longas
            floate = nblan
            longs = 12
            NUMEROS1(longas, floate, longs)
            Ssb3 = longas
        End If

18503:
        If Val(Ssb1) = 0 And Val(Ssb2) = 0 And Val(Ssb3) = 0 Then GoTo 18502
        ' A listed total is preceded by a blank line; a counted one either passes on through
        ' labels 18008-18010 or stops at label 55.
        If pata = 1 Or pata = 3 Then GoTo 18501
        des = des + 1
        si2 = 7
        GoTo 4000
18008:
18009:
18010:
        GoTo 18502
18501:
        List1.Items.Add(Space(80))
        floate = totald1
        longs = 12
        NUMEROS(longas, floate, longs)
        cot1_1t = longas
        List1.Items.Add("     TOTAL " + Space(35) + Ssb1 + Ssb2 + Ssb3)
18502:
        GoTo 5203

19000:
        dlpto = 1
        GoTo 20040
19001:
        cor = Val(fdtp)
        deaj = 0
19010:
        ' deaj scales De by the department's divisor: cor 5 with De 10 gives 7 / 5 * 10 = 14, and
        ' cor 10 leaves De as it is. Any other cor, including 0 from a blank fdtp, leaves deaj at
        ' zero.
        If cor = 4 Or cor = 6 Or cor = 5 Then deaj = 7 / cor * De
19020:
        If cor = 10 Then deaj = 10 / cor * De
19030:
        ' cor 13 or 15 scales to 15: De 13 with cor 13 gives 15.
        If cor = 13 Or cor = 15 Then deaj = 15 / cor * De
19040:
        GoTo 5214

20040:
        ' MSTDEP is searched from record 1 for every working record. When the department is not
        ' found, yu32 is set and fdtp is cleared.
        If dlpto > LOF(4) / 150 Then yu32 = 1 : fdtp = "" : GoTo 19001
20050:
        FileGet(4, ddn1, dlpto, True)
20070:
        ' The first MSTDEP record whose characters 4-5 equal depbus wins, and its characters
        ' 132-133 give fdtp.
        If Mid(ddn1, 4, 2) = depbus Then
        Else
            GoTo 20110
        End If
20080:
        fdtp = Mid(ddn1, 132, 2)
        yu32 = 0
        GoTo 19001
20110:
        dlpto = dlpto + 1
        GoTo 20040
4250:
        ' Both branches close all files and delete NOMAS, so a finished run leaves no extract for
        ' Combo5 "S" to reuse.
        If pata = 2 Then
            FileClose()
            Kill(La400.Text + "NOMAS" + cr + ".TXT")
            GoTo 16000
        End If
        FileClose()
        Kill(La400.Text + "NOMAS" + cr + ".TXT")
        GoTo 16000
3690:
3700:
        ' When kemp passes the end of MSTNOM, retEmp picks the return: 1 goes to label 5213 and 2
        ' to label 5202.
        If kemp > LOF(2) / 600 Then GoTo 3703
        FileGet(2, imprimo2, kemp, True)
        clave = Mid(imprimo2, 1, 4)
        clave0 = Mid(imprimo2, 1, 4)
        ' With a key in Text4, only records whose first four characters equal depant are handled,
        ' and the scan runs to the end of the file.
        If Trim(Text4.Text) = "" Then
        Else
            If clave = depant Then GoTo 3720
            GoTo 3702
        End If
3710:
        ' With Text4 blank, the per-group lookup ends at the first key above depant without
        ' advancing kemp, so that record is read again for the next group. Keys below depant are
        ' still handled unless their fifth character is "I"; during the final pass with retEmp 2
        ' nothing ends the scan early.
        If retEmp = 1 And clave > depant Then GoTo 5213
        If clave <> depant And Mid(imprimo2, 5, 1) = "I" Then GoTo 3702
3720:
        If clave = depant Then noexis = 0
        ' The name is characters 6-27 plus 127-141 with each "$" turned into a space.
        nomie1 = Mid(imprimo2, 6, 22) + Mid(imprimo2, 127, 15)
        For ex = 1 To Len(nomie1)
            If Mid(nomie1, ex, 1) = "$" Then Mid(nomie1, ex, 1) = " "
        Next
        hexta = nomie1
        ' These dates are replaced at label 5212 when the NOMAS record has its own nonzero ones.
        re1777 = Mid(imprimo2, 73, 6)
        re17771 = Mid(imprimo2, 117, 6)
        const1 = Val(Mid(imprimo2, 157, 2))
        const2 = Val(Mid(imprimo2, 159, 2))
        ' sd is hours plus minutes over 60, capped at 8: 7 and 30 give 7.5, while 8 and 30 give 8.
        sd = const1 + const2 / 60
        If sd > 8 Then sd = 8
        dac = Mid(imprimo2, 1, 4)
        fecingre = Mid(imprimo2, 73, 6)
        EndDate = Mid(imprimo2, 278, 6)
        ' DateString is month-day-year with a four-digit year, so this builds today's date as
        ' DDMMYY.
        fechafin = Mid(DateString, 4, 2) + Mid(DateString, 1, 2) + Strings.Right(DateString, 2)
        fechacal = fecingre
        DIANAC(fechacal, diasnum)
        fech70 = diasnum
        fechacal = fechafin
        DIANAC(fechacal, diasnum)
        fech71 = diasnum
        ano = Int(fech71 - fech70 + 1)
        Ann = Int((fech71 - fech70 + 1) / 365.25)
        mes = Int(fech71 - fech70 - Int(Ann * 365.25) + 1)
        anos = Ann
        If anos = 0 Then Aguin = 0
        If anos = 1 Then Aguin = 12
        If anos = 2 Then Aguin = 14
        If anos = 3 Then Aguin = 16
        If anos = 4 Then Aguin = 18
        If anos = 5 Then Aguin = 20
        If anos >= 6 And anos <= 10 Then Aguin = 22
        If anos >= 11 And anos <= 15 Then Aguin = 24
        If anos >= 16 And anos <= 20 Then Aguin = 26
        If anos >= 21 And anos <= 25 Then Aguin = 28
        If anos >= 26 And anos <= 30 Then Aguin = 30
        If anos >= 31 And anos <= 35 Then Aguin = 32
        If anos >= 36 And anos <= 40 Then Aguin = 34
        If anos >= 41 And anos <= 45 Then Aguin = 36
        If anos >= 46 And anos <= 50 Then Aguin = 38
        If anos >= 51 And anos <= 55 Then Aguin = 40
        ' With pata 2 only this record is handled: it is counted in des and label 3701 leaves for
        ' label 5213. Any other pata lists the line and keeps scanning.
        If Not (pata = 2) Then GoTo 3705
        des = des + 1
        si2 = 10
        GoTo 4000
3701:
        GoTo 5213
3705:
        List1.Items.Add(Mid(imprimo2, 1, 4) + " " + hexta + " " + EndDate + " " + fecingre + " " + fechafin + " " + Strings.Right("    " + Str(Ann), 4) + " " + Strings.Right("    " + Str(mes), 4) + " " + Strings.Right("    " + Str(Aguin), 4))
3702:
        kemp = kemp + 1
        GoTo 3700
3703:
        If retEmp = 1 Then GoTo 5213
        If retEmp = 2 Then GoTo 5202
4000:
        ' Once des passes vin the run stops at label 55; otherwise si2 sends control back to the
        ' step after the caller.
        If des > vin Then GoTo 55
4001:
        If si2 = 1 Then GoTo 5237
        If si2 = 2 Then GoTo 5238
        If si2 = 3 Then GoTo 18004
        If si2 = 4 Then GoTo 18005
        If si2 = 5 Then GoTo 18006
        If si2 = 6 Then GoTo 18007
        If si2 = 7 Then GoTo 18008
        If si2 = 8 Then GoTo 18009
        If si2 = 10 Then GoTo 3701
55:
        ' A subtotal or a stop during the MSTNOM scan steps R back so the increment at label 9022
        ' reads the same record again; s = 0 makes that record open a group without a subtotal,
        ' and LAVE = 1 skips its lookup. A stop on a detail line keeps R, so the next call moves
        ' to the following record.
        If si2 = 6 Then R = R - 1 : s = 0
        If si2 = 10 Then R = R - 1 : s = 0 : LAVE = 1
        If si2 = 2 Then s = 0 : LAVE = 1
15000:
        ' Unlike label 4250, this path leaves NOMAS on disk for a later call to continue from.
        FileClose()
16000:
        ProgressBar1.Visible = False

        ' Deleting duro361 ends the wait at label 1 for any other run.
        If Dir(La400.Text + "duro361" + cr + ".txt") <> "" Then Kill(La400.Text + "duro361" + cr + ".txt")
11112:
    End Sub

    ''' <summary>
    ''' Swaps the first and last pairs of a YYMMDD text back to DDMMYY and returns DIANAC's number
    ''' for it; the gaps at label 5214 are differences of two such results.
    ''' </summary>
    Private Function diasYmd(ByVal fyymmdd As String) As Double
        Dim fcal As String = Strings.Right(fyymmdd, 2) + Mid(fyymmdd, 3, 2) + Strings.Left(fyymmdd, 2)
        Dim dnum As Double
        DIANAC(fcal, dnum)
        Return dnum
    End Function
End Class
