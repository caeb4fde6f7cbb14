' Handles the Enter key in the employee key box of a payroll capture form: it loads parameter
' values from small text files, checks whether payroll records already exist for the key and
' period, and fills the form with computed amounts. Control moves by GoTo through labelled blocks
' in a fixed order: GUARDARTOTAL (channel 6), buscamov (channel 1), verfecha, nuevo (channel 2),
' verempleado, pares (channel 4), verclave, totmov (channel 3), verdepto, the amount blocks, and
' finally Final. Every block shares the local variables of one call, so each later block depends
' on fields set by earlier ones. All files stay open until Final closes them.
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Spaces are swallowed. Any other key passes through unless it is Enter, which starts the
	''' whole lookup and calculation chain.
	''' </summary>
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Setting KeyAscii to 0 makes Final mark the event handled, so a space never reaches the
		' text box.
		If KeyAscii = 32 Then KeyAscii = 0
		Dim Prima_Asis, Prima_Pun, Sua, Presto_Semanal, Prestamo_Puntual, Ayuda_Transp, FALTAS, FALTAS1 As Double
		Dim DANOM, fechaini, fechafin, seg13, aux1, seg17, segfin As String
		Dim aux, fech As String
		Dim numsemana, x, sueldomen As Double
		Dim perc, nomper, codconemb, codded, keyappre, diastra As String
		Dim Pres_Nom, presgen, inicio, paso, pasonomi, valini, valfin As Double
		Dim snomi, sp02, ver, clav, codconc, codconc2, nomdepto, fechatraba, parare, faltasact, tipperc As String
		Dim flagfecha, importepag, flagclave, flagconcepto As Double
		Dim horas, minutos, thoras, tminutos, horasaux, compex, diassem As Double
		Dim ss11, ss12 As String
		Dim s01, s02, su01, su02 As Double
		Dim codayuda As String
		Dim Fono_Infonavit, aguinaldo, prespun, pressem, presaux4, aux14, auxaux As Double
		Dim indinfo, Resto, sumpr, sumpu, topeinf, eye, factorec, factorec2, Sua2, banana, dividendo As Double
		Dim falta2, flt1, DESP, Prima_DOM, fondo, dolar, topedolar As Double
		Dim regnom, CVEAU, cveop, numsem As String
		Dim aux3, aux2, GUARDARENTERO, GUARDARDECIMAL, inicial, final, CVE, sem As Double
		Dim posmov, mitad, ichar As Double
		Dim formatoclave, formatofecha, nombemp As String
		If KeyAscii = 13 Then
			' The key is padded or cut to exactly four characters, because every key comparison
			' below works on four-character strings.
			Text1.Text = Strings.Left(Text1.Text & Space(4), 4)
			' An empty or all-zero key only beeps and returns focus, and no file is opened.
			If Len(Text1.Text) = 0 Or Text1.Text = "    " Or Text1.Text = "0   " Or Text1.Text = "00  " Or Text1.Text = "000 " Or Text1.Text = "0000" Then
				Beep()
				Text1.Focus()
			Else
				' FileGet with StringIsFixedLength reads as many characters as the buffer already
				' holds, so each buffer is pre-sized to its file's record length: 600, 150, 72 or
				' 140.
				Dim CVEAUX As New String(" "c, 600)
				Dim RegDatos As New String(" "c, 600)
				Dim regdep As New String(" "c, 150)
				Dim regperc As New String(" "c, 72)
				Dim regded As New String(" "c, 140)
				' Each parameter file holds one value read with Input. The value is reused later
				' as a percentage, a flag or a cap selector.
				FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input) : Input(1, Prima_Asis) : FileClose(1)
				FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input) : Input(1, Prima_Pun) : FileClose(1)
				FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input) : Input(1, Sua) : FileClose(1)
				FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Input) : Input(1, Presto_Semanal) : FileClose(1)
				FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input) : Input(1, Prestamo_Puntual) : FileClose(1)
				FileOpen(1, La400.Text & "AYUTR.TXT", OpenMode.Input) : Input(1, Ayuda_Transp) : FileClose(1)
				FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input) : Input(1, DANOM) : FileClose(1)
				FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input) : Input(1, FALTAS) : FileClose(1)
				FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input) : Input(1, FALTAS1) : FileClose(1)
				' DANOM is split by position: chars 1-6 start period, 7-12 end period, 15-16 a
				' department override (aux1), and the last eight chars segfin.
				fechaini = Mid(DANOM, 1, 6)
				fechafin = Mid(DANOM, 7, 6)
				seg13 = Mid(DANOM, 13, 2)
				aux1 = Mid(DANOM, 15, 2)
				seg17 = Mid(DANOM, 17, 2)
				segfin = Strings.Right(DANOM, 8)
				Me.Label52.Text = fechaini
				Me.Label53.Text = fechafin
				Me.Label51.Text = aux1
				' MCIA.TXT in the current directory gives a suffix that is appended to most of the
				' data file names below.
				FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, aux) : FileClose(1)
				FileOpen(1, La400.Text & "SEMANA" & aux & ".TXT", OpenMode.Input) : Input(1, numsemana) : FileClose(1)
				FileOpen(1, La400.Text & "FEDIA" & aux & ".TXT", OpenMode.Input) : Input(1, fech) : FileClose(1)
				x = 0
				' The last two characters of fech choose both the MIN1 file and the NOM file
				' opened on channel 6.
				FileOpen(1, La400.Text & "MIN1" & Strings.Right(fech, 2) & ".TXT", OpenMode.Input) : Input(1, sueldomen) : FileClose(1)
				' Only record 1 of the 72-byte PERCEA file is read. Its nine-character slices hold
				' the concept codes tested by prefix later.
				FileOpen(1, La400.Text & "PERCEA" & aux & ".TXT", OpenMode.Random, , , 72)
				FileGet(1, regperc, 1, True) : perc = regperc
				FileClose(1)
				nomper = Mid(perc, 1, 9)
				codconemb = Mid(perc, 37, 9)
				codded = Mid(perc, 49, 9)
				keyappre = Mid(perc, 61, 9)
				FileClose(1)
				FileOpen(1, La400.Text & "DEDUCB" & aux & ".TXT", OpenMode.Random, , , 140)
				FileGet(1, regded, 1, True)
				FileClose(1)
				diastra = Mid(regded, 21, 19)
				FileOpen(1, La400.Text & "GENPRE" & aux & ".TXT", OpenMode.Input) : Input(1, Pres_Nom) : presgen = Pres_Nom : FileClose(1)
				' The channel numbers matter, because the labelled blocks use them directly: 2
				' MOVTOS, 1 MOVNOM, 3 MSTDEP, 4 MSTNOM, 6 NOM.
				FileOpen(2, La400.Text & "MOVTOS" & aux & ".TXT", OpenMode.Random, , , 600) : inicio = LOF(2) / 600 + 1
				FileOpen(1, La400.Text & "MOVNOM" & aux & ".TXT", OpenMode.Random, , , 600)
				FileOpen(3, La400.Text & "MSTDEP" & aux & ".TXT", OpenMode.Random, , , 150)
				FileOpen(4, La400.Text & "MSTNOM" & aux & ".TXT", OpenMode.Random, , , 600)
				FileOpen(6, La400.Text & "NOM" & Strings.Right(fech, 2) & aux & ".TXT", OpenMode.Random, , , 600)
				paso = 1
				pasonomi = 1
				snomi = fechaini
				' The six characters are reordered as pairs, last pair first, so "123456" becomes
				' "563412". This matches the form built from record keys below.
				snomi = Strings.Right(snomi, 2) & Mid(snomi, 3, 2) & Strings.Left(snomi, 2)
				valini = Val(fechaini)
				valfin = Val(fechafin)
				sp02 = fechafin
				sp02 = Strings.Right(sp02, 2) & Mid(sp02, 3, 2) & Strings.Left(sp02, 2)
				' ver is the search key, four key characters plus the reordered start period. It
				' is matched against keys built the same way from channels 6 and 1.
				ver = Text1.Text & snomi
				GoTo GUARDARTOTAL
