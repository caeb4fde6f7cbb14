' Works out a pay or reporting period (start and end dates) when the form loads, and fills the
' department list. Settings come from text files. PATH5.TXT gives a base folder. MCIA.TXT gives a
' suffix that picks the period files (PERIOD, SEMANA, PECATO) and the MSTDEP file. Dates are
' handled as day serials (Record3). A serial is either built from today's date or read back from
' RECORD3.TXT. It is decoded into day, month and year by a GoTo block (caraA) that jumps back
' through a numeric token (Pregunta) to the label that asked for it. The start and end dates are
' shown as ddmmyy text, and the end serial is saved back to RECORD3.TXT so the next load continues
' from it.
Partial Class duro21
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control moves only by GoTo. Pregunta, Semsigte, DiaSigte and Contador each hold a return
    ''' token, and the dispatch labels branch on them. Reordering or renaming labels therefore
    ''' breaks the return paths.
    ''' </summary>
    Private Sub duro21_load1(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim AS400 As String
        Dim Meses0, ańoactualp, ańoactual, cuantos, dia1, DiasMes, DiaSigte, Dias, cuanto, DiaSem, rrmsg, sacado As Double
        Dim Diaalf As String
        Dim vayago1, srte98, Ańofx, Ańof, Mesf, Diaff As Double
        Dim rr1 As String
        Dim Mes As Double
        Dim Sandia As String
        Dim Record4, Record3, SemaSel, ESP As Double
        Dim Cqmes As String
        Dim CoFo, CoType1, CoTypeB2, CoType2, CoTypeB1, Arc1, colorito, CoFond As Double
        Dim Esemanal As String
        Dim Meses As Object
        Dim Ańof1, Diaf, Mes1, Bisiesto, Ańofr, fdGrt, Ańofsob, Ańofc As Double
        Dim Dia, Mm, Dd As String
        Dim Semsigte, Sacadiaactual, Pregunta, cuantostotal, Ańofsobrante, Ańofcorrido, cuanto0, cuantos0, cuantos1, Dia0, Mes0 As Double
        Dim msg As String
        Dim kk1, kk0 As Double
        Dim Cadena As String
        Dim Contador As Double
        Dim record2 As String
        ' The first value becomes a folder prefix. It is joined to file names without a separator,
        ' so it must already end with one.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, AS400)
        FileClose()
        La400.Text = AS400
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' Eight OLE colour numbers are read in a fixed order (background, then text and box
        ' colours), so the order of values in COLOR.TXT must match these Input calls.
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
        Input(1, CoFond)
        Input(1, colorito)
        Input(1, Arc1)
        Input(1, CoTypeB1)
        Input(1, CoType2)
        Input(1, CoTypeB2)
        Input(1, CoType1)
        Input(1, CoFo)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Frame2.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option1.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option2.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option3.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option4.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option5.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option6.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option7.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option8.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option9.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option10.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option11.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option12.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Option13.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB1)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB1)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB1)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB1)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB1)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB1)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label13.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label14.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label14.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label15.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label15.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label16.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label16.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label17.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label17.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label18.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB1)
        Label18.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label19.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label19.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Label20.BackColor = System.Drawing.ColorTranslator.FromOle(CoFond)
        Label20.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType2)
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB2)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType1)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB2)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType1)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB2)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType1)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB2)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType1)
        Text5.BackColor = System.Drawing.ColorTranslator.FromOle(CoTypeB2)
        Text5.ForeColor = System.Drawing.ColorTranslator.FromOle(CoType1)
        ' The value in MCIA.TXT is a suffix. It picks the settings files: ESP is compared against
        ' DIASEM's sacado, SemaSel selects the period kind (0, 1, 2, 3, 4, 5), and Esemanal
        ' chooses DIASEM or DIACAT for kinds 1 and 4.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Cqmes)
        FileClose(1)
        FileOpen(1, La400.Text + "PERIOD" + Cqmes + ".TXT", OpenMode.Input)
        Input(1, ESP)
        FileClose(1)
        FileOpen(1, La400.Text + "SEMANA" + Cqmes + ".TXT", OpenMode.Input)
        Input(1, SemaSel)
        FileClose(1)
        FileOpen(1, La400.Text + "PECATO" + Cqmes + ".TXT", OpenMode.Input)
        Input(1, Esemanal)
        FileClose(1)

        ' RECORD3 holds the saved day serial, where 0 means none. RECORD4 is a step flag: 1 moves
        ' back one period and 2 moves to the day after the saved serial.
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, Record3)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD4.TXT", OpenMode.Input)
        Input(1, Record4)
        FileClose(1)

        ' With no saved serial, the start is built from today's date (Snack). Otherwise the saved
        ' serial goes straight to the step logic (itera), with no weekday alignment.
        If Record3 = 0 Then
        Else
            GoTo Carla
        End If
good:
        ' Contador only chooses which label shows the results at the end (normal or semanacarla);
        ' both write the same text.
        Contador = 1
        GoTo Snack
normal:
        ' Text1 receives the start date and Text2 the end date, both as ddmmyy. Text1 is then
        ' selected whole so typing replaces it.
        Text1.Text = Sandia
        Text2.Text = Cadena
        Text1.Focus()
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
        GoTo ancho
Carla:
        Contador = 2
        GoTo itera
semanacarla:
        Text1.Text = Sandia
        Text2.Text = Cadena
        Text1.Focus()
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
ancho:
        If SemaSel = 0 Then Meses = ""
        If SemaSel = 1 Then Meses = 14
        If SemaSel = 4 Then Meses = 12
        If SemaSel = 2 And Val(Microsoft.VisualBasic.Left(Text1.Text, 2)) >= 16 Then Meses = Mes - 15
        If SemaSel = 2 And Val(Microsoft.VisualBasic.Left(Text1.Text, 2)) <= 15 Then Meses = 15
        If SemaSel = 5 Then Meses = 15.2
        If SemaSel = 3 Then Meses = Mes

        ' Record3 now holds the end serial decoded last. Saving it makes the next load take the
        ' Carla path.
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Output)
        PrintLine(1, Record3)
        FileClose()
        ' The buffer is preset to 150 characters so that FileGet with a fixed-length string reads
        ' one whole 150-byte record.
        record2 = New String(" "c, 150)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, rr1)
        FileClose(1)
        ' The file is read in random mode with 150-byte records, so the record count is LOF / 150.
        ' An empty file skips the loop and leaves Combo1 untouched.
        FileOpen(2, La400.Text + "MSTDEP" + rr1 + ".TXT", OpenMode.Random, , , 150)
        kk0 = 1
        If LOF(2) / 150 = 0 Then GoTo Aqi2
        Combo1.Text = ""
        Text4.Text = ""
        Combo1.Items.Clear()
        Do While kk0 <= LOF(2) / 150
            FileGet(2, record2, kk0, True)
            ' Each item is built from characters 4–5 and 12–26 of the record, joined by a space.
            msg = Mid(record2, 4, 2) + " " + Mid(record2, 12, 15)
            Combo1.Items.Add(msg)
            kk0 = kk0 + 1
        Loop
        kk0 = kk0 - 1
        kk1 = 1
Aqi2:
        ' FileClose with no argument closes every open file number.
        FileClose()
        If SemaSel = 0 Then Option1.Checked = True
        If SemaSel = 1 Then Option3.Checked = True
        If SemaSel = 4 Then Option12.Checked = True
        If SemaSel = 2 Then Option2.Checked = True
        If SemaSel = 5 Then Option13.Checked = True
        If SemaSel = 3 Then Option11.Checked = True
        If ESP = 0 Then Option4.Checked = True
        If ESP = 1 Then Option5.Checked = True
        If ESP = 2 Then Option6.Checked = True
        If ESP = 3 Then Option7.Checked = True
        If ESP = 4 Then Option8.Checked = True
        If ESP = 5 Then Option9.Checked = True
        If ESP = 6 Then Option10.Checked = True
        Option12.Checked = True
        Exit Sub
Snack:
        Mes0 = 1
        Dia0 = 1
        ' DateString is MM-dd-yyyy, so the day is at position 4, the month at position 1, and the
        ' year is the last four characters.
        Diaff = Val(Mid(DateString, 4, 2))
        Mesf = Val(Mid(DateString, 1, 2))
        Ańof = Val(Microsoft.VisualBasic.Right(DateString, 4))
        ' Half-month kinds (2, 5) snap the day to 1 or 16. The monthly kind (3) uses day 1. Other
        ' kinds keep today's day.
        If SemaSel = 2 Or SemaSel = 5 Then
        ElseIf SemaSel = 3 Then
            GoTo OK_bueno
        Else
            GoTo NobuenIII
        End If
        If Diaff >= 1 And Diaff <= 15 Then Diaff = 1
        If Diaff >= 16 And Diaff <= 31 Then Diaff = 16
        GoTo NobuenIII
OK_bueno:
        Diaff = 1
NobuenIII:
        If Diaff = 0 Then
            Exit Sub
        End If
        cuantos1 = Ańof
        cuantos0 = Mesf
        cuanto0 = Mesf
        ' A year counts as leap here when it divides by 4 with no remainder.
        If Ańof / 4 > Int(Ańof / 4) Then
            Ańofx = 0
        Else
            Ańofx = 1
        End If
        ' Only whole years before the current one are counted into the serial.
        Ańof = Ańof - 1
        GoTo arriba
Norma:
        ' The serial is Int(365.25 × (year − 1) − 1 + day of year), because Ańofcorrido is not
        ' truncated: 366 × y/4 + 365 × (y − y/4) = 365y + y/4.
        Ańofcorrido = Ańof / 4
        Ańofsobrante = Ańof - Ańofcorrido
        Record3 = Ańofcorrido * 366 + Ańofsobrante * 365 - 1
        Record3 = Int(Record3 + cuantostotal)
        Me.DIASEM(srte98, Record3, vayago1, Diaalf, sacado, rrmsg)

        ' Pregunta = 1 makes the decoder (caraA) return to anterior.
        Pregunta = 1
        GoTo caraA
anterior:
        DiaSem = 0
        cuanto = 0
        If SemaSel = 0 Then GoTo IReteIR
        If SemaSel = 1 Or SemaSel = 4 Then GoTo Consema
        If SemaSel = 2 Or SemaSel = 5 Then GoTo Seratodo
        If SemaSel = 3 Then GoTo Mironix
IReteIR:
        Me.DIASEM(srte98, Record3, vayago1, Diaalf, sacado, rrmsg)
        ' The serial is shifted so that sacado lines up with ESP. For example, sacado 2 and ESP 5
        ' give −3, so Record3 + 3 − 7 moves the serial back 4 days; a non-negative difference is
        ' simply subtracted.
        Sacadiaactual = (sacado - ESP)
        sacado = sacado - Sacadiaactual
        If Sacadiaactual < 0 Then
            Record3 = Record3 - Sacadiaactual - 7
            GoTo itera
        Else
            Record3 = Record3 - Sacadiaactual
            GoTo itera
        End If
Consema:
        If Esemanal = "N" Then
            GoTo ArribaN
        Else
            GoTo ArribaA
        End If
ArribaN:
        Me.DIASEM(srte98, Record3, vayago1, Diaalf, sacado, rrmsg)
        Sacadiaactual = (sacado - ESP)
        sacado = sacado - Sacadiaactual
        If Sacadiaactual < 0 Then
            ' Kinds 1 and 4 step back across 14 days instead of 7 when the difference is negative.
            Record3 = Record3 - Sacadiaactual - 14
            GoTo itera
        Else
            Record3 = Record3 - Sacadiaactual
            GoTo itera
        End If

ArribaA:
        ' DIACAT replaces DIASEM here when Esemanal is not "N"; the same arithmetic follows.
        DIACAT(srte98, Record3, vayago1, Diaalf, sacado, rrmsg)
        Sacadiaactual = (sacado - ESP)
        sacado = sacado - Sacadiaactual
        If Sacadiaactual < 0 Then
            Record3 = Record3 - Sacadiaactual - 14
            GoTo itera
        Else
            Record3 = Record3 - Sacadiaactual
            GoTo itera
        End If

Seratodo:
        ' Kinds 2 and 3 call DIASEM but apply no shift; kind 2 falls through and calls it a second
        ' time.
        Me.DIASEM(srte98, Record3, vayago1, Diaalf, sacado, rrmsg)
Mironix:
        Me.DIASEM(srte98, Record3, vayago1, Diaalf, sacado, rrmsg)
itera:
        ' Record4 is consumed here and set back to 0 in the local copy only. Record4 = 2 always
        ' adds one day, which moves past a saved end serial.
        If SemaSel = 0 Then GoTo Birra
        If SemaSel = 1 Or SemaSel = 4 Then GoTo Biri
        If SemaSel = 2 Or SemaSel = 5 Then GoTo BoliA
        If SemaSel = 3 Then GoTo BoliI
Birra:
        If Record4 = 1 Then
            Record4 = 0
            ' Weekly: a saved end serial minus 13 is the start of the week before it, and the +6
            ' in SumD1 then gives that week's end.
            Record3 = Record3 - 13
        End If

        If Record4 = 2 Then
            Record4 = 0
            Record3 = Record3 + 1
        End If
        GoTo seguir
Biri:
        If Record4 = 1 Then
            Record4 = 0
            ' The 14-day kinds (1 and 4) go back 27 so that sumdm1's +13 ends the previous 14-day
            ' span.
            Record3 = Record3 - 27
        End If
        If Record4 = 2 Then
            Record4 = 0
            Record3 = Record3 + 1
        End If
        GoTo seguir
BoliA:
        ' Semsigte tells Filtro where to return: 1 goes to lock, 2 goes to Loki.
        Semsigte = 1
        GoTo Filtro
lock:
        If Record4 = 1 Then
            Record4 = 0
            ' For example, a half ending on day 15 with a 28-day previous month gives Mes = 28.
            ' Moving back 27 lands on day 16 of the previous month.
            Record3 = Record3 - (Mes - 1)
        End If
        If Record4 = 2 Then
            Record4 = 0
            Record3 = Record3 + 1
        End If
        GoTo seguir
BoliI:
        Semsigte = 2
        GoTo Filtro
Loki:
        If Record4 = 1 Then
            Record4 = 0
            ' Monthly: from the last day of a 31-day month after a 28-day month, moving back 31 +
            ' 28 − 1 = 58 days lands on day 1 of the previous month.
            Record3 = Record3 - (Mes + Dias - 1)
        End If
        If Record4 = 2 Then
            Record4 = 0
            Record3 = Record3 + 1
        End If
seguir:
        ' Each branch first decodes the start serial (through Pregunta), then adds the span to
        ' reach the end.
        If SemaSel = 0 Then GoTo cominiqui
        If SemaSel = 1 Or SemaSel = 4 Then GoTo comenu
        If SemaSel = 2 Or SemaSel = 5 Then GoTo claro
        If SemaSel = 3 Then GoTo oskuro
cominiqui:
        Pregunta = 2
        GoTo caraA
SumD1:
        DiaSem = 0
        cuanto = 0
        ' Adding 6 makes a seven-day span, counting both ends.
        Record3 = Record3 + 6
        GoTo FiltroB
comenu:
        Pregunta = 3
        GoTo caraA
sumdm1:
        DiaSem = 0
        cuanto = 0
        ' Adding 13 makes a fourteen-day span, counting both ends.
        Record3 = Record3 + 13
        GoTo FiltroB
claro:
        Pregunta = 4
        GoTo caraA
vive:
        ' DiaSigte tells puntero where to return: 1 goes to subD1, 2 goes to subD2.
        DiaSigte = 1
        GoTo puntero
subD1:
        DiaSem = 0
        cuanto = 0
        ' DiasMes comes from puntero. A start on day 16 of a 30-day month gives 15, and +14
        ' reaches day 30. A start on day 1 gives 15, and +14 reaches day 15.
        Record3 = Record3 + DiasMes - 1
        GoTo FiltroB
oskuro:
        Pregunta = 5
        GoTo caraA
vamos:
        DiaSigte = 2
        GoTo puntero
subD2:
        DiaSem = 0
        cuanto = 0
        Record3 = Record3 + DiasMes - 1
FiltroB:
        ' These use dia1, cuantos and the year from the decode done before the addition, so Sandia
        ' is the start. Str adds a leading space, which is dropped; padding then gives two digits,
        ' for example 5 → "05".
        Dd = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(dia1), Len(Str(dia1)) - 1), 2)
        Mm = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(cuantos), Len(Str(cuantos)) - 1), 2)
        ' Only the last two digits of the year are kept.
        Dia = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(ańoactual + ańoactualp), 2), 2)

        Sandia = Dd + Mm + Dia
        ' The end serial is decoded next, and the decoder returns to cayendo.
        Pregunta = 6
        GoTo caraA
cayendo:
        DiaSem = 0
        cuanto = 0
        Dd = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(dia1), Len(Str(dia1)) - 1), 2)
        Mm = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(cuantos), Len(Str(cuantos)) - 1), 2)
        Dia = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(ańoactual + ańoactualp), 2), 2)

        Cadena = Dd + Mm + Dia
        ' With Contador outside 1 and 2, control would fall into arriba.
        If Contador = 1 Then GoTo normal
        If Contador = 2 Then GoTo semanacarla

arriba:
        ' Mesf becomes the number of whole months already passed, and Meses0 is the day count
        ' before the current month in a common year.
        Mesf = Mesf - 1
        If Mesf = 1 Then Meses0 = 31
        If Mesf = 2 Then Meses0 = 59
        If Mesf = 3 Then Meses0 = 90
        If Mesf = 4 Then Meses0 = 120
        If Mesf = 5 Then Meses0 = 151
        If Mesf = 6 Then Meses0 = 181
        If Mesf = 7 Then Meses0 = 212
        If Mesf = 8 Then Meses0 = 243
        If Mesf = 9 Then Meses0 = 273
        If Mesf = 10 Then Meses0 = 304
        If Mesf = 11 Then Meses0 = 334
        If Mesf = 12 Then Meses0 = 365
        If Mesf = 0 Then Meses0 = 0
        ' In a leap year, months after February gain one day.
        If Ańofx = 1 And Mesf > 1 Then
            Meses0 = Meses0 + 1
        End If
        ' For example, day 5 of month 3 in a leap year gives 59 + 1 + 5 = 65.
        cuantostotal = Meses0 + Diaff
        GoTo Norma
caraA:
        ' Decodes Record3 into year, day of year (Ańofr) and a leap flag. Int always rounds down,
        ' so the test below always holds and the year used is ańoactual + 1.
        ańoactual = Int(Record3 / 365.25)
        If Record3 / 365.25 >= ańoactual Then
            ańoactualp = 1
        Else
            ańoactualp = 0
        End If
        Ańofc = Int(ańoactual / 4)
        Ańofsob = ańoactual - Ańofc
        fdGrt = Ańofc * 366 + Ańofsob * 365 - 1
        ' Subtracting the serial of the day before the year starts leaves the day of the year,
        ' from 1 upward.
        Ańofr = Record3 - fdGrt
        If (ańoactual + ańoactualp) / 4 > Int((ańoactual + ańoactualp) / 4) Then
            Bisiesto = 0
        Else
            Bisiesto = 1
        End If
        GoTo ARRIBA4
jajasalado:
        ' cuantos becomes the month (1 to 12). DiaSem is then lowered so Mesessss looks up the
        ' days before that month.
        cuantos = DiaSem
        DiaSem = DiaSem - 1
        GoTo Mesessss
HOObbbb:
        ' For example, day of year 65 in a leap year falls in month 3; subtracting 59 + 1 leaves
        ' day 5.
        dia1 = Ańofr - cuanto
        If Pregunta = 1 Then GoTo anterior
        If Pregunta = 2 Then GoTo SumD1
        If Pregunta = 3 Then GoTo sumdm1
        If Pregunta = 4 Then GoTo vive
        If Pregunta = 5 Then GoTo vamos
        If Pregunta = 6 Then GoTo cayendo
ARRIBA4:
        If Bisiesto = 1 Then GoTo ARRIBA2
        ' These ranges use common-year month ends; ARRIBA2 uses leap-year ends.
        If Ańofr >= 1 And Ańofr <= 31 Then DiaSem = 1
        If Ańofr >= 32 And Ańofr <= 59 Then DiaSem = 2
        If Ańofr >= 60 And Ańofr <= 90 Then DiaSem = 3
        If Ańofr >= 91 And Ańofr <= 120 Then DiaSem = 4
        If Ańofr >= 121 And Ańofr <= 151 Then DiaSem = 5
        If Ańofr >= 152 And Ańofr <= 181 Then DiaSem = 6
        If Ańofr >= 182 And Ańofr <= 212 Then DiaSem = 7
        If Ańofr >= 213 And Ańofr <= 243 Then DiaSem = 8
        If Ańofr >= 244 And Ańofr <= 273 Then DiaSem = 9
        If Ańofr >= 274 And Ańofr <= 304 Then DiaSem = 10
        If Ańofr >= 305 And Ańofr <= 334 Then DiaSem = 11
        If Ańofr >= 335 And Ańofr <= 365 Then DiaSem = 12
        ' Day 366 in a common year rolls over to day 1 of month 1 in the next year.
        If Ańofr = 366 Then
            DiaSem = 1
            cuanto = 0
            Ańofr = 1
            ańoactual = ańoactual + 1
        End If
        GoTo Ojo
ARRIBA2:
        If Ańofr >= 1 And Ańofr <= 31 Then DiaSem = 1
        If Ańofr >= 32 And Ańofr <= 60 Then DiaSem = 2
        If Ańofr >= 61 And Ańofr <= 91 Then DiaSem = 3
        If Ańofr >= 92 And Ańofr <= 121 Then DiaSem = 4
        If Ańofr >= 122 And Ańofr <= 152 Then DiaSem = 5
        If Ańofr >= 153 And Ańofr <= 182 Then DiaSem = 6
        If Ańofr >= 183 And Ańofr <= 213 Then DiaSem = 7
        If Ańofr >= 214 And Ańofr <= 244 Then DiaSem = 8
        If Ańofr >= 245 And Ańofr <= 274 Then DiaSem = 9
        If Ańofr >= 275 And Ańofr <= 305 Then DiaSem = 10
        If Ańofr >= 306 And Ańofr <= 335 Then DiaSem = 11
        If Ańofr >= 336 And Ańofr <= 366 Then DiaSem = 12
Ojo:
        GoTo jajasalado
Mesessss:
        ' Same cumulative table as in arriba, indexed by the month before.
        If DiaSem = 1 Then cuanto = 31
        If DiaSem = 2 Then cuanto = 59
        If DiaSem = 3 Then cuanto = 90
        If DiaSem = 4 Then cuanto = 120
        If DiaSem = 5 Then cuanto = 151
        If DiaSem = 6 Then cuanto = 181
        If DiaSem = 7 Then cuanto = 212
        If DiaSem = 8 Then cuanto = 243
        If DiaSem = 9 Then cuanto = 273
        If DiaSem = 10 Then cuanto = 304
        If DiaSem = 11 Then cuanto = 334
        If DiaSem = 12 Then cuanto = 365
        If DiaSem = 0 Then cuanto = 0
        If Bisiesto = 1 And DiaSem > 1 Then
            cuanto = cuanto + 1
        End If
        GoTo HOObbbb
Filtro:
        ' The reference date is Text1 read as ddmmyy when it is nonzero, otherwise today's date.
        If Val(Text1.Text) = 0 Then
        Else
            Mes1 = Val(Mid(Text1.Text, 3, 2))
            Diaf = Val(Mid(Text1.Text, 1, 2))
            ' The year is taken as 20 followed by the two digits.
            Ańof1 = Val("20" + Microsoft.VisualBasic.Right(Text1.Text, 2))
            GoTo Filtro1
        End If

        Mes1 = Val(Mid(DateString, 1, 2))
        Diaf = Val(Mid(DateString, 4, 2))
        Ańof1 = Val(Microsoft.VisualBasic.Right(DateString, 4))

Filtro1:
        If Ańof1 / 4 > Int(Ańof1 / 4) Then
            Ańofx = 0
        Else
            Ańofx = 1
        End If
        ' Mes is the length of the reference month and Dias the length of the month before; for
        ' January, Dias is 31 for December.
        If Mes1 = 1 Then
            Mes = 31
            Dias = 31
        End If
        If Mes1 = 2 And Ańofx = 0 Then
            Mes = 28
            Dias = 31
        End If

        If Mes1 = 2 And Ańofx = 1 Then
            Mes = 29
            Dias = 31
        End If
        If Mes1 = 3 And Ańofx = 0 Then
            Mes = 31
            Dias = 28
        End If

        If Mes1 = 3 And Ańofx = 1 Then
            Mes = 31
            Dias = 29
        End If

        If Mes1 = 4 Then
            Mes = 30
            Dias = 31
        End If
        If Mes1 = 5 Then
            Mes = 31
            Dias = 30
        End If
        If Mes1 = 6 Then
            Mes = 30
            Dias = 31
        End If
        If Mes1 = 7 Then
            Mes = 31
            Dias = 30
        End If
        If Mes1 = 8 Then
            Mes = 31
            Dias = 31
        End If
        If Mes1 = 9 Then
            Mes = 30
            Dias = 31
        End If
        If Mes1 = 10 Then
            Mes = 31
            Dias = 30
        End If
        If Mes1 = 11 Then
            Mes = 30
            Dias = 31
        End If
        If Mes1 = 12 Then
            Mes = 31
            Dias = 30
        End If
        If SemaSel = 3 Then GoTo 32
        ' In the first half of the month, Mes takes the previous month's length (15 + Dias − 15).
        If Val(CStr(Diaf)) <= 15 Then Mes = 15 + (Dias - 15)
32:
        If Semsigte = 1 Then GoTo lock
        If Semsigte = 2 Then GoTo Loki
puntero:
        ' Mes is set from the decoded month (cuantos) using the leap flag Ańofx, which holds the
        ' value last computed.
        Mes1 = Val(Mid(Text1.Text, 3, 2))
        Ańof1 = Val("20" + Microsoft.VisualBasic.Right(Text1.Text, 2))
        If cuantos = 1 Then Mes = 31
        If cuantos = 2 And Ańofx = 0 Then Mes = 28
        If cuantos = 2 And Ańofx = 1 Then Mes = 29
        If cuantos = 3 Then Mes = 31
        If cuantos = 4 Then Mes = 30
        If cuantos = 5 Then Mes = 31
        If cuantos = 6 Then Mes = 30
        If cuantos = 7 Then Mes = 31
        If cuantos = 8 Then Mes = 31
        If cuantos = 9 Then Mes = 30
        If cuantos = 10 Then Mes = 31
        If cuantos = 11 Then Mes = 30
        If cuantos = 12 Then Mes = 31
        ' Monthly spans run the whole month. Half-months run 15 days from day 1, or up to the
        ' month end from day 16.
        If SemaSel = 3 Then
            DiasMes = Mes
        Else
            If dia1 >= 16 And dia1 <= 31 Then DiasMes = Mes - 15
            If dia1 >= 1 And dia1 <= 15 Then DiasMes = 15
        End If
        If DiaSigte = 1 Then GoTo subD1
        If DiaSigte = 2 Then GoTo subD2
    End Sub
End Class
