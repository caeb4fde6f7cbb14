' Two button handlers on a form keep a set of data files in step. Button3_Click first asks for
' confirmation. It then writes the current folder to PATH5.TXT in the folder shown in Label23,
' stores that folder with a trailing backslash in La400, and switches into Label23's folder. There
' it calls RAMON, resets MCIA.TXT to the single value "0", copies image, readme and year-suffixed
' table files, and calls update1. Button1_Click later reads MCIA.TXT from the current folder and
' RECORD.TXT from La400's folder, and closes the form when the first value is not above the
' second.
Partial Public Class duro02
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' An empty list ends the click silently, while a list with nothing selected shows a
        ' message.
        If List1.Items.Count > 0 Then
            ' Si existe items en la lista
        Else
            Exit Sub
        End If
        If List1.SelectedIndex > -1 Then
            ' Si existe al menos uno seleccionado
        Else
            MsgBox("No hay empresa seleccionada.")
            Exit Sub
        End If

        ' Input reads only the first delimited field, so after Button3_Click has written its "0"
        ' record, CVR becomes "0". File number 1 is closed before the next FileOpen reuses it.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim CVR As String
        Input(1, CVR)
        FileClose(1)

        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
        Dim EMPR As Double
        Input(1, EMPR)
        FileClose(1)
        ' Val reads leading digits and treats non-numeric text as 0. For example, CVR "0" and EMPR
        ' 3 gives 0 <= 3, so the form closes, while CVR "5" against 3 leaves it open.
        If Val(CVR) <= EMPR Then
            Close()
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'para poder hacer backup
        Dim CMND, destino, origen, backup As String
        backup = New String(" "c, 2)
        Dim macro2 As Object = CreateObject("Scripting.FileSystemObject")
        ' MsgBox returns a MsgBoxResult that turns into its numeric text when stored in the
        ' String, so OK gives "1" and Cancel gives "2", matching CStr of the enum values compared
        ' below.
        CMND = MsgBox("ELIGIO ABRIR LA CARPETA DE DATOS LOCAL " & Chr(13) & "DESEA CONTINUAR ? ", MsgBoxStyle.OkCancel, "BUSQUEDA DE CARPETAS DE NOMINA")
        If CMND = CStr(MsgBoxResult.Ok) Then
            FileClose()
        ElseIf CMND = CStr(MsgBoxResult.Cancel) Then
            FileClose()
            Exit Sub
        End If
1:
        destino = Label23.Text
        origen = CurDir()
        ProgressBar1.Minimum = 0
        ' Maximum 17 matches the highest fixed step set below. Each step is set only when its file
        ' exists, so a missing file leaves the bar at its previous value.
        ProgressBar1.Maximum = 17
        ProgressBar1.Visible = True


        FileOpen(1, destino & "\PATH5.TXT", OpenMode.Output)
        ' PrintLine writes origen plus a backslash and a line break, the same text that goes into
        ' La400 next.
        PrintLine(1, origen & "\")
        FileClose(1)
        La400.Text = origen & "\"
        ProgressBar1.Value = 1
10:
        ' From here CurDir returns destino unless RAMON changes it, so MCIA.TXT below is written
        ' in that folder.
        ChDir(destino)
        RAMON()
        ProgressBar1.Value = 2

        backup = "0" & Chr(13) 'asigna el caracter 0 poque pudo ser que hubiera caracteres en la zona de memoria
        ' Record length 2 holds exactly "0" plus the carriage return. Passing True to FilePut
        ' writes the string as fixed length with no length prefix, so record 1 is just those two
        ' characters, and Input in Button1_Click reads back "0".
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 2)
        FilePut(1, backup, 1, True)
        FileClose()
        ProgressBar1.Value = 3
        ' From here any runtime error, including a failed copy, jumps straight to L0, skipping the
        ' remaining copies but still reaching update1.
        On Error GoTo L0 'ignora que no exita el logo de tarjeta en el caso3
        If Dir(origen & "\ima.bmp", FileAttribute.Normal) <> "" Then
            ' The FileSystemObject's copyfile takes source and then destination. La400 already
            ' ends in a backslash, so the file name is appended directly.
            macro2.copyfile(origen & "\ima.bmp", La400.Text & "ima.bmp")
            ProgressBar1.Value = 4
        End If
        If Dir(origen & "\logo.bmp", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\logo.bmp", La400.Text & "logo.bmp")
            ProgressBar1.Value = 5
        End If
        If Dir(origen & "\LEEME.TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\LEEME.TXT", La400.Text & "LEEME.TXT")
            ProgressBar1.Value = 6
        End If

        ' Strings.Right(DateString, 2) is the two-digit year, since DateString is "MM-dd-yyyy":
        ' "03-15-2024" gives "24", so the file looked for is TAR124.TXT.
        If Dir(origen & "\TAR1" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\TAR1" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "TAR1" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 7
        End If
        If Dir(origen & "\TAR2" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\TAR2" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "TAR2" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 8
        End If
        If Dir(origen & "\TAR3" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\TAR3" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "TAR3" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 9
        End If

        If Dir(origen & "\SEG1" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\SEG1" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG1" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 10
        End If
        If Dir(origen & "\SEG2" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\SEG2" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG2" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 11
        End If
        If Dir(origen & "\SEG3" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\SEG3" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG3" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 12
        End If
        If Dir(origen & "\SEG4" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\SEG4" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG4" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 13
        End If
        If Dir(origen & "\MIN1" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\MIN1" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "MIN1" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 14
        End If
        If Dir(origen & "\MIN2" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\MIN2" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "MIN2" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 15
        End If
        If Dir(origen & "\MIN3" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\MIN3" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "MIN3" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 15
        End If
        If Dir(origen & "\ISS" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\ISS" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "ISS" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 16
        End If
        If Dir(origen & "\UMA" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            macro2.copyfile(origen & "\UMA" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "UMA" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 17
        End If

' Both normal completion of the copies and any error after On Error arrive here, so update1 runs
' and the progress bar is hidden in either case.
L0:
12:
        update1()
        ProgressBar1.Visible = False
        Exit Sub
    End Sub
End Class
