' Computes a vacation payment for one employee and appends it as a fixed-width 600-character
' record to the MOVTOS movement file. It reads the company number, current date, minimum-wage and
' UMA values, period dates and vacation settings from small text files. It then binary-searches
' the NOM file to reject a period already captured, the MSTNOM master for the employee and MSTDEP
' for the department. Service days and years come from the entry date and the period end and go to
' Vacaciones1; the resulting amounts are formatted through NUMEROS, NUMEROS1 and NUMEROS2 and
' concatenated in a fixed field order. File numbers 1 to 4 and 6 are shared across the GoTo
' labels, and every path ends at FinSalir, which closes all files and runs COMMAND5_Click.
Partial Class duro61
    Inherits System.Windows.Forms.Form

    Private Sub Vacaciones()
        Dim dSiglo As Double, DiaSerial As Double, dAñoCorto As Double, dAux1 As Double, dAux2 As Double, dAux3 As Double
        Dim dAux4 As Double, dAux5 As Double, dMesCalc As Double, dAux6 As Double, dDiaCalc As Double, dAux7 As Double
        Dim DiasVacPagar As Double, ImpNeto As Double, ValorInfonavit As Double, SalMinimo As Double, ValorUMA As Double
        Dim OtrasDeducciones As Double, DescInfonavit As Double, HorasExtra As Double, Permisos As Double, Retardos As Double
        Dim ImpIMSS As Double, ImpISR As Double, ImpSubsidio As Double, AjusteImpuesto As Double, TotDeducciones As Double
        Dim TotPercepciones As Double, ImpProporcional As Double, PrimaDominical As Double, AguinaldoMes As Double, ImpAguinaldo As Double
        Dim OtrosDias As Double, FaltasDomingos As Double, ImpVarios As Double, ValeTransporte As Double, Despensa As Double
        Dim IncapMaternidad As Double, IncapEnfermedad As Double, IncapAccidTrab As Double, tEstatal As Double, tNacional As Double
        Dim DiasFalta As Double, DiasPago As Double, TotalDeducciones As Double, TotalIngresosGravados As Double
        Dim TotalIngresosExentos As Double, TotalIngresosImp As Double, NumEmp2 As Double, ValQNA11 As Double
        Dim Bono1 As Double, AplicaBono As Double, Bono2 As Double
        Dim ImporteAdicional As Double, IncapPatron As Double, IncapEnfAccid As Double, SalarioVariable As Double
        Dim Deduccion1 As Double, Deduccion2 As Double, Deduccion3 As Double, Deduccion4 As Double, Deduccion5 As Double
        Dim MinutosTot As Double, HorasTot As Double, Minutos As Double, Horas As Double
        Dim SalarioDiario As Double, SalarioIntegrado As Double, SalMinimoCent As Double, DiasDepto As Double
        Dim NoHallado As Double, NoHalladoDep As Double
        Dim Diasacumulados As Double, DiasPeriodo As Double, DiasVacaciones As Double, AñosTrab As Double, DiasTrab As Double
        Dim DiasTotales As Double, DiasUltimoAño As Double, DiasPrimerAño As Double, DiaAñoFin As Double, DiaAñoIni As Double
        Dim DiasDelMes As Double, DiaDelAño As Double, MesCalc As Double, AñosCompletos As Double, AñoFin As Double, AñoIngreso As Double
        Dim PrimaVaca2 As Double, PrimaVaca As Double, ImporteBase2 As Double, ImporteFijo As Double, ImporteBase As Double
        Dim AguinaldoDia As Double, PrimaDia As Double, VacacionesDia As Double
        Dim SalarioMensual As Double, cambio As Double, Longitud As Double
        Dim SeptimoDia As Double, ImporteVaca As Double, SalarioVaca As Double, ImporteVacaBase As Double, SalarioBase As Double
        Dim DiasCalculo As Double, DiasAux As Double, TipoCalculo As Double, DiasVacaCapt As Double, DiasVaca As Double
        Dim RegBusca As Double, MOVFINAL As Double, Registro2 As Double, NVACA As Double, DPERIODOVACA As Double
        Dim pRin As Double, valqna As Double, GRABO As Double, pRFIN As Double, suma As Double, Registro1777 As Double, Registro0177 As Double
        Dim DiaFecha As Double, MesFecha As Double, AñoFecha As Double, Bisiesto As Double, DiasAcumMes As Double
        Dim DiaJuliano As Double, Cuadrienios As Double
        Dim PAGOTOT As Double, Mitad As Double, Pos As Double

        Dim cNumCia As String, cFechaDia As String, tmpMANuevo As String, Fecha7 As String, Fecha3 As String
        Dim cQUINCENA As String, cMES As String, cAño As String, Movcafec As String, tmpNumEmpresaN As String
        Dim MSTNOM As String, Quinasaux As String, Fecha8 As String, QNAAUX As String, lConsecutivo As String, Portal As String
        Dim cRegistro As String, cDiasVaca As String, cFechaAlta As String, cFechaBaja As String
        Dim cDia As String, cMesReg As String, cAñoReg As String, cFechaRegreso As String
        Dim Letras1 As String, cImporteVaca As String, cSeptimoDia As String, cPrimaVaca As String
        Dim cSalarioVariable As String, cSalarioFijo As String, cFechaCorte As String, cFechaIngreso As String
        Dim cFecIng As String, cFecFin As String, cSiglo As String, cDias As String, cClave As String
        Dim cNombreDepto As String, cDiasDepto As String, cDepto As String, cDescDepto As String
        Dim cNombreEmp As String, cNombre As String, cSalario1 As String, cSalario2 As String
        Dim cTipoEmp As String, cDeptoEmp As String, cIndSalario As String, cTipoInfonavit As String
        Dim cHoras As String, cMinutos As String, cHorario As String, cDiferencia As String
        Dim cDeduccion1 As String, cDeduccion2 As String, cDeduccion3 As String, cDeduccion4 As String, cDeduccion5 As String
        Dim cLineaPrevia As String, cIndicador As String
        Dim cEmpleado As String, cFechaFinal As String, cFechaInicial As String, N1Sueldos As String, N2NumEmp As String, cRelleno As String
        Dim cTotalIngresosImp As String, cPagoVacaciones As String, cTotalIngresosExentos As String, cTotalIngresosGravados As String
        Dim cTotalDeducciones As String, cPrimaVacacional As String, cDeduccion2Fmt As String, cDeduccion1Fmt As String
        Dim cDiasPago As String, cHorasTot As String, cMinutosTot As String, cDiasFalta As String
        Dim cNacional As String, cEstatal As String, cIncapAccidTrab As String, cIncapEnfermedad As String, cIncapMaternidad As String
        Dim cIncapEnfAccid As String, cIncapPatron As String, cSalarioDiario As String, cSalarioIntegrado As String, cSalarioMinimo As String
        Dim cDespensa As String, cValeTransporte As String, cVarios As String, cDeduccion4Fmt As String, cDeduccion5Fmt As String
        Dim cFaltasDomingos As String, cOtrosDias As String, cAguinaldo As String, cAguinaldoMes As String, cPrimaDominical As String
        Dim cDeduccion3Fmt As String, cProporcional As String, cNeto As String, cTotPercepciones As String, cTotDeducciones As String
        Dim cImporteAdicional As String, cSeptimo As String, cAjusteImpuesto As String, cSubsidio As String, cISR As String, cIMSS As String
        Dim cRetardos As String, cPermisos As String, cHorasExtra As String, cDescInfonavit As String, cOtrasDeducciones As String
        Dim cEspacios As String, cLinea1 As String, cLinea2 As String, cLinea3 As String, cLinea4 As String, cLinea5 As String, Cadena As String
        Dim Nomruti As String, complmovtos As String, nominabusca As String, NomAux As String, complfecha As String

        List1.Items.Clear()
        ' File number 1 is reused for each small sequential read and closed right after, so it is
        ' free again before the next FileOpen on the same number.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, cNumCia)
        FileClose(1)
        ' The company number read from MCIA.TXT becomes part of every company-specific file name,
        ' and the last two characters of the FEDIA value choose which MIN1, UMA and NOM files are
        ' opened.
        FileOpen(1, La400.Text + "FEDIA" + cNumCia + ".TXT", OpenMode.Input)
        Input(1, cFechaDia)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN1" + Microsoft.VisualBasic.Right(cFechaDia, 2) + ".TXT", OpenMode.Input)
        Input(1, SalMinimo)
        FileClose(1)
        FileOpen(1, La400.Text + "UMA" + Microsoft.VisualBasic.Right(cFechaDia, 2) + ".TXT", OpenMode.Input)
        Input(1, ValorUMA)
        FileClose(1)

        Dim LineaNom As String = New String(" "c, 600)
        Dim LineaMov As String = New String(" "c, 600)
        Dim LineaMaestro As String = New String(" "c, 600)
        Dim Linea31777 As String = New String(" "c, 600)
        Dim LineaDep As String = New String(" "c, 150)

        FileOpen(1, La400.Text + "DANOM.TXT", OpenMode.Input)
        Input(1, tmpMANuevo)
        FileClose(1)
        ' DANOM.TXT holds one fixed-position string: characters 1-6 and 7-12 are the period start
        ' and end, 13-14, 15-16 and 17-18 are the quincena, month and year, and the last 8
        ' characters go to Movcafec.
        Fecha7 = Mid(tmpMANuevo, 1, 6)
        Fecha3 = Mid(tmpMANuevo, 7, 6)
        cQUINCENA = Mid(tmpMANuevo, 13, 2)
        cMES = Mid(tmpMANuevo, 15, 2)
        cAño = Mid(tmpMANuevo, 17, 2)
        Movcafec = Microsoft.VisualBasic.Right(tmpMANuevo, 8)

        ' VACA.TXT supplies two values in order: DPERIODOVACA, which is passed to Vacaciones1, and
        ' NVACA, which selects how the vacation salary is scaled.
        FileOpen(1, La400.Text + "VACA.TXT", OpenMode.Input)
        Input(1, DPERIODOVACA)
        Input(1, NVACA)
        FileClose(1)

        ' A PAGOTOT of zero bases the premium on the unscaled amount; any other value bases it on
        ' the scaled amount.
        FileOpen(1, La400.Text + "VACA3.TXT", OpenMode.Input)
        Input(1, PAGOTOT)
        FileClose(1)

        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, tmpNumEmpresaN)
        FileClose(1)

        ' MSTDEP uses 150-byte records and the other random files use 600-byte records, so every
        ' record count below is LOF divided by the matching width.
        FileOpen(3, La400.Text + "MSTDEP" + cNumCia + ".TXT", OpenMode.Random, , , 150)
        MSTNOM = "MSTNOM" + cNumCia + ".TXT"
        FileOpen(4, La400.Text + MSTNOM, OpenMode.Random, , , 600)
        Registro2 = 1
        FileOpen(2, La400.Text + "MOVTOS" + cNumCia + ".TXT", OpenMode.Random, , , 600)
        ' The number one past the last existing record, so the final FilePut appends; for example,
        ' 120000 bytes give 200 records and a write to record 201.
        MOVFINAL = LOF(2) / 600 + 1
        FileOpen(6, La400.Text + "NOM" + Microsoft.VisualBasic.Right(cFechaDia, 2) + cNumCia + ".TXT", OpenMode.Random, , , 600)

        Quinasaux = Fecha7
        ' Swaps the first and last two-character groups of the 6-character value, turning "AABBCC"
        ' into "CCBBAA" so the last pair becomes the most significant part in string comparisons.
        Quinasaux = Microsoft.VisualBasic.Right(Quinasaux, 2) + Mid(Quinasaux, 3, 2) + Microsoft.VisualBasic.Left(Quinasaux, 2)
        Fecha8 = Microsoft.VisualBasic.Right(Fecha3, 2) + Mid(Fecha3, 3, 2) + Microsoft.VisualBasic.Left(Fecha3, 2)
        ' Pads or cuts the employee number to exactly 4 characters ("12" becomes "12  "), because
        ' every key it is compared with is a 4-character slice.
        tmpNumEmpresaN = Microsoft.VisualBasic.Left(tmpNumEmpresaN + Space(4), 4)
        ' Search key for the NOM file: the 4-character employee number followed by the reordered
        ' period start.
        QNAAUX = tmpNumEmpresaN + Quinasaux

        ' Registro0177 holds the fractional search position, and Registro1777 the whole record
        ' number actually read from it.
        Registro1777 = LOF(6) / 600
        Registro0177 = LOF(6) / 600
        pRin = Int(Registro0177)
        pRFIN = Registro0177 - pRin + 1
        valqna = Registro1777
        suma = Registro0177
        ' An empty NOM file cannot hold the period, so the search is skipped and GRABO stays 0.
        If LOF(6) / 600 = 0 Then GoTo Iniciod
        ' Binary search of the NOM file ordered by employee number plus reordered start: with 100
        ' records it reads record 100, then moves by 50, 25, 12.5 and so on, stopping on an exact
        ' key match or once the step falls below 0.01.
        Do
            ' Keeps the record number within 1 and the record count so FileGet never reads outside
            ' the file.
            If Registro1777 < 1 Then Registro1777 = 1
            If Registro1777 > LOF(6) / 600 Then Registro1777 = LOF(6) / 600
            FileGet(6, Linea31777, Registro1777, True)
            If suma < 0.01 Then GoTo Iniciod
            Nomruti = Linea31777
            valqna = valqna / 2
            suma = suma / 2
            ' Columns 6-11 are reordered the same way as the period start so both sides of the
            ' comparison share the same group order.
            complmovtos = Mid(Nomruti, 6, 6)
            complmovtos = Microsoft.VisualBasic.Right(complmovtos, 2) + Mid(complmovtos, 3, 2) + Microsoft.VisualBasic.Left(complmovtos, 2)
            nominabusca = Mid(Nomruti, 1, 4) + complmovtos
            If nominabusca > QNAAUX Then
                Registro1777 = Registro1777 - valqna
                Registro0177 = Registro0177 - suma
                ' The adjustment by valqna is overwritten here; the position actually used is the
                ' truncated running value in Registro0177.
                Registro1777 = Int(Registro0177)
                pRin = Int(Registro0177)
                pRFIN = Registro0177 - pRin + 1
            ElseIf nominabusca < QNAAUX Then
                Registro1777 = Registro1777 + valqna
                Registro0177 = Registro0177 + suma
                Registro1777 = Int(Registro0177)
                pRin = Int(Registro0177)
                pRFIN = Registro0177 - pRin + 1
            Else
                Exit Do
            End If
        Loop
        ' The halving search can stop on any of several records with the same key, so it steps
        ' back 5 records and scans forward to reach the earliest candidate.
        Registro1777 = Registro1777 - 5
        If Registro1777 <= 0 Then Registro1777 = 1
        Do
            ' Reaching the end of the file without a match means the period has not been captured.
            If Registro1777 > LOF(6) / 600 Then
                GRABO = 0
                GoTo Iniciod
            End If
            FileGet(6, Linea31777, Registro1777, True)
            Nomruti = Linea31777
            complmovtos = Mid(Nomruti, 6, 6)
            complmovtos = Microsoft.VisualBasic.Right(complmovtos, 2) + Mid(complmovtos, 3, 2) + Microsoft.VisualBasic.Left(complmovtos, 2)
            nominabusca = Mid(Nomruti, 1, 4) + complmovtos
            NomAux = Mid(Nomruti, 500, 1)
            complfecha = Mid(Nomruti, 12, 6)
            complfecha = Microsoft.VisualBasic.Right(complfecha, 2) + Mid(complfecha, 3, 2) + Microsoft.VisualBasic.Left(complfecha, 2)
            ' Records are ordered, so once the combined key passes the target start and end, no
            ' later record can match and the scan stops.
            If nominabusca + complfecha > QNAAUX + Fecha8 Then
                GRABO = 0
                GoTo Iniciod
            End If
            ' A match counts only when column 500 also holds "5", the same character the written
            ' record carries in its trailing " 5" marker.
            If nominabusca + complfecha + NomAux = QNAAUX + Fecha8 + "5" Then
                GRABO = 1
                GoTo Iniciod
            End If
            Registro1777 = Registro1777 + 1
        Loop

