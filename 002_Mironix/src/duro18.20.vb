' Prints payroll receipts, one printed page per PrintPage event. Settings, company data and labels
' are read from small text and record files. Movement records are then read in order from MOVNOM,
' starting after RC1, and each record that passes the department/month or employee filter becomes
' one receipt. Each receipt is drawn on e.Graphics and copied line by line to a RECIBO text file
' on channel 7. For each receipt the employee master, the department name and, when savings apply,
' the NOM history file are searched; perceptions and deductions are then listed side by side with
' totals and a closing legend. Control moves between labels with GoTo, and LPP, DIAPAGO and SALTO
' record which label to continue at after shared blocks, while RC1 carries the record position
' from one page to the next.
Option Strict Off
Option Explicit On
Partial Public Class duro18
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'ÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈ
	'É Programa duro18                                                      É
	'ÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈ
	'É Programa imprime recibos 10 PROCE.     Fecha escr. inicial: 11-03-07 É
	'ÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈ
	'É                                        Fecha Actualiz.: 11-03-96 É
	'ÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈÈ
	Private Sub imprimir10(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		' Impresion de recibos
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' imprime recibos en el reporte 10
		' listo para impresoras laser
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		Dim COMI, ONU, PRI, DESC1, DESC2, DESC3, DESC4, DESC5, MESFIN, DESC6, DIAFIN, DESC7 As Double
		Dim IFOND1, IFOND2, PROPOR, LPP, HR3, NETO, ME4, IRET4, ME1, Numeros2, NUM2, CONTAUX, IRET3, G2 As Double
		Dim SALTOR, SALTON, POSI, POSR, POSN As Double
		Dim DO2, ME2, ME3, L1, K3, U1, T1, S1, NUMDEP, Q2, M1, U3, SALTO, AROBA, DI1, RC3 As Double
		Dim FN, LINTIT, LM2, LM, LIN1, LIN2, LIN3, LIN4, LIN5, LIN9, LIN10, GZ As Double
		Dim FONT1, FONT2, FONT3, FONT4, FONT5, FONT8 As Double
		Dim NUMREC, AJUSTE, ALTOREC, ALTOCAJ, TOPCAJ4, ALTOREC2, ALTOCAJ2, TOPCAJ42 As Double
		Dim ANCHOREC, ANCHO1, ANCHO2, ANCHO3, IZQ1, IZQ2, IZQ3, ALTOCAJ3, TOPCAJ, TOPREC, HO1 As Double
		Dim YPP, XPP, WPP, BPP, DIASVAC2, VPP, TPP, SPP, RPP, QPP, JPP, OPP, MPP, ANO333, BNC As Double
		Dim SEDIAS, SREAL, SRARO, CPU, A1 As Double
		Dim GW, GV, GT, HO, HP, HQ, HR, HV, ALTOLET, JQ As Single
		Dim AE As Object
		Dim GR, FO, JD, FA, GF, DEPTO, MESSEL, PPP As String
		Dim FU, FT, FS, FR, FQ, FP As String
		Dim FM, FL, FK, FJ, FI, FH, FG, FF, FE, FD, FC, FB, AI As String
		Dim KP, KM, KU, KT, KS, KR, KQ, KO, FEE, TIPOP, IF1, IF67, KS11, NOMDEPTO, NOMDEP As String
		Dim PER1, PER2, LINEA1, LINEA2, LINEA3, LINEA4 As String
		Dim IDAS2, IDIAS2, KR2, XZ1, XZ2, XZ3, IRET2, UTILI2, IUTI2, MESNOMINA, SDIAS2, II, II2, FINAUX As String
		Dim IPREMDOM, IRETSUELDO, IRETPREMDOM, IRETSEP, IRETVAC, IADEVAN, ISUBNET, IAFINEXT, IRAJUSUB, IRAJUSUBP, IRETFON As String
		Dim IRETUTI, IRETGRAT, IRET1RIOS, IRETEXTRA15, IRETEXTRA, IRETEXTRA2, IPASIS, IDEDSINPER, IM1, IIMSS As String
		Dim IINFONAVIT, IFONACOT1, IFONACOT2, IPENSALI, I1IMSS2, IPENALI1, IVELEC, IFON, IAFORPATR As String
		Dim IDEPOSITO1, IDEPOSITO2, IFONDO1, IAFINPATR, IAFINPATR1, ITOTPER, IAFORTRAB, IDIASTRAB, IDIASPAGAR, IIDIASPAGAR As String
		Dim X1, FECHAPOINT1, FECHAPOINT2, VIN902, VIN903, VIN904, CLAVEANT As String
		Dim NOMPER, NOMBRE, NOMPEREQU, IIRFC, ISSOCIAL, IIFUNC, IFSS2, FKR, DTLS, DEXT, DEXT200, BC, BIV As String
		Dim DVAC, DIAFIN2, MESFIN2, ANOFIN2, DIAPAGO, APP, AUXS, CLAVE, TDP As String
		Dim CFD, HDC, IVACACIONES, ISUBSIDIO, I1SUBSIDIO, X2, CX, TOTPER, TOTDED, NETOPAG, FF5, FF6 As String
		Dim FECNOM, FECNOM2, FECINI, FECFIN, SIGLO1, SIGLO2, SIGLO3 As String
		Dim REC1A, REC1B, REC1C, REC1D, REC2A, REC2B, REC2C, REC2D, REC3A, REC3B, REC3C, REC3D As System.Drawing.Rectangle
		Dim REC4A, REC4B, REC4C, REC4D, REC5A, REC5B, REC5C, REC5D As System.Drawing.Rectangle

		' A non-empty employee key here limits printing to movement records whose first four
		' characters equal it, and it clears the department filter further down.
		PPP = REG1
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' LECTURA DE LETRAS
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		FileOpen(1, Me.La400.Text & "LETRAS.TXT", OpenMode.Input)
		' GR is the font family name used for every font built below.
		Input(1, GR)
		FileClose(1)

		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' LECTURA DE FONTS
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		FileOpen(1, Me.La400.Text & "FONTS.TXT", OpenMode.Input)
		Input(1, FONT1)
		Input(1, FONT2)
		Input(1, FONT3)
		Input(1, FONT4)
		Input(1, FONT5)
		' GW is the point size used when FA is 0 and GV the size for every other layout; HFONT4 is
		' always one point smaller than GW.
		Input(1, GW)
		Input(1, GV)
		Input(1, FONT8)
		FileClose(1)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' LECTURA DE CIA
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		' FO is the company suffix appended to the names of the CIA, PERCEB, DEDUCB, FEDIA,
		' MOVNOM, MSTNOM, MSTDEP and RECIBO files.
		Input(1, FO)
		FileClose(1)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' LECTURA DE  INCDESP.TXT
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		FileOpen(1, Me.La400.Text & "INCDESP.TXT", OpenMode.Input)
		' Only the value "S" keeps the field at offset 84 as the separation and IMSS amounts; any
		' other value zeroes those and uses the field as the electronic voucher amount IVELEC in
		' LEEMOV.
		Input(1, JD)
		FileClose(1)
		' LECTURA DE PARAMETROS
		FileOpen(1, Me.La400.Text & "RECIBO.TXT", OpenMode.Input)
		' FA picks the layout: 0 stacks three receipts with margin boxes and legends, 1 stacks two
		' with boxes only, and 2 and 3 pad, break pages and end receipts like 0 and 1 but draw no
		' boxes.
		Input(1, FA)
		FileClose(1)

		FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input)
		' When GT is 1, SIGUIENTE never requests a page break, so every selected receipt goes on
		' the one page.
		Input(1, GT)
		FileClose(1)

		FileOpen(1, Me.La400.Text & "LINEAS.TXT", OpenMode.Input)
		Input(1, LIN1)
		Input(1, LIN2)
		Input(1, LIN3)
		Input(1, LIN4)
		Input(1, LIN5)
		' LM is the number of detail rows a receipt reserves in layouts 0 and 2 and LM2 the same
		' for 1 and 3; both also enlarge the boxes. LINTIT blank lines come before each header,
		' and a non-zero GZ switches the fonts to bold.
		Input(1, LM)
		Input(1, LM2)
		Input(1, LINTIT)
		Input(1, LIN9)
		Input(1, LIN10)
		GF = ""
		Input(1, GZ)
		FileClose(1)

		FileOpen(1, Me.La400.Text & "LINEAS4.TXT", OpenMode.Input)
		Input(1, HO)
		Input(1, HP)
		Input(1, HQ)
		' HR is the number of blank lines between stacked receipts, on paper and in the text copy,
		' and it also sets the gap between the precomputed boxes.
		Input(1, HR)
		FileClose()

		'==================================================
		Dim JN As Single = e.MarginBounds.Left
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		'LINEAS 3
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		Dim HFONT2, HFONT3 As System.Drawing.Font
		' Without bold, HFONT3 is an underlined font used only for the column title line; with
		' bold both fonts are bold.
		If GZ <> 0 Then GoTo NEGRITAS 'SI PONE NEGRITAS
		'alto de letra
		If FA = 0 Then
			HFONT2 = New System.Drawing.Font(GR, GW, System.Drawing.FontStyle.Regular)
		Else
			HFONT2 = New System.Drawing.Font(GR, GV, System.Drawing.FontStyle.Regular)
		End If
		If FA = 0 Then
			HFONT3 = New System.Drawing.Font(GR, GW, System.Drawing.FontStyle.Underline)
		Else
			HFONT3 = New System.Drawing.Font(GR, GV, System.Drawing.FontStyle.Underline)
		End If
		GoTo NEXTE1
NEGRITAS:
		If FA = 0 Then
			HFONT2 = New System.Drawing.Font(GR, GW, System.Drawing.FontStyle.Bold)
		Else
			HFONT2 = New System.Drawing.Font(GR, GV, System.Drawing.FontStyle.Bold)
		End If
		If FA = 0 Then
			HFONT3 = New System.Drawing.Font(GR, GW, System.Drawing.FontStyle.Bold)
		Else
			HFONT3 = New System.Drawing.Font(GR, GV, System.Drawing.FontStyle.Bold)
		End If

