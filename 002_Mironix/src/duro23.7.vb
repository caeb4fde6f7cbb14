' Handles key-ups on the duro23 form's text boxes. Up (38) and Down (40) move focus along Text1,
' Text2, Text3, Text4, Text6, Text7 and Text21, selecting the whole text. Down on Text2
' binary-searches fixed-length random files to reject a payroll date already captured for the
' worker key. It then fills labels from the worker's master record. F1 (112) on Text3 and Text6
' prorates amounts from day counts between the Label17 and Text1 dates, times a daily amount from
' Label16 or Label25, so Text2's lookup must run first.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro23
	Inherits System.Windows.Forms.Form
	
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
		End If
		' Only Down starts the lookup; every other key leaves the handler here.
		If KeyCode <> 40 Then
			Exit Sub
		End If
		Dim bandera, ddd, REG4 As Double
		Dim fna, fedia, ana, Nombre, fecbaj, Tit, BuscNomFec, BuscNomCla, Buscristobal, txt, fecsin As String
		Dim dia, mes, cant, pla, Est, limite, salbas, supdosifecha As Double
		Dim BusFCap, Buscve, condonacion, Fechanac1, BusCveFec, BusCalve, Clave As String
		Dim za, za1, za2, za3, za4, za5, za6 As Double
		Dim BusNomCom, IMSDI, CasaC, FN30, FN70, AcumIva, SalDia, dar As String
		Dim I, DiasAgui, Salario, fechadelsis As Double
		Dim reg01, reg1, reg As String
		' The buffers match the record lengths given to FileOpen below (600 and 150), so each
		' FileGet fills one whole record.
		reg01 = New String(CChar(" "), 600)
		reg1 = New String(CChar(" "), 600)
		reg = New String(CChar(" "), 150)
		' The MCIA.TXT value is appended to most file names below, choosing one set of files.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, ana)
		FileClose(1)
		
		' The last two characters of the FEDIA value pick which NOM file is opened as file 6.
		FileOpen(1, La400.Text & "FEDIA" & ana & ".TXT", OpenMode.Input)
		Input(1, fedia)
		fna = fedia
		FileClose(1)
		
		Dim cal(100) As String
		limite = 1
		FileOpen(1, La400.Text & "GENPRE" & ana & ".TXT", OpenMode.Input)
		Input(1, Est)
		FileClose(1)
		
		FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
		Input(1, pla)
		FileClose(1)
		
		FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
		Input(1, cant)
		FileClose(1)
		
		FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
		Input(1, dia)
		Input(1, mes)
		FileClose(1)
		
		' Files 1, 3 and 6 stay open across the label jumps; each exit path calls FileClose()
		' without arguments, which closes them all.
		FileOpen(3, La400.Text & "MSTDEP" & ana & ".TXT", OpenMode.Random, , , 150)
		FileOpen(1, La400.Text & "MSTNOM" & ana & ".TXT", OpenMode.Random, , , 600)
		FileOpen(6, La400.Text & "NOM" & Microsoft.VisualBasic.Right(fna, 2) & ana & ".TXT", OpenMode.Random, , , 600)
		
		salbas = 1
		supdosifecha = 1
		
		BusFCap = Text1.Text
		' The key is padded or cut to four characters to match the four-character key at the start
		' of each record.
		Buscve = Microsoft.VisualBasic.Left(Text2.Text & Space(4), 4)
		condonacion = BusFCap
		' Swaps the first and last two-character groups, e.g. "150324" becomes "240315", so string
		' comparison orders by the last group first.
		condonacion = Microsoft.VisualBasic.Right(condonacion, 2) & Mid(condonacion, 3, 2) & Microsoft.VisualBasic.Left(condonacion, 2)
		Fechanac1 = condonacion
		BusCveFec = Buscve & condonacion
		' Control starts at salvaje; the labels above are reached only by GoTo.
		GoTo salvaje
		
SobreLapso: 
		
		' bandera = 1 here means salvaje found a matching payroll record, which is reported as a
		' duplicate; otherwise the worker key is searched in MSTNOM.
		If bandera = 1 Then
			bandera = 0
			GoTo FecNom
		Else
			BusCalve = Buscve
			GoTo BusNoAltaPer
		End If
		
