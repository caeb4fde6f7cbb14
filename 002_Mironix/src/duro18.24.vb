' Stamps payroll receipts as CFDI 4.0 documents with the nomina 1.2 complement for one company,
' inside a single button handler that jumps between numbered labels instead of calling methods. It
' reads company settings and fixed-width records from text files, then walks the MOVNOM movement
' file. Each matching movement is joined with the employee master (MSTNOM), the department file
' (MSTDEP) and the period history (NOMxx) to work out taxable and exempt amounts, and the XML and
' its pipe-separated original chain are built side by side. The chain is signed with openssl, the
' seal is placed in the XML, and the document goes to one of four stamping routines chosen by the
' TIMILI setting; a success advances the folio, marks the employee's movements, and produces a PDF
' and an optional e-mail. A marker file keeps two sessions off the same company, and every
' label-based subroutine returns through a selector variable (proceso, retornoFecha, retornoDias)
' that must be set before the jump.
Partial Public Class duro18
	Inherits System.Windows.Forms.Form

	Private Sub Command17_Click(eventSender As Object, eventArgs As EventArgs) Handles command17.Click
		' All working state is local to this handler and lives through every employee of the loop,
		' so any value that is not cleared before the chain is assembled or at label 2490 carries
		' over from one employee to the next.
		Dim cadLibre, cadHorasTri, cadHorasDob, cadSeparacion, cadSepVacia, cadIndem90, cadPrimaDom, cadPrimaVac, cadSeptVac, cadVacaciones As String
		Dim cadAguinaldo, cadPtu, cadPer008, cadPer007, cadPer006, cadPer005, cadPer004, cadHorasExt, cadSeptimo, cadSueldo As String
		Dim cadTotales, cadReceptor, cadCurp, cveubiN, cadCurpEmisor, cadCorte, cfdiemis As String
		Dim cadExtra1, cadExtra2, cadExtra3, cadExtra4, cadExtra5, cadExtra6, cadExtra7, cadExtra8, cadExtra9, cadExtra10 As String
		Dim cadExtra11, cadExtra12, cadExtra13, cadExtra14, cadExtra15, cadExtra16, cadExtra17, cadExtra18, cadExtra19 As String
		Dim cadenaconcepto, cadenaexpedida, cadVacia, CADENAgrav, sinDato3, tipoPago, sinDato4, FP, cveubi As String
		Dim dias15extn, dias7extn, banco, riescod, tipojornadacod, tipcontcod, cuentaBanco, tipoRegimen, debit, variab, fechaCorte As String
		Dim retro1, ipss2, ext7, perc16, perc15, perc14, perc11, correot, pshop, llave, certificado, pais, estado, numint As String
		Dim domic, denom, verpr, numeroserie, serie1, descuentos, sueldoImp, numletras, puesto, curpEmp, nss, rfcEmp, nombreEmp As String
		Dim primaAntigSep, indem20, indem90, excent, incapac, crec523, pasivo, v10, v11, v12, honorarios, quindena, v1 As String
		Dim sdi2, sdi1, v2, v3, v4, v5, v6, horasTriples, horasDobles, clavenomina, fechaFinPago, fechaIniPago, despar, tarifax As String
		Dim asd1, rfc1, estado1, carpe3, carpe7, ext6, ext5, ext4, ext3, ext2, ext1 As String
		Dim grab6, grab5, grab4, grab3, grab2, grab1, pa62, tarifa2, periodo, letras, quin, grabaExento, desespuesta0, proveedor As String
		Dim sumanom, var113, sindical, cadEntidad, cadRegPat, antiguedad, sad11, sadN, cadLeida, percepSueldos As String
		Dim sinDato1, sinDato2, ajusteSub, aplicaSubsidio, cadIndem20, cadPrimaAntig, cadSepExtra, cpEmp, letI2, letS, incdesp As String
		' mensaje holds the receipt lines for perceptions and descuento1l those for deductions;
		' contPercep and contDeduc index them from 1 and are set back to 1 after each employee.
		Dim mensaje() As String
		Dim descuento1l() As String
		Dim timbradoRespuesta() As String

		' Amounts named exento..., ex... and the ...Prev accumulators are kept in hundredths,
		' built as Val(field) * 100, and are divided by 100 only when they are written to the XML
		' or the chain.
		Dim mOtro, acumIpss, importeGravado, exentoSeparacion, exentoPtu, ptuPrev, exentoPrimaDom, factPrimaDom, exentoPrimaVac As Double
		Dim primaVacPrev, exentoAguinaldo, aguinaldoPrev, exentoDespensa, sueldoPer, exentoDesp, totalExento, exentoHoras As Double
		Dim importeTriples, importeDobles, vsbap, horasExtra8, diaExtra, horasTri, horasDob, diasTriples, diasDobles As Double
		Dim numDias, diasVac, minimo, folioin As Double
		Dim dAnio, dAnio2, dAux1, dAux2, dAux3, diasAntig, dAux4, diaAnio1, dAux5, dMes, dAux6 As Double
		Dim acumV1, entrada1, buscaNom, diaFlag, contDep, kkmm, kk, contPercep, contDeduc, kkaux, faltant As Double
		Dim subs1, subs2, totFont, descuent, fon, fonac, desvac, fonacot11 As Double
		Dim mesQ, diasMesAcum, aniosAntig, diasVacac, Y, contdefec, timbrados, sueldoMensual, topeMensual, letJ, letA As Double

		' These Object variables hold plain numbers and take part in arithmetic through late
		' binding, so at run time they act like Double.
		Dim posCuenta, diasAcum, diasUltimoAnio, diasPrimerAnio, posChar, domingos, retornoDias, semanas, diaIni As Object
		Dim presup, fecnumF, aniosServicio As Object

		Dim horasDobTot, horasTriTot, ingresoNoAcum, diasPeriodo, diasTotales2, diasTotales, diaAnio2, aniosCompletos As Double
		Dim anioCorte, anioAlta, antigAjust, valorAnt, totalnom13 As Double
		Dim totalnom, totalnom1, totalnom2, totalnom3, totalnom4, totalnom5, totalnom6, totalnom7, totalnom8 As Double
		Dim totalnom9, totalnom10, totalnom11, totalnom12 As Double
		Dim importeTotal, exentoIndem, exentoAnios, exentoProp, factorIndem, exPtu, exPrimaVac, exAguinaldo, exentoPrev As Double
		Dim ingresoAnual, ingresos, despImp, diasTrab, topeAnual, factor15, despGravado, factorPer, diasPer As Double
		Dim importeHoras, horasTriNum, horasDobNum, exentoHorasMax, minutosJornada, horasJornada, diasVac2 As Double
		Dim horasDiarias, minutos1, horas1, factorHoras, numfecha, saltoFrac, salto, posEntero, posFrac, posNom, dias360 As Double
		Dim netoPagar, sumaPercep, X2, sum, v8, ifalt, pres1, XX1, siguiente, nnkkll, YYY, fil1, filer, sumnom As Double
		Dim seleccion, mesCalc, aniosFrac, proceso, y2, fechaFinNum, fechaPagoNum, totalSeparacion, dentro, fuera, exPrimaDom As Double
		Dim exIndem90, exIndem20, exPrimaAnt, grIndem90, grIndem20, grPrimaAnt, proporcion, salarioDia, diasTiempo As Double
		Dim letN, letI, fix1, netoSinIsr As Double

		Dim cadDescuento, cadDescConcepto, cadIsrAnual, regPatronal, nombreDia As String
		Dim siglo3, fechaIdInv, siglo2, fechaAltaInv, fechaMovInv, fechaMov, fechaAltaEmp, mironixo, Sello1, cadenaOriginal As String
		Dim cadIsrFavor, cadSubsidio, cadDed014, cadDed013, cadDed012, concepPension2, cadDed011, cadDed010, cadDed009 As String
		Dim cadDed008, cadDed007, cadFonacot, cadInfonavit, cadDed004, cadRcv, cadImss, cadIsr As String
		Dim cadSalarios, fechaIngresoTxt, cadCuenta, AAA, cadNss, importeVac As String
		Dim cfdisn5, cfdisn4, cfdisn3, cfdisn2, totalSinIsr, descSinIsr, diasPagTxt2, perTxt As String
		Dim impuestoTxt, fechaRegreso, anioTxt, diaTxt, mesTxt, diasVacTxt, fechaCalc, cvedenFmt As String
		Dim adq, retro2, fechaAlta, tipoper, altapat1, fechaId, perc13, perc12, correoCampo, pshopCampo As String
		Dim pais1, direccion1, direccion, numseg1, rfc, codpost, munlloc, localidad, numext, colonia, serie As String
		Dim dd2ep, archivoLeer, Response, dirActual, registroNom, claveNom, claveEmp, totalNeto, subtotal As String
		Dim concepPension, isrRet, subEmpleo, diasrestante, numeroext1, ultimoEmp, fechaFinOrig, fechaIniOrig As String
		Dim cajaahorro, FONACOT23, fonacot, infonavit, isr, incap, cv, imss, subsid, primadom, primaantig, impcv1 As String
		Dim ausentismo, dias15, ipss, tar, Semana, impgrav, sdi, noemp, mov205, mov197, formatoImporte, archi As String
		Dim estado2, pais2, munlloc1, grabado, carpe2, quinSel, pass1, pass2, Password28 As String
		Dim respuesta1, respuesta, desespuesta1, cadRiesgo, cadAntig, cadFechaIni, cadMonto, fechaInicioRel As String
		Dim cadOtrosPagos, cadDeducciones, cadPercepciones, diasPagTxt, cadImpRet, impRetenidos, ingresoAcum, ultimoSueldo As String
		Dim cadTotJub, cadTotSep, cadSdi, cadSbc, cadFin, cadSubCausado, cadDeducTot, tipoDed, cadSerie, caract As String
		Dim fonac1, total81a, subsidioOtro, cadAjusteSub, cadTotSueldos, cadOtrasDed, tipoSalario As String
		Dim total86, total85, total84, total83, total82, total81, cadBanco, letq, DIATRAB As String
		Dim empr, nuc, movim, nuemes, nuemesei, extemp, estd1, estd2, quin1, textoLeido, sdiAux, cfd, cadener1 As String
		Dim errorred, param, timbradoMensaje1, timbradoMensaje2, xmlTimbrado, comando As String
		Dim estiloVentana As Integer

		Dim posCaracter, retornoFin, diaSemanaNum, semanasX7, aniosNorm, aniosBis, diaDelAnio, bisiesto, anioF, mesF, diaF As Object
		Dim fraccion, resShell2, resShell1, longCadena, totalnom16, totalnom15, totalnom14, largo, diasTope, retornoAntig As Object
		Dim diasDiv, semanasTope, diaFin, retornoFecha, saltaPrimero, rsXml As Object

		' docCfdi is rebuilt for each employee. reto, reto13 and reto11 are reused as cursors onto
		' the element created last, so every appendChild below depends on the most recent
		' assignment to the variable it uses.
		Dim docCfdi, docTimbre, docCadena As MSXML2.DOMDocument
		Dim comprobante, reto, reto11, reto13, nomina, concepto, horasExtra, nodoCadena As MSXML2.IXMLDOMElement
		Dim tfd, piCadena As MSXML2.IXMLDOMProcessingInstruction

		TopMost = False
		Dim H As Object = New class1
		' The status label is set from the connection test and then read back; any text other than
		' the connected one sends control to label 8000, which only hides the progress bar.
		If H.Conectado = True Then
			lblEstado.Text = "CONECTADO!"
		Else
			lblEstado.Text = "NO CONECTADO!"
		End If
		If lblEstado.Text = "CONECTADO!" Then
		Else
			GoTo 8000
		End If
		caract = New String(" "c, 1)
		dirActual = CurDir()
		' The prompt text follows the timbrarCfdi and pruebaTimbrado flags. Both sides of the test
		' go through CStr, so OK compares equal, while Cancel closes every open file and leaves
		' through label 8000.
		Response = CStr(MsgBox(If(timbrarCfdi, "TIMBRADO DE RECIBOS DE NOMINA", If(pruebaTimbrado, "TIMBRADO PRUEBA DE RECIBOS DE NOMINA", "DEMOSTRACION TIMBRADO DE RECIBOS DE NOMINA. EL XML Y EL PDF NO TIENEN VALIDEZ")), MsgBoxStyle.OkCancel, "DESEA CONTINUAR."))
		If Response = CStr(MsgBoxResult.Ok) Then
		Else
			FileClose()
			GoTo 8000
		End If

		List2.Items.Clear()
		With List1
			' With an item selected in List1, its last four characters become quinSel, the
			' employee key compared later with the first four characters of each movement. With no
			' selection SelectedIndex is -1, quinSel is empty and the whole period is processed.
			seleccion = .SelectedIndex
			If .SelectedIndex > -1 Then
				seleccion = .SelectedIndex
				quin = Strings.Right(CStr(List1.Items(CInt(seleccion))), 4)
			End If
		End With
		If seleccion < 0 Then
			quin = ""
		End If
		quinSel = quin

		' Values are read positionally with Input, so the order of the Input calls must match the
		' order in which each file was written; FONTS.TXT supplies eight numbers in that sequence.
		FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
		Input(1, letras)
		FileClose(1)
		FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
		Input(1, fonacot11)
		Input(1, desvac)
		Input(1, fonac)
		Input(1, fon)
		Input(1, descuent)
		Input(1, totFont)
		Input(1, subs2)
		Input(1, subs1)
		FileClose(1)
		' Each buffer is pre-sized to its file's record length because FileGet with
		' StringIsFixedLength set to True fills exactly as many characters as the string already
		' holds.
		empr = New String(" "c, 325)
		nuc = New String(" "c, 600)
		movim = New String(" "c, 600)
		nuemes = New String(" "c, 600)
		nuemesei = New String(" "c, 150)
		extemp = New String(" "c, 140)
		estd1 = New String(" "c, 84)
		estd2 = New String(" "c, 140)
		quin1 = New String(" "c, 65)
		FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
		Input(1, periodo)
		FileClose(1)
		FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
		Input(1, tarifa2)
		FileClose(1)
		' tarifa2 is forced to exactly two characters, e.g. "5" becomes "5 " and "123" becomes
		' "12", so it can be compared with the two-character field at columns 489-490 of each
		' movement.
		tarifa2 = Strings.Left(tarifa2 & "  ", 2)
		' certificado.txt is read at 9000 and returns at LeeSerie with its lines joined. This
		' value is written as Certificado.
		archivoLeer = CurDir() & "\certificado.txt"
		proceso = 1
		GoTo 9000
LeeSerie:
		serie1 = dd2ep
		saltaPrimero = 0
		dd2ep = ""
		' The same reader at label 9000 is reused for serial.txt; proceso = 2 makes it return to
		' LeeNumSerie.
		archivoLeer = CurDir() & "\serial.txt"
		proceso = 2
		GoTo 9000
LeeNumSerie:
		serie = dd2ep
		saltaPrimero = 0
		dd2ep = ""
		' Only digits count, and of those only the ones at odd positions in the whole text are
		' kept. For "123456", positions 1, 3 and 5 give "135". A non-digit is skipped but still
		' uses up its position.
		For X2 = 1 To Len(serie)
			If Mid(serie, X2, 1) >= "0" And Mid(serie, X2, 1) <= "9" Then
			Else
				GoTo 17
			End If
			If Int(X2 / 2) = X2 / 2 Then
			Else
				numeroserie = numeroserie & Mid(serie, X2, 1)
			End If
17:
		Next X2

		' If Y is 1 once MCIA, INCDESP and TIMILI have been read, the handler stops at label 8000
		' before anything is stamped.
		errores(Y)
		' pa62, read from MCIA.TXT, is the suffix that selects the company in every
		' company-specific file name below.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, pa62)
		FileClose(1)
		FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
		Input(1, incdesp)
		FileClose(1)
		' proveedor decides which of the four stamping routines is called after signing and how
		' its reply is interpreted.
		FileOpen(1, La400.Text & "TIMILI" & pa62 & ".TXT", OpenMode.Input)
		Input(1, proveedor)
		FileClose(1)
		If Y = 1 Then
			Y = 0
			GoTo 8000
		End If
		' When grabaExento is "S", every exempt calculation below is skipped, totalExento stays 0
		' and each perception is reported as fully taxable.
		FileOpen(1, La400.Text & "GRAEXE" & pa62 & ".TXT", OpenMode.Input)
		Input(1, grabaExento)
		FileClose(1)
		cfd = New String(" "c, 758)
		' The company settings are one 758-character record sliced at fixed offsets, so moving a
		' slice changes what reaches the XML. As used below, verpr is the Emisor Rfc, domic its
		' Nombre, denom its RegimenFiscal, pais the ClaveEntFed, numint the OrigenRecurso test,
		' and certificado and llave are handed to the stamping call.
		FileOpen(1, La400.Text & "CFCIA" & pa62 & ".TXT", OpenMode.Random, , , 758)
		FileGet(1, cfd, 1, True)
		grabado = Strings.Left(cfd, 758)
		FileClose(1)
		verpr = Mid(grabado, 1, 13)
		denom = Mid(grabado, 14, 55)
		domic = Mid(grabado, 69, 100)
		colonia = Mid(grabado, 169, 55)
		numext = Mid(grabado, 224, 10)
		numint = Mid(grabado, 234, 10)
		localidad = Mid(grabado, 244, 55)
		munlloc = Mid(grabado, 299, 35)
		estado = Mid(grabado, 334, 55)
		codpost = Mid(grabado, 389, 35)
		pais = Mid(grabado, 424, 35)
		rfc = Mid(grabado, 459, 35)
		numseg1 = Mid(grabado, 494, 10)
		direccion = Mid(grabado, 504, 55) & localidad
		direccion1 = Mid(grabado, 559, 55) & estado
		pais1 = Mid(grabado, 614, 35)
		certificado = Mid(grabado, 649, 35)
		llave = Mid(grabado, 684, 25)
		pshopCampo = Mid(grabado, 709, 20)
		pshop = Trim(pshopCampo)
		correoCampo = Mid(grabado, 729, 30)
		correot = Trim(correoCampo)
		' If either the sender password field or the sender address field is blank, both are
		' replaced by fixed fallback values, which the e-mail step at the end then uses.
		If Trim(pshopCampo) = "" Or Trim(correoCampo) = "" Then
			correot = "soporte@empresa.example"
			pshop = "<PASSWORD>"
		End If
		' Password28 is cut from inside the slice read as rfc (columns 469-493). It is used as the
		' certificate number only when serial.txt gave no odd-position digits, and the run stops
		' when both are empty.
		Password28 = Trim(Mid(grabado, 469, 25))
		If numeroserie = "" Then
			numeroserie = Password28
		End If
		If numeroserie = "" Then
			MsgBox("ERROR EN UBICACION DE LOS ARCHIVOS KEY O CER")
			FileClose()
			GoTo 8000
		End If
		' faltant and fecnumF choose the labels of deduction claves 011 and 012. A value of 0 or 3
		' gives Pension Alimenticia with TipoDeduccion 007; any other value gives Fondo de Ahorro
		' with 004.
		FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
		Input(1, faltant)
		FileClose(1)
		FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
		Input(1, fecnumF)
		FileClose(1)
		cadener1 = New String(" "c, 72)
		' presup = 2 makes the perceptions labelled PRE.AS and PRE.PU exempt instead of taxable,
		' both in the exempt totals and in their Percepcion nodes.
		FileOpen(1, La400.Text & "GENPRE" & pa62 & ".TXT", OpenMode.Input)
		Input(1, presup)
		FileClose(1)
		' PERCEA holds six 9-character labels at a 12-character stride. Later code tests only
		' their prefixes (PRE.AS, PRE.PU, DESPENSA:, COMISION) to choose perception types and
		' exempt rules.
		FileOpen(1, La400.Text & "PERCEA" & pa62 & ".TXT", OpenMode.Random, , , 72)
		FileGet(1, cadener1, 1, True)
		FileClose()
		perc11 = Mid(cadener1, 1, 9)
		perc12 = Mid(cadener1, 13, 9)
		perc13 = Mid(cadener1, 25, 9)
		perc14 = Mid(cadener1, 37, 9)
		perc15 = Mid(cadener1, 49, 9)
		perc16 = Mid(cadener1, 61, 9)
		FileClose(1)

		' PERCEB holds six 19-character concept names at a 20-character stride. They become the
		' Concepto of perception claves 004 to 008 and start their receipt lines.
		FileOpen(1, La400.Text & "PERCEB" & pa62 & ".TXT", OpenMode.Random, , , 140)
		FileGet(1, extemp, 1, True)
		FileClose()
		grab1 = Mid(extemp, 1, 19)
		grab2 = Mid(extemp, 21, 19)
		grab3 = Mid(extemp, 41, 19)
		grab4 = Mid(extemp, 61, 19)
		grab5 = Mid(extemp, 81, 19)
		grab6 = Mid(extemp, 101, 19)
		FileClose(1)

		FileOpen(1, La400.Text & "DEDUCA" & pa62 & ".TXT", OpenMode.Random, , , 84)
		FileGet(1, estd1, 1, True)
		FileClose()
		fonac1 = Mid(estd1, 61, 9)

		' DEDUCB holds seven 19-character deduction names at a 20-character stride, used as the
		' Concepto of the deductions with free-text labels.
		FileOpen(1, La400.Text & "DEDUCB" & pa62 & ".TXT", OpenMode.Random, , , 140)
		FileGet(1, estd2, 1, True)
		FileClose()
		ext1 = Mid(estd2, 1, 19)
		ext2 = Mid(estd2, 21, 19)
		ext3 = Mid(estd2, 41, 19)
		ext4 = Mid(estd2, 61, 19)
		ext5 = Mid(estd2, 81, 19)
		ext6 = Mid(estd2, 101, 19)
		ext7 = Mid(estd2, 121, 19)
		FileClose(1)
		' Only these two exact labels lose their dots; every other label is written as stored.
		If Trim(ext4) = "Aport.Caja Ahorro" Then
			ext4 = "Aport Caja Ahorro"
		End If
		If Trim(ext7) = "Prest.Caja Ahorro" Then
			ext7 = "Prest Caja Ahorro"
		End If

		' Only carpe7's value of 1 or 3 versus any other value matters: it picks the step of kkmm
		' at label 1100.
		FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
		Input(1, carpe7)
		FileClose(1)

		' Choosing one employee turns off the period filter: periodo is cleared, so only the
		' quinSel match applies. Otherwise periodo is padded to two digits, e.g. "3" becomes "03".
		If quinSel = "" Then
		Else
			periodo = ""
			GoTo 270
		End If
		periodo = Strings.Right("00" & periodo, 2)