sigue1:
				GoTo buscamov
verfecha:
				' flagfecha is set when either sequential scan stops. importepag, summed over both
				' files, is shown only while the message box is open and then cleared. Processing
				' continues after the message.
				If flagfecha = 1 Then
					flagfecha = 0
					Label54.Text = Str(importepag)
					importepag = 0
					MsgBox("Esta fecha de nomina ya existe")
					Label54.Text = ""
				End If
				' The employee key is re-padded because the channel 2 search compares
				' four-character keys.
				clav = Strings.Left(Text1.Text & Space(4), 4)
				GoTo nuevo
verempleado:
				' flagclave = 1 means the bisection on MOVTOS found no record, so the employee is
				' not yet captured and goes on to the master lookup. A match ends the call.
				If flagclave = 1 Then
					flagclave = 0
				Else
					MsgBox("El Empleado ya se capturo.")
					Text1.Focus()
					Text1.SelectionStart = 0
					Text1.SelectionLength = Len(Text1.Text)
					GoTo Final
				End If
				GoTo pares
verclave:
				' flagconcepto = 1 means the employee is missing from MSTNOM, so the key box is
				' cleared and the call ends.
				If flagconcepto = 1 Then
					flagconcepto = 0
					MsgBox("Esta clave no existe.")
					Text1.Text = ""
					Text1.Focus()
					Text1.SelectionStart = 0
					Text1.SelectionLength = Len(Text1.Text)
					GoTo Final
				End If
				' A non-blank, non-"00" override from DANOM replaces the employee's own
				' two-character department code for the MSTDEP lookup.
				If aux1 = "" Or aux1 = "  " Or aux1 = "00" Then
					clav = codconc
				Else
					clav = aux1
				End If
				GoTo totmov
