' Sorts the company's movement file by its four-character code and then merges it into the payroll
' movement file, guarded by a per-company marker file in the folder named by La400.Text. The click
' handler first exercises two scratch files to detect another user, then waits for and creates the
' duro61 marker. Phase one keys 200 records at a time as code plus record number, sorts each block
' in memory, merges blocks into a list of up to 1000 keys, and merges that list with a temporary
' file until the input ends, after which the result replaces MOVTOS. Phase two merges the sorted
' MOVTOS with MOVNOM by code into GRABA, which replaces MOVNOM, and MOVTOS is deleted. Once the
' marker exists, each exit path deletes it before the form closes.
Partial Friend Class duro61
	Inherits System.Windows.Forms.Form
	
	
	Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
		
		
		Dim EMP, varerror, Copiar1, MayorReg, MenorReg, Llave, nombre As String
		Dim Clave2, Codigo, Temporal1, Temporal2, Eliminar1, Numero As String
		Dim Iguales, Reemplazo1, Mascara, cambio1, guardar2 As String
		Dim Registros, Registros1, Registros2 As String
		
		Dim X11, OB5, Resumen, MayorPos, MenorPos, Indice, Hasta, Fin, Corte As Double
		Dim Venci, MaxBloque, Contador, Destino, Ctotal1, Tope, Cambios As Double
		Dim Pos1, Pos2, Pos3, Aux, Aux1, Nulo1, Ven, Ant, Cuenta, Desde As Double
		Dim G1, J1, I1, I2, contador1, Contador2, Contador3, Contador4 As Double
		
		' The company code read here is appended to every data file name, so each company has its
		' own MOVTOS, MOVNOM, temporary and marker files.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, EMP)
		FileClose(1)
		
		
		' Until the duro61 marker is created, any run-time error shows the other-user message and
		' closes the form; later ones first remove the marker (11113).
		On Error GoTo 11111
		
		varerror = New String(" "c, 5)
		varerror = "Error"
		
		' Any failure while writing, deleting or renaming the two scratch files in these five
		' rounds jumps to 11111, which shows the other-user message and closes the form.
		For X11 = 1 To 5
			FileOpen(1, La400.Text & "errorred" & EMP & ".txt", OpenMode.Random, , , 5)
			FilePut(1, varerror, 1, True)
			FileClose(1)
			FileOpen(1, La400.Text & "errorred1" & EMP & ".txt", OpenMode.Random, , , 5)
			FilePut(1, varerror, 1, True)
			FileClose(1)
			Kill(La400.Text & "errorred" & EMP & ".txt")
			Rename(La400.Text & "errorred1" & EMP & ".txt", La400.Text & "errorred" & EMP & ".txt")
		Next X11
		
		FileClose()
		GoTo 1
		
11111: 
		' Closes every open file number first, so the handler works wherever the error happened.
		FileClose()
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		GoTo 11112
11113: 
		' Reached only after the marker was created, so the marker is removed before the shared
		' message and close.
		If Dir(La400.Text & "duro61" & EMP & ".txt") <> "" Then Kill(La400.Text & "duro61" & EMP & ".txt")
		GoTo 11111
1: 
		
		' Loops on itself with no delay until no duro61 marker exists for this company, so the
		' form is blocked while another run holds it.
		If Dir(La400.Text & "duro61" & EMP & ".txt") <> "" Then GoTo 1
		
		' Creating the marker before switching the handler to 11113 means any later error releases
		' it.
		FileOpen(1, La400.Text & "duro61" & EMP & ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
		On Error GoTo 11113
		
		
		
		' RECORD6, RECORD3 and RECORD4 in the current directory are reset to a single 0 line; this
		' method reads none of them.
		FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		
		FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		
		
		
		FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		
		
		
4000: 
		'COMIENZO DE GENERACION DE NOMINA
		'Se leen los movimientos por bloques, se ordenan por codigo
		'y se mezclan con el fichero temporal de los bloques anteriores
		
		Registros = New String(" "c, 600)
		Registros1 = New String(" "c, 600)
		Registros2 = New String(" "c, 600)
4020: 
		
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, EMP)
		FileClose(1)
		
