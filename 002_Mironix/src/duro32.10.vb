' Builds an on-screen payroll listing for one company and one date range in a single long method
' that moves between numbered labels with GoTo. A first pass copies the matching records of the
' NOM period file into NOMAS. It filters them by date and by department group, department or
' employee key. A second pass reads NOMAS back, finds each employee's name in MSTNOM, and writes
' detail lines, per-employee subtotals and grand totals to List1. A duro323 marker file stops two
' runs from overlapping; it is deleted on the date-error exits, on errors trapped through 11113,
' and at 16000.
Partial Public Class duro32
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Numbered labels act as subroutines. The caller sets a return code and jumps: retorno for the
    ''' scan at 2040, regreso for the page check at 10370, LINEN9 for 9030 and SUB9999 for 9780. The
    ''' subroutine tests that code to jump back, so renaming a label or changing a code value means
    ''' changing both ends.
    ''' </summary>
    Private Sub imprimir3()

        Dim grpIsste, totIsste As Double
        Dim ISSTE As String
        Dim faltas1 As Object
        Dim grpAguinal, totAguinal, G9 As Double
        Dim T9s As String
        Dim T9, regreso, L100 As Double
        Dim DEDUCCION, NUMEROD, PERCEE, PERCEC, SEPARADAP, SEPARADAO, SEPARADA, RETIROINFO, RETIROFO, FEXE1, MUN_ As String
        Dim RETARDOS, INFONAVIT, FONACOT, DESCUENTOESP, AGUINALACUM, ISRSDTOICH, INCAPSSIMS, INCAPSS, INCAPACI, DESTAJO, SUEMENOMA As String
        Dim DOMINGOS, VACACI2, VACACI1s, VACACI1, VACACI, VACACI5, CDOMCOT, PDOMINGO, TOT33S, ot, comedor, SEXpa, SUELDO, EXTRA, FIXQUINCENA As String
        Dim montoDias As Double
        Dim C1, FECHAANTI, FECHAING, t_nomina As String
        Dim MONTOCHQUENOMINA, SUB9999, faltas As Double
        Dim LINEA17, FECH1 As String
        Dim LL, Mes, ENTR2 As Double
        Dim SBC As String
        Dim CLAVE As Double
        Dim GOD, PIO, depto As String
        Dim BANDU As Double
        Dim dep1, dep2, Neo, Z_ As String
        Dim proceso As Double
        Dim bt2 As String
        Dim LN7, LN6, LN5, lineasHoja, LN3, LN0, LN1, LN2, LN8, ancho, LN10 As Double
        Dim fuente8, fuente7, fuente6, fuente5, fuente4, fuente3, negrita As Double
        Dim tirita As Single
        Dim letras As String
        Dim NOMS, GRUPOS1, OKI, RET9, tasaIss, tasaInfo As Double
        Dim EXCEDISR As String

        Dim cGIsste, cTIsste, POR97_, ded7 As String
        Dim diasPer, aux5, aux4, aux3, aux2, aux1 As Double
        Dim cP4, cP3, cP1, cGAguinal, cGD15, cGD14, cGD13, cGD12, cGD11, cGD10, cGD3, cGD8, cGD7, cGD6, cGD4, cGD1, cGD5, cGD2, cGD0 As String
        Dim cG22, cG21, cG20, cG15, cG14, cG13, cG12, cG11, cG10, cG3, cG8, cG7, cG6, cG4, cG1, cG5, cG2, cG0 As String
        Dim DOMICIL2, NOMS2 As String
        Dim TD9, DI9, DIN1, DIN, DSR, DSZ As Double
        Dim cI5, cI6, cI4 As String
        Dim ISAlt, RESULT2, ISAlp, RESULTADO As Double
        Dim cTAguinal, cTD15, cTD14, cTD13, cTD12, cTD11, cTD10, cTD3, cTD8, cTD7, cTD6, cTD4, cTD1, cTD5, cTD2, cTD0 As String
        Dim cT22, cT21, cT20, cT15, cT14, cT13, cT12, cT11, cT10, cT3, cT8, cT7, cT6, cT4, cT1, cT5, cT2, cT0, cD0T As String
        Dim PQ As Double
        Dim MONTOPRESTAMO, IMSSPA, POR_SAR, DOMINGOE, POR_FON, POR_INFO, POR_LOEY, IMSS, DOMINGOS1, VACACI2r, DIASCOT, C2, SD, DH23 As String
        Dim LINEN9 As Double
        Dim POR5_ As String
        Dim nLin As Double
        Dim FMT1, esp3, esp1, esp2 As String
        Dim nPag, TSN As Double
        Dim MESS As String
        Dim diav As Double
        Dim ENTR, DEBE, FMT2, FMT3 As String
        Dim ul, PL As Double
        Dim REC2 As String
        Dim noExiste, hoja, renglon, retorno, regDep As Double
        Dim tg, JOMA, P_, TELEF, DOMICIL1, CIA3 As String
        Dim TLN As Double
        Dim per6, per5, per4, per3, per2, per1, ded6, ded5, ded4, ded3, ded2, ded1 As String
        Dim ISS, relleno, fecha As String
        Dim posNomas, ISS00 As Double
        Dim INFONA, VPRIMA5, VPRIMA4, VPRIMA3, VPRIMA2, VPRIMA1, VPRIMA, NOMS1 As String
        Dim TS2 As Double
        Dim fonac As String

        ' Z_ comes from MCIA.TXT in the working folder and is appended to every per-company file
        ' name below, including the errorred, duro323, NOM and NOMAS files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Z_)
        FileClose(1)
        ' From here on any runtime error jumps to 11111, which reports the company as in use and
        ' leaves the method. This covers every later file and parse error too, not only the lock
        ' probe; once the duro323 marker is made, such an error passes through 11113, which
        ' removes it.
        On Error GoTo 11111
        ' bloqueo is written as one five-character record, which matches the record length of 5
        ' used to open the two errorred files.
        Dim bloqueo As New String(" "c, 5)
        bloqueo = "Error"
        Dim intento As Double = 1
        ' Each of the five rounds writes both errorred files, deletes errorred and renames
        ' errorred1 onto its name. Any failure jumps to 11111, so the run stops with the in-use
        ' message before this run creates its marker.
        Do
            FileOpen(1, La400.Text & "errorred" & Z_ & ".txt", OpenMode.Random, , , 5)
            FilePut(1, bloqueo, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & Z_ & ".txt", OpenMode.Random, , , 5)
            FilePut(1, bloqueo, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & Z_ & ".txt")
            Rename(La400.Text & "errorred1" & Z_ & ".txt", La400.Text & "errorred" & Z_ & ".txt")
            intento = intento + 1
        Loop While intento <= 5
        ' FileClose with no argument closes every open file number.
        FileClose()
        GoTo 1