verdepto:
				If flagclave = 1 Then
					flagclave = 0
					MsgBox("Esta clave no existe.")
					Text1.Text = ""
					Text1.Focus()
					Text1.SelectionStart = 0
					Text1.SelectionLength = Len(Text1.Text)
					GoTo Final
				End If
				' Total time is per-day hours and minutes times days. For example, 8 h 30 min over
				' 6 days is 2880 + 180 = 3060 minutes, giving 51 h 0 min. A rounded remainder of
				' 60 carries into an extra hour.
				compex = diassem
				thoras = horas * compex * 60
				tminutos = minutos * compex
				tminutos = thoras + tminutos
				thoras = Int(tminutos / 60)
				tminutos = Int(tminutos - thoras * 60 + 0.5)
				If tminutos = 60 Then
					tminutos = 0
					horasaux = thoras + 1
					thoras = horasaux
				End If
				' Str puts a leading space before positive numbers, and dropping the first
				' character removes it.
				ss11 = Str(thoras)
				ss11 = Strings.Right(ss11, Len(ss11) - 1)
				ss12 = Str(tminutos)
				ss12 = Strings.Right(ss12, Len(ss12) - 1)
				Me.Text3.Text = ss11
				Me.Text4.Text = ss12
				If Strings.Left(nomper, 6) = "PREM.A" Then
					Text8.Text = Str(50 - 30)
				End If
				If Strings.Left(codconemb, 6) = "AYUD.T" Then
					Text11.Text = Str(100 - 60)
				End If
				If Strings.Left(codayuda, 6) = "AYUD.T" Then
					Text12.Text = Str(100 - 60)
				End If
				' Because compex equals diassem, (7/diassem)*compex is just 7. With sumpr 123.45
				' and indinfo 5, 123.45*7*5 = 4320.75 is rounded to 4321, and 4321/100 gives
				' 43.21.
				If indinfo = 0 Then
					Resto = 0
				Else
					If diassem >= 1 And diassem <= 7 Then
						Resto = Int(sumpr * (7 / diassem) * compex * indinfo + 0.5) / 100
					Else
						GoTo infoquin
					End If
					' The cap is 1.3 times sueldomen times 7, rounded in the same way. It is
					' applied only in the 1-7 day path and only when FALTAS is not 0, 2 or 3.
					topeinf = Int(sueldomen * 1.3 * (7 / diassem) * compex + 0.5) / 100
					If FALTAS = 0 Or FALTAS = 3 Or FALTAS = 2 Then GoTo calcdolar
					If Resto > topeinf Then Resto = topeinf
					GoTo calcdolar
infoquin:
					' For 10 days the multiplier is 10, and for 13 or 15 days it is 15. Any other
					' day count leaves Resto at its initial 0.
					If diassem = 10 Then
						Resto = Int(sumpr * (10 / diassem) * compex * indinfo + 0.5) / 100
					Else
						If diassem = 13 Or diassem = 15 Then
							Resto = Int(sumpr * (15 / diassem) * compex * indinfo + 0.5) / 100
						End If
					End If
				End If
calcdolar:
				' This follows the same pattern as Resto, using fondo, FALTAS1 and the same kind
				' of cap, and yields dolar.
				If fondo = 0 Then
					dolar = 0
				Else
					If diassem >= 1 And diassem <= 7 Then
						dolar = Int(sumpr * (7 / diassem) * compex * fondo + 0.5) / 100
					Else
						GoTo dolarquin
					End If
					topedolar = Int(sueldomen * 1.3 * (7 / diassem) * compex + 0.5) / 100
					If FALTAS1 = 0 Or FALTAS1 = 3 Or FALTAS1 = 2 Then GoTo calcpres
					If dolar > topedolar Then dolar = topedolar
					GoTo calcpres
dolarquin:
					If diassem = 10 Then
						dolar = Int(sumpr * (10 / diassem) * compex * fondo + 0.5) / 100
					Else
						If diassem = 13 Or diassem = 15 Then
							dolar = Int(sumpr * (15 / diassem) * compex * fondo + 0.5) / 100
						End If
					End If
				End If
