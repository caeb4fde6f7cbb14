Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro46
    Inherits System.Windows.Forms.Form

    Public WithEvents List1 As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents La400 As System.Windows.Forms.Label

	''' <summary>
	''' Changes the key of the employee selected in List1. The old key is the item's last 4
	''' characters. The new key is typed in and searched for in MSTNOM. If it already exists, OK
	''' must be pressed to go on. The duro464 marker is then created, and MSTNOM and the NOM period
	''' file are rebuilt without the old key's records. Those records go, rewritten with the new
	''' key, to ALTAS and MOVNOM. After MSTEMP and MSTDAT run, the marker is removed and the form is
	''' reloaded.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
Dim ind As Integer
Dim precon As Double
Dim clave As String
Dim reg As String
Dim llave As String
Dim clave1 As String
Dim con As Double
Dim dato As String
Dim rr As Double
Dim tconsu1 As Double
Dim mitad As Double
Dim temp As String
Dim parteentera As Double
Dim parteentera2 As Double
Dim parteentera3 As Double
Dim nombre As String
Dim tex45 As String
Dim rr2 As Double
Dim response As String

' Both buffers are 600 characters, which is the record length used by every random file opened
' below.
Dim registro As String = New String(" ", 600)
Dim reg1 As String = New String(" ", 600)

	With List1
			If .SelectedIndex > - 1 Then
				If .SelectedIndex > - 1 Then 
					ind = .SelectedIndex
					' clave holds the old key, and it is the value matched against columns 1 to 4
					' of each record in the copy loops below.
					clave = Microsoft.VisualBasic.Right(List1.Items(ind), 4)
				End If
				nombre = Microsoft.VisualBasic.Left(List1.Items(ind), 37)
750:      FileOpen(1, (CurDir() & "\MCIA.TXT"), OpenMode.Input)
          ' The first field of MCIA.TXT is appended to every data file name, so all files belong
          ' to the same set.
          Input(1, tex45)
          FileClose(1)
		 ' This handler stays active for the rest of the procedure, so any later file error also
		 ' jumps to 11111 and ends the sub without a FileClose; once the duro464 marker is made,
		 ' 11113 first closes the files and removes it.
		 On Error GoTo 11111
Dim err4 As String = New String(" ", 5)
err4 = "Error"
' Five rounds of write, delete and rename in the La400 folder; if any of them raises an error, the
' sub ends before any payroll file is touched.
For ocho As Double = 1 To 5
' Each file is opened as random access with 5-byte records, and the word "Error" is written to
' record 1.
FileOpen(1, La400.Text & "errorred" & tex45 & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
FilePut(1, err4, 1, True)
FileClose(1)
FileOpen(1, La400.Text & "errorred1" & tex45 & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
FilePut(1, err4, 1, True)
FileClose(1)
Kill(La400.Text & "errorred" & tex45 & ".txt")
Rename(La400.Text & "errorred1" & tex45 & ".txt", La400.Text & "errorred" & tex45 & ".txt")
Next ocho
FileClose()
							GoTo 1
11113:
							FileClose()
							If (Dir(La400.Text & "duro464" & tex45 & ".txt") <> "") Then Kill(La400.Text & "duro464" & tex45 & ".txt")
11111:
							GoTo 11112
1:        If (Dir(La400.Text & "duro464" & tex45 & ".txt") <> "") Then
						
								' While another run's marker file exists, this line checks again
								' with no delay, so the sub waits until that marker is deleted.
								GoTo 1
					End If
          FileOpen(1, (La400.Text & "FEDIA" & tex45 & ".TXT"), OpenMode.Input)
          Input(1, temp)
          FileClose(1)
2010:     FileOpen(1, (La400.Text & ("MSTNOM" & tex45 & ".TXT")), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
					rr = 1
					' An empty MSTNOM ends the sub before any key is asked for.
					If LOF(1) / 600 = 0 Then GoTo fin
									' Pressing Cancel returns an empty string, which ends the sub.
									clave1 = InputBox("Teclear Clave del Trabajador", nombre)
									
									If clave1 = "" Then
											FileClose()
											GoTo fin
									End If
									' A key with no leading number, such as "abc", has Val 0 and
									' is rejected.
									If Val(clave1) <= 0 Then
											FileClose()
											GoTo fin
									 End If
								 ' Pads or cuts the key to exactly 4 characters. For example, "12"
								 ' becomes "12  " and "123456" becomes "1234". Because of the
								 ' padding, "12" will not match a stored "0012".
								 clave1 = Microsoft.VisualBasic.Left((clave1 + "    "), 4)
								 If clave1 = "    " Then GoTo fin
								 llave = clave1
							 ' Control goes to the search at 1800. The search comes back through
							 ' 2012, with precon set to 1 only if the key was found.
							 GoTo 1800
2012:     If precon = 1 Then
								 precon = 0
								 GoTo 1980
					 End If
						 
	
2011:     FileOpen(9, (La400.Text & "duro464" & tex45 & ".txt"), OpenMode.Output)
				  ' From here until the marker is removed, the error handler jumps to 11113, which
				  ' deletes the marker.
				  PrintLine(9, 1)
				  FileClose(9)
				  On Error GoTo 11113
		
		
	ProgressBar1.Minimum = 0
	ProgressBar1.Maximum = LOF(1) / 600
	ProgressBar1.Visible = True
			
			' JUAN is a scratch file that receives every record being kept, numbered from 1 by
			' con.
			FileOpen(2, (La400.Text & "JUAN" & tex45 & ".TXT"), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
            con = 1
            FileOpen(5, (La400.Text & "ALTAS" & tex45 & ".TXT"), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
            tconsu1 = 1
            ' The period file is chosen by the last two characters read from FEDIA; for example,
            ' "07" selects NOM07.
            FileOpen(3, (La400.Text & "NOM" & Microsoft.VisualBasic.Right(temp, 2) & tex45 & ".TXT"), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
            FileOpen(4, (La400.Text & "MOVNOM" & tex45 & ".TXT"), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
            con = 1
            rr = 1
4390:       Do While rr <= LOF(1) / 600
4400:           FileGet(1, registro, rr, True)
4410:           If Mid(registro, 1, 4) = clave Then
                
                Else
4420:               FilePut(2, registro, CInt(con), True)
                    con = con + 1
                    GoTo 4435
                End If
4430:           Mid(registro, 1, 4) = clave1
                ' For example, if MSTNOM has 5 records and one has key "0012", JUAN gets 4
                ' records. ALTAS record 1 gets that employee under the new key, so the employee
                ' leaves MSTNOM.
                FilePut(5, registro, CInt(tconsu1), True)
                tconsu1 = tconsu1 + 1
4435:           ProgressBar1.Value = rr
            rr = rr + 1
            Loop
4440:       FileClose(1)
            FileClose(2)
            ' Rename fails if the target exists, so the old file must be deleted first.
            Kill(La400.Text & "MSTNOM" & tex45 & ".TXT")
            Rename(La400.Text & "JUAN" & tex45 & ".TXT", La400.Text & "MSTNOM" & tex45 & ".TXT")
            ' The earlier Rename took JUAN's name away, so this opens an empty JUAN for the period
            ' file.
            FileOpen(2, (La400.Text & "JUAN" & tex45 & ".TXT"), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
            con = 1
            ' An empty period file leaves NOM and MOVNOM untouched.
            If LOF(3) / 600 = 0 Then
            Else
            
            		 ProgressBar1.Minimum = 0
					  ProgressBar1.Maximum = LOF(3) / 600
					  ProgressBar1.Visible = True
					  
            	 tconsu1 = 1
            	rr = 1
            	con = 1
4441:       	Do While rr <= LOF(3) / 600
                FileGet(3, registro, rr, True)
                If Mid(registro, 1, 4) = clave Then
                
                Else
                    FilePut(2, registro, CInt(con), True)
                    con = con + 1
                    GoTo 4444
                End If
4443:           Mid(registro, 1, 4) = clave1
                ' Period records of the employee go to MOVNOM under the new key, starting at
                ' record 1.
                FilePut(4, registro, CInt(tconsu1), True)
                tconsu1 = tconsu1 + 1
4444:           ProgressBar1.Value = rr
            	rr = rr + 1
            
				Loop
4450:       	FileClose()
            	Kill(La400.Text & "NOM" & Microsoft.VisualBasic.Right(temp, 2) & tex45 & ".TXT")
            	Rename(La400.Text & "JUAN" & tex45 & ".TXT", La400.Text & "NOM" & Microsoft.VisualBasic.Right(temp, 2) & tex45 & ".TXT")
          End If
4460:       FileClose()
 		 ' MSTEMP and MSTDAT are both called only after every file number has been closed.
 		 Call MSTEMP()
						FileClose()
		    Call MSTDAT()
			
					 
	' Deleting the marker releases any other run that is waiting at label 1.
	If (Dir(La400.Text & "duro464" & tex45 & ".txt") <> "") Then
								Kill(La400.Text & "duro464" & tex45 & ".txt")
					End If
					
            ' Opening MOVNOM in random mode creates it if it does not exist, so it is present
            ' before the form reloads.
            FileOpen(1, (La400.Text & "MOVNOM" & tex45 & ".TXT"), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
            FileClose()
            Call duro46_LOAD1(Me, New System.EventArgs())
            
					GoTo fin
	
1800:                   rr2 = LOF(1) / 600
                        ' The search over MSTNOM starts at the last record. Each pass halves the
                        ' step mitad, which needs the records to be sorted by their first 4
                        ' characters.
                        rr = LOF(1) / 600
                        parteentera = Int(rr)
                        parteentera3 = rr - parteentera + 1
      				

1810:                   parteentera2 = rr2
						' For example, with 8 records, mitad starts at 8 and the first record read
						' is 8.
						mitad = rr
1820:                   If LOF(1) = 0 Then
								GoTo 2012
						End If   
1830:                   If rr2 < 1 Then
                                ' The record number is kept between 1 and the record count before
                                ' each read.
                                rr2 = 1
                        End If
1840:                   If rr2 > LOF(1) / 600 Then
                                rr2 = LOF(1) / 600
                        End If
1850:                   FileGet(1, reg1, rr2, True)
									
1860:                   If mitad < 0.01 Then GoTo 2012

1870:                   reg = reg1
1880:                   parteentera2 = parteentera2 / 2
                        mitad = mitad / 2
1890:                   dato = Mid(reg, 1, 4)
1900:                   If dato > llave Then
                            rr2 = rr2 - parteentera2
                            rr = rr - mitad
                            ' The record read next is the whole part of rr. With 8 records and a
                            ' stored key above the new one, rr goes from 8 to 4 and then to 2.
                            rr2 = Int(rr)
parteentera = Int(rr)
parteentera3 = rr - parteentera + 1
                        Else
1910:                       If dato < llave Then
                                rr2 = rr2 + parteentera2
                                rr = rr + mitad
                                rr2 = Int(rr)
parteentera = Int(rr)
parteentera3 = rr - parteentera + 1
                            Else
                                ' Equal keys mean the new key already exists.
                                GoTo 1920
                            End If
                        End If
                    GoTo 1830
1920:               precon = 1
					GoTo 2012
1980:               response = MsgBox("Desea continuar ", MsgBoxStyle.OkCancel, "La clave del Empleado ya existe.")

                    ' The OK button gives MsgBoxResult 1, which becomes "1" here. Cancel gives "2"
                    ' and goes to fin.
                    If response = "1" Then
                       
                        ' Pressing OK continues the change even though the key is already in use.
                        GoTo 2011
                    
                    Else
                        GoTo fin
                    End If
			Else
				Call MsgBox("No hay Empleado seleccionado.", MsgBoxStyle.OkOnly, Nothing)
			End If
		End With
' Every path ends by closing all open files.
fin:
		450:     FileClose()
11112:
	End Sub
	
	''' <summary>
	''' Counts the MSTNOM records marked "A" in column 5. Only when there are more than 1000 of
	''' them, it writes the 4-digit total record count into the first record of the CLAVE file. The
	''' form closes in every case.
	''' </summary>
	Private Sub command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		
		Dim tex45 As String
