' Pressing Enter in Text20 computes an amount from the difference between two bracket-table
' lookups and shows it with an exempt total and a net figure. Control runs through numbered labels
' and GoTo. First it reads company and year settings from small text files. It may then scan the
' NOM file for the employee's records this year, work out exempt portions and service days, and
' look up TAR1 twice: once with the extras spread over twelve months, once with salary alone.
' Amounts are kept in hundredths, so form values are multiplied by 100 and divided back for
' display.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class duro23
	Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
#End Region
	Private Sub Text20_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text20.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Any key but Enter goes straight to the end, where the character is passed back.
		If KeyAscii <> 13 Then GoTo 25
		
		Dim valor As Double
		Dim TEMP, TMES, TANO As Double
		Dim F1 As Double
		Dim F2 As Double
		Dim FEJER As String
		Dim MCIA As String
		Dim EM1 As String
		Dim SDM1, SDA1 As Double
		Dim RECTAR1, RECTAR2 As Double
		Dim TDIM1, TDIM2 As Double
		Dim VAY As Double
		Dim VAD As Double
		Dim QLBR As Double
		Dim PBRUTO, PBRUTO2 As Double
		Dim INDEM20 As Double
		Dim IMMS As Double
		Dim FECR1, FECR2 As String
		Dim NOMINA As String
		Dim M301 As Double
		Dim FECBJ As Double
		Dim TDINR As Double
		Dim Tandas As Double
		Dim Tptu As Double
		Dim Tper As Double
		Dim CADENA As String
		Dim IMES, RAYA, WCCL As Double
		Dim DECR1, DECR2 As String
		Dim AAA, BBB, CCC As String
		Dim MI As Double
		Dim DIAS, DMES As Double
		Dim DIAC, DIA31, DIAC12, DIACF As Double
		Dim DIASM, DIASM2, DIASTOT As Double
		Dim DIASTR As String
		Dim VCaso, VACPROP, VACANCES As Double
		Dim RAT1 As Double
		Dim SDIA As Double
		Dim FACTOR, CSD, CSTOT As Double
		Dim ACU1, ACU2, ACU3, ACU4, ACU5, ACU6, ACU7, ACU8, ACU9, ACU10, ACU11, ACU12 As Double
		Dim ACU13, ACU14, ACU15, ACU16, ACU17, ACU18, ACU19, ACU20, ACU21, ACU22, ACU23 As Double
		Dim PBRUTOG, VACG As Double
		Dim LV1, LV2 As Double
		Dim ACUMG, INCG As Double
		Dim TOPE, ADIC As Double
		Dim EXEVAC, EXEAG As Double
		Dim LESTAR As Double
		Dim CS2, CS3 As Double
		Dim DM1 As Double
		Dim FDE1, FDE2 As String
		Dim REGISTROM As Double
		Dim ISR1, SUB1, ISR2, SUB2 As Double
		Dim ISRNETO, SUBNETO As Double
		Dim REC1, REC2 As Double
		Dim PORC, EXCED, IMPMARG As Double
		Dim ISR, ISRC, SUBC, SUBSID As Double
		Dim CREDITO, CREDAPL As Double
		Dim SUBRET, ISRRET As Double
		Dim REG1 As Double
		Dim MMMC, MMMC0, FEINT As Double
		Dim TESTAR, TESTAR2 As Double
		Dim TNOM, DINR2 As String
		Dim TFECR, TFECR1, TFECR2, TFECR3 As String
		
		' A non-empty Text20 skips every calculation: it and TextBox1 are only reformatted, and
		' the net total is recomputed at label 2.
		If Text20.Text <> "" Then
			valor = Val(Text20.Text)
			Tptu = Val(TextBox1.Text) * 100
			GoTo 2
		End If
		
		' The buffers match the 48- and 600-character record lengths, so each FileGet fills
		' exactly one record.
		Dim TEMP1 As String = New String(" ", 48)
		Dim TEMPM As String = New String(" ", 48)
		Dim TEMP2 As String = New String(" ", 48)
		Dim TEMP1N As String = New String(" ", 600)
		
		' MCIA selects the company-specific files and FEJER's last two characters the
		' year-specific ones; EM1 = "S" turns off every exemption below.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, MCIA)
		FileClose(1)
		
		FileOpen(1, La400.Text & "GRAEXE" & MCIA & ".TXT", OpenMode.Input)
		Input(1, EM1)
		FileClose(1)
		
		FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
		Input(1, FEJER)
		FileClose(1)
		
		FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(FEJER, 2) & ".TXT", OpenMode.Input)
		Input(1, F2)
		
		F1 = F2
		FileClose(1)
		
		SDM1 = 12
		SDA1 = 365
		
		FileClose(4, 6, 9)
		FileOpen(4, La400.Text & "TAR1" & Microsoft.VisualBasic.Right(FEJER, 2) & ".TXT", OpenMode.Random, , , 48)
		RECTAR1 = 1
		FileOpen(6, La400.Text & "TAR2" & Microsoft.VisualBasic.Right(FEJER, 2) & ".TXT", OpenMode.Random, , , 48)
		RECTAR2 = 1
		FileOpen(9, La400.Text & "NOM" & Microsoft.VisualBasic.Right(FEJER, 2) & MCIA & ".TXT", OpenMode.Random, , , 600)
		TDIM2 = 1
		
		VAY = Val(Text12.Text)
		VAD = Val(Text4.Text)
		QLBR = Val(Text7.Text)
		PBRUTO = Val(Text10.Text)
		PBRUTO2 = Val(Text13.Text)
		INDEM20 = Val(Text15.Text)
		IMMS = Val(Text17.Text)
		
		' NOM is scanned only when PBRUTO or VAD is present, from 1 January of Text1's year
		' ("0101" plus Text1's fifth and sixth characters) through Text1; otherwise M301 and TDINR
		' stay 0.
		If PBRUTO > 0 Then
			
			FECR1 = "0101" & Mid(Text1.Text, 5, 2)
			FECR2 = Text1.Text
			NOMINA = Text2.Text
			GoTo 22
			
		ElseIf VAD > 0 Then 
			
			FECR1 = "0101" & Mid(Text1.Text, 5, 2)
			FECR2 = Text1.Text
			NOMINA = Text2.Text
			
			GoTo 22
			
		End If
		
		
