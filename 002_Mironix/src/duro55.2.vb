' Prints a payroll report page by page, or, when RECORD1.TXT holds 1, writes a transfer file of
' net pay per employee instead of drawing. The PrintPage handler first claims the company's files
' with a rename probe and a duro554 marker file, then loads the font, layout counts and company
' name from settings files. It walks the 600-byte movement records from the counter RC, finds each
' employee's master record by a four-character key, computes net pay and prints or writes one
' line, breaking pages after NUMER3 lines. RC, HO, SECU and TIM2 are not declared in the method,
' so page number, sequence and running total carry over from one page to the next.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class duro55
	Inherits System.Windows.Forms.Form
	Private Sub imprimir1(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
		Dim RESPALDA As String
		Dim primero As Double
		Dim fea, goto_CVE1, CURP As String
		Dim libre41, libre42, CantiT, libre2, libre1, NUMER4, NUMER3, file_sd, file_dep, PUNTERO, CI As Double
		Dim Dim_access As String
		Dim tam_l, par_c, recibo_h1 As Double
		Dim tam_letra As Single
		Dim document_h, PUNTOS1, PUNTOS, CUAR As Double
		Dim LETRA As String
		Dim LISTA2, ENTRO As Single
		Dim respaldar As String
		Dim TEXTO0, ZT As String
		Dim M1, inicio As Double
		Dim RES, LETRA2, SECU1, NOMBRE_CTA, SUELDO_TXT, ZN2, ZN1, ZN As String
		Dim SUELDO, dip, I, en As Double
		Dim XNOMBRE, NUM_CTA As String
		Dim YS As Double
		Dim YS8, YS7, YS6, YS5, YS4 As String
		Dim NOMBRE27, NOMBRE28, NOMBRE21, NOMBRE8, NOMBRE6, NOMBRE31, NOMBRE32, NOMBRE34, NOMBRE3, NOMBRE97 As String
		Dim NOMBRE33, NOMBRE46, NOMBRE42, NOMBRE94, NOMBRE82, NOMBRE83, NOMBRE84, NOMBRE87, NOMBRE7, NOMBRE12 As String
		Dim NOMBRE13, NOMBRE14, NOMBRE15, NOMBRE16, NOMBRE17, NOMBRE18, NOMBRE19, NOMBRE5, NOMBRE43, NOMBRE41 As String
		Dim NOMBRE47, NOMBRE4, DD99, NOMBRE2, NOMBRE1, NOMBRE, CVE5, CVE4, CVE3, CVE, TEXTO1, TEXTO2 As String
		Dim reco, reco1, ok, renglon As Double
		Dim FIN_DATE, START_DATE, FORMATO As String
		Dim ALTA, IMP As Double
		Dim RECOR1 As String
		Dim RECORRE3, recorre2, reco2 As Double
		Dim XGRUE, EMPRE_DIR, EMPRE99, EMPRE3, EMPRE2, EMPRE1, cia3 As String
		Dim CJ5, CJ4, CJ3, CJ2, CJ1, CJO, CUJ, CUJ5, CUJ6, CUJ7, CUJ8, CUJ9 As String
		Dim MARGEN As String
		Dim H0 As Double
		Dim CUAR73, CUAR74, CUAR75, CUAR76, CUAR77, CUAR78, COT1 As String
		Dim CF1 As Double
		Dim XRESPALDA As String
		' The company code read from MCIA.TXT in the working directory is appended to every data
		' file name, so each company has its own set of files.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, Dim_access)
		FileClose(1)
		' Any failure in the probe loop is taken to mean another user holds the company, and the
		' page ends without the cleanup at 6000.
		On Error GoTo 11111
		Dim CADENA1 As New String(" "c, 5)
		CADENA1 = "Error"
		Dim intento As Double
		' Five rounds of write, write a copy, delete and rename; if another process holds either
		' file open, one of these steps fails and jumps to 11111.
		For intento = 1 To 5
			FileOpen(1, La400.Text & "errorred" & Dim_access & ".txt", OpenMode.Random, , , 5)
			FilePut(1, CADENA1, 1, True)
			FileClose(1)
			FileOpen(1, La400.Text & "errorred1" & Dim_access & ".txt", OpenMode.Random, , , 5)
			FilePut(1, CADENA1, 1, True)
			FileClose(1)
			Kill(La400.Text & "errorred" & Dim_access & ".txt")
			Rename(La400.Text & "errorred1" & Dim_access & ".txt", La400.Text & "errorred" & Dim_access & ".txt")
		Next intento
		FileClose()
		GoTo 1
11111:
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		GoTo 11112
11113:
		MsgBox(Err.Description)
		Resume 6000
1:
		' Keeps re-testing until no duro554 marker exists for this company; the marker created
		' below is deleted at 6000, so a second run waits while one is printing.
		If Dir(La400.Text & "duro554" & Dim_access & ".txt") <> "" Then GoTo 1

		FileOpen(1, La400.Text & "duro554" & Dim_access & ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		' From here an error shows its message and resumes at 6000, which closes the files and
		' removes the marker.
		On Error GoTo 11113
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)

		' LISTA2 selects the mode: 1 writes the TARJETA transfer file and draws nothing, and 0
		' draws the report.
		Input(1, LISTA2)
		FileClose(1)
5:
10:
		Dim CIA As New String(" "c, 325)
		Dim CIA1 As New String(" "c, 600)
		Dim I1 As New String(" "c, 600)
		Dim C1 As New String(" "c, 150)
		Dim PRO As New String(" "c, 120)
		Dim CLI As New String(" "c, 120)
		FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
		Input(1, LETRA)
		FileClose(1)
		FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
		Input(1, CUAR)
		Input(1, PUNTOS)
		Input(1, PUNTOS1)
		Input(1, document_h)
		Input(1, tam_letra)
		Input(1, recibo_h1)
		Input(1, par_c)
		Input(1, tam_l)
		FileClose(1)
40:
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)

		Input(1, Dim_access)
		FileClose(1)
		FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)

		Input(1, respaldar)
		FileClose(1)
		H0 = 1
		Dim F1(45), G1(45) As String
		FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)

		Input(1, CI)
		Input(1, PUNTERO)
		Input(1, file_dep)
		Input(1, file_sd)
		Input(1, NUMER3)
		Input(1, NUMER4)
		Input(1, libre1)
		Input(1, libre2)
		Input(1, libre41)
		Input(1, libre42)
		' libre42 is the number of spaces placed before every printed line as a left margin;
		' libre2 is the number of blank lines under the company name, and NUMER3 is the number of
		' lines per page.
		MARGEN = Space(libre42)
		Input(1, CantiT)
		FileClose(1)
		' FONTS.TXT is read a second time here, with the same fields as above.
		FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
		Input(1, CUAR)
		Input(1, PUNTOS)
		Input(1, PUNTOS1)
		Input(1, document_h)
		Input(1, tam_letra)
		Input(1, recibo_h1)
		Input(1, par_c)
		Input(1, tam_l)
		FileClose(1)
		Dim y_large, y_inc As Single
		Dim X_large As Single = e1.MarginBounds.Left
		' Text starts 100 units to the left of the printable margin.
		Dim X_print As Single = e1.MarginBounds.Left - 100
		Dim Font1 As New System.Drawing.Font(LETRA, tam_letra, FontStyle.Regular)
		y_large = Font1.GetHeight(e1.Graphics)
		y_inc = Font1.GetHeight(e1.Graphics)