Dim cen As Double
Dim reg As String = New String(" ", 600)
Dim contador As Object
Dim roda As Double
Dim cen2 As String
Dim announc As String
	FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
	Input(1, tex45)
	FileClose(1)
	
Dim letra as string =New String(" ",21)
' CHECK.TXT is read as a single 21-byte record.
FileOpen(1, CurDir() + "\CHECK.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 21)
	FileGet(1, letra, 1, True)
	FileClose(1)
	
	' A CHECK record ending in LF CR LF skips the update entirely.
	if Microsoft.VisualBasic.Right(letra,3)=chr(10)&chr(13)&chr(10) then
		goto fin2
	end if
	
	
	
	FileOpen(1, (La400.Text & "MSTNOM" & tex45 & ".TXT"), OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
	contador = 1
	cen = 0
	' roda is the number of 600-byte records in MSTNOM.
	roda = LOF(1) / 600
	cen2=Str(roda)
	' Str puts a leading space before positive numbers, and that space is dropped here. For
	' example, 37 records become "0037". Above 9999, only the last 4 digits remain, so 12345
	' becomes "2345".
	cen2=Microsoft.VisualBasic.Right("0000" & Microsoft.VisualBasic.Right(cen2, Len(cen2) - 1), 4)
9710:      If contador > LOF(1) / 600 Then
9720:           FileClose()
            contador = 0
            GoTo 9800
        End If
9730:   FileGet(1, reg, contador, True)
     If Mid(reg,5, 1) = "A" Then
	cen = cen + 1
		
    End If
9760:   contador = contador + 1
        GoTo 9710
		
		
9800:
		Dim contclave As String = New String(" ", 20)
		' The active count (records with "A" in column 5) only decides whether an update happens.
		' The digits written are the total record count.
		if cen>1000 then
			' A missing CLAVE file closes the form without writing anything.
			If (Dir(La400.Text & "CLAVE" & tex45 & ".TXT") = "") Then
		GoTo fin2
	End If
	    FileOpen(1, La400.Text & "CLAVE" & tex45 & ".TXT", OpenMode.Random)
		FileGet(1, contclave, 1, True)
		' The record is held in announc while the file numbers are closed, then copied back before
		' the digits are placed.
		announc=contclave
		FileClose(1)
		FileClose()
		contclave=announc
			' The four digits go into positions 2, 5, 9 and 12; for example, "1234" places 1, 2, 3
			' and 4 there.
			Mid(contclave, 2, 1) = Mid(cen2, 1,1)
			Mid(contclave, 5, 1) = Mid(cen2, 2,1)
			Mid(contclave, 9, 1) = Mid(cen2, 3,1)
			Mid(contclave, 12, 1) = Mid(cen2, 4,1)
	FileOpen(1, La400.Text & "CLAVE" & tex45 & ".TXT", OpenMode.Random)
	FilePut(1, contclave, 1, True)
	FileClose(1)
	FileClose()
		else
		end if

fin2:
            ' Close() closes this form.
            Close()

	End Sub
End Class