0: 
		
		' A positive amount in columns 60-70 on a NOM record marked "8" at column 500 drops VAD
		' and clears its box.
		If M301 > 0 And FECBJ = 1 Then
			VAD = 0
			Text4.Text = ""
		End If
		GoTo 7
1: 
		
		' Reached with valor still 0 when the base is below TOPE, otherwise with the annual
		' difference from label 11; negatives show as 0.
		If valor < 0 Then valor = 0
		If Tandas < 0 Then Tandas = 0
		
2: 
		
		NUMEROS(CADENA, CDbl(valor), 11)
		Text20.Text = CADENA
		
		NUMEROS(CADENA, CDbl(Tptu / 100), 11)
		TextBox1.Text = CADENA
		
		' Net = the seven amount boxes minus Text19 and the result now in Text20.
		Tper = Val(Text4.Text) + Val(Text7.Text) + Val(Text10.Text) + Val(Text12.Text) + Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) - (Val(Text19.Text) + Val(Text20.Text))
		NUMEROS(CADENA, CDbl(Tper), 11)
		Label22.Text = CADENA
		Command3.Focus()
		' Closes all open file numbers, so the next Enter reopens them at their first records.
		FileClose()
		
		GoTo 25
		
3: 
		
		IMES = Val(Label16.Text)
		If Combo1.Text = "S" Then IMES = Val(Label25.Text)
		If WCCL = 1 Then
			RAYA = IMES
		Else
			RAYA = IMES * 7 / 6
		End If
		' Dates are DDMMYY; a year above "25" goes to the 1900s, otherwise the 2000s, so "150390"
		' becomes "15031990".
		DECR1 = Label17.Text
		DECR2 = Text1.Text
		If Microsoft.VisualBasic.Right(DECR1, 2) > "25" Then
			AAA = "19"
		Else
			AAA = "20"
		End If
		DECR1 = Microsoft.VisualBasic.Left(DECR1, 4) & AAA & Microsoft.VisualBasic.Right(DECR1, 2)
		If Microsoft.VisualBasic.Right(DECR2, 2) > "25" Then
			AAA = "19"
		Else
			AAA = "20"
		End If
		DECR2 = Microsoft.VisualBasic.Left(DECR2, 4) & AAA & Microsoft.VisualBasic.Right(DECR2, 2)
		TEMP = Val(Microsoft.VisualBasic.Right(DECR1, 4))
		TMES = Val(Microsoft.VisualBasic.Right(DECR2, 4))
		' TANO counts whole calendar years strictly between the dates: 15/03/2020 to 10/02/2023
		' gives 2023 - 2020 - 1 = 2; a negative value skips the partial-year spans.
		TANO = TMES - TEMP - 1
		
		If TANO < 0 Then GoTo 4
		
		
		' DIAC12 is the inclusive span from the start date to 31 December and DIACF from 1 January
		' to the end date, each a difference of positions built alike from DIASMES's outputs.
		MI = Val(Mid(DECR1, 3, 2))
		DIASMES(MI, DIAS, DMES)
		DIAC = DIAS - (DMES - Val(Microsoft.VisualBasic.Left(DECR1, 2)))
		
		MI = 12
		DIASMES(MI, DIAS, DMES)
		DIA31 = DIAS - (DMES - 31)
		DIAC12 = DIA31 - DIAC + 1
		
		MI = 1
		DIASMES(MI, DIAS, DMES)
		DIAC = DIAS - (DMES - 1)
		MI = Val(Mid(DECR2, 3, 2))
		DIASMES(MI, DIAS, DMES)
		DIA31 = DIAS - (DMES - Val(Microsoft.VisualBasic.Left(DECR2, 2)))
		DIACF = DIA31 - DIAC + 1
		DIASM = Int(TANO * 365.25) + DIAC12 + DIACF
