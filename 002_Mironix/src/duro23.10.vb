' Handles key releases in Text20: Up moves focus to Text19, Down reselects Text20, and F1 runs a
' settlement calculation that ends by writing the resulting IMPUESTO amount into Text20. The F1
' path reads the period, a flag, a date and uf from text files, then opens a bracket table (file
' 4) and a month-record file (file 9). It totals prior amounts from file 9 for the branch in Text2
' and splits the entered amounts into portions added to betafin and portions carried forward. It
' then counts service days and annualises income, which it looks up in the bracket table twice.
' Control moves between labels by GoTo, and tg chooses where the shared bracket lookup returns to.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro23
	Inherits System.Windows.Forms.Form
	
	Private Sub Text20_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text20.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' The breakdown list is emptied on every key release, so it holds lines only from the
		' latest F1 run.
		List1.Items.Clear()
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text19.Focus()
			Text19.SelectionStart = 0
			Text19.SelectionLength = Len(Text19.Text)
		Else
			If KeyCode = System.Windows.Forms.Keys.Down Then
				Text20.Focus()
				Text20.SelectionStart = 0
				Text20.SelectionLength = Len(Text20.Text)
			Else
				If KeyCode = System.Windows.Forms.Keys.F1 Then
					
					Dim Periodo, fiquito, findato As String
					Dim REGISTROA, REGISTROC, REGISTRON, REGISTROASCII As String
					Dim D, si_n, NUM1 As String
					Dim N1, N2, N3, N4 As String
					Dim SUE1, SUE2, SUE3, SUE5 As String
					Dim REGISTRONOM, ano, mefa, fipro As String
					Dim farem, fitrab, fecatrab, fecatfin, SUCU, AXX As String
					Dim REGISTRO, dia, newsto, anotrab, anofin As String
					Dim uf, libre, tfinfo, totalmeses, NOTAR, ii, NONOM As Double
					Dim anotra, anofa, TFON_4, prob, prosf, proeti, Deriva As Double
					Dim FAPE, ffico, FLGTE, FLGVAC As Double
					Dim NUMERO, LARGO, TOTHABER As Double
					Dim dbdeltas, dbdesact, betafin As Double
					Dim sobrs, sobrs1 As Double
					Dim i, ANOI, ANOF, mf, NO, dias As Double
					Dim DIANOM, DIAFIN, DIAC1, DIAC2 As Double
					Dim Diasvacaciones, VACA, vac, SEMESES, pevaca, pevacd, DIVAP, DIVA As Double
					Dim Sueldos As Double
					Dim DIUSAPM, REGVAC, PAPATIND, IMP1REAJ, DIMP1REAJ, IMP2REAJ, DIMP2REAJ, dbd2, DIMPUESTO_A, IMP2REAT, deltasnon As Double
					Dim Tremon, Peremonal, Perencd, BASEDESC, Peremondu, Perencdu, Perterd, Tremonal, Tremeneteo, Tremetepg, IMPUESTO_N As Double
					Dim Tremtepnorem, dbeta, Ppmatconj, Pppatdes, Ppad, REBAJA, REBAJA1 As Double
					Dim gtotal, gtot, sumau, sobr As Double
					Dim deltasnonfica, deltasnonpre, ffic As Double
					Dim Diasmaximos, VENTEVA, REGIND As Double
					Dim ff, TOTHABERCI, fimp, FI, grato As Double
					Dim rtotal, tg As Double
					Dim PPUNIT, D5, xx, IMPUESTO_A, LIM1, D3, n, PPEXCED, Vacaciones1, EXCESO As Double
					Dim SUELDO, Libre1, Libre2, DESDE, HASTA, TOPI, TOPF, LimitesT, LimitesE As Double
					Dim nocli, nno, DX, SETENTA, X11 As Double
					
					' Buffers are sized to the 48- and 600-byte record lengths used by the
					' FileOpen calls below, so each FileGet fills a full record.
					REGISTROA = New String(" "c, 48)
					REGISTROC = New String(" "c, 48)
					REGISTRON = New String(" "c, 48)
					REGISTROASCII = New String(" "c, 600)
					
					'Control de uf y periodos de afp
					FileClose(1, 4, 6, 9)
					FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
					Input(1, Periodo)
					FileClose(1)
					
					FileOpen(1, La400.Text & "GRAEXE" & Periodo & ".TXT", OpenMode.Input)
					Input(1, fiquito)
					FileClose(1)
					
					FileOpen(1, La400.Text & "FEDIA" & Periodo & ".TXT", OpenMode.Input)
					Input(1, findato)
					FileClose(1)
					
					' The last two characters of findato choose the uf, table and record files.
					FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(findato, 2) & ".TXT", OpenMode.Input)
					Input(1, uf)
					libre = uf
					FileClose(1)
					
					totalmeses = 12
					tfinfo = 365
					
					'Abre archivo de estructura de tarifa fonasa
					FileOpen(4, La400.Text & "TAR1" & Microsoft.VisualBasic.Right(findato, 2) & ".TXT", OpenMode.Random, , , 48)
					NOTAR = 1
					
					FileOpen(6, La400.Text & "TAR2" & Microsoft.VisualBasic.Right(findato, 2) & ".TXT", OpenMode.Random, , , 48)
					ii = 1
					
					FileOpen(9, La400.Text & "NOM" & Microsoft.VisualBasic.Right(findato, 2) & Periodo & ".TXT", OpenMode.Random, , , 600)
					NONOM = 1
					
					anotra = Val(Text12.Text)
					anofa = Val(Text4.Text)
					TFON_4 = Val(Text7.Text)
					prob = Val(Text10.Text)
					prosf = Val(Text13.Text)
					proeti = Val(Text15.Text)
					Deriva = Val(Text17.Text)
					
					' File 9 is scanned only when Text10 or Text4 has a positive amount; otherwise
					' FAPE, ffico and FLGTE stay 0 and no prior amounts reduce the limits computed
					' later.
					If prob > 0 Then
						
						' Text1 is read as ddmmyy, so farem is 1 January of Text1's year, and the
						' scan window runs from farem to the date in Text1.
						farem = "0101" & Mid(Text1.Text, 5, 2)
						
						fitrab = Text1.Text
						SUCU = Text2.Text
						GoTo SIGUIENTE
						
					Else
						If anofa > 0 Then
							
							farem = "0101" & Mid(Text1.Text, 5, 2)
							
							fitrab = Text1.Text
							SUCU = Text2.Text
							GoTo SIGUIENTE
						End If
					End If
