' Prints payroll receipts from a page-printing event handler. Each call reads the next matching
' record from a fixed-length movement file, finds the employee in a master file and the department
' name in a department file, and draws two copies of the receipt on one page. Layout settings and
' company data come from small text files in the folder held in La400.Text and in the current
' directory. Control moves between labeled blocks with GoTo, and the values Retorno and Retorno2
' decide which block runs after the shared header, totals and line-count blocks. The form field RC
' keeps the movement record number between calls, so each page continues where the last one
' stopped.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro18
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds one page per call. The first copy has the employee's RFC and IMSS numbers and a
	''' salary line. After Blancos4 blank lines, the second copy shows the period dates next to the
	''' company address and a blank line where the salary line was. e.HasMorePages is set only on
	''' the path that finishes both copies.
	''' </summary>
	Private Sub imprimir4(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

		Dim Pension2 As String
		Dim Faltas1 As Object
		Dim Resultado As String
		Dim Indem90 As String
		Dim Indem20 As String
		Dim PrimaAnt As String
		Dim Infonavit As String
		Dim Isr As String
		Dim SeptimoVac As String
		Dim Septimo As String
		Dim ImpDed5 As String
		Dim Imss As String
		Dim Sueldo As String
		Dim Pension1 As String
		Dim SubsEmpleo As String
		Dim ImpDed6 As String
		Dim Rcv As String
		Dim ImpDed4 As String
		Dim ImpDed7 As String
		Dim ImpDed3 As String
		Dim TotExtras As String
		Dim ImpDed2 As String
		Dim Ptu As String
		Dim ImpPerc6 As String
		Dim ImpPerc4 As String
		Dim ImpPerc2 As String
		Dim ImpPerc1 As String
		Dim PrimaVac As String
		Dim ImpPerc5 As String
		Dim Fonacot As String
		Dim ImpDed1 As String
		Dim PrimaDom As String
		Dim SubsCalc As String
		Dim Aguinaldo As String
		Dim Vacaciones As String
		Dim ImpPerc3 As String
		' Set to 1 once a movement record passes the filter during this call. If it is still 0
		' when the file runs out, FinRecibos shows its message.
		Dim Encontro As Double
		Dim Saltar As Double
		Dim Modo As Double
		' Tells the shared Encabezado and Totales blocks where to jump next. After a header, 1
		' leads to SegundaCopia and 2 leads to FinMaestro. After totals, 1 leads to the blank gap
		' and 2 leads to FinPagina.
		Dim Retorno As Double
		Dim Extras As String
		Dim Horas2 As String
		Dim Horas1 As String
		Dim Dias As String
		Dim SalIntegrado As String
		Dim SalDiario As String
		Dim ImssEmp As String
		Dim RfcEmp As String
		' Chooses the header layout: 0 for the first copy, 1 for the second. Encabezado sets it
		' back to 0, and Totales adds 1 for receipt types 1 and 3.
		Dim Bandera As Double
		Dim NombreEmp As String
		Dim FechaFin As String
		Dim FechaIni As String
		Dim NombreDep As String
		Dim RegD As Double
		Dim CodDep As String
		Dim TipoRecibo As String
		Dim Faltas As Double
		Dim NumCia As String
		Dim Linea8 As Double
		Dim Linea7 As Double
		Dim Linea6 As Double
		Dim Linea5 As Double
		Dim Linea4 As Double
		Dim Linea3 As Double
		Dim Linea2 As Double
		Dim Linea1 As Double
		Dim Linea9 As Double
		Dim Sangria As Double
		Dim Negrita As Double
		Dim Seccion As String
		Dim Departamento As String
		Dim Fnt8 As Double
		Dim Fnt7 As Double
		Dim Fnt6 As Double
		Dim Fnt5 As Double
		Dim Fnt4 As Double
		Dim Fnt3 As Double
		Dim Fnt2 As Double
		Dim Fnt1 As Double
		Dim Blancos4 As Double
		Dim Renglones4 As Double
		Dim TamLetra1 As Single
		Dim TamLetra2 As Single
		Dim Letra As String
		Dim CodigoLista As String
		Dim ExtDobles As String
		Dim ExtTriples As String
		Dim AjusteSubsPag As String
		Dim AjusteSubs As String
		Dim IsrPagar As String
		Dim SubsError As String
		Dim IsrAjustado As String
		Dim IsrFavor As String
		Dim IncluyeDesp As String
		Dim Concepto2 As String
		Dim DiasVac As Double
		Dim SalarioVac As String
		Dim Deduc7 As String
		Dim NetoTxt As String
		Dim TotDed As String
		Dim TotPerc As String
		Dim Neto As Double
		Dim OtrasPerc As Double
		Dim Fila As Double
		Dim Hasta As Double
		Dim Num As Double
		Dim Concepto1 As String
		Dim IsrRet As String
		Dim SubsPagado As String
		Dim SueldoNeto As String
		Dim Dato3 As String
		Dim Ancho As Double
		Dim Valor As Double
		Dim Dato2 As String
		Dim Dato1 As String
		Dim Blanco As Double
		Dim Aux As Double
		Dim FechaF As String
		Dim FechaI As String
		Dim Perc5Orig As String
		Dim Cero As String
		Dim Subsidio0 As String
		Dim Secc As String
		Dim HorasTriples As String
		Dim HorasDobles As String
		Dim CodEmp As String
		Dim Leido As Double
		Dim Retorno2 As Double
		Dim FechaFin2 As String
		Dim FechaIni2 As String
		Dim NomDepto As String
		Dim Formato As String
		Dim Renglon As Double
		Dim Pagina As Double
		Dim Contador As Double
		Dim Tres As String
		Dim NumPerc As Double
		Dim NumDed As Double
		Dim RegM As Double
		Dim ArchMaestro As String
		Dim Ciudad As String
		Dim Rfc2 As String
		Dim Domicilio As String
		Dim Razon1 As String
		Dim RazonCia As String
		Dim Imss2 As String
		Dim OtroCia As String
		Dim ImssCia As String
		Dim RfcCia As String
		Dim NombreCia As String
		Dim DatosCia2 As String
		Dim DatosCia As String
		Dim Deduc6 As String
		Dim Deduc5 As String
		Dim Deduc4 As String
		Dim Deduc3 As String
		Dim Deduc2 As String
		Dim Deduc1 As String
		Dim Percep6 As String
		Dim Percep5 As String
		Dim Percep4 As String
		Dim Percep3 As String
		Dim Percep2 As String
		Dim Percep1 As String
		Dim Margen As String
		Dim CodigoEmp As String
		Dim Indice As Double
		Dim ColPerc As String
		Dim ColDed As String
		Dim VacNeto As String
		Dim HorasJor As Double
		Dim MinJor As Double
		Dim Jornada As Double
		Dim Nombre As String
		Dim Pos As Double
		Dim AltoLinea As Single
		Dim AltoTitulo As Single
		Dim MargenIzq As Single
		Dim Fuente As System.Drawing.Font
		Dim FuenteTitulo As System.Drawing.Font
		Dim PosY As Single
		Dim PosX As Single
		Dim RegCia As String
		Dim RegMaestro As String
		Dim RegMov As String
		Dim RegDep As String
		Dim RegPercep As String
		Dim RegDeduc As String
		Dim Despensa As String

		' The last four characters of the selected list item are used as the employee code. With
		' no selection the code is empty, and receipts are chosen by department and section
		' instead.
		With List1
			Indice = .SelectedIndex
			If .SelectedIndex > -1 Then
				Indice = .SelectedIndex
				CodigoLista = VB.Right(CStr(List1.Items(Indice)), 4)
			End If
		End With
		If Indice < 0 Then CodigoLista = ""
		CodigoEmp = CodigoLista

		' LETRAS.TXT holds the font family. LINEAS4.TXT holds, in this order, the title size, the
		' body size, the row count used to pad the receipt body and the number of blank lines
		' between copies.
		FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
		Input(1, Letra)
		FileClose(1)
		FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
		Input(1, TamLetra2)
		Input(1, TamLetra1)
		Input(1, Renglones4)
		Input(1, Blancos4)
		FileClose(1)
		' Input reads the values in sequence, so LINEAS.TXT must list all eleven values in this
		' order. Sangria becomes that many leading spaces on every printed line, and any nonzero
		' Negrita makes both fonts bold.
		FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
		Input(1, Linea1)
		Input(1, Linea2)
		Input(1, Linea3)
		Input(1, Linea4)
		Input(1, Linea5)
		Input(1, Linea6)
		Input(1, Linea7)
		Input(1, Linea8)
		Input(1, Linea9)
		Input(1, Sangria)
		Margen = Space(Sangria)
		Input(1, Negrita)
		FileClose(1)
		MargenIzq = e.MarginBounds.Left
		If Negrita = 0 Then
			Fuente = New System.Drawing.Font(Letra, TamLetra1, System.Drawing.FontStyle.Regular)
			FuenteTitulo = New System.Drawing.Font(Letra, TamLetra2, System.Drawing.FontStyle.Regular)
		Else
			Fuente = New System.Drawing.Font(Letra, TamLetra1, System.Drawing.FontStyle.Bold)
			FuenteTitulo = New System.Drawing.Font(Letra, TamLetra2, System.Drawing.FontStyle.Bold)
		End If
		' Drawing starts 30 units above one line height from the top and 100 units left of the
		' left margin. Each later line moves PosY down by AltoLinea, except the first header line,
		' which uses AltoTitulo.
		PosY = Fuente.GetHeight(e.Graphics) - 30
		AltoLinea = Fuente.GetHeight(e.Graphics)
		AltoTitulo = FuenteTitulo.GetHeight(e.Graphics)
		PosX = e.MarginBounds.Left - 100

		FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
		Input(1, Fnt1)
		Input(1, Fnt2)
		Input(1, Fnt3)
		Input(1, Fnt4)
		Input(1, Fnt5)
		Input(1, Fnt6)
		Input(1, Fnt7)
		Input(1, Fnt8)
		FileClose(1)

		' FileGet with StringIsFixedLength True reads as many characters as the string already
		' holds. So each buffer is sized to its file's record length: 325 for the company, 600 for
		' movements and master, 150 for departments and 140 for the label files.
		RegCia = New String(" "c, 325)
		RegMaestro = New String(" "c, 600)
		RegMov = New String(" "c, 600)
		RegDep = New String(" "c, 150)
		RegPercep = New String(" "c, 140)
		RegDeduc = New String(" "c, 140)

		' The department, section and company number are read from the current directory. The
		' section is padded or cut to exactly two characters, so "3" becomes "3 ", to match the
		' two-character field at column 489 of a movement record.
		FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
		Input(1, Departamento)
		FileClose(1)
		FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
		Input(1, Seccion)
		FileClose(1)
		Seccion = VB.Left(Seccion & "  ", 2)
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, NumCia)
		FileClose(1)
		' Only the value "S" in INCDESP.TXT keeps perception 5 on the receipt. The FALTAS values
		' choose the label for each of the two pension deductions.
		FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
		Input(1, IncluyeDesp)
		FileClose(1)
		FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
		Input(1, Faltas)
		FileClose(1)
		FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
		Input(1, Faltas1)
		FileClose(1)

		' Record 1 holds six 19-character perception labels at a 20-character stride (columns 1,
		' 21, 41 and so on). Each label is later joined to an 11-character amount. FileClose()
		' with no argument closes every open file.
		FileOpen(1, La400.Text & "PERCEB" & NumCia & ".TXT", OpenMode.Random, , , 140)
		FileGet(1, RegPercep, 1, True)
		FileClose()
		Percep1 = Mid(RegPercep, 1, 19)
		Percep2 = Mid(RegPercep, 21, 19)
		Percep3 = Mid(RegPercep, 41, 19)
		Percep4 = Mid(RegPercep, 61, 19)
		Percep5 = Mid(RegPercep, 81, 19)
		Percep6 = Mid(RegPercep, 101, 19)
		FileClose(1)

		' Same layout as the perception labels, with a seventh label at column 121.
		FileOpen(1, La400.Text & "DEDUCB" & NumCia & ".TXT", OpenMode.Random, , , 140)
		FileGet(1, RegDeduc, 1, True)
		FileClose()
		Deduc1 = Mid(RegDeduc, 1, 19)
		Deduc2 = Mid(RegDeduc, 21, 19)
		Deduc3 = Mid(RegDeduc, 41, 19)
		Deduc4 = Mid(RegDeduc, 61, 19)
		Deduc5 = Mid(RegDeduc, 81, 19)
		Deduc6 = Mid(RegDeduc, 101, 19)
		Deduc7 = Mid(RegDeduc, 121, 19)
		FileClose(1)

		' Types 1 and 3 print the long form with the payment statement and signature line. Any
		' other value prints the compact totals line.
		FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
		Input(1, TipoRecibo)
		FileClose(1)

		' With an employee code, the department filter is cleared so the code alone selects
		' records. Otherwise the department is padded to two digits, so "5" becomes "05" and an
		' empty value becomes "00", to match the movement field at column 191.
		If CodigoEmp = "" Then
			Departamento = VB.Right("00" & Departamento, 2)
		Else
			Departamento = ""
		End If

		' Entries are stored from index 1. NumPerc and NumDed always point one past the last
		' filled entry.
		Dim Percepciones(50) As String
		Dim Deducciones(100) As String

		FileOpen(1, La400.Text & "CIA" & NumCia & ".TXT", OpenMode.Random, , , 325)
		FileGet(1, RegCia, 1, True)
		DatosCia = VB.Left(RegCia, 255)
		DatosCia2 = VB.Right(RegCia, 70)
		FileClose(1)
		NombreCia = Mid(RegCia, 1, 45)
		RfcCia = Mid(RegCia, 58, 15)
		ImssCia = Mid(RegCia, 85, 15)
		OtroCia = Mid(RegCia, 114, 15)
		FileClose(1)
		Imss2 = Mid(RegCia, 86, 14)
		RazonCia = Mid(RegCia, 307, 18)
		Razon1 = VB.Left(DatosCia, 45)
		' The address joins the last 30 characters of the first 255 with the next 5, which is
		' record characters 226 to 260. The city is characters 272 to 285.
		Domicilio = VB.Right(DatosCia, 30) & Mid(DatosCia2, 1, 5)
		Rfc2 = Mid(DatosCia, 58, 15)
		Ciudad = Mid(DatosCia2, 17, 14)

		' File 2 is the master, file 1 the movements and file 3 the departments. All three stay
		' open until Salir or FinRecibos closes them.
		ArchMaestro = "MSTNOM" & NumCia & ".TXT"
		FileOpen(2, La400.Text & ArchMaestro, OpenMode.Random, , , 600)
		RegM = 1
		NumDed = 1
		NumPerc = 1
		Tres = Space(3)
		FileOpen(1, La400.Text & "MOVNOM" & NumCia & ".TXT", OpenMode.Random, , , 600)
		' RC is not declared in this method and is not reset here. Each call first moves to the
		' next record, so the caller must set RC's starting value before printing begins.
		RC += 1
		Contador = 0
		Pagina = 1
		Renglon = 1
		ProgressBar1.Minimum = 0
		' The record count is the file length divided by 600. For example, a 60,000-byte file
		' holds 600 records.
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
		Formato = "####,###.##"
		FileOpen(3, La400.Text & "MSTDEP" & NumCia & ".TXT", OpenMode.Random, , , 150)
		GoTo LeerMovimiento

