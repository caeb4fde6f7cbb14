' Builds a payroll summary for one company over the date range typed on the form. It copies the
' matching records of the period's NOM file into the NOMAS scratch file, then reads that file
' group by group, summing each employee's earnings, deductions and net pay and writing one totals
' entry per run of records sharing dates, department and sub-key. Results go to List1, or, when
' RECORD1.TXT holds 3, to a quote-prefixed CATALOGO text file followed by the duro63 dialog.
' Control moves by GoTo labels, with noRet, No555 and regreso acting as hand-made return addresses
' for the two MSTDEP lookups. A per-company duro325 marker file stops two sessions running the
' report at once, and every exit taken after the marker is made deletes it.
Partial Public Class duro32
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no parameters: every setting comes from the form controls, from text files in the
    ''' folder held in La400.Text, and from MCIA.TXT and RECORD1.TXT in the current directory.
    ''' </summary>
    Private Sub imprimir2()
        Dim cbicia As String
        Dim myerror As String
        Dim ifi1 As Double
        Dim fech As String
        Dim valores As Double
        Dim newclave As String
        Dim cla As String
        Dim tarjeta As String
        Dim fecha As String
        Dim vale As String
        Dim naf As String
        Dim percepcion As String
        Dim cadena As Double
        Dim bandera As Double
        Dim catalogo2 As Double
        Dim contador As Double
        ' Lines per page for the listing, read from LINEAS.TXT and compared with lineas at 7590.
        Dim pol As Single
        Dim caso As Double
        Dim contab As Double
        Dim fin As Double
        Dim valor As Double
        Dim arc As Double
        Dim renglon As String
        Dim grupo As Double
        Dim letras As String
        Dim claveNombre As Double
        Dim reco As Double
        Dim noFuente As Double
        Dim tfon As Single
        Dim fdat As Single
        Dim fdat1 As Double
        Dim anum As Double
        Dim anum1 As Double
        Dim indice3 As Double
        Dim status As Object
        Dim newent As Double
        Dim hexent As Double
        Dim p1 As String
        Dim d4 As String
        Dim r4 As String
        Dim pv As String
        Dim opd As String
        Dim ppd As String
        Dim f1 As String
        Dim mes As String
        Dim suma1 As String
        Dim h5 As String
        Dim op As String
        Dim to3 As String
        Dim a1 As String
        Dim contador2 As Double
        ' Department codes gathered for the group filter, filled from index 1 upward; contador2 is
        ' always one past the last filled slot.
        Dim cgrupo() As String
        Dim indivs As String
        Dim empresa As String
        Dim rfc As String
        Dim imss As String
        Dim infon As String
        Dim clvdp As String
        Dim fechap As String
        Dim lpp As String
        Dim grup As String
        Dim deptos As String
        Dim status2 As String
        Dim noExiste As Double
        ' Return selector for the MSTDEP scan at 2040: 1 goes back to 312 and 2 goes back to 317.
        Dim No555 As Double
        Dim noRet As Double
        Dim reco2 As Double
        Dim no As Double
        Dim valor1 As Double
        Dim noRen As Double
        Dim recNom As Double
        Dim porf As String
        Dim secc As String
        Dim registr5 As String
        Dim rec As Double
        Dim rec3 As Double
        Dim rec2 As Double
        Dim val1 As Double
        Dim format2 As String
        Dim format3 As String
        Dim num As String
        Dim fechaNom As String
        Dim cat4 As String
        Dim valors As Double
        Dim reco1 As Double
        Dim mesAnt As Double
        Dim mesStr As String
        Dim no2 As Double
        Dim totReg As Double
        Dim direc As String
        Dim nomdep As String
        Dim valor2 As Double
        Dim recibos2 As Double
        Dim grupo2 As String
        Dim tipoFondo1 As String
        Dim tipoFondo2 As String
        Dim bcuenta2 As Double
        Dim bcuenta As Double
        Dim lpp2 As String
        Dim cc As String
        Dim primer As Double
        Dim primer2 As Double
        Dim literal As String
        Dim primerd As Double
        Dim variz As String
        Dim literal3 As String
        Dim literal4 As String
        Dim clavedepto As String
        Dim primerc As Double
        Dim noSale As Double
        Dim porfin As String
        Dim contadorComas As Double
        Dim comas As Double
        ' Set when the report loop stops reading: 1 means the scratch file is exhausted, 2 means
        ' the group key changed.
        Dim salida2 As Double
        Dim depto As String
        Dim reccc As String
        Dim depart As String
        Dim f5 As String
        Dim f6 As String
        Dim primerdd As Double
        Dim llave2 As String
        Dim newcve As String
        Dim tot1 As String
        Dim tot2 As String
        Dim tot3 As String
        Dim percep As String
        Dim efectivo As String
        Dim fonacot As String
        Dim cheque As String
        Dim nomina As String
        Dim afavor As String
        Dim gassto As String
        Dim contpn As String
        Dim pref As String
        Dim oto2 As String
        Dim oto1 As String
        Dim acu As String
        Dim vge As String
        Dim cheq As String
        Dim bume As String
        Dim vg As String
        Dim vg1 As String
        Dim vg2 As String
        Dim bum As String
        Dim vf As String
        Dim vales As String
        Dim arn As String
        Dim anteriores As String
        Dim bono1 As String
        Dim indice As String
        Dim arv As String
        Dim imagen As String
        Dim arn2 As String
        Dim prestamos As String
        Dim bono As String
        Dim otrasPer As String
        Dim bumIndiv As String
        Dim deduccion As String
        Dim impuesto As String
        Dim pension As String
        Dim garive As String
        Dim imss1 As String
        Dim infonavit As String
        Dim recv As String
        Dim sueldo2 As String
        Dim horas As String
        Dim extra1 As String
        Dim prima As String
        Dim asista As String
        Dim numero As String
        Dim cuenta As String
        ' Return selector for the department lookup at 8120: 1 goes back to 7011 and 2 goes back
        ' to 5521.
        Dim regreso As Double
        Dim numDirec As Double
        Dim oprint As String
        Dim stred As Double
        Dim ancho As Double
        Dim cifra As String
        Dim cta As String
        Dim garNeg As Double
        Dim garPos As Double
        Dim sumaPer As Double
        Dim primeraz As String
        Dim primera As String
        Dim depant As String
        Dim fechant As String
        ' Set to 1 when the MSTNOM scan finds the current key, then cleared at 6360 once that
        ' record is handled.
        Dim encontro As Double
        Dim neto As Double
        Dim negNum As Double
        Dim percepFmt As String
        Dim deducFmt As String
        Dim netoFmt As String
        Dim subaidx As Double
        Dim hb2 As Double
        Dim nombreDep As String
        Dim f3 As String
        Dim clavesDep As String
        Dim f7 As String
        Dim dep As String
        Dim de As String
        Dim hor As String
        Dim to5 As String
        Dim nomImp As String
        Dim new55 As String
        Dim totalFmt As String
        ' Grand total of net pay across all groups, added to at 7390 and printed at 7410.
        Dim tottt As Double
        Dim lineas As Double
        Dim acuPension As Double
        Dim acuInfonavit As Double
        Dim acuBono1 As Double
        Dim acuPercep As Double
        Dim acuVg As Double
        Dim acuVg1 As Double
        Dim acuVg2 As Double
        Dim acuEfectivo As Double
        Dim acuContpn As Double
        Dim acuFonacot As Double
        Dim acuCheque As Double
        Dim acuVf As Double
        Dim acuBono As Double
        Dim acuDeduccion As Double
        Dim acuImpuesto As Double
        Dim acuOtras As Double
        Dim acuGarive As Double
        Dim acuNumero As Double
        Dim acuAnteriores As Double
        Dim acuNomina As Double
        Dim acuArn As Double
        Dim acuIndice As Double
        Dim acuCuenta As Double
        Dim acuAfavor As Double
        Dim acuPercepciones As Double
        Dim acuRecv As Double
        Dim acuBum As Double
        Dim acuNumNeg As Double
        Dim acuNumPos As Double
        Dim acuAnteriores2 As Double
        Dim acuDeducciones As Double
        Dim acuNeto As Double
        Dim acuArv As Double
        Dim acuImagen As Double
        Dim acuArn2 As Double
        Dim acuPrestamos As Double
        Dim acuImss As Double
        Dim acuPrima As Double
        Dim acuAsista As Double
        Dim acuQ As Double
        Dim tot56 As String
        Dim tot57 As String
        Dim tot58 As String
        Dim tot59 As String
        Dim tot60 As String
        Dim tot61 As String
        Dim tot62 As String
        Dim tot63 As String
        Dim tot64 As String
        Dim tot65 As String
        Dim tot66 As String
        Dim tot67 As String
        Dim tot68 As String
        Dim tot69 As String
        Dim tot70 As String
        Dim tot71 As String
        Dim tot72 As String
        Dim tot73 As String
        Dim tot74 As String
        Dim tot75 As String
        Dim tot76 As String
        Dim tot77 As String
        Dim tot78 As String
        Dim tot79 As String
        Dim tot80 As String
        Dim tot81 As String
        Dim tot82 As String
        Dim tot83 As String
        Dim tot84 As String
        Dim tot85 As String
        Dim tot94 As String
        Dim tot95 As String
        ' cbicia, the company code taken from the first item of MCIA.TXT, is appended to every
        ' per-company file name below, including the marker.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cbicia)
        FileClose(1)
        ' This handler stays in force until the duro325 marker is made; from there a runtime
        ' error goes through 11113, which closes the files and removes the marker, then shows the
        ' "another user" message and exits at 11112, skipping the rest of the cleanup at 16000.
        On Error GoTo 11111
        ' The record length opened below is 5, exactly the length of "Error", so each FilePut
        ' writes the whole word as one record.
        myerror = New String(Chr(32), 5)
        myerror = "Error"
        ' Five rounds of writing both probe files, deleting the first and renaming the second onto
        ' its name. If any write, delete or rename fails, for example because another process
        ' holds one of the files, the error lands at 11111 under the handler set above.
        For ifi1 = 1 To 5

            FileOpen(1, La400.Text & "errorred" & cbicia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, myerror, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & cbicia & ".txt", OpenMode.Random, , , 5)
            FilePut(1, myerror, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & cbicia & ".txt")
            Rename(La400.Text & "errorred1" & cbicia & ".txt", La400.Text & "errorred" & cbicia & ".txt")

        Next
        ' FileClose with no arguments closes every open file number, so nothing from the probe
        ' carries into the locking step.
        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro325" & cbicia & ".txt") <> "" Then Kill(La400.Text & "duro325" & cbicia & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Waits, with no delay or limit, until no duro325 marker exists for this company, then
        ' creates one at 315 so other sessions wait here in turn. The marker is removed at 16000,
        ' or at 11113 on an error.
        While Dir(La400.Text & "duro325" & cbicia & ".txt") <> ""
            GoTo 1
        End While
        ' The marker holds only the value 1; the wait loop and the deletes look at whether the
        ' file exists, never at what it contains.
        FileOpen(1, La400.Text & "duro325" & cbicia & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        fech = Combo1.Text
        ' FECHAS checks the text in fech, and a zero in valores counts as valid. On any other
        ' value the marker is deleted before Exit Sub, because that exit skips the cleanup at
        ' 16000.
        Call FECHAS(fech, valores)
        If valores = 0 Then

        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro325" & cbicia & ".txt")
            Exit Sub

        End If
12:

        fech = Combo2.Text
        Call FECHAS(fech, valores)
        If valores = 0 Then

        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro325" & cbicia & ".txt")
            Exit Sub
        End If
20:

        ' Clears whatever a previous run left in the list and the three header labels.
        List1.Items.Clear()
        Label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' These fixed-length buffers set how many characters each FileGet and FilePut moves: 600
        ' for payroll records, 150 for department cards, 84 for the title records and 325 for the
        ' company record, matching the record lengths passed to FileOpen.
        newclave = New String(Chr(32), 600)
        cla = New String(Chr(32), 600)
        tarjeta = New String(Chr(32), 150)
        fecha = New String(Chr(32), 600)
        vale = New String(Chr(32), 84)
        naf = New String(Chr(32), 84)
        percepcion = New String(Chr(32), 325)
        ' Settings are read by position, so the order of these Input calls must match the order of
        ' values in LINEAS.TXT; pol later limits the lines per page and arc sets the width of
        ' renglon.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, cadena)
        Input(1, bandera)
        Input(1, catalogo2)
        Input(1, contador)
        Input(1, pol)
        Input(1, caso)
        Input(1, contab)
        Input(1, fin)
        Input(1, valor)
        Input(1, arc)
        renglon = Space(arc)
        Input(1, grupo)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, letras)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, claveNombre)
        Input(1, reco)
        Input(1, noFuente)
        Input(1, tfon)
        Input(1, fdat)
        Input(1, fdat1)
        Input(1, anum)
        Input(1, anum1)
        FileClose(1)
        ' indice3 from FALTAS.TXT and status from FALTAS1.TXT choose the titles of the two fund
        ' columns: 0 or 3 gives PENSION, any other value gives F.AHORRO.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, indice3)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, status)
        FileClose(1)
