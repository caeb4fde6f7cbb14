' Builds one vacation-pay movement record for the employee in RECORD1.TXT and appends it to the
' company's MOVTOS file, unless the NOM file already marks that employee and period as captured.
' saldofavor first reads its parameters from small text files. It then jumps between labelled
' sections with GoTo. puesbaja and revisaCaptura check the NOM file. FECHADB, BAJAS and INCAPAC
' look up the employee and department records. calculaDias and the group sections derive seniority
' and amounts, and calcularimporte formats and writes the record. File numbers 2, 3, 4 and 6 stay
' open across these sections until finalizar closes them and runs the Command5 click handler.
Option Strict Off
Option Explicit On
Partial Friend Class duro61
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' All locals are shared by the GoTo sections, so a value set in one section is consumed in
	''' another, for example Sueldof41 set in FECHADB and read in calculaDias.
	''' </summary>
	Private Sub saldofavor()
		Dim diario1, diario3, diario4, diario5, diario6, diario7, diario8, diario9, diario10, diario11, diario12, valor37, salmin As Double
		Dim credito As String
		Dim valor50, valor49, valor48, valor46, valor45, valor44, valor43, valor42, valor39, valor38, valor36, valor34, valor33, valor32, valor31, valor30, valor27, valor26, valor25, valor19, valor18, valor17, valor16, valor15, valor14, valor11, valor07, valor06, valor05, valor03, valor02, valor01 As Double
		Dim datoNum As String
		Dim wsdo2, wimss, wsdo, desprest, veint20, prima3, pv22, otrosip, prestamo, Incapacidad, faltas, minutosT, horasT, jx, PAGVACA, diasFin, DIA22, DIA3, DIA4 As Double
		Dim Sueldof, fechaAlterna, sdo01, Sueldof41 As String
		Dim base25 As Double
		Dim cadenaN, INFO0, dato1 As String
		Dim pone18, pone19 As Double
		Dim dato, cia, fechaDia As String
		Dim OctPub, diasMes, imssbaja2, uma As Double

		List1.Items.Clear()
		' The company code cia selects the per-company file names below. The last two characters
		' of fechaDia select the MIN1, UMA and NOM files.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, cia)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & cia & ".TXT", OpenMode.Input)
		Input(1, fechaDia)
		FileClose(1)
		FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(fechaDia, 2) & ".TXT", OpenMode.Input)
		Input(1, salmin)
		FileClose(1)
		FileOpen(1, La400.Text & "UMA" & Microsoft.VisualBasic.Right(fechaDia, 2) & ".TXT", OpenMode.Input)
		Input(1, uma)
		FileClose(1)

		Dim diasSerie, vacajusE As Double
		Dim campo37 As String
		Dim pv12 As Double
		Dim pv14, campo117, NOMBRE2, nomina3, renglon5, relleno, renglon4, renglon3, nombre07, NOM11, campo50, campo49, campo48, campo47, campo46, campo45, campo44, campo43, campo42, campo41, campo40, campo39, campo38, campo36, campo35, campo34, campo33, campo32, campo31, campo30, campo29, campo28, campo27, campo26, campo25, campo24 As String
		Dim antreal As Double
		Dim campo23 As String
		Dim SDFX As Double
		Dim campo22, campo21, campo20, campo19, campo18, campo17, campo16, campo15, campo14, campo13, campo12, campo11, campo10, campo09, campo08, campo07, campo06, campo05, campo04, campo03, campo02, campo01 As String
		Dim largo2 As Double
		Dim fechaIni, fechaPer, claveEmp, NUMI, pv22Str, otrosStr, prestamoStr, incapStr, faltasStr, descuentoE, HRVACA1, MINVACA, HRVACA As String
		Dim otrasP As Double
		Dim auto3 As String
		Dim a6, a61 As Double
		Dim Auto2, status As String
		Dim INFOA66 As Double
		Dim a7, a8, a9 As String
		Dim finNom As Double
		Dim t1, tr, one, nombreDep, pvf As String
		Dim finDep, veinte22, veinte21 As Double
		Dim veinte As String
		Dim vidas09, TOTVIDAS, PRIMERO, Dia11, TRUCHA, Mes1, dia0, anoFin, anoIni As Double
		Dim siglo, a0, a1, cuartoTxt As String
		Dim cuarto2, cuarto1, baseB, baseA, factor15, factor25, factorDia As Double
		Dim difVacTxt, impVacTxt As String
		Dim largoN, numeroN, DifVacac, ImpVacEx, vacex, ImpVacGrav, vacit, infVacGrav, Basico00, grupo, Basico71, Basico99 As Double
		Dim INFO1, cp As String
		Dim hb As Double
		Dim ShIn As String
		Dim MOVTOS, n4 As Double
		Dim OtroCliente, PR3, minu1, mss1, esp, PR4, PSD, fecha1, fecha3, pasadebaja, pasadebaja1, cl9, qp1, fecha21 As String
		Dim peso3, mitad0, lim1, mitad1, ini, posicion As Double
		Dim diaTxt, mesTxt, anoTxt As String
		Dim diaF, mesF, anoF, bisiesto, MES7, MES9 As Double
		Dim fechaRes, ovd As String
		Dim cont As Double
		Dim INF As String
		Dim J As Double

		Dim MUESTRA67 As String = New String(" "c, 600)
		Dim MUESTRA65 As String = New String(" "c, 600)
		Dim MUESTRA64 As String = New String(" "c, 600)
		Dim MUESTRA63 As String = New String(" "c, 600)
		Dim MUESTRA666 As String = New String(" "c, 150)

		' DANOM.TXT holds one fixed-layout record. PSD (characters 1–6) and PR4 (7–12) are DDMMYY
		' dates, as the reordering into fecha1 and fecha3 and the day and month slicing in
		' calculaDias show.
		FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
		Input(1, dato)
		FileClose(1)
		PSD = Mid(dato, 1, 6)
		PR4 = Mid(dato, 7, 6)
		esp = Mid(dato, 13, 2)
		mss1 = Mid(dato, 15, 2)
		minu1 = Mid(dato, 17, 2)
		PR3 = Microsoft.VisualBasic.Right(dato, 8)
		' pone19 is passed to Vacaciones1, and pone18 decides whether vacex equals vacit or is
		' seven sixths of it. imssbaja2 from VACA3.TXT chooses the base for cuarto1.
		FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
		Input(1, pone19)
		Input(1, pone18)
		FileClose(1)
		FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
		Input(1, imssbaja2)
		FileClose(1)
		' RECORD1.TXT supplies the employee key dato1, which is later cut or space-padded to four
		' characters.
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
		Input(1, dato1)
		FileClose(1)

		' Random-access files with fixed record lengths: MSTDEP uses 150 bytes, and MSTNOM, MOVTOS
		' and NOM use 600. The halving searches below treat record numbers as sorted key
		' positions.
		FileOpen(3, La400.Text & "MSTDEP" & cia & ".TXT", OpenMode.Random, , , 150)
		OtroCliente = "MSTNOM" & cia & ".TXT"
		FileOpen(4, La400.Text & OtroCliente, OpenMode.Random, , , 600)

		n4 = 1
		FileOpen(2, La400.Text & "MOVTOS" & cia & ".TXT", OpenMode.Random, , , 600)
		' Record number one past the current end, so the FilePut in calcularimporte appends. For
		' example, a 6000-byte file holds 10 records and the new one goes to record 11.
		MOVTOS = LOF(2) / 600 + 1
		FileOpen(6, La400.Text & "NOM" & Microsoft.VisualBasic.Right(fechaDia, 2) & cia & ".TXT", OpenMode.Random, , , 600)
		fecha1 = PSD
		' Reorders DDMMYY into YYMMDD so that string comparison follows date order; for example,
		' "150324" becomes "240315".
		fecha1 = Microsoft.VisualBasic.Right(fecha1, 2) & Mid(fecha1, 3, 2) & Microsoft.VisualBasic.Left(fecha1, 2)
		fecha3 = Microsoft.VisualBasic.Right(PR4, 2) & Mid(PR4, 3, 2) & Microsoft.VisualBasic.Left(PR4, 2)
		' Forces the key to exactly four characters so that cl9 (key plus YYMMDD) lines up with
		' the key-plus-date strings built from NOM records.
		dato1 = Microsoft.VisualBasic.Left(dato1 & Space(4), 4)
		cl9 = dato1 & fecha1
		' Execution continues at puesbaja, the duplicate check. The sections in between run only
		' when reached by GoTo.
		GoTo puesbaja