' Reached for both copies. Each time, the department name is searched again from record 1.
BuscarDepto:
		CodDep = Mid(RegMov, 191, 2)
		RegD = 1
		GoTo LeerDepto

Encabezado:
		NomDepto = NombreDep
		' Each six-character date field is split into three two-character parts joined by slashes,
		' so "010203" prints as "01/02/03".
		FechaIni2 = VB.Left(FechaIni, 2) & "/" & Mid(FechaIni, 3, 2) & "/" & VB.Right(FechaIni, 2)
		FechaFin2 = VB.Left(FechaFin, 2) & "/" & Mid(FechaFin, 3, 2) & "/" & VB.Right(FechaFin, 2)
		e.Graphics.DrawString(Margen & " ", FuenteTitulo, System.Drawing.Brushes.Black, PosX, PosY)
		PosY += AltoTitulo
		e.Graphics.DrawString(Margen & Space(5) & NombreCia & Space(12) & NombreEmp, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		If Bandera = 1 Then
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(5) & Domicilio & Space(22) & FechaIni2 & Space(18) & FechaFin2, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(5) & Ciudad & Space(1) & RfcCia & " " & ImssCia, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		Else
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(5) & Domicilio & Space(22) & RfcEmp & Space(10) & ImssEmp, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(5) & Ciudad & Space(1) & RfcCia & " " & ImssCia & Space(11) & FechaIni2 & Space(15) & FechaFin2, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		End If
		PosY += AltoLinea
		e.Graphics.DrawString(Margen & Space(5) & "RECIBOS DE Sueldo DE " & NomDepto, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		If Bandera = 1 Then
			Bandera = 0
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & " ", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		Else
			PosY += AltoLinea
			' Only the last 3 characters of each 8-character hour field are shown, and the last 5
			' of the total extra hours.
			e.Graphics.DrawString(Margen & Space(5) & "DIARIO " & SalDiario & " INTEGRADO " & SalIntegrado & " DIAS " & Dias & " HORAS " & VB.Right(Horas1, 3) & ":" & VB.Right(Horas2, 3) & " EXTRAS " & VB.Right(Extras, 5), Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		End If
		PosY += AltoLinea
		e.Graphics.DrawString(Margen & " ", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		If Retorno = 1 Then GoTo SegundaCopia
		If Retorno = 2 Then GoTo FinMaestro

' When RC is past the last record, the line counter runs once more and control then goes to
' FinRecibos, which ends the page without asking for another.
LeerMovimiento:
		If RC > LOF(1) / 600 Then
			Retorno2 = 1
			GoTo ContarRenglones
		End If
		FileGet(1, RegMov, RC, True)
		Leido = 1
		' There are three filters. An employee code must match the first four characters.
		' Department "00" with no code accepts every record. Any other department needs both the
		' department at column 191 and the section at column 489 to match.
		If Departamento = "" Or Departamento = "00" Then
			If CodigoEmp <> "" Then
				If VB.Left(RegMov, 4) = CodigoEmp Then GoTo Procesar
				GoTo Siguiente
			End If
		Else
			If Mid(RegMov, 191, 2) = Departamento And Mid(RegMov, 489, 2) = Seccion Then GoTo Procesar
			GoTo Siguiente
		End If

Procesar:
		If Modo <> 0 Then
			Saltar = 1
			Retorno2 = 2
			GoTo ContarRenglones
		End If

' Every field is a fixed-position slice of the 600-character record. Amounts stored in 8
' characters get three leading spaces from Tres, so every amount is 11 characters wide and lines
' up in the receipt columns.
TomarDatos:
		Encontro = 1
		Horas1 = Mid(RegMov, 197, 8)
		Horas2 = Mid(RegMov, 205, 8)
		CodEmp = Mid(RegMov, 1, 4)
		Dias = Mid(RegMov, 18, 8)
		HorasDobles = Mid(RegMov, 26, 8)
		HorasTriples = Mid(RegMov, 481, 8)
		ImpPerc3 = Mid(RegMov, 36, 11)
		Vacaciones = Mid(RegMov, 48, 11)
		Aguinaldo = Mid(RegMov, 60, 11)
		Secc = Mid(RegMov, 489, 2)
		SubsCalc = Tres & Mid(RegMov, 491, 8)
		PrimaDom = Mid(RegMov, 72, 11)
		ImpDed1 = Mid(RegMov, 156, 11)
		Fonacot = Mid(RegMov, 108, 11)
		ImpPerc5 = Mid(RegMov, 84, 11)
		PrimaVac = Mid(RegMov, 96, 11)
		IsrFavor = Tres & Mid(RegMov, 501, 8)
		IsrAjustado = Tres & Mid(RegMov, 509, 8)
		SubsError = Tres & Mid(RegMov, 517, 8)
		IsrPagar = Tres & Mid(RegMov, 525, 8)
		AjusteSubs = Tres & Mid(RegMov, 533, 8)
		AjusteSubsPag = Tres & Mid(RegMov, 541, 8)
		ImpPerc1 = Mid(RegMov, 222, 11)
		ImpPerc2 = Mid(RegMov, 234, 11)
		ImpPerc4 = Mid(RegMov, 246, 11)
		ImpPerc6 = Mid(RegMov, 438, 11)
		Ptu = Mid(RegMov, 258, 11)
		Subsidio0 = Mid(RegMov, 270, 11)
		ImpDed2 = Tres & Mid(RegMov, 281, 8)
		Cero = Tres & "     .00"
		TotExtras = Mid(RegMov, 180, 11)
		ImpDed3 = Tres & Mid(RegMov, 289, 8)
		ImpDed7 = Tres & Mid(RegMov, 345, 8)
		ImpDed4 = Tres & Mid(RegMov, 353, 8)
		Rcv = Tres & Mid(RegMov, 361, 8)
		ImpDed6 = Tres & Mid(RegMov, 449, 8)
		Perc5Orig = Mid(RegMov, 84, 11)
		SubsEmpleo = Mid(RegMov, 270, 11)
		' Perception 5 is set to zero here, so it is left out of both the list and the totals.
		If IncluyeDesp <> "S" Then
			ImpPerc5 = "       0.00"
			Perc5Orig = "       0.00"
			Despensa = Mid(RegMov, 84, 11)
		End If
		Pension1 = Tres & Mid(RegMov, 417, 8)
		Pension2 = Tres & Mid(RegMov, 337, 8)
		Sueldo = Mid(RegMov, 120, 11)
		Imss = Mid(RegMov, 144, 11)
		ImpDed5 = Tres & Mid(RegMov, 409, 8)
		Septimo = Tres & Mid(RegMov, 457, 8)
		SeptimoVac = Tres & Mid(RegMov, 465, 8)
		Isr = Mid(RegMov, 131, 12)
		Infonavit = Mid(RegMov, 168, 11)
		CodDep = Mid(RegMov, 191, 2)
		SalDiario = Mid(RegMov, 297, 8)
		SalIntegrado = Mid(RegMov, 305, 8)
		SalarioVac = Mid(RegMov, 213, 8)
		' Vacation pay divided by the vacation daily wage gives vacation days, which are added to
		' the worked days. For example, 1200.00 / 400.00 = 3, so 12 worked days print as 15. If
		' either value is not above zero, no days are added, which also prevents a division by
		' zero.
		If Val(Vacaciones) > 0 And Val(SalarioVac) > 0 Then
			DiasVac = Val(Vacaciones) / Val(SalarioVac)
		Else
			DiasVac = 0
		End If
		Valor = Val(Dias) + DiasVac
		Num = 8
		NUMEROS2(Resultado, Valor, Num)
		Dias = Resultado
		FechaIni = Mid(RegMov, 6, 6)
		FechaFin = Mid(RegMov, 12, 6)
		FechaI = FechaIni
		FechaF = FechaFin
		Indem90 = Mid(RegMov, 374, 11)
		Indem20 = Mid(RegMov, 386, 11)
		PrimaAnt = Mid(RegMov, 398, 11)
		If Modo = 0 Or Saltar = 1 Then GoTo BuscarMaestro

' Retorno = 1 makes the first copy's totals continue to the blank gap and the second copy. When
' the master scan ends without a match, control arrives here directly, with no header drawn for
' the first copy.
Imprimir:
		Aux = 0
		Retorno = 1
		GoTo ImprimirRecibo

' The blank lines separate the two copies. Bandera = 1 makes the next header use the second-copy
' layout.
Blancos:
		Bandera = 1
		For Blanco = 1 To Blancos4
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & " ", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		Next Blanco
		Retorno = 1
		GoTo BuscarDepto

' Retorno = 2 makes the second copy's totals end the page at FinPagina.
SegundaCopia:
		Retorno = 2
		GoTo ImprimirRecibo

' Skips a record that fails the filter and reads the next one.
Siguiente:
		ProgressBar1.Value = RC
		RC += 1
		GoTo LeerMovimiento

' Scans the master file from record 1 for the record whose first four characters equal the
' movement's employee code. RegM is local, so every page starts the scan from the beginning.
BuscarMaestro:
		If RegM > LOF(2) / 600 Then
			Saltar = 0
			GoTo Imprimir
		End If
		FileGet(2, RegMaestro, RegM, True)
		' The name joins two master fields, and any "$" inside them is printed as a space.
		Nombre = Mid(RegMaestro, 6, 22) & Mid(RegMaestro, 127, 15)
		For Pos = 1 To Len(Nombre)
			If Mid(Nombre, Pos, 1) = "$" Then Mid(Nombre, Pos, 1) = " "
		Next Pos
		NombreEmp = Nombre
		RfcEmp = Mid(RegMaestro, 28, 10) & Mid(RegMaestro, 124, 3)
		ImssEmp = Mid(RegMaestro, 38, 11)
		Dato1 = Mid(RegMaestro, 50, 11)
		Dato2 = Mid(RegMaestro, 93, 18)
		' Hours are read from column 157 and minutes from column 159, so "07" and "30" give 7.5.
		' The working day is capped at 8 hours.
		HorasJor = Val(Mid(RegMaestro, 157, 2))
		MinJor = Val(Mid(RegMaestro, 159, 2))
		Jornada = HorasJor + MinJor / 60
		If Jornada > 8 Then Jornada = 8
		' Double-time pay is hours × hourly rate × 2. For example, 3 hours at a daily wage of
		' 400.00 over an 8-hour day is 3 × 50 × 2 = 300.00. Without triple hours or a working day,
		' all of TotExtras counts as double time.
		If Val(HorasTriples) > 0 And Jornada > 0 Then
			Valor = Val(HorasDobles) * (Val(SalDiario) / Jornada) * 2
			Num = 11
			NUMEROS(Resultado, Valor, Num)
			ExtDobles = Resultado
		Else
			Valor = Val(TotExtras)
			Num = 11
			NUMEROS(Resultado, Valor, Num)
			ExtDobles = Resultado
		End If
		' Triple-time pay is the part of TotExtras that is not double time. With TotExtras 450.00
		' and double time 300.00, triple time is 150.00. When double time takes all of TotExtras,
		' triple time is 0 and is not listed.
		Valor = Val(TotExtras) - Val(ExtDobles)
		Num = 11
		NUMEROS(Resultado, Valor, Num)
		ExtTriples = Resultado
		Valor = Val(HorasDobles) + Val(HorasTriples)
		Ancho = 8
		NUMEROS(Resultado, Valor, Ancho)
		Extras = Resultado
		' On a match, Retorno = 2 sends control through the department lookup and the first
		' header, then on to FinMaestro.
		If VB.Left(RegMaestro, 4) = VB.Left(RegMov, 4) Then
			Retorno = 2
			GoTo BuscarDepto
		End If
		GoTo SigMaestro

FinMaestro:
		Dato3 = Mid(RegMaestro, 161, 20)
		Saltar = 0
		GoTo Imprimir

SigMaestro:
		RegM += 1
		GoTo BuscarMaestro

' Counts lines used: 27 per receipt for types 1 and 3, and 18 for other types, restarting at 1
' once the count passes 53. For a compact receipt the count goes 1, 19, 37, 55, and then back to
' 1.
ContarRenglones:
		If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
			Renglon += 27
		Else
			Renglon += 18
		End If
		If Not (Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3) Then
			If Renglon > 53 Then
				Renglon = 1
				GoTo Continuar
			End If
		End If
		If Renglon > 53 Then Renglon = 1

' Retorno2 = 1 means the movement file is exhausted. Retorno2 = 2 returns to reading the current
' record's fields.
Continuar:
		If Retorno2 = 1 Then GoTo FinRecibos
		If Retorno2 = 2 Then GoTo TomarDatos

' Scans the department file for a record whose columns 4 and 5 equal CodDep, and takes the name
' from columns 12 to 51. If none matches, NombreDep keeps its earlier value and the header still
' prints.
LeerDepto:
		Do
			If RegD > LOF(3) / 150 Or RegD < 1 Then GoTo Encabezado
			FileGet(3, RegDep, RegD, True)
			If Mid(RegDep, 4, 2) = CodDep Then
				NombreDep = Mid(RegDep, 12, 40)
				GoTo Encabezado
			End If
			RegD += 1
		Loop

' Each entry is a 19-character label followed by an 11-character amount. Only amounts above zero
' are listed, in the order of these blocks. Sueldo is listed without its septimo, which gets its
' own row, so 2800.00 with a septimo of 400.00 shows as 2400.00 and 400.00.
ImprimirRecibo:
		Valor = Val(Sueldo) - Val(Septimo)
		Ancho = 11
		NUMEROS(Resultado, Valor, Ancho)
		SueldoNeto = Resultado
		If Val(SueldoNeto) > 0 Then
			Percepciones(NumPerc) = "Sueldo             " & SueldoNeto
			NumPerc += 1
		End If
		If Val(Septimo) > 0 Then
			Percepciones(NumPerc) = "Septimo Dia        " & Septimo
			NumPerc += 1
		End If
		If Val(ExtDobles) > 0 Then
			Percepciones(NumPerc) = "Horas Extras Dobles" & ExtDobles
			NumPerc += 1
		End If
		If Val(ExtTriples) > 0 Then
			Percepciones(NumPerc) = "Horas Extras Triple" & ExtTriples
			NumPerc += 1
		End If
		If Val(ImpPerc1) > 0 Then
			Percepciones(NumPerc) = Percep1 & ImpPerc1
			NumPerc += 1
		End If
		If Val(ImpPerc2) > 0 Then
			Percepciones(NumPerc) = Percep2 & ImpPerc2
			NumPerc += 1
		End If
		If Val(ImpPerc3) > 0 Then
			Percepciones(NumPerc) = Percep3 & ImpPerc3
			NumPerc += 1
		End If
		If Val(ImpPerc4) > 0 Then
			Percepciones(NumPerc) = Percep4 & ImpPerc4
			NumPerc += 1
		End If
		If Val(ImpPerc6) > 0 Then
			Percepciones(NumPerc) = Percep6 & ImpPerc6
			NumPerc += 1
		End If
		If Val(IsrFavor) > 0 Then
			Percepciones(NumPerc) = "ISR A FAVOR ANUAL  " & IsrFavor
			NumPerc += 1
		End If
		If Val(IsrAjustado) > 0 Then
			Percepciones(NumPerc) = "ISR AJUSTADO SUBSID" & IsrAjustado
			NumPerc += 1
		End If
		If Val(SubsError) > 0 Then
			Percepciones(NumPerc) = "SUBSIDI PAG. ERROR " & SubsError
			NumPerc += 1
		End If
		If Val(Ptu) > 0 Then
			Percepciones(NumPerc) = "PTU                " & Ptu
			NumPerc += 1
		End If
		If Val(Aguinaldo) > 0 Then
			Percepciones(NumPerc) = "Aguinaldo          " & Aguinaldo
			NumPerc += 1
		End If
		Valor = Val(Vacaciones) - Val(SeptimoVac)
		Ancho = 11
		NUMEROS(Resultado, Valor, Ancho)
		VacNeto = Resultado
		If Val(VacNeto) > 0 Then
			Percepciones(NumPerc) = "Vacaciones         " & VacNeto
			NumPerc += 1
		End If
		If Val(SeptimoVac) > 0 Then
			Percepciones(NumPerc) = "Septimo Dia Vac.   " & SeptimoVac
			NumPerc += 1
		End If
		If Val(PrimaVac) > 0 Then
			Percepciones(NumPerc) = "Prima Vacacional   " & PrimaVac
			NumPerc += 1
		End If
		If Val(PrimaDom) > 0 Then
			Percepciones(NumPerc) = "Prima Dominical    " & PrimaDom
			NumPerc += 1
		End If
		If Val(ImpPerc5) > 0 Then
			Percepciones(NumPerc) = Percep5 & ImpPerc5
			NumPerc += 1
		End If
		If Val(SubsEmpleo) > 0 Then
			Percepciones(NumPerc) = "Subsidio P/ Empleo " & SubsEmpleo
			NumPerc += 1
		End If
		If Val(Indem90) > 0 Then
			Percepciones(NumPerc) = "Indem 90 Dias      " & Indem90
			NumPerc += 1
		End If
		If Val(Indem20) > 0 Then
			Percepciones(NumPerc) = "Indem 20 Dias      " & Indem20
			NumPerc += 1
		End If
		If Val(PrimaAnt) > 0 Then
			Percepciones(NumPerc) = "Prima Antiguedad   " & PrimaAnt
			NumPerc += 1
		End If
		' A leading "-" in the 12-character ISR field marks a subsidy paid. Its last 11
		' characters, without the sign, are listed as a perception, and no ISR is withheld.
		' Otherwise those 11 characters are the ISR deduction.
		If VB.Left(Isr, 1) = "-" Then
			SubsPagado = VB.Right(Isr, 11)
			IsrRet = "      0.0"
			Percepciones(NumPerc) = "Subsidio P/ Empleo " & SubsPagado
			NumPerc += 1
		Else
			IsrRet = VB.Right(Isr, 11)
			SubsPagado = "        .00"
		End If
		If VB.Left(Isr, 1) <> "-" Then
			If Val(VB.Right(Isr, 11)) > 0 Then
				Deducciones(NumDed) = "ISR                " & VB.Right(Isr, 11)
				NumDed += 1
			End If
		End If
		If Val(Imss) > 0 Then
			Deducciones(NumDed) = "IMSS               " & Imss
			NumDed += 1
		End If
		If Val(Rcv) > 0 Then
			Deducciones(NumDed) = "R.C.V.             " & Rcv
			NumDed += 1
		End If
		If Val(ImpDed6) > 0 Then
			Deducciones(NumDed) = Deduc6 & ImpDed6
			NumDed += 1
		End If
		If Val(IsrPagar) > 0 Then
			Deducciones(NumDed) = "ISR A PAGAR ANUAL  " & IsrPagar
			NumDed += 1
		End If
		If Val(AjusteSubs) > 0 Then
			Deducciones(NumDed) = "AJUSTE AL SUBSIDIO " & AjusteSubs
			NumDed += 1
		End If
		If Val(AjusteSubsPag) > 0 Then
			Deducciones(NumDed) = "AJUSTE EN SUB.PAGAD" & AjusteSubsPag
			NumDed += 1
		End If
		If Val(Infonavit) > 0 Then
			Deducciones(NumDed) = "INFONAVIT          " & Infonavit
			NumDed += 1
		End If
		If Val(Fonacot) > 0 Then
			Deducciones(NumDed) = "FONACOT 1          " & Fonacot
			NumDed += 1
		End If
		If Val(ImpDed5) > 0 Then
			Deducciones(NumDed) = Deduc5 & ImpDed5
			NumDed += 1
		End If
		If Val(ImpDed1) > 0 Then
			Deducciones(NumDed) = Deduc1 & ImpDed1
			NumDed += 1
		End If
		If Val(ImpDed2) > 0 Then
			Deducciones(NumDed) = Deduc2 & ImpDed2
			NumDed += 1
		End If
		If Val(ImpDed3) > 0 Then
			Deducciones(NumDed) = Deduc3 & ImpDed3
			NumDed += 1
		End If
		' Values 0 and 3 label the first pension field as alimony. Any other value labels it as a
		' savings fund. The same rule applies to the second field with Faltas1.
		If Faltas = 0 Or Faltas = 3 Then
			Concepto1 = "Pension Alimenticia"
		Else
			Concepto1 = "Fondo de Ahorro    "
		End If
		If Val(Pension1) > 0 Then
			Deducciones(NumDed) = Concepto1 & Pension1
			NumDed += 1
		End If
		If Faltas1 = 0 Or Faltas1 = 3 Then
			Concepto2 = "Pension Alimenticia"
		Else
			Concepto2 = "Fondo de Ahorro    "
		End If
		If Val(Pension2) > 0 Then
			Deducciones(NumDed) = Concepto2 & Pension2
			NumDed += 1
		End If
		If Val(ImpDed4) > 0 Then
			Deducciones(NumDed) = Deduc4 & ImpDed4
			NumDed += 1
		End If
		If Val(ImpDed7) > 0 Then
			Deducciones(NumDed) = Deduc7 & ImpDed7
			NumDed += 1
		End If

		' The longer list sets the number of rows. Each side is 5 spaces, a 19-character label, 8
		' spaces and an 11-character amount, 43 characters in all. An empty perception side is
		' therefore Space(43), which keeps the deductions aligned. At most 24 rows are printed.
		If NumPerc <= NumDed Then GoTo MasDeducciones
		Num = 1
		Do
			If Num = NumPerc Then Exit Do
			ColPerc = Space(5) & Mid(Percepciones(Num), 1, 19) & Space(8) & Mid(Percepciones(Num), 20, 11)
			If Num >= NumDed Then
				ColDed = " "
			Else
				ColDed = Space(11) & Mid(Deducciones(Num), 1, 19) & Space(8) & Mid(Deducciones(Num), 20, 11)
			End If
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & ColPerc & ColDed, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			Num += 1
		Loop While Num <= 24

' Blank lines pad the body to a fixed depth so the totals land in the same place on every receipt.
' For example, with 6 rows printed and Renglones4 = 20, rows 7 through 21 are blank, which is 15
' lines. No lines are added if the body already reaches that depth.
Relleno:
		If Bandera = 2 Then
			Hasta = Linea6
		Else
			Hasta = Renglones4 + 1
		End If
		For Fila = Num To Hasta
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & " ", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		Next Fila
		GoTo Totales

' Used when deductions are at least as many as perceptions, including the case where both lists
' are empty and the body goes straight to padding.
MasDeducciones:
		Num = 1
		Do
			If Num = NumDed Then GoTo Relleno
			If Num >= NumPerc Then
				ColPerc = Space(43)
			Else
				ColPerc = Space(5) & Mid(Percepciones(Num), 1, 19) & Space(8) & Mid(Percepciones(Num), 20, 11)
			End If
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & ColPerc & Space(11) & Mid(Deducciones(Num), 1, 19) & Space(8) & Mid(Deducciones(Num), 20, 11), Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			Num += 1
		Loop While Num <= 24

Totales:
		If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
			For Num = 1 To Linea7
				PosY += AltoLinea
				e.Graphics.DrawString(Margen & " ", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			Next Num
		End If
		' OtrasPerc uses TotExtras, which equals the double plus triple parts. Sueldo and
		' Vacaciones count in full, which covers their septimo rows. For example, Sueldo 2800.00,
		' TotExtras 300.00, IMSS 70.00 and ISR 150.00 give perceptions of 3100.00, deductions of
		' 220.00 and a net of 2880.00.
		OtrasPerc = Val(TotExtras) + Val(ImpPerc1) + Val(ImpPerc2) + Val(ImpPerc3) + Val(ImpPerc4) + Val(ImpPerc6) + Val(Ptu) + Val(Aguinaldo) + Val(Vacaciones) + Val(PrimaVac) + Val(PrimaDom) + Val(IsrFavor) + Val(IsrAjustado) + Val(SubsError) + Val(ImpPerc5) + Val(SubsEmpleo) + Val(Indem90) + Val(Indem20) + Val(PrimaAnt)
		Neto = Val(Sueldo) + OtrasPerc + Val(SubsPagado) - (Val(Imss) + Val(ImpDed1) + Val(ImpDed7) + Val(ImpDed4) + Val(Rcv) + Val(ImpDed6) + Val(IsrPagar) + Val(AjusteSubs) + Val(AjusteSubsPag) + Val(Pension1) + Val(Pension2) + Val(ImpDed2) + Val(ImpDed3) + Val(Infonavit) + Val(Fonacot) + Val(ImpDed5) + Val(IsrRet))
		Valor = Val(Sueldo) + OtrasPerc + Val(SubsPagado)
		Ancho = 11
		NUMEROS(Resultado, Valor, Ancho)
		TotPerc = Resultado
		Valor = Val(Imss) + Val(IsrRet) + Val(ImpDed1) + Val(ImpDed7) + Val(ImpDed4) + Val(Rcv) + Val(ImpDed6) + Val(IsrPagar) + Val(AjusteSubs) + Val(AjusteSubsPag) + Val(Pension1) + Val(Pension2) + Val(ImpDed2) + Val(ImpDed3) + Val(Infonavit) + Val(Fonacot) + Val(ImpDed5)
		Ancho = 11
		NUMEROS(Resultado, Valor, Ancho)
		TotDed = Resultado
		Valor = Neto
		Ancho = 11
		NUMEROS(Resultado, Valor, Ancho)
		NetoTxt = Resultado
		' The long form prints the net amount, the payment statement and a signature line. The
		' compact form prints the calculated subsidy, then the net, total perceptions and total
		' deductions on one line.
		If Val(TipoRecibo) = 1 Or Val(TipoRecibo) = 3 Then
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(62) & "NETO A PAGAR     $" & NetoTxt, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(62) & "                  ===========", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & "Recibi de " & Trim(NombreCia) & ", como  pago de  Sueldos y Salarios,", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & "Gratificaciones, Aguinaldos, correspondientes al periodo que se señala. No teniendo ninguna", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & "reclamacion  posterior por los conceptos indicados.", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & " ", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(38) & "-------------------------", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(38) & "  RECIBI DE CONFORMIDAD. ", Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			Bandera += 1
		Else
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(5) & "Subsidio P/ Empleo calculado        = " & SubsCalc, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
			PosY += AltoLinea
			e.Graphics.DrawString(Margen & Space(5) & Space(8) & NetoTxt & Space(8) & TotPerc & Space(38) & TotDed, Fuente, System.Drawing.Brushes.Black, PosX, PosY)
		End If
		' Clears the lists and resets both counters, so the second copy rebuilds them from the
		' same fields without duplicating entries.
		Num = 1
		Do
			Percepciones(Num) = ""
			Deducciones(Num) = ""
			Num += 1
		Loop While Num <= 24
		NumDed = 1
		NumPerc = 1
		If Retorno = 1 Then GoTo Blancos
		If Retorno = 2 Then GoTo FinPagina

' Reached only when the movement file is exhausted. If this call matched no record, a message
' names the department, the files are closed and the form's load routine runs again. HasMorePages
' stays False, so printing stops.
FinRecibos:
		If Encontro = 0 Then
			MsgBox("El Departamento " & Departamento & " no se ha capturado", MsgBoxStyle.OkOnly)
			FileClose()
			duro18_LOAD1(Me, New System.EventArgs())
		End If
		GoTo Salir

FinPagina:
		' More pages are requested while an unread movement record passes the same filter. The
		' next call resumes at RC + 1.
		e.HasMorePages = QuedaRecibo(RC, Departamento, Seccion, CodigoEmp)

' Every path ends here. All data files are closed, the fonts created at the start are disposed and
' the progress bar is hidden.
Salir:
		FileClose()
		Fuente.Dispose()
		FuenteTitulo.Dispose()
		ProgressBar1.Visible = False
	End Sub

End Class