VUELVE_IMP: 
					' A positive FAPE with FLGTE set drops the Text4 amount from the whole
					' calculation and clears its box.
					If FAPE > 0 And FLGTE = 1 Then
						anofa = 0
						Text4.Text = ""
					End If
					GoTo NUEVONOM
					
RESULTADO: 
					' Negative differences are clamped to 0 so no negative amount is shown.
					If dbdeltas < 0 Then
						dbdeltas = 0
					End If
					If dbdesact < 0 Then
						dbdesact = 0
					End If
					' TOPI and DESDE are held in hundredths, so rounding and dividing by 100 turns
					' them back into display units; dbdeltas was already divided in ACTUALIZ3.
					NUMERO = Int(TOPI + 0.5) / 100
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					N1 = NUM1
					NUMERO = Int(DESDE + 0.5) / 100
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					N2 = NUM1
					NUMERO = Int(TOPI - DESDE + 0.5) / 100
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					N3 = NUM1
					NUMERO = dbdeltas
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					N4 = NUM1
					List1.Items.Add("IMPUESTO Sueldo + FINIQUITO    " & N1)
					List1.Items.Add("IMPUESTO SOLO POR Sueldo       " & N2)
					List1.Items.Add("DIFERENCIA                     " & N3)
					List1.Items.Add("IMPUESTO MENSUAL X 12          " & N4)
					NUMERO = dbdeltas
					LARGO = 11
					NUMEROS(NUM1, NUMERO, LARGO)
					Text20.Text = NUM1
					NUMERO = betafin / 100
					LARGO = 11
					NUMEROS(NUM1, NUMERO, LARGO)
					TextBox1.Text = NUM1
					' Text20 was just overwritten above, so this total subtracts the newly
					' computed amount together with Text19.
					TOTHABER = Val(Text4.Text) + Val(Text7.Text) + Val(Text10.Text) + Val(Text12.Text) + Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) - (Val(Text19.Text) + Val(Text20.Text))
					NUMERO = TOTHABER
					LARGO = 11
					NUMEROS(NUM1, NUMERO, LARGO)
					Label22.Text = NUM1
					Command3.Focus()
					
					' All files are closed before leaving, matching the FileClose at the start of
					' the next run.
					FileClose()
					Exit Sub
					
					'calcula vacaciones