11113:
        ' This is reached only after the marker exists. It closes all files and deletes the
        ' marker, then falls into the message at 11111 and leaves the method.
        FileClose()
        If Dir(La400.Text & "duro323" & Z_ & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro323" & Z_ & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' The check repeats until no duro323 marker exists for this company, and only then writes
        ' a marker holding 1.
        If Dir(La400.Text & "duro323" & Z_ & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro323" & Z_ & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        fecha = Combo1.Text
        ' FECHAS gets the combo text and reports through OKI. The run goes on only when OKI comes
        ' back 0; any other value rejects the date.
        FECHAS(fecha, OKI)
        If OKI = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            ' Exit Sub skips 16000, so the marker has to be deleted here, and again in the
            ' end-date check below.
            Kill(La400.Text & "duro323" & Z_ & ".txt")
            Exit Sub
        End If
12:     fecha = Combo2.Text
        FECHAS(fecha, OKI)
        If OKI = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro323" & Z_ & ".txt")
            Exit Sub
        End If
20:     List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' These buffers are pre-filled to the record lengths of the files they read, because
        ' FileGet with StringIsFixedLength True reads as many characters as the string already
        ' holds. The lengths are 600 for NOM, NOMAS and MSTNOM, 150 for MSTDEP, 72 for PERCEA, 84
        ' for DEDUCA and 325 for CIA.
        Dim deu9 As New String(" "c, 600)
        Dim init As New String(" "c, 600)
        Dim initb As New String(" "c, 150)
        Dim bn As New String(" "c, 600)
        Dim demba0 As New String(" "c, 72)
        Dim imss1 As New String(" "c, 84)
        Dim BASEISR As New String(" "c, 325)
30:
31:     FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        ' A nonzero GRUPOS1 turns on the group selection from Text2 at 270.
        Input(1, GRUPOS1)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        ' NOMS sets the output mode. List1 gets lines only when NOMS is 1. Any other value turns
        ' on the page check at 10370, and the column captions are set unless NOMS is 2.
        Input(1, NOMS)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, letras)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, tirita)
        Input(1, negrita)
        Input(1, fuente3)
        Input(1, fuente4)
        Input(1, fuente5)
        Input(1, fuente6)
        Input(1, fuente7)
        Input(1, fuente8)
        FileClose(1)
        ' The values are read by position, so LINEAS.TXT must hold them in this order. lineasHoja
        ' is the page length that 10371 compares with renglon.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LN2)
        Input(1, LN1)
        Input(1, LN0)
        Input(1, LN3)
        Input(1, lineasHoja)
        Input(1, LN5)
        Input(1, LN6)
        Input(1, LN7)
        Input(1, LN8)
        Input(1, ancho)
        relleno = Space(ancho)
        Input(1, LN10)
        FileClose(1)
34:
41:     FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, proceso)
        FileClose(1)
        ' faltas and faltas1 pick the captions of two deduction columns at 9410 and 9030: 0 or 3
        ' gives PENSION, any other value gives F.AHORRO.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, faltas)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, faltas1)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Z_)
        FileClose(1)
70:     FileOpen(1, La400.Text & "DEDUCA" & Z_ & ".TXT", OpenMode.Random, , , 84)
        ' Record 1 of DEDUCA holds seven 9-character deduction captions spaced 12 characters
        ' apart, starting at 1, 13, 25 and so on up to 73. They feed Label10 and Label11.
        FileGet(1, imss1, 1, True)
        FileClose()
        ded1 = Mid(imss1, 1, 9)
        ded2 = Mid(imss1, 13, 9)
        ded3 = Mid(imss1, 25, 9)
        ded4 = Mid(imss1, 37, 9)
        ded5 = Mid(imss1, 49, 9)
        ded6 = Mid(imss1, 61, 9)
        ded7 = Mid(imss1, 73, 9)
        FileClose(1)
92:     FileOpen(1, La400.Text & "PERCEA" & Z_ & ".TXT", OpenMode.Random, , , 72)
        ' PERCEA uses the same 12-character spacing for six perception captions, starting at 1
        ' through 61, shown in Label8 and Label9.
        FileGet(1, demba0, 1, True)
        FileClose()
        per1 = Mid(demba0, 1, 9)
        per2 = Mid(demba0, 13, 9)
        per3 = Mid(demba0, 25, 9)
        per4 = Mid(demba0, 37, 9)
        per5 = Mid(demba0, 49, 9)
        per6 = Mid(demba0, 61, 9)
        FileClose(1)
100:    FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Z_)
        FileClose(1)
        TLN = 1
        ' SINCOMISION collects the department codes of the chosen group from index 1 on, and TLN
        ' points at the next free slot; 1640 checks slots 1 to TLN - 1. A group with more than 100
        ' departments runs past the array bound and ends the run through 11113.
        Dim SINCOMISION(100) As String
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        ' When EXCEDISR is S, the amount at position 84 is kept as PDOMINGO and IMSS. Any other
        ' value zeroes both at 625 and copies that amount into fonac.
        Input(1, EXCEDISR)
        FileClose(1)
150:    FileOpen(1, La400.Text & "CIA" & Z_ & ".TXT", OpenMode.Random, , , 325)
        ' Only the first 255 characters of CIA record 1 are kept in CIA3.
        FileGet(1, BASEISR, 1, True)
        CIA3 = Strings.Left(BASEISR, 255)
        FileClose(1)
155:    DOMICIL1 = Mid(CIA3, 58, 15)
        TELEF = Mid(CIA3, 86, 15)
        P_ = Mid(CIA3, 114, 15)
        ' CIA3 is shortened only after the slices above are taken from it. Done earlier, Mid would
        ' start past the end of CIA3 and return empty text.
        CIA3 = Mid(CIA3, 1, 40)
        FileClose(1)
        JOMA = "0000000000"
130:    FileOpen(1, La400.Text & "FEDIA" & Z_ & ".TXT", OpenMode.Input)
        Input(1, Neo)
        FileClose(1)
        ' The last two characters of the FEDIA value choose the rate file, so a value ending in 07
        ' opens ISS07.TXT. The same two characters name the NOM period file at 1400.
        FileOpen(1, La400.Text & "ISS" & Strings.Right(Neo, 2) & ".TXT", OpenMode.Input)
        Input(1, tasaIss)
        Input(1, tasaInfo)
        FileClose(1)
        ' NUMEROS returns its text through bt2, and each caller copies it at once because the next
        ' call overwrites it. ISS keeps the first rate as text for the listing and for the
        ' formulas at 9712. ISS00 turns the second rate into a fraction, so 10 becomes 0.10.
        NUMEROS(bt2, Val(tasaIss), 4)
        ISS = bt2
        NUMEROS(bt2, Val(tasaInfo), 5)
        INFONA = bt2
        ISS00 = Val(INFONA) / 100
140:    FileOpen(2, La400.Text & "MSTNOM" & Z_ & ".TXT", OpenMode.Random, , , 600)
        ' The file numbers are fixed for the whole run: 1 is NOMAS, 2 is MSTNOM (read for names at
        ' 9850), 3 is the NOM period file, and 4 is MSTDEP (read by the scans at 2040 and 20040).
        FileOpen(4, La400.Text & "MSTDEP" & Z_ & ".TXT", OpenMode.Random, , , 150)
        ' A key in Text4 with no department in Text3 becomes department 00. That makes 1612
        ' compare Text4 with the start of the employee key instead of a department.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        ' The leading space turns an empty Combo3 into a space. A final T drops the detail lines
        ' and keeps only totals; a final A counts five page lines per detail record at 9680.
        tg = Strings.Right(" " & Combo3.Text, 1)
270:    If GRUPOS1 = 0 Then
        Else
            ' The group code from Text2 is padded to two digits, so 3 becomes 03, and 2040 looks
            ' it up with retorno 1. Every MSTDEP record whose characters 6 and 7 equal it adds its
            ' department code to SINCOMISION.
            dep2 = Text2.Text
290:        If dep2 = "" Then GoTo 300
            dep2 = Strings.Right("00" & dep2, 2)
            regDep = 1
            retorno = 1
            ' The scan returns to 312, past the assignment at 300. dep1 is therefore still unset,
            ' and Text3 and Text4 play no part when a group is given.
            GoTo 2040
        End If
300:    dep1 = Text3.Text & Text4.Text
312:    If dep1 = "" Then GoTo 320
313:    RET9 = 0
        BANDU = 0
        renglon = 1
        hoja = 1
314:    depto = Strings.Left(dep1, 2)
        ' depto is the first two characters of dep1, zero-padded, so 5 becomes 05. A value of 00
        ' skips the department lookup and leaves only the key test at 1612.
        depto = Strings.Right("00" & depto, 2)
315:    If depto = "00" Then GoTo 320
316:    regDep = 1
        ' With retorno 2, 2040 looks for the MSTDEP record whose characters 4 and 5 equal depto. A
        ' hit sets FECH1 for the title and LINEA17; reaching the end of the file sets noExiste.
        retorno = 2
        GoTo 2040