4070: 
		
		
		' TEMPO holds the merged result of all finished 1000-key batches and grows from one batch
		' to the next.
		guardar2 = "TEMPO" & EMP & ".TXT"
		
4080: 
		contador1 = 1
		Contador2 = 1
		Contador3 = 1
		Contador4 = 1
		
		
4090: 
		
		G1 = 1
		J1 = 2
		I1 = 3
		I2 = 3
		Desde = 1
		Cuenta = 1
		Ant = 1
		Ven = 1
		Aux = 1
		
		cambio1 = "###,###,###"
		Mascara = "######"
		Nulo1 = 6
		J1 = J1 - G1 + 1
		
		'Fichero de movimientos de entrada
4120: 
		' All three files use 600-byte records, so LOF divided by 600 is the record count used in
		' every end test below.
		FileOpen(1, La400.Text & "MOVTOS" & EMP & ".TXT", OpenMode.Random,  ,  , 600)
		Pos1 = 1
		Aux1 = 1
		Pos3 = 1
		Pos2 = 1
		Cambios = 1
		Tope = Tope + 1
		
4130: 
		' Iguales and Reemplazo1 start above and below any 4-character code, so the first key of
		' each sort pass becomes both minimum and maximum.
		Iguales = "zzzzzzzz"
		Reemplazo1 = "        "
		Ctotal1 = 1
		Destino = 1
		Contador = 1
4140: 
		'Fichero temporal con los movimientos ya ordenados
		FileOpen(2, La400.Text & guardar2, OpenMode.Random,  ,  , 600)
		
		'Fichero de salida de datos ordenados
		FileOpen(3, La400.Text & "GRABA2" & EMP & ".TXT", OpenMode.Random,  ,  , 600)
4190: 
		
		' An empty movement file skips both phases and goes straight to releasing the marker.
		If LOF(1) / 600 = 0 Then
			FileClose()
			GoTo 6480
		End If
		
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
		
4200: 
		
		' The computed count is overwritten: a block holds 200 keys (Cuenta stops at Tope = 201)
		' and a list at most 1000 keys (Contador stops at MaxBloque = 1001).
		Tope = LOF(1) / 600
		Tope = 200
		MaxBloque = 1000
		Dim Arreglo1(200) As String
		Dim Arreglo2(1001) As String
		Dim Arreglo3(1001) As String
		Tope = Tope + 1
		MaxBloque = MaxBloque + 1
		
4210: 
		'inicio de los movimientos
		
		Arreglo2(1) = "*"
		' The asterisk ends a merged list; Arreglo2 and Arreglo3 take turns as source and
		' destination, and Venci = 1 means the current list is in Arreglo2.
		Arreglo3(1) = "*"
		Venci = 1
4220: 
		
		' At end of input the partial block and list sizes become the limits, and Fin forces the
		' final merge with TEMPO.
		If Pos1 > LOF(1) / 600 Then
			MaxBloque = Contador
			Tope = Cuenta
			Corte = 1
			Fin = 1
			GoTo 4310
		End If
		
4230: 
		FileGet(1, Registros, Pos1, True)
		
4240: 
		' The record that hits the 1000-key limit is read but not keyed; it is re-read after the
		' list is flushed to disk.
		If Contador = MaxBloque Then
			Tope = Cuenta
			Corte = 1
			GoTo 4310
		End If
		
4250: 
		If Cuenta = Tope Then GoTo 4310
		
4260: 
		'Obtencion de datos mediante LLaves
		Numero = Str(Pos1)
		' The key is the code followed by the record number right-aligned in 8 characters, e.g.
		' record 37 with code 0105 gives 0105, six spaces, 37.
		Numero = Strings.Right(Space(8) & Numero, 8)
4261: 
		Arreglo1(Cuenta) = Mid(Registros, 1, 4) & Numero
		
4280: 
		Cuenta = Cuenta + 1
		Contador = Contador + 1
4300: 
		ProgressBar1.Value = Pos1
		Pos1 = Pos1 + 1
		GoTo 4220
		
4310: 
		'Ordenamiento del bloque de llaves
		Hasta = Cuenta - 1
4340: 
		' Each pass over Desde..Hasta finds the smallest and largest code, puts the smallest at
		' Desde and the largest at Hasta, then narrows the range from both ends.
		For Indice = Desde To Hasta
