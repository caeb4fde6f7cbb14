' Builds a year-end bonus (aguinaldo) listing for every active employee, or for one department,
' from fixed-width random-access text files and, when present, the sua.mdb Access database.
' RUTINA1 is one label-driven routine. It validates the payroll date and loads company settings.
' It then walks the MSTNOM records through the record cursor R, and for each employee checks the
' NOM file for an earlier capture before computing days worked, proportional bonus days and the
' amount. Disability days read from the MOVTOS table collect in FALTAS and are subtracted from
' days worked, using a serial-date helper that sdini dispatches back to its caller. Each employee
' becomes a List1 row, and the running total TOT is printed after the last record.
Partial Public Class duro22
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every exit path reaches label fi, which closes all FileOpen files. The ADODB connection is
    ''' closed at labels 104, 108 and 118, each time behind the same sua.mdb check used to open it.
    ''' Several locals are reused for unrelated values further down: DIASTRAB and DIASBASE hold date
    ''' serials inside the disability loop, and BAND is both a department-lookup flag and a year
    ''' offset. Moving a block can therefore change values that another block reads.
    ''' </summary>
    Private Sub RUTINA1()
        Dim SALMIN As Double
        Dim pot1 As String
        Dim DIASINC, DIFDIAS, DIASBASE As Double
        Dim NOMDEP, RELLENO As String
        Dim IMP1, IMP2, IMP3, IMP5, IMP7, IMP8, IMP9, IMP10, IMP11, IMP12, IMP13, IMP14, IMP15, IMP16, IMP17, IMP19, IMP20, IMP21, IMP22, IMP23 As Double
        Dim IMP24, IMP25, IMP26, IMP27, IMP28, IMP29, IMP30, IMP31, IMP32, IMP33, IMP34, IMP35, IMP36, IMP37, IMP38, IMP39, IMP40, IMP41, IMP42, IMP43, IMP44, IMP45, IMP46, IMP47 As Double
        Dim VALOR6 As String
        Dim aevento1 As String
        Dim DIASPROP2, FALTAS, YAENCAB, YACAPT, BISA, DIAMES As Double
        Dim RUTASUA As String
        Dim GENPRE As Double
        Dim REGPAT As String
        Dim PREPUN, PRESI As Double
        Dim FECINI, ANO, DIASTXT, DEPTO, FECNOM As String
        Dim NOGRUPO, GRUPO As Double
        Dim NUMCIA As String
        Dim REC1 As Double
        Dim notxt, M1 As String
        Dim ERRFECHA As Double
        Dim LETRAS, condescrip As String
        Dim ASA0, ASA1, ASA2, ASA3, ASA4, FIL, MREC, RECROS As Single
        Dim CADR1, CADR2, CLAVE1, NOM1, MF, CLP, DUROTXT, TFEC, DFEC, NOO, NOLIN As Single
        Dim DIASANO As Object
        Dim BISIESTO As Double
        Dim FECBAJA, FECALTA As String
        Dim BISI, DIAANIO, ANOSN, ANOSB As Double
        Dim AA2 As String
        Dim ANIOS As Double
        Dim MM2 As String
        Dim MESN As Double
        Dim DD2 As String
        Dim DIAN, DIASACUM, MESR, SERIAL, ANOSNB, MESORIG, MESV, DIAV, INICIO, DIFDIAS2, FUERA As Double
        Dim FECFINR, FECFIN As String
        Dim sdini As Double
        Dim fechacola As String
        Dim Diasdiff As Double
        Dim FECINIR, SIGLO, FECINIC As String
        Dim SDEA As Double
        Dim RACFECHA, raccve, RACSDI, REGMOV As String
        Dim GRUPODEP As Double
        Dim NOMDEP2, CVEDEP2, CVEDEP1, TOTTXT, DetRAC, REGMOVN As String
        Dim MITAD2, MITAD, FRAC, ENTERO, POSR, POS As Double
        Dim LINEA1, LINEA2, LINEA3, LINEA4, LINEA5 As String
        Dim TXT1, TXT2, TXT3, TXT4, TXT5, TXT6, TXT7, TXT8, TXT9, TXT10, TXT11, TXT12, TXT13, TXT14, TXT15, TXT16, TXT17, TXT18, TXT19, TXT20, TXT21, TXT22, TXT23 As String
        Dim TXT24, TXT25, TXT26, TXT27, TXT28, TXT29, TXT30, TXT31, TXT32, TXT33, TXT34, TXT35, TXT36, TXT37, TXT38, TXT39, TXT40, TXT41, TXT42, TXT43, TXT44, TXT45, TXT46, TXT47 As String
        Dim TXTFAL, TXTTOTAL, TXTSAL2, TXTDIAS2, TXTSAL, TXTDIAS, TXTTRAB As String
        Dim FECNOM3, FECNOM4, ESPACIO, CEROS As String
        Dim NUM, SDEC As Double
        Dim AGUINALDO2, AGUI2, AGUINALDO, DIASPROP As Double
        Dim FECFINANO As String
        Dim SALDIA2, SALDIA As Double
        Dim FECINGR, FECING As String
        Dim MOSTRAR, ENCONTRADO As Double
        Dim CVEBUS, TIPOEMP, NUM_AFIL As String
        Dim DIASTRAB As Double
        Dim blanco, NUMEMP, NOMBRE, DEPEMP As String
        Dim BAND, POSDEP, DIASREST, NANIO, NMES, NDIA As Double
        Dim CENT As String
        Dim BLANCO1, CHECAREG, NODOS, DIASAGUI2, DIASAGUI As Double
        Dim CVEDEP, CANTI, FECHA2, ipi, ipi1, SIGLONOM, FECHA1, ANTDIA As String
        Dim DFA, NOMBRE1 As Double
        Dim MESAUX As Double
        Dim E394, E393, E389, REGIMSS, E390, I471, DATOS8, DATOS67 As String
        Dim X70, BD0, BD1 As Double
        Dim cv As String
        Dim tipo_mov, CAMP25 As String
        Dim MITADD, ANIOX, BISIEST As Double
        Dim NOMEMP As String
        Dim I As Double
        Dim TSUA As String
        Dim NUMREG As Double
        List1.Items.Clear()
        Dim FECHANOM As String = Text1.Text
        ' FECHAS checks the DDMMYY text from Text1 and reports through ERRFECHA; any nonzero value
        ' stops the run before any data file is opened.
        FECHAS(FECHANOM, ERRFECHA)
        If ERRFECHA <> 0 Then
            MsgBox("La fecha de la Nomina esta incorrecta")
            Text1.Focus()
            GoTo fi
        End If
        ' The company number in MCIA.TXT selects FEDIA<company>.TXT, whose value ends with the
        ' two-digit working year; that year then selects MIN1<yy>.TXT for SALMIN.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, M1)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + M1 + ".TXT", OpenMode.Input)
        Input(1, notxt)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN1" + Strings.Right(notxt, 2) + ".TXT", OpenMode.Input)
        Input(1, SALMIN)
        FileClose(1)
        ' Two-digit years are compared as text, and years above "25" end the run silently,
        ' matching the "20"/"19" century rule used for SIGLONOM and CENT below.
        If Strings.Right(Text1.Text, 2) > "25" Then
            FileClose()
            GoTo fi
        End If
        ' The payroll year must equal the year of the FEDIA date, or the run stops with a message.
        If Strings.Right(Text1.Text, 2) <> Strings.Right(notxt, 2) Then
            MsgBox("El año no corresponde")
            FileClose()
            GoTo fi
        End If
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, REC1)
        FileClose(1)
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, LETRAS)
        FileClose(1)
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, ASA0)
        Input(1, ASA1)
        Input(1, ASA2)
        Input(1, ASA3)
        Input(1, ASA4)
        Input(1, FIL)
        Input(1, MREC)
        Input(1, RECROS)
        FileClose(1)
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, CADR1)
        Input(1, CADR2)
        Input(1, CLAVE1)
        Input(1, NOM1)
        Input(1, MF)
        Input(1, CLP)
        Input(1, DUROTXT)
        Input(1, TFEC)
        Input(1, DFEC)
        Input(1, NOO)
        Dim ngr As String = Space(NOO)
        Input(1, NOLIN)
        FileClose(1)
        ' FileGet with StringIsFixedLength True reads as many characters as the target string
        ' holds, so each buffer is pre-sized to the record length of the file it reads: 150 for
        ' MSTDEP, 600 for MSTNOM, MOVNOM and NOM, 325 for the company record.
        Dim linea As String = New String(" "c, 150)
        Dim lin_blanco As String = New String(" "c, 600)
        Dim lin_blanco1 As String = New String(" "c, 600)
        Dim lin_blanco2 As String = New String(" "c, 600)
        Dim lin_blanco3 As String = New String(" "c, 600)
        Dim multa As String = New String(" "c, 150)
        Dim movt As String = New String(" "c, 600)
        Dim movt1 As String = New String(" "c, 600)
        Dim datos As String = New String(" "c, 325)
        Dim datos2 As String = New String(" "c, 51)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMCIA)
        FileClose(1)
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
        ' File 4 stays open for both the binary department search at label 119 and the linear scan
        ' at label 116; the department code sits at characters 4–5 of each record.
        FileOpen(4, La400.Text + "MSTDEP" + NUMCIA + ".TXT", OpenMode.Random, , , 150)
        ' An empty or "00" code means every department; any other code is first looked up by
        ' binary search at label 119.
        If Text2.Text = "" Or Text2.Text = "00" Then GoTo 101
        cv = Text2.Text
        GoTo 119
100:
        If NOGRUPO = 1 Then
            NOGRUPO = 0
            MsgBox("El Departamento no Existe.")
            GoTo fi
        End If
101:
        ' Text3 defaults to 15 bonus days; DEPTO and DIASTXT are zero-padded to two characters, so
        ' "5" becomes "05".
        If Text3.Text = "" Then Text3.Text = 15
        FECNOM = Text1.Text
        DEPTO = Strings.Right("00" + Text2.Text, 2)
        DIASTXT = Strings.Right("00" + Text3.Text, 2)
        ' ANO is fixed at "00", so DIASAGUI2 is 0 and the second bonus part built from SALDIA2
        ' always comes to zero days.
        ANO = "00"
        ' FECINI is 1 January of the payroll year as DDMMYY. notxt is overwritten with it, so the
        ' NOM file name and the leap test at label 110 both use the payroll year.
        FECINI = "0101" + Strings.Right(Text1.Text, 2)
        notxt = FECINI
        FileClose(1)
        Dim TABLA(100) As String
        BD1 = 1
        BD0 = 1
        X70 = 1
        ' These flags and GENPRE each add 10% to the daily wage at label 110.
        FileOpen(1, La400.Text + "PREASI.TXT", OpenMode.Input)
        Input(1, PRESI)
        FileClose(1)
        FileOpen(1, La400.Text + "PREPUN.TXT", OpenMode.Input)
        Input(1, PREPUN)
        FileClose(1)
        BD0 = 1
        FileOpen(1, La400.Text + "CIA" + NUMCIA + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, datos, 1, True)
        DATOS67 = Strings.Left(datos, 155)
        DATOS8 = Strings.Right(datos, 70)
        FileClose(1)
        I471 = Strings.Left(DATOS67, 45)
        E390 = Mid(DATOS67, 58, 15)
        REGIMSS = Mid(DATOS67, 86, 14)
        E389 = Mid(DATOS67, 114, 15)
        E393 = Mid(DATOS67, 142, 45)
        E394 = Mid(DATOS67, 198, 15)
        ' REGPAT starts unset, so this concatenation leaves the first 11 characters of the field
        ' at offset 86 of the first company record. It is the employer key for the MOVTOS query.
        REGPAT += Mid(REGIMSS, 1, 11)
102:
        FileOpen(1, La400.Text + "GENPRE" + NUMCIA + ".TXT", OpenMode.Input)
        Input(1, GENPRE)
        FileClose(1)
        ' An empty SUADOS file is rewritten to hold "C:", so the read below always finds a value;
        ' RUTASUA is the path prefix for sua.mdb.
        FileOpen(1, La400.Text + "SUADOS" + NUMCIA + ".TXT", OpenMode.Random, , , 2)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text + "SUADOS" + NUMCIA + ".TXT")
            FileOpen(1, La400.Text + "SUADOS" + NUMCIA + ".TXT", OpenMode.Output)
            PrintLine(1, "C:")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text + "SUADOS" + NUMCIA + ".TXT", OpenMode.Input)
        Input(1, RUTASUA)
        FileClose(1)
        ' File 5 (MOVNOM) is searched at label 115, and file 6, the per-year NOM file, is searched
        ' at label 120 for an existing capture.
        FileOpen(5, La400.Text + "MOVNOM" + NUMCIA + ".TXT", OpenMode.Random, , , 600)
        FileOpen(6, La400.Text + "NOM" + Strings.Right(notxt, 2) + NUMCIA + ".TXT", OpenMode.Random, , , 600)
        NOMBRE1 = 1
        DFA = 1
        ANTDIA = "      "
        FECHA1 = FECNOM
        ' Two-digit years 00–25 get century "20" and the rest "19"; SIGLONOM feeds the heading and
        ' the rebuilt window-start date.
        If Strings.Right(FECHA1, 2) >= "00" And Strings.Right(FECHA1, 2) <= "25" Then SIGLONOM = "20" Else SIGLONOM = "19"
        ipi1 = FECHA1
        ' Reordering DDMMYY to YYMMDD makes text comparison follow date order, so "311224" becomes
        ' "241231"; ipi1 is the date part of the NOM search key.
        ipi1 = Strings.Right(ipi1, 2) + Mid(ipi1, 3, 2) + Strings.Left(ipi1, 2)
        ipi = ipi1
        FECHA2 = FECNOM
        ' CANTI is 31 December of the payroll year. After the century is inserted it reads
        ' DDMMYYYY, for example "31122024", and serves as the year-end date at label 134.
        CANTI = "3112" + Strings.Right(FECHA1, 2)
        CVEDEP = DEPTO
        DIASAGUI = Val(DIASTXT)
        DIASAGUI2 = Val(ANO)
        NODOS = 1
        CHECAREG = 1
        BLANCO1 = 1
        HO += 1
        If Strings.Right(CANTI, 2) > "25" Then CENT = "19" Else CENT = "20"
        CANTI = Strings.Left(CANTI, 4) + CENT + Strings.Right(CANTI, 2)
        If Strings.Right(FECINI, 2) > "25" Then CENT = "19" Else CENT = "20"
        FECINI = Strings.Left(FECINI, 4) + CENT + Strings.Right(FECINI, 2)
        NDIA = Val(Strings.Left(CANTI, 2))
        NMES = Val(Mid(CANTI, 3, 2))
        NANIO = Val(Strings.Right(CANTI, 4))

        DIASMES(NMES, DIAMES, BISA)
        DIASREST = DIAMES - (BISA - NDIA)
        FileOpen(1, La400.Text + "MOVTOS" + NUMCIA + ".TXT", OpenMode.Random, , , 600)
        DFA = 1
        ANTDIA = "      "
        ' R is the 1-based MSTNOM record number; it is advanced here before the first read and
        ' again at label 112 after each record.
        FileOpen(2, La400.Text + "MSTNOM" + NUMCIA + ".TXT", OpenMode.Random, , , 600)
        R += 1
        ' A file with no 600-character records ends the run; otherwise the progress bar counts
        ' from 0 to the record count.
        If LOF(2) / 600 = 0 Then
            FileClose()
            GoTo fi
        End If
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(2) / 600
        ProgressBar1.Visible = True
        Dim CON As New ADODB.Connection
        Dim RS As New ADODB.Recordset
        Dim BaseDatos As String = RUTASUA + "sua.mdb"
        Dim NOMBREARCHIVO As Object = CreateObject("Scripting.FileSystemObject")
        ' The connection is opened only when sua.mdb exists under RUTASUA. The query at label 122
        ' and each Close repeat this check.
        If NOMBREARCHIVO.FileExists(RUTASUA + "sua.mdb") Then
        Else
            GoTo 103
        End If
        CON.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" + BaseDatos + "; Jet OLEDB:Database Password=<DB_PASSWORD>")
103:
        ' A specific department is confirmed by the linear scan at label 116 before the employee
        ' loop, which also fills NOMDEP for the heading.
        If CVEDEP = "00" Then GoTo 105
        POSDEP = 1
        GoTo 116
104:
        ' BAND is 1 only when label 116 ran past the last department record without a match.
        If BAND = 1 Then
            BAND = 0
            MsgBox("El Departamento no Existe.")
            If NOMBREARCHIVO.FileExists(RUTASUA + "sua.mdb") Then CON.Close()
            GoTo fi
        End If
105:
        ' The loop ends once R passes the last record, and label 118 prints the total.
        If R > LOF(2) / 600 Then GoTo 118
        FileGet(2, lin_blanco2, R, True)
        ' Records with "I" at character 5 are skipped, as are records whose department code at
        ' characters 142–143 differs from the chosen one.
        If Mid(lin_blanco2, 5, 1) = "I" Then GoTo 112
        If CVEDEP = "00" Then
        Else
            If Mid(lin_blanco2, 142, 2) = CVEDEP Then GoTo 106
            GoTo 112
        End If
106:
        ' The name joins 22 characters from position 6 and 15 from position 127, with every "$"
        ' turned into a space.
        NOMEMP = Mid(lin_blanco2, 6, 22) + Mid(lin_blanco2, 127, 15)
        NUMREG = Len(NOMEMP)
        For I = 1 To NUMREG
            If Mid(NOMEMP, I, 1) = "$" Then Mid(NOMEMP, I, 1) = " "
        Next I
        DEPEMP = Mid(lin_blanco2, 142, 2)
        NOMBRE = NOMEMP
        NUMEMP = Mid(lin_blanco2, 1, 4)
        blanco = "1"
        DIASTRAB = 0
        NUM_AFIL = Mid(lin_blanco2, 38, 11)
        TIPOEMP = Mid(lin_blanco2, 277, 1)
        ' A positive two-digit value at characters 376–377 overrides the bonus days from Text3 for
        ' this employee only.
        If Val(Mid(lin_blanco2, 376, 2)) > 0 Then DIASAGUI = Val(Mid(lin_blanco2, 376, 2)) Else DIASAGUI = Val(DIASTXT)
        ' CVEBUS is the 4-character employee number plus the payroll date as YYMMDD, the same
        ' shape as the keys built from NOM records at label 120.
        CVEBUS = NUMEMP + ipi1
        GoTo 120
107:
        cv = NUMEMP
        GoTo 115
108:
        ' A capture found at label 120 stops the whole run, not just this employee, after closing
        ' the connection and all files.
        If YACAPT = 1 Then
            YACAPT = 0
            MsgBox("Esta Fecha de la Nomina ya se Capturo")
            If NOMBREARCHIVO.FileExists(RUTASUA + "sua.mdb") Then CON.Close()
            FileClose()
            GoTo fi
        End If
        ' The heading is written once per run, for the first employee that gets here; MOSTRAR
        ' sends label 114 straight back to label 109.
        If YAENCAB = 0 Then
            YAENCAB = 1
            MOSTRAR = 1
            GoTo 114
        End If
109:
        ' Hire date (DDMMYY at 73–78) and daily wage (49–60) come from the master record; a Combo1
        ' value of "S" takes the wage from 344–351 instead.
        FECING = Mid(lin_blanco2, 73, 6)
        FECINGR = FECING
        SALDIA = Val(Mid(lin_blanco2, 49, 12))
        SALDIA2 = Val(Mid(lin_blanco2, 267, 8))
        FECALTA = Mid(lin_blanco2, 73, 6)
        FECBAJA = Mid(lin_blanco2, 117, 6)
        IMP21 = Val(Mid(lin_blanco2, 53, 8))
        IMP22 = Val(Mid(lin_blanco2, 65, 8))
        IMP23 = Int(SALMIN + 0.5) / 100
        If Combo1.Text = "S" Then SALDIA = Val(Mid(lin_blanco2, 344, 8))
        FECINGR = Strings.Right(FECINGR, 2) + Mid(FECINGR, 3, 2) + Strings.Left(FECINGR, 2)
        ' FECFINANO is 31 December of the payroll year as YYMMDD, the end of the window for
        ' disability days.
        FECFINANO = Strings.Right(Text1.Text, 2) + "1231"
        If Strings.Right(FECING, 2) > "25" Then CENT = "19" Else CENT = "20"
        FECING = Strings.Left(FECING, 4) + CENT + Strings.Right(FECING, 2)
        ' FECINGR becomes the window start: the hire date as YYMMDD, or 1 January when the hire
        ' year is earlier. A hire date "150318" with payroll year 24 gives "240101".
        If Val(Strings.Right(FECING, 4)) < Val(Strings.Right(FECINI, 4)) Then FECINGR = Strings.Right(FECINI, 2) + "0101"
        GoTo 122
110:
        ' SALDIA2 is reduced by SALDIA only when it is positive; otherwise the second bonus part
        ' stays zero below.
        If SALDIA2 <= 0 Then
        Else
            SALDIA2 -= SALDIA
        End If
        ' Each flag pair adds 10%, rounded to a whole unit, and the second rise is taken on the
        ' already raised wage: 250 becomes 275, then 275 + 28 = 303.
        If PRESI = 1 And GENPRE = 1 Then SALDIA += Int(SALDIA * 0.1 + 0.5)
        If PREPUN = 1 And GENPRE = 1 Then SALDIA += Int(SALDIA * 0.1 + 0.5)
        NDIA = Val(Strings.Left(FECING, 2))
        NMES = Val(Mid(FECING, 3, 2))
        NANIO = Val(Strings.Right(FECING, 4))
        ' The leap test reads the last four characters of notxt, "01yy". For "010124" that is 124,
        ' which divides by 4, so the year has 366 days.
        BISIESTO = Val(Strings.Right(notxt, 4)) / 4
        If BISIESTO = Int(BISIESTO) Then DIASANO = 366 Else DIASANO = 365
        ' Employees hired before the payroll year get the whole year. Otherwise DIASMES, or
        ' DIASMES1 for a leap year, supplies DIAMES and BISA for the hire month, which are
        ' combined with the hire day NDIA.
        If NANIO < Val(Strings.Right(FECINI, 4)) Then
            DIASTRAB = DIASANO
        Else
            If DIASANO = 365 Then DIASMES(NMES, DIAMES, BISA)
            If DIASANO = 366 Then DIASMES1(NMES, DIAMES, BISA)
            DIASTRAB = DIASANO - (DIAMES - (BISA - NDIA + 1))
        End If
        ' FALTAS holds this employee's disability days from MOVTOS and is reset at label 111.
        ' DIASTRAB must be recomputed above because the disability loop used it for date serials.
        DIASTRAB -= FALTAS
        ' Proportional days round to three decimals and the amount to cents. For 15 bonus days, a
        ' 365-day year and 200 days worked: 8.219 days × 250 = 2054.75.
        DIASPROP = Int(DIASAGUI / DIASANO * DIASTRAB * 1000 + 0.5) / 1000
        AGUINALDO = DIASPROP * SALDIA
        AGUINALDO = Int(AGUINALDO * 100 + 0.5) / 100
        If SALDIA2 <= 0 Then
            AGUI2 = 0
        Else
            DIASPROP2 = Int(DIASAGUI2 / DIASANO * DIASTRAB * 1000 + 0.5) / 1000
            AGUINALDO2 = DIASPROP2 * SALDIA2
            AGUINALDO2 = Int(AGUINALDO2 * 100 + 0.5) / 100
            AGUINALDO = AGUINALDO
            AGUI2 = AGUINALDO2
        End If
        ' NUMEROS and NUMEROS1 return their text in aevento1, so it is copied out after each call
        ' before the next call reuses it.
        SDEC = DIASTRAB
        NUM = 8
        NUMEROS1(aevento1, SDEC, NUM)
        TXTTRAB = aevento1
        SDEC = DIASPROP
        NUM = 7
        NUMEROS1(aevento1, SDEC, NUM)
        TXTDIAS = aevento1
        SDEC = SALDIA
        NUM = 10
        NUMEROS(aevento1, SDEC, NUM)
        TXTSAL = aevento1
        SDEC = DIASPROP2
        NUM = 7
        NUMEROS1(aevento1, SDEC, NUM)
        TXTDIAS2 = aevento1
        SDEC = SALDIA2
        NUM = 10
        NUMEROS(aevento1, SDEC, NUM)
        TXTSAL2 = aevento1
        SDEC = AGUINALDO + AGUI2
        NUM = 10
        NUMEROS(aevento1, SDEC, NUM)
        TXTTOTAL = aevento1
        SDEC = FALTAS
        NUM = 8
        NUMEROS1(aevento1, SDEC, NUM)
        TXTFAL = aevento1
        List1.Items.Add(NUMEMP + " " + NOMBRE + Strings.Left(FECING, 4) + Strings.Right(FECING, 2) + " " + Mid(TXTTRAB, 2, 3) + " " + Mid(TXTFAL, 2, 3) + " " + TXTDIAS + TXTSAL + TXTTOTAL)
        ' TOT adds both bonus parts across employees and is printed at label 118.
        TOT += AGUINALDO + AGUI2
        GoTo 113
111:
        FALTAS = 0
112:
        ProgressBar1.Value = R
        R += 1
        GoTo 105
113:
        ' Each amount is formatted into its own text piece, and the pieces are joined in the order
        ' LINEA1 to LINEA5 into the fixed-width record lin_blanco1.
        FECNOM3 = FECHA2
        FECNOM4 = FECHA1
        ESPACIO = "  "
        CEROS = "    .000"
        SDEC = IMP1
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT1 = aevento1
        SDEC = IMP2
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT2 = aevento1
        SDEC = IMP3
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT3 = aevento1
        SDEC = AGUINALDO
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT4 = aevento1
        SDEC = IMP5
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT5 = aevento1
        SDEC = Val(VALOR6)
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT6 = aevento1
        SDEC = IMP7
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT7 = aevento1
        SDEC = IMP8
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT8 = aevento1
        SDEC = IMP9
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT9 = aevento1
        ' Str puts a leading space before non-negative numbers. The next line drops that first
        ' character and the third right-aligns the digits, so 7 gives " 7".
        TXT10 = Str(IMP10)
        TXT10 = Strings.Right(TXT10, Len(TXT10) - 1)
        TXT10 = Strings.Right("  " + TXT10, 2)
        TXT11 = Str(IMP11)
        TXT11 = Strings.Right(TXT11, Len(TXT11) - 1)
        TXT11 = Strings.Right("        " + TXT11, 8)
        TXT12 = Str(IMP12)
        TXT12 = Strings.Right(TXT12, Len(TXT12) - 1)
        TXT12 = Strings.Right("        " + TXT12, 8)
        TXT13 = Str(IMP13)
        TXT13 = Strings.Right(TXT13, Len(TXT13) - 1)
        TXT13 = Strings.Right("        " + TXT13, 8)
        SDEC = IMP14
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT14 = aevento1
        SDEC = IMP15
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT15 = aevento1
        SDEC = IMP16
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT16 = aevento1
        SDEC = IMP17
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT17 = aevento1
        SDEC = AGUI2
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT18 = aevento1
        SDEC = IMP19
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT19 = aevento1
        SDEC = IMP20
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT20 = aevento1
        SDEC = IMP21
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT21 = aevento1
        SDEC = IMP22
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT22 = aevento1
        SDEC = IMP23
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT23 = aevento1
        SDEC = IMP24
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT24 = aevento1
        SDEC = IMP25
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT25 = aevento1
        SDEC = IMP26
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT26 = aevento1
        SDEC = IMP27
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT27 = aevento1
        SDEC = IMP28
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT28 = aevento1
        SDEC = IMP29
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT29 = aevento1
        SDEC = IMP30
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT30 = aevento1
        SDEC = IMP31
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT31 = aevento1
        SDEC = IMP32
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT32 = aevento1
        SDEC = IMP33
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT33 = aevento1
        SDEC = IMP34
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT34 = aevento1
        SDEC = IMP35
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT35 = aevento1
        SDEC = IMP36
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT36 = aevento1
        SDEC = IMP37
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT37 = aevento1
        SDEC = IMP38
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT38 = aevento1
        SDEC = IMP39
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT39 = aevento1
        SDEC = IMP40
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT40 = aevento1
        SDEC = IMP41
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT41 = aevento1
        SDEC = IMP42
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT42 = aevento1
        SDEC = IMP43
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT43 = aevento1
        SDEC = IMP44
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT44 = aevento1
        SDEC = IMP45
        NUM = 8
        NUMEROS(aevento1, SDEC, NUM)
        TXT45 = aevento1
        SDEC = IMP46
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT46 = aevento1
        SDEC = IMP47
        NUM = 12
        NUMEROS(aevento1, SDEC, NUM)
        TXT47 = aevento1
        LINEA1 = NUMEMP + "0" + FECHA1 + FECHA2 + CEROS + TXT1 + RELLENO + "0" + TXT2 + TXT3 + TXT4
        LINEA2 = TXT5 + TXT18 + TXT7 + TXT8 + TXT41 + TXT42 + TXT43 + TXT9 + TXT46 + TXT47 + DEPEMP + "0" + TXT10 + New String("0"c, 1)
        LINEA3 = TXT11 + TXT12 + TXT44 + TXT14 + TXT15 + TXT16 + TXT17
        LINEA4 = TXT6 + TXT19 + TXT20 + TXT21 + TXT22 + TXT23 + TXT24 + TXT25 + TXT26 + TXT27 + TXT28 + TXT29 + "    "
        LINEA5 = TXT31 + TXT32 + TXT33 + TXT34 + TXT35 + FECALTA + FECBAJA + TXT37 + TXT38 + TXT45 + TXT39 + TXT13 + TXT40 + ESPACIO
        lin_blanco1 = LINEA1 + LINEA2 + LINEA3 + LINEA4 + LINEA5 + "     .00 8" + Space(99) + "$"
        ' The bonus values are cleared before label 111 resets FALTAS and label 112 moves on to
        ' the next record.
        AGUINALDO = 0
        AGUINALDO2 = 0
        DIASPROP = 0
        DIASPROP2 = 0
        GoTo 111
114:
        Label5.Text = "AguinaldoS " + NOMDEP + " EJERCICIO " + SIGLONOM + Strings.Right(FECHA1, 2)
        Label6.Text = "CLAVE   N O M B R E                       INGRESO DT FAL  DIAS      Sueldo     TOTAL "
        If MOSTRAR = 1 Then GoTo 109
115:
        ' Binary search of MOVNOM by the employee number in characters 1–4. POSR moves by a step
        ' MITAD2 that halves each pass, POS is its whole part, and a step below 0.01 means no
        ' match. Found or not, control continues at label 108.
        POS = LOF(5) / 600
        POSR = LOF(5) / 600
        ENTERO = Int(POSR)
        FRAC = POSR - ENTERO + 1
        MITAD = POS
        MITAD2 = POSR
        If LOF(5) / 600 = 0 Then GoTo 108
        Do
            If POS < 1 Then POS = 1
            If POS > LOF(5) / 600 Then POS = LOF(5) / 600
            FileGet(5, lin_blanco, POS, True)
            If MITAD2 < 0.01 Then GoTo 108
            REGMOVN = lin_blanco
            MITAD /= 2
            MITAD2 /= 2
            DetRAC = Mid(REGMOVN, 1, 4)
            If DetRAC > cv Then
                POS -= MITAD
                POSR -= MITAD2
                POS = Int(POSR)
                ENTERO = Int(POSR)
                FRAC = POSR - ENTERO + 1
            ElseIf DetRAC < cv Then
                POS += MITAD
                POSR += MITAD2
                POS = Int(POSR)
                ENTERO = Int(POSR)
                FRAC = POSR - ENTERO + 1
            Else
                Exit Do
            End If
        Loop
        ENCONTRADO = 1
        GoTo 108
116:
        Do
            ' Linear scan of the department file from record POSDEP; a match takes the
            ' 40-character name at position 12.
            If POSDEP > LOF(4) / 150 Then
                BAND = 1
                GoTo 104
            End If
            FileGet(4, multa, POSDEP, True)
            If Mid(multa, 4, 2) = CVEDEP Then
                BAND = 0
                NOMDEP = Mid(multa, 12, 40)
                GoTo 104
            End If
            POSDEP += 1
        Loop
118:
        ' The total is right-aligned under the amount column with 74 leading spaces.
        If NOMBREARCHIVO.FileExists(RUTASUA + "sua.mdb") Then CON.Close()
        SDEC = TOT
        NUM = 10
        NUMEROS(aevento1, SDEC, NUM)
        TOTTXT = aevento1
        List1.Items.Add(Space(75) + "---------")
        List1.Items.Add(Space(74) + TOTTXT)
        ProgressBar1.Visible = False
        FileClose()
        FileClose()
        GoTo fi
119:
        ' Binary search of the department file for cv, starting at the last record with a step
        ' equal to the record count. The step halves each pass and the rounded position moves by
        ' it, so with 8 records and a smaller key the positions go 8, 4, 2, 1.
        POSR = LOF(4) / 150
        MITADD = CStr(POSR)
        Do
            If POSR < 1 Then POSR = 1
            If POSR > LOF(4) / 150 Then
                NOGRUPO = 1
                GoTo 102
            End If
            FileGet(4, linea, POSR, True)
            ' When the step falls below 0.01 or the position passes the end, the search gives up,
            ' sets NOGRUPO and resumes at label 102.
            If MITADD < 0.01 Then
                NOGRUPO = 1
                GoTo 102
            End If
            MITADD = CStr(MITADD / 2)
            CVEDEP1 = Mid(linea, 4, 2)
            CVEDEP2 = Mid(linea, 4, 2)
            If CVEDEP1 > cv Then
                POSR = Int(POSR - MITADD + 0.5)
            ElseIf CVEDEP1 < cv Then
                POSR = Int(POSR + MITADD + 0.5)
            Else
                Exit Do
            End If
        Loop
        ' A match passes through label 100 into the setup at label 101.
        NOMDEP2 = Mid(linea, 12, 15)
        GRUPODEP = Val(Mid(linea, 132, 2))
        GoTo 100
120:
        ' Binary search of the NOM file for CVEBUS, comparing the employee number plus the date at
        ' characters 6–11 turned to YYMMDD. An empty file or a step below 0.01 goes to label 107
        ' with YACAPT unchanged.
        POS = LOF(6) / 600
        POSR = LOF(6) / 600
        ENTERO = Int(POSR)
        FRAC = POSR - ENTERO + 1
        MITAD = POS
        MITAD2 = POSR
        If LOF(6) / 600 = 0 Then GoTo 107
        Do
            If POS < 1 Then POS = 1
            If POS > LOF(6) / 600 Then POS = LOF(6) / 600
            FileGet(6, movt, POS, True)
            If MITAD2 < 0.01 Then GoTo 107
            REGMOV = movt
            MITAD /= 2
            MITAD2 /= 2
            RACSDI = Mid(REGMOV, 6, 6)
            RACSDI = Strings.Right(RACSDI, 2) + Mid(RACSDI, 3, 2) + Strings.Left(RACSDI, 2)
            raccve = Mid(REGMOV, 1, 4) + RACSDI
            If raccve > CVEBUS Then
                POS -= MITAD
                POSR -= MITAD2
                POS = Int(POSR)
                ENTERO = Int(POSR)
                FRAC = POSR - ENTERO + 1
            ElseIf raccve < CVEBUS Then
                POS += MITAD
                POSR += MITAD2
                POS = Int(POSR)
                ENTERO = Int(POSR)
                FRAC = POSR - ENTERO + 1
            Else
                Exit Do
            End If
        Loop
        ' The search can stop on any record carrying the key, so the scan restarts up to five
        ' records earlier and walks forward. It also checks a second date at characters 12–17.
        POS -= 5
        If POS <= 0 Then POS = 1
        Do
            If POS > LOF(6) / 600 Then
                YACAPT = 0
                GoTo 107
            End If
            FileGet(6, movt, POS, True)
            REGMOV = movt
            RACSDI = Mid(REGMOV, 6, 6)
            RACSDI = Strings.Right(RACSDI, 2) + Mid(RACSDI, 3, 2) + Strings.Left(RACSDI, 2)
            raccve = Mid(REGMOV, 1, 4) + RACSDI
            CAMP25 = Mid(REGMOV, 500, 1)
            RACFECHA = Mid(REGMOV, 12, 6)
            RACFECHA = Strings.Right(RACFECHA, 2) + Mid(RACFECHA, 3, 2) + Strings.Left(RACFECHA, 2)
            ' Once the combined key passes the target, the scan ends with no capture. A record
            ' with both dates equal to the payroll date and "8" at character 500 marks the date as
            ' already captured.
            If raccve + RACFECHA > CVEBUS + ipi Then
                YACAPT = 0
                GoTo 107
            End If
            If raccve + RACFECHA + CAMP25 = CVEBUS + ipi + "8" Then
                YACAPT = 1
                GoTo 107
            End If
            POS += 1
        Loop
122:
        SDEA = 1
        ' A Text4 value of "S" or a missing sua.mdb skips the disability lookup and goes straight
        ' to the bonus calculation with no disability days.
        If Text4.Text = "S" Then
            SDEA = 1
            GoTo 110
        End If
        If NOMBREARCHIVO.FileExists(RUTASUA + "sua.mdb") Then
        Else
            SDEA = 1
            GoTo 110
        End If
        ' All MOVTOS rows for the employer key and the employee's number from characters 38–48 are
        ' read. Single quotes are doubled so each value stays inside its SQL string literal.
        RS.Open("Select * from MOVTOS where REG_PATR = '" + Replace(REGPAT, "'", "''") + "' and NUM_AFIL = '" + Replace(NUM_AFIL, "'", "''") + "'", CON, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
125:
        ' Each pass of label 125 handles one row; after the last row the recordset is closed and
        ' the bonus is computed.
        If RS.EOF Or RS.BOF Then
            RS.Close()
            SDEA = 1
            GoTo 110
        End If
        ' A null start date becomes "00/00/0000"; if that row's type is counted, its day 00 makes
        ' the date helper end the whole routine.
        If IsDBNull(RS.Fields("TIP_MOVS").Value) Then tipo_mov = "" Else tipo_mov = RS.Fields("TIP_MOVS").Value
        If IsDBNull(RS.Fields("FEC_INIC").Value) Then FECINIC = "00/00/0000" Else FECINIC = RS.Fields("FEC_INIC").Value
        If IsDBNull(RS.Fields("TIP_RIE").Value) Then TSUA = "" Else TSUA = RS.Fields("TIP_RIE").Value
        If tipo_mov = "12" Then condescrip = TSUA
        ' The code expects FEC_INIC as DD/MM/YYYY. SIGLO takes the century digits, FECINIR the
        ' YYMMDD form and FECINIC the DDMMYY form, so "15/03/2024" gives "20", "240315" and
        ' "150324".
        SIGLO = Mid(FECINIC, 7, 2)
        FECINIR = Strings.Right(FECINIC, 2) + Mid(FECINIC, 4, 2) + Strings.Left(FECINIC, 2)
        FECINIC = Mid(FECINIC, 1, 2) + Mid(FECINIC, 4, 2) + Strings.Right(FECINIC, 2)
        ' Only disabilities that start by December 31 are considered. Both values are YYMMDD
        ' text, so the string comparison follows date order.
        If FECINIR <= FECFINANO Then
        Else
            GoTo 136
        End If
        ' Only type "11" rows, and type "12" rows whose TIP_RIE is "2", are counted; every other
        ' row moves to the next row.
        If tipo_mov = "11" Then
        Else
            If tipo_mov = "12" And condescrip = "2" Then GoTo 127
            GoTo 136
        End If
127:
        ' NUM_DIAS is the disability length. sdini 1 makes the helper return to label 128 with the
        ' start date as a day serial.
        Diasdiff = Val(RS.Fields("NUM_DIAS").Value)
        fechacola = Strings.Left(FECINIC, 4) + SIGLO + Strings.Right(FECINIC, 2)
        sdini = 1
        GoTo 137
128:
        ' DIASTRAB becomes the serial of the last disability day, start + NUM_DIAS − 1, and labels
        ' 139–140 turn it back into the DDMMYY date FECFIN.
        DIASBASE = DIASTRAB
        DIASTRAB += Diasdiff - 1
        GoTo 139
129:
        FECFINR = Strings.Right(FECFIN, 2) + Mid(FECFIN, 3, 2) + Strings.Left(FECFIN, 2)
        ' A disability that starts on or before the window start and ends on or after 31 December
        ' covers the whole window and adds nothing here.
        If FECINGR >= FECINIR And FECFINANO <= FECFINR Then
            FUERA = 1
            GoTo 136
        End If
        ' Ending inside the window is handled below; otherwise label 133 checks for one that
        ' starts inside the window and ends after 31 December.
        If FECFINR >= FECINGR And FECFINR <= FECFINANO Then
        Else
            GoTo 133
        End If
        ' If the disability starts before the window, only the days from the window start
        ' onward are counted (labels 130 and 131). Otherwise, all NUM_DIAS days are counted at
        ' label 132.
        If FECINIR < FECINGR Then
        Else
            GoTo 132
        End If
        ' The window start is rebuilt as DDMMYYYY with the payroll century so the helper can take
        ' its serial; "240101" becomes "01012024".
        fechacola = Strings.Right(FECINGR, 2) + Mid(FECINGR, 3, 2) + SIGLONOM + Strings.Left(FECINGR, 2)
        sdini = 2
        GoTo 137
130:
        ' DIASBASE keeps the window-start serial while the disability start date is converted with
        ' sdini 3.
        DIASBASE = DIASTRAB
        fechacola = Strings.Left(FECINIC, 4) + SIGLO + Strings.Right(FECINIC, 2)
        sdini = 3
        GoTo 137
131:
        ' DIFDIAS counts the disability days before the window start, and only the rest are added.
        ' A 30-day disability from 20 December with the window from 1 January gives 12 and adds
        ' 18.
        DIFDIAS = DIASBASE - DIASTRAB
        DIASINC += Diasdiff - DIFDIAS
        FALTAS += Diasdiff - DIFDIAS
        GoTo 136
132:
        DIASINC += Diasdiff
        FALTAS += Diasdiff
        GoTo 136
133:
        ' A disability that starts inside the window and ends after 31 December counts only up to
        ' the year end; any other case adds nothing.
        If FECINIR >= FECINGR And FECINIR <= FECFINANO Then
        Else
            GoTo 136
        End If
        If FECFINR > FECFINANO Then
        Else
            GoTo 136
        End If
        ' FECFIN is expanded with the start date's century before conversion with sdini 4.
        fechacola = Strings.Left(FECFIN, 4) + SIGLO + Strings.Right(FECFIN, 2)
        sdini = 4
        GoTo 137
134:
        ' DIASBASE keeps the serial of the last disability day, then CANTI (31 December as
        ' DDMMYYYY) is converted with sdini 5.
        DIASBASE = DIASTRAB
        fechacola = CANTI
        sdini = 5
        GoTo 137
135:
        ' DIFDIAS2 counts the days past 31 December. Ten days from 28 December end on 6 January,
        ' giving 6 and adding 4, and execution then falls through to the next row.
        DIFDIAS2 = DIASBASE - DIASTRAB
        DIASINC += Diasdiff - DIFDIAS2
        FALTAS += Diasdiff - DIFDIAS2
136:
        RS.MoveNext()
        GoTo 125
137:
        ' Date helper: parses fechacola as DDMMYYYY, puts its day serial in DIASTRAB, and returns
        ' to the caller's next step through sdini.
        INICIO = 1
        DIAV = Val(Mid(fechacola, 1, 2))
        MESV = Val(Mid(fechacola, 3, 2))
        ANIOX = Val(Strings.Right(fechacola, 4))
        ' A day of 00 ends the routine at once.
        If DIAV = 0 Then GoTo fi
        NANIO = ANIOX
        MESAUX = MESV
        MESORIG = MESV
        ' Years divisible by 4 count as leap years, and ANIOX drops to the previous year for the
        ' whole-years part of the serial.
        If ANIOX / 4 > Int(ANIOX / 4) Then BISIEST = 0 Else BISIEST = 1
        ANIOX = ANIOX - 1
        GoTo 141
138:
        ' Days before the date's year count ANIOX/4 leap years, unrounded and passed through the
        ' string lin_blanco, at 366 days and the rest at 365, minus one. The day of the year is
        ' added and the result truncated: 15 March 2024 gives Int(505.75 × 366 + 1517.25 × 365 − 1
        ' + 75) = 738974.
        lin_blanco = ANIOX / 4
        ANOSNB = ANIOX - lin_blanco
        DIASTRAB = lin_blanco * 366 + ANOSNB * 365 - 1
        DIASTRAB = Int(DIASTRAB + SERIAL)
        ' sdini picks the return point: 1 for the disability end, 2 and 3 for window start then
        ' disability start, 4 and 5 for disability end then year end.
        If sdini = 1 Then GoTo 128
        If sdini = 2 Then GoTo 130
        If sdini = 3 Then GoTo 131
        If sdini = 4 Then GoTo 134
        If sdini = 5 Then GoTo 135
139:
        MESR = 0
        DIASACUM = 0
        GoTo 142
140:
        ' Each part drops the leading space that Str adds and is zero-padded to two digits, and
        ' the year keeps its last two digits, so 15, 3 and 2024 give "150324".
        DD2 = Strings.Right("00" + Strings.Right(Str(DIAN), Len(Str(DIAN)) - 1), 2)
        MM2 = Strings.Right("00" + Strings.Right(Str(MESN), Len(Str(MESN)) - 1), 2)
        AA2 = Strings.Right("00" + Strings.Right(Str(ANIOS + BAND), 2), 2)
        FECFIN = DD2 + MM2 + AA2
        GoTo 129
141:
        ' DIAMES becomes the days in the months before MESV + 1, plus one in a leap year from
        ' March on, so SERIAL is the day of the year; 15 March 2024 gives 60 + 15 = 75.
        MESV -= 1
        If MESV = 1 Then DIAMES = 31
        If MESV = 2 Then DIAMES = 59
        If MESV = 3 Then DIAMES = 90
        If MESV = 4 Then DIAMES = 120
        If MESV = 5 Then DIAMES = 151
        If MESV = 6 Then DIAMES = 181
        If MESV = 7 Then DIAMES = 212
        If MESV = 8 Then DIAMES = 243
        If MESV = 9 Then DIAMES = 273
        If MESV = 10 Then DIAMES = 304
        If MESV = 11 Then DIAMES = 334
        If MESV = 12 Then DIAMES = 365
        If MESV = 0 Then DIAMES = 0
        If BISIEST = 1 And MESV > 1 Then DIAMES += 1
        SERIAL = DIAMES + DIAV
        GoTo 138
142:
        ' Reverses the serial: ANIOS is whole 365.25-day years. Because Int never exceeds its
        ' argument, BAND becomes 1 and ANIOS + BAND is the calendar year; for 738974 that is 2023
        ' + 1 = 2024.
        ANIOS = Int(DIASTRAB / 365.25)
        If DIASTRAB / 365.25 >= ANIOS Then BAND = 1 Else BAND = 0
        ANOSB = Int(ANIOS / 4)
        ANOSN = ANIOS - ANOSB
        ' DIAANIO is the day of the year, found by subtracting the serial of the year's start
        ' built with Int(ANIOS / 4) leap years: 738974 − 738899 = 75.
        DIASBASE = ANOSB * 366 + ANOSN * 365 - 1
        DIAANIO = DIASTRAB - DIASBASE
        ' BISI selects the leap-year table at label 147 when ANIOS + BAND divides by 4.
        If (ANIOS + BAND) / 4 > Int((ANIOS + BAND) / 4) Then BISI = 0 Else BISI = 1
        GoTo 145
143:
        ' MESN keeps the month found, and MESR is lowered so label 146 adds up the days of all
        ' earlier months.
        MESN = MESR
        MESR -= 1
        GoTo 146
144:
        ' DIAN is the day of the month.
        DIAN = DIAANIO - DIASACUM
        GoTo 140
145:
        If BISI = 1 Then GoTo 147
        ' The non-leap table maps the day of the year to a month, and day 366 rolls over to 1
        ' January of the next year.
        If DIAANIO >= 1 And DIAANIO <= 31 Then MESR = 1
        If DIAANIO >= 32 And DIAANIO <= 59 Then MESR = 2
        If DIAANIO >= 60 And DIAANIO <= 90 Then MESR = 3
        If DIAANIO >= 91 And DIAANIO <= 120 Then MESR = 4
        If DIAANIO >= 121 And DIAANIO <= 151 Then MESR = 5
        If DIAANIO >= 152 And DIAANIO <= 181 Then MESR = 6
        If DIAANIO >= 182 And DIAANIO <= 212 Then MESR = 7
        If DIAANIO >= 213 And DIAANIO <= 243 Then MESR = 8
        If DIAANIO >= 244 And DIAANIO <= 273 Then MESR = 9
        If DIAANIO >= 274 And DIAANIO <= 304 Then MESR = 10
        If DIAANIO >= 305 And DIAANIO <= 334 Then MESR = 11
        If DIAANIO >= 335 And DIAANIO <= 365 Then MESR = 12
        If DIAANIO = 366 Then
            MESR = 1
            DIASACUM = 0
            DIAANIO = 1
            ANIOS += 1
        End If
        GoTo 148
146:
        ' These are cumulative days through month MESR, plus one for leap years from March on. Day
        ' 75 in a leap year gives MESR 2 and 60, so the day of the month is 15.
        If MESR = 1 Then DIASACUM = 31
        If MESR = 2 Then DIASACUM = 59
        If MESR = 3 Then DIASACUM = 90
        If MESR = 4 Then DIASACUM = 120
        If MESR = 5 Then DIASACUM = 151
        If MESR = 6 Then DIASACUM = 181
        If MESR = 7 Then DIASACUM = 212
        If MESR = 8 Then DIASACUM = 243
        If MESR = 9 Then DIASACUM = 273
        If MESR = 10 Then DIASACUM = 304
        If MESR = 11 Then DIASACUM = 334
        If MESR = 12 Then DIASACUM = 365
        If MESR = 0 Then DIASACUM = 0
        If BISI = 1 And MESR > 1 Then DIASACUM += 1
        GoTo 144
147:
        ' The leap-year table ends February on day 60.
        If DIAANIO >= 1 And DIAANIO <= 31 Then MESR = 1
        If DIAANIO >= 32 And DIAANIO <= 60 Then MESR = 2
        If DIAANIO >= 61 And DIAANIO <= 91 Then MESR = 3
        If DIAANIO >= 92 And DIAANIO <= 121 Then MESR = 4
        If DIAANIO >= 122 And DIAANIO <= 152 Then MESR = 5
        If DIAANIO >= 153 And DIAANIO <= 182 Then MESR = 6
        If DIAANIO >= 183 And DIAANIO <= 213 Then MESR = 7
        If DIAANIO >= 214 And DIAANIO <= 244 Then MESR = 8
        If DIAANIO >= 245 And DIAANIO <= 274 Then MESR = 9
        If DIAANIO >= 275 And DIAANIO <= 305 Then MESR = 10
        If DIAANIO >= 306 And DIAANIO <= 335 Then MESR = 11
        If DIAANIO >= 336 And DIAANIO <= 366 Then MESR = 12
148:
        GoTo 143
fi:
        ' Common exit: closes every FileOpen file and hides the progress bar.
        FileClose()
        ProgressBar1.Visible = False
    End Sub
End Class
