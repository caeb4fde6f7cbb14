' Runs a small data-entry form and sorts the movement file for the current day. Enter moves focus
' Text1 → Text2 → Text3 → Combo1 → Command1, and FECHAS checks Text1 first. The Up and Down arrows
' step between the same fields and select their text. CLASIFICAR sorts the 600-byte records of
' MOVTOS<current>.TXT by their first four characters: batches of 200 index entries are sorted in
' memory, merged into a buffer of up to 1000, and each full buffer is merged with the sorted run
' kept on disk. The sorted records then replace MOVTOS, are carried into GRABA<current>.TXT and
' end up renamed to MOVNOM<current>.TXT, with MOVTOS deleted.
Option Strict Off
Option Explicit On
Partial Friend Class duro72
	Inherits System.Windows.Forms.Form

	Public WithEvents Command1 As System.Windows.Forms.Button

	Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
		Me.Close()
	End Sub

	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim kk As Double
		' Enter (13) checks the start date through FECHAS. The code treats kk left at 0 as valid
		' and moves on to Text2; any other value shows the message and keeps focus on Text1.
		If KeyAscii = 13 Then
			FECHAS((Text1.Text), kk)
			If kk = 0 Then
				Text2.Focus()
			Else
				MsgBox("La fecha Inicial esta incorrecta")
				Text1.Focus()
			End If
		End If
		' The key is written back unchanged, so normal typing still reaches the box; a KeyAscii of
		' 0 would be swallowed by setting Handled.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter advances to Text3 without checking this field.
		If KeyAscii = 13 Then
			Text3.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter advances to Combo1 without checking this field.
		If KeyAscii = 13 Then
			Combo1.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' Index entries are 12 characters: the record's 4-character key followed by its record number,
	''' right-aligned in 8 characters. Only keys and positions are sorted in memory; whole records
	''' are fetched from file 1 when written. Control moves by GoTo between the labels below and all
	''' counters are shared, so every reset block must restore each value the next pass relies on.
	''' </summary>
	Private Sub CLASIFICAR()
		Dim DATOSX, DATOSG, TEMPORALX As String
		Dim CURRENT, GRABA, MOVIM, DATOS, DATOS1 As String
		Dim NOMA, NOMA2, REGISTRO, CAMPOI, PS As String
		Dim LEYENDO, LEYENDOMIN, PTR, FORMATO, FORMATO1 As String
		Dim CUCHI, CUMIN, SALE, DIFE, TOT_DEL_DIA, POWER, CIERRE As Double
		Dim CAMPO, BASE, SW, ENTRADA, ACTUALP, W, TEM As Double
		Dim CONTADOR, CONTA_LEE, A_G, ARCHI_PASO, CONTA_DATO As Double
		Dim DIFE_DO, CUESTION, CUENTA, A_xg, CONTA_GRA, V As Double
		Dim CUENTA40, CUENTA40G, FINAL, INICIAL As Double
		Dim Progreso, CONTADOR1, CONTADOR3, CONTADOR4 As Double

		' Each buffer is 600 characters to match the record length of every random-mode FileOpen,
		' so one fixed-length FileGet or FilePut moves exactly one record.
		DATOSX = New String(" "c, 600)
		DATOSG = New String(" "c, 600)
		TEMPORALX = New String(" "c, 600)
		'****LECTURA DE FECHA******************************************************************************

		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		' The first value in MCIA.TXT is the suffix that names every work file; for example, A1
		' gives MOVTOSA1.TXT and TEMPOA1.TXT.
		Input(1, CURRENT)
		FileClose(1)

		GRABA = "TEMPO" & CURRENT & ".TXT"

		'*****************************************************************************

		Progreso = 1
		CONTADOR1 = 1
		CONTADOR3 = 1
		CONTADOR4 = 1
		INICIAL = 1
		FINAL = 2
		CUENTA40 = 3
		CUENTA40G = 3
		V = 1
		CONTA_GRA = 1
		A_xg = 1
		CUENTA = 1
		CUESTION = 1
		FORMATO = "###,###,###"
		FORMATO1 = "######"
		DIFE_DO = 6
		FINAL = FINAL - INICIAL + 1

		'*******LECTURA SOBRE EL ARCHIVO DE OPERACIONES DEL *******
		'*******DIA Y GRABACION EN UN ARCHIVO TEMPORAL             *******

		FileOpen(1, La400.Text & "MOVTOS" & CURRENT & ".TXT", OpenMode.Random, , , 600)
		CONTA_DATO = 1
		ARCHI_PASO = 1
		CONTA_LEE = 1
		A_G = 1
		CONTADOR = 1
		TOT_DEL_DIA = TOT_DEL_DIA + 1

		' Sentinels for the min/max scan: real keys compare below eight z's and above eight
		' spaces.
		LEYENDOMIN = "zzzzzzzz"
		PTR = "        "
		TEM = 1
		W = 1
		ACTUALP = 1

		' File 1 is the unsorted input. File 2 (TEMPO) holds the sorted run built from earlier
		' 1000-record chunks. File 3 (GRABA2) receives each new merge and is then renamed over
		' file 2.
		FileOpen(2, La400.Text & GRABA, OpenMode.Random, , , 600)
		FileOpen(3, La400.Text & "GRABA2" & CURRENT & ".TXT", OpenMode.Random, , , 600)

		' An empty input closes all files and skips the whole sort.
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else

			ProgressBar1.Minimum = 0
			ProgressBar1.Maximum = LOF(1) / 600
			ProgressBar1.Visible = True

			' TOT_DEL_DIA becomes the batch size 200; after the +1 below, a batch is full when
			' CONTA_GRA reaches 201. ENTRADA likewise becomes 1001, so 1000 stored records fill
			' the merge buffer before it goes to disk.
			TOT_DEL_DIA = LOF(1) / 600
			TOT_DEL_DIA = 200
			ENTRADA = 1000

			' A1 holds one batch at indexes 1–200. B1 and B2 take turns as merge source and
			' target, holding up to 1000 entries plus the '*' end marker.
			Dim TEMPORAL_A1(200) As String
			Dim TEMPORAL_B1(1001) As String
			Dim TEMPORAL_B2(1001) As String

			TOT_DEL_DIA = TOT_DEL_DIA + 1
			ENTRADA = ENTRADA + 1
			' A '*' as the last character marks the end of a B array, so both start out empty.
			TEMPORAL_B1(1) = "*"
			TEMPORAL_B2(1) = "*"

			' SW = 1 means the next batch merge reads B1 and writes B2; SW = 2 means the reverse.
			SW = 1