calcpres:
				' The loan and aid amounts, Fono_Infonavit and DESP are computed only when the
				' GENPRE value is nonzero.
				If Pres_Nom = 0 Then
				Else
					' A Sua value of 0 bases the loan percentages on sumpr. Any other value uses
					' sumpu.
					If Sua = 0 Then
						eye = sumpr
					Else
						eye = sumpu
					End If
					' factorec, factorec2 and Sua2 use the same rule. The base times 7, 10 or 15,
					' times the percentage, is rounded and then divided by 100. A day count
					' outside those cases keeps the earlier value.
					If diassem >= 1 And diassem <= 7 Then
						factorec = Int(eye * (7 / diassem) * compex * Presto_Semanal + 0.5) / 100
					Else
						If diassem = 10 Then
							factorec = Int(eye * (10 / diassem) * compex * Presto_Semanal + 0.5) / 100
						Else
							If diassem = 13 Or diassem = 15 Then
								factorec = Int(eye * (15 / diassem) * compex * Presto_Semanal + 0.5) / 100
							End If
						End If
					End If
					If diassem >= 1 And diassem <= 7 Then
						factorec2 = Int(eye * (7 / diassem) * compex * Prestamo_Puntual + 0.5) / 100
					Else
						If diassem = 10 Then
							factorec2 = Int(eye * (10 / diassem) * compex * Prestamo_Puntual + 0.5) / 100
						Else
							If diassem = 13 Or diassem = 15 Then
								factorec2 = Int(eye * (15 / diassem) * compex * Prestamo_Puntual + 0.5) / 100
							End If
						End If
					End If
					If diassem >= 1 And diassem <= 7 Then
						Sua2 = Int(eye * (7 / diassem) * compex * Ayuda_Transp + 0.5) / 100
					Else
						If diassem = 10 Then
							Sua2 = Int(eye * (10 / diassem) * compex * Ayuda_Transp + 0.5) / 100
						Else
							If diassem = 13 Or diassem = 15 Then
								Sua2 = Int(eye * (15 / diassem) * compex * Ayuda_Transp + 0.5) / 100
							End If
						End If
					End If
					If Strings.Left(nomper, 6) = "PRE.AS" Then
						Text8.Text = Str(factorec)
					End If
					If Strings.Left(nomper, 6) = "DESPE." Then
						Text8.Text = Str(factorec)
					End If
					' aux and banana hold the period length and day count, so aux/banana rescales
					' the days to the period length. dividendo is overwritten just below by
					' numsemana.
					If diassem >= 1 And diassem <= 7 Then
						aux = 7
						banana = diassem
						dividendo = 1
					End If
					If diassem = 10 Then
						aux = 10
						banana = diassem
						dividendo = 1
					End If
					If diassem = 13 Or diassem = 15 Then
						aux = 15
						banana = diassem
						dividendo = 2
					End If
					' numsemana 0 gives a divisor of 1, values 1, 2, 4 and 5 give 2, and 3 gives
					' 4. Any other value keeps the day-based choice.
					If numsemana = 0 Then dividendo = 1
					If numsemana = 1 Or numsemana = 2 Or numsemana = 4 Or numsemana = 5 Then dividendo = 2
					If numsemana = 3 Then dividendo = 4
					' When the flag field at chars 235-242 equals 1, the amount is 10% of sumpr
					' times days. For example, sumpr 200 over 7 days gives 1400*10 = 14000, then
					' 140.00.
					If Val(Mid(CVEAUX, 235, 8)) = 1 Then
						Fono_Infonavit = Int(sumpr * compex * (aux / banana) * 100 * 0.1 + 0.5) / 100
						Text24.Text = Str(Fono_Infonavit)
					End If
					If Strings.Left(codconemb, 6) = "PRE.PU" Then
						Text11.Text = Str(factorec2)
					End If
					If Strings.Left(keyappre, 6) = "AYU.TR" Then
						Text12.Text = Str(Sua2)
					End If
					' DESP is 0.4% of sueldomen times the period multiplier. For example,
					' sueldomen 100 over 7 days gives 280, then 2.80.
					falta2 = sueldomen
					flt1 = 0
					If diassem >= 1 And diassem <= 7 Then
						DESP = Int(falta2 * (7 / diassem) * compex * 0.4 + 0.5) / 100
						dividendo = 1
					Else
						If diassem = 10 Then
							DESP = Int(falta2 * (10 / diassem) * compex * 0.4 + 0.5) / 100
							dividendo = 1
						Else
							If diassem = 13 Or diassem = 15 Then
								DESP = Int(falta2 * (15 / diassem) * compex * 0.4 + 0.5) / 100
								dividendo = 2
							End If
						End If
					End If
					If Strings.Left(codded, 6) = "DESPE." Then
						Text26.Text = Str(DESP)
					End If
				End If
				If Strings.Left(keyappre, 6) = "DESPE." Then
					Text12.Text = Str(DESP)
				End If
				' This is repeated here because the block above runs only when Pres_Nom is
				' nonzero.
				If numsemana = 0 Then dividendo = 1
				If numsemana = 1 Or numsemana = 2 Or numsemana = 4 Or numsemana = 5 Then dividendo = 2
				If numsemana = 3 Then dividendo = 4
				' This is a quarter of sumpr, rounded to cents and multiplied by dividendo. For
				' example, sumpr 200 gives 50.00, and with numsemana 1 the result is 100.00.
				If Val(parare) >= 1 Then
					Prima_DOM = Int(sumpr * 0.25 * 100 + 0.5) / 100 * dividendo
				End If
				If Val(parare) = 0 Then
					Prima_DOM = 0
				End If
				Text17.Text = Str(Prima_DOM)
				Text36.Text = Str(Resto)
				Text5.Text = Str(dolar)
				' With 1-7 days the Alimentacion amount uses the Text2 day count as is. Otherwise,
				' at T12, the count is first scaled.
				If diassem >= 1 And diassem <= 7 Then
				Else
					GoTo T12
				End If
				If Mid(diastra, 1, 12) = "Alimentacion" Then
					Text21.Text = Int(aux14 * Val(Text2.Text) * 100 + 0.5) / 100
					GoTo Final_Talon_Raya
				End If
