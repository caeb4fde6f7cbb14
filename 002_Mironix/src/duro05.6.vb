' Menu handlers of a payroll form that open other forms modally and, around some of them, check
' and reset shared text files. The nom3, nom8, nom9 and rep2 handlers read a code from MCIA.TXT in
' the current directory and use it to build the path of a MOVNOM file under the folder in
' La400.Text. That file is opened as random access with 600-byte records, and its length decides
' the next step. When that file holds data after the first form, the RECORD files and DANOM.TXT
' are reset, then duro15 and possibly duro17 follow. All file work goes through file number 1, so
' each open is closed before the next.
Option Strict Off
Option Explicit On
Partial Public Class duro05
	Inherits System.Windows.Forms.Form

	'Pendiente por definir uso
	Sub nom3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nom3.Click
		Dim Dje As String
		' Input reads the first field of MCIA.TXT, up to a comma or line end, and that field
		' becomes part of the MOVNOM file name.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Dje)
		FileClose(1)
		
		' Opening in Random mode creates the file when it is missing, so a missing file gives a
		' length of zero and counts as empty.
		FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
		' LOF returns bytes and / gives a Double, so the test is true only at exactly zero bytes.
		' A 300-byte file gives 0.5 and is treated as a payroll in progress.
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else
			FileClose()
			MsgBox("Existe nomina en proceso.Favor de acumularla")
			' The jump skips both dialogs and the resets but still reaches update1.
			GoTo FIN_NOMINA
		End If
		duro19.ShowDialog()
		duro19.Close()
		
		' MCIA.TXT is read again after duro19 closes, so the path uses the file's content at this
		' point rather than the earlier value.
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Dje)
		FileClose(1)
		
		FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
		
		' Only when duro19 left records in the MOVNOM file are the work files reset and the
		' follow-up forms shown.
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else
			FileClose()
			' Output mode creates or truncates each file, so the old contents are lost before the
			' new value is written.
			FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, "CAMBIOS")
			FileClose()
			
			FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*BONOS
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*HORAS EXTRA
			FileOpen(1, CurDir & "\RECORD7.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*OTRAS PERCEPCIONES
			FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
			PrintLine(1, "")
			FileClose(1)
			
			' FileClose with no argument closes every file this code has open, so no handle is
			' held while duro15 runs.
			FileClose()
			
			duro15.ShowDialog()
			duro15.Close()
			
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, Dje)
			FileClose(1)
			FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
			' A third check runs after duro15, and duro17 is shown only if the MOVNOM file still
			' has data.
			If LOF(1) / 600 = 0 Then
				FileClose()
			Else
				FileClose()
				
				'*PERCEPCIONES
				duro17.ShowDialog()
				duro17.Close()
			End If
		End If
		
FIN_NOMINA:
		' Every path through this handler, including the in-progress exit, ends here.
		update1()
	End Sub
	
	'Pendiente por definir uso
	Sub nom8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nom8.Click
		Dim Dje As String
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Dje)
		FileClose(1)
		
		FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else
			FileClose()
			MsgBox("Existe nomina en proceso.Favor de acumularla")
			GoTo FIN_NOMINA
		End If
		' Same sequence as nom3, with duro72 as the first form.
		duro72.ShowDialog()
		duro72.Close()
		
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Dje)
		FileClose(1)
		
		FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
		
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else
			FileClose()
			FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, "CAMBIOS")
			FileClose()
			
			FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*BONOS
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*HORAS EXTRA
			FileOpen(1, CurDir & "\RECORD7.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*OTRAS PERCEPCIONES
			FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
			PrintLine(1, "")
			FileClose(1)
			
			FileClose()
			
			duro15.ShowDialog()
			duro15.Close()
			
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, Dje)
			FileClose(1)
			FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
			If LOF(1) / 600 = 0 Then
				FileClose()
			Else
				FileClose()
				
				'*PERCEPCIONES
				duro17.ShowDialog()
				duro17.Close()
			End If
		End If
		
FIN_NOMINA:
		update1()
	End Sub
	
	'Pendiente por definir uso
	Sub nom9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nom9.Click
		Dim Dje As String
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Dje)
		FileClose(1)
		
		FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else
			FileClose()
			MsgBox("Existe nomina en proceso.Favor de acumularla")
			GoTo FIN_NOMINA
		End If
		' Same sequence as nom3, with duro22 as the first form.
		duro22.ShowDialog()
		duro22.Close()
		
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Dje)
		FileClose(1)
		
		FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
		
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else
			FileClose()
			FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, "CAMBIOS")
			FileClose()
			
			FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*BONOS
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*HORAS EXTRA
			FileOpen(1, CurDir & "\RECORD7.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*OTRAS PERCEPCIONES
			FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
			PrintLine(1, "")
			FileClose(1)
			
			FileClose()
			
			duro15.ShowDialog()
			duro15.Close()
			
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, Dje)
			FileClose(1)
			FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
			If LOF(1) / 600 = 0 Then
				FileClose()
			Else
				FileClose()
				
				'*PERCEPCIONES
				duro17.ShowDialog()
				duro17.Close()
			End If
		End If
		