317:    If noExiste = 1 Then
            noExiste = 0
            MsgBox("El Departamento no existe.")
            ' 15000 closes the files and falls into 16000, which removes the marker.
            GoTo 15000
        End If
320:    PIO = Combo1.Text
        ' PIO and GOD are the two ends of the date range; the tests from 1612 on include both
        ' ends.
        GOD = Combo2.Text
1390:
1400:   REC2 = "NOM" & Strings.Right(Neo, 2) & Z_ & ".TXT"
1460:   FileOpen(3, La400.Text & REC2, OpenMode.Random, , , 600)
        ' PL walks the NOM records, whose count is LOF(3) / 600 for 600-character records.
        PL = 1
        'Solo para el caso de que seleccionen una empresa en la que no tenga empleados activos ni registros
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:   FileOpen(1, La400.Text & "NOMAS" & Z_ & ".TXT", OpenMode.Random, , , 600)
        ' NOMAS receives the filtered copies at 1690 from record 1 on, and 9460 reads them back by
        ' RC. CLAVE is the MSTNOM position for the name lookup at 9840 and only moves forward.
        CLAVE = 1
        ul = 0
        hoja = 1
        renglon = 1
        posNomas = 1
1480:   FMT3 = "######.##"
        FMT2 = "#####.##"
        ' When HULE is already nonzero, control skips the filter pass and the date swap at 1490,
        ' and listing starts at 9000 from whatever NOMAS already holds.
        If HULE = 0 Then
            HULE = 1
        Else
            GoTo 9000
        End If
1490:   PIO = Strings.Right(PIO, 2) & Mid(PIO, 3, 2) & Strings.Left(PIO, 2)
        ' This swaps the first and last character pairs, so 150324 becomes 240315. The record
        ' dates are rearranged the same way at 1570, so comparing the texts compares the last pair
        ' first, then the middle, then the first.
        GOD = Strings.Right(GOD, 2) & Mid(GOD, 3, 2) & Strings.Left(GOD, 2)
1500:   If PL > LOF(3) / 600 Then GoTo 9000
1510:   FileGet(3, bn, PL, True)
1540:   DEBE = Mid(bn, 191, 2) & Mid(bn, 1, 4)
1550:   ENTR = Mid(bn, 12, 6)
1570:   ENTR = Strings.Right(ENTR, 2) & Mid(ENTR, 3, 2) & Mid(ENTR, 1, 2)
1580:   DIAMES(SBC, ENTR, ENTR2)
        ' DEBE is the department code at 191 followed by the four-character key at 1, so
        ' department 03 with key 0125 gives 030125. ENTR is the record date at 12, rearranged like
        ' PIO and GOD for the range tests.
        diav = Val(Strings.Left(ENTR, 2))
1590:   If Mes < 0 Then
            MESS = Mid(ENTR, 3, 2)
            MESS = Val(MESS)
            MESS = MESS + 1
            MESS = Str(CDbl(MESS))
            MESS = Strings.Right("00" & Strings.Right(MESS, Len(MESS) - 1), 2)
            Mid(ENTR, 3, 2) = MESS
        End If
1600:   If dep2 = "" Then
        Else
            ' A group takes precedence. Otherwise Text3 and Text4 filter by department and key,
            ' and with neither only the date range applies at 1630.
            GoTo 1640
        End If
1610:   If dep1 = "" Then
        Else
1611:       If depto = "00" Then
            Else
                GoTo 1620
            End If
1612:       If ENTR >= PIO And ENTR <= GOD And Mid(DEBE, 3, Len(dep1) - 2) = Strings.Right(dep1, Len(dep1) - 2) Then GoTo 1680
            ' In the 00 case, 1612 compares the characters of dep1 after its first two with the
            ' start of the key. For example, dep1 0012 accepts records in any department whose key
            ' begins with 12.
            GoTo 1700
1620:       If ENTR >= PIO And ENTR <= GOD And Mid(DEBE, 1, Len(dep1)) = dep1 Then GoTo 1680
            ' 1620 matches dep1 as the start of DEBE: 03 accepts all of department 03, while 0312
            ' accepts only its keys that begin with 12.
            GoTo 1700
        End If
1630:   If ENTR >= PIO And ENTR <= GOD Then GoTo 1680
        ' 1640 accepts an in-range record whose department code equals any code collected in
        ' SINCOMISION.
        GoTo 1700
1640:   For TSN = 1 To TLN - 1
1650:       If ENTR >= PIO And ENTR <= GOD And Mid(DEBE, 1, 2) = SINCOMISION(TSN) Then GoTo 1680
1660:
        Next TSN
1670:   GoTo 1700
1680:   deu9 = bn
        LL = LL + 1
        ' LL counts every accepted record, but a record with 9 at position 500 is not copied to
        ' NOMAS and so never reaches the listing.
        If Mid(bn, 500, 1) = "9" Then
        Else
1690:       FilePut(1, deu9, CInt(posNomas), True)
            ' posNomas is the next NOMAS record to write, so the copies are packed without gaps.
            posNomas = posNomas + 1
        End If
1700:   ProgressBar1.Value = PL
        PL = PL + 1
        GoTo 1500
2040:   If regDep > LOF(4) / 150 Then
            ' Running past the last MSTDEP record is the normal end of a group scan, but for a
            ' department lookup it means the code was not found.
            noExiste = 1
            GoTo 2111
        End If
2050:   FileGet(4, initb, regDep, True)
2060:   If depto = "" Then
        Else
2070:       If Mid(initb, 4, 2) = depto Then
            Else
                GoTo 2110
            End If
2080:       FECH1 = Mid(initb, 12, 40)
            GoTo 2100
        End If
2090:   If Mid(initb, 6, 2) = dep2 Then
            ' Each group match overwrites LINEA17 and FECH1, so the title shows the last matching
            ' department.
            LINEA17 = Mid(initb, 132, 2)
            SINCOMISION(TLN) = Mid(initb, 4, 2)
            FECH1 = Mid(initb, 82, 10) & Mid(initb, 134, 17)
            TLN = TLN + 1
            GoTo 2110
        End If
        GoTo 2110
2100:   LINEA17 = Mid(initb, 132, 2)
        noExiste = 0
        GoTo 2111
2110:   regDep = regDep + 1
        GoTo 2040
2111:   If retorno = 1 Then GoTo 312
        ' retorno sends the scan back to its caller: 1 goes to 312 and 2 goes to the not-found
        ' check at 317.
        If retorno = 2 Then GoTo 317
9000:   RC = RC + 1
        ' RC is the NOMAS record to list next; this step makes a starting 0 into 1.
        If NOMS = 1 Then
        Else
5:
        End If
9020:   nPag = 1
        esp2 = Space(2)
        esp1 = Space(1)
        esp3 = Space(3)
        FMT1 = "##.##"
        nLin = 1
        HH = HH + 1
        renglon = 1
9380:   If NOMS = 2 Then
        Else
            ' The title shows FECH1 from the department or group lookup, which is empty when
            ' neither ran. It shows PIO and GOD with slashes, moving the character pairs the same
            ' way 1490 did.
            label7.Text = "PERCEPCIONES " & FECH1 & " DEL " & Strings.Right(PIO, 2) & "/" & Mid(PIO, 3, 2) & "/" & Strings.Left(PIO, 2) & " A " & Strings.Right(GOD, 2) & "/" & Mid(GOD, 3, 2) & "/" & Strings.Left(GOD, 2)