' OctPub is 1 only when puesbaja found a matching NOM record with "9" in column 500. In that case
' the run stops with a message. Otherwise the employee lookup starts with ShIn set to the key.
revisaCaptura:
		If OctPub = 1 Then
			OctPub = 0
			MsgBox("Esta Fecha de la Nomina ya se Capturo")
			FileClose()
			GoTo finalizar
		End If
		ShIn = dato1
		GoTo FECHADB

' Scans the employee master forward from hb, the position where the FECHADB search stopped, to the
' first record whose first four characters equal dato1. Reaching the end of the file ends the run
' without writing a record.
BAJAS:
		n4 = hb
siguienteBaja:
		If n4 > LOF(4) / 600 Then GoTo finalizar
		FileGet(4, MUESTRA67, n4, True)
		If Mid(MUESTRA67, 1, 4) = dato1 Then
		Else
			GoTo seguirbajas
		End If
		' Characters 142–143 of the employee record become the key for the search of file 3 in
		' INCAPAC.
		ShIn = Mid(MUESTRA67, 142, 2)
		cp = ShIn
		List1.Items.Add(cp)
		GoTo INCAPAC

datosBaja:
		' Builds a four-digit zero-padded record number. Str puts a blank before positive numbers,
		' which is removed first: n4 = 37 gives " 37", then "37", then "0037".
		INFO1 = Str(n4)
		INFO1 = Microsoft.VisualBasic.Right(INFO1, Len(INFO1) - 1)
		INFO1 = Microsoft.VisualBasic.Right("0000" & INFO1, 4)
		' Basico99 selects the branch: zero leads to grupo2, any other value to grupo1. The choice
		' is kept in grupo and acted on at seguispesial, after the seniority calculation.
		Basico99 = Val(INFO0)
		Basico71 = Basico99
		NOMBRE2 = Mid(MUESTRA67, 73, 6)
		campo117 = Mid(MUESTRA67, 117, 6)
		' Replaces the 12-character value that FECHADB read from columns 49–60 with the 8
		' characters at 53–60.
		INFOA66 = Val(Mid(MUESTRA67, 53, 8))
		SDFX = Val(Mid(MUESTRA67, 65, 8))
		' Rounds salmin to a whole number and divides by 100, so the file value is read as
		' hundredths; for example, 27869.6 becomes 278.70.
		antreal = Int(salmin + 0.5) / 100
		If Basico99 = 0 Then GoTo grupo2
		grupo = 1
		GoTo calculaDias