FIN_NOMINA:
		update1()
	End Sub
	
	Sub rep10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep10.Click
		duro71.ShowDialog()
		duro71.Close()
		' After duro71 closes, update1 runs even though no file is touched here.
		update1()
	End Sub
	
	Sub REP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep2.Click
		' duro29 is shown without the in-progress check that the nom handlers make first.
		duro29.ShowDialog()
		duro29.Close()
		
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Dim Dje As String
		Input(1, Dje)
		FileClose(1)
		' From here the steps match the nom handlers: reset when data exists, then duro15 and the
		' conditional duro17.
		FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
		If LOF(1) / 600 = 0 Then
			FileClose()
		Else
			FileClose()
			FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
			PrintLine(1, "CAMBIOS")
			FileClose()
			
			FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*BONOS
			FileOpen(1, CurDir & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*HORAS EXTRA
			FileOpen(1, CurDir & "\RECORD7.TXT", OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			
			'*OTRAS PERCEPCIONES
			FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
			PrintLine(1, "")
			FileClose(1)
			FileClose()
			
			duro15.ShowDialog()
			duro15.Close()
			
			FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
			Input(1, Dje)
			FileClose(1)
			
			FileOpen(1, La400.Text & "MOVNOM" & Dje & ".TXT", OpenMode.Random, , , 600)
			If LOF(1) / 600 = 0 Then
				FileClose()
			Else
				FileClose()
				
				'PERCEPCIONES
				duro17.ShowDialog()
				duro17.Close()
			End If
		End If
		
		update1()
	End Sub
	
	Sub REP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep3.Click
		duro30.ShowDialog()
		duro30.Close()
	End Sub
	
	Sub REP4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep4.Click
		
		duro31.ShowDialog()
		duro31.Close()
		
	End Sub
	
	Sub REP5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep5.Click
		
		duro32.ShowDialog()
		duro32.Close()
		
	End Sub
	
	Sub REP6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep6.Click
		
		duro54.ShowDialog()
		duro54.Close()
		
	End Sub
	
	Sub SAL1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Close()
	End Sub
	
	'Eliminación de movimientos
	Sub uti13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uti13.Click
		Dim Opcion, Respuesta, Conteo_Fijo, Archivo As String
		
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, Archivo)
		FileClose(1)
		
		' "AAAA" is only the default text offered in the input box.
		Conteo_Fijo = "AAAA"
		
		Opcion = InputBox("Teclear con cuatro digitos el Año que desea eliminar.", "PERIODO", Strings.Right(Conteo_Fijo, 4))
		' A length other than four falls through this empty branch straight to update1, with
		' nothing deleted.
		If Len(Opcion) <> 4 Then
		ElseIf Val(Opcion) <= 0 Then
			GoTo NO_IMPRIME
		Else
			Respuesta = MsgBox("LA INFORMACION DEL EJERCICIO " & Strings.Right(Opcion, 4) & " SERA BORRADA ", MsgBoxStyle.OkCancel)
			' Under Option Strict Off the MsgBox result is stored as text, and OK converts to "1".
			' Cancel gives "2" and goes to the else branch.
			If Respuesta = "1" Then
				' For year "2024", Right gives "24", so the target is La400.Text & "NOM24" & the
				' MCIA code & ".TXT". Opening in Random mode first creates the file if it is
				' missing, so the Kill that follows has a file to remove.
				FileOpen(1, La400.Text & "NOM" & Strings.Right(Opcion, 2) & Archivo & ".TXT", OpenMode.Random)
				FileClose()
				Kill(La400.Text & "NOM" & Strings.Right(Opcion, 2) & Archivo & ".TXT")
				MsgBox("LA INFORMACION HA SIDO BORRADA")
			Else
				GoTo NO_IMPRIME
			End If
		End If
NO_IMPRIME:
		update1()
	End Sub
	
	Sub uti14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uti14.Click
		duro06.ShowDialog()
		duro06.Close()
	End Sub
	
	Sub uti15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uti15.Click
		
		duro07.ShowDialog()
		duro07.Close()
		
	End Sub
	
	Sub uti16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uti16.Click
		duro73.ShowDialog()
		duro73.Close()
	End Sub
	
	Sub UTI2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uti2.Click
		
		duro35.ShowDialog()
		duro35.Close()
		
	End Sub
	
	'Cambio del Eurodolar
	Private Sub Command18_Click()
		' RECORD3.TXT and RECORD4.TXT are each overwritten with 0 before duro37 is shown.
		FileOpen(1, CurDir & "\RECORD3.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		
		FileOpen(1, CurDir & "\RECORD4.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)
		
		duro37.ShowDialog()
		duro37.Close()
		
	End Sub
	
	Sub UTI4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uti4.Click
		
		' This and the remaining report and utility handlers only show a form modally, with no
		' file checks and no update1 afterwards.
		duro38.ShowDialog()
		duro38.Close()
		
	End Sub
	
	Sub REP9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep9.Click
		
		duro64.ShowDialog()
		duro64.Close()
		
	End Sub
	
	Sub REP8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rep8.Click
		
		duro34.ShowDialog()
		duro34.Close()
		
	End Sub
End Class