CALVAC: 
					sobrs = Val(Label16.Text)
					If Combo1.Text = "S" Then
						sobrs = Val(Label25.Text)
					End If
					If FLGVAC = 1 Then
						sobrs1 = sobrs
					Else
						sobrs1 = sobrs * 7 / 6
					End If
					mefa = Label17.Text
					fipro = Text1.Text
					' Two-digit years above "25" get century 19 and all others 20, so mefa and
					' fipro become ddmmyyyy.
					If Microsoft.VisualBasic.Right(mefa, 2) > "25" Then
						ano = "19"
					Else
						ano = "20"
					End If
					mefa = Microsoft.VisualBasic.Left(mefa, 4) & ano & Microsoft.VisualBasic.Right(mefa, 2)
					If Microsoft.VisualBasic.Right(fipro, 2) > "25" Then
						ano = "19"
					Else
						ano = "20"
					End If
					fipro = Microsoft.VisualBasic.Left(fipro, 4) & ano & Microsoft.VisualBasic.Right(fipro, 2)
					ANOI = Val(Microsoft.VisualBasic.Right(mefa, 4))
					ANOF = Val(Microsoft.VisualBasic.Right(fipro, 4))
					' i counts whole calendar years strictly between the start and end years; the
					' same year gives -1 and skips the span counts.
					i = ANOF - ANOI - 1
					If i < 0 Then
						GoTo SALE
					End If
					mf = Val(Mid(mefa, 3, 2))
					DIASMES(mf, NO, dias)
					' The value from DIASMES minus the days left in the month gives an ordinal for
					' the day, and DIAC1 below is the inclusive span from that ordinal to the one
					' for 31 December.
					DIANOM = NO - (dias - Val(Microsoft.VisualBasic.Left(mefa, 2)))
					mf = 12
					DIASMES(mf, NO, dias)
					DIAFIN = NO - (dias - 31)
					DIAC1 = DIAFIN - DIANOM + 1
					mf = 1
					DIASMES(mf, NO, dias)
					DIANOM = NO - (dias - 1)
					mf = Val(Mid(fipro, 3, 2))
					DIASMES(mf, NO, dias)
					DIAFIN = NO - (dias - Val(Microsoft.VisualBasic.Left(fipro, 2)))
					DIAC2 = DIAFIN - DIANOM + 1
					Diasvacaciones = Int(i * 365.25) + DIAC1 + DIAC2
SALE: 
					' The comparison uses mmdd strings. If the start month-day falls after the end
					' month-day, the days are whole years plus both partial spans; otherwise the
					' code counts i + 1 years and adds the partial span in salto.
					If Mid(mefa, 3, 2) & Mid(mefa, 1, 2) > Mid(fipro, 3, 2) & Mid(fipro, 1, 2) Then
						Diasvacaciones = Int(i * 365.25) + DIAC1 + DIAC2
						
					Else
						' Example: start 15/03/20, end 10/06/22 gives i = 1 and "0315" < "0610",
						' so Int(2 * 365.25) = 730 days before the partial span is added.
						Diasvacaciones = Int((i + 1) * 365.25)
						GoTo salto
					End If
					VACA = Diasvacaciones
					vac = VACA / 365
					REGISTRONOM = Str(VACA)
					
					Call Vacaciones(vac, SEMESES, pevaca, pevacd)
					
					DIVAP = DIAC1 + DIAC2
					If VACA > 0 Then
						' SEMESES comes back from Vacaciones and is reduced by one whenever any
						' days were counted.
						SEMESES = SEMESES - 1
					End If
					' Above one year, VACA keeps only the partial-year days, and CALIMP uses that
					' to cap Diasmaximos.
					If VACA > 365 Then
						VACA = DIVAP
					End If
					GoTo salta