9410:       Label8.Text = "DIAS   FECHA  SUELDO    " & per3 & " AGUINAL.  EXTRAS    VACACION. P.VACAC.  P.DOMINGO"
9420:       Label9.Text = "              " & per1 & " " & per2 & " " & per4 & " PTU       INDEMNIZ. " & per6 & " " & per5
            Label10.Text = "              SUB.EMPL  IMSS      ISR       INFONAVIT FONACOT1  " & ded1 & " " & ded5
            If faltas = 0 Or faltas = 3 Then POR5_ = "PENSION  " Else POR5_ = "F.AHORRO "
            If faltas1 = 0 Or faltas1 = 3 Then POR97_ = "PENSION  " Else POR97_ = "F.AHORRO "
            Label11.Text = "              " & ded2 & " " & ded3 & " " & ded4 & " " & ded7 & " R.C.V.    " & POR5_ & " " & ded6
            Label12.Text = "              " & POR97_
        End If
9421:   If LOF(1) / 600 = 0 Then
            ' An empty NOMAS ends the run through 16000.
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        GoTo 9450
9030:   If NOMS = 1 Then
        Else
            If faltas1 = 0 Or faltas1 = 3 Then POR97_ = "PENSION  " Else POR97_ = "F.AHORRO "
            If faltas = 0 Or faltas = 3 Then POR5_ = "PENSION  " Else POR5_ = "F.AHORRO "
        End If
9031:   If LINEN9 = 1 Then GoTo 9505
        ' LINEN9 says where 9030 returns: 1 goes to 9505 for the first record, and 3 goes to 94511
        ' at the end of the data.
        If LINEN9 = 2 Then GoTo 10372
        If LINEN9 = 3 Then GoTo 94511
9450:   If RC > LOF(1) / 600 Then
        Else
            GoTo 9460
        End If
9451:   If renglon = 1 Then
            ' At the end of the data both paths reach 94511. There SUB9999 1 prints the last
            ' employee's subtotal, and then 9780 sends control to the grand totals at 9970.
            LINEN9 = 3
            GoTo 9030
        End If
94511:  SUB9999 = 1
        GoTo 9700
9452:   GoTo 9970
9453:   GoTo 15000
9460:   FileGet(1, deu9, RC, True)
        ' RET9 is 0 only before the first record, so 9030 runs once, on entry to the listing.
        If RET9 = 0 Then
            RET9 = 1
            LINEN9 = 1
            GoTo 9030
        End If
9505:   If s = 0 Then GoTo 9525
9500:   If Mid(deu9, 1, 4) = ANT Then GoTo 9525
        ' A key different from ANT closes the previous employee, as when key 0007 follows 0005.
        ' BANDU makes 9610 fetch the new name, and SUB9999 2 brings 9780 back to 9525 to process
        ' this record.
        BANDU = 1
        SUB9999 = 2
        GoTo 9700
9525:   MONTOCHQUENOMINA = Val(Mid(deu9, 18, 8))
        ' The amount at 18 is the figure shown under DIAS. t_nomina, the department code at 191,
        ' chooses the period length that 19001 uses to scale it before 9526 reads the other
        ' fields.
        t_nomina = Mid(deu9, 191, 2)
        GoTo 19000
9526:   DH23 = Mid(deu9, 1, 4)
540:    FECHAING = Mid(deu9, 6, 6)
        FECHAANTI = Mid(deu9, 12, 6)
580:    SD = Mid(deu9, 197, 8)
        SBC = Mid(deu9, 205, 8)
590:    C1 = Mid(deu9, 18, 8)
        C2 = Mid(deu9, 26, 8)
        DIASCOT = Mid(deu9, 481, 8)
        ' C1 first holds the raw field and is then replaced by montoDias, the scaled value from
        ' 19001.
        NUMEROS1(bt2, montoDias, 8)
        C1 = bt2
595:    FIXQUINCENA = Mid(deu9, 36, 11)
        EXTRA = Mid(deu9, 48, 11)
        SUELDO = Mid(deu9, 60, 11)
        SEXpa = Mid(deu9, 489, 2)
600:    comedor = Mid(deu9, 72, 11)
        ot = Mid(deu9, 156, 11)
605:    TOT33S = Mid(deu9, 108, 11)
        PDOMINGO = Mid(deu9, 84, 11)
        CDOMCOT = Mid(deu9, 96, 11)
        ' esp3 widens the eight-character fields to eleven, like the others, so the Right(..., 10)
        ' columns line up.
        VPRIMA = esp3 & Mid(deu9, 501, 8)
        VPRIMA1 = esp3 & Mid(deu9, 509, 8)
        VPRIMA2 = esp3 & Mid(deu9, 517, 8)
        VPRIMA3 = esp3 & Mid(deu9, 525, 8)
        VPRIMA4 = esp3 & Mid(deu9, 533, 8)
        VPRIMA5 = esp3 & Mid(deu9, 541, 8)
610:    VACACI5 = Mid(deu9, 222, 11)
        VACACI = Mid(deu9, 234, 11)
        VACACI1 = Mid(deu9, 246, 11)
        VACACI1s = Mid(deu9, 438, 11)
615:    VACACI2 = Mid(deu9, 258, 11)
        VACACI2r = Mid(deu9, 270, 11)
        DOMINGOS = esp3 & Mid(deu9, 281, 8)
        DOMINGOS1 = esp3 & "     .00"
        SUEMENOMA = Mid(deu9, 180, 11)
620:    DESTAJO = esp3 & Mid(deu9, 289, 8)
        INCAPACI = esp3 & Mid(deu9, 345, 8)
        INCAPSS = esp3 & Mid(deu9, 353, 8)
        INCAPSSIMS = esp3 & Mid(deu9, 361, 8)
        ISRSDTOICH = esp3 & Mid(deu9, 449, 8)
625:    IMSS = Mid(deu9, 84, 11)
        AGUINALACUM = Mid(deu9, 270, 11)
        ' Without S, the amount at 84 is left out of PERCEC, PERCEE and the PDOMINGO sums, and so
        ' out of the contribution base.
        If EXCEDISR <> "S" Then
            PDOMINGO = "       0.00"
            IMSS = "       0.00"
            fonac = Mid(deu9, 84, 11)
        End If
        DESCUENTOESP = esp3 & Mid(deu9, 417, 8)
        ISSTE = esp3 & Mid(deu9, 337, 8)
630:    FONACOT = Mid(deu9, 120, 11)
        INFONAVIT = Mid(deu9, 144, 11)
        RETARDOS = esp3 & Mid(deu9, 409, 8)
631:    POR_LOEY = esp3 & Mid(deu9, 457, 8)
        POR_INFO = esp3 & Mid(deu9, 465, 8)
        MUN_ = Mid(deu9, 191, 2)
        POR_FON = Mid(deu9, 491, 8)
        DOMINGOE = Mid(deu9, 297, 8)
        POR_SAR = Mid(deu9, 305, 8)
        ' FEXE1 is the sum of three 11-character amounts at 374, 386 and 398; for example 100 + 50
        ' + 0 gives 150.
        NUMEROS(bt2, Val(Mid(deu9, 374, 11)) + Val(Mid(deu9, 386, 11)) + Val(Mid(deu9, 398, 11)), 11)
        FEXE1 = bt2
        IMSSPA = Mid(deu9, 313, 8)
        RETIROFO = Mid(deu9, 321, 8)
        RETIROINFO = Mid(deu9, 329, 8)
640:    SEPARADA = Mid(deu9, 131, 12)
        SEPARADAO = Mid(deu9, 168, 11)
        ' A leading minus moves the amount into SEPARADAP, a perception, and Right(..., 11) drops
        ' the sign; otherwise the amount stays a deduction. For example, -00000050.00 adds 50 to
        ' perceptions and nothing to deductions.
        If Strings.Left(SEPARADA, 1) = "-" Then SEPARADAP = Strings.Right(SEPARADA, 11) : SEPARADA = "        .00" Else SEPARADA = Strings.Right(SEPARADA, 11) : SEPARADAP = "        .00"