60:
		FileOpen(1, La400.Text & "PERCEB" & Dim_access & ".TXT", OpenMode.Random, , , 120)
		FileGet(1, PRO, 1, True)
		FileClose()
		' The six 19-character labels are spaced 20 characters apart in the first 120-byte record.
		CUJ9 = Mid(PRO, 1, 19)
		CUJ8 = Mid(PRO, 21, 19)
		CUJ7 = Mid(PRO, 41, 19)
		CUJ6 = Mid(PRO, 61, 19)
		CUJ5 = Mid(PRO, 81, 19)
		CUJ = Mid(PRO, 101, 19)
		FileClose(1)
80:
		FileOpen(1, La400.Text & "DEDUCB" & Dim_access & ".TXT", OpenMode.Random, , , 120)
		FileGet(1, CLI, 1, True)
		FileClose()
		CJO = Mid(CLI, 1, 19)
		CJ1 = Mid(CLI, 21, 19)
		CJ2 = Mid(CLI, 41, 19)
		CJ3 = Mid(CLI, 61, 19)
		CJ4 = Mid(CLI, 81, 19)
		CJ5 = Mid(CLI, 101, 19)
		FileClose(1)
85:
		FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)

		Input(1, CURP)
		FileClose(1)
180:
200:
		' When fea is empty, control falls to 210, where the empty goto_CVE1 becomes "00".
		If fea = "" Then
		Else
			goto_CVE1 = ""
			GoTo 270
		End If
