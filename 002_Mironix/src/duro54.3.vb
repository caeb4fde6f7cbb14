' Builds a payroll report for one chosen concept over a date range and either draws it on the
' printed page or lists it on the form. Each call waits for and creates a lock file, then reads
' its layout and setting files. While R is zero it filters the period's 600-byte payroll records
' into the NOMAS work file, by date and by department, group or key prefix. It then reads NOMAS in
' file order and looks up each new four-character key by binary search in MSTNOM. It prints
' detail, subtotal and grand-total lines. R, HO, s, LAVE and every running total live outside the
' method, so a call that fills its page sets HasMorePages and the next call resumes from R without
' filtering again.
Partial Friend Class duro54
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Handles a PrintPage event: lines are drawn on e1.Graphics, and e1.HasMorePages asks for
	''' another call. Locals start from their defaults on every call, so PRIMERA is 0 and the page
	''' header is drawn once per call. R, HO, s, LAVE, ANT, SALDOT and the T, TT, D, DD, TDIVA and
	''' TH totals are not declared here, so they keep their values from one page call to the next.
	''' </summary>
	Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
		Dim FBAJA, FECHA22, FECHA11 As String
		Dim BANDE, FALTAS1, FALTAS As Object
		Dim GHTRI, GHDOB, GHNOR As String
		Dim TT17, CUENTA, ESTADO As Double
		Dim VALOR3, VALOR2, VALOR1 As String
		Dim Cofid2, SUMAFALTAS As Double
		Dim NUMTXT As String
		Dim FALTASAJ As Double
		Dim FALTASTXT, NOMBR11 As String
		Dim NOEXISTE As Double
		Dim CLAVE As String
		Dim REGRESO As Double
		Dim DIASDIV, NOMDEPTO As String
		Dim CONTADOR, DIAMES1 As Double
		Dim MESFIN1, MESINI1, DEPTO, IPF, Separador, FEDIA1, Punto37, CON1 As String
		Dim GRUP1, GRUP, FONTOS8, FONTOS7 As Double
		Dim FONTOS6, FONTOS5 As Single
		Dim FONTOS4, FONTOS3, FONTOS2, FONTOS1 As Double
		Dim LIN28, LIN27, LIN26, LIN25, LIN24, LIN23, LIN22, LIN21, LIN11, LIN12, LIN13 As Double
		Dim FUENTE As String
		Dim MIREC, QUI, COLUM As Double
		Dim CONCEP, Punto58 As String
		Dim ZZ As Double
		Dim PRIMERA As Single
		Dim VAL47 As String
		Dim GNOVIT4, SNOVIT4, VAL07, NOVITTXT As String
		Dim DIASNETOS, DIASTRAB As Double
		Dim FFIN, FINI As String
		Dim DIFDIAS, DIA2 As Object
		Dim FECHAFIN As String
		Dim DIA1 As Object
		Dim FECHAARG, FECHAINI, SIGLO2, FING As String
		Dim DEC61 As Object
		Dim Cofid, Cofid1 As Double
		Dim GRUPOM1, GRUPOM As String
		Dim DIVISOR As Double
		Dim GT42, GT43, GT44, GT45, GT46, GT47, GT48, GT49, GT41, GT40, GT39, GT38, GT37, GT36, GT35, GT34, GT33, GT32, GT31, GT30 As String
		Dim GT29, GT28, GT27, GT26, GT25, GT24, GT23, GT22, GT21, GT20, GT19, GT18, GT17, GT16, GT15, GT14, GT13, GT12, GT11, GT10 As String
		Dim GT9, GT8, GT7, GT6, GT5, GT4, GT3, GT2, GT1, GD4, GD3, GD2, GD1 As String
		Dim SHTRI, SHDOB, SHNOR, ST49, ST48, ST47, ST46, ST45, ST44, ST43, ST42, ST41, ST40, ST39, ST38, ST37, ST36, ST35, ST34, ST33 As String
		Dim ST32, ST31, ST30, ST29, ST28, ST27, ST26, ST25, ST24, ST23, ST22, ST21, ST20, ST19, ST18, ST17, ST16, ST15, ST14, ST13 As String
		Dim ST12, ST11, ST10, ST9, ST8, ST7, ST6, ST5, ST4, ST3, ST2, ST1, SD4, SD3, SD2, SD1 As String
		Dim NOMANT, VACIO, HORAS, HNOR, HDOB, HTRI As String
		Dim VAL46, VAL45, VAL44, VAL43, VAL42, VAL41, VAL40, VAL39, VAL38, VAL37, VAL36, VAL35, VAL34, VAL33, VAL32, VAL46A, VAL32A As String
		Dim VAL31, VAL30, VAL29, VAL28, VAL27, VAL26, VAL25, VAL24, VAL23 As String
		Dim PROMFALTAS As Double
		Dim BASE3, VAL22, VAL21, VAL20, VAL19, VAL18, VAL17, VAL16, VAL15, VAL14, VAL13, VAL12, VAL11, VAL10, VAL09 As String
		Dim NUMARG, ANCHO As Double
		Dim DEPBUSCA As String
		Dim NUMFALTAS As Double
		Dim VAL06, VAL05, VAL04, VAL03, VAL02, VAL01, FFINREC, FINIREC, INDICE, DEPREC, CLAVEBUSCA As String
		Dim REGRESO2, BANDERA2, BANDERA3, BANDERA4 As Double
		Dim FORMATO, ESP3, ESP1, ESP2 As String
		Dim BANDERA1 As Double
		Dim ANTERIOR As String
		Dim IX As Double
		Dim MESANT As String
		Dim DIAMES As Double
		Dim FECHAREC, CLAVEDEP, NUMEROOO, IpR As String
		Dim K1, J2, K2, NUMREG As Double
		Dim ARCHNOM, SIGLO, MESFIN, MESINI As String
		Dim DEPNOEXISTE, LINEA, PX, RETDEP, NUMDEPREG As Double
		Dim NUMTEMP, BANDERA, COMP7, COMP6, COMP5, NOMV As String
		Dim NUMDEP As Double
		Dim NOMBRE14, NOMBRE13, NOMBRE12, NOMBRE11, NOMBRE10 As String
		Dim NOMBRE20, NOMBRE19, NOMBRE18, NOMBRE15, NOMBRE16, NOMBRE17 As String
		Dim MARGEN, Punto56 As String
		Dim Punto6 As Double
		Dim FECHATXT As String
		Dim PASO As Double
		Dim VAL53, VAL52, VAL51, VAL50, VAL49, VAL48, LETRAS As String
		Dim POSL As Double
		Dim NO As String
		Dim W3 As Double
		Dim REGMST, REGNOM, REGDEPTO, NOMINA1, DEFI, NOMYEUFON, NOMYEUFON1 As String
		Dim Largo, lineas4, Largo1 As Single
		Dim FONTO As Font
		Dim RecordH As Single
		Dim DEPTOS() As String

		' Punto37 becomes the suffix of every per-company file name below, e.g. La400.Text +
		' "NOMAS" + Punto37 + ".TXT".
		FileOpen(1, String.Concat(CurDir, "\MCIA.TXT"), OpenMode.Input)
		Input(1, Punto37)
		FileClose(1)

		' Until the duro542 lock file exists, a run-time error shows the "other user" message and
		' leaves through 11112. After that, 11113 shows the error, closes the files and removes NOMAS
		' and the lock through 16000.
		On Error GoTo 11111
		' errorred bloque crea archivos y revisa disponibilidad de la empresa
		NO = New String(" "c, 5)
		' NO is exactly five characters, the record length given to each FileOpen in the loop, so
		' each FilePut writes one full record.
		NO = "Error"
		' Each of the five passes writes errorred and errorred1, deletes errorred and renames
		' errorred1 over it. A pass that completes leaves errorred holding NO and no errorred1.
		For W3 = 1 To 5
			FileOpen(1, La400.Text + "errorred" + Punto37 + ".txt", OpenMode.Random, , , 5)
			FilePut(1, NO, 1, True)
			FileClose(1)
			FileOpen(1, La400.Text + "errorred1" + Punto37 + ".txt", OpenMode.Random, , , 5)
			FilePut(1, NO, 1, True)
			FileClose(1)
			Kill(La400.Text + "errorred" + Punto37 + ".txt")
			Rename(La400.Text + "errorred1" + Punto37 + ".txt", La400.Text + "errorred" + Punto37 + ".txt")
		Next
		FileClose()

		' Jumps over the error handlers below; they are reached only through On Error.
		GoTo 1

11111:
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		GoTo 11112
11113:
		MsgBox(Err.Description)
		FileClose()
		If Dir(La400.Text + "NOMAS" + Punto37 + ".TXT") <> "" Then Kill(La400.Text + "NOMAS" + Punto37 + ".TXT")
		GoTo 16000
