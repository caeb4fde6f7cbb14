' Builds a worker-count and earnings summary from payroll records on disk, split into five bands,
' and shows it in List1. imprimir1 first uses marker files under La400.Text to hold off a second
' run for the same company mnemonic, checks the two date combos, and loads captions and layout
' values from small text files. It then copies the payroll records that fall in the date range and
' pass the group or department filter into the scratch file NOMAS. A second pass walks NOMAS,
' groups consecutive records that share a four-character key, and puts each key's summed amount
' into a band found by dividing by Text7 times 365. Control moves by GoTo between numbered labels,
' so the labels are jump targets and are not run in their numeric order.
Partial Friend Class duro64
    Inherits Form

    ''' <summary>
    ''' Runs as one long GoTo-driven procedure. All accumulators are locals, so every call starts
    ''' from zero. An accumulator with suffix 1 or s generally holds a sum for the current key, and
    ''' its unsuffixed twin holds the run's grand total. Suffixes 1 to 5 on sdo, vac, div and the
    ''' others mark the five bands.
    ''' </summary>
    Private Sub imprimir1()
        Dim mnemonico, fechatexto, puntaje2, espacia, INCDESP, descripcion10, FECHACORTE, fechapago, FECHASIN, lv2, depas As String
        Dim caevi, cc, bacu, ARCHIFEDIA, FE11, FE12, AAA, aaa1, DEPAS1, AVT, bmbpy, cto, estado75, yui, rone, lps As String
        Dim pli, psli, espacio34, pooll As String
        Dim deccpe, decppe, decind, decbco, dec8, dece, perfop, perva, perimss, periv, perifop, perinfo As String
        Dim depainicio, fecpaga, FE1, CADENA, Regreso, Regreso10, cuotassin, Resultado5, vacacion, prima, divino, aguinaldo, BONO, desc, pti, ptu As String
        Dim psli3, psli2, psli1, pli4, d5, de6, infonafin7, infonavit5, info5, torta, difovis, crep, dec6, dencb, dep As String
        Dim dec, decc, detres, dese, diesicho, croadret, emme, FE10, ofi, FE13, FE9, FF4, fff4, FE2, cer, fer, DEPTO, cee, fee, h3 As String
        Dim FE7, FE4, FE5, infnva, uui, Regreso1111, colum1, FE8, depas2, aru, quitardolar, dms9, direc9 As String
        Dim pep, scsal1, sccics1, stptos1, sacsal1, stpvs1, stpds1, stcotis, sientids, stpcs1, sprids, snvits, sssptus, scfids, scsals, sdisids As String
        Dim tcsal, tccics, ttptos, tacsal, ttpvs, ttpds, ttcotis2, tientid, ttpcs, tprid, tnvit, tssptu, tcfid, tcsal2, tdisid As String
        Dim cplcom, cplci, cplct, cpl, cplca As String
        Dim csdo1, cvac1, cdiv1, cdpt1, cpri1, cptu1, cbon1, cifn1, civt1, cinf1, cdfv1, cotr1, ctor1 As String
        Dim csdo2, cvac2, cdiv2, cdpt2, cpri2, cptu2, cbon2, cifn2, civt2, cinf2, cdfv2, cotr2, ctor2 As String
        Dim csdo3, cvac3, cdiv3, cdpt3, cpri3, cptu3, cbon3, cifn3, civt3, cinf3, cdfv3, cotr3, ctor3 As String
        Dim csdo4, cvac4, cdiv4, cdpt4, cpri4, cptu4, cbon4, cifn4, civt4, cinf4, cdfv4, cotr4, ctor4 As String
        Dim csdo5, cvac5, cdiv5, cdpt5, cpri5, cptu5, cbon5, cifn5, civt5, cinf5, cdfv5, cotr5, ctor5 As String
        Dim tot1, tot2, tot3, tot4, tot5 As String
        Dim espacio1 As Single
        Dim test, fecha, record, espacio12, espacio, espacio4, espacio1A, espacio2, espacio3, espacio3A As Double
        Dim linea21, linea22, linea31, linea32, linea41, linea42, linea51, linea52, colum5, partes, partesA, valor, valor1 As Double
        Dim cb, cb1, cb2, cb42, paso, paso1, paso2, paso3, validar, boca, boca2, pref, fin, brinco, cvtbb, i, nocve As Double
        Dim ps, plpl, plipl, tysz, seth, numero5, cifras1, cta, canco, departa, projecto, cvtb, yy, periodo As Double
        Dim csal1, acsal1, ccics1, tpcs1, tpvs1, tptos1, tpds1, tcotis, ientids, scsid, prids, nvits, ssptus, cfids, csals, disids As Double
        Dim csal, acsal, ccics, tpcs, tpvs, tptos, tpds, tcotis2, ientid, scsi, prid, nvit, ssptu, cfid, csal2, disid As Double
        Dim aguis, onzas, promedios, scrutis, pps, agui2, onza2, prome2, scrut2, pp2 As Double
        Dim ck, back, acku, mack, mku, mcku As Double
        Dim plcom, plci, plct, pl, plca As Double
        Dim sdo1, vac1, div1, dpt1, pri1, ptu1, bon1, ifn1, ivt1, inf1, dfv1, otr1, tor1 As Double
        Dim sdo2, vac2, div2, dpt2, pri2, ptu2, bon2, ifn2, ivt2, inf2, dfv2, otr2, tor2 As Double
        Dim sdo3, vac3, div3, dpt3, pri3, ptu3, bon3, ifn3, ivt3, inf3, dfv3, otr3, tor3 As Double
        Dim sdo4, vac4, div4, dpt4, pri4, ptu4, bon4, ifn4, ivt4, inf4, dfv4, otr4, tor4 As Double
        Dim sdo5, vac5, div5, dpt5, pri5, ptu5, bon5, ifn5, ivt5, inf5, dfv5, otr5, tor5 As Double

        ' The company mnemonic read here is appended to almost every file name below, so each
        ' company works on its own set of files.
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, mnemonico)
        FileClose(1)
        ' From here on, any runtime error jumps to label 11111 and reports the company as busy.
        ' The handler stays in force for the rest of the Sub, so later errors take that same exit
        ' and never reach labels 15000 and 16000.
        On Error GoTo 11111
        Dim erremp As New String(" "c, 5)
        erremp = "Error"
        ' Writes the five-character marker into errorred and errorred1, then swaps them, five
        ' times. If another process has either file open, the open, put, Kill or Rename raises an
        ' error, and control lands at label 11111 instead of label 1.
        For test = 1 To 5
            FileOpen(1, La400.Text & "errorred" & mnemonico & ".txt", OpenMode.Random, , , 5)
            FilePut(1, erremp, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & mnemonico & ".txt", OpenMode.Random, , , 5)
            FilePut(1, erremp, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & mnemonico & ".txt")
            Rename(La400.Text & "errorred1" & mnemonico & ".txt", La400.Text & "errorred" & mnemonico & ".txt")
        Next test
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Waits in a tight loop while duro641 exists, then creates it. The marker is deleted at
        ' label 16000 and on the date-error exits, so a second run for the same mnemonic waits
        ' here until the first one is done.
        If Dir(La400.Text & "duro641" & mnemonico & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro641" & mnemonico & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)

        fechatexto = Combo1.Text
        ' The code goes on only when FECHAS leaves fecha at zero. Any other value shows the error,
        ' selects the combo text for retyping and deletes the duro641 marker before leaving, so
        ' the wait at label 1 does not block the next try.
        FECHAS(fechatexto, fecha)
        If fecha = 0 Then GoTo 12 Else MsgBox("La fecha esta incorrecta") : Combo1.Focus() : Combo1.SelectionStart = 0 : Combo1.SelectionLength = Len(Combo1.Text) : Kill(La400.Text & "duro641" & mnemonico & ".txt") : Exit Sub
12:
        fechatexto = Combo2.Text
        FECHAS(fechatexto, fecha)
        If fecha = 0 Then GoTo 20 Else MsgBox("La fecha esta incorrecta") : Combo2.Focus() : Combo2.SelectionStart = 0 : Combo2.SelectionLength = Len(Combo2.Text) : Kill(La400.Text & "duro641" & mnemonico & ".txt") : Exit Sub
20:
        List1.Items.Clear()
        label7.Text = "" : Label8.Text = "" : Label9.Text = ""
        ' FileGet with True reads as many characters as the string already holds. These buffer
        ' lengths must therefore match the record lengths of the files they read: 600 for payroll
        ' records, 150 for department records, 72 for caption records and 325 for the company
        ' record.
        Dim ESTADO As New String(" "c, 600)
        Dim ESTADO1 As New String(" "c, 600)
        Dim letras As New String(" "c, 150)
        Dim constantes As New String(" "c, 600)
        Dim percepciones As New String(" "c, 72)
        Dim PERCEPCIONES1 As New String(" "c, 72)
        Dim descripcion As New String(" "c, 325)
30: 'este es el archivo donde viene la letra horizontal y vertical del puntaje
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, puntaje2)
        FileClose(1)
        ' record picks the output: 2 skips both the Label7 heading and the List1 rows, and any
        ' other value fills them.
        FileOpen(1, CurDir() & "\" & "RECORD1.TXT", OpenMode.Input)
        Input(1, record)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, espacio1)
        Input(1, espacio12)
        Input(1, espacio)
        Input(1, espacio4)
        Input(1, espacio1A)
        Input(1, espacio2)
        Input(1, espacio3)
        Input(1, espacio3A)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, linea21)
        Input(1, linea22)
        Input(1, linea31)
        Input(1, linea32)
        Input(1, linea41)
        Input(1, linea42)
        Input(1, linea51)
        Input(1, linea52)
        Input(1, colum5)
        Input(1, partes)
        ' partes is read as a number and then used as a count of spaces.
        espacia = Space(partes)
        Input(1, partesA)
        FileClose(1)