Espera:     '**** CICLO PARA LECTURAS DE BLOQUES **** ARMA TEMPORAL 1 Y 2

			' Input exhausted: SALE is set. ENTRADA and TOT_DEL_DIA are pulled down to one past
			' the last buffer entry and the last batch entry, so both merges stop there.
			If CONTA_DATO > (LOF(1) / 600) Then
				ENTRADA = ACTUALP
				TOT_DEL_DIA = CONTA_GRA
				DIFE = 1
				SALE = 1
				GoTo Lectura
			End If

			FileGet(1, DATOSX, CONTA_DATO, True)

			' Buffer full after 1000 records. The record just read stays unstored in DATOSX while
			' the last batch is sorted and the buffer is flushed.
			If ACTUALP = ENTRADA Then  '*** SI EL NUMERO DE ARCHIVOS DE TEMPORAL 1 YA ES IGUAL AL NUMERO DE ARCHIVOS DE ACTUALP, ENTONCES YA NO ARMA
				'    Y ES TIEMPO DE HACER LA COMPARACION                         *****
				TOT_DEL_DIA = CONTA_GRA
				DIFE = 1
				GoTo Lectura
			End If

			' A full batch of 200 is sorted and merged before this already-read record is stored.
			If CONTA_GRA = TOT_DEL_DIA Then GoTo Lectura