salto: 
					mf = Val(Mid(mefa, 3, 2))
					DIASMES(mf, NO, dias)
					DIANOM = NO - (dias - Val(Microsoft.VisualBasic.Left(mefa, 2)))
					mf = Val(Mid(fipro, 3, 2))
					DIASMES(mf, NO, dias)
					DIAFIN = NO - (dias - Val(Microsoft.VisualBasic.Left(fipro, 2)))
					' The inclusive span from the start day-month to the end day-month is added to
					' the whole years.
					VACA = Diasvacaciones + (DIAFIN - DIANOM + 1)
					DIVA = VACA
					REGISTRONOM = Str(VACA)
					vac = VACA / 365
					
					Call Vacaciones(vac, SEMESES, pevaca, pevacd)
					
					DIVAP = DIAFIN - DIANOM + 1
					If VACA > 0 Then
						SEMESES = SEMESES - 1
					End If
					If VACA > 365 Then
						VACA = DIVAP
					End If
salta: 
					GoTo CALIMP
					
NUEVONOM: 
					' Label values are scaled by 100 so they share the hundredths scale of the
					' other amounts; Combo1 "S" switches the source to Label25.
					Sueldos = Val(Label14.Text) * 100
					If Combo1.Text = "S" Then
						Sueldos = Val(Label25.Text) * 100
					End If
					DIUSAPM = 0
					REGVAC = 0
					PAPATIND = 0
					IMP1REAJ = 0
					dbdeltas = 0
					DIMP1REAJ = 0
					IMP2REAJ = 0
					DIMP2REAJ = 0
					dbd2 = 0
					DIMPUESTO_A = 0
					IMP2REAT = 0
					deltasnon = 0
					Tremon = 0
					Peremonal = 0
					Perencd = 0
					IMP2REAT = 0
					BASEDESC = 0
					Peremondu = 0
					Perencdu = 0
					Perterd = 0
					Tremonal = 0
					Tremeneteo = 0
					dbd2 = 0
					Tremon = 0
					Tremetepg = 0
					IMPUESTO_N = 0
					Peremonal = 0
					Tremtepnorem = 0
					deltasnon = 0
					dbeta = 0
					IMP2REAT = 0
					Ppmatconj = 0
					DIMPUESTO_A = 0
					Pppatdes = 0
					Ppad = 0
					DIMP2REAJ = 0
					dbd2 = 0
					DIMPUESTO_A = 0
					IMP2REAT = 0
					deltasnon = 0
					Tremon = 0
					Peremonal = 0
					Tremeneteo = 0
					Perencd = 0
					Tremetepg = 0
					IMPUESTO_N = 0
					BASEDESC = 0
					REBAJA = 0
					gtotal = gtotal + gtot
					' sumau is the income floor checked after CALIMP; with sobr still 0 it equals
					' uf * 30.4.
					sumau = uf * 30.4 + sobr
					' With fiquito "S", the whole Text4 amount is carried forward. Otherwise only
					' the part above uf * 30, less prior FAPE, is carried into dbeta, and the
					' covered part is added to betafin.
					If fiquito = "S" Then
						If anofa > 0 Then
							deltasnon = anofa * 100
							dbeta = deltasnon
							deltasnon = deltasnon / 12
						End If
					Else
						deltasnonfica = uf * 30 - FAPE
						If deltasnonfica < 0 Then
							deltasnonfica = 0
						End If
						If deltasnonfica > anofa * 100 Then
							betafin = betafin + anofa * 100
						Else
							betafin = betafin + deltasnonfica
						End If
						If anofa > 0 Then
							deltasnon = anofa * 100 - deltasnonfica
							dbeta = deltasnon
							deltasnon = deltasnon / 12
						End If
					End If
					If fiquito = "S" Then
						dbd2 = prob * 100
						'SACA PREAVISO
					Else
						' The same split applies to Text10 with a uf * 15 limit reduced by prior
						' ffico; dbd2 is floored at 0, and dbeta is zeroed below 1.
						deltasnonpre = uf * 15 - ffico
						If deltasnonpre < 0 Then
							deltasnonpre = 0
						End If
						If deltasnonpre > prob * 100 Then
							betafin = betafin + prob * 100
						Else
							betafin = betafin + deltasnonpre
						End If
						If prob > 0 Then
							dbd2 = prob * 100 - deltasnonpre
						End If
						If dbd2 <= 0 Then
							dbd2 = 0
						End If
						If dbeta < 1 Then
							dbeta = 0
						End If
					End If
					ffic = 0
					GoTo CALVAC
					
