' Exports the per-key amount records of one date range, chosen by the form's controls, in one of
' three ways: as a text report, as rows in a dBase table, or, in modo 3, as an average per key
' written back into MSTNOM. EXCEL_Click first takes a marker-file lock. It then copies the
' matching records of a NOM file into the scratch file NOMAS. Finally it walks NOMAS, looks each
' new key up in MSTNOM by binary search, and adds every amount to a per-key subtotal and a run
' total. Labeled blocks reached by GoTo act as subroutines, and the flags nada and iref record
' where each one jumps back to.
Partial Public Class duro28
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no parameters: every input comes from form controls and from text files under CurDir()
    ''' or the folder in La400.Text, and most of those file names end in the renh code.
    ''' </summary>
    Private Sub EXCEL_Click()
        Dim cibastot, cibassub As Double
        Dim sel1
        Dim canume1 As Double
        Dim nomant As String
        Dim prendastot, prendassub, noc2tot, noc2sub, noctot, nocsub, neciatot, neciasub, prentot, prensub, pesesptot, pesespsub, sal3tot, sal3sub, sal2tot, sal2sub, aseantot, aseansub, subemtot, subemsub, iprentot, iprensub, sseetot, sseesub, isptotot, isptosub, ispto1tot, ispto1sub, travetot, travesub, caectot, caecsub, cajatot, cajasub, plesstot, plesssub, prevtot, prevsub, ueetot, ueesub, subetot, subesub, asnqtot, asnqsub, isdtot, isdsub, sueldotot, sueldosub, nototai, partictot, particsub, clotot, closub, cdotot, cdosub, ccaptot, ccapsub, disfrtot, disfrsub, aguintot, aguinsub, vacactot, vacacsub, otrotot, otrosub, ahorrotot, ahorrosub, prestamotot, prestamosub, localtot, localsub, fondotot, fondosub, pensiontot, pensionsub, extrastot, extrassub As Double
        Dim numero As String
        Dim sueldop, primavtot, primavsub, disfrutot, disfrusub, sepvactot, sepvacsub As Double
        Dim numero1 As String
        Dim cont As Double
        Dim fila1, dave As String
        Dim fo7 As Double
        Dim nomempl1 As String
        Dim renglo, nootro3 As Double
        Dim mes As String
        Dim dias As Double
        Dim repa As Double
        Dim nootro As String
        Dim pnss As Double
        Dim rf, equispen, empleind, renh As String
        Dim sel, canu, grupo, modo As Double
        Dim nss, curp, nssant, curpant, fecha1, fecha2 As String
        ' renh is read first because the lock marker and most working files carry it in their
        ' names, so each renh value gets its own set.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, renh)
        FileClose(1)
        Dim cibastp, cibassp, cibas, gmensu2, local1 As String
        Dim ultimo As Double
        Dim empleados2, numeroc As String
        Dim dpago As Double
        Dim prendastp, noc2tp, noctp, neciatp, prentp, pesesptp, sal3tp, sal2tp, aseantp, subemtp, iprentp, sseetp, isptotp, ispto1tp, travetp, caectp, cajatp, plesstp, prevtp, ueetp, subetp, asnqtp, isdtp, partictp, clotp, cdotp, ccaptp, disfrtp, aguintp, vacactp, otrotp, ahorrotp, prestamotp, localtp, fondotp, pensiontp, extrastp, sueldotp, primavtp, disfrutp, sepvactp As String
        Dim promedio, sumapre As Double
        Dim prendassp, noc2sp, neciasp, nocsp, prensp, pesespsp, sal3sp, sal2sp, aseansp, subemsp, iprensp, sseesp, isptosp, ispto1sp, travesp, caecsp, cajasp, plesssp, prevsp, ueesp, subesp, asnqsp, isdsp, particsp, closp, cdosp, ccapsp, disfrsp, aguinsp, vacacsp, otrosp, ahorrosp, prestamosp, localsp, fondosp, pensionsp, extrassp, sueldosp, primavsp, disfrusp, sepvacsp As String
        Dim promediop, sumaprep As String
        Dim tabris, a20, a10, prendas, noc2, noc, necia, pren, pesesp, sal3, sal2, asean, subem, ipren, ssee, ispto, ispto1, incap, isptobase, trave, caec, caja, pless, prev, uee, sube, asnq, isd As String
        Dim nootaa As Double
        Dim cua, participacion, clo, cdo, ccap, aguinaldo, vacacion, otro, ahorro, prestamo, localv, fondo, pension, extras As String
        Dim ancho, numero0 As Double
        Dim sueldrr As String
        Dim sueldor As Double
        Dim sueldo, primavac, disfrute, sepvac, septimo, prima, vacd41, vacpt1, fechjbaj, fechjrab, semanaii, nomempl, impve As String
        Dim nada As Double
        Dim gmensu, gmensu3 As String
        Dim fren, registro, salto2, salto1 As Double
        Dim papa2, semanaita, greciait2, greciait As String
        Dim number As Double
        Dim impo2 As String
        Dim ren As Double
        Dim mesbaja As String
        Dim numer As Double
        Dim depclave, fechabaja, papa1, papa As String
        Dim renlo1, renlo, canume As Double
        Dim etiqueta, empleue, empleud As String
        Dim nootro2, m, z, pnss2, iref, regdep As Double
        Dim sindespa, sindespa2, ciacampo1, ciacampo2, ciacampo3, nomcia As String
        Dim ren1 As Double
        Dim primd, aguin, primv, disfr, vacap, vacac, prest, solid1, solid2, ahor, fondq, pensi As String
        Dim rentotal As Double
        Dim puesemp As String
        Dim arr As Double
        Dim la10, la20 As String
        Dim fcap As String
        Dim nreg As Integer
        Dim cabeza As String
        Dim intento As Double
        Dim archiv As New String(" "c, 5)
        archiv = "Error"
        ' Each of the five passes writes the five-character text into errorred1, deletes errorred
        ' and renames errorred1 over it, leaving errorred holding that text. This runs before On
        ' Error is set, so a failing file call here raises out of the method instead of reaching
        ' 11113.
        For intento = 1 To 5
            FileOpen(1, La400.Text + "errorred" + renh + ".txt", OpenMode.Random, , , 5)
            FilePut(1, archiv, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + renh + ".txt", OpenMode.Random, , , 5)
            FilePut(1, archiv, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + renh + ".txt")
            Rename(La400.Text + "errorred1" + renh + ".txt", La400.Text + "errorred" + renh + ".txt")
        Next
        ' FileClose with no argument closes every open file number, not only number 1.
        FileClose()
' Waits while the marker file duro285 exists, polling with no pause, and then creates it. The
' marker is removed at empieza1, which every exit of this method passes through, or at 11113 on
' a run-time error.
checa1:
        If Dir(La400.Text + "duro285" + renh + ".txt") = "" Then
            GoTo sale1
        End If
        GoTo checa1
