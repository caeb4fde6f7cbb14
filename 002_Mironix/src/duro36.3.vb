' Has the signature of a print-page handler and prints a vacation report, or adds its lines to
' List1 when the mode value altcod read from RECORD1.TXT is 1. On a fresh run it copies records
' from the NOM file named by FEDIA into the work file NOMAS, keeping those dated within the Combo2
' to Combo3 range that pass the department-group, department or employee-key filter; later pages
' read only NOMAS. Each NOMAS record is paired with the MSTNOM record of the same key and the
' MSTDEP record of its department, its amounts go into per-key subtotals and run totals, and one
' line per record is drawn. The place to resume is kept in R, s, LAVE and ANT, and a page ends
' with HasMorePages once the counted lines pass the LINEAS.TXT limit. A duro362 marker file keeps
' runs for the same company from overlapping and is removed when the method leaves through label
' 16000.
Partial Public Class duro36
    Inherits System.Windows.Forms.Form

    Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim manciota As String
        Dim FECALTA4, FECALTA5 As String
        Dim FALTAGR, INHA, DESGASTE, DESGASTE1 As Object
        Dim VINNAC, VINNAC1, DIAS3 As Object
        Dim TTSALDO, RECORD1, ADD As Double
        Dim conc1, cocycocy, cocycocy1 As String
        Dim MAXDIASM, sumaDias, vacprop As Double
        Dim NUME As String
        Dim NUMD, DECD As Double
        Dim ctaanv As Double
        Dim PMP, NOMBRE, NOMBREANT, nomEmp As String
        Dim TABMST1 As Double
        Dim CLAVE, CLAVEB, CLAVET, CLAVEMST, clavemp As String
        Dim TABSAL, TABSAL1 As Double
        Dim GroupD, GroupIn, descri, EMP, EDO As String
        Dim ND, DIASEMANA, DIASEMANA1 As Double
        Dim FECHI, FECHF, FECHAI, FECHAF, FECHA, MMA, MESS As String
        Dim depa, clavsel, dep, diacato, TRI, reparto, clav1a, arc As String
        Dim HEXENT, TABGRPO As Double
        Dim Fs, Fi, Lf, Li, Su, LN As Double
        Dim Ld, Le As Single
        Dim atrasprod, acx, arbolsal, arbolpri, altocod, linfin, linini, acx1, acx2, acy, Negritas As Double
        Dim letra As String
        Dim altcod, neto, dd, V As Double
        Dim AL1 As Single
        Dim VIN, VINNAC2, VINNAC3, DIASVAC As Double
        Dim ANIOS, ANIOS1, ANIOSD, OPCTA As Double
        Dim fecgrp, fechoy, fecaux As String
        Dim pos As Double
        Dim DIAS, NUMERONOV, NOVITT41 As String
        Dim DIAS4, DIAS5, MAXDIAS, HORAS, MINUTOS As Double
        Dim FECING, FECBAJ, FECING1, FECBAJ1, FECALTA, SIGLO, SIGLO1 As String
        Dim pp, TP, vpp, ddr, ag, clra As String
        Dim pp1, TP1, vpp1, dd1a, ag1, clra1 As String
        Dim campos, OEMPRE, DIREC, DIREC1, MCIA, CO As String
        Dim ne, xdep, ig, tabmst, ind1, xtab, vln As Double
        Dim R1, R3, TP2, XX2, XX3, R0, ff, rr, AGREGASALTO As Double
        Dim editfec, editfec74, hh, jj, coma, Edit As String
        Dim UXMES, UXMES1, UXMES2, UXMES3, Salario, Salario1 As String
        Dim PMP1 As Double
        Dim Diasd, Diasd1, Diasd2, Diasd3, Diasd4, Diasd5, Foper, VACAR, mesnoa As String
        Dim DMELIAD, HLABOR, DIAREM, VACAP1, DIASDIVA As String
        Dim val44, val45, val46, val47, val48, val49 As String
        Dim VAC, VACAP2, VACAP3, Vdias, FONAC, infona, jubila, Perdidos, SPT6, SE, SQLet As String
        Dim faltante, sobrante, consta, vaconst, comi, bonos As String
        Dim cdd1, cdd2, cdd3, cdd4, cdd5, cdd6, cdd7, cdd8, cdd9, cdd10 As String
        Dim Total_Salario, HNOR, HDOB, HTRI As String
        Dim NUMERODI, NUMERODI1, NUMERODI2, NUMERODI3 As String
        Dim NUMEROT, NUMEROT1, NUMEROT2, NUMEROT3, NUMEROT4, NUMEROT5, NUMEROT6, NUMEROT7, NUMEROT8, NUMEROT9 As String
        Dim NUMEROT10, NUMEROT11, NUMEROT12, NUMEROT13, NUMEROT14, NUMEROT15, NUMEROT16, NUMEROT17, NUMEROT18, NUMEROT19 As String
        Dim NUMEROT20, NUMEROT21, NUMEROT22, NUMEROT23, NUMEROT24, NUMEROT25, NUMEROT26, NUMEROT27, NUMEROT28, NUMEROT29 As String
        Dim NUMEROT30, NUMEROT31, NUMEROT32, NUMEROT33, NUMEROT34, NUMEROT35, NUMEROT36, NUMEROT37, NUMEROT38, NUMEROT39 As String
        Dim NUMEROT40, NUMEROT41, NUMEROT42, NUMEROT43, NUMEROT44, NUMEROT45, NUMEROT46, NUMEROT47, NUMEROT48 As String
        Dim NUMEROTHN, NUMEROTHD, NUMEROTHT As String
        Dim NUMERODI4, NUMERODI5, NUMERODI6, NUMERODI7 As String
        Dim NUMEROTT1, NUMEROTT2, NUMEROTT3, NUMEROTT3A, NUMEROTT4, NUMEROTT5, NUMEROTT6, NUMEROTT7, NUMEROTT8, NUMEROTT9 As String
        Dim NUMEROTT10, NUMEROTT11, NUMEROTT12, NUMEROTT13, NUMEROTT14, NUMEROTT15, NUMEROTT16, NUMEROTT17, NUMEROTT18, NUMEROTT19 As String
        Dim NUMEROTT20, NUMEROTT21, NUMEROTT22, NUMEROTT23, NUMEROTT24, NUMEROTT25, NUMEROTT26, NUMEROTT27, NUMEROTT28, NUMEROTT29 As String
        Dim NUMEROTT30, NUMEROTT31, NUMEROTT32, NUMEROTT33, NUMEROTT34, NUMEROTT35, NUMEROTT36, NUMEROTT37, NUMEROTT38, NUMEROTT39 As String
        Dim NUMEROTT40, NUMEROTT41, NUMEROTT42, NUMEROTT43, NUMEROTT44, NUMEROTT45, NUMEROTT46, NUMEROTT47, NUMEROTT48 As String
        Dim NUMEROTTH, NUMEROTHDO, NUMEROTTHT As String

        ' TRI, the first value in MCIA.TXT of the working directory, is joined into every company
        ' file name below, so each company has its own NOMAS, duro362, errorred and data files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, TRI)
        FileClose(1)
        ' Until the duro362 file is made, any run-time error in this method jumps to label 11111,
        ' shows the other-user message and leaves. After that, label 11113 shows the error, closes
        ' the files and removes NOMAS and the duro362 file through label 16000.
        On Error GoTo 11111
        ' The five-character text is the only record written to the two errorred files, and the
        ' record length of 5 in their FileOpen calls matches it.
        Dim nootro As String = Space(5)
        nootro = "Error"
        Dim intento As Double = 1
        ' Five rounds of write, delete and rename on the errorred pair act as a probe: if another
        ' process holds either file, a step raises an error and the other-user handler takes over.
        ' Five clean rounds close all files and continue at label 1.
        Do
            FileOpen(1, La400.Text + "errorred" + TRI + ".txt", OpenMode.Random, , , 5)
            FilePut(1, nootro, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + TRI + ".txt", OpenMode.Random, , , 5)
            FilePut(1, nootro, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + TRI + ".txt")
            Rename(La400.Text + "errorred1" + TRI + ".txt", La400.Text + "errorred" + TRI + ".txt")
            intento = intento + 1
        Loop While intento <= 5
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
11113:
        MsgBox(Err.Description)
        FileClose()
        If Dir(La400.Text + "NOMAS" + TRI + ".TXT") <> "" Then Kill(La400.Text + "NOMAS" + TRI + ".TXT")
        GoTo 16000