CALIMP: 
					' More than 182 days counts as a full 365-day year.
					If VACA > 182 Then
						Diasmaximos = 365
					Else
						Diasmaximos = VACA
					End If
					DIUSAPM = 0.2465753424657534
					' With 365 days, 0.2465753424657534 * 365 is 90.000, so a full year gives 90 *
					' uf / 100, the same rate REGIND applies per SEMESES unit.
					VENTEVA = Int(DIUSAPM * Diasmaximos * uf + 0.5) / 100
					
					REGIND = Int(SEMESES * 90 * uf + 0.5) / 100
					
					PAPATIND = VENTEVA + REGIND
					' Outside fiquito "S", the combined Text13, Text15 and Text17 amount is
					' reduced by PAPATIND, floored at 0. The smaller of the two is added to
					' betafin.
					If fiquito = "S" Then
						REGVAC = (prosf + proeti + Deriva) * 100 / 100
					Else
						If prosf + proeti + Deriva > 0 Then
							REGVAC = ((prosf + proeti + Deriva) * 100 - PAPATIND * 100) / 100
						End If
						If REGVAC <= 0 Then
							REGVAC = 0
						End If
						If PAPATIND > prosf + proeti + Deriva Then
							betafin = betafin + (prosf + proeti + Deriva) * 100
						Else
							betafin = betafin + PAPATIND * 100
						End If
					End If
					'calcula impuesto
					ff = Int(Sueldos * 365 / 12 + 0.5) / 100
					' TOTHABERCI adds back the carried-forward portions in display units, and fimp
					' spreads it over 12 months.
					TOTHABERCI = dbeta / 100 + dbd2 / 100 + TFON_4 + anotra + REGVAC + grato
					fimp = TOTHABERCI / 12
					FI = ff + fimp
					' ff comes from the line above; for example, Label14 = 1000 gives Sueldos =
					' 100000, and 100000 * 365 / 12 = 3041666.67 rounds to 3041667, so ff =
					' 30416.67.
					NUMERO = ff
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					SUE1 = NUM1
					NUMERO = TOTHABERCI
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					SUE2 = NUM1
					NUMERO = fimp
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					SUE3 = NUM1
					NUMERO = FI
					LARGO = 12
					NUMEROS(NUM1, NUMERO, LARGO)
					SUE5 = NUM1
					List1.Items.Add("Sueldo MENSUAL                 " & SUE1)
					List1.Items.Add("FINIQUITO                      " & SUE2)
					List1.Items.Add("FINIQUITO /12                  " & SUE3)
					List1.Items.Add("Sueldo + FINIQUITO MENSUAL     " & SUE5)
					If REGVAC <= 0 Then
						REGVAC = 0
					End If
					'calcula impuesto total
					rtotal = Sueldos * 365 / 12 + (REGVAC + grato) * 100 / 12 + (dbeta + dbd2) / 12 + TFON_4 * 100 / 12 + anotra * 100 / 12
					' rtotal, just computed, is the monthly salary-plus-settlement figure in
					' hundredths without rounding. Below sumau or 1, the bracket lookup is skipped
					' and all results stay 0.
					If rtotal < sumau Then
						NOTAR = 1
						GoTo RESULTADO
					ElseIf rtotal < 1 Then 
						NOTAR = 1
						GoTo RESULTADO
					ElseIf si_n = "A" Then 
						NOTAR = 1
						GoTo RESULTADO
					End If
					' tg = 1 makes the shared lookup return to ACTUALIZ1, which stores the result
					' for combined income.
					tg = 1
					GoTo ACTUALIZ
ACTUALIZ1: 
					TOPI = LimitesT
					If TOPI <= 0 Then
						TOPI = 0
					End If
					TOPF = LimitesE
					' The second lookup uses salary alone, so the difference isolates what the
					' settlement adds.
					rtotal = Sueldos * tfinfo / totalmeses
					tg = 2
					GoTo ACTUALIZ