Iniciod:
        ' A period already present stops the run: a message is shown and control jumps to FinSalir
        ' without writing a record.
        If GRABO = 1 Then
            GRABO = 0
            MsgBox("Esta Fecha de la Nomina ya se Capturo")
            FileClose()
            GoTo FinSalir
        End If
        lConsecutivo = tmpNumEmpresaN

        ' Binary search of MSTNOM by the 4-character key in columns 1-4; with 64 records it reads
        ' 64, then 32 or beyond, halving the step and rounding each position to a whole record.
        RegBusca = LOF(4) / 600
        Mitad = RegBusca
        Do
            If RegBusca < 1 Then RegBusca = 1
            If RegBusca > LOF(4) / 600 Then
                NoHallado = 1
                ' Not finding the employee skips field extraction and goes to the sequential scan,
                ' which starts from wherever the search stopped.
                GoTo Secuencial
            End If
            FileGet(4, LineaMaestro, RegBusca, True)
            If Mitad < 0.01 Then
                NoHallado = 1
                GoTo Secuencial
            End If
            Mitad = Mitad / 2
            cClave = Mid(LineaMaestro, 1, 4)
            ' Reassigning cNumCia here does not affect the file names, which were already built
            ' and opened.
            cNumCia = Mid(LineaMaestro, 1, 4)
            If cClave > lConsecutivo Then
                RegBusca = Int(RegBusca - Mitad + 0.5)
            ElseIf cClave < lConsecutivo Then
                RegBusca = Int(RegBusca + Mitad + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' The name is joined from two fixed slices, and each "$" in it is turned into a space.
        cNombreEmp = Mid(LineaMaestro, 6, 22) + Mid(LineaMaestro, 127, 15)
        For Pos = 1 To Len(cNombreEmp)
            If Mid(cNombreEmp, Pos, 1) = "$" Then Mid(cNombreEmp, Pos, 1) = " "
        Next Pos
        cNombre = cNombreEmp
        cSalario1 = Mid(LineaMaestro, 53, 8)
        cSalario2 = Mid(LineaMaestro, 65, 8)
        SalarioDiario = Val(Mid(LineaMaestro, 49, 12))
        cSalarioFijo = Mid(LineaMaestro, 344, 8)
        cFechaIngreso = Mid(LineaMaestro, 73, 6)
        cTipoEmp = Mid(LineaMaestro, 5, 1)
        cDeptoEmp = Mid(LineaMaestro, 142, 2)
        Horas = Val(Mid(LineaMaestro, 157, 2))
        Minutos = Val(Mid(LineaMaestro, 159, 2))
        Deduccion1 = Val(Mid(LineaMaestro, 203, 8))
        Deduccion2 = Val(Mid(LineaMaestro, 149, 8))
        Deduccion3 = Val(Mid(LineaMaestro, 219, 8))
        cIndSalario = Mid(LineaMaestro, 276, 1)
        Deduccion4 = Val(Mid(LineaMaestro, 235, 8))
        Deduccion5 = Val(Mid(LineaMaestro, 251, 8))
        SalarioVariable = Val(Mid(LineaMaestro, 267, 8))
        IncapEnfAccid = 0
        IncapPatron = Val(Mid(LineaMaestro, 328, 8))
        ImporteAdicional = Val(Mid(LineaMaestro, 336, 8))
        cTipoInfonavit = Mid(LineaMaestro, 80, 1)
        ValorInfonavit = Val(Mid(LineaMaestro, 81, 12))
        cHoras = Mid(LineaMaestro, 157, 2)
        cMinutos = Mid(LineaMaestro, 159, 2)
        cHorario = cHoras + "." + cMinutos
        cDepto = Mid(LineaMaestro, 142, 2)
        ' A zero variable salary, or indicator "1" in column 276, makes the variable salary equal
        ' to the daily salary.
        If SalarioVariable = 0 Or cIndSalario = "1" Then SalarioVariable = SalarioDiario
        ' Each bonus adds 10% of the daily salary rounded to cents, for example 30.00 on a daily
        ' salary of 300.
        If Bono1 = 1 And AplicaBono = 1 Then SalarioVariable = SalarioVariable + Int(SalarioDiario * 0.1 * 100 + 0.5) / 100
        If Bono2 = 1 And AplicaBono = 1 Then SalarioVariable = SalarioVariable + Int(SalarioDiario * 0.1 * 100 + 0.5) / 100
        cDiferencia = Str(SalarioVariable - SalarioDiario)
        cSalarioVariable = Str(SalarioVariable)
        ' Deductions 1, 2, 3 and 5 are capped at a second column of the master record and set to
        ' zero when that column is zero or negative: 500 capped by 200 gives 200. Deduccion4 has
        ' no cap.
        If Val(Mid(LineaMaestro, 187, 8)) < Deduccion1 Then Deduccion1 = Val(Mid(LineaMaestro, 187, 8))
        If Val(Mid(LineaMaestro, 195, 8)) < Deduccion2 Then Deduccion2 = Val(Mid(LineaMaestro, 195, 8))
        If Val(Mid(LineaMaestro, 211, 8)) < Deduccion3 Then Deduccion3 = Val(Mid(LineaMaestro, 211, 8))
        If Val(Mid(LineaMaestro, 243, 8)) < Deduccion5 Then Deduccion5 = Val(Mid(LineaMaestro, 243, 8))
        If Val(Mid(LineaMaestro, 187, 8)) <= 0 Then Deduccion1 = 0
        If Val(Mid(LineaMaestro, 195, 8)) <= 0 Then Deduccion2 = 0
        If Val(Mid(LineaMaestro, 211, 8)) <= 0 Then Deduccion3 = 0
        If Val(Mid(LineaMaestro, 243, 8)) <= 0 Then Deduccion5 = 0
        cDeduccion1 = Str(Deduccion1)
        cDeduccion2 = Str(Deduccion2)
        cDeduccion3 = Str(Deduccion3)
        cDeduccion4 = Str(Deduccion4)
        cDeduccion5 = Str(Deduccion5)
        cIndicador = Mid(cLineaPrevia, 277, 1)

Secuencial:
        ' Scans MSTNOM forward from the search position to the first record whose key equals the
        ' employee number; running past the end writes nothing and exits.
        Registro2 = RegBusca
        Do
            If Registro2 > LOF(4) / 600 Then GoTo FinSalir
            FileGet(4, LineaNom, Registro2, True)
            If Mid(LineaNom, 1, 4) = tmpNumEmpresaN Then Exit Do
            Registro2 = Registro2 + 1
        Loop
        ' The 2-character department code in columns 142-143 becomes the new search key, and as
        ' Portal it is also written into the output record.
        lConsecutivo = Mid(LineaNom, 142, 2)
        Portal = lConsecutivo
        List1.Items.Add(Portal)

        ' Same halving search on the 150-byte MSTDEP records, keyed on columns 4-5; a miss leaves
        ' the department fields and the hour totals unset.
        RegBusca = LOF(3) / 150
        Mitad = RegBusca
        Do
            If RegBusca < 1 Then RegBusca = 1
            If RegBusca > LOF(3) / 150 Then
                NoHalladoDep = 1
                GoTo DatosEmpleado
            End If
            FileGet(3, LineaDep, RegBusca, True)
            If Mitad < 0.01 Then
                NoHalladoDep = 1
                GoTo DatosEmpleado
            End If
            Mitad = Mitad / 2
            cClave = Mid(LineaDep, 4, 2)
            cNumCia = Mid(LineaDep, 4, 2)
            If cClave > lConsecutivo Then
                RegBusca = Int(RegBusca - Mitad + 0.5)
            ElseIf cClave < lConsecutivo Then
                RegBusca = Int(RegBusca + Mitad + 0.5)
            Else
                Exit Do
            End If
        Loop
        cNombreDepto = Mid(LineaDep, 12, 15)
        DiasDepto = Val(Mid(LineaDep, 132, 2))
        ' Multiplies the daily hours and minutes by the department's day count and splits the
        ' total again: 8 h 30 min over 6 days gives 2880 + 180 = 3060 minutes, that is 51 hours
        ' and 0 minutes.
        HorasTot = Horas * DiasDepto * 60
        MinutosTot = Minutos * DiasDepto
        MinutosTot = HorasTot + MinutosTot
        HorasTot = Int(MinutosTot / 60)
        MinutosTot = Int(MinutosTot - HorasTot * 60 + 0.5)
        cDiasDepto = Str(DiasDepto)
        cDepto = lConsecutivo
        cDescDepto = Mid(LineaDep, 12, 30)

DatosEmpleado:
        cRegistro = Str(Registro2)
        ' Str puts a space before a non-negative number; dropping it and left-padding with zeros
        ' turns record 37 into "0037".
        cRegistro = Microsoft.VisualBasic.Right(cRegistro, Len(cRegistro) - 1)
        cRegistro = Microsoft.VisualBasic.Right("0000" + cRegistro, 4)
        DiasVaca = Val(cDiasVaca)
        DiasVacaCapt = DiasVaca
        cFechaAlta = Mid(LineaNom, 73, 6)
        cFechaBaja = Mid(LineaNom, 117, 6)
        ' The daily and integrated salaries from the employee record found by the scan replace the
        ' daily salary read during the master lookup.
        SalarioDiario = Val(Mid(LineaNom, 53, 8))
        SalarioIntegrado = Val(Mid(LineaNom, 65, 8))
        ' Rounds the minimum-wage value to a whole number and divides by 100, so 24890.4 becomes
        ' 248.90.
        SalMinimoCent = Int(SalMinimo + 0.5) / 100
        ' With no captured vacation days the second calculation path is taken, which also derives
        ' a return date.
        If DiasVaca = 0 Then TipoCalculo = 2 Else TipoCalculo = 1

        ' Combo1 set to "N" prices vacations on the variable salary; otherwise on the fixed salary
        ' from column 344.
        If Combo1.Text = "N" Then SalarioBase = Val(cSalarioVariable) Else SalarioBase = Val(cSalarioFijo)
        ' When NVACA is not 1 the salary is scaled by 7/6, so a base of 600 becomes 700.
        If NVACA = 1 Then SalarioVaca = SalarioBase Else SalarioVaca = SalarioBase * 7 / 6
        If Fecha3 = "" Then Fecha3 = cFechaCorte
        List1.Items.Add(CStr(SalarioBase))
        cFecIng = cFechaIngreso
        cFecFin = Fecha3
        ' Two-digit years up to "25" get the prefix "20" and the rest "19"; the result keeps day
        ' and month in front and places the 4-digit year at the end.
        If Microsoft.VisualBasic.Right(cFecIng, 2) <= "25" Then cSiglo = "20" Else cSiglo = "19"
        cFecIng = Microsoft.VisualBasic.Left(cFecIng, 4) + cSiglo + Microsoft.VisualBasic.Right(cFecIng, 2)
        If Microsoft.VisualBasic.Right(cFecFin, 2) <= "25" Then cSiglo = "20" Else cSiglo = "19"
        cFecFin = Microsoft.VisualBasic.Left(cFecFin, 4) + cSiglo + Microsoft.VisualBasic.Right(cFecFin, 2)
        AñoIngreso = Val(Microsoft.VisualBasic.Right(cFecIng, 4))
        AñoFin = Val(Microsoft.VisualBasic.Right(cFecFin, 4))
        ' The number of whole calendar years strictly between the entry year and the end year; it
        ' is -1 when both fall in the same year.
        AñosCompletos = AñoFin - AñoIngreso - 1
        If AñosCompletos >= 0 Then
            MesCalc = Val(Mid(cFecIng, 3, 2))
            DIAMES(MesCalc, DiaDelAño, DiasDelMes)
            ' The day position comes from DIAMES's outputs by subtracting the days that remain in
            ' the month after the given day; the first-year span then runs to the position of day
            ' 31 of month 12.
            DiaAñoIni = DiaDelAño - (DiasDelMes - Val(Microsoft.VisualBasic.Left(cFecIng, 2)))
            MesCalc = 12
            DIAMES(MesCalc, DiaDelAño, DiasDelMes)
            DiaAñoFin = DiaDelAño - (DiasDelMes - 31)
            DiasPrimerAño = DiaAñoFin - DiaAñoIni + 1
            MesCalc = 1
            DIAMES(MesCalc, DiaDelAño, DiasDelMes)
            DiaAñoIni = DiaDelAño - (DiasDelMes - 1)
            MesCalc = Val(Mid(cFecFin, 3, 2))
            DIAMES(MesCalc, DiaDelAño, DiasDelMes)
            DiaAñoFin = DiaDelAño - (DiasDelMes - Val(Microsoft.VisualBasic.Left(cFecFin, 2)))
            DiasUltimoAño = DiaAñoFin - DiaAñoIni + 1
            DiasTotales = Int(AñosCompletos * 365) + DiasPrimerAño + DiasUltimoAño
        End If
        ' The month-and-day strings are compared: if the entry month-day comes later than the end
        ' month-day, service is counted as the first and last partial years plus whole years in
        ' between.
        If Mid(cFecIng, 3, 2) + Mid(cFecIng, 1, 2) > Mid(cFecFin, 3, 2) + Mid(cFecFin, 1, 2) Then
            DiasTotales = Int(AñosCompletos * 365) + DiasPrimerAño + DiasUltimoAño
        Else
            ' Otherwise whole years are counted at 365.25 days each (5 years give Int(1826.25) =
            ' 1826), and the Abajo44 branch adds the days between the two month-day positions.
            DiasTotales = Int((AñosCompletos + 1) * 365.25)
            GoTo Abajo44
        End If
        DiasTrab = DiasTotales
        AñosTrab = DiasTrab / 365
        cDias = Str(DiasTrab)
        ' Vacaciones1 receives the years of service and the period setting and returns values
        ' through DiasVacaciones and DiasVaca.
        Vacaciones1(AñosTrab, DiasVacaciones, DPERIODOVACA, DiasVaca)
        DiasPeriodo = DiasPrimerAño + DiasUltimoAño
        If DiasTrab > 0 Then DiasVacaciones = DiasVacaciones - 1
        ' After more than a year of service, DiasTrab is replaced by the days in the first and
        ' last partial years only.
        If DiasTrab > 365 Then DiasTrab = DiasPeriodo
        GoTo Abajo22

Abajo44:
        MesCalc = Val(Mid(cFecIng, 3, 2))
        DIAMES(MesCalc, DiaDelAño, DiasDelMes)
        DiaAñoIni = DiaDelAño - (DiasDelMes - Val(Microsoft.VisualBasic.Left(cFecIng, 2)))
        MesCalc = Val(Mid(cFecFin, 3, 2))
        DIAMES(MesCalc, DiaDelAño, DiasDelMes)
        DiaAñoFin = DiaDelAño - (DiasDelMes - Val(Microsoft.VisualBasic.Left(cFecFin, 2)))
        ' Adds the span from the entry's day position to the end's day position within a year; the
        ' same span is kept as DiasPeriodo.
        DiasTrab = DiasTotales + (DiaAñoFin - DiaAñoIni + 1)
        Diasacumulados = DiasTrab
        cDias = Str(DiasTrab)
        AñosTrab = DiasTrab / 365
        Vacaciones1(AñosTrab, DiasVacaciones, DPERIODOVACA, DiasVaca)
        DiasPeriodo = DiaAñoFin - DiaAñoIni + 1
        If DiasTrab > 0 Then DiasVacaciones = DiasVacaciones - 1
        If DiasTrab > 365 Then DiasTrab = DiasPeriodo

Abajo22:
        ' TipoCalculo was set to 1 or 2 earlier, so one of the two paths runs before pricing.
        If TipoCalculo = 1 Then GoTo Directo1
        If TipoCalculo = 2 Then GoTo Directo2
        GoTo FinSalir

Directo1:
        DiasAux = DiasVacaCapt
        DiasCalculo = DiasAux
        ' Int(x * 100 + 0.5) / 100 rounds to cents: 6 days at 123.456 gives 740.736, which becomes
        ' 740.74. The gap between the scaled and unscaled amounts is kept as SeptimoDia.
        ImporteVacaBase = Int(DiasCalculo * SalarioBase * 100 + 0.5) / 100
        ImporteVaca = Int(DiasCalculo * SalarioVaca * 100 + 0.5) / 100
        SeptimoDia = ImporteVaca - ImporteVacaBase
        GoTo CalculaImportes

Directo2:
        DiasAux = DiasVaca
        DiasCalculo = DiasAux
        ImporteVacaBase = Int(DiasCalculo * SalarioBase * 100 + 0.5) / 100
        ImporteVaca = Int(DiasCalculo * SalarioVaca * 100 + 0.5) / 100
        SeptimoDia = ImporteVaca - ImporteVacaBase
        ' ImporteVaca minus SeptimoDia is the unscaled amount, so this is that amount in daily
        ' salaries rounded to the nearest whole day.
        DiasVacPagar = Int((ImporteVaca - SeptimoDia) / SalarioDiario + 0.5)

        ' Day, month and year are taken from the reordered period start, and the year is read as
        ' 2000 plus its two digits.
        DiaFecha = Val(Microsoft.VisualBasic.Right(Quinasaux, 2))
        MesFecha = Val(Mid(Quinasaux, 3, 2))
        AñoFecha = 2000 + Val(Microsoft.VisualBasic.Left(Quinasaux, 2))
        ' The leap flag is set only for years divisible by 4.
        If AñoFecha / 4 > Int(AñoFecha / 4) Then Bisiesto = 0 Else Bisiesto = 1
        AñoFecha = AñoFecha - 1
        MesFecha = MesFecha - 1
        ' Cumulative days before the given month; one day is added in leap years once February has
        ' passed.
        If MesFecha = 1 Then DiasAcumMes = 31
        If MesFecha = 2 Then DiasAcumMes = 59
        If MesFecha = 3 Then DiasAcumMes = 90
        If MesFecha = 4 Then DiasAcumMes = 120
        If MesFecha = 5 Then DiasAcumMes = 151
        If MesFecha = 6 Then DiasAcumMes = 181
        If MesFecha = 7 Then DiasAcumMes = 212
        If MesFecha = 8 Then DiasAcumMes = 243
        If MesFecha = 9 Then DiasAcumMes = 273
        If MesFecha = 10 Then DiasAcumMes = 304
        If MesFecha = 11 Then DiasAcumMes = 334
        If MesFecha = 12 Then DiasAcumMes = 365
        If MesFecha = 0 Then DiasAcumMes = 0
        If Bisiesto = 1 And MesFecha > 1 Then DiasAcumMes = DiasAcumMes + 1
        DiaJuliano = DiasAcumMes + DiaFecha
        ' Cuadrienios is not truncated, so the serial reduces to 365.25 times the previous year
        ' minus 1, plus the day of the year, then truncated.
        Cuadrienios = AñoFecha / 4
        cDias = CStr(AñoFecha - Cuadrienios)
        DiaSerial = Cuadrienios * 366 + CDbl(cDias) * 365 - 1
        DiaSerial = Int(DiaSerial + DiaJuliano)

        ' Moves the serial forward by the payable days minus one, so 5 payable days end 4 days
        ' after the start.
        DiaSerial = DiaSerial + DiasVacPagar - 1
        DIARIO(dSiglo, DiaSerial, dAñoCorto, dAux1, dAux2, dAux3, dAux4, dAux5, dMesCalc, dAux6, dDiaCalc, dAux7)
        dAux6 = 0
        dAux7 = 0
        ' Each part returned by DIARIO loses Str's leading space and is zero-padded to two digits,
        ' so 5 becomes "05".
        cDia = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(dDiaCalc), Len(Str(dDiaCalc)) - 1), 2)
        cMesReg = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(dMesCalc), Len(Str(dMesCalc)) - 1), 2)
        cAñoReg = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(dSiglo + dAñoCorto), 2), 2)
        cFechaRegreso = cAñoReg + cMesReg + cDia