31:
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        ' A zero valor turns off the group filter in Text2, and label 270 goes straight to the
        ' department filter at label 300.
        Input(1, valor)
        FileClose(1)
34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, valor1)
        FileClose(1)
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, mnemonico)
        FileClose(1)
70:
        FileOpen(1, La400.Text & "DEDUCA" & mnemonico & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, PERCEPCIONES1, 1, True)
        FileClose()
        ' Six nine-character captions sit at 12-character steps in the first 72-character record,
        ' starting at columns 1, 13, 25, 37, 49 and 61.
        deccpe = Mid(PERCEPCIONES1, 1, 9)
        decppe = Mid(PERCEPCIONES1, 13, 9)
        decind = Mid(PERCEPCIONES1, 25, 9)
        decbco = Mid(PERCEPCIONES1, 37, 9)
        dec8 = Mid(PERCEPCIONES1, 49, 9)
        dece = Mid(PERCEPCIONES1, 61, 9)
        FileClose(1)
92:
        FileOpen(1, La400.Text & "PERCEA" & mnemonico & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, percepciones, 1, True)
        FileClose()
        ' Five of these PERCEA captions (perimss, perfop, perva, periv, perinfo) become row labels
        ' in the List1 table built at the end.
        perfop = Mid(percepciones, 1, 9)
        perva = Mid(percepciones, 13, 9)
        perimss = Mid(percepciones, 25, 9)
        periv = Mid(percepciones, 37, 9)
        perifop = Mid(percepciones, 49, 9)
        perinfo = Mid(percepciones, 61, 9)
        FileClose(1)
100: 'lectura del mnemonico
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, mnemonico)
        FileClose(1)
        cb = 1
        Dim grupo(100) As String
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, INCDESP)
        FileClose(1)
150:
        FileOpen(1, La400.Text & "CIA" & mnemonico & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, descripcion, 1, True)
        ' Only the first 255 of the 325 characters are kept. Three 15-character fields are cut
        ' from columns 58, 86 and 114 before descripcion10 is shortened to its first 40
        ' characters.
        descripcion10 = Strings.Left(descripcion, 255)
        FileClose(1)
155:
        FECHACORTE = Mid(descripcion10, 58, 15)
        fechapago = Mid(descripcion10, 86, 15)
        FECHASIN = Mid(descripcion10, 114, 15)
        descripcion10 = Mid(descripcion10, 1, 40)
        FileClose(1)
        lv2 = "0000000000" ' VARIABLE QUE BRINCA LA LINEA DE PAGO EN LOS DEPTOS
130:
        FileOpen(1, La400.Text & "FEDIA" & mnemonico & ".TXT", OpenMode.Input)
        Input(1, depas)
        FileClose(1)
140:
        ' Channel 2 holds the master records read by the merge at label 9840. Channel 4 holds the
        ' 150-character department records scanned at labels 2040 and 20040. Both stay open until
        ' FileClose at label 15000.
        FileOpen(2, La400.Text & "MSTNOM" & mnemonico & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & mnemonico & ".TXT", OpenMode.Random, , , 150)
        ' A key in Text4 with no department in Text3 gets department 00. That skips the department
        ' check at label 315 and, at label 1612, matches the key in every department.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