30:

31:
        ' A non-zero newent switches on filtering by the group code typed in Text2.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, newent)
        FileClose(1)
34:

41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, hexent)
        FileClose(1)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cbicia)
        FileClose(1)
70:

        ' The first 84-character record of DEDUCA holds seven 9-character column titles on a
        ' 12-character stride, at positions 1, 13, 25 and so on up to 73.
        FileOpen(1, La400.Text & "DEDUCA" & cbicia & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, naf, 1, True)
        FileClose()
        p1 = Mid(naf, 1, 9)
        d4 = Mid(naf, 13, 9)
        r4 = Mid(naf, 25, 9)
        pv = Mid(naf, 37, 9)
        opd = Mid(naf, 49, 9)
        ppd = Mid(naf, 61, 9)
        f1 = Mid(naf, 73, 9)
        FileClose(1)

92:
        ' PERCEA uses the same 12-character stride, but only its first six titles are taken.
        FileOpen(1, La400.Text & "PERCEA" & cbicia & ".TXT", OpenMode.Random, , , 84)
        FileGet(1, vale, 1, True)
        FileClose()
        mes = Mid(vale, 1, 9)
        suma1 = Mid(vale, 13, 9)
        h5 = Mid(vale, 25, 9)
        op = Mid(vale, 37, 9)
        to3 = Mid(vale, 49, 9)
        a1 = Mid(vale, 61, 9)


        FileClose(1)

100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cbicia)
        FileClose(1)
        contador2 = 1
        ReDim cgrupo(100)
        ' If indivs is anything but "S", gassto and bono are zeroed for every employee in the
        ' report phase.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, indivs)
        FileClose(1)