1:
		'  se verifica a continuacion si alguien esta usando el programa para
		'  evitar dos usuarios simultaneos
		If Dir(La400.Text + "duro542" + Punto37 + ".txt") <> "" Then GoTo 1

		' Reached once no duro542 file exists; the check above jumps back to label 1 until then.
		' The file marks the company as busy, and 16000 deletes it on every exit that passes
		' there, including the end of each printed page.
		FileOpen(1, La400.Text + "duro542" + Punto37 + ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		' From here, errors go to 11113, which can remove NOMAS and the lock.
		On Error GoTo 11113

		' A key prefix typed in Text4 with no department gets department "00". At 556 that skips
		' the department lookup, and at 1612 the prefix is matched against the key alone.
		If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"

		FECHATXT = Combo2.Text
		' FECHAS sets ZZ to 0 for an accepted date. Any other value stops the run with the combo
		' text selected for correction.
		FECHAS(FECHATXT, ZZ)
		If ZZ = 0 Then

		Else
			MsgBox("La fecha esta incorrecta")
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
			GoTo 16000
		End If

12:
		FECHATXT = Combo3.Text
		FECHAS(FECHATXT, ZZ)
		If ZZ = 0 Then
		Else
			MsgBox("La fecha esta incorrecta")
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
			GoTo 16000
		End If

20:
		' The list and heading labels are cleared on every call, page calls included.
		List1.Items.Clear()
		label7.Text = ""
		Label8.Text = ""
		Label9.Text = ""
10:
		With Combo1
			' Items in Combo1 carry the concept code in their first two characters and its name in
			' characters 4 to 23. With nothing selected the code is empty, and the run stops with
			' a message.
			Punto6 = .SelectedIndex
			If .SelectedIndex > -1 Then
				Punto6 = .SelectedIndex
				Punto58 = Strings.Left(Combo1.Items(Punto6), 2)
				CONCEP = Mid(Combo1.Items(Punto6), 4, 20)
			End If
		End With
		If Punto6 < 0 Then Punto58 = ""
		Punto56 = Punto58
		If Punto56 = "" Or Punto56 = "  " Then
			FileClose()
			MsgBox("NO HA SELECCIONADO EL CONCEPTO")
			GoTo 16000
		End If
		' COLUM and QUI give the start and width of the chosen concept's field in a payroll
		' record, and 1512 drops records where that field is zero. The positions match the VALnn
		' slices after 5212, e.g. "01" uses 297 and 8, the same slice as VAL01. Codes 32 and 33
		' share 131, the signed field that VAL32 and VAL33 split by sign. Codes 08 and 09 are
		' tested separately at 618.
		If Punto56 = "01" Then
			COLUM = 297
			QUI = 8
		End If
		If Punto56 = "02" Then
			COLUM = 305
			QUI = 8
		End If
		If Punto56 = "03" Then
			COLUM = 213
			QUI = 8
		End If
		If Punto56 = "04" Then
			COLUM = 313
			QUI = 8
		End If
		If Punto56 = "05" Then
			COLUM = 321
			QUI = 8
		End If
		If Punto56 = "06" Then
			COLUM = 329
			QUI = 8
		End If
		If Punto56 = "07" Then
			COLUM = 337
			QUI = 8
		End If
		If Punto56 = "08" Then
			COLUM = 18
			QUI = 8
		End If
		If Punto56 = "09" Then
			COLUM = 197
			QUI = 8
		End If
		If Punto56 = "10" Then
			COLUM = 205
			QUI = 8
		End If
		If Punto56 = "11" Then
			COLUM = 26
			QUI = 8
		End If
		If Punto56 = "12" Then
			COLUM = 481
			QUI = 8
		End If
		If Punto56 = "13" Then
			COLUM = 457
			QUI = 8
		End If
		If Punto56 = "14" Then
			COLUM = 465
			QUI = 8
		End If
		If Punto56 = "15" Then
			COLUM = 425
			' Concept 15 has the only six-character field, the same slice as VAL15 at 425.
			QUI = 6
		End If
		If Punto56 = "16" Then
			COLUM = 119
			QUI = 12
		End If
		If Punto56 = "17" Then
			COLUM = 179
			QUI = 12
		End If
		If Punto56 = "18" Then
			COLUM = 35
			QUI = 12
		End If
		If Punto56 = "19" Then
			COLUM = 221
			QUI = 12
		End If
		If Punto56 = "20" Then
			COLUM = 233
			QUI = 12
		End If
		If Punto56 = "21" Then
			COLUM = 245
			QUI = 12
		End If
		If Punto56 = "22" Then
			COLUM = 47
			QUI = 12
		End If
		If Punto56 = "23" Then
			COLUM = 95
			QUI = 12
		End If
		If Punto56 = "24" Then
			COLUM = 59
			QUI = 12
		End If
		If Punto56 = "25" Then
			COLUM = 71
			QUI = 12
		End If
		If Punto56 = "26" Then
			COLUM = 257
			QUI = 12
		End If
		If Punto56 = "27" Then
			COLUM = 83
			QUI = 12
		End If
		If Punto56 = "28" Then
			COLUM = 437
			QUI = 12
		End If
		If Punto56 = "29" Then
			COLUM = 373
			QUI = 12
		End If
		If Punto56 = "30" Then
			COLUM = 385
			QUI = 12
		End If
		If Punto56 = "31" Then
			COLUM = 397
			QUI = 12
		End If
		If Punto56 = "32" Then
			COLUM = 131
			QUI = 12
		End If
		If Punto56 = "33" Then
			COLUM = 131
			QUI = 12
		End If
		If Punto56 = "34" Then
			COLUM = 143
			QUI = 12
		End If
		If Punto56 = "35" Then
			COLUM = 155
			QUI = 12
		End If
		If Punto56 = "36" Then
			COLUM = 281
			QUI = 8
		End If
		If Punto56 = "37" Then
			COLUM = 289
			QUI = 8
		End If
		If Punto56 = "38" Then
			COLUM = 167
			QUI = 12
		End If
		If Punto56 = "39" Then
			COLUM = 107
			QUI = 12
		End If
		If Punto56 = "40" Then
			COLUM = 409
			QUI = 8
		End If
		If Punto56 = "41" Then
			COLUM = 417
			QUI = 8
		End If
		If Punto56 = "42" Then
			COLUM = 345
			QUI = 8
		End If
		If Punto56 = "43" Then
			COLUM = 353
			QUI = 8
		End If
		If Punto56 = "44" Then
			COLUM = 361
			QUI = 8
		End If
		If Punto56 = "45" Then
			COLUM = 449
			QUI = 8
		End If
		If Punto56 = "46" Then
			COLUM = 491
			QUI = 8
		End If
		If Punto56 = "47" Then
			COLUM = 473
			QUI = 8
		End If
		If Punto56 = "48" Then
			COLUM = 501
			QUI = 8
		End If
		If Punto56 = "49" Then
			COLUM = 509
			QUI = 8
		End If
		If Punto56 = "50" Then
			COLUM = 517
			QUI = 8
		End If
		If Punto56 = "51" Then
			COLUM = 525
			QUI = 8
		End If
		If Punto56 = "52" Then
			COLUM = 533
			QUI = 8
		End If
		If Punto56 = "53" Then
			COLUM = 541
			QUI = 8
		End If
		' The buffers are space-filled to the record lengths later used with FileGet: 600 for
		' payroll and master records, 150 for departments, 72 for the two name files and 325 for
		' the company file.
		REGMST = Space(600)
		REGNOM = Space(600)
		REGDEPTO = Space(150)
		NOMINA1 = Space(600)
		DEFI = Space(72)
		NOMYEUFON = Space(72)
		NOMYEUFON1 = Space(325)

		' MIREC picks the output. Where the code tests for 1, lines go to List1. Where it tests
		' for 2, the form labels are left alone or lines are drawn on the page. Other values
		' follow whichever test applies at each point.
		FileOpen(1, String.Concat(CurDir, "\RECORD1.TXT"), OpenMode.Input)
		Input(1, MIREC)
		FileClose(1)

		FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
		Input(1, FUENTE)
		FileClose(1)

		' LINEAS.TXT is read in a fixed order. LIN25 is the line count that ends a page at 4000.
		' LIN12 is the number of spaces in MARGEN, which prefixes every drawn line. A nonzero
		' LIN13 selects bold type.
		FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
		Input(1, LIN21)
		Input(1, LIN22)
		Input(1, LIN23)
		Input(1, LIN24)
		Input(1, LIN25)
		Input(1, LIN26)
		Input(1, LIN27)
		Input(1, LIN28)
		Input(1, LIN11)
		Input(1, LIN12)
		MARGEN = Space(LIN12)
		Input(1, LIN13)
		FileClose(1)

		' Of these sizes, only FONTOS5 is used in this method.
		FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
		Input(1, FONTOS1)
		Input(1, FONTOS2)
		Input(1, FONTOS3)
		Input(1, FONTOS4)
		Input(1, FONTOS5)
		Input(1, FONTOS6)
		Input(1, FONTOS7)
		Input(1, FONTOS8)
		FileClose(1)

		Largo = e1.MarginBounds.Left
		Largo1 = e1.MarginBounds.Left - 100

		If LIN13 = 0 Then
			' The whole report uses one font: the face named in LETRAS.TXT, at size FONTOS5.
			FONTO = New Font(FUENTE, FONTOS5, FontStyle.Regular)
		Else
			FONTO = New Font(FUENTE, FONTOS5, FontStyle.Bold)
		End If
		' RecordH starts one line height down and grows by the same height before each DrawString.
		' The first line therefore sits two heights down, at x = left margin minus 100 (Largo1).
		RecordH = FONTO.GetHeight(e1.Graphics)
		lineas4 = FONTO.GetHeight(e1.Graphics)

		If MIREC = 1 Or MIREC = 3 Then
		Else
5:
		End If
30:
31:
		' A nonzero GRUP turns on the group filter, which takes its code from Text2 at 537.
		FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
		Input(1, GRUP)
		FileClose(1)

34:
41:
		FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
		Input(1, GRUP1)
		FileClose(1)

		' CON1 decides how the minutes part joins the hours: "1" divides it by 100, and any other
		' value divides it by 60 (see HORAS after 1160).
		FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Input)
		Input(1, CON1)
		FileClose(1)

		FileOpen(1, CurDir + "\MCIA.TXT", OpenMode.Input)
		Input(1, Punto37)
		FileClose(1)

		' When FALTAS is 1 or 2, concept 41 prints three columns: the amount, the amount again and
		' twice it. FALTAS1 does the same for concept 07.
		FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
		Input(1, FALTAS)
		FileClose(1)

		FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
		Input(1, FALTAS1)
		FileClose(1)

		FileOpen(1, La400.Text + "DIAREN" + Punto37 + ".TXT", OpenMode.Input)
		Input(1, BANDE)
		FileClose(1)
		' The value read from DIAREN is replaced by 1, so DEC61 ends as 0. DEC61 is added to the
		' day count taken from FECHA22 at 5214.
		BANDE = 1

		If BANDE = 0 Then
			DEC61 = 1
		Else
			DEC61 = 0
		End If

70:
		' The names are nine-character slices taken every twelve characters of the single 72-byte
		' record, at 1, 13, 25, 37, 49 and 61.
		FileOpen(1, La400.Text + "DEDUCA" + Punto37 + ".TXT", OpenMode.Random, , , 72)
		FileGet(1, NOMYEUFON, 1, True)
		FileClose()
		NOMBRE17 = Mid(NOMYEUFON, 1, 9)
		NOMBRE16 = Mid(NOMYEUFON, 13, 9)
		NOMBRE15 = Mid(NOMYEUFON, 25, 9)
		NOMBRE18 = Mid(NOMYEUFON, 37, 9)
		NOMBRE19 = Mid(NOMYEUFON, 49, 9)
		NOMBRE20 = Mid(NOMYEUFON, 61, 9)
		FileClose(1)

92:
		FileOpen(1, La400.Text + "PERCEA" + Punto37 + ".TXT", OpenMode.Random, , , 72)
		FileGet(1, DEFI, 1, True)
		FileClose()
		NOMBRE10 = Mid(DEFI, 1, 9)
		NOMBRE11 = Mid(DEFI, 13, 9)
		VAL18 = Mid(DEFI, 25, 9)
		NOMBRE12 = Mid(DEFI, 37, 9)
		NOMBRE13 = Mid(DEFI, 49, 9)
		NOMBRE14 = Mid(DEFI, 61, 9)
		FileClose(1)
100:
		FileOpen(1, CurDir + "\MCIA.TXT", OpenMode.Input)
		Input(1, Punto37)
		FileClose(1)

		NUMDEP = 1
		ReDim DEPTOS(100)
150:
		' Only the first 40 characters of the company record are kept in NOMV, which heads every
		' printed page at 9040.
		FileOpen(1, La400.Text + "CIA" + Punto37 + ".TXT", OpenMode.Random, , , 325)
		FileGet(1, NOMYEUFON1, 1, True)
		NOMV = Strings.Left(NOMYEUFON1, 255)
		FileClose(1)
155:
		COMP5 = Mid(NOMV, 58, 15)
		COMP6 = Mid(NOMV, 86, 15)
		COMP7 = Mid(NOMV, 114, 15)
		NOMV = Mid(NOMV, 1, 40)
		FileClose(1)

		BANDERA = "0000000000"
130:
		' The last two characters of FEDIA1 pick which NOM payroll file is read at 1460.
		FileOpen(1, La400.Text + "FEDIA" + Punto37 + ".TXT", OpenMode.Input)
		Input(1, FEDIA1)
		FileClose(1)
140:
		' Files 2 and 4 stay open for the whole call: 2 for the binary search at 3690, and 4 for
		' the department scans at 2040 and 20040.
		FileOpen(2, La400.Text + "MSTNOM" + Punto37 + ".TXT", OpenMode.Random, , , 600)
		FileOpen(4, La400.Text + "MSTDEP" + Punto37 + ".TXT", OpenMode.Random, , , 150)

		' NUMTEMP is the last character of Combo4, or a space when Combo4 is empty. "T" means one
		' line per key: detail lines and separate name lines are skipped.
		NUMTEMP = Strings.Right(" " + Combo4.Text, 1)
270:
		If GRUP = 0 Then GoTo 300
		Separador = Text2.Text
290:
		If Separador = "" Then GoTo 300
		' The group code is padded to two digits, e.g. "3" becomes "03", to match characters 6-7
		' of department records. DEPTO is still empty here, so the scan at 2040 goes to 2090,
		' gathers every matching department into DEPTOS and returns to 312 through RETDEP 1.
		Separador = Strings.Right("00" + Separador, 2)
		NUMDEPREG = 1
		RETDEP = 1
		GoTo 2040
300:
		' IPF is the department code followed by an employee key prefix; its first two characters
		' are the department.
		IPF = Text3.Text + Text4.Text
312:
		If IPF = "" Then GoTo 320
313:
		PRIMERA = 0
		PX = 0
		LINEA = 1
314:
		DEPTO = Strings.Left(IPF, 2)
		DEPTO = Strings.Right("00" + DEPTO, 2)
315:
		If DEPTO = "00" Then GoTo 320
316:
		' RETDEP tells the shared department scan where to return: 1 to 312, 2 to 317.
		NUMDEPREG = 1
		RETDEP = 2
		GoTo 2040
317:
		' The scan sets DEPNOEXISTE when it runs past the last department record without finding
		' DEPTO.
		If DEPNOEXISTE = 1 Then
			DEPNOEXISTE = 0
			MsgBox("El Departamento no existe.")
			GoTo 15000
		End If
320:
		MESINI = Combo2.Text
		MESINI1 = MESINI
		MESFIN = Combo3.Text
		MESFIN1 = MESFIN
		' AHORA SE CERTIFICA LA FECHA
		If Strings.Right(MESINI1, 2) > "25" Then
			SIGLO = "19"
		Else
			SIGLO = "20"
		End If
		' Two-digit years above "25" become 19xx and the rest 20xx, so "010324" becomes
		' "01032024". MESINI1 and MESFIN1 in this form feed the report title at 9040.
		MESINI1 = Strings.Left(MESINI1, 4) + SIGLO + Strings.Right(MESINI1, 2)
		If Strings.Right(MESFIN1, 2) > "25" Then
			SIGLO = "19"
		Else
			SIGLO = "20"
		End If
		MESFIN1 = Strings.Left(MESFIN1, 4) + SIGLO + Strings.Right(MESFIN1, 2)