270:
		' mensaje gets 51 slots and descuento1l 101. The counters start at 1, and slots 1 to 24
		' are cleared after each employee.
		ReDim mensaje(50)
		ReDim descuento1l(100)

		' From the 325-character company record, estado1 (columns 86-100) becomes the
		' RegistroPatronal and rfc1 (columns 307-324) becomes the emisor Curp when the emisor RFC
		' has 13 characters.
		FileOpen(1, La400.Text & "CIA" & pa62 & ".TXT", OpenMode.Random, , , 325)
		FileGet(1, empr, 1, True)
		carpe2 = Strings.Left(empr, 255)
		FileClose(1)
		' The last two characters of carpe3 choose the MIN1xx file for minimo and the NOMxx
		' history file opened on handle 6.
		FileOpen(1, La400.Text & "FEDIA" & pa62 & ".TXT", OpenMode.Input)
		Input(1, carpe3)
		FileClose(1)
		sumnom = 0

		grabado = Mid(carpe2, 1, 45)
		munlloc1 = Mid(carpe2, 58, 13)
		estado1 = Mid(carpe2, 86, 15)
		pais2 = Mid(carpe2, 114, 15)
		FileClose(1)

		estado2 = Mid(carpe2, 86, 14)
		rfc1 = Mid(empr, 307, 18)
		' folioin starts from Text6 and is increased only after a successful stamp, so failed or
		' skipped employees do not use up a folio.
		folioin = Val(Text6.Text)
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, pa62)
		FileClose(1)
		' This handler covers the lock test below and the marker check. Once the duro181 marker
		' is written, later runtime errors (a missing file, a failed stamping call, a bad index)
		' go to 11113, which closes the files, deletes the marker and reports the error.
		On Error GoTo 11111
		' The errorred file is written, copied to errorred1, deleted, and the copy renamed over
		' it, five times in a row. If any of these operations fails, control goes to label 11111,
		' which reports the company as being in use.
		errorred = New String(" "c, 5)
		errorred = "Error"
		fix1 = 1
		Do
			FileOpen(1, La400.Text & "errorred" & pa62 & ".txt", OpenMode.Random, , , 5)
			FilePut(1, errorred, 1, True)
			FileClose(1)
			FileOpen(1, La400.Text & "errorred1" & pa62 & ".txt", OpenMode.Random, , , 5)
			FilePut(1, errorred, 1, True)
			FileClose(1)
			Kill(La400.Text & "errorred" & pa62 & ".txt")
			Rename(La400.Text & "errorred1" & pa62 & ".txt", La400.Text & "errorred" & pa62 & ".txt")
			fix1 = fix1 + 1
		Loop While fix1 <= 5
		FileClose()
		GoTo 1
11111:
		' This path is reached only from the lock test, before this run has written the duro181
		' marker, so there is nothing to delete and the handler ends at label 11112.
		FileClose()
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		GoTo 11112
11113:
		' Label 11113 closes every file, shows the error text, removes this company's marker if it
		' exists and hides the progress bar, so a failed run does not leave the company locked.
		FileClose()
		MsgBox(Err.Description)
		If Dir(La400.Text & "duro181" & pa62 & ".txt", FileAttribute.Normal) <> "" Then
			Kill(La400.Text & "duro181" & pa62 & ".txt")
		End If
		ProgressBar1.Visible = False
		GoTo 11112