270:
        If valor = 0 Then GoTo 300
        caevi = Text2.Text
290:
        ' A group code typed in Text2 is padded to two digits, so 5 becomes 05. validar = 1 then
        ' makes the scan at label 2040 return to label 312 when it ends.
        If caevi = "" Then GoTo 300 Else caevi = Strings.Right("00" & caevi, 2)
        paso1 = 1 : validar = 1
        GoTo 2040
300:
        cc = Text3.Text & Text4.Text
312:
        ' Coming back from the group scan, cc has not been assigned yet. VB treats an unassigned
        ' String as equal to "", so only the group filter applies on that path.
        If cc = "" Then GoTo 320
313:
        boca2 = 0 : boca = 0 : paso2 = 1 : paso3 = 1
314:
        ' bacu is the department part of cc: 0512 gives 05, and a single character such as 5
        ' becomes 05.
        bacu = Strings.Left(cc, 2) : bacu = Strings.Right("00" & bacu, 2)
315:
        If bacu = "00" Then GoTo 320
316:
        ' validar = 2 makes the scan return to label 317. There, fin = 1 means no department
        ' record carries this code, and the run ends through label 15000.
        paso1 = 1 : validar = 2
        GoTo 2040
317:
        If fin = 1 Then
            fin = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        FE11 = Combo1.Text : FE12 = Combo2.Text
1390: 'este es para cuando se leen todos los empleados de los deptos.
1400:
        ' The last two characters of depas pick the source file. For example, a depas ending in 07
        ' with mnemonic ABC opens NOM07ABC.TXT.
        ARCHIFEDIA = "NOM" & Strings.Right(depas, 2) & mnemonico & ".TXT"
1460:
        FileOpen(3, La400.Text & ARCHIFEDIA, OpenMode.Random, , , 600)
        cb2 = 1 ' cb2:Variable localizador de primer ciclo para leer record de noma
        ' An empty source file shows nothing. Label 16000 then hides the bar and deletes the
        ' duro641 marker.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0 : ProgressBar1.Maximum = LOF(3) / 600 : ProgressBar1.Visible = True
1470:
        ' NOMAS is the scratch file for the second pass. Records that pass the filters are written
        ' at positions 1, 2, 3 and onward through cb1, and label 15000 deletes the file at the
        ' end.
        FileOpen(1, La400.Text & "NOMAS" & mnemonico & ".TXT", OpenMode.Random, , , 600)
        cb42 = 1 : pref = 0 : paso3 = 1 : paso2 = 1 : cb1 = 1
1480:
        AAA = "######.##"
        aaa1 = "#####.##"
1490:
        ' Reorders six-digit ddmmyy text to yymmdd so that plain string comparison follows date
        ' order. For example, 150324 becomes 240315. The combo text must be exactly six digits for
        ' the reordered keys to compare as dates.
        FE11 = Strings.Right(FE11, 2) & Mid(FE11, 3, 2) & Strings.Left(FE11, 2)
        FE12 = Strings.Right(FE12, 2) & Mid(FE12, 3, 2) & Strings.Left(FE12, 2)
1500:
        ' After the last source record, cb1 is reset to 1 so the second pass reads NOMAS from its
        ' first record.
        If cb2 > LOF(3) / 600 Then cb1 = 1 : GoTo 9000
1510:
        FileGet(3, constantes, cb2, True)
1540:
        ' DEPAS1 joins the two-character department code at column 191 with the four-character key
        ' at column 1. Department 05 and key 1234 give 051234, which the filters compare with cc.
        DEPAS1 = Mid(constantes, 191, 2) & Mid(constantes, 1, 4)
1550:
        AVT = Mid(constantes, 12, 6)
1570:
        ' AVT is the record date from columns 12 to 17, reordered to yymmdd in the same way as
        ' FE11 and FE12, so the range tests below compare like with like.
        AVT = Strings.Right(AVT, 2) & Mid(AVT, 3, 2) & Mid(AVT, 1, 2)
1580:
        ' Control goes to label 1720, which maps the two-digit month in AVT to a day count in cto,
        ' and comes back at label 1581.
        GoTo 1720
1581:
        cvtbb = Val(Strings.Left(AVT, 2))
1590:
        If brinco < 0 Then bmbpy = Mid(AVT, 3, 2) : bmbpy = Val(bmbpy) : bmbpy = bmbpy + 1 : bmbpy = Str(CDbl(bmbpy)) : bmbpy = Strings.Right("00" & Strings.Right(bmbpy, Len(bmbpy) - 1), 2) : Mid(AVT, 3, 2) = bmbpy
1600:
        ' Filter order: a group code beats the department box. With no group, an empty cc keeps
        ' every record in the date range. Department 00 compares only the key part, and any other
        ' cc must be a prefix of DEPAS1.
        If caevi = "" Then Else GoTo 1640
1610:
        If cc = "" Then GoTo 1630
1611:
        If bacu = "00" Then Else GoTo 1620
1612:
        ' Compares DEPAS1 from column 3 with cc minus its first two characters. Department 00 with
        ' key 12 therefore keeps every in-range record whose key starts with 12, whatever its
        ' department.
        If AVT >= FE11 And AVT <= FE12 And Mid(DEPAS1, 3, Len(cc) - 2) = Strings.Right(cc, Len(cc) - 2) Then GoTo 1680
        GoTo 1700
1620:
        ' cc must match the start of DEPAS1. 05 keeps all of department 05, and 0512 keeps
        ' department 05 keys that start with 12.
        If AVT >= FE11 And AVT <= FE12 And Mid(DEPAS1, 1, Len(cc)) = cc Then GoTo 1680
        GoTo 1700
1630:
        If AVT >= FE11 And AVT <= FE12 Then GoTo 1680
        GoTo 1700
1640:
        ' grupo holds the department codes collected at label 2090 in slots 1 to cb - 1. When that
        ' scan found none, cb is still 1, the loop body never runs, and no record passes.
        For i = 1 To cb - 1
1650:
            If AVT >= FE11 And AVT <= FE12 And Mid(DEPAS1, 1, 2) = grupo(i) Then GoTo 1680
1660:
        Next i
1670:
        GoTo 1700
1680:
        ESTADO = constantes
        ' nocve counts every record that passes the filters. That includes records with a 9 in
        ' column 500, which are then skipped and not copied to NOMAS.
        nocve = nocve + 1
        If Mid(constantes, 500, 1) = "9" Then GoTo 1700
1690:
        ' FilePut takes an Integer record number, hence CInt on the Double counter.
        FilePut(1, ESTADO, CInt(cb1), True) : cb1 = cb1 + 1
