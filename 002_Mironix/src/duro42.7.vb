' Handles the Enter key in Text20. It either reformats a value the user typed there, or computes
' that value from data files and form fields, and in both cases it refreshes the net total in
' Label22. On the computing path it reads control values from the MCIA, GRAEXE, FEDIA and MIN1
' files and searches the 600-byte NOM records for entries keyed by Text2 within a date range. It
' then reduces the amounts by MNT-based allowances and runs them through the TAR1 bracket table
' twice: once for the full amount and once for the Label14 (or Label25) base alone. It writes
' twelve times their difference to Text20. Control moves between labels with GoTo, and most
' amounts are kept multiplied by 100.
Imports VB = Microsoft.VisualBasic

Partial Public Class duro42
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents TextBox1 As System.Windows.Forms.TextBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Label22 As System.Windows.Forms.Label
#End Region 
	Private Sub Text20_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text20.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Only Enter (13) does any work; every other key reaches EventExitSub unchanged.
		If KeyAscii = 13 Then
			
			Dim STemp As String
			Dim NTemp As Double
			Dim LIQAUTO, REDON As String
			Dim MNO, MANO, LNA As String
			Dim RENGTAR, AA, MANO1, REGNOMINA, REGISTRO As String
			Dim MNT, MNT1 As Double
			Dim MESINI, ANOSERINI As Double
			Dim REGN, REGVAC, REGN1, REGTAR As Double
			Dim RENDDEB, LNOMSEROS, RENDSER, MNR, MN8, RENDET, RENDPR As Double
			Dim COD5, COD6, FETIQUETA As String
			Dim DEBE1, DEBE2, LNOMSER As Double
			Dim DIASER, DIASER1, HAY5 As Double
			Dim LNOM, LNOMDIA, MMOROSO As Double
			Dim FEC1, FEC2, OSC, OSC1, OSC2, ANOSER1 As String
			Dim FECHA1, FECHA2, FECHA3 As Double
			Dim DIAS, CORTO, LARGO, DIASSAB, DIASSAB1, DIASAN, DIASAN1, DIASAN2, DIASTOT As Double
			Dim ANOSER, MESSER, DIASSER, DIAVAC, MESVAC, ANOVAC As Double
			Dim MESSERINI, MESINIVAC, MESINISINVAC, LNOMTOT, LNOMACU As Double
			Dim MN2, MN3, MN4, MN5, MN6, MN7 As Double
			Dim DIVDIASSER, DIVMESSER, RENDVAC, DIVMES As Double
			Dim REG4, REG5, REG6, REG7, REG9, REG10, REG11, REG12, REG13, REG14, REG15, REG16, REG17, REG18, REG19 As Double
			Dim APAG1, APAG2, RSERVICIOS As Double
			Dim DIASPUNO, PRIMA, PUNOVAC, REGEXT, REND, RR As Double
			Dim DEBEG1, DEBEG2, HABER2, HABERG1 As Double
			Dim MENOSGRA, VALFIJO, DIVCUSTI, RESTO, APROVE, MESVACDEF As Double
			Dim RETANT, RETBASE, RETFIJO, RETFIJO1, RETFIJA, RETDESC, DESCUENTO, VALRETEN, VALRET As Double
			Dim AJUSTE1, AJUSTE2, AJUSTE3 As Double
			Dim INICIO, P1, P2, FILE21, FILE22 As Double
			Dim FDIAETI, LNOMPUN, LNOMPUN1, THAB, THAB1 As String
			Dim REFORMATO As Boolean = False
			
			' A non-empty Text20 is taken as entered: it is only reformatted, TextBox1 is left
			' alone and Label22 is recomputed from it.
			If Text20.Text <> "" Then
				DEBE2 = Val(Text20.Text)
				REFORMATO = True
				GoTo GRABAR
			End If
			
			' FileGet with StringIsFixedLength reads as many characters as the buffer holds, so
			' the buffers are pre-filled; 48 matches TAR1's record length.
			RENGTAR = New String(" "c, 48)
			AA = New String(" "c, 48)
			MANO1 = New String(" "c, 48)
			REGNOMINA = New String(" "c, 48)
			
			' FileOpen raises an error on a file number that is still open, so these are closed
			' first in case a previous Enter left them open.
			FileClose(1, 4, 6, 9)
			' MNO from MCIA.TXT in the current directory becomes a file-name suffix, and the last
			' two characters of MANO select the MIN1, TAR and NOM files.
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, MNO)
			FileClose(1)
			FileOpen(1, La400.Text & "GRAEXE" & MNO & ".TXT", OpenMode.Input)
			Input(1, LNA)
			FileClose(1)
			FileOpen(1, La400.Text & "FEDIA" & MNO & ".TXT", OpenMode.Input)
			Input(1, MANO)
			FileClose(1)
			FileOpen(1, La400.Text & "MIN1" & VB.Right(MANO, 2) & ".TXT", OpenMode.Input)
			Input(1, MNT)
			MNT1 = MNT
			FileClose(1)
			
			MESINI = 12
			ANOSERINI = 365
			
			' Each 48-character TAR1 row holds four 12-character numbers: lower bound (1–12),
			' upper bound (13–24), fixed amount (25–36) and rate (37–48), each read with Val and
			' scaled by 100.
			FileOpen(4, La400.Text & "TAR1" & VB.Right(MANO, 2) & ".TXT", OpenMode.Random, , , 48)
			REGN = 1
			FileOpen(6, La400.Text & "TAR2" & VB.Right(MANO, 2) & ".TXT", OpenMode.Random, , , 48)
			REGVAC = 1
			FileOpen(9, La400.Text & "NOM" & VB.Right(MANO, 2) & MNO & ".TXT", OpenMode.Random, , , 600)
			REGN1 = 1
			
			RENDDEB = Val(Text12.Text)
			LNOMSEROS = Val(Text4.Text)
			RENDSER = Val(Text7.Text)
			MNR = Val(Text10.Text)
			MN8 = Val(Text13.Text)
			RENDET = Val(Text15.Text)
			RENDPR = Val(Text17.Text)
			
			' NOM is scanned only when MNR or LNOMSEROS is positive; otherwise DIASER, DIASER1 and
			' HAY5 stay 0. COD5 is "0101" plus Text1's year, so the range runs from 1 January to
			' Text1.
			If MNR > 0 Then
				COD5 = "0101" & Mid(Text1.Text, 5, 2)
				COD6 = Text1.Text
				FETIQUETA = Text2.Text
				GoTo EMPEZ
				
			End If
			If LNOMSEROS > 0 Then
				COD5 = "0101" & Mid(Text1.Text, 5, 2)
				COD6 = Text1.Text
				FETIQUETA = Text2.Text
				GoTo EMPEZ
			End If
