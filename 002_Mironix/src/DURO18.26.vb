' Validates a company's electronic payroll invoicing setup and resends each matching worker's
' stored XML receipt by email, working on fixed-width records through the VB file channels. Both
' methods take the company code from MCIA.TXT in the current directory and build data file names
' by adding it to the folder in La400.Text. errores checks the 758-byte CFCIA record, then the
' 325-byte CIA record, and reports only the first field that fails; OTRO rescales a day-based
' value. Command23_Click walks the MOVNOM records, filters them by department and type or by one
' worker, finds each worker's address in MSTNOM and hands the first matching receipt file to
' correo.
Option Strict Off
Option Explicit On
Imports System
Imports System.IO
Partial Public Class duro18
	Inherits System.Windows.Forms.Form

#Region "procedimientos anteriores"
	''' <summary>
	''' Returns 1 through ERRORES1 after showing a message for the first failing field, or 0 once
	''' every check passes; channel 1 is reused and closed after each read, so it must be free when
	''' this runs.
	''' </summary>
	Private Sub errores(ByRef ERRORES1 As Double)
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Dim cia As String
		Input(1, cia)
		FileClose(1)
		Dim CFCIAS As String
		Dim CFCIAS1 As String
		Dim CFESTADOS As String
		Dim CFDOMICILIO As String
		Dim CFCP As String
		Dim CFLOCALIDAD As String
		Dim CFMUNICIPIO As String
		Dim CFPAIS As String
		Dim CFRUTAKEY As String
		Dim CFRUTACER As String
		Dim CFPASSWORDKEY As String
		Dim CFUSUARIOPAC As String
		Dim CFPASSPAC As String
		Dim CFULUGARDEEXP As String
		Dim CFRFCCIA As String
		Dim CFNOMCIA As String
		Dim CFREGIMEN As String
		Dim CFUSUARIOWS As String
		Dim CFPASSWORDWS As String
		Dim CFPASSCORREO As String
		Dim CFCORREO As String
		Dim Temp As String
		Temp = New String(Chr(32), 758)
		' Record 1 of the random-access file holds the whole 758-character layout that the 1-based
		' Mid calls below slice.
		FileOpen(1, La400.Text & "CFCIA" & cia & ".TXT", OpenMode.Random, , , 758)
		FileGet(1, Temp, 1, True)
		CFCIAS1 = Microsoft.VisualBasic.Left(Temp, 758)
		FileClose(1)
		CFRFCCIA = Mid(CFCIAS1, 1, 13)
		CFREGIMEN = Mid(CFCIAS1, 14, 55)
		CFNOMCIA = Mid(CFCIAS1, 69, 100)
		CFESTADOS = Mid(CFCIAS1, 169, 55)
		CFDOMICILIO = Mid(CFCIAS1, 224, 10)
		CFCP = Mid(CFCIAS1, 234, 10)
		CFLOCALIDAD = Mid(CFCIAS1, 244, 55)
		CFMUNICIPIO = Mid(CFCIAS1, 299, 35)
		CFPAIS = Mid(CFCIAS1, 334, 55)
		CFRUTAKEY = Mid(CFCIAS1, 389, 35)
		CFRUTACER = Mid(CFCIAS1, 424, 35)
		CFPASSWORDKEY = Mid(CFCIAS1, 459, 35)
		CFULUGARDEEXP = Mid(CFCIAS1, 494, 10)
		' The value at 504 is joined with the 55-character field from 244, and the value at 559
		' with the field from 334, so the .key and .cer checks below test the end of the trimmed
		' combined text.
		CFUSUARIOPAC = Mid(CFCIAS1, 504, 55) & CFLOCALIDAD
		CFPASSPAC = Mid(CFCIAS1, 559, 55) & CFPAIS
		CFCIAS = Mid(CFCIAS1, 614, 35)
		CFUSUARIOWS = Mid(CFCIAS1, 649, 35)
		CFPASSWORDWS = Mid(CFCIAS1, 684, 25)
		CFPASSCORREO = Mid(CFCIAS1, 709, 20)
		CFCORREO = Mid(CFCIAS1, 729, 30)
		' Checks run in this order and stop at the first failure; a regime field of "601" passes
		' because Val gives 601, while a blank one gives 0 and fails.
		If Trim(CFRFCCIA) = "" Then
			MsgBox("ERROR EN RFC DE DATOS PARA CFDI")
		ElseIf Val(CFREGIMEN) <= 0 Then 
			MsgBox("ERROR EN TIPO DE REGIMEN FISCAL DE DATOS PARA CFDI")
		ElseIf Trim(CFNOMCIA) = "" Then 
			MsgBox("ERROR EN NOMBRE DE DATOS PARA CFDI")
		ElseIf Len(Trim(CFRUTACER)) <> 3 Then 
			MsgBox("ERROR EN ENTIDAD FEDERATIVA DE DATOS PARA CFDI")
		ElseIf Val(Trim(CFULUGARDEEXP)) <= 0 Then 
			MsgBox("ERROR EN LUGAR DE EXPEDICION DE DATOS PARA CFDI")
		ElseIf Trim(CFUSUARIOPAC) = "" Then 
			MsgBox("ERROR EN RUTA ARCHIVO KEY DE DATOS PARA CFDI")
		ElseIf Microsoft.VisualBasic.Right(Trim(CFUSUARIOPAC), 4) <> ".key" Then 
			MsgBox("ERROR EN RUTA ARCHIVO KEY DE DATOS PARA CFDI")
		ElseIf Trim(CFPASSPAC) = "" Then 
			MsgBox("ERROR EN RUTA ARCHIVO CER DE DATOS PARA CFDI")
		ElseIf Microsoft.VisualBasic.Right(Trim(CFPASSPAC), 4) <> ".cer" Then 
			MsgBox("ERROR EN RUTA ARCHIVO CER DE DATOS PARA CFDI")
		ElseIf Trim(CFCIAS) = "" Then 
			MsgBox("ERROR EN CONTRASEÑA ARCHIVO KEY DE DATOS PARA CFDI")
		ElseIf Trim(CFUSUARIOWS) = "" Then 
			MsgBox("ERROR EN USUARIO WEB SERVICE DE DATOS PARA CFDI")
		ElseIf Trim(CFPASSWORDWS) = "" Then 
			MsgBox("ERROR EN PASSWORD DE WEB SERVICE DE DATOS PARA CFDI")
		Else 
			Dim TEMP1 As String
			TEMP1 = New String(Chr(32), 325)
			' Only reached once the CFCIA record passes; the second file uses a 325-byte record
			' length, but CFCIAS keeps only its first 255 characters.
			FileOpen(1, La400.Text & "CIA" & cia & ".TXT", OpenMode.Random, , , 325)
			FileGet(1, TEMP1, 1, True)
			CFCIAS = Microsoft.VisualBasic.Left(TEMP1, 255)
			FileClose(1)
			CFCIAS1 = Mid(CFCIAS, 1, 45)
			CFPAIS = Mid(CFCIAS, 58, 13)
			' The 15 characters at 86 must be non-blank and must not start with five dots.
			CFRUTAKEY = Mid(CFCIAS, 86, 15)
			CFRUTACER = Mid(CFCIAS, 114, 15)
			FileClose(1)
			CFRUTACER = Mid(CFCIAS, 86, 14)
			' Read from TEMP1 rather than CFCIAS because position 307 lies beyond the
			' 255-character prefix.
			CFLOCALIDAD = Mid(TEMP1, 307, 18)
			If Trim(CFRUTAKEY) = "" Then 
				MsgBox("ERROR EN REGISTRO PATRONAL DEL IMSS. EN DATOS DE LAS EMPRESAS, CAMBIOS")
			ElseIf Mid(CFRUTAKEY, 1, 5) = "....." Then 
				MsgBox("ERROR EN REGISTRO PATRONAL DEL IMSS. EN DATOS DE LAS EMPRESAS, CAMBIOS")
			ElseIf Trim(CFLOCALIDAD) = "" And Len(Trim(CFRFCCIA)) = 13 Then 
				MsgBox("ERROR EN CURP PATRONAL. EN DATOS DE LAS EMPRESAS, CAMBIOS")
			ElseIf Mid(CFLOCALIDAD, 1, 5) = "....." And Len(Trim(CFRFCCIA)) = 13 Then 
				MsgBox("ERROR EN CURP PATRONAL. EN DATOS DE LAS EMPRESAS, CAMBIOS")
			Else 
				ERRORES1 = 0
				Exit Sub
			End If
		End If
		' Every branch that shows an error message falls through to here.
		ERRORES1 = 1
	End Sub
	''' <summary>
	''' Writes its result into DTA by reference; a DBAA outside 1-7, 10, 13 and 15 leaves DTA
	''' unchanged. For example, DBAA 5 with DT "100" gives 7/5*100 = 140, while DBAA 7 or 10 just
	''' copies Val(DT).
	''' </summary>
	Function OTRO(ByRef DBAA As Double, ByRef DTA As Double, ByRef DT As String)
		If (DBAA >= 1 And DBAA <= 6) Then 'diasrealestrabajados
			DTA = (7 / DBAA) * Val(DT)
		End If
		If DBAA = 10 Then 'DIAS A PAGO
			DTA = (10 / DBAA) * Val(DT)
		End If
		If (DBAA = 13 Or DBAA = 15) Then 'PRIMA DOMINICAL
			' DBAA 13 scales by 15/13, so DT "26" gives 30; DBAA 15 copies the value.
			DTA = (15 / DBAA) * Val(DT)
		End If
		If DBAA = 7 Then 'sueldobruto a neto
			DTA = (7 / DBAA) * Val(DT)
		End If
	End Function