' Amounts are rounded to cents: ImpVacGrav uses vacit, ImpVacEx uses vacex, and DifVacac is their
' difference. Group 1 skips the date calculation and goes straight to formatting.
grupo1:
		Basico00 = Basico71
		infVacGrav = Basico00
		ImpVacGrav = Int(infVacGrav * vacit * 100 + 0.5) / 100
		ImpVacEx = Int(infVacGrav * vacex * 100 + 0.5) / 100
		DifVacac = ImpVacEx - ImpVacGrav
		GoTo importes

grupo2:
		grupo = 2
		GoTo calculaDias

calculoGrupo2:
		Basico00 = Basico99
		infVacGrav = Basico00
		ImpVacGrav = Int(infVacGrav * vacit * 100 + 0.5) / 100
		ImpVacEx = Int(infVacGrav * vacex * 100 + 0.5) / 100
		DifVacac = ImpVacEx - ImpVacGrav
		' ImpVacEx minus DifVacac equals ImpVacGrav, so this is ImpVacGrav over INFOA66 rounded to
		' a whole number; for example, 3000 / 500 = 6. A zero INFOA66 gives a non-finite Double,
		' not an exception.
		vacajusE = Int((ImpVacEx - DifVacac) / INFOA66 + 0.5)
		' FECHA1 turns fecha1 into a day serial and then jumps back to fechaFinal.
		GoTo FECHA1

fechaFinal:
		' Adds the adjustment days to the serial, minus one so that the serial's own day counts as
		' the first. DIARIO then fills the diario values formatted below.
		diasSerie = diasSerie + vacajusE - 1
		DIARIO(diario1, diasSerie, diario3, diario4, diario5, diario6, diario7, diario8, diario9, diario10, diario11, diario12)
		diario10 = 0
		diario12 = 0
		' Each part becomes two digits by stripping Str's leading blank and padding on the left,
		' so 7 goes to " 7", "7", then "07". fechaRes is year, month, day.
		diaTxt = Microsoft.VisualBasic.Right("00" & Microsoft.VisualBasic.Right(Str(diario11), Len(Str(diario11)) - 1), 2)
		mesTxt = Microsoft.VisualBasic.Right("00" & Microsoft.VisualBasic.Right(Str(diario9), Len(Str(diario9)) - 1), 2)
		anoTxt = Microsoft.VisualBasic.Right("00" & Microsoft.VisualBasic.Right(Str(diario1 + diario3), 2), 2)
		fechaRes = anoTxt & mesTxt & diaTxt

' Reached by falling through from fechaFinal (group 2) or by GoTo from grupo1. Both paths format
' the amount and the difference at width 12.
importes:
		numeroN = ImpVacEx
		largoN = 12
		NUMEROS(cadenaN, numeroN, largoN)
		impVacTxt = cadenaN
		numeroN = DifVacac
		largoN = 12
		NUMEROS(cadenaN, numeroN, largoN)
		difVacTxt = cadenaN
		factorDia = vacit * Basico99 / 365
		factor25 = vacit * Basico99 * 0.25 / 365
		factor15 = vacit * 15 / 365
		' imssbaja2 = 0 bases the quarter on the amount computed from vacit; any other value uses
		' the amount computed from vacex.
		If imssbaja2 = 0 Then
			baseA = ImpVacGrav
			baseB = base25
		Else
			baseA = ImpVacEx
			baseB = base25
		End If
		' A quarter of the base, rounded to cents: 1234.56 × 0.25 gives 308.64.
		cuarto1 = baseA * 0.25
		cuarto1 = Int(cuarto1 * 100 + 0.5) / 100
		cuarto2 = baseB * 0.25
		cuarto2 = Int(cuarto2 * 100 + 0.5) / 100
		numeroN = cuarto1
		largoN = 12
		NUMEROS(cadenaN, numeroN, largoN)
		cuartoTxt = cadenaN
		GoTo calcularimporte