ACTUALIZ3: 
					DESDE = LimitesT
					If DESDE <= 0 Then
						DESDE = 0
					End If
					HASTA = LimitesE
					' The monthly difference is converted to display units and multiplied by 12.
					dbdeltas = (TOPI - DESDE) / 100 * 12
					dbdesact = (TOPF - HASTA) / 100 * 12
					GoTo RESULTADO
					
ACTUALIZ: 
					' An empty table skips the search and leaves Libre1 and Libre2 unchanged.
					If LOF(4) / 48 = 0 Then
					Else
						
						' Past the last record, the last bracket is used without checking its
						' range, so incomes above every bracket still get a rate.
						If NOTAR > LOF(4) / 48 Then
							FileGet(4, REGISTROC, LOF(4) / 48, True)
						Else
							FileGet(4, REGISTROC, NOTAR, True)
							' Each 48-byte record holds four 12-character fields: lower bound,
							' upper bound, fixed amount and rate. Out-of-range incomes move on to
							' the next record.
							If rtotal < Val(Microsoft.VisualBasic.Left(REGISTROC, 12)) * 100 Then
								GoTo SIGTAR
							ElseIf rtotal > Val(Mid(REGISTROC, 13, 12)) * 100 Then 
								GoTo SIGTAR
							End If
						End If
						
						Libre1 = Val(Mid(REGISTROC, 1, 12)) * 100
						Libre2 = Val(Mid(REGISTROC, 25, 12)) * 100
					End If
					GoTo PPPUNIT
					
TOPES: 
					If D = "G" Then
						IMPUESTO_N = IMPUESTO_A
						' NOTAR is reset to 1 so the second lookup scans the table from the first
						' bracket again.
						NOTAR = 1
						GoTo VUELVE
					Else
						LIM1 = IMPUESTO_A
						D3 = SUELDO
						NOTAR = 1
						GoTo EXCEDE
					End If
					
RESTA: 
					REBAJA = 0
					BASEDESC = D3
					LimitesE = D3
					REBAJA1 = REBAJA
					LimitesT = LIM1 - REBAJA1
					IMPUESTO_N = LIM1 - REBAJA1
					n = 1
VUELVE: 
					' tg chooses the continuation after a lookup: 1 for the combined income, 2 for
					' salary alone.
					If tg = 1 Then
						GoTo ACTUALIZ1
					End If
					If tg = 2 Then
						GoTo ACTUALIZ3
					End If
SIGTAR: 
					NOTAR = NOTAR + 1
					GoTo ACTUALIZ
					
TASA: 
					PPUNIT = Val(Mid(REGISTROC, 37, 12)) * 100
					D5 = rtotal - Libre1
					' Example: bounds field 1000, fixed 20, rate 4, rtotal 150000 gives Libre1
					' 100000, Libre2 2000, PPUNIT 400, so xx = Int(50000 * 0.04) = 2000 and
					' IMPUESTO_A = 4000.
					xx = Int(D5 * (PPUNIT / 10000))
					IMPUESTO_A = Int(xx) + Libre2
					GoTo TOPES
PPPUNIT: 
					PPEXCED = 0
					Vacaciones1 = 0
					n = 1
					GoTo TASA
EXCEDE: 
					EXCESO = 0
					ii = 1
					GoTo RESTA
					
