' Prints payroll receipts, one page per call, from fixed-width record files and writes the same
' text to a RECIBO text copy. The handler reads layout options from small text files. It then
' walks the movement file from the shared counter RC1 and applies either the department/supervisor
' filter or the single-key filter. For each accepted record it finds the employee in the master
' file and the department name, then draws a header, paired earnings and deduction columns, totals
' and a legend chosen by payroll type. Vacation receipts work out their end date by day counting,
' and savings receipts add up contributions from a period history file through a binary search.
' Labels with GoTo carry the flow; XX4, ETAPA and SALIDA record which block a shared section
' returns to.
Imports System.Data.OleDb
Imports ADODB.Connection
Imports ADODB.Recordset
Imports ADODB.Command
Imports System.Security

Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PrintPage handler for the receipt document. RC1 persists between calls and marks where the
    ''' next page resumes. Counters such as CUENTA and FMC are locals, so they start at zero on
    ''' every page. The handler never returns from the middle: every exit path reaches label 1058,
    ''' which closes the files and disposes the fonts.
    ''' </summary>
    Private Sub imprimir2(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' CA1 to CA12 are passed to DIARIO. Of these, CA11, CA9 and CA1 + CA3 are read back as the
        ' day, month and year of the last vacation day.
        Dim CA1 As Double, CA2 As Double, CA3 As Double, CA4 As Double, CA5 As Double, CA6 As Double, CA7 As Double, CA8 As Double, CA9 As Double, CA10 As Double, CA11 As Double, CA12 As Double
        Dim AHOR As Double, AHOR2 As Double, AHOACU$, AHOACU2$
        Dim GG1
        Dim FECDESDE$, SAHORRO$, PRIRETROACT$, FECCORTE$
        Dim A$, PRIANTIG$, INDEM20$, INDEM90$, DIASTRAB$, SALARIO$, INFONAVIT$, ISRNETO$, SEPTVAC$, SEPTIMO$, DEDU5$, IMSS1$, SUELDO$, SABC$, SUBEMP$, LASTRIBU$
        Dim DEDU6$, IMSS2$, DEDU4$, DEDU7$, DEDU3$, CEROS$, TOTHEX$, DEDU2$, PRIVACAC$, PTU$, PERC6$, PERC4$, PERC2$, PERC1$, PRIVAC$, PERC5$, FONACOT$, DEDU1$
        Dim PRIDOM$, SUBCALC$, AGUINALDO$, VACAC$, PERC3$, HORASEXT$, HORASDOB$, CUOTA$, HORAS2$, HORAS1$, CLAVE$, DEPTO2$
        Dim FIS5 As Double, PRIMERO As Double, FMC As Double, SALIDA As Double, LEE1 As Double, LEIDO As Double, UM As Double
        Dim PERFIN$, PERINI$, REGPAT$, NOMDEP2$, NOMDEP$, FCP$, INICIO$, FINAL$
        Dim X9 As Double, FA As Double, CUENTA As Double
        Dim FONA$, MONED$, FECHA$, CIA$, NOMCIA$, CIAREG$, FECHAA$, RFC1$, CCVEE$, RFCC$, ARCHIVO$, BL3$, DSP$, GUION$, ZP2$, ZP3$, ZP4$
        Dim X As Double, REGMST As Double, X8 As Double, NC As Double, X4 As Double, X5 As Double, X6 As Double, X7 As Double, RENGLON As Double
        Dim LETRATIPO$, reg88$, CVESUP2$, S2$, TIPONOM$, INCDESP$
        Dim TAM1 As Double, TAM2 As Double, TAM3 As Double, TAM4 As Double, TAM5 As Double, TAM8 As Double
        Dim TAMAÑO1 As Single, TAMAÑO2 As Single
        Dim LIN1 As Double, LIN2 As Double, LIN3 As Double, LIN4 As Double, LIN5 As Double, FH As Double, FT As Double, FILAS As Double, LIN9 As Double, LIN10 As Double, FX As Double
        Dim CONTINUO As Single, SEP1 As Single, SEP2 As Single, SEP3 As Single, SEP4 As Single
        Dim ALTO As Single, ALTOO As Single
        Dim X1 As Double, X2 As Double, X10 As Double, X11 As Double, X12 As Double, X81 As Double, X82 As Double, X101 As Double, X13 As Double
        Dim POSLEY As Double
        Dim DIAF As String, MESF As String, ANOF As String, DVAC As Double, DVAC2 As Double, DIASV$, VACNET$
        Dim VALEELEC$, ISRFAVOR$, ISRAJUS$, SUBERROR$, ISRPAGAR$, AJUSUB$, AJUSUBPAG$
        Dim OPC1 As Double, VC As Double
        Dim LEY1$, LEY2$, LEY3$, LEY4$, LEY5$, LEY6$
        Dim ETPER1$, ETPER2$, ETPER3$, ETPER4$, ETPER5$, ETPER6$
        Dim ETDED1$, ETDED2$, ETDED3$, ETDED4$, ETDED5$, ETDED6$, ETDED7$
        Dim DIASVAC As String, SDVAC As Double, NUM1 As Double, NUMDSC1 As Double, NUMDSC2 As Double
        Dim ULTEMP As String, CERO1 As Double, FIN1 As Double
        Dim TOTDES$, TOTDES2$, SUBPAG$, ISRPAG$, SUELDON$, IMSST$, HDOB$, HEXT$
        Dim PUESTO As String, CURP As String, SALMST As String, REGIMSS As String, RFC As String, NOMBRE As String, NOMB As String, IX As Double, FECALTA$
        Dim HJOR As Double, MJOR As Double, JORNADA As Double, HEDOB$, HETRI$
        Dim PG1 As Double, PG2 As Double, PNT As String, PNT1 As String, PNT2 As String, TOPE As Double, FILA2 As Double
        Dim XX4 As Double, PRI As String, FOL1 As Double, FOL5 As Double, CTA As Double, Y1 As Double, Y2 As Double, COR12$, LINEA15$
        Dim CORTE$, FECHA1$, FECHA2$, FECHA3$, SIGLO1$, SIGLO2$, SIGLO3$
        Dim DIA1 As Double, MES3 As Double, ANO As Double, BBW1 As Double, FIADO As Double, ANO4 As Double, YB As Double, ZB As Double
        Dim NA As Double, FX1 As Double, ETAPA As String, DOM4 As Double, DOM As Double, EDO As Double, NB3 As Double, VR$

        ' OPC1 decides whether the vacation day loop counts Sundays; only a value of 2 extends the
        ' end date by the Sundays it finds.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, VC)
        Input(1, OPC1)
        FileClose(1)
        Dim REGSEL As String = REG1
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, LETRATIPO)
        FileClose(1)
        ' TAMAÑO1 is the font size used when MONED is 0 and TAMAÑO2 the size for any other MONED.
        ' The legend font is always TAMAÑO1 minus one point.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, TAM1)
        Input(1, TAM2)
        Input(1, TAM3)
        Input(1, TAM4)
        Input(1, TAM5)
        Input(1, TAMAÑO1)
        Input(1, TAMAÑO2)
        Input(1, TAM8)
        FileClose(1)
        ' FONA is read from the working directory, not La400. It is appended to every company file
        ' name below (PERCEB, DEDUCB, CIA, FEDIA, RECIBO, MSTNOM, NOM, MOVNOM, MSTDEP), so it
        ' selects which company's files are used.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, FONA)
        FileClose(1)
        ' INCDESP decides how the amount at characters 84-94 of the movement record appears. With
        ' "S" it is listed as the fifth earning; otherwise it is shown as an electronic voucher
        ' amount.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, INCDESP)
        FileClose(1)
        ' MONED selects the layout. A value of 1 or 3 gives two receipts per page, padded to FT
        ' body rows. Any other value gives three receipts per page, padded to FH rows, with a side
        ' legend placed by slot.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, MONED)
        FileClose(1)
        ' When CONTINUO is 1, receipts run on without forcing a page break, and the page ends only
        ' when the movement file is exhausted.
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input)
        Input(1, CONTINUO)
        FileClose(1)
        ' Of these values, FH and FT are the body row counts for the two layouts, FILAS is the
        ' number of blank lines before each receipt, and FX chooses regular or bold fonts. The
        ' remaining values are read only to keep the file position.
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, LIN1)
        Input(1, LIN2)
        Input(1, LIN3)
        Input(1, LIN4)
        Input(1, LIN5)
        Input(1, FH)
        Input(1, FT)
        Input(1, FILAS)
        Input(1, LIN9)
        Input(1, LIN10)
        S2 = ""
        Input(1, FX)
        FileClose(1)
        ' Only SEP4 is used below: it is the number of blank lines between receipts, and it also
        ' enters the slot spacing of the side legend.
        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        Input(1, SEP1)
        Input(1, SEP2)
        Input(1, SEP3)
        Input(1, SEP4)
        FileClose()
        Dim X0 As Single = e.MarginBounds.Left
        ' A nonzero FX swaps both text fonts for bold versions, so the underline overlay on the
        ' period dates also becomes bold.
        If FX = 0 Then
        Else
            GoTo 1000
        End If
        Dim arialfont As Font
        If MONED = 0 Then
            arialfont = New Font(LETRATIPO, TAMAÑO1, FontStyle.Regular)
        Else
            arialfont = New Font(LETRATIPO, TAMAÑO2, FontStyle.Regular)
        End If
        Dim arialfont2 As Font
        If MONED = 0 Then
            arialfont2 = New Font(LETRATIPO, TAMAÑO1, FontStyle.Underline)
        Else
            arialfont2 = New Font(LETRATIPO, TAMAÑO2, FontStyle.Underline)
        End If
        GoTo 1001