T12:
				If Mid(diastra, 1, 12) = "Alimentacion" Then
					' The day count is scaled by 0.8666… and rounded. For example, 15 days becomes
					' Int(13.5) = 13, and 13 days becomes 11.
					auxaux = Int(0.8666666666666667 * Val(Text2.Text) + 0.5)
					Text21.Text = Int(auxaux * aux14 * 100 + 0.5) / 100
				End If
Final_Talon_Raya:
				' On success, focus moves to the day count box with its text selected so it can be
				' overtyped.
				Text2.Focus()
				Text2.SelectionStart = 0
				Text2.SelectionLength = Len(Text2.Text)
				GoTo Final
nuevo:
				' The bisection starts at the last record, with a step equal to the record count.
				' Each pass halves the step and moves by the rounded step. It stops on an equal
				' key, or reports not found when the step falls below 0.01 or the position passes
				' the end.
				aux2 = LOF(2) / 600
				mitad = CStr(aux2)
				Do  'BUSQUEDA O SEARCH
					If aux2 < 1 Then
						aux2 = 1
					End If
					If aux2 > LOF(2) / 600 Then
						flagclave = 1
						GoTo finmovto
					End If
					FileGet(2, CVEAUX, aux2, True)
					' The step is checked before it is halved, so a record is still read on the
					' pass that gives up.
					If mitad < 0.01 Then
						flagclave = 1
						GoTo finmovto
					End If
					mitad = CStr(mitad / 2)
					formatoclave = Mid(CVEAUX, 1, 4)
					formatofecha = Mid(CVEAUX, 1, 4)
					' Keys are compared as strings, so the records must be sorted by their first
					' four characters for the bisection to converge.
					If formatoclave > clav Then
						aux2 = Int(aux2 - mitad + 0.5)
					Else
						If formatoclave < clav Then
							aux2 = Int(aux2 + mitad + 0.5)
						Else
							Exit Do
						End If
					End If
				Loop
				aux2 = aux2
				posmov = aux2
finmovto:
				GoTo verempleado
totmov:
				' Here the department is looked up on channel 3 with the same bisection, using the
				' two-character key at chars 4-5 of each 150-byte record.
				aux2 = LOF(3) / 150
				mitad = CStr(aux2)
				Do  'BUSQUEDA O SEARCH
					If aux2 < 1 Then
						aux2 = 1
					End If
					If aux2 > LOF(3) / 150 Then
						flagclave = 1
						GoTo verdepto
					End If
					FileGet(3, regdep, aux2, True)
					If mitad < 0.01 Then
						flagclave = 1
						GoTo verdepto
					End If
					mitad = CStr(mitad / 2)
					formatoclave = Mid(regdep, 4, 2)
					formatofecha = Mid(regdep, 4, 2)
					If formatoclave > clav Then
						aux2 = Int(aux2 - mitad + 0.5)
					Else
						If formatoclave < clav Then
							aux2 = Int(aux2 + mitad + 0.5)
						Else
							Exit Do
						End If
					End If
				Loop
				nomdepto = Mid(regdep, 12, 15)
				' The days-per-period count comes from department chars 132-133. It drives every
				' period multiplier in verdepto.
				diassem = Val(Mid(regdep, 132, 2))
				Label51.Text = Str(diassem)
				Text2.Text = CStr(diassem)
				Label43.Text = nomdepto
				Label56.Text = clav
				GoTo verdepto
