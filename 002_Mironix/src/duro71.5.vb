' Builds a payroll report for the company code read from MCIA.TXT, which is appended to most data
' file names. It walks the 600-column NOMAS movement records in order, matches each one to its
' MSTNOM master record on the first four columns, and looks up its department in MSTDEP. The
' RECORD1 mode sends per-employee lines to the NOMINA text file, to receipts in List1, or nowhere;
' the run ends with grand totals, and modes 1 and 2 add a summary with contribution figures.
' Subroutines are imitated with numbered labels: the caller sets a return variable and jumps, and
' the target jumps back through a chain of If tests on that variable. Amounts travel as
' fixed-width text cut with Mid and summed with Val, and the NOMAS file is deleted once the report
' is done.
Option Explicit On
Imports ADODB 'PROVEEDOR DE OBJETOS ACTIVEX DATA  (Para Recordset)
Imports System.Drawing.Drawing2D
Partial Friend Class duro71
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The return variables are regreso for the MSTDEP lookup at label 181, regreso2 for the page
    ''' check at label 158, regreso3 and regreso4 for the digit breakdown at labels 169 and 172,
    ''' repite for the page header at label 139, and vuelta for the group flush at label 201. Each
    ''' must be set before the jump. A value the dispatch does not list falls through into whatever
    ''' label follows it. All of these, and every total, are locals, so each call starts from zero.
    ''' </summary>
    Private Sub imprimir()
        ' registro gets one row per run of equal master keys, written at label 201. Each row is
        ' the 37-column name followed by eleven 11-column deduction totals, so the summary finds
        ' them at columns 38, 49, 60, 71, 82, 93, 104, 115, 126, 137 and 148. Rows start at index
        ' 1, so the array holds up to 6000 groups.
        Dim registro(6000) As String
        Dim mcia2, fontname, spaces, sueldocia, hasta1, desde1, depto, tampag, totexen, fedia, resp, porcentaje, sartxt, sar1 As String
        Dim comando, comando2, prueba, prueba1, wp1, cabeza, movalla, vv8, titulosvalle, avalla As String
        Dim prestamo, fdeauxilio, moneda, devenautorizado, devendoblespecial, aguinaldo As String
        Dim ptu, incapacidad, devenexento, devengado, FiniquitoNormal, FiniquitoExento As String
        Dim isr, fonacot, pres_infonavit, impuesto, sueldo90, sdo20, tdoctos As String
        Dim pensaliment, infonavit, sar92, fonacot1, fonacot2, fonacot3, fondoahorro As String
        Dim fa11, fa21, fa31, fa12, fa22, fa32, fa13, fa23, fa33 As String
        Dim ctl818, aux1, col1, col2, col3, Codi, forma As String
        Dim otra, otra2, gm1, formula, Ultimo, forma1, puesto1, proyecto1, titu1, titu2, PATRON As String
        Dim titu3, nominabase, ptumovallas, indemov, prima20, sueldocia1, pensalim2, pensalim, isr20, le, prima90 As String
        Dim ptu3, aguinaldo3, prima2do3, prima3ro3, primaantiguedad3, primaantiguedad4 As String
        Dim TotalD, exento2, exento3, FiniquitoNormal2, exento4, exento5, total2, subtotal1, totaliss1 As String
        Dim cuota3, impmex3, impmex23, impmex1, sar926, isr84, subsidio, totales11, tiponomina As String
        Dim ptu2, simss1, totalimp1, Faltantes, indem90, indem20, primaant, resp2 As String
        Dim totalisr1, ExentoIsr1, prev1, sistave1, amortiz1, faltat, fondatorio, totpend, totcasa, aguinaldo2, jornada, sueldodo, sueldointeg As String
        Dim indemov2, prima95, blancos, numlin, otra1, tipo, personal, tempo, claveant, nombreant, fechaini, fechafin As String
        Dim razon, codigo1, razonsocial, rfc, puesto2, proyecto2, puesto, tarjeta2, flag, flag0, hire, proyecto3, hre, min2 As String
        Dim tiposal, contrato, dobles, triples, importe1, ChkCambioInd, importe3, horas, dias As String
        Dim clave, razon2, patronfmt, fechas, fallas As String
        Dim totper, totded, netotxt, extratxt, extraneto, signo, imssrcv, otrasper, otrasded, diftxt As String
        Dim ssueldo, sextras, sptumov, stotalD, sexento2, sexento3, sindemov, sprima90, sprima20, spensalim2, sexento4, sisr84, ssubsidio, sfiniquito As String
        Dim sotrasper, ssubsidioneg, simssrcv, simss, sisrpos, spensalim, stotal2, scuota3, sinfonavit, sisr20, sprev1, sptu2, ssimss1 As String
        Dim simpmex3, simpmex23, simpmex1, ssar926, stotper, stotded, sneto, sindemtotal, sindem90, sindem20, sprimaant, sdias, stitu3, snominabase As String
        Dim stotalimp, sotrasded, sextra, ssubtotal2, sextraneto, stotalimp2, sdiferencia, sfaltantes, svale, sgravado As String
        Dim etiqueta1, etiqueta2, nombredepto, registropat, tipodepto, cuentadepto, nombredepto2, cuentadepto2, linea2 As String
        Dim yy4, corte11, corte7, corte19, corte1, corte9, corte2, corte10, corte15, corte6, corte8, corte13, corte5, corte18, corte22, corte23 As String
        Dim regmaestro, clavemaestro, ssalario, sseptimo, svacac, sseptimovac As String
        Dim scuotapat, scuotaaj, scuotapat2, scuotaaj2, stotcuota1, stotcuota2, sinfon5, ssar2, scuota3pct As String
        Dim ssueldoneto, svacaciones, subsidiopos, isrpos, linea3, linea4, linea5, linea6, signo2 As String
        Dim cinfonavit, cisr20, cprev1, cptu2, csimss1, cimpmex3, cimpmex23, ctotal2, csar926, cpensalim, ccuota3, etiqueta0 As String
        ' agrupado is the RECORD1 mode. 0 prints each employee to the NOMINA file, 1 writes
        ' receipts and totals into List1, and 2 prints only the totals and the summary to the
        ' file.
        Dim agrupado, fontlm, fontcol, fontlr, fontlt, fontuti, fontlma, fontbold As Double
        ' These come from LINEAS.TXT. lcabeza is the stop limit for comas1 and, times copias, the
        ' page length when recibo1 is 0 or 1. lpie is the page length for other recibo1 values.
        ' fh2 is the number of blank lines that lead each file header.
        Dim lcabeza, lpie, renglon, header, fieldh, lcha, llh2, fh2, lactig, lactig2, finas As Double
        ' exenta, from the SUPRO file, picks the compact layouts when it is 1 and makes comas1
        ' grow by 4 instead of 8. recibo and Numpos are the value and width handed to NUMERO1,
        ' NUMEROS and NUMEROS2, which hand text back in resp.
        Dim exenta, recibo1, comas1, gm, gm2, montomcia, sar, recibo, Numpos, ajuste As Double
        Dim faltas, esemana, semana_entrada As Double
        ' car2 is the current NOMAS record number, vc4 the current MSTNOM record number and
        ' control the current MSTDEP record number. pagina starts at 1 and feeds the page-range
        ' test.
        Dim car2, vc4, contador1, Primeravez, guarda, control1, pagina, cuantos1, apart, car4, control, regreso As Double
        Dim vtipo, sueldodia, primadiaria, numlin1, extra, fact, limite, totalvac1, leer As Double
        Dim contador, pos, clav, repite, numlin2, dia1, dia2, diaf, importe2, importe4 As Double
        Dim lineas, regreso2, neto, a1, diferencia, regreso3, saltos, finhoja, tsaltos, blanco As Double
        ' Run totals start at zero and are added to once per matched employee at label 137. Label
        ' 145 turns them into the s-prefixed text used for the totals and the summary.
        Dim tsueldo, tseptimo, textras, tptumov, ttotalD, tvale, ttotalimp, tfaltantes, texento2, texento3, tindemov, tprima90, tprima20 As Double
        Dim tpensalim2, texento4, tisr84, tptu2, tsimss1, tsubsidio, timss, tindemov2, tsubtotal, tpensalim, ttotal2, tcuota3, tinfonavit As Double
        Dim tisr20, ttotper, tamortiz, tfiniquito, tindemtotal, tindem90, tindem20, tprimaant, tptu3, taguinaldo3, tprima2do3 As Double
        Dim textra, tsubtotal2, textraneto, ttotalimp2, tdiferencia, tsubsidioneg, tisrpos, tsubtotal3, ttotded, tneto As Double
        Dim timpmex3, timpmex23, timpmex1, tsar926, tprev1, ttotcasa, taguinaldo2, tdias, ttitu3, tnominabase As Double
        Dim parcial1, parcial2, parcial3, parcial4, parcial5, parcial6, parcial7, parcial8, parcial9, parcial10, parcial11 As Double
        Dim parcial12, parcial13, parcial14, parcial15, parcial16, parcial17, parcial18, parcial19, parcial20, parcial21, parcial22 As Double
        Dim ssyy3, yy2, yy3, yy6, yy7, yy8, yy9, yy10, yy9t, yy12, yy12a, yy13, yy13b, yy14, yy14a, yy15, yy16 As Double
        Dim yy18, yy17a, yy18b, yy21, yy19, regreso4 As Double
        Dim medio, entero, fraccion, paso1, paso2, encontrado As Double
        Dim base1, cuotapat, cuotaaj, totcuota1, totcuota2, cuota3pct, indice1, recibos As Double
        ' Per-group deduction totals. They are added at label 110 for each employee, then written
        ' to registro and zeroed at label 201 whenever the master key changes and once more at the
        ' end.
        Dim dinfonavit, disr20, dprev1, dptu2, dsimss1, dimpmex3, dimpmex23, dtotal2, dsar926, dpensalim, dcuota3 As Double
        ' numreg is the next free registro row. The summary loops from 1 to numreg - 1.
        Dim numreg As Double = 1
        ' Digit breakdown counters. They are never reset inside the loop, so the breakdown covers
        ' every net amount of the run.
        Dim yy5, yy6a, yy11, yy9z, yy9v, yy11a, yy11b, yy13a, yy13c, yy13d, yy13e, yy15a, yy16a, yy18c, yy21a, yy11c, yy13f As Short
        Dim bancos, fontsize, copias As Single
        ' inicio starts as Nothing, which compares equal to 0, so the first employee only sets it
        ' to 1 and no group is flushed before it. vuelta tells label 201 where to return: 1 goes
        ' to label 109 and 2 goes to label 102.
        Dim liqmen, inicio, vuelta, indice As Object

        ' MCIA.TXT and the RECORD files come from the current directory. Every other file name is
        ' built by joining La400.Text directly to the file name, so that text has to end with a
        ' path separator.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, mcia2)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, agrupado)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        Input(1, bancos)
        FileClose(1)
        '-----------------------------
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, fontname)
        FileClose(1)
        ' Input reads the values in the order they appear in the file, so FONTS.TXT must list the
        ' size first and then the seven layout values in this order.
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, fontsize)
        Input(1, fontlm)
        Input(1, fontcol)
        Input(1, fontlr)
        Input(1, fontlt)
        Input(1, fontuti)
        Input(1, fontlma)
        Input(1, fontbold)
        FileClose(1)
        ' LINEAS.TXT is read by position. lactig2 also sizes spaces through Space, so it must be
        ' zero or more.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, lcabeza)
        Input(1, lpie)
        Input(1, renglon)
        Input(1, header)
        Input(1, fieldh)
        Input(1, lcha)
        Input(1, llh2)
        Input(1, fh2)
        Input(1, lactig)
        Input(1, lactig2)
        spaces = Space(lactig2)
        Input(1, finas)
        FileClose(1)
        Dim reporte8 As System.Drawing.Font
        ' finas of 0 gives a regular font and any other value gives bold.
        If finas = 0 Then
            reporte8 = New System.Drawing.Font(fontname, fontsize, FontStyle.Regular)
        Else
            reporte8 = New System.Drawing.Font(fontname, fontsize, FontStyle.Bold)
        End If

        FileOpen(1, La400.Text + "SUPRO" + mcia2 + ".TXT", OpenMode.Input)
        Input(1, exenta)
        FileClose(1)

        ' Taking the left two characters of the value plus two spaces pads or cuts sueldocia to
        ' exactly two characters. That is the width of the columns it is compared with in the
        ' department filter.
        sueldocia = ""
        sueldocia = Strings.Left(sueldocia + "  ", 2)

        ' Only modes 0 and 2 read the page range and RECIBO.TXT. Mode 1 jumps to label 100 and
        ' leaves hasta1, desde1 and recibo1 unset.
        If agrupado = 0 Or agrupado = 2 Then
        Else
            GoTo 100
        End If

        ' hasta1 (Text2) is the first page to print and desde1 (Text3) the last, both inclusive. A
        ' Val of 0 in Text2 prints every page. With 3 and 5, pages 3, 4 and 5 are written and the
        ' other pages are only counted.
        hasta1 = Text2.Text

        desde1 = Text3.Text

        ' recibo1 picks the page length used by the page check: 0 or 1 uses lcabeza times copias,
        ' anything else uses lpie.
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, recibo1)
        FileClose(1)

100:

        ' FileGet with StringIsFixedLength True reads as many characters as the string already
        ' holds. That is why each buffer is pre-filled to its file's record length: 84 and 140 for
        ' the label files, 120 for the signatures, 325 for the company, 600 for movements and
        ' masters, and 150 for departments.
        comando = New String(" "c, 84)
        comando2 = New String(" "c, 140)

        prueba = New String(" "c, 84)
        prueba1 = New String(" "c, 140)

        wp1 = New String(" "c, 120)
        cabeza = New String(" "c, 325)
        movalla = New String(" "c, 600)
        vv8 = New String(" "c, 600)
        titulosvalle = New String(" "c, 48)
        avalla = New String(" "c, 150)
        ' signal collects the receipt perception lines and dedalla the deduction lines in List1
        ' mode. Each entry is a 20-column caption followed by an 11-column amount. gm2 and gm are
        ' their next free slots and start at 1.
        Dim signal(50), dedalla(100) As String
        comas1 = 0
        gm = 1
        gm2 = 1
        gm1 = Space(3)   '<--- 3 espacios porque es opcional


        ' RECORD2.TXT gives the department code used to filter the movements.
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, depto)
        FileClose(1)

        ' RAM1.TXT gives tampag, which decides whether the second time field is divided by 100 or
        ' by 60.
        FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Input)
        Input(1, tampag)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, mcia2)
        FileClose(1)

        ' INCDESP.TXT gives totexen. Only "S" keeps columns 84-94 as a perception.
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, totexen)
        FileClose(1)


        ' The last two characters of fedia choose the ISS, MIN1 and TAR1 files. A fedia ending in
        ' 07 opens ISS07.TXT, MIN107.TXT and TAR107.TXT.
        FileOpen(1, La400.Text + "FEDIA" + mcia2 + ".TXT", OpenMode.Input)
        Input(1, fedia)
        FileClose(1)

        ' The first value in the ISS file feeds porcentaje and the second feeds sartxt.
        FileOpen(1, La400.Text + "ISS" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, montomcia)
        Input(1, sar)
        FileClose(1)

        ' porcentaje is formatted to 4 columns and sartxt to 5. Both are printed in the
        ' contribution line, and sartxt is read back with Val for the adjustment factor.
        recibo = Val(montomcia)
        Numpos = 4
        NUMERO1(resp, recibo, Numpos)
        porcentaje = resp
        recibo = Val(sar)
        Numpos = 5
        NUMERO1(resp, recibo, Numpos)
        sartxt = resp

        ' ajuste turns sartxt into a fraction, and sar1 keeps the last three characters of its Str
        ' text. If Val(sartxt) is 5, ajuste is 0.05, Str gives " .05" and sar1 is ".05".
        ajuste = Val(sartxt) / 100
        sar1 = Str(ajuste)
        sar1 = Strings.Right("   " + sar1, 3)

        ' PERCEA holds one 84-column record cut into nine-column fields placed every 12 columns,
        ' starting at columns 1, 13, 25 and so on.
        FileOpen(1, La400.Text + "PERCEA" + mcia2 + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, comando, 1, True)
        FileClose()
        prestamo = Mid(comando, 1, 9)
        fdeauxilio = Mid(comando, 13, 9)
        moneda = Mid(comando, 25, 9)
        devenautorizado = Mid(comando, 37, 9)
        devendoblespecial = Mid(comando, 49, 9)
        aguinaldo = Mid(comando, 61, 9)
        FileClose(1)
        '----------------------------------------------------------------------------------------------
        FileOpen(1, La400.Text + "PERCEB" + mcia2 + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, comando2, 1, True)
        FileClose()
        ptu = Mid(comando2, 1, 20)
        incapacidad = Mid(comando2, 21, 20)
        devenexento = Mid(comando2, 41, 20)
        devengado = Mid(comando2, 61, 20)
        FiniquitoNormal = Mid(comando2, 81, 20)
        FiniquitoExento = Mid(comando2, 101, 20)
        FileClose(1)
        '---------------------------------------
        FileOpen(1, La400.Text + "DEDUCA" + mcia2 + ".TXT", OpenMode.Random, , , 84)
        FileGet(1, prueba, 1, True)
        FileClose()


        isr = Mid(prueba, 1, 9)
        fonacot = Mid(prueba, 13, 9)
        pres_infonavit = Mid(prueba, 25, 9)
        impuesto = Mid(prueba, 37, 9)
        sueldo90 = Mid(prueba, 49, 9)
        sdo20 = Mid(prueba, 61, 9)
        tdoctos = Mid(prueba, 73, 9)


        FileClose(1)
        '----------------------------------------------------------------------------------------------
        FileOpen(1, La400.Text + "DEDUCB" + mcia2 + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, prueba1, 1, True)
        FileClose()
        pensaliment = Mid(prueba1, 1, 20)
        infonavit = Mid(prueba1, 21, 20)
        sar92 = Mid(prueba1, 41, 20)
        fonacot1 = Mid(prueba1, 61, 20)
        fonacot2 = Mid(prueba1, 81, 20)
        fonacot3 = Mid(prueba1, 101, 20)
        fondoahorro = Mid(prueba1, 121, 20)
        FileClose(1)

        ' Each FIRMA file holds one 120-column record with three 33-column texts starting at
        ' columns 1, 41 and 81.
        FileOpen(1, La400.Text + "FIRMA1.TXT", OpenMode.Random, , , 120)
        FileGet(1, wp1, 1, True)
        FileClose()
        fa11 = Mid(wp1, 1, 33)
        fa21 = Mid(wp1, 41, 33)
        fa31 = Mid(wp1, 81, 33)
        '----------------------------------------------------------------------------------------------
        FileOpen(1, La400.Text + "FIRMA2.TXT", OpenMode.Random, , , 120)
        FileGet(1, wp1, 1, True)
        FileClose()
        fa12 = Mid(wp1, 1, 33)
        fa22 = Mid(wp1, 41, 33)
        fa32 = Mid(wp1, 81, 33)
        '----------------------------------------------------------------------------------------------
        FileOpen(1, La400.Text + "FIRMA3.TXT", OpenMode.Random, , , 120)
        FileGet(1, wp1, 1, True)
        FileClose()
        fa13 = Mid(wp1, 1, 33)
        fa23 = Mid(wp1, 41, 33)
        fa33 = Mid(wp1, 81, 33)

        '-------------------------------------------------------------------------------------------------------
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, faltas)
        FileClose(1)

        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, liqmen)
        FileClose(1)

        ' esemana picks the period caption. Codes 1 and 4 share one caption, and 2 and 5 share
        ' another. An unlisted code leaves ctl818 unset until a movement's own type sets it.
        FileOpen(1, La400.Text + "SEMANA" + mcia2 + ".TXT", OpenMode.Input)
        Input(1, esemana)
        FileClose(1)
        If esemana = 0 Then ctl818 = "    SEMANAL    "
        If esemana = 1 Then ctl818 = "   CATORCENAL  "
        If esemana = 4 Then ctl818 = "   CATORCENAL  "
        If esemana = 2 Then ctl818 = "   QUINCENAL   "
        If esemana = 5 Then ctl818 = "   QUINCENAL   "
        If esemana = 3 Then ctl818 = "    MENSUAL    "
        Label7.Text = esemana

        ' In the CIA record, columns 58, 86 and 114 start three 15-column fields. The first 45
        ' columns are the heading text printed in file headers, and columns 307-324 go to forma.
        FileOpen(1, La400.Text + "CIA" + mcia2 + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, cabeza, 1, True)
        aux1 = Strings.Left(cabeza, 255)
        FileClose(1)
        col1 = Mid(aux1, 58, 15)
        col2 = Mid(aux1, 86, 15)
        col3 = Mid(aux1, 114, 15)
        aux1 = Mid(aux1, 1, 45)
        FileClose(1)


        Codi = "0000000000"
        forma = Mid(cabeza, 307, 18)

        FileOpen(1, La400.Text + "MIN1" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, semana_entrada)
        FileClose(1)

        ' The movement file has 600-column records, so LOF divided by 600 is its record count.
        FileOpen(1, La400.Text + "NOMAS" + mcia2 + ".TXT", OpenMode.Random, , , 600)

        ' With no records nothing is printed, but control still reaches the final FileClose and
        ' the file deletion.
        If LOF(1) / 600 = 0 Then
            FileClose()
        Else

            ' The progress bar counts NOMAS records. car2 is written to Value as each record is
            ' used or skipped.
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(1) / 600
            ProgressBar1.Visible = True


            ' The MSTNOM masters must be in ascending order of their first four columns, compared
            ' as text, for the binary search and the forward scan that follows it.
            FileOpen(2, La400.Text + "MSTNOM" + mcia2 + ".TXT", OpenMode.Random, , , 600)

            FileOpen(3, La400.Text + "TAR1" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Random, , , 48)

            ' car2 goes from 0 to 1, the first record, and vc4 starts at the first master.
            car2 = car2 + 1

            vc4 = 1

            contador1 = 1
            ' titulosvalle stays "0" until the first header is printed. Until then the period
            ' texts puesto1 and proyecto1 are re-read from each movement.
            titulosvalle = 0
            Primeravez = 0
            guarda = 0
            FileOpen(4, La400.Text + "MSTDEP" + mcia2 + ".TXT", OpenMode.Random, , , 150)


            ' Output mode replaces any earlier NOMINA file. In mode 1 the file is not opened and
            ' output goes to List1 instead.
            If agrupado = 0 Or agrupado = 2 Then
                FileOpen(7, La400.Text + "NOMINA" + mcia2 + ".TXT", OpenMode.Output)
            End If
            '-------------------
            otra = Space(2)
            otra2 = Space(1)
            gm1 = Space(3)

            formula = "##.##"
            control1 = 1
            pagina = pagina + 1
            cuantos1 = 1
            If LOF(1) / 600 = 0 Then
            Else
                Ultimo = "L"

                ' A blank code of one or two spaces is cleared first so that padding gives "00";
                ' without this, " " would pad to "0 " and match no record. A code of "7" becomes
                ' "07".
                If depto = " " Or depto = "  " Then
                    depto = ""
                End If
                depto = Strings.Right("00" + depto, 2)
                If Ultimo = "A" Then
                    apart = 1
                Else
                    apart = 2
                End If
101:
                ' Label 101 is the main loop head. While car2 is within the file, the record is
                ' read at label 103. Past the end, the last group is flushed at label 201 with
                ' vuelta 2, which returns through label 102 to the end handling at label 144.
                If Not (car2 > LOF(1) / 600) Then
                    GoTo 103
                End If
                vuelta = 2
                GoTo 201
102:
                GoTo 144
103:
                ' forma1 is the record number as four digits. Str(7) gives " 7", dropping the sign
                ' column leaves "7", and padding gives "0007". Numbers above 9999 keep only their
                ' last four digits. forma1 ends some List1 lines.
                car4 = car2
                FileGet(1, movalla, car4, True)
                forma1 = Str(car4)
                forma1 = Strings.Right(forma1, Len(forma1) - 1)
                forma1 = Strings.Right("0000" + forma1, 4)

                ' By this point depto is at least "00" (see 346), so "00" lists every record. Any
                ' other value keeps only records whose columns 191-192 equal depto and whose
                ' columns 489-490 equal sueldocia. Skipped records only advance the record count
                ' and return to 101.
                If depto = "" Or depto = "00" Then
                Else
                    If Mid(movalla, 191, 2) = depto And Mid(movalla, 489, 2) = sueldocia Then GoTo 104
                    ProgressBar1.Value = car2
                    car2 = car2 + 1
                    GoTo 101
                End If
104:
                Primeravez = 1
                If titulosvalle = 1 Then
                Else
                    puesto1 = Mid(movalla, 6, 6)
                    proyecto1 = Mid(movalla, 12, 6)
                End If
                titu1 = Mid(movalla, 197, 8)
                titu2 = Mid(movalla, 205, 8)
                PATRON = Mid(movalla, 18, 8)

                ' The department lookup at label 181 scans MSTDEP from its first record. It comes
                ' back here at label 105 with nombredepto, registropat, tipodepto and cuentadepto
                ' set.
                control = 1
                regreso = 1
                GoTo 181
105:
                ' sueldodia is whatever OTRO leaves in it for this department type and PATRON. It
                ' is added to primadiaria further down.
                vtipo = Val(tipodepto)
                OTRO(vtipo, sueldodia, PATRON)
                titu3 = Mid(movalla, 26, 8)
                nominabase = Mid(movalla, 481, 8)
                ptumovallas = Mid(movalla, 36, 11)
                indemov = Mid(movalla, 48, 11)
                prima20 = Mid(movalla, 60, 11)
                sueldocia1 = Mid(movalla, 489, 2)
                pensalim2 = Mid(movalla, 72, 11)
                pensalim = Mid(movalla, 156, 11)
                isr20 = Mid(movalla, 108, 11)
                le = Mid(movalla, 84, 11)
                prima90 = Mid(movalla, 96, 11)

                ' gm1 widens these eight-column amounts to the eleven columns of the others, so
                ' concatenated lines keep their columns.
                ptu3 = gm1 + Mid(movalla, 501, 8)
                aguinaldo3 = gm1 + Mid(movalla, 509, 8)
                prima2do3 = gm1 + Mid(movalla, 517, 8)
                prima3ro3 = gm1 + Mid(movalla, 525, 8)
                primaantiguedad3 = gm1 + Mid(movalla, 533, 8)
                primaantiguedad4 = gm1 + Mid(movalla, 541, 8)

                TotalD = Mid(movalla, 222, 11)
                exento2 = Mid(movalla, 234, 11)
                exento3 = Mid(movalla, 246, 11)
                FiniquitoNormal2 = Mid(movalla, 438, 11)

                exento4 = Mid(movalla, 258, 11)
                exento5 = Mid(movalla, 270, 11)
                total2 = gm1 + Mid(movalla, 281, 8)
                ' subtotal1 is fixed text worth 0. The sums it joins are therefore unchanged,
                ' extraneto always equals extratxt, and diferencia is extratxt less totalimp1.
                subtotal1 = gm1 + "     .00"
                totaliss1 = Mid(movalla, 180, 11)

                cuota3 = gm1 + Mid(movalla, 289, 8)
                impmex3 = gm1 + Mid(movalla, 353, 8)
                impmex23 = gm1 + Mid(movalla, 345, 8)
                impmex1 = gm1 + Mid(movalla, 361, 8)
                sar926 = gm1 + Mid(movalla, 449, 8)

                ' isr84 repeats le (columns 84-94), and subsidio repeats exento5 (columns
                ' 270-280).
                isr84 = Mid(movalla, 84, 11)
                subsidio = Mid(movalla, 270, 11)

                ' totexen is read once per run. For a whole run, the amount in columns 84-94 is
                ' either a perception (le and isr84) or, when totexen is not "S", moved to
                ' totales11. totales11 feeds only the vale total and the receipt vale line.
                If totexen <> "S" Then
                    le = "       0.00"
                    isr84 = "       0.00"
                    totales11 = Mid(movalla, 84, 11)
                End If

                ' The movement's own type replaces the period caption taken from esemana. An
                ' unlisted code keeps the caption of the previous movement.
                tiponomina = Mid(movalla, 500, 1)
                If tiponomina = "1" Then ctl818 = "    SEMANAL    "
                If tiponomina = "2" Then ctl818 = "   CATORCENAL  "
                If tiponomina = "3" Then ctl818 = "   QUINCENAL   "
                If tiponomina = "4" Then ctl818 = "    MENSUAL    "
                If tiponomina = "5" Then ctl818 = " DE Vacaciones "
                If tiponomina = "6" Then ctl818 = " DE FINIQUITO  "
                If tiponomina = "7" Then ctl818 = " DE UTILIDADES "
                If tiponomina = "8" Then ctl818 = " DE Aguinaldo  "
                If tiponomina = "D" Then ctl818 = " DE Despido    "


                ptu2 = gm1 + Mid(movalla, 417, 8)
                simss1 = gm1 + Mid(movalla, 337, 8)
                totalimp1 = gm1 + Mid(movalla, 491, 8)
                Faltantes = gm1 + Mid(movalla, 473, 8)
                indem90 = Mid(movalla, 374, 11)
                indem20 = Mid(movalla, 386, 11)
                primaant = Mid(movalla, 398, 11)

                ' resp2 is the formatted sum of the three indemnity fields at columns 374, 386 and
                ' 398; 100, 50 and 25 give 175.
                recibo = Val(Mid(movalla, 374, 11)) + Val(Mid(movalla, 386, 11)) + Val(Mid(movalla, 398, 11))
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                resp2 = resp
                totalisr1 = Mid(movalla, 120, 11)


                ExentoIsr1 = Mid(movalla, 144, 11)
                prev1 = gm1 + Mid(movalla, 409, 8)
                sistave1 = gm1 + Mid(movalla, 457, 8)
                amortiz1 = gm1 + Mid(movalla, 465, 8)
                faltat = Mid(movalla, 297, 8)
                fondatorio = Mid(movalla, 305, 8)
                totpend = Mid(movalla, 313, 8)
                totcasa = Mid(movalla, 321, 8)
                aguinaldo2 = Mid(movalla, 329, 8)
                jornada = Mid(movalla, 34, 1) + Mid(movalla, 369, 4)

                ' primadiaria is indemov divided by sueldodo: 700 and 7 give 100. The guard leaves
                ' it at 0 when either value is zero or negative, so no division by zero happens.
                ' sueldointeg adds it to sueldodia in 8 columns.
                sueldodo = Mid(movalla, 213, 8)
                If Val(indemov) > 0 And Val(sueldodo) > 0 Then
                    primadiaria = Val(indemov) / Val(sueldodo)
                Else
                    primadiaria = 0
                End If
                recibo = sueldodia + primadiaria    'sueldo mas la prima
                Numpos = 8
                NUMEROS2(resp, recibo, Numpos)
                sueldointeg = resp


                ' indemov2 is 12 columns wide. A leading "-" marks an amount later shown as
                ' subsidy; anything else is shown as ISR. The last 11 columns hold the magnitude.
                indemov2 = Mid(movalla, 131, 12)
                prima95 = Mid(movalla, 168, 11)           'infonavit
                ' blancos takes this movement's department just before the second lookup, so that
                ' lookup lands on this movement's department row. The lookup at label 104 runs
                ' before this assignment.
                blancos = Mid(movalla, 191, 2)
                control = 1
                regreso = 2
                GoTo 181
106:
                ' Label 106 classifies tipodepto as text. "01" to "07" give fact 700 and tipo "S",
                ' "10" gives 1000 and "D", and "13" to "15" give 1500 and "Q". Other codes keep
                ' the previous values.
                numlin = tipodepto
                numlin1 = Val(tipodepto)
                ' extra is indemov2 plus totalimp1 plus subtotal1. It becomes extratxt and feeds
                ' the difference line.
                extra = Val(indemov2) + Val(totalimp1) + Val(subtotal1)
                If numlin >= "01" And numlin <= "07" Then
                    fact = 700
                    limite = Val(otra1)
                    tipo = "S"
                End If
                If numlin = "10" Then
                    fact = 1000
                    limite = Val(otra1)
                    tipo = "D"
                End If
                If numlin = "13" Or numlin = "15" Or numlin = "14" Then
                    fact = 1500
                    limite = 2
                    tipo = "Q"
                End If
                ' totalvac1 is the movement's perception total used for neto and totper. The List1
                ' receipt recomputes it with the separate indemnity fields instead of resp2 and
                ' without subsidio.
                totalvac1 = Val(totaliss1) + Val(TotalD) + Val(exento2) + Val(ptumovallas) + Val(exento3) + Val(FiniquitoNormal2) + Val(exento4) + Val(prima20) + Val(indemov) + Val(prima90) + Val(pensalim2) + Val(ptu3) + Val(aguinaldo3) + Val(prima2do3) + Val(le) + Val(resp2) + Val(subsidio)

                ' tempo is the four-column key searched for in MSTNOM.
                personal = Strings.Left(movalla, 2)
                leer = 1
                tempo = Mid(movalla, 1, 4)

                GoTo 184
107:
                GoTo 111
108:
                ' Label 108 groups employees by key. The first employee only sets inicio. A later
                ' employee with a new key jumps to label 201 with vuelta 1 to write the previous
                ' group to registro, then continues at label 109. Groups are runs of equal keys in
                ' NOMAS order, so a key that appears again after another key gets a second row.
                If inicio = 0 Then
                    inicio = 1
                Else
                    If Mid(movalla, 1, 4) = claveant Then GoTo 109
                    vuelta = 1
                    GoTo 201
                End If
109:
                fechaini = puesto1
                fechafin = proyecto1
                claveant = Strings.Left(movalla, 4)
                nombreant = razonsocial
                ' Each employee adds 8 layout units to comas1, or 4 with the compact layout.
                If exenta = 0 Then
                    comas1 = comas1 + 8
                Else
                    comas1 = comas1 + 4
                End If
                ' Unless bancos is 1 or the mode is 2, the last record jumps straight to the end
                ' handling, and the run otherwise stops once comas1 reaches lcabeza. With lcabeza
                ' 60 and steps of 8, comas1 is 56 after seven employees and 64 after the eighth,
                ' which ends the run without totals.
                If bancos = 1 Then
                Else
                    If agrupado = 2 Then GoTo 110
                    If exenta = 1 Then
                    Else
                        If car2 = LOF(1) / 600 Then GoTo 144
                        If comas1 >= lcabeza OrElse car2 > LOF(1) / 600 Then GoTo 202
                        GoTo 110
                    End If
                    If car2 = LOF(1) / 600 Then GoTo 144
                    If comas1 >= lcabeza OrElse car2 > LOF(1) / 600 Then GoTo 202
                End If
110:
                ' Label 110 adds this employee's deductions to the group totals. prima95 goes into
                ' dinfonavit, which is why the summary's INFONAVIT credit detail reads registro
                ' column 38.
                dinfonavit += Val(prima95)
                disr20 += Val(isr20)
                dprev1 += Val(prev1)
                dptu2 += Val(ptu2)
                dsimss1 += Val(simss1)
                dimpmex3 += Val(impmex3)
                dimpmex23 += Val(impmex23)
                dtotal2 += Val(total2)
                dsar926 += Val(sar926)
                dpensalim += Val(pensalim)
                dcuota3 += Val(cuota3)
                ' The next movement is then read through label 101.
                ProgressBar1.Value = car2
                car2 = car2 + 1
                GoTo 101
111:
                ' Label 111 walks forward from vc4. Past the last master, or at a master key above
                ' the movement key, the run ends at label 191 with the "no existe" message,
                ' closing the files without totals.
                If vc4 > LOF(2) / 600 Then GoTo 191
                FileGet(2, vv8, Int(vc4), True)
                If Mid(vv8, 1, 4) > Mid(movalla, 1, 4) Then GoTo 191
                If Mid(movalla, 1, 4) = Mid(vv8, 1, 4) Then
                    clav = 1
                Else
                    GoTo 138
                End If
                ' The first matched employee prints the first page header before its own lines,
                ' returning to label 112 through repite 1.
                If control1 = 1 Then
                    control1 = 0
                    repite = 1
                    GoTo 139
                End If
112:
                contador = contador + 1
                ' razon joins 22 and 15 columns into the 37-column name that heads each registro
                ' row. Each "$" becomes a space.
                razon = Mid(vv8, 6, 22) + Mid(vv8, 127, 15)
                For pos = 1 To Len(razon)
                    If Mid(razon, pos, 1) = "$" Then
                        Mid(razon, pos, 1) = " "
                    End If
                Next pos
                codigo1 = Mid(vv8, 1, 4)
                razonsocial = razon
                ' rfc joins columns 28-37 and 124-126 and prints as 4-6-3 with hyphens. puesto2
                ' prints as 2-4-4-1, so "12345678901" becomes "12-3456-7890-1".
                rfc = Mid(vv8, 28, 10) + Mid(vv8, 124, 3)
                puesto2 = Mid(vv8, 38, 11)
                proyecto2 = Mid(vv8, 49, 12)
                puesto = Mid(vv8, 161, 20)
                tarjeta2 = Mid(vv8, 93, 18)
                flag = Mid(vv8, 301, 1)
                flag0 = Mid(vv8, 300, 1)
                hire = Mid(vv8, 73, 6)
                proyecto3 = Mid(vv8, 519, 5)
                hre = Mid(vv8, 157, 2)
                min2 = Mid(vv8, 159, 2)
                ' Third department lookup, returning to label 113.
                control = 1
                regreso = 3
                GoTo 181
113:
                ' sueldointeg is rebuilt from the sueldodia OTRO gives for the current department
                ' type, plus this movement's primadiaria.
                vtipo = Val(tipodepto)
                numlin2 = 2
                OTRO(vtipo, sueldodia, PATRON)
                recibo = sueldodia + primadiaria
                Numpos = 8
                NUMEROS2(resp, recibo, Numpos)
                sueldointeg = resp
                ' Flag values other than those listed leave tiposal and contrato with the previous
                ' employee's text.
                If flag = "0" Then tiposal = "  FIJO  "
                If flag = " " Then tiposal = "  FIJO  "
                If flag = "2" Then tiposal = " MIXTO  "
                If flag = "1" Then tiposal = "VARIABLE"
                If flag0 = "1" Then contrato = "  PERMANENTE  "
                If flag0 = "2" Then contrato = "   EVENTUAL   "
                If flag0 = "3" Then contrato = "E.CONSTRUCCION"
                ' The shift length comes from the master's hours and minutes and is capped at 8. A
                ' blank field gives 0, and then all of totaliss1 counts as doubles.
                dia1 = Val(Mid(vv8, 157, 2))
                dia2 = Val(Mid(vv8, 159, 2))
                diaf = dia1 + dia2 / 60
                If diaf > 8 Then
                    diaf = 8
                End If
                ' Example: titu3 of 4, faltat of 400 and a shift of 8 give 4 × (400 / 8) × 2 = 400
                ' in dobles, and with totaliss1 of 700, triples is 300. When nominabase is 0,
                ' dobles takes all of totaliss1 and triples is 0.
                If Val(nominabase) > 0 And diaf > 0 Then
                    recibo = Val(titu3) * (Val(faltat) / diaf) * 2
                    Numpos = 11
                    NUMEROS(resp, recibo, Numpos)
                    dobles = resp
                Else
                    recibo = Val(totaliss1)
                    Numpos = 11
                    NUMEROS(resp, recibo, Numpos)
                    dobles = resp
                End If
                recibo = Val(totaliss1) - Val(dobles)
                Numpos = 11
                NUMEROS(resp, recibo, Numpos)
                triples = resp
                importe1 = Mid(vv8, 61, 12)
                importe2 = Val(importe1)
                ChkCambioInd = Mid(vv8, 73, 6)
                importe3 = Mid(vv8, 81, 12)
                importe4 = Val(importe1)
                ' Mode 0 continues to the page-range test and mode 2 goes straight to label 116.
                ' Mode 1 adds a header line to List1, except with the compact layout.
                If agrupado = 0 Then
                Else
                    If agrupado = 1 Then
                    ElseIf agrupado = 2 Then
                        GoTo 116
                    End If
                    If exenta = 1 Then GoTo 116
                    List1.Items.Add(razonsocial + " " + codigo1 + " " + Strings.Left(rfc, 4) + "-" + Mid(rfc, 5, 6) + "-" + Strings.Right(rfc, 3) + " " + Strings.Left(puesto2, 2) + "-" + Mid(puesto2, 3, 4) + "-" + Mid(puesto2, 7, 4) + "-" + Strings.Right(puesto2, 1) + Space(38) + codigo1 + forma1)
                    GoTo 116
                End If
                ' In range or not, control reaches label 115, so the line is always counted. Only
                ' the printing further on depends on the range.
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 114
                    GoTo 115
                End If
114:
115:
                ' Counts one line and runs the page check at label 158, which returns to label
                ' 116.
                lineas = lineas + 1
                regreso2 = 1
                GoTo 158
116:
                ' neto subtracts Val(indemov2). A negative indemov2 such as -150 therefore raises
                ' the net by 150, while a positive one is deducted.
                neto = Val(totalisr1) + totalvac1 - (Val(ExentoIsr1) + Val(indemov2) + Val(pensalim) + Val(impmex3) + Val(impmex23) + Val(impmex1) + Val(sar926) + Val(prima3ro3) + Val(primaantiguedad3) + Val(primaantiguedad4) + Val(ptu2) + Val(simss1) + Val(total2) + Val(cuota3) + Val(prima95) + Val(isr20) + Val(prev1))
                ' horas is titu3 plus nominabase in five columns. dias joins titu1 and titu2: with
                ' 40 and 30 it is 40.3 when tampag is "1" and 40.5 otherwise.
                recibo = Val(titu3) + Val(nominabase)
                Numpos = 5
                NUMERO1(resp, recibo, Numpos)
                horas = resp
                If tampag = "1" Then
                    recibo = Val(titu1) + Val(titu2) / 100
                    Numpos = 12
                    NUMERO1(resp, recibo, Numpos)
                    dias = resp
                Else
                    recibo = Val(titu1) + Val(titu2) / 60
                    Numpos = 12
                    NUMERO1(resp, recibo, Numpos)
                    dias = resp
                End If
                ' Mode 0 prints the two header lines to the file inside the page range. Mode 1
                ' lists one or two lines, depending on the layout. Mode 2 goes straight to label
                ' 118.
                If agrupado = 0 Then
                Else
                    If agrupado = 1 Then
                    ElseIf agrupado = 2 Then
                        GoTo 118
                    End If
                    If exenta = 1 Then
                    Else
                        List1.Items.Add(" " + puesto + faltat + fondatorio + sueldointeg + Strings.Right(titu1, 3) + ":" + Strings.Right(titu2, 3) + " " + titu3 + nominabase)
                        List1.Items.Add(" " + proyecto3 + " " + hire + " " + tarjeta2 + " " + contrato + " " + tiposal + " " + hre + ":" + min2 + " Horas   DIAS")
                        GoTo 118
                    End If
                    List1.Items.Add(razonsocial + "  " + codigo1 + " " + faltat + "   " + fondatorio + Space(48) + codigo1 + forma1)
                    GoTo 118
                End If
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 117
                    GoTo 118
                End If
117:
                ' The file header for the employee is the key, the name, rfc as 4-6-3 and puesto2
                ' as 2-4-4-1 with puesto. A second line holds proyecto3, hire, tarjeta2, contrato,
                ' tiposal and the shift hours.
                clave = codigo1 + " "
                razon2 = razonsocial + " "
                patronfmt = Strings.Left(rfc, 4) + "-" + Mid(rfc, 5, 6) + "-" + Strings.Right(rfc, 3) + " "
                fechas = Strings.Left(puesto2, 2) + "-" + Mid(puesto2, 3, 4) + "-" + Mid(puesto2, 7, 4) + "-" + Strings.Right(puesto2, 1) + " " + puesto
                fallas = faltat + fondatorio
                PrintLine(7, clave + razon2 + patronfmt + fechas + fallas)
                clave = proyecto3 + " " + hire + " " + tarjeta2 + " " + contrato + " " + tiposal + " " + hre + ":" + min2 + " Horas   DIAS"
                PrintLine(7, clave)
118:
                ' a1 is the magnitude of a negative indemov2 and is added to both totper and
                ' totded, so their difference is unchanged. With -150, totper grows by 150, and in
                ' totded the -150 from Val(indemov2) cancels the 150 from a1.
                If Strings.Left(indemov2, 1) = "-" Then
                    a1 = Val(Strings.Right(indemov2, 11))
                Else
                    a1 = 0
                End If
                recibo = Val(totalisr1) + totalvac1 + a1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                totper = resp
                recibo = Val(ExentoIsr1) + Val(indemov2) + Val(pensalim) + Val(impmex3) + Val(impmex23) + Val(impmex1) + Val(sar926) + Val(prima3ro3) + Val(primaantiguedad3) + Val(primaantiguedad4) + Val(ptu2) + Val(simss1) + Val(total2) + Val(cuota3) + Val(prima95) + Val(isr20) + Val(prev1) + a1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                totded = resp
                recibo = neto
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                netotxt = resp
                recibo = extra
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                extratxt = resp
                recibo = extra - Val(subtotal1)
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                extraneto = resp
                If neto < 0 Then
                    signo = "-"
                Else
                    signo = " "
                End If
                ' imssrcv joins ExentoIsr1 and impmex1 into one amount.
                recibo = Val(ExentoIsr1) + Val(impmex1)
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                imssrcv = resp
                ' otrasper and otrasded are the perception and deduction columns of the compact
                ' layouts.
                recibo = Val(totaliss1) + Val(indemov) + Val(prima90) + Val(prima20) + Val(ptumovallas) + Val(TotalD) + Val(exento2) + Val(exento3) + Val(pensalim2) + Val(ptu3) + Val(aguinaldo3) + Val(prima2do3) + Val(exento4) + Val(isr84) + Val(subsidio) + Val(FiniquitoNormal2) + Val(resp2)
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                otrasper = resp
                recibo = Val(pensalim) + Val(cuota3) + Val(prima95) + Val(isr20) + Val(prev1) + Val(ptu2) + Val(simss1) + Val(impmex3) + Val(impmex23) + Val(total2) + Val(sar926) + Val(prima3ro3) + Val(primaantiguedad3) + Val(primaantiguedad4)
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                otrasded = resp
                ' For a negative difference, the first column of diftxt is forced to "-", followed
                ' by its last 10 columns.
                diferencia = Val(extratxt) - (Val(subtotal1) + Val(totalimp1))
                recibo = diferencia
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                diftxt = resp
                If diferencia < 0 Then diftxt = "-" + Strings.Right(diftxt, 10)
                ' Mode 0 goes to the file layouts at label 122 and mode 2 goes straight to the
                ' digit breakdown. Mode 1 lists a compact line or, without the compact layout,
                ' builds a receipt at label 195.
                If agrupado = 0 Then GoTo 122
                If agrupado = 1 Then
                ElseIf agrupado = 2 Then
                    regreso3 = 1
                    GoTo 169
                End If
                If exenta = 1 Then
                Else
                    GoTo 119
                End If
                ' The sign of indemov2 decides which column gets its amount and which gets .00.
                If Strings.Left(indemov2, 1) = "-" Then
                Else
                    List1.Items.Add(sueldointeg + totalisr1 + otrasper + "        .00" + imssrcv + Strings.Right(indemov2, 11) + otrasded + netotxt + signo)
                    GoTo 121
                End If
                List1.Items.Add(sueldointeg + totalisr1 + otrasper + Strings.Right(indemov2, 11) + imssrcv + "        .00" + otrasded + netotxt + signo)
                GoTo 121
119:
                GoTo 195
120:
                ' Label 120: with a nonzero PATRON, a difference line and an 81-column rule follow
                ' each List1 employee.
                If Val(PATRON) = 0 Then
                Else
                    List1.Items.Add(Strings.Right(extratxt, 9) + Strings.Right(subtotal1, 9) + Strings.Right(extraneto, 9) + Strings.Right(totalimp1, 9) + Strings.Left(diftxt, 1) + Strings.Right(diftxt, 8))
                    List1.Items.Add(New String("_"c, 81))
                End If
121:
                ' Runs the breakdown of this net, returning to the totals at label 137.
                regreso3 = 1
                GoTo 169
122:
                ' The compact file layout joins one line of amounts with the net at label 128. The
                ' full layout goes through the page test at label 124.
                If exenta = 1 Then
                Else
                    GoTo 124
                End If
                If Strings.Left(indemov2, 1) = "-" Then
                Else
                    razon2 = sueldointeg + totalisr1 + otrasper + "       0.00" + imssrcv + Strings.Right(indemov2, 11) + otrasded
                    GoTo 123
                End If
                razon2 = sueldointeg + totalisr1 + otrasper + Strings.Right(indemov2, 11) + imssrcv + "       0.00" + otrasded
123:
                GoTo 128
124:
                ' Outside the page range nothing is printed: the breakdown runs with regreso3 2
                ' and returns to label 130.
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 125
                    regreso3 = 2
                    GoTo 169
                End If
125:
                ' The full layout prints four lines of amounts, placing the indemov2 amount by its
                ' sign as the List1 line does.
                clave = totalisr1 + totaliss1 + ptumovallas + TotalD + exento2 + exento3 + indemov + Space(1) + sueldointeg + Strings.Right(titu1, 3) + ":" + Strings.Right(titu2, 3) + " " + titu3 + nominabase
                PrintLine(7, clave)
                If Strings.Left(indemov2, 1) = "-" Then
                Else
                    clave = prima90 + prima20 + pensalim2 + exento4 + isr84 + FiniquitoNormal2 + "       0.00"
                    GoTo 126
                End If
                clave = prima90 + prima20 + pensalim2 + exento4 + isr84 + FiniquitoNormal2 + Strings.Right(indemov2, 11)
126:
                razon2 = totper + totded + netotxt + signo
                PrintLine(7, clave + razon2)
                If Strings.Left(indemov2, 1) = "-" Then
                Else
                    clave = resp2 + imssrcv + Strings.Right(indemov2, 11) + pensalim + cuota3 + prima95 + isr20
                    PrintLine(7, clave)
                    GoTo 127
                End If
                clave = resp2 + imssrcv + "       0.00" + pensalim + cuota3 + prima95 + isr20
                PrintLine(7, clave)
127:
                clave = prev1 + ptu2 + impmex3 + impmex23 + total2 + sar926 + simss1
128:
                ' The compact layout prints razon2, the net with its sign and a signature rule,
                ' then goes to label 131. The full layout adds a 33-underscore rule to its fourth
                ' line.
                If exenta = 1 Then
                Else
                    razon2 = "_________________________________"
                    PrintLine(7, clave + razon2)
                    GoTo 129
                End If
                patronfmt = netotxt + signo
                fechas = "________________________"
                PrintLine(7, razon2 + patronfmt + fechas)
                GoTo 131
129:
                ' Label 129 recomputes diftxt the same way as before and prints it when PATRON is
                ' nonzero.
                If Val(PATRON) = 0 Then
                Else
                    diferencia = Val(extratxt) - (Val(subtotal1) + Val(totalimp1))
                    recibo = diferencia
                    Numpos = 11
                    NUMERO1(resp, recibo, Numpos)
                    diftxt = resp
                    If diferencia < 0 Then diftxt = "-" + Strings.Right(diftxt, 10)
                    clave = extratxt + subtotal1 + extraneto + totalimp1 + Strings.Left(diftxt, 1) + Strings.Right(diftxt, 10)
                    PrintLine(7, clave)
                End If
130:
                ' Label 130 counts one line and returns through the page check to label 131, which
                ' runs the breakdown with regreso3 3.
                lineas = lineas + 1
                regreso2 = 2
                GoTo 158
131:
                regreso3 = 3
                GoTo 169
132:
                ' Label 132 counts the lines the employee used: 2 in the compact layout, and 6 in
                ' the full one whether printed or not. A blank line is printed only inside the
                ' page range.
                If exenta = 1 Then GoTo 136
                If Val(hasta1) = 0 Then GoTo 134
                If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 134
                lineas = lineas + 6
                regreso2 = 3
                GoTo 158
133:
                GoTo 137
134:
                PrintLine(7, " ")
                lineas = lineas + 6
                regreso2 = 4
                GoTo 158
135:
                GoTo 137
136:
                lineas = lineas + 2
                regreso2 = 5
                GoTo 158
137:
                ' Label 137 adds the employee to the run totals. tvale sums totales11. indemov2
                ' amounts split by sign into tsubsidioneg and tisrpos, and tsubtotal3 follows the
                ' positive side.
                saltos = 3
                tsueldo += Val(totalisr1)
                tseptimo += Val(sistave1)
                textras += Val(totaliss1)
                tptumov += Val(ptumovallas)
                ttotalD += Val(TotalD)
                tvale += Val(totales11)
                ttotalimp += Val(totalimp1)
                tfaltantes += Val(Faltantes)
                texento2 += Val(exento2)
                texento3 += Val(exento3)
                tindemov += Val(indemov)
                tprima90 += Val(prima90)
                tprima20 += Val(prima20)
                tpensalim2 += Val(pensalim2)
                texento4 += Val(exento4)
                tisr84 += Val(isr84)
                tptu2 += Val(ptu2)
                tsimss1 += Val(simss1)
                tsubsidio += Val(subsidio)
                timss += Val(ExentoIsr1)
                tindemov2 += Val(indemov2)
                tsubtotal += Val(subtotal1)
                tpensalim += Val(pensalim)
                ttotal2 += Val(total2)
                tcuota3 += Val(cuota3)
                tinfonavit += Val(prima95)
                tisr20 += Val(isr20)
                ttotper += Val(totper)
                tamortiz += Val(amortiz1)
                tfiniquito += Val(FiniquitoNormal2)
                tindemtotal += Val(resp2)
                tindem90 += Val(indem90)
                tindem20 += Val(indem20)
                tprimaant += Val(primaant)
                tptu3 += Val(ptu3)
                ' Like its neighbours, this total is added, so taguinaldo3 holds the aguinaldo3
                ' sum. The base at 1886 depends on that sign.
                taguinaldo3 += Val(aguinaldo3)
                tprima2do3 += Val(prima2do3)
                textra += Val(extratxt)
                tsubtotal2 += Val(subtotal1)
                textraneto += Val(extraneto)
                ttotalimp2 += Val(totalimp1)
                tdiferencia += Val(diftxt)
                If Strings.Left(indemov2, 1) = "-" Then
                    tsubsidioneg += Val(Strings.Right(indemov2, 11))
                Else
                    tisrpos += Val(Strings.Right(indemov2, 11))
                    tsubtotal3 += Val(subtotal1)
                End If
                ttotded += Val(totded)
                tneto += Val(netotxt)
                timpmex3 += Val(impmex3)
                timpmex23 += Val(impmex23)
                timpmex1 += Val(impmex1)
                tsar926 += Val(sar926)
                tprev1 += Val(prev1)
                ttotcasa += Val(totcasa)
                taguinaldo2 += Val(aguinaldo2)
                tdias += Val(dias)
                ttitu3 += Val(titu3)
                tnominabase += Val(nominabase)
                If finhoja = 1 Then GoTo 108
138:
                parcial1 = 0
                parcial2 = 0
                parcial3 = 0
                parcial4 = 0
                parcial5 = 0
                parcial6 = 0
                parcial7 = 0
                parcial8 = 0
                parcial4 = 0
                parcial9 = 0
                parcial10 = 0
                parcial11 = 0
                parcial12 = 0
                parcial13 = 0
                parcial14 = 0
                parcial2 = 0
                parcial6 = 0
                parcial15 = 0
                parcial16 = 0
                parcial7 = 0
                parcial17 = 0
                parcial5 = 0
                parcial18 = 0
                parcial4 = 0
                parcial19 = 0
                parcial3 = 0
                parcial20 = 0
                parcial21 = 0
                parcial1 = 0
                parcial2 = 0
                parcial3 = 0
                parcial4 = 0
                parcial5 = 0
                parcial6 = 0
                parcial7 = 0
                parcial14 = 0
                parcial8 = 0
                parcial15 = 0
                parcial16 = 0
                parcial9 = 0
                parcial22 = 0
                ' tsaltos adds saltos (3) for every employee reaching this point.
                tsaltos += saltos
                ' clav is 1 after a match, so the employee goes on to grouping at label 108.
                ' Otherwise the next master record is tried at label 111.
                If clav = 1 Then
                    clav = 0
                    GoTo 108
                End If
                parcial1 = 0
                parcial2 = 0
                parcial3 = 0
                parcial4 = 0
                parcial5 = 0
                parcial6 = 0
                parcial7 = 0
                parcial8 = 0
                parcial4 = 0
                parcial9 = 0
                parcial10 = 0
                parcial11 = 0
                parcial12 = 0
                parcial13 = 0
                parcial14 = 0
                parcial2 = 0
                parcial6 = 0
                parcial15 = 0
                parcial16 = 0
                parcial7 = 0
                parcial17 = 0
                parcial5 = 0
                parcial18 = 0
                parcial4 = 0
                parcial19 = 0
                parcial3 = 0
                parcial20 = 0
                parcial21 = 0
                vc4 = vc4 + 1
                GoTo 111
139:
                ' Label 139 prints a page header. Mode 0 goes through the page test and the
                ' department lookup to label 142, mode 1 sets the screen labels at label 193, and
                ' mode 2 prints nothing. All modes return through repite at label 143.
                If agrupado = 0 Then
                Else
                    If agrupado = 1 Then GoTo 192
                    If agrupado = 2 Then GoTo 143
                End If
140:
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 141
                    GoTo 143
                End If
141:
                control = 1
                regreso = 4
                GoTo 181
142:
                nombredepto2 = nombredepto
                cuentadepto2 = cuentadepto
                ' In mode 2 with every department selected, the header values are replaced with a
                ' global title, blank codes and an empty company suffix.
                If depto = "00" And agrupado = 2 Then
                    blancos = "  "
                    nombredepto2 = Strings.Left("RESUMEN GLOBAL" + Space(40), 40)
                    cuentadepto2 = Space(27)
                    sueldocia1 = "  "
                End If
                ' fh2 blank lines, then two more, lead each file header.
                For blanco = 1 To fh2
                    PrintLine(7, " ")
                Next blanco
                razon2 = Space(30) + aux1
                ' linea2 is set only when Text3 has text. Otherwise it keeps its earlier value,
                ' which starts unset.
                If Text3.Text <> "" Then linea2 = Space(30) + nombredepto
                ' The title takes the period ends from Combo1 and Combo2.
                patronfmt = Space(30) + "RESUMEN GLOBAL PARA POLIZA CONTABLE DEL " + Combo1.Text + " AL " + Combo2.Text
                PrintLine(7, " ")
                PrintLine(7, " ")
                PrintLine(7, razon2)
                PrintLine(7, linea2)
                PrintLine(7, patronfmt)
                If faltas = 0 Or faltas = 3 Then
                    etiqueta1 = "PENSION A"
                Else
                    etiqueta1 = "F.AHORRO "
                End If
                If liqmen = 0 Or liqmen = 3 Then
                    etiqueta2 = "PENSION A"
                Else
                    etiqueta2 = "F.AHORRO "
                End If
                ' After the first header, the period texts stop being re-read from the movements.
                titulosvalle = 1
143:
                ' Return dispatch for the header. An unlisted repite falls into the end handling
                ' at label 144.
                If repite = 1 Then GoTo 112
                If repite = 2 Then GoTo 160
                If repite = 3 Then GoTo 162
                If repite = 4 Then GoTo 165
                If repite = 5 Then GoTo 167
                If repite = 6 Then GoTo 186
                If repite = 10 Then GoTo 145
144:
                ' In mode 2, label 144 goes through the header dispatch with repite 10; that mode
                ' prints no header and lands on the totals. Other modes end without totals once
                ' comas1 has reached lcabeza. Otherwise control reaches the totals at label 145,
                ' unless FINAL is already 1, which adds the header pass.
                If agrupado = 2 Then
                    FINAL = 1
                ElseIf comas1 >= lcabeza Then
                    FINAL = 1
                    GoTo 203
                End If
                If FINAL = 1 Then
                    repite = 10
                    GoTo 139
                End If
145:
                ' Label 145 formats every run total into s-prefixed text, using 11 columns for
                ' amounts and 8 for the hour totals.
                recibo = tsueldo
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssueldo = resp
                recibo = textras
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sextras = resp
                recibo = tptumov
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sptumov = resp
                recibo = ttotalD
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotalD = resp
                recibo = texento2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sexento2 = resp
                recibo = texento3
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sexento3 = resp
                recibo = tindemov
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sindemov = resp
                recibo = tprima90
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sprima90 = resp
                recibo = tprima20
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sprima20 = resp
                recibo = tpensalim2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                spensalim2 = resp
                recibo = texento4
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sexento4 = resp
                recibo = tisr84
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sisr84 = resp
                recibo = tsubsidio
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssubsidio = resp
                recibo = tfiniquito
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sfiniquito = resp
                ' sotrasper sums the perception totals other than base pay, including the
                ' indemnity total.
                recibo = textras + tptumov + tindemov + tprima90 + tprima20 + ttotalD + texento2 + texento3 + tpensalim2 + texento4 + tisr84 + tsubsidio + tfiniquito + tindemtotal
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sotrasper = resp
                recibo = tsubsidioneg
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssubsidioneg = resp
                ' simssrcv joins the IMSS and impmex1 totals, as imssrcv does per employee.
                recibo = timss + timpmex1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                simssrcv = resp
                recibo = timss
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                simss = resp
                recibo = tisrpos
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sisrpos = resp
                recibo = tpensalim
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                spensalim = resp
                recibo = ttotal2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotal2 = resp
                recibo = tcuota3
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                scuota3 = resp
                recibo = tinfonavit
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sinfonavit = resp
                recibo = tisr20
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sisr20 = resp
                recibo = tprev1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sprev1 = resp
                recibo = tptu2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sptu2 = resp
                recibo = tsimss1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssimss1 = resp
                recibo = timpmex3
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                simpmex3 = resp
                recibo = timpmex23
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                simpmex23 = resp
                recibo = timpmex1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                simpmex1 = resp
                recibo = tsar926
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssar926 = resp
                recibo = ttotper
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotper = resp
                recibo = ttotded
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotded = resp
                recibo = tneto
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sneto = resp
                recibo = tindemtotal
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sindemtotal = resp
                recibo = tindem90
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sindem90 = resp
                recibo = tindem20
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sindem20 = resp
                recibo = tprimaant
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sprimaant = resp
                recibo = tdias
                Numpos = 8
                NUMERO1(resp, recibo, Numpos)
                sdias = resp
                recibo = ttitu3
                Numpos = 8
                NUMERO1(resp, recibo, Numpos)
                stitu3 = resp
                recibo = tnominabase
                Numpos = 8
                NUMERO1(resp, recibo, Numpos)
                snominabase = resp
                recibo = ttotalimp
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotalimp = resp
                ' sotrasded sums eleven deduction totals.
                recibo = tpensalim + ttotal2 + tcuota3 + tinfonavit + tisr20 + tprev1 + tptu2 + tsimss1 + timpmex3 + timpmex23 + tsar926
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sotrasded = resp
                recibo = textra
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sextra = resp
                recibo = tsubtotal2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssubtotal2 = resp
                recibo = textraneto
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sextraneto = resp
                recibo = ttotalimp2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotalimp2 = resp
                recibo = tdiferencia
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sdiferencia = resp
                recibo = tfaltantes
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sfaltantes = resp
                recibo = tvale
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                svale = resp
                ' sgravado is total perceptions less the paid subsidy and tfaltantes: 10000, 200
                ' and 300 give 9500.
                recibo = ttotper - tsubsidioneg - tfaltantes
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sgravado = resp
                ' Mode 1 lists the totals in the compact or full form, mode 2 skips to label 151,
                ' and mode 0 prints them to the file inside the page range.
                If agrupado = 0 Then
                Else
                    If agrupado = 1 Then
                    ElseIf agrupado = 2 Then
                        GoTo 151
                    End If
                    If exenta = 1 Then
                    Else
                        GoTo 146
                    End If
                    List1.Items.Add(Space(8) + New String("-"c, 81))
                    List1.Items.Add(Space(8) + ssueldo + sotrasper + ssubsidioneg + simssrcv + sisrpos + sotrasded + sneto)
                    GoTo 147
146:
                    List1.Items.Add(New String("_"c, 81))
                    List1.Items.Add(Space(54) + Strings.Right(stotper, 9) + Strings.Right(stotded, 9) + Strings.Right(sneto, 9))
                    List1.Items.Add(Space(54) + New String("="c, 27))
                    List1.Items.Add(Strings.Right(sextra, 9) + Strings.Right(ssubtotal2, 9) + Strings.Right(sextraneto, 9) + Strings.Right(stotalimp2, 9) + Strings.Left(sdiferencia, 1) + Strings.Right(sdiferencia, 8))
147:
                    GoTo 151
                End If
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 148
                    GoTo 151
                End If
148:
                ' Both layouts start the file totals with a 77-dash rule.
                If exenta = 1 Then
                Else
                    PrintLine(7, New String("-"c, 77))
                    GoTo 149
                End If
                clave = New String("-"c, 77)
                PrintLine(7, clave)
149:
                If exenta = 1 Then
                Else
                    GoTo 150
                End If
                clave = Space(8) + ssueldo + sotrasper + ssubsidioneg + simssrcv + sisrpos + sotrasded
                razon2 = sneto
                PrintLine(7, clave + razon2)
                GoTo 151
150:
                ' The full totals take five lines, following the columns of the employee block
                ' plus the difference line.
                clave = ssueldo + sextras + sptumov + stotalD + sexento2 + sexento3 + sindemov + Space(9) + sdias + stitu3 + snominabase
                PrintLine(7, clave)
                clave = sprima90 + sprima20 + spensalim2 + sexento4 + sisr84 + sfiniquito + ssubsidioneg
                PrintLine(7, clave)
                clave = sindemtotal + simssrcv + sisrpos + spensalim + scuota3 + sinfonavit + sisr20
                PrintLine(7, clave)
                clave = sprev1 + sptu2 + simpmex3 + simpmex23 + stotal2 + ssar926 + ssimss1
                razon2 = stotper + stotded + sneto
                PrintLine(7, clave + razon2)
                clave = sextra + ssubtotal2 + sextraneto + stotalimp2 + sdiferencia
                PrintLine(7, clave)
151:
                ' Modes 0 and 1 run the digit breakdown next and return with regreso4 1; only mode
                ' 1 displays it. All modes then pass labels 152, 155, 156 and 153 on the way to
                ' label 185.
                If agrupado = 0 Or agrupado = 1 Then
                    regreso4 = 1
                    GoTo 172
                End If
152:
                GoTo 155
153:
                GoTo 185
154:
                GoTo 157
155:
                If agrupado = 1 Or agrupado = 2 Then
                ElseIf fa11 = Space(40) Then
                    GoTo 156
                End If
156:
                GoTo 153
157:
                If agrupado = 1 Then GoTo 203
                GoTo 203
158:
                ' Label 158 is the page check. recibo1 of 0 or 1 compares lineas with lcabeza
                ' times copias, and other values compare with lpie. With bancos 0 no page break
                ' happens. Otherwise, once the limit is passed, pagina goes up, lineas restarts at
                ' 1, and a header is printed through repite 2 to 5.
                If recibo1 = 0 Or recibo1 = 1 Then
                Else
                    GoTo 163
                End If
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 159
                    GoTo 161
                End If
159:
                If bancos = 0 Then
                ElseIf lineas > lcabeza * copias Then
                    pagina = pagina + 1
                    lineas = 1
                    repite = 2
                    GoTo 139
                End If
160:
                GoTo 168
161:
                If bancos = 0 Then
                ElseIf lineas > lcabeza * copias Then
                    pagina = pagina + 1
                    lineas = 1
                    repite = 3
                    GoTo 139
                End If
162:
                GoTo 168
163:
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 164
                    GoTo 166
                End If
164:
                If bancos = 0 Then
                ElseIf lineas > lpie Then
                    pagina = pagina + 1
                    lineas = 1
                    repite = 4
                    GoTo 139
                End If
165:
                GoTo 168
166:
                If bancos = 0 Then
                ElseIf lineas > lpie Then
                    pagina = pagina + 1
                    lineas = 1
                    repite = 5
                    GoTo 139
                End If
167:
168:
                ' Returns from the page check by regreso2. Any other value closes all files and
                ' ends the run.
                If regreso2 = 1 Then GoTo 116
                If regreso2 = 2 Then GoTo 131
                If regreso2 = 3 Then GoTo 133
                If regreso2 = 4 Then GoTo 135
                If regreso2 = 5 Then GoTo 137
                If regreso2 = 6 Then GoTo 175
                If regreso2 = 7 Then GoTo 176
                If regreso2 = 8 Then GoTo 177
                If regreso2 = 9 Then GoTo 178
                FileClose()
                GoTo 203
169:
                ' Label 169 breaks the net into digits. netotxt is rounded to whole cents and only
                ' the last seven digits are used. A negative net loses its sign because the first
                ' column of Str is dropped. For 1234.56, the cents 123456 give "0123456": the
                ' first digit 0 goes to ssyy3, and "123456" is split digit by digit below.
                yy2 = Val(netotxt) * 100
                yy2 = Int(yy2 + 0.5)
                yy4 = Str(yy2)
                yy4 = Strings.Right("0000000" + Strings.Right(yy4, Len(yy4) - 1), 7)
                yy3 = Val(Strings.Left(yy4, 1))
                ssyy3 = ssyy3 + yy3
                yy4 = Strings.Right(yy4, 6)
                yy5 = Val(Mid(yy4, 1, 1))

                ' Each digit is split into a five and a remainder. Below 5, the digit adds to yy6
                ' and yy6a. Otherwise the digit minus 5 is added, and yy7 and yy11 count one five,
                ' so a 7 adds 2 and one five.
                If yy5 < 5 Then
                    yy6 = yy6 + yy5
                    yy6a = yy6a + yy5
                Else
                    yy6 = yy6 + yy5 - 5
                    yy6a = yy6a + yy5 - 5
                    yy7 = yy7 + 1
                    yy11 = yy11 + 1
                End If
                ' The second digit is counted in combinations. 2 gives one in yy9, 3 one in yy9
                ' and yy9z, and 4 one in yy8. 7 gives one in yy9 and yy9v, 8 one each in yy9, yy9v
                ' and yy9z, and 9 two in yy9 and one in yy9v. 0 and 1 add to yy10 and yy9z. 5 and
                ' 6 add the digit minus 5 there, plus one in yy9t and one in yy9v.
                yy5 = Val(Mid(yy4, 2, 1))
                If yy5 = 4 Then
                    yy8 = yy8 + 1
                ElseIf yy5 = 2 Then
                    yy9 = yy9 + 1
                ElseIf yy5 = 3 Then
                    yy9 = yy9 + 1
                    yy9z = yy9z + 1
                ElseIf yy5 = 7 Then
                    yy9 = yy9 + 1
                    yy9v = yy9v + 1
                ElseIf yy5 = 8 Then
                    yy9 = yy9 + 1
                    yy9v = yy9v + 1
                    yy9z = yy9z + 1
                ElseIf yy5 = 9 Then
                    yy9 = yy9 + 2
                    yy9v = yy9v + 1
                ElseIf yy5 < 5 Then
                    yy10 = yy10 + yy5
                    yy9z = yy9z + yy5
                Else
                    yy10 = yy10 + yy5 - 5
                    yy9z = yy9z + yy5 - 5
                    yy9t = yy9t + 1
                    yy9v = yy9v + 1
                End If
                ' For the third digit, a five goes to yy12a and yy11b and the remainder to yy12
                ' and yy11a. Label 180 then splits a remainder of 2, 3 or 4. In the 1234.56
                ' example, the 3 ends as 1 in yy11a and 1 in yy11c.
                yy5 = Val(Mid(yy4, 3, 1))
                If yy5 < 5 Then
                    yy12 = yy12 + yy5
                    yy11a = yy11a + yy5
                    GoTo 180
                End If
                yy5 = yy5 - 5
                yy12 = yy12 + yy5
                yy11a = yy11a + yy5
                yy12a = yy12a + 1
                yy11b = yy11b + 1
                GoTo 180
170:
                ' Label 170 splits the fourth digit into yy13a and yy13c with no further split.
                ' The fifth digit goes to yy13d and yy13e, and its remainder goes through label
                ' 179. For 1234.56 these digits are 4 (yy13a 4) and 5 (yy13e 1, remainder 0).
                yy5 = Val(Mid(yy4, 4, 1))
                If yy5 < 5 Then
                    yy13 = yy13 + yy5
                    yy13a = yy13a + yy5
                Else
                    yy13 = yy13 + yy5 - 5
                    yy13a = yy13a + yy5 - 5
                    yy13b = yy13b + 1
                    yy13c = yy13c + 1
                End If
                yy5 = Val(Mid(yy4, 5, 1))
                If yy5 < 5 Then
                    yy14 = yy14 + yy5
                    yy13d = yy13d + yy5
                    GoTo 179
                End If
                yy5 = yy5 - 5
                yy14 = yy14 + yy5
                yy13d = yy13d + yy5
                yy14a = yy14a + 1
                yy13e = yy13e + 1
                GoTo 179
171:
                ' Label 171 splits the sixth digit into yy15a and yy16a; a 6 gives 1 and 1.
                ' Control then returns by regreso3, and any other value carries on into label 172.
                yy5 = Val(Mid(yy4, 6, 1))
                If yy5 < 5 Then
                    yy15 = yy15 + yy5
                    yy15a = yy15a + yy5
                Else
                    yy15 = yy15 + yy5 - 5
                    yy15a = yy15a + yy5 - 5
                    yy16 = yy16 + 1
                    yy16a = yy16a + 1
                End If
                If regreso3 = 1 Then GoTo 137
                If regreso3 = 2 Then GoTo 130
                If regreso3 = 3 Then GoTo 132
172:
                ' Label 172 combines the counters into four-column texts. For the single net
                ' 1234.56, yy17a is 2 (twice yy6a), yy18b is 2, yy19 is 1 (one in yy9) and yy21 is
                ' 4. corte11 then shows 2, corte23 1 and corte18 5; corte9 and corte1 show 1,
                ' corte10 4, and corte15, corte13 and corte5 show 1.
                yy18 = ssyy3 * 10 * 2
                yy18c = yy6a * 2
                yy21a = yy11 * 10
                yy17a = yy18 + yy9v + yy18c + yy21a
                yy18b = yy9z + yy17a
                yy21 = yy17a * 2
                yy19 = yy8 * 2 + yy9
                ' Str puts a space before a positive count and Right keeps four columns, so counts
                ' above 9999 lose their leading digits.
                corte11 = Strings.Right("    " + Str(yy17a), 4)
                corte7 = Strings.Right("    " + Str(yy9z), 4)
                corte19 = Strings.Right("    " + Str(yy11b), 4)
                corte1 = Strings.Right("    " + Str(yy11c), 4)
                corte9 = Strings.Right("    " + Str(yy11a), 4)
                corte2 = Strings.Right("    " + Str(yy13c), 4)
                corte10 = Strings.Right("    " + Str(yy13a), 4)
                corte15 = Strings.Right("    " + Str(yy13e), 4)
                corte6 = Strings.Right("    " + Str(yy13f), 4)
                corte8 = Strings.Right("    " + Str(yy13d), 4)
                corte13 = Strings.Right("    " + Str(yy16a), 4)
                corte5 = Strings.Right("    " + Str(yy15a), 4)
                corte18 = Strings.Right("    " + Str(yy21 + yy19), 4)
                corte22 = Strings.Right("    " + Str(yy18b), 4)
                corte23 = Strings.Right("    " + Str(yy19), 4)
                ' Only mode 1 adds the breakdown to List1. Modes 0 and 2 pass the page test
                ' without printing, and all modes return through regreso4.
                If agrupado = 0 Then
                Else
                    If agrupado = 1 Then
                    ElseIf agrupado = 2 Then
                        GoTo 173
                    End If
                    List1.Items.Add(Space(80))
                    List1.Items.Add("             PESOS                                    CENTAVOS           ")
                    List1.Items.Add(" 500  200 100  50  20 10   5   1                  50  20  10  5   1")
                    List1.Items.Add(corte11 + corte23 + corte7 + corte19 + corte1 + corte9 + corte2 + corte10 + "               " + corte15 + corte6 + corte8 + corte13 + corte5)
                    List1.Items.Add("    " + corte18 + corte22)
                    GoTo 178
                End If
173:
                If Val(hasta1) = 0 Then
                Else
                    If Val(CStr(pagina)) >= Val(hasta1) And Val(CStr(pagina)) <= Val(desde1) Then GoTo 174
                    GoTo 178
                End If
174:
175:
176:
177:
178:
                ' regreso4 1 returns to label 152 and 2 returns to label 190. Any other value runs
                ' into label 179.
                If regreso4 = 1 Then GoTo 152
                If regreso4 = 2 Then GoTo 190
179:
                ' Label 179 splits the fifth digit's remainder. 2 moves one count to yy13f, 3
                ' moves one to yy13f and leaves one in yy13d, and 4 moves two to yy13f.
                If yy5 = 2 Then
                    yy13d = yy13d - yy5
                    yy13f = yy13f + 1
                End If
                If yy5 = 3 Then
                    yy13d = yy13d - yy5
                    yy13f = yy13f + 1
                    yy13d = yy13d + 1
                End If
                If yy5 = 4 Then
                    yy13d = yy13d - yy5
                    yy13f = yy13f + 2
                End If
                GoTo 171
180:
                ' Label 180 does the same split for the third digit, using yy11a and yy11c.
                If yy5 = 2 Then
                    yy11a = yy11a - yy5
                    yy11c = yy11c + 1
                End If
                If yy5 = 3 Then
                    yy11a = yy11a - yy5
                    yy11c = yy11c + 1
                    yy11a = yy11a + 1
                End If
                If yy5 = 4 Then
                    yy11a = yy11a - yy5
                    yy11c = yy11c + 2
                End If
                GoTo 170
181:
                ' Label 181 scans MSTDEP from record control for the first row whose columns 4-5
                ' equal blancos. A found row gives nombredepto (12-51), registropat (52-76),
                ' tipodepto (132-133) and cuentadepto. Running past the end gives blanks and type
                ' "00", and leaves cuentadepto as it was.
                If control > LOF(4) / 150 Then
                    nombredepto = Space(40)
                    registropat = Space(25)
                    tipodepto = "00"
                Else
                    FileGet(4, avalla, control, True)
                    If Mid(avalla, 4, 2) = blancos Then
                    Else
                        GoTo 182
                    End If
                    nombredepto = Mid(avalla, 12, 40)
                    registropat = Mid(avalla, 52, 25)
                    tipodepto = Mid(avalla, 132, 2)
                    cuentadepto = Mid(avalla, 82, 10) + Mid(avalla, 134, 17)
                    GoTo 183
182:
                    control = control + 1
                    GoTo 181
                End If
183:
                ' Returns by regreso. An unlisted value runs into the binary search at label 184.
                If regreso = 1 Then GoTo 105
                If regreso = 2 Then GoTo 106
                If regreso = 3 Then GoTo 113
                If regreso = 4 Then GoTo 142
                If regreso = 5 Then GoTo 193
184:
                ' Label 184 binary-searches MSTNOM for tempo. medio and vc4 start at the record
                ' count, and the step halves on each pass, while medio is kept between 1 and the
                ' count. With 8 records it reads record 8, then 4 if that key is higher, then 2 or
                ' 6, and so on. A match leaves vc4 on that record. Once the step drops below 0.01
                ' the search stops where it is, and the forward scan at label 111 finishes the
                ' lookup.
                medio = LOF(2) / 600
                vc4 = LOF(2) / 600
                entero = Int(vc4)
                fraccion = vc4 - entero + 1
                paso1 = medio
                paso2 = vc4
                Do
                    If medio < 1 Then medio = 1
                    If medio > LOF(2) / 600 Then medio = LOF(2) / 600
                    FileGet(2, vv8, medio, True)
                    If paso2 < 0.01 Then GoTo 107
                    regmaestro = vv8
                    paso1 = paso1 / 2
                    paso2 = paso2 / 2
                    clavemaestro = Mid(regmaestro, 1, 4)
                    ' Keys compare as text, so "0100" sorts before "100 ", and the masters must be
                    ' ordered the same way.
                    If clavemaestro > tempo Then
                        medio = medio - paso1
                        vc4 = vc4 - paso2
                        medio = Int(vc4)
                        entero = Int(vc4)
                        fraccion = vc4 - entero + 1
                    ElseIf clavemaestro < tempo Then
                        medio = medio + paso1
                        vc4 = vc4 + paso2
                        medio = Int(vc4)
                        entero = Int(vc4)
                        fraccion = vc4 - entero + 1
                    Else
                        Exit Do
                    End If
                Loop
                vc4 = medio
                encontrado = 1
                GoTo 107
185:
                ' Label 185: mode 1 goes to the contribution figures at label 188, and mode 0 ends
                ' the run. Mode 2 jumps to label 140, past the mode test, so its summary gets a
                ' file header, and returns through repite 6 to label 186.
                If agrupado = 1 Then GoTo 188
                If agrupado = 0 Then GoTo 154
                repite = 6
                GoTo 140
186:
                ' Label 186 prints the summary to the file. Each line appears only when its total
                ' is nonzero. Base pay is split into ssalario and sseptimo, and vacation pay into
                ' svacac and sseptimovac.
                PrintLine(7, Space(30) + "            R E S U M E N ")
                PrintLine(7, " ")
                recibo = Val(ssueldo) - tseptimo
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssalario = resp
                recibo = tseptimo
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sseptimo = resp
                recibo = Val(sindemov) - tamortiz
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                svacac = resp
                recibo = tamortiz
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sseptimovac = resp
                If Val(ssueldo) = 0 Then
                Else
                    PrintLine(7, Space(30) + "SALARIO NORMAL               " + ssalario)
                    If Val(sseptimo) = 0 And Val(ssueldo) = 0 Then GoTo 187
                    PrintLine(7, Space(30) + "Septimo Dia                  " + sseptimo + ssueldo)
                End If
187:
                If Val(sextras) = 0 Then
                Else
                    PrintLine(7, Space(30) + "HORAS EXTRAS                 " + sextras)
                End If
                If Val(sptumov) = 0 Then
                Else
                    PrintLine(7, Space(30) + devenexento + "         " + sptumov)
                End If
                If Val(stotalD) = 0 Then
                Else
                    PrintLine(7, Space(30) + ptu + "         " + stotalD)
                End If
                If Val(sexento2) = 0 Then
                Else
                    PrintLine(7, Space(30) + incapacidad + "         " + sexento2)
                End If
                If Val(sexento3) = 0 Then
                Else
                    PrintLine(7, Space(30) + devengado + "         " + sexento3)
                End If
                If Val(sindemov) = 0 Then
                Else
                    PrintLine(7, Space(30) + "Vacaciones                   " + svacac)
                End If
                If Val(sseptimovac) = 0 Then
                Else
                    PrintLine(7, Space(30) + "Septimo Dia                  " + sseptimovac)
                End If
                If Val(sprima90) = 0 Then
                Else
                    PrintLine(7, Space(30) + "Prima Vacacional             " + sprima90)
                End If
                If Val(sprima20) = 0 Then
                Else
                    PrintLine(7, Space(30) + "Aguinaldo                    " + sprima20)
                End If
                If Val(spensalim2) = 0 Then
                Else
                    PrintLine(7, Space(30) + "Prima Dominical              " + spensalim2)
                End If
                If Val(sexento4) = 0 Then
                Else
                    PrintLine(7, Space(30) + "PTU                          " + sexento4)
                End If
                If Val(sisr84) = 0 Then
                Else
                    PrintLine(7, Space(30) + FiniquitoNormal + "         " + sisr84)
                End If
                If Val(sfiniquito) = 0 Then
                Else
                    PrintLine(7, Space(30) + FiniquitoExento + "         " + sfiniquito)
                End If
                If Val(ssubsidioneg) = 0 Then
                Else
                    PrintLine(7, Space(30) + "Subsidio P/ Empleo PAGADO    " + ssubsidioneg)
                End If
                If Val(sindem90) = 0 Then
                Else
                    PrintLine(7, Space(30) + "90 DIAS                      " + sindem90)
                End If
                If Val(sindem20) = 0 Then
                Else
                    PrintLine(7, Space(30) + "20 DIAS                      " + sindem20)
                End If
                If Val(sprimaant) = 0 And Val(sindemtotal) = 0 Then
                Else
                    PrintLine(7, Space(30) + "12 DIAS                      " + sprimaant + sindemtotal)
                End If
                If Val(simssrcv) = 0 Then
                Else
                    PrintLine(7, Space(30) + "IMSS                         " + simss)
                End If
                If Val(simpmex1) = 0 And Val(simssrcv) = 0 Then
                Else
                    PrintLine(7, Space(30) + "R.C.V.                       " + simpmex1 + simssrcv)
                End If
                If Val(sisrpos) = 0 Then
                Else
                    PrintLine(7, Space(30) + "ISR                          " + sisrpos)
                End If
                If Val(spensalim) = 0 Then
                Else
                    PrintLine(7, Space(30) + pensaliment + "         " + spensalim)
                    ' After each deduction total come its per-group rows. Every registro row with
                    ' a positive amount in that deduction's 11 columns prints its 37-column name
                    ' and that amount, indented three more columns.
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 137, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 137, 11))
                    Next indice
                End If
                If Val(scuota3) = 0 Then
                Else
                    PrintLine(7, Space(30) + sar92 + "         " + scuota3)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 148, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 148, 11))
                    Next indice
                End If
                If Val(sinfonavit) = 0 Then
                Else
                    PrintLine(7, Space(30) + "ABONO Credito INFONAVIT      " + sinfonavit)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 38, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 38, 11))
                    Next indice
                End If
                If Val(sisr20) = 0 Then
                Else
                    PrintLine(7, Space(30) + "ABONO Credito FONACOT 1      " + sisr20)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 49, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 49, 11))
                    Next indice
                End If
                If Val(sprev1) = 0 Then
                Else
                    PrintLine(7, Space(30) + fonacot2 + "         " + sprev1)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 60, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 60, 11))
                    Next indice
                End If
                ' The same caption choice as in the header: faltas of 0 or 3 means pension.
                If faltas = 0 Or faltas = 3 Then
                    etiqueta1 = "Pension Alimenticia          "
                Else
                    etiqueta1 = "Fondo de Ahorro              "
                End If
                If Val(sptu2) = 0 Then
                Else
                    PrintLine(7, Space(30) + etiqueta1 + sptu2)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 71, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 71, 11))
                    Next indice
                End If
                If liqmen = 0 Or liqmen = 3 Then
                    etiqueta2 = "Pension Alimenticia          "
                Else
                    etiqueta2 = "Fondo de Ahorro              "
                End If
                If Val(ssimss1) = 0 Then
                Else
                    PrintLine(7, Space(30) + etiqueta2 + ssimss1)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 82, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 82, 11))
                    Next indice
                End If
                If Val(simpmex3) = 0 Then
                Else
                    PrintLine(7, Space(30) + fonacot1 + "         " + simpmex3)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 93, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 93, 11))
                    Next indice
                End If
                If Val(simpmex23) = 0 Then
                Else
                    PrintLine(7, Space(30) + fondoahorro + "         " + simpmex23)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 104, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 104, 11))
                    Next indice
                End If
                If Val(stotal2) = 0 Then
                Else
                    PrintLine(7, Space(30) + infonavit + "         " + stotal2)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 115, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 115, 11))
                    Next indice
                End If
                If Val(ssar926) = 0 Then
                Else
                    PrintLine(7, Space(30) + fonacot3 + "         " + ssar926)
                    For indice = 1 To numreg - 1
                        If Val(Mid(registro(indice), 126, 11)) > 0 Then PrintLine(7, Space(33) + Mid(registro(indice), 1, 37) + Mid(registro(indice), 126, 11))
                    Next indice
                End If
                PrintLine(7, " ")
                PrintLine(7, Space(30) + "TOTAL PERCEPCIONES           " + stotper)
                PrintLine(7, Space(30) + "TOTAL DEDUCCIONES            " + stotded)
                PrintLine(7, Space(30) + "                             -----------")
                PrintLine(7, Space(30) + "N E T O                      " + sneto)
                If Val(svale) > 0 Then
                    PrintLine(7, Space(30) + "VALE ELECTRONICO             " + svale)
                Else
                End If
                PrintLine(7, " ")
                ' TOTAL EXENTO prints sfaltantes, the tfaltantes total that sgravado subtracts.
                PrintLine(7, Space(30) + "TOTAL GRAVADO                " + sgravado)
                PrintLine(7, Space(30) + "TOTAL EXENTO                  " + sfaltantes)
                PrintLine(7, " ")
                If Val(stotalimp) = 0 Then
                Else
                    PrintLine(7, Space(30) + "Subsidio P/ Empleo calculado " + stotalimp)
                End If
                ' The hour lines print sdias, stitu3 and snominabase, the sums of the per-employee
                ' dias, titu3 and nominabase fields.
                PrintLine(7, Space(30) + "Horas Normales Trabajadas       " + sdias)
                PrintLine(7, Space(30) + "Horas Extras Dobles             " + stitu3)
                PrintLine(7, Space(30) + "Horas Extras TripleS            " + snominabase)
                PrintLine(7, " ")
188:
                ' The contribution base is stotper less sexento4, sindem90, sindem20, sprimaant,
                ' ssubsidioneg and sisr84, and less the tsubsidio, tptu3, taguinaldo3 and
                ' tprima2do3 totals. taguinaldo3 is kept positive (see 914), so subtracting it
                ' excludes the aguinaldo3 sum. Int(x * 100 + 0.5) / 100 rounds a positive amount
                ' half up to cents.
                base1 = Int((Val(stotper) - (Val(sexento4) + Val(sindem90) + Val(sindem20) + Val(sprimaant) + Val(ssubsidioneg) + Val(sisr84) + tsubsidio + tptu3 + taguinaldo3 + tprima2do3)) * 0.01 * 100 + 0.5) / 100
                ' cuotapat takes porcentaje percent of the same base, rounded half up to cents,
                ' and cuotaaj applies ajuste on top of it. A base of 10000 with porcentaje 2 and
                ' ajuste 0.05 gives 200.00 and 10.00, so totcuota1 is 210.00.
                cuotapat = Int((Val(stotper) - (Val(sexento4) + Val(sindem90) + Val(sindem20) + Val(sprimaant) + Val(ssubsidioneg) + Val(sisr84) + tsubsidio + tptu3 + taguinaldo3 + tprima2do3)) * (Val(porcentaje) / 100) * 100 + 0.5) / 100
                ajuste = Val(sartxt) / 100
                cuotaaj = Int(cuotapat * ajuste * 100 + 0.5) / 100
                totcuota1 = cuotapat + cuotaaj
                recibo = cuotapat
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                scuotapat = resp
                recibo = cuotaaj
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                scuotaaj = resp
                ' The same steps at a fixed 2 percent give totcuota2. cuota3pct is 3 percent of
                ' the base, and base1 is 1 percent.
                cuotapat = Int((Val(stotper) - (Val(sexento4) + Val(sindem90) + Val(sindem20) + Val(sprimaant) + Val(ssubsidioneg) + Val(sisr84) + tsubsidio + tptu3 + taguinaldo3 + tprima2do3)) * 0.02 * 100 + 0.5) / 100
                cuotaaj = Int(cuotapat * ajuste * 100 + 0.5) / 100
                totcuota2 = cuotapat + cuotaaj
                recibo = cuotapat
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                scuotapat2 = resp
                recibo = cuotaaj
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                scuotaaj2 = resp
                cuota3pct = Int((Val(stotper) - (Val(sexento4) + Val(sindem90) + Val(sindem20) + Val(sprimaant) + Val(ssubsidioneg) + Val(sisr84) + tsubsidio + tptu3 + taguinaldo3 + tprima2do3)) * 0.03 * 100 + 0.5) / 100
                recibo = totcuota1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotcuota1 = resp
                recibo = totcuota2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                stotcuota2 = resp
                ' sinfon5 and ssar2 print the run totals of aguinaldo2 and totcasa beside the
                ' INFONAVIT and S.A.R. captions.
                recibo = taguinaldo2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sinfon5 = resp
                recibo = ttotcasa
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssar2 = resp
                recibo = cuota3pct
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                scuota3pct = resp
                ' Mode 1 lists the summary. Mode 2 prints the contribution lines to the file at
                ' label 189.
                If agrupado = 1 Then
                Else
                    GoTo 189
                End If
                List1.Items.Add(Space(20) + "            R E S U M E N ")
                List1.Items.Add("")
                recibo = Val(ssueldo) - tseptimo
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssalario = resp
                recibo = tseptimo
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sseptimo = resp
                recibo = Val(sindemov) - tamortiz
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                svacac = resp
                recibo = tamortiz
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                sseptimovac = resp
                ' The List1 summary tests each total with > 0, while the file tests <> 0, so
                ' negative totals appear only in the file. Here the 12 DIAS and R.C.V. lines need
                ' both of their totals positive.
                If Val(ssueldo) > 0 Then List1.Items.Add(Space(20) + "SALARIO NORMAL               " + ssalario)
                If Val(sseptimo) > 0 And Val(ssueldo) > 0 Then List1.Items.Add(Space(20) + "Septimo Dia                  " + sseptimo + ssueldo)
                If Val(sextras) > 0 Then List1.Items.Add(Space(20) + "HORAS EXTRAS                 " + sextras)
                If Val(sptumov) > 0 Then List1.Items.Add(Space(20) + devenexento + "         " + sptumov)
                If Val(stotalD) > 0 Then List1.Items.Add(Space(20) + ptu + "         " + stotalD)
                If Val(sexento2) > 0 Then List1.Items.Add(Space(20) + incapacidad + "         " + sexento2)
                If Val(sexento3) > 0 Then List1.Items.Add(Space(20) + devengado + "         " + sexento3)
                If Val(sindemov) > 0 Then List1.Items.Add(Space(20) + "Vacaciones                   " + svacac)
                If Val(sseptimovac) > 0 Then List1.Items.Add(Space(20) + "Septimo Dia                  " + sseptimovac)
                If Val(sprima90) > 0 Then List1.Items.Add(Space(20) + "Prima Vacacional             " + sprima90)
                If Val(sprima20) > 0 Then List1.Items.Add(Space(20) + "Aguinaldo                    " + sprima20)
                If Val(spensalim2) > 0 Then List1.Items.Add(Space(20) + "Prima Dominical              " + spensalim2)
                If Val(sexento4) > 0 Then List1.Items.Add(Space(20) + "PTU                          " + sexento4)
                If Val(sisr84) > 0 Then List1.Items.Add(Space(20) + FiniquitoNormal + "         " + sisr84)
                If Val(sfiniquito) > 0 Then List1.Items.Add(Space(20) + FiniquitoExento + "         " + sfiniquito)
                If Val(ssubsidioneg) > 0 Then List1.Items.Add(Space(20) + "Subsidio P/ Empleo PAGADO    " + ssubsidioneg)
                If Val(sindem90) > 0 Then List1.Items.Add(Space(20) + "90 DIAS                      " + sindem90)
                If Val(sindem20) > 0 Then List1.Items.Add(Space(20) + "20 DIAS                      " + sindem20)
                If Val(sprimaant) > 0 And Val(sindemtotal) > 0 Then List1.Items.Add(Space(20) + "12 DIAS                      " + sprimaant + sindemtotal)
                If Val(simssrcv) > 0 Then List1.Items.Add(Space(20) + "IMSS                         " + simss)
                If Val(simpmex1) > 0 And Val(simssrcv) > 0 Then List1.Items.Add(Space(20) + "R.C.V.                       " + simpmex1 + simssrcv)
                If Val(sisrpos) > 0 Then List1.Items.Add(Space(20) + "ISR                          " + sisrpos)
                If Val(spensalim) > 0 Then List1.Items.Add(Space(20) + pensaliment + "         " + spensalim)
                If Val(scuota3) > 0 Then List1.Items.Add(Space(20) + sar92 + "         " + scuota3)
                If Val(sinfonavit) > 0 Then List1.Items.Add(Space(20) + "ABONO Credito INFONAVIT      " + sinfonavit)
                If Val(sisr20) > 0 Then List1.Items.Add(Space(20) + "ABONO Credito FONACOT 1      " + sisr20)
                If Val(sprev1) > 0 Then List1.Items.Add(Space(20) + fonacot2 + "         " + sprev1)
                If faltas = 0 Or faltas = 3 Then
                    etiqueta1 = "Pension Alimenticia          "
                Else
                    etiqueta1 = "Fondo de Ahorro              "
                End If
                If Val(sptu2) > 0 Then List1.Items.Add(Space(20) + etiqueta1 + sptu2)
                If liqmen = 0 Or liqmen = 3 Then
                    etiqueta2 = "Pension Alimenticia          "
                Else
                    etiqueta2 = "Fondo de Ahorro              "
                End If
                If Val(ssimss1) > 0 Then List1.Items.Add(Space(20) + etiqueta2 + ssimss1)
                If Val(simpmex3) > 0 Then List1.Items.Add(Space(20) + fonacot1 + "         " + simpmex3)
                If Val(simpmex23) > 0 Then List1.Items.Add(Space(20) + fondoahorro + "         " + simpmex23)
                If Val(stotal2) > 0 Then List1.Items.Add(Space(20) + infonavit + "         " + stotal2)
                If Val(ssar926) > 0 Then List1.Items.Add(Space(20) + fonacot3 + "         " + ssar926)
                List1.Items.Add("")
                List1.Items.Add(Space(80))
                List1.Items.Add(Space(20) + "TOTAL PERCEPCIONES           " + stotper)
                List1.Items.Add(Space(20) + "TOTAL DEDUCCIONES            " + stotded)
                List1.Items.Add(Space(20) + "                             -----------")
                List1.Items.Add(Space(20) + "N E T O                      " + sneto)
                If Val(svale) > 0 Then List1.Items.Add(Space(20) + "VALE ELECTRONICO             " + svale)
                List1.Items.Add(Space(80))
                If Val(stotalimp) = 0 Then
                Else
                    List1.Items.Add(Space(20) + "Subsidio P/ Empleo calculado " + stotalimp)
                End If
                List1.Items.Add(Space(20) + "Horas Normales Trabajadas       " + sdias)
                List1.Items.Add(Space(20) + "Horas Extras Dobles             " + stitu3)
                List1.Items.Add(Space(20) + "Horas Extras TripleS            " + snominabase)
                List1.Items.Add(Space(80))
                ' The contribution line holds porcentaje, sar1 from the adjustment factor, then
                ' the patron amount, the adjustment and their sum.
                List1.Items.Add(Space(20) + porcentaje + "% S/SueldoS + " + sar1 + "        " + scuotapat + scuotaaj + stotcuota1)
                List1.Items.Add(Space(20) + "5% INFONAVIT                 " + sinfon5)
                List1.Items.Add(Space(20) + "2% S.A.R.                    " + ssar2)
                List1.Focus()
                GoTo 190
189:
                ' Label 189 prints the contribution lines to the file, then runs the breakdown
                ' with regreso4 2, which mode 2 does not display, and goes on to the end.
                PrintLine(7, Space(30) + porcentaje + "% S/SueldoS + " + sar1 + "        " + scuotapat + scuotaaj + stotcuota1)
                PrintLine(7, Space(30) + "5% INFONAVIT                 " + sinfon5)
                PrintLine(7, Space(30) + "2% S.A.R.                    " + ssar2)
                regreso4 = 2
                GoTo 172
190:
                GoTo 154
191:
                ' Label 191 reports the movement key that has no master record, closes every file
                ' and ends the run without totals.
                MsgBox("La Clave " + Mid(movalla, 1, 4) + " no existe", MsgBoxStyle.OkOnly)
                FileClose()
                GoTo 203
192:
                ' Label 192 is the mode 1 header lookup from record 1, returning at label 193.
                control = 1
                regreso = 5
                GoTo 181
193:
                nombredepto2 = nombredepto
                cuentadepto2 = cuentadepto
                ' Screen header labels. Label3 shows puesto1 and proyecto1 as xx/xx/xx, so
                ' "123456" and "654321" give "12/34/56 AL 65/43/21". Label4 keeps the second of
                ' its two texts.
                Label2.Text = blancos + " " + nombredepto2 + sueldocia1 + " " + ctl818
                Label3.Text = Strings.Left(puesto1, 2) + "/" + Mid(puesto1, 3, 2) + "/" + Strings.Right(puesto1, 2) + " AL " + Strings.Left(proyecto1, 2) + "/" + Mid(proyecto1, 3, 2) + "/" + Strings.Right(proyecto1, 2) + Space(35)
                Label4.Text = "PUESTO                 Sueldo INTEGRADO  DIAS  HORAS  EXTRAS                     "
                Label4.Text = "FOLIO INGRESO CURP                CONTRATACION TIPO.SAL.   JORNADA   U.T.L."
                If exenta = 1 Then
                Else
                    GoTo 194
                End If
194:
                GoTo 143
195:
                ' Label 195 builds a List1 receipt. Each nonzero perception adds a signal line;
                ' the first line is totalisr1 less its sistave1 part.
                recibo = Val(totalisr1) - Val(sistave1)
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ssueldoneto = resp
                If Val(ssueldoneto) > 0 Then
                    ' The caption fills columns 1-20 and the amount columns 21-31, which is how
                    ' the receipt rows cut them back out with Mid.
                    signal(gm2) = "Sueldo              " + ssueldoneto
                    gm2 = gm2 + 1
                End If
                If Val(sistave1) > 0 Then
                    signal(gm2) = "Septimo Dia         " + sistave1
                    gm2 = gm2 + 1
                End If
                If Val(dobles) > 0 Then
                    signal(gm2) = "Horas Extras Dobles " + dobles
                    gm2 = gm2 + 1
                End If
                If Val(triples) > 0 Then
                    signal(gm2) = "Horas Extras Triple " + triples
                    gm2 = gm2 + 1
                End If
                If Val(TotalD) > 0 Then
                    signal(gm2) = ptu + TotalD
                    gm2 = gm2 + 1
                End If
                If Val(exento2) > 0 Then
                    signal(gm2) = incapacidad + exento2
                    gm2 = gm2 + 1
                End If
                If Val(ptumovallas) > 0 Then
                    signal(gm2) = devenexento + ptumovallas
                    gm2 = gm2 + 1
                End If
                If Val(exento3) > 0 Then
                    signal(gm2) = devengado + exento3
                    gm2 = gm2 + 1
                End If
                If Val(FiniquitoNormal2) > 0 Then
                    signal(gm2) = FiniquitoExento + FiniquitoNormal2
                    gm2 = gm2 + 1
                End If
                If Val(ptu3) > 0 Then
                    signal(gm2) = "ISR A FAVOR ANUAL   " + ptu3
                    gm2 = gm2 + 1
                End If
                If Val(aguinaldo3) > 0 Then
                    signal(gm2) = "ISR AJUSTADO SUBSID " + aguinaldo3
                    gm2 = gm2 + 1
                End If
                If Val(prima2do3) > 0 Then
                    signal(gm2) = "SUBSIDI PAG. ERROR  " + prima2do3
                    gm2 = gm2 + 1
                End If
                If Val(exento4) > 0 Then
                    signal(gm2) = "PTU                 " + exento4
                    gm2 = gm2 + 1
                End If
                If Val(prima20) > 0 Then
                    signal(gm2) = "Aguinaldo           " + prima20
                    gm2 = gm2 + 1
                End If
                ' Vacation pay leaves out amortiz1, which gets its own line: 500 and 70 give 430
                ' and 70.
                recibo = Val(indemov) - Val(amortiz1)
                Numpos = 11
                NUMEROS(resp, recibo, Numpos)
                svacaciones = resp
                If Val(svacaciones) > 0 Then
                    signal(gm2) = "Vacaciones         " + svacaciones
                    gm2 = gm2 + 1
                End If
                If Val(amortiz1) > 0 Then
                    signal(gm2) = "Septimo Dia Vac.   " + amortiz1
                    gm2 = gm2 + 1
                End If
                If Val(prima90) > 0 Then
                    signal(gm2) = "Prima Vacacional    " + prima90
                    gm2 = gm2 + 1
                End If
                If Val(pensalim2) > 0 Then
                    signal(gm2) = "Prima Dominical     " + pensalim2
                    gm2 = gm2 + 1
                End If
                If Val(le) > 0 Then
                    signal(gm2) = FiniquitoNormal + le
                    gm2 = gm2 + 1
                End If
                If Val(subsidio) > 0 Then
                    signal(gm2) = "Subsidio P/ Empleo  " + subsidio
                    gm2 = gm2 + 1
                End If
                If Val(indem90) > 0 Then
                    signal(gm2) = "Indem 90 Dias       " + indem90
                    gm2 = gm2 + 1
                End If
                If Val(indem20) > 0 Then
                    signal(gm2) = "Indem 20 Dias       " + indem20
                    gm2 = gm2 + 1
                End If
                If Val(primaant) > 0 Then
                    signal(gm2) = "Prima Antiguedad    " + primaant
                    gm2 = gm2 + 1
                End If
                ' A negative indemov2 becomes subsidiopos and a Subsidio perception line.
                ' Otherwise it becomes isrpos and, when above zero, an ISR deduction line. In the
                ' positive branch the sign test is false, so control skips label 196.
                If Strings.Left(indemov2, 1) = "-" Then
                    subsidiopos = Strings.Right(indemov2, 11)
                    isrpos = "      0.0"
                Else
                    isrpos = Strings.Right(indemov2, 11)
                    subsidiopos = "        .00"
                    If Strings.Left(indemov2, 1) = "-" Then GoTo 196
                    GoTo 197
                End If
196:
                signal(gm2) = "Subsidio P/ Empleo  " + subsidiopos
                gm2 = gm2 + 1
197:
                ' Each nonzero deduction adds a dedalla line with its caption.
                If Strings.Left(indemov2, 1) = "-" Then
                ElseIf Val(Strings.Right(indemov2, 11)) > 0 Then
                    dedalla(gm) = "ISR                 " + Strings.Right(indemov2, 11)
                    gm = gm + 1
                End If
                If Val(ExentoIsr1) > 0 Then
                    dedalla(gm) = "IMSS                " + ExentoIsr1
                    gm = gm + 1
                End If
                If Val(impmex1) > 0 Then
                    dedalla(gm) = "R.C.V.              " + impmex1
                    gm = gm + 1
                End If
                If Val(sar926) > 0 Then
                    dedalla(gm) = fonacot3 + sar926
                    gm = gm + 1
                End If
                If Val(prima3ro3) > 0 Then
                    dedalla(gm) = "ISR A PAGAR ANUAL   " + prima3ro3
                    gm = gm + 1
                End If
                If Val(primaantiguedad3) > 0 Then
                    dedalla(gm) = "AJUSTE AL SUBSIDIO  " + primaantiguedad3
                    gm = gm + 1
                End If
                If Val(primaantiguedad4) > 0 Then
                    dedalla(gm) = "AJUSTE EN SUB.PAGAD " + primaantiguedad4
                    gm = gm + 1
                End If
                If Val(prima95) > 0 Then
                    dedalla(gm) = "INFONAVIT           " + prima95
                    gm = gm + 1
                End If
                If Val(isr20) > 0 Then
                    dedalla(gm) = "FONACOT 1           " + isr20
                    gm = gm + 1
                End If
                If Val(prev1) > 0 Then
                    dedalla(gm) = fonacot2 + prev1
                    gm = gm + 1
                End If
                If Val(pensalim) > 0 Then
                    dedalla(gm) = pensaliment + pensalim
                    gm = gm + 1
                End If
                If Val(total2) > 0 Then
                    dedalla(gm) = infonavit + total2
                    gm = gm + 1
                End If
                If Val(cuota3) > 0 Then
                    dedalla(gm) = sar92 + cuota3
                    gm = gm + 1
                End If
                If faltas = 0 Or faltas = 3 Then
                    etiqueta1 = "Pension Alimenticia "
                Else
                    etiqueta1 = "Fondo de Ahorro     "
                End If
                If Val(ptu2) > 0 Then
                    dedalla(gm) = etiqueta1 + ptu2
                    gm = gm + 1
                End If
                If liqmen = 0 Or liqmen = 3 Then
                    etiqueta2 = "Pension Alimenticia "
                Else
                    etiqueta2 = "Fondo de Ahorro     "
                End If
                If Val(simss1) > 0 Then
                    dedalla(gm) = etiqueta2 + simss1
                    gm = gm + 1
                End If
                If Val(impmex3) > 0 Then
                    dedalla(gm) = fonacot1 + impmex3
                    gm = gm + 1
                End If
                If Val(impmex23) > 0 Then
                    dedalla(gm) = fondoahorro + impmex23
                    gm = gm + 1
                End If
                ' Perceptions print on the left and deductions on the right, with as many rows as
                ' the longer list, up to 24. With three perceptions (gm2 4) and one deduction (gm
                ' 2), row 1 shows both, and rows 2 and 3 show perceptions only. With equal counts,
                ' the deduction loop runs and shows both on every row.
                If gm2 > gm Then
                Else
                    GoTo 199
                End If
                For Numpos = 1 To 24
                    If Numpos = gm2 Then Exit For
                    linea3 = Space(5) + Mid(signal(Numpos), 1, 20) + Mid(signal(Numpos), 21, 11)
                    If Numpos >= gm Then
                        List1.Items.Add(linea3)
                    Else
                        linea4 = Space(14) + Mid(dedalla(Numpos), 1, 20) + Mid(dedalla(Numpos), 21, 11)
                        List1.Items.Add(linea3 + linea4)
                    End If
                Next Numpos
198:
                GoTo 200
199:
                ' Rows past the last perception get 36 blank columns on the left.
                For Numpos = 1 To 24
                    If Numpos = gm Then GoTo 198
                    If Numpos >= gm2 Then
                        linea5 = Space(36)
                    Else
                        linea5 = Space(5) + Mid(signal(Numpos), 1, 20) + Mid(signal(Numpos), 21, 11)
                    End If
                    linea6 = Space(14) + Mid(dedalla(Numpos), 1, 20) + Mid(dedalla(Numpos), 21, 11)
                    List1.Items.Add(linea5 + linea6)
                Next Numpos
200:
                List1.Items.Add("                         -----------" + Space(16) + "                  -----------")
                ' The receipt totals are rebuilt from the receipt parts. totalvac1 uses indem90,
                ' indem20 and primaant instead of resp2 and leaves out subsidio, which is added
                ' separately along with subsidiopos. isrpos is deducted.
                totalvac1 = Val(totaliss1) + Val(TotalD) + Val(exento2) + Val(ptumovallas) + Val(exento3) + Val(FiniquitoNormal2) + Val(exento4) + Val(prima20) + Val(indemov) + Val(prima90) + Val(pensalim2) + Val(ptu3) + Val(aguinaldo3) + Val(prima2do3) + Val(le) + Val(indem90) + Val(indem20) + Val(primaant)
                neto = Val(totalisr1) + totalvac1 + Val(subsidiopos) + Val(subsidio) - (Val(ExentoIsr1) + Val(pensalim) + Val(impmex3) + Val(impmex23) + Val(impmex1) + Val(sar926) + Val(prima3ro3) + Val(primaantiguedad3) + Val(primaantiguedad4) + Val(ptu2) + Val(simss1) + Val(total2) + Val(cuota3) + Val(prima95) + Val(isr20) + Val(prev1) + Val(isrpos))
                recibo = Val(totalisr1) + totalvac1 + Val(subsidiopos) + Val(subsidio)
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                totper = resp
                recibo = Val(ExentoIsr1) + Val(isrpos) + Val(pensalim) + Val(impmex3) + Val(impmex23) + Val(impmex1) + Val(sar926) + Val(prima3ro3) + Val(primaantiguedad3) + Val(primaantiguedad4) + Val(ptu2) + Val(simss1) + Val(total2) + Val(cuota3) + Val(prima95) + Val(isr20) + Val(prev1)
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                totded = resp
                recibo = neto
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                netotxt = resp
                If neto < 0 Then
                    signo2 = "-"
                Else
                    signo2 = " "
                End If
                List1.Items.Add("                         " + totper + Space(16) + "                  " + totded)
                ' The vale line appears only when totales11 is positive.
                If Val(totales11) > 0 Then
                    List1.Items.Add("VALE ELECTRONICO = " + totales11 + Space(20) + "     NETO A PAGAR  $" + netotxt + signo2)
                Else
                    List1.Items.Add(Space(50) + "     NETO A PAGAR  $" + netotxt + signo2)
                End If
                List1.Items.Add(Space(50) + "                    ===========")
                ' recibos counts receipts. Slots 1 to 24 and both counters are cleared for the
                ' next employee, then label 120 adds the difference line.
                recibos = recibos + 1
                For Numpos = 1 To 24
                    signal(Numpos) = ""
                    dedalla(Numpos) = ""
                Next Numpos
                gm = 1
                gm2 = 1
                GoTo 120
201:
                ' Label 201 writes the current group's eleven deduction totals, each in 11
                ' columns, after nombreant as one registro row, then zeroes them for the next
                ' group.
                recibo = dinfonavit
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                cinfonavit = resp
                recibo = disr20
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                cisr20 = resp
                recibo = dprev1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                cprev1 = resp
                recibo = dptu2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                cptu2 = resp
                recibo = dsimss1
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                csimss1 = resp
                recibo = dimpmex3
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                cimpmex3 = resp
                recibo = dimpmex23
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                cimpmex23 = resp
                recibo = dtotal2
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ctotal2 = resp
                recibo = dsar926
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                csar926 = resp
                recibo = dpensalim
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                cpensalim = resp
                recibo = dcuota3
                Numpos = 11
                NUMERO1(resp, recibo, Numpos)
                ccuota3 = resp
                registro(numreg) = nombreant + cinfonavit + cisr20 + cprev1 + cptu2 + csimss1 + cimpmex3 + cimpmex23 + ctotal2 + csar926 + cpensalim + ccuota3
                numreg = numreg + 1
                dinfonavit = 0
                disr20 = 0
                dprev1 = 0
                dptu2 = 0
                dsimss1 = 0
                dimpmex3 = 0
                dimpmex23 = 0
                dtotal2 = 0
                dsar926 = 0
                dpensalim = 0
                dcuota3 = 0
                ' vuelta 1 returns to label 109 to start the new group, and vuelta 2 returns to
                ' label 102 and the end handling. Other values end the run at label 202.
                If vuelta = 1 Then GoTo 109
                If vuelta = 2 Then GoTo 102
202:
            End If
203:
            ' FileClose with no arguments closes every open file, which completes the NOMINA
            ' output.
            FileClose()
            FileOpen(1, La400.Text + "ETIQ.TXT", OpenMode.Input)
            Input(1, etiqueta0)
            FileClose(1)
            ' Looks for the first List1 line whose first 33 characters match the text from
            ' ETIQ.TXT. Only the first match is used, and without a match the selection is left
            ' alone.
            For Numpos = 0 To List1.Items.Count - 1
                If Mid(List1.Items(Numpos), 1, 33) = Strings.Left(etiqueta0, 33) Then
                    indice1 = Numpos
                    GoTo 204
                End If
            Next Numpos
            GoTo 205
204:
            List1.SetSelected(List1.Items.Count - 1, True)
            List1.SetSelected(indice1, True)
            FileClose()
205:
            ProgressBar1.Visible = False
        End If

        FileClose()

        ' The movement file for this company is deleted on every path that reaches here.
        Kill(La400.Text + "NOMAS" + mcia2 + ".TXT")
    End Sub
End Class
