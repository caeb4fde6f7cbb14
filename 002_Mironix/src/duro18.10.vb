' Prints payroll receipts one page at a time from fixed-width random-access files. Each PrintPage
' call finds the next movement record that passes either the key filter or the
' department-and-period filter, joins it with the matching master and department records, and
' draws two copies of the receipt with blank rows between them. Layout, font and caption settings
' are read from small text files at the start of every call. Control moves between labels with
' GoTo, and the modo variable decides where each shared block continues. The field RC holds the
' current movement record between calls, and HayOtroMovimiento reads ahead from it to set
' HasMorePages.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes PrintPage event arguments. All settings are read again on every call, so changes to
    ''' the text files apply from the next page on. Apart from RC, every variable is local and
    ''' starts fresh on each page.
    ''' </summary>
    Private Sub imprimir6(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim claveSel, claveFiltro, nombreLetra, margen, depto, periodo, numCia, incluyeDesp, tipoRecibo As String
        Dim faltas1 As Object
        Dim percep1, percep2, percep3, percep4, percep5, percep6 As String
        Dim deduc1, deduc2, deduc3, deduc4, deduc5, deduc6, deduc7 As String
        Dim regCia, regMaestro, regMov, regDepto, regPercep, regDeduc As String
        Dim datosCia, datosDom, ciaNombre, ciaCampo2, ciaCampo3, ciaCampo4, ciaCampo5, ciaCampo6, ciaNombreCorto, ciaDomicilio, ciaCampo9, ciaCampo10 As String
        Dim archMaestro, relleno, mascara, deptoEmp, nombreDepto, deptoImpreso As String
        Dim fechaIni, fechaFin, fechaIniTxt, fechaFinTxt, fechaDel, fechaAl As String
        Dim claveEmp, nombreEmp, diasTrab, horasExtraTxt, rfcEmp, imssEmp, datoEmp1, curpEmp, datoEmp2, nombreTmp As String
        Dim campoMov1, campoMov2, campoMov3, horasDobles, horasTriples, periodoMov, subsidioCalc, ceros, faltasImp, faltasDesc As String
        Dim impPercep1, impPercep2, impPercep3, impPercep4, impPercep5, impPercep6 As String
        Dim impDeduc1, impDeduc2, impDeduc3, impDeduc4, impDeduc5, impDeduc6, impDeduc7 As String
        Dim aguinaldo, vacacionesTotal, primaDominical, primaVacacional, fonacot, ptu, totalExtras, rcv, subsidioEmpleo As String
        Dim isrFavorAnual, isrAjusteSubsidio, subsidioError, isrPagarAnual, ajusteSubsidio, ajusteSubPagado As String
        Dim impFondo1, impFondo2, sueldoBase, imss, septimoDia, septimoVac, isrNeto, infonavit As String
        Dim salarioDia, salarioInteg, salarioBase, indem90, indem20, primaAntig, extrasDobles, extrasTriples As String
        Dim textoNum, sueldoTxt, vacaciones, subsidioPagado, isrRetenido, leyendaFondo1, leyendaFondo2 As String
        Dim textoPercep, textoDeduc, totPercepTxt, totDeducTxt, netoTxt As String
        Dim indiceSel, lineasRelleno, lineasSeparacion, linea1, linea2, linea3, linea4, linea5, lineasFinal, lineasPie, linea8, linea9, margenIzq, negrita As Double
        Dim valorFuente1, valorFuente2, valorFuente3, valorFuente4, valorFuente5, valorFuente6, valorFuente7, valorFuente8, faltas As Double
        Dim regMaestroNum, numPercep, numDeduc, banderaInicio, contadorAux, contLineas, regDeptoNum, modo, registroLeido As Double
        Dim pendiente, releerMaestro, hayRegistros, numRecibo, contSep, auxiliar, diasVac, valor, contador, largo As Double
        Dim horasJornada, minJornada, jornada, posChar, sumaPercep, neto, limite, renglonVacio As Double
        Dim tamLetra1, tamLetra2, margenIzquierdo, posY, posX, altoLinea, altoLinea2 As Single
        Dim fuenteTexto, fuenteTitulo As System.Drawing.Font

        ' The last four characters of the selected list entry become the employee key filter. With
        ' nothing selected, indiceSel is -1 and the filter is empty.
        With List1
            indiceSel = .SelectedIndex
            If .SelectedIndex > -1 Then indiceSel = .SelectedIndex : claveSel = Microsoft.VisualBasic.Right(List1.Items(indiceSel), 4)
        End With
        If indiceSel < 0 Then claveSel = ""
        claveFiltro = claveSel
        ' This font face name is used for both fonts.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, nombreLetra)
        FileClose(1)
        ' The title size is read before the body size. Next come the blank rows that pad each copy
        ' and the blank rows that separate the two copies.
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        Input(1, tamLetra2)
        Input(1, tamLetra1)
        Input(1, lineasRelleno)
        Input(1, lineasSeparacion)
        FileClose(1)
        ' lineasFinal and lineasPie set blank-row counts in the padding and the footer, margenIzq
        ' sets the left indent and negrita sets the font weight.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, linea1)
        Input(1, linea2)
        Input(1, linea3)
        Input(1, linea4)
        Input(1, linea5)
        Input(1, lineasFinal)
        Input(1, lineasPie)
        Input(1, linea8)
        Input(1, linea9)
        Input(1, margenIzq)
        ' The margin is a run of spaces put in front of every drawn line, and all column alignment
        ' below relies on counted spaces.
        margen = Space(margenIzq)
        Input(1, negrita)
        FileClose(1)
        margenIzquierdo = e.MarginBounds.Left
        ' Any nonzero negrita makes both fonts bold.
        If negrita = 0 Then
            fuenteTexto = New System.Drawing.Font(nombreLetra, tamLetra1, FontStyle.Regular)
            fuenteTitulo = New System.Drawing.Font(nombreLetra, tamLetra2, FontStyle.Regular)
        Else
            fuenteTexto = New System.Drawing.Font(nombreLetra, tamLetra1, FontStyle.Bold)
            fuenteTitulo = New System.Drawing.Font(nombreLetra, tamLetra2, FontStyle.Bold)
        End If
        ' Drawing starts 30 units above one line height, with posX 100 units left of the page
        ' margin. After that, posY grows by one line height for each row.
        posY = fuenteTexto.GetHeight(e.Graphics) - 30
        altoLinea = fuenteTexto.GetHeight(e.Graphics)
        altoLinea2 = fuenteTitulo.GetHeight(e.Graphics)
        posX = e.MarginBounds.Left - 100

        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, valorFuente1)
        Input(1, valorFuente2)
        Input(1, valorFuente3)
        Input(1, valorFuente4)
        Input(1, valorFuente5)
        Input(1, valorFuente6)
        Input(1, valorFuente7)
        Input(1, valorFuente8)
        FileClose(1)
        ' Each buffer length matches its file's record length, so FileGet with the fixed-length
        ' flag reads exactly one record.
        regCia = New String(" ", 325)
        regMaestro = New String(" ", 600)
        regMov = New String(" ", 600)
        regDepto = New String(" ", 150)
        regPercep = New String(" ", 140)
        regDeduc = New String(" ", 140)
        ' Department, period and company number are read from the current directory, while the
        ' other settings come from the folder in La400.Text.
        FileOpen(1, CurDir() + "\" + "RECORD2.TXT", OpenMode.Input)
        Input(1, depto)
        FileClose(1)
        FileOpen(1, CurDir() + "\" + "RECORD3.TXT", OpenMode.Input)
        Input(1, periodo)
        FileClose(1)
        ' The period is padded or cut to exactly two characters so it can be compared with the
        ' two-character field at offset 489; "3" becomes "3 ".
        periodo = Microsoft.VisualBasic.Left(periodo + "  ", 2)
        FileOpen(1, CurDir() + "\" + "MCIA.TXT", OpenMode.Input)
        Input(1, numCia)
        FileClose(1)
        ' INCDESP decides whether impPercep5 is paid ("S"), and FALTAS and FALTAS1 choose the
        ' captions of the two fund deductions.
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, incluyeDesp)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, faltas)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, faltas1)
        FileClose(1)

        ' Record 1 holds six perception captions, each 19 characters long in a 20-character slot,
        ' which are placed before the amounts on receipt rows.
        FileOpen(1, La400.Text + "PERCEB" + numCia + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, regPercep, 1, True)
        FileClose()
        percep1 = Mid(regPercep, 1, 19)
        percep2 = Mid(regPercep, 21, 19)
        percep3 = Mid(regPercep, 41, 19)
        percep4 = Mid(regPercep, 61, 19)
        percep5 = Mid(regPercep, 81, 19)
        percep6 = Mid(regPercep, 101, 19)
        FileClose(1)
        ' Uses the same layout with seven deduction captions, the seventh starting at 121.
        FileOpen(1, La400.Text + "DEDUCB" + numCia + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, regDeduc, 1, True)
        FileClose()
        deduc1 = Mid(regDeduc, 1, 19)
        deduc2 = Mid(regDeduc, 21, 19)
        deduc3 = Mid(regDeduc, 41, 19)
        deduc4 = Mid(regDeduc, 61, 19)
        deduc5 = Mid(regDeduc, 81, 19)
        deduc6 = Mid(regDeduc, 101, 19)
        deduc7 = Mid(regDeduc, 121, 19)
        FileClose(1)

        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, tipoRecibo)
        FileClose(1)
        ' A department filter applies only when no key is selected; "5" becomes "05". When a key
        ' is selected, depto is cleared so that the key filter alone decides.
        If claveFiltro = "" Then
            depto = Microsoft.VisualBasic.Right("00" + depto, 2)
        Else
            depto = ""
        End If
        ' Rows are stored from index 1, and numPercep and numDeduc point one past the last row
        ' filled. Printing stops at row 24.
        Dim lineasPercep(50) As String
        Dim lineasDeduc(100) As String
        ' The company record is split into its first 255 and last 70 characters. ciaDomicilio
        ' joins the tail of the first part to the head of the second.
        FileOpen(1, La400.Text + "CIA" + numCia + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, regCia, 1, True)
        datosCia = Microsoft.VisualBasic.Left(regCia, 255)
        datosDom = Microsoft.VisualBasic.Right(regCia, 70)
        FileClose(1)
        ' ciaNombre goes into the signed receipt text. ciaNombre, ciaCampo2 and ciaCampo3 go into
        ' the footer of the other receipt types.
        ciaNombre = Mid(regCia, 1, 45)
        ciaCampo2 = Mid(regCia, 58, 15)
        ciaCampo3 = Mid(regCia, 85, 15)
        ciaCampo4 = Mid(regCia, 114, 15)
        FileClose(1)
        ciaCampo5 = Mid(regCia, 86, 14)
        ciaCampo6 = Mid(regCia, 307, 18)
        ciaNombreCorto = Microsoft.VisualBasic.Left(datosCia, 45)
        ciaDomicilio = Microsoft.VisualBasic.Right(datosCia, 30) + Mid(datosDom, 1, 5)
        ciaCampo9 = Mid(datosCia, 58, 15)
        ciaCampo10 = Mid(datosDom, 17, 14)
        archMaestro = "MSTNOM" + numCia + ".TXT"
        ' File 2 is the employee master, file 1 the payroll movements and file 3 the departments,
        ' all read by record number. These numbers are used throughout this method and by
        ' HayOtroMovimiento.
        FileOpen(2, La400.Text + archMaestro, OpenMode.Random, , , 600)
        regMaestroNum = 1
        numDeduc = 1
        numPercep = 1
        relleno = Space(3)
        FileOpen(1, La400.Text + "MOVNOM" + numCia + ".TXT", OpenMode.Random, , , 600)
        ' RC is kept outside this method, so each page resumes one record after the one printed on
        ' the previous page.
        RC = RC + 1
        banderaInicio = 0
        contadorAux = 1
        contLineas = 1
        ProgressBar1.Minimum = 0
        ' LOF/600 is the movement record count; a 60000-byte file gives 100 records. The bar's
        ' value follows RC as records are skipped.
        ProgressBar1.Maximum = (LOF(1) / 600)
        ProgressBar1.Visible = True
        mascara = "####,###.##"
        FileOpen(3, La400.Text + "MSTDEP" + numCia + ".TXT", OpenMode.Random, , , 150)
        ' Processing starts at leeMovimiento, and the labels above it run only when jumped to.
        GoTo leeMovimiento
' Looks up the department name for the current movement and then goes to buscaDepto, which always
' ends at encabezado.
leeDepto:
        deptoEmp = Mid(regMov, 191, 2)
        regDeptoNum = 1
        nombreDepto = ""
        GoTo buscaDepto
encabezado:
        deptoImpreso = nombreDepto
        ' Each date is split into two-character groups, so "123456" prints as "12/34/56".
        fechaIniTxt = Microsoft.VisualBasic.Left(fechaIni, 2) + "/" + Mid(fechaIni, 3, 2) + "/" + Microsoft.VisualBasic.Right(fechaIni, 2)
        fechaFinTxt = Microsoft.VisualBasic.Left(fechaFin, 2) + "/" + Mid(fechaFin, 3, 2) + "/" + Microsoft.VisualBasic.Right(fechaFin, 2)
        e.Graphics.DrawString(margen + " ", fuenteTitulo, Brushes.Black, posX, posY)
        posY = posY + altoLinea2
        e.Graphics.DrawString(margen + Space(5) + deptoEmp + Space(7) + claveEmp + Space(8) + nombreEmp + " DIAS " + diasTrab + " EXTRAS " + Microsoft.VisualBasic.Right(horasExtraTxt, 5), fuenteTexto, Brushes.Black, posX, posY)
        posY = posY + altoLinea
        e.Graphics.DrawString(margen, fuenteTexto, Brushes.Black, posX, posY)
        posY = posY + altoLinea
        e.Graphics.DrawString(margen + Space(4) + fechaIniTxt + " AL " + fechaFinTxt + Space(6) + rfcEmp + Space(10) + imssEmp, fuenteTexto, Brushes.Black, posX, posY)
        posY = posY + altoLinea
        e.Graphics.DrawString(margen + " ", fuenteTexto, Brushes.Black, posX, posY)
        ' modo decides where the header continues: 1 leads to the second copy's concept rows, and
        ' 2 leads to the first copy through datosMaestro.
        If modo = 1 Then GoTo modo2
        If modo = 2 Then GoTo datosMaestro
leeMovimiento:
        ' Past the last record, modo 1 sends control through cuentaLineas to verificaDepto, which
        ' ends the page.
        If RC > (LOF(1) / 600) Then
            modo = 1
            GoTo cuentaLineas
        End If
        FileGet(1, regMov, RC, True)
        registroLeido = 1
        ' With a real department, both the department at offset 191 and the period at offset 489
        ' must match. With depto empty or "00", an empty key accepts every record; otherwise the
        ' first four characters must equal the key.
        If depto = "" Or depto = "00" Then
        Else
            If Mid(regMov, 191, 2) = depto And Mid(regMov, 489, 2) = periodo Then GoTo revisaPendiente
            GoTo siguienteMov
        End If
        If claveFiltro = "" Then GoTo revisaPendiente
revisaClave:
        If Microsoft.VisualBasic.Left(regMov, 4) = claveFiltro Then
        Else
            GoTo siguienteMov
        End If
revisaPendiente:
        ' pendiente stays 0 in this method, so an accepted record goes straight to tomaDatos.
        If pendiente = 0 Then
        Else
            releerMaestro = 1
            modo = 2
            GoTo cuentaLineas
        End If
tomaDatos:
        ' Slices the movement record into amounts. Fields prefixed with relleno are 8 characters
        ' long and widened to 11 so they line up with the 11-character amounts.
        hayRegistros = 1
        campoMov1 = Mid(regMov, 197, 8)
        campoMov2 = Mid(regMov, 205, 8)
        claveEmp = Mid(regMov, 1, 4)
        diasTrab = Mid(regMov, 18, 8)
        horasDobles = Mid(regMov, 26, 8)
        horasTriples = Mid(regMov, 481, 8)
        impPercep3 = Mid(regMov, 36, 11)
        vacacionesTotal = Mid(regMov, 48, 11)
        aguinaldo = Mid(regMov, 60, 11)
        periodoMov = Mid(regMov, 489, 2)
        subsidioCalc = relleno + Mid(regMov, 491, 8)
        primaDominical = Mid(regMov, 72, 11)
        impDeduc1 = Mid(regMov, 156, 11)
        fonacot = Mid(regMov, 108, 11)
        impPercep5 = Mid(regMov, 84, 11)
        primaVacacional = Mid(regMov, 96, 11)
        isrFavorAnual = relleno + Mid(regMov, 501, 8)
        isrAjusteSubsidio = relleno + Mid(regMov, 509, 8)
        subsidioError = relleno + Mid(regMov, 517, 8)
        isrPagarAnual = relleno + Mid(regMov, 525, 8)
        ajusteSubsidio = relleno + Mid(regMov, 533, 8)
        ajusteSubPagado = relleno + Mid(regMov, 541, 8)
        impPercep1 = Mid(regMov, 222, 11)
        impPercep2 = Mid(regMov, 234, 11)
        impPercep4 = Mid(regMov, 246, 11)
        impPercep6 = Mid(regMov, 438, 11)
        ptu = Mid(regMov, 258, 11)
        campoMov3 = Mid(regMov, 270, 11)
        impDeduc2 = relleno + Mid(regMov, 281, 8)
        ceros = relleno + "     .00"
        totalExtras = Mid(regMov, 180, 11)
        impDeduc3 = relleno + Mid(regMov, 289, 8)
        impDeduc7 = relleno + Mid(regMov, 345, 8)
        impDeduc4 = relleno + Mid(regMov, 353, 8)
        rcv = relleno + Mid(regMov, 361, 8)
        impDeduc6 = relleno + Mid(regMov, 449, 8)
        faltasImp = Mid(regMov, 84, 11)
        subsidioEmpleo = Mid(regMov, 270, 11)
        ' Unless INCDESP is "S", the amount at offset 84 is zeroed in both impPercep5 and
        ' faltasImp, so it shows in neither the rows nor the totals; faltasDesc keeps the original
        ' value.
        If incluyeDesp = "S" Then
        Else
            impPercep5 = "       0.00"
            faltasImp = "       0.00"
            faltasDesc = Mid(regMov, 84, 11)
        End If
        impFondo1 = relleno + Mid(regMov, 417, 8)
        impFondo2 = relleno + Mid(regMov, 337, 8)
        sueldoBase = Mid(regMov, 120, 11)
        imss = Mid(regMov, 144, 11)
        impDeduc5 = relleno + Mid(regMov, 409, 8)
        septimoDia = relleno + Mid(regMov, 457, 8)
        septimoVac = relleno + Mid(regMov, 465, 8)
        isrNeto = Mid(regMov, 131, 12)
        infonavit = Mid(regMov, 168, 11)
        deptoEmp = Mid(regMov, 191, 2)
        salarioDia = Mid(regMov, 297, 8)
        salarioInteg = Mid(regMov, 305, 8)
        salarioBase = Mid(regMov, 213, 8)
        ' Vacation pay divided by the base wage gives vacation days, which are added to days
        ' worked: 1200 / 400 = 3, so 7 days worked prints as 10. If either value is zero, no days
        ' are added.
        If Val(vacacionesTotal) > 0 And Val(salarioBase) > 0 Then
            diasVac = Val(vacacionesTotal) / Val(salarioBase)
        Else
            diasVac = 0
        End If
        valor = Val(diasTrab) + diasVac
        contador = 8
        NUMEROS2(textoNum, valor, contador)
        diasTrab = textoNum
        ' Period start and end are the six characters at offsets 6 and 12.
        fechaIni = Mid(regMov, 6, 6)
        fechaFin = Mid(regMov, 12, 6)
        fechaDel = fechaIni
        fechaAl = fechaFin
        indem90 = Mid(regMov, 374, 11)
        indem20 = Mid(regMov, 386, 11)
        primaAntig = Mid(regMov, 398, 11)
        ' The master data is fetched before anything is drawn for this record.
        If pendiente = 0 Or releerMaestro = 1 Then GoTo buscaMaestro
calculaRecibo:
        ' modo 1 makes the first copy's footer continue to separacion.
        auxiliar = 0
        modo = 1
        GoTo armaConceptos
separacion:
        ' Draws blank rows between the copies, then sets modo 1 so the repeated header goes to
        ' modo2, which sets modo 2 for the second copy.
        numRecibo = 1
        For contSep = 1 To lineasSeparacion
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + " ", fuenteTexto, Brushes.Black, posX, posY)
        Next contSep
        modo = 1
        GoTo leeDepto
modo2:
        modo = 2
        GoTo armaConceptos
siguienteMov:
        ' A rejected record advances both the progress bar and RC.
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo leeMovimiento
buscaMaestro:
        ' The master file is scanned linearly from record 1 on every page. If the end is reached
        ' with no match, the name, RFC and the other master fields keep the values of the last
        ' master record read, and printing goes on.
        If regMaestroNum > (LOF(2) / 600) Then
            releerMaestro = 0
            modo = 2
            GoTo leeDepto
        End If
        FileGet(2, regMaestro, regMaestroNum, True)
        ' The name is two slices joined, with every "$" turned into a space.
        nombreTmp = Mid(regMaestro, 6, 22) + Mid(regMaestro, 127, 15)
        For posChar = 1 To Len(nombreTmp)
            If Mid(nombreTmp, posChar, 1) = "$" Then Mid(nombreTmp, posChar, 1) = " "
        Next
        nombreEmp = nombreTmp
        ' The RFC is ten characters at offset 28 plus three at offset 124.
        rfcEmp = Mid(regMaestro, 28, 10) + Mid(regMaestro, 124, 3)
        imssEmp = Mid(regMaestro, 38, 11)
        datoEmp1 = Mid(regMaestro, 50, 11)
        curpEmp = Mid(regMaestro, 93, 18)
        ' The workday is built from the hours and minutes fields: 7 and 30 give 7.5, and anything
        ' over 8 is capped at 8.
        horasJornada = Val(Mid(regMaestro, 157, 2))
        minJornada = Val(Mid(regMaestro, 159, 2))
        jornada = horasJornada + minJornada / 60
        If jornada > 8 Then jornada = 8
        ' With triple hours present, double-hour pay is hours × (daily wage / workday) × 2, and
        ' triples are whatever is left of totalExtras. Example: daily 400, workday 8, 3 double
        ' hours gives 3 × 50 × 2 = 300. With totalExtras 500, that leaves 200 for triples. Without
        ' triple hours or a workday, all of totalExtras counts as double.
        If Val(horasTriples) > 0 And jornada > 0 Then
            valor = Val(horasDobles) * (Val(salarioDia) / jornada) * 2
            contador = 11
            NUMEROS(textoNum, valor, contador)
            extrasDobles = textoNum
        Else
            valor = Val(totalExtras)
            contador = 11
            NUMEROS(textoNum, valor, contador)
            extrasDobles = textoNum
        End If

        ' Whatever is not counted as double becomes triple, so in the Else case the triple amount
        ' is zero.
        valor = (Val(totalExtras) - Val(extrasDobles))
        contador = 11
        NUMEROS(textoNum, valor, contador)
        extrasTriples = textoNum
        ' Total extra hours, at width 8, appear in the header line.
        valor = Val(horasDobles) + Val(horasTriples)
        largo = 8
        NUMEROS(textoNum, valor, largo)
        horasExtraTxt = textoNum
        ' A record matches when the first four characters, the employee key, are the same in both
        ' records.
        If Microsoft.VisualBasic.Left(regMaestro, 4) = Microsoft.VisualBasic.Left(regMov, 4) Then
            modo = 2
            GoTo leeDepto
        End If
        GoTo siguienteMaestro
datosMaestro:
        ' Reached from the first copy's header through modo 2; clears releerMaestro and continues
        ' to calculaRecibo.
        datoEmp2 = Mid(regMaestro, 161, 20)
        releerMaestro = 0
        GoTo calculaRecibo
siguienteMaestro:
        regMaestroNum = regMaestroNum + 1
        GoTo buscaMaestro
cuentaLineas:
        ' Counts lines per receipt: 27 for types 1 and 3, 18 for the others, compared against 53.
        ' At end of file, modo 1 then leads to verificaDepto.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            contLineas = contLineas + 27
        Else
            contLineas = contLineas + 18
        End If

        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
        Else
            If contLineas > 53 Then
                contLineas = 1
                GoTo eligeModo
            End If
        End If
        ' Only types 1 and 3 can arrive at this test with more than 53, since the other types
        ' reset to 1 above.
        If contLineas > 53 Then GoTo revisaClave
eligeModo:
        ' modo 1 ends the page through verificaDepto, and modo 2 takes the data of the current
        ' record.
        If modo = 1 Then GoTo verificaDepto
        If modo = 2 Then GoTo tomaDatos
buscaDepto:
        While 1 = 1
            ' Scans department records from 1 and leaves the loop at encabezado on a match at
            ' offset 4, or as soon as the index is outside the file's range.
            If regDeptoNum > (LOF(3) / 150) Or regDeptoNum < 1 Then GoTo encabezado
            FileGet(3, regDepto, regDeptoNum, True)
            ' If no department record matches, nombreDepto stays empty.
            If Mid(regDepto, 4, 2) = deptoEmp Then nombreDepto = Mid(regDepto, 12, 40) Else GoTo siguienteDepto
            GoTo encabezado
siguienteDepto:
            regDeptoNum = regDeptoNum + 1
        End While

armaConceptos:
        ' Builds each row as a 19-character caption plus an 11-character amount, adding only
        ' amounts whose Val is positive, in the printed order. Sueldo is sueldoBase minus
        ' septimoDia, which gets its own row, so 1000 with a séptimo of 143 prints 857 and 143.
        valor = (Val(sueldoBase) - Val(septimoDia))
        largo = 11
        NUMEROS(textoNum, valor, largo)
        sueldoTxt = textoNum
        If Val(sueldoTxt) > 0 Then
            lineasPercep(numPercep) = "Sueldo             " + sueldoTxt
            numPercep = numPercep + 1
        End If
        If Val(septimoDia) > 0 Then
            lineasPercep(numPercep) = "Septimo Dia        " + septimoDia
            numPercep = numPercep + 1
        End If
        If Val(extrasDobles) > 0 Then
            lineasPercep(numPercep) = "Horas Extras Dobles" + extrasDobles
            numPercep = numPercep + 1
        End If
        If Val(extrasTriples) > 0 Then
            lineasPercep(numPercep) = "Horas Extras Triple" + extrasTriples
            numPercep = numPercep + 1
        End If
        If Val(impPercep1) > 0 Then
            lineasPercep(numPercep) = percep1 + impPercep1
            numPercep = numPercep + 1
        End If
        If Val(impPercep2) > 0 Then
            lineasPercep(numPercep) = percep2 + impPercep2
            numPercep = numPercep + 1
        End If
        If Val(impPercep3) > 0 Then
            lineasPercep(numPercep) = percep3 + impPercep3
            numPercep = numPercep + 1
        End If
        If Val(impPercep4) > 0 Then
            lineasPercep(numPercep) = percep4 + impPercep4
            numPercep = numPercep + 1
        End If
        If Val(impPercep6) > 0 Then
            lineasPercep(numPercep) = percep6 + impPercep6
            numPercep = numPercep + 1
        End If
        If Val(isrFavorAnual) > 0 Then
            lineasPercep(numPercep) = "ISR A FAVOR ANUAL  " + isrFavorAnual
            numPercep = numPercep + 1
        End If
        If Val(isrAjusteSubsidio) > 0 Then
            lineasPercep(numPercep) = "ISR AJUSTADO SUBSID" + isrAjusteSubsidio
            numPercep = numPercep + 1
        End If
        If Val(subsidioError) > 0 Then
            lineasPercep(numPercep) = "SUBSIDI PAG. ERROR " + subsidioError
            numPercep = numPercep + 1
        End If
        If Val(ptu) > 0 Then
            lineasPercep(numPercep) = "PTU                " + ptu
            numPercep = numPercep + 1
        End If
        If Val(aguinaldo) > 0 Then
            lineasPercep(numPercep) = "Aguinaldo          " + aguinaldo
            numPercep = numPercep + 1
        End If
        ' Vacation pay is split the same way between the Vacaciones row and the septimoVac row.
        valor = (Val(vacacionesTotal) - Val(septimoVac))
        largo = 11
        NUMEROS(textoNum, valor, largo)
        vacaciones = textoNum
        If Val(vacaciones) > 0 Then
            lineasPercep(numPercep) = "Vacaciones         " + vacaciones
            numPercep = numPercep + 1
        End If
        If Val(septimoVac) > 0 Then
            lineasPercep(numPercep) = "Septimo Dia Vac.   " + septimoVac
            numPercep = numPercep + 1
        End If
        If Val(primaVacacional) > 0 Then
            lineasPercep(numPercep) = "Prima Vacacional   " + primaVacacional
            numPercep = numPercep + 1
        End If
        If Val(primaDominical) > 0 Then
            lineasPercep(numPercep) = "Prima Dominical    " + primaDominical
            numPercep = numPercep + 1
        End If
        If Val(impPercep5) > 0 Then
            lineasPercep(numPercep) = percep5 + impPercep5
            numPercep = numPercep + 1
        End If
        If Val(subsidioEmpleo) > 0 Then
            lineasPercep(numPercep) = "Subsidio P/ Empleo " + subsidioEmpleo
            numPercep = numPercep + 1
        End If

        If Val(indem90) > 0 Then
            lineasPercep(numPercep) = "Indem 90 Dias      " + indem90
            numPercep = numPercep + 1
        End If
        If Val(indem20) > 0 Then
            lineasPercep(numPercep) = "Indem 20 Dias      " + indem20
            numPercep = numPercep + 1
        End If
        If Val(primaAntig) > 0 Then
            lineasPercep(numPercep) = "Prima Antiguedad   " + primaAntig
            numPercep = numPercep + 1
        End If
        ' A leading minus on isrNeto marks a subsidy: its last 11 characters, without the sign,
        ' become a perception, and ISR retained is set to zero. Otherwise those 11 characters are
        ' the ISR retained.
        If Microsoft.VisualBasic.Left(isrNeto, 1) = "-" Then
            subsidioPagado = Microsoft.VisualBasic.Right(isrNeto, 11)
            isrRetenido = "      0.0"
            lineasPercep(numPercep) = "Subsidio P/ Empleo " + subsidioPagado
            numPercep = numPercep + 1
        Else
            isrRetenido = Microsoft.VisualBasic.Right(isrNeto, 11)
            subsidioPagado = "        .00"
        End If
        ' ISR gets a deduction row only when it has no minus sign and is positive.
        If Microsoft.VisualBasic.Left(isrNeto, 1) = "-" Then
        Else
            If Val(Microsoft.VisualBasic.Right(isrNeto, 11)) > 0 Then
                lineasDeduc(numDeduc) = "ISR                " + Microsoft.VisualBasic.Right(isrNeto, 11)
                numDeduc = numDeduc + 1
            End If
        End If
        If Val(imss) > 0 Then
            lineasDeduc(numDeduc) = "IMSS               " + imss
            numDeduc = numDeduc + 1
        End If
        If Val(rcv) > 0 Then
            lineasDeduc(numDeduc) = "R.C.V.             " + rcv
            numDeduc = numDeduc + 1
        End If
        If Val(impDeduc6) > 0 Then
            lineasDeduc(numDeduc) = deduc6 + impDeduc6
            numDeduc = numDeduc + 1
        End If
        If Val(isrPagarAnual) > 0 Then
            lineasDeduc(numDeduc) = "ISR A PAGAR ANUAL  " + isrPagarAnual
            numDeduc = numDeduc + 1
        End If
        If Val(ajusteSubsidio) > 0 Then
            lineasDeduc(numDeduc) = "AJUSTE AL SUBSIDIO " + ajusteSubsidio
            numDeduc = numDeduc + 1
        End If
        If Val(ajusteSubPagado) > 0 Then
            lineasDeduc(numDeduc) = "AJUSTE EN SUB.PAGAD" + ajusteSubPagado
            numDeduc = numDeduc + 1
        End If
        If Val(infonavit) > 0 Then
            lineasDeduc(numDeduc) = "INFONAVIT          " + infonavit
            numDeduc = numDeduc + 1
        End If
        If Val(fonacot) > 0 Then
            lineasDeduc(numDeduc) = "FONACOT 1          " + fonacot
            numDeduc = numDeduc + 1
        End If
        If Val(impDeduc5) > 0 Then
            lineasDeduc(numDeduc) = deduc5 + impDeduc5
            numDeduc = numDeduc + 1
        End If
        If Val(impDeduc1) > 0 Then
            lineasDeduc(numDeduc) = deduc1 + impDeduc1
            numDeduc = numDeduc + 1
        End If
        If Val(impDeduc2) > 0 Then
            lineasDeduc(numDeduc) = deduc2 + impDeduc2
            numDeduc = numDeduc + 1
        End If
        If Val(impDeduc3) > 0 Then
            lineasDeduc(numDeduc) = deduc3 + impDeduc3
            numDeduc = numDeduc + 1
        End If
        ' A FALTAS value of 0 or 3 captions the first fund deduction "Pension Alimenticia", and
        ' any other value captions it "Fondo de Ahorro". FALTAS1 does the same for the second
        ' fund.
        If faltas = 0 Or faltas = 3 Then
            leyendaFondo1 = "Pension Alimenticia"
        Else
            leyendaFondo1 = "Fondo de Ahorro    "
        End If
        If Val(impFondo1) > 0 Then
            lineasDeduc(numDeduc) = leyendaFondo1 + impFondo1
            numDeduc = numDeduc + 1
        End If
        If faltas1 = 0 Or faltas1 = 3 Then
            leyendaFondo2 = "Pension Alimenticia"
        Else
            leyendaFondo2 = "Fondo de Ahorro    "
        End If
        If Val(impFondo2) > 0 Then
            lineasDeduc(numDeduc) = leyendaFondo2 + impFondo2
            numDeduc = numDeduc + 1
        End If
        If Val(impDeduc4) > 0 Then
            lineasDeduc(numDeduc) = deduc4 + impDeduc4
            numDeduc = numDeduc + 1
        End If
        If Val(impDeduc7) > 0 Then
            lineasDeduc(numDeduc) = deduc7 + impDeduc7
            numDeduc = numDeduc + 1
        End If
        ' Rows are printed by whichever column is longer, so the shorter column is filled with
        ' blanks; a tie goes to deduccionesMayor.
        If numPercep > numDeduc Then
        Else
            GoTo deduccionesMayor
        End If

        ' contador stops at numPercep, one past the last row, or after 24 rows. Its value carries
        ' into rellena as the first blank row.
        For contador = 1 To 24
            If contador = numPercep Then Exit For
            ' Each column is 5 spaces, the caption, 8 spaces and the amount, 43 characters in all,
            ' which is why an empty perception column is Space(43).
            textoPercep = Space(5) + Mid(lineasPercep(contador), 1, 19) + Space(8) + Mid(lineasPercep(contador), 20, 11)
            If contador < numDeduc Then
                textoDeduc = Space(11) + Mid(lineasDeduc(contador), 1, 19) + Space(8) + Mid(lineasDeduc(contador), 20, 11)
            Else
                textoDeduc = " "
            End If

            posY = posY + altoLinea
            e.Graphics.DrawString(margen + textoPercep + textoDeduc, fuenteTexto, Brushes.Black, posX, posY)
        Next contador
rellena:
        ' Pads each copy to a fixed height by drawing blank rows from contador through limit. With
        ' 6 perceptions, contador is 7, and lineasRelleno 20 gives a limit of 21, so 15 blank rows
        ' are drawn.
        If numRecibo = 2 Then
            limite = lineasFinal
        Else
            limite = lineasRelleno + 1
        End If

        For renglonVacio = contador To limite
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + " ", fuenteTexto, Brushes.Black, posX, posY)
        Next renglonVacio
        GoTo pie

deduccionesMayor:
        For contador = 1 To 24
            ' If the deductions fill all 24 rows, the loop ends without padding and continues into
            ' pie.
            If contador = numDeduc Then GoTo rellena
            If contador < numPercep Then
                textoPercep = Space(5) + Mid(lineasPercep(contador), 1, 19) + Space(8) + Mid(lineasPercep(contador), 20, 11)
            Else
                textoPercep = Space(43)
            End If

            posY = posY + altoLinea
            e.Graphics.DrawString(margen + textoPercep + Space(11) + Mid(lineasDeduc(contador), 1, 19) + Space(8) + Mid(lineasDeduc(contador), 20, 11), fuenteTexto, Brushes.Black, posX, posY)
        Next contador
pie:
        ' Types 1 and 3 add lineasPie blank rows before the signed receipt text.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            For contador = 1 To lineasPie
                posY = posY + altoLinea
                e.Graphics.DrawString(margen + " ", fuenteTexto, Brushes.Black, posX, posY)
            Next contador
        End If

        ' The totals use the unsplit totalExtras, vacacionesTotal and sueldoBase, so they equal
        ' the sum of the split rows.
        sumaPercep = Val(totalExtras) + Val(impPercep1) + Val(impPercep2) + Val(impPercep3) + Val(impPercep4) + Val(impPercep6) + Val(ptu) + Val(aguinaldo) + Val(vacacionesTotal) + Val(primaVacacional) + Val(primaDominical) + Val(isrFavorAnual) + Val(isrAjusteSubsidio) + Val(subsidioError) + Val(impPercep5) + Val(subsidioEmpleo) + Val(indem90) + Val(indem20) + Val(primaAntig)
        ' Net pay is total perceptions minus total deductions: sueldoBase 1000, extras 200, IMSS
        ' 50 and ISR 80 give 1200 - 130 = 1070. The printed totals below repeat these same sums,
        ' so a concept added to one sum must be added to the others.
        neto = Val(sueldoBase) + sumaPercep + Val(subsidioPagado) - (Val(imss) + Val(impDeduc1) + Val(impDeduc7) + Val(impDeduc4) + Val(rcv) + Val(impDeduc6) + Val(isrPagarAnual) + Val(ajusteSubsidio) + Val(ajusteSubPagado) + Val(impFondo1) + Val(impFondo2) + Val(impDeduc2) + Val(impDeduc3) + Val(infonavit) + Val(fonacot) + Val(impDeduc5) + Val(isrRetenido))
        valor = Val(sueldoBase) + sumaPercep + Val(subsidioPagado)
        largo = 11
        NUMEROS(textoNum, valor, largo)
        totPercepTxt = textoNum
        valor = Val(imss) + Val(isrRetenido) + Val(impDeduc1) + Val(impDeduc7) + Val(impDeduc4) + Val(rcv) + Val(impDeduc6) + Val(isrPagarAnual) + Val(ajusteSubsidio) + Val(ajusteSubPagado) + Val(impFondo1) + Val(impFondo2) + Val(impDeduc2) + Val(impDeduc3) + Val(infonavit) + Val(fonacot) + Val(impDeduc5)
        largo = 11
        NUMEROS(textoNum, valor, largo)
        totDeducTxt = textoNum
        valor = neto
        largo = 11
        NUMEROS(textoNum, valor, largo)
        netoTxt = textoNum

        ' Types 1 and 3 print net pay and a signature block, and numRecibo counts the copies
        ' printed.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + Space(62) + "NETO A PAGAR     $" + netoTxt, fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + Space(62) + "                  ===========", fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + "Recibi de " + Trim(ciaNombre) + ", como  pago de  Sueldos y Salarios,", fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + "Gratificaciones, Aguinaldos, correspondientes al periodo que se señala. No teniendo ninguna", fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + "reclamacion  posterior por los conceptos indicados.", fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + " ", fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + Space(38) + "-------------------------", fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + Space(38) + "  RECIBI DE CONFORMIDAD. ", fuenteTexto, Brushes.Black, posX, posY)
            numRecibo = numRecibo + 1
        Else
            ' The other types print the two totals, the calculated subsidy together with net pay,
            ' and a company line.
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + Space(5) + Space(21) + Space(6) + totPercepTxt + Space(38) + totDeducTxt, fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + Space(5) + "SUB.P/EMPLEO calculado       = " + subsidioCalc + Space(34) + netoTxt, fuenteTexto, Brushes.Black, posX, posY)
            posY = posY + altoLinea
            e.Graphics.DrawString(margen + Space(5) + ciaNombre + "     " + ciaCampo2 + "     " + ciaCampo3, fuenteTexto, Brushes.Black, posX, posY)
        End If
        ' Clears the rows and resets the counters so the second copy rebuilds from index 1 and
        ' does not append after the first copy.
        For contador = 1 To 24
            lineasPercep(contador) = ""
            lineasDeduc(contador) = ""
        Next contador
        numDeduc = 1
        numPercep = 1
        ' After the first copy (modo 1), control goes to separacion for the second copy; after the
        ' second copy (modo 2), the page ends.
        If modo = 1 Then GoTo separacion
        If modo = 2 Then GoTo finPagina
verificaDepto:
        ' Reached at end of file. If no record on this page passed the filter, the user is told
        ' the department has no data, all files are closed and duro18_LOAD1 is called. The page
        ' then ends through cierra.
        If hayRegistros = 0 Then
            MsgBox("El Departamento " + depto + " no se ha capturado")
            FileClose()
            Call duro18_LOAD1(Me, New System.EventArgs())
        End If
        GoTo cierra
finPagina:
        ' More pages are requested only while a record the filter accepts remains after the current one. Reaching end
        ' of file goes through verificaDepto instead, where HasMorePages is left unset.
        If RC < (LOF(1) / 600) Then
            e.HasMorePages = HayOtroMovimiento(RC, depto, periodo, claveFiltro)
        Else
            e.HasMorePages = False
        End If
cierra:
        ' Closes every open file, including the three data files, and releases both fonts. This
        ' must come after HayOtroMovimiento, which reads file 1.
        FileClose()
        ProgressBar1.Visible = False
        fuenteTexto.Dispose()
        fuenteTitulo.Dispose()
    End Sub

    ''' <summary>
    ''' Reads ahead to set HasMorePages. It scans the movement records after desde with the same
    ''' filter rules as leeMovimiento, returning True at the first match and False past the end. It
    ''' reads through file 1, so the caller must still have that file open, and it leaves RC
    ''' unchanged.
    ''' </summary>
    Private Function HayOtroMovimiento(ByVal desde As Double, ByVal depto As String, ByVal periodo As String, ByVal claveFiltro As String) As Boolean
        Dim regSig As String
        Dim num As Double
        For num = desde + 1 To LOF(1) / 600
            ' A fresh 600-space buffer for each record makes FileGet read exactly one record.
            regSig = New String(" ", 600)
            FileGet(1, regSig, num, True)
            If depto = "" Or depto = "00" Then
                If claveFiltro = "" Or Microsoft.VisualBasic.Left(regSig, 4) = claveFiltro Then Return True
            Else
                If Mid(regSig, 191, 2) = depto And Mid(regSig, 489, 2) = periodo Then Return True
            End If
        Next
        Return False
    End Function

End Class