4: 
		
		' The + joins strings, so start MMDD is compared with end MMDD as text; "0315" > "0210"
		' means the last anniversary is incomplete, so both partial spans are added to the whole
		' years.
		If Mid(DECR1, 3, 2) + Mid(DECR1, 1, 2) > Mid(DECR2, 3, 2) + Mid(DECR2, 1, 2) Then
			DIASM = Int(TANO * 365.25) + DIAC12 + DIACF
		Else
			' Otherwise whole years become TANO + 1, and label 5 adds the span between the two
			' month-day positions.
			DIASM = Int((TANO + 1) * 365.25)
			GoTo 5
		End If
		
		DIASM2 = DIASM
		TDIM1 = DIASM2 / 365
		DIASTR = Str(DIASM2)
		Vacaciones(TDIM1, VCaso, VACPROP, VACANCES)
		
		RAT1 = DIAC12 + DIACF
		' VCaso drops by one whenever days were counted, and a span over a year is cut to the days
		' after the last full year (RAT1).
		If DIASM2 > 0 Then VCaso = VCaso - 1
		If DIASM2 > 365 Then DIASM2 = RAT1
		GoTo 6
5: 
		
		MI = Val(Mid(DECR1, 3, 2))
		DIASMES(MI, DIAS, DMES)
		DIAC = DIAS - (DMES - Val(Microsoft.VisualBasic.Left(DECR1, 2)))
		
		MI = Val(Mid(DECR2, 3, 2))
		DIASMES(MI, DIAS, DMES)
		DIA31 = DIAS - (DMES - Val(Microsoft.VisualBasic.Left(DECR2, 2)))
		
		DIASM2 = DIASM + (DIA31 - DIAC + 1)
		
		DIASTOT = DIASM2
		DIASTR = Str(DIASM2)
		TDIM1 = DIASM2 / 365
		Vacaciones(TDIM1, VCaso, VACPROP, VACANCES)
		RAT1 = DIA31 - DIAC + 1
		If DIASM2 > 0 Then VCaso = VCaso - 1
		If DIASM2 > 365 Then DIASM2 = RAT1
		
6: 
		GoTo 9
		