pares:
				' Here the employee is looked up in MSTNOM on channel 4, using the four-character
				' key at the start of each 600-byte record.
				aux2 = LOF(4) / 600
				mitad = CStr(aux2)
				Do  'BUSQUEDA O SEARCH
					If aux2 < 1 Then
						aux2 = 1
					End If
					If aux2 > LOF(4) / 600 Then
						flagconcepto = 1
						GoTo verclave
					End If
					FileGet(4, CVEAUX, aux2, True)
					If mitad < 0.01 Then
						flagconcepto = 1
						GoTo verclave
					End If
					mitad = CStr(mitad / 2)
					formatoclave = Mid(CVEAUX, 1, 4)
					formatofecha = Mid(CVEAUX, 1, 4)
					If formatoclave > clav Then
						aux2 = Int(aux2 - mitad + 0.5)
					Else
						If formatoclave < clav Then
							aux2 = Int(aux2 + mitad + 0.5)
						Else
							Exit Do
						End If
					End If
				Loop
				' The name joins two slices, with every "$" replaced by a space.
				nombemp = Mid(CVEAUX, 6, 22) & Mid(CVEAUX, 127, 15)
				For ichar = 1 To Len(nombemp)
					If Mid(nombemp, ichar, 1) = "$" Then
						Mid(nombemp, ichar, 1) = " "
					End If
				Next ichar
				Label39.Text = nombemp
				Label40.Text = Mid(CVEAUX, 49, 12)
				Label41.Text = Mid(CVEAUX, 61, 12)
				' sumpr and sumpu are the two amounts at chars 49-60 and 61-72. They are the bases
				' for almost every percentage computed later.
				sumpr = Val(Mid(CVEAUX, 49, 12))
				sumpu = Val(Mid(CVEAUX, 61, 12))
				Label49.Text = Mid(CVEAUX, 73, 6)
				indinfo = Val(Mid(CVEAUX, 181, 6))
				Label59.Text = Mid(CVEAUX, 117, 6)
				Label65.Text = Int(sueldomen + 0.5) / 100
				codconc = Mid(CVEAUX, 142, 2)
				Label56.Text = codconc
				fechatraba = Mid(CVEAUX, 5, 1)
				parare = Mid(CVEAUX, 277, 1)
				codconc2 = Mid(CVEAUX, 142, 2)
				horas = Val(Mid(CVEAUX, 157, 2))
				minutos = Val(Mid(CVEAUX, 159, 2))
				' diassem has not been read from the department yet and is still 0 here, so these
				' totals are 0. verdepto recomputes them.
				thoras = horas * diassem * 60
				tminutos = minutos * diassem
				tminutos = thoras + tminutos
				thoras = Int(tminutos / 60)
				tminutos = Int(tminutos - thoras * 60 + 0.5)
				s02 = Val(Mid(CVEAUX, 203, 8))
				s01 = Val(Mid(CVEAUX, 149, 8))
				su02 = Val(Mid(CVEAUX, 219, 8))
				tipperc = Mid(CVEAUX, 276, 1)
				Fono_Infonavit = Val(Mid(CVEAUX, 235, 8))
				su01 = Val(Mid(CVEAUX, 251, 8))
				aguinaldo = Val(Mid(CVEAUX, 267, 8))
				prespun = Val(Mid(CVEAUX, 320, 8))
				pressem = Val(Mid(CVEAUX, 328, 8))
				presaux4 = Val(Mid(CVEAUX, 336, 8))
				aux14 = Val(Mid(CVEAUX, 320, 8))
				' This defaults to sumpr, plus 10% of sumpr for each of the two flags that is 1
				' while presgen is 1. For example, sumpr 1000 with both flags gives 1200, and
				' Label42 shows 200.
				If aguinaldo = 0 Or tipperc = "1" Then aguinaldo = sumpr
				If Prima_Asis = 1 And presgen = 1 Then aguinaldo = aguinaldo + Int(sumpr * 0.1 * 100 + 0.5) / 100
				If Prima_Pun = 1 And presgen = 1 Then aguinaldo = aguinaldo + Int(sumpr * 0.1 * 100 + 0.5) / 100
				Label42.Text = Str(aguinaldo - sumpr)
				Text2.Text = CStr(diassem)
				Text3.Text = CStr(thoras)
				Text4.Text = CStr(tminutos)
				Label50.Text = Str(aguinaldo)
				' Each of the four amounts is lowered to its paired field when that field is
				' smaller, and forced to 0 when that field is zero or negative.
				If Val(Mid(CVEAUX, 187, 8)) < s02 Then s02 = Val(Mid(CVEAUX, 187, 8))
				If Val(Mid(CVEAUX, 195, 8)) < s01 Then s01 = Val(Mid(CVEAUX, 195, 8))
				If Val(Mid(CVEAUX, 211, 8)) < su02 Then su02 = Val(Mid(CVEAUX, 211, 8))
				If Val(Mid(CVEAUX, 243, 8)) < su01 Then su01 = Val(Mid(CVEAUX, 243, 8))
				If Val(Mid(CVEAUX, 187, 8)) <= 0 Then s02 = 0
				If Val(Mid(CVEAUX, 195, 8)) <= 0 Then s01 = 0
				If Val(Mid(CVEAUX, 211, 8)) <= 0 Then su02 = 0
				If Val(Mid(CVEAUX, 243, 8)) <= 0 Then su01 = 0
				Text20.Text = Str(s02)
				Text18.Text = Str(s01)
				Text19.Text = Str(su02)
				Text24.Text = Str(Fono_Infonavit)
				Text25.Text = Str(su01)
				' regnom still holds the last record read by the channel 6 or channel 1 scan, not
				' the employee record.
				faltasact = Mid(regnom, 277, 1)
				Text21.Text = Str(prespun)
				Text22.Text = Str(pressem)
				Text23.Text = Str(presaux4)
				GoTo verclave