siseguir:
		GoTo finalizaGrupo

' Combo1 = "N" uses otrasP from FECHADB, carried as text in Sueldof41. Otherwise the rate is the
' value at characters 344–351 of the employee record.
calculaDias:
		If Combo1.Text = "N" Then vacit = Val(Sueldof41) Else vacit = Val(sdo01)
		' pone18 = 1 keeps both rates equal. Otherwise vacex is seven sixths of vacit, so 600
		' becomes 700.
		If pone18 = 1 Then vacex = vacit Else vacex = vacit * 7 / 6
		If PR4 = "" Then PR4 = fechaAlterna
		List1.Items.Add(CStr(vacit))
		a1 = Sueldof
		a0 = PR4
		' a1 is the date from characters 73–78 and a0 is PR4. Two-digit years above "25" go to the
		' 1900s and the rest to the 2000s, giving DDMMYYYY: "150398" becomes "15031998" and
		' "010124" becomes "01012024".
		If Microsoft.VisualBasic.Right(a1, 2) > "25" Then siglo = "19" Else siglo = "20"
		a1 = Microsoft.VisualBasic.Left(a1, 4) & siglo & Microsoft.VisualBasic.Right(a1, 2)
		If Microsoft.VisualBasic.Right(a0, 2) > "25" Then siglo = "19" Else siglo = "20"
		a0 = Microsoft.VisualBasic.Left(a0, 4) & siglo & Microsoft.VisualBasic.Right(a0, 2)

		anoIni = Val(Microsoft.VisualBasic.Right(a1, 4))
		anoFin = Val(Microsoft.VisualBasic.Right(a0, 4))

		' Counts the whole calendar years strictly between the two years. The result is negative
		' when both dates fall in the same year, and then the per-year day counts are skipped.
		dia0 = anoFin - anoIni - 1

		If dia0 >= 0 Then
		Else
			GoTo sinsobra
		End If

		Mes1 = Val(Mid(a1, 3, 2))
		DIAMES(Mes1, DIA4, DIA3)
		' Using DIAMES values for the start date and for 31 December, DIA22 counts the days from
		' the start date to year end, inclusive. The block after it does the same from 1 January
		' to the end date for diasFin.
		TRUCHA = DIA4 - (DIA3 - Val(Microsoft.VisualBasic.Left(a1, 2)))
		Mes1 = 12
		DIAMES(Mes1, DIA4, DIA3)
		Dia11 = DIA4 - (DIA3 - 31)
		DIA22 = Dia11 - TRUCHA + 1
		Mes1 = 1
		DIAMES(Mes1, DIA4, DIA3)
		TRUCHA = DIA4 - (DIA3 - 1)
		Mes1 = Val(Mid(a0, 3, 2))
		DIAMES(Mes1, DIA4, DIA3)
		Dia11 = DIA4 - (DIA3 - Val(Microsoft.VisualBasic.Left(a0, 2)))
		diasFin = Dia11 - TRUCHA + 1
		PRIMERO = Int(dia0 * 365) + DIA22 + diasFin
sinsobra:
		' Compares the MMDD strings of start and end. If the start's month-day is later, the
		' anniversary has not yet passed and the partial-years count stands. Otherwise whole years
		' are counted at 365.25 days and mastarde adds the rest. For example, 15 March against 20
		' May compares "0315" with "0520" and goes to mastarde.
		If Mid(a1, 3, 2) & Mid(a1, 1, 2) > Mid(a0, 3, 2) & Mid(a0, 1, 2) Then
			PRIMERO = Int(dia0 * 365) + DIA22 + diasFin
		Else
			' With dia0 = 5 this is Int(6 × 365.25) = Int(2191.5) = 2191.
			PRIMERO = Int((dia0 + 1) * 365.25)
			GoTo mastarde
		End If

		TOTVIDAS = PRIMERO
		vidas09 = TOTVIDAS / 365
		veinte = Str(TOTVIDAS)
		Vacaciones1(vidas09, PAGVACA, pone19, Basico99)
		veinte21 = DIA22 + diasFin
		' PAGVACA, as left by Vacaciones1, drops by one whenever any days were counted. Beyond 365
		' days, TOTVIDAS keeps only the days of the current partial year.
		If TOTVIDAS > 0 Then PAGVACA = PAGVACA - 1
		If TOTVIDAS > 365 Then TOTVIDAS = veinte21
		GoTo seguispesial
