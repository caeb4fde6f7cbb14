' Company-selection form logic backed by flat text files in the data folder held in La400.Text,
' whose RECORD.TXT starts with the number of companies. RUTINA lists the non-blank companies from
' their CIA<n>.TXT records. Pressing Enter in Text1 checks a number against that count, stores it
' in MCIA.TXT in the current directory and hands over to duro05. Command7_Click points La400.Text
' at another folder, saves that choice in PATH5.TXT under Label23.Text, resets MCIA.TXT to 0,
' copies support files across and refreshes through update1. Button2_Click writes one folder path
' into every company's SUADOS<n>.TXT, and Command9_Click fills List1 with help text.
Partial Public Class duro02
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used by Command7_Click as a folder picker: the chosen file need not exist, and only the
    ''' directory part of its path is kept.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim c, ps, lne As String
        Dim tx As String
        lne = New String(" ", 2) : lne = lne
        c = New String(" ", 3) : c = c
        ' Only Enter (13) does any work; every other key jumps straight to SALTO and passes
        ' through unchanged.
        Select Case KeyAscii
            Case 13
            Case Else
                GoTo SALTO
        End Select
        ' The first field of RECORD.TXT is the count of companies, and numbers above it are
        ' rejected.
        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
        Input(1, tx)
        FileClose(1)
        ps = Val(Text1.Text)
        ' ps is a String, so these comparisons rely on implicit numeric conversion; zero,
        ' non-numeric text (Val gives 0), anything over 99 and anything past the count all end at
        ' the message.
        If ps < 1 Or ps > 99 Or ps > Val(tx) Then
            GoTo SALIR
        End If
        ' Str puts a leading space before positive numbers, which the next line strips; the
        ' padding and trimming then give the number without a leading zero, e.g. 7 becomes " 7",
        ' "7", "07", then "7", while 12 stays "12".
        lne = Str(CDbl(ps))
        lne = Strings.Right(lne, Len(lne) - 1)
        lne = Strings.Right("0" & lne, 2)
        If Strings.Left(lne, 1) = "0" Or Strings.Left(lne, 1) = " " Then
            lne = Strings.Right(lne, 1)
        End If
        ' Each record length matches the text plus its carriage return: 2 characters for one digit
        ' and 3 for two, so record 1 of MCIA.TXT holds exactly the number and vbCr.
        If Val(lne) < 10 Then
            c = lne & vbCr
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 2)
            FilePut(1, c, 1, True)
        End If
        If Val(lne) > 9 Then
            ps = lne & vbCr
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 3)
            FilePut(1, ps, 1, True)
        End If
        ' Closes every open file number, including the MCIA.TXT handle opened as number 1 above.
        FileClose()
        GoTo CERRAR
SALIR:
        MsgBox("No hay empresa seleccionada.")
        GoTo SALTO
CERRAR:
        Me.Close()
        duro05.Show()
SALTO:
        ' Reassigning the original character leaves the keystroke as typed; Handled is set only
        ' for a NUL character.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Command9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command9.Click
        ' Replaces whatever the list showed, such as the company list built by RUTINA, with fixed
        ' usage instructions.
        List1.Items.Clear()
        List1.Items.Add("INFORMACION IMPORTANTE PARA EL USO DE ESTE SISTEMA.")
        List1.Items.Add("")
        List1.Items.Add("SI TIENE EL PROGRAMA SUA DEL IMSS, ENTONCES DEBE LLENAR")
        List1.Items.Add("LOS DATOS DE CARPETA DEL SUA, PUEDE USAR LOS ICONOS DE ")
        List1.Items.Add("LA DERECHA O EL BOTON DE BUSQUEDA DEL ARCHIVO SUA.MDB. ")
        List1.Items.Add("DE CLICK (BUSCAR PATRONES DEL SUA), ESCOGER EL PATRON Y")
        List1.Items.Add("LUEGO DAR DOBLE CLIK, LUEGO SALIR.")

        List1.Items.Add("")
        List1.Items.Add("ESTE ES EL MENU DE EMPRESAS DEL SISTEMA, USAR LA OPCION")
        List1.Items.Add("(ALTAS), LLENAR LOS DATOS Y SALIR, EL SISTEMA LES DARA")
        List1.Items.Add("UN NUMERO A CADA EMPRESA DESDE 01 AL 99.")
        List1.Items.Add("SI TIENE EL PROGRAMA SUA DEL IMSS, ENTONCES DEBE USAR LA")
        List1.Items.Add("OPCION (BUSCAR PATRONES EN EL SUA), ESCOGER EL PATRON Y")
        List1.Items.Add("LUEGO DAR DOBLE CLIK AL MOUSE Y LUEGO SALIR.")
        List1.Items.Add("")
        List1.Items.Add("a.- PUEDE UTILIZAR LAS FLECHAS HACIA ARRIBA Y HACIA ABAJO")
        List1.Items.Add("    PARA SUBIR O BAJAR UN RENGLON.")
        List1.Items.Add("b.- EN LAS OPCIONES QUE SE LE PIDA LLENAR CON ALGUNA LETRA")
        List1.Items.Add("    FAVOR DE USAR SOLO LETRAS MAYUSCULAS")
        List1.Items.Add("c.- LAS TECLAS (PAGE UP) Y (PAGE DOWN) SON PARA VER")
        List1.Items.Add("    REGISTRO POR REGISTRO O TRABAJADOR POR TRABAJADOR.")
        List1.Items.Add("    LAS OPCIONES (<) Y (>) HACEN EL MISMO TRABAJO.")
        List1.Items.Add("d.- EN LAS OPCIONES EN LAS CUALES SE REQUIERA UN CALCULO")
        List1.Items.Add("    USE LA TECLA (F1).")
        List1.Items.Add("e.- PARA CERRAR PANTALLAS DEBE USAR LA TECLA (ESC) O USAR")
        List1.Items.Add("    LA OPCION (SALIR) ")
        List1.Items.Add("f.- SI LLEGA A UTILIZAR LA OPCION (X) DE LA PARTE SUPERIOR")
        List1.Items.Add("    DERECHA DE LA PANTALLA, EL ULTIMO REGISTRO NO SE GRABA.")
        List1.Items.Add("g.- LA OPCION (GRABAR) SOLO DEBE USARLA CUANDO DE DE ALTA")
        List1.Items.Add("    EMPRESAS, TRABAJADORES, NOMINAS, DEPARTAMENTOS. CUANDO")
        List1.Items.Add("    HAGA CAMBIOS, NO ES NECESARIO UTILIZARLA.")
        List1.Items.Add("h.- EXISTEN TRES ARCHIVOS IMPORTANTES POR EMPRESA QUE SON: ")
        List1.Items.Add("    ARCHIVO DE DEPARTAMENTOS, EL ORDEN ES NUMERICO A PARTIR")
        List1.Items.Add("       DEL NUMERO 01 AL 99.")
        List1.Items.Add("    ARCHIVO DE DATOS FIJOS DE TRABAJADORES, EL ORDEN ES")
        List1.Items.Add("       ALFANUMERICO Y CONSTA DE 4 DIGITOS.")
        List1.Items.Add("    ARCHIVO DE NOMINAS, EL ORDEN ES POR TRABAJADOR Y TAMBIEN")
        List1.Items.Add("       POR FECHA DE NOMINA")

        List1.Items.Add("")
        List1.Items.Add("SOLO TECLEE DOBLE CLICK AQUI Y SALDRA DE ESTA AYUDA.")
    End Sub
    ''' <summary>
    ''' Calls duro02_LOAD1 directly with a fresh EventArgs; Command7_Click uses it after switching
    ''' the data folder.
    ''' </summary>
    Private Sub update1()
        Call duro02_LOAD1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Fills List1 with one line per company: the number right-aligned in two characters, three
    ''' spaces, then the first 45 characters of the record. Companies 1 through the count in
    ''' RECORD.TXT are read from record 1 of CIA&lt;n&gt;.TXT, a 325-character record split into a
    ''' 255-character field and a 70-character field.
    ''' </summary>
    Private Sub RUTINA()
        Dim nomcia, car, n2, c1, nn As String
        Dim t2 As Double
        Dim tex, reg As String
        Dim cte As Double
        reg = New String(" ", 325) : reg = reg
        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
        Input(1, tex)
        FileClose(1)
        cte = 5
        List1.Items.Clear()
        ' A zero count leaves the list empty, and the jump still reaches the final FileClose.
        If tex = "0" Then GoTo SALTO
        For t2 = 1 To Val(tex)
            nn = Str(t2)
            nn = Strings.Right(nn, Len(nn) - 1)
            ' For example, 7 gives nn "7" for the file name and n2 " 7" for display; file names
            ' carry no leading zero.
            n2 = Strings.Right("  " & nn, 2)
            FileOpen(1, La400.Text & "CIA" & nn & ".TXT", OpenMode.Random, , , 325)
            FileGet(1, reg, 1, True)
            c1 = Mid(reg, 1, 255)
            car = Mid(reg, 256, 70)
            nomcia = c1 : nomcia = nomcia
            FileClose(1)
            ' Records starting with five dots or five spaces are skipped, so the listed numbers
            ' can have gaps.
            If Strings.Left(nomcia, 5) = "....." Then GoTo SALTO_NO
            If Strings.Left(nomcia, 5) = "     " Then GoTo SALTO_NO
            List1.Items.Add(n2 & "   " & Strings.Left(nomcia, 45))
SALTO_NO:
        Next t2
SALTO:
        FileClose()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim nn As String
        Dim n, tx As Double
        Dim c1 As String
        Dim CRSUA As String
        ' Offered only as the default text of the prompt.
        CRSUA = "C:\Archivos de Programa\sua\"
        c1 = InputBox("Teclear carpeta del SUA.", "Cambio Carpeta del SUA", CRSUA)
        ' InputBox returns an empty string on Cancel as well as for an empty entry, and in either
        ' case nothing is written.
        If c1 = "" Then
            FileClose()
        Else
            FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
            Input(1, tx)
            FileClose(1)
            ' Every company from 1 to the count gets the same folder; Output mode replaces each
            ' SUADOS<n>.TXT with that single line.
            For n = 1 To tx
                nn = Strings.Right(Str(n), Len(Str(n)) - 1)
                FileOpen(1, La400.Text & "SUADOS" & nn & ".TXT", OpenMode.Output)
                PrintLine(1, c1)
                FileClose(1)
                FileClose()
            Next
        End If
    End Sub
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        Dim HOY, CAR2, ima As String
        Dim temp, car3 As String
        Dim CRE As Object
        Dim x, y As String
        temp = New String(" ", 2) : temp = temp
        ' Late-bound FileSystemObject, used below only for its copyfile method.
        CRE = CreateObject("Scripting.FileSystemObject")
        ' CAR2 is the base folder that holds PATH5.TXT and MCIA.TXT, and ima keeps the directory
        ' that was current before the click so support files can be copied from it.
        CAR2 = Label23.Text
        ima = CurDir()
        OpenFileDialog1.Filter = "archivos de texto(*.txt)|*.txt"
        OpenFileDialog1.FileName = "path5.txt"
        OpenFileDialog1.CheckFileExists = False
        Dim rd As DialogResult = OpenFileDialog1.ShowDialog
        If rd = Windows.Forms.DialogResult.OK Then
            y = OpenFileDialog1.SafeFileName
            x = OpenFileDialog1.FileName
            ' Removing the file name keeps the folder with its trailing backslash, e.g.
            ' D:\NOM\path5.txt minus path5.txt gives D:\NOM\, so names such as RECORD.TXT can be
            ' appended to it directly.
            car3 = Strings.Left(x, Len(x) - Len(y))
            HOY = MsgBox(" ELIGIO LA CARPETA " & car3 & vbCr & _
            " PARA MANEJAR ARCHIVOS DE NOMINA " & vbCr & _
            " DESEA CONTINUAR ?", MsgBoxStyle.OkCancel, "BUSQUEDA DE CARPETAS DE NOMINA")
            ' MsgBox returns 1 for OK and 2 for Cancel; Cancel restores CAR2 as the current
            ' directory and leaves La400.Text unchanged.
            If HOY = 1 Then
                FileClose()
            ElseIf HOY = 2 Then
                FileClose()
                ChDir(CAR2)
                Exit Sub
            End If
1:
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 17
            ProgressBar1.Visible = True
            ' PATH5.TXT in CAR2 records the chosen data folder, and La400.Text switches at once so
            ' later file names resolve inside it.
            FileOpen(1, CAR2 & "\PATH5.TXT", OpenMode.Output)
            PrintLine(1, car3)
            FileClose(1)
            La400.Text = car3
            ProgressBar1.Value = 1
        Else : Exit Sub
        End If
10:
        ' Changing to CAR2 first makes the MCIA.TXT write below land in the base folder, whatever
        ' directory the dialog left current.
        ChDir(CAR2)
        Call RAMON()
        ProgressBar1.Value = 2
        ' Resets the stored company number to 0 in a 2-character record, the same one-digit layout
        ' Text1_KeyPress writes, so no company is selected in the new folder.
        temp = "0" & vbCr
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 2)
        FilePut(1, temp, 1, True)
        FileClose()
        ProgressBar1.Value = 3
        ' From here any error, such as a failed copy, skips the remaining copies and goes straight
        ' to the refresh.
        On Error GoTo SALIR
        ' Each support file is copied from the starting directory into the new data folder only if
        ' it is present there; missing ones are skipped.
        If Dir(ima & "\ima.bmp", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\ima.bmp", La400.Text & "ima.bmp")
            ProgressBar1.Value = 4
        End If
        If Dir(ima & "\logo.bmp", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\logo.bmp", La400.Text & "logo.bmp")
            ProgressBar1.Value = 5
        End If
        If Dir(ima & "\LEEME.TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\LEEME.TXT", La400.Text & "LEEME.TXT")
            ProgressBar1.Value = 6
        End If
        ' DateString is month-day-year, so its last two characters are the last two digits of the
        ' current year, and these yearly files are looked up with that suffix.
        If Dir(ima & "\TAR1" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\TAR1" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "TAR1" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 7
        End If
        If Dir(ima & "\TAR2" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\TAR2" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "TAR2" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 8
        End If
        If Dir(ima & "\TAR3" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\TAR3" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "TAR3" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 9
        End If
        If Dir(ima & "\SEG1" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\SEG1" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG1" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 10
        End If
        If Dir(ima & "\SEG2" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\SEG2" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG2" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 11
        End If
        If Dir(ima & "\SEG3" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\SEG3" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG3" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 12
        End If
        If Dir(ima & "\SEG4" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\SEG4" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "SEG4" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 13
        End If
        If Dir(ima & "\MIN1" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\MIN1" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "MIN1" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 14
        End If
        If Dir(ima & "\MIN2" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\MIN2" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "MIN2" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 15
        End If
        If Dir(ima & "\MIN3" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\MIN3" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "MIN3" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 15
        End If
        If Dir(ima & "\ISS" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\ISS" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "ISS" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 16
        End If
        If Dir(ima & "\UMA" & Strings.Right(DateString, 2) & ".TXT", FileAttribute.Normal) <> "" Then
            CRE.copyfile(ima & "\UMA" & Strings.Right(DateString, 2) & ".TXT", La400.Text & "UMA" & Strings.Right(DateString, 2) & ".TXT")
            ProgressBar1.Value = 17
        End If
' The normal path and the error path both end here, refreshing the form through update1 and hiding
' the progress bar.
SALIR:
12:
        Call update1()
        ProgressBar1.Visible = False
    End Sub
End Class