1:
        ' Spins until no duro362 file exists for this company, then creates one holding a single
        ' line as the mark that this run owns the company files; label 16000 deletes it again.
        Do While Dir(La400.Text + "duro362" + TRI + ".txt") <> ""
        Loop

        FileOpen(1, La400.Text + "duro362" + TRI + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        ' An employee key in Text4 with no department in Text3 is treated as department 00, which
        ' label 315 and the filter at label 1611 take as any department, so the key alone is
        ' matched.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
            Text3.Text = "00"
        End If

        Dim FECH As String = Combo2.Text
        ' FECHAS leaves V at zero when the start date in Combo2 is accepted; any other value shows
        ' the message, selects the whole date text for retyping and leaves through label 16000,
        ' which also removes the marker file.
        FECHAS(FECH, V)
        If V = 0 Then
            GoTo 12
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            GoTo 16000
        End If
12:
        FECH = Combo3.Text
        ' The end date in Combo3 gets the same check before the report starts.
        FECHAS(FECH, V)
        If V = 0 Then
            GoTo 20
        Else
            MsgBox("La fecha esta incorrecta")
            Combo3.Focus()
            Combo3.SelectionStart = 0
            Combo3.SelectionLength = Len(Combo3.Text)
            GoTo 16000
        End If
20:

        List1.Items.Clear()
        label7.Text = "" : Label8.Text = "" : Label9.Text = ""
10:
        ' titulob is the concept title placed in both the on-screen column labels and the printed
        ' heading row.
        Dim titulob As String = "    Vacaciones     "
        Dim clav As String = "22"
        If clav = "" Or clav = "  " Then
            FileClose()
            MsgBox("NO HA SELECCIONADO EL CONCEPTO")
        Else

            ' clav is fixed at 22 here, so neto and dd point the check at label 1512 at the
            ' 12-character field starting at column 47; period records whose value there is zero
            ' are never copied to NOMAS.
            If clav = "22" Then
                neto = 47 : dd = 12
            End If

            ' Each buffer has the record length of the file it reads: 600 for NOM, NOMAS and
            ' MSTNOM, 150 for MSTDEP, 72 for DEDUCA and PERCEA, 325 for CIA.
            Dim CAMPOMST As String = Space(600) 'pone por default la longitud del campo
            Dim LINEA As String = Space(600) 'pone por default la longitud del campo
            Dim CAMPODEP As String = Space(150)
            Dim CAMPOPRE As String = Space(600)
            Dim CAMPOREC As String = Space(72)
            Dim CAMPOREC1 As String = Space(72)
            Dim CAMPOCIA As String = Space(325)

            ' altcod selects the output: 1 sends lines to List1 instead of the page, 2 also prints
            ' a line for each master record during the walk at label 3690, and other values print
            ' the report while master lines go to List1.
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
            Input(1, altcod)
            FileClose(1)
            FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
            Input(1, letra)
            FileClose(1)
            ' LINEAS.TXT is read positionally, so its values must stay in this order; altocod is
            ' the number of counted lines per page checked at label 4000, acy the number of spaces
            ' put before every printed line, and a nonzero Negritas picks the bold font.
            FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
            Input(1, atrasprod)
            Input(1, acx)
            Input(1, arbolsal)
            Input(1, arbolpri)
            Input(1, altocod)
            Input(1, linfin)
            Input(1, linini)
            Input(1, acx1)
            Input(1, acx2)
            Input(1, acy)
            Dim espacio1 As String = Space(acy)
            Input(1, Negritas)
            FileClose(1)

            ' FONTS.TXT is also read in fixed order; Ld gives the point size of the report font
            ' built below.
            FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
            Input(1, Fs)
            Input(1, Fi)
            Input(1, Lf)
            Input(1, Li)
            Input(1, Ld)
            Input(1, Le)
            Input(1, Su)
            Input(1, LN)
            FileClose(1)

            ' Text starts 100 units left of the margin box; y starts one line height down, and
            ' every drawn line first adds FontHeight, so lines stack one font height apart.
            Dim x As Single = e1.MarginBounds.Left
            Dim FontHeight As Single
            Dim x1 As Single = e1.MarginBounds.Left - 100
            Dim letraB As Font
            If Negritas = 0 Then
                letraB = New Font(letra, Ld, FontStyle.Regular)
            Else
                letraB = New Font(letra, Ld, FontStyle.Bold)
            End If

            Dim y As Single = letraB.GetHeight(e1.Graphics)
            FontHeight = letraB.GetHeight(e1.Graphics)

            If altcod = 1 Or altcod = 3 Then
            Else
5:
            End If
30:
31:
            ' A nonzero TABGRPO from GRUPO.TXT turns on the department-group filter taken from
            ' Text2 at label 270.
            FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
            Input(1, TABGRPO)
            FileClose(1)
34:
41:
            FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
            Input(1, HEXENT)
            FileClose(1)
            ' reparto decides at label 5235 whether the minutes part of the time field is divided
            ' by 100 or by 60.
            FileOpen(1, La400.Text + "RAM1.TXT", OpenMode.Input)
            Input(1, reparto)
            FileClose(1)
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, TRI)
            FileClose(1)
            FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
            Input(1, FALTAGR)
            FileClose(1)
            FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
            Input(1, INHA)
            FileClose(1)
            FileOpen(1, La400.Text + "DIAREN" + TRI + ".TXT", OpenMode.Input)
            Input(1, DESGASTE)
            FileClose(1)
            DESGASTE = 1
            If DESGASTE = 0 Then
                DESGASTE1 = 1
            Else
                DESGASTE1 = 0
            End If
70:
            ' Record 1 of DEDUCA holds six 9-character fields spaced 12 characters apart, at
            ' columns 1, 13, 25, 37, 49 and 61; PERCEA below has the same layout.
            FileOpen(1, La400.Text + "DEDUCA" + TRI + ".TXT", OpenMode.Random, , , 72)
            FileGet(1, CAMPOREC1, 1, True)
            FileClose()
            pp = Mid(CAMPOREC1, 1, 9)
            TP = Mid(CAMPOREC1, 13, 9)
            vpp = Mid(CAMPOREC1, 25, 9)
            ddr = Mid(CAMPOREC1, 37, 9)
            ag = Mid(CAMPOREC1, 49, 9)
            clra = Mid(CAMPOREC1, 61, 9)
            FileClose(1)
92:
            FileOpen(1, La400.Text + "PERCEA" + TRI + ".TXT", OpenMode.Random, , , 72)
            FileGet(1, CAMPOREC, 1, True)
            FileClose()
            pp1 = Mid(CAMPOREC, 1, 9)
            TP1 = Mid(CAMPOREC, 13, 9)
            vpp1 = Mid(CAMPOREC, 25, 9)
            dd1a = Mid(CAMPOREC, 37, 9)
            ag1 = Mid(CAMPOREC, 49, 9)
            clra1 = Mid(CAMPOREC, 61, 9)
            FileClose(1)
100:
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, TRI)
            FileClose(1)
            ne = 1
            Dim arrend(100) As String
150:
            ' Record 1 of the CIA file gives the heading data: from its first 255 characters,
            ' columns 58, 86 and 114 yield three 15-character fields, and campos is then cut to
            ' its first 40 characters, which form the company line of every page header.
            FileOpen(1, La400.Text + "CIA" + TRI + ".TXT", OpenMode.Random, , , 325)
            FileGet(1, CAMPOCIA, 1, True)
            campos = Strings.Left(CAMPOCIA, 255)
            FileClose(1)
155:
            OEMPRE = Mid(campos, 58, 15)
            DIREC = Mid(campos, 86, 15)
            DIREC1 = Mid(campos, 114, 15)
            campos = Mid(campos, 1, 40)
            FileClose(1)
            MCIA = "0000000000"
130:
            ' The last two characters of the FEDIA value name the file NOM<xx><TRI>.TXT that label
            ' 1460 selects from.
            FileOpen(1, La400.Text + "FEDIA" + TRI + ".TXT", OpenMode.Input)
            Input(1, diacato)
            FileClose(1)
140:
            ' Channel 2 reads MSTNOM and channel 4 reads MSTDEP for the rest of the call; both
            ' stay open until a FileClose at label 4250 or 15000. CO is the last character of
            ' Combo4, with a space put in front so an empty box yields a space; T means totals
            ' only.
            FileOpen(2, La400.Text + "MSTNOM" + TRI + ".TXT", OpenMode.Random, , , 600)
            FileOpen(4, La400.Text + "MSTDEP" + TRI + ".TXT", OpenMode.Random, , , 150)
            CO = Strings.Right(" " & Combo4.Text, 1) 'oprint o pantalla
270:
            ' With a group filter, the department scan at label 2040 runs with ig 1: every MSTDEP
            ' record whose columns 6-7 equal the two-digit group adds its columns 4-5 to arrend,
            ' and control comes back to label 312. The selection at label 1640 then accepts only
            ' those departments. An empty Text2 skips the filter.
            If TABGRPO = 0 Then
            Else
                dep = Text2.Text
290:
                If dep = "" Then
                    GoTo 300
                End If
                dep = Strings.Right("00" & dep, 2)
                xdep = 1
                ig = 1
                GoTo 2040
            End If
300:
            ' clavsel joins the department in Text3 and the employee key in Text4, so 05 and 123
            ' give 05123; when both are empty, all key filtering is skipped.
            clavsel = Text3.Text + Text4.Text
312:
            If clavsel = "" Then
                GoTo 320
            End If
313:
            AL1 = 0
            xtab = 0
            ind1 = 1
314:
            ' Department 00 means no department restriction. Any other value must exist in MSTDEP,
            ' which the scan at label 2040 with ig 2 checks, storing its name in descri for the
            ' page header; a miss sets tabmst and stops the report at label 317.
            depa = Strings.Left(clavsel, 2)
            depa = Strings.Right("00" & depa, 2)
315:
            If depa = "00" Then
                GoTo 320
            End If
316:
            xdep = 1
            ig = 2
            GoTo 2040
317:
            If tabmst = 1 Then
                tabmst = 0
                MsgBox("El Departamento no existe.")
                GoTo 15000
            End If