' Adds the days from the anniversary in the end year up to the end date, inclusive, to the
' whole-year count.
mastarde:
		Mes1 = Val(Mid(a1, 3, 2))
		DIAMES(Mes1, DIA4, DIA3)
		TRUCHA = DIA4 - (DIA3 - Val(Microsoft.VisualBasic.Left(a1, 2)))
		Mes1 = Val(Mid(a0, 3, 2))
		DIAMES(Mes1, DIA4, DIA3)
		Dia11 = DIA4 - (DIA3 - Val(Microsoft.VisualBasic.Left(a0, 2)))
		TOTVIDAS = PRIMERO + (Dia11 - TRUCHA + 1)
		veinte22 = TOTVIDAS
		veinte = Str(TOTVIDAS)
		vidas09 = TOTVIDAS / 365
		Vacaciones1(vidas09, PAGVACA, pone19, Basico99)
		veinte21 = Dia11 - TRUCHA + 1
		If TOTVIDAS > 0 Then PAGVACA = PAGVACA - 1
		If TOTVIDAS > 365 Then TOTVIDAS = veinte21
seguispesial:
		' Resumes the group chosen in datosBaja: group 1 computes amounts directly, and group 2
		' also derives an end date.
		If grupo = 1 Then GoTo grupo1
		If grupo = 2 Then GoTo calculoGrupo2
finalizaGrupo:
		GoTo finalizar

' Binary search of file 3 on columns 4–5 against ShIn. cont starts at the record count and halves
' on each pass. The search ends on a match, or with finDep = 1 when cont drops below 0.01 or hb
' passes the end; in that case no department fields are read.
INCAPAC:
		hb = LOF(3) / 150
		cont = hb
		Do
			If hb < 1 Then hb = 1
			If hb > LOF(3) / 150 Then
				finDep = 1
				GoTo datosBaja
			End If
			FileGet(3, MUESTRA666, hb, True)
			If cont < 0.01 Then
				finDep = 1
				GoTo datosBaja
			End If
			cont = cont / 2
			pvf = Mid(MUESTRA666, 4, 2)
			' From here on, cia holds a record key and no longer the company code read from
			' MCIA.TXT.
			cia = Mid(MUESTRA666, 4, 2)
			If pvf > ShIn Then
				' Moves by the halved span and rounds to a whole record: with hb = 80 and cont
				' halved to 40, a key that is too high gives Int(80 - 40 + 0.5) = 40.
				hb = Int(hb - cont + 0.5)
			ElseIf pvf < ShIn Then
				hb = Int(hb + cont + 0.5)
			Else
				Exit Do
			End If
		Loop

		nombreDep = Mid(MUESTRA666, 12, 15)
		jx = Val(Mid(MUESTRA666, 132, 2))
		' Scales the employee's hours (columns 157–158) and minutes (159–160) by jx, then splits
		' the result back into hours and minutes. For 2 h 30 min with jx = 3: 360 + 90 = 450
		' minutes, giving 7 hours and 30 minutes.
		horasT = a61 * jx * 60
		minutosT = a6 * jx
		minutosT = horasT + minutosT
		horasT = Int(minutosT / 60)
		minutosT = Int(minutosT - horasT * 60 + 0.5)
		one = Str(jx)
		tr = ShIn
		t1 = Mid(MUESTRA666, 12, 30)
		GoTo datosBaja