GUARDARTOTAL:
				' The bisection on channel 6 tracks a fractional position in aux2, and aux3 is its
				' integer part. It starts at the last record with a half step of count/2.
				aux3 = LOF(6) / 600
				aux2 = LOF(6) / 600
				GUARDARENTERO = Int(aux2)
				GUARDARDECIMAL = aux2 - GUARDARENTERO + 1
				inicial = aux3
				final = aux2
				' An empty file skips the search, so flagfecha and importepag are left unchanged.
				If LOF(6) / 600 = 0 Then GoTo finnom6
				Do  'BUSQUEDA O SEARCH
					If aux3 < 1 Then aux3 = 1
					If aux3 > LOF(6) / 600 Then
						aux3 = LOF(6) / 600
					End If
					FileGet(6, RegDatos, aux3, True)
					If final < 0.01 Then GoTo finnom6
					regnom = RegDatos
					inicial = inicial / 2
					final = final / 2
					' The record key is the first four characters plus chars 6-11, re-padded and
					' pair-reordered. For example, "050124" becomes Val 50124, which is padded
					' back to "050124" and reordered to "240105".
					CVE = Val(Mid(regnom, 6, 6))
					CVEAU = Str(CVE)
					CVEAU = Strings.Right(CVEAU, Len(CVEAU) - 1)
					CVEAU = Strings.Right("000000" & CVEAU, 6)
					CVEAU = Strings.Right(CVEAU, 2) & Mid(CVEAU, 3, 2) & Strings.Left(CVEAU, 2)
					cveop = Mid(regnom, 1, 4) & CVEAU
					If cveop > ver Then
						aux3 = aux3 - inicial
						aux2 = aux2 - final
						aux3 = Int(aux2)
						GUARDARENTERO = Int(aux2)
						GUARDARDECIMAL = aux2 - GUARDARENTERO + 1
					Else
						If cveop < ver Then
							aux3 = aux3 + inicial
							aux2 = aux2 + final
							aux3 = Int(aux2)
							GUARDARENTERO = Int(aux2)
							GUARDARDECIMAL = aux2 - GUARDARENTERO + 1
						Else
							Exit Do
						End If
					End If
				Loop
				' The forward scan starts up to five records before the point where bisection
				' stopped, clamped to record 1.
				aux3 = aux3 - 5
				If aux3 <= 0 Then aux3 = 1
				Do  'BUSQUEDA SECUENCIAL O SEARCH
					If aux3 > LOF(6) / 600 Then
						flagfecha = 1
						Exit Do
					End If
					FileGet(6, RegDatos, aux3, True)
					regnom = RegDatos
					CVE = Val(Mid(regnom, 6, 6))
					CVEAU = Str(CVE)
					CVEAU = Strings.Right(CVEAU, Len(CVEAU) - 1)
					CVEAU = Strings.Right("000000" & CVEAU, 6)
					CVEAU = Strings.Right(CVEAU, 2) & Mid(CVEAU, 3, 2) & Strings.Left(CVEAU, 2)
					cveop = Mid(regnom, 1, 4) & CVEAU
					sem = Val(Mid(regnom, 12, 6))
					numsem = Str(sem)
					numsem = Strings.Right(numsem, Len(numsem) - 1)
					numsem = Strings.Right("000000" & numsem, 6)
					numsem = Strings.Right(numsem, 2) & Mid(numsem, 3, 2) & Strings.Left(numsem, 2)
					' The 16-character key with the end period is compared against ver & sp02. A
					' greater key ends the scan, an equal key adds chars 18-25 to importepag, and
					' a smaller key moves on.
					If cveop & numsem > ver & sp02 Then
						flagfecha = 1
						Exit Do
					Else
						If cveop & numsem = ver & sp02 Then
							importepag = importepag + Val(Mid(regnom, 18, 8))
						Else
							GoTo siguiente
						End If
					End If