SobreLapsoNo: 
		
		If bandera = 1 Then
			bandera = 0
			FileClose()
			Exit Sub
		Else
			FileClose()
			GoTo salvaNomina
		End If
BusNoAltaPer: 
		
		' Binary search over 600-byte records sorted by their first four characters. za1 is a
		' fractional cursor and za4/za5 the step, halved each pass. With 8 records the step falls
		' from 8 below 0.01 after ten halvings, ending the search.
		za = LOF(1) / 600
		za1 = LOF(1) / 600
		za2 = Int(za1)
		za3 = (za1 - za2) + 1
		za4 = za
		za5 = za1
		
BusOtraNo: 
		' Clamps the record number to 1..record count before reading.
		If za < 1 Then
			za = 1
		End If
		
		If za > LOF(1) / 600 Then
			za = LOF(1) / 600
		End If
		FileGet(1, reg1, za, True)
		If za5 < 0.01 Then
			Clave = ""
			GoTo SobreLapsoNo
		End If
		txt = reg1
		za4 = za4 / 2
		za5 = za5 / 2
		Buscristobal = Mid(txt, 1, 4)
		' A greater record key moves the cursor back by the step, a smaller one forward; equality
		' falls through to AltaDosi with txt holding the matching record.
		If Buscristobal > BusCalve Then
			za = za - za4
			za1 = za1 - za5
			' The record read next is the integer part of the fractional cursor za1.
			za = Int(za1)
			za2 = Int(za1)
			za3 = (za1 - za2) + 1
			GoTo BusOtraNo
		End If
		If Buscristobal < BusCalve Then
			za = za + za4
			za1 = za1 + za5
			za = Int(za1)
			za2 = Int(za1)
			za3 = (za1 - za2) + 1
			GoTo BusOtraNo
		End If
		
AltaDosi: 
		' The displayed name joins two fields and turns each "$" into a space.
		BusNomCom = Mid(txt, 6, 22) & Mid(txt, 127, 15)
		For I = 1 To Len(BusNomCom)
			If (Mid(BusNomCom, I, 1) = "$") Then Mid(BusNomCom, I, 1) = " "
		Next 
		IMSDI = Mid(txt, 49, 12)
		CasaC = Mid(txt, 61, 12)
		FN30 = BusNomCom
		FN70 = Mid(txt, 5, 1)
		' The two-character code at 142 becomes the key searched in MSTDEP at BusNoAlta.
		Clave = Mid(txt, 142, 2)
		AcumIva = Mid(txt, 73, 6)
		BusCalve = Clave
		GoTo BusNoAlta
		
AltaTres: 
		' With Est = 1, each of pla and cant equal to 1 adds 10% rounded to cents: 200.00 with
		' both flags gives 200 + 20 + 20 = 240.00.
		DiasAgui = Val(IMSDI)
		
		If (pla = 1 And Est = 1) Then DiasAgui = DiasAgui + Int((Val(IMSDI)) * 100 * (0.1) + 0.5) / 100
		
		If ((cant = 1 And Est = 1)) Then DiasAgui = DiasAgui + Int((Val(IMSDI)) * 100 * (0.1) + 0.5) / 100
		
		Salario = DiasAgui
		fechadelsis = 11
		
		' Parenthesised arguments pass copies; the text NUMEROS leaves in dar goes to Label16.
		NUMEROS(dar, (Salario), (fechadelsis))
		
		SalDia = dar
		
		' Label16 and Label17 set here are the inputs of the F1 calculations in Text3 and Text6.
		Label13.Text = FN30
		Label14.Text = IMSDI
		Label15.Text = CasaC
		Label16.Text = SalDia
		Label17.Text = AcumIva
		bandera = 1
		GoTo SobreLapsoNo
salvaje:
		' Same halving search over the NOM file; an empty file goes straight to SobreLapso with
		' bandera still 0.
		za = LOF(6) / 600
		za1 = LOF(6) / 600
		za2 = Int(za1)
		za3 = (za1 - za2) + 1
		za4 = za
		za5 = za1
		If LOF(6) / 600 = 0 Then GoTo SobreLapso