' Same halving search as INCAPAC, on file 4 with the key in columns 1–4. A miss still continues at
' BAJAS, which scans forward from hb, and MUESTRA64 keeps the last record read.
FECHADB:
		hb = LOF(4) / 600
		cont = hb
		Do
			If hb < 1 Then hb = 1
			If hb > LOF(4) / 600 Then
				finNom = 1
				GoTo BAJAS
			End If
			FileGet(4, MUESTRA64, hb, True)
			If cont < 0.01 Then
				finNom = 1
				GoTo BAJAS
			End If
			cont = cont / 2
			pvf = Mid(MUESTRA64, 1, 4)
			cia = Mid(MUESTRA64, 1, 4)
			If pvf > ShIn Then
				hb = Int(hb - cont + 0.5)
			ElseIf pvf < ShIn Then
				hb = Int(hb + cont + 0.5)
			Else
				Exit Do
			End If
		Loop

		' INF joins 22 characters from column 6 with 15 from column 127, and each "$" in it
		' becomes a blank.
		INF = Mid(MUESTRA64, 6, 22) & Mid(MUESTRA64, 127, 15)
		For J = 1 To Len(INF)
			If Mid(INF, J, 1) = "$" Then Mid(INF, J, 1) = " "
		Next J
		a9 = INF
		a8 = Mid(MUESTRA64, 53, 8)
		a7 = Mid(MUESTRA64, 65, 8)
		INFOA66 = Val(Mid(MUESTRA64, 49, 12))
		sdo01 = Mid(MUESTRA64, 344, 8)
		Sueldof = Mid(MUESTRA64, 73, 6)
		status = Mid(MUESTRA64, 5, 1)
		Auto2 = Mid(MUESTRA64, 142, 2)
		a61 = Val(Mid(MUESTRA64, 157, 2))
		a6 = Val(Mid(MUESTRA64, 159, 2))
		faltas = Val(Mid(MUESTRA64, 203, 8))
		Incapacidad = Val(Mid(MUESTRA64, 149, 8))
		prestamo = Val(Mid(MUESTRA64, 219, 8))
		auto3 = Mid(MUESTRA64, 276, 1)
		otrosip = Val(Mid(MUESTRA64, 235, 8))
		pv22 = Val(Mid(MUESTRA64, 251, 8))
		otrasP = Val(Mid(MUESTRA64, 267, 8))
		prima3 = Val(Mid(MUESTRA64, 320, 8))
		veint20 = Val(Mid(MUESTRA64, 328, 8))
		desprest = Val(Mid(MUESTRA64, 336, 8))
		pv14 = Mid(MUESTRA64, 80, 1)
		pv12 = Val(Mid(MUESTRA64, 81, 12))
		HRVACA = Mid(MUESTRA64, 157, 2)
		MINVACA = Mid(MUESTRA64, 159, 2)
		HRVACA1 = HRVACA & "." & MINVACA
		tr = Mid(MUESTRA64, 142, 2)

		' otrasP falls back to INFOA66 when its field is zero or column 276 is "1". descuentoE
		' keeps its excess over INFOA66, and Sueldof41 carries it to calculaDias.
		If otrasP = 0 Or auto3 = "1" Then otrasP = INFOA66
		If wsdo = 1 And wimss = 1 Then otrasP = otrasP + Int(INFOA66 * 0.1 * 100 + 0.5) / 100
		If wsdo2 = 1 And wimss = 1 Then otrasP = otrasP + Int(INFOA66 * 0.1 * 100 + 0.5) / 100

		descuentoE = Str(otrasP - INFOA66)
		Sueldof41 = Str(otrasP)

		' Each amount is capped by a companion field, and a companion value of zero or less forces
		' the amount to zero. For example, faltas of 500 with 300 at column 187 becomes 300, and
		' with 0 there it becomes 0.
		If Val(Mid(MUESTRA64, 187, 8)) < faltas Then faltas = Val(Mid(MUESTRA64, 187, 8))
		If Val(Mid(MUESTRA64, 195, 8)) < Incapacidad Then Incapacidad = Val(Mid(MUESTRA64, 195, 8))
		If Val(Mid(MUESTRA64, 211, 8)) < prestamo Then prestamo = Val(Mid(MUESTRA64, 211, 8))
		If Val(Mid(MUESTRA64, 243, 8)) < pv22 Then pv22 = Val(Mid(MUESTRA64, 243, 8))

		If Val(Mid(MUESTRA64, 187, 8)) <= 0 Then faltas = 0
		If Val(Mid(MUESTRA64, 195, 8)) <= 0 Then Incapacidad = 0
		If Val(Mid(MUESTRA64, 211, 8)) <= 0 Then prestamo = 0
		If Val(Mid(MUESTRA64, 243, 8)) <= 0 Then pv22 = 0

		faltasStr = Str(faltas)
		incapStr = Str(Incapacidad)
		prestamoStr = Str(prestamo)
		otrosStr = Str(otrosip)
		pv22Str = Str(pv22)

		NUMI = Mid(datoNum, 277, 1)

		GoTo BAJAS