siguiente:
					aux3 = aux3 + 1
				Loop
finnom6:
				GoTo sigue1
buscamov:
				' Channel 1 gets the same bisection and scan as channel 6. importepag and
				' flagfecha accumulate across both files.
				aux3 = LOF(1) / 600
				aux2 = LOF(1) / 600
				GUARDARENTERO = Int(aux2)
				GUARDARDECIMAL = aux2 - GUARDARENTERO + 1
				inicial = aux3
				final = aux2
				If LOF(1) / 600 = 0 Then GoTo finmov
				Do  'BUSQUEDA O SEARCH
					If aux3 < 1 Then aux3 = 1
					If aux3 > LOF(1) / 600 Then
						aux3 = LOF(1) / 600
					End If
					FileGet(1, RegDatos, aux3, True)
					If final < 0.01 Then GoTo finmov
					regnom = RegDatos
					inicial = inicial / 2
					final = final / 2
					CVE = Val(Mid(regnom, 6, 6))
					CVEAU = Str(CVE)
					CVEAU = Strings.Right(CVEAU, Len(CVEAU) - 1)
					CVEAU = Strings.Right("000000" & CVEAU, 6)
					CVEAU = Strings.Right(CVEAU, 2) & Mid(CVEAU, 3, 2) & Strings.Left(CVEAU, 2)
					cveop = Mid(regnom, 1, 4) & CVEAU
					If cveop > ver Then
						aux3 = aux3 - inicial
						aux2 = aux2 - final
						aux3 = Int(aux2)
						GUARDARENTERO = Int(aux2)
						GUARDARDECIMAL = aux2 - GUARDARENTERO + 1
					Else
						If cveop < ver Then
							aux3 = aux3 + inicial
							aux2 = aux2 + final
							aux3 = Int(aux2)
							GUARDARENTERO = Int(aux2)
							GUARDARDECIMAL = aux2 - GUARDARENTERO + 1
						Else
							Exit Do
						End If
					End If
				Loop
				aux3 = aux3 - 5
				If aux3 <= 0 Then aux3 = 1
				Do  'BUSQUEDA SECUENCIAL O SEARCH
					If aux3 > LOF(1) / 600 Then
						flagfecha = 1
						Exit Do
					End If
					FileGet(1, RegDatos, aux3, True)
					regnom = RegDatos
					CVE = Val(Mid(regnom, 6, 6))
					CVEAU = Str(CVE)
					CVEAU = Strings.Right(CVEAU, Len(CVEAU) - 1)
					CVEAU = Strings.Right("000000" & CVEAU, 6)
					CVEAU = Strings.Right(CVEAU, 2) & Mid(CVEAU, 3, 2) & Strings.Left(CVEAU, 2)
					cveop = Mid(regnom, 1, 4) & CVEAU
					sem = Val(Mid(regnom, 12, 6))
					numsem = Str(sem)
					numsem = Strings.Right(numsem, Len(numsem) - 1)
					numsem = Strings.Right("000000" & numsem, 6)
					numsem = Strings.Right(numsem, 2) & Mid(numsem, 3, 2) & Strings.Left(numsem, 2)
					If cveop & numsem > ver & sp02 Then
						flagfecha = 1
						Exit Do
					Else
						If cveop & numsem = ver & sp02 Then
							importepag = importepag + Val(Mid(regnom, 18, 8))
						Else
							GoTo siguiente2
						End If
					End If
siguiente2:
					aux3 = aux3 + 1
				Loop
finmov:
				' After both files are scanned, control goes to verfecha to report any existing
				' total.
				GoTo verfecha
			End If
		End If
Final:
		' Every exit path arrives here, so the parameterless FileClose closes all channels opened
		' above.
		FileClose()
		' The possibly zeroed key is written back. A 0 marks the event handled so the character is
		' discarded.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
End Class