150:

        ' Company record: the name sits in the first 40 characters and 15-character fields start
        ' at 58, 86 and 114 within the first 255.
        FileOpen(1, La400.Text & "CIA" & cbicia & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, percepcion, 1, True)
        empresa = Microsoft.VisualBasic.Left(percepcion, 255)
        FileClose(1)
155:
        rfc = Mid(empresa, 58, 15)
        imss = Mid(empresa, 86, 15)
        infon = Mid(empresa, 114, 15)
        empresa = Mid(empresa, 1, 40)
        FileClose(1)
        clvdp = "0000000000"
130:

        ' Only the last two characters of fechap are used: they choose which NOM file holds the
        ' period's records.
        FileOpen(1, La400.Text & "FEDIA" & cbicia & ".TXT", OpenMode.Input)
        Input(1, fechap)
        FileClose(1)
140:

        ' File numbers keep one meaning through the method: 2 is MSTNOM, 3 the NOM period file, 4
        ' MSTDEP, 7 the CATALOGO export, and 1 is the scratch file or a short-lived settings file.
        FileOpen(2, La400.Text & "MSTNOM" & cbicia & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & cbicia & ".TXT", OpenMode.Random, , , 150)
        ' A key prefix in Text4 with no department in Text3 gets the department "00", which the
        ' filter reads as any department with the key digits still compared.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
            Text3.Text = "00"
        End If
        ' lpp is the last character of Combo3; the leading space makes an empty combo give " ".
        ' "A" selects the full column breakdown and "T" the net column only.
        lpp = Microsoft.VisualBasic.Right(" " & Combo3.Text, 1)
270:

        If newent = 0 Then

        Else
            ' With grouping on, grup is padded to two digits ("7" becomes "07"). The MSTDEP scan
            ' then collects into cgrupo every department whose card carries that group, and No555
            ' = 1 brings control back to 312. That jump bypasses 300, so deptos is still empty
            ' there and the department filter is skipped in favour of the group filter.
            grup = Text2.Text
290:
            If grup = "" Then
                GoTo 300
            End If
            grup = Microsoft.VisualBasic.Right("00" & grup, 2)
            noRet = 1
            No555 = 1
            GoTo 2040
        End If
300:

        ' Text3 supplies a two-digit department and Text4 an employee-key prefix; joined, they
        ' form the department filter.
        deptos = Text3.Text & Text4.Text
312:
        If deptos = "" Then
            GoTo 320
        End If
313:

        reco2 = 0
        no = 0
        valor1 = 1
        noRen = 1
        recNom = 1
314:

        ' The department part is the first two characters, zero-padded; "00" means any department.
        status2 = Microsoft.VisualBasic.Left(deptos, 2)
        status2 = Microsoft.VisualBasic.Right("00" & status2, 2)
315:

        If status2 = "00" Then
            GoTo 320
        End If
316:

        ' A real department is first looked up in MSTDEP; No555 = 2 brings control back to 317,
        ' where noExiste tells whether a card matched.
        noRet = 1
        No555 = 2
        GoTo 2040
317:
        If noExiste = 1 Then
            noExiste = 0
            ' An unknown department ends the run through 15000, which deletes the scratch file and
            ' then, at 16000, the marker.
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:

        porf = Combo1.Text

        secc = Combo2.Text


1390:

1400:
        ' The period file name joins NOM, the last two characters of fechap and the company code:
        ' fechap ending "12" with company "03" opens NOM1203.TXT.
        registr5 = "NOM" & Microsoft.VisualBasic.Right(fechap, 2) & cbicia & ".TXT"
1460:
        FileOpen(3, La400.Text & registr5, OpenMode.Random, , , 600)
        rec = 1
        ' An empty period file ends the run at 16000 with nothing listed.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(LOF(3) / 600)
        ProgressBar1.Visible = True
1470:
        ' NOMAS is the scratch file: each selected record is copied into it, in reading order, at
        ' record val1.
        FileOpen(1, La400.Text & "NOMAS" & cbicia & ".TXT", OpenMode.Random, , , 600)
        rec3 = 1
        rec2 = 0
        valor1 = 1
        val1 = 1
1480:
        format2 = "######.##"
        format3 = "#####.##"
1490:
        ' Both dates arrive as DDMMYY and become YYMMDD, so plain string comparison orders them in
        ' time; "123456" becomes "563412".
        porf = Microsoft.VisualBasic.Right(porf, 2) & Mid(porf, 3, 2) & Microsoft.VisualBasic.Left(porf, 2)
        secc = Microsoft.VisualBasic.Right(secc, 2) & Mid(secc, 3, 2) & Microsoft.VisualBasic.Left(secc, 2)
1500:

        ' Loops over every 600-character record of the period file; past the last record, control
        ' moves to the report phase at 2200.
        If rec > LOF(3) / 600 Then
            GoTo 2200
        End If
1510:
        FileGet(3, fecha, rec, True)
1540:
        ' num is the two-character department at 191 followed by the four-character key at 1, the
        ' same shape as deptos, so prefix comparisons line up.
        num = Mid(fecha, 191, 2) & Mid(fecha, 1, 4)
1550:

        fechaNom = Mid(fecha, 12, 6)
1570:
        ' The six-character date at 12 gets the same DDMMYY to YYMMDD reordering so it can be
        ' compared with porf and secc.
        fechaNom = Microsoft.VisualBasic.Right(fechaNom, 2) & Mid(fechaNom, 3, 2) & Mid(fechaNom, 1, 2)
1580:
        Call DIAMES(cat4, fechaNom, valors)
1581:
        reco1 = Val(Microsoft.VisualBasic.Left(fechaNom, 2))
1590:
        ' Runs only when mesAnt is negative, and then raises the month digits by one. For "09":
        ' Val gives 9, plus one gives 10, Str gives " 10", dropping the sign space and padding
        ' gives "10", which is written back into positions 3 and 4.
        If mesAnt < 0 Then

            mesStr = Mid(fechaNom, 3, 2)
            mesStr = Val(mesStr)
            mesStr = mesStr + 1
            mesStr = Str(CDbl(mesStr))
            mesStr = Microsoft.VisualBasic.Right("00" & Microsoft.VisualBasic.Right(mesStr, Len(mesStr) - 1), 2)
            Mid(fechaNom, 3, 2) = mesStr
        End If
1600:
        ' Filter priority: a group filter wins over a department filter, which wins over the date
        ' range alone. Every branch also needs fechaNom to lie between porf and secc inclusive.
        If grup = "" Then

        Else
            GoTo 1640
        End If
1610:
        If deptos = "" Then

        Else
1611:
            If status2 = "00" Then

            Else
                GoTo 1620
            End If
1612:
            ' With department "00", only the key is checked: the digits of deptos after the first
            ' two must match the start of the key, so "00123" keeps any record whose key begins
            ' "123".
            If fechaNom >= porf And fechaNom <= secc And Mid(num, 3, Len(deptos) - 2) = Microsoft.VisualBasic.Right(deptos, Len(deptos) - 2) Then
                GoTo 1680
            End If
            GoTo 1700
1620:
            ' Otherwise the department and key prefix must match together: "05" keeps all of
            ' department 05, and "0512" keeps only keys starting "12" in it.
            If fechaNom >= porf And fechaNom <= secc And Mid(num, 1, Len(deptos)) = deptos Then
                GoTo 1680
            End If
            GoTo 1700
        End If