1390:
1400:
		' The payroll file name is NOM, then the last two characters of FEDIA1, then Punto37 and
		' ".TXT".
		ARCHNOM = "NOM" + Strings.Right(FEDIA1, 2) + Punto37 + ".TXT"
1460:
		FileOpen(3, La400.Text + ARCHNOM, OpenMode.Random, , , 600)
		NUMREG = 1
		' An empty payroll file ends the run at once; the lock is removed at 16000.
		If LOF(3) / 600 = 0 Then
			FileClose()
			GoTo 16000
		End If
		ProgressBar1.Minimum = 0
		' The bar's range is the payroll record count here; 9020 resets it to the NOMAS count.
		ProgressBar1.Maximum = LOF(3) / 600
		ProgressBar1.Visible = True
1470:
		' NOMAS receives the matching records at positions K1 = 1, 2, … in the order they are
		' found. Later page calls reopen it and read it from R.
		FileOpen(1, La400.Text + "NOMAS" + Punto37 + ".TXT", OpenMode.Random, , , 600)
		K2 = 1
		J2 = 0
		LINEA = 1
		K1 = 1
1480:
		NUMEROOO = "######.##"
		IpR = "#####.##"
1490:
		' Both range limits turn from ddmmyy into yymmdd so that plain string comparison orders
		' them, e.g. "010324" becomes "240301".
		MESINI = Strings.Right(MESINI, 2) + Mid(MESINI, 3, 2) + Strings.Left(MESINI, 2)
		MESFIN = Strings.Right(MESFIN, 2) + Mid(MESFIN, 3, 2) + Strings.Left(MESFIN, 2)
		' R above zero means an earlier page call already built NOMAS, so filtering is skipped and
		' printing resumes.
		If R > 0 Then GoTo 9000
1500:
		' LOF(3) / 600 is the number of records, so the filter loop ends after the last one.
		If NUMREG > LOF(3) / 600 Then
			K1 = 1
			GoTo 9000
		End If
1510:
		FileGet(3, NOMINA1, NUMREG, True)
		' Concept 09 passes every record on to the date test. Concept 08 needs a nonzero value at
		' 18 for 8 characters, and every other code needs a nonzero value at COLUM for QUI
		' characters. Val of a blank field is 0, so blank fields are dropped too.
		If Punto56 = "09" Then GoTo 1540
		If Punto56 <> "08" Then GoTo 1512
1511:
		If Val(Mid(NOMINA1, 18, 8)) = 0 Then GoTo 1700
		GoTo 1540
1512:
		If Val(Mid(NOMINA1, COLUM, QUI)) = 0 Then GoTo 1700
1540:
		' CLAVEDEP joins the department (characters 191-192) and the four-character key, e.g. "05"
		' and "1234" make "051234".
		CLAVEDEP = Mid(NOMINA1, 191, 2) + Mid(NOMINA1, 1, 4)
1550:
		FECHAREC = Mid(NOMINA1, 12, 6)
1570:
		' The record's date, ddmmyy at 12-17, becomes yymmdd so it can be compared with MESINI and
		' MESFIN.
		FECHAREC = Strings.Right(FECHAREC, 2) + Mid(FECHAREC, 3, 2) + Mid(FECHAREC, 1, 2)
1580:
		GoTo 1720
1581:
		DIAMES = Val(Strings.Left(FECHAREC, 2))
1590:
		If DIAMES1 < 0 Then
			MESANT = Mid(FECHAREC, 3, 2)
			MESANT = Val(MESANT)
			MESANT = MESANT + 1
			MESANT = Str(CDbl(MESANT))
			MESANT = Strings.Right("00" + Strings.Right(MESANT, Len(MESANT) - 1), 2)
			Mid(FECHAREC, 3, 2) = MESANT
		End If
1600:
		' Filters are tried in order: the group list when a group code was given, then department
		' and key prefix from IPF, then the date range alone. Every branch also needs FECHAREC
		' between MESINI and MESFIN, inclusive.
		If Separador <> "" Then GoTo 1640
1610:
		If IPF = "" Then GoTo 1630
1611:
		If DEPTO <> "00" Then GoTo 1620
1612:
		' With department "00", CLAVEDEP from character 3 onward must begin with the key prefix.
		' For example, IPF "0012" matches keys starting "12" in any department.
		If FECHAREC >= MESINI And FECHAREC <= MESFIN And Mid(CLAVEDEP, 3, Len(IPF) - 2) = Strings.Right(IPF, Len(IPF) - 2) Then GoTo 1680
		GoTo 1700
1620:
		' Otherwise CLAVEDEP must start with the whole of IPF. For example, IPF "0512" matches
		' department 05 keys that start "12".
		If FECHAREC >= MESINI And FECHAREC <= MESFIN And Mid(CLAVEDEP, 1, Len(IPF)) = IPF Then GoTo 1680
		GoTo 1700
1630:
		If FECHAREC >= MESINI And FECHAREC <= MESFIN Then GoTo 1680
		GoTo 1700
1640:
		' DEPTOS(1) to DEPTOS(NUMDEP - 1) hold the group's departments. When none were gathered,
		' the loop body never runs and every record is dropped.
		For IX = 1 To NUMDEP - 1
1650:
			If FECHAREC >= MESINI And FECHAREC <= MESFIN And Mid(CLAVEDEP, 1, 2) = DEPTOS(IX) Then GoTo 1680
1660:
		Next
1670:
		GoTo 1700
1680:
		REGNOM = NOMINA1
		' CONTADOR counts matched records, including those kept out by the next test.
		CONTADOR += 1
		' A "9" at character 500 keeps a matched record out of NOMAS.
		If Mid(NOMINA1, 500, 1) = "9" Then GoTo 1700
1690:
		' K1 becomes an Integer record number, so matches are stored one after another from record
		' 1.
		FilePut(1, REGNOM, CInt(K1), True)
		K1 += 1
1700:
		' The progress bar follows the payroll record number up to the count set at 596.
		ProgressBar1.Value = NUMREG
		NUMREG += 1
		GoTo 1500
1720:
		ANTERIOR = Mid(FECHAREC, 3, 2)
1730:
		If ANTERIOR = "01" Then ANTERIOR = 31
1740:
		If ANTERIOR = "02" Then ANTERIOR = 28
1750:
		If ANTERIOR = "03" Then ANTERIOR = 31
1760:
		If ANTERIOR = "04" Then ANTERIOR = 30
1770:
		If ANTERIOR = "05" Then ANTERIOR = 31
1780:
		If ANTERIOR = "06" Then ANTERIOR = 30
1790:
		If ANTERIOR = "07" Then ANTERIOR = 31
1800:
		If ANTERIOR = "08" Then ANTERIOR = 31
1810:
		If ANTERIOR = "09" Then ANTERIOR = 30
1820:
		If ANTERIOR = "10" Then ANTERIOR = 31
1830:
		If ANTERIOR = "11" Then ANTERIOR = 30
1840:
		If ANTERIOR = "12" Then ANTERIOR = 31
1850:
		GoTo 1581
2040:
		' Department scan shared by 312 and 317: it reads MSTDEP from NUMDEPREG until it finds a
		' match or reaches the end, then leaves through 2111 according to RETDEP.
		If NUMDEPREG > LOF(4) / 150 Then
			DEPNOEXISTE = 1
			GoTo 2111
		End If
2050:
		FileGet(4, REGDEPTO, NUMDEPREG, True)
2060:
		If DEPTO = "" Then GoTo 2090
2070:
		' With a department code, the first record whose characters 4-5 equal it supplies the name
		' (12-51) and DIASDIV (132-133), and the scan stops there.
		If Mid(REGDEPTO, 4, 2) <> DEPTO Then GoTo 2110
2080:
		NOMDEPTO = Mid(REGDEPTO, 12, 40)
		GoTo 2100
2090:
		' Without a department code, every record whose characters 6-7 equal the group is added to
		' DEPTOS and the scan goes on to the end, so DEPNOEXISTE ends at 1. DEPTOS has slots up to
		' index 100, and NOMDEPTO and DIASDIV keep the last match.
		If Mid(REGDEPTO, 6, 2) = Separador Then
			DIASDIV = Mid(REGDEPTO, 132, 2)
			DEPTOS(NUMDEP) = Mid(REGDEPTO, 4, 2)
			NOMDEPTO = Mid(REGDEPTO, 82, 10) + Mid(REGDEPTO, 134, 17)
			NUMDEP += 1
			GoTo 2110
		End If
		GoTo 2110
2100:
		DIASDIV = Mid(REGDEPTO, 132, 2)
		DEPNOEXISTE = 0
		GoTo 2111
2110:
		NUMDEPREG += 1
		GoTo 2040
2111:
		If RETDEP = 1 Then GoTo 312
		If RETDEP = 2 Then GoTo 317
9000:
9020:
		' Start of every page call: HO counts pages, LINEA restarts, and R moves to the next NOMAS
		' record. After filtering, R goes from 0 to 1. After a page break, 55 has left R on the
		' last handled record or one before it.
		HO += 1
		BANDERA1 = 1
		ESP2 = Space(2)
		ESP1 = Space(1)
		ESP3 = Space(3)
		FORMATO = "##.##"
		BANDERA4 = 1
		BANDERA3 = 1
		LINEA = 1
		' Without any matching record, files are closed and the run ends at 16000.
		If LOF(1) / 600 = 0 Then
			FileClose()
			GoTo 16000
		End If
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
		R += 1
		BANDERA2 = 2
		If LOF(1) / 600 = 0 Then GoTo 4250
		FileOpen(5, La400.Text + "DATOS.TXT", OpenMode.Output)
		' With MIREC 2 the form labels are left alone. Otherwise Label9 and Label8 get column
		' headings chosen by the same concept cases as the printed header at 9040.
		If MIREC = 2 Then GoTo 9030
9021:
		Label9.Text = "DEPTO. INDICE F.INICIAL F.FINAL "
		If Punto56 = "08" Then
			Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Faltas F.ING. F.BAJA"
			GoTo 9026
		End If
		If Punto56 = "09" Then GoTo 9022
		If Punto56 = "22" Then GoTo 9024
		If (FALTAS = 1 Or FALTAS = 2) And Punto56 = "41" Then GoTo 9023
		GoTo 9025
9022:
		Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Dobles    Triples"
		GoTo 9026
9023:
		Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Patron     Total "
		GoTo 9026
9024:
		Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Dias  Dias sin 7mo"
		GoTo 9026
9025:
		If Not ((FALTAS1 = 1 Or FALTAS1 = 2) And Punto56 = "07") Then GoTo 90252
90251:
		Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Patron     Total "
		GoTo 9026
90252:
		Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP
9026:
		label7.Text = NOMDEPTO
9030:
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
		GoTo 5150
9040:
		' Page header, drawn once per call: a blank line, the company name with the page number,
		' the department name, the report period, then the concept's column heading between dashed
		' rules. REGRESO2 1 returns control to 52101.
		If MIREC = 1 Then GoTo 9043
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + " ", FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		' Str puts a leading space before a positive page number.
		e1.Graphics.DrawString(MARGEN + Strings.Left(NOMV, 45) + Space(15) + "HOJA NO. " + Str(HO), FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + NOMDEPTO, FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		' MESINI1 and MESFIN1 are ddmmyyyy here and print as dd/mm/yyyy.
		e1.Graphics.DrawString(MARGEN + "REPORTE DE CONCEPTOS DE NOMINA DEL " + Strings.Left(MESINI1, 2) + "/" + Mid(MESINI1, 3, 2) + "/" + Strings.Right(MESINI1, 4) + " AL " + Strings.Left(MESFIN1, 2) + "/" + Mid(MESFIN1, 3, 2) + "/" + Strings.Right(MESFIN1, 4), FONTO, Brushes.Black, Largo1, RecordH)
		If Punto56 = "08" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + New String("-"c, 84), FONTO, Brushes.Black, Largo1, RecordH)
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Faltas F.ING. F.BAJA", FONTO, Brushes.Black, Largo1, RecordH)
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + New String("-"c, 84), FONTO, Brushes.Black, Largo1, RecordH)
			GoTo 9043
		End If
		If Punto56 = "09" Then GoTo 9041
		If Punto56 = "22" Then GoTo 90412
		If (FALTAS = 1 Or FALTAS = 2) And Punto56 = "41" Then GoTo 90411
		GoTo 9042
