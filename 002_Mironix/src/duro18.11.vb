' Prints payroll receipts from the yearly movement file, up to three per page. Layout sizes,
' labels, company data and the year suffix come from small text and fixed-length record files in
' the folder held in La400. The class-level RC1 is the movement-record cursor that carries over
' between pages. Each record passes one of two filters: the employee key picked in List1, or the
' department and period code read from RECORD2 and RECORD3. For a record that passes, the handler
' finds the master row for the header, lays earnings and deductions out in two columns and prints
' the net. After the third receipt it asks HayOtroRecibo whether another page is needed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro18
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The labels form one loop. Ciclo reads record RC1, the filter picks Ciclo2 or Ciclo3, and
	''' Ciclo4 extracts fields. Ciclo10 finds the master row, then cabecera and Ciclo13 print the
	''' header. Ciclo16 through Ciclo18 print the body and totals, and Ciclo7 and Ciclo3 advance to
	''' the next record.
	''' </summary>
	Private Sub imprimir3(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		Dim letraque As String
		Dim cualfedia As Object
		Dim fff As String
		Dim letra5, letra4, letra3, IM, interioridad, septvac, vacat, VI, imssded, IE, fond, TS As String
		Dim acep, DEDIC, DEDSSSD, DEDSS, PTTP, ISRA, ISRR, VP, O6, dtosvvv, dtosppp, muestransdd As String
		Dim VC, CHEQ, EFECT, VV, Tot, sup22, vacac, sup8, conse, subsidrenf, subsidppe, suma4, suma3 As String
		Dim Cancela, pendiente, renglonescreados, RC3 As Double
		Dim vendedor, cualpercep As String
		Dim vacio3 As Double
		Dim anio As String
		Dim k2, flet7 As Double
		Dim flet5, flet6 As Single
		Dim sangria As String
		Dim negrita As Single
		Dim diaantes, dialc As String
		Dim maxdia, rrr2 As Double
		Dim fff7 As Single
		Dim fuente5, fuente4, fuente3, fuente2, fuente1 As Double
		Dim vargeneral, pru As String
		Dim t27, t28, Val7, fesp, isrpagar, letra7, sup39, letra6 As String
		Dim speofon As String
		Dim concepto2 As String
		Dim DIAS As Double
		Dim DEDTRA, ptu, com, Deduc, Ep3 As String
		Dim neto, vacio2, libre, ultimo As Double
		Dim seu2, seu1 As String
		Dim factor As Double
		Dim concepto1, SN, SP, suma1, sumahoras As String
		Dim eee, iii As Double
		Dim Deps, puesto, nombre2, nombre1, suma2, letra2 As String
		Dim pag2 As Double
		Dim empleado As String
		Dim factor12 As Double
		Dim desnomfin2, Desnomfin, Inf20, Inf90, pcorte, SS, Prmg, Y1, nombre, Prdes As String
		Dim departamento, letra As Double
		Dim ll As String
		Dim jj As Double
		Dim cm2, cm1, comovp As String
		Dim z2, vacio, leidos, rrr5, pag As Double
		Dim tratamiento As String
		Dim factor2, factor3, renglon As Double
		Dim ttt, cuenta, imsslargo, imss, ccc, bbb, rrr, cias As String
		Dim marcoletra As Double
		Dim ImssPath, prefon2, prefon1 As String
		Dim reporte1, reporte2, reporte3, reporte4, reporte5, reporte6 As String
		Dim reporte7, reporte8, reporte9, reporte10 As String
		Dim petcorte, vmdn1, vmdd1, dtocheque, fechabaja, fechanac, clave As String
		Dim k As Double
		Dim Pri1 As String
		Dim horas, minutos, hhhddd As Double
		Dim variablex As String
		Dim renglon2 As Double
		Dim variable1, variablev, variableh, variableg, variablei, variableo, variableq As String
		Dim variablee, variablef, variableg2, variableb, variablec, variabled As String
		Dim fff5, fff6, comoimpri2 As Single
		Dim font5, font4 As Font
		Dim POSY, complem As Single
		Dim pleito As String
		Dim TES8() As String
		Dim TES9() As String
		
		' The employee key is the last four characters of the selected item. With nothing selected
		' the key stays empty, which switches the handler to department mode further down.
		With List1
			k = .SelectedIndex
			If .SelectedIndex > -1 Then
				k = .SelectedIndex
				pru = VB.Right(List1.Items(k), 4)
			End If
		End With
		If k < 0 Then
			pru = ""
		End If
		
		clave = pru
		
		' The first value of LETRAS.TXT is the font family used for both receipt fonts.
		FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
		
		Input(1, vargeneral)
		
		FileClose(1)
		
		' Input reads values in file order, so the order of these variables must match the layout
		' of FONTS.TXT.
		FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
		
		Input(1, fuente1)
		Input(1, fuente2)
		Input(1, fuente3)
		Input(1, fuente4)
		Input(1, fuente5)
		Input(1, fff7)
		
		Input(1, rrr2)
		Input(1, maxdia)
		FileClose(1)
		
		' FileGet with StringIsFixedLength set to True reads as many bytes as the string holds, so
		' each buffer is pre-sized to the record length of the file it will read.
		variable1 = New String(" "c, 325)
		variablev = New String(" "c, 600)
		variableh = New String(" "c, 600)
		variableg = New String(" "c, 600)
		variablei = New String(" "c, 150)
		variableo = New String(" "c, 140)
		variableq = New String(" "c, 140)
		variablee = New String(" "c, 65)
		variablef = New String(" "c, 65)
		variableg2 = New String(" "c, 65)
		variableb = New String(" "c, 65)
		variablec = New String(" "c, 65)
		variabled = New String(" "c, 65)
		
		FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
		
		Input(1, dialc)
		
		FileClose(1)
		
		FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
		
		Input(1, diaantes)
		
		FileClose(1)
		' Padding and then cutting to two characters makes the period code comparable with the
		' two-character field at position 489. For example, "5" becomes "5 ".
		diaantes = VB.Left(diaantes & "  ", 2)
		' The values in LINEAS4.TXT are, in order: the header font size, the body font size, the
		' last body line that blank padding reaches, and the blank lines placed between receipts
		' on one page.
		FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
		
		Input(1, flet6)
		Input(1, flet5)
		Input(1, flet7)
		Input(1, k2)
		
		FileClose(1)
		
		FileClose(1)
		' The bold flag is the eleventh value of LINEAS.TXT, as in the other receipt layouts.
		FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input) : For indice4 As Integer = 1 To 11 : Input(1, negrita) : Next indice4 : FileClose(1)
		comoimpri2 = e.MarginBounds.Left
		If negrita = 0 Then
			font5 = New Font(vargeneral, flet5, FontStyle.Regular)
			font4 = New Font(vargeneral, flet6, FontStyle.Regular)
		Else
			font5 = New Font(vargeneral, flet5, FontStyle.Bold)
			font4 = New Font(vargeneral, flet6, FontStyle.Bold)
		End If
		' Every line first adds its height to POSY and then draws, so the first line lands 30
		' units below the top edge instead of one line height down.
		POSY = font5.GetHeight(e.Graphics) - 30
		fff5 = font5.GetHeight(e.Graphics)
		fff6 = font4.GetHeight(e.Graphics)
		' Every line is drawn at this x position, which is 100 units left of the left margin.
		complem = e.MarginBounds.Left - 100
		
		' LEYENDA.TXT holds 65-byte records, and records 1 to 6 are read.
		FileOpen(1, La400.Text & "LEYENDA.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 65)
		
		FileGet(1, variablee, 1, True)
		fechanac = variablee
		FileGet(1, variablef, 2, True)
		fechabaja = variablef
		FileGet(1, variableg2, 3, True)
		dtocheque = variableg2
		FileGet(1, variableb, 4, True)
		vmdd1 = variableb
		FileGet(1, variablec, 5, True)
		vmdn1 = variablec
		FileGet(1, variabled, 6, True)
		petcorte = variabled
		
		FileClose()
		
		' The year suffix in anio selects every yearly file opened below.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		
		Input(1, anio)
		FileClose(1)
		FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
		
		' Unless this flag is "S", the amount at position 84 is zeroed further down. It is then
		' left out of the earnings list and the net.
		Input(1, speofon)
		
		FileClose(1)
		
		' vacio3 and cualfedia each choose the label for one of the two savings or pension
		' deductions.
		FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
		
		Input(1, vacio3)
		FileClose(1)
		
		FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
		
		Input(1, cualfedia)
		
		FileClose(1)
		
		' The first record of PERCEB holds six 19-character earning labels spaced every 20
		' characters.
		FileOpen(1, La400.Text & "PERCEB" & anio & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
		
		FileGet(1, variableo, 1, True)
		FileClose()
		reporte1 = Mid(variableo, 1, 19)
		reporte2 = Mid(variableo, 21, 19)
		reporte3 = Mid(variableo, 41, 19)
		reporte4 = Mid(variableo, 61, 19)
		reporte5 = Mid(variableo, 81, 19)
		reporte6 = Mid(variableo, 101, 19)
		
		FileClose(1)
		
		' DEDUCB holds seven deduction labels with the same spacing. prefon1, prefon2 and ptu are
		' label texts, not amounts.
		FileOpen(1, La400.Text & "DEDUCB" & anio & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
		
		FileGet(1, variableq, 1, True)
		FileClose()
		reporte7 = Mid(variableq, 1, 19)
		reporte8 = Mid(variableq, 21, 19)
		reporte9 = Mid(variableq, 41, 19)
		reporte10 = Mid(variableq, 61, 19)
		
		prefon1 = Mid(variableq, 81, 19)
		prefon2 = Mid(variableq, 101, 19)
		ptu = Mid(variableq, 121, 19)
		
		FileClose(1)
		
		FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
		
		Input(1, cualpercep)
		
		FileClose(1)
		
		' In department mode dialc gets a leading zero to two digits, so "7" becomes "07". When an
		' employee key is chosen, dialc is blanked, which turns the department filter off.
		If clave = "" Then
			dialc = VB.Right("00" & dialc, 2)
		Else
			dialc = ""
		End If
		
		' Slots are filled from index 1. The body loops print and clear only slots 1 to 24.
		ReDim TES8(50)
		ReDim TES9(100)
		' The company record gives the name from position 1, the RFC from position 58 for 13
		' characters, and the IMSS number as the first 11 characters from position 86.
		FileOpen(1, La400.Text & "CIA" & anio & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
		FileGet(1, variable1, 1, True)
		ImssPath = VB.Left(variable1, 255)
		FileClose(1)
		
		FileOpen(1, La400.Text & "FEDIA" & anio & ".TXT", OpenMode.Input)
		
		' The last two characters of the value from FEDIA choose which NOM file is opened as file
		' 6.
		Input(1, vendedor)
		FileClose(1)
		
		marcoletra = 0
		
		cias = Mid(ImssPath, 1, 45)
		
		rrr = Mid(ImssPath, 58, 13)
		bbb = Mid(ImssPath, 86, 15)
		ccc = Mid(ImssPath, 114, 15)
		
		FileClose(1)
		
		imss = VB.Left(bbb, 11)
		imsslargo = Mid(ImssPath, 86, 14)
		cuenta = Mid(variable1, 307, 18)
		
		' The text copy is started anew on the first page; later pages add to it.
		If RC1 = 0 Then FileOpen(7, La400.Text & "RECIBO" & anio & ".TXT", OpenMode.Output) Else FileOpen(7, La400.Text & "RECIBO" & anio & ".TXT", OpenMode.Append)
		
		ttt = "MSTNOM" & anio & ".TXT"
		
		' File numbers are fixed from here to the end: 2 is the master, 1 is the movements, and 3
		' is the departments. Masters and movements use 600-byte records.
		FileOpen(2, La400.Text & ttt, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
		
		' renglon is the master-row cursor. factor2 and factor3 are the next free slots in the
		' earnings and deductions lists.
		renglon = 1
		factor3 = 1
		factor2 = 1
		tratamiento = VB.Space(3)
		
		FileOpen(6, _
			La400.Text & "NOM" & VB.Right(vendedor, 2) & anio & ".TXT", _
			OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
		
		pag = 1
		rrr5 = 1
		
		FileOpen(1, La400.Text & "MOVNOM" & anio & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
		
		' On the first page RC1 goes from 0 to record 1. On later pages it moves from the last
		' printed record to the one after it.
		RC1 = RC1 + 1
		
		leidos = 0
		vacio = 1
		z2 = 1
		ProgressBar1.Minimum = 0
		' The record count is the file length divided by the 600-byte record size.
		ProgressBar1.Maximum = (LOF(1) / 600)
		ProgressBar1.Visible = True
		
		comovp = "####,###.##"
		
		FileOpen(3, La400.Text & "MSTDEP" & anio & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
		
		GoTo Ciclo
		
cabecera: 
		' Both period dates are six digits split 2/2/2 with slashes between them.
		cm1 = VB.Left(cm1, 2) & "/" & Mid(cm1, 3, 2) & "/" & VB.Right(cm1, 2)
		cm2 = VB.Left(cm2, 2) & "/" & Mid(cm2, 3, 2) & "/" & VB.Right(cm2, 2)
		
		' A nonzero RC3 means a receipt is already on this page, so k2 blank lines separate the
		' receipts.
		If RC3 <> 0 Then
			
			For jj = 1 To k2
				POSY = POSY + fff5
				e.Graphics.DrawString(sangria & " ", font5, Brushes.Black, complem, POSY)
			Next 
			
		End If
		
		e.Graphics.DrawString(sangria & " ", font4, Brushes.Black, complem, POSY)
		POSY = POSY + fff6
		e.Graphics.DrawString(sangria & " ", font5, Brushes.Black, complem, POSY)
		
		POSY = POSY + fff5
		e.Graphics.DrawString(sangria & VB.Space(30) & " DEL " & cm1 & " AL " & cm2 & VB.Space(25) & ll, font5, Brushes.Black, complem, POSY)
		
		GoTo Ciclo13
Ciclo: 
		' Passing the last record sets letra to 1, which noocurremas routes to finio.
		If RC1 > (LOF(1) / 600) Then
			
			letra = 1
			GoTo noocurremas
			
		End If
		FileGet(1, variableh, RC1, True)
		
		departamento = 1
		If dialc = "" Or dialc = "00" Then
			
		Else
			' In department mode both the department at 191 and the period code at 489 must match.
			' Otherwise the record is skipped through Ciclo3.
			If Mid(variableh, 191, 2) = dialc And _
				Mid(variableh, 489, 2) = diaantes Then
				GoTo Ciclo2
			Else
				GoTo Ciclo3
			End If
			
		End If
		
		If clave = "" Then
			
		Else
			
			If VB.Left(variableh, 4) <> clave Then GoTo Ciclo3
			
		End If
Ciclo2: 
		' After the first receipt the flow takes a detour through noocurremas with letra 2, which
		' returns it to Ciclo4.
		If renglonescreados = 0 Then
			
		Else
			pendiente = 1
			letra = 2
			
			GoTo noocurremas
			
		End If
Ciclo4: 
		Cancela = 1
		
		' Fields sit at fixed offsets in the 600-character record. Eight-character fields get the
		' three spaces of tratamiento in front, so they line up as 11 characters like the other
		' amounts.
		suma3 = Mid(variableh, 197, 8)
		suma4 = Mid(variableh, 205, 8)
		ll = Mid(variableh, 1, 4)
		
		subsidppe = Mid(variableh, 18, 8)
		subsidrenf = Mid(variableh, 26, 8)
		
		conse = Mid(variableh, 481, 8)
		sup8 = Mid(variableh, 36, 11)
		vacac = Mid(variableh, 48, 11)
		sup22 = Mid(variableh, 60, 11)
		Prdes = Mid(variableh, 489, 2)
		nombre = tratamiento & Mid(variableh, 491, 8)
		Tot = Mid(variableh, 72, 11)
		VV = Mid(variableh, 156, 11)
		EFECT = Mid(variableh, 108, 11)
		CHEQ = Mid(variableh, 84, 11)
		VC = Mid(variableh, 96, 11)
		
		letra6 = tratamiento & Mid(variableh, 501, 8)
		sup39 = tratamiento & Mid(variableh, 509, 8)
		letra7 = tratamiento & Mid(variableh, 517, 8)
		isrpagar = tratamiento & Mid(variableh, 525, 8)
		fesp = tratamiento & Mid(variableh, 533, 8)
		Val7 = tratamiento & Mid(variableh, 541, 8)
		
		muestransdd = Mid(variableh, 222, 11)
		dtosppp = Mid(variableh, 234, 11)
		dtosvvv = Mid(variableh, 246, 11)
		O6 = Mid(variableh, 438, 11)
		VP = Mid(variableh, 258, 11)
		Y1 = Mid(variableh, 270, 11)
		ISRR = tratamiento & Mid(variableh, 281, 8)
		Prmg = tratamiento & "     .00"
		ISRA = Mid(variableh, 180, 11)
		PTTP = tratamiento & Mid(variableh, 289, 8)
		DEDSS = tratamiento & Mid(variableh, 345, 8)
		DEDSSSD = tratamiento & Mid(variableh, 353, 8)
		DEDIC = tratamiento & Mid(variableh, 361, 8)
		acep = tratamiento & Mid(variableh, 449, 8)
		SS = Mid(variableh, 84, 11)
		TS = Mid(variableh, 270, 11)
		
		If speofon <> "S" Then
			CHEQ = "       0.00"
			SS = "       0.00"
			pleito = Mid(variableh, 84, 11)
		End If
		
		fond = tratamiento & Mid(variableh, 417, 8)
		letraque = tratamiento & Mid(variableh, 337, 8)
		
		IE = Mid(variableh, 120, 11)
		imssded = Mid(variableh, 144, 11)
		VI = tratamiento & Mid(variableh, 409, 8)
		
		vacat = tratamiento & Mid(variableh, 457, 8)
		septvac = tratamiento & Mid(variableh, 465, 8)
		
		interioridad = Mid(variableh, 131, 12)
		IM = Mid(variableh, 168, 11)
		
		pcorte = Mid(variableh, 191, 2)
		Inf90 = Mid(variableh, 297, 8)
		Inf20 = Mid(variableh, 305, 8)
		DEDTRA = Mid(variableh, 213, 8)
		
		' Vacation days are vacation pay divided by the daily amount, with a guard against a zero
		' divisor. For example, 1500 / 300 gives 5, and with 7 at position 18 the days shown
		' become 12.
		If Val(vacac) > 0 And Val(DEDTRA) > 0 Then
			DIAS = Val(vacac) / Val(DEDTRA)
		Else
			DIAS = 0
		End If
		
		iii = Val(subsidppe) + DIAS
		factor = 8
		
		NUMEROS2(fff, iii, factor)
		subsidppe = fff
		
		cm1 = Mid(variableh, 6, 6)
		cm2 = Mid(variableh, 12, 6)
		Desnomfin = cm1
		desnomfin2 = cm2
		letra3 = Mid(variableh, 374, 11)
		letra4 = Mid(variableh, 386, 11)
		letra5 = Mid(variableh, 398, 11)
		' At this point either no receipt exists yet or pendiente is 1, so control goes to
		' Ciclo10.
		If renglonescreados = 0 Or pendiente = 1 Then GoTo Ciclo10
Ciclo5: 
		factor12 = 0
		GoTo Ciclo16
Ciclo7: 
		empleado = Mid(variableh, 1, 4)
		renglonescreados = 1
		leidos = 1
		pag2 = 0
		
Ciclo3: 
		ProgressBar1.Value = RC1
		RC1 = RC1 + 1
		
		GoTo Ciclo
		
Ciclo10: 
		' If no master row matches, the header is skipped and only the body is printed.
		If renglon > (LOF(2) / 600) Then
			
			pendiente = 0
			GoTo Ciclo5
		End If
		
		' renglon is never reset to 1, so a master row is found only at or after the row matched
		' for the previous receipt.
		FileGet(2, variablev, renglon, True)
		
		If VB.Left(variablev, 4) = VB.Left(variableh, 4) Then
			GoTo cabecera
		End If
		GoTo Ciclo12
		
Ciclo13: 
		' The name text joins two master fields and turns each "$" into a space.
		variablex = Mid(variablev, 6, 22) & Mid(variablev, 127, 15)
		For renglon2 = 1 To Len(variablex)
			If Mid(variablex, CInt(renglon2), 1) = "$" Then
				Mid(variablex, CInt(renglon2), 1) = " "
			End If
		Next 
		letra2 = variablex
		
		suma2 = Mid(variablev, 28, 10) & Mid(variablev, 124, 3)
		
		nombre1 = Mid(variablev, 38, 11)
		nombre2 = Mid(variablev, 50, 11)
		
		puesto = Mid(variablev, 93, 18)
		Deps = Mid(variablev, 161, 20)
		
		' The daily hours come from HHMM digits at positions 157 to 160, so "0730" gives 7.5.
		horas = Val(Mid(variablev, 157, 2))
		minutos = Val(Mid(variablev, 159, 2))
		hhhddd = horas + (minutos / 60)
		
		' Hours per day are capped at 8. If both time fields are blank, hhhddd is zero and there
		' is no hourly rate.
		If hhhddd > 8 Then
			hhhddd = 8
		End If
		
		' Double overtime is hours times hourly rate times 2, where the hourly rate is Inf90
		' divided by hhhddd. Example: subsidrenf 9, Inf90 400, hhhddd 8 gives 9 * 50 * 2 = 900.
		' Without conse or hours, all of ISRA counts as double.
		If Val(conse) > 0 And hhhddd > 0 Then
			iii = Val(subsidrenf) * (Val(Inf90) / hhhddd) * 2
			factor = 11
			NUMEROS(fff, iii, factor)
			t27 = fff
		Else
			iii = Val(ISRA)
			factor = 11
			NUMEROS(fff, iii, factor)
			t27 = fff
		End If
		
		' Triple overtime is whatever is left of ISRA. For example, ISRA 1200 minus a double part
		' of 900 gives 300.
		iii = Val(ISRA) - Val(t27)
		factor = 11
		NUMEROS(fff, iii, factor)
		t28 = fff
		
		iii = Val(subsidrenf) + Val(conse)
		eee = 8
		NUMEROS(fff, iii, eee)
		sumahoras = fff
		POSY = POSY + fff5
		e.Graphics.DrawString(sangria & VB.Space(30) & letra2, font5, Brushes.Black, complem, POSY)
		POSY = POSY + fff5
		
		e.Graphics.DrawString(sangria & VB.Space(30) & VB.Left(suma2, 4) & Mid(suma2, 5, 6) & Mid(suma2, 11, 3) & VB.Space(25) & nombre1, font5, Brushes.Black, complem, POSY)
		pendiente = 0
		GoTo Ciclo5
		
Ciclo12: 
		renglon = renglon + 1
		GoTo Ciclo10
		
noocurremas: 
		' z2 steps through 1, 19 and 37. Then 55 exceeds 53 and it wraps back to 1.
		z2 = z2 + 18
		If z2 > 53 Then
			z2 = 1
		End If
		
		If letra = 1 Then
			GoTo finio
		End If
		If letra = 2 Then
			GoTo Ciclo4
		End If
Ciclo16: 
		POSY = POSY + fff5
		e.Graphics.DrawString(sangria & " ", font5, Brushes.Black, complem, POSY)
		POSY = POSY + fff5
		e.Graphics.DrawString(sangria & " ", font5, Brushes.Black, complem, POSY)
		
		' The salary line is IE minus the seventh-day pay. Each line below is added only when its
		' amount is above zero, and always in this fixed order.
		iii = Val(IE) - Val(vacat)
		eee = 11
		
		NUMEROS(fff, iii, eee)
		suma1 = fff
		
		If Val(suma1) > 0 Then
			TES8(factor2) = "Sueldo             " & suma1
			factor2 = factor2 + 1
		End If
		
		If Val(vacat) > 0 Then
			TES8(factor2) = "Septimo Dia        " & vacat
			factor2 = factor2 + 1
		End If
		
		If Val(t27) > 0 Then
			TES8(factor2) = "Horas Extras Dobles" & t27
			factor2 = factor2 + 1
		End If
		
		If Val(t28) > 0 Then
			TES8(factor2) = "Horas Extras Triple" & t28
			factor2 = factor2 + 1
		End If
		
		If Val(muestransdd) > 0 Then
			TES8(factor2) = reporte1 & muestransdd
			factor2 = factor2 + 1
		End If
		
		If Val(dtosppp) > 0 Then
			TES8(factor2) = reporte2 & dtosppp
			factor2 = factor2 + 1
		End If
		
		If Val(sup8) > 0 Then
			TES8(factor2) = reporte3 & sup8
			factor2 = factor2 + 1
		End If
		
		If Val(dtosvvv) > 0 Then
			TES8(factor2) = reporte4 & dtosvvv
			factor2 = factor2 + 1
		End If
		
		If Val(O6) > 0 Then
			TES8(factor2) = reporte6 & O6
			factor2 = factor2 + 1
		End If
		
		If Val(letra6) > 0 Then
			TES8(factor2) = "ISR A FAVOR ANUAL  " & letra6
			factor2 = factor2 + 1
		End If
		
		If Val(sup39) > 0 Then
			TES8(factor2) = "ISR AJUSTADO SUBSID" & sup39
			factor2 = factor2 + 1
		End If
		
		If Val(letra7) > 0 Then
			TES8(factor2) = "SUBSIDI PAG. ERROR " & letra7
			factor2 = factor2 + 1
		End If
		
		If Val(VP) > 0 Then
			TES8(factor2) = "PTU                " & VP
			factor2 = factor2 + 1
		End If
		
		If Val(sup22) > 0 Then
			TES8(factor2) = "Aguinaldo          " & sup22
			factor2 = factor2 + 1
		End If
		
		iii = Val(vacac) - Val(septvac)
		eee = 11
		NUMEROS(fff, iii, eee)
		Pri1 = fff
		If Val(Pri1) > 0 Then
			TES8(factor2) = "Vacaciones         " & Pri1
			factor2 = factor2 + 1
		End If
		
		If Val(septvac) > 0 Then
			TES8(factor2) = "Septimo Dia Vac.   " & septvac
			factor2 = factor2 + 1
		End If
		
		If Val(VC) > 0 Then
			TES8(factor2) = "Prima Vacacional   " & VC
			factor2 = factor2 + 1
		End If
		
		If Val(Tot) > 0 Then
			TES8(factor2) = "Prima Dominical    " & Tot
			factor2 = factor2 + 1
		End If
		
		If Val(CHEQ) > 0 Then
			TES8(factor2) = reporte5 & CHEQ
			factor2 = factor2 + 1
		End If
		
		If Val(TS) > 0 Then
			TES8(factor2) = "Subsidio P/ Empleo " & TS
			factor2 = factor2 + 1
		End If
		
		If Val(letra3) > 0 Then
			TES8(factor2) = "Indem 90 Dias      " & letra3
			factor2 = factor2 + 1
		End If
		
		If Val(letra4) > 0 Then
			TES8(factor2) = "Indem 20 Dias      " & letra4
			factor2 = factor2 + 1
		End If
		
		If Val(letra5) > 0 Then
			TES8(factor2) = "Prima Antiguedad   " & letra5
			factor2 = factor2 + 1
		End If
		
		' A leading "-" in the 12-character field makes it a subsidy shown as an earning. Taking
		' the right 11 characters drops the sign, so "-     150.00" gives SP "     150.00".
		' Otherwise the amount is ISR and goes to SN as a deduction.
		If VB.Left(interioridad, 1) = "-" Then
			SP = VB.Right(interioridad, 11)
			
			SN = "      0.0"
		Else
			
			SN = VB.Right(interioridad, 11)
			SP = "        .00"
			GoTo Ciclo23
		End If
		TES8(factor2) = "Subsidio P/ Empleo " & SP
		factor2 = factor2 + 1
Ciclo23: 
		
		If VB.Left(interioridad, 1) = "-" Then
		Else
			
			If Val(VB.Right(interioridad, 11)) > 0 Then
				TES9(factor3) = "ISR                " & VB.Right(interioridad, 11)
				factor3 = factor3 + 1
			End If
		End If
		
		If Val(imssded) > 0 Then
			TES9(factor3) = "IMSS               " & imssded
			factor3 = factor3 + 1
		End If
		
		If Val(DEDIC) > 0 Then
			TES9(factor3) = "R.C.V.             " & DEDIC
			factor3 = factor3 + 1
		End If
		
		If Val(acep) > 0 Then
			TES9(factor3) = prefon2 & acep
			factor3 = factor3 + 1
		End If
		
		If Val(isrpagar) > 0 Then
			TES9(factor3) = "ISR A PAGAR ANUAL  " & isrpagar
			factor3 = factor3 + 1
		End If
		
		If Val(fesp) > 0 Then
			TES9(factor3) = "AJUSTE AL SUBSIDIO " & fesp
			factor3 = factor3 + 1
		End If
		
		If Val(Val7) > 0 Then
			TES9(factor3) = "AJUSTE EN SUB.PAGAD" & Val7
			factor3 = factor3 + 1
		End If
		
		If Val(IM) > 0 Then
			TES9(factor3) = "INFONAVIT          " & IM
			factor3 = factor3 + 1
		End If
		
		If Val(EFECT) > 0 Then
			TES9(factor3) = "FONACOT 1          " & EFECT
			factor3 = factor3 + 1
		End If
		
		If Val(VI) > 0 Then
			TES9(factor3) = prefon1 & VI
			factor3 = factor3 + 1
		End If
		
		If Val(VV) > 0 Then
			TES9(factor3) = reporte7 & VV
			factor3 = factor3 + 1
		End If
		
		If Val(ISRR) > 0 Then
			TES9(factor3) = reporte8 & ISRR
			factor3 = factor3 + 1
		End If
		
		If Val(PTTP) > 0 Then
			TES9(factor3) = reporte9 & PTTP
			factor3 = factor3 + 1
		End If
		
		If vacio3 = 0 Or vacio3 = 3 Then
			concepto1 = "Pension Alimenticia"
		Else
			concepto1 = "Fondo de Ahorro    "
		End If
		
		If Val(fond) > 0 Then
			TES9(factor3) = concepto1 & fond
			factor3 = factor3 + 1
		End If
		
		If cualfedia = 0 Or cualfedia = 3 Then
			concepto2 = "Pension Alimenticia"
		Else
			concepto2 = "Fondo de Ahorro    "
		End If
		
		If Val(letraque) > 0 Then
			TES9(factor3) = concepto2 & letraque
			factor3 = factor3 + 1
		End If
		
		If Val(DEDSSSD) > 0 Then
			TES9(factor3) = reporte10 & DEDSSSD
			factor3 = factor3 + 1
		End If
		
		If Val(DEDSS) > 0 Then
			TES9(factor3) = ptu & DEDSS
			factor3 = factor3 + 1
		End If
		
		' The loop follows the longer column and stops at that column's next free slot. The
		' shorter column is printed blank past its own end.
		If factor2 > factor3 Then
		Else
			GoTo Ciclo9
		End If
		
		For factor = 1 To 24
			
			If factor = factor2 Then
				GoTo Ciclo0
			End If
			seu1 = Mid(TES8(factor), 1, 19) & Mid(TES8(factor), 20, 11)
			
			If factor >= factor3 Then
				seu2 = " "
			Else
				seu2 = VB.Space(26) & Mid(TES9(factor), 1, 19) & Mid(TES9(factor), 20, 11)
			End If
			
			POSY = POSY + fff5
			e.Graphics.DrawString(sangria & VB.Space(5) & seu1 & seu2, font5, Brushes.Black, complem, POSY)
		Next 
Ciclo0: 
		' Blank lines fill the body down to line flet7. For example, stopping at factor 5 with
		' flet7 10 adds six blank lines. When Ciclo9 runs through all 24 rows without reaching its
		' stop slot, it skips this padding.
		ultimo = flet7
		For libre = factor To ultimo
			POSY = POSY + fff5
			e.Graphics.DrawString(sangria & " ", font5, Brushes.Black, complem, POSY)
		Next 
		GoTo Ciclo18
		
Ciclo9: 
		For factor = 1 To 24
			
			If factor = factor3 Then
				GoTo Ciclo0
			End If
			If factor >= factor2 Then
				seu1 = VB.Space(30)
			Else
				seu1 = Mid(TES8(factor), 1, 19) & Mid(TES8(factor), 20, 11)
			End If
			
			POSY = POSY + fff5
			e.Graphics.DrawString(sangria & VB.Space(5) & seu1 & VB.Space(26) & Mid(TES9(factor), 1, 19) & Mid(TES9(factor), 20, 11), font5, Brushes.Black, complem, POSY)
			
			seu2 = VB.Space(26) & Mid(TES9(factor), 1, 19) & Mid(TES9(factor), 20, 11)
		Next 
		
Ciclo18: 
		' ISRA and vacac enter in full, because they already contain the double and triple
		' overtime and the vacation and seventh-day vacation parts listed separately.
		vacio2 = Val(ISRA) + Val(muestransdd) + Val(dtosppp) + Val(sup8) + Val(dtosvvv) + Val(O6) + Val(VP) + Val(sup22) + Val(vacac) + Val(VC) + Val(Tot) + Val(letra6) + Val(sup39) + Val(letra7) + Val(CHEQ) + Val(TS) + Val(letra3) + Val(letra4) + Val(letra5)
		
		' Net pay is IE plus the extra earnings and any subsidy, minus every deduction including
		' SN.
		neto = Val(IE) + vacio2 + Val(SP) - (Val(imssded) + Val(VV) + Val(DEDSS) + Val(DEDSSSD) + Val(DEDIC) + Val(acep) + Val(isrpagar) + Val(fesp) + Val(Val7) + Val(fond) + Val(letraque) + Val(ISRR) + Val(PTTP) + Val(IM) + Val(EFECT) + Val(VI) + Val(SN))
		
		iii = Val(IE) + vacio2 + Val(SP)
		eee = 11
		
		NUMEROS(fff, iii, eee)
		Ep3 = fff
		
		iii = Val(imssded) + Val(SN) + Val(VV) + Val(DEDSS) + Val(DEDSSSD) + Val(DEDIC) + Val(acep) + Val(isrpagar) + Val(fesp) + Val(Val7) + Val(fond) + Val(letraque) + Val(ISRR) + Val(PTTP) + Val(IM) + Val(EFECT) + Val(VI)
		eee = 11
		
		NUMEROS(fff, iii, eee)
		Deduc = fff
		
		iii = neto
		eee = 11
		
		NUMEROS(fff, iii, eee)
		com = fff
		
		POSY = POSY + fff5
		' The net is printed on the RFC line.
		e.Graphics.DrawString(sangria & VB.Space(26) & "RFC  = " & rrr & VB.Space(19) & "$" & com, font5, Brushes.Black, complem, POSY)
		POSY = POSY + fff5
		' The day count with vacation days added and the overtime hours field share the IMSS line.
		e.Graphics.DrawString(sangria & VB.Space(26) & "IMSS = " & imss & VB.Space(16) & subsidppe & VB.Space(17) & subsidrenf, font5, Brushes.Black, complem, POSY)
		POSY = POSY + fff5
		e.Graphics.DrawString(sangria & VB.Space(62) & VB.Right(suma3, 3) & ":" & VB.Right(suma4, 3) & VB.Space(16) & conse, font5, Brushes.Black, complem, POSY)
		RC3 = RC3 + 1
		
		' The third receipt ends the page and leaves RC1 on that receipt for the next page to
		' advance from.
		If RC3 = 3 Then
			RC3 = 0
			GoTo finect
		End If
		
		' Both lists are cleared and restarted at slot 1 before the next receipt.
		For factor = 1 To 24
			TES8(factor) = ""
			TES9(factor) = ""
		Next 
		
		factor3 = 1
		factor2 = 1
		
		GoTo Ciclo7
finio: 
		' Cancela is set by any receipt reaching Ciclo4, so the message appears only when nothing
		' matched in this call.
		If Cancela <> 0 Then GoTo fin
		
		MsgBox("El Departamento " & dialc & " no se ha capturado")
		FileClose()
		' The form's load routine is run again after every open file is closed.
		Call duro18_LOAD1(Me, New System.EventArgs())
		
		GoTo fin
finect: 
		' RC1 is still the record just printed, so another page is requested only when a record
		' after it passes the filter.
		If RC1 < (LOF(1) / 600) Then
			' HayOtroRecibo reads file 1, so this call has to come before fin closes the files.
			e.HasMorePages = HayOtroRecibo(RC1 + 1, dialc, diaantes, clave)
		Else
			e.HasMorePages = False
		End If
		
fin: 
		' FileClose with no arguments closes every open file number, including the text copy
		' opened as file 7.
		FileClose()
		
		ProgressBar1.Visible = False
		font5.Dispose()
		font4.Dispose()
		
	End Sub
	
	''' <summary>
	''' Scans movement records from desde to the end and returns True at the first one that passes
	''' the same filter Ciclo applies. It needs file 1 to be open already. It returns False when
	''' desde lies past the last record.
	''' </summary>
	Private Function HayOtroRecibo(ByVal desde As Double, ByVal dialc As String, ByVal diaantes As String, ByVal clave As String) As Boolean
		Dim registro As String
		Dim rr As Double
		registro = New String(" "c, 600)
		For rr = desde To (LOF(1) / 600)
			FileGet(1, registro, rr, True)
			' With no department set, an empty key accepts any record. A non-empty key must equal
			' the first four characters.
			If dialc = "" Or dialc = "00" Then
				If clave = "" Or VB.Left(registro, 4) = clave Then Return True
			ElseIf Mid(registro, 191, 2) = dialc And Mid(registro, 489, 2) = diaantes Then
				Return True
			End If
		Next
		Return False
	End Function
End Class