NEXTE1:
		Dim HFONT4 As System.Drawing.Font
		If GZ = 0 Then
			HFONT4 = New System.Drawing.Font(GR, GW - 1, System.Drawing.FontStyle.Regular)
		Else
			HFONT4 = New System.Drawing.Font(GR, GW - 1, System.Drawing.FontStyle.Bold)
		End If

		' JQ is the vertical cursor, and every drawn line first adds HV to it. ALTOLET, the same
		' font height, scales all of the box geometry below.
		JQ = HFONT2.GetHeight(e.Graphics)
		HV = HFONT2.GetHeight(e.Graphics)
		ALTOLET = HFONT2.GetHeight(e.Graphics)

		' Text starts 75 units left of the left margin. The buffers are pre-sized because FileGet
		' with the fixed-length flag reads as many characters as the string already holds.
		Dim JK2 As Single = e.MarginBounds.Left - 75
		Dim SSS As String = New String(" "c, 325)
		Dim REGMST As String = New String(" "c, 600)
		Dim JO As String = New String(" "c, 600)
		Dim REGNOM As String = New String(" "c, 600)
		Dim REGDEP As String = New String(" "c, 150)
		Dim REGPER As String = New String(" "c, 140)
		Dim REGDED As String = New String(" "c, 140)
		Dim LEY1 As String = New String(" "c, 65)
		Dim LEY2 As String = New String(" "c, 65)
		Dim LEY3 As String = New String(" "c, 65)
		Dim LEY4 As String = New String(" "c, 65)
		Dim LEY5 As String = New String(" "c, 65)
		Dim LEY6 As String = New String(" "c, 65)

		FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
		Input(1, DEPTO)
		FileClose(1)
		FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
		Input(1, MESSEL)
		FileClose(1)
		' Pads or trims the month filter to exactly two characters to match the two-character
		' month at offset 489 of a movement record; "1" becomes "1 ".
		MESSEL = Strings.Left(MESSEL & "  ", 2)

		' LECTURA DE LEYENDAS DEL MARGEN
		FileOpen(1, Me.La400.Text & "LEYENDA1.TXT", OpenMode.Random, , , 65)
		' Six 65-character records supply default margin legends; LEYENDAS replaces FU to FP
		' whenever a header is drawn.
		FileGet(1, LEY1, 1, True)
		FU = LEY1
		FileGet(1, LEY2, 2, True)
		FT = LEY2
		FileGet(1, LEY3, 3, True)
		FS = LEY3
		FileGet(1, LEY4, 4, True)
		FR = LEY4
		FileGet(1, LEY5, 5, True)
		FQ = LEY5
		FileGet(1, LEY6, 6, True)
		FP = LEY6
		FileClose()

		' MEDIDAS DE LOS CUADROS DEL RECIBO
		If FA = 0 Then
			' AJUSTE narrows the boxes for larger font sizes, chosen by Int(GW*10); a size outside
			' this table leaves it 0. For GW 9.5 AJUSTE is 3, which gives ANCHOREC 778, IZQ1 264,
			' IZQ2 521 and IZQ3 556.
			If Int(GW * 10) = 99 Then AJUSTE = -4
			If Int(GW * 10) = 98 Then AJUSTE = -3
			If Int(GW * 10) = 97 Then AJUSTE = -1
			If Int(GW * 10) = 96 Then AJUSTE = 0
			If Int(GW * 10) = 95 Then AJUSTE = 3
			If Int(GW * 10) = 94 Then AJUSTE = 5
			If Int(GW * 10) = 93 Then AJUSTE = 8
			ALTOREC = ALTOLET * 9 + 5 + LM * ALTOLET
			ALTOCAJ = ALTOLET * 2 + LM * ALTOLET
			TOPCAJ4 = 9 * ALTOLET + LM * ALTOLET
			ANCHOREC = 790 - AJUSTE * 4
			ANCHO1 = 260 - AJUSTE
			ANCHO2 = 255 - AJUSTE
			ANCHO3 = 220 - AJUSTE
			IZQ1 = 270 - AJUSTE * 2
			IZQ2 = 530 - AJUSTE * 3
			IZQ3 = 565 - AJUSTE * 3
			ALTOCAJ3 = ALTOLET
			TOPCAJ = 7 * ALTOLET
			TOPREC = ALTOLET * 2
			REC1A = New System.Drawing.Rectangle(CInt(ALTOLET - 5), CInt(ALTOLET * 2), CInt(ANCHOREC), CInt(ALTOREC))
			REC1B = New System.Drawing.Rectangle(CInt(IZQ1), CInt(7 * ALTOLET), CInt(ANCHO1), CInt(ALTOCAJ))
			REC1C = New System.Drawing.Rectangle(CInt(IZQ2), CInt(7 * ALTOLET), CInt(ANCHO2), CInt(ALTOCAJ))
			REC1D = New System.Drawing.Rectangle(CInt(IZQ3), CInt(TOPCAJ4), CInt(ANCHO3), CInt(ALTOCAJ3))
			' Each lower receipt is shifted by one box height plus HR line heights less 5. With
			' ALTOLET 15, LM 5 and HR 2, ALTOREC is 215, so the three outer boxes start at 30, 270
			' and 510.
			REC2A = New System.Drawing.Rectangle(CInt(ALTOLET - 5), CInt(TOPREC + ALTOREC + (ALTOLET * HR - 5)), CInt(ANCHOREC), CInt(ALTOREC))
			REC2B = New System.Drawing.Rectangle(CInt(IZQ1), CInt(TOPCAJ + ALTOREC + (ALTOLET * HR - 5)), CInt(ANCHO1), CInt(ALTOCAJ))
			REC2C = New System.Drawing.Rectangle(CInt(IZQ2), CInt(TOPCAJ + ALTOREC + (ALTOLET * HR - 5)), CInt(ANCHO2), CInt(ALTOCAJ))
			REC2D = New System.Drawing.Rectangle(CInt(IZQ3), CInt(TOPCAJ4 + ALTOREC + (ALTOLET * HR - 5)), CInt(ANCHO3), CInt(ALTOCAJ3))
			REC3A = New System.Drawing.Rectangle(CInt(ALTOLET - 5), CInt(TOPREC + ALTOREC + ALTOREC + (ALTOLET * HR - 5) * 2), CInt(ANCHOREC), CInt(ALTOREC))
			REC3B = New System.Drawing.Rectangle(CInt(IZQ1), CInt(TOPCAJ + ALTOREC + ALTOREC + (ALTOLET * HR - 5) * 2), CInt(ANCHO1), CInt(ALTOCAJ))
			REC3C = New System.Drawing.Rectangle(CInt(IZQ2), CInt(TOPCAJ + ALTOREC + ALTOREC + (ALTOLET * HR - 5) * 2), CInt(ANCHO2), CInt(ALTOCAJ))
			REC3D = New System.Drawing.Rectangle(CInt(IZQ3), CInt(ALTOREC + ALTOREC + (ALTOLET * HR - 5) * 2 + TOPCAJ4 - 1), CInt(ANCHO3), CInt(ALTOCAJ3))
		Else
			If Int(GV * 10) = 99 Then AJUSTE = -6
			If Int(GV * 10) = 98 Then AJUSTE = -3
			If Int(GV * 10) = 97 Then AJUSTE = -1
			If Int(GV * 10) = 96 Then AJUSTE = 0
			If Int(GV * 10) = 95 Then AJUSTE = 4
			If Int(GV * 10) = 94 Then AJUSTE = 7
			If Int(GV * 10) = 93 Then AJUSTE = 10
			' Every layout other than 0 uses a taller box of 16 plus LM2 lines plus 2 units and
			' only two receipts per page. The second receipt is offset by ALTOREC2 plus HR line
			' heights, with no 5-unit correction.
			ALTOREC2 = 16 * ALTOLET + 2 + LM2 * ALTOLET
			ALTOCAJ2 = ALTOLET * 2 + LM2 * ALTOLET
			TOPCAJ42 = 9 * ALTOLET + LM2 * ALTOLET
			ANCHOREC = 790 - AJUSTE * 3
			ANCHO1 = 260 - AJUSTE
			ANCHO2 = 255 - AJUSTE
			ANCHO3 = 250 - AJUSTE
			IZQ1 = 270 - AJUSTE * 1
			IZQ2 = 530 - AJUSTE * 2
			IZQ3 = 535 - AJUSTE * 2
			ALTOCAJ3 = ALTOLET
			TOPCAJ = 7 * ALTOLET
			TOPREC = ALTOLET * 2
			REC4A = New System.Drawing.Rectangle(CInt(ALTOLET - 5), CInt(ALTOLET * 2), CInt(ANCHOREC), CInt(ALTOREC2))
			REC4B = New System.Drawing.Rectangle(CInt(IZQ1), CInt(TOPCAJ), CInt(ANCHO1), CInt(ALTOCAJ2))
			REC4C = New System.Drawing.Rectangle(CInt(IZQ2), CInt(TOPCAJ), CInt(ANCHO2), CInt(ALTOCAJ2))
			REC4D = New System.Drawing.Rectangle(CInt(IZQ3), CInt(TOPCAJ42), CInt(ANCHO3), CInt(ALTOCAJ3))
			REC5A = New System.Drawing.Rectangle(CInt(ALTOLET - 5), CInt(TOPREC + ALTOREC2 + ALTOLET * HR), CInt(ANCHOREC), CInt(ALTOREC2))
			REC5B = New System.Drawing.Rectangle(CInt(IZQ1), CInt(TOPCAJ + ALTOREC2 + ALTOLET * HR), CInt(ANCHO1), CInt(ALTOCAJ2))
			REC5C = New System.Drawing.Rectangle(CInt(IZQ2), CInt(TOPCAJ + ALTOREC2 + ALTOLET * HR), CInt(ANCHO2), CInt(ALTOCAJ2))
			REC5D = New System.Drawing.Rectangle(CInt(IZQ3), CInt(TOPCAJ42 + ALTOREC2 + ALTOLET * HR), CInt(ANCHO3), CInt(ALTOCAJ3))
		End If

		' LECTURA DEL CONTADOR DE FALTAS
		FileOpen(1, Me.La400.Text & "FALTAS.TXT", OpenMode.Input)
		' FN and AE decide how the fund deductions IFON and IAFORPATR are labelled, and only the
		' values 1 or 2 add an accumulated-savings figure for them.
		Input(1, FN)
		FileClose(1)

		FileOpen(1, Me.La400.Text & "FALTAS1.TXT", OpenMode.Input)
		Input(1, AE)
		FileClose(1)

		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		FileOpen(1, Me.La400.Text & "PERCEB" & FO & ".TXT", OpenMode.Random, , , 140)
		FileGet(1, REGPER, 1, True)
		FileClose()
		' Six 19-character labels taken at 20-character steps; they prefix perception amounts,
		' such as FM for IRETUTI and FI for IRETSEP.
		FM = Mid(REGPER, 1, 19)
		FL = Mid(REGPER, 21, 19)
		FK = Mid(REGPER, 41, 19)
		FJ = Mid(REGPER, 61, 19)
		FI = Mid(REGPER, 81, 19)
		FH = Mid(REGPER, 101, 19)
		FileClose(1)
		FileOpen(1, Me.La400.Text & "DEDUCB" & FO & ".TXT", OpenMode.Random, , , 140)
		FileGet(1, REGDED, 1, True)
		FileClose()
		' Seven deduction labels taken the same way from the single DEDUCB record.
		FG = Mid(REGDED, 1, 19)
		FF = Mid(REGDED, 21, 19)
		FE = Mid(REGDED, 41, 19)
		FD = Mid(REGDED, 61, 19)
		FC = Mid(REGDED, 81, 19)
		FB = Mid(REGDED, 101, 19)
		AI = Mid(REGDED, 121, 19)
		FileClose(1)

		' An employee key turns the department filter off. Otherwise the department is zero-padded
		' to two digits, and "00" selects every department.
		If PPP <> "" Then
			DEPTO = ""
		End If
		If PPP = "" Then
			DEPTO = Strings.Right("00" & DEPTO, 2)
		End If
		' Perception and deduction rows are stored 1-based; only slots 1 to 24 are printed and
		' cleared for each receipt.
		Dim MATPER(50) As String
		Dim MATDED(100) As String

		FileOpen(1, Me.La400.Text & "CIA" & FO & ".TXT", OpenMode.Random, , , 325)
		FileGet(1, SSS, 1, True)
		KP = Strings.Left(SSS, 255)
		FileClose(1)

		FileOpen(1, Me.La400.Text & "FEDIA" & FO & ".TXT", OpenMode.Input)
		Input(1, KM)
		FileClose(1)

		RC3 = 0

		' Company fields are cut from the first 255 characters of the CIA record. KU is the name
		' printed in the header and after "Recibi de"; KS is cut to 11 characters for the header.
		KU = Mid(KP, 1, 45)
		KT = Mid(KP, 58, 13)
		KS = Mid(KP, 86, 15)
		KR = Mid(KP, 114, 15)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~

		FileClose(1)
		KQ = Mid(KP, 86, 14)

		' KO comes from the full 325-character record, past the 255 characters copied into KP.
		KO = Mid(SSS, 307, 18)
		' The first page starts the text copy anew and later pages add to it.
		If RC1 = 0 Then FileOpen(7, Me.La400.Text & "RECIBO" & FO & ".TXT", OpenMode.Output) Else FileOpen(7, Me.La400.Text & "RECIBO" & FO & ".TXT", OpenMode.Append)
		FEE = "MSTNOM" & FO & ".TXT"
		' MSTNOM is searched by BUSCAMST; DO2 starts at its first record on each page and only
		' moves forward.
		FileOpen(2, Me.La400.Text & FEE, OpenMode.Random, , , 600)

		DO2 = 1
		ME2 = 1
		ME3 = 1

		TIPOP = Space(3)

		' The NOM history file is chosen by the last two characters of the FEDIA value, and
		' DESDESDES searches it for accumulated savings.
		FileOpen(6, Me.La400.Text & "NOM" & Strings.Right(KM, 2) & FO & ".TXT", OpenMode.Random, , , 600)
		L1 = 1
		K3 = 1
		'============================================================================
		FileOpen(1, Me.La400.Text & "MOVNOM" & FO & ".TXT", OpenMode.Random, , , 600)
		' RC1 is the movement record to read. A page ends at MASPAGINAS without advancing it, so
		' this increment makes each page resume after the last record printed; when RC1 is 0 the
		' first record read is 1.
		RC1 = RC1 + 1
		U1 = 0
		T1 = 1
		S1 = 1
		ProgressBar1.Minimum = 0
		' The bar's range is the MOVNOM record count, and SALTAR sets its value to each record
		' number passed.
		ProgressBar1.Maximum = (LOF(1) / 600)
		ProgressBar1.Visible = True
		IF1 = "####,###.##"
		FileOpen(3, Me.La400.Text & "MSTDEP" & FO & ".TXT", OpenMode.Random, , , 150)
		GoTo RETRO

