' Builds the severance settlement for one employee from the values typed on the form. It checks
' the payroll date, refuses a key and date already stored as a type 6 or D movement in the yearly
' payroll file, and confirms the key exists in the employee master. Unless an ISR amount was
' typed, it then works out the exempt parts, the seniority and the withheld ISR from the yearly
' tariff file. RUTINA7 runs everything through labels and GoTo jumps that act as subroutine calls;
' retornoLetra, paso and the fechaCapturada and encontradoAlta flags decide where each shared
' block returns. The receipt type read from RECORD1.TXT decides the output: a printed receipt, a
' resignation letter, or a fixed-layout movement record written into MOVNOM at the record number
' shown in Label35.
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every total, flag and text value lives in a local, so each call starts from 0 or Nothing. A
    ''' labelled block ends by jumping to a target set by variables assigned before it was entered,
    ''' not by returning. Every exit passes through Salir, which closes all open file numbers.
    ''' </summary>
    Private Sub RUTINA7()
        Dim tipoCalculo As String
        Dim subsidio1, tarifaSubsidio, isrMensual1, isrCalculado As Double
        Dim tipoSalario As String
        Dim ajusteMinimo, ajusteAcumulado, acumulado, resultadoVacaciones, aniosCumplidos, diasInicioAnio, diasFinAnio As Double
        Dim campoReservado As String
        Dim importeOtros, importeExtra, importeIsrAjuste, importeIsrAnual, diasDescanso, diasFaltas As Double
        Dim campoOtrasPercepciones As String
        Dim importeOtrasPercepciones, importeSubsidio, diasIndemnizacion, diasPrimaAntiguedad, diasAguinaldo, diasVacacionesPagadas, diasPrimaVacacional, horasExtraDobles, horasExtraTriples, diasTrabajados, diasFaltados, importeDeducciones, importePercepciones, importeGravado, importeExento, contador3, contador2, contador1, periodo, importeFondo As Double
        Dim textoTotalCapturado As String
        Dim importeSueldo As Double
        Dim campoCompensacion As String
        Dim diasPagados As Double
        Dim sufijoCien, letraVeinte, textoMiles, textoUnidades, palabraUnidad, palabraCentena, palabraDecena, conectorUnidades, digitoUnidad, departamento As String
        Dim importeRegistro As Double
        Dim textoNumero As String
        Dim adicional6, adicional5, adicional4, adicional3, adicional2, adicional1, subsidioCalculado As Double
        Dim fechaIngreso As String
        Dim encontradoAlta, fechaCapturada As Double
        Dim nombreMesActual, nombreMes As String
        Dim generalPremio, premioPuntualidad, premioAsistencia, diasIndemnizacionTabla, tipoSemana, tablaVacaciones, salarioMinimo As Double
        Dim fechaInicio As String
        Dim grupo As Double
        Dim claveCompania, claveCompaniaFecha As String
        Dim errorFecha, tipoRecibo, tipoDescuento1, tipoDescuento2 As Double
        Dim letras As String
        Dim aguinaldoPagado, primaPagada, aguinaldoEnAlta, totalExento As Double
        Dim fuente1, fuente2, fuente3, fuente4, fuente5, fuente6, fuente7, fuente8 As Single
        Dim linea1, linea2, linea3, linea4, linea5, linea6, linea7, linea8, linea9, linea10, linea11 As Single
        Dim fechaBajaRegistro, fechaAltaRegistro, fechaMovimiento, claveMovimiento, registroMovimiento As String
        Dim impuestoMarginal, ajusteTarifa, ajusteCuota, excedente, porcentaje, subsidioRestado, subsidioCero, subsidioBase, isrBase, cuotaFija, limiteInferior, subsidio2, isrMensual2, paso, ingresoMensual, exentoAnios, exentoProporcional, ajusteFinal, minimoMensual As Double
        Dim subsidio, acumulador17, acumulador16, acumulador15, aguinaldoGravado, acumulador14, isrResultado, acumulador12, acumulador11, acumulador10, acumulador9, acumulador8, subsidioEntregado, acumulador7, acumulador6, aguinaldoGravadoMensual, acumulador5, acumulador4, primaGravada, acumulador3, acumulador2, acumulador1 As Double
        Dim indemnizacionExenta, indemnizacionGravada, factorExento, salarioDiario, antiguedadDias, diasUltimoAnio As Double
        Dim antiguedadTexto As String
        Dim aniosAntiguedad, diasAntiguedad, diasTotales, diaFinal, diaInicial, mes, aniosCompletos, anioBaja, anioIngreso, sueldoAjustado, sueldoMensual As Double
        Dim claveRegistro, registroEncontrado As String
        Dim saltoReal, salto, fraccion, parteEntera, posicion As Double
        Dim departamentoCompleto, registroParte5, registroParte4, registroParte3, registroParte2, registroParte1, campoOtros, campoInfonavit As String
        Dim acumulador13 As Double
        Dim campoImporteExtra, campoSalarioBase, campoIsrAjuste, campoIsr, campoIsrAnual, campoDiasDescanso, campoDiasFaltas, campoSubsidio, campoDescuento1, campoDiasIndemnizacion, campoDiasAntiguedad, campoDiasAguinaldo, campoDiasVacaciones, campoDiasPrima, campoDescuento2, campoHorasDobles, campoHorasTriples, campoSalarioMinimo, campoSalarioIntegrado, campoSalarioCuota, campoDiasTrabajados, campoDiasFaltados, campoAdicionales, campoDeducciones, campoPercepciones, campoGravado, campoExento, campoContador3, campoContador2, campoContador1, campoPeriodo, campoPrestamos, campoFondo, campoSueldo, campoDiasPagados, ceros, espacios2, fechaTexto2, fechaTexto1 As String
        Dim salarioBase, salarioIntegrado, salarioCuota As Double
        Dim textoMillones, palabraMil As String
        Dim grupoNumero As Double
        Dim conectorCentenas, digitoCentena, conectorDecenas, dosDigitos, digitoDecena, conector As String
        Dim valorCentena, valorDecena, valorUnidad, indiceCentena, indiceDecena, indiceUnidad, contadorDigito, posicionDigito As Double
        Dim centavos As String
        Dim importeEntero As Double
        Dim importeTexto, cantidadLetra As String
        Dim retornoLetra, indiceDepartamento As Double
        Dim claveDepartamento, numeroImss, rfc, nombreTrabajador, textoTotalNeto, textoAdicionales, textoAdicional6, textoAdicional5, textoAdicional4, textoAdicional3, textoAdicional2, textoAdicional1, textoTotal, textoIsr, textoDescuento1, textoDescuento2, textoInfonavit, textoPrestamos, textoPrimaAntiguedad, textoIndemnizacion20, textoIndemnizacion90, textoCompensacion, textoSeptimoDia, textoPrimaVacacional, textoVacaciones, textoAguinaldo As String
        Dim digitos, cantidad, totalLiquidacion, acumulador19, acumulador18, sumaAdicionales2, sumaAdicionales, importeIsr, importeDescuento1, importeDescuento2, importeInfonavit, importePrestamos, importePrimaAntiguedad, importeIndemnizacion20, importeIndemnizacion90, importeCompensacion, importePrimaVacacional, importeSeptimoDia, importeVacaciones, importeAguinaldo As Double
        Dim mesAnioIngreso, claveBuscada, claveFecha, claveTrabajador, fechaRenuncia, fechaEncabezado, lugarFecha, mesActual, fechaParametro, fechaBaja As String
        Dim valorFecha2, valorFecha1 As Double
        Dim fechaNomina3, fechaInvertida2, fechaInvertida, siglo, fechaNomina As String
        Dim posicionReal, contadorTarjetas, contadorNomina As Double
        Dim margen, formato As String
        Dim indiceMaestro, indiceSubsidio, banderaSubsidio, indiceTarifa, salarioMinimoPesos As Double
        Dim ciudad, rfcEmpresa, domicilio, nombreEmpresa, datosEmpresa2, datosEmpresa1 As String
        Dim indiceEmpresa As Double
        Dim fechaEjercicio, clave4, clave3, clave2, fechaCaptura, anioNomina, fechaValidar, etiquetaDescuento1, etiquetaDescuento2 As String
        Dim primaExenta, aguinaldoExento As Double
        Dim fechaInicioPeriodo, inicioComparar, fechaFinPeriodo, finComparar As String
        Dim posicionAlta, posicionAltaReal, aguinaldoConsiderado, primaConsiderada As Double
        Dim registroAlta, fechaBajaAlta, bajaComparar, sigloInicio, sigloFin, campoExentoTotal As String
        Dim diasProporcionales As Double
        Dim tipoMovimiento, tipoFiniquito, nombreCompleto As String
        Dim posicionLetra As Double

        ' The layout settings come from the directory in La400.Text and are read before any
        ' validation, so a missing file stops the routine before the payroll date is even checked.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, letras)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, fuente1)
        Input(1, fuente2)
        Input(1, fuente3)
        Input(1, fuente4)
        Input(1, fuente5)
        Input(1, fuente6)
        Input(1, fuente7)
        Input(1, fuente8)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, linea1)
        Input(1, linea2)
        Input(1, linea3)
        Input(1, linea4)
        Input(1, linea5)
        Input(1, linea6)
        Input(1, linea7)
        Input(1, linea8)
        Input(1, linea9)
        Input(1, linea10)
        ' espacioLineas is a run of spaces whose length is the tenth value in LINEAS.TXT, rounded
        ' by CInt when it has a fraction.
        Dim espacioLineas As String = Space(CInt(linea10))
        Input(1, linea11)
        FileClose(1)
        ' The receipt type from RECORD1.TXT in the current directory picks the output: 2 prints
        ' the settlement receipt, 1 prints the resignation letter, and 3 prints nothing but stores
        ' the movement record.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, tipoRecibo)
        FileClose(1)
        fechaValidar = Text1.Text
        ' FECHAS sets errorFecha, and any non-zero value stops the routine here with focus back on
        ' the payroll date box, before any data file is opened or written.
        FECHAS(fechaValidar, errorFecha)
        If errorFecha = 0 Then
        Else
            MsgBox("La fecha de la Nomina esta incorrecta", MsgBoxStyle.OkOnly)
            Text1.Focus()
            GoTo Salir
        End If
        ' Text1 is read as DDMMYY everywhere: Left 2 is the day, Mid 3 for 2 is the month and
        ' Right 2 is the year. The year here always gets the "20" prefix, unlike siglo below,
        ' which switches to "19" for years above 25.
        anioNomina = "20" & Strings.Right(Text1.Text, 2)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, claveCompaniaFecha)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, tipoDescuento1)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, tipoDescuento2)
        FileClose(1)
        ' Type values 0 and 3 label the two generic deductions as alimony and any other value
        ' labels them as savings fund; the labels are only used in the printed lines.
        If tipoDescuento1 = 0 Or tipoDescuento1 = 3 Then etiquetaDescuento1 = "Pension Alimenticia" Else etiquetaDescuento1 = "Fondo de Ahorro    "
        If tipoDescuento2 = 0 Or tipoDescuento2 = 3 Then etiquetaDescuento2 = "Pension Alimenticia" Else etiquetaDescuento2 = "Fondo de Ahorro    "
        ' The company's FEDIA file is rewritten so that its first record holds January 1 of the
        ' payroll year, as "0101" plus a four-digit year. FilePut with True writes the eight
        ' characters without a length prefix.
        Dim registroFecha As New String(" "c, 8)
        registroFecha = "0101" & anioNomina
        FileOpen(1, La400.Text & "FEDIA" & claveCompaniaFecha & ".TXT", OpenMode.Random)
        FilePut(1, registroFecha, 1, True)
        FileClose(1)
        ' FileClose() with no argument closes every file number, so the numbers 1 to 8 are free
        ' when the main set of files is opened below.
        FileClose()
        ' Each buffer matches the record length of its file: 325 for the company, 48 for tariff
        ' rows, 600 for master, payroll and movement records, 150 for departments. FileGet with
        ' True fills them without a length prefix, so every Mid offset below is a fixed column of
        ' that record.
        Dim registroCompania As New String(" "c, 325)
        Dim registroTarifa As New String(" "c, 48)
        Dim registroTarjeta1 As New String(" "c, 48)
        Dim registroTarjeta2 As New String(" "c, 48)
        Dim registroMaestro As New String(" "c, 600)
        Dim registroAltas As New String(" "c, 600)
        Dim registroNomina As New String(" "c, 600)
        Dim registroDepartamento As New String(" "c, 150)
        Dim registroFiniquito As New String(" "c, 600)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, claveCompania)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, grupo)
        FileClose(1)
        fechaCaptura = Text1.Text
        ' clave2 to clave4 are two-character, zero-padded copies of the boxes; for example "7"
        ' becomes "07".
        clave2 = Strings.Right("00" & Text2.Text, 2)
        clave3 = Strings.Right("00" & Text3.Text, 2)
        clave4 = Strings.Right("00" & Text4.Text, 2)
        ' The value read here is the one just written to FEDIA. Its last two characters, kept in
        ' fechaEjercicio, pick the year-suffixed minimum-wage, tariff and payroll files.
        FileOpen(1, La400.Text & "FEDIA" & claveCompania & ".TXT", OpenMode.Input)
        Input(1, fechaInicio)
        fechaEjercicio = fechaInicio
        FileClose(1)
        Dim listaClaves(100) As String
        indiceEmpresa = 1
        ' The company record is split into its first 255 and last 70 characters. The name is the
        ' first 45 characters, the RFC is 15 characters from column 58, the address is the last 30
        ' of the first part plus 5 of the second, and the city is 14 characters from column 17 of
        ' the second part.
        FileOpen(1, La400.Text & "CIA" & claveCompania & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, registroCompania, 1, True)
        datosEmpresa1 = Strings.Left(registroCompania, 255)
        datosEmpresa2 = Strings.Right(registroCompania, 70)
        FileClose(1)
        nombreEmpresa = Strings.Left(datosEmpresa1, 45)
        Dim cifras(20) As String
        domicilio = Strings.Right(datosEmpresa1, 30) & Mid(datosEmpresa2, 1, 5)
        rfcEmpresa = Mid(datosEmpresa1, 58, 15)
        ciudad = Mid(datosEmpresa2, 17, 14)
        ' The tax section compares salarioMinimo with peso amounts multiplied by 100, so it is
        ' kept on that scale. salarioMinimoPesos divides by 100 only for the stored record.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(fechaEjercicio, 2) & ".TXT", OpenMode.Input)
        Input(1, salarioMinimo)
        salarioMinimoPesos = salarioMinimo / 100
        FileClose(1)
        ' tablaVacaciones is passed to Vacaciones when seniority is computed. tipoSemana 1 keeps
        ' the monthly salary as it is, and any other value scales it by 7/6.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, tablaVacaciones)
        Input(1, tipoSemana)
        FileClose(1)
        FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
        Input(1, diasIndemnizacionTabla)
        FileClose(1)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        Input(1, premioAsistencia)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, premioPuntualidad)
        FileClose(1)
        FileOpen(1, La400.Text & "GENPRE" & claveCompania & ".TXT", OpenMode.Input)
        Input(1, generalPremio)
        FileClose(1)
        ' Opening NOMINA for Output empties it, so each printing run replaces the previous
        ' printout. Type 3 leaves file 7 closed, and ElegirFormato never sends type 3 to a
        ' PrintLine block.
        If tipoRecibo = 3 Then
        Else
            FileOpen(7, La400.Text & "NOMINA" & claveCompania & ".TXT", OpenMode.Output)
        End If
        ' File numbers stay fixed for the whole routine: 4 is the first yearly tariff with
        ' 48-character rows, 6 is the second tariff, 1 is the employee master, 8 is the yearly
        ' payroll history, 3 is departments and 2 is the movement file. The labels below refer to
        ' them only by number.
        FileOpen(4, La400.Text & "TAR1" & Strings.Right(fechaEjercicio, 2) & ".TXT", OpenMode.Random, , , 48)
        indiceTarifa = 1
        FileOpen(6, La400.Text & "TAR2" & Strings.Right(fechaEjercicio, 2) & ".TXT", OpenMode.Random, , , 48)
        indiceSubsidio = 1
        FileOpen(1, La400.Text & "MSTNOM" & claveCompania & ".TXT", OpenMode.Random, , , 600)
        indiceMaestro = 1
        ' margen is set to five spaces and then to six before any printing, so every printed line
        ' starts with six spaces.
        formato = "##,###,###.##"
        margen = "     "
        FileOpen(8, La400.Text & "NOM" & Strings.Right(fechaEjercicio, 2) & claveCompania & ".TXT", OpenMode.Random, , , 600)
        contadorNomina = 1
        contadorTarjetas = 1
        margen = "      "
        posicionAlta = 1
        FileOpen(3, La400.Text & "MSTDEP" & claveCompania & ".TXT", OpenMode.Random, , , 150)
        FileOpen(2, La400.Text & "MOVNOM" & claveCompania & ".TXT", OpenMode.Random, , , 600)
        posicionReal = 1
        fechaNomina = Text1.Text
        ' Two-digit years 00 to 25 go into the 2000s and anything higher into the 1900s. The same
        ' cut-off is repeated for every date this routine expands.
        If Strings.Right(fechaNomina, 2) >= "00" And Strings.Right(fechaNomina, 2) <= "25" Then siglo = "20" Else siglo = "19"
        fechaInvertida = fechaNomina
        ' DDMMYY is rearranged into YYMMDD so that plain string comparison orders dates in time
        ' within one century. The payroll file is searched in this form.
        fechaInvertida = Strings.Right(fechaInvertida, 2) & Mid(fechaInvertida, 3, 2) & Strings.Left(fechaInvertida, 2)
        fechaInvertida2 = fechaInvertida
        fechaNomina3 = fechaNomina
        valorFecha1 = Val(fechaNomina)
        valorFecha2 = Val(fechaNomina)
        fechaBaja = fechaNomina
        fechaParametro = fechaNomina
        fechaInicio = fechaNomina
        NOMES(fechaParametro, nombreMes)
        ' DateString is MM-dd-yyyy, so Left 2 is today's month, Mid 4 for 2 is today's day and
        ' Right 4 is the year. lugarFecha dates the signatures with today, while fechaEncabezado
        ' and fechaRenuncia use the payroll date.
        mesActual = Strings.Left(DateString, 2)
        NOMES1(mesActual, nombreMesActual)
        lugarFecha = ciudad & " a " & Mid(DateString, 4, 2) & " de " & nombreMesActual & " de " & Strings.Right(DateString, 4) & "."
        fechaEncabezado = nombreMes & " " & Strings.Left(fechaNomina, 2) & " " & siglo & Strings.Right(fechaNomina, 2)
        fechaRenuncia = Strings.Left(fechaNomina, 2) & " de " & nombreMes & " de " & siglo & Strings.Right(fechaNomina, 2) & "."
        ' The employee key is Text2 padded or cut to exactly four characters, the width of the key
        ' column in the master and payroll records. claveFecha appends the rearranged payroll date
        ' so it matches the key-then-date order of the payroll file.
        claveTrabajador = Strings.Left(Text2.Text & Space(4), 4)
        ' An amount in any of the three indemnity boxes marks the movement as " D"; otherwise it
        ' is " 6". The same test runs again just before the record is built.
        If Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) > 0 Then tipoFiniquito = " D" Else tipoFiniquito = " 6"
        claveFecha = claveTrabajador & fechaInvertida
        ' Control goes first to the duplicate check in the payroll file, then to VerificarCaptura,
        ' then to the master search, and comes back at ValidarClave. These jumps stand in for
        ' calls.
        GoTo BuscarFechaCapturada
VerificarCaptura:
        ' fechaCapturada is 1 only when BuscarFechaCapturada found a matching stored movement. It
        ' is reset before the message and exit.
        If fechaCapturada = 1 Then
            fechaCapturada = 0
            GoTo FechaYaCapturada
        End If
        claveBuscada = claveTrabajador
        GoTo BuscarAlta
ValidarClave:
        ' encontradoAlta is set only by an exact key match in BuscarAlta. When the search narrows
        ' without a match, the routine reports the key as missing and exits.
        If encontradoAlta = 1 Then encontradoAlta = 0 Else GoTo ClaveNoExiste
        ' The month for the letter comes from the master hire date: "00" plus its MMYY part goes
        ' to NOMES, so mesAnioIngreso reads as month name, "de", then the four-digit year.
        fechaParametro = "00" & Strings.Right(fechaIngreso, 4)
        NOMES(fechaParametro, nombreMes)
        If Strings.Right(fechaIngreso, 2) > "25" Then siglo = "19" Else siglo = "20"
        mesAnioIngreso = nombreMes & " de " & siglo & Strings.Right(fechaIngreso, 2)
        ' Amounts come straight from the text boxes through Val, so an empty or non-numeric box
        ' counts as 0. Text4 is both the aguinaldo amount and the source of clave4.
        importeAguinaldo = Val(Text4.Text)
        importeVacaciones = Val(Text7.Text)
        importeSeptimoDia = Val(Text21.Text)
        importePrimaVacacional = Val(Text10.Text)
        importeCompensacion = Val(Text12.Text)
        importeIndemnizacion90 = Val(Text13.Text)
        importeIndemnizacion20 = Val(Text15.Text)
        importePrimaAntiguedad = Val(Text17.Text)
        importePrestamos = Val(Text19.Text)
        importeDescuento1 = Val(Text5.Text)
        importeDescuento2 = Val(Text8.Text)
        importeInfonavit = Val(Text14.Text)
        ' A negative value in the ISR box asks for the computed tax. A zero, blank or positive
        ' value is used as typed, and every exemption and tariff step is skipped, with the exempt
        ' total taken from TextBox1.
        If Val(Text20.Text) < 0 Then
        Else
            GoTo IsrCapturado
        End If
        ' Vacation premium and aguinaldo already paid in the payroll year reduce what is still
        ' exempt, so the history is scanned when either amount is present. One scan collects both
        ' totals and returns to AjustarAguinaldo, which is why the aguinaldo block is skipped when
        ' the premium has already started the scan.
        If importePrimaVacacional > 0 Then
            ' Mid(Text1, 5, 2) is the payroll year, so the period runs from January 1 of that year
            ' up to the payroll date.
            fechaInicioPeriodo = "0101" & Mid(Text1.Text, 5, 2)
            fechaFinPeriodo = Text1.Text
            claveBuscada = claveTrabajador
            GoTo BuscarAltasPeriodo
        End If
        If importeAguinaldo > 0 Then
            fechaInicioPeriodo = "0101" & Mid(Text1.Text, 5, 2)
            fechaFinPeriodo = Text1.Text
            claveBuscada = claveTrabajador
            GoTo BuscarAltasPeriodo
        End If
AjustarAguinaldo:
        ' aguinaldoEnAlta is set when the history holds an aguinaldo payment in a record of type
        ' "8". In that case the aguinaldo typed here is cancelled, and its box is cleared so the
        ' form shows this.
        If aguinaldoPagado > 0 And aguinaldoEnAlta = 1 Then
            importeAguinaldo = 0
            Text4.Text = ""
        End If
        GoTo CalcularExentos
LimitarIsr:
        ' LimitarIsr is reached either with the two-lookup result or straight from the
        ' minimum-income tests, where importeIsr is still the 0 set in CalcularExentos.
        If importeIsr < 0 Then importeIsr = 0
        If subsidioCalculado < 0 Then subsidioCalculado = 0
        GoTo CalcularTotales
IsrCapturado:
        importeIsr = Val(Text20.Text)
        totalExento = Val(TextBox1.Text)
        subsidioCalculado = 0
CalcularTotales:
        sumaAdicionales = adicional1 + adicional2 + adicional3 + adicional4 + adicional5 + adicional6
        sumaAdicionales2 = sumaAdicionales
        acumulador18 = 0
        acumulador19 = 0
        ' totalLiquidacion is rebuilt here from the typed amounts, so its use as scratch for the
        ' tariff tax in CalcularImpuesto does not carry over. For example, aguinaldo 1000,
        ' vacations 2000, premium 500, loans 300 and ISR 200 give 3000. The séptimo día amount is
        ' not added on its own because it is part of importeVacaciones.
        totalLiquidacion = importeAguinaldo + importeVacaciones + importePrimaVacacional + importeCompensacion + (importeIndemnizacion90 + importeIndemnizacion20 + importePrimaAntiguedad) - importePrestamos - importeDescuento1 - importeDescuento2 - importeInfonavit - importeIsr
        ' NUMEROS works through the shared trio textoNumero, cantidad and digitos, so each result
        ' must be copied out right after its call. Every printed amount uses 13 for digitos.
        cantidad = importeAguinaldo
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAguinaldo = textoNumero
        ' The vacations line shows the vacation amount minus the séptimo día, which gets its own
        ' line, so the two printed lines still add up to importeVacaciones.
        cantidad = importeVacaciones - importeSeptimoDia
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoVacaciones = textoNumero
        cantidad = importePrimaVacacional
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoPrimaVacacional = textoNumero
        cantidad = importeSeptimoDia
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoSeptimoDia = textoNumero
        cantidad = importeCompensacion
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoCompensacion = textoNumero
        cantidad = importeIndemnizacion90
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoIndemnizacion90 = textoNumero
        cantidad = importeIndemnizacion20
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoIndemnizacion20 = textoNumero
        cantidad = importePrimaAntiguedad
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoPrimaAntiguedad = textoNumero
        cantidad = importePrestamos
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoPrestamos = textoNumero
        cantidad = importeDescuento1
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoDescuento1 = textoNumero
        cantidad = importeDescuento2
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoDescuento2 = textoNumero
        cantidad = importeInfonavit
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoInfonavit = textoNumero
        cantidad = importeIsr
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoIsr = textoNumero
        cantidad = totalLiquidacion
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoTotal = textoNumero
        cantidad = adicional1
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicional1 = textoNumero
        cantidad = adicional2
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicional2 = textoNumero
        cantidad = adicional3
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicional3 = textoNumero
        cantidad = adicional4
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicional4 = textoNumero
        cantidad = adicional5
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicional5 = textoNumero
        cantidad = adicional6
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicional6 = textoNumero
        cantidad = sumaAdicionales2
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicionales = textoNumero
        ' textoTotalNeto is the liquidation total plus the additional amounts; it appears after
        ' "BUENO POR" and is the same sum ConvertirLetra spells out in words.
        cantidad = totalLiquidacion + sumaAdicionales2
        digitos = 13
        NUMEROS(textoNumero, cantidad, digitos)
        textoTotalNeto = textoNumero
LeerMaestro:
        ' The master file is scanned record by record from record 1 for the employee key; LOF(1) /
        ' 600 is the record count. Reaching the end without a match closes all files and exits
        ' without printing or storing anything.
        If indiceMaestro > LOF(1) / 600 Then
            FileClose()
            GoTo Salir
        End If
        FileGet(1, registroMaestro, CLng(indiceMaestro), True)
        If claveTrabajador = Strings.Left(registroMaestro, 4) Then
        Else
            GoTo SiguienteMaestro
        End If
        ' The printed name joins 22 characters from column 6 with 15 from column 127, with every
        ' "$" turned into a space. The RFC likewise joins columns 28 to 37 with 124 to 126.
        nombreCompleto = Mid(registroMaestro, 6, 22) & Mid(registroMaestro, 127, 15)
        For posicionLetra = 1 To Len(nombreCompleto)
            If Mid(nombreCompleto, CInt(posicionLetra), 1) = "$" Then Mid(nombreCompleto, CInt(posicionLetra), 1) = " "
        Next posicionLetra
        nombreTrabajador = nombreCompleto
        rfc = Mid(registroMaestro, 28, 10) & Mid(registroMaestro, 124, 3)
        numeroImss = Mid(registroMaestro, 38, 11)
        importeRegistro = Val(Mid(registroMaestro, 49, 12))
        claveDepartamento = Mid(registroMaestro, 142, 2)
        ' The hire date stays in fechaAltaRegistro as DDMMYY for the stored record, while
        ' fechaIngreso is rewritten as day, month name and four-digit year for printing. Seniority
        ' was already worked out from Label17, so this overwrite does not change it.
        fechaIngreso = Mid(registroMaestro, 73, 6)
        fechaAltaRegistro = Mid(registroMaestro, 73, 6)
        fechaBajaRegistro = Mid(registroMaestro, 117, 6)
        If Strings.Right(fechaIngreso, 2) > "25" Then siglo = "19" Else siglo = "20"
        fechaParametro = fechaIngreso
        NOMES(fechaParametro, nombreMes)
        fechaIngreso = Strings.Left(fechaIngreso, 2) & " de " & nombreMes & " de " & siglo & Strings.Right(fechaIngreso, 2)
        indiceDepartamento = 1
        GoTo BuscarDepartamento
' ImprimirRecibo is where the department search returns. The department name stays empty when no
' department record matches.
ImprimirRecibo:
        GoTo ElegirFormato
SiguienteMaestro:
        indiceMaestro = indiceMaestro + 1
        GoTo LeerMaestro
' Type 2 prints the receipt and comes back to RevisarRenuncia, and type 1 prints the letter. Every
' type then ends at GuardarMovimiento, which writes only for type 3.
ElegirFormato:
        If tipoRecibo = 2 Then GoTo ReciboFiniquito
RevisarRenuncia:
        If tipoRecibo = 1 Then GoTo CartaRenuncia
TerminarImpresion:
        GoTo IrAGuardar
CartaRenuncia:
        ' The labels are padded with spaces so the amounts start in the same column; editing a
        ' label's text needs its padding changed to keep that column.
        PrintLine(7, margen & nombreEmpresa)
        PrintLine(7, margen & domicilio)
        PrintLine(7, margen & ciudad)
        PrintLine(7, margen & rfcEmpresa)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & Space(50) & fechaEncabezado)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & Space(25) & " F  I  N  I  Q  U  I  T  O  ")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & "Hacemos constar por el presente documento,  que el trabajador  cuya firma")
        PrintLine(7, margen & "aparece al calce,  en senal de conformidad con lo aqui asentado, con esta")
        PrintLine(7, margen & "fecha , renuncia  en  forma  irrevocable  al  puesto  que  como  empleado")
        PrintLine(7, margen & "del departamento de " & departamento & " venia desempenando en esta empresa desde")
        PrintLine(7, margen & "el mes de " & mesAnioIngreso & ",y no tiene absolutamente nada que reclamar por")
        PrintLine(7, margen & "ningun concepto, ya que se encuentra cubierto de todas las prestaciones y")
        PrintLine(7, margen & "salarios,  que como empleado  tenia derecho.  Asimismo en este acto  esta")
        PrintLine(7, margen & "recibiendo  las prestaciones que le corresponden.                        ")
        PrintLine(7, margen & " ")
        PrintLine(7, margen & "FECHA DE INGRESO" & Space(30) & fechaIngreso)
        PrintLine(7, margen & "FECHA DE RENUNCIA" & Space(29) & fechaRenuncia)
        ' Seniority days and the daily, integrated and average salaries are printed from the form
        ' labels, not from the values computed here. The average line appears only when Label25 is
        ' not zero.
        PrintLine(7, margen & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        PrintLine(7, margen & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        PrintLine(7, margen & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        If Val(Label25.Text) <> 0 Then PrintLine(7, margen & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & "PARTE PROPORCIONAL DEL Aguinaldo                        " & textoAguinaldo)
        PrintLine(7, "")
        PrintLine(7, margen & "PARTE PROPORCIONAL DE Vacaciones                        " & textoVacaciones)
        PrintLine(7, margen & "Septimo Dia DE Vacaciones                               " & textoSeptimoDia)
        PrintLine(7, margen & "Prima Vacacional                                        " & textoPrimaVacacional)
        PrintLine(7, "")
        ' The optional concepts print only when they are not zero, while aguinaldo, vacations,
        ' séptimo día and premium always print, even at zero.
        If importeCompensacion <> 0 Then PrintLine(7, margen & "COMPENSACION                                            " & textoCompensacion)
        If importeIndemnizacion90 <> 0 Then PrintLine(7, margen & "INDEMNIZACION 90 DIAS                                   " & textoIndemnizacion90)
        If importeIndemnizacion20 <> 0 Then PrintLine(7, margen & "INDEMNIZACION 20 DIAS X A¥O                             " & textoIndemnizacion20)
        If importePrimaAntiguedad <> 0 Then PrintLine(7, margen & "PRIMA DE ANTIGUEDAD 12 DIAS POR A¥O                     " & textoPrimaAntiguedad)
        If importePrestamos <> 0 Then PrintLine(7, margen & "DESCUENTOS SOBRE PRESTAMOS                              " & textoPrestamos)
        If importeDescuento1 <> 0 Then PrintLine(7, margen & etiquetaDescuento1 & "                                     " & textoDescuento1)
        If importeDescuento2 <> 0 Then PrintLine(7, margen & etiquetaDescuento2 & "                                     " & textoDescuento2)
        If importeInfonavit <> 0 Then PrintLine(7, margen & "DESCUENTO Credito INFONAVIT                             " & textoInfonavit)
        If importeIsr <> 0 Then PrintLine(7, margen & "ISR                                                     " & textoIsr)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & Space(56) & "-------------")
        PrintLine(7, margen & Space(35) & "TOTAL LIQUIDACION  = " & textoTotal)
        PrintLine(7, margen & Space(56) & "=============")
        PrintLine(7, "")
        ' LetraRenuncia sets retornoLetra to 1 so the shared number-to-words block comes back to
        ' print the amount in words and then the signature block.
        GoTo LetraRenuncia
FirmaRenuncia:
        PrintLine(7, "")
        PrintLine(7, margen & lugarFecha)
        PrintLine(7, "")
        PrintLine(7, margen & Space(40) & nombreTrabajador)
        PrintLine(7, margen & Space(40) & "R.F.C.   = " & rfc)
        PrintLine(7, margen & Space(40) & "IMSS     = " & numeroImss)
        GoTo TerminarImpresion
IrAGuardar:
        GoTo GuardarMovimiento
CerrarArchivos:
        FileClose()
        GoTo Salir
LetraRenuncia:
        retornoLetra = 1
        GoTo ConvertirLetra
ImprimirLetraRenuncia:
        PrintLine(7, margen & cantidadLetra)
        GoTo FirmaRenuncia
ConvertirLetra:
        ' The net amount with additions is turned into whole hundredths. The leading space Str
        ' adds is dropped, the digits are zero-padded to 11, the last two become the centavos and
        ' the first nine feed the words. For 1234.56 this gives "00000123456", centavos "56" and
        ' "000001234".
        importeTexto = Str((totalLiquidacion + sumaAdicionales2) * 100)
        importeEntero = Math.Round(Val(importeTexto))
        importeTexto = Str(importeEntero)
        importeTexto = Strings.Right("0000000000" & Strings.Right(importeTexto, Len(importeTexto) - 1), 11)
        centavos = Strings.Right(importeTexto, 2)
        importeTexto = Strings.Left(importeTexto, Len(importeTexto) - 2)
        posicionDigito = 9
        contadorDigito = 1
        ' cifras is filled from the right end, so cifras(1) is the units digit, cifras(4) the
        ' thousands and cifras(7) the millions. For "000001234" it holds 4, 3, 2, 1 and then
        ' zeros.
        Do
            cifras(CInt(contadorDigito)) = Mid(importeTexto, CInt(posicionDigito), 1)
            posicionDigito = posicionDigito - 1
            contadorDigito = contadorDigito + 1
        Loop While contadorDigito <= 9
        ' Each group of three digits is named as units, then tens, then hundreds. ArmarGrupo sends
        ' the group to its assembly step by grupoNumero: 1 for cifras 1 to 3, 2 for 4 to 6, 3 for
        ' 7 to 9.
        indiceUnidad = 1
        indiceDecena = 2
        indiceCentena = 3
        GoTo PrimerGrupo
LeerGrupo:
        valorUnidad = Val(cifras(CInt(indiceUnidad)))
        valorDecena = Val(cifras(CInt(indiceDecena)))
        valorCentena = Val(cifras(CInt(indiceCentena)))
        ' When the tens digit is 1, the units word is skipped, because NombrarDiezADiecinueve
        ' later replaces the two digits with one word such as ONCE.
        If cifras(CInt(indiceDecena)) = "1" And cifras(CInt(indiceUnidad)) >= "0" And cifras(CInt(indiceUnidad)) <= "9" Then GoTo LeerDecena
        digitoUnidad = cifras(CInt(indiceUnidad))
        GoTo NombrarUnidad
GuardarConectorUnidades:
        ' The connector NombrarUnidad chose (" Y " for a non-zero digit) is saved here before
        ' NombrarDecena overwrites conector.
        conectorUnidades = conector
LeerDecena:
        digitoDecena = cifras(CInt(indiceDecena))
        GoTo NombrarDecena
RevisarDiezADiecinueve:
        ' When the tens digit is 1, the two digits are read as one string from "10" to "19";
        ' otherwise the tens connector is kept and the hundreds are named.
        If cifras(CInt(indiceDecena)) = "1" And cifras(CInt(indiceUnidad)) >= "0" And cifras(CInt(indiceUnidad)) <= "9" Then
        Else
            GoTo SinDiezADiecinueve
        End If
        dosDigitos = cifras(CInt(indiceDecena)) & cifras(CInt(indiceUnidad))
        GoTo NombrarDiezADiecinueve
GuardarConectorDecenas:
        conectorDecenas = conector
        GoTo LeerCentena
SinDiezADiecinueve:
        conectorDecenas = conector
LeerCentena:
        digitoCentena = cifras(CInt(indiceCentena))
        GoTo NombrarCentena
ArmarGrupo:
        conectorCentenas = conector
        If grupoNumero = 1 Then GoTo GrupoUnidades
        If grupoNumero = 2 Then GoTo GrupoMiles
        If grupoNumero = 3 Then GoTo GrupoMillones
PrimerGrupo:
        grupoNumero = 1
        GoTo LeerGrupo
GrupoUnidades:
        ' In the units group the connector is dropped when the tens digit is 0 or the tens word
        ' ends in "I" (VEINTI), so 24 reads VEINTICUATRO and 34 reads TREINTA Y CUATRO. For 1234
        ' this group becomes DOSCIENTOS TREINTA Y CUATRO.
        If cifras(CInt(indiceDecena)) = "0" Then conectorUnidades = ""
        If Strings.Right(palabraDecena, 1) = "I" Then conectorUnidades = ""
        textoUnidades = palabraCentena & " " & palabraDecena & conectorUnidades & palabraUnidad
        indiceUnidad = 4
        indiceDecena = 5
        indiceCentena = 6
        grupoNumero = 2
        GoTo LeerGrupo
GrupoMiles:
        ' MIL is added only when the thousands group is not all zeros. For 1234 this group reads
        ' UN MIL, because the digit 1 is named UN.
        If cifras(CInt(indiceUnidad)) = "0" And cifras(CInt(indiceDecena)) = "0" And cifras(CInt(indiceCentena)) = "0" Then palabraMil = "" Else palabraMil = "MIL "
        If cifras(CInt(indiceUnidad)) = "0" Then conectorDecenas = ""
        If Strings.Right(palabraDecena, 1) = "I" Then conectorDecenas = ""
        textoMiles = palabraCentena & " " & palabraDecena & conectorDecenas & palabraUnidad & " " & palabraMil
        indiceUnidad = 7
        indiceDecena = 8
        indiceCentena = 9
        grupoNumero = 3
        GoTo LeerGrupo
GrupoMillones:
        ' MILLON is used when the millions group is exactly 001 and MILLONES for any other
        ' non-zero group. The full text is then wrapped as "( SON: … PESOS cc/100 M.N.)", and
        ' retornoLetra picks where printing resumes.
        If cifras(CInt(indiceUnidad)) = "0" And cifras(CInt(indiceDecena)) = "0" And cifras(CInt(indiceCentena)) = "0" Then textoMillones = "" Else textoMillones = "MILLONES "
        If cifras(CInt(indiceUnidad)) = "1" And cifras(CInt(indiceDecena)) = "0" And cifras(CInt(indiceCentena)) = "0" Then textoMillones = "MILLON "
        If cifras(CInt(indiceUnidad)) = "0" Then conectorDecenas = ""
        If Strings.Right(palabraDecena, 1) = "I" Then conectorDecenas = ""
        cantidadLetra = palabraCentena & " " & palabraDecena & conectorDecenas & palabraUnidad & " " & textoMillones
        cantidadLetra = " ( SON: " & cantidadLetra & textoMiles & textoUnidades & " PESOS " & centavos & "/100 M.N.)"
        If retornoLetra = 1 Then GoTo ImprimirLetraRenuncia
        If retornoLetra = 2 Then GoTo ImprimirLetraFiniquito
NombrarUnidad:
        ' A zero unit gives an empty word and no connector and sets letraVeinte to "E", so 20
        ' becomes VEINTE. Any other digit sets "I" for VEINTI and the " Y " connector.
        If digitoUnidad = "1" Then palabraUnidad = "UN"
        If digitoUnidad = "2" Then palabraUnidad = "DOS"
        If digitoUnidad = "3" Then palabraUnidad = "TRES"
        If digitoUnidad = "4" Then palabraUnidad = "CUATRO"
        If digitoUnidad = "5" Then palabraUnidad = "CINCO"
        If digitoUnidad = "6" Then palabraUnidad = "SEIS"
        If digitoUnidad = "7" Then palabraUnidad = "SIETE"
        If digitoUnidad = "8" Then palabraUnidad = "OCHO"
        If digitoUnidad = "9" Then palabraUnidad = "NUEVE"
        If digitoUnidad = "0" Then
            palabraUnidad = ""
            conector = ""
            letraVeinte = "E"
        Else
            letraVeinte = "I"
            conector = " Y "
        End If
        GoTo GuardarConectorUnidades
NombrarDecena:
        If digitoDecena = "1" Then palabraDecena = "DIEZ"
        If digitoDecena = "2" Then
            palabraDecena = "VEINT" & letraVeinte
            conector = ""
        End If
        If digitoDecena = "3" Then palabraDecena = "TREINTA"
        If digitoDecena = "4" Then palabraDecena = "CUARENTA"
        If digitoDecena = "5" Then palabraDecena = "CINCUENTA"
        If digitoDecena = "6" Then palabraDecena = "SESENTA"
        If digitoDecena = "7" Then palabraDecena = "SETENTA"
        If digitoDecena = "8" Then palabraDecena = "OCHENTA"
        If digitoDecena = "9" Then palabraDecena = "NOVENTA"
        If digitoDecena = "0" Then
            palabraDecena = ""
            conector = ""
        Else
            conector = " Y "
        End If
        GoTo RevisarDiezADiecinueve
NombrarCentena:
        ' CIEN stands alone only when the tens and units digits are both zero; otherwise it
        ' becomes CIENTO. sufijoCien and digitoUnidad also receive DIASMES results in the
        ' seniority section, which runs earlier, and both are reassigned here before being read.
        If cifras(CInt(indiceUnidad)) = "0" And cifras(CInt(indiceDecena)) = "0" Then sufijoCien = "" Else sufijoCien = "TO"
        If digitoCentena = "1" Then palabraCentena = "CIEN" & sufijoCien
        If digitoCentena = "2" Then palabraCentena = "DOSCIENTOS"
        If digitoCentena = "3" Then palabraCentena = "TRESCIENTOS"
        If digitoCentena = "4" Then palabraCentena = "CUATROCIENTOS"
        If digitoCentena = "5" Then palabraCentena = "QUINIENTOS"
        If digitoCentena = "6" Then palabraCentena = "SEISCIENTOS"
        If digitoCentena = "7" Then palabraCentena = "SETECIENTOS"
        If digitoCentena = "8" Then palabraCentena = "OCHOCIENTOS"
        If digitoCentena = "9" Then palabraCentena = "NOVECIENTOS"
        If digitoCentena = "0" Then
            palabraCentena = ""
            conector = ""
        Else
            conector = " Y"
        End If
        GoTo ArmarGrupo
NombrarDiezADiecinueve:
        ' Ten to nineteen empty the units word and put the whole name in palabraDecena, so the
        ' group prints it once with no connector.
        If dosDigitos = "10" Then
            palabraUnidad = ""
            palabraDecena = "DIEZ"
        End If
        If dosDigitos = "11" Then
            palabraUnidad = ""
            palabraDecena = "ONCE"
        End If
        If dosDigitos = "12" Then
            palabraUnidad = ""
            palabraDecena = "DOCE"
        End If
        If dosDigitos = "13" Then
            palabraUnidad = ""
            palabraDecena = "TRECE"
        End If
        If dosDigitos = "14" Then
            palabraUnidad = ""
            palabraDecena = "CATORCE"
        End If
        If dosDigitos = "15" Then
            palabraUnidad = ""
            palabraDecena = "QUINCE"
        End If
        If dosDigitos = "16" Then
            palabraUnidad = ""
            palabraDecena = "DIECISEIS"
        End If
        If dosDigitos = "17" Then
            palabraUnidad = ""
            palabraDecena = "DIECISIETE"
        End If
        If dosDigitos = "18" Then
            palabraUnidad = ""
            palabraDecena = "DIECIOCHO"
        End If
        If dosDigitos = "19" Then
            palabraUnidad = ""
            palabraDecena = "DIECINUEVE"
        End If
        conector = ""
        GoTo GuardarConectorDecenas
GuardarMovimiento:
        ' Only receipt type 3 stores a record; the other types close all files here. The stored
        ' salaries come from the labels, and Combo1 "S" replaces the daily and base salaries with
        ' the average in Label25.
        If tipoRecibo = 3 Then
        Else
            GoTo CerrarArchivos
        End If
        If Combo1.Text = "S" Then salarioCuota = Val(Label25.Text) Else salarioCuota = Val(Label14.Text)
        salarioIntegrado = Val(Label15.Text)
        If Combo1.Text = "S" Then salarioBase = Val(Label25.Text) Else salarioBase = Val(Label16.Text)
        fechaTexto1 = fechaBaja
        fechaTexto2 = fechaNomina3
        espacios2 = "  "
        ceros = "    .000"
        cantidad = diasPagados
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasPagados = textoNumero
        ' Label34 decides which record column gets compensation and which gets other perceptions:
        ' with 6 the other-perceptions amount goes in the first column and compensation in the
        ' second, and with 3 they swap.
        If Val(Label34.Text) = 6 Then
            cantidad = importeOtrasPercepciones
            digitos = 12
            NUMEROS(textoNumero, cantidad, digitos)
            campoCompensacion = textoNumero
        End If
        If Val(Label34.Text) = 3 Then
            cantidad = importeCompensacion
            digitos = 12
            NUMEROS(textoNumero, cantidad, digitos)
            campoCompensacion = textoNumero
        End If
        ' Several print strings are reused here in their record widths of 12 or 8. This happens
        ' after printing, so the printed lines keep their 13-wide values.
        cantidad = importeVacaciones
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        textoVacaciones = textoNumero
        cantidad = importeAguinaldo
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        textoAguinaldo = textoNumero
        cantidad = importeSueldo
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoSueldo = textoNumero
        cantidad = Val(textoTotalCapturado)
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        textoAdicionales = textoNumero
        cantidad = importePrimaVacacional
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        textoPrimaVacacional = textoNumero
        cantidad = importeFondo
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoFondo = textoNumero
        cantidad = importePrestamos
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoPrestamos = textoNumero
        ' Str puts a leading space before a non-negative number. It is cut off and the value is
        ' right-aligned in its column, so periodo 5 becomes " 5" and contador1 123 becomes five
        ' spaces then "123".
        campoPeriodo = Str(periodo)
        campoPeriodo = Strings.Right(campoPeriodo, Len(campoPeriodo) - 1)
        campoPeriodo = Strings.Right("  " & campoPeriodo, 2)
        campoContador1 = Str(contador1)
        campoContador1 = Strings.Right(campoContador1, Len(campoContador1) - 1)
        campoContador1 = Strings.Right("        " & campoContador1, 8)
        campoContador2 = Str(contador2)
        campoContador2 = Strings.Right(campoContador2, Len(campoContador2) - 1)
        campoContador2 = Strings.Right("        " & campoContador2, 8)
        campoContador3 = Str(contador3)
        campoContador3 = Strings.Right(campoContador3, Len(campoContador3) - 1)
        campoContador3 = Strings.Right("        " & campoContador3, 8)
        cantidad = importeExento
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoExento = textoNumero
        cantidad = importeGravado
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoGravado = textoNumero
        cantidad = importePercepciones
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoPercepciones = textoNumero
        cantidad = importeDeducciones
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoDeducciones = textoNumero
        cantidad = sumaAdicionales2
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoAdicionales = textoNumero
        cantidad = diasFaltados
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasFaltados = textoNumero
        cantidad = diasTrabajados
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasTrabajados = textoNumero
        cantidad = salarioCuota
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoSalarioCuota = textoNumero
        cantidad = salarioIntegrado
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoSalarioIntegrado = textoNumero
        cantidad = salarioMinimoPesos
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoSalarioMinimo = textoNumero
        cantidad = horasExtraTriples
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoHorasTriples = textoNumero
        cantidad = horasExtraDobles
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoHorasDobles = textoNumero
        cantidad = importeDescuento2
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDescuento2 = textoNumero
        cantidad = diasPrimaVacacional
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasPrima = textoNumero
        cantidad = diasVacacionesPagadas
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasVacaciones = textoNumero
        cantidad = diasAguinaldo
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasAguinaldo = textoNumero
        cantidad = diasPrimaAntiguedad
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasAntiguedad = textoNumero
        cantidad = importeIndemnizacion90
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        textoIndemnizacion90 = textoNumero
        cantidad = importeIndemnizacion20
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        textoIndemnizacion20 = textoNumero
        cantidad = importePrimaAntiguedad
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        textoPrimaAntiguedad = textoNumero
        cantidad = diasIndemnizacion
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasIndemnizacion = textoNumero
        cantidad = importeDescuento1
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDescuento1 = textoNumero
        cantidad = importeSubsidio
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoSubsidio = textoNumero
        If Val(Label34.Text) = 6 Then
            cantidad = importeCompensacion
            digitos = 12
            NUMEROS(textoNumero, cantidad, digitos)
            campoOtrasPercepciones = textoNumero
        End If
        If Val(Label34.Text) = 3 Then
            cantidad = importeOtrasPercepciones
            digitos = 12
            NUMEROS(textoNumero, cantidad, digitos)
            campoOtrasPercepciones = textoNumero
        End If
        cantidad = diasFaltas
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasFaltas = textoNumero
        cantidad = importeSeptimoDia
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        textoSeptimoDia = textoNumero
        cantidad = diasDescanso
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoDiasDescanso = textoNumero
        cantidad = importeIsrAnual
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoIsrAnual = textoNumero
        cantidad = importeIsr
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoIsr = textoNumero
        cantidad = importeIsrAjuste
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoIsrAjuste = textoNumero
        cantidad = salarioBase
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoSalarioBase = textoNumero
        cantidad = importeExtra
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoImporteExtra = textoNumero
        cantidad = importeInfonavit
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoInfonavit = textoNumero
        cantidad = importeOtros
        digitos = 12
        NUMEROS(textoNumero, cantidad, digitos)
        campoOtros = textoNumero
        cantidad = totalExento
        digitos = 8
        NUMEROS(textoNumero, cantidad, digitos)
        campoExentoTotal = textoNumero
        If Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) > 0 Then tipoFiniquito = " D" Else tipoFiniquito = " 6"
        ' The record starts with the four-character key, a "0" and the first six characters of
        ' Text16 twice. With a six-character Text16, the start and end dates therefore land in
        ' columns 6 to 11 and 12 to 17, the columns BuscarFechaCapturada reads.
        registroParte1 = claveTrabajador & "0" & Strings.Left(Text16.Text, 6) & Strings.Left(Text16.Text, 6) & ceros & campoDiasPagados & campoReservado & " " & campoCompensacion & textoVacaciones & textoAguinaldo
        registroParte2 = campoSueldo & campoAdicionales & textoPrimaVacacional & campoFondo & campoIsrAnual & campoIsr & campoIsrAjuste & campoPrestamos & campoInfonavit & campoOtros & claveDepartamento & "0" & campoPeriodo & "0"
        registroParte3 = campoContador1 & campoContador2 & campoSalarioBase & campoExento & campoGravado & campoPercepciones & campoDeducciones
        registroParte4 = textoAdicionales & campoDiasFaltados & campoDiasTrabajados & campoSalarioCuota & campoSalarioIntegrado & campoSalarioMinimo & campoHorasTriples & campoHorasDobles & campoDescuento2 & campoDiasPrima & campoDiasVacaciones & campoDiasAguinaldo & "    "
        registroParte5 = textoIndemnizacion90 & textoIndemnizacion20 & textoPrimaAntiguedad & campoDiasIndemnizacion & campoDescuento1 & fechaAltaRegistro & fechaBajaRegistro & campoOtrasPercepciones & campoDiasFaltas & campoImporteExtra & textoSeptimoDia & campoContador3 & campoDiasDescanso & espacios2
        ' The five parts and the trailer form one line ending in "$". tipoFiniquito carries the "
        ' 6" or " D" value that the duplicate check accepts. The Mid assignment keeps the string's
        ' length and puts the exempt total in the eight characters from column 473.
        registroFiniquito = registroParte1 & registroParte2 & registroParte3 & registroParte4 & registroParte5 & "     .00" & tipoFiniquito & Space(99) & "$"
        Mid(registroFiniquito, 473, 8) = campoExentoTotal
        ' The record goes into the movement file at the record number shown in Label35, replacing
        ' whatever was stored there.
        FilePut(2, registroFiniquito, CLng(Val(Label35.Text)), True)
        GoTo CerrarArchivos
BuscarDepartamento:
        ' Departments are searched one by one by the two-character key in columns 4 and 5. The
        ' 12-character short name goes into the letter, and the 40-character name is kept as well.
        If indiceDepartamento > LOF(3) / 150 Then GoTo ImprimirRecibo
        FileGet(3, registroDepartamento, CLng(indiceDepartamento), True)
        If Mid(registroDepartamento, 4, 2) = claveDepartamento Then
        Else
            GoTo SiguienteDepartamento
        End If
        departamento = Mid(registroDepartamento, 12, 12)
        departamentoCompleto = Mid(registroDepartamento, 12, 40)
        GoTo ImprimirRecibo
SiguienteDepartamento:
        indiceDepartamento = indiceDepartamento + 1
        GoTo BuscarDepartamento
BuscarAlta:
        'AQUI COMIENZA LA CICLICA PARA BUSCAR EL ULTIMO ALTA
        posicion = LOF(1) / 600
        posicionReal = LOF(1) / 600
        parteEntera = Int(posicionReal)
        fraccion = posicionReal - parteEntera + 1
        salto = posicion
        saltoReal = posicionReal
BuscarAltaCiclo:
        If posicion < 1 Then posicion = 1
        If posicion > LOF(1) / 600 Then posicion = LOF(1) / 600
        FileGet(1, registroMaestro, CLng(posicion), True)
        ' When the step runs out without a match, claveDepartamento is cleared and encontradoAlta
        ' stays 0, so ValidarClave reports the key as missing.
        If saltoReal < 0.01 Then
            claveDepartamento = ""
            GoTo ValidarClave
        End If
        registroEncontrado = registroMaestro
        salto = salto / 2
        saltoReal = saltoReal / 2
        claveRegistro = Mid(registroEncontrado, 1, 4)
        If claveRegistro > claveBuscada Then
            posicion = posicion - salto
            posicionReal = posicionReal - saltoReal
            posicion = Int(posicionReal)
            parteEntera = Int(posicionReal)
            fraccion = posicionReal - parteEntera + 1
            GoTo BuscarAltaCiclo
        End If
        If claveRegistro < claveBuscada Then
            posicion = posicion + salto
            posicionReal = posicionReal + saltoReal
            posicion = Int(posicionReal)
            parteEntera = Int(posicionReal)
            fraccion = posicionReal - parteEntera + 1
            GoTo BuscarAltaCiclo
        End If
        ' On a match only the hire date in columns 73 to 78 is taken here; LeerMaestro reads the
        ' rest of the master record again later.
        fechaIngreso = Mid(registroEncontrado, 73, 6)
        encontradoAlta = 1
        GoTo ValidarClave
CalcularAntiguedad:
        'este es para el sueldo mensual
        sueldoMensual = Val(Label16.Text)
        If tipoSemana = 1 Then sueldoAjustado = sueldoMensual Else sueldoAjustado = sueldoMensual * 7 / 6
        fechaIngreso = Label17.Text
        fechaBaja = Text1.Text
        If Strings.Right(fechaIngreso, 2) > "25" Then siglo = "19" Else siglo = "20"
        fechaIngreso = Strings.Left(fechaIngreso, 4) & siglo & Strings.Right(fechaIngreso, 2)
        If Strings.Right(fechaBaja, 2) > "25" Then siglo = "19" Else siglo = "20"
        fechaBaja = Strings.Left(fechaBaja, 4) & siglo & Strings.Right(fechaBaja, 2)
        anioIngreso = Val(Strings.Right(fechaIngreso, 4))
        anioBaja = Val(Strings.Right(fechaBaja, 4))
        aniosCompletos = anioBaja - anioIngreso - 1
        If aniosCompletos >= 0 Then
        Else
            GoTo CompararFechas
        End If
        mes = Val(Mid(fechaIngreso, 3, 2))
        ' DIASMES returns two values in sufijoCien and digitoUnidad. The code takes the first
        ' minus (the second minus the day) as the day's position in its year, and counts between
        ' two positions inclusively, hence the +1.
        DIASMES(mes, sufijoCien, digitoUnidad)
        diaInicial = CDbl(sufijoCien) - (CDbl(digitoUnidad) - Val(Strings.Left(fechaIngreso, 2)))
        mes = 12
        DIASMES(mes, sufijoCien, digitoUnidad)
        diaFinal = CDbl(sufijoCien) - (CDbl(digitoUnidad) - 31)
        diasFinAnio = diaFinal - diaInicial + 1
        mes = 1
        DIASMES(mes, sufijoCien, digitoUnidad)
        diaInicial = CDbl(sufijoCien) - (CDbl(digitoUnidad) - 1)
        mes = Val(Mid(fechaBaja, 3, 2))
        DIASMES(mes, sufijoCien, digitoUnidad)
        diaFinal = CDbl(sufijoCien) - (CDbl(digitoUnidad) - Val(Strings.Left(fechaBaja, 2)))
        diasInicioAnio = diaFinal - diaInicial + 1
        ' For example, two whole years between, 200 days left in the hire year and 100 days in the
        ' payroll year give Int(2 * 365.25) + 300 = 1030.
        diasTotales = Int(aniosCompletos * 365.25) + diasFinAnio + diasInicioAnio
CompararFechas:
        ' Comparing the MMDD strings tells whether the anniversary has been reached in the payroll
        ' year. If not, the partial-year total stands; if it has, whole years are counted up to
        ' the last anniversary and AntiguedadMayor adds the days since. Within one calendar year
        ' aniosCompletos is -1, so the second branch starts from 0 and counts only the days
        ' between the two dates.
        If Mid(fechaIngreso, 3, 2) & Mid(fechaIngreso, 1, 2) > Mid(fechaBaja, 3, 2) & Mid(fechaBaja, 1, 2) Then
            diasTotales = Int(aniosCompletos * 365.25) + diasFinAnio + diasInicioAnio
        Else
            diasTotales = Int((aniosCompletos + 1) * 365.25)
            GoTo AntiguedadMayor
        End If
        diasAntiguedad = diasTotales
        ' aniosAntiguedad is fractional years on a 365-day base. Vacaciones fills aniosCumplidos
        ' from it, and that value is lowered by one whenever there is any seniority. Once
        ' seniority exceeds 365 days, diasAntiguedad keeps only the current partial year, which is
        ' what the indemnity step uses.
        aniosAntiguedad = diasAntiguedad / 365
        antiguedadTexto = Str(diasAntiguedad)
        Vacaciones(aniosAntiguedad, aniosCumplidos, tablaVacaciones, resultadoVacaciones)
        diasUltimoAnio = diasFinAnio + diasInicioAnio
        If diasAntiguedad > 0 Then aniosCumplidos = aniosCumplidos - 1
        If diasAntiguedad > 365 Then diasAntiguedad = diasUltimoAnio
        GoTo FinAntiguedad
AntiguedadMayor:
        mes = Val(Mid(fechaIngreso, 3, 2))
        DIASMES(mes, sufijoCien, digitoUnidad)
        diaInicial = CDbl(sufijoCien) - (CDbl(digitoUnidad) - Val(Strings.Left(fechaIngreso, 2)))
        mes = Val(Mid(fechaBaja, 3, 2))
        DIASMES(mes, sufijoCien, digitoUnidad)
        diaFinal = CDbl(sufijoCien) - (CDbl(digitoUnidad) - Val(Strings.Left(fechaBaja, 2)))
        ' With the anniversary passed, the days from the anniversary to the payroll date are
        ' added. Positions 100 and 150 with two whole years between give Int(3 * 365.25) + 51 =
        ' 1146, and 51 is kept as the last partial year.
        diasAntiguedad = diasTotales + (diaFinal - diaInicial + 1)
        antiguedadDias = diasAntiguedad
        antiguedadTexto = Str(diasAntiguedad)
        aniosAntiguedad = diasAntiguedad / 365
        Vacaciones(aniosAntiguedad, aniosCumplidos, tablaVacaciones, resultadoVacaciones)
        diasUltimoAnio = diaFinal - diaInicial + 1
        If diasAntiguedad > 0 Then aniosCumplidos = aniosCumplidos - 1
        If diasAntiguedad > 365 Then diasAntiguedad = diasUltimoAnio
FinAntiguedad:
        GoTo CalcularIndemnizacion
CalcularExentos:
        ' From here amounts are in hundredths: Label14's daily salary times 100, typed amounts
        ' times 100, and salarioMinimo as read. The long list of resets zeroes every working total
        ' before the tax is built.
        salarioDiario = Val(Label14.Text) * 100
        factorExento = 0
        indemnizacionGravada = 0
        indemnizacionExenta = 0
        acumulador1 = 0
        importeIsr = 0
        acumulador2 = 0
        acumulador3 = 0
        importeExtra = 0
        primaGravada = 0
        acumulador4 = 0
        acumulador5 = 0
        aguinaldoGravadoMensual = 0
        acumulador6 = 0
        acumulador7 = 0
        importeGravado = 0
        acumulador5 = 0
        subsidioEntregado = 0
        acumulador8 = 0
        acumulador9 = 0
        acumulador10 = 0
        acumulador11 = 0
        acumulador12 = 0
        primaGravada = 0
        acumulador6 = 0
        acumulador13 = 0
        isrResultado = 0
        acumulador7 = 0
        acumulador14 = 0
        aguinaldoGravadoMensual = 0
        aguinaldoGravado = 0
        acumulador5 = 0
        acumulador15 = 0
        acumulador4 = 0
        acumulador16 = 0
        acumulador17 = 0
        importeExtra = 0
        primaGravada = 0
        acumulador4 = 0
        acumulador5 = 0
        aguinaldoGravadoMensual = 0
        acumulador6 = 0
        acumulador7 = 0
        acumulador12 = 0
        importeGravado = 0
        acumulador13 = 0
        isrResultado = 0
        subsidioEntregado = 0
        subsidio = 0
        acumulado = acumulado + ajusteAcumulado
        minimoMensual = salarioMinimo * 30.4 + ajusteMinimo
        ' The exempt part of aguinaldo is 30 times salarioMinimo less what the history already
        ' paid, and never below 0; only the excess is taxed. With salarioMinimo 20000 and nothing
        ' paid, 600000 is exempt, so an aguinaldo of 8000.00 (800000) leaves 200000 taxed.
        ' totalExento adds the smaller of the exempt limit and the amount.
        aguinaldoExento = salarioMinimo * 30 - aguinaldoPagado
        If aguinaldoExento < 0 Then aguinaldoExento = 0
        If aguinaldoExento > importeAguinaldo * 100 Then totalExento = totalExento + importeAguinaldo * 100 Else totalExento = totalExento + aguinaldoExento
        If importeAguinaldo > 0 Then
            aguinaldoGravadoMensual = importeAguinaldo * 100 - aguinaldoExento
            aguinaldoGravado = aguinaldoGravadoMensual
            aguinaldoGravadoMensual = aguinaldoGravadoMensual / 12
        End If
        ' The vacation premium works the same way with 15 times salarioMinimo. Its taxed part and
        ' the full taxed aguinaldo are both divided by 12 when the monthly income is built.
        primaExenta = salarioMinimo * 15 - primaPagada
        If primaExenta < 0 Then primaExenta = 0
        If primaExenta > importePrimaVacacional * 100 Then totalExento = totalExento + importePrimaVacacional * 100 Else totalExento = totalExento + primaExenta
        If importePrimaVacacional > 0 Then primaGravada = importePrimaVacacional * 100 - primaExenta
        If primaGravada <= 0 Then primaGravada = 0
        If aguinaldoGravado < 1 Then aguinaldoGravado = 0
        If aguinaldoGravado = 0 Then aguinaldoConsiderado = importeAguinaldo Else aguinaldoConsiderado = aguinaldoExento
        If primaGravada = 0 Then primaConsiderada = importePrimaVacacional Else primaConsiderada = primaExenta
        ajusteFinal = 0
        ' The seniority, indemnity and tariff steps must run in this order: the indemnity
        ' exemption needs the seniority days, and the monthly income needs every taxed part.
        GoTo CalcularAntiguedad
CalcularIndemnizacion:
        ' The indemnity exemption has two parts. One is proportional to the days in the current
        ' partial year, with more than 182 days counted as 365; the other is 90 times
        ' salarioMinimo per counted year. Both are rounded to whole hundredths and turned into
        ' pesos, so 2 years at 20000 give 3600000 / 100 = 36000.00.
        If diasAntiguedad > 182 Then diasProporcionales = 365 Else diasProporcionales = diasAntiguedad
        factorExento = 0.2465753424657534
        exentoProporcional = Int(factorExento * diasProporcionales * salarioMinimo + 0.5) / 100
        exentoAnios = Int(aniosCumplidos * 90 * salarioMinimo + 0.5) / 100
        indemnizacionExenta = exentoProporcional + exentoAnios
        ' The taxed indemnity is the sum of the three indemnity boxes minus the exempt amount,
        ' never below 0. totalExento adds whichever of the two is smaller, in hundredths.
        If importeIndemnizacion90 + importeIndemnizacion20 + importePrimaAntiguedad > 0 Then indemnizacionGravada = ((importeIndemnizacion90 + importeIndemnizacion20 + importePrimaAntiguedad) * 100 - indemnizacionExenta * 100) / 100
        If indemnizacionGravada <= 0 Then indemnizacionGravada = 0
        If indemnizacionExenta > importeIndemnizacion90 + importeIndemnizacion20 + importePrimaAntiguedad Then totalExento = totalExento + (importeIndemnizacion90 + importeIndemnizacion20 + importePrimaAntiguedad) * 100 Else totalExento = totalExento + indemnizacionExenta * 100
        ' Monthly income is the daily salary times 365/12 plus a twelfth of taxed indemnity,
        ' compensation, aguinaldo, premium and vacations. A daily salary of 300.00 alone gives
        ' 30000 * 365 / 12 = 912500.
        ingresoMensual = salarioDiario * 365 / 12 + (indemnizacionGravada + importeCompensacion) * 100 / 12 + (aguinaldoGravado + primaGravada) / 12 + importeVacaciones * 100 / 12
        ' Below the monthly floor, below one hundredth, or with tipoSalario "A", no tariff lookup
        ' is made and importeIsr stays 0.
        If ingresoMensual < minimoMensual Then
            indiceTarifa = 1
            GoTo LimitarIsr
        End If
        If ingresoMensual < 1 Then
            indiceTarifa = 1
            GoTo LimitarIsr
        End If
        If tipoSalario = "A" Then
            indiceTarifa = 1
            GoTo LimitarIsr
        End If
        ' The tax is the difference between two tariff lookups: paso 1 uses the full monthly
        ' income and paso 2 the salary part only. ElegirPaso sends each lookup back to its own
        ' step.
        paso = 1
        GoTo BuscarTarifa
PrimerCalculo:
        isrMensual1 = isrCalculado
        ' A negative table result is raised to 0 before the difference is taken, and the same is
        ' done for the second lookup.
        If isrMensual1 <= 0 Then isrMensual1 = 0
        subsidio1 = tarifaSubsidio
        ingresoMensual = salarioDiario * 365 / 12
        paso = 2
        GoTo BuscarTarifa
SegundoCalculo:
        isrMensual2 = isrCalculado
        If isrMensual2 <= 0 Then isrMensual2 = 0
        subsidio2 = tarifaSubsidio
        ' The monthly difference in hundredths becomes a yearly amount in pesos: 150000 and 90000
        ' give (60000 / 100) * 12 = 7200. The subsidy difference is computed the same way.
        importeIsr = (isrMensual1 - isrMensual2) / 100 * 12
        subsidioCalculado = (subsidio1 - subsidio2) / 100 * 12
        GoTo LimitarIsr
BuscarTarifa:
        ' Tariff rows are scanned from indiceTarifa for the first row whose lower limit (columns 1
        ' to 12) is at most the income and whose upper limit (13 to 24) is at least the income,
        ' both times 100. An income beyond every row uses the last row. AplicarSubsidio resets
        ' indiceTarifa to 1 so the second lookup starts from the top.
        If indiceTarifa > LOF(4) / 48 Then
            FileGet(4, registroTarifa, CLng(LOF(4) / 48), True)
        Else
            FileGet(4, registroTarifa, CLng(indiceTarifa), True)
            If ingresoMensual >= Val(Strings.Left(registroTarifa, 12)) * 100 Then
            Else
                GoTo SiguienteTarifa
            End If
            If ingresoMensual <= Val(Mid(registroTarifa, 13, 12)) * 100 Then GoTo TarifaEncontrada
            GoTo SiguienteTarifa
        End If
TarifaEncontrada:
        ' The lower limit and the fixed fee in columns 25 to 36 are scaled by 100 to match the
        ' income's hundredths.
        limiteInferior = Val(Mid(registroTarifa, 1, 12)) * 100
        cuotaFija = Val(Mid(registroTarifa, 25, 12)) * 100
        GoTo SaltoTarifa
AplicarSubsidio:
        ' With tipoCalculo "G" the tax goes on without the subsidy step. Otherwise IniciarSubsidio
        ' sets subsidioCero to 0, so isrCalculado equals the table tax and tarifaSubsidio takes
        ' importeRegistro.
        If tipoCalculo = "G" Then
            isrResultado = totalLiquidacion
            indiceTarifa = 1
            GoTo ElegirPaso
        End If
        isrBase = totalLiquidacion
        subsidioBase = importeRegistro
        indiceTarifa = 1
        GoTo IniciarSubsidio
RestarSubsidio:
        subsidio = subsidioCero
        subsidioEntregado = subsidioBase
        tarifaSubsidio = subsidioBase
        subsidioRestado = subsidio
        isrCalculado = isrBase - subsidioRestado
        isrResultado = isrBase - subsidioRestado
        banderaSubsidio = 1
ElegirPaso:
        If paso = 1 Then GoTo PrimerCalculo
        If paso = 2 Then GoTo SegundoCalculo
SiguienteTarifa:
        indiceTarifa = indiceTarifa + 1
        GoTo BuscarTarifa
SaltoTarifa:
        GoTo PrepararCalculo
CalcularImpuesto:
        ' The rate in columns 37 to 48 is a percentage: times 100 and divided by 100^2 it becomes
        ' a fraction. With a rate of 10.88, income 1000000 and lower limit 800000, Int(200000 *
        ' 1088 / 10000) gives 21760, plus the fixed fee. totalLiquidacion holds the result only as
        ' scratch for AplicarSubsidio.
        porcentaje = Val(Mid(registroTarifa, 37, 12)) * 100
        excedente = ingresoMensual - limiteInferior
        impuestoMarginal = Int(excedente * (porcentaje / 100 ^ 2))
        totalLiquidacion = Int(impuestoMarginal) + cuotaFija
        GoTo AplicarSubsidio
PrepararCalculo:
        ajusteCuota = 0
        ajusteTarifa = 0
        banderaSubsidio = 1
        GoTo CalcularImpuesto
IniciarSubsidio:
        subsidioCero = 0
        indiceSubsidio = 1
        GoTo RestarSubsidio
' The receipt prints the net amount with additions at the top, then goes to ConvertirLetra with
' retornoLetra 2 so the amount in words comes before the body text.
ReciboFiniquito:
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & Space(46) & "BUENO POR: " & textoTotalNeto)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & "R E C I B I de     " & Strings.Left(nombreEmpresa, 40) & "la cantidad de")
        retornoLetra = 2
        GoTo ConvertirLetra
TextoFiniquito:
        PrintLine(7, margen & "Por  concepto  de  finiquito de  salarios,  horas extras,  septimos  dias")
        PrintLine(7, margen & "descansos obligatorios,  Vacaciones  proporcionales y  demas prestaciones")
        PrintLine(7, margen & "legales y contractuales devengadas hasta esta  fecha,  motivo por el cual")
        PrintLine(7, margen & "extiendo  este  recibo  finiquito,  dando  por  terminado  en  esta fecha")
        PrintLine(7, margen & "por  los  motivos  senalados  en  el  articulo  53  fraccion I  de la Ley")
        PrintLine(7, margen & "Federal del Trabajo  y  por mi propia voluntad la relacion de trabajo sin")
        PrintLine(7, margen & "reservarme accion alguna en contra de la Empresa o de sus Representantes.")
        PrintLine(7, "")
        PrintLine(7, margen & "FECHA DE INGRESO" & Space(30) & fechaIngreso)
        PrintLine(7, margen & "FECHA DE RENUNCIA" & Space(29) & fechaRenuncia)
        PrintLine(7, margen & "ANTIGUEDAD       " & Space(27) & Label18.Text & " DIAS")
        PrintLine(7, margen & "SALARIO DIARIO   " & Space(27) & Label14.Text)
        PrintLine(7, margen & "SALARIO INTEGRADO" & Space(27) & Label15.Text)
        If Val(Label25.Text) <> 0 Then PrintLine(7, margen & "SALARIO PROMEDIO     " & Space(27) & Label25.Text)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & "PARTE PROPORCIONAL DEL Aguinaldo                        " & textoAguinaldo)
        PrintLine(7, "")
        PrintLine(7, margen & "PARTE PROPORCIONAL DE Vacaciones                        " & textoVacaciones)
        PrintLine(7, margen & "Septimo Dia DE Vacaciones                               " & textoSeptimoDia)
        PrintLine(7, margen & "Prima Vacacional                                        " & textoPrimaVacacional)
        PrintLine(7, "")
        If importeCompensacion <> 0 Then PrintLine(7, margen & "COMPENSACION                                            " & textoCompensacion)
        If importeIndemnizacion90 <> 0 Then PrintLine(7, margen & "INDEMIZACION 90 DIAS                                    " & textoIndemnizacion90)
        If importeIndemnizacion20 <> 0 Then PrintLine(7, margen & "INDEMIZACION 20 DIAS X A¥O                              " & textoIndemnizacion20)
        If importePrimaAntiguedad <> 0 Then PrintLine(7, margen & "PRIMA DE ANTIGUEDAD 12 DIAS X A¥O                       " & textoPrimaAntiguedad)
        If importePrestamos <> 0 Then PrintLine(7, margen & "DESCUENTOS SOBRE PRESTAMOS                              " & textoPrestamos)
        If importeDescuento1 <> 0 Then PrintLine(7, margen & etiquetaDescuento1 & "                                     " & textoDescuento1)
        If importeDescuento2 <> 0 Then PrintLine(7, margen & etiquetaDescuento2 & "                                     " & textoDescuento2)
        If importeInfonavit <> 0 Then PrintLine(7, margen & "DESCUENTO Credito INFONAVIT                             " & textoInfonavit)
        If importeIsr <> 0 Then PrintLine(7, margen & "ISR                                                     " & textoIsr)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & Space(56) & "-------------")
        PrintLine(7, margen & Space(35) & "      T O T A L    = " & textoTotal)
        PrintLine(7, margen & Space(56) & "=============")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & lugarFecha)
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        ' The signature line is 46 underscores, the same width under which the name, RFC and IMSS
        ' number are printed.
        PrintLine(7, margen & "___________" & New String("_"c, 35))
        PrintLine(7, margen & "RECIBI   : " & nombreTrabajador)
        PrintLine(7, margen & "R.F.C.   = " & rfc)
        PrintLine(7, margen & "IMSS     = " & numeroImss)
        PrintLine(7, "")
        PrintLine(7, Space(33) & " T E S T I G O S")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, "")
        PrintLine(7, margen & "______________________________            ______________________________")
        ' After the receipt, RevisarRenuncia tests for type 1, which does not hold for type 2, so
        ' control moves on to GuardarMovimiento.
        GoTo RevisarRenuncia
ImprimirLetraFiniquito:
        PrintLine(7, margen & cantidadLetra)
        GoTo TextoFiniquito
ClaveNoExiste:
        ' Both error exits close every file number, including the emptied NOMINA output, before
        ' leaving.
        MsgBox("Esta Clave del Trabajador no existe", MsgBoxStyle.OkOnly)
        FileClose()
        Text2.Focus()
        GoTo Salir
FechaYaCapturada:
        MsgBox("Esta Fecha de la Nomina ya se Capturo", MsgBoxStyle.OkOnly)
        FileClose()
        GoTo Salir
BuscarFechaCapturada:
        ' The same halving search as BuscarAlta runs on the payroll file, using the key plus the
        ' rearranged start date from columns 6 to 11. An empty file goes straight to
        ' VerificarCaptura as not captured.
        posicion = LOF(8) / 600
        posicionReal = LOF(8) / 600
        parteEntera = Int(posicionReal)
        fraccion = posicionReal - parteEntera + 1
        salto = posicion
        saltoReal = posicionReal
        If LOF(8) / 600 = 0 Then GoTo VerificarCaptura
BuscarFechaCiclo:
        If posicion < 1 Then posicion = 1
        If posicion > LOF(8) / 600 Then posicion = LOF(8) / 600
        FileGet(8, registroNomina, CLng(posicion), True)
        ' If the step runs out, no record has this key and start date, and fechaCapturada is still
        ' 0.
        If saltoReal < 0.01 Then GoTo VerificarCaptura
        registroMovimiento = registroNomina
        salto = salto / 2
        saltoReal = saltoReal / 2
        fechaParametro = Mid(registroMovimiento, 6, 6)
        fechaParametro = Strings.Right(fechaParametro, 2) & Mid(fechaParametro, 3, 2) & Strings.Left(fechaParametro, 2)
        claveMovimiento = Mid(registroMovimiento, 1, 4) & fechaParametro
        If claveMovimiento > claveFecha Then
            posicion = posicion - salto
            posicionReal = posicionReal - saltoReal
            posicion = Int(posicionReal)
            parteEntera = Int(posicionReal)
            fraccion = posicionReal - parteEntera + 1
            GoTo BuscarFechaCiclo
        End If
        If claveMovimiento < claveFecha Then
            posicion = posicion + salto
            posicionReal = posicionReal + saltoReal
            posicion = Int(posicionReal)
            parteEntera = Int(posicionReal)
            fraccion = posicionReal - parteEntera + 1
            GoTo BuscarFechaCiclo
        End If
        ' A match may not be the first record with that key and date, so the scan backs up five
        ' records and walks forward. Each record's key, start date and end date (columns 12 to 17)
        ' are compared with the payroll date, and passing it ends the scan as not captured.
        posicion = posicion - 5
        If posicion <= 0 Then posicion = 1
RevisarMovimientos:
        If posicion > LOF(8) / 600 Then
            fechaCapturada = 0
            GoTo VerificarCaptura
        End If
        FileGet(8, registroNomina, CLng(posicion), True)
        registroMovimiento = registroNomina
        fechaParametro = Mid(registroMovimiento, 6, 6)
        fechaParametro = Strings.Right(fechaParametro, 2) & Mid(fechaParametro, 3, 2) & Strings.Left(fechaParametro, 2)
        claveMovimiento = Mid(registroMovimiento, 1, 4) & fechaParametro
        tipoMovimiento = Mid(registroMovimiento, 500, 1)
        fechaMovimiento = Mid(registroMovimiento, 12, 6)
        fechaMovimiento = Strings.Right(fechaMovimiento, 2) & Mid(fechaMovimiento, 3, 2) & Strings.Left(fechaMovimiento, 2)
        If claveMovimiento & fechaMovimiento > claveFecha & fechaInvertida2 Then
            fechaCapturada = 0
            GoTo VerificarCaptura
        End If
        ' Only a record with type 6 or D at position 500 and the payroll date as both start and end
        ' counts as already captured.
        If claveMovimiento & fechaMovimiento = claveFecha & fechaInvertida2 And (tipoMovimiento = "6" Or tipoMovimiento = "D") Then
        Else
            GoTo SiguienteMovimiento
        End If
        fechaCapturada = 1
        GoTo VerificarCaptura
SiguienteMovimiento:
        posicion = posicion + 1
        GoTo RevisarMovimientos
BuscarAltasPeriodo:
        ' The history is searched by key only. RetrocederAltas then walks back to the record
        ' before the first match so that SumarAltas can add up every record of the employee. An
        ' empty file or a key that is never found leaves both totals at 0.
        posicionAlta = LOF(8) / 600
        posicionAltaReal = LOF(8) / 600
        parteEntera = Int(posicionAltaReal)
        fraccion = posicionAltaReal - parteEntera + 1
        salto = posicionAlta
        saltoReal = posicionAltaReal
        If LOF(8) / 600 = 0 Then GoTo FinAltasPeriodo
BuscarAltasCiclo:
        If posicionAlta < 1 Then posicionAlta = 1
        If posicionAlta > LOF(8) / 600 Then posicionAlta = LOF(8) / 600
        FileGet(8, registroAltas, CLng(posicionAlta), True)
        If saltoReal < 0.01 Then GoTo FinAltasPeriodo
        salto = salto / 2
        saltoReal = saltoReal / 2
        claveRegistro = Mid(registroAltas, 1, 4)
        If claveRegistro = claveBuscada Then GoTo RetrocederAltas
        If claveRegistro > claveBuscada Then
            posicionAlta = posicionAlta - salto
            posicionAltaReal = posicionAltaReal - saltoReal
            posicionAlta = Int(posicionAltaReal)
            parteEntera = Int(posicionAltaReal)
            fraccion = posicionAltaReal - parteEntera + 1
            GoTo BuscarAltasCiclo
        End If
        If claveRegistro < claveBuscada Then
            posicionAlta = posicionAlta + salto
            posicionAltaReal = posicionAltaReal + saltoReal
            posicionAlta = Int(posicionAltaReal)
            parteEntera = Int(posicionAltaReal)
            fraccion = posicionAltaReal - parteEntera + 1
            GoTo BuscarAltasCiclo
        End If
RetrocederAltas:
        If posicionAlta <= 0 Then
            posicionAlta = 1
            GoTo SumarAltas
        End If
        If posicionAlta > LOF(8) / 600 Then GoTo FinAltasPeriodo
        FileGet(8, registroAltas, CLng(posicionAlta), True)
        registroAlta = registroAltas
        claveRegistro = Mid(registroAlta, 1, 4)
        ' The walk back stops at the first record with a smaller key, or at record 1.
        If claveRegistro < claveBuscada Then GoTo SumarAltas
        posicionAlta = posicionAlta - 1
        GoTo RetrocederAltas
SumarAltas:
        If posicionAlta > LOF(8) / 600 Then GoTo FinAltasPeriodo
        FileGet(8, registroAltas, CLng(posicionAlta), True)
        registroAlta = registroAltas
        claveRegistro = Mid(registroAlta, 1, 4)
        If claveRegistro > claveBuscada Then GoTo FinAltasPeriodo
        If claveRegistro = claveBuscada Then
        Else
            GoTo SiguienteAlta
        End If
        ' Only records whose date in columns 12 to 17 falls inside the period count. Each date is
        ' rearranged to YYYYMMDD with the century rule so string comparison orders them. Premium
        ' paid is read from columns 96 to 106 and aguinaldo from 60 to 70, both converted to
        ' hundredths.
        fechaBajaAlta = Mid(registroAlta, 12, 6)
        bajaComparar = Mid(fechaBajaAlta, 5, 2) & Mid(fechaBajaAlta, 3, 2) & Mid(fechaBajaAlta, 1, 2)
        If Mid(bajaComparar, 1, 2) >= "00" And Mid(bajaComparar, 1, 2) <= "25" Then siglo = "20" Else siglo = "19"
        bajaComparar = siglo & bajaComparar
        inicioComparar = Mid(fechaInicioPeriodo, 5, 2) & Mid(fechaInicioPeriodo, 3, 2) & Mid(fechaInicioPeriodo, 1, 2)
        If Mid(inicioComparar, 1, 2) >= "00" And Mid(inicioComparar, 1, 2) <= "25" Then sigloInicio = "20" Else sigloInicio = "19"
        inicioComparar = sigloInicio & inicioComparar
        finComparar = Mid(fechaFinPeriodo, 5, 2) & Mid(fechaFinPeriodo, 3, 2) & Mid(fechaFinPeriodo, 1, 2)
        If Mid(finComparar, 1, 2) >= "00" And Mid(finComparar, 1, 2) <= "25" Then sigloFin = "20" Else sigloFin = "19"
        finComparar = sigloFin & finComparar
        If bajaComparar >= inicioComparar And bajaComparar <= finComparar Then
        Else
            GoTo SiguienteAlta
        End If
        If Val(Mid(registroAlta, 96, 11)) > 0 Then primaPagada = primaPagada + Val(Mid(registroAlta, 96, 11)) * 100
        If Val(Mid(registroAlta, 60, 11)) > 0 Then aguinaldoPagado = aguinaldoPagado + Val(Mid(registroAlta, 60, 11)) * 100
        If Val(Mid(registroAlta, 60, 11)) > 0 And Mid(registroAlta, 500, 1) = "8" Then aguinaldoEnAlta = 1
SiguienteAlta:
        posicionAlta = posicionAlta + 1
        GoTo SumarAltas
FinAltasPeriodo:
        GoTo AjustarAguinaldo
Salir:
        ' Every path ends here, and FileClose() with no argument closes all open file numbers.
        FileClose()
    End Sub

End Class