7: 
		
		SDIA = Val(Label14.Text) * 100
		If Combo1.Text = "S" Then SDIA = Val(Label25.Text) * 100
		FACTOR = 0
		CSD = 0
		CSTOT = 0
		ACU1 = 0
		valor = 0
		ACU2 = 0
		ACU3 = 0
		ACU4 = 0
		PBRUTOG = 0
		ACU5 = 0
		ACU6 = 0
		VACG = 0
		ACU7 = 0
		ACU8 = 0
		ACU9 = 0
		ACU6 = 0
		SUBRET = 0
		ACU10 = 0
		ACU11 = 0
		ACU12 = 0
		ACU13 = 0
		ACU14 = 0
		PBRUTOG = 0
		ACU7 = 0
		ACU15 = 0
		ISRRET = 0
		ACU8 = 0
		ACU16 = 0
		VACG = 0
		LV2 = 0
		ACU6 = 0
		ACU17 = 0
		ACU5 = 0
		ACU18 = 0
		ACU19 = 0
		ACU4 = 0
		PBRUTOG = 0
		ACU5 = 0
		ACU6 = 0
		VACG = 0
		ACU7 = 0
		ACU8 = 0
		ACU14 = 0
		ACU9 = 0
		ACU15 = 0
		ISRRET = 0
		SUBRET = 0
		CREDITO = 0
		ACUMG = ACUMG + INCG
		' With F2 = 100 and ADIC at 0, TOPE is 3040.
		TOPE = F2 * 30.4 + ADIC
		If EM1 <> "S" Then
			' EXEVAC is F2 × 30 less M301 from NOM, floored at 0. Tptu gains the smaller of EXEVAC
			' and VAD×100, and only the excess goes to VACG over twelve months; e.g. EXEVAC = 500,
			' VAD = 12 adds 500 and leaves 700/12.
			EXEVAC = F2 * 30 - M301
			If EXEVAC < 0 Then EXEVAC = 0
			If EXEVAC > VAD * 100 Then
				Tptu = Tptu + VAD * 100
			Else
				Tptu = Tptu + EXEVAC
			End If
			If VAD > 0 Then
				VACG = VAD * 100 - EXEVAC
				LV2 = VACG
				VACG = VACG / 12
			End If
			GoTo 8
		End If
		If VAD > 0 Then
			VACG = VAD * 100
			LV2 = VACG
			VACG = VACG / 12
		End If
8: 
		
		If EM1 = "S" Then
			PBRUTOG = PBRUTO * 100
		Else
			' The same rule with ceiling F2 × 15 less TDINR; PBRUTOG keeps the annual taxable
			' excess, divided by twelve later in DM1.
			EXEAG = F2 * 15 - TDINR
			If EXEAG < 0 Then EXEAG = 0
			If EXEAG > PBRUTO * 100 Then
				Tptu = Tptu + PBRUTO * 100
			Else
				Tptu = Tptu + EXEAG
			End If
			If PBRUTO > 0 Then PBRUTOG = PBRUTO * 100 - EXEAG
			If PBRUTOG <= 0 Then PBRUTOG = 0
			If LV2 < 1 Then LV2 = 0
		End If
		ACU20 = 0
		GoTo 3
		
9: 
		
		' More than 182 days counts as a full 365 for CS2.
		If DIASM2 > 182 Then
			LESTAR = 365
		Else
			LESTAR = DIASM2
		End If
		' FACTOR equals 90/365, so with LESTAR = 365, CS2 is 90 × F2 rounded, then divided by 100;
		' Int(x + 0.5) rounds half up for non-negative x.
		FACTOR = 0.2465753424657534
		
		CS2 = Int(FACTOR * LESTAR * F2 + 0.5) / 100
		CS3 = Int(VCaso * 90 * F2 + 0.5) / 100
		
		CSTOT = CS2 + CS3
		
		' With EM1 = "S" the three amounts are wholly taxable; otherwise CSTOT is subtracted from
		' their sum, floored at 0, and the exempt part, capped at that sum, joins Tptu.
		If EM1 = "S" Then
			CSD = (PBRUTO2 + INDEM20 + IMMS) * 100 / 100
		Else
			If PBRUTO2 + INDEM20 + IMMS > 0 Then CSD = ((PBRUTO2 + INDEM20 + IMMS) * 100 - CSTOT * 100) / 100
			If CSD <= 0 Then CSD = 0
			If CSTOT > PBRUTO2 + INDEM20 + IMMS Then
				Tptu = Tptu + (PBRUTO2 + INDEM20 + IMMS) * 100
			Else
				Tptu = Tptu + CSTOT * 100
			End If
		End If
		
		' Monthly base in hundredths: daily salary × 365 / 12 plus one twelfth of each taxable
		' extra; SDIA = 20000 gives 608,333.33 from salary alone.
		DM1 = SDIA * 365 / 12 + (CSD + LV1) * 100 / 12 + (LV2 + PBRUTOG) / 12 + QLBR * 100 / 12 + VAY * 100 / 12
		
		If DM1 < TOPE Then
			RECTAR1 = 1
			GoTo 1
		ElseIf DM1 < 1 Then 
			RECTAR1 = 1
			GoTo 1
		ElseIf FDE2 = "A" Then 
			RECTAR1 = 1
			GoTo 1
		End If
		
		' REGISTROM tells label 16 which pass is running: 1 for salary plus extras, 2 for salary
		' alone.
		REGISTROM = 1
		GoTo 12