Asigna:     '*******************************************************************************
			'SI EL NUMERO DE ARCHIVO DEL TEMPORAL_A1 NO HA LLEGADO A SU LIMITE SEGUIR CON EL ALMACENAMIENTO EN
			'EL TEMPORAL_A1
			'***************************************************************************************************************************************

			PS = Str(CONTA_DATO)
			' For example, record 37 with key ABCD: Str(37) gives " 37", which is padded to eight
			' characters, so the entry is "ABCD      37".
			PS = Strings.Right(Space(8) + PS, 8)
			TEMPORAL_A1(CONTA_GRA) = Mid(DATOSX, 1, 4) & PS
			CONTA_GRA = CONTA_GRA + 1
			ACTUALP = ACTUALP + 1        'LUEGO, CONTAR EN 1 EL NUMERO DE ARCHIVOS EN EL TEMPORAL 1
			ProgressBar1.Value = CONTA_DATO
			CONTA_DATO = CONTA_DATO + 1
			GoTo Espera

Lectura:    '********** EMPIEZAN A COMPARAR LOS VALORES DEL TEMPORAL_A1, PARA SACAR CUAL ES EL MENOR Y CUAL EL MAYOR

			' Double-ended selection sort over A1(V..BASE). Each pass moves the largest key to
			' BASE and, unless the largest was sitting at V, the smallest to V. For example,
			' 0300,0100,0200 becomes 0200,0100,0300, then 0100,0200,0300, and the loop ends once V
			' passes BASE.
			BASE = CONTA_GRA - 1
			Do
				For CAMPO = V To BASE
					LEYENDO = Strings.Left(TEMPORAL_A1(CAMPO), 4)
					If LEYENDO < LEYENDOMIN Then
						LEYENDOMIN = LEYENDO
						CUMIN = CAMPO
						NOMA = TEMPORAL_A1(CAMPO)
					End If
					If LEYENDO > PTR Then
						PTR = LEYENDO
						CUCHI = CAMPO
						NOMA2 = TEMPORAL_A1(CAMPO)
					End If
				Next CAMPO

				If V > BASE Then Exit Do

				' When the largest key is at V, only it moves this pass, because swapping the
				' smallest into V first would displace it before the BASE swap.
				If CUCHI = V Then

				Else
					CAMPOI = TEMPORAL_A1(V)
					TEMPORAL_A1(V) = NOMA              ' GRABA EL MENOR EN EL TEMPORAL_A1
					TEMPORAL_A1(CUMIN) = CAMPOI         'GRABA EL MAYOR DONDE ESTABA EL MENOR
					CONTADOR = CONTADOR + 1
					V = V + 1
				End If

				REGISTRO = TEMPORAL_A1(BASE)
				TEMPORAL_A1(BASE) = NOMA2
				TEMPORAL_A1(CUCHI) = REGISTRO
				CONTADOR = CONTADOR + 1
				BASE = BASE - 1
				' Without this reset, the next scan would keep the previous pass's extremes.
				LEYENDOMIN = "zzzzzzzz"
				PTR = "        "
			Loop

			'AQUI COMPARA EL TEMPORAL_A1 CON EL TEMPORAL_B1 O EL TEMPORAL_B2
			If SW = 1 Then
			Else
				GoTo Vacio
			End If

			' Merges sorted A1 with B1 into B2. A smaller or equal B key takes the B entry first,
			' so earlier records keep precedence; otherwise the A entry is taken. A B entry ending
			' in '*' or keyed 9999 counts as B exhausted and A is drained. Once A_xg reaches
			' TOT_DEL_DIA, the remaining B entries are copied.
			Do
				If Strings.Right(TEMPORAL_B1(TEM), 1) = "*" And A_xg = TOT_DEL_DIA Then Exit Do

				If Strings.Right(TEMPORAL_B1(TEM), 1) = "*" Then
					DATOS1 = "        "
					GoTo Actual1
				End If