320:
            ' Combo dates come as DDMMYY; a year of 25 or below is placed in the 2000s and
            ' anything above in the 1900s, giving DDMMYYYY for the header. For example 150324
            ' becomes 15032024 and 010199 becomes 01011999.
            FECHI = Combo2.Text
            FECHAI = FECHI
            FECHF = Combo3.Text
            FECHAF = FECHF
            If Strings.Right(FECHAI, 2) <= "25" Then
                SIGLO = "20"
            Else
                SIGLO = "19"
            End If
            FECHAI = Strings.Left(FECHAI, 4) & SIGLO & Strings.Right(FECHAI, 2)
            If Strings.Right(FECHAF, 2) <= "25" Then
                SIGLO = "20"
            Else
                SIGLO = "19"
            End If
            FECHAF = Strings.Left(FECHAF, 4) & SIGLO & Strings.Right(FECHAF, 2)
1390:
1400:
            arc = "NOM" & Strings.Right(diacato, 2) & TRI & ".TXT"
1460:
            ' An empty NOM file leaves nothing to print and ends the call; otherwise the progress
            ' bar counts its 600-byte records.
            FileOpen(3, La400.Text + arc, OpenMode.Random, , , 600)
            R3 = 1
            If LOF(3) / 600 = 0 Then
                FileClose()
                GoTo 16000
            Else : ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = LOF(3) / 600
                ProgressBar1.Visible = True
            End If
1470:
            ' NOMAS is rebuilt only on the first page of a fresh run. Combo5 set to S reuses the
            ' NOMAS left from before, and R above zero means a later page of the current run; in
            ' both cases the selection loop is skipped and printing starts at label 9000.
            If Combo5.Text <> "S" And R <= 0 And Dir(La400.Text + "NOMAS" + TRI + ".TXT") <> "" Then Kill(La400.Text + "NOMAS" + TRI + ".TXT")
            FileOpen(1, La400.Text + "NOMAS" + TRI + ".TXT", OpenMode.Random, , , 600)
            R1 = 1
            TP2 = 0
            ind1 = 1
            XX2 = 1
1480:
            editfec74 = "######.##"
            editfec = "#####.##"
1490:
            ' The bounds are turned from DDMMYY into YYMMDD so that plain string comparison orders
            ' the dates: 150324 becomes 240315. Record dates are turned the same way at label
            ' 1570.
            FECHI = Strings.Right(FECHI, 2) & Mid(FECHI, 3, 2) & Strings.Left(FECHI, 2)
            FECHF = Strings.Right(FECHF, 2) & Mid(FECHF, 3, 2) & Strings.Left(FECHF, 2)
            If Combo5.Text = "S" Then
                XX2 = 1
                GoTo 9000
            End If
            If R > 0 Then
                GoTo 9000
            End If
1500:
            ' Selection loop over the NOM file: R3 walks every record in turn, and XX2 is the next
            ' free record number in NOMAS.
            If R3 > LOF(3) / 600 Then
                XX2 = 1
                GoTo 9000
            End If
1510:
            FileGet(3, CAMPOPRE, R3, True)
            If clav = "09" Then
            Else
                If clav = "08" Then
                Else
                    GoTo 1512
                End If
1511:
                If Val(Mid(CAMPOPRE, 18, 8)) = 0 Then
                    GoTo 1700
                End If
                GoTo 1540
1512:
                If Val(Mid(CAMPOPRE, neto, dd)) = 0 Then
                    GoTo 1700
                End If
            End If
1540:
            ' clav1a is the department in columns 191-192 followed by the employee key in columns
            ' 1-4, which is the form clavsel is compared with; the record date in columns 12-17 is
            ' reversed to YYMMDD below.
            clav1a = Mid(CAMPOPRE, 191, 2) & Mid(CAMPOPRE, 1, 4)
1550:
            FECHA = Mid(CAMPOPRE, 12, 6)
1570:
            FECHA = Strings.Right(FECHA, 2) & Mid(FECHA, 3, 2) & Mid(FECHA, 1, 2)
1580:
            ' The jump passes through the month table at label 1720 and returns to label 1581
            ' before the filters at label 1600.
            GoTo 1720
1581:
            DIASEMANA1 = Val(Strings.Left(FECHA, 2))
1590:
            If DIASEMANA < 0 Then
                MMA = Mid(FECHA, 3, 2)
                MMA = Val(MMA)
                MMA = MMA + 1
                MMA = Str(CDbl(MMA))
                MMA = Strings.Right("00" & Strings.Right(MMA, Len(MMA) - 1), 2)
                Mid(FECHA, 3, 2) = MMA
            End If
1600:
            ' Filters in order: a department group goes to label 1640, no key to label 1630 for
            ' the date range alone, department 00 to label 1612 for a key prefix in any
            ' department, and anything else to label 1620 for department plus key prefix. Every
            ' branch also requires the record date within FECHI to FECHF, both ends included.
            If dep = "" Then
            Else
                GoTo 1640
            End If
1610:
            If clavsel = "" Then
            Else
1611:
                If depa = "00" Then
                Else
                    GoTo 1620
                End If
1612:
                ' For department 00 the key part of clavsel is compared with the start of the
                ' employee key: clavsel 0012 matches keys beginning with 12 in any department.
                If FECHA >= FECHI And FECHA <= FECHF And Mid(clav1a, 3, Len(clavsel) - 2) = Strings.Right(clavsel, Len(clavsel) - 2) Then
                    GoTo 1680
                Else
                    GoTo 1700
                End If

1620:
                ' Otherwise the whole clavsel must be a prefix of department plus key: 05 takes
                ' all of department 05, and 05123 takes keys starting with 123 in department 05.
                If FECHA >= FECHI And FECHA <= FECHF And Mid(clav1a, 1, Len(clavsel)) = clavsel Then
                    GoTo 1680
                Else
                    GoTo 1700
                End If
            End If
1630:
            If FECHA >= FECHI And FECHA <= FECHF Then
                GoTo 1680
            Else
                GoTo 1700
            End If
1640:
            ' arrend holds the ne-1 departments collected at label 2090; when none were collected
            ' the loop does not run and no record is selected.
            For vln = 1 To ne - 1
1650:
                If FECHA >= FECHI And FECHA <= FECHF And Mid(clav1a, 1, 2) = arrend(vln) Then
                    GoTo 1680
                End If
1660:
            Next vln
1670:
            GoTo 1700
1680:
            LINEA = CAMPOPRE
            ND = ND + 1
            ' ND counts every matching record, but a record with 9 at column 500 is not written to
            ' NOMAS.
            If Mid(CAMPOPRE, 500, 1) = "9" Then
            Else
1690:
                FilePut(1, LINEA, CInt(XX2), True)
                XX2 = XX2 + 1
            End If
1700:
            ProgressBar1.Value = R3
            R3 = R3 + 1
            GoTo 1500
1720:
            MESS = Mid(FECHA, 3, 2)
1730:
            If MESS = "01" Then
                MESS = 31
            End If
1740:
            If MESS = "02" Then
                MESS = 28
            End If
1750:
            If MESS = "03" Then
                MESS = 31
            End If
1760:
            If MESS = "04" Then
                MESS = 30
            End If
1770:
            If MESS = "05" Then
                MESS = 31
            End If
1780:
            If MESS = "06" Then
                MESS = 30
            End If
1790:
            If MESS = "07" Then
                MESS = 31
            End If
1800:
            If MESS = "08" Then
                MESS = 31
            End If
1810:
            If MESS = "09" Then
                MESS = 30
            End If
1820:
            If MESS = "10" Then
                MESS = 31
            End If
1830:
            If MESS = "11" Then
                MESS = 30
            End If
1840:
            If MESS = "12" Then
                MESS = 31
            End If
1850:
            GoTo 1581
2040:
            ' Linear scan of MSTDEP from record xdep, shared by the group filter (ig 1) and the
            ' department check (ig 2). Reading past the last 150-byte record sets tabmst to 1, and
            ' label 2111 returns to the caller that ig names.
            If xdep > LOF(4) / 150 Then
                tabmst = 1
                GoTo 2111
            End If
2050:
            FileGet(4, CAMPODEP, xdep, True)
2060:
            ' An empty depa means the group filter is running, so every record of the group is
            ' gathered instead of stopping at the first. Otherwise the first record whose columns
            ' 4-5 equal depa supplies descri and GroupD and ends the scan.
            If depa = "" Then
            Else
2070:
                If Mid(CAMPODEP, 4, 2) = depa Then
                Else
                    GoTo 2110
                End If
2080:
                descri = Mid(CAMPODEP, 12, 40)
                GoTo 2100
            End If
2090:
            If Mid(CAMPODEP, 6, 2) = dep Then
                GroupD = Mid(CAMPODEP, 132, 2)
                arrend(ne) = Mid(CAMPODEP, 4, 2)
                ' The header text for a group is built from columns 82-91 and 134-150 of each
                ' matching department record; every later match overwrites it, so the last match
                ' is the one shown.
                descri = Mid(CAMPODEP, 82, 10) & Mid(CAMPODEP, 134, 17)
                ne = ne + 1
                GoTo 2110
            Else
                GoTo 2110
            End If
2100:
            GroupD = Mid(CAMPODEP, 132, 2)
            tabmst = 0
            GoTo 2111
2110:
            xdep = xdep + 1
            GoTo 2040
2111:
            If ig = 1 Then
                GoTo 312
            End If
            If ig = 2 Then
                GoTo 317
            End If
9000:
9020:
            ' HO, the page number printed in the header, rises once per call, which is once per
            ' page. R then moves to the NOMAS record this page starts with: from 0 to 1 on a fresh
            ' run, or after a break to the record left by the adjustments at label 55.
            HO = HO + 1
            XX3 = 1
            hh = Space(2)
            jj = Space(1)
            coma = Space(3)
            Edit = "##.##"
            R0 = 1
            ff = 1
            ind1 = 1
            If LOF(1) / 600 = 0 Then
            Else
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = LOF(1) / 600
                ProgressBar1.Visible = True
            End If
