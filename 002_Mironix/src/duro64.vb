' Builds a report that sorts employees into five bands, by how many times their earnings in a date
' range exceed a yearly amount taken from Text7, with per-band totals for each earning type.
' imprimir first takes a file lock and reads layout and caption settings from text files. It then
' copies the NOM payroll records that pass the date and department or group filters into a scratch
' NOMAS file. It walks NOMAS once, summing adjacent records that share an employee key, and adds
' each finished employee to a band. Control moves only by GoTo between numbered labels; ul and wb
' record where the shared blocks return.
Partial Class duro64
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wired as a PrintPage handler: e1 supplies the Graphics and margins, which are used only when
    ''' RECORD1.TXT selects printing; otherwise the results go to List1 and label7 and nothing is
    ''' drawn.
    ''' </summary>
    Private Sub imprimir(ByVal sender As System.Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)

        Dim KI, nombreDepto, sufijoDomingo, otroImporte As String
        Dim totalA, parcialA, totalB, parcialB, totalC, parcialC As Double
        ' Band accumulators: suffix R1 to R5 is the band, from 1 or fewer multiples up to more
        ' than 10; trab counts employees and the other fields sum that band's earnings per
        ' category.
        Dim trabR1, sueldoR1, perc3R1, aguinaldoR1, horasR1, vacR1, primaVacR1, primaDomR1, perc1R1, perc2R1, perc4R1, ptuR1, indemR1, perc6R1 As Double
        Dim trabR2, sueldoR2, perc3R2, aguinaldoR2, horasR2, vacR2, primaVacR2, primaDomR2, perc1R2, perc2R2, perc4R2, ptuR2, indemR2, perc6R2 As Double
        Dim trabR3, sueldoR3, perc3R3, aguinaldoR3, horasR3, vacR3, primaVacR3, primaDomR3, perc1R3, perc2R3, perc4R3, ptuR3, indemR3, perc6R3 As Double
        Dim trabR4, sueldoR4, perc3R4, aguinaldoR4, horasR4, vacR4, primaVacR4, primaDomR4, perc1R4, perc2R4, perc4R4, ptuR4, indemR4, perc6R4 As Double
        Dim trabR5, sueldoR5, perc3R5, aguinaldoR5, horasR5, vacR5, primaVacR5, primaDomR5, perc1R5, perc2R5, perc4R5, ptuR5, indemR5, perc6R5 As Double
        ' Per-employee sums, filled at label 9640 and cleared at 9750 each time the employee key
        ' changes.
        Dim acDias, acSueldo, acHorasExtras, acPercepcion3, acPrimaDominical, acVacaciones, acAguinaldo, acTotal, acOtros, acPrimaVacacional, acOtro2, acPercepcion1, acPercepcion2, acPercepcion4, acPtu, acIndemnizacion, acPercepcion6 As Double
        ' Run-wide sums over every accumulated record, independent of band; they are formatted at
        ' label 9970.
        Dim gtSueldo, gtHorasExtras, gtPercepcion3, gtPrimaDominical, gtVacaciones, gtAguinaldo, gtTotal, gtOtros, gtPrimaVacacional, gtOtro2, gtPercepcion1, gtPercepcion2, gtPercepcion4, gtPtu, gtIndemnizacion, gtPercepcion6 As Double
        Dim extraAc1, extraAc2, extraAc3, extraAc4, extraAc5, extraTotal1, extraTotal2, extraTotal3, extraTotal4, extraTotal5 As Double
        Dim diasVacacion, diasCalculados, diasPeriodo, minimos, salarioAnual, lineaCuenta, posicion, linea As Double
        Dim sueldo, horasExtras, percepcion1, percepcion2, percepcion3, percepcion4, percepcion6, ptu, aguinaldo, vacaciones, primaVacacional, primaDominical, indemnizacion, totalPercepciones, otrasPerc, campo270 As String
        Dim claveEmp, fechaIni, fechaFin, campo197, dias, campo26, campo481, campo489, campo156, campo108 As String
        Dim percExtra1, percExtra2, percExtra3, percExtra4, percExtra5, percExtra6 As String
        Dim ded281, cerosTexto, ded289, ded345, ded353, ded361, ded449, ded417, ded337, ded409, ded457, ded465 As String
        Dim campo270b, campo84, campo84b, campo144, depto191, campo297, campo305, campo313, campo321, campo329, campo131, campo168, campo213, diasMes, claveGrupo As String
        Dim nombreEmpleado, nombre, claveRegistro As String
        Dim numTexto As String
        Dim numValor, numAncho As Double
        Dim txtDias, txtSueldo, txtPercepcion3, txtAguinaldo, txtHorasExtras, txtVacaciones, txtTotal, txtOtros, txtPrimaVacacional, txtPrimaDominical, txtPercepcion1, txtPercepcion2, txtPercepcion4, txtPtu, txtIndemnizacion, txtPercepcion6 As String
        Dim txtGtSueldo, txtGtPercepcion3, txtGtAguinaldo, txtGtHorasExtras, txtGtVacaciones, txtGtTotal, txtGtOtros, txtGtPrimaVacacional, txtGtPrimaDominical, txtGtPercepcion1, txtGtPercepcion2, txtGtPercepcion4, txtGtPtu, txtGtIndemnizacion, txtGtPercepcion6 As String
        Dim txtTrabR1, txtTrabR2, txtTrabR3, txtTrabR4, txtTrabR5, txtTotalR1, txtTotalR2, txtTotalR3, txtTotalR4, txtTotalR5 As String
        Dim txtSueldoR1, txtPerc3R1, txtAguinaldoR1, txtHorasR1, txtVacR1, txtPrimaVacR1, txtPrimaDomR1, txtPerc1R1, txtPerc2R1, txtPerc4R1, txtPtuR1, txtIndemR1, txtPerc6R1 As String
        Dim txtSueldoR2, txtPerc3R2, txtAguinaldoR2, txtHorasR2, txtVacR2, txtPrimaVacR2, txtPrimaDomR2, txtPerc1R2, txtPerc2R2, txtPerc4R2, txtPtuR2, txtIndemR2, txtPerc6R2 As String
        Dim txtSueldoR3, txtPerc3R3, txtAguinaldoR3, txtHorasR3, txtVacR3, txtPrimaVacR3, txtPrimaDomR3, txtPerc1R3, txtPerc2R3, txtPerc4R3, txtPtuR3, txtIndemR3, txtPerc6R3 As String
        Dim txtSueldoR4, txtPerc3R4, txtAguinaldoR4, txtHorasR4, txtVacR4, txtPrimaVacR4, txtPrimaDomR4, txtPerc1R4, txtPerc2R4, txtPerc4R4, txtPtuR4, txtIndemR4, txtPerc6R4 As String
        Dim txtSueldoR5, txtPerc3R5, txtAguinaldoR5, txtHorasR5, txtVacR5, txtPrimaVacR5, txtPrimaDomR5, txtPerc1R5, txtPerc2R5, txtPerc4R5, txtPtuR5, txtIndemR5, txtPerc6R5 As String
        Dim ura, uo, uq, uc, ud, uz, vc, vy, ux, uy, uw, vn, vj, vi, vg, vf, waf90 As String
        ' Cursors into the random files: ut walks departments, um the NOM records, ui the NOMAS
        ' records and ug the employee master; uf stays 0 until the first record has been
        ' accumulated.
        Dim ut, ul, un, uj, uk, uf, ue, ui, ug, um, vl, vz, vh, wc, ve, wb, waf91, buscarEmpleado, thereA, thereC As Double
        Dim There2, there3, there4, there5, there6 As String
        Dim nput7, nput6, nput5, nput4, nput3, nput2, iput7, iput6, iput5, iput4, iput3, iput2 As String
        Dim there, there1, thereQ As Double
        Dim num, num1, num2, num3, num4, num5, num6, num7, num8, num9, num10 As Double
        Dim letra, incdesp As String
        Dim sred As Double
        Dim estring1 As String


        Dim ware As String
        Dim FSIZE As Single
        Dim FHEIGHT, FWIDTH, SPACE1, SPACE2, SPACE3 As Double
        Dim preno As Double

        ' MCIA.TXT in the current directory holds the company suffix appended to every per-company
        ' file name used below.
        FileOpen(1, CurDir() & "\MCIA.TXT", 1)
        Input(1, estring1)
        FileClose(1)


        ' This handler stays active for the rest of the method, so any later runtime error also
        ' lands at label 11111, shows the other-user message and ends without the cleanup at 15000
        ' and 16000.
        On Error GoTo 11111

        Dim sii As String = New String(CChar(" "), 5)
        sii = "Error"
        Dim Veces As Double
        ' Writes, deletes and renames the errorred files five times; if another session holds
        ' either file, the failure diverts to label 11111 before any payroll data is read.
        For Veces = 1 To 5
            FileOpen(1, La400.Text & "errorred" & estring1 & ".txt", 4, , , 5)
            FilePut(1, sii, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & estring1 & ".txt", 4, , , 5)
            FilePut(1, sii, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & estring1 & ".txt")
            Rename(La400.Text & "errorred1" & estring1 & ".txt", La400.Text & "errorred" & estring1 & ".txt")
        Next Veces
        FileClose()
        GoTo 1

11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112

1:
        ' Waits while the duro642 marker file exists, then creates it; every exit below except an
        ' error jump to 11111 deletes it again.
        If Dir(La400.Text & "duro642" & estring1 & ".txt") <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro642" & estring1 & ".txt", 2)
        PrintLine(1, 1)
        FileClose(1)
        Dim temp11 As String
        Dim temp21 As Double

        temp11 = Combo1.Text
        ' A nonzero temp21 after FECHAS rejects the start date: the text is selected for retyping
        ' and the marker is released before leaving.
        FECHAS(temp11, temp21)
        If temp21 <> 0 Then
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro642" & estring1 & ".txt")
            Exit Sub
        End If

12:
        temp11 = Combo2.Text
        ' Same check for the end date of the range.
        FECHAS(temp11, temp21)
        If temp21 <> 0 Then
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro642" & estring1 & ".txt")
            Exit Sub
        End If
20:
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' Buffer lengths must equal the record lengths of the files they are read from (600 for
        ' NOM, NOMAS and MSTNOM, 150 for MSTDEP, 72 for the caption files, 325 for CIA), since
        ' FileGet with a fixed-length string reads as many characters as the buffer holds.
        Dim waf As String = New String(CChar(" "), 600)
        Dim waf1 As String = New String(CChar(" "), 600)
        Dim waf2 As String = New String(CChar(" "), 150)
        Dim waf3 As String = New String(CChar(" "), 600)
        Dim waf4 As String = New String(CChar(" "), 72)
        Dim waf5 As String = New String(CChar(" "), 72)
        Dim REGCIA As String = New String(CChar(" "), 325)

30:
        FileOpen(1, La400.Text & "LETRAS.TXT", 1)
        Input(1, letra)
        FileClose(1)
        ' RECORD1.TXT selects the output: 2 draws the table on the print page; any other value
        ' fills List1 and label7 instead.
        FileOpen(1, CurDir() & "\RECORD1.TXT", 1)
        Input(1, sred)
        FileClose(1)
        ' Values are read in the file's fixed order; only FSIZE is used when building the font.
        FileOpen(1, La400.Text & "FONTS.TXT", 1)
        Input(1, FSIZE)
        Input(1, FHEIGHT)
        Input(1, FWIDTH)
        Input(1, SPACE1)
        Input(1, SPACE2)
        Input(1, SPACE3)
        Input(1, preno)
        Input(1, there1)
        FileClose(1)
        ' LINEAS.TXT order matters too: num6 is the number of blank lines printed before the
        ' header, num1 the width of the left indent ware, and a nonzero num9 selects bold.
        FileOpen(1, La400.Text & "LINEAS.TXT", 1)
        Input(1, num)
        Input(1, num8)
        Input(1, num7)
        Input(1, num4)
        Input(1, num5)
        Input(1, num3)
        Input(1, num2)
        Input(1, num6)
        Input(1, num10)
        Input(1, num1)
        ware = Space(num1)
        Input(1, num9)
        FileClose(1)
        Dim v6 As Single
        Dim TcL As Single
        v6 = e1.MarginBounds.Left
        ' Printed lines start 100 units left of the left margin, and each line is shifted right
        ' again by the ware indent.
        TcL = e1.MarginBounds.Left - 100
        Dim fontx As System.Drawing.Font
        If num9 = 0 Then
            fontx = New System.Drawing.Font(letra, FSIZE, System.Drawing.FontStyle.Regular)
        Else
            fontx = New System.Drawing.Font(letra, FSIZE, System.Drawing.FontStyle.Bold)
        End If
        Dim v, v1 As Single
        ' v is the running y position and v1 the line step; v starts at one line height and is
        ' advanced before every draw, so the first line sits two line heights below the page top.
        v = fontx.GetHeight(e1.Graphics)
        v1 = fontx.GetHeight(e1.Graphics)
31:
        ' A zero in GRUPO.TXT disables the group filter in Text2.
        FileOpen(1, La400.Text & "GRUPO.TXT", 1)
        Input(1, thereQ)
        FileClose(1)
34:
41:

        FileOpen(1, La400.Text & "HEXENT.TXT", 1)
        Input(1, there)
        FileClose(1)


        FileOpen(1, CurDir() & "\MCIA.TXT", 1)
        Input(1, estring1)
        FileClose(1)
70:
        ' The first 72-byte record holds six 9-character captions spaced 12 characters apart,
        ' starting at columns 1, 13, 25, 37, 49 and 61.
        FileOpen(1, La400.Text & "DEDUCA" & estring1 & ".TXT", 4, , , 72)
        FileGet(1, waf5, 1, True)
        FileClose()
        nput7 = Mid(waf5, 1, 9)
        nput6 = Mid(waf5, 13, 9)
        nput5 = Mid(waf5, 25, 9)
        nput4 = Mid(waf5, 37, 9)
        nput3 = Mid(waf5, 49, 9)
        nput2 = Mid(waf5, 61, 9)
        FileClose(1)
92:
        ' Same layout in PERCEA; these captions label report rows: iput5 for percepcion3, iput7
        ' for percepcion1, iput6 for percepcion2, iput4 for percepcion4 and iput2 for percepcion6.
        FileOpen(1, La400.Text & "PERCEA" & estring1 & ".TXT", 4, , , 72)
        FileGet(1, waf4, 1, True)
        FileClose()
        iput7 = Mid(waf4, 1, 9)
        iput6 = Mid(waf4, 13, 9)
        iput5 = Mid(waf4, 25, 9)
        iput4 = Mid(waf4, 37, 9)
        iput3 = Mid(waf4, 49, 9)
        iput2 = Mid(waf4, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", 1)
        Input(1, estring1)
        FileClose(1)
        Dim num11 As Double

        ' num11 is the next free slot of pass2, so group department codes occupy indices 1 to
        ' num11 - 1; the array holds at most 100 of them.
        num11 = 1
        Dim pass1, pass2() As String
        ReDim pass2(100)
        ' An INCDESP.TXT value of S keeps the amount at column 84 in otrasPerc; any other value
        ' forces it to zero at label 625.
        FileOpen(1, La400.Text & "INCDESP.TXT", 1)
        Input(1, incdesp)
        FileClose(1)

150:
        ' There2 ends up as the first 40 characters of the company record and is printed as the
        ' report's company line.
        FileOpen(1, La400.Text & "CIA" & estring1 & ".TXT", 4, , , 325)
        FileGet(1, REGCIA, 1, True)
        There2 = Strings.Left(REGCIA, 255)
        FileClose(1)
155:

        there6 = Mid(There2, 58, 15)
        there5 = Mid(There2, 86, 15)
        there4 = Mid(There2, 114, 15)
        There2 = Mid(There2, 1, 40)
        FileClose(1)
        there3 = "0000000000"
130:
        ' The last two characters of the FEDIA.TXT value choose which NOM file is read at label
        ' 1400.
        FileOpen(1, La400.Text & "FEDIA" & estring1 & ".TXT", 1)
        Input(1, vn)
        FileClose(1)
140:
        ' Channel 2 is the employee master and channel 4 the department file; both stay open until
        ' the FileClose at 15000 or at one of the empty-file exits.
        FileOpen(2, La400.Text & "MSTNOM" & estring1 & ".TXT", 4, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & estring1 & ".TXT", 4, , , 150)
        ' An employee filter without a department is turned into the 00 prefix, so the test at
        ' label 315 takes the employee-only branch.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"

270:
        ' With a group code in Text2, the scan at 2040 collects every department of that group; ul
        ' = 1 brings control back to 312, where the empty uo sends it straight to the dates.
        If thereQ = 0 Then GoTo 300
        ura = Text2.Text

290:
        If ura = "" Then GoTo 300
        ' Pads to two digits, so 5 becomes 05, to match columns 6-7 of the department record.
        ura = Strings.Right("00" & ura, 2)
        ut = 1
        ul = 1
        GoTo 2040
300:
        ' uo is the department code followed by an employee key prefix: Text3 05 and Text4 0123
        ' give 050123.
        uo = Text3.Text & Text4.Text
312:
        If uo = "" Then GoTo 320
313:
        uf = 0
        buscarEmpleado = 0
        uk = 1
        uj = 1
314:
        uq = Strings.Left(uo, 2)
        uq = Strings.Right("00" & uq, 2)
315:
        ' 00 means no department, so there is no lookup and only the employee part is matched at
        ' label 1612.
        If uq = "00" Then GoTo 320
316:
        ' Looks up the department in uq; on return through 317, un = 1 means it was not found and
        ' the run stops at 15000.
        ut = 1
        ul = 2
        GoTo 2040
317:
        If un = 1 Then
            un = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        uc = Combo1.Text
        ud = Combo2.Text

1390:
1400:
        uw = "NOM" & Strings.Right(vn, 2) & estring1 & ".TXT"

1460:
        ' NOM records are 600 characters long, so LOF / 600 is the record count and the
        ' progress-bar range.
        FileOpen(3, La400.Text & uw, 4, , , 600)

        um = 1
        ' An empty source file ends the run at label 16000; NOMAS has not been opened yet at this
        ' point.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True

1470:
        ' NOMAS receives the filtered records: ui is its next write position, and ug is the master
        ' cursor, which only moves forward from here on.
        FileOpen(1, La400.Text & "NOMAS" & estring1 & ".TXT", 4, , , 600)
        ug = 1
        ue = 0
        uj = 1
        uk = 1
        ui = 1


1480:
        uy = "######.##"
        ux = "#####.##"


1490:
        ' Both limits arrive as six-character DDMMYY text and are rearranged to YYMMDD, so plain
        ' string comparison orders them by date: 150324 becomes 240315.
        uc = (Strings.Right(uc, 2) & Mid(uc, 3, 2) & Strings.Left(uc, 2))
        ud = (Strings.Right(ud, 2) & Mid(ud, 3, 2) & Strings.Left(ud, 2))


1500:
        ' At the end of the source, ui is reset to 1 so that the second pass reads NOMAS from its
        ' first record.
        If um > LOF(3) / 600 Then
            ui = 1
            GoTo 9000
        End If

1510:
        FileGet(3, waf3, um, True)

1540:
        ' vc joins the department code at columns 191-192 with the employee key at columns 1-4,
        ' giving the six-character key that the filters compare with uo.
        vc = Mid(waf3, 191, 2) & Mid(waf3, 1, 4)


1550:
        ' uz is the date at columns 12-17, rearranged to YYMMDD like uc and ud before the
        ' inclusive range test.
        uz = Mid(waf3, 12, 6)


1570:
        uz = Strings.Right(uz, 2) & Mid(uz, 3, 2) & Mid(uz, 1, 2)


1580:
        GoTo 1720    ' rutina que determina el numero de dias del mes de la fecha

1581:
        vz = Val(Strings.Left(uz, 2))


1590:
        If vl < 0 Then
            vy = Mid(uz, 3, 2)


            vy = Val(vy)
            vy = vy + 1
            vy = Str(CDbl(vy))
            vy = Strings.Right("00" & Strings.Right(vy, Len(vy) - 1), 2)
            Mid(uz, 3, 2) = vy
        End If

1600:
        If ura = "" Then GoTo 1610
        GoTo 1640


1610:
        If uo = "" Then GoTo 1630
1611:
        If uq = "00" Then GoTo 1612
        GoTo 1620
1612:
        ' With Text3 = 00, Text4 is compared with the start of the employee key: uo 0012 checks
        ' Mid(vc, 3, 2) = 12, keeping keys that begin with 12 in any department.
        If uz >= uc And uz <= ud And Mid(vc, 3, Len(uo) - 2) = Strings.Right(uo, Len(uo) - 2) Then GoTo 1680
        GoTo 1700
1620:
        ' Otherwise uo must be a prefix of vc: 05 keeps all of department 05, and 050123 keeps
        ' only employee 0123 in it.
        If uz >= uc And uz <= ud And Mid(vc, 1, Len(uo)) = uo Then GoTo 1680
        GoTo 1700
1630:
        ' Without any filter, only the date range decides; both limits are inclusive.
        If uz >= uc And uz <= ud Then GoTo 1680
        GoTo 1700


1640:
        ' Group filter: a record passes if its department equals any code gathered in pass2; when
        ' no department matched the group, the loop runs zero times and nothing is copied.
        For thereC = 1 To num11 - 1

1650:
            If uz >= uc And uz <= ud And Mid(vc, 1, 2) = pass2(thereC) Then GoTo 1680

1660:
        Next thereC

1670:
        GoTo 1700

1680:
        waf = waf3
        ' thereA counts matches before the column-500 test, so it includes skipped records.
        thereA = thereA + 1

        ' Records with 9 at column 500 are left out of NOMAS.
        If Mid(waf3, 500, 1) = "9" Then GoTo 1700

1690:

        FilePut(1, waf, CInt(ui), True)

        ui = ui + 1

1700:
        ProgressBar1.Value = um
        um = um + 1
        GoTo 1500

1720:
        ' Maps the month of uz to its day count, with February fixed at 28, then returns to label
        ' 1581; diasMes is a String, so it holds the text 31, 30 or 28.
        diasMes = Mid(uz, 3, 2)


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
        GoTo 1581

2040:
        ' Shared department scan: it ends with un = 1 once the file is exhausted, and then returns
        ' according to ul.
        If ut > LOF(4) / 150 Then
            un = 1
            GoTo 2111
        End If
2050:
        FileGet(4, waf2, ut, True)


2060:
        If uq = "" Then GoTo 2090


2070:
        ' Single-department mode stops at the first record whose code in columns 4-5 equals uq.
        If Mid(waf2, 4, 2) <> uq Then GoTo 2110


2080:
        nombreDepto = Mid(waf2, 12, 40)
        GoTo 2100
2090:
        ' Group mode matches the group code in columns 6-7 and keeps scanning to the end, so every
        ' member is collected; nombreDepto and pass1 end up holding the last match.
        If Mid(waf2, 6, 2) = ura Then
            pass1 = Mid(waf2, 132, 2)
            pass2(num11) = Mid(waf2, 4, 2)
            nombreDepto = Mid(waf2, 82, 10) & Mid(waf2, 134, 17)
            num11 = num11 + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        ' pass1, columns 132-133 of the department record, is the period code that label 19001
        ' turns into worked days.
        pass1 = Mid(waf2, 132, 2)
        un = 0
        GoTo 2111
2110:
        ut = ut + 1
        GoTo 2040
2111:
        If ul = 1 Then GoTo 312
        If ul = 2 Then GoTo 317
9000:
        ' Both values of sred continue at label 9020.
        If sred = 1 Then GoTo 9020
5:
9020:
        vh = 1


        ' vg pads each 8-character field to the 11 characters of the other amount fields.
        vj = Space(2)
        vi = Space(1)
        vg = Space(3)


        vf = "##.##"

        wc = 1
        ve = 1
        uk = 1
        ' The printing mode skips the on-screen caption.
        If sred = 2 Then GoTo 9421
9380:
        ' The caption turns the YYMMDD limits back into DD/MM/YY for display.
        label7.Text = "PERCEPCIONES " & nombreDepto & " DEL " & Strings.Right(uc, 2) & "/" & Mid(uc, 3, 2) & "/" & Strings.Left(uc, 2) & " A " & Strings.Right(ud, 2) & "/" & Mid(ud, 3, 2) & "/" & Strings.Left(ud, 2)
9421:
        ' If the filters kept nothing, the run ends at label 16000 with no report.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        GoTo 9450
9030:
        If sred = 1 Then GoTo 9031
        ' Prints num6 blank lines, then the company name, title, department and range, and an
        ' 85-dash rule; uj stays 1, so the sheet number shows 1.
        For linea = 1 To num6
            v = v + v1
            e1.Graphics.DrawString(ware & " ", fontx, System.Drawing.Brushes.Black, TcL, v)
        Next linea
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & Strings.Left(There2, 45), fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     DESGLOCE DE REMUNERACIONES DE ", fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & nombreDepto & " DEL " & Strings.Right(uc, 2) & "/" & Mid(uc, 3, 2) & "/" & Strings.Left(uc, 2) & " A " & Strings.Right(ud, 2) & "/" & Mid(ud, 3, 2) & "/" & Strings.Left(ud, 2) & Space(5) & "HOJA NO.= " & Str(uj), fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & New String("-"c, 85), fontx, System.Drawing.Brushes.Black, TcL, v)
9031:
        GoTo 9982
9450:
        ' Past the last NOMAS record, wb = 1 makes 9700 close out the last employee and then
        ' continue to the final formatting at 9970.
        If ui > LOF(1) / 600 Then GoTo 9451
        GoTo 9460
9451:
        wb = 1
        GoTo 9700
9452:
        GoTo 9970
9453:
        GoTo 15000
9460:
        FileGet(1, waf, ui, True)
        ' The very first record has no previous employee to close.
        If uf = 0 Then GoTo 9525
9500:
        ' Records are grouped only while the key equals the previous one, so an employee's records
        ' must be adjacent in NOMAS, which keeps the NOM order; a key that appears in two separate
        ' runs is counted as two workers.
        If Mid(waf, 1, 4) = KI Then GoTo 9525
        ' New key: buscarEmpleado = 1 forces a master lookup for it, and wb = 2 makes 9700 return
        ' to label 9525 after banding the previous employee.
        buscarEmpleado = 1
        wb = 2
        GoTo 9700
9525:
        ' waf91 is the day count at columns 18-25 and waf90 the record's department code, used to
        ' find its period code.
        waf91 = Val(Mid(waf, 18, 8))
        waf90 = Mid(waf, 191, 2)
        ' Label 19000 looks up this record's department, derives diasCalculados from its period
        ' code and resumes at label 9526.
        GoTo 19000
9526:
        claveEmp = Mid(waf, 1, 4)
540:
        fechaIni = Mid(waf, 6, 6)
        fechaFin = Mid(waf, 12, 6)
580:
        campo197 = Mid(waf, 197, 8)
        diasMes = Mid(waf, 205, 8)
590:
        dias = Mid(waf, 18, 8)
        campo26 = Mid(waf, 26, 8)
        campo481 = Mid(waf, 481, 8)
        ' dias becomes diasCalculados formatted by NUMEROS1 to width 8, replacing the raw value
        ' read from column 18.
        numValor = diasCalculados
        numAncho = 8
        NUMEROS1(numTexto, numValor, numAncho)
        dias = numTexto
595:
        percepcion3 = Mid(waf, 36, 11)
        vacaciones = Mid(waf, 48, 11)
        aguinaldo = Mid(waf, 60, 11)
        campo489 = Mid(waf, 489, 2)
600:
        primaDominical = Mid(waf, 72, 11)
        campo156 = Mid(waf, 156, 11)
605:
        campo108 = Mid(waf, 108, 11)
        primaVacacional = Mid(waf, 96, 11)
        ' The 8-character extra amounts get the vg padding, so Val still reads them as numbers.
        percExtra1 = vg & Mid(waf, 501, 8)
        percExtra2 = vg & Mid(waf, 509, 8)
        percExtra3 = vg & Mid(waf, 517, 8)
        percExtra4 = vg & Mid(waf, 525, 8)
        percExtra5 = vg & Mid(waf, 533, 8)
        percExtra6 = vg & Mid(waf, 541, 8)
610:
        percepcion1 = Mid(waf, 222, 11)
        percepcion2 = Mid(waf, 234, 11)
        percepcion4 = Mid(waf, 246, 11)
        percepcion6 = Mid(waf, 438, 11)
615:
        ptu = Mid(waf, 258, 11)
        campo270 = Mid(waf, 270, 11)
        ded281 = vg & Mid(waf, 281, 8)
        cerosTexto = vg & "     .00"
        horasExtras = Mid(waf, 180, 11)
620:
        ded289 = vg & Mid(waf, 289, 8)
        ded345 = vg & Mid(waf, 345, 8)
        ded353 = vg & Mid(waf, 353, 8)
        ded361 = vg & Mid(waf, 361, 8)
        ded449 = vg & Mid(waf, 449, 8)
625:
        campo270b = Mid(waf, 270, 11)
        campo84 = Mid(waf, 84, 11)
        otrasPerc = Mid(waf, 84, 11)
        ' Without S in INCDESP.TXT the column-84 amount is shown and summed as 0.00; campo84b
        ' keeps the raw value.
        If incdesp <> "S" Then
            otrasPerc = "       0.00"
            campo84 = "       0.00"
            campo84b = Mid(waf, 84, 11)
        End If
        ded417 = vg & Mid(waf, 417, 8)
        ded337 = vg & Mid(waf, 337, 8)
630:
        sueldo = Mid(waf, 120, 11)
        campo144 = Mid(waf, 144, 11)
        ded409 = vg & Mid(waf, 409, 8)
631:
        ded457 = vg & Mid(waf, 457, 8)
        ded465 = vg & Mid(waf, 465, 8)
        depto191 = Mid(waf, 191, 2)
        campo297 = Mid(waf, 297, 8)
        campo305 = Mid(waf, 305, 8)
        ' Indemnizacion is the sum of three 11-character fields at columns 374, 386 and 398; for
        ' example 100.00 + 50.00 + 0.00 gives 150.00.
        numValor = Val(Mid(waf, 374, 11)) + Val(Mid(waf, 386, 11)) + Val(Mid(waf, 398, 11))
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        indemnizacion = numTexto
        campo313 = Mid(waf, 313, 8)
        campo321 = Mid(waf, 321, 8)
        campo329 = Mid(waf, 329, 8)
640:
        campo131 = Mid(waf, 131, 12)
        campo168 = Mid(waf, 168, 11)
645:
        ' Sums sixteen amounts, including percExtra1 to percExtra3 and indemnizacion but not
        ' otrasPerc, campo270 or percExtra4 to percExtra6; sueldo 1000.00 plus horasExtras 200.00
        ' with the rest zero gives 1200.00.
        numValor = Val(sueldo) + Val(horasExtras) + Val(percepcion1) + Val(percepcion2) + Val(percepcion3) + Val(percepcion4) + Val(percepcion6) + Val(ptu) + Val(aguinaldo) + Val(vacaciones) + Val(primaVacacional) + Val(primaDominical) + Val(percExtra1) + Val(percExtra2) + Val(percExtra3) + Val(indemnizacion)
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        totalPercepciones = numTexto
        campo213 = Mid(waf, 213, 8)
        ' A zero divisor at column 213 skips the vacation-day division.
        If Val(campo213) = 0 Then GoTo 9590
9582:
        ' Only a record with no worked days but paid vacation gets vacation days: the amount
        ' divided by the column-213 figure, so 1500 / 250 gives 6 days.
        If Val(dias) = 0 And Val(vacaciones) > 0 Then
            diasVacacion = Val(vacaciones) / Val(campo213)
        Else
            diasVacacion = 0
        End If
9590:
        acDias = acDias + Val(dias) + diasVacacion
        numValor = Val(dias) + diasVacacion
        numAncho = 8
        NUMEROS1(numTexto, numValor, numAncho)
        dias = numTexto
9610:
        ' The first record and each new key go through the master lookup at label 9840, which
        ' returns to 9615 and then to these sums.
        If uf = 0 Or buscarEmpleado = 1 Then GoTo 9840
9615:
9620:
9635:
9640:
        acSueldo = acSueldo + Val(sueldo)
        acHorasExtras = acHorasExtras + Val(horasExtras)
        acPercepcion3 = acPercepcion3 + Val(percepcion3)
        acPrimaDominical = acPrimaDominical + Val(primaDominical)
        acVacaciones = acVacaciones + Val(vacaciones)
        acAguinaldo = acAguinaldo + Val(aguinaldo)
        acTotal = acTotal + Val(totalPercepciones)
        ' The other-earnings sum also includes campo270, but the band row totals below leave it
        ' out.
        acOtros = acOtros + Val(otrasPerc) + Val(campo270)
        acPrimaVacacional = acPrimaVacacional + Val(primaVacacional)
        acOtro2 = acOtro2 + Val(otroImporte)
        acPercepcion1 = acPercepcion1 + Val(percepcion1)
        acPercepcion2 = acPercepcion2 + Val(percepcion2)
        acPercepcion4 = acPercepcion4 + Val(percepcion4)
        acPtu = acPtu + Val(ptu)
        acIndemnizacion = acIndemnizacion + Val(indemnizacion)
        acPercepcion6 = acPercepcion6 + Val(percepcion6)
9650:
        gtSueldo = gtSueldo + Val(sueldo)
        gtHorasExtras = gtHorasExtras + Val(horasExtras)
        gtPercepcion3 = gtPercepcion3 + Val(percepcion3)
        gtPrimaDominical = gtPrimaDominical + Val(primaDominical)
        gtVacaciones = gtVacaciones + Val(vacaciones)
        gtAguinaldo = gtAguinaldo + Val(aguinaldo)
        gtTotal = gtTotal + Val(totalPercepciones)
        gtOtros = gtOtros + Val(otrasPerc) + Val(campo270)
        gtPrimaVacacional = gtPrimaVacacional + Val(primaVacacional)
        gtOtro2 = gtOtro2 + Val(otroImporte)
        gtPercepcion1 = gtPercepcion1 + Val(percepcion1)
        gtPercepcion2 = gtPercepcion2 + Val(percepcion2)
        gtPercepcion4 = gtPercepcion4 + Val(percepcion4)
        gtPtu = gtPtu + Val(ptu)
        gtIndemnizacion = gtIndemnizacion + Val(indemnizacion)
        gtPercepcion6 = gtPercepcion6 + Val(percepcion6)
9670:
        claveGrupo = Mid(waf, 1, 2)
        ' KI keeps the current key for the change test at label 9500.
        KI = Mid(waf, 1, 4)
        uf = 1
        ue = 1
        lineaCuenta = 0
9680:
        uf = 1
9690:
        ProgressBar1.Value = ui
        ui = ui + 1
        GoTo 9450
9700:
        ' Per-employee totals are formatted here; the band choice below uses the numeric acTotal,
        ' not this text.
        numValor = acDias
        numAncho = 7
        NUMEROS1(numTexto, numValor, numAncho)
        txtDias = numTexto
        numValor = acSueldo
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtSueldo = numTexto
        numValor = acPercepcion3
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPercepcion3 = numTexto
        numValor = acAguinaldo
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtAguinaldo = numTexto
        numValor = acHorasExtras
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtHorasExtras = numTexto
        numValor = acVacaciones
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtVacaciones = numTexto
        numValor = acTotal
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtTotal = numTexto
        numValor = acOtros
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtOtros = numTexto
        numValor = acPrimaVacacional
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaVacacional = numTexto
        numValor = acPrimaDominical
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaDominical = numTexto
        numValor = acPercepcion1
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPercepcion1 = numTexto
        numValor = acPercepcion2
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPercepcion2 = numTexto
        numValor = acPercepcion4
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPercepcion4 = numTexto
        numValor = acPtu
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPtu = numTexto
        numValor = acIndemnizacion
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtIndemnizacion = numTexto
        numValor = acPercepcion6
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtPercepcion6 = numTexto
9701:
9710:
9720:
        ' minimos is the employee's period total divided by the daily figure in Text7 times 365:
        ' with Text7 = 100 and acTotal 80000 it is 80000 / 36500 ≈ 2.19, which falls in the second
        ' band.
        salarioAnual = Val(Text7.Text) * 365
        minimos = acTotal / salarioAnual
        ' Band limits are upper-inclusive: at most 1, then above 1 up to 3, above 3 up to 5, above
        ' 5 up to 10, and above 10; a negative total falls into the first band.
        If minimos <= 1 Then GoTo 9721
        GoTo 9722
9721:
        trabR1 = trabR1 + 1
        sueldoR1 = sueldoR1 + acSueldo
        perc3R1 = perc3R1 + acPercepcion3
        aguinaldoR1 = aguinaldoR1 + acAguinaldo
        horasR1 = horasR1 + acHorasExtras
        vacR1 = vacR1 + acVacaciones
        primaVacR1 = primaVacR1 + acPrimaVacacional
        primaDomR1 = primaDomR1 + acPrimaDominical
        perc1R1 = perc1R1 + acPercepcion1
        perc2R1 = perc2R1 + acPercepcion2
        perc4R1 = perc4R1 + acPercepcion4
        ptuR1 = ptuR1 + acPtu
        indemR1 = indemR1 + acIndemnizacion
        perc6R1 = perc6R1 + acPercepcion6
        GoTo 9750
9722:
        If minimos > 1 And minimos <= 3 Then GoTo 9723
        GoTo 9724
9723:
        trabR2 = trabR2 + 1
        sueldoR2 = sueldoR2 + acSueldo
        perc3R2 = perc3R2 + acPercepcion3
        aguinaldoR2 = aguinaldoR2 + acAguinaldo
        horasR2 = horasR2 + acHorasExtras
        vacR2 = vacR2 + acVacaciones
        primaVacR2 = primaVacR2 + acPrimaVacacional
        primaDomR2 = primaDomR2 + acPrimaDominical
        perc1R2 = perc1R2 + acPercepcion1
        perc2R2 = perc2R2 + acPercepcion2
        perc4R2 = perc4R2 + acPercepcion4
        ptuR2 = ptuR2 + acPtu
        indemR2 = indemR2 + acIndemnizacion
        perc6R2 = perc6R2 + acPercepcion6
        GoTo 9750
9724:
        If minimos > 3 And minimos <= 5 Then GoTo 9725
        GoTo 9726
9725:
        trabR3 = trabR3 + 1
        sueldoR3 = sueldoR3 + acSueldo
        perc3R3 = perc3R3 + acPercepcion3
        aguinaldoR3 = aguinaldoR3 + acAguinaldo
        horasR3 = horasR3 + acHorasExtras
        vacR3 = vacR3 + acVacaciones
        primaVacR3 = primaVacR3 + acPrimaVacacional
        primaDomR3 = primaDomR3 + acPrimaDominical
        perc1R3 = perc1R3 + acPercepcion1
        perc2R3 = perc2R3 + acPercepcion2
        perc4R3 = perc4R3 + acPercepcion4
        ptuR3 = ptuR3 + acPtu
        indemR3 = indemR3 + acIndemnizacion
        perc6R3 = perc6R3 + acPercepcion6
        GoTo 9750
9726:
        If minimos > 5 And minimos <= 10 Then GoTo 9727
        GoTo 9728
9727:
        trabR4 = trabR4 + 1
        sueldoR4 = sueldoR4 + acSueldo
        perc3R4 = perc3R4 + acPercepcion3
        aguinaldoR4 = aguinaldoR4 + acAguinaldo
        horasR4 = horasR4 + acHorasExtras
        vacR4 = vacR4 + acVacaciones
        primaVacR4 = primaVacR4 + acPrimaVacacional
        primaDomR4 = primaDomR4 + acPrimaDominical
        perc1R4 = perc1R4 + acPercepcion1
        perc2R4 = perc2R4 + acPercepcion2
        perc4R4 = perc4R4 + acPercepcion4
        ptuR4 = ptuR4 + acPtu
        indemR4 = indemR4 + acIndemnizacion
        perc6R4 = perc6R4 + acPercepcion6
        GoTo 9750
9728:
        ' With Text7 empty or zero, Double division gives Infinity for a positive total, which
        ' lands here; a zero total gives NaN, which fails every test and joins no band.
        If minimos > 10 Then GoTo 9729
        GoTo 9750
9729:
        trabR5 = trabR5 + 1
        sueldoR5 = sueldoR5 + acSueldo
        perc3R5 = perc3R5 + acPercepcion3
        aguinaldoR5 = aguinaldoR5 + acAguinaldo
        horasR5 = horasR5 + acHorasExtras
        vacR5 = vacR5 + acVacaciones
        primaVacR5 = primaVacR5 + acPrimaVacacional
        primaDomR5 = primaDomR5 + acPrimaDominical
        perc1R5 = perc1R5 + acPercepcion1
        perc2R5 = perc2R5 + acPercepcion2
        perc4R5 = perc4R5 + acPercepcion4
        ptuR5 = ptuR5 + acPtu
        indemR5 = indemR5 + acIndemnizacion
        perc6R5 = perc6R5 + acPercepcion6
9750:
        ' Clears the per-employee sums so the next key starts from zero.
        acSueldo = 0
        acDias = 0
        acHorasExtras = 0
        acPercepcion3 = 0
        acPrimaDominical = 0
        acVacaciones = 0
        acAguinaldo = 0
        acTotal = 0
        acOtros = 0
        acPrimaVacacional = 0
        acOtro2 = 0
        extraAc1 = 0
        extraAc2 = 0
        extraAc3 = 0
        extraAc4 = 0
        extraAc5 = 0
        acPercepcion1 = 0
        acPercepcion2 = 0
        acPercepcion4 = 0
        acPtu = 0
        acIndemnizacion = 0
        acPercepcion6 = 0
9760:
        totalA = totalA + parcialA
        totalB = totalB + parcialB
        totalC = totalC + parcialC
9780:
        ' wb decides where control returns after banding: 1 goes on to the final totals, 2 goes
        ' back to process the record that started the new key.
        If wb = 1 Then GoTo 9452
        If wb = 2 Then GoTo 9525
9840:
        ' The master search assumes MSTNOM is in ascending key order and that employees arrive in
        ' ascending order, because ug only moves forward; reaching the end or a greater key means
        ' the key is absent.
        If ug > LOF(2) / 600 Then
            buscarEmpleado = 0
            ' A missing key is reported but its amounts are still accumulated and banded.
            MsgBox("LA CLAVE " & Mid(waf, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9850:
        FileGet(2, waf1, ug, True)
9880:
        If Strings.Left(waf1, 4) > Strings.Left(waf, 4) Then
            buscarEmpleado = 0
            MsgBox("LA CLAVE " & Mid(waf, 1, 4) & " NO EXISTE")
            GoTo 9940
        End If
9890:
        If Strings.Left(waf1, 4) <> Strings.Left(waf, 4) Then GoTo 9960
9900:
        ' The name joins two master fields, with each $ turned into a space.
        nombreEmpleado = Mid(waf1, 6, 22) & Mid(waf1, 127, 15)
        For posicion = 1 To Len(nombreEmpleado)
            If Mid(nombreEmpleado, posicion, 1) = "$" Then Mid(nombreEmpleado, posicion, 1) = " "
        Next posicion
        nombre = nombreEmpleado
        claveRegistro = Mid(waf1, 28, 10) & Mid(waf1, 124, 3)
        numTexto = Mid(waf1, 38, 11)
9910:
9930:
        buscarEmpleado = 0
9940:
        ' The found and missing paths both continue into the accumulation at label 9615.
        GoTo 9615
9960:
        ' ug stays on a matching record, so later records of the same key match at once.
        ug = ug + 1
        GoTo 9840
9970:
        numValor = gtSueldo
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtSueldo = numTexto
        numValor = gtPercepcion3
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPercepcion3 = numTexto
        numValor = gtAguinaldo
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtAguinaldo = numTexto
        numValor = gtHorasExtras
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtHorasExtras = numTexto
        numValor = gtVacaciones
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtVacaciones = numTexto
        numValor = gtTotal
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtTotal = numTexto
        numValor = gtOtros
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtOtros = numTexto
        numValor = gtPrimaVacacional
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPrimaVacacional = numTexto
        numValor = gtPrimaDominical
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPrimaDominical = numTexto
        numValor = gtPercepcion1
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPercepcion1 = numTexto
        numValor = gtPercepcion2
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPercepcion2 = numTexto
        numValor = gtPercepcion4
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPercepcion4 = numTexto
        numValor = gtPtu
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPtu = numTexto
        numValor = gtIndemnizacion
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtIndemnizacion = numTexto
        numValor = gtPercepcion6
        numAncho = 11
        NUMEROS(numTexto, numValor, numAncho)
        txtGtPercepcion6 = numTexto
9975:
9980:
        ' Band values use width 14, giving five 14-character columns after the 15-character row
        ' label.
        numValor = trabR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTrabR1 = numTexto
        numValor = trabR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTrabR2 = numTexto
        numValor = trabR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTrabR3 = numTexto
        numValor = trabR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTrabR4 = numTexto
        numValor = trabR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTrabR5 = numTexto
        numValor = sueldoR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtSueldoR1 = numTexto
        numValor = perc3R1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc3R1 = numTexto
        numValor = aguinaldoR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtAguinaldoR1 = numTexto
        numValor = horasR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtHorasR1 = numTexto
        numValor = vacR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtVacR1 = numTexto
        numValor = primaVacR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaVacR1 = numTexto
        numValor = primaDomR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaDomR1 = numTexto
        numValor = perc1R1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc1R1 = numTexto
        numValor = perc2R1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc2R1 = numTexto
        numValor = perc4R1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc4R1 = numTexto
        numValor = ptuR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPtuR1 = numTexto
        numValor = indemR1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtIndemR1 = numTexto
        numValor = perc6R1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc6R1 = numTexto
        numValor = sueldoR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtSueldoR2 = numTexto
        numValor = perc3R2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc3R2 = numTexto
        numValor = aguinaldoR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtAguinaldoR2 = numTexto
        numValor = horasR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtHorasR2 = numTexto
        numValor = vacR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtVacR2 = numTexto
        numValor = primaVacR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaVacR2 = numTexto
        numValor = primaDomR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaDomR2 = numTexto
        numValor = perc1R2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc1R2 = numTexto
        numValor = perc2R2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc2R2 = numTexto
        numValor = perc4R2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc4R2 = numTexto
        numValor = ptuR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPtuR2 = numTexto
        numValor = indemR2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtIndemR2 = numTexto
        numValor = perc6R2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc6R2 = numTexto
        numValor = sueldoR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtSueldoR3 = numTexto
        numValor = perc3R3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc3R3 = numTexto
        numValor = aguinaldoR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtAguinaldoR3 = numTexto
        numValor = horasR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtHorasR3 = numTexto
        numValor = vacR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtVacR3 = numTexto
        numValor = primaVacR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaVacR3 = numTexto
        numValor = primaDomR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaDomR3 = numTexto
        numValor = perc1R3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc1R3 = numTexto
        numValor = perc2R3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc2R3 = numTexto
        numValor = perc4R3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc4R3 = numTexto
        numValor = ptuR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPtuR3 = numTexto
        numValor = indemR3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtIndemR3 = numTexto
        numValor = perc6R3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc6R3 = numTexto
        numValor = sueldoR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtSueldoR4 = numTexto
        numValor = perc3R4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc3R4 = numTexto
        numValor = aguinaldoR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtAguinaldoR4 = numTexto
        numValor = horasR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtHorasR4 = numTexto
        numValor = vacR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtVacR4 = numTexto
        numValor = primaVacR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaVacR4 = numTexto
        numValor = primaDomR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaDomR4 = numTexto
        numValor = perc1R4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc1R4 = numTexto
        numValor = perc2R4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc2R4 = numTexto
        numValor = perc4R4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc4R4 = numTexto
        numValor = ptuR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPtuR4 = numTexto
        numValor = indemR4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtIndemR4 = numTexto
        numValor = perc6R4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc6R4 = numTexto
        numValor = sueldoR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtSueldoR5 = numTexto
        numValor = perc3R5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc3R5 = numTexto
        numValor = aguinaldoR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtAguinaldoR5 = numTexto
        numValor = horasR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtHorasR5 = numTexto
        numValor = vacR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtVacR5 = numTexto
        numValor = primaVacR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaVacR5 = numTexto
        numValor = primaDomR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPrimaDomR5 = numTexto
        numValor = perc1R5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc1R5 = numTexto
        numValor = perc2R5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc2R5 = numTexto
        numValor = perc4R5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc4R5 = numTexto
        numValor = ptuR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPtuR5 = numTexto
        numValor = indemR5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtIndemR5 = numTexto
        numValor = perc6R5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtPerc6R5 = numTexto
        ' Each band total adds its thirteen category sums; percExtra1 to percExtra3 count toward
        ' acTotal for choosing the band but have no row here, so a band total can be lower than
        ' the sum of its employees' acTotal.
        numValor = sueldoR1 + perc3R1 + aguinaldoR1 + horasR1 + vacR1 + primaVacR1 + primaDomR1 + perc1R1 + perc2R1 + perc4R1 + ptuR1 + indemR1 + perc6R1
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTotalR1 = numTexto
        numValor = sueldoR2 + perc3R2 + aguinaldoR2 + horasR2 + vacR2 + primaVacR2 + primaDomR2 + perc1R2 + perc2R2 + perc4R2 + ptuR2 + indemR2 + perc6R2
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTotalR2 = numTexto
        numValor = sueldoR3 + perc3R3 + aguinaldoR3 + horasR3 + vacR3 + primaVacR3 + primaDomR3 + perc1R3 + perc2R3 + perc4R3 + ptuR3 + indemR3 + perc6R3
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTotalR3 = numTexto
        numValor = sueldoR4 + perc3R4 + aguinaldoR4 + horasR4 + vacR4 + primaVacR4 + primaDomR4 + perc1R4 + perc2R4 + perc4R4 + ptuR4 + indemR4 + perc6R4
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTotalR4 = numTexto
        numValor = sueldoR5 + perc3R5 + aguinaldoR5 + horasR5 + vacR5 + primaVacR5 + primaDomR5 + perc1R5 + perc2R5 + perc4R5 + ptuR5 + indemR5 + perc6R5
        numAncho = 14
        NUMEROS(numTexto, numValor, numAncho)
        txtTotalR5 = numTexto
        If sred = 2 Then GoTo 9981
        ' Each label is 15 characters, and for the PERCEA captions that is the 9-character caption
        ' plus 6 spaces, which keeps the columns aligned.
        List1.Items.Add("                   1 MINIMOS  +1..3 MINIMOS +3..5 MINIMOS +5.10 MINIMOS   +10 MINIM0S")
        List1.Items.Add("")
        List1.Items.Add("TRABAJADORES   " & txtTrabR1 & txtTrabR2 & txtTrabR3 & txtTrabR4 & txtTrabR5)
        List1.Items.Add("")
        List1.Items.Add("Sueldo         " & txtSueldoR1 & txtSueldoR2 & txtSueldoR3 & txtSueldoR4 & txtSueldoR5)
        List1.Items.Add(iput5 & "      " & txtPerc3R1 & txtPerc3R2 & txtPerc3R3 & txtPerc3R4 & txtPerc3R5)
        List1.Items.Add("Aguinaldo      " & txtAguinaldoR1 & txtAguinaldoR2 & txtAguinaldoR3 & txtAguinaldoR4 & txtAguinaldoR5)
        List1.Items.Add("HORAS EXTRAS   " & txtHorasR1 & txtHorasR2 & txtHorasR3 & txtHorasR4 & txtHorasR5)
        List1.Items.Add("Vacaciones     " & txtVacR1 & txtVacR2 & txtVacR3 & txtVacR4 & txtVacR5)
        List1.Items.Add("PRIMA VACACION " & txtPrimaVacR1 & txtPrimaVacR2 & txtPrimaVacR3 & txtPrimaVacR4 & txtPrimaVacR5)
        List1.Items.Add("PRIMA DOMINGO  " & txtPrimaDomR1 & txtPrimaDomR2 & txtPrimaDomR3 & txtPrimaDomR4 & txtPrimaDomR5 & sufijoDomingo)
        List1.Items.Add(iput7 & "      " & txtPerc1R1 & txtPerc1R2 & txtPerc1R3 & txtPerc1R4 & txtPerc1R5)
        List1.Items.Add(iput6 & "      " & txtPerc2R1 & txtPerc2R2 & txtPerc2R3 & txtPerc2R4 & txtPerc2R5)
        List1.Items.Add(iput4 & "      " & txtPerc4R1 & txtPerc4R2 & txtPerc4R3 & txtPerc4R4 & txtPerc4R5)
        List1.Items.Add("PTU            " & txtPtuR1 & txtPtuR2 & txtPtuR3 & txtPtuR4 & txtPtuR5)
        List1.Items.Add("INDEMNIZACIONES" & txtIndemR1 & txtIndemR2 & txtIndemR3 & txtIndemR4 & txtIndemR5)
        List1.Items.Add(iput2 & "      " & txtPerc6R1 & txtPerc6R2 & txtPerc6R3 & txtPerc6R4 & txtPerc6R5)
        List1.Items.Add("")
        List1.Items.Add("TOTALES        " & txtTotalR1 & txtTotalR2 & txtTotalR3 & txtTotalR4 & txtTotalR5)
        GoTo 10000
9981:
        ' The printing path draws the header at label 9030 first, which then jumps to 9982 for the
        ' table rows.
        GoTo 9030
9982:
        ' Each row moves one line lower; HasMorePages is never set here, so the whole table is
        ' drawn on this single page.
        v = v + v1
        e1.Graphics.DrawString(ware & "                        1 MINIMOS  +1..3 MINIMOS +3..5 MINIMOS +5.10 MINIMOS   +10 MINIM0S", fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "", fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     TRABAJADORES   " & txtTrabR1 & txtTrabR2 & txtTrabR3 & txtTrabR4 & txtTrabR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "", fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     Sueldo         " & txtSueldoR1 & txtSueldoR2 & txtSueldoR3 & txtSueldoR4 & txtSueldoR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & iput5 & "      " & txtPerc3R1 & txtPerc3R2 & txtPerc3R3 & txtPerc3R4 & txtPerc3R5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     Aguinaldo      " & txtAguinaldoR1 & txtAguinaldoR2 & txtAguinaldoR3 & txtAguinaldoR4 & txtAguinaldoR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     HORAS EXTRAS   " & txtHorasR1 & txtHorasR2 & txtHorasR3 & txtHorasR4 & txtHorasR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     Vacaciones     " & txtVacR1 & txtVacR2 & txtVacR3 & txtVacR4 & txtVacR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     PRIMA VACACION " & txtPrimaVacR1 & txtPrimaVacR2 & txtPrimaVacR3 & txtPrimaVacR4 & txtPrimaVacR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     PRIMA DOMINGO  " & txtPrimaDomR1 & txtPrimaDomR2 & txtPrimaDomR3 & txtPrimaDomR4 & txtPrimaDomR5 & sufijoDomingo, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & iput7 & "      " & txtPerc1R1 & txtPerc1R2 & txtPerc1R3 & txtPerc1R4 & txtPerc1R5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & iput6 & "      " & txtPerc2R1 & txtPerc2R2 & txtPerc2R3 & txtPerc2R4 & txtPerc2R5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & iput4 & "      " & txtPerc4R1 & txtPerc4R2 & txtPerc4R3 & txtPerc4R4 & txtPerc4R5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     PTU            " & txtPtuR1 & txtPtuR2 & txtPtuR3 & txtPtuR4 & txtPtuR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     INDEMNIZACIONES" & txtIndemR1 & txtIndemR2 & txtIndemR3 & txtIndemR4 & txtIndemR5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     " & iput2 & "      " & txtPerc6R1 & txtPerc6R2 & txtPerc6R3 & txtPerc6R4 & txtPerc6R5, fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "", fontx, System.Drawing.Brushes.Black, TcL, v)
        v = v + v1
        e1.Graphics.DrawString(ware & "     TOTALES        " & txtTotalR1 & txtTotalR2 & txtTotalR3 & txtTotalR4 & txtTotalR5, fontx, System.Drawing.Brushes.Black, TcL, v)
10000:
        ' Clears every total, then leaves through label 9453 to the cleanup at 15000.
        gtSueldo = 0
        gtHorasExtras = 0
        gtPercepcion3 = 0
        gtPrimaDominical = 0
        gtVacaciones = 0
        gtAguinaldo = 0
        gtTotal = 0
        gtOtros = 0
        gtPrimaVacacional = 0
        gtOtro2 = 0
        extraTotal1 = 0
        extraTotal2 = 0
        extraTotal3 = 0
        extraTotal4 = 0
        extraTotal5 = 0
        gtPercepcion1 = 0
        gtPercepcion2 = 0
        gtPercepcion4 = 0
        gtPtu = 0
        gtIndemnizacion = 0
        gtPercepcion6 = 0
10010:
        totalA = 0
        totalB = 0
        totalC = 0
10020:
        acSueldo = 0
        acHorasExtras = 0
        acPercepcion3 = 0
        acPrimaDominical = 0
        acVacaciones = 0
        acAguinaldo = 0
        acTotal = 0
        acOtros = 0
        acPrimaVacacional = 0
        acOtro2 = 0
        acPercepcion1 = 0
        acPercepcion2 = 0
        acPercepcion4 = 0
        acPtu = 0
        acIndemnizacion = 0
        acPercepcion6 = 0
10040:
        gtSueldo = 0
        gtHorasExtras = 0
        gtPercepcion3 = 0
        gtPrimaDominical = 0
        gtVacaciones = 0
        gtAguinaldo = 0
        gtTotal = 0
        gtOtros = 0
        gtPrimaVacacional = 0
        gtOtro2 = 0
        gtPercepcion1 = 0
        gtPercepcion2 = 0
        gtPercepcion4 = 0
        gtPtu = 0
        gtIndemnizacion = 0
        gtPercepcion6 = 0
10050:
        GoTo 9453
19000:
        ' Looks up the department of the current record, starting again from the first department
        ' record each time.
        ut = 1
        GoTo 20040
19001:
        diasPeriodo = Val(pass1)
19010:
        ' Weekly-style codes 4, 5 or 6 scale days to 7: pass1 06 with waf91 12 gives 7 / 6 × 12 =
        ' 14.
        If diasPeriodo = 4 Or diasPeriodo = 6 Or diasPeriodo = 5 Then diasCalculados = 7 / diasPeriodo * waf91
19020:
        ' Code 10 keeps the day count unchanged.
        If diasPeriodo = 10 Then diasCalculados = 10 / diasPeriodo * waf91
19030:
        ' Codes 13 and 15 scale to 15: 13 worked days under code 13 give 15; any other code leaves
        ' diasCalculados at its previous value.
        If diasPeriodo = 13 Or diasPeriodo = 15 Then diasCalculados = 15 / diasPeriodo * waf91
19040:
        GoTo 9526
20040:
        ' If the department is missing, un = 1 and pass1 keeps the value left by the last
        ' successful lookup.
        If ut > LOF(4) / 150 Then
            un = 1
            GoTo 19001
        End If
20050:
        FileGet(4, waf2, ut, True)
20070:
        If Mid(waf2, 4, 2) <> waf90 Then GoTo 20110
20080:
        pass1 = Mid(waf2, 132, 2)
        un = 0
        GoTo 19001
20110:
        ut = ut + 1
        GoTo 20040
15000:
        ' Closes every channel and deletes the scratch NOMAS file.
        FileClose()
        If Dir(La400.Text & "NOMAS" & estring1 & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & estring1 & ".TXT")
16000:
        ' Final step on every normal exit: hides the progress bar and removes the duro642 marker
        ' so that another run can start.
        List1.Focus()
        ProgressBar1.Visible = False
        If Dir(La400.Text & "duro642" & estring1 & ".txt") <> "" Then Kill(La400.Text & "duro642" & estring1 & ".txt")
11112:

    End Sub
End Class