Compara1:
				If Strings.Right(TEMPORAL_B1(TEM), 1) = "*" And A_xg = TOT_DEL_DIA Then Exit Do
				If Strings.Right(TEMPORAL_B1(TEM), 1) = "*" Then
					DATOS1 = "        "
				Else
					DATOS1 = Mid(TEMPORAL_B1(TEM), 1, 4)

					If DATOS1 = "9999" And A_xg = TOT_DEL_DIA Then Exit Do
					If DATOS1 = "9999" Then
						DATOS1 = "        "
					Else
						If A_xg = TOT_DEL_DIA Then
							LEYENDO = "zzzzzzzz"
						Else
							DATOS1 = Strings.Left(TEMPORAL_B1(TEM), 4)

							If A_xg = TOT_DEL_DIA Then
								LEYENDO = "zzzzzzzz"
							Else
								LEYENDO = Strings.Left(TEMPORAL_A1(A_xg), 4)
								If DATOS1 < LEYENDO Then GoTo Actual
								If DATOS1 > LEYENDO Then GoTo Actual1
								GoTo Igual
							End If
						End If
Actual:
						TEMPORAL_B2(W) = TEMPORAL_B1(TEM)
						TEMPORAL_B1(TEM) = ""
						W = W + 1
						GoTo Siguiente
					End If
				End If
Actual1:
				TEMPORAL_B2(W) = TEMPORAL_A1(A_xg)
				TEMPORAL_A1(A_xg) = ""
				A_xg = A_xg + 1             '******* ESTE ES EL CONTADOR DEL ARCHIVO TEMPORAL_A1
				W = W + 1
				GoTo Compara1

Igual:
				TEMPORAL_B2(W) = TEMPORAL_B1(TEM)
				TEMPORAL_B1(TEM) = ""
				W = W + 1
Siguiente:
				TEM = TEM + 1
			Loop

' After either batch merge, SW flips, the source array is cleared and '*' is written after the
' last entry of the target.
Vacio1:
			GoTo Enarchivact
VuelveBus:
			' If the buffer is not full and input remains, the batch state is reset and Asigna
			' stores the record already waiting in DATOSX.
			If SALE = 1 Or DIFE = 1 Then
			Else
				CIERRE = 0
				V = 1
				TEM = 1
				W = 1
				CONTA_GRA = 1
				A_xg = 1
				LEYENDOMIN = "zzzzzzzz"
				PTR = "        "
				GoTo Asigna
			End If
			GoTo Buscarenarchivoact
Enarchivact:
			If SW = 1 Then
				SW = 2
			Else
				SW = 1
				GoTo LimpiaB2
			End If
			Array.Clear(TEMPORAL_B1, 0, TEMPORAL_B1.Length)
			TEMPORAL_B2(W) = "*"
			GoTo VuelveBus
LimpiaB2:
			Array.Clear(TEMPORAL_B2, 0, TEMPORAL_B2.Length)
			TEMPORAL_B1(W) = "*"
			GoTo VuelveBus

' Enarchivact has already flipped SW, so SW = 2 means the latest merge ended in B2 and ESCRIBE
' handles it; otherwise the loop below merges B1.
Buscarenarchivoact: 'SI LLEGA AQUI ES PORQUE UNO DE LOS DOS ARREGLOS HA LLEGADO A SU TERMINO
			' SI SW = 2 ENTONCES SE MEZCLA EL ARREGLO B2 CON EL ARCHIVO GRABA(2), DE LO CONTRARIO EL ARREGLO B1

			If SW = 2 Then
				SW = 1
				GoTo ESCRIBE
			End If

			' Merges the disk run (file 2) with the buffer into file 3 as whole records. A file-2
			' record goes first when its key is smaller or equal. A buffer entry is written by
			' reading record POWER, its saved number, from file 1. When file 2 runs out, the
			' buffer is drained; when CUENTA reaches ENTRADA, the remaining file-2 records are
			' copied.
			Do
				If A_G > LOF(2) / 600 And CUENTA = ENTRADA Then Exit Do
				If A_G > LOF(2) / 600 Then
					DATOS1 = "        "
					GoTo Crea1
				End If
				FileGet(2, DATOSG, A_G, True)