BusOtra: 
		If za < 1 Then
			za = 1
		End If
		
		If za > LOF(6) / 600 Then
			za = LOF(6) / 600
		End If
		FileGet(6, reg01, za, True)
		
		If za5 < 0.01 Then
			GoTo SobreLapso
		End If
		txt = reg01
		
		za4 = za4 / 2
		za5 = za5 / 2
		BuscNomCla = Mid(txt, 6, 6)
		BuscNomCla = Microsoft.VisualBasic.Right(BuscNomCla, 2) & Mid(BuscNomCla, 3, 2) & Microsoft.VisualBasic.Left(BuscNomCla, 2)
		Buscristobal = Mid(txt, 1, 4) & BuscNomCla
		If Buscristobal > BusCveFec Then
			za = za - za4
			za1 = za1 - za5
			za = Int(za1)
			za2 = Int(za1)
			za3 = (za1 - za2) + 1
			GoTo BusOtra
		End If
		If Buscristobal < BusCveFec Then
			za = za + za4
			za1 = za1 + za5
			za = Int(za1)
			za2 = Int(za1)
			za3 = (za1 - za2) + 1
			GoTo BusOtra
		End If
		
		' Several records can share key and date, and the search may land on any of them, so it
		' backs up five records and scans forward.
		za = za - 5
		If za <= 0 Then
			za = 1
		End If
		
BusOtraSi: 
		If za > LOF(6) / 600 Then
			bandera = 0
			GoTo SobreLapso
		End If
		FileGet(6, reg01, za, True)
		txt = reg01
		BuscNomCla = Mid(txt, 6, 6)
		BuscNomCla = Microsoft.VisualBasic.Right(BuscNomCla, 2) & Mid(BuscNomCla, 3, 2) & Microsoft.VisualBasic.Left(BuscNomCla, 2)
		Buscristobal = Mid(txt, 1, 4) & BuscNomCla
		fecsin = Mid(txt, 500, 1)
		BuscNomFec = Mid(txt, 12, 6)
		BuscNomFec = Microsoft.VisualBasic.Right(BuscNomFec, 2) & Mid(BuscNomFec, 3, 2) & Microsoft.VisualBasic.Left(BuscNomFec, 2)
		' Records are ordered, so once key, date and the regrouped date at 12–17 pass the search
		' key followed by the entry date, no later record can match.
		If Buscristobal & BuscNomFec > BusCveFec & Fechanac1 Then
			bandera = 0
			GoTo SobreLapso
		End If
		' A duplicate also needs "6" at position 500; otherwise the scan moves to the next record.
		If Buscristobal & BuscNomFec & fecsin = BusCveFec & Fechanac1 & "6" Then
		Else
			za = za + 1
			GoTo BusOtraSi
		End If
		bandera = 1
		GoTo SobreLapso
salvaNomina: 
		MsgBox("Esta Clave del Trabajador no existe")
		FileClose()
		Text2.Focus()
		Exit Sub
FecNom: 
		MsgBox("Esta Fecha de la Nomina ya se Capturo")
		FileClose()
		Text1.Focus()
		Exit Sub
BusNoAlta: 
		' Halving search over 150-byte MSTDEP records keyed by characters 4–5, with the position
		' rounded to a whole record. If nothing matches, AltaTres still runs and Label19 keeps its
		' old text.
		za1 = LOF(3) / 150
		za6 = za1
