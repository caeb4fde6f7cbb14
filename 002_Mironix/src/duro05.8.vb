' Event handlers for a menu form that work on per-company files. Most handlers first read a
' company code from MCIA.TXT in the current directory and add it to file names inside the folder
' held in La400.Text. They then scan or rewrite fixed-length random-access records, or write
' one-value RECORD*.TXT files before opening another form modally. Every handler reuses file
' number 1 (Command42 uses 2 and 3) and closes it before the next open, and many finish by calling
' update1. Command36 uses a duro052 marker file to keep two users from running the import at once.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    Private Sub Command34_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command34.Click
        Dim numerooo2 As Double
        Dim strCaracter As String
        Dim dato6 As String
        Dim conta_rec As Object
        Const Tamano_registro = 600
        Dim X2 As String
        Dim borrar As Object
        X2 = New String(" ", 600)
        ' The company code read here picks which MOVNOM file is checked and deleted below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, dato6)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & dato6 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, Tamano_registro)
        conta_rec = 1
        ' Opening in Random mode creates a missing file, so a missing MOVNOM file and an empty one
        ' both give 0 here and both show the message.
        If LOF(1) / Tamano_registro = 0 Then
            FileClose()
            MsgBox("NO EXISTE NOMINA EN PROCESO")
        Else
            ' The record count can be fractional, for example a 1500-byte file gives 2.5, so
            ' records 1 and 2 are scanned and the partial tail is not.
            Do While conta_rec <= LOF(1) / Tamano_registro
                FileGet(1, X2, conta_rec, True)
                ' A single record with T at position 499 stops the deletion before the user is
                ' asked anything.
                If Mid(X2, 499, 1) = "T" Then
                    MsgBox("ESTA NOMINA ESTA TIMBRADA.NO PUEDE BORRARLA")
                    FileClose()
                    Exit Sub
                End If
                conta_rec = conta_rec + 1
            Loop
            FileClose()
            FileClose()
            strCaracter = MsgBox(prompt:="LA NOMINA EN PROCESO SERA BORRADA", Buttons:=vbExclamation + vbOKCancel + vbDefaultButton1 + vbMsgBoxRight)
            ' MsgBox returns a MsgBoxResult, and assigning it to a String gives its number, so OK
            ' compares equal to "1" and Cancel ("2") exits.
            If strCaracter = CStr(1) Then
            Else
                Exit Sub
            End If
            Kill(La400.Text & "MOVNOM" & dato6 & ".TXT")
            ' Reopening after Kill creates an empty file, so numerooo2 is 0 and Str shows " 0" in
            ' Text8.
            FileOpen(1, La400.Text & "MOVNOM" & dato6 & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, Tamano_registro)
            numerooo2 = LOF(1) / Tamano_registro
            FileClose(1)
            Text8.Text = Str(numerooo2)
            ' Dir returns an empty string when nothing matches, so the RESPALDO copy is deleted
            ' only if it exists.
            borrar = Dir(La400.Text & "RESPALDO\MOVNOM" & dato6 & ".TXT")
            If borrar <> "" Then Kill(La400.Text & "RESPALDO\MOVNOM" & dato6 & ".TXT")
            MsgBox("LA NOMINA HA SIDO BORRADA")
        End If

    End Sub

    Private Sub Command35_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command35.Click
        Dim O1 As String
        O1 = New String(" ", 2)
        ' RECORD6 gets 3 and RECORD7 gets 0 before duro61 opens, so the files are already written
        ' when that dialog runs.
        FileOpen(1, CurDir() & "\RECORD6.TXT", OpenMode.Output)
        PrintLine(1, 3)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        duro61.ShowDialog()
        duro61.Close()
        duro23.Close()

        ' Two characters fill exactly the 2-byte record of RECORD10, overwriting record 1.
        O1 = " 0"
        FileOpen(1, CurDir() & "\RECORD10.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 2)
        FilePut(1, O1, 1, True)
        FileClose(1)

        duro17.ShowDialog()
        duro17.Close()
        update1()
    End Sub


    Private Sub Command36_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command36.Click
        Dim contador1 As Double
        Dim intResult As String
        Dim dato6 As String
        Dim realname As String

5:      intResult = MsgBox(prompt:="LOS DATOS DE LOS TRABAJADORES SE ACTUALIZARAN.", Buttons:=vbExclamation + vbOKCancel + vbDefaultButton1 + vbMsgBoxRight, Title:="IMPORTAR DATOS DEL SUA")
        ' OK continues at label 6 and runs the import. Cancel closes files and jumps to 30, which
        ' skips the import but still runs the key update below.
        If intResult = CStr(1) Then
            GoTo 6
        ElseIf intResult = CStr(2) Then
            FileClose()
            GoTo 30
        End If


6:      FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, dato6)
        FileClose(1)

        On Error GoTo 11111

        Dim ErrorStr As String

        ErrorStr = New String(" ", 5)
        ErrorStr = "Error"
        ' Each pass writes both files, deletes one and renames the other over it. If another user
        ' holds either file, the error jumps to 11111 and the import does not start. Once the
        ' duro052 marker is made, an error goes through 11113, which closes the files and removes it.
        For contador1 = 1 To 5
            FileOpen(1, La400.Text & "errorred" & dato6 & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, ErrorStr, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & dato6 & ".txt", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 5)
            FilePut(1, ErrorStr, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & dato6 & ".txt")
            Rename((La400.Text & "errorred1" & dato6 & ".txt"), (La400.Text & "errorred" & dato6 & ".txt"))
        Next

        FileClose()

        GoTo 1