4350: 
			Eliminar1 = Strings.Left(Arreglo1(Indice), 4)
4360: 
			If Eliminar1 < Iguales Then
				Iguales = Eliminar1
				MenorPos = Indice
				MenorReg = Arreglo1(Indice)
			End If
4370: 
			If Eliminar1 > Reemplazo1 Then
				Reemplazo1 = Eliminar1
				MayorPos = Indice
				MayorReg = Arreglo1(Indice)
			End If
4380: 
		Next Indice
4390: 
		If Desde > Hasta Then GoTo 4450
4400: 
		' If the largest sits at Desde, placing the smallest there would move it, so only the
		' largest is placed and Desde is rescanned. Example: codes C,A,D,B become A,C,B,D after
		' one pass, then A,B,C,D.
		If MayorPos = Desde Then GoTo 4420
4410: 
		Temporal2 = Arreglo1(Desde)
		Arreglo1(Desde) = MenorReg
		Arreglo1(MenorPos) = Temporal2
		Cambios = Cambios + 1
		Desde = Desde + 1
4420: 
		Temporal1 = Arreglo1(Hasta)
		Arreglo1(Hasta) = MayorReg
		Arreglo1(MayorPos) = Temporal1
		Cambios = Cambios + 1
		Hasta = Hasta - 1
4430: 
		Iguales = "zzzzzzzz"
		Reemplazo1 = "        "
4440: 
		GoTo 4340
		
4450: 
		If Venci = 1 Then GoTo 4460 Else GoTo 5330
		
4460: 
		'Combinacion del bloque ordenado con la lista anterior
		If Strings.Right(Arreglo2(Ctotal1), 1) = "*" And Ant = Tope Then GoTo 4750
		
4470: 
		' An exhausted previous list sends the remaining block keys to the destination; when both
		' are exhausted the merge ends.
		If Strings.Right(Arreglo2(Ctotal1), 1) = "*" Then
			Codigo = "        "
			GoTo 4680
		End If
		
4500: 
		If Strings.Right(Arreglo2(Ctotal1), 1) = "*" And Ant = Tope Then GoTo 4750
		
4510: 
		If Strings.Right(Arreglo2(Ctotal1), 1) = "*" Then
			Codigo = "        "
			GoTo 4680
		End If
		
4520: 
		Codigo = Mid(Arreglo2(Ctotal1), 1, 4)
4530: 
		If Codigo = "9999" And Ant = Tope Then GoTo 4750
4540: 
		If Codigo = "9999" Then
			Codigo = "        "
			GoTo 4680
		End If
		
4550: 
		
		If Ant = Tope Then
			Eliminar1 = "zzzzzzzz"
			GoTo 4670
		End If
		
4580: 
		Codigo = Strings.Left(Arreglo2(Ctotal1), 4)
		
4610: 
		If Ant = Tope Then
			Eliminar1 = "zzzzzzzz"
			GoTo 4670
		End If
		
4620: 
		Eliminar1 = Strings.Left(Arreglo1(Ant), 4)
		
4640: 
		' On equal codes the previous-list entry goes first, so records with the same code keep
		' their file order.
		If Codigo < Eliminar1 Then GoTo 4670
4650: 
		If Codigo > Eliminar1 Then GoTo 4680
4660: 
		GoTo 4690
4670: 
		Arreglo3(Destino) = Arreglo2(Ctotal1)
		Arreglo2(Ctotal1) = ""
		Destino = Destino + 1
		GoTo 4700
4680: 
		Arreglo3(Destino) = Arreglo1(Ant)
		Arreglo1(Ant) = ""
		Ant = Ant + 1
		Destino = Destino + 1
		GoTo 4500
4690: 
		Arreglo3(Destino) = Arreglo2(Ctotal1)
		Arreglo2(Ctotal1) = ""
		Destino = Destino + 1
4700: 
		Ctotal1 = Ctotal1 + 1
		GoTo 4460
		
4750: 
		GoTo 4840
4760: 
		' The next block starts unless the list is full (Corte) or input ended (Fin); then the
		' list is merged with TEMPO.
		If Fin = 1 Or Corte = 1 Then GoTo 4800
		