1630:
        If fechaNom >= porf And fechaNom <= secc Then
            GoTo 1680
        End If
        GoTo 1700
1640:
        ' Accepts the record if its department equals any code collected in cgrupo. contador2 - 1
        ' is the number collected, so with none the loop body never runs and the record is
        ' dropped.
        For no2 = 1 To contador2 - 1
1650:

            If fechaNom >= porf And fechaNom <= secc And Mid(num, 1, 2) = cgrupo(no2) Then
                GoTo 1680
            End If
1660:

        Next
1670:
        GoTo 1700
1680:

        newclave = fecha
        totReg = totReg + 1
        ' A "9" at position 500 still counts in totReg, but the record is not copied and so never
        ' reaches the report.
        If Mid(fecha, 500, 1) = "9" Then

        Else
1690:
            FilePut(1, newclave, CInt(val1), True)
            val1 = val1 + 1
        End If

1700:

        ' rec cannot exceed the progress maximum, because the loop leaves at 1500 before reading
        ' past the last record.
        ProgressBar1.Value = rec
        rec = rec + 1
        GoTo 1500
2040:
        ' Scans MSTDEP from card noRet onward; running past the last card sets noExiste and
        ' returns through 2111.
        If noRet > LOF(4) / 150 Then
            noExiste = 1
            GoTo 2111
        End If
2050:
        FileGet(4, tarjeta, noRet, True)
2060:
        ' status2 is still empty when the scan was started for a group, so the empty test selects
        ' group mode. Otherwise the department at 4 must equal status2, and the first match ends
        ' the scan with its name and direc kept.
        If status2 = "" Then

        Else
2070:
            If Mid(tarjeta, 4, 2) = status2 Then
            Else
                GoTo 2110
            End If
2080:
            nomdep = Mid(tarjeta, 12, 40)
            GoTo 2100
        End If
2090:
        ' In group mode every card whose group at 6 equals grup adds its department code, so the
        ' scan always runs to the end. cgrupo has slots 0 to 100 and filling starts at 1, so a
        ' hundred matches fit and a 101st raises an error.
        If Mid(tarjeta, 6, 2) = grup Then
            direc = Mid(tarjeta, 132, 2)
            cgrupo(contador2) = Mid(tarjeta, 4, 2)
            nomdep = Mid(tarjeta, 82, 10) & Mid(tarjeta, 134, 17)
            contador2 = contador2 + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        direc = Mid(tarjeta, 132, 2)
        noExiste = 0
        GoTo 2111
2110:
        noRet = noRet + 1
        GoTo 2040
2111:
        ' No555 acts as the return address that the scan jumps back through.
        If No555 = 1 Then
            GoTo 312
        ElseIf No555 = 2 Then
            GoTo 317
        End If

2200:
        ' valor2 starts at zero, so it now points at the first scratch record; it is the read
        ' position for the whole report phase.
        valor2 = valor2 + 1
        recNom = 1
        ' Every file, including the period file and MSTDEP, is closed before CLASIFICAR is called
        ' and the files are reopened.
        FileClose()
        CLASIFICAR()
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, recibos2)
        FileClose(1)
        ' recibos2 picks the output: 3 writes the CATALOGO export, 2 writes neither list nor
        ' export lines, and any other value fills List1.
        If recibos2 = 1 Or recibos2 = 3 Then
        Else
5:
        End If
2201:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, cbicia)
        FileClose(1)
        FileOpen(1, La400.Text & "CIA" & cbicia & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, percepcion, 1, True)
        empresa = Microsoft.VisualBasic.Left(percepcion, 255)
        grupo2 = Microsoft.VisualBasic.Right(percepcion, 70)
        FileClose(1)
5085:
        rfc = Mid(empresa, 57, 15)
        imss = Mid(empresa, 85, 15)
        empresa = Microsoft.VisualBasic.Left(empresa, 40)
        FileClose(1)
        clvdp = "0000000000"
        If recibos2 = 3 Then
            ' Output mode replaces any earlier CATALOGO file of the company.
            FileOpen(7, La400.Text & "CATALOGO" & cbicia & ".TXT", OpenMode.Output)

        End If
5100:
        FileOpen(1, La400.Text & "NOMAS" & cbicia & ".TXT", OpenMode.Random, , , 600)
        ' An empty scratch file jumps straight to 16000, so the deletion at 15000 does not run for
        ' it.
        If LOF(1) / 600 = 0 Then
            GoTo 16000

        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(LOF(1) / 600)
        ProgressBar1.Visible = True
        FileOpen(2, La400.Text & "MSTNOM" & cbicia & ".TXT", OpenMode.Random, , , 600)
        If indice3 = 0 Or indice3 = 3 Then
            tipoFondo1 = "PENSION...."
        Else
            tipoFondo1 = "F.AHORRO..."

        End If
        If status = 0 Or status = 3 Then
            tipoFondo2 = "PENSION...."
        Else
            tipoFondo2 = "F.AHORRO..."
        End If
        If recibos2 = 3 And lpp = "A" Then
            ' Each export line starts with a double-quote character; the header names every column
            ' in "A" mode and only the net column in "T" mode.
            PrintLine(7, Chr(34) & "     PERIODO        DEP. IND. NOMBRE DEPARTAMENTO            SUELDO..... H.EXT...... " & h5 & ".. " & mes & ".. " & suma1 & ".. " & op & ".. VACACION... PRIMA.VAC.. Aguinaldo.. PRIMA.DOM.. PTU   ..... " & to3 & ".. " & a1 & ".. SUB.EMPLEO. IMSS    ... ISR    .... " & p1 & ".. " & d4 & ".. " & r4 & ".. INFONAVIT.. FONACOT.1.. " & opd & ".. " & tipoFondo1 & " " & pv & ".. " & f1 & ".. R.C.V...... " & ppd & ".. " & tipoFondo2 & " PERCEPCION. DEDUCCION.. NETO.......")
        End If
        If recibos2 = 3 And lpp = "T" Then
            PrintLine(7, Chr(34) & "     PERIODO        DEP. IND. NOMBRE DEPARTAMENTO            NETO.......")
        End If
        bcuenta2 = 1
        bcuenta = 0
5120:
        FileOpen(4, La400.Text & "MSTDEP" & cbicia & ".TXT", OpenMode.Random, , , 150)
5130:
        lpp2 = Space(2)
        cc = "##.##"
        primer = 1
        ' primer2 is the page number shown in the list header; 7590 raises it again at each page
        ' break.
        primer2 = primer2 + 1
        valor1 = 1
5160:
        literal = "L"
5180:
        primerd = 0
        num = 0
5190:

        variz = "S"
5220:

        literal3 = "M"
5230:

        literal4 = "6"
5240:

        clavedepto = ""
5250:
        ' clavedepto comes out as "00", so the department check at 5400 lets every scratch record
        ' through.
        clavedepto = Microsoft.VisualBasic.Right("00" & clavedepto, 2)
5260:
        primerc = 1
5270:

5280:
        ' variz was set to "S" just above, so neither the "Q" nor the "D" branch applies and
        ' noSale comes from Val(porfin).
        If variz = "Q" Then
            noSale = 2
        Else
            noSale = Val(porfin)
        End If
5290:
        If variz = "D" Then
            noSale = Val(porfin)
            literal4 = "6"
            literal3 = "M"

        End If
5300:


        format2 = "#,###,###.##"