#End Region
'UPGRADE_WARNING: El evento Command23.Click tiene un nuevo comportamiento. Haga clic para obtener más información (FFE3685E-7244-47AA-BB7D-1A627BFE6DAE)
	Private Sub Command23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command23.Click
		' class1 is late-bound through Object; only its Conectado property is read, and any value
		' other than True ends the process at salir.
		Dim OnL As Object
		OnL = New class1()
		If OnL.Conectado = True Then
			lblEstado.Text = "CONECTADO!"
		Else
			lblEstado.Text = "NO CONECTADO!"
		End If
		
		
		
		If lblEstado.Text = "CONECTADO!" Then
		Else
			GoTo salir
		End If
		
		Dim diract As String
		
		diract = CurDir()
		
		Dim XX As String
		' Style 1 shows OK and Cancel; OK returns 1, which matches "1" in the string comparison
		' below, and Cancel jumps out.
		XX = MsgBox("REENVIO DE ARCHIVOS XML Y PDF A LOS TRABAJADORES", 1, "DESEA CONTINUAR.")
		If XX = CStr(1) Then
		Else
			FileClose()
			GoTo salir
		End If
		
		Dim comp As String
		Dim indice As Object
		
		Dim id_departamento As String
		Dim id_tipo As String
		
		Dim xResp() As String
		
		Dim archivo_REGISTRO As String
		
		Dim link, nombre_destino, xUsuario, xDominio As String
		Dim xPos As Object
		
		Dim dateini As String
		Dim xSiglo As String
		Dim datefin As String
		Dim xFechaIni, xFechaFin As String
		
		List2.Items.Clear()
		
		With List1
			' With no selection indice is -1, so comp is blanked and no worker filter applies;
			' otherwise the last four characters of the selected item become the code compared
			' with the first four of each record.
			indice = .SelectedIndex
			If .SelectedIndex > -1 Then
				indice = .SelectedIndex
				comp = Microsoft.VisualBasic.Right(List1.Items(indice), 4)
			End If
		End With
		
		If indice < 0 Then
			comp = ""
		End If
		
		Dim LAsii76 As String
		LAsii76 = comp
		
		Dim REGISTRO11 As New String(Chr(32), 600)
		Dim REGISTRO1 As New String(Chr(32), 600)
		
		
		
		FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
		Input(1, id_departamento)
		FileClose(1)
		
		FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
		Input(1, id_tipo)
		FileClose(1)
		' Pads or cuts the type to exactly two characters so it can match the two-character slice
		' at 489.
		id_tipo = Microsoft.VisualBasic.Left(id_tipo & "  ", 2)
		
		Dim cia As String
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, cia)
		FileClose(1)
		
		
		Dim CFCIAS As String
		Dim CFCIAS1 As String
		Dim CFESTADOS As String
		Dim CFDOMICILIO As String
		Dim CFCP As String
		Dim CFLOCALIDAD As String
		Dim CFMUNICIPIO As String
		Dim CFPAIS As String
		Dim CFRUTAKEY As String
		Dim CFRUTACER As String
		Dim CFPASSWORDKEY As String
		Dim CFUSUARIOPAC As String
		Dim CFPASSPAC As String
		Dim CFULUGARDEEXP As String
		Dim CFRFCCIA As String
		Dim CFNOMCIA As String
		Dim CFREGIMEN As String
		Dim CFUSUARIOWS As String
		Dim CFPASSWORDWS As String
		Dim CFPASSCORREO As String
		Dim xPASSCORREO As String
		Dim CFCORREO As String
		Dim xCORREO As String
		Dim Temp As String
		Temp = New String(Chr(32), 758)
		FileOpen(1, La400.Text & "CFCIA" & cia & ".TXT", OpenMode.Random, , , 758)
		FileGet(1, Temp, 1, True)
		CFCIAS1 = Microsoft.VisualBasic.Left(Temp, 758)
		FileClose(1)
		CFRFCCIA = Mid(CFCIAS1, 1, 13)
		CFREGIMEN = Mid(CFCIAS1, 14, 55)
		CFNOMCIA = Mid(CFCIAS1, 69, 100)
		CFESTADOS = Mid(CFCIAS1, 169, 55)
		CFDOMICILIO = Mid(CFCIAS1, 224, 10)
		CFCP = Mid(CFCIAS1, 234, 10)
		CFLOCALIDAD = Mid(CFCIAS1, 244, 55)
		CFMUNICIPIO = Mid(CFCIAS1, 299, 35)
		CFPAIS = Mid(CFCIAS1, 334, 55)
		CFRUTAKEY = Mid(CFCIAS1, 389, 35)
		CFRUTACER = Mid(CFCIAS1, 424, 35)
		CFPASSWORDKEY = Mid(CFCIAS1, 459, 35)
		CFULUGARDEEXP = Mid(CFCIAS1, 494, 10)
		CFUSUARIOPAC = Mid(CFCIAS1, 504, 55) & CFLOCALIDAD
		CFPASSPAC = Mid(CFCIAS1, 559, 55) & CFPAIS
		CFCIAS = Mid(CFCIAS1, 614, 35)
		CFUSUARIOWS = Mid(CFCIAS1, 649, 35)
		CFPASSWORDWS = Mid(CFCIAS1, 684, 25)
		CFPASSCORREO = Mid(CFCIAS1, 709, 20)
		' Sender credentials come from the CFCIA record; if either one is blank, both are replaced
		' by the built-in pair, so a half-filled setup never mixes values.
		xPASSCORREO = Trim(CFPASSCORREO)
		CFCORREO = Mid(CFCIAS1, 729, 30)
		xCORREO = Trim(CFCORREO)
		
		If Trim(CFPASSCORREO) = "" Or Trim(CFCORREO) = "" Then
			xCORREO = "soporte@nominas.example"
			xPASSCORREO = "<CONTRASEÑA_CORREO>"
		End If
		
		If LAsii76 = "" Then
			' With no worker chosen the department is forced to two digits, so "5" becomes "05"
			' and "123" becomes "23"; choosing a worker clears it so the department filter is
			' skipped.
			id_departamento = Microsoft.VisualBasic.Right("00" & id_departamento, 2)
		Else
			id_departamento = ""
		End If
		
		
		Dim xCats(50) As String
		Dim xCiaPrograma(100) As String
		archivo_REGISTRO = "MSTNOM" & cia & ".TXT"
		' MSTNOM on channel 2 and MOVNOM on channel 1 both use 600-byte records, and LOF/600 gives
		' the record count that bounds the loop and the progress bar.
		FileOpen(2, La400.Text & archivo_REGISTRO, OpenMode.Random, , , 600)
		Dim X1 As Object
		X1 = 1
		Dim X2 As Object
		X2 = 1
		Dim XMSTNOMCIA As Object
		XMSTNOMCIA = 1
		Dim xLinea As String
		xLinea = Space(3)
		
		
		FileOpen(1, La400.Text & "MOVNOM" & cia & ".TXT", OpenMode.Random, , , 600)
		
		Dim I As Object
		I = 1
		Dim J2 As Object
		J2 = 0
		Dim L As Object
		L = 1
		Dim z As Object
		z = 1
		
		ProgressBar1.Minimum = 0
		'UPGRADE_WARNING: ProgressBar.Maximum exige objetivo y no toma posiblemente un valor establecido al instante. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="38EF4C8B-6592-47AC-A432-D5704E39BB23"'
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
		
		Dim ENVIAR1 As String
		
		Dim FORMATOE As Object
		FORMATOE = "####,###.##"
		
		Dim Y As Object
		Dim xBuscar As Object
		Dim SB As Object
		Dim xImporte As Double
		
		Do Until I > LOF(1) / 600
			
			
			FileGet(1, REGISTRO1, I, True)
			
			Dim CON1 As Object
			CON1 = 1
			
			' A blank or "00" department lets every record through; otherwise both the department
			' at 191 and the type at 489 must match.
			If id_departamento = "" Or id_departamento = "00" Then
			Else
				If Mid(REGISTRO1, 191, 2) = id_departamento And Mid(REGISTRO1, 489, 2) = id_tipo Then
				Else
					GoTo salir1
				End If
			End If
			
			If LAsii76 = "" Then
			Else
				If Microsoft.VisualBasic.Left(REGISTRO1, 4) = LAsii76 Then
				Else
					GoTo salir1
				End If
			End If
			
			' Y starts as Nothing, which compares equal to 0, and once Y is 1 xBuscar is set to 1,
			' so every record that passes the filters goes to the MSTNOM lookup.
			If Y = 0 Then
			Else
				xBuscar = 1
			End If
			
			' Marks that at least one record passed the filters; the check after the loop relies
			' on it.
			SB = 1
			If Y = 0 Or xBuscar = 1 Then
				GoTo salir3
			Else
				GoTo salir2
			End If
