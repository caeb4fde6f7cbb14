' Deletes every data file of one selected company after a typed passphrase and two OK
' confirmations, and passes a chosen company number to another form through a text file. Each file
' name is built from La400.Text, a fixed prefix and the company number, so La400.Text must end in
' a path separator. The shared state is the company count in RECORD.TXT, which the delete handler
' decrements when the last company is removed and the second handler uses as the upper bound for
' typed numbers. Both handlers use file number 1 and open and close it around each access, so only
' one file is open at a time.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro02
    Inherits System.Windows.Forms.Form

    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Its Text is used as the directory prefix for every company file and for RECORD.TXT; it is
    ''' concatenated with no separator added.
    ''' </summary>
    Friend WithEvents La400 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' ANSI shell call that returns nonzero when the path is an existing directory; used to decide
    ''' whether the RECCFD folder must be created before it is emptied and removed.
    ''' </summary>
    Private Declare Function PathIsDirectory Lib "shlwapi.dll" Alias "PathIsDirectoryA" (ByVal pszPath As String) As Integer


    ''' <summary>
    ''' The handler only reaches the deletions after three gates: the passphrase must match exactly,
    ''' a list item must be selected, and both warning boxes must return OK. Any other path jumps to
    ''' salicmd3, so the progress bar is hidden on every exit.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim cia As String
        Dim mcia As String
        Dim numdir As Integer
        Dim busqueda As String
        Dim respuesta As String
        Dim Record As String
        'BORRADO DE LOS DATOS DE UNA EMPRESA
        'LEE EL ARCHIVO MCIA.TXT PARA SABER CUANTAS EMPRESAS HAY Y SE ALMACENA EN LA VARIABLE (MCIA)
        FileOpen(1, CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, mcia)
        FileClose(1)
        'LEE EL ARCHIVO RECORD.TXT QUE TIENE EL NUMERO DE EMPRESAS QUE HAY
        FileOpen(1, La400.Text + "RECORD.TXT", OpenMode.Input)
        Input(1, Record)
        FileClose(1)

        respuesta = InputBox("TECLEAR LA CLAVE PARA BORRAR LOS DATOS DE LA EMPRESA. ")

        If respuesta = "BORRAR LOS DATOS DE LA EMPRESA" Then
        Else
            ' FileClose with no argument closes every open file number before leaving.
            FileClose()
            GoTo salicmd3
        End If

        If List1.SelectedIndex > -1 Then
            numdir = List1.SelectedIndex
            ' The company number is taken as the first two characters of the list item, for
            ' example "07" from an item that starts with "07"; CDbl below throws if those
            ' characters are not numeric.
            cia = Strings.Left(List1.Items(numdir), 2)
            respuesta = MsgBox("!!Una vez borrados no podra restaurarlos!!. " + "Desea continuar? ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.MsgBoxRight, "Este Programa Borra todos los datos de la Empresa")
            ' MsgBox returns a MsgBoxResult, which becomes "1" for OK and "2" for Cancel when
            ' stored in the String, so any answer other than OK cancels.
            If respuesta = CStr(1) Then
            Else : GoTo salicmd3
            End If

            'CONFIRMACION PARA LA ELIMINACION DE LA EMPRESA 
            respuesta = MsgBox("!!ULTIMA OPORTUDIDAD PARA CANCELAR!!. " + "Desea continuar? ", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.MsgBoxRight, "PRETENDE BORRAR TODOS LOS DATOS DE LA EMPRESA")
            If respuesta = CStr(1) Then
            Else : GoTo salicmd3
            End If

            ' Str puts a leading space before a positive number, and the next line drops that
            ' first character: "07" gives 7, Str gives " 7", and the result is "7", so file names
            ' read like CIA7.TXT and not CIA07.TXT.
            Dim claveenlazar As String = Str(CDbl(cia))
            Dim claveenlazar2 As String = Strings.Right(claveenlazar, Len(claveenlazar) - 1)
            claveenlazar = claveenlazar2

            Dim direccionenlazar As String
            ' 255 plus 70 dots gives a 325-character line that overwrites the content of the
            ' company's CIA file.
            direccionenlazar = New String(".", 255)

            Dim direccionenlazar2 As String
            direccionenlazar2 = New String(".", 70)

            Dim fechanom1 As String
            ' Only its last two characters, "00", are used, to build one concrete NOM file name
            ' that can be created before the wildcard delete.
            fechanom1 = "01012000"

            'BARRA DE DESCARGA
            ProgressBar1.Minimum = 0
            ' The maximum of 32 matches the highest value set below; the GENPRE, CLAVE, FINIQ,
            ' RESUMEN and TIMILI deletions do not move the bar, and skipped optional files leave
            ' it at its last value.
            ProgressBar1.Maximum = 32
            ProgressBar1.Visible = True

            FileOpen(1, La400.Text + "CIA" + claveenlazar + ".TXT", OpenMode.Output)
            PrintLine(1, direccionenlazar + direccionenlazar2)
            FileClose()

            ' Opening in Random mode creates the file if it does not exist, so the Kill that
            ' follows always finds a match instead of raising a file-not-found error.
            FileOpen(1, La400.Text + "MSTNOM" + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "MSTNOM" + claveenlazar + ".TXT")

            ProgressBar1.Value = 1


            ' Dir returns an empty string when nothing matches, so each backup copy under RESPALDO
            ' is deleted only when it is present.
            busqueda = Dir(La400.Text + "RESPALDO\" + "MSTNOM" + claveenlazar + ".TXT")
            If busqueda <> "" Then
                Kill(La400.Text + "RESPALDO\" + "MSTNOM" + claveenlazar + ".TXT")
                ProgressBar1.Value = 2
            End If

            ' Creating NOM00 plus the number guarantees at least one match, so the Kill with "??"
            ' then removes every NOM file with any two characters before this company number.
            FileOpen(1, La400.Text + "NOM" + Strings.Right(fechanom1, 2) + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "NOM" + "??" + claveenlazar + ".TXT")

            ProgressBar1.Value = 3

            ' The same create-then-wildcard-delete step for the RESPALDO copies; FileOpen fails if
            ' the RESPALDO folder is missing.
            FileOpen(1, La400.Text + "RESPALDO\" + "NOM" + Strings.Right(fechanom1, 2) + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "RESPALDO\" + "NOM" + "??" + claveenlazar + ".TXT")

            ProgressBar1.Value = 4

            FileOpen(1, La400.Text + "MOVNOM" + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "MOVNOM" + claveenlazar + ".TXT")
            ProgressBar1.Value = 5

            busqueda = Dir(La400.Text + "RESPALDO\" + "MOVNOM" + claveenlazar + ".TXT")
            If busqueda <> "" Then
                Kill(La400.Text + "RESPALDO\" + "MOVNOM" + claveenlazar + ".TXT")
                ProgressBar1.Value = 6
            End If
            FileOpen(1, La400.Text + "MSTDEP" + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "MSTDEP" + claveenlazar + ".TXT")
            ProgressBar1.Value = 7
            busqueda = Dir(La400.Text + "RESPALDO\" + "MSTDEP" + claveenlazar + ".TXT")
            If busqueda <> "" Then
                Kill(La400.Text + "RESPALDO\" + "MSTDEP" + claveenlazar + ".TXT")
                ProgressBar1.Value = 8
            End If
            FileOpen(1, La400.Text + "CFCIA" + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "CFCIA" + claveenlazar + ".TXT")
            ProgressBar1.Value = 9
            FileOpen(1, La400.Text + "CFCIB" + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "CFCIB" + claveenlazar + ".TXT")
            ProgressBar1.Value = 10
            FileOpen(1, La400.Text + "NUCFD" + claveenlazar + ".TXT", OpenMode.Random)
            FileClose()
            Kill(La400.Text + "NUCFD" + claveenlazar + ".TXT")
            ProgressBar1.Value = 11

            Dim di As String
            di = La400.Text + "RECCFD" + claveenlazar

            ' The folder is created when missing so the next steps work the same in both cases:
            ' error.txt gives Kill "*.*" at least one file to match, and the emptied folder can
            ' then be removed with RmDir.
            If (PathIsDirectory(di) <> 0) Then

            Else
                MkDir(La400.Text + "RECCFD" + claveenlazar)
            End If

            FileOpen(1, La400.Text + "RECCFD" + claveenlazar + "\" + "error.txt", OpenMode.Output)
            PrintLine(1, " ")
            FileClose(1)
            Kill(La400.Text + "RECCFD" + claveenlazar + "\" + "*.*")
            ProgressBar1.Value = 12

            RmDir((La400.Text + "RECCFD" + claveenlazar))
            ProgressBar1.Value = 13
            ' Only when the deleted company is the highest number is RECORD.TXT decremented and
            ' the CIA file removed. For example, with Record "5", deleting company 5 writes 4,
            ' while deleting company 3 keeps CIA3.TXT filled with the dotted line written above.
            If Val(claveenlazar) = Val(Record) Then
                FileOpen(1, La400.Text + "RECORD.TXT", OpenMode.Output)
                PrintLine(1, Val(Record) - 1)
                FileClose(1)
                If Dir(La400.Text + "CIA" + claveenlazar + ".TXT") <> "" Then
                    Kill(La400.Text + "CIA" + claveenlazar + ".TXT")
                    ProgressBar1.Value = 14
                End If
            End If
            ' From here on each file is optional: Dir guards every Kill, so a missing file is
            ' skipped without error.
            If Dir(La400.Text + "SUADOS" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "SUADOS" + claveenlazar + ".TXT")
                ProgressBar1.Value = 15
            End If
            If Dir(La400.Text + "CUBAN" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "CUBAN" + claveenlazar + ".TXT")
                ProgressBar1.Value = 16
            End If
            If Dir(La400.Text + "NOCOM" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "NOCOM" + claveenlazar + ".TXT")
                ProgressBar1.Value = 17
            End If
            If Dir(La400.Text + "ALNUM" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "ALNUM" + claveenlazar + ".TXT")
                ProgressBar1.Value = 18
            End If
            If Dir(La400.Text + "RETIMS" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "RETIMS" + claveenlazar + ".TXT")
                ProgressBar1.Value = 19
            End If
            If Dir(La400.Text + "DIAREN" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "DIAREN" + claveenlazar + ".TXT")
                ProgressBar1.Value = 20
            End If
            If Dir(La400.Text + "GRAEXE" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "GRAEXE" + claveenlazar + ".TXT")
                ProgressBar1.Value = 21
            End If
            If Dir(La400.Text + "PERCEA" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "PERCEA" + claveenlazar + ".TXT")
                ProgressBar1.Value = 22
            End If
            If Dir(La400.Text + "PERCEB" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "PERCEB" + claveenlazar + ".TXT")
                ProgressBar1.Value = 23
            End If
            If Dir(La400.Text + "DEDUCA" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "DEDUCA" + claveenlazar + ".TXT")
                ProgressBar1.Value = 24
            End If
            If Dir(La400.Text + "DEDUCB" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "DEDUCB" + claveenlazar + ".TXT")
                ProgressBar1.Value = 25
            End If
            If Dir(La400.Text + "CFCIA" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "CFCIA" + claveenlazar + ".TXT")
                ProgressBar1.Value = 26
            End If
            If Dir(La400.Text + "CFCIB" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "CFCIB" + claveenlazar + ".TXT")
                ProgressBar1.Value = 27
            End If
            If Dir(La400.Text + "SUPRO" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "SUPRO" + claveenlazar + ".TXT")
                ProgressBar1.Value = 28
            End If
            If Dir(La400.Text + "FEDIA" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "FEDIA" + claveenlazar + ".TXT")
                ProgressBar1.Value = 29
            End If
            If Dir(La400.Text + "PERIOD" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "PERIOD" + claveenlazar + ".TXT")
                ProgressBar1.Value = 30
            End If
            If Dir(La400.Text + "SEMANA" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "SEMANA" + claveenlazar + ".TXT")
                ProgressBar1.Value = 31
            End If
            If Dir(La400.Text + "PREFI" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "PREFI" + claveenlazar + ".TXT")
                ProgressBar1.Value = 32
            End If

            If Dir(La400.Text + "GENPRE" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "GENPRE" + claveenlazar + ".TXT")
            End If

            If Dir(La400.Text + "CLAVE" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "CLAVE" + claveenlazar + ".TXT")
            End If

            If Dir(La400.Text + "FINIQ" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "FINIQ" + claveenlazar + ".TXT")
            End If

            If Dir(La400.Text + "RESUMEN" + claveenlazar + ".txt") <> "" Then
                Kill(La400.Text + "RESUMEN" + claveenlazar + ".txt")
            End If

            If Dir(La400.Text + "TIMILI" + claveenlazar + ".TXT") <> "" Then
                Kill(La400.Text + "TIMILI" + claveenlazar + ".TXT")
            End If

            ' Every file number is closed before RUTINA runs.
            FileClose()
            RUTINA()

        Else
            'MOSTRAMOS EL MENSAJE AL QUE USÓ EL PROGRAMA.
            MsgBox("No hay empresa seleccionada.")
            GoTo salicmd3
        End If

        ' Reached only after the deletions; cancellations and a missing selection jump past it to
        ' the label.
        MsgBox("EMPRESA Y ARCHIVOS ELIMINADOS")
salicmd3:


        ' Hiding the bar here covers the normal finish and every GoTo exit.
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Picks a company number and stores it in RECORD1.TXT before opening duro04. A positive typed
    ''' number takes priority over the list selection and must lie between 1 and the count in
    ''' RECORD.TXT.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click


        Dim Record As Double
        Dim cia As String

        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
        ' Record is read as a Double and is the upper bound for a typed company number.
        Input(1, Record)
        FileClose(1)
        If Val(Text1.Text) > 0 Then
            ' With Record 5, typing "3" selects company 3 and clears the box, while typing "7"
            ' shows the not-exists message and stops.
            If Val(Text1.Text) >= 1 And Val(Text1.Text) <= Record Then
                cia = Val(Text1.Text)
                Text1.Text = ""
            Else
                MsgBox("LA EMPRESA NO EXISTE")
                Exit Sub
            End If
        Else
            If List1.SelectedIndex > -1 Then
                Dim numdir As Integer
                numdir = List1.SelectedIndex
                ' As in the delete handler, the first two characters of the selected item give the
                ' number, for example "03", which Val turns into 3 when it is written.
                cia = Strings.Left(List1.Items(numdir), 2)
                FileClose()
            Else
                If Val(Text1.Text) >= 1 Then
                    cia = Val(Text1.Text)
                    Text1.Text = ""
                Else
                    MsgBox("No hay empresa seleccionada.")
                    Exit Sub
                End If

            End If
        End If

        ' RECORD1.TXT is written to the current directory, not under La400.Text, and is closed
        ' before the dialog opens.
        FileOpen(1, CurDir() + "\" + "RECORD1.TXT", OpenMode.Output)
        ' Val: a help or blank line hands on 0 (add), as Windows' Input into a Double reads it; Mono's throws.
        PrintLine(1, Val(cia))
        FileClose(1)
        ' ShowDialog blocks until duro04 is closed, so update1 runs only after that form has
        ' finished.
        duro04.ShowDialog()
        duro04.Close()

        Call update1()

    End Sub

End Class