Listo:
				If A_G > LOF(2) / 600 And CUENTA = ENTRADA Then Exit Do
				If A_G > LOF(2) / 600 Then
					DATOS1 = "        "
				Else
					DATOS1 = Mid(DATOSG, 1, 4)

					If CUENTA = ENTRADA Then
						LEYENDO = "zzzzzzzz"
					Else
						DATOS1 = Mid(DATOSG, 1, 4)

						If CUENTA = ENTRADA Then
							LEYENDO = "zzzzzzzz"
						Else
							LEYENDO = Strings.Left(TEMPORAL_B1(CUENTA), 4)
							If DATOS1 < LEYENDO Then GoTo Crea
							If DATOS1 > LEYENDO Then GoTo Crea1
							GoTo Crea2
						End If
					End If
Crea:
					' LSet pads or cuts the record to exactly 600 characters.
					TEMPORALX = LSet(DATOSG, Len(TEMPORALX))
					FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
					CONTA_LEE = CONTA_LEE + 1
					GoTo Sigue
				End If
Crea1:
				POWER = Val(Strings.Right(TEMPORAL_B1(CUENTA), 8))
				FileGet(1, DATOSX, POWER, True)
				TEMPORALX = DATOSX
				CUENTA = CUENTA + 1
				FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
				CONTA_LEE = CONTA_LEE + 1
				GoTo Listo
Crea2:
				TEMPORALX = DATOSG
				FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
				CONTA_LEE = CONTA_LEE + 1
Sigue:
				A_G = A_G + 1
			Loop

			' More input remains: file 3 becomes the new TEMPO run and GRABA2 is reopened.
			' Counters and arrays return to their start values, and record CONTA_DATO is read
			' again because Crea1 reused DATOSX.
			If SALE = 1 Then
			Else
				FileClose(3)
				FileClose(2)
				Kill(La400.Text & GRABA)
				Rename(La400.Text & "GRABA2" & CURRENT & ".TXT", La400.Text & GRABA)
				FileOpen(2, La400.Text & GRABA, OpenMode.Random, , , 600)
				FileOpen(3, La400.Text & "GRABA2" & CURRENT & ".TXT", OpenMode.Random, , , 600)
				CIERRE = 0
				V = 1
				A_G = 1
				TEM = 1
				CONTA_LEE = 1
				W = 1
				CONTA_GRA = 1
				ACTUALP = 1
				A_xg = 1
				CUENTA = 1
				DIFE = 0
				TOT_DEL_DIA = 201
				LEYENDOMIN = "zzzzzzzz"
				Array.Clear(TEMPORAL_A1, 0, TEMPORAL_A1.Length)
				Array.Clear(TEMPORAL_B1, 0, TEMPORAL_B1.Length)
				Array.Clear(TEMPORAL_B2, 0, TEMPORAL_B2.Length)
				TEMPORAL_B1(1) = "*"
				TEMPORAL_B2(1) = "*"
				PTR = "        "
				FileGet(1, DATOSX, CONTA_DATO, True)
				GoTo Asigna
			End If

			' Input finished: the last merged run replaces TEMPO, which then replaces MOVTOS, now
			' sorted by key.
			FileClose()
			Kill(La400.Text & GRABA)
			Rename(La400.Text & "GRABA2" & CURRENT & ".TXT", La400.Text & GRABA)
			Kill(La400.Text & "MOVTOS" & CURRENT & ".TXT")
			Rename(La400.Text & GRABA, La400.Text & "MOVTOS" & CURRENT & ".TXT")
			FileClose()

			GoTo PRESORTEO