4790: 
		
		
		' Contador is not reset, so it counts keys across blocks toward the 1000-key limit;
		' Registros still holds the record that ended the block.
		Resumen = 0
		Desde = 1
		Ctotal1 = 1
		Destino = 1
		Cuenta = 1
		Ant = 1
		Iguales = "zzzzzzzz"
		Reemplazo1 = "        "
		GoTo 4260
		
4800: 
4830: 
		GoTo 4930
		
4840: 
		' Flips Venci, clears the old source list and writes the end marker after the last key
		' copied to the destination.
		If Venci = 1 Then
			Venci = 2
		Else
			Venci = 1
			GoTo 4860
		End If
4850: 
		System.Array.Clear(Arreglo2, 0, Arreglo2.Length)
		Arreglo3(Destino) = "*"
		GoTo 4760
4860: 
		System.Array.Clear(Arreglo3, 0, Arreglo3.Length)
		Arreglo2(Destino) = "*"
		GoTo 4760
		
4930: 
		' Venci = 2 means the list is in Arreglo3, so the Arreglo3 version of the disk merge runs.
		If Venci = 2 Then
			Venci = 1
			GoTo 5630
		End If
		
		'Lectura de los movimientos para meterlos en un registro
4940: 
		' Merges TEMPO (file 2, position Pos2) with the in-memory list (position Ven) into GRABA2
		' (file 3); Ven = MaxBloque means the list is used up.
		If Pos2 > LOF(2) / 600 And Ven = MaxBloque Then GoTo 5230
		
4950: 
		If Pos2 > LOF(2) / 600 Then
			Codigo = "        "
			GoTo 5160
		End If
4960: 
		FileGet(2, Registros1, Pos2, True)
4980: 
		If Pos2 > LOF(2) / 600 And Ven = MaxBloque Then GoTo 5230
		
4990: 
		If Pos2 > LOF(2) / 600 Then
			Codigo = "        "
			GoTo 5160
		End If
		
5000: 
		Codigo = Mid(Registros1, 1, 4)
5030: 
		If Ven = MaxBloque Then
			Eliminar1 = "zzzzzzzz"
			GoTo 5150
		End If
5060: 
		Codigo = Mid(Registros1, 1, 4)
5090: 
		If Ven = MaxBloque Then
			Eliminar1 = "zzzzzzzz"
			GoTo 5150
		End If
5100: 
		Eliminar1 = Strings.Left(Arreglo2(Ven), 4)
		
5120: 
		' Equal codes write the TEMPO record and keep the list entry for the next comparison, so
		' earlier batches stay ahead.
		If Codigo < Eliminar1 Then GoTo 5150
5130: 
		If Codigo > Eliminar1 Then GoTo 5160
5140: 
		GoTo 5170
		
5150: 
		Registros2 = LSet(Registros1, Len(Registros2))
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
		GoTo 5190
		
5160: 
		' Val on the last 8 key characters gives the MOVTOS record number whose full record is
		' copied, e.g. six spaces and 37 reads record 37.
		OB5 = Val(Strings.Right(Arreglo2(Ven), 8))
		FileGet(1, Registros, OB5, True)
		Registros2 = Registros
		Ven = Ven + 1
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
		GoTo 4980
		
5170: 
		Registros2 = Registros1
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
5190: 
		Pos2 = Pos2 + 1
		GoTo 4940
		
5230: 
		If Fin = 1 Then GoTo 5280
		
5240: 
		
		' Both files are closed before Kill and Rename; GRABA2 becomes the new TEMPO and reopening
		' GRABA2 starts an empty file for the next batch.
		FileClose(3)
		FileClose(2)
		
		
		Kill(La400.Text & guardar2)
		Rename(La400.Text & "GRABA2" & EMP & ".TXT", La400.Text & guardar2)
		
		
5250: 
		FileOpen(2, La400.Text & guardar2, OpenMode.Random,  ,  , 600)
		
5260: 
		FileOpen(3, La400.Text & "GRABA2" & EMP & ".TXT", OpenMode.Random,  ,  , 600)
		
		