5310:

        ' contadorComas = 1 marks the first pass through the header code; 7590 sets it to 2 so
        ' that after a page-break redraw, 5361 returns to 7591 instead of reading on.
        contadorComas = 1
5320:

        ' In list mode the three labels end with column titles built from the DEDUCA and PERCEA
        ' titles cut to eight characters, plus the two fund titles; Label10 gets the second fund
        ' title.
        If recibos2 = 2 Then

        Else
            If recibos2 = 3 Then

            Else
                If lpp = "A" Then

                Else
                    Label7.Text = "CATALAGO DE NOMINAS                                           HOJA NO. " & Str(primer2)
                    Label8.Text = ""
                    Label9.Text = "PERIODO DE LA NOMINA DEPTO.    NOMBRE DEPARTAMENTO                     N E T O"
                End If

5321:

10000:

                Label7.Text = "  Sueldo   H.EXT.  " & Microsoft.VisualBasic.Left(h5, 8) & " " & Microsoft.VisualBasic.Left(mes, 8) & " " & Microsoft.VisualBasic.Left(suma1, 8) & " " & Microsoft.VisualBasic.Left(op, 8) & " VACACION PRIMA VA AGUINALD"
10010:

                Label8.Text = "  P.DOM.   PTU     " & Microsoft.VisualBasic.Left(to3, 8) & " " & Microsoft.VisualBasic.Left(a1, 8) & " SUB.EMPL.IMSS     ISR      " & Microsoft.VisualBasic.Left(p1, 8) & " " & Microsoft.VisualBasic.Left(d4, 8)
                If indice3 = 0 Or indice3 = 3 Then
                    tipoFondo1 = " PENSION  "

                Else
                    tipoFondo1 = " F.AHORRO "

                End If
                If status = 0 Or status = 3 Then
                    tipoFondo2 = " PENSION  "

                Else
                    tipoFondo2 = " F.AHORRO "

                End If
10020:

                Label9.Text = "  " & Microsoft.VisualBasic.Left(r4, 7) & "  INFON.  FONAC1   " & Microsoft.VisualBasic.Left(opd, 8) & tipoFondo1 & Microsoft.VisualBasic.Left(pv, 8) & " " & Microsoft.VisualBasic.Left(f1, 8) & " R.C.V.   " & Microsoft.VisualBasic.Left(ppd, 8)
                Label10.Text = " " & tipoFondo2

10030:

            End If

10040:
            GoTo 5361
        End If

5330:

        For comas = 1 To fin
        Next
5340:
        If lpp = "A" Then

        Else
            GoTo 5350
        End If
5341:
        If indice3 = 0 Or indice3 = 3 Then
            tipoFondo1 = " PENSION  "

        Else
            tipoFondo1 = " F.AHORRO "

        End If
        If status = 0 Or status = 3 Then
            tipoFondo2 = " PENSION  "

        Else
            tipoFondo2 = " F.AHORRO "

        End If
        GoTo 5360
5350:
5360:
5361:

        If contadorComas = 1 Then
        ElseIf contadorComas = 2 Then
            GoTo 7591
        End If
5370:
        ' Past the last scratch record, salida2 = 1 tells 7391 to stop after 7260 writes the last
        ' group's totals.
        If valor2 > LOF(1) / 600 Then
            salida2 = 1
        Else
5380:
            FileGet(1, newclave, valor2, True)
5400:
            If clavedepto = "" Or clavedepto = "00" Then

            Else
5410:
                If Mid(newclave, 191, 2) = clavedepto Then
                    GoTo 5450
                End If
                GoTo 5710
            End If
5450:
            ' Group key fields: department at 191, sub-key at 489, and the six-character fields at
            ' 6 and 12, later printed as a from-to pair of dates.
            depto = Mid(newclave, 191, 2)
            reccc = Mid(newclave, 489, 2)
5460:
            depart = Mid(newclave, 6, 6)
            f5 = Mid(newclave, 12, 6)
5480:
            f6 = f5
5490:
            ' The first record has no earlier group, so it goes straight to the header lookup at
            ' 7010 with no totals line before it.
            If primerdd = 0 Then
                GoTo 7010
            End If
5500:
            ' A group is one run of consecutive scratch records sharing these four fields. A
            ' change sends control to 7260 to write the previous group's totals, with salida2 = 2.
            ' 5506 then opens the new group with the record still held in newclave, since valor2
            ' has not moved.
            If depart & f5 & Mid(newclave, 191, 2) & Mid(newclave, 489, 2) = llave2 Then

            Else
                GoTo 5505
            End If
5501:
            GoTo 5510
5505:
            salida2 = 2
        End If
        GoTo 7260
5506:
        ' recNom goes back to 1 for each new group, restarting the MSTNOM scan from the top.
        recNom = 1
        GoTo 7010
5510:
        f6 = f5
5520:

        ' Amounts are fixed-width text: 11-character fields on a 12-character stride from 36, and
        ' 8-character fields higher in the record. Val parses each one, ignoring spaces, and a
        ' blank field counts as zero.
        newcve = Mid(newclave, 197, 8)
        cat4 = Mid(newclave, 205, 8)
        tot1 = Mid(newclave, 18, 8)
        tot2 = Mid(newclave, 26, 8)
        tot3 = Mid(newclave, 481, 8)
        percep = Mid(newclave, 36, 11)
        efectivo = Mid(newclave, 48, 11)
        fonacot = Mid(newclave, 60, 11)
        reccc = Mid(newclave, 489, 2)
        cheque = Mid(newclave, 72, 11)
        nomina = Mid(newclave, 156, 11)
        afavor = Mid(newclave, 108, 11)
        gassto = Mid(newclave, 84, 11)
        contpn = Mid(newclave, 96, 11)
        oto2 = pref & Mid(newclave, 501, 8)
        oto1 = pref & Mid(newclave, 509, 8)
        acu = pref & Mid(newclave, 517, 8)
        vge = pref & Mid(newclave, 525, 8)
        cheq = pref & Mid(newclave, 533, 8)
        bume = pref & Mid(newclave, 541, 8)
        vg = Mid(newclave, 222, 11)
        vg1 = Mid(newclave, 234, 11)
        vg2 = Mid(newclave, 246, 11)
        bum = Mid(newclave, 438, 11)
        vf = Mid(newclave, 258, 11)
        vales = Mid(newclave, 270, 11)
        arn = pref & Mid(newclave, 281, 8)
        anteriores = pref & "     .00"
        bono1 = Mid(newclave, 180, 11)
        indice = pref & Mid(newclave, 289, 8)
        arv = pref & Mid(newclave, 353, 8)
        imagen = pref & Mid(newclave, 345, 8)
        arn2 = pref & Mid(newclave, 361, 8)
        prestamos = pref & Mid(newclave, 449, 8)
        bono = Mid(newclave, 84, 11)
        otrasPer = Mid(newclave, 270, 11)
        ' With indivs not "S", gassto and bono become 0.00 in the same width, so they add nothing
        ' to sumaPer, to neto or to the bono total.
        If indivs <> "S" Then
            gassto = "       0.00"
            bono = "       0.00"
            bumIndiv = Mid(newclave, 84, 11)
        End If

        deduccion = pref & Mid(newclave, 417, 8)
        impuesto = pref & Mid(newclave, 337, 8)
        pension = Mid(newclave, 120, 11)
        garive = Mid(newclave, 144, 11)
        imss1 = pref & Mid(newclave, 409, 8)
        infonavit = pref & Mid(newclave, 457, 8)
        recv = pref & Mid(newclave, 465, 8)
        sueldo2 = Mid(newclave, 297, 8)
        horas = Mid(newclave, 305, 8)
        extra1 = Mid(newclave, 313, 8)
        prima = Mid(newclave, 321, 8)
        asista = Mid(newclave, 329, 8)
        numero = Mid(newclave, 131, 12)
        cuenta = Mid(newclave, 168, 11)
        depto = Mid(newclave, 191, 2)
        ' regreso = 2 makes the department lookup at 8120 return to 5521.
        noRet = 1
        regreso = 2
        GoTo 8120