' Same batch merge as above with the roles swapped: A1 and B2 merge into B1 under the same rules.
Vacio:
			Do
				If Strings.Right(TEMPORAL_B2(TEM), 1) = "*" And A_xg = TOT_DEL_DIA Then GoTo Vacio1
				If Strings.Right(TEMPORAL_B2(TEM), 1) = "*" Then
					DATOS1 = "        "
					GoTo Actual3
				End If
Compara3:
				If Strings.Right(TEMPORAL_B2(TEM), 1) = "*" And A_xg = TOT_DEL_DIA Then GoTo Vacio1
				If Strings.Right(TEMPORAL_B2(TEM), 1) = "*" Then
					DATOS1 = "        "
				Else
					DATOS1 = Mid(TEMPORAL_B2(TEM), 1, 4)
					If DATOS1 = "9999" And A_xg = TOT_DEL_DIA Then GoTo Vacio1
					If DATOS1 = "9999" Then
						DATOS1 = "        "
					Else
						If A_xg = TOT_DEL_DIA Then
							LEYENDO = "zzzzzzzz"
						Else
							DATOS1 = Strings.Left(TEMPORAL_B2(TEM), 4)

							If A_xg = TOT_DEL_DIA Then
								LEYENDO = "zzzzzzzz"
							Else
								LEYENDO = Strings.Left(TEMPORAL_A1(A_xg), 4)
								If DATOS1 < LEYENDO Then GoTo Actual2
								If DATOS1 > LEYENDO Then GoTo Actual3
								GoTo Igual2
							End If
						End If
Actual2:
						TEMPORAL_B1(W) = TEMPORAL_B2(TEM)
						TEMPORAL_B2(TEM) = ""
						W = W + 1
						GoTo Siguiente2
					End If
				End If
Actual3:
				TEMPORAL_B1(W) = TEMPORAL_A1(A_xg)
				TEMPORAL_A1(A_xg) = ""
				A_xg = A_xg + 1
				W = W + 1
				GoTo Compara3

Igual2:
				TEMPORAL_B1(W) = TEMPORAL_B2(TEM)
				TEMPORAL_B2(TEM) = ""
				W = W + 1
Siguiente2:
				TEM = TEM + 1
			Loop

' Same disk merge as the B1 loop, but taking buffer entries from B2.
ESCRIBE:
			Do
				If A_G > LOF(2) / 600 And CUENTA = ENTRADA Then Exit Do
				If A_G > LOF(2) / 600 Then
					DATOS1 = "        "
					GoTo Creah1
				End If
				FileGet(2, DATOSG, A_G, True)
DENUEVO:
				If A_G > LOF(2) / 600 And CUENTA = ENTRADA Then Exit Do
				If A_G > LOF(2) / 600 Then
					DATOS1 = "        "
				Else
					DATOS1 = Mid(DATOSG, 1, 4)

					If CUENTA = ENTRADA Then
						LEYENDO = "zzzzzzzz"
					Else
						DATOS1 = Mid(DATOSG, 1, 4)

						If CUENTA = ENTRADA Then
							LEYENDO = "zzzzzzzz"
						Else
							LEYENDO = Strings.Left(TEMPORAL_B2(CUENTA), 4)
							If DATOS1 < LEYENDO Then GoTo Creah
							If DATOS1 > LEYENDO Then GoTo Creah1
							GoTo Reescribe
						End If
					End If
Creah:
					TEMPORALX = DATOSG
					FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
					CONTA_LEE = CONTA_LEE + 1
					GoTo Sigue2
				End If
Creah1:
				POWER = Val(Strings.Right(TEMPORAL_B2(CUENTA), 8))
				FileGet(1, DATOSX, POWER, True)
				TEMPORALX = DATOSX
				CUENTA = CUENTA + 1
				FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
				CONTA_LEE = CONTA_LEE + 1
				GoTo DENUEVO
Reescribe:
				TEMPORALX = DATOSG
				FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
				CONTA_LEE = CONTA_LEE + 1