1:
		' The handler loops back to label 1 for as long as the duro181 marker exists, then creates
		' it itself. The marker is removed again at label 6000 or label 11113.
		If Dir(La400.Text & "duro181" & pa62 & ".txt", FileAttribute.Normal) <> "" Then
			GoTo 1
		End If
		FileOpen(1, La400.Text & "duro181" & pa62 & ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		On Error GoTo 11113

		' minimo is compared directly with amounts in hundredths and scaled by day counts (30, 15,
		' 7 * 365), so every exempt cap below depends on this one value.
		FileOpen(1, La400.Text & "MIN1" & Strings.Right(carpe3, 2) & ".TXT", OpenMode.Input)
		Input(1, minimo)
		FileClose(1)

		archi = "MSTNOM" & pa62 & ".TXT"

		' Handles open for the loop: 1 MOVNOM movements, 2 MSTNOM employee master, 3 MSTDEP
		' departments, 6 the NOMxx history, 10 ERROR.TXT and 12 NUCFD, whose first 10-character
		' record receives the next folio. Records are 600 bytes except MSTDEP (150) and NUCFD
		' (10).
		FileOpen(2, La400.Text & archi, OpenMode.Random, , , 600)
		kkaux = 1
		contDeduc = 1
		contPercep = 1
		asd1 = Space(3)
		FileOpen(6, La400.Text & "NOM" & Strings.Right(carpe3, 2) & pa62 & ".TXT", OpenMode.Random, , , 600)
		filer = 1
		fil1 = 1
		param = New String(" "c, 10)
		FileOpen(12, La400.Text & "NUCFD" & pa62 & ".TXT", OpenMode.Random, , , 10)

		FileOpen(1, La400.Text & "MOVNOM" & pa62 & ".TXT", OpenMode.Random, , , 600)
		kk = 1
		YYY = 0
		nnkkll = 1
		kkmm = 1
		ProgressBar1.Minimum = 0
		' The progress bar's range is the number of 600-byte movement records, and its value is
		' set to the record counter kk as the loop advances.
		ProgressBar1.Maximum = CInt(LOF(1) / 600)
		ProgressBar1.Visible = True

		formatoImporte = "####,###.##"

		FileOpen(3, La400.Text & "MSTDEP" & pa62 & ".TXT", OpenMode.Random, , , 150)
		FileOpen(10, CurDir() & "\ERROR.TXT", OpenMode.Output)
350:
		' Main loop over MOVNOM with kk counting from 1. Past the last record, siguiente = 1 leads
		' through label 1100 to label 3000; otherwise the record is read into movim and filtered.
		If kk > LOF(1) / 600 Then
			siguiente = 1
		Else
			FileGet(1, movim, CLng(kk), True)
			XX1 = 1
			' With a period chosen, a record qualifies only when columns 191-192 equal periodo and
			' columns 489-490 equal tarifa2. Otherwise, with an employee chosen, it qualifies only
			' when its first four characters equal quinSel. With neither, every record qualifies.
			If periodo = "" Or periodo = "00" Then
			Else
				If Mid(movim, 191, 2) = periodo And Mid(movim, 489, 2) = tarifa2 Then
					GoTo 560
				End If
				GoTo 900
			End If
			If quinSel = "" Then
			Else
				If Strings.Left(movim, 4) = quinSel Then
					GoTo 560
				End If
				GoTo 900
			End If
560:
			' diaFlag stays 0 until the first employee is finished at label 890, so the first
			' qualifying record goes straight to label 580. Later ones detour through label 1100
			' with buscaNom = 1 and siguiente = 2, which also ends at label 580.
			If diaFlag = 0 Then
				GoTo 580
			End If
			buscaNom = 1
			siguiente = 2
		End If
		GoTo 1100
580:
		entrada1 = 1
		' Fixed columns of the 600-character movement: 1-4 employee key, 18-25 days paid, 26-33
		' double hours, 481-488 triple hours. A positive days-paid value marks an ordinary payroll
		' ("O"); zero or blank marks an extraordinary one ("E").
		mov197 = Mid(movim, 197, 8)
		mov205 = Mid(movim, 205, 8)
		noemp = Mid(movim, 1, 4)
		clavenomina = Mid(movim, 18, 8)
		horasDobles = Mid(movim, 26, 8)
		horasTriples = Mid(movim, 481, 8)
		If Val(clavenomina) > 0 Then
			var113 = "O"
		Else
			var113 = "E"
		End If
		tarifax = Mid(movim, 191, 2)
		' The department search starts from record 1 each time; label 1680 returns here through
		' label 5811.
		contDep = 1
		GoTo 1680
5811:
		' clavenomina is replaced by the mOtro value coming back from OTRO, written with Str, so a
		' positive number carries a leading space until it is trimmed.
		diasPeriodo = Val(FP)
		OTRO(diasPeriodo, mOtro, clavenomina)
		clavenomina = Str(mOtro)
		sdi = Mid(movim, 36, 11)
		impgrav = Mid(movim, 48, 11)
		Semana = Mid(movim, 60, 11)
		tar = Mid(movim, 489, 2)
		ipss = asd1 & Mid(movim, 491, 8)
		fechaId = Mid(movim, 12, 6)
		adq = Mid(movim, 425, 6)
		altapat1 = Mid(movim, 425, 6)
		tipoper = Mid(movim, 500, 1)
		' Amount fields are 11 characters wide. The 8-character ones are prefixed with asd1 (three
		' spaces), so every amount string has the same width.
		dias15 = Mid(movim, 72, 11)
		ausentismo = Mid(movim, 156, 11)
		impcv1 = Mid(movim, 108, 11)
		primaantig = Mid(movim, 84, 11)
		primadom = Mid(movim, 96, 11)
		total81 = asd1 & Mid(movim, 501, 8)
		total82 = asd1 & Mid(movim, 509, 8)
		total83 = asd1 & Mid(movim, 517, 8)
		total84 = asd1 & Mid(movim, 525, 8)
		total85 = asd1 & Mid(movim, 533, 8)
		total86 = asd1 & Mid(movim, 541, 8)
		subsid = Mid(movim, 222, 11)
		imss = Mid(movim, 234, 11)
		cv = Mid(movim, 246, 11)
		incap = Mid(movim, 438, 11)
		' Type 9 movements move total81 into total81a; that amount is then reported as an ISR a
		' Favor other payment instead of being added to the perceptions.
		If Mid(movim, 500, 1) = "9" Then
			total81a = total81
			total81 = ""
		Else
			total81a = ""
		End If
		isr = Mid(movim, 258, 11)
		infonavit = Mid(movim, 270, 11)
		fonacot = asd1 & Mid(movim, 281, 8)
		FONACOT23 = asd1 & "     .00"
		cajaahorro = Mid(movim, 180, 11)
		' dias360 = 5 makes label 6795 return to label 581, and makes the history scan add up only
		' earlier prima vacacional, aguinaldo and PTU.
		dias360 = 5
		' The history is scanned at label 6700 only when prima vacacional, aguinaldo or PTU is
		' present. fechaAlta becomes 1 January of the year in columns 16-17 and fechaId the pay
		' end date, both ddmmyy; year "24" gives "010124".
		If Val(primadom) * 100 > 0 Then
			fechaAlta = "0101" & Mid(movim, 16, 2)
			fechaId = Mid(movim, 12, 6)
			claveEmp = Mid(movim, 1, 4)
		Else
			If Val(Semana) * 100 > 0 Then
				fechaAlta = "0101" & Mid(movim, 16, 2)
				fechaId = Mid(movim, 12, 6)
				claveEmp = Mid(movim, 1, 4)
			Else
				If Not Val(isr) * 100 > 0 Then
					GoTo 581
				End If
				fechaAlta = "0101" & Mid(movim, 16, 2)
				fechaId = Mid(movim, 12, 6)
				claveEmp = Mid(movim, 1, 4)
			End If
		End If
		GoTo 6700
581:
		' vsbap is the daily salary from columns 297-304 in hundredths, e.g. 250.00 becomes 25000.
		' It drives the hourly rates, the yearly income estimate and the prima dominical factor.
		vsbap = Val(Mid(movim, 297, 8)) * 100
		v6 = asd1 & Mid(movim, 289, 8)
		v5 = asd1 & Mid(movim, 345, 8)
		v4 = asd1 & Mid(movim, 353, 8)
		v3 = asd1 & Mid(movim, 361, 8)
		v2 = asd1 & Mid(movim, 449, 8)
		sdi1 = Mid(movim, 84, 11)
		sdi2 = Mid(movim, 270, 11)
		' Unless INCDESP is "S", the despensa amount is zeroed here. No despensa perception is
		' written and the despensa exempt block at label 1905 is skipped.
		If incdesp <> "S" Then
			primaantig = "       0.00"
			sdi1 = "       0.00"
			sdiAux = Mid(movim, 84, 11)
		End If
		v1 = asd1 & Mid(movim, 417, 8)
		ipss2 = asd1 & Mid(movim, 337, 8)
		quindena = Mid(movim, 120, 11)
		honorarios = Mid(movim, 144, 11)
		v12 = asd1 & Mid(movim, 409, 8)
		v11 = asd1 & Mid(movim, 457, 8)
		v10 = asd1 & Mid(movim, 465, 8)
		pasivo = Mid(movim, 131, 12)
		crec523 = Mid(movim, 168, 11)
		tarifax = Mid(movim, 191, 2)
		incapac = Mid(movim, 297, 8)
		excent = Mid(movim, 305, 8)
		retro1 = Mid(movim, 313, 8)
		retro2 = Mid(movim, 213, 8)
		' When both fields are positive, their ratio is added to the days paid, e.g. 100 / 50 adds
		' 2 days. The sum is then passed to NUMEROS2 with X2 = 8.
		If Val(impgrav) > 0 And Val(retro2) > 0 Then
			factorHoras = Val(impgrav) / Val(retro2)
		Else
			factorHoras = 0
		End If
		v8 = Val(clavenomina) + factorHoras
		X2 = 8
		NUMEROS2(numletras, v8, X2)
		clavenomina = numletras
		' Pay dates come as ddmmyy. fechaCorte keeps the raw form for the seniority calculation at
		' label 4670, before label 940 reformats the pay dates with slashes.
		fechaIniPago = Mid(movim, 6, 6)
		fechaFinPago = Mid(movim, 12, 6)
		fechaIniOrig = fechaIniPago
		fechaFinOrig = fechaFinPago
		fechaCorte = fechaFinPago
		' Columns 374-384, 386-396 and 398-408 carry the separation amounts. Any positive value
		' among them triggers the seniority calculation and the SeparacionIndemnizacion node.
		indem90 = Mid(movim, 374, 11)
		indem20 = Mid(movim, 386, 11)
		primaAntigSep = Mid(movim, 398, 11)
		' kkaux is reset to 1, so the employee master is searched from its first record for every
		' movement.
		If diaFlag = 0 Or buscaNom = 1 Then
			kkaux = 1
			GoTo 940
		End If
770:
		pres1 = 0
		GoTo 1900
890:
		' Label 890 ends each employee: it records the key just handled, sets diaFlag so later
		' records take the label 1100 path, and falls into label 900 to read the next movement.
		ultimoEmp = Mid(movim, 1, 4)
		diaFlag = 1
		YYY = 1
		ifalt = 0
900:
		ProgressBar1.Value = CInt(kk)
		kk = kk + 1
		GoTo 350
940:
		' MSTNOM is searched from its first record for each movement. If the end of the file is
		' reached, buscaNom is cleared and nuc keeps the last master record read; such a movement
		' is not stamped (see the check after the "T" mark below).
		If kkaux > LOF(2) / 600 Then
			buscaNom = 0
			GoTo 770
		End If
		' Master records are compared by their first four characters with the movement key; a
		' mismatch moves to the next record through label 1060.
		FileGet(2, nuc, CLng(kkaux), True)
		If Strings.Left(nuc, 4) = Strings.Left(movim, 4) Then
		Else
			GoTo 1060
		End If
		' The pay dates are rewritten as dd/mm/yy, the form expected by the day-number routine at
		' label 35000 and by the FechaInicialPago and FechaFinalPago slices.
		fechaIniPago = Strings.Left(fechaIniPago, 2) & "/" & Mid(fechaIniPago, 3, 2) & "/" & Strings.Right(fechaIniPago, 2)
		fechaFinPago = Strings.Left(fechaFinPago, 2) & "/" & Mid(fechaFinPago, 3, 2) & "/" & Strings.Right(fechaFinPago, 2)
		' The 50-character name field is split at "$" signs: the text before the first becomes
		' letI2, the text between the first and second becomes letS, and the text after the second
		' up to column 50 becomes letq.
		DIATRAB = Mid(nuc, 6, 22) & Mid(nuc, 127, 15) & Mid(nuc, 506, 13)
		letN = 1
		letI = 1
		Do
			If Mid(DIATRAB, letI, 1) = "$" And letN = 1 Then
				letI2 = Mid(DIATRAB, 1, letI - 1)
				letN = 2
				letJ = letI + 1
			Else
				If Mid(DIATRAB, letI, 1) = "$" And letN = 2 Then
					letS = Mid(DIATRAB, letJ, letI - letJ)
					letN = 3
					letA = letI + 1
				End If
			End If
			letI = letI + 1
		Loop While letI <= 50
		' If letA is still 0, no second "$" was found in this run, and letq is taken from column 1
		' instead.
		If letA = 0 Then
			letA = 1
		End If
		letq = Mid(DIATRAB, letA, letI - letA)
		' The name is rebuilt as letq, letI2, letS and padded to 50 characters, so "A$B$C" becomes
		' "C A B" followed by spaces.
		nombreEmp = Strings.Left(Trim(letq) & " " & Trim(letI2) & " " & Trim(letS) & Space(50), 50)
		rfcEmp = Mid(nuc, 28, 10) & Mid(nuc, 124, 3)
		nss = Mid(nuc, 38, 11)
		numeroext1 = Mid(nuc, 50, 11)
		curpEmp = Mid(nuc, 93, 18)
		cpEmp = Mid(nuc, 501, 5)
		' Where two spaces meet, the loop counter jumps one place, so only one of them is copied.
		' "C  A" becomes "C A", and each pair of padding spaces shrinks to one.
		For X2 = 1 To Len(nombreEmp)
			If Mid(nombreEmp, X2, 2) = "  " Then
				X2 = X2 + 1
			End If
			variab = variab & Mid(nombreEmp, X2, 1)
		Next
		nombreEmp = variab
		variab = ""
		' The employee e-mail from columns 437-471 is split at its first "@". When the domain part
		' starts with one of the prefixes tested below, it is replaced by a fixed full domain;
		' later tests win over earlier ones, and a domain matching none is kept as typed.
		debit = Trim(Mid(nuc, 437, 35))
		pass1 = ""
		pass2 = ""
		For y2 = 1 To Len(debit)
			If Mid(debit, y2, 1) = "@" Then
				pass1 = Strings.Right(debit, Len(debit) - y2)
				pass2 = Mid(debit, 1, y2 - 1)
				Exit For
			End If
		Next y2
		If Strings.Left(pass1, 8) = "ventanas" Then
			debit = pass2 & "@cliente-uno.example"
		End If
		If Strings.Left(pass1, 8) = "vidriera" Then
			debit = pass2 & "@cliente-dos.example"
		End If
		If Strings.Left(pass1, 2) = "ho" Then
			debit = pass2 & "@hotmail.com"
		End If
		If Strings.Left(pass1, 2) = "gm" Then
			debit = pass2 & "@gmail.com"
		End If
		If Strings.Left(pass1, 3) = "tel" Then
			debit = pass2 & "@telnormail.com"
		End If
		If Strings.Left(pass1, 3) = "pro" Then
			debit = pass2 & "@prodigy.net.mx"
		End If
		If Strings.Left(pass1, 5) = "eninf" Then
			debit = pass2 & "@eninfinitummail.com"
		End If
		puesto = Mid(nuc, 161, 20)
		fechaAlta = adq
		' The one-digit regime code gets a leading zero, e.g. "2" becomes "02". Movements of type
		' "D" replace it with "13" further on.
		tipoRegimen = Mid(nuc, 423, 1)
		tipoRegimen = "0" & tipoRegimen
		' The bank account is two 10-character slices joined; trailing spaces are cut at label
		' 5000 before it is written.
		cuentaBanco = Mid(nuc, 302, 10) & Mid(nuc, 385, 10)
		tipcontcod = Mid(nuc, 424, 1)
		' Only "0" means not unionized; any other character, blank included, is written as "Sí".
		sindical = Mid(nuc, 275, 1)
		If sindical = "0" Then
			sindical = "No"
		Else
			sindical = "Sí"
		End If
		' Contract codes 1 to 9 get a leading zero; any other value, blank included, passes
		' through unchanged.
		If tipcontcod = "1" Then tipcontcod = "01"
		If tipcontcod = "2" Then tipcontcod = "02"
		If tipcontcod = "3" Then tipcontcod = "03"
		If tipcontcod = "4" Then tipcontcod = "04"
		If tipcontcod = "5" Then tipcontcod = "05"
		If tipcontcod = "6" Then tipcontcod = "06"
		If tipcontcod = "7" Then tipcontcod = "07"
		If tipcontcod = "8" Then tipcontcod = "08"
		If tipcontcod = "9" Then tipcontcod = "09"
		' Workday codes 1 to 8 get a leading zero; any other value, "9" included, passes through
		' unchanged.
		tipojornadacod = Mid(nuc, 425, 1)
		If tipojornadacod = "1" Then tipojornadacod = "01"
		If tipojornadacod = "2" Then tipojornadacod = "02"
		If tipojornadacod = "3" Then tipojornadacod = "03"
		If tipojornadacod = "4" Then tipojornadacod = "04"
		If tipojornadacod = "5" Then tipojornadacod = "05"
		If tipojornadacod = "6" Then tipojornadacod = "06"
		If tipojornadacod = "7" Then tipojornadacod = "07"
		If tipojornadacod = "8" Then tipojornadacod = "08"
		riescod = Mid(nuc, 426, 1)
		banco = Mid(nuc, 427, 5)
		' Daily hours come from the HHMM field at columns 157-160 and are capped at 8; 8:30 gives
		' 8.5, which becomes 8.
		horas1 = Val(Mid(nuc, 157, 2))
		minutos1 = Val(Mid(nuc, 159, 2))
		horasDiarias = horas1 + minutos1 / 60
		If horasDiarias > 8 Then
			horasDiarias = 8
		End If
		' With triple hours present, the double-hour amount is computed as hours × (daily salary /
		' daily hours) × 2, and the triple part is the overtime total minus it. For 4 hours, 200
		' and 8 hours this gives 200; with a total of 350 the triple part is 150.
		If Val(horasTriples) > 0 Then
			v8 = Val(horasDobles) * (Val(incapac) / horasDiarias) * 2
			X2 = 11
			NUMEROS(numletras, v8, X2)
			dias7extn = numletras
		Else
			v8 = Val(cajaahorro)
			X2 = 11
			NUMEROS(numletras, v8, X2)
			dias7extn = numletras
		End If
		v8 = Val(cajaahorro) - Val(dias7extn)
		X2 = 11
		NUMEROS(numletras, v8, X2)
		dias15extn = numletras
		' adq (the hire date) becomes dd/mm/yy, as the day-number routine and the
		' FechaInicioRelLaboral slices need.
		adq = Strings.Left(adq, 2) & "/" & Mid(adq, 3, 2) & "/" & Strings.Right(adq, 2)
		v8 = Val(horasDobles)
		sum = 8
		NUMEROS(numletras, v8, sum)
		diasrestante = numletras
		v8 = Val(horasTriples)
		sum = 8
		NUMEROS(numletras, v8, sum)
		cvedenFmt = numletras
		' retornoFecha = 1 makes label 35000 come back to label 1001 with the hire date's day
		' number in numfecha.
		retornoFecha = 1
		fechaCalc = adq
		GoTo 35000
1001:
		' fechaPagoNum is built from characters 3-4, 6-7 and the last two of Text2, so 2024-03-15
		' gives 240315; fechaFinNum turns dd/mm/yy into yymmdd.
		diaIni = numfecha
		fechaPagoNum = Val(Mid(Text2.Text, 3, 2) & Mid(Text2.Text, 6, 2) & Strings.Right(Text2.Text, 2))
		fechaFinNum = Val(Strings.Right(fechaFinPago, 2) & Mid(fechaFinPago, 4, 2) & Mid(fechaFinPago, 1, 2))
		retornoFecha = 2
		fechaCalc = Mid(fechaFinPago, 1, 2) & "/" & Mid(fechaFinPago, 4, 2) & "/" & Strings.Right(fechaFinPago, 2)
		GoTo 35000
1005:
		diaFin = numfecha
		' Weeks and years run from the hire date to the pay end date, inclusive. From 01/01/23 to
		' 31/12/23 the day numbers differ by 364, giving 365 days, 52 weeks and Int(365 / 365.25 +
		' 0.5) = 1 year.
		semanas = Int((diaFin - diaIni + 1) / 7)
		aniosServicio = Int((diaFin - diaIni + 1) / 365.25 + 0.5)
		buscaNom = 0
		GoTo 770
1060:
		kkaux = kkaux + 1
		GoTo 940
1100:
		' kkmm advances by 27 when RECIBO is 1 or 3, otherwise by 18, and goes back to 1 once it
		' passes 53.
		If Val(carpe7) = 1 Or Val(carpe7) = 3 Then
			kkmm = kkmm + 27
		Else
			kkmm = kkmm + 18
		End If
		If Val(carpe7) = 1 Or Val(carpe7) = 3 Then
		Else
			If kkmm > 53 Then
				kkmm = 1
				GoTo 1120
			End If
		End If
		If kkmm > 53 Then
			kkmm = 1
		End If
1120:
		If siguiente = 1 Then
			GoTo 3000
		End If
		If siguiente = 2 Then
			GoTo 580
		End If
1680:
		' MSTDEP is scanned from contDep for the first record whose columns 4-5 match the
		' movement's tarifax. If none matches, despar, cveubi and FP keep the values they held
		' before.
		If contDep > LOF(3) / 150 Or contDep < 1 Then
			GoTo 5811
		End If
		FileGet(3, nuemesei, CLng(contDep), True)
		If Mid(nuemesei, 4, 2) = tarifax Then
			despar = Mid(nuemesei, 12, 40)
			cveubi = Mid(nuemesei, 131, 1)
			FP = Mid(nuemesei, 132, 2)
		Else
			GoTo 1720
		End If
		GoTo 5811
1720:
		contDep = contDep + 1
		GoTo 1680
1900:
		' Opening cadena.txt for output and closing it at once leaves an empty file before the
		' chain for this employee is written.
		FileOpen(9, CurDir() & "\cadena.txt", OpenMode.Output)
		FileClose(9)
		' Type 5 movements get a return date. The vacation days are the vacation amount (impgrav -
		' v10) divided by the daily salary: (1200 - 200) / 250 gives 4.
		If tipoper = "5" Then
		Else
			GoTo 1905
		End If
		diasVac = Int((Val(impgrav) - Val(v10)) / Val(incapac) + 0.5)
		diasVac2 = Int((Val(impgrav) - Val(v10)) / Val(incapac) + 0.005)
		diasVacTxt = Str(diasVac2)
		' Str adds a leading space to positive numbers, so " 4" is cut to "4" and padded to "04".
		diasVacTxt = Strings.Right("00" & Strings.Right(diasVacTxt, Len(diasVacTxt) - 1), 2)
		GoTo 25000
241251:
		diaIni = numfecha
		' The first vacation day is the pay start, so the last one is diasVac - 1 days later.
		' Label 21000 then counts the Sundays in that span.
		numfecha = numfecha + (diasVac - 1)
		retornoDias = 1
		numDias = diasVac
		GoTo 21000
19051:
		' Each Sunday found in the span pushes the end one day further. The new end day is then
		' checked on its own and moved one more day if it is a Sunday.
		numfecha = numfecha + domingos
		domingos = 0
		diaIni = numfecha
		retornoDias = 2
		numDias = 1
		GoTo 21000
19052:
		numfecha = numfecha + domingos
		domingos = 0
		' DIARIO turns the day number back into date parts, and fechaRegreso is built as mmddyy
		' with two digits each.
		DIARIO(dAnio, numfecha, dAnio2, dAux1, dAux2, dAux3, diasAntig, dAux4, diaAnio1, dAux5, dMes, dAux6)
		dAux5 = 0
		dAux6 = 0
		mesTxt = Strings.Right("00" & Strings.Right(Str(dMes), Len(Str(dMes)) - 1), 2)
		diaTxt = Strings.Right("00" & Strings.Right(Str(diaAnio1), Len(Str(diaAnio1)) - 1), 2)
		anioTxt = Strings.Right("00" & Strings.Right(Str(dAnio + dAnio2), 2), 2)
		fechaRegreso = mesTxt & diaTxt & anioTxt
1905:
		' The salary perception excludes the seventh-day amount (v11), which gets its own node.
		v8 = Val(quindena) - Val(v11)
		sum = 11
		NUMEROS(numletras, v8, sum)
		sueldoImp = numletras
		v8 = Val(honorarios) + Val(v3)
		sum = 11
		NUMEROS(numletras, v8, sum)
		impuestoTxt = numletras
		diasPer = Val(FP)
		perTxt = FP
		diasPagTxt2 = Mid(movim, 18, 8)
		' Period codes 01-07 are weekly (S), 10 is ten-day (D), and 13, 14 and 15 are fortnightly
		' (Q); tipoPago drives the exempt despensa, the period salary and the monthly salary
		' formulas.
		If perTxt >= "01" And perTxt <= "07" Then
			factorPer = 700
			mesQ = Val(sinDato4)
			tipoPago = "S"
		End If
		If perTxt = "10" Then
			factorPer = 1000
			mesQ = Val(sinDato4)
			tipoPago = "D"
		End If
		If perTxt = "13" Or perTxt = "15" Or perTxt = "14" Then
			factorPer = 1500
			mesQ = 2
			tipoPago = "Q"
		End If
		' Despensa exempt part. For tipoPago Q, a minimo of 20000, a 15-day period and 15 days
		' worked, exentoDesp is 20000 × 15 / 15 × 15 = 300000. Codes 1 to 6 use a 7-day divisor;
		' other codes divide by the code itself.
		If Val(sdi1) = 0 Then
			despGravado = 0
		Else
			If Val(FP) >= 1 And Val(FP) <= 6 Then
				diasDiv = 7
			Else
				diasDiv = Val(FP)
			End If
			If grabaExento = "S" Then
				GoTo 19401
			End If
			' The yearly income estimate is compared with seven minimos per day over 365 days.
			' factor15 adds 15 days of vsbap to the estimate.
			factor15 = vsbap * 15
			topeAnual = minimo * 7 * 365
			If Val(diasPagTxt2) = 0 Then
				diasTrab = 6
			Else
				diasTrab = Val(diasPagTxt2)
			End If
			If tipoPago = "S" Then
				exentoDesp = minimo * 7 / diasPer * diasTrab
			End If
			If tipoPago = "D" Then
				exentoDesp = minimo * 10 / diasPer * diasTrab
			End If
			If tipoPago = "Q" Then
				exentoDesp = minimo * 15 / diasPer * diasTrab
			End If
			If tipoPago = "S" Then
				sueldoPer = vsbap * 7 / diasPer * diasTrab
			End If
			If tipoPago = "D" Then
				sueldoPer = vsbap * 10 / diasPer * diasTrab
			End If
			If tipoPago = "Q" Then
				sueldoPer = vsbap * 15 / diasPer * diasTrab
			End If
			' A DESPENSA: label marks a monthly amount: it is turned into a weekly equivalent for
			' the income estimate (÷ 30.4 × 7), and the exempt limit becomes 30.4 minimos.
			If perc15 = "DESPENSA:" Then
				despImp = Val(sdi1) * 100 / 30.4 * 7
			Else
				despImp = Val(sdi1) * 100
			End If
			If perc15 = "DESPENSA:" Then
				exentoDesp = minimo * 30.4
			End If
			' Every part of ingresos is in hundredths: the period salary plus the other
			' perceptions × 100 plus the despensa amount. It is divided by diasDiv and multiplied
			' by 365 for the yearly estimate.
			ingresos = sueldoPer + Val(horasDobles) * 100 + Val(sdi) * 100 + Val(sinDato3) * 100 + Val(imss) * 100 + Val(cv) * 100 + Val(incap) * 100 + Val(impgrav) * 100 + Val(dias15) * 100 + Val(isr) * 100 + despImp
			ingresoAnual = ingresos / diasDiv * 365 + factor15
			If ingresoAnual > topeAnual Then
				despGravado = Val(sdi1) * 100 - exentoDesp
			Else
				despGravado = 0
			End If
			If despGravado < 0 Then
				despGravado = 0
			End If
			' The exempt despensa never exceeds the despensa paid; with 1000.00 paid (100000) and
			' 300000 allowed, 100000 is exempt.
			If exentoDesp > Val(sdi1) * 100 Then
				exentoDespensa = Val(sdi1) * 100
			Else
				exentoDespensa = Int(exentoDesp + 0.5)
			End If
			If exentoDesp > Val(sdi1) * 100 Then
				totalExento = totalExento + Val(sdi1) * 100
			Else
				totalExento = totalExento + Int(exentoDesp + 0.5)
			End If
		End If
19401:
		If grabaExento = "S" Then
		Else
			' These two perceptions are exempt in full only when their labels start with PRE.AS or
			' PRE.PU and presup is 2; otherwise this block adds nothing.
			If Strings.Left(perc11, 6) <> "PRE.AS" And Strings.Left(perc14, 6) <> "PRE.PU" Then
				GoTo 27221
			End If
			If presup = 2 Then
			Else
				GoTo 27221
			End If
			exentoPrev = Val(subsid) * 100 + Val(cv) * 100
			totalExento = totalExento + Val(subsid) * 100 + Val(cv) * 100
		End If
27221:
		If grabaExento = "S" Then
		Else
			' Aguinaldo exempt: 30 minimos less what was already exempted this year, never below 0
			' and never above the amount paid. With minimo 20000 and 100000 earlier, 500000
			' remains, so an aguinaldo of 3000.00 (300000) is exempt in full.
			exAguinaldo = minimo * 30 - aguinaldoPrev
			If exAguinaldo < 0 Then
				exAguinaldo = 0
			End If
			If exAguinaldo > Val(Semana) * 100 Then
				exentoAguinaldo = Val(Semana) * 100
			Else
				exentoAguinaldo = Int(exAguinaldo)
			End If
			If exAguinaldo > Val(Semana) * 100 Then
				totalExento = totalExento + Val(Semana) * 100
			Else
				totalExento = totalExento + exAguinaldo
			End If
		End If
		If grabaExento = "S" Then
		Else
			' Prima vacacional exempt: 15 minimos less the amount found earlier in the history,
			' with the same floor at 0 and cap at the amount paid.
			exPrimaVac = minimo * 15 - primaVacPrev
			If exPrimaVac < 0 Then
				exPrimaVac = 0
			End If
			If exPrimaVac > Val(primadom) * 100 Then
				exentoPrimaVac = Val(primadom) * 100
			Else
				exentoPrimaVac = exPrimaVac
			End If
			If exPrimaVac > Val(primadom) * 100 Then
				totalExento = totalExento + Val(primadom) * 100
			Else
				totalExento = totalExento + exPrimaVac
			End If
			' factPrimaDom counts how many 25% daily-salary premiums the amount holds. With vsbap
			' 40000 and 100.00 paid, 10000 / 0.25 / 40000 = 1, so one minimo is exempt, capped at
			' the 10000 paid.
			If vsbap > 0 Then
				factPrimaDom = Val(dias15) * 100 / 0.25 / vsbap
			End If
			exPrimaDom = minimo * factPrimaDom
			If exPrimaDom > Val(dias15) * 100 Then
				exentoPrimaDom = Val(dias15) * 100
			Else
				exentoPrimaDom = Int(exPrimaDom + 0.5)
			End If
			If exPrimaDom > Val(dias15) * 100 Then
				totalExento = totalExento + Val(dias15) * 100
			Else
				totalExento = totalExento + Int(exPrimaDom + 0.5)
			End If
		End If
		If grabaExento = "S" Then
		Else
			' PTU exempt: 15 minimos less the earlier PTU in the history, clamped between 0 and
			' the PTU paid.
			exPtu = minimo * 15 - ptuPrev
			If exPtu < 0 Then
				exPtu = 0
			End If
			If exPtu > Val(isr) * 100 Then
				exentoPtu = Val(isr) * 100
			Else
				exentoPtu = Int(exPtu)
			End If
			If exPtu > Val(isr) * 100 Then
				totalExento = totalExento + Val(isr) * 100
			Else
				totalExento = totalExento + exPtu
			End If
			' Any separation amount runs the seniority calculation at label 4670, which comes back
			' at label 27502; otherwise the code goes on at label 27701.
			If Val(indem90) + Val(indem20) + Val(primaAntigSep) > 0 Then
				GoTo 27501
			End If
			GoTo 27701
		End If
27501:
		retornoAntig = 0
		GoTo 4670
27502:
		If grabaExento = "S" Then
		Else
			' More than 182 days in the last partial year counts as a full year (365 days); less
			' counts as the days themselves.
			If diasAntig > 182 Then
				diasTope = 365
			Else
				diasTope = diasAntig
			End If
			' The factor equals 90/365, so the partial year earns the same 90 days per year as the
			' completed years. With 365 days, 3 years and a daily salary of 500.00, the exempt
			' amount is 4500000 + 13500000 = 18000000 hundredths.
			factorIndem = 0.2465753424657534
			exentoProp = Int(factorIndem * diasTope * (Val(retro1) * 100) + 0.5)
			exentoAnios = Int(aniosAntig * 90 * (Val(retro1) * 100) + 0.5)
			exentoIndem = exentoProp + exentoAnios
			' The exempt separation is the smaller of the allowed amount and the total paid under
			' indem90, indem20 and primaAntigSep.
			If Val(indem90) * 100 + Val(indem20) * 100 + Val(primaAntigSep) * 100 > exentoIndem Then
				exentoSeparacion = exentoIndem
			Else
				exentoSeparacion = Val(indem90) * 100 + Val(indem20) * 100 + Val(primaAntigSep) * 100
			End If
			If Val(indem90) * 100 + Val(indem20) * 100 + Val(primaAntigSep) * 100 > exentoIndem Then
				totalExento = totalExento + exentoIndem
			Else
				totalExento = totalExento + (Val(indem90) * 100 + Val(indem20) * 100 + Val(primaAntigSep) * 100)
			End If
		End If
27701:
		tipoSalario = Mid(nuc, 79, 1)
		salarioDia = Val(Mid(movim, 297, 8))
		diasTiempo = Val(Mid(movim, 18, 8))
		' A zero days-paid value is treated as 1 so the monthly salary division below does not
		' divide by zero.
		If diasTiempo = 0 Then
			diasTiempo = 1
		End If
		' This sum leaves out the overtime fields and is used only for the monthly salary
		' estimate; a fuller sum is taken again after the overtime block.
		sumaPercep = Val(subsid) + Val(sdi) + Val(cv) + Val(incap) + Val(isr) + Val(Semana) + Val(impgrav) + Val(primadom) + Val(dias15) + Val(total81) + Val(total82) + Val(total83) + Val(primaantig) + Val(sdi2) + Val(indem90) + Val(indem20) + Val(primaAntigSep)
		' The monthly salary is the taxable daily amount × 365/12. For Q with 3000 paid, nothing
		' exempt, 15 days and a 15-day period: 3000 / 15 = 200 per day, so 6083.33.
		If tipoPago = "S" Then
			sueldoMensual = (Val(quindena) + sumaPercep - totalExento / 100) / (diasTiempo * (7 / diasPeriodo))
			sueldoMensual = Int(sueldoMensual * 30.416666666666668 * 100 + 0.5) / 100
		End If
		If tipoPago = "Q" Then
			sueldoMensual = (Val(quindena) + sumaPercep - totalExento / 100) / (diasTiempo * (15 / diasPeriodo))
			sueldoMensual = Int(sueldoMensual * 30.416666666666668 * 100 + 0.5) / 100
		End If
		' A positive extra-hours amount in imss adds one day and 8 hours to the double-hour
		' figures reported in HorasExtra.
		diasDobles = Val(Mid(movim, 369, 2))
		diasTriples = Val(Mid(movim, 371, 2))
		horasDob = Val(Mid(movim, 26, 8))
		horasTri = Val(Mid(movim, 481, 8))
		If Val(imss) > 0 Then
			diaExtra = 1
			horasExtra8 = 8
		Else
			diaExtra = 0
			horasExtra8 = 0
		End If
		vsbap = Val(Mid(movim, 297, 8)) * 100
		horasJornada = Val(Mid(nuc, 157, 2))
		minutosJornada = Val(Mid(nuc, 159, 2))
		horasDiarias = horasJornada + minutosJornada / 60
		If horasDiarias > 8 Then
			horasDiarias = 8
		End If
		' Only the value from column 196 is kept for semanasTope, and anything below 1 becomes 1;
		' it scales the weekly overtime limits.
		semanasTope = Int(Val(clavenomina) / 7)
		semanasTope = 1
		semanasTope = Val(Mid(movim, 196, 1))
		If semanasTope <= 0 Then
			semanasTope = 1
		End If
		' The overtime limit is 9 double hours per week. With vsbap 40000 and 8 hours a day, a
		' double hour is 10000, so the limit is 90000; 4 double hours pay 40000.
		If horasDiarias > 0 Then
			exentoHorasMax = Int(9 * semanasTope * (2 * (vsbap / horasDiarias)))
			horasDobNum = Val(horasDobles)
			importeDobles = Int(horasDobNum * (2 * (vsbap / horasDiarias)) + 0.5)
			horasTriNum = Val(horasTriples)
			importeTriples = Int(horasTriNum * (3 * (vsbap / horasDiarias)) + 0.5)
		Else
			exentoHorasMax = 0
			importeDobles = 0
			importeTriples = 0
		End If
		' When overtime paid is below the 9-hour limit, the limit drops to what was paid, so the
		' exempt part can never exceed the amount.
		importeHoras = importeDobles + importeTriples + Val(imss) * 100
		If importeHoras > exentoHorasMax Then
		Else
			exentoHorasMax = importeHoras
		End If
		If grabaExento = "S" Then
		Else
			' Normally half the overtime is exempt, capped at 5 minimos per week; 40000 gives
			' 20000. When the monthly salary is at most topeMensual × 365.25 / 12, all of it up to
			' the limit is exempt, except when no days, no monthly salary and only overtime are
			' present.
			exentoHoras = Int(exentoHorasMax / 2)
			If exentoHoras > minimo * 5 * semanasTope Then
				exentoHoras = Int(minimo * 5) * semanasTope
			End If
			If Val(clavenomina) = 0 And sueldoMensual = 0 And Val(horasDobles) + Val(imss) > 0 Then
			Else
				If sueldoMensual <= topeMensual * 365.25 / 12 Then
					exentoHoras = exentoHorasMax
				End If
			End If
			totalExento = totalExento + exentoHoras
		End If
		' pasivo's sign separates ISR from subsidy. A leading "-" means its last 11 characters are
		' subsidy paid to the employee and no ISR is withheld; otherwise they are the ISR
		' withheld.
		If Strings.Left(pasivo, 1) = "-" Then
			subEmpleo = Strings.Right(pasivo, 11)
			isrRet = "      0.0"
		Else
			isrRet = Strings.Right(pasivo, 11)
			subEmpleo = "        .00"
		End If
		' A non-negative subsidy caused together with ISR withheld means a subsidy node of 0.00 is
		' still written (aplicaSubsidio = "S"), but only for regime 02.
		If Val(ipss) >= 0 And Strings.Left(pasivo, 1) <> "-" Then
			subsidioOtro = "0.00"
			ajusteSub = "0.00"
			aplicaSubsidio = "S"
		Else
			subsidioOtro = ""
			ajusteSub = ""
			aplicaSubsidio = ""
		End If
		If tipoper = "D" Then
			tipoRegimen = "13"
		End If
		If tipoRegimen <> "02" Then
			aplicaSubsidio = ""
		End If
		' This sum adds the overtime fields back in. netoPagar and netoSinIsr use the same terms
		' and differ only by isrRet.
		sumaPercep = Val(cajaahorro) + Val(subsid) + Val(imss) + Val(sdi) + Val(cv) + Val(incap) + Val(isr) + Val(Semana) + Val(impgrav) + Val(primadom) + Val(dias15) + Val(total81) + Val(total82) + Val(total83) + Val(primaantig) + Val(sdi2) + Val(indem90) + Val(indem20) + Val(primaAntigSep)
		netoPagar = Val(quindena) + sumaPercep + Val(subEmpleo) + Val(total81a) + Val(subsidioOtro) - (Val(honorarios) + Val(ausentismo) + Val(v5) + Val(v4) + Val(v3) + Val(v2) + Val(total84) + Val(total85) + Val(total86) + Val(v1) + Val(ipss2) + Val(fonacot) + Val(ajusteSub) + Val(v6) + Val(crec523) + Val(impcv1) + Val(v12) + Val(isrRet))
		netoSinIsr = Val(quindena) + sumaPercep + Val(subEmpleo) + Val(total81a) + Val(subsidioOtro) - (Val(honorarios) + Val(ausentismo) + Val(v5) + Val(v4) + Val(v3) + Val(v2) + Val(total84) + Val(total85) + Val(total86) + Val(v1) + Val(ipss2) + Val(fonacot) + Val(ajusteSub) + Val(v6) + Val(crec523) + Val(impcv1) + Val(v12))
		' subtotal is perceptions plus other payments (subsidy, ISR in favour); percepSueldos is
		' perceptions only; descuentos includes ISR while descSinIsr leaves it out.
		v8 = Val(quindena) + sumaPercep + Val(subEmpleo) + Val(total81a) + Val(subsidioOtro)
		sum = 11
		NUMEROS(numletras, v8, sum)
		subtotal = numletras
		v8 = Val(quindena) + sumaPercep
		sum = 11
		NUMEROS(numletras, v8, sum)
		percepSueldos = numletras
		v8 = Val(honorarios) + Val(isrRet) + Val(ausentismo) + Val(v5) + Val(v4) + Val(v3) + Val(v2) + Val(total84) + Val(total85) + Val(total86) + Val(v1) + Val(ipss2) + Val(fonacot) + Val(ajusteSub) + Val(v6) + Val(crec523) + Val(impcv1) + Val(v12)
		sum = 11
		NUMEROS(numletras, v8, sum)
		descuentos = numletras
		v8 = Val(honorarios) + Val(ausentismo) + Val(v5) + Val(v4) + Val(v3) + Val(v2) + Val(total84) + Val(total85) + Val(total86) + Val(v1) + Val(ipss2) + Val(fonacot) + Val(ajusteSub) + Val(v6) + Val(crec523) + Val(impcv1) + Val(v12)
		sum = 11
		NUMEROS(numletras, v8, sum)
		descSinIsr = numletras
		v8 = netoPagar
		sum = 11
		NUMEROS(numletras, v8, sum)
		totalNeto = numletras
		v8 = netoSinIsr
		sum = 11
		NUMEROS(numletras, v8, sum)
		totalSinIsr = numletras
		' A zero subtotal or a negative net is logged in List2 and ERROR.TXT, counted as not
		' stamped, and skipped to label 2490 without building any XML.
		If Val(subtotal) = 0 Then
			List2.Items.Add("NO CALCULO-INCAPACITADO-Vacaciones " & Mid(movim, 1, 4))
			contdefec = contdefec + 1
			PrintLine(10, "NO CALCULO-INCAPACITADO-Vacaciones  Empleado no. " & Mid(movim, 1, 4))
			GoTo 2490
		End If
		If Val(totalNeto) < 0 Then
			List2.Items.Add("ERROR NO ADMITE CANTIDAD NEGATIVA  " & Mid(movim, 1, 4))
			contdefec = contdefec + 1
			PrintLine(10, "ERROR NO ADMITE CANTIDAD NEGATIVA   Empleado no. " & Mid(movim, 1, 4))
			GoTo 2490
		End If
		' The XML is built with MSXML under the CFDI 4.0 and nomina12 namespaces. Its values are
		' written in the same pass into the cad... pieces that make up the original chain.
		docCfdi = New MSXML2.DOMDocument
		tfd = docCfdi.createProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
		docCfdi.insertBefore(tfd, docCfdi.documentElement)
		comprobante = docCfdi.createNode(1, "cfdi:Comprobante", "http://www.sat.gob.mx/cfd/4")
		docCfdi.appendChild(comprobante)
		comprobante.setAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
		comprobante.setAttribute("xmlns:nomina12", "http://www.sat.gob.mx/nomina12")
		comprobante.setAttribute("xmlns:cfdi", "http://www.sat.gob.mx/cfd/4")
		comprobante.setAttribute("xsi:schemaLocation", "http://www.sat.gob.mx/cfd/4 http://www.sat.gob.mx/sitio_internet/cfd/4/cfdv40.xsd http://www.sat.gob.mx/nomina12 http://www.sat.gob.mx/sitio_internet/cfd/nomina/nomina12.xsd")
		comprobante.setAttribute("Version", "4.0")
		comprobante.setAttribute("TipoDeComprobante", "N")
		comprobante.setAttribute("Exportacion", "01")
		' Each optional attribute has a matching cad piece that is empty whenever the attribute is
		' left out, so the chain skips a field exactly when the XML does.
		If Trim(Text5.Text) <> "" Then
			comprobante.setAttribute("Serie", Trim(Text5.Text))
			cadSerie = "|" & Trim(Text5.Text)
		Else
			cadSerie = ""
		End If
		comprobante.setAttribute("Folio", Trim(CStr(folioin)))
		comprobante.setAttribute("Fecha", Trim(Text8.Text))
		comprobante.setAttribute("SubTotal", Trim(CStr(Val(subtotal))))
		comprobante.setAttribute("Total", Trim(CStr(Val(totalNeto))))
		' descuentos is formatted again, and values under 1 get a leading zero, so ".50" becomes
		' "0.50".
		v8 = Val(descuentos)
		sum = 11
		NUMEROS(numletras, v8, sum)
		descuentos = numletras
		If Val(descuentos) < 1 Then
			descuentos = "0" & Trim(descuentos)
		End If
		If Val(Trim(CStr(Val(descuentos)))) <> 0 Then
			comprobante.setAttribute("Descuento", Trim(descuentos))
			cadDescuento = "|" & Trim(descuentos)
		Else
			cadDescuento = ""
		End If
		comprobante.setAttribute("Moneda", "MXN")
		comprobante.setAttribute("MetodoPago", "PUE")
		comprobante.setAttribute("LugarExpedicion", Trim(Text7.Text))
		comprobante.setAttribute("NoCertificado", Trim(numeroserie))
		' Sello is set to empty first and filled at LeeSello after the chain has been signed.
		comprobante.setAttribute("Sello", "")
		comprobante.setAttribute("Certificado", Trim(serie1))
		' The chain lists the Comprobante values in a fixed order (Version, Serie, Folio, Fecha,
		' NoCertificado, SubTotal, Descuento, Moneda, Total, TipoDeComprobante, Exportacion,
		' MetodoPago, LugarExpedicion) that differs from the order the attributes are set above.
		' The signed chain follows this order.
		CADENAgrav = "||4.0" & cadSerie & "|" & Trim(CStr(folioin)) & "|" & Trim(Text8.Text) & "|" & Trim(numeroserie) & "|" & Trim(CStr(Val(subtotal))) & cadDescuento & "|MXN|" & Trim(CStr(Val(totalNeto))) & "|N|01|PUE|" & Trim(Text7.Text)
		cadVacia = ""
		cadVacia = ""
		reto = docCfdi.createElement("cfdi:Emisor")
		comprobante.appendChild(reto)
		reto.setAttribute("Rfc", Trim(verpr))
		reto.setAttribute("Nombre", Trim(domic))
		reto.setAttribute("RegimenFiscal", Trim(denom))
		reto = docCfdi.createElement("cfdi:Receptor")
		comprobante.appendChild(reto)
		reto.setAttribute("Rfc", Trim(rfcEmp))
		reto.setAttribute("Nombre", Trim(nombreEmp))
		If Trim(numint) <> "" Then
			cfdisn2 = "|" & Trim(numint)
		Else
			cfdisn2 = ""
		End If
		If Trim(sinDato1) <> "" Then
			cfdisn3 = "|" & Trim(sinDato1)
		Else
			cfdisn3 = ""
		End If
		If Trim(estado) <> "" Then
			cfdisn4 = "|" & Trim(estado)
		Else
			cfdisn4 = ""
		End If
		If Trim(sinDato2) <> "" Then
			cfdisn5 = "|" & Trim(sinDato2)
		Else
			cfdisn5 = ""
		End If
		' The receiver's fiscal address is the postal code from master columns 501-505, and its
		' regime and use are fixed at 605 and CN01; the same values close cadenaexpedida.
		reto.setAttribute("DomicilioFiscalReceptor", cpEmp)
		reto.setAttribute("RegimenFiscalReceptor", "605")
		reto.setAttribute("UsoCFDI", "CN01")
		cadenaexpedida = "|" & Trim(verpr) & "|" & Trim(domic) & "|" & Trim(denom) & "|" & Trim(rfcEmp) & "|" & Trim(nombreEmp) & "|" & cpEmp & "|605|CN01"
		reto = docCfdi.createElement("cfdi:Conceptos")
		comprobante.appendChild(reto)
		sumanom = ""
		' Each receipt has exactly one Concepto with fixed codes, whose unit value and amount are
		' both the subtotal and whose discount is the total deductions.
		concepto = docCfdi.createElement("cfdi:Concepto")
		reto.appendChild(concepto)
		concepto.setAttribute("ClaveProdServ", "84111505")
		concepto.setAttribute("ObjetoImp", "01")
		concepto.setAttribute("Cantidad", "1")
		concepto.setAttribute("ClaveUnidad", "ACT")
		concepto.setAttribute("Descripcion", "Pago de nómina")
		v8 = Val(subtotal)
		sum = 11
		NUMEROS(numletras, v8, sum)
		subtotal = numletras
		If Val(subtotal) < 1 Then
			subtotal = "0" & Trim(subtotal)
		End If
		concepto.setAttribute("ValorUnitario", Trim(subtotal))
		concepto.setAttribute("Importe", Trim(subtotal))
		If Val(Trim(CStr(Val(descuentos)))) <> 0 Then
			concepto.setAttribute("Descuento", Trim(descuentos))
			cadDescConcepto = "|" & Trim(descuentos)
		Else
			cadDescConcepto = ""
		End If
		' ObjetoImp is set second on the node but comes last in the chain piece, after Descuento.
		cadenaconcepto = "|84111505|1|ACT|Pago de nómina|" & Trim(subtotal) & "|" & Trim(subtotal) & cadDescConcepto & "|01"
		' The cadExtra pieces are emptied here and again after the chain is assembled; they still
		' take their places in the concatenation.
		cadExtra1 = ""
		cadExtra2 = ""
		cadExtra3 = ""
		cadExtra4 = ""
		cadExtra5 = ""
		cadExtra6 = ""
		cadExtra7 = ""
		cadExtra8 = ""
		cadExtra9 = ""
		cadExtra10 = ""
		cadExtra11 = ""
		cadExtra12 = ""
		cadExtra13 = ""
		cadExtra14 = ""
		cadExtra15 = ""
		cadExtra16 = ""
		cadExtra17 = ""
		cadExtra18 = ""
		cadExtra19 = ""
		reto = docCfdi.createElement("cfdi:Complemento")
		comprobante.appendChild(reto)
		nomina = docCfdi.createElement("nomina12:Nomina")
		reto.appendChild(nomina)
		nomina.setAttribute("Version", "1.2")
		nomina.setAttribute("TipoNomina", Trim(var113))
		nomina.setAttribute("FechaPago", Trim(Text2.Text))
		' Pay period years are always read as 20yy, as at 25000. dd/mm/yy dates are written as yyyy-mm-dd.
		If Not Strings.Right(fechaIniPago, 2) > "25" Then
			AAA = "20"
		Else
			AAA = "20"
		End If
		nomina.setAttribute("FechaInicialPago", AAA & Strings.Right(fechaIniPago, 2) & "-" & Mid(fechaIniPago, 4, 2) & "-" & Strings.Left(fechaIniPago, 2))
		If Not Strings.Right(fechaFinPago, 2) > "25" Then
			AAA = "20"
		Else
			AAA = "20"
		End If
		nomina.setAttribute("FechaFinalPago", AAA & Strings.Right(fechaFinPago, 2) & "-" & Mid(fechaFinPago, 4, 2) & "-" & Strings.Left(fechaFinPago, 2))
		' Days paid between 0 and 1 are raised to "1.000", and extraordinary payrolls always
		' report "1.000".
		If Val(clavenomina) > 0 And Val(clavenomina) < 1 Then
			clavenomina = "1.000"
		End If
		If var113 = "E" Then
			diasPagTxt = "1.000"
		Else
			diasPagTxt = clavenomina
		End If
		nomina.setAttribute("NumDiasPagados", Trim(diasPagTxt))
		' TotalPercepciones is the rounded subtotal minus the other payments. A subtotal of 5000
		' with 200 of subsidy gives 4800.
		If Strings.Left(pasivo, 1) = "-" Then
			subEmpleo = Strings.Right(pasivo, 11)
			v8 = Math.Abs(Int(Val(subtotal) * 100 + 0.5) / 100 - Val(subEmpleo) - Val(total81a) - Val(subsidioOtro))
			sum = 11
			NUMEROS(numletras, v8, sum)
			sadN = numletras
		Else
			sadN = CStr(CDbl(Str(Int(Val(subtotal) * 100 + 0.5) / 100)) - Val(total81a) - Val(subsidioOtro))
		End If
		' The check compares text with "0", so a value like "4800" adds the attribute while an
		' empty or zero value leaves it and its chain piece out.
		If Trim(CStr(Val(sadN))) > "0" Then
			nomina.setAttribute("TotalPercepciones", Trim(CStr(Val(sadN))))
			cadPercepciones = "|" & Trim(CStr(Val(sadN)))
		Else
			cadPercepciones = ""
		End If
		' When pasivo starts with a space, sad11 is total deductions minus the ISR in pasivo, e.g.
		' 900 - 300 = 600 for TotalOtrasDeducciones; otherwise it is all deductions.
		If Strings.Left(pasivo, 1) = " " Then
			subEmpleo = Strings.Right(pasivo, 11)
			v8 = Math.Abs(Int(Val(descuentos) * 100 + 0.5) / 100 - Val(subEmpleo))
			sum = 11
			NUMEROS(numletras, v8, sum)
			sad11 = numletras
		Else
			sad11 = Str(Int(Val(descuentos) * 100 + 0.5) / 100)
		End If
		If Trim(CStr(Val(descuentos))) > "0" Then
			nomina.setAttribute("TotalDeducciones", Trim(CStr(Val(descuentos))))
			cadDeducciones = "|" & Trim(CStr(Val(descuentos)))
		Else
			cadDeducciones = ""
		End If
		' TotalOtrosPagos appears when subsidy is paid, ISR in favour exists, or the zero subsidy
		' node applies; its value is subsidy plus ISR in favour plus the 0.00 subsidy.
		If Strings.Left(pasivo, 1) = "-" Or Val(total81a) > 0 Or aplicaSubsidio = "S" Then
			If Strings.Left(pasivo, 1) = "-" Then
				subEmpleo = Strings.Right(pasivo, 11)
				isrRet = "      0.0"
			Else
				subEmpleo = ""
			End If
			nomina.setAttribute("TotalOtrosPagos", Trim(CStr(Val(subEmpleo) + Val(total81a) + Val(subsidioOtro))))
			cadOtrosPagos = "|" & Trim(CStr(Val(subEmpleo) + Val(total81a) + Val(subsidioOtro)))
		Else
			cadOtrosPagos = ""
		End If
		' cfdiemis lists the Nomina values in chain order. It reuses AAA, which the FechaFinalPago
		' step left at "20".
		cfdiemis = "|1.2|" & Trim(var113) & "|" & Trim(Text2.Text) & "|" & AAA & Strings.Right(fechaIniPago, 2) & "-" & Mid(fechaIniPago, 4, 2) & "-" & Strings.Left(fechaIniPago, 2) & "|" & AAA & Strings.Right(fechaFinPago, 2) & "-" & Mid(fechaFinPago, 4, 2) & "-" & Strings.Left(fechaFinPago, 2) & "|" & Trim(diasPagTxt) & cadPercepciones & cadDeducciones & cadOtrosPagos
		reto13 = docCfdi.createElement("nomina12:Emisor")
		nomina.appendChild(reto13)
		' A 13-character emisor RFC adds the Curp taken from the company record (rfc1).
		If Len(Trim(verpr)) = 13 Then
			reto13.setAttribute("Curp", Trim(rfc1))
			cadCurpEmisor = "|" & Trim(rfc1)
		Else
			cadCurpEmisor = ""
		End If
		' Hire-date years up to "25" are read as 20yy and later ones as 19yy, so "98" becomes 1998
		' and "05" becomes 2005.
		If Not Strings.Right(adq, 2) > "25" Then
			AAA = "20"
		Else
			AAA = "19"
		End If
		fechaInicioRel = AAA & Strings.Right(adq, 2) & "-" & Mid(adq, 4, 2) & "-" & Strings.Left(adq, 2)
		regPatronal = estado1
		' Regimes 05 to 13 drop the employer registration, social security number, risk class,
		' seniority and start date, and are written with contract type 09.
		If tipoRegimen >= "05" And tipoRegimen <= "13" Then
			regPatronal = ""
			nss = ""
			riescod = ""
			antiguedad = ""
			tipcontcod = "09"
			semanas = 0
			fechaInicioRel = ""
		End If
		If regPatronal <> "" Then
			reto13.setAttribute("RegistroPatronal", Trim(regPatronal))
			cadRegPat = "|" & Trim(regPatronal)
		Else
			cadRegPat = ""
		End If
		' Only IP, IM and IF add EntidadSNCF; IM also adds MontoRecursoPropio equal to the rounded
		' perceptions.
		If Trim(numint) = "IP" Or Trim(numint) = "IM" Or Trim(numint) = "IF" Then
			reto11 = docCfdi.createElement("nomina12:EntidadSNCF")
			reto13.appendChild(reto11)
			reto11.setAttribute("OrigenRecurso", Trim(numint))
			If Trim(numint) = "IM" Then
				reto11.setAttribute("MontoRecursoPropio", Trim(CStr(Int(Val(percepSueldos) * 100 + 0.5) / 100)))
				cadMonto = "|" & Trim(CStr(Int(Val(percepSueldos) * 100 + 0.5) / 100))
			Else
				cadMonto = ""
			End If
			cadEntidad = "|" & Trim(numint) & Trim(cadMonto)
		Else
			cadEntidad = ""
		End If
		reto13 = docCfdi.createElement("nomina12:Receptor")
		nomina.appendChild(reto13)
		reto13.setAttribute("Curp", Trim(curpEmp))
		If Trim(nss) <> "" Then
			reto13.setAttribute("NumSeguridadSocial", Trim(nss))
		End If
		If Trim(nss) <> "" Then
			cadNss = "|" & Trim(nss)
		Else
			cadNss = ""
		End If
		cadCurp = "|" & Trim(curpEmp) & cadNss
		If Not Strings.Right(adq, 2) > "25" Then
			AAA = "20"
		Else
			AAA = "19"
		End If
		If fechaInicioRel <> "" Then
			reto13.setAttribute("FechaInicioRelLaboral", Trim(fechaInicioRel))
			cadFechaIni = "|" & Trim(fechaInicioRel)
		Else
			cadFechaIni = ""
		End If
		' Seniority is written as weeks in duration form: 52 weeks give "P52W". Str's leading
		' space is cut off first.
		If semanas >= 0 And regPatronal <> "" Then
			antiguedad = Strings.Right(Str(semanas), Len(Str(semanas)) - 1)
			antiguedad = "P" & antiguedad & "W"
		End If
		If antiguedad <> "" Then
			reto13.setAttribute("Antigüedad", Trim(antiguedad))
			cadAntig = "|" & Trim(antiguedad)
		Else
			cadAntig = ""
		End If
		If tipoper = "D" Then
			tipcontcod = "09"
		End If
		reto13.setAttribute("TipoContrato", Trim(tipcontcod))
		reto13.setAttribute("Sindicalizado", Trim(sindical))
		reto13.setAttribute("TipoJornada", Trim(tipojornadacod))
		If tipoper = "D" Then
			tipoRegimen = "13"
		End If
		reto13.setAttribute("TipoRegimen", Trim(tipoRegimen))
		reto13.setAttribute("NumEmpleado", Trim(Strings.Left(nuc, 4)))
		reto13.setAttribute("Departamento", Trim(despar))
		If Trim(puesto) <> "" Then
			reto13.setAttribute("Puesto", Trim(puesto))
			puesto = "|" & Trim(puesto)
		Else
			puesto = ""
		End If
		If riescod <> "" Then
			reto13.setAttribute("RiesgoPuesto", Trim(riescod))
			cadRiesgo = "|" & Trim(riescod)
		Else
			cadRiesgo = ""
		End If
		' The department's payment code maps to PeriodicidadPago: 0, 6 and 7 give 02; 1 and 4 give
		' 03; 2 and 5 give 04; 3 gives 05. An extraordinary payroll always gives 99, and "04 " is
		' trimmed when written.
		If cveubi = "0" Then cveubiN = "02"
		If cveubi = "6" Then cveubiN = "02"
		If cveubi = "7" Then cveubiN = "02"
		If cveubi = "1" Then cveubiN = "03"
		If cveubi = "4" Then cveubiN = "03"
		If cveubi = "2" Then cveubiN = "04 "
		If cveubi = "5" Then cveubiN = "04"
		If cveubi = "3" Then cveubiN = "05"
		If var113 = "E" Then cveubiN = "99"
		reto13.setAttribute("PeriodicidadPago", Trim(cveubiN))
		' cadReceptor follows the Receptor attribute order, with empty pieces for the optional
		' start date, seniority, job title and risk class.
		cadReceptor = cadFechaIni & cadAntig & "|" & Trim(tipcontcod) & "|" & Trim(sindical) & "|" & Trim(tipojornadacod) & "|" & Trim(tipoRegimen) & "|" & Trim(Strings.Left(nuc, 4)) & "|" & Trim(despar) & puesto & cadRiesgo & "|" & Trim(cveubiN)
		' proceso = 4 makes label 5000 return to CortaCuenta with largo set to the account's
		' length without trailing spaces.
		cadCorte = cuentaBanco
		proceso = 4
		GoTo 5000
CortaCuenta:
		cuentaBanco = Strings.Left(cadCorte, largo)
		cadCorte = banco
		proceso = 5
		GoTo 5000
CortaBanco:
		banco = Strings.Left(cadCorte, largo)
		' A numeric bank code is padded or cut to three characters: "12" becomes "120" and "002"
		' stays "002".
		If Val(banco) > 0 Then
			banco = Strings.Left(banco & "000", 3)
		End If
		If Val(cuentaBanco) > 0 Then
			' An 18-character account is written without Banco; any other non-zero account is
			' written with it.
			If Len(Trim(cuentaBanco)) <> 18 Then
				reto13.setAttribute("Banco", banco)
				cadBanco = "|" & Trim(banco)
			Else
				cadBanco = ""
			End If
			reto13.setAttribute("CuentaBancaria", cuentaBanco)
			cadCuenta = cadBanco & "|" & Trim(cuentaBanco)
		Else
			cadCuenta = ""
		End If
		' Regime 09 drops both salary bases, so neither SalarioBaseCotApor nor
		' SalarioDiarioIntegrado is written.
		If tipoRegimen = "09" Then
			incapac = ""
			excent = ""
		End If
		' excent (columns 305-312) is the base salary for contributions and incapac (columns
		' 297-304) the integrated daily salary; each is written only when non-zero.
		If Val(excent) <> 0 Then
			reto13.setAttribute("SalarioBaseCotApor", Trim(excent))
			cadSbc = "|" & Trim(excent)
		Else
			cadSbc = ""
		End If
		If Val(incapac) <> 0 Then
			reto13.setAttribute("SalarioDiarioIntegrado", Trim(incapac))
			cadSdi = "|" & Trim(incapac)
		Else
			cadSdi = ""
		End If
		reto13.setAttribute("ClaveEntFed", Trim(pais))
		cadSalarios = cadSbc & cadSdi & "|" & Trim(pais)
		' The Percepciones node and every perception below are written only when the rounded
		' TotalPercepciones compares as text greater than "0".
		If Not Trim(CStr(Int(Val(sadN) * 100 + 0.5) / 100)) > "0" Then
		Else
			reto13 = docCfdi.createElement("nomina12:Percepciones")
			nomina.appendChild(reto13)
			If Val(indem90) > 0 Or Val(indem20) > 0 Or Val(primaAntigSep) > 0 Then
				totalSeparacion = Val(indem90) + Val(indem20) + Val(primaAntigSep)
			Else
				totalSeparacion = 0
			End If
			' TotalSueldos is TotalPercepciones minus the separation amounts, which are reported
			' apart in TotalSeparacionIndemnizacion.
			If CDbl(Trim(CStr(Int((Val(sadN) - totalSeparacion) * 100 + 0.5) / 100))) > 0 Then
				reto13.setAttribute("TotalSueldos", Trim(CStr(Int((Val(sadN) - totalSeparacion) * 100 + 0.5) / 100)))
				cadTotSueldos = "|" & Trim(CStr(Int((Val(sadN) - totalSeparacion) * 100 + 0.5) / 100))
			Else
				cadTotSueldos = ""
			End If
			If Trim(CStr(totalSeparacion)) <> "0" Then
				reto13.setAttribute("TotalSeparacionIndemnizacion", Trim(CStr(totalSeparacion)))
				cadTotSep = "|" & Trim(CStr(totalSeparacion))
			Else
				cadTotSep = ""
			End If
			If Trim(CStr(0)) <> "0" Then
				reto13.setAttribute("TotalJubilacionPensionRetiro", Trim(CStr(0)))
				cadTotJub = "|" & Trim(CStr(0))
			Else
				cadTotJub = ""
			End If
			' TotalGravado is perceptions minus the exempt total: 5000.00 with 300000 hundredths
			' exempt gives 2000. TotalExento is the exempt total rounded to cents.
			reto13.setAttribute("TotalGravado", Trim(CStr(Int((Val(percepSueldos) - totalExento / 100) * 100 + 0.5) / 100)))
			reto13.setAttribute("TotalExento", Trim(CStr(Int(totalExento / 100 * 100 + 0.5) / 100)))
			If Not Strings.Right(adq, 2) > "25" Then
				AAA = "20"
			Else
				AAA = "19"
			End If
			fechaIngresoTxt = AAA & Strings.Right(adq, 2) & "-" & Mid(adq, 4, 2) & "-" & Strings.Left(adq, 2)
			' cadTotales keeps the Percepciones attribute order: sueldos, separation, retirement,
			' then gravado and exento.
			cadTotales = cadTotSueldos & cadTotSep & cadTotJub & "|" & Trim(CStr(Int((Val(percepSueldos) - totalExento / 100) * 100 + 0.5) / 100)) & "|" & Trim(CStr(Int(totalExento / 100 * 100 + 0.5) / 100))
			' Contract types below 5 report salary and seventh day as TipoPercepcion 001; types 5
			' and above, including the 09 forced for regimes 05-13, report them as 046.
			If Val(tipcontcod) >= 5 Then
			Else
				If Val(sueldoImp) > 0 Then
					mensaje(contPercep) = "Sueldo             " & sueldoImp
					contPercep = contPercep + 1
				Else
					cadSueldo = ""
					GoTo 1950
				End If
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "001")
				reto11.setAttribute("Clave", "001")
				reto11.setAttribute("Concepto", "Sueldo")
				reto11.setAttribute("ImporteGravado", Trim(CStr(Val(sueldoImp))))
				reto11.setAttribute("ImporteExento", "0")
				cadSueldo = "|001|001|Sueldo|" & Trim(CStr(Val(sueldoImp))) & "|0"
				GoTo 1950
			End If
			If Val(sueldoImp) > 0 Then
				mensaje(contPercep) = "Sueldo             " & sueldoImp
				contPercep = contPercep + 1
			Else
				cadSueldo = ""
				GoTo 1950
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "046")
			reto11.setAttribute("Clave", "001")
			reto11.setAttribute("Concepto", "Sueldo")
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(sueldoImp))))
			reto11.setAttribute("ImporteExento", "0")
			cadSueldo = "|046|001|Sueldo|" & Trim(CStr(Val(sueldoImp))) & "|0"
