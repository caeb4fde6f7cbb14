' Computes a worker's settlement inside one PrintPage event. RUTINA loads layout, company,
' minimum-wage and tariff data from files, checks the two typed dates, and stops if MOVNOM holds
' data or the NOM history has a type-6 record for the key and baja date. It finds the worker in
' MSTNOM by binary search and, when the ISR box is negative, derives exemptions, seniority and ISR
' from two TAR1 passes. MODO then prints a letter (1) or receipt (2), copying rows to the NOMINA
' file, or writes one movement record (3). Labels reached by GoTo serve as subroutines; RETORNO
' and VUELTA pick the return point.
Partial Public Class duro23
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a single PrintPage event and does not set HasMorePages, so all output lands on one
    ''' page. With a calculated ISR the labels run in this order: date checks, file setup,
    ''' BUSCANOMINA, CHECACAPTURA, BUSCAMAESTRO, VALIDATRAB, optionally SUMAPAGOS, AJUSTAAGUI,
    ''' CALCULAEXENTOS, CALCANTIG, CALCEXENTO, the tariff passes, LIMITAISR, TOTALES, LEEMAESTRO,
    ''' BUSCADEPTO and then the MODO-specific output.
    ''' </summary>
    Private Sub RUTINA(ByVal sender As System.Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim TIPOCALC As String
        Dim SUBSIDIOA, SUBSIDIO, IMPUESTOA, IMPUESTO As Double
        Dim TIPOISR As String
        Dim AJUSTE, SUMANDO, SUMA, VACDIAS2, DIASVAC, DIASFIN, DIASINI As Double
        Dim CLAVE1 As String
        Dim IMP01, IMP02, IMP03, IMP04, IMP05, IMP06 As Double
        Dim TXTCOMP1 As String
        Dim IMP07, IMP08, IMP09, IMP10, IMP11, IMP12, IMP13, IMP14, IMP15, IMP16, IMP17, IMP18, IMP19, IMP20, IMP21, IMP22, IMP23, IMP24, IMP25, IMP26 As Double
        Dim TXTSUMA As String
        Dim IMP27 As Double
        Dim TXTCOMP2 As String
        Dim IMP28 As Double
        Dim TEMPA, SUFVEINT, TXTMILES, TXTUNIDADES, UNIDAD, CENTENA, DECENA, UNION1, TEMPB, DEPTO As String
        Dim SUBEMP As Double
        Dim NUMTXT As String
        Dim EXTRA6, EXTRA5, EXTRA4, EXTRA3, EXTRA2, EXTRA1, SUBSIDIOFIN As Double
        Dim FINGRESO As String
        Dim ENCONTRADO, CAPTURADA As Double
        Dim MESHOY, NOMMES, CLAVEDEP As String
        Dim GENPRE, PREPUN, PREASI, INDEM, VACA2, VACA1, SALMINC As Double
        Dim FEDIA As String
        Dim GRUPO As Double
        Dim CIA, CIA1 As String
        Dim ERRFECHA, MODO, FALTAS, FALTAS1 As Double
        Dim PUESTO As String
        Dim EXENTO1, AGUIPAG, PRIMPAG, INDAGUI As Double
        Dim GRAEXE As String
        Dim EXENTOACUM As Double
        Dim INTER, TAMANO, OTROS, INDPUES, INDQUI, INDOTRA, VENTAN, PAGINA As Single
        Dim LET10, LET20, ESPACIOS, LINEAS, LINQ, LINQ1, HOJAS1, HOJAS2, PAPEL, ALIMEN, NEGRITAS As Single
        ' The first field of LETRAS.TXT is the font family name used for every drawn row; PUESTO
        ' is reused to hold it.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, PUESTO)
        FileClose(1)
        ' Input reads fields one after another, so FONTS.TXT must hold its eight values in exactly
        ' this order; INDQUI becomes the font size in points.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, INTER)
        Input(1, TAMANO)
        Input(1, OTROS)
        Input(1, INDPUES)
        Input(1, INDQUI)
        Input(1, INDOTRA)
        Input(1, VENTAN)
        Input(1, PAGINA)
        FileClose(1)
        ' Channel 1 stays open on LINEAS.TXT across the declarations below and is closed only
        ' after NEGRITAS, the eleventh field, is read; ALIMEN, the tenth field, sets how many
        ' spaces start each drawn row.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LET10)
        Input(1, LET20)
        Input(1, ESPACIOS)
        Input(1, LINEAS)
        Input(1, LINQ)
        Input(1, LINQ1)
        Input(1, HOJAS1)
        Input(1, HOJAS2)
        Input(1, PAPEL)
        Input(1, ALIMEN)
        Dim FECHAALT, FECHAING, FECHAREG, CLAVEREG, REGNOM As String
        Dim RESERVA, MARGINAL, CERO2, CERO1, EXCEDENTE, PORCENTAJE, ISRNETO, SUBCALC, SUBEMP2, IMPCALC, CUOTAFIJA, LIMINF, SUBSIDIOB, IMPUESTOB, VUELTA As Double
        Dim BASEMES, EXENTOB, EXENTOA, VARIOS, MINMES, SUBAPL, TOT01, TOT02, TOT03, AGUIGRAV1, TOT04, IMPTOTAL, TOT05, TOT06, TOT07, TOT08, TOT09, SUBTOTAL As Double
        Dim TOT10, TOT11, AGUIGRAV, TOT12, TOT13, PRIMAGRAV, TOT14, TOT15, TOT16, EXENTOC, INDGRAV, FACTOR, SALDIA, DIASANT1, DIASANIO As Double
        Dim DIASSTR As String
        Dim ANIOS, DIASANT, DIASTOT, DIAFIN, DIAINI, MESNUM, ANIOSDIF, ANIOFIN, ANIOINI, SALVAC7, SALVAC As Double
        Dim CLAVE4, REGMST As String
        Dim PASOREAL, PASOPOS, FRACCION, ENTERO, POSICION As Double
        Dim DEPTOLARGO, LINEA5, LINEA4, LINEA3, LINEA2, LINEA1, DEP2, DEP1, TXT01, TXTINFO As String
        Dim TOT17 As Double
        Dim TXT02, TXTSALV, TXT03, TXTISR, TXT04, TXT05, TXT06, TXT08, TXTDESC1, TXT09, TXT10, TXT11, TXT12, TXT13, TXTDESC2, TXT14, TXT15 As String
        Dim TXTSALMIN, TXTSALINT, TXTSALDIA, TXT16, TXT17, TXTEXTRAS, TXT18, TXT19, TXT20, TXT21, TXT22, TXT23, TXT24, TXT25, TXTPREST, TXT26, TXT27, TXT28 As String
        Dim CEROS, BLANCOS, FECHAP, FECHAM As String
        Dim SALVAR, SALINT, SALDIARIO As Double
        Dim TXTMILLON, TXTMIL As String
        Dim TERNA As Double
        Dim UNION3, DIGCEN, UNION2, DOSDIG, DIGDEC, UNION As String
        Dim VALCEN, VALDEC, VALUNI, IDXCEN, IDXDEC, IDXUNI, IDX, IDXINV As Double
        Dim CENTAVOS As String
        Dim ENTEROS As Double
        Dim CANTIDAD, TXTLETRAS As String
        Dim RETORNO, REGDEP As Double
        Dim CLAVEDEPTO, IMSS, RFC, NOMBRE, TXTGRANTOTAL, TXTSUMEXT, TXTEXTRA6, TXTEXTRA5, TXTEXTRA4, TXTEXTRA3, TXTEXTRA2, TXTEXTRA1, TXTTOTAL, TXTISRRET As String
        Dim TXTDESCA, TXTDESCB, TXTINFONAVIT, TXTPRESTAMO, TXTPRIANT, TXTIND20, TXTIND90, TXTCOMPEN, TXTSEPT, TXTPRIMA, TXTVAC, TXTAGUI As String
        Dim NUMLEN, NUMVAL, TOTALLIQ, CERO4, CERO3, SUMAEXTRAS, EXTRAS, ISR, DESCUENTO1, DESCUENTO2, INFONAVIT, PRESTAMOS As Double
        Dim PRIMAANT, INDEM20, INDEM90, COMPENSA, PRIMAVAC, SEPTIMO, VACACION, AGUINALDO As Double
        Dim MESINGRESO, CLAVEBUS, CLAVEFEC, CLAVE, FECHALARGA, FECHACORTA, LUGARFECHA, MESHOYNUM, FECHAMES, FECHABAJA As String
        Dim VALFECHA1, VALFECHA2 As Double
        Dim FECHAB, FECHAINV, FECHAREV, SIGLO, FECHA1 As String
        Dim POSREAL, CONT2, CONT1 As Double
        Dim MARGENTXT, FORMATO As String
        Dim REGMAE, REGTAR2, REGTAR3, REGTAR1, SALMIN As Double
        Dim CIUDAD, RFCCIA, DIRCIA, NOMCIA, CIAFIN, CIAINI As String
        Dim CONTADOR As Double
        Dim FEDIA1, DIG4, DIG3, DIG2, FECHATXT, ANIO, FECHAVAL, LEYENDA1, LEYENDA2 As String
        Dim EXENTO2 As Double
        Dim FECHAINI, FECHAINIC, FECHAFIN, FECHAFINC As String
        Dim POSNOM, POSNOMR, AGUIEXE, PRIMAEXE As Double
        Dim REGNOM2, FECHANOM, FECHANOMC, SIGLO1, SIGLO2, TXTEXENTO As String
        Dim DIASPRO As Double
        Dim TIPONOM, TIPOMOV, NOMTEMP As String
        Dim POS As Double
        Dim BAND1, BAND2, BAND3 As Boolean
        ' Space takes a whole count, so ALIMEN is converted; ALIMEN 4 gives four spaces. ESPACIO
        ' is put in front of text drawn on the page only, never in front of the copy written to
        ' channel 7.
        Dim ESPACIO As String = Space(ALIMEN)
        Input(1, NEGRITAS)
        FileClose(1)
        Dim ALTO As Single
        Dim MARGEN As Single = e1.MarginBounds.Left - 100
        Dim FUENTE As System.Drawing.Font
        ' A NEGRITAS of zero gives a regular face; any other value gives bold.
        If NEGRITAS = 0 Then
            FUENTE = New System.Drawing.Font(PUESTO, INDQUI, System.Drawing.FontStyle.Regular)
        Else
            FUENTE = New System.Drawing.Font(PUESTO, INDQUI, System.Drawing.FontStyle.Bold)
        End If
        ' YPOS starts one line height down and each row adds ALTO before it is drawn, so rows
        ' stack exactly one font height apart.
        Dim YPOS As Single = FUENTE.GetHeight(e1.Graphics)
        ALTO = FUENTE.GetHeight(e1.Graphics)
        ' All rows share this X position, 75 units left of the margin bounds; indentation comes
        ' only from the space strings in front of the text.
        Dim XPOS As Single = e1.MarginBounds.Left - 75
        ' MODO, read from RECORD1.TXT in the current directory, decides the output once the
        ' calculation is done: 1 the letter, 2 the receipt, 3 the movement record; any other value
        ' prints and writes no rows.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, MODO)
        FileClose(1)
        FECHAVAL = Text1.Text
        ' A nonzero ERRFECHA after FECHAS marks the date as invalid; the message, focus change and
        ' jump to SALIR all happen before any file is written.
        FECHAS(FECHAVAL, ERRFECHA)
        If ERRFECHA <> 0 Then
            MsgBox("La fecha de Baja esta incorrecta")
            Text1.Focus()
            GoTo SALIR
        End If
        FECHAVAL = Text16.Text
        FECHAS(FECHAVAL, ERRFECHA)
        If ERRFECHA <> 0 Then
            MsgBox("La fecha del Finiquito esta incorrecta")
            Text16.Focus()
            GoTo SALIR
        End If
        ' The year always gets the prefix 20 here, unlike the SIGLO rule used further down; a baja
        ' date 150324 gives ANIO 2024.
        ANIO = "20" & Strings.Right(Text1.Text, 2)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA1)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, FALTAS)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, FALTAS1)
        FileClose(1)
        ' FALTAS and FALTAS1 choose the captions for DESCUENTO1 and DESCUENTO2: 0 or 3 gives
        ' Pension Alimenticia, any other value Fondo de Ahorro padded to the same 19 characters so
        ' the amount after the caption does not shift.
        If FALTAS = 0 Or FALTAS = 3 Then LEYENDA1 = "Pension Alimenticia" Else LEYENDA1 = "Fondo de Ahorro    "
        If FALTAS1 = 0 Or FALTAS1 = 3 Then LEYENDA2 = "Pension Alimenticia" Else LEYENDA2 = "Fondo de Ahorro    "
        Dim FEDIAREG As String = New String(" "c, 8)
        FEDIAREG = "0101" & ANIO
        ' Overwrites the first eight bytes of the FEDIA file with 0101 and the baja year, so the
        ' FEDIA value read back below carries that year and its last two digits choose the yearly
        ' files.
        FileOpen(1, La400.Text & "FEDIA" & CIA1 & ".TXT", OpenMode.Random)
        FilePut(1, FEDIAREG, 1, True)
        FileClose(1)
        ' FileClose without arguments closes every channel opened with FileOpen, leaving channels
        ' 1 to 8 free for the files opened below.
        FileClose()
        ' FileGet with StringIsFixedLength True reads as many characters as the buffer already
        ' holds, so each buffer is pre-sized to its record length: 325 company, 48 tariff, 600
        ' master, history and movement, 150 department.
        Dim REGCIA As String = New String(" "c, 325)
        Dim REGTAR As String = New String(" "c, 48)
        Dim REG48A As String = New String(" "c, 48)
        Dim REG48B As String = New String(" "c, 48)
        Dim REGMST1 As String = New String(" "c, 600)
        Dim REGNOM3 As String = New String(" "c, 600)
        Dim REGNOM1 As String = New String(" "c, 600)
        Dim REGDEPTO As String = New String(" "c, 150)
        Dim REGMOV As String = New String(" "c, 600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA)
        FileClose(1)
        FileOpen(1, La400.Text & "GRAEXE" & CIA & ".TXT", OpenMode.Input)
        Input(1, GRAEXE)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
        FECHATXT = Text1.Text
        DIG2 = Strings.Right("00" & Text2.Text, 2)
        DIG3 = Strings.Right("00" & Text3.Text, 2)
        DIG4 = Strings.Right("00" & Text4.Text, 2)
        ' Right(FEDIA1, 2) is appended to the MIN1, TAR1, TAR2 and NOM file names below; with
        ' 01012024 the routine opens MIN124.TXT, TAR124.TXT, TAR224.TXT and NOM24 followed by the
        ' company code.
        FileOpen(1, La400.Text & "FEDIA" & CIA & ".TXT", OpenMode.Input)
        Input(1, FEDIA)
        FEDIA1 = FEDIA
        FileClose(1)
        Dim ARREGLO(100) As String
        CONTADOR = 1
        ' Record 1 of the company file is split into its first 255 and last 70 characters, and the
        ' fields below are cut from those two halves.
        FileOpen(1, La400.Text & "CIA" & CIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, REGCIA, 1, True)
        CIAINI = Strings.Left(REGCIA, 255)
        CIAFIN = Strings.Right(REGCIA, 70)
        FileClose(1)
        NOMCIA = Strings.Left(CIAINI, 45)
        Dim DIGITOS(20) As String
        ' DIRCIA joins record positions 226-255 with 256-260, the first five characters of CIAFIN;
        ' RFCCIA is positions 58-72 and CIUDAD positions 272-285.
        DIRCIA = Strings.Right(CIAINI, 30) & Mid(CIAFIN, 1, 5)
        RFCCIA = Mid(CIAINI, 58, 15)
        CIUDAD = Mid(CIAFIN, 17, 14)
        ' The minimum wage is stored in hundredths: SALMINC 20000 gives SALMIN 200.00. The
        ' exemption and tax steps keep working with SALMINC in hundredths; SALMIN only feeds the
        ' movement record.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(FEDIA1, 2) & ".TXT", OpenMode.Input)
        Input(1, SALMINC)
        SALMIN = SALMINC / 100
        FileClose(1)
        ' VACA1 is passed on to Vacaciones when vacation days are derived from seniority in
        ' CALCANTIG and ANIVERSARIO.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, VACA1)
        Input(1, VACA2)
        FileClose(1)
        FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
        Input(1, INDEM)
        FileClose(1)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        Input(1, PREASI)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, PREPUN)
        FileClose(1)
        FileOpen(1, La400.Text & "GENPRE" & CIA & ".TXT", OpenMode.Input)
        Input(1, GENPRE)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        ' LOF divided by any number is zero only for an empty file, so the routine goes on only
        ' when MOVNOM has no data; otherwise it reports a payroll in process and ends through
        ' SALIR.
        If LOF(1) / 250 = 0 Then
            FileClose(1)
        Else
            FileClose(1)
            GoTo NOMINAPROCESO
        End If
        CLAVEDEP = Strings.Right("     " & CLAVEDEP, 5)
        ' Channel 7 receives a plain-text copy of each printed row; the MODO 3 path never reaches
        ' a PrintLine(7) call, so the file is not opened in that mode.
        If MODO <> 3 Then FileOpen(7, La400.Text & "NOMINA" & CIA & ".TXT", OpenMode.Output)
        ' TAR1 rows are 48 characters: four 12-character fields for lower limit, upper limit,
        ' fixed fee and rate. REGTAR1 is the next row the bracket scan tests and has to be 1 when
        ' a scan starts.
        FileOpen(4, La400.Text & "TAR1" & Strings.Right(FEDIA1, 2) & ".TXT", OpenMode.Random, , , 48)
        REGTAR1 = 1
        FileOpen(6, La400.Text & "TAR2" & Strings.Right(FEDIA1, 2) & ".TXT", OpenMode.Random, , , 48)
        REGTAR2 = 1
        ' Channel numbers stay fixed until the next FileClose(): 1 MSTNOM master, 2 MOVNOM output,
        ' 3 MSTDEP departments, 4 TAR1, 6 TAR2, 7 NOMINA text, 8 NOM payroll history.
        FileOpen(1, La400.Text & "MSTNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        REGMAE = 1
        FORMATO = "##,###,###.##"
        MARGENTXT = "     "
        FileOpen(8, La400.Text & "NOM" & Strings.Right(FEDIA1, 2) & CIA & ".TXT", OpenMode.Random, , , 600)
        CONT1 = 1
        CONT2 = 1
        ' This six-space MARGENTXT replaces the five-space value above and is the left indent of
        ' the text rows; the witness heading uses Space(33) instead.
        MARGENTXT = "      "
        POSNOM = 1
        FileOpen(3, La400.Text & "MSTDEP" & CIA & ".TXT", OpenMode.Random, , , 150)
        FileOpen(2, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        POSREAL = 1
        FECHA1 = Text1.Text
        ' Two-digit years 00 to 25 are read as 20xx and all others as 19xx; the string comparison
        ' works because the year is always two digits. 150324 gives 2024, 150399 gives 1999.
        If Strings.Right(FECHA1, 2) >= "00" And Strings.Right(FECHA1, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        FECHAREV = FECHA1
        ' Turns DDMMYY into YYMMDD so dates sort correctly as strings: 150324 becomes 240315.
        ' FECHAINV keeps this form for the duplicate check in BUSCANOMINA.
        FECHAREV = Strings.Right(FECHAREV, 2) & Mid(FECHAREV, 3, 2) & Strings.Left(FECHAREV, 2)
        FECHAINV = FECHAREV
        FECHAB = FECHA1
        VALFECHA2 = Val(FECHA1)
        VALFECHA1 = Val(FECHA1)
        FECHABAJA = FECHA1
        FECHAMES = FECHA1
        FEDIA = FECHA1
        NOMES(FECHAMES, NOMMES)
        ' DateString is MM-dd-yyyy, so its first two characters are the current month, positions
        ' 4-5 the day and the last four the year.
        MESHOYNUM = Strings.Left(DateString, 2)
        NOMES1(MESHOYNUM, MESHOY)
        ' LUGARFECHA is printed above the signatures; with DateString 03-15-2024 it reads the
        ' city, then a 15 de, the month name from NOMES1, and de 2024 with a closing period.
        LUGARFECHA = CIUDAD & " a " & Mid(DateString, 4, 2) & " de " & MESHOY & " de " & Strings.Right(DateString, 4) & "."
        FECHACORTA = NOMMES & " " & Strings.Left(FECHA1, 2) & " " & SIGLO & Strings.Right(FECHA1, 2)
        ' FECHALARGA spells the baja date for the FECHA DE RENUNCIA row: 150324 becomes 15 de, the
        ' month name, de 2024 and a period.
        FECHALARGA = Strings.Left(FECHA1, 2) & " de " & NOMMES & " de " & SIGLO & Strings.Right(FECHA1, 2) & "."
        ' Padding with four spaces and keeping four characters makes CLAVE exactly four wide,
        ' matching the key at the start of master and payroll records: 12 becomes 12 followed by
        ' two spaces, and 12345 becomes 1234.
        CLAVE = Strings.Left(Text2.Text & Space(4), 4)
        ' CLAVEFEC, the key followed by the YYMMDD baja date, is the ten-character value the
        ' payroll history is searched by.
        CLAVEFEC = CLAVE & FECHAREV
        ' The check for an existing capture runs first; it comes back through CHECACAPTURA, which
        ' either stops with a message or goes on to the master lookup.
        GoTo BUSCANOMINA
CHECACAPTURA:
        ' CAPTURADA is 1 only when BUSCANOMINA found a type-6 record for this key and baja date,
        ' and that case ends the routine.
        If CAPTURADA = 1 Then
            CAPTURADA = 0
            GoTo YACAPTURADA
        End If
        ' BUSCAMAESTRO searches by CLAVEBUS, so the worker key is loaded into it before the jump.
        CLAVEBUS = CLAVE
        GoTo BUSCAMAESTRO
VALIDATRAB:
        ' ENCONTRADO is 1 only when BUSCAMAESTRO matched the key; a search that ran out of steps
        ' leaves it 0 and ends at NOEXISTE.
        If ENCONTRADO = 1 Then ENCONTRADO = 0 Else GoTo NOEXISTE
        ' Builds the hire month text printed in the letter: FINGRESO 150398 gives FECHAMES 000398,
        ' SIGLO 19 and MESINGRESO as the month name followed by de 1998.
        FECHAMES = "00" & Strings.Right(FINGRESO, 4)
        NOMES(FECHAMES, NOMMES)
        If Strings.Right(FINGRESO, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        MESINGRESO = NOMMES & " de " & SIGLO & Strings.Right(FINGRESO, 2)
        ' Amounts come straight from the form boxes in pesos; Val returns 0 for an empty or
        ' non-numeric box, so blank boxes count as zero.
        AGUINALDO = Val(Text4.Text)
        VACACION = Val(Text7.Text)
        SEPTIMO = Val(Text21.Text)
        PRIMAVAC = Val(Text10.Text)
        COMPENSA = Val(Text12.Text)
        INDEM90 = Val(Text13.Text)
        INDEM20 = Val(Text15.Text)
        PRIMAANT = Val(Text17.Text)
        PRESTAMOS = Val(Text19.Text)
        DESCUENTO1 = Val(Text5.Text)
        DESCUENTO2 = Val(Text8.Text)
        INFONAVIT = Val(Text14.Text)
        ' An empty ISR box gives Val 0, which counts as a typed ISR; only a negative value in
        ' Text20 makes the routine calculate ISR and the exemptions itself.
        If Val(Text20.Text) >= 0 Then GoTo ISRCAPTURADO
        ' A vacation premium or aguinaldo needs what was already paid this year: the window runs
        ' from 1 January of the baja year (0101 plus the two-digit year) to the baja date, and
        ' SUMAPAGOS comes back at AJUSTAAGUI.
        If PRIMAVAC > 0 Then
            FECHAINI = "0101" & Mid(Text1.Text, 5, 2)
            FECHAFIN = Text1.Text
            CLAVEBUS = CLAVE
            GoTo SUMAPAGOS
        End If
        If AGUINALDO > 0 Then
            FECHAINI = "0101" & Mid(Text1.Text, 5, 2)
            FECHAFIN = Text1.Text
            CLAVEBUS = CLAVE
            GoTo SUMAPAGOS
        End If
AJUSTAAGUI:
        ' When earlier aguinaldo payments were found and one of them came from a type-8 record,
        ' the aguinaldo typed on the form is dropped and its box cleared, so it is neither taxed
        ' nor paid again.
        If AGUIPAG > 0 And INDAGUI = 1 Then
            AGUINALDO = 0
            Text4.Text = ""
        End If
        GoTo CALCULAEXENTOS
LIMITAISR:
        ' Negative results of the two-pass difference are clamped to zero before the totals are
        ' built.
        If ISR < 0 Then ISR = 0
        If SUBSIDIOFIN < 0 Then SUBSIDIOFIN = 0
        GoTo TOTALES
ISRCAPTURADO:
        ' With a typed ISR the exempt amount is also taken as typed from TextBox1, in pesos;
        ' MOVIMIENTO divides EXENTOACUM by 100 only when ISR was calculated.
        ISR = Val(Text20.Text)
        EXENTOACUM = Val(TextBox1.Text)
        SUBSIDIOFIN = 0
TOTALES:
        EXTRAS = EXTRA1 + EXTRA2 + EXTRA3 + EXTRA4 + EXTRA5 + EXTRA6
        SUMAEXTRAS = EXTRAS
        CERO3 = 0
        CERO4 = 0
        ' SEPTIMO is not added on its own: the Vacaciones row shows VACACION minus SEPTIMO and the
        ' Septimo row the rest, so the two rows add back to VACACION. Aguinaldo 1000, vacaciones
        ' 700, prima 175 and ISR 50 give 1825.
        TOTALLIQ = AGUINALDO + VACACION + PRIMAVAC + COMPENSA + (INDEM90 + INDEM20 + PRIMAANT) - PRESTAMOS - DESCUENTO1 - DESCUENTO2 - INFONAVIT - ISR
        ' Every amount goes through NUMEROS with NUMLEN 13, and the shared NUMTXT is copied into
        ' its own variable before the next call overwrites it.
        NUMVAL = AGUINALDO
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTAGUI = NUMTXT
        ' With VACACION 700 and SEPTIMO 100 the Vacaciones row shows 600 and the Septimo row 100.
        NUMVAL = VACACION - SEPTIMO
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTVAC = NUMTXT
        NUMVAL = PRIMAVAC
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTPRIMA = NUMTXT
        NUMVAL = SEPTIMO
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSEPT = NUMTXT
        NUMVAL = COMPENSA
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTCOMPEN = NUMTXT
        NUMVAL = INDEM90
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTIND90 = NUMTXT
        NUMVAL = INDEM20
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTIND20 = NUMTXT
        NUMVAL = PRIMAANT
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTPRIANT = NUMTXT
        NUMVAL = PRESTAMOS
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTPRESTAMO = NUMTXT
        NUMVAL = DESCUENTO1
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTDESCA = NUMTXT
        NUMVAL = DESCUENTO2
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTDESCB = NUMTXT
        NUMVAL = INFONAVIT
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTINFONAVIT = NUMTXT
        NUMVAL = ISR
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTISRRET = NUMTXT
        NUMVAL = TOTALLIQ
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTTOTAL = NUMTXT
        NUMVAL = EXTRA1
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXTRA1 = NUMTXT
        NUMVAL = EXTRA2
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXTRA2 = NUMTXT
        NUMVAL = EXTRA3
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXTRA3 = NUMTXT
        NUMVAL = EXTRA4
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXTRA4 = NUMTXT
        NUMVAL = EXTRA5
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXTRA5 = NUMTXT
        NUMVAL = EXTRA6
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXTRA6 = NUMTXT
        NUMVAL = SUMAEXTRAS
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSUMEXT = NUMTXT
        ' TXTGRANTOTAL, the receipt's BUENO POR amount, adds SUMAEXTRAS to the settlement total;
        ' the amount in words on both forms uses the same sum.
        NUMVAL = TOTALLIQ + SUMAEXTRAS
        NUMLEN = 13
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTGRANTOTAL = NUMTXT
LEEMAESTRO:
        ' The master is scanned upward from REGMAE; if no record carries the key, all files are
        ' closed and nothing is printed or written.
        If REGMAE > LOF(1) / 600 Then
            FileClose()
            GoTo SALIR
        End If
        FileGet(1, REGMST1, REGMAE, True)
        ' Only the first record whose first four characters equal CLAVE is used, since the code
        ' goes on to print from it and does not return here.
        If CLAVE <> Strings.Left(REGMST1, 4) Then GoTo SIGUIENTEMAESTRO
        ' The name is positions 6-27 plus 127-141 of the master record; any $ character in it is
        ' printed as a space.
        NOMTEMP = Mid(REGMST1, 6, 22) & Mid(REGMST1, 127, 15)
        For POS = 1 To Len(NOMTEMP)
            If Mid(NOMTEMP, POS, 1) = "$" Then Mid(NOMTEMP, POS, 1) = " "
        Next
        NOMBRE = NOMTEMP
        ' RFC joins positions 28-37 with 124-126; IMSS is positions 38-48.
        RFC = Mid(REGMST1, 28, 10) & Mid(REGMST1, 124, 3)
        IMSS = Mid(REGMST1, 38, 11)
        SUBEMP = Val(Mid(REGMST1, 49, 12))
        ' CLAVEDEPTO, positions 142-143, is matched against positions 4-5 of the department
        ' records in BUSCADEPTO.
        CLAVEDEPTO = Mid(REGMST1, 142, 2)
        ' Positions 73-78 hold the hire date and 117-122 a second date, both DDMMYY; FECHAING and
        ' FECHAALT go into the movement record in that raw form.
        FINGRESO = Mid(REGMST1, 73, 6)
        FECHAING = Mid(REGMST1, 73, 6)
        FECHAALT = Mid(REGMST1, 117, 6)
        If Strings.Right(FINGRESO, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        FECHAMES = FINGRESO
        NOMES(FECHAMES, NOMMES)
        ' FINGRESO becomes the long printed form, such as 15 de, the month name and de 1998;
        ' seniority was already derived in CALCANTIG from Label17, so nothing later needs the
        ' short form.
        FINGRESO = Strings.Left(FINGRESO, 2) & " de " & NOMMES & " de " & SIGLO & Strings.Right(FINGRESO, 2)
        ' The department scan starts at record 1 and returns through DEPTOLEIDO to IMPRIME whether
        ' or not it finds a match.
        REGDEP = 1
        GoTo BUSCADEPTO
DEPTOLEIDO:
        GoTo IMPRIME
SIGUIENTEMAESTRO:
        REGMAE = REGMAE + 1
        GoTo LEEMAESTRO
IMPRIME:
        ' MODO 2 prints the receipt and MODO 1 the letter; every mode then passes GRABA and
        ' MOVIMIENTO, which write the movement record only for MODO 3 and close all files.
        If MODO = 2 Then GoTo RECIBO
MODOFINIQUITO:
        If MODO = 1 Then GoTo FINIQUITO
MODOGRABA:
        GoTo GRABA
FINIQUITO:
        YPOS += ALTO
        ' Each row is drawn at XPOS, YPOS with ESPACIO in front and written to channel 7 without
        ' it; blank rows on the page and blank lines in the file are emitted in separate groups.
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & NOMCIA, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & NOMCIA)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & DIRCIA, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & DIRCIA)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & CIUDAD, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & CIUDAD)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & RFCCIA, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & RFCCIA)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(50), FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(50))
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(25) & " F  I  N  I  Q  U  I  T  O  ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(25) & " F  I  N  I  Q  U  I  T  O  ")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "Hacemos constar por el presente documento,  que el trabajador  cuya firma", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "Hacemos constar por el presente documento,  que el trabajador  cuya firma")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "aparece al calce,  en senal de conformidad con lo aqui asentado, con esta", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "aparece al calce,  en senal de conformidad con lo aqui asentado, con esta")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "fecha , renuncia  en  forma  irrevocable  al  puesto  que  como  empleado", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "fecha , renuncia  en  forma  irrevocable  al  puesto  que  como  empleado")
        YPOS += ALTO
        ' DEPTO is the 12-character department name from MSTDEP; it stays empty when no department
        ' record matched.
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "del departamento de " & DEPTO & " venia desempenando en esta empresa desde", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "del departamento de " & DEPTO & " venia desempenando en esta empresa desde")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "el mes de " & MESINGRESO & ",y no tiene absolutamente nada que reclamar por", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "el mes de " & MESINGRESO & ",y no tiene absolutamente nada que reclamar por")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "ningun concepto, ya que se encuentra cubierto de todas las prestaciones y", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "ningun concepto, ya que se encuentra cubierto de todas las prestaciones y")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "salarios,  que como empleado  tenia derecho.  Asimismo en este acto  esta", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "salarios,  que como empleado  tenia derecho.  Asimismo en este acto  esta")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "recibiendo  las prestaciones que le corresponden.                        ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "recibiendo  las prestaciones que le corresponden.                        ")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & " ")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "FECHA DE INGRESO" & Space(30) & FINGRESO, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "FECHA DE INGRESO" & Space(30) & FINGRESO)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "FECHA DE RENUNCIA" & Space(29) & FECHALARGA, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "FECHA DE RENUNCIA" & Space(29) & FECHALARGA)
        YPOS += ALTO
        ' Seniority days and wages are printed as shown on the form labels, not from the values
        ' this routine computes.
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "SALARIO DIARIO   " & Space(27) & Label14.Text, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "SALARIO INTEGRADO" & Space(27) & Label15.Text, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        ' The average-wage row appears only when Label25 holds a nonzero value.
        If Val(Label25.Text) <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "SALARIO PROMEDIO     " & Space(27) & Label25.Text, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        End If
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        ' Concept rows appear only for nonzero amounts; the first four rows test Val of the
        ' formatted text, the later ones test the raw amount.
        If Val(TXTAGUI) <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "PARTE PROPORCIONAL DEL Aguinaldo                        " & TXTAGUI, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "PARTE PROPORCIONAL DEL Aguinaldo                        " & TXTAGUI)
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, "")
        End If
        If Val(TXTVAC) <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "PARTE PROPORCIONAL DE Vacaciones                        " & TXTVAC, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "PARTE PROPORCIONAL DE Vacaciones                        " & TXTVAC)
        End If
        If Val(TXTSEPT) <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "Septimo Dia DE Vacaciones                               " & TXTSEPT, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "Septimo Dia DE Vacaciones                               " & TXTSEPT)
        End If
        If Val(TXTPRIMA) <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "Prima Vacacional                                        " & TXTPRIMA, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "Prima Vacacional                                        " & TXTPRIMA)
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, "")
        End If
        If COMPENSA <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "COMPENSACION                                            " & TXTCOMPEN, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "COMPENSACION                                            " & TXTCOMPEN)
        End If
        If INDEM90 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "INDEMNIZACION 90 DIAS                                   " & TXTIND90, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "INDEMNIZACION 90 DIAS                                   " & TXTIND90)
        End If
        If INDEM20 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "INDEMNIZACION 20 DIAS X A¥O                             " & TXTIND20, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "INDEMNIZACION 20 DIAS X A¥O                             " & TXTIND20)
        End If
        If PRIMAANT <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "PRIMA DE ANTIGUEDAD 12 DIAS POR A¥O                     " & TXTPRIANT, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "PRIMA DE ANTIGUEDAD 12 DIAS POR A¥O                     " & TXTPRIANT)
        End If
        If PRESTAMOS <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "DESCUENTOS SOBRE PRESTAMOS                              " & TXTPRESTAMO, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "DESCUENTOS SOBRE PRESTAMOS                              " & TXTPRESTAMO)
        End If
        If DESCUENTO1 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & LEYENDA1 & "                                     " & TXTDESCA, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & LEYENDA1 & "                                     " & TXTDESCA)
        End If
        If DESCUENTO2 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & LEYENDA2 & "                                     " & TXTDESCB, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & LEYENDA2 & "                                     " & TXTDESCB)
        End If
        If INFONAVIT <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "DESCUENTO Credito INFONAVIT                             " & TXTINFONAVIT, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "DESCUENTO Credito INFONAVIT                             " & TXTINFONAVIT)
        End If
        If ISR <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "ISR                                                     " & TXTISRRET, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "ISR                                                     " & TXTISRRET)
        End If
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(56) & "-------------", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(56) & "-------------")
        YPOS += ALTO
        ' Thirty-five spaces plus the 21-character label put TXTTOTAL at offset 56, directly under
        ' the 13-character dash and equals rules drawn after Space(56).
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(35) & "TOTAL LIQUIDACION  = " & TXTTOTAL, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(35) & "TOTAL LIQUIDACION  = " & TXTTOTAL)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(56) & "=============", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(56) & "=============")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        ' CONVIERTE spells the total and, because RETORNO will be 1, returns to IMPRIMELETRA1,
        ' after which PIEFIRMA prints the footer.
        GoTo LETRAFINIQUITO
PIEFIRMA:
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & LUGARFECHA, FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, MARGENTXT & LUGARFECHA)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(40) & NOMBRE, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(40) & NOMBRE)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(40) & "R.F.C.   = " & RFC, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(40) & "R.F.C.   = " & RFC)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(40) & "IMSS     = " & IMSS, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(40) & "IMSS     = " & IMSS)
        ' After the signature block the letter joins the common ending; for MODO 1 MOVIMIENTO only
        ' closes the files.
        GoTo MODOGRABA
GRABA:
        GoTo MOVIMIENTO
CIERRA:
        FileClose()
        GoTo SALIR
LETRAFINIQUITO:
        ' RETORNO tells CONVIERTE where to come back to: 1 the letter, 2 the receipt.
        RETORNO = 1
        GoTo CONVIERTE
IMPRIMELETRA1:
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & TXTLETRAS, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & TXTLETRAS)
        GoTo PIEFIRMA
CONVIERTE:
        ' The amount is turned into whole hundredths: 1825.50 gives 182550. Str puts a leading
        ' space before a positive number, which the following lines remove.
        CANTIDAD = Str((TOTALLIQ + SUMAEXTRAS) * 100)
        ENTEROS = Int(Val(CANTIDAD))
        CANTIDAD = Str(ENTEROS)
        ' Left-padded to 11 digits and cut to the last 11, so at most nine peso digits are
        ' spelled: 182550 becomes 00000182550, CENTAVOS 50 and CANTIDAD 000001825.
        CANTIDAD = Strings.Right("0000000000" & Strings.Right(CANTIDAD, Len(CANTIDAD) - 1), 11)
        CENTAVOS = Strings.Right(CANTIDAD, 2)
        CANTIDAD = Strings.Left(CANTIDAD, Len(CANTIDAD) - 2)
        ' DIGITOS is filled right to left: index 1 is the units digit, 2 the tens, up to 9 for
        ' hundreds of millions; 000001825 gives 5, 2, 8, 1 and then zeros.
        IDXINV = 9
        For IDX = 1 To 9
            DIGITOS(IDX) = Mid(CANTIDAD, IDXINV, 1)
            IDXINV = IDXINV - 1
        Next
        ' These three indexes point at the units, tens and hundreds of the current group of three
        ' digits; they move to 4-6 for thousands and 7-9 for millions.
        IDXUNI = 1
        IDXDEC = 2
        IDXCEN = 3
        GoTo TERNA1
LEETERNA:
        VALUNI = Val(DIGITOS(IDXUNI))
        VALDEC = Val(DIGITOS(IDXDEC))
        VALCEN = Val(DIGITOS(IDXCEN))
        ' A tens digit of 1 means ten to nineteen, which have words of their own, so the units
        ' word is skipped and the path leads on to NOMESPECIAL.
        If DIGITOS(IDXDEC) = "1" And DIGITOS(IDXUNI) >= "0" And DIGITOS(IDXUNI) <= "9" Then GoTo DECENAS
        TEMPB = DIGITOS(IDXUNI)
        GoTo UNIDADES
UNIONES:
        UNION1 = UNION
DECENAS:
        DIGDEC = DIGITOS(IDXDEC)
        GoTo NOMDECENAS
ESPECIALES:
        ' Ten to nineteen get their single word from NOMESPECIAL; any other pair keeps the tens
        ' word and the units word separate.
        If Not (DIGITOS(IDXDEC) = "1" And DIGITOS(IDXUNI) >= "0" And DIGITOS(IDXUNI) <= "9") Then GoTo SINESPECIAL
        DOSDIG = DIGITOS(IDXDEC) & DIGITOS(IDXUNI)
        GoTo NOMESPECIAL
ESPECIAL2:
        UNION2 = UNION
        GoTo CENTENAS
SINESPECIAL:
        UNION2 = UNION
CENTENAS:
        DIGCEN = DIGITOS(IDXCEN)
        GoTo NOMCENTENAS
FINTERNA:
        UNION3 = UNION
        If TERNA = 1 Then GoTo TERNA1FIN
        If TERNA = 2 Then GoTo TERNA2FIN
        If TERNA = 3 Then GoTo TERNA3FIN
TERNA1:
        ' TERNA records which group is being spelled, so FINTERNA can resume at the matching
        ' TERNA1FIN, TERNA2FIN or TERNA3FIN.
        TERNA = 1
        GoTo LEETERNA
TERNA1FIN:
        ' The connector is dropped when the tens digit is 0 or the tens word ends in I, which
        ' fuses twenty-one to twenty-nine into one word: 825 spells OCHOCIENTOS VEINTICINCO while
        ' 45 spells CUARENTA Y CINCO.
        If DIGITOS(IDXDEC) = "0" Then UNION1 = ""
        If Strings.Right(DECENA, 1) = "I" Then UNION1 = ""
        TXTUNIDADES = CENTENA & " " & DECENA & UNION1 & UNIDAD
        IDXUNI = 4
        IDXDEC = 5
        IDXCEN = 6
        TERNA = 2
        GoTo LEETERNA
TERNA2FIN:
        ' MIL is added only when the thousands group is not 000; for 1825 the group is 001 and
        ' spells UN MIL.
        If DIGITOS(IDXUNI) = "0" And DIGITOS(IDXDEC) = "0" And DIGITOS(IDXCEN) = "0" Then TXTMIL = "" Else TXTMIL = "MIL "
        If DIGITOS(IDXUNI) = "0" Then UNION2 = ""
        If Strings.Right(DECENA, 1) = "I" Then UNION2 = ""
        TXTMILES = CENTENA & " " & DECENA & UNION2 & UNIDAD & " " & TXTMIL
        IDXUNI = 7
        IDXDEC = 8
        IDXCEN = 9
        TERNA = 3
        GoTo LEETERNA
TERNA3FIN:
        ' MILLONES follows any nonzero millions group and MILLON a group of exactly 001; a zero
        ' group adds nothing.
        If DIGITOS(IDXUNI) = "0" And DIGITOS(IDXDEC) = "0" And DIGITOS(IDXCEN) = "0" Then TXTMILLON = "" Else TXTMILLON = "MILLONES "
        If DIGITOS(IDXUNI) = "1" And DIGITOS(IDXDEC) = "0" And DIGITOS(IDXCEN) = "0" Then TXTMILLON = "MILLON "
        If DIGITOS(IDXUNI) = "0" Then UNION2 = ""
        If Strings.Right(DECENA, 1) = "I" Then UNION2 = ""
        TXTLETRAS = CENTENA & " " & DECENA & UNION2 & UNIDAD & " " & TXTMILLON
        ' Joins millions, thousands and units with the cent digits: 1825.50 yields ( SON: UN MIL
        ' OCHOCIENTOS VEINTICINCO PESOS 50/100 M.N.) with extra spaces where groups are empty.
        TXTLETRAS = " ( SON: " & TXTLETRAS & TXTMILES & TXTUNIDADES & " PESOS " & CENTAVOS & "/100 M.N.)"
        If RETORNO = 1 Then GoTo IMPRIMELETRA1
        If RETORNO = 2 Then GoTo IMPRIMELETRA2
UNIDADES:
        ' Names the units digit, with 1 as UN. SUFVEINT then gives VEINTE for exactly twenty and
        ' VEINTI when another digit follows.
        If TEMPB = "1" Then UNIDAD = "UN"
        If TEMPB = "2" Then UNIDAD = "DOS"
        If TEMPB = "3" Then UNIDAD = "TRES"
        If TEMPB = "4" Then UNIDAD = "CUATRO"
        If TEMPB = "5" Then UNIDAD = "CINCO"
        If TEMPB = "6" Then UNIDAD = "SEIS"
        If TEMPB = "7" Then UNIDAD = "SIETE"
        If TEMPB = "8" Then UNIDAD = "OCHO"
        If TEMPB = "9" Then UNIDAD = "NUEVE"
        If TEMPB = "0" Then
            UNIDAD = ""
            UNION = ""
            SUFVEINT = "E"
        Else
            SUFVEINT = "I"
            UNION = " Y "
        End If
        GoTo UNIONES
NOMDECENAS:
        If DIGDEC = "1" Then DECENA = "DIEZ"
        ' For tens digit 2 the word is VEINT plus SUFVEINT: 20 gives VEINTE, 23 gives VEINTI, to
        ' which TRES is later joined without a connector.
        If DIGDEC = "2" Then
            DECENA = "VEINT" & SUFVEINT
            UNION = ""
        End If
        If DIGDEC = "3" Then DECENA = "TREINTA"
        If DIGDEC = "4" Then DECENA = "CUARENTA"
        If DIGDEC = "5" Then DECENA = "CINCUENTA"
        If DIGDEC = "6" Then DECENA = "SESENTA"
        If DIGDEC = "7" Then DECENA = "SETENTA"
        If DIGDEC = "8" Then DECENA = "OCHENTA"
        If DIGDEC = "9" Then DECENA = "NOVENTA"
        If DIGDEC = "0" Then
            DECENA = ""
            UNION = ""
        Else
            UNION = " Y "
        End If
        GoTo ESPECIALES
NOMCENTENAS:
        ' One hundred is CIEN when tens and units are both zero and CIENTO otherwise: 100 gives
        ' CIEN, 101 gives CIENTO UN.
        If DIGITOS(IDXUNI) = "0" And DIGITOS(IDXDEC) = "0" Then TEMPA = "" Else TEMPA = "TO"
        If DIGCEN = "1" Then CENTENA = "CIEN" & TEMPA
        If DIGCEN = "2" Then CENTENA = "DOSCIENTOS"
        If DIGCEN = "3" Then CENTENA = "TRESCIENTOS"
        If DIGCEN = "4" Then CENTENA = "CUATROCIENTOS"
        If DIGCEN = "5" Then CENTENA = "QUINIENTOS"
        If DIGCEN = "6" Then CENTENA = "SEISCIENTOS"
        If DIGCEN = "7" Then CENTENA = "SETECIENTOS"
        If DIGCEN = "8" Then CENTENA = "OCHOCIENTOS"
        If DIGCEN = "9" Then CENTENA = "NOVECIENTOS"
        If DIGCEN = "0" Then
            CENTENA = ""
            UNION = ""
        Else
            UNION = " Y"
        End If
        GoTo FINTERNA
NOMESPECIAL:
        ' Ten to nineteen replace both tens and units: UNIDAD is emptied, DECENA holds the whole
        ' word and UNION is cleared so no connector follows.
        If DOSDIG = "10" Then
            UNIDAD = ""
            DECENA = "DIEZ"
        End If
        If DOSDIG = "11" Then
            UNIDAD = ""
            DECENA = "ONCE"
        End If
        If DOSDIG = "12" Then
            UNIDAD = ""
            DECENA = "DOCE"
        End If
        If DOSDIG = "13" Then
            UNIDAD = ""
            DECENA = "TRECE"
        End If
        If DOSDIG = "14" Then
            UNIDAD = ""
            DECENA = "CATORCE"
        End If
        If DOSDIG = "15" Then
            UNIDAD = ""
            DECENA = "QUINCE"
        End If
        If DOSDIG = "16" Then
            UNIDAD = ""
            DECENA = "DIECISEIS"
        End If
        If DOSDIG = "17" Then
            UNIDAD = ""
            DECENA = "DIECISIETE"
        End If
        If DOSDIG = "18" Then
            UNIDAD = ""
            DECENA = "DIECIOCHO"
        End If
        If DOSDIG = "19" Then
            UNIDAD = ""
            DECENA = "DIECINUEVE"
        End If
        UNION = ""
        GoTo ESPECIAL2
MOVIMIENTO:
        ' Only MODO 3 builds and stores a movement record; every other mode just closes the files
        ' and ends.
        If MODO <> 3 Then GoTo CIERRA
        ' Combo1 set to S makes the average wage in Label25 stand in for both the daily wage and
        ' the vacation wage in the record; otherwise Label14 and Label16 are used.
        If Combo1.Text = "S" Then SALDIARIO = Val(Label25.Text) Else SALDIARIO = Val(Label14.Text)
        SALINT = Val(Label15.Text)
        If Combo1.Text = "S" Then SALVAR = Val(Label25.Text) Else SALVAR = Val(Label16.Text)
        FECHAM = FECHABAJA
        FECHAP = FECHAB
        BLANCOS = "  "
        CEROS = "    .000"
        NUMVAL = IMP28
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT28 = NUMTXT
        ' Label34 of 6 or 3 decides which of IMP07 and COMPENSA goes into TXTCOMP2 here and which
        ' into TXTCOMP1 further down, so the two record slots trade contents.
        If Val(Label34.Text) = 6 Then
            NUMVAL = IMP07
            NUMLEN = 12
            NUMEROS(NUMTXT, NUMVAL, NUMLEN)
            TXTCOMP2 = NUMTXT
        End If
        If Val(Label34.Text) = 3 Then
            NUMVAL = COMPENSA
            NUMLEN = 12
            NUMEROS(NUMTXT, NUMVAL, NUMLEN)
            TXTCOMP2 = NUMTXT
        End If
        NUMVAL = VACACION
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTVAC = NUMTXT
        NUMVAL = AGUINALDO
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTAGUI = NUMTXT
        NUMVAL = IMP27
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT27 = NUMTXT
        NUMVAL = Val(TXTSUMA)
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSUMEXT = NUMTXT
        NUMVAL = PRIMAVAC
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTPRIMA = NUMTXT
        NUMVAL = IMP26
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT26 = NUMTXT
        NUMVAL = PRESTAMOS
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTPREST = NUMTXT
        ' These four counts skip NUMEROS: Str puts a sign space in front, which is removed, and
        ' the digits are right-aligned to 2 or 8 characters; IMP25 of 7 becomes a space and 7.
        TXT25 = Str(IMP25)
        TXT25 = Strings.Right(TXT25, Len(TXT25) - 1)
        TXT25 = Strings.Right("  " & TXT25, 2)
        TXT24 = Str(IMP24)
        TXT24 = Strings.Right(TXT24, Len(TXT24) - 1)
        TXT24 = Strings.Right("        " & TXT24, 8)
        TXT23 = Str(IMP23)
        TXT23 = Strings.Right(TXT23, Len(TXT23) - 1)
        TXT23 = Strings.Right("        " & TXT23, 8)
        TXT22 = Str(IMP22)
        TXT22 = Strings.Right(TXT22, Len(TXT22) - 1)
        TXT22 = Strings.Right("        " & TXT22, 8)
        NUMVAL = IMP21
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT21 = NUMTXT
        NUMVAL = IMP20
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT20 = NUMTXT
        NUMVAL = IMP19
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT19 = NUMTXT
        NUMVAL = IMP18
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT18 = NUMTXT
        NUMVAL = SUMAEXTRAS
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXTRAS = NUMTXT
        NUMVAL = IMP17
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT17 = NUMTXT
        NUMVAL = IMP16
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT16 = NUMTXT
        NUMVAL = SALDIARIO
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSALDIA = NUMTXT
        NUMVAL = SALINT
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSALINT = NUMTXT
        NUMVAL = SALMIN
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSALMIN = NUMTXT
        NUMVAL = IMP15
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT15 = NUMTXT
        NUMVAL = IMP14
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT14 = NUMTXT
        NUMVAL = DESCUENTO2
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTDESC2 = NUMTXT
        NUMVAL = IMP13
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT13 = NUMTXT
        NUMVAL = IMP12
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT12 = NUMTXT
        NUMVAL = IMP11
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT11 = NUMTXT
        NUMVAL = IMP10
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT10 = NUMTXT
        NUMVAL = INDEM90
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTIND90 = NUMTXT
        NUMVAL = INDEM20
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTIND20 = NUMTXT
        NUMVAL = PRIMAANT
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTPRIANT = NUMTXT
        NUMVAL = IMP09
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT09 = NUMTXT
        NUMVAL = DESCUENTO1
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTDESC1 = NUMTXT
        NUMVAL = IMP08
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT08 = NUMTXT
        If Val(Label34.Text) = 6 Then
            NUMVAL = COMPENSA
            NUMLEN = 12
            NUMEROS(NUMTXT, NUMVAL, NUMLEN)
            TXTCOMP1 = NUMTXT
        End If
        If Val(Label34.Text) = 3 Then
            NUMVAL = IMP07
            NUMLEN = 12
            NUMEROS(NUMTXT, NUMVAL, NUMLEN)
            TXTCOMP1 = NUMTXT
        End If
        NUMVAL = IMP06
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT06 = NUMTXT
        NUMVAL = SEPTIMO
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSEPT = NUMTXT
        NUMVAL = IMP05
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT05 = NUMTXT
        NUMVAL = IMP04
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT04 = NUMTXT
        NUMVAL = ISR
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTISR = NUMTXT
        NUMVAL = IMP03
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT03 = NUMTXT
        NUMVAL = SALVAR
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTSALV = NUMTXT
        NUMVAL = IMP02
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT02 = NUMTXT
        NUMVAL = INFONAVIT
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTINFO = NUMTXT
        NUMVAL = IMP01
        NUMLEN = 12
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXT01 = NUMTXT
        ' After a calculated ISR, EXENTOACUM was summed in hundredths and is divided by 100; a
        ' value typed in TextBox1 is already in pesos.
        If Val(Text20.Text) < 0 Then NUMVAL = EXENTOACUM / 100 Else NUMVAL = EXENTOACUM
        NUMLEN = 8
        NUMEROS(NUMTXT, NUMVAL, NUMLEN)
        TXTEXENTO = NUMTXT
        ' The movement type is D when any indemnity or seniority premium box holds more than zero,
        ' and 6 otherwise; BUSCANOMINA treats a type-6 history record for the same dates as
        ' already captured.
        If Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) > 0 Then TIPOMOV = "D" Else TIPOMOV = "6"
        DEP1 = Mid(CLAVEDEP, 1, 1)
        DEP2 = Strings.Right(CLAVEDEP, 4)
        ' The record opens with the four-character key, a 0 and the first six characters of the
        ' finiquito date twice, then formatted fields in a fixed order; changing any NUMLEN above
        ' shifts every later field.
        LINEA1 = CLAVE & "0" & Strings.Left(Text16.Text, 6) & Strings.Left(Text16.Text, 6) & CEROS & TXT28 & CLAVE1 & " " & TXTCOMP2 & TXTVAC & TXTAGUI
        LINEA2 = TXT27 & TXTEXTRAS & TXTPRIMA & TXT26 & TXT04 & TXTISR & TXT03 & TXTPREST & TXTINFO & TXT01 & CLAVEDEPTO & "0" & TXT25 & "0"
        LINEA3 = TXT24 & TXT23 & TXTSALV & TXT21 & TXT20 & TXT19 & TXT18
        LINEA4 = TXTSUMEXT & TXT17 & TXT16 & TXTSALDIA & TXTSALINT & TXTSALMIN & TXT15 & TXT14 & TXTDESC2 & TXT13 & TXT12 & TXT11 & "    "
        LINEA5 = TXTIND90 & TXTIND20 & TXTPRIANT & TXT09 & TXTDESC1 & FECHAING & FECHAALT & TXTCOMP1 & TXT06 & TXT02 & TXTSEPT & TXT22 & TXT05 & BLANCOS
        ' The five parts are followed by a zero field, TIPOMOV and 99 spaces, and the record is
        ' closed with a $ character.
        REGMOV = LINEA1 & LINEA2 & LINEA3 & LINEA4 & LINEA5 & "     .00 " & TIPOMOV & Space(99) & "$"
        ' Mid assignment replaces eight characters starting at 473 without changing the length, so
        ' the exempt amount lands there whatever the concatenation had put in that place.
        Mid(REGMOV, 473, 8) = TXTEXENTO
        ' Written as record 1 of MOVNOM, which had to be empty for the routine to get this far.
        FilePut(2, REGMOV, 1, True)
        GoTo CIERRA
BUSCADEPTO:
        ' Linear scan of the 150-character department records; the first whose positions 4-5 equal
        ' CLAVEDEPTO supplies DEPTO (12 characters) and DEPTOLARGO (40). Past the last record it
        ' returns with DEPTO unchanged.
        Do
            If REGDEP > LOF(3) / 150 Then GoTo DEPTOLEIDO
            FileGet(3, REGDEPTO, REGDEP, True)
            If Mid(REGDEPTO, 4, 2) = CLAVEDEPTO Then
                DEPTO = Mid(REGDEPTO, 12, 12)
                DEPTOLARGO = Mid(REGDEPTO, 12, 40)
                GoTo DEPTOLEIDO
            End If
            REGDEP = REGDEP + 1
        Loop
BUSCAMAESTRO:
        ' Binary search of MSTNOM, which has to be sorted by its first four characters. POSREAL
        ' keeps the exact midpoint and POSICION its integer part: with 10 records it reads 10,
        ' then moves by 5, 2.5, 1.25 and so on, for example to 5 and then 7.5, read as 7. It ends
        ' on a match or once the step falls below 0.01, which takes ten halvings for 10 records.
        POSICION = LOF(1) / 600
        POSREAL = LOF(1) / 600
        ENTERO = Int(POSREAL)
        FRACCION = POSREAL - ENTERO + 1
        PASOPOS = POSICION
        PASOREAL = POSREAL
        Do
            ' Clamps the record number into the file's range before each read.
            If POSICION < 1 Then POSICION = 1
            If POSICION > LOF(1) / 600 Then POSICION = LOF(1) / 600
            FileGet(1, REGMST1, POSICION, True)
            ' A step below 0.01 means the key was not found; ENCONTRADO stays 0 and VALIDATRAB
            ' reports it.
            If PASOREAL < 0.01 Then
                CLAVEDEPTO = ""
                GoTo VALIDATRAB
            End If
            REGMST = REGMST1
            PASOPOS = PASOPOS / 2
            PASOREAL = PASOREAL / 2
            CLAVE4 = Mid(REGMST, 1, 4)
            If CLAVE4 > CLAVEBUS Then
                POSICION = POSICION - PASOPOS
                POSREAL = POSREAL - PASOREAL
                POSICION = Int(POSREAL)
                ENTERO = Int(POSREAL)
                FRACCION = POSREAL - ENTERO + 1
            ElseIf CLAVE4 < CLAVEBUS Then
                POSICION = POSICION + PASOPOS
                POSREAL = POSREAL + PASOREAL
                POSICION = Int(POSREAL)
                ENTERO = Int(POSREAL)
                FRACCION = POSREAL - ENTERO + 1
            Else
                Exit Do
            End If
        Loop
        ' On a match REGMST holds the worker record, whose positions 73-78 give the hire date
        ' VALIDATRAB uses for MESINGRESO.
        FINGRESO = Mid(REGMST, 73, 6)
        ENCONTRADO = 1
        GoTo VALIDATRAB
CALCANTIG:
        SALVAC = Val(Label16.Text)
        If VACA2 = 1 Then SALVAC7 = SALVAC Else SALVAC7 = SALVAC * 7 / 6
        ' Seniority uses the hire date shown in Label17 and the baja date in Text1, both DDMMYY,
        ' each widened to DDMMYYYY with the 00-25 century rule.
        FINGRESO = Label17.Text
        FECHABAJA = Text1.Text
        If Strings.Right(FINGRESO, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        FINGRESO = Strings.Left(FINGRESO, 4) & SIGLO & Strings.Right(FINGRESO, 2)
        If Strings.Right(FECHABAJA, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        FECHABAJA = Strings.Left(FECHABAJA, 4) & SIGLO & Strings.Right(FECHABAJA, 2)
        ANIOINI = Val(Strings.Right(FINGRESO, 4))
        ANIOFIN = Val(Strings.Right(FECHABAJA, 4))
        ' Counts full calendar years strictly between the two dates: hire in 2020 and baja in 2023
        ' give 2; the same year gives -1 and goes straight to COMPARAFECHAS.
        ANIOSDIF = ANIOFIN - ANIOINI - 1
        If ANIOSDIF < 0 Then GoTo COMPARAFECHAS
        MESNUM = Val(Mid(FINGRESO, 3, 2))
        DIASMES(MESNUM, TEMPA, TEMPB)
        ' DIAINI and DIAFIN come from TEMPA and TEMPB, returned by DIASMES for the month, plus the
        ' day of the month; DIAFIN - DIAINI + 1 counts both end days. DIASINI covers hire day to
        ' 31 December, DIASFIN 1 January to the baja day.
        DIAINI = CDbl(TEMPA) - (CDbl(TEMPB) - Val(Strings.Left(FINGRESO, 2)))
        MESNUM = 12
        DIASMES(MESNUM, TEMPA, TEMPB)
        DIAFIN = CDbl(TEMPA) - (CDbl(TEMPB) - 31)
        DIASINI = DIAFIN - DIAINI + 1
        MESNUM = 1
        DIASMES(MESNUM, TEMPA, TEMPB)
        DIAINI = CDbl(TEMPA) - (CDbl(TEMPB) - 1)
        MESNUM = Val(Mid(FECHABAJA, 3, 2))
        DIASMES(MESNUM, TEMPA, TEMPB)
        DIAFIN = CDbl(TEMPA) - (CDbl(TEMPB) - Val(Strings.Left(FECHABAJA, 2)))
        DIASFIN = DIAFIN - DIAINI + 1
        ' ANIOSDIF * 365.25 allows for leap years and Int drops the fraction: 2 years give 730.
        DIASTOT = Int(ANIOSDIF * 365.25) + DIASINI + DIASFIN
COMPARAFECHAS:
        ' Month and day are compared as MMDD strings. A hire MMDD later than the baja MMDD means
        ' the anniversary has not come in the baja year, so the partial years at both ends are
        ' added; otherwise ANIVERSARIO counts whole years plus days since the anniversary.
        If (Mid(FINGRESO, 3, 2) & Mid(FINGRESO, 1, 2)) > (Mid(FECHABAJA, 3, 2) & Mid(FECHABAJA, 1, 2)) Then
            DIASTOT = Int(ANIOSDIF * 365.25) + DIASINI + DIASFIN
        Else
            ' Whole years up to the last anniversary: ANIOSDIF 2 gives Int(3 * 365.25) = 1095. In
            ' the same calendar year ANIOSDIF is -1 and this is 0, so only the days between the
            ' two dates count.
            DIASTOT = Int((ANIOSDIF + 1) * 365.25)
            GoTo ANIVERSARIO
        End If
        DIASANT = DIASTOT
        ANIOS = DIASANT / 365
        DIASSTR = Str(DIASANT)
        ' ANIOS, fractional years from DIASANT / 365, sets DIASVAC through Vacaciones; one day is
        ' then taken off whenever seniority is positive.
        Vacaciones(ANIOS, DIASVAC, VACA1, VACDIAS2)
        DIASANIO = DIASINI + DIASFIN
        If DIASANT > 0 Then DIASVAC = DIASVAC - 1
        ' For service over a year DIASANT is replaced by DIASINI + DIASFIN, so CALCEXENTO sees
        ' only those days.
        If DIASANT > 365 Then DIASANT = DIASANIO
        GoTo FINANTIG
ANIVERSARIO:
        MESNUM = Val(Mid(FINGRESO, 3, 2))
        DIASMES(MESNUM, TEMPA, TEMPB)
        DIAINI = CDbl(TEMPA) - (CDbl(TEMPB) - Val(Strings.Left(FINGRESO, 2)))
        MESNUM = Val(Mid(FECHABAJA, 3, 2))
        DIASMES(MESNUM, TEMPA, TEMPB)
        DIAFIN = CDbl(TEMPA) - (CDbl(TEMPB) - Val(Strings.Left(FECHABAJA, 2)))
        ' Adds the inclusive days from the hire month-day to the baja month-day; a baja on the
        ' exact anniversary adds 1.
        DIASANT = DIASTOT + (DIAFIN - DIAINI + 1)
        DIASANT1 = DIASANT
        DIASSTR = Str(DIASANT)
        ANIOS = DIASANT / 365
        Vacaciones(ANIOS, DIASVAC, VACA1, VACDIAS2)
        DIASANIO = DIAFIN - DIAINI + 1
        If DIASANT > 0 Then DIASVAC = DIASVAC - 1
        ' For service over 365 days DIASANT becomes only the days since the anniversary, which
        ' CALCEXENTO then uses.
        If DIASANT > 365 Then DIASANT = DIASANIO
FINANTIG:
        GoTo CALCEXENTO
CALCULAEXENTOS:
        ' The daily wage from Label14 is turned into hundredths to match SALMINC and the tariff
        ' limits: 300.00 becomes 30000.
        SALDIA = Val(Label14.Text) * 100
        ' Scratch totals and ISR start from zero for the calculated path.
        FACTOR = 0
        INDGRAV = 0
        EXENTOC = 0
        TOT16 = 0
        ISR = 0
        TOT15 = 0
        TOT14 = 0
        IMP02 = 0
        PRIMAGRAV = 0
        TOT13 = 0
        TOT12 = 0
        AGUIGRAV = 0
        TOT11 = 0
        TOT10 = 0
        IMP20 = 0
        TOT12 = 0
        SUBTOTAL = 0
        TOT09 = 0
        TOT08 = 0
        TOT07 = 0
        TOT06 = 0
        TOT05 = 0
        PRIMAGRAV = 0
        TOT11 = 0
        TOT17 = 0
        IMPTOTAL = 0
        TOT10 = 0
        TOT04 = 0
        AGUIGRAV = 0
        AGUIGRAV1 = 0
        TOT12 = 0
        TOT03 = 0
        TOT13 = 0
        TOT02 = 0
        TOT01 = 0
        IMP02 = 0
        PRIMAGRAV = 0
        TOT13 = 0
        TOT12 = 0
        AGUIGRAV = 0
        TOT11 = 0
        TOT10 = 0
        TOT05 = 0
        IMP20 = 0
        TOT17 = 0
        IMPTOTAL = 0
        SUBTOTAL = 0
        SUBAPL = 0
        SUMA = SUMA + SUMANDO
        ' MINMES is a monthly floor in hundredths, SALMINC times 30.4 plus AJUSTE; SALMINC 20000
        ' contributes 608000. A BASEMES below it skips the tariff.
        MINMES = SALMINC * 30.4 + AJUSTE
        ' GRAEXE other than S applies the exemptions below; S makes the whole aguinaldo, premium
        ' and indemnities taxable and adds nothing to EXENTOACUM.
        If GRAEXE <> "S" Then
            ' The aguinaldo exemption is SALMINC times 30 less aguinaldo already paid, never below
            ' zero, and EXENTOACUM gains the smaller of exemption and aguinaldo. SALMINC 20000,
            ' AGUIPAG 0 and aguinaldo 8000 give EXENTO1 600000, EXENTOACUM plus 600000 and
            ' AGUIGRAV1 200000.
            EXENTO1 = SALMINC * 30 - AGUIPAG
            If EXENTO1 < 0 Then EXENTO1 = 0
            If EXENTO1 > AGUINALDO * 100 Then EXENTOACUM = EXENTOACUM + AGUINALDO * 100 Else EXENTOACUM = EXENTOACUM + EXENTO1
            If AGUINALDO > 0 Then
                AGUIGRAV = AGUINALDO * 100 - EXENTO1
                AGUIGRAV1 = AGUIGRAV
                ' AGUIGRAV1 keeps the full taxable aguinaldo for BASEMES, which divides it by 12
                ' itself.
                AGUIGRAV = AGUIGRAV / 12
            End If
            GoTo PRIMAEXENTA
        End If
        If AGUINALDO > 0 Then
            AGUIGRAV = AGUINALDO * 100
            AGUIGRAV1 = AGUIGRAV
            AGUIGRAV = AGUIGRAV / 12
        End If
PRIMAEXENTA:
        If GRAEXE = "S" Then
            PRIMAGRAV = PRIMAVAC * 100
        Else
            ' The premium exemption works the same way with SALMINC times 15 less premium already
            ' paid: SALMINC 20000 and a premium of 5000 give EXENTO2 300000 and PRIMAGRAV 200000.
            EXENTO2 = SALMINC * 15 - PRIMPAG
            If EXENTO2 < 0 Then EXENTO2 = 0
            If EXENTO2 > PRIMAVAC * 100 Then EXENTOACUM = EXENTOACUM + PRIMAVAC * 100 Else EXENTOACUM = EXENTOACUM + EXENTO2
            If PRIMAVAC > 0 Then PRIMAGRAV = PRIMAVAC * 100 - EXENTO2
            If PRIMAGRAV <= 0 Then PRIMAGRAV = 0
            ' A taxable aguinaldo under one hundredth, including a negative one when the exemption
            ' exceeds the aguinaldo, is treated as zero.
            If AGUIGRAV1 < 1 Then AGUIGRAV1 = 0
            If AGUIGRAV1 = 0 Then AGUIEXE = AGUINALDO Else AGUIEXE = EXENTO1
            If PRIMAGRAV = 0 Then PRIMAEXE = PRIMAVAC Else PRIMAEXE = EXENTO2
        End If
        VARIOS = 0
        ' CALCANTIG runs before CALCEXENTO because the latter needs DIASANT and DIASVAC.
        GoTo CALCANTIG
CALCEXENTO:
        ' Proportional days are capped: more than 182 days count as a full 365.
        If DIASANT > 182 Then DIASPRO = 365 Else DIASPRO = DIASANT
        FACTOR = 0.2465753424657534
        ' Rounded to the nearest hundredth and then turned into pesos: DIASPRO 100 and SALMINC
        ' 20000 give 493150.68, rounded to 493151, so EXENTOA is 4931.51.
        EXENTOA = Int(FACTOR * DIASPRO * SALMINC + 0.5) / 100
        ' EXENTOB is SALMINC times 90 per DIASVAC, in pesos: DIASVAC 3 and SALMINC 20000 give
        ' 54000.00.
        EXENTOB = Int(DIASVAC * 90 * SALMINC + 0.5) / 100
        EXENTOC = EXENTOA + EXENTOB
        If GRAEXE = "S" Then
            INDGRAV = (INDEM90 + INDEM20 + PRIMAANT) * 100 / 100
        Else
            ' Indemnities and seniority premium above EXENTOC are taxable, in pesos and floored at
            ' zero; EXENTOACUM, in hundredths, gains the smaller of EXENTOC and their sum.
            If INDEM90 + INDEM20 + PRIMAANT > 0 Then INDGRAV = ((INDEM90 + INDEM20 + PRIMAANT) * 100 - EXENTOC * 100) / 100
            If INDGRAV <= 0 Then INDGRAV = 0
            If EXENTOC > INDEM90 + INDEM20 + PRIMAANT Then EXENTOACUM = EXENTOACUM + (INDEM90 + INDEM20 + PRIMAANT) * 100 Else EXENTOACUM = EXENTOACUM + EXENTOC * 100
        End If
        ' BASEMES is one month of wage plus a twelfth of each extra income, all in hundredths:
        ' SALDIA 30000 alone gives 30000 * 365 / 12 = 912500, and a taxable aguinaldo of 200000
        ' adds 16666.67.
        BASEMES = SALDIA * 365 / 12 + (INDGRAV + COMPENSA) * 100 / 12 + (AGUIGRAV1 + PRIMAGRAV) / 12 + VACACION * 100 / 12
        ' Below the monthly floor, or with a zero base, no tariff is applied and ISR keeps the
        ' zero set above.
        If BASEMES < MINMES Then
            REGTAR1 = 1
            GoTo LIMITAISR
        End If
        If BASEMES < 1 Then
            REGTAR1 = 1
            GoTo LIMITAISR
        End If
        If TIPOISR = "A" Then
            REGTAR1 = 1
            GoTo LIMITAISR
        End If
        ' ISR is the extra tax the settlement causes: pass 1 taxes BASEMES with the extras, pass 2
        ' the wage alone, and VUELTA tells REGRESA which pass just finished.
        VUELTA = 1
        GoTo BUSCATARIFA
VUELTA1:
        IMPUESTOA = IMPUESTO
        If IMPUESTOA <= 0 Then IMPUESTOA = 0
        SUBSIDIOA = SUBSIDIO
        ' The second pass base is the monthly wage only; REGTAR1 was set back to 1 in APLICASUB,
        ' so the bracket scan restarts at the first row.
        BASEMES = SALDIA * 365 / 12
        VUELTA = 2
        GoTo BUSCATARIFA
VUELTA2:
        IMPUESTOB = IMPUESTO
        If IMPUESTOB <= 0 Then IMPUESTOB = 0
        SUBSIDIOB = SUBSIDIO
        ' Both taxes are monthly and in hundredths, so their difference times 12 and divided by
        ' 100 gives pesos: 73120 and 60000 give ISR 1574.40.
        ISR = (IMPUESTOA - IMPUESTOB) / 100 * 12
        SUBSIDIOFIN = (SUBSIDIOA - SUBSIDIOB) / 100 * 12
        GoTo LIMITAISR
BUSCATARIFA:
        ' A base above every row falls back to the last row and continues at TARIFAOK, so the top
        ' bracket covers anything beyond the table.
        If REGTAR1 > LOF(4) / 48 Then
            FileGet(4, REGTAR, LOF(4) / 48, True)
        Else
            FileGet(4, REGTAR, REGTAR1, True)
            ' A row matches when its lower limit is at most BASEMES and its upper limit at least
            ' BASEMES, both scaled to hundredths; otherwise SIGTARIFA tries the next row.
            If BASEMES < Val(Strings.Left(REGTAR, 12)) * 100 Then GoTo SIGTARIFA
            If BASEMES <= Val(Mid(REGTAR, 13, 12)) * 100 Then GoTo TARIFAOK
            GoTo SIGTARIFA
        End If
TARIFAOK:
        LIMINF = Val(Mid(REGTAR, 1, 12)) * 100
        CUOTAFIJA = Val(Mid(REGTAR, 25, 12)) * 100
        GoTo TARIFAENC
APLICASUB:
        If TIPOCALC = "G" Then
            IMPTOTAL = TOTALLIQ
            REGTAR1 = 1
            GoTo REGRESA
        End If
        ' The bracket tax, carried in TOTALLIQ, becomes IMPCALC; SUBEMP2 takes SUBEMP and REGTAR1
        ' returns to 1 for the next pass.
        IMPCALC = TOTALLIQ
        SUBEMP2 = SUBEMP
        REGTAR1 = 1
        GoTo SUBSIDIOCALC
RESTASUB:
        SUBAPL = SUBCALC
        SUBTOTAL = SUBEMP2
        SUBSIDIO = SUBEMP2
        ISRNETO = SUBAPL
        ' IMPUESTO is the bracket tax less SUBCALC, which SUBSIDIOCALC sets to zero, so it equals
        ' IMPCALC; SUBSIDIO carries SUBEMP2 back to the pass.
        IMPUESTO = IMPCALC - ISRNETO
        IMPTOTAL = IMPCALC - ISRNETO
        REGTAR3 = 1
REGRESA:
        ' Returns to whichever pass called BUSCATARIFA, as recorded in VUELTA.
        If VUELTA = 1 Then GoTo VUELTA1
        If VUELTA = 2 Then GoTo VUELTA2
SIGTARIFA:
        REGTAR1 = REGTAR1 + 1
        GoTo BUSCATARIFA
TARIFAENC:
        GoTo INICIATAR
CALCIMPUESTO:
        ' The rate is stored as a percentage: 10.88 becomes 1088 here and 0.1088 after division by
        ' 10000. With BASEMES 912500, LIMINF 700000 and fixed fee 50000, the excess 212500 gives
        ' 23120 and a tax of 73120.
        PORCENTAJE = Val(Mid(REGTAR, 37, 12)) * 100
        EXCEDENTE = BASEMES - LIMINF
        MARGINAL = Int(EXCEDENTE * (PORCENTAJE / 10000))
        ' TOTALLIQ holds the bracket tax only for the moment; TOTALES later recomputes it as the
        ' settlement total.
        TOTALLIQ = Int(MARGINAL) + CUOTAFIJA
        GoTo APLICASUB
INICIATAR:
        CERO1 = 0
        CERO2 = 0
        REGTAR3 = 1
        GoTo CALCIMPUESTO
SUBSIDIOCALC:
        SUBCALC = 0
        REGTAR2 = 1
        GoTo RESTASUB
RECIBO:
        ' Unlike the letter, the receipt prints the aguinaldo, vacation, septimo and premium rows
        ' even when they are zero.
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        YPOS += ALTO
        ' BUENO POR shows TXTGRANTOTAL, which includes SUMAEXTRAS, while the T O T A L row further
        ' down shows TXTTOTAL.
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(46) & "BUENO POR: " & TXTGRANTOTAL, FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(46) & "BUENO POR: " & TXTGRANTOTAL)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "RECIBI de :  " & Strings.Left(NOMCIA, 45) & " la cantidad de", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, MARGENTXT & "RECIBI de :  " & Strings.Left(NOMCIA, 45) & " la cantidad de")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        ' The amount in words comes next: CONVIERTE returns to IMPRIMELETRA2, which continues with
        ' RECIBO2.
        GoTo LETRARECIBO
RECIBO2:
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "Por  concepto  de  finiquito de  salarios,  horas extras,  septimos  dias", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "Por  concepto  de  finiquito de  salarios,  horas extras,  septimos  dias")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "descansos obligatorios,  Vacaciones  proporcionales y  demas prestaciones", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "descansos obligatorios,  Vacaciones  proporcionales y  demas prestaciones")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "legales y contractuales devengadas hasta esta  fecha,  motivo por el cual", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "legales y contractuales devengadas hasta esta  fecha,  motivo por el cual")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "extiendo  este  recibo  finiquito,  dando  por  terminado  en  esta fecha", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "extiendo  este  recibo  finiquito,  dando  por  terminado  en  esta fecha")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "por  los  motivos  senalados  en  el  articulo  53  fraccion I  de la Ley", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "por  los  motivos  senalados  en  el  articulo  53  fraccion I  de la Ley")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "Federal del Trabajo  y  por mi propia voluntad la relacion de trabajo sin", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "Federal del Trabajo  y  por mi propia voluntad la relacion de trabajo sin")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "reservarme accion alguna en contra de la Empresa o de sus Representantes.", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "reservarme accion alguna en contra de la Empresa o de sus Representantes.")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "FECHA DE INGRESO" & Space(30) & FINGRESO, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, MARGENTXT & "FECHA DE INGRESO" & Space(30) & FINGRESO)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "FECHA DE RENUNCIA" & Space(29) & FECHALARGA, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "FECHA DE RENUNCIA" & Space(29) & FECHALARGA)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "SALARIO DIARIO   " & Space(27) & Label14.Text, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "SALARIO INTEGRADO" & Space(27) & Label15.Text, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        If Val(Label25.Text) <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "SALARIO PROMEDIO     " & Space(27) & Label25.Text, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        End If
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "PARTE PROPORCIONAL DEL Aguinaldo                        " & TXTAGUI, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "PARTE PROPORCIONAL DEL Aguinaldo                        " & TXTAGUI)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "PARTE PROPORCIONAL DE Vacaciones                        " & TXTVAC, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "PARTE PROPORCIONAL DE Vacaciones                        " & TXTVAC)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "Septimo Dia DE Vacaciones                               " & TXTSEPT, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "Septimo Dia DE Vacaciones                               " & TXTSEPT)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "Prima Vacacional                                        " & TXTPRIMA, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "Prima Vacacional                                        " & TXTPRIMA)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        If COMPENSA <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "COMPENSACION                                            " & TXTCOMPEN, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "COMPENSACION                                            " & TXTCOMPEN)
        End If
        If INDEM90 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "INDEMIZACION 90 DIAS                                    " & TXTIND90, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "INDEMIZACION 90 DIAS                                    " & TXTIND90)
        End If
        If INDEM20 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "INDEMIZACION 20 DIAS X A¥O                              " & TXTIND20, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "INDEMIZACION 20 DIAS X A¥O                              " & TXTIND20)
        End If
        If PRIMAANT <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "PRIMA DE ANTIGUEDAD 12 DIAS X A¥O                       " & TXTPRIANT, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "PRIMA DE ANTIGUEDAD 12 DIAS X A¥O                       " & TXTPRIANT)
        End If
        If PRESTAMOS <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "DESCUENTOS SOBRE PRESTAMOS                              " & TXTPRESTAMO, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "DESCUENTOS SOBRE PRESTAMOS                              " & TXTPRESTAMO)
        End If
        If DESCUENTO1 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & LEYENDA1 & "                                     " & TXTDESCA, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & LEYENDA1 & "                                     " & TXTDESCA)
        End If
        If DESCUENTO2 <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & LEYENDA2 & "                                     " & TXTDESCB, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & LEYENDA2 & "                                     " & TXTDESCB)
        End If
        If INFONAVIT <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "DESCUENTO Credito INFONAVIT                             " & TXTINFONAVIT, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "DESCUENTO Credito INFONAVIT                             " & TXTINFONAVIT)
        End If
        If ISR <> 0 Then
            YPOS += ALTO
            e1.Graphics.DrawString(ESPACIO & MARGENTXT & "ISR                                                     " & TXTISRRET, FUENTE, Brushes.Black, XPOS, YPOS)
            PrintLine(7, MARGENTXT & "ISR                                                     " & TXTISRRET)
        End If
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(56) & "-------------", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(56) & "-------------")
        YPOS += ALTO
        ' The six spaces inside the label keep TXTTOTAL at offset 56, the same place as the
        ' letter's total row.
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(35) & "      T O T A L    = " & TXTTOTAL, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(35) & "      T O T A L    = " & TXTTOTAL)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & Space(56) & "=============", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & Space(56) & "=============")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & LUGARFECHA, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, MARGENTXT & LUGARFECHA)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "___________" & New String("_"c, 35), FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "___________" & New String("_"c, 35))
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "RECIBI   : " & NOMBRE, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "RECIBI   : " & NOMBRE)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "R.F.C.   = " & RFC, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "R.F.C.   = " & RFC)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "IMSS     = " & IMSS, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & "IMSS     = " & IMSS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        YPOS += ALTO
        ' The witness heading is indented by Space(33) alone, without MARGENTXT.
        e1.Graphics.DrawString(ESPACIO & Space(33) & " T E S T I G O S", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, Space(33) & " T E S T I G O S")
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & " ", FUENTE, Brushes.Black, XPOS, YPOS)
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & "______________________________            ______________________________", FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, MARGENTXT & "______________________________            ______________________________")
        ' With MODO 2 this jump falls through to GRABA, whose MOVIMIENTO step only closes the
        ' files.
        GoTo MODOFINIQUITO
LETRARECIBO:
        RETORNO = 2
        GoTo CONVIERTE
IMPRIMELETRA2:
        YPOS += ALTO
        e1.Graphics.DrawString(ESPACIO & MARGENTXT & TXTLETRAS, FUENTE, Brushes.Black, XPOS, YPOS)
        PrintLine(7, MARGENTXT & TXTLETRAS)
        GoTo RECIBO2
NOEXISTE:
        ' Reached when BUSCAMAESTRO ran out of steps; files are closed and focus returns to the
        ' key box.
        MsgBox("Esta Clave del Trabajador no existe")
        FileClose()
        Text2.Focus()
        GoTo SALIR
YACAPTURADA:
        ' Reached when the history already holds a type-6 record for this key whose two dates
        ' equal the baja date.
        MsgBox("Esta Fecha de la Nomina ya se Capturo")
        FileClose()
        GoTo SALIR
BUSCANOMINA:
        ' Binary search of the NOM history, which has to be sorted by key plus the YYMMDD form of
        ' positions 6-11; an empty file goes straight to CHECACAPTURA with nothing captured.
        POSICION = LOF(8) / 600
        POSREAL = LOF(8) / 600
        ENTERO = Int(POSREAL)
        FRACCION = POSREAL - ENTERO + 1
        PASOPOS = POSICION
        PASOREAL = POSREAL
        If LOF(8) / 600 = 0 Then GoTo CHECACAPTURA
        Do
            If POSICION < 1 Then POSICION = 1
            If POSICION > LOF(8) / 600 Then POSICION = LOF(8) / 600
            FileGet(8, REGNOM1, POSICION, True)
            If PASOREAL < 0.01 Then GoTo CHECACAPTURA
            REGNOM = REGNOM1
            PASOPOS = PASOPOS / 2
            PASOREAL = PASOREAL / 2
            ' Positions 6-11 hold DDMMYY and are reversed to YYMMDD so the ten-character CLAVEREG
            ' compares in date order with CLAVEFEC.
            FECHAMES = Mid(REGNOM, 6, 6)
            FECHAMES = Strings.Right(FECHAMES, 2) & Mid(FECHAMES, 3, 2) & Strings.Left(FECHAMES, 2)
            CLAVEREG = Mid(REGNOM, 1, 4) & FECHAMES
            If CLAVEREG > CLAVEFEC Then
                POSICION = POSICION - PASOPOS
                POSREAL = POSREAL - PASOREAL
                POSICION = Int(POSREAL)
                ENTERO = Int(POSREAL)
                FRACCION = POSREAL - ENTERO + 1
            ElseIf CLAVEREG < CLAVEFEC Then
                POSICION = POSICION + PASOPOS
                POSREAL = POSREAL + PASOREAL
                POSICION = Int(POSREAL)
                ENTERO = Int(POSREAL)
                FRACCION = POSREAL - ENTERO + 1
            Else
                Exit Do
            End If
        Loop
        ' The search can land on any of several records sharing the key and date, so the forward
        ' scan starts five records earlier, never before record 1, to reach ones just ahead of the
        ' hit.
        POSICION = POSICION - 5
        If POSICION <= 0 Then POSICION = 1
        Do
            If POSICION > LOF(8) / 600 Then
                CAPTURADA = 0
                GoTo CHECACAPTURA
            End If
            FileGet(8, REGNOM1, POSICION, True)
            REGNOM = REGNOM1
            FECHAMES = Mid(REGNOM, 6, 6)
            FECHAMES = Strings.Right(FECHAMES, 2) & Mid(FECHAMES, 3, 2) & Strings.Left(FECHAMES, 2)
            CLAVEREG = Mid(REGNOM, 1, 4) & FECHAMES
            TIPONOM = Mid(REGNOM, 500, 1)
            FECHAREG = Mid(REGNOM, 12, 6)
            FECHAREG = Strings.Right(FECHAREG, 2) & Mid(FECHAREG, 3, 2) & Strings.Left(FECHAREG, 2)
            ' Once key, date and second date pass the wanted values no capture exists, and the
            ' scan stops with CAPTURADA 0.
            If (CLAVEREG & FECHAREG) > (CLAVEFEC & FECHAINV) Then
                CAPTURADA = 0
                GoTo CHECACAPTURA
            End If
            ' A record whose two dates both equal the baja date and whose position 500 holds 6
            ' counts as already captured.
            If (CLAVEREG & FECHAREG & TIPONOM) = (CLAVEFEC & FECHAINV & "6") Then
                CAPTURADA = 1
                GoTo CHECACAPTURA
            End If
            POSICION = POSICION + 1
        Loop
SUMAPAGOS:
        ' Binary search of the NOM history by key only; a miss goes to FINPAGOS with nothing
        ' added.
        POSNOM = LOF(8) / 600
        POSNOMR = LOF(8) / 600
        ENTERO = Int(POSNOMR)
        FRACCION = POSNOMR - ENTERO + 1
        PASOPOS = POSNOM
        PASOREAL = POSNOMR
        If LOF(8) / 600 <> 0 Then
            Do
                If POSNOM < 1 Then POSNOM = 1
                If POSNOM > LOF(8) / 600 Then POSNOM = LOF(8) / 600
                FileGet(8, REGNOM3, POSNOM, True)
                If PASOREAL < 0.01 Then GoTo FINPAGOS
                PASOPOS = PASOPOS / 2
                PASOREAL = PASOREAL / 2
                CLAVE4 = Mid(REGNOM3, 1, 4)
                If CLAVE4 = CLAVEBUS Then Exit Do
                If CLAVE4 > CLAVEBUS Then
                    POSNOM = POSNOM - PASOPOS
                    POSNOMR = POSNOMR - PASOREAL
                    POSNOM = Int(POSNOMR)
                    ENTERO = Int(POSNOMR)
                    FRACCION = POSNOMR - ENTERO + 1
                Else
                    POSNOM = POSNOM + PASOPOS
                    POSNOMR = POSNOMR + PASOREAL
                    POSNOM = Int(POSNOMR)
                    ENTERO = Int(POSNOMR)
                    FRACCION = POSNOMR - ENTERO + 1
                End If
            Loop
            ' Walks back from the hit until a smaller key or record 1, so the forward scan starts
            ' no later than the worker's first record.
            Do
                If POSNOM <= 0 Then
                    POSNOM = 1
                    Exit Do
                End If
                If POSNOM > LOF(8) / 600 Then GoTo FINPAGOS
                FileGet(8, REGNOM3, POSNOM, True)
                REGNOM2 = REGNOM3
                CLAVE4 = Mid(REGNOM2, 1, 4)
                If CLAVE4 < CLAVEBUS Then Exit Do
                POSNOM = POSNOM - 1
            Loop
            ' Forward scan over this worker's records, stopping at the first larger key or the end
            ' of the file.
            Do
                If POSNOM > LOF(8) / 600 Then Exit Do
                FileGet(8, REGNOM3, POSNOM, True)
                REGNOM2 = REGNOM3
                CLAVE4 = Mid(REGNOM2, 1, 4)
                If CLAVE4 > CLAVEBUS Then Exit Do
                If CLAVE4 = CLAVEBUS Then
                    FECHANOM = Mid(REGNOM2, 12, 6)
                    ' Positions 12-17 are DDMMYY; they and both window ends are rebuilt as
                    ' YYYYMMDD with the 00-25 century rule so the range test works on strings:
                    ' 150324 becomes 20240315.
                    FECHANOMC = Mid(FECHANOM, 5, 2) & Mid(FECHANOM, 3, 2) & Mid(FECHANOM, 1, 2)
                    If Mid(FECHANOMC, 1, 2) >= "00" And Mid(FECHANOMC, 1, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
                    FECHANOMC = SIGLO & FECHANOMC
                    FECHAINIC = Mid(FECHAINI, 5, 2) & Mid(FECHAINI, 3, 2) & Mid(FECHAINI, 1, 2)
                    If Mid(FECHAINIC, 1, 2) >= "00" And Mid(FECHAINIC, 1, 2) <= "25" Then SIGLO1 = "20" Else SIGLO1 = "19"
                    FECHAINIC = SIGLO1 & FECHAINIC
                    FECHAFINC = Mid(FECHAFIN, 5, 2) & Mid(FECHAFIN, 3, 2) & Mid(FECHAFIN, 1, 2)
                    If Mid(FECHAFINC, 1, 2) >= "00" And Mid(FECHAFINC, 1, 2) <= "25" Then SIGLO2 = "20" Else SIGLO2 = "19"
                    FECHAFINC = SIGLO2 & FECHAFINC
                    If FECHANOMC >= FECHAINIC And FECHANOMC <= FECHAFINC Then
                        ' Amounts at positions 96-106 (premium) and 60-70 (aguinaldo) are added in
                        ' hundredths to match SALMINC; only positive values count.
                        If Val(Mid(REGNOM2, 96, 11)) > 0 Then PRIMPAG = PRIMPAG + Val(Mid(REGNOM2, 96, 11)) * 100
                        If Val(Mid(REGNOM2, 60, 11)) > 0 Then AGUIPAG = AGUIPAG + Val(Mid(REGNOM2, 60, 11)) * 100
                        ' A positive aguinaldo in a record typed 8 at position 500 sets INDAGUI,
                        ' which lets AJUSTAAGUI drop the aguinaldo typed on the form.
                        If Val(Mid(REGNOM2, 60, 11)) > 0 And Mid(REGNOM2, 500, 1) = "8" Then INDAGUI = 1
                    End If
                End If
                POSNOM = POSNOM + 1
            Loop
        End If
FINPAGOS:
        GoTo AJUSTAAGUI
NOMINAPROCESO:
        ' After the message the code falls into SALIR, which closes the files again and disposes
        ' the font.
        MsgBox("Existe Nomina en Proceso.Favor de acumularla.")
        FileClose()
SALIR:
        ' The procedure ends only by reaching this label, so every path that completes closes all
        ' channels and disposes the font created at the start.
        FileClose()
        FUENTE.Dispose()
    End Sub

End Class