645:    NUMEROS(bt2, Val(FONACOT) + Val(SUEMENOMA) + Val(VACACI5) + Val(VACACI) + Val(FIXQUINCENA) + Val(VACACI1) + Val(VACACI1s) + Val(VACACI2) + Val(SUELDO) + Val(EXTRA) + Val(CDOMCOT) + Val(comedor) + Val(VPRIMA) + Val(VPRIMA1) + Val(VPRIMA2) + Val(PDOMINGO) + Val(FEXE1) + Val(SEPARADAP) + Val(AGUINALACUM), 11)
        ' PERCEC is the perception total that gets listed. PERCEE is the same sum without
        ' SEPARADAP and feeds TIN, the contribution base at 9712.
        PERCEC = bt2
        NUMEROS(bt2, Val(FONACOT) + Val(SUEMENOMA) + Val(VACACI5) + Val(VACACI) + Val(FIXQUINCENA) + Val(VACACI1) + Val(VACACI1s) + Val(VACACI2) + Val(SUELDO) + Val(EXTRA) + Val(CDOMCOT) + Val(comedor) + Val(VPRIMA) + Val(VPRIMA1) + Val(VPRIMA2) + Val(PDOMINGO) + Val(FEXE1) + Val(AGUINALACUM), 11)
        PERCEE = bt2
        ' NUMEROD totals the deductions, and DEDUCCION is PERCEC minus NUMEROD, so 1500 less 300
        ' gives 1200.
        NUMEROS(bt2, Val(INFONAVIT) + Val(SEPARADA) + Val(SEPARADAO) + Val(TOT33S) + Val(ot) + Val(RETARDOS) + Val(DOMINGOS) + Val(DESTAJO) + Val(INCAPSS) + Val(INCAPACI) + Val(INCAPSSIMS) + Val(DESCUENTOESP) + Val(ISSTE) + Val(ISRSDTOICH) + Val(VPRIMA3) + Val(VPRIMA4) + Val(VPRIMA5), 11)
        NUMEROD = bt2
        NUMEROS(bt2, Val(PERCEC) - Val(NUMEROD), 11)
        DEDUCCION = bt2
        MONTOPRESTAMO = Mid(deu9, 213, 8)
        ' With a nonzero MONTOPRESTAMO, a record with no days but some EXTRA gets days from it:
        ' EXTRA 300 over 100 gives 3. When MONTOPRESTAMO is 0 the block is skipped, and L100 keeps
        ' the value from the last record that set it (0 before any did).
        If Val(MONTOPRESTAMO) = 0 Then
        Else
9582:       If Val(C1) = 0 And Val(EXTRA) > 0 Then L100 = Val(EXTRA) / Val(MONTOPRESTAMO) Else L100 = 0
        End If
9590:   D0T = D0T + Val(C1) + L100
        ' D0T adds this record's days to the employee subtotal, and C1 is reformatted to include
        ' L100.
        NUMEROS1(bt2, Val(C1) + L100, 8)
        C1 = bt2
9610:   If s = 0 Or BANDU = 1 Then GoTo 9840
9615:   If tg = "T" Then
        Else
9620:       If NOMS = 1 Then
            Else
9635:
9637:
                ' Unless NOMS is 1, the detail goes to the sums without being listed; with tg T it
                ' skips this block entirely.
                GoTo 9640
            End If
9636:       List1.Items.Add(Strings.Right(C1, 7) & FECHAING & Strings.Right(FONACOT, 10) & Strings.Right(FIXQUINCENA, 10) & Strings.Right(SUELDO, 10) & Strings.Right(SUEMENOMA, 10) & Strings.Right(EXTRA, 10) & Strings.Right(CDOMCOT, 10) & Strings.Right(comedor, 10))
            ' Each record takes five List1 lines whose column order follows the captions in Label8
            ' to Label12, so changing one means changing the other.
            List1.Items.Add(MUN_ & " " & SEXpa & "  " & FECHAANTI & Strings.Right(VACACI5, 10) & Strings.Right(VACACI, 10) & Strings.Right(VACACI1, 10) & Strings.Right(VACACI2, 10) & Strings.Right(FEXE1, 10) & Strings.Right(VACACI1s, 10) & Strings.Right(PDOMINGO, 10))
            List1.Items.Add(Space(13) & Strings.Right(SEPARADAP, 10) & Strings.Right(INFONAVIT, 10) & Strings.Right(SEPARADA, 10) & Strings.Right(SEPARADAO, 10) & Strings.Right(TOT33S, 10) & Strings.Right(ot, 10) & Strings.Right(RETARDOS, 10))
            List1.Items.Add(Space(13) & Strings.Right(DOMINGOS, 10) & Strings.Right(DESTAJO, 10) & Strings.Right(INCAPSS, 10) & Strings.Right(INCAPACI, 10) & Strings.Right(INCAPSSIMS, 10) & Strings.Right(DESCUENTOESP, 10) & Strings.Right(ISRSDTOICH, 10))
            List1.Items.Add(Space(13) & Strings.Right(ISSTE, 10) & Space(30) & Strings.Right(PERCEC, 10) & Strings.Right(NUMEROD, 10) & Strings.Right(DEDUCCION, 10))
        End If
9640:   T0 = T0 + Val(FONACOT)
        ' The T and TD sums are per employee and are printed and cleared from 9700 to 9760. The G
        ' and GD sums below run over the whole listing and are printed at 9970 as TOTALES.
        T1 = T1 + Val(SUEMENOMA)
        T2 = T2 + Val(FIXQUINCENA)
        T3 = T3 + Val(comedor)
        T4 = T4 + Val(EXTRA)
        T5 = T5 + Val(SUELDO)
        T6 = T6 + Val(PERCEC)
        T7 = T7 + Val(PDOMINGO)
        T8 = T8 + Val(CDOMCOT)
        T9 = T9 + Val(T9s)
        T10 = T10 + Val(VACACI5)
        T11 = T11 + Val(VACACI)
        T12 = T12 + Val(VACACI1)
        T13 = T13 + Val(VACACI2)
        T14 = T14 + Val(FEXE1)
        T15 = T15 + Val(VACACI1s)
9650:   G0 = G0 + Val(FONACOT)
        G1 = G1 + Val(SUEMENOMA)
        G2 = G2 + Val(FIXQUINCENA)
        G3 = G3 + Val(comedor)
        G4 = G4 + Val(EXTRA)
        G5 = G5 + Val(SUELDO)
        G6 = G6 + Val(PERCEC)
        G7 = G7 + Val(PDOMINGO)
        G8 = G8 + Val(CDOMCOT)
        G9 = G9 + Val(T9s)
        G10 = G10 + Val(VACACI5)
        G11 = G11 + Val(VACACI)
        G12 = G12 + Val(VACACI1)
        G13 = G13 + Val(VACACI2)
        G14 = G14 + Val(FEXE1)
        G15 = G15 + Val(VACACI1s)
        ' T20 to T22 and G20 to G22 hold perceptions, deductions and net for the last line of each
        ' total block.
        T20 = T20 + Val(PERCEC)
        T21 = T21 + Val(NUMEROD)
        T22 = T22 + Val(DEDUCCION)
        G20 = G20 + Val(PERCEC)
        G21 = G21 + Val(NUMEROD)
        G22 = G22 + Val(DEDUCCION)
        TD0 = TD0 + Val(SEPARADAP)
        TD1 = TD1 + Val(INFONAVIT)
        TD2 = TD2 + Val(SEPARADA)
        TD3 = TD3 + Val(SEPARADAO)
        TD4 = TD4 + Val(TOT33S)
        TD5 = TD5 + Val(ot)
        TD6 = TD6 + Val(ISRSDTOICH)
        TD7 = TD7 + Val(RETARDOS)
        TD8 = TD8 + Val(DOMINGOS)
        TD15 = TD15 + Val(DESTAJO)
        TD10 = TD10 + Val(INCAPSS)
        TD11 = TD11 + Val(INCAPACI)
        TD12 = TD12 + Val(INCAPSS)
        TD13 = TD13 + Val(INCAPSSIMS)
        TD14 = TD14 + Val(DESCUENTOESP)
        totIsste = totIsste + Val(ISSTE)
        GD0 = GD0 + Val(SEPARADAP)
        GD1 = GD1 + Val(INFONAVIT)
        GD2 = GD2 + Val(SEPARADA)
        GD3 = GD3 + Val(SEPARADAO)
        GD4 = GD4 + Val(TOT33S)
        GD5 = GD5 + Val(ot)
        GD6 = GD6 + Val(ISRSDTOICH)
        GD7 = GD7 + Val(RETARDOS)
        GD8 = GD8 + Val(DOMINGOS)
        GD15 = GD15 + Val(DESTAJO)
        GD10 = GD10 + Val(INCAPSS)
        GD11 = GD11 + Val(INCAPACI)
        GD12 = GD12 + Val(INCAPSS)
        GD13 = GD13 + Val(INCAPSSIMS)
        GD14 = GD14 + Val(DESCUENTOESP)
        grpIsste = grpIsste + Val(ISSTE)
        totAguinal = totAguinal + Val(AGUINALACUM)
        grpAguinal = grpAguinal + Val(AGUINALACUM)
        ' TSAR and TSRE sum RETIROFO and RETIROINFO for the SAR and INFON. columns. TIN sums
        ' PERCEE, while TIN1, IDM1 and PTU1 collect the PDOMINGO, FEXE1 and VACACI2 parts that
        ' 9712 subtracts from it.
        TSAR = TSAR + Val(RETIROFO)
        TSRE = TSRE + Val(RETIROINFO)
        TIN = TIN + Val(PERCEE)
        TIN1 = TIN1 + Val(PDOMINGO)
        IDM1 = IDM1 + Val(FEXE1)
        PTU1 = PTU1 + Val(VACACI2)