1950:
			If Val(tipcontcod) >= 5 Then
			Else
				If Val(v11) > 0 Then
					mensaje(contPercep) = "Septimo Dia        " & v11
					contPercep = contPercep + 1
				Else
					cadSeptimo = ""
					GoTo 1960
				End If
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "001")
				reto11.setAttribute("Clave", "002")
				reto11.setAttribute("Concepto", "Septimo Dia")
				reto11.setAttribute("ImporteGravado", Trim(CStr(Val(v11))))
				reto11.setAttribute("ImporteExento", "0")
				cadSeptimo = "|001|002|Septimo Dia|" & Trim(CStr(Val(v11))) & "|0"
				GoTo 1960
			End If
			If Val(v11) > 0 Then
				mensaje(contPercep) = "Septimo Dia        " & v11
				contPercep = contPercep + 1
			Else
				cadSeptimo = ""
				GoTo 1960
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "046")
			reto11.setAttribute("Clave", "002")
			reto11.setAttribute("Concepto", "Septimo Dia")
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(v11))))
			reto11.setAttribute("ImporteExento", "0")
			cadSeptimo = "|046|002|Septimo Dia|" & Trim(CStr(Val(v11))) & "|0"
1960:
			' Double hours, triple hours and the extra-hours amount each add a receipt line, but
			' they share one Percepcion 019; its taxable part is their total minus exentoHoras.
			If Val(dias7extn) > 0 Then
				mensaje(contPercep) = "Horas Extras Dobles" & dias7extn
				contPercep = contPercep + 1
			End If
			If Val(dias15extn) > 0 Then
				mensaje(contPercep) = "Horas Extras Triple" & dias15extn
				contPercep = contPercep + 1
			End If
			If Val(imss) > 0 Then
				mensaje(contPercep) = grab2 & imss
				contPercep = contPercep + 1
			End If
			If Val(dias7extn) <= 0 And Val(dias15extn) <= 0 And Val(imss) <= 0 Then
				cadHorasExt = ""
			Else
				importeTotal = Val(dias7extn) * 100 + Val(dias15extn) * 100 + Val(imss) * 100
				importeGravado = importeTotal - exentoHoras
				importeGravado = Int(importeGravado + 0.5)
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "019")
				reto11.setAttribute("Clave", "003")
				reto11.setAttribute("Concepto", "Horas Extras")
				reto11.setAttribute("ImporteGravado", Trim(CStr(importeGravado / 100)))
				reto11.setAttribute("ImporteExento", Trim(CStr(exentoHoras / 100)))
				cadHorasExt = "|019|003|Horas Extras|" & Trim(CStr(importeGravado / 100)) & "|" & Trim(CStr(exentoHoras / 100))
			End If
			' HorasExtra nodes hang under reto11, the perception created last. Hours are rounded
			' and raised to at least 1, so 0.4 hours are reported as 1.
			If (importeDobles + Val(imss) * 100) / 100 <= 0 And importeTriples <= 0 Then
				cadHorasDob = ""
				cadHorasTri = ""
			Else
				If (importeDobles + Val(imss) * 100) / 100 <= 0 Then
					cadHorasDob = ""
				Else
					horasExtra = docCfdi.createElement("nomina12:HorasExtra")
					reto11.appendChild(horasExtra)
					horasExtra.setAttribute("Dias", Trim(CStr(diasDobles + diaExtra)))
					horasDobTot = Int(CDbl(CStr(horasDob + horasExtra8)) + 0.5)
					If horasDobTot = 0 Then
						horasDobTot = 1
					End If
					horasExtra.setAttribute("TipoHoras", "01")
					horasExtra.setAttribute("HorasExtra", Trim(CStr(horasDobTot)))
					horasExtra.setAttribute("ImportePagado", Trim(CStr((importeDobles + Val(imss) * 100) / 100)))
					cadHorasDob = "|" & Trim(CStr(diasDobles + diaExtra)) & "|01|" & Trim(CStr(horasDobTot)) & "|" & Trim(CStr((importeDobles + Val(imss) * 100) / 100))
				End If
				If importeTriples / 100 <= 0 Then
					cadHorasTri = ""
				Else
					horasExtra = docCfdi.createElement("nomina12:HorasExtra")
					reto11.appendChild(horasExtra)
					horasExtra.setAttribute("Dias", Trim(CStr(diasTriples)))
					horasTriTot = Int(CDbl(CStr(horasTri)) + 0.5)
					If horasTriTot = 0 Then
						horasTriTot = 1
					End If
					horasExtra.setAttribute("TipoHoras", "02")
					horasExtra.setAttribute("HorasExtra", Trim(CStr(horasTriTot)))
					horasExtra.setAttribute("ImportePagado", Trim(CStr(importeTriples / 100)))
					cadHorasTri = "|" & Trim(CStr(diasTriples)) & "|02|" & Trim(CStr(horasTriTot)) & "|" & Trim(CStr(importeTriples / 100))
				End If
			End If
			' Clave 004 is type 049 and exempt when labelled PRE.AS with presup 2, type 049 but
			' taxable when labelled PRE.AS otherwise, and type 001 taxable for any other label.
			If Val(subsid) > 0 Then
				mensaje(contPercep) = grab1 & subsid
				contPercep = contPercep + 1
			Else
				cadPer004 = ""
				GoTo 1990
			End If
			If Strings.Left(perc11, 6) <> "PRE.AS" Then
			Else
				If presup = 2 Then
				Else
					GoTo 1972
				End If
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "049")
				reto11.setAttribute("Clave", "004")
				reto11.setAttribute("Concepto", Trim(grab1))
				reto11.setAttribute("ImporteGravado", "0")
				reto11.setAttribute("ImporteExento", Trim(CStr(Val(subsid))))
				cadPer004 = "|049|004|" & Trim(grab1) & "|0|" & Trim(CStr(Val(subsid)))
				GoTo 1990