1700:
        ProgressBar1.Value = cb2
        cb2 = cb2 + 1
        GoTo 1500
1720:
        cto = Mid(AVT, 3, 2)
1730:
        ' February always counts 28 days here. A month outside 01 to 12 leaves cto holding the
        ' two-character text.
        If cto = "01" Then cto = 31
1740:
        If cto = "02" Then cto = 28
1750:
        If cto = "03" Then cto = 31
1760:
        If cto = "04" Then cto = 30
1770:
        If cto = "05" Then cto = 31
1780:
        If cto = "06" Then cto = 30
1790:
        If cto = "07" Then cto = 31
1800:
        If cto = "08" Then cto = 31
1810:
        If cto = "09" Then cto = 30
1820:
        If cto = "10" Then cto = 31
1830:
        If cto = "11" Then cto = 30
1840:
        If cto = "12" Then cto = 31
1850:
        GoTo 1581
        '                ***********************************************
        '                * ESTE ES PARA VALIDAR SI UN DEPTO. SI EXISTE *
        '                ***********************************************
2040:
        ' Linear scan of the department records. Running past the last one sets fin = 1, and label
        ' 2111 returns to the caller chosen by validar.
        If paso1 > LOF(4) / 150 Then fin = 1 : GoTo 2111
2050:
        FileGet(4, letras, paso1, True)
2060:
        ' On the group path bacu has not been assigned, so it equals "". That path tests column 6
        ' against the group code instead of column 4 against the department code.
        If bacu = "" Then GoTo 2090
2070:
        If Mid(letras, 4, 2) = bacu Then Else GoTo 2110
2080:
        estado75 = Mid(letras, 12, 40) : GoTo 2100
2090:
        ' A match appends the code from column 4 to grupo and the scan goes on, so every
        ' department with this group code is collected. estado75 and yui end up holding the values
        ' from the last match.
        If Mid(letras, 6, 2) = caevi Then
            yui = Mid(letras, 132, 2)
            grupo(cb) = Mid(letras, 4, 2) : estado75 = Mid(letras, 82, 10) & Mid(letras, 134, 17)
            cb = cb + 1 : GoTo 2110
        Else
            GoTo 2110
        End If
2100:
        ' On a department match the scan stops at once. estado75 keeps the 40 characters from
        ' column 12 for the Label7 heading, and yui keeps the two characters from column 132.
        yui = Mid(letras, 132, 2) : fin = 0 : GoTo 2111
2110:
        paso1 = paso1 + 1
        GoTo 2040
2111:
        If validar = 1 Then GoTo 312
        If validar = 2 Then GoTo 317
9000:
        If record = 1 Then Else GoTo 5
5:
9020:
        ps = 1 : pli = Space(2) : psli = Space(1) : espacio34 = Space(3) : pooll = "##.##" : plpl = 1 : plipl = 1 : paso2 = 1
        If record = 2 Then GoTo 9421
9380:
        ' The heading turns the yymmdd keys back into dd/mm/yy, so 240315 shows as 15/03/24.
        label7.Text = "PERCEPCIONES " & estado75 & " DEL " & Strings.Right(FE11, 2) & "/" & Mid(FE11, 3, 2) & "/" & Strings.Left(FE11, 2) & " A " & Strings.Right(FE12, 2) & "/" & Mid(FE12, 3, 2) & "/" & Strings.Left(FE12, 2)
9421:
        ' No record passed the filters. All files are closed and control goes to label 16000 with
        ' List1 left empty.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0 : ProgressBar1.Maximum = LOF(1) / 600 : ProgressBar1.Visible = True
        GoTo 9450
9030:
        If record = 1 Then GoTo 9031
9031:
        GoTo 9982
9450:
        ' After the last NOMAS record, paso = 1 makes label 9700 band the final key's sums. It
        ' then returns through label 9452 to format the grand totals and fill the rows.
        If cb1 > LOF(1) / 600 Then Else GoTo 9460
9451:
        paso = 1 : GoTo 9700
9452:
        GoTo 9970
9453:
        GoTo 15000
9460:
        FileGet(1, ESTADO, cb1, True)
        ' Only consecutive records with the same four-character key are summed together, so the
        ' source file must keep each key's records next to each other. A key change sets paso = 2
        ' so label 9700 bands the previous key before this record is handled at label 9525.
        If boca2 = 0 Then GoTo 9525
9500:
        If Mid(ESTADO, 1, 4) = depas2 Then GoTo 9525
        boca = 1 : paso = 2
        GoTo 9700
9525:
        ' tysz is the amount in columns 18 to 25, and aru is the department code at column 191.
        ' Label 19000 looks up that department's period code before the other fields are read.
        tysz = Val(Mid(ESTADO, 18, 8)) : aru = Mid(ESTADO, 191, 2) : GoTo 19000
9526:
        depainicio = Mid(ESTADO, 1, 4)
540:
        fecpaga = Mid(ESTADO, 6, 6)
        FE1 = Mid(ESTADO, 12, 6)
580:
        CADENA = Mid(ESTADO, 197, 8)
        cto = Mid(ESTADO, 205, 8)
590: 'sueldo
        Regreso = Mid(ESTADO, 18, 8)
        Regreso10 = Mid(ESTADO, 26, 8)
        cuotassin = Mid(ESTADO, 481, 8)
        numero5 = seth
        cifras1 = 8
        ' The text just read from column 18 is replaced by seth, formatted by NUMEROS1 with
        ' cifras1 = 8.
        Call NUMEROS1(Resultado5, numero5, cifras1)
        Regreso = Resultado5
595: 'vacaciones
        vacacion = Mid(ESTADO, 36, 11)
        prima = Mid(ESTADO, 48, 11)
        divino = Mid(ESTADO, 60, 11)
        aguinaldo = Mid(ESTADO, 489, 2)
600:
        BONO = Mid(ESTADO, 72, 11)
        desc = Mid(ESTADO, 156, 11)
605:
        pti = Mid(ESTADO, 108, 11)
        ptu = Mid(ESTADO, 96, 11)
        ' Fields prefixed with espacio34 carry three leading spaces. Val skips blanks, so the sums
        ' below see only the eight characters read.
        psli3 = espacio34 & Mid(ESTADO, 501, 8)
        psli2 = espacio34 & Mid(ESTADO, 509, 8)
        psli1 = espacio34 & Mid(ESTADO, 517, 8)
        pli4 = espacio34 & Mid(ESTADO, 525, 8)
        d5 = espacio34 & Mid(ESTADO, 533, 8)
        de6 = espacio34 & Mid(ESTADO, 541, 8)