9670:   dep = Mid(deu9, 1, 2)
        ' ANT is the key that 9500 tests for an employee break. s = 1 marks that an employee has
        ' records waiting for a subtotal.
        ANT = Mid(deu9, 1, 4)
        s = 1
        ul = 1
        PQ = 0
9680:   s = 1
        ' With tg A, each detail record counts five lines and goes through the page check, and
        ' regreso 1 brings control back to 9690.
        If tg = "A" Then
            renglon = renglon + 5
            regreso = 1
            GoTo 10370
        End If
9690:   ProgressBar1.Value = RC
        ' RC moves to the next NOMAS record, and 9450 tests it against the record count.
        RC = RC + 1
        GoTo 9450
        ' The subtotal is skipped only when no record was read since the last one (s = 0); an
        ' employee whose records net to zero still gets it, and the listing goes on after it.
9700:   If s = 0 Then GoTo 9452
        ' Days are formatted to width 7 with NUMEROS1 and amounts to width 11; each column keeps
        ' its rightmost 10 characters.
        NUMEROS1(bt2, D0T, 7)
        cD0T = bt2
        NUMEROS(bt2, T0, 11)
        cT0 = bt2
        NUMEROS(bt2, T2, 11)
        cT2 = bt2
        NUMEROS(bt2, T5, 11)
        cT5 = bt2
        NUMEROS(bt2, T1, 11)
        cT1 = bt2
        NUMEROS(bt2, T4, 11)
        cT4 = bt2
        NUMEROS(bt2, T6, 11)
        cT6 = bt2
        NUMEROS(bt2, T7, 11)
        cT7 = bt2
        NUMEROS(bt2, T8, 11)
        cT8 = bt2
        NUMEROS(bt2, T3, 11)
        cT3 = bt2
        NUMEROS(bt2, T10, 11)
        cT10 = bt2
        NUMEROS(bt2, T11, 11)
        cT11 = bt2
        NUMEROS(bt2, T12, 11)
        cT12 = bt2
        NUMEROS(bt2, T13, 11)
        cT13 = bt2
        NUMEROS(bt2, T14, 11)
        cT14 = bt2
        NUMEROS(bt2, T15, 11)
        cT15 = bt2
        NUMEROS(bt2, T20, 11)
        cT20 = bt2
        NUMEROS(bt2, T21, 11)
        cT21 = bt2
        NUMEROS(bt2, T22, 11)
        cT22 = bt2
        NUMEROS(bt2, TD0, 11)
        cTD0 = bt2
        NUMEROS(bt2, TD2, 11)
        cTD2 = bt2
        NUMEROS(bt2, TD5, 11)
        cTD5 = bt2
        NUMEROS(bt2, TD1, 11)
        cTD1 = bt2
        NUMEROS(bt2, TD4, 11)
        cTD4 = bt2
        NUMEROS(bt2, TD6, 11)
        cTD6 = bt2
        NUMEROS(bt2, TD7, 11)
        cTD7 = bt2
        NUMEROS(bt2, TD8, 11)
        cTD8 = bt2
        NUMEROS(bt2, TD3, 11)
        cTD3 = bt2
        NUMEROS(bt2, TD10, 11)
        cTD10 = bt2
        NUMEROS(bt2, TD11, 11)
        cTD11 = bt2
        NUMEROS(bt2, TD12, 11)
        cTD12 = bt2
        NUMEROS(bt2, TD13, 11)
        cTD13 = bt2
        NUMEROS(bt2, TD14, 11)
        cTD14 = bt2
        NUMEROS(bt2, totIsste, 11)
        cTIsste = bt2
        NUMEROS(bt2, TD15, 11)
        cTD15 = bt2
        NUMEROS(bt2, totAguinal, 11)
        cTAguinal = bt2
        If NOMS = 1 Then GoTo 9711
9701:
9710:
9713:   GoTo 9712
9711:   List1.Items.Add(New String("-"c, 85))
        ' The subtotal lines repeat the detail layout, so each figure sits under the column it
        ' sums.
        List1.Items.Add(cD0T & Space(6) & Strings.Right(cT0, 10) & Strings.Right(cT2, 10) & Strings.Right(cT5, 10) & Strings.Right(cT1, 10) & Strings.Right(cT4, 10) & Strings.Right(cT8, 10) & Strings.Right(cT3, 10))
        List1.Items.Add(Space(13) & Strings.Right(cT10, 10) & Strings.Right(cT11, 10) & Strings.Right(cT12, 10) & Strings.Right(cT13, 10) & Strings.Right(cT14, 10) & Strings.Right(cT15, 10) & Strings.Right(cT7, 10))
        List1.Items.Add(Space(13) & Strings.Right(cTD0, 10) & Strings.Right(cTD1, 10) & Strings.Right(cTD2, 10) & Strings.Right(cTD3, 10) & Strings.Right(cTD4, 10) & Strings.Right(cTD5, 10) & Strings.Right(cTD7, 10))
        List1.Items.Add(Space(13) & Strings.Right(cTD8, 10) & Strings.Right(cTD15, 10) & Strings.Right(cTD10, 10) & Strings.Right(cTD11, 10) & Strings.Right(cTD13, 10) & Strings.Right(cTD14, 10) & Strings.Right(cTD6, 10))
        List1.Items.Add(Space(13) & Strings.Right(cTIsste, 10) & Space(30) & Strings.Right(cT20, 10) & Strings.Right(cT21, 10) & Strings.Right(cT22, 10))
9712:   RESULTADO = Int((TIN - (PTU1 + TIN1 + IDM1)) * (Val(ISS) / 100) * 100 + 0.5) / 100
        ' The base is TIN less PTU1, TIN1 and IDM1. RESULTADO applies the ISS rate and ISAlp adds
        ' the ISS00 fraction on top, each rounded half up to cents by Int(x * 100 + 0.5) / 100.
        ' For example, base 1000, rate 5 and ISS00 0.10 give 50.00 + 5.00, so I4 is 55.00.
        ISAlp = Int(RESULTADO * ISS00 * 100 + 0.5) / 100
        I4 = RESULTADO + ISAlp
        ' RESULT2 and ISAlt repeat the same steps at a fixed 2%, and their sum I9 goes into P2.
        RESULT2 = Int((TIN - (PTU1 + TIN1 + IDM1)) * 0.02 * 100 + 0.5) / 100
        ISAlt = Int(RESULT2 * ISS00 * 100 + 0.5) / 100
        I9 = RESULT2 + ISAlt
        ' I5 and I6 are the plain sums of RETIROINFO and RETIROFO, printed after I4 in the rate
        ' row.
        I5 = TSRE
        I6 = TSAR
        NUMEROS(bt2, I4, 11)
        cI4 = bt2
        NUMEROS(bt2, I6, 11)
        cI6 = bt2
        NUMEROS(bt2, I5, 11)
        cI5 = bt2
        If NOMS = 1 Then
        Else