9022:
            R = R + 1
            rr = 2
            FileOpen(5, La400.Text + "DATOS.TXT", OpenMode.Output)
            If altcod = 2 Then
            Else
9021:
                ' Outside mode 2 the column headings and the department description also go to the
                ' form's labels.
                Label9.Text = "DEPTO. INDICE F.INICIAL F.FINAL "
                If clav = "22" Then
                End If
9024:
                Label8.Text = "CLAVE NOMBRE DEL EMPLEADO                  " & titulob & " Dias  Dias sin 7mo"
9026:
                label7.Text = descri 'de la primera pagina
            End If
9030:
            GoTo 5150
9040:
            ' Page header: a blank line, the company line with the page number, the department
            ' description, the report period as DD/MM/YYYY taken from FECHAI and FECHAF, and two
            ' heading rows between rules. These lines are not counted in ind1, so altocod limits
            ' only the body lines; mode 1 draws no header.
            If altcod = 1 Then
            Else
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & " ", letraB, Brushes.Black, x1, y)
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & Strings.Left(campos, 45) & Space(15) & "HOJA NO. " & Str(HO), letraB, Brushes.Black, x1, y)
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & descri, letraB, Brushes.Black, x1, y)
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & "REPORTE DE VACACIONES DEL " & Strings.Left(FECHAI, 2) & "/" & Mid(FECHAI, 3, 2) & "/" & Strings.Right(FECHAI, 4) & " AL " & Strings.Left(FECHAF, 2) & "/" & Mid(FECHAF, 3, 2) & "/" & Strings.Right(FECHAF, 4), letraB, Brushes.Black, x1, y)
                If clav = "22" Then
                End If
90412:
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & New String("-"c, 82), letraB, Brushes.Black, x1, y)
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & "CLAVE NOMBRE DEL EMPLEADO                  F.GRUP F.INGR  F.HOY  AÑOS DIAS D.VAC", letraB, Brushes.Black, x1, y)
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & "DEPTO. INDICE F.INICIAL F.FINAL D.VAC      " & titulob & " Dias   Dias sin 7mo", letraB, Brushes.Black, x1, y)
                y = y + FontHeight
                e1.Graphics.DrawString(espacio1 & New String("-"c, 82), letraB, Brushes.Black, x1, y)
            End If
9043:
            ' AGREGASALTO records which caller jumped to the header, standing in for a return
            ' address: 1 for the first record of a page, 3 for the start with Combo5 set to S.
            If AGREGASALTO = 1 Then
                GoTo 52101
            End If
            If AGREGASALTO = 2 Then
                GoTo 4001
            End If
            If AGREGASALTO = 3 Then
                GoTo 5200
            End If
5150:
            If Combo5.Text = "S" Then
                AGREGASALTO = 3
                GoTo 9040
            End If
5200:
            ' Past the last NOMAS record the closing sequence runs: the last subtotal with TABSAL
            ' 1, the remaining master records with TABSAL1 2, the run total at label 18500, then
            ' cleanup at label 4250.
            If R > LOF(1) / 600 Then
            Else
                GoTo 5210
            End If
5201:
            TABSAL = 1
            GoTo 18000
5202:
            GoTo 18500
5204:
            TABSAL1 = 2
            GoTo 3690
5203:
            GoTo 4250
5210:
            FileGet(1, LINEA, R, True)
            CLAVE = Mid(LINEA, 1, 4)
            ' The first record read in each call triggers the page header; AL1 is local, so it is
            ' zero again on every page.
            If AL1 = 0 Then
                AL1 = 1
                AGREGASALTO = 1
                GoTo 9040
            End If
52101:
            ' s is zero at the start of a run and after each page break, so that record goes
            ' straight to label 5211 without closing a group. Otherwise a key equal to ANT, the
            ' previous record's key, continues the same employee, while a new key first prints the
            ' subtotal at label 18000 with TABSAL 2.
            If s = 0 Then
                s = 1
                GoTo 5211
            End If
            If CLAVE = ANT Then
                GoTo 5212
            End If
            TABSAL = 2
            GoTo 18000
5211:
            ' LAVE, set at label 55, means the master walk for this key already ran before the
            ' break, so it is not repeated. Otherwise the walk runs with TABSAL1 1 up to this key,
            ' and TABMST1 stays 1 unless an exact key match is found.
            If LAVE = 1 Then
                LAVE = 0
                GoTo 5212
            End If
            TABSAL1 = 1
            CLAVEB = CLAVE
            TABMST1 = 1
            GoTo 3690
5213:
            If TABMST1 = 1 Then
                TABMST1 = 0
                MsgBox("LA CLAVE " & CLAVE & " NO EXISTE")
                NOMBRE = Space(37)
            End If
5212:
            ' Fixed columns of the 600-byte record: department at 191-192, EDO at 489-490, and
            ' DDMMYY dates of six characters at columns 6, 12, 425 and 431.
            GroupIn = Mid(LINEA, 191, 2)
            EDO = Mid(LINEA, 489, 2)
            FECING = Mid(LINEA, 6, 6)
            FECALTA = Mid(LINEA, 425, 6)
            FECBAJ = Mid(LINEA, 12, 6)
            FECHAI = Mid(LINEA, 431, 6)
            ' The entry and exit dates get the same century rule as the report bounds; DIANAC2
            ' turns each DDMMYYYY date into the number returned in PMP, and DIAS3 is the exit
            ' value minus the entry value.
            If Strings.Right(FECING, 2) >= "00" And Strings.Right(FECING, 2) <= "25" Then
                SIGLO = "20"
            Else
                SIGLO = "19"
            End If
            If Strings.Right(FECBAJ, 2) >= "00" And Strings.Right(FECBAJ, 2) <= "25" Then
                SIGLO1 = "20"
            Else
                SIGLO1 = "19"
            End If
            Dim FECHAE As String = Strings.Left(FECING, 4) & SIGLO & Strings.Right(FECING, 2)
            Dim FECHAE1 As String = FECHAE
            DIANAC2(FECHAE1, PMP)
            VINNAC = PMP

            Dim FECHAE2 As String = Strings.Left(FECBAJ, 4) & SIGLO1 & Strings.Right(FECBAJ, 2)
            FECHAE1 = FECHAE2
            DIANAC2(FECHAE1, PMP)
            VINNAC1 = PMP
            DIAS3 = VINNAC1 - VINNAC
            ' A zero date in the record leaves FECALTA4 or FECALTA5 as last set, either from the
            ' master record read at label 3720 or from an earlier record.
            If Val(FECALTA) > 0 Then
                FECALTA4 = FECALTA
            End If
            If Val(FECHAI) > 0 Then
                FECALTA5 = FECHAI
            End If
            ' Each date is normalized to six digits and reversed to YYMMDD: Str adds a leading
            ' space for the sign, Right drops it, and the zero padding restores a lost leading
            ' digit. For example 50324 becomes 050324 and then 240305, and 0 becomes 000000.
            FECALTA4 = Str(Val(FECALTA4))
            FECALTA4 = Strings.Right(FECALTA4, Len(FECALTA4) - 1)
            FECALTA4 = Strings.Right("000000" & FECALTA4, 6)
            FECALTA4 = Strings.Right(FECALTA4, 2) & Mid(FECALTA4, 3, 2) & Strings.Left(FECALTA4, 2)
            FECALTA5 = Str(Val(FECALTA5))
            FECALTA5 = Strings.Right(FECALTA5, Len(FECALTA5) - 1)
            FECALTA5 = Strings.Right("000000" & FECALTA5, 6)
            FECALTA5 = Strings.Right(FECALTA5, 2) & Mid(FECALTA5, 3, 2) & Strings.Left(FECALTA5, 2)

            FECING1 = Str(Val(FECING))
            FECING1 = Strings.Right(FECING1, Len(FECING1) - 1)
            FECING1 = Strings.Right("000000" & FECING1, 6)
            FECING1 = Strings.Right(FECING1, 2) & Mid(FECING1, 3, 2) & Strings.Left(FECING1, 2)

            FECBAJ1 = Str(Val(FECBAJ))
            FECBAJ1 = Strings.Right(FECBAJ1, Len(FECBAJ1) - 1)
            FECBAJ1 = Strings.Right("000000" & FECBAJ1, 6)
            FECBAJ1 = Strings.Right(FECBAJ1, 2) & Mid(FECBAJ1, 3, 2) & Strings.Left(FECBAJ1, 2)
            ' Each amount is added twice, once to a subtotal (D, T and similar) that is cleared at
            ' label 18003 after every group and once to a run total (DD, TT and similar) reported
            ' at label 18500.
            UXMES = Mid(LINEA, 297, 8)
            D1 = D1 + Val(UXMES)
            DD1 = DD1 + Val(UXMES)
            UXMES1 = Mid(LINEA, 305, 8)
            D2 = D2 + Val(UXMES1)
            DD2 = DD2 + Val(UXMES1)
            UXMES2 = Mid(LINEA, 213, 8)
            D3 = D3 + Val(UXMES2)
            DD3 = DD3 + Val(UXMES2)
            UXMES3 = Mid(LINEA, 313, 8)
            D4 = D4 + Val(UXMES3)
            DD4 = DD4 + Val(UXMES3)
            Salario = Mid(LINEA, 321, 8)
            T1 = T1 + Val(Salario)
            TT1 = TT1 + Val(Salario)
            Salario1 = Mid(LINEA, 329, 8)
            T2 = T2 + Val(Salario1)
            TT2 = TT2 + Val(Salario1)
            ' PMP1 is the numeric value in columns 18-25; the department lookup at label 19000
            ' then sets MAXDIAS and ctaanv before label 5214 uses them.
            PMP = Mid(LINEA, 18, 8)
            PMP1 = Val(PMP)
            EMP = GroupIn
            GoTo 19000