610:
        infonafin7 = Mid(ESTADO, 222, 11)
        infonavit5 = Mid(ESTADO, 234, 11)
        info5 = Mid(ESTADO, 246, 11)
        torta = Mid(ESTADO, 438, 11)
615:
        difovis = Mid(ESTADO, 258, 11)
        crep = Mid(ESTADO, 270, 11)
        dec6 = espacio34 & Mid(ESTADO, 281, 8)
        dencb = espacio34 & "     .00"
        dep = Mid(ESTADO, 180, 11)
620:
        dec = espacio34 & Mid(ESTADO, 289, 8)
        decc = espacio34 & Mid(ESTADO, 345, 8)
        detres = espacio34 & Mid(ESTADO, 353, 8)
        dese = espacio34 & Mid(ESTADO, 361, 8)
        diesicho = espacio34 & Mid(ESTADO, 449, 8)
625:
        croadret = Mid(ESTADO, 270, 11)
        emme = Mid(ESTADO, 84, 11)
        FE10 = Mid(ESTADO, 84, 11)
        ' When INCDESP is anything but S, the amount at column 84 is dropped from FE10 and emme.
        ' It then never reaches tcotis and tcotis2 at labels 9640 and 9650.
        If INCDESP <> "S" Then FE10 = "       0.00" : emme = "       0.00" : ofi = Mid(ESTADO, 84, 11)
        FE13 = espacio34 & Mid(ESTADO, 417, 8)
        FE9 = espacio34 & Mid(ESTADO, 337, 8)
630:
        FF4 = Mid(ESTADO, 120, 11)
        fff4 = Mid(ESTADO, 144, 11)
        FE2 = espacio34 & Mid(ESTADO, 409, 8)
631:
        cer = espacio34 & Mid(ESTADO, 457, 8)
        fer = espacio34 & Mid(ESTADO, 465, 8)
        DEPTO = Mid(ESTADO, 191, 2)
        cee = Mid(ESTADO, 297, 8)
        fee = Mid(ESTADO, 305, 8)
        ' h3 is the sum of three 11-character amounts at columns 374, 386 and 398. It is formatted
        ' by NUMEROS with 11 digits and then added again into Regreso1111 and csals.
        numero5 = Val(Mid(ESTADO, 374, 11)) + Val(Mid(ESTADO, 386, 11)) + Val(Mid(ESTADO, 398, 11))
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        h3 = Resultado5
        FE7 = Mid(ESTADO, 313, 8)
        FE4 = Mid(ESTADO, 321, 8)
        FE5 = Mid(ESTADO, 329, 8)
640:
        infnva = Mid(ESTADO, 131, 12)
        uui = Mid(ESTADO, 168, 11)
645:
        ' Regreso1111 adds sixteen amounts: FF4, dep, infonafin7, infonavit5, vacacion, info5,
        ' torta, difovis, divino, prima, ptu, BONO, the three psli fields and h3. Its running sum
        ' tpds1 decides the band at label 9720.
        numero5 = Val(FF4) + Val(dep) + Val(infonafin7) + Val(infonavit5) + Val(vacacion) + Val(info5) + Val(torta) + Val(difovis) + Val(divino) + Val(prima) + Val(ptu) + Val(BONO) + Val(psli3) + Val(psli2) + Val(psli1) + Val(h3)
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        Regreso1111 = Resultado5
        colum1 = Mid(ESTADO, 213, 8)
        ' When colum1 is zero, the division is skipped and cta keeps its value from the previous
        ' record. Otherwise, Regreso 0, prima 300 and colum1 3 give cta = 100.
        If Val(colum1) = 0 Then GoTo 9590
9582:
        If Val(Regreso) = 0 And Val(prima) > 0 Then
            cta = Val(prima) / Val(colum1)
        Else
            cta = 0
        End If
9590:
        ' canco sums Regreso plus cta for the current key and is cleared at label 9750.
        canco = canco + Val(Regreso) + cta
        numero5 = Val(Regreso) + cta
        cifras1 = 8
        Call NUMEROS1(Resultado5, numero5, cifras1)
        Regreso = Resultado5
9610:
        ' MSTNOM is looked up only for the first record and after a key change (boca = 1). Later
        ' records of the same key go straight to the sums.
        If boca2 = 0 Or boca = 1 Then GoTo 9840
9615:
9620:
9635:
9640:
        ' These per-key sums are what label 9700 places in a band. The block under label 9650
        ' keeps the matching grand totals for the whole run.
        csal1 = csal1 + Val(FF4)
        acsal1 = acsal1 + Val(dep)
        ccics1 = ccics1 + Val(vacacion)
        tpcs1 = tpcs1 + Val(BONO)
        tpvs1 = tpvs1 + Val(prima)
        tptos1 = tptos1 + Val(divino)
        tpds1 = tpds1 + Val(Regreso1111)
        tcotis = tcotis + Val(FE10) + Val(crep)
        ientids = ientids + Val(ptu)
        scsid = scsid + Val(lps)
        prids = prids + Val(infonafin7)
        nvits = nvits + Val(infonavit5)
        ssptus = ssptus + Val(info5)
        cfids = cfids + Val(difovis)
        csals = csals + Val(h3)
        disids = disids + Val(torta)
9650:
        csal = csal + Val(FF4)
        acsal = acsal + Val(dep)
        ccics = ccics + Val(vacacion)
        tpcs = tpcs + Val(BONO)
        tpvs = tpvs + Val(prima)
        tptos = tptos + Val(divino)
        tpds = tpds + Val(Regreso1111)
        tcotis2 = tcotis2 + Val(FE10) + Val(crep)
        ientid = ientid + Val(ptu)
        scsi = scsi + Val(lps)
        prid = prid + Val(infonafin7)
        nvit = nvit + Val(infonavit5)
        ssptu = ssptu + Val(info5)
        cfid = cfid + Val(difovis)
        csal2 = csal2 + Val(h3)
        disid = disid + Val(torta)
9670:
        FE8 = Mid(ESTADO, 1, 2)
        ' depas2 remembers this key for the comparison at label 9500. boca2 = 1 marks that at
        ' least one record has been summed.
        depas2 = Mid(ESTADO, 1, 4) : boca2 = 1 : pref = 1 : departa = 0
9680:
        boca2 = 1
9690:
        ProgressBar1.Value = cb1
        cb1 = cb1 + 1
        GoTo 9450