SUELDOS: 	
			' A matched NOM record with "8" at column 500 and a positive column-60 value clears
			' LNOMSEROS and Text4, so that amount drops out of both the calculation and Label22.
			If DIASER > 0 And HAY5 = 1 Then
				LNOMSEROS = 0
				Text4.Text = ""
			End If
			
			GoTo DUROS
			
FORMULARIO: 
			' Negative results are shown as 0.
			If DEBE2 < 0 Then
				DEBE2 = 0
			End If
			If DEBE1 < 0 Then
				DEBE1 = 0
			End If
			
GRABAR: 	
			NUMEROS(STemp, DEBE2, 11)
			Text20.Text = STemp
			If Not REFORMATO Then
				' LNOMSER accumulates in hundredths, so it is divided by 100 for display.
				NUMEROS(STemp, LNOMSER / 100, 11)
				TextBox1.Text = STemp
			End If
			
			' Label22 is the seven income boxes minus Text19 and the just-reformatted Text20.
			NTemp = Val(Text4.Text) + Val(Text7.Text) + Val(Text10.Text) + Val(Text12.Text) + Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) - (Val(Text19.Text) + Val(Text20.Text))
			NUMEROS(STemp, NTemp, 11)
			Label22.Text = STemp
			Command3.Focus()
			FileClose()
			GoTo EventExitSub
			