210:
		goto_CVE1 = VB.Right("00" & goto_CVE1, 2)
270:
		Dim forma(50), empresas(100) As String
290:
		FileOpen(1, La400.Text & "CIA" & Dim_access & ".TXT", OpenMode.Random, , , 325)
		FileGet(1, CIA, 1, True)
		cia3 = VB.Left(CIA, 255)
		FileClose(1)
295:
		' EMPRE1, the first 40 characters of the company record, is the name printed at the top of
		' each page.
		EMPRE1 = Mid(cia3, 1, 40)
		EMPRE2 = Mid(cia3, 58, 15)
		EMPRE3 = Mid(cia3, 85, 15)
		EMPRE99 = Mid(cia3, 114, 15)
		FileClose(1)
296:
		EMPRE_DIR = Mid(cia3, 86, 14)
305:
		XGRUE = "MSTNOM" & Dim_access & ".TXT"
310:
		FileOpen(2, La400.Text & XGRUE, OpenMode.Random, , , 600)
		reco2 = 1
		recorre2 = 1
		RECORRE3 = 1
		RECOR1 = Space(3)
320:
		FileOpen(1, La400.Text & "MOVNOM" & Dim_access & ".TXT", OpenMode.Random, , , 600)
		' RC keeps its value between calls, so this steps past the record handled last on the
		' previous page.
		RC = RC + 1
		IMP = 0
		HO = HO + 1
		ALTA = 1
		' An empty movement file ends the page with no output.
		If LOF(1) / 600 = 0 Then
			FileClose()
			GoTo 6000
		End If
		' OpenMode.Output empties any existing transfer file for this company, in transfer mode only.
		If LISTA2 = 1 Then FileOpen(7, La400.Text & "TARJETA" & Dim_access & ".TXT", OpenMode.Output)
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = CInt(LOF(1) / 600)
		ProgressBar1.Visible = True
330:
		FORMATO = "####,###.##"
340:
		FileOpen(3, La400.Text & "MSTDEP" & Dim_access & ".TXT", OpenMode.Random, , , 150)
		If LOF(1) / 600 = 0 Then
			FileClose()
			GoTo 6000
		End If
350:
		GoTo 480
360:
		' Transfer mode skips the header but still goes on to process the same record through 470.
		If LISTA2 = 1 Then GoTo 470
		y_large = y_large + y_inc
		e1.Graphics.DrawString(MARGEN & EMPRE1, Font1, Brushes.Black, X_print, y_large)
		' Dates arrive as six characters and are shown as three two-character groups separated by
		' slashes, e.g. "010224" becomes "01/02/24".
		START_DATE = VB.Left(START_DATE, 2) & "/" & Mid(START_DATE, 3, 2) & "/" & VB.Right(START_DATE, 2)
		FIN_DATE = VB.Left(FIN_DATE, 2) & "/" & Mid(FIN_DATE, 3, 2) & "/" & VB.Right(FIN_DATE, 2)
		For renglon = 1 To libre2
			y_large = y_large + y_inc
			e1.Graphics.DrawString(MARGEN & " ", Font1, Brushes.Black, X_print, y_large)
		Next renglon
		y_large = y_large + y_inc
		e1.Graphics.DrawString(MARGEN & "REPORTE DE NOMINA DEL " & START_DATE & " AL " & FIN_DATE & Space(20) & "HOJA NO. " & HO, Font1, Brushes.Black, X_print, y_large)
		y_large = y_large + y_inc
		e1.Graphics.DrawString(MARGEN & New String("-"c, 80), Font1, Brushes.Black, X_print, y_large)
		y_large = y_large + y_inc
		e1.Graphics.DrawString(MARGEN & "NO.DE CUENTA         N O M B R E                                   IMPORTE", Font1, Brushes.Black, X_print, y_large)
		y_large = y_large + y_inc
		e1.Graphics.DrawString(MARGEN & New String("-"c, 80), Font1, Brushes.Black, X_print, y_large)