' X1 is reset before each lookup, so MSTNOM may list workers in any order.
salir3: 

			'ciclo para ENCONTRAR TRABAJADOR EN MSTNOM
			X1 = 1
			' Cleared first so that a worker missing from MSTNOM ends with an empty address and
			' gets no mail.
			nombre_destino = ""
			Do Until X1 > LOF(2) / 600
				FileGet(2, REGISTRO11, X1, True)
				If Microsoft.VisualBasic.Left(REGISTRO11, 4) = Microsoft.VisualBasic.Left(REGISTRO1, 4) Then
				Else
					GoTo salir6
				End If
				nombre_destino = Trim(Mid(REGISTRO11, 437, 35))
				xDominio = ""
				xUsuario = ""
				' Splits at the first "@", so "ana@gm" gives user "ana" and domain "gm"; with no
				' "@" both stay empty.
				For xPos = 1 To Len(nombre_destino)
					If Mid(nombre_destino, xPos, 1) = "@" Then
						xDominio = Microsoft.VisualBasic.Right(nombre_destino, Len(nombre_destino) - xPos)
						xUsuario = Mid(nombre_destino, 1, xPos - 1)
						Exit For
					End If
				Next
				' Short or partial domains are expanded by prefix to full provider domains; the
				' checks run in order, so a later matching prefix overrides an earlier one.
				If Microsoft.VisualBasic.Left(xDominio, 8) = "ventanas" Then nombre_destino = xUsuario & "@empresa1.example"
				If Microsoft.VisualBasic.Left(xDominio, 8) = "vidriera" Then nombre_destino = xUsuario & "@empresa2.example"
				If Microsoft.VisualBasic.Left(xDominio, 2) = "ho" Then nombre_destino = xUsuario & "@hotmail.com"
				If Microsoft.VisualBasic.Left(xDominio, 2) = "gm" Then nombre_destino = xUsuario & "@gmail.com"
				If Microsoft.VisualBasic.Left(xDominio, 3) = "tel" Then nombre_destino = xUsuario & "@telnormail.com"
				If Microsoft.VisualBasic.Left(xDominio, 3) = "pro" Then nombre_destino = xUsuario & "@prodigy.net.mx"
				If Microsoft.VisualBasic.Left(xDominio, 5) = "eninf" Then nombre_destino = xUsuario & "@eninfinitummail.com"
				Exit Do
