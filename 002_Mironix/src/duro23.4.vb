' Computes an employee's severance settlement from the amounts typed on the form. Depending on the
' report type read from RECORD1.TXT, it then prints the settlement as a letter or a receipt to a
' text file, or stores it as a single payroll movement record. RUTINA7 is one long routine steered
' by GoTo labels, and every label shares the routine's local variables. It loads company data and
' year-specific tables, stops if this payroll was already captured or another is pending, and
' binary-searches the employee master. Unless an ISR amount was typed in, it derives the exempt
' portions and the ISR through the tariff table, then totals and prints or writes. Files are
' addressed by channel number, so the order of jumps decides which open file and which values each
' step sees.
Partial Class duro23
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Channels in use after setup: 1 is the MSTNOM master, 2 is MOVNOM, 3 is MSTDEP, 4 is TAR1, 6
    ''' is TAR2, 7 is the NOMINA printout and 8 is the NOM history. Form amounts are in pesos.
    ''' MINIMO, BASEISR, the tariff limits after multiplying by 100, AGUIEXE, PRIMAEXE, AGUIPAG,
    ''' PRIMAPAG and the computed EXENTO are all in hundredths.
    ''' </summary>
    Private Sub RUTINA7()
        Dim TIPOISR, TIPOAJUSTE, CLAVEMOV, COMPS1, OTRAPERC, SUELDOS As String
        Dim TERMC, TERMV, GRUPOM, GRUPOU, UNIDADES, CENTENAS, DECENAS, CONJ1, DIGU As String
        Dim NOMDEPTO, NOMDEPTO1, CADENA, FECINGRESO, NOMMESHOY, NOMMES, CCOSTO As String
        Dim FECHADIA, FECHADIA1, CIA, CIA1, LETRAS, FECALTA, FECING, FECREG, LLAVEREG, REGNOMS As String
        Dim DIASANTS, CLAVEREG, REGBUS As String
        Dim SEG1, SEG2, SEG3, SEG4, SEG5, CCOSTO1, CCOSTO2 As String
        Dim IMPUS, INFOS2, IMPTS, SALBASES, IMPSS, ISRS2, IMPRS, IMPQS, IMPPS, IMPOS As String
        Dim DES1S8, IMPNS, IMPMS, IMPLS, IMPKS, IMPJS, DES2S8, IMPIS, IMPHS As String
        Dim SALMINS, SALINTS, SALDIAS, IMPGS, IMPFS, OTROSS2, IMPES, IMPDS, IMPCS, IMPBS As String
        Dim NUMDS, NUMCS, NUMBS, NUMAS, PRESS2, IMPAS, HEXTRASS, DIASTRABS As String
        Dim BLANCOS, CEROS, FECNOM2, FECBAJA1 As String
        Dim MILLTXT, MILTXT, CONJ3, DIGC, CONJ2, DOSDIG, DIGD, CONJ, CENTS, CANTLETRA, LETRA As String
        Dim DEPTO, IMSS, RFC, NOMBRE, NOMBRE1 As String
        Dim GRANTOTS, OTROSS, OTRO6S, OTRO5S, OTRO4S, OTRO3S, OTRO2S, OTRO1S, TOTS As String
        Dim ISRS, INFOS, DES2S, DES1S, PRESS, PANTS, IND20S, IND90S, COMPS, SEPTS, PRIMAS, VACAS, AGUIS As String
        Dim MESINGRESO, CLAVEBUS, LLAVE, CLAVETRAB, FECHARENUNCIA, FECHALARGA, LUGARFECHA, MESHOY As String
        Dim FECMES, FECBAJA, FECNOM, FECNOM1, FECINV, FECINV1, SIGLO, SANGRIA, FORMATO As String
        Dim CIAA, CIAB, NOMCIA, DIRCIA, RFCSOC, CIUDAD As String
        Dim DIG2, DIG3, DIG4, FECHANO, ANOCOMP, FECHANOM, CONCEPTO1, CONCEPTO2 As String
        Dim FECINIAN, FECINII, FECFINAN, FECFINI, REGNOMA, FECMOV, FECMOVI, SIGLO1, SIGLO2 As String
        Dim EXENTOS, TIPOREG, TIPOMOV As String

        ' These Double locals start at zero on every call. The flags EXISTE, ENCONTRO and
        ' AGUIFLAG, and the accumulated AGUIPAG and PRIMAPAG, rely on that starting value.
        Dim SUBSIDIO, SUBSIDIO1, SUBSIDIO2, IMPUESTO, IMPUESTO1, IMPUESTO2 As Double
        Dim AJUSTE, AYUDA, ACUMAYU, DIASVAC, ANOSCOMP, DIASULT, DIASPRI As Double
        Dim IMPA, IMPB, IMPC, IMPD, IMPE, IMPF, IMPG, IMPH, IMPI, IMPJ, IMPK, IMPL, IMPM As Double
        Dim IMPN, IMPO, IMPP, IMPQ, IMPR, IMPS, IMPT, IMPU, SUELDOP As Double
        Dim NUMA, NUMB, NUMC, NUMD, HEXTRAS, DIASTRAB, SALARIO As Double
        Dim OTRO1, OTRO2, OTRO3, OTRO4, OTRO5, OTRO6, SUBSLIQ As Double
        Dim ENCONTRO, EXISTE, GENPRE, PREPUN, PREASI, INDEM, VACSEP, TABVAC, MINIMO, GRUPO As Double
        Dim ERRFECHA, TIPOREP, TIPODES1, TIPODES2, AGUIPAG, PRIMAPAG, AGUIFLAG, EXENTO As Double
        Dim IMPMARG, AUX1, AUX2, EXCEDENTE, TASA, SUBSID1, SUBSIDIOT, SUBSAL, ISRBRUTO, CUOTA, LIMINF As Double
        Dim PASOISR, BASEISR, INDEXE1, INDEXE2, LIMEXE, SUBSCALC, AGUIGRAV, AGUIGRAV1, ISRCALC, SUBSEMP As Double
        Dim ACUM1, ACUM2, ACUM3, ACUM4, ACUM5, ACUM6, ACUM7, ACUM8, ACUM9, ACUM10 As Double
        Dim ACUM11, ACUM12, ACUM13, ACUM14, ACUM15, ACUM16, ACUM17, ACUM18 As Double
        Dim PRIMAGRAV, INDEMEXE, INDEMGRAV, FACTORAG, SALDIA100 As Double
        Dim DIASANT, DIASANT1, DIASPERIODO, ANOSANT, ANTIGDIAS, DIA1, DIA2, MES As Double
        Dim ANOS, ANOBAJA, ANOING, SALSEPT, SALDIARIO As Double
        Dim PASO, PASOR, POSE, POSF, POSI, POSR As Double
        Dim SALBASE, SALINT, SALDIA As Double
        Dim NGRUPO, VALU, VALD, VALC, POSU, POSD, POSC, NDIG, POSDIG, ENTERO, REGRESO, RENDEP As Double
        Dim LARGO, CANTIDAD, TOTLIQ, CERO1, CERO2, TOTOTROS, TOTOTROS1 As Double
        Dim ISRLIQ, DESCUENTO1, DESCUENTO2, INFONAVIT, PRESTAMOS, PRIMAANT, INDEM20, INDEM90 As Double
        Dim COMPENSA, PRIMAVAC, SEPTIMOVAC, VACPROP, AGUINALDO As Double
        Dim VFECNOM, VFECNOM1, REN, REN8, REN8A, RENMST, RENTAR1, RENTAR2, RENTAR3, SALMIN As Double
        Dim PRIMAEXE, AGUIEXE, RENNOM, RENNOMR, AGUIBASE, PRIMABASE, DIASIND, POSCAR As Double

        Dim FONT1, FONT2, FONT3, FONT4, FONT5, FONT6, FONT7, FONT8 As Single
        Dim LIN1, LIN2, LIN3, LIN4, LIN5, LIN6, LIN7, LIN8, LIN9, LIN10, LIN11 As Single

        ' Configuration files come from the folder named in La400.Text. Only RECORD1.TXT and
        ' MCIA.TXT are read from the current directory.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, LETRAS)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, FONT1)
        Input(1, FONT2)
        Input(1, FONT3)
        Input(1, FONT4)
        Input(1, FONT5)
        Input(1, FONT6)
        Input(1, FONT7)
        Input(1, FONT8)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LIN1)
        Input(1, LIN2)
        Input(1, LIN3)
        Input(1, LIN4)
        Input(1, LIN5)
        Input(1, LIN6)
        Input(1, LIN7)
        Input(1, LIN8)
        Input(1, LIN9)
        Input(1, LIN10)
        Dim MARGEN As String = Space(CInt(LIN10))
        Input(1, LIN11)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        ' TIPOREP selects the output. 1 prints the settlement letter, 2 prints the receipt, and 3
        ' skips printing and writes the movement record. With any other value nothing is printed
        ' or written.
        Input(1, TIPOREP)
        FileClose(1)
        FECHANOM = Text1.Text
        ' A nonzero ERRFECHA from FECHAS ends the routine before any data file is opened, and
        ' focus returns to the date box.
        FECHAS(FECHANOM, ERRFECHA)
        If ERRFECHA <> 0 Then
            MsgBox("La fecha de la Nomina esta incorrecta")
            Text1.Focus()
            GoTo Salir
        End If
        ' ANOCOMP is always a 2000s year built from the last two characters of the date, so
        ' "150324" gives "2024". This differs from the SIGLO rule used further down.
        ANOCOMP = "20" & Strings.Right(Text1.Text, 2)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA1)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, TIPODES1)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, TIPODES2)
        FileClose(1)
        ' Both labels are 19 characters long, so the amount column in the printout lines up
        ' whichever label is chosen. Codes 0 and 3 pick the first label; any other code picks the
        ' second.
        If TIPODES1 = 0 Or TIPODES1 = 3 Then CONCEPTO1 = "Pension Alimenticia" Else CONCEPTO1 = "Fondo de Ahorro    "
        If TIPODES2 = 0 Or TIPODES2 = 3 Then CONCEPTO2 = "Pension Alimenticia" Else CONCEPTO2 = "Fondo de Ahorro    "
        Dim FECHAINI As New String(" "c, 8)
        ' For a payroll dated "150324" this gives "01012024", that is, 1 January of the payroll
        ' year.
        FECHAINI = "0101" & ANOCOMP
        ' Record 1 of FEDIA<cia>.TXT is overwritten with that date. The same file is read back
        ' into FECHADIA below, and its last two characters then pick the year-specific MIN1, TAR1,
        ' TAR2 and NOM files.
        FileOpen(1, La400.Text & "FEDIA" & CIA1 & ".TXT", OpenMode.Random)
        FilePut(1, FECHAINI, 1, True)
        FileClose(1)
        ' Closes every channel so the fixed channel numbers below start out free.
        FileClose()
        Dim REGCIA As New String(" "c, 325)
        Dim REGTAR1 As New String(" "c, 48)
        Dim REGTAR2 As New String(" "c, 48)
        Dim REGTAR3 As New String(" "c, 48)
        Dim REGMST As New String(" "c, 600)
        Dim REGNOM1 As New String(" "c, 600)
        Dim REGNOM As New String(" "c, 600)
        Dim REGDEP As New String(" "c, 150)
        Dim REGMOV As New String(" "c, 600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
        FECHANO = Text1.Text
        DIG2 = Strings.Right("00" & Text2.Text, 2)
        DIG3 = Strings.Right("00" & Text3.Text, 2)
        DIG4 = Strings.Right("00" & Text4.Text, 2)
        FileOpen(1, La400.Text & "FEDIA" & CIA & ".TXT", OpenMode.Input)
        Input(1, FECHADIA)
        FECHADIA1 = FECHADIA
        FileClose(1)
        Dim SS(100) As String
        REN = 1
        ' The company record is 325 characters long. Its first 255 go to CIAA and its last 70 to
        ' CIAB, and name, address, tax id and city are cut from fixed positions in those two
        ' parts.
        FileOpen(1, La400.Text & "CIA" & CIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, REGCIA, 1, True)
        CIAA = Strings.Left(REGCIA, 255)
        CIAB = Strings.Right(REGCIA, 70)
        FileClose(1)
        NOMCIA = Strings.Left(CIAA, 45)
        Dim DIGN(20) As String
        ' The address joins the last 30 characters of CIAA with the first 5 of CIAB.
        DIRCIA = Strings.Right(CIAA, 30) & Mid(CIAB, 1, 5)
        RFCSOC = Mid(CIAA, 58, 15)
        CIUDAD = Mid(CIAB, 17, 14)
        ' MINIMO stays in the hundredths scale the exempt and tax arithmetic uses. SALMIN is the
        ' same value divided by 100, for the movement record.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(FECHADIA1, 2) & ".TXT", OpenMode.Input)
        Input(1, MINIMO)
        SALMIN = MINIMO / 100
        FileClose(1)
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        ' TABVAC is handed to Vacaciones. VACSEP = 1 makes SALSEPT equal the daily wage in
        ' Antiguedad; any other value makes it seven sixths of that wage.
        Input(1, TABVAC)
        Input(1, VACSEP)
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
        ' Any nonzero length of MOVNOM jumps to NominaEnProceso, so everything below runs only
        ' while MOVNOM holds no data. The movement record written at the end then becomes its
        ' first record.
        If LOF(1) / 250 = 0 Then
            FileClose(1)
        Else
            FileClose(1)
            GoTo NominaEnProceso
        End If
        ' CCOSTO has not been assigned yet at this point, so it becomes five spaces. Those spaces
        ' later fill the CCOSTO1 and CCOSTO2 slots of the movement record.
        CCOSTO = Strings.Right("     " & CCOSTO, 5)
        ' Opening for Output empties any previous NOMINA<cia>.TXT. For TIPOREP 3 channel 7 is
        ' never opened, and the print labels are never reached in that case.
        If TIPOREP <> 3 Then FileOpen(7, La400.Text & "NOMINA" & CIA & ".TXT", OpenMode.Output)
        ' TAR1 rows are 48 characters: four 12-character numbers holding lower limit, upper limit,
        ' fixed amount and rate, in that order, as read in BuscaTarifa.
        FileOpen(4, La400.Text & "TAR1" & Strings.Right(FECHADIA1, 2) & ".TXT", OpenMode.Random, , , 48)
        RENTAR1 = 1
        FileOpen(6, La400.Text & "TAR2" & Strings.Right(FECHADIA1, 2) & ".TXT", OpenMode.Random, , , 48)
        RENTAR2 = 1
        FileOpen(1, La400.Text & "MSTNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        RENMST = 1
        FORMATO = "##,###,###.##"
        SANGRIA = "     "
        ' NOM<yy><cia> holds 600-character history records. BuscaNomina and BuscaAcumulados
        ' binary-search it, which requires it to be sorted by the 4-character employee key and
        ' then by date.
        FileOpen(8, La400.Text & "NOM" & Strings.Right(FECHADIA1, 2) & CIA & ".TXT", OpenMode.Random, , , 600)
        REN8 = 1
        REN8A = 1
        SANGRIA = "      "
        RENNOM = 1
        FileOpen(3, La400.Text & "MSTDEP" & CIA & ".TXT", OpenMode.Random, , , 150)
        FileOpen(2, La400.Text & "MOVNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
        POSR = 1
        FECNOM = Text1.Text
        ' Two-digit years 00 to 25 are taken as 20xx and all others as 19xx. The same rule recurs
        ' wherever a century is added.
        If Strings.Right(FECNOM, 2) >= "00" And Strings.Right(FECNOM, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        FECINV = FECNOM
        ' Turns ddmmyy into yymmdd, so "150324" becomes "240315". String comparison then orders
        ' these dates chronologically within one century.
        FECINV = Strings.Right(FECINV, 2) & Mid(FECINV, 3, 2) & Strings.Left(FECINV, 2)
        FECINV1 = FECINV
        FECNOM1 = FECNOM
        VFECNOM = Val(FECNOM)
        VFECNOM1 = Val(FECNOM)
        FECBAJA = FECNOM
        FECMES = FECNOM
        FECHADIA = FECNOM
        NOMES(FECMES, NOMMES)
        MESHOY = Strings.Left(DateString, 2)
        NOMES1(MESHOY, NOMMESHOY)
        ' DateString is the system date as mm-dd-yyyy, so the first two characters are the month,
        ' characters 4 and 5 the day, and the last four the year.
        LUGARFECHA = CIUDAD & " a " & Mid(DateString, 4, 2) & " de " & NOMMESHOY & " de " & Strings.Right(DateString, 4) & "."
        FECHALARGA = NOMMES & " " & Strings.Left(FECNOM, 2) & " " & SIGLO & Strings.Right(FECNOM, 2)
        FECHARENUNCIA = Strings.Left(FECNOM, 2) & " de " & NOMMES & " de " & SIGLO & Strings.Right(FECNOM, 2) & "."
        ' Pads or truncates the employee key to exactly 4 characters, matching the key at the
        ' start of master and history records.
        CLAVETRAB = Strings.Left(Text2.Text & Space(4), 4)
        ' TIPOMOV is "D" when any of the two indemnities or the seniority premium is positive, and
        ' "6" otherwise. BuscaNomina compares it against position 500 of history records, and it
        ' is stored again in the movement record.
        If Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) > 0 Then TIPOMOV = "D" Else TIPOMOV = "6"
        ' LLAVE is the key plus the payroll date as yymmdd, for example "0123240315". BuscaNomina
        ' builds the same shape from each history record.
        LLAVE = CLAVETRAB & FECINV
        ' Control path: BuscaNomina, then VerificaCaptura, then BuscaTrabajador, then
        ' TrabajadorLeido. From there it goes either through the tax calculation or through
        ' TomaISR, and then on to Totales, BuscaMaestro, printing and Movimiento.
        GoTo BuscaNomina

VerificaCaptura:
        ' EXISTE = 1 means BuscaNomina found a history record with this key, payroll date, second
        ' date and movement type, so the capture is refused.
        If EXISTE = 1 Then
            EXISTE = 0
            GoTo YaCapturada
        End If
        CLAVEBUS = CLAVETRAB
        GoTo BuscaTrabajador

TrabajadorLeido:
        ' ENCONTRO is 1 only when the master binary search matched. It is reset here, and a miss
        ' ends at NoExiste.
        If ENCONTRO = 1 Then ENCONTRO = 0 Else GoTo NoExiste
        ' FECINGRESO is still the raw ddmmyy from the master. Prefixing "00" to the mmyy part
        ' leaves only month and year, for the "desde el mes de" text.
        FECMES = "00" & Strings.Right(FECINGRESO, 4)
        NOMES(FECMES, NOMMES)
        If Strings.Right(FECINGRESO, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        MESINGRESO = NOMMES & " de " & SIGLO & Strings.Right(FECINGRESO, 2)
        AGUINALDO = Val(Text4.Text)
        VACPROP = Val(Text7.Text)
        SEPTIMOVAC = Val(Text21.Text)
        PRIMAVAC = Val(Text10.Text)
        COMPENSA = Val(Text12.Text)
        INDEM90 = Val(Text13.Text)
        INDEM20 = Val(Text15.Text)
        PRIMAANT = Val(Text17.Text)
        PRESTAMOS = Val(Text19.Text)
        DESCUENTO1 = Val(Text5.Text)
        DESCUENTO2 = Val(Text8.Text)
        INFONAVIT = Val(Text14.Text)
        ' The sign of Text20 chooses the path. Zero or positive is an ISR entered by hand, which
        ' goes to TomaISR and skips the exempt, seniority and tariff steps. A negative value asks
        ' for the ISR to be calculated.
        If Val(Text20.Text) >= 0 Then GoTo TomaISR
        If PRIMAVAC > 0 Then
            ' The accumulation window runs from 1 January of the payroll year, as ddmmyy, through
            ' the payroll date. Only employees with a vacation premium or an aguinaldo need the
            ' amounts already paid.
            FECINIAN = "0101" & Mid(Text1.Text, 5, 2)
            FECFINAN = Text1.Text
            CLAVEBUS = CLAVETRAB
            GoTo BuscaAcumulados
        End If
        If AGUINALDO > 0 Then
            FECINIAN = "0101" & Mid(Text1.Text, 5, 2)
            FECFINAN = Text1.Text
            CLAVEBUS = CLAVETRAB
            GoTo BuscaAcumulados
        End If
RevisaAguinaldo:
        ' If any aguinaldo found this year came from a history record of type "8", the aguinaldo
        ' on the form is dropped and its text box cleared. CalculaExentos then sees zero.
        If AGUIPAG > 0 And AGUIFLAG = 1 Then
            AGUINALDO = 0
            Text4.Text = ""
        End If
        GoTo CalculaExentos
AjustaISR:
        ' Clamps a negative tax difference from SegundoCalculo to zero. It is also the exit when
        ' the base is below the exempt limit, in which case ISRLIQ is still the zero set in
        ' CalculaExentos.
        If ISRLIQ < 0 Then ISRLIQ = 0
        If SUBSLIQ < 0 Then SUBSLIQ = 0
        GoTo Totales
TomaISR:
        ISRLIQ = Val(Text20.Text)
        ' On the manual path EXENTO is taken in pesos as typed. On the computed path it
        ' accumulates hundredths, and Movimiento divides by 100 only in the computed case.
        EXENTO = Val(TextBox1.Text)
        SUBSLIQ = 0
Totales:
        ' OTRO1 to OTRO6 keep their initial zero in this routine, so TOTOTROS1 is zero and
        ' GRANTOTS equals TOTS.
        TOTOTROS = OTRO1 + OTRO2 + OTRO3 + OTRO4 + OTRO5 + OTRO6
        TOTOTROS1 = TOTOTROS
        CERO1 = 0
        CERO2 = 0
        ' Recomputed here because the tariff steps used TOTLIQ as scratch for the tax in
        ' hundredths. For example, aguinaldo 5000, vacation 3000, premium 750, loans 1000 and ISR
        ' 400 give 7350.
        TOTLIQ = AGUINALDO + VACPROP + PRIMAVAC + COMPENSA + (INDEM90 + INDEM20 + PRIMAANT) - PRESTAMOS - DESCUENTO1 - DESCUENTO2 - INFONAVIT - ISRLIQ
        CANTIDAD = AGUINALDO
        LARGO = 13
        ' NUMEROS leaves its text in CADENA. Each result is copied out at once because the next
        ' call overwrites it. Printed amounts use width 13.
        NUMEROS(CADENA, CANTIDAD, LARGO)
        AGUIS = CADENA
        ' The vacation line shows VACPROP minus the seventh-day amount, which prints on its own
        ' line, so the two lines add up to VACPROP. Movimiento later reformats VACAS with the full
        ' VACPROP.
        CANTIDAD = VACPROP - SEPTIMOVAC
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        VACAS = CADENA
        CANTIDAD = PRIMAVAC
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        PRIMAS = CADENA
        CANTIDAD = SEPTIMOVAC
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        SEPTS = CADENA
        CANTIDAD = COMPENSA
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        COMPS = CADENA
        CANTIDAD = INDEM90
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IND90S = CADENA
        CANTIDAD = INDEM20
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IND20S = CADENA
        CANTIDAD = PRIMAANT
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        PANTS = CADENA
        CANTIDAD = PRESTAMOS
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        PRESS = CADENA
        CANTIDAD = DESCUENTO1
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        DES1S = CADENA
        CANTIDAD = DESCUENTO2
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        DES2S = CADENA
        CANTIDAD = INFONAVIT
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        INFOS = CADENA
        CANTIDAD = ISRLIQ
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        ISRS = CADENA
        CANTIDAD = TOTLIQ
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        TOTS = CADENA
        CANTIDAD = OTRO1
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTRO1S = CADENA
        CANTIDAD = OTRO2
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTRO2S = CADENA
        CANTIDAD = OTRO3
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTRO3S = CADENA
        CANTIDAD = OTRO4
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTRO4S = CADENA
        CANTIDAD = OTRO5
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTRO5S = CADENA
        CANTIDAD = OTRO6
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTRO6S = CADENA
        CANTIDAD = TOTOTROS1
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTROSS = CADENA
        CANTIDAD = TOTLIQ + TOTOTROS1
        LARGO = 13
        NUMEROS(CADENA, CANTIDAD, LARGO)
        GRANTOTS = CADENA
BuscaMaestro:
        ' A plain forward scan of the master from record 1. Reaching the end without a match
        ' closes every file and ends the routine, so nothing is printed or written.
        If RENMST > LOF(1) / 600 Then
            FileClose()
            GoTo Salir
        End If
        FileGet(1, REGMST, CLng(RENMST), True)
        If CLAVETRAB <> Strings.Left(REGMST, 4) Then GoTo SiguienteMaestro
        ' The name is put together from two separate fields of the master record, and every "$" in
        ' it is replaced by a space.
        NOMBRE1 = Mid(REGMST, 6, 22) & Mid(REGMST, 127, 15)
        For POSCAR = 1 To Len(NOMBRE1)
            If Mid(NOMBRE1, CInt(POSCAR), 1) = "$" Then Mid(NOMBRE1, CInt(POSCAR), 1) = " "
        Next
        NOMBRE = NOMBRE1
        ' The tax id likewise joins a 10-character field with a 3-character field stored further
        ' along the record.
        RFC = Mid(REGMST, 28, 10) & Mid(REGMST, 124, 3)
        IMSS = Mid(REGMST, 38, 11)
        SALARIO = Val(Mid(REGMST, 49, 12))
        DEPTO = Mid(REGMST, 142, 2)
        ' FECINGRESO is rewritten into long text for printing. FECING and FECALTA keep the raw
        ' 6-character dates for the movement record.
        FECINGRESO = Mid(REGMST, 73, 6)
        FECING = Mid(REGMST, 73, 6)
        FECALTA = Mid(REGMST, 117, 6)
        If Strings.Right(FECINGRESO, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        FECMES = FECINGRESO
        NOMES(FECMES, NOMMES)
        FECINGRESO = Strings.Left(FECINGRESO, 2) & " de " & NOMMES & " de " & SIGLO & Strings.Right(FECINGRESO, 2)
        ' The department scan starts over from record 1 for each lookup.
        RENDEP = 1
        GoTo BuscaDepto
DeptoLeido:
        GoTo ImprimeRecibo
SiguienteMaestro:
        RENMST += 1
        GoTo BuscaMaestro
ImprimeRecibo:
        ' For TIPOREP 2 the receipt prints and then returns through ImprimeFiniquito, where the
        ' type-1 test fails. So exactly one document prints for 1 or 2.
        If TIPOREP = 2 Then GoTo Recibo
ImprimeFiniquito:
        If TIPOREP = 1 Then GoTo Finiquito
FinImpresion:
        GoTo GrabaMovimiento
Finiquito:
        ' The settlement letter header uses the company fields cut from the CIA record.
        PrintLine(7, SANGRIA & NOMCIA)
        PrintLine(7, SANGRIA & DIRCIA)
        PrintLine(7, SANGRIA & CIUDAD)
        PrintLine(7, SANGRIA & RFCSOC)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & Space(50) & FECHALARGA)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & Space(25) & " F  I  N  I  Q  U  I  T  O  ")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "Hacemos constar por el presente documento,  que el trabajador  cuya firma")
        PrintLine(7, SANGRIA & "aparece al calce,  en senal de conformidad con lo aqui asentado, con esta")
        PrintLine(7, SANGRIA & "fecha , renuncia  en  forma  irrevocable  al  puesto  que  como  empleado")
        PrintLine(7, SANGRIA & "del departamento de " & NOMDEPTO & " venia desempenando en esta empresa desde")
        PrintLine(7, SANGRIA & "el mes de " & MESINGRESO & ",y no tiene absolutamente nada que reclamar por")
        PrintLine(7, SANGRIA & "ningun concepto, ya que se encuentra cubierto de todas las prestaciones y")
        PrintLine(7, SANGRIA & "salarios,  que como empleado  tenia derecho.  Asimismo en este acto  esta")
        PrintLine(7, SANGRIA & "recibiendo  las prestaciones que le corresponden.                        ")
        PrintLine(7, SANGRIA & " ")
        PrintLine(7, SANGRIA & "FECHA DE INGRESO" & Space(30) & FECINGRESO)
        PrintLine(7, SANGRIA & "FECHA DE RENUNCIA" & Space(29) & FECHARENUNCIA)
        ' Seniority days and salaries are printed straight from the form labels, not from the
        ' values computed in Antiguedad.
        PrintLine(7, SANGRIA & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        PrintLine(7, SANGRIA & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        PrintLine(7, SANGRIA & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        ' The average salary line appears only when Label25 holds a nonzero value.
        If Val(Label25.Text) <> 0 Then PrintLine(7, SANGRIA & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "PARTE PROPORCIONAL DEL Aguinaldo                        " & AGUIS)
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "PARTE PROPORCIONAL DE Vacaciones                        " & VACAS)
        PrintLine(7, SANGRIA & "Septimo Dia DE Vacaciones                               " & SEPTS)
        PrintLine(7, SANGRIA & "Prima Vacacional                                        " & PRIMAS)
        PrintLine(7, "")
        ' Each optional concept line prints only when its amount is nonzero. The perceptions above
        ' always print, even when zero.
        If COMPENSA <> 0 Then
            PrintLine(7, SANGRIA & "COMPENSACION                                            " & COMPS)
        End If
        If INDEM90 <> 0 Then
            PrintLine(7, SANGRIA & "INDEMNIZACION 90 DIAS                                   " & IND90S)
        End If
        If INDEM20 <> 0 Then
            PrintLine(7, SANGRIA & "INDEMNIZACION 20 DIAS X A¥O                             " & IND20S)
        End If
        If PRIMAANT <> 0 Then
            PrintLine(7, SANGRIA & "PRIMA DE ANTIGUEDAD 12 DIAS POR A¥O                     " & PANTS)
        End If
        If PRESTAMOS <> 0 Then
            PrintLine(7, SANGRIA & "DESCUENTOS SOBRE PRESTAMOS                              " & PRESS)
        End If
        If DESCUENTO1 <> 0 Then
            PrintLine(7, SANGRIA & CONCEPTO1 & "                                     " & DES1S)
        End If
        If DESCUENTO2 <> 0 Then
            PrintLine(7, SANGRIA & CONCEPTO2 & "                                     " & DES2S)
        End If
        If INFONAVIT <> 0 Then
            PrintLine(7, SANGRIA & "DESCUENTO Credito INFONAVIT                             " & INFOS)
        End If
        If ISRLIQ <> 0 Then
            PrintLine(7, SANGRIA & "ISR                                                     " & ISRS)
        End If
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & Space(56) & "-------------")
        PrintLine(7, SANGRIA & Space(35) & "TOTAL LIQUIDACION  = " & TOTS)
        PrintLine(7, SANGRIA & Space(56) & "=============")
        PrintLine(7, "")
        ' The amount in words goes through CalculaLetra, which comes back to ImprimeLetra because
        ' REGRESO is 1.
        GoTo LetraFiniquito
FirmaFiniquito:
        PrintLine(7, "")
        PrintLine(7, SANGRIA & LUGARFECHA)
        PrintLine(7, "")
        PrintLine(7, SANGRIA & Space(40) & NOMBRE)
        PrintLine(7, SANGRIA & Space(40) & "R.F.C.   = " & RFC)
        PrintLine(7, SANGRIA & Space(40) & "IMSS     = " & IMSS)
        GoTo FinImpresion
GrabaMovimiento:
        GoTo Movimiento
Termina:
        FileClose()
        GoTo Salir
LetraFiniquito:
        REGRESO = 1
        GoTo CalculaLetra
ImprimeLetra:
        PrintLine(7, SANGRIA & LETRA)
        GoTo FirmaFiniquito
CalculaLetra:
        ' CalculaLetra spells TOTLIQ + TOTOTROS1. For 1234.56, times 100 gives 123456, and Int
        ' drops any fraction left below one hundredth.
        CANTLETRA = Str((TOTLIQ + TOTOTROS1) * 100)
        ENTERO = Int(Val(CANTLETRA))
        CANTLETRA = Str(ENTERO)
        ' Str puts a sign position in front of the digits, and Right removes it; a negative total
        ' therefore loses its "-" and is spelled as its absolute value. The digits are padded to
        ' 11, so 123456 becomes "00000123456".
        CANTLETRA = Strings.Right("0000000000" & Strings.Right(CANTLETRA, Len(CANTLETRA) - 1), 11)
        ' The last two digits become the cents ("56" in the example), and the 9 digits left are
        ' the pesos, "000001234".
        CENTS = Strings.Right(CANTLETRA, 2)
        CANTLETRA = Strings.Left(CANTLETRA, Len(CANTLETRA) - 2)
        ' DIGN(1) receives the rightmost peso digit and DIGN(9) the leftmost. For 1234 that gives
        ' DIGN(1) "4", DIGN(2) "3", DIGN(3) "2", DIGN(4) "1" and zeros above.
        POSDIG = 9
        NDIG = 1
        Do
            DIGN(CInt(NDIG)) = Mid(CANTLETRA, CInt(POSDIG), 1)
            POSDIG -= 1
            NDIG += 1
        Loop While NDIG <= 9
        ' Digits are read in groups of three, always as units, tens and hundreds positions. Group
        ' 1 is positions 1 to 3, group 2 (thousands) is 4 to 6, and group 3 (millions) is 7 to 9.
        POSU = 1
        POSD = 2
        POSC = 3
        GoTo PrimerGrupo
LeeGrupo:
        VALU = Val(DIGN(CInt(POSU)))
        VALD = Val(DIGN(CInt(POSD)))
        VALC = Val(DIGN(CInt(POSC)))
        ' A tens digit of 1 makes the pair a 10–19 word. Naming the units digit is skipped, and
        ' NombreEspecial later replaces both words.
        If DIGN(CInt(POSD)) = "1" And DIGN(CInt(POSU)) >= "0" And DIGN(CInt(POSU)) <= "9" Then GoTo ArmaDecenas
        DIGU = DIGN(CInt(POSU))
        GoTo NombreUnidad
ConjuncionU:
        CONJ1 = CONJ
ArmaDecenas:
        DIGD = DIGN(CInt(POSD))
        GoTo NombreDecena
Especiales:
        If Not (DIGN(CInt(POSD)) = "1" And DIGN(CInt(POSU)) >= "0" And DIGN(CInt(POSU)) <= "9") Then GoTo ConjuncionD2
        DOSDIG = DIGN(CInt(POSD)) & DIGN(CInt(POSU))
        GoTo NombreEspecial
ConjuncionD1:
        CONJ2 = CONJ
        GoTo BuscaCentena
ConjuncionD2:
        CONJ2 = CONJ
BuscaCentena:
        DIGC = DIGN(CInt(POSC))
        GoTo NombreCentena
ConjuncionC:
        CONJ3 = CONJ
        If NGRUPO = 1 Then GoTo GrupoUnidades
        If NGRUPO = 2 Then GoTo GrupoMiles
        If NGRUPO = 3 Then GoTo GrupoMillones
PrimerGrupo:
        NGRUPO = 1
        GoTo LeeGrupo
GrupoUnidades:
        ' The units conjunction is dropped when the tens digit is 0, and also after "VEINTI",
        ' which joins the units directly, as in VEINTITRES. For 1234 this group becomes
        ' "DOSCIENTOS TREINTA Y CUATRO".
        If DIGN(CInt(POSD)) = "0" Then CONJ1 = ""
        If Strings.Right(DECENAS, 1) = "I" Then CONJ1 = ""
        GRUPOU = CENTENAS & " " & DECENAS & CONJ1 & UNIDADES
        POSU = 4
        POSD = 5
        POSC = 6
        NGRUPO = 2
        GoTo LeeGrupo
GrupoMiles:
        ' "MIL " is added only when the thousands group is not all zeros. For 1234 the group reads
        ' " UN MIL ", because a lone 1 is named "UN".
        If DIGN(CInt(POSU)) = "0" And DIGN(CInt(POSD)) = "0" And DIGN(CInt(POSC)) = "0" Then MILTXT = "" Else MILTXT = "MIL "
        If DIGN(CInt(POSU)) = "0" Then CONJ2 = ""
        If Strings.Right(DECENAS, 1) = "I" Then CONJ2 = ""
        ' The thousands and millions groups use CONJ2, taken after the tens were named. It is " Y
        ' " for tens 3 to 9, and empty for 0, for 2 and for 10–19.
        GRUPOM = CENTENAS & " " & DECENAS & CONJ2 & UNIDADES & " " & MILTXT
        POSU = 7
        POSD = 8
        POSC = 9
        NGRUPO = 3
        GoTo LeeGrupo
GrupoMillones:
        If DIGN(CInt(POSU)) = "0" And DIGN(CInt(POSD)) = "0" And DIGN(CInt(POSC)) = "0" Then MILLTXT = "" Else MILLTXT = "MILLONES "
        ' Exactly 1 in the millions group gives the singular "MILLON ", and any other nonzero
        ' group gives "MILLONES ".
        If DIGN(CInt(POSU)) = "1" And DIGN(CInt(POSD)) = "0" And DIGN(CInt(POSC)) = "0" Then MILLTXT = "MILLON "
        If DIGN(CInt(POSU)) = "0" Then CONJ2 = ""
        If Strings.Right(DECENAS, 1) = "I" Then CONJ2 = ""
        LETRA = CENTENAS & " " & DECENAS & CONJ2 & UNIDADES & " " & MILLTXT
        ' For 1234.56 the full line reads " ( SON:    UN MIL DOSCIENTOS TREINTA Y CUATRO PESOS
        ' 56/100 M.N.)", with the extra spaces coming from the empty millions group. REGRESO then
        ' picks the letter or the receipt.
        LETRA = " ( SON: " & LETRA & GRUPOM & GRUPOU & " PESOS " & CENTS & "/100 M.N.)"
        If REGRESO = 1 Then GoTo ImprimeLetra
        If REGRESO = 2 Then GoTo LetraRecibo
NombreUnidad:
        If DIGU = "1" Then UNIDADES = "UN"
        If DIGU = "2" Then UNIDADES = "DOS"
        If DIGU = "3" Then UNIDADES = "TRES"
        If DIGU = "4" Then UNIDADES = "CUATRO"
        If DIGU = "5" Then UNIDADES = "CINCO"
        If DIGU = "6" Then UNIDADES = "SEIS"
        If DIGU = "7" Then UNIDADES = "SIETE"
        If DIGU = "8" Then UNIDADES = "OCHO"
        If DIGU = "9" Then UNIDADES = "NUEVE"
        ' TERMV records whether the units digit is zero, so that a tens digit of 2 reads VEINTE
        ' alone or VEINTI before a units word.
        If DIGU = "0" Then
            UNIDADES = ""
            CONJ = ""
            TERMV = "E"
        Else
            TERMV = "I"
            CONJ = " Y "
        End If
        GoTo ConjuncionU
NombreDecena:
        If DIGD = "1" Then DECENAS = "DIEZ"
        If DIGD = "2" Then
            ' "VEINT" takes TERMV from the units just named and clears CONJ, so no " Y " follows
            ' the twenties.
            DECENAS = "VEINT" & TERMV
            CONJ = ""
        End If
        If DIGD = "3" Then DECENAS = "TREINTA"
        If DIGD = "4" Then DECENAS = "CUARENTA"
        If DIGD = "5" Then DECENAS = "CINCUENTA"
        If DIGD = "6" Then DECENAS = "SESENTA"
        If DIGD = "7" Then DECENAS = "SETENTA"
        If DIGD = "8" Then DECENAS = "OCHENTA"
        If DIGD = "9" Then DECENAS = "NOVENTA"
        If DIGD = "0" Then
            DECENAS = ""
            CONJ = ""
        Else
            CONJ = " Y "
        End If
        GoTo Especiales
NombreCentena:
        ' CIEN stays bare only when tens and units are both zero, so 100 reads CIEN and 101 reads
        ' CIENTO UN.
        If DIGN(CInt(POSU)) = "0" And DIGN(CInt(POSD)) = "0" Then TERMC = "" Else TERMC = "TO"
        If DIGC = "1" Then CENTENAS = "CIEN" & TERMC
        If DIGC = "2" Then CENTENAS = "DOSCIENTOS"
        If DIGC = "3" Then CENTENAS = "TRESCIENTOS"
        If DIGC = "4" Then CENTENAS = "CUATROCIENTOS"
        If DIGC = "5" Then CENTENAS = "QUINIENTOS"
        If DIGC = "6" Then CENTENAS = "SEISCIENTOS"
        If DIGC = "7" Then CENTENAS = "SETECIENTOS"
        If DIGC = "8" Then CENTENAS = "OCHOCIENTOS"
        If DIGC = "9" Then CENTENAS = "NOVECIENTOS"
        If DIGC = "0" Then
            CENTENAS = ""
            CONJ = ""
        Else
            CONJ = " Y"
        End If
        GoTo ConjuncionC
NombreEspecial:
        ' Every 10–19 pair empties UNIDADES and puts the whole word in DECENAS, so the units word
        ' from a previous group cannot leak in.
        If DOSDIG = "10" Then
            UNIDADES = ""
            DECENAS = "DIEZ"
        End If
        If DOSDIG = "11" Then
            UNIDADES = ""
            DECENAS = "ONCE"
        End If
        If DOSDIG = "12" Then
            UNIDADES = ""
            DECENAS = "DOCE"
        End If
        If DOSDIG = "13" Then
            UNIDADES = ""
            DECENAS = "TRECE"
        End If
        If DOSDIG = "14" Then
            UNIDADES = ""
            DECENAS = "CATORCE"
        End If
        If DOSDIG = "15" Then
            UNIDADES = ""
            DECENAS = "QUINCE"
        End If
        If DOSDIG = "16" Then
            UNIDADES = ""
            DECENAS = "DIECISEIS"
        End If
        If DOSDIG = "17" Then
            UNIDADES = ""
            DECENAS = "DIECISIETE"
        End If
        If DOSDIG = "18" Then
            UNIDADES = ""
            DECENAS = "DIECIOCHO"
        End If
        If DOSDIG = "19" Then
            UNIDADES = ""
            DECENAS = "DIECINUEVE"
        End If
        CONJ = ""
        GoTo ConjuncionD1
Movimiento:
        ' Only TIPOREP 3 builds the movement record. Any other type closes the files and exits
        ' here.
        If TIPOREP <> 3 Then GoTo Termina
        ' With Combo1 set to "S", the average salary in Label25 replaces the daily salary and the
        ' base salary in the record.
        If Combo1.Text = "S" Then SALDIA = Val(Label25.Text) Else SALDIA = Val(Label14.Text)
        SALINT = Val(Label15.Text)
        If Combo1.Text = "S" Then SALBASE = Val(Label25.Text) Else SALBASE = Val(Label16.Text)
        FECBAJA1 = FECBAJA
        FECNOM2 = FECNOM1
        BLANCOS = "  "
        CEROS = "    .000"
        CANTIDAD = DIASTRAB
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        DIASTRABS = CADENA
        ' Label34 values 6 and 3 swap which amount, SUELDOP or COMPENSA, goes into the SUELDOS
        ' slot and which into the COMPS1 slot.
        If Val(Label34.Text) = 6 Then
            CANTIDAD = SUELDOP
            LARGO = 12
            NUMEROS(CADENA, CANTIDAD, LARGO)
            SUELDOS = CADENA
        End If
        If Val(Label34.Text) = 3 Then
            CANTIDAD = COMPENSA
            LARGO = 12
            NUMEROS(CADENA, CANTIDAD, LARGO)
            SUELDOS = CADENA
        End If
        CANTIDAD = VACPROP
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        VACAS = CADENA
        CANTIDAD = AGUINALDO
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        AGUIS = CADENA
        CANTIDAD = HEXTRAS
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        HEXTRASS = CADENA
        CANTIDAD = Val(OTRAPERC)
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTROSS = CADENA
        CANTIDAD = PRIMAVAC
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        PRIMAS = CADENA
        CANTIDAD = IMPA
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPAS = CADENA
        CANTIDAD = PRESTAMOS
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        PRESS2 = CADENA
        ' Str leaves a sign position, which is stripped, and the digits are right-aligned. NUMAS
        ' is 2 wide; NUMBS, NUMCS and NUMDS are 8 wide.
        NUMAS = Str(NUMA)
        NUMAS = Strings.Right(NUMAS, Len(NUMAS) - 1)
        NUMAS = Strings.Right("  " & NUMAS, 2)
        NUMBS = Str(NUMB)
        NUMBS = Strings.Right(NUMBS, Len(NUMBS) - 1)
        NUMBS = Strings.Right("        " & NUMBS, 8)
        NUMCS = Str(NUMC)
        NUMCS = Strings.Right(NUMCS, Len(NUMCS) - 1)
        NUMCS = Strings.Right("        " & NUMCS, 8)
        NUMDS = Str(NUMD)
        NUMDS = Strings.Right(NUMDS, Len(NUMDS) - 1)
        NUMDS = Strings.Right("        " & NUMDS, 8)
        CANTIDAD = IMPB
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPBS = CADENA
        CANTIDAD = IMPC
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPCS = CADENA
        CANTIDAD = IMPD
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPDS = CADENA
        CANTIDAD = IMPE
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPES = CADENA
        CANTIDAD = TOTOTROS1
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        OTROSS2 = CADENA
        CANTIDAD = IMPF
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPFS = CADENA
        CANTIDAD = IMPG
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPGS = CADENA
        CANTIDAD = SALDIA
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        SALDIAS = CADENA
        CANTIDAD = SALINT
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        SALINTS = CADENA
        CANTIDAD = SALMIN
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        SALMINS = CADENA
        CANTIDAD = IMPH
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPHS = CADENA
        CANTIDAD = IMPI
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPIS = CADENA
        CANTIDAD = DESCUENTO2
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        DES2S8 = CADENA
        CANTIDAD = IMPJ
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPJS = CADENA
        CANTIDAD = IMPK
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPKS = CADENA
        CANTIDAD = IMPL
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPLS = CADENA
        CANTIDAD = IMPM
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPMS = CADENA
        CANTIDAD = INDEM90
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IND90S = CADENA
        CANTIDAD = INDEM20
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IND20S = CADENA
        CANTIDAD = PRIMAANT
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        PANTS = CADENA
        CANTIDAD = IMPN
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPNS = CADENA
        CANTIDAD = DESCUENTO1
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        DES1S8 = CADENA
        CANTIDAD = IMPO
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPOS = CADENA
        If Val(Label34.Text) = 6 Then
            CANTIDAD = COMPENSA
            LARGO = 12
            NUMEROS(CADENA, CANTIDAD, LARGO)
            COMPS1 = CADENA
        End If
        If Val(Label34.Text) = 3 Then
            CANTIDAD = SUELDOP
            LARGO = 12
            NUMEROS(CADENA, CANTIDAD, LARGO)
            COMPS1 = CADENA
        End If
        CANTIDAD = IMPP
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPPS = CADENA
        CANTIDAD = SEPTIMOVAC
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        SEPTS = CADENA
        CANTIDAD = IMPQ
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPQS = CADENA
        CANTIDAD = IMPR
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPRS = CADENA
        CANTIDAD = ISRLIQ
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        ISRS2 = CADENA
        CANTIDAD = IMPS
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPSS = CADENA
        CANTIDAD = SALBASE
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        SALBASES = CADENA
        CANTIDAD = IMPT
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPTS = CADENA
        CANTIDAD = INFONAVIT
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        INFOS2 = CADENA
        CANTIDAD = IMPU
        LARGO = 12
        NUMEROS(CADENA, CANTIDAD, LARGO)
        IMPUS = CADENA
        ' The computed EXENTO is in hundredths, so it is divided by 100 before formatting. A
        ' hand-entered EXENTO is already in pesos.
        If Val(Text20.Text) < 0 Then CANTIDAD = EXENTO / 100 Else CANTIDAD = EXENTO
        LARGO = 8
        NUMEROS(CADENA, CANTIDAD, LARGO)
        EXENTOS = CADENA
        ' Recomputed with the same rule as at the start, so the stored type matches the one the
        ' duplicate check used.
        If Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) > 0 Then TIPOMOV = "D" Else TIPOMOV = "6"
        CCOSTO1 = Mid(CCOSTO, 1, 1)
        CCOSTO2 = Strings.Right(CCOSTO, 4)
        ' Left 4 plus Right 2 yields a ddmmyy date even after Antiguedad has widened FECBAJA to
        ' ddmmyyyy. The payroll date lands at positions 6–11 and the termination date at 12–17,
        ' the positions BuscaNomina and BuscaAcumulados read.
        SEG1 = CLAVETRAB & "0" & Strings.Left(FECNOM1, 4) & Strings.Right(FECNOM1, 2) & Strings.Left(FECBAJA, 4) & Strings.Right(FECBAJA, 2) & CEROS & DIASTRABS & CLAVEMOV & CCOSTO1 & SUELDOS & VACAS & AGUIS
        SEG2 = HEXTRASS & OTROSS2 & PRIMAS & IMPAS & IMPRS & ISRS2 & IMPSS & PRESS2 & INFOS2 & IMPUS & DEPTO & "0" & NUMAS & "0"
        SEG3 = NUMBS & NUMCS & SALBASES & IMPBS & IMPCS & IMPDS & IMPES
        SEG4 = OTROSS & IMPFS & IMPGS & SALDIAS & SALINTS & SALMINS & IMPHS & IMPIS & DES2S8 & IMPJS & IMPKS & IMPLS & CCOSTO2
        SEG5 = IND90S & IND20S & PANTS & IMPNS & DES1S8 & FECING & FECALTA & COMPS1 & IMPPS & IMPTS & SEPTS & NUMDS & IMPQS & BLANCOS
        ' When the five segments total 487 characters, the trailing 99 spaces and "$" complete a
        ' 600-character record. That also puts TIPOMOV at position 500, where the history searches
        ' read the movement type.
        REGMOV = SEG1 & SEG2 & SEG3 & SEG4 & SEG5 & "     .00 " & TIPOMOV & Space(99) & "$"
        ' The exempt amount overwrites positions 473 to 480 after the record has been assembled.
        Mid(REGMOV, 473, 8) = EXENTOS
        ' Record 1 is written; the check at the start guaranteed MOVNOM held no data before.
        FilePut(2, REGMOV, 1, True)
        GoTo Termina
BuscaDepto:
        ' A linear scan for the 2-character department code at positions 4–5. If nothing matches,
        ' NOMDEPTO keeps its earlier value, which is empty on the first call.
        Do
            If RENDEP > LOF(3) / 150 Then GoTo DeptoLeido
            FileGet(3, REGDEP, CLng(RENDEP), True)
            If Mid(REGDEP, 4, 2) = DEPTO Then
                NOMDEPTO = Mid(REGDEP, 12, 12)
                NOMDEPTO1 = Mid(REGDEP, 12, 40)
                GoTo DeptoLeido
            End If
            RENDEP += 1
        Loop
BuscaTrabajador:
        ' A binary search over the master, which must be sorted ascending by its 4-character key.
        ' The probe starts at the last record with a step equal to the record count, and each
        ' probe halves the step.
        POSI = LOF(1) / 600
        POSR = LOF(1) / 600
        POSE = Int(POSR)
        POSF = POSR - POSE + 1
        PASO = POSI
        PASOR = POSR
        Do
            ' Clamps the probe inside 1..record count, since a step can carry the position past
            ' either end.
            If POSI < 1 Then POSI = 1
            If POSI > LOF(1) / 600 Then POSI = LOF(1) / 600
            FileGet(1, REGMST, CLng(POSI), True)
            ' Once the step, halved after each probe, drops below 0.01, the key counts as absent.
            ' ENCONTRO stays 0, so TrabajadorLeido reports NoExiste.
            If PASOR < 0.01 Then
                DEPTO = ""
                GoTo TrabajadorLeido
            End If
            REGBUS = REGMST
            PASO /= 2
            PASOR /= 2
            CLAVEREG = Mid(REGBUS, 1, 4)
            ' POSR carries the exact fractional position and POSI is its whole part. A 20-record
            ' file therefore probes 20, then 10, 15 or 5, and so on.
            If CLAVEREG > CLAVEBUS Then
                POSI -= PASO
                POSR -= PASOR
                POSI = Int(POSR)
                POSE = Int(POSR)
                POSF = POSR - POSE + 1
            ElseIf CLAVEREG < CLAVEBUS Then
                POSI += PASO
                POSR += PASOR
                POSI = Int(POSR)
                POSE = Int(POSR)
                POSF = POSR - POSE + 1
            Else
                Exit Do
            End If
        Loop
        FECINGRESO = Mid(REGBUS, 73, 6)
        ENCONTRO = 1
        GoTo TrabajadorLeido
Antiguedad:
        ' Seniority is counted from the ingress date in Label17 to the payroll date, both ddmmyy.
        SALDIARIO = Val(Label16.Text)
        If VACSEP = 1 Then SALSEPT = SALDIARIO Else SALSEPT = SALDIARIO * 7 / 6
        FECINGRESO = Label17.Text
        FECBAJA = Text1.Text
        If Strings.Right(FECINGRESO, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        ' Both dates are widened to ddmmyyyy with the 00–25 century rule, so "010320" becomes
        ' "01032020".
        FECINGRESO = Strings.Left(FECINGRESO, 4) & SIGLO & Strings.Right(FECINGRESO, 2)
        If Strings.Right(FECBAJA, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
        FECBAJA = Strings.Left(FECBAJA, 4) & SIGLO & Strings.Right(FECBAJA, 2)
        ANOING = Val(Strings.Right(FECINGRESO, 4))
        ANOBAJA = Val(Strings.Right(FECBAJA, 4))
        ' ANOS counts the whole calendar years strictly between the two years. Ingress and
        ' termination in the same year give -1, which skips the partial-year sums.
        ANOS = ANOBAJA - ANOING - 1
        If ANOS < 0 Then GoTo ComparaFechas
        MES = Val(Mid(FECINGRESO, 3, 2))
        DIASMES(MES, TERMC, DIGU)
        ' DIA1 places the ingress day within its year using the two values DIASMES returns for
        ' that month. Day 31 of month 12 then gives DIA2, so DIASPRI is the days from ingress
        ' through year end.
        DIA1 = CDbl(TERMC) - (CDbl(DIGU) - Val(Strings.Left(FECINGRESO, 2)))
        MES = 12
        DIASMES(MES, TERMC, DIGU)
        DIA2 = CDbl(TERMC) - (CDbl(DIGU) - 31)
        DIASPRI = DIA2 - DIA1 + 1
        MES = 1
        DIASMES(MES, TERMC, DIGU)
        ' DIASULT counts from 1 January through the termination day in the termination year.
        DIA1 = CDbl(TERMC) - (CDbl(DIGU) - 1)
        MES = Val(Mid(FECBAJA, 3, 2))
        DIASMES(MES, TERMC, DIGU)
        DIA2 = CDbl(TERMC) - (CDbl(DIGU) - Val(Strings.Left(FECBAJA, 2)))
        DIASULT = DIA2 - DIA1 + 1
        ANTIGDIAS = Int(ANOS * 365.25) + DIASPRI + DIASULT
ComparaFechas:
        ' The dates are compared as mmdd. If the anniversary has not been reached this year,
        ' seniority is whole middle years at 365.25 days plus both partial years.
        If Mid(FECINGRESO, 3, 2) & Mid(FECINGRESO, 1, 2) > Mid(FECBAJA, 3, 2) & Mid(FECBAJA, 1, 2) Then
            ANTIGDIAS = Int(ANOS * 365.25) + DIASPRI + DIASULT
        Else
            ' Otherwise the years up to the last anniversary are counted whole. AnoIncompleto adds
            ' the days from the anniversary through termination: 01/03/2024 to 15/03/2024 gives 0
            ' plus 15.
            ANTIGDIAS = Int((ANOS + 1) * 365.25)
            GoTo AnoIncompleto
        End If
        DIASANT = ANTIGDIAS
        ' ANOSANT is the fractional years passed to Vacaciones, which fills ANOSCOMP and DIASVAC.
        ANOSANT = DIASANT / 365
        DIASANTS = Str(DIASANT)
        Vacaciones(ANOSANT, ANOSCOMP, TABVAC, DIASVAC)
        DIASPERIODO = DIASPRI + DIASULT
        ' ANOSCOMP is reduced by one for any positive seniority before it scales the 90-day
        ' exemption in Indemnizacion.
        If DIASANT > 0 Then ANOSCOMP -= 1
        ' Beyond one year, DIASANT is replaced by the days of the partial periods only, which
        ' limits DIASIND below.
        If DIASANT > 365 Then DIASANT = DIASPERIODO
        GoTo FinAntiguedad
AnoIncompleto:
        MES = Val(Mid(FECINGRESO, 3, 2))
        DIASMES(MES, TERMC, DIGU)
        DIA1 = CDbl(TERMC) - (CDbl(DIGU) - Val(Strings.Left(FECINGRESO, 2)))
        MES = Val(Mid(FECBAJA, 3, 2))
        DIASMES(MES, TERMC, DIGU)
        DIA2 = CDbl(TERMC) - (CDbl(DIGU) - Val(Strings.Left(FECBAJA, 2)))
        DIASANT = ANTIGDIAS + (DIA2 - DIA1 + 1)
        DIASANT1 = DIASANT
        DIASANTS = Str(DIASANT)
        ANOSANT = DIASANT / 365
        Vacaciones(ANOSANT, ANOSCOMP, TABVAC, DIASVAC)
        DIASPERIODO = DIA2 - DIA1 + 1
        If DIASANT > 0 Then ANOSCOMP -= 1
        If DIASANT > 365 Then DIASANT = DIASPERIODO
FinAntiguedad:
        GoTo Indemnizacion
CalculaExentos:
        ' The daily salary is converted to hundredths so the tax base matches the tariff values,
        ' which are multiplied by 100.
        SALDIA100 = Val(Label14.Text) * 100
        FACTORAG = 0
        INDEMGRAV = 0
        INDEMEXE = 0
        ACUM15 = 0
        ISRLIQ = 0
        ACUM16 = 0
        ACUM17 = 0
        IMPT = 0
        PRIMAGRAV = 0
        ACUM1 = 0
        ACUM2 = 0
        AGUIGRAV = 0
        ACUM3 = 0
        ACUM4 = 0
        IMPC = 0
        ACUM2 = 0
        SUBSEMP = 0
        ACUM5 = 0
        ACUM6 = 0
        ACUM7 = 0
        ACUM8 = 0
        ACUM9 = 0
        PRIMAGRAV = 0
        ACUM3 = 0
        ACUM10 = 0
        ISRCALC = 0
        ACUM4 = 0
        ACUM11 = 0
        AGUIGRAV = 0
        AGUIGRAV1 = 0
        ACUM2 = 0
        ACUM12 = 0
        ACUM1 = 0
        ACUM13 = 0
        ACUM14 = 0
        IMPT = 0
        PRIMAGRAV = 0
        ACUM1 = 0
        ACUM2 = 0
        AGUIGRAV = 0
        ACUM3 = 0
        ACUM4 = 0
        ACUM9 = 0
        IMPC = 0
        ACUM10 = 0
        ISRCALC = 0
        SUBSEMP = 0
        SUBSCALC = 0
        ACUMAYU += AYUDA
        ' LIMEXE is the monthly threshold below which no ISR is calculated: MINIMO times 30.4, in
        ' hundredths.
        LIMEXE = MINIMO * 30.4 + AJUSTE
        ' The aguinaldo exemption is 30 times MINIMO minus the aguinaldo already paid this year,
        ' never below zero. With MINIMO 20000, nothing paid and an aguinaldo of 8000, 600000 is
        ' exempt and 200000 taxable.
        AGUIEXE = MINIMO * 30 - AGUIPAG
        If AGUIEXE < 0 Then AGUIEXE = 0
        If AGUIEXE > AGUINALDO * 100 Then EXENTO += AGUINALDO * 100 Else EXENTO += AGUIEXE
        If AGUINALDO > 0 Then
            AGUIGRAV = AGUINALDO * 100 - AGUIEXE
            AGUIGRAV1 = AGUIGRAV
            ' AGUIGRAV is reduced to one twelfth; AGUIGRAV1 keeps the full taxable part, and that
            ' full part is what enters BASEISR.
            AGUIGRAV /= 12
        End If
        ' The vacation premium exemption works the same way with 15 times MINIMO, minus the
        ' premium already paid.
        PRIMAEXE = MINIMO * 15 - PRIMAPAG
        If PRIMAEXE < 0 Then PRIMAEXE = 0
        If PRIMAEXE > PRIMAVAC * 100 Then EXENTO += PRIMAVAC * 100 Else EXENTO += PRIMAEXE
        If PRIMAVAC > 0 Then PRIMAGRAV = PRIMAVAC * 100 - PRIMAEXE
        If PRIMAGRAV <= 0 Then PRIMAGRAV = 0
        If AGUIGRAV1 < 1 Then AGUIGRAV1 = 0
        If AGUIGRAV1 = 0 Then AGUIBASE = AGUINALDO Else AGUIBASE = AGUIEXE
        If PRIMAGRAV = 0 Then PRIMABASE = PRIMAVAC Else PRIMABASE = PRIMAEXE
        ACUM18 = 0
        GoTo Antiguedad
Indemnizacion:
        ' More than 182 seniority days counts as a full 365 days for the proportional exemption.
        If DIASANT > 182 Then DIASIND = 365 Else DIASIND = DIASANT
        FACTORAG = 0.2465753424657534
        ' Adding 0.5 before Int rounds the product to the nearest hundredth, and dividing by 100
        ' gives pesos.
        INDEXE1 = Int(FACTORAG * DIASIND * MINIMO + 0.5) / 100
        ' The second exemption part grows with ANOSCOMP at 90 times MINIMO per year.
        INDEXE2 = Int(ANOSCOMP * 90 * MINIMO + 0.5) / 100
        INDEMEXE = INDEXE1 + INDEXE2
        ' The taxable indemnity, in pesos, is the three indemnity amounts minus the exemption,
        ' floored at zero on the next line.
        If INDEM90 + INDEM20 + PRIMAANT > 0 Then INDEMGRAV = ((INDEM90 + INDEM20 + PRIMAANT) * 100 - INDEMEXE * 100) / 100
        If INDEMGRAV <= 0 Then INDEMGRAV = 0
        ' EXENTO receives the smaller of the exemption and the amount paid, converted to
        ' hundredths.
        If INDEMEXE > INDEM90 + INDEM20 + PRIMAANT Then EXENTO += (INDEM90 + INDEM20 + PRIMAANT) * 100 Else EXENTO += INDEMEXE * 100
        ' BASEISR is a monthly base in hundredths: the salary over 365/12 days plus one twelfth of
        ' each taxable extra. For a daily salary of 500, the salary part alone is 50000 × 365 / 12
        ' ≈ 1520833.
        BASEISR = SALDIA100 * 365 / 12 + (INDEMGRAV + COMPENSA) * 100 / 12 + (AGUIGRAV1 + PRIMAGRAV) / 12 + VACPROP * 100 / 12
        ' A base below LIMEXE, below 1, or a TIPOAJUSTE of "A" leaves ISRLIQ at zero.
        If BASEISR < LIMEXE Then
            RENTAR1 = 1
            GoTo AjustaISR
        End If
        If BASEISR < 1 Then
            RENTAR1 = 1
            GoTo AjustaISR
        End If
        If TIPOAJUSTE = "A" Then
            RENTAR1 = 1
            GoTo AjustaISR
        End If
        ' PASOISR tells RegresaISR which pass is running. Pass 1 taxes the base with the extras,
        ' and pass 2 taxes the salary alone.
        PASOISR = 1
        GoTo BuscaTarifa
PrimerCalculo:
        IMPUESTO1 = IMPUESTO
        If IMPUESTO1 <= 0 Then IMPUESTO1 = 0
        SUBSIDIO1 = SUBSIDIO
        ' The second pass taxes the salary-only base, so the difference isolates the tax caused by
        ' the settlement amounts.
        BASEISR = SALDIA100 * 365 / 12
        PASOISR = 2
        GoTo BuscaTarifa
SegundoCalculo:
        IMPUESTO2 = IMPUESTO
        If IMPUESTO2 <= 0 Then IMPUESTO2 = 0
        SUBSIDIO2 = SUBSIDIO
        ' The difference of the two monthly taxes is converted to pesos and multiplied by 12,
        ' undoing the one-twelfth spreading. For 250000 and 200000 it gives 500 × 12 = 6000.
        ISRLIQ = (IMPUESTO1 - IMPUESTO2) / 100 * 12
        SUBSLIQ = (SUBSIDIO1 - SUBSIDIO2) / 100 * 12
        GoTo AjustaISR
BuscaTarifa:
        ' Scans TAR1 rows from RENTAR1 upward for the row whose limits contain BASEISR. A base
        ' above every row falls back to the last row.
        If RENTAR1 > LOF(4) / 48 Then
            FileGet(4, REGTAR1, CLng(LOF(4) / 48), True)
        Else
            FileGet(4, REGTAR1, CLng(RENTAR1), True)
            ' Limits are stored in pesos and multiplied by 100 to compare with the hundredths
            ' base; a base equal to the upper limit still matches this row.
            If BASEISR < Val(Strings.Left(REGTAR1, 12)) * 100 Then GoTo SiguienteTarifa
            If BASEISR <= Val(Mid(REGTAR1, 13, 12)) * 100 Then GoTo TarifaEncontrada
            GoTo SiguienteTarifa
        End If
TarifaEncontrada:
        LIMINF = Val(Mid(REGTAR1, 1, 12)) * 100
        CUOTA = Val(Mid(REGTAR1, 25, 12)) * 100
        GoTo InicioTarifa
AplicaSubsidio:
        ' Only the non-"G" path sets IMPUESTO, which PrimerCalculo and SegundoCalculo read.
        If TIPOISR = "G" Then
            ISRCALC = TOTLIQ
            RENTAR1 = 1
            GoTo RegresaISR
        End If
        ISRBRUTO = TOTLIQ
        SUBSAL = SALARIO
        ' RENTAR1 returns to the first row so the second pass scans the whole table again.
        RENTAR1 = 1
        GoTo CalculaSubsidio
ISRNeto:
        SUBSCALC = SUBSIDIOT
        SUBSEMP = SUBSAL
        SUBSIDIO = SUBSAL
        SUBSID1 = SUBSCALC
        ' SUBSIDIOT is always zeroed in CalculaSubsidio, so IMPUESTO equals the gross tariff tax.
        IMPUESTO = ISRBRUTO - SUBSID1
        ISRCALC = ISRBRUTO - SUBSID1
        RENTAR3 = 1
RegresaISR:
        If PASOISR = 1 Then GoTo PrimerCalculo
        If PASOISR = 2 Then GoTo SegundoCalculo
SiguienteTarifa:
        RENTAR1 += 1
        GoTo BuscaTarifa
InicioTarifa:
        GoTo LimpiaTarifa
CalculaImpuesto:
        ' The rate is a percentage. For 30.00, TASA is 3000 and TASA / 10000 is 0.30, so an excess
        ' of 100000 adds 30000 to the fixed amount.
        TASA = Val(Mid(REGTAR1, 37, 12)) * 100
        EXCEDENTE = BASEISR - LIMINF
        IMPMARG = Int(EXCEDENTE * (TASA / 10000))
        ' The tax is parked in TOTLIQ in hundredths; Totales recomputes TOTLIQ afterwards.
        TOTLIQ = Int(IMPMARG) + CUOTA
        GoTo AplicaSubsidio
LimpiaTarifa:
        AUX1 = 0
        AUX2 = 0
        RENTAR3 = 1
        GoTo CalculaImpuesto
CalculaSubsidio:
        SUBSIDIOT = 0
        RENTAR2 = 1
        GoTo ISRNeto
Recibo:
        PrintLine(7, "")
        PrintLine(7, "")
        ' The receipt heads with GRANTOTS and then spells the same total through CalculaLetra with
        ' REGRESO 2.
        PrintLine(7, SANGRIA & Space(46) & "BUENO POR: " & GRANTOTS)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "R E C I B I de     " & Strings.Left(NOMCIA, 40) & "la cantidad de")
        REGRESO = 2
        GoTo CalculaLetra
TextoRecibo:
        PrintLine(7, SANGRIA & "Por  concepto  de  finiquito de  salarios,  horas extras,  septimos  dias")
        PrintLine(7, SANGRIA & "descansos obligatorios,  Vacaciones  proporcionales y  demas prestaciones")
        PrintLine(7, SANGRIA & "legales y contractuales devengadas hasta esta  fecha,  motivo por el cual")
        PrintLine(7, SANGRIA & "extiendo  este  recibo  finiquito,  dando  por  terminado  en  esta fecha")
        PrintLine(7, SANGRIA & "por  los  motivos  senalados  en  el  articulo  53  fraccion I  de la Ley")
        PrintLine(7, SANGRIA & "Federal del Trabajo  y  por mi propia voluntad la relacion de trabajo sin")
        PrintLine(7, SANGRIA & "reservarme accion alguna en contra de la Empresa o de sus Representantes.")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "FECHA DE INGRESO" & Space(30) & FECINGRESO)
        PrintLine(7, SANGRIA & "FECHA DE RENUNCIA" & Space(29) & FECHARENUNCIA)
        PrintLine(7, SANGRIA & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        PrintLine(7, SANGRIA & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        PrintLine(7, SANGRIA & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        If Val(Label25.Text) <> 0 Then PrintLine(7, SANGRIA & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "PARTE PROPORCIONAL DEL Aguinaldo                        " & AGUIS)
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "PARTE PROPORCIONAL DE Vacaciones                        " & VACAS)
        PrintLine(7, SANGRIA & "Septimo Dia DE Vacaciones                               " & SEPTS)
        PrintLine(7, SANGRIA & "Prima Vacacional                                        " & PRIMAS)
        PrintLine(7, "")
        If COMPENSA <> 0 Then
            PrintLine(7, SANGRIA & "COMPENSACION                                            " & COMPS)
        End If
        If INDEM90 <> 0 Then
            PrintLine(7, SANGRIA & "INDEMIZACION 90 DIAS                                    " & IND90S)
        End If
        If INDEM20 <> 0 Then
            PrintLine(7, SANGRIA & "INDEMIZACION 20 DIAS X A¥O                              " & IND20S)
        End If
        If PRIMAANT <> 0 Then
            PrintLine(7, SANGRIA & "PRIMA DE ANTIGUEDAD 12 DIAS X A¥O                       " & PANTS)
        End If
        If PRESTAMOS <> 0 Then
            PrintLine(7, SANGRIA & "DESCUENTOS SOBRE PRESTAMOS                              " & PRESS)
        End If
        If DESCUENTO1 <> 0 Then
            PrintLine(7, SANGRIA & CONCEPTO1 & "                                     " & DES1S)
        End If
        If DESCUENTO2 <> 0 Then
            PrintLine(7, SANGRIA & CONCEPTO2 & "                                     " & DES2S)
        End If
        If INFONAVIT <> 0 Then
            PrintLine(7, SANGRIA & "DESCUENTO Credito INFONAVIT                             " & INFOS)
        End If
        If ISRLIQ <> 0 Then
            PrintLine(7, SANGRIA & "ISR                                                     " & ISRS)
        End If
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & Space(56) & "-------------")
        PrintLine(7, SANGRIA & Space(35) & "      T O T A L    = " & TOTS)
        PrintLine(7, SANGRIA & Space(56) & "=============")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & LUGARFECHA)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "___________" & New String("_"c, 35))
        PrintLine(7, SANGRIA & "RECIBI   : " & NOMBRE)
        PrintLine(7, SANGRIA & "R.F.C.   = " & RFC)
        PrintLine(7, SANGRIA & "IMSS     = " & IMSS)
        PrintLine(7, "")
        PrintLine(7, Space(33) & " T E S T I G O S")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, SANGRIA & "______________________________            ______________________________")
        ' Returns through ImprimeFiniquito, whose type-1 test fails for a receipt, on to
        ' FinImpresion and Movimiento.
        GoTo ImprimeFiniquito