1972:
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "049")
				reto11.setAttribute("Clave", "004")
				reto11.setAttribute("Concepto", Trim(grab1))
				reto11.setAttribute("ImporteGravado", Trim(CStr(Val(subsid))))
				reto11.setAttribute("ImporteExento", "0")
				cadPer004 = "|049|004|" & Trim(grab1) & "|" & Trim(CStr(Val(subsid))) & "|0"
				GoTo 1990
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "001")
			reto11.setAttribute("Clave", "004")
			reto11.setAttribute("Concepto", Trim(grab1))
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(subsid))))
			reto11.setAttribute("ImporteExento", "0")
			cadPer004 = "|001|004|" & Trim(grab1) & "|" & Trim(CStr(Val(subsid))) & "|0"
1990:
			If Val(sdi) > 0 Then
				mensaje(contPercep) = grab3 & sdi
				contPercep = contPercep + 1
			Else
				cadPer005 = ""
				GoTo 2000
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "001")
			reto11.setAttribute("Clave", "005")
			reto11.setAttribute("Concepto", Trim(grab3))
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(sdi))))
			reto11.setAttribute("ImporteExento", "0")
			cadPer005 = "|001|005|" & Trim(grab3) & "|" & Trim(CStr(Val(sdi))) & "|0"
2000:
			' Clave 006 follows the same pattern with the PRE.PU label and type 010.
			If Val(cv) > 0 Then
				mensaje(contPercep) = grab4 & cv
				contPercep = contPercep + 1
			Else
				cadPer006 = ""
				GoTo 2005
			End If
			If Strings.Left(perc14, 6) <> "PRE.PU" Then
			Else
				If presup = 2 Then
				Else
					GoTo 2002
				End If
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "010")
				reto11.setAttribute("Clave", "006")
				reto11.setAttribute("Concepto", Trim(grab4))
				reto11.setAttribute("ImporteGravado", "0")
				reto11.setAttribute("ImporteExento", Trim(CStr(Val(cv))))
				cadPer006 = "|010|006|" & Trim(grab4) & "|0|" & Trim(CStr(Val(cv)))
				GoTo 2005
2002:
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "010")
				reto11.setAttribute("Clave", "006")
				reto11.setAttribute("Concepto", Trim(grab4))
				reto11.setAttribute("ImporteGravado", Trim(CStr(Val(cv))))
				reto11.setAttribute("ImporteExento", "0")
				cadPer006 = "|010|006|" & Trim(grab4) & "|" & Trim(CStr(Val(cv))) & "|0"
				GoTo 2005
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "001")
			reto11.setAttribute("Clave", "006")
			reto11.setAttribute("Concepto", Trim(grab4))
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(cv))))
			reto11.setAttribute("ImporteExento", "0")
			cadPer006 = "|001|006|" & Trim(grab4) & "|" & Trim(CStr(Val(cv))) & "|0"
2005:
			' primaantig and sdi1 both come from columns 84-94, so the exempt part is the despensa
			' exemption worked out at label 1905.
			If Val(primaantig) > 0 Then
				mensaje(contPercep) = grab5 & primaantig
				contPercep = contPercep + 1
			Else
				cadPer007 = ""
				GoTo 2006
			End If
			importeTotal = Val(primaantig) * 100
			importeGravado = importeTotal - exentoDespensa
			importeGravado = Int(importeGravado + 0.5)
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "029")
			reto11.setAttribute("Clave", "007")
			reto11.setAttribute("Concepto", Trim(grab5))
			reto11.setAttribute("ImporteGravado", Trim(CStr(importeGravado / 100)))
			reto11.setAttribute("ImporteExento", Trim(CStr(exentoDespensa / 100)))
			cadPer007 = "|029|007|" & Trim(grab5) & "|" & Trim(CStr(importeGravado / 100)) & "|" & Trim(CStr(exentoDespensa / 100))