salir6: 
				X1 = X1 + 1
			Loop
			xBuscar = 0
salir2: 

			
			CON1 = 0
			
			xFechaIni = Mid(REGISTRO1, 6, 6)
			xFechaFin = Mid(REGISTRO1, 12, 6)
			' Dates are stored as DDMMYY at positions 6 and 12; a two-digit year up to "25" maps
			' to the 2000s by string comparison, and the century picked for the end date is used
			' for both dates.
			If Microsoft.VisualBasic.Right(xFechaIni, 2) <= "25" Then
				xSiglo = "20"
			Else
				xSiglo = "19"
			End If
			If Microsoft.VisualBasic.Right(xFechaFin, 2) <= "25" Then
				xSiglo = "20"
			Else
				xSiglo = "19"
			End If
			' For example, "150324" becomes "2024-03-15".
			dateini = xSiglo & Microsoft.VisualBasic.Right(xFechaIni, 2) & "-" & Mid(xFechaIni, 3, 2) & "-" & Microsoft.VisualBasic.Left(xFechaIni, 2)
			datefin = xSiglo & Microsoft.VisualBasic.Right(xFechaFin, 2) & "-" & Mid(xFechaFin, 3, 2) & "-" & Microsoft.VisualBasic.Left(xFechaFin, 2)
			
			ListBox2.Items.Clear()
			' Searches only the top level of the company's receipt folder for files named by
			' worker code, the two text boxes and any suffix, and stores each name relative to
			' that folder by removing its path and the separating backslash.
			xResp = Directory.GetFiles(La400.Text & "RECCFD" & cia, RTrim(Microsoft.VisualBasic.Left(REGISTRO1, 4)) & "_" & Text3.Text & Text4.Text & "_*.xml", SearchOption.TopDirectoryOnly)
			For Each archivo As String In xResp
				ListBox2.Items.Add(Microsoft.VisualBasic.Right(archivo, Len(archivo) - Len(La400.Text & "RECCFD" & cia) - 1))
			Next
			
			If ListBox2.Items.Count > 0 Then
				' Only the first file listed is sent.
				link = La400.Text & "RECCFD" & cia & "\" & ListBox2.Items(0)
				' A sender starting with "no enviar" skips both the mail and the List2 entry;
				' otherwise the worker code is added to List2 even when no address was found.
				If Microsoft.VisualBasic.Left(xCORREO, 9) = "no enviar" Then GoTo salir7
				If nombre_destino <> "" Then correo(link, nombre_destino, xCORREO, xPASSCORREO)
				List2.Items.Add(Microsoft.VisualBasic.Left(REGISTRO1, 4))
			End If
salir7: 
			FileClose(7)
			FileClose(9)
			
			ENVIAR1 = Mid(REGISTRO1, 1, 4)
			
			Y = 1
			J2 = 1
			xImporte = 0
			
salir1: 

			ProgressBar1.Value = I
			I = I + 1
		Loop 
		
		' If SB is still unset, no record passed the filters, so the department message is shown
		' and the form reload runs before falling through to the final message.
		If SB = 0 Then
		Else
			GoTo salir4
		End If
		'LINEA GRAFICA
		MsgBox("El Departamento " & id_departamento & " no se ha capturado")
		FileClose()
		duro18_LOAD1(Me, New System.EventArgs())
salir4: 
		FileClose()
		FileClose()
		
		MsgBox("!! PROCESO DE ENVIO DE XML y PDF FINALIZADO !!")
salir: 
		' Every exit path closes all open channels and hides the progress bar.
		FileClose()
		ProgressBar1.Visible = False
	End Sub
	
End Class