LetraRecibo:
        PrintLine(7, SANGRIA & LETRA)
        GoTo TextoRecibo
NoExiste:
        MsgBox("Esta Clave del Trabajador no existe")
        FileClose()
        Text2.Focus()
        GoTo Salir
YaCapturada:
        MsgBox("Esta Fecha de la Nomina ya se Capturo")
        FileClose()
        GoTo Salir
BuscaNomina:
        ' A binary search of the history for LLAVE, with the same halving steps as
        ' BuscaTrabajador. An empty file means no capture exists.
        POSI = LOF(8) / 600
        POSR = LOF(8) / 600
        POSE = Int(POSR)
        POSF = POSR - POSE + 1
        PASO = POSI
        PASOR = POSR
        If LOF(8) / 600 = 0 Then GoTo VerificaCaptura
        Do
            If POSI < 1 Then POSI = 1
            If POSI > LOF(8) / 600 Then POSI = LOF(8) / 600
            FileGet(8, REGNOM, CLng(POSI), True)
            If PASOR < 0.01 Then GoTo VerificaCaptura
            REGNOMS = REGNOM
            PASO /= 2
            PASOR /= 2
            ' Positions 6–11 hold the payroll date as ddmmyy; it is flipped to yymmdd so the
            ' record key compares like LLAVE.
            FECMES = Mid(REGNOMS, 6, 6)
            FECMES = Strings.Right(FECMES, 2) & Mid(FECMES, 3, 2) & Strings.Left(FECMES, 2)
            LLAVEREG = Mid(REGNOMS, 1, 4) & FECMES
            If LLAVEREG > LLAVE Then
                POSI -= PASO
                POSR -= PASOR
                POSI = Int(POSR)
                POSE = Int(POSR)
                POSF = POSR - POSE + 1
            ElseIf LLAVEREG < LLAVE Then
                POSI += PASO
                POSR += PASOR
                POSI = Int(POSR)
                POSE = Int(POSR)
                POSF = POSR - POSE + 1
            Else
                Exit Do
            End If
        Loop
        ' The hit can land anywhere among records sharing the key. Backing up 5, but not below
        ' record 1, lets the forward scan reach earlier duplicates.
        POSI -= 5
        If POSI <= 0 Then POSI = 1
        Do
            If POSI > LOF(8) / 600 Then
                EXISTE = 0
                GoTo VerificaCaptura
            End If
            FileGet(8, REGNOM, CLng(POSI), True)
            REGNOMS = REGNOM
            FECMES = Mid(REGNOMS, 6, 6)
            FECMES = Strings.Right(FECMES, 2) & Mid(FECMES, 3, 2) & Strings.Left(FECMES, 2)
            LLAVEREG = Mid(REGNOMS, 1, 4) & FECMES
            TIPOREG = Mid(REGNOMS, 500, 1)
            FECREG = Mid(REGNOMS, 12, 6)
            FECREG = Strings.Right(FECREG, 2) & Mid(FECREG, 3, 2) & Strings.Left(FECREG, 2)
            ' Records are compared on key plus the second date (positions 12–17, flipped). Passing
            ' beyond the target combination means no matching capture exists.
            If LLAVEREG & FECREG > LLAVE & FECINV1 Then
                EXISTE = 0
                GoTo VerificaCaptura
            End If
            ' A capture exists only when key, both dates and the movement type at position 500 all
            ' match.
            If LLAVEREG & FECREG & TIPOREG = LLAVE & FECINV1 & TIPOMOV Then
                EXISTE = 1
                GoTo VerificaCaptura
            End If
            POSI += 1
        Loop