470:
		If ok = 1 Then GoTo 621
		If ok = 2 Then GoTo 1111
480:
		' Once RC runs past the record count, the grand total is printed instead of another line.
		If RC > LOF(1) / 600 Then GoTo 1100
490:
		FileGet(1, I1, CLng(RC), True)
		reco2 = 1
		reco1 = 1
560:
		reco = 1
		' These are fixed positions in the 600-byte movement record, and Val later turns each
		' slice into an amount; RECOR1's three spaces only left-pad the 8-character slices.
		TEXTO2 = Mid(I1, 197, 8)
		TEXTO1 = Mid(I1, 205, 8)
		CVE = Mid(I1, 1, 4)
		CVE3 = Mid(I1, 18, 8)
		CVE4 = Mid(I1, 26, 8)
		CVE5 = Mid(I1, 481, 8)
		NOMBRE = Mid(I1, 36, 11)
		NOMBRE1 = Mid(I1, 48, 11)
		NOMBRE2 = Mid(I1, 60, 11)
		DD99 = Mid(I1, 489, 2)
		NOMBRE4 = Mid(I1, 72, 11)
		NOMBRE47 = Mid(I1, 156, 11)
		NOMBRE41 = Mid(I1, 108, 11)
		NOMBRE5 = Mid(I1, 96, 11)
		CUAR78 = RECOR1 & Mid(I1, 501, 8)
		CUAR77 = RECOR1 & Mid(I1, 509, 8)
		CUAR76 = RECOR1 & Mid(I1, 517, 8)
		CUAR75 = RECOR1 & Mid(I1, 525, 8)
		CUAR74 = RECOR1 & Mid(I1, 533, 8)
		CUAR73 = RECOR1 & Mid(I1, 541, 8)
		NOMBRE19 = Mid(I1, 222, 11)
		NOMBRE18 = Mid(I1, 234, 11)
		NOMBRE17 = Mid(I1, 246, 11)
		NOMBRE16 = Mid(I1, 438, 11)
		NOMBRE15 = Mid(I1, 258, 11)
		NOMBRE14 = Mid(I1, 270, 11)
		NOMBRE13 = RECOR1 & Mid(I1, 281, 8)
		NOMBRE12 = RECOR1 & "     .00"
		NOMBRE7 = Mid(I1, 180, 11)
		NOMBRE87 = RECOR1 & Mid(I1, 289, 8)
		NOMBRE84 = RECOR1 & Mid(I1, 353, 8)
		NOMBRE83 = RECOR1 & Mid(I1, 345, 8)
		NOMBRE82 = RECOR1 & Mid(I1, 361, 8)
		NOMBRE94 = RECOR1 & Mid(I1, 449, 8)
		NOMBRE46 = Mid(I1, 270, 11)
		NOMBRE42 = Mid(I1, 84, 11)
		NOMBRE43 = Mid(I1, 84, 11)
		' Unless INCDESP.TXT holds "S", the amount at position 84 is left out of perceptions,
		' because NOMBRE43 is zeroed.
		If respaldar = "S" Then
		Else
			NOMBRE43 = "       0.00"
			NOMBRE42 = "       0.00"
			XRESPALDA = Mid(I1, 84, 11)
		End If
		NOMBRE33 = RECOR1 & Mid(I1, 417, 8)
		TEXTO0 = RECOR1 & Mid(I1, 337, 8)
		NOMBRE97 = Mid(I1, 120, 11)
		NOMBRE3 = Mid(I1, 144, 11)
		NOMBRE34 = RECOR1 & Mid(I1, 409, 8)
		NOMBRE32 = RECOR1 & Mid(I1, 457, 8)
		NOMBRE31 = RECOR1 & Mid(I1, 465, 8)
		NOMBRE6 = Mid(I1, 131, 12)
		NOMBRE8 = Mid(I1, 168, 11)
		NOMBRE21 = Mid(I1, 191, 2)
		NOMBRE28 = Mid(I1, 297, 8)
		NOMBRE27 = Mid(I1, 305, 8)
