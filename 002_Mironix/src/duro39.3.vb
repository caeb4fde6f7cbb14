' Produces a payroll listing from the payroll movement file. It first reads printer, company and
' caption settings from small text files. It then walks the NOMAS movement records in file order
' and finds each employee in the MSTNOM master by a binary search on the four-character key.
' Departments are found by a linear scan of MSTDEP, and per-employee detail goes either to a
' NOMINA text file or to List1, depending on tipnom. Control moves by GoTo between numbered
' labels, and the variables regreso, regreso2 to regreso5 and recipe act as return codes for
' shared blocks such as the department lookup, the page check, the page header and the cash count.
' Every processed record adds into running totals, which are formatted at the end into totals
' rows, a summary with per-employee deduction lines, a payroll tax section and a table of notes
' and coins, after which the NOMAS file is deleted.
Partial Friend Class duro39
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All the work happens inside this one method, and the numbered labels act as subroutines.
    ''' Before each jump to a shared block, the caller sets a return code that the block's dispatch
    ''' lines test to jump back. Any change to the flow must keep every code paired with its
    ''' dispatch target. In most blocks, a code with no matching test falls through into whatever
    ''' label comes next.
    ''' </summary>
    Private Sub imprimir()
        'AQUI VAMOS HACER EL PROCEDIMIENTO PARA EMITIR LA NOMINA EN MODO PREVIO

        'variables de los archivos de control
        Dim cinco, fon, fipnom, nombra, incapa, fechai As String
        Dim tipnom, tratupro, pm, tipfal, tipomina, fetra As Double
        Dim minimos, tamaletra, factor As Single
        Dim zy, zy1, zy2, zy3, zy4, zy5, zy6 As Double
        Dim ln, ln1, ln2, ln3, ln4, ln5, ln6, ln7, ln8, espabal, negrita As Double
        Dim vir1, tratempleado, var, varfin, pace As String
        Dim tipfal1
        Dim bien As System.Drawing.Font
        Dim mes1, mes2, mes11, conta, semipau1 As Double
        Dim mes31, semana1, semipaus, semipau As String

        'registros de los archivos
        Dim tipo1, tipo2, tipo3, tipo4, tipo5, tipo6, tipo7, tipo8, tb, tipo10 As String
        ' Holds one formatted line per employee for the summary, filled at label 102. Each line is
        ' the 37-character name followed by eleven 11-character deduction totals. nsr is the next
        ' free slot and starts at 1, so the stored lines run from 1 to nsr - 1.
        Dim FENTRA(6000) As String
        Dim nsr As Double = 1

        'encabezados de percepciones, deducciones y firmas
        Dim p1, p2, p3, p4, p5, p6 As String
        Dim DET12, DET14, DET16, DET18, DET20, DET22 As String
        Dim dcua, dcub, dcuc, dcud, dcue, dcuf, dcug As String
        Dim dedet1, dedet2, dedet3, dedet4, dedet5, dedet6, dedet7 As String
        Dim fir1, fir16, fir2, fir11, fir161, fir21, fir12, fir162, fir22 As String
        Dim fesem, msg, caas, foo, foo1, v, rfc As String

        'control del recorrido
        Dim ultlim, re2, re4, protrab1, protrabf, nvohri, fje, feta, wpage, finjj As Double
        Dim re, regreso, regreso2, regreso3, regreso4, regreso5, encontro, brinco As Double
        Dim sum, nper, nded, linpag, recibos, renglon, Progress1, prom, mes6 As Double
        Dim fint, fina, nvosd, nvohre2, Num8 As String
        Dim primero, recipe, ren

        'campos del movimiento de nomina
        Dim nuevasio1, nuevasio, tarjeta, minutostarjeta, MINUTO1, otrear, saty As String
        Dim SUELDO, TOT1, TOT2, DET24, FPT, ARF, fdst, FDT, salar As String
        Dim adh, adj, adi, adh6, adj7, adi8 As String
        Dim HPV, ACP, AVP, ACP1, APV, IMSS, tdesc, TDF, A3A6, R1, TDA, TDB, TDC, TDE As String
        Dim fdst1, IMSS1, valeel, CA3, suple, infor, dd, IMSS11 As String
        Dim tot5, tot6, tot7, tot18, png, isp, incred, incrore, incrore1 As String
        Dim apvn, apvn1, apvn2, apvn3, apvn4, nvohre, NOMBRE, incra, vale, mde, nincap1 As String
        Dim seguro, a6p, vhora, nvohri1, IMMSS, hix, ccuenta, icp, cin As Double
        Dim numpen, nvohre1, letra1, nvotab, dego, matrix1, claveant, nomemp As String
        Dim NUEVASIO1A, NUEVAMENTEA As String

        'campos del maestro de empleados
        Dim nomb, clave, prove, PUESTO, nss, rfcemp, rzs3, CURP, tipca, jornada, utl, dia, rzs1, rzs2 As String
        Dim tipca1, jor, pepe, ze, toti1, utf, toti12, horasx, horas As String
        Dim ht, hm, hp, infor2, infor22 As Double

        'departamentos
        Dim nomdepto, depto2, datdepto, nomdepto1, datdepto1 As String

        'busqueda en el maestro
        Dim posbus, pasobus, pasomy, fracbus, entbus, hallado As Double
        Dim clavebus, regbus As String

        'lineas y totales del recibo
        Dim linea1, linea2, linea3, linea4, linea5, linea6 As String
        Dim totper, totded, neto, subcal, netsub, signo, timss2, totper2, totdesc, netovs As String
        Dim netcal, subneg, netovale As Double
        Dim sueldon, vacneto, subper, isrded, linper, linded, linper2, linded2, signo2 As String
        Dim nompen, nompen2, etiq As String
        ' td collects perception lines and te collects deduction lines for one listbox receipt at
        ' label 96. Each entry is a 20-character caption plus an 11-character amount, and nper and
        ' nded point at the next free slot. Only slots 1 to 24 are printed and cleared.
        Dim td(50) As String
        Dim te(100) As String

        'acumulados de la nomina
        Dim asueldo, asept, aextra, adet16, adet12, avale, asubcal, aexento, adet14, adet18 As Double
        Dim avaca, aprima, aagui, adomi, aptu, adet20, apen, aahorro, asubemp, aimss As Double
        Dim aisrt, asubp, aded1, aded2, aded3, ainfo, afona, atper, asepvac, adet22 As Double
        Dim aindem, a90, a20, a12, aisrfav, aisraj, asuberr As Double
        Dim acol1, acol2, acol3, acol4, acol5, asubneg, aisr, asubp2, atded, aneto As Double
        Dim aded5, aded6, arcv, aded7, aded4, aapvn3, aapvn4, ahnor, ahdob, ahtri As Double

        'totales con formato
        Dim tsueldo, thext, tdet16, tdet12, tdet14, tdet18, tvaca, tprima, tagui, tdomi, tptu As String
        Dim tdet20, tsubs, tdet22, tperc, tsubpag, timss, timss1, tisr, tded1, tded2, tded3 As String
        Dim tinfo, tfona, tded4, tpen, tahorro, tded5, tded6, trcv, tded7, ttper, ttded, tneto As String
        Dim tindem, t90, t20, t12, thnor, thdob, thtri, tsubcal, tdedu As String
        Dim tcol1, tcol2, tcol3, tcol4, tcol5, texento, tvale, tgravado As String
        Dim snormal, ssept, vvaca, vsept As String
        Dim lin As Double

        'descuentos por empleado
        Dim pinfo, pfona, pded4, ppen, pahorro, pded5, pded6, pded2, pded7, pded1, pded3 As Double
        Dim dinfo, dfona, dded4, dpen, dahorro, dded5, dded6, dded2, dded7, dded1, dded3 As String

        'impuestos sobre nomina
        Dim imp1, impbase, impadic, imp1t, imp2t, imp3 As Double
        Dim imp1s, impad1, imp2s, impad2, simp1t, simp2t, tinfo5, tsar, simp3 As String

        'DEFINIR STRING PARA ALMACENAR MOVIMIENTOS DE 500,200,100,ETC.
        Dim cantid As String
        Dim centavos, digm, tmiles As Double
        Dim digito As Short
        Dim acen, aqui, aveid, avei, adie, acin, auno, acinco As Double
        Dim acdie, accin, acuno, accinco, acun6, accin6 As Double
        Dim ncen, nqui, ndie, ncin, nuno, ncinco, ndos As Short
        Dim ncdie, nccin, ncuno, nccinco, ncdos, ncun6, nccin6 As Short
        Dim ncalc1, n50t, n10t, n50d, n20t As Double
        Dim ncalc2, ncalc3 As Short
        ' Each den value is one denomination count, right-aligned in four columns, for the cash
        ' table built at label 72.
        Dim den1, den2, den3, den4, den5, den6, den7, den8, den9, den10, den11, den12, den13, den14, den15 As String

        'ABRIR ARCHIVO DE NUMERO CLIENTE
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        ' cinco is appended to many file names below, such as SUPRO, FEDIA, PERCEA, CIA, NOMAS,
        ' MSTNOM and MSTDEP, so each company number selects its own set of files.
        Input(1, cinco)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        ' tipnom picks the output. With 0 the detail goes to the NOMINA file on channel 7, and
        ' with 1 it goes to List1. With 2, only the closing header, summary and tax lines are
        ' written to the file. Most later branches test tipnom first.
        Input(1, tipnom)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        ' minimos controls paging in two places. When it isn't 1, the loop at label 9 stops once
        ' the line count sum reaches ln. When it isn't 0, the check at label 58 can start a new
        ' page.
        Input(1, minimos)
        FileClose(1)
        ' La400.Text is the folder prefix for every data file from here on, while the three files
        ' above come from the current directory.
        FileOpen(1, La400.Text + "LETRAS" + ".TXT", OpenMode.Input)
        Input(1, fon)
        FileClose(1)
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        ' FONTS holds the type size followed by seven more numbers, read in this fixed order into
        ' tamaletra and zy to zy6.
        Input(1, tamaletra)
        Input(1, zy)
        Input(1, zy1)
        Input(1, zy2)
        Input(1, zy3)
        Input(1, zy4)
        Input(1, zy5)
        Input(1, zy6)
        FileClose(1)
        'abrir archivo de lineas
        FileOpen(1, La400.Text + "LINEAS" + ".TXT", OpenMode.Input)
        ' LINEAS holds nine line counts, a blank-run width and a bold flag, read in this fixed
        ' order. ln is the line budget for the stop test at label 9 and the page check, ln1 is the
        ' page limit when pm is neither 0 nor 1, and ln7 is the number of blank lines printed
        ' above each file header.
        Input(1, ln)
        Input(1, ln1)
        Input(1, ln2)
        Input(1, ln3)
        Input(1, ln4)
        Input(1, ln5)
        Input(1, ln6)
        Input(1, ln7)
        Input(1, ln8)
        Input(1, espabal)
        ' vir1 becomes a run of espabal spaces; CInt rounds a fractional count to the nearest
        ' whole number first.
        vir1 = Space(CInt(espabal))
        Input(1, negrita)
        FileClose(1)
        ' A negrita of 0 gives a regular font and any other value a bold one, both in the face
        ' named in LETRAS at size tamaletra.
        If negrita = 0 Then
            bien = New System.Drawing.Font(fon, tamaletra, FontStyle.Regular)
        Else
            bien = New System.Drawing.Font(fon, tamaletra, FontStyle.Bold)
        End If

        FileOpen(1, La400.Text + "SUPRO" + cinco + ".TXT", OpenMode.Input)
        ' tratupro selects the layout: 1 gives a compact one-line entry per employee, and any
        ' other value gives the full multi-line detail. Separately, label 9 grows sum by 8 lines
        ' per employee when tratupro is 0 and by 4 otherwise.
        Input(1, tratupro)
        FileClose(1)
        tratempleado = ""
        ' Left pads the empty string with the two spaces, so tratempleado is two blanks, the value
        ' the department filter expects in columns 489-490.
        tratempleado = Strings.Left(tratempleado + "  ", 2)
        'AQUI VAMOS A CONVERTIR EL TIPO DE NOMINA
        If tipnom = 0 Or tipnom = 2 Then
            ' In the file modes, var and varfin bound the page numbers (fje) whose detail is
            ' written, and pm later chooses which page limit label 58 applies.
            var = Text2.Text
            varfin = Text3.Text

            'PARA SABER SI NECESITA RECIBO
            FileOpen(1, La400.Text + "RECIBO" + ".TXT", OpenMode.Input)
            Input(1, pm)
            FileClose(1)
        End If

        ' Each buffer is pre-filled with spaces to its file's record length. FileGet with
        ' StringIsFixedLength set to True reads as many characters as the string already holds, so
        ' a shorter buffer would read only part of a record.
        tipo1 = New String(" "c, 84)
        tipo2 = New String(" "c, 140)
        tipo3 = New String(" "c, 84)
        tipo4 = New String(" "c, 140)
        tipo5 = New String(" "c, 120)
        tipo6 = New String(" "c, 325)
        tipo7 = New String(" "c, 600)
        tipo8 = New String(" "c, 600)
        tb = New String(" "c, 48)
        tipo10 = New String(" "c, 150)

        ' sum counts lines for the stop test at label 9, while nded and nper are the next free
        ' receipt slots and start at 1.
        sum = 0
        nded = 1
        nper = 1
        ' pace is a three-space prefix that pads 8-character fields to the 11-character width of
        ' the other amounts; Val ignores the spaces.
        pace = Space(3)

        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        ' fipnom is the department code to print. A blank value, or "00" after padding, later
        ' means every department.
        Input(1, fipnom)
        FileClose(1)
        FileOpen(1, La400.Text + "RAM1" + ".TXT", OpenMode.Input)
        ' When nombra is "1", label 16 treats the card minutes as hundredths of an hour instead of
        ' sixtieths.
        Input(1, nombra)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cinco)
        FileClose(1)
        FileOpen(1, La400.Text + "INCDESP" + ".TXT", OpenMode.Input)
        ' When incapa is anything other than "S", label 5 moves the amount in movement columns
        ' 84-94 out of the perceptions and into valeel.
        Input(1, incapa)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + cinco + ".TXT", OpenMode.Input)
        ' The last two characters of fechai choose which ISS, MIN1 and TAR1 files are opened.
        Input(1, fechai)
        FileClose(1)
        FileOpen(1, La400.Text + "ISS" + Strings.Right(fechai, 2) + ".TXT", OpenMode.Input)
        ' ISS holds two numbers. The first becomes the tax percentage text semana1, and the second
        ' becomes the surcharge text semipaus used at label 88.
        Input(1, mes1)
        Input(1, mes2)
        FileClose(1)
        mes11 = Val(mes1)
        conta = 4
        ' This pattern repeats throughout the method: the value goes into mes11 and a width into
        ' conta. After NUMERO1, the text is read back from mes31 and copied out before the next
        ' call reuses the same three variables.
        NUMERO1(mes31, mes11, conta)
        semana1 = mes31
        mes11 = Val(mes2)
        conta = 5
        NUMERO1(mes31, mes11, conta)
        semipaus = mes31
        ' semipau keeps the surcharge as a fraction in three characters. For example, a semipaus
        ' of 15 gives 0.15, Str turns that into " .15", and Right keeps ".15" for the tax caption.
        semipau1 = Val(semipaus) / 100
        semipau = Str(semipau1)
        semipau = Strings.Right("   " + semipau, 3)

        ' Record 1 of PERCEA holds six 9-character perception captions spaced 12 columns apart, at
        ' 1, 13, 25, 37, 49 and 61.
        FileOpen(1, La400.Text + "PERCEA" + cinco + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, tipo1, 1, True)
        ' FileClose with no argument closes every open file, so channel 1 is free before the next
        ' open.
        FileClose()
        p1 = Mid(tipo1, 1, 9)
        p2 = Mid(tipo1, 13, 9)
        p3 = Mid(tipo1, 25, 9)
        p4 = Mid(tipo1, 37, 9)
        p5 = Mid(tipo1, 49, 9)
        p6 = Mid(tipo1, 61, 9)
        FileClose(1)

        ' PERCEB holds six 20-character perception names back to back. DET12 to DET22 caption the
        ' extra perception lines on receipts and in the summary.
        FileOpen(1, La400.Text + "PERCEB" + cinco + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, tipo2, 1, True)
        FileClose()
        DET12 = Mid(tipo2, 1, 20)
        DET14 = Mid(tipo2, 21, 20)
        DET16 = Mid(tipo2, 41, 20)
        DET18 = Mid(tipo2, 61, 20)
        DET20 = Mid(tipo2, 81, 20)
        DET22 = Mid(tipo2, 101, 20)
        FileClose(1)

        ' DEDUCA mirrors PERCEA with seven 9-character deduction captions at 12-column steps.
        FileOpen(1, La400.Text + "DEDUCA" + cinco + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, tipo3, 1, True)
        FileClose()
        dcua = Mid(tipo3, 1, 9)
        dcub = Mid(tipo3, 13, 9)
        dcuc = Mid(tipo3, 25, 9)
        dcud = Mid(tipo3, 37, 9)
        dcue = Mid(tipo3, 49, 9)
        dcuf = Mid(tipo3, 61, 9)
        dcug = Mid(tipo3, 73, 9)
        FileClose(1)

        ' DEDUCB holds seven 20-character deduction names. Their order differs from the field
        ' order: TDA prints under dedet4, TDB under dedet7, TDE under dedet6, incred under dedet5,
        ' ARF under dedet1, tdesc under dedet2 and R1 under dedet3.
        FileOpen(1, La400.Text + "DEDUCB" + cinco + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, tipo4, 1, True)
        FileClose()
        dedet1 = Mid(tipo4, 1, 20)
        dedet2 = Mid(tipo4, 21, 20)
        dedet3 = Mid(tipo4, 41, 20)
        dedet4 = Mid(tipo4, 61, 20)
        dedet5 = Mid(tipo4, 81, 20)
        dedet6 = Mid(tipo4, 101, 20)
        dedet7 = Mid(tipo4, 121, 20)
        FileClose(1)

        ' Each FIRMA file holds three 33-character signature captions at columns 1, 41 and 81 of a
        ' 120-character record, and tipo5 is reused for all three files.
        FileOpen(1, La400.Text + "FIRMA1" + ".TXT", OpenMode.Random, , , 120)
        FileGet(1, tipo5, 1, True)
        FileClose()
        fir1 = Mid(tipo5, 1, 33)
        fir16 = Mid(tipo5, 41, 33)
        fir2 = Mid(tipo5, 81, 33)

        FileOpen(1, La400.Text + "FIRMA2" + ".TXT", OpenMode.Random, , , 120)
        FileGet(1, tipo5, 1, True)
        FileClose()
        fir11 = Mid(tipo5, 1, 33)
        fir161 = Mid(tipo5, 41, 33)
        fir21 = Mid(tipo5, 81, 33)

        FileOpen(1, La400.Text + "FIRMA3" + ".TXT", OpenMode.Random, , , 120)
        FileGet(1, tipo5, 1, True)
        FileClose()
        fir12 = Mid(tipo5, 1, 33)
        fir162 = Mid(tipo5, 41, 33)
        fir22 = Mid(tipo5, 81, 33)

        FileOpen(1, La400.Text + "FALTAS" + ".TXT", OpenMode.Input)
        ' tipfal and tipfal1 each choose the caption for one deduction column: tipfal for suple
        ' and tipfal1 for infor. A value of 0 or 3 labels the column as alimony, and any other
        ' value labels it as a savings fund.
        Input(1, tipfal)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1" + ".TXT", OpenMode.Input)
        Input(1, tipfal1)
        FileClose(1)

        FileOpen(1, La400.Text + "SEMANA" + cinco + ".TXT", OpenMode.Input)
        ' tipomina only sets the default period caption fesem. A value outside 0 to 5 leaves fesem
        ' unset until a record's own period code at label 5 replaces it.
        Input(1, tipomina)
        FileClose(1)

        If tipomina = 0 Then fesem = "    SEMANAL    "
        If tipomina = 1 Then fesem = "   CATORCENAL  "
        If tipomina = 4 Then fesem = "   CATORCENAL  "
        If tipomina = 2 Then fesem = "   QUINCENAL   "
        If tipomina = 5 Then fesem = "   QUINCENAL   "
        If tipomina = 3 Then fesem = "    MENSUAL    "

        label7.Text = CStr(tipomina)
        'ABRIR ARCHIVO MASTER DE EMPRESA
        FileOpen(1, La400.Text + "CIA" + cinco + ".TXT", OpenMode.Random, , , 325)
        ' The company record is 325 characters, and its first 255 go into msg.
        FileGet(1, tipo6, 1, True)
        msg = Strings.Left(tipo6, 255)
        FileClose(1)

        ' The three 15-character slices at columns 58, 86 and 114 are taken before msg is cut down
        ' to its first 45 characters, which become the header line. Columns 307-324 of the full
        ' record give rfc.
        caas = Mid(msg, 58, 15)
        foo = Mid(msg, 86, 15)
        foo1 = Mid(msg, 114, 15)
        msg = Mid(msg, 1, 45)
        FileClose(1)

        v = "0000000000"
        rfc = Mid(tipo6, 307, 18)

        FileOpen(1, La400.Text + "MIN1" + Strings.Right(fechai, 2) + ".TXT", OpenMode.Input)
        ' fetra comes from the MIN1 file chosen by the same two characters of fechai.
        Input(1, fetra)
        FileClose(1)

        ' NOMAS holds the payroll movement records, 600 characters each, and LOF / 600 is their
        ' count. An empty file skips all output and goes straight to the cleanup at the end of the
        ' method.
        FileOpen(1, La400.Text + "NOMAS" + cinco + ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            ProgressBar1.Minimum = 0
            ' The progress bar runs from 0 to the record count and is set to the current record
            ' number as records are consumed.
            ProgressBar1.Maximum = CInt(LOF(1) / 600)
            ProgressBar1.Visible = True
            ' Channel 2 is the employee master, searched at label 84 and scanned forward at label
            ' 11.
            FileOpen(2, La400.Text + "MSTNOM" + cinco + ".TXT", OpenMode.Random, , , 600)
            FileOpen(3, La400.Text + "TAR1" + Strings.Right(fechai, 2) + ".TXT", OpenMode.Random, , , 48)

            ' ultlim is the 1-based number of the next movement record; it starts at 0, so it
            ' becomes 1 here.
            ultlim = ultlim + 1
            re2 = 1
            re4 = 1
            ' tb is reused as a flag. Until label 42 sets it to 1 after the first file header,
            ' label 4 copies the period dates from every accepted record.
            tb = 0
            protrab1 = 0
            protrabf = 0

            ' Channel 4 is the department file with 150-character records, scanned from its first
            ' record by label 81.
            FileOpen(4, La400.Text + "MSTDEP" + cinco + ".TXT", OpenMode.Random, , , 150)

            ' Channel 7 receives output only in modes 0 and 2; mode 1 never writes to it.
            If tipnom = 0 Or tipnom = 2 Then FileOpen(7, La400.Text + "NOMINA" + cinco + ".TXT", OpenMode.Output)

            nvosd = Space(2)
            nvohre2 = Space(1)
            pace = Space(3)
            fina = "##.##"
            ' An nvohri of 1 means no employee has been matched yet, so the first match at label
            ' 11 passes through the page header before its detail.
            nvohri = 1
            ' fje is the current page number, so the first page is 1.
            fje = fje + 1
            feta = 1

            If LOF(1) / 600 <> 0 Then
                ' Because fint is set to "L" just above, wpage becomes 2 here.
                fint = "L"

                ' A blank department code becomes "", and the padding then turns it into "00". A
                ' code of "5" becomes "05", the form compared with columns 191-192.
                If fipnom = " " Or fipnom = "  " Then fipnom = ""
                fipnom = Strings.Right("00" + fipnom, 2)
                If fint = "A" Then
                    wpage = 1
                Else
                    wpage = 2
                End If

1:
                ' Label 1 is the head of the record loop. Once ultlim passes the last record,
                ' recipe 2 tells label 102 to store the last employee's deduction line and then
                ' continue to the totals at label 44.
                If ultlim > LOF(1) / 600 Then
                    recipe = 2
                    GoTo 102
                End If

                finjj = ultlim
                FileGet(1, tipo7, finjj, True)
                ' Num8 is the record number as four zero-padded digits. For example, Str(12) gives
                ' " 12", dropping the leading space leaves "12", and the padding makes "0012". It
                ' ends some List1 lines.
                Num8 = Str(finjj)
                Num8 = Strings.Right(Num8, Len(Num8) - 1)
                Num8 = Strings.Right("0000" + Num8, 4)
                ' A record is taken when every department is selected, or when columns 191-192
                ' match fipnom and columns 489-490 are blank. Other records only move to the
                ' next record.
                If fipnom = "" Or fipnom = "00" Then GoTo 4
                If Mid(tipo7, 191, 2) = fipnom And Mid(tipo7, 489, 2) = tratempleado Then GoTo 4
                ' A rejected record still advances the progress bar and the record counter before
                ' looping back.
                ProgressBar1.Value = CInt(ultlim)
                ultlim = ultlim + 1
                GoTo 1
4:
                protrab1 = 1
                ' The period start and end dates in columns 6-11 and 12-17 are copied only while
                ' tb isn't 1. After the first file header, the dates already captured are the ones
                ' label 93 shows.
                If tb <> 1 Then
                    nuevasio1 = Mid(tipo7, 6, 6)
                    nuevasio = Mid(tipo7, 12, 6)
                End If
                tarjeta = Mid(tipo7, 197, 8)
                minutostarjeta = Mid(tipo7, 205, 8)
                MINUTO1 = Mid(tipo7, 18, 8)
                ' The department lookup at label 81 always starts from record 1 (re = 1) and
                ' returns according to regreso, here to label 5.
                re = 1
                regreso = 1
                GoTo 81
5:
                seguro = Val(numpen)
                ' OTRO is given the department's numeric code from numpen, along with a6p and the
                ' text in MINUTO1. a6p, as it stands afterwards, is added to vhora to form incra.
                OTRO(seguro, a6p, MINUTO1)
                otrear = Mid(tipo7, 26, 8)
                saty = Mid(tipo7, 481, 8)

                'DETALLES DESCUENTOS PERCEPCIONES ISR
                SUELDO = Mid(tipo7, 36, 11)
                ' Amounts are fixed columns of the 600-character movement record, mostly 11
                ' characters wide. A shift of one column would read digits from the neighbouring
                ' field.
                TOT1 = Mid(tipo7, 48, 11)
                TOT2 = Mid(tipo7, 60, 11)
                DET24 = Mid(tipo7, 489, 2)
                FPT = Mid(tipo7, 72, 11)
                ARF = Mid(tipo7, 156, 11)
                fdst = Mid(tipo7, 108, 11)
                FDT = Mid(tipo7, 84, 11)
                salar = Mid(tipo7, 96, 11)

                ' The fields at 501-548 are 8 characters wide. Prefixing pace makes them 11 wide,
                ' so they line up with the other amounts when concatenated into printed columns.
                adh = pace + Mid(tipo7, 501, 8)
                adj = pace + Mid(tipo7, 509, 8)
                adi = pace + Mid(tipo7, 517, 8)
                adh6 = pace + Mid(tipo7, 525, 8)
                adj7 = pace + Mid(tipo7, 533, 8)
                adi8 = pace + Mid(tipo7, 541, 8)

                HPV = Mid(tipo7, 222, 11)
                ACP = Mid(tipo7, 234, 11)
                AVP = Mid(tipo7, 246, 11)
                ACP1 = Mid(tipo7, 438, 11)
                APV = Mid(tipo7, 258, 11)
                IMSS = Mid(tipo7, 270, 11)
                tdesc = pace + Mid(tipo7, 281, 8)
                ' TDF is a fixed zero at the same width, so every sum or difference that includes
                ' it is unchanged.
                TDF = pace + "     .00"
                A3A6 = Mid(tipo7, 180, 11)
                'AQUI SE DEFINE EL REINTEGRO
                R1 = pace + Mid(tipo7, 289, 8)
                TDA = pace + Mid(tipo7, 353, 8)
                TDB = pace + Mid(tipo7, 345, 8)
                TDC = pace + Mid(tipo7, 361, 8)
                TDE = pace + Mid(tipo7, 449, 8)

                ' fdst1 and IMSS1 repeat the fields at 84 and 270 so they can be zeroed or totaled
                ' separately from FDT and IMSS.
                fdst1 = Mid(tipo7, 84, 11)
                IMSS1 = Mid(tipo7, 270, 11)
                ' When incapa isn't "S", the amount in columns 84-94 leaves the perceptions
                ' because FDT and fdst1 become zero. It is kept in valeel, which label 37 totals
                ' and the receipt prints as an electronic voucher. With "S", valeel is not
                ' assigned here.
                If incapa <> "S" Then
                    FDT = "       0.00"
                    fdst1 = "       0.00"
                    valeel = Mid(tipo7, 84, 11)
                End If

                ' The record's period code in column 500 replaces the caption chosen from
                ' tipomina. A code not listed leaves the caption from the previous record.
                CA3 = Mid(tipo7, 500, 1)
                If CA3 = "1" Then fesem = "    SEMANAL    "
                If CA3 = "2" Then fesem = "   CATORCENAL  "
                If CA3 = "3" Then fesem = "   QUINCENAL   "
                If CA3 = "4" Then fesem = "    MENSUAL    "
                If CA3 = "5" Then fesem = " DE Vacaciones "
                If CA3 = "6" Then fesem = " DE FINIQUITO  "
                If CA3 = "7" Then fesem = " DE UTILIDADES "
                If CA3 = "8" Then fesem = " DE Aguinaldo  "
                If CA3 = "D" Then fesem = " DE Despido    "

                suple = pace + Mid(tipo7, 417, 8)
                infor = pace + Mid(tipo7, 337, 8)
                dd = pace + Mid(tipo7, 491, 8)
                IMSS11 = pace + Mid(tipo7, 473, 8)
                tot5 = Mid(tipo7, 374, 11)
                tot6 = Mid(tipo7, 386, 11)
                tot7 = Mid(tipo7, 398, 11)

                ' tot5, tot6 and tot7 stay separate for the receipt lines, while tot18 is their
                ' sum at width 11. For example, 900.00 + 400.00 + 100.00 gives a tot18 of 1400.00,
                ' which icp and totper2 use.
                mes11 = Val(Mid(tipo7, 374, 11)) + Val(Mid(tipo7, 386, 11)) + Val(Mid(tipo7, 398, 11))
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tot18 = mes31

                png = Mid(tipo7, 120, 11)
                isp = Mid(tipo7, 144, 11)
                incred = pace + Mid(tipo7, 409, 8)
                incrore = pace + Mid(tipo7, 457, 8)
                incrore1 = pace + Mid(tipo7, 465, 8)
                apvn = Mid(tipo7, 297, 8)
                apvn1 = Mid(tipo7, 305, 8)
                apvn2 = Mid(tipo7, 313, 8)
                apvn3 = Mid(tipo7, 321, 8)
                apvn4 = Mid(tipo7, 329, 8)
                nvohre = Mid(tipo7, 34, 1) + Mid(tipo7, 369, 4)

                NOMBRE = Mid(tipo7, 213, 8)

                'NUEVA FORMULA PARA CALCULAR VALOR DE HORAS
                If Val(TOT1) > 0 And Val(NOMBRE) > 0 Then
                    ' vhora divides TOT1 by the figure in columns 213-220; for example, 1200.00
                    ' over 8 gives 150. A zero or negative value on either side gives 0 instead.
                    vhora = Val(TOT1) / Val(NOMBRE)
                Else
                    vhora = 0
                End If
                mes11 = a6p + vhora
                conta = 8
                NUMEROS2(mes31, mes11, conta)
                incra = mes31

                ' vale is 12 characters wide. A leading "-" marks a negative ISR, which the code
                ' treats as subsidy, and the other 11 characters hold its size; labels 18, 37 and
                ' 96 all split on that first character.
                vale = Mid(tipo7, 131, 12)
                mde = Mid(tipo7, 168, 11)
                ' nincap1, the department code in columns 191-192, drives the department lookups
                ' that follow.
                nincap1 = Mid(tipo7, 191, 2)
                re = 1
                regreso = 2
                GoTo 81
6:
                ' numpen is the department's two-character code. The string comparison treats "01"
                ' to "07" as one group, "10" alone, and "13", "14" and "15" as another group. Any
                ' other code keeps hix, ccuenta and letra1 from the previous record.
                nvohre1 = numpen
                nvohri1 = Val(numpen)
                ' IMMSS is vale's signed value plus dd; TDF adds zero.
                IMMSS = Val(vale) + Val(dd) + Val(TDF)
                If nvohre1 >= "01" And nvohre1 <= "07" Then
                    hix = 700
                    ccuenta = Val(nvotab)
                    letra1 = "S"
                End If

                If nvohre1 = "10" Then
                    hix = 1000
                    ccuenta = Val(nvotab)
                    letra1 = "D"
                End If

                If nvohre1 = "13" Or nvohre1 = "15" Or nvohre1 = "14" Then
                    hix = 1500
                    ccuenta = 2
                    letra1 = "Q"
                End If

                ' icp sums seventeen perception fields of this record, using tot18 rather than its
                ' three parts. Label 96 rebuilds it with tot5, tot6 and tot7 and without IMSS1.
                icp = Val(A3A6) + Val(HPV) + Val(ACP) + Val(SUELDO) + Val(AVP) + Val(ACP1) + Val(APV) + Val(TOT2) + Val(TOT1) + Val(salar) + Val(FPT) + Val(adh) + Val(adj) + Val(adi) + Val(FDT) + Val(tot18) + Val(IMSS1)
                dego = Strings.Left(tipo7, 2)
                cin = 1
                ' matrix1, the employee key in columns 1-4, is the value label 84 searches for in
                ' the master.
                matrix1 = Mid(tipo7, 1, 4)
                GoTo 84
8:
                ' On the first pass primero is set to 1 and nothing is flushed, because no
                ' previous employee exists.
                If primero = 0 Then
                    primero = 1
                Else
                    ' A record with the same key as the previous one continues the same employee.
                    ' A new key sends control to label 102 with recipe 1 to store the previous
                    ' employee's deduction totals, and label 102 then returns to label 9.
                    If Mid(tipo7, 1, 4) = claveant Then GoTo 9
                    recipe = 1
                    GoTo 102
                End If
9:
                NUEVASIO1A = nuevasio1
                NUEVAMENTEA = nuevasio
                ' claveant and nomemp are updated only after the flush, so label 102 writes the
                ' previous employee's name together with that employee's totals.
                claveant = Strings.Left(tipo7, 4)
                nomemp = prove
                If tratupro = 0 Then
                    sum = sum + 8
                Else
                    sum = sum + 4
                End If
                ' With minimos other than 1 and tipnom other than 2, the listing stops once sum
                ' reaches ln. For example, with ln 60 and tratupro 0, the eighth employee brings
                ' sum to 64 and control leaves the loop through label 103. Meeting the last record
                ' jumps to the totals at label 44 instead.
                If minimos <> 1 Then
                    If tipnom = 2 Then GoTo 10
                    If tratupro <> 1 Then
                        If ultlim = LOF(1) / 600 Then GoTo 44
                        If sum >= ln OrElse ultlim > LOF(1) / 600 Then GoTo 103
                        GoTo 10
                    End If
                    If ultlim = LOF(1) / 600 Then GoTo 44
                    If sum >= ln OrElse ultlim > LOF(1) / 600 Then GoTo 103
                End If
10:
                ' The p-prefixed sums collect each deduction across one employee's records. Label
                ' 102 formats and clears them when the employee changes.
                pinfo = pinfo + Val(mde)
                pfona = pfona + Val(fdst)
                pded4 = pded4 + Val(incred)
                ppen = ppen + Val(suple)
                pahorro = pahorro + Val(infor)
                pded5 = pded5 + Val(TDA)
                pded6 = pded6 + Val(TDB)
                pded2 = pded2 + Val(tdesc)
                pded7 = pded7 + Val(TDE)
                pded1 = pded1 + Val(ARF)
                pded3 = pded3 + Val(R1)
                ProgressBar1.Value = CInt(ultlim)
                ' Advancing ultlim and jumping back to label 1 closes the record loop.
                ultlim = ultlim + 1
                GoTo 1
11:
                ' Label 11 scans the master forward from re2, where the binary search stopped.
                ' Because the master is ordered by key, meeting a larger key or the end of file
                ' means the employee is missing, and label 91 reports it.
                If re2 > LOF(2) / 600 Then GoTo 91
                FileGet(2, tipo8, Int(re2), True)
                If Mid(tipo8, 1, 4) > Mid(tipo7, 1, 4) Then GoTo 91
                If Mid(tipo7, 1, 4) = Mid(tipo8, 1, 4) Then
                    encontro = 1
                Else
                    GoTo 38
                End If
                ' Only for the first matched employee, nvohri sends control through the page start
                ' at label 39 with regreso4 set to 1, which returns to label 12.
                If nvohri = 1 Then
                    nvohri = 0
                    regreso4 = 1
                    GoTo 39
                End If
12:
                Progress1 = Progress1 + 1
                ' The employee name joins columns 6-27 and 127-141, 37 characters in all, with
                ' each "$" replaced by a space. This is the width label 86 reads from FENTRA.
                nomb = Mid(tipo8, 6, 22) + Mid(tipo8, 127, 15)
                For mes6 = 1 To Len(nomb)
                    If Mid(nomb, mes6, 1) = "$" Then Mid(nomb, mes6, 1) = " "
                Next
                clave = Mid(tipo8, 1, 4)
                prove = nomb
                ' PUESTO is 13 characters and is printed as 4-6-3 groups joined by dashes; nss is
                ' printed as 2-4-4-1 groups.
                PUESTO = Mid(tipo8, 28, 10) + Mid(tipo8, 124, 3)
                nss = Mid(tipo8, 38, 11)
                rfcemp = Mid(tipo8, 49, 12)
                rzs3 = Mid(tipo8, 161, 20)
                CURP = Mid(tipo8, 93, 18)
                tipca = Mid(tipo8, 301, 1)
                jornada = Mid(tipo8, 300, 1)
                utl = Mid(tipo8, 73, 6)
                dia = Mid(tipo8, 519, 5)
                rzs1 = Mid(tipo8, 157, 2)
                rzs2 = Mid(tipo8, 159, 2)
                re = 1
                ' This third department lookup returns to label 13.
                regreso = 3
                GoTo 81
13:
                seguro = Val(numpen)
                prom = 2
                OTRO(seguro, a6p, MINUTO1)
                mes11 = a6p + vhora
                conta = 8
                NUMEROS2(mes31, mes11, conta)
                incra = mes31
                ' A tipca of "0" or blank shows as fixed, "2" as mixed and "1" as variable.
                ' Unlisted tipca or jornada codes keep the caption from the previous employee.
                If tipca = "0" Then tipca1 = "  FIJO  "
                If tipca = " " Then tipca1 = "  FIJO  "
                If tipca = "2" Then tipca1 = " MIXTO  "
                If tipca = "1" Then tipca1 = "VARIABLE"
                If jornada = "1" Then jor = "  PERMANENTE  "
                If jornada = "2" Then jor = "   EVENTUAL   "
                If jornada = "3" Then jor = "E.CONSTRUCCION"

                ' The shift length comes from two 2-digit fields in columns 157-160, the same ones
                ' shown as rzs1:rzs2, and is capped at 8 hours. For example, 07 and 30 give an hp
                ' of 7.5.
                ht = Val(Mid(tipo8, 157, 2))
                hm = Val(Mid(tipo8, 159, 2))
                hp = ht + hm / 60
                If hp > 8 Then hp = 8

                ' When triple hours exist, double-time pay is the double hours times twice the
                ' hourly rate apvn / hp. For 3 hours, apvn 400 and hp 8 that is 3 × 50 × 2 =
                ' 300. Without triple hours or a shift, all of A3A6 counts as double time.
                If Val(saty) > 0 And hp > 0 Then
                    mes11 = Val(otrear) * (Val(apvn) / hp) * 2
                    conta = 11
                    NUMEROS(mes31, mes11, conta)
                    pepe = mes31
                Else
                    mes11 = Val(A3A6)
                    conta = 11
                    NUMEROS(mes31, mes11, conta)
                    pepe = mes31
                End If

                ' ze, the triple-time pay, is what remains of A3A6 after the double-time part. For
                ' example, an A3A6 of 450 with a pepe of 300 leaves 150.
                mes11 = Val(A3A6) - Val(pepe)
                conta = 11
                NUMEROS(mes31, mes11, conta)
                ze = mes31
                toti1 = Mid(tipo8, 61, 12)
                infor2 = Val(toti1)
                utf = Mid(tipo8, 73, 6)
                toti12 = Mid(tipo8, 81, 12)
                infor22 = Val(toti1)

                ' In list mode, the employee heading goes to List1 unless tipnom is 2 or the
                ' compact layout is on. Mode 0 instead counts one line and passes the page check
                ' at label 58 with regreso3 set to 1, which returns to label 16.
                If tipnom <> 0 Then
                    If tipnom = 2 Then GoTo 16
                    If tratupro = 1 Then GoTo 16
                    List1.Items.Add(prove + " " + clave + " " + Strings.Left(PUESTO, 4) + "-" + Mid(PUESTO, 5, 6) + "-" + Strings.Right(PUESTO, 3) + " " + Strings.Left(nss, 2) + "-" + Mid(nss, 3, 4) + "-" + Mid(nss, 7, 4) + "-" + Strings.Right(nss, 1) + Space(38) + clave + Num8)
                    GoTo 16
                End If

                linpag = linpag + 1
                regreso3 = 1
                GoTo 58
16:
                ' netcal is this record's net: png plus icp, less the signed ISR in vale, IMSS
                ' (isp) and every other deduction. A negative vale therefore raises the net.
                netcal = Val(png) + icp - (Val(isp) + Val(vale) + Val(ARF) + Val(TDA) + Val(TDB) + Val(TDC) + Val(TDE) + Val(adh6) + Val(adj7) + Val(adi8) + Val(suple) + Val(infor) + Val(tdesc) + Val(R1) + Val(mde) + Val(fdst) + Val(incred))
                ' horasx joins the double and triple overtime hours at width 5.
                mes11 = Val(otrear) + Val(saty)
                conta = 5
                NUMERO1(mes31, mes11, conta)
                horasx = mes31
                ' With nombra "1", the card minutes count as hundredths, and otherwise as
                ' sixtieths. For example, a card of 8 hours and 30 gives 8.30 in the first case
                ' and 8.50 in the second.
                If nombra = "1" Then
                    mes11 = Val(tarjeta) + Val(minutostarjeta) / 100
                    conta = 12
                    NUMERO1(mes31, mes11, conta)
                    horas = mes31
                Else
                    mes11 = Val(tarjeta) + Val(minutostarjeta) / 60
                    conta = 12
                    NUMERO1(mes31, mes11, conta)
                    horas = mes31
                End If

                'CODIGO PARA IMPRIMIR EN LISTBOX
                If tipnom <> 0 Then
                    If tipnom = 2 Then GoTo 18
                    ' The full layout adds two detail lines per employee, while the compact one
                    ' adds a single line ending with the key and record number.
                    If tratupro <> 1 Then
                        List1.Items.Add(" " + rzs3 + apvn + apvn1 + incra + Strings.Right(tarjeta, 3) + ":" + Strings.Right(minutostarjeta, 3) + " " + otrear + saty)
                        List1.Items.Add(" " + dia + " " + utl + " " + CURP + " " + jor + " " + tipca1 + " " + rzs1 + ":" + rzs2 + " Horas   DIAS")
                        GoTo 18
                    End If
                    List1.Items.Add(prove + "  " + clave + " " + apvn + "   " + apvn1 + Space(48) + clave + Num8)
                    GoTo 18
                End If
                ' When var is non-zero, the employee is written only while the current page fje
                ' lies between var and varfin inclusive. A var of 0 writes every page.
                If Val(var) <> 0 Then
                    If Val(CStr(fje)) >= Val(var) And Val(CStr(fje)) <= Val(varfin) Then GoTo 17
                    GoTo 18
                End If
17:
                ' Two header lines go to the file for the employee. The first holds the key, name,
                ' formatted position, NSS and the field from columns 161-180. The second holds the
                ' contract, salary-type and schedule captions.
                linea1 = clave + " "
                linea2 = prove + " "
                linea3 = Strings.Left(PUESTO, 4) + "-" + Mid(PUESTO, 5, 6) + "-" + Strings.Right(PUESTO, 3) + " "
                linea4 = Strings.Left(nss, 2) + "-" + Mid(nss, 3, 4) + "-" + Mid(nss, 7, 4) + "-" + Strings.Right(nss, 1) + " " + rzs3
                linea5 = apvn + apvn1
                PrintLine(7, linea1 + linea2 + linea3 + linea4 + linea5)
                linea1 = dia + " " + utl + " " + CURP + " " + jor + " " + tipca1 + " " + rzs1 + ":" + rzs2 + " Horas   DIAS"
                PrintLine(7, linea1)
18:
                ' A negative vale becomes subneg, its size as a positive number. Adding subneg to
                ' both totals moves it from deductions to perceptions. For example, with vale "-"
                ' and 50.00, totper gains 50 while the deduction sum gets -50 + 50 = 0, so totper
                ' minus totded still equals netcal.
                If Strings.Left(vale, 1) = "-" Then
                    subneg = Val(Strings.Right(vale, 11))
                Else
                    subneg = 0
                End If
                mes11 = Val(png) + icp + subneg
                conta = 11
                NUMERO1(mes31, mes11, conta)
                totper = mes31
                mes11 = Val(isp) + Val(vale) + Val(ARF) + Val(TDA) + Val(TDB) + Val(TDC) + Val(TDE) + Val(adh6) + Val(adj7) + Val(adi8) + Val(suple) + Val(infor) + Val(tdesc) + Val(R1) + Val(mde) + Val(fdst) + Val(incred) + subneg
                conta = 11
                NUMERO1(mes31, mes11, conta)
                totded = mes31
                mes11 = netcal
                conta = 11
                NUMERO1(mes31, mes11, conta)
                neto = mes31
                mes11 = IMMSS
                conta = 11
                NUMERO1(mes31, mes11, conta)
                ' subcal is the signed ISR plus dd, and netsub is the same value less the zero
                ' TDF.
                subcal = mes31
                mes11 = IMMSS - Val(TDF)
                conta = 11
                NUMERO1(mes31, mes11, conta)
                netsub = mes31
                If netcal < 0 Then
                    signo = "-"
                Else
                    signo = " "
                End If
                ' timss2 joins IMSS with the TDC amount into a single column.
                mes11 = Val(isp) + Val(TDC)
                conta = 11
                NUMERO1(mes31, mes11, conta)
                timss2 = mes31
                ' totper2 equals icp at width 11. It is built from the same fields, but with fdst1
                ' in place of FDT, and those two always hold the same value.
                mes11 = Val(A3A6) + Val(TOT1) + Val(salar) + Val(TOT2) + Val(SUELDO) + Val(HPV) + Val(ACP) + Val(AVP) + Val(FPT) + Val(adh) + Val(adj) + Val(adi) + Val(APV) + Val(fdst1) + Val(IMSS1) + Val(ACP1) + Val(tot18)
                conta = 11
                NUMERO1(mes31, mes11, conta)
                totper2 = mes31
                ' totdesc covers the deductions that have no column of their own, leaving out ISR,
                ' IMSS and TDC.
                mes11 = Val(ARF) + Val(R1) + Val(mde) + Val(fdst) + Val(incred) + Val(suple) + Val(infor) + Val(TDA) + Val(TDB) + Val(tdesc) + Val(TDE) + Val(adh6) + Val(adj7) + Val(adi8)
                conta = 11
                NUMERO1(mes31, mes11, conta)
                totdesc = mes31
                ' netovale reduces to vale's signed value, since it is subcal minus dd and the
                ' zero TDF. When it is negative, its formatted text gets "-" in place of its first
                ' character.
                netovale = Val(subcal) - (Val(TDF) + Val(dd))
                mes11 = netovale
                conta = 11
                NUMERO1(mes31, mes11, conta)
                netovs = mes31
                If netovale < 0 Then netovs = "-" + Strings.Right(netovs, 10)
                ' From here each mode takes its own path. Mode 0 writes the detail at label 22.
                ' Mode 2 goes straight to the cash count with regreso5 set to 1 and then to the
                ' totals at label 37. In other modes, the full layout builds a receipt at label 96
                ' and the compact layout adds one line here.
                If tipnom = 0 Then GoTo 22
                If tipnom = 2 Then
                    regreso5 = 1
                    GoTo 69
                End If
                If tratupro <> 1 Then GoTo 96
                ' The compact line puts a negative vale in the subsidy column and .00 in the ISR
                ' column, and does the reverse for a positive vale.
                If Strings.Left(vale, 1) = "-" Then
                    List1.Items.Add(incra + png + totper2 + Strings.Right(vale, 11) + timss2 + "        .00" + totdesc + neto + signo)
                Else
                    List1.Items.Add(incra + png + totper2 + "        .00" + timss2 + Strings.Right(vale, 11) + totdesc + neto + signo)
                End If
                GoTo 21
20:
                ' Label 20 follows each receipt. Only when MINUTO1 is non-zero does it add the
                ' ISR, subsidy and net columns, as 9-character slices, plus an 81-character rule.
                If Val(MINUTO1) <> 0 Then
                    List1.Items.Add(Strings.Right(subcal, 9) + Strings.Right(TDF, 9) + Strings.Right(netsub, 9) + Strings.Right(dd, 9) + Strings.Left(netovs, 1) + Strings.Right(netovs, 8))
                    List1.Items.Add(New String("_"c, 81))
                End If
21:
                ' regreso5 set to 1 makes the cash count at label 69 return to label 37 for the
                ' totals.
                regreso5 = 1
                GoTo 69
22:
                ' In mode 0, the compact layout builds linea2 here and prints it with the net at
                ' label 28. The full layout goes through the page filter at label 24.
                If tratupro <> 1 Then GoTo 24
                If Strings.Left(vale, 1) = "-" Then
                    linea2 = incra + png + totper2 + Strings.Right(vale, 11) + timss2 + "       0.00" + totdesc
                Else
                    linea2 = incra + png + totper2 + "       0.00" + timss2 + Strings.Right(vale, 11) + totdesc
                End If
                GoTo 28
24:
                ' A record outside the page range skips printing but still counts its lines and
                ' passes the page check, so page numbering advances as if it had been printed.
                If Val(var) <> 0 Then
                    If Val(CStr(fje)) >= Val(var) And Val(CStr(fje)) <= Val(varfin) Then GoTo 25
                    regreso5 = 2
                    GoTo 30
                End If
25:
                ' The file detail has three amount rows and a deduction row. A negative vale is
                ' printed in the second (perception) row, and a positive one in the ISR slot of
                ' the third row.
                linea1 = png + A3A6 + SUELDO + HPV + ACP + AVP + TOT1 + Space(1) + incra + Strings.Right(tarjeta, 3) + ":" + Strings.Right(minutostarjeta, 3) + " " + otrear + saty
                PrintLine(7, linea1)
                If Strings.Left(vale, 1) = "-" Then
                    linea1 = salar + TOT2 + FPT + APV + fdst1 + ACP1 + Strings.Right(vale, 11)
                Else
                    linea1 = salar + TOT2 + FPT + APV + fdst1 + ACP1 + "       0.00"
                End If
                linea2 = totper + totded + neto + signo
                PrintLine(7, linea1 + linea2)
                If Strings.Left(vale, 1) = "-" Then
                    linea1 = tot18 + timss2 + "       0.00" + ARF + R1 + mde + fdst
                    PrintLine(7, linea1)
                Else
                    linea1 = tot18 + timss2 + Strings.Right(vale, 11) + ARF + R1 + mde + fdst
                    PrintLine(7, linea1)
                End If
                ' linea1 holds the last deduction row so label 28 can print it together with the
                ' signature rule on one line.
                linea1 = incred + suple + TDA + TDB + tdesc + TDE + infor
28:
                ' The full layout ends that row with a signature rule. The compact one prints
                ' linea2 with the net and a shorter rule, then continues at label 31.
                If tratupro <> 1 Then
                    linea2 = "_________________________________"
                    PrintLine(7, linea1 + linea2)
                    GoTo 29
                End If
                linea3 = neto + signo
                linea4 = "________________________"
                PrintLine(7, linea2 + linea3 + linea4)
                GoTo 31
29:
                ' The ISR and subsidy line is printed only when MINUTO1 is non-zero, using the
                ' same netovale formula as label 18.
                If Val(MINUTO1) <> 0 Then
                    netovale = Val(subcal) - (Val(TDF) + Val(dd))
                    mes11 = netovale
                    conta = 11
                    NUMERO1(mes31, mes11, conta)
                    netovs = mes31
                    If netovale < 0 Then netovs = "-" + Strings.Right(netovs, 10)
                    linea1 = subcal + TDF + netsub + dd + Strings.Left(netovs, 1) + Strings.Right(netovs, 10)
                    PrintLine(7, linea1)
                End If
30:
                ' Each employee adds one line to linpag here, and regreso3 set to 2 brings the
                ' page check back to label 31.
                linpag = linpag + 1
                regreso3 = 2
                GoTo 58
31:
                ' regreso5 set to 3 returns the cash count to label 32.
                regreso5 = 3
                GoTo 69
32:
                ' Label 32 adds the rest of the employee block to linpag: 2 lines for the compact
                ' layout and 6 for the full one. A blank line is written only when the page is in
                ' range, and each path returns through the page check to label 37.
                If tratupro = 1 Then GoTo 36
                If Val(var) = 0 Then GoTo 34
                If Val(CStr(fje)) >= Val(var) And Val(CStr(fje)) <= Val(varfin) Then GoTo 34
                linpag = linpag + 6
                regreso3 = 3
                GoTo 58
34:
                PrintLine(7, " ")
                linpag = linpag + 6
                regreso3 = 4
                GoTo 58
36:
                linpag = linpag + 2
                regreso3 = 5
                GoTo 58
37:
                'PROCEDIMIENTO PARA SUMAR PERCEPCIONES
                asueldo = asueldo + Val(png)
                ' Every amount of the record is added into payroll-wide totals. These a-prefixed
                ' sums are not reset anywhere in the method, so they cover all employees processed
                ' in the call.
                asept = asept + Val(incrore)
                aextra = aextra + Val(A3A6)
                adet16 = adet16 + Val(SUELDO)
                adet12 = adet12 + Val(HPV)
                avale = avale + Val(valeel)
                asubcal = asubcal + Val(dd)
                aexento = aexento + Val(IMSS11)
                adet14 = adet14 + Val(ACP)
                adet18 = adet18 + Val(AVP)
                avaca = avaca + Val(TOT1)
                aprima = aprima + Val(salar)
                aagui = aagui + Val(TOT2)
                adomi = adomi + Val(FPT)
                aptu = aptu + Val(APV)
                adet20 = adet20 + Val(fdst1)
                apen = apen + Val(suple)
                aahorro = aahorro + Val(infor)
                asubemp = asubemp + Val(IMSS1)
                aimss = aimss + Val(isp)
                aisrt = aisrt + Val(vale)
                asubp = asubp + Val(TDF)
                aded1 = aded1 + Val(ARF)
                aded2 = aded2 + Val(tdesc)
                aded3 = aded3 + Val(R1)
                ainfo = ainfo + Val(mde)
                afona = afona + Val(fdst)
                atper = atper + Val(totper)
                asepvac = asepvac + Val(incrore1)
                adet22 = adet22 + Val(ACP1)
                aindem = aindem + Val(tot18)
                a90 = a90 + Val(tot5)
                a20 = a20 + Val(tot6)
                a12 = a12 + Val(tot7)
                aisrfav = aisrfav + Val(adh)
                aisraj = aisraj + Val(adj)
                asuberr = asuberr + Val(adi)
                ' acol1 to acol5 total the ISR and subsidy columns of the file detail.
                acol1 = acol1 + Val(subcal)
                acol2 = acol2 + Val(TDF)
                acol3 = acol3 + Val(netsub)
                acol4 = acol4 + Val(dd)
                acol5 = acol5 + Val(netovs)
                ' Negative vale values are totaled by size as subsidy paid (asubneg), and positive
                ' ones as ISR (aisr).
                If Strings.Left(vale, 1) = "-" Then
                    asubneg = asubneg + Val(Strings.Right(vale, 11))
                Else
                    aisr = aisr + Val(Strings.Right(vale, 11))
                    asubp2 = asubp2 + Val(TDF)
                End If
                atded = atded + Val(totded)
                aneto = aneto + Val(neto)
                aded5 = aded5 + Val(TDA)
                aded6 = aded6 + Val(TDB)
                arcv = arcv + Val(TDC)
                aded7 = aded7 + Val(TDE)
                aded4 = aded4 + Val(incred)
                aapvn3 = aapvn3 + Val(apvn3)
                aapvn4 = aapvn4 + Val(apvn4)
                ahnor = ahnor + Val(horas)
                ahdob = ahdob + Val(otrear)
                ahtri = ahtri + Val(saty)
                ' With brinco at its default of 0, control continues at label 38, which returns to
                ' label 8 because encontro is still 1 from the master match.
                If brinco = 1 Then GoTo 8
38:
                ' Label 38 serves two purposes. After a master match, it clears encontro and goes
                ' to label 8; otherwise, it steps re2 forward and retries the scan at label 11.
                If encontro = 1 Then
                    encontro = 0
                    GoTo 8
                End If
                re2 = re2 + 1
                GoTo 11
39:
                ' Label 39 starts a page. Mode 1 refreshes the form captions through labels 92 and
                ' 93, and mode 2 prints nothing. Other modes print a file header when the page is
                ' in range. Every path ends at label 43, which returns according to regreso4.
                If tipnom <> 0 Then
                    If tipnom = 1 Then GoTo 92
                    If tipnom = 2 Then GoTo 43
                End If
40:
                If Val(var) <> 0 Then
                    If Val(CStr(fje)) >= Val(var) And Val(CStr(fje)) <= Val(varfin) Then GoTo 41
                    GoTo 43
                End If
41:
                re = 1
                regreso = 4
                GoTo 81
42:
                nomdepto1 = nomdepto
                datdepto1 = datdepto
                ' In mode 2 with all departments selected, the closing header is printed as a
                ' global summary with blank department fields. Mode 2 reaches this header only
                ' from label 85.
                If fipnom = "00" And tipnom = 2 Then
                    nincap1 = "  "
                    nomdepto1 = Strings.Left("RESUMEN GLOBAL" + Space(40), 40)
                    datdepto1 = Space(27)
                    DET24 = "  "
                End If
                ' ln7 blank lines are printed before the header text on each page.
                For lin = 1 To ln7
                    PrintLine(7, " ")
                Next
                linea2 = Space(30) + msg
                ' linea6 is refreshed only when Text3 is non-empty; otherwise the line keeps its
                ' earlier text.
                If Text3.Text <> "" Then linea6 = Space(30) + nomdepto1
                linea3 = Space(30) + "RESUMEN GLOBAL PARA POLIZA CONTABLE DEL " + Combo1.Text + " AL " + Combo2.Text
                PrintLine(7, " ")
                PrintLine(7, " ")
                PrintLine(7, linea2)
                PrintLine(7, linea6)
                PrintLine(7, linea3)
                ' These 9-character captions name the same two columns that the summary and
                ' receipts label with longer texts.
                If tipfal = 0 Or tipfal = 3 Then
                    nompen = "PENSION A"
                Else
                    nompen = "F.AHORRO "
                End If
                If tipfal1 = 0 Or tipfal1 = 3 Then
                    nompen2 = "PENSION A"
                Else
                    nompen2 = "F.AHORRO "
                End If
                ' Setting tb to 1 stops label 4 from copying period dates from later records.
                tb = 1
43:
                ' regreso4 1 returns to the employee data at label 12, and 2 to 5 return to label
                ' 68. A value of 6 goes to the file summary at label 86 and 10 goes to the totals
                ' at label 45. Any other value falls into label 44.
                If regreso4 = 1 Then GoTo 12
                If regreso4 = 2 Then GoTo 68
                If regreso4 = 3 Then GoTo 68
                If regreso4 = 4 Then GoTo 68
                If regreso4 = 5 Then GoTo 68
                If regreso4 = 6 Then GoTo 86
                If regreso4 = 10 Then GoTo 45
44:
                ' Label 44 is reached when the records run out or the last record is met. Mode 2
                ' gets a final page start before the totals. In other modes, a line count at or
                ' over ln ends the run at label 104 with no totals.
                If tipnom = 2 Then
                    FINAL = 1
                ElseIf sum >= ln Then
                    FINAL = 1
                    GoTo 104
                End If
                If FINAL = 1 Then
                    regreso4 = 10
                    GoTo 39
                End If
45:
                ' Label 45 formats every payroll total at width 11, and the hour totals at width
                ' 8.
                mes11 = asueldo
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tsueldo = mes31
                mes11 = aextra
                conta = 11
                NUMERO1(mes31, mes11, conta)
                thext = mes31
                mes11 = adet16
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdet16 = mes31
                mes11 = adet12
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdet12 = mes31
                mes11 = adet14
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdet14 = mes31
                mes11 = adet18
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdet18 = mes31
                mes11 = avaca
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tvaca = mes31
                mes11 = aprima
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tprima = mes31
                mes11 = aagui
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tagui = mes31
                mes11 = adomi
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdomi = mes31
                mes11 = aptu
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tptu = mes31
                mes11 = adet20
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdet20 = mes31
                mes11 = asubemp
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tsubs = mes31
                mes11 = adet22
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdet22 = mes31
                ' tperc totals every perception except the base salary asueldo, so tsueldo and
                ' tperc can appear as separate columns in the compact totals line.
                mes11 = aextra + adet16 + avaca + aprima + aagui + adet12 + adet14 + adet18 + adomi + aptu + adet20 + asubemp + adet22 + aindem
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tperc = mes31
                mes11 = asubneg
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tsubpag = mes31
                ' timss adds R.C.V. to IMSS, while timss1 is IMSS alone; the summary prints both.
                mes11 = aimss + arcv
                conta = 11
                NUMERO1(mes31, mes11, conta)
                timss = mes31
                mes11 = aimss
                conta = 11
                NUMERO1(mes31, mes11, conta)
                timss1 = mes31
                mes11 = aisr
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tisr = mes31
                mes11 = aded1
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tded1 = mes31
                mes11 = aded2
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tded2 = mes31
                mes11 = aded3
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tded3 = mes31
                mes11 = ainfo
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tinfo = mes31
                mes11 = afona
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tfona = mes31
                mes11 = aded4
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tded4 = mes31
                mes11 = apen
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tpen = mes31
                mes11 = aahorro
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tahorro = mes31
                mes11 = aded5
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tded5 = mes31
                mes11 = aded6
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tded6 = mes31
                mes11 = arcv
                conta = 11
                NUMERO1(mes31, mes11, conta)
                trcv = mes31
                mes11 = aded7
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tded7 = mes31
                mes11 = atper
                conta = 11
                NUMERO1(mes31, mes11, conta)
                ttper = mes31
                mes11 = atded
                conta = 11
                NUMERO1(mes31, mes11, conta)
                ttded = mes31
                mes11 = aneto
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tneto = mes31
                mes11 = aindem
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tindem = mes31
                mes11 = a90
                conta = 11
                NUMERO1(mes31, mes11, conta)
                t90 = mes31
                mes11 = a20
                conta = 11
                NUMERO1(mes31, mes11, conta)
                t20 = mes31
                mes11 = a12
                conta = 11
                NUMERO1(mes31, mes11, conta)
                t12 = mes31
                mes11 = ahnor
                conta = 8
                NUMERO1(mes31, mes11, conta)
                thnor = mes31
                mes11 = ahdob
                conta = 8
                NUMERO1(mes31, mes11, conta)
                thdob = mes31
                mes11 = ahtri
                conta = 8
                NUMERO1(mes31, mes11, conta)
                thtri = mes31
                mes11 = asubcal
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tsubcal = mes31
                ' tdedu sums the eleven deduction totals that are not ISR, IMSS or R.C.V.
                mes11 = aded1 + aded2 + aded3 + ainfo + afona + aded4 + apen + aahorro + aded5 + aded6 + aded7
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tdedu = mes31
                mes11 = acol1
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tcol1 = mes31
                mes11 = acol2
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tcol2 = mes31
                mes11 = acol3
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tcol3 = mes31
                mes11 = acol4
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tcol4 = mes31
                mes11 = acol5
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tcol5 = mes31
                mes11 = aexento
                conta = 11
                NUMERO1(mes31, mes11, conta)
                texento = mes31
                mes11 = avale
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tvale = mes31
                ' The taxable total is all perceptions less the subsidy paid and the exempt part.
                ' For example, 50000 perceived, with 300 subsidy and 2000 exempt, leaves 47700.
                mes11 = atper - asubneg - aexento
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tgravado = mes31
                ' In list mode the compact layout shows one totals line. The full layout shows the
                ' perception, deduction and net totals, plus the ISR and subsidy column totals,
                ' each cut to its last 9 characters.
                If tipnom <> 0 Then
                    If tipnom = 2 Then GoTo 51
                    If tratupro = 1 Then
                        List1.Items.Add(Space(8) + New String("-"c, 81))
                        List1.Items.Add(Space(8) + tsueldo + tperc + tsubpag + timss + tisr + tdedu + tneto)
                    Else
                        List1.Items.Add(New String("_"c, 81))
                        List1.Items.Add(Space(54) + Strings.Right(ttper, 9) + Strings.Right(ttded, 9) + Strings.Right(tneto, 9))
                        List1.Items.Add(Space(54) + New String("="c, 27))
                        List1.Items.Add(Strings.Right(tcol1, 9) + Strings.Right(tcol2, 9) + Strings.Right(tcol3, 9) + Strings.Right(tcol4, 9) + Strings.Left(tcol5, 1) + Strings.Right(tcol5, 8))
                    End If
                    GoTo 51
                End If
                ' In file mode the totals print only when the current page lies within the chosen
                ' range.
                If Val(var) <> 0 Then
                    If Val(CStr(fje)) >= Val(var) And Val(CStr(fje)) <= Val(varfin) Then GoTo 48
                    GoTo 51
                End If
48:
                If tratupro = 1 Then
                    linea1 = New String("-"c, 77)
                    PrintLine(7, linea1)
                Else
                    PrintLine(7, New String("-"c, 77))
                End If
                If tratupro = 1 Then
                    linea1 = Space(8) + tsueldo + tperc + tsubpag + timss + tisr + tdedu
                    linea2 = tneto
                    PrintLine(7, linea1 + linea2)
                    GoTo 51
                End If
                ' Five totals rows follow the order of the per-employee detail rows, so each total
                ' falls under its column.
                linea1 = tsueldo + thext + tdet16 + tdet12 + tdet14 + tdet18 + tvaca + Space(9) + thnor + thdob + thtri
                PrintLine(7, linea1)
                linea1 = tprima + tagui + tdomi + tptu + tdet20 + tdet22 + tsubpag
                PrintLine(7, linea1)
                linea1 = tindem + timss + tisr + tded1 + tded3 + tinfo + tfona
                PrintLine(7, linea1)
                linea1 = tded4 + tpen + tded5 + tded6 + tded2 + tded7 + tahorro
                linea2 = ttper + ttded + tneto
                PrintLine(7, linea1 + linea2)
                linea1 = tcol1 + tcol2 + tcol3 + tcol4 + tcol5
                PrintLine(7, linea1)
51:
                ' Modes 0 and 1 print the cash table at label 72 with regreso2 set to 1 and then
                ' continue at label 85. Other modes go to label 85 directly.
                If tipnom = 0 Or tipnom = 1 Then
                    regreso2 = 1
                    GoTo 72
                End If
                GoTo 85
58:
                ' Label 58 is the page check. With pm 0 or 1 the limit is ln times factor, and
                ' otherwise it is ln1. Whether the page is in range changes only the regreso4
                ' code, and all four codes come back to label 68 after the page start.
                If Not (pm = 0 Or pm = 1) Then GoTo 63
                If Val(var) <> 0 Then
                    If Val(CStr(fje)) >= Val(var) And Val(CStr(fje)) <= Val(varfin) Then GoTo 59
                    GoTo 61
                End If
59:
                If minimos <> 0 Then
                    ' Passing the limit advances fje, restarts linpag at 1 and runs the page start
                    ' at label 39 before returning.
                    If linpag > ln * factor Then
                        fje = fje + 1
                        linpag = 1
                        regreso4 = 2
                        GoTo 39
                    End If
                End If
                GoTo 68
61:
                If minimos <> 0 Then
                    If linpag > ln * factor Then
                        fje = fje + 1
                        linpag = 1
                        regreso4 = 3
                        GoTo 39
                    End If
                End If
                GoTo 68
63:
                If Val(var) <> 0 Then
                    If Val(CStr(fje)) >= Val(var) And Val(CStr(fje)) <= Val(varfin) Then GoTo 64
                    GoTo 66
                End If
64:
                If minimos <> 0 Then
                    If linpag > ln1 Then
                        fje = fje + 1
                        linpag = 1
                        regreso4 = 4
                        GoTo 39
                    End If
                End If
                GoTo 68
66:
                If minimos <> 0 Then
                    If linpag > ln1 Then
                        fje = fje + 1
                        linpag = 1
                        regreso4 = 5
                        GoTo 39
                    End If
                End If
68:
                ' Label 68 returns from the page check according to regreso3: 1 goes to label 16,
                ' 2 to label 31, 3 to 5 to label 37, and 6 to 9 to label 78. Any other value
                ' closes all files and ends the run.
                If regreso3 = 1 Then GoTo 16
                If regreso3 = 2 Then GoTo 31
                If regreso3 = 3 Then GoTo 37
                If regreso3 = 4 Then GoTo 37
                If regreso3 = 5 Then GoTo 37
                If regreso3 = 6 Then GoTo 78
                If regreso3 = 7 Then GoTo 78
                If regreso3 = 8 Then GoTo 78
                If regreso3 = 9 Then GoTo 78
                FileClose()
                GoTo 104
69:
                'CONTEO DE BILLETES Y MONEDAS
                centavos = Val(neto) * 100
                centavos = Int(centavos + 0.5)
                cantid = Str(centavos)
                ' Str adds a leading space to positive values, which is dropped before padding to
                ' seven digits. For example, 1287.35 gives 128735 and then "0128735".
                cantid = Strings.Right("0000000" + Strings.Right(cantid, Len(cantid) - 1), 7)
                digm = Val(Strings.Left(cantid, 1))
                tmiles = tmiles + digm
                cantid = Strings.Right(cantid, 6)
                ' For thousands, a digit up to 4 adds that many to ncen, and label 72 turns each
                ' one into two 500 notes. A digit of 5 or more also adds one to nqui, which
                ' becomes ten 500 notes.
                digito = CShort(Val(Mid(cantid, 1, 1)))
                If digito < 5 Then
                    acen = acen + digito
                    ncen = ncen + digito
                Else
                    acen = acen + digito - 5
                    ncen = ncen + digito - 5
                    aqui = aqui + 1
                    nqui = nqui + 1
                End If
                ' Hundreds use 500, 200 and 100 notes. A 2 is one 200; 3 is 200 + 100; 4 is two
                ' 200s; 7 is 500 + 200; 8 is 500 + 200 + 100; 9 is 500 plus two 200s. A 0 or 1 is
                ' that many 100s, and 5 or 6 is one 500 plus 0 or 1 hundreds.
                digito = CShort(Val(Mid(cantid, 2, 1)))
                If digito = 4 Then
                    aveid = aveid + 1
                ElseIf digito = 2 Then
                    avei = avei + 1
                ElseIf digito = 3 Then
                    avei = avei + 1
                    ndie = ndie + 1
                ElseIf digito = 7 Then
                    avei = avei + 1
                    ncin = ncin + 1
                ElseIf digito = 8 Then
                    avei = avei + 1
                    ncin = ncin + 1
                    ndie = ndie + 1
                ElseIf digito = 9 Then
                    avei = avei + 2
                    ncin = ncin + 1
                ElseIf digito < 5 Then
                    adie = adie + digito
                    ndie = ndie + digito
                Else
                    adie = adie + digito - 5
                    ndie = ndie + digito - 5
                    acin = acin + 1
                    ncin = ncin + 1
                End If
                ' For tens, a digit of 5 or more adds one 50 note and the rest count as tens;
                ' label 80 then trades tens for 20s.
                digito = CShort(Val(Mid(cantid, 3, 1)))
                If digito < 5 Then
                    auno = auno + digito
                    nuno = nuno + digito
                    GoTo 80
                End If
                digito = digito - 5
                auno = auno + digito
                nuno = nuno + digito
                acinco = acinco + 1
                ncinco = ncinco + 1
                GoTo 80
70:
                ' For pesos units, a digit of 5 or more adds one 5 coin and the rest count as
                ' 1-peso coins.
                digito = CShort(Val(Mid(cantid, 4, 1)))
                If digito < 5 Then
                    acdie = acdie + digito
                    ncdie = ncdie + digito
                Else
                    acdie = acdie + digito - 5
                    ncdie = ncdie + digito - 5
                    accin = accin + 1
                    nccin = nccin + 1
                End If
                ' For tens of centavos, a digit of 5 or more adds one 50-centavo coin and the rest
                ' count as 10-centavo coins, which label 79 trades for 20s.
                digito = CShort(Val(Mid(cantid, 5, 1)))
                If digito < 5 Then
                    acuno = acuno + digito
                    ncuno = ncuno + digito
                    GoTo 79
                End If
                digito = digito - 5
                acuno = acuno + digito
                ncuno = ncuno + digito
                accinco = accinco + 1
                nccinco = nccinco + 1
                GoTo 79
71:
                ' For single centavos, a digit of 5 or more adds one 5-centavo coin and the rest
                ' count as 1-centavo coins. regreso5 then returns to label 37, 30 or 32.
                digito = CShort(Val(Mid(cantid, 6, 1)))
                If digito < 5 Then
                    acun6 = acun6 + digito
                    ncun6 = ncun6 + digito
                Else
                    acun6 = acun6 + digito - 5
                    ncun6 = ncun6 + digito - 5
                    accin6 = accin6 + 1
                    nccin6 = nccin6 + 1
                End If
                If regreso5 = 1 Then GoTo 37
                If regreso5 = 2 Then GoTo 30
                If regreso5 = 3 Then GoTo 32
72:
                ' Label 72 turns the counters into the table. n50t counts 500 notes: 20 per
                ' ten-thousand, 2 per unit in ncen, 10 per five-thousand and one per hundreds
                ' digit of 5 or more. n20t counts 200 notes. If 1287.35 were the only net, the
                ' table would show two 500s, one 200, one each of 50, 20, 10 and 5, two 1s, and
                ' one coin each of 20, 10 and 5 centavos.
                ncalc1 = tmiles * 10 * 2
                ncalc2 = ncen * 2
                ncalc3 = nqui * 10
                n50t = ncalc1 + ncin + ncalc2 + ncalc3
                n10t = ndie + n50t
                n50d = n50t * 2
                n20t = aveid * 2 + avei
                ' Str leaves a leading space on positive counts, and Right keeps the last four
                ' characters, so each count fills a fixed column under the headers.
                den1 = Strings.Right("    " + Str(n50t), 4)
                den2 = Strings.Right("    " + Str(ndie), 4)
                den3 = Strings.Right("    " + Str(ncinco), 4)
                den4 = Strings.Right("    " + Str(ndos), 4)
                den5 = Strings.Right("    " + Str(nuno), 4)
                den6 = Strings.Right("    " + Str(nccin), 4)
                den7 = Strings.Right("    " + Str(ncdie), 4)
                den8 = Strings.Right("    " + Str(nccinco), 4)
                den9 = Strings.Right("    " + Str(ncdos), 4)
                den10 = Strings.Right("    " + Str(ncuno), 4)
                den11 = Strings.Right("    " + Str(nccin6), 4)
                den12 = Strings.Right("    " + Str(ncun6), 4)
                den13 = Strings.Right("    " + Str(n50d + n20t), 4)
                den14 = Strings.Right("    " + Str(n10t), 4)
                den15 = Strings.Right("    " + Str(n20t), 4)
                If tipnom <> 0 Then
                    If tipnom = 2 Then GoTo 78
                    List1.Items.Add(Space(80))
                    List1.Items.Add("             PESOS                                    CENTAVOS           ")
                    List1.Items.Add(" 500  200 100  50  20 10   5   1                  50  20  10  5   1")
                    ' The den values follow the caption row: 500, 200, 100, 50, 20, 10, 5 and 1
                    ' pesos, then 50, 20, 10, 5 and 1 centavos.
                    List1.Items.Add(den1 + den15 + den2 + den3 + den4 + den5 + den6 + den7 + "               " + den8 + den9 + den10 + den11 + den12)
                    List1.Items.Add("    " + den13 + den14)
                End If
78:
                ' regreso2 1 continues to label 85, and 2 ends the run at label 104.
                If regreso2 = 1 Then GoTo 85
                If regreso2 = 2 Then GoTo 104
79:
                ' Label 79 trades 10-centavo coins for 20s after the tens-of-centavos digit. A
                ' remaining 2 becomes one 20, a 3 becomes one 20 plus one 10, and a 4 becomes two
                ' 20s; for example, 0.80 ends as 50 + 20 + 10 centavos.
                If digito = 2 Then
                    ncuno = ncuno - digito
                    ncdos = ncdos + 1
                End If
                If digito = 3 Then
                    ncuno = ncuno - digito
                    ncdos = ncdos + 1
                    ncuno = ncuno + 1
                End If
                If digito = 4 Then
                    ncuno = ncuno - digito
                    ncdos = ncdos + 2
                End If
                GoTo 71
80:
                ' Label 80 does the same for pesos after the tens digit. A remaining 2 becomes one
                ' 20 note, a 3 becomes a 20 and a 10, and a 4 becomes two 20s; for example, 80
                ' pesos gives one 50, one 20 and one 10.
                If digito = 2 Then
                    nuno = nuno - digito
                    ndos = ndos + 1
                End If
                If digito = 3 Then
                    nuno = nuno - digito
                    ndos = ndos + 1
                    nuno = nuno + 1
                End If
                If digito = 4 Then
                    nuno = nuno - digito
                    ndos = ndos + 2
                End If
                GoTo 70
81:
                'BUSCAR EL DEPARTAMENTO
                If re > LOF(4) / 150 Then
                    nomdepto = Space(40)
                    depto2 = Space(25)
                    numpen = "00"
                Else
                    FileGet(4, tipo10, re, True)
                    If Mid(tipo10, 4, 2) <> nincap1 Then
                        re = re + 1
                        GoTo 81
                    End If
                    nomdepto = Mid(tipo10, 12, 40)
                    depto2 = Mid(tipo10, 52, 25)
                    numpen = Mid(tipo10, 132, 2)
                    ' datdepto joins columns 82-91 and 134-150 for the header line.
                    datdepto = Mid(tipo10, 82, 10) + Mid(tipo10, 134, 17)
                End If
                If regreso = 1 Then GoTo 5
                If regreso = 2 Then GoTo 6
                If regreso = 3 Then GoTo 13
                If regreso = 4 Then GoTo 42
                If regreso = 5 Then GoTo 93
84:
                'BUSCAR EL EMPLEADO EN EL MAESTRO
                posbus = LOF(2) / 600
                re2 = LOF(2) / 600
                entbus = Int(re2)
                fracbus = re2 - entbus + 1
                pasobus = posbus
                pasomy = re2
                Do
                    If posbus < 1 Then posbus = 1
                    If posbus > LOF(2) / 600 Then posbus = LOF(2) / 600
                    FileGet(2, tipo8, posbus, True)
                    If pasomy < 0.01 Then GoTo 11
                    regbus = tipo8
                    pasobus = pasobus / 2
                    pasomy = pasomy / 2
                    clavebus = Mid(regbus, 1, 4)
                    If clavebus > matrix1 Then
                        posbus = posbus - pasobus
                        re2 = re2 - pasomy
                        posbus = Int(re2)
                        entbus = Int(re2)
                        fracbus = re2 - entbus + 1
                    ElseIf clavebus < matrix1 Then
                        posbus = posbus + pasobus
                        re2 = re2 + pasomy
                        posbus = Int(re2)
                        entbus = Int(re2)
                        fracbus = re2 - entbus + 1
                    Else
                        Exit Do
                    End If
                Loop
                ' A match leaves re2 on the found record, so label 11 reads that record again and
                ' confirms the key.
                re2 = posbus
                hallado = 1
                GoTo 11
85:
                ' Label 85 routes the end of the run. Mode 1 goes to the tax and listbox summary
                ' at label 88, and mode 0 ends the run. Any other mode goes through a page start
                ' with regreso4 set to 6 to reach the file summary at label 86.
                If tipnom = 1 Then GoTo 88
                If tipnom = 0 Then GoTo 104
                regreso4 = 6
                GoTo 40
86:
                PrintLine(7, Space(30) + "            R E S U M E N ")
                PrintLine(7, " ")
                ' The salary is split into normal and seventh-day pay by subtracting the
                ' seventh-day total asept, and vacations are split the same way with asepvac.
                mes11 = Val(tsueldo) - asept
                conta = 11
                NUMERO1(mes31, mes11, conta)
                snormal = mes31
                mes11 = asept
                conta = 11
                NUMERO1(mes31, mes11, conta)
                ssept = mes31
                mes11 = Val(tvaca) - asepvac
                conta = 11
                NUMERO1(mes31, mes11, conta)
                vvaca = mes31
                mes11 = asepvac
                conta = 11
                NUMERO1(mes31, mes11, conta)
                vsept = mes31
                If Val(tsueldo) <> 0 Then
                    PrintLine(7, Space(30) + "SALARIO NORMAL               " + snormal)
                    If Val(ssept) = 0 And Val(tsueldo) = 0 Then GoTo 87
                    PrintLine(7, Space(30) + "Septimo Dia                  " + ssept + tsueldo)
                End If
87:
                If Val(thext) <> 0 Then PrintLine(7, Space(30) + "HORAS EXTRAS                 " + thext)
                ' Optional concepts print only when their total is non-zero, captioned with the
                ' names read from PERCEB and DEDUCB.
                If Val(tdet16) <> 0 Then PrintLine(7, Space(30) + DET16 + "         " + tdet16)
                If Val(tdet12) <> 0 Then PrintLine(7, Space(30) + DET12 + "         " + tdet12)
                If Val(tdet14) <> 0 Then PrintLine(7, Space(30) + DET14 + "         " + tdet14)
                If Val(tdet18) <> 0 Then PrintLine(7, Space(30) + DET18 + "         " + tdet18)
                If Val(tvaca) <> 0 Then PrintLine(7, Space(30) + "Vacaciones                   " + vvaca)
                If Val(vsept) <> 0 Then PrintLine(7, Space(30) + "Septimo Dia                  " + vsept)
                If Val(tprima) <> 0 Then PrintLine(7, Space(30) + "Prima Vacacional             " + tprima)
                If Val(tagui) <> 0 Then PrintLine(7, Space(30) + "Aguinaldo                    " + tagui)
                If Val(tdomi) <> 0 Then PrintLine(7, Space(30) + "Prima Dominical              " + tdomi)
                If Val(tptu) <> 0 Then PrintLine(7, Space(30) + "PTU                          " + tptu)
                If Val(tdet20) <> 0 Then PrintLine(7, Space(30) + DET20 + "         " + tdet20)
                If Val(tdet22) <> 0 Then PrintLine(7, Space(30) + DET22 + "         " + tdet22)
                If Val(tsubpag) <> 0 Then PrintLine(7, Space(30) + "Subsidio P/ Empleo PAGADO    " + tsubpag)
                If Val(t90) <> 0 Then PrintLine(7, Space(30) + "90 DIAS                      " + t90)
                If Val(t20) <> 0 Then PrintLine(7, Space(30) + "20 DIAS                      " + t20)
                ' The file prints the 12-day line when either total is non-zero, while the listbox
                ' summary at label 88 requires both to be above zero.
                If Not (Val(t12) = 0 And Val(tindem) = 0) Then PrintLine(7, Space(30) + "12 DIAS                      " + t12 + tindem)
                If Val(timss) <> 0 Then PrintLine(7, Space(30) + "IMSS                         " + timss1)
                If Not (Val(trcv) = 0 And Val(timss) = 0) Then PrintLine(7, Space(30) + "R.C.V.                       " + trcv + timss)
                If Val(tisr) <> 0 Then PrintLine(7, Space(30) + "ISR                          " + tisr)
                If Val(tded1) <> 0 Then
                    PrintLine(7, Space(30) + dedet1 + "         " + tded1)
                    ' Below each deduction total, every stored employee line with a positive
                    ' amount in that deduction's FENTRA slot is listed, showing the name from
                    ' columns 1-37 and the amount from the slot.
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 137, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 137, 11))
                    Next
                End If
                If Val(tded3) <> 0 Then
                    PrintLine(7, Space(30) + dedet3 + "         " + tded3)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 148, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 148, 11))
                    Next
                End If
                If Val(tinfo) <> 0 Then
                    PrintLine(7, Space(30) + "ABONO Credito INFONAVIT      " + tinfo)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 38, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 38, 11))
                    Next
                End If
                If Val(tfona) <> 0 Then
                    PrintLine(7, Space(30) + "ABONO Credito FONACOT 1      " + tfona)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 49, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 49, 11))
                    Next
                End If
                If Val(tded4) <> 0 Then
                    PrintLine(7, Space(30) + dedet5 + "         " + tded4)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 60, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 60, 11))
                    Next
                End If
                ' The captions are chosen again here in the padded form that lines up with the
                ' other summary captions.
                If tipfal = 0 Or tipfal = 3 Then
                    nompen = "Pension Alimenticia          "
                Else
                    nompen = "Fondo de Ahorro              "
                End If
                If Val(tpen) <> 0 Then
                    PrintLine(7, Space(30) + nompen + tpen)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 71, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 71, 11))
                    Next
                End If
                If tipfal1 = 0 Or tipfal1 = 3 Then
                    nompen2 = "Pension Alimenticia          "
                Else
                    nompen2 = "Fondo de Ahorro              "
                End If
                If Val(tahorro) <> 0 Then
                    PrintLine(7, Space(30) + nompen2 + tahorro)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 82, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 82, 11))
                    Next
                End If
                If Val(tded5) <> 0 Then
                    PrintLine(7, Space(30) + dedet4 + "         " + tded5)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 93, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 93, 11))
                    Next
                End If
                If Val(tded6) <> 0 Then
                    PrintLine(7, Space(30) + dedet7 + "         " + tded6)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 104, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 104, 11))
                    Next
                End If
                If Val(tded2) <> 0 Then
                    PrintLine(7, Space(30) + dedet2 + "         " + tded2)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 115, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 115, 11))
                    Next
                End If
                If Val(tded7) <> 0 Then
                    PrintLine(7, Space(30) + dedet6 + "         " + tded7)
                    For ren = 1 To nsr - 1
                        If Val(Mid(FENTRA(ren), 126, 11)) > 0 Then PrintLine(7, Space(33) + Mid(FENTRA(ren), 1, 37) + Mid(FENTRA(ren), 126, 11))
                    Next
                End If
                PrintLine(7, " ")
                ' The grand totals are the payroll-wide perception, deduction and net sums
                ' formatted at label 45.
                PrintLine(7, Space(30) + "TOTAL PERCEPCIONES           " + ttper)
                PrintLine(7, Space(30) + "TOTAL DEDUCCIONES            " + ttded)
                PrintLine(7, Space(30) + "                             -----------")
                PrintLine(7, Space(30) + "N E T O                      " + tneto)
                If Val(tvale) > 0 Then PrintLine(7, Space(30) + "VALE ELECTRONICO             " + tvale)
                PrintLine(7, " ")
                ' Taxable and exempt totals close the summary figures, followed by the calculated
                ' subsidy when non-zero and the three hour totals.
                PrintLine(7, Space(30) + "TOTAL GRAVADO                " + tgravado)
                PrintLine(7, Space(30) + "TOTAL EXENTO                  " + texento)
                PrintLine(7, " ")
                If Val(tsubcal) <> 0 Then PrintLine(7, Space(30) + "Subsidio P/ Empleo calculado " + tsubcal)
                PrintLine(7, Space(30) + "Horas Normales Trabajadas       " + thnor)
                PrintLine(7, Space(30) + "Horas Extras Dobles             " + thdob)
                PrintLine(7, Space(30) + "Horas Extras TripleS            " + thtri)
                PrintLine(7, " ")
88:
                'IMPUESTOS SOBRE NOMINA
                imp1 = Int((Val(ttper) - (Val(tptu) + Val(t90) + Val(t20) + Val(t12) + Val(tsubpag) + Val(tdet20) + asubemp + aisrfav + aisraj + asuberr)) * 0.01 * 100 + 0.5) / 100
                ' impbase applies the percentage in semana1, and impadic adds the surcharge
                ' fraction semipau1 on top. For example, a base of 10000 at 2 percent gives 200, a
                ' surcharge of 15 adds 30, and imp1t is 230.
                impbase = Int((Val(ttper) - (Val(tptu) + Val(t90) + Val(t20) + Val(t12) + Val(tsubpag) + Val(tdet20) + asubemp + aisrfav + aisraj + asuberr)) * (Val(semana1) / 100) * 100 + 0.5) / 100
                semipau1 = Val(semipaus) / 100
                impadic = Int(impbase * semipau1 * 100 + 0.5) / 100
                imp1t = impbase + impadic
                mes11 = impbase
                conta = 11
                NUMERO1(mes31, mes11, conta)
                imp1s = mes31
                mes11 = impadic
                conta = 11
                NUMERO1(mes31, mes11, conta)
                impad1 = mes31
                ' The same base also gets fixed 2 and 3 percent figures: imp2t includes the
                ' surcharge and imp3 does not.
                impbase = Int((Val(ttper) - (Val(tptu) + Val(t90) + Val(t20) + Val(t12) + Val(tsubpag) + Val(tdet20) + asubemp + aisrfav + aisraj + asuberr)) * 0.02 * 100 + 0.5) / 100
                impadic = Int(impbase * semipau1 * 100 + 0.5) / 100
                imp2t = impbase + impadic
                mes11 = impbase
                conta = 11
                NUMERO1(mes31, mes11, conta)
                imp2s = mes31
                mes11 = impadic
                conta = 11
                NUMERO1(mes31, mes11, conta)
                impad2 = mes31
                imp3 = Int((Val(ttper) - (Val(tptu) + Val(t90) + Val(t20) + Val(t12) + Val(tsubpag) + Val(tdet20) + asubemp + aisrfav + aisraj + asuberr)) * 0.03 * 100 + 0.5) / 100
                mes11 = imp1t
                conta = 11
                NUMERO1(mes31, mes11, conta)
                simp1t = mes31
                mes11 = imp2t
                conta = 11
                NUMERO1(mes31, mes11, conta)
                simp2t = mes31
                ' tinfo5 and tsar total two per-record contribution fields, from columns 329-336
                ' and 321-328, for the 5% and 2% lines.
                mes11 = aapvn4
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tinfo5 = mes31
                mes11 = aapvn3
                conta = 11
                NUMERO1(mes31, mes11, conta)
                tsar = mes31
                mes11 = imp3
                conta = 11
                NUMERO1(mes31, mes11, conta)
                simp3 = mes31
                ' Modes other than 1 print the tax lines into the file at label 89. Mode 1
                ' rebuilds the whole summary in List1 using greater-than-zero tests, so negative
                ' totals are printed in the file but left out of the list.
                If tipnom <> 1 Then GoTo 89
                List1.Items.Add(Space(20) + "            R E S U M E N ")
                List1.Items.Add("")
                mes11 = Val(tsueldo) - asept
                conta = 11
                NUMERO1(mes31, mes11, conta)
                snormal = mes31
                mes11 = asept
                conta = 11
                NUMERO1(mes31, mes11, conta)
                ssept = mes31
                mes11 = Val(tvaca) - asepvac
                conta = 11
                NUMERO1(mes31, mes11, conta)
                vvaca = mes31
                mes11 = asepvac
                conta = 11
                NUMERO1(mes31, mes11, conta)
                vsept = mes31
                If Val(tsueldo) > 0 Then List1.Items.Add(Space(20) + "SALARIO NORMAL               " + snormal)
                If Val(ssept) > 0 And Val(tsueldo) > 0 Then List1.Items.Add(Space(20) + "Septimo Dia                  " + ssept + tsueldo)
                If Val(thext) > 0 Then List1.Items.Add(Space(20) + "HORAS EXTRAS                 " + thext)
                If Val(tdet16) > 0 Then List1.Items.Add(Space(20) + DET16 + "         " + tdet16)
                If Val(tdet12) > 0 Then List1.Items.Add(Space(20) + DET12 + "         " + tdet12)
                If Val(tdet14) > 0 Then List1.Items.Add(Space(20) + DET14 + "         " + tdet14)
                If Val(tdet18) > 0 Then List1.Items.Add(Space(20) + DET18 + "         " + tdet18)
                If Val(tvaca) > 0 Then List1.Items.Add(Space(20) + "Vacaciones                   " + vvaca)
                If Val(vsept) > 0 Then List1.Items.Add(Space(20) + "Septimo Dia                  " + vsept)
                If Val(tprima) > 0 Then List1.Items.Add(Space(20) + "Prima Vacacional             " + tprima)
                If Val(tagui) > 0 Then List1.Items.Add(Space(20) + "Aguinaldo                    " + tagui)
                If Val(tdomi) > 0 Then List1.Items.Add(Space(20) + "Prima Dominical              " + tdomi)
                If Val(tptu) > 0 Then List1.Items.Add(Space(20) + "PTU                          " + tptu)
                If Val(tdet20) > 0 Then List1.Items.Add(Space(20) + DET20 + "         " + tdet20)
                If Val(tdet22) > 0 Then List1.Items.Add(Space(20) + DET22 + "         " + tdet22)
                If Val(tsubpag) > 0 Then List1.Items.Add(Space(20) + "Subsidio P/ Empleo PAGADO    " + tsubpag)
                If Val(t90) > 0 Then List1.Items.Add(Space(20) + "90 DIAS                      " + t90)
                If Val(t20) > 0 Then List1.Items.Add(Space(20) + "20 DIAS                      " + t20)
                If Val(t12) > 0 And Val(tindem) > 0 Then List1.Items.Add(Space(20) + "12 DIAS                      " + t12 + tindem)
                If Val(timss) > 0 Then List1.Items.Add(Space(20) + "IMSS                         " + timss1)
                If Val(trcv) > 0 And Val(timss) > 0 Then List1.Items.Add(Space(20) + "R.C.V.                       " + trcv + timss)
                If Val(tisr) > 0 Then List1.Items.Add(Space(20) + "ISR                          " + tisr)
                If Val(tded1) > 0 Then List1.Items.Add(Space(20) + dedet1 + "         " + tded1)
                If Val(tded3) > 0 Then List1.Items.Add(Space(20) + dedet3 + "         " + tded3)
                If Val(tinfo) > 0 Then List1.Items.Add(Space(20) + "ABONO Credito INFONAVIT      " + tinfo)
                If Val(tfona) > 0 Then List1.Items.Add(Space(20) + "ABONO Credito FONACOT 1      " + tfona)
                If Val(tded4) > 0 Then List1.Items.Add(Space(20) + dedet5 + "         " + tded4)
                If tipfal = 0 Or tipfal = 3 Then
                    nompen = "Pension Alimenticia          "
                Else
                    nompen = "Fondo de Ahorro              "
                End If
                If Val(tpen) > 0 Then List1.Items.Add(Space(20) + nompen + tpen)
                If tipfal1 = 0 Or tipfal1 = 3 Then
                    nompen2 = "Pension Alimenticia          "
                Else
                    nompen2 = "Fondo de Ahorro              "
                End If
                If Val(tahorro) > 0 Then List1.Items.Add(Space(20) + nompen2 + tahorro)
                If Val(tded5) > 0 Then List1.Items.Add(Space(20) + dedet4 + "         " + tded5)
                If Val(tded6) > 0 Then List1.Items.Add(Space(20) + dedet7 + "         " + tded6)
                If Val(tded2) > 0 Then List1.Items.Add(Space(20) + dedet2 + "         " + tded2)
                If Val(tded7) > 0 Then List1.Items.Add(Space(20) + dedet6 + "         " + tded7)
                List1.Items.Add("")
                List1.Items.Add(Space(80))
                List1.Items.Add(Space(20) + "TOTAL PERCEPCIONES           " + ttper)
                List1.Items.Add(Space(20) + "TOTAL DEDUCCIONES            " + ttded)
                List1.Items.Add(Space(20) + "                             -----------")
                List1.Items.Add(Space(20) + "N E T O                      " + tneto)
                If Val(tvale) > 0 Then List1.Items.Add(Space(20) + "VALE ELECTRONICO             " + tvale)
                List1.Items.Add(Space(80))
                If Val(tsubcal) <> 0 Then List1.Items.Add(Space(20) + "Subsidio P/ Empleo calculado " + tsubcal)
                List1.Items.Add(Space(20) + "Horas Normales Trabajadas       " + thnor)
                List1.Items.Add(Space(20) + "Horas Extras Dobles             " + thdob)
                List1.Items.Add(Space(20) + "Horas Extras TripleS            " + thtri)
                List1.Items.Add(Space(80))
                List1.Items.Add(Space(20) + semana1 + "% S/SueldoS + " + semipau + "        " + imp1s + impad1 + simp1t)
                List1.Items.Add(Space(20) + "5% INFONAVIT                 " + tinfo5)
                List1.Items.Add(Space(20) + "2% S.A.R.                    " + tsar)
                ' Focusing List1 finishes the listbox summary before control goes to the final
                ' cleanup.
                List1.Focus()
                GoTo 104
89:
                PrintLine(7, Space(30) + semana1 + "% S/SueldoS + " + semipau + "        " + imp1s + impad1 + simp1t)
                PrintLine(7, Space(30) + "5% INFONAVIT                 " + tinfo5)
                PrintLine(7, Space(30) + "2% S.A.R.                    " + tsar)
                ' regreso2 set to 2 makes the cash table at label 72 end the run afterwards. In
                ' mode 2 the table is skipped and only that return is taken.
                regreso2 = 2
                GoTo 72
91:
                ' A missing employee stops the whole run: the message names the key, all files
                ' close, and no totals are produced.
                MsgBox("La Clave " + Mid(tipo7, 1, 4) + " no existe", MsgBoxStyle.OkOnly)
                FileClose()
                GoTo 104
92:
                ' In mode 1, the page start runs the department lookup with regreso 5, which
                ' returns to label 93 to refresh the form labels instead of printing.
                re = 1
                regreso = 5
                GoTo 81
93:
                nomdepto1 = nomdepto
                datdepto1 = datdepto
                ' The form labels show the department and period caption, and the period dates
                ' from nuevasio1 and nuevasio split into two-digit groups. Label4 is assigned
                ' twice and keeps the second text.
                Label2.Text = nincap1 + " " + nomdepto1 + DET24 + " " + fesem
                Label3.Text = Strings.Left(nuevasio1, 2) + "/" + Mid(nuevasio1, 3, 2) + "/" + Strings.Right(nuevasio1, 2) + " AL " + Strings.Left(nuevasio, 2) + "/" + Mid(nuevasio, 3, 2) + "/" + Strings.Right(nuevasio, 2) + Space(35)
                Label4.Text = "PUESTO                 Sueldo INTEGRADO  DIAS  HORAS  EXTRAS                     "
                Label4.Text = "FOLIO INGRESO CURP                CONTRATACION TIPO.SAL.   JORNADA   U.T.L."
                If tratupro = 1 Then
                    Label8.Text = "DIAS       Sueldo     OTROS     SUB.EMPLEO IMSS       ISR        DESCUENTOS       NETO"
                Else
                    Label8.Text = "  TAR. 96          TOT-ISR  SUB/CALC ISR  NETO         PERCEPC. DEDUCC.  NETO  "
                End If
                GoTo 43
96:
                'RECIBO DEL EMPLEADO EN LISTBOX
                mes11 = Val(png) - Val(incrore)
                ' Label 96 builds a List1 receipt. Each non-zero perception goes into td and each
                ' non-zero deduction into te, and both then print side by side. sueldon is salary
                ' less the seventh day, which gets its own line.
                conta = 11
                NUMERO1(mes31, mes11, conta)
                sueldon = mes31
                If Val(sueldon) > 0 Then
                    td(nper) = "Sueldo              " + sueldon
                    nper = nper + 1
                End If
                If Val(incrore) > 0 Then
                    td(nper) = "Septimo Dia         " + incrore
                    nper = nper + 1
                End If
                If Val(pepe) > 0 Then
                    td(nper) = "Horas Extras Dobles " + pepe
                    nper = nper + 1
                End If
                If Val(ze) > 0 Then
                    td(nper) = "Horas Extras Triple " + ze
                    nper = nper + 1
                End If
                If Val(HPV) > 0 Then
                    td(nper) = DET12 + HPV
                    nper = nper + 1
                End If
                If Val(ACP) > 0 Then
                    td(nper) = DET14 + ACP
                    nper = nper + 1
                End If
                If Val(SUELDO) > 0 Then
                    td(nper) = DET16 + SUELDO
                    nper = nper + 1
                End If
                If Val(AVP) > 0 Then
                    td(nper) = DET18 + AVP
                    nper = nper + 1
                End If
                If Val(ACP1) > 0 Then
                    td(nper) = DET22 + ACP1
                    nper = nper + 1
                End If
                If Val(adh) > 0 Then
                    td(nper) = "ISR A FAVOR ANUAL   " + adh
                    nper = nper + 1
                End If
                If Val(adj) > 0 Then
                    td(nper) = "ISR AJUSTADO SUBSID " + adj
                    nper = nper + 1
                End If
                If Val(adi) > 0 Then
                    td(nper) = "SUBSIDI PAG. ERROR  " + adi
                    nper = nper + 1
                End If
                If Val(APV) > 0 Then
                    td(nper) = "PTU                 " + APV
                    nper = nper + 1
                End If
                If Val(TOT2) > 0 Then
                    td(nper) = "Aguinaldo           " + TOT2
                    nper = nper + 1
                End If
                ' vacneto separates vacation pay from its seventh-day part in the same way.
                mes11 = Val(TOT1) - Val(incrore1)
                conta = 11
                NUMEROS(mes31, mes11, conta)
                vacneto = mes31
                If Val(vacneto) > 0 Then
                    td(nper) = "Vacaciones         " + vacneto
                    nper = nper + 1
                End If
                If Val(incrore1) > 0 Then
                    td(nper) = "Septimo Dia Vac.   " + incrore1
                    nper = nper + 1
                End If
                If Val(salar) > 0 Then
                    td(nper) = "Prima Vacacional    " + salar
                    nper = nper + 1
                End If
                If Val(FPT) > 0 Then
                    td(nper) = "Prima Dominical     " + FPT
                    nper = nper + 1
                End If
                If Val(FDT) > 0 Then
                    td(nper) = DET20 + FDT
                    nper = nper + 1
                End If
                If Val(IMSS1) > 0 Then
                    td(nper) = "Subsidio P/ Empleo  " + IMSS1
                    nper = nper + 1
                End If
                If Val(tot5) > 0 Then
                    td(nper) = "Indem 90 Dias       " + tot5
                    nper = nper + 1
                End If
                If Val(tot6) > 0 Then
                    td(nper) = "Indem 20 Dias       " + tot6
                    nper = nper + 1
                End If
                If Val(tot7) > 0 Then
                    td(nper) = "Prima Antiguedad    " + tot7
                    nper = nper + 1
                End If
                ' A negative vale is listed as a subsidy perception with a zero ISR deduction. A
                ' positive vale becomes the ISR deduction with a .00 subsidy and skips the subsidy
                ' line.
                If Strings.Left(vale, 1) = "-" Then
                    subper = Strings.Right(vale, 11)
                    isrded = "      0.0"
                Else
                    isrded = Strings.Right(vale, 11)
                    subper = "        .00"
                    GoTo 98
                End If
                td(nper) = "Subsidio P/ Empleo  " + subper
                nper = nper + 1
98:
                If Strings.Left(vale, 1) <> "-" Then
                    If Val(Strings.Right(vale, 11)) > 0 Then
                        te(nded) = "ISR                 " + Strings.Right(vale, 11)
                        nded = nded + 1
                    End If
                End If
                If Val(isp) > 0 Then
                    te(nded) = "IMSS                " + isp
                    nded = nded + 1
                End If
                If Val(TDC) > 0 Then
                    te(nded) = "R.C.V.              " + TDC
                    nded = nded + 1
                End If
                If Val(TDE) > 0 Then
                    te(nded) = dedet6 + TDE
                    nded = nded + 1
                End If
                If Val(adh6) > 0 Then
                    te(nded) = "ISR A PAGAR ANUAL   " + adh6
                    nded = nded + 1
                End If
                If Val(adj7) > 0 Then
                    te(nded) = "AJUSTE AL SUBSIDIO  " + adj7
                    nded = nded + 1
                End If
                If Val(adi8) > 0 Then
                    te(nded) = "AJUSTE EN SUB.PAGAD " + adi8
                    nded = nded + 1
                End If
                If Val(mde) > 0 Then
                    te(nded) = "INFONAVIT           " + mde
                    nded = nded + 1
                End If
                If Val(fdst) > 0 Then
                    te(nded) = "FONACOT 1           " + fdst
                    nded = nded + 1
                End If
                If Val(incred) > 0 Then
                    te(nded) = dedet5 + incred
                    nded = nded + 1
                End If
                If Val(ARF) > 0 Then
                    te(nded) = dedet1 + ARF
                    nded = nded + 1
                End If
                If Val(tdesc) > 0 Then
                    te(nded) = dedet2 + tdesc
                    nded = nded + 1
                End If
                If Val(R1) > 0 Then
                    te(nded) = dedet3 + R1
                    nded = nded + 1
                End If
                If tipfal = 0 Or tipfal = 3 Then
                    nompen = "Pension Alimenticia "
                Else
                    nompen = "Fondo de Ahorro     "
                End If
                If Val(suple) > 0 Then
                    te(nded) = nompen + suple
                    nded = nded + 1
                End If
                If tipfal1 = 0 Or tipfal1 = 3 Then
                    nompen2 = "Pension Alimenticia "
                Else
                    nompen2 = "Fondo de Ahorro     "
                End If
                If Val(infor) > 0 Then
                    te(nded) = nompen2 + infor
                    nded = nded + 1
                End If
                If Val(TDA) > 0 Then
                    te(nded) = dedet4 + TDA
                    nded = nded + 1
                End If
                If Val(TDB) > 0 Then
                    te(nded) = dedet7 + TDB
                    nded = nded + 1
                End If
                ' Each row pairs td(n) with te(n), up to the longer list and at most 24 rows. When
                ' perceptions outnumber deductions the extra rows hold only the perception;
                ' otherwise, missing perceptions are printed as 36 spaces.
                If nper > nded Then
                    conta = 1
                    Do
                        If conta = nper Then Exit Do
                        linper = Space(5) + Mid(td(conta), 1, 20) + Mid(td(conta), 21, 11)
                        If conta >= nded Then
                            List1.Items.Add(linper)
                        Else
                            linded = Space(14) + Mid(te(conta), 1, 20) + Mid(te(conta), 21, 11)
                            List1.Items.Add(linper + linded)
                        End If
                        conta = conta + 1
                    Loop While conta <= 24
                Else
                    conta = 1
                    Do
                        If conta = nded Then Exit Do
                        If conta >= nper Then
                            linper2 = Space(36)
                        Else
                            linper2 = Space(5) + Mid(td(conta), 1, 20) + Mid(td(conta), 21, 11)
                        End If
                        linded2 = Space(14) + Mid(te(conta), 1, 20) + Mid(te(conta), 21, 11)
                        List1.Items.Add(linper2 + linded2)
                        conta = conta + 1
                    Loop While conta <= 24
                End If
                List1.Items.Add("                         -----------" + Space(16) + "                  -----------")
                ' icp is rebuilt for the receipt using the three indemnity parts instead of tot18
                ' and without IMSS1. netcal now adds the subsidy and IMSS1, and takes ISR from
                ' isrded rather than from the signed vale.
                icp = Val(A3A6) + Val(HPV) + Val(ACP) + Val(SUELDO) + Val(AVP) + Val(ACP1) + Val(APV) + Val(TOT2) + Val(TOT1) + Val(salar) + Val(FPT) + Val(adh) + Val(adj) + Val(adi) + Val(FDT) + Val(tot5) + Val(tot6) + Val(tot7)
                netcal = Val(png) + icp + Val(subper) + Val(IMSS1) - (Val(isp) + Val(ARF) + Val(TDA) + Val(TDB) + Val(TDC) + Val(TDE) + Val(adh6) + Val(adj7) + Val(adi8) + Val(suple) + Val(infor) + Val(tdesc) + Val(R1) + Val(mde) + Val(fdst) + Val(incred) + Val(isrded))
                mes11 = Val(png) + icp + Val(subper) + Val(IMSS1)
                conta = 11
                NUMERO1(mes31, mes11, conta)
                totper = mes31
                mes11 = Val(isp) + Val(isrded) + Val(ARF) + Val(TDA) + Val(TDB) + Val(TDC) + Val(TDE) + Val(adh6) + Val(adj7) + Val(adi8) + Val(suple) + Val(infor) + Val(tdesc) + Val(R1) + Val(mde) + Val(fdst) + Val(incred)
                conta = 11
                NUMERO1(mes31, mes11, conta)
                totded = mes31
                mes11 = netcal
                conta = 11
                NUMERO1(mes31, mes11, conta)
                ' totper, totded and neto are overwritten with the receipt's figures, so both the
                ' cash count reached through label 20 and the totals at label 37 use them.
                neto = mes31
                If netcal < 0 Then
                    signo2 = "-"
                Else
                    signo2 = " "
                End If
                List1.Items.Add("                         " + totper + Space(16) + "                  " + totded)
                ' The voucher amount is shown beside the net only when valeel is positive.
                If Val(valeel) > 0 Then
                    List1.Items.Add("VALE ELECTRONICO = " + valeel + Space(20) + "     NETO A PAGAR  $" + neto + signo2)
                Else
                    List1.Items.Add(Space(50) + "     NETO A PAGAR  $" + neto + signo2)
                End If
                List1.Items.Add(Space(50) + "                    ===========")
                recibos = recibos + 1
                ' Clearing the first 24 slots and resetting both counters prepares td and te for
                ' the next employee.
                conta = 1
                Do
                    td(conta) = ""
                    te(conta) = ""
                    conta = conta + 1
                Loop While conta <= 24
                nded = 1
                nper = 1
                GoTo 20
102:
                'DESCUENTOS DEL EMPLEADO PARA EL RESUMEN
                mes11 = pinfo
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dinfo = mes31
                mes11 = pfona
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dfona = mes31
                mes11 = pded4
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dded4 = mes31
                mes11 = ppen
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dpen = mes31
                mes11 = pahorro
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dahorro = mes31
                mes11 = pded5
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dded5 = mes31
                mes11 = pded6
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dded6 = mes31
                mes11 = pded2
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dded2 = mes31
                mes11 = pded7
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dded7 = mes31
                mes11 = pded1
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dded1 = mes31
                mes11 = pded3
                conta = 11
                NUMERO1(mes31, mes11, conta)
                dded3 = mes31
                ' Label 86 reads the stored amounts back at columns 38, 49, 60, 71, 82, 93, 104,
                ' 115, 126, 137 and 148 after the 37-character name, so each formatted amount here
                ' must be exactly 11 characters wide.
                FENTRA(nsr) = nomemp + dinfo + dfona + dded4 + dpen + dahorro + dded5 + dded6 + dded2 + dded7 + dded1 + dded3
                nsr = nsr + 1
                pinfo = 0
                pfona = 0
                pded4 = 0
                ppen = 0
                pahorro = 0
                pded5 = 0
                pded6 = 0
                pded2 = 0
                pded7 = 0
                pded1 = 0
                pded3 = 0
                If recipe = 1 Then GoTo 9
                If recipe = 2 Then GoTo 44
103:
            End If
104:
            ' Every path through the record loop ends here. Remaining files close, and then List1
            ' is searched for the first line whose first 33 characters match the text read from
            ' ETIQ.
            FileClose()
            FileOpen(1, La400.Text + "ETIQ.TXT", OpenMode.Input)
            Input(1, etiq)
            FileClose(1)
            For conta = 0 To List1.Items.Count - 1
                ' renglon keeps the index of the first matching line. With no match, label 106
                ' skips the selection.
                If Mid(CStr(List1.Items(conta)), 1, 33) = Strings.Left(etiq, 33) Then
                    renglon = conta
                    GoTo 105
                End If
            Next
            GoTo 106
105:
            ' The last item is selected first and the matching line second.
            List1.SetSelected(List1.Items.Count - 1, True)
            List1.SetSelected(CInt(renglon), True)
            FileClose()
106:
            ProgressBar1.Visible = False
        End If
        FileClose()
        ' NOMAS is deleted on every path out of the method, including an empty file or a missing
        ' employee, so the movement records are consumed by a single run.
        Kill(La400.Text + "NOMAS" + cinco + ".TXT")
    End Sub

End Class