9041:
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 82), FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Dobles    Triples", FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 82), FONTO, Brushes.Black, Largo1, RecordH)
		GoTo 9043
90411:
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 82), FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Patron      Total", FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 82), FONTO, Brushes.Black, Largo1, RecordH)
		GoTo 9043
90412:
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 82), FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Dias  Dias sin Tmo", FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 82), FONTO, Brushes.Black, Largo1, RecordH)
		GoTo 9043
9042:
		If Not ((FALTAS1 = 1 Or FALTAS1 = 2) And Punto56 = "07") Then GoTo 90422
90421:
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP + " Patron      Total", FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 82), FONTO, Brushes.Black, Largo1, RecordH)
		GoTo 9043
90422:
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 70), FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + "CLAVE NOMBRE DEL EMPLEADO                  " + CONCEP, FONTO, Brushes.Black, Largo1, RecordH)
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + New String("-"c, 70), FONTO, Brushes.Black, Largo1, RecordH)
9043:
		If REGRESO2 = 1 Then GoTo 52101
		If REGRESO2 = 2 Then GoTo 4001
5150:
5200:
		' Main print loop over NOMAS. Once R passes the record count, REGRESO 1 prints the last
		' key's subtotal, then the grand total at 18500, and 4250 deletes NOMAS.
		If Not (R > LOF(1) / 600) Then GoTo 5210
5201:
		REGRESO = 1
		GoTo 18000
5202:
		GoTo 18500
5203:
		GoTo 4250
5210:
		FileGet(1, REGNOM, R, True)
		' CLAVE is the four-character key that subtotals break on.
		CLAVE = Mid(REGNOM, 1, 4)
		' The first record of each call draws the page header before anything else.
		If PRIMERA = 0 Then
			PRIMERA = 1
			REGRESO2 = 1
			GoTo 9040
		End If
52101:
		' When s is 0 (the first record, or after some page breaks), the record goes to the lookup
		' step without a subtotal first. After that, a change of key prints the previous key's
		' subtotal through 18000, and REGRESO 2 then brings control to 5211 for the new key.
		If s = 0 Then
			s = 1
			GoTo 5211
		End If
		If CLAVE = ANT Then GoTo 5212
		REGRESO = 2
		GoTo 18000
5211:
		' LAVE 1 is set at 55 when a page ended after a name or detail line; it skips the lookup
		' at 3690 for this record.
		If LAVE = 1 Then
			LAVE = 0
			GoTo 5212
		End If
		' The lookup loads the master record for CLAVEBUSCA into REGMST and returns to 5213.
		CLAVEBUSCA = CLAVE
		GoTo 3690
5213:
		' A key missing from MSTNOM is reported and gets a blank name 37 characters wide, the
		' width of a found name; the record is still totalled.
		If NOEXISTE = 1 Then
			NOEXISTE = 0
			MsgBox("LA CLAVE " + CLAVE + " NO EXISTE")
			NOMBR11 = Space(37)
		End If
5212:
		' Payroll record layout by character: department 191-192, INDICE 489-490, period start
		' 6-11 and end 12-17 (ddmmyy), FING 425-430, and a date at 431-436 that reuses MESINI1.
		DEPREC = Mid(REGNOM, 191, 2)
		INDICE = Mid(REGNOM, 489, 2)
		FINIREC = Mid(REGNOM, 6, 6)
		FING = Mid(REGNOM, 425, 6)
		FFINREC = Mid(REGNOM, 12, 6)
		MESINI1 = Mid(REGNOM, 431, 6)
		' Same 25 cutoff as the entered dates. DIFDIAS is the difference of the DIANAC2 results
		' for the record's start and end dates.
		If Strings.Right(FINIREC, 2) >= "00" And Strings.Right(FINIREC, 2) <= "25" Then
			SIGLO = "20"
		Else
			SIGLO = "19"
		End If
		If Strings.Right(FFINREC, 2) >= "00" And Strings.Right(FFINREC, 2) <= "25" Then
			SIGLO2 = "20"
		Else
			SIGLO2 = "19"
		End If
		' Each record date is widened to ddmmyyyy before DIANAC2, e.g. "010324" becomes
		' "01032024".
		FECHAINI = Strings.Left(FINIREC, 4) + SIGLO + Strings.Right(FINIREC, 2)
		FECHAARG = FECHAINI
		DIANAC2(FECHAARG, FALTASTXT)
		DIA1 = FALTASTXT
		FECHAFIN = Strings.Left(FFINREC, 4) + SIGLO2 + Strings.Right(FFINREC, 2)
		FECHAARG = FECHAFIN
		DIANAC2(FECHAARG, FALTASTXT)
		DIA2 = FALTASTXT
		DIFDIAS = DIA2 - DIA1
		' FECHA11 and FECHA22 are set from the master record at lookup; the payroll record's own
		' dates replace them only when nonzero.
		If Val(FING) > 0 Then FECHA11 = FING
		If Val(MESINI1) > 0 Then FECHA22 = MESINI1
		' Normalises to six digits, then reorders ddmmyy to yymmdd. Str adds a leading space
		' before a positive number, Right drops it, and zeros pad the left. E.g. "050324" gives
		' 50324, then " 50324", "50324", "050324" and finally "240305".
		FECHA11 = Str(Val(FECHA11))
		FECHA11 = Strings.Right(FECHA11, Len(FECHA11) - 1)
		FECHA11 = Strings.Right("000000" + FECHA11, 6)
		FECHA11 = Strings.Right(FECHA11, 2) + Mid(FECHA11, 3, 2) + Strings.Left(FECHA11, 2)
		FECHA22 = Str(Val(FECHA22))
		FECHA22 = Strings.Right(FECHA22, Len(FECHA22) - 1)
		FECHA22 = Strings.Right("000000" + FECHA22, 6)
		FECHA22 = Strings.Right(FECHA22, 2) + Mid(FECHA22, 3, 2) + Strings.Left(FECHA22, 2)
		' FINI and FFIN are treated the same way, so all four dates compare as yymmdd strings at
		' 5214.
		FINI = Str(Val(FINIREC))
		FINI = Strings.Right(FINI, Len(FINI) - 1)
		FINI = Strings.Right("000000" + FINI, 6)
		FINI = Strings.Right(FINI, 2) + Mid(FINI, 3, 2) + Strings.Left(FINI, 2)
		FFIN = Str(Val(FFINREC))
		FFIN = Strings.Right(FFIN, Len(FFIN) - 1)
		FFIN = Strings.Right("000000" + FFIN, 6)
		FFIN = Strings.Right(FFIN, 2) + Mid(FFIN, 3, 2) + Strings.Left(FFIN, 2)
		VAL01 = Mid(REGNOM, 297, 8)
		' Each value is added twice: to a per-key total (D or T), which 18003 clears at every key
		' change, and to a grand total (DD or TT), which runs for the whole report.
		D1 += Val(VAL01)
		DD1 += Val(VAL01)
		VAL02 = Mid(REGNOM, 305, 8)
		D2 += Val(VAL02)
		DD2 += Val(VAL02)
		VAL03 = Mid(REGNOM, 213, 8)
		D3 += Val(VAL03)
		DD3 += Val(VAL03)
		VAL04 = Mid(REGNOM, 313, 8)
		D4 += Val(VAL04)
		DD4 += Val(VAL04)
		VAL05 = Mid(REGNOM, 321, 8)
		T1 += Val(VAL05)
		TT1 += Val(VAL05)
		VAL06 = Mid(REGNOM, 329, 8)
		T2 += Val(VAL06)
		TT2 += Val(VAL06)
		' Characters 18-25 hold the count that is compared with DIASTRAB and scaled into FALTASAJ.
		FALTASTXT = Mid(REGNOM, 18, 8)
		NUMFALTAS = Val(FALTASTXT)
		' 19000 looks up the record's own department to get DIASDIV, then continues at 5214.
		DEPBUSCA = DEPREC
		GoTo 19000
5214:
		' Days worked come from yymmdd strings read as numbers. If FECHA11 falls in the period,
		' the result is FFIN minus FECHA11, e.g. 240315 - 240310 = 5. Otherwise, if FECHA22 falls
		' in it, the result is FECHA22 minus FINI plus DEC61. Otherwise it is the department's
		' DIVISOR.
		If FECHA11 >= FINI And FECHA11 <= FFIN Then
			DIASTRAB = Val(FFIN) - Val(FECHA11)
		Else
			DIASTRAB = DIVISOR
			If FECHA22 >= FINI And FECHA22 <= FFIN Then
				DIASTRAB = Val(FECHA22) - Val(FINI) + DEC61
			Else
				DIASTRAB = DIVISOR
			End If
		End If
5215:
		' A DIFDIAS below 7 replaces that result. Net days are DIASTRAB minus the count from
		' 18-25, but 0 when that count is 0 or greater than DIASTRAB. For example, 7 and 2 give 5,
		' and 7 and 0 give 0.
		If DIFDIAS < 7 Then DIASTRAB = DIFDIAS
		If NUMFALTAS = 0 Or NUMFALTAS > DIASTRAB Then
			DIASNETOS = 0
		Else
			DIASNETOS = DIASTRAB - NUMFALTAS
		End If
		' NUMEROS1 returns NUMARG as text in NUMTXT for width ANCHO. The net-day and scaled-count
		' texts are kept for concept 08's columns.
		NUMARG = DIASNETOS
		ANCHO = 8
		NUMEROS1(NUMTXT, NUMARG, ANCHO)
		NOVITTXT = NUMTXT
		NUMARG = FALTASAJ
		ANCHO = 8
		NUMEROS1(NUMTXT, NUMARG, ANCHO)
		FALTASTXT = NUMTXT
		' Eight-character fields are right-aligned to twelve by adding four leading spaces, so
		' they line up with the twelve-character fields.
		VAL09 = Strings.Right(Space(12) + Mid(REGNOM, 197, 8), 12)
		T5 += Val(VAL09)
		TT5 += Val(VAL09)
		VAL10 = Mid(REGNOM, 205, 8)
		T6 += Val(VAL10)
		TT6 += Val(VAL10)
		VAL11 = Mid(REGNOM, 26, 8)
		T7 += Val(VAL11)
		TT7 += Val(VAL11)
		VAL12 = Mid(REGNOM, 481, 8)
		T8 += Val(VAL12)
		TT8 += Val(VAL12)
		VAL13 = Mid(REGNOM, 457, 8)
		T9 += Val(VAL13)
		TT9 += Val(VAL13)
		VAL14 = Mid(REGNOM, 465, 8)
		T10 += Val(VAL14)
		TT10 += Val(VAL14)
		VAL15 = Mid(REGNOM, 425, 6)
		' Twelve-character fields are used as they stand.
		VAL16 = Mid(REGNOM, 119, 12)
		T12 += Val(VAL16)
		TT12 += Val(VAL16)
		VAL17 = Mid(REGNOM, 179, 12)
		T13 += Val(VAL17)
		TT13 += Val(VAL17)
		VAL18 = Mid(REGNOM, 35, 12)
		T14 += Val(VAL18)
		TT14 += Val(VAL18)
		VAL19 = Mid(REGNOM, 221, 12)
		T15 += Val(VAL19)
		TT15 += Val(VAL19)
		VAL20 = Mid(REGNOM, 233, 12)
		T16 += Val(VAL20)
		TT16 += Val(VAL20)
		VAL21 = Mid(REGNOM, 245, 12)
		T17 += Val(VAL21)
		TT17 += Val(VAL21)
		VAL22 = Mid(REGNOM, 47, 12)
		T18 += Val(VAL22)
		TT18 += Val(VAL22)
		VAL48 = Strings.Right(Space(12) + Mid(REGNOM, 501, 8), 12)
		T44 += Val(VAL48)
		TT44 += Val(VAL48)
		VAL49 = Strings.Right(Space(12) + Mid(REGNOM, 509, 8), 12)
		T45 += Val(VAL49)
		TT45 += Val(VAL49)
		VAL50 = Strings.Right(Space(12) + Mid(REGNOM, 517, 8), 12)
		T46 += Val(VAL50)
		TT46 += Val(VAL50)
		VAL51 = Strings.Right(Space(12) + Mid(REGNOM, 525, 8), 12)
		T47 += Val(VAL51)
		TT47 += Val(VAL51)
		VAL52 = Strings.Right(Space(12) + Mid(REGNOM, 533, 8), 12)
		T48 += Val(VAL52)
		TT48 += Val(VAL52)
		VAL53 = Strings.Right(Space(12) + Mid(REGNOM, 541, 8), 12)
		T49 += Val(VAL53)
		TT49 += Val(VAL53)
		' When BASE3 (the field at 213) is nonzero, a zero FALTASTXT is replaced by VAL22 / BASE3
		' whenever VAL22 is positive, e.g. 300 / 100 = 3. The result becomes FALTASTXT at width
		' 12. When BASE3 is zero, FALTASTXT keeps the text from FALTASAJ.
		BASE3 = VAL03
		If Val(BASE3) = 0 Then
		Else
			If Val(FALTASTXT) = 0 And Val(VAL22) > 0 Then
				PROMFALTAS = Val(VAL22) / Val(BASE3)
			Else
				PROMFALTAS = 0
			End If
			SUMAFALTAS = SUMAFALTAS + Val(FALTASTXT) + PROMFALTAS
			NUMARG = Val(FALTASTXT) + PROMFALTAS
			ANCHO = 12
			NUMEROS1(NUMTXT, NUMARG, ANCHO)
			FALTASTXT = NUMTXT
		End If