2006:
			If Val(incap) > 0 Then
				mensaje(contPercep) = grab6 & incap
				contPercep = contPercep + 1
			Else
				cadPer008 = ""
				GoTo 2010
			End If
			' A label starting with COMISION reports clave 008 as type 028; any other label
			' reports it as 001. Both are fully taxable.
			If Strings.Left(perc16, 8) = "COMISION" Then
			Else
				reto11 = docCfdi.createElement("nomina12:Percepcion")
				reto13.appendChild(reto11)
				reto11.setAttribute("TipoPercepcion", "001")
				reto11.setAttribute("Clave", "008")
				reto11.setAttribute("Concepto", Trim(grab6))
				reto11.setAttribute("ImporteGravado", Trim(CStr(Val(incap))))
				reto11.setAttribute("ImporteExento", "0")
				cadPer008 = "|001|008|" & Trim(grab6) & "|" & Trim(CStr(Val(incap))) & "|0"
				GoTo 2010
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "028")
			reto11.setAttribute("Clave", "008")
			reto11.setAttribute("Concepto", Trim(grab6))
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(incap))))
			reto11.setAttribute("ImporteExento", "0")
			cadPer008 = "|028|008|" & Trim(grab6) & "|" & Trim(CStr(Val(incap))) & "|0"
2010:
			' Each perception with an exempt limit writes amount minus exento as taxable and the
			' exento as exempt, both divided back from hundredths.
			If Val(isr) > 0 Then
				mensaje(contPercep) = "PTU                " & isr
				contPercep = contPercep + 1
			Else
				cadPtu = ""
				GoTo 2020
			End If
			importeTotal = Val(isr) * 100
			importeGravado = importeTotal - exentoPtu
			importeGravado = Int(importeGravado + 0.5)
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "003")
			reto11.setAttribute("Clave", "009")
			reto11.setAttribute("Concepto", "PTU")
			reto11.setAttribute("ImporteGravado", Trim(CStr(importeGravado / 100)))
			reto11.setAttribute("ImporteExento", Trim(CStr(exentoPtu / 100)))
			cadPtu = "|003|009|PTU|" & Trim(CStr(importeGravado / 100)) & "|" & Trim(CStr(exentoPtu / 100))
2020:
			If Val(Semana) > 0 Then
				mensaje(contPercep) = "Aguinaldo          " & Semana
				contPercep = contPercep + 1
			Else
				cadAguinaldo = ""
				GoTo 2021
			End If
			importeTotal = Val(Semana) * 100
			importeGravado = importeTotal - exentoAguinaldo
			importeGravado = Int(importeGravado + 0.5)
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "002")
			reto11.setAttribute("Clave", "010")
			reto11.setAttribute("Concepto", "Aguinaldo")
			reto11.setAttribute("ImporteGravado", Trim(CStr(importeGravado / 100)))
			reto11.setAttribute("ImporteExento", Trim(CStr(exentoAguinaldo / 100)))
			cadAguinaldo = "|002|010|Aguinaldo|" & Trim(CStr(importeGravado / 100)) & "|" & Trim(CStr(exentoAguinaldo / 100))
2021:
			' Vacations are impgrav minus the vacation seventh day (v10), which gets its own clave
			' 012.
			v8 = Val(impgrav) - Val(v10)
			sum = 11
			NUMEROS(numletras, v8, sum)
			importeVac = numletras
			If Val(importeVac) > 0 Then
				mensaje(contPercep) = "Vacaciones         " & importeVac
				contPercep = contPercep + 1
			Else
				cadVacaciones = ""
				GoTo 20301
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "001")
			reto11.setAttribute("Clave", "011")
			reto11.setAttribute("Concepto", "Vacaciones")
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(importeVac))))
			reto11.setAttribute("ImporteExento", "0")
			cadVacaciones = "|001|011|Vacaciones|" & Trim(CStr(Val(importeVac))) & "|0"
20301:
			If Val(v10) > 0 Then
				mensaje(contPercep) = "Septimo Dia Vac.   " & v10
				contPercep = contPercep + 1
			Else
				cadSeptVac = ""
				GoTo 2031
			End If
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "001")
			reto11.setAttribute("Clave", "012")
			reto11.setAttribute("Concepto", "Septimo Dia Vacaciones")
			reto11.setAttribute("ImporteGravado", Trim(CStr(Val(v10))))
			reto11.setAttribute("ImporteExento", "0")
			cadSeptVac = "|001|012|Septimo Dia Vacaciones|" & Trim(CStr(Val(v10))) & "|0"
2031:
			If Val(primadom) > 0 Then
				mensaje(contPercep) = "Prima Vacacional   " & primadom
				contPercep = contPercep + 1
			Else
				cadPrimaVac = ""
				GoTo 2040
			End If
			' Prima vacacional's exempt part is rounded to whole hundredths here, because the
			' exempt limit may carry fractions.
			importeTotal = Val(primadom) * 100
			importeGravado = importeTotal - exentoPrimaVac
			importeGravado = Int(importeGravado + 0.5)
			exentoPrimaVac = Int(exentoPrimaVac + 0.5)
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "021")
			reto11.setAttribute("Clave", "013")
			reto11.setAttribute("Concepto", "Prima Vacacional")
			reto11.setAttribute("ImporteGravado", Trim(CStr(importeGravado / 100)))
			reto11.setAttribute("ImporteExento", Trim(CStr(exentoPrimaVac / 100)))
			cadPrimaVac = "|021|013|Prima Vacacional|" & Trim(CStr(importeGravado / 100)) & "|" & Trim(CStr(exentoPrimaVac / 100))
2040:
			If Val(dias15) > 0 Then
				mensaje(contPercep) = "Prima Dominical    " & dias15
				contPercep = contPercep + 1
			Else
				cadPrimaDom = ""
				GoTo 2051
			End If
			importeTotal = Val(dias15) * 100
			importeGravado = importeTotal - exentoPrimaDom
			importeGravado = Int(importeGravado + 0.5)
			reto11 = docCfdi.createElement("nomina12:Percepcion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoPercepcion", "020")
			reto11.setAttribute("Clave", "014")
			reto11.setAttribute("Concepto", "Prima Dominical")
			reto11.setAttribute("ImporteGravado", Trim(CStr(importeGravado / 100)))
			reto11.setAttribute("ImporteExento", Trim(CStr(exentoPrimaDom / 100)))
			cadPrimaDom = "|020|014|Prima Dominical|" & Trim(CStr(importeGravado / 100)) & "|" & Trim(CStr(exentoPrimaDom / 100))
2051:
			If Val(sdi2) > 0 Then
				mensaje(contPercep) = "Subsidio P/ Empleo " & sdi2
				contPercep = contPercep + 1
			End If
			If Val(indem90) > 0 Then
				mensaje(contPercep) = "Indem 90 Dias      " & indem90
				contPercep = contPercep + 1
			End If
			If Val(indem20) > 0 Then
				mensaje(contPercep) = "Indem 20 Dias      " & indem20
				contPercep = contPercep + 1
			End If
			If Val(primaAntigSep) > 0 Then
				mensaje(contPercep) = "Prima Antiguedad   " & primaAntigSep
				contPercep = contPercep + 1
			End If
			' Separation split. The exempt part is shared in proportion to each amount, and the
			' prima takes the remainder. With 9000 and 1000 paid and 500000 exempt, the ratio is
			' 0.5: 4500 exempt for the indemnity, 500 for the prima.
			If Val(indem90) <= 0 And Val(indem20) <= 0 And Val(primaAntigSep) <= 0 Then
				cadIndem90 = ""
				cadIndem20 = ""
				cadPrimaAntig = ""
				cadSepExtra = ""
			Else
				importeTotal = Val(indem90) * 100 + Val(indem20) * 100 + Val(primaAntigSep) * 100
				importeGravado = importeTotal - exentoSeparacion
				importeGravado = Int(importeGravado + 0.5)
				proporcion = exentoSeparacion / importeTotal
				exIndem90 = Int(Val(indem90) * proporcion * 100 + 0.5) / 100
				exIndem20 = Int(Val(indem20) * proporcion * 100 + 0.5) / 100
				exPrimaAnt = Int(exentoSeparacion - (exIndem90 + exIndem20) * 100 + 0.5) / 100
				grIndem90 = Int((Val(indem90) - exIndem90) * 100 + 0.5) / 100
				grIndem20 = Int((Val(indem20) - exIndem20) * 100 + 0.5) / 100
				grPrimaAnt = Int((Val(primaAntigSep) - exPrimaAnt) * 100 + 0.5) / 100
				If Val(indem90) = 0 Then
					cadIndem90 = ""
				Else
					reto11 = docCfdi.createElement("nomina12:Percepcion")
					reto13.appendChild(reto11)
					reto11.setAttribute("TipoPercepcion", "025")
					reto11.setAttribute("Clave", "015")
					reto11.setAttribute("Concepto", "Indem 90 Dias")
					reto11.setAttribute("ImporteGravado", Trim(CStr(grIndem90)))
					reto11.setAttribute("ImporteExento", Trim(CStr(exIndem90)))
					cadIndem90 = "|025|015|Indem 90 Dias|" & Trim(CStr(grIndem90)) & "|" & Trim(CStr(exIndem90))
				End If
				If Val(indem20) = 0 Then
					cadIndem20 = ""
				Else
					reto11 = docCfdi.createElement("nomina12:Percepcion")
					reto13.appendChild(reto11)
					reto11.setAttribute("TipoPercepcion", "025")
					reto11.setAttribute("Clave", "015")
					reto11.setAttribute("Concepto", "Indem 20 Dias")
					reto11.setAttribute("ImporteGravado", Trim(CStr(grIndem20)))
					reto11.setAttribute("ImporteExento", Trim(CStr(exIndem20)))
					cadIndem20 = "|025|015|Indem 20 Dias|" & Trim(CStr(grIndem20)) & "|" & Trim(CStr(exIndem20))
				End If
				If Val(primaAntigSep) = 0 Then
					cadPrimaAntig = ""
				Else
					reto11 = docCfdi.createElement("nomina12:Percepcion")
					reto13.appendChild(reto11)
					reto11.setAttribute("TipoPercepcion", "022")
					reto11.setAttribute("Clave", "016")
					reto11.setAttribute("Concepto", "Prima Antiguedad")
					reto11.setAttribute("ImporteGravado", Trim(CStr(grPrimaAnt)))
					reto11.setAttribute("ImporteExento", Trim(CStr(exPrimaAnt)))
					cadPrimaAntig = "|022|016|Prima Antiguedad|" & Trim(CStr(grPrimaAnt)) & "|" & Trim(CStr(exPrimaAnt))
					cadSepExtra = ""
				End If
			End If
			cadSepVacia = ""
			If Val(indem90) = 0 And Val(indem20) = 0 And Val(primaAntigSep) = 0 Then
				cadSeparacion = ""
			Else
				reto11 = docCfdi.createElement("nomina12:SeparacionIndemnizacion")
				reto13.appendChild(reto11)
				If Val(indem90) > 0 Or Val(indem20) > 0 Or Val(primaAntigSep) > 0 Then
					totalSeparacion = Val(indem90) + Val(indem20) + Val(primaAntigSep)
				Else
					totalSeparacion = 0
				End If
				' The last ordinary monthly salary is the integrated daily salary × 30.4, so 250
				' gives 7600.
				v8 = Val(Str(CDbl(incapac))) * 30.4
				sum = 11
				NUMEROS(numletras, v8, sum)
				ultimoSueldo = numletras
				reto11.setAttribute("TotalPagado", Trim(CStr(totalSeparacion)))
				' Years of service below 1 are reported as 1.
				If aniosServicio <= 0 Then
					aniosServicio = 1
				End If
				reto11.setAttribute("NumAñosServicio", Trim(CStr(aniosServicio)))
				reto11.setAttribute("UltimoSueldoMensOrd", Trim(ultimoSueldo))
				' The accumulable income is the smaller of the last monthly salary and the taxable
				' separation amount; the non-accumulable part is the rest, truncated to cents.
				If Val(Str(CDbl(ultimoSueldo))) <= importeGravado / 100 Then
					ingresoAcum = ultimoSueldo
				Else
					ingresoAcum = Str(importeGravado / 100)
				End If
				reto11.setAttribute("IngresoAcumulable", Trim(CStr(Val(ingresoAcum))))
				ingresoNoAcum = Int((importeGravado / 100 - Val(ingresoAcum)) * 100) / 100
				reto11.setAttribute("IngresoNoAcumulable", Trim(CStr(ingresoNoAcum)))
				cadSeparacion = "|" & Trim(CStr(totalSeparacion)) & "|" & Trim(CStr(aniosServicio)) & "|" & Trim(ultimoSueldo) & "|" & Trim(CStr(Val(ingresoAcum))) & "|" & Trim(CStr(ingresoNoAcum))
			End If
		End If
		' The Deducciones node exists only when total deductions are positive; it carries the
		' other deductions and, when pasivo is not negative, the ISR withheld.
		If Val(descuentos) > 0 Then
			reto13 = docCfdi.createElement("nomina12:Deducciones")
			nomina.appendChild(reto13)
			If CDbl(Trim(CStr(Val(sad11)))) > 0 Then
				reto13.setAttribute("TotalOtrasDeducciones", Trim(CStr(Val(sad11))))
				cadOtrasDed = "|" & Trim(CStr(Val(sad11)))
			Else
				cadOtrasDed = ""
			End If
			If Strings.Left(pasivo, 1) = "-" Then
				impRetenidos = "0"
			Else
				impRetenidos = Trim(Strings.Right(pasivo, 11))
			End If
			If Trim(CStr(Val(impRetenidos))) > "0" Then
				reto13.setAttribute("TotalImpuestosRetenidos", Trim(CStr(Val(impRetenidos))))
				cadImpRet = "|" & Trim(CStr(Val(impRetenidos)))
			Else
				cadImpRet = ""
			End If
			cadDeducTot = cadOtrasDed & cadImpRet
		Else
			cadDeducTot = ""
		End If
		' ISR appears as deduction 002/001 only when pasivo is not negative and its amount is
		' positive.
		If Strings.Left(pasivo, 1) = "-" Then
			cadIsr = ""
		Else
			If Val(Strings.Right(pasivo, 11)) > 0 Then
				descuento1l(contDeduc) = "ISR                " & Strings.Right(pasivo, 11)
				contDeduc = contDeduc + 1
			Else
				cadIsr = ""
				GoTo 2150
			End If
			reto11 = docCfdi.createElement("nomina12:Deduccion")
			reto13.appendChild(reto11)
			reto11.setAttribute("TipoDeduccion", "002")
			reto11.setAttribute("Clave", "001")
			reto11.setAttribute("Concepto", "ISR")
			reto11.setAttribute("Importe", Trim(CStr(Val(Strings.Right(pasivo, 11)))))
			cadIsr = "|002|001|ISR|" & Trim(CStr(Val(Strings.Right(pasivo, 11))))
		End If
2150:
		' Each deduction from here follows one pattern: a positive amount adds a receipt line, a
		' Deduccion node with a fixed TipoDeduccion and Clave, and a chain piece in node order; a
		' zero amount empties the piece.
		If Val(honorarios) > 0 Then
			descuento1l(contDeduc) = "IMSS               " & honorarios
			contDeduc = contDeduc + 1
		Else
			cadImss = ""
			GoTo 2151
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "021")
		reto11.setAttribute("Clave", "002")
		reto11.setAttribute("Concepto", "IMSS")
		reto11.setAttribute("Importe", Trim(CStr(Val(honorarios))))
		cadImss = "|021|002|IMSS|" & Trim(CStr(Val(honorarios)))
2151:
		If Val(v3) > 0 Then
			descuento1l(contDeduc) = "RCV                " & v3
			contDeduc = contDeduc + 1
		Else
			cadRcv = ""
			GoTo 2153
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "003")
		reto11.setAttribute("Clave", "003")
		reto11.setAttribute("Concepto", "RCV")
		reto11.setAttribute("Importe", Trim(CStr(Val(v3))))
		cadRcv = "|003|003|RCV|" & Trim(CStr(Val(v3)))
2153:
		If Val(total84) > 0 Then
			descuento1l(contDeduc) = ext6 & v2
			contDeduc = contDeduc + 1
		Else
			cadIsrAnual = ""
			GoTo 2154
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "101")
		reto11.setAttribute("Clave", "004")
		reto11.setAttribute("Concepto", "ISR A PAGAR ANUAL")
		reto11.setAttribute("Importe", Trim(CStr(Val(total84))))
		cadIsrAnual = "|101|004|ISR A PAGAR ANUAL|" & Trim(CStr(Val(total84)))
2154:
		If Val(v2) > 0 Then
			descuento1l(contDeduc) = ext6 & v2
			contDeduc = contDeduc + 1
		Else
			cadDed004 = ""
			GoTo 2160
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "004")
		reto11.setAttribute("Clave", "004")
		reto11.setAttribute("Concepto", Trim(ext6))
		reto11.setAttribute("Importe", Trim(CStr(Val(v2))))
		cadDed004 = "|004|004|" & Trim(ext6) & "|" & Trim(CStr(Val(v2)))
2160:
		If Val(crec523) > 0 Then
			descuento1l(contDeduc) = "INFONAVIT          " & crec523
			contDeduc = contDeduc + 1
		Else
			cadInfonavit = ""
			GoTo 2170
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "009")
		reto11.setAttribute("Clave", "005")
		reto11.setAttribute("Concepto", "Credito INFONAVIT")
		reto11.setAttribute("Importe", Trim(CStr(Val(crec523))))
		cadInfonavit = "|009|005|Credito INFONAVIT|" & Trim(CStr(Val(crec523)))
2170:
		If Val(impcv1) > 0 Then
			descuento1l(contDeduc) = "FONACOT 1          " & impcv1
			contDeduc = contDeduc + 1
		Else
			cadFonacot = ""
			GoTo 2180
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "011")
		reto11.setAttribute("Clave", "006")
		reto11.setAttribute("Concepto", "Credito FONACOT 1")
		reto11.setAttribute("Importe", Trim(CStr(Val(impcv1))))
		cadFonacot = "|011|006|Credito FONACOT 1|" & Trim(CStr(Val(impcv1)))
2180:
		If Val(v12) > 0 Then
			descuento1l(contDeduc) = ext5 & v12
			contDeduc = contDeduc + 1
		Else
			cadDed007 = ""
			GoTo 2190
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "004")
		reto11.setAttribute("Clave", "007")
		reto11.setAttribute("Concepto", Trim(ext5))
		reto11.setAttribute("Importe", Trim(CStr(Val(v12))))
		cadDed007 = "|004|007|" & Trim(ext5) & "|" & Trim(CStr(Val(v12)))
2190:
		If Val(ausentismo) > 0 Then
			descuento1l(contDeduc) = ext1 & ausentismo
			contDeduc = contDeduc + 1
		Else
			cadDed008 = ""
			GoTo 2200
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "004")
		reto11.setAttribute("Clave", "008")
		reto11.setAttribute("Concepto", Trim(ext1))
		reto11.setAttribute("Importe", Trim(CStr(Val(ausentismo))))
		cadDed008 = "|004|008|" & Trim(ext1) & "|" & Trim(CStr(Val(ausentismo)))
2200:
		If Val(fonacot) > 0 Then
			descuento1l(contDeduc) = ext2 & fonacot
			contDeduc = contDeduc + 1
		Else
			cadDed009 = ""
			GoTo 22001
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "004")
		reto11.setAttribute("Clave", "009")
		reto11.setAttribute("Concepto", Trim(ext2))
		reto11.setAttribute("Importe", Trim(CStr(Val(fonacot))))
		cadDed009 = "|004|009|" & Trim(ext2) & "|" & Trim(CStr(Val(fonacot)))
22001:
		If Val(ajusteSub) > 0 Then
			descuento1l(contDeduc) = ext2 & fonacot
			contDeduc = contDeduc + 1
		Else
			cadAjusteSub = ""
			GoTo 2210
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "071")
		reto11.setAttribute("Clave", "015")
		reto11.setAttribute("Concepto", Trim("Ajuste Subsidio a Empleo"))
		reto11.setAttribute("Importe", Trim(CStr(Val(ajusteSub))))
		cadAjusteSub = "|071|015|" & Trim("Ajuste Subsidio a Empleo") & "|" & Trim(CStr(Val(ajusteSub)))
2210:
		If Val(v6) > 0 Then
			descuento1l(contDeduc) = ext3 & v6
			contDeduc = contDeduc + 1
		Else
			cadDed010 = ""
			GoTo 2211
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "004")
		reto11.setAttribute("Clave", "010")
		reto11.setAttribute("Concepto", Trim(ext3))
		reto11.setAttribute("Importe", Trim(CStr(Val(v6))))
		cadDed010 = "|004|010|" & Trim(ext3) & "|" & Trim(CStr(Val(v6)))
