' Recomputes one row of MOVNOM (file 1) against its matching MSTNOM row (file 2) when Command10 is
' clicked, using the rate typed in Text45, times 100, as the daily rate uf. The handler loads
' one-value parameter files, takes the first file 1 row whose key equals Text1, binary-searches
' file 2 for that key, then builds period amounts, two bracket-table results and net figures
' through numbered labels. Both rows are rewritten in place. Every exit closes all files and goes
' through label 90, which runs CALC, COMMAND5_Click and Command1_Click, then reloads the form.
Partial Friend Class duro15
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control moves only by GoTo. Label 1 loads parameters; labels 101 to 5 find the rows; 22 to
    ''' 47 build period pay and monthly bases; 48 to 63 run two table passes, with RETORNO1 and
    ''' RETORNO2 choosing where each lookup returns; 9 to 20 apply caps and deductions and write
    ''' file 1. At most one row pair is processed per click, because the write at the end leaves the
    ''' handler.
    ''' </summary>
    Private Sub Command10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command10.Click
        Dim registro, mcia, gra1, fedia, opce7, p6, p19, TM5, TIPON, semana1Txt, CONCEPTO, TIPOCALC, VARSTR, SEMANAS As String
        Dim campo1, campo2, campo3, campo4, campo5, campo5a As String
        Dim TP1, CLV1, CLV2, DT711, DT722, DT733, TFALTA, TIPOT, TIPOT1, DPTO, PUESTO, CALENDARIO, STST, CAL, CTO, WCTO, CTO1 As String
        Dim FECHA1, FECHA2, ELE1, TTA, TMIN11, TMIN12, AYU3, PMON2, CAMT, BASEC, SCA10, BUFFER As String
        Dim SUELDOTXT, IMSSTXT, ISPTTXT, VALESTXT, DIFTXT, PRE2TXT, F9TXT, APORT2TXT, APORT5TXT, DP5TXT, CUOTATXT As String
        Dim PMISPT11TXT, PMISPT22TXT, PMISPT3TXT, BM10TXT, TMIN2TXT, DEP5TXT, SEPTIMOTXT, PMISPT4TXT, DP1TXT, DP2TXT, EXENTOTXT As String
        Dim respuesta2, HEXTRAS, HEXTRAS1 As Object
        ' These are locals, so every Double starts at 0 on each click and no total, such as
        ' EXENTOT or CONTADOR, carries over from an earlier click.
        Dim sem1, a, a2, seg11, seg21, seg31, p1, p2, p3, faltas, p5, USMIN, USMIN1, USMIN2, USMIN3, USMIN4, p10s, p10, uf, multiplo As Double
        Dim lpaso1, lpaso2, lpaso3, lpaso4, lpaso5, PST, a5, a6, a7, a8, UST, TST As Double
        Dim clave1, clave2, DT71, DT72, DT73, F1, F2, F3, F4, F5, F6, F7, F8, F9, F10, F11 As Double
        Dim RAYITAS, FONACOT, INFONAVIT, PRE1, PRE2, COMES, PRESTAMO, DESPENSA, ISPT2, VALES, AYU5, SFA2, SFA3, V5, PENCION, FALTAP1 As Double
        Dim tcal, semana1, quincena1, DT7, INTV, SALDO, y3, salto, QQ1, PMT, DIA1, MES1, ANIO1, Q, W, DIFA, SSS, DIAANIO As Double
        Dim DTPRG, DTPRG1, PRO, PRO1, QQQ, SISM, NNNN, PORC, diasVac, STOM, DIAS, PORC1, TPRIMA, TSUELDO1 As Double
        Dim HRSE, DD8, DD9, DD10, DD11, SUMASDI, TMIN1, TMIN2, IMSSP, IMSST, ISPT1, y1, y2, TMIN3, TJH, TJM, JH2 As Double
        Dim PM1, PM2, PPM1, PPM2, IPAS1, IPAS2, PMISPT, PMISPT1, PMISPT2, PMISPT3, PMISPT4, PMISPT11, PMISPT22 As Double
        Dim BM72, BM73, PMON1, BM10, BM11, DEP1, DEP2, DEP5, DEP6, BR3, QNA, QNA2, DIASMES, DIASMES2, QQ2, PMV As Double
        Dim TFRACC, UFA, FRACC, ISPM13, ISPM13B, TDN1, SUELDOP, LDP1, TSIS, ISPM2, ISPM2B, ISPM17 As Double
        Dim DP1, DP2, DP3, DP4, DP5, ISPT12, ISPT13, DFC, DIFINF, FC1, CESA, RCV, IMSS2, BASEPRE, APORT2, APORT5, CUOTAOB, PENCIONSM As Double
        Dim EXENTO, EXENTO1, PERCEP, NETO, EXCEDE, SEPTIMO, BASEDESC, INCR, SUELDOMES, SUELDO30, SUBSIDIO, EXENTOT, DIFSUELDO As Double
        Dim GRAVAYU, SUELDOADIC, GRAVOTROS, GRAVF3, GRAVRAY, GRAVF2, ACUM1, ACUM2, ACUM3, ACUM4, ACUM5, TOTINTEG, DIASADIC, CONTADOR As Double
        Dim SEPT, DIASREST, BASEHE, TIPOESP, NUMSEM, AJUSTE, FACVAL, BASEVAL, GRAVDIF, DIASPER, AGUINALDO, TOPEANUAL, DIASTRAB As Double
        Dim EXENTODIF, SUELDOPER, DIFPER, TOTPER2, PROYANUAL, DIASBASE, AGUIMIN, TOPEEXE, PROPF3, TOPE30, TOPEAYU, DIASRAY, TOPERAY, TOPEF8 As Double
        Dim TOPE1, TOPE2, SUELDOF2, DIASCOT, TOPEHE, HORASDOB, IMPDOB, HORASTRI, IMPTRI, TOTHE As Double
        Dim BASEDIA, BASEMES, BASEMES1, BASEMES2, TOTPERC, TOTGRAV, OTRAS, LIMINF, CUOTAFIJA, RETORNO1, RETORNO2 As Double
        Dim ISRMES, SUBMES, SUBSIDIO0, TOTAL1, TOTAL2, SUBS1, SUBS2, SUBTABLA, ISRNETO, ISRPER, SUBPER, ISRFAC, ISPTFAC, SUBFAC, DP5FAC As Double
        Dim AJUSTE2, BASEPER, TASA, TASA1, TASA2, DIFLIM, IMPMARG, ISRCALC, LIMSUB As Double

        ' A rate of zero or less in Text45 skips all work and only reselects the text box. A
        ' RECORD1.TXT whose first value is "0" does the same.
        If Val(Text45.Text) <= 0 Then GoTo 65
        ' RECORD1.TXT is read from the current directory, not from the La400 folder used by the
        ' other files.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, registro)
        FileClose(1)
        If registro = "0" Then GoTo 65
        ' uf is the daily rate in hundredths, and most amounts below share that scale: Text45
        ' "200.50" gives 20050.
        uf = Val(Text45.Text) * 100
        ' Jumps ahead to label 1 to load parameters. The block at label 90 runs only once the row
        ' work has finished or been abandoned.
        GoTo 1
90:
        ' Every exit from the row work lands here with the files already closed. Label51 and
        ' Label50 are read after CALC and COMMAND5_Click have run, so tcal and TMIN1 take whatever
        ' those routines leave on the form and replace the values computed in this handler.
        CALC()
        COMMAND5_Click(Command5, New System.EventArgs())
        tcal = Val(Label51.Text)
        TMIN1 = Val(Label50.Text)
        ' Calendar codes 13 and 15 double the factor. The *100 and /100 cancel, so TMIN2 is a
        ' quarter of TMIN1 times multiplo: TMIN1 200 with code 15 gives 100.
        If tcal = 13 Or tcal = 15 Then multiplo = 2 Else multiplo = 1
        TMIN2 = TMIN1 * 100 * 0.25 / 100 * multiplo
        ' Label66 then overrides multiplo: 1 gives one, 2 and 3 give two, and 4 gives four. Any
        ' other value keeps the factor chosen from the calendar code.
        If Val(Label66.Text) = "1" Then multiplo = 1
        If Val(Label66.Text) = "2" Then multiplo = 2
        If Val(Label66.Text) = "3" Then multiplo = 2
        If Val(Label66.Text) = "4" Then multiplo = 4
        ' This line alone sets the TMIN2 shown in Text17: the quarter is kept only while Label67
        ' is positive, otherwise TMIN2 is 0.
        If Val(Label67.Text) > 0 Then TMIN2 = TMIN1 * 100 * 0.25 / 100 * multiplo Else TMIN2 = 0
        ' Str puts a leading space before non-negative numbers. COMMAND5_Click then runs a second
        ' time, after Text17 has changed, and before Command1_Click.
        Text17.Text = Str(TMIN2)
        COMMAND5_Click(Command5, New System.EventArgs())
        Command1_Click(Command1, New System.EventArgs())
        GoTo 64
1:
        ' MCIA.TXT gives the suffix added to the GRAEXE, SEMANA, FEDIA, GENPRE, MOVNOM, MSTNOM and
        ' MSTDEP names. All parameter files except RECORD1 and MCIA come from the folder in
        ' La400.Text.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, mcia)
        FileClose(1)
        ' gra1 = "S" makes the split steps after label 28 keep whole amounts in the GRAV*
        ' variables and add nothing to EXENTOT.
        FileOpen(1, La400.Text + "GRAEXE" + mcia + ".TXT", OpenMode.Input)
        Input(1, gra1)
        FileClose(1)
        FileOpen(1, La400.Text + "SEMANA" + mcia + ".TXT", OpenMode.Input)
        Input(1, sem1)
        FileClose(1)
        ' The last two characters of fedia choose which SEG*, MIN*, UMA and TAR* files are opened,
        ' so those files must exist for that suffix.
        FileOpen(1, La400.Text + "FEDIA" + mcia + ".TXT", OpenMode.Input)
        Input(1, fedia)
        FileClose(1)
        ' a and a2 are the 12 and 365 used to turn monthly figures into daily ones (times a / a2)
        ' and daily rates into monthly ones (times DTPRG / 12).
        a = 12
        a2 = 365
        FileOpen(1, La400.Text + "SEG1" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, seg11)
        FileClose(1)
        FileOpen(1, La400.Text + "SEG2" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, seg21)
        FileClose(1)
        FileOpen(1, La400.Text + "SEG3" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, seg31)
        FileClose(1)
        ' Flag values: with p3 = 1, p1 = 1 and p2 = 1 each add ten percent of uf to PMISPT1. With
        ' p3 = 2 only F1, F5 and F7 count toward GRAVOTROS.
        FileOpen(1, La400.Text + "PREASI.TXT", OpenMode.Input)
        Input(1, p1)
        FileClose(1)
        FileOpen(1, La400.Text + "PREPUN.TXT", OpenMode.Input)
        Input(1, p2)
        FileClose(1)
        FileOpen(1, La400.Text + "GENPRE" + mcia + ".TXT", OpenMode.Input)
        Input(1, p3)
        FileClose(1)
        ' faltas and respuesta2 pick how BASEDESC is built for the two percentage deductions near
        ' the end. 0 also subtracts VALES and 3 does not. Any other value leaves the deduction at
        ' the amount read from the row.
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, faltas)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, respuesta2)
        FileClose(1)
        ' opce7 "S" keeps a VALES amount that is already on the row. "N" lets the TM5 proration at
        ' label 27 run.
        FileOpen(1, La400.Text + "INFO1.TXT", OpenMode.Input)
        Input(1, opce7)
        FileClose(1)
        ' With p5 = 1, TFRACC is zeroed at label 9 when BASEC is "G" and the monthly base ISPM17
        ' is at or below USMIN * 365 / 12.
        FileOpen(1, La400.Text + "MON.TXT", OpenMode.Input)
        Input(1, p5)
        FileClose(1)
        p6 = Strings.Right("     " + p6, 5)
        ' USMIN through USMIN4 are multiplied by day counts such as 15, 30 or 30.4 to form caps
        ' and thresholds. Three USMIN1 gates DIFINF, and USMIN4 * 365.25 / 12 is the monthly floor
        ' at or below which several deductions are zeroed.
        FileOpen(1, La400.Text + "MIN1" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, USMIN)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN2" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, USMIN1)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN3" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, USMIN3)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN4" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, USMIN4)
        FileClose(1)
        FileOpen(1, La400.Text + "UMA" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Input)
        Input(1, USMIN2)
        FileClose(1)
        ' One line of SINDIC.TXT holds two values: p10s, a percentage, and p10, the mode (1, 2 or
        ' 3) that picks the base for PRE2.
        FileOpen(1, La400.Text + "SINDIC.TXT", OpenMode.Input)
        Input(1, p10s)
        Input(1, p10)
        FileClose(1)
        ' p19 is compared with "N" in the rule at label 9 that can zero TFRACC.
        FileOpen(1, La400.Text + "ISRMIN.TXT", OpenMode.Input)
        Input(1, p19)
        FileClose(1)
        ' The buffers match the record lengths. With fixed-length strings, each FileGet or FilePut
        ' therefore moves exactly one record.
        campo1 = Space(600)
        campo2 = Space(600)
        campo3 = Space(48)
        campo4 = Space(150)
        campo5 = Space(48)
        campo5a = Space(48)
        ' Files 1 and 2 hold 600-byte rows that are read and rewritten in place. Files 3 and 6 are
        ' 48-byte bracket tables, and file 4 holds 150-byte rows looked up by TIPOT. FileClose()
        ' with no argument closes them all at every exit.
        FileOpen(1, La400.Text + "MOVNOM" + mcia + ".TXT", OpenMode.Random, , , 600)
        FileOpen(2, La400.Text + "MSTNOM" + mcia + ".TXT", OpenMode.Random, , , 600)
        FileOpen(3, La400.Text + "TAR1" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Random, , , 48)
        lpaso1 = 1
        lpaso2 = 1
        lpaso3 = 1
        PST = 0
        FileOpen(4, La400.Text + "MSTDEP" + mcia + ".TXT", OpenMode.Random, , , 150)
        FileOpen(6, La400.Text + "TAR2" + Strings.Right(fedia, 2) + ".TXT", OpenMode.Random, , , 48)
        lpaso4 = 1
        a5 = 1
        a6 = 1
        a7 = 1
        ' LOF / 600 is the row count of file 1, so an empty file ends the work at once.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 90
        UST = 0
        TST = 0
101:
        ' Running past the last row of file 1 without a usable match closes everything and writes
        ' nothing.
        If lpaso1 > LOF(1) / 600 Then FileClose() : GoTo 90
        FileGet(1, campo1, lpaso1, True)
        ' Rows marked "T" at column 499, or with 6, 9 or D at column 500, are skipped, as are rows
        ' whose first four characters differ from Text1.
        If Mid(campo1, 499, 1) = "T" Then GoTo 4
        If Mid(campo1, 500, 1) = "6" Or Mid(campo1, 500, 1) = "9" Or Mid(campo1, 500, 1) = "D" Then GoTo 4
        TP1 = Mid(campo1, 500, 1)
        If Mid(campo1, 1, 4) <> Text1.Text Then GoTo 4
        ' The keys become six-digit zero-padded text: Str(115) is " 115", dropping the sign space
        ' leaves "115", and padding gives "000115". Their first two digits are tested further down
        ' against 1 and 15, or 16 and 28 to 31.
        clave1 = Val(Mid(campo1, 6, 6))
        clave2 = Val(Mid(campo1, 12, 6))
        CLV1 = Str(clave1)
        CLV2 = Str(clave2)
        CLV1 = Strings.Right("000000" + Strings.Right(CLV1, Len(CLV1) - 1), 6)
        CLV2 = Strings.Right("000000" + Strings.Right(CLV2, Len(CLV2) - 1), 6)
        ' DT71 is the day count. DT72 and DT73 are scaled by 100 here and divided back by 100 near
        ' label 37 to give double-rate and triple-rate hour counts.
        DT71 = Val(Mid(campo1, 18, 8))
        DT72 = Val(Mid(campo1, 26, 8)) * 100
        DT73 = Val(Mid(campo1, 481, 8)) * 100
        DT711 = Str(DT71)
        DT722 = Str(DT72)
        DT733 = Str(DT73)
        ' Amount fields are multiplied by 100, so the calculation works in hundredths. Widths are
        ' 12 or 8 characters per field.
        F1 = Val(Mid(campo1, 35, 12)) * 100
        F2 = Val(Mid(campo1, 47, 12)) * 100
        F3 = Val(Mid(campo1, 59, 12)) * 100
        TFALTA = Mid(campo1, 489, 2)
        F4 = Val(Mid(campo1, 221, 12)) * 100
        F5 = Val(Mid(campo1, 233, 12)) * 100
        F6 = Val(Mid(campo1, 245, 12)) * 100
        F7 = Val(Mid(campo1, 437, 12)) * 100
        F8 = Val(Mid(campo1, 257, 12)) * 100
        F9 = Val(Mid(campo1, 353, 8)) * 100
        F10 = Val(Mid(campo1, 345, 8)) * 100
        F11 = Val(Mid(campo1, 449, 8)) * 100
        RAYITAS = Val(Mid(campo1, 71, 12)) * 100
        FONACOT = Val(Mid(campo1, 155, 12)) * 100
        INFONAVIT = Val(Mid(campo1, 465, 8)) * 100
        PRE1 = Val(Mid(campo1, 281, 8)) * 100
        PRE2 = Val(Mid(campo1, 289, 8)) * 100
        COMES = Val(Mid(campo1, 107, 12)) * 100
        PRESTAMO = Val(Mid(campo1, 409, 8)) * 100
        DESPENSA = Val(Mid(campo1, 417, 8)) * 100
        ISPT2 = Val(Mid(campo1, 337, 8)) * 100
        VALES = Val(Mid(campo1, 167, 12)) * 100
        AYU5 = Val(Mid(campo1, 95, 12)) * 100
        SFA2 = Val(Mid(campo1, 197, 8))
        SFA3 = Val(Mid(campo1, 205, 8))
        V5 = Val(Mid(campo1, 194, 2))
        PENCION = Val(Mid(campo1, 269, 12)) * 100
        ' FALTAP1 is summed before AYU5 is folded into F2, so AYU5 counts once in it. From the
        ' next line on F2 includes AYU5, which is why later tests use F2 - AYU5.
        FALTAP1 = F4 + F5 + F6 + F7 + F8 + RAYITAS + F3 + F2 + AYU5
        F2 = F2 + AYU5
        TIPOT = Mid(campo1, 191, 2)
        TIPOT1 = Mid(campo1, 193, 1)
        a8 = 1
102:
        ' This is a linear search of file 4 for a row whose columns 4-5 equal TIPOT. With no match
        ' the fallback calendar is "00", which fits none of the codes at label 103, so TIPON is
        ' not set. TM5 and STST are also left unset.
        If a8 > LOF(4) / 150 Then DPTO = Space(40) : PUESTO = Space(25) : CALENDARIO = "00" : GoTo 103
        FileGet(4, campo4, a8, True)
        If Mid(campo4, 4, 2) <> TIPOT Then GoTo 2
        DPTO = Mid(campo4, 12, 40)
        PUESTO = Mid(campo4, 52, 25)
        ' Columns 132-133 give the calendar code that sets the period type, and column 131 gives
        ' TM5, which picks the VALES proration at label 27.
        CALENDARIO = Mid(campo4, 132, 2)
        STST = Mid(campo4, 82, 10) + Mid(campo4, 134, 17)
        TM5 = Mid(campo4, 131, 1)
        GoTo 103
2:
        a8 = a8 + 1
        GoTo 102
103:
        CAL = CALENDARIO
        tcal = Val(CALENDARIO)
        ' CAL compares as text. "01" to "07" give TIPON "S", "10" gives "D", and "13" to "15" give
        ' "Q". tcal is its number, and later sums divide the period length (7, 10 or 15) by tcal:
        ' tcal 6 spreads 7 days of pay over 6.
        If CAL >= "01" And CAL <= "07" Then semana1 = 700 : quincena1 = Val(semana1Txt) : TIPON = "S"
        If CAL = "10" Then semana1 = 1000 : quincena1 = Val(semana1Txt) : TIPON = "D"
        If CAL = "13" Or CAL = "15" Or CAL = "14" Then semana1 = 1500 : quincena1 = 2 : TIPON = "Q"
        CTO = Mid(campo1, 1, 4)
        ' This binary search needs file 2 sorted by its first four characters. lpaso2 starts at
        ' the row count and moves by salto, which halves each round, and DT7 follows as
        ' Int(lpaso2). The search stops on an exact key match or once salto falls below 0.01.
        ' Label 5 then walks forward from lpaso2.
        DT7 = LOF(2) / 600
        lpaso2 = LOF(2) / 600
        INTV = Int(lpaso2)
        SALDO = lpaso2 - INTV + 1
        y3 = DT7
        salto = lpaso2
104:
        ' DT7 is kept between 1 and the row count before each read, so the halving never reads
        ' outside the file.
        If DT7 < 1 Then DT7 = 1
        If DT7 > LOF(2) / 600 Then DT7 = LOF(2) / 600
        FileGet(2, campo2, DT7, True)
        If salto < 0.01 Then GoTo 3
        WCTO = campo2
        y3 = y3 / 2
        salto = salto / 2
        CTO1 = Mid(WCTO, 1, 4)
        If CTO1 > CTO Then
            DT7 = DT7 - y3
            lpaso2 = lpaso2 - salto
            DT7 = Int(lpaso2)
            INTV = Int(lpaso2)
            SALDO = lpaso2 - INTV + 1
            GoTo 104
        End If
        If CTO1 < CTO Then
            DT7 = DT7 + y3
            lpaso2 = lpaso2 + salto
            DT7 = Int(lpaso2)
            INTV = Int(lpaso2)
            SALDO = lpaso2 - INTV + 1
            GoTo 104
        End If
        lpaso2 = DT7
        QQ1 = 1
3:
        GoTo 5
4:
        lpaso1 = lpaso1 + 1
        GoTo 101
5:
        ' Label 5 closes everything without writing when it passes the end of file 2 or meets a
        ' key beyond the file 1 key. A smaller key goes to label 21 to move one row on, and an
        ' equal key is processed.
        If lpaso2 > LOF(2) / 600 Then FileClose() : GoTo 90
        FileGet(2, campo2, lpaso2, True)
        If Mid(campo2, 1, 4) > Mid(campo1, 1, 4) Then FileClose() : GoTo 90
        If Mid(campo1, 1, 4) = Mid(campo2, 1, 4) Then PMT = 1 Else GoTo 21
        DIA1 = Val(Mid(campo2, 376, 2))
        MES1 = Val(Mid(campo2, 378, 2))
        ANIO1 = Val(Mid(campo2, 380, 2))
        ' FECHA1 is today as DDMMYYYY, rearranged from DateString's MM-dd-yyyy form.
        FECHA1 = Mid(DateString, 4, 2) + Mid(DateString, 1, 2) + Strings.Right(DateString, 4)
        ' Column 73 holds a DDMMYY date, widened to DDMMYYYY with years up to 25 read as 20xx and
        ' later ones as 19xx: 150390 becomes 15031990, and 010220 becomes 01022020.
        FECHA2 = Str(Val(Mid(campo2, 73, 6)))
        FECHA2 = Strings.Right("000000" + Strings.Right(FECHA2, Len(FECHA2) - 1), 6)
        If Strings.Right(FECHA2, 2) <= "25" Then ELE1 = "20" Else ELE1 = "19"
        FECHA2 = Strings.Left(FECHA2, 4) + ELE1 + Strings.Right(FECHA2, 2)
        Q = Val(Strings.Right(FECHA2, 4))
        W = Val(Strings.Right(FECHA1, 4))
        ' DIFA counts the whole years strictly between the two years. For a FECHA2 in the current
        ' year it is negative, and the partial-year sums below are skipped.
        DIFA = W - Q - 1
        If DIFA < 0 Then GoTo 6
        SSS = Val(Mid(FECHA2, 3, 2))
        ' MESES fills DIAANIO and quincena1 for month SSS, and DIAANIO - (quincena1 - day) is used
        ' as the day's position in the year. PRO counts inclusively from the FECHA2 day to month
        ' 12, day 31, and PRO1 from month 1, day 1, to today. QQQ adds 365 for each year between
        ' them.
        MESES(SSS, DIAANIO, quincena1)
        DTPRG = DIAANIO - (quincena1 - Val(Strings.Left(FECHA2, 2)))
        SSS = 12
        MESES(SSS, DIAANIO, quincena1)
        DTPRG1 = DIAANIO - (quincena1 - 31)
        PRO = DTPRG1 - DTPRG + 1
        SSS = 1
        MESES(SSS, DIAANIO, quincena1)
        DTPRG = DIAANIO - (quincena1 - 1)
        SSS = Val(Mid(FECHA1, 3, 2))
        MESES(SSS, DIAANIO, quincena1)
        DTPRG1 = DIAANIO - (quincena1 - Val(Strings.Left(FECHA1, 2)))
        PRO1 = DTPRG1 - DTPRG + 1
        QQQ = Int(DIFA * 365) + PRO + PRO1
6:
        ' Month and day are joined as MMDD text, so string order follows calendar order. When the
        ' FECHA2 MMDD is not later than today's, QQQ becomes Int((DIFA + 1) * 365.25) and label 7
        ' adds the days from that MMDD to today: DIFA 3 gives Int(4 * 365.25) = 1461.
        If Mid(FECHA2, 3, 2) + Mid(FECHA2, 1, 2) > Mid(FECHA1, 3, 2) + Mid(FECHA1, 1, 2) Then QQQ = Int(DIFA * 365) + PRO + PRO1 Else QQQ = Int((DIFA + 1) * 365.25) : GoTo 7
        SISM = QQQ
        NNNN = SISM / 365
        ' NNNN is the span in years (SISM / 365). It is passed to Vacaciones together with PORC
        ' and diasVac, both of which are read afterwards.
        Vacaciones(NNNN, PORC, diasVac)
        STOM = PRO + PRO1
        ' For spans over 365 days, SISM is cut back to the days in the two partial years, and
        ' label 7 is skipped.
        If SISM > 365 Then SISM = STOM : GoTo 8
7:
        SSS = Val(Mid(FECHA2, 3, 2))
        MESES(SSS, DIAANIO, quincena1)
        DTPRG = DIAANIO - (quincena1 - Val(Strings.Left(FECHA2, 2)))
        SSS = Val(Mid(FECHA1, 3, 2))
        MESES(SSS, DIAANIO, quincena1)
        DTPRG1 = DIAANIO - (quincena1 - Val(Strings.Left(FECHA1, 2)))
        SISM = QQQ + (DTPRG1 - DTPRG + 1)
        NNNN = SISM / 365
        Vacaciones(NNNN, PORC, diasVac)
        STOM = DTPRG1 - DTPRG + 1
        If SISM > 365 Then SISM = STOM
8:
        ' Columns 376-381 hold optional overrides. A nonzero DIA1 replaces the 15 days and a
        ' nonzero MES1 replaces PORC. A nonzero ANIO1 gives PORC1 as a percentage, so 25 gives
        ' 0.25.
        If DIA1 > 0 Then DIAS = DIA1 Else DIAS = 15
        If MES1 > 0 Then PORC = MES1 Else PORC = PORC
        If ANIO1 > 0 Then PORC1 = ANIO1 / 100 Else PORC1 = 0.25
        ' With no overrides, TPRIMA is 0 and TSUELDO1 is uf times (diasVac - 1). Otherwise both
        ' are annual amounts spread per day. With uf 20000, PORC 12, PORC1 0.25 and DIAS 15:
        ' TPRIMA = 20000 * 12 * 0.25 / 365 = 164.38, and TSUELDO1 = 20000 * 15 / 365 = 821.92,
        ' each rounded to two decimals.
        If DIA1 = 0 And MES1 = 0 And ANIO1 = 0 Then
            TPRIMA = 0
            TSUELDO1 = Int(uf * (diasVac - 1) * 100 + 0.5) / 100
        Else
            TPRIMA = Int(uf * PORC * PORC1 / 365 * 100 + 0.5) / 100
            TSUELDO1 = Int(uf * DIAS / 365 * 100 + 0.5) / 100
        End If
        ' Columns 382-383 give hours per day. Up to 9 hours are priced at twice uf / 8, hours past
        ' 9 at three times, and the total is spread over 7 days. With 10 hours and uf 20000: 9 *
        ' 5000 + 1 * 7500 = 52500, divided by 7 gives 7500.
        HRSE = Val(Mid(campo2, 382, 2)) - 9
        If HRSE < 0 Then HRSE = 0 : DD8 = Val(Mid(campo2, 382, 2)) Else DD8 = 9
        DD9 = DD8 * (2 * (uf / 8))
        DD10 = HRSE * (3 * (uf / 8))
        DD11 = Int((DD9 + DD10) / 7 * 100 + 0.5) / 100
        ' SUMASDI is in hundredths. Rounding it and dividing by 100 makes TMIN1 a plain amount for
        ' the add-ons below, and TMIN1 is multiplied back by 100 after them. Continuing the
        ' example: 20000 + 164.38 + 821.92 + 7500 = 28486.30, which gives TMIN1 284.86.
        SUMASDI = uf + TPRIMA + TSUELDO1 + DD11
        TMIN1 = Int(SUMASDI + 0.5) / 100
        ' A value of 1 or more at column 277 adds uf * 0.25 / 7 as a plain amount. Column 294 is a
        ' percentage of uf: 10 with uf 20000 adds 20.00.
        If Val(Mid(campo2, 277, 1)) >= 1 Then
            TMIN2 = Int(uf * 0.25 / 7 + 0.5) / 100
            TMIN1 = TMIN1 + TMIN2
        Else
            TMIN2 = 0
        End If
        If Int(Val(Mid(campo2, 294, 6))) > 0 Then
            IMSSP = Int(uf * (Val(Mid(campo2, 294, 6)) * 100) / 10000 + 0.5) / 100
            TMIN1 = TMIN1 + IMSSP
        End If
        IMSST = uf
        TTA = Mid(campo2, 161, 20)
        ISPT1 = Val(Mid(campo2, 267, 8))
        TMIN1 = TMIN1 * 100
        If uf = 0 Then uf = TMIN1
        y1 = uf / 100
        y2 = 12
        ' NUMEROS renders y1 into VARSTR for a field of y2 characters. Each call in this handler
        ' pairs y2 with the width of the Mid slot its text goes into.
        NUMEROS(VARSTR, y1, y2)
        TMIN11 = VARSTR
        ' A zero or negative Label41 blanks TMIN1. That zero then flows into TMIN12, PPM2, PMISPT2
        ' and every period amount built from TMIN1.
        If Val(Label41.Text) <= 0 Then TMIN1 = 0
        y1 = TMIN1 / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        TMIN12 = VARSTR
        ' uf and TMIN1 go into columns 49-72 as plain amounts, and the file 2 row is saved here,
        ' ahead of any later calculation.
        Mid(campo2, 49, 12) = TMIN11
        Mid(campo2, 61, 12) = TMIN12
        FilePut(2, campo2, CInt(lpaso2), True)
        AYU3 = Mid(campo2, 302, 10)
        TMIN3 = TMIN1
        TJH = Val(Mid(campo2, 157, 2))
        TJM = Val(Mid(campo2, 159, 2))
        ' JH2 is hours plus minutes / 60, capped at 8. BASEHE / JH2 gives the hourly rate for the
        ' double-rate and triple-rate hours after label 37.
        JH2 = TJH + TJM / 60
        If JH2 > 8 Then JH2 = 8
        ' PM1 and PM2 are 0 here, so the first branch runs and IPAS1 and IPAS2 stay 1. The later
        ' multiplications by them leave values unchanged. PPM1 and PPM2 keep the rates so that uf
        ' and PMISPT2 can be restored near the end.
        PM1 = 0
        PM2 = 0
        PPM1 = uf
        PPM2 = TMIN1
        If PM1 <= 0 Then
            IPAS1 = 1
            IPAS2 = 1
        Else
            IPAS1 = uf / PM1
            IPAS2 = TMIN1 / PM2
            uf = PM1
            TMIN1 = PM2
        End If
        If ISPT1 <= 0 Then PMISPT = uf Else PMISPT = ISPT1 * 100
        PMISPT2 = TMIN1
        PMISPT11 = uf
        PMISPT22 = TMIN1
        PMISPT3 = USMIN
        BM72 = Val(Mid(campo2, 65, 4))
        BM73 = Val(Mid(campo2, 81, 12))
        PMON1 = TMIN1
        PMON2 = Str(BM72)
        ' ISPT1 is read again, now in hundredths. When it is zero, PMISPT1 is uf. The p1/p2/p3
        ' flags add ten percent of uf each, so uf 20000 with both flags gives 24000. PMISPT1
        ' becomes BASEHE, the rate for double-rate and triple-rate hours.
        ISPT1 = Val(Mid(campo2, 267, 8)) * 100
        PMISPT1 = ISPT1
        CAMT = Mid(campo2, 275, 1)
        If ISPT1 = 0 Then PMISPT1 = uf
        If p1 = 1 And p3 = 1 Then PMISPT1 = PMISPT1 + Int(uf * 0.1 * 100 + 0.5) / 100
        If p2 = 1 And p3 = 1 Then PMISPT1 = PMISPT1 + Int(uf * 0.1 * 100 + 0.5) / 100
        PMISPT4 = PMISPT1
        PMON2 = Strings.Right("000000" + Strings.Right(PMON2, Len(PMON2) - 1), 6)
        ' BM10 (scaled by 100) and DEP5 (raw) are the percentage fields for the two deductions at
        ' the end. DEP2 and DEP1 are their raw values; when either is zero, the fixed amount DEP6
        ' is used instead.
        BM10 = Val(Mid(campo2, 181, 6)) * 100
        BM11 = Val(Mid(campo2, 203, 8))
        DEP5 = Val(Mid(campo2, 408, 6))
        DEP6 = Val(Mid(campo2, 400, 8)) * 100
        DEP1 = Val(Mid(campo2, 408, 6))
        DEP2 = Val(Mid(campo2, 181, 6))
        BR3 = Val(Mid(campo2, 414, 8))
        If TP1 = "5" Or TP1 = "6" Then
        End If
        ' Column 79 (BASEC) takes part in the p5 rule at label 9. Column 80 (SCA10) picks how
        ' VALES is formed after label 24.
        BASEC = Mid(campo2, 79, 1)
        SCA10 = Mid(campo2, 80, 1)
        ' Keys whose first digits are 1 and 15 set DIASMES 30, DIASMES2 32 and PMV 15. Keys with
        ' 16 and 28 to 31 set DIASMES 15 and PMV 0. These values feed the TIPOESP tests after
        ' label 24.
        QNA = Val(Strings.Left(CLV1, 2))
        QNA2 = Val(Strings.Left(CLV2, 2))
        If QNA = 1 And QNA2 = 15 Then
            DIASMES = 30
            DIASMES2 = 32
            SALDO = 1
            QQ2 = 0.4
            PMV = 15
        ElseIf (QNA2 = 30 Or QNA2 = 31 Or QNA2 = 28 Or QNA2 = 29) And QNA = 16 Then
            DIASMES = 15
            SALDO = 2
            y3 = 0.2
            PMV = 0
        End If
        ' Label 9 is skipped for now. The period amounts are built first from label 22, and label
        ' 9 is reached later from the table passes or the early exits.
        GoTo 22
9:
        ' Label 9 is entered once the table passes have set TFRACC, DP5, DP3, DP4, ISPM13 and
        ' ISPM2, or with them still 0 when a pass was skipped or found no row. TFRACC is first
        ' rounded and floored at 0.
        FRACC = Int(TFRACC - UFA + 0.5)
        If FRACC < 0 Then TFRACC = 0 Else TFRACC = FRACC
        ' With no base pay but other amounts, TDN1 is the monthly ISPM13 unchanged. Otherwise
        ' ISPM13 and ISPM2 are made per-period: times 12 / 365 for one day, times the period
        ' length over tcal, times the days worked plus LDP1. For example, 36500 with S, tcal 6 and
        ' 6 days gives 1200 a day, then 8400.
        If SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO > 0 Then
            TDN1 = ISPM13
        Else
            If TIPON = "S" Then
                TDN1 = ISPM13 * a / a2
                TDN1 = TDN1 * 7 / tcal
                TDN1 = TDN1 * (DT71 + LDP1)
            End If
            If TIPON = "D" Then
                TDN1 = ISPM13 * a / a2
                TDN1 = TDN1 * 10 / tcal
                TDN1 = TDN1 * (DT71 + LDP1)
            End If
            If TIPON = "Q" Then
                TDN1 = ISPM13 * a / a2
                TDN1 = TDN1 * 15 / tcal
                TDN1 = TDN1 * (DT71 + LDP1)
            End If
            If TIPON = "S" Then
                TSIS = ISPM2 * a / a2
                TSIS = TSIS * 7 / tcal
                TSIS = TSIS * (DT71 + LDP1)
            End If
            If TIPON = "D" Then
                TSIS = ISPM2 * a / a2
                TSIS = TSIS * 10 / tcal
                TSIS = TSIS * (DT71 + LDP1)
            End If
            If TIPON = "Q" Then
                TSIS = ISPM2 * a / a2
                TSIS = TSIS * 15 / tcal
                TSIS = TSIS * (DT71 + LDP1)
            End If
            ' Here ISPM17 is the monthly base from label 47. BASEC "G" at or below USMIN * 365 /
            ' 12 clears TFRACC only when p5 is 1.
            If p5 = 1 Then
                If BASEC = "G" And Int(ISPM17 + 0.5) <= Int(USMIN * 365 / 12 + 0.5) Then TFRACC = 0
            End If
            ' Codes 3 and 5 at column 260 drop TDN1. The column also drives the clamps below: 4
            ' floors TFRACC and can clear DP4 and TSIS, 1 clears TFRACC and DP5, and 2 floors
            ' TFRACC.
            If Mid(campo2, 260, 1) = "3" Or Mid(campo2, 260, 1) = "5" Then TDN1 = 0
        End If
        ' DP2 keeps TDN1, the per-period ISPM13, and is written later to columns 491-498. In the
        ' no-base-pay case with extras, DP1 and DP2 are 0.
        If SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO + F3 + F8 > 0 Then
            DP1 = 0
            DP2 = 0
        Else
            DP2 = TDN1
        End If
        ' Subtracting TDN1 can leave TFRACC negative. Unless a clamp floors it, a negative TFRACC
        ' reaches the end as SUBSIDIO and raises NETO.
        TFRACC = TFRACC - TDN1
        If SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO > 0 And TFRACC < 0 Then TFRACC = 0
        If Mid(campo2, 260, 1) = "4" And TFRACC < 0 Then TFRACC = 0
        If Mid(campo2, 260, 1) = "4" And DP4 - TSIS < 0 Then
            DP4 = 0
            TSIS = 0
        End If
        If Mid(campo2, 260, 1) = "1" Then
            TFRACC = 0
            DP5 = 0
        End If
        If Mid(campo2, 260, 1) = "2" Then
            If TFRACC < 0 Then TFRACC = 0
        End If
        ' A zero-day row with F8 passes TFRACC and DP5 through CEROS. If TFRACC is then nonzero
        ' and ISPT12 is not positive, both are cleared. Otherwise the DP4 - TSIS and DP3 shares
        ' are removed, and S results are divided by 7 and Q results by 15, then multiplied by 365.
        If DT71 = 0 And F8 > 0 Then CEROS(TFRACC, DP5) Else GoTo 12
        If TFRACC = 0 Then
        ElseIf ISPT12 <= 0 Then
            TFRACC = 0
            DP5 = 0
        Else
            If DT71 = 0 And F8 > 0 Then
                TFRACC = TFRACC - (DP4 - TSIS)
                DP5 = DP5 - DP3
                CEROS(TFRACC, DP5)
            End If
            If DT71 = 0 And F8 > 0 And TIPON = "S" Then
                TFRACC = TFRACC / 7 * 365
                DP5 = DP5 / 7 * 365
                CEROS(TFRACC, DP5)
            ElseIf DT71 = 0 And F8 > 0 And TIPON = "Q" Then
                TFRACC = TFRACC / 15 * 365
                DP5 = DP5 / 15 * 365
                CEROS(TFRACC, DP5)
            End If
        End If
12:
        ' F3 follows the same steps, keyed on ISPT13. When both F8 and F3 are present, this step
        ' works on what the F8 step left.
        If DT71 = 0 And F3 > 0 Then CEROS(TFRACC, DP5) Else GoTo 13
        If TFRACC = 0 Then
        ElseIf ISPT13 <= 0 Then
            TFRACC = 0
            DP5 = 0
        Else
            If DT71 = 0 And F3 > 0 Then
                TFRACC = TFRACC - (DP4 - TSIS)
                DP5 = DP5 - DP3
                CEROS(TFRACC, DP5)
            End If
            If DT71 = 0 And F3 > 0 And TIPON = "S" Then
                TFRACC = TFRACC / 7
                TFRACC = TFRACC * 365
                DP5 = DP5 / 7 * 365
                CEROS(TFRACC, DP5)
            ElseIf DT71 = 0 And F3 > 0 And TIPON = "Q" Then
                TFRACC = TFRACC / 15 * 365
                DP5 = DP5 / 15 * 365
                CEROS(TFRACC, DP5)
            End If
        End If
13:
        ' SUELDOP is DT71 * uf, so a zero-day row with positive extras takes the empty first
        ' branch. The DP4 - TSIS and DP3 shares are removed here only when DT72 is the row's sole
        ' item.
        If SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO > 0 Then
        ElseIf DT71 = 0 And (F1 + F4 + F5 + F6 + F7 + DIFSUELDO > 0 Or DT72 > 0) Then
            TFRACC = TFRACC - (DP4 - TSIS)
            DP5 = DP5 - DP3
        End If
        ' For zero-day rows, DIFINF is rebuilt only when PMISPT2 exceeds three USMIN1. It is the
        ' excess over that level for LDP1 days, at seg21 percent. Otherwise DFC is cleared and
        ' DIFINF keeps its value from after label 30.
        If Not (DT71 = 0 And PMISPT2 > USMIN1 * 3) Then DFC = 0 : GoTo 14
        If DT71 = 0 And F2 > 1 And TIPON = "S" Then
            DIFINF = Int(PMISPT2 * 7 / tcal * LDP1) - Int(USMIN1 * 7 / tcal * LDP1 * 3)
            DIFINF = Int(DIFINF * (seg21 / 100))
        End If
        If DT71 = 0 And F2 > 1 And TIPON = "D" Then
            DIFINF = Int(PMISPT2 * 10 / tcal * LDP1) - Int(USMIN1 * 10 / tcal * LDP1 * 3)
            DIFINF = Int(DIFINF * (seg21 / 100))
        End If
        If DT71 = 0 And F2 > 1 And TIPON = "Q" Then
            DIFINF = Int(PMISPT2 * 15 / tcal * LDP1) - Int(USMIN1 * 15 / tcal * LDP1 * 3)
            DIFINF = Int(DIFINF * (seg21 / 100))
        End If
14:
        ' Zero-day rows with F2 get these amounts again from PMISPT2 over the LDP1 extra days,
        ' rounded to two decimals. Rows with days worked keep the values from label 31.
        If DT71 = 0 And F2 > 1 And TIPON = "S" Then FC1 = Int(PMISPT2 * 7 * 1 / 100 * 0.25 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "D" Then FC1 = Int(PMISPT2 * 10 * 1 / 100 * 0.25 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "Q" Then FC1 = Int(PMISPT2 * 15 * 1 / 100 * 0.25 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "S" Then CESA = Int(PMISPT2 * 7 * 0.00625 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "D" Then CESA = Int(PMISPT2 * 10 * 0.00625 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "Q" Then CESA = Int(PMISPT2 * 15 * 0.00625 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "S" Then RCV = Int(PMISPT2 * 7 * 0.00375 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "D" Then RCV = Int(PMISPT2 * 10 * 0.00375 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "Q" Then RCV = Int(PMISPT2 * 15 * 0.00375 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "S" Then IMSS2 = Int(PMISPT2 * 7 * 0.01125 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "D" Then IMSS2 = Int(PMISPT2 * 10 * 0.01125 / tcal * LDP1 * 100 + 0.5) / 100
        If DT71 = 0 And F2 > 1 And TIPON = "Q" Then IMSS2 = Int(PMISPT2 * 15 * 0.01125 / tcal * LDP1 * 100 + 0.5) / 100
        ' BASEPRE was divided by 100 when built, so APORT2 and APORT5 are plain amounts. Their
        ' caps below are not multiplied by 100, unlike the caps for FC1, CESA, DIFINF, RCV and
        ' IMSS2, which are in hundredths.
        APORT2 = Int(BASEPRE * 0.02 * 100 + 0.5) / 100
        APORT5 = Int(BASEPRE * 0.05 * 100 + 0.5) / 100
        ' SUELDO30 at or below the USMIN4 monthly floor clears both amounts. The same test runs
        ' again after TMIN1 is rebuilt from the capped amounts.
        If SUELDO30 <= USMIN4 * 365.25 / 12 Then
            TMIN1 = 0
            CUOTAOB = 0
        End If
        ' Each cap is a monthly ceiling spread per day: USMIN1 / 100 * 30 * 25 (or * seg31), times
        ' the rate and rounded, then divided by 30 and multiplied by the days and by period /
        ' tcal. With USMIN1 10000: 100 * 30 * 25 = 75000, and 2 percent is 1500. So S with tcal 6
        ' and 6 days caps APORT2 at 1500 / 30 * 6 * 7 / 6 = 350.
        If TIPON = "S" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 0.02 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM
            If APORT2 > PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal) Then APORT2 = PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal)
        End If
        If TIPON = "Q" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 0.02 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM
            If APORT2 > PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal) Then APORT2 = PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal)
        End If
        If TIPON = "D" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 0.02 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM
            If APORT2 > PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal) Then APORT2 = PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal)
        End If
        If TIPON = "S" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.05 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM
            If APORT5 > PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal) Then APORT5 = PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal)
        End If
        If TIPON = "Q" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.05 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM
            If APORT5 > PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal) Then APORT5 = PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal)
        End If
        If TIPON = "D" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.05 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM
            If APORT5 > PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal) Then APORT5 = PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal)
        End If
        ' V5 adds days only to FC1 and RCV and to their caps, and it is cleared for zero-day rows.
        If DT71 = 0 Then V5 = 0
        If TIPON = "S" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            ' PENCIONSM * 100 returns the cap to hundredths to match FC1.
            PENCIONSM = Int(PENCIONSM * 1 / 100 * 0.25 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If FC1 > PENCIONSM / 30 * (DT71 + V5 + LDP1) * (7 / tcal) Then FC1 = PENCIONSM / 30 * (DT71 + V5 + LDP1) * (7 / tcal)
        End If
        If TIPON = "Q" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 1 / 100 * 0.25 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If FC1 > PENCIONSM / 30 * (DT71 + V5 + LDP1) * (15 / tcal) Then FC1 = PENCIONSM / 30 * (DT71 + V5 + LDP1) * (15 / tcal)
        End If
        If TIPON = "D" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 1 / 100 * 0.25 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If FC1 > PENCIONSM / 30 * (DT71 + V5 + LDP1) * (10 / tcal) Then FC1 = PENCIONSM / 30 * (DT71 + V5 + LDP1) * (10 / tcal)
        End If
        If TIPON = "S" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.00625 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If CESA > PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal) Then CESA = PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal)
        End If
        If TIPON = "Q" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.00625 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If CESA > PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal) Then CESA = PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal)
        End If
        If TIPON = "D" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.00625 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If CESA > PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal) Then CESA = PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal)
        End If
        If TIPON = "S" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * (seg21 / 100) * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If DIFINF > PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal) Then DIFINF = PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal)
        End If
        If TIPON = "Q" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * (seg21 / 100) * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If DIFINF > PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal) Then DIFINF = PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal)
        End If
        If TIPON = "D" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * (seg21 / 100) * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If DIFINF > PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal) Then DIFINF = PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal)
        End If
        If TIPON = "S" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 0.00375 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If RCV > PENCIONSM / 30 * (DT71 + V5 + LDP1) * (7 / tcal) Then RCV = PENCIONSM / 30 * (DT71 + V5 + LDP1) * (7 / tcal)
        End If
        If TIPON = "Q" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 0.00375 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If RCV > PENCIONSM / 30 * (DT71 + V5 + LDP1) * (15 / tcal) Then RCV = PENCIONSM / 30 * (DT71 + V5 + LDP1) * (15 / tcal)
        End If
        If TIPON = "D" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * 25
            PENCIONSM = Int(PENCIONSM * 0.00375 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If RCV > PENCIONSM / 30 * (DT71 + V5 + LDP1) * (10 / tcal) Then RCV = PENCIONSM / 30 * (DT71 + V5 + LDP1) * (10 / tcal)
        End If
        If TIPON = "S" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.01125 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If IMSS2 > PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal) Then IMSS2 = PENCIONSM / 30 * (DT71 + LDP1) * (7 / tcal)
        End If
        If TIPON = "Q" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.01125 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If IMSS2 > PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal) Then IMSS2 = PENCIONSM / 30 * (DT71 + LDP1) * (15 / tcal)
        End If
        If TIPON = "D" Then
            PENCIONSM = USMIN1 / 100 * 30
            PENCIONSM = PENCIONSM * seg31
            PENCIONSM = Int(PENCIONSM * 0.01125 * 100 + 0.5) / 100
            PENCIONSM = PENCIONSM * 100
            If IMSS2 > PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal) Then IMSS2 = PENCIONSM / 30 * (DT71 + LDP1) * (10 / tcal)
        End If
        ' From here TMIN1 is the sum of the four capped amounts, and CUOTAOB is the capped IMSS2.
        ' TMIN1 no longer holds the rate read earlier.
        TMIN1 = FC1 + CESA + DIFINF + RCV
        CUOTAOB = IMSS2
        ' EXENTO, the exempt part of the double-rate and triple-rate amount, moves to EXENTO1.
        ' That value is added back into DT72 and PERCEP below.
        EXENTO1 = EXENTO
        EXENTO = 0
        If SUELDO30 <= USMIN4 * 365.25 / 12 Then
            TMIN1 = 0
            CUOTAOB = 0
        End If
        ' For rows not coded 3 or 5 at column 260, zero-day rows with F3, F8, or extras but no F2
        ' jump to label 15. Otherwise TFRACC is cleared when column 423 is 2, SUELDOMES is at or
        ' below the USMIN4 floor, HEXTRAS is within 9 per SEMANAS, and p19 is "N".
        If Mid(campo2, 260, 1) = "3" Or Mid(campo2, 260, 1) = "5" Then
        Else
            If DT71 <= 0 And F3 > 0 Then GoTo 15
            If DT71 <= 0 And F8 > 0 Then GoTo 15
            If DT71 = 0 And (F1 + F4 + F5 + F6 + F7 + DIFSUELDO > 0 Or DT72 > 0) And F2 <= 0 Then GoTo 15
            If Mid(campo2, 423, 1) = "2" And SUELDOMES <= USMIN4 * 365.25 / 12 And HEXTRAS <= 9 * SEMANAS And p19 = "N" And TFRACC > 0 Then TFRACC = 0
        End If
15:
        HEXTRAS = 0
        If DT71 = 0 And (F1 + F4 + F5 + F6 + F7 + DIFSUELDO > 0 Or DT72 > 0) And F2 <= 0 Then
            TMIN1 = 0
            CUOTAOB = 0
        End If
        ' When F2 holds only AYU5 and there is no base pay, TMIN1, CUOTAOB and VALES are dropped,
        ' and a negative TFRACC is floored at 0.
        If SUELDOP = 0 And F2 - AYU5 = 0 And AYU5 > 0 Then
            TMIN1 = 0
            CUOTAOB = 0
            VALES = 0
        End If
        If SUELDOP = 0 And F2 - AYU5 = 0 And AYU5 > 0 And TFRACC < 0 Then TFRACC = 0
        ' Adding EXENTO1 makes DT72 the full double-rate and triple-rate amount again.
        DT72 = Int(DT72 + EXENTO1 + 0.5)
        ' Amounts are rounded to whole hundredths with the IPAS factors applied. APORT2 and APORT5
        ' round to whole plain units.
        APORT2 = Int(APORT2 * IPAS2 + 0.5)
        APORT5 = Int(APORT5 * IPAS2 + 0.5)
        PERCEP = Int(PERCEP + 0.5)
        TMIN1 = Int(TMIN1 * IPAS2 + 0.5)
        If TFRACC < 0 Then
            TFRACC = Int(TFRACC * IPAS1 + 0.5)
        Else
            TFRACC = Int(TFRACC * IPAS1 + 0.5)
        End If
        FONACOT = Int(FONACOT + 0.5)
        DP5 = Int(DP5 * IPAS1 + 0.5)
        BM10 = Int(BM10 + 0.5)
        F9 = Int(F9 + 0.5)
        VALES = Int(VALES + 0.5)
        NETO = Int(NETO + 0.5)
        EXENTO1 = Int(EXENTO1 + 0.5)
        DIFSUELDO = Int(DIFSUELDO + 0.5)
        EXCEDE = Int(EXCEDE + 0.5)
        CUOTAOB = Int(CUOTAOB * IPAS2 + 0.5)
        ' PERCEP gains the exempt part, EXCEDE, DIFSUELDO and PENCION. SUELDOP is taken out and
        ' added back after scaling by IPAS1, so PERCEP contains the scaled base pay.
        PERCEP = PERCEP + EXENTO1 + EXCEDE + DIFSUELDO + PENCION
        PERCEP = PERCEP - SUELDOP
        SUELDOP = Int(SUELDOP * IPAS1 + 0.5)
        SEPTIMO = Int(SEPTIMO * IPAS1 + 0.5)
        PERCEP = PERCEP + SUELDOP
        NETO = PERCEP - (TMIN1 + TFRACC + FONACOT + F9 + F10 + CUOTAOB + F11 + PRE1 + PRE2 + VALES + COMES + PRESTAMO)
        ' A negative TFRACC becomes SUBSIDIO. It is 0 otherwise.
        If TFRACC < 0 Then SUBSIDIO = TFRACC Else SUBSIDIO = 0
        ' When column 422 is "0", BASEDESC subtracts the deductions. Otherwise it subtracts only
        ' VALES (for faltas 0) and SUBSIDIO, and because SUBSIDIO is negative this adds it back.
        ' Zero-day rows without F2 always use the first form.
        If Mid(campo2, 422, 1) <> "0" Then GoTo 17
        If faltas = 0 Then BASEDESC = PERCEP - (TMIN1 + TFRACC + CUOTAOB + VALES)
        If faltas = 3 Then BASEDESC = PERCEP - (TMIN1 + TFRACC + CUOTAOB)
        GoTo 18
17:
        If faltas = 0 Then BASEDESC = PERCEP - (VALES + SUBSIDIO)
        If faltas = 3 Then BASEDESC = PERCEP - SUBSIDIO
18:
        If DT71 = 0 And F2 = 0 Then BASEDESC = PERCEP - (TMIN1 + TFRACC + CUOTAOB)
        ' And binds tighter than Or, so this runs for faltas 0 or 3. BM10 / 10000 is the fraction:
        ' a field of 5 became 500 and takes 5 percent of BASEDESC.
        If faltas = 0 Or faltas = 3 And faltas = 3 Then DESPENSA = Int(BASEDESC * (BM10 / 10000) + 0.5)
        BM10 = DESPENSA
        If DEP2 = 0 And (faltas = 0 Or faltas = 3) Then BM10 = DEP6
        NETO = NETO - BM10
        If Mid(campo2, 422, 1) <> "0" Then GoTo 19
        ' The second deduction uses the same scheme, driven by respuesta2. DEP5 is not scaled by
        ' 100, so a field of 500 gives 5 percent. DEP1 = 0 falls back to DEP6.
        If respuesta2 = 0 Then BASEDESC = PERCEP - (TMIN1 + TFRACC + CUOTAOB + VALES)
        If respuesta2 = 3 Then BASEDESC = PERCEP - (TMIN1 + TFRACC + CUOTAOB)
        GoTo 20
19:
        If respuesta2 = 0 Then BASEDESC = PERCEP - (VALES + SUBSIDIO)
        If respuesta2 = 3 Then BASEDESC = PERCEP - SUBSIDIO
20:
        If respuesta2 = 0 Or respuesta2 = 3 Then ISPT2 = Int(BASEDESC * (DEP5 / 10000) + 0.5)
        DEP5 = ISPT2
        If DEP1 = 0 And (respuesta2 = 0 Or respuesta2 = 3) Then DEP5 = DEP6
        NETO = NETO - DEP5
        ' A zero-day row without F2 writes VALES as 0.
        If DT71 = 0 And F2 > 0 Then
        ElseIf DT71 = 0 Then
            VALES = 0
        End If
        ' The rates saved in PPM1 and PPM2 are restored, so uf and PMISPT2, PMISPT11, PMISPT22 and
        ' PMON1 are written as rates, not as the IPAS-adjusted values.
        PMISPT2 = PPM2
        PMISPT11 = PPM1
        PMISPT22 = PPM2
        PMON1 = PPM2
        uf = PPM1
        INCR = 3
        PMISPT4 = PMISPT11
        ' Amounts in hundredths are divided by 100 before formatting. APORT2, APORT5 and TMIN2 are
        ' already plain amounts and are passed as they are.
        y1 = SUELDOP / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        SUELDOTXT = VARSTR
        y1 = TMIN1 / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        IMSSTXT = VARSTR
        y1 = TFRACC / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        ISPTTXT = VARSTR
        y1 = DT72 / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        DT722 = VARSTR
        y1 = VALES / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        VALESTXT = VARSTR
        y1 = DIFSUELDO / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        DIFTXT = VARSTR
        y1 = PRE2 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        PRE2TXT = VARSTR
        y1 = F9 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        F9TXT = VARSTR
        y1 = APORT2
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        APORT2TXT = VARSTR
        y1 = APORT5
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        APORT5TXT = VARSTR
        y1 = DP5 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        DP5TXT = VARSTR
        y1 = CUOTAOB / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        CUOTATXT = VARSTR
        y1 = PMISPT11 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        PMISPT11TXT = VARSTR
        y1 = PMISPT22 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        PMISPT22TXT = VARSTR
        y1 = PMISPT3 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        PMISPT3TXT = VARSTR
        y1 = BM10 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        BM10TXT = VARSTR
        y1 = TMIN2
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        TMIN2TXT = VARSTR
        y1 = DEP5 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        DEP5TXT = VARSTR
        y1 = SEPTIMO / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        SEPTIMOTXT = VARSTR
        y1 = PMISPT4 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        PMISPT4TXT = VARSTR
        y1 = DP1 / 100
        y2 = 12
        NUMEROS(VARSTR, y1, y2)
        DP1TXT = VARSTR
        y1 = DP2 / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        DP2TXT = VARSTR
        y1 = EXENTOT / 100
        y2 = 8
        NUMEROS(VARSTR, y1, y2)
        EXENTOTXT = VARSTR
        ' Several slots written here are also read as inputs at the top: 167 VALES, 289 PRE2, 353
        ' F9, 337 (read as ISPT2, now DEP5), 417 (read as DESPENSA, now BM10) and 269 (read as
        ' PENCION, now DP1). A second click on the same row therefore starts from these results.
        Mid(campo1, 119, 12) = SUELDOTXT
        Mid(campo1, 143, 12) = IMSSTXT
        Mid(campo1, 131, 12) = ISPTTXT
        Mid(campo1, 179, 12) = DT722
        Mid(campo1, 167, 12) = VALESTXT
        Mid(campo1, 289, 8) = PRE2TXT
        Mid(campo1, 353, 8) = F9TXT
        Mid(campo1, 321, 8) = APORT2TXT
        Mid(campo1, 329, 8) = APORT5TXT
        Mid(campo1, 337, 8) = DEP5TXT
        Mid(campo1, 361, 8) = CUOTATXT
        Mid(campo1, 297, 8) = PMISPT11TXT
        Mid(campo1, 305, 8) = PMISPT22TXT
        Mid(campo1, 313, 8) = PMISPT3TXT
        Mid(campo1, 417, 8) = BM10TXT
        Mid(campo1, 457, 8) = SEPTIMOTXT
        Mid(campo1, 213, 8) = PMISPT4TXT
        Mid(campo1, 269, 12) = DP1TXT
        Mid(campo1, 491, 8) = DP2TXT
        Mid(campo1, 473, 8) = EXENTOTXT
        ' The file 1 row is saved and all files are closed. Label 90 then runs the follow-up
        ' routines, and no further row is processed in this click.
        FilePut(1, campo1, CInt(lpaso1), True)
        FileClose()
        GoTo 90
21:
        ' Label 21 writes the file 2 row back unchanged (LSet to its own length), clears the
        ' accumulators and adds INCR to CONTADOR. When PMT is 1 the scan stops here; otherwise
        ' label 5 reads the next row.
        BUFFER = campo2
        campo2 = LSet(BUFFER, Len(campo2))
        DIFA = 0
        FilePut(2, campo2, CInt(lpaso2), True)
        EXENTOT = 0
        SEPTIMO = 0
        GRAVAYU = 0
        SUELDOADIC = 0
        GRAVOTROS = 0
        GRAVF3 = 0
        GRAVRAY = 0
        GRAVF2 = 0
        F5 = 0
        GRAVOTROS = 0
        DP5 = 0
        F4 = 0
        ACUM1 = 0
        ACUM2 = 0
        ACUM3 = 0
        EXCEDE = 0
        GRAVAYU = 0
        GRAVRAY = 0
        VALES = 0
        TFRACC = 0
        GRAVF2 = 0
        TOTINTEG = 0
        GRAVF3 = 0
        ISPT13 = 0
        GRAVOTROS = 0
        ISPT12 = 0
        SUELDOADIC = 0
        LDP1 = 0
        DIASADIC = 0
        ACUM4 = 0
        ACUM5 = 0
        EXENTOT = 0
        SEPTIMO = 0
        GRAVAYU = 0
        SUELDOADIC = 0
        GRAVOTROS = 0
        GRAVF3 = 0
        GRAVRAY = 0
        GRAVF2 = 0
        EXCEDE = 0
        F5 = 0
        VALES = 0
        TFRACC = 0
        DP5 = 0
        ISPM13 = 0
        CONTADOR = CONTADOR + INCR
        ACUM4 = 0
        ACUM5 = 0
        If PMT = 1 Then
            PMT = 0
            FileClose()
            GoTo 90
        End If
        EXENTOT = 0
        SEPTIMO = 0
        GRAVAYU = 0
        SUELDOADIC = 0
        GRAVOTROS = 0
        GRAVF3 = 0
        GRAVRAY = 0
        GRAVF2 = 0
        F5 = 0
        GRAVOTROS = 0
        DP5 = 0
        F4 = 0
        ACUM1 = 0
        ACUM2 = 0
        ACUM3 = 0
        EXCEDE = 0
        GRAVAYU = 0
        GRAVRAY = 0
        VALES = 0
        TFRACC = 0
        GRAVF2 = 0
        TOTINTEG = 0
        GRAVF3 = 0
        ISPT13 = 0
        GRAVOTROS = 0
        ISPT12 = 0
        SUELDOADIC = 0
        LDP1 = 0
        DIASADIC = 0
        ACUM4 = 0
        ACUM5 = 0
        lpaso2 = lpaso2 + 1
        GoTo 5
22:
        ' SUELDOP starts as days times uf. DTPRG is 365 for every period type; the branch only
        ' picks the S spreading below or the D/Q spreading at label 23.
        DT71 = Val(DT711)
        SUELDOP = Val(DT711) * uf
        DT72 = Val(DT722)
        SEPT = SUELDOP
        If TIPON = "S" Then
            DTPRG = a2
        Else
            If TIPON = "D" Then DTPRG = a2 : GoTo 23
            If TIPON = "Q" Then DTPRG = a2 : GoTo 23
        End If
        ' SEPT spreads the pay over the rest of the period: SUELDOP / tcal * (7 - tcal). With tcal
        ' 6, 6 days and uf 20000, 120000 gains 20000 and becomes 140000. For tcal 1 to 6, SEPTIMO
        ' works out to SUELDOP / tcal, one average day, and tcal 7 adds nothing.
        CAL = Val(CAL)
        SEPT = SEPT / CAL
        DIASREST = 7 - CAL
        SEPT = SEPT * DIASREST
        If tcal = 6 Then SEPTIMO = SEPT
        If tcal = 5 Then SEPTIMO = SEPT / 2
        If tcal = 4 Then SEPTIMO = SEPT / 3
        If tcal = 3 Then SEPTIMO = SEPT / 4
        If tcal = 2 Then SEPTIMO = SEPT / 5
        If tcal = 1 Then SEPTIMO = SEPT / 6
        SUELDOP = Int(SUELDOP + SEPT + 0.5)
        GoTo 24
23:
        ' D and Q spread over 10 or 15 days and truncate instead of rounding. Q with tcal 13, 13
        ' days and uf 20000 gives 260000 + 40000 = 300000, pay for 15 days. SEPTIMO is not set for
        ' these types.
        If TIPON = "D" Then
            CAL = Val(CAL)
            SEPT = SEPT / CAL
            DIASREST = 10 - CAL
            SEPT = SEPT * DIASREST
        Else
            CAL = Val(CAL)
            SEPT = SEPT / CAL
            DIASREST = 15 - CAL
            SEPT = SEPT * DIASREST
        End If
        SUELDOP = Int(SUELDOP + SEPT)
24:
        ' BASEHE, the PMISPT1 rate, prices the double-rate and triple-rate hours after label 37.
        BASEHE = PMISPT1
        ' The TIPOESP tests use PMV, but the next line sets AJUSTE on every path: (semana1Txt -
        ' NUMSEM) periods of 7 days for S, or 15 for the others, times uf.
        If TIPOESP = 1 And DIASMES2 = 32 Then AJUSTE = uf * (PMV + 0.2)
        If TIPOESP = 1 And DIASMES = 15 Then AJUSTE = 0
        If TIPOESP = 0 And DIASMES2 = 32 Then AJUSTE = uf * PMV
        If TIPON = "S" Then AJUSTE = (Val(semana1Txt) - NUMSEM) * 7 * uf Else AJUSTE = (Val(semana1Txt) - NUMSEM) * 15 * uf
        ' A VALES amount already on the row is kept when opce7 is "S", and every SCA10 rule up to
        ' label 108 is skipped.
        If VALES > 0 And opce7 = "S" Then GoTo 108
        ' SCA10 0 makes BM73 a fixed amount, moved to hundredths and added at label 26 after a
        ' pass with rate 0. SCA10 1 makes BM73 a percentage of TMIN1 per day. SCA10 2 and 3 spread
        ' BM73 times twelve USMIN3 or USMIN2 per year over days. SCA10 5 to 8 are handled after
        ' label 28.
        If SCA10 = "0" And BM73 > 0 Then
            FACVAL = 0
            BM73 = BM73 * 100
        Else
            If SCA10 = "1" And BM73 > 0 Then
                FACVAL = BM73 / 100
                BM73 = 0
                GoTo 25
            End If
            If TIPON = "S" Then
            Else
                If SCA10 = "2" And BM73 > 0 Then
                    ' D and Q count DT71 days. S counts 7 - (tcal - DT71), seven less the calendar
                    ' days not worked: tcal 6 and 5 days gives 6.
                    VALES = (BM73 * 12 * USMIN3 / 365 * DT71 * 100 + 0.5) / 100
                    GoTo 27
                End If
                If SCA10 = "3" And BM73 > 0 Then
                    VALES = (BM73 * 12 * USMIN2 / 365 * DT71 * 100 + 0.5) / 100
                    GoTo 27
                End If
            End If
            If SCA10 = "2" And BM73 > 0 Then
                VALES = (BM73 * 12 * USMIN3 / 365 * (7 - (tcal - DT71)) * 100 + 0.5) / 100
                GoTo 27
            End If
            If SCA10 = "3" And BM73 > 0 Then
                VALES = (BM73 * 12 * USMIN2 / 365 * (7 - (tcal - DT71)) * 100 + 0.5) / 100
                GoTo 27
            End If
        End If
        If SCA10 = "0" And BM73 = 0 Then
            VALES = 0
            GoTo 26
        End If
25:
        ' Here TMIN1 is the rate in hundredths from before label 9, and it is the per-day base for
        ' SCA10 1.
        BASEVAL = TMIN1
        If DT71 = 0 Then
            VALES = 0
            GoTo 27
        End If
        If TIPON = "S" And DT71 > 0 Then
            ' With SCA10 1, BM73 10 (FACVAL 0.1), TMIN1 30000, S, tcal 6 and 5 days: 30000 * 6 *
            ' 0.1 = 18000.
            VALES = Int(BASEVAL * (7 - (tcal - DT71)) * FACVAL + 0.5)
        ElseIf TIPON = "S" And DT71 = 0 Then
            VALES = 0
        Else
            If TIPON = "D" Then BASEVAL = BASEVAL * 10 / tcal
            If TIPON = "Q" Then BASEVAL = BASEVAL * 15 / tcal
            VALES = Int(BASEVAL * DT71 * FACVAL + 0.5)
        End If
26:
        VALES = VALES + BM73
27:
        ' With SCA10 0 and opce7 "N", TM5 prorates the fixed VALES. 0 and 7 prorate over 7 days
        ' less days not worked, 6 by DT71 / 7, 4 over 14 with 12 counted, 1 by DT71 / 14, 2 and 5
        ' by DT71 / 15.2, and 3 by DT71 / 30.4. For example, 10000 with TM5 "6" and 5 days gives
        ' 7143.
        If SCA10 = "0" And VALES > 0 And opce7 = "N" Then
            If DT71 = 0 Then
                VALES = 0
            ElseIf TM5 = "0" And DT71 > 0 Then
                VALES = Int(VALES / 7 * (7 - (tcal - DT71)) + 0.5)
            ElseIf TM5 = "6" And DT71 > 0 Then
                VALES = Int(VALES / 7 * DT71 + 0.5)
            ElseIf TM5 = "7" And DT71 > 0 Then
                VALES = Int(VALES / 7 * (7 - (tcal - DT71)) + 0.5)
            ElseIf TM5 = "4" And DT71 > 0 Then
                VALES = Int(VALES / 14 * (14 - (12 - DT71)) + 0.5)
            ElseIf TM5 = "1" And DT71 > 0 Then
                VALES = Int(VALES / 14 * DT71 + 0.5)
            Else
                If TM5 = "2" And DT71 > 0 Then VALES = Int(VALES / 15.2 * DT71 + 0.5)
                If TM5 = "5" And DT71 > 0 Then VALES = Int(VALES / 15.2 * DT71 + 0.5)
                If TM5 = "3" And DT71 > 0 Then VALES = Int(VALES / 30.4 * DT71 + 0.5)
            End If
        End If
        VALES = VALES + BR3 * 100
108:
        ' Zero-day rows get no VALES here. Without F3, with a positive ISPT1 and column 276 "0",
        ' DIFSUELDO is the ISPT1 rate over the period minus SUELDOP: S, ISPT1 25000, tcal 6 and 6
        ' days gives 175000 - 140000 = 35000.
        If DT71 = 0 Then VALES = 0
        If F3 > 0 Then
        Else
            If ISPT1 <= 0 Then GoTo 28
            If Mid(campo2, 276, 1) <> "0" Then GoTo 28
            If TIPON = "S" Then DIFSUELDO = ISPT1 * 7 / tcal * DT71 - SUELDOP
            If TIPON = "D" Then DIFSUELDO = ISPT1 * 10 / tcal * DT71 - SUELDOP
            If TIPON = "Q" Then DIFSUELDO = ISPT1 * 15 / tcal * DT71 - SUELDOP
        End If
28:
        PERCEP = SUELDOP + DT72 + F1 + F4 + F5 + F6 + F7 + F2 + F3 + RAYITAS + F8
        ' With gra1 not "S" and a nonzero DIFSUELDO, a year is projected: period amounts (pay at
        ' uf for DIASTRAB days) over DIASPER days, times 365, plus 15 days of uf. Only above USMIN
        ' * 7 * 365 does the DIFSUELDO in excess of EXENTODIF become GRAVDIF. The smaller of the
        ' two is added to EXENTOT either way.
        If gra1 = "S" Then
        ElseIf DIFSUELDO = 0 Then
            GRAVDIF = 0
        Else
            If tcal >= 1 And tcal <= 6 Then DIASPER = 7 Else DIASPER = tcal
            AGUINALDO = uf * 15
            TOPEANUAL = USMIN * 7 * 365
            If DT71 = 0 Then DIASTRAB = 6 Else DIASTRAB = DT71
            If TIPON = "S" Then EXENTODIF = USMIN * 7 / tcal * DIASTRAB
            If TIPON = "D" Then EXENTODIF = USMIN * 10 / tcal * DIASTRAB
            If TIPON = "Q" Then EXENTODIF = USMIN * 15 / tcal * DIASTRAB
            If TIPON = "S" Then SUELDOPER = uf * 7 / tcal * DIASTRAB
            If TIPON = "D" Then SUELDOPER = uf * 10 / tcal * DIASTRAB
            If TIPON = "Q" Then SUELDOPER = uf * 15 / tcal * DIASTRAB
            If CONCEPTO = "DESPENSA:" Then DIFPER = DIFSUELDO / 30.4 * 7 Else DIFPER = DIFSUELDO
            If CONCEPTO = "DESPENSA:" Then EXENTODIF = USMIN * 30.4
            TOTPER2 = SUELDOPER + DT72 + F1 + F4 + F5 + F6 + F7 + F2 + RAYITAS + F8 + DIFPER
            PROYANUAL = TOTPER2 / DIASPER * 365 + AGUINALDO
            If PROYANUAL > TOPEANUAL Then GRAVDIF = DIFSUELDO - EXENTODIF Else GRAVDIF = 0
            If GRAVDIF < 0 Then GRAVDIF = 0
            If EXENTODIF > DIFSUELDO Then EXENTOT = EXENTOT + DIFSUELDO Else EXENTOT = EXENTOT + EXENTODIF
        End If
        ' SCA10 5 to 8 make VALES 17, 19, 21 or 20 percent of PERCEP without DT72, truncated.
        If SCA10 = "5" Then VALES = Int((PERCEP - DT72) * 17 / 100)
        If SCA10 = "6" Then VALES = Int((PERCEP - DT72) * 19 / 100)
        If SCA10 = "7" Then VALES = Int((PERCEP - DT72) * 21 / 100)
        If SCA10 = "8" Then VALES = Int((PERCEP - DT72) * 20 / 100)
        If TIPON = "S" Then DIASBASE = tcal : GoTo 105
        If TIPON = "D" Then DIASBASE = tcal : GoTo 105
        If TIPON = "Q" Then DIASBASE = tcal
        If Not (BASEC = "P" Or BASEC = "G") Then GoTo 29
        If DT71 < 13 Then DIASBASE = DT71 Else DIASBASE = 15.2 : GoTo 30
29:
        DIASBASE = Val(DT711)
        GoTo 30
105:
        DIASBASE = Val(DT711)
30:
        ' Every route reaches this line, so DIASBASE is always the day count from the row,
        ' replacing anything chosen above.
        DIASBASE = Val(DT711)
        ' With CAMT "1", p10 picks the PRE2 base: 1 takes SUELDOP plus FALTAP1 without F3, plus
        ' DT72 and EXENTO; 2 adds DIFSUELDO; 3 takes SUELDOP alone. The result is p10s percent of
        ' the base, so p10 3, p10s 2 and SUELDOP 140000 give 2800.
        If CAMT = "1" And p10 = 1 Then
            PRE2 = (SUELDOP + (FALTAP1 - F3) + DT72 + EXENTO) * (p10s / 100)
            PRE2 = Int(PRE2 * 100 + 0.5) / 100
        End If
        If CAMT = "1" And p10 = 2 Then
            PRE2 = (SUELDOP + (FALTAP1 - F3) + DT72 + EXENTO + DIFSUELDO) * (p10s / 100)
            PRE2 = Int(PRE2 * 100 + 0.5) / 100
        End If
        If CAMT = "1" And p10 = 3 Then
            PRE2 = SUELDOP * (p10s / 100)
            PRE2 = Int(PRE2 * 100 + 0.5) / 100
        End If
        ' DIFINF is the daily TMIN1 over three USMIN1, taken for the period's days at seg21
        ' percent. With TMIN1 60000, USMIN1 10000, S, tcal 6 and 6 days: 420000 - 210000 = 210000
        ' before the percentage.
        If Not (TMIN3 > USMIN1 * 3) Then DIFINF = 0 : GoTo 31
        If TIPON = "S" Then
            DIFINF = Int(TMIN1 * 7 / tcal * DIASBASE) - Int(USMIN1 * 7 / tcal * DIASBASE * 3)
            DIFINF = Int(DIFINF * (seg21 / 100) + 0.5)
        End If
        If TIPON = "D" Then
            DIFINF = Int(TMIN1 * 10 / tcal * DIASBASE) - Int(USMIN1 * 10 / tcal * DIASBASE * 3)
            DIFINF = Int(DIFINF * (seg21 / 100) + 0.5)
        End If
        If TIPON = "Q" Then
            DIFINF = Int(TMIN1 * 15 / tcal * DIASBASE) - Int(USMIN1 * 15 / tcal * DIASBASE * 3)
            DIFINF = Int(DIFINF * (seg21 / 100) + 0.5)
        End If
        If DIFINF < 0 Then DIFINF = 0
31:
        ' Each amount is TMIN1 per day, spread over the period's days at its own rate; FC1 and RCV
        ' also count V5 days. BASEPRE is PMISPT2 over the same days, divided by 100. For example,
        ' TMIN1 30000, S, tcal 6 and 6 days give CESA = 30000 * 7 * 0.00625 / 6 * 6 = 1312.5,
        ' rounded to 1313.
        If TIPON = "S" Then
            FC1 = Int(TMIN1 * 7 * 1 / 100 * 0.25 / tcal * (DIASBASE + V5) + 0.5)
            BASEPRE = Int(PMISPT2 * (7 / tcal) * DIASBASE) / 100
        End If
        If TIPON = "D" Then
            FC1 = Int(TMIN1 * 10 * 1 / 100 * 0.25 / tcal * (DIASBASE + V5) + 0.5)
            BASEPRE = Int(PMISPT2 * (10 / tcal) * DIASBASE) / 100
        End If
        If TIPON = "Q" Then
            FC1 = Int(TMIN1 * 15 * 1 / 100 * 0.25 / tcal * (DIASBASE + V5) + 0.5)
            BASEPRE = Int(PMISPT2 * (15 / tcal) * DIASBASE) / 100
        End If
        If TIPON = "S" Then CESA = Int(TMIN1 * 7 * 0.00625 / tcal * DIASBASE + 0.5)
        If TIPON = "D" Then CESA = Int(TMIN1 * 10 * 0.00625 / tcal * DIASBASE + 0.5)
        If TIPON = "Q" Then CESA = Int(TMIN1 * 15 * 0.00625 / tcal * DIASBASE + 0.5)
        If TIPON = "S" Then RCV = Int(TMIN1 * 7 * 0.00375 / tcal * (DIASBASE + V5) + 0.5)
        If TIPON = "D" Then RCV = Int(TMIN1 * 10 * 0.00375 / tcal * (DIASBASE + V5) + 0.5)
        If TIPON = "Q" Then RCV = Int(TMIN1 * 15 * 0.00375 / tcal * (DIASBASE + V5) + 0.5)
        If TIPON = "S" Then IMSS2 = Int(TMIN1 * 7 * 0.01125 / tcal * DIASBASE + 0.5)
        If TIPON = "D" Then IMSS2 = Int(TMIN1 * 10 * 0.01125 / tcal * DIASBASE + 0.5)
        If TIPON = "Q" Then IMSS2 = Int(TMIN1 * 15 * 0.01125 / tcal * DIASBASE + 0.5)
        If Val(DT711) < 1 Then
            TMIN1 = 0
            CUOTAOB = 0
        End If
        ' UST and TST are set to 0 before the loop and not changed here, so AGUIMIN is 0 and the
        ' table passes run.
        If UST = 1 Then
            AGUIMIN = USMIN * 15
            AGUIMIN = AGUIMIN / 12
        Else
            AGUIMIN = 0
        End If
        If TST = 1 Then
            lpaso3 = 1
            TMIN1 = 0
            CUOTAOB = 0
            GoTo 9
        End If
        ' TOPEEXE is 30.4 days of USMIN plus AGUIMIN, and half of it becomes TOPE1 when GRAVOTROS
        ' is positive.
        TOPEEXE = USMIN * 30.4 + AGUIMIN
        If gra1 = "S" Then
        Else
            ' F3 is turned into days of pay (F3 / PPM1), valued at uf, and the part above 30 USMIN
            ' becomes GRAVF3. ISPT13 keeps that figure, while GRAVF3 is divided by 365 and handed
            ' to DIANOM with TIPON. For example, F3 300000 with PPM1 and uf 20000 is 15 days; less
            ' USMIN 5000 * 30 this leaves 150000.
            TOPE30 = USMIN * 30
            If F3 > 0 Then
                PROPF3 = F3 / PPM1
                GRAVF3 = uf * PROPF3 - TOPE30
                ISPT13 = GRAVF3
                GRAVF3 = GRAVF3 / 365
                DIANOM(TIPON, GRAVF3)
            End If
            If TOPE30 > F3 Then EXENTOT = EXENTOT + F3 Else EXENTOT = EXENTOT + TOPE30
            GoTo 32
        End If
        If F3 > 0 Then
            PROPF3 = F3 / PPM1
            GRAVF3 = uf * PROPF3
            ISPT13 = GRAVF3
            GRAVF3 = GRAVF3 / 365
            DIANOM(TIPON, GRAVF3)
        End If
32:
        If gra1 = "S" Then
            GRAVAYU = AYU5
        Else
            ' AYU5 is exempt up to 15 USMIN, and the exempt part goes to EXENTOT. GRAVAYU is
            ' worked out again after the F2 extra days.
            TOPEAYU = USMIN * 15
            If AYU5 > 0 Then GRAVAYU = AYU5 - TOPEAYU
            If GRAVAYU <= 0 Then GRAVAYU = 0
            If TOPEAYU > AYU5 Then EXENTOT = EXENTOT + AYU5 Else EXENTOT = EXENTOT + TOPEAYU
        End If
        If gra1 = "S" Then
            GRAVRAY = RAYITAS
        Else
            ' RAYITAS becomes a day count at a quarter of uf per day, and each such day is exempt
            ' up to USMIN. RAYITAS 10000 with uf 20000 is 2 days, so up to 2 USMIN is exempt.
            DIASRAY = RAYITAS / 0.25 / uf
            TOPERAY = USMIN * DIASRAY
            If RAYITAS > 0 Then GRAVRAY = RAYITAS - TOPERAY
            If TOPERAY > RAYITAS Then EXENTOT = EXENTOT + RAYITAS Else EXENTOT = EXENTOT + TOPERAY
            If GRAVRAY <= 0 Then GRAVRAY = 0
        End If
        If gra1 = "S" Then
        Else
            ' F8 is exempt up to 15 USMIN. ISPT12 keeps the excess, and GRAVOTROS becomes its
            ' share per 365 days, passed to DIANOM1.
            TOPEF8 = USMIN * 15
            If F8 > 0 Then
                GRAVOTROS = F8 - TOPEF8
                ISPT12 = GRAVOTROS
                GRAVOTROS = GRAVOTROS / 365
                DIANOM1(TIPON, GRAVOTROS)
            End If
            If TOPEF8 > F8 Then EXENTOT = EXENTOT + F8 Else EXENTOT = EXENTOT + TOPEF8
            GoTo 33
        End If
        If F8 > 0 Then
            GRAVOTROS = F8
            ISPT12 = GRAVOTROS
            GRAVOTROS = GRAVOTROS / 365
            DIANOM1(TIPON, GRAVOTROS)
        End If
33:
        ' When F1 to F7 hold anything, GRAVOTROS is replaced by their sum, or by F1 + F5 + F7 when
        ' p3 is 2, overwriting the F8 value.
        If gra1 = "S" Then
        ElseIf p3 = 2 Then
            If F1 + F4 + F5 + F6 + F7 > 0 Then
                GRAVOTROS = F1 + F5 + F7
                ISPT12 = GRAVOTROS
                GoTo 35
            End If
        End If
        If F1 + F4 + F5 + F6 + F7 > 0 Then
            GRAVOTROS = F1 + F4 + F5 + F6 + F7
            ISPT12 = GRAVOTROS
        End If
35:
        ' A non-positive GRAVOTROS or GRAVF3 is cleared along with its annual figure, and TOPE1 or
        ' TOPE2 falls back to F1 or F3.
        If GRAVOTROS <= 0 Then
            GRAVOTROS = 0
            ISPT12 = 0
            TOPE1 = F1
        Else
            TOPE1 = TOPEEXE / 2
        End If
        If GRAVF3 <= 0 Then
            GRAVF3 = 0
            ISPT13 = 0
            TOPE2 = F3
        Else
            TOPE2 = TOPEEXE
        End If
        ' A zero-day row with nothing at all skips the table passes. Label 9 then runs with TFRACC
        ' and DP5 still 0.
        If DT71 = 0 And F1 + F4 + F5 + F6 + F7 + F8 + DIFSUELDO = 0 And F3 = 0 And DT72 = 0 And F2 = 0 And AYU5 = 0 Then
            lpaso3 = 1
            GoTo 9
        End If
        ' The F2 part above AYU5 is turned into extra days at the PMISPT1-based period rate and
        ' valued at uf. For S, tcal 6, PPM1 20000 and 46666: Int(20000 * 7 / 6) = 23333, giving
        ' LDP1 about 2 and GRAVF2 about 46667.
        If F2 - AYU5 > 1 And TIPON = "S" Then
            GRAVF2 = F2 - AYU5
            LDP1 = (F2 - AYU5) / Int(PPM1 * 7 / tcal)
            GRAVF2 = uf * 7 / tcal * LDP1
            DIASADIC = LDP1
        Else
            LDP1 = 0
            If F2 - AYU5 > 1 And TIPON = "Q" Then
                GRAVF2 = F2 - AYU5
                LDP1 = (F2 - AYU5) / Int(PPM1 * 15 / tcal)
                GRAVF2 = uf * 15 / tcal * LDP1
                DIASADIC = LDP1
            Else
                LDP1 = 0
                If F2 - AYU5 > 1 And TIPON = "D" Then
                    GRAVF2 = F2 - AYU5
                    LDP1 = (F2 - AYU5) / Int(PPM1 * 10 / tcal)
                    GRAVF2 = uf * 10 / tcal * LDP1
                    DIASADIC = LDP1
                End If
            End If
        End If
        ' GRAVAYU is recomputed as a quarter of uf per extra day, replacing the earlier AYU5
        ' split.
        If gra1 = "S" Then
            GRAVAYU = uf * LDP1 * 0.25
        Else
            TOPEAYU = USMIN * 15
            If AYU5 > 0 Then GRAVAYU = uf * LDP1 * 0.25 - TOPEAYU
        End If
        If GRAVAYU <= 0 Then GRAVAYU = 0
        ' Extra days stay only for rows without base pay. Otherwise DIASADIC and LDP1 drop to 0,
        ' and the extra-day VALES and BASEPRE steps are skipped.
        If SUELDOP = 0 And F2 - AYU5 > 1 Then DIASADIC = LDP1 Else DIASADIC = 0 : LDP1 = 0 : GoTo 37
        If TIPON = "S" Then BASEVAL = BASEVAL * 7 / tcal
        If TIPON = "S" Then VALES = Int(BASEVAL * (DIASADIC * (7 / tcal) * FACVAL) * 100 + 0.5) / 100
        If TIPON = "Q" Then VALES = Int(BASEVAL * (DIASADIC * (15 / tcal) * FACVAL) * 100 + 0.5) / 100
        If TIPON = "S" Then
        Else
            If SCA10 = "2" And BM73 > 0 Then
                VALES = (BM73 * 12 * USMIN3 / 365 * DIASADIC * 100 + 0.5) / 100
                GoTo 36
            End If
            If SCA10 = "3" And BM73 > 0 Then
                VALES = (BM73 * 12 * USMIN2 / 365 * DIASADIC * 100 + 0.5) / 100
                GoTo 36
            End If
        End If
        If SCA10 = "2" And BM73 > 0 Then VALES = (BM73 * 12 * USMIN3 / 365 * (7 - (tcal - DIASADIC)) * 100 + 0.5) / 100
        If SCA10 = "3" And BM73 > 0 Then VALES = (BM73 * 12 * USMIN2 / 365 * (7 - (tcal - DIASADIC)) * 100 + 0.5) / 100
36:
        If SCA10 = "0" And BM73 > 0 Then VALES = BM73
        If SCA10 = "0" And BM73 = 0 Then VALES = 0
        If TIPON = "S" Then BASEPRE = PMISPT2 * 7 / tcal * LDP1 / 100
        If TIPON = "D" Then BASEPRE = PMISPT2 * 10 / tcal * LDP1 / 100
        If TIPON = "Q" Then BASEPRE = PMISPT2 * 15 / tcal * LDP1 / 100
37:
        ' When F2 holds only AYU5 and there is no base pay, 0.001 days keeps sums such as DT71 +
        ' LDP1 above zero.
        If SUELDOP = 0 And F2 - AYU5 = 0 And AYU5 > 0 Then
            LDP1 = 0.001
            DIASADIC = LDP1
        End If
        ' HEXTRAS is the total of double-rate and triple-rate hour counts, plus HEXTRAS1 when F5
        ' is present, for the test in label 9.
        If F5 > 0 Then HEXTRAS1 = 800
        HEXTRAS = (HEXTRAS1 + Val(DT722) + Val(DT733)) / 100
        ' F5 is taken out of GRAVOTROS here and added back after the exempt split, where EXCEDE
        ' can reduce it.
        GRAVOTROS = GRAVOTROS - F5
        If DT71 <= 0 And F2 > 0 Then SUELDOF2 = GRAVF2 Else SUELDOF2 = 0
        ' DIASCOT is set to 1 when no days are counted, so the monthly equivalents never divide by
        ' zero.
        If DT71 + DIASADIC <= 0 Then DIASCOT = 1 Else DIASCOT = DT71 + DIASADIC
        If TIPON = "S" Then
            ' SUELDOMES is the taxable total per period-equivalent day, scaled to a month: S, tcal
            ' 6, 6 days and 140000 give 20000 a day and 608333. SUELDO30 uses only SUELDOP and
            ' SUELDOF2. D periods leave both unchanged.
            SUELDOMES = (SUELDOP + SUELDOADIC + GRAVF2 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF) / (DIASCOT * (7 / tcal))
            SUELDOMES = Int(SUELDOMES * (365 / 12) + 0.5)
        End If
        If TIPON = "S" Then
            SUELDO30 = (SUELDOP + SUELDOF2) / (DIASCOT * (7 / tcal))
            SUELDO30 = Int(SUELDO30 * (365 / 12) + 0.5)
        End If
        If TIPON = "Q" Then
            SUELDOMES = (SUELDOP + SUELDOADIC + GRAVF2 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF) / (DIASCOT * (15 / tcal))
            SUELDOMES = Int(SUELDOMES * (365 / 12) + 0.5)
        End If
        If TIPON = "Q" Then
            SUELDO30 = (SUELDOP + SUELDOF2) / (DIASCOT * (15 / tcal))
            SUELDO30 = Int(SUELDO30 * (365 / 12) + 0.5)
        End If
        SEMANAS = Int(DT71 / 7)
        SEMANAS = 1
        ' SEMANAS is the digit at column 196 of the file 1 row, raised to at least 1, so the caps
        ' below are never zero.
        SEMANAS = Val(Mid(campo1, 196, 1))
        If SEMANAS <= 0 Then SEMANAS = 1
        ' The cap is 9 double-rate hours per SEMANAS. With BASEHE 20000 and JH2 8 the hourly rate
        ' is 2500, so the cap is 45000. Then 4 double-rate hours give 20000 and 1 triple-rate hour
        ' gives 7500. TOPEHE becomes the smaller of the cap and TOTHE.
        TOPEHE = Int(9 * SEMANAS * (2 * (BASEHE / JH2)))
        HORASDOB = Val(DT722) / 100
        IMPDOB = Int(HORASDOB * (2 * (BASEHE / JH2)) + 0.5)
        HORASTRI = Val(DT733) / 100
        IMPTRI = Int(HORASTRI * (3 * (BASEHE / JH2)) + 0.5)
        TOTHE = IMPDOB + IMPTRI + F5
        If Not (TOTHE > TOPEHE) Then TOPEHE = TOTHE
        ' Half of TOPEHE is exempt, up to 5 USMIN per SEMANAS. All of it is exempt when SUELDOMES
        ' is at or below the USMIN4 floor, except for a zero-day row with no SUELDOMES.
        If gra1 = "S" Then
        Else
            EXENTO = TOPEHE / 2
            If EXENTO > USMIN * 5 * SEMANAS Then EXENTO = USMIN * 5 * SEMANAS
            If DT71 = 0 And SUELDOMES = 0 And DT72 + F5 > 0 Then
            ElseIf SUELDOMES <= USMIN4 * 365.25 / 12 Then
                EXENTO = TOPEHE
            End If
            EXENTOT = EXENTOT + EXENTO
        End If
        ' When the exempt part exceeds the hours amount without F5, the surplus EXCEDE comes out
        ' of F5. DT72 becomes the hours amount without F5 and the exempt part.
        If EXENTO > TOTHE - F5 Then
            EXCEDE = EXENTO - (TOTHE - F5)
            DT72 = TOTHE - F5 - (EXENTO - EXCEDE)
            EXENTO = EXENTO - EXCEDE
            F5 = F5 - EXCEDE
        Else
            DT72 = TOTHE - F5 - EXENTO
            EXCEDE = 0
        End If
        GRAVOTROS = GRAVOTROS + F5
        ' Rows without base pay but with other items get one full period of uf as SUELDOADIC, and
        ' DIASADIC and LDP1 become tcal. The three checks share one condition, so at most one
        ' applies: the one matching TIPON.
        If TIPON = "S" Then
        Else
            If TIPON = "D" Then GoTo 40
            If TIPON = "Q" Then GoTo 39
        End If
        If SUELDOP = 0 And (F1 + F4 + F5 + F6 + F7 + F8 + DIFSUELDO > 0 Or F3 > 0 Or DT72 > 0) Then
            SUELDOADIC = uf * 7
            DIASADIC = tcal
            LDP1 = DIASADIC
            GoTo 41
        End If
39:
        If SUELDOP = 0 And (F1 + F4 + F5 + F6 + F7 + F8 + DIFSUELDO > 0 Or F3 > 0 Or DT72 > 0) Then
            SUELDOADIC = uf * 15
            DIASADIC = tcal
            LDP1 = DIASADIC
            GoTo 41
        End If
40:
        If SUELDOP = 0 And (F1 + F4 + F5 + F6 + F7 + F8 + DIFSUELDO > 0 Or F3 > 0 Or DT72 > 0) Then
            SUELDOADIC = uf * 10
            DIASADIC = tcal
            LDP1 = DIASADIC
        End If
41:
        If TIPON = "S" Then
        Else
            If TIPON = "D" Then GoTo 45
            If TIPON = "Q" Then GoTo 43
        End If
        ' Rows with no base pay but with extras take the monthly form of uf (uf * 365 / 12) plus
        ' the taxable extras, without dividing by days. Other rows divide the taxable total by
        ' period-equivalent days and scale it to a month: 140000 over 7 gives 608333.
        If Not (SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO > 0) Then GoTo 42
        BASEDIA = Int(IMSST * (DTPRG / 12) + 0.5)
        SUELDOADIC = 0
        BASEMES = BASEDIA + (SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF)
        TOTINTEG = SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + RAYITAS
        TOTPERC = SUELDOP + F1 + F4 + F5 + F6 + F7 + F3 + F2 + AYU5 + DT72 + EXENTO + OTRAS
        TOTGRAV = SUELDOP + GRAVOTROS + ISPT13 + GRAVF2 + DT72
        GoTo 47
42:
        BASEMES = (SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF) / ((DT71 + DIASADIC) * (7 / tcal))
        BASEMES = Int(BASEMES * (DTPRG / 12) + 0.5)
        TOTINTEG = SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + RAYITAS
        TOTPERC = SUELDOP + F1 + F4 + F5 + F6 + F7 + F3 + F2 + AYU5 + DT72 + EXENTO + OTRAS
        TOTGRAV = SUELDOP + GRAVOTROS + ISPT13 + GRAVF2 + DT72
        GoTo 47
43:
        If Not (SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO > 0) Then GoTo 44
        BASEDIA = Int(IMSST * (DTPRG / 12) + 0.5)
        SUELDOADIC = 0
        BASEMES = BASEDIA + (SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF)
        TOTINTEG = SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + RAYITAS
        TOTPERC = SUELDOP + F1 + F4 + F5 + F6 + F7 + F3 + F2 + AYU5 + DT72 + EXENTO + OTRAS
        TOTGRAV = SUELDOP + GRAVOTROS + ISPT13 + GRAVF2 + DT72
        GoTo 47
44:
        BASEMES = (SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF) / ((DT71 + DIASADIC) * (15 / tcal))
        BASEMES = Int(BASEMES * (DTPRG / 12) + 0.5)
        TOTINTEG = SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + RAYITAS
        TOTPERC = SUELDOP + F1 + F4 + F5 + F6 + F7 + F3 + F2 + AYU5 + DT72 + EXENTO + OTRAS
        TOTGRAV = SUELDOP + GRAVOTROS + ISPT13 + GRAVF2 + DT72
        GoTo 47
45:
        If Not (SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO > 0) Then GoTo 46
        BASEDIA = Int(IMSST * (DTPRG / 12) + 0.5)
        SUELDOADIC = 0
        BASEMES = BASEDIA + (SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF)
        TOTINTEG = SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + RAYITAS
        TOTPERC = SUELDOP + F1 + F4 + F5 + F6 + F7 + F3 + F2 + AYU5 + DT72 + EXENTO + OTRAS
        TOTGRAV = SUELDOP + GRAVOTROS + ISPT13 + GRAVF2 + DT72
        GoTo 47
46:
        BASEMES = (SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + GRAVAYU + GRAVRAY + GRAVDIF) / ((DT71 + DIASADIC) * (10 / tcal))
        BASEMES = Int(BASEMES * (DTPRG / 12) + 0.5)
        TOTINTEG = SUELDOP + SUELDOADIC + GRAVF2 + DT72 + GRAVOTROS + GRAVF3 + RAYITAS
        TOTPERC = SUELDOP + F1 + F4 + F5 + F6 + F7 + F3 + F2 + AYU5 + DT72 + EXENTO + OTRAS
        TOTGRAV = SUELDOP + GRAVOTROS + ISPT13 + GRAVF2 + DT72
47:
        ' ISPM17 keeps the monthly base for the p5 rule at label 9, because BASEMES is replaced at
        ' label 55.
        ISPM17 = BASEMES
        ISPM17 = BASEMES
        BASEMES1 = BASEMES
        If TIPOCALC = "A" Then
            lpaso3 = 1
            GoTo 9
        End If
48:
        ' The first table pass scans file 3 for the row whose bounds (columns 1-12 and 13-24,
        ' times 100) contain BASEMES. With no such row, TFRACC and DP5 are 0 and label 9 follows.
        If lpaso3 > LOF(3) / 48 Then
            TFRACC = 0
            DP5 = 0
            lpaso3 = 1
            GoTo 9
        End If
        FileGet(3, campo3, lpaso3, True)
        SUELDOMES = BASEMES
        If Not (BASEMES >= Val(Strings.Left(campo3, 12)) * 100) Then GoTo 54
        If Not (BASEMES <= Val(Mid(campo3, 13, 12)) * 100) Then GoTo 54
        LIMINF = Val(Mid(campo3, 1, 12)) * 100
        CUOTAFIJA = Val(Mid(campo3, 25, 12)) * 100
        RETORNO1 = 1
        GoTo 60
49:
        ' The first result is the monthly figure ISRMES. Its companion row in file 6 is looked up
        ' next with RETORNO2 = 1.
        ISRMES = ISRCALC
        SUBMES = SUBSIDIO0
        lpaso3 = 1
        TOTAL1 = ISRMES + SUBSIDIO0
        SUBS1 = SUBSIDIO0
        RETORNO2 = 1
        GoTo 61
50:
        ' ISPM13 takes the file 6 amount for the full monthly base and is prorated at label 9 as
        ' TDN1.
        ISPM13 = SUBTABLA
        ISPM13B = ISPM13
        GoTo 55
51:
        ' Rows without base pay but with extras keep the monthly difference: ISRPER is ISRMES less
        ' TFRACC above ISPM2, with no per-day spreading.
        If Not (SUELDOP = 0 And F1 + F7 + F4 + F5 + F6 + DIFSUELDO > 0) Then GoTo 52
        ISRNETO = TFRACC - ISPM2
        If ISRNETO < 0 Then ISRNETO = 0
        ISRPER = ISRMES - ISRNETO
        SUBPER = SUBMES - DP5
        GoTo 53
52:
        ' Other rows spread the monthly results per day (times 12 / 365) and over the period's
        ' days. ISRMES 40833 with S, tcal 6 and 6 days gives about 1342.45 a day and 9397 for the
        ' period. DP4 and DP3 hold the matching shares of the second pass, used at label 9.
        ISRFAC = ISRMES * a / DTPRG
        ISPTFAC = TFRACC * a / DTPRG
        DP4 = ISRMES - TFRACC
        ISRPER = ISPTFAC * 7 / tcal * (DT71 + LDP1)
        If TIPON = "S" Then
            ISRPER = ISRFAC * 7 / tcal * (DT71 + LDP1)
            DP4 = ISPTFAC * 7 / tcal * (DT71 + LDP1)
        End If
        If TIPON = "D" Then
            ISRPER = ISRFAC * 10 / tcal * (DT71 + LDP1)
            DP4 = ISPTFAC * 10 / tcal * (DT71 + LDP1)
        End If
        If TIPON = "Q" Then
            ISRPER = ISRFAC * 15 / tcal * (DT71 + LDP1)
            DP4 = ISPTFAC * 15 / tcal * (DT71 + LDP1)
        End If
        SUBFAC = SUBMES * a / DTPRG
        DP5FAC = DP5 * a / DTPRG
        DP3 = SUBMES - DP5
        SUBPER = DP5FAC * 7 / tcal * (DT71 + LDP1)
        If TIPON = "S" Then
            SUBPER = SUBFAC * 7 / tcal * (DT71 + LDP1)
            DP3 = DP5FAC * 7 / tcal * (DT71 + LDP1)
        End If
        If TIPON = "D" Then
            SUBPER = SUBFAC * 10 / tcal * (DT71 + LDP1)
            DP3 = DP5FAC * 10 / tcal * (DT71 + LDP1)
        End If
        If TIPON = "Q" Then
            SUBPER = SUBFAC * 15 / tcal * (DT71 + LDP1)
            DP3 = DP5FAC * 15 / tcal * (DT71 + LDP1)
        End If
53:
        ' The period results replace TFRACC and DP5, and the final stage at label 9 follows.
        TFRACC = ISRPER
        DP5 = SUBPER
        lpaso3 = 1
        GoTo 9
54:
        ' Moves on to the next row of file 3 for the first pass.
        lpaso3 = lpaso3 + 1
        GoTo 48
55:
        ' AJUSTE2 and BASEPER are worked out, but the line after next sets BASEMES on every path.
        If TIPON = "S" Then AJUSTE2 = uf * ((NUMSEM - 1) * 7) Else AJUSTE2 = 0
        If TIPON = "Q" Then BASEPER = 15 * uf
        If TIPON = "S" Then BASEPER = 7 * uf
        If TIPON = "D" Then BASEPER = 10 * uf
        BASEMES = BASEPER + AJUSTE + AJUSTE2
        ' The second pass is keyed on the monthly form of uf alone: uf 20000 with DTPRG 365 gives
        ' 608333.33.
        BASEMES = uf * DTPRG / 12
        BASEMES2 = BASEMES
        If BASEMES < 0 Then
            lpaso3 = 1
            GoTo 51
        End If
56:
        ' The second pass walks file 3 the same way and returns through RETORNO1 = 2.
        If lpaso3 > LOF(3) / 48 Then
            TFRACC = 0
            DP5 = 0
            lpaso3 = 1
            GoTo 9
        End If
        FileGet(3, campo3, lpaso3, True)
        SUELDOMES = BASEMES
        If Not (BASEMES >= Val(Strings.Left(campo3, 12)) * 100) Then GoTo 59
        If Not (BASEMES <= Val(Mid(campo3, 13, 12)) * 100) Then GoTo 59
        LIMINF = Val(Strings.Left(campo3, 12)) * 100
        CUOTAFIJA = Val(Mid(campo3, 25, 12)) * 100
        RETORNO1 = 2
        GoTo 60
57:
        ' The second result lands in TFRACC, and file 6 is searched again with RETORNO2 = 2.
        TFRACC = ISRCALC
        DP5 = SUBSIDIO0
        TOTAL2 = TFRACC + DP5
        SUBS2 = DP5
        RETORNO2 = 2
        GoTo 61
58:
        ' ISPM2 takes the file 6 amount for the base of uf alone and is prorated at label 9 as
        ' TSIS.
        ISPM2 = SUBTABLA
        ISPM2B = ISPM2
        lpaso3 = 1
        GoTo 51
59:
        ' Moves on to the next row of file 3 for the second pass.
        lpaso3 = lpaso3 + 1
        GoTo 56
60:
        ' The result is the fixed amount plus the truncated marginal part. TASA is a percentage
        ' times 100, so / 10000 gives the fraction. With BASEMES 608333, lower bound 500000, TASA
        ' 10.00 (1000) and fixed 30000: 10833 + 30000 = 40833.
        TASA1 = 0
        TASA2 = 0
        lpaso5 = 1
        TASA = Val(Mid(campo3, 37, 12)) * 100
        If Mid(campo2, 260, 1) = "5" Then
        End If
        DIFLIM = BASEMES - LIMINF
        IMPMARG = Int(DIFLIM * (TASA / 10000))
        ISRCALC = Int(IMPMARG) + CUOTAFIJA
        If RETORNO1 = 1 Then GoTo 49
        If RETORNO1 = 2 Then GoTo 57
61:
        ' F3 or F8 forces the file 6 amount to 0. Otherwise the row whose bounds contain BASEMES
        ' is used, and with none, TFRACC and DP5 are cleared.
        If F3 > 0 Or F8 > 0 Then SUBTABLA = 0 : GoTo 106
        If lpaso4 > LOF(6) / 48 Then
            TFRACC = 0
            DP5 = 0
            lpaso4 = 1
            GoTo 107
        End If
        ' Code 2 at column 260 always takes the last row of file 6, whatever the base.
        If Mid(campo2, 260, 1) = "2" Then
            FileGet(6, campo5a, LOF(6) / 48, True)
            GoTo 62
        End If
        FileGet(6, campo5a, lpaso4, True)
        If Not (BASEMES >= Val(Strings.Left(campo5a, 12)) * 100) Then GoTo 63
        If BASEMES <= Val(Mid(campo5a, 13, 12)) * 100 Then GoTo 62
        GoTo 63
62:
        ' The amount is taken from columns 25-36, in hundredths.
        LIMSUB = Val(Mid(campo5a, 1, 12)) * 100
        SUBTABLA = Val(Mid(campo5a, 25, 12)) * 100
106:
        ' lpaso4 is reset so the next file 6 search starts again from the first row.
        lpaso4 = 1
        GoTo 107
63:
        lpaso4 = lpaso4 + 1
        GoTo 61
107:
        ' RETORNO2 sends the file 6 result to label 50 for the first pass or label 58 for the
        ' second.
        If RETORNO2 = 1 Then GoTo 50
        If RETORNO2 = 2 Then GoTo 58
64:
        ' FileClose() is repeated harmlessly when the files are already closed, and duro15_LOAD1
        ' then runs as the form's load handler.
        FileClose()
        duro15_LOAD1(Me, New System.EventArgs())
65:
        ' The text in Text45 is selected so a new rate can be typed straight over it.
        Text45.Focus()
        Text45.SelectionStart = 0
        Text45.SelectionLength = Len(Text45.Text)
    End Sub
End Class
