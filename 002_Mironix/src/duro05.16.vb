Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts this year's NOM file from 500- to 600-character records by appending 99 spaces and
    ''' a "$" to each. The file name uses the last two characters of the first FEDIA field. A file
    ''' whose first record already ends in "$" counts as converted.
    ''' </summary>
    Private Sub RESPALDO1()
        Dim nombre As Object
        Dim registro As String
        Dim f As Object
        Dim registroext As String
        Dim nombrestotales, nombrestotales1 As String
        Dim anoactivo As String

        nombrestotales = New String(" ", 600)
        registro = New String(" ", 500)
        registroext = New String(" ", 600)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, anoactivo)
        FileClose(1)

        FileOpen(1, La400.Text + "FEDIA" + anoactivo + ".TXT", OpenMode.Input)
        Input(1, nombrestotales1)
        FileClose(1)

        FileOpen(3, La400.Text + "NOM" + Microsoft.VisualBasic.Right(nombrestotales1, 2) + anoactivo + ".TXT", OpenMode.Random, , , 600)
        f = 1
        nombre = 1

        ' Nothing compares as zero here, so only an empty file is skipped.
        If LOF(3) / 600 = Nothing Then
            FileClose()
            GoTo salida
        End If

        FileGet(3, nombrestotales, f)
        If Mid(nombrestotales, 600, 1) = "$" Then
            ' A length that is not a multiple of 600 means the last record is short. For example,
            ' 1450 bytes gives 2 full records and 250 bytes in record 3.
            If LOF(3) / 600 <> Int(LOF(3) / 600) Then
                FileGet(3, nombrestotales, Int(LOF(3) / 600) + 1)
                ' Pads the short record to 600 characters so it can carry the "$" marker. After
                ' the write the file is a whole multiple of 600 (1450 becomes 1800).
                nombrestotales1 = Microsoft.VisualBasic.Left(Trim(nombrestotales) & Space(600), 600)
                Mid(nombrestotales1, 600, 1) = "$"
                nombrestotales = LSet(nombrestotales1, Len(nombrestotales1))
                FilePut(3, nombrestotales, (Int(LOF(3) / 600) + 1))
            End If
            FileClose()
            GoTo salida
        Else

            ' Only a first record with a digit or "D" at position 5 is taken as the 500-character
            ' layout. Anything else is left untouched.
            If Not ((Mid(nombrestotales, 5, 1) >= "0" And Mid(nombrestotales, 5, 1) <= "9") Or Mid(nombrestotales, 5, 1) = "D") Then
                FileClose()
                GoTo salida
            End If

        End If

        FileClose()
        FileOpen(3, La400.Text + "NOM" + Microsoft.VisualBasic.Right(nombrestotales1, 2) + anoactivo + ".TXT", OpenMode.Random, , , 500)
        f = 1
        nombre = 1
        ProgressBar1.Minimum = 0

        ' Value is set to the record number in the loop, so it must not exceed this record count.
        ProgressBar1.Maximum = LOF(3) / 500

        ProgressBar1.Visible = True
        FileOpen(1, La400.Text + "EXTRA.TXT", OpenMode.Random, , , 600)
        ' Runs while f is at most LOF/500; a 1000-byte file copies records 1 and 2.
        Do Until (f > LOF(3) / 500)
            FileGet(3, registro, f)
            ' 500 + 99 + 1 = 600 characters, so the "$" lands at position 600, which is where the
            ' check above looks to skip converted files.
            registroext = registro & Space(99) & "$"
            FilePut(1, registroext, nombre)
            nombre = nombre + 1
            ProgressBar1.Value = f
            f = f + 1
        Loop
        nombre = 1
        ' Closes both the source and EXTRA.TXT, which must be closed before the delete and rename
        ' below.
        FileClose()

        ' The old file is deleted first because Rename will not overwrite an existing file. Until
        ' Rename finishes, the converted data exists only as EXTRA.TXT.
        Kill(La400.Text + "NOM" + Microsoft.VisualBasic.Right(nombrestotales1, 2) + anoactivo + ".TXT")
        Rename(La400.Text + "EXTRA.TXT", La400.Text + "NOM" + Microsoft.VisualBasic.Right(nombrestotales1, 2) + anoactivo + ".TXT")

salida:
        ' Every exit path reaches this, so the bar is hidden whether or not a conversion ran.
        ProgressBar1.Visible = False

    End Sub
    ''' <summary>
    ''' Same conversion for MSTNOM of the active year. Here the old layout is recognised by "I" or
    ''' "A" at position 5.
    ''' </summary>
    Private Sub RESPALDO2()
        Dim nombre As Object
        Dim registro As String
        Dim f As Object
        Dim registroext As String
        Dim nombrestotales, nombrestotales1 As String
        Dim anoactivo As String

        nombrestotales = New String(" ", 600)
        registro = New String(" ", 500)
        registroext = New String(" ", 600)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, anoactivo)
        FileClose(1)

        FileOpen(1, La400.Text + "FEDIA" + anoactivo + ".TXT", OpenMode.Input)
        Input(1, nombrestotales1)
        FileClose(1)

        FileOpen(3, La400.Text + "MSTNOM" + anoactivo + ".TXT", OpenMode.Random, , , 600)
        f = 1
        nombre = 1

        If LOF(3) / 600 = Nothing Then
            FileClose()
            GoTo salida
        End If

        FileGet(3, nombrestotales, f)
        If Mid(nombrestotales, 600, 1) = "$" Then
            If LOF(3) / 600 <> Int(LOF(3) / 600) Then
                FileGet(3, nombrestotales, Int(LOF(3) / 600) + 1)
                nombrestotales1 = Microsoft.VisualBasic.Left(Trim(nombrestotales) & Space(600), 600)
                Mid(nombrestotales1, 600, 1) = "$"
                nombrestotales = LSet(nombrestotales1, Len(nombrestotales1))
                FilePut(3, nombrestotales, (Int(LOF(3) / 600) + 1))
            End If
            FileClose()
            GoTo salida
        Else

            If Not (Mid(nombrestotales, 5, 1) = "I" Or Mid(nombrestotales, 5, 1) = "A") Then
                FileClose()
                GoTo salida
            End If

        End If

        FileClose()
        FileOpen(3, La400.Text + "MSTNOM" + anoactivo + ".TXT", OpenMode.Random, , , 500)
        f = 1
        nombre = 1
        ProgressBar1.Minimum = 0

        ProgressBar1.Maximum = LOF(3) / 500

        ProgressBar1.Visible = True
        FileOpen(1, La400.Text + "EXTRA.TXT", OpenMode.Random, , , 600)
        Do Until (f > LOF(3) / 500)
            FileGet(3, registro, f)
            registroext = registro & Space(99) & "$"
            FilePut(1, registroext, nombre)
            nombre = nombre + 1
            ProgressBar1.Value = f
            f = f + 1
        Loop
        nombre = 1
        FileClose()

        Kill(La400.Text + "MSTNOM" + anoactivo + ".TXT")
        Rename(La400.Text + "EXTRA.TXT", La400.Text + "MSTNOM" + anoactivo + ".TXT")

salida:
        ProgressBar1.Visible = False

    End Sub
    ''' <summary>
    ''' Same conversion for MOVNOM of the active year, using the digit-or-"D" test.
    ''' </summary>
    Private Sub RESPALDO3()
        Dim nombre As Object
        Dim registro As String
        Dim f As Object
        Dim registroext As String
        Dim nombrestotales, nombrestotales1 As String
        Dim anoactivo As String

        nombrestotales = New String(" ", 600)
        registro = New String(" ", 500)
        registroext = New String(" ", 600)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, anoactivo)
        FileClose(1)

        FileOpen(1, La400.Text + "FEDIA" + anoactivo + ".TXT", OpenMode.Input)
        Input(1, nombrestotales1)
        FileClose(1)

        FileOpen(3, La400.Text + "MOVNOM" + anoactivo + ".TXT", OpenMode.Random, , , 600)
        f = 1
        nombre = 1

        If LOF(3) / 600 = Nothing Then
            FileClose()
            GoTo salida
        End If

        FileGet(3, nombrestotales, f)
        If Mid(nombrestotales, 600, 1) = "$" Then
            If LOF(3) / 600 <> Int(LOF(3) / 600) Then
                FileGet(3, nombrestotales, Int(LOF(3) / 600) + 1)
                nombrestotales1 = Microsoft.VisualBasic.Left(Trim(nombrestotales) & Space(600), 600)
                Mid(nombrestotales1, 600, 1) = "$"
                nombrestotales = LSet(nombrestotales1, Len(nombrestotales1))
                FilePut(3, nombrestotales, (Int(LOF(3) / 600) + 1))
            End If
            FileClose()
            GoTo salida
        Else

            If Not ((Mid(nombrestotales, 5, 1) >= "0" And Mid(nombrestotales, 5, 1) <= "9") Or Mid(nombrestotales, 5, 1) = "D") Then
                FileClose()
                GoTo salida
            End If

        End If

        FileClose()
        FileOpen(3, La400.Text + "MOVNOM" + anoactivo + ".TXT", OpenMode.Random, , , 500)
        f = 1
        nombre = 1
        ProgressBar1.Minimum = 0

        ProgressBar1.Maximum = LOF(3) / 500

        ProgressBar1.Visible = True
        FileOpen(1, La400.Text + "EXTRA.TXT", OpenMode.Random, , , 600)
        Do Until (f > LOF(3) / 500)
            FileGet(3, registro, f)
            registroext = registro & Space(99) & "$"
            FilePut(1, registroext, nombre)
            nombre = nombre + 1
            ProgressBar1.Value = f
            f = f + 1
        Loop
        nombre = 1
        FileClose()

        Kill(La400.Text + "MOVNOM" + anoactivo + ".TXT")
        Rename(La400.Text + "EXTRA.TXT", La400.Text + "MOVNOM" + anoactivo + ".TXT")