9590:
		' TDIVA and TDIVA1 sum VAL22 / BASE3 and (VAL22 - VAL14) / BASE3 for concept 22's second
		' and third subtotal columns. TTDIVA and TTDIVA1 do the same for the grand total.
		If Val(VAL22) > 0 And Val(BASE3) <> 0 Then
			TDIVA += Val(VAL22) / Val(BASE3)
			TTDIVA += Val(VAL22) / Val(BASE3)
			TDIVA1 += (Val(VAL22) - Val(VAL14)) / Val(BASE3)
			TTDIVA1 += (Val(VAL22) - Val(VAL14)) / Val(BASE3)
		End If
		T4 += Val(FALTASTXT)
		TT4 += Val(FALTASTXT)
		NOVIT4 += DIASNETOS
		NOVITT4 += DIASNETOS
		VAL23 = Mid(REGNOM, 95, 12)
		T19 += Val(VAL23)
		TT19 += Val(VAL23)
		VAL24 = Mid(REGNOM, 59, 12)
		T20 += Val(VAL24)
		TT20 += Val(VAL24)
		VAL25 = Mid(REGNOM, 71, 12)
		T21 += Val(VAL25)
		TT21 += Val(VAL25)
		VAL26 = Mid(REGNOM, 257, 12)
		T22 += Val(VAL26)
		TT22 += Val(VAL26)
		VAL27 = Mid(REGNOM, 83, 12)
		T23 += Val(VAL27)
		TT23 += Val(VAL27)
		VAL28 = Mid(REGNOM, 437, 12)
		T24 += Val(VAL28)
		TT24 += Val(VAL28)
		VAL29 = Mid(REGNOM, 373, 12)
		T25 += Val(VAL29)
		TT25 += Val(VAL29)
		VAL30 = Mid(REGNOM, 385, 12)
		T26 += Val(VAL30)
		TT26 += Val(VAL30)
		VAL31 = Mid(REGNOM, 397, 12)
		T27 += Val(VAL31)
		TT27 += Val(VAL31)
		' The twelve-character field at 131 is split by sign. A negative value goes to VAL32
		' without its minus sign and a non-negative one goes to VAL33; the other gets zero. For
		' example, "-     150.00" gives VAL32 "      150.00" and VAL33 "         .00".
		VAL32A = Mid(REGNOM, 131, 12)
		VAL46A = Mid(REGNOM, 491, 8)
		If Strings.Left(VAL32A, 1) = "-" Then
			VAL32 = " " + Strings.Right(VAL32A, 11)
			VAL33 = "         .00"
		Else
			VAL33 = " " + Strings.Right(VAL32A, 11)
			VAL32 = "         .00"
		End If
		T28 += Val(VAL32)
		TT28 += Val(VAL32)
		T29 += Val(VAL33)
		TT29 += Val(VAL33)
		VAL34 = Mid(REGNOM, 143, 12)
		T30 += Val(VAL34)
		TT30 += Val(VAL34)
		VAL35 = Mid(REGNOM, 155, 12)
		T31 += Val(VAL35)
		TT31 += Val(VAL35)
		VAL36 = Strings.Right(Space(12) + Mid(REGNOM, 281, 8), 12)
		T32 += Val(VAL36)
		TT32 += Val(VAL36)
		VAL37 = Strings.Right(Space(12) + Mid(REGNOM, 289, 8), 12)
		T33 += Val(VAL37)
		TT33 += Val(VAL37)
		VAL38 = Mid(REGNOM, 167, 12)
		T34 += Val(VAL38)
		TT34 += Val(VAL38)
		VAL39 = Mid(REGNOM, 107, 12)
		T35 += Val(VAL39)
		TT35 += Val(VAL39)
		VAL40 = Strings.Right(Space(12) + Mid(REGNOM, 409, 8), 12)
		T36 += Val(VAL40)
		TT36 += Val(VAL40)
		VAL41 = Strings.Right(Space(12) + Mid(REGNOM, 417, 8), 12)
		T37 += Val(VAL41)
		TT37 += Val(VAL41)
		VAL07 = Strings.Right(Space(12) + Mid(REGNOM, 337, 8), 12)
		T3 += Val(VAL07)
		TT3 += Val(VAL07)
		VAL42 = Strings.Right(Space(12) + Mid(REGNOM, 345, 8), 12)
		T38 += Val(VAL42)
		TT38 += Val(VAL42)
		VAL43 = Strings.Right(Space(12) + Mid(REGNOM, 353, 8), 12)
		T39 += Val(VAL43)
		TT39 += Val(VAL43)
		VAL44 = Strings.Right(Space(12) + Mid(REGNOM, 361, 8), 12)
		T40 += Val(VAL44)
		TT40 += Val(VAL44)
		VAL45 = Strings.Right(Space(12) + Mid(REGNOM, 449, 8), 12)
		T41 += Val(VAL45)
		TT41 += Val(VAL45)
		VAL46 = Strings.Right(Space(12) + Mid(REGNOM, 491, 8), 12)
		T42 += Val(VAL46)
		TT42 += Val(VAL46)
		VAL47 = Strings.Right(Space(12) + Mid(REGNOM, 473, 8), 12)
		T43 += Val(VAL47)
		TT43 += Val(VAL47)
		' HORAS joins whole units from VAL09 with VAL10 divided by 100 when CON1 is "1", or by 60
		' otherwise. VAL09 8 and VAL10 30 give 8.3 or 8.5.
		If CON1 = "1" Then
			NUMARG = Val(VAL09) + Val(VAL10) / 100
			ANCHO = 12
			NUMEROS(NUMTXT, NUMARG, ANCHO)
			HORAS = NUMTXT
		Else
			NUMARG = Val(VAL09) + Val(VAL10) / 60
			ANCHO = 12
			NUMEROS(NUMTXT, NUMARG, ANCHO)
			HORAS = NUMTXT
		End If
		' Cofid2, set at lookup, is the master record's hours plus minutes / 60, capped at 8. HNOR
		' = HORAS × VAL01 / Cofid2, HDOB = VAL11 × VAL01 / Cofid2 × 2, and HTRI = VAL17 − HDOB.
		' For example, HORAS 8, VAL01 400 and Cofid2 8 give HNOR 400.
		NUMARG = Val(HORAS) * (Val(VAL01) / Cofid2)
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		HNOR = NUMTXT
		NUMARG = Val(VAL11) * (Val(VAL01) / Cofid2) * 2
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		HDOB = NUMTXT
		NUMARG = Val(VAL17) - Val(HDOB)
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		HTRI = NUMTXT
		THNOR += Val(HNOR)
		THDOB += Val(HDOB)
		THTRI += Val(HTRI)
		TTHNOR += Val(HNOR)
		TTHDOB += Val(HDOB)
		TTHTRI += Val(HTRI)
5235:
		' In "T" mode the detail line is skipped, but the record has already been added into every
		' total above.
		If NUMTEMP = "T" Then GoTo 5236
		' VALOR1 to VALOR3 are a detail line's value columns. Concept 07 with FALTAS1 1 or 2, and
		' 41 with FALTAS 1 or 2, show the amount, the amount again and twice it (100, 100, 200).
		' Concept 08 shows FALTASTXT, net days, FING and the 431 date; 09 shows HORAS, VAL11 and
		' VAL12; 22 shows VAL22 and the two ratios. All other codes fill VALOR1 only.
		If Punto56 = "01" Then VALOR1 = Strings.Right(Space(12) + VAL01, 12)
		If Punto56 = "02" Then VALOR1 = Strings.Right(Space(12) + VAL02, 12)
		If Punto56 = "03" Then VALOR1 = Strings.Right(Space(12) + VAL03, 12)
		If Punto56 = "04" Then VALOR1 = Strings.Right(Space(12) + VAL04, 12)
		If Punto56 = "05" Then VALOR1 = Strings.Right(Space(12) + VAL05, 12)
		If Punto56 = "06" Then VALOR1 = Strings.Right(Space(12) + VAL06, 12)
		If (FALTAS1 = 1 Or FALTAS1 = 2) And Punto56 = "07" Then
			VALOR1 = Strings.Right(Space(12) + VAL07, 12)
			VALOR2 = VALOR1
			NUMARG = Val(VALOR1) * 2
			ANCHO = 12
			NUMEROS(NUMTXT, NUMARG, ANCHO)
			VALOR3 = NUMTXT
		Else
			VACIO = ""
			VALOR2 = ""
			VALOR3 = ""
			If Punto56 = "07" Then VALOR1 = Strings.Right(Space(12) + VAL07, 12)
			If Punto56 = "08" Then
				VALOR1 = Strings.Right(Space(12) + FALTASTXT, 12)
				VALOR2 = Strings.Right(Space(12) + NOVITTXT, 12)
				VALOR3 = " " + FING
				FBAJA = " " + MESINI1
			Else
				VALOR2 = ""
				VALOR3 = ""
				FBAJA = ""
				If Punto56 = "09" Then
					VALOR1 = HORAS
					VALOR2 = Strings.Right(Space(12) + VAL11, 12)
					VALOR3 = Strings.Right(Space(12) + VAL12, 12)
				Else
					VACIO = ""
					VALOR2 = ""
					VALOR3 = ""
					If (FALTAS = 1 Or FALTAS = 2) And Punto56 = "41" Then
						VALOR1 = Strings.Right(Space(12) + VAL41, 12)
						VALOR2 = VALOR1
						NUMARG = Val(VALOR1) * 2
						ANCHO = 12
						NUMEROS(NUMTXT, NUMARG, ANCHO)
						VALOR3 = NUMTXT
					Else
						VACIO = ""
						VALOR2 = ""
						VALOR3 = ""
						' Concept 10's eight-character field is right-aligned to nine characters,
						' and ".00" brings it to twelve.
						If Punto56 = "10" Then VALOR1 = Strings.Right(Space(9) + VAL10, 9) + ".00"
						If Punto56 = "11" Then VALOR1 = Strings.Right(Space(12) + VAL11, 12)
						If Punto56 = "12" Then VALOR1 = Strings.Right(Space(12) + VAL12, 12)
						If Punto56 = "13" Then VALOR1 = Strings.Right(Space(12) + VAL13, 12)
						If Punto56 = "14" Then VALOR1 = Strings.Right(Space(12) + VAL14, 12)
						If Punto56 = "15" Then VALOR1 = Strings.Right(Space(12) + VAL15, 12)
						If Punto56 = "16" Then VALOR1 = Strings.Right(Space(12) + VAL16, 12)
						If Punto56 = "17" Then VALOR1 = Strings.Right(Space(12) + VAL17, 12)
						If Punto56 = "18" Then VALOR1 = Strings.Right(Space(12) + VAL18, 12)
						If Punto56 = "19" Then VALOR1 = Strings.Right(Space(12) + VAL19, 12)
						If Punto56 = "20" Then VALOR1 = Strings.Right(Space(12) + VAL20, 12)
						If Punto56 = "21" Then VALOR1 = Strings.Right(Space(12) + VAL21, 12)
						If Punto56 = "22" Then
							VALOR1 = Strings.Right(Space(12) + VAL22, 12)
							NUMARG = Val(VAL22) / Val(BASE3)
							ANCHO = 12
							NUMEROS1(NUMTXT, NUMARG, ANCHO)
							VALOR2 = NUMTXT
							NUMARG = (Val(VAL22) - Val(VAL14)) / Val(BASE3)
							ANCHO = 12
							NUMEROS1(NUMTXT, NUMARG, ANCHO)
							VALOR3 = NUMTXT
						End If
						If Punto56 = "23" Then VALOR1 = Strings.Right(Space(12) + VAL23, 12)
						If Punto56 = "24" Then VALOR1 = Strings.Right(Space(12) + VAL24, 12)
						If Punto56 = "25" Then VALOR1 = Strings.Right(Space(12) + VAL25, 12)
						If Punto56 = "26" Then VALOR1 = Strings.Right(Space(12) + VAL26, 12)
						If Punto56 = "27" Then VALOR1 = Strings.Right(Space(12) + VAL27, 12)
						If Punto56 = "28" Then VALOR1 = Strings.Right(Space(12) + VAL28, 12)
						If Punto56 = "29" Then VALOR1 = Strings.Right(Space(12) + VAL29, 12)
						If Punto56 = "30" Then VALOR1 = Strings.Right(Space(12) + VAL30, 12)
						If Punto56 = "31" Then VALOR1 = Strings.Right(Space(12) + VAL31, 12)
						If Punto56 = "32" Then VALOR1 = Strings.Right(Space(12) + VAL32, 12)
						If Punto56 = "33" Then VALOR1 = Strings.Right(Space(12) + VAL33, 12)
						If Punto56 = "34" Then VALOR1 = Strings.Right(Space(12) + VAL34, 12)
						If Punto56 = "35" Then VALOR1 = Strings.Right(Space(12) + VAL35, 12)
						If Punto56 = "36" Then VALOR1 = Strings.Right(Space(12) + VAL36, 12)
						If Punto56 = "37" Then VALOR1 = Strings.Right(Space(12) + VAL37, 12)
						If Punto56 = "38" Then VALOR1 = Strings.Right(Space(12) + VAL38, 12)
						If Punto56 = "39" Then VALOR1 = Strings.Right(Space(12) + VAL39, 12)
						If Punto56 = "40" Then VALOR1 = Strings.Right(Space(12) + VAL40, 12)
						If Punto56 = "41" Then VALOR1 = Strings.Right(Space(12) + VAL41, 12)
						If Punto56 = "42" Then VALOR1 = Strings.Right(Space(12) + VAL42, 12)
						If Punto56 = "43" Then VALOR1 = Strings.Right(Space(12) + VAL43, 12)
						If Punto56 = "44" Then VALOR1 = Strings.Right(Space(12) + VAL44, 12)
						If Punto56 = "45" Then VALOR1 = Strings.Right(Space(12) + VAL45, 12)
						If Punto56 = "46" Then VALOR1 = Strings.Right(Space(12) + VAL46, 12)
						If Punto56 = "47" Then VALOR1 = Strings.Right(Space(12) + VAL47, 12)
						If Punto56 = "48" Then VALOR1 = Strings.Right(Space(12) + VAL48, 12)
						If Punto56 = "49" Then VALOR1 = Strings.Right(Space(12) + VAL49, 12)
						If Punto56 = "50" Then VALOR1 = Strings.Right(Space(12) + VAL50, 12)
						If Punto56 = "51" Then VALOR1 = Strings.Right(Space(12) + VAL51, 12)
						If Punto56 = "52" Then VALOR1 = Strings.Right(Space(12) + VAL52, 12)
						If Punto56 = "53" Then VALOR1 = Strings.Right(Space(12) + VAL53, 12)
					End If
				End If
			End If
		End If