sale1:
        ' The marker holds only the number 1; its existence alone is the lock.
        FileOpen(1, La400.Text + "duro285" + renh + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' From here on, any run-time error, whatever its cause, goes to 11113, which closes all
        ' files, removes the marker and shows the message about another user.
        On Error GoTo 11113
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' FileGet into a fixed-length string reads exactly as many characters as the string holds.
        ' Each buffer's length must therefore match the record length of the file it reads: 600
        ' for NOM, NOMAS and MSTNOM, 150 for MSTDEP, 84 for PERCEA and DEDUCA, 325 for CIA.
        Dim lin As New String(" "c, 600)
        Dim lincia As New String(" "c, 600)
        Dim arch2 As New String(" "c, 150)
        Dim tabla As New String(" "c, 600)
        Dim percea As New String(" "c, 84)
        Dim deda As New String(" "c, 84)
        Dim encia As New String(" "c, 325)
        ' modo picks the output. 2 writes the dBase table, 3 writes averages into MSTNOM and lists
        ' them, and any other value writes the DATOS text report. empieza1 rewrites this file with
        ' 13 after every normal run.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, modo)
        FileClose(1)
        ' A nonzero grupo lets Text2 select departments by group instead of by the Text3/Text4
        ' codes.
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, grupo)
        FileClose(1)
        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
        Input(1, canu)
        FileClose(1)
        ' sel and sel1 only choose between two header labels of the text report.
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, sel)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, sel1)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, renh)
        FileClose(1)
        FileOpen(1, La400.Text + "DEDUCA" + renh + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, deda, 1, True)
        FileClose()
        ' DEDUCA and PERCEA hold nine-character labels at a twelve-character stride (positions 1,
        ' 13, 25 and so on up to 73). These values are used only as column headings in the text
        ' report header.
        pensi = Mid(deda, 1, 9)
        fondq = Mid(deda, 13, 9)
        ahor = Mid(deda, 25, 9)
        solid2 = Mid(deda, 37, 9)
        solid1 = Mid(deda, 49, 9)
        prest = Mid(deda, 61, 9)
        local1 = Mid(deda, 73, 9)
        FileClose(1)
        FileOpen(1, La400.Text + "PERCEA" + renh + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, percea, 1, True)
        FileClose()
        vacac = Mid(percea, 1, 9)
        vacap = Mid(percea, 13, 9)
        disfr = Mid(percea, 25, 9)
        primv = Mid(percea, 37, 9)
        aguin = Mid(percea, 49, 9)
        primd = Mid(percea, 61, 9)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, renh)
        FileClose(1)
        ren1 = 1
        Dim arrneg(100) As String
        ' Only the first 255 of the 325 characters are kept; three fifteen-character fields and a
        ' forty-character name are cut from them.
        FileOpen(1, La400.Text + "CIA" + renh + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, encia, 1, True)
        nomcia = Strings.Left(encia, 255)
        FileClose(1)
        ciacampo3 = Mid(nomcia, 58, 15)
        ciacampo2 = Mid(nomcia, 86, 15)
        ciacampo1 = Mid(nomcia, 114, 15)
        nomcia = Mid(nomcia, 1, 40)
        FileClose(1)
        sindespa2 = "0000000000"
        ' The last two characters of empleind pick which NOM file (NOM + those two + renh)
        ' supplies the records.
        FileOpen(1, La400.Text + "FEDIA" + renh + ".TXT", OpenMode.Input)
        Input(1, empleind)
        FileClose(1)
        ' Files 2 (MSTNOM, 600-byte records) and 4 (MSTDEP, 150-byte records) stay open for
        ' lookups until the end of the run; file numbers 1, 3 and 5 are opened below.
        FileOpen(2, La400.Text + "MSTNOM" + renh + ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text + "MSTDEP" + renh + ".TXT", OpenMode.Random, , , 150)
        ' Text3 is the two-digit department and Text4 the key prefix. An empty department with a
        ' prefix becomes "00", which later means the prefix is matched in any department. Example:
        ' Text3 "5" and Text4 "12" give rf "0512".
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
            Text3.Text = "00"
        End If
        If Len(Text3.Text) = 1 Then Text3.Text = "0" + Text3.Text
        ' Prefixing a space makes an empty Combo3 give " ". "T" replaces detail rows with one
        ' summary row per key, "A" adds a blank line after each subtotal, and any other value
        ' prints detail rows and SUB-TOTAL lines.
        sindespa = Strings.Right(" " + Combo3.Text, 1)
        ' With grupo nonzero and Text2 filled in, the scan at empiez collects every department
        ' whose group (MSTDEP columns 6-7) equals Text2 padded to two digits. An empty Text2 falls
        ' back to the Text3/Text4 filter.
        If grupo = 0 Then
        Else
            equispen = Text2.Text
            If equispen = "" Then
                GoTo saltodpto
            End If
            equispen = Strings.Right("00" + equispen, 2)
            ' iref tells the scan at empiez where to return: 1 to checadepto, 2 to checadepto1. In
            ' group mode rf is never set, so checadepto passes straight on to empieza.
            regdep = 1 : iref = 1
            GoTo empiez
        End If
saltodpto:
        rf = Text3.Text + Text4.Text
checadepto:
        ' An empty rf means no department filter: every record in the date range is taken.
        If rf = "" Then
            GoTo empieza
        End If
        pnss = 0 : pnss2 = 0 : z = 1 : m = 1 : nootro = Strings.Left(rf, 2)
        nootro = Strings.Right("00" + nootro, 2)
        ' A "00" department skips the existence check; only the key prefix is filtered.
        If nootro = "00" Then
            GoTo empieza
        End If
        regdep = 1 : iref = 2
        GoTo empiez
checadepto1:
        ' nootro2 = 1 means the scan reached the end of MSTDEP without finding the department, so
        ' the run stops before any record is read.
        If nootro2 = 1 Then
            nootro2 = 0
            MsgBox("El Departamento no existe.")
            GoTo fintot
        End If
empieza:
        empleud = Combo1.Text
        empleue = Combo2.Text
        etiqueta = "NOM" + Strings.Right(empleind, 2) + renh + ".TXT"
        FileOpen(3, La400.Text + etiqueta, OpenMode.Random, , , 600)
        canume = 1
        ' An empty NOM file ends the run early, and NOMAS is then never created.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo empieza1
        End If
        ' The progress bar counts NOM records during filtering and is reset later to count NOMAS
        ' records.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        FileOpen(1, La400.Text + "NOMAS" + renh + ".TXT", OpenMode.Random, , , 600)
        renlo = 1
        renlo1 = 0
        m = 1
        z = 1
        repa = 1
        papa = "######.##"
        papa1 = "#####.##"
        ' Combo1 and Combo2 hold six-character dates. Swapping the outer pairs turns "150324" into
        ' "240315", so plain string comparison orders dates by the last pair first.
        empleud = Strings.Right(empleud, 2) + Mid(empleud, 3, 2) + Strings.Left(empleud, 2)
        empleue = Strings.Right(empleue, 2) + Mid(empleue, 3, 2) + Strings.Left(empleue, 2)
        Do While canume <= LOF(3) / 600
            FileGet(3, tabla, canume, True)
            ' depclave is the two-character department at columns 191-192 followed by the
            ' four-character key at columns 1-4; both the department and the key-prefix filters
            ' match against it.
            depclave = Mid(tabla, 191, 2) + Mid(tabla, 1, 4)
            fechabaja = Mid(tabla, 12, 6)
            ' The record date at columns 12-17 is reordered the same way, so both sides of the
            ' range check compare as last pair, middle pair, first pair.
            fechabaja = Strings.Right(fechabaja, 2) + Mid(fechabaja, 3, 2) + Mid(fechabaja, 1, 2)
            DIAMES(mes, fechabaja, dias)
            numer = Val(Strings.Left(fechabaja, 2))
            If nootro3 < 0 Then
                mesbaja = Mid(fechabaja, 3, 2)
                mesbaja = Val(mesbaja)
                mesbaja = mesbaja + 1
                mesbaja = Str(CDbl(mesbaja))
                mesbaja = Strings.Right("00" + Strings.Right(mesbaja, Len(mesbaja) - 1), 2)
                Mid(fechabaja, 3, 2) = mesbaja
            End If
            ' In group mode (equispen set) records are checked against the collected department
            ' codes; otherwise the Text3/Text4 filter or the date range alone decides.
            If equispen = "" Then
            Else
                GoTo nodep
            End If
            If rf = "" Then
            Else
                If nootro = "00" Then
                Else
                    GoTo depto1
                End If
                ' With department "00", only the part of rf after its first two characters is
                ' compared, starting at the key in depclave. Example: rf "0012" takes keys
                ' starting with "12" in any department.
                If fechabaja >= empleud And fechabaja <= empleue And Mid(depclave, 3, Len(rf) - 2) = Strings.Right(rf, Len(rf) - 2) Then GoTo biende1
                GoTo nadamas