AMNOSER: 	
			LNOM = Val(Label16.Text)
			If Combo1.Text = "S" Then LNOM = Val(Label25.Text)
			
			If MMOROSO = 1 Then
				LNOMDIA = LNOM
			Else
				LNOMDIA = LNOM * 7 / 6
			End If
			' FEC1 (Label17) and FEC2 (Text1) are DDMMYY. A year above "25" becomes 19xx and any
			' other becomes 20xx, so "150397" becomes "15031997".
			FEC1 = Label17.Text
			FEC2 = Text1.Text
			If VB.Right(FEC1, 2) > "25" Then
				OSC = "19"
			Else
				OSC = "20"
			End If
			FEC1 = VB.Left(FEC1, 4) & OSC & VB.Right(FEC1, 2)
			If VB.Right(FEC2, 2) > "25" Then
				OSC = "19"
			Else
				OSC = "20"
			End If
			FEC2 = VB.Left(FEC2, 4) & OSC & VB.Right(FEC2, 2)
			
			FECHA1 = Val(VB.Right(FEC1, 4))
			FECHA2 = Val(VB.Right(FEC2, 4))
			' FECHA3 counts the whole years strictly between the two dates. When both dates share
			' a year it is −1, and the partial-year spans are skipped.
			FECHA3 = FECHA2 - FECHA1 - 1
			If FECHA3 >= 0 Then
			Else
				GoTo TOTDIAS
			End If
			
			DIAS = Val(Mid(FEC1, 3, 2))
			DIASMES(DIAS, CORTO, LARGO)
			' DIASAN is the DIASMES-based position of day 31 of month 12 minus that of FEC1, plus
			' one. DIASAN1 is computed the same way, from day 1 of month 1 to FEC2.
			DIASSAB = CORTO - (LARGO - Val(VB.Left(FEC1, 2)))
			DIAS = 12
			DIASMES(DIAS, CORTO, LARGO)
			DIASSAB1 = CORTO - (LARGO - 31)
			DIASAN = DIASSAB1 - DIASSAB + 1
			
			DIAS = 1
			DIASMES(DIAS, CORTO, LARGO)
			DIASSAB = CORTO - (LARGO - 1)
			DIAS = Val(Mid(FEC2, 3, 2))
			DIASMES(DIAS, CORTO, LARGO)
			DIASSAB1 = CORTO - (LARGO - Val(VB.Left(FEC2, 2)))
			DIASAN1 = DIASSAB1 - DIASSAB + 1
			
			DIASTOT = Int(FECHA3 * 365.25) + DIASAN + DIASAN1
			
TOTDIAS: 	
			' This compares MMDD strings. If FEC1's month-day is later, the total is
			' Int(FECHA3*365.25) plus both partial spans. Otherwise FECHA3+1 years are counted and
			' OTROSAL adds the month-day gap; for 15/03/2020 to 31/12/2022 that gives
			' Int(2*365.25) = 730 before the gap.
			If Mid(FEC1, 3, 2) & Mid(FEC1, 1, 2) > Mid(FEC2, 3, 2) & Mid(FEC2, 1, 2) Then
				DIASTOT = Int(FECHA3 * 365.25) + DIASAN + DIASAN1
			Else
				DIASTOT = Int((FECHA3 + 1) * 365.25)
				GoTo OTROSAL
			End If
			ANOSER = DIASTOT
			MESSER = ANOSER / 365
			ANOSER1 = Str(ANOSER)
			Vacaciones(MESSER, DIAVAC, MESVAC, ANOVAC)
			DIASAN2 = DIASAN + DIASAN1
			' With any service, one day comes off DIAVAC. Beyond 365 days, ANOSER shrinks to the
			' partial-year span DIASAN2, which is all that reaches DIASPUNO.
			If ANOSER > 0 Then DIAVAC = DIAVAC - 1
			If ANOSER > 365 Then ANOSER = DIASAN2
			GoTo OTROSAL1