' Each value is formatted into a fixed-width field whose width largo2 gives, and the fields are
' joined in a fixed order. Changing any width or the order shifts every later column of the
' 600-character record.
calcularimporte:
		claveEmp = dato1
		fechaPer = PR4
		fechaIni = PSD
		numeroN = valor01
		largo2 = 8
		NUMEROS1(cadenaN, numeroN, largo2)
		campo01 = cadenaN
		numeroN = valor02
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo02 = cadenaN
		numeroN = valor03
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo03 = cadenaN
		numeroN = 0
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo04 = cadenaN
		numeroN = valor05
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo05 = cadenaN
		numeroN = valor06
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo06 = cadenaN
		numeroN = valor07
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo07 = cadenaN
		numeroN = 0
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo08 = cadenaN
		numeroN = Incapacidad
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo09 = cadenaN
		numeroN = faltas
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo10 = cadenaN
		campo11 = Str(valor11)
		campo11 = Microsoft.VisualBasic.Right(campo11, Len(campo11) - 1)
		campo11 = Microsoft.VisualBasic.Right("  " & campo11, 2)
		' These fields are right-aligned by hand: Str's leading blank is stripped and spaces are
		' padded on the left, so horasT = 7 gives "       7" at width 8. Longer values keep only
		' their rightmost characters.
		campo12 = Str(horasT)
		campo12 = Microsoft.VisualBasic.Right(campo12, Len(campo12) - 1)
		campo12 = Microsoft.VisualBasic.Right("        " & campo12, 8)
		campo13 = Str(minutosT)
		campo13 = Microsoft.VisualBasic.Right(campo13, Len(campo13) - 1)
		campo13 = Microsoft.VisualBasic.Right("        " & campo13, 8)
		campo14 = Str(valor14)
		campo14 = Microsoft.VisualBasic.Right(campo14, Len(campo14) - 1)
		campo14 = Microsoft.VisualBasic.Right("        " & campo14, 8)
		numeroN = valor15
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo15 = cadenaN
		numeroN = valor16
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo16 = cadenaN
		numeroN = valor17
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo17 = cadenaN
		numeroN = valor18
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo18 = cadenaN
		numeroN = valor19
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo19 = cadenaN
		numeroN = prima3
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo20 = cadenaN
		numeroN = veint20
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo21 = cadenaN
		numeroN = INFOA66
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo22 = cadenaN
		numeroN = SDFX
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo23 = cadenaN
		numeroN = antreal
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo24 = cadenaN
		numeroN = valor25
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo25 = cadenaN
		numeroN = valor26
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo26 = cadenaN
		numeroN = valor27
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo27 = cadenaN
		numeroN = otrosip
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo28 = cadenaN
		numeroN = pv22
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo29 = cadenaN
		numeroN = valor30
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo30 = cadenaN
		numeroN = valor31
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo31 = cadenaN
		numeroN = valor32
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo32 = cadenaN
		numeroN = valor33
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo33 = cadenaN
		numeroN = valor34
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo34 = cadenaN
		numeroN = prestamo
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo35 = cadenaN
		numeroN = valor36
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo36 = cadenaN
		numeroN = valor37
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo37 = cadenaN
		numeroN = valor38
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo38 = cadenaN
		numeroN = valor39
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo39 = cadenaN
		numeroN = desprest
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo40 = cadenaN
		numeroN = 0
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo41 = cadenaN
		numeroN = valor42
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo42 = cadenaN
		numeroN = valor43
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo43 = cadenaN
		numeroN = valor44
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo44 = cadenaN
		numeroN = valor45
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo45 = cadenaN
		numeroN = valor46
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo46 = cadenaN
		numeroN = 0
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo47 = cadenaN
		numeroN = valor48
		largo2 = 8
		NUMEROS2(cadenaN, numeroN, largo2)
		campo48 = cadenaN
		numeroN = valor49
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo49 = cadenaN
		numeroN = valor50
		largo2 = 12
		NUMEROS2(cadenaN, numeroN, largo2)
		campo50 = cadenaN
		relleno = "  "

		NOM11 = claveEmp & "0" & fechaIni & fechaPer & campo01 & campo02 & credito & "0" & campo03 & campo04 & campo05

		nombre07 = campo06 & campo07 & campo08 & campo09 & campo43 & campo44 & campo45 & campo10 & campo49 & campo50 & cp & "0" & campo11 & "0"

		renglon3 = campo12 & campo13 & campo46 & campo15 & campo16 & campo17 & campo18

		renglon4 = campo19 & campo20 & campo21 & campo22 & campo23 & campo24 & campo25 & campo26 & campo37 & campo29 & campo28 & campo30 & "    "

		renglon5 = campo32 & campo33 & campo34 & campo35 & campo36 & NOMBRE2 & campo117 & campo39 & campo40 & campo47 & campo41 & campo14 & campo42 & relleno

		' The record ends with " 9", 99 spaces and "$", and LSet then pads or truncates it to
		' exactly 600 characters.
		nomina3 = NOM11 & nombre07 & renglon3 & renglon4 & renglon5 & campo48 & " 9" & Space(99) & "$"

		MUESTRA65 = LSet(nomina3, Len(MUESTRA65))

		' Writes at MOVTOS, one past the last record present when the file was opened.
		FilePut(2, MUESTRA65, CInt(MOVTOS), True)

		GoTo siseguir

seguirbajas:
		n4 = n4 + 1
		GoTo siguienteBaja

