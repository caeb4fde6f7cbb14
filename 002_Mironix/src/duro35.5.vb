' Works out the gross wage that yields a target net pay typed on the form, after the contribution
' shares, ISR and an optional percentage of other deductions, and lists the result in List1.
' imprimir1 reads rates, caps and tariff tables from text files whose names carry a company code
' and a two-character suffix. It then runs a chain of labelled GoTo blocks: seniority, period
' setup, wage build-up, tariff lookup, subsidy, contributions, and a convergence test that raises
' the daily wage until net pay is within a cent of the target. Money stays in cents and period
' days in hundredths until the print blocks convert them. The first pass, which treats the target
' as the wage, is kept beside the converged pass so that both are shown, as a two-row summary or,
' when RECORD8 holds 1, as two itemised breakdowns; RECORD7 equal to 2 suppresses every list line.
Partial Public Class duro35
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs as one routine whose labels act as subroutines; blocks hand control back through GoTo
    ''' and the retorno1 and retorno2 selectors, so a new label must end in an explicit GoTo or it
    ''' falls into the next block.
    ''' </summary>
    Private Sub imprimir1()

        Dim valorCheck As String
        Dim diasActual, diasIngreso, diaAcum As Double
        Dim cvPatD, retPatD, gmpPatD, cfPatD, excPatD, ivPatD, pdPatD, cvObrD, retObrD, gmpObrD, cfObrD, excObrD, ivObrD, pdObrD, sdiD, liquidoD, otrosD, isrD, rcvD, imssD, devengadoD, diarioD As Double
        Dim leyendaDev As String
        Dim isrGuardado, imssGuardado, devGuardado, otrosIngresos, semanas, diasAdic, subsidioTabla, isrMensual, cuotaFijaIsr, limInferior As Double
        Dim tipoCalculo As String
        Dim ajusteTope, diasAno As Double
        Dim percepTxt As String
        Dim diasExtra As Double
        Dim leyendaLiq As String
        Dim liqIsr, liqImss, liqDevengado, liquidoAnt, ajuste, liquido, deduc3, deduc2, deduc1, percep3, percep2, otrasPercep, factorInteg, exento2, exento1, diasVacaciones, subsidioMensual As Double
        Dim tipoPago As String
        Dim subsidioEmp, isr As Double
        Dim nomPeriodo As String
        Dim diasCotiza, diasPeriodo, primaRiesgo As Double
        Dim periodosTxt As String
        Dim factorPeriodo As Double
        Dim diasSemana As String
        Dim tasaExcPat, topeUmas, tasaExcObr, tasaCuotaFija As Double
        Dim compania, numSalida As String
        Dim uma, minimo1, fuente8, fuente7 As Double
        Dim fuente6 As Single
        Dim fuente5, fuente4, fuente3, fuente2, fuente1 As Double
        Dim letras As String
        Dim record8, record7 As Double
        Dim fedia As String
        Dim iss1, iss2, minimo4 As Double
        Dim linea1, linea2, linea3, linea4, linea5, linea6, linea7, linea8, linea9, linea10, linea11 As Single
        Dim diasUltimoAno, anosAntig, diasTotales, diasAntig, diaFinal, mesNum, anosCompletos, anoHoy As Double
        Dim fechaHoy As String
        Dim anoIngreso As Double
        Dim siglo, fechaIngreso, txtPctTot, txtPctPat, txtPctTrab As String
        Dim pctTot, pctPat As Double
        Dim txtTotGen, txtTotPat, txtTotTrab As String
        Dim totGeneral, totPat, totTrab As Double
        Dim txtNomina, txtCero5 As String
        Dim impNomina As Double
        Dim txtIsr, txtCero4, txtInfonavit, txtCero3 As String
        Dim infonavit As Double
        Dim txtCvTot, txtCvPat, txtCvObr, txtRetTot, txtRetPat, txtRetObr, txtSsTot, txtSsPat, txtSsTrab, txtGuarderia, txtCero2 As String
        Dim topeBase, guarderias As Double
        Dim txtRiesgo, txtPrima, txtCero1 As String
        Dim riesgoTrabajo As Double
        Dim txtIvTot, txtIvPat, txtIvObr, txtGmpTot, txtGmpPat, txtGmpObr, txtPdTot, txtPdPat, txtPdObr, txtExcTot, txtExcPat, txtExcObr, txtCfTot, txtCfPat, txtCfObr, txtInteg, txtSdoInteg, txtSalario, txtSdoDiario As String
        Dim devengadoPesos, integradoPeriodo, retorno2 As Double
        Dim leyenda As String
        Dim imssTotal, impCvPat, impCvObr, impRetPat, impRetObr, impIvPat, impIvObr, impGmpPat, impGmpObr, impPdPat, impPdObr, impExcPat, impExcObr, impCfPat, impCfObr As Double
        Dim txtIntegrado2, txtLiquido2, txtOtros2, txtIsr2, txtRcv2, txtImss2, txtDevengado2, txtDiario2, txtIntegrado1, txtLiquido1, txtOtros1, txtIsr1, txtRcv1, txtImss1, txtDevengado1, txtDiario1 As String
        Dim limInfSub, subsidioAux, impuestoMarginal, excedente, tasaExcedente, basePeriodo, extraSemanas, totalPatron, pctTrab, isrPeriodo, isrMenosSub, subDiario, isrDiario, resultado, retorno1 As Double
        Dim baseMensual, topeMensual, diasFalta, septimo, factorTotal, flagQuincena, incremento, ajusteFinal, diferencia, sueldoPeriodo As Double
        Dim rcvObr, cvPat, cvObr, retPat, retObr, cfPat, cfObr, baseExc, excPat, excObr, tope2, tope, gmpPat, gmpObr, ivPat, ivObr, otros, pdPat, pdObr, sdi, imss, integrado As Double
        Dim factorExtras, importeTriples, importeDobles, horasDobles, horasTriples, factorPremio, factorDominical, factorAguinaldo, factorPrima, primaVac, diasAguinaldo, diarioDevengado, devengado As Double
        Dim subsidioPeriodo, isrNeto, sueldoDiario, diarioEstim, montoObjetivo As Double
        Dim primaRiesgoTxt As String
        Dim porcOtros As Double
        Dim porcOtrosTxt, aplicaIsr, aplicaImss, montoTxt, diasTxt, diasPagoTxt As String
        Dim diasPago As Double
        Dim formato2, formato1 As String
        Dim diasMes, aux3 As Double
        Dim tipoMes, periodo As String
        Dim iteraciones, bandera, aux2, aux1, regTabla2, regSubsidio, indice6, indice5, indice4 As Double
        Dim formatoPct, sangria As String
        Dim opcion, regIsr, indice3, indice2, pasada, numLargo, numEntrada As Double
        Dim porcNomina As String
        Dim sobretasa As Double
        Dim sobretasaTxt, sobretasaNum As String
        Dim topeRiesgo, tasaCv, vecesUma, vecesMinimo, minimoInteg As Double
        Dim margen As String

        ' Each file is opened on handle 1 and closed before the next open reuses that handle;
        ' handles 3 and 6 stay open for the table scans and are released by the parameterless
        ' FileClose calls on every exit path.
        List1.Items.Clear()
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Input)
        Input(1, valorCheck)
        FileClose(1)

        Dim registro1 As String = New String(" "c, 48)
        Dim registro2 As String = New String(" "c, 48)
        Dim registro3 As String = New String(" "c, 48)

        ' RECORD7 and RECORD8 are single numbers that switch output: RECORD7 equal to 2 hides all
        ' List1 lines, and RECORD8 equal to 1 selects the itemised breakdown and reads the risk
        ' premium from Text7.
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Input)
        Input(1, record7)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input)
        Input(1, record8)
        FileClose(1)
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
        ' The left margin is built from the tenth value of LINEAS.TXT, so that value must be a
        ' non-negative whole number for Space to accept it.
        margen = Space(CInt(linea10))
        Input(1, linea11)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, compania)
        FileClose(1)
        ' FEDIA is keyed by the company code from MCIA.TXT, and its last two characters become the
        ' suffix of every rate and tariff file opened below, so all figures come from one matching
        ' set.
        FileOpen(1, La400.Text & "FEDIA" & compania & ".TXT", OpenMode.Input)
        Input(1, fedia)
        FileClose(1)
        FileOpen(1, La400.Text & "ISS" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        Input(1, iss1)
        Input(1, iss2)
        FileClose(1)

        ' NUMEROS takes a value and a width and returns formatted text in numSalida; the
        ' payroll-tax percentage is kept as that text and read back with Val when the tax is
        ' computed.
        numEntrada = Val(TextBox2.Text)
        numLargo = 4
        NUMEROS(numSalida, numEntrada, numLargo)
        porcNomina = numSalida
        numEntrada = Val(TextBox1.Text)
        numLargo = 5
        NUMEROS(numSalida, numEntrada, numLargo)
        sobretasaNum = numSalida
        ' The surcharge is typed as a whole percentage and becomes a fraction here; for example,
        ' if the formatted text parses to 15, sobretasa is 0.15 and the payroll tax is later
        ' raised by 15 percent of itself.
        sobretasa = Val(sobretasaNum) / 100
        sobretasaTxt = Str(sobretasa)
        sobretasaTxt = Strings.Right("   " & sobretasaTxt, 3)

        FileOpen(1, La400.Text & "MIN1" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        Input(1, minimo1)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN2" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        ' The MIN2 value (uma) is in cents; every cap below divides it by 100 for pesos or
        ' multiplies it by days in hundredths, so it must share the cents scale used for
        ' devengado.
        Input(1, uma)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        Input(1, minimo4)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG1" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        ' The four SEG values are percentages: the fixed-quota rate, worker and employer rates on
        ' the slice above three uma, and topeUmas, the uma multiple that caps the iv and cv
        ' branches and the 5 percent contribution.
        Input(1, tasaCuotaFija)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG2" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        Input(1, tasaExcObr)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG3" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        Input(1, topeUmas)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG4" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Input)
        Input(1, tasaExcPat)
        FileClose(1)

        ' Both tariff files are random-access with 48-character records, each holding four
        ' 12-character numbers: lower limit, upper limit, fixed amount and rate percent, read in
        ' pesos and scaled to cents.
        FileOpen(3, La400.Text & "TAR1" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Random, , , 48)
        ' regIsr and regTabla2 are one-based record cursors for the linear scans of TAR1 and TAR2;
        ' each scan resets its cursor to 1 when it finishes so that the next lookup starts from
        ' the top.
        pasada = 1
        indice2 = 1
        indice3 = 1
        regIsr = 1
        opcion = 0
        sangria = Space(2)
        formatoPct = "##.##"
        indice4 = 1
        indice5 = 1
        indice6 = 1
        regSubsidio = 1
        FileOpen(6, La400.Text & "TAR2" & Strings.Right(fedia, 2) & ".TXT", OpenMode.Random, , , 48)
        regTabla2 = 1
        ' iteraciones counts passes of the wage search and bandera marks that the 50-pass limit
        ' was reached once; both reset to 0 when a result is accepted.
        aux1 = 0
        aux2 = 0
        bandera = 0
        iteraciones = 0
        periodo = Combo1.Text
        ' A weekly period pays six worked days, and diasSemana 6 is what CalculaSueldo later uses
        ' to add the seventh day.
        If periodo = "S" Then
            tipoMes = "M"
            diasSemana = "6"
            factorPeriodo = 1
        End If
        aux3 = 1
        If periodo = "Q" Then diasMes = 2 Else diasMes = Val(periodosTxt)
        formato1 = "####,###.##"
        formato2 = "###,###.##"
        ' diasPago and diasPagoTxt are overwritten in Periodos before any use; diasPagoTxt ends up
        ' holding the period length in hundredths of a day as text.
        diasPago = 1500
        diasPagoTxt = "600"
        If periodo = "M" Then
            diasTxt = Text2.Text
        Else
            diasTxt = ""
        End If
        montoTxt = Text3.Text
        aplicaImss = Combo2.Text
        ' An empty or two-space combo means the option applies, so only an explicit other value
        ' such as N switches contributions or ISR off.
        If aplicaImss = "" Or aplicaImss = "  " Then aplicaImss = "S"
        aplicaIsr = Combo3.Text
        If aplicaIsr = "" Or aplicaIsr = "  " Then aplicaIsr = "S"
        porcOtrosTxt = Text6.Text
        If porcOtrosTxt = "" Or porcOtrosTxt = "  " Then porcOtrosTxt = "0"
        porcOtros = Val(porcOtrosTxt)
        ' The risk premium is typed as a percentage and kept as a fraction; it is read only when
        ' the itemised breakdown is chosen, which is also the only path that uses it.
        If record8 = 1 Then
            primaRiesgoTxt = Text7.Text
            primaRiesgo = Val(primaRiesgoTxt)
            primaRiesgo = primaRiesgo / 100
        End If
        ' The target is held in cents; for example, 5000.00 typed in Text3 gives 500000.
        montoObjetivo = Val(montoTxt) * 100
        ' Seniority runs first because it sets diasVacaciones and factorInteg, which the wage
        ' integration and the capped contribution bases need.
        GoTo Antiguedad

Periodos:
        ' Period lengths are in hundredths of a day: a weekly period pays 6.00 days but 7.00 are
        ' counted for contributions, while fortnight and month use 15.00 and 30.00 for both.
        If periodo = "S" Then
            diasPeriodo = 600
            diasCotiza = 700
            nomPeriodo = "SEMANAL  "
        End If
        If periodo = "Q" Then
            diasPeriodo = 1500
            diasCotiza = 1500
            nomPeriodo = "QUINCENAL"
        End If
        If periodo = "M" Then
            diasPeriodo = 3000
            diasCotiza = 3000
            nomPeriodo = "MENSUAL  "
        End If
        ' Any Combo1 value other than S, Q or M leaves diasPeriodo at 0, and the routine closes
        ' its files and stops before dividing by it.
        If diasPeriodo = 0 Then
            FileClose()
            Exit Sub
        End If
        ' A day count typed in Text2 replaces the standard length only for monthly runs, because
        ' diasTxt is blank otherwise; 28 becomes 2800.
        If Val(diasTxt) <> 0 Then
            diasPeriodo = Val(diasTxt) * 100
            diasCotiza = Val(diasTxt) * 100
        End If
        ' diarioEstim is the target spread per day in cents.
        diarioEstim = montoObjetivo / (diasPeriodo / 100)
        If diarioEstim >= minimo1 Then diasPago = diasPeriodo
        ' diasPago ends equal to diasPeriodo; CalculaSueldo divides diasPagoTxt by 100, so from
        ' there on diasPago holds whole days, not hundredths.
        diasPago = diasPeriodo
        diasPagoTxt = Str(diasPago)
        ' The starting daily wage treats the target as gross pay. Weekly divides by 7 because six
        ' paid days plus the added seventh day make seven; for example, 70000 cents gives 10000 a
        ' day. Other periods divide by the day count, so 500000 over 15.00 days gives 33333.33.
        If periodo = "S" Then
            If diasPago < 600 Then
                sueldoDiario = Int(montoObjetivo / diasPago * 6 / 7) * 100
            Else
                sueldoDiario = montoObjetivo / 7
            End If
        Else
            sueldoDiario = montoObjetivo / (diasPago / 100)
        End If
        ' The estimate now enters the loop: CalculaSueldo, tariff lookups, AplicaSubsidio,
        ' contributions, then the convergence test, which returns here with a raised sueldoDiario
        ' until net pay matches.
        GoTo CalculaSueldo

AplicaSubsidio:
        ' Int(x + 0.5) rounds to the nearest cent; a negative result is floored at zero before the
        ' period subsidy is subtracted.
        isrNeto = Int(isr - subsidioEmp + 0.5)
        If isrNeto < 0 Then isr = 0 Else isr = isrNeto
        ' The monthly subsidy becomes a daily amount through 12/365 and is then multiplied by the
        ' paid days; a weekly run adds 7/6 because six paid days cover a seven-day week. For
        ' example, a monthly 40000 cents over 15 days gives about 19726.
        If tipoPago = "G" Then
            subsidioPeriodo = 0
        Else
            If periodo = "S" Then
                subsidioPeriodo = subsidioMensual * 12 / 365
                subsidioPeriodo = subsidioPeriodo * 7 / 6
                subsidioPeriodo *= diasPago
            Else
                subsidioPeriodo = subsidioMensual * 12 / 365
                subsidioPeriodo *= diasPago
            End If
        End If
        ' Subtracting the subsidy can leave isr below zero; the print blocks show that with a
        ' leading minus sign rather than clamping it.
        isr -= subsidioPeriodo
        ' Daily earnings in cents use the contribution days (7.00 for a week), which is the base
        ' for every integration factor below.
        diarioDevengado = devengado / (diasCotiza / 100)
        ' Defaults of 15 bonus days and a 25 percent vacation premium apply when the fields are
        ' zero or blank; vacation days keep the seniority result unless Text11 is positive.
        If Val(Text10.Text) > 0 Then diasAguinaldo = Val(Text10.Text) Else diasAguinaldo = 15
        If Val(Text11.Text) > 0 Then diasVacaciones = Val(Text11.Text)
        If Val(Text12.Text) > 0 Then primaVac = Val(Text12.Text) / 100 Else primaVac = 0.25
        ' Each factor is a daily share rounded to hundredths of a cent; for example, 33333.33 a
        ' day with 12 vacation days at 0.25 gives 273.97, and 15 bonus days give 1369.86.
        factorPrima = Int(diarioDevengado * diasVacaciones * primaVac / 365 * 100 + 0.5) / 100
        factorAguinaldo = Int(diarioDevengado * diasAguinaldo / 365 * 100 + 0.5) / 100
        If Combo4.Text = "S" Then factorDominical = Int(diarioDevengado * 0.25 / 7 * 100 + 0.5) / 100 Else factorDominical = 0
        ' Text14 is a percentage of daily earnings; multiplying by 100 and dividing by 10000 is
        ' the same as dividing by 100, so 10 gives a tenth of a day.
        If Val(Text14.Text) > 0 Then factorPremio = Int(diarioDevengado * (Val(Text14.Text) * 100) / 10000 * 100 + 0.5) / 100 Else factorPremio = 0
        ' Overtime hours in Text15 are split with the first 9 at double rate and the rest at
        ' triple; for example, 12 hours give 9 doubles and 3 triples, and 5 hours give 5 doubles
        ' and no triples.
        horasTriples = Val(Text15.Text) - 9
        If horasTriples < 0 Then
            horasTriples = 0
            horasDobles = Val(Text15.Text)
        Else
            horasDobles = 9
        End If
        ' An hourly rate is the daily rate over 8, and the overtime total is spread back over the
        ' contribution days to become a daily factor.
        importeDobles = horasDobles * (2 * (diarioDevengado / 8))
        importeTriples = horasTriples * (3 * (diarioDevengado / 8))
        factorExtras = Int((importeDobles + importeTriples) / (diasCotiza / 100) * 100 + 0.5) / 100
        ' The integrated daily wage adds every factor to daily earnings; multiplied by the
        ' contribution days it becomes the base for the pd, iv and gmp shares, and sdi keeps the
        ' daily figure for printing.
        integrado = diarioDevengado + factorPrima + factorAguinaldo + factorDominical + factorPremio + factorExtras
        imss = integrado * (diasCotiza / 100)
        sdi = imss / (diasCotiza / 100)
        pdObr = imss * 0.01 * 0.25
        pdPat = imss * 0.01 * 0.7
        otros = devengado * porcOtros / 100
        ivObr = imss * 0.00625
        ivPat = imss * 0.0175
        gmpObr = imss * 0.00375
        gmpPat = imss * 0.0105
        ' Each cap is built in pesos as uma times 30 times 25, multiplied by the branch rate,
        ' rounded to cents, scaled back to cents and prorated per day. A worker share above its
        ' cap replaces both the worker and the employer share with their capped values.
        tope = uma / 100 * 30
        tope *= 25
        tope2 = Int(tope * 0.0105 * 100 + 0.5) / 100
        tope2 *= 100
        tope = Int(tope * 0.00375 * 100 + 0.5) / 100
        tope *= 100
        If gmpObr > tope / 30 * (diasCotiza / 100) Then
            gmpObr = tope / 30 * (diasCotiza / 100)
            gmpPat = tope2 / 30 * (diasCotiza / 100)
        End If
        ' Only the slice of the base between 3 and 25 uma per contribution day is charged at the
        ' SEG2 and SEG3 rates; for example, with a uma of 10000 over 15.00 days, a base of 600000
        ' is charged on 600000 minus 450000, which is 150000.
        If imss > Int(uma * 3 * (diasCotiza / 100) + 0.5) Then
            ' imss is reused as a scratch base from here; it is recomputed before the cv shares
            ' and gets its final meaning, the worker total, at the IMSS decision below.
            baseExc = imss
            If baseExc > Int(uma * 25 * (diasCotiza / 100) + 0.5) Then baseExc = Int(uma * 25 * (diasCotiza / 100) + 0.5)
            imss = baseExc - Int(uma * 3 * (diasCotiza / 100) + 0.5)
            excObr = imss * (tasaExcObr / 100)
            excPat = imss * (tasaExcPat / 100)
        Else
            excObr = 0
            excPat = 0
        End If
        tope = uma / 100 * 30
        tope *= 25
        tope2 = Int(tope * (tasaExcPat / 100) * 100 + 0.5) / 100
        tope2 *= 100
        tope = Int(tope * (tasaExcObr / 100) * 100 + 0.5) / 100
        tope *= 100
        If excObr > tope / 30 * (diasCotiza / 100) Then
            excObr = tope / 30 * (diasCotiza / 100)
            excPat = tope2 / 30 * (diasCotiza / 100)
        End If
        tope = uma / 100 * 30
        tope *= 25
        tope2 = Int(tope * 1 / 100 * 0.7 * 100 + 0.5) / 100
        tope2 *= 100
        tope = Int(tope * 1 / 100 * 0.25 * 100 + 0.5) / 100
        tope *= 100
        If pdObr > tope / 30 * (diasCotiza / 100) Then
            pdObr = tope / 30 * (diasCotiza / 100)
            pdPat = tope2 / 30 * (diasCotiza / 100)
        End If
        ' The iv branch caps at topeUmas uma from the SEG file instead of 25.
        tope = uma / 100 * 30
        tope *= topeUmas
        tope2 = Int(tope * 0.0175 * 100 + 0.5) / 100
        tope2 *= 100
        tope = Int(tope * 0.00625 * 100 + 0.5) / 100
        tope *= 100
        If ivObr > tope / 30 * (diasCotiza / 100) Then
            ivObr = tope / 30 * (diasCotiza / 100)
            ivPat = tope2 / 30 * (diasCotiza / 100)
        End If
        cfObr = 0
        ' The fixed quota is charged only to the employer, at the SEG1 rate on one uma per
        ' contribution day, whatever the wage.
        cfPat = Int(uma * (tasaCuotaFija / 100) * (diasCotiza / 100) + 0.5)
        tope = uma / 100 * 30
        tope *= 25
        tope = Int(tope * (tasaCuotaFija / 100) * 100 + 0.5) / 100
        tope *= 100
        If cfPat > tope / 30 * (diasCotiza / 100) Then cfPat = tope / 30 * (diasCotiza / 100)
        ' The retirement and cv shares use devengado minus both exempt amounts, times the
        ' seniority factor, rather than the summed integration factors.
        imss = (devengado - (exento1 + exento2)) * factorInteg
        retObr = 0
        retPat = imss * 0.02
        tope = uma / 100 * 30
        tope *= 25
        tope2 = Int(tope * 0.02 * 100 + 0.5) / 100
        tope2 *= 100
        If retPat > tope2 / 30 * (diasCotiza / 100) Then retPat = tope2 / 30 * (diasCotiza / 100)
        imss = (devengado - (exento1 + exento2)) * factorInteg
        cvObr = imss * 0.01125
        vecesUma = 0
        tasaCv = 0
        vecesMinimo = 0
        minimoInteg = minimo4 / 100 * factorInteg
        ' Both ratios use cents: vecesUma compares the daily wage with uma, and vecesMinimo
        ' compares it with the MIN4 minimum scaled by the integration factor. The employer cv rate
        ' rises band by band, so a wage of 2.2 uma falls in the band above 2 and up to 2.5; below
        ' 1 uma no band applies and the rate stays 0 unless the minimum rule sets it.
        vecesUma = sueldoDiario / 100 / (uma / 100)
        vecesMinimo = sueldoDiario / minimoInteg
        If vecesUma >= 1 And vecesUma <= 1.5 Then tasaCv = 0.03413
        If vecesUma > 1.5 And vecesUma <= 2 Then tasaCv = 0.04
        If vecesUma > 2 And vecesUma <= 2.5 Then tasaCv = 0.04353
        If vecesUma > 2.5 And vecesUma <= 3 Then tasaCv = 0.04588
        If vecesUma > 3 And vecesUma <= 3.5 Then tasaCv = 0.04756
        If vecesUma > 3.5 And vecesUma <= 4 Then tasaCv = 0.04882
        If vecesUma > 4 Then tasaCv = 0.05331
        ' A wage at or below one integrated minimum (the ratio is in cents) overrides the UMA band.
        If vecesMinimo / 100 <= 1 Then tasaCv = 0.0315
        cvPat = imss * tasaCv
        ' The cv cap uses topeUmas like the iv branch, and the employer cap uses whichever band
        ' rate was chosen.
        tope = uma / 100 * 30
        tope *= topeUmas
        tope2 = Int(tope * tasaCv * 100 + 0.5) / 100
        tope2 *= 100
        tope = Int(tope * 0.01125 * 100 + 0.5) / 100
        tope *= 100
        If cvObr > tope / 30 * (diasCotiza / 100) Then
            cvObr = tope / 30 * (diasCotiza / 100)
            cvPat = tope2 / 30 * (diasCotiza / 100)
        End If
        ' When contributions apply but taxable earnings are at most one uma per contribution day,
        ' the worker owes nothing and the employer shares stay as computed. When they apply above
        ' that threshold, imss becomes the sum of the worker shares; any other Combo2 value zeroes
        ' every share on both sides.
        If devengado - (exento1 + exento2) <= Int(uma * (diasCotiza / 100) + 0.5) And (aplicaImss = "" Or aplicaImss = "S") Then
            imss = 0
            rcvObr = 0
        Else
            imss = pdObr + ivObr + excObr + cfObr + gmpObr + retObr + cvObr
            ' rcvObr keeps the worker cv share apart so the summary can print it in its own R.C.V.
            ' column and subtract it from the imss column.
            rcvObr = cvObr
            If Not (aplicaImss = "" Or aplicaImss = "S") Then
                imss = 0
                rcvObr = 0
                pdObr = 0
                ivObr = 0
                excObr = 0
                cfObr = 0
                gmpObr = 0
                retObr = 0
                cvObr = 0
                pdPat = 0
                ivPat = 0
                excPat = 0
                cfPat = 0
                gmpPat = 0
                retPat = 0
                cvPat = 0
            End If
        End If
        ' Every amount is rounded to whole cents before net pay is taken, so the difference tested
        ' below is an integer count of cents.
        otrasPercep = Int(otrasPercep + 0.5)
        percep2 = Int(percep2 + 0.5)
        exento1 = Int(exento1 + 0.5)
        exento2 = Int(exento2 + 0.5)
        percep3 = Int(percep3 + 0.5)
        devengado = Int(devengado + 0.5)
        imss = Int(imss + 0.5)
        isr = Int(isr + 0.5)
        deduc1 = Int(deduc1 + 0.5)
        deduc2 = Int(deduc2 + 0.5)
        deduc3 = Int(deduc3 + 0.5)
        liquido = Int(liquido + 0.5)
        ajuste = Int(ajuste + 0.5)
        devengado += ajuste
        sueldoPeriodo = Int(sueldoPeriodo + 0.5)
        ' Net pay is gross minus the worker shares, ISR, three deductions and the Text6 percentage
        ' of gross.
        liquido = devengado - (imss + isr + deduc1 + deduc2 + deduc3 + otros)
        iteraciones += 1
        ' After 50 passes the first arrival only sets bandera; on any later pass, net pay that
        ' rose since the last pass is accepted as a 1-cent difference, which ends an oscillating
        ' search.
        If iteraciones >= 50 Then
            If bandera = 0 Then
                bandera = 1
            Else
                If liquido > liquidoAnt Then
                    diferencia = 1
                    GoTo Compara
                End If
            End If
        End If
        ' The first pass goes through Devengado to store the figures computed with the starting
        ' estimate, which the output shows as the first row or first breakdown.
        If pasada = 1 Then GoTo Devengado
Siguiente:
        pasada += 1
        ' diferencia is net pay minus target rounded to cents, and liquidoAnt keeps this pass for
        ' the rise test above.
        diferencia = Int(liquido - montoObjetivo + 0.5)
        liquidoAnt = liquido
Compara:
        ' A result 0 or 1 cent away is accepted, and the leftover is moved into ISR so net pay
        ' equals the target exactly; for example, net 500001 against 500000 adds 1 to isr.
        If diferencia = 1 Or diferencia = 0 Then
            ajusteFinal = liquido - montoObjetivo
            isr += ajusteFinal
            liquido -= ajusteFinal
            liquidoAnt = 0
            bandera = 0
            iteraciones = 0
            ' With RECORD8 set to 1, the converged gross, IMSS and ISR are kept as the LIQUIDO
            ' breakdown, and the itemised output runs instead of the summary.
            If record8 = 1 Then
                liqDevengado = devengado
                liqImss = imss
                liqIsr = isr
                leyendaLiq = "LIQUIDO"
            End If
            If record8 = 1 Then GoTo Desglose
            GoTo Imprime
        End If
        ' The shortfall in cents is spread over the paid days to give a daily raise; beyond a 1
        ' percent gap the divisor gets one extra day to damp the step. For example, target 500000,
        ' net 470000 and 15 days is a 6 percent gap, so 30000/16 adds 1875 to the daily wage.
        If Math.Abs(montoObjetivo - liquido) / montoObjetivo > 0.01 Then
            incremento = montoObjetivo - liquido
            incremento /= diasPago + 1
            incremento /= 1
        Else
            incremento = montoObjetivo - liquido
            incremento /= diasPago
            incremento /= 1
        End If
        ' A zero step would repeat the same pass forever, so a minimum of 0.1 keeps the search
        ' moving.
        If incremento = 0 Then incremento = 0.1
        sueldoDiario += incremento
        GoTo CalculaSueldo
Salir:
        FileClose()
        Exit Sub

CalculaSueldo:
        ' The first branch needs tipoPago P or G on a fortnight; other cases take the second
        ' branch, which also loads other income from percepTxt.
        If (tipoPago = "P" Or tipoPago = "G") And periodo = "Q" Then
            flagQuincena = 1
            factorTotal = factorPeriodo + diasExtra
            diasPago = Val(diasPagoTxt) / 100
            sueldoPeriodo = Int(sueldoDiario * diasPago + 0.5)
        Else
            factorTotal = factorPeriodo
            flagQuincena = 0
            diasPago = Val(diasPagoTxt) / 100
            ' Period pay is the paid days times the daily wage in cents.
            sueldoPeriodo = Val(diasPagoTxt) / 100 * sueldoDiario
            otrasPercep = Val(percepTxt)
            ' For weekly runs the seventh day is added as period pay over diasSemana times (7
            ' minus diasSemana); with 6 days and 10000 a day this is 60000 plus 10000, so 70000.
            septimo = sueldoPeriodo
            If periodo = "S" Then
                diasAno = 365
                diasSemana = CStr(Val(diasSemana))
                septimo /= CDbl(diasSemana)
                diasFalta = 6 - CDbl(diasSemana) + 1
                septimo *= diasFalta
                sueldoPeriodo = Int(sueldoPeriodo + septimo + 0.5)
            Else
                septimo = 0
                diasAno = 365
            End If
        End If
        ' Gross pay is the period salary plus every other income and both exempt amounts, still in
        ' cents.
        devengado = sueldoPeriodo + otrasPercep + percep2 + exento1 + exento2 + percep3
        topeMensual = minimo1 * 30.4 + ajusteTope
        ' The ISR base is the daily wage brought to a month as 365/12 days; for example, 33333.33
        ' a day gives about 1013888.9 cents.
        baseMensual = sueldoDiario * diasAno / 12
        ' A base under one cent, or tipoCalculo A, skips both tariff lookups and goes straight to
        ' subsidy and contributions.
        If baseMensual < 1 Then
            regIsr = 1
            GoTo AplicaSubsidio
        End If
        If tipoCalculo = "A" Then
            regIsr = 1
            GoTo AplicaSubsidio
        End If
BuscaTarifa:
        ' The linear scan advances regIsr until the base lies between the lower limit and the
        ' upper limit plus one cent. A cursor past the last record takes the last record
        ' unchecked, so bases above the table use its top bracket; an empty file leaves the limits
        ' as they were.
        If LOF(3) / 48 <> 0 Then
            If regIsr > LOF(3) / 48 Then
                FileGet(3, registro1, CLng(LOF(3) / 48), True)
            Else
                FileGet(3, registro1, CLng(regIsr), True)
                If baseMensual < Val(Strings.Left(registro1, 12)) * 100 Then GoTo SiguienteTarifa
                If baseMensual >= Val(Mid(registro1, 13, 12)) * 100 + 1 Then GoTo SiguienteTarifa
            End If
            limInferior = Val(Mid(registro1, 1, 12)) * 100
            cuotaFijaIsr = Val(Mid(registro1, 25, 12)) * 100
        End If
        ' CalculaImpuesto is shared by both lookups; retorno1 tells it which label to return to.
        retorno1 = 1
        GoTo CalculaImpuesto
RetornoIsr1:
        ' The monthly tax from the first lookup is kept before the subsidy table is searched from
        ' its first record.
        isrMensual = resultado
        regIsr = 1
        GoTo Subsidio
RetornoSub:
        ' subsidioMensual is the monthly amount found in TAR2, and AplicaSubsidio prorates it over
        ' the paid days.
        subsidioMensual = subsidioTabla
        GoTo CalculaSubsidio
AjustaIsr:
        ' The tax from the second lookup is turned into a daily amount through 12/diasAno and
        ' multiplied by the paid days plus diasAdic, with 7/6 for weekly runs; the gap between the
        ' two monthly results is then added.
        isrDiario = isrMensual * 12 / diasAno
        subDiario = isr * 12 / diasAno
        isrMenosSub = isrMensual - isr
        isrPeriodo = subDiario * 7 / 6 * (diasPago + diasAdic)
        If periodo = "S" Then isrPeriodo = subDiario * 7 / 6 * (diasPago + diasAdic) Else isrPeriodo = subDiario * (diasPago + diasAdic)
        isrPeriodo += isrMenosSub
        ' With no ISR chosen (N), the period tax stays at zero whatever the lookups gave.
        If aplicaIsr = "N" Then isr = 0 Else isr = isrPeriodo
        regIsr = 1
        GoTo AplicaSubsidio
SiguienteTarifa:
        regIsr += 1
        GoTo BuscaTarifa
CalculaSubsidio:
        ' baseMensual is rebuilt from the daily wage over 365/12 days, so the second lookup uses
        ' the same base as the first.
        If periodo = "S" Then extraSemanas = sueldoDiario * ((semanas - 1) * 7) Else extraSemanas = 0
        If periodo = "Q" Then basePeriodo = 15 * sueldoDiario Else basePeriodo = 7 * sueldoDiario
        baseMensual = basePeriodo + otrosIngresos + extraSemanas
        baseMensual = sueldoDiario * diasAno / 12
        If baseMensual < 0 Then
            regIsr = 1
            GoTo AjustaIsr
        End If
BuscaTarifa2:
        If LOF(3) / 48 <> 0 Then
            If regIsr > LOF(3) / 48 Then
                FileGet(3, registro1, CLng(LOF(3) / 48), True)
            Else
                FileGet(3, registro1, CLng(regIsr), True)
                If baseMensual < Val(Strings.Left(registro1, 12)) * 100 Then GoTo SiguienteTarifa2
                If baseMensual >= Val(Mid(registro1, 13, 12)) * 100 + 1 Then GoTo SiguienteTarifa2
            End If
            limInferior = Val(Strings.Left(registro1, 12)) * 100
            cuotaFijaIsr = Val(Mid(registro1, 25, 12)) * 100
        End If
        ' retorno1 2 makes CalculaImpuesto return to RetornoIsr2, which starts the period
        ' adjustment.
        retorno1 = 2
        GoTo CalculaImpuesto
RetornoIsr2:
        isr = resultado
        regIsr = 1
        GoTo AjustaIsr
SiguienteTarifa2:
        regIsr += 1
        GoTo BuscaTarifa2

' Runs only on the first pass. Without a breakdown it prints the column header and stores the
' summary row; the contribution shares are copied either way so the DEVENGADO breakdown can show
' them.
Devengado:
        If record8 = 1 Then
            devGuardado = devengado
            imssGuardado = imss
            isrGuardado = isr
            leyendaDev = "DEVENGADO"
        Else
            If record7 <> 2 Then
                List1.Items.Add("  S.DIARIO S.INTEGRADO  DEVENGADO   IMSS       R.C.V.      ISR          OTROS    LIQUIDO")
                List1.Items.Add(Space(80))
            End If
            ' devengado in cents over days in hundredths gives pesos per day directly.
            diarioD = devengado / diasCotiza
            devengadoD = devengado
            imssD = imss - rcvObr
            rcvD = rcvObr
            isrD = isr
            otrosD = otros
            liquidoD = liquido
            sdiD = sdi
        End If
        pdObrD = pdObr
        ivObrD = ivObr
        excObrD = excObr
        cfObrD = cfObr
        gmpObrD = gmpObr
        retObrD = retObr
        cvObrD = cvObr
        pdPatD = pdPat
        ivPatD = ivPat
        excPatD = excPat
        cfPatD = cfPat
        gmpPatD = gmpPat
        retPatD = retPat
        cvPatD = cvPat
        GoTo Siguiente

CalculaImpuesto:
        ' The rate column is a percent; multiplying by 100 and dividing by 10000 applies it as a
        ' fraction. For example, a base of 1000000 cents over a lower limit of 800000 at 21.36
        ' percent gives 200000 times 0.2136, which is 42720, plus the fixed amount.
        tasaExcedente = Val(Mid(registro1, 37, 12)) * 100
        excedente = baseMensual - limInferior
        impuestoMarginal = Int(excedente * (tasaExcedente / 10000))
        resultado = Int(impuestoMarginal) + cuotaFijaIsr
        If retorno1 = 1 Then GoTo RetornoIsr1
        If retorno1 = 2 Then GoTo RetornoIsr2
Subsidio:
        ' With ISR off, no subsidy applies; when the scan runs past the last TAR2 record, isr is
        ' set to 0 and no new subsidy amount is read.
        If aplicaIsr = "N" Then
            isr = 0
            subsidioAux = 0
            regSubsidio = 1
        ElseIf LOF(6) / 48 <> 0 Then
            If regTabla2 > LOF(6) / 48 Then
                isr = 0
                subsidioAux = 0
                regSubsidio = 1
            Else
                ' The subsidy table is scanned like the tariff with its own cursor, matching
                ' baseMensual between the lower limit and the upper limit plus one cent.
                FileGet(6, registro3, CLng(regTabla2), True)
                If baseMensual < Val(Strings.Left(registro3, 12)) * 100 Then GoTo SiguienteSubsidio
                If baseMensual >= Val(Mid(registro3, 13, 12)) * 100 + 1 Then GoTo SiguienteSubsidio
                limInfSub = Val(Mid(registro3, 1, 12)) * 100
                subsidioTabla = Val(Mid(registro3, 25, 12)) * 100
            End If
        End If
        regTabla2 = 1
        GoTo RetornoSub
SiguienteSubsidio:
        regTabla2 += 1
        GoTo Subsidio

Imprime:
        ' The printed integrated wage is capped at 25 uma a day, kept in cents.
        If sdiD / 100 > uma / 100 * 25 Then sdiD = Int(uma / 100 * 25 * 100 + 0.5)
        ' Row one holds the first-pass figures and row two the converged ones; each column is 11
        ' characters from NUMEROS, and values in cents are divided by 100 for pesos.
        numEntrada = diarioD
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtDiario1 = numSalida
        numEntrada = devengadoD / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtDevengado1 = numSalida
        numEntrada = imssD / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtImss1 = numSalida
        numEntrada = rcvD / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtRcv1 = numSalida
        numEntrada = isrD / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIsr1 = numSalida
        ' A negative tax gets its sign by overwriting the first character of the fixed-width
        ' field, so the column width stays the same.
        If isrD < 0 Then Mid(txtIsr1, 1, 1) = "-"
        numEntrada = otrosD / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtOtros1 = numSalida
        numEntrada = liquidoD / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtLiquido1 = numSalida
        numEntrada = sdiD / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIntegrado1 = numSalida
        numEntrada = devengado / diasCotiza
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtDiario2 = numSalida
        numEntrada = devengado / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtDevengado2 = numSalida
        numEntrada = (imss - rcvObr) / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtImss2 = numSalida
        numEntrada = rcvObr / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtRcv2 = numSalida
        numEntrada = isr / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIsr2 = numSalida
        If isr < 0 Then Mid(txtIsr2, 1, 1) = "-"
        numEntrada = otros / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtOtros2 = numSalida
        numEntrada = liquido / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtLiquido2 = numSalida
        If sdi / 100 > uma / 100 * 25 Then sdi = Int(uma / 100 * 25 * 100 + 0.5)
        numEntrada = sdi / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIntegrado2 = numSalida
        ' Four lines are added: first pass, converged pass, a rule of dashes, and a blank spacer.
        If record7 <> 2 Then
            List1.Items.Add(txtDiario1 & txtIntegrado1 & txtDevengado1 & txtImss1 & txtRcv1 & txtIsr1 & txtOtros1 & txtLiquido1)
            List1.Items.Add(txtDiario2 & txtIntegrado2 & txtDevengado2 & txtImss2 & txtRcv2 & txtIsr2 & txtOtros2 & txtLiquido2)
            List1.Items.Add(New String("-"c, 88))
            List1.Items.Add(Space(80))
        End If
        GoTo Salir

Desglose:
        ' Every share is rounded to whole cents and turned into pesos; the first breakdown
        ' restores the gross, IMSS and ISR saved on the first pass.
        impCfObr = Int(cfObrD + 0.5) / 100
        impCfPat = Int(cfPatD + 0.5) / 100
        impExcObr = Int(excObrD + 0.5) / 100
        impExcPat = Int(excPatD + 0.5) / 100
        impPdObr = Int(pdObrD + 0.5) / 100
        impPdPat = Int(pdPatD + 0.5) / 100
        impGmpObr = Int(gmpObrD + 0.5) / 100
        impGmpPat = Int(gmpPatD + 0.5) / 100
        impIvObr = Int(ivObrD + 0.5) / 100
        impIvPat = Int(ivPatD + 0.5) / 100
        impRetObr = Int(retObrD + 0.5) / 100
        impRetPat = Int(retPatD + 0.5) / 100
        impCvObr = Int(cvObrD + 0.5) / 100
        impCvPat = Int(cvPatD + 0.5) / 100
        devengado = devGuardado
        imssTotal = imssGuardado
        isr = isrGuardado
        leyenda = leyendaDev
        ' retorno2 1 makes the end of ImprimeDesglose jump to DesgloseLiquido, so the converged
        ' breakdown follows; it sets retorno2 to 2 and the routine then exits.
        retorno2 = 1
        GoTo ImprimeDesglose
DesgloseLiquido:
        impCfObr = Int(cfObr + 0.5) / 100
        impCfPat = Int(cfPat + 0.5) / 100
        impExcObr = Int(excObr + 0.5) / 100
        impExcPat = Int(excPat + 0.5) / 100
        impPdObr = Int(pdObr + 0.5) / 100
        impPdPat = Int(pdPat + 0.5) / 100
        impGmpObr = Int(gmpObr + 0.5) / 100
        impGmpPat = Int(gmpPat + 0.5) / 100
        impIvObr = Int(ivObr + 0.5) / 100
        impIvPat = Int(ivPat + 0.5) / 100
        impRetObr = Int(retObr + 0.5) / 100
        impRetPat = Int(retPat + 0.5) / 100
        impCvObr = Int(cvObr + 0.5) / 100
        impCvPat = Int(cvPat + 0.5) / 100
        devengado = liqDevengado
        imssTotal = liqImss
        isr = liqIsr
        leyenda = leyendaLiq
        retorno2 = 2
ImprimeDesglose:
        ' Gross pay becomes pesos here, and the integrated period amount is gross times the
        ' seniority factor rounded to cents; the ISR is also turned into pesos.
        integradoPeriodo = Int(devengado / 100 * factorInteg * 100 + 0.5) / 100
        devengadoPesos = Int(devengado + 0.5) / 100
        isr = Int(isr / 100 * 100 + 0.5) / 100
        If record7 <> 2 Then List1.Items.Add("IMPUESTOS TRABAJADOR-PATRON " & nomPeriodo & " " & leyenda)
        numEntrada = devengado / (diasCotiza / 100) / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtSdoDiario = numSalida
        numEntrada = devengado / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtSalario = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "Sueldo DIARIO         " & txtSdoDiario & sangria & "SALARIO   " & nomPeriodo & "   " & txtSalario)
        numEntrada = devengado / (diasCotiza / 100) * factorInteg / 100
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtSdoInteg = numSalida
        numEntrada = integradoPeriodo
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtInteg = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "Sueldo INTEGRADO      " & txtSdoInteg & sangria & nomPeriodo & " INTEGRADO   " & txtInteg)
        If record7 <> 2 Then List1.Items.Add(Space(30) & sangria & "        TRABAJADOR     PATRON    TOTALES")
        ' When the worker IMSS total is zero, each worker share is moved into the employer column
        ' before printing, so the line total is unchanged.
        If imssTotal = 0 Then
            impCfPat += impCfObr
            impCfObr = 0
        End If
        numEntrada = impCfObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCfObr = numSalida
        numEntrada = impCfPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCfPat = numSalida
        numEntrada = impCfPat + impCfObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCfTot = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "CUOTA FIJA ENFERM.Y MATERNIDAD  " & Space(5) & txtCfObr & txtCfPat & txtCfTot)
        If imssTotal = 0 Then
            impExcPat += impExcObr
            impExcObr = 0
        End If
        numEntrada = impExcObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtExcObr = numSalida
        numEntrada = impExcPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtExcPat = numSalida
        numEntrada = impExcObr + impExcPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtExcTot = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "EXEDENTE 3 UMAS                 " & Space(5) & txtExcObr & txtExcPat & txtExcTot)
        If imssTotal = 0 Then
            impPdPat += impPdObr
            impPdObr = 0
        End If
        numEntrada = impPdObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtPdObr = numSalida
        numEntrada = impPdPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtPdPat = numSalida
        numEntrada = impPdObr + impPdPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtPdTot = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "PRESTACIONES EN DINERO          " & Space(5) & txtPdObr & txtPdPat & txtPdTot)
        If imssTotal = 0 Then
            impGmpPat += impGmpObr
            impGmpObr = 0
        End If
        numEntrada = impGmpObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtGmpObr = numSalida
        numEntrada = impGmpPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtGmpPat = numSalida
        numEntrada = impGmpObr + impGmpPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtGmpTot = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "GASTOS MEDICOS PENSIONADOS      " & Space(5) & txtGmpObr & txtGmpPat & txtGmpTot)
        If imssTotal = 0 Then
            impIvPat += impIvObr
            impIvObr = 0
        End If
        numEntrada = impIvObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIvObr = numSalida
        numEntrada = impIvPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIvPat = numSalida
        numEntrada = impIvObr + impIvPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIvTot = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "INVALIDEZ Y VIDA              " & Space(7) & txtIvObr & txtIvPat & txtIvTot)
        ' The work-risk premium applies to gross times the integration factor in pesos, capped at
        ' 25 uma per contribution day and rounded to cents, and is printed only in the employer
        ' and total columns.
        If aplicaImss = "" Or aplicaImss = "S" Then
            topeRiesgo = uma * 25 * (diasCotiza / 100) / 100
            riesgoTrabajo = devengado * factorInteg / 100
            If riesgoTrabajo > topeRiesgo Then riesgoTrabajo = topeRiesgo
            riesgoTrabajo = Int(riesgoTrabajo * primaRiesgo * 100 + 0.5) / 100
            numEntrada = 0
            numLargo = 11
            NUMEROS(numSalida, numEntrada, numLargo)
            txtCero1 = numSalida
            numEntrada = primaRiesgo * 100
            numLargo = 6
            NUMEROS(numSalida, numEntrada, numLargo)
            txtPrima = numSalida
            numEntrada = riesgoTrabajo
            numLargo = 11
            NUMEROS(numSalida, numEntrada, numLargo)
            txtRiesgo = numSalida
            If record7 <> 2 Then
                List1.Items.Add(sangria & "SEGURO ACCIDENTES DE TRABAJO   " & txtPrima & txtCero1 & txtRiesgo & txtRiesgo)
            End If
        Else
            riesgoTrabajo = 0
        End If
        ' The nursery contribution is 1 percent of the integrated period amount, replaced by 1
        ' percent of 25 uma per contribution day when the cap test is met; with contributions off
        ' it is 0.
        If aplicaImss = "" Or aplicaImss = "S" Then
            imss = Int(integradoPeriodo * 1 * 100 + 0.5) / 100
            tope = uma / 100 * (diasCotiza / 100)
            topeBase = tope * 25
            tope = Int(topeBase * 0.01 * 100 + 0.5) / 100
            tope *= 100
            If imss > tope Then guarderias = Int(topeBase * 0.01 * 100 + 0.5) / 100 Else guarderias = Int(integradoPeriodo * 0.01 * 100 + 0.5) / 100
        Else
            guarderias = 0
        End If
        numEntrada = 0
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCero2 = numSalida
        numEntrada = guarderias
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtGuarderia = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "SEGURO DE GUARDERIAS 1.00%" & Space(11) & txtCero2 & txtGuarderia & txtGuarderia)
        ' Worker and employer social-security subtotals cover the fixed-quota, excess, pd, gmp and
        ' iv lines, and the employer subtotal also adds the risk and nursery amounts.
        resultado = impExcObr + impPdObr + impGmpObr + impCfObr + impIvObr
        totalPatron = impExcPat + impPdPat + impGmpPat + impCfPat + impIvPat + riesgoTrabajo + guarderias
        numEntrada = resultado
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtSsTrab = numSalida
        numEntrada = totalPatron
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtSsPat = numSalida
        numEntrada = resultado + totalPatron
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtSsTot = numSalida
        If record7 <> 2 Then
            List1.Items.Add(sangria & Space(37) & New String("-"c, 33))
            List1.Items.Add(sangria & "TOTAL SEGURO SOCIAL   " & Space(15) & txtSsTrab & txtSsPat & txtSsTot)
            List1.Items.Add(Space(80))
        End If
        If imssTotal = 0 Then
            impRetPat += impRetObr
            impRetObr = 0
        End If
        numEntrada = impRetObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtRetObr = numSalida
        numEntrada = impRetPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtRetPat = numSalida
        numEntrada = impRetObr + impRetPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtRetTot = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "RETIRO                " & Space(15) & txtRetObr & txtRetPat & txtRetTot)
        If imssTotal = 0 Then
            impCvPat += impCvObr
            impCvObr = 0
        End If
        numEntrada = impCvObr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCvObr = numSalida
        numEntrada = impCvPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCvPat = numSalida
        numEntrada = impCvObr + impCvPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCvTot = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "CESANTIA E.AVANZ.Y VE." & Space(15) & txtCvObr & txtCvPat & txtCvTot)
        ' The 5 percent employer contribution is capped like the nursery one but against topeUmas
        ' uma per day.
        If aplicaImss = "" Or aplicaImss = "S" Then
            imss = Int(integradoPeriodo * 5 * 100 + 0.5) / 100
            tope = uma / 100 * (diasCotiza / 100)
            topeBase = tope * topeUmas
            tope = Int(topeBase * 0.05 * 100 + 0.5) / 100
            tope *= 100
            If imss > tope Then infonavit = Int(topeBase * 0.05 * 100 + 0.5) / 100 Else infonavit = Int(integradoPeriodo * 0.05 * 100 + 0.5) / 100
        Else
            infonavit = 0
        End If
        numEntrada = 0
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCero3 = numSalida
        numEntrada = infonavit
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtInfonavit = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "APORTACIONES INFONAVIT 5.00%" & Space(9) & txtCero3 & txtInfonavit & txtInfonavit)
        numEntrada = 0
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCero4 = numSalida
        numEntrada = isr
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtIsr = numSalida
        ' A negative ISR keeps the last 10 characters of its field after a minus sign, so the
        ' field stays 11 characters wide.
        If isr < 0 Then txtIsr = "-" & Strings.Right(txtIsr, 10)
        If record7 <> 2 Then List1.Items.Add(sangria & "ISR                   " & Space(15) & txtIsr & txtCero4 & txtIsr)
        ' The payroll tax is the Text2 percentage of gross pesos plus the surcharge fraction of
        ' that tax; for example, 10000.00 at 3 percent is 300.00, and a 0.15 surcharge adds 45.00.
        impNomina = Int(devengadoPesos * (Val(porcNomina) / 100) * 100 + 0.5) / 100
        impNomina += Int(impNomina * sobretasa * 100 + 0.5) / 100
        numEntrada = 0
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtCero5 = numSalida
        numEntrada = impNomina
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtNomina = numSalida
        If record7 <> 2 Then List1.Items.Add(sangria & "IMPUESTO S/NOMINA " & porcNomina & "% + " & sobretasaTxt & Space(8) & txtCero5 & txtNomina & txtNomina)
        ' Worker total is the social-security subtotal plus ISR and the worker cv share; employer
        ' total adds the 5 percent contribution, payroll tax, retirement and cv to its subtotal.
        totTrab = resultado + isr + impCvObr
        totPat = totalPatron + infonavit + impNomina + impRetPat + impCvPat
        totGeneral = totTrab + totPat
        numEntrada = totTrab
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtTotTrab = numSalida
        numEntrada = totPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtTotPat = numSalida
        numEntrada = totGeneral
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtTotGen = numSalida
        If record7 <> 2 Then
            List1.Items.Add(sangria & Space(37) & New String("-"c, 33))
            List1.Items.Add(sangria & "TOTALES               " & Space(15) & txtTotTrab & txtTotPat & txtTotGen)
        End If
        ' A zero gross becomes 1 so the percentage lines never divide by zero.
        If devengadoPesos = 0 Then devengadoPesos = 1
        pctTrab = totTrab / devengadoPesos * 100
        pctPat = totPat / devengadoPesos * 100
        pctTot = totGeneral / devengadoPesos * 100
        numEntrada = pctTrab
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtPctTrab = numSalida
        numEntrada = pctPat
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtPctPat = numSalida
        numEntrada = pctTot
        numLargo = 11
        NUMEROS(numSalida, numEntrada, numLargo)
        txtPctTot = numSalida
        If record7 <> 2 Then
            List1.Items.Add(sangria & "PORCENTAJES           " & Space(15) & txtPctTrab & txtPctPat & txtPctTot)
            List1.Items.Add(Space(80))
            List1.Items.Add(Space(80))
        End If
        ' The first breakdown loops back for the converged one; after the second, both exits close
        ' every file.
        If retorno2 = 1 Then GoTo DesgloseLiquido
        If record7 = 2 Then
            FileClose()
            Exit Sub
        End If
        FileClose()
        Exit Sub

CalculaAntiguedad:
        ' Text9 holds the hire date as DDMMYY digits. Str adds a leading sign space, which is
        ' stripped before left-padding to six digits; for example, 50321 becomes 050321 and then
        ' 05032021.
        fechaIngreso = Str(Val(Text9.Text))
        fechaIngreso = Strings.Right("000000" & Strings.Right(fechaIngreso, Len(fechaIngreso) - 1), 6)
        ' Two-digit years compared as text above 25 are placed in the 1900s, so 95 gives 1995 and
        ' 25 gives 2025.
        If Not (Strings.Right(fechaIngreso, 2) > "25") Then siglo = "20" Else siglo = "19"
        fechaIngreso = Strings.Left(fechaIngreso, 4) & siglo & Strings.Right(fechaIngreso, 2)
        anoIngreso = Val(Strings.Right(fechaIngreso, 4))
        anoHoy = Val(Strings.Right(fechaHoy, 4))
        ' anosCompletos counts only the calendar years strictly between the hire year and the
        ' current year; a hire in the current year gives -1 and skips the span block.
        anosCompletos = anoHoy - anoIngreso - 1
        If anosCompletos >= 0 Then
            mesNum = Val(Mid(fechaIngreso, 3, 2))
            ' The DIAMES outputs combined with the day of month place the hire date and today
            ' within their years; diasIngreso runs from the hire date to 31 December and
            ' diasActual from 1 January to today, both inclusive.
            DIAMES(mesNum, diaAcum, diasMes)
            diasAno = diaAcum - (diasMes - Val(Strings.Left(fechaIngreso, 2)))
            mesNum = 12
            DIAMES(mesNum, diaAcum, diasMes)
            diaFinal = diaAcum - (diasMes - 31)
            diasIngreso = diaFinal - diasAno + 1
            mesNum = 1
            DIAMES(mesNum, diaAcum, diasMes)
            diasAno = diaAcum - (diasMes - 1)
            mesNum = Val(Mid(fechaHoy, 3, 2))
            DIAMES(mesNum, diaAcum, diasMes)
            diaFinal = diaAcum - (diasMes - Val(Strings.Left(fechaHoy, 2)))
            diasActual = diaFinal - diasAno + 1
            diasAntig = Int(anosCompletos * 365) + diasIngreso + diasActual
        End If
        ' The MMDD strings show whether this year's anniversary is still ahead; if so, service is
        ' the whole years between plus the days in the hire year and this year.
        If (Mid(fechaIngreso, 3, 2) & Mid(fechaIngreso, 1, 2)) > (Mid(fechaHoy, 3, 2) & Mid(fechaHoy, 1, 2)) Then
            diasAntig = Int(anosCompletos * 365) + diasIngreso + diasActual
            diasTotales = diasAntig
            anosAntig = diasTotales / 365
            Vacaciones(anosAntig, diasVacaciones, factorInteg)
            diasUltimoAno = diasIngreso + diasActual
            If diasTotales > 365 Then diasTotales = diasUltimoAno
        Else
            ' Once the anniversary has passed, the years count as anosCompletos plus one at 365.25
            ' days, plus the inclusive days from the hire day to today; the total in years goes to
            ' Vacaciones with diasVacaciones and factorInteg.
            diasAntig = Int((anosCompletos + 1) * 365.25)
            mesNum = Val(Mid(fechaIngreso, 3, 2))
            DIAMES(mesNum, diaAcum, diasMes)
            diasAno = diaAcum - (diasMes - Val(Strings.Left(fechaIngreso, 2)))
            mesNum = Val(Mid(fechaHoy, 3, 2))
            DIAMES(mesNum, diaAcum, diasMes)
            diaFinal = diaAcum - (diasMes - Val(Strings.Left(fechaHoy, 2)))
            diasTotales = diasAntig + (diaFinal - diasAno + 1)
            anosAntig = diasTotales / 365
            Vacaciones(anosAntig, diasVacaciones, factorInteg)
            diasUltimoAno = diaFinal - diasAno + 1
            If diasTotales > 365 Then diasTotales = diasUltimoAno
        End If
        GoTo Periodos

Antiguedad:
        ' With no hire date, fixed values of 12 vacation days and a 1.0493 integration factor are
        ' used.
        If Text9.Text = "" Then
            diasVacaciones = 12
            factorInteg = 1.0493
        Else
            ' DateString is MM-dd-yyyy, so taking characters 4-5, then 1-2, then the last four
            ' gives today as DDMMYYYY, the same layout as fechaIngreso.
            fechaHoy = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 4)
            GoTo CalculaAntiguedad
        End If
        GoTo Periodos

    End Sub

End Class