OTROSAL: 	
			DIAS = Val(Mid(FEC1, 3, 2))
			DIASMES(DIAS, CORTO, LARGO)
			DIASSAB = CORTO - (LARGO - Val(VB.Left(FEC1, 2)))
			DIAS = Val(Mid(FEC2, 3, 2))
			DIASMES(DIAS, CORTO, LARGO)
			DIASSAB1 = CORTO - (LARGO - Val(VB.Left(FEC2, 2)))
			ANOSER = DIASTOT + (DIASSAB1 - DIASSAB + 1)
			DIASSER = ANOSER
			ANOSER1 = Str(ANOSER)
			MESSER = ANOSER / 365
			Vacaciones(MESSER, DIAVAC, MESVAC, ANOVAC)
			DIASAN2 = DIASSAB1 - DIASSAB + 1
			If ANOSER > 0 Then DIAVAC = DIAVAC - 1
			If ANOSER > 365 Then ANOSER = DIASAN2
OTROSAL1: 	
			GoTo OTROSAFUERA
DUROS: 		
			
			' MESSERINI, in hundredths, feeds REND and is the only input of the second bracket
			' lookup.
			MESSERINI = Val(Label14.Text) * 100
			If Combo1.Text = "S" Then MESSERINI = Val(Label25.Text) * 100
			
			MN7 = 0
			MN6 = 0
			MN5 = 0
			MN4 = 0
			' DEBE2 starts at 0, so an early jump to FORMULARIO shows 0.
			DEBE2 = 0
			DIVDIASSER = 0
			DIVMESSER = 0
			RENDVAC = 0
			MN3 = 0
			REG5 = 0
			REG6 = 0
			MN2 = 0
			REG7 = 0
			REG9 = 0
			DIVMES = 0
			REG6 = 0
			RETFIJO1 = 0
			REG10 = 0
			REG11 = 0
			REG12 = 0
			REG13 = 0
			REG14 = 0
			MN3 = 0
			REG7 = 0
			REG15 = 0
			VALRET = 0
			REG9 = 0
			REG16 = 0
			MN2 = 0
			REG4 = 0
			REG6 = 0
			REG17 = 0
			REG5 = 0
			REG18 = 0
			REG19 = 0
			RENDVAC = 0
			MN3 = 0
			REG5 = 0
			REG6 = 0
			MN2 = 0
			REG7 = 0
			REG9 = 0
			REG14 = 0
			DIVMES = 0
			REG15 = 0
			VALRET = 0
			RETFIJO1 = 0
			DESCUENTO = 0
			
			LNOMACU = LNOMACU + LNOMTOT
			
			' If REND falls below MESINIVAC (MNT*30.4 plus MESINISINVAC), no bracket lookup runs.
			MESINIVAC = MNT * 30.4 + MESINISINVAC
			
			' With LNA "S", the full LNOMSEROS and MNR amounts count and LNOMSER gains nothing.
			' Otherwise an MNT-based allowance, reduced by what NOM already recorded, is taken off
			' first.
			If LNA = "S" Then GoTo PRUEBAS
			
			' For example, with MNT 100, DIASER 1000 and LNOMSEROS 50: APAG1 = 3000−1000 = 2000,
			' which is below 5000, so LNOMSER gains 2000 and REG4 = 5000−2000 = 3000.
			APAG1 = MNT * 30 - DIASER
			If APAG1 < 0 Then APAG1 = 0
			
			If APAG1 > LNOMSEROS * 100 Then
				LNOMSER = LNOMSER + LNOMSEROS * 100
			Else
				LNOMSER = LNOMSER + APAG1
			End If
			
			If LNOMSEROS > 0 Then
				MN2 = LNOMSEROS * 100 - APAG1
				REG4 = MN2
				MN2 = MN2 / 12
			End If
			
			GoTo COMEXTRA
			
PRUEBAS: 	
			If LNOMSEROS > 0 Then
				MN2 = LNOMSEROS * 100
				REG4 = MN2
				MN2 = MN2 / 12
			End If