9720:
9722:
            GoTo 9750
        End If
9721:   List1.Items.Add(ISS & "% 2%SAR 5%INFON. =         " & Strings.Right(cI4, 10) & Strings.Right(cI6, 10) & Strings.Right(cI5, 10))
        List1.Items.Add(Space(85))
9750:   TIDM1 = TIDM1 + IDM1
        ' Before the employee sums are cleared, the base parts roll into TING, TING1, TIDM1 and
        ' TPTU1, which 9982 uses to compute the grand contribution.
        TPTU1 = TPTU1 + PTU1
        IDM1 = 0
        PTU1 = 0
        TING = TING + TIN
        TING1 = TING1 + TIN1
        TIN = 0
        TIN1 = 0
        TSAR = 0
        TSRE = 0
        T0 = 0
        D0T = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0
        DSZ = 0
        DSR = 0
        DIN = 0
        DIN1 = 0
        DI9 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
9760:   P1 = P1 + I4
        P2 = P2 + I9
        P3 = P3 + I6
        P4 = P4 + I5
        T0 = 0
        D0T = 0
        T1 = 0
        T2 = 0
        T3 = 0
        T4 = 0
        T5 = 0
        T6 = 0
        T7 = 0
        T8 = 0
        T9 = 0
        DSZ = 0
        DSR = 0
        DIN = 0
        DIN1 = 0
        DI9 = 0
        T10 = 0
        T11 = 0
        T12 = 0
        T13 = 0
        T14 = 0
        T15 = 0
        T20 = 0
        T21 = 0
        T22 = 0
        TD0 = 0
        D0T = 0
        TD1 = 0
        TD2 = 0
        TD3 = 0
        TD4 = 0
        TD5 = 0
        TD6 = 0
        TD7 = 0
        TD8 = 0
        TD9 = 0
        DSZ = 0
        DSR = 0
        DIN = 0
        DIN1 = 0
        DI9 = 0
        TD10 = 0
        TD11 = 0
        TD12 = 0
        TD13 = 0
        TD14 = 0
        TD15 = 0
        totIsste = 0
        totAguinal = 0
        ' The subtotal block counts seven lines, and regreso 3 makes 10370 return to 9780, which
        ' picks the next step from SUB9999.
        renglon = renglon + 7
        regreso = 3
        GoTo 10370
9780:   If SUB9999 = 1 Then GoTo 9452
        ' SUB9999 1 means the data has ended, so control goes to the grand totals. SUB9999 2 means
        ' an employee break, so control resumes with the record that caused it.
        If SUB9999 = 2 Then GoTo 9525