10: 
		
		ISR1 = ISRNETO
		If ISR1 <= 0 Then ISR1 = 0
		SUB1 = SUBNETO
		' SDA1 / SDM1 is 365 / 12, so this base is the first term of the earlier DM1 alone.
		DM1 = SDIA * SDA1 / SDM1
		REGISTROM = 2
		GoTo 12
11: 
		
		ISR2 = ISRNETO
		If ISR2 <= 0 Then ISR2 = 0
		SUB2 = SUBNETO
		' The difference of the two monthly results is taken out of hundredths and multiplied by
		' 12.
		valor = (ISR1 - ISR2) / 100 * 12
		Tandas = (SUB1 - SUB2) / 100 * 12
		GoTo 1
12: 
		
		' Sequential search from RECTAR1; each record holds lower limit, upper limit, fixed amount
		' and percentage in 12-character fields, and a DM1 above every range falls to the last
		' record.
		If RECTAR1 > LOF(4) / 48 Then
			FileGet(4, TEMP1, LOF(4) / 48, True)
		Else
			FileGet(4, TEMP1, RECTAR1, True)
			If DM1 >= Val(Microsoft.VisualBasic.Left(TEMP1, 12)) * 100 Then
			Else
				GoTo 17
			End If
			If DM1 <= Val(Mid(TEMP1, 13, 12)) * 100 Then GoTo 13
			GoTo 17
		End If
13: 
		
		REC1 = Val(Mid(TEMP1, 1, 12)) * 100
		REC2 = Val(Mid(TEMP1, 25, 12)) * 100
		GoTo 18
14: 
		
		If FDE1 = "G" Then
			ISRRET = ISR
			RECTAR1 = 1
			GoTo 16
		End If
		
		ISRC = ISR
		SUBC = SUBSID
		' Resetting RECTAR1 lets the second pass search from the first bracket.
		RECTAR1 = 1
		GoTo 21
15: 
		
		CREDITO = 0
		SUBRET = SUBC
		SUBNETO = SUBC
		CREDAPL = CREDITO
		' With CREDITO at 0 the net result equals the bracket result.
		ISRNETO = ISRC - CREDAPL
		ISRRET = ISRC - CREDAPL
		REG1 = 1
16: 
		
		If REGISTROM = 1 Then GoTo 10
		If REGISTROM = 2 Then GoTo 11
17: 
		
		RECTAR1 = RECTAR1 + 1
		GoTo 12
18: 
		GoTo 20
19: 
		
		' Worked case: DM1 = 1,500,000, lower 10000.00, fixed 1000.00 and percentage 10.88 give
		' REC1 = 1,000,000, PORC = 1088, IMPMARG = Int(500,000 × 0.1088) = 54,400, ISR = 154,400.
		PORC = Val(Mid(TEMP1, 37, 12)) * 100
		EXCED = DM1 - REC1
		IMPMARG = Int(EXCED * (PORC / 10000))
		ISR = Int(IMPMARG) + REC2
		GoTo 14
20: 
		
		ACU22 = 0
		ACU23 = 0
		REG1 = 1
		GoTo 19
21: 
		
		ACU21 = 0
		RECTAR2 = 1
		GoTo 15