SIGUIENTE: 
					'LECTURA REGISTRO DE MESES EN NUEVO ARCHIVO
					NONOM = LOF(9) / 600
					
					' nocli and X11 start at the record count, and each pass halves X11 to move
					' nocli toward the record whose first four characters equal SUCU.
					nocli = LOF(9) / 600
					nno = Int(nocli)
					DX = nocli - nno + 1
					SETENTA = NONOM
					X11 = nocli
					If LOF(9) / 600 = 0 Then
					Else
						' The search requires records sorted by their first four characters. NONOM
						' is clamped to the valid record range before each read.
						Do 
							If NONOM < 1 Then
								NONOM = 1
							End If
							If NONOM > LOF(9) / 600 Then
								NONOM = LOF(9) / 600
							End If
							FileGet(9, REGISTROASCII, NONOM, True)
							' If X11 falls below 0.01 without a match, the accumulation is skipped
							' and the prior totals stay 0.
							If X11 < 0.01 Then
								GoTo SALE3
							End If
							SETENTA = SETENTA / 2
							X11 = X11 / 2
							AXX = Mid(REGISTROASCII, 1, 4)
							If AXX = SUCU Then
								Exit Do
							End If
							If AXX > SUCU Then
								NONOM = NONOM - SETENTA
								nocli = nocli - X11
								NONOM = Int(nocli)
								nno = Int(nocli)
								DX = nocli - nno + 1
							ElseIf AXX < SUCU Then 
								NONOM = NONOM + SETENTA
								nocli = nocli + X11
								NONOM = Int(nocli)
								nno = Int(nocli)
								DX = nocli - nno + 1
							Else
								Exit Do
							End If
						Loop 
						
						' The scan steps back to the last record keyed below SUCU, or to record 1,
						' so the forward pass below starts at the first matching record.
						Do 
							If NONOM <= 0 Then
								NONOM = 1
								Exit Do
							End If
							If NONOM > LOF(9) / 600 Then
								GoTo SALE3
							End If
							FileGet(9, REGISTROASCII, NONOM, True)
							REGISTRO = REGISTROASCII
							AXX = Mid(REGISTRO, 1, 4)
							
							If AXX < SUCU Then
								Exit Do
							Else
								NONOM = NONOM - 1
							End If
							
						Loop 
						
						' The forward pass stops at the first key above SUCU or at the end of the
						' file, and skips keys below SUCU.
						Do 
							If NONOM > LOF(9) / 600 Then
								Exit Do
							End If
							FileGet(9, REGISTROASCII, NONOM, True)
							REGISTRO = REGISTROASCII
							AXX = Mid(REGISTRO, 1, 4)
							If AXX > SUCU Then
								Exit Do
							ElseIf AXX = SUCU Then 
							Else
								GoTo SALTAREG
							End If
							'recuperar fecha
							dia = Mid(REGISTRO, 12, 6)
							' The ddmmyy date at offset 12 is rebuilt as yyyymmdd so that string
							' comparison follows date order.
							newsto = Mid(dia, 5, 2) & Mid(dia, 3, 2) & Mid(dia, 1, 2)
							If Mid(newsto, 1, 2) >= "00" And Mid(newsto, 1, 2) <= "25" Then
								ano = "20"
							Else
								ano = "19"
							End If
							newsto = ano & newsto
							fecatrab = Mid(farem, 5, 2) & Mid(farem, 3, 2) & Mid(farem, 1, 2)
							If Mid(fecatrab, 1, 2) >= "00" And Mid(fecatrab, 1, 2) <= "25" Then
								anotrab = "20"
							Else
								anotrab = "19"
							End If
							fecatrab = anotrab & fecatrab
							fecatfin = Mid(fitrab, 5, 2) & Mid(fitrab, 3, 2) & Mid(fitrab, 1, 2)
							If Mid(fecatfin, 1, 2) >= "00" And Mid(fecatfin, 1, 2) <= "25" Then
								anofin = "20"
							Else
								anofin = "19"
							End If
							fecatfin = anofin & fecatfin
							' Only records dated from farem through fitrab inclusive contribute.
							If newsto >= fecatrab And newsto <= fecatfin Then
							Else
								GoTo SALTAREG
							End If
							' Positive amounts at offsets 96 and 60 are accumulated in hundredths
							' as ffico and FAPE; these later reduce the uf * 15 and uf * 30
							' limits.
							If Val(Mid(REGISTRO, 96, 11)) > 0 Then
								ffico = ffico + Val(Mid(REGISTRO, 96, 11)) * 100
							End If
							If Val(Mid(REGISTRO, 60, 11)) > 0 Then
								FAPE = FAPE + Val(Mid(REGISTRO, 60, 11)) * 100
							End If
							' A positive offset-60 amount with "8" at offset 500 sets FLGTE, which
							' drops Text4 at VUELVE_IMP.
							If Val(Mid(REGISTRO, 60, 11)) > 0 And Mid(REGISTRO, 500, 1) = "8" Then
								FLGTE = 1
							End If
SALTAREG: 
							NONOM = NONOM + 1
						Loop 
					End If
SALE3: 
					' After the scan, control rejoins the path taken when no scan was needed.
					GoTo VUELVE_IMP
					
				End If
			End If
			
		End If
		
	End Sub
End Class