5521:
        literal4 = direc
        numDirec = Val(direc)
        oprint = Mid(newclave, 491, 8)
        ' Three 11-character amounts, at 374, 386 and 398, are added, formatted to width 11 by
        ' NUMEROS into cta, and enter sumaPer through Val.
        stred = Val(Mid(newclave, 374, 11)) + Val(Mid(newclave, 386, 11)) + Val(Mid(newclave, 398, 11))
        ancho = 11
        Call NUMEROS(cifra, stred, ancho)
        cta = cifra
        ' numero is a 12-character signed amount. A leading "-" puts its size in garNeg, which
        ' raises net pay; otherwise it goes to garPos, which is subtracted. "-00000050.00" gives
        ' garNeg 50, and "000000030.00" gives garPos 30.
        If Microsoft.VisualBasic.Left(numero, 1) = "-" Then
            garNeg = Val(Microsoft.VisualBasic.Right(numero, 11))
            garPos = 0
        Else
            garPos = Val(Microsoft.VisualBasic.Right(numero, 11))
            garNeg = 0
        End If
        ' Gross earnings for one record: the seventeen fields added here, each read with Val.
        sumaPer = Val(bono1) + Val(vg) + Val(vg1) + Val(percep) + Val(vg2) + Val(bum) + Val(vf) + Val(fonacot) + Val(efectivo) + Val(contpn) + Val(cheque) + Val(oto2) + Val(oto1) + Val(acu) + Val(gassto) + Val(cta) + Val(otrasPer)
5670:
        ' llave2 keeps the group key for the comparison at 5500, and primerdd = 1 means a group is
        ' open.
        llave2 = depart & f5 & Mid(newclave, 191, 2) & Mid(newclave, 489, 2)
        primeraz = depart
        primera = f5
        primerdd = 1
5680:
        GoTo 5720
5682:
        ' Landing point after each record. Only lpp "A" keeps the per-column sums; in "T" mode
        ' only acuNeto grows, at 6050.
        If lpp = "A" Then

        Else
            GoTo 5690
        End If
5681:
        acuPension = acuPension + Val(pension)
        acuInfonavit = acuInfonavit + Val(infonavit)
        acuBono1 = acuBono1 + Val(bono1)
        acuPercep = acuPercep + Val(percep)
        acuVg = acuVg + Val(vg)
        acuVg1 = acuVg1 + Val(vg1)
        acuVg2 = acuVg2 + Val(vg2)
        acuEfectivo = acuEfectivo + Val(efectivo)
        acuContpn = acuContpn + Val(contpn)
        acuFonacot = acuFonacot + Val(fonacot)
        acuCheque = acuCheque + Val(cheque)
        acuVf = acuVf + Val(vf)
        acuBono = acuBono + Val(bono)
        acuDeduccion = acuDeduccion + Val(deduccion)
        acuImpuesto = acuImpuesto + Val(impuesto)
        acuOtras = acuOtras + Val(otrasPer)
        acuGarive = acuGarive + Val(garive)
        acuNumero = acuNumero + Val(numero)
        acuAnteriores = acuAnteriores + Val(anteriores)
        acuNomina = acuNomina + Val(nomina)
        acuArn = acuArn + Val(arn)
        acuIndice = acuIndice + Val(indice)
        acuCuenta = acuCuenta + Val(cuenta)
        acuAfavor = acuAfavor + Val(afavor)
        ' percepFmt, deducFmt and netoFmt are the NUMEROS-formatted strings from 6051, so these
        ' three sums come from Val of formatted text.
        acuPercepciones = acuPercepciones + Val(percepFmt)
        acuRecv = acuRecv + Val(recv)
        acuBum = acuBum + Val(bum)
        ' numero is split by sign into acuNumNeg and acuNumPos, and anteriores is added a second
        ' time, into acuAnteriores2, only when numero is not negative.
        If Microsoft.VisualBasic.Left(numero, 1) = "-" Then
            acuNumNeg = acuNumNeg + Val(Microsoft.VisualBasic.Right(numero, 11))
        Else
            acuNumPos = acuNumPos + Val(Microsoft.VisualBasic.Right(numero, 11))
            acuAnteriores2 = acuAnteriores2 + Val(anteriores)
        End If
        acuDeducciones = acuDeducciones + Val(deducFmt)
        acuNeto = acuNeto + Val(netoFmt)
        acuArv = acuArv + Val(arv)
        acuImagen = acuImagen + Val(imagen)
        acuArn2 = acuArn2 + Val(arn2)
        acuPrestamos = acuPrestamos + Val(prestamos)
        acuImss = acuImss + Val(imss1)
        acuPrima = acuPrima + Val(prima)
        acuAsista = acuAsista + Val(asista)
5690:
        depant = depart
        fechant = f5
5700:
5710:
        ' Moves to the next scratch record and loops back to 5370.
        ProgressBar1.Value = valor2
        valor2 = valor2 + 1
        GoTo 5370
5720:
        ' Looks up the four-character key in MSTNOM, scanning forward from recNom, and relies on
        ' MSTNOM being in ascending key order: reaching the end, or a master key above the wanted
        ' one, means the key is absent. recNom is not rewound within a group, so a group's records
        ' must also come in ascending key order, or a later lower key is reported missing.
        If recNom > LOF(2) / 600 Then
            ' A missing key still reaches 5682, but 6050 is skipped for it, so no net pay is
            ' computed for that record.
            MsgBox("LA CLAVE " & Mid(newclave, 1, 4) & " NO EXISTE")
            GoTo 5682
        End If
5730:
        FileGet(2, cla, recNom, True)
5740:
        If Mid(cla, 1, 4) > Mid(newclave, 1, 4) Then
            MsgBox("LA CLAVE " & Mid(newclave, 1, 4) & " NO EXISTE")
            GoTo 5682
        End If
5750:
        ' A smaller master key passes through 6330 to the next master record.
        If Mid(newclave, 1, 4) = Mid(cla, 1, 4) Then
            encontro = 1
        Else
            GoTo 6330
        End If
5760:
        If primer = 1 Then
            primer = 0
        End If
5940:
        If literal = "A" Then
        End If
6050:
        ' Net pay is pension plus gross earnings plus garNeg, less the deductions and garPos.
        ' Example: pension 0, sumaPer 1000, deductions 200 and numero "-00000050.00" give 0 + 1000
        ' + 50 - 200 = 850.
        neto = Val(pension) + sumaPer + garNeg - (Val(garive) + Val(nomina) + Val(arv) + Val(imagen) + Val(arn2) + Val(prestamos) + Val(vge) + Val(cheq) + Val(bume) + Val(deduccion) + Val(impuesto) + Val(arn) + Val(indice) + Val(cuenta) + Val(afavor) + Val(imss1) + garPos)
        If lpp = "T" Then
            acuNeto = acuNeto + neto
        End If
        If lpp = "A" Then

        Else
            GoTo 6090
        End If