5270: 
		
		' Tope is reset too, because a cut set it to the partial block size.
		Resumen = 0
		Desde = 1
		Pos2 = 1
		Ctotal1 = 1
		Pos3 = 1
		Destino = 1
		Cuenta = 1
		Contador = 1
		Ant = 1
		Ven = 1
		Corte = 0
		Tope = 201
		Iguales = "zzzzzzzz"
		
		System.Array.Clear(Arreglo1, 0, Arreglo1.Length)
		System.Array.Clear(Arreglo2, 0, Arreglo2.Length)
		System.Array.Clear(Arreglo3, 0, Arreglo3.Length)
		Arreglo2(1) = "*"
		Arreglo3(1) = "*"
		Reemplazo1 = "        "
		
		' Re-reads the record left unkeyed when the limit was hit, so it becomes the first key of
		' the next batch.
		FileGet(1, Registros, Pos1, True)
		GoTo 4260
		
5280: 
		
		' After the last batch GRABA2 becomes TEMPO, which then replaces MOVTOS, leaving MOVTOS
		' sorted by code.
		FileClose()
		Kill(La400.Text & guardar2)
		Rename(La400.Text & "GRABA2" & EMP & ".TXT", La400.Text & guardar2)
		
5290: 
		Kill(La400.Text & "MOVTOS" & EMP & ".TXT")
		Rename(La400.Text & guardar2, La400.Text & "MOVTOS" & EMP & ".TXT")
5310: 
		
		FileClose()
		GoTo 6010
		
5330: 
		' Same block merge as above with Arreglo3 as the previous list and Arreglo2 as
		' destination.
		If Strings.Right(Arreglo3(Ctotal1), 1) = "*" And Ant = Tope Then GoTo 4750
		
5340: 
		If Strings.Right(Arreglo3(Ctotal1), 1) = "*" Then
			Codigo = "        "
			GoTo 5550
		End If
		
5370: 
		If Strings.Right(Arreglo3(Ctotal1), 1) = "*" And Ant = Tope Then GoTo 4750
		
5380: 
		If Strings.Right(Arreglo3(Ctotal1), 1) = "*" Then
			Codigo = "        "
			GoTo 5550
		End If
		
5390: 
		Codigo = Mid(Arreglo3(Ctotal1), 1, 4)
5400: 
		If Codigo = "9999" And Ant = Tope Then GoTo 4750
5410: 
		If Codigo = "9999" Then
			Codigo = "        "
			GoTo 5550
		End If
		
5420: 
		
		If Ant = Tope Then
			Eliminar1 = "zzzzzzzz"
			GoTo 5540
		End If
		
5450: 
		Codigo = Strings.Left(Arreglo3(Ctotal1), 4)
		
5480: 
		If Ant = Tope Then
			Eliminar1 = "zzzzzzzz"
			GoTo 5540
		End If
		
5490: 
		Eliminar1 = Strings.Left(Arreglo1(Ant), 4)
		
5510: 
		If Codigo < Eliminar1 Then GoTo 5540
5520: 
		If Codigo > Eliminar1 Then GoTo 5550
5530: 
		GoTo 5560
5540: 
		Arreglo2(Destino) = Arreglo3(Ctotal1)
		Arreglo3(Ctotal1) = ""
		Destino = Destino + 1
		GoTo 5570
5550: 
		Arreglo2(Destino) = Arreglo1(Ant)
		Arreglo1(Ant) = ""
		Ant = Ant + 1
		Destino = Destino + 1
		GoTo 5370
5560: 
		Arreglo2(Destino) = Arreglo3(Ctotal1)
		Arreglo3(Ctotal1) = ""
		Destino = Destino + 1
5570: 
		Ctotal1 = Ctotal1 + 1
		GoTo 5330
		
5630: 
		
		' Same disk merge as above, taking list entries from Arreglo3.
		If Pos2 > LOF(2) / 600 And Ven = MaxBloque Then GoTo 5920
		
5640: 
		If Pos2 > LOF(2) / 600 Then
			Codigo = "        "
			GoTo 5850
		End If
5650: 
		FileGet(2, Registros1, Pos2, True)
5670: 
		If Pos2 > LOF(2) / 600 And Ven = MaxBloque Then GoTo 5920
		
5680: 
		If Pos2 > LOF(2) / 600 Then
			Codigo = "        "
			GoTo 5850
		End If
		
5690: 
		Codigo = Mid(Registros1, 1, 4)