11113:  FileClose()
        ' Removing the marker here keeps later runs from waiting on it forever. Control then falls
        ' into the 11111 message.
        If Dir(La400.Text & "duro052" & dato6 & ".txt") <> "" Then Kill(La400.Text & "duro052" & dato6 & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        ' Label 11112 is the end of the method, so an error path skips the key update.
        GoTo 11112

1:      If Dir(La400.Text & "duro052" & dato6 & ".txt") <> "" Then
            ' Repeats the check with no delay until the other run deletes its marker.
            GoTo 1
        Else
            FileOpen(1, La400.Text & "duro052" & dato6 & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            ' From here on, an error in any of the four steps goes to 11113, which removes the
            ' marker this run just created.
            On Error GoTo 11113

            NOM6_Click()

            OTRONOM6_Click()

            update1()

            duro12.COPIAR2(La400, ProgressBar1)
        End If
30:     ProgressBar1.Visible = False
        Dim HOY45 As Double
        Dim Y45 As String
        Dim BACK1 As Double
        Dim contador11 As Object
        Dim X2, numeroordena As String

        Dim X3 As String
        X2 = New String(" ", 600)
        X3 = New String(" ", 21)
        FileOpen(1, CurDir() & "\CHECK.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 21)
        FileGet(1, X3, 1, True)
        FileClose(1)
        ' If CHECK.TXT's 21-byte record ends in LF CR LF, counting and the CLAVE update are
        ' skipped.
        If Microsoft.VisualBasic.Right(X3, 3) = ControlChars.Lf + ControlChars.Cr + ControlChars.Lf Then
            GoTo 20
        Else
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, realname)
            FileClose(1)
            FileOpen(1, La400.Text & "MSTNOM" & realname & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
            contador11 = 1
            BACK1 = 0
            HOY45 = LOF(1) / 600
            numeroordena = Str(HOY45)
            ' Str puts a leading space on a positive number. That space is dropped and the result
            ' is padded to four digits, so 37 records give " 37", then "37", then "0037". Above
            ' 9999 records, only the last four digits remain.
            numeroordena = Microsoft.VisualBasic.Right("0000" & Microsoft.VisualBasic.Right(numeroordena, Len(numeroordena) - 1), 4)
10:         Do While contador11 <= LOF(1) / 600
                FileGet(1, X2, contador11, True)

                ' BACK1 counts the records with A at position 5.
                If Mid(X2, 5, 1) = "A" Then
                    BACK1 = BACK1 + 1
                End If
                contador11 = contador11 + 1
            Loop
            FileClose()
            contador11 = 0
11:         Dim C9 As String
            C9 = New String(" ", 20)
            ' CLAVE is rewritten only when more than 1000 such records exist and the CLAVE file is
            ' present.
            If BACK1 > 1000 Then
                If Dir(La400.Text & "CLAVE" & realname & ".TXT") = "" Then
                    GoTo 20
                Else
                    ' With no record length given, Random mode uses 128-byte records. The
                    ' 20-character C9 is read from record 1.
                    FileOpen(1, La400.Text & "CLAVE" & realname & ".TXT", OpenMode.Random)
                    FileGet(1, C9, 1, True)
                    Y45 = C9
                    FileClose(1)
                    FileClose()
                    C9 = Y45
                    ' The four digits go into positions 2, 5, 9 and 12, so "0037" puts 0, 0, 3 and
                    ' 7 there and leaves the other characters unchanged.
                    Mid(C9, 2, 1) = Mid(numeroordena, 1, 1)
                    Mid(C9, 5, 1) = Mid(numeroordena, 2, 1)
                    Mid(C9, 9, 1) = Mid(numeroordena, 3, 1)
                    Mid(C9, 12, 1) = Mid(numeroordena, 4, 1)
                    FileOpen(1, La400.Text & "CLAVE" & realname & ".TXT", OpenMode.Random)
                    FilePut(1, C9, 1, True)
                    FileClose(1)
                    FileClose()
                End If
            End If
        End If
20:     FileClose()
        ' The marker is removed on both the import and the skip path before leaving.
        If Dir(La400.Text & "duro052" & dato6 & ".txt") <> "" Then Kill(La400.Text & "duro052" & dato6 & ".txt")
        Exit Sub
11112:
    End Sub

    Private Sub Command38_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command38.Click
        On Error Resume Next
        MsgBox("Iniciar Recuperacion")
        ' Kill takes a wildcard here, deleting every file in the folder named duro plus four
        ' characters. On Error Resume Next ignores failures such as no match.
        Kill(La400.Text & "duro????.txt")
        MsgBox("Recuperacion Terminada")
    End Sub

    Private Sub Command39_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command39.Click
        duro71.ShowDialog()
        duro71.Close()
        update1()
    End Sub


    Private Sub Command4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command4.Click
        Dim housing1 As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, housing1)
        FileClose(1)
        ' Output mode replaces any earlier content, so the SUADOS file holds only the line C:.
        FileOpen(1, La400.Text & "SUADOS" & housing1 & ".TXT", OpenMode.Output)
        PrintLine(1, "C:")
        FileClose(1)
        update1()

    End Sub

    Private Sub Command41_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command41.Click
        duro77.ShowDialog()
        duro77.Close()
        update1()
    End Sub

    Private Sub Command42_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command42.Click
        Dim contaren1, contaren, mi5 As Object
        Dim C1, C2, nombre2 As String
        Dim conta2, conta3 As Object
        C1 = New String(" ", 128)
        C2 = New String(" ", 80)
        FileOpen(2, La400.Text & "LEEME.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 128)
        conta2 = 1
        conta3 = 1
        contaren1 = 1
        FileOpen(3, La400.Text & "MANUAL.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 80)
        ' The bound adds one so a partial last block is read. For example, a 300-byte file gives
        ' 3.34, so blocks 1 to 3 are processed.
        Do While contaren1 <= LOF(2) / 128 + 1
            FileGet(2, C1, contaren1, True)
            For contaren = 1 To Len(C1)
                ' mi5 starts as Nothing, which equals 0, so only the very first character is
                ' copied without the CR/LF checks. After that, mi5 stays 1.
                If mi5 = 0 Then
                    mi5 = 1
                    nombre2 = nombre2 + Mid(C1, contaren, 1)
                Else
                    ' LF characters are dropped. A CR ends the current line, which is padded or
                    ' cut to 80 characters and written as the next MANUAL record. Text after the
                    ' last CR is never written.
                    If Mid(C1, contaren, 1) = vbLf Then
                    ElseIf Mid(C1, contaren, 1) = vbCr Then
                        C2 = Strings.Left((nombre2 & Space(80)), 80)
                        FilePut(3, C2, CInt(conta3), True)
                        conta3 = conta3 + 1
                        nombre2 = ""
                    Else
                        nombre2 = nombre2 + Mid(C1, contaren, 1)
                    End If
                End If
            Next

            contaren1 = contaren1 + 1
        Loop
        FileClose()
        duro03.ShowDialog()
        duro03.Close()
    End Sub
    Public Sub UTI6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uti6.Click
        duro59.ShowDialog()
        duro59.Close()

    End Sub

    Public Sub UTI8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uti8.Click
        Dim dato7 As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, dato7)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        ' Val turns the company code into a number before it is written to RECORD1.
        PrintLine(1, Val(dato7))
        FileClose(1)

        duro04.ShowDialog()
        duro04.Close()
        update1()
    End Sub

    Public Sub NOM7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles nom7.Click
        Dim FILE_NO As String
        Const Tamano_registro = 600
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, FILE_NO)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & FILE_NO & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, Tamano_registro)
        ' The setup only runs when MOVNOM is empty. Otherwise the jump to 11112 still closes
        ' duro14 and calls update1, but never shows the form.
        If LOF(1) / Tamano_registro = 0 Then

            FileClose()
        Else
            FileClose()
            MsgBox("Existe nomina en proceso.Favor de acumularla")
            GoTo 11112
        End If
        ' RECORD1, RECORD3 and RECORD4 are reset to zero before duro14 opens.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        duro14.ShowDialog()
11112:  duro14.Close()
        update1()
    End Sub

    Public Sub REP1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rep1.Click
        duro28.ShowDialog()
        duro28.Close()

    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only when called by name. It resets the same three RECORD
    ''' files as NOM7 before showing duro19.
    ''' </summary>
    Private Sub REGRESAR_Click()
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "0")
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        duro19.ShowDialog()
        duro19.Close()
    End Sub
End Class