6051:
        ' In "A" mode the same figures are split into formatted totals. negNum adds the size of a
        ' negative numero to earnings, and in the deduction sum Val(numero) (-50) and negNum (+50)
        ' cancel; a positive numero such as 30 stays a deduction. The example above gives 1050,
        ' 200 and 850.
        If Microsoft.VisualBasic.Left(numero, 1) = "-" Then
            negNum = Val(Microsoft.VisualBasic.Right(numero, 11))
        Else
            negNum = 0
        End If
        stred = Val(pension) + sumaPer + negNum
        ancho = 11
        ' NUMEROS takes the value in stred and the width in ancho and returns the text in cifra;
        ' every call in this method uses width 11.
        Call NUMEROS(cifra, stred, ancho)
        percepFmt = cifra
        stred = Val(garive) + Val(numero) + Val(nomina) + Val(arv) + Val(imagen) + Val(arn2) + Val(prestamos) + Val(vge) + Val(cheq) + Val(bume) + Val(deduccion) + Val(impuesto) + Val(arn) + Val(indice) + Val(cuenta) + Val(afavor) + Val(imss1) + negNum
        ancho = 11
        Call NUMEROS(cifra, stred, ancho)
        deducFmt = cifra
        stred = neto
        ancho = 11
        Call NUMEROS(cifra, stred, ancho)
        netoFmt = cifra
6090:
        If literal = "A" Then
        End If
6200:

        subaidx = 3
6290:
        If hb2 = 1 Then
            GoTo 5682
        End If
6330:
6350:

        noRen = noRen + subaidx
6360:
        ' The match is handled, so encontro is cleared for the next record while recNom keeps its
        ' place in MSTNOM.
        If encontro = 1 Then
            encontro = 0
            GoTo 5682
        End If
6370:
        recNom = recNom + 1
        GoTo 5720

7010:
        ' Department lookup for the group header; regreso = 1 returns to 7011.
        noRet = 1
        regreso = 1
        GoTo 8120
7011:
        nomdep = nombreDep
        f7 = clavesDep
        numDirec = Val(direc)
        If recibos2 = 2 Then

        Else
            ' Header fields for the group: each date gets dashes between digit pairs ("123456"
            ' shows as "12-34-56"), hor is the department and to5 the sub-key. They are printed
            ' with the totals only when the group closes at 7260.
            dep = Microsoft.VisualBasic.Left(depart, 2) & "-" & Mid(depart, 3, 2) & "-" & Microsoft.VisualBasic.Right(depart, 2)
            de = Microsoft.VisualBasic.Left(f5, 2) & "-" & Mid(f5, 3, 2) & "-" & Microsoft.VisualBasic.Right(f5, 2)
            hor = depto
            to5 = reccc
            nomImp = nomdep
            GoTo 7251

        End If
7150:

        ' Only the recibos2 = 2 path builds new55, with slashes and " AL " between the dates, and
        ' then carries on into 5510 like the other path.
        new55 = Microsoft.VisualBasic.Left(depart, 2) & "/" & Mid(depart, 3, 2) & "/" & Microsoft.VisualBasic.Right(depart, 2) & " AL " & Microsoft.VisualBasic.Left(f5, 2) & "/" & Mid(f5, 3, 2) & "/" & Microsoft.VisualBasic.Right(f5, 2) & "  " & depto & "  " & to5 & " " & nomdep & " "
7160:
7250:
7251:
        GoTo 5510

7260:
7270:
        If literal = "A" Then
            GoTo 7400

        End If
        ' tot95 and tot94 both hold the group net; in "T" mode they are the only totals formatted
        ' and printed.
        stred = acuNeto
        ancho = 11
        Call NUMEROS(cifra, stred, ancho)
        tot95 = cifra
        stred = acuNeto
        ancho = 11
        Call NUMEROS(cifra, stred, ancho)
        tot94 = cifra
        If lpp = "T" Then
        Else

            ' Each accumulator is formatted to width 11 into its own tot field; the export and
            ' list lines print them in a different order from the one used here.
            stred = acuPension
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot84 = cifra

            stred = acuBono1
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot85 = cifra

            stred = acuPercep
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot83 = cifra

            stred = acuVg
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot82 = cifra

            stred = acuVg1
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot81 = cifra

            stred = acuVg2
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot80 = cifra

            stred = acuEfectivo
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot79 = cifra

            stred = acuContpn
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot78 = cifra

            stred = acuFonacot
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot77 = cifra

            stred = acuCheque
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot76 = cifra

            stred = acuVf
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot75 = cifra

            stred = acuBono
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot74 = cifra

            stred = acuBum
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot73 = cifra

            stred = acuNumNeg
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot72 = cifra

            stred = acuGarive
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot71 = cifra

            stred = acuNumPos
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot70 = cifra

            stred = acuNomina
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot69 = cifra

            stred = acuArn
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot68 = cifra

            stred = acuIndice
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot67 = cifra

            stred = acuCuenta
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot66 = cifra

            stred = acuAfavor
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot65 = cifra

            stred = acuImss
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot64 = cifra

            stred = acuDeduccion
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot63 = cifra

            stred = acuImpuesto
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot62 = cifra

            stred = acuArv
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot61 = cifra

            stred = acuImagen
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot60 = cifra

            stred = acuArn2
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot59 = cifra

            stred = acuQ
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot58 = cifra

            stred = acuPercepciones
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot57 = cifra

            stred = acuDeducciones
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot56 = cifra

            ' tot95 is formatted again from acuNeto, which in "A" mode is the sum of the
            ' per-record netoFmt values.
            stred = acuNeto
            ancho = 11
            Call NUMEROS(cifra, stred, ancho)
            tot95 = cifra
        End If
7271:

        If recibos2 = 2 Then

        Else
            If recibos2 = 3 And lpp = "A" Then
                ' Export totals line: a quote, the dates joined by " A ", department, sub-key,
                ' name cut to 30 characters, then the tot fields separated by spaces.
                PrintLine(7, Chr(34) & dep & " A " & de & " " & hor & "   " & to5 & "   " & Microsoft.VisualBasic.Left(nomImp, 30) & " " & tot84 & " " & tot85 & " " & tot83 & " " & tot82 & " " & tot81 & " " & tot80 & " " & tot79 & " " & tot78 & " " & tot77 & " " & tot76 & " " & tot75 & " " & tot74 & " " & tot73 & " " & tot72 & " " & tot71 & " " & tot70 & " " & tot69 & " " & tot68 & " " & tot67 & " " & tot66 & " " & tot65 & " " & tot64 & " " & tot63 & " " & tot61 & " " & tot60 & " " & tot59 & " " & tot58 & " " & tot62 & " " & tot57 & " " & tot56 & " " & tot95)
                GoTo 7390
            End If
            If recibos2 = 3 And lpp = "T" Then
                PrintLine(7, Chr(34) & dep & " A " & de & " " & hor & "   " & to5 & "   " & Microsoft.VisualBasic.Left(nomImp, 30) & " " & tot95)
                GoTo 7390
            End If
            ' List mode writes one line per group with the dates joined by " AL " and the net
            ' total. "A" mode adds four more: three of nine columns, then tot62, a 45-space gap
            ' and the last three totals, each keeping the rightmost nine characters, and finally a
            ' blank spacer.
            List1.Items.Add(dep & " AL " & de & "  " & hor & "  " & to5 & " " & nomImp & " " & tot94)
            If lpp = "A" Then
                GoTo 7272

            End If