5720: 
		If Ven = MaxBloque Then
			Eliminar1 = "zzzzzzzz"
			GoTo 5840
		End If
5750: 
		Codigo = Mid(Registros1, 1, 4)
5780: 
		If Ven = MaxBloque Then
			Eliminar1 = "zzzzzzzz"
			GoTo 5840
		End If
5790: 
		Eliminar1 = Strings.Left(Arreglo3(Ven), 4)
		
5810: 
		If Codigo < Eliminar1 Then GoTo 5840
5820: 
		If Codigo > Eliminar1 Then GoTo 5850
5830: 
		GoTo 5860
5840: 
		Registros2 = Registros1
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
		GoTo 5880
5850: 
		OB5 = Val(Strings.Right(Arreglo3(Ven), 8))
		FileGet(1, Registros, OB5, True)
		Registros2 = Registros
		Ven = Ven + 1
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
		GoTo 5670
5860: 
		Registros2 = Registros1
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
5880: 
		Pos2 = Pos2 + 1
		GoTo 5630
5920: 
		If Fin = 1 Then GoTo 5970
5930: 
		FileClose(3)
		FileClose(2)
		
		
		Kill(La400.Text & guardar2)
		Rename(La400.Text & "GRABA2" & EMP & ".TXT", La400.Text & guardar2)
		
5940: 
		FileOpen(2, La400.Text & guardar2, OpenMode.Random,  ,  , 600)
		
		
5950: 
		FileOpen(3, La400.Text & "GRABA2" & EMP & ".TXT", OpenMode.Random,  ,  , 600)
		
		
5960: 
		
		Resumen = 0
		Desde = 1
		Pos2 = 1
		Ctotal1 = 1
		Pos3 = 1
		Destino = 1
		Cuenta = 1
		Contador = 1
		Ant = 1
		Ven = 1
		Corte = 0
		Tope = 201
		Iguales = "zzzzzzzz"
		
		System.Array.Clear(Arreglo1, 0, Arreglo1.Length)
		System.Array.Clear(Arreglo2, 0, Arreglo2.Length)
		System.Array.Clear(Arreglo3, 0, Arreglo3.Length)
		Arreglo2(1) = "*"
		Arreglo3(1) = "*"
		Reemplazo1 = "        "
		
		FileGet(1, Registros, Pos1, True)
		GoTo 4260
5970: 
		
		FileClose()
		Kill(La400.Text & guardar2)
		Rename(La400.Text & "GRABA2" & EMP & ".TXT", La400.Text & guardar2)
5980: 
		Kill(La400.Text & "MOVTOS" & EMP & ".TXT")
		Rename(La400.Text & guardar2, La400.Text & "MOVTOS" & EMP & ".TXT")
6000: 
		FileClose()
6010: 
		
6050: 
		' Phase two merges the sorted MOVTOS (file 1) by code with MOVNOM (file 2) into GRABA
		' (file 3).
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, EMP)
		FileClose(1)
6060: 
		Tope = 500
		Desde = 1
		Cuenta = 1
		Ant = 1
		Aux = 1
		Nulo1 = 2
6090: 
		guardar2 = "MOVNOM" & EMP & ".TXT"
6100: 
		FileOpen(1, La400.Text & "MOVTOS" & EMP & ".TXT", OpenMode.Random,  ,  , 600)
		Pos1 = 1
		Aux1 = 1
		Pos3 = 1
		Cambios = 1
		Pos2 = 1
		Tope = Tope + 1
6110: 
		Iguales = "zzzzzzzzzz"
		Reemplazo1 = "          "
		Fin = 0
		
6120: 
		FileOpen(2, La400.Text & guardar2, OpenMode.Random,  ,  , 600)
		
		ProgressBar1.Minimum = 0
		' The maximum is the sum of both record counts, the number of records GRABA gets when both
		' files are read to the end.
		ProgressBar1.Maximum = (LOF(1) / 600) + (LOF(2) / 600)
		ProgressBar1.Visible = True
		
		FileOpen(3, La400.Text & "GRABA" & EMP & ".TXT", OpenMode.Random,  ,  , 600)
		
6160: 
		
		If Pos1 > LOF(1) / 600 Then
			Fin = 1
			GoTo 6210
		End If
		
