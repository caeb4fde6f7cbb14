Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per printed page and rebuilds every setting, font and box geometry on each call;
    ''' only RC1, FIKU and the open channel 7 carry over, so numRecibo, recibosPagina and
    ''' lineasPagina start from zero or one on every page.
    ''' </summary>
    Private Sub imprimir7(sender As Object, e As Drawing.Printing.PrintPageEventArgs)
        Dim anio1, fechaSerial, anio2, dato4, dato5, dato6, dato7, dato8, mes, dato10, dia, dato12 As Double
        Dim ahorroAcum2 As String, ahorroHist2 As Double
        Dim ahorroAcum1 As String, ahorroHist1 As Double, claveBusca As String, retorno As Double
        Dim fechaDesde, fechaIngreso, fondo2, fechaAcum, fechaHasta As String
        Dim tipoFondo1 As Double, tipoFondo2 As Object, logo As Object
        Dim textoImporte As String, importe, digitos, indice As Double
        Dim indem90, indem20, primaAntig, salarioIntegrado, salarioDia, infonavit, isrTexto, septimoVac, septimoDia, dedOtra5 As String
        Dim imss, sueldo, fondo1, subsidio, despensa2, dedOtra6, imss2, dedOtra4, dedOtra7, dedOtra3, extras, septimoCero, dedOtra2 As String
        Dim subsidio2, ptu, percOtra6, percOtra4, percOtra2, percOtra1, primaVac, despensa, fonacot, dedOtra1, primaDom, subsidioCalc As String
        Dim claveTurno, aguinaldo, vacaciones, percOtra3, horasTriples, horasDobles, diasTrab, claveEmp, minutosTot, horasTot As String
        Dim leido, marca, estado, leyoRegistro, finLectura, numRecibo, renglon As Double
        Dim linea1, linea2, linea3, linea4 As String
        Dim fechaFin, fechaIni, regPatronal, nombreDepto, deptoLeido, claveDepto, formato As String
        Dim recDepto, lineasPagina, totalFiltro, filtroActivo, posNom1, posNom2, numPercep, numDeduc, recMaestro, inicioCia As Double
        Dim espacios3, archivoMaestro As String
        Dim nombreCia, rfcCia, datoCia3, datoCia4, datoCia3b, datoCia5, periodo, datosCia, tipoRecibo, numCia As String
        Dim etiqDed1, etiqDed2, etiqDed3, etiqDed4, etiqDed5, etiqDed6, etiqDed7 As String
        Dim etiqPer1, etiqPer2, etiqPer3, etiqPer4, etiqPer5, etiqPer6 As String
        Dim leyenda1, leyenda2, leyenda3, leyenda4, leyenda5, leyenda6 As String
        Dim lineasArriba, lineasExtra2, lineasExtra, cfgLin1, cfgLin2, cfgLin3, cfgLin4, cfgLin5, cfgLin9, cfgLin10, negritas As Double
        Dim prefijo, deptoFiltro, turnoFiltro, nombreFuente, claveFiltro, tipoPago As String
        Dim tamFuente1, tamFuente2, tamFuente3, tamFuente4, tamFuente5, tamFuente8 As Double
        Dim tamAlterno, tamNormal, soloUno, altoRenglon As Single
        Dim recibosPagina As Double
        Dim DEC7, DEClar, DECig7, DECligm, DECligm3, DECligm4, canx3, canx1, canx2, canx5, putxm, putxm2, putxm3, putym, RENGL, putym1, putym11, putym4 As Double
        Dim RSR220, RSR221, Rengdel7, Rengdel71 As Single
        Dim diaFecha, mesFecha, anioFecha, bisiesto, diasMes, diasAnio, bisiestos, normales As Double
        Dim diaFin, mesFin, anioFin As String
        Dim diasVac, diasVacExacto As Double, diasVacTexto As String
        Dim vacacionesImporte, nombreDia, paso As String
        Dim diaSemana, domingos, saldo9, semanas7, diaActual, diasContar, horas, minutos, horasMax As Double
        Dim doblesImporte, triplesImporte, valeElectron As String
        Dim vacaDomingos, vacaModo As Double
        Dim isrFavor, isrAjustado, subsidioError, isrPagar, ajusteSubsidio, ajusteSubPagado As String
        Dim nombre As String, posNom As Double, incluyeDespensa As String
        Dim altoLinea, margenIzq, posY, posX As Single
        Dim fuente, fuenteSub, fuenteNeto As Font
        Dim regCia, regMaestro, regNomina, regHistorico, regDepto, regPercep, regDeduc As String
        Dim bufLeyenda1, bufLeyenda2, bufLeyenda3, bufLeyenda4, bufLeyenda5, bufLeyenda6 As String
        Dim CUADRE1, CUADRE2, CUADRE3, CUADRE4, CUADRE1B, CUADRE2B, CUADRE3B, CUADRE4B, CUADRE1C, CUADRE2C, CUADRE3C, CUADRE4C As Rectangle
        Dim CUADRO1, CUADRO2, CUADRO3, CUADRO4, CUADRO1B, CUADRO2B, CUADRO3B, CUADRO4B As Rectangle
        Dim fechaRegTxt, fechaRegOrd, sigloReg, fechaDesdeOrd, sigloDesde, fechaHastaOrd, sigloHasta As String
        Dim etiqFondo1, etiqFondo2 As String
        Dim imssTexto, triplesTexto, doblesTexto As String
        Dim ajusteDias As Double, divisorDias As String
        Dim regCopia, claveHist As String
        Dim pasoFrac, pasoReg, parteEntera, posFrac, posReg As Double
        Dim netoTexto, totalDeducTexto, totalPercepTexto As String
        Dim neto, otrasPercep, linea, limite As Double
        Dim isrDeduce, isrSubsidio, sueldoTexto As String
        Dim puesto, curp, datoMaestro2, regImss, rfc As String
        Dim ceroAux As Double, claveAnterior As String, reinicio As Double
        Dim fechaFinCopia, fechaIniCopia As String

        ' VACA.TXT supplies vacaDomingos, which the weekday walk at L61 reads: 2 makes each Sunday
        ' inside a vacation span push its end date one day later, and 1 only labels Sundays.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, vacaModo)
        Input(1, vacaDomingos)
        FileClose(1)
10:
        ' REG1 is an employee key filter; when it is non-empty the department filter is cleared
        ' further down, only records whose first four characters equal it are printed, and the
        ' receipt-count page break is skipped.
        claveFiltro = REG1
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, nombreFuente)
        FileClose(1)

        ' tamNormal sizes the fonts of tipo 0 receipts and tamAlterno those of every other tipo,
        ' while fuenteNeto is always one point below tamNormal; the eight values are read in file
        ' order, so that order must be kept.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, tamFuente1)
        Input(1, tamFuente2)
        Input(1, tamFuente3)
        Input(1, tamFuente4)
        Input(1, tamFuente5)
        Input(1, tamNormal)
        Input(1, tamAlterno)
        Input(1, tamFuente8)
        FileClose(1)
40:
        ' MCIA.TXT sits in the working directory rather than under La400.Text, and numCia suffixes
        ' every per-company file opened here: logo, PERCEB, DEDUCB, CIA, FEDIA, RECIBO, MSTNOM,
        ' NOM, NOMAS and MSTDEP.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, numCia)
        FileClose(1)

        ' Only the exact value S keeps despensa among the perceptions and in the totals; any other
        ' value zeroes it and shows the raw amount as an electronic voucher note instead.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, incluyeDespensa)
        FileClose(1)
85:
        ' tipoRecibo drives most branches: 0 selects tamNormal and draws the three CUADRE box
        ' sets, 1 draws the two CUADRO sets, 1 and 3 use the long receipt body with two receipts
        ' per page, and the other tipos use the compact body with three.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, tipoRecibo)
        FileClose(1)

        ' When soloUno is 1 the receipt count never ends a page, so records keep printing on this
        ' page until the payroll file is exhausted.
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input)
        Input(1, soloUno)
        FileClose(1)

        ' LINEAS.TXT is read positionally, so each Input must stay in this order even when its
        ' value is replaced afterwards.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, cfgLin1)
        Input(1, cfgLin2)
        Input(1, cfgLin3)
        Input(1, cfgLin4)
        Input(1, cfgLin5)
        Input(1, lineasExtra)
        ' The file value is still consumed so that later fields stay aligned, but it is
        ' overridden: compact receipts always pad their columns to 7 rows, and the tipo 0 boxes
        ' are sized for 7 extra lines.
        lineasExtra = 7
        Input(1, lineasExtra2)
        ' Likewise forced: long receipts pad their columns to 10 rows, and the CUADRO heights use
        ' 10 extra lines.
        lineasExtra2 = 10
        Input(1, lineasArriba)
        Input(1, cfgLin9)
        Input(1, cfgLin10)
        ' prefijo is prepended to every drawn string; while it is empty, drawn lines start exactly
        ' at posX.
        prefijo = ""
        ' A nonzero negritas switches the body and header fonts to bold, which also replaces the
        ' underline on the column header.
        Input(1, negritas)
        FileClose(1)

        ' Rengdel71 is the number of blank lines printed between stacked receipts and also part of
        ' the offset of the second and third box sets, so the same value keeps the boxes in step
        ' with the text.
        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        Input(1, RSR220)
        Input(1, RSR221)
        Input(1, Rengdel7)
        Input(1, Rengdel71)
        FileClose(1)

        ' If the company logo can't be loaded, the generic logo.bmp is used. The handler is
        ' turned off at L1, once either logo has loaded.
        On Error GoTo L0

        ' Backslashes in La400.Text are turned into forward slashes to build the logo path, and
        ' the per-company logo is tried first.
        logo = Image.FromFile(Replace(La400.Text, "\", "/") & "logo" & numCia & ".bmp")

        GoTo L1

L0:
27471:
        logo = Image.FromFile(Replace(La400.Text, "\", "/") & "logo.bmp")

L1:
27472:
        ' From here on, any exception leaves the handler.
        On Error GoTo 0
        margenIzq = e.MarginBounds.Left

        ' Regular weight with an underlined header font when negritas is 0, and bold for both
        ' fonts otherwise.
        If negritas = 0 Then
        Else
            GoTo L2
        End If
86:
        If tipoRecibo = 0 Then
            fuente = New Font(nombreFuente, tamNormal, FontStyle.Regular)
        Else
            fuente = New Font(nombreFuente, tamAlterno, FontStyle.Regular)
        End If

        If tipoRecibo = 0 Then
            fuenteSub = New Font(nombreFuente, tamNormal, FontStyle.Underline)
        Else
            fuenteSub = New Font(nombreFuente, tamAlterno, FontStyle.Underline)
        End If

        GoTo L3

L2:
87:
        If tipoRecibo = 0 Then
            fuente = New Font(nombreFuente, tamNormal, FontStyle.Bold)
        Else
            fuente = New Font(nombreFuente, tamAlterno, FontStyle.Bold)
        End If

        If tipoRecibo = 0 Then
            fuenteSub = New Font(nombreFuente, tamNormal, FontStyle.Bold)
        Else
            fuenteSub = New Font(nombreFuente, tamAlterno, FontStyle.Bold)
        End If
L3:
88:
        If negritas = 0 Then
            fuenteNeto = New Font(nombreFuente, tamNormal - 1, FontStyle.Regular)
        Else
            fuenteNeto = New Font(nombreFuente, tamNormal - 1, FontStyle.Bold)
        End If

        ' posY starts one line height below the page top; altoLinea advances the text while
        ' altoRenglon scales the box geometry, and both equal the body font height, so the boxes
        ' grow with the font.
        posY = fuente.GetHeight(e.Graphics)

        altoLinea = fuente.GetHeight(e.Graphics)

        altoRenglon = fuente.GetHeight(e.Graphics)

        ' Text starts 75 units left of the left margin, whereas the boxes and the signature block
        ' use absolute coordinates.
        posX = e.MarginBounds.Left - 75

        ' FileGet with StringIsFixedLength reads as many characters as the target string already
        ' holds, so these buffers fix the record widths: 325 for CIA, 600 for MSTNOM, NOMAS and
        ' NOM, 150 for MSTDEP, 140 for the label files and 65 for LEYENDA.
        regCia = New String(" "c, 325)
        regMaestro = New String(" "c, 600)
        regNomina = New String(" "c, 600)
        regHistorico = New String(" "c, 600)
        regDepto = New String(" "c, 150)
        regPercep = New String(" "c, 140)
        regDeduc = New String(" "c, 140)
        bufLeyenda1 = New String(" "c, 65)
        bufLeyenda2 = New String(" "c, 65)
        bufLeyenda3 = New String(" "c, 65)
        bufLeyenda4 = New String(" "c, 65)
        bufLeyenda5 = New String(" "c, 65)
        bufLeyenda6 = New String(" "c, 65)

        ' RECORD2 holds the department filter and RECORD3 the turno filter; they are compared with
        ' the two-character fields at positions 191 and 489 of each payroll record.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, deptoFiltro)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, turnoFiltro)
        FileClose(1)
        ' The turno code is padded or cut to two characters, so a one-letter code gains a trailing
        ' space and can match a blank-filled field.
        turnoFiltro = Strings.Left(turnoFiltro & "  ", 2)

        ' LEYENDA.TXT is read as six 65-character records, numbered 1 to 6.
        FileOpen(1, La400.Text & "LEYENDA.TXT", OpenMode.Random, , , 65)
        FileGet(1, bufLeyenda1, 1, True)
        leyenda1 = bufLeyenda1
        FileGet(1, bufLeyenda2, 2, True)
        leyenda2 = bufLeyenda2
        FileGet(1, bufLeyenda3, 3, True)
        leyenda3 = bufLeyenda3
        FileGet(1, bufLeyenda4, 4, True)
        leyenda4 = bufLeyenda4
        FileGet(1, bufLeyenda5, 5, True)
        leyenda5 = bufLeyenda5
        FileGet(1, bufLeyenda6, 6, True)
        leyenda6 = bufLeyenda6
        FileClose(1)

        ' Tipo 0 geometry: three stacked receipts, each framed by an outer box, a perception
        ' column box, a deduction column box and a one-line box, with RENGL nudging widths and x
        ' positions for the font size.
        If tipoRecibo = 0 Then

            ' RENGL comes from tamNormal in tenths: 9.9 gives -4 and 9.3 gives 8, so larger fonts
            ' get wider boxes, and any other size leaves it at 0. For 9.5, RENGL is 3, which makes
            ' canx3 790 - 12 = 778 and putxm 270 - 6 = 264.
            If Int(tamNormal * 10) = 99 Then RENGL = -4

            If Int(tamNormal * 10) = 98 Then RENGL = -3

            If Int(tamNormal * 10) = 97 Then RENGL = -1

            If Int(tamNormal * 10) = 96 Then RENGL = 0

            If Int(tamNormal * 10) = 95 Then RENGL = 3

            If Int(tamNormal * 10) = 94 Then RENGL = 5

            If Int(tamNormal * 10) = 93 Then RENGL = 8

            ' Heights use the forced lineasExtra of 7. With altoRenglon 15, DEC7 = 135 + 95 + 105
            ' = 335 for the outer box, DEClar = 30 + 105 = 135 for each column box, and DECig7 =
            ' 135 + 90 + 105 = 330 as the y of the one-line box.
            DEC7 = (altoRenglon * 9) + 5 + 90 + (lineasExtra * altoRenglon)

            DEClar = (altoRenglon * 2) + (lineasExtra * altoRenglon)

            DECig7 = (9 * altoRenglon) + 90 + (lineasExtra * altoRenglon)

            canx3 = 790 - (RENGL * 4)

            canx1 = 260 - RENGL

            canx2 = 255 - RENGL

            canx5 = 220 - RENGL

            putxm = 270 - (RENGL * 2)

            putxm2 = 530 - (RENGL * 3)

            putxm3 = 565 - (RENGL * 3)

            putym = altoRenglon

            ' Column boxes start 7 line heights plus 90 from the top, which is 195 with
            ' altoRenglon 15.
            putym1 = (altoRenglon * 7) + 90

            putym11 = (altoRenglon * 2)

            CUADRE1 = New Rectangle(altoRenglon - 5, (altoRenglon * 2), canx3, DEC7)

            CUADRE2 = New Rectangle(putxm, putym1, canx1, DEClar)

            CUADRE3 = New Rectangle(putxm2, putym1, canx2, DEClar)

            CUADRE4 = New Rectangle(putxm3, DECig7, canx5, putym)

            ' Each later receipt moves down by one outer height plus Rengdel71 lines less 5. With
            ' altoRenglon 15, DEC7 335 and Rengdel71 3, CUADRE1B starts at 30 + 335 + 40 = 405.
            CUADRE1B = New Rectangle(altoRenglon - 5, putym11 + DEC7 + (altoRenglon * Rengdel71 - 5), canx3, DEC7)

            CUADRE2B = New Rectangle(putxm, putym1 + DEC7 + (altoRenglon * Rengdel71 - 5), canx1, DEClar)

            CUADRE3B = New Rectangle(putxm2, putym1 + DEC7 + (altoRenglon * Rengdel71 - 5), canx2, DEClar)

            CUADRE4B = New Rectangle(putxm3, DECig7 + DEC7 + (altoRenglon * Rengdel71 - 5), canx5, putym)

            ' The third receipt uses twice that shift, and CUADRE4C takes off one more unit.
            CUADRE1C = New Rectangle(altoRenglon - 5, putym11 + DEC7 + DEC7 + ((altoRenglon * Rengdel71 - 5) * 2), canx3, DEC7)

            CUADRE2C = New Rectangle(putxm, putym1 + DEC7 + DEC7 + ((altoRenglon * Rengdel71 - 5) * 2), canx1, DEClar)

            CUADRE3C = New Rectangle(putxm2, putym1 + DEC7 + DEC7 + ((altoRenglon * Rengdel71 - 5) * 2), canx2, DEClar)

            CUADRE4C = New Rectangle(putxm3, DEC7 + DEC7 + ((altoRenglon * Rengdel71 - 5) * 2) + DECig7 - 1, canx5, putym)

            ' Tipo 0 skips the two-receipt geometry below.
            GoTo L4

        End If
1:
        ' Two-receipt geometry for every other tipo, keyed on tamAlterno with its own offset
        ' table; only tipo 1 draws these boxes.
        If Int(tamAlterno * 10) = 99 Then RENGL = -6

        If Int(tamAlterno * 10) = 98 Then RENGL = -3

        If Int(tamAlterno * 10) = 97 Then RENGL = -1

        If Int(tamAlterno * 10) = 96 Then RENGL = 0

        If Int(tamAlterno * 10) = 95 Then RENGL = 4

        If Int(tamAlterno * 10) = 94 Then RENGL = 7

        If Int(tamAlterno * 10) = 93 Then RENGL = 11

        ' With the forced lineasExtra2 of 10 and altoRenglon 15, DECligm = 240 + 90 + 150 = 480
        ' for the outer box and DECligm3 = 30 + 150 = 180 for each column box.
        DECligm = (16 * altoRenglon) + 90 + (lineasExtra2 * altoRenglon)

        DECligm3 = (altoRenglon * 2) + (lineasExtra2 * altoRenglon)

        DECligm4 = (9 * altoRenglon) + 90 + (lineasExtra2 * altoRenglon)

        canx3 = 790 - (RENGL * 3)

        canx1 = 260 - RENGL

        canx2 = 255 - RENGL

        canx5 = 250 - RENGL

        putxm = 270 - (RENGL * 1)

        putxm2 = 530 - (RENGL * 2)

        putxm3 = 535 - (RENGL * 2)

        putym = altoRenglon

        putym1 = (7 * altoRenglon) + 90.6

        putym11 = (altoRenglon * 2)

        CUADRO1 = New Rectangle(altoRenglon - 5, (altoRenglon * 2), canx3, DECligm)

        CUADRO2 = New Rectangle(putxm, putym1, canx1, DECligm3)

        CUADRO3 = New Rectangle(putxm2, putym1, canx2, DECligm3)

        CUADRO4 = New Rectangle(putxm3, DECligm4, canx5, putym)

        ' The second receipt is offset by one outer height plus Rengdel71 full lines, without the
        ' 5-unit trim used for tipo 0.
        CUADRO1B = New Rectangle(altoRenglon - 5, putym11 + DECligm + (altoRenglon * Rengdel71), canx3, DECligm)

        CUADRO2B = New Rectangle(putxm, putym1 + DECligm + (altoRenglon * Rengdel71), canx1, DECligm3)

        CUADRO3B = New Rectangle(putxm2, putym1 + DECligm + (altoRenglon * Rengdel71), canx2, DECligm3)

        CUADRO4B = New Rectangle(putxm3, DECligm4 + DECligm + (altoRenglon * Rengdel71), canx5, putym + 1)

L4:
60:
        ' tipoFondo1 and tipoFondo2 decide how fondo1 and fondo2 are labelled: 0 or 3 prints
        ' Pension Alimenticia and any other value Fondo de Ahorro. Types 1 and 2 with a positive
        ' amount also print an accumulated savings line.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, tipoFondo1)
        FileClose(1)

        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, tipoFondo2)
        FileClose(1)

        ' One 140-character record of labels holds 19-character fields every 20 positions: six
        ' perception labels here and seven deduction labels in DEDUCB.
        FileOpen(1, La400.Text & "PERCEB" & numCia & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, regPercep, 1, True)
        FileClose(1)
        etiqPer1 = Mid(regPercep, 1, 19)
        etiqPer2 = Mid(regPercep, 21, 19)
        etiqPer3 = Mid(regPercep, 41, 19)
        etiqPer4 = Mid(regPercep, 61, 19)
        etiqPer5 = Mid(regPercep, 81, 19)
        etiqPer6 = Mid(regPercep, 101, 19)
        FileClose(1)
80:
        FileOpen(1, La400.Text & "DEDUCB" & numCia & ".TXT", OpenMode.Random, , , 140)
        FileGet(1, regDeduc, 1, True)
        FileClose(1)
        etiqDed1 = Mid(regDeduc, 1, 19)
        etiqDed2 = Mid(regDeduc, 21, 19)
        etiqDed3 = Mid(regDeduc, 41, 19)
        etiqDed4 = Mid(regDeduc, 61, 19)
        etiqDed5 = Mid(regDeduc, 81, 19)
        etiqDed6 = Mid(regDeduc, 101, 19)
        etiqDed7 = Mid(regDeduc, 121, 19)
        FileClose(1)
200:
        ' An employee key overrides the department filter. Otherwise the code is zero-padded, so 5
        ' becomes 05 and an empty value becomes 00, and the record loop treats 00 the same as
        ' empty, as no department filter.
        If claveFiltro = "" Then
        Else
            deptoFiltro = ""
            GoTo L5
        End If
210:
        deptoFiltro = Strings.Right("00" & deptoFiltro, 2)
L5:
270:
        ' PREPT1 collects the perception lines and PREPT2 the deduction lines of one receipt; each
        ' entry is a 19-character label plus an 11-character amount, and only indexes 1 to 24 are
        ' printed or cleared.
        Dim PREPT1(50) As String
        Dim PREPT2(100) As String
290:
        ' datosCia keeps the first 255 characters for the name, RFC and datoCia3, while datoCia5
        ' is taken from the full record because it lies past that point.
        FileOpen(1, La400.Text & "CIA" & numCia & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, regCia, 1, True)
        datosCia = Strings.Left(regCia, 255)
        FileClose(1)

        ' The last two characters of periodo pick the NOM history file that is opened on channel
        ' 6.
        FileOpen(1, La400.Text & "FEDIA" & numCia & ".TXT", OpenMode.Input)
        Input(1, periodo)
        FileClose(1)

        inicioCia = 0
295:
        nombreCia = Mid(datosCia, 1, 45)

        rfcCia = Mid(datosCia, 58, 13)

        datoCia3 = Mid(datosCia, 86, 15)

        datoCia4 = Mid(datosCia, 114, 15)

        FileClose(1)
296:
        datoCia3b = Mid(datosCia, 86, 14)

        datoCia5 = Mid(regCia, 307, 18)

        ' FIKU is kept outside this method, so channel 7 is opened for output only once; it is not
        ' closed here and collects the text copy of each page.
        If FIKU = 0 Then
            FileOpen(7, La400.Text & "RECIBO" & numCia & ".TXT", OpenMode.Output)
            FIKU = 1
        End If
305:
        archivoMaestro = "MSTNOM" & numCia & ".TXT"
310:
        ' recMaestro restarts at 1 on every page, and the forward-only master scan depends on it.
        FileOpen(2, La400.Text & archivoMaestro, OpenMode.Random, , , 600)
        recMaestro = 1
        numDeduc = 1
        numPercep = 1
        espacios3 = Space(3)

        FileOpen(6, La400.Text & "NOM" & Strings.Right(periodo, 2) & numCia & ".TXT", OpenMode.Random, , , 600)

        posNom2 = 1
        posNom1 = 1
320:
        ' Channel 1 holds the payroll records that drive the loop, and LOF(1) / 600 is their
        ' record count throughout.
        FileOpen(1, La400.Text & "NOMAS" & numCia & ".TXT", OpenMode.Random, , , 600)

        ' RC1 keeps its value between pages, and a full page ends with it still on the last record
        ' printed, so this increment starts the new page at the next record.
        RC1 += 1

        filtroActivo = 0
        totalFiltro = 1
        lineasPagina = 1

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
330:
        formato = "####,###.##"
340:
        ' MSTDEP on channel 3 holds 150-character department records.
        FileOpen(3, La400.Text & "MSTDEP" & numCia & ".TXT", OpenMode.Random, , , 150)
350:
        ' Jumps into the record loop at L23; the labels above it are entered later from that loop.
        GoTo L23

L6:
360:
        ' L6 is reached once the employee has been found in MSTNOM; it looks up the department
        ' name, and then L7 draws the receipt header.
        claveDepto = Mid(regNomina, 191, 2)
        recDepto = 1
        deptoLeido = ""
        GoTo L35

L7:
361:
        ' L7: if no department matched, nombreDepto is empty and the header line starts directly
        ' with the title.
        nombreDepto = deptoLeido
381:
        regPatronal = Strings.Left(datoCia3, 11)

        ' Raw DDMMYY dates become DD/MM/YY, so 150324 turns into 15/03/24. The vacation date
        ' arithmetic at L60 reads the day, month and year from this slashed form, so it must run
        ' after this step.
        fechaIni = Strings.Left(fechaIni, 2) & "/" & Mid(fechaIni, 3, 2) & "/" & Strings.Right(fechaIni, 2)
        fechaFin = Strings.Left(fechaFin, 2) & "/" & Mid(fechaFin, 3, 2) & "/" & Strings.Right(fechaFin, 2)

        ' The logo sits 10 units below the current line, and the six 15-unit steps reserve 90
        ' units for it before any text.
        e.Graphics.DrawImage(CType(logo, Image), posX, posY + 10)
        posY += 15

        posY += 15

        posY += 15

        posY += 15

        posY += 15

        posY += 15
        ' lineasArriba blank lines push the first header line down; each one is also written to
        ' the text copy, so both outputs keep the same line count.
        For renglon = 1 To lineasArriba
            posY += altoLinea
            e.Graphics.DrawString(prefijo & " ", fuente, Brushes.Black, posX, posY)

            PrintLine(7, " ")
        Next renglon
390:
392:
        ' Only vacation payments (tipoPago 5) compute a day count and an end date for the legend;
        ' every other tipoPago goes straight to choosing the legend.
        If tipoPago = "5" Then
        Else
            GoTo L12
        End If
1901:
        ' diasVac rounds and diasVacExacto truncates the vacation amount divided by the daily
        ' wage. For example, (2300 - 400) / 400 = 4.75 gives 5 days for the date span and 4 for
        ' the legend text, while an exact 5.0 gives 5 for both.
        diasVac = Int((Val(vacaciones) - Val(septimoVac)) / Val(salarioDia) + 0.5)

        diasVacExacto = Int((Val(vacaciones) - Val(septimoVac)) / Val(salarioDia) + 0.005)

        diasVacTexto = Str(diasVacExacto)

        ' Str puts a leading space before a positive number, which Right(..., Len - 1) removes
        ' before zero-padding: 4 becomes " 4", then 4, then 04.
        diasVacTexto = Strings.Right("00" & Strings.Right(diasVacTexto, Len(diasVacTexto) - 1), 2)
        ' L60 turns the start date into a day serial and then returns to L8.
        GoTo L60
L8:
241251:
        ' L8: the span runs from the start serial through start + diasVac - 1, and the first
        ' weekday walk covers all of those days.
        diaActual = fechaSerial
        fechaSerial += diasVac - 1
        paso = 1
        diasContar = diasVac
        GoTo L10
L9:
19051:
        ' L9: Sundays found in the span push the end date later. The second walk checks only that
        ' new end day, so an end that lands on a Sunday moves once more.
        fechaSerial += domingos
        domingos = 0
        diaActual = fechaSerial
        paso = 2
        diasContar = 1
L10:
        GoTo L61
L11:
19052:
        ' L11: DIARIO is given the final serial, and the values it leaves in dia, mes, anio1 and
        ' anio2 become the end date.
        fechaSerial += domingos
        domingos = 0
        DIARIO(anio1, fechaSerial, anio2, dato4, dato5, dato6, dato7, dato8, mes, dato10, dia, dato12)
        dato10 = 0
        dato12 = 0
        ' Each part goes through Str, drops its leading space and is cut to two digits; the year
        ' keeps the last two digits of anio1 + anio2.
        diaFin = Strings.Right("00" & Strings.Right(Str(dia), Len(Str(dia)) - 1), 2)
        mesFin = Strings.Right("00" & Strings.Right(Str(mes), Len(Str(mes)) - 1), 2)
        anioFin = Strings.Right("00" & Strings.Right(Str(anio1 + anio2), 2), 2)
L12:
1905:
        ' tipoPago picks the six legend lines: 8 for aguinaldo, 7 for Utilidades, 5 for vacation,
        ' 6 for finiquito and anything else for ordinary salary. Every branch sets all six lines
        ' before L17 draws them.
        If tipoPago = "8" Then
        Else
            GoTo L13
        End If
362:
        leyenda1 = "Como Pago de  Aguinaldo por  el    "
        leyenda2 = "presente Ejercicio. En terminos    "
        leyenda3 = "del  Articulo   87   de  la Ley    "
        leyenda4 = "Federal del Trabajo.No teniendo    "
        leyenda5 = "ninguna  reclamacion  Posterior    "
        leyenda6 = "por los conceptos indicados.       "
        GoTo L17
L13:
363:
        If tipoPago = "7" Then
        Else
            GoTo L14
        End If
364:
        leyenda1 = "Como Pago de Utilidades  por el    "
        ' The year shown is one less than the year of the period end: a fechaFin ending in 24
        ' gives 23, so the line reads 2023.
        leyenda2 = "Eercicio 20" & Strings.Right(Str(Val(Strings.Right(fechaFin, 2)) - 1), 2) & ". Lo  anterior  en    "
        leyenda3 = "terminos del Articulo 117 a 131    "
        leyenda4 = "de la Ley  Federal  del Trabajo    "
        leyenda5 = "No teniendo ninguna reclamacion    "
        leyenda6 = "por los conceptos indicados.       "
        GoTo L17
L14:
365:
        If tipoPago = "5" Then
        Else
            GoTo L15
        End If
366:
        ' The vacation legend combines the truncated day count with the span from fechaIni to the
        ' end date computed at L11.
        leyenda1 = "Como Pago " & diasVacTexto & " dias de Vacaciones    "
        leyenda2 = "de " & fechaIni & " A " & diaFin & "/" & mesFin & "/" & anioFin & ".Conforme    "
        leyenda3 = "Articulo 76 de la  Ley  Federal    "
        leyenda4 = "del Trabajo.No teniendo ninguna    "
        leyenda5 = "reclamacion Posterior, por  los    "
        leyenda6 = "conceptos indicados.               "
        GoTo L17
L15:
367:
        If tipoPago = "6" Then
        Else
            GoTo L16
        End If
368:
        leyenda1 = "Como Pago  de  Finiquito por el    "
        leyenda2 = "ultimo periodo. En terminos del    "
        leyenda3 = "Articulo 53 fracc. I  de la Ley    "
        leyenda4 = "Federal del Trabajo.No teniendo    "
        leyenda5 = "reclamacion  Posterior, por los    "
        leyenda6 = "conceptos indicados.               "
        GoTo L17
L16:
374:
        leyenda1 = "Como Pago de Sueldos , Salarios    "
        leyenda2 = "y Percepciones  Extraordinarias    "
        leyenda3 = "corespondientes  al periodo que    "
        leyenda4 = "se señala. No  teniendo ninguna    "
        leyenda5 = "reclamacion posterior, por  los    "
        leyenda6 = "conceptos indicados.               "
L17:
375:
        ' Tipo 0 boxes and the signature block go to the slot given by numRecibo, 0 to 2 from the
        ' top of the page; the block sits at x 25, with each legend line cut to 35 characters in
        ' fuenteNeto.
        If tipoRecibo = 0 And numRecibo = 0 Then
        Else
            GoTo L18
        End If
393:
        ' With the forced lineasExtra of 7 this is 25 + 13 line heights, for example 220 with
        ' altoRenglon 15.
        putym4 = 25 + ((lineasExtra + 6) * altoRenglon)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE1)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE2)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE3)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE4)
        e.Graphics.DrawString(prefijo & "__________________________", fuente, Brushes.Black, 25, putym4)
        e.Graphics.DrawString(prefijo & "         RECIBI           ", fuente, Brushes.Black, 25, putym4 + (altoRenglon * 1))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda1, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 2))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda2, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 3))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda3, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 4))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda4, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 5))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda5, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 6))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda6, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 7))
        GoTo L20
L18:
394:
        If tipoRecibo = 0 And numRecibo = 1 Then
        Else
            GoTo L19
        End If
3941:
        ' Second slot: the same position moved down by one outer box height plus the inter-receipt
        ' gap less 5.
        putym4 = DEC7 + (altoRenglon * Rengdel71 - 5) + 25 + ((lineasExtra + 6) * altoRenglon)

        e.Graphics.DrawRectangle(Pens.Black, CUADRE1B)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE2B)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE3B)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE4B)

        e.Graphics.DrawString(prefijo & "__________________________", fuente, Brushes.Black, 25, putym4)
        e.Graphics.DrawString(prefijo & "         RECIBI           ", fuente, Brushes.Black, 25, putym4 + (altoRenglon * 1))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda1, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 2))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda2, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 3))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda3, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 4))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda4, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 5))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda5, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 6))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda6, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 7))
L19:
3942:
        If tipoRecibo = 0 And numRecibo = 2 Then
        Else
            GoTo L20
        End If
3943:
        ' Third slot: two box heights and two gaps below the first slot.
        putym4 = DEC7 + DEC7 + ((altoRenglon * Rengdel71 - 5) * 2) + 25 + ((lineasExtra + 6) * altoRenglon)

        e.Graphics.DrawRectangle(Pens.Black, CUADRE1C)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE2C)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE3C)
        e.Graphics.DrawRectangle(Pens.Black, CUADRE4C)

        e.Graphics.DrawString(prefijo & "__________________________", fuente, Brushes.Black, 25, putym4)
        e.Graphics.DrawString(prefijo & "         RECIBI           ", fuente, Brushes.Black, 25, putym4 + (altoRenglon * 1))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda1, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 2))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda2, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 3))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda3, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 4))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda4, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 5))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda5, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 6))
        e.Graphics.DrawString(prefijo & Strings.Left(leyenda6, 35), fuenteNeto, Brushes.Black, 25, putym4 + (altoRenglon * 7))
L20:
395:
        ' Tipo 1 draws only the boxes for its two slots; the long body prints its own signature
        ' lines later.
        If tipoRecibo = 1 And numRecibo = 0 Then
        Else
            GoTo L21
        End If
3951:
        e.Graphics.DrawRectangle(Pens.Black, CUADRO1)
        e.Graphics.DrawRectangle(Pens.Black, CUADRO2)
        e.Graphics.DrawRectangle(Pens.Black, CUADRO3)
        e.Graphics.DrawRectangle(Pens.Black, CUADRO4)
L21:
3952:
        If tipoRecibo = 1 And numRecibo = 1 Then
        Else
            GoTo L22
        End If
3953:
        e.Graphics.DrawRectangle(Pens.Black, CUADRO1B)
        e.Graphics.DrawRectangle(Pens.Black, CUADRO2B)
        e.Graphics.DrawRectangle(Pens.Black, CUADRO3B)
        e.Graphics.DrawRectangle(Pens.Black, CUADRO4B)
L22:
3954:
        ' The header shows the company name with its RFC, datoCia5 and the first 11 characters of
        ' datoCia3, then the department name and period, then the column titles in fuenteSub.
        posY += altoLinea
        e.Graphics.DrawString(prefijo & nombreCia & "   " & rfcCia & " " & datoCia5 & " " & regPatronal, fuente, Brushes.Black, posX, posY)
440:
        posY += altoLinea
        e.Graphics.DrawString(prefijo & nombreDepto & "COMPROBANTE DE PERCEPCIONES DEL " & fechaIni & " AL " & fechaFin, fuente, Brushes.Black, posX, posY)
450:
        posY += altoLinea
        e.Graphics.DrawString(prefijo & " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS", fuenteSub, Brushes.Black, posX, posY)
460:
        ' The text copy repeats the three header lines plus a rule of 92 dashes that the page
        ' itself does not draw.
        linea1 = nombreCia & rfcCia & " " & datoCia5 & " " & regPatronal
        linea2 = nombreDepto & "COMPROBANTE DE PERCEPCIONES DEL " & fechaIni & " AL " & fechaFin
        linea3 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        linea4 = New String("-"c, 92)
        PrintLine(7, linea1)
        PrintLine(7, linea2)
        PrintLine(7, linea3)
        PrintLine(7, linea4)
470:
        ' Continues with the two employee lines at L31.
        GoTo L31

L23:
480:
        ' L23 is the top of the record loop. Past the last record, finLectura 1 sends control
        ' through L33 to the end of the page without drawing anything.
        If RC1 > LOF(1) / 600 Then
            finLectura = 1
        Else
490:
            FileGet(1, regNomina, RC1, True)
            leyoRegistro = 1
520:
            ' A department filter needs both the department field and the turno field to match;
            ' otherwise an employee key must match the first four characters. Rejected records go
            ' to L29 for the next record.
            If deptoFiltro = "" Or deptoFiltro = "00" Then
            Else
530:
                If Mid(regNomina, 191, 2) = deptoFiltro And Mid(regNomina, 489, 2) = turnoFiltro Then GoTo L24
                GoTo L29
            End If
540:
            If claveFiltro = "" Then
            Else
550:
                If Strings.Left(regNomina, 4) = claveFiltro Then GoTo L24
                GoTo L29
            End If
L24:
560:
            ' estado is still 0 when the first matching record of a page arrives, so that record
            ' goes straight to field extraction. Later records set marca and finLectura 2 and pass
            ' through the line counter at L33 first.
            If estado = 0 Then GoTo L25
570:
            marca = 1
            finLectura = 2
        End If
        GoTo L33

L25:
580:
        leido = 1

        ' L25: fields are fixed-position slices of the 600-character record. Amounts are either 11
        ' characters wide or 8 characters prefixed with espacios3, so every amount lines up at 11
        ' characters in the 30-character list entries.
        horasTot = Mid(regNomina, 197, 8)

        minutosTot = Mid(regNomina, 205, 8)

        claveEmp = Mid(regNomina, 1, 4)

        diasTrab = Mid(regNomina, 18, 8)

        horasDobles = Mid(regNomina, 26, 8)

        horasTriples = Mid(regNomina, 481, 8)

        percOtra3 = Mid(regNomina, 36, 11)

        vacaciones = Mid(regNomina, 48, 11)

        aguinaldo = Mid(regNomina, 60, 11)

        claveTurno = Mid(regNomina, 489, 2)

        subsidioCalc = espacios3 & Mid(regNomina, 491, 8)

        fechaHasta = Mid(regNomina, 12, 6)

        tipoPago = Mid(regNomina, 500, 1)

        fechaAcum = Mid(regNomina, 425, 6)

        primaDom = Mid(regNomina, 72, 11)

        dedOtra1 = Mid(regNomina, 156, 11)

        fonacot = Mid(regNomina, 108, 11)

        despensa = Mid(regNomina, 84, 11)

        primaVac = Mid(regNomina, 96, 11)

        isrFavor = espacios3 & Mid(regNomina, 501, 8)

        isrAjustado = espacios3 & Mid(regNomina, 509, 8)

        subsidioError = espacios3 & Mid(regNomina, 517, 8)

        isrPagar = espacios3 & Mid(regNomina, 525, 8)

        ajusteSubsidio = espacios3 & Mid(regNomina, 533, 8)

        ajusteSubPagado = espacios3 & Mid(regNomina, 541, 8)

        percOtra1 = Mid(regNomina, 222, 11)

        percOtra2 = Mid(regNomina, 234, 11)

        percOtra4 = Mid(regNomina, 246, 11)

        percOtra6 = Mid(regNomina, 438, 11)

        ptu = Mid(regNomina, 258, 11)

        subsidio2 = Mid(regNomina, 270, 11)

        dedOtra2 = espacios3 & Mid(regNomina, 281, 8)

        septimoCero = espacios3 & "     .00"

        extras = Mid(regNomina, 180, 11)

        dedOtra3 = espacios3 & Mid(regNomina, 289, 8)

        dedOtra7 = espacios3 & Mid(regNomina, 345, 8)

        dedOtra4 = espacios3 & Mid(regNomina, 353, 8)

        imss2 = espacios3 & Mid(regNomina, 361, 8)

        dedOtra6 = espacios3 & Mid(regNomina, 449, 8)

        despensa2 = Mid(regNomina, 84, 11)

        subsidio = Mid(regNomina, 270, 11)

        ' valeElectron is assigned only here, once per record, from the same field as despensa.
        If incluyeDespensa <> "S" Then
            despensa = "       0.00"

            despensa2 = "       0.00"

            valeElectron = Mid(regNomina, 84, 11)
        End If

        fondo1 = espacios3 & Mid(regNomina, 417, 8)

        fondo2 = espacios3 & Mid(regNomina, 337, 8)

        sueldo = Mid(regNomina, 120, 11)

        imss = Mid(regNomina, 144, 11)

        dedOtra5 = espacios3 & Mid(regNomina, 409, 8)

        septimoDia = espacios3 & Mid(regNomina, 457, 8)

        septimoVac = espacios3 & Mid(regNomina, 465, 8)

        isrTexto = Mid(regNomina, 131, 12)

        infonavit = Mid(regNomina, 168, 11)

        claveDepto = Mid(regNomina, 191, 2)

        salarioDia = Mid(regNomina, 297, 8)

        salarioIntegrado = Mid(regNomina, 305, 8)

        divisorDias = Mid(regNomina, 213, 8)

        ' Vacation pay is turned into extra worked days: vacaciones 2000 over a divisor of 400
        ' adds 5, so 10 worked days print as 15. A zero amount or a zero divisor adds nothing.
        If Val(vacaciones) > 0 And Val(divisorDias) > 0 Then
            ajusteDias = Val(vacaciones) / Val(divisorDias)
        Else
            ajusteDias = 0
        End If

        importe = Val(diasTrab) + ajusteDias

        indice = 8

        ' NUMEROS2 returns the text for importe in textoImporte, which then replaces diasTrab for
        ' printing.
        NUMEROS2(textoImporte, importe, indice)

        diasTrab = textoImporte
620:
        ' fechaIni and fechaFin are reset to raw DDMMYY here on every record, because L7 rewrites
        ' them with slashes.
        fechaIni = Mid(regNomina, 6, 6)

        fechaFin = Mid(regNomina, 12, 6)
621:
        fechaIniCopia = fechaIni

        fechaFinCopia = fechaFin
680:
        indem90 = Mid(regNomina, 374, 11)

        indem20 = Mid(regNomina, 386, 11)

        primaAntig = Mid(regNomina, 398, 11)
760:
        ' The first receipt of a page and every later record (marca 1) go to the master lookup at
        ' L30. The header, the department lookup and the employee lines follow from there before
        ' L26.
        If estado = 0 Or marca = 1 Then GoTo L30

L26:
770:
        reinicio = 0
780:
        ' L26: once the header and employee lines are drawn, the receipt body starts at L37.
        GoTo L37

L27:
890:
        ' L27 is reached after a receipt is complete. estado 1 makes later records take the L33
        ' path, and recibosPagina counts the receipts on this page.
        claveAnterior = Mid(regNomina, 1, 4)
        estado = 1

        filtroActivo = 1

        ceroAux = 0

        recibosPagina += 1
900:
        If claveFiltro <> "" Then
        Else
            ' With no employee key, soloUno 1 keeps filling the page. Otherwise tipos 1 and 3 end
            ' the page after two receipts and the others after three, or as soon as RC1 passes the
            ' last record.
            If soloUno = 1 Then GoTo L29

            If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            Else
                GoTo L28
            End If
901:
            If recibosPagina = 2 OrElse RC1 > LOF(1) / 600 Then GoTo L62

            GoTo L29
L28:
902:
            If recibosPagina = 3 OrElse RC1 > LOF(1) / 600 Then GoTo L62
        End If

L29:
903:
        ' L29 advances to the next payroll record and loops, and the progress bar tracks the
        ' record number.
        ProgressBar1.Value = RC1

        RC1 += 1

        GoTo L23

L30:
940:
        ' recMaestro only moves forward within a page, so MSTNOM must follow the same key
        ' order as NOMAS. A key that is not found prints the stub without header, boxes or
        ' employee lines, all its overtime as double, and restarts the scan at 1.
        If recMaestro > LOF(2) / 600 Then
            marca = 0
            recMaestro = 1 : doblesImporte = extras : triplesImporte = ""
            GoTo L26
        End If

        ' Reads the next master record. A key match jumps to the department lookup; otherwise L32
        ' moves one record forward and tries again.
        FileGet(2, regMaestro, recMaestro, True)
970:
        If Strings.Left(regMaestro, 4) = Strings.Left(regNomina, 4) Then GoTo L6

        GoTo L32

L31:
980:
        ' The printed name joins two master fields, 22 characters from position 6 and 15 from
        ' position 127, and every $ in it becomes a space.
        nombre = Mid(regMaestro, 6, 22) & Mid(regMaestro, 127, 15)

        For posNom = 1 To Len(nombre)
            If Mid(nombre, posNom, 1) = "$" Then
                Mid(nombre, posNom, 1) = " "
            End If
        Next posNom

        puesto = Nothing
        nombre = nombre
        ' The RFC joins 10 characters from position 28 and 3 from position 124 into 13 characters.
        rfc = Mid(regMaestro, 28, 10) & Mid(regMaestro, 124, 3)

        regImss = Mid(regMaestro, 38, 11)

        datoMaestro2 = Mid(regMaestro, 50, 11)

        curp = Mid(regMaestro, 93, 18)

        puesto = Mid(regMaestro, 161, 20)

        fechaIngreso = Mid(regMaestro, 73, 6)

        ' fechaDesde copies the raw DDMMYY hire date before it is reformatted for printing,
        ' because the savings search compares it as a date.
        fechaDesde = fechaIngreso

        ' horasMax is the master's daily hours plus minutes over 60, capped at 8, so 9 hours 30
        ' minutes counts as 8.
        horas = Val(Mid(regMaestro, 157, 2))

        minutos = Val(Mid(regMaestro, 159, 2))

        horasMax = horas + (minutos / 60)

        If horasMax > 8 Then horasMax = 8

        ' When triple hours exist, the double-time amount is the double hours at twice the hourly
        ' wage: salarioDia 400, horasMax 8 and 9 double hours give 9 x 50 x 2 = 900, and with
        ' extras 1200 the triple amount is the remaining 300. Without triple hours, all of extras
        ' counts as double time and the triple amount is 0.
        If Val(horasTriples) > 0 And horasMax > 0 Then
            importe = Val(horasDobles) * (Val(salarioDia) / horasMax) * 2

            indice = 11

            NUMEROS(textoImporte, importe, indice)

            doblesImporte = textoImporte
        Else
            importe = Val(extras)

            indice = 11

            NUMEROS(textoImporte, importe, indice)

            doblesImporte = textoImporte
        End If

        importe = Val(extras) - Val(doblesImporte)

        indice = 11

        NUMEROS(textoImporte, importe, indice)

        triplesImporte = textoImporte

        fechaIngreso = Strings.Left(fechaIngreso, 2) & "/" & Mid(fechaIngreso, 3, 2) & "/" & Strings.Right(fechaIngreso, 2)

        importe = Val(horasDobles)

        digitos = 8

        NUMEROS(textoImporte, importe, digitos)

        doblesTexto = textoImporte

        importe = Val(horasTriples)

        digitos = 8

        NUMEROS(textoImporte, importe, digitos)

        triplesTexto = textoImporte
1005:
        posY += altoLinea
        ' Two employee lines: key, name, puesto, daily wage and double hours; then hire date,
        ' CURP, RFC, IMSS number, integrated wage, worked days, total hours:minutes and triple
        ' hours. The same text goes to the copy file.
        e.Graphics.DrawString(prefijo & Mid(regMaestro, 1, 4) & " " & nombre & " " & puesto & salarioDia & Space(16) & Strings.Right(doblesTexto, 5), fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e.Graphics.DrawString(prefijo & fechaIngreso & " " & curp & " " & Strings.Left(rfc, 4) & Mid(rfc, 5, 6) & Mid(rfc, 11, 3) & " " & regImss & " " & salarioIntegrado & "    " & diasTrab & "    " & Strings.Right(horasTot, 3) & ":" & Strings.Right(minutosTot, 3) & "  " & Strings.Right(triplesTexto, 5), fuente, Brushes.Black, posX, posY)
        linea1 = Mid(regMaestro, 1, 4) & " " & nombre & " " & puesto & salarioDia & Space(16) & Strings.Right(doblesTexto, 5)
        linea2 = fechaIngreso & " " & curp & " " & Strings.Left(rfc, 4) & Mid(rfc, 5, 6) & Mid(rfc, 11, 3) & " " & regImss & " " & salarioIntegrado & "    " & diasTrab & "    " & Strings.Right(horasTot, 3) & ":" & Strings.Right(minutosTot, 3) & "  " & Strings.Right(triplesTexto, 5)
        PrintLine(7, linea1)
        PrintLine(7, linea2)
1050:
        marca = 0

        GoTo L26

L32:
1060:
        recMaestro += 1

        GoTo L30

L33:
1100:
        ' L33: lineasPagina adds 27 for each long receipt and 18 for each compact one, and
        ' restarts at 1 once it passes 53.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            lineasPagina += 27
        Else
1105:
            lineasPagina += 18
        End If
1110:
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
        Else
1111:
            If lineasPagina > 53 Then
                lineasPagina = 1
                GoTo L34
            End If
        End If
1115:
        If lineasPagina > 53 Then lineasPagina = 1
L34:
1120:
        ' At end of file the handler goes to cleanup without setting HasMorePages; otherwise
        ' finLectura 2 continues with the record just read.
        If finLectura = 1 Then GoTo L56

        If finLectura = 2 Then GoTo L25

L35:
1680:
        ' Linear scan of MSTDEP by the two-character code at positions 4 and 5. When nothing
        ' matches, deptoLeido stays empty.
        If recDepto > LOF(3) / 150 Or recDepto < 1 Then GoTo L7
1690:
        FileGet(3, regDepto, recDepto, True)
1700:
        If Mid(regDepto, 4, 2) = claveDepto Then
            deptoLeido = Mid(regDepto, 12, 40)
        Else
            GoTo L36
        End If
1710:
        GoTo L7

L36:
1720:
        recDepto += 1

        GoTo L35

L37:
1900:
1912:
        ' L37 prints the body header and then builds the perception and deduction lists. An entry
        ' is added only for a positive amount, and numPercep and numDeduc always point at the next
        ' free slot, so a list of n entries leaves its counter at n + 1.
        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(30) & "         PERCEPCIONES                        DEDUCCIONES     ", fuente, Brushes.Black, posX, posY)
        PrintLine(7, Space(30) & "         PERCEPCIONES                        DEDUCCIONES     ")

        ' Sueldo is shown without septimoDia, which gets its own line; the totals below add the
        ' full sueldo, so the seventh day is counted once.
        importe = Val(sueldo) - Val(septimoDia)

        digitos = 11

        NUMEROS(textoImporte, importe, digitos)

        sueldoTexto = textoImporte

        ' Both IMSS fields are printed as a single deduction.
        importe = Val(imss) + Val(imss2)

        digitos = 11

        NUMEROS(textoImporte, importe, digitos)

        imssTexto = textoImporte
1940:
        If Val(sueldoTexto) > 0 Then
            PREPT1(numPercep) = "Sueldo             " & sueldoTexto
            numPercep += 1
        End If
1950:
        If Val(septimoDia) > 0 Then
            PREPT1(numPercep) = "Septimo Dia        " & septimoDia
            numPercep += 1
        End If
1960:
        If Val(doblesImporte) > 0 Then
            PREPT1(numPercep) = "Horas Extras Dobles" & doblesImporte
            numPercep += 1
        End If

        If Val(triplesImporte) > 0 Then
            PREPT1(numPercep) = "Horas Extras Triple" & triplesImporte
            numPercep += 1
        End If
1970:
        If Val(percOtra1) > 0 Then
            PREPT1(numPercep) = etiqPer1 & percOtra1
            numPercep += 1
        End If
1980:
        If Val(percOtra2) > 0 Then
            PREPT1(numPercep) = etiqPer2 & percOtra2
            numPercep += 1
        End If
1990:
        If Val(percOtra3) > 0 Then
            PREPT1(numPercep) = etiqPer3 & percOtra3
            numPercep += 1
        End If
2000:
        If Val(percOtra4) > 0 Then
            PREPT1(numPercep) = etiqPer4 & percOtra4
            numPercep += 1
        End If
2005:
        If Val(percOtra6) > 0 Then
            PREPT1(numPercep) = etiqPer6 & percOtra6
            numPercep += 1
        End If

        If Val(isrFavor) > 0 Then
            PREPT1(numPercep) = "ISR A FAVOR ANUAL  " & isrFavor
            numPercep += 1
        End If

        If Val(isrAjustado) > 0 Then
            PREPT1(numPercep) = "ISR AJUSTADO SUBSID" & isrAjustado
            numPercep += 1
        End If

        If Val(subsidioError) > 0 Then
            PREPT1(numPercep) = "SUBSIDI PAG. ERROR " & subsidioError
            numPercep += 1
        End If
2010:
        If Val(ptu) > 0 Then
            PREPT1(numPercep) = "PTU                " & ptu
            numPercep += 1
        End If
2020:
        If Val(aguinaldo) > 0 Then
            PREPT1(numPercep) = "Aguinaldo          " & aguinaldo
            numPercep += 1
        End If

        ' Vacation pay is split the same way: the listed Vacaciones line excludes septimoVac,
        ' while otrasPercep adds the full vacaciones.
        importe = Val(vacaciones) - Val(septimoVac)

        digitos = 11

        NUMEROS(textoImporte, importe, digitos)

        vacacionesImporte = textoImporte
2030:
        If Val(vacacionesImporte) > 0 Then
            PREPT1(numPercep) = "Vacaciones         " & vacacionesImporte
            numPercep += 1
        End If

        If Val(septimoVac) > 0 Then
            PREPT1(numPercep) = "Septimo Dia Vac.   " & septimoVac
            numPercep += 1
        End If
2031:
        If Val(primaVac) > 0 Then
            PREPT1(numPercep) = "Prima Vacacional   " & primaVac
            numPercep += 1
        End If
2040:
        If Val(primaDom) > 0 Then
            PREPT1(numPercep) = "Prima Dominical    " & primaDom
            numPercep += 1
        End If
2050:
        ' The despensa line uses the fifth configured perception label.
        If Val(despensa) > 0 Then
            PREPT1(numPercep) = etiqPer5 & despensa
            numPercep += 1
        End If
2051:
        If Val(subsidio) > 0 Then
            PREPT1(numPercep) = "Subsidio P/ Empleo " & subsidio
            numPercep += 1
        End If
2070:
        If Val(indem90) > 0 Then
            PREPT1(numPercep) = "Indem 90 Dias      " & indem90
            numPercep += 1
        End If
2080:
        If Val(indem20) > 0 Then
            PREPT1(numPercep) = "Indem 20 Dias      " & indem20
            numPercep += 1
        End If
2090:
        If Val(primaAntig) > 0 Then
            PREPT1(numPercep) = "Prima Antiguedad   " & primaAntig
            numPercep += 1
        End If
2100:
        ' A leading minus in the 12-character ISR field means subsidy. Its last 11 characters,
        ' without the sign, are listed as Subsidio P/ Empleo and added to the perceptions, and ISR
        ' deducts nothing; for "-     125.50" the subsidy is 125.50.
        If Strings.Left(isrTexto, 1) = "-" Then
            isrSubsidio = Strings.Right(isrTexto, 11)
            isrDeduce = "      0.0"
        Else
            ' A non-negative ISR is deducted, and the subsidy is .00, so no subsidy line is added.
            isrDeduce = Strings.Right(isrTexto, 11)
            isrSubsidio = "        .00"
            GoTo L38
        End If
2110:
        PREPT1(numPercep) = "Subsidio P/ Empleo " & isrSubsidio
        numPercep += 1
L38:
2120:
        If Strings.Left(isrTexto, 1) = "-" Then
        Else
2130:
            If Val(Strings.Right(isrTexto, 11)) > 0 Then
                PREPT2(numDeduc) = "ISR                " & Strings.Right(isrTexto, 11)
                numDeduc += 1
            End If
        End If
2150:
        If Val(imss) + Val(imss2) > 0 Then
            PREPT2(numDeduc) = "IMSS               " & imssTexto
            numDeduc += 1
        End If
2152:
        If Val(dedOtra6) > 0 Then
            PREPT2(numDeduc) = etiqDed6 & dedOtra6
            numDeduc += 1
        End If

        If Val(isrPagar) > 0 Then
            PREPT2(numDeduc) = "ISR A PAGAR ANUAL  " & isrPagar
            numDeduc += 1
        End If

        If Val(ajusteSubsidio) > 0 Then
            PREPT2(numDeduc) = "AJUSTE AL SUBSIDIO " & ajusteSubsidio
            numDeduc += 1
        End If

        If Val(ajusteSubPagado) > 0 Then
            PREPT2(numDeduc) = "AJUSTE EN SUB.PAGAD" & ajusteSubPagado
            numDeduc += 1
        End If
2160:
        If Val(infonavit) > 0 Then
            PREPT2(numDeduc) = "INFONAVIT          " & infonavit
            numDeduc += 1
        End If
2170:
        If Val(fonacot) > 0 Then
            PREPT2(numDeduc) = "FONACOT 1          " & fonacot
            numDeduc += 1
        End If
2180:
        If Val(dedOtra5) > 0 Then
            PREPT2(numDeduc) = etiqDed5 & dedOtra5
            numDeduc += 1
        End If
2190:
        If Val(dedOtra1) > 0 Then
            PREPT2(numDeduc) = etiqDed1 & dedOtra1
            numDeduc += 1
        End If
2200:
        If Val(dedOtra2) > 0 Then
            PREPT2(numDeduc) = etiqDed2 & dedOtra2
            numDeduc += 1
        End If
2210:
        If Val(dedOtra3) > 0 Then
            PREPT2(numDeduc) = etiqDed3 & dedOtra3
            numDeduc += 1
        End If

        If tipoFondo1 = 0 Or tipoFondo1 = 3 Then
            etiqFondo1 = "Pension Alimenticia"
        Else
            etiqFondo1 = "Fondo de Ahorro    "
        End If
2220:
        If Val(fondo1) > 0 Then
            PREPT2(numDeduc) = etiqFondo1 & fondo1
            numDeduc += 1
        End If

        If tipoFondo2 = 0 Or tipoFondo2 = 3 Then
            etiqFondo2 = "Pension Alimenticia"
        Else
            etiqFondo2 = "Fondo de Ahorro    "
        End If
2225:
        If Val(fondo2) > 0 Then
            PREPT2(numDeduc) = etiqFondo2 & fondo2
            numDeduc += 1
        End If
2230:
        If Val(dedOtra4) > 0 Then
            PREPT2(numDeduc) = etiqDed4 & dedOtra4
            numDeduc += 1
        End If
2240:
        If Val(dedOtra7) > 0 Then
            PREPT2(numDeduc) = etiqDed7 & dedOtra7
            numDeduc += 1
        End If
2250:
        ' Rows are printed side by side, up to 24. The longer list decides the row count, and the
        ' shorter column is left blank on the extra rows.
        If numPercep > numDeduc Then
        Else
            GoTo L40
        End If
2260:
        For indice = 1 To 24
2270:
            ' Exit For leaves indice on the first empty perception slot, which the padding at L39
            ' uses as its starting row.
            If indice = numPercep Then
                Exit For
            End If
2280:
            linea1 = Space(30) & Mid(PREPT1(indice), 1, 19) & Mid(PREPT1(indice), 20, 11)
2295:
            If indice >= numDeduc Then
                linea2 = " "
            Else
2303:
                linea2 = Space(1) & Mid(PREPT2(indice), 1, 19) & Mid(PREPT2(indice), 20, 11)
            End If
2310:
            posY += altoLinea
            e.Graphics.DrawString(prefijo & linea1 & linea2, fuente, Brushes.Black, posX, posY)
2311:
            PrintLine(7, linea1 & linea2)
        Next indice

L39:
2320:
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then GoTo L41

        ' Compact receipts pad to 7 rows: 4 entries leave indice at 5, so rows 5 to 7 are blank,
        ' and more than 7 entries add no padding.
        limite = lineasExtra
        For linea = indice To limite
2322:
            posY += altoLinea
            e.Graphics.DrawString(prefijo & " ", fuente, Brushes.Black, posX, posY)

            linea1 = " "

            PrintLine(7, linea1)
2323:
        Next linea

        GoTo L41

L40:
2330:
        For indice = 1 To 24
2340:
            ' Leaving at the first empty deduction slot carries indice to the padding in the same
            ' way.
            If indice = numDeduc Then GoTo L39
2350:
            If indice >= numPercep Then
                linea1 = Space(30) & Space(30)
            Else
2360:
                linea1 = Space(30) & Mid(PREPT1(indice), 1, 19) & Mid(PREPT1(indice), 20, 11)
            End If
2370:
            posY += altoLinea
            e.Graphics.DrawString(prefijo & linea1 & Space(1) & Mid(PREPT2(indice), 1, 19) & Mid(PREPT2(indice), 20, 11), fuente, Brushes.Black, posX, posY)
            linea2 = Space(1) & Mid(PREPT2(indice), 1, 19) & Mid(PREPT2(indice), 20, 11)
            PrintLine(7, linea1 & linea2)
2380:
        Next indice
L41:
2390:
        ' Long receipts pad to 10 rows, starting from the same indice.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            For linea = indice To lineasExtra2
                posY += altoLinea
                e.Graphics.DrawString(prefijo & " ", fuente, Brushes.Black, posX, posY)
                PrintLine(7, " ")
            Next linea
        End If
2398:
        ' The text copy gets a rule above the totals that the page does not draw.
        linea1 = Space(50) & "-----------" & Space(3) & "                 -----------"

        PrintLine(7, linea1)

        ' otrasPercep adds the full overtime, vacation and other perception fields, and neto
        ' subtracts every deduction field plus isrDeduce; despensa is 0 here unless INCDESP is S.
        ' For example, sueldo 3000, otrasPercep 500, subsidy 0 and deductions of 400 give a neto
        ' of 3100.
        otrasPercep = Val(extras) + Val(percOtra1) + Val(percOtra2) + Val(percOtra3) + Val(percOtra4) + Val(percOtra6) + Val(ptu) + Val(aguinaldo) + Val(vacaciones) + Val(primaVac) + Val(primaDom) + Val(isrFavor) + Val(isrAjustado) + Val(subsidioError) + Val(despensa) + Val(subsidio) + Val(indem90) + Val(indem20) + Val(primaAntig)
        neto = Val(sueldo) + otrasPercep + Val(isrSubsidio) - (Val(imss) + Val(dedOtra1) + Val(dedOtra7) + Val(dedOtra4) + Val(imss2) + Val(dedOtra6) + Val(isrPagar) + Val(ajusteSubsidio) + Val(ajusteSubPagado) + Val(fondo1) + Val(fondo2) + Val(dedOtra2) + Val(dedOtra3) + Val(infonavit) + Val(fonacot) + Val(dedOtra5) + Val(isrDeduce))

        ' The printed totals use the same sums as neto, so total perceptions minus total
        ' deductions equals neto.
        importe = Val(sueldo) + otrasPercep + Val(isrSubsidio)

        digitos = 11

        NUMEROS(textoImporte, importe, digitos)

        totalPercepTexto = textoImporte

        importe = Val(imss) + Val(isrDeduce) + Val(dedOtra1) + Val(dedOtra7) + Val(dedOtra4) + Val(imss2) + Val(dedOtra6) + Val(isrPagar) + Val(ajusteSubsidio) + Val(ajusteSubPagado) + Val(fondo1) + Val(fondo2) + Val(dedOtra2) + Val(dedOtra3) + Val(infonavit) + Val(fonacot) + Val(dedOtra5)

        digitos = 11

        NUMEROS(textoImporte, importe, digitos)

        totalDeducTexto = textoImporte

        importe = neto

        digitos = 11

        NUMEROS(textoImporte, importe, digitos)

        netoTexto = textoImporte
2400:
        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(30) & "                   " & totalPercepTexto & Space(3) & "                 " & totalDeducTexto, fuente, Brushes.Black, posX, posY)

        linea1 = Space(30) & "                    " & totalPercepTexto & Space(3) & "                 " & totalDeducTexto

        PrintLine(7, linea1)
2410:
        linea1 = "                          " & Space(37) & "                  -----------"

        PrintLine(7, linea1)

        ' Long receipts continue here with the subsidy and the net pay on one line, while compact
        ' receipts go to L46.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
        Else
            GoTo L46
        End If
2411:
        posY += altoLinea
        e.Graphics.DrawString(prefijo & "Subsidio P/ Empleo calculado        = " & subsidioCalc & Space(13) & "NETO A PAGAR     $" & netoTexto, fuente, Brushes.Black, posX, posY)

        linea1 = "Subsidio P/ Empleo calculado         = "
        linea2 = subsidioCalc
        linea3 = Space(13) & "NETO A PAGAR     $" & netoTexto
        PrintLine(7, linea1 & linea2 & linea3)

        ' Savings lines follow only for a fund of type 1 or 2 with a positive amount. With
        ' neither, the line shows the electronic voucher amount or stays blank.
        If (tipoFondo1 = 1 Or tipoFondo1 = 2) And Val(fondo1) > 0 Then
        Else
            If (tipoFondo2 = 1 Or tipoFondo2 = 2) And Val(fondo2) > 0 Then GoTo L43

            If Val(valeElectron) > 0 Then
                posY += altoLinea
                e.Graphics.DrawString(prefijo & "RECIBI VALE ELECTRON. POR $ " & valeElectron, fuente, Brushes.Black, posX, posY)
            Else
                posY += altoLinea
                e.Graphics.DrawString(prefijo & Space(62) & "                   ", fuente, Brushes.Black, posX, posY)
            End If

            PrintLine(7, Space(62) & "                   ===========")
            GoTo L45
        End If
24111:
        ' retorno tells the history search at L57 where to come back to: 1 returns here to L42, 4
        ' to L44, 2 to L47 and 3 to L50.
        ahorroHist1 = 0
        claveBusca = Strings.Left(regMaestro, 4)
        retorno = 1
        GoTo L49
L42:
2413:
        ' The accumulated balance doubles both the history and the current amount: 1000 in history
        ' and 50 now print as 2100.
        importe = ahorroHist1 * 2 + Val(fondo1) * 2
        digitos = 11
        NUMEROS(textoImporte, importe, digitos)
        ahorroAcum1 = textoImporte

        posY += altoLinea
        e.Graphics.DrawString(prefijo & "                          Ahorro Patron " & fondo1 & " Ahorro Acumulado " & ahorroAcum1, fuente, Brushes.Black, posX, posY)

        linea1 = "                          Ahorro Patron " & fondo1 & " Ahorro Acumulado " & ahorroAcum1 & "==========="
        PrintLine(7, linea1)
' L43 searches and prints the second fund in the same way.
L43:
2414:
        If (tipoFondo2 = 1 Or tipoFondo2 = 2) And Val(fondo2) > 0 Then
        Else
            GoTo L45
        End If
24112:
        ahorroHist2 = 0
        claveBusca = Strings.Left(regMaestro, 4)
        retorno = 4
        GoTo L49
L44:
2415:
        importe = ahorroHist2 * 2 + Val(fondo2) * 2
        digitos = 11
        NUMEROS(textoImporte, importe, digitos)
        ahorroAcum2 = textoImporte

        posY += altoLinea
        e.Graphics.DrawString(prefijo & "                          Ahorro Patron " & fondo2 & " Ahorro Acumulado " & ahorroAcum2, fuente, Brushes.Black, posX, posY)

        linea1 = "                          Ahorro Patron " & fondo2 & " Ahorro Acumulado " & ahorroAcum2 & "==========="

        PrintLine(7, linea1)
L45:
2412:
        ' L45 is the closing block of a long receipt: the company name, the six legend lines cut
        ' to 32 characters and paired two per row, a blank line and the signature line.
        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(18) & "Recibi de " & nombreCia, fuente, Brushes.Black, posX, posY)

        PrintLine(7, Space(18) & "Recibi de " & nombreCia)

        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(18) & Strings.Left(leyenda1, 32) & Strings.Left(leyenda2, 32), fuente, Brushes.Black, posX, posY)

        PrintLine(7, Space(18) & Strings.Left(leyenda1, 32) & Strings.Left(leyenda2, 32))

        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(18) & Strings.Left(leyenda3, 32) & Strings.Left(leyenda4, 32), fuente, Brushes.Black, posX, posY)

        PrintLine(7, Space(18) & Strings.Left(leyenda3, 32) & Strings.Left(leyenda4, 32))

        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(18) & Strings.Left(leyenda5, 32) & Strings.Left(leyenda6, 32), fuente, Brushes.Black, posX, posY)

        PrintLine(7, Space(18) & Strings.Left(leyenda5, 32) & Strings.Left(leyenda6, 32))

        posY += altoLinea
        e.Graphics.DrawString(prefijo & " ", fuente, Brushes.Black, posX, posY)

        PrintLine(7, " ")

        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(38) & "_________________________", fuente, Brushes.Black, posX, posY)

        PrintLine(7, Space(38) & "-------------------------")

        posY += altoLinea
        e.Graphics.DrawString(prefijo & Space(38) & "  RECIBI DE CONFORMIDAD. ", fuente, Brushes.Black, posX, posY)

        PrintLine(7, Space(38) & "  RECIBI DE CONFORMIDAD. ")

        ' numRecibo counts the receipts already placed on this page and picks the box slot for the
        ' next one.
        numRecibo += 1
        GoTo L53

L46:
2420:
        ' L46: compact receipts show only the last 8 characters of subsidioCalc beside the net
        ' amount.
        posY += altoLinea
        e.Graphics.DrawString(prefijo & "                              Sub p/ Empleo calculado =" & Strings.Right(subsidioCalc, 8) & "   NETO A PAGAR $" & netoTexto, fuente, Brushes.Black, posX, posY)

        linea1 = "------------------------- Subsidio P/ Empleo calculado =" & Strings.Right(subsidioCalc, 8) & "   NETO A PAGAR $" & netoTexto
        PrintLine(7, linea1)

        If (tipoFondo1 = 1 Or tipoFondo1 = 2) And Val(fondo1) > 0 Then
        Else
            GoTo L48
        End If
24201:
        ahorroHist1 = 0
        claveBusca = Strings.Left(regMaestro, 4)
        retorno = 2
        GoTo L49
L47:
2421:
        importe = ahorroHist1 * 2 + Val(fondo1) * 2
        digitos = 11
        NUMEROS(textoImporte, importe, digitos)
        ahorroAcum1 = textoImporte
L48:
2422:
        If (tipoFondo2 = 1 Or tipoFondo2 = 2) And Val(fondo2) > 0 Then
        Else
            GoTo L51
        End If
24202:
        ahorroHist2 = 0
        claveBusca = Strings.Left(regMaestro, 4)
        retorno = 3
' L49 is the shared entry into the history search, reached from all four savings paths.
L49:
        GoTo L57
L50:
2423:
        importe = ahorroHist2 * 2 + Val(fondo2) * 2
        digitos = 11
        NUMEROS(textoImporte, importe, digitos)
        ahorroAcum2 = textoImporte
L51:
2430:
        ' L51: when both funds are in use, the first fund's balance takes the line.
        If (tipoFondo1 = 1 Or tipoFondo1 = 2) And Val(fondo1) > 0 Then
        Else
            If (tipoFondo2 = 1 Or tipoFondo2 = 2) And Val(fondo2) > 0 Then GoTo L52

            If Val(valeElectron) > 0 Then
                posY += altoLinea
                e.Graphics.DrawString(prefijo & "VALE ELECTRON." & valeElectron & Space(37) & "                  ", fuente, Brushes.Black, posX, posY)
            Else
                posY += altoLinea
                e.Graphics.DrawString(prefijo & "                         " & Space(37) & "                  ", fuente, Brushes.Black, posX, posY)
            End If

            linea1 = "  RECIBI DE CONFORMIDAD. " & Space(37) & "                   ==========="

            PrintLine(7, linea1)

            numRecibo += 1

            GoTo L53
        End If
24301:
        If Val(valeElectron) > 0 Then
            posY += altoLinea
            e.Graphics.DrawString(prefijo & "VALE ELECTRON." & valeElectron & " Ahorro Patron " & fondo1 & " Ahorro Acumulado " & ahorroAcum1, fuente, Brushes.Black, posX, posY)
        Else
            posY += altoLinea
            e.Graphics.DrawString(prefijo & "                          Ahorro Patron " & fondo1 & " Ahorro Acumulado " & ahorroAcum1, fuente, Brushes.Black, posX, posY)
        End If

        linea1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & fondo1 & " Ahorro Acumulado " & ahorroAcum1 & "==========="

        PrintLine(7, linea1)

        numRecibo += 1

        GoTo L53

L52:
24302:
        If Val(valeElectron) > 0 Then
            posY += altoLinea
            e.Graphics.DrawString(prefijo & "VALE ELECTRON." & valeElectron & " Ahorro Patron " & fondo2 & " Ahorro Acumulado " & ahorroAcum2, fuente, Brushes.Black, posX, posY)
        Else
            posY += altoLinea
            e.Graphics.DrawString(prefijo & "                          Ahorro Patron " & fondo2 & " Ahorro Acumulado " & ahorroAcum2, fuente, Brushes.Black, posX, posY)
        End If

        linea1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & fondo2 & " Ahorro Acumulado " & ahorroAcum2 & "==========="

        PrintLine(7, linea1)

        numRecibo += 1

L53:
2431:
        ' L53: compact receipts print a gap of Rengdel71 blank lines after the first and second
        ' receipts but not after the third. Long receipts print it only while lineasPagina is
        ' below 27, which is after the first receipt of a page.
        If (Val(tipoRecibo) = 0 Or Val(tipoRecibo) = 2) And numRecibo = 3 Then
            numRecibo = 0
        Else
2433:
            If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            Else
                GoTo L54
            End If
2435:
            If lineasPagina >= 27 Then GoTo L55
L54:
2440:
            For renglon = 1 To Rengdel71
                posY += altoLinea
                e.Graphics.DrawString(prefijo & New String(" "c, 92), fuente, Brushes.Black, posX, posY)
            Next renglon
            linea1 = New String(" "c, 92)
            For renglon = 1 To Rengdel71
                PrintLine(7, linea1)
            Next renglon
        End If
L55:
2450:
        ' L55 clears the lists and counters before L27 moves on to the next record.
        For indice = 1 To 24
            PREPT1(indice) = ""
            PREPT2(indice) = ""
        Next indice
2460:
        numDeduc = 1

        numPercep = 1
2470:
        GoTo L27

L56:
3000:
        ' L56: end of file goes straight to cleanup.
        GoTo L63

L57:
6700:
        ' L57 runs a halving search of the NOM history for claveBusca and assumes the file is in
        ' order of its 4-character key. posFrac starts at the record count and moves by a step
        ' that halves on each pass, with posReg as its integer part; with 8 records the steps are
        ' 4, 2, 1, 0.5 and so on, and the loop stops on an equal key or once the step falls below
        ' 0.01.
        posReg = LOF(6) / 600

        posFrac = LOF(6) / 600

        parteEntera = Int(posFrac)

        ' marca is also the main loop's flag. It is overwritten here, but the record loop sets it
        ' to 1 again before it is next tested.
        marca = posFrac - parteEntera + 1
6710:
        pasoReg = posReg

        pasoFrac = posFrac
6711:
        ' An empty history file leaves both history sums at 0.
        If LOF(6) / 600 = 0 Then GoTo L59

        Do
6720:
            If posReg < 1 Then posReg = 1
6730:
            If posReg > LOF(6) / 600 Then posReg = LOF(6) / 600
6740:
            FileGet(6, regHistorico, posReg, True)
6750:
            If pasoFrac < 0.01 Then GoTo L59
6770:
            pasoReg = pasoReg / 2

            pasoFrac = pasoFrac / 2
6780:
            claveHist = Mid(regHistorico, 1, 4)

            If claveHist = claveBusca Then Exit Do
6781:
            If claveHist > claveBusca Then
                posReg = posReg - pasoReg

                posFrac = posFrac - pasoFrac

                posReg = Int(posFrac)

                parteEntera = Int(posFrac)

                marca = posFrac - parteEntera + 1
            Else
6782:
                If claveHist < claveBusca Then
                Else
                    Exit Do
                End If

                posReg = posReg + pasoReg

                posFrac = posFrac + pasoFrac

                posReg = Int(posFrac)

                parteEntera = Int(posFrac)

                marca = posFrac - parteEntera + 1
            End If
        Loop

        ' Walks back from the hit to the last record before this key, or to record 1, so that
        ' every record of the employee is visited going forward.
        Do
6785:
            If posReg <= 0 Then
                posReg = 1
                Exit Do
            End If

            If posReg > LOF(6) / 600 Then GoTo L59

            FileGet(6, regHistorico, posReg, True)
            regCopia = regHistorico
            claveHist = Mid(regCopia, 1, 4)

            If claveHist < claveBusca Then Exit Do

            posReg = posReg - 1
        Loop

        ' Sums the fondo fields at positions 417 and 337 of each record with this key whose date
        ' falls from fechaDesde up to, but not including, the period end. The walk stops at the
        ' first larger key or at the end of the file.
        Do
6786:
            If posReg > LOF(6) / 600 Then Exit Do
6787:
            FileGet(6, regHistorico, posReg, True)

            regCopia = regHistorico
6789:
            claveHist = Mid(regCopia, 1, 4)
6791:
            If claveHist > claveBusca Then
                Exit Do
            End If
6792:
            If claveHist = claveBusca Then
            Else
                GoTo L58
            End If
6793:
            ' A fechaAcum above 1 replaces the hire date as the start of the accumulation window.
            If Val(fechaAcum) > 1 Then
                fechaDesde = fechaAcum
            End If

            fechaRegTxt = Mid(regCopia, 12, 6)
            ' Dates become YYYYMMDD for string comparison, with years 00 to 25 read as 20xx and
            ' the rest as 19xx: 150324 becomes 240315 and then 20240315.
            fechaRegOrd = Mid(fechaRegTxt, 5, 2) & Mid(fechaRegTxt, 3, 2) & Mid(fechaRegTxt, 1, 2)
            If Mid(fechaRegOrd, 1, 2) >= "00" And Mid(fechaRegOrd, 1, 2) <= "25" Then
                sigloReg = "20"
            Else
                sigloReg = "19"
            End If
            fechaRegOrd = sigloReg & fechaRegOrd

            fechaDesdeOrd = Mid(fechaDesde, 5, 2) & Mid(fechaDesde, 3, 2) & Mid(fechaDesde, 1, 2)
            If Mid(fechaDesdeOrd, 1, 2) >= "00" And Mid(fechaDesdeOrd, 1, 2) <= "25" Then
                sigloDesde = "20"
            Else
                sigloDesde = "19"
            End If
            fechaDesdeOrd = sigloDesde & fechaDesdeOrd

            fechaHastaOrd = Mid(fechaHasta, 5, 2) & Mid(fechaHasta, 3, 2) & Mid(fechaHasta, 1, 2)
            If Mid(fechaHastaOrd, 1, 2) >= "00" And Mid(fechaHastaOrd, 1, 2) <= "25" Then
                sigloHasta = "20"
            Else
                sigloHasta = "19"
            End If
            fechaHastaOrd = sigloHasta & fechaHastaOrd

            If fechaRegOrd >= fechaDesdeOrd And fechaRegOrd < fechaHastaOrd Then
                ahorroHist1 += Val(Mid(regCopia, 417, 8))
                ahorroHist2 += Val(Mid(regCopia, 337, 8))
            End If
L58:
6794:
            posReg += 1
        Loop

L59:
6795:
        ' Returns to the label that retorno names.
        If retorno = 1 Then GoTo L42

        If retorno = 2 Then GoTo L47

        If retorno = 3 Then GoTo L50

        If retorno = 4 Then GoTo L44

L60:
25000:
25040:
        ' L60 reads the slashed fechaIni, so 15/03/24 gives day 15, month 3 and year 2024; every
        ' year divisible by 4 counts as a leap year.
        diaFecha = Val(Mid(fechaIni, 1, 2))

        mesFecha = Val(Mid(fechaIni, 4, 2))

        anioFecha = 2000 + Val(Strings.Right(fechaIni, 2))
25070:
        If anioFecha / 4 > Int(anioFecha / 4) Then
            bisiesto = 0
        Else
            bisiesto = 1
        End If
25080:
        ' From here on, only completed years and months are counted.
        anioFecha -= 1
25090:
25290:
        mesFecha -= 1
25300:
        ' diasMes is the number of days in the completed months, and a leap year adds one once
        ' February is complete.
        If mesFecha = 1 Then diasMes = 31
25310:
        If mesFecha = 2 Then diasMes = 59
25320:
        If mesFecha = 3 Then diasMes = 90
25330:
        If mesFecha = 4 Then diasMes = 120
25340:
        If mesFecha = 5 Then diasMes = 151
25350:
        If mesFecha = 6 Then diasMes = 181
25360:
        If mesFecha = 7 Then diasMes = 212
25370:
        If mesFecha = 8 Then diasMes = 243
25380:
        If mesFecha = 9 Then diasMes = 273
25390:
        If mesFecha = 10 Then diasMes = 304
25400:
        If mesFecha = 11 Then diasMes = 334
25410:
        If mesFecha = 12 Then diasMes = 365
25420:
        If mesFecha = 0 Then diasMes = 0
25430:
        If bisiesto = 1 And mesFecha > 1 Then diasMes += 1
25440:
        diasAnio = diasMes + diaFecha
25100:
        ' bisiestos is not truncated, so the serial is Int(365 x years + years / 4 - 1 +
        ' diasAnio). For 15/03/24, 2023 years and a diasAnio of 60 + 15 = 75 give Int(738395 +
        ' 505.75 - 1 + 75) = 738974, which L61 marks as VIERNES.
        bisiestos = anioFecha / 4

        normales = anioFecha - bisiestos
25110:
        fechaSerial = bisiestos * 366 + normales * 365 - 1
25120:
        fechaSerial = Int(fechaSerial + diasAnio)

        GoTo L8

L61:
21000:
        ' L61 walks diasContar days from diaActual. The serial modulo 7 gives the weekday, with 0
        ' for DOMINGO, and each day also sets estado to a weekday code, from 8 for Sunday up to 68
        ' for Saturday.
        For indice = 1 To diasContar

            regCopia = Int(diaActual / 7)

            semanas7 = regCopia * 7

            diaSemana = Int(diaActual - semanas7)

            ' Only mode 2 counts Sundays, so that L9 can extend the span; mode 1 names them
            ' without moving the end date.
            If vacaDomingos = 2 Then
                If diaSemana = 0 Then
                    nombreDia = "DOMINGO"

                    estado = 8

                    domingos += 1
                End If
            End If

            If vacaDomingos = 1 Then
                If diaSemana = 0 Then
                    nombreDia = "DOMINGO"

                    estado = 8
                End If
            End If

            If diaSemana = 1 Then
                nombreDia = "LUNES"
                estado = 18
            End If

            If diaSemana = 2 Then
                nombreDia = "MARTES"
                estado = 28
            End If

            If diaSemana = 3 Then
                nombreDia = "MIERCOLES"
                estado = 38
            End If

            If diaSemana = 4 Then
                nombreDia = "JUEVES"
                estado = 48
            End If

            If diaSemana = 5 Then
                nombreDia = "VIERNES"
                estado = 58
            End If

            If diaSemana = 6 Then
                nombreDia = "SABADO"
                estado = 68
            End If

            diaActual += 1

        Next indice

        saldo9 = 0

        ' paso sends the first walk back to L9 and the second to L11.
        If paso = 1 Then GoTo L9

        If paso = 2 Then GoTo L11

L62:
55:
        ' L62: the page is full. More pages follow when records remain past RC1; with a department
        ' filter, only if a later record matches both the department and the turno.
        If RC1 < LOF(1) / 600 Then
            e.HasMorePages = True
            If deptoFiltro <> "" And deptoFiltro <> "00" Then
                e.HasMorePages = False
                For recSig As Double = RC1 + 1 To LOF(1) / 600
                    FileGet(1, regNomina, recSig, True)
                    If Mid(regNomina, 191, 2) = deptoFiltro And Mid(regNomina, 489, 2) = turnoFiltro Then
                        e.HasMorePages = True
                        Exit For
                    End If
                Next recSig
            End If
        Else
            e.HasMorePages = False
        End If

L63:
6000:
6010:
        ' Channels 1 to 6 are closed, and the logo and fonts are disposed, on every page; channel
        ' 7 is left open.
        FileClose(1)

        FileClose(2)

        FileClose(3)

        FileClose(4)

        FileClose(5)

        FileClose(6)

        CType(logo, Image).Dispose()
        fuente.Dispose()
        fuenteSub.Dispose()
        fuenteNeto.Dispose()

        ProgressBar1.Visible = False

    End Sub
End Class