5214:
            ' Dates are YYMMDD strings, so the range checks are plain comparisons. If FECALTA4
            ' lies between entry and exit, DIAS5 is the diasYmd difference from it to the exit
            ' date; else, if FECALTA5 lies in that span, the difference from entry to it plus
            ' DESGASTE1; else MAXDIAS.
            If FECALTA4 >= FECING1 And FECALTA4 <= FECBAJ1 Then
                DIAS5 = diasYmd(FECBAJ1) - diasYmd(FECALTA4)
            Else
                DIAS5 = MAXDIAS
                If FECALTA5 >= FECING1 And FECALTA5 <= FECBAJ1 Then
                    DIAS5 = diasYmd(FECALTA5) - diasYmd(FECING1) + DESGASTE1
                Else
                    DIAS5 = MAXDIAS
                End If
            End If
5215:
            ' A DIAS3 span under 7 replaces DIAS5. DIAS4 is DIAS5 minus PMP1, set to 0 when PMP1
            ' is zero or above DIAS5: DIAS5 7 with PMP1 5 gives 2, and PMP1 9 gives 0. DIAS4 feeds
            ' NOVIT4 and NOVITT4.
            If DIAS3 < 7 Then
                DIAS5 = DIAS3
            End If
            If PMP1 = 0 Or PMP1 > DIAS5 Then
                DIAS4 = 0
            Else
                DIAS4 = DIAS5 - PMP1
            End If
            NUMD = DIAS4
            DECD = 8
            Call NUMEROS1(NUME, NUMD, DECD)
            DIAS = NUME
            ' PMP is reused here to hold ctaanv, computed at label 19010, as formatted text.
            NUMD = ctaanv
            DECD = 8
            Call NUMEROS1(NUME, NUMD, DECD)
            PMP = NUME
            Diasd = Strings.Right(Space(12) & Mid(LINEA, 197, 8), 12)
            T5 = T5 + Val(Diasd)
            TT5 = TT5 + Val(Diasd)
            Diasd1 = Mid(LINEA, 205, 8)
            T6 = T6 + Val(Diasd1)
            TT6 = TT6 + Val(Diasd1)
            Diasd2 = Mid(LINEA, 26, 8)
            T7 = T7 + Val(Diasd2)
            TT7 = TT7 + Val(Diasd2)
            Diasd3 = Mid(LINEA, 481, 8)
            T8 = T8 + Val(Diasd3)
            TT8 = TT8 + Val(Diasd3)
            Diasd4 = Mid(LINEA, 457, 8)
            T9 = T9 + Val(Diasd4)
            TT9 = TT9 + Val(Diasd4)
            Diasd5 = Mid(LINEA, 465, 8)
            T10 = T10 + Val(Diasd5)
            TT10 = TT10 + Val(Diasd5)
            Foper = Mid(LINEA, 425, 6)
            VACAR = Mid(LINEA, 119, 12)
            T12 = T12 + Val(VACAR)
            TT12 = TT12 + Val(VACAR)
            mesnoa = Mid(LINEA, 179, 12)
            T13 = T13 + Val(mesnoa)
            TT13 = TT13 + Val(mesnoa)
            vpp1 = Mid(LINEA, 35, 12)
            T14 = T14 + Val(vpp1)
            TT14 = TT14 + Val(vpp1)
            DMELIAD = Mid(LINEA, 221, 12)
            T15 = T15 + Val(DMELIAD)
            TT15 = TT15 + Val(DMELIAD)
            HLABOR = Mid(LINEA, 233, 12)
            T16 = T16 + Val(HLABOR)
            TT16 = TT16 + Val(HLABOR)
            DIAREM = Mid(LINEA, 245, 12)
            T17 = T17 + Val(DIAREM)
            TTSALDO = TTSALDO + Val(DIAREM)
            VACAP1 = Mid(LINEA, 47, 12)
            T18 = T18 + Val(VACAP1)
            TT18 = TT18 + Val(VACAP1)
            val44 = Strings.Right(Space(12) & Mid(LINEA, 501, 8), 12)
            T44 = T44 + Val(val44)
            TT44 = TT44 + Val(val44)
            val45 = Strings.Right(Space(12) & Mid(LINEA, 509, 8), 12)
            T45 = T45 + Val(val45)
            TT45 = TT45 + Val(val45)
            val46 = Strings.Right(Space(12) & Mid(LINEA, 517, 8), 12)
            T46 = T46 + Val(val46)
            TT46 = TT46 + Val(val46)
            val47 = Strings.Right(Space(12) & Mid(LINEA, 525, 8), 12)
            T47 = T47 + Val(val47)
            TT47 = TT47 + Val(val47)
            val48 = Strings.Right(Space(12) & Mid(LINEA, 533, 8), 12)
            T48 = T48 + Val(val48)
            TT48 = TT48 + Val(val48)
            val49 = Strings.Right(Space(12) & Mid(LINEA, 541, 8), 12)
            T49 = T49 + Val(val49)
            TT49 = TT49 + Val(val49)
            ' DIASDIVA is the value in columns 213-220. When it is nonzero and ctaanv is zero with
            ' a positive VACAP1, vacprop = VACAP1 / DIASDIVA is added to PMP, so 1200 and 400 give
            ' 3. A zero DIASDIVA leaves PMP as the ctaanv text and skips every division by it.
            DIASDIVA = UXMES2
            If Val(DIASDIVA) = 0 Then
            Else
                If Val(PMP) = 0 And Val(VACAP1) > 0 Then
                    vacprop = Val(VACAP1) / Val(DIASDIVA)
                Else
                    vacprop = 0
                End If
                sumaDias = sumaDias + Val(PMP) + vacprop
                NUMD = Val(PMP) + vacprop
                DECD = 12
                Call NUMEROS1(NUME, NUMD, DECD)
                PMP = NUME
            End If
