' Prepares one company's payroll data each time the form loads, then shows a summary of it. The
' load handler reads the data folder and the company number from text files in the current
' directory. It claims the company with an in-use probe and marker files, seeds missing settings
' files with defaults, checks the stored base amount for the period year, and clears the working
' files. It then scans MOVNOM, NOM, MSTDEP and MSTNOM for records that break their format. On a
' bad record it restores files from the RESPALDO folder through RESPA1 to RESPA4, runs a bisection
' search in file #6 to decide whether MOVNOM must be deleted, and closes the form through
' Command9_Click. File numbers 1, 3 and 6 are shared across all these methods, so each step closes
' a number before the next step opens it again.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole start-up sequence as numbered labels joined by GoTo. The variable espacios
    ''' picks where the shared search at 6700 returns. Every path ends at 1280, except the in-use
    ''' error, which jumps straight to 11112 and leaves any duro055 marker in place. update1 calls
    ''' this handler again to refresh the form.
    ''' </summary>
    Private Sub duro05_load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim empresa As String, nompa As String, clear As String, nompar As String, oska As String
        Dim we As String, w As String, calculo As String, cambiar As String, periodo As String
        Dim sm As String, smbajo As String, salario As String, cambia As String, Znomina As String
        Dim nomina As String, fecha As String, fecha1 As String, hh As String, linea As String
        Dim wkx As String, clave As String, wh As String
        ' Input fills these Double variables directly, so the text files must hold numbers in
        ' those positions. The Object variables hold the record counters and the state of the
        ' search that starts at 6700.
        Dim i As Double, gris As Double, cafe2 As Double, cafe As Double, beige As Double, PaleRed As Double
        Dim Cornsilk As Double, azulito As Double, azulito2 As Double, wr As Double
        Dim minimo As Double, maximo As Double, vonor As Double, sano As Double, sano2 As Double
        Dim salmin As Double, salmin2 As Double, umatope As Double
        Dim ncambio As Double, ncambio2 As Double, ncambio5 As Double, ncambio7 As Double
        Dim cont As Double, tam As Double, tama As Double, valor1 As Double, valor2 As Double
        Dim tamano1 As Double, tamano2 As Double
        Dim sara As Object, maxi As Object, cambio As Object, espacios As Object, ncambio4 As Object
        Dim puntero As Object, acumula As Object, fin As Object, ini As Object, paso As Object
        ' La400 holds the data folder read from PATH5.TXT. It is joined directly to file names, so
        ' the stored path needs its trailing separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, empresa)
        FileClose()
        La400.Text = empresa
1:
        ' Control comes back to label 1 after duro02 closes, so the company number is read again
        ' here on each pass.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nompa)
        FileClose(1)
        On Error GoTo 11111
        clear = New String(" "c, 5)
        clear = "Error"
        ' Each of five rounds writes "Error" to errorred and errorred1, deletes the first file and
        ' renames the second over it. A failure of any write, Kill or Rename in these rounds is
        ' reported as the company being used by another user.
        For i = 1 To 5
            FileOpen(1, La400.Text & "errorred" & nompa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, clear, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & nompa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, clear, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & nompa & ".txt")
            Rename(La400.Text & "errorred1" & nompa & ".txt", La400.Text & "errorred" & nompa & ".txt")
        Next i
        ' FileClose with no arguments closes every open file number.
        FileClose()
        GoTo 3
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
3:
        ' Waits, with no delay and no limit, while a duro055 marker for this company exists. It
        ' then writes a new marker holding 1. The marker is deleted at 1700, and also before the
        ' jump back to label 1.
        If Dir(La400.Text & "duro055" & nompa & ".txt") <> "" Then GoTo 3
        FileOpen(1, La400.Text & "duro055" & nompa & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
1000:
        Text2.Text = La400.Text
        ' Opening MCIA.TXT in Random mode creates the file when it is missing. A zero-length file
        ' is replaced by one holding "0", which the check at 66 treats as no company, so the form
        ' closes.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() & "\MCIA.TXT")
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Output)
            PrintLine(1, "0")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nompar)
        FileClose(1)
        ' A company number of zero or less closes the form. The jump to 1280 still runs the
        ' closing messages and deletes the duro055 marker.
        If Val(nompar) <= 0 Then
            Me.Close()
            GoTo 1280
        End If
        ' If the company has no SUADOS file, duro02 is shown modally, this run's marker is
        ' removed, and control returns to label 1. There MCIA.TXT is read again and the in-use
        ' check repeats. The loop ends once the file exists or the number drops to zero or below.
        If Dir(La400.Text & "SUADOS" & nompar & ".TXT") <> "" Then GoTo 11
        duro02.ShowDialog()
        Kill(La400.Text & "duro055" & nompa & ".txt")
        GoTo 1
11:
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT holds eight numbers in this fixed order. ColorTranslator.FromOle turns each
        ' one into a Color, from its OLE colour value.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, gris)
        Input(1, cafe2)
        Input(1, cafe)
        Input(1, beige)
        Input(1, PaleRed)
        Input(1, Cornsilk)
        Input(1, azulito)
        Input(1, azulito2)
        FileClose(1)
        Me.BackColor = ColorTranslator.FromOle(gris)
        Frame1.BackColor = ColorTranslator.FromOle(azulito2)
        Frame5.BackColor = ColorTranslator.FromOle(azulito2)
        Label1.BackColor = ColorTranslator.FromOle(gris)
        Label1.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label2.BackColor = ColorTranslator.FromOle(gris)
        Label2.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label3.BackColor = ColorTranslator.FromOle(gris)
        Label3.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label4.BackColor = ColorTranslator.FromOle(gris)
        Label4.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label5.BackColor = ColorTranslator.FromOle(gris)
        Label5.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label6.BackColor = ColorTranslator.FromOle(gris)
        Label6.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label8.BackColor = ColorTranslator.FromOle(beige)
        Label8.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label9.BackColor = ColorTranslator.FromOle(beige)
        Label9.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label10.BackColor = ColorTranslator.FromOle(beige)
        Label10.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label11.BackColor = ColorTranslator.FromOle(beige)
        Label11.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label12.BackColor = ColorTranslator.FromOle(gris)
        Label12.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label13.BackColor = ColorTranslator.FromOle(gris)
        Label13.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label14.BackColor = ColorTranslator.FromOle(gris)
        Label14.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label15.BackColor = ColorTranslator.FromOle(beige)
        Label15.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label16.BackColor = ColorTranslator.FromOle(gris)
        Label16.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label17.BackColor = ColorTranslator.FromOle(gris)
        Label17.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label20.BackColor = ColorTranslator.FromOle(gris)
        Label20.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label21.BackColor = ColorTranslator.FromOle(gris)
        Label21.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label22.BackColor = ColorTranslator.FromOle(gris)
        Label22.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label23.BackColor = ColorTranslator.FromOle(gris)
        Label23.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label24.BackColor = ColorTranslator.FromOle(gris)
        Label24.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label25.BackColor = ColorTranslator.FromOle(gris)
        Label25.ForeColor = ColorTranslator.FromOle(PaleRed)
        Label26.BackColor = ColorTranslator.FromOle(gris)
        Label26.ForeColor = ColorTranslator.FromOle(PaleRed)
        Text1.BackColor = ColorTranslator.FromOle(Cornsilk)
        Text1.ForeColor = ColorTranslator.FromOle(azulito)
        Text2.BackColor = ColorTranslator.FromOle(Cornsilk)
        Text2.ForeColor = ColorTranslator.FromOle(azulito)
        Text6.BackColor = ColorTranslator.FromOle(Cornsilk)
        Text6.ForeColor = ColorTranslator.FromOle(azulito)
        Text7.BackColor = ColorTranslator.FromOle(Cornsilk)
        Text7.ForeColor = ColorTranslator.FromOle(azulito)
        Text8.BackColor = ColorTranslator.FromOle(Cornsilk)
        Text8.ForeColor = ColorTranslator.FromOle(azulito)
        Text9.BackColor = ColorTranslator.FromOle(Cornsilk)
        Text9.ForeColor = ColorTranslator.FromOle(azulito)
        Text10.BackColor = ColorTranslator.FromOle(Cornsilk)
        Text10.ForeColor = ColorTranslator.FromOle(azulito)
        ' These strings are fixed-width record images. cia and cia2 match the 600-byte records,
        ' cia3 the 150-byte MSTDEP records, cua2 and cua22 the old and new CFCIB widths, and
        ' CUENTA22 the 778-byte CFCIA record.
        Dim cia As String = New String(" "c, 600)
        Dim cia2 As String = New String(" "c, 600)
        Dim cia3 As String = New String(" "c, 150)
        Dim cua As String = New String(" "c, 325)
        Dim cua2 As String = New String(" "c, 335)
        Dim cua22 As String = New String(" "c, 435)
        Dim CUENTA22 As String = New String(" "c, 778)
        Dim CUENTA33 As String = New String(" "c, 778)
        oska = La400.Text & "RECCFD" & nompar
        ' PathIsDirectory returns nonzero for an existing folder, so only a missing RECCFD folder
        ' for this company is created. The same test guards RESPALDO, the folder that RESPA1 to
        ' RESPA4 read their backups from.
        If PathIsDirectory(oska) <> 0 Then
        Else
            MkDir(La400.Text & "RECCFD" & nompar)
        End If
