' Builds a payroll summary per period and department. After taking a per-company lock and checking
' the two dates, it copies the period records that pass the date range and the department, key or
' group filter into the NOMAS work file. It then reads NOMAS back and totals each run of records
' that share start date, end date, department and the two characters at position 489. Each group
' line goes to List1, or to the CATALOGO text file when RECORD1.TXT holds 3, and a grand total
' follows. Control moves by GoTo, and the MSTDEP scans at labels 2040 and 8120 act as subroutines
' that return through the R and IG flags. REC, HULE, HH and TIF are form members that keep their
' values between calls.
Partial Public Class duro32
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no arguments and returns nothing. Input comes from Combo1, Combo2, Combo3, Text2,
    ''' Text3, Text4 and text files; output goes to List1, the labels, ProgressBar1 and, for ORDEN
    ''' 3, the CATALOGO file.
    ''' </summary>
    Private Sub imprimir4()
        Dim uy As String
        Dim FECHA As String
        Dim GMN As Double
        Dim SALTO, SUBSIDIO, FONACOT, PTU, DIAS_EXTRAS, IMSS, SUELDO, DIAS_PAGADOS, CUENTA, DPA As Double
        Dim HEXTRAS As Single
        Dim CONLETRA As String
        Dim EN1, CHK, CHKK, CHTP, CHT, CHKI As Double
        Dim CHI, CHIK As Single
        Dim AYS As Double
        Dim FALTAS1 As Object
        Dim GRUP, HORAS As Double
        Dim RH25, RH24, RH23, RH22, RH21, RH20, RH19 As String
        Dim RH18, RH17, RH16, RH15, RH14, RH13 As String
        Dim MES As Double
        Dim Es, Inf1, Afil, nombre_pantalla, COMX, FED As String
        Dim IND1, IND, W6, PP1, CODD1, CODD2, DDEP As String
        Dim FFTIL, R, NONOM, U, CLIMSTNOM As Double
        Dim filas, totalvariables, fieldnumber, QQ, AAA, ATY, totalfila, ACEPTADOS As Double
        Dim KK, EUL, DEP, INGR, EXT5, PP2, DESC, PPP As String
        Dim DD, FIND, FIND1, I As Double
        Dim ORDEN As Double
        Dim OMG, RAS, LOL, ImIj As String
        Dim MOV, MB1, PRIMERO, FESP, RISA, MD, impresora As Double
        Dim ID, RF, AW, N, DIAS, DI, PP3, Z As String
        Dim IG3, IG, pas, LP As Double
        Dim deptreal, if1, inggg, INGR2, INGRESO2, todos1 As String
        Dim Sueldo5, FALTAS5, IMSS5, SUBSIDIO5, VACACION5, PRIMAVAC5, AGUINALDO5, PTU5, FONACOT5, INFONAVIT5, RCV5, CV5 As String
        Dim OTROS10, OTROS9, OTROS8, OTROS7, OTROS6, OTROS5 As String
        Dim SUELDONE5, EXTRANE5, FALTASNE5, DESPENSANE5, IMSSNE5, ISRNE5 As String
        Dim PREFIJO, PRIVADO5, VISA5, CH5, INV5, AYUDA5, PASTEC5, FONACOTNE5, OBS5, RCVNE5, RCVOTROS5, RCVX As String
        Dim DESPENSA5, VALES5, SUELDOB5, ISR5, CAJA5, PRESTAMO5, OTRO5 As String
        Dim PRIMSAN, PRSAB, PRSABX, PRSUE, PRPEN, ROB1, MARC As String
        Dim NUM, IMSSN, NIM, FECHA1, FECHA2, FECHAANT1, FECHAANT2 As String
        Dim PERCEP, DEDUC, NETOS As String
        Dim D0, CONTP, ISRET1, ISRET2, AGUINALDONE, NETO, ISRNEG As Double
        Dim ENCONTRO, incrementador, GIN, RENGLON As Double
        Dim KAD, INDD, CODIGO2, CODIGO As String
        Dim INGRESO1, DEPTREAL3, DEPTREAL2, DEPT2, codigo3, PERIODO As String
        Dim TSUELDOB, TPRESTAMO, TCH, TVACACION, TSUELDONE, TEXTRANE, TFALTASNE, TPRIMAVAC, TCV, TAGUINALDO As Double
        Dim TPTU, TIMSSNE, TRCVNE, TDESPENSA, TVALES, TRCVOTROS, TISR, TROB, TVISA, TFONACOT As Double
        Dim TPRIVADO, TINV, TMARC, TINFONAVIT, TPERCEP, TOTRO, TDESPENSANE, TISRET1, TISRET2, TVISA2 As Double
        Dim TDEDUC, NETOACUM, TAYUDA, TPASTEC, TFONACOTNE, TOBS, TCAJA, TPRSUE, TPRPEN, TOTROS As Double
        Dim SSUELDOB, SCH, SVACACION, SSUELDONE, SEXTRANE, SFALTASNE, SPRIMAVAC, SCV, SAGUINALDO As String
        Dim SPTU, SIMSSNE, SRCVNE, SDESPENSANE, SISRET1, SISR, SISRET2, SFONACOT, SPRIVADO As String
        Dim SINV, SMARC, SINFONAVIT, SCAJA, SDESPENSA, SVALES, SAYUDA, SPASTEC, SFONACOTNE As String
        Dim SOTROS, SPERCEP, SDEDUC, SNETO, NETOJ, DUE As String

        ' uy is the company suffix appended to every per-company file name. La400.Text is joined
        ' to file names with no separator added, so it must already end in one.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, uy)
        FileClose(1)
        ' From here on, any runtime error in this routine jumps to 11111. It shows the
        ' busy-company message and leaves without the cleanup at 16000; once the duro321 marker
        ' is made, the error passes through 11113, which closes the files and removes it.
        On Error GoTo 11111

        ' Registro donde multiusuario controla CIA
        Dim W As String = New String(" "c, 5)
        W = "Error"
        Dim x2 As Double = 1
        Do
            ' Each of the five passes rewrites both errorred files with the 5-byte text "Error",
            ' deletes the first and renames the second onto it. If any of these operations fails,
            ' for example while another instance uses the same files, the routine ends before it
            ' takes the duro321 marker.
            FileOpen(1, La400.Text & "errorred" & uy & ".txt", OpenMode.Random, , , 5)
            FilePut(1, W, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & uy & ".txt", OpenMode.Random, , , 5)
            FilePut(1, W, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & uy & ".txt")
            Rename(La400.Text & "errorred1" & uy & ".txt", La400.Text & "errorred" & uy & ".txt")
            x2 = x2 + 1
        Loop While x2 <= 5

        FileClose()
        GoTo 1
11113:
        FileClose()
        If Dir(La400.Text & "duro321" & uy & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro321" & uy & ".txt")
11111:  ' ** Error_**
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112

1:
        ' Rechecks without any pause until another run's duro321 marker is gone, then creates its
        ' own marker holding 1. Every later way out of the routine deletes it: the date checks,
        ' the error path at label 11113 and the cleanup at label 16000.
        If Dir(La400.Text & "duro321" & uy & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        FileOpen(1, La400.Text & "duro321" & uy & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        ' Any failure after this point, even one unrelated to locking such as a missing
        ' LINEAS.TXT, is reported with the same busy-company message.
        On Error GoTo 11113

        ' ** Validación de Fechas
        FECHA = Combo1.Text
        ' FECHAS leaves GMN at 0 for an accepted date. Any other value rejects it, selects the
        ' whole text of Combo1 for retyping and releases the marker before leaving.
        FECHAS(FECHA, GMN)
        If GMN = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
            Kill(La400.Text & "duro321" & uy & ".txt")
            Exit Sub
        End If

12:
        ' ** Validación de Fechas
        FECHA = Combo2.Text
        ' Same check for the end date in Combo2. Both dates must pass before any payroll file is
        ' opened.
        FECHAS(FECHA, GMN)
        If GMN = 0 Then
        Else
            MsgBox("La fecha esta incorrecta")
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
            Kill(La400.Text & "duro321" & uy & ".txt")
            Exit Sub
        End If

20:
        ' Output from the previous run is cleared here, so each call shows only its own result.
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""

        Dim RH As String = New String(" "c, 600)
        Dim RH1 As String = New String(" "c, 600)
        Dim RH2 As String = New String(" "c, 150)
        Dim RH4 As String = New String(" "c, 600)
        Dim RH5 As String = New String(" "c, 84)
        Dim RH6 As String = New String(" "c, 84)
        Dim RH7 As String = New String(" "c, 325)

        ' Inicializar linea
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        ' Input reads these values by position, so LINEAS.TXT must list them in exactly this
        ' order.
        Input(1, SALTO)
        Input(1, SUBSIDIO)
        Input(1, FONACOT)
        Input(1, PTU)
        Input(1, HEXTRAS)
        Input(1, DIAS_EXTRAS)
        Input(1, IMSS)
        Input(1, SUELDO)
        Input(1, DIAS_PAGADOS)
        Input(1, CUENTA)
        Dim CUENTALET As String = Space(CUENTA)
        Input(1, DPA)
        FileClose(1)

        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, CONLETRA)
        FileClose(1)

        ' Inicializar fonts
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, EN1)
        Input(1, CHK)
        Input(1, CHKK)
        Input(1, CHI)
        Input(1, CHIK)
        Input(1, CHTP)
        Input(1, CHT)
        Input(1, CHKI)
        FileClose(1)

        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        ' AYS and FALTAS1 choose two column captions: 0 or 3 gives PENSION and any other value
        ' gives F.AHORRO.
        Input(1, AYS)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, FALTAS1)
        FileClose(1)
30:
        ' Fin inicia linea.
31:
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        ' A nonzero GRUP enables the group filter taken from Text2 at label 270.
        Input(1, GRUP)
        FileClose(1)

34:
        ' Quincena
41:
        FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
        Input(1, HORAS)
        FileClose(1)

        ' LEER ARCHIVO DE VARIABLES
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, uy)
        FileClose(1)

70:
        FileOpen(1, La400.Text & "DEDUCA" & uy & ".TXT", OpenMode.Random, , , 84)
        ' DEDUCA holds one 84-byte record made of seven 12-byte slots. The first 9 characters of
        ' each slot become the deduction captions RH25 down to RH19 used in the headings.
        FileGet(1, RH6, 1, True)
        FileClose()
        RH25 = Mid(RH6, 1, 9)
        RH24 = Mid(RH6, 13, 9)
        RH23 = Mid(RH6, 25, 9)
        RH22 = Mid(RH6, 37, 9)
        RH21 = Mid(RH6, 49, 9)
        RH20 = Mid(RH6, 61, 9)
        RH19 = Mid(RH6, 73, 9)
        FileClose(1)
92:
        FileOpen(1, La400.Text & "PERCEA" & uy & ".TXT", OpenMode.Random, , , 84)
        ' PERCEA uses the same 12-byte slots for six perception captions, RH18 down to RH13.
        FileGet(1, RH5, 1, True)
        FileClose()
        RH18 = Mid(RH5, 1, 9)
        RH17 = Mid(RH5, 13, 9)
        RH16 = Mid(RH5, 25, 9)
        RH15 = Mid(RH5, 37, 9)
        RH14 = Mid(RH5, 49, 9)
        RH13 = Mid(RH5, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, uy)
        FileClose(1)
        MES = 1
        ' CONTADOR collects department codes for the group filter starting at index 1. MES is one
        ' past the last filled slot, so MES - 1 is the count, and indexes up to 100 exist.
        Dim CONTADOR(100) As String
        ' LEER ARCHIVO CIA
150:
        FileOpen(1, La400.Text & "CIA" & uy & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, RH7, 1, True)
        Es = Strings.Left(RH7, 255)
        FileClose(1)

155:
        Inf1 = Mid(Es, 58, 15)
        Afil = Mid(Es, 86, 15)
        nombre_pantalla = Mid(Es, 114, 15)
        Es = Mid(Es, 1, 40)
        FileClose(1)

        COMX = "0000000000"
130:
        FileOpen(1, La400.Text & "FEDIA" & uy & ".TXT", OpenMode.Input)
        ' FED supplies the last two characters of the period file name. For example, FED ending in
        ' 07 with uy 12 gives NOM0712.TXT at label 1400.
        Input(1, FED)
        FileClose(1)

140:
        FileOpen(2, La400.Text & "MSTNOM" & uy & ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text & "MSTDEP" & uy & ".TXT", OpenMode.Random, , , 150)

        ' A key in Text4 with no department in Text3 becomes department 00. At label 1612 that
        ' means the match is made on the key alone.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
            Text3.Text = "00"
        End If
        ' IND1 is the last character of Combo3, or a space when Combo3 is empty. A gives the
        ' detailed report with every amount column and T gives only the net per group. With any
        ' other value nothing accumulates, so no group line is produced.
        IND1 = Strings.Right(" " + Combo3.Text, 1)
270:
        ' The group filter applies only when GRUP is nonzero and Text2 is not empty. The code is
        ' padded to two digits (3 becomes 03), and MSTDEP is scanned with R = 1 so control returns
        ' to label 312.
        If GRUP = 0 Then GoTo 300
        IND = Text2.Text
290:
        If IND = "" Then GoTo 300
        IND = Strings.Right("00" + IND, 2)
        FFTIL = 1 : R = 1
        GoTo 2040
300:
        W6 = Text3.Text + Text4.Text
312:
        If W6 = "" Then GoTo 320
313:
        filas = 0
        totalvariables = 0
        fieldnumber = 1
        QQ = 1
        CLIMSTNOM = 1
314:
        ' PP1 is the department part of W6, padded to two digits. A value of 00 means no
        ' department was chosen, so the existence check below is skipped.
        PP1 = Strings.Left(W6, 2)
        PP1 = Strings.Right("00" + PP1, 2)
315:
        If PP1 = "00" Then GoTo 320
316:
        ' Scans MSTDEP for PP1 with R = 2, so control comes back to label 317. NONOM is 1 there
        ' only when no record's department matches.
        FFTIL = 1 : R = 2
        GoTo 2040
317:
        If NONOM = 1 Then
            NONOM = 0
            MsgBox("El Departamento no existe.")
            GoTo 15000
        End If
320:
        CODD1 = Combo1.Text
        CODD2 = Combo2.Text

1390:
1400:
        DDEP = "NOM" & Strings.Right(FED, 2) & uy & ".TXT"
1460:
        FileOpen(3, La400.Text & DDEP, OpenMode.Random, , , 600)
        U = 1
        ' The record count is the file length divided by the 600-byte record size. An empty period
        ' file goes straight to label 16000, which still releases the marker.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo 16000
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True

1470:
        FileOpen(1, La400.Text & "NOMAS" & uy & ".TXT", OpenMode.Random, , , 600)
        AAA = 1
        ATY = 0
        fieldnumber = 1
        totalfila = 1
        ' When HULE is already nonzero, the filtering pass is skipped and the NOMAS file is read
        ' as it stands.
        If HULE = 0 Then
        Else
            GoTo 2200
        End If
1480:
        KK = "######.##"
        EUL = "#####.##"
1490:
        ' Both dates have their first and last two-character pairs swapped, so 010203 becomes
        ' 030201. Plain string comparison in the filters then orders them by the last pair first.
        CODD1 = Strings.Right(CODD1, 2) & Mid(CODD1, 3, 2) & Strings.Left(CODD1, 2)
        CODD2 = Strings.Right(CODD2, 2) & Mid(CODD2, 3, 2) & Strings.Left(CODD2, 2)
1500:
        If U > LOF(3) / 600 Then GoTo 2200
1510:
        FileGet(3, RH4, U, True)
1540:
        ' DEP joins the two-character department at 191 with the four-character key at 1. For
        ' example, department 05 and key 0123 give 050123, the same layout as W6.
        DEP = Mid(RH4, 191, 2) & Mid(RH4, 1, 4)
1550:
        INGR = Mid(RH4, 12, 6)
1570:
        ' The period date at position 12 gets the same pair swap, so it can be compared with CODD1
        ' and CODD2.
        INGR = Strings.Right(INGR, 2) & Mid(INGR, 3, 2) & Mid(INGR, 1, 2)
1580:
        DIAMES(EXT5, INGR, DD)
1581:
        FIND1 = Val(Strings.Left(INGR, 2))
1590:
        If FIND < 0 Then
            PP2 = Mid(INGR, 3, 2)
            PP2 = Val(PP2)
            PP2 = PP2 + 1
            PP2 = Str(CDbl(PP2))
            PP2 = Strings.Right("00" + Strings.Right(PP2, Len(PP2) - 1), 2)
            Mid(INGR, 3, 2) = PP2
        End If
1600:
        ' Filter precedence: a group code wins, then a department or key in W6, and otherwise only
        ' the date range is checked, at label 1630.
        If IND = "" Then
        Else
            GoTo 1640
        End If
1610:
        If W6 = "" Then
        Else
1611:
            If PP1 = "00" Then
            Else
                GoTo 1620
            End If
1612:
            ' With department 00, only the key is compared. For W6 000123, the four characters of
            ' DEP from position 3 must equal 0123. A W6 of just 00 compares two empty strings, so
            ' every record in the date range passes.
            If INGR >= CODD1 And INGR <= CODD2 And Mid(DEP, 3, Len(W6) - 2) = Strings.Right(W6, Len(W6) - 2) Then GoTo 1680
            GoTo 1700
1620:
            ' Otherwise DEP must start with all of W6. A department alone selects the whole
            ' department, and department plus key selects one employee.
            If INGR >= CODD1 And INGR <= CODD2 And Mid(DEP, 1, Len(W6)) = W6 Then GoTo 1680
            GoTo 1700
        End If
1630:
        If INGR >= CODD1 And INGR <= CODD2 Then GoTo 1680
        GoTo 1700
1640:
        For I = 1 To MES - 1
1650:
            ' The record passes when its department matches any code collected in CONTADOR during
            ' the group scan.
            If INGR >= CODD1 And INGR <= CODD2 And Mid(DEP, 1, 2) = CONTADOR(I) Then GoTo 1680
1660:
        Next I
1670:
        GoTo 1700
1680:
        RH = RH4
        ACEPTADOS = ACEPTADOS + 1
        ' Records marked "9" at position 500 are counted in ACEPTADOS but not copied to NOMAS.
        If Mid(RH4, 500, 1) = "9" Then
        Else
1690:
            ' NOMAS is filled from record 1 in input order, and totalfila is always the next free
            ' slot.
            FilePut(1, RH, CInt(totalfila), True)
            totalfila = totalfila + 1
        End If
1700:
        ProgressBar1.Value = U
        U = U + 1
        GoTo 1500

2040:
        ' The end of MSTDEP is reached without a match and NONOM becomes 1. NONOM is tested only
        ' at label 317, after the R = 2 scan.
        If FFTIL > LOF(4) / 150 Then
            NONOM = 1
            GoTo 2111
        End If
2050:
        FileGet(4, RH2, FFTIL, True)
2060:
        ' An empty PP1 selects the group branch at label 2090. That happens during the R = 1 scan,
        ' because PP1 is only assigned at label 314.
        If PP1 = "" Then
        Else
2070:
            If Mid(RH2, 4, 2) = PP1 Then
            Else
                GoTo 2110
            End If
2080:
            DESC = Mid(RH2, 12, 40)
            GoTo 2100
        End If
2090:
        ' Each MSTDEP record whose group code at position 6 equals IND adds its department code to
        ' CONTADOR. This scan always runs to the end of the file, so it leaves through label 2040
        ' with NONOM = 1.
        If Mid(RH2, 6, 2) = IND Then
            PPP = Mid(RH2, 132, 2)
            CONTADOR(MES) = Mid(RH2, 4, 2)
            DESC = Mid(RH2, 82, 10) + Mid(RH2, 134, 17)
            MES = MES + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        ' The department exists: PPP takes its two-character value and NONOM is cleared before
        ' returning.
        PPP = Mid(RH2, 132, 2)
        NONOM = 0
        GoTo 2111
2110:
        FFTIL = FFTIL + 1
        GoTo 2040
2111:
        ' R records which caller started the scan, so control can return to the right place.
        If R = 1 Then GoTo 312
        If R = 2 Then GoTo 317
2200:
        ' REC is a form member that is only incremented here, never reset. It is the first NOMAS
        ' record read at label 5380.
        REC += 1
        CLIMSTNOM = 1
        FileClose()

        ' CLASIFICAR runs only on the first call, while HULE is 0. Afterwards HULE stays 1, so
        ' later calls skip both the filter and this step.
        If HULE = 0 Then
            HULE = 1
            CLASIFICAR()
        End If

        ' RECORD1.TXT picks the output: 3 writes the CATALOGO file, 2 produces no group or total
        ' lines, and any other value lists the result in List1.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, ORDEN)
        FileClose(1)
        If ORDEN = 1 Or ORDEN = 3 Then
        Else
5:
        End If

2201:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, uy)
        FileClose(1)

        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, OMG)
        FileClose(1)

        FileOpen(1, La400.Text & "CIA" & uy & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, RH7, 1, True)
        Es = Strings.Left(RH7, 255)
        RAS = Strings.Right(RH7, 70)
        FileClose(1)
5085:
        Inf1 = Mid(Es, 57, 15)
        Afil = Mid(Es, 85, 15)
        Es = Strings.Left(Es, 40)
        FileClose(1)

        COMX = "0000000000"

        If ORDEN = 3 Then
            ' OpenMode.Output truncates CATALOGO, so each ORDEN 3 run replaces its previous
            ' contents.
            FileOpen(7, La400.Text & "CATALOGO" & uy & ".TXT", OpenMode.Output)
        End If
5100:
        FileOpen(1, La400.Text & "NOMAS" & uy & ".TXT", OpenMode.Random, , , 600)
        ' A NOMAS file with no records (nothing passed the filters) jumps to the cleanup.
        If LOF(1) / 600 = 0 Then GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True

        FileOpen(2, La400.Text & "MSTNOM" & uy & ".TXT", OpenMode.Random, , , 600)
        If AYS = 0 Or AYS = 3 Then
            LOL = "PENSION...."
        Else
            LOL = "F.AHORRO..."
        End If
        If FALTAS1 = 0 Or FALTAS1 = 3 Then
            ImIj = "PENSION...."
        Else
            ImIj = "F.AHORRO..."
        End If

        If ORDEN = 3 And IND1 = "A" Then
            ' Each CATALOGO line starts with a double-quote character. The column order of this
            ' heading matches the detail row written at label 7271.
            PrintLine(7, Chr(34) + "     PERIODO        DEP. IND. NOMBRE DEPARTAMENTO            SUELDO..... H.EXT...... " & RH16 & ".. " & RH18 & ".. " & RH17 & ".. " & RH15 & ".. VACACION... PRIMA.VAC.. Aguinaldo.. PRIMA.DOM.. PTU   ..... " & RH14 & ".. " & RH13 & ".. SUB.EMPLEO. IMSS    ... ISR    .... " & RH25 & ".. " & RH24 & ".. " & RH23 & ".. INFONAVIT.. FONACOT.1.. " & RH21 & ".. " & LOL & " " & RH22 & ".. " & RH19 & ".. R.C.V...... " & RH20 & ".. " & ImIj & " PERCEPCION. DEDUCCION.. NETO.......")
        End If
        If ORDEN = 3 And IND1 = "T" Then
            PrintLine(7, Chr(34) + "     PERIODO        DEP. IND. NOMBRE DEPARTAMENTO            NETO.......")
        End If
        MOV = 1 : MB1 = 0
5120:
        FileOpen(4, La400.Text & "MSTDEP" & uy & ".TXT", OpenMode.Random, , , 150)
5130:
        ID = Space(2)
        RF = "##.##"
        PRIMERO = 1
        ' HH counts calls and only appears in the page caption.
        HH += 1
        fieldnumber = 1
5160:
        AW = "L"
5180:
        FESP = 0
        DEP = 0
5190:
        N = "S"
5220:
        DIAS = "M"
5230:
        DI = "6"
5240:
        PP3 = ""
5250:
        ' PP3 ends up as 00, which disables the department restriction at label 5400.
        PP3 = Strings.Right("00" + PP3, 2)
5260:
        RISA = 1
5270:
5280:
        If N = "Q" Then MD = 2 Else MD = Val(Z)
5290:
        If N = "D" Then
            MD = Val(Z)
            DI = "6"
            DIAS = "M"
        End If
5300:
        KK = "#,###,###.##"
5310:
        impresora = 1
5320:
        ' ORDEN 2 and 3 leave the labels blank as cleared earlier. Other ORDEN values always end
        ' with the amount headings at label 10000, whatever IND1 is.
        If ORDEN = 2 Then
        Else
            If ORDEN = 3 Then
            Else
                If IND1 = "A" Then
                Else
                    label7.Text = "CATALAGO DE NOMINAS                                           HOJA NO. " & Str(HH)
                    Label8.Text = ""
                    Label9.Text = "PERIODO DE LA NOMINA DEPTO.    NOMBRE DEPARTAMENTO                     N E T O"
                End If
5321:
10000:
                label7.Text = "  Sueldo   H.EXT.  " & Strings.Left(RH16, 8) & " " & Strings.Left(RH18, 8) & " " & Strings.Left(RH17, 8) & " " & Strings.Left(RH15, 8) + " VACACION PRIMA VA AGUINALD"
10010:
                Label8.Text = "  P.DOM.   PTU     " & Strings.Left(RH14, 8) & " " & Strings.Left(RH13, 8) + " SUB.EMPL.IMSS     ISR      " & Strings.Left(RH25, 8) + " " & Strings.Left(RH24, 8)
                If AYS = 0 Or AYS = 3 Then
                    LOL = " PENSION  "
                Else
                    LOL = " F.AHORRO "
                End If
                If FALTAS1 = 0 Or FALTAS1 = 3 Then
                    ImIj = " PENSION  "
                Else
                    ImIj = " F.AHORRO "
                End If
10020:
                Label9.Text = "  " & Strings.Left(RH23, 7) & "  INFON.  FONAC1   " & Strings.Left(RH21, 8) + LOL + Strings.Left(RH22, 8) + " " + Strings.Left(RH19, 8) + " R.C.V.   " & Strings.Left(RH20, 8)
                Label10.Text = " " + ImIj
10030:
            End If
10040:
            GoTo 5361
        End If
5330:
5340:
        If IND1 = "A" Then
        Else
            GoTo 5350
        End If
5341:
        If AYS = 0 Or AYS = 3 Then
            LOL = " PENSION  "
        Else
            LOL = " F.AHORRO "
        End If
        If FALTAS1 = 0 Or FALTAS1 = 3 Then
            ImIj = " PENSION  "
        Else
            ImIj = " F.AHORRO "
        End If
        GoTo 5360
5350:
5360:
5361:
        If impresora = 1 Then
        Else
            If impresora = 2 Then GoTo 7591
        End If
5370:
        ' Past the last NOMAS record, IG3 = 1 marks the final break. After the last group is
        ' printed, control goes on to the grand total at label 7400.
        If REC > LOF(1) / 600 Then
            IG3 = 1
        Else
5380:
            FileGet(1, RH, REC, True)
5400:
            If PP3 = "" Or PP3 = "00" Then
            Else
5410:
                If Mid(RH, 191, 2) = PP3 Then GoTo 5450
                GoTo 5700
            End If
5450:
            deptreal = Mid(RH, 191, 2)
            if1 = Mid(RH, 489, 2)
5460:
            inggg = Mid(RH, 6, 6)
            INGR2 = Mid(RH, 12, 6)
5480:
            INGRESO2 = INGR2
5490:
            ' pas is 0 only for the first record, which opens the first group through label 7010
            ' without printing a total.
            If pas = 0 Then GoTo 7010
5500:
            If inggg + INGR2 + Mid(RH, 191, 2) + Mid(RH, 489, 2) = todos1 Then
            Else
                GoTo 5505 ' cambia el departamento
            End If
5501:
            GoTo 5510
5505:
            ' IG3 = 2 makes control return to label 5506 after the group total is printed.
            IG3 = 2
        End If
        GoTo 7260
5506:
        ' After a break, the record that started the new group is still in RH and REC has not
        ' moved. It is handled as the first record of the new group, and the MSTNOM search
        ' restarts at record 1.
        CLIMSTNOM = 1
        GoTo 7010
5510:
        INGRESO2 = INGR2
5520:
        ' Fixed positions in the 600-character record. The amounts are 8 or 11 characters wide,
        ' and Val turns them into numbers when they are summed.
        Sueldo5 = Mid(RH, 197, 8)
        EXT5 = Mid(RH, 205, 8)
        FALTAS5 = Mid(RH, 18, 8)
        IMSS5 = Mid(RH, 26, 8)
        SUBSIDIO5 = Mid(RH, 481, 8)
        VACACION5 = Mid(RH, 36, 11)
        PRIMAVAC5 = Mid(RH, 48, 11)
        AGUINALDO5 = Mid(RH, 60, 11)
        if1 = Mid(RH, 489, 2)
        PTU5 = Mid(RH, 72, 11)
        FONACOT5 = Mid(RH, 156, 11)
        INFONAVIT5 = Mid(RH, 108, 11)
        RCV5 = Mid(RH, 84, 11)
        CV5 = Mid(RH, 96, 11)
        OTROS10 = PREFIJO & Mid(RH, 501, 8)
        OTROS9 = PREFIJO & Mid(RH, 509, 8)
        OTROS8 = PREFIJO & Mid(RH, 517, 8)
        OTROS7 = PREFIJO & Mid(RH, 525, 8)
        OTROS6 = PREFIJO & Mid(RH, 533, 8)
        OTROS5 = PREFIJO & Mid(RH, 541, 8)
        SUELDONE5 = Mid(RH, 222, 11)
        EXTRANE5 = Mid(RH, 234, 11)
        FALTASNE5 = Mid(RH, 246, 11)
        DESPENSANE5 = Mid(RH, 438, 11)
        IMSSNE5 = Mid(RH, 258, 11)
        ISRNE5 = Mid(RH, 270, 11)
        PRIVADO5 = PREFIJO & Mid(RH, 281, 8)
        VISA5 = PREFIJO & "     .00"
        CH5 = Mid(RH, 180, 11)
        INV5 = PREFIJO & Mid(RH, 289, 8)
        AYUDA5 = PREFIJO & Mid(RH, 353, 8)
        PASTEC5 = PREFIJO & Mid(RH, 345, 8)
        FONACOTNE5 = PREFIJO & Mid(RH, 361, 8)
        OBS5 = PREFIJO & Mid(RH, 449, 8)
        RCVNE5 = Mid(RH, 84, 11)
        RCVOTROS5 = Mid(RH, 270, 11)
        ' Unless INCDESP.TXT holds S, both RCV amounts are zeroed so they drop out of AGUINALDONE
        ' and the totals. RCVX keeps the raw value.
        If OMG <> "S" Then
            RCV5 = "       0.00"
            RCVNE5 = "       0.00"
            RCVX = Mid(RH, 84, 11)
        End If
        DESPENSA5 = PREFIJO & Mid(RH, 417, 8)
        VALES5 = PREFIJO & Mid(RH, 337, 8)
        SUELDOB5 = Mid(RH, 120, 11)
        ISR5 = Mid(RH, 144, 11)
        CAJA5 = PREFIJO & Mid(RH, 409, 8)
        PRESTAMO5 = PREFIJO & Mid(RH, 457, 8)
        OTRO5 = PREFIJO & Mid(RH, 465, 8)
        PRIMSAN = Mid(RH, 297, 8)
        PRSAB = Mid(RH, 305, 8)
        PRSABX = Mid(RH, 313, 8)
        PRSUE = Mid(RH, 321, 8)
        PRPEN = Mid(RH, 329, 8)
        ROB1 = Mid(RH, 131, 12)
        MARC = Mid(RH, 168, 11)
        deptreal = Mid(RH, 191, 2)
        ' Looks up the department in MSTDEP, with IG = 2 so control returns to label 5521.
        FFTIL = 1
        IG = 2
        GoTo 8120
5521:
        DI = PPP
        LP = Val(PPP)
        NIM = Mid(RH, 491, 8)
        ' IMSSN is the sum of three 11-character amounts at 374, 386 and 398, formatted by
        ' NUMEROS. For example, 100.00, 20.00 and 5.00 give 125.00.
        D0 = Val(Mid(RH, 374, 11)) + Val(Mid(RH, 386, 11)) + Val(Mid(RH, 398, 11))
        CONTP = 11
        NUMEROS(NUM, D0, CONTP)
        IMSSN = NUM
        ' A leading minus in ROB1 marks a negative tax amount. For -00000150.00, ISRET1 = 150 and
        ' is later added to the net. For 000000150.00, ISRET2 = 150 and is subtracted.
        If Strings.Left(ROB1, 1) = "-" Then
            ISRET1 = Val(Strings.Right(ROB1, 11))
            ISRET2 = 0
        Else
            ISRET2 = Val(Strings.Right(ROB1, 11))
            ISRET1 = 0
        End If
        ' AGUINALDONE: TOTAL DE PERCEPCIONES NO ESTAMPADAS...
        AGUINALDONE = Val(CH5) + Val(SUELDONE5) + Val(EXTRANE5) + Val(VACACION5) + Val(FALTASNE5) + Val(DESPENSANE5) + Val(IMSSNE5) + Val(AGUINALDO5) + Val(PRIMAVAC5) + Val(CV5) + Val(PTU5) + Val(OTROS10) + Val(OTROS9) + Val(OTROS8) + Val(RCV5) + Val(IMSSN) + Val(RCVOTROS5)
5670:
        ' The break key is the two dates, the department and the field at 489. For example,
        ' 010101, 150101, 07 and 01 give 0101011501010701.
        todos1 = inggg + INGR2 + Mid(RH, 191, 2) + Mid(RH, 489, 2)
        FECHA1 = inggg
        FECHA2 = INGR2
        pas = 1
5680:
        GoTo 5720
5682:
        If IND1 = "A" Then
        Else
            GoTo 5690
        End If
5681:
        ' Group totals are kept only for report A. With T, only NETOACUM grows, at label 6050.
        TSUELDOB += Val(SUELDOB5)
        TPRESTAMO += Val(PRESTAMO5)
        TCH += Val(CH5)
        TVACACION += Val(VACACION5)
        TSUELDONE += Val(SUELDONE5)
        TEXTRANE += Val(EXTRANE5)
        TFALTASNE += Val(FALTASNE5)
        TPRIMAVAC += Val(PRIMAVAC5)
        TCV += Val(CV5)
        TAGUINALDO += Val(AGUINALDO5)
        TPTU += Val(PTU5)
        TIMSSNE += Val(IMSSNE5)
        TRCVNE += Val(RCVNE5)
        TDESPENSA += Val(DESPENSA5)
        TVALES += Val(VALES5)
        TRCVOTROS += Val(RCVOTROS5)
        TISR += Val(ISR5)
        TROB += Val(ROB1)
        TVISA += Val(VISA5)
        TFONACOT += Val(FONACOT5)
        TPRIVADO += Val(PRIVADO5)
        TINV += Val(INV5)
        TMARC += Val(MARC)
        TINFONAVIT += Val(INFONAVIT5)
        TPERCEP += Val(PERCEP)
        TOTRO += Val(OTRO5)
        TDESPENSANE += Val(DESPENSANE5)
        ' The sign of ROB1 decides which of the two tax totals receives the amount. TVISA2 follows
        ' the positive case.
        If Strings.Left(ROB1, 1) = "-" Then
            TISRET1 += Val(Strings.Right(ROB1, 11))
        Else
            TISRET2 += Val(Strings.Right(ROB1, 11))
            TVISA2 += Val(VISA5)
        End If
        TDEDUC += Val(DEDUC)
        NETOACUM += Val(NETOS)
        TAYUDA += Val(AYUDA5)
        TPASTEC += Val(PASTEC5)
        TFONACOTNE += Val(FONACOTNE5)
        TOBS += Val(OBS5)
        TCAJA += Val(CAJA5)
        TPRSUE += Val(PRSUE)
        TPRPEN += Val(PRPEN)
5690:
        FECHAANT1 = inggg
        FECHAANT2 = INGR2
5700:
5710:
        ' Moves on to the next NOMAS record. REC also drives the progress bar.
        ProgressBar1.Value = REC
        REC = REC + 1
        GoTo 5370
5720:
        ' CLIMSTNOM is not reset per record, so the MSTNOM search moves only forward within a
        ' group. A key beyond the end of MSTNOM is reported as missing.
        If CLIMSTNOM > LOF(2) / 600 Then
            MsgBox("LA CLAVE " & Mid(RH, 1, 4) & " NO EXISTE")
            GoTo 5682
        End If
5730:
        FileGet(2, RH1, CLIMSTNOM, True)
5740:
        ' The search stops once the MSTNOM key passes the current one, so both MSTNOM and each
        ' group in NOMAS must be in key order. A missing key still reaches label 5682.
        If Mid(RH1, 1, 4) > Mid(RH, 1, 4) Then
            MsgBox("LA CLAVE " & Mid(RH, 1, 4) & " NO EXISTE")
            GoTo 5682
        End If
5750:
        If Mid(RH, 1, 4) = Mid(RH1, 1, 4) Then
            ENCONTRO = 1
        Else
            GoTo 6330
        End If
5760:
        If PRIMERO = 1 Then
            PRIMERO = 0
        End If
5940:
        If AW = "A" Then
        End If
6050:
        ' Net pay is base salary plus the other perceptions plus a negative tax, minus all
        ' deductions and a positive tax. For example, with 1000 + 200 and ISR 100 plus ISRET2 50,
        ' NETO = 1050.
        NETO = Val(SUELDOB5) + AGUINALDONE + ISRET1 - (Val(ISR5) + Val(FONACOT5) + Val(AYUDA5) + Val(PASTEC5) + Val(FONACOTNE5) + Val(OBS5) + Val(OTROS7) + Val(OTROS6) + Val(OTROS5) + Val(DESPENSA5) + Val(VALES5) + Val(PRIVADO5) + Val(INV5) + Val(MARC) + Val(INFONAVIT5) + Val(CAJA5) + ISRET2)
        ' T sums NETO directly. A sums the formatted NETOS at label 5681 instead.
        If IND1 = "T" Then
            NETOACUM += NETO
        End If
        If IND1 = "A" Then
        Else
            GoTo 6090
        End If
6051:
        If Strings.Left(ROB1, 1) = "-" Then
            ISRNEG = Val(Strings.Right(ROB1, 11))
        Else
            ISRNEG = 0
        End If
        ' PERCEP adds a negative tax as income.
        D0 = Val(SUELDOB5) + AGUINALDONE + ISRNEG
        CONTP = 11
        NUMEROS(NUM, D0, CONTP)
        PERCEP = NUM
        ' For a negative ROB1, Val(ROB1) and ISRNEG cancel out, so only a positive ROB1 raises
        ' DEDUC. For example, ROB1 = -00000150.00 adds -150 + 150 = 0.
        D0 = Val(ISR5) + Val(ROB1) + Val(FONACOT5) + Val(AYUDA5) + Val(PASTEC5) + Val(FONACOTNE5) + Val(OBS5) + Val(OTROS7) + Val(OTROS6) + Val(OTROS5) + Val(DESPENSA5) + Val(VALES5) + Val(PRIVADO5) + Val(INV5) + Val(MARC) + Val(INFONAVIT5) + Val(CAJA5) + ISRNEG
        CONTP = 11
        NUMEROS(NUM, D0, CONTP)
        DEDUC = NUM
        D0 = NETO
        CONTP = 11
        NUMEROS(NUM, D0, CONTP)
        NETOS = NUM
6090:
        If AW = "A" Then
        End If
6200:
        incrementador = 3
6290:
        If GIN = 1 Then GoTo 5682
6330:
6350:
        QQ += incrementador
6360:
        ' On a match, the employee's amounts are added at label 5682. Otherwise the next MSTNOM
        ' record is tried at label 6370.
        If ENCONTRO = 1 Then
            ENCONTRO = 0
            GoTo 5682
        End If
6370:
        CLIMSTNOM = CLIMSTNOM + 1
        GoTo 5720
7010:
        ' Entry point for a new group: IG = 1 makes the department lookup return to label 7011.
        FFTIL = 1
        IG = 1
        GoTo 8120
7011:
        DESC = KAD
        CODIGO = CODIGO2
        LP = Val(PPP)
        If ORDEN = 2 Then
        Else
            ' The dates are shown as pairs joined by dashes, so 010203 becomes 01-02-03. DESC is
            ' the department name found by the lookup.
            INGRESO1 = Strings.Left(inggg, 2) + "-" + Mid(inggg, 3, 2) + "-" + Strings.Right(inggg, 2)
            DEPTREAL3 = Strings.Left(INGR2, 2) + "-" + Mid(INGR2, 3, 2) + "-" + Strings.Right(INGR2, 2)
            DEPTREAL2 = deptreal
            DEPT2 = if1
            codigo3 = DESC
            GoTo 7250
        End If
7150:
        PERIODO = Strings.Left(inggg, 2) + "/" + Mid(inggg, 3, 2) + "/" + Strings.Right(inggg, 2) + " AL " + Strings.Left(INGR2, 2) + "/" + Mid(INGR2, 3, 2) + "/" + Strings.Right(INGR2, 2) + "  " + deptreal + "  " + DEPT2 + " " + DESC + " "
7160:
7250:
7251:
        GoTo 5510
7260:
        ' A group whose net sums to 0 is not printed, but its totals are still cleared at label
        ' 7390. The same happens to every group when IND1 is neither A nor T.
        If NETOACUM = 0 Then GoTo 7390
7270:
        If AW = "A" Then GoTo 7400
        D0 = NETOACUM
        CONTP = 11
        NUMEROS(NUM, D0, CONTP)
        SNETO = NUM
        D0 = NETOACUM
        CONTP = 11
        NUMEROS(NUM, D0, CONTP)
        NETOJ = NUM
        If IND1 = "T" Then
        Else
            ' For report A, each total is formatted by NUMEROS with CONTP 11 before being written.
            D0 = TSUELDOB : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SSUELDOB = NUM
            D0 = TCH : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SCH = NUM
            D0 = TVACACION : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SVACACION = NUM
            D0 = TSUELDONE : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SSUELDONE = NUM
            D0 = TEXTRANE : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SEXTRANE = NUM
            D0 = TFALTASNE : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SFALTASNE = NUM
            D0 = TPRIMAVAC : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SPRIMAVAC = NUM
            D0 = TCV : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SCV = NUM
            D0 = TAGUINALDO : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SAGUINALDO = NUM
            D0 = TPTU : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SPTU = NUM
            D0 = TIMSSNE : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SIMSSNE = NUM
            D0 = TRCVNE : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SRCVNE = NUM
            D0 = TDESPENSANE : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SDESPENSANE = NUM
            D0 = TISRET1 : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SISRET1 = NUM
            D0 = TISR : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SISR = NUM
            D0 = TISRET2 : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SISRET2 = NUM
            D0 = TFONACOT : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SFONACOT = NUM
            D0 = TPRIVADO : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SPRIVADO = NUM
            D0 = TINV : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SINV = NUM
            D0 = TMARC : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SMARC = NUM
            D0 = TINFONAVIT : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SINFONAVIT = NUM
            D0 = TCAJA : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SCAJA = NUM
            D0 = TDESPENSA : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SDESPENSA = NUM
            D0 = TVALES : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SVALES = NUM
            D0 = TAYUDA : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SAYUDA = NUM
            D0 = TPASTEC : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SPASTEC = NUM
            D0 = TFONACOTNE : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SFONACOTNE = NUM
            D0 = TOTROS : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SOTROS = NUM
            D0 = TPERCEP : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SPERCEP = NUM
            D0 = TDEDUC : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SDEDUC = NUM
            D0 = NETOACUM : CONTP = 11 : NUMEROS(NUM, D0, CONTP) : SNETO = NUM
        End If
7271:
        If ORDEN = 2 Then
        Else
            If ORDEN = 3 And IND1 = "A" Then
                ' One CATALOGO row per group. The columns follow the heading written at label
                ' 5100.
                PrintLine(7, Chr(34) + INGRESO1 & " A " & DEPTREAL3 & " " & DEPTREAL2 & "   " & DEPT2 & "   " & Strings.Left(codigo3, 30) & " " & SSUELDOB & " " & SCH & " " & SVACACION & " " & SSUELDONE & " " & SEXTRANE & " " & SFALTASNE & " " & SPRIMAVAC & " " & SCV & " " & SAGUINALDO & " " & SPTU & " " & SIMSSNE & " " & SRCVNE & " " & SDESPENSANE & " " & SISRET1 & " " & SISR & " " & SISRET2 & " " & SFONACOT & " " & SPRIVADO & " " & SINV & " " & SMARC & " " & SINFONAVIT & " " & SCAJA & " " & SDESPENSA & " " & SAYUDA & " " & SPASTEC & " " & SFONACOTNE & " " & SOTROS & " " & SVALES & " " & SPERCEP & " " & SDEDUC & " " & SNETO)
                GoTo 7350
            End If
            If ORDEN = 3 And IND1 = "T" Then
                PrintLine(7, Chr(34) + INGRESO1 & " A " & DEPTREAL3 & " " & DEPTREAL2 & "   " & DEPT2 & "   " & Strings.Left(codigo3, 30) & " " & SNETO)
                GoTo 7350
            End If
            ' On screen, each group gets one line with its net. Report A adds four more lines,
            ' each holding the rightmost nine characters of nine amounts, and then a blank line.
            List1.Items.Add(INGRESO1 & " AL " & DEPTREAL3 & "  " & DEPTREAL2 & "  " & DEPT2 & " " & codigo3 & " " & NETOJ)
            If IND1 = "A" Then GoTo 7272
7273:
            GoTo 7350
7272:
            List1.Items.Add(Strings.Right(SSUELDOB, 9) + Strings.Right(SCH, 9) + Strings.Right(SVACACION, 9) + Strings.Right(SSUELDONE, 9) + Strings.Right(SEXTRANE, 9) + Strings.Right(SFALTASNE, 9) + Strings.Right(SPRIMAVAC, 9) + Strings.Right(SCV, 9) + Strings.Right(SAGUINALDO, 9))
            List1.Items.Add(Strings.Right(SPTU, 9) + Strings.Right(SIMSSNE, 9) + Strings.Right(SRCVNE, 9) + Strings.Right(SDESPENSANE, 9) + Strings.Right(SISRET1, 9) + Strings.Right(SISR, 9) + Strings.Right(SISRET2, 9) + Strings.Right(SFONACOT, 9) + Strings.Right(SPRIVADO, 9))
            List1.Items.Add(Strings.Right(SINV, 9) + Strings.Right(SMARC, 9) + Strings.Right(SINFONAVIT, 9) + Strings.Right(SCAJA, 9) + Strings.Right(SDESPENSA, 9) + Strings.Right(SAYUDA, 9) + Strings.Right(SPASTEC, 9) + Strings.Right(SFONACOTNE, 9) + Strings.Right(SOTROS, 9))
            List1.Items.Add(Strings.Right(SVALES, 9) + Space(45) + Strings.Right(SPERCEP, 9) + Strings.Right(SDEDUC, 9) + Strings.Right(SNETO, 9))
            List1.Items.Add(Space(80))
            GoTo 7273
        End If
7330:
        If IND1 = "A" Then
        Else
            GoTo 7350
        End If
7331:
        RENGLON += 5
7350:
7390:
        ' TIF collects the net of every group for the grand total. This routine adds to it but
        ' never clears it.
        TIF += NETOACUM
        TSUELDOB = 0 : TCH = 0 : TVACACION = 0 : TSUELDONE = 0 : TEXTRANE = 0 : TFALTASNE = 0 : TPRIMAVAC = 0 : TCV = 0 : TAGUINALDO = 0 : TPTU = 0
        TIMSSNE = 0 : TRCVNE = 0 : TDESPENSANE = 0 : TISRET1 = 0 : TISR = 0 : TISRET2 = 0 : TFONACOT = 0 : TPRIVADO = 0 : TINV = 0 : TMARC = 0
        TINFONAVIT = 0 : TCAJA = 0 : TDESPENSA = 0 : TAYUDA = 0 : TPASTEC = 0 : TFONACOTNE = 0 : TOTROS = 0 : TPERCEP = 0 : TDEDUC = 0 : NETOACUM = 0
        If ORDEN = 3 Then
        Else
            ' For screen output, control passes through labels 7590 and 7591 back to label 7391,
            ' so both outputs reach the IG3 check.
            RENGLON = RENGLON + 1
            GoTo 7590
        End If
7391:
        ' IG3 = 1 means NOMAS is exhausted and the grand total follows. IG3 = 2 means a new group
        ' starts with the record already read.
        If IG3 = 1 Then
        Else
            If IG3 = 2 Then GoTo 5506
        End If
7400:
        FileClose()

7410:
        ' The grand total is listed under a rule line only for screen output.
        D0 = TIF
        CONTP = 11
        NUMEROS(NUM, D0, CONTP)
        DUE = NUM
        If ORDEN = 2 Then
        Else
            If ORDEN = 3 Then GoTo 7421
            List1.Items.Add(Space(69) + "============")
            List1.Items.Add(Space(70) + DUE)
            GoTo 7421
        End If
7420:
7421:
7430:
        TSUELDOB = 0 : TCH = 0 : TVACACION = 0 : TSUELDONE = 0 : TEXTRANE = 0 : TFALTASNE = 0 : TPRIMAVAC = 0 : TCV = 0 : TAGUINALDO = 0 : TPTU = 0
        TIMSSNE = 0 : TRCVNE = 0 : TDESPENSANE = 0 : TISRET1 = 0 : TISR = 0 : TISRET2 = 0 : TFONACOT = 0 : TPRIVADO = 0 : TINV = 0 : TMARC = 0
        TINFONAVIT = 0 : TCAJA = 0 : TDESPENSA = 0 : TAYUDA = 0 : TPASTEC = 0 : TFONACOTNE = 0 : TOTROS = 0 : TPERCEP = 0 : TDEDUC = 0 : NETOACUM = 0
        FileClose()
        GoTo 15000
7590:
7591:
        GoTo 7391
8120:
        ' Linear scan of MSTDEP for deptreal, starting at FFTIL = 1. When nothing matches, KAD is
        ' blank and PPP is 00, while CODIGO2 keeps the value from the previous lookup.
        If FFTIL > LOF(4) / 150 Then
            KAD = Space(20)
            INDD = Space(25)
            PPP = "00"
        Else
8130:
            FileGet(4, RH2, FFTIL, True)
8140:
            If Mid(RH2, 4, 2) = deptreal Then
            Else
                GoTo 8170
            End If
8150:
            KAD = Mid(RH2, 12, 40)
            INDD = Mid(RH2, 52, 25)
            PPP = Mid(RH2, 132, 2)
            CODIGO2 = Mid(RH2, 82, 10) + Mid(RH2, 134, 17)
        End If
8160:
        ' IG decides which caller receives the department data.
        If IG = 1 Then GoTo 7011
        If IG = 2 Then GoTo 5521
8170:
        FFTIL = FFTIL + 1
        GoTo 8120
15000:
        FileClose()
16000:
        ' Common exit: closes every file, hides the progress bar and removes this run's duro321
        ' marker.
        FileClose()
        List1.Focus()
        ProgressBar1.Visible = False
        If Dir(La400.Text + "duro321" + uy + ".txt", FileAttribute.Normal) <> "" Then
            Kill(La400.Text + "duro321" + uy + ".txt")
        End If

        ' After a CATALOGO run, RECORD1.TXT is rewritten to hold 5 and the duro63 dialog is shown
        ' modally.
        If ORDEN = 3 Then
            FileClose()
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, 5)
            FileClose()
            duro63.ShowDialog()
            duro63.Close()
        End If
        FileClose()
        ' The filtered work file NOMAS is deleted each time this point is reached, if this run
        ' made it (a department that does not exist makes none).
        If Dir(La400.Text + "NOMAS" & uy & ".TXT") <> "" Then Kill(La400.Text + "NOMAS" & uy & ".TXT")
11112:
    End Sub
End Class