BuscaAcumulados:
        ' Finds any history record for the employee by binary search on the key alone; a miss
        ' leaves PRIMAPAG and AGUIPAG at zero.
        RENNOM = LOF(8) / 600
        RENNOMR = LOF(8) / 600
        POSE = Int(RENNOMR)
        POSF = RENNOMR - POSE + 1
        PASO = RENNOM
        PASOR = RENNOMR
        If LOF(8) / 600 <> 0 Then
            Do
                If RENNOM < 1 Then RENNOM = 1
                If RENNOM > LOF(8) / 600 Then RENNOM = LOF(8) / 600
                FileGet(8, REGNOM1, CLng(RENNOM), True)
                If PASOR < 0.01 Then GoTo FinAcumulados
                PASO /= 2
                PASOR /= 2
                CLAVEREG = Mid(REGNOM1, 1, 4)
                If CLAVEREG = CLAVEBUS Then Exit Do
                If CLAVEREG > CLAVEBUS Then
                    RENNOM -= PASO
                    RENNOMR -= PASOR
                    RENNOM = Int(RENNOMR)
                    POSE = Int(RENNOMR)
                    POSF = RENNOMR - POSE + 1
                ElseIf CLAVEREG < CLAVEBUS Then
                    RENNOM += PASO
                    RENNOMR += PASOR
                    RENNOM = Int(RENNOMR)
                    POSE = Int(RENNOMR)
                    POSF = RENNOMR - POSE + 1
                Else
                    Exit Do
                End If
            Loop
            ' Walks back to the record just before the employee's first record, or to record 1, so
            ' the forward scan covers every record with this key.
            Do
                If RENNOM <= 0 Then
                    RENNOM = 1
                    Exit Do
                End If
                If RENNOM > LOF(8) / 600 Then GoTo FinAcumulados
                FileGet(8, REGNOM1, CLng(RENNOM), True)
                REGNOMA = REGNOM1
                CLAVEREG = Mid(REGNOMA, 1, 4)
                If CLAVEREG < CLAVEBUS Then Exit Do
                RENNOM -= 1
            Loop
            Do
                If RENNOM > LOF(8) / 600 Then Exit Do
                FileGet(8, REGNOM1, CLng(RENNOM), True)
                REGNOMA = REGNOM1
                CLAVEREG = Mid(REGNOMA, 1, 4)
                If CLAVEREG > CLAVEBUS Then Exit Do
                If CLAVEREG = CLAVEBUS Then
                    FECMOV = Mid(REGNOMA, 12, 6)
                    ' The stored ddmmyy is turned into yyyymmdd for comparison; "150324" becomes
                    ' "20240315". The window limits get the same conversion.
                    FECMOVI = Mid(FECMOV, 5, 2) & Mid(FECMOV, 3, 2) & Mid(FECMOV, 1, 2)
                    If Mid(FECMOVI, 1, 2) >= "00" And Mid(FECMOVI, 1, 2) <= "25" Then SIGLO = "20" Else SIGLO = "19"
                    FECMOVI = SIGLO & FECMOVI
                    FECINII = Mid(FECINIAN, 5, 2) & Mid(FECINIAN, 3, 2) & Mid(FECINIAN, 1, 2)
                    If Mid(FECINII, 1, 2) >= "00" And Mid(FECINII, 1, 2) <= "25" Then SIGLO1 = "20" Else SIGLO1 = "19"
                    FECINII = SIGLO1 & FECINII
                    FECFINI = Mid(FECFINAN, 5, 2) & Mid(FECFINAN, 3, 2) & Mid(FECFINAN, 1, 2)
                    If Mid(FECFINI, 1, 2) >= "00" And Mid(FECFINI, 1, 2) <= "25" Then SIGLO2 = "20" Else SIGLO2 = "19"
                    FECFINI = SIGLO2 & FECFINI
                    If FECMOVI >= FECINII And FECMOVI <= FECFINI Then
                        ' Amounts already paid are summed in hundredths. Positions 96–106 hold the
                        ' vacation premium, and positions 60–70 hold the aguinaldo.
                        If Val(Mid(REGNOMA, 96, 11)) > 0 Then PRIMAPAG += Val(Mid(REGNOMA, 96, 11)) * 100
                        If Val(Mid(REGNOMA, 60, 11)) > 0 Then AGUIPAG += Val(Mid(REGNOMA, 60, 11)) * 100
                        ' A positive aguinaldo on a type "8" record marks it as already paid,
                        ' which makes RevisaAguinaldo drop the new aguinaldo.
                        If Val(Mid(REGNOMA, 60, 11)) > 0 And Mid(REGNOMA, 500, 1) = "8" Then AGUIFLAG = 1
                    End If
                End If
                RENNOM += 1
            Loop
        End If
FinAcumulados:
        GoTo RevisaAguinaldo
NominaEnProceso:
        ' Reached when MOVNOM already holds data, before any output file is opened.
        MsgBox("Existe Nomina en Proceso.Favor de acumularla.")
        FileClose()
Salir:
        ' Every exit path passes through here, so all channels are closed however the routine
        ' ends.
        FileClose()
    End Sub

End Class