741:
        oska = La400.Text & "RESPALDO"
        If PathIsDirectory(oska) <> 0 Then
        Else
            MkDir(La400.Text & "RESPALDO")
        End If
742:
        ' CAMBIAR1, RECORD11 and DESTAJO are rewritten with zeros on every load. The seeded files
        ' further down keep any content they already have.
        FileOpen(1, La400.Text & "CAMBIAR1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose()
        FileOpen(1, CurDir() & "\RECORD11.TXT", OpenMode.Output)
        PrintLine(1, "0         ", "0")
        FileClose()
        FileOpen(1, La400.Text & "DESTAJO.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
750:
        ' we is read from the same MCIA.TXT as nompar, so it holds the same company number. Every
        ' per-company file name from here on is built from it.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, we)
        FileClose(1)
        ' The first number in RECORD10.TXT is kept in wr for the closing check at 1187.
        FileOpen(1, CurDir() & "\RECORD10.TXT", OpenMode.Input)
        Input(1, wr)
        FileClose(1)
        FileOpen(1, La400.Text & "SUADOS" & we & ".TXT", OpenMode.Input)
        Input(1, w)
        FileClose(1)
        ' The first value in the SUADOS file decides the label. "C:" or an empty value shows SUA
        ' DESACTIVADO; anything else shows SUA ACTIVADO.
        If w = "C:" Or w = "" Then
            Label15.Text = "  SUA DESACTIVADO"
        Else
            Label15.Text = "  SUA ACTIVADO"
        End If
760:
        ' ETIQ.TXT is overwritten on every load with 37 spaces and a period.
        FileOpen(1, La400.Text & "ETIQ.TXT", OpenMode.Output)
        PrintLine(1, Space(37) & ".")
        FileClose(1)
        ' Each block below opens a file in Random mode with five-byte records only to read its
        ' length. Opening a missing file creates it empty. A zero-length file is deleted and
        ' rewritten through Output with its default first line. A file that has content is left
        ' unchanged.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "INCDESP.TXT")
            FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Output)
            PrintLine(1, "S")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "CUBAN" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "CUBAN" & we & ".TXT")
            FileOpen(1, La400.Text & "CUBAN" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "CUENTA DEL BANCO  ")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "FINIQ" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "FINIQ" & we & ".TXT")
            FileOpen(1, La400.Text & "FINIQ" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SUPRO" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SUPRO" & we & ".TXT")
            FileOpen(1, La400.Text & "SUPRO" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "NOCOM" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "NOCOM" & we & ".TXT")
            FileOpen(1, La400.Text & "NOCOM" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "ALNUM" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "ALNUM" & we & ".TXT")
            FileOpen(1, La400.Text & "ALNUM" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "RETIMS" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "RETIMS" & we & ".TXT")
            FileOpen(1, La400.Text & "RETIMS" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "CAJAHO.TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "CAJAHO.TXT")
            FileOpen(1, La400.Text & "CAJAHO.TXT", OpenMode.Output)
            PrintLine(1, "N")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "DIAREN" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "DIAREN" & we & ".TXT")
            FileOpen(1, La400.Text & "DIAREN" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "GRAEXE" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "GRAEXE" & we & ".TXT")
            FileOpen(1, La400.Text & "GRAEXE" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "N")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "PERCEA" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "PERCEA" & we & ".TXT")
            FileOpen(1, La400.Text & "PERCEA" & we & ".TXT", OpenMode.Output)
            ' The PERCEA header is built from 12-character column captions and ends with a period.
            ' The PERCEB header uses 20-character captions in the same order.
            PrintLine(1, "PRE.ASIST   FESTIVO     GRATIFIC.   PRE.PUNT.   DESPE.      COMISION   .")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "PERCEB" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "PERCEB" & we & ".TXT")
            FileOpen(1, La400.Text & "PERCEB" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "Premio Asistencia   Dia Festivo         Gratificaciones     Premio Puntualidad  Despensa            Comisiones         .")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "DEDUCA" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "DEDUCA" & we & ".TXT")
            FileOpen(1, La400.Text & "DEDUCA" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "DES.PRE.    HERRAMIEN   DES.VALE    APO.CAJA    FONACOT2    UNIFORMES   PRE.CAJA   .")
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' A DEDUCA file shorter than 84 bytes gets one more column. Its first 72 characters (six
        ' 12-character captions) are kept and "PRE.CAJA   ." is appended, giving an 84-character
        ' line. A freshly seeded file already has that line plus its line break, so it is not
        ' rewritten.
        FileOpen(1, La400.Text & "DEDUCA" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) < 84 Then
            FileClose(1)
            FileOpen(1, La400.Text & "DEDUCA" & we & ".TXT", OpenMode.Input)
            Input(1, calculo)
            FileClose(1)
            FileOpen(1, La400.Text & "DEDUCA" & we & ".TXT", OpenMode.Output)
            PrintLine(1, Strings.Left(calculo, 72) & "PRE.CAJA   .")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "DEDUCB" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "DEDUCB" & we & ".TXT")
            FileOpen(1, La400.Text & "DEDUCB" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "Descuento Prestamo  Herramienta         Descuento por Vale  Aport.Caja Ahorro   Fonacot2            Uniformes           Prest.Caja Ahorro  .")
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' DEDUCB follows the same rule with 20-character captions. A file under 140 bytes keeps
        ' its first 120 characters and gains "Prest.Caja Ahorro  .".
        FileOpen(1, La400.Text & "DEDUCB" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) < 140 Then
            FileClose(1)
            FileOpen(1, La400.Text & "DEDUCB" & we & ".TXT", OpenMode.Input)
            Input(1, cambiar)
            FileClose(1)
            FileOpen(1, La400.Text & "DEDUCB" & we & ".TXT", OpenMode.Output)
            PrintLine(1, Strings.Left(cambiar, 120) & "Prest.Caja Ahorro  .")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "TIMILI" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "TIMILI" & we & ".TXT")
            FileOpen(1, La400.Text & "TIMILI" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "1")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "PECATO" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "PECATO" & we & ".TXT")
            FileOpen(1, La400.Text & "PECATO" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "N")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "AF02" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "AF02" & we & ".TXT")
            FileOpen(1, La400.Text & "AF02" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "0000000000")
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' For a CFCIA file shorter than 778 bytes, record 1 is read as a 778-byte record. Its text
        ' is trimmed, padded or cut to 435 characters, and written back as record 1 of the same
        ' 778-byte layout.
        FileOpen(1, La400.Text & "CFCIA" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) < 778 Then
            FileClose(1)
            FileOpen(1, La400.Text & "CFCIA" & we & ".TXT", OpenMode.Random, , , 778)
            FileGet(1, CUENTA22, 1, True)
            FileClose(1)
            CUENTA33 = Strings.Left(Trim(CUENTA22) & Space(435), 435)
            FileOpen(1, La400.Text & "CFCIA" & we & ".TXT", OpenMode.Random, , , 778)
            FilePut(1, CUENTA33, 1, True)
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' A CFCIB file shorter than 435 bytes is read as one 335-byte record. The trimmed text is
        ' padded with spaces to 435 and rewritten as a 435-byte record, so 335 characters of
        ' content gain 100 blanks.
        FileOpen(1, La400.Text & "CFCIB" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) < 435 Then
            FileClose(1)
            FileOpen(1, La400.Text & "CFCIB" & we & ".TXT", OpenMode.Random, , , 335)
            FileGet(1, cua2, 1, True)
            FileClose(1)
            cua22 = Strings.Left(Trim(cua2) & Space(435), 435)
            FileOpen(1, La400.Text & "CFCIB" & we & ".TXT", OpenMode.Random, , , 435)
            FilePut(1, cua22, 1, True)
            FileClose(1)
        Else
            FileClose(1)
        End If
        ' FEDIA is seeded with "0101" plus the four-digit year at the end of DateString
        ' (MM-dd-yyyy). Later code uses the last four characters of FEDIA as the period year and
        ' the last two as the suffix of the per-year files.
        FileOpen(1, La400.Text & "FEDIA" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "FEDIA" & we & ".TXT")
            FileOpen(1, La400.Text & "FEDIA" & we & ".TXT", OpenMode.Output)
            PrintLine(1, "0101" & Strings.Right(DateString, 4))
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "PERIOD" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "PERIOD" & we & ".TXT")
            FileOpen(1, La400.Text & "PERIOD" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SEMANA" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SEMANA" & we & ".TXT")
            FileOpen(1, La400.Text & "SEMANA" & we & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "PREFI" & we & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "PREFI" & we & ".TXT")
            FileOpen(1, La400.Text & "PREFI" & we & ".TXT", OpenMode.Output)
            ' PREFI is seeded with three zeros on one line.
            PrintLine(1, 0, 0, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
830:
        ' periodo comes from FEDIA. Strings.Right(periodo, 2) selects the MIN1 to MIN4, UMA, SEG1
        ' to SEG4 and ISS files for that year. Their names carry no company number, so every
        ' company in the data folder shares them.
        FileOpen(1, La400.Text & "FEDIA" & we & ".TXT", OpenMode.Input)
        Input(1, periodo)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "MIN1" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "MIN1" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "MIN2" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "MIN2" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "MIN2" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "MIN3" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "MIN3" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "MIN3" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "MIN4" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "MIN4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "UMA" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "UMA" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "UMA" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SEG1" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SEG1" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "SEG1" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SEG2" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SEG2" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "SEG2" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SEG3" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SEG3" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "SEG3" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SEG4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SEG4" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "SEG4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "ISS" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "ISS" & Strings.Right(periodo, 2) & ".TXT")
            FileOpen(1, La400.Text & "ISS" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            ' Unlike the other per-year files, ISS is seeded with two numbers on one line rather
            ' than a single zero.
            PrintLine(1, 1.8, 35)
            FileClose(1)
        Else
            FileClose(1)
        End If
980:
        ' Record 1 of the company's CIA file is read with 335-byte records. Its first 45
        ' characters become the company name shown at 1230.
        FileOpen(1, La400.Text & "CIA" & we & ".TXT", OpenMode.Random, , , 335)
        FileGet(1, cua, 1, True)
        FileClose(1)
        ' The in-use probe runs a second time before the RESPALDO conversions.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, nompa)
        FileClose(1)
        ' From here on, a run-time error jumps to 11113, which moves on to 11114. That skips the
        ' duro054 marker and the three RESPALDO conversions. No later line in the method replaces
        ' this handler.
        On Error GoTo 11113
        clear = "Error"
        For i = 1 To 5
            FileOpen(1, La400.Text & "errorred" & nompa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, clear, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & nompa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, clear, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & nompa & ".txt")
            Rename(La400.Text & "errorred1" & nompa & ".txt", La400.Text & "errorred" & nompa & ".txt")
        Next i
        FileClose()
        GoTo 2
11113:
        GoTo 11114
2:
        ' Waits while any duro054 marker exists, then creates its own while RESPALDO1, RESPALDO2
        ' and RESPALDO3 convert NOM, MSTNOM and MOVNOM. The marker is removed once they finish.
        If Dir(La400.Text & "duro054" & nompa & ".txt") <> "" Then GoTo 2
        FileOpen(1, La400.Text & "duro054" & nompa & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        RESPALDO1()
        RESPALDO2()
        RESPALDO3()
        If Dir(La400.Text & "duro054" & nompa & ".txt") <> "" Then
            Kill(La400.Text & "duro054" & nompa & ".txt")
        End If
11114:
12:
1010:
        ' The MIN files hold amounts multiplied by 100: the display at 1260 divides by 100 and the
        ' write at 1019 multiplies by 100. A stored 10050 therefore stands for 100.5.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
        Input(1, minimo)
        FileClose(1)
1015:
        FileOpen(1, La400.Text & "MIN2" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
        Input(1, maximo)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN3" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
        Input(1, vonor)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN3" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
        Input(1, vonor)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
        Input(1, sano)
        FileClose(1)
        ' sm and smbajo only feed the prompt text. For years outside 18 to 25 they stay unset.
        If Strings.Right(periodo, 2) = "18" Then
            sm = "88.36"
            smbajo = "88.36"
        End If
        If Strings.Right(periodo, 2) = "19" Then
            sm = "176.72"
            smbajo = "102.68"
        End If
        If Strings.Right(periodo, 2) = "20" Then
            sm = "185.56"
            smbajo = "123.22"
        End If
        If Strings.Right(periodo, 2) = "21" Then
            sm = "213.39"
            smbajo = "141.70"
        End If
        If Strings.Right(periodo, 2) = "22" Then
            sm = "260.34"
            smbajo = "172.87"
        End If
        If Strings.Right(periodo, 2) = "23" Then
            sm = "312.41"
            smbajo = "207.44"
        End If
        If Strings.Right(periodo, 2) = "24" Then
            sm = "374.89"
            smbajo = "248.93"
        End If
        If Strings.Right(periodo, 2) = "25" Then
            sm = "419.88"
            smbajo = "278.80"
        End If
        ' For year 18 with 8836 in MIN4 nothing is done, and control falls through to 1017. For
        ' years 19 to 25, either of the two listed values jumps to 1017. For a two-digit year
        ' below "18" (compared as text), any positive value is accepted, while zero or less goes
        ' to the prompt. Every other case, including years after 25, reaches the prompt.
        If Strings.Right(periodo, 2) = "18" And (sano = 8836 Or sano = 8836) Then
        Else
            If Strings.Right(periodo, 2) = "19" And (sano = 10268 Or sano = 17672) Then GoTo 1017
            If Strings.Right(periodo, 2) = "20" And (sano = 12322 Or sano = 18556) Then GoTo 1017
            If Strings.Right(periodo, 2) = "21" And (sano = 14170 Or sano = 21339) Then GoTo 1017
            If Strings.Right(periodo, 2) = "22" And (sano = 17287 Or sano = 26034) Then GoTo 1017
            If Strings.Right(periodo, 2) = "23" And (sano = 20744 Or sano = 31241) Then GoTo 1017
            If Strings.Right(periodo, 2) = "24" And (sano = 24893 Or sano = 37489) Then GoTo 1017
            If Strings.Right(periodo, 2) = "25" And (sano = 27880 Or sano = 41988) Then GoTo 1017
            If sano <= 0 And Strings.Right(periodo, 2) < "18" Then
            Else
                If sano > 0 And Strings.Right(periodo, 2) < "18" Then GoTo 1017
            End If
1016:
            ' The prompt's default text is the stored MIN4 value divided by 100, so a stored 10050
            ' is offered as 100.5.
            FileOpen(1, La400.Text & "MIN4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
            Input(1, sano2)
            salmin = sano2 / 100
            salmin2 = salmin
            FileClose(1)
1018:
            ' InputBox returns an empty string on Cancel, and Val of that is 0. The prompt
            ' therefore repeats until a positive amount is typed.
            salario = InputBox("El Salario Minimo esta incorrecto. favor de corregir" & Chr(13) & "Teclear el Salario que corresponda a su Zona año " & Strings.Right(periodo, 4) _
             & Chr(13) & "Minimo Frontera " & sm & " " & "Resto del Pais " & smbajo, "Salario Minimo de la zona año " & Strings.Right(periodo, 4), salmin2)
            If Val(salario) <= 0 Then GoTo 1018
            ' These year checks only jump straight to 1019. A positive amount that matches none of
            ' them also reaches 1019, since its text cannot be blank after the check at 669. Every
            ' accepted amount is therefore saved.
            If Strings.Right(periodo, 2) = "18" And (Val(salario) = 88.36 Or Val(salario) = 88.36) Then
            Else
                If Strings.Right(periodo, 2) = "19" And (Val(salario) = 102.68 Or Val(salario) = 176.72) Then GoTo 1019
                If Strings.Right(periodo, 2) = "20" And (Val(salario) = 123.22 Or Val(salario) = 185.56) Then GoTo 1019
                If Strings.Right(periodo, 2) = "21" And (Val(salario) = 141.7 Or Val(salario) = 213.39) Then GoTo 1019
                If Strings.Right(periodo, 2) = "22" And (Val(salario) = 172.87 Or Val(salario) = 260.34) Then GoTo 1019
                If Strings.Right(periodo, 2) = "23" And (Val(salario) = 207.44 Or Val(salario) = 312.41) Then GoTo 1019
                If Strings.Right(periodo, 2) = "24" And (Val(salario) = 248.93 Or Val(salario) = 374.89) Then GoTo 1019
                If Strings.Right(periodo, 2) = "25" And (Val(salario) = 278.8 Or Val(salario) = 419.88) Then GoTo 1019
                Dim cv As Boolean = False
                If Trim(salario) = "" Then GoTo 1017
            End If
1019:
            ' The amount is written multiplied by 100, both to the data folder's MIN4 file and to
            ' a copy in the current directory; 100.5 is written as 10050.
            FileOpen(1, La400.Text & "MIN4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, Val(salario) * 100)
            FileClose(1)
            FileOpen(1, CurDir() & "\MIN4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Output)
            PrintLine(1, Val(salario) * 100)
            FileClose(1)
        End If
1017:
        ' sano is read again so the summary shows the value just written. umatope comes from the
        ' per-year UMA file.
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
        Input(1, sano)
        FileClose(1)
        FileOpen(1, La400.Text & "UMA" & Strings.Right(periodo, 2) & ".TXT", OpenMode.Input)
        Input(1, umatope)
        FileClose(1)
1030:
        ' Each working file is opened in Random mode, which creates it when missing, then closed
        ' and deleted. The Kill therefore always finds a file, and every load starts without these
        ' files.
        FileOpen(1, La400.Text & "NOMAS" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "NOMAS" & we & ".TXT")
        FileOpen(1, La400.Text & "NOMINA" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "NOMINA" & we & ".TXT")
1040:
        FileOpen(1, La400.Text & "GRABA" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "GRABA" & we & ".TXT")
1050:
        FileOpen(1, La400.Text & "MOVTOS" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "MOVTOS" & we & ".TXT")
1060:
        FileOpen(1, La400.Text & "RAMON" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "RAMON" & we & ".TXT")
1070:
        FileOpen(1, La400.Text & "JUAN" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "JUAN" & we & ".TXT")
1080:
        FileOpen(1, La400.Text & "ALTAS" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "ALTAS" & we & ".TXT")
1090:
        FileOpen(1, La400.Text & "ALFAB" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "ALFAB" & we & ".TXT")
1110:
        FileOpen(1, La400.Text & "GRABA" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "GRABA" & we & ".TXT")
1120:
        FileOpen(1, La400.Text & "GRABA2" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "GRABA2" & we & ".TXT")
1140:
        FileOpen(1, La400.Text & "TEMPO" & we & ".TXT", OpenMode.Random)
        FileClose(1)
        Kill(La400.Text & "TEMPO" & we & ".TXT")
1195:
        ' Checks MOVNOM: every 600-byte record must have a digit as its fifth character. An empty
        ' file goes to 1197 and a fully valid one to 1200. The first record that fails sends
        ' control to 11953 for recovery.
        cambia = "MOVNOM" & we & ".TXT"
        FileOpen(1, La400.Text & cambia, OpenMode.Random, , , 600)
        ncambio = LOF(1) / 600
        If ncambio = 0 Then
            FileClose(1)
            GoTo 1197
        End If
        cont = 1
11952:
        If cont > LOF(1) / 600 Then
            FileClose(1)
            GoTo 1200
        End If
        FileGet(1, cia, cont, True)
        If Mid(cia, 5, 1) >= "0" And Mid(cia, 5, 1) <= "9" Then
        Else
            FileClose(1)
            GoTo 11953
        End If
11954:
        cont = cont + 1
        GoTo 11952
11953:
        ' Recovery restores NOM and MOVNOM from RESPALDO. It then uses MOVNOM's first record to
        ' decide whether that record already appears in a NOM file.
        RESPA1()
        RESPA3()
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 1200
        End If
        FileGet(1, cia, 1, True)
        FileClose()
        ' The NOM file to search is named from characters 16 and 17 of the first MOVNOM record,
        ' the last two characters of its second six-digit field. It is opened as file #6 and stays
        ' open until a FileClose() after the search.
        Znomina = "NOM" & Mid(cia, 16, 2) & we & ".TXT"
        FileOpen(6, La400.Text & Znomina, OpenMode.Random, , , 600)
        sara = 1
        maxi = 1
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 1200
        End If
        FileGet(1, cia, 1, True)
        nomina = Mid(cia, 1, 4)
        FileClose(1)
        fecha = Mid(cia, 6, 6)
        ' The search key is characters 1 to 4 followed by the field at 6 to 11 with its three
        ' digit pairs reversed. 150324 becomes 240315, so text comparison weighs the last pair
        ' first. fecha1 applies the same reversal to characters 12 to 17 for the tie check at
        ' 6791.
        fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
        fecha1 = Mid(cia, 12, 6)
        fecha1 = Strings.Right(fecha1, 2) & Mid(fecha1, 3, 2) & Strings.Left(fecha1, 2)
        hh = nomina & fecha
        ' espacios tells the shared search at 6700 to return to 11951. The paths at 1197, 1200 and
        ' 1201 set 4, 1 and 2.
        espacios = 3
        GoTo 6700
11951:
        ' cambio is 1 only when the search found a NOM record whose key and second field both
        ' equal those of MOVNOM's first record; MOVNOM is then deleted. In both cases the user is
        ' told to run again, and the form closes through Command9_Click.
        If cambio = 1 Then
            cambio = 0
            FileClose()
            Kill(La400.Text & "MOVNOM" & we & ".TXT")
        Else
            FileClose()
        End If
        MsgBox("!!EL SISTEMA SE RECUPERO DE UNA SALIDA REPENTINA. VOLVER A EJECUTAR!!")
        FileClose()
        Command9_Click(Command9, New System.EventArgs)
        GoTo 1280
1197:
        ' An empty MOVNOM is restored from RESPALDO. If that gives it records, the same search
        ' runs, and after 11961 control goes on to the NOM check without a message.
        RESPA3()
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 1200
        End If
        FileGet(1, cia, 1, True)
        FileClose()
        Znomina = "NOM" & Mid(cia, 16, 2) & we & ".TXT"
        FileOpen(6, La400.Text & Znomina, OpenMode.Random, , , 600)
        sara = 1
        maxi = 1
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 1200
        End If
        FileGet(1, cia, 1, True)
        nomina = Mid(cia, 1, 4)
        FileClose(1)
        fecha = Mid(cia, 6, 6)
        fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
        fecha1 = Mid(cia, 12, 6)
        fecha1 = Strings.Right(fecha1, 2) & Mid(fecha1, 3, 2) & Strings.Left(fecha1, 2)
        hh = nomina & fecha
        espacios = 4
        GoTo 6700
11961:
        If cambio = 1 Then
            cambio = 0
            FileClose()
            Kill(La400.Text & "MOVNOM" & we & ".TXT")
        Else
            FileClose()
        End If
1200:
        ' The NOM file for the period year gets the same digit check on character 5. Empty goes to
        ' 1201 and valid to 1202. A failure goes to 12005, which restores NOM and MOVNOM and
        ' searches with espacios = 1.
        cambia = "NOM" & Strings.Right(periodo, 2) & we & ".TXT"
        FileOpen(1, La400.Text & cambia, OpenMode.Random, , , 600)
        ncambio = LOF(1) / 600
        If ncambio = 0 Then
            FileClose(1)
            GoTo 1201
        End If
        cont = 1
12003:
        If cont > LOF(1) / 600 Then
            FileClose(1)
            GoTo 1202
        End If
        FileGet(1, cia, cont, True)
        If Mid(cia, 5, 1) >= "0" And Mid(cia, 5, 1) <= "9" Then
        Else
            FileClose(1)
            GoTo 12005
        End If
12004:
        cont = cont + 1
        GoTo 12003
12005:
        RESPA1()
        RESPA3()
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 1201
        End If
        FileGet(1, cia, 1, True)
        FileClose()
        Znomina = "NOM" & Mid(cia, 16, 2) & we & ".TXT"
        FileOpen(6, La400.Text & Znomina, OpenMode.Random, , , 600)
        sara = 1
        maxi = 1
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 12002
        End If
        FileGet(1, cia, 1, True)
        nomina = Mid(cia, 1, 4)
        FileClose(1)
        fecha = Mid(cia, 6, 6)
        fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
        fecha1 = Mid(cia, 12, 6)
        fecha1 = Strings.Right(fecha1, 2) & Mid(fecha1, 3, 2) & Strings.Left(fecha1, 2)
        hh = nomina & fecha
        espacios = 1
        GoTo 6700
12001:
        If cambio = 1 Then
            cambio = 0
            FileClose()
            Kill(La400.Text & "MOVNOM" & we & ".TXT")
        Else
            FileClose()
        End If
12002:
        MsgBox("!!EL SISTEMA SE RECUPERO DE UNA SALIDA REPENTINA. VOLVER A EJECUTAR!!")
        FileClose()
        Command9_Click(Command9, New System.EventArgs)
        GoTo 1280
1201:
        ' An empty NOM file is restored from RESPALDO first. Only if that gives it records is
        ' MOVNOM restored and searched, after which control joins 1202 with no message.
        RESPA1()
        cambia = "NOM" & Strings.Right(periodo, 2) & we & ".TXT"
        FileOpen(1, La400.Text & cambia, OpenMode.Random, , , 600)
        ncambio4 = LOF(1) / 600
        FileClose(1)
        If ncambio4 = 0 Then
            GoTo 1202
        End If
        RESPA3()
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 1202
        End If
        FileGet(1, cia, 1, True)
        FileClose()
        Znomina = "NOM" & Mid(cia, 16, 2) & we & ".TXT"
        FileOpen(6, La400.Text & Znomina, OpenMode.Random, , , 600)
        sara = 1
        maxi = 1
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 1202
        End If
        FileGet(1, cia, 1, True)
        nomina = Mid(cia, 1, 4)
        FileClose(1)
        fecha = Mid(cia, 6, 6)
        fecha = Strings.Right(fecha, 2) & Mid(fecha, 3, 2) & Strings.Left(fecha, 2)
        fecha1 = Mid(cia, 12, 6)
        fecha1 = Strings.Right(fecha1, 2) & Mid(fecha1, 3, 2) & Strings.Left(fecha1, 2)
        hh = nomina & fecha
        espacios = 2
        GoTo 6700
12011:
        If cambio = 1 Then
            cambio = 0
            FileClose()
            Kill(La400.Text & "MOVNOM" & we & ".TXT")
        Else
            FileClose()
        End If
1202:
        ' MSTDEP uses 150-byte records whose first character must be "0". A failure restores
        ' MSTDEP through RESPA4, shows the recovery message and closes the form. An empty file is
        ' restored at 1203, and a valid one skips to 1204.
        cambia = "MSTDEP" & we & ".TXT"
        FileOpen(1, La400.Text & cambia, OpenMode.Random, , , 150)
        ncambio2 = LOF(1) / 150
        If ncambio2 = 0 Then
            FileClose(1)
        Else
            tam = 1
12021:
            If tam > LOF(1) / 150 Then
                FileClose(1)
                GoTo 1204
            End If
            FileGet(1, cia3, tam, True)
            If Mid(cia3, 1, 1) = "0" Then
            Else
                FileClose(1)
                GoTo 12023
            End If
12022:
            tam = tam + 1
            GoTo 12021
12023:
            RESPA4()
            MsgBox("!!EL SISTEMA SE RECUPERO DE UNA SALIDA REPENTINA. VOLVER A EJECUTAR!!")
            FileClose()
            Command9_Click(Command9, New System.EventArgs)
            GoTo 1280
        End If
1203:
        RESPA4()
1204:
        ' MSTNOM records must have "A" or "I" as their fifth character. Handling mirrors MSTDEP,
        ' with RESPA2 doing the restore.
        cambia = "MSTNOM" & we & ".TXT"
        FileOpen(1, La400.Text & cambia, OpenMode.Random, , , 600)
        ncambio7 = LOF(1) / 600
        If ncambio7 = 0 Then
            FileClose(1)
        Else
            tama = 1
12041:
            If tama > LOF(1) / 600 Then
                FileClose(1)
                GoTo 1208
            End If
            FileGet(1, cia, tama, True)
            If Mid(cia, 5, 1) = "A" Or Mid(cia, 5, 1) = "I" Then
            Else
                FileClose(1)
                GoTo 12043
            End If
12042:
            tama = tama + 1
            GoTo 12041
12043:
            RESPA2()
            MsgBox("!!EL SISTEMA SE RECUPERO DE UNA SALIDA REPENTINA. VOLVER A EJECUTAR!!")
            FileClose()
            Command9_Click(Command9, New System.EventArgs)
            GoTo 1280
        End If
1205:
        RESPA2()
1208:
        ' The four record counts are read again after any restore. They fill the summary boxes and
        ' drive the messages at 1600. LOF divided by the record size can be fractional when a file
        ' ends in a partial record.
        FileOpen(1, La400.Text & "MSTDEP" & we & ".TXT", OpenMode.Random, , , 150)
        ncambio2 = LOF(1) / 150
        FileClose(1)
        FileOpen(1, La400.Text & "MOVNOM" & we & ".TXT", OpenMode.Random, , , 600)
        ncambio5 = LOF(1) / 600
        FileClose(1)
        FileOpen(1, La400.Text & "MSTNOM" & we & ".TXT", OpenMode.Random, , , 600)
        ncambio7 = LOF(1) / 600
        FileClose(1)
        cambia = "NOM" & Strings.Right(periodo, 2) & we & ".TXT"
        FileOpen(1, La400.Text & cambia, OpenMode.Random, , , 600)
        ncambio = LOF(1) / 600
        FileClose(1)
1230:
        ' Text1 shows the company number and the first 45 characters of the CIA record.
        Text1.Text = " " & we & "  " & Strings.Left(cua, 45)
1240:
        ListBox2.Items.Clear()
        ListBox2.Size = New Size(Text7.Width, Text7.Height + 5)
        ' ListBox2 holds the four-character year from the end of periodo.
        ListBox2.Items.Add(Strings.Right(periodo, 4))
        ' The first number in SIZE.TXT maps 1, 1.1 … 1.7 to "00" … "07" in ListBox1. The Double
        ' comparisons are exact, so any other value leaves the list empty.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, tamano1)
        Input(1, tamano2)
        FileClose(1)
        ListBox1.Items.Clear()
        ListBox1.Size = New Size(Text7.Width, Text7.Height + 5)
        If tamano1 = 1 Then
            ListBox1.Items.Add("00")
        End If
        If tamano1 = 1.1 Then
            ListBox1.Items.Add("01")
        End If
        If tamano1 = 1.2 Then
            ListBox1.Items.Add("02")
        End If
        If tamano1 = 1.3 Then
            ListBox1.Items.Add("03")
        End If
        If tamano1 = 1.4 Then
            ListBox1.Items.Add("04")
        End If
        If tamano1 = 1.5 Then
            ListBox1.Items.Add("05")
        End If
        If tamano1 = 1.6 Then
            ListBox1.Items.Add("06")
        End If
        If tamano1 = 1.7 Then
            ListBox1.Items.Add("07")
        End If
1260:
        ' Stored amounts are divided by 100 for display, so a MIN1 value of 10050 shows as 100.5.
        ' Text8, Text9 and Text10 show the MOVNOM, NOM and MSTNOM record counts.
        Text6.Text = minimo / 100
        Text7.Text = sano / 100
        Text8.Text = ncambio5
        TextBox1.Text = umatope / 100
        TextBox2.Text = vonor / 100
1270:
        Text9.Text = ncambio
        Text10.Text = ncambio7
        GoTo 1280
6700:
        ' Bisection search over file #6, which has 600-byte records. ncambio holds the current
        ' position as a real number and fin holds the step; both start at the record count n. Each
        ' probe halves fin and moves ncambio down or up by it. The record read is Int(ncambio),
        ' clamped to 1 to n. For n = 8, the reads go to record 8, then 4 (or 8 again, clamped,
        ' when the target lies later), then 2 or 6, and so on.
        puntero = LOF(6) / 600
        ncambio = LOF(6) / 600
        ini = Int(ncambio)
        paso = ncambio - ini + 1
6710:
        acumula = puntero
        fin = ncambio
6711:
        ' An empty file #6 ends the search with cambio unchanged.
        If LOF(6) / 600 = 0 Then GoTo 6795
6720:
        If puntero < 1 Then
            puntero = 1
        End If
6730:
        If puntero > LOF(6) / 600 Then
            puntero = LOF(6) / 600
        End If
6740:
        FileGet(6, cia2, puntero, True)
6750:
        ' The search stops once fin drops below 0.01, after about log2(n)+7 halvings. cambio then
        ' keeps its earlier value. An unset Object compares unequal to 1, so the caller treats
        ' that as not found.
        If fin < 0.01 Then
            GoTo 6795
        End If
6760:
        linea = cia2
6770:
        acumula = acumula / 2
        fin = fin / 2
6775:
        ' The record key is built the same way as hh. Val drops leading zeros and Str adds a
        ' leading sign space, which is cut off. The zeros are restored to six digits and the pairs
        ' reversed, so "050324" becomes 50324, then "050324", then "240305".
        valor1 = Val(Mid(linea, 6, 6))
        wkx = Str(valor1)
        wkx = Strings.Right(wkx, Len(wkx) - 1)
        wkx = Strings.Right("000000" & wkx, 6)
        wkx = Strings.Right(wkx, 2) & Mid(wkx, 3, 2) & Strings.Left(wkx, 2)
6780:
        clave = Mid(linea, 1, 4) & wkx
6781:
        If clave > hh Then
            puntero = puntero - acumula
            ncambio = ncambio - fin
            puntero = Int(ncambio)
            ini = Int(ncambio)
            paso = ncambio - ini + 1
            GoTo 6720
        End If
6782:
        If clave < hh Then
            puntero = puntero + acumula
            ncambio = ncambio + fin
            puntero = Int(ncambio)
            ini = Int(ncambio)
            paso = ncambio - ini + 1
            GoTo 6720
        End If
6785:
        ' On a match, the scan backs up five records, stopping at record 1, to reach earlier
        ' records with the same key. It then walks forward, comparing key plus reversed second
        ' field against hh plus fecha1.
        puntero = puntero - 5
        If puntero <= 0 Then
            puntero = 1
        End If
6786:
        If puntero > LOF(6) / 600 Then
            cambio = 0
            GoTo 6795
        End If
6787:
        FileGet(6, cia2, puntero, True)
        linea = cia2
6788:
        valor1 = Val(Mid(linea, 6, 6))
        wkx = Str(valor1)
        wkx = Strings.Right(wkx, Len(wkx) - 1)
        wkx = Strings.Right("000000" & wkx, 6)
        wkx = Strings.Right(wkx, 2) & Mid(wkx, 3, 2) & Strings.Left(wkx, 2)
6789:
        clave = Mid(linea, 1, 4) & wkx
6790:
        valor2 = Val(Mid(linea, 12, 6))
        wh = Str(valor2)
        wh = Strings.Right(wh, Len(wh) - 1)
        wh = Strings.Right("000000" & wh, 6)
        wh = Strings.Right(wh, 2) & Mid(wh, 3, 2) & Strings.Left(wh, 2)
6791:
        ' A larger combined key means the scan has passed the target, so it stops with cambio = 0.
        ' An equal key sets cambio = 1. A smaller one moves on to the next record. Running past
        ' the last record also gives cambio = 0.
        If clave & wh > hh & fecha1 Then
            cambio = 0
            GoTo 6795
        End If
6792:
        If clave & wh = hh & fecha1 Then
        Else
            GoTo 6794
        End If
6793:
        cambio = 1
        GoTo 6795
6794:
        puntero = puntero + 1
        GoTo 6786
6795:
        ' espacios selects the return point set by the caller: 1 goes to 12001, 2 to 12011, 3 to
        ' 11951 and 4 to 11961.
        If espacios = 1 Then GoTo 12001
        If espacios = 2 Then GoTo 12011
        If espacios = 3 Then GoTo 11951
        If espacios = 4 Then GoTo 11961
1280:
        FileClose(1)
1600:
        ' The closing messages guide setup in order. First: no departments in MSTDEP. Next:
        ' departments but no employees in MSTNOM. Last: both present, with no NOM records, no
        ' MOVNOM records and a zero from RECORD10.
        If ncambio2 = 0 Then
            MessageBox.Show("Debe usar la opcion DEPARTAMENTOS luego ALTAS, BAJAS Y CAMBIOS A DEPARTAMENTOS " & Chr(13) & "y dar de alta por lo menos un departamento.")
        End If
        If ncambio2 > 0 And ncambio7 = 0 Then
            MsgBox("Debe usar la opcion MANTENIMIENTO A EMPLEADOS luego ALTAS, BAJAS Y CAMBIOS A EMPLEADOS " & Chr(13) &
             " y dar de alta por lo menos un trabajador, o en su caso debe usar la opcion " & Chr(13) & " IMPORTAR DATOS DEL SUA.")
            FileClose(1)
        Else
            FileClose(1)
        End If
        If ncambio2 > 0 And ncambio7 > 0 And ncambio = 0 And ncambio5 = 0 And wr = 0 Then
            MessageBox.Show("Debe usar la opcion Hacer Nominas Automaticas" & Chr(13) & " y empezar a generar nominas ")
            FileClose()
        Else
            FileClose()
        End If
1700:
        ' Removes this run's duro055 marker, so the next load does not wait at label 3.
        If Dir(La400.Text & "duro055" & nompa & ".txt") <> "" Then
            Kill(La400.Text & "duro055" & nompa & ".txt")
        End If
11112:
    End Sub

    ''' <summary>
    ''' Runs correo with the form disabled, then closes the form. The load handler also calls this
    ''' directly after a recovery message, so the form shuts once recovery is done.
    ''' </summary>
    Private Sub Command9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command9.Click
        Me.Enabled = False
        correo()
        ' Mono closes no disabled form.
        Me.Enabled = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole load sequence again, including the in-use probe, the markers and all file
    ''' checks.
    ''' </summary>
    Private Sub update1()
        Call duro05_load1(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Restores the current period's NOM file from its copy in RESPALDO, record by record, at 600
    ''' bytes. The live file is deleted only when both it and the backup exist. If the backup is
    ''' missing, opening it creates an empty file, which is then deleted, and the live file is left
    ''' untouched. An existing but empty backup is also deleted, after the live file was removed.
    ''' After a copy the backup is kept.
    ''' </summary>
    Private Sub RESPA1()
        Dim B, C, D As Object
        Dim E As String
        Dim AN, AO As String
        Dim Linea60 As String = Space(600)
        Dim BY, BY1 As Object
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AO)
        FileClose(1)
        ' The last two characters of FEDIA give the year suffix of the NOM file, the same rule the
        ' load handler uses.
        FileOpen(1, La400.Text & "FEDIA" & AO & ".TXT", OpenMode.Input)
        Input(1, AN)
        FileClose(1)
        B = Dir(La400.Text & "NOM" & Strings.Right(AN, 2) & AO & ".TXT", FileAttribute.Normal)
        BY1 = B
        B = Dir(La400.Text & "RESPALDO\NOM" & Strings.Right(AN, 2) & AO & ".TXT", FileAttribute.Normal)
        BY = B
        If BY1 <> "" And BY <> "" Then
            Kill(La400.Text & "NOM" & Strings.Right(AN, 2) & AO & ".TXT")
        End If
        E = "RESPALDO\" & "NOM" & Strings.Right(AN, 2) & AO & ".TXT"
200:
        FileOpen(3, La400.Text & E, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        D = 1
        C = 1
202:
        If LOF(3) / 600 = 0 Then
            FileClose()
            Kill(La400.Text & E)
        Else
            ProgressBar1.Minimum = 0
            ' The progress maximum is the backup's record count. ProgressBar1.Value follows D, the
            ' record being copied.
            ProgressBar1.Maximum = LOF(3) / 600
            ProgressBar1.Visible = True
210:
            FileOpen(1, La400.Text & "NOM" & Strings.Right(AN, 2) & AO & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
260:
            ' Records are copied in order, from D in the backup to C in the live file. Both start
            ' at 1, so the restored file is a record-for-record copy. FileClose() then closes both
            ' files.
            If D > LOF(3) / 600 Then
                C = 1
                FileClose()
            Else
280:
                FileGet(3, Linea60, D, 1)
285:
                FilePut(1, Linea60, C, 1)
                C = C + 1
                ProgressBar1.Value = D
                D = D + 1
                GoTo 260
            End If
        End If
        ProgressBar1.Visible = False
    End Sub

    ' Restores a company file (600-byte records by default) from its RESPALDO copy.
    Private Sub RESPA2(Optional ByVal ARCHIVO As String = "MSTNOM", Optional ByVal LARGO As Integer = 600)
        Dim B, C, D As Object
        Dim E As String
        Dim AN As String
        Dim Linea60 As String = Space(LARGO)
        Dim BY, BY1 As Object
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AN)
        FileClose(1)
        B = Dir(La400.Text & ARCHIVO & AN & ".TXT", FileAttribute.Normal)
        BY1 = B
        B = Dir(La400.Text & "RESPALDO\" & ARCHIVO & AN & ".TXT", FileAttribute.Normal)
        BY = B
        ' The live file is deleted only when a backup is present. Otherwise the open at 1283
        ' creates an empty backup, which is deleted, and the live file stays as it was.
        If BY1 <> "" And BY <> "" Then
            Kill(La400.Text & ARCHIVO & AN & ".TXT")
        End If
        E = "RESPALDO\" & ARCHIVO & AN & ".TXT"
200:
        FileOpen(3, La400.Text & E, OpenMode.Random, OpenAccess.Default, OpenShare.Default, LARGO)
        D = 1
        C = 1
202:
        ' A count that ends in a partial record still counts as non-empty, and the loop copies
        ' whole record numbers up to it. A 1,350-byte MSTNOM backup (2.25 records) copies records
        ' 1 and 2 only.
        If LOF(3) / LARGO = 0 Then
            FileClose()
            Kill(La400.Text & E)
        Else
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(3) / LARGO
            ProgressBar1.Visible = True
            FileOpen(1, La400.Text & ARCHIVO & AN & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, LARGO)
260:
            If D > LOF(3) / LARGO Then
                C = 1
                FileClose()
            Else
                FileGet(3, Linea60, D, 1)
                FilePut(1, Linea60, C, 1)
                C = C + 1
                ProgressBar1.Value = D
                D = D + 1
                GoTo 260
            End If
300:
        End If
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Restores MOVNOM from RESPALDO, using the default 600-byte records.
    ''' </summary>
    Private Sub RESPA3()
        RESPA2("MOVNOM")
    End Sub

    ''' <summary>
    ''' Restores MSTDEP from RESPALDO; its records are 150 bytes.
    ''' </summary>
    Private Sub RESPA4()
        RESPA2("MSTDEP", 150)
    End Sub

    ''' <summary>
    ''' Widens the current period's NOM file from 500-byte to 600-byte records. Each new record is
    ''' the old record, then 99 spaces, then a final "$". A "$" at position 600 of the first record
    ''' marks a file already widened. A fifth character that is neither a digit nor "D" marks a file
    ''' that is left alone. A 1,500-byte file of three old records becomes 1,800 bytes.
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

        ' Comparing with Nothing compares with 0 here. An empty file, or a missing one that the
        ' open just created, ends the method.
        If LOF(3) / 600 = Nothing Then
            FileClose()
            GoTo salida
        End If

        FileGet(3, nombrestotales, f, True)
        ' Applies to a file already widened whose length is not a multiple of 600. The record
        ' after the last whole one is read, trimmed, padded to 600 with "$" in the last place, and
        ' written back, completing the partial record.
        If Mid(nombrestotales, 600, 1) = "$" Then
            If LOF(3) / 600 <> Int(LOF(3) / 600) Then
                FileGet(3, nombrestotales, Int(LOF(3) / 600) + 1, True)
                ' nombrestotales1 is overwritten only in this branch, which exits. The period it
                ' holds therefore stays intact for the file name built at 1370.
                nombrestotales1 = Microsoft.VisualBasic.Left(Trim(nombrestotales) & Space(600), 600)
                Mid(nombrestotales1, 600, 1) = "$"
                nombrestotales = LSet(nombrestotales1, Len(nombrestotales1))
                FilePut(3, nombrestotales, (Int(LOF(3) / 600) + 1), True)
            End If
            FileClose()
            GoTo salida
        Else

            ' An unconverted file must start with a record whose fifth character is a digit or
            ' "D"; otherwise it is left as it is.
            If Not ((Mid(nombrestotales, 5, 1) >= "0" And Mid(nombrestotales, 5, 1) <= "9") Or Mid(nombrestotales, 5, 1) = "D") Then
                FileClose()
                GoTo salida
            End If

        End If

        FileClose()
        ' The file is reopened with 500-byte records and copied into EXTRA.TXT as 600-byte
        ' records. The original is then deleted and EXTRA.TXT renamed to its name. The 600-byte
        ' read above spanned record 1 and part of record 2 of the old layout, but only character 5
        ' was tested.
        FileOpen(3, La400.Text + "NOM" + Microsoft.VisualBasic.Right(nombrestotales1, 2) + anoactivo + ".TXT", OpenMode.Random, , , 500)
        f = 1
        nombre = 1
        ProgressBar1.Minimum = 0

        ProgressBar1.Maximum = LOF(3) / 500

        ProgressBar1.Visible = True
        FileOpen(1, La400.Text + "EXTRA.TXT", OpenMode.Random, , , 600)
        Do Until (f > LOF(3) / 500)
            FileGet(3, registro, f, True)
            ' 500 + 99 + 1 gives 600 characters per new record.
            registroext = registro & Space(99) & "$"
            FilePut(1, registroext, nombre, True)
            nombre = nombre + 1
            ProgressBar1.Value = f
            f = f + 1
        Loop
        nombre = 1
        FileClose()

        Kill(La400.Text + "NOM" + Microsoft.VisualBasic.Right(nombrestotales1, 2) + anoactivo + ".TXT")
        Rename(La400.Text + "EXTRA.TXT", La400.Text + "NOM" + Microsoft.VisualBasic.Right(nombrestotales1, 2) + anoactivo + ".TXT")

salida:
        ProgressBar1.Visible = False

    End Sub
    ''' <summary>
    ''' Applies the same widening as RESPALDO1 to the company's MSTNOM file, whose name has no year
    ''' suffix. The conversion runs only if the first record's fifth character is "I" or "A".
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

        FileGet(3, nombrestotales, f, True)
        If Mid(nombrestotales, 600, 1) = "$" Then
            If LOF(3) / 600 <> Int(LOF(3) / 600) Then
                FileGet(3, nombrestotales, Int(LOF(3) / 600) + 1, True)
                nombrestotales1 = Microsoft.VisualBasic.Left(Trim(nombrestotales) & Space(600), 600)
                Mid(nombrestotales1, 600, 1) = "$"
                nombrestotales = LSet(nombrestotales1, Len(nombrestotales1))
                FilePut(3, nombrestotales, (Int(LOF(3) / 600) + 1), True)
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
            FileGet(3, registro, f, True)
            registroext = registro & Space(99) & "$"
            FilePut(1, registroext, nombre, True)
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
    ''' Applies the same widening to the company's MOVNOM file, with the digit-or-"D" test on the
    ''' fifth character of the first record.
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

        FileGet(3, nombrestotales, f, True)
        If Mid(nombrestotales, 600, 1) = "$" Then
            If LOF(3) / 600 <> Int(LOF(3) / 600) Then
                FileGet(3, nombrestotales, Int(LOF(3) / 600) + 1, True)
                nombrestotales1 = Microsoft.VisualBasic.Left(Trim(nombrestotales) & Space(600), 600)
                Mid(nombrestotales1, 600, 1) = "$"
                nombrestotales = LSet(nombrestotales1, Len(nombrestotales1))
                FilePut(3, nombrestotales, (Int(LOF(3) / 600) + 1), True)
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
            FileGet(3, registro, f, True)
            registroext = registro & Space(99) & "$"
            FilePut(1, registroext, nombre, True)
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

    ''' <summary>
    ''' Holds one control's left, top, width, height and font size as Single values.
    ''' </summary>
    Private Structure ControlPositionType
        Dim Left_Renamed As Single
        Dim Top_Renamed As Single
        Dim Width_Renamed As Single
        Dim Height_Renamed As Single
        Dim FontSize As Single
    End Structure

    ''' <summary>
    ''' Has the same five Single fields as ControlPositionType, under names ending in 1.
    ''' </summary>
    Private Structure ControlPositionType1
        Dim Left_Renamed1 As Single
        Dim Top_Renamed1 As Single
        Dim Width_Renamed1 As Single
        Dim Height_Renamed1 As Single
        Dim FontSize1 As Single
    End Structure

    ''' <summary>
    ''' Has the same five Single fields as ControlPositionType, under names ending in 2.
    ''' </summary>
    Private Structure ControlPositionType2
        Dim Left_Renamed2 As Single
        Dim Top_Renamed2 As Single
        Dim Width_Renamed2 As Single
        Dim Height_Renamed2 As Single
        Dim FontSize2 As Single
    End Structure

End Class