Sigue2:
				A_G = A_G + 1
			Loop

			' Same reset-or-finish step as after the B1 disk merge.
			If SALE = 1 Then
			Else
				FileClose(3)
				FileClose(2)
				Kill(La400.Text & GRABA)
				Rename(La400.Text & "GRABA2" & CURRENT & ".TXT", La400.Text & GRABA)
				FileOpen(2, La400.Text & GRABA, OpenMode.Random, , , 600)
				FileOpen(3, La400.Text & "GRABA2" & CURRENT & ".TXT", OpenMode.Random, , , 600)
				CIERRE = 0
				V = 1
				A_G = 1
				TEM = 1
				CONTA_LEE = 1
				W = 1
				CONTA_GRA = 1
				ACTUALP = 1
				A_xg = 1
				CUENTA = 1
				DIFE = 0
				TOT_DEL_DIA = 201
				LEYENDOMIN = "zzzzzzzz"
				Array.Clear(TEMPORAL_A1, 0, TEMPORAL_A1.Length)
				Array.Clear(TEMPORAL_B1, 0, TEMPORAL_B1.Length)
				Array.Clear(TEMPORAL_B2, 0, TEMPORAL_B2.Length)
				TEMPORAL_B1(1) = "*"
				TEMPORAL_B2(1) = "*"
				PTR = "        "
				FileGet(1, DATOSX, CONTA_DATO, True)
				GoTo Asigna
			End If

			FileClose()
			Kill(La400.Text & GRABA)
			Rename(La400.Text & "GRABA2" & CURRENT & ".TXT", La400.Text & GRABA)
			Kill(La400.Text & "MOVTOS" & CURRENT & ".TXT")
			Rename(La400.Text & GRABA, La400.Text & "MOVTOS" & CURRENT & ".TXT")
			FileClose()

PRESORTEO:  'CREAR EL ARCHIVO NOMBRES PARA REALIZAR EL PRESORTEO
			'*******************************************************************************************************************
			'********LECTURA SOBRE EL ARCHIVO DE OPERACIONES DEL DIA - LECTURA DEL ARCHIVO DE NOMBRES                 *******
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, CURRENT)
			FileClose(1)

			TOT_DEL_DIA = 500
			V = 1
			CONTA_GRA = 1
			A_xg = 1
			CUESTION = 1
			DIFE_DO = 2
			GRABA = "MOVNOM" & CURRENT & ".TXT"

			FileOpen(1, La400.Text & "MOVTOS" & CURRENT & ".TXT", OpenMode.Random, , , 600)
			CONTA_DATO = 1
			ARCHI_PASO = 1
			CONTA_LEE = 1
			CONTADOR = 1
			A_G = 1
			TOT_DEL_DIA = TOT_DEL_DIA + 1
			LEYENDOMIN = "zzzzzzzzzz"
			PTR = "          "
			SALE = 0

			' Opening first creates the file so Kill cannot fail on a missing one. The reopen
			' leaves MOVNOM empty, so LOF(2) is 0 and the merge below only copies MOVTOS records
			' across in order.
			FileOpen(2, La400.Text & GRABA, OpenMode.Random, , , 600)
			FileClose(2)
			Kill(La400.Text & GRABA)
			FileOpen(2, La400.Text & GRABA, OpenMode.Random, , , 600)

			ProgressBar1.Minimum = 0
			' The bar now tracks CONTA_LEE, the output count, against the combined size of both
			' inputs.
			ProgressBar1.Maximum = LOF(2) / 600 + LOF(1) / 600
			ProgressBar1.Visible = True
			' File 3 here is GRABA<current>.TXT, separate from the TEMPO and GRABA2 work files of
			' the first pass.
			FileOpen(3, La400.Text & "GRABA" & CURRENT & ".TXT", OpenMode.Random, , , 600)

ESPERA1:
			If CONTA_DATO > LOF(1) / 600 Then
				SALE = 1
				GoTo VUELVE2
			End If

			FileGet(1, DATOSX, CONTA_DATO, True)