7273:
            GoTo 7390
7272:

            List1.Items.Add(Microsoft.VisualBasic.Right(tot84, 9) & Microsoft.VisualBasic.Right(tot85, 9) & Microsoft.VisualBasic.Right(tot83, 9) & Microsoft.VisualBasic.Right(tot82, 9) & Microsoft.VisualBasic.Right(tot81, 9) & Microsoft.VisualBasic.Right(tot80, 9) & Microsoft.VisualBasic.Right(tot79, 9) & Microsoft.VisualBasic.Right(tot78, 9) & Microsoft.VisualBasic.Right(tot77, 9))
            List1.Items.Add(Microsoft.VisualBasic.Right(tot76, 9) & Microsoft.VisualBasic.Right(tot75, 9) & Microsoft.VisualBasic.Right(tot74, 9) & Microsoft.VisualBasic.Right(tot73, 9) & Microsoft.VisualBasic.Right(tot72, 9) & Microsoft.VisualBasic.Right(tot71, 9) & Microsoft.VisualBasic.Right(tot70, 9) & Microsoft.VisualBasic.Right(tot69, 9) & Microsoft.VisualBasic.Right(tot68, 9))
            List1.Items.Add(Microsoft.VisualBasic.Right(tot67, 9) & Microsoft.VisualBasic.Right(tot66, 9) & Microsoft.VisualBasic.Right(tot65, 9) & Microsoft.VisualBasic.Right(tot64, 9) & Microsoft.VisualBasic.Right(tot63, 9) & Microsoft.VisualBasic.Right(tot61, 9) & Microsoft.VisualBasic.Right(tot60, 9) & Microsoft.VisualBasic.Right(tot59, 9) & Microsoft.VisualBasic.Right(tot58, 9))
            List1.Items.Add(Microsoft.VisualBasic.Right(tot62, 9) & Space(45) & Microsoft.VisualBasic.Right(tot57, 9) & Microsoft.VisualBasic.Right(tot56, 9) & Microsoft.VisualBasic.Right(tot95, 9))
            List1.Items.Add(Space(80))
            GoTo 7273
        End If
7330:
        If lpp = "A" Then

        Else
            GoTo 7350
        End If
7331:
7350:
7390:
        ' tottt carries the grand net across groups; every group accumulator is then zeroed so the
        ' next group starts from nothing.
        tottt = tottt + acuNeto

        acuPension = 0
        acuBono1 = 0
        acuPercep = 0
        acuVg = 0
        acuVg1 = 0
        acuVg2 = 0
        acuEfectivo = 0
        acuContpn = 0
        acuFonacot = 0
        acuCheque = 0
        acuVf = 0
        acuBono = 0
        acuBum = 0
        acuNumNeg = 0
        acuGarive = 0
        acuNumPos = 0
        acuNomina = 0
        acuArn = 0
        acuIndice = 0
        acuCuenta = 0
        acuAfavor = 0
        acuImss = 0
        acuDeduccion = 0
        acuImpuesto = 0
        acuArv = 0
        acuImagen = 0
        acuArn2 = 0
        acuQ = 0
        acuPercepciones = 0
        acuDeducciones = 0
        acuNeto = 0
        ' Only the list and recibos2 = 2 modes count lines for paging; the export goes straight on
        ' to 7391.
        If recibos2 = 3 Then

        Else
            lineas = lineas + 1
            GoTo 7590
        End If
7391:
        ' salida2 = 1 means the scratch file is exhausted, so control falls through to the grand
        ' total; 2 means a new group is waiting at 5506.
        If salida2 = 1 Then
        ElseIf salida2 = 2 Then
            GoTo 5506
        End If
7400:
        FileClose()
7410:

        ' Grand net total, shown under a rule in list mode only.
        stred = tottt
        ancho = 11
        Call NUMEROS(cifra, stred, ancho)
        totalFmt = cifra
        If recibos2 = 2 Then
        Else
            If recibos2 = 3 Then
                GoTo 7430
            End If
            List1.Items.Add(Space(69) & "============")
            List1.Items.Add(Space(70) & totalFmt)
            GoTo 7430
        End If
7420:
7430:
        acuPension = 0
        acuBono1 = 0
        acuPercep = 0
        acuVg = 0
        acuVg1 = 0
        acuVg2 = 0
        acuEfectivo = 0
        acuContpn = 0
        acuFonacot = 0
        acuCheque = 0
        acuVf = 0
        acuBono = 0
        acuBum = 0
        acuNumNeg = 0
        acuGarive = 0
        acuNumPos = 0
        acuNomina = 0
        acuArn = 0
        acuIndice = 0
        acuCuenta = 0
        acuAfavor = 0
        acuImss = 0
        acuDeduccion = 0
        acuImpuesto = 0
        acuArv = 0
        acuImagen = 0
        acuArn2 = 0
        acuQ = 0
        acuPercepciones = 0
        acuDeducciones = 0
        acuNeto = 0
        FileClose()
        GoTo 15000

7590:
        ' Page break: once lineas passes pol, the page number rises, lineas restarts at 1, and
        ' 5320 redraws the header with contadorComas = 2 to come back here. With pol at 50, the
        ' 51st group line triggers it.
        If lineas > pol Then
            primer2 = primer2 + 1
            lineas = 1
            contadorComas = 2
            GoTo 5320
        End If
7591:
        GoTo 7391

8120:
        ' Linear scan of MSTDEP from card noRet for the department at 4 equal to depto. With no
        ' match, the name is blank and direc is "00"; regreso then picks the return point.
        If noRet > LOF(4) / 150 Then
            nombreDep = Space(20)
            f3 = Space(25)
            direc = "00"
        Else
8130:
            FileGet(4, tarjeta, noRet, True)
8140:
            If Mid(tarjeta, 4, 2) = depto Then

            Else
                GoTo 8170
            End If
8150:
            nombreDep = Mid(tarjeta, 12, 40)
            f3 = Mid(tarjeta, 52, 25)
            direc = Mid(tarjeta, 132, 2)
            clavesDep = Mid(tarjeta, 82, 10) & Mid(tarjeta, 134, 17)
        End If
8160:

        If regreso = 1 Then
            GoTo 7011
        ElseIf regreso = 2 Then
            GoTo 5521
        End If
8170:
        noRet = noRet + 1
        GoTo 8120
15000:
        FileClose()


        ' The scratch file is deleted only on paths that pass through 15000: the normal end and
        ' the unknown-department exit.
        If Dir(La400.Text & "NOMAS" & cbicia & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & cbicia & ".TXT")
16000:
        FileClose()
        List1.Focus()
        ProgressBar1.Visible = False
        ' Deleting the marker lets the next waiting session out of its wait loop.
        If Dir(La400.Text & "duro325" & cbicia & ".txt") <> "" Then
            Kill(La400.Text & "duro325" & cbicia & ".txt")
        End If

        ' After an export, RECORD1.TXT is rewritten with 5, so the next run reads recibos2 as 5
        ' and fills List1 unless the file is changed again; duro63 is then shown modally.
        If recibos2 = 3 Then
            FileClose()
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, 5)
            FileClose()
            duro63.ShowDialog()
            duro63.Close()
        End If
11112:

    End Sub
End Class