depto1:
                ' Otherwise rf must match depclave from its start: rf "05" takes all of department
                ' 05, and rf "0512" only its keys starting with "12".
                If fechabaja >= empleud And fechabaja <= empleue And Mid(depclave, 1, Len(rf)) = rf Then GoTo biende1
                GoTo nadamas
            End If
            If fechabaja >= empleud And fechabaja <= empleue Then GoTo biende1
            GoTo nadamas
nodep:
            ' arrneg holds the group's departments at indexes 1 through ren1 - 1. A record passes
            ' if its department equals any of them and its date is in range.
            For ren = 1 To ren1 - 1
                If fechabaja >= empleud And fechabaja <= empleue And Mid(depclave, 1, 2) = arrneg(ren) Then
                    GoTo biende1
                End If
            Next ren
            GoTo nadamas
biende1:
            lincia = tabla
            renglo = renglo + 1
            ' Records with "9" at column 500 are never copied, whatever Text1 says.
            If Mid(tabla, 500, 1) = "9" Then GoTo nadamas
            ' Text1 "S" keeps only records with "T" at column 499, and "N" only those with a blank
            ' there; any other value keeps every record.
            If Text1.Text = "S" Then
                If Mid(tabla, 499, 1) = "T" Then
                    GoTo ponerlo
                Else
                    GoTo nadamas
                End If
            ElseIf Text1.Text = "N" Then
                If Mid(tabla, 499, 1) = " " Then
                    GoTo ponerlo
                Else
                    GoTo nadamas
                End If
            End If
ponerlo:
            ' Matching records are appended to NOMAS in NOM order. A key's records are therefore
            ' contiguous only if they are contiguous in the NOM file, and the subtotal break below
            ' relies on that.
            FilePut(1, lincia, repa, True)
            repa = repa + 1
nadamas:
            ProgressBar1.Value = canume
            canume = canume + 1
        Loop
        repa = 1
        GoTo empleado
empiez:
        Do
            ' Scans MSTDEP from record regdep to its end. nootro2 ends as 1 whenever the loop runs
            ' out, which in group mode happens every time, after all matches are collected.
            If regdep > LOF(4) / 150 Then
                nootro2 = 1
                Exit Do
            End If
            FileGet(4, arch2, regdep, True)
            ' An empty nootro means group mode; otherwise the search stops at the first record
            ' whose columns 4-5 equal the department.
            If nootro = "" Then
            Else
                If Mid(arch2, 4, 2) <> nootro Then GoTo siguedep
                impo2 = Mid(arch2, 12, 40)
                GoTo hallado
            End If
            If Mid(arch2, 6, 2) = equispen Then
                nomempl1 = Mid(arch2, 132, 2)
                ' Each group match stores its department code at the next index; arrneg has room
                ' for indexes 1 through 100.
                arrneg(ren1) = Mid(arch2, 4, 2)
                impo2 = Mid(arch2, 82, 10) + Mid(arch2, 134, 17)
                ren1 = ren1 + 1
                GoTo siguedep
            End If
            GoTo siguedep
hallado:
            nomempl1 = Mid(arch2, 132, 2)
            nootro2 = 0
            Exit Do
siguedep:
            regdep = regdep + 1
        Loop
        If iref = 1 Then GoTo checadepto
        If iref = 2 Then GoTo checadepto1