BusDos: 
		If za1 < 1 Then
			za1 = 1
		End If
		
		If za1 > LOF(3) / 150 Then
			ddd = 1
			GoTo AltaTres
		End If
		FileGet(3, reg, za1, True)
		If za6 < 0.01 Then
			ddd = 1
			GoTo AltaTres
		End If
		za6 = za6 / 2
		Tit = Mid(reg, 4, 2)
		fecbaj = Mid(reg, 4, 2)
		If Tit > BusCalve Then
			za1 = Int(za1 - za6 + 0.5)
		End If
		If Tit < BusCalve Then
			za1 = Int(za1 + za6 + 0.5)
		End If
		If Tit <> BusCalve Then GoTo BusDos
		
		Nombre = Mid(reg, 12, 15)
		' Str puts a leading space before non-negative numbers in Label19.
		REG4 = Val(Mid(reg, 132, 2))
		Label19.Text = Str(REG4)
		
		GoTo AltaTres
	End Sub
	
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim Dia, jMes, jDia, jAno, DifDias, jDiasMes, jData2, Massalario, Vencimiento, jndVac, primera, fdata, ndata, limite As Double
		Dim FecIni, FecIni2, Base510, dia1, data, ana, siglo As String
		If KeyCode = 38 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		If KeyCode = 40 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
		If KeyCode = 112 Then
			Dia = Val(Text3.Text)
			FecIni2 = Text1.Text
			FecIni = Label17.Text
			' Base510 is "0101" plus Text1's two-digit year.
			Base510 = "0101" & Microsoft.VisualBasic.Right(Text1.Text, 2)
			dia1 = Base510
			FileClose(1)
			Dim cal(100) As String
			limite = 1
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, ana)
			FileClose(1)
			' Two-digit years above "25" (string comparison) become 19xx, others 20xx: "98" gives
			' 1998, "07" gives 2007. Each date becomes eight characters.
			If Microsoft.VisualBasic.Right(FecIni, 2) > "25" Then
				siglo = "19"
			Else
				siglo = "20"
			End If
			FecIni = Microsoft.VisualBasic.Left(FecIni, 4) & siglo & Microsoft.VisualBasic.Right(FecIni, 2)
			
			If Microsoft.VisualBasic.Right(FecIni2, 2) > "25" Then
				siglo = "19"
			Else
				siglo = "20"
			End If
			FecIni2 = Microsoft.VisualBasic.Left(FecIni2, 4) & siglo & Microsoft.VisualBasic.Right(FecIni2, 2)
			If Microsoft.VisualBasic.Right(Base510, 2) > "25" Then
				siglo = "19"
			Else
				siglo = "20"
			End If
			Base510 = Microsoft.VisualBasic.Left(Base510, 4) & siglo & Microsoft.VisualBasic.Right(Base510, 2)
			' An empty or zero Text3 counts as 15 days.
			If Dia = 0 Then Dia = 15
			GoTo ProcVac
CalVacas: 
			' CalVacas writes the amount to Text4 and moves focus to Text6.
			fdata = primera
			ndata = 11
			NUMEROS(data, (fdata), (ndata))
			Text4.Text = data
			Text6.Focus()
			GoTo Seguir
ProcVac: 
			jMes = Val(Microsoft.VisualBasic.Left(FecIni2, 2))
			jDia = Val(Mid(FecIni2, 3, 2))
			jAno = Val(Microsoft.VisualBasic.Right(FecIni2, 4))
			' The value at positions 3–4 goes to DIASMES; its outputs, less the first two digits,
			' give jData2 for the Text1 date.
			Rutinas.DIASMES(jDia, DifDias, jDiasMes)
			jData2 = DifDias - (jDiasMes - jMes)
			' Combo1 "N" takes the daily amount from Label16; any other text takes Label25.
			If Combo1.Text = "N" Then
				Massalario = Val(Label16.Text)
			Else
				Massalario = Val(Label25.Text)
			End If
			jMes = Val(Microsoft.VisualBasic.Left(FecIni, 2))
			jDia = Val(Mid(FecIni, 3, 2))
			jAno = Val(Microsoft.VisualBasic.Right(FecIni, 4))
			' If the Label17 year is before Text1's, the whole jData2 span counts; otherwise the
			' part up to the Label17 date is subtracted.
			If jAno < Val(Microsoft.VisualBasic.Right(Base510, 4)) Then
				Vencimiento = jData2
			Else
				Rutinas.DIASMES(jDia, DifDias, jDiasMes)
				Vencimiento = jData2 - (DifDias - (jDiasMes - jMes + 1))
			End If
			' Dia 15 and Vencimiento 73 give 3 days; at 200.00 a day that is 600.00, rounded to
			' cents.
			jndVac = Dia / 365 * Vencimiento
			primera = jndVac * Massalario
			primera = Int(primera * 100 + 0.5) / 100
			GoTo CalVacas