BUSCADEP:
		' Entered after a master match, this searches the department file for the movement's
		' two-character department code at offset 191.
		IF67 = Mid(JO, 191, 2)
		NUMDEP = 1
		NOMDEP = ""
		GoTo LEEDEP

ENCABEZADO:
		NOMDEPTO = NOMDEP
		KS11 = Strings.Left(KS, 11)
		' PER1 and PER2 arrive from LEEMOV as six digits and become day/month/year, so "150324"
		' becomes "15/03/24". COSAFINAL reads the day and month from positions 1 and 4 of this
		' form.
		PER1 = Strings.Left(PER1, 2) + "/" + Mid(PER1, 3, 2) + "/" + Strings.Right(PER1, 2)
		PER2 = Strings.Left(PER2, 2) + "/" + Mid(PER2, 3, 2) + "/" + Strings.Right(PER2, 2)
		For G2 = 1 To LINTIT
			JQ = JQ + HV
			e.Graphics.DrawString(GF + " ", HFONT2, Brushes.Black, JK2, JQ)
			PrintLine(7, " ")
		Next G2
		' Record type 5 is a vacation payment: the day count and end date are worked out first for
		' its legend, and all other types go straight to the legends.
		If II2 <> "5" Then GoTo LEYENDAS
		' DIAS DE VACACIONES
		BPP = Int((Val(UTILI2) - Val(IAFINPATR1)) / Val(IDIASTRAB) + 0.5)
		DIASVAC2 = Int((Val(UTILI2) - Val(IAFINPATR1)) / Val(IDIASTRAB) + 0.005)
		DVAC = Str(DIASVAC2)
		' Str puts a space before a positive number, so it is dropped before padding to two
		' digits: 6 becomes " 6", then "6", then "06".
		DVAC = Strings.Right("00" + Strings.Right(DVAC, Len(DVAC) - 1), 2)
		GoTo COSAFINAL
' ONU holds the day count of the period start from COSAFINAL. ANO333 walks forward from it while
' ONU moves to the last of the BPP vacation days.
CALCDIAS1:
		ANO333 = ONU
		ONU = ONU + BPP - 1
		DIAPAGO = "1"
		BNC = BPP
		GoTo DIASEMANA
' Adds the Sundays counted among those days, so the end date moves one day later for each, then
' checks only the new last day.
CALCDIAS2:
		ONU = ONU + CPU
		CPU = 0
		ANO333 = ONU
		DIAPAGO = "2"
		BNC = 1
		GoTo DIASEMANA
' If that new last day was a Sunday it is skipped too. DIARIO then turns ONU into a date, which is
' read back from DIAFIN, MESFIN and the two-digit year of COMI plus PRI.
CALCDIAS3:
		ONU = ONU + CPU
		CPU = 0
		DIARIO(COMI, ONU, PRI, DESC1, DESC2, DESC3, DESC4, DESC5, MESFIN, DESC6, DIAFIN, DESC7)
		DESC6 = 0
		DESC7 = 0
		' Uses the same leading-space removal as DVAC to give a two-digit day and month for the
		' vacation legend.
		DIAFIN2 = Strings.Right("00" + Strings.Right(Str(DIAFIN), Len(Str(DIAFIN)) - 1), 2)
		MESFIN2 = Strings.Right("00" + Strings.Right(Str(MESFIN), Len(Str(MESFIN)) - 1), 2)
		ANOFIN2 = Strings.Right("00" + Strings.Right(Str(COMI + PRI), 2), 2)

LEYENDAS:
		'----------------------------------------------------------------
		'REM AQUI VA LO DE LA LETRA DEL MARGEN DEL RECIBO
		If II2 = "8" Then
			FU = "Como Pago de  Aguinaldo por  el    "
			FT = "presente Ejercicio. En terminos    "
			FS = "del  Articulo   87   de  la Ley    "
			FR = "Federal del Trabajo.No teniendo    "
			FQ = "ninguna  reclamacion  Posterior    "
			FP = "por los conceptos indicados.       "
			GoTo MARCOS
		End If
		If II2 = "7" Then
			FU = "Como Pago de Utilidades  por el    "
			' The profit-sharing year is the period's year minus one; for example, PER2 "15/05/25"
			' gives "Eercicio 2024".
			FT = "Eercicio 20" + Strings.Right(Str(Val(Strings.Right(PER2, 2)) - 1), 2) + ". Lo  anterior  en    "
			FS = "terminos del Articulo 117 a 131    "
			FR = "de la Ley  Federal  del Trabajo    "
			FQ = "No teniendo ninguna reclamacion    "
			FP = "por los conceptos indicados.       "
			GoTo MARCOS
		End If
		If II2 = "5" Then
			FU = "Como Pago " + DVAC + " dias de Vacaciones    "
			FT = "de " + PER1 + " A " + DIAFIN2 + "/" + MESFIN2 + "/" + ANOFIN2 + ".Conforme    "
			FS = "Articulo 76 de la  Ley  Federal    "
			FR = "del Trabajo.No teniendo ninguna    "
			FQ = "reclamacion Posterior, por  los    "
			FP = "conceptos indicados.               "
			GoTo MARCOS
		End If
		If II2 = "6" Then
			FU = "Como Pago  de  Finiquito por el    "
			FT = "ultimo periodo. En terminos del    "
			FS = "Articulo 53 fracc. I  de la Ley    "
			FR = "Federal del Trabajo.No teniendo    "
			FQ = "reclamacion  Posterior, por los    "
			FP = "conceptos indicados.               "
			GoTo MARCOS
		End If
		FU = "Como Pago de Sueldos , Salarios    "
		FT = "y Percepciones  Extraordinarias    "
		FS = "corespondientes  al periodo que    "
		FR = "se señala. No  teniendo ninguna    "
		FQ = "reclamacion posterior, por  los    "
		FP = "conceptos indicados.               "