empleado:
        ' Per-run state for the export pass; registro walks NOMAS from its first record.
        number = 1
        greciait = Space(2)
        greciait2 = Space(1)
        semanaita = Space(3)
        papa2 = "##.##"
        salto1 = 1
        salto2 = 1
        z = 1
        fcap = New String(" "c, 566)
        registro = 1
        fren = 2
        ' modo 2 writes rows from slot 4 of DATOS.DBF, leaving slots 1-3 for the dBase header of the
        ' file the program ships: 52 fields in the order of the row built below, 1697 bytes, and
        ' the first row's deletion flag.
        ' modo 3 opens no output file.
        If modo = 3 Then
        ElseIf modo = 2 Then
            ' Random mode with 566-byte records lets each row go to its own numbered slot,
            ' starting at fo7.
            FileOpen(5, La400.Text + "DATOS.DBF", OpenMode.Random, , , 566)
            fo7 = 4
        Else
            ' Output mode replaces any earlier DATOS file, and every line written to it starts
            ' with one double-quote character.
            FileOpen(5, La400.Text + "DATOS" + renh + ".TXT", OpenMode.Output)
            ' sel 0 or 3 labels this column PENSION.....; any other value labels it F.AHORRO.....
            ' sel1 does the same for the last column.
            If sel = 0 Or sel = 3 Then
                gmensu3 = "PENSION....."
            Else
                gmensu3 = "F.AHORRO...."
            End If
            If sel1 = 0 Or sel1 = 3 Then
                gmensu2 = "PENSION....."
            Else
                gmensu2 = "F.AHORRO...."
            End If
            ' The header is built once, before the loop, so reusing disfr later for each record's
            ' amount does not change it.
            gmensu = "DEPTO. INDICE F.INICIAL. F.FINAL... S.DIARIO S.INTEG. S.+COMP. UMA..... S.A.R... INFONAV. SUBSIDIO.... D.TRAB...... HORAS....... MINUT... DOBLES.. TRIPLES. SEPTIMO. SEP.VAC. SUELDO...... EXTRAS...... " + disfr + "... " + vacac + "... " + vacap + "... " + primv + "... Vacaciones.. PRIMA.VAC... Aguinaldo... PRIMA.DOM... PART.UTILID. " + aguin + "... " + primd + "... 90.DIAS..... 20.DIAS..... P.ANTIG..... SUB.EMPLEO.. ISR......... IMSS........ " + pensi + "... " + fondq + "... " + ahor + "... CR.INFONAV.. FONACOT.1... " + solid1 + "... " + gmensu3 + " " + solid2 + "... " + local1 + "... RCV......... " + prest + "... " + gmensu2
            PrintLine(5, """CLAVE NOMBRE DEL EMPLEADO..................    NSS            CURP         " + gmensu)
        End If
        ' An empty NOMAS goes straight to the end, with no rows, subtotals or totals.
        If LOF(1) / 600 = 0 Then GoTo fincartera
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        registro = 1
lee1:
        ' Past the last record, nada = 1 makes subtotal print the final key's lines and then
        ' continue to the grand total.
        If registro > LOF(1) / 600 Then
        Else
            GoTo lee
        End If
        nada = 1
        GoTo subtotal
fintotal:
        GoTo totales
finarch:
        GoTo fincartera
lee:
        FileGet(1, lincia, registro, True)
        dave = Mid(lincia, 1, 4)
        ' The first record goes straight to lookup. After that, a key equal to the previous one
        ' (fila1) skips the lookup, while a new key first closes the previous key's subtotal (nada
        ' = 2) and then looks the new key up.
        If pnss = 0 Then
            pnss = 1
        Else
            If dave = fila1 Then
                GoTo lee2
            End If
            nada = 2
            GoTo subtotal
        End If
buscar:
        impve = dave
        GoTo restabla
noesta1:
        ' cont is 1 only when restabla found no record for the key. The warning then shows once,
        ' and the name becomes 37 spaces, the width of a found name.
        If cont = 1 Then
            cont = 0
            MsgBox("LA CLAVE " + dave + " NO EXISTE")
            numero1 = Space(37)
        End If
lee2:
        ' Columns of a NOMAS record: department at 191-192, dates at 6-11 and 12-17, sueldo at
        ' 18-25. Each amount below is added to its subtotal (reset per key) and to its total
        ' (whole run).
        nomempl = Mid(lincia, 191, 2)
        semanaii = Mid(lincia, 489, 2)
        fechjrab = Mid(lincia, 6, 6)
        fechjbaj = Mid(lincia, 12, 6)
        vacpt1 = Mid(lincia, 297, 8)
        vacd41 = Mid(lincia, 305, 8)
        prima = Mid(lincia, 213, 8)
        septimo = Mid(lincia, 313, 8)
        sepvac = Mid(lincia, 321, 8)
        sepvacsub = sepvacsub + Val(sepvac)
        sepvactot = sepvactot + Val(sepvac)
        disfrute = Mid(lincia, 329, 8)
        disfrusub = disfrusub + Val(disfrute)
        disfrutot = disfrutot + Val(disfrute)
        ' primavac is fixed text whose value is zero, so its subtotal and total stay zero.
        primavac = Strings.Right(Space(12) + "     .00", 12)
        primavsub = primavsub + Val(primavac)
        primavtot = primavtot + Val(primavac)
        ' sueldodep may scale sueldo by the department's entry before it is printed; sueldrr
        ' carries the department code there.
        sueldo = Mid(lincia, 18, 8)
        sueldor = Val(sueldo)
        sueldrr = nomempl
        GoTo sueldodep
regreso:
        ' sueldop, set by sueldodep, replaces the record's sueldo; NUMEROS1 returns the formatted
        ' text in numero.
        numero0 = sueldop
        ancho = 8
        NUMEROS1(numero, numero0, ancho)
        sueldo = numero
        ' Eight-character fields are left-padded to twelve so these amount columns line up with
        ' the twelve-character ones.
        extras = Strings.Right(Space(12) + Mid(lincia, 197, 8), 12)
        extrassub = extrassub + Val(extras)
        extrastot = extrastot + Val(extras)
        pension = Mid(lincia, 205, 8)
        pensionsub = pensionsub + Val(pension)
        pensiontot = pensiontot + Val(pension)
        fondo = Mid(lincia, 26, 8)
        fondosub = fondosub + Val(fondo)
        fondotot = fondotot + Val(fondo)
        localv = Mid(lincia, 481, 8)
        localsub = localsub + Val(localv)
        localtot = localtot + Val(localv)
        prestamo = Mid(lincia, 457, 8)
        prestamosub = prestamosub + Val(prestamo)
        prestamotot = prestamotot + Val(prestamo)
        ahorro = Mid(lincia, 465, 8)
        ahorrosub = ahorrosub + Val(ahorro)
        ahorrotot = ahorrotot + Val(ahorro)
        ' otro is empty, so Val gives zero and its sums stay zero.
        otro = ""
        otrosub = otrosub + Val(otro)
        otrotot = otrotot + Val(otro)
        vacacion = Mid(lincia, 119, 12)
        vacacsub = vacacsub + Val(vacacion)
        vacactot = vacactot + Val(vacacion)
        aguinaldo = Mid(lincia, 179, 12)
        aguinsub = aguinsub + Val(aguinaldo)
        aguintot = aguintot + Val(aguinaldo)
        ' disfr now holds this record's amount; its PERCEA label was only needed for the header.
        disfr = Mid(lincia, 35, 12)
        disfrsub = disfrsub + Val(disfr)
        disfrtot = disfrtot + Val(disfr)
        ccap = Mid(lincia, 221, 12)
        ccapsub = ccapsub + Val(ccap)
        ccaptot = ccaptot + Val(ccap)
        cdo = Mid(lincia, 233, 12)
        cdosub = cdosub + Val(cdo)
        cdotot = cdotot + Val(cdo)
        clo = Mid(lincia, 245, 12)
        closub = closub + Val(clo)
        clotot = clotot + Val(clo)
        participacion = Mid(lincia, 47, 12)
        particsub = particsub + Val(participacion)
        partictot = partictot + Val(participacion)
        cua = prima
        ' When prima (cua) is zero, sueldo keeps the eight-character width from regreso; otherwise
        ' it is rewidened to twelve. Outside modo 3, a zero sueldo with a positive participacion
        ' becomes participacion divided by prima. Example: participacion 1500 and prima 50 give a
        ' sueldo of 30.
        If Val(cua) = 0 Then GoTo nocua
        If modo = 3 Then
            nootaa = 0
        Else
            If Val(sueldo) = 0 And Val(participacion) > 0 Then
                nootaa = Val(participacion) / Val(cua)
            Else
                nootaa = 0
            End If
            nototai = nototai + Val(sueldo) + nootaa
        End If
        numero0 = Val(sueldo) + nootaa
        ancho = 12
        NUMEROS1(numero, numero0, ancho)
        sueldo = numero
nocua:
        sueldosub = sueldosub + Val(sueldo)
        sueldotot = sueldotot + Val(sueldo)
        isd = Mid(lincia, 95, 12)
        isdsub = isdsub + Val(isd)
        isdtot = isdtot + Val(isd)
        asnq = Mid(lincia, 59, 12)
        asnqsub = asnqsub + Val(asnq)
        asnqtot = asnqtot + Val(asnq)
        sube = Mid(lincia, 71, 12)
        subesub = subesub + Val(sube)
        subetot = subetot + Val(sube)
        uee = Mid(lincia, 257, 12)
        ueesub = ueesub + Val(uee)
        ueetot = ueetot + Val(uee)
        prev = Mid(lincia, 83, 12)
        prevsub = prevsub + Val(prev)
        prevtot = prevtot + Val(prev)
        pless = Mid(lincia, 437, 12)
        plesssub = plesssub + Val(pless)
        plesstot = plesstot + Val(pless)
        caja = Mid(lincia, 373, 12)
        cajasub = cajasub + Val(caja)
        cajatot = cajatot + Val(caja)
        caec = Mid(lincia, 385, 12)
        caecsub = caecsub + Val(caec)
        caectot = caectot + Val(caec)
        trave = Mid(lincia, 397, 12)
        travesub = travesub + Val(trave)
        travetot = travetot + Val(trave)
        isptobase = Mid(lincia, 131, 12)
        incap = Mid(lincia, 491, 8)
        ' A "-" in the first column sends the amount to ispto1 and zero to ispto; otherwise it
        ' goes to ispto and ispto1 is zero. Either way the first character becomes a space, so "-
        ' 84.20" adds 84.20 to ispto1.
        If Strings.Left(isptobase, 1) = "-" Then
            ispto1 = " " + Strings.Right(isptobase, 11)
            ispto = "         .00"
        Else
            ispto = " " + Strings.Right(isptobase, 11)
            ispto1 = "         .00"
        End If
        ispto1sub = ispto1sub + Val(ispto1)
        ispto1tot = ispto1tot + Val(ispto1)
        isptosub = isptosub + Val(ispto)
        isptotot = isptotot + Val(ispto)
        ssee = Mid(lincia, 143, 12)
        sseesub = sseesub + Val(ssee)
        sseetot = sseetot + Val(ssee)
        ipren = Mid(lincia, 155, 12)
        iprensub = iprensub + Val(ipren)
        iprentot = iprentot + Val(ipren)
        subem = Strings.Right(Space(12) + Mid(lincia, 281, 8), 12)
        subemsub = subemsub + Val(subem)
        subemtot = subemtot + Val(subem)
        asean = Strings.Right(Space(12) + Mid(lincia, 289, 8), 12)
        aseansub = aseansub + Val(asean)
        aseantot = aseantot + Val(asean)
        sal2 = Mid(lincia, 167, 12)
        sal2sub = sal2sub + Val(sal2)
        sal2tot = sal2tot + Val(sal2)
        sal3 = Mid(lincia, 107, 12)
        sal3sub = sal3sub + Val(sal3)
        sal3tot = sal3tot + Val(sal3)
        pesesp = Strings.Right(Space(12) + Mid(lincia, 409, 8), 12)
        pesespsub = pesespsub + Val(pesesp)
        pesesptot = pesesptot + Val(pesesp)
        pren = Strings.Right(Space(12) + Mid(lincia, 417, 8), 12)
        prensub = prensub + Val(pren)
        prentot = prentot + Val(pren)
        cibas = Strings.Right(Space(12) + Mid(lincia, 337, 8), 12)
        cibassub = cibassub + Val(cibas)
        cibastot = cibastot + Val(cibas)
        necia = Strings.Right(Space(12) + Mid(lincia, 345, 8), 12)
        neciasub = neciasub + Val(necia)
        neciatot = neciatot + Val(necia)
        noc = Strings.Right(Space(12) + Mid(lincia, 353, 8), 12)
        nocsub = nocsub + Val(noc)
        noctot = noctot + Val(noc)
        noc2 = Strings.Right(Space(12) + Mid(lincia, 361, 8), 12)
        noc2sub = noc2sub + Val(noc2)
        noc2tot = noc2tot + Val(noc2)
        prendas = Strings.Right(Space(12) + Mid(lincia, 449, 8), 12)
        prendassub = prendassub + Val(prendas)
        prendastot = prendastot + Val(prendas)
        ' Two-digit years above "25" get century 19 and the rest get 20, so "98" becomes 1998 and
        ' "25" becomes 2025. This applies to the record's two dates and to the range in Combo1 and
        ' Combo2.
        If Strings.Right(fechjrab, 2) > "25" Then
            a10 = "19"
        Else
            a10 = "20"
        End If
        If Strings.Right(fechjbaj, 2) > "25" Then
            a20 = "19"
        Else
            a20 = "20"
        End If
        If Strings.Right(Combo1.Text, 2) > "25" Then
            la10 = "19"
        Else
            la10 = "20"
        End If
        If Strings.Right(Combo2.Text, 2) > "25" Then
            la20 = "19"
        Else
            la20 = "20"
        End If
        ' Dates are printed as first pair, middle pair and four-digit year, separated by slashes;
        ' "150324" becomes "15/03/2024".
        fechjrab = Strings.Left(fechjrab, 2) + "/" + Mid(fechjrab, 3, 2) + "/" + a10 + Strings.Right(fechjrab, 2)
        fechjbaj = Strings.Left(fechjbaj, 2) + "/" + Mid(fechjbaj, 3, 2) + "/" + a20 + Strings.Right(fechjbaj, 2)
        fecha1 = Strings.Left(Combo1.Text, 2) + "/" + Mid(Combo1.Text, 3, 2) + "/" + la10 + Strings.Right(Combo1.Text, 2)
        fecha2 = Strings.Left(Combo2.Text, 2) + "/" + Mid(Combo2.Text, 3, 2) + "/" + la20 + Strings.Right(Combo2.Text, 2)
        ' In "T" mode no detail row is written; the per-key summary row comes from subtotal
        ' instead.
        If sindespa = "T" Then
        Else
            If modo = 3 Then GoTo siguiente
            If modo = 2 Then
                ' The dBase row stores each date as century, last pair, middle pair, first pair,
                ' read straight from the record, so "150324" goes in as "20240315". The century is
                ' recomputed from the formatted dates, whose last two characters are the same
                ' year.
                If Strings.Right(fechjrab, 2) > "25" Then
                    a10 = "19"
                Else
                    a10 = "20"
                End If
                If Strings.Right(fechjbaj, 2) > "25" Then
                    a20 = "19"
                Else
                    a20 = "20"
                End If
                ' The row is filled out with spaces to its 566-byte record, whose last byte is the
                ' next row's deletion flag (the header of DATOS.DBF ends one byte before slot 4). A
                ' row longer than the record raises an error.
                tabris = dave + Strings.Left(numero1, 36) + nomempl + semanaii + a10 + Mid(lincia, 10, 2) + Mid(lincia, 8, 2) + Mid(lincia, 6, 2) + a20 + Mid(lincia, 16, 2) + Mid(lincia, 14, 2) + Mid(lincia, 12, 2) + vacpt1 + vacd41 + prima + septimo + sepvac + disfrute + primavac + sueldo + extras + pension + fondo + localv + prestamo + ahorro + otro + vacacion + aguinaldo + disfr + ccap + cdo + clo + participacion + isd + asnq + sube + uee + prev + pless + caja + caec + trave + ispto1 + ispto + ssee + ipren + subem + asean + sal2 + sal3 + pesesp + pren + noc + necia + noc2 + prendas + Space(8)
                fcap = tabris + Space(566 - Len(tabris))
                ' fo7 starts at slot 4 and advances one slot per row, so fo7 - 4 is the row count
                ' used at fincartera.
                FilePut(5, fcap, fo7, True)
                fo7 = fo7 + 1
                GoTo siguiente
            End If
            ' The text row follows the header's column order; sueldo is eight or twelve characters
            ' wide depending on prima.
            PrintLine(5, """" + dave + "  " + numero1 + " " + nss + " " + curp + " " + nomempl + "     " + semanaii + "     " + fechjrab + " " + fechjbaj + " " + vacpt1 + " " + vacd41 + " " + prima + " " + septimo + " " + sepvac + " " + disfrute + " " + primavac + " " + sueldo + " " + extras + " " + pension + " " + fondo + " " + localv + " " + prestamo + " " + ahorro + " " + vacacion + " " + aguinaldo + " " + disfr + " " + ccap + " " + cdo + " " + clo + " " + participacion + " " + isd + " " + asnq + " " + sube + " " + uee + " " + prev + " " + pless + " " + caja + " " + caec + " " + trave + " " + ispto1 + " " + ispto + " " + ssee + " " + ipren + " " + subem + " " + asean + " " + sal2 + " " + sal3 + " " + pesesp + " " + pren + " " + noc + " " + necia + " " + noc2 + " " + prendas + " " + cibas)
        End If
siguiente:
        ProgressBar1.Value = registro
        ' Remembering the key, name, nss and curp lets subtotal print the previous key's line
        ' after the key has changed.
        fila1 = dave
        nomant = numero1
        nssant = nss
        curpant = curp
        canume1 = canume1 + 1
        registro = registro + 1
        GoTo lee1
subtotal:
        ' In modo 2 nothing is formatted, printed or reset here; the dBase table gets detail rows
        ' only.
        If modo = 2 Then
        Else
            numero0 = sepvacsub : ancho = 8 : NUMEROS(numero, numero0, ancho) : sepvacsp = numero
            numero0 = disfrusub : ancho = 8 : NUMEROS(numero, numero0, ancho) : disfrusp = numero
            numero0 = primavsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : primavsp = numero
            numero0 = sueldosub : ancho = 12 : NUMEROS1(numero, numero0, ancho) : sueldosp = numero
            numero0 = extrassub : ancho = 12 : NUMEROS(numero, numero0, ancho) : extrassp = numero
            numero0 = pensionsub : ancho = 8 : NUMEROS(numero, numero0, ancho) : pensionsp = numero
            numero0 = fondosub : ancho = 8 : NUMEROS(numero, numero0, ancho) : fondosp = numero
            numero0 = localsub : ancho = 8 : NUMEROS(numero, numero0, ancho) : localsp = numero
            numero0 = prestamosub : ancho = 8 : NUMEROS(numero, numero0, ancho) : prestamosp = numero
            numero0 = ahorrosub : ancho = 8 : NUMEROS(numero, numero0, ancho) : ahorrosp = numero
            numero0 = otrosub : ancho = 12 : NUMEROS(numero, numero0, ancho) : otrosp = numero
            numero0 = vacacsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : vacacsp = numero
            numero0 = aguinsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : aguinsp = numero
            numero0 = disfrsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : disfrsp = numero
            numero0 = ccapsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : ccapsp = numero
            numero0 = cdosub : ancho = 12 : NUMEROS(numero, numero0, ancho) : cdosp = numero
            numero0 = closub : ancho = 12 : NUMEROS(numero, numero0, ancho) : closp = numero
            numero0 = particsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : particsp = numero
            numero0 = isdsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : isdsp = numero
            numero0 = asnqsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : asnqsp = numero
            numero0 = subesub : ancho = 12 : NUMEROS(numero, numero0, ancho) : subesp = numero
            numero0 = ueesub : ancho = 12 : NUMEROS(numero, numero0, ancho) : ueesp = numero
            numero0 = prevsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : prevsp = numero
            numero0 = plesssub : ancho = 12 : NUMEROS(numero, numero0, ancho) : plesssp = numero
            numero0 = cajasub : ancho = 12 : NUMEROS(numero, numero0, ancho) : cajasp = numero
            numero0 = caecsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : caecsp = numero
            numero0 = travesub : ancho = 12 : NUMEROS(numero, numero0, ancho) : travesp = numero
            numero0 = ispto1sub : ancho = 12 : NUMEROS(numero, numero0, ancho) : ispto1sp = numero
            numero0 = isptosub : ancho = 12 : NUMEROS(numero, numero0, ancho) : isptosp = numero
            numero0 = sseesub : ancho = 12 : NUMEROS(numero, numero0, ancho) : sseesp = numero
            numero0 = iprensub : ancho = 12 : NUMEROS(numero, numero0, ancho) : iprensp = numero
            numero0 = subemsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : subemsp = numero
            numero0 = aseansub : ancho = 12 : NUMEROS(numero, numero0, ancho) : aseansp = numero
            numero0 = sal2sub : ancho = 12 : NUMEROS(numero, numero0, ancho) : sal2sp = numero
            numero0 = sal3sub : ancho = 12 : NUMEROS(numero, numero0, ancho) : sal3sp = numero
            numero0 = pesespsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : pesespsp = numero
            numero0 = prensub : ancho = 12 : NUMEROS(numero, numero0, ancho) : prensp = numero
            numero0 = neciasub : ancho = 12 : NUMEROS(numero, numero0, ancho) : neciasp = numero
            numero0 = nocsub : ancho = 12 : NUMEROS(numero, numero0, ancho) : nocsp = numero
            numero0 = noc2sub : ancho = 12 : NUMEROS(numero, numero0, ancho) : noc2sp = numero
            numero0 = prendassub : ancho = 12 : NUMEROS(numero, numero0, ancho) : prendassp = numero
            numero0 = cibassub : ancho = 12 : NUMEROS(numero, numero0, ancho) : cibassp = numero
            ' promedio is the sum of seven subtotals divided by the sueldo subtotal. Example: if
            ' those seven add to 1200 and sueldo to 4000, promedio is 0.3. A zero or negative
            ' sueldo sum gives 0.
            sumapre = vacacsub + disfrsub + ccapsub + closub + subesub + prevsub + plesssub
            If sueldosub <= 0 Then
                promedio = 0
            Else
                promedio = sumapre / sueldosub
            End If
            numero0 = promedio : ancho = 8 : NUMEROS(numero, numero0, ancho) : promediop = numero
            numero0 = sumapre : ancho = 12 : NUMEROS(numero, numero0, ancho) : sumaprep = numero
            ' The list line shows the key from lin, the name, the seven-subtotal sum, the sueldo
            ' subtotal and the average.
            If modo = 3 Then List1.Items.Add(Strings.Left(lin, 4) + " " + numero1 + " " + sumaprep + " " + sueldosp + " " + promediop)
            ' In modo 3 nothing is printed; the average goes into columns 344-351 of MSTNOM record
            ' repa. This only works because the subtotal runs before restabla looks up the new
            ' key, so lin, repa and numero1 still belong to the previous employee. A key that
            ' restabla did not find leaves lin on another record, which is not written.
            If modo = 3 Then
                Mid(lin, 344, 8) = promediop
                If Mid(lin, 1, 4) = fila1 Then FilePut(2, lin, repa, True)
            Else
                ' "T" mode prints one line per key with its name, nss, curp and the requested date
                ' range; otherwise the line carries only the SUB-TOTAL caption before the amounts.
                If sindespa = "T" Then
                    PrintLine(5, """" + fila1 + "  " + nomant + " " + nssant + " " + curpant + "               " + fecha1 + " " + fecha2 + " " + Space(36) + sepvacsp + " " + disfrusp + " " + primavsp + " " + sueldosp + " " + extrassp + " " + pensionsp + " " + fondosp + " " + localsp + " " + prestamosp + " " + ahorrosp + " " + vacacsp + " " + aguinsp + " " + disfrsp + " " + ccapsp + " " + cdosp + " " + closp + " " + particsp + " " + isdsp + " " + asnqsp + " " + subesp + " " + ueesp + " " + prevsp + " " + plesssp + " " + cajasp + " " + caecsp + " " + travesp + " " + ispto1sp + " " + isptosp + " " + sseesp + " " + iprensp + " " + subemsp + " " + aseansp + " " + sal2sp + " " + sal3sp + " " + pesespsp + " " + prensp + " " + nocsp + " " + neciasp + " " + noc2sp + " " + prendassp + " " + cibassp)
                Else
                    PrintLine(5, """      SUB-TOTAL                                          " + Space(90) + sepvacsp + " " + disfrusp + " " + primavsp + " " + sueldosp + " " + extrassp + " " + pensionsp + " " + fondosp + " " + localsp + " " + prestamosp + " " + ahorrosp + " " + vacacsp + " " + aguinsp + " " + disfrsp + " " + ccapsp + " " + cdosp + " " + closp + " " + particsp + " " + isdsp + " " + asnqsp + " " + subesp + " " + ueesp + " " + prevsp + " " + plesssp + " " + cajasp + " " + caecsp + " " + travesp + " " + ispto1sp + " " + isptosp + " " + sseesp + " " + iprensp + " " + subemsp + " " + aseansp + " " + sal2sp + " " + sal3sp + " " + pesespsp + " " + prensp + " " + nocsp + " " + neciasp + " " + noc2sp + " " + prendassp + " " + cibassp)
                End If
                If sindespa = "A" Then PrintLine(5, Space(80))
            End If
            ' Subtotals are cleared after each key so the next key starts from zero, while the run
            ' totals keep growing.
            sepvacsub = 0 : disfrusub = 0 : primavsub = 0 : sueldosub = 0 : extrassub = 0 : pensionsub = 0
            fondosub = 0 : localsub = 0 : prestamosub = 0 : ahorrosub = 0 : otrosub = 0 : vacacsub = 0
            aguinsub = 0 : disfrsub = 0 : ccapsub = 0 : cdosub = 0 : closub = 0 : particsub = 0
            isdsub = 0 : asnqsub = 0 : subesub = 0 : ueesub = 0 : prevsub = 0 : plesssub = 0
            cajasub = 0 : caecsub = 0 : travesub = 0 : ispto1sub = 0 : isptosub = 0 : sseesub = 0
            iprensub = 0 : subemsub = 0 : aseansub = 0 : sal2sub = 0 : sal3sub = 0 : pesespsub = 0
            prensub = 0 : neciasub = 0 : nocsub = 0 : noc2sub = 0 : prendassub = 0 : cibassub = 0
        End If
        ' nada picks the return: 1 (end of NOMAS) goes on to the totals, and 2 (key change) goes
        ' to the lookup of the new key.
        If nada = 1 Then GoTo fintotal
        If nada = 2 Then GoTo buscar
totales:
        ' Totals go only to the text report.
        If modo = 2 Or modo = 3 Then GoTo finarch
        ' Each total is formatted with the same width and routine as its subtotal, so the TOTAL
        ' line lines up with the SUB-TOTAL lines.
        numero0 = sepvactot : ancho = 8 : NUMEROS(numero, numero0, ancho) : sepvactp = numero
        numero0 = disfrutot : ancho = 8 : NUMEROS(numero, numero0, ancho) : disfrutp = numero
        numero0 = primavtot : ancho = 12 : NUMEROS(numero, numero0, ancho) : primavtp = numero
        numero0 = sueldotot : ancho = 12 : NUMEROS1(numero, numero0, ancho) : sueldotp = numero
        numero0 = extrastot : ancho = 12 : NUMEROS(numero, numero0, ancho) : extrastp = numero
        numero0 = pensiontot : ancho = 8 : NUMEROS(numero, numero0, ancho) : pensiontp = numero
        numero0 = fondotot : ancho = 8 : NUMEROS(numero, numero0, ancho) : fondotp = numero
        numero0 = localtot : ancho = 8 : NUMEROS(numero, numero0, ancho) : localtp = numero
        numero0 = prestamotot : ancho = 8 : NUMEROS(numero, numero0, ancho) : prestamotp = numero
        numero0 = ahorrotot : ancho = 8 : NUMEROS(numero, numero0, ancho) : ahorrotp = numero
        numero0 = otrotot : ancho = 12 : NUMEROS(numero, numero0, ancho) : otrotp = numero
        numero0 = vacactot : ancho = 12 : NUMEROS(numero, numero0, ancho) : vacactp = numero
        numero0 = aguintot : ancho = 12 : NUMEROS(numero, numero0, ancho) : aguintp = numero
        numero0 = disfrtot : ancho = 12 : NUMEROS(numero, numero0, ancho) : disfrtp = numero
        numero0 = ccaptot : ancho = 12 : NUMEROS(numero, numero0, ancho) : ccaptp = numero
        numero0 = cdotot : ancho = 12 : NUMEROS(numero, numero0, ancho) : cdotp = numero
        numero0 = clotot : ancho = 12 : NUMEROS(numero, numero0, ancho) : clotp = numero
        numero0 = partictot : ancho = 12 : NUMEROS(numero, numero0, ancho) : partictp = numero
        numero0 = isdtot : ancho = 12 : NUMEROS(numero, numero0, ancho) : isdtp = numero
        numero0 = asnqtot : ancho = 12 : NUMEROS(numero, numero0, ancho) : asnqtp = numero
        numero0 = subetot : ancho = 12 : NUMEROS(numero, numero0, ancho) : subetp = numero
        numero0 = ueetot : ancho = 12 : NUMEROS(numero, numero0, ancho) : ueetp = numero
        numero0 = prevtot : ancho = 12 : NUMEROS(numero, numero0, ancho) : prevtp = numero
        numero0 = plesstot : ancho = 12 : NUMEROS(numero, numero0, ancho) : plesstp = numero
        numero0 = cajatot : ancho = 12 : NUMEROS(numero, numero0, ancho) : cajatp = numero
        numero0 = caectot : ancho = 12 : NUMEROS(numero, numero0, ancho) : caectp = numero
        numero0 = travetot : ancho = 12 : NUMEROS(numero, numero0, ancho) : travetp = numero
        numero0 = ispto1tot : ancho = 12 : NUMEROS(numero, numero0, ancho) : ispto1tp = numero
        numero0 = isptotot : ancho = 12 : NUMEROS(numero, numero0, ancho) : isptotp = numero
        numero0 = sseetot : ancho = 12 : NUMEROS(numero, numero0, ancho) : sseetp = numero
        numero0 = iprentot : ancho = 12 : NUMEROS(numero, numero0, ancho) : iprentp = numero
        numero0 = subemtot : ancho = 12 : NUMEROS(numero, numero0, ancho) : subemtp = numero
        numero0 = aseantot : ancho = 12 : NUMEROS(numero, numero0, ancho) : aseantp = numero
        numero0 = sal2tot : ancho = 12 : NUMEROS(numero, numero0, ancho) : sal2tp = numero
        numero0 = sal3tot : ancho = 12 : NUMEROS(numero, numero0, ancho) : sal3tp = numero
        numero0 = pesesptot : ancho = 12 : NUMEROS(numero, numero0, ancho) : pesesptp = numero
        numero0 = prentot : ancho = 12 : NUMEROS(numero, numero0, ancho) : prentp = numero
        numero0 = neciatot : ancho = 12 : NUMEROS(numero, numero0, ancho) : neciatp = numero
        numero0 = noctot : ancho = 12 : NUMEROS(numero, numero0, ancho) : noctp = numero
        numero0 = noc2tot : ancho = 12 : NUMEROS(numero, numero0, ancho) : noc2tp = numero
        numero0 = prendastot : ancho = 12 : NUMEROS(numero, numero0, ancho) : prendastp = numero
        numero0 = cibastot : ancho = 12 : NUMEROS(numero, numero0, ancho) : cibastp = numero
        PrintLine(5, """      TOTAL                                " + Space(104) + sepvactp + " " + disfrutp + " " + primavtp + " " + sueldotp + " " + extrastp + " " + pensiontp + " " + fondotp + " " + localtp + " " + prestamotp + " " + ahorrotp + " " + vacactp + " " + aguintp + " " + disfrtp + " " + ccaptp + " " + cdotp + " " + clotp + " " + partictp + " " + isdtp + " " + asnqtp + " " + subetp + " " + ueetp + " " + prevtp + " " + plesstp + " " + cajatp + " " + caectp + " " + travetp + " " + ispto1tp + " " + isptotp + " " + sseetp + " " + iprentp + " " + subemtp + " " + aseantp + " " + sal2tp + " " + sal3tp + " " + pesesptp + " " + prentp + " " + noctp + " " + neciatp + " " + noc2tp + " " + prendastp + " " + cibastp)
        GoTo finarch
sueldodep:
        ' Combo4 "N" leaves sueldo as read. Any other value looks up the record's department in
        ' MSTDEP and scales sueldo by the number in its columns 132-133.
        If Combo4.Text = "N" Then
            sueldop = sueldor
            GoTo sigue
        End If
        regdep = 1
        GoTo buscadep
calcsueldo:
        dpago = Val(nomempl1)
        ' dpago 1 to 6 scale by 7/dpago, 13 or 15 by 15/dpago, and 7 and 10 leave the amount
        ' unchanged. Example: sueldo 700 with dpago 5 gives 980. Any other dpago leaves sueldop at
        ' its value from the previous record.
        If dpago >= 1 And dpago <= 6 Then sueldop = 7 / dpago * sueldor
        If dpago = 10 Then sueldop = 10 / dpago * sueldor
        If dpago = 13 Or dpago = 15 Then sueldop = 15 / dpago * sueldor
        If dpago = 7 Then sueldop = 7 / dpago * sueldor
sigue:
        GoTo regreso
buscadep:
        Do
            ' Running off the end of MSTDEP still goes on to calcsueldo, with nomempl1 holding
            ' whatever it last held.
            If regdep > LOF(4) / 150 Then
                nootro2 = 1
                GoTo calcsueldo
            End If
            FileGet(4, arch2, regdep, True)
            If Mid(arch2, 4, 2) <> sueldrr Then GoTo otrodep
            nomempl1 = Mid(arch2, 132, 2)
            nootro2 = 0
            GoTo calcsueldo
otrodep:
            regdep = regdep + 1
        Loop
fincartera:
        If modo = 3 Then
        ElseIf modo = 2 And fo7 - 1 >= 4 Then
            FileGet(5, fcap, fo7 - 1, True)
            fcap = Strings.Left(fcap + Space(566), 566)
            Mid(fcap, 566, 1) = Chr(26)
            FilePut(5, fcap, fo7 - 1, True)
            FileGet(5, fcap, 1, True)
            ' The count goes in low byte first, as dBase headers store it. For example, 300 rows
            ' give fo7 304, nreg 300, and the bytes Chr(44) and Chr(1). Only two bytes are
            ' written, so bytes 7-8 of the shipped header stay as they are.
            nreg = fo7 - 4
            cabeza = Chr(nreg Mod 256) + Chr(nreg \ 256)
            Mid(fcap, 5, 2) = cabeza
            FilePut(5, fcap, 1, True)
            FileClose()
        End If
        FileClose()
        ' NOMAS is scratch data for one run and is deleted once the export ends.
        Kill(La400.Text + "NOMAS" + renh + ".TXT")
        GoTo empieza1
restabla:
        ' Binary search of MSTNOM by the text key in columns 1-4, so MSTNOM must be sorted by that
        ' text. repa starts at the last record and rentotal at the record count; each probe moves
        ' repa by half the previous step, rounded.
        repa = LOF(2) / 600
        rentotal = repa
        Do
            If repa < 1 Then repa = 1
            If repa > LOF(2) / 600 Then
                cont = 1
                GoTo noesta1
            End If
            FileGet(2, lin, repa, True)
            ' Not found is reported when the step drops below 0.01 or repa passes the end. With 8
            ' records and no match, the steps run 8, 4, 2, 1, 0.5 and so on. Once the step is
            ' below 0.5 the rounding keeps repa in place, and the tenth halving ends the search. A
            ' key above the last record exits at once, because repa jumps past the end.
            If rentotal < 0.01 Then
                cont = 1
                GoTo noesta1
            End If
            rentotal = rentotal / 2
            numeroc = Mid(lin, 1, 4)
            empleados2 = Mid(lin, 1, 4)
            If numeroc > impve Then
                repa = Int(repa - rentotal + 0.5)
            ElseIf numeroc < impve Then
                repa = Int(repa + rentotal + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' The name is two pieces, columns 6-27 and 127-141, 37 characters in all; every "$" in it
        ' becomes a space before printing.
        puesemp = Mid(lin, 6, 22) + Mid(lin, 127, 15)
        ' nss is at columns 38-48 and curp at 93-110.
        nss = Mid(lin, 38, 11)
        curp = Mid(lin, 93, 18)
        For arr = 1 To Len(puesemp)
            If Mid(puesemp, arr, 1) = "$" Then Mid(puesemp, arr, 1) = " "
        Next arr
        repa = repa
        ultimo = repa
        numero1 = puesemp
        GoTo noesta1
fintot:
        ' Reached only when the department was not found; it falls into empieza1, so the lock is
        ' still released.
        FileClose()
empieza1:
        ProgressBar1.Visible = False
        ' Writing 13 means the next run takes the text-report branch unless RECORD1.TXT is changed
        ' first; the 11113 path does not write it.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 13)
        FileClose(1)
        ' Releases the lock taken at sale1.
        If Dir(La400.Text + "duro285" + renh + ".txt") <> "" Then
            Kill(La400.Text + "duro285" + renh + ".txt")
        End If
        ' Only modo 0 reports the saved file and shows duro63.
        If modo = 0 Then
            MsgBox("!! EL ARCHIVO DATOS" + renh + ".TXT SE GUARDO EN " + La400.Text + "!!")
            My.Forms.duro63.ShowDialog()
            My.Forms.duro63.Close()
        End If
        Exit Sub
11113:
        ' Every run-time error after the lock lands here, so a missing file or bad field value
        ' also shows the message about another user. The progress bar and RECORD1.TXT are left as
        ' they were.
        FileClose()
        If Dir(La400.Text + "duro285" + renh + ".txt") <> "" Then Kill(La400.Text + "duro285" + renh + ".txt")
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
    End Sub

End Class