620:
		START_DATE = Mid(I1, 6, 6)
		FIN_DATE = Mid(I1, 12, 6)
		' primero is local and starts at 0 on each page, so the first record of every page first
		' draws the header; ok = 1 then brings control back to 621 for that same record.
		If primero = 0 Then
			primero = 1
			ok = 1
			GoTo 360
		End If
621:
		YS4 = START_DATE
		YS5 = FIN_DATE
680:
		YS6 = Mid(I1, 374, 11)
		YS7 = Mid(I1, 386, 11)
		YS8 = Mid(I1, 398, 11)
760:
		GoTo 940
770:
		YS = 0
		' An employee whose account number is zero, blank or negative gets no line, and control
		' moves to the next record.
		If Val(NUM_CTA) <= 0 Then GoTo 900
775:
		If VB.Left(NOMBRE6, 1) = "-" Then
			XNOMBRE = VB.Right(NOMBRE6, 11)
		Else
			XNOMBRE = "        .00"
		End If
		' The XNOMBRE chosen by the If above is replaced here by the formatted sum of NOMBRE6 and
		' NOMBRE46 before it is added into the totals.
		en = Val(NOMBRE6) + Val(NOMBRE46)
		I = 11
		Call NUMEROS(RESPALDA, en, I)
		XNOMBRE = RESPALDA
		dip = Val(NOMBRE7) + Val(NOMBRE19) + Val(NOMBRE18) + Val(NOMBRE) + Val(NOMBRE17) + Val(NOMBRE16) + Val(NOMBRE15) + Val(NOMBRE2) + Val(NOMBRE1) + Val(NOMBRE5) + Val(NOMBRE4) + Val(CUAR78) + Val(CUAR77) + Val(CUAR76) + Val(NOMBRE43) + Val(NOMBRE14) + Val(YS6)
		' Net pay is NOMBRE97 plus the perceptions in dip, minus the deduction fields; for
		' example, 5000 + 1200 − 700 gives a SUELDO of 5500.
		SUELDO = Val(NOMBRE97) + dip - (Val(NOMBRE3) + Val(NOMBRE6) + Val(NOMBRE47) + Val(NOMBRE84) + Val(NOMBRE83) + Val(NOMBRE82) + Val(NOMBRE94) + Val(CUAR75) + Val(CUAR74) + Val(CUAR73) + Val(NOMBRE33) + Val(TEXTO0) + Val(NOMBRE13) + Val(NOMBRE87) + Val(NOMBRE8) + Val(NOMBRE41) + Val(NOMBRE34))
		en = Val(NOMBRE97) + dip + Val(XNOMBRE)
		I = 11
		Call NUMEROS(RESPALDA, en, I)
		ZN = RESPALDA
		en = Val(NOMBRE3) + Val(NOMBRE6) + Val(NOMBRE47) + Val(NOMBRE84) + Val(NOMBRE83) + Val(NOMBRE82) + Val(NOMBRE94) + Val(CUAR75) + Val(CUAR74) + Val(CUAR73) + Val(NOMBRE33) + Val(TEXTO0) + Val(NOMBRE13) + Val(NOMBRE87) + Val(NOMBRE8) + Val(NOMBRE41) + Val(NOMBRE34) + Val(XNOMBRE)
		I = 11
		Call NUMEROS(RESPALDA, en, I)
		ZN1 = RESPALDA
		en = SUELDO
		I = 11
		Call NUMEROS(RESPALDA, en, I)
		ZN2 = RESPALDA
		' SUELDO_TXT right-aligns SUELDO in 13 characters and appends any missing decimal zeros.
		SUELDO_TXT = VB.Right(Space(13) & Str(SUELDO), 13)
		If Mid(SUELDO_TXT, 12, 1) = "." Then
			SUELDO_TXT = SUELDO_TXT & "0"
			SUELDO_TXT = VB.Right(SUELDO_TXT, 13)
		End If
		If Mid(SUELDO_TXT, 11, 1) = "." Then
		Else
			SUELDO_TXT = SUELDO_TXT & ".00"
			SUELDO_TXT = VB.Right(SUELDO_TXT, 13)
		End If