9700:
        numero5 = canco
        cifras1 = 7
        Call NUMEROS1(Resultado5, numero5, cifras1)
        pep = Resultado5
        numero5 = csal1
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        scsal1 = Resultado5
        numero5 = ccics1
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        sccics1 = Resultado5
        numero5 = tptos1
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        stptos1 = Resultado5
        numero5 = acsal1
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        sacsal1 = Resultado5
        numero5 = tpvs1
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        stpvs1 = Resultado5
        numero5 = tpds1
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        stpds1 = Resultado5
        numero5 = tcotis
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        stcotis = Resultado5
        numero5 = ientids
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        sientids = Resultado5
        numero5 = tpcs1
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        stpcs1 = Resultado5
        numero5 = prids
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        sprids = Resultado5
        numero5 = nvits
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        snvits = Resultado5
        numero5 = ssptus
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        sssptus = Resultado5
        numero5 = cfids
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        scfids = Resultado5
        numero5 = csals
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        scsals = Resultado5
        numero5 = disids
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        sdisids = Resultado5
9701:
9710:
9720:
        ' The band is tpds1 divided by Text7 times 365. Text7 = 50 gives 18250, so tpds1 = 40000
        ' gives about 2.19, which falls in the second band (over 1 up to 3). A Text7 of zero makes
        ' the Double division give Infinity, which counts in the top band. If tpds1 is also zero
        ' the result is NaN, which fails every test and reaches label 9750 without being banded.
        projecto = (Val(Text7.Text) * 365)
        cvtb = tpds1 / projecto
        If cvtb <= 1 Then Else GoTo 9722
9721:
        ' Each band adds one worker to its count (plcom, plci, plct, pl, plca) and adds the key's
        ' thirteen sums to that band's columns.
        plcom = plcom + 1 : sdo1 = sdo1 + csal1 : vac1 = vac1 + ccics1 : div1 = div1 + tptos1 : dpt1 = dpt1 + acsal1 : pri1 = pri1 + tpvs1 : ptu1 = ptu1 + ientids : bon1 = bon1 + tpcs1 : ifn1 = ifn1 + prids : ivt1 = ivt1 + nvits : inf1 = inf1 + ssptus : dfv1 = dfv1 + cfids : otr1 = otr1 + csals : tor1 = tor1 + disids : GoTo 9750
9722:
        If cvtb > 1 And cvtb <= 3 Then Else GoTo 9724
9723:
        plci = plci + 1 : sdo2 = sdo2 + csal1 : vac2 = vac2 + ccics1 : div2 = div2 + tptos1 : dpt2 = dpt2 + acsal1 : pri2 = pri2 + tpvs1 : ptu2 = ptu2 + ientids : bon2 = bon2 + tpcs1 : ifn2 = ifn2 + prids : ivt2 = ivt2 + nvits : inf2 = inf2 + ssptus : dfv2 = dfv2 + cfids : otr2 = otr2 + csals : tor2 = tor2 + disids : GoTo 9750
9724:
        If cvtb > 3 And cvtb <= 5 Then Else GoTo 9726
9725:
        plct = plct + 1 : sdo3 = sdo3 + csal1 : vac3 = vac3 + ccics1 : div3 = div3 + tptos1 : dpt3 = dpt3 + acsal1 : pri3 = pri3 + tpvs1 : ptu3 = ptu3 + ientids : bon3 = bon3 + tpcs1 : ifn3 = ifn3 + prids : ivt3 = ivt3 + nvits : inf3 = inf3 + ssptus : dfv3 = dfv3 + cfids : otr3 = otr3 + csals : tor3 = tor3 + disids : GoTo 9750
9726:
        If cvtb > 5 And cvtb <= 10 Then Else GoTo 9728
9727:
        pl = pl + 1 : sdo4 = sdo4 + csal1 : vac4 = vac4 + ccics1 : div4 = div4 + tptos1 : dpt4 = dpt4 + acsal1 : pri4 = pri4 + tpvs1 : ptu4 = ptu4 + ientids : bon4 = bon4 + tpcs1 : ifn4 = ifn4 + prids : ivt4 = ivt4 + nvits : inf4 = inf4 + ssptus : dfv4 = dfv4 + cfids : otr4 = otr4 + csals : tor4 = tor4 + disids : GoTo 9750
9728:
        If cvtb > 10 Then Else GoTo 9750
9729:
        plca = plca + 1 : sdo5 = sdo5 + csal1 : vac5 = vac5 + ccics1 : div5 = div5 + tptos1 : dpt5 = dpt5 + acsal1 : pri5 = pri5 + tpvs1 : ptu5 = ptu5 + ientids : bon5 = bon5 + tpcs1 : ifn5 = ifn5 + prids : ivt5 = ivt5 + nvits : inf5 = inf5 + ssptus : dfv5 = dfv5 + cfids : otr5 = otr5 + csals : tor5 = tor5 + disids
9750:
        ' Clears every per-key sum so the next key starts from zero. This must happen before the
        ' return to label 9525, which starts summing the new key's first record.
        csal1 = 0 : canco = 0 : acsal1 = 0 : ccics1 = 0 : tpcs1 = 0 : tpvs1 = 0 : tptos1 = 0 : tpds1 = 0 : tcotis = 0 : ientids = 0 : scsid = 0 : aguis = 0 : onzas = 0 : promedios = 0 : scrutis = 0 : pps = 0 : prids = 0 : nvits = 0 : ssptus = 0 : cfids = 0 : csals = 0 : disids = 0
9760:
        ck = ck + back : acku = acku + mack : mku = mku + mcku
9780:
        ' paso picks the way back. 1 means the last record is done, so go on to the totals. 2
        ' means go back and process the record that started a new key.
        If paso = 1 Then GoTo 9452
        If paso = 2 Then GoTo 9525
9840:
        ' Merge-style lookup: cb42 is never reset, so MSTNOM and the source file must both be
        ' sorted by ascending key. A master key greater than the current one, or running out of
        ' master records, reports the key as missing, and the record is still summed.
        If cb42 > LOF(2) / 600 Then boca = 0 : MsgBox("LA CLAVE " & Mid(ESTADO, 1, 4) & " NO EXISTE") : GoTo 9940
9850:
        FileGet(2, ESTADO1, cb42, True)
9880:
        If Strings.Left(ESTADO1, 4) > Strings.Left(ESTADO, 4) Then boca = 0 : MsgBox("LA CLAVE " & Mid(ESTADO, 1, 4) & " NO EXISTE") : GoTo 9940
9890:
        If Strings.Left(ESTADO1, 4) = Strings.Left(ESTADO, 4) Then Else GoTo 9960