6170: 
		FileGet(1, Registros, Pos1, True)
		' Characters 6-11 and 12-17 of the current MOVTOS record must equal the same fields of
		' each MOVNOM record checked below.
		Llave = Mid(Registros, 6, 6)
		nombre = Mid(Registros, 12, 6)
6180: 
		' Copiar1 keeps the pending MOVTOS record while lower or equal MOVNOM records are written
		' ahead of it.
		Copiar1 = Registros
		GoTo 6210
		
6190: 
6200: 
		Pos1 = Pos1 + 1
		GoTo 6160
6210: 
		If Pos2 > LOF(2) / 600 And Fin = 1 Then GoTo 6440
6220: 
		If Pos2 > LOF(2) / 600 Then
			' An exhausted MOVNOM uses a key above any code, so the pending MOVTOS record is
			' written next.
			Clave2 = "zzzzzzzzzz"
			GoTo 6300
		End If
6230: 
		FileGet(2, Registros1, Pos2, True)
		
6250: 
		If Pos2 > LOF(2) / 600 And Fin = 1 Then GoTo 6440
6260: 
		If Pos2 > LOF(2) / 600 Then
			Clave2 = "zzzzzzzzzz"
			GoTo 6300
		End If
		
		'Se comprueban los campos llaves de la fecha de nomina
		If Llave = Mid(Registros1, 6, 6) And nombre = Mid(Registros1, 12, 6) Then
		Else
			' A mismatch deletes MOVTOS and leaves MOVNOM unchanged; after MOVTOS is used up the
			' check still uses the fields of its last record.
			MsgBox("FECHA DE NOMINA INCORRECTA.VOLVER A AGREGAR TRABAJADOR")
			FileClose()
			Kill(La400.Text & "MOVTOS" & EMP & ".TXT")
			GoTo 7000
		End If
		
6290: 
		Clave2 = Mid(Registros1, 1, 4)
6300: 
		If Fin = 1 Then
			Eliminar1 = "zzzzzzzzzz"
			GoTo 6340
		End If
6320: 
		Eliminar1 = Mid(Copiar1, 1, 4)
		
6340: 
		' On equal codes the MOVNOM record is written and the MOVTOS record waits, so new
		' movements follow existing ones with the same code.
		If Clave2 < Eliminar1 Then GoTo 6370
6350: 
		If Clave2 > Eliminar1 Then GoTo 6380
6360: 
		If Clave2 = Eliminar1 Then GoTo 6390
6370: 
		Registros2 = Registros1
		ProgressBar1.Value = Pos3
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
		GoTo 6410
6380: 
		Registros2 = Copiar1
		Ant = Ant + 1
		ProgressBar1.Value = Pos3
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
		GoTo 6200
6390: 
		Registros2 = Registros1
		ProgressBar1.Value = Pos3
		FilePut(3, Registros2, CInt(Pos3), True)
		Pos3 = Pos3 + 1
6410: 
		Pos2 = Pos2 + 1
		GoTo 6210
		
6440: 
		If Fin = 1 Then GoTo 6460
6450: 
		Desde = 1
		Pos2 = 1
		Pos3 = 1
		Cuenta = 1
		Ant = 1
		Iguales = "zzzzzzzz"
		Reemplazo1 = "        "
		GoTo 6180
		
6460: 
		' GRABA replaces MOVNOM and the merged MOVTOS is deleted.
		FileClose()
		Kill(La400.Text & guardar2)
		Rename(La400.Text & "GRABA" & EMP & ".TXT", La400.Text & guardar2)
6470: 
		Kill(La400.Text & "MOVTOS" & EMP & ".TXT")
		FileClose()
		
6480: 
		
		' Normal end: hides the bar, removes the marker and closes the form.
		ProgressBar1.Visible = False
		If Dir(La400.Text & "duro61" & EMP & ".txt") <> "" Then Kill(La400.Text & "duro61" & EMP & ".txt")
		Me.Close()
7000: 
		
		ProgressBar1.Visible = False
		If Dir(La400.Text & "duro61" & EMP & ".txt") <> "" Then Kill(La400.Text & "duro61" & EMP & ".txt")
		
11112: 
		Me.Close()
		
	End Sub
End Class