9840:   If CLAVE > LOF(2) / 600 Then
            ' The MSTNOM scan starts at CLAVE and only moves forward, so MSTNOM and NOMAS must
            ' both be in ascending key order. Running off the end reports the key as missing, and
            ' the record is still listed.
            BANDU = 0
            MsgBox("LA CLAVE " & Mid(deu9, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9850:   FileGet(2, init, CLAVE, True)
9880:   If Strings.Left(init, 4) > Strings.Left(deu9, 4) Then
            ' A master key greater than the wanted one ends the search. Looking for 0005 among
            ' 0001, 0003 and 0007 stops at 0007, and CLAVE stays there for the next employee.
            BANDU = 0
            MsgBox("LA CLAVE " & Mid(deu9, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9890:   If Strings.Left(init, 4) = Strings.Left(deu9, 4) Then
        Else
            GoTo 9960
        End If
9900:   NOMS1 = Mid(init, 6, 22) & Mid(init, 127, 15)
        ' Dollar signs in the name are shown as spaces.
        For TS2 = 1 To Len(NOMS1)
            If Mid(NOMS1, TS2, 1) = "$" Then Mid(NOMS1, TS2, 1) = " "
        Next TS2
        NOMS2 = NOMS1
        ' DOMICIL2 joins 10 characters from 28 with 3 from 124, and the name line prints it in
        ' groups of 4, 6 and 3 joined by dashes.
        DOMICIL2 = Mid(init, 28, 10) & Mid(init, 124, 3)
        bt2 = Mid(init, 38, 11)
9910:   If NOMS = 1 Then GoTo 9911
        ' Unless NOMS is 1, the name line is only counted, and regreso 4 returns through 9912.
        renglon = renglon + 1
        regreso = 4
        GoTo 10370
9912:   GoTo 9930
9911:   List1.Items.Add(Strings.Left(init, 4) & " " & NOMS2 & " " & Strings.Left(DOMICIL2, 4) & "-" & Mid(DOMICIL2, 5, 6) & "-" & Strings.Right(DOMICIL2, 3) & " " & bt2)
        ' emp counts the employees whose name line was listed, for the TOTAL EMPLEADOS line.
        emp = emp + 1
9930:
9931:  BANDU = 0
9940:  GoTo 9615
9951:  BANDU = 0
9960:  CLAVE = CLAVE + 1
        GoTo 9840
9970:   NUMEROS(bt2, G0, 11)
        ' The grand totals use the same formats and layout as the subtotals.
        cG0 = bt2
        NUMEROS(bt2, G2, 11)
        cG2 = bt2
        NUMEROS(bt2, G5, 11)
        cG5 = bt2
        NUMEROS(bt2, G1, 11)
        cG1 = bt2
        NUMEROS(bt2, G4, 11)
        cG4 = bt2
        NUMEROS(bt2, G6, 11)
        cG6 = bt2
        NUMEROS(bt2, G7, 11)
        cG7 = bt2
        NUMEROS(bt2, G8, 11)
        cG8 = bt2
        NUMEROS(bt2, G3, 11)
        cG3 = bt2
        NUMEROS(bt2, G10, 11)
        cG10 = bt2
        NUMEROS(bt2, G11, 11)
        cG11 = bt2
        NUMEROS(bt2, G12, 11)
        cG12 = bt2
        NUMEROS(bt2, G13, 11)
        cG13 = bt2
        NUMEROS(bt2, G14, 11)
        cG14 = bt2
        NUMEROS(bt2, G15, 11)
        cG15 = bt2
        NUMEROS(bt2, G20, 11)
        cG20 = bt2
        NUMEROS(bt2, G21, 11)
        cG21 = bt2
        NUMEROS(bt2, G22, 11)
        cG22 = bt2
        NUMEROS(bt2, GD0, 11)
        cGD0 = bt2
        NUMEROS(bt2, GD2, 11)
        cGD2 = bt2
        NUMEROS(bt2, GD5, 11)
        cGD5 = bt2
        NUMEROS(bt2, GD1, 11)
        cGD1 = bt2
        NUMEROS(bt2, GD4, 11)
        cGD4 = bt2
        NUMEROS(bt2, GD6, 11)
        cGD6 = bt2
        NUMEROS(bt2, GD7, 11)
        cGD7 = bt2
        NUMEROS(bt2, GD8, 11)
        cGD8 = bt2
        NUMEROS(bt2, GD3, 11)
        cGD3 = bt2
        NUMEROS(bt2, GD10, 11)
        cGD10 = bt2
        NUMEROS(bt2, GD11, 11)
        cGD11 = bt2
        NUMEROS(bt2, GD12, 11)
        cGD12 = bt2
        NUMEROS(bt2, GD13, 11)
        cGD13 = bt2
        NUMEROS(bt2, GD14, 11)
        cGD14 = bt2
        NUMEROS(bt2, grpIsste, 11)
        cGIsste = bt2
        NUMEROS(bt2, GD15, 11)
        cGD15 = bt2
        NUMEROS(bt2, grpAguinal, 11)
        cGAguinal = bt2
        If NOMS = 1 Then
        Else
            GoTo 9982
        End If
9981:   List1.Items.Add(New String("="c, 85))
        List1.Items.Add("TOTALES =    " & Strings.Right(cG0, 10) & Strings.Right(cG2, 10) & Strings.Right(cG5, 10) & Strings.Right(cG1, 10) & Strings.Right(cG4, 10) & Strings.Right(cG8, 10) & Strings.Right(cG3, 10))
        List1.Items.Add(Space(13) & Strings.Right(cG10, 10) & Strings.Right(cG11, 10) & Strings.Right(cG12, 10) & Strings.Right(cG13, 10) & Strings.Right(cG14, 10) & Strings.Right(cG15, 10) & Strings.Right(cG7, 10))
        List1.Items.Add(Space(13) & Strings.Right(cGD0, 10) & Strings.Right(cGD1, 10) & Strings.Right(cGD2, 10) & Strings.Right(cGD3, 10) & Strings.Right(cGD4, 10) & Strings.Right(cGD5, 10) & Strings.Right(cGD7, 10))
        List1.Items.Add(Space(13) & Strings.Right(cGD8, 10) & Strings.Right(cGD15, 10) & Strings.Right(cGD10, 10) & Strings.Right(cGD11, 10) & Strings.Right(cGD13, 10) & Strings.Right(cGD14, 10) & Strings.Right(cGD6, 10))
        List1.Items.Add(Space(13) & Strings.Right(cGIsste, 10) & Space(30) & Strings.Right(cG20, 10) & Strings.Right(cG21, 10) & Strings.Right(cG22, 10))
9982:   RESULTADO = Int((TING - (TPTU1 + TING1 + TIDM1)) * (Val(ISS) / 100) * 100 + 0.5) / 100
        ' The grand contribution is recomputed from the company totals and rounded once, not
        ' summed from the rounded subtotals, so the two can differ by cents. For example, two
        ' bases of 0.10 at 5% give 0.01 each (0.02 in all), but the total base of 0.20 gives 0.01.
        ISAlp = Int(RESULTADO * ISS00 * 100 + 0.5) / 100
        P1 = RESULTADO + ISAlp
        RESULT2 = Int((TING - (TPTU1 + TING1 + TIDM1)) * 0.02 * 100 + 0.5) / 100
        ISAlt = Int(RESULT2 * ISS00 * 100 + 0.5) / 100
        P2 = RESULT2 + ISAlt
        ' P3 and P4 are still the sums built at 9760.
        NUMEROS(bt2, P1, 11)
        cP1 = bt2
        NUMEROS(bt2, P3, 11)
        cP3 = bt2
        NUMEROS(bt2, P4, 11)
        cP4 = bt2
        If NOMS = 1 Then
        Else
            GoTo 10000
        End If
9983:   List1.Items.Add(ISS & "% 2%SAR 5%INFON. =         " & Strings.Right(cP1, 10) & Strings.Right(cP3, 10) & Strings.Right(cP4, 10))
        List1.Items.Add(Space(80))
        ' Str puts a leading space before a positive count.
        List1.Items.Add("TOTAL EMPLEADOS = " & Str(emp))
10000:  G0 = 0 : G1 = 0 : G2 = 0 : G3 = 0 : G4 = 0 : G5 = 0 : G6 = 0 : G7 = 0 : G8 = 0 : G9 = 0
        ' The grand and P sums are cleared before leaving.
        aux1 = 0 : aux2 = 0 : aux3 = 0 : aux4 = 0 : aux5 = 0
        G10 = 0 : G11 = 0 : G12 = 0 : G13 = 0 : G14 = 0 : G15 = 0
10010:  P1 = 0 : P2 = 0 : P3 = 0
10020:  T0 = 0 : T1 = 0 : T2 = 0 : T3 = 0 : T4 = 0 : T5 = 0 : T6 = 0 : T7 = 0 : T8 = 0 : T9 = 0
        T10 = 0 : T11 = 0 : T12 = 0 : T13 = 0 : T14 = 0 : T15 = 0
        T20 = 0 : T21 = 0 : T22 = 0
10040:  G0 = 0 : G1 = 0 : G2 = 0 : G3 = 0 : G4 = 0 : G5 = 0 : G6 = 0 : G7 = 0 : G8 = 0 : G9 = 0
        G10 = 0 : G11 = 0 : G12 = 0 : G13 = 0 : G14 = 0 : G15 = 0
        G20 = 0 : G21 = 0 : G22 = 0
10050:  If NOMS = 2 Then GoTo 9453
        ' Both branches end at 9453, which goes to 15000 to close the files and remove the marker.
        GoTo 9453
10370:  If NOMS = 1 Then
        Else
10371:      If renglon > lineasHoja Then GoTo 55
        End If
10372:  If regreso = 1 Then GoTo 9690
        If regreso = 2 Then GoTo 9713
        If regreso = 3 Then GoTo 9780
        If regreso = 4 Then GoTo 9912
        If regreso = 5 Then GoTo 9931
        If regreso = 6 Then GoTo 9951
19000:  regDep = 1
        ' Each record's lookup scans MSTDEP from the first record for t_nomina to get LINEA17, the
        ' period length used at 19001.
        GoTo 20040
19001:  diasPer = Val(LINEA17)
19010:  If diasPer >= 1 And diasPer <= 6 Then montoDias = 7 / diasPer * MONTOCHQUENOMINA
19020:  If diasPer = 10 Then montoDias = 10 / diasPer * MONTOCHQUENOMINA
19030:  If diasPer = 13 Or diasPer = 15 Then montoDias = 15 / diasPer * MONTOCHQUENOMINA
        ' montoDias rescales the field to a 7-, 10- or 15-day period. With LINEA17 5 a value of 5
        ' becomes 7, with 13 a value of 13 becomes 15, and 7 and 10 keep the value. Any other
        ' period, 0 included, leaves montoDias at its previous value.
        If diasPer = 7 Then montoDias = 7 / diasPer * MONTOCHQUENOMINA
19040:  GoTo 9526
20040:  If regDep > LOF(4) / 150 Then
            ' If the department is not found, LINEA17 keeps the value from the last lookup, and
            ' the scaling uses that period.
            noExiste = 1
            GoTo 19001
        End If
20050:  FileGet(4, initb, regDep, True)
20070:  If Mid(initb, 4, 2) = t_nomina Then
        Else
            GoTo 20110
        End If
20080:  LINEA17 = Mid(initb, 132, 2)
        noExiste = 0
        GoTo 19001
20110:  regDep = regDep + 1
        GoTo 20040
55:     If regreso = 4 Or regreso = 5 Or regreso = 6 Then
            ' When a page fills during a name line or subtotal, s is cleared and RC steps back. If
            ' RC and HULE keep their values, the RC + 1 at 9000 on the next run resumes at this
            ' record with no second subtotal. After a detail record (regreso 1) RC is not stepped
            ' back, since that record was already listed.
            s = 0
            RC = RC - 1
        End If
        ' After a subtotal the same rule applies, so the record that caused the break starts again
        ' from its name line.
        If regreso = 3 Then
            s = 0
            RC = RC - 1
        End If
15000:  FileClose()
16000:  List1.Focus()
        ' 16000 is also where the empty-file exits land, and those have already closed the files.
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro323" & Z_ & ".txt", FileAttribute.Normal) <> "" Then
            ' Deleting the marker lets another run waiting at label 1 go on.
            Kill(La400.Text & "duro323" & Z_ & ".txt")
        End If
11112:
    End Sub

End Class