776:
		If LISTA2 = 0 Then
			y_large = y_large + y_inc
			e1.Graphics.DrawString(MARGEN & NUM_CTA & " " & NOMBRE_CTA & "    " & ZN2, Font1, Brushes.Black, X_print, y_large)
		End If
		' SECU numbers lines across pages; Str leaves a leading space for the sign, which the next
		' line strips before the value is zero-padded to nine digits, e.g. 7 becomes "000000007".
		SECU = SECU + 1
		SECU1 = Str(SECU)
		SECU1 = VB.Right(SECU1, Len(SECU1) - 1)
		SECU1 = VB.Right("000000000" & SECU1, 9)
		' Net pay in cents is zero-padded to 15 digits: 1234.5 rounds to 123450, which gives
		' "000000000123450".
		LETRA2 = Str(Math.Round(SUELDO * 100))
		LETRA2 = VB.Right(LETRA2, Len(LETRA2) - 1)
		LETRA2 = VB.Right("000000000000000" & LETRA2, 15)
		RES = NOMBRE_CTA
		If LISTA2 = 1 Then
			' Each transfer line holds the sequence number, fixed text, account number, amount in
			' cents, name and a fixed suffix.
			PrintLine(7, SECU1 & "                99" & NUM_CTA & LETRA2 & NOMBRE_CTA & "   001001")
			TIM2 = TIM2 + Val(ZN2)
		Else
			TIM2 = TIM2 + Val(ZN2)
			ALTA = ALTA + 1
			GoTo 1110
		End If
890:
		primero = 1
		IMP = 1
		inicio = 0
		If LISTA2 = 1 Then GoTo 900
895:
		ENTRO = ENTRO + 1
		' ENTRO is local, so it counts the lines on this page only; reaching NUMER3 ends the page.
		If ENTRO >= NUMER3 Then GoTo 55
		If RC > LOF(1) / 600 Then GoTo 55
900:
		' Transfer mode never reaches the page break, so every record goes to the file during a
		' single page call.
		ProgressBar1.Value = CInt(RC)
		RC = RC + 1
		GoTo 480
940:
		' Each movement searches the master from its first record; a key not found gets no line.
		If reco2 > LOF(2) / 600 Then GoTo 900
		FileGet(2, CIA1, CLng(reco2), True)
970:
		' The first four characters are the employee key in both the movement and master records.
		If VB.Left(CIA1, 4) = VB.Left(I1, 4) Then
		Else
			GoTo 1060
		End If
980:
		' The name is joined from two master fields with every "$" turned into a space, and the
		' account number joins two 10-character fields.
		COT1 = Mid(CIA1, 6, 22) & Mid(CIA1, 127, 15)
		For CF1 = 1 To Len(COT1)
			If Mid(COT1, CF1, 1) = "$" Then
				Mid(COT1, CF1, 1) = " "
			End If
		Next CF1
		NOMBRE_CTA = COT1
		NUM_CTA = Mid(CIA1, 302, 10) & Mid(CIA1, 385, 10)
1050:
		M1 = 0
		GoTo 770
1060:
		reco2 = reco2 + 1
		GoTo 940
1100:
		' Transfer mode ends without printing a total.
		If LISTA2 = 1 Then GoTo 6000
		y_large = y_large + y_inc
		e1.Graphics.DrawString(MARGEN & Space(62) & "-----------", Font1, Brushes.Black, X_print, y_large)
		' TIM2 accumulates across pages, so the total covers every employee who was listed.
		en = TIM2
		I = 11
		Call NUMEROS(RESPALDA, en, I)
		ZT = RESPALDA
		y_large = y_large + y_inc
		e1.Graphics.DrawString(MARGEN & Space(62) & ZT, Font1, Brushes.Black, X_print, y_large)
		GoTo 6000
1110:
1111:
		GoTo 890
55:
		' RC still points at the last listed record here, so another page is requested while
		' records or the grand total remain after it.
		If RC <= LOF(1) / 600 Then
			e1.HasMorePages = True
		Else
			e1.HasMorePages = False
		End If
6000:
		' Closes all files, frees the font and removes the marker so that a waiting print run can
		' go ahead.
		FileClose()
		If Font1 IsNot Nothing Then Font1.Dispose()
		ProgressBar1.Visible = False
		If Dir(La400.Text & "duro554" & Dim_access & ".txt") <> "" Then
			Kill(La400.Text & "duro554" & Dim_access & ".txt")
		End If
11112:
	End Sub
End Class