salida:
        ProgressBar1.Visible = False


    End Sub

    Private Sub MainMenu1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked

    End Sub

    ''' <summary>
    ''' Opens the program or web address stored in DIURL.TXT through the shell.
    ''' </summary>
    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        Dim programa As String
        'declara el proceso

        FileOpen(1, La400.Text + "DIURL.TXT", OpenMode.Input)
        Input(1, programa)

        FileClose(1)

        ' These checks run in order on the already shortened text, so a trailing "0", "1", "2" or
        ' "3" is removed at most once each and only in that order. "site10" becomes "site", while
        ' "site01" only loses the "1".
        If Microsoft.VisualBasic.Right(programa, 1) = "0" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If

        If Microsoft.VisualBasic.Right(programa, 1) = "1" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If
        If Microsoft.VisualBasic.Right(programa, 1) = "2" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If
        If Microsoft.VisualBasic.Right(programa, 1) = "3" Then
            programa = Microsoft.VisualBasic.Left(programa, Len(programa) - 1)
        End If

        ' Mono's shell execute never reaches the desktop's opener (xdg-open) for an address, so it is handed to it here.
        System.Diagnostics.Process.Start("xdg-open", programa)
        update1()

    End Sub

    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        ' Shown modally, so this handler waits until the dialog is closed.
        duro47.ShowDialog()
        duro47.Close()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        duro36.ShowDialog()
        duro36.Close()
    End Sub

    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        duro43.ShowDialog()
        duro43.Close()
    End Sub

    ''' <summary>
    ''' Asks for a screen scale from 0 to 7, stores it in SIZE.TXT, then resizes and recentres the
    ''' window.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim uaa, uab As Double
        Dim sizedefault As String

        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Input(1, uaa)
        Input(1, uab)
        FileClose(1)
        ' A stored factor outside 1.0 to 1.7 in steps of 0.1 leaves the InputBox default empty.
        If uaa = 1 Then sizedefault = "0"
        If uaa = 1.1 Then sizedefault = "1"
        If uaa = 1.2 Then sizedefault = "2"
        If uaa = 1.3 Then sizedefault = "3"
        If uaa = 1.4 Then sizedefault = "4"
        If uaa = 1.5 Then sizedefault = "5"
        If uaa = 1.6 Then sizedefault = "6"
        If uaa = 1.7 Then sizedefault = "7"


        Dim respu As String
        respu = InputBox("Teclear Del 0 AL Numero 7", "Cambios a la Medida de las Pantallas", sizedefault, , )
        ' An empty answer, including Cancel, leaves SIZE.TXT and the window unchanged.
        If respu = "" Then
            FileClose()
            GoTo salida
        End If

        ' Each digit n sets both factors to 1 + n/10. Any other answer exits without saving.
        If respu = "0" Then
            uaa = 1
            uab = 1
        ElseIf respu = "1" Then
            uaa = 1.1
            uab = 1.1
        ElseIf respu = "2" Then
            uaa = 1.2
            uab = 1.2
        ElseIf respu = "3" Then
            uaa = 1.3
            uab = 1.3
        ElseIf respu = "4" Then
            uaa = 1.4
            uab = 1.4
        ElseIf respu = "5" Then
            uaa = 1.5
            uab = 1.5
        ElseIf respu = "6" Then
            uaa = 1.6
            uab = 1.6
        ElseIf respu = "7" Then
            uaa = 1.7
            uab = 1.7
        Else
            GoTo salida
        End If

        Dim registro As String

        registro = New String(" ", 22)
        ' Builds the 22-character record: each factor padded to 8 characters with 6 spaces
        ' between. Str adds a leading space and always uses "." as the decimal point, giving " 1.2
        ' " for scale 2.
        registro = Microsoft.VisualBasic.Left(Str(uaa) & Space(8), 8) & Space(6) & Microsoft.VisualBasic.Left(Str(uab) & Space(8), 8)


        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Random, , , 22)

        FilePut(1, registro, 1)
        FileClose(1)
        ' The window is sized from the values read back from the file, not from the ones just
        ' chosen.
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Input(1, uaa)
        Input(1, uab)
        FileClose(1)


        Dim nuevalta, nuevoancho As Double
        ' The base client area is 648 by 467, scaled by the factors. Scale 2 gives 777.6 by 560.4,
        ' rounded to 778 by 560.
        nuevalta = 467 * uaa
        nuevoancho = 648 * uab
        ClientSize = New Size(nuevoancho, nuevalta)

        Dim corx, cory As Double

        ' Uses the outer size that follows the new ClientSize, so the whole window, borders
        ' included, is centred on the primary screen.
        cory = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        corx = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Location = New Point(corx, cory)

        update1()
salida:
        FileClose()

    End Sub

    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    Private Structure ControlPositionType1
        Dim Left_Renamed1 As Single
        Dim Top_Renamed1 As Single
        Dim Width_Renamed1 As Single
        Dim Height_Renamed1 As Single
        Dim FontSize1 As Single
    End Structure

    Private Structure ControlPositionType2
        Dim Left_Renamed2 As Single
        Dim Top_Renamed2 As Single
        Dim Width_Renamed2 As Single
        Dim Height_Renamed2 As Single
        Dim FontSize2 As Single
    End Structure

End Class