9590:
            ' The two quotients shown for concept 22 are summed here: VACAP1 / DIASDIVA, and
            ' (VACAP1 - Diasd5) / DIASDIVA, with Diasd5 taken from columns 465-472. Values 1200,
            ' 200 and 400 give 3 and 2.5.
            If Val(VACAP1) > 0 And Val(DIASDIVA) <> 0 Then
                TDIVA = TDIVA + Val(VACAP1) / Val(DIASDIVA)
                TTDIVA = TTDIVA + Val(VACAP1) / Val(DIASDIVA)
                TDIVA1 = TDIVA1 + (Val(VACAP1) - Val(Diasd5)) / Val(DIASDIVA)
                TTDIVA1 = TTDIVA1 + (Val(VACAP1) - Val(Diasd5)) / Val(DIASDIVA)
            End If
            T4 = T4 + Val(PMP)
            TT4 = TT4 + Val(PMP)
            NOVIT4 = NOVIT4 + DIAS4
            NOVITT4 = NOVITT4 + DIAS4
            VAC = Mid(LINEA, 95, 12)
            T19 = T19 + Val(VAC)
            TT19 = TT19 + Val(VAC)
            VACAP2 = Mid(LINEA, 59, 12)
            T20 = T20 + Val(VACAP2)
            TT20 = TT20 + Val(VACAP2)
            VACAP3 = Mid(LINEA, 71, 12)
            T21 = T21 + Val(VACAP3)
            TT21 = TT21 + Val(VACAP3)
            Vdias = Mid(LINEA, 257, 12)
            T22 = T22 + Val(Vdias)
            TT22 = TT22 + Val(Vdias)
            FONAC = Mid(LINEA, 83, 12)
            T23 = T23 + Val(FONAC)
            TT23 = TT23 + Val(FONAC)
            infona = Mid(LINEA, 437, 12)
            T24 = T24 + Val(infona)
            TT24 = TT24 + Val(infona)
            jubila = Mid(LINEA, 373, 12)
            T25 = T25 + Val(jubila)
            TT25 = TT25 + Val(jubila)
            Perdidos = Mid(LINEA, 385, 12)
            T26 = T26 + Val(Perdidos)
            TT26 = TT26 + Val(Perdidos)
            SPT6 = Mid(LINEA, 397, 12)
            T27 = T27 + Val(SPT6)
            TT27 = TT27 + Val(SPT6)
            SE = Mid(LINEA, 131, 12)
            SQLet = Mid(LINEA, 491, 8)
            ' The signed amount in columns 131-142 goes into one of two columns. A leading minus
            ' puts its last 11 characters, without the sign, into faltante; otherwise they go into
            ' sobrante, and the other column gets a zero text. So -00000150.00 adds 150 to the
            ' faltante totals.
            If Strings.Left(SE, 1) = "-" Then
                faltante = " " & Strings.Right(SE, 11)
                sobrante = "         .00"
            Else
                sobrante = " " & Strings.Right(SE, 11)
                faltante = "         .00"
            End If
            T28 = T28 + Val(faltante)
            TT28 = TT28 + Val(faltante)
            T29 = T29 + Val(sobrante)
            TT29 = TT29 + Val(sobrante)
            consta = Mid(LINEA, 143, 12)
            T30 = T30 + Val(consta)
            TT30 = TT30 + Val(consta)
            vaconst = Mid(LINEA, 155, 12)
            T31 = T31 + Val(vaconst)
            TT31 = TT31 + Val(vaconst)
            cdd1 = Strings.Right(Space(12) & Mid(LINEA, 281, 8), 12)
            T32 = T32 + Val(cdd1)
            TT32 = TT32 + Val(cdd1)
            cdd2 = Strings.Right(Space(12) & Mid(LINEA, 289, 8), 12)
            T33 = T33 + Val(cdd2)
            TT33 = TT33 + Val(cdd2)
            comi = Mid(LINEA, 167, 12)
            T34 = T34 + Val(comi)
            TT34 = TT34 + Val(comi)
            bonos = Mid(LINEA, 107, 12)
            T35 = T35 + Val(bonos)
            TT35 = TT35 + Val(bonos)
            cdd3 = Strings.Right(Space(12) & Mid(LINEA, 409, 8), 12)
            T36 = T36 + Val(cdd3)
            TT36 = TT36 + Val(cdd3)
            cdd4 = Strings.Right(Space(12) & Mid(LINEA, 417, 8), 12)
            T37 = T37 + Val(cdd4)
            TT37 = TT37 + Val(cdd4)
            cdd5 = Strings.Right(Space(12) & Mid(LINEA, 337, 8), 12)
            T3 = T3 + Val(cdd5)
            TT3 = TT3 + Val(cdd5)
            cdd6 = Strings.Right(Space(12) & Mid(LINEA, 345, 8), 12)
            T38 = T38 + Val(cdd6)
            TT38 = TT38 + Val(cdd6)
            cdd7 = Strings.Right(Space(12) & Mid(LINEA, 353, 8), 12)
            T39 = T39 + Val(cdd7)
            TT39 = TT39 + Val(cdd7)
            cdd8 = Strings.Right(Space(12) & Mid(LINEA, 361, 8), 12)
            T40 = T40 + Val(cdd8)
            TT40 = TT40 + Val(cdd8)
            cdd9 = Strings.Right(Space(12) & Mid(LINEA, 449, 8), 12)
            T41 = T41 + Val(cdd9)
            TT41 = TT41 + Val(cdd9)
            cdd10 = Strings.Right(Space(12) & Mid(LINEA, 491, 8), 12)
            T42 = T42 + Val(cdd10)
            TT42 = TT42 + Val(cdd10)
            ' Time is built as a whole part plus a fraction: with reparto 1 the second field is
            ' read as hundredths, otherwise as minutes, so 8 and 30 give 8.3 or 8.5.
            If reparto = "1" Then
                NUMD = Val(Diasd) + Val(Diasd1) / 100
                DECD = 12
                Call NUMEROS(NUME, NUMD, DECD)
                Total_Salario = NUME
            Else
                NUMD = Val(Diasd) + Val(Diasd1) / 60
                DECD = 12
                Call NUMEROS(NUME, NUMD, DECD)
                Total_Salario = NUME
            End If
            ' HNOR scales that time by UXMES over MAXDIASM, the daily hours taken from the master
            ' record at label 3720. HDOB applies twice the same scaling to Diasd2, and HTRI is
            ' mesnoa minus HDOB; for example 8.5, 400 and 8 give an HNOR of 425.
            NUMD = Val(Total_Salario) * (Val(UXMES) / MAXDIASM)
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            HNOR = NUME
            NUMD = Val(Diasd2) * (Val(UXMES) / MAXDIASM) * 2
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            HDOB = NUME
            NUMD = Val(mesnoa) - Val(HDOB)
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            HTRI = NUME
            THNOR = THNOR + Val(HNOR)
            THDOB = THDOB + Val(HDOB)
            THTRI = THTRI + Val(HTRI)
            TTHNOR = TTHNOR + Val(HNOR)
            TTHDOB = TTHDOB + Val(HDOB)
            TTHTRI = TTHTRI + Val(HTRI)
5235:
            ' With CO set to T only totals are printed: this record's line is skipped, but its
            ' amounts have already been added above.
            If CO = "T" Then
                GoTo 5236
            End If
            If clav = "22" Then
                ' For concept 22 the three printed values are VACAP1 right-aligned in 12
                ' characters and this record's two quotients, each zero when DIASDIVA is zero.
                conc1 = Strings.Right(Space(12) & VACAP1, 12)
                If Val(DIASDIVA) <> 0 Then NUMD = Val(VACAP1) / Val(DIASDIVA) Else NUMD = 0
                DECD = 12
                Call NUMEROS1(NUME, NUMD, DECD)
                cocycocy = NUME
                If Val(DIASDIVA) <> 0 Then NUMD = (Val(VACAP1) - Val(Diasd5)) / Val(DIASDIVA) Else NUMD = 0
                DECD = 12
                Call NUMEROS1(NUME, NUMD, DECD)
                cocycocy1 = NUME
            End If
            ' Seniority on the record line runs from FECALTA to the record's entry date FECING,
            ' both turned into numbers by DIANAC. ANIOS1 counts whole years of 365.25 and picks
            ' DIASVAC from the table below: a difference of 3652 gives Int(3653 / 365.25) = 10 and
            ' therefore 22.
            fechoy = FECING
            fecaux = FECALTA
            DIANAC(fecaux, VIN)
            VINNAC2 = VIN
            fecaux = fechoy
            DIANAC(fecaux, VIN)
            VINNAC3 = VIN
            ANIOS = Int(VINNAC3 - VINNAC2 + 1)
            ANIOS1 = Int((VINNAC3 - VINNAC2 + 1) / 365.25)
            ANIOSD = Int(VINNAC3 - VINNAC2 - Int(ANIOS1 * 365.25) + 1)
            OPCTA = ANIOS1
            ' Years map to days as follows: 0 gives 0; years 1 to 5 give 12, 14, 16, 18 and 20;
            ' after that each block of five years adds 2, from 22 for 6-10 up to 40 for 51-55.
            ' Above 55 or below 0 no case matches, and DIASVAC keeps its previous value.
            Select Case OPCTA
                Case 0 : DIASVAC = 0
                Case 1 : DIASVAC = 12
                Case 2 : DIASVAC = 14
                Case 3 : DIASVAC = 16
                Case 4 : DIASVAC = 18
                Case 5 : DIASVAC = 20
                Case 6 To 10 : DIASVAC = 22
                Case 11 To 15 : DIASVAC = 24
                Case 16 To 20 : DIASVAC = 26
                Case 21 To 25 : DIASVAC = 28
                Case 26 To 30 : DIASVAC = 30
                Case 31 To 35 : DIASVAC = 32
                Case 36 To 40 : DIASVAC = 34
                Case 41 To 45 : DIASVAC = 36
                Case 46 To 50 : DIASVAC = 38
                Case 51 To 55 : DIASVAC = 40
            End Select
52352:
            ' Mode 1 adds the line to List1. Otherwise the line is drawn and counted in ind1, and
            ' ADD 2 tells the page check at label 4000 to resume at label 5238.
            If altcod = 1 Then
                GoTo 52351
            End If
            y = y + FontHeight
            e1.Graphics.DrawString(espacio1 & GroupIn & "     " & EDO & "     " & FECING & "    " & FECBAJ & " " & Strings.Right("    " & Str(DIASVAC), 4) & Space(11) & conc1 & cocycocy & cocycocy1 & manciota, letraB, Brushes.Black, x1, y)
5237:
            ind1 = ind1 + 1
            ADD = 2
            GoTo 4000
5238:
            GoTo 5236
52351:
            ' The List1 line has the same layout as the printed line but without the DIASVAC
            ' column.
            List1.Items.Add(GroupIn & "     " & EDO & "     " & FECING & "    " & FECBAJ & Space(16) & conc1 & cocycocy & cocycocy1 & manciota)
5236:
            ProgressBar1.Value = R
            ' ANT keeps this key so the next record can tell whether the employee changed; R moves
            ' on to the next NOMAS record.
            ANT = CLAVE
            NOMBREANT = NOMBRE
            RECORD1 = RECORD1 + 1
            R = R + 1
            GoTo 5200
