' Builds, one employee per printed page, a statement of the year's paid earnings and withheld tax,
' splitting each kind of payment into a taxable part and an exempt part. Each page call first
' takes a marker-file lock and checks the two date boxes. It then copies the payroll records that
' match the date range and the group, department or employee selection into the NOMAS work file.
' Next it reads NOMAS from position RC, joins each record to its employee master row and
' department row, and adds up taxable and exempt sums until the employee number changes. At that
' point it writes the statement to List1 or to the page, steps RC back by one and sets
' HasMorePages, so the next call handles the next employee.
Partial Friend Class duro30
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every call rebuilds NOMAS from scratch, and the non-Static locals start from zero each time,
    ''' so only RC links one page to the next. Control moves through numbered labels, and
    ''' retornoDep, retornoEnc and retornoCalc choose where a shared block jumps back to.
    ''' </summary>
    Private Sub imprimir(ByVal sender As System.Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim MCIA As String
        Dim x1 As String
        Dim LM2 As Double
        Dim lin1, lin2, lin3, lin4, lin5, lin6, lin7, lineasArriba, lin9, espacioIzq, negrita As Double
        Dim margen As String
        Dim grupoCfg As Double
        Dim HEXEN As Double
        Dim graExe As String
        Dim DED1, DED2, DED3, DED4, DED5, DED6 As String
        Dim PER1, PER2, PER3, PER4, PER5, PER6 As String
        Dim numDeptos As Double
        Dim datosCia, ciaExtra, ciaDato1, ciaDato2, ciaDato3, ciaNombre, ciaCeros, ciaRazon, ciaDomic, ciaColonia, NOMREP, RFCREP As String
        Dim fechaDia, fechaDia2 As String
        Dim grupoSel, deptoSel, deptoCod As String
        Dim numDepto, retornoDep, noExiste, hayPrevio, cambioEmp, flag1, flag2 As Double
        Dim nombreDepto, diasPago As String
        Dim fechaIni, fechaFin, nomfiles As String
        Dim regNom, regMst, hecho, contados, ajusteMes, idx As Double
        Dim regNomas, formato1, formato2, claveEmp, fechaMov, mesSig, diasMes As String
        Dim tipoSalida As Double
        Dim LETRA As String
        Dim fon1, fon2, fon3, fon4, fon6, fon7, fon8 As Double
        Dim tamLetra, altoLinea, posX, posY, margenIzq As Single
        Dim fuente As Font
        Dim INCDESP As String
        Dim genPre, UMA, MIN4 As Double
        Dim LUGAR, razonSocial, filtro, ciaRegistro, anioNom As String
        Dim paginas, retornoEnc, tipoFin, linEnc As Double
        Dim empHasta, empAnterior, numEmp, deptoEmp As String
        Dim diasBase As Double
        Dim prefijo As String
        Dim fechaIng, fechaBaja, fechaBaja1, fechaBaja2, fechaBaja3, fechaBaja4, campo197 As String
        Dim diasTrab, horasDob, horasTri, horasDobT, horasTriT, horasDobT2, horasTriT2 As String
        Dim perc36, perc48, aguinaldo, campo489, primaDom, perc156, perc108, primaVac As String
        Dim perc501, perc509, perc517, perc525, perc533, perc541 As String
        Dim perc222, impExtras, perc246, perc438, ptu, perc270, ded281, cerosFijos, perc180 As String
        Dim ded289, ded345, ded353, ded361, ded449, subsidioCampo, incapacidad, incapacidad1, incapacidadOrig As String
        Dim ded417, ded337, sueldo, perc144, ded409, ded457, ded465, deptoCampo, campo491 As String
        Dim sueldoDiario, sdi, salMinimo, campo321, campo329 As String
        Dim cadena As String
        Dim valor, largo As Double
        Dim indem1, indem2, indem3, isrCampo, campo168 As String
        Dim isrEmp, subsidioEmp, sumIsr, sumSubsidio, sumOtros As Double
        Dim totalPercep, horasJornada As String
        Dim diasExtra, sumDias As Double
        Dim sueldoDiarioV, salMinV, sueldo15, minAnual, diasCalc, incGravada, incExenta, sueldoPer, totalPercV, anualizado As Double
        Dim gravadoEmp, exentoEmp, otrosExe, exentoAcum As Double
        Dim aguiExe, indemExe, ptuExe, primaVacExe, primaDomExe, extrasExe As Double
        Dim indemCalc, diasAntig, factorIndem, exeIndem1, exeIndem2, exeIndem, diasVac, factorDom As Double
        Dim diasObj As Object
        Dim extrasEmp, retornoCalc, contEmp As Double
        Dim fechaIngEmp, fechaBajaEmp As String
        Dim txtGravado, txtAgui, txtPtu, txtPrimaVac, txtExtras, txtPrimaDom, txtIndem, txtOtros, txtTotal As String
        Dim txtIsr, txtExento, txtSubsidio, txtCero, txtOtrosDed, txtCero2 As String
        Dim nombreEmp, rfcEmp As String
        Dim renglon As Double
        Dim mesHoy, nombreMes, lugarFecha As String
        Dim totGravado, totAgui, totPtu, totPrimaVac, totExtras, totPrimaDom, totIndem, totOtros, totExento As Double
        Dim acum1, acum2, acum3, acum4, acum5, acum6, acum7, acum8, acum9, acum10, acum11, acum12, acum13, acum14, acum15 As Double
        Dim sumaA, parcialA, sumaB, parcialB, sumaC, parcialC As Double
        Dim nombreRfc As String
        Dim pos As Double
        Dim mesAlta, tipoMov, mesBaja, anioRef As String
        Dim numBajas, numAltas, numEmpleados As Double
        Dim salBase, salSemana As Double
        Dim siglo As String
        Dim anioIng, anioBaja, anios, mesCalc, diaAnio, diasDelMes, diaInicial, diaFinal As Double
        Dim diasPrimAnio, diasUltAnio, diasTotales, aniosServ, vacResto, diasAntig2 As Double
        Dim tipoSalario As String
        Dim sdiV, diasTrabV, sumaPercep, salMensual As Double
        Dim periodicidad, semanas As String
        Dim extraExenta, excedente, topeExtras, horasDobV, impDobles, horasTriV, impTriples, totalExtras, extraGravada As Double
        Dim diasPeriodo, sueldoPeriodo As Double

        ' MCIA is the suffix that picks this company's set of data files; it is appended to almost
        ' every file name opened below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)

        ' This handler stays in effect for the rest of the method, so any later file or
        ' conversion error also ends here with the "other user" message; once the duro302
        ' marker is created, it goes through 11113, which first removes it.
        On Error GoTo 11111

        ' Five rounds of writing, deleting and renaming the errorred files serve as a probe. If
        ' another session holds these files open, one of the calls fails, and the handler above
        ' shows the busy message and leaves.
        Dim r5 As New String(" "c, 5)
        r5 = "Error"
        For i As Double = 1 To 5
            FileOpen(1, La400.Text & "errorred" & MCIA & ".txt", OpenMode.Random, , , 5)
            FilePut(1, r5, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & MCIA & ".txt", OpenMode.Random, , , 5)
            FilePut(1, r5, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & MCIA & ".txt")
            Rename(La400.Text & "errorred1" & MCIA & ".txt", La400.Text & "errorred" & MCIA & ".txt")
        Next i

        ' Every probe round succeeded, so close whatever is still open and go wait for the duro302
        ' marker.
        FileClose()
        GoTo 1
11113:
        ' This is the error path once the marker exists. It releases the files and deletes the
        ' marker, so a later run is not left waiting at label 1, and then falls through to the
        ' message.
        FileClose()
        If Dir(La400.Text & "duro302" & MCIA & ".txt") <> "" Then Kill(La400.Text & "duro302" & MCIA & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        Exit Sub
1:
        ' Loops for as long as the duro302 marker exists. The marker is created just below and
        ' removed at 16000, or at 11113 on an error.
        If Dir(La400.Text & "duro302" & MCIA & ".txt") <> "" Then GoTo 1
        ' Creating the marker claims the company for this run. The bad-date exits, an unknown
        ' department, an empty file, the normal end and the error path all delete it again.
        FileOpen(1, La400.Text & "duro302" & MCIA & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        x1 = Combo1.Text
        ' FECHAS leaves LM2 at 0 for an acceptable date. Any other value rejects the entry: the
        ' text is selected for retyping and the marker is given up before leaving.
        Call FECHAS(x1, LM2)
        If LM2 = 0 Then GoTo 12
        MsgBox("La fecha esta incorrecta")
        Combo1.Focus()
        Combo1.SelectionStart = 0
        Combo1.SelectionLength = Len(Combo1.Text)
        Kill(La400.Text & "duro302" & MCIA & ".txt")
        Exit Sub
12:
        x1 = Combo2.Text
        Call FECHAS(x1, LM2)
        If LM2 = 0 Then GoTo 20
        MsgBox("La fecha esta incorrecta")
        Combo2.Focus()
        Combo2.SelectionStart = 0
        Combo2.SelectionLength = Len(Combo2.Text)
        Kill(La400.Text & "duro302" & MCIA & ".txt")
        Exit Sub
20:
        ' Clears the result list and the three heading labels before this run fills them again.
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""

        ' Each buffer is exactly as long as the record of the random file it is read from (600,
        ' 150, 72 and 325 characters), so FileGet fills it with one whole record.
        Dim registro As New String(" "c, 600)
        Dim regMaestro As New String(" "c, 600)
        Dim lineaDepto As New String(" "c, 150)
        Dim regNomina As New String(" "c, 600)
        Dim lineaPerce As New String(" "c, 72)
        Dim lineaDeduc As New String(" "c, 72)
        Dim lineaCia As New String(" "c, 325)

        ' LINEAS.TXT holds layout numbers in a fixed order. lineasArriba is the count of blank
        ' lines drawn before the printed heading, espacioIzq becomes the left-margin string
        ' margen, and a nonzero negrita selects bold type.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, lin1)
        Input(1, lin2)
        Input(1, lin3)
        Input(1, lin4)
        Input(1, lin5)
        Input(1, lin6)
        Input(1, lin7)
        Input(1, lineasArriba)
        Input(1, lin9)
        Input(1, espacioIzq)
        margen = Space(CInt(espacioIzq))
        Input(1, negrita)
        FileClose(1)
30:
31:
        ' A nonzero grupoCfg enables selection by group through Text2. When it is zero, Text2 is
        ' ignored.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, grupoCfg)
        FileClose(1)
34:
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HEXEN)
        FileClose(1)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        ' When graExe is "S", every payment is counted as fully taxable in the exempt calculations
        ' below.
        FileOpen(1, La400.Text & "GRAEXE" & MCIA & ".TXT", OpenMode.Input)
        Input(1, graExe)
        FileClose(1)
        ' Opening NOMAS in Random mode creates the file if it is absent, so the Kill that follows
        ' has a file to remove and the filter starts from an empty work file.
        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)
        FileClose()
        Kill(La400.Text & "NOMAS" & MCIA & ".TXT")
        FileClose()
70:
        ' The 72-character label records hold six 9-character labels placed 12 characters apart,
        ' starting at positions 1, 13, 25, 37, 49 and 61.
        FileOpen(1, La400.Text & "DEDUCA" & MCIA & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, lineaDeduc, 1, True)
        FileClose()
        DED1 = Mid(lineaDeduc, 1, 9)
        DED2 = Mid(lineaDeduc, 13, 9)
        DED3 = Mid(lineaDeduc, 25, 9)
        DED4 = Mid(lineaDeduc, 37, 9)
        DED5 = Mid(lineaDeduc, 49, 9)
        DED6 = Mid(lineaDeduc, 61, 9)
        FileClose(1)
92:
        ' Same layout for the earnings labels. PER4 is checked later for a label starting with
        ' PRODUCTI.
        FileOpen(1, La400.Text & "PERCEA" & MCIA & ".TXT", OpenMode.Random, , , 72)
        FileGet(1, lineaPerce, 1, True)
        FileClose()
        PER1 = Mid(lineaPerce, 1, 9)
        PER2 = Mid(lineaPerce, 13, 9)
        PER3 = Mid(lineaPerce, 25, 9)
        PER4 = Mid(lineaPerce, 37, 9)
        PER5 = Mid(lineaPerce, 49, 9)
        PER6 = Mid(lineaPerce, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        numDeptos = 1
        Dim deptos(100) As String
150:
        ' Only the first 255 characters of the 325-character company record are kept here. NOMREP
        ' and RFCREP, printed on the signature line, come from offsets 142 and 198.
        FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, lineaCia, 1, True)
        datosCia = Strings.Left(lineaCia, 255)
        FileClose(1)
155:
        ciaDato1 = Mid(datosCia, 58, 15)
        ciaDato2 = Mid(datosCia, 86, 15)
        ciaDato3 = Mid(datosCia, 114, 15)
        ciaNombre = Mid(datosCia, 1, 40)
        FileClose(1)
        ciaCeros = "0000000000"
        ciaRazon = Strings.Left(datosCia, 45)
        ciaDomic = Strings.Right(datosCia, 30) & Mid(ciaExtra, 1, 5)
        ciaColonia = Mid(ciaExtra, 17, 35)
        NOMREP = Mid(datosCia, 142, 45)
        ciaDato1 = Mid(datosCia, 58, 15)
        ciaDato3 = Mid(datosCia, 86, 15)
        ciaDato2 = Mid(datosCia, 114, 15)
        RFCREP = Mid(datosCia, 198, 15)
130:
        ' The last two characters of FEDIA are the year. They pick the payroll file NOM plus year
        ' plus MCIA, and later the UMA and MIN4 files.
        FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
        Input(1, fechaDia)
        FileClose(1)
140:
        FileOpen(2, La400.Text & "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
        ' An employee number in Text4 with no department makes the department "00", meaning any
        ' department. A one-digit department is padded, so "5" becomes "05".
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        If Len(Text3.Text) = 1 Then Text3.Text = "0" & Text3.Text
270:
        ' Group selection comes first. With grouping on and Text2 filled, deptoCod is still empty,
        ' so the scan at 2040 runs in group mode with retornoDep = 1 and collects every department
        ' of that group into deptos.
        If grupoCfg = 0 Then GoTo 300
        grupoSel = Text2.Text
290:
        If grupoSel = "" Then GoTo 300
        ' Pads to two characters to match the group field: "3" becomes "03".
        grupoSel = Strings.Right("00" & grupoSel, 2)
        numDepto = 1
        retornoDep = 1
        GoTo 2040
300:
        ' deptoSel is the department code followed by an optional employee number: "05" alone,
        ' "050012", or "00" followed by an employee number to match any department.
        deptoSel = Text3.Text & Text4.Text
312:
        If deptoSel = "" Then GoTo 320
313:
        hayPrevio = 0
        cambioEmp = 0
        flag2 = 1
        flag1 = 1
314:
        deptoCod = Strings.Left(deptoSel, 2)
        deptoCod = Strings.Right("00" & deptoCod, 2)
315:
        ' Department "00" skips the department lookup, and the filter then matches only on the
        ' employee-number part.
        If deptoCod = "00" Then GoTo 320
316:
        ' Scans MSTDEP for this code. retornoDep = 2 brings control back to 317, with noExiste set
        ' to 1 when no row matches.
        numDepto = 1
        retornoDep = 2
        GoTo 2040
317:
        ' An unknown department stops the run; 15000 closes the files and deletes the marker.
        If noExiste = 1 Then
            noExiste = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        fechaIni = Combo1.Text
        fechaFin = Combo2.Text
1390:
1400:
        nomfiles = "NOM" & Strings.Right(fechaDia, 2) & MCIA & ".TXT"
1460:
        ' The payroll file has 600-character records, so LOF(3) / 600 is the record count. An
        ' empty file ends the run at 16000 without output.
        FileOpen(3, La400.Text & nomfiles, OpenMode.Random, , , 600)
        regNom = 1
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(LOF(3) / 600)
        ProgressBar1.Visible = True
1470:
        ' NOMAS is reopened as the output of the filter, and regNomas is its next free record.
        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)
        regMst = 1
        hecho = 0
        flag1 = 1
        flag2 = 1
        regNomas = 1
1480:
        formato1 = "######.##"
        formato2 = "#####.##"
1490:
        ' Reorders DDMMYY to YYMMDD (year pair, then month, then day), so a plain string
        ' comparison orders the dates correctly.
        fechaIni = Strings.Right(fechaIni, 2) & Mid(fechaIni, 3, 2) & Strings.Left(fechaIni, 2)
        fechaFin = Strings.Right(fechaFin, 2) & Mid(fechaFin, 3, 2) & Strings.Left(fechaFin, 2)
1500:
        ' Filter loop: one pass for each record of the payroll file.
        If regNom > LOF(3) / 600 Then GoTo 2200
1510:
        FileGet(3, regNomina, regNom, True)
1540:
        ' claveEmp joins the two-character department at offset 191 to the four-character employee
        ' number at offset 1. Every selection test below uses this key.
        claveEmp = Mid(regNomina, 191, 2) & Mid(regNomina, 1, 4)
1550:
        fechaMov = Mid(regNomina, 12, 6)
1570:
        ' The movement date at offset 12 gets the same DDMMYY to YYMMDD reordering, so it compares
        ' correctly with fechaIni and fechaFin.
        fechaMov = Strings.Right(fechaMov, 2) & Mid(fechaMov, 3, 2) & Mid(fechaMov, 1, 2)
1580:
        ' Detours through 1720, which sets diasMes from the month, and comes back at 1590.
        GoTo 1720
1590:
        ' Only when ajusteMes is negative, the month in fechaMov is advanced by one. For example,
        ' Str(4) gives " 4", the leading space is dropped, and padding gives "04", which is
        ' written back into positions 3-4.
        If ajusteMes < 0 Then
            mesSig = Mid(fechaMov, 3, 2)
            mesSig = Val(mesSig)
            mesSig = mesSig + 1
            mesSig = Str(CDbl(mesSig))
            mesSig = Strings.Right("00" & Strings.Right(mesSig, Len(mesSig) - 1), 2)
            Mid(fechaMov, 3, 2) = mesSig
        End If
1600:
        ' Selection order: the group list first, then department or employee, and otherwise the
        ' date range alone.
        If grupoSel <> "" Then GoTo 1640
1610:
        If deptoSel = "" Then GoTo 1630
1611:
        If deptoCod <> "00" Then GoTo 1620
1612:
        ' With department "00", only the employee-number part is compared. deptoSel "00012"
        ' matches any key whose characters 3-5 are "012", whatever the department.
        If fechaMov >= fechaIni And fechaMov <= fechaFin And Mid(claveEmp, 3, Len(deptoSel) - 2) = Strings.Right(deptoSel, Len(deptoSel) - 2) Then GoTo 1680
        GoTo 1700
1620:
        ' Otherwise deptoSel must be a prefix of the key. "05" takes all of department 05;
        ' "050012" takes only employee 0012 in that department.
        If fechaMov >= fechaIni And fechaMov <= fechaFin And Mid(claveEmp, 1, Len(deptoSel)) = deptoSel Then GoTo 1680
        GoTo 1700
1630:
        If fechaMov >= fechaIni And fechaMov <= fechaFin Then GoTo 1680
        GoTo 1700
1640:
        ' deptos holds entries 1 to numDeptos - 1. If the group has no departments the loop body
        ' never runs and every record is skipped.
        For idx = 1 To numDeptos - 1
1650:
            If fechaMov >= fechaIni And fechaMov <= fechaFin And Mid(claveEmp, 1, 2) = deptos(idx) Then GoTo 1680
1660:
        Next idx
1670:
        GoTo 1700
1680:
        ' A matching record is counted, but it is not copied to NOMAS when position 500 holds "9".
        registro = regNomina
        contados += 1
        If Mid(regNomina, 500, 1) = "9" Then GoTo 1700
1690:
        FilePut(1, registro, CInt(regNomas), True)
        regNomas = regNomas + 1
1700:
        ' The progress bar maximum is the payroll record count, so regNom stays within its range.
        ProgressBar1.Value = CInt(regNom)
        regNom += 1
        GoTo 1500
1720:
        ' diasMes takes the day count of the month, with February fixed at 28. The text field
        ' receives numeric text such as "31".
        diasMes = Mid(fechaMov, 3, 2)
1730:
        If diasMes = "01" Then diasMes = 31
1740:
        If diasMes = "02" Then diasMes = 28
1750:
        If diasMes = "03" Then diasMes = 31
1760:
        If diasMes = "04" Then diasMes = 30
1770:
        If diasMes = "05" Then diasMes = 31
1780:
        If diasMes = "06" Then diasMes = 30
1790:
        If diasMes = "07" Then diasMes = 31
1800:
        If diasMes = "08" Then diasMes = 31
1810:
        If diasMes = "09" Then diasMes = 30
1820:
        If diasMes = "10" Then diasMes = 31
1830:
        If diasMes = "11" Then diasMes = 30
1840:
        If diasMes = "12" Then diasMes = 31
1850:
        GoTo 1590
2040:
        ' Department scan shared by two callers. Reaching the end of MSTDEP sets noExiste = 1, and
        ' 2111 returns to 312 or 317 according to retornoDep.
        If numDepto > LOF(4) / 150 Then
            noExiste = 1
            GoTo 2111
        End If
2050:
        FileGet(4, lineaDepto, numDepto, True)
2060:
        ' An empty deptoCod means group mode, which visits every row. Otherwise the scan stops at
        ' the first row whose code at offset 4 matches.
        If deptoCod = "" Then GoTo 2090
2070:
        If Mid(lineaDepto, 4, 2) <> deptoCod Then GoTo 2110
2080:
        nombreDepto = Mid(lineaDepto, 12, 40)
        GoTo 2100
2090:
        ' In group mode, each department whose group field at offset 6 equals grupoSel is appended
        ' to deptos, starting at index 1; the array has room up to index 100.
        If Mid(lineaDepto, 6, 2) = grupoSel Then
            diasPago = Mid(lineaDepto, 132, 2)
            deptos(numDeptos) = Mid(lineaDepto, 4, 2)
            nombreDepto = Mid(lineaDepto, 82, 10) & Mid(lineaDepto, 134, 17)
            numDeptos += 1
        End If
        GoTo 2110
2100:
        ' diasPago, at offset 132, is the pay-period day count of the department row.
        diasPago = Mid(lineaDepto, 132, 2)
        noExiste = 0
        GoTo 2111
2110:
        numDepto += 1
        GoTo 2040
2111:
        If retornoDep = 1 Then GoTo 312
        If retornoDep = 2 Then GoTo 317
2200:
        ' Second phase. RC carries the NOMAS position from one page call to the next. It is
        ' advanced here and stepped back by one at 3160, so each call starts on the first record
        ' of the next employee.
        RC += 1
        FileClose()
        ' tipoSalida 2 draws on the page, and any other value fills List1. The font and line
        ' height are prepared only when tipoSalida is not 1.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, tipoSalida)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, LETRA)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, fon1)
        Input(1, fon2)
        Input(1, fon3)
        Input(1, fon4)
        Input(1, tamLetra)
        Input(1, fon6)
        Input(1, fon7)
        Input(1, fon8)
        FileClose(1)
        If tipoSalida <> 1 Then
5:
            ' posX sits 100 units left of the page margin. posY starts one line down, and each
            ' drawn line adds altoLinea.
            margenIzq = e1.MarginBounds.Left
            posX = e1.MarginBounds.Left - 100
            If negrita = 0 Then
                fuente = New Font(LETRA, tamLetra, FontStyle.Regular)
            Else
                fuente = New Font(LETRA, tamLetra, FontStyle.Bold)
            End If
            posY = fuente.GetHeight(e1.Graphics)
            altoLinea = fuente.GetHeight(e1.Graphics)
        End If
2201:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, INCDESP)
        FileClose(1)
        ' The UMA and MIN4 files are chosen by the two-digit year of FEDIA. MIN4 is divided by 100
        ' as it is read.
        FileOpen(1, La400.Text & "GENPRE" & MCIA & ".TXT", OpenMode.Input)
        Input(1, genPre)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
        Input(1, fechaDia2)
        FileClose(1)
        FileOpen(1, La400.Text & "UMA" & Strings.Right(fechaDia2, 2) & ".TXT", OpenMode.Input)
        Input(1, UMA)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(fechaDia2, 2) & ".TXT", OpenMode.Input)
        Input(1, MIN4)
        FileClose(1)
        MIN4 = MIN4 / 100
        ' Reads the company record again, this time also keeping its last 70 characters; LUGAR for
        ' the place-and-date line comes from them.
        FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, lineaCia, 1, True)
        datosCia = Strings.Left(lineaCia, 255)
        ciaExtra = Strings.Right(lineaCia, 70)
        FileClose(1)
        LUGAR = Mid(ciaExtra, 17, 14)
        razonSocial = Strings.Left(datosCia, 45)
        filtro = Mid(datosCia, 58, 15)
        ciaRegistro = Mid(datosCia, 114, 12)
        anioNom = Strings.Right(fechaDia2, 2)
        FileOpen(2, La400.Text & "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
        paginas = LOF(2) / 600 / 11
        If paginas = Int(LOF(2) / 600 / 11) Then
            paginas = Int(paginas) + 1
        Else
            paginas = Int(paginas) + 2
        End If
        ' NOMAS now holds only the filtered records. An empty result ends the run with no output.
        FileOpen(1, La400.Text & "NOMAS" & MCIA & ".TXT", OpenMode.Random, , , 600)
        regMst = 1
        hecho = 0
        flag1 = 1
        flag2 = 0
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = CInt(LOF(1) / 600)
        ProgressBar1.Visible = True
2350:
        ' With filtro fixed at "S", the test at 2500 skips the empHasta range check, and every
        ' record goes straight to employee grouping.
        filtro = "S"
2380:
        GoTo 2480
2420:
        ' Heading block shared by two paths. From 2530 (retornoEnc = 1) control enters at 2450 and
        ' only the labels are set. From 3095 (retornoEnc = 2) it enters here and, for printed
        ' output, draws the heading on the page.
        If tipoSalida = 2 Then GoTo 2475
2450:
        label7.Text = Space(5) & "CONSTANCIA DE PERCEPCIONES Y RETENCIONES  PARA EFECTOS DEL"
        Label8.Text = Space(5) & "IMPUESTO SOBRE LA RENTA AL INGRESO DE LAS PERSONAS FISICAS  "
        Label9.Text = Space(5) & "SALARIOS"
2470:
        GoTo 2476
2475:
        ' lineasArriba blank lines push the heading down the page.
        For linEnc = 1 To lineasArriba
            posY += altoLinea
            e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        Next linEnc
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "CONSTANCIA DE PERCEPCIONES Y RETENCIONES  PARA EFECTOS DEL", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "IMPUESTO SOBRE LA RENTA AL INGRESO DE LAS PERSONAS FISICAS  ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "SALARIOS", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & razonSocial & " " & ciaDato1, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & New String("-"c, 70), fuente, Brushes.Black, posX, posY)
2476:
        If retornoEnc = 1 Then GoTo 2560
        If retornoEnc = 2 Then GoTo 3084
2480:
        ' Past the last NOMAS record, tipoFin = 1 closes out the current employee.
        If RC > LOF(1) / 600 Then
            tipoFin = 1
            GoTo 2960
        End If
2490:
        FileGet(1, registro, RC, True)
2500:
        If filtro = "S" Then GoTo 2530
2510:
        If Strings.Left(registro, 4) > empHasta Then
            tipoFin = 1
            GoTo 2960
        End If
2520:
        If Strings.Left(registro, 4) = empHasta Then GoTo 2530
        GoTo 2950
2530:
        ' First record of this call: set the screen heading, then come back at 2560 to add the
        ' record in.
        If hayPrevio = 0 Then
            retornoEnc = 1
            GoTo 2450
        End If
2540:
        ' A new employee number ends the current statement. The new record is not added here; it
        ' is read again on the next page call.
        If Mid(registro, 1, 4) <> empAnterior Then
            cambioEmp = 1
            tipoFin = 2
            GoTo 2960
        End If
2560:
        numEmp = Mid(registro, 1, 4)
        ' diasBase is the day field at offset 18. The employee's department row supplies the pay
        ' period at 19000 before the fields are read at 2561.
        diasBase = Val(Mid(registro, 18, 8))
        deptoEmp = Mid(registro, 191, 2)
        GoTo 19000
2561:
        ' Payroll record layout: money amounts are 11-character fields and day and hour counts are
        ' 8-character fields, each at the fixed offset passed to Mid.
        fechaIng = Mid(registro, 6, 6)
        fechaIng = Mid(registro, 6, 6)
        fechaBaja = Mid(registro, 12, 6)
        fechaBaja1 = fechaBaja
        fechaBaja2 = fechaBaja
        fechaBaja3 = fechaBaja
        fechaBaja4 = fechaBaja
        campo197 = Mid(registro, 197, 8)
        diasMes = Mid(registro, 205, 8)
        diasTrab = Mid(registro, 18, 8)
        horasDob = Mid(registro, 26, 8)
        horasTri = Mid(registro, 481, 8)
        horasDobT = prefijo & Mid(registro, 26, 8)
        horasTriT = prefijo & Mid(registro, 481, 8)
        horasDobT2 = horasDobT
        horasTriT2 = horasTriT
        perc36 = Mid(registro, 36, 11)
        perc48 = Mid(registro, 48, 11)
        aguinaldo = Mid(registro, 60, 11)
        campo489 = Mid(registro, 489, 2)
        primaDom = Mid(registro, 72, 11)
        perc156 = Mid(registro, 156, 11)
        perc108 = Mid(registro, 108, 11)
        primaVac = Mid(registro, 96, 11)
        perc501 = prefijo & Mid(registro, 501, 8)
        perc509 = prefijo & Mid(registro, 509, 8)
        perc517 = prefijo & Mid(registro, 517, 8)
        perc525 = prefijo & Mid(registro, 525, 8)
        perc533 = prefijo & Mid(registro, 533, 8)
        perc541 = prefijo & Mid(registro, 541, 8)
        perc222 = Mid(registro, 222, 11)
        impExtras = Mid(registro, 234, 11)
        perc246 = Mid(registro, 246, 11)
        perc438 = Mid(registro, 438, 11)
        ptu = Mid(registro, 258, 11)
        perc270 = Mid(registro, 270, 11)
        ded281 = prefijo & Mid(registro, 281, 8)
        cerosFijos = prefijo & "     .00"
        perc180 = Mid(registro, 180, 11)
        ded289 = prefijo & Mid(registro, 289, 8)
        ded345 = prefijo & Mid(registro, 345, 8)
        ded353 = prefijo & Mid(registro, 353, 8)
        ded361 = prefijo & Mid(registro, 361, 8)
        ded449 = prefijo & Mid(registro, 449, 8)
        subsidioCampo = Mid(registro, 270, 11)
        incapacidad = Mid(registro, 84, 11)
        incapacidad1 = Mid(registro, 84, 11)
        ' Unless INCDESP is "S", sick-leave pay is zeroed, so it counts neither in the totals nor
        ' in the exempt calculation.
        If INCDESP <> "S" Then
            incapacidad1 = "       0.00"
            incapacidad = "       0.00"
            incapacidadOrig = Mid(registro, 84, 11)
        End If
        ded417 = prefijo & Mid(registro, 417, 8)
        ded337 = prefijo & Mid(registro, 337, 8)
        sueldo = Mid(registro, 120, 11)
        perc144 = Mid(registro, 144, 11)
        ded409 = prefijo & Mid(registro, 409, 8)
        ded457 = prefijo & Mid(registro, 457, 8)
        ded465 = prefijo & Mid(registro, 465, 8)
        deptoCampo = Mid(registro, 191, 2)
        campo491 = Mid(registro, 491, 8)
        sueldoDiario = Mid(registro, 297, 8)
        sdi = Mid(registro, 305, 8)
        salMinimo = Mid(registro, 313, 8)
        campo321 = Mid(registro, 321, 8)
        campo329 = Mid(registro, 329, 8)
        ' Each indemnity amount passes through NUMEROS, which returns its text at width largo in
        ' cadena.
        valor = Val(Mid(registro, 374, 11))
        largo = 11
        NUMEROS(cadena, valor, largo)
        indem1 = cadena
        valor = Val(Mid(registro, 386, 11))
        largo = 11
        NUMEROS(cadena, valor, largo)
        indem2 = cadena
        valor = Val(Mid(registro, 398, 11))
        largo = 11
        NUMEROS(cadena, valor, largo)
        indem3 = cadena
        isrCampo = Mid(registro, 131, 12)
        campo168 = Mid(registro, 168, 11)
        ' A leading minus sign in the 12-character tax field means subsidy rather than tax. "-
        ' 120.50" gives subsidioEmp = -120.50 and isrEmp = 0; the sign is flipped back when
        ' printed.
        If Strings.Left(isrCampo, 1) = "-" Then
            subsidioEmp = Val(Strings.Right(isrCampo, 11)) * -1
            isrEmp = 0
        Else
            isrEmp = Val(Strings.Right(isrCampo, 11))
            subsidioEmp = 0
        End If
        sumIsr += isrEmp
        ' sumSubsidio adds the subsidy and the field at offset 270. txtSubsidio shows the total
        ' with its sign reversed.
        sumSubsidio = sumSubsidio + subsidioEmp + Val(subsidioCampo)
        sumOtros += Val(cerosFijos)
        valor = Val(sueldo) + Val(perc180) + Val(perc222) + Val(impExtras) + Val(perc36) + Val(perc246) + Val(perc438) + Val(ptu) + Val(aguinaldo) + Val(perc48) + Val(primaVac) + Val(primaDom) + Val(perc501) + Val(perc509) + Val(perc517) + Val(incapacidad1) + Val(indem1)
        largo = 11
        NUMEROS(cadena, valor, largo)
        totalPercep = cadena
        horasJornada = Mid(registro, 213, 8)
        ' With no days worked but a positive perc48, days are derived as perc48 / horasJornada:
        ' 400 / 80 gives 5 days.
        If Val(horasJornada) <> 0 Then
9582:
            If Val(diasTrab) = 0 And Val(perc48) > 0 Then
                diasExtra = Val(perc48) / Val(horasJornada)
            Else
                diasExtra = 0
            End If
        End If
9590:
        ' sumDias totals the days across the employee's records. It is the day count used for the
        ' sick-leave exemption.
        sumDias = sumDias + Val(diasTrab) + diasExtra
        valor = Val(diasTrab) + diasExtra
        largo = 8
        NUMEROS1(cadena, valor, largo)
        diasTrab = cadena
2710:
        ' The employee master row is looked up on the first record of the call; 3210 comes back
        ' through 2720.
        If hayPrevio = 0 Or cambioEmp = 1 Then GoTo 3210
2720:
2730:
        ' For sick leave, the exempt part is salMinimo times the days counted, or 6 days when none
        ' are counted. Any excess is taxable only when the annualised pay (total / 7 × 365 plus 15
        ' days of daily wage) exceeds salMinimo × 7 × 365. With salMinimo 100 and 6 days, 600 is
        ' exempt, so a payment of 1000 leaves 400 taxable.
        If Val(incapacidad) <> 0 Then
            sueldoDiarioV = Val(sueldoDiario)
            salMinV = Val(salMinimo)
            sueldo15 = sueldoDiarioV * 15
            minAnual = salMinV * 7 * 365
            If sumDias = 0 Then
                diasCalc = 6
            Else
                diasCalc = sumDias
            End If
            If graExe = "S" Then
                incGravada = Val(incapacidad)
            Else
                incExenta = salMinV * diasCalc
                sueldoPer = sueldoDiarioV * diasCalc
                totalPercV = Val(sueldo) + Val(perc180) + Val(perc222) + Val(impExtras) + Val(perc36) + Val(perc246) + Val(perc438) + Val(ptu) + Val(aguinaldo) + Val(perc48) + Val(primaVac) + Val(primaDom) + Val(perc501) + Val(perc509) + Val(perc517) + Val(incapacidad1) + Val(indem1) + Val(incapacidad)
                anualizado = totalPercV / 7 * 365 + sueldo15
                If anualizado > minAnual Then
                    incGravada = Val(incapacidad) - incExenta
                End If
            End If
27301:
            ' A negative difference means nothing taxable, and the whole payment then counts as
            ' exempt.
            If incGravada < 0 Then incGravada = 0
            If incGravada > 0 Then
                gravadoEmp = gravadoEmp + Val(incapacidad) - incExenta
                exentoEmp += incExenta
                otrosExe += incExenta
                exentoAcum += incExenta
            Else
                exentoEmp += Val(incapacidad)
                otrosExe += Val(incapacidad)
                exentoAcum += Val(incapacidad)
            End If
        End If
2731:
        ' Aguinaldo is exempt up to 30 times salMinimo. With salMinimo 100, a payment of 4000
        ' splits into 3000 exempt and 1000 taxable.
        If graExe = "S" Then
            gravadoEmp += Val(aguinaldo)
        ElseIf Val(aguinaldo) > Val(salMinimo) * 30 Then
            gravadoEmp = gravadoEmp + Val(aguinaldo) - Val(salMinimo) * 30
            exentoEmp += Val(salMinimo) * 30
            aguiExe += Val(salMinimo) * 30
            exentoAcum += Val(salMinimo) * 30
        Else
            exentoEmp += Val(aguinaldo)
            aguiExe += Val(aguinaldo)
            exentoAcum += Val(aguinaldo)
        End If
2740:
        ' Indemnity needs the seniority worked out from 4670, which returns through 4891 to 2751.
        ' With no indemnity, control goes straight to PTU.
        If Val(indem1) + Val(indem2) + Val(indem3) <= 0 Then GoTo 2770
2750:
        indemCalc = 0
        GoTo 4670
2751:
        ' More than 182 days of seniority counts as a full year. The exempt amount is 90/365 ×
        ' counted days × salMinimo plus diasVac × 90 × salMinimo, each rounded to cents. With 200
        ' days and salMinimo 100, the first part is 9000.00.
        If diasAntig > 182 Then
            diasObj = 365
        Else
            diasObj = diasAntig
        End If
        factorIndem = 90 / 365
        exeIndem1 = Int(factorIndem * diasObj * (Val(salMinimo) * 100) + 0.5) / 100
        exeIndem2 = Int(diasVac * 90 * (Val(salMinimo) * 100) + 0.5) / 100
        exeIndem = exeIndem1 + exeIndem2
2760:
        ' Indemnity above exeIndem is taxable, and the exempt part is added to indemExe.
        If graExe = "S" Then
            gravadoEmp += Val(indem1) + Val(indem2) + Val(indem3)
        ElseIf Val(indem1) + Val(indem2) + Val(indem3) > exeIndem Then
            gravadoEmp = gravadoEmp + (Val(indem1) + Val(indem2) + Val(indem3)) - exeIndem
            exentoEmp += exeIndem
            indemExe += exeIndem
            exentoAcum += exeIndem
        Else
            exentoEmp += Val(indem1) + Val(indem2) + Val(indem3)
            indemExe += Val(indem1) + Val(indem2) + Val(indem3)
            exentoAcum += Val(indem1) + Val(indem2) + Val(indem3)
        End If
2770:
        ' PTU is exempt up to 15 times salMinimo and taxed above that.
        If graExe = "S" Then
            gravadoEmp += Val(ptu)
        ElseIf Val(ptu) > Val(salMinimo) * 15 Then
            gravadoEmp = gravadoEmp + Val(ptu) - Val(salMinimo) * 15
            exentoEmp += Val(salMinimo) * 15
            ptuExe += Val(salMinimo) * 15
            exentoAcum += Val(salMinimo) * 15
        Else
            exentoEmp += Val(ptu)
            ptuExe += Val(ptu)
            exentoAcum += Val(ptu)
        End If
2780:
        ' The prima vacacional uses the same cap of 15 times salMinimo.
        If graExe = "S" Then
            gravadoEmp += Val(primaVac)
        ElseIf Val(primaVac) > Val(salMinimo) * 15 Then
            gravadoEmp = gravadoEmp + Val(primaVac) - Val(salMinimo) * 15
            exentoEmp += Val(salMinimo) * 15
            primaVacExe += Val(salMinimo) * 15
            exentoAcum += Val(salMinimo) * 15
        Else
            exentoEmp += Val(primaVac)
            primaVacExe += Val(primaVac)
            exentoAcum += Val(primaVac)
        End If
2790:
        ' factorDom treats the payment as 25% of a day's wage per day, so it counts those days. A
        ' prima of 100 on a sueldoDiario of 200 gives 2, which caps the exempt part at 2 ×
        ' salMinimo.
        If graExe = "S" Then
            gravadoEmp += Val(primaDom)
        Else
            If Val(primaDom) > 0 Then
                factorDom = Val(primaDom) / 0.25 / Val(sueldoDiario)
            Else
                factorDom = 0
            End If
            If Val(primaDom) > Val(salMinimo) * factorDom Then
                gravadoEmp = gravadoEmp + Val(primaDom) - Val(salMinimo) * factorDom
                exentoEmp += Val(salMinimo) * factorDom
                primaDomExe += Val(salMinimo) * factorDom
                exentoAcum += Val(salMinimo) * factorDom
            Else
                exentoEmp += Val(primaDom)
                primaDomExe += Val(primaDom)
                exentoAcum += Val(primaDom)
            End If
        End If
27901:
        ' When PER4 starts with PRODUCTI, perc246 is exempt up to 15 times salMinimo. It is
        ' subtracted here because 2722 adds it to gravadoEmp in full. With salMinimo 100 and
        ' perc246 2000, the net taxable amount is 500 and 1500 is exempt.
        If graExe <> "S" Then
            If Val(perc246) > 0 And Strings.Left(PER4, 8) = "PRODUCTI" Then
2791:
                gravadoEmp -= Val(perc246)
                If Val(perc246) > Val(salMinimo) * 15 Then
                    gravadoEmp = gravadoEmp + Val(perc246) - Val(salMinimo) * 15
                    exentoEmp += Val(salMinimo) * 15
                    otrosExe += Val(salMinimo) * 15
                    exentoAcum += Val(salMinimo) * 15
                Else
                    exentoEmp += Val(perc246)
                    otrosExe += Val(perc246)
                    exentoAcum += Val(salMinimo) * 15
                End If
            End If
        End If
2800:
        ' 2722 adds the base earnings to gravadoEmp, and 9270 then works out the overtime and,
        ' with retornoCalc = 2, resumes at 2724.
        GoTo 2722
2723:
        ' Return point for retornoCalc = 1. It adds the same taxable amounts as 2724 and also
        ' counts perc222 and perc246 as exempt.
        gravadoEmp += Val(perc180) + Val(impExtras) - extrasEmp
        exentoEmp = exentoEmp + Val(perc222) + Val(perc246)
        otrosExe += Val(perc222) + Val(perc246)
        GoTo 2801
2722:
        gravadoEmp += Val(sueldo) + Val(perc36) + Val(perc222) + Val(perc246) + Val(perc438) + Val(perc48)
        retornoCalc = 2
        GoTo 9270
2724:
        ' The overtime exempt figure in extrasEmp is taken out of the taxable sum here and judged
        ' against its own cap at 2801.
        gravadoEmp += Val(perc180) + Val(impExtras) - extrasEmp
2801:
        ' exentoAcum is cleared after each record, so the monthly pay estimate at 9270 subtracts
        ' only the exempt amounts of the record being processed.
        exentoAcum = 0
        ' The overtime exemption is capped at 5 × salMinimo per week in semanas. With salMinimo
        ' 100, one week and extrasEmp 700, 500 is exempt and 200 taxable.
        If graExe = "S" Then
            gravadoEmp += extrasEmp
        ElseIf extrasEmp > Val(salMinimo) * 5 * semanas Then
            gravadoEmp = gravadoEmp + extrasEmp - Val(salMinimo) * 5 * semanas
            exentoEmp += Val(salMinimo) * 5 * semanas
            extrasExe += Val(salMinimo) * 5 * semanas
        Else
            exentoEmp += extrasEmp
            extrasExe += extrasEmp
        End If
2930:
        ' Marks the employee as started, so later records with the same number skip the master
        ' lookup.
        empAnterior = Mid(registro, 1, 4)
        hayPrevio = 1
        hecho = 1
        contEmp = 0
2940:
        hayPrevio = 1
2950:
        ProgressBar1.Value = CInt(RC)
        RC += 1
        GoTo 2480
2960:
        ' When the master row has no exit date, the end date of the run is used, turned back from
        ' YYMMDD to DDMMYY.
        If fechaBajaEmp = "000000" Or fechaBajaEmp = "      " Then
            fechaBajaEmp = Strings.Right(fechaFin, 2) & Mid(fechaFin, 3, 2) & Strings.Left(fechaFin, 2)
        End If
        ' A hire date in another year is replaced by 1 January of the payroll year in anioNom.
        If Strings.Right(fechaIngEmp, 2) <> Strings.Right(anioNom, 2) Then
            fechaIngEmp = "0101" & Strings.Right(anioNom, 2)
        End If
3081:
        ' The per-record caps are applied again to the employee's totals. Two records with an
        ' aguinaldo of 2500 each and salMinimo 100 give 5000 exempt, which is cut here to 3000,
        ' and 2000 moves to taxable.
        If aguiExe > Val(salMinimo) * 30 Then
            gravadoEmp = gravadoEmp + aguiExe - Val(salMinimo) * 30
            exentoEmp -= aguiExe - Val(salMinimo) * 30
            aguiExe = Val(salMinimo) * 30
        End If
3082:
        If ptuExe > Val(salMinimo) * 15 Then
            gravadoEmp = gravadoEmp + ptuExe - Val(salMinimo) * 15
            exentoEmp -= ptuExe - Val(salMinimo) * 15
            ptuExe = Val(salMinimo) * 15
        End If
3083:
        If primaVacExe > Val(salMinimo) * 15 Then
            gravadoEmp = gravadoEmp + primaVacExe - Val(salMinimo) * 15
            exentoEmp -= primaVacExe - Val(salMinimo) * 15
            primaVacExe = Val(salMinimo) * 15
        End If
        ' Each amount is formatted to 11 characters. The total is the taxable sum plus every
        ' exempt category.
        valor = gravadoEmp
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtGravado = cadena
        valor = aguiExe
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtAgui = cadena
        valor = ptuExe
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtPtu = cadena
        valor = primaVacExe
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtPrimaVac = cadena
        valor = extrasExe
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtExtras = cadena
        valor = primaDomExe
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtPrimaDom = cadena
        valor = indemExe
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtIndem = cadena
        valor = otrosExe
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtOtros = cadena
        valor = gravadoEmp + (aguiExe + ptuExe + primaVacExe + extrasExe + primaDomExe + indemExe + otrosExe)
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtTotal = cadena
        valor = sumIsr
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtIsr = cadena
        valor = exentoEmp
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtExento = cadena
        valor = sumSubsidio * -1
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtSubsidio = cadena
        valor = 0
        NUMEROS(cadena, valor, largo)
        txtCero = cadena
        valor = sumOtros
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtOtrosDed = cadena
        valor = 0
        largo = 11
        NUMEROS(cadena, valor, largo)
        txtCero2 = cadena
        ' Printed output detours through 3095, which draws the heading first.
        If tipoSalida = 2 Then GoTo 3095
3090:
        List1.Items.Add(Space(5) & "EXPEDIDO A: " & numEmp & " " & nombreEmp & "RFC= " & rfcEmp)
        ' The period shown is clipped to the payroll year: a missing or later exit date becomes 31
        ' December, and an earlier hire date becomes 1 January. Years are compared as
        ' two-character strings.
        If fechaBajaEmp = "000000" Or fechaBajaEmp = "      " Then
            fechaBajaEmp = "3112" & Strings.Right(anioNom, 2)
        End If
        If Strings.Right(fechaBajaEmp, 2) > Strings.Right(anioNom, 2) Then
            fechaBajaEmp = "3112" & Strings.Right(anioNom, 2)
        End If
        If Strings.Right(fechaIngEmp, 2) < Strings.Right(anioNom, 2) Then
            fechaIngEmp = "0101" & Strings.Right(anioNom, 2)
        End If
        List1.Items.Add(Space(5) & "PERIODO   : " & Strings.Left(fechaIngEmp, 2) & "/" & Mid(fechaIngEmp, 3, 2) & "/" & Strings.Right(fechaIngEmp, 2) & " AL " & Strings.Left(fechaBajaEmp, 2) & "/" & Mid(fechaBajaEmp, 3, 2) & "/" & Strings.Right(fechaBajaEmp, 2))
        List1.Items.Add(Space(5) & "TOTAL DE PERCEPCIONES PAGADAS" & Space(20) & txtTotal)
        List1.Items.Add(Space(5) & "IMPUESTO RETENIDO Y ENTERADO " & Space(20) & txtIsr)
        List1.Items.Add(Space(5) & "Subsidio P/ Empleo PAGADO    " & Space(20) & txtSubsidio)
        List1.Items.Add(Space(5) & "NOTA: PERCEPCIONES PAGADAS INCLUYE")
        List1.Items.Add(Space(5) & "PRESTACIONES GRAVADAS        " & Space(20) & txtGravado)
        List1.Items.Add(Space(5) & "PRESTACIONES EXENTAS         " & Space(20) & txtExento)
        List1.Items.Add(Space(5) & "NOTA: PERCEPCIONES EXENTAS INCLUYE")
        List1.Items.Add(Space(5) & "Aguinaldo                    " & Space(20) & txtAgui)
        List1.Items.Add(Space(5) & "PTU                          " & Space(20) & txtPtu)
        List1.Items.Add(Space(5) & "Prima Vacacional             " & Space(20) & txtPrimaVac)
        List1.Items.Add(Space(5) & "Prima Dominical              " & Space(20) & txtPrimaDom)
        List1.Items.Add(Space(5) & "HORAS EXTRAS                 " & Space(20) & txtExtras)
        List1.Items.Add(Space(5) & "INDEMNIZACION                " & Space(20) & txtIndem)
        List1.Items.Add(Space(5) & "OTROS                        " & Space(20) & txtOtros)
        GoTo 3100
3095:
        ' retornoEnc = 2 makes the heading block jump to 3084 after drawing.
        retornoEnc = 2
        GoTo 2420
3084:
        posY += altoLinea
        ' The RFC is shown split 4-6-3, so "ABCD123456XYZ" prints as "ABCD-123456-XYZ".
        e1.Graphics.DrawString(margen & Space(5) & "EXPEDIDO A: " & nombreEmp & "RFC= " & Strings.Left(rfcEmp, 4) & "-" & Mid(rfcEmp, 5, 6) & "-" & Strings.Right(rfcEmp, 3), fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        If Strings.Right(fechaBajaEmp, 2) > Strings.Right(anioNom, 2) Then
            fechaBajaEmp = "3112" & Strings.Right(anioNom, 2)
        End If
        If fechaBajaEmp = "000000" Or fechaBajaEmp = "      " Then
            fechaBajaEmp = "3112" & Strings.Right(anioNom, 2)
        End If
        If Strings.Right(fechaIngEmp, 2) < Strings.Right(anioNom, 2) Then
            fechaIngEmp = "0101" & Strings.Right(anioNom, 2)
        End If
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "PERIODO   : " & Strings.Left(fechaIngEmp, 2) & "/" & Mid(fechaIngEmp, 3, 2) & "/" & Strings.Right(fechaIngEmp, 2) & " AL " & Strings.Left(fechaBajaEmp, 2) & "/" & Mid(fechaBajaEmp, 3, 2) & "/" & Strings.Right(fechaBajaEmp, 2), fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "TOTAL DE PERCEPCIONES PAGADAS" & Space(20) & txtTotal, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "IMPUESTO RETENIDO Y ENTERADO " & Space(20) & txtIsr, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "Subsidio P/ Empleo PAGADO    " & Space(20) & txtSubsidio, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "NOTA: PERCEPCIONES PAGADAS INCLUYE", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "PRESTACIONES GRAVADAS        " & Space(20) & txtGravado, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "PRESTACIONES EXENTAS         " & Space(20) & txtExento, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "NOTA: PERCEPCIONES EXENTAS INCLUYE", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "Aguinaldo                    " & Space(20) & txtAgui, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "PTU                          " & Space(20) & txtPtu, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "Prima Vacacional             " & Space(20) & txtPrimaVac, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "Prima Dominical              " & Space(20) & txtPrimaDom, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "HORAS EXTRAS                 " & Space(20) & txtExtras, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "INDEMNIZACION                " & Space(20) & txtIndem, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "OTROS                        " & Space(20) & txtOtros, fuente, Brushes.Black, posX, posY)
        ' Fifteen blank lines come before the place-and-date line.
        For renglon = 1 To 15
            posY += altoLinea
            e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        Next renglon
        ' DateString is MM-dd-yyyy, so its first two characters are the month. 10000 turns that
        ' into a Spanish month name and returns to 3085.
        mesHoy = Strings.Left(DateString, 2)
        GoTo 10000
3085:
        ' The day is taken from characters 4-5 of DateString and the year from its last four.
        lugarFecha = LUGAR & " a " & Mid(DateString, 4, 2) & " de " & nombreMes & " de " & Strings.Right(DateString, 4) & "."
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & lugarFecha, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(36) & "LOS  DATOS  CONTENIDOS  EN LA  PRESENTE", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(36) & "SE DECLARAN BAJO PROTESTA DECIR VERDAD.", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        ' Signature line with the legal representative's RFC and name from the company record.
        e1.Graphics.DrawString(margen & Space(5) & "____________________" & Space(10) & RFCREP & " " & NOMREP, fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & " ", fuente, Brushes.Black, posX, posY)
        posY += altoLinea
        e1.Graphics.DrawString(margen & Space(5) & "RECIBI CONSTANCIA   " & Space(10) & "NOMBRE Y R.F.C. DEL REPRESENTANTE LEGAL", fuente, Brushes.Black, posX, posY)
3100:
        ' Run totals. As locals they start from zero on every page call.
        totGravado += gravadoEmp
        totAgui += aguiExe
        totPtu += ptuExe
        totPrimaVac += primaVacExe
        totExtras += extrasExe
        totPrimaDom += primaDomExe
        totIndem += indemExe
        totOtros += otrosExe
        totExento += exentoEmp
3140:
        ' Resets the per-employee sums.
        exentoEmp = 0
        gravadoEmp = 0
        sumIsr = 0
        acum15 = 0
        acum14 = 0
        sumSubsidio = 0
        sumOtros = 0
3150:
        acum13 = 0
        sumDias = 0
        acum12 = 0
        acum11 = 0
        acum10 = 0
        acum9 = 0
        acum8 = 0
        acum7 = 0
        acum6 = 0
        acum5 = 0
        acum4 = 0
        acum3 = 0
        anioIng = 0
        anioBaja = 0
        acum2 = 0
        acum1 = 0
        aguiExe = 0
        ptuExe = 0
        primaVacExe = 0
        extrasExe = 0
        primaDomExe = 0
        indemExe = 0
        otrosExe = 0
3160:
        sumaA += parcialA
        sumaB += parcialB
        sumaC += parcialC
        ' RC points one past the last record used: either the new employee's first record or past
        ' the end. Stepping back means the next call's RC += 1 lands on that record. With 5
        ' records and employee A in 1-3, reading record 4 ends A, RC becomes 3, and 3 < 5 asks for
        ' another page.
        RC -= 1
        If RC < LOF(1) / 600 Then
            e1.HasMorePages = True
        Else
            e1.HasMorePages = False
        End If
        GoTo 15000
3210:
        ' Linear search of MSTNOM from regMst. Records of an employee missing from the master are
        ' skipped one by one at 2950.
        If regMst > LOF(2) / 600 Then GoTo 2950
3220:
        FileGet(2, regMaestro, regMst, True)
3230:
        If Strings.Left(regMaestro, 4) <> Strings.Left(registro, 4) Then GoTo 3420
3240:
        ' The name joins two fields with any "$" turned into a space. The RFC is 10 characters at
        ' offset 28 plus 3 at offset 124.
        nombreRfc = Mid(regMaestro, 6, 22) & Mid(regMaestro, 127, 15)
        For pos = 1 To Len(nombreRfc)
            If Mid(nombreRfc, pos, 1) = "$" Then Mid(nombreRfc, pos, 1) = " "
        Next pos
        nombreEmp = nombreRfc
        rfcEmp = Mid(regMaestro, 28, 10) & Mid(regMaestro, 124, 3)
        cadena = Mid(regMaestro, 38, 11)
3250:
        fechaIngEmp = Mid(regMaestro, 73, 6)
        fechaBajaEmp = Mid(regMaestro, 117, 6)
3280:
        ' Hire years below "89" leave mesAlta blank. A nonzero exit year marks "B", and a zero
        ' exit year with a hire year from "89" on marks "A". All of these are two-character string
        ' comparisons.
        If Mid(fechaIngEmp, 5, 2) < "89" Then
            mesAlta = "  "
        Else
            mesAlta = Mid(fechaIngEmp, 3, 2)
        End If
3290:
        If Mid(fechaBajaEmp, 5, 2) > "00" Then
            tipoMov = "B"
            mesBaja = Mid(fechaBajaEmp, 3, 2)
        Else
            tipoMov = " "
            mesBaja = "  "
        End If
3300:
        If Mid(fechaBajaEmp, 5, 2) = "00" And Mid(fechaIngEmp, 5, 2) >= "89" Then tipoMov = "A"
3310:
        If tipoMov = "B" Then numBajas += 1
3320:
        If tipoMov = "A" Then numAltas += 1
3330:
        anioRef = "89"
3340:
        If Mid(fechaIngEmp, 5, 2) < "89" And tipoMov = " " Then anioRef = "  "
3350:
        numEmpleados += 1
3390:
        cambioEmp = 0
3400:
        GoTo 2720
3420:
        regMst += 1
        GoTo 3210
4670:
        ' Seniority for the indemnity exemption. Both dates are widened to DDMMCCYY, with years
        ' above "25" taken as 19xx and the rest as 20xx, so ddmm90 becomes ddmm1990 and ddmm24
        ' becomes ddmm2024.
        fechaIngEmp = Mid(regMaestro, 73, 6)
        salBase = Val(Mid(regMaestro, 49, 12))
4680:
        salSemana = Int(salBase * 7 / 6 + 0.5)
        If Strings.Right(fechaIngEmp, 2) > "25" Then
            siglo = "19"
        Else
            siglo = "20"
        End If
        fechaIngEmp = Strings.Left(fechaIngEmp, 4) & siglo & Strings.Right(fechaIngEmp, 2)
        If Strings.Right(fechaBaja2, 2) > "25" Then
            siglo = "19"
        Else
            siglo = "20"
        End If
        fechaBaja2 = Strings.Left(fechaBaja2, 4) & siglo & Strings.Right(fechaBaja2, 2)
4700:
        anioIng = Val(Strings.Right(fechaIngEmp, 4))
        anioBaja = Val(Strings.Right(fechaBaja2, 4))
4710:
        ' anios counts the whole calendar years strictly between hire and exit. A negative value
        ' means both dates fall in the same year.
        anios = anioBaja - anioIng - 1
4720:
        If anios < 0 Then GoTo 4810
4730:
        ' With diaAnio and diasDelMes from DIAMES, day d of a month maps to diaAnio - (diasDelMes
        ' - d). diasPrimAnio counts from the hire day through 31 December, and diasUltAnio from 1
        ' January through the exit day.
        mesCalc = Val(Mid(fechaIngEmp, 3, 2))
        DIAMES(mesCalc, diaAnio, diasDelMes)
        diaInicial = diaAnio - (diasDelMes - Val(Strings.Left(fechaIngEmp, 2)))
4740:
        mesCalc = 12
        DIAMES(mesCalc, diaAnio, diasDelMes)
        diaFinal = diaAnio - (diasDelMes - 31)
4750:
        diasPrimAnio = diaFinal - diaInicial + 1
4770:
        mesCalc = 1
        DIAMES(mesCalc, diaAnio, diasDelMes)
        diaInicial = diaAnio - (diasDelMes - 1)
4780:
        mesCalc = Val(Mid(fechaBaja2, 3, 2))
        DIAMES(mesCalc, diaAnio, diasDelMes)
        diaFinal = diaAnio - (diasDelMes - Val(Strings.Left(fechaBaja2, 2)))
4790:
        diasUltAnio = diaFinal - diaInicial + 1
4800:
        diasTotales = Int(anios * 365) + diasPrimAnio + diasUltAnio
4810:
        ' If the hire month-day comes after the exit month-day, seniority is the full middle years
        ' plus both partial years. Otherwise it is the whole years at 365.25 days plus the span
        ' from the hire day to the exit day, worked out at 4850.
        If Mid(fechaIngEmp, 3, 2) & Mid(fechaIngEmp, 1, 2) > Mid(fechaBaja2, 3, 2) & Mid(fechaBaja2, 1, 2) Then
            diasTotales = Int(anios * 365) + diasPrimAnio + diasUltAnio
        Else
            diasTotales = Int((anios + 1) * 365.25)
            GoTo 4850
        End If
4820:
        diasAntig = diasTotales
        ' Vacaciones returns diasVac for the years served, and diasVac is then reduced by one.
        ' Seniority above 365 days is replaced by the days of the partial years only, held in
        ' PER2.
        aniosServ = diasAntig / 365
        Vacaciones(aniosServ, diasVac, vacResto)
        PER2 = diasPrimAnio + diasUltAnio
4830:
        If diasAntig > 0 Then diasVac -= 1
4840:
        If diasAntig > 365 Then diasAntig = PER2
        GoTo 4891
4850:
        mesCalc = Val(Mid(fechaIngEmp, 3, 2))
        DIAMES(mesCalc, diaAnio, diasDelMes)
        diaInicial = diaAnio - (diasDelMes - Val(Strings.Left(fechaIngEmp, 2)))
4860:
        mesCalc = Val(Mid(fechaBaja2, 3, 2))
        DIAMES(mesCalc, diaAnio, diasDelMes)
        diaFinal = diaAnio - (diasDelMes - Val(Strings.Left(fechaBaja2, 2)))
4870:
        ' Same-anniversary case: add the inclusive span between hire day and exit day. A hire on
        ' day 60 and an exit on day 90 of the next year give 365 + 31 = 396.
        diasAntig = diasTotales + (diaFinal - diaInicial + 1)
        diasAntig2 = diasAntig
        aniosServ = diasAntig / 365
        Vacaciones(aniosServ, diasVac, vacResto)
        PER2 = diaFinal - diaInicial + 1
4880:
        If diasAntig > 0 Then diasVac -= 1
4890:
        If diasAntig > 365 Then diasAntig = PER2
4891:
        GoTo 2751
9270:
        ' Overtime. salMensual estimates monthly pay from this record: the pay is scaled from days
        ' worked to a 7- or 15-day period, then multiplied by 365/12 and rounded to cents. Other
        ' periodicities leave it at 0.
        tipoSalario = Mid(regMaestro, 79, 1)
        sdiV = Val(Mid(registro, 297, 8))
        diasTrabV = Val(Mid(registro, 18, 8))
        If diasTrabV = 0 Then diasTrabV = 1
        sumaPercep = Val(perc222) + Val(perc36) + Val(perc246) + Val(perc438) + Val(ptu) + Val(aguinaldo) + Val(perc48) + Val(primaVac) + Val(primaDom) + Val(perc501) + Val(perc509) + Val(perc517) + Val(incapacidad1) + Val(subsidioCampo) + Val(indem1) + Val(indem2) + Val(indem3)
        If periodicidad = "S" Then
            salMensual = (Val(sueldo) + sumaPercep - exentoAcum) / (diasTrabV * (7 / diasPeriodo))
            salMensual = Int(salMensual * (365 / 12) * 100 + 0.5) / 100
        End If
        If periodicidad = "Q" Then
            salMensual = (Val(sueldo) + sumaPercep - exentoAcum) / (diasTrabV * (15 / diasPeriodo))
            salMensual = Int(salMensual * (365 / 12) * 100 + 0.5) / 100
        End If
        semanas = Int(Val(diasTrab) / 7)
        semanas = 1
        ' semanas comes from the one-digit field at offset 196 and is at least 1.
        semanas = Val(Mid(registro, 196, 1))
        If semanas <= 0 Then semanas = 1
        extraExenta = 0
        excedente = 0
        ' topeExtras is 9 hours a week at double rate, each hour worth horasJornada/8, truncated
        ' to cents. One week with horasJornada 80 gives 180.00.
        topeExtras = Int(9 * semanas * (2 * (Val(horasJornada) / 8)) * 100) / 100
9271:
        horasDobV = Val(horasDob)
        ' Double hours pay 2 times, and triple hours 3 times, horasJornada/8, rounded to cents.
        impDobles = Int(horasDobV * (2 * (Val(horasJornada) / 8)) * 100 + 0.5) / 100
9272:
        horasTriV = Val(horasTri)
        impTriples = Int(horasTriV * (3 * (Val(horasJornada) / 8)) * 100 + 0.5) / 100
9273:
        totalExtras = impDobles + impTriples + Val(impExtras)
9274:
        ' The cap is lowered to the overtime actually paid when that is smaller.
        If totalExtras <= topeExtras Then topeExtras = totalExtras
9275:
        ' Half the capped overtime is exempt, at most 5 times salMinimo per week. When monthly pay
        ' is at or below MIN4 × 365.25 / 12 all of it is exempt, except when there are no days and
        ' no monthly pay but double hours or impExtras are present.
        If graExe <> "S" Then
            extraExenta = topeExtras / 2
            If extraExenta > Val(salMinimo) * 5 * semanas Then
                extraExenta = Val(salMinimo) * 5 * semanas
            End If
            If Val(diasTrab) = 0 And salMensual = 0 And Val(horasDob) + Val(impExtras) > 0 Then GoTo 9276
            If salMensual <= MIN4 * 365.25 / 12 Then extraExenta = topeExtras
        End If
9276:
        ' Exempt overtime may not exceed the double and triple pay; any surplus goes to excedente.
        ' extrasEmp adds excedente back, so it equals the exempt figure from before this cut. With
        ' topeExtras 100 and double pay 100, the exempt figure is 50, nothing is cut, and
        ' extrasEmp is 50.
        If extraExenta > totalExtras - Val(impExtras) Then
            excedente = extraExenta - (totalExtras - Val(impExtras))
            extraGravada = totalExtras - Val(impExtras) - (extraExenta - excedente)
            extraExenta -= excedente
        Else
            extraGravada = totalExtras - Val(impExtras) - extraExenta
            excedente = 0
        End If
9450:
        extrasEmp = extraExenta + excedente
9451:
        If retornoCalc = 1 Then GoTo 2723
        If retornoCalc = 2 Then GoTo 2724
19000:
        ' Looks up the employee's department for its pay-period days. 1-7 days give weekly "S", 10
        ' gives "D", and 13 or 15 gives fortnightly "Q"; any other count sets no periodicidad, so
        ' no monthly estimate is made.
        numDepto = 1
        GoTo 20040
19001:
        diasPeriodo = Val(diasPago)
19010:
        If diasPeriodo >= 1 And diasPeriodo <= 6 Then
            sueldoPeriodo = 7 / diasPeriodo * diasBase
            periodicidad = "S"
        End If
19020:
        If diasPeriodo = 10 Then
            sueldoPeriodo = 10 / diasPeriodo * diasBase
            periodicidad = "D"
        End If
19030:
        If diasPeriodo = 13 Or diasPeriodo = 15 Then
            sueldoPeriodo = 15 / diasPeriodo * diasBase
            periodicidad = "Q"
        End If
        If diasPeriodo = 7 Then
            sueldoPeriodo = 7 / diasPeriodo * diasBase
            periodicidad = "S"
        End If
19040:
        GoTo 2561
20040:
        ' When the department is not found, diasPago keeps whatever value it last had.
        If numDepto > LOF(4) / 150 Then
            noExiste = 1
            GoTo 19001
        End If
20050:
        FileGet(4, lineaDepto, numDepto, True)
20070:
        If Mid(lineaDepto, 4, 2) <> deptoEmp Then GoTo 20110
20080:
        diasPago = Mid(lineaDepto, 132, 2)
        noExiste = 0
        GoTo 19001
20110:
        numDepto += 1
        GoTo 20040
10000:
        ' Converts the month number to its Spanish name for the date line; any other value leaves
        ' nombreMes empty.
        If mesHoy = "01" Then nombreMes = "ENERO"
10010:
        If mesHoy = "02" Then nombreMes = "FEBRERO"
10020:
        If mesHoy = "03" Then nombreMes = "MARZO"
10030:
        If mesHoy = "04" Then nombreMes = "ABRIL"
10040:
        If mesHoy = "05" Then nombreMes = "MAYO"
10050:
        If mesHoy = "06" Then nombreMes = "JUNIO"
10060:
        If mesHoy = "07" Then nombreMes = "JULIO"
10070:
        If mesHoy = "08" Then nombreMes = "AGOSTO"
10080:
        If mesHoy = "09" Then nombreMes = "SEPTIEMBRE"
10090:
        If mesHoy = "10" Then nombreMes = "OCTUBRE"
10100:
        If mesHoy = "11" Then nombreMes = "NOVIEMBRE"
10110:
        If mesHoy = "12" Then nombreMes = "DICIEMBRE"
10120:
        GoTo 3085
15000:
        ' Normal end and stop exit: close every file, hide the progress bar and delete the marker
        ' so the next run can proceed.
        FileClose()
16000:
        List1.Focus()
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro302" & MCIA & ".txt") <> "" Then
            Kill(La400.Text & "duro302" & MCIA & ".txt")
        End If
11112:
    End Sub
End Class