MARCOS:
		' PRIMERA LETRA
		If FA = 0 And DI1 = 0 Then
			HO1 = 25 + LM * ALTOLET

			e.Graphics.DrawRectangle(Pens.Black, REC1A)
			e.Graphics.DrawRectangle(Pens.Black, REC1B)
			e.Graphics.DrawRectangle(Pens.Black, REC1C)
			e.Graphics.DrawRectangle(Pens.Black, REC1D)
			e.Graphics.DrawString(GF + "__________________________", HFONT2, Brushes.Black, 25, HO1)
			e.Graphics.DrawString(GF + "         RECIBI           ", HFONT2, Brushes.Black, 25, HO1 + ALTOLET * 1)
			e.Graphics.DrawString(GF + Strings.Left(FU, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 2)
			e.Graphics.DrawString(GF + Strings.Left(FT, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 3)
			e.Graphics.DrawString(GF + Strings.Left(FS, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 4)
			e.Graphics.DrawString(GF + Strings.Left(FR, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 5)
			e.Graphics.DrawString(GF + Strings.Left(FQ, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 6)
			e.Graphics.DrawString(GF + Strings.Left(FP, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 7)
		End If
		' SEGUNDA LETRA
		If FA = 0 And DI1 = 1 Then
			' Shifted by the same amount as REC2A, so the margin text stays inside the second
			' receipt; the third receipt below uses twice the shift.
			HO1 = ALTOREC + (ALTOLET * HR - 5) + 25 + LM * ALTOLET

			e.Graphics.DrawRectangle(Pens.Black, REC2A)
			e.Graphics.DrawRectangle(Pens.Black, REC2B)
			e.Graphics.DrawRectangle(Pens.Black, REC2C)
			e.Graphics.DrawRectangle(Pens.Black, REC2D)
			e.Graphics.DrawString(GF + "__________________________", HFONT2, Brushes.Black, 25, HO1)
			e.Graphics.DrawString(GF + "         RECIBI           ", HFONT2, Brushes.Black, 25, HO1 + ALTOLET * 1)
			e.Graphics.DrawString(GF + Strings.Left(FU, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 2)
			e.Graphics.DrawString(GF + Strings.Left(FT, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 3)
			e.Graphics.DrawString(GF + Strings.Left(FS, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 4)
			e.Graphics.DrawString(GF + Strings.Left(FR, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 5)
			e.Graphics.DrawString(GF + Strings.Left(FQ, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 6)
			e.Graphics.DrawString(GF + Strings.Left(FP, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 7)
		End If
		' TERCERA LETRA
		If FA = 0 And DI1 = 2 Then
			HO1 = ALTOREC + ALTOREC + (ALTOLET * HR - 5) * 2 + 25 + LM * ALTOLET

			e.Graphics.DrawRectangle(Pens.Black, REC3A)
			e.Graphics.DrawRectangle(Pens.Black, REC3B)
			e.Graphics.DrawRectangle(Pens.Black, REC3C)
			e.Graphics.DrawRectangle(Pens.Black, REC3D)
			e.Graphics.DrawString(GF + "__________________________", HFONT2, Brushes.Black, 25, HO1)
			e.Graphics.DrawString(GF + "         RECIBI           ", HFONT2, Brushes.Black, 25, HO1 + ALTOLET * 1)
			e.Graphics.DrawString(GF + Strings.Left(FU, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 2)
			e.Graphics.DrawString(GF + Strings.Left(FT, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 3)
			e.Graphics.DrawString(GF + Strings.Left(FS, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 4)
			e.Graphics.DrawString(GF + Strings.Left(FR, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 5)
			e.Graphics.DrawString(GF + Strings.Left(FQ, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 6)
			e.Graphics.DrawString(GF + Strings.Left(FP, 35), HFONT4, Brushes.Black, 25, HO1 + ALTOLET * 7)
		End If
		' SEGUNDA TABLA
		If FA = 1 And DI1 = 0 Then
			e.Graphics.DrawRectangle(Pens.Black, REC4A)
			e.Graphics.DrawRectangle(Pens.Black, REC4B)
			e.Graphics.DrawRectangle(Pens.Black, REC4C)
			e.Graphics.DrawRectangle(Pens.Black, REC4D)
		End If

		' SEGUNDA LETRA SEGUNDA TABLA
		If FA = 1 And DI1 = 1 Then
			e.Graphics.DrawRectangle(Pens.Black, REC5A)
			e.Graphics.DrawRectangle(Pens.Black, REC5B)
			e.Graphics.DrawRectangle(Pens.Black, REC5C)
			e.Graphics.DrawRectangle(Pens.Black, REC5D)
		End If
		'======================================================================================
		JQ = JQ + HV
		' The header is the company line, then the department name with the period, then the
		' column titles in HFONT3.
		e.Graphics.DrawString(GF + KU + "   " + KT + " " + KO + " " + KS11, HFONT2, Brushes.Black, JK2, JQ)

		JQ = JQ + HV
		e.Graphics.DrawString(GF + NOMDEPTO + "COMPROBANTE DE PERCEPCIONES DEL " + PER1 + " AL " + PER2, HFONT2, Brushes.Black, JK2, JQ)

		JQ = JQ + HV
		e.Graphics.DrawString(GF + " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRABAJADOS          .", HFONT3, Brushes.Black, JK2, JQ)

		' The text copy carries the same header plus a 92-dash rule that is not drawn.
		LINEA1 = KU + KT + " " + KO + " " + KS11
		LINEA2 = NOMDEPTO + "COMPROBANTE DE PERCEPCIONES DEL " + PER1 + " AL " + PER2
		LINEA3 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRABAJADOS"
		LINEA4 = New String("-"c, 92)
		PrintLine(7, LINEA1)
		PrintLine(7, LINEA2)
		PrintLine(7, LINEA3)
		PrintLine(7, LINEA4)
		GoTo DATOSEMP

RETRO:
		' LECTURA DE MOVNOM
		If RC1 > LOF(1) / 600 Then
			SALTO = 1
			GoTo BORRA
		End If
		FileGet(1, JO, RC1, True)
		AROBA = 1
		' A department other than "00" must match both the department at offset 191 and the month
		' at offset 489. Otherwise an employee key must match the first four characters, and with
		' neither filter every record is printed.
		If DEPTO <> "" And DEPTO <> "00" Then
			If Mid(JO, 191, 2) = DEPTO And Mid(JO, 489, 2) = MESSEL Then GoTo FILTRADO
			GoTo SALTAR
		End If
		If PPP <> "" Then
			If Strings.Left(JO, 4) = PPP Then GoTo FILTRADO
			GoTo SALTAR
		End If

FILTRADO:
		' U3 becomes non-zero once a receipt is printed on this page, set to 1 by SIGUIENTE or to
		' other values by DIASEMANA. Later records first pass through BORRA to advance the S1
		' counter, then return here by SALTO 2.
		If U3 <> 0 Then
			M1 = 1
			SALTO = 2
			GoTo BORRA
		End If

LEEMOV:
		'================================================================
		'CALCULO DE ACUMULADOS
		'================================================================
		Q2 = 1
		' Fields sit at fixed offsets in the 600-character movement record. Fields taken as 8
		' characters get TIPOP's three spaces, so every amount is 11 characters wide and fits the
		' 19+11 row layout of MOSTRARTOTALES.
		IDAS2 = Mid(JO, 197, 8)
		IDIAS2 = Mid(JO, 205, 8)
		KR2 = Mid(JO, 1, 4)
		XZ1 = Mid(JO, 18, 8)
		XZ2 = Mid(JO, 26, 8)
		XZ3 = Mid(JO, 481, 8)
		IRET2 = Mid(JO, 36, 11)
		UTILI2 = Mid(JO, 48, 11)
		IUTI2 = Mid(JO, 60, 11)
		MESNOMINA = Mid(JO, 489, 2)
		SDIAS2 = TIPOP & Mid(JO, 491, 8)
		II = Mid(JO, 12, 6)
		II2 = Mid(JO, 500, 1)
		FINAUX = Mid(JO, 425, 6)
		IPREMDOM = Mid(JO, 72, 11)
		IRETSUELDO = Mid(JO, 156, 11)
		IRETPREMDOM = Mid(JO, 108, 11)
		IRETSEP = Mid(JO, 84, 11)
		IRETVAC = Mid(JO, 96, 11)
		IADEVAN = TIPOP & Mid(JO, 501, 8)
		ISUBNET = TIPOP & Mid(JO, 509, 8)
		IAFINEXT = TIPOP & Mid(JO, 517, 8)
		IRAJUSUB = TIPOP & Mid(JO, 525, 8)
		IRAJUSUBP = TIPOP & Mid(JO, 533, 8)
		IRETFON = TIPOP & Mid(JO, 541, 8)
		IRETUTI = Mid(JO, 222, 11)
		IRETGRAT = Mid(JO, 234, 11)
		IRET1RIOS = Mid(JO, 246, 11)
		IRETEXTRA15 = Mid(JO, 438, 11)
		IRETEXTRA = Mid(JO, 258, 11)
		IRETEXTRA2 = Mid(JO, 270, 11)
		IPASIS = TIPOP & Mid(JO, 281, 8)
		IDEDSINPER = TIPOP & "     .00"
		IM1 = Mid(JO, 180, 11)
		IIMSS = TIPOP & Mid(JO, 289, 8)
		IINFONAVIT = TIPOP & Mid(JO, 345, 8)
		IFONACOT1 = TIPOP & Mid(JO, 353, 8)
		IFONACOT2 = TIPOP & Mid(JO, 361, 8)
		IPENSALI = TIPOP & Mid(JO, 449, 8)
		I1IMSS2 = Mid(JO, 84, 11)
		IPENALI1 = Mid(JO, 270, 11)
		If JD <> "S" Then
			IRETSEP = "       0.00"
			I1IMSS2 = "       0.00"
			IVELEC = Mid(JO, 84, 11)
		End If
		'FIN DE ACUMULADOS
		IFON = TIPOP & Mid(JO, 417, 8)
		IAFORPATR = TIPOP & Mid(JO, 337, 8)
		IDEPOSITO1 = Mid(JO, 120, 11)
		IDEPOSITO2 = Mid(JO, 144, 11)
		IFONDO1 = TIPOP & Mid(JO, 409, 8)
		IAFINPATR = TIPOP & Mid(JO, 457, 8)
		IAFINPATR1 = TIPOP & Mid(JO, 465, 8)
		ITOTPER = Mid(JO, 131, 12)
		IAFORTRAB = Mid(JO, 168, 11)
		IF67 = Mid(JO, 191, 2)
		IDIASTRAB = Mid(JO, 297, 8)
		IDIASPAGAR = Mid(JO, 305, 8)
		IIDIASPAGAR = Mid(JO, 213, 8)

		' A positive UTILI2 spread over IIDIASPAGAR days is added to the printed salary; 1200 over
		' 6 days adds 200 to XZ1. A zero or negative divisor adds nothing.
		If Val(UTILI2) > 0 And Val(IIDIASPAGAR) > 0 Then
			PROPOR = Val(UTILI2) / Val(IIDIASPAGAR)
		Else
			PROPOR = 0
		End If
		NUM2 = Val(XZ1) + PROPOR
		ME1 = 8
		' NUMEROS2 takes NUM2 with 8 as its last argument, and its formatted text is read back
		' from X1.
		Me.NUMEROS2(X1, NUM2, ME1)
		XZ1 = X1

		PER1 = Mid(JO, 6, 6)
		PER2 = Mid(JO, 12, 6)
		FECHAPOINT1 = PER1
		FECHAPOINT2 = PER2
		VIN902 = Mid(JO, 374, 11)
		VIN903 = Mid(JO, 386, 11)
		VIN904 = Mid(JO, 398, 11)

		If U3 = 0 Or M1 = 1 Then GoTo BUSCAMST

IMPRIMEMOV:
		IRET3 = 0
		GoTo MOSTRARTOTALES

SIGUIENTE:
		' After each receipt, this marks the page as started and counts the receipt. The page ends
		' after 2 receipts in layouts 1 and 3 or 3 in the others, but never here when an employee
		' key is set or GT is 1.
		CLAVEANT = Mid(JO, 1, 4)
		U3 = 1
		U1 = 1
		CONTAUX = 0
		NUMREC = NUMREC + 1
		If PPP = "" Then
			If GT = 1 Then GoTo SALTAR
			If Val(FA) = 1 Or Val(FA) = 3 Then
				If NUMREC = 2 OrElse RC1 > LOF(1) / 600 Then GoTo MASPAGINAS
				GoTo SALTAR
			End If
			If NUMREC = 3 OrElse RC1 > LOF(1) / 600 Then GoTo MASPAGINAS
		End If

SALTAR:
		' RC1 advances only here, so a page that ends at MASPAGINAS leaves RC1 on its last printed
		' record for the next page's increment.
		ProgressBar1.Value = CInt(RC1)
		RC1 += 1
		GoTo RETRO

BUSCAMST:
		' BUSQUEDA DEL EMPLEADO EN EL MAESTRO
		If DO2 > LOF(2) / 600 Then
			M1 = 0
			NUM2 = Val(IM1)
			ME1 = 11
			NUMEROS(X1, NUM2, ME1)
			DEXT = X1
			DEXT200 = ""
			GoTo IMPRIMEMOV
		End If
		FileGet(2, REGMST, DO2, True)
		If Strings.Left(REGMST, 4) = Strings.Left(JO, 4) Then GoTo BUSCADEP
		GoTo SIGMST

DATOSEMP:
		' The name joins two master fields, with each "$" turned into a space.
		NOMPER = Mid(REGMST, 6, 22) + Mid(REGMST, 127, 15)
		For A1 = 1 To Len(NOMPER)
			If Mid(NOMPER, CInt(A1), 1) = "$" Then Mid(NOMPER, CInt(A1), 1) = " "
		Next A1
		NOMBRE = NOMPER
		NOMPEREQU = Mid(REGMST, 28, 10) + Mid(REGMST, 124, 3)
		IIRFC = Mid(REGMST, 38, 11)
		ISSOCIAL = Mid(REGMST, 50, 11)
		IIFUNC = Mid(REGMST, 93, 18)
		IFSS2 = Mid(REGMST, 161, 20)
		FKR = Mid(JO, 425, 6)
		DTLS = FKR
		SEDIAS = Val(Mid(REGMST, 157, 2))
		SREAL = Val(Mid(REGMST, 159, 2))
		' SEDIAS plus SREAL sixtieths, capped at 8, divides IDIASTRAB in the double-overtime
		' amount below.
		SRARO = SEDIAS + SREAL / 60
		If SRARO > 8 Then SRARO = 8
		' With XZ3 and SRARO both positive, double overtime is XZ2 × IDIASTRAB / SRARO × 2 and the
		' rest of IM1 is triple. For example, XZ2 50, IDIASTRAB 16, SRARO 8 and IM1 350 give 200
		' double and 150 triple; otherwise all of IM1 is double.
		If Val(XZ3) > 0 And SRARO > 0 Then
			NUM2 = Val(XZ2) * (Val(IDIASTRAB) / SRARO) * 2
			ME1 = 11
			NUMEROS(X1, NUM2, ME1)
			DEXT = X1
		Else
			NUM2 = Val(IM1)
			ME1 = 11
			NUMEROS(X1, NUM2, ME1)
			DEXT = X1
		End If
		NUM2 = Val(IM1) - Val(DEXT)
		ME1 = 11
		NUMEROS(X1, NUM2, ME1)
		DEXT200 = X1

		FKR = Strings.Left(FKR, 2) + "/" + Mid(FKR, 3, 2) + "/" + Strings.Right(FKR, 2)
		NUM2 = Val(XZ2)
		Numeros2 = 8
		NUMEROS(X1, NUM2, Numeros2)
		BC = X1
		NUM2 = Val(XZ3)
		Numeros2 = 8
		NUMEROS(X1, NUM2, Numeros2)
		BIV = X1

		JQ = JQ + HV
		' Two employee lines follow the header; the second ends with XZ1, which already includes
		' PROPOR.
		e.Graphics.DrawString(GF + Mid(REGMST, 1, 4) + " " + NOMBRE + " " + IFSS2 + IDIASTRAB, HFONT2, Brushes.Black, JK2, JQ)
		JQ = JQ + HV
		e.Graphics.DrawString(GF + FKR + " " + IIFUNC + " " + Strings.Left(NOMPEREQU, 4) + Mid(NOMPEREQU, 5, 6) + Mid(NOMPEREQU, 11, 3) + " " + IIRFC + " " + IDIASPAGAR + "    " + XZ1, HFONT2, Brushes.Black, JK2, JQ)
		LINEA1 = Mid(REGMST, 1, 4) + " " + NOMBRE + " " + IFSS2 + IDIASTRAB
		LINEA2 = FKR + " " + IIFUNC + " " + Strings.Left(NOMPEREQU, 4) + Mid(NOMPEREQU, 5, 6) + Mid(NOMPEREQU, 11, 3) + " " + IIRFC + " " + IDIASPAGAR + "    " + XZ1
		PrintLine(7, LINEA1)
		PrintLine(7, LINEA2)
		M1 = 0
		GoTo IMPRIMEMOV

SIGMST:
		DO2 = DO2 + 1
		GoTo BUSCAMST

BORRA:
		' S1 is a line counter that grows by 27 or 18 for each further receipt and goes back to 1
		' past 53. In layouts 0 and 2 it runs 1, 19, 37, then 1; in layouts 1 and 3 it runs 1, 28,
		' then 1.
		If Val(FA) = 1 Or Val(FA) = 3 Then
			S1 = S1 + 27
		Else
			S1 = S1 + 18
		End If
		If Not (Val(FA) = 1 Or Val(FA) = 3) Then
			If S1 > 53 Then
				S1 = 1
				GoTo DESPUESBORRA
			End If
		End If
		If S1 > 53 Then S1 = 1
DESPUESBORRA:
		' SALTO records where BORRA was entered from: 1 ends the page, and 2 resumes processing
		' the record just read.
		If SALTO = 1 Then GoTo FINAL
		If SALTO = 2 Then GoTo LEEMOV

LEEDEP:
		' NOMBRE DEL DEPARTAMENTO
		Do
			' This is a linear search from the first department record. With no match, NOMDEP
			' stays empty.
			If NUMDEP > LOF(3) / 150 Or NUMDEP < 1 Then GoTo ENCABEZADO
			FileGet(3, REGDEP, NUMDEP, True)
			' The department code is at characters 4-5 of each 150-character record, and the name
			' is the 40 characters from position 12.
			If Mid(REGDEP, 4, 2) = IF67 Then
				NOMDEP = Mid(REGDEP, 12, 40)
				GoTo ENCABEZADO
			End If
			NUMDEP = NUMDEP + 1
		Loop

MOSTRARTOTALES:
		'#################################################
		' RECIBOS y comprobantes de pago unicos que se
		' quedan en la empresa
		'#################################################
		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ", HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")

		' CFD is IDEPOSITO1 less the seventh-day part listed on its own row, and HDC is the IMSS
		' deduction IDEPOSITO2 plus IFONACOT2. This way the rows add up to the totals below.
		NUM2 = Val(IDEPOSITO1) - Val(IAFINPATR)
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		CFD = X1
		NUM2 = Val(IDEPOSITO2) + Val(IFONACOT2)
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		HDC = X1

		' An amount becomes a row only when it is positive: a 19-character label followed by the
		' 11-character amount. ME3 is the next free perception slot, so it ends as the count plus
		' one.
		If Val(CFD) > 0 Then
			MATPER(ME3) = "Sueldo             " + CFD
			ME3 = ME3 + 1
		End If
		If Val(IAFINPATR) > 0 Then
			MATPER(ME3) = "Septimo Dia        " + IAFINPATR
			ME3 = ME3 + 1
		End If
		If Val(DEXT) > 0 Then
			MATPER(ME3) = "Horas Extras Dobles" + DEXT
			ME3 = ME3 + 1
		End If
		If Val(DEXT200) > 0 Then
			MATPER(ME3) = "Horas Extras Triple" + DEXT200
			ME3 = ME3 + 1
		End If
		If Val(IRETUTI) > 0 Then
			MATPER(ME3) = FM + IRETUTI
			ME3 = ME3 + 1
		End If
		If Val(IRETGRAT) > 0 Then
			MATPER(ME3) = FL + IRETGRAT
			ME3 = ME3 + 1
		End If
		If Val(IRET2) > 0 Then
			MATPER(ME3) = FK + IRET2
			ME3 = ME3 + 1
		End If
		If Val(IRET1RIOS) > 0 Then
			MATPER(ME3) = FJ + IRET1RIOS
			ME3 = ME3 + 1
		End If
		If Val(IRETEXTRA15) > 0 Then
			MATPER(ME3) = FH + IRETEXTRA15
			ME3 = ME3 + 1
		End If
		If Val(IADEVAN) > 0 Then
			MATPER(ME3) = "ISR A FAVOR ANUAL  " + IADEVAN
			ME3 = ME3 + 1
		End If
		If Val(ISUBNET) > 0 Then
			MATPER(ME3) = "ISR AJUSTADO SUBSID" + ISUBNET
			ME3 = ME3 + 1
		End If
		If Val(IAFINEXT) > 0 Then
			MATPER(ME3) = "SUBSIDI PAG. ERROR " + IAFINEXT
			ME3 = ME3 + 1
		End If
		If Val(IRETEXTRA) > 0 Then
			MATPER(ME3) = "PTU                " + IRETEXTRA
			ME3 = ME3 + 1
		End If
		If Val(IUTI2) > 0 Then
			MATPER(ME3) = "Aguinaldo          " + IUTI2
			ME3 = ME3 + 1
		End If
		' UTILI2 less the vacation seventh-day part gives the vacation row, so the two vacation
		' rows add up to UTILI2 as used in HR3.
		NUM2 = Val(UTILI2) - Val(IAFINPATR1)
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		IVACACIONES = X1

		If Val(IVACACIONES) > 0 Then
			MATPER(ME3) = "Vacaciones         " + IVACACIONES
			ME3 = ME3 + 1
		End If
		If Val(IAFINPATR1) > 0 Then
			MATPER(ME3) = "Septimo Dia Vac.   " + IAFINPATR1
			ME3 = ME3 + 1
		End If
		If Val(IRETVAC) > 0 Then
			MATPER(ME3) = "Prima Vacacional   " + IRETVAC
			ME3 = ME3 + 1
		End If
		If Val(IPREMDOM) > 0 Then
			MATPER(ME3) = "Prima Dominical    " + IPREMDOM
			ME3 = ME3 + 1
		End If
		If Val(IRETSEP) > 0 Then
			MATPER(ME3) = FI + IRETSEP
			ME3 = ME3 + 1
		End If
		If Val(IPENALI1) > 0 Then
			MATPER(ME3) = "Subsidio P/ Empleo " + IPENALI1
			ME3 = ME3 + 1
		End If
		If Val(VIN902) > 0 Then
			MATPER(ME3) = "Indem 90 Dias      " + VIN902
			ME3 = ME3 + 1
		End If
		If Val(VIN903) > 0 Then
			MATPER(ME3) = "Indem 20 Dias      " + VIN903
			ME3 = ME3 + 1
		End If
		If Val(VIN904) > 0 Then
			MATPER(ME3) = "Prima Antiguedad   " + VIN904
			ME3 = ME3 + 1
		End If
		' A leading minus in the 12-character ITOTPER marks a subsidy: its last 11 characters
		' become a perception row and the tax is zero. Otherwise those characters are the tax,
		' listed only if positive, and the subsidy is zero; "-     125.50" yields a 125.50 subsidy
		' row.
		If Strings.Left(ITOTPER, 1) = "-" Then
			ISUBSIDIO = Strings.Right(ITOTPER, 11)
			I1SUBSIDIO = "      0.0"
		Else
			I1SUBSIDIO = Strings.Right(ITOTPER, 11)
			ISUBSIDIO = "        .00"
			GoTo ISRDED
		End If
		MATPER(ME3) = "Subsidio P/ Empleo " + ISUBSIDIO
		ME3 = ME3 + 1
ISRDED:
		If Strings.Left(ITOTPER, 1) <> "-" Then
			If Val(Strings.Right(ITOTPER, 11)) > 0 Then
				MATDED(ME2) = "ISR                " + Strings.Right(ITOTPER, 11)
				ME2 = ME2 + 1
			End If
		End If
		If Val(IDEPOSITO2) + Val(IFONACOT2) > 0 Then
			MATDED(ME2) = "IMSS               " + HDC
			ME2 = ME2 + 1
		End If
		If Val(IPENSALI) > 0 Then
			MATDED(ME2) = FB + IPENSALI
			ME2 = ME2 + 1
		End If
		If Val(IRAJUSUB) > 0 Then
			MATDED(ME2) = "ISR A PAGAR ANUAL  " + IRAJUSUB
			ME2 = ME2 + 1
		End If
		If Val(IRAJUSUBP) > 0 Then
			MATDED(ME2) = "AJUSTE AL SUBSIDIO " + IRAJUSUBP
			ME2 = ME2 + 1
		End If
		If Val(IRETFON) > 0 Then
			MATDED(ME2) = "AJUSTE EN SUB.PAGAD" + IRETFON
			ME2 = ME2 + 1
		End If
		If Val(IAFORTRAB) > 0 Then
			MATDED(ME2) = "INFONAVIT          " + IAFORTRAB
			ME2 = ME2 + 1
		End If
		If Val(IRETPREMDOM) > 0 Then
			MATDED(ME2) = "FONACOT 1          " + IRETPREMDOM
			ME2 = ME2 + 1
		End If
		If Val(IFONDO1) > 0 Then
			MATDED(ME2) = FC + IFONDO1
			ME2 = ME2 + 1
		End If
		If Val(IRETSUELDO) > 0 Then
			MATDED(ME2) = FG + IRETSUELDO
			ME2 = ME2 + 1
		End If
		If Val(IPASIS) > 0 Then
			MATDED(ME2) = FF + IPASIS
			ME2 = ME2 + 1
		End If
		If Val(IIMSS) > 0 Then
			MATDED(ME2) = FE + IIMSS
			ME2 = ME2 + 1
		End If
		' FN 0 or 3 labels IFON as alimony and any other value as savings fund; AE does the same
		' for IAFORPATR below.
		If FN = 0 Or FN = 3 Then
			X2 = "Pension Alimenticia"
		Else
			X2 = "Fondo de Ahorro    "
		End If
		If Val(IFON) > 0 Then
			MATDED(ME2) = X2 + IFON
			ME2 = ME2 + 1
		End If
		If AE = 0 Or AE = 3 Then
			CX = "Pension Alimenticia"
		Else
			CX = "Fondo de Ahorro    "
		End If
		If Val(IAFORPATR) > 0 Then
			MATDED(ME2) = CX + IAFORPATR
			ME2 = ME2 + 1
		End If
		If Val(IFONACOT1) > 0 Then
			MATDED(ME2) = FD + IFONACOT1
			ME2 = ME2 + 1
		End If
		If Val(IINFONAVIT) > 0 Then
			MATDED(ME2) = AI + IINFONAVIT
			ME2 = ME2 + 1
		End If

		' When deductions are at least as many, DEDMAYOR drives the rows. Otherwise perceptions
		' do, and the deduction column goes blank once ME1 reaches ME2; each row puts the
		' perception after 30 spaces and the deduction after one more.
		If ME3 <= ME2 Then GoTo DEDMAYOR

		For ME1 = 1 To 24
			If ME1 = ME3 Then Exit For
			LINEA1 = Space(30) + Mid(MATPER(ME1), 1, 19) + Mid(MATPER(ME1), 20, 11)
			If ME1 >= ME2 Then
				LINEA2 = " "
			Else
				LINEA2 = Space(1) + Mid(MATDED(ME1), 1, 19) + Mid(MATDED(ME1), 20, 11)
			End If
			JQ = JQ + HV
			e.Graphics.DrawString(GF + LINEA1 + LINEA2, HFONT2, Brushes.Black, JK2, JQ)
			PrintLine(7, LINEA1 + LINEA2)
		Next ME1

' Layouts 0 and 2 pad with blank lines from the first unused row up to LM, so every receipt has
' the same height. With 4 rows printed, ME1 is 5 and an LM of 8 adds rows 5 to 8.
RELLENO:
		If Val(FA) = 1 Or Val(FA) = 3 Then GoTo LLLL
		IRET4 = LM
		For ME4 = ME1 To IRET4
			JQ = JQ + HV
			e.Graphics.DrawString(GF + " ", HFONT2, Brushes.Black, JK2, JQ)
			LINEA1 = " "
			PrintLine(7, LINEA1)
		Next ME4
		GoTo LLLL
DEDMAYOR:
		For ME1 = 1 To 24
			' Leaves with ME1 equal to ME2, the first unused row, which RELLENO pads from.
			If ME1 = ME2 Then GoTo RELLENO
			If ME1 >= ME3 Then
				LINEA1 = Space(30) + Space(30)
			Else
				LINEA1 = Space(30) + Mid(MATPER(ME1), 1, 19) + Mid(MATPER(ME1), 20, 11)
			End If
			JQ = JQ + HV
			e.Graphics.DrawString(GF + LINEA1 + Space(1) + Mid(MATDED(ME1), 1, 19) + Mid(MATDED(ME1), 20, 11), HFONT2, Brushes.Black, JK2, JQ)
			LINEA2 = Space(1) + Mid(MATDED(ME1), 1, 19) + Mid(MATDED(ME1), 20, 11)
			PrintLine(7, LINEA1 + LINEA2)
		Next ME1
LLLL:
		' Layouts 1 and 3 pad up to LM2 instead, starting from the same first unused row.
		If Val(FA) = 1 Or Val(FA) = 3 Then
			For ME4 = ME1 To LM2
				JQ = JQ + HV
				e.Graphics.DrawString(GF + " ", HFONT2, Brushes.Black, JK2, JQ)
				PrintLine(7, " ")
			Next ME4
		End If

		LINEA1 = Space(50) + "-----------" + Space(3) + "                 -----------"
		PrintLine(7, LINEA1)
		' PERCEPCIONES
		HR3 = Val(IM1) + Val(IRETUTI) + Val(IRETGRAT) + Val(IRET2) + Val(IRET1RIOS) + Val(IRETEXTRA15) + Val(IRETEXTRA) + Val(IUTI2) + Val(UTILI2) + Val(IRETVAC) + Val(IPREMDOM) + Val(IADEVAN) + Val(ISUBNET) + Val(IAFINEXT) + Val(IRETSEP) + Val(IPENALI1) + Val(VIN902) + Val(VIN903) + Val(VIN904)
		' NETO is perceptions plus any subsidy minus every deduction field, including the tax in
		' I1SUBSIDIO; only one of ISUBSIDIO and I1SUBSIDIO is non-zero.
		NETO = Val(IDEPOSITO1) + HR3 + Val(ISUBSIDIO) - (Val(IDEPOSITO2) + Val(IRETSUELDO) + Val(IINFONAVIT) + Val(IFONACOT1) + Val(IFONACOT2) + Val(IPENSALI) + Val(IRAJUSUB) + Val(IRAJUSUBP) + Val(IRETFON) + Val(IFON) + Val(IAFORPATR) + Val(IPASIS) + Val(IIMSS) + Val(IAFORTRAB) + Val(IRETPREMDOM) + Val(IFONDO1) + Val(I1SUBSIDIO))
		NUM2 = Val(IDEPOSITO1) + HR3 + Val(ISUBSIDIO)
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		TOTPER = X1
		NUM2 = Val(IDEPOSITO2) + Val(I1SUBSIDIO) + Val(IRETSUELDO) + Val(IINFONAVIT) + Val(IFONACOT1) + Val(IFONACOT2) + Val(IPENSALI) + Val(IRAJUSUB) + Val(IRAJUSUBP) + Val(IRETFON) + Val(IFON) + Val(IAFORPATR) + Val(IPASIS) + Val(IIMSS) + Val(IAFORTRAB) + Val(IRETPREMDOM) + Val(IFONDO1)
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		TOTDED = X1
		NUM2 = NETO
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		NETOPAG = X1

		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(30) + "                   " + TOTPER + Space(3) + "                 " + TOTDED, HFONT2, Brushes.Black, JK2, JQ)
		LINEA1 = Space(30) + "                    " + TOTPER + Space(3) + "                 " + TOTDED
		PrintLine(7, LINEA1)

		LINEA1 = "                          " + Space(37) + "                  -----------"
		PrintLine(7, LINEA1)

		' Layouts 0 and 2 finish at COSA99. Layouts 1 and 3 print the subsidy and net line here,
		' then a savings line or a voucher line, then the closing RECIBIDE text.
		If Not (Val(FA) = 1 Or Val(FA) = 3) Then GoTo COSA99
		JQ = JQ + HV
		e.Graphics.DrawString(GF + "Subsidio P/ Empleo calculado        = " + SDIAS2 + Space(13) + "NETO A PAGAR     $" + NETOPAG, HFONT2, Brushes.Black, JK2, JQ)

		LINEA1 = "Subsidio P/ Empleo calculado         = "
		LINEA2 = SDIAS2
		LINEA3 = Space(13) + "NETO A PAGAR     $" + NETOPAG
		PrintLine(7, LINEA1 + LINEA2 + LINEA3)
		' The empty Then branch lets the IFON savings case continue after End If. Otherwise the AE
		' condition can still lead to the IAFORPATR savings, or a voucher or blank line is drawn.
		If (FN = 1 Or FN = 2) And Val(IFON) > 0 Then
		Else
			If (AE = 1 Or AE = 2) And Val(IAFORPATR) > 0 Then GoTo AHORRO2CHK
			If Val(IVELEC) > 0 Then
				JQ = JQ + HV
				e.Graphics.DrawString(GF + "RECIBI VALE ELECTRON. POR $ " + IVELEC, HFONT2, Brushes.Black, JK2, JQ)
			Else
				JQ = JQ + HV
				e.Graphics.DrawString(GF + Space(62) + "                   ", HFONT2, Brushes.Black, JK2, JQ)
			End If
			PrintLine(7, Space(62) + "                   ===========")
			GoTo RECIBIDE
		End If
		' LPP tells REGRESO where to continue after the shared search: 1 to AHORRO1, 2 to AHORRO2,
		' 3 to AHORRO3 and 4 to AHORRO4. IFOND1 must be zero because the search only adds to it.
		IFOND1 = 0
		TDP = Strings.Left(JO, 4)
		LPP = 1
		GoTo DESDESDES
AHORRO1:
		' The accumulated figure is twice the history sum plus the current IFON; a history of 300
		' and a current 50 give 700.
		NUM2 = IFOND1 * 2 + Val(IFON) * 2
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		FF5 = X1
		JQ = JQ + HV
		e.Graphics.DrawString(GF + "                          Ahorro Patron " + IFON + " Ahorro Acumulado " + FF5, HFONT2, Brushes.Black, JK2, JQ)

		LINEA1 = "                          Ahorro Patron " + IFON + " Ahorro Acumulado " + FF5 + "==========="
		PrintLine(7, LINEA1)
AHORRO2CHK:
		If (AE = 1 Or AE = 2) And Val(IAFORPATR) > 0 Then
		Else
			GoTo RECIBIDE
		End If
		IFOND2 = 0
		TDP = Strings.Left(JO, 4)
		LPP = 4
		GoTo DESDESDES
AHORRO4:
		NUM2 = IFOND2 * 2 + Val(IAFORPATR) * 2
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		FF6 = X1
		JQ = JQ + HV
		e.Graphics.DrawString(GF + "                          Ahorro Patron " + IAFORPATR + " Ahorro Acumulado " + FF6, HFONT2, Brushes.Black, JK2, JQ)

		LINEA1 = "                          Ahorro Patron " + IAFORPATR + " Ahorro Acumulado " + FF6 + "==========="
		PrintLine(7, LINEA1)

' The closing text repeats the company name and the six legend lines, two per row and each cut to
' 32 characters, followed by a signature line.
RECIBIDE:
		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(18) + "Recibi de " + KU, HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, Space(18) + "Recibi de " + KU)
		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(18) + Strings.Left(FU, 32) + Strings.Left(FT, 32), HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, Space(18) + Strings.Left(FU, 32) + Strings.Left(FT, 32))
		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(18) + Strings.Left(FS, 32) + Strings.Left(FR, 32), HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, Space(18) + Strings.Left(FS, 32) + Strings.Left(FR, 32))

		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(18) + Strings.Left(FQ, 32) + Strings.Left(FP, 32), HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, Space(18) + Strings.Left(FQ, 32) + Strings.Left(FP, 32))

		JQ = JQ + HV
		e.Graphics.DrawString(GF + " ", HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, " ")

		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(38) + "_________________________", HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, Space(38) + "-------------------------")

		JQ = JQ + HV
		e.Graphics.DrawString(GF + Space(38) + "  RECIBI DE CONFORMIDAD. ", HFONT2, Brushes.Black, JK2, JQ)
		PrintLine(7, Space(38) + "  RECIBI DE CONFORMIDAD. ")

		' DI1 moves to the next receipt slot, which picks the next box set and the reset test in
		' COSA22.
		DI1 = DI1 + 1
		GoTo COSA22

COSA99:
		JQ = JQ + HV
		e.Graphics.DrawString(GF + "                              Sub p/ Empleo calculado =" + Strings.Right(SDIAS2, 8) + "   NETO A PAGAR $" + NETOPAG, HFONT2, Brushes.Black, JK2, JQ)
		LINEA1 = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(SDIAS2, 8) + "   NETO A PAGAR $" + NETOPAG
		PrintLine(7, LINEA1)
		' In layouts 0 and 2 the savings figures are computed first, in AHORRO2 and AHORRO3, and
		' drawn with the voucher on one line at VALES.
		If Not ((FN = 1 Or FN = 2) And Val(IFON) > 0) Then GoTo AHORRO3CHK
		IFOND1 = 0
		TDP = Strings.Left(JO, 4)
		LPP = 2
		GoTo DESDESDES
AHORRO2:
		NUM2 = IFOND1 * 2 + Val(IFON) * 2
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		FF5 = X1
AHORRO3CHK:
		If (AE = 1 Or AE = 2) And Val(IAFORPATR) > 0 Then
		Else
			GoTo VALES
		End If
		IFOND2 = 0
		TDP = Strings.Left(JO, 4)
		LPP = 3
		GoTo DESDESDES
AHORRO3:
		NUM2 = IFOND2 * 2 + Val(IAFORPATR) * 2
		Numeros2 = 11
		NUMEROS(X1, NUM2, Numeros2)
		FF6 = X1
VALES:
		' When the IFON savings applies, only its figure is shown, with the voucher amount if
		' there is one. Otherwise the IAFORPATR savings, a plain voucher line or a blank line is
		' shown.
		If (FN = 1 Or FN = 2) And Val(IFON) > 0 Then
		Else
			If (AE = 1 Or AE = 2) And Val(IAFORPATR) > 0 Then GoTo VALES2
			If Val(IVELEC) > 0 Then
				JQ = JQ + HV
				e.Graphics.DrawString(GF + "VALE ELECTRON." + IVELEC + Space(37) + "                  ", HFONT2, Brushes.Black, JK2, JQ)
			Else
				JQ = JQ + HV
				e.Graphics.DrawString(GF + "                         " + Space(37) + "                  ", HFONT2, Brushes.Black, JK2, JQ)
			End If

			LINEA1 = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
			PrintLine(7, LINEA1)
			DI1 = DI1 + 1
			GoTo COSA22
		End If

		If Val(IVELEC) > 0 Then
			JQ = JQ + HV
			e.Graphics.DrawString(GF + "VALE ELECTRON." + IVELEC + " Ahorro Patron " + IFON + " Ahorro Acumulado " + FF5, HFONT2, Brushes.Black, JK2, JQ)
		Else
			JQ = JQ + HV
			e.Graphics.DrawString(GF + "                          Ahorro Patron " + IFON + " Ahorro Acumulado " + FF5, HFONT2, Brushes.Black, JK2, JQ)
		End If

		LINEA1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + IFON + " Ahorro Acumulado " + FF5 + "==========="
		PrintLine(7, LINEA1)
		DI1 = DI1 + 1
		GoTo COSA22
VALES2:
		If Val(IVELEC) > 0 Then
			JQ = JQ + HV
			e.Graphics.DrawString(GF + "VALE ELECTRON." + IVELEC + " Ahorro Patron " + IAFORPATR + " Ahorro Acumulado " + FF6, HFONT2, Brushes.Black, JK2, JQ)
		Else
			JQ = JQ + HV
			e.Graphics.DrawString(GF + "  RECIBI DE CONFORMIDAD.  Ahorro Patron " + IAFORPATR + " Ahorro Acumulado " + FF6, HFONT2, Brushes.Black, JK2, JQ)
		End If

		LINEA1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + IAFORPATR + " Ahorro Acumulado " + FF6 + "==========="
		PrintLine(7, LINEA1)
		DI1 = DI1 + 1
COSA22:
		' Layouts 0 and 2 reset DI1 after the third receipt and leave no gap. Otherwise HR blank
		' lines separate the receipts, except in layouts 1 and 3 once S1 has reached 27, at the
		' second receipt.
		If (Val(FA) = 0 Or Val(FA) = 2) And DI1 = 3 Then
			DI1 = 0
		Else
			If Val(FA) = 1 Or Val(FA) = 3 Then
				If S1 >= 27 Then GoTo LIMPIA
			End If
			For G2 = 1 To HR
				JQ = JQ + HV
				e.Graphics.DrawString(GF + New String(" "c, 92), HFONT2, Brushes.Black, JK2, JQ)
			Next G2
			LINEA1 = New String(" "c, 92)
			For G2 = 1 To HR
				PrintLine(7, LINEA1)
			Next G2
		End If
LIMPIA:
		' Clears the row slots and counters so the next receipt starts with empty lists.
		For ME1 = 1 To 24
			MATPER(ME1) = ""
			MATDED(ME1) = ""
		Next ME1
		ME2 = 1
		ME3 = 1
		GoTo SIGUIENTE

FINAL:
		GoTo CIERRA

DESDESDES:
		' BUSQUEDA DEL AHORRO ACUMULADO DEL EMPLEADO
		POSN = LOF(6) / 600
		POSR = LOF(6) / 600
		POSI = Int(POSR)
		M1 = POSR - POSI + 1
		SALTON = POSN
		SALTOR = POSR
		If LOF(6) / 600 <> 0 Then
			Do
				If POSN < 1 Then POSN = 1
				If POSN > LOF(6) / 600 Then POSN = LOF(6) / 600
				FileGet(6, REGNOM, POSN, True)
				If SALTOR < 0.01 Then GoTo REGRESO
				SALTON = SALTON / 2
				SALTOR = SALTOR / 2
				CLAVE = Mid(REGNOM, 1, 4)
				If CLAVE = TDP Then Exit Do
				If CLAVE > TDP Then
					POSN = POSN - SALTON
					POSR = POSR - SALTOR
					POSN = Int(POSR)
					POSI = Int(POSR)
					M1 = POSR - POSI + 1
				ElseIf CLAVE < TDP Then
					POSN = POSN + SALTON
					POSR = POSR + SALTOR
					POSN = Int(POSR)
					POSI = Int(POSR)
					M1 = POSR - POSI + 1
				Else
					Exit Do
				End If
			Loop
			' From a matching record the scan backs up to a smaller key or to record 1, so the
			' forward pass sees every record of the employee.
			Do
				If POSN <= 0 Then
					POSN = 1
					Exit Do
				End If
				If POSN > LOF(6) / 600 Then GoTo REGRESO
				FileGet(6, REGNOM, POSN, True)
				AUXS = REGNOM
				CLAVE = Mid(AUXS, 1, 4)
				If CLAVE < TDP Then Exit Do
				POSN = POSN - 1
			Loop
			' Sums the two fund fields of each of the employee's records dated from DTLS through
			' the period end II, both ends included.
			Do
				If POSN > LOF(6) / 600 Then Exit Do
				FileGet(6, REGNOM, POSN, True)
				AUXS = REGNOM
				CLAVE = Mid(AUXS, 1, 4)
				If CLAVE > TDP Then Exit Do
				If CLAVE = TDP Then
					' A FINAUX value above 1 becomes the start date, so records dated before it
					' are not added.
					If Val(FINAUX) > 1 Then DTLS = FINAUX
					FECNOM = Mid(AUXS, 12, 6)
					' Dates stored as ddmmyy become yyyymmdd text so that string comparison orders
					' them. Years 00-25 are read as 20xx and the rest as 19xx, so "150324" becomes
					' "20240315" and "010199" becomes "19990101".
					FECNOM2 = Mid(FECNOM, 5, 2) + Mid(FECNOM, 3, 2) + Mid(FECNOM, 1, 2)
					If Mid(FECNOM2, 1, 2) >= "00" And Mid(FECNOM2, 1, 2) <= "25" Then
						SIGLO1 = "20"
					Else
						SIGLO1 = "19"
					End If
					FECNOM2 = SIGLO1 + FECNOM2
					FECINI = Mid(DTLS, 5, 2) + Mid(DTLS, 3, 2) + Mid(DTLS, 1, 2)
					If Mid(FECINI, 1, 2) >= "00" And Mid(FECINI, 1, 2) <= "25" Then
						SIGLO2 = "20"
					Else
						SIGLO2 = "19"
					End If
					FECINI = SIGLO2 + FECINI
					FECFIN = Mid(II, 5, 2) + Mid(II, 3, 2) + Mid(II, 1, 2)
					If Mid(FECFIN, 1, 2) >= "00" And Mid(FECFIN, 1, 2) <= "25" Then
						SIGLO3 = "20"
					Else
						SIGLO3 = "19"
					End If
					FECFIN = SIGLO3 + FECFIN
					If FECNOM2 >= FECINI And FECNOM2 <= FECFIN Then
						IFOND1 = IFOND1 + Val(Mid(AUXS, 417, 8))
						IFOND2 = IFOND2 + Val(Mid(AUXS, 337, 8))
					End If
				End If
				POSN = POSN + 1
			Loop
		End If
REGRESO:
		' This is an emulated return: LPP sends control back to the label that started the search.
		If LPP = 1 Then GoTo AHORRO1
		If LPP = 2 Then GoTo AHORRO2
		If LPP = 3 Then GoTo AHORRO3
		If LPP = 4 Then GoTo AHORRO4

COSAFINAL:
		'/////////////////////////////////////////////////////////////////////////
		'         CALCULO DEL DIA JULIANO DEL INICIO DEL PERIODO
		'/////////////////////////////////////////////////////////////////////////
		YPP = Val(Mid(PER1, 1, 2))
		XPP = Val(Mid(PER1, 4, 2))
		WPP = 2000 + Val(Strings.Right(PER1, 2))
		If WPP / 4 > Int(WPP / 4) Then VPP = 0 Else VPP = 1

		WPP = WPP - 1
		XPP = XPP - 1
		' TPP is the number of days in the completed months, plus one from March on in a leap
		' year, so SPP is the day of the year.
		If XPP = 1 Then TPP = 31
		If XPP = 2 Then TPP = 59
		If XPP = 3 Then TPP = 90
		If XPP = 4 Then TPP = 120
		If XPP = 5 Then TPP = 151
		If XPP = 6 Then TPP = 181
		If XPP = 7 Then TPP = 212
		If XPP = 8 Then TPP = 243
		If XPP = 9 Then TPP = 273
		If XPP = 10 Then TPP = 304
		If XPP = 11 Then TPP = 334
		If XPP = 12 Then TPP = 365
		If XPP = 0 Then TPP = 0
		If VPP = 1 And XPP > 1 Then TPP = TPP + 1

		SPP = TPP + YPP

		' RPP is the exact quarter of the previous-year count, not truncated, so ONU is Int(365 ×
		' WPP + WPP/4 − 1 + SPP). For "15/03/24", WPP is 2023, SPP is 75 and ONU is 738974; 738974
		' mod 7 = 5 gives VIERNES.
		RPP = WPP / 4
		QPP = WPP - RPP
		ONU = (RPP * 366) + (QPP * 365) - 1
		ONU = Int(ONU + SPP)
		GoTo CALCDIAS1

DIASEMANA:
		' For each of BNC days, the remainder of the day count by 7 gives the weekday, with 0 as
		' Sunday. Sundays add to CPU, and U3 takes a non-zero value for each weekday.
		For ME1 = 1 To BNC
			AUXS = CStr(Int(ANO333 / 7))
			MPP = CDbl(AUXS) * 7
			JPP = Int(ANO333 - MPP)
			If JPP = 0 Then
				APP = "DOMINGO"
				U3 = 8
				CPU = CPU + 1
			End If
			If JPP = 1 Then
				APP = "LUNES"
				U3 = 18
			End If
			If JPP = 2 Then
				APP = "MARTES"
				U3 = 28
			End If
			If JPP = 3 Then
				APP = "MIERCOLES"
				U3 = 38
			End If
			If JPP = 4 Then
				APP = "JUEVES"
				U3 = 48
			End If
			If JPP = 5 Then
				APP = "VIERNES"
				U3 = 58
			End If
			If JPP = 6 Then
				APP = "SABADO"
				U3 = 68
			End If
			ANO333 = ANO333 + 1
		Next ME1
		OPP = 0
		' DIAPAGO acts as the return address: 1 continues at CALCDIAS2 and 2 at CALCDIAS3.
		If CDbl(DIAPAGO) = 1 Then GoTo CALCDIAS2
		If CDbl(DIAPAGO) = 2 Then GoTo CALCDIAS3

MASPAGINAS:
		' More pages follow while a MOVNOM record after RC1 passes the same filter.
		e.HasMorePages = QuedaRecibo(RC1, DEPTO, MESSEL, PPP)

CIERRA:
		' Closes channels 1 to 6, hides the progress bar and disposes the three fonts built for
		' this page.
		FileClose(1)
		FileClose(2)
		FileClose(3)
		FileClose(4)
		FileClose(5)
		FileClose(6)
		ProgressBar1.Visible = False
		HFONT2.Dispose()
		HFONT3.Dispose()
		HFONT4.Dispose()

	End Sub
#End Region
End Class