9900:
        ' Dollar signs in the 37 characters taken from columns 6 to 27 and 127 to 141 are turned
        ' into spaces.
        quitardolar = Mid(ESTADO1, 6, 22) & Mid(ESTADO1, 127, 15)
        For yy = 1 To Len(quitardolar)
            If Mid(quitardolar, yy, 1) = "$" Then Mid(quitardolar, yy, 1) = " "
        Next yy
        dms9 = quitardolar
        direc9 = Mid(ESTADO1, 28, 10) & Mid(ESTADO1, 124, 3)
        Resultado5 = Mid(ESTADO1, 38, 11)
9910:
9930:
        boca = 0
9940:
        GoTo 9615
9960:
        cb42 = cb42 + 1
        GoTo 9840
9970:
        ' Grand totals for the whole run, each formatted by NUMEROS with 11 digits.
        numero5 = csal
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tcsal = Resultado5
        numero5 = ccics
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tccics = Resultado5
        numero5 = tptos
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        ttptos = Resultado5
        numero5 = acsal
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tacsal = Resultado5
        numero5 = tpvs
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        ttpvs = Resultado5
        numero5 = tpds
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        ttpds = Resultado5
        numero5 = tcotis2
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        ttcotis2 = Resultado5
        numero5 = ientid
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tientid = Resultado5
        numero5 = tpcs
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        ttpcs = Resultado5
        numero5 = prid
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tprid = Resultado5
        numero5 = nvit
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tnvit = Resultado5
        numero5 = ssptu
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tssptu = Resultado5
        numero5 = cfid
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tcfid = Resultado5
        numero5 = csal2
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tcsal2 = Resultado5
        numero5 = disid
        cifras1 = 11
        Call NUMEROS(Resultado5, numero5, cifras1)
        tdisid = Resultado5
9975:
9980:
        ' Band counts and band sums are formatted with cifras1 = 14, one value for each of the
        ' five columns in a row.
        numero5 = plcom
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cplcom = Resultado5
        numero5 = plci
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cplci = Resultado5
        numero5 = plct
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cplct = Resultado5
        numero5 = pl
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cpl = Resultado5
        numero5 = plca
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cplca = Resultado5
        numero5 = sdo1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        csdo1 = Resultado5
        numero5 = vac1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cvac1 = Resultado5
        numero5 = div1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdiv1 = Resultado5
        numero5 = dpt1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdpt1 = Resultado5
        numero5 = pri1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cpri1 = Resultado5
        numero5 = ptu1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cptu1 = Resultado5
        numero5 = bon1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cbon1 = Resultado5
        numero5 = ifn1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cifn1 = Resultado5
        numero5 = ivt1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        civt1 = Resultado5
        numero5 = inf1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cinf1 = Resultado5
        numero5 = dfv1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdfv1 = Resultado5
        numero5 = otr1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cotr1 = Resultado5
        numero5 = tor1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        ctor1 = Resultado5
        numero5 = sdo2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        csdo2 = Resultado5
        numero5 = vac2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cvac2 = Resultado5
        numero5 = div2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdiv2 = Resultado5
        numero5 = dpt2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdpt2 = Resultado5
        numero5 = pri2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cpri2 = Resultado5
        numero5 = ptu2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cptu2 = Resultado5
        numero5 = bon2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cbon2 = Resultado5
        numero5 = ifn2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cifn2 = Resultado5
        numero5 = ivt2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        civt2 = Resultado5
        numero5 = inf2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cinf2 = Resultado5
        numero5 = dfv2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdfv2 = Resultado5
        numero5 = otr2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cotr2 = Resultado5
        numero5 = tor2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        ctor2 = Resultado5
        numero5 = sdo3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        csdo3 = Resultado5
        numero5 = vac3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cvac3 = Resultado5
        numero5 = div3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdiv3 = Resultado5
        numero5 = dpt3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdpt3 = Resultado5
        numero5 = pri3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cpri3 = Resultado5
        numero5 = ptu3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cptu3 = Resultado5
        numero5 = bon3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cbon3 = Resultado5
        numero5 = ifn3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cifn3 = Resultado5
        numero5 = ivt3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        civt3 = Resultado5
        numero5 = inf3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cinf3 = Resultado5
        numero5 = dfv3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdfv3 = Resultado5
        numero5 = otr3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cotr3 = Resultado5
        numero5 = tor3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        ctor3 = Resultado5
        numero5 = sdo4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        csdo4 = Resultado5
        numero5 = vac4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cvac4 = Resultado5
        numero5 = div4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdiv4 = Resultado5
        numero5 = dpt4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdpt4 = Resultado5
        numero5 = pri4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cpri4 = Resultado5
        numero5 = ptu4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cptu4 = Resultado5
        numero5 = bon4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cbon4 = Resultado5
        numero5 = ifn4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cifn4 = Resultado5
        numero5 = ivt4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        civt4 = Resultado5
        numero5 = inf4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cinf4 = Resultado5
        numero5 = dfv4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdfv4 = Resultado5
        numero5 = otr4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cotr4 = Resultado5
        numero5 = tor4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        ctor4 = Resultado5
        numero5 = sdo5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        csdo5 = Resultado5
        numero5 = vac5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cvac5 = Resultado5
        numero5 = div5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdiv5 = Resultado5
        numero5 = dpt5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdpt5 = Resultado5
        numero5 = pri5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cpri5 = Resultado5
        numero5 = ptu5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cptu5 = Resultado5
        numero5 = bon5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cbon5 = Resultado5
        numero5 = ifn5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cifn5 = Resultado5
        numero5 = ivt5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        civt5 = Resultado5
        numero5 = inf5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cinf5 = Resultado5
        numero5 = dfv5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cdfv5 = Resultado5
        numero5 = otr5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        cotr5 = Resultado5
        numero5 = tor5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        ctor5 = Resultado5
        ' tot1 to tot5 add the thirteen money columns of each band. The worker counts in plcom to
        ' plca are not part of them.
        numero5 = sdo1 + vac1 + div1 + dpt1 + pri1 + ptu1 + bon1 + ifn1 + ivt1 + inf1 + dfv1 + otr1 + tor1
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        tot1 = Resultado5
        numero5 = sdo2 + vac2 + div2 + dpt2 + pri2 + ptu2 + bon2 + ifn2 + ivt2 + inf2 + dfv2 + otr2 + tor2
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        tot2 = Resultado5
        numero5 = sdo3 + vac3 + div3 + dpt3 + pri3 + ptu3 + bon3 + ifn3 + ivt3 + inf3 + dfv3 + otr3 + tor3
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        tot3 = Resultado5
        numero5 = sdo4 + vac4 + div4 + dpt4 + pri4 + ptu4 + bon4 + ifn4 + ivt4 + inf4 + dfv4 + otr4 + tor4
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        tot4 = Resultado5
        numero5 = sdo5 + vac5 + div5 + dpt5 + pri5 + ptu5 + bon5 + ifn5 + ivt5 + inf5 + dfv5 + otr5 + tor5
        cifras1 = 14
        Call NUMEROS(Resultado5, numero5, cifras1)
        tot5 = Resultado5
        ' record = 2 skips the rows and reaches label 10000 through labels 9981, 9030 and 9031.
        If record = 2 Then GoTo 9981
        List1.Items.Add("                   1 MINIMOS  +1..3 MINIMOS +3..5 MINIMOS +5.10 MINIMOS   +10 MINIM0S")
        List1.Items.Add("")
        List1.Items.Add("TRABAJADORES   " & cplcom & cplci & cplct & cpl & cplca)
        List1.Items.Add("")
        ' Row sources: Sueldo from FF4, the perimss row from vacacion, Aguinaldo from divino,
        ' HORAS EXTRAS from dep, Vacaciones from prima, PRIMA VACACION from ptu, PRIMA DOMINGO
        ' from BONO, and the perfop, perva and periv rows from infonafin7, infonavit5 and info5.
        ' PTU comes from difovis, INDEMNIZACIONES from h3, and the perinfo row from torta.
        List1.Items.Add("Sueldo         " & csdo1 & csdo2 & csdo3 & csdo4 & csdo5)
        ' PERCEA captions are nine characters, so six spaces bring them to the fifteen-character
        ' width of the fixed row labels such as "Sueldo         ".
        List1.Items.Add(perimss & "      " & cvac1 & cvac2 & cvac3 & cvac4 & cvac5)
        List1.Items.Add("Aguinaldo      " & cdiv1 & cdiv2 & cdiv3 & cdiv4 & cdiv5)
        List1.Items.Add("HORAS EXTRAS   " & cdpt1 & cdpt2 & cdpt3 & cdpt4 & cdpt5)
        List1.Items.Add("Vacaciones     " & cpri1 & cpri2 & cpri3 & cpri4 & cpri5)
        List1.Items.Add("PRIMA VACACION " & cptu1 & cptu2 & cptu3 & cptu4 & cptu5)
        List1.Items.Add("PRIMA DOMINGO  " & cbon1 & cbon2 & cbon3 & cbon4 & cbon5 & rone)
        List1.Items.Add(perfop & "      " & cifn1 & cifn2 & cifn3 & cifn4 & cifn5)
        List1.Items.Add(perva & "      " & civt1 & civt2 & civt3 & civt4 & civt5)
        List1.Items.Add(periv & "      " & cinf1 & cinf2 & cinf3 & cinf4 & cinf5)
        List1.Items.Add("PTU            " & cdfv1 & cdfv2 & cdfv3 & cdfv4 & cdfv5)
        List1.Items.Add("INDEMNIZACIONES" & cotr1 & cotr2 & cotr3 & cotr4 & cotr5)
        List1.Items.Add(perinfo & "      " & ctor1 & ctor2 & ctor3 & ctor4 & ctor5)
        List1.Items.Add("")
        List1.Items.Add("TOTALES        " & tot1 & tot2 & tot3 & tot4 & tot5)
        GoTo 10000