Seguir: 
		End If
	End Sub
	
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up returns to Text3, Down goes on to Text6, selecting all text so typing replaces it.
		If KeyCode = 38 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
		If KeyCode = 40 Then
			Text6.Focus()
			Text6.SelectionStart = 0
			Text6.SelectionLength = Len(Text6.Text)
		End If
	End Sub
	
	Private Sub Text6_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text6.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim Dias, Diasa11, sumasa11, Dobabpri, Fp, Dobabgui, Dobabagui, FDAglal1, Dobl_Dif2 As Double
		Dim n11, n211, Vnom, br, d, a, b, c, sa11, DiasTot, abelito, PrimaAnt, fdata, ndata As Double
		Dim mes, dia, f, DiasAc, DiasMes, var, Deb, Derb, Datos, Diastotal, sumanae, ar, Rar, Vn As Double
		Dim Pb, Puesto, tvac, data, PubPad, ana, siglo As String
		If KeyCode = 38 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
		If KeyCode = 40 Then
			Text7.Focus()
			Text7.SelectionStart = 0
			Text7.SelectionLength = Len(Text7.Text)
		End If
		If KeyCode = 112 Then
			' This handler reads the two VACA.TXT values as mes then dia; dia = 1 keeps n211 equal
			' to the daily amount, any other value scales it by 7/6.
			FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
			Input(1, mes)
			Input(1, dia)
			FileClose(1)
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, ana)
			FileClose(1)
			Dias = Val(Text6.Text)
			sumasa11 = Dias
			' Zero days route through calcto/calcto2, others through CalEntre; abelito tells sigo8
			' where to return after ProcVacas.
			If Dias = 0 Then GoTo calcto
			abelito = 1
			GoTo ProcVacas
CalEntre: 
			sa11 = sumasa11
			' 15 days over DiasTot 365 gives n11 = 15. At d = 200, b = 3000.00; with n211 =
			' 233.33, a = 3500.00 and c = 500.00.
			n11 = sa11 / 365 * DiasTot
			b = Int(n11 * d * 100 + 0.5) / 100
			a = Int(n11 * n211 * 100 + 0.5) / 100
			c = a - b
			GoTo Seguir
calcto: 
			abelito = 2
			GoTo ProcVacas
calcto2: 
			sa11 = Dias
			n11 = sa11 / 365 * DiasTot
			b = Int(n11 * d * 100 + 0.5) / 100
			a = Int(n11 * n211 * 100 + 0.5) / 100
			c = a - b
Seguir: 
			' Text7 gets a, Text10 25% of b, Text21 c, Label24 a − c, and Label18 the day count.
			fdata = a
			ndata = 11
			NUMEROS(data, (fdata), (ndata))
			Text7.Text = data
			Vnom = d * Dias / 365
			Fp = d * Dias * 0.25 / 365
			Dobabpri = d * 15 / 365
			Dobabgui = b
			Dobabagui = PrimaAnt
			FDAglal1 = b * 0.25
			FDAglal1 = Int(FDAglal1 * 100 + 0.5) / 100
			Dobl_Dif2 = Dobabagui * 0.25
			Dobl_Dif2 = Int(Dobl_Dif2 * 100 + 0.5) / 100
			
			fdata = FDAglal1
			ndata = 11
			NUMEROS(data, (fdata), (ndata))
			Text10.Text = data
			fdata = c
			ndata = 11
			NUMEROS(data, (fdata), (ndata))
			Text21.Text = data
			fdata = a - c
			ndata = 11
			NUMEROS(data, (fdata), (ndata))
			PubPad = data
			Label24.Text = PubPad
			Label18.Text = tvac
			Text12.Focus()
			GoTo sigo9