LEEGRABA:
			MOVIM = DATOSX
			GoTo VUELVE2

RETORNE:
			CONTA_DATO = CONTA_DATO + 1
			GoTo ESPERA1

VUELVE2:    '**** COMPARACION SI LA LLAVE DEL ARCHIVO DE MOVTOS DEL DIA ES MENOR, IGUAL O MAYOR QUE LA DE GRABA(2)
			' With file 2 empty, DATOS is ten z's, which sorts above ordinary alphanumeric keys.
			' Each pass therefore goes to VA2, writes MOVIM and reads the next record, and SALE
			' ends the loop after the last one.
			Do Until (A_G > (LOF(2) / 600)) And SALE = 1
				If A_G > LOF(2) / 600 Then
					DATOS = "zzzzzzzzzz"
				Else
					FileGet(2, DATOSG, A_G, True)

					If A_G > LOF(2) / 600 And SALE = 1 Then Exit Do
					If A_G > LOF(2) / 600 Then
						DATOS = "zzzzzzzzzz"
					Else
						DATOS = Mid(DATOSG, 1, 4)
					End If
				End If

				If SALE = 1 Then
					LEYENDO = "zzzzzzzzzz"
				Else
					LEYENDO = Mid(MOVIM, 1, 4)
				End If

				' A smaller file-2 key writes that record and advances A_G. A larger one writes
				' the MOVTOS record and reads the next. On equal keys, the file-2 record is
				' written first.
				If DATOS < LEYENDO Then
				Else
					If DATOS > LEYENDO Then GoTo VA2
					If DATOS = LEYENDO Then GoTo Va3
				End If

				TEMPORALX = DATOSG
				ProgressBar1.Value = CONTA_LEE
				FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
				CONTA_LEE = CONTA_LEE + 1
				GoTo Intenta

VA2:
				TEMPORALX = MOVIM
				A_xg = A_xg + 1
				ProgressBar1.Value = CONTA_LEE
				FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
				CONTA_LEE = CONTA_LEE + 1
				GoTo RETORNE

Va3:
				TEMPORALX = DATOSG
				ProgressBar1.Value = CONTA_LEE
				FilePut(3, TEMPORALX, CInt(CONTA_LEE), True)
				CONTA_LEE = CONTA_LEE + 1
Intenta:
				A_G = A_G + 1
			Loop

			If SALE = 1 Then
			Else
				V = 1
				A_G = 1
				CONTA_LEE = 1
				CONTA_GRA = 1
				A_xg = 1
				LEYENDOMIN = "zzzzzzzz"
				PTR = "        "
				GoTo LEEGRABA
			End If

			' GRABA<current> is renamed to MOVNOM<current>, leaving the sorted records there, and
			' MOVTOS is deleted.
			FileClose()
			Kill(La400.Text & GRABA)
			Rename(La400.Text & "GRABA" & CURRENT & ".TXT", La400.Text & GRABA)
			Kill(La400.Text & "MOVTOS" & CURRENT & ".TXT")
			FileClose()

		End If
		' Reached on both paths, so the bar is hidden whether or not any records were sorted.
		ProgressBar1.Visible = False
	End Sub

	Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up arrow (38) keeps focus here and selects all text; Down arrow (40) moves to Text2 with
		' its text selected.
		If KeyCode = 38 Then
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
		End If
		If KeyCode = 40 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
	End Sub

	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up arrow returns to Text1 and Down arrow moves to Text3, each selecting the target's
		' text.
		If KeyCode = 38 Then
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
		End If
		If KeyCode = 40 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If

	End Sub

	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Up arrow returns to Text2 and Down arrow moves to Combo1, each selecting the target's
		' text.
		If KeyCode = 38 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If
		If KeyCode = 40 Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If

	End Sub

	Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter on the combo ends the chain by focusing Command1.
		If KeyAscii = 13 Then
			Command1.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