' Binary search of the NOM file for cl9, comparing it with columns 1–4 plus columns 6–11 reordered
' to YYMMDD. mitad1 halves from the record count and moves posicion. An empty file, or mitad1
' below 0.01, reaches revisaCaptura with OctPub still 0, meaning not captured.
puesbaja:
		ini = LOF(6) / 600
		posicion = LOF(6) / 600
		peso3 = Int(posicion)
		lim1 = posicion - peso3 + 1
		mitad0 = ini
		mitad1 = posicion

		If LOF(6) / 600 = 0 Then GoTo revisaCaptura
		Do
			If ini < 1 Then ini = 1
			If ini > LOF(6) / 600 Then ini = LOF(6) / 600
			FileGet(6, MUESTRA63, ini, True)
			If mitad1 < 0.01 Then GoTo revisaCaptura
			qp1 = MUESTRA63
			mitad0 = mitad0 / 2
			mitad1 = mitad1 / 2

			pasadebaja = Mid(qp1, 6, 6)
			pasadebaja = Microsoft.VisualBasic.Right(pasadebaja, 2) & Mid(pasadebaja, 3, 2) & Microsoft.VisualBasic.Left(pasadebaja, 2)
			fecha21 = Mid(qp1, 1, 4) & pasadebaja

			If fecha21 > cl9 Then
				ini -= mitad0
				posicion -= mitad1
				ini = Int(posicion)
				peso3 = Int(posicion)
				lim1 = posicion - peso3 + 1
			ElseIf fecha21 < cl9 Then
				ini += mitad0
				posicion += mitad1
				ini = Int(posicion)
				peso3 = Int(posicion)
				lim1 = posicion - peso3 + 1
			Else
				Exit Do
			End If
		Loop

		' Backs up five records and scans forward, so neighbouring records with the same key and
		' start date are also checked against cl9, fecha3 and the date in columns 12–17.
		ini -= 5
		If ini <= 0 Then ini = 1

		Do
			If ini > LOF(6) / 600 Then
				OctPub = 0
				GoTo revisaCaptura
			End If
			FileGet(6, MUESTRA63, ini, True)
			qp1 = MUESTRA63

			pasadebaja = Mid(qp1, 6, 6)
			pasadebaja = Microsoft.VisualBasic.Right(pasadebaja, 2) & Mid(pasadebaja, 3, 2) & Microsoft.VisualBasic.Left(pasadebaja, 2)
			fecha21 = Mid(qp1, 1, 4) & pasadebaja

			ovd = Mid(qp1, 500, 1)

			pasadebaja1 = Mid(qp1, 12, 6)
			pasadebaja1 = Microsoft.VisualBasic.Right(pasadebaja1, 2) & Mid(pasadebaja1, 3, 2) & Microsoft.VisualBasic.Left(pasadebaja1, 2)

			' Once a record sorts past cl9 & fecha3, no later one can match and the period counts
			' as not captured. An exact match with "9" in column 500 counts as captured, and
			' running off the end counts as not captured.
			If fecha21 & pasadebaja1 > cl9 & fecha3 Then
				OctPub = 0
				GoTo revisaCaptura
			End If
			If fecha21 & pasadebaja1 & ovd = cl9 & fecha3 & "9" Then
				OctPub = 1
				GoTo revisaCaptura
			End If
			ini += 1
		Loop

' Converts fecha1 (YYMMDD, year 2000+YY) to a day serial: a quarter of the completed years at 366
' days and the rest at 365, plus the day of the year. For "240315" the day of year is 60 + 15 =
' 75, anoF is 2023 and MES9 is 505.75, so the serial is Int(505.75×366 + 1517.25×365 − 1 + 75) =
' 738974.
FECHA1:
		diaF = Val(Microsoft.VisualBasic.Right(fecha1, 2)) : mesF = Val(Mid(fecha1, 3, 2)) : anoF = 2000 + Val(Microsoft.VisualBasic.Left(fecha1, 2))
		' A year divisible by four counts as leap, and the extra day is added only once February
		' is complete (mesF above 1).
		If anoF / 4 > Int(anoF / 4) Then bisiesto = 0 Else bisiesto = 1

		anoF -= 1 : mesF -= 1
		If mesF = 1 Then diasMes = 31
		If mesF = 2 Then diasMes = 59
		If mesF = 3 Then diasMes = 90
		If mesF = 4 Then diasMes = 120
		If mesF = 5 Then diasMes = 151
		If mesF = 6 Then diasMes = 181
		If mesF = 7 Then diasMes = 212
		If mesF = 8 Then diasMes = 243
		If mesF = 9 Then diasMes = 273
		If mesF = 10 Then diasMes = 304
		If mesF = 11 Then diasMes = 334
		If mesF = 12 Then diasMes = 365
		If mesF = 0 Then diasMes = 0
		If bisiesto = 1 And mesF > 1 Then diasMes = diasMes + 1
		MES7 = diasMes + diaF : MES9 = anoF / 4
		veinte = CStr(anoF - MES9)
		diasSerie = MES9 * 366 + CDbl(veinte) * 365 - 1
		diasSerie = Int(diasSerie + MES7)
		GoTo fechaFinal

' Closes every open file number, then runs the Command5 click handler.
finalizar:
		FileClose()
		COMMAND5_Click(Command5, New System.EventArgs())
	End Sub

End Class