COMEXTRA: 	
			If LNA = "S" Then
				MN3 = MNR * 100
			Else
				' MNR follows the same scheme using MNT*15 and DIASER1. MN3 is floored at 0, and a
				' REG4 below 1 left by the previous step is cleared here.
				APAG2 = MNT * 15 - DIASER1
				If APAG2 < 0 Then APAG2 = 0
				If APAG2 > MNR * 100 Then
					LNOMSER = LNOMSER + MNR * 100
				Else
					LNOMSER = LNOMSER + APAG2
				End If
				If MNR > 0 Then MN3 = MNR * 100 - APAG2
				If MN3 <= 0 Then MN3 = 0
				If REG4 < 1 Then REG4 = 0
			End If
			RSERVICIOS = 0
			
			GoTo AMNOSER
			
OTROSAFUERA: 
			
			' More than 182 days counts as a full 365. PRIMA and PUNOVAC round to the nearest
			' whole by adding 0.5 before Int, then divide by 100.
			If ANOSER > 182 Then
				DIASPUNO = 365
			Else
				DIASPUNO = ANOSER
			End If
			MN7 = 0.2465753424657534
			PRIMA = Int(MN7 * DIASPUNO * MNT + 0.5) / 100
			PUNOVAC = Int(DIAVAC * 90 * MNT + 0.5) / 100
			MN5 = PRIMA + PUNOVAC
			
			If LNA = "S" Then
				MN6 = (MN8 + RENDET + RENDPR) * 100 / 100
			Else
				' MN5 is subtracted from MN8+RENDET+RENDPR and floored at 0, and the smaller of
				' the two amounts is added to LNOMSER in hundredths.
				If MN8 + RENDET + RENDPR > 0 Then MN6 = ((MN8 + RENDET + RENDPR) * 100 - MN5 * 100) / 100
				If MN6 <= 0 Then MN6 = 0
				If MN5 > MN8 + RENDET + RENDPR Then
					LNOMSER = LNOMSER + (MN8 + RENDET + RENDPR) * 100
				Else
					LNOMSER = LNOMSER + MN5 * 100
				End If
			End If
			' REND is MESSERINI scaled by 365/12 plus a twelfth of each other amount. REG4 and MN3
			' are already in hundredths; the others are multiplied by 100 here.
			REND = MESSERINI * 365 / 12 + (MN6 + REGEXT) * 100 / 12 + (REG4 + MN3) / 12 + RENDSER * 100 / 12 + RENDDEB * 100 / 12
			' With REND below MESINIVAC or below 1, DEBE1 and DEBE2 stay 0.
			If REND < MESINIVAC Then
				REGN = 1
				GoTo FORMULARIO
			End If
			If REND < 1 Then
				REGN = 1
				GoTo FORMULARIO
			End If
			
			If REDON = "A" Then
				REGN = 1
				GoTo FORMULARIO
			End If
			
			' RR tells FIN where to resume: at PASR after the first lookup and at PASR1 after the
			' second.
			RR = 1
			GoTo REDONPLUS
PASR: 		
			DEBEG1 = VALRETEN
			If DEBEG1 <= 0 Then DEBEG1 = 0
			
			DEBEG2 = RETFIJA
			
			' The second pass looks up MESSERINI*365/12 alone, so the difference between the two
			' passes is what the other amounts add.
			REND = MESSERINI * ANOSERINI / MESINI
			RR = 2
			GoTo REDONPLUS
PASR1: 		
			HABER2 = VALRETEN
			If HABER2 <= 0 Then HABER2 = 0
			
			HABERG1 = RETFIJA
			' Both lookups give hundredths, so dividing by 100 gives units and multiplying by 12
			' scales the difference to a year.
			DEBE2 = (DEBEG1 - HABER2) / 100 * 12
			DEBE1 = (DEBEG2 - HABERG1) / 100 * 12
			
			GoTo FORMULARIO