1000:
        If MONED = 0 Then
            arialfont = New Font(LETRATIPO, TAMAÑO1, FontStyle.Bold)
        Else
            arialfont = New Font(LETRATIPO, TAMAÑO2, FontStyle.Bold)
        End If
        If MONED = 0 Then
            arialfont2 = New Font(LETRATIPO, TAMAÑO1, FontStyle.Bold)
        Else
            arialfont2 = New Font(LETRATIPO, TAMAÑO2, FontStyle.Bold)
        End If
1001:
        ' Smaller font for the side legend block, which must fit 35 characters per line in a
        ' narrow column at x = 25.
        Dim arialfont8 As Font
        If FX = 0 Then
            arialfont8 = New Font(LETRATIPO, TAMAÑO1 - 1, FontStyle.Regular)
        Else
            arialfont8 = New Font(LETRATIPO, TAMAÑO1 - 1, FontStyle.Bold)
        End If
        ' ALTOO is one text line height in page units. fila starts at zero, and every printed row
        ' adds ALTOO before drawing, so the first row sits one line down.
        ALTOO = arialfont.GetHeight(e.Graphics)
        ALTO = ALTOO
        Dim fila As Single = arialfont.GetHeight(e.Graphics) - ALTO
        ' YY is the x coordinate of all body text, 75 units left of the margin. Adding 1 to it
        ' draws an overlay that thickens text.
        Dim YY As Single = e.MarginBounds.Left - 75
        ' Each buffer has exactly the record length of the file it is used with (company 325,
        ' master/movement/history 600, department 150, labels 140, legends 65). FileGet with
        ' fixed-length strings reads as many characters as the buffer holds.
        Dim LINEA1 As String = New String(" "c, 325)
        Dim LINEA2 As String = New String(" "c, 600)
        Dim LINEA3 As String = New String(" "c, 600)
        Dim LINEA4 As String = New String(" "c, 600)
        Dim LINEA5 As String = New String(" "c, 150)
        Dim LINEA6 As String = New String(" "c, 140)
        Dim LINEA9 As String = New String(" "c, 140)
        Dim LINEA7 As String = New String(" "c, 65)
        Dim LINEA8 As String = New String(" "c, 65)
        Dim LINEA10 As String = New String(" "c, 65)
        Dim LINEA11 As String = New String(" "c, 65)
        Dim LINEA12 As String = New String(" "c, 65)
        Dim LINEA13 As String = New String(" "c, 65)
        ' reg88 is the department filter and CVESUP2 the second code a movement record must also
        ' match when that filter is active.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, reg88)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, CVESUP2)
        FileClose(1)
        ' Pads and cuts to two characters, so "3" becomes "3 " and can be compared with the
        ' two-character field at 489-490 of a movement record.
        CVESUP2 = Strings.Left(CVESUP2 & "  ", 2)
        '******* LEYENDAS DEL RECIBO
        FileOpen(1, La400.Text & "LEYENDA1.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 65)
        FileGet(1, LINEA7, 1, True)
        LEY1 = LINEA7
        FileGet(1, LINEA8, 2, True)
        LEY2 = LINEA8
        FileGet(1, LINEA10, 3, True)
        LEY3 = LINEA10
        FileGet(1, LINEA11, 4, True)
        LEY4 = LINEA11
        FileGet(1, LINEA12, 5, True)
        LEY5 = LINEA12
        FileGet(1, LINEA13, 6, True)
        LEY6 = LINEA13
        FileClose()
        X1 = 125 + FH * ALTO
        X2 = 30 + FH * ALTO + 1
        X10 = 136 + FH * ALTO
        Dim rectf As New Rectangle(10, 30, 790, CInt(X1))
        Dim rectf1 As New Rectangle(270, 105, 260, CInt(X2))
        Dim rectf2 As New Rectangle(530, 105, 255, CInt(X2))
        Dim rectf3 As New Rectangle(565, CInt(X10), 220, 16)
        X11 = 438 + FH * 15
        Dim rectf9 As New Rectangle(10, CInt(30 + X1 + 12), 790, CInt(X1))
        Dim rectf4 As New Rectangle(270, CInt(105 + X1 + 12), 260, CInt(X2))
        Dim rectf5 As New Rectangle(530, CInt(105 + X1 + 12), 255, CInt(X2))
        Dim rectf6 As New Rectangle(565, CInt(X10 + X1 + 12), 220, 16)
        X12 = 740 + FH * 15
        Dim rectf11 As New Rectangle(10, CInt(30 + X1 + X1 + 12 + 12), 790, CInt(X1))
        Dim rectf8 As New Rectangle(270, CInt(105 + X1 + X1 + 12 + 12), 260, CInt(X2))
        Dim rectf10 As New Rectangle(530, CInt(105 + X1 + X1 + 12 + 12), 255, CInt(X2))
        Dim rectf7 As New Rectangle(565, CInt(X1 + 12 + X1 + 12 + X10), 220, 16)
        X81 = 255 + FT * 15
        X82 = 31 + FT * 15 + 1
        X101 = 136 + FT * 15 + 1
        Dim rectf12 As New Rectangle(10, 30, 790, CInt(X81))
        Dim rectf13 As New Rectangle(270, 105, 260, CInt(X82))
        Dim rectf14 As New Rectangle(530, 105, 255, CInt(X82))
        Dim rectf15 As New Rectangle(535, CInt(X101), 250, 16)
        X13 = 763 + FT * 15 + 1
        Dim rectf16 As New Rectangle(10, CInt(30 + X81 + 32), 790, CInt(X81))
        Dim rectf17 As New Rectangle(270, CInt(105 + X81 + 32), 260, CInt(X82))
        Dim rectf18 As New Rectangle(530, CInt(105 + X81 + 32), 255, CInt(X82))
        Dim rectf19 As New Rectangle(535, CInt(X101 + X81 + 32), 250, 17)
        ' FA applies to the SABC deduction and GG1 to SAHORRO. A value of 0 or 3 labels the amount
        ' as alimony; 1 or 2 labels it as savings and triggers the accumulated savings lookup.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, FA)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, GG1)
        FileClose(1)
        '******* NOMBRES DE LAS PERCEPCIONES
        FileOpen(1, La400.Text & "PERCEB" & FONA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        FileGet(1, LINEA6, 1, True)
        FileClose()
        ETPER1 = Mid(LINEA6, 1, 19)
        ETPER2 = Mid(LINEA6, 21, 19)
        ETPER3 = Mid(LINEA6, 41, 19)
        ETPER4 = Mid(LINEA6, 61, 19)
        ETPER5 = Mid(LINEA6, 81, 19)
        ETPER6 = Mid(LINEA6, 101, 19)
        FileClose(1)
        '******* NOMBRES DE LAS DEDUCCIONES
        FileOpen(1, La400.Text & "DEDUCB" & FONA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        FileGet(1, LINEA9, 1, True)
        FileClose()
        ETDED1 = Mid(LINEA9, 1, 19)
        ETDED2 = Mid(LINEA9, 21, 19)
        ETDED3 = Mid(LINEA9, 41, 19)
        ETDED4 = Mid(LINEA9, 61, 19)
        ETDED5 = Mid(LINEA9, 81, 19)
        ETDED6 = Mid(LINEA9, 101, 19)
        ETDED7 = Mid(LINEA9, 121, 19)
        FileClose(1)
        ' A selected employee key in REGSEL disables the department filter by emptying reg88.
        ' Without REGSEL, reg88 is padded to two digits.
        If REGSEL = "" Then
        Else
            reg88 = ""
            GoTo 1002
        End If
        ' For example "7" becomes "07". An empty value becomes "00", which the read loop treats
        ' the same as no filter.
        reg88 = Strings.Right("00" & reg88, 2)
1002:
        Dim LAS(50) As String
        Dim CONT4(100) As String
        '-------- DATOS DE LA COMPAÑIA
        FileOpen(1, La400.Text & "CIA" & FONA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        FileGet(1, LINEA1, 1, True)
        CIA = Strings.Left(LINEA1, 255)
        FileClose(1)
        ' The last two characters of FECHA name the history file opened as number 6, which the
        ' savings search reads.
        FileOpen(1, La400.Text & "FEDIA" & FONA & ".TXT", OpenMode.Input)
        Input(1, FECHA)
        FileClose(1)
        X = 0
        NOMCIA = Mid(CIA, 1, 45)
        CIAREG = Mid(CIA, 58, 13)
        FECHAA = Mid(CIA, 86, 15)
        RFC1 = Mid(CIA, 114, 15)
        FileClose(1)
        CCVEE = Mid(CIA, 86, 14)
        RFCC = Mid(LINEA1, 307, 18)
        ' The first page starts the text copy anew and later pages add to it.
        If RC1 = 0 Then FileOpen(7, La400.Text & "RECIBO" & FONA & ".TXT", OpenMode.Output) Else FileOpen(7, La400.Text & "RECIBO" & FONA & ".TXT", OpenMode.Append)
        ' File numbers: 1 movement, 2 employee master, 3 departments, 6 history, 7 text copy.
        ' Number 1 was reused for the option files above and is now the movement file for the rest
        ' of the call.
        ARCHIVO = "MSTNOM" & FONA & ".TXT"
        FileOpen(2, La400.Text & ARCHIVO, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        REGMST = 1
        X8 = 1
        NC = 1
        BL3 = Space(3)
        FileOpen(6, La400.Text & "NOM" & Strings.Right(FECHA, 2) & FONA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        X4 = 1
        X5 = 1
        FileOpen(1, La400.Text & "MOVNOM" & FONA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        ' RC1 is zero before the first page. On later pages it still points at the last record
        ' printed, so this step makes the page resume at the next record.
        RC1 = RC1 + 1
        X6 = 0
        X7 = 1
        RENGLON = 1
        ProgressBar1.Minimum = 0
        ' One progress step per 600-byte movement record; the value is set from RC1 as records are
        ' read.
        ProgressBar1.Maximum = CInt(LOF(1) / 600)
        ProgressBar1.Visible = True
        DSP = "####,###.##"
        FileOpen(3, La400.Text & "MSTDEP" & FONA & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        GoTo 1019
1003:
        ' Department lookup for the current movement record; the scan at label 1031 starts again
        ' from the first department record each time.
        FCP = Mid(LINEA3, 191, 2)   'busca el depto
        X9 = 1
        GoTo 1031
1004:
        ' Reached once per receipt after the master and department lookups. PERINI and PERFIN
        ' arrive as ddmmyy and become dd/mm/yy, for example "150324" becomes "15/03/24". The
        ' vacation date code further down reads this slashed form.
        NOMDEP2 = NOMDEP
        REGPAT = Strings.Left(FECHAA, 11)
        PERINI = Strings.Left(PERINI, 2) & "/" & Mid(PERINI, 3, 2) & "/" & Strings.Right(PERINI, 2)
        PERFIN = Strings.Left(PERFIN, 2) & "/" & Mid(PERFIN, 3, 2) & "/" & Strings.Right(PERFIN, 2)
        ' FILAS blank lines open every receipt, both on the page and in the text copy.
        For UM = 1 To FILAS
            fila += ALTOO
            e.Graphics.DrawString(S2 & " ", arialfont, Brushes.Black, YY, fila)
            PrintLine(7, " ")
        Next
        ' Only vacation receipts (type "5") compute day counts and an end date; every other type
        ' goes straight to legend selection.
        If TIPONOM = "5" Then
        Else
            GoTo 1008
        End If
        ' Both values are the net vacation pay divided by the daily salary. DVAC rounds to the
        ' nearest day and DVAC2 nearly truncates, for example 1375 / 250 = 5.5 gives DVAC 6 and
        ' DVAC2 5. DVAC drives the day count and DVAC2 the printed number of days.
        DVAC = Int((Val(VACAC) - Val(SEPTVAC)) / Val(SALARIO) + 0.5)
        DVAC2 = Int((Val(VACAC) - Val(SEPTVAC)) / Val(SALARIO) + 0.005)
        DIASV = Str(DVAC2)
        ' Str puts a leading space before a positive number, so the first character is dropped
        ' before padding: " 6" becomes "06".
        DIASV = Strings.Right("00" & Strings.Right(DIASV, Len(DIASV) - 1), 2)
        GoTo 1055
1005:
        ' NA is the day number of the first vacation day and CA2 becomes the last day, DVAC - 1
        ' days later. ETAPA = 1 makes the weekday loop return to the next step.
        NA = CA2
        CA2 += DVAC - 1
        ETAPA = 1
        FX1 = DVAC
        GoTo 1056
1006:
        ' Pushes the end date past any Sundays counted in the first pass, then checks the single
        ' new end day in a second pass (ETAPA = 2).
        CA2 += DOM4
        DOM4 = 0
        NA = CA2
        ETAPA = 2
        FX1 = 1
        GoTo 1056
1007:
        CA2 += DOM4
        DOM4 = 0
        ' DIARIO turns the day number in CA2 into calendar parts; CA10 and CA12 are zeroed
        ' afterwards so the next vacation receipt starts clean.
        DIARIO(CA1, CA2, CA3, CA4, CA5, CA6, CA7, CA8, CA9, CA10, CA11, CA12)
        CA10 = 0
        CA12 = 0
        ' Each part is made two digits by dropping Str's leading space and padding; the year uses
        ' only the last two digits of CA1 + CA3.
        DIAF = Strings.Right("00" & Strings.Right(Str(CA11), Len(Str(CA11)) - 1), 2)
        MESF = Strings.Right("00" & Strings.Right(Str(CA9), Len(Str(CA9)) - 1), 2)
        ANOF = Strings.Right("00" & Strings.Right(Str(CA1 + CA3), 2), 2)
1008:
        ' Legend text depends on the payroll type from character 500 of the movement record: "8",
        ' "7", "5", "6", or the default wording for salaries. Each branch replaces all six legend
        ' lines.
        If TIPONOM = "8" Then
        Else
            GoTo 1009
        End If
        LEY1 = "Como Pago de  Aguinaldo por  el    "
        LEY2 = "presente Ejercicio. En terminos    "
        LEY3 = "del  Articulo   87   de  la Ley    "
        LEY4 = "Federal del Trabajo.No teniendo    "
        LEY5 = "ninguna  reclamacion  Posterior    "
        LEY6 = "por los conceptos indicados.       "
        GoTo 1013
1009:
        If TIPONOM = "7" Then
        Else
            GoTo 1010
        End If
        LEY1 = "Como Pago de Utilidades  por el    "
        ' The year is one less than the period end year. For example a PERFIN of "31/12/24" yields
        ' "2023".
        LEY2 = "Eercicio 20" & Strings.Right(Str(Val(Strings.Right(PERFIN, 2)) - 1), 2) & ". Lo  anterior  en    "
        LEY3 = "terminos del Articulo 117 a 131    "
        LEY4 = "de la Ley  Federal  del Trabajo    "
        LEY5 = "No teniendo ninguna reclamacion    "
        LEY6 = "por los conceptos indicados.       "
        GoTo 1013
1010:
        If TIPONOM = "5" Then
        Else
            GoTo 1011
        End If
        ' Uses the day count and the end date computed from the vacation day loop, so type "5"
        ' must have passed through that calculation first.
        LEY1 = "Como Pago " & DIASV & " dias de Vacaciones    "
        LEY2 = "de " & PERINI & " A " & DIAF & "/" & MESF & "/" & ANOF & ".Conforme    "
        LEY3 = "Articulo 76 de la  Ley  Federal    "
        LEY4 = "del Trabajo.No teniendo ninguna    "
        LEY5 = "reclamacion Posterior, por  los    "
        LEY6 = "conceptos indicados.               "
        GoTo 1013
1011:
        If TIPONOM = "6" Then
        Else
            GoTo 1012
        End If
        LEY1 = "Como Pago  de  Finiquito por el    "
        LEY2 = "ultimo periodo. En terminos del    "
        LEY3 = "Articulo 53 fracc. I  de la Ley    "
        LEY4 = "Federal del Trabajo.No teniendo    "
        LEY5 = "reclamacion  Posterior, por los    "
        LEY6 = "conceptos indicados.               "
        GoTo 1013
1012:
        LEY1 = "Como Pago de Sueldos , Salarios    "
        LEY2 = "y Percepciones  Extraordinarias    "
        LEY3 = "corespondientes  al periodo que    "
        LEY4 = "se señala. No  teniendo ninguna    "
        LEY5 = "reclamacion posterior, por  los    "
        LEY6 = "conceptos indicados.               "
1013:
        ' With MONED 0 the signature legend is drawn at an absolute position chosen by FMC, the
        ' receipt's slot on the page (0, 1 or 2). Slots are 9 + FH + SEP4 lines apart. For example
        ' FH = 20, SEP4 = 3 and ALTO = 15 put slot 0 at 315 and slot 1 at 795.
        If MONED = 0 And FMC = 0 Then
        Else
            GoTo 1014
        End If
        POSLEY = (9 + FH - 8) * ALTO
        e.Graphics.DrawString(S2 & "__________________________", arialfont, Brushes.Black, 25, CSng(POSLEY))
        e.Graphics.DrawString(S2 & "         RECIBI:          ", arialfont, Brushes.Black, 25, CSng(POSLEY + ALTO * 1))
        e.Graphics.DrawString(S2 & Strings.Left(LEY1, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 2))
        e.Graphics.DrawString(S2 & Strings.Left(LEY2, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 3))
        e.Graphics.DrawString(S2 & Strings.Left(LEY3, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 4))
        e.Graphics.DrawString(S2 & Strings.Left(LEY4, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 5))
        e.Graphics.DrawString(S2 & Strings.Left(LEY5, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 6))
        e.Graphics.DrawString(S2 & Strings.Left(LEY6, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 7))
        GoTo 1016
1014:
        If MONED = 0 And FMC = 1 Then
        Else
            GoTo 1015
        End If
        POSLEY = (9 + FH - 8 + (9 + FH + SEP4)) * ALTO
        e.Graphics.DrawString(S2 & "__________________________", arialfont, Brushes.Black, 25, CSng(POSLEY))
        e.Graphics.DrawString(S2 & "         RECIBI           ", arialfont, Brushes.Black, 25, CSng(POSLEY + ALTO * 1))
        e.Graphics.DrawString(S2 & Strings.Left(LEY1, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 2))
        e.Graphics.DrawString(S2 & Strings.Left(LEY2, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 3))
        e.Graphics.DrawString(S2 & Strings.Left(LEY3, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 4))
        e.Graphics.DrawString(S2 & Strings.Left(LEY4, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 5))
        e.Graphics.DrawString(S2 & Strings.Left(LEY5, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 6))
        e.Graphics.DrawString(S2 & Strings.Left(LEY6, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 7))
1015:
        If MONED = 0 And FMC = 2 Then
        Else
            GoTo 1016
        End If
        POSLEY = (9 + FH - 8 + (9 + FH + SEP4) * 2) * ALTO
        e.Graphics.DrawString(S2 & "__________________________", arialfont, Brushes.Black, 25, CSng(POSLEY))
        e.Graphics.DrawString(S2 & "         RECIBI           ", arialfont, Brushes.Black, 25, CSng(POSLEY + ALTO * 1))
        e.Graphics.DrawString(S2 & Strings.Left(LEY1, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 2))
        e.Graphics.DrawString(S2 & Strings.Left(LEY2, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 3))
        e.Graphics.DrawString(S2 & Strings.Left(LEY3, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 4))
        e.Graphics.DrawString(S2 & Strings.Left(LEY4, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 5))
        e.Graphics.DrawString(S2 & Strings.Left(LEY5, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 6))
        e.Graphics.DrawString(S2 & Strings.Left(LEY6, 35), arialfont8, Brushes.Black, 25, CSng(POSLEY + ALTO * 7))
1016:
        If MONED = 1 And FMC = 0 Then
        Else
            GoTo 1017
        End If
1017:
        If MONED = 1 And FMC = 1 Then
        Else
            GoTo 1018
        End If
1018:
        '-------- ENCABEZADO DEL RECIBO
        fila += ALTOO
        ' Drawing the same text again one unit to the right thickens it. The company name and the
        ' later overlay lines use this to appear bold.
        e.Graphics.DrawString(S2 & NOMCIA & "   " & CIAREG & " " & RFCC & " " & REGPAT, arialfont, Brushes.Black, YY, fila)
        e.Graphics.DrawString(S2 & NOMCIA, arialfont, Brushes.Black, YY + 1, fila)
        fila += ALTOO
        e.Graphics.DrawString(S2 & NOMDEP2 & "COMPROBANTE DE PERCEPCIONES DEL " & PERINI & " AL " & PERFIN, arialfont, Brushes.Black, YY, fila)
        ' The 72 spaces cover a 40-character department name plus the 32-character title, so the
        ' underlined dates land on the dates above. This alignment holds only with a fixed-pitch
        ' font.
        e.Graphics.DrawString(S2 & Space(40) & "                                " & PERINI & " AL " & PERFIN, arialfont2, Brushes.Black, YY + 1, fila)
        fila += ALTOO
        e.Graphics.DrawString(S2 & " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS", arialfont2, Brushes.Black, YY, fila)
        ' The text copy gets the same three header lines plus a dashed rule of 92 characters.
        ZP2 = NOMCIA & CIAREG & " " & RFCC & " " & REGPAT
        ZP3 = NOMDEP2 & "COMPROBANTE DE PERCEPCIONES DEL " & PERINI & " AL " & PERFIN
        ZP4 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        GUION = New String("-"c, 92)
        PrintLine(7, ZP2)
        PrintLine(7, ZP3)
        PrintLine(7, ZP4)
        PrintLine(7, GUION)
        GoTo 1027
1019:
        '******* LEE EL SIGUIENTE MOVIMIENTO
        If RC1 > LOF(1) / 600 Then
            SALIDA = 1
            GoTo 1029
        End If
        FileGet(1, LINEA3, RC1, True)
        LEE1 = 1
        ' A department filter needs both the department code at 191-192 and the code at 489-490 to
        ' match. Otherwise, a selected key must equal the first four characters. Records that fail
        ' are skipped.
        If reg88 = "" Or reg88 = "00" Then
        Else
            If Mid(LINEA3, 191, 2) = reg88 And Mid(LINEA3, 489, 2) = CVESUP2 Then GoTo 1020
            GoTo 1025
        End If
        If REGSEL = "" Then
        Else
            If Strings.Left(LINEA3, 4) = REGSEL Then GoTo 1020
            GoTo 1025
        End If
1020:
        ' PRIMERO is nonzero once a receipt has been printed on this page. The next accepted
        ' record then goes through the row accounting first (SALIDA = 2), and FIS5 = 1 forces a
        ' fresh master lookup.
        If PRIMERO = 0 Then
        Else
            FIS5 = 1
            SALIDA = 2
            GoTo 1029
        End If
1021:
        LEIDO = 1
        ' Fields are cut from fixed offsets of the 600-byte movement record. Eight-character
        ' amounts get three leading spaces (BL3) so they line up with the eleven-character amounts
        ' when printed.
        HORAS1 = Mid(LINEA3, 197, 8)
        HORAS2 = Mid(LINEA3, 205, 8)
        CLAVE = Mid(LINEA3, 1, 4)
        CUOTA = Mid(LINEA3, 18, 8)
        HORASDOB = Mid(LINEA3, 26, 8)
        HORASEXT = Mid(LINEA3, 481, 8)
        PERC3 = Mid(LINEA3, 36, 11)
        VACAC = Mid(LINEA3, 48, 11)
        AGUINALDO = Mid(LINEA3, 60, 11)
        DEPTO2 = Mid(LINEA3, 489, 2)
        SUBCALC = BL3 & Mid(LINEA3, 491, 8)
        FECCORTE = Mid(LINEA3, 12, 6)
        TIPONOM = Mid(LINEA3, 500, 1)
        PRIRETROACT = Mid(LINEA3, 425, 6)
        PRIDOM = Mid(LINEA3, 72, 11)
        DEDU1 = Mid(LINEA3, 156, 11)
        FONACOT = Mid(LINEA3, 108, 11)
        PERC5 = Mid(LINEA3, 84, 11)
        PRIVAC = Mid(LINEA3, 96, 11)
        ISRFAVOR = BL3 & Mid(LINEA3, 501, 8)
        ISRAJUS = BL3 & Mid(LINEA3, 509, 8)
        SUBERROR = BL3 & Mid(LINEA3, 517, 8)
        ISRPAGAR = BL3 & Mid(LINEA3, 525, 8)
        AJUSUB = BL3 & Mid(LINEA3, 533, 8)
        AJUSUBPAG = BL3 & Mid(LINEA3, 541, 8)
        PERC1 = Mid(LINEA3, 222, 11)
        PERC2 = Mid(LINEA3, 234, 11)
        PERC4 = Mid(LINEA3, 246, 11)
        PERC6 = Mid(LINEA3, 438, 11)
        PTU = Mid(LINEA3, 258, 11)
        PRIVACAC = Mid(LINEA3, 270, 11)
        DEDU2 = BL3 & Mid(LINEA3, 281, 8)
        CEROS = BL3 & "     .00"
        TOTHEX = Mid(LINEA3, 180, 11)
        DEDU3 = BL3 & Mid(LINEA3, 289, 8)
        DEDU7 = BL3 & Mid(LINEA3, 345, 8)
        DEDU4 = BL3 & Mid(LINEA3, 353, 8)
        IMSS2 = BL3 & Mid(LINEA3, 361, 8)
        DEDU6 = BL3 & Mid(LINEA3, 449, 8)
        LASTRIBU = Mid(LINEA3, 84, 11)
        SUBEMP = Mid(LINEA3, 270, 11)
        ' Without "S", the amount at 84-94 leaves the earnings and totals as zero and is shown
        ' only as an electronic voucher line.
        If INCDESP <> "S" Then
            PERC5 = "       0.00"
            LASTRIBU = "       0.00"
            VALEELEC = Mid(LINEA3, 84, 11)
        End If
        SABC = BL3 & Mid(LINEA3, 417, 8)
        SAHORRO = BL3 & Mid(LINEA3, 337, 8)
        SUELDO = Mid(LINEA3, 120, 11)
        IMSS1 = Mid(LINEA3, 144, 11)
        DEDU5 = BL3 & Mid(LINEA3, 409, 8)
        SEPTIMO = BL3 & Mid(LINEA3, 457, 8)
        SEPTVAC = BL3 & Mid(LINEA3, 465, 8)
        ISRNETO = Mid(LINEA3, 131, 12)
        INFONAVIT = Mid(LINEA3, 168, 11)
        FCP = Mid(LINEA3, 191, 2)
        SALARIO = Mid(LINEA3, 297, 8)
        DIASTRAB = Mid(LINEA3, 305, 8)
        DIASVAC = Mid(LINEA3, 213, 8)
        ' Adds the daily vacation rate to the daily quota; the guard avoids dividing by zero days.
        ' For example VACAC 1500 over 6 days adds 250, so a quota of 250 prints as 500.
        If Val(VACAC) > 0 And Val(DIASVAC) > 0 Then SDVAC = Val(VACAC) / Val(DIASVAC) Else SDVAC = 0
        NUM1 = Val(CUOTA) + SDVAC
        NUMDSC1 = 8
        Call NUMEROS2(A, NUM1, NUMDSC1)
        CUOTA = A
        PERINI = Mid(LINEA3, 6, 6)
        PERFIN = Mid(LINEA3, 12, 6)
        INICIO = PERINI
        FINAL = PERFIN
        INDEM90 = Mid(LINEA3, 374, 11)
        INDEM20 = Mid(LINEA3, 386, 11)
        PRIANTIG = Mid(LINEA3, 398, 11)
        ' The first record on a page, or any record after a printed one, goes through the master
        ' lookup and prints its header.
        If PRIMERO = 0 Or FIS5 = 1 Then GoTo 1026
1022:
        FIN1 = 0
        GoTo 1033
1023:
        ' Reached after each receipt. CUENTA counts receipts on this page: two for MONED 1 or 3,
        ' three otherwise, before the page ends at label 1057. A selected key or continuous mode
        ' skips the count and keeps reading.
        ULTEMP = Mid(LINEA3, 1, 4)
        PRIMERO = 1
        X6 = 1
        CERO1 = 0
        CUENTA = CUENTA + 1
        If REGSEL <> "" Then GoTo 1025
        If CONTINUO = 1 Then GoTo 1025
        If Val(MONED) = 1 Or Val(MONED) = 3 Then
        Else
            GoTo 1024
        End If
        If CUENTA = 2 OrElse RC1 > LOF(1) / 600 Then GoTo 1057
        GoTo 1025
1024:
        If CUENTA = 3 OrElse RC1 > LOF(1) / 600 Then GoTo 1057
1025:
        ' The progress bar shows the record just handled, then RC1 moves on to the next record.
        ProgressBar1.Value = CInt(RC1)
        RC1 = RC1 + 1
        GoTo 1019
1026:
        '******* BUSCA AL TRABAJADOR EN EL MAESTRO
        If REGMST > LOF(2) / 600 Then
            FIS5 = 0
            NUM1 = Val(TOTHEX)
            NUMDSC1 = 11
            Call NUMEROS(A, NUM1, NUMDSC1)
            HEDOB = A
            HETRI = ""
            GoTo 1022
        End If
        FileGet(2, LINEA2, REGMST, True)
        ' A match on the four-character key goes on to the department lookup and then the header.
        ' Otherwise the next master record is tried.
        If Strings.Left(LINEA2, 4) = Strings.Left(LINEA3, 4) Then GoTo 1003
        GoTo 1028
1027:
        ' Name parts at 6-27 and 127-141 are joined and any "$" becomes a space. RFC likewise
        ' joins 28-37 with 124-126.
        NOMB = Mid(LINEA2, 6, 22) & Mid(LINEA2, 127, 15)
        For IX = 1 To Len(NOMB)
            If Mid(NOMB, IX, 1) = "$" Then Mid(NOMB, IX, 1) = " "
        Next
        NOMBRE = NOMB
        RFC = Mid(LINEA2, 28, 10) & Mid(LINEA2, 124, 3)
        REGIMSS = Mid(LINEA2, 38, 11)
        SALMST = Mid(LINEA2, 50, 11)
        CURP = Mid(LINEA2, 93, 18)
        PUESTO = Mid(LINEA2, 161, 20)
        FECALTA = Mid(LINEA3, 425, 6)
        FECDESDE = FECALTA
        ' The workday length comes from hours at 157-158 and minutes at 159-160, capped at 8
        ' hours. It sets the hourly rate used for double time.
        HJOR = Val(Mid(LINEA2, 157, 2))
        MJOR = Val(Mid(LINEA2, 159, 2))
        JORNADA = HJOR + MJOR / 60
        If JORNADA > 8 Then JORNADA = 8
        ' Double time is the double hours times the hourly rate times 2, and triple time is the
        ' remainder of the overtime total. For example a salary of 400 over 8 hours gives 50 per
        ' hour; 4 double hours give 400, and a total of 550 leaves 150 as triple time.
        If Val(HORASEXT) > 0 And JORNADA > 0 Then
            NUM1 = Val(HORASDOB) * (Val(SALARIO) / JORNADA) * 2
            NUMDSC1 = 11
            Call NUMEROS(A, NUM1, NUMDSC1)
            HEDOB = A
        Else
            NUM1 = Val(TOTHEX)
            NUMDSC1 = 11
            Call NUMEROS(A, NUM1, NUMDSC1)
            HEDOB = A
        End If
        NUM1 = Val(TOTHEX) - Val(HEDOB)
        NUMDSC1 = 11
        Call NUMEROS(A, NUM1, NUMDSC1)
        HETRI = A
        ' The hire date is formatted only after FECDESDE has taken the raw ddmmyy form that the
        ' savings date window needs.
        FECALTA = Strings.Left(FECALTA, 2) & "/" & Mid(FECALTA, 3, 2) & "/" & Strings.Right(FECALTA, 2)
        NUM1 = Val(HORASDOB)
        NUMDSC2 = 8
        Call NUMEROS(A, NUM1, NUMDSC2)
        HDOB = A
        NUM1 = Val(HORASEXT)
        NUMDSC2 = 8
        Call NUMEROS(A, NUM1, NUMDSC2)
        HEXT = A
        fila += ALTOO
        ' Two employee lines: key, name, position, salary and double hours, then hire date, CURP,
        ' RFC, social security number, days worked, quota, hours and extra hours.
        e.Graphics.DrawString(S2 & Mid(LINEA2, 1, 4) & " " & NOMBRE & " " & PUESTO & SALARIO & Space(16) & Strings.Right(HDOB, 5), arialfont, Brushes.Black, YY, fila)
        e.Graphics.DrawString(S2 & "     " & NOMBRE, arialfont, Brushes.Black, YY + 1, fila)
        fila += ALTOO
        e.Graphics.DrawString(S2 & FECALTA & " " & CURP & " " & Strings.Left(RFC, 4) & Mid(RFC, 5, 6) & Mid(RFC, 11, 3) & " " & REGIMSS & " " & DIASTRAB & "    " & CUOTA & "    " & Strings.Right(HORAS1, 3) & ":" & Strings.Right(HORAS2, 3) & "  " & Strings.Right(HEXT, 5), arialfont, Brushes.Black, YY, fila)
        ZP2 = Mid(LINEA2, 1, 4) & " " & NOMBRE & " " & PUESTO & SALARIO & Space(16) & Strings.Right(HDOB, 5)
        ZP3 = FECALTA & " " & CURP & " " & Strings.Left(RFC, 4) & Mid(RFC, 5, 6) & Mid(RFC, 11, 3) & " " & REGIMSS & " " & DIASTRAB & "    " & CUOTA & "    " & Strings.Right(HORAS1, 3) & ":" & Strings.Right(HORAS2, 3) & "  " & Strings.Right(HEXT, 5)
        PrintLine(7, ZP2)
        PrintLine(7, ZP3)
        FIS5 = 0
        GoTo 1022
1028:
        REGMST = REGMST + 1
        GoTo 1026
1029:
        ' RENGLON tracks the rows used on the page: 27 per receipt for MONED 1 or 3, 18 otherwise,
        ' wrapping to 1 once past 53. For example with MONED 0 it runs 1, 19, 37, then 55 resets
        ' to 1.
        If Val(MONED) = 1 Or Val(MONED) = 3 Then RENGLON += 27 Else RENGLON += 18
        If Val(MONED) = 1 Or Val(MONED) = 3 Then
        Else
            If RENGLON > 53 Then
                RENGLON = 1
                GoTo 1030
            End If
        End If
        If RENGLON > 53 Then RENGLON = 1
1030:
        ' SALIDA records why this accounting ran: 1 ends the page and 2 goes on to parse the
        ' record just read.
        If SALIDA = 1 Then GoTo 1051
        If SALIDA = 2 Then GoTo 1021
1031:
        '******* BUSCA EL NOMBRE DEL DEPARTAMENTO
        If X9 > LOF(3) / 150 Or X9 < 1 Then GoTo 1004
        FileGet(3, LINEA5, X9, True)
        If Mid(LINEA5, 4, 2) = FCP Then NOMDEP = Mid(LINEA5, 12, 40) Else GoTo 1032
        GoTo 1004
1032:
        X9 = X9 + 1
        GoTo 1031
1033:
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(30) & "           PERCEPCIONES                 DEDUCCIONES     ", arialfont, Brushes.Black, YY, fila)
        e.Graphics.DrawString(S2 & Space(30) & "           PERCEPCIONES                 DEDUCCIONES     ", arialfont, Brushes.Black, YY + 1, fila)
        PrintLine(7, Space(30) & "         PERCEPCIONES                        DEDUCCIONES     ")
        ' The listed salary excludes the seventh-day amount, which gets its own row, so SUELDO
        ' still equals the two rows together.
        NUM1 = Val(SUELDO) - Val(SEPTIMO)
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        SUELDON = A
        NUM1 = Val(IMSS1) + Val(IMSS2)
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        IMSST = A
        '******* PERCEPCIONES
        If Val(SUELDON) > 0 Then
            LAS(NC) = "Sueldo             " & SUELDON
            NC = NC + 1
        End If
        If Val(SEPTIMO) > 0 Then
            LAS(NC) = "Septimo Dia        " & SEPTIMO
            NC = NC + 1
        End If
        If Val(HEDOB) > 0 Then
            LAS(NC) = "Horas Extras Dobles" & HEDOB
            NC = NC + 1
        End If
        If Val(HETRI) > 0 Then
            LAS(NC) = "Horas Extras Triple" & HETRI
            NC = NC + 1
        End If
        If Val(PERC1) > 0 Then
            LAS(NC) = ETPER1 & PERC1
            NC = NC + 1
        End If
        If Val(PERC2) > 0 Then
            LAS(NC) = ETPER2 & PERC2
            NC = NC + 1
        End If
        If Val(PERC3) > 0 Then
            LAS(NC) = ETPER3 & PERC3
            NC = NC + 1
        End If
        If Val(PERC4) > 0 Then
            LAS(NC) = ETPER4 & PERC4
            NC = NC + 1
        End If
        If Val(PERC6) > 0 Then
            LAS(NC) = ETPER6 & PERC6
            NC = NC + 1
        End If
        If Val(ISRFAVOR) > 0 Then
            LAS(NC) = "ISR A FAVOR ANUAL  " & ISRFAVOR
            NC = NC + 1
        End If
        If Val(ISRAJUS) > 0 Then
            LAS(NC) = "ISR AJUSTADO SUBSID" & ISRAJUS
            NC = NC + 1
        End If
        If Val(SUBERROR) > 0 Then
            LAS(NC) = "SUBSIDI PAG. ERROR " & SUBERROR
            NC = NC + 1
        End If
        If Val(PTU) > 0 Then
            LAS(NC) = "PTU                " & PTU
            NC = NC + 1
        End If
        If Val(AGUINALDO) > 0 Then
            LAS(NC) = "Aguinaldo          " & AGUINALDO
            NC = NC + 1
        End If
        NUM1 = Val(VACAC) - Val(SEPTVAC)
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        VACNET = A
        If Val(VACNET) > 0 Then
            LAS(NC) = "Vacaciones         " & VACNET
            NC = NC + 1
        End If
        If Val(SEPTVAC) > 0 Then
            LAS(NC) = "Septimo Dia Vac.   " & SEPTVAC
            NC = NC + 1
        End If
        If Val(PRIVAC) > 0 Then
            LAS(NC) = "Prima Vacacional   " & PRIVAC
            NC = NC + 1
        End If
        If Val(PRIDOM) > 0 Then
            LAS(NC) = "Prima Dominical    " & PRIDOM
            NC = NC + 1
        End If
        If Val(PERC5) > 0 Then
            LAS(NC) = ETPER5 & PERC5
            NC = NC + 1
        End If
        If Val(SUBEMP) > 0 Then
            LAS(NC) = "Subsidio P/ Empleo " & SUBEMP
            NC = NC + 1
        End If
        If Val(INDEM90) > 0 Then
            LAS(NC) = "Indem 90 Dias      " & INDEM90
            NC = NC + 1
        End If
        If Val(INDEM20) > 0 Then
            LAS(NC) = "Indem 20 Dias      " & INDEM20
            NC = NC + 1
        End If
        If Val(PRIANTIG) > 0 Then
            LAS(NC) = "Prima Antiguedad   " & PRIANTIG
            NC = NC + 1
        End If
        ' A leading "-" in net ISR means a subsidy is paid. For example "-     123.45" gives
        ' SUBPAG "     123.45" as an earning and zero ISR. A positive value is listed as an ISR
        ' deduction instead.
        If Strings.Left(ISRNETO, 1) = "-" Then
            SUBPAG = Strings.Right(ISRNETO, 11)
            ISRPAG = "      0.0"
        Else
            ISRPAG = Strings.Right(ISRNETO, 11)
            SUBPAG = "        .00"
            GoTo 1034
        End If
        LAS(NC) = "Subsidio P/ Empleo " & SUBPAG
        NC = NC + 1
1034:
        '******* DEDUCCIONES
        If Strings.Left(ISRNETO, 1) = "-" Then
        Else
            If Val(Strings.Right(ISRNETO, 11)) > 0 Then
                CONT4(X8) = "ISR                " & Strings.Right(ISRNETO, 11)
                X8 = X8 + 1
            End If
        End If
        If Val(IMSS1) + Val(IMSS2) > 0 Then
            CONT4(X8) = "IMSS               " & IMSST
            X8 = X8 + 1
        End If
        If Val(DEDU6) > 0 Then
            CONT4(X8) = ETDED6 & DEDU6
            X8 = X8 + 1
        End If
        If Val(ISRPAGAR) > 0 Then
            CONT4(X8) = "ISR A PAGAR ANUAL  " & ISRPAGAR
            X8 = X8 + 1
        End If
        If Val(AJUSUB) > 0 Then
            CONT4(X8) = "AJUSTE AL SUBSIDIO " & AJUSUB
            X8 = X8 + 1
        End If
        If Val(AJUSUBPAG) > 0 Then
            CONT4(X8) = "AJUSTE EN SUB.PAGAD" & AJUSUBPAG
            X8 = X8 + 1
        End If
        If Val(INFONAVIT) > 0 Then
            CONT4(X8) = "INFONAVIT          " & INFONAVIT
            X8 = X8 + 1
        End If
        If Val(FONACOT) > 0 Then
            CONT4(X8) = "FONACOT 1          " & FONACOT
            X8 = X8 + 1
        End If
        If Val(DEDU5) > 0 Then
            CONT4(X8) = ETDED5 & DEDU5
            X8 = X8 + 1
        End If
        If Val(DEDU1) > 0 Then
            CONT4(X8) = ETDED1 & DEDU1
            X8 = X8 + 1
        End If
        If Val(DEDU2) > 0 Then
            CONT4(X8) = ETDED2 & DEDU2
            X8 = X8 + 1
        End If
        If Val(DEDU3) > 0 Then
            CONT4(X8) = ETDED3 & DEDU3
            X8 = X8 + 1
        End If
        ' The same amounts are labelled as alimony or as savings depending on FA and GG1; the
        ' labels are padded to 19 characters to match the other entries.
        If FA = 0 Or FA = 3 Then TOTDES = "Pension Alimenticia" Else TOTDES = "Fondo de Ahorro    "
        If Val(SABC) > 0 Then
            CONT4(X8) = TOTDES & SABC
            X8 = X8 + 1
        End If
        If GG1 = 0 Or GG1 = 3 Then TOTDES2 = "Pension Alimenticia" Else TOTDES2 = "Fondo de Ahorro    "
        If Val(SAHORRO) > 0 Then
            CONT4(X8) = TOTDES2 & SAHORRO
            X8 = X8 + 1
        End If
        If Val(DEDU4) > 0 Then
            CONT4(X8) = ETDED4 & DEDU4
            X8 = X8 + 1
        End If
        If Val(DEDU7) > 0 Then
            CONT4(X8) = ETDED7 & DEDU7
            X8 = X8 + 1
        End If
        ' Rows print side by side, driven by the longer list, and the shorter side is left blank
        ' once it runs out. Each half prints the 19-character label and the last 9 characters of
        ' the amount. At most 24 rows are printed.
        If NC > X8 Then
        Else
            GoTo 1036
        End If
        NUMDSC1 = 1
        Do
            If NUMDSC1 = NC Then Exit Do
            ZP2 = Space(35) & Mid(LAS(NUMDSC1), 1, 19) & Mid(LAS(NUMDSC1), 22, 9)
            If NUMDSC1 >= X8 Then
                ZP3 = " "
            Else
                ZP3 = Space(1) & Mid(CONT4(NUMDSC1), 1, 19) & Mid(CONT4(NUMDSC1), 22, 9)
            End If
            fila += ALTOO
            e.Graphics.DrawString(S2 & ZP2 & ZP3, arialfont, Brushes.Black, YY, fila)
            PrintLine(7, ZP2 & ZP3)
            NUMDSC1 = NUMDSC1 + 1
        Loop Until NUMDSC1 > 24
1035:
        If Val(MONED) = 1 Or Val(MONED) = 3 Then GoTo 1037
        ' For MONED 0 or 2, blank rows pad the body to FH rows so every receipt has the same
        ' height. For example 5 printed rows and FH = 12 add rows 6 to 12.
        TOPE = FH
        For FILA2 = NUMDSC1 To TOPE
            fila += ALTOO
            e.Graphics.DrawString(S2 & " ", arialfont, Brushes.Black, YY, fila)
            ZP2 = " "
            PrintLine(7, ZP2)
        Next
        GoTo 1037
1036:
        NUMDSC1 = 1
        Do
            If NUMDSC1 = X8 Then GoTo 1035
            If NUMDSC1 >= NC Then
                ZP2 = Space(35) & Space(28)
            Else
                ZP2 = Space(35) & Mid(LAS(NUMDSC1), 1, 19) & Mid(LAS(NUMDSC1), 22, 9)
            End If
            fila += ALTOO
            e.Graphics.DrawString(S2 & ZP2 & Space(1) & Mid(CONT4(NUMDSC1), 1, 19) & Mid(CONT4(NUMDSC1), 22, 9), arialfont, Brushes.Black, YY, fila)
            ZP3 = Space(1) & Mid(CONT4(NUMDSC1), 1, 19) & Mid(CONT4(NUMDSC1), 22, 9)
            PrintLine(7, ZP2 & ZP3)
            NUMDSC1 = NUMDSC1 + 1
        Loop Until NUMDSC1 > 24
1037:
        ' For MONED 1 or 3 the padding runs to FT rows instead.
        If Val(MONED) = 1 Or Val(MONED) = 3 Then
            For FILA2 = NUMDSC1 To FT
                fila += ALTOO
                e.Graphics.DrawString(S2 & " ", arialfont, Brushes.Black, YY, fila)
                PrintLine(7, " ")
            Next
        End If
        '***************  TOTALES
        ZP2 = Space(50) & "-----------" & Space(3) & "                 -----------"
        PrintLine(7, ZP2)
        ' TOTHEX stands for both overtime rows, SUELDO for salary plus seventh day, and VACAC for
        ' vacations plus their seventh day. Each listed earning is therefore counted once. The net
        ' is the earnings plus any subsidy paid, minus all deductions including ISR.
        PG2 = Val(TOTHEX) + Val(PERC1) + Val(PERC2) + Val(PERC3) + Val(PERC4) + Val(PERC6) + Val(PTU) + Val(AGUINALDO) + Val(VACAC) + Val(PRIVAC) + Val(PRIDOM) + Val(ISRFAVOR) + Val(ISRAJUS) + Val(SUBERROR) + Val(PERC5) + Val(SUBEMP) + Val(INDEM90) + Val(INDEM20) + Val(PRIANTIG)
        PG1 = Val(SUELDO) + PG2 + Val(SUBPAG) - (Val(IMSS1) + Val(DEDU1) + Val(DEDU7) + Val(DEDU4) + Val(IMSS2) + Val(DEDU6) + Val(ISRPAGAR) + Val(AJUSUB) + Val(AJUSUBPAG) + Val(SABC) + Val(SAHORRO) + Val(DEDU2) + Val(DEDU3) + Val(INFONAVIT) + Val(FONACOT) + Val(DEDU5) + Val(ISRPAG))
        NUM1 = Val(SUELDO) + PG2 + Val(SUBPAG)
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        PNT = A
        NUM1 = Val(IMSS1) + Val(ISRPAG) + Val(DEDU1) + Val(DEDU7) + Val(DEDU4) + Val(IMSS2) + Val(DEDU6) + Val(ISRPAGAR) + Val(AJUSUB) + Val(AJUSUBPAG) + Val(SABC) + Val(SAHORRO) + Val(DEDU2) + Val(DEDU3) + Val(INFONAVIT) + Val(FONACOT) + Val(DEDU5)
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        PNT1 = A
        NUM1 = PG1
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        PNT2 = A
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(33) & "                   " & PNT & Space(3) & "               " & PNT1, arialfont, Brushes.Black, YY, fila)
        ZP2 = Space(30) & "                    " & PNT & Space(3) & "                 " & PNT1
        PrintLine(7, ZP2)
        ZP2 = "                          " & Space(37) & "                  -----------"
        PrintLine(7, ZP2)
        If Val(MONED) = 1 Or Val(MONED) = 3 Then
        Else
            GoTo 1042
        End If
        fila += ALTOO
        ' Footer for MONED 1 or 3: calculated subsidy and net pay, then either the savings lines,
        ' the voucher line or a blank line.
        e.Graphics.DrawString(S2 & "Subsidio P/ Empleo calculado         = " & SUBCALC & Space(13) & "NETO A PAGAR     $" & PNT2, arialfont, Brushes.Black, YY, fila)
        e.Graphics.DrawString(S2 & "                                     = " & Space(24) & "NETO A PAGAR     $" & PNT2, arialfont, Brushes.Black, YY + 1, fila)
        ZP2 = "Subsidio P/ Empleo calculado         = "
        ZP3 = SUBCALC
        ZP4 = Space(13) & "NETO A PAGAR     $" & PNT2
        PrintLine(7, ZP2 & ZP3 & ZP4)
        ' A savings line is needed when FA is 1 or 2 with a positive SABC. Otherwise GG1 with
        ' SAHORRO may still need one. Without either, the voucher amount or a blank line is
        ' printed.
        If (FA = 1 Or FA = 2) And Val(SABC) > 0 Then
        Else
            If (GG1 = 1 Or GG1 = 2) And Val(SAHORRO) > 0 Then GoTo 1039
            If Val(VALEELEC) > 0 Then
                fila += ALTOO
                e.Graphics.DrawString(S2 & "RECIBI VALE ELECTRON. POR $ " & VALEELEC, arialfont, Brushes.Black, YY, fila)
            Else
                fila += ALTOO
                e.Graphics.DrawString(S2 & Space(62) & "                   ", arialfont, Brushes.Black, YY, fila)
            End If
            PrintLine(7, Space(62) & "                   ===========")
            GoTo 1041
        End If
        ' XX4 is the return selector for the shared history search at label 1052; 1 resumes at the
        ' first savings line of this footer.
        AHOR = 0
        PRI = Strings.Left(LINEA3, 4)
        XX4 = 1
        GoTo 1052
1038:
        ' The accumulated figure is twice the history sum plus the current amount. For example a
        ' history of 300 and a current 50 print 700.
        NUM1 = AHOR * 2 + Val(SABC) * 2
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        AHOACU = A
        fila += ALTOO
        e.Graphics.DrawString(S2 & "                          Ahorro Patron " & SABC & " Ahorro Acumulado " & AHOACU, arialfont, Brushes.Black, YY, fila)
        ZP2 = "                          Ahorro Patron " & SABC & " Ahorro Acumulado " & AHOACU & "==========="
        PrintLine(7, ZP2)
1039:
        If (GG1 = 1 Or GG1 = 2) And Val(SAHORRO) > 0 Then
        Else
            GoTo 1041
        End If
        AHOR2 = 0
        PRI = Strings.Left(LINEA3, 4)
        XX4 = 4
        GoTo 1052
1040:
        NUM1 = AHOR2 * 2 + Val(SAHORRO) * 2
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        AHOACU2 = A
        fila += ALTOO
        e.Graphics.DrawString(S2 & "                          Ahorro Patron " & SAHORRO & " Ahorro Acumulado " & AHOACU2, arialfont, Brushes.Black, YY, fila)
        ZP2 = "                          Ahorro Patron " & SAHORRO & " Ahorro Acumulado " & AHOACU2 & "==========="
        PrintLine(7, ZP2)
1041:
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(18) & "Recibi de " & NOMCIA, arialfont, Brushes.Black, YY, fila)
        PrintLine(7, "Recibi de " & NOMCIA)
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(18) & Strings.Left(LEY1, 32) & Strings.Left(LEY2, 32), arialfont, Brushes.Black, YY, fila)
        PrintLine(7, Space(18) & Strings.Left(LEY1, 32) & Strings.Left(LEY2, 32))
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(18) & Strings.Left(LEY3, 32) & Strings.Left(LEY4, 32), arialfont, Brushes.Black, YY, fila)
        PrintLine(7, Space(18) & Strings.Left(LEY3, 32) & Strings.Left(LEY4, 32))
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(18) & Strings.Left(LEY5, 32) & Strings.Left(LEY6, 32), arialfont, Brushes.Black, YY, fila)
        PrintLine(7, Space(18) & Strings.Left(LEY5, 32) & Strings.Left(LEY6, 32))
        fila += ALTOO
        e.Graphics.DrawString(S2 & " ", arialfont, Brushes.Black, YY, fila)
        PrintLine(7, " ")
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(38) & "_________________________", arialfont, Brushes.Black, YY, fila)
        PrintLine(7, Space(38) & "-------------------------")
        fila += ALTOO
        e.Graphics.DrawString(S2 & Space(38) & "  RECIBI DE CONFORMIDAD. ", arialfont, Brushes.Black, YY, fila)
        PrintLine(7, Space(38) & "  RECIBI DE CONFORMIDAD. ")
        ' FMC moves to the next slot so the side legend of the next receipt is placed lower.
        FMC = FMC + 1
        GoTo 1048
1042:
        fila += ALTOO
        ' Footer for MONED 0 or 2: subsidy and net on one line, then the savings search with XX4 2
        ' or 3, and finally a single closing line.
        e.Graphics.DrawString(S2 & "                               Sub p/ Empleo calculado =" & Strings.Right(SUBCALC, 8) & "   NETO A PAGAR $" & PNT2, arialfont, Brushes.Black, YY, fila)
        e.Graphics.DrawString(S2 & Space(67) & "NETO A PAGAR $" & PNT2, arialfont, Brushes.Black, YY + 1, fila)
        ZP2 = "------------------------- Subsidio P/ Empleo calculado =" & Strings.Right(SUBCALC, 8) & "   NETO A PAGAR $" & PNT2
        PrintLine(7, ZP2)
        If (FA = 1 Or FA = 2) And Val(SABC) > 0 Then
        Else
            GoTo 1044
        End If
        AHOR = 0
        PRI = Strings.Left(LINEA3, 4)
        XX4 = 2
        GoTo 1052
1043:
        NUM1 = AHOR * 2 + Val(SABC) * 2
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        AHOACU = A
1044:
        If (GG1 = 1 Or GG1 = 2) And Val(SAHORRO) > 0 Then
        Else
            GoTo 1046
        End If
        AHOR2 = 0
        PRI = Strings.Left(LINEA3, 4)
        XX4 = 3
        GoTo 1052
1045:
        NUM1 = AHOR2 * 2 + Val(SAHORRO) * 2
        NUMDSC2 = 11
        Call NUMEROS(A, NUM1, NUMDSC2)
        AHOACU2 = A
1046:
        If (FA = 1 Or FA = 2) And Val(SABC) > 0 Then
        Else
            If (GG1 = 1 Or GG1 = 2) And Val(SAHORRO) > 0 Then GoTo 1047
            If Val(VALEELEC) > 0 Then
                ' When no savings line applies, the closing line shows the voucher amount or blank
                ' space, and the text copy gets the signature text instead.
                fila += ALTOO
                e.Graphics.DrawString(S2 & "VALE ELECTRON." & VALEELEC & Space(37) & "                  ", arialfont, Brushes.Black, YY, fila)
            Else
                fila += ALTOO
                e.Graphics.DrawString(S2 & "                         " & Space(37) & "                  ", arialfont, Brushes.Black, YY, fila)
            End If
            ZP2 = "  RECIBI DE CONFORMIDAD. " & Space(37) & "                   ==========="
            PrintLine(7, ZP2)
            FMC = FMC + 1
            GoTo 1048
        End If
        ' Reached when the SABC savings applies; its figures are used here even if SAHORRO savings
        ' also applies.
        If Val(VALEELEC) > 0 Then
            fila += ALTOO
            e.Graphics.DrawString(S2 & "VALE ELECTRON." & VALEELEC & " Ahorro Patron " & SABC & " Ahorro Acumulado " & AHOACU, arialfont, Brushes.Black, YY, fila)
        Else
            fila += ALTOO
            e.Graphics.DrawString(S2 & "                          Ahorro Patron " & SABC & " Ahorro Acumulado " & AHOACU, arialfont, Brushes.Black, YY, fila)
        End If
        ZP2 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & SABC & " Ahorro Acumulado " & AHOACU & "==========="
        PrintLine(7, ZP2)
        FMC = FMC + 1
        GoTo 1048
1047:
        If Val(VALEELEC) > 0 Then
            fila += ALTOO
            e.Graphics.DrawString(S2 & "VALE ELECTRON." & VALEELEC & " Ahorro Patron " & SAHORRO & " Ahorro Acumulado " & AHOACU2, arialfont, Brushes.Black, YY, fila)
        Else
            fila += ALTOO
            e.Graphics.DrawString(S2 & "                          Ahorro Patron " & SAHORRO & " Ahorro Acumulado " & AHOACU2, arialfont, Brushes.Black, YY, fila)
        End If
        ZP2 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & SAHORRO & " Ahorro Acumulado " & AHOACU2 & "==========="
        PrintLine(7, ZP2)
        FMC = FMC + 1
1048:
        ' After the third receipt with MONED 0 or 2, FMC returns to slot 0 and no spacer is
        ' printed. Otherwise SEP4 blank lines separate receipts, except for MONED 1 or 3 once
        ' RENGLON reaches 27.
        If (Val(MONED) = 0 Or Val(MONED) = 2) And FMC = 3 Then
            FMC = 0
        Else
            If Val(MONED) = 1 Or Val(MONED) = 3 Then
                If RENGLON >= 27 Then GoTo 1050
            End If
            For UM = 1 To SEP4
                fila += ALTOO
                e.Graphics.DrawString(S2 & New String(" "c, 92), arialfont, Brushes.Black, YY, fila)
            Next
            ZP2 = New String(" "c, 92)
            For UM = 1 To SEP4
                PrintLine(7, ZP2)
            Next
        End If
1050:
        '******* BORRA DATOS PARA EL PROXIMO RECORD
        NUMDSC1 = 1
        ' Clears the 24 rows that either column can print and resets both list pointers so the
        ' next receipt starts empty.
        Do
            LAS(NUMDSC1) = ""
            CONT4(NUMDSC1) = ""
            NUMDSC1 = NUMDSC1 + 1
        Loop Until NUMDSC1 > 24
        X8 = 1
        NC = 1
        GoTo 1023
1051:
        GoTo 1058
1052:
        '****************************************BUSCA AHORRO ACUMULADO
        FOL1 = LOF(6) / 600
        FOL5 = LOF(6) / 600
        CTA = Int(FOL5)
        FIS5 = FOL5 - CTA + 1
        Y1 = FOL1
        Y2 = FOL5
        If LOF(6) / 600 = 0 Then GoTo 1054
1060:
        ' Keeps the probe within record numbers 1 to the record count before reading.
        If FOL1 < 1 Then FOL1 = 1
        If FOL1 > LOF(6) / 600 Then FOL1 = LOF(6) / 600
        FileGet(6, LINEA4, FOL1, True)
        If Y2 < 0.01 Then GoTo 1054
        ' Steps halve on each probe. The search stops on a matching key or once the step drops
        ' below 0.01, then hands over to the backward walk.
        Y1 = Y1 / 2
        Y2 = Y2 / 2
        COR12 = Mid(LINEA4, 1, 4)
        If COR12 = PRI Then GoTo 1061
        If COR12 > PRI Then
            FOL1 = FOL1 - Y1
            FOL5 = FOL5 - Y2
            FOL1 = Int(FOL5)
            CTA = Int(FOL5)
            FIS5 = FOL5 - CTA + 1
        ElseIf COR12 < PRI Then
            FOL1 = FOL1 + Y1
            FOL5 = FOL5 + Y2
            FOL1 = Int(FOL5)
            CTA = Int(FOL5)
            FIS5 = FOL5 - CTA + 1
        Else
            GoTo 1061
        End If
        GoTo 1060
1061:
        ' Walks back until a record with a smaller key, or record 1, so the forward pass starts
        ' before the first record for this employee.
        If FOL1 <= 0 Then
            FOL1 = 1
            GoTo 1062
        End If
        If FOL1 > LOF(6) / 600 Then GoTo 1054
        FileGet(6, LINEA4, FOL1, True)
        LINEA15 = LINEA4
        COR12 = Mid(LINEA15, 1, 4)  'busca por codigo
        If COR12 < PRI Then GoTo 1062
        FOL1 = FOL1 - 1
        GoTo 1061
1062:
        ' Forward pass: records with smaller keys are skipped, matching records are tested against
        ' the date window, and the first larger key or the end of the file stops the search.
        If FOL1 > LOF(6) / 600 Then GoTo 1054
        FileGet(6, LINEA4, FOL1, True)
        LINEA15 = LINEA4
        COR12 = Mid(LINEA15, 1, 4)  'busca por codigo
        If COR12 > PRI Then GoTo 1054
        If COR12 = PRI Then
        Else
            GoTo 1053
        End If
        If Val(PRIRETROACT) > 1 Then FECDESDE = PRIRETROACT
        CORTE = Mid(LINEA15, 12, 6)
        ' Cut dates are stored ddmmyy and rearranged into yyyymmdd strings, with years 00-25 taken
        ' as 2000s. For example "150324" becomes "20240315", so a plain string comparison orders
        ' them.
        FECHA3 = Mid(CORTE, 5, 2) & Mid(CORTE, 3, 2) & Mid(CORTE, 1, 2)
        If Mid(FECHA3, 1, 2) >= "00" And Mid(FECHA3, 1, 2) <= "25" Then SIGLO1 = "20" Else SIGLO1 = "19"
        FECHA3 = SIGLO1 & FECHA3
        FECHA1 = Mid(FECDESDE, 5, 2) & Mid(FECDESDE, 3, 2) & Mid(FECDESDE, 1, 2)
        If Mid(FECHA1, 1, 2) >= "00" And Mid(FECHA1, 1, 2) <= "25" Then SIGLO2 = "20" Else SIGLO2 = "19"
        FECHA1 = SIGLO2 & FECHA1
        FECHA2 = Mid(FECCORTE, 5, 2) & Mid(FECCORTE, 3, 2) & Mid(FECCORTE, 1, 2)
        If Mid(FECHA2, 1, 2) >= "00" And Mid(FECHA2, 1, 2) <= "25" Then SIGLO3 = "20" Else SIGLO3 = "19"
        FECHA2 = SIGLO3 & FECHA2
        ' Only history records cut between the start date and the current period end are added.
        ' Both savings sums grow from the same record regardless of which footer asked.
        If FECHA3 >= FECHA1 And FECHA3 <= FECHA2 Then
            AHOR += Val(Mid(LINEA15, 417, 8))
            AHOR2 += Val(Mid(LINEA15, 337, 8))
        End If
1053:
        FOL1 = FOL1 + 1
        GoTo 1062
1054:
        ' Returns to the footer step that started the search, according to XX4.
        If XX4 = 1 Then GoTo 1038
        If XX4 = 2 Then GoTo 1043
        If XX4 = 3 Then GoTo 1045
        If XX4 = 4 Then GoTo 1040
1055:
        '******* CALCULA EL DIA DE INICIO DE VACACIONES
        DIA1 = Val(Mid(PERINI, 1, 2))
        MES3 = Val(Mid(PERINI, 4, 2))
        ANO = 2000 + Val(Strings.Right(PERINI, 2))
        If ANO / 4 > Int(ANO / 4) Then BBW1 = 0 Else BBW1 = 1
        ANO = ANO - 1
        MES3 = MES3 - 1
        If MES3 = 1 Then FIADO = 31
        If MES3 = 2 Then FIADO = 59
        If MES3 = 3 Then FIADO = 90
        If MES3 = 4 Then FIADO = 120
        If MES3 = 5 Then FIADO = 151
        If MES3 = 6 Then FIADO = 181
        If MES3 = 7 Then FIADO = 212
        If MES3 = 8 Then FIADO = 243
        If MES3 = 9 Then FIADO = 273
        If MES3 = 10 Then FIADO = 304
        If MES3 = 11 Then FIADO = 334
        If MES3 = 12 Then FIADO = 365
        If MES3 = 0 Then FIADO = 0
        ' A leap year adds a day only when the start month is March or later, since MES3 is now
        ' the number of completed months.
        If BBW1 = 1 And MES3 > 1 Then FIADO = FIADO + 1
        ANO4 = FIADO + DIA1
        YB = ANO / 4
        ZB = ANO - YB
        ' YB is not truncated, so CA2 equals 365 × ANO + ANO / 4 - 1. The fractional part is
        ' dropped only once the day of year has been added.
        CA2 = YB * 366 + ZB * 365 - 1
        CA2 = Int(CA2 + ANO4)
        GoTo 1005
1056:
        ' The weekday is the day number modulo 7, with 0 as Sunday. With OPC1 = 2 each Sunday in
        ' the range is counted in DOM4. This loop also sets PRIMERO to a nonzero weekday code, and
        ' the read loop tests PRIMERO.
        For NUMDSC1 = 1 To FX1
            LINEA15 = Int(NA / 7)
            EDO = LINEA15 * 7
            NB3 = Int(NA - EDO)
            If OPC1 = 2 Then
                If NB3 = 0 Then VR = "DOMINGO" : PRIMERO = 8 : DOM4 = DOM4 + 1
            End If
            If OPC1 = 1 Then
                If NB3 = 0 Then VR = "DOMINGO" : PRIMERO = 8
            End If
            If NB3 = 1 Then VR = "LUNES" : PRIMERO = 18
            If NB3 = 2 Then VR = "MARTES" : PRIMERO = 28
            If NB3 = 3 Then VR = "MIERCOLES" : PRIMERO = 38
            If NB3 = 4 Then VR = "JUEVES" : PRIMERO = 48
            If NB3 = 5 Then VR = "VIERNES" : PRIMERO = 58
            If NB3 = 6 Then VR = "SABADO" : PRIMERO = 68
            NA = NA + 1
        Next
        DOM = 0
        ' ETAPA returns to the step that started the loop: 1 to the Sunday extension, 2 to the
        ' date conversion.
        If ETAPA = 1 Then GoTo 1006
        If ETAPA = 2 Then GoTo 1007
1057:
        ' More pages are requested only while an unread movement record passes the same filter.
        ' If the last record was just printed, RC1 equals the count and printing stops.
        e.HasMorePages = QuedaRecibo(RC1, reg88, CVESUP2, REGSEL)
1058:
        ' Every exit path arrives here, so each file number used by this handler is closed and the
        ' fonts are released before the next page call.
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)
        FileClose(7)
        arialfont.Dispose()
        arialfont2.Dispose()
        arialfont8.Dispose()
        ProgressBar1.Visible = False
    End Sub

End Class