52352:
		' Detail line: department, INDICE and the raw period dates, then the value columns.
		' Concept 09 adds a second line with HNOR, HDOB and HTRI.
		If MIREC = 1 Then GoTo 52351
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + DEPREC + "     " + INDICE + "     " + FINIREC + "    " + FFINREC + Space(16) + VALOR1 + VALOR2 + VALOR3 + FBAJA, FONTO, Brushes.Black, Largo1, RecordH)
		If Punto56 = "09" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "                              " + Space(16) + HNOR + HDOB + HTRI, FONTO, Brushes.Black, Largo1, RecordH)
			LINEA += 1
			' ESTADO names where to continue after the line check at 4000. Here 1 leads to 5237,
			' which sets ESTADO 2, and 2 leads to 5238 and on to 5236.
			ESTADO = 1
			GoTo 4000
		End If
5237:
		LINEA += 1
		ESTADO = 2
		GoTo 4000
5238:
		GoTo 5236
52351:
		List1.Items.Add(DEPREC + "     " + INDICE + "     " + FINIREC + "    " + FFINREC + Space(16) + VALOR1 + VALOR2 + VALOR3 + FBAJA)
		If Punto56 = "09" Then
			List1.Items.Add("                              " + Space(16) + HNOR + HDOB + HTRI)
		End If
5236:
		' The record is done: ANT keeps its key for the break test at 52101, CUENTA counts it and
		' R moves on.
		ProgressBar1.Value = R
		ANT = CLAVE
		NOMANT = NOMBR11
		CUENTA += 1
		R += 1
		GoTo 5200
18000:
		' Subtotal for the key just finished. Each per-key total is formatted at width 12 into its
		' SD or ST text; T4 and NOVIT4 use NUMEROS1, and the rest use NUMEROS.
		NUMARG = D1
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SD1 = NUMTXT
		NUMARG = D2
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SD2 = NUMTXT
		NUMARG = D3
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SD3 = NUMTXT
		NUMARG = D4
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SD4 = NUMTXT
		NUMARG = T1
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST1 = NUMTXT
		NUMARG = T2
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST2 = NUMTXT
		NUMARG = T3
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST3 = NUMTXT
		NUMARG = T4
		ANCHO = 12
		NUMEROS1(NUMTXT, NUMARG, ANCHO)
		ST4 = NUMTXT
		NUMARG = NOVIT4
		ANCHO = 12
		NUMEROS1(NUMTXT, NUMARG, ANCHO)
		SNOVIT4 = NUMTXT
		NUMARG = T5
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST5 = NUMTXT
		NUMARG = T6
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST6 = NUMTXT
		NUMARG = T7
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST7 = NUMTXT
		NUMARG = T8
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST8 = NUMTXT
		NUMARG = T9
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST9 = NUMTXT
		NUMARG = T10
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST10 = NUMTXT
		NUMARG = T11
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST11 = NUMTXT
		NUMARG = T12
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST12 = NUMTXT
		NUMARG = T13
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST13 = NUMTXT
		NUMARG = T14
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST14 = NUMTXT
		NUMARG = T15
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST15 = NUMTXT
		NUMARG = T16
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST16 = NUMTXT
		NUMARG = T17
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST17 = NUMTXT
		NUMARG = T18
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST18 = NUMTXT
		NUMARG = T19
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST19 = NUMTXT
		NUMARG = T20
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST20 = NUMTXT
		NUMARG = T21
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST21 = NUMTXT
		NUMARG = T22
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST22 = NUMTXT
		NUMARG = T23
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST23 = NUMTXT
		NUMARG = T24
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST24 = NUMTXT
		NUMARG = T25
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST25 = NUMTXT
		NUMARG = T26
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST26 = NUMTXT
		NUMARG = T27
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST27 = NUMTXT
		NUMARG = T28
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST28 = NUMTXT
		NUMARG = T29
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST29 = NUMTXT
		NUMARG = T30
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST30 = NUMTXT
		NUMARG = T31
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST31 = NUMTXT
		NUMARG = T32
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST32 = NUMTXT
		NUMARG = T33
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST33 = NUMTXT
		NUMARG = T34
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST34 = NUMTXT
		NUMARG = T35
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST35 = NUMTXT
		NUMARG = T36
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST36 = NUMTXT
		NUMARG = T37
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST37 = NUMTXT
		NUMARG = T38
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST38 = NUMTXT
		NUMARG = T39
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST39 = NUMTXT
		NUMARG = T40
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST40 = NUMTXT
		NUMARG = T41
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST41 = NUMTXT
		NUMARG = T42
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST42 = NUMTXT
		NUMARG = T43
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST43 = NUMTXT
		NUMARG = T44
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST44 = NUMTXT
		NUMARG = T45
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST45 = NUMTXT
		NUMARG = T46
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST46 = NUMTXT
		NUMARG = T47
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST47 = NUMTXT
		NUMARG = T48
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST48 = NUMTXT
		NUMARG = T49
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		ST49 = NUMTXT
		NUMARG = THNOR
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SHNOR = NUMTXT
		NUMARG = THDOB
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SHDOB = NUMTXT
		NUMARG = THTRI
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SHTRI = NUMTXT
		' The concept picks which subtotal texts fill the columns, in the same cases as the detail
		' line. HORAS is rebuilt from the summed ST5 and ST6, using the same CON1 divisor as for
		' each record.
		If Punto56 = "01" Then VALOR1 = SD1
		If Punto56 = "02" Then VALOR1 = SD2
		If Punto56 = "03" Then VALOR1 = SD3
		If Punto56 = "04" Then VALOR1 = SD4
		If Punto56 = "05" Then VALOR1 = ST1
		If Punto56 = "06" Then VALOR1 = ST2
		If (FALTAS1 = 1 Or FALTAS1 = 2) And Punto56 = "07" Then
			VALOR1 = ST3
			VALOR2 = VALOR1
			NUMARG = Val(VALOR1) * 2
			ANCHO = 12
			NUMEROS(NUMTXT, NUMARG, ANCHO)
			VALOR3 = NUMTXT
		Else
			VACIO = ""
			VALOR2 = ""
			VALOR3 = ""
			If Punto56 = "07" Then VALOR1 = ST3
			If Punto56 = "08" Then
				VALOR1 = ST4
				VALOR2 = SNOVIT4
				VALOR3 = ""
				FBAJA = ""
			Else
				VALOR2 = ""
				VALOR3 = ""
				FBAJA = ""
				If CON1 = "1" Then
					NUMARG = Val(ST5) + Val(ST6) / 100
					ANCHO = 12
					NUMEROS(NUMTXT, NUMARG, ANCHO)
					HORAS = NUMTXT
				Else
					NUMARG = Val(ST5) + Val(ST6) / 60
					ANCHO = 12
					NUMEROS(NUMTXT, NUMARG, ANCHO)
					HORAS = NUMTXT
				End If
				If Punto56 = "09" Then
					VALOR1 = HORAS
					VALOR2 = ST7
					VALOR3 = ST8
				Else
					VACIO = ""
					VALOR2 = ""
					VALOR3 = ""
					If (FALTAS = 1 Or FALTAS = 2) And Punto56 = "41" Then
						VALOR1 = ST37
						VALOR2 = VALOR1
						NUMARG = Val(VALOR1) * 2
						ANCHO = 12
						NUMEROS(NUMTXT, NUMARG, ANCHO)
						VALOR3 = NUMTXT
					Else
						VACIO = ""
						VALOR2 = ""
						VALOR3 = ""
						If Punto56 = "10" Then VALOR1 = ST6
						If Punto56 = "11" Then VALOR1 = ST7
						If Punto56 = "12" Then VALOR1 = ST8
						If Punto56 = "13" Then VALOR1 = ST9
						If Punto56 = "14" Then VALOR1 = ST10
						If Punto56 = "15" Then VALOR1 = ST11
						If Punto56 = "16" Then VALOR1 = ST12
						If Punto56 = "17" Then VALOR1 = ST13
						If Punto56 = "18" Then VALOR1 = ST14
						If Punto56 = "19" Then VALOR1 = ST15
						If Punto56 = "20" Then VALOR1 = ST16
						If Punto56 = "21" Then VALOR1 = ST17
						If Punto56 = "22" Then
							VALOR1 = ST18
							NUMARG = TDIVA
							ANCHO = 12
							NUMEROS1(NUMTXT, NUMARG, ANCHO)
							VALOR2 = NUMTXT
							NUMARG = TDIVA1
							ANCHO = 12
							NUMEROS1(NUMTXT, NUMARG, ANCHO)
							VALOR3 = NUMTXT
						End If
						If Punto56 = "23" Then VALOR1 = ST19
						If Punto56 = "24" Then VALOR1 = ST20
						If Punto56 = "25" Then VALOR1 = ST21
						If Punto56 = "26" Then VALOR1 = ST22
						If Punto56 = "27" Then VALOR1 = ST23
						If Punto56 = "28" Then VALOR1 = ST24
						If Punto56 = "29" Then VALOR1 = ST25
						If Punto56 = "30" Then VALOR1 = ST26
						If Punto56 = "31" Then VALOR1 = ST27
						If Punto56 = "32" Then VALOR1 = ST28
						If Punto56 = "33" Then VALOR1 = ST29
						If Punto56 = "34" Then VALOR1 = ST30
						If Punto56 = "35" Then VALOR1 = ST31
						If Punto56 = "36" Then VALOR1 = ST32
						If Punto56 = "37" Then VALOR1 = ST33
						If Punto56 = "38" Then VALOR1 = ST34
						If Punto56 = "39" Then VALOR1 = ST35
						If Punto56 = "40" Then VALOR1 = ST36
						If Punto56 = "41" Then VALOR1 = ST37
						If Punto56 = "42" Then VALOR1 = ST38
						If Punto56 = "43" Then VALOR1 = ST39
						If Punto56 = "44" Then VALOR1 = ST40
						If Punto56 = "45" Then VALOR1 = ST41
						If Punto56 = "46" Then VALOR1 = ST42
						If Punto56 = "47" Then VALOR1 = ST43
						If Punto56 = "48" Then VALOR1 = ST44
						If Punto56 = "49" Then VALOR1 = ST45
						If Punto56 = "50" Then VALOR1 = ST46
						If Punto56 = "51" Then VALOR1 = ST47
						If Punto56 = "52" Then VALOR1 = ST48
						If Punto56 = "53" Then VALOR1 = ST49
					End If
				End If
			End If
		End If