REDONPLUS: 	
			' Rows are scanned upward from REGN until lower ≤ REND ≤ upper (both ×100). Beyond the
			' last row, the last row is used without any bound check.
			If REGN > LOF(4) / 48 Then
				FileGet(4, RENGTAR, CLng(LOF(4) / 48), True)
			Else
				
				FileGet(4, RENGTAR, CLng(REGN), True)
				If REND >= Val(VB.Left(RENGTAR, 12)) * 100 Then
				Else
					GoTo SIGREG
				End If
				If REND <= Val(Mid(RENGTAR, 13, 12)) * 100 Then GoTo SEG
				GoTo SIGREG
			End If
			
SEG: 		
			MENOSGRA = Val(Mid(RENGTAR, 1, 12)) * 100
			
			VALFIJO = Val(Mid(RENGTAR, 25, 12)) * 100
			GoTo CALCULO1
PMAY: 		
			If LIQAUTO = "G" Then
				VALRET = MESVACDEF
				REGN = 1
				GoTo FIN
			End If
			RETBASE = MESVACDEF
			RETFIJO = RETANT
			' REGN goes back to 1 so the next pass scans the table from the first row.
			REGN = 1
			GoTo LIMPIAR1
ASIGNAR: 	
			DESCUENTO = 0
			RETFIJO1 = RETFIJO
			RETFIJA = RETFIJO
			RETDESC = DESCUENTO
			VALRETEN = RETBASE - RETDESC
			VALRET = RETBASE - RETDESC
			REGTAR = 1
FIN: 		
			If RR = 1 Then GoTo PASR
			If RR = 2 Then GoTo PASR1
SIGREG: 	
			REGN = REGN + 1
			GoTo REDONPLUS
CALCULO1: 	
			GoTo LIMPIAR
CALCINT: 	
			DIVCUSTI = Val(Mid(RENGTAR, 37, 12)) * 100
			RESTO = REND - MENOSGRA
			
			' For example, with row 1000/2000/50/10 and REND 150000: MENOSGRA 100000, VALFIJO
			' 5000, DIVCUSTI 1000, RESTO 50000, APROVE Int(50000*0.1) = 5000, and MESVACDEF =
			' 10000.
			APROVE = Int(RESTO * (DIVCUSTI / 10000))
			MESVACDEF = Int(APROVE) + VALFIJO
			GoTo PMAY
LIMPIAR: 	
			AJUSTE2 = 0
			AJUSTE1 = 0
			REGTAR = 1
			GoTo CALCINT
LIMPIAR1: 	
			AJUSTE3 = 0
			REGVAC = 1
			GoTo ASIGNAR
			
EMPEZ: 		
			' This is a binary search. INICIO starts at the record count and moves by a step
			' FILE22 that halves every round, and REGN1, its integer part, is clamped to 1..count.
			' It stops when the 4-character key equals FETIQUETA or the step drops below 0.01, so
			' NOM must be sorted by that key.
			REGN1 = LOF(9) / 600
			INICIO = LOF(9) / 600
			P1 = Int(INICIO)
			P2 = INICIO - P1 + 1
			FILE21 = REGN1
			FILE22 = INICIO
			' An empty NOM file skips straight to SALIR.
			If LOF(9) / 600 = 0 Then GoTo SALIR
MOVER0: 	
			
			If REGN1 < 1 Then
				REGN1 = 1
			End If
			
			If REGN1 > LOF(9) / 600 Then
				REGN1 = LOF(9) / 600
			End If
			
			FileGet(9, REGNOMINA, CLng(REGN1), True)
			
			If FILE22 < 0.01 Then GoTo SALIR
			FILE21 = FILE21 / 2
			FILE22 = FILE22 / 2
			
			LNOMPUN1 = Mid(REGNOMINA, 1, 4)
			
			If LNOMPUN1 = FETIQUETA Then
				GoTo SALIR0
			ElseIf LNOMPUN1 > FETIQUETA Then 
				REGN1 = REGN1 - FILE21
				INICIO = INICIO - FILE22
				REGN1 = Int(INICIO)
				P1 = Int(INICIO)
				P2 = INICIO - P1 + 1
				
			ElseIf LNOMPUN1 < FETIQUETA Then 
				REGN1 = REGN1 + FILE21
				INICIO = INICIO + FILE22
				REGN1 = Int(INICIO)
				P1 = Int(INICIO)
				P2 = INICIO - P1 + 1
			End If
			
			GoTo MOVER0
			