9981:
        GoTo 9030
9982:
10000:
        csal = 0 : acsal = 0 : ccics = 0 : tpcs = 0 : tpvs = 0 : tptos = 0 : tpds = 0 : tcotis2 = 0 : ientid = 0 : scsi = 0 : agui2 = 0 : onza2 = 0 : prome2 = 0 : scrut2 = 0 : pp2 = 0 : prid = 0 : nvit = 0 : ssptu = 0 : cfid = 0 : csal2 = 0 : disid = 0
10010:
        ck = 0 : acku = 0 : mku = 0
10020:
        csal1 = 0 : acsal1 = 0 : ccics1 = 0 : tpcs1 = 0 : tpvs1 = 0 : tptos1 = 0 : tpds1 = 0 : tcotis = 0 : ientids = 0 : scsid = 0 : prids = 0 : nvits = 0 : ssptus = 0 : cfids = 0 : csals = 0 : disids = 0
10040:
        csal = 0 : acsal = 0 : ccics = 0 : tpcs = 0 : tpvs = 0 : tptos = 0 : tpds = 0 : tcotis2 = 0 : ientid = 0 : scsi = 0 : prid = 0 : nvit = 0 : ssptu = 0 : cfid = 0 : csal2 = 0 : disid = 0
10050:
        ' Ends through label 15000, which closes every open file and deletes NOMAS, then falls
        ' into label 16000.
        GoTo 9453
19000:
        paso1 = 1
        GoTo 20040
19001:
        ' periodo comes from column 132 of the department record. When no record matches aru, fin
        ' is set to 1 and yui keeps its earlier value.
        periodo = Val(yui)
19010:
        ' seth rescales tysz by period code. Codes 4, 5 and 6 use 7 / periodo, code 10 gives tysz
        ' itself, and codes 13 and 15 use 15 / periodo. Code 5 with tysz 100 gives 140. Any other
        ' code leaves seth at its value from the previous record, or zero on the first.
        If periodo = 4 Or periodo = 6 Or periodo = 5 Then seth = 7 / periodo * tysz
19020:
        If periodo = 10 Then seth = 10 / periodo * tysz
19030:
        If periodo = 13 Or periodo = 15 Then seth = 15 / periodo * tysz
19040:
        GoTo 9526
20040:
        ' The same linear scan as label 2040, but it matches column 4 against aru. It runs again
        ' for every NOMAS record.
        If paso1 > LOF(4) / 150 Then fin = 1 : GoTo 19001
20050:
        FileGet(4, letras, paso1, True)
20070:
        If Mid(letras, 4, 2) = aru Then Else GoTo 20110 'busco si existe el estatus
20080:
        yui = Mid(letras, 132, 2) : fin = 0 : GoTo 19001
20110:
        paso1 = paso1 + 1
        GoTo 20040
15000:
        FileClose()
        If Dir(La400.Text & "NOMAS" & mnemonico & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & mnemonico & ".TXT")
16000:
        List1.Focus()
        ProgressBar1.Visible = False
        ' Deleting duro641 releases the wait at label 1 for the next run with this mnemonic. The
        ' empty-file exits at labels 1460 and 9421 reach this line too.
        If Dir(La400.Text & "duro641" & mnemonico & ".txt") <> "" Then Kill(La400.Text & "duro641" & mnemonico & ".txt")
11112:
    End Sub

End Class