180012:
		' A subtotal whose columns are all zero or blank is not printed; 18003 still clears the
		' totals.
		If Val(VALOR1) = 0 And Val(VALOR2) = 0 And Val(VALOR3) = 0 Then GoTo 18003
		' "T" mode prints one line per key, with the key and name from REGMST and NOMBR11 as left
		' by the latest lookup. The new key's lookup runs only after 18003.
		If NUMTEMP <> "T" Then GoTo 18002
18001:
		If MIREC = 1 Then GoTo 180011
		' For concepts 43, 39, 40, 35 and 42, the line also shows SALDO43 and SALDO43A from the
		' master record, and SALDO43 is added to SALDOT for the grand total.
		If Punto56 = "43" Or Punto56 = "39" Or Punto56 = "40" Or Punto56 = "35" Or Punto56 = "42" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + Mid(REGMST, 1, 4) + " " + NOMBR11 + "    " + VALOR1 + VALOR2 + VALOR3 + "    " + SALDO43 + "    " + SALDO43A, FONTO, Brushes.Black, Largo1, RecordH)
			SALDOT += Val(SALDO43)
		Else
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + Mid(REGMST, 1, 4) + " " + NOMBR11 + "    " + VALOR1 + VALOR2 + VALOR3, FONTO, Brushes.Black, Largo1, RecordH)
		End If
		If Punto56 = "09" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "                              " + Space(16) + SHNOR + SHDOB + SHTRI, FONTO, Brushes.Black, Largo1, RecordH)
			LINEA += 1
			ESTADO = 3
			GoTo 4000
		End If
18004:
		LINEA += 1
		ESTADO = 4
		GoTo 4000
18005:
		GoTo 18003
180011:
		List1.Items.Add(Mid(REGMST, 1, 4) + " " + NOMBR11 + "    " + VALOR1 + VALOR2 + VALOR3)
		If Punto56 = "09" Then
			List1.Items.Add("                              " + Space(16) + SHNOR + SHDOB + SHTRI)
		End If
		GoTo 18003
18002:
		' Outside "T" mode, each key's detail lines end with a SUB-TOTAL line.
		If MIREC = 1 Then GoTo 180021
		If Punto56 = "43" Or Punto56 = "39" Or Punto56 = "40" Or Punto56 = "35" Or Punto56 = "42" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "     SUB-TOTAL " + Space(31) + VALOR1 + VALOR2 + VALOR3 + "    " + SALDO43 + "    " + SALDO43A, FONTO, Brushes.Black, Largo1, RecordH)
			SALDOT += Val(SALDO43)
		Else
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "     SUB-TOTAL " + Space(31) + VALOR1 + VALOR2 + VALOR3, FONTO, Brushes.Black, Largo1, RecordH)
		End If
		If Punto56 = "09" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "                              " + Space(16) + SHNOR + SHDOB + SHTRI, FONTO, Brushes.Black, Largo1, RecordH)
			LINEA += 1
			ESTADO = 5
			GoTo 4000
		End If
18006:
		LINEA += 1
		ESTADO = 6
		GoTo 4000
18007:
		GoTo 18003
180021:
		List1.Items.Add("     SUB-TOTAL " + Space(31) + VALOR1 + VALOR2 + VALOR3)
		If Punto56 = "09" Then
			List1.Items.Add("                              " + Space(16) + SHNOR + SHDOB + SHTRI)
		End If
18003:
		' Clears every per-key total for the next key; the TT, DD and TT-prefixed totals are kept.
		' REGRESO then returns to 5202 after the last record, or to 5211 to look up the new key.
		TDIVA = 0
		TDIVA1 = 0
		T1 = 0
		T2 = 0
		T3 = 0
		T4 = 0
		T5 = 0
		T6 = 0
		T7 = 0
		T8 = 0
		T9 = 0
		T10 = 0
		D1 = 0
		D2 = 0
		D3 = 0
		D4 = 0
		DIASNETOS = 0
		NOVIT4 = 0
		T11 = 0
		T12 = 0
		T13 = 0
		T14 = 0
		T15 = 0
		T16 = 0
		T17 = 0
		T18 = 0
		T19 = 0
		T20 = 0
		T21 = 0
		T22 = 0
		T23 = 0
		T24 = 0
		T25 = 0
		T26 = 0
		T27 = 0
		T28 = 0
		T29 = 0
		T30 = 0
		T31 = 0
		T32 = 0
		T33 = 0
		T34 = 0
		T35 = 0
		T36 = 0
		T37 = 0
		T38 = 0
		T39 = 0
		T40 = 0
		T41 = 0
		T42 = 0
		T43 = 0
		T44 = 0
		T45 = 0
		T46 = 0
		T47 = 0
		T48 = 0
		T49 = 0
		THNOR = 0
		THDOB = 0
		THTRI = 0
		If REGRESO = 1 Then GoTo 5202
		If REGRESO = 2 Then GoTo 5211
18500:
		' Grand total after the last record, formatted from the DD, TT and TTH totals and mapped
		' to columns by the same concept cases as the subtotal.
		NUMARG = DD1
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GD1 = NUMTXT
		NUMARG = DD2
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GD2 = NUMTXT
		NUMARG = DD3
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GD3 = NUMTXT
		NUMARG = DD4
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GD4 = NUMTXT
		NUMARG = TT1
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT1 = NUMTXT
		NUMARG = TT2
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT2 = NUMTXT
		NUMARG = TT3
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT3 = NUMTXT
		NUMARG = TT4
		ANCHO = 12
		NUMEROS1(NUMTXT, NUMARG, ANCHO)
		GT4 = NUMTXT
		NUMARG = NOVITT4
		ANCHO = 12
		NUMEROS1(NUMTXT, NUMARG, ANCHO)
		GNOVIT4 = NUMTXT
		NUMARG = TT5
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT5 = NUMTXT
		NUMARG = TT6
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT6 = NUMTXT
		NUMARG = TT7
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT7 = NUMTXT
		NUMARG = TT8
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT8 = NUMTXT
		NUMARG = TT9
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT9 = NUMTXT
		NUMARG = TT10
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT10 = NUMTXT
		NUMARG = TT11
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT11 = NUMTXT
		NUMARG = TT12
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT12 = NUMTXT
		NUMARG = TT13
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT13 = NUMTXT
		NUMARG = TT14
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT14 = NUMTXT
		NUMARG = TT15
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT15 = NUMTXT
		NUMARG = TT16
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT16 = NUMTXT
		NUMARG = TT17
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT17 = NUMTXT
		NUMARG = TT18
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT18 = NUMTXT
		NUMARG = TT19
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT19 = NUMTXT
		NUMARG = TT20
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT20 = NUMTXT
		NUMARG = TT21
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT21 = NUMTXT
		NUMARG = TT22
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT22 = NUMTXT
		NUMARG = TT23
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT23 = NUMTXT
		NUMARG = TT24
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT24 = NUMTXT
		NUMARG = TT25
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT25 = NUMTXT
		NUMARG = TT26
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT26 = NUMTXT
		NUMARG = TT27
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT27 = NUMTXT
		NUMARG = TT28
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT28 = NUMTXT
		NUMARG = TT29
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT29 = NUMTXT
		NUMARG = TT30
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT30 = NUMTXT
		NUMARG = TT31
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT31 = NUMTXT
		NUMARG = TT32
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT32 = NUMTXT
		NUMARG = TT33
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT33 = NUMTXT
		NUMARG = TT34
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT34 = NUMTXT
		NUMARG = TT35
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT35 = NUMTXT
		NUMARG = TT36
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT36 = NUMTXT
		NUMARG = TT37
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT37 = NUMTXT
		NUMARG = TT38
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT38 = NUMTXT
		NUMARG = TT39
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT39 = NUMTXT
		NUMARG = TT40
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT40 = NUMTXT
		NUMARG = TT41
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT41 = NUMTXT
		NUMARG = TT42
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT42 = NUMTXT
		NUMARG = TT43
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT43 = NUMTXT
		NUMARG = TT44
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT44 = NUMTXT
		NUMARG = TT45
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT45 = NUMTXT
		NUMARG = TT46
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT46 = NUMTXT
		NUMARG = TT47
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT47 = NUMTXT
		NUMARG = TT48
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT48 = NUMTXT
		NUMARG = TT49
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GT49 = NUMTXT
		NUMARG = TTHNOR
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GHNOR = NUMTXT
		NUMARG = TTHDOB
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GHDOB = NUMTXT
		NUMARG = TTHTRI
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		GHTRI = NUMTXT
		If Punto56 = "01" Then VALOR1 = GD1
		If Punto56 = "02" Then VALOR1 = GD2
		If Punto56 = "03" Then VALOR1 = GD3
		If Punto56 = "04" Then VALOR1 = GD4
		If Punto56 = "05" Then VALOR1 = GT1
		If Punto56 = "06" Then VALOR1 = GT2
		If (FALTAS1 = 1 Or FALTAS1 = 2) And Punto56 = "07" Then
			VALOR1 = GT3
			VALOR2 = VALOR1
			NUMARG = Val(VALOR1) * 2
			ANCHO = 12
			NUMEROS(NUMTXT, NUMARG, ANCHO)
			VALOR3 = NUMTXT
		Else
			VACIO = ""
			VALOR2 = ""
			VALOR3 = ""
			If Punto56 = "07" Then VALOR1 = GT3
			If Punto56 = "08" Then
				VALOR1 = GT4
				VALOR2 = GNOVIT4
			Else
				VALOR2 = ""
				If CON1 = "1" Then
					NUMARG = Val(GT5) + Val(GT6) / 100
					ANCHO = 12
					NUMEROS(NUMTXT, NUMARG, ANCHO)
					HORAS = NUMTXT
				Else
					NUMARG = Val(GT5) + Val(GT6) / 60
					ANCHO = 12
					NUMEROS(NUMTXT, NUMARG, ANCHO)
					HORAS = NUMTXT
				End If
				If Punto56 = "09" Then
					VALOR1 = HORAS
					VALOR2 = GT7
					VALOR3 = GT8
				Else
					VACIO = ""
					VACIO = ""
					VALOR3 = ""
					If (FALTAS = 1 Or FALTAS = 2) And Punto56 = "41" Then
						VALOR1 = GT37
						VALOR2 = VALOR1
						NUMARG = Val(VALOR1) * 2
						ANCHO = 12
						NUMEROS(NUMTXT, NUMARG, ANCHO)
						VALOR3 = NUMTXT
					Else
						VACIO = ""
						VALOR2 = ""
						VALOR3 = ""
						If Punto56 = "10" Then VALOR1 = GT6
						If Punto56 = "11" Then VALOR1 = GT7
						If Punto56 = "12" Then VALOR1 = GT8
						If Punto56 = "13" Then VALOR1 = GT9
						If Punto56 = "14" Then VALOR1 = GT10
						If Punto56 = "15" Then VALOR1 = GT11
						If Punto56 = "16" Then VALOR1 = GT12
						If Punto56 = "17" Then VALOR1 = GT13
						If Punto56 = "18" Then VALOR1 = GT14
						If Punto56 = "19" Then VALOR1 = GT15
						If Punto56 = "20" Then VALOR1 = GT16
						If Punto56 = "21" Then VALOR1 = GT17
						If Punto56 = "22" Then
							VALOR1 = GT18
							NUMARG = TTDIVA
							ANCHO = 12
							NUMEROS1(NUMTXT, NUMARG, ANCHO)
							VALOR2 = NUMTXT
							NUMARG = TTDIVA1
							ANCHO = 12
							NUMEROS1(NUMTXT, NUMARG, ANCHO)
							VALOR3 = NUMTXT
						End If
						If Punto56 = "23" Then VALOR1 = GT19
						If Punto56 = "24" Then VALOR1 = GT20
						If Punto56 = "25" Then VALOR1 = GT21
						If Punto56 = "26" Then VALOR1 = GT22
						If Punto56 = "27" Then VALOR1 = GT23
						If Punto56 = "28" Then VALOR1 = GT24
						If Punto56 = "29" Then VALOR1 = GT25
						If Punto56 = "30" Then VALOR1 = GT26
						If Punto56 = "31" Then VALOR1 = GT27
						If Punto56 = "32" Then VALOR1 = GT28
						If Punto56 = "33" Then VALOR1 = GT29
						If Punto56 = "34" Then VALOR1 = GT30
						If Punto56 = "35" Then VALOR1 = GT31
						If Punto56 = "36" Then VALOR1 = GT32
						If Punto56 = "37" Then VALOR1 = GT33
						If Punto56 = "38" Then VALOR1 = GT34
						If Punto56 = "39" Then VALOR1 = GT35
						If Punto56 = "40" Then VALOR1 = GT36
						If Punto56 = "41" Then VALOR1 = GT37
						If Punto56 = "42" Then VALOR1 = GT38
						If Punto56 = "43" Then VALOR1 = GT39
						If Punto56 = "44" Then VALOR1 = GT40
						If Punto56 = "45" Then VALOR1 = GT41
						If Punto56 = "46" Then VALOR1 = GT42
						If Punto56 = "47" Then VALOR1 = GT43
						If Punto56 = "48" Then VALOR1 = GT44
						If Punto56 = "49" Then VALOR1 = GT45
						If Punto56 = "50" Then VALOR1 = GT46
						If Punto56 = "51" Then VALOR1 = GT47
						If Punto56 = "52" Then VALOR1 = GT48
						If Punto56 = "53" Then VALOR1 = GT49
					End If
				End If
			End If
		End If