SALIR0: 	
			' From a match, the code steps back until it reaches a smaller key or record 1, so
			' BUSCANDO starts before the first record with FETIQUETA's key.
			If REGN1 <= 0 Then
				REGN1 = 1
				GoTo BUSCANDO
			End If
			If REGN1 > LOF(9) / 600 Then GoTo SALIR
			FileGet(9, REGNOMINA, CLng(REGN1), True)
			REGISTRO = REGNOMINA
			
			LNOMPUN1 = Mid(REGISTRO, 1, 4)
			If LNOMPUN1 < FETIQUETA Then
				GoTo BUSCANDO
			End If
			REGN1 = REGN1 - 1
			GoTo SALIR0
			
' The forward scan ends at the first larger key or at end of file, and only equal keys reach
' ENCONTRE.
BUSCANDO: 	
			If REGN1 > LOF(9) / 600 Then
				GoTo SALIR
			End If
			FileGet(9, REGNOMINA, CLng(REGN1), True)
			REGISTRO = REGNOMINA
			
			LNOMPUN1 = Mid(REGISTRO, 1, 4)
			
			If LNOMPUN1 > FETIQUETA Then GoTo SALIR
			If LNOMPUN1 = FETIQUETA Then
			Else
				GoTo NOENCONTRE
			End If
			
ENCONTRE: 	
			' Columns 12–17 hold DDMMYY, which is reordered to YYMMDD and given a century (00–25
			' becomes 20). COD5 and COD6 are converted the same way, so the inclusive range test
			' compares YYYYMMDD strings.
			FDIAETI = Mid(REGISTRO, 12, 6)
			LNOMPUN = Mid(FDIAETI, 5, 2) & Mid(FDIAETI, 3, 2) & Mid(FDIAETI, 1, 2)
			If Mid(LNOMPUN, 1, 2) >= "00" And Mid(LNOMPUN, 1, 2) <= "25" Then
				OSC = "20"
			Else
				OSC = "19"
			End If
			LNOMPUN = OSC & LNOMPUN
			
			THAB = Mid(COD5, 5, 2) & Mid(COD5, 3, 2) & Mid(COD5, 1, 2)
			If Mid(THAB, 1, 2) >= "00" And Mid(THAB, 1, 2) <= "25" Then
				OSC1 = "20"
			Else
				OSC1 = "19"
			End If
			THAB = OSC1 & THAB
			
			THAB1 = Mid(COD6, 5, 2) & Mid(COD6, 3, 2) & Mid(COD6, 1, 2)
			If Mid(THAB1, 1, 2) >= "00" And Mid(THAB1, 1, 2) <= "25" Then
				OSC2 = "20"
			Else
				OSC2 = "19"
			End If
			THAB1 = OSC2 & THAB1
			
			If LNOMPUN >= THAB And LNOMPUN <= THAB1 Then
			Else
				GoTo NOENCONTRE
			End If
			
			' A matching record adds its 11-character fields at columns 96 and 60, times 100, to
			' DIASER1 and DIASER, which later reduce the MNR and LNOMSEROS allowances.
			If Val(Mid(REGISTRO, 96, 11)) > 0 Then _
			DIASER1 = DIASER1 + Val(Mid(REGISTRO, 96, 11)) * 100
			If Val(Mid(REGISTRO, 60, 11)) > 0 Then _
			DIASER = DIASER + Val(Mid(REGISTRO, 60, 11)) * 100
			If Val(Mid(REGISTRO, 60, 11)) > 0 And Mid(REGISTRO, 500, 1) = "8" Then HAY5 = 1
			
NOENCONTRE: 
			
			REGN1 = REGN1 + 1
			GoTo BUSCANDO
SALIR: 		
			GoTo SUELDOS
			
		End If
EventExitSub: 
		' KeyChar is written back from KeyAscii, and Handled is set only when KeyAscii is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