18000:
            ' Subtotal: every accumulator is turned into text, but with concept 22 the printed
            ' line uses only the VACAP1 sum (NUMEROT17) and the two quotient sums TDIVA and
            ' TDIVA1.
            NUMD = D1
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI = NUME
            NUMD = D2
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI1 = NUME
            NUMD = D3
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI2 = NUME
            NUMD = D4
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI3 = NUME
            NUMD = T1
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT = NUME
            NUMD = T2
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT1 = NUME
            NUMD = T3
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT2 = NUME
            NUMD = T4
            DECD = 12
            Call NUMEROS1(NUME, NUMD, DECD)
            NUMEROT3 = NUME
            NUMD = NOVIT4
            DECD = 12
            Call NUMEROS1(NUME, NUMD, DECD)
            NUMERONOV = NUME
            NUMD = T5
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT4 = NUME
            NUMD = T6
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT5 = NUME
            NUMD = T7
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT6 = NUME
            NUMD = T8
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT7 = NUME
            NUMD = T9
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT8 = NUME
            NUMD = T10
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT9 = NUME
            NUMD = T11
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT10 = NUME
            NUMD = T12
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT11 = NUME
            NUMD = T13
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT12 = NUME
            NUMD = T14
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT13 = NUME
            NUMD = T15
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT14 = NUME
            NUMD = T16
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT15 = NUME
            NUMD = T17
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT16 = NUME
            NUMD = T18
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT17 = NUME
            NUMD = T19
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT18 = NUME
            NUMD = T20
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT19 = NUME
            NUMD = T21
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT20 = NUME
            NUMD = T22
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT21 = NUME
            NUMD = T23
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT22 = NUME
            NUMD = T24
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT23 = NUME
            NUMD = T25
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT24 = NUME
            NUMD = T26
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT25 = NUME
            NUMD = T27
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT26 = NUME
            NUMD = T28
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT27 = NUME
            NUMD = T29
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT28 = NUME
            NUMD = T30
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT29 = NUME
            NUMD = T31
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT30 = NUME
            NUMD = T32
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT31 = NUME
            NUMD = T33
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT32 = NUME
            NUMD = T34
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT33 = NUME
            NUMD = T35
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT34 = NUME
            NUMD = T36
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT35 = NUME
            NUMD = T37
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT36 = NUME
            NUMD = T38
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT37 = NUME
            NUMD = T39
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT38 = NUME
            NUMD = T40
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT39 = NUME
            NUMD = T41
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT40 = NUME
            NUMD = T42
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT41 = NUME
            NUMD = T43
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT42 = NUME
            NUMD = T44
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT43 = NUME
            NUMD = T45
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT44 = NUME
            NUMD = T46
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT45 = NUME
            NUMD = T47
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT46 = NUME
            NUMD = T48
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT47 = NUME
            NUMD = T49
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROT48 = NUME
            NUMD = THNOR
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTHN = NUME
            NUMD = THDOB
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTHD = NUME
            NUMD = THTRI
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTHT = NUME
            If clav = "22" Then
                conc1 = NUMEROT17
                NUMD = TDIVA
                DECD = 12
                Call NUMEROS1(NUME, NUMD, DECD)
                cocycocy = NUME
                NUMD = TDIVA1
                DECD = 12
                Call NUMEROS1(NUME, NUMD, DECD)
                cocycocy1 = NUME
            End If
180012:
            ' A subtotal whose three printed values are all zero is not shown.
            If Val(conc1) = 0 And Val(cocycocy) = 0 And Val(cocycocy1) = 0 Then
                GoTo 18003
            End If
            GoTo 18002
18004:
            ind1 = ind1 + 1
            ADD = 4
            GoTo 4000
18005:
            GoTo 18003
18002:
            ' A printed subtotal counts in ind1 with ADD 6; if it fills the page, label 55 steps R
            ' back one so the record that changed the key is read again on the next page.
            If altcod = 1 Then
                GoTo 180021
            End If
            y = y + FontHeight
            e1.Graphics.DrawString(espacio1 & "     SUB-TOTAL " & Space(31) & conc1 & cocycocy & cocycocy1, letraB, Brushes.Black, x1, y)
18006:
            ind1 = ind1 + 1
            ADD = 6
            GoTo 4000
18007:
            GoTo 18003
180021:
            List1.Items.Add("     SUB-TOTAL " & Space(31) & conc1 & cocycocy & cocycocy1)
18003:
            ' All subtotal accumulators are cleared after each group, whether or not the line was
            ' shown, and TABSAL returns to the caller: label 5204 at end of file, label 5211 on a
            ' key change.
            TDIVA = 0
            TDIVA1 = 0
            T1 = 0
            T2 = 0
            T3 = 0
            T4 = 0
            T5 = 0
            T6 = 0
            T7 = 0
            T8 = 0
            T9 = 0
            T10 = 0
            D1 = 0
            D2 = 0
            D3 = 0
            D4 = 0
            DIAS4 = 0
            NOVIT4 = 0
            T11 = 0
            T12 = 0
            T13 = 0
            T14 = 0
            T15 = 0
            T16 = 0
            T17 = 0
            T18 = 0
            T19 = 0
            T20 = 0
            T21 = 0
            T22 = 0
            T23 = 0
            T24 = 0
            T25 = 0
            T26 = 0
            T27 = 0
            T28 = 0
            T29 = 0
            T30 = 0
            T31 = 0
            T32 = 0
            T33 = 0
            T34 = 0
            T35 = 0
            T36 = 0
            T37 = 0
            T38 = 0
            T39 = 0
            T40 = 0
            T41 = 0
            T42 = 0
            T43 = 0
            T44 = 0
            T45 = 0
            T46 = 0
            T47 = 0
            T48 = 0
            T49 = 0
            THNOR = 0
            THDOB = 0
            THTRI = 0

            If TABSAL = 1 Then
                GoTo 5204
            End If
            If TABSAL = 2 Then
                GoTo 5211
            End If
18500:
            ' Run total: the same formatting applied to the run accumulators, with TTSALDO in
            ' place of a TT17 and the run sums TTDIVA and TTDIVA1 for the quotient columns.
            NUMD = DD1
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI4 = NUME
            NUMD = DD2
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI5 = NUME
            NUMD = DD3
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI6 = NUME
            NUMD = DD4
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMERODI7 = NUME
            NUMD = TT1
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT1 = NUME
            NUMD = TT2
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT2 = NUME
            NUMD = TT3
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT3 = NUME
            NUMD = TT4
            DECD = 12
            Call NUMEROS1(NUME, NUMD, DECD)
            NUMEROTT3A = NUME
            NUMD = NOVITT4
            DECD = 12
            Call NUMEROS1(NUME, NUMD, DECD)
            NOVITT41 = NUME
            NUMD = TT5
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT4 = NUME
            NUMD = TT6
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT5 = NUME
            NUMD = TT7
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT6 = NUME
            NUMD = TT8
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT7 = NUME
            NUMD = TT9
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT8 = NUME
            NUMD = TT10
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT9 = NUME
            NUMD = TT11
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT10 = NUME
            NUMD = TT12
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT11 = NUME
            NUMD = TT13
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT12 = NUME
            NUMD = TT14
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT13 = NUME
            NUMD = TT15
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT14 = NUME
            NUMD = TT16
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT15 = NUME
            NUMD = TTSALDO
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT16 = NUME
            NUMD = TT18
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT17 = NUME
            NUMD = TT19
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT18 = NUME
            NUMD = TT20
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT19 = NUME
            NUMD = TT21
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT20 = NUME
            NUMD = TT22
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT21 = NUME
            NUMD = TT23
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT22 = NUME
            NUMD = TT24
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT23 = NUME
            NUMD = TT25
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT24 = NUME
            NUMD = TT26
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT25 = NUME
            NUMD = TT27
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT26 = NUME
            NUMD = TT28
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT27 = NUME
            NUMD = TT29
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT28 = NUME
            NUMD = TT30
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT29 = NUME
            NUMD = TT31
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT30 = NUME
            NUMD = TT32
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT31 = NUME
            NUMD = TT33
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT32 = NUME
            NUMD = TT34
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT33 = NUME
            NUMD = TT35
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT34 = NUME
            NUMD = TT36
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT35 = NUME
            NUMD = TT37
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT36 = NUME
            NUMD = TT38
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT37 = NUME
            NUMD = TT39
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT38 = NUME
            NUMD = TT40
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT39 = NUME
            NUMD = TT41
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT40 = NUME
            NUMD = TT42
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT41 = NUME
            NUMD = TT43
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT42 = NUME
            NUMD = TT44
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT43 = NUME
            NUMD = TT45
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT44 = NUME
            NUMD = TT46
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT45 = NUME
            NUMD = TT47
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT46 = NUME
            NUMD = TT48
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT47 = NUME
            NUMD = TT49
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTT48 = NUME
            NUMD = TTHNOR
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTTH = NUME
            NUMD = TTHDOB
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTHDO = NUME
            NUMD = TTHTRI
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            NUMEROTTHT = NUME
            If clav = "22" Then
                conc1 = NUMEROTT17
                NUMD = TTDIVA
                DECD = 12
                Call NUMEROS1(NUME, NUMD, DECD)
                cocycocy = NUME
                NUMD = TTDIVA1
                DECD = 12
                Call NUMEROS1(NUME, NUMD, DECD)
                cocycocy1 = NUME
            End If
18503:
            If Val(conc1) = 0 And Val(cocycocy) = 0 And Val(cocycocy1) = 0 Then
                GoTo 18502
            End If
            ' A blank line comes before TOTAL; when printed, it counts in ind1 with ADD 7, and
            ' label 18008 then draws the TOTAL line, which is not counted.
            If altcod = 1 Then
                GoTo 18501
            End If
            y = y + FontHeight
            e1.Graphics.DrawString(espacio1 & Space(80), letraB, Brushes.Black, x1, y)
            ind1 = ind1 + 1
            ADD = 7
            GoTo 4000
18008:
            NUMD = SALDOT
            DECD = 12
            Call NUMEROS(NUME, NUMD, DECD)
            SALDOT43 = NUME
            y = y + FontHeight
            e1.Graphics.DrawString(espacio1 & "     TOTAL " & Space(35) & conc1 & cocycocy & cocycocy1, letraB, Brushes.Black, x1, y)
18009:
18010:
            GoTo 18502
18501:
            List1.Items.Add(Space(80))
            List1.Items.Add("     TOTAL " & Space(35) & conc1 & cocycocy & cocycocy1)
18502:
            GoTo 5203
19000:
            ' Looks up the record's department, EMP, in MSTDEP starting from the first record, so
            ' that MAXDIAS can be taken from columns 132-133 of the match.
            xdep = 1
            GoTo 20040