18503:
		' The grand total is skipped when every column is zero. Otherwise a blank line comes
		' first, and for concepts 43, 39, 40, 35 and 42 the summed SALDOT is added at the end.
		If Val(VALOR1) = 0 And Val(VALOR2) = 0 And Val(VALOR3) = 0 Then GoTo 18502
		If MIREC = 1 Then GoTo 18501
		RecordH += lineas4
		e1.Graphics.DrawString(MARGEN + Space(80), FONTO, Brushes.Black, Largo1, RecordH)
		LINEA += 1
		ESTADO = 7
		GoTo 4000
18008:
		NUMARG = SALDOT
		ANCHO = 12
		NUMEROS(NUMTXT, NUMARG, ANCHO)
		SALDOT43 = NUMTXT
		If Punto56 = "43" Or Punto56 = "39" Or Punto56 = "40" Or Punto56 = "35" Or Punto56 = "42" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "     TOTAL " + Space(35) + VALOR1 + VALOR2 + VALOR3 + SALDOT43, FONTO, Brushes.Black, Largo1, RecordH)
		Else
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "     TOTAL " + Space(35) + VALOR1 + VALOR2 + VALOR3, FONTO, Brushes.Black, Largo1, RecordH)
		End If
		If Punto56 = "09" Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + "                              " + Space(16) + GHNOR + GHDOB + GHTRI, FONTO, Brushes.Black, Largo1, RecordH)
			LINEA += 1
			ESTADO = 8
			GoTo 4000
		End If
18009:
18010:
		GoTo 18502
18501:
		List1.Items.Add(Space(80))
		List1.Items.Add("     TOTAL " + Space(35) + VALOR1 + VALOR2 + VALOR3)
		If Punto56 = "09" Then
			List1.Items.Add("                              " + Space(16) + GHNOR + GHDOB + GHTRI)
		End If
18502:
		' Goes on to 4250, which closes the files and deletes NOMAS.
		GoTo 5203
19000:
		' Reads MSTDEP from the first record to find the record's department, DEPBUSCA. A match
		' sets DIASDIV from characters 132-133. No match leaves DIASDIV unchanged and sets
		' DEPNOEXISTE.
		NUMDEPREG = 1
		GoTo 20040
19001:
		' DIVISOR is the department's DIASDIV. Unless Combo5 is "N", the count is scaled: by 7 /
		' DIVISOR for divisors 4, 5 and 6, by 1 for 10, and by 15 / DIVISOR for 13 and 15. For
		' example, 3 with divisor 6 gives 3.5. Any other divisor leaves FALTASAJ as it was.
		DIVISOR = Val(DIASDIV)
		If Combo5.Text = "N" Then
			FALTASAJ = NUMFALTAS
		Else
19010:
			If DIVISOR = 4 Or DIVISOR = 6 Or DIVISOR = 5 Then FALTASAJ = 7 / DIVISOR * NUMFALTAS
19020:
			If DIVISOR = 10 Then FALTASAJ = 10 / DIVISOR * NUMFALTAS
19030:
			If DIVISOR = 13 Or DIVISOR = 15 Then FALTASAJ = 15 / DIVISOR * NUMFALTAS
		End If
19040:
		GoTo 5214
20040:
		If NUMDEPREG > LOF(4) / 150 Then
			DEPNOEXISTE = 1
			GoTo 19001
		End If
20050:
		FileGet(4, REGDEPTO, NUMDEPREG, True)
20070:
		If Mid(REGDEPTO, 4, 2) <> DEPBUSCA Then GoTo 20110
20080:
		DIASDIV = Mid(REGDEPTO, 132, 2)
		DEPNOEXISTE = 0
		GoTo 19001
20110:
		NUMDEPREG += 1
		GoTo 20040
4250:
		' Both branches close all files, delete NOMAS and leave through 16000.
		If MIREC = 2 Then
			FileClose()
			Kill(La400.Text + "NOMAS" + Punto37 + ".TXT")
			GoTo 16000
		End If
		FileClose()
		Kill(La400.Text + "NOMAS" + Punto37 + ".TXT")
		GoTo 16000
3690:
		' Binary search of MSTNOM for CLAVEBUSCA on the first four characters, which needs the
		' file sorted ascending on them. K1 starts at the last record and PASO at the record
		' count; each probe halves PASO and moves K1 by it, rounded. With 10 records and the key
		' at 3: probe 10, then Int(10 - 5 + 0.5) = 5, then Int(5 - 2.5 + 0.5) = 3, a match.
		K1 = LOF(2) / 600
		PASO = K1
3700:
		' K1 is clamped to at least 1, so a step below the first record probes record 1. K1 past
		' the end, or PASO below 0.01, ends the search as not found.
		If K1 < 1 Then K1 = 1
		If K1 > LOF(2) / 600 Then
			NOEXISTE = 1
			GoTo 5213
		End If
		FileGet(2, REGMST, K1, True)
		If PASO < 0.01 Then
			NOEXISTE = 1
			GoTo 5213
		End If
		PASO = PASO / 2
		GRUPOM = Mid(REGMST, 1, 4)
		GRUPOM1 = Mid(REGMST, 1, 4)
		If GRUPOM > CLAVEBUSCA Then
			K1 = Int(K1 - PASO + 0.5)
			GoTo 3700
		End If
		If GRUPOM < CLAVEBUSCA Then
			K1 = Int(K1 + PASO + 0.5)
			GoTo 3700
		End If
		K1 = K1
		Punto6 = K1
		' The name is characters 6-27 plus 127-141, 37 characters in all, with every "$" turned
		' into a space.
		LETRAS = Mid(REGMST, 6, 22) + Mid(REGMST, 127, 15)
		For POSL = 1 To Len(LETRAS)
			If Mid(LETRAS, POSL, 1) = "$" Then Mid(LETRAS, POSL, 1) = " "
		Next
		NOMBR11 = LETRAS
		FECHA11 = Mid(REGMST, 73, 6)
		FECHA22 = Mid(REGMST, 117, 6)
		' Concepts 43, 35, 39, 40 and 42 fetch eight-character balances from the master record for
		' the subtotal lines; other concepts get an empty SALDO43.
		If Punto56 = "43" Then
			SALDO43 = Mid(REGMST, 227, 8)
			SALDO43A = Mid(REGMST, 235, 8)
		Else
			If Punto56 = "35" Then
				SALDO43 = Mid(REGMST, 187, 8)
				SALDO43A = ""
			Else
				If Punto56 = "39" Then
					SALDO43 = Mid(REGMST, 195, 8)
					SALDO43A = ""
				Else
					If Punto56 = "40" Then
						SALDO43 = Mid(REGMST, 211, 8)
						SALDO43A = ""
					Else
						If Punto56 = "42" Then
							SALDO43 = Mid(REGMST, 187, 8)
							SALDO43A = ""
						Else
							SALDO43 = ""
						End If
					End If
				End If
			End If
		End If
3702:
		' Cofid2 is the hours at 157-158 plus the minutes at 159-160 divided by 60, capped at 8.
		' "07" and "30" give 7.5; "09" and "00" give 8.
		Cofid1 = Val(Mid(REGMST, 157, 2))
		Cofid = Val(Mid(REGMST, 159, 2))
		Cofid2 = Cofid1 + Cofid / 60
		If Cofid2 > 8 Then Cofid2 = 8
		' In "T" mode no separate name line is printed; the name appears on the key's subtotal
		' line.
		If NUMTEMP = "T" Then GoTo 5213
		' With MIREC 2, the key and name are drawn on their own line, and ESTADO 10 returns to
		' 3701 through the page check. Otherwise they are added to List1.
		If MIREC = 2 Then
			RecordH += lineas4
			e1.Graphics.DrawString(MARGEN + Mid(REGMST, 1, 4) + " " + NOMBR11, FONTO, Brushes.Black, Largo1, RecordH)
			LINEA += 1
			ESTADO = 10
			GoTo 4000
		End If
		List1.Items.Add(Mid(REGMST, 1, 4) + " " + NOMBR11)
		GoTo 5213
3701:
		GoTo 5213
4000:
		' Line check after every drawn line. Once LINEA passes LIN25 the page ends at 55;
		' otherwise ESTADO sends control back to the step after the line just drawn, since the
		' drawing steps are reached by GoTo.
		If LINEA > LIN25 Then GoTo 55
4001:
		If ESTADO = 1 Then GoTo 5237
		If ESTADO = 2 Then GoTo 5238
		If ESTADO = 3 Then GoTo 18004
		If ESTADO = 4 Then GoTo 18005
		If ESTADO = 5 Then GoTo 18006
		If ESTADO = 6 Then GoTo 18007
		If ESTADO = 7 Then GoTo 18008
		If ESTADO = 8 Then GoTo 18009
		If ESTADO = 10 Then GoTo 3701
55:
		' Prepares the next call, which adds 1 to R at 9000. After a subtotal (ESTADO 4 or 6), R
		' steps back so the same record starts the next page with a fresh lookup. After a name
		' line (10), R steps back and LAVE skips the lookup. After a detail line (2), R stays, and
		' with s 0 and LAVE 1 the next record goes straight to 5212. Other ESTADO values change
		' nothing here.
		If ESTADO = 6 Then
			R -= 1
			s = 0
		End If
		If ESTADO = 10 Then
			R -= 1
			s = 0
			LAVE = 1
		End If
		If ESTADO = 2 Then
			s = 0
			LAVE = 1
		End If
		If ESTADO = 4 Then
			R -= 1
			s = 0
		End If
		' HasMorePages asks the printing system for another call. The files are then closed and
		' the lock removed, and the next call takes them again.
		e1.HasMorePages = True
15000:
		FileClose()
16000:
		' Common exit: hides the progress bar and deletes the duro542 lock if present, which lets
		' other runs waiting at label 1 go on.
		ProgressBar1.Visible = False
		If Dir(La400.Text + "duro542" + Punto37 + ".txt") <> "" Then Kill(La400.Text + "duro542" + Punto37 + ".txt")
11112:
	End Sub
End Class