ProcVacas: 
			If Combo1.Text = "N" Then
				d = Val(Label16.Text)
			Else
				d = Val(Label25.Text)
			End If
			If dia = 1 Then
				n211 = d
			Else
				n211 = d * 7 / 6
			End If
			Pb = Label17.Text
			Puesto = Text1.Text
			If Microsoft.VisualBasic.Right(Pb, 2) > "25" Then
				siglo = "19"
			Else
				siglo = "20"
			End If
			Pb = Microsoft.VisualBasic.Left(Pb, 4) & siglo & Microsoft.VisualBasic.Right(Pb, 2)
			If Microsoft.VisualBasic.Right(Puesto, 2) > "25" Then
				siglo = "19"
			Else
				siglo = "20"
			End If
			Puesto = Microsoft.VisualBasic.Left(Puesto, 4) & siglo & Microsoft.VisualBasic.Right(Puesto, 2)
			ar = Val(Microsoft.VisualBasic.Right(Pb, 4))
			Rar = Val(Microsoft.VisualBasic.Right(Puesto, 4))
			' Vn counts whole years between the two dates' years, minus one; a negative Vn skips
			' the split count.
			Vn = Rar - ar - 1
			If Vn >= 0 Then
			Else
				GoTo CalEntre2
			End If
			' Datos counts days from the Label17 date through 31 December, br from 1 January
			' through the Text1 date, each from DIASMES results.
			var = Val(Mid(Pb, 3, 2))
			Rutinas.DIASMES(var, DiasAc, DiasMes)
			Deb = DiasAc - (DiasMes - Val(Microsoft.VisualBasic.Left(Pb, 2)))
			var = 12
			Rutinas.DIASMES(var, DiasAc, DiasMes)
			Derb = DiasAc - (DiasMes - 31)
			Datos = Derb - Deb + 1
			var = 1
			Rutinas.DIASMES(var, DiasAc, DiasMes)
			Deb = DiasAc - (DiasMes - 1)
			var = Val(Mid(Puesto, 3, 2))
			Rutinas.DIASMES(var, DiasAc, DiasMes)
			Derb = DiasAc - (DiasMes - Val(Microsoft.VisualBasic.Left(Puesto, 2)))
			br = Derb - Deb + 1
			Diasa11 = Int(Vn * 365.25) + Datos + br
CalEntre2: 
			' Compares month-day (positions 3–4 then 1–2) of both dates. A later start month-day
			' uses the split count; otherwise Vn + 1 years, plus the days between the two
			' month-days at sigo7.
			If Microsoft.VisualBasic.Mid(Pb, 3, 2) & Microsoft.VisualBasic.Mid(Pb, 1, 2) > Mid(Puesto, 3, 2) & Microsoft.VisualBasic.Mid(Puesto, 1, 2) Then
				Diasa11 = Int(Vn * 365.25) + Datos + br
			Else
				Diasa11 = Int(((Vn) + 1) * 365.25)
				GoTo sigo7
			End If
			DiasTot = Diasa11
			Vnom = DiasTot / 365
			tvac = Str(DiasTot)
			Vacaciones(Vnom, f, mes, Dias)
			Diastotal = Datos + br
			' Above 365, DiasTot is cut to the days in the last partial year, so the proration
			' uses only that span.
			If DiasTot > 0 Then f = f - 1
			If DiasTot > 365 Then DiasTot = Diastotal
			GoTo sigo8
sigo7: 
			var = Val(Microsoft.VisualBasic.Mid(Pb, 3, 2))
			Rutinas.DIASMES(var, DiasAc, DiasMes)
			Deb = DiasAc - (DiasMes - Val(Microsoft.VisualBasic.Left(Pb, 2)))
			var = Val(Microsoft.VisualBasic.Mid(Puesto, 3, 2))
			Rutinas.DIASMES(var, DiasAc, DiasMes)
			Derb = DiasAc - (DiasMes - Val(Microsoft.VisualBasic.Left(Puesto, 2)))
			DiasTot = Diasa11 + (Derb - Deb + 1)
			sumanae = DiasTot
			tvac = Str(DiasTot)
			Vnom = DiasTot / 365
			Vacaciones(Vnom, f, mes, Dias)
			Diastotal = Derb - Deb + 1
			If DiasTot > 0 Then f = f - 1
			If DiasTot > 365 Then DiasTot = Diastotal
sigo8: 
			If abelito = 1 Then GoTo CalEntre
			If abelito = 2 Then GoTo calcto2
sigo9: 
		End If
	End Sub
	
	Private Sub Text7_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up returns to Text6, Down moves to Text21, selecting the whole text.
		If KeyCode = 38 Then
			Text6.Focus()
			Text6.SelectionStart = 0
			Text6.SelectionLength = Len(Text6.Text)
		End If
		If KeyCode = 40 Then
			Text21.Focus()
			Text21.SelectionStart = 0
			Text21.SelectionLength = Len(Text21.Text)
		End If
	End Sub
End Class
