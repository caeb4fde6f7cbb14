' Menu handlers for a form that open other forms as modal dialogs and close them once they return;
' several then call update1. The handlers pass state through small text files. MCIA.TXT in the
' current directory holds the selected company number, which is appended to file names such as
' MOVNOM, MSTNOM and CIA in the folder named by La400.Text. RECORD files in the current directory
' are overwritten with values before a dialog opens. Whether the company's MOVNOM file is empty
' decides whether the purge and payroll flows go on, and emp5_Click scans every employee record
' into two export files.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ShowDialog blocks until the dialog is dismissed, so Close runs only after the user leaves
    ''' it.
    ''' </summary>
    Sub con20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con20.Click
        duro08.ShowDialog()
        duro08.Close()
    End Sub

    Sub con3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con3.Click
        duro44.ShowDialog()
        duro44.Close()
    End Sub
    Sub con5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con5.Click
        duro26.ShowDialog()
        duro26.Close()
    End Sub

    Sub con6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con6.Click
        duro27.ShowDialog()
        duro27.Close()
    End Sub
    Sub con7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con7.Click
        duro48.ShowDialog()
        duro48.Close()
    End Sub

    Sub con8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con8.Click
        duro49.ShowDialog()
        duro49.Close()
    End Sub
    Sub con9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con9.Click
        duro65.ShowDialog()
        duro65.Close()
    End Sub

    ''' <summary>
    ''' Opens the same dialog as con20_Click, then calls update1 once the dialog returns.
    ''' </summary>
    Sub dep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dep.Click
        duro08.ShowDialog()
        duro08.Close()
        update1()
    End Sub

    Sub EM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EM.Click
        duro02.ShowDialog()
        duro02.Close()
        update1()
    End Sub

    ''' <summary>
    ''' Output mode truncates, so RECORD3.TXT and RECORD4.TXT each hold only a single 0 when duro37
    ''' opens.
    ''' </summary>
    Sub emp2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles emp2.Click
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        duro37.ShowDialog()
        duro37.Close()
    End Sub

    Sub emp4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles emp4.Click
        Dim respuesta As String

        Dim x As String
        respuesta = MsgBox("!!Se recomienda CANCELAR hacer un RESPALDO y regresar. antes de usar esta seccion. Si tiene alguna duda favor de hablar a soporte 555-01-23.!!", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxRight, "SECCION DE DEPURACION DE EMPLEADOS Y NOMINAS")
        ' MsgBox returns 1 for OK, so only OK goes on; Cancel closes every open file number and
        ' skips to update1.
        If respuesta = 1 Then
        Else
            FileClose()
            GoTo falso
        End If

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, x)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & x & ".TXT", OpenMode.Random,  , , 600)
        ' Random mode creates a missing file, so a missing and an empty MOVNOM both give length 0
        ' and reach duro46; any nonzero length shows the message and skips the dialog.
        If LOF(1) / 250 = 0 Then
            FileClose(1) : GoTo seguir
        End If
        FileClose(1)
        MsgBox("Existe Nomina en Proceso.Favor de acumularla.")
        FileClose()
        GoTo falso
especial:
seguir:
        duro46.ShowDialog()
        duro46.Close()
falso:
        update1()  'actualizacion del grid de la empresa
    End Sub


    Sub emp5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles emp5.Click
        Dim clave, empre, nomina, coloc, nparcialidades, fecha_tra, nom_pan, dato As String
        Dim salint_nomifin, conse As Double
        Dim nomcorto, numnombas, poblac, cbarrio, puesto_global As String
        Dim val3, caden, nombreteme, nombre, nomcompleto, cadena As String
        Dim salario_dia, tasa_nomi, iva, fec, ccal As String
        Dim monto, word, ntnom, ij, it, x, y As Double
        Dim t1, t2, t3, t4, t5, t6, t7, vari As Double

        ' RECORD1.TXT is overwritten with 6 here, while nom10_Click writes CAMBIOS to it, so its
        ' content depends on which menu ran last.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 6)
        FileClose(1)

        ProgressBar1.Dock = DockStyle.Bottom : ProgressBar1.Visible = False

        ' The eight values are read in the order t7 down to t1, then vari, which must match the
        ' file's layout.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, t7)
        Input(1, t6)
        Input(1, t5)
        Input(1, t4)
        Input(1, t3)
        Input(1, t2)
        Input(1, t1)
        Input(1, vari)
        FileClose(1)
        Dim palabra(45), cal(45)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, empre)
        FileClose(1)
        ' FileGet with fixed length reads exactly Len(Accion1) characters of record 1; the first
        ' 255 are sliced by column: 13 from 58, 15 from 86, 15 from 114, then the first 45.
        FileOpen(1, La400.Text & "CIA" & empre & ".TXT", OpenMode.Random,  , , 325)
        Dim Accion1 = New String(" ", 1 * 325)
        FileGet(1, Accion1, 1, True)
        puesto_global = Strings.Left(Accion1, 255)
        FileClose(1)
        nom_pan = Mid(puesto_global, 58, 13)
        cbarrio = Mid(puesto_global, 86, 15)
        poblac = Mid(puesto_global, 114, 15)
        puesto_global = Mid(puesto_global, 1, 45)
        FileClose(1)
        numnombas = "0000000000"
        ' A 600-character buffer matches the 600-byte MSTNOM records, so each FileGet reads one
        ' whole employee record.
        Dim acción = New String(" ", 20 * 30)
        ' The department file is only checked for emptiness; channel 4 stays open until a
        ' FileClose() with no arguments closes every file.
        FileOpen(4, La400.Text & "MSTDEP" & empre & ".TXT", OpenMode.Random,  , , 150)
        If LOF(4) / 150 = 0 Then : GoTo sindeps
        End If

        nomcorto = "MSTNOM" & empre & ".TXT"
        FileOpen(1, La400.Text & nomcorto, OpenMode.Random,  , , 600)
        conse = 1
        If LOF(1) / 600 = 0 Then : MsgBox("         Debe usar la opcion ALTAS" & vbCr & " y dar de alta por lo menos un Trabajador")
            FileClose() : Exit Sub
        End If
        If LOF(1) / 600 = 0 Then : FileClose() : Exit Sub
        End If

        ' Output mode truncates both files, so each run replaces the previous export.
        FileOpen(7, La400.Text & "RFC" & empre & ".TXT", OpenMode.Output)
        FileOpen(8, La400.Text & "aseg" & empre & ".txt", OpenMode.Output)

        PrintLine(7, nom_pan)
tacaso:
        ' 0000 keeps every record, 00YY only year YY, and MMYY only that month and year; an empty
        ' answer, including Cancel, closes all files and exits.
        dato = InputBox("Teclear Mes Y Año que desea. (MMAA). ", "SE GENERA ARCHIVO DATOS + NO.DE EMPRESA +.TXT", Strings.Right(clave, 4))
        If dato = "" Then : FileClose() : Exit Sub
        End If

        ProgressBar1.Minimum = 0 : ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
recon:

        conse = 1
ext2:
        If conse > LOF(1) / 600 Then GoTo ext
        FileGet(1, acción, conse, True)

        ' Fixed columns: a DDMMYY date at 117, an 18-character field at 93, a DDMMYY date at 73
        ' and an amount at 49 multiplied by 365, so 1200 gives 438000.
        nomina = Mid(acción, 117, 6)
        nom_pan = Mid(acción, 93, 18)
        fecha_tra = Mid(acción, 73, 6)
        salint_nomifin = Val(Mid(acción, 49, 12)) * 365

        ' With dato 0324, fecha_tra 150324 has 0324 at positions 3 to 6 and is kept; with dato
        ' 0024, only positions 5 and 6 are compared with 24.
        If dato = "0000" Then GoTo gentb
        If Strings.Left(dato, 2) = "00" Then GoTo grabatiL
        If Mid(fecha_tra, 3, 4) = dato Then GoTo gentb
        GoTo tildemas

grabatiL:
        If Mid(fecha_tra, 5, 2) = Strings.Right(dato, 2) Then GoTo gentb
        GoTo tildemas
gentb:

        ' Pads to 18 characters; the flag is 1 when the yearly amount exceeds 400000, else 2, so
        ' 438000 gives 1.
        nom_pan = Strings.Left(nom_pan & Space(18), 18)
        'aca en el nom_pan es tanto para imss como para el pagodeimss ojo cuidado buscar bien
        If salint_nomifin > 400000 Then
            nparcialidades = "1"
        Else
            nparcialidades = "2"
        End If

        ' Years 00 to 25 go to the 2000s, all others to the 1900s: 150324 becomes 15/03/2024 for
        ' the RFC line and 15032024 in fec for the aseg line.
        If Strings.Right(fecha_tra, 2) >= "00" And Strings.Right(fecha_tra, 2) <= "25" Then coloc = "20" Else coloc = "19"
        fec = Strings.Left(fecha_tra, 2) & Mid(fecha_tra, 3, 2) & coloc & Strings.Right(fecha_tra, 2)
        fecha_tra = Strings.Left(fecha_tra, 2) & "/" & Mid(fecha_tra, 3, 2) & "/" & coloc & Strings.Right(fecha_tra, 2)
        PrintLine(7, nom_pan & "," & fecha_tra & "," & nparcialidades & "," & "1")
        ' No aseg line is written when columns 38 to 48 are blank or column 5 holds I; the record
        ' still goes on to the second-date check.
        If Mid(acción, 38, 11) = "           " Then GoTo tildemas2
        If Mid(acción, 5, 1) = "I" Then GoTo tildemas2


        salario_dia = Mid(acción, 61, 12)
        iva = Mid(acción, 161, 17) + Space(10)
        ' Str puts a space before a positive number, which is stripped before zero-padding to
        ' seven characters: 123.45 gives 12345, then 0012345.
        tasa_nomi = Str(Val(salario_dia) * 100)
        tasa_nomi = Strings.Right("0000000" & Strings.Right(tasa_nomi, Len(tasa_nomi) - 1), 7)


        ' Joins 22 characters from column 6 and 15 from column 127; each $ is blanked because $
        ' separates the name parts built below.
        ccal = Mid(acción, 6, 22) + Mid(acción, 127, 15)
        For y = 1 To Len(ccal)
            If Mid(ccal, y, 1) = "$" Then : Mid(ccal, y, 1) = " "
            End If
        Next
        caden = ccal
        ' purapleba always jumps back to labringo, so the code between runs as a subroutine
        ' reached only from here.
        GoTo purapleba

labringo:
        nom_pan = Mid(acción, 93, 18)
        nombreteme = Strings.Left(cal(1) + cal(2) + val3 + Space(50), 50)
        ' Fixed-width line: 11 characters of cbarrio, columns 38-48, 28-37 and 124-126, the
        ' column-93 field, the 50-character name, 10, the date, the seven-digit value, the
        ' column-161 field plus 10 spaces, the date again and a constant tail.
        cadena = Mid(cbarrio, 1, 11) & Mid(acción, 38, 11) & Mid(acción, 28, 10) & Mid(acción, 124, 3) & nom_pan & nombreteme & "10" & fec & tasa_nomi & iva & fec & " 000000000"
        PrintLine(8, cadena)

tildemas2:
tildemas:
        ' Second check using the date at column 117; zero or blank skips it. Here 0000 goes to the
        ' year check, so it matches only year 00.
        nomina = Mid(acción, 117, 6)
        If Val(nomina) <= 0 Then GoTo seguir
        If Strings.Left(dato, 2) = "00" Then GoTo grabati
        If Mid(nomina, 3, 4) = dato Then GoTo grabat
        GoTo seguir
grabati:
        If Mid(nomina, 5, 2) = Strings.Right(dato, 2) Then GoTo grabat
        GoTo seguir
grabat:
        nom_pan = Strings.Left(nom_pan & Space(18), 18)
        'aca en el nom_pan es tanto para imss como para el pagodeimss ojo cuidado buscar bien
        If salint_nomifin > 400000 Then
            nparcialidades = "1"
        Else
            nparcialidades = "2"
        End If

        If Strings.Right(nomina, 2) >= "00" And Strings.Right(nomina, 2) <= "25" Then coloc = "20" Else coloc = "19"
        fecha_tra = Strings.Left(nomina, 2) & "/" & Mid(nomina, 3, 2) & "/" & coloc & Strings.Right(nomina, 2)
        ' The line for this second date ends in 2, where the first-date line ends in 1.
        PrintLine(7, nom_pan & "," & fecha_tra & "," & nparcialidades & "," & "2")

seguir:
        ProgressBar1.Value = conse
        conse = conse + 1

        GoTo ext2
ext:
        GoTo ext3
' Reached only from the department check; FileClose() also closes MSTDEP on channel 4.
sindeps:
        MsgBox("No Existen Departamentos. Favor de darlos de Alta.")
        FileClose()
        ProgressBar1.Visible = False
        Exit Sub
purapleba:
        val3 = ""
        nomcompleto = ""
        monto = 1
        ntnom = 1
        word = 1
        ' Splits caden on single spaces into palabra from index 1, turning Ñ into N in place;
        ' consecutive spaces give empty words, and the last word is taken after the loop because
        ' no space ends it.
        For ij = 1 To Len(caden)
            If Mid(caden, ij, 1) = "Ñ" Then Mid(caden, ij, 1) = "N"

            If Mid(caden, ij, 1) = " " Then
                palabra(word) = Mid(caden, monto, ij - monto)
                word = word + 1
                monto = ij + 1
            End If
        Next
        palabra(word) = Mid(caden, monto, ij - monto)
        word = word + 1
        monto = ij + 1


        ' Two- and three-letter words are held and prefixed to the next group, so PEREZ DE LA CRUZ
        ' JUAN gives cal(1) PEREZ, cal(2) DE LA CRUZ and cal(3) JUAN, each with a trailing space;
        ' any other word, even an empty one, closes a group.
        For it = 1 To word
            nombre = palabra(it)

            If Len(nombre) = 2 Or Len(nombre) = 3 Then
                nomcompleto = nomcompleto + nombre + " "
            Else
                If Len(nombre) > 2 Then nomcompleto = nomcompleto + nombre + " "
                cal(ntnom) = nomcompleto
                nomcompleto = ""
                ntnom = ntnom + 1
            End If
        Next
        ' The first two parts drop their trailing space and get $, and an empty part becomes just
        ' $, so both separators are present.
        If cal(1) = "" Then : cal(1) = cal(1) + "$"
        Else
            cal(1) = cal(1)
            cal(1) = Strings.Left(cal(1), Len(cal(1)) - 1)
            cal(1) = cal(1) + "$"
        End If
        If cal(2) = "" Then : cal(2) = cal(2) + "$"
        Else
            cal(2) = cal(2)
            cal(2) = Strings.Left(cal(2), Len(cal(2)) - 1)
            cal(2) = cal(2) + "$"
        End If
        ' Later parts are joined into val3; when there are none, cal(2) moves there, so PEREZ JUAN
        ' gives PEREZ$ followed by JUAN$.
        For x = 3 To ntnom - 1

            val3 = val3 & cal(x)
        Next
        val3 = val3
        If val3 = "" Then
            val3 = cal(2)
            cal(2) = ""
        End If
        GoTo labringo

ext3:
        ' Closing all files here flushes both exports before duro63 opens and the message names
        ' the aseg file.
        FileClose()
        ProgressBar1.Visible = False
        duro63.ShowDialog()
        duro63.Close()
        MsgBox("SE GENERO ARCHIVO aseg" & empre & ".TXT EN CARPETA " & La400.Text)
    End Sub

    ''' <summary>
    ''' Refuses when the company's MOVNOM already holds data; otherwise runs duro33, duro15 and
    ''' duro17 in turn, going on only while MOVNOM has records.
    ''' </summary>
    Sub nom10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nom10.Click
        Dim x As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, x)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & x & ".TXT", OpenMode.Random,  , , 600)
        If LOF(1) / 600 = 0 Then : FileClose() : GoTo notiene
        End If
        FileClose()
        MsgBox("Existe nomina en proceso.Favor de acumularla")
        GoTo falso
notiene:
nomp1:
nomina:
        duro33.ShowDialog()
        duro33.Close()
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, x)
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & x & ".TXT", OpenMode.Random,  , , 600)
        ' An empty MOVNOM after duro33, or after duro15 below, ends the sequence at update1
        ' without the later dialogs.
        If LOF(1) / 600 = 0 Then : FileClose() : GoTo falso
        End If
        FileClose()
        ' Before duro15, RECORD1 gets CAMBIOS, RECORD2, 5 and 7 get 0, and DANOM.TXT in the
        ' company folder gets an empty line, replacing earlier contents.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, "CAMBIOS")
        FileClose()
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        'nuevas modificaciones
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Output)
        PrintLine(1, "")
        FileClose(1)
        FileClose()
        'OPCION SOLO PARA DEJAR IMPRESION DE MENSAJES PARA ACUMULAR EN UN 0 EN LA NOMINA A IMPRIMIR
        duro15.ShowDialog()
        duro15.Close()

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, x)
        FileClose(1)

        FileOpen(1, La400.Text & "MOVNOM" & x & ".TXT", OpenMode.Random,  , , 600)
        If LOF(1) / 600 = 0 Then : FileClose() : GoTo falso
        End If
        FileClose()

nomp:
        duro17.ShowDialog()
        duro17.Close()

falso:
        update1()  'actualizacion del grid de la empresa
    End Sub

End Class