2211:
		' The pension and savings fund label for clave 011 comes from faltant, read from
		' FALTAS.TXT before the loop.
		If faltant = 0 Or faltant = 3 Then
			concepPension = "Pension Alimenticia"
			tipoDed = "007"
		Else
			concepPension = "Fondo de Ahorro    "
			tipoDed = "004"
		End If
		If Val(v1) > 0 Then
			descuento1l(contDeduc) = concepPension & v1
			contDeduc = contDeduc + 1
		Else
			cadDed011 = ""
			GoTo 2221
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", tipoDed)
		reto11.setAttribute("Clave", "011")
		reto11.setAttribute("Concepto", Trim(concepPension))
		reto11.setAttribute("Importe", Trim(CStr(Val(v1))))
		cadDed011 = "|" & tipoDed & "|011|" & Trim(concepPension) & "|" & Trim(CStr(Val(v1)))
2221:
		If fecnumF = 0 Or fecnumF = 3 Then
			concepPension2 = "Pension Alimenticia"
			tipoDed = "007"
		Else
			concepPension2 = "Fondo de Ahorro    "
			tipoDed = "004"
		End If
		If Val(ipss2) > 0 Then
			descuento1l(contDeduc) = concepPension2 & ipss2
			contDeduc = contDeduc + 1
		Else
			cadDed012 = ""
			GoTo 2230
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", tipoDed)
		reto11.setAttribute("Clave", "012")
		reto11.setAttribute("Concepto", Trim(concepPension2))
		reto11.setAttribute("Importe", Trim(CStr(Val(ipss2))))
		cadDed012 = "|" & tipoDed & "|012|" & Trim(concepPension2) & "|" & Trim(CStr(Val(ipss2)))
2230:
		If Val(v4) > 0 Then
			descuento1l(contDeduc) = ext4 & v4
			contDeduc = contDeduc + 1
		Else
			cadDed013 = ""
			GoTo 2240
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "004")
		reto11.setAttribute("Clave", "013")
		reto11.setAttribute("Concepto", Trim(ext4))
		reto11.setAttribute("Importe", Trim(CStr(Val(v4))))
		cadDed013 = "|004|013|" & Trim(ext4) & "|" & Trim(CStr(Val(v4)))
2240:
		If Val(v5) > 0 Then
			descuento1l(contDeduc) = ext7 & v5
			contDeduc = contDeduc + 1
		Else
			cadDed014 = ""
			GoTo 2241
		End If
		reto11 = docCfdi.createElement("nomina12:Deduccion")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoDeduccion", "004")
		reto11.setAttribute("Clave", "014")
		reto11.setAttribute("Concepto", Trim(ext7))
		reto11.setAttribute("Importe", Trim(CStr(Val(v5))))
		cadDed014 = "|004|014|" & Trim(ext7) & "|" & Trim(CStr(Val(v5)))
2241:
		' OtrosPagos is written under the same three conditions that produced TotalOtrosPagos, so
		' the total and its children stay consistent.
		If Strings.Left(pasivo, 1) = "-" Or Val(total81a) > 0 Or aplicaSubsidio = "S" Then
		Else
			cadIsrFavor = ""
			cadSubsidio = ""
			cadSubCausado = ""
			GoTo 2244
		End If
		reto13 = docCfdi.createElement("nomina12:OtrosPagos")
		nomina.appendChild(reto13)
		If Val(total81a) > 0 Then
		Else
			cadIsrFavor = ""
			GoTo 224122
		End If
		reto11 = docCfdi.createElement("nomina12:OtroPago")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoOtroPago", "005")
		reto11.setAttribute("Clave", "018")
		reto11.setAttribute("Concepto", "ISR a Favor")
		reto11.setAttribute("Importe", Trim(CStr(Val(total81a))))
		cadIsrFavor = "|005|018|ISR a Favor|" & Trim(CStr(Val(total81a)))
224122:
		' With aplicaSubsidio, the subsidy pays 0.00 and SubsidioCausado carries ipss; a zero ipss
		' is first turned into "0.00".
		If aplicaSubsidio = "S" Then
		Else
			cadSubsidio = ""
			cadSubCausado = ""
			GoTo 2241221
		End If
		reto11 = docCfdi.createElement("nomina12:OtroPago")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoOtroPago", "002")
		reto11.setAttribute("Clave", "017")
		reto11.setAttribute("Concepto", "Subsidio para el Empleo")
		reto11.setAttribute("Importe", "0.00")
		cadSubsidio = "|002|017|Subsidio para el Empleo|0.00"
		If Val(ipss) = 0 Then
			ipss = "0.00"
		End If
		If Val(ipss) >= 0 Then
			reto13 = docCfdi.createElement("nomina12:SubsidioAlEmpleo")
			reto11.appendChild(reto13)
			reto13.setAttribute("SubsidioCausado", Trim(CStr(Val(ipss))))
			cadSubCausado = "|" & Trim(CStr(Val(ipss)))
		Else
			cadSubCausado = ""
		End If
		GoTo 2244
2241221:
		' When subsidy is actually paid, the amount comes from pasivo, and SubsidioCausado is
		' added only if ipss is positive.
		If Strings.Left(pasivo, 1) = "-" Then
			subEmpleo = Strings.Right(pasivo, 11)
			isrRet = "      0.0"
		Else
			cadSubsidio = ""
			cadSubCausado = ""
			isrRet = Strings.Right(pasivo, 11)
			subEmpleo = "        .00"
			GoTo 2244
		End If
		reto11 = docCfdi.createElement("nomina12:OtroPago")
		reto13.appendChild(reto11)
		reto11.setAttribute("TipoOtroPago", "002")
		reto11.setAttribute("Clave", "017")
		reto11.setAttribute("Concepto", "Subsidio para el Empleo")
		reto11.setAttribute("Importe", Trim(CStr(Val(subEmpleo))))
		cadSubsidio = "|002|017|Subsidio para el Empleo|" & Trim(CStr(Val(subEmpleo)))
		If Val(ipss) > 0 Then
			reto13 = docCfdi.createElement("nomina12:SubsidioAlEmpleo")
			reto11.appendChild(reto13)
			reto13.setAttribute("SubsidioCausado", Trim(CStr(Val(ipss))))
			cadSubCausado = "|" & Trim(CStr(Val(ipss)))
		Else
			cadSubCausado = ""
		End If
2244:
		cadFin = "||"
		' The receipt lines and per-employee totals are cleared before the chain is assembled, so
		' the next movement starts with empty receipt lines, counters back at 1 and no exempt
		' amounts.
		For X2 = 1 To 24
			mensaje(X2) = ""
			descuento1l(X2) = ""
		Next
		contDeduc = 1
		contPercep = 1
		totalExento = 0
		exPrimaVac = 0
		exAguinaldo = 0
		exPtu = 0
		primaVacPrev = 0
		aguinaldoPrev = 0
		ptuPrev = 0
		totalnom = 0
		totalnom1 = 0
		totalnom2 = 0
		totalnom3 = 0
		totalnom4 = 0
		totalnom5 = 0
		totalnom2 = 0
		totalnom6 = 0
		totalnom7 = 0
		totalnom8 = 0
		totalnom9 = 0
		totalnom = 0
		totalnom4 = 0
		totalnom5 = 0
		totalnom10 = 0
		totalnom3 = 0
		totalnom11 = 0
		totalnom2 = 0
		totalnom12 = 0
		totalnom1 = 0
		totalnom14 = 0
		totalnom15 = 0
		totalnom13 = 0
		totalnom16 = 0
		' The chain joins the pieces in document order: Comprobante, Emisor and Receptor,
		' Concepto, Nomina, its Emisor and Receptor, Percepciones, Deducciones and OtrosPagos. It
		' opens with "||" from CADENAgrav and closes with "||" from cadFin; reordering pieces
		' changes what is signed.
		cadenaOriginal = CADENAgrav & cadVacia & cadenaexpedida & sumanom & cadenaconcepto & cadExtra1 & cadExtra2 & cadExtra3 & cadExtra4 & cadExtra5 &
			cadExtra6 & cadExtra7 & cadExtra8 & cadExtra9 & cadExtra10 & cadExtra11 & cadExtra12 & cadExtra13 & cadExtra14 & cadExtra15 &
			cadExtra16 & cadExtra17 & cadExtra18 & cadExtra19 & cfdiemis & cadCurpEmisor & cadRegPat & cadEntidad & cadCurp & cadReceptor &
			cadCuenta & cadSalarios & cadTotales & cadSueldo & cadSeptimo & cadHorasExt & cadHorasDob & cadHorasTri & cadPer004 & cadPer005 &
			cadPer006 & cadPer007 & cadLibre & cadPer008 & cadPtu & cadAguinaldo & cadVacaciones & cadSeptVac & cadPrimaVac & cadPrimaDom &
			cadIndem90 & cadIndem20 & cadPrimaAntig & cadSepExtra & cadSepVacia & cadSeparacion & cadDeducTot & cadIsr & cadImss & cadRcv &
			cadIsrAnual & cadDed004 & cadInfonavit & cadFonacot & cadDed007 & cadDed008 & cadDed009 & cadAjusteSub & cadDed010 & cadDed011 &
			cadDed012 & cadDed013 & cadDed014 & cadIsrFavor & cadSubsidio & cadSubCausado & cadFin
		' Every piece is emptied after use, so a section skipped for the next employee cannot pick
		' up text from this one.
		CADENAgrav = ""
		cadVacia = ""
		cadenaexpedida = ""
		sumanom = ""
		cadenaconcepto = ""
		cadExtra1 = ""
		cadExtra2 = ""
		cadExtra3 = ""
		cadExtra4 = ""
		cadExtra5 = ""
		cadExtra6 = ""
		cadExtra7 = ""
		cadExtra8 = ""
		cadExtra9 = ""
		cadExtra10 = ""
		cadExtra11 = ""
		cadExtra12 = ""
		cadExtra13 = ""
		cadExtra14 = ""
		cadExtra15 = ""
		cadExtra16 = ""
		cadExtra17 = ""
		cadExtra18 = ""
		cadExtra19 = ""
		cfdiemis = ""
		cadCurpEmisor = ""
		cadRegPat = ""
		cadEntidad = ""
		cadCurp = ""
		cadReceptor = ""
		cadCuenta = ""
		cadSalarios = ""
		cadTotales = ""
		cadSueldo = ""
		cadSeptimo = ""
		cadHorasExt = ""
		cadPer004 = ""
		cadPer005 = ""
		cadPer006 = ""
		cadPer007 = ""
		cadPer008 = ""
		cadPtu = ""
		cadAguinaldo = ""
		cadVacaciones = ""
		cadSeptVac = ""
		cadPrimaVac = ""
		cadPrimaDom = ""
		cadIndem90 = ""
		cadIndem20 = ""
		cadPrimaAntig = ""
		cadSepExtra = ""
		cadSepVacia = ""
		cadSeparacion = ""
		cadDeducTot = ""
		cadIsr = ""
		cadImss = ""
		cadRcv = ""
		cadDed004 = ""
		cadInfonavit = ""
		cadFonacot = ""
		cadDed007 = ""
		cadDed008 = ""
		cadDed009 = ""
		cadAjusteSub = ""
		cadDed010 = ""
		cadDed011 = ""
		cadDed012 = ""
		cadDed013 = ""
		cadDed014 = ""
		cadHorasDob = ""
		cadHorasTri = ""
		cadIsrFavor = ""
		cadSubsidio = ""
		cadSubCausado = ""
		cadFin = ""
		cadLibre = ""
		cadIsrAnual = ""
		' A "T" in column 499 marks a movement already stamped; it is listed and skipped without
		' signing or using a folio.
		If Mid(movim, 499, 1) = "T" Then
			List2.Items.Add("COMPROBANTE TIMBRADO EMPLEADO " & Mid(movim, 1, 4))
			GoTo 2490
		End If
		' If the master search ran to the end of the file, nuc still holds another employee's
		' record; such a movement is listed as missing from the master.
		If Strings.Left(nuc, 4) <> Strings.Left(movim, 4) Then
			List2.Items.Add("EMPLEADO " & Mid(movim, 1, 4) & " NO EXISTE EN EL MAESTRO")
			GoTo 2490
		End If
		' The chain is wrapped as the namespace of a dummy node so MSXML saves it in the
		' document's UTF-8 encoding; the brackets let it be found again in the saved file.
		docCadena = New MSXML2.DOMDocument
		piCadena = docCadena.createProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
		docCadena.insertBefore(piCadena, docCadena.documentElement)
		nodoCadena = docCadena.createNode(1, "chain1", "[" & cadenaOriginal & "]")
		docCadena.appendChild(nodoCadena)
		docCadena.save(CurDir() & "\cadena.txt")
		FileOpen(9, CurDir() & "\cadena.txt", OpenMode.Random, , , 1)
		posCaracter = 1
		dentro = 0
		fuera = 0
		' The file is read one 1-byte record at a time. The "[" turns collection on and is itself
		' kept, the "]" stops it before being added, and the leading "[" is cut right after.
		Do
			If posCaracter > LOF(9) / 1 + 1 Then
				FileClose(9)
				Exit Do
			End If
			FileGet(9, caract, CLng(posCaracter), True)
			If caract = "[" Then
				dentro = 1
			End If
			If caract = "]" Then
				fuera = 1
			End If
			If dentro = 1 And fuera = 0 Then
				cadLeida = cadLeida & caract
			End If
			posCaracter = posCaracter + 1
		Loop
		cadenaOriginal = Strings.Right(cadLeida, Len(cadLeida) - 1)
		cadLeida = ""
		' cadena.txt is deleted and rewritten one character per 1-byte record, so the file handed
		' to openssl holds only the chain, with no XML wrapper or line break.
		Kill(CurDir() & "\cadena.txt")
		longCadena = Len(cadenaOriginal)
		FileOpen(9, CurDir() & "\cadena.txt", OpenMode.Random, , , 1)
		For posChar = 1 To Len(cadenaOriginal)
			caract = Mid(cadenaOriginal, CInt(posChar), 1)
			FilePut(9, caract, CInt(posChar), True)
		Next
		FileClose(9)
		' openssl signs the SHA-256 digest of cadena.txt with the key in nocer.pem and writes the
		' binary signature to MD5F.TXT; the second command base64-encodes that file into
		' SELLO.TXT.
		comando = "openssl dgst -sha256 -sign " & CurDir() & "\nocer.pem -out " & CurDir() & "\MD5F.TXT " & CurDir() & "\cadena.txt"
		estiloVentana = 0
		resShell1 = Module4.ShellandWait(comando, estiloVentana)
		comando = "openssl enc -base64 -in " & CurDir() & "\MD5F.TXT -out " & CurDir() & "\SELLO.TXT"
		estiloVentana = 0
		resShell2 = Module4.ShellandWait(comando, estiloVentana)
		' openssl writes base64 in wrapped lines, and the reader at label 9000 drops CR and LF, so
		' the seal comes back as one line at LeeSello.
		archivoLeer = CurDir() & "\SELLO.TXT"
		saltaPrimero = 0
		proceso = 3
		GoTo 9000