CalculaImportes:
        ' NUMEROS writes into the shared Letras1, so each result is copied out right after its
        ' call before the next call overwrites it.
        SalarioMensual = ImporteVaca
        cambio = 12
        NUMEROS(Letras1, SalarioMensual, cambio)
        cImporteVaca = Letras1
        SalarioMensual = SeptimoDia
        cambio = 12
        NUMEROS(Letras1, SalarioMensual, cambio)
        cSeptimoDia = Letras1
        VacacionesDia = SalarioBase * DiasVaca / 365
        PrimaDia = SalarioBase * DiasVaca * 0.25 / 365
        AguinaldoDia = SalarioBase * 15 / 365
        ' The premium is 25% of the chosen base rounded to cents: 3000 gives 750.00 on the
        ' unscaled amount, while a scaled amount of 3500 would give 875.00.
        If PAGOTOT = 0 Then
            ImporteBase = ImporteVacaBase
            ImporteBase2 = ImporteFijo
        Else
            ImporteBase = ImporteVaca
            ImporteBase2 = ImporteFijo
        End If
        PrimaVaca = ImporteBase * 0.25
        PrimaVaca = Int(PrimaVaca * 100 + 0.5) / 100
        PrimaVaca2 = ImporteBase2 * 0.25
        PrimaVaca2 = Int(PrimaVaca2 * 100 + 0.5) / 100
        SalarioMensual = PrimaVaca
        cambio = 12
        NUMEROS(Letras1, SalarioMensual, cambio)
        cPrimaVaca = Letras1

        cEmpleado = tmpNumEmpresaN
        cFechaFinal = Fecha3
        cFechaInicial = Fecha7
        ' Each amount goes through NUMEROS1 or NUMEROS2 with a width of 8 or 12, and the widths
        ' must stay as they are because the record layout relies on fixed field positions.
        SalarioMensual = ValQNA11
        Longitud = 8
        NUMEROS1(Letras1, SalarioMensual, Longitud)
        N1Sueldos = Letras1
        SalarioMensual = NumEmp2
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        N2NumEmp = Letras1
        SalarioMensual = TotalIngresosImp
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cTotalIngresosImp = Letras1
        SalarioMensual = ImporteVaca
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cPagoVacaciones = Letras1
        SalarioMensual = TotalIngresosExentos
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cTotalIngresosExentos = Letras1
        SalarioMensual = TotalIngresosGravados
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cTotalIngresosGravados = Letras1
        SalarioMensual = TotalDeducciones
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cTotalDeducciones = Letras1
        SalarioMensual = PrimaVaca
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cPrimaVacacional = Letras1
        SalarioMensual = Deduccion2
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cDeduccion2Fmt = Letras1
        SalarioMensual = Deduccion1
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cDeduccion1Fmt = Letras1
        ' Counts are right-justified after Str's leading space is dropped: width 2 for days paid
        ' and width 8 for hours, minutes and absences.
        cDiasPago = Str(DiasPago)
        cDiasPago = Microsoft.VisualBasic.Right(cDiasPago, Len(cDiasPago) - 1)
        cDiasPago = Microsoft.VisualBasic.Right("  " + cDiasPago, 2)
        cHorasTot = Str(HorasTot)
        cHorasTot = Microsoft.VisualBasic.Right(cHorasTot, Len(cHorasTot) - 1)
        cHorasTot = Microsoft.VisualBasic.Right("        " + cHorasTot, 8)
        cMinutosTot = Str(MinutosTot)
        cMinutosTot = Microsoft.VisualBasic.Right(cMinutosTot, Len(cMinutosTot) - 1)
        cMinutosTot = Microsoft.VisualBasic.Right("        " + cMinutosTot, 8)
        cDiasFalta = Str(DiasFalta)
        cDiasFalta = Microsoft.VisualBasic.Right(cDiasFalta, Len(cDiasFalta) - 1)
        cDiasFalta = Microsoft.VisualBasic.Right("        " + cDiasFalta, 8)
        SalarioMensual = tNacional
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cNacional = Letras1
        SalarioMensual = tEstatal
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cEstatal = Letras1
        SalarioMensual = IncapAccidTrab
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cIncapAccidTrab = Letras1
        SalarioMensual = IncapEnfermedad
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cIncapEnfermedad = Letras1
        SalarioMensual = IncapMaternidad
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cIncapMaternidad = Letras1
        SalarioMensual = IncapEnfAccid
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cIncapEnfAccid = Letras1
        SalarioMensual = IncapPatron
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cIncapPatron = Letras1
        SalarioMensual = SalarioDiario
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cSalarioDiario = Letras1
        SalarioMensual = SalarioIntegrado
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cSalarioIntegrado = Letras1
        SalarioMensual = SalMinimoCent
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cSalarioMinimo = Letras1
        SalarioMensual = Despensa
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cDespensa = Letras1
        SalarioMensual = ValeTransporte
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cValeTransporte = Letras1
        SalarioMensual = ImpVarios
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cVarios = Letras1
        SalarioMensual = Deduccion4
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cDeduccion4Fmt = Letras1
        SalarioMensual = Deduccion5
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cDeduccion5Fmt = Letras1
        SalarioMensual = FaltasDomingos
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cFaltasDomingos = Letras1
        SalarioMensual = OtrosDias
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cOtrosDias = Letras1
        SalarioMensual = ImpAguinaldo
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cAguinaldo = Letras1
        SalarioMensual = AguinaldoMes
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cAguinaldoMes = Letras1
        SalarioMensual = PrimaDominical
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cPrimaDominical = Letras1
        SalarioMensual = Deduccion3
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cDeduccion3Fmt = Letras1
        SalarioMensual = ImpProporcional
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cProporcional = Letras1
        SalarioMensual = ImpNeto
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cNeto = Letras1
        SalarioMensual = TotPercepciones
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cTotPercepciones = Letras1
        SalarioMensual = TotDeducciones
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cTotDeducciones = Letras1
        SalarioMensual = ImporteAdicional
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cImporteAdicional = Letras1
        SalarioMensual = SeptimoDia
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cSeptimo = Letras1
        SalarioMensual = AjusteImpuesto
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cAjusteImpuesto = Letras1
        SalarioMensual = ImpSubsidio
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cSubsidio = Letras1
        SalarioMensual = ImpISR
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cISR = Letras1
        SalarioMensual = ImpIMSS
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cIMSS = Letras1
        SalarioMensual = Retardos
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cRetardos = Letras1
        SalarioMensual = Permisos
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cPermisos = Letras1
        SalarioMensual = HorasExtra
        Longitud = 8
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cHorasExtra = Letras1
        ' Payable days are recomputed here as the scaled amount divided by the daily salary,
        ' truncated: 700 over 100 gives 7.
        DiasVacPagar = Int(ImporteVaca / SalarioDiario)
        ' The deduction depends on the type in column 80: "0" takes the value as it stands, "1"
        ' applies it as a percentage of integrated salary times days (300 × 7 × 20 / 100 =
        ' 420.00), and "2" and "3" scale it by minimum wage or UMA. Any other type, or a value of
        ' zero or less, leaves it at 0.
        If cTipoInfonavit = "0" And ValorInfonavit > 0 Then DescInfonavit = ValorInfonavit
        If cTipoInfonavit = "1" And ValorInfonavit > 0 Then DescInfonavit = Int(SalarioIntegrado * DiasVacPagar * ValorInfonavit + 0.5) / 100
        If cTipoInfonavit = "2" And ValorInfonavit > 0 Then DescInfonavit = Int(ValorInfonavit * 12 * SalMinimo / 365 * DiasVacPagar + 0.5) / 100
        If cTipoInfonavit = "3" And ValorInfonavit > 0 Then DescInfonavit = Int(ValorInfonavit * 12 * ValorUMA / 365 * DiasVacPagar + 0.5) / 100
        SalarioMensual = DescInfonavit
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cDescInfonavit = Letras1
        SalarioMensual = OtrasDeducciones
        Longitud = 12
        NUMEROS2(Letras1, SalarioMensual, Longitud)
        cOtrasDeducciones = Letras1
        cEspacios = "  "

        ' The five segments are concatenated in a fixed order that defines each field's position
        ' in the 600-byte movement record, so fields cannot be reordered or resized independently.
        cLinea1 = cEmpleado + "0" + cFechaInicial + cFechaFinal + N1Sueldos + N2NumEmp + cRelleno + "0" + cTotalIngresosImp + cPagoVacaciones + cTotalIngresosExentos
        cLinea2 = cTotalIngresosGravados + cTotalDeducciones + cPrimaVacacional + cDeduccion2Fmt + cSubsidio + cISR + cIMSS + cDeduccion1Fmt + cDescInfonavit + cOtrasDeducciones + Portal + "0" + cDiasPago + "0"
        cLinea3 = cHorasTot + cMinutosTot + cRetardos + cNacional + cEstatal + cIncapAccidTrab + cIncapEnfermedad
        cLinea4 = cIncapMaternidad + cIncapEnfAccid + cIncapPatron + cSalarioDiario + cSalarioIntegrado + cSalarioMinimo + cDespensa + cValeTransporte + cNeto + cDeduccion5Fmt + cDeduccion4Fmt + cFaltasDomingos + "    "
        cLinea5 = cAguinaldo + cAguinaldoMes + cPrimaDominical + cDeduccion3Fmt + cProporcional + cFechaAlta + cFechaBaja + cTotDeducciones + cImporteAdicional + cPermisos + cSeptimo + cDiasFalta + cAjusteImpuesto + cEspacios
        ' The record ends with " 5", 99 spaces and "$", and LSet pads or cuts it to exactly 600
        ' characters before the append.
        Cadena = cLinea1 + cLinea2 + cLinea3 + cLinea4 + cLinea5 + cHorasExtra + " 5" + Space(99) + "$"
        LineaMov = LSet(Cadena, Len(LineaMov))
        FilePut(2, LineaMov, CInt(MOVFINAL), True)

FinSalir:
        ' FileClose with no arguments closes every open file number, including on the duplicate
        ' and not-found exits that jump here.
        FileClose()
        COMMAND5_Click(Command5, New EventArgs())
    End Sub

End Class