19001:
            ' MAXDIAS is the numeric value of GroupD, so an empty GroupD gives 0 and leaves ctaanv
            ' at zero.
            MAXDIAS = Val(GroupD)
            ctaanv = 0
19010:
            ' GroupD, columns 132-133 of the department record, scales PMP1. For 4, 5 or 6 it
            ' is scaled by 7/MAXDIAS, so MAXDIAS 5 with PMP1 10 gives 14. For 10 it is kept as
            ' is. For 13 or 15 it is scaled by 15/MAXDIAS, so MAXDIAS 13 with PMP1 13 gives
            ' 15. Any other value leaves ctaanv at zero.
            If MAXDIAS = 4 Or MAXDIAS = 6 Or MAXDIAS = 5 Then
                ctaanv = 7 / MAXDIAS * PMP1
            End If
19020:
            If MAXDIAS = 10 Then
                ctaanv = 10 / MAXDIAS * PMP1
            End If
19030:
            If MAXDIAS = 13 Or MAXDIAS = 15 Then
                ctaanv = 15 / MAXDIAS * PMP1
            End If
19040:
            GoTo 5214
20040:
            ' A department missing from MSTDEP clears GroupD, and with it MAXDIAS.
            If xdep > LOF(4) / 150 Then
                tabmst = 1
                GroupD = ""
                GoTo 19001
            End If
20050:
            FileGet(4, CAMPODEP, xdep, True)
20070:
            If Mid(CAMPODEP, 4, 2) = EMP Then
            Else
                GoTo 20110
            End If
20080:
            GroupD = Mid(CAMPODEP, 132, 2)
            tabmst = 0
            GoTo 19001
20110:
            xdep = xdep + 1
            GoTo 20040
4250:
            ' Both modes end the same way: all files closed, NOMAS deleted, and label 16000
            ' removes the marker file.
            If altcod = 2 Then
                FileClose()
                Kill(La400.Text + "NOMAS" + TRI + ".TXT")
                GoTo 16000
            End If
            FileClose()
            Kill(La400.Text + "NOMAS" + TRI + ".TXT")
            GoTo 16000
3690:
3700:
            ' Master walk: RC1 is advanced only here and continues from where the previous walk
            ' stopped, so MSTNOM is read forward in key order across the run. Past the last
            ' 600-byte record, TABSAL1 returns to label 5213 for a key lookup or label 5202 for
            ' the closing pass.
            If RC1 > LOF(2) / 600 Then
                GoTo 3703
            End If
            FileGet(2, CAMPOMST, RC1, True)
            CLAVET = Mid(CAMPOMST, 1, 4)
            CLAVEMST = Mid(CAMPOMST, 1, 4)
            If Trim(Text4.Text) = "" Then
            Else
                If CLAVET = CLAVEB Then
                    GoTo 3720
                End If
                GoTo 3702
            End If
3710:
            If TABSAL1 = 1 And CLAVET > CLAVEB Then
                GoTo 5213
            End If
            If CLAVET <> CLAVEB And Mid(CAMPOMST, 5, 1) = "I" Then
                GoTo 3702
            End If
3720:
            ' An exact key match clears TABMST1, so label 5213 shows no missing-key message.
            If CLAVET = CLAVEB Then TABMST1 = 0
            ' The name joins columns 6-27 and 127-141, with each $ replaced by a space.
            nomEmp = Mid(CAMPOMST, 6, 22) & Mid(CAMPOMST, 127, 15)
            For pos = 1 To Len(nomEmp)
                If Mid(nomEmp, pos, 1) = "$" Then
                    Mid(nomEmp, pos, 1) = " "
                End If
            Next pos
            NOMBRE = nomEmp
            FECALTA4 = Mid(CAMPOMST, 73, 6)
            FECALTA5 = Mid(CAMPOMST, 117, 6)
            ' Daily hours MAXDIASM come from the hours in columns 157-158 and the minutes in
            ' 159-160, capped at 8: 07 and 30 give 7.5, and 09 and 00 give 8. HNOR at label 5235
            ' divides by this value.
            HORAS = Val(Mid(CAMPOMST, 157, 2))
            MINUTOS = Val(Mid(CAMPOMST, 159, 2))
            MAXDIASM = HORAS + MINUTOS / 60
            If MAXDIASM > 8 Then
                MAXDIASM = 8
            End If
            clavemp = Mid(CAMPOMST, 1, 4)
            FECALTA = Mid(CAMPOMST, 73, 6)
            fecgrp = Mid(CAMPOMST, 278, 6)
            ' DateString is MM-dd-yyyy, so today becomes DDMMYY, for example 03-15-2024 gives
            ' 150324. Years then run from the date in columns 73-78 to today, with the same 365.25
            ' rule and DIASVAC table; ANIOSD is the leftover days, so a difference of 3652 gives
            ' 10 years and 1 day.
            fechoy = Mid(DateString, 4, 2) & Mid(DateString, 1, 2) & Strings.Right(DateString, 2)
            fecaux = FECALTA
            DIANAC(fecaux, VIN)
            VINNAC2 = VIN
            fecaux = fechoy
            DIANAC(fecaux, VIN)
            VINNAC3 = VIN
            ANIOS = Int(VINNAC3 - VINNAC2 + 1)
            ANIOS1 = Int((VINNAC3 - VINNAC2 + 1) / 365.25)
            ANIOSD = Int(VINNAC3 - VINNAC2 - Int(ANIOS1 * 365.25) + 1)
            OPCTA = ANIOS1
            Select Case OPCTA
                Case 0 : DIASVAC = 0
                Case 1 : DIASVAC = 12
                Case 2 : DIASVAC = 14
                Case 3 : DIASVAC = 16
                Case 4 : DIASVAC = 18
                Case 5 : DIASVAC = 20
                Case 6 To 10 : DIASVAC = 22
                Case 11 To 15 : DIASVAC = 24
                Case 16 To 20 : DIASVAC = 26
                Case 21 To 25 : DIASVAC = 28
                Case 26 To 30 : DIASVAC = 30
                Case 31 To 35 : DIASVAC = 32
                Case 36 To 40 : DIASVAC = 34
                Case 41 To 45 : DIASVAC = 36
                Case 46 To 50 : DIASVAC = 38
                Case 51 To 55 : DIASVAC = 40
            End Select
            ' Mode 2 prints key, name, group date, hire date, today, years, leftover days and
            ' vacation days as a counted line with ADD 10; the other modes put only the key and
            ' name in List1.
            If altcod <> 2 Then
                GoTo 3705
            End If
            y = y + FontHeight
            e1.Graphics.DrawString(espacio1 & Mid(CAMPOMST, 1, 4) & " " & NOMBRE & " " & fecgrp & " " & FECALTA & " " & fechoy & " " & Strings.Right("    " & Str(ANIOS1), 4) & " " & Strings.Right("    " & Str(ANIOSD), 4) & " " & Strings.Right("    " & Str(DIASVAC), 4), letraB, Brushes.Black, x1, y)
            ind1 = ind1 + 1
            ADD = 10
            GoTo 4000
3701:
            GoTo 3702
3705:
            List1.Items.Add(Mid(CAMPOMST, 1, 4) & " " & NOMBRE)
3702:
            RC1 = RC1 + 1
            GoTo 3700
3703:
            If TABSAL1 = 1 Then
                GoTo 5213
            End If
            If TABSAL1 = 2 Then
                GoTo 5202
            End If
4000:
            ' Page check after each counted line: past altocod lines the page ends at label 55;
            ' otherwise ADD sends control back to the step after the line just drawn, standing in
            ' for a return address.
            If ind1 > altocod Then
                GoTo 55
            End If
4001:
            If ADD = 1 Then
                GoTo 5237
            End If
            If ADD = 2 Then
                GoTo 5238
            End If
            If ADD = 3 Then
                GoTo 18004
            End If
            If ADD = 4 Then
                GoTo 18005
            End If
            If ADD = 5 Then
                GoTo 18006
            End If
            If ADD = 6 Then
                GoTo 18007
            End If
            If ADD = 7 Then
                GoTo 18008
            End If
            If ADD = 8 Then
                GoTo 18009
            End If
            If ADD = 10 Then
                GoTo 3701
            End If
55:
            ' Before the page ends, the run position is set so the next call resumes in the right
            ' place. ADD 4, 6 and 10 step R back so label 9022 re-reads the same record; ADD 2 and
            ' 10 set LAVE so that record's master walk is not repeated; s 0 makes the next record
            ' skip the key-change check.
            If ADD = 6 Then
                R = R - 1
                s = 0
            End If
            If ADD = 10 Then
                R = R - 1
                s = 0
                LAVE = 1
            End If
            If ADD = 2 Then
                s = 0
                LAVE = 1
            End If
            If ADD = 4 Then
                R = R - 1
                s = 0
            End If
            ' HasMorePages makes the print system call this method again for the next page. Files
            ' are closed and the marker is removed here, so that call reopens them and repeats the
            ' startup checks.
            e1.HasMorePages = True
15000:
            FileClose()
        End If
16000:
        ' Every exit after the marker was created ends here: the progress bar is hidden and the
        ' duro362 file deleted, so a waiting run can proceed.
        ProgressBar1.Visible = False
        If Dir(La400.Text + "duro362" + TRI + ".txt") <> "" Then
            Kill(La400.Text + "duro362" + TRI + ".txt")
        End If
11112:
    End Sub

End Class