LeeSello:
		Sello1 = Trim(dd2ep)
		comprobante.setAttribute("Sello", Sello1)
		docCfdi.save(CurDir() & "\cfdi.xml")
		' The signed XML is saved to cfdi.xml and read back as UTF-8 text; that text is what the
		' stamping routine receives.
		rsXml = My.Computer.FileSystem.ReadAllText(CurDir() & "\cfdi.xml", System.Text.Encoding.UTF8)
		' proveedor must be 1 to 4, otherwise timbradoRespuesta stays empty and the indexing below
		' raises into 11113. As used below, the slots are: 1 status, 2 message, 3 XML, 4 error
		' flag, 5 detail, 6 text for Label22.
		If proveedor = "2" Then
			timbradoRespuesta = timfink1(Trim(certificado), Trim(llave), CStr(rsXml), True)
		End If
		If proveedor = "3" Then
			timbradoRespuesta = timdiv1(Trim(certificado), Trim(llave), CStr(rsXml), True)
		End If
		If proveedor = "1" Then
			timbradoRespuesta = timbrar1(Trim(certificado), Trim(llave), CStr(rsXml), True)
		End If
		If proveedor = "4" Then
			timbradoRespuesta = timface1(Trim(certificado), Trim(llave), CStr(rsXml), True)
		End If
		timbradoMensaje1 = timbradoRespuesta(1)
		timbradoMensaje2 = timbradoRespuesta(2)
		xmlTimbrado = timbradoRespuesta(3)
		' Replies from routines 4 and 2 are parsed first, and their own success markers are turned
		' into "200" so the single test below works for every routine.
		If proveedor = "4" Then
			respuesta = ""
			respuesta1 = ""
			desespuesta0 = ""
			desespuesta1 = ""
			procesarRespuesta1(xmlTimbrado, respuesta, respuesta1, desespuesta1, desespuesta0)
			If respuesta = "True" Then
				timbradoMensaje1 = "200"
			Else
				timbradoMensaje1 = respuesta1
			End If
			xmlTimbrado = desespuesta1
		Else
		End If
		If proveedor = "2" Then
			respuesta = ""
			respuesta1 = ""
			desespuesta0 = ""
			desespuesta1 = ""
			procesarRespuesta(xmlTimbrado, respuesta, respuesta1, desespuesta1, desespuesta0)
			If respuesta = "Comprobante timbrado satisfactoriamente" Then
				timbradoMensaje1 = "200"
			Else
				timbradoMensaje1 = respuesta1
			End If
			xmlTimbrado = desespuesta1
		Else
		End If
		' A stamp counts only when the status is "200" and slot 4 is zero; anything else goes to
		' label 24893 and is logged.
		If timbradoMensaje1 = "200" And Val(timbradoRespuesta(4)) = 0 Then
			List2.Items.Add("Comprobante timbrado Empleado no. " & Mid(movim, 1, 4))
			Label22.Text = timbradoRespuesta(6)
			timbrados = timbrados + 1
		Else
			GoTo 24893
		End If
		' In test mode a success is counted, but nothing is saved, the folio does not move and the
		' movements are not marked.
		If pruebaTimbrado Then GoTo 2490
		' Routines 2 and 3 return the complete stamped XML, which is saved as it is. For the
		' others, the stamp node's attributes are copied into docCfdi, which is then saved.
		If proveedor = "2" Or proveedor = "3" Then
			docTimbre = New MSXML2.DOMDocument
			docTimbre.loadXML(xmlTimbrado)
			mironixo = La400.Text & "RECCFD" & pa62 & "\" & RTrim(Strings.Left(nuc, 4)) & "_" & Text3.Text & Text4.Text & "_" & Trim(Str(folioin)) & ".xml"
			docTimbre.save(mironixo)
		Else
			docTimbre = New MSXML2.DOMDocument
			docTimbre.loadXML(xmlTimbrado)
			' reto still points at cfdi:Complemento here, so the stamp node is added beside the
			' Nomina complement; the nomina variable is reused to hold it.
			nomina = docCfdi.createNode(1, "tfd:TimbreFiscalDigital", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@xmlns:tfd").text)
			reto.appendChild(nomina)
			nomina.setAttribute("UUID", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@UUID").text)
			nomina.setAttribute("FechaTimbrado", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@FechaTimbrado").text)
			nomina.setAttribute("RfcProvCertif", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@RfcProvCertif").text)
			nomina.setAttribute("SelloCFD", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@SelloCFD").text)
			nomina.setAttribute("NoCertificadoSAT", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@NoCertificadoSAT").text)
			nomina.setAttribute("SelloSAT", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@SelloSAT").text)
			nomina.setAttribute("xmlns:xsi", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@xmlns:xsi").text)
			nomina.setAttribute("xsi:schemaLocation", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@xsi:schemaLocation").text)
			nomina.setAttribute("Version", docTimbre.selectSingleNode("tfd:TimbreFiscalDigital/@Version").text)
			mironixo = La400.Text & "RECCFD" & pa62 & "\" & RTrim(Strings.Left(nuc, 4)) & "_" & Text3.Text & Text4.Text & "_" & Trim(Str(folioin)) & ".xml"
			docCfdi.save(La400.Text & "RECCFD" & pa62 & "\" & RTrim(Strings.Left(nuc, 4)) & "_" & Text3.Text & Text4.Text & "_" & Trim(Str(folioin)) & ".xml")
		End If
		' Folio advances only here, after a successful stamp; the next one is kept in NUCFD and the employee's MOVNOM records are marked stamped.
		folioin = folioin + 1
		' The next folio is padded to the 10-character record, so 124 is stored as "124" followed
		' by seven spaces.
		FilePut(12, Strings.Left(Trim(Str(folioin)) & Space(10), 10), 1, True)
		Dim marca As String = Space(600)
		' Every MOVNOM record with this employee's key gets "T" in column 499, not only those of
		' the chosen period, so later runs skip all of them.
		For regMarca As Integer = 1 To CInt(LOF(1) / 600)
			FileGet(1, marca, regMarca, True)
			If Strings.Left(marca, 4) = Strings.Left(nuc, 4) Then Mid(marca, 499, 1) = "T" : FilePut(1, marca, regMarca, True)
		Next
		' The PDF is produced from the saved XML path. The e-mail is sent only when the sender
		' address does not start with "no enviar" and the employee has an e-mail address.
		PDF(mironixo)
		If Strings.Left(correot, 9) = "no enviar" Then
			GoTo 2490
		End If
		If debit <> "" Then
			correo(mironixo, debit, correot, pshop)
		End If
		GoTo 2490
24893:
		' The error text written to ERROR.TXT depends on the routine: routines 2 and 4 use the
		' parsed detail, 3 uses slot 2 and 1 uses slot 5.
		List2.Items.Add("Error comprobante: " & timbradoMensaje1 & " Empleado no. " & Mid(movim, 1, 4))
		contdefec = contdefec + 1
		If proveedor = "2" Or proveedor = "4" Then
			PrintLine(10, desespuesta0 & " Empleado no. " & Mid(movim, 1, 4))
		Else
			If proveedor = "3" Then
				PrintLine(10, timbradoMensaje2 & " Empleado no. " & Mid(nuc, 1, 4))
			End If
			If proveedor = "1" Then
				PrintLine(10, timbradoRespuesta(5) & " Empleado no. " & Mid(nuc, 1, 4))
			End If
		End If
2490:
		' Per-employee totals are cleared again, because labels 1109 and 2479 reach here without
		' passing the earlier reset.
		totalExento = 0
		exPrimaVac = 0
		exAguinaldo = 0
		exPtu = 0
		primaVacPrev = 0
		aguinaldoPrev = 0
		ptuPrev = 0
		totalnom = 0
		totalnom1 = 0
		totalnom2 = 0
		totalnom3 = 0
		totalnom4 = 0
		totalnom5 = 0
		totalnom2 = 0
		totalnom6 = 0
		totalnom7 = 0
		totalnom8 = 0
		totalnom9 = 0
		totalnom = 0
		totalnom4 = 0
		totalnom5 = 0
		totalnom10 = 0
		totalnom3 = 0
		totalnom11 = 0
		totalnom2 = 0
		totalnom12 = 0
		totalnom1 = 0
		totalnom14 = 0
		totalnom15 = 0
		totalnom13 = 0
		totalnom16 = 0
		FileClose(7)
		FileClose(9)
		' Control goes back through label 890, which records the employee and reads the next
		' movement.
		GoTo 890
3000:
		' entrada1 stays 0 when no movement passed the filter, which is reported as a department
		' with no captured data.
		If entrada1 = 0 Then
			GoTo 5490
		End If
		GoTo 6000
4670:
		' Seniority from the master hire date (columns 73-78, ddmmyy) to the pay end date. Both
		' years get a century by the 25 rule, giving ddmmyyyy.
		fechaAltaEmp = Mid(nuc, 73, 6)
		valorAnt = Val(Mid(nuc, 49, 12))
		antigAjust = Int(valorAnt * 7 / 6 + 0.5)
		If Not Strings.Right(fechaAltaEmp, 2) > "25" Then
			AAA = "20"
		Else
			AAA = "19"
		End If
		fechaAltaEmp = Strings.Left(fechaAltaEmp, 4) & AAA & Strings.Right(fechaAltaEmp, 2)
		If Not Strings.Right(fechaCorte, 2) > "25" Then
			AAA = "20"
		Else
			AAA = "19"
		End If
		fechaCorte = Strings.Left(fechaCorte, 4) & AAA & Strings.Right(fechaCorte, 2)
		anioAlta = Val(Strings.Right(fechaAltaEmp, 4))
		anioCorte = Val(Strings.Right(fechaCorte, 4))
		' aniosCompletos counts the calendar years strictly between the two dates; if the dates
		' share a year it is -1, and the day counts are skipped straight to label 4810.
		aniosCompletos = anioCorte - anioAlta - 1
		If aniosCompletos >= 0 Then
		Else
			GoTo 4810
		End If
		mesCalc = Val(Mid(fechaAltaEmp, 3, 2))
		DIAMES1(mesCalc, diasMesAcum, mesQ)
		diaAnio1 = diasMesAcum - (mesQ - Val(Strings.Left(fechaAltaEmp, 2)))
		mesCalc = 12
		DIAMES1(mesCalc, diasMesAcum, mesQ)
		diaAnio2 = diasMesAcum - (mesQ - 31)
		diasPrimerAnio = diaAnio2 - diaAnio1 + 1
		mesCalc = 1
		DIAMES1(mesCalc, diasMesAcum, mesQ)
		diaAnio1 = diasMesAcum - (mesQ - 1)
		mesCalc = Val(Mid(fechaCorte, 3, 2))
		DIAMES1(mesCalc, diasMesAcum, mesQ)
		diaAnio2 = diasMesAcum - (mesQ - Val(Strings.Left(fechaCorte, 2)))
		diasUltimoAnio = diaAnio2 - diaAnio1 + 1
		diasTotales = Int(aniosCompletos * 365) + diasPrimerAnio + diasUltimoAnio
4810:
		' The mmdd comparison tells whether the anniversary has passed. With hire and pay end in
		' 2024 and March before May, it has, so diasTotales is (-1 + 1) × 365 = 0 and label 4850
		' adds the span within the year.
		If Mid(fechaAltaEmp, 3, 2) & Mid(fechaAltaEmp, 1, 2) > Mid(fechaCorte, 3, 2) & Mid(fechaCorte, 1, 2) Then
			diasTotales = Int(aniosCompletos * 365) + diasPrimerAnio + diasUltimoAnio
		Else
			diasTotales = (aniosCompletos + 1) * 365
			GoTo 4850
		End If
		' aniosAntig is read after Vacaciones is given the fractional years, then reduced by 1
		' whenever there are any days.
		diasAntig = diasTotales
		aniosFrac = diasAntig / 365
		Vacaciones(aniosFrac, aniosAntig, diasVacac)
		perc12 = CStr(diasPrimerAnio + diasUltimoAnio)
		If diasAntig > 0 Then
			aniosAntig = aniosAntig - 1
		End If
		' Beyond a year, diasAntig is replaced by the partial-year day count kept in perc12, which
		' label 27502 compares with 182.
		If diasAntig > 365 Then
			diasAntig = CDbl(perc12)
		End If
		GoTo 4891
4850:
		mesCalc = Val(Mid(fechaAltaEmp, 3, 2))
		DIAMES1(mesCalc, diasMesAcum, mesQ)
		diaAnio1 = diasMesAcum - (mesQ - Val(Strings.Left(fechaAltaEmp, 2)))
		mesCalc = Val(Mid(fechaCorte, 3, 2))
		DIAMES1(mesCalc, diasMesAcum, mesQ)
		diaAnio2 = diasMesAcum - (mesQ - Val(Strings.Left(fechaCorte, 2)))
		diasAntig = diasTotales + (diaAnio2 - diaAnio1 + 1)
		diasTotales2 = diasAntig
		aniosFrac = diasAntig / 365
		Vacaciones(aniosFrac, aniosAntig, diasVacac)
		perc12 = CStr(diaAnio2 - diaAnio1 + 1)
		If diasAntig > 0 Then
			aniosAntig = aniosAntig - 1
		End If
		If diasAntig > 365 Then
			diasAntig = CDbl(perc12)
		End If
4891:
		GoTo 27502
5490:
		' The missing department is reported, the form's load routine runs again, and control goes
		' to label 6000 for the summary.
		MsgBox("El Departamento " & periodo & " no se ha capturado")
		FileClose()
		duro18_LOAD1(Me, New EventArgs())
		GoTo 6000
6700:
		' Binary search of the NOMxx history for claveEmp, starting at the last record. The step
		' halves each round, and the search gives up once the fractional step falls below 0.01.
		posNom = LOF(6) / 600
		posFrac = LOF(6) / 600
		posEntero = Int(posFrac)
		fraccion = posFrac - posEntero + 1
		salto = posNom
		saltoFrac = posFrac
		If LOF(6) / 600 = 0 Then
		Else
6720:
			If posNom < 1 Then
				posNom = 1
			End If
			If posNom > LOF(6) / 600 Then
				posNom = LOF(6) / 600
			End If
			FileGet(6, nuemes, CLng(posNom), True)
			' If the step gets too small before a record with the employee's key is reached, the
			' history is not added up and control goes to label 6795.
			If saltoFrac < 0.01 Then
				GoTo 6795
			End If
			salto = salto / 2
			saltoFrac = saltoFrac / 2
			claveNom = Mid(nuemes, 1, 4)
			If claveNom = claveEmp Then
				GoTo 6785
			End If
			' Keys are compared as 4-character text, so the history file must be sorted by that
			' text.
			If claveNom > claveEmp Then
				posNom = posNom - salto
				posFrac = posFrac - saltoFrac
				posNom = Int(posFrac)
				posEntero = Int(posFrac)
				fraccion = posFrac - posEntero + 1
			Else
				If Not claveNom < claveEmp Then
					GoTo 6785
				End If
				posNom = posNom + salto
				posFrac = posFrac + saltoFrac
				posNom = Int(posFrac)
				posEntero = Int(posFrac)
				fraccion = posFrac - posEntero + 1
			End If
			GoTo 6720
6785:
			' From the record found, the search moves back until it reaches a smaller key or
			' record 1, so the forward scan starts at the employee's first record.
			If posNom <= 0 Then
				posNom = 1
				GoTo 6786
			End If
			If posNom > LOF(6) / 600 Then
				GoTo 6795
			End If
			FileGet(6, nuemes, CLng(posNom), True)
			registroNom = nuemes
			claveNom = Mid(registroNom, 1, 4)
			If claveNom < claveEmp Then
				GoTo 6786
			End If
			posNom = posNom - 1
			GoTo 6785
6786:
			' The forward scan adds up every record with the employee's key and stops at the first
			' larger key or at the end of the file.
			If posNom > LOF(6) / 600 Then
				GoTo 6795
			End If
			FileGet(6, nuemes, CLng(posNom), True)
			registroNom = nuemes
			claveNom = Mid(registroNom, 1, 4)
			If claveNom > claveEmp Then
				GoTo 6795
			End If
			If claveNom = claveEmp Then
			Else
				GoTo 6794
			End If
			If Val(altapat1) > 1 Then
				fechaAlta = altapat1
			End If
			fechaMov = Mid(registroNom, 12, 6)
			' ddmmyy dates become yyyymmdd so they compare correctly as text: "150324" gives
			' "20240315", while a year above "25" gives 19yy.
			fechaMovInv = Mid(fechaMov, 5, 2) & Mid(fechaMov, 3, 2) & Mid(fechaMov, 1, 2)
			If Mid(fechaMovInv, 1, 2) >= "00" And Mid(fechaMovInv, 1, 2) <= "25" Then
				AAA = "20"
			Else
				AAA = "19"
			End If
			fechaMovInv = AAA & fechaMovInv
			fechaAltaInv = Mid(fechaAlta, 5, 2) & Mid(fechaAlta, 3, 2) & Mid(fechaAlta, 1, 2)
			If Mid(fechaAltaInv, 1, 2) >= "00" And Mid(fechaAltaInv, 1, 2) <= "25" Then
				siglo2 = "20"
			Else
				siglo2 = "19"
			End If
			fechaAltaInv = siglo2 & fechaAltaInv
			fechaIdInv = Mid(fechaId, 5, 2) & Mid(fechaId, 3, 2) & Mid(fechaId, 1, 2)
			If Mid(fechaIdInv, 1, 2) >= "00" And Mid(fechaIdInv, 1, 2) <= "25" Then
				siglo3 = "20"
			Else
				siglo3 = "19"
			End If
			fechaIdInv = siglo3 & fechaIdInv
			' With dias360 at 5, the first branch is skipped, and only earlier prima vacacional,
			' aguinaldo and PTU dated within the year up to the pay end are added up.
			If dias360 = 5 Then
			Else
				If fechaMovInv >= fechaAltaInv And fechaMovInv <= fechaIdInv Then
					acumV1 = acumV1 + Val(Mid(registroNom, 417, 8))
					acumIpss = acumIpss + Val(Mid(registroNom, 337, 8))
					GoTo 6794
				End If
			End If
			If fechaMovInv >= fechaAltaInv And fechaMovInv <= fechaIdInv Then
				primaVacPrev = primaVacPrev + Val(Mid(registroNom, 96, 11)) * 100
				aguinaldoPrev = aguinaldoPrev + Val(Mid(registroNom, 60, 11)) * 100
				ptuPrev = ptuPrev + Val(Mid(registroNom, 258, 11)) * 100
			End If
6794:
			posNom = posNom + 1
			GoTo 6786
		End If
6795:
		' dias360 = 5 always returns to label 581; otherwise control falls into the vacation
		' day-number code.
		If dias360 = 5 Then
			GoTo 581
		End If
25000:
		' Label 25000 turns the pay start date dd/mm/yy into a day number, always reading the year
		' as 20yy, and then continues at label 241251.
		diaF = Val(Mid(fechaIniPago, 1, 2))
		mesF = Val(Mid(fechaIniPago, 4, 2))
		anioF = 2000 + Val(Strings.Right(fechaIniPago, 2))
		' Every year divisible by 4 is treated as a leap year.
		If anioF / 4 > Int(anioF / 4) Then
			bisiesto = 0
		Else
			bisiesto = 1
		End If
		anioF = anioF - 1
		mesF = mesF - 1
		' After mesF is lowered by one, the table gives the days in the months before the date's
		' month, e.g. 59 for March, plus one in a leap year.
		If mesF = 1 Then
			diasAcum = 31
		End If
		If mesF = 2 Then
			diasAcum = 59
		End If
		If mesF = 3 Then
			diasAcum = 90
		End If
		If mesF = 4 Then
			diasAcum = 120
		End If
		If mesF = 5 Then
			diasAcum = 151
		End If
		If mesF = 6 Then
			diasAcum = 181
		End If
		If mesF = 7 Then
			diasAcum = 212
		End If
		If mesF = 8 Then
			diasAcum = 243
		End If
		If mesF = 9 Then
			diasAcum = 273
		End If
		If mesF = 10 Then
			diasAcum = 304
		End If
		If mesF = 11 Then
			diasAcum = 334
		End If
		If mesF = 12 Then
			diasAcum = 365
		End If
		If mesF = 0 Then
			diasAcum = 0
		End If
		If bisiesto = 1 And mesF > 1 Then
			diasAcum = diasAcum + 1
		End If
		' diaDelAnio is the day within the year: 15/03/24 gives 59 + 1 + 15 = 75.
		diaDelAnio = diasAcum + diaF
		aniosBis = anioF / 4
		aniosNorm = anioF - aniosBis
		' Whole years before the date are counted as quarter leap years. For 15/03/24: 505.75 ×
		' 366 + 1517.25 × 365 - 1 + 75 = 738974.75, which gives 738974.
		numfecha = aniosBis * 366 + aniosNorm * 365 - 1
		numfecha = Int(numfecha + diaDelAnio)
		GoTo 241251
35000:
		' Label 35000 does the same with the 25 century rule and returns according to
		' retornoFecha: 1 to label 1001, 2 to label 1005.
		diasAcum = 0
		If Strings.Right(fechaCalc, 2) >= "00" And Strings.Right(fechaCalc, 2) <= "25" Then
			AAA = "20"
		Else
			AAA = "19"
		End If
		diaF = Val(Mid(fechaCalc, 1, 2))
		mesF = Val(Mid(fechaCalc, 4, 2))
		anioF = Val(AAA & Strings.Right(fechaCalc, 2))
		If anioF / 4 > Int(anioF / 4) Then
			bisiesto = 0
		Else
			bisiesto = 1
		End If
		anioF = anioF - 1
		mesF = mesF - 1
		If mesF = 1 Then
			diasAcum = 31
		End If
		If mesF = 2 Then
			diasAcum = 59
		End If
		If mesF = 3 Then
			diasAcum = 90
		End If
		If mesF = 4 Then
			diasAcum = 120
		End If
		If mesF = 5 Then
			diasAcum = 151
		End If
		If mesF = 6 Then
			diasAcum = 181
		End If
		If mesF = 7 Then
			diasAcum = 212
		End If
		If mesF = 8 Then
			diasAcum = 243
		End If
		If mesF = 9 Then
			diasAcum = 273
		End If
		If mesF = 10 Then
			diasAcum = 304
		End If
		If mesF = 11 Then
			diasAcum = 334
		End If
		If mesF = 12 Then
			diasAcum = 365
		End If
		If mesF = 0 Then
			diasAcum = 0
		End If
		If bisiesto = 1 And mesF > 1 Then
			diasAcum = diasAcum + 1
		End If
		diaDelAnio = diasAcum + diaF
		aniosBis = anioF / 4
		aniosNorm = anioF - aniosBis
		numfecha = aniosBis * 366 + aniosNorm * 365 - 1
		numfecha = Int(numfecha + diaDelAnio)
		If retornoFecha = 1 Then
			GoTo 1001
		End If
		If retornoFecha = 2 Then
			GoTo 1005
		End If
21000:
		' The weekday is the day number mod 7, with 0 as Sunday: 738974 - 7 × 105567 = 5, which
		' the code names VIERNES. Each Sunday increases domingos.
		For X2 = 1 To numDias
			registroNom = CStr(Int(diaIni / 7))
			semanasX7 = CDbl(registroNom) * 7
			diaSemanaNum = Int(CDbl(diaIni - semanasX7))
			If diaSemanaNum = 0 Then
				nombreDia = "DOMINGO"
				diaFlag = 8
				domingos = domingos + 1
			End If
			If diaSemanaNum = 1 Then
				nombreDia = "LUNES"
				diaFlag = 18
			End If
			If diaSemanaNum = 2 Then
				nombreDia = "MARTES"
				diaFlag = 28
			End If
			If diaSemanaNum = 3 Then
				nombreDia = "MIERCOLES"
				diaFlag = 38
			End If
			If diaSemanaNum = 4 Then
				nombreDia = "JUEVES"
				diaFlag = 48
			End If
			If diaSemanaNum = 5 Then
				nombreDia = "VIERNES"
				diaFlag = 58
			End If
			If diaSemanaNum = 6 Then
				nombreDia = "SABADO "
			End If
			diaIni = diaIni + 1
		Next
		' retornoDias = 1 returns to label 19051 and 2 to label 19052.
		retornoFin = 0
		If retornoDias = 1 Then
			GoTo 19051
		End If
		If retornoDias = 2 Then
			GoTo 19052
		End If
5000:
		' largo becomes the position of the last non-space character: "0123456789      " gives 10.
		' An all-blank value ends the loop at 0, so Left returns an empty string.
		For posCuenta = Len(cadCorte) To 1 Step -1
			If Mid(cadCorte, posCuenta, 1) = " " Then
			Else
				Exit For
			End If
		Next
		largo = posCuenta
		If proceso = 4 Then
			GoTo CortaCuenta
		End If
		If proceso = 5 Then
			GoTo CortaBanco
		End If
9000:
		' The whole file is read as UTF-8, and every CR and LF after the first character is
		' dropped, so multi-line text comes back as one line in dd2ep.
		posCaracter = 1
		saltaPrimero = 0
		dd2ep = ""
		textoLeido = My.Computer.FileSystem.ReadAllText(archivoLeer, System.Text.Encoding.UTF8)
		For X2 = 1 To Len(textoLeido)
			If saltaPrimero = 0 Then
				saltaPrimero = 1
			Else
				If Mid(textoLeido, X2, 1) = vbLf Then
					GoTo 9020
				End If
				If Mid(textoLeido, X2, 1) = vbCr Then
					GoTo 9020
				End If
			End If
			dd2ep = dd2ep & Mid(textoLeido, X2, 1)
9020:
		Next
		' proceso picks the return point: 1 LeeSerie, 2 LeeNumSerie, 3 LeeSello.
		If proceso = 1 Then
			GoTo LeeSerie
		End If
		If proceso = 2 Then
			GoTo LeeNumSerie
		End If
		If proceso = 3 Then
			GoTo LeeSello
		End If
6000:
		' The run ends with the stamped and not-stamped counts in List2.
		FileClose()
		List2.Items.Add("Timbrados    = " & Str(timbrados))
		List2.Items.Add("No timbrados = " & Str(contdefec))
		' Failures write 14 into RECORD1.TXT before duro63 is shown.
		If contdefec > 0 Then
			FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, 14)
			FileClose(1)
			duro63.ShowDialog()
			duro63.Close()
		End If
		' The marker is removed so other sessions can use this company again.
		If Dir(La400.Text & "duro181" & pa62 & ".txt", FileAttribute.Normal) <> "" Then
			Kill(La400.Text & "duro181" & pa62 & ".txt")
		End If
		MsgBox("!! LOS CFDI XML y PDF SE GUARDARON EN LA CARPETA " & La400.Text & "RECCFD" & pa62 & "!!")
8000:
		' Label 8000 is the early exit for the connection check, a cancelled prompt, the errores
		' flag and a missing certificate number; it only hides the progress bar.
		ProgressBar1.Visible = False
11112:
	End Sub

End Class
