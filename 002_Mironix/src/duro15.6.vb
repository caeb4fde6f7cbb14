' Recalculates the payroll movement of the first MOVNOM record whose four-character key equals
' Text1.Text, using single-value setting files and fixed-width random-access files found under the
' path in La400.Text. The routine first reads the settings. It then finds the employee's
' department in MSTDEP and the employee's master record in MSTNOM, and when special, aguinaldo or
' utilidades amounts are present it totals this year's earlier payments from the NOM file. From
' there it works out wage, exempt and taxable parts, the TAR1 and TAR2 table amounts,
' contributions, deductions, pensions and net pay. Control moves between numbered labels by GoTo,
' and the table sections return to their callers through the dblRegreso1 and dblRegreso2 markers,
' so those markers must be set before jumping to labels 66 and 67. Results go back into the same
' MOVNOM record as differences, after which every file is closed and duro15_LOAD1 is invoked.
Partial Friend Class duro15
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All working state lives in these locals, so each click starts every accumulator at zero; the
    ''' routine handles at most one movement record, because the matched case always ends with GoTo
    ''' 78.
    ''' </summary>
    Private Sub COMMAND5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command5.Click
        Dim dblPension2Ant, dblPension2Calc, dblSemana, dblDiasMes, dblBisiesto, dblSueldoPeriodo, dblSubsidioTabla, dblRegreso2 As Double
        Dim dblIsrAdicTabla, dblCuotaAdicTabla, dblIsrTabla, dblCuotaFija, dblLimiteInf, dblOtrosIngresos, dblSemanas As Double
        Dim dblSalPeriodo, dblMinPeriodo, dblExcComplemento, dblSdiInf, dblFactorInf, dblSaDe, dblPasa, dblDiasAnioCalc, dblCuentaEstado As Double
        Dim dblImpVac, dblGravPrimaVac, dblGravAguin, dblGravUtil, dblSueldoAdic, dblGravPercEsp As Double
        Dim dblCuotaInfAnt, dblCuotaRetAnt, dblSeptimoAnt, dblPension1Ant, dblCuotaCvAnt, dblIsrAdicAnt, dblPrimaDomAnt, dblCuotaSindAnt As Double
        Dim dblComplementoAnt, dblInfonavitAnt, dblHorasDoblesImpAnt, dblIsrAnt, dblImssAnt, dblSueldoAnt, dblEstado, dblBasePension As Double
        Dim dblSeptimoDia, dblExcHorasExtra, dblNeto, dblExentoHE, dblBaseBim, dblCuotaCv, dblCuotaPd, dblCuotaInv, dblCuotaGmp, dblCuotaExc As Double
        Dim dblBaseAguin, dblIsrAdicVac, dblBaseUtil, dblIsrAdic, dblIsrVac, dblIngresoNvo, dblBaseGravable, dblSubsidioVac, dblSubsidioTabVac As Double
        Dim dblDiasVac, dblSubsidio, dblSubsidioTab, dblIsrPrevio, dblIsr, dblDiasMismo, dblMarcaMes, dblDiasQuin, dblSegDirecto As Double
        Dim dblIngresoPrevAnt, dblDiasAdicAnt, dblDatoBAnt, dblDatoAAnt, dblPercepEspAnt, dblComplemento, dblPension1Acum As Double
        Dim dblDeduc7Ant, dblDeduc6Ant, dblCuotaSindAcum, dblDeduc5Ant, dblDeduc4Ant, dblDeduc3Ant, dblPrimaVacAnt, dblDeduc2Ant, dblDeduc1Ant As Double
        Dim dblPrimaDomAcum, dblUtilidadesAnt, dblPercep4Ant, dblPercep3Ant, dblImpExtraAnt, dblPercep2Ant, dblAguinaldoAnt, dblVacacionesAnt As Double
        Dim dblPercep1Ant, dblHorasTriplesAnt, dblHorasDoblesAnt, dblDiasTrabAnt As Double
        Dim dblSindicTipo, dblSindic, dblMin2, dblMin1, dblMon, dblFaltas, dblGenPre, dblPrePuntual, dblPreAsist, dblSeg3, dblSeg2, dblSeg1 As Double
        Dim dblPeriodo, dblRetImss, dblNoCompensa, dblAcumUtil, dblAcumAguin, dblAcumPercEsp, dblExentos, dblUma, dblMin3 As Double
        Dim dblSalarioMensual, dblMin4, dblSalarioMensual2 As Double
        Dim dblPorcPen1Base, dblPorcPen2Base, dblPensionFija, dblPension2, dblDiasSem, dblSemTot, dblDiasAcum, dblDiasTot, dblNormales, dblBisiestos As Double
        Dim dblAnio, dblMesFecha, dblDia, dblLimTar2, dblImpExc, dblExcedente, dblPorcExc, dblTmp2, dblTmp1 As Double
        Dim dblSubsidioTmp2, dblIsrAdicTmp, dblIsrTot2, dblBaseTmp, dblSueldoSem, dblIsrAdicMesBase, dblIsrAdicMes, dblIsrMesBase, dblIsrMes As Double
        Dim dblIsrAdicCalc, dblIsrCalc, dblIsrNetoTmp, dblSubsidioTmp, dblIsrTmp, dblIsrTot, dblIsrTablaCalc, dblRegreso1 As Double
        Dim dblBaseFinal, dblTotIngr, dblTotGrav, dblBaseIsr, dblBaseMes, dblDiaSemana, dblAjusteSem, dblTopeAguin, dblTopeUtil As Double
        Dim dblDiasPrimaVac, dblPercep3Tmp, dblDiasAguin, dblTopeMes, dblProporcion, dblDiasCotiz, dblAnualizado, dblTotPeriodo, dblComplPeriodo As Double
        Dim dblDiasBase, dblTopeAnual, dblAguinAnual, dblDivDias, dblSueldoNom, dblTotHE, dblImpHorasTrip, dblHorasTrip, dblImpHorasDob, dblHorasDob As Double
        Dim dblTopeHE, dblSalHoras, dblDiasFalt, dblSeptimo, dblDiasVacCalc, dblBaseCalc, dblAux3, dblAux2, dblAux1, dblDepa As Double
        Dim dblLongNum, dblValorNum, dblInfonavit, dblTotalPercep, dblExentoHEAnt, dblTope, dblCuotaCv2, dblCuotaInf5, dblCuotaRet2, dblExcTmp As Double
        Dim dblSubsidioFinal, dblSueldo, dblIsrDif, dblFactorQ, dblDiaFin, dblDiaIni, dblDatoMst, dblPorcPension1, dblFactDesc2, dblFactDesc As Double
        Dim dblPorcDesc, dblSalPromFinal, dblSalarioProm, dblSdiCalc3, dblCreditoInf, dblClave, dblMinimoCalc, dblSdiCalc2, dblSalarioCalc, dblSdiCalc As Double
        Dim dblSalarioFijoCalc, dblFactorSdi, dblFactorSal, dblSdiRespaldo, dblSalarioOrig, dblSdiAlt, dblSalarioAlt, dblJornada, dblMinutos, dblHoras As Double
        Dim dblSdiTope, dblSdiImss, dblSalarioFijo, dblSalarioBase, dblSalarioDiario, dblSalto, dblInicioR, dblMitad, dblPosMitad, dblPrimMitad, dblTotReg As Double
        Dim dblSmEstados, dblTipoDias, dblDiasPeriodo, dblPosDep, dblTotPercep, dblIngresoPrev, dblDiasAdic, dblDatoB, dblDatoA, dblPercepEsp As Double
        Dim dblPension1, dblDeduc7, dblDeduc6, dblCuotaSind, dblDeduc5, dblDeduc4, dblDeduc3, dblPrimaVac, dblDeduc2, dblDeduc1 As Double
        Dim dblPrimaDom, dblUtilidades, dblPercep4, dblPercep3, dblImpExtra, dblPercep2, dblAguinaldo, dblVacaciones, dblPercep1 As Double
        Dim dblHorasTriples, dblHorasDobles, dblDiasTrab, dblFecFin, dblFecIni, dblNoAco, dblDesaco, dblContador, dblPuntero, dblMovem As Double
        Dim dblPosTar2, dblPosTar, dblCuenta, dblPosTar1, dblPosMst, dblMove, dblDiasAnio, dblMeses, dblAjusteInf As Double
        Dim dblExentoPercEsp, dblExentoUtil, dblExentoAguin, dblPosNom, dblCuentaNom, dblIsrNeg, dblExentoPrimaVac, dblVacSinDias, dblDivisor, dblPos As Double
        Dim strTipoCalc, strNumero, strTipo, strDiasDep, strMoneda, strCia, strFechaDia, strRecord, strTipoPeriodo, strGravaExento As String
        Dim strInfo, strSemanasHE, strIsrMin, strPension2, strDiaSemana, strSiglo, strDatosDepto, strDescDepto2, strDescDepto, strRegTmp As String
        Dim strSubsidio, strIngresoNvo, strSalProm, strMinimo, strSdi, strSalario, strCuotaInf, strCuotaRet, strSeptimo, strPension1 As String
        Dim strCuotaCv, strIsrAdic, strPrimaDom, strCuotaSind, strComplemento, strInfonavit, strIsr, strImss, strSueldo As String
        Dim strTipoInf, strTipoSalario, strDomingo, strClave, strCurp, strRfc, strFecFinG, strFecIniG, strClaveBusq, strRegBusq As String
        Dim strNumTrab, strDiasPeriodo, strDiasDepto, strGrava, strDepto, strHorasTriples, strHorasDobles, strDias, strTipoDeduc As String
        Dim strFecFinInv, strFecIniInv, strFecFin, strFecIni As String
        Dim strConcepto1, strConcepto2, strConcepto3, strConcepto4, strConcepto5, strConcepto6 As String
        Dim strFecIniAnio, strFecIniAnioInv, strFecCorte, strFecCorteInv, strRegNomTmp, strFecNom, strFecNomInv As String
        Dim strSiglo1, strSiglo2, strSiglo3, strExentos, strStatus, strNombre As String
        Dim objFaltas1, objTopeHE, objCantHE As Object

        ' The whole run sits inside Try so that the Finally block closes file numbers 1, 2, 3, 4,
        ' 6 and 9 on every way out, including the GoTo 78 jumps that leave the block.
        Try
        FileOpen(1, CurDir() & "\" & "RECORD1.TXT", OpenMode.Input)
        Input(1, strRecord)
        FileClose(1)
        ' RECORD1.TXT in the current directory acts as a gate: a stored "0" ends the click before
        ' Command1_Click runs or any data file is opened.
        If strRecord = "0" Then Exit Sub
        Command1_Click(Command1, New System.EventArgs())
        ' strCia from MCIA.TXT is the company suffix appended to most setting and data file names
        ' below; files named with Strings.Right(strFechaDia, 2) instead take the last two
        ' characters of the text read from FEDIA.
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, strCia)
        FileClose(1)
        FileOpen(1, La400.Text & "GRAEXE" & strCia & ".TXT", OpenMode.Input)
        Input(1, strGravaExento)
        FileClose(1)
        FileOpen(1, La400.Text & "SEMANA" & strCia & ".TXT", OpenMode.Input)
        Input(1, dblSemana)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & strCia & ".TXT", OpenMode.Input)
        Input(1, strFechaDia)
        FileClose(1)
        ' The PERCEA header is a single 72-character record; the six concept labels are nine
        ' characters each and start every 12 characters (1, 13, 25, 37, 49, 61). Only strConcepto5
        ' is tested later, against "DESPENSA:", to change how the complement is exempted.
        Dim strRegPercep As New String(" "c, 72)
        FileOpen(1, La400.Text & "PERCEA" & strCia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 72)
        FileGet(1, strRegPercep, 1, True)
        FileClose()
        strConcepto1 = Mid(strRegPercep, 1, 9)
        strConcepto2 = Mid(strRegPercep, 13, 9)
        strConcepto3 = Mid(strRegPercep, 25, 9)
        strConcepto4 = Mid(strRegPercep, 37, 9)
        strConcepto5 = Mid(strRegPercep, 49, 9)
        strConcepto6 = Mid(strRegPercep, 61, 9)
        FileClose(1)
        FileOpen(1, La400.Text & "NOCOM" & strCia & ".TXT", OpenMode.Input)
        Input(1, dblNoCompensa)
        FileClose(1)
        FileOpen(1, La400.Text & "RETIMS" & strCia & ".TXT", OpenMode.Input)
        Input(1, dblRetImss)
        FileClose(1)
        FileOpen(1, La400.Text & "PERIOD" & strCia & ".TXT", OpenMode.Input)
        Input(1, dblPeriodo)
        FileClose(1)
        ' dblMeses and dblDiasAnio convert monthly table amounts to daily ones and back
        ' throughout; a monthly figure times 12/365 gives a daily figure, and a daily figure times
        ' 365/12 gives a monthly one.
        dblMeses = 12
        dblDiasAnio = 365
        FileOpen(1, La400.Text & "SEG1" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblSeg1)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG2" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblSeg2)
        FileClose(1)
        FileOpen(1, La400.Text & "SEG3" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblSeg3)
        FileClose(1)
        FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        Input(1, dblPreAsist)
        FileClose(1)
        FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, dblPrePuntual)
        FileClose(1)
        FileOpen(1, La400.Text & "GENPRE" & strCia & ".TXT", OpenMode.Input)
        Input(1, dblGenPre)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, dblFaltas)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, objFaltas1)
        FileClose(1)
        FileOpen(1, La400.Text & "INFO1.TXT", OpenMode.Input)
        Input(1, strInfo)
        FileClose(1)
        FileOpen(1, La400.Text & "MON.TXT", OpenMode.Input)
        Input(1, dblMon)
        FileClose(1)
        strMoneda = Strings.Right("     " & strMoneda, 5)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblMin1)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN2" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblMin2)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN3" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblMin3)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblMin4)
        FileClose(1)
        FileOpen(1, La400.Text & "UMA" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Input)
        Input(1, dblUma)
        FileClose(1)
        ' SINDIC.TXT holds two values in this order: the dues percentage dblSindic and
        ' dblSindicTipo, which picks one of three dues bases after label 30.
        FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Input)
        Input(1, dblSindic)
        Input(1, dblSindicTipo)
        FileClose(1)
        FileOpen(1, La400.Text & "ISRMIN.TXT", OpenMode.Input)
        Input(1, strIsrMin)
        FileClose(1)
        ' Each buffer is pre-sized to its file's record length because FileGet with
        ' StringIsFixedLength True reads exactly Len(buffer) characters, so the fixed positions
        ' used with Mid always line up.
        Dim strRegMov As New String(" "c, 600)
        Dim strRegNom As New String(" "c, 600)
        Dim strRegMst As New String(" "c, 600)
        Dim strRegTar1 As New String(" "c, 48)
        Dim strRegDep As New String(" "c, 150)
        Dim strRegSin As New String(" "c, 48)
        Dim strRegTar2 As New String(" "c, 48)
        'abre archivos trabajadores
        FileOpen(1, La400.Text & "MOVNOM" & strCia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' File numbers stay fixed for the whole routine: 1 movements and 2 master (600 bytes), 3
        ' TAR1 and 6 TAR2 (48), 4 departments (150), 9 NOM history (600). dblMove, dblPosMst,
        ' dblPosTar1, dblPosTar2, dblPosDep and dblPosNom are 1-based record numbers into them.
        FileOpen(2, La400.Text & "MSTNOM" & strCia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        FileOpen(3, La400.Text & "TAR1" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 48)
        dblMove = 1
        dblPosMst = 1
        dblPosTar1 = 1
        dblCuenta = 0
        FileOpen(4, La400.Text & "MSTDEP" & strCia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        FileOpen(6, La400.Text & "TAR2" & Strings.Right(strFechaDia, 2) & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 48)
        dblPosTar2 = 1
        FileOpen(9, La400.Text & "NOM" & Strings.Right(strFechaDia, 2) & strCia & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        dblPosNom = 1
        dblMovem = 1
        dblPuntero = 1
        dblContador = 1
        ' An empty MOVNOM closes everything and falls through the Finally block to label 78, so
        ' nothing is recalculated but duro15_LOAD1 still runs.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else
            dblDesaco = 0
            dblNoAco = 0
Inicio:
            ' Inicio heads the movement scan; running past the last record goes straight to label
            ' 78 without writing anything.
            If dblMove > LOF(1) / 600 Then GoTo 78
            'LEE MOVIMIENTOS DE PERCEPCIONES Y DEDUCCIONES
            FileGet(1, strRegMov, dblMove, True)
            ' Records flagged "T" at position 499, or with status 6, 9 or D at 500, go to label 5,
            ' which only advances dblMove. Only a record whose first four characters equal
            ' Text1.Text is processed further, and its status character is kept in strStatus.
            If Mid(strRegMov, 499, 1) = "T" Then GoTo 5
            If Mid(strRegMov, 500, 1) = "6" Or Mid(strRegMov, 500, 1) = "9" Or Mid(strRegMov, 500, 1) = "D" Then GoTo 5
            strStatus = Mid(strRegMov, 500, 1)
            If Mid(strRegMov, 1, 4) = Text1.Text Then
            Else
                GoTo 5
            End If
            ' Start and end dates are six-digit fields at 6 and 12. Str puts a leading space
            ' before a positive number, so Right(..., Len - 1) drops it before padding back to six
            ' digits: 12345 becomes " 12345", then "12345", then "012345". The Inv copies swap the
            ' first and last character pairs, so "012345" becomes "452301".
            dblFecIni = Val(Mid(strRegMov, 6, 6))
            dblFecFin = Val(Mid(strRegMov, 12, 6))
            strFecIni = Str(dblFecIni)
            strFecFin = Str(dblFecFin)
            strFecIni = Strings.Right("000000" & Strings.Right(strFecIni, Len(strFecIni) - 1), 6)
            strFecFin = Strings.Right("000000" & Strings.Right(strFecFin, Len(strFecFin) - 1), 6)
            strFecIniInv = strFecIni
            strFecIniInv = Strings.Right(strFecIniInv, 2) & Mid(strFecIniInv, 3, 2) & Strings.Left(strFecIniInv, 2)
            strFecFinInv = strFecFin
            strFecFinInv = Strings.Right(strFecFinInv, 2) & Mid(strFecFinInv, 3, 2) & Strings.Left(strFecFinInv, 2)
            ' Working amounts are in hundredths: money fields and hour counts are multiplied by
            ' 100 as read, while worked days, dblDatoA, dblDatoB and dblDiasAdic keep their raw
            ' values. The results at label 18 and after are divided by 100 again before being
            ' written back.
            dblDiasTrab = Val(Mid(strRegMov, 18, 8)) + dblDiasTrabAnt
            dblHorasDobles = Val(Mid(strRegMov, 26, 8)) * 100 + dblHorasDoblesAnt
            dblHorasTriples = Val(Mid(strRegMov, 481, 8)) * 100 + dblHorasTriplesAnt
            dblPercep1 = Val(Mid(strRegMov, 35, 12)) * 100 + dblPercep1Ant
            dblVacaciones = Val(Mid(strRegMov, 47, 12)) * 100 + dblVacacionesAnt
            dblAguinaldo = Val(Mid(strRegMov, 59, 12)) * 100 + dblAguinaldoAnt
            dblPercep2 = Val(Mid(strRegMov, 221, 12)) * 100 + dblPercep2Ant
            dblImpExtra = Val(Mid(strRegMov, 233, 12)) * 100 + dblImpExtraAnt
            dblPercep3 = Val(Mid(strRegMov, 245, 12)) * 100 + dblPercep3Ant
            dblPercep4 = Val(Mid(strRegMov, 437, 12)) * 100 + dblPercep4Ant
            dblUtilidades = Val(Mid(strRegMov, 257, 12)) * 100 + dblUtilidadesAnt
            dblPrimaDom = Val(Mid(strRegMov, 353, 8)) * 100 + dblPrimaDomAcum
            dblDeduc1 = Val(Mid(strRegMov, 345, 8)) * 100 + dblDeduc1Ant
            dblDeduc2 = Val(Mid(strRegMov, 449, 8)) * 100 + dblDeduc2Ant
            dblPrimaVac = Val(Mid(strRegMov, 71, 12)) * 100 + dblPrimaVacAnt
            dblDeduc3 = Val(Mid(strRegMov, 155, 12)) * 100 + dblDeduc3Ant
            dblDeduc4 = Val(Mid(strRegMov, 465, 8)) * 100 + dblDeduc4Ant
            dblDeduc5 = Val(Mid(strRegMov, 281, 8)) * 100 + dblDeduc5Ant
            dblCuotaSind = Val(Mid(strRegMov, 289, 8)) * 100 + dblCuotaSindAcum
            dblDeduc6 = Val(Mid(strRegMov, 107, 12)) * 100 + dblDeduc6Ant
            dblDeduc7 = Val(Mid(strRegMov, 409, 8)) * 100 + dblDeduc7Ant
            dblPension1 = Val(Mid(strRegMov, 417, 8)) * 100 + dblPension1Acum
            dblPension2 = Val(Mid(strRegMov, 337, 8)) * 100 + dblPension1Acum
            ' When strInfo is "S" and this movement value is positive, the credit section after
            ' label 24 keeps it instead of recomputing dblInfonavit from the master record.
            dblInfonavit = Val(Mid(strRegMov, 167, 12)) * 100
            dblPercepEsp = Val(Mid(strRegMov, 95, 12)) * 100 + dblPercepEspAnt
            dblDatoA = Val(Mid(strRegMov, 197, 8)) + dblDatoAAnt
            dblDatoB = Val(Mid(strRegMov, 205, 8)) + dblDatoBAnt
            dblDiasAdic = Val(Mid(strRegMov, 194, 2)) + dblDiasAdicAnt
            dblIngresoPrev = Val(Mid(strRegMov, 269, 12)) * 100 + dblIngresoPrevAnt
            strTipoDeduc = Mid(strRegMov, 489, 2)
            strDias = Str(dblDiasTrab)
            strHorasDobles = Str(dblHorasDobles)
            strHorasTriples = Str(dblHorasTriples)
            ' dblTotPercep sums the movement's extra perceptions without dblPercep1 or the wage
            ' and feeds only the union dues base after label 30. dblVacaciones then absorbs
            ' dblPercepEsp, which is why later code uses dblVacaciones - dblPercepEsp to get
            ' vacation pay alone.
            dblTotPercep = dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblUtilidades + dblPrimaVac + dblAguinaldo + dblVacaciones + dblPercepEsp
            dblVacaciones = dblVacaciones + dblPercepEsp
            strDepto = Mid(strRegMov, 191, 2)
            strGrava = Mid(strRegMov, 193, 1)
            dblPosDep = 1
            ' Label 64 finds the department for strDepto (positions 191-192) and always comes back
            ' through label 1, with the department's day count left in strDiasDepto.
            GoTo 64
1:
            ' The department's day count becomes the period length. A special perception,
            ' aguinaldo or utilidades above zero first sends control to label 75, which totals
            ' this year's earlier payments from January 1 of the year at positions 16-17 up to the
            ' period end date, and then returns to label 2.
            strDiasPeriodo = strDiasDepto
            dblDiasPeriodo = Val(strDiasDepto)
            If dblPercepEsp > 0 Then
                strFecIniAnio = "0101" & Mid(strRegMov, 16, 2)
                strFecCorte = Mid(strRegMov, 12, 6)
                strNumTrab = Mid(strRegMov, 1, 4)
                GoTo 75
            End If
            If dblAguinaldo > 0 Then
                strFecIniAnio = "0101" & Mid(strRegMov, 16, 2)
                strFecCorte = Mid(strRegMov, 12, 6)
                strNumTrab = Mid(strRegMov, 1, 4)
                GoTo 75
            End If
            If dblUtilidades > 0 Then
                strFecIniAnio = "0101" & Mid(strRegMov, 16, 2)
                strFecCorte = Mid(strRegMov, 12, 6)
                strNumTrab = Mid(strRegMov, 1, 4)
                GoTo 75
            End If
2:
            ' The period type comes from the day count compared as two-character text: "01" to
            ' "07" give weekly "S", "10" gives "D", and "13", "14" or "15" give "Q". Any other
            ' count leaves strTipo unset, so none of the S, D or Q branches below apply to it.
            If strDiasPeriodo >= "01" And strDiasPeriodo <= "07" Then
                dblTipoDias = 700
                dblSmEstados = Val(strDiasDep)
                strTipo = "S"
            End If
            If strDiasPeriodo = "10" Then
                dblTipoDias = 1000
                dblSmEstados = Val(strDiasDep)
                strTipo = "D"
            End If
            If strDiasPeriodo = "13" Or strDiasPeriodo = "15" Or strDiasPeriodo = "14" Then
                dblTipoDias = 1500
                dblSmEstados = 2
                strTipo = "Q"
            End If
            strNumTrab = Mid(strRegMov, 1, 4)
            'busqueda directa con salarios integrados
            dblTotReg = LOF(2) / 600
            dblPosMst = LOF(2) / 600
            dblPrimMitad = Int(dblPosMst)
            dblPosMitad = dblPosMst - dblPrimMitad + 1
            dblMitad = dblTotReg
            dblInicioR = dblPosMst
            ' With 100 master records the first probe reads record 100; the step then halves to
            ' 50, so a higher key moves the next probe to record 50, then 25 or 75, and so on. The
            ' loop stops on an equal key or when the step drops below 0.01, so a missing key still
            ' ends near where it would sort, and label 6 walks forward from there.
            Do
                If dblTotReg < 1 Then dblTotReg = 1
                If dblTotReg > LOF(2) / 600 Then dblTotReg = LOF(2) / 600
                FileGet(2, strRegMst, dblTotReg, True)
                If dblInicioR < 0.01 Then GoTo 3
                strRegBusq = strRegMst
                dblMitad = dblMitad / 2
                dblInicioR = dblInicioR / 2
                strClaveBusq = Mid(strRegBusq, 1, 4)
                If strClaveBusq > strNumTrab Then
                    dblTotReg = dblTotReg - dblMitad
                    dblPosMst = dblPosMst - dblInicioR
                    dblTotReg = Int(dblPosMst)
                    dblPrimMitad = Int(dblPosMst)
                    dblPosMitad = dblPosMst - dblPrimMitad + 1
                ElseIf strClaveBusq < strNumTrab Then
                    dblTotReg = dblTotReg + dblMitad
                    dblPosMst = dblPosMst + dblInicioR
                    dblTotReg = Int(dblPosMst)
                    dblPrimMitad = Int(dblPosMst)
                    dblPosMitad = dblPosMst - dblPrimMitad + 1
                Else
                    Exit Do
                End If
            Loop
            ' On a match the record number becomes the integer dblTotReg that was actually read.
            dblPosMst = dblTotReg
            dblSalto = 1
3:
            GoTo 6
4:
            strFecIniG = strFecIni
            strFecFinG = strFecFin
5:
            dblMove = dblMove + 1
            GoTo Inicio
6:
            ' Label 6 walks the master file forward. Past the end, or at a master key greater than
            ' the movement's, no master record exists for this employee, so all files are closed
            ' and the run ends. A smaller key goes to label 21, which rewrites that record and
            ' steps on.
            If dblPosMst > LOF(2) / 600 Then
                FileClose()
                GoTo 78
            End If
            FileGet(2, strRegMst, dblPosMst, True)
            If Mid(strRegMst, 1, 4) > Mid(strRegMov, 1, 4) Then
                FileClose()
                GoTo 78
            End If
            If Mid(strRegMov, 1, 4) = Mid(strRegMst, 1, 4) Then
                dblSegDirecto = 1
            Else
                GoTo 21
            End If
            ' The daily salary at 49 is compared with dblMin4 only to warn with a message box;
            ' processing continues either way. The Str, Trim and Val round trip gives the same
            ' result as comparing the two numbers directly.
            dblSalarioDiario = Val(Mid(strRegMst, 49, 12)) * 100
            strNombre = Mid(strRegMst, 6, 22) & Mid(strRegMst, 127, 15)
            For dblPos = 1 To Len(strNombre)
                If Mid(strNombre, dblPos, 1) = "$" Then Mid(strNombre, dblPos, 1) = " "
            Next
            If Val(Trim(Str(dblSalarioDiario))) < Val(Trim(Str(dblMin4))) Then MsgBox("El salario minimo registrado en el sistema es mayor" & vbLf & "al salario diario de este empleado. Favor de verificar" & vbLf & strNombre)
            ' Combo1 set to "S" replaces the daily salary with the value at 344. dblSalarioBase
            ' keeps whichever was chosen, and labels 43 to 47 use it for the monthly base when no
            ' wage is paid.
            If Combo1.Text = "S" Then dblSalarioDiario = Val(Mid(strRegMst, 344, 8)) * 100
            dblSalarioBase = dblSalarioDiario
            strRfc = Mid(strRegMst, 161, 20)
            dblSalarioFijo = Val(Mid(strRegMst, 267, 8))
            dblSdiImss = Val(Mid(strRegMst, 61, 12)) * 100
            ' SDI is capped at 25 times dblMin2; with dblMin2 at 10000 the cap is 250000. A zero
            ' salary field takes the capped SDI as daily salary, and dblSdiTope keeps the capped
            ' value for the excess test after label 30.
            If dblSdiImss > dblMin2 * 25 Then dblSdiImss = dblMin2 * 25
            If dblSalarioDiario = 0 Then dblSalarioDiario = dblSdiImss
            strCurp = Mid(strRegMst, 302, 10)
            dblSdiTope = dblSdiImss
            ' Jornada is hours (157) plus minutes (159) as a fraction of an hour, capped at 8, so
            ' 7 and 30 give 7.5. It divides dblSalHoras to get the hourly rate for overtime after
            ' label 39.
            dblHoras = Val(Mid(strRegMst, 157, 2))
            dblMinutos = Val(Mid(strRegMst, 159, 2))
            dblJornada = dblHoras + dblMinutos / 60
            If dblJornada > 8 Then dblJornada = 8
            dblSalarioAlt = 0
            dblSdiAlt = 0
            ' dblSalarioOrig and dblSdiRespaldo preserve the starting values. Near the end of the
            ' calculation they are restored into the salary and SDI variables, because by then
            ' dblSdiImss has been reused as a contributions total.
            dblSalarioOrig = dblSalarioDiario
            dblSdiRespaldo = dblSdiImss
            If dblSalarioAlt <= 0 Then
                dblFactorSal = 1
                dblFactorSdi = 1
            Else
                dblFactorSal = dblSalarioDiario / dblSalarioAlt
                dblFactorSdi = dblSdiImss / dblSdiAlt
                dblSalarioDiario = dblSalarioAlt
                dblSdiImss = dblSdiAlt
            End If
            If dblSalarioFijo <= 0 Then dblSalarioFijoCalc = dblSalarioDiario Else dblSalarioFijoCalc = dblSalarioFijo * 100
            dblSdiCalc = dblSdiImss
            dblSalarioCalc = dblSalarioDiario
            dblSdiCalc2 = dblSdiImss
            dblMinimoCalc = dblMin1
            ' dblCreditoInf (81-92) is read as a plain number whose meaning depends on strTipoInf
            ' at 80: a fixed amount, a percentage, or a count of dblMin3 or dblUma amounts.
            dblClave = Val(Mid(strRegMst, 65, 4))
            dblCreditoInf = Val(Mid(strRegMst, 81, 12))
            dblSdiCalc3 = dblSdiImss
            strClave = Str(dblClave)
            ' The fixed salary is re-read, now in hundredths. dblSalarioProm starts from it, or
            ' from the daily salary when it is zero, and later becomes dblSalHoras for overtime
            ' rates.
            dblSalarioFijo = Val(Mid(strRegMst, 267, 8)) * 100
            dblSalarioProm = dblSalarioFijo
            strDomingo = Mid(strRegMst, 275, 1)
            If dblSalarioFijo = 0 Then dblSalarioProm = dblSalarioDiario
            ' Each premium adds 10% of the daily salary rounded to a hundredth: a salary of 10000
            ' adds Int(10000 * 0.1 * 100 + 0.5) / 100 = 1000. With both flags and dblGenPre at 1
            ' the average rises by 20%.
            If dblPreAsist = 1 And dblGenPre = 1 Then dblSalarioProm = dblSalarioProm + Int(dblSalarioDiario * 0.1 * 100 + 0.5) / 100
            If dblPrePuntual = 1 And dblGenPre = 1 Then dblSalarioProm = dblSalarioProm + Int(dblSalarioDiario * 0.1 * 100 + 0.5) / 100
            dblSalPromFinal = dblSalarioProm
            dblPorcDesc = 0
            dblFactDesc = 1 - dblPorcDesc / 100
            dblFactDesc2 = 1 - dblFactDesc / 2
            strClave = Strings.Right("000000" & Strings.Right(strClave, Len(strClave) - 1), 6)
            ' dblPorcPension1 is the field at 181 times 100 and is later divided by 10000;
            ' dblPorcPen2Base is raw and is later scaled by 100/10000. In both cases a field of 20
            ' means 20% of the base. dblPensionFija (400) applies when the percentage field is
            ' zero, and dblAjusteInf (414) is added, times 100, to dblInfonavit.
            dblPorcPension1 = Val(Mid(strRegMst, 181, 6)) * 100
            dblDatoMst = Val(Mid(strRegMst, 203, 8))
            dblPensionFija = Val(Mid(strRegMst, 400, 8)) * 100
            dblPorcPen2Base = Val(Mid(strRegMst, 408, 6))
            dblPorcPen1Base = Val(Mid(strRegMst, 181, 6))
            dblAjusteInf = Val(Mid(strRegMst, 414, 8))
            If strStatus = "5" Or strStatus = "6" Then
            End If
            ' strTipoSalario (79) is tested at the minimum-salary check after label 7. strTipoInf
            ' (80) selects the credit method after labels 24 and 37, and the percentage methods
            ' "5" to "8" after label 28.
            strTipoSalario = Mid(strRegMst, 79, 1)
            strTipoInf = Mid(strRegMst, 80, 1)
            ' A period from day 1 to day 15 is marked as a first half and one from day 16 to day
            ' 28-31 as a second half, using dblDiasQuin, dblMarcaMes and dblDiasMismo; dblPosMitad
            ' and dblMitad, left over from the search, are overwritten as well.
            dblDiaIni = Val(Strings.Left(strFecIni, 2))
            dblDiaFin = Val(Strings.Left(strFecFin, 2))
            If dblDiaIni = 1 And dblDiaFin = 15 Then
                dblDiasQuin = 30
                dblMarcaMes = 32
                dblPosMitad = 1
                dblFactorQ = 0.4
                dblDiasMismo = 15
            Else
                If (dblDiaFin = 30 Or dblDiaFin = 31 Or dblDiaFin = 28 Or dblDiaFin = 29) And dblDiaIni = 16 Then
                    dblDiasQuin = 15
                    dblPosMitad = 2
                    dblMitad = 0.2
                    dblDiasMismo = 0
                End If
            End If
            ' The calculation starts at label 22. Labels 7 to 21 above are reached only by later
            ' jumps, once the tables have been read.
            GoTo 22
7:
            ' Label 7 starts from the table amount net of dblIsrPrevio, rounded to whole
            ' hundredths and floored at zero before any subsidy is applied.
            dblIsrDif = Int(dblIsr - dblIsrPrevio + 0.5)
            If dblIsrDif < 0 Then dblIsr = 0 Else dblIsr = dblIsrDif
            ' Unless dblNoCompensa is 1, a period with no wage but other perceptions takes the
            ' whole table subsidy and skips the day proration below.
            If dblNoCompensa = 1 Then
            ElseIf dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento > 0 Then
                dblSubsidio = dblSubsidioTab
                GoTo 9
            End If
            ' Proration example: dblSubsidioTab 36500 times 12/365 is 1200 a day; for a weekly
            ' 7-day department with 7 days worked, 1200 * 7/7 * 7 = 8400. The 7/dblDiasPeriodo
            ' factor stretches a shorter department week, so in a 6-day period each day counts
            ' 7/6.
            If strTipo = "S" Then
                dblSubsidio = dblSubsidioTab * dblMeses / dblDiasAnio
                dblSubsidio = dblSubsidio * 7 / dblDiasPeriodo
                dblSubsidio = dblSubsidio * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "D" Then
                dblSubsidio = dblSubsidioTab * dblMeses / dblDiasAnio
                dblSubsidio = dblSubsidio * 10 / dblDiasPeriodo
                dblSubsidio = dblSubsidio * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "Q" Then
                dblSubsidio = dblSubsidioTab * dblMeses / dblDiasAnio
                dblSubsidio = dblSubsidio * 15 / dblDiasPeriodo
                dblSubsidio = dblSubsidio * (dblDiasTrab + dblDiasVac)
            End If
            ' The same proration is applied to the subsidy found at label 62 for the normal-salary
            ' base, which label 12 later subtracts alongside dblIsrVac.
            If strTipo = "S" Then
                dblSubsidioVac = dblSubsidioTabVac * dblMeses / dblDiasAnio
                dblSubsidioVac = dblSubsidioVac * 7 / dblDiasPeriodo
                dblSubsidioVac = dblSubsidioVac * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "D" Then
                dblSubsidioVac = dblSubsidioTabVac * dblMeses / dblDiasAnio
                dblSubsidioVac = dblSubsidioVac * 10 / dblDiasPeriodo
                dblSubsidioVac = dblSubsidioVac * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "Q" Then
                dblSubsidioVac = dblSubsidioTabVac * dblMeses / dblDiasAnio
                dblSubsidioVac = dblSubsidioVac * 15 / dblDiasPeriodo
                dblSubsidioVac = dblSubsidioVac * (dblDiasTrab + dblDiasVac)
            End If
            ' Only when dblMon is 1, a salary type "G" whose monthly base is at or under dblMin1 *
            ' 365/12 (rounded) gets dblIsr set to zero.
            If dblMon = 1 Then
            Else
                GoTo 8
            End If
            If strTipoSalario = "G" And Int(dblBaseGravable + 0.5) <= Int(dblMin1 * dblDiasAnio / dblMeses + 0.5) Then dblIsr = 0
8:
            ' Master flag 260 set to "3" or "5" cancels the subsidy for this run.
            If Mid(strRegMst, 260, 1) = "3" Or Mid(strRegMst, 260, 1) = "5" Then dblSubsidio = 0
9:
            ' The subsidy shown in the output is cleared, together with dblIngresoNvo, when no
            ' wage but other pay is present; it is still subtracted from dblIsr on the next step,
            ' so a negative dblIsr means a net credit.
            If dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento + dblAguinaldo + dblUtilidades > 0 Then
                dblIngresoNvo = 0
                dblSubsidioFinal = 0
            Else
                dblSubsidioFinal = dblSubsidio
            End If
            dblIsr = dblIsr - dblSubsidio
            If dblNoCompensa = 1 Then
            ElseIf dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento > 0 And dblIsr < 0 Then
                dblIsr = 0
            End If
            ' Master flag 260 "4" keeps dblIsr and the vacation-base pair from going negative, "1"
            ' clears both tax figures, and "2" floors dblIsr at zero.
            If Mid(strRegMst, 260, 1) = "4" And dblIsr < 0 Then dblIsr = 0
            If Mid(strRegMst, 260, 1) = "4" And dblIsrVac - dblSubsidioVac < 0 Then
                dblIsrVac = 0
                dblSubsidioVac = 0
            End If
            If Mid(strRegMst, 260, 1) = "1" Then
                dblIsr = 0
                dblIsrAdic = 0
            End If
            If Mid(strRegMst, 260, 1) = "2" Then
            Else
                GoTo 10
            End If
            If dblIsr < 0 Then dblIsr = 0
10:
            ' Label 10 reworks tax when utilidades are paid with no worked days. A taxable
            ' utilities base at or below zero clears both figures. Otherwise the normal-base share
            ' is removed and the rest is scaled by 365/7 for weekly or 365/15 for half-month
            ' types, with CEROS called on both figures after each step.
            If dblDiasTrab = 0 And dblUtilidades > 0 Then
                CEROS(dblIsr, dblIsrAdic)
            Else
                GoTo 11
            End If
            If dblIsr = 0 Then
            ElseIf dblBaseUtil <= 0 Then
                dblIsr = 0
                dblIsrAdic = 0
            Else
                If dblDiasTrab = 0 And dblUtilidades > 0 Then
                    dblIsr = dblIsr - (dblIsrVac - dblSubsidio)
                    dblIsrAdic = dblIsrAdic - dblIsrAdicVac
                    CEROS(dblIsr, dblIsrAdic)
                End If
                If dblDiasTrab = 0 And dblUtilidades > 0 And strTipo = "S" Then
                    dblIsr = dblIsr / 7 * 365
                    dblIsrAdic = dblIsrAdic / 7 * 365
                    CEROS(dblIsr, dblIsrAdic)
                Else
                    If dblDiasTrab = 0 And dblUtilidades > 0 And strTipo = "Q" Then
                        dblIsr = dblIsr / 15 * 365
                        dblIsrAdic = dblIsrAdic / 15 * 365
                        CEROS(dblIsr, dblIsrAdic)
                    End If
                End If
            End If
11:
            ' Label 11 applies the same rework to aguinaldo paid with no worked days, using
            ' dblBaseAguin as the test base.
            If dblDiasTrab = 0 And dblAguinaldo > 0 Then
                CEROS(dblIsr, dblIsrAdic)
            Else
                GoTo 12
            End If
            If dblIsr = 0 Then
            ElseIf dblBaseAguin <= 0 Then
                dblIsr = 0
                dblIsrAdic = 0
            Else
                If dblDiasTrab = 0 And dblAguinaldo > 0 Then
                    dblIsr = dblIsr - (dblIsrVac - dblSubsidio)
                    dblIsrAdic = dblIsrAdic - dblIsrAdicVac
                    CEROS(dblIsr, dblIsrAdic)
                End If
                If dblDiasTrab = 0 And dblAguinaldo > 0 And strTipo = "S" Then
                    dblIsr = dblIsr / 7
                    dblIsr = dblIsr * 365
                    dblIsrAdic = dblIsrAdic / 7 * 365
                    CEROS(dblIsr, dblIsrAdic)
                Else
                    If dblDiasTrab = 0 And dblAguinaldo > 0 And strTipo = "Q" Then
                        dblIsr = dblIsr / 15 * 365
                        dblIsrAdic = dblIsrAdic / 15 * 365
                        CEROS(dblIsr, dblIsrAdic)
                    End If
                End If
            End If
12:
            ' Label 12: when no days were worked but other pay exists, the normal-base tax net of
            ' its subsidy is taken out, leaving only the tax on the extra pay. The no-wage case
            ' has already been settled and jumps past this.
            If dblNoCompensa = 1 Then
            ElseIf dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento > 0 Then
                GoTo 13
            End If
            If dblDiasTrab = 0 And (dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblComplemento > 0 Or dblHorasDobles > 0) Then
                dblIsr = dblIsr - (dblIsrVac - dblSubsidioVac)
                dblIsrAdic = dblIsrAdic - dblIsrAdicVac
            End If
13:
            ' Labels 13 and 14 handle vacation-only periods, with no worked days and vacation
            ' above 1. Contributions are then based on vacation days: excess over 3 times dblMin2
            ' at dblSeg2 percent, then 0.25%, 0.625%, 0.375% and 1.125% of SDI, each rounded to a
            ' hundredth.
            If dblDiasTrab = 0 And dblSdiCalc > dblMin2 * 3 Then
            Else
                dblExcTmp = 0
                GoTo 14
            End If
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "S" Then
                dblCuotaExc = Int(dblSdiCalc * 7 / dblDiasPeriodo * dblDiasVac) - Int(dblMin2 * 7 / dblDiasPeriodo * dblDiasVac * 3)
                dblCuotaExc = Int(dblCuotaExc * (dblSeg2 / 100))
            End If
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "D" Then
                dblCuotaExc = Int(dblSdiCalc * 10 / dblDiasPeriodo * dblDiasVac) - Int(dblMin2 * 10 / dblDiasPeriodo * dblDiasVac * 3)
                dblCuotaExc = Int(dblCuotaExc * (dblSeg2 / 100))
            End If
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "Q" Then
                dblCuotaExc = Int(dblSdiCalc * 15 / dblDiasPeriodo * dblDiasVac) - Int(dblMin2 * 15 / dblDiasPeriodo * dblDiasVac * 3)
                dblCuotaExc = Int(dblCuotaExc * (dblSeg2 / 100))
            End If
14:
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "S" Then dblCuotaGmp = Int(dblSdiCalc * 7 * 1 / 100 * 0.25 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "D" Then dblCuotaGmp = Int(dblSdiCalc * 10 * 1 / 100 * 0.25 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "Q" Then dblCuotaGmp = Int(dblSdiCalc * 15 * 1 / 100 * 0.25 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "S" Then dblCuotaInv = Int(dblSdiCalc * 7 * 0.00625 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "D" Then dblCuotaInv = Int(dblSdiCalc * 10 * 0.00625 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "Q" Then dblCuotaInv = Int(dblSdiCalc * 15 * 0.00625 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "S" Then dblCuotaPd = Int(dblSdiCalc * 7 * 0.00375 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "D" Then dblCuotaPd = Int(dblSdiCalc * 10 * 0.00375 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "Q" Then dblCuotaPd = Int(dblSdiCalc * 15 * 0.00375 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "S" Then dblCuotaCv = Int(dblSdiCalc * 7 * 0.01125 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "D" Then dblCuotaCv = Int(dblSdiCalc * 10 * 0.01125 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            If dblDiasTrab = 0 And dblVacaciones > 1 And strTipo = "Q" Then dblCuotaCv = Int(dblSdiCalc * 15 * 0.01125 / dblDiasPeriodo * dblDiasVac * 100 + 0.5) / 100
            ' dblBaseBim was already divided by 100 after label 31 or at label 38, so these 2% and
            ' 5% amounts are in whole units. For that reason the output step writes their
            ' differences without dividing by 100 again.
            dblCuotaRet2 = Int(dblBaseBim * 0.02 * 100 + 0.5) / 100
            dblCuotaInf5 = Int(dblBaseBim * 0.05 * 100 + 0.5) / 100
            If dblSalarioMensual2 <= dblMin4 * 365.25 / 12 Then
                dblSdiImss = 0
                dblCuotaCv2 = 0
            End If
            ' Each cap is a monthly ceiling of dblMin2/100 * 30 * 25 (or * dblSeg3) times the
            ' rate, rounded, then scaled to days worked plus vacation over 30 and by the period
            ' factor. With dblMin2 10000: 100 * 30 * 25 = 75000, 2% is 1500, and a fully worked
            ' 7-day week allows 1500 / 30 * 7 = 350.
            If strTipo = "S" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 0.02 * 100 + 0.5) / 100
                dblTope = dblTope
                If dblCuotaRet2 > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo) Then dblCuotaRet2 = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo)
            End If
            If strTipo = "Q" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 0.02 * 100 + 0.5) / 100
                dblTope = dblTope
                If dblCuotaRet2 > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo) Then dblCuotaRet2 = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo)
            End If
            If strTipo = "D" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 0.02 * 100 + 0.5) / 100
                dblTope = dblTope
                If dblCuotaRet2 > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo) Then dblCuotaRet2 = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo)
            End If
            If strTipo = "S" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.05 * 100 + 0.5) / 100
                dblTope = dblTope
                If dblCuotaInf5 > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo) Then dblCuotaInf5 = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo)
            End If
            If strTipo = "Q" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.05 * 100 + 0.5) / 100
                dblTope = dblTope
                If dblCuotaInf5 > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo) Then dblCuotaInf5 = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo)
            End If
            If strTipo = "D" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.05 * 100 + 0.5) / 100
                dblTope = dblTope
                If dblCuotaInf5 > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo) Then dblCuotaInf5 = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo)
            End If
            ' dblDiasAdic counts only toward the 0.25% and 0.375% caps and only when days were
            ' worked.
            If dblDiasTrab = 0 Then dblDiasAdic = 0
            ' The computed amounts for the four rate-based contributions are in hundredths, so
            ' each cap is multiplied by 100 after rounding. The 2% and 5% caps stay in units to
            ' match dblBaseBim.
            If strTipo = "S" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 1 / 100 * 0.25 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaGmp > dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (7 / dblDiasPeriodo) Then dblCuotaGmp = dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (7 / dblDiasPeriodo)
            End If
            If strTipo = "Q" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 1 / 100 * 0.25 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaGmp > dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (15 / dblDiasPeriodo) Then dblCuotaGmp = dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (15 / dblDiasPeriodo)
            End If
            If strTipo = "D" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 1 / 100 * 0.25 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaGmp > dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (10 / dblDiasPeriodo) Then dblCuotaGmp = dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (10 / dblDiasPeriodo)
            End If
            If strTipo = "S" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.00625 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaInv > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo) Then dblCuotaInv = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo)
            End If
            If strTipo = "Q" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.00625 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaInv > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo) Then dblCuotaInv = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo)
            End If
            If strTipo = "D" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.00625 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaInv > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo) Then dblCuotaInv = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo)
            End If
            If strTipo = "S" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * (dblSeg2 / 100) * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaExc > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo) Then dblCuotaExc = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo)
            End If
            If strTipo = "Q" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * (dblSeg2 / 100) * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaExc > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo) Then dblCuotaExc = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo)
            End If
            If strTipo = "D" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * (dblSeg2 / 100) * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaExc > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo) Then dblCuotaExc = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo)
            End If
            If strTipo = "S" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 0.00375 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaPd > dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (7 / dblDiasPeriodo) Then dblCuotaPd = dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (7 / dblDiasPeriodo)
            End If
            If strTipo = "Q" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 0.00375 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaPd > dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (15 / dblDiasPeriodo) Then dblCuotaPd = dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (15 / dblDiasPeriodo)
            End If
            If strTipo = "D" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * 25
                dblTope = Int(dblTope * 0.00375 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaPd > dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (10 / dblDiasPeriodo) Then dblCuotaPd = dblTope / 30 * (dblDiasTrab + dblDiasAdic + dblDiasVac) * (10 / dblDiasPeriodo)
            End If
            If strTipo = "S" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.01125 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaCv > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo) Then dblCuotaCv = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (7 / dblDiasPeriodo)
            End If
            If strTipo = "Q" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.01125 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaCv > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo) Then dblCuotaCv = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (15 / dblDiasPeriodo)
            End If
            If strTipo = "D" Then
                dblTope = dblMin2 / 100 * 30
                dblTope = dblTope * dblSeg3
                dblTope = Int(dblTope * 0.01125 * 100 + 0.5) / 100
                dblTope = dblTope * 100
                If dblCuotaCv > dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo) Then dblCuotaCv = dblTope / 30 * (dblDiasTrab + dblDiasVac) * (10 / dblDiasPeriodo)
            End If
            ' dblSdiImss now holds the total of the four capped contributions rather than a daily
            ' amount, and dblCuotaCv2 the capped dblCuotaCv. dblExentoHE moves into
            ' dblExentoHEAnt, which is later added into dblHorasDobles and into total perceptions.
            dblSdiImss = dblCuotaGmp + dblCuotaInv + dblCuotaExc + dblCuotaPd
            dblCuotaCv2 = dblCuotaCv
            dblExentoHEAnt = dblExentoHE
            dblExentoHE = 0
            ' All contributions drop to zero when the wage-only monthly salary from after label 39
            ' is at or under dblMin4 * 365.25 / 12; with dblMin4 12000 that limit is 365250.
            If dblSalarioMensual2 <= dblMin4 * 365.25 / 12 Then
                dblSdiImss = 0
                dblCuotaCv2 = 0
            End If
            ' For master flags other than "3" and "5", and outside the no-days cases for
            ' aguinaldo, utilidades and other pay only, flag 423 "2" clears a positive dblIsr.
            ' That needs a monthly salary at or under the minimum limit, overtime hours in
            ' objTopeHE within 9 per week and strIsrMin "N".
            If Mid(strRegMst, 260, 1) = "3" Or Mid(strRegMst, 260, 1) = "5" Then
            Else
                If dblDiasTrab <= 0 And dblAguinaldo > 0 Then GoTo 15
                If dblDiasTrab <= 0 And dblUtilidades > 0 Then GoTo 15
                If dblDiasTrab = 0 And (dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblComplemento > 0 Or dblHorasDobles > 0) And dblVacaciones <= 0 Then GoTo 15
                If Mid(strRegMst, 423, 1) = "2" And dblSalarioMensual <= dblMin4 * 365.25 / 12 And objTopeHE <= 9 * CDbl(strSemanasHE) And strIsrMin = "N" And dblIsr > 0 Then dblIsr = 0
            End If
15:
            ' Label 15 clears objTopeHE after its one use. dblRetImss 1 and the no-days other-pay
            ' case drop contributions, and a period paying only a special perception also drops
            ' dblInfonavit and keeps dblIsr from going negative.
            objTopeHE = 0
            If dblRetImss = 1 Then
                dblSdiImss = 0
                dblCuotaCv2 = 0
            End If
            If dblDiasTrab = 0 And (dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblComplemento > 0 Or dblHorasDobles > 0) And dblVacaciones <= 0 Then
                dblSdiImss = 0
                dblCuotaCv2 = 0
            End If
            If dblSueldo = 0 And dblVacaciones - dblPercepEsp = 0 And dblPercepEsp > 0 Then
                dblSdiImss = 0
                dblCuotaCv2 = 0
                dblInfonavit = 0
            End If
            If dblSueldo = 0 And dblVacaciones - dblPercepEsp = 0 And dblPercepEsp > 0 And dblIsr < 0 Then dblIsr = 0
            ' Amounts are rounded to whole hundredths here; the tax figures are multiplied by
            ' dblFactorSal and the contribution figures by dblFactorSdi as they are rounded.
            dblHorasDobles = Int(dblHorasDobles + dblExentoHEAnt + 0.5)
            dblCuotaRet2 = Int(dblCuotaRet2 * dblFactorSdi + 0.5)
            dblCuotaInf5 = Int(dblCuotaInf5 * dblFactorSdi + 0.5)
            dblTotalPercep = Int(dblTotalPercep + 0.5)
            dblSdiImss = Int(dblSdiImss * dblFactorSdi + 0.5)
            If dblIsr < 0 Then
            Else
                dblIsr = Int(dblIsr * dblFactorSal + 0.5)
                GoTo 16
            End If
            dblIsr = Int(dblIsr * dblFactorSal + 0.5)
16:
            dblDeduc3 = Int(dblDeduc3 + 0.5)
            dblIsrAdic = Int(dblIsrAdic * dblFactorSal + 0.5)
            dblPorcPension1 = Int(dblPorcPension1 + 0.5)
            dblPrimaDom = Int(dblPrimaDom + 0.5)
            dblInfonavit = Int(dblInfonavit + 0.5)
            dblNeto = Int(dblNeto + 0.5)
            dblExentoHEAnt = Int(dblExentoHEAnt + 0.5)
            dblComplemento = Int(dblComplemento + 0.5)
            dblExcHorasExtra = Int(dblExcHorasExtra + 0.5)
            dblCuotaCv2 = Int(dblCuotaCv2 * dblFactorSdi + 0.5)
            ' Total perceptions gain the exempt overtime, excess overtime, complement and
            ' dblIngresoPrev, and the wage is taken out and put back after rounding with
            ' dblFactorSal. Net pay is that total less dblIsr (a negative dblIsr raises it),
            ' contributions and every deduction.
            dblTotalPercep = dblTotalPercep + dblExentoHEAnt + dblExcHorasExtra + dblComplemento + dblIngresoPrev
            dblTotalPercep = dblTotalPercep - dblSueldo
            dblSueldo = Int(dblSueldo * dblFactorSal + 0.5)
            dblSeptimoDia = Int(dblSeptimoDia * dblFactorSal + 0.5)
            dblTotalPercep = dblTotalPercep + dblSueldo
            dblNeto = dblTotalPercep - (dblSdiImss + dblIsr + dblDeduc3 + dblPrimaDom + dblDeduc1 + dblCuotaCv2 + dblDeduc2 + dblDeduc5 + dblCuotaSind + dblInfonavit + dblDeduc6 + dblDeduc7)
            If dblIsr < 0 Then dblIsrNeg = dblIsr Else dblIsrNeg = 0
            ' Pension base: with flag 422 "0", dblFaltas 0 takes total less contributions, dblIsr
            ' and dblInfonavit, and dblFaltas 3 the same without dblInfonavit. Otherwise the base
            ' is total less dblInfonavit and the negative part of dblIsr, for dblFaltas 0 or 3.
            ' Other dblFaltas values leave the base unchanged.
            If Mid(strRegMst, 422, 1) = "0" Then
            Else
                GoTo 17
            End If
            If dblFaltas = 0 Then dblBasePension = dblTotalPercep - (dblSdiImss + dblIsr + dblCuotaCv2 + dblInfonavit)
            If dblFaltas = 3 Then dblBasePension = dblTotalPercep - (dblSdiImss + dblIsr + dblCuotaCv2)
            GoTo 18
17:
            If dblFaltas = 0 Then dblBasePension = dblTotalPercep - (dblInfonavit + dblIsrNeg)
            If dblFaltas = 3 Then dblBasePension = dblTotalPercep - dblIsrNeg
18:
            ' With no worked days and no vacation the base is total less contributions and dblIsr,
            ' whatever the flags.
            If dblDiasTrab = 0 And dblVacaciones = 0 Then dblBasePension = dblTotalPercep - (dblSdiImss + dblIsr + dblCuotaCv2)
            ' And binds tighter than Or, so the test reduces to dblFaltas 0 or 3. A base of 500000
            ' with a field of 20 (2000 after scaling) gives 500000 * 2000/10000 = 100000. From
            ' here dblPorcPension1 holds the amount, or dblPensionFija when the percentage field
            ' is zero, and it is taken from net pay.
            If dblFaltas = 0 Or dblFaltas = 3 And dblFaltas = 3 Then dblPension1 = Int(dblBasePension * (dblPorcPension1 / 10000) + 0.5)
            dblPorcPension1 = dblPension1
            If dblPorcPen1Base = 0 And (dblFaltas = 0 Or dblFaltas = 3) Then dblPorcPension1 = dblPensionFija
            dblNeto = dblNeto - dblPorcPension1
            ' The second pension repeats this using objFaltas1. That value was read into an
            ' Object, so these comparisons are resolved at run time.
            If Mid(strRegMst, 422, 1) = "0" Then
            Else
                GoTo 19
            End If
            If objFaltas1 = 0 Then dblBasePension = dblTotalPercep - (dblSdiImss + dblIsr + dblCuotaCv2 + dblInfonavit)
            If objFaltas1 = 3 Then dblBasePension = dblTotalPercep - (dblSdiImss + dblIsr + dblCuotaCv2)
            GoTo 20
19:
            If objFaltas1 = 0 Then dblBasePension = dblTotalPercep - (dblInfonavit + dblIsrNeg)
            If objFaltas1 = 3 Then dblBasePension = dblTotalPercep - dblIsrNeg
20:
            ' A second-pension field of 15 gives 15 * 100 / 10000 = 0.15 of the base; a zero field
            ' takes dblPensionFija instead. Either way the amount is taken from net pay.
            If objFaltas1 = 0 Or objFaltas1 = 3 Then dblPension2 = Int(dblBasePension * (dblPorcPen2Base * 100 / 10000) + 0.5)
            dblPension2Calc = dblPension2
            If dblPorcPen2Base = 0 And (objFaltas1 = 0 Or objFaltas1 = 3) Then dblPension2Calc = dblPensionFija
            dblNeto = dblNeto - dblPension2Calc
            ' dblInfonavit is dropped only when no days were worked and no vacation was paid.
            If dblDiasTrab = 0 And dblVacaciones > 0 Then
            ElseIf dblDiasTrab = 0 Then
                dblInfonavit = 0
            End If
            ' Saved salary and SDI values are restored so that the salary, SDI, minimum and
            ' average fields written below hold daily rates and not contribution totals.
            dblSdiCalc = dblSdiRespaldo
            dblSalarioCalc = dblSalarioOrig
            dblSdiCalc2 = dblSdiRespaldo
            dblSdiCalc3 = dblSdiRespaldo
            dblSalarioDiario = dblSalarioOrig
            dblEstado = 3
            dblSalPromFinal = dblSalarioCalc
            ' Each output is its difference from the matching ...Ant value, converted from
            ' hundredths to units by dividing by 100. NUMEROS gets that value with a width of 12
            ' or 8, and the text it leaves in strNumero is kept for the record.
            dblValorNum = (dblSueldo - dblSueldoAnt) / 100
            dblLongNum = 12
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strSueldo = strNumero
            dblValorNum = (dblSdiImss - dblImssAnt) / 100
            dblLongNum = 12
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strImss = strNumero
            dblValorNum = (dblIsr - dblIsrAnt) / 100
            dblLongNum = 12
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strIsr = strNumero
            dblValorNum = (dblHorasDobles - dblHorasDoblesImpAnt) / 100
            dblLongNum = 12
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strHorasDobles = strNumero
            dblValorNum = (dblInfonavit - dblInfonavitAnt) / 100
            dblLongNum = 12
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strInfonavit = strNumero
            dblValorNum = (dblComplemento - dblComplementoAnt) / 100
            dblLongNum = 12
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strComplemento = strNumero
            dblValorNum = (dblCuotaSind - dblCuotaSindAnt) / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strCuotaSind = strNumero
            dblValorNum = (dblPrimaDom - dblPrimaDomAnt) / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strPrimaDom = strNumero
            dblValorNum = (dblIsrAdic - dblIsrAdicAnt) / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strIsrAdic = strNumero
            dblValorNum = (dblCuotaCv2 - dblCuotaCvAnt) / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strCuotaCv = strNumero
            dblValorNum = (dblPorcPension1 - dblPension1Ant) / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strPension1 = strNumero
            dblValorNum = (dblPension2Calc - dblPension2Ant) / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strPension2 = strNumero
            dblValorNum = (dblSeptimoDia - dblSeptimoAnt) / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strSeptimo = strNumero
            ' These two are already in units because dblBaseBim was divided by 100, so no further
            ' division is applied.
            dblValorNum = dblCuotaRet2 - dblCuotaRetAnt
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strCuotaRet = strNumero
            dblValorNum = dblCuotaInf5 - dblCuotaInfAnt
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strCuotaInf = strNumero
            dblValorNum = dblSalarioCalc / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strSalario = strNumero
            dblValorNum = dblSdiCalc2 / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strSdi = strNumero
            dblValorNum = dblMinimoCalc / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strMinimo = strNumero
            dblValorNum = dblSalPromFinal / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strSalProm = strNumero
            dblValorNum = dblIngresoNvo / 100
            dblLongNum = 12
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strIngresoNvo = strNumero
            dblValorNum = dblSubsidioFinal / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strSubsidio = strNumero
            dblValorNum = dblExentos / 100
            dblLongNum = 8
            NUMEROS(strNumero, dblValorNum, dblLongNum)
            strExentos = strNumero
            ' The results overwrite their fixed positions in the movement buffer. Several of them
            ' (167, 269, 289, 337, 353, 417) are the same positions read as inputs at the start,
            ' so another run reads the recalculated figures.
            Mid(strRegMov, 119, 12) = strSueldo
            Mid(strRegMov, 143, 12) = strImss
            Mid(strRegMov, 131, 12) = strIsr
            Mid(strRegMov, 179, 12) = strHorasDobles
            Mid(strRegMov, 167, 12) = strInfonavit
            Mid(strRegMov, 289, 8) = strCuotaSind
            Mid(strRegMov, 353, 8) = strPrimaDom
            Mid(strRegMov, 361, 8) = strCuotaCv
            Mid(strRegMov, 417, 8) = strPension1
            Mid(strRegMov, 337, 8) = strPension2
            Mid(strRegMov, 457, 8) = strSeptimo
            Mid(strRegMov, 321, 8) = strCuotaRet
            Mid(strRegMov, 329, 8) = strCuotaInf
            Mid(strRegMov, 473, 8) = strExentos
            Mid(strRegMov, 297, 8) = strSalario
            Mid(strRegMov, 305, 8) = strSdi
            Mid(strRegMov, 313, 8) = strMinimo
            Mid(strRegMov, 213, 8) = strSalProm
            Mid(strRegMov, 269, 12) = strIngresoNvo
            Mid(strRegMov, 491, 8) = strSubsidio
            ' The first character of strMoneda goes to position 34 and the last four to 369-372.
            Mid(strRegMov, 34, 1) = Mid(strMoneda, 1, 1)
            Mid(strRegMov, 369, 4) = Strings.Right(strMoneda, 4)
            ' FilePut writes the record back in place at record dblMove. The run then ends at
            ' label 78, so later movement records are never examined.
            FilePut(1, strRegMov, CInt(dblMove), True)
            FileClose()
            GoTo 78
21:
            ' Label 21 writes a non-matching master record back. LSet pads or trims it to the
            ' 600-character buffer, so the record length in the file never changes.
            strRegTmp = strRegMst
            strRegMst = LSet(strRegTmp, Len(strRegMst))
            dblDepa = 0
            FilePut(2, strRegMst, CInt(dblPosMst), True)
            ' The taxable, exempt and accumulated amounts are cleared before the next master
            ' record is tried, so nothing carries over from an earlier employee; dblCuentaEstado
            ' grows by dblEstado each time.
            dblExentos = 0
            dblExentoPercEsp = 0
            dblExentoAguin = 0
            dblExentoUtil = 0
            dblAcumPercEsp = 0
            dblAcumAguin = 0
            dblAcumUtil = 0
            dblSeptimoDia = 0
            dblGravPercEsp = 0
            dblSueldoAdic = 0
            dblGravUtil = 0
            dblGravAguin = 0
            dblGravPrimaVac = 0
            dblImpVac = 0
            dblImpExtra = 0
            dblGravUtil = 0
            dblIsrAdic = 0
            dblPercep2 = 0
            dblAux1 = 0
            dblAux2 = 0
            dblAux3 = 0
            dblExcHorasExtra = 0
            dblGravPercEsp = 0
            dblGravPrimaVac = 0
            dblInfonavit = 0
            dblIsr = 0
            dblImpVac = 0
            dblBaseCalc = 0
            dblGravAguin = 0
            dblBaseAguin = 0
            dblGravUtil = 0
            dblBaseUtil = 0
            dblSueldoAdic = 0
            dblDiasVac = 0
            dblDiasVacCalc = 0
            dblExentos = 0
            dblExentoPercEsp = 0
            dblExentoAguin = 0
            dblExentoUtil = 0
            dblAcumPercEsp = 0
            dblAcumAguin = 0
            dblAcumUtil = 0
            dblSeptimoDia = 0
            dblGravPercEsp = 0
            dblSueldoAdic = 0
            dblGravUtil = 0
            dblGravAguin = 0
            dblGravPrimaVac = 0
            dblImpVac = 0
            dblExcHorasExtra = 0
            dblImpExtra = 0
            dblInfonavit = 0
            dblIsr = 0
            dblIsrAdic = 0
            dblSubsidioTab = 0
            dblCuentaEstado = dblCuentaEstado + dblEstado
            If dblSegDirecto = 1 Then
                dblSegDirecto = 0
                GoTo 4
            End If
            dblExentos = 0
            dblExentoPercEsp = 0
            dblExentoAguin = 0
            dblExentoUtil = 0
            dblAcumPercEsp = 0
            dblAcumAguin = 0
            dblAcumUtil = 0
            dblSeptimoDia = 0
            dblGravPercEsp = 0
            dblSueldoAdic = 0
            dblGravUtil = 0
            dblGravAguin = 0
            dblGravPrimaVac = 0
            dblImpVac = 0
            dblImpExtra = 0
            dblGravUtil = 0
            dblIsrAdic = 0
            dblPercep2 = 0
            dblAux1 = 0
            dblAux2 = 0
            dblAux3 = 0
            dblExcHorasExtra = 0
            dblGravPercEsp = 0
            dblGravPrimaVac = 0
            dblInfonavit = 0
            dblIsr = 0
            dblImpVac = 0
            dblBaseCalc = 0
            dblGravAguin = 0
            dblBaseAguin = 0
            dblGravUtil = 0
            dblBaseUtil = 0
            dblSueldoAdic = 0
            dblDiasVac = 0
            dblDiasVacCalc = 0
            ' The walk moves to the next master record and repeats the key comparison at label 6.
            dblPosMst = dblPosMst + 1
            GoTo 6
22:
            ' Label 22 builds the wage: worked days times the daily salary, then a fill-up amount
            ' that brings a shorter department week up to 7, 10 or 15 days.
            dblDiasTrab = Val(strDias)
            dblSueldo = Val(strDias) * dblSalarioDiario
            dblHorasDobles = Val(strHorasDobles)
            dblSeptimo = dblSueldo
            If strTipo = "S" Then
                dblDiasAnioCalc = dblDiasAnio
            Else
                If strTipo = "D" Then
                    dblDiasAnioCalc = dblDiasAnio
                    GoTo 23
                End If
                If strTipo = "Q" Then
                    dblDiasAnioCalc = dblDiasAnio
                    GoTo 23
                End If
            End If
            ' Weekly example: a 6-day department with 6 days at 10000 gives 60000; dblSeptimo =
            ' 60000 / 6 * (7 - 6) = 10000, so the wage is 70000. dblSeptimoDia is one day's share
            ' of the fill-up: a 5-day period adds two days and stores half of it. A 7-day
            ' department adds nothing.
            strDiasPeriodo = CStr(Val(strDiasPeriodo))
            dblSeptimo = dblSeptimo / CDbl(strDiasPeriodo)
            dblDiasFalt = 7 - CDbl(strDiasPeriodo)
            dblSeptimo = dblSeptimo * dblDiasFalt
            If dblDiasPeriodo = 6 Then dblSeptimoDia = dblSeptimo
            If dblDiasPeriodo = 5 Then dblSeptimoDia = dblSeptimo / 2
            If dblDiasPeriodo = 4 Then dblSeptimoDia = dblSeptimo / 3
            If dblDiasPeriodo = 3 Then dblSeptimoDia = dblSeptimo / 4
            If dblDiasPeriodo = 2 Then dblSeptimoDia = dblSeptimo / 5
            If dblDiasPeriodo = 1 Then dblSeptimoDia = dblSeptimo / 6
            dblSueldo = Int(dblSueldo + dblSeptimo + 0.5)
            GoTo 24
23:
            ' D and Q fill up to 10 or 15 days the same way, but the sum is truncated rather than
            ' rounded.
            If strTipo = "D" Then
                strDiasPeriodo = CStr(Val(strDiasPeriodo))
                dblSeptimo = dblSeptimo / CDbl(strDiasPeriodo)
                dblDiasFalt = 10 - CDbl(strDiasPeriodo)
                dblSeptimo = dblSeptimo * dblDiasFalt
            Else
                strDiasPeriodo = CStr(Val(strDiasPeriodo))
                dblSeptimo = dblSeptimo / CDbl(strDiasPeriodo)
                dblDiasFalt = 15 - CDbl(strDiasPeriodo)
                dblSeptimo = dblSeptimo * dblDiasFalt
            End If
            dblSueldo = Int(dblSueldo + dblSeptimo)
24:
            ' Overtime rates after label 39 use the average salary, including any attendance and
            ' punctuality premiums, not the plain daily salary.
            dblSalHoras = dblSalarioProm
            If dblPasa = 1 And dblMarcaMes = 32 Then dblSueldoNom = dblSalarioDiario * (dblDiasMismo + 0.2)
            If dblPasa = 1 And dblDiasQuin = 15 Then dblSueldoNom = 0
            If dblPasa = 0 And dblMarcaMes = 32 Then dblSueldoNom = dblSalarioDiario * dblDiasMismo
            If strTipo = "S" Then dblSueldoNom = (Val(strDiasDep) - dblSaDe) * 7 * dblSalarioDiario Else dblSueldoNom = (Val(strDiasDep) - dblSaDe) * 15 * dblSalarioDiario
            ' The credit section after label 24 runs unless strInfo is "S" and the movement
            ' already carries a positive dblInfonavit, in which case that value is kept.
            If dblInfonavit > 0 And strInfo = "S" Then
            Else
                ' Type "0" is a fixed amount: the credit becomes hundredths and is added at label
                ' 26. Type "1" is a percentage: a credit of 20 becomes a factor of 0.2 for label
                ' 25, and the credit itself becomes zero.
                If strTipoInf = "0" And dblCreditoInf > 0 Then
                    dblFactorInf = 0
                    dblCreditoInf = dblCreditoInf * 100
                Else
                    If strTipoInf = "1" And dblCreditoInf > 0 Then
                        dblFactorInf = dblCreditoInf / 100
                        dblCreditoInf = 0
                        GoTo 25
                    End If
                    ' Non-weekly types "2" and "3" charge credit * 12 * dblMin3 (or dblUma) / 365
                    ' per worked day. A credit of 2 with dblMin3 at 18250 over 15 days gives 2 *
                    ' 12 * 18250 / 365 * 15, which is about 18000.
                    If strTipo = "S" Then
                    Else
                        If strTipoInf = "2" And dblCreditoInf > 0 Then
                            dblInfonavit = (dblCreditoInf * 12 * dblMin3 / 365 * dblDiasTrab * 100 + 0.5) / 100
                            GoTo 27
                        End If
                        If strTipoInf = "3" And dblCreditoInf > 0 Then
                            dblInfonavit = (dblCreditoInf * 12 * dblUma / 365 * dblDiasTrab * 100 + 0.5) / 100
                            GoTo 27
                        End If
                    End If
                    ' Weekly types "2" and "3" count the days from dblSemana. A value of 0 counts
                    ' 7 - (period - worked), so a fully worked 6-day week counts 7; a value of 1
                    ' or 4 counts 14 - (12 - worked), so 12 worked days count 14.
                    If strTipoInf = "2" And dblCreditoInf > 0 And dblSemana = 0 Then
                        dblInfonavit = (dblCreditoInf * 12 * dblMin3 / 365 * (7 - (dblDiasPeriodo - dblDiasTrab)) * 100 + 0.5) / 100
                        GoTo 27
                    End If
                    If strTipoInf = "2" And dblCreditoInf > 0 And (dblSemana = 1 Or dblSemana = 4) Then
                        dblInfonavit = (dblCreditoInf * 12 * dblMin3 / 365 * (14 - (12 - dblDiasTrab)) * 100 + 0.5) / 100
                        GoTo 27
                    End If
                    If strTipoInf = "3" And dblCreditoInf > 0 And dblSemana = 0 Then
                        dblInfonavit = (dblCreditoInf * 12 * dblUma / 365 * (7 - (dblDiasPeriodo - dblDiasTrab)) * 100 + 0.5) / 100
                        GoTo 27
                    End If
                    If strTipoInf = "3" And dblCreditoInf > 0 And (dblSemana = 1 Or dblSemana = 4) Then
                        dblInfonavit = (dblCreditoInf * 12 * dblUma / 365 * (14 - (12 - dblDiasTrab)) * 100 + 0.5) / 100
                        GoTo 27
                    End If
                End If
                If strTipoInf = "0" And dblCreditoInf = 0 Then
                    dblInfonavit = 0
                    GoTo 26
                End If
25:
                ' Label 25 charges the percentage on SDI. Weekly with dblSemana 0, SDI 30000, 7
                ' counted days and a factor of 0.2 gives Int(30000 * 7 * 0.2 + 0.5) = 42000. D and
                ' Q first stretch SDI by 10 or 15 over the period days.
                dblSdiInf = dblSdiImss
                If dblDiasTrab = 0 Then
                    dblInfonavit = 0
                    GoTo 27
                End If
                If strTipo = "S" And dblDiasTrab > 0 And dblSemana = 0 Then
                    dblInfonavit = Int(dblSdiInf * (7 - (dblDiasPeriodo - dblDiasTrab)) * dblFactorInf + 0.5)
                ElseIf strTipo = "S" And dblDiasTrab > 0 And (dblSemana = 1 Or dblSemana = 4) Then
                    dblInfonavit = Int(dblSdiInf * (14 - (12 - dblDiasTrab)) * dblFactorInf + 0.5)
                Else
                    If strTipo = "S" And dblDiasTrab = 0 Then
                        dblInfonavit = 0
                    Else
                        If strTipo = "D" Then dblSdiInf = dblSdiInf * 10 / dblDiasPeriodo
                        If strTipo = "Q" Then dblSdiInf = dblSdiInf * 15 / dblDiasPeriodo
                        dblInfonavit = Int(dblSdiInf * dblDiasTrab * dblFactorInf + 0.5)
                    End If
                End If
26:
                ' Label 26 adds dblCreditoInf, which is the fixed amount for type "0" and zero
                ' after the percentage branch.
                dblInfonavit = dblInfonavit + dblCreditoInf
27:
                ' Label 27 prorates a fixed type "0" amount when strInfo is "N", by
                ' strTipoPeriodo: "0" and "7" use (7 - (period - worked)) / 7, "6" worked / 7, "4"
                ' (14 - (12 - worked)) / 14, "1" worked / 14, "2" and "5" worked / 15.2, and "3"
                ' worked / 30.4. For example, 70000 with "6" and 5 days worked gives 50000.
                If strTipoInf = "0" And dblInfonavit > 0 And strInfo = "N" Then
                    If dblDiasTrab = 0 Then
                        dblInfonavit = 0
                    ElseIf strTipoPeriodo = "0" And dblDiasTrab > 0 Then
                        dblInfonavit = Int(dblInfonavit / 7 * (7 - (dblDiasPeriodo - dblDiasTrab)) + 0.5)
                    ElseIf strTipoPeriodo = "6" And dblDiasTrab > 0 Then
                        dblInfonavit = Int(dblInfonavit / 7 * dblDiasTrab + 0.5)
                    ElseIf strTipoPeriodo = "7" And dblDiasTrab > 0 Then
                        dblInfonavit = Int(dblInfonavit / 7 * (7 - (dblDiasPeriodo - dblDiasTrab)) + 0.5)
                    ElseIf strTipoPeriodo = "4" And dblDiasTrab > 0 Then
                        dblInfonavit = Int(dblInfonavit / 14 * (14 - (12 - dblDiasTrab)) + 0.5)
                    ElseIf strTipoPeriodo = "1" And dblDiasTrab > 0 Then
                        dblInfonavit = Int(dblInfonavit / 14 * dblDiasTrab + 0.5)
                    Else
                        If strTipoPeriodo = "2" And dblDiasTrab > 0 Then dblInfonavit = Int(dblInfonavit / 15.2 * dblDiasTrab + 0.5)
                        If strTipoPeriodo = "5" And dblDiasTrab > 0 Then dblInfonavit = Int(dblInfonavit / 15.2 * dblDiasTrab + 0.5)
                        If strTipoPeriodo = "3" And dblDiasTrab > 0 Then dblInfonavit = Int(dblInfonavit / 30.4 * dblDiasTrab + 0.5)
                    End If
                Else
                End If
                dblInfonavit = dblInfonavit + dblAjusteInf * 100
            End If
            ' With no worked days dblInfonavit is zero, including the adjustment just added; only
            ' the percentage types "5" to "8" after label 28 can set it again.
            If dblDiasTrab = 0 Then dblInfonavit = 0
            ' The complement applies only when no aguinaldo is paid, a fixed salary exists and
            ' flag 276 is "0". It is the fixed salary for the period less the wage: half-month, 15
            ' days of 12000 against a wage of 150000 gives 180000 - 150000 = 30000.
            If dblAguinaldo > 0 Then
            Else
                If dblSalarioFijo <= 0 Then GoTo 28
                If Mid(strRegMst, 276, 1) = "0" Then
                Else
                    GoTo 28
                End If
                If strTipo = "S" Then dblComplemento = dblSalarioFijo * 7 / dblDiasPeriodo * dblDiasTrab - dblSueldo
                If strTipo = "D" Then dblComplemento = dblSalarioFijo * 10 / dblDiasPeriodo * dblDiasTrab - dblSueldo
                If strTipo = "Q" Then dblComplemento = dblSalarioFijo * 15 / dblDiasPeriodo * dblDiasTrab - dblSueldo
            End If
28:
            ' Gross perceptions before overtime adjustments; overtime, the complement and
            ' dblIngresoPrev are added to this total only in the final net-pay step.
            dblTotalPercep = dblSueldo + dblHorasDobles + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblVacaciones + dblAguinaldo + dblPrimaVac + dblUtilidades
            ' Unless strGravaExento is "S", the complement's exempt share is decided by
            ' annualizing. Period income per day times 365, plus 15 days of salary, is compared
            ' with dblMin1 * 7 * 365. Above it, the part over the period minimum is taxable;
            ' either way the lesser of complement and period minimum is counted as exempt.
            If strGravaExento = "S" Then
            ElseIf dblComplemento = 0 Then
                dblExcComplemento = 0
            Else
                ' Departments of 1 to 6 days annualize over a 7-day divisor, others over their own
                ' day count. With zero worked days, 6 days stand in as the base for the period
                ' amounts.
                If dblDiasPeriodo >= 1 And dblDiasPeriodo <= 6 Then dblDivDias = 7 Else dblDivDias = dblDiasPeriodo
                dblAguinAnual = dblSalarioDiario * 15
                dblTopeAnual = dblMin1 * 7 * 365
                If dblDiasTrab = 0 Then dblDiasBase = 6 Else dblDiasBase = dblDiasTrab
                If strTipo = "S" Then dblMinPeriodo = dblMin1 * 7 / dblDiasPeriodo * dblDiasBase
                If strTipo = "D" Then dblMinPeriodo = dblMin1 * 10 / dblDiasPeriodo * dblDiasBase
                If strTipo = "Q" Then dblMinPeriodo = dblMin1 * 15 / dblDiasPeriodo * dblDiasBase
                If strTipo = "S" Then dblSalPeriodo = dblSalarioDiario * 7 / dblDiasPeriodo * dblDiasBase
                If strTipo = "D" Then dblSalPeriodo = dblSalarioDiario * 10 / dblDiasPeriodo * dblDiasBase
                If strTipo = "Q" Then dblSalPeriodo = dblSalarioDiario * 15 / dblDiasPeriodo * dblDiasBase
                ' When concept 5 reads "DESPENSA:", the complement is treated as monthly: it is
                ' cut to a week by / 30.4 * 7, and the period minimum becomes dblMin1 * 30.4.
                If strConcepto5 = "DESPENSA:" Then dblComplPeriodo = dblComplemento / 30.4 * 7 Else dblComplPeriodo = dblComplemento
                If strConcepto5 = "DESPENSA:" Then dblMinPeriodo = dblMin1 * 30.4
                dblTotPeriodo = dblSalPeriodo + dblHorasDobles + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblVacaciones + dblPrimaVac + dblUtilidades + dblComplPeriodo
                dblAnualizado = dblTotPeriodo / dblDivDias * 365 + dblAguinAnual
                If dblAnualizado > dblTopeAnual Then dblExcComplemento = dblComplemento - dblMinPeriodo Else dblExcComplemento = 0
                If dblExcComplemento < 0 Then dblExcComplemento = 0
                If dblMinPeriodo > dblComplemento Then dblExentos = dblExentos + dblComplemento Else dblExentos = dblExentos + dblMinPeriodo
            End If
            ' Types "5" to "8" replace dblInfonavit with a truncated share of gross pay less
            ' overtime: 17, 19, 21 and 20 percent.
            If strTipoInf = "5" Then dblInfonavit = Int((dblTotalPercep - dblHorasDobles) * 17 / 100)
            If strTipoInf = "6" Then dblInfonavit = Int((dblTotalPercep - dblHorasDobles) * 19 / 100)
            If strTipoInf = "7" Then dblInfonavit = Int((dblTotalPercep - dblHorasDobles) * 21 / 100)
            If strTipoInf = "8" Then dblInfonavit = Int((dblTotalPercep - dblHorasDobles) * 20 / 100)
            If strTipo = "S" Then
                dblDiasCotiz = dblDiasPeriodo
            Else
                If strTipo = "D" Then
                    dblDiasCotiz = dblDiasPeriodo
                Else
                    If strTipo = "Q" Then dblDiasCotiz = dblDiasPeriodo
                    If strTipoSalario = "P" Or strTipoSalario = "G" Then
                    Else
                        GoTo 29
                    End If
                    If dblDiasTrab < 13 Then
                        dblDiasCotiz = dblDiasTrab
                    Else
                        dblDiasCotiz = 15.2
                        GoTo 30
                    End If
29:
                    dblDiasCotiz = Val(strDias)
                    GoTo 30
                End If
            End If
            dblDiasCotiz = Val(strDias)
30:
            ' The contribution formulas below take their day count from the worked-day text in
            ' strDias.
            dblDiasCotiz = Val(strDias)
            ' Union dues apply only when flag 275 is "1". Type 1 takes dblSindic percent of the
            ' wage plus dblTotPercep less aguinaldo plus overtime and exempt overtime, type 2 adds
            ' the complement, and type 3 uses the wage alone; each result is rounded to a
            ' hundredth.
            If strDomingo = "1" And dblSindicTipo = 1 Then
                dblCuotaSind = (dblSueldo + (dblTotPercep - dblAguinaldo) + dblHorasDobles + dblExentoHE) * (dblSindic / 100)
                dblCuotaSind = Int(dblCuotaSind * 100 + 0.5) / 100
            End If
            If strDomingo = "1" And dblSindicTipo = 2 Then
                dblCuotaSind = (dblSueldo + (dblTotPercep - dblAguinaldo) + dblHorasDobles + dblExentoHE + dblComplemento) * (dblSindic / 100)
                dblCuotaSind = Int(dblCuotaSind * 100 + 0.5) / 100
            End If
            If strDomingo = "1" And dblSindicTipo = 3 Then
                dblCuotaSind = dblSueldo * (dblSindic / 100)
                dblCuotaSind = Int(dblCuotaSind * 100 + 0.5) / 100
            End If
            ' The excess contribution applies only above 3 times dblMin2. Weekly, 7 of 7 days, SDI
            ' 50000 and dblMin2 10000 give 50000 - 30000 = 20000, and with dblSeg2 at 1 that is
            ' 200; a negative result becomes zero.
            If dblSdiTope > dblMin2 * 3 Then
            Else
                dblCuotaExc = 0
                GoTo 31
            End If
            If strTipo = "S" Then
                dblCuotaExc = Int(dblSdiImss * 7 / dblDiasPeriodo * dblDiasCotiz) - Int(dblMin2 * 7 / dblDiasPeriodo * dblDiasCotiz * 3)
                dblCuotaExc = Int(dblCuotaExc * (dblSeg2 / 100) + 0.5)
            End If
            If strTipo = "D" Then
                dblCuotaExc = Int(dblSdiImss * 10 / dblDiasPeriodo * dblDiasCotiz) - Int(dblMin2 * 10 / dblDiasPeriodo * dblDiasCotiz * 3)
                dblCuotaExc = Int(dblCuotaExc * (dblSeg2 / 100) + 0.5)
            End If
            If strTipo = "Q" Then
                dblCuotaExc = Int(dblSdiImss * 15 / dblDiasPeriodo * dblDiasCotiz) - Int(dblMin2 * 15 / dblDiasPeriodo * dblDiasCotiz * 3)
                dblCuotaExc = Int(dblCuotaExc * (dblSeg2 / 100) + 0.5)
            End If
            If dblCuotaExc < 0 Then dblCuotaExc = 0
31:
            If strTipo = "S" Then
                ' Period contributions on SDI: 0.25% over contribution days plus dblDiasAdic,
                ' 0.625%, 0.375% with dblDiasAdic, and 1.125%. With SDI 40000 over a full 7-day
                ' week, the 0.25% share is Int(40000 * 7 * 0.0025 / 7 * 7 + 0.5) = 700. dblBaseBim
                ' holds the period SDI in units.
                dblCuotaGmp = Int(dblSdiImss * 7 * 1 / 100 * 0.25 / dblDiasPeriodo * (dblDiasCotiz + dblDiasAdic) + 0.5)
                dblBaseBim = Int(dblSdiCalc * (7 / dblDiasPeriodo) * dblDiasCotiz) / 100
            End If
            If strTipo = "D" Then
                dblCuotaGmp = Int(dblSdiImss * 10 * 1 / 100 * 0.25 / dblDiasPeriodo * (dblDiasCotiz + dblDiasAdic) + 0.5)
                dblBaseBim = Int(dblSdiCalc * (10 / dblDiasPeriodo) * dblDiasCotiz) / 100
            End If
            If strTipo = "Q" Then
                dblCuotaGmp = Int(dblSdiImss * 15 * 1 / 100 * 0.25 / dblDiasPeriodo * (dblDiasCotiz + dblDiasAdic) + 0.5)
                dblBaseBim = Int(dblSdiCalc * (15 / dblDiasPeriodo) * dblDiasCotiz) / 100
            End If
            If strTipo = "S" Then dblCuotaInv = Int(dblSdiImss * 7 * 0.00625 / dblDiasPeriodo * dblDiasCotiz + 0.5)
            If strTipo = "D" Then dblCuotaInv = Int(dblSdiImss * 10 * 0.00625 / dblDiasPeriodo * dblDiasCotiz + 0.5)
            If strTipo = "Q" Then dblCuotaInv = Int(dblSdiImss * 15 * 0.00625 / dblDiasPeriodo * dblDiasCotiz + 0.5)
            If strTipo = "S" Then dblCuotaPd = Int(dblSdiImss * 7 * 0.00375 / dblDiasPeriodo * (dblDiasCotiz + dblDiasAdic) + 0.5)
            If strTipo = "D" Then dblCuotaPd = Int(dblSdiImss * 10 * 0.00375 / dblDiasPeriodo * (dblDiasCotiz + dblDiasAdic) + 0.5)
            If strTipo = "Q" Then dblCuotaPd = Int(dblSdiImss * 15 * 0.00375 / dblDiasPeriodo * (dblDiasCotiz + dblDiasAdic) + 0.5)
            If strTipo = "S" Then dblCuotaCv = Int(dblSdiImss * 7 * 0.01125 / dblDiasPeriodo * dblDiasCotiz + 0.5)
            If strTipo = "D" Then dblCuotaCv = Int(dblSdiImss * 10 * 0.01125 / dblDiasPeriodo * dblDiasCotiz + 0.5)
            If strTipo = "Q" Then dblCuotaCv = Int(dblSdiImss * 15 * 0.01125 / dblDiasPeriodo * dblDiasCotiz + 0.5)
            If Val(strDias) < 1 Then
                dblSdiImss = 0
                dblCuotaCv2 = 0
            End If
            If dblDesaco = 1 Then
                dblProporcion = dblMin1 * 15
                dblProporcion = dblProporcion / 12
            Else
                dblProporcion = 0
            End If
            If dblNoAco = 1 Then
                dblPosTar1 = 1
                dblSdiImss = 0
                dblCuotaCv2 = 0
                GoTo 7
            End If
            dblTopeMes = dblMin1 * 30.4 + dblProporcion
            ' Aguinaldo exemption is 30 times dblMin1 less what this year's earlier NOM records
            ' show as already paid, never negative. The taxable amount, kept whole in
            ' dblBaseAguin, is spread over 365 before DIANOM receives it with strTipo.
            If strGravaExento = "S" Then
            Else
                dblExentoAguin = dblMin1 * 30 - dblAcumAguin
                If dblExentoAguin < 0 Then dblExentoAguin = 0
                If dblExentoAguin > dblAguinaldo Then dblExentos = dblExentos + dblAguinaldo Else dblExentos = dblExentos + dblExentoAguin
                If dblAguinaldo > 0 Then
                    dblDiasAguin = dblAguinaldo / dblSalarioOrig
                    dblGravAguin = dblSalarioDiario * dblDiasAguin - dblExentoAguin
                    dblBaseAguin = dblGravAguin
                    dblGravAguin = dblGravAguin / 365
                    DIANOM(strTipo, dblGravAguin)
                End If
                GoTo 32
            End If
            If dblAguinaldo > 0 Then
                dblDiasAguin = dblAguinaldo / dblSalarioOrig
                dblGravAguin = dblSalarioDiario * dblDiasAguin
                dblBaseAguin = dblGravAguin
                dblGravAguin = dblGravAguin / 365
                DIANOM(strTipo, dblGravAguin)
            End If
32:
            ' The special perception exemption is 15 times dblMin1 less this year's earlier total;
            ' with strGravaExento "S" the whole amount is taxable.
            If strGravaExento = "S" Then
                dblGravPercEsp = dblPercepEsp
            Else
                dblExentoPercEsp = dblMin1 * 15 - dblAcumPercEsp
                If dblExentoPercEsp < 0 Then dblExentoPercEsp = 0
                If dblPercepEsp > 0 Then dblGravPercEsp = dblPercepEsp - dblExentoPercEsp
                If dblExentoPercEsp > dblPercepEsp Then dblExentos = dblExentos + dblPercepEsp Else dblExentos = dblExentos + dblExentoPercEsp
            End If
            If dblGravPercEsp <= 0 Then dblGravPercEsp = 0
            dblPercep3Tmp = dblPercep3
            If strGravaExento = "S" Then
                dblGravPrimaVac = dblPrimaVac
            Else
                ' Vacation premium days come from assuming a 25% premium: 37500 / 0.25 / 10000
                ' gives 15 days, and 15 * dblMin1 is exempt. The exempt amount counted is the
                ' lesser of that and the premium.
                dblDiasPrimaVac = dblPrimaVac / 0.25 / dblSalarioDiario
                dblExentoPrimaVac = dblMin1 * dblDiasPrimaVac
                If dblPrimaVac > 0 Then dblGravPrimaVac = dblPrimaVac - dblExentoPrimaVac
                If dblExentoPrimaVac > dblPrimaVac Then dblExentos = dblExentos + dblPrimaVac Else dblExentos = dblExentos + dblExentoPrimaVac
            End If
            If dblGravPrimaVac <= 0 Then dblGravPrimaVac = 0
            If strGravaExento = "S" Then
            Else
                ' The utilities exemption is 15 times dblMin1 less this year's earlier total; the
                ' taxable part is kept whole in dblBaseUtil and spread over 365 before DIANOM1
                ' receives it.
                dblExentoUtil = dblMin1 * 15 - dblAcumUtil
                If dblExentoUtil < 0 Then dblExentoUtil = 0
                If dblExentoUtil > dblUtilidades Then dblExentos = dblExentos + dblUtilidades Else dblExentos = dblExentos + dblExentoUtil
                If dblUtilidades > 0 Then
                    dblGravUtil = dblUtilidades - dblExentoUtil
                    dblBaseUtil = dblGravUtil
                    dblGravUtil = dblGravUtil / 365
                    DIANOM1(strTipo, dblGravUtil)
                End If
                GoTo 33
            End If
            If dblUtilidades > 0 Then
                dblGravUtil = dblUtilidades
                dblBaseUtil = dblGravUtil
                dblGravUtil = dblGravUtil / 365
                DIANOM1(strTipo, dblGravUtil)
            End If
33:
            ' From here dblGravUtil holds the taxable other perceptions. With dblGenPre 2 (and
            ' strGravaExento not "S") only dblPercep1, dblImpExtra and dblPercep4 count; otherwise
            ' all five perception amounts do.
            If strGravaExento = "S" Then
            Else
                If dblGenPre = 2 Then
                Else
                    GoTo 34
                End If
                If dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 > 0 Then
                    dblGravUtil = dblPercep1 + dblImpExtra + dblPercep4
                    dblBaseUtil = dblGravUtil
                    GoTo 35
                End If
            End If
34:
            If dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 > 0 Then
                dblGravUtil = dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3Tmp + dblPercep4
                dblBaseUtil = dblGravUtil
            End If
35:
            If dblGravUtil <= 0 Then
                dblGravUtil = 0
                dblBaseUtil = 0
                dblTopeUtil = dblPercep1
            Else
                dblTopeUtil = dblTopeMes / 2
            End If
            If dblGravAguin <= 0 Then
                dblGravAguin = 0
                dblBaseAguin = 0
                dblTopeAguin = dblAguinaldo
            Else
                dblTopeAguin = dblTopeMes
            End If
            ' With nothing worked and nothing paid the table lookups are skipped and control goes
            ' straight to label 7.
            If dblDiasTrab = 0 And dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblUtilidades + dblComplemento = 0 And dblAguinaldo = 0 And dblHorasDobles = 0 And dblVacaciones = 0 And dblPercepEsp = 0 Then
                dblPosTar1 = 1
                GoTo 7
            End If
            ' Vacation days are vacation pay over one day's pay scaled to the period: weekly
            ' 7-day, salary 10000 and 60000 of vacation give 60000 / Int(10000 * 7/7) = 6 days.
            ' dblImpVac is then recomputed from the current daily salary.
            If dblVacaciones - dblPercepEsp > 1 And strTipo = "S" Then
                dblImpVac = dblVacaciones - dblPercepEsp
                dblDiasVac = (dblVacaciones - dblPercepEsp) / Int(dblSalarioOrig * 7 / dblDiasPeriodo)
                dblImpVac = dblSalarioDiario * 7 / dblDiasPeriodo * dblDiasVac
                dblDiasVacCalc = dblDiasVac
            Else
                dblDiasVac = 0
                If dblVacaciones - dblPercepEsp > 1 And strTipo = "Q" Then
                    dblImpVac = dblVacaciones - dblPercepEsp
                    dblDiasVac = (dblVacaciones - dblPercepEsp) / Int(dblSalarioOrig * 15 / dblDiasPeriodo)
                    dblImpVac = dblSalarioDiario * 15 / dblDiasPeriodo * dblDiasVac
                    dblDiasVacCalc = dblDiasVac
                Else
                    dblDiasVac = 0
                    If dblVacaciones - dblPercepEsp > 1 And strTipo = "D" Then
                        dblImpVac = dblVacaciones - dblPercepEsp
                        dblDiasVac = (dblVacaciones - dblPercepEsp) / Int(dblSalarioOrig * 10 / dblDiasPeriodo)
                        dblImpVac = dblSalarioDiario * 10 / dblDiasPeriodo * dblDiasVac
                        dblDiasVacCalc = dblDiasVac
                    End If
                End If
            End If
            If strGravaExento = "S" Then
                dblGravPercEsp = dblPercepEsp
            Else
                dblExentoPercEsp = dblMin1 * 15 - dblAcumPercEsp
                If dblExentoPercEsp < 0 Then dblExentoPercEsp = 0
                If dblPercepEsp > 0 Then dblGravPercEsp = dblPercepEsp - dblExentoPercEsp
            End If
            If dblGravPercEsp <= 0 Then dblGravPercEsp = 0
            ' Vacation days are kept only when no wage is paid and vacation exceeds 1; otherwise
            ' both counts are cleared and label 39 follows. Weekly periods first pass through the
            ' weekday steps at label 71 and return at label 36.
            If dblSueldo = 0 And dblVacaciones - dblPercepEsp > 1 Then
                dblDiasVacCalc = dblDiasVac
            Else
                dblDiasVacCalc = 0
                dblDiasVac = 0
                GoTo 39
            End If
            If strTipo = "S" Then
                dblSemanas = dblDiasVacCalc / dblDiasPeriodo
            Else
                GoTo 37
            End If
            GoTo 71
36:
            ' Label 36 compares the weekday number with dblPeriodo from PERIOD; when they differ,
            ' a whole-number week count is reduced by one.
            If dblDiaSemana = dblPeriodo Then
                dblAjusteSem = 0
            Else
                dblAjusteSem = 1
                If dblSemanas = Int(dblSemanas) Then dblSemanas = dblSemanas - 1
            End If
37:
            ' Label 37 computes dblInfonavit over vacation days only, using the same per-type
            ' formulas as the worked-day section after label 24.
            If strTipo = "S" Then dblInfonavit = Int(dblSdiInf * (dblDiasVacCalc * (7 / dblDiasPeriodo) * dblFactorInf) * 100 + 0.5) / 100
            If strTipo = "Q" Then dblInfonavit = Int(dblSdiInf * (dblDiasVacCalc * (15 / dblDiasPeriodo) * dblFactorInf) * 100 + 0.5) / 100
            If strTipo = "S" Then
            Else
                If strTipoInf = "2" And dblCreditoInf > 0 Then
                    dblInfonavit = (dblCreditoInf * 12 * dblMin3 / 365 * dblDiasVacCalc * 100 + 0.5) / 100
                    GoTo 38
                End If
                If strTipoInf = "3" And dblCreditoInf > 0 Then
                    dblInfonavit = (dblCreditoInf * 12 * dblUma / 365 * dblDiasVacCalc * 100 + 0.5) / 100
                    GoTo 38
                End If
            End If
            If strTipoInf = "2" And dblCreditoInf > 0 Then dblInfonavit = (dblCreditoInf * 12 * dblMin3 / 365 * (7 - (dblDiasPeriodo - dblDiasVacCalc)) * 100 + 0.5) / 100
            If strTipoInf = "3" And dblCreditoInf > 0 Then dblInfonavit = (dblCreditoInf * 12 * dblUma / 365 * (7 - (dblDiasPeriodo - dblDiasVacCalc)) * 100 + 0.5) / 100
38:
            If strTipoInf = "0" And dblCreditoInf > 0 Then dblInfonavit = dblCreditoInf
            If strTipoInf = "0" And dblCreditoInf = 0 Then dblInfonavit = 0
            ' Label 38: the 2% and 5% base becomes SDI over vacation days, in units, replacing the
            ' worked-day base from after label 31.
            If strTipo = "S" Then dblBaseBim = dblSdiCalc * 7 / dblDiasPeriodo * dblDiasVac / 100
            If strTipo = "D" Then dblBaseBim = dblSdiCalc * 10 / dblDiasPeriodo * dblDiasVac / 100
            If strTipo = "Q" Then dblBaseBim = dblSdiCalc * 15 / dblDiasPeriodo * dblDiasVac / 100
39:
            ' A period paying only a special perception gets 0.001 vacation days, which keeps the
            ' worked-plus-vacation day sum above zero where the base at labels 44, 46 and 48
            ' divides by it.
            If dblSueldo = 0 And dblVacaciones - dblPercepEsp = 0 And dblPercepEsp > 0 Then
                dblDiasVac = 0.001
                dblDiasVacCalc = dblDiasVac
            End If
            ' objTopeHE is overtime hours back in units: doubles and triples were stored times
            ' 100, and a present dblImpExtra adds a fixed 800, that is 8 hours. The test before
            ' label 15 compares it with 9 hours a week.
            If dblImpExtra > 0 Then objCantHE = 800
            objTopeHE = (objCantHE + Val(strHorasDobles) + Val(strHorasTriples)) / 100
            ' dblImpExtra is taken out of dblGravUtil while overtime is split, and the possibly
            ' reduced dblImpExtra is added back at label 40.
            dblGravUtil = dblGravUtil - dblImpExtra
            If dblDiasTrab <= 0 And dblVacaciones > 0 Then dblVacSinDias = dblImpVac Else dblVacSinDias = 0
            ' Monthly salary is taxable pay per day times 365/12. Weekly, 7 of 7 days with 70000
            ' taxable gives 70000 / 7 = 10000, then Int(10000 * 30.4167 + 0.5) = 304167.
            ' dblSalarioMensual2 uses only the wage and vacation paid without worked days.
            If dblDiasTrab + dblDiasVacCalc <= 0 Then dblDivisor = 1 Else dblDivisor = dblDiasTrab + dblDiasVacCalc
            If strTipo = "S" Then
                dblSalarioMensual = (dblSueldo + dblSueldoAdic + dblImpVac + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento) / (dblDivisor * (7 / dblDiasPeriodo))
                dblSalarioMensual = Int(dblSalarioMensual * 30.416666666666668 + 0.5)
            End If
            If strTipo = "S" Then
                dblSalarioMensual2 = (dblSueldo + dblVacSinDias) / (dblDivisor * (7 / dblDiasPeriodo))
                dblSalarioMensual2 = Int(dblSalarioMensual2 * 30.416666666666668 + 0.5)
            End If
            If strTipo = "Q" Then
                dblSalarioMensual = (dblSueldo + dblSueldoAdic + dblImpVac + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento) / (dblDivisor * (15 / dblDiasPeriodo))
                dblSalarioMensual = Int(dblSalarioMensual * 30.416666666666668 + 0.5)
            End If
            If strTipo = "Q" Then
                dblSalarioMensual2 = (dblSueldo + dblVacSinDias) / (dblDivisor * (15 / dblDiasPeriodo))
                dblSalarioMensual2 = Int(dblSalarioMensual2 * 30.416666666666668 + 0.5)
            End If
            ' The last assignment wins, so the overtime week count comes from position 196 of the
            ' movement, with anything at or below zero treated as 1.
            strSemanasHE = CStr(Int(dblDiasTrab / 7))
            strSemanasHE = CStr(1)
            strSemanasHE = CStr(Val(Mid(strRegMov, 196, 1)))
            If CDbl(strSemanasHE) <= 0 Then strSemanasHE = CStr(1)
            ' The overtime cap is 9 hours a week at double the hourly rate: dblSalHoras 80000 over
            ' an 8-hour day is 10000 an hour, so one week allows 180000. When the overtime total
            ' is lower, the cap becomes that total.
            dblTopeHE = Int(9 * CDbl(strSemanasHE) * (2 * (dblSalHoras / dblJornada)))
            dblHorasDob = Val(strHorasDobles) / 100
            dblImpHorasDob = Int(dblHorasDob * (2 * (dblSalHoras / dblJornada)) + 0.5)
            dblHorasTrip = Val(strHorasTriples) / 100
            dblImpHorasTrip = Int(dblHorasTrip * (3 * (dblSalHoras / dblJornada)) + 0.5)
            dblTotHE = dblImpHorasDob + dblImpHorasTrip + dblImpExtra
            If dblTotHE > dblTopeHE Then
            Else
                dblTopeHE = dblTotHE
            End If
            If strGravaExento = "S" Then
            Else
                ' Half of the capped overtime is exempt, limited to 5 times dblMin1 per week. A
                ' monthly salary at or under dblMin4 * 365.25 / 12 makes the whole capped amount
                ' exempt, except when nothing was worked, the monthly salary is zero and only
                ' overtime or dblImpExtra was paid.
                dblExentoHE = dblTopeHE / 2
                If dblExentoHE > dblMin1 * 5 * CDbl(strSemanasHE) Then dblExentoHE = dblMin1 * 5 * CDbl(strSemanasHE)
                If dblDiasTrab = 0 And dblSalarioMensual = 0 And dblHorasDobles + dblImpExtra > 0 Then
                ElseIf dblSalarioMensual <= dblMin4 * 365.25 / 12 Then
                    dblExentoHE = dblTopeHE
                End If
                dblExentos = dblExentos + dblExentoHE
            End If
            ' If the exemption exceeds overtime pay without dblImpExtra, the surplus is taken from
            ' dblImpExtra and dblHorasDobles ends at zero. Otherwise dblHorasDobles keeps the
            ' taxable remainder: 150000 of overtime with 75000 exempt leaves 75000.
            If dblExentoHE > dblTotHE - dblImpExtra Then
                dblExcHorasExtra = dblExentoHE - (dblTotHE - dblImpExtra)
                dblHorasDobles = dblTotHE - dblImpExtra - (dblExentoHE - dblExcHorasExtra)
                dblExentoHE = dblExentoHE - dblExcHorasExtra
            Else
                dblHorasDobles = dblTotHE - dblImpExtra - dblExentoHE
                dblExcHorasExtra = 0
                GoTo 40
            End If
            dblImpExtra = dblImpExtra - dblExcHorasExtra
40:
            dblGravUtil = dblGravUtil + dblImpExtra
            If strTipo = "S" Then
            Else
                If strTipo = "D" Then GoTo 42
                If strTipo = "Q" Then GoTo 41
            End If
            ' With no wage but other pay, a full period of salary (7, 15 or 10 days) goes into
            ' dblSueldoAdic, and the vacation day counts become the period length, so the tax base
            ' gets a normal-salary reference.
            If dblSueldo = 0 And (dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblUtilidades + dblComplemento > 0 Or dblAguinaldo > 0 Or dblHorasDobles > 0) Then
                dblSueldoAdic = dblSalarioDiario * 7
                dblDiasVacCalc = dblDiasPeriodo
                dblDiasVac = dblDiasVacCalc
                GoTo 43
            End If
41:
            If dblSueldo = 0 And (dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblUtilidades + dblComplemento > 0 Or dblAguinaldo > 0 Or dblHorasDobles > 0) Then
                dblSueldoAdic = dblSalarioDiario * 15
                dblDiasVacCalc = dblDiasPeriodo
                dblDiasVac = dblDiasVacCalc
                GoTo 43
            End If
42:
            If dblSueldo = 0 And (dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblUtilidades + dblComplemento > 0 Or dblAguinaldo > 0 Or dblHorasDobles > 0) Then
                dblSueldoAdic = dblSalarioDiario * 10
                dblDiasVacCalc = dblDiasPeriodo
                dblDiasVac = dblDiasVacCalc
            End If
43:
            If strTipo = "S" Then
            Else
                If strTipo = "D" Then GoTo 47
                If strTipo = "Q" Then GoTo 45
            End If
            ' Label 43 chooses the base. When dblNoCompensa is not 1 and no wage is paid with
            ' other pay, the base is the monthly normal salary plus the taxable extras:
            ' dblSalarioBase 10000 * 365 / 12 rounds to 304167.
            If dblNoCompensa = 1 Then
            Else
                If dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento > 0 Then
                Else
                    GoTo 44
                End If
                dblBaseMes = Int(dblSalarioBase * (dblDiasAnioCalc / dblMeses) + 0.5)
                dblSueldoAdic = 0
                dblBaseIsr = dblBaseMes + (dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento)
                dblBaseCalc = dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblPrimaVac
                dblTotGrav = dblSueldo + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblAguinaldo + dblVacaciones + dblPercepEsp + dblHorasDobles + dblExentoHE + dblOtrosIngresos
                dblTotIngr = dblSueldo + dblGravUtil + dblBaseAguin + dblImpVac + dblHorasDobles
                GoTo 49
            End If
44:
            ' Otherwise the base is taxable pay per counted day, stretched by the period factor
            ' and turned monthly by 365/12; 70000 over 7 of 7 weekly days becomes 304167.
            dblBaseIsr = (dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento) / ((dblDiasTrab + dblDiasVacCalc) * (7 / dblDiasPeriodo))
            dblBaseIsr = Int(dblBaseIsr * (dblDiasAnioCalc / dblMeses) + 0.5)
            dblBaseCalc = dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblPrimaVac
            dblTotGrav = dblSueldo + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblAguinaldo + dblVacaciones + dblPercepEsp + dblHorasDobles + dblExentoHE + dblOtrosIngresos
            dblTotIngr = dblSueldo + dblGravUtil + dblBaseAguin + dblImpVac + dblHorasDobles
            GoTo 49
45:
            If dblNoCompensa = 1 Then
            Else
                If dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento > 0 Then
                Else
                    GoTo 46
                End If
                dblBaseMes = Int(dblSalarioBase * (dblDiasAnioCalc / dblMeses) + 0.5)
                dblSueldoAdic = 0
                dblBaseIsr = dblBaseMes + (dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento)
                dblBaseCalc = dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblPrimaVac
                dblTotGrav = dblSueldo + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblAguinaldo + dblVacaciones + dblPercepEsp + dblHorasDobles + dblExentoHE + dblOtrosIngresos
                dblTotIngr = dblSueldo + dblGravUtil + dblBaseAguin + dblImpVac + dblHorasDobles
                GoTo 49
            End If
46:
            dblBaseIsr = (dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento) / ((dblDiasTrab + dblDiasVacCalc) * (15 / dblDiasPeriodo))
            dblBaseIsr = Int(dblBaseIsr * (dblDiasAnioCalc / dblMeses) + 0.5)
            dblBaseCalc = dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblPrimaVac
            dblTotGrav = dblSueldo + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblAguinaldo + dblVacaciones + dblPercepEsp + dblHorasDobles + dblExentoHE + dblOtrosIngresos
            dblTotIngr = dblSueldo + dblGravUtil + dblBaseAguin + dblImpVac + dblHorasDobles
            GoTo 49
47:
            If dblNoCompensa = 1 Then
            Else
                If dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento > 0 Then
                Else
                    GoTo 48
                End If
                dblBaseMes = Int(dblSalarioBase * (dblDiasAnioCalc / dblMeses) + 0.5)
                dblSueldoAdic = 0
                dblBaseIsr = dblBaseMes + (dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento)
                dblBaseCalc = dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblPrimaVac
                dblTotGrav = dblSueldo + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblAguinaldo + dblVacaciones + dblPercepEsp + dblHorasDobles + dblExentoHE + dblOtrosIngresos
                dblTotIngr = dblSueldo + dblGravUtil + dblBaseAguin + dblImpVac + dblHorasDobles
                GoTo 49
            End If
48:
            dblBaseIsr = (dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblGravPercEsp + dblGravPrimaVac + dblExcComplemento) / ((dblDiasTrab + dblDiasVacCalc) * (10 / dblDiasPeriodo))
            dblBaseIsr = Int(dblBaseIsr * (dblDiasAnioCalc / dblMeses) + 0.5)
            dblBaseCalc = dblSueldo + dblSueldoAdic + dblImpVac + dblHorasDobles + dblGravUtil + dblGravAguin + dblPrimaVac
            dblTotGrav = dblSueldo + dblPercep1 + dblPercep2 + dblImpExtra + dblPercep3 + dblPercep4 + dblAguinaldo + dblVacaciones + dblPercepEsp + dblHorasDobles + dblExentoHE + dblOtrosIngresos
            dblTotIngr = dblSueldo + dblGravUtil + dblBaseAguin + dblImpVac + dblHorasDobles
49:
            dblBaseGravable = dblBaseIsr
            dblBaseGravable = dblBaseIsr
            dblBaseFinal = dblBaseIsr
            ' strTipoCalc "A" would skip both table lookups and go straight to label 7.
            If strTipoCalc = "A" Then
                dblPosTar1 = 1
                GoTo 7
            End If
50:
            ' Label 50 scans TAR1 from dblPosTar1 for a record whose bounds (characters 1-12 and
            ' 13-24, times 100) include the base, advancing through label 57 otherwise. Past the
            ' end the last record is taken; an empty file leaves the limit and fixed fee
            ' unchanged.
            If LOF(3) / 48 = 0 Then
            Else
                If dblPosTar1 > LOF(3) / 48 Then
                    FileGet(3, strRegTar1, LOF(3) / 48, True)
                Else
                    FileGet(3, strRegTar1, dblPosTar1, True)
                    dblSalarioMensual = dblBaseIsr
                    If dblBaseIsr >= Val(Strings.Left(strRegTar1, 12)) * 100 Then
                    Else
                        GoTo 57
                    End If
                    If dblBaseIsr <= Val(Mid(strRegTar1, 13, 12)) * 100 Then GoTo 51
                    GoTo 57
                End If
51:
                ' The lower limit and fixed fee (25-36) are kept; the percentage (37-48) is read
                ' at label 66 from the same buffer.
                dblLimiteInf = Val(Mid(strRegTar1, 1, 12)) * 100
                dblCuotaFija = Val(Mid(strRegTar1, 25, 12)) * 100
            End If
            ' dblRegreso1 = 1 makes label 66 return to label 52, the actual-base path.
            dblRegreso1 = 1
            GoTo 66
52:
            ' Label 52 keeps the table amount for the actual base, then dblRegreso2 = 1 makes the
            ' subsidy lookup at label 67 return to label 53.
            dblIsrTabla = dblIsrTablaCalc
            dblIsrAdicTabla = dblCuotaAdicTabla
            dblPosTar1 = 1
            dblIsrTot = dblIsrTabla + dblCuotaAdicTabla
            dblIsrTmp = dblCuotaAdicTabla
            dblRegreso2 = 1
            GoTo 67
53:
            ' Label 53 keeps the subsidy for the actual base and goes to label 58 to repeat both
            ' lookups for the normal-salary base.
            dblSubsidioTab = dblSubsidioTabla
            dblSubsidioTmp = dblSubsidioTab
            GoTo 58
54:
            ' Label 54 splits the amounts. In the no-wage case the normal-base amount net of its
            ' subsidy is subtracted from the actual-base amount, so only the tax on the extra pay
            ' remains.
            If dblNoCompensa = 1 Then
            Else
                If dblSueldo = 0 And dblPercep1 + dblPercep4 + dblPercep2 + dblImpExtra + dblPercep3 + dblComplemento > 0 Then
                Else
                    GoTo 55
                End If
                dblIsrNetoTmp = dblIsr - dblSubsidioTabVac
                If dblIsrNetoTmp < 0 Then dblIsrNetoTmp = 0
                dblIsrCalc = dblIsrTabla - dblIsrNetoTmp
                dblIsrAdicCalc = dblIsrAdicTabla - dblIsrAdic
                GoTo 56
            End If
55:
            ' Label 55 turns both monthly amounts into daily ones with 12/365 and then into period
            ' amounts over worked plus vacation days. For example, 36500 a month is 1200 a day and
            ' 8400 over a full 7-day week.
            dblIsrMes = dblIsrTabla * dblMeses / dblDiasAnioCalc
            dblIsrMesBase = dblIsr * dblMeses / dblDiasAnioCalc
            dblIsrVac = dblIsrTabla - dblIsr
            dblIsrCalc = dblIsrMesBase * 7 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            If strTipo = "S" Then
                dblIsrCalc = dblIsrMes * 7 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
                dblIsrVac = dblIsrMesBase * 7 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "D" Then
                dblIsrCalc = dblIsrMes * 10 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
                dblIsrVac = dblIsrMesBase * 10 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "Q" Then
                dblIsrCalc = dblIsrMes * 15 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
                dblIsrVac = dblIsrMesBase * 15 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            End If
            dblIsrAdicMes = dblIsrAdicTabla * dblMeses / dblDiasAnioCalc
            dblIsrAdicMesBase = dblIsrAdic * dblMeses / dblDiasAnioCalc
            dblIsrAdicVac = dblIsrAdicTabla - dblIsrAdic
            dblIsrAdicCalc = dblIsrAdicMesBase * 7 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            If strTipo = "S" Then
                dblIsrAdicCalc = dblIsrAdicMes * 7 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
                dblIsrAdicVac = dblIsrAdicMesBase * 7 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "D" Then
                dblIsrAdicCalc = dblIsrAdicMes * 10 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
                dblIsrAdicVac = dblIsrAdicMesBase * 10 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            End If
            If strTipo = "Q" Then
                dblIsrAdicCalc = dblIsrAdicMes * 15 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
                dblIsrAdicVac = dblIsrAdicMesBase * 15 / dblDiasPeriodo * (dblDiasTrab + dblDiasVac)
            End If
56:
            dblIsr = dblIsrCalc
            dblIsrAdic = dblIsrAdicCalc
            dblPosTar1 = 1
            GoTo 7
57:
            dblPosTar1 = dblPosTar1 + 1
            GoTo 50
58:
            ' Label 58's second base is the daily salary times 365/12, the monthly normal salary,
            ' used to separate the tax on regular pay from the tax on extras.
            If strTipo = "S" Then dblSueldoSem = dblSalarioDiario * ((dblSaDe - 1) * 7) Else dblSueldoSem = 0
            If strTipo = "Q" Then dblSueldoPeriodo = 15 * dblSalarioDiario
            If strTipo = "S" Then dblSueldoPeriodo = 7 * dblSalarioDiario
            If strTipo = "D" Then dblSueldoPeriodo = 10 * dblSalarioDiario
            dblBaseIsr = dblSueldoPeriodo + dblSueldoNom + dblSueldoSem
            dblBaseIsr = dblSalarioDiario * dblDiasAnioCalc / dblMeses
            dblBaseTmp = dblBaseIsr
            If dblBaseIsr < 0 Then
                dblPosTar1 = 1
                GoTo 54
            End If
59:
            If LOF(3) / 48 = 0 Then
            Else
                If dblPosTar1 > LOF(3) / 48 Then
                    FileGet(3, strRegTar1, LOF(3) / 48, True)
                Else
                    FileGet(3, strRegTar1, dblPosTar1, True)
                    dblSalarioMensual = dblBaseIsr
                    If dblBaseIsr >= Val(Strings.Left(strRegTar1, 12)) * 100 Then
                    Else
                        GoTo 63
                    End If
                    If dblBaseIsr <= Val(Mid(strRegTar1, 13, 12)) * 100 Then GoTo 60
                    GoTo 63
                End If
60:
                dblLimiteInf = Val(Strings.Left(strRegTar1, 12)) * 100
                dblCuotaFija = Val(Mid(strRegTar1, 25, 12)) * 100
            End If
            ' dblRegreso1 = 2 makes label 66 return to label 61, and label 61 sets dblRegreso2 = 2
            ' so the subsidy lookup returns to label 62.
            dblRegreso1 = 2
            GoTo 66
61:
            dblIsr = dblIsrTablaCalc
            dblIsrAdic = dblCuotaAdicTabla
            dblIsrTot2 = dblIsr + dblIsrAdic
            dblIsrAdicTmp = dblIsrAdic
            dblRegreso2 = 2
            GoTo 67
62:
            dblSubsidioTabVac = dblSubsidioTabla
            dblSubsidioTmp2 = dblSubsidioTabVac
            dblPosTar1 = 1
            GoTo 54
63:
            dblPosTar1 = dblPosTar1 + 1
            GoTo 59
64:
            Do
                ' Label 64 searches departments linearly by the code at 4-5. A missing department
                ' leaves blank descriptions and "00" days; a found one supplies descriptions, days
                ' at 132 and the period code at 131 used in the credit proration.
                If dblPosDep > LOF(4) / 150 Then
                    strDescDepto = Space(40)
                    strDescDepto2 = Space(25)
                    strDiasDepto = "00"
                    GoTo 1
                End If
                FileGet(4, strRegDep, dblPosDep, True)
                If Mid(strRegDep, 4, 2) = strDepto Then
                Else
                    GoTo 65
                End If
                strDescDepto = Mid(strRegDep, 12, 40)
                strDescDepto2 = Mid(strRegDep, 52, 25)
                strDiasDepto = Mid(strRegDep, 132, 2)
                strDatosDepto = Mid(strRegDep, 82, 10) & Mid(strRegDep, 134, 17)
                strTipoPeriodo = Mid(strRegDep, 131, 1)
                GoTo 1
65:
                dblPosDep = dblPosDep + 1
            Loop
66:
            ' Label 66 applies the table: (base - lower limit) * percent / 10000, truncated, plus
            ' the fixed fee. A base of 304167 over a limit of 250000 at a stored 1000 (10 percent)
            ' gives Int(54167 * 0.1) = 5416 plus the fee.
            dblTmp1 = 0
            dblTmp2 = 0
            dblPosTar = 1
            dblPorcExc = Val(Mid(strRegTar1, 37, 12)) * 100
            If Mid(strRegMst, 260, 1) = "5" Then
            End If
            dblExcedente = dblBaseIsr - dblLimiteInf
            dblImpExc = Int(dblExcedente * (dblPorcExc / 10000))
            dblIsrTablaCalc = Int(dblImpExc) + dblCuotaFija
            If dblRegreso1 = 2 Then GoTo 61
            If dblRegreso1 = 1 Then GoTo 52
67:
            ' Label 67 looks up TAR2 for the base. Aguinaldo or utilidades above zero force a zero
            ' subsidy, an empty file leaves the previous value, and master flag 260 "2" or a
            ' position past the end takes the last record. The pointer resets to 1 after each
            ' lookup.
            Do
                If dblAguinaldo > 0 Or dblUtilidades > 0 Then
                    dblSubsidioTabla = 0
                Else
                    If LOF(6) / 48 = 0 Then GoTo 69
                    If dblPosTar2 > LOF(6) / 48 Then
                        FileGet(6, strRegTar2, LOF(6) / 48, True)
                    Else
                        If Mid(strRegMst, 260, 1) = "2" Then
                            FileGet(6, strRegTar2, LOF(6) / 48, True)
                        Else
                            FileGet(6, strRegTar2, dblPosTar2, True)
                            If dblBaseIsr >= Val(Strings.Left(strRegTar2, 12)) * 100 Then
                            Else
                                GoTo 70
                            End If
                            If dblBaseIsr <= Val(Mid(strRegTar2, 13, 12)) * 100 Then GoTo 68
                            GoTo 70
                        End If
                    End If
68:
                    dblLimTar2 = Val(Mid(strRegTar2, 1, 12)) * 100
                    dblSubsidioTabla = Val(Mid(strRegTar2, 25, 12)) * 100
                End If
69:
                dblPosTar2 = 1
                Exit Do
70:
                dblPosTar2 = dblPosTar2 + 1
            Loop
            If dblRegreso2 = 1 Then GoTo 53
            If dblRegreso2 = 2 Then GoTo 62
71:
            ' Label 71 expands the two-digit year of the start date: 05 or lower means 20xx,
            ' anything else 19xx. Any year divisible by 4 is treated as a leap year.
            dblDia = Val(Mid(strFecIni, 1, 2))
            dblMesFecha = Val(Mid(strFecIni, 3, 2))
            dblAnio = Val(Mid(strFecIni, 5, 2))
            If dblAnio <= 5 Then strSiglo = "20" Else strSiglo = "19"
            dblAnio = Val(strSiglo & Mid(strFecIni, 5, 2))
            If dblAnio / 4 > Int(dblAnio / 4) Then
            Else
                dblBisiesto = 1
            End If
            dblAnio = dblAnio - 1
            GoTo 73
72:
            ' Label 72 counts days since year 1 using a fractional leap count (year / 4), adds the
            ' day of the year, and keeps the remainder over 7 as the weekday, 0 meaning DOMINGO.
            ' For example, a count of 730134.75 leaves 6.75 after 104304 whole weeks, which
            ' truncates to 6, SABADO.
            dblBisiestos = dblAnio / 4
            dblNormales = dblAnio - dblBisiestos
            dblDiasTot = dblBisiestos * 366 + dblNormales * 365 - 1
            dblDiasTot = dblDiasTot + dblDiasAcum
            dblSemTot = Int(dblDiasTot / 7)
            dblDiasSem = dblSemTot * 7
            dblDiaSemana = Int(dblDiasTot - dblDiasSem)
            If dblDiaSemana = 0 Then strDiaSemana = "DOMINGO"
            If dblDiaSemana = 1 Then strDiaSemana = "LUNES"
            If dblDiaSemana = 2 Then strDiaSemana = "MARTES"
            If dblDiaSemana = 3 Then strDiaSemana = "MIERCOLES"
            If dblDiaSemana = 4 Then strDiaSemana = "JUEVES"
            If dblDiaSemana = 5 Then strDiaSemana = "VIERNES"
            If dblDiaSemana = 6 Then strDiaSemana = "SABADO"
            GoTo 74
73:
            ' Label 73 adds the cumulative days of the months before the start month, plus one in
            ' a leap year from the third month on, and then adds the day of the month.
            dblMesFecha = dblMesFecha - 1
            If dblMesFecha = 1 Then dblDiasMes = 31
            If dblMesFecha = 2 Then dblDiasMes = 59
            If dblMesFecha = 3 Then dblDiasMes = 90
            If dblMesFecha = 4 Then dblDiasMes = 120
            If dblMesFecha = 5 Then dblDiasMes = 151
            If dblMesFecha = 6 Then dblDiasMes = 181
            If dblMesFecha = 7 Then dblDiasMes = 212
            If dblMesFecha = 8 Then dblDiasMes = 243
            If dblMesFecha = 9 Then dblDiasMes = 273
            If dblMesFecha = 10 Then dblDiasMes = 304
            If dblMesFecha = 11 Then dblDiasMes = 334
            If dblMesFecha = 12 Then dblDiasMes = 365
            If dblMesFecha = 0 Then dblDiasMes = 0
            If dblBisiesto = 1 And dblMesFecha > 1 Then dblDiasMes = dblDiasMes + 1
            dblDiasAcum = dblDiasMes + dblDia
            GoTo 72
74:
            GoTo 36
75:
            ' Label 75 binary-searches the NOM file for the employee key the same way as the
            ' master search, stopping on an equal key or when the step falls below 0.01.
            dblPosNom = LOF(9) / 600
            dblCuentaNom = LOF(9) / 600
            dblPrimMitad = Int(dblCuentaNom)
            dblPosMitad = dblCuentaNom - dblPrimMitad + 1
            dblMitad = dblPosNom
            dblInicioR = dblCuentaNom
            If LOF(9) / 600 = 0 Then
            Else
                Do
                    If dblPosNom < 1 Then dblPosNom = 1
                    If dblPosNom > LOF(9) / 600 Then dblPosNom = LOF(9) / 600
                    FileGet(9, strRegNom, dblPosNom, True)
                    If dblInicioR < 0.01 Then GoTo 77
                    dblMitad = dblMitad / 2
                    dblInicioR = dblInicioR / 2
                    strClaveBusq = Mid(strRegNom, 1, 4)
                    If strClaveBusq = strNumTrab Then
                        Exit Do
                    End If
                    If strClaveBusq > strNumTrab Then
                        dblPosNom = dblPosNom - dblMitad
                        dblCuentaNom = dblCuentaNom - dblInicioR
                        dblPosNom = Int(dblCuentaNom)
                        dblPrimMitad = Int(dblCuentaNom)
                        dblPosMitad = dblCuentaNom - dblPrimMitad + 1
                    ElseIf strClaveBusq < strNumTrab Then
                        dblPosNom = dblPosNom + dblMitad
                        dblCuentaNom = dblCuentaNom + dblInicioR
                        dblPosNom = Int(dblCuentaNom)
                        dblPrimMitad = Int(dblCuentaNom)
                        dblPosMitad = dblCuentaNom - dblPrimMitad + 1
                    Else
                        Exit Do
                    End If
                Loop
                ' The search then steps back until it reaches a record with a smaller key, or the
                ' first record, so that the forward pass sees every record for this employee.
                Do
                    If dblPosNom <= 0 Then
                        dblPosNom = 1
                        Exit Do
                    End If
                    If dblPosNom > LOF(9) / 600 Then GoTo 77
                    FileGet(9, strRegNom, dblPosNom, True)
                    strRegNomTmp = strRegNom
                    strClaveBusq = Mid(strRegNomTmp, 1, 4)
                    If strClaveBusq < strNumTrab Then
                        Exit Do
                    End If
                    dblPosNom = dblPosNom - 1
                Loop
                ' The forward pass ends at the first larger key and skips other keys. It adds the
                ' special perception (96), aguinaldo (60) and utilidades (258) amounts, times 100,
                ' from records dated between January 1 and the cut date, both ends included.
                Do
                    If dblPosNom > LOF(9) / 600 Then
                        Exit Do
                    End If
                    FileGet(9, strRegNom, dblPosNom, True)
                    strRegNomTmp = strRegNom
                    strClaveBusq = Mid(strRegNomTmp, 1, 4)
                    If strClaveBusq > strNumTrab Then
                        Exit Do
                    End If
                    If strClaveBusq = strNumTrab Then
                    Else
                        GoTo 76
                    End If
                    strFecNom = Mid(strRegNomTmp, 12, 6)
                    ' The ddmmyy date at 12 is turned into yymmdd and given a century prefix, "20"
                    ' for years 00 to 25 and "19" otherwise, so that plain text comparison orders
                    ' the dates correctly.
                    strFecNomInv = Mid(strFecNom, 5, 2) & Mid(strFecNom, 3, 2) & Mid(strFecNom, 1, 2)
                    If Mid(strFecNomInv, 1, 2) >= "00" And Mid(strFecNomInv, 1, 2) <= "25" Then strSiglo1 = "20" Else strSiglo1 = "19"
                    strFecNomInv = strSiglo1 & strFecNomInv
                    strFecIniAnioInv = Mid(strFecIniAnio, 5, 2) & Mid(strFecIniAnio, 3, 2) & Mid(strFecIniAnio, 1, 2)
                    If Mid(strFecIniAnioInv, 1, 2) >= "00" And Mid(strFecIniAnioInv, 1, 2) <= "25" Then strSiglo2 = "20" Else strSiglo2 = "19"
                    strFecIniAnioInv = strSiglo2 & strFecIniAnioInv
                    strFecCorteInv = Mid(strFecCorte, 5, 2) & Mid(strFecCorte, 3, 2) & Mid(strFecCorte, 1, 2)
                    If Mid(strFecCorteInv, 1, 2) >= "00" And Mid(strFecCorteInv, 1, 2) <= "25" Then strSiglo3 = "20" Else strSiglo3 = "19"
                    strFecCorteInv = strSiglo3 & strFecCorteInv
                    If strFecNomInv >= strFecIniAnioInv And strFecNomInv <= strFecCorteInv Then
                        dblAcumPercEsp = dblAcumPercEsp + Val(Mid(strRegNomTmp, 96, 11)) * 100
                        dblAcumAguin = dblAcumAguin + Val(Mid(strRegNomTmp, 60, 11)) * 100
                        dblAcumUtil = dblAcumUtil + Val(Mid(strRegNomTmp, 258, 11)) * 100
                    End If
76:
                    dblPosNom = dblPosNom + 1
                Loop
            End If
77:
            ' Label 77 returns to label 2 to classify the period and continue with the master
            ' record.
            GoTo 2
        End If
        Finally
            ' The closes here also run on the jumps to label 78 that leave the Try block.
            FileClose(1, 2, 3, 4, 6, 9)
        End Try
78:
        ' Every path, including an empty movement file or no match for the key, ends here:
        ' remaining files are closed and duro15_LOAD1 is invoked with this form.
        FileClose()
        duro15_LOAD1(Me, New System.EventArgs())
    End Sub
End Class