22: 
		
		' Binary search on the key in columns 1-4, which needs NOM sorted by it: MMMC moves by
		' halving steps from the last record, TDIM2 takes its integer part, and the search stops
		' on a match or a step under 0.01.
		TDIM2 = LOF(9) / 600
		MMMC = LOF(9) / 600
		TESTAR = Int(MMMC)
		TESTAR2 = MMMC - TESTAR + 1
		FEINT = TDIM2
		MMMC0 = MMMC
		If LOF(9) / 600 = 0 Then GoTo 24
		Do 
			
			If TDIM2 < 1 Then TDIM2 = 1
			If TDIM2 > LOF(9) / 600 Then TDIM2 = LOF(9) / 600
			FileGet(9, TEMP1N, TDIM2, True)
			
			If MMMC0 < 0.01 Then GoTo 24
			
			FEINT = FEINT / 2
			MMMC0 = MMMC0 / 2
			DINR2 = Mid(TEMP1N, 1, 4)
			
			If DINR2 = NOMINA Then Exit Do
			If DINR2 > NOMINA Then
				TDIM2 = TDIM2 - FEINT
				MMMC = MMMC - MMMC0
				TDIM2 = Int(MMMC)
				TESTAR = Int(MMMC)
				TESTAR2 = MMMC - TESTAR + 1
			ElseIf DINR2 < NOMINA Then 
				TDIM2 = TDIM2 + FEINT
				MMMC = MMMC + MMMC0
				TDIM2 = Int(MMMC)
				TESTAR = Int(MMMC)
				TESTAR2 = MMMC - TESTAR + 1
			Else
				Exit Do
			End If
		Loop 
		
		Do 
			
			' Walks back to the record just before NOMINA's first one, or to record 1.
			If TDIM2 <= 0 Then
				TDIM2 = 1
				Exit Do
			ElseIf TDIM2 > LOF(9) / 600 Then 
				GoTo 24
			End If
			FileGet(9, TEMP1N, TDIM2, True)
			TNOM = TEMP1N
			DINR2 = Mid(TNOM, 1, 4)
			If DINR2 < NOMINA Then Exit Do
			TDIM2 = TDIM2 - 1
		Loop 
		
		
		' Scans forward until the key grows or the file ends; other records skip to label 23.
		Do 
			
			If TDIM2 > LOF(9) / 600 Then Exit Do
			FileGet(9, TEMP1N, TDIM2, True)
			TNOM = TEMP1N
			DINR2 = Mid(TNOM, 1, 4)
			If DINR2 > NOMINA Then Exit Do
			If DINR2 = NOMINA Then
			Else
				GoTo 23
			End If
			' Columns 12-17 hold DDMMYY, reversed and given a century so eight-digit strings
			' compare in date order; "100223" becomes "20230210".
			TFECR = Mid(TNOM, 12, 6)
			TFECR2 = Mid(TFECR, 5, 2) & Mid(TFECR, 3, 2) & Mid(TFECR, 1, 2)
			If Mid(TFECR2, 1, 2) >= "00" And Mid(TFECR2, 1, 2) <= "25" Then
				AAA = "20"
			Else
				AAA = "19"
			End If
			
			TFECR2 = AAA & TFECR2
			TFECR1 = Mid(FECR1, 5, 2) & Mid(FECR1, 3, 2) & Mid(FECR1, 1, 2)
			If Mid(TFECR1, 1, 2) >= "00" And Mid(TFECR1, 1, 2) <= "25" Then
				BBB = "20"
			Else
				BBB = "19"
			End If
			TFECR1 = BBB & TFECR1
			TFECR3 = Mid(FECR2, 5, 2) & Mid(FECR2, 3, 2) & Mid(FECR2, 1, 2)
			
			If Mid(TFECR3, 1, 2) >= "00" And Mid(TFECR3, 1, 2) <= "25" Then
				CCC = "20"
			Else
				CCC = "19"
			End If
			
			TFECR3 = CCC & TFECR3
			
			If TFECR2 >= TFECR1 And TFECR2 <= TFECR3 Then
			Else
				GoTo 23
			End If
			' In range, columns 96-106 add to TDINR and 60-70 to M301, feeding the exemption
			' ceilings at labels 7 and 8.
			If Val(Mid(TNOM, 96, 11)) > 0 Then TDINR = TDINR + Val(Mid(TNOM, 96, 11)) * 100
			If Val(Mid(TNOM, 60, 11)) > 0 Then M301 = M301 + Val(Mid(TNOM, 60, 11)) * 100
			
			If Val(Mid(TNOM, 60, 11)) > 0 And Mid(TNOM, 500, 1) = "8" Then FECBJ = 1
23: 
			
			TDIM2 = TDIM2 + 1
		Loop 
24: 
		GoTo 0
25: 
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
