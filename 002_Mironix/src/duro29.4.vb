Imports ADODB
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Drawing.Printing
Partial Public Class duro29
    Inherits System.Windows.Forms.Form
    Private Sub imprimir(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim prima As Double
        Dim diasfin As Double
        Dim diasini As Double
        Dim diasmesx As Double
        Dim diaacum As Double
        Dim contreg As Double
        Dim conta As Double
        Dim contb As Double
        Dim sub3 As Double
        Dim tot3 As Double
        Dim sub2 As Double
        Dim tot2 As Double
        Dim sub1 As Double
        Dim tot1 As Double
        Dim ret3 As Double
        Dim diasvac As Double
        Dim exento1 As Double
        Dim diasperiodo As Double
        Dim diasacum As Double
        Dim propdia As Double
        Dim diasp As Double
        Dim diastrab As Double
        Dim fin1 As Double
        Dim genpre As Double
        Dim I2 As Double
        Dim ta32 As Double
        Dim O As Double
        Dim B As Double
        Dim C As Single
        Dim p2 As Double
        Dim p1 As Double
        Dim A As Double
        Dim OPCION As Double
        Dim i3 As Double
        Dim ND As Double
        Dim semana As Double
        Dim io As Double
        Dim vlc As Double
        Dim UMI As Double
        Dim J As Double
        Dim linea1 As Double
        Dim linea2 As Double
        Dim linea3 As Double
        Dim linea4 As Double
        Dim linea5 As Double
        Dim linea6 As Double
        Dim linea7 As Double
        Dim linea8 As Double
        Dim linea9 As Double
        Dim linea10 As Double
        Dim LIS1 As Double
        Dim w35 As Double
        Dim IMSS1 As Double
        Dim acum60 As Double
        Dim acum96 As Double
        Dim acum258 As Double
        Dim pasada As Double
        Dim valuma As Double
        Dim salmens As Double
        Dim exeacum As Double
        Dim minimo As Double
        Dim grav9 As Double
        Dim totext As Double
        Dim imptri As Double
        Dim horastri As Double
        Dim impdob As Double
        Dim horasdob As Double
        Dim tope9 As Double
        Dim excedente As Double
        Dim exento3 As Double
        Dim diasn As Double
        Dim aniosant As Double
        Dim diastot As Double
        Dim diafin As Double
        Dim diaini As Double
        Dim mesx As Double
        Dim anios1 As Double
        Dim salario7 As Double
        Dim salario1 As Double
        Dim acu1 As Double
        Dim acu2 As Double
        Dim acu3 As Double
        Dim acu4 As Double
        Dim acu5 As Double
        Dim acu6 As Double
        Dim acu7 As Double
        Dim acu8 As Double
        Dim acu9 As Double
        Dim acu10 As Double
        Dim acu11 As Double
        Dim acu12 As Double
        Dim acu13 As Double
        Dim acu14 As Double
        Dim acu15 As Double
        Dim acu16 As Double
        Dim aniofin As Double
        Dim anioini As Double
        Dim acu17 As Double
        Dim acu18 As Double
        Dim acu19 As Double
        Dim acu20 As Double
        Dim acu21 As Double
        Dim acu22 As Double
        Dim acu23 As Double
        Dim acu24 As Double
        Dim acu25 As Double
        Dim acu26 As Double
        Dim acu27 As Double
        Dim acu28 As Double
        Dim acu29 As Double
        Dim acu30 As Double
        Dim acu31 As Double
        Dim acum2 As Double
        Dim horasext As Double
        Dim extope As Double
        Dim exvac As Double
        Dim exag As Double
        Dim diasanio As Double
        Dim factor1 As Double
        Dim cero1 As Double
        Dim gravado As Double
        Dim anual As Double
        Dim percep As Double
        Dim exento2 As Double
        Dim diasr As Double
        Dim tope2 As Double
        Dim tope1 As Double
        Dim sal313 As Double
        Dim sal297 As Double
        Dim dias7 As Double
        Dim exhe As Double
        Dim ret2 As Double
        Dim largo As Double
        Dim cifra As Double
        Dim ret1 As Double
        Dim k2 As Double
        Dim hojas As Double
        Dim i As Double
        Dim MES1 As Double
        Dim SACUM As Double
        Dim JD As Double
        Dim IASI As Double
        Dim fas As Double
        Dim re As Double
        Dim nr As Double
        Dim rr As Double
        Dim i11 As Double
        Dim LI1 As Double
        Dim lim3 As Double
        Dim lim2 As Double
        Dim lim1 As Double
        Dim diaslim As Double
        Dim sal297b As Double
        Dim diasb As Double
        Dim sumap As Double
        Dim k1 As Double
        Dim LP As Double
        Dim nombre As String
        Dim fecalta As String
        Dim fecbaja As String
        Dim campo398 As String
        Dim campo386 As String
        Dim campo213 As String
        Dim campo374 As String
        Dim campo313 As String
        Dim campo297 As String
        Dim campo120 As String
        Dim campo270b As String
        Dim campo84 As String
        Dim campo180 As String
        Dim campo258 As String
        Dim campo438 As String
        Dim campo246 As String
        Dim campo234 As String
        Dim campo222 As String
        Dim campo96 As String
        Dim campo84b As String
        Dim campo84c As String
        Dim campo72 As String
        Dim campo60 As String
        Dim campo48 As String
        Dim campo36 As String
        Dim blanco As String
        Dim cad As String
        Dim horas3 As String
        Dim horas2 As String
        Dim dias1 As String
        Dim fecfin2 As String
        Dim fechafin As String
        Dim depto As String
        Dim claveant As String
        Dim clavefin As String
        Dim fechadia As String
        Dim LIQ1 As String
        Dim diasper As String
        Dim fechad As String
        Dim CT23 As String
        Dim CT22 As String
        Dim co1 As String
        Dim CO11 As String
        Dim grupo As String
        Dim fecha1 As String
        Dim NUMERO1 As String
        Dim perini As String
        Dim GRAEXE As String
        Dim tipoper As String
        Dim campo517 As String
        Dim campo509 As String
        Dim campo501 As String
        Dim incdesp As String
        Dim campo337 As String
        Dim anioref As String
        Dim mesbaja As String
        Dim tipo As String
        Dim mesalta As String
        Dim clavereg As String
        Dim siglo4 As String
        Dim aniosig As String
        Dim porcgrav As String
        Dim totgen As String
        Dim totxe7 As String
        Dim totxe6 As String
        Dim totxe5 As String
        Dim totxe4 As String
        Dim totxe3 As String
        Dim totxe2 As String
        Dim totxe1 As String
        Dim totgrav As String
        Dim imptot As String
        Dim impxe7 As String
        Dim impxe6 As String
        Dim impxe5 As String
        Dim impxe4 As String
        Dim impxe3 As String
        Dim impxe2 As String
        Dim impxe1 As String
        Dim impgrav As String
        Dim aniobaja As String
        Dim anioact As String
        Dim anioalta As String
        Dim siglo3 As String
        Dim siglo2 As String
        Dim siglo1 As String
        Dim totalp As String
        Dim campo168 As String
        Dim campo131 As String
        Dim campo329 As String
        Dim campo321 As String
        Dim campo305 As String
        Dim campo191 As String
        Dim campo465 As String
        Dim campo457 As String
        Dim campo409 As String
        Dim campo144 As String
        Dim campo417 As String
        Dim campo449 As String
        Dim campo361 As String
        Dim campo353 As String
        Dim campo345 As String
        Dim campo289 As String
        Dim campo00 As String
        Dim campo281 As String
        Dim campo270 As String
        Dim campo108 As String
        Dim campo156 As String
        Dim campo489 As String
        Dim cad481b As String
        Dim cad26b As String
        Dim cad481 As String
        Dim cad26 As String
        Dim campo197 As String
        Dim fecfin4 As String
        Dim fecfin3 As String
        Dim fecfin1 As String
        Dim fechaini As String
        Dim clave1 As String
        Dim anio As String
        Dim INFO1 As String
        Dim HSAL1 As String
        Dim nomcia As String
        Dim nomdep As String
        Dim DP1 As String
        Dim XY1 As String
        Dim XY As String
        Dim F As String
        Dim e As String
        Dim ordenas As String
        Dim CO3 As String
        Dim FACTOR2 As String
        Dim INFO As String
        Dim IMSS As String
        Dim HSAL As String
        Dim Cadena22 As String
        Dim TSA3 As String
        Dim TSA2 As String
        Dim TSA1 As String
        Dim CTA3 As String
        Dim CTA2 As String
        Dim CTA1 As String
        Dim FP3 As String
        Dim FP2 As String
        Dim FP1 As String
        Dim CTA6 As String
        Dim CTA5 As String
        Dim CTA4 As String
        Dim letrascin As String
        Dim fechat As String
        Dim totexe As String
        Dim semanas As String
        Dim tipo1 As String
        Dim campo541 As String
        Dim campo533 As String
        Dim campo525 As String
        Dim nombrebuf As String
        ' NUMERO1, the company number read from MCIA.TXT in the current directory, is appended to
        ' nearly every file name below, so it must be read before any of them is opened.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMERO1)
        FileClose(1)
        ' This handler stays active for the rest of the procedure. Any later runtime error also
        ' lands at 11111 and leaves through 11112 without reaching 15000 or 16000; once the
        ' duro292 marker is created, it goes through 11113, which first removes it.
        On Error GoTo 11111
        ' MUT is exactly five characters, matching the record length of 5 used with the errorred
        ' files, and FilePut with the fixed-length flag writes it whole.
        Dim MUT As String = Space(5)
        MUT = "Error"
        LP = 1
        ' Five times in a row, the errorred file is rewritten, a copy is written to errorred1, the
        ' first is deleted and the copy is renamed over it. Any open, write, delete or rename that
        ' fails raises an error and ends at 11111 with the in-use message, before the duro292
        ' marker is touched.
        Do
            FileOpen(1, La400.Text + "errorred" + NUMERO1 + ".txt", OpenMode.Random, , , 5)
            FilePut(1, MUT, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + NUMERO1 + ".txt", OpenMode.Random, , , 5)
            FilePut(1, MUT, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + NUMERO1 + ".txt")
            Rename(La400.Text + "errorred1" + NUMERO1 + ".txt", La400.Text + "errorred" + NUMERO1 + ".txt")
            LP = LP + 1
        Loop While LP <= 5
        FileClose()
        GoTo 2
11113:
        FileClose()
        If Dir(La400.Text + "duro292" + NUMERO1 + ".txt") <> "" Then Kill(La400.Text + "duro292" + NUMERO1 + ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
2:
        ' This waits while a duro292 marker exists. The marker is created just below and removed
        ' at 16000, or at 11113 on an error.
        If Dir(La400.Text + "duro292" + NUMERO1 + ".txt") <> "" Then
            GoTo 2
        End If
        ' The marker holds a single 1 and only its presence matters. From here every exit must
        ' remove it, which is why the two date checks below delete it themselves: Exit Sub
        ' bypasses 16000.
        FileOpen(1, La400.Text + "duro292" + NUMERO1 + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        fechat = Combo1.Text
        FECHAS(fechat, w35)
        ' FECHAS leaves w35 at zero when the text in Combo1 is accepted. Any other value shows the
        ' message, selects the whole entry for retyping and quits.
        If w35 = 0 Then GoTo 12 Else MsgBox("La fecha esta incorrecta") : Combo1.Focus() : Combo1.SelectionStart = 0 : Combo1.SelectionLength = Len(Combo1.Text) : Kill(La400.Text + "duro292" + NUMERO1 + ".txt") : Exit Sub

12:
        fechat = Combo2.Text
        FECHAS(fechat, w35)
        If w35 = 0 Then GoTo 20 Else MsgBox("La fecha esta incorrecta") : Combo2.Focus() : Combo2.SelectionStart = 0 : Combo2.SelectionLength = Len(Combo2.Text) : Kill(La400.Text + "duro292" + NUMERO1 + ".txt") : Exit Sub

20:
        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        ' FileGet with the fixed-length flag reads as many characters as these buffers hold: 600
        ' for payroll and master records, 150 for department records, 72 for the DEDUCA and PERCEA
        ' headers and 325 for the CIA record. Changing a length shifts every Mid offset that reads
        ' them.
        Dim NUMERO12 As String = Space(600)
        Dim TNOM2 As String = Space(600)
        Dim RLSIMSS As String = Space(150)
        Dim NUM2 As String = Space(600)
        Dim PER2 As String = Space(72)
        Dim DA2 As String = Space(72)
        Dim L2 As String = Space(325)
        ' FONTS.TXT is read by position, so the number and order of Input calls must match the
        ' file. C is the font size used for the page font.
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, A)
        Input(1, p1)
        Input(1, p2)
        Input(1, C)
        Input(1, B)
        Input(1, O)
        Input(1, ta32)
        Input(1, I2)
        FileClose(1)
        ' LINEAS.TXT supplies layout numbers. linea4 is the line budget per page checked at 3440,
        ' linea8 is the number of blank lines above each page header, linea10 is the width of the
        ' left padding held in letrascin, and a nonzero LIS1 selects a bold font.
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, linea1)
        Input(1, linea2)
        Input(1, linea3)
        Input(1, linea4)
        Input(1, linea5)
        Input(1, linea6)
        Input(1, linea7)

        Input(1, linea8)
        Input(1, linea9)
        Input(1, linea10)
        letrascin = Space(linea10)
        Input(1, LIS1)

        FileClose(1)
        ' LETRAS.TXT gives the font family name passed to the Font constructor below.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, LIQ1)
        FileClose(1)

        ' Text starts 100 units left of the left margin. numlin3 is the running vertical position,
        ' starting one line height down, and it grows by NUMERO31 for each drawn line.
        Dim margen As Single = e1.MarginBounds.Left
        Dim NUMERO31 As Single
        Dim posx As Single = e1.MarginBounds.Left - 100
        Dim fuente23 As System.Drawing.Font
        If LIS1 = 0 Then
            fuente23 = New System.Drawing.Font(LIQ1, C, FontStyle.Regular)
        Else
            fuente23 = New System.Drawing.Font(LIQ1, C, FontStyle.Bold)
        End If
        Dim numlin3 As Single = fuente23.GetHeight(e1.Graphics)
        NUMERO31 = fuente23.GetHeight(e1.Graphics)
31:
        ' A nonzero value in GRUPO.TXT enables filtering by the group code typed in Text2.
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, J)
        FileClose(1)
41:
        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
        Input(1, UMI)
        FileClose(1)

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMERO1)
        FileClose(1)

70:
        ' The 72-character DEDUCA and PERCEA records each hold six 9-character fields spaced 12
        ' positions apart, at 1, 13, 25, 37, 49 and 61. TSA1 is tested later to decide how the
        ' amount at position 246 is split.
        FileOpen(1, La400.Text + "DEDUCA" + NUMERO1 + ".TXT", OpenMode.Random, , , 72)
        FileGet(1, DA2, 1, True)
        FileClose()
        CTA4 = Mid$(DA2, 1, 9)
        CTA5 = Mid$(DA2, 13, 9)
        CTA6 = Mid$(DA2, 25, 9)
        FP1 = Mid$(DA2, 37, 9)
        FP2 = Mid$(DA2, 49, 9)
        FP3 = Mid$(DA2, 61, 9)
        FileClose(1)
92:
        FileOpen(1, La400.Text + "PERCEA" + NUMERO1 + ".TXT", OpenMode.Random, , , 72)
        FileGet(1, PER2, 1, True)
        FileClose()
        CTA1 = Mid$(PER2, 1, 9)
        CTA2 = Mid$(PER2, 13, 9)
        CTA3 = Mid$(PER2, 25, 9)
        TSA1 = Mid$(PER2, 37, 9)
        TSA2 = Mid$(PER2, 49, 9)
        TSA3 = Mid$(PER2, 61, 9)
        FileClose(1)
100:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMERO1)
        FileClose(1)
        i11 = 1
        Dim grado(100) As String

        ' When GRAEXE is S, the splits below add the amounts to the taxable total IAG instead of
        ' capping them into the exempt totals.
        FileOpen(1, La400.Text + "GRAEXE" + NUMERO1 + ".TXT", OpenMode.Input)
        Input(1, GRAEXE)
        FileClose(1)
150:
        ' Only the first 255 characters of the 325-character company record are kept. The
        ' 15-character slices at 58, 86 and 114 must be taken before Cadena22 is cut to its first
        ' 40 characters.
        FileOpen(1, La400.Text + "CIA" + NUMERO1 + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, L2, 1, True)
        Cadena22 = Microsoft.VisualBasic.Left(L2, 255)
        FileClose(1)
155:
        HSAL = Mid$(Cadena22, 58, 15)
        IMSS = Mid$(Cadena22, 86, 15)
        INFO = Mid$(Cadena22, 114, 15)
        Cadena22 = Mid$(Cadena22, 1, 40)
        FileClose(1)
        FACTOR2 = "0000000000"
130:
        ' The last two characters of the FEDIA date choose which NOM period file is scanned below,
        ' as NOM followed by those characters and the company number.
        FileOpen(1, La400.Text + "FEDIA" + NUMERO1 + ".TXT", OpenMode.Input)
        Input(1, fecha1)
        FileClose(1)
140:
        FileOpen(2, La400.Text + "MSTNOM" + NUMERO1 + ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text + "MSTDEP" + NUMERO1 + ".TXT", OpenMode.Random, , , 150)

        ' The department in Text3 is padded to two digits and set to 00 when only an employee key
        ' is typed in Text4. For example, Text3 5 and Text4 0012 give CO11 050012, and co1 becomes
        ' 05.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        If Len(Text3.Text) = 1 Then Text3.Text = "0" + Text3.Text
        CO3 = Microsoft.VisualBasic.Right(" " + Combo3.Text, 1)
270:
        ' With grouping enabled and a group typed, the whole department file is scanned and every
        ' department of that group is collected into grado; nr 1 brings control back to 312. CO11
        ' is never filled on this path, so the department and employee filters are skipped.
        If J = 0 Then GoTo 300
        grupo = Text2.Text
290:
        If grupo = "" Then GoTo 300
        grupo = Microsoft.VisualBasic.Right("00" + grupo, 2)
        rr = 1
        nr = 1
        GoTo 2040
300:
        CO11 = Text3.Text + Text4.Text
312:
        If CO11 = "" Then GoTo 320
313:
        vlc = 0
        io = 0
        re = 1
        HO = 1
314:
        co1 = Microsoft.VisualBasic.Left(CO11, 2)
        co1 = Microsoft.VisualBasic.Right("00" + co1, 2)
315:
        ' Department 00 skips the department lookup, so at 1612 the employee digits in CO11 are
        ' matched in any department.
        If co1 = "00" Then GoTo 320
316:
        ' nr 2 sends the scan back to 317, which stops with a message when the department code was
        ' not found.
        rr = 1
        nr = 2
        GoTo 2040
317:
        If fas = 1 Then fas = 0 : MsgBox("El Departamento no existe.") : GoTo 15000
320:
        CT22 = Combo1.Text
        CT23 = Combo2.Text
1390:
1400:
        ' The period file name is NOM, the last two characters of FEDIA and the company number. An
        ' empty file ends the procedure at 16000 without output.
        ordenas = "NOM" + Microsoft.VisualBasic.Right(fecha1, 2) + NUMERO1 + ".TXT"
1460:
        FileOpen(3, La400.Text + ordenas, OpenMode.Random, , , 600)
        IASI = 1
        If LOF(3) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
1470:
        ' NOMAS is the scratch file of qualifying records. It is written from record 1 through LI1
        ' and deleted once the totals are printed.
        FileOpen(1, La400.Text + "NOMAS" + NUMERO1 + ".TXT", OpenMode.Random, , , 600)
        JD = 1
        SACUM = 0
        re = 1
        LI1 = 1
1480:
        e = "######.##"
        F = "#####.##"
1490:

        ' Both bounds change from day-month-year to year-month-day order, so plain string
        ' comparison of these equal-length dates orders them in time. Record end dates in XY1 get
        ' the same treatment.
        CT22 = Microsoft.VisualBasic.Right(CT22, 2) + Mid(CT22, 3, 2) + Microsoft.VisualBasic.Left(CT22, 2)
        CT23 = Microsoft.VisualBasic.Right(CT23, 2) + Mid(CT23, 3, 2) + Microsoft.VisualBasic.Left(CT23, 2)
1500:
        If IASI > LOF(3) / 600 Then GoTo 2200
1510:
        FileGet(3, NUM2, IASI, True)
1540:

        ' XY joins the two-character department at position 191 with the four-character employee
        ' key at position 1. This is the form the filters compare against CO11.
        XY = Mid$(NUM2, 191, 2) + Mid$(NUM2, 1, 4)
1550:
        XY1 = Mid$(NUM2, 12, 6)
1570:
        XY1 = Microsoft.VisualBasic.Right(XY1, 2) + Mid(XY1, 3, 2) + Mid(XY1, 1, 2)
1580:
        DIAMES(fechad, XY1, semana)
1581:
        MES1 = Val(Microsoft.VisualBasic.Left(XY1, 2))
1590:
        If ND < 0 Then
            DP1 = Mid$(XY1, 3, 2)
            DP1 = Val(DP1)
            DP1 = DP1 + 1
            DP1 = Str(CDbl(DP1))
            DP1 = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(DP1, Microsoft.VisualBasic.Len(DP1) - 1), 2)
            Mid(XY1, 3, 2) = DP1
        End If

1600:
        If grupo <> "" Then GoTo 1640
1610:
        If CO11 = "" Then GoTo 1630
1611:
        If co1 <> "00" Then GoTo 1620

1612:
        ' Records with an amount at position 95, 257 or 59 that fail this test are retried at
        ' 1615. There the lower bound is the two year digits of CT22 followed by "0101".
        If Val(Mid$(NUM2, 95, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 3, Len(CO11) - 2) = Microsoft.VisualBasic.Right(CO11, Len(CO11) - 2) Then
            ' Only the part of CO11 after its first two characters is compared, starting at the
            ' employee key inside XY, so the employee is matched whatever the department. A record
            ' that passes here falls through into 1615, whose year-start bound it also meets, so
            ' it is copied at 1680.
            IMSS1 = 1
        ElseIf Val(Mid$(NUM2, 257, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 3, Len(CO11) - 2) = Microsoft.VisualBasic.Right(CO11, Len(CO11) - 2) Then
            IMSS1 = 1
        ElseIf Val(Mid$(NUM2, 59, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 3, Len(CO11) - 2) = Microsoft.VisualBasic.Right(CO11, Len(CO11) - 2) Then
            IMSS1 = 1
        Else
            If Val(Mid$(NUM2, 95, 12)) > 0 Then GoTo 1615
            If Val(Mid$(NUM2, 257, 12)) > 0 Then GoTo 1615
            If Val(Mid$(NUM2, 59, 12)) > 0 Then GoTo 1615
1614:
            If XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 3, Len(CO11) - 2) = Microsoft.VisualBasic.Right(CO11, Len(CO11) - 2) Then
                IMSS1 = 1
                GoTo 1680
            End If
            GoTo 1700
        End If
1615:

        If XY1 >= Microsoft.VisualBasic.Left(CT22, 2) + "0101" And XY1 <= CT23 And Mid(XY, 3, Len(CO11) - 2) = Microsoft.VisualBasic.Right(CO11, Len(CO11) - 2) Then
            IMSS1 = 1
            GoTo 1680
        End If
        GoTo 1700
1620:

        ' Here CO11 must be a prefix of XY: 05 selects all of department 05, and 050012 selects
        ' only employee 0012 within it.
        If Val(Mid$(NUM2, 95, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, Len(CO11)) = CO11 Then
            IMSS1 = 1
        ElseIf Val(Mid$(NUM2, 257, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, Len(CO11)) = CO11 Then
            IMSS1 = 1
        ElseIf Val(Mid$(NUM2, 59, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, Len(CO11)) = CO11 Then
            IMSS1 = 1
        Else
            If Val(Mid$(NUM2, 95, 12)) > 0 Then GoTo 1622
            If Val(Mid$(NUM2, 257, 12)) > 0 Then GoTo 1622
            If Val(Mid$(NUM2, 59, 12)) > 0 Then GoTo 1622
1621:
            If XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, Len(CO11)) = CO11 Then
                IMSS1 = 1
                GoTo 1680
            End If
            GoTo 1700
        End If
1622:
        If XY1 >= Microsoft.VisualBasic.Left(CT22, 2) + "0101" And XY1 <= CT23 And Mid(XY, 1, Len(CO11)) = CO11 Then
            IMSS1 = 1
            GoTo 1680
        End If
        GoTo 1700
1630:

        ' With no filter, only the amount and date tests decide.
        If Val(Mid$(NUM2, 95, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 Then
            IMSS1 = 1
        ElseIf Val(Mid$(NUM2, 257, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 Then
            IMSS1 = 1
        ElseIf Val(Mid$(NUM2, 59, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 Then
            IMSS1 = 1
        Else
            If Val(Mid$(NUM2, 95, 12)) > 0 Then GoTo 1632
            If Val(Mid$(NUM2, 257, 12)) > 0 Then GoTo 1632
            If Val(Mid$(NUM2, 59, 12)) > 0 Then GoTo 1632
1631:
            If XY1 >= CT22 And XY1 <= CT23 Then
                IMSS1 = 1
                GoTo 1680
            End If
            GoTo 1700
        End If
1632:
        ' This widened test does not set IMSS1. Records accepted only here are copied but do not
        ' by themselves let the report run at 2200.
        If XY1 >= Microsoft.VisualBasic.Left(CT22, 2) + "0101" And XY1 <= CT23 Then
            GoTo 1680
        End If
        GoTo 1700
1640:

        ' Each department code collected for the group is tried in turn. The first code that
        ' passes jumps to 1680, and a record that matches none leaves the loop for 1700. With no
        ' departments collected the loop does not run and nothing is copied.
        For i = 1 To i11 - 1
1650:
            If Val(Mid$(NUM2, 95, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, 2) = grado(i) Then
                IMSS1 = 1
            ElseIf Val(Mid$(NUM2, 257, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, 2) = grado(i) Then
                IMSS1 = 1
            ElseIf Val(Mid$(NUM2, 59, 12)) > 0 And XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, 2) = grado(i) Then
                IMSS1 = 1
            Else
                If Val(Mid$(NUM2, 95, 12)) > 0 Then GoTo 1652
                If Val(Mid$(NUM2, 257, 12)) > 0 Then GoTo 1652
                If Val(Mid$(NUM2, 59, 12)) > 0 Then GoTo 1652
1651:
                If XY1 >= CT22 And XY1 <= CT23 And Mid(XY, 1, 2) = grado(i) Then
                    IMSS1 = 1
                    GoTo 1680
                End If
            End If
1652:
            If XY1 >= Microsoft.VisualBasic.Left(CT22, 2) + "0101" And XY1 <= CT23 And Mid(XY, 1, 2) = grado(i) Then
                IMSS1 = 1
                GoTo 1680
            End If
1660:
        Next i
1670:
        GoTo 1700
1680:
        NUMERO12 = NUM2
        i3 = i3 + 1
        ' The record is counted in i3 but is not copied when position 500 holds 9.
        If Mid(NUM2, 500, 1) = "9" Then GoTo 1700
1690:
        FilePut(1, NUMERO12, CInt(LI1), True)
        LI1 = LI1 + 1
1700:
        ProgressBar1.Value = IASI
        IASI = IASI + 1
        GoTo 1500
2040:
        ' This scans the 150-character MSTDEP records. Running past the last one sets fas to 1,
        ' which 317 reports as a missing department. A scan with co1 empty can only end this way,
        ' because it never reaches 2100.
        If rr > LOF(4) / 150 Then fas = 1 : GoTo 2111
2050:
        FileGet(4, RLSIMSS, rr, True)
2060:
        If co1 = "" Then GoTo 2090
2070:
        If Mid(RLSIMSS, 4, 2) <> co1 Then GoTo 2110
2080:
        nomdep = Mid(RLSIMSS, 12, 40)
        GoTo 2100
2090:
        ' Positions 6-7 of a department record are compared with grupo; positions 4-5 supply the
        ' department code collected into grado, and positions 132-133 supply the days value kept
        ' in diasper.
        If Mid(RLSIMSS, 6, 2) = grupo Then
            diasper = Mid(RLSIMSS, 132, 2)
            grado(i11) = Mid(RLSIMSS, 4, 2)
            nomdep = Mid(RLSIMSS, 82, 10) + Mid(RLSIMSS, 134, 17)
            i11 = i11 + 1
            GoTo 2110
        End If
        GoTo 2110
2100:
        diasper = Mid(RLSIMSS, 132, 2)
        fas = 0
        GoTo 2111
2110:
        rr = rr + 1
        GoTo 2040
2111:
        ' nr records which path started the scan: 1 returns to the group path, 2 to the department
        ' check.
        If nr = 1 Then GoTo 312
        If nr = 2 Then GoTo 317
2200:
        ' When no copied record set IMSS1, the procedure ends without printing.
        If IMSS1 <> 1 Then GoTo 15000
1:
        ' OPCION from RECORD1.TXT chooses the output: 2 draws on the printed page, and any other
        ' value fills List1 and the labels.
        FileClose()
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, OPCION)
        FileClose(1)
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, LIQ1)
        FileClose(1)
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, A)
        Input(1, p1)
        Input(1, p2)
        Input(1, C)
        Input(1, B)
        Input(1, O)
        Input(1, ta32)
        Input(1, I2)
        FileClose(1)
        If OPCION = 1 Then GoTo 2201
5:
2201:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, NUMERO1)
        FileClose(1)
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, incdesp)
        FileClose(1)
        FileOpen(1, La400.Text + "GENPRE" + NUMERO1 + ".TXT", OpenMode.Input)
        Input(1, genpre)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + NUMERO1 + ".TXT", OpenMode.Input)
        Input(1, fechadia)
        FileClose(1)
        ' The yearly UMA and MIN4 files are chosen by the last two characters of FEDIA. minimo is
        ' divided by 100 here; at 9275 its product with 365.25 / 12 is the monthly figure at or
        ' below which the whole overtime cap stays exempt.
        FileOpen(1, La400.Text + "UMA" + Microsoft.VisualBasic.Right(fechadia, 2) + ".TXT", OpenMode.Input)
        Input(1, valuma)
        FileClose(1)
        FileOpen(1, La400.Text + "MIN4" + Microsoft.VisualBasic.Right(fechadia, 2) + ".TXT", OpenMode.Input)
        Input(1, minimo)
        FileClose(1)
        minimo = minimo / 100
        FileOpen(1, La400.Text + "CIA" + NUMERO1 + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, L2, 1, True)
        Cadena22 = Microsoft.VisualBasic.Left(L2, 255)
        FileClose(1)
        nomcia = Microsoft.VisualBasic.Left(Cadena22, 45)
        HSAL1 = Mid(Cadena22, 58, 15)
        INFO1 = Mid(Cadena22, 114, 12)
        anio = Microsoft.VisualBasic.Right(fechadia, 2)
        FileOpen(2, La400.Text + "MSTNOM" + NUMERO1 + ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text + "MSTDEP" + NUMERO1 + ".TXT", OpenMode.Random, , , 150)
        hojas = LOF(2) / 600 / 11
        If hojas = Int(LOF(2) / 600 / 11) Then
            hojas = Int(hojas) + 1
        Else
            hojas = Int(hojas) + 2
        End If
        FileOpen(1, La400.Text + "NOMAS" + NUMERO1 + ".TXT", OpenMode.Random, , , 600)
        JD = 1
        SACUM = 0
        ' The page number advances once per call, and so does the NOMAS read position. Together
        ' with the step back at 3440, the next page resumes at the record that began the employee
        ' not yet emitted.
        HO = HO + 1
        re = 1
        RC = RC + 1
        ' An empty scratch file ends the procedure at 16000.
        If LOF(1) / 600 = 0 Then FileClose() : GoTo 16000
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
2350:
        ' HSAL1 is overwritten with S here, so 2500 always goes straight to 2530 and every scratch
        ' record is processed.
        HSAL1 = "S"
2380:
        GoTo 2480
2420:
        If OPCION = 2 Then GoTo 2475
2450:
        ' On screen, the title and column heads go to the three labels instead of the page.
        label7.Text = "REPORTE DE PERCEPCIONES DEL " + Microsoft.VisualBasic.Right(CT22, 2) + "/" + Mid(CT22, 3, 2) + "/" + Microsoft.VisualBasic.Left(CT22, 2) + " AL " + Microsoft.VisualBasic.Right(CT23, 2) + "/" + Mid(CT23, 3, 2) + "/" + Microsoft.VisualBasic.Left(CT23, 2)
        Label8.Text = "CLAVE    N O M B R E                         PERIODO     "
        Label9.Text = "       GRAVADAS Aguinaldo  PTU    P.VACAC. H.EXTRAS P.DOMIN. INDEMNIZ.   OTROS   TOTAL"
2470:
        GoTo 2476
2475:
        ' The page header consists of linea8 blank lines, the company name, the title with both
        ' dates turned back to day/month/year plus the page number, and then a 137-dash rule on
        ' each side of the column heads. CALCANUAL switches to the annual title and appends
        ' CABANUAL to the heads.
        For k2 = 1 To linea8
            numlin3 = numlin3 + NUMERO31
            e1.Graphics.DrawString(letrascin + " ", fuente23, Brushes.Black, posx, numlin3)
        Next k2
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + nomcia, fuente23, Brushes.Black, posx, numlin3)
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + If(CALCANUAL, "CALCULO ANUAL", "REPORTE DE PERCEPCIONES") + " DEL " + Microsoft.VisualBasic.Right(CT22, 2) + "/" + Mid(CT22, 3, 2) + "/" + Microsoft.VisualBasic.Left(CT22, 2) + " AL " + Microsoft.VisualBasic.Right(CT23, 2) + "/" + Mid(CT23, 3, 2) + "/" + Microsoft.VisualBasic.Left(CT23, 2) + Space(70) + "HOJA NO." + Str(HO), fuente23, Brushes.Black, posx, numlin3)
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + New String("-"c, 137), fuente23, Brushes.Black, posx, numlin3)
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + "CLAVE    N O M B R E                         ", fuente23, Brushes.Black, posx, numlin3)
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + If(CALCANUAL, "           PERIODO       " + CABANUAL, "           PERIODO          GRAVADAS   Aguinaldo    PTU      P.VACAC.   H.EXTRAS   P.DOMIN.   INDEMNIZ.   OTROS    T O T A L"), fuente23, Brushes.Black, posx, numlin3)
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + New String("-"c, 137), fuente23, Brushes.Black, posx, numlin3)
2476:
        ' ret1 is set to 1 at 2530 when the first record of this call needs the header, so
        ' processing resumes with that record at 2560.
        If ret1 = 1 Then GoTo 2560
        If ret1 = 2 Then GoTo 3441
2480:
        If pasada <> 1 Then GoTo 2482
2481:
        If RC > LOF(1) / 600 And re = 1 Then GoTo 3191
2482:
        ' Past the last scratch record, fin1 1 flushes the pending employee at 2960, and 3180 then
        ' prints the totals.
        If RC > LOF(1) / 600 Then fin1 = 1 : GoTo 2960
2490:
        FileGet(1, NUMERO12, RC, True)
2500:
        If HSAL1 = "S" Then GoTo 2530
2510:
        If Microsoft.VisualBasic.Left(NUMERO12, 4) > clavefin Then fin1 = 1 : GoTo 2960
2520:
        If Microsoft.VisualBasic.Left(NUMERO12, 4) = clavefin Then GoTo 2530
        GoTo 2950
2530:
        ' vlc stays zero until the first record of this call has been processed, so that record
        ' triggers the header.
        If vlc = 0 Then ret1 = 1 : GoTo 2420
2540:
        ' A record with the previous key is accumulated directly. A new key first emits the
        ' previous employee's block; fin1 2 later brings control back to 2560 for this record, and
        ' io 1 forces a master lookup for the new employee.
        If Mid(NUMERO12, 1, 4) = claveant Then GoTo 2560
        io = 1
        fin1 = 2
        GoTo 2960
2560:
        ' diastrab is the raw day count at position 18. 19000 turns it into diasp using the
        ' department's period length and comes back at 2561.
        diastrab = Val(Mid(NUMERO12, 18, 8))
        depto = Mid(NUMERO12, 191, 2)
        GoTo 19000
2561:
        ' perini keeps the start date of the employee's first record. It later replaces the hire
        ' date in the printed period.
        If Mid(NUMERO12, 1, 4) <> claveant Then perini = Mid(NUMERO12, 6, 6)
2563:
        clave1 = Mid(NUMERO12, 1, 4)
        fechaini = Mid(NUMERO12, 6, 6)
        fechafin = Mid(NUMERO12, 12, 6)
        XY1 = Mid(NUMERO12, 12, 6)
        XY1 = Microsoft.VisualBasic.Right(XY1, 2) + Mid(XY1, 3, 2) + Mid(XY1, 1, 2)
        ' Only records ending inside the requested range are reported. Earlier ones, copied
        ' because the first pass widened the range to the start of the year, only add their
        ' amounts at 96, 60 and 258 to acum96, acum60 and acum258, which reduce the exempt limits
        ' at 3081.
        If XY1 >= CT22 And XY1 <= CT23 Then GoTo 2562
        If Val(Mid(NUMERO12, 96, 11)) > 0 Then acum96 = acum96 + Val(Mid(NUMERO12, 96, 11))
        If Val(Mid(NUMERO12, 60, 11)) > 0 Then acum60 = acum60 + Val(Mid(NUMERO12, 60, 11))
        If Val(Mid(NUMERO12, 258, 11)) > 0 Then acum258 = acum258 + Val(Mid(NUMERO12, 258, 11))
        GoTo 2710
2562:
        fecfin1 = fechafin
        fecfin2 = fechafin
        fecfin3 = fechafin
        fecfin4 = fechafin
        campo197 = Mid(NUMERO12, 197, 8)
        fechad = Mid(NUMERO12, 205, 8)
        dias1 = Mid(NUMERO12, 18, 8)
        horas2 = Mid(NUMERO12, 26, 8)
        horas3 = Mid(NUMERO12, 481, 8)
        cifra = diasp
        largo = 8
        ' Each NUMEROS1 or NUMEROS call leaves its result in cad, which is copied out before the
        ' next call reuses it.
        NUMEROS1(cad, cifra, largo)
        dias1 = cad
        cad26 = blanco + Mid(NUMERO12, 26, 8)
        cad481 = blanco + Mid(NUMERO12, 481, 8)
        cad26b = cad26
        cad481b = cad481
        campo36 = Mid(NUMERO12, 36, 11)
        campo48 = Mid(NUMERO12, 48, 11)
        campo60 = Mid(NUMERO12, 60, 11)
        campo489 = Mid(NUMERO12, 489, 2)
        campo72 = Mid(NUMERO12, 72, 11)
        campo156 = Mid(NUMERO12, 156, 11)
        campo108 = Mid(NUMERO12, 108, 11)
        campo96 = Mid(NUMERO12, 96, 11)
        campo501 = blanco + Mid(NUMERO12, 501, 8)
        campo509 = blanco + Mid(NUMERO12, 509, 8)
        campo517 = blanco + Mid(NUMERO12, 517, 8)
        campo525 = blanco + Mid(NUMERO12, 525, 8)
        campo533 = blanco + Mid(NUMERO12, 533, 8)
        campo541 = blanco + Mid(NUMERO12, 541, 8)
        campo222 = Mid(NUMERO12, 222, 11)
        campo234 = Mid(NUMERO12, 234, 11)
        campo246 = Mid(NUMERO12, 246, 11)
        campo438 = Mid(NUMERO12, 438, 11)
        campo258 = Mid(NUMERO12, 258, 11)
        campo270 = Mid(NUMERO12, 270, 11)
        campo281 = blanco + Mid(NUMERO12, 281, 8)
        campo00 = blanco + "     .00"
        campo180 = Mid(NUMERO12, 180, 11)
        campo289 = blanco + Mid(NUMERO12, 289, 8)
        campo345 = blanco + Mid(NUMERO12, 345, 8)
        campo353 = blanco + Mid(NUMERO12, 353, 8)
        campo361 = blanco + Mid(NUMERO12, 361, 8)
        campo449 = blanco + Mid(NUMERO12, 449, 8)
        campo270b = Mid(NUMERO12, 270, 11)
        campo84 = Mid(NUMERO12, 84, 11)
        campo84b = Mid(NUMERO12, 84, 11)
        ' Unless INCDESP.TXT holds S, the amount at position 84 is zeroed for every calculation
        ' below and kept only in campo84c.
        If incdesp <> "S" Then
            campo84b = "       0.00"
            campo84 = "       0.00"
            campo84c = Mid(NUMERO12, 84, 11)
        End If
        campo417 = blanco + Mid(NUMERO12, 417, 8)
        campo337 = blanco + Mid(NUMERO12, 337, 8)
        campo120 = Mid(NUMERO12, 120, 11)
        campo144 = Mid(NUMERO12, 144, 11)
        campo409 = blanco + Mid(NUMERO12, 409, 8)
        campo457 = blanco + Mid(NUMERO12, 457, 8)
        campo465 = blanco + Mid(NUMERO12, 465, 8)
        campo191 = Mid(NUMERO12, 191, 2)
        campo297 = Mid(NUMERO12, 297, 8)
        campo305 = Mid(NUMERO12, 305, 8)
        campo313 = Mid(NUMERO12, 313, 8)
        campo321 = Mid(NUMERO12, 321, 8)
        campo329 = Mid(NUMERO12, 329, 8)
        If Val(campo313) = 3445 Then campo313 = "   34.45"
        cifra = Val(Mid(NUMERO12, 374, 11))
        largo = 11
        NUMEROS(cad, cifra, largo)
        campo374 = cad
        cifra = Val(Mid(NUMERO12, 386, 11))
        largo = 11
        NUMEROS(cad, cifra, largo)
        campo386 = cad
        cifra = Val(Mid(NUMERO12, 398, 11))
        largo = 11
        NUMEROS(cad, cifra, largo)
        campo398 = cad
        campo131 = Mid(NUMERO12, 131, 12)
        campo168 = Mid(NUMERO12, 168, 11)
        ' totalp sums seventeen perception fields of the record. The same list, with campo84b
        ' under the rule above, is summed as percep at 2730.
        cifra = Val(campo120) + Val(campo180) + Val(campo222) + Val(campo234) + Val(campo36) + Val(campo246) + Val(campo438) + Val(campo258) + Val(campo60) + Val(campo48) + Val(campo96) + Val(campo72) + Val(campo501) + Val(campo509) + Val(campo517) + Val(campo84b) + Val(campo374)
        largo = 11
        NUMEROS(cad, cifra, largo)
        totalp = cad
        campo213 = Mid(NUMERO12, 213, 8)
        ' A zero at position 213 skips the day estimate, which would otherwise divide by it.
        If Val(campo213) = 0 Then GoTo 9590
9582:
        ' When no days were worked but there is an amount at position 48, days are estimated from
        ' it; for example, 1200 with 400 at position 213 adds 3 days. The estimate enters both
        ' dias1 and the running diasacum.
        If Val(dias1) = 0 And Val(campo48) > 0 Then
            propdia = Val(campo48) / Val(campo213)
        Else
            propdia = 0
        End If
9590:
        diasacum = diasacum + Val(dias1) + propdia
        cifra = Val(dias1) + propdia
        largo = 8
        NUMEROS1(cad, cifra, largo)
        dias1 = cad
2710:
        ' The first record of the call, or a record for a new employee, first fetches the master
        ' record at 3210, which comes back to 2720.
        If vlc = 0 Or io = 1 Then GoTo 3210
2720:
        If Not (XY1 >= CT22 And XY1 <= CT23) Then GoTo 2930
2725:
        XE8 = XE8 + Val(campo131)
2730:
        ' The amount at position 84 is split only when it is nonzero. Periods of one to six days
        ' count as 7 days for the annual projection, and diasr falls back to 6 when no days have
        ' been accumulated.
        If Val(campo84) = 0 Then GoTo 2731
        If diasperiodo >= 1 And diasperiodo <= 6 Then
            dias7 = 7
        Else
            dias7 = diasperiodo
        End If
        sal297 = Val(campo297)
        sal313 = Val(campo313)
        tope1 = sal297 * 15
        tope2 = sal313 * 7 * 365
        If diasacum = 0 Then
            diasr = 6
        Else
            diasr = diasacum
        End If
        ' exento1 is sal313 times the accumulated days. The excess over it becomes taxable only
        ' when anual, which is percep per day times 365 plus 15 days at sal297, exceeds tope2 =
        ' sal313 * 7 * 365. For example, sal313 100, sal297 300, dias7 7 and percep 2100 give
        ' anual 114000, below 255500, so everything stays exempt.
        If GRAEXE = "S" Then
            gravado = Val(campo84)
        Else
            exento1 = sal313 * diasr
            exento2 = sal297 * diasr
            percep = Val(campo120) + Val(campo180) + Val(campo222) + Val(campo234) + Val(campo36) + Val(campo246) + Val(campo438) + Val(campo258) + Val(campo60) + Val(campo48) + Val(campo96) + Val(campo72) + Val(campo501) + Val(campo509) + Val(campo517) + Val(campo84b) + Val(campo374)
            anual = percep / dias7 * 365 + tope1
            If anual > tope2 Then
                gravado = Val(campo84) - exento1
            Else
                gravado = 0
            End If
        End If
27301:
        ' exento1 is only assigned on the non-S path, so with GRAEXE S it stays zero and the whole
        ' amount goes to IAG. A negative gravado counts as zero, which makes the whole amount
        ' exempt.
        If gravado < 0 Then gravado = 0
        If gravado > 0 Then
            IAG = IAG + Val(campo84) - exento1
            IAE = IAE + exento1
            XE7 = XE7 + exento1
            exeacum = exeacum + exento1
        Else
            IAE = IAE + Val(campo84)
            XE7 = XE7 + Val(campo84)
            exeacum = exeacum + Val(campo84)
        End If
2731:
        ' The amount at position 60 is exempt up to 30 times campo313 and taxable beyond that; for
        ' example, 3500 with campo313 100 gives 3000 exempt in XE1 and 500 taxable. The cap is
        ' checked again per employee at 3081.
        If GRAEXE = "S" Then
            IAG = IAG + Val(campo60)
        Else
            If Val(campo60) > Val(campo313) * 30 Then
                IAG = IAG + Val(campo60) - Val(campo313) * 30
                IAE = IAE + Val(campo313) * 30
                XE1 = XE1 + Val(campo313) * 30
                exeacum = exeacum + Val(campo313) * 30
            Else
                IAE = IAE + Val(campo60)
                XE1 = XE1 + Val(campo60)
                exeacum = exeacum + Val(campo60)
            End If
        End If
2740:
        ' The amounts at 374, 386 and 398 share one exempt cap, which needs the seniority days
        ' worked out at 4670; that code returns to 2751.
        If Val(campo374) + Val(campo386) + Val(campo398) <= 0 Then GoTo 2770
2750:
        cero1 = 0
        GoTo 4670
2751:
        ' diaslim counts 365 days once diasanio passes 182. exag and exvac are rounded to cents
        ' with Int(x * 100 + 0.5) / 100; for example, diaslim 365 and campo313 100 give exag 9000.
        If diasanio > 182 Then
            diaslim = 365
        Else
            diaslim = diasanio
        End If
        factor1 = 0.2465753424657534
        exag = Int(factor1 * diaslim * (Val(campo313) * 100) + 0.5) / 100
        exvac = Int(diasvac * 90 * (Val(campo313) * 100) + 0.5) / 100
        extope = exag + exvac
2760:
        If GRAEXE = "S" Then
            IAG += Val(campo374) + Val(campo386) + Val(campo398)
        Else
            If Val(campo374) + Val(campo386) + Val(campo398) > extope Then
                IAG = IAG + (Val(campo374) + Val(campo386) + Val(campo398)) - extope
                IAE = IAE + extope
                XE6 = XE6 + extope
                exeacum = exeacum + extope
            Else
                IAE += Val(campo374) + Val(campo386) + Val(campo398)
                XE6 += Val(campo374) + Val(campo386) + Val(campo398)
                exeacum += Val(campo374) + Val(campo386) + Val(campo398)
            End If
        End If
2770:
        If GRAEXE = "S" Then
            IAG = IAG + Val(campo258)
        Else
            ' The amounts at 258 and 96 are each exempt up to 15 times campo313, going to XE2 and
            ' XE3. Both caps are checked again at 3082 and 3083.
            If Val(campo258) > Val(campo313) * 15 Then
                IAG = IAG + Val(campo258) - Val(campo313) * 15
                IAE = IAE + Val(campo313) * 15
                XE2 = XE2 + Val(campo313) * 15
                exeacum = exeacum + Val(campo313) * 15
            Else
                IAE = IAE + Val(campo258)
                XE2 = XE2 + Val(campo258)
                exeacum = exeacum + Val(campo258)
            End If
        End If
2780:
        If GRAEXE = "S" Then
            IAG = IAG + Val(campo96)
        Else
            If Val(campo96) > Val(campo313) * 15 Then
                IAG = IAG + Val(campo96) - Val(campo313) * 15
                IAE = IAE + Val(campo313) * 15
                XE3 = XE3 + Val(campo313) * 15
                exeacum = exeacum + Val(campo313) * 15
            Else
                IAE = IAE + Val(campo96)
                XE3 = XE3 + Val(campo96)
                exeacum = exeacum + Val(campo96)
            End If
        End If
2790:
        If GRAEXE = "S" Then
            IAG = IAG + Val(campo72)
        Else
            ' The exempt limit is campo313 times horasext, where horasext = campo72 / 0.25 /
            ' campo297. For example, campo72 150 and campo297 200 give 3, a cap of 300 with
            ' campo313 100, so all 150 is exempt in XE5.
            If Val(campo72) > 0 Then
                horasext = Val(campo72) / 0.25 / Val(campo297)
            Else
                horasext = 0
            End If
            If Val(campo72) > Val(campo313) * horasext Then
                IAG = IAG + Val(campo72) - Val(campo313) * horasext
                IAE = IAE + Val(campo313) * horasext
                XE5 = XE5 + Val(campo313) * horasext
                exeacum = exeacum + Val(campo313) * horasext
            Else
                IAE = IAE + Val(campo72)
                XE5 = XE5 + Val(campo72)
                exeacum = exeacum + Val(campo72)
            End If
        End If
27901:
        ' The amount at 246 gets its own cap only when the first perception title in TSA1 begins
        ' with PRODUCTI.
        If GRAEXE = "S" Then GoTo 2800
        If Not (Val(campo246) > 0 And Microsoft.VisualBasic.Left(TSA1, 8) = "PRODUCTI") Then GoTo 2800
2791:
        ' The full amount is first removed from IAG because 2722 adds it back in full, leaving
        ' only the excess over 15 times campo313 taxable. For example, 2000 with campo313 100
        ' gives -2000 + 500 here and +2000 at 2722, so 500 is taxable and 1500 is exempt in XE7.
        IAG = IAG - Val(campo246)
        If Val(campo246) > Val(campo313) * 15 Then
            IAG = IAG + Val(campo246) - Val(campo313) * 15
            IAE = IAE + Val(campo313) * 15
            XE7 = XE7 + Val(campo313) * 15
            exeacum = exeacum + Val(campo313) * 15
        Else
            IAE = IAE + Val(campo246)
            XE7 = XE7 + Val(campo246)
            exeacum = exeacum + Val(campo246)
        End If
2800:
        ' Control passes through 2722, then the overtime split at 9270, and returns at 2724
        ' because ret2 is 2.
        GoTo 2722
2723:
        IAG += Val(campo180) + Val(campo234) - exhe
        IAE = IAE + Val(campo222) + Val(campo246)
        XE7 += Val(campo222) + Val(campo246)
        GoTo 2801
2722:
        ' These perceptions are added to IAG in full, with no exempt part.
        IAG += Val(campo120) + Val(campo36) + Val(campo222) + Val(campo246) + Val(campo438) + Val(campo48)
        ret2 = 2
        GoTo 9270
2724:
        ' exhe, the exempt overtime worked out at 9270, is taken out of the taxable overtime here
        ' and split at 2801.
        IAG += Val(campo180) + Val(campo234) - exhe
2801:
        ' exeacum has collected this record's exempt amounts since 2730 and has been used for
        ' salmens at 9270, so it is cleared before the next record.
        exeacum = 0
        If GRAEXE = "S" Then
            IAG = IAG + exhe
        Else
            ' Exempt overtime is capped at 5 times campo313 per week counted in semanas, and the
            ' excess is added back to IAG.
            If exhe > Val(campo313) * 5 * semanas Then
                IAG = IAG + exhe - Val(campo313) * 5 * semanas
                IAE = IAE + Val(campo313) * 5 * semanas
                XE4 = XE4 + Val(campo313) * 5 * semanas
            Else
                IAE = IAE + exhe
                XE4 = XE4 + exhe
            End If
        End If
2930:
        ' The key is remembered so the next record can tell whether it belongs to the same
        ' employee.
        claveant = Mid(NUMERO12, 1, 4)
        vlc = 1
        SACUM = 1
        acum2 = 0
2940:
        vlc = 1
2950:
        ProgressBar1.Value = RC
        RC = RC + 1
        GoTo 2480
2960:
        ' A missing leaving date is replaced by the report end date in day-month-year order.
        If fecbaja = "000000" Or fecbaja = "      " Then
            fecbaja = Microsoft.VisualBasic.Right(CT23, 2) + Mid(CT23, 3, 2) + Microsoft.VisualBasic.Left(CT23, 2)
        End If
3060:
        ' When the hire year is later than the start year, the period runs from the first record's
        ' start to the last end date. Two-digit years up to 25 are read as 20xx and others as
        ' 19xx.
        If Microsoft.VisualBasic.Right(fecalta, 2) > Microsoft.VisualBasic.Left(CT22, 2) Then
            fecalta = perini
            fecbaja = fechafin
        End If
        If Microsoft.VisualBasic.Right(fecalta, 2) <= "25" Then
            siglo1 = "20"
        Else
            siglo1 = "19"
        End If
        If Microsoft.VisualBasic.Right(anio, 2) <= "25" Then
            siglo2 = "20"
        Else
            siglo2 = "19"
        End If
        If Microsoft.VisualBasic.Right(fecbaja, 2) <= "25" Then
            siglo3 = "20"
        Else
            siglo3 = "19"
        End If
        anioalta = siglo1 + Microsoft.VisualBasic.Right(fecalta, 2)
        anioact = siglo2 + Microsoft.VisualBasic.Right(anio, 2)
        aniobaja = siglo3 + Microsoft.VisualBasic.Right(fecbaja, 2)
        ' A hire before the current year starts the period at the report's start day and month,
        ' and a leaving date after it ends the period at the report's end day and month, both with
        ' the current year.
        If anioalta < anioact Then
            fecalta = Microsoft.VisualBasic.Right(CT22, 2) + Mid(CT22, 3, 2) + Microsoft.VisualBasic.Right(anio, 2)
        End If
        If aniobaja > anioact Then
            fecbaja = Microsoft.VisualBasic.Right(CT23, 2) + Mid(CT23, 3, 2) + Microsoft.VisualBasic.Right(anio, 2)
        End If
        If OPCION = 2 Then GoTo 3065
        List1.Items.Add(Microsoft.VisualBasic.Left(TNOM2, 4) + " " + nombre + Space(5) + Microsoft.VisualBasic.Left(fecalta, 2) + "/" + Mid(fecalta, 3, 2) + "/" + Microsoft.VisualBasic.Right(fecalta, 2) + " A " + Microsoft.VisualBasic.Left(fecbaja, 2) + "/" + Mid(fecbaja, 3, 2) + "/" + Microsoft.VisualBasic.Right(fecbaja, 2))
        GoTo 3081
3065:
        numlin3 = numlin3 + NUMERO31
        ' TNOM2 still holds the master record of the employee being emitted, because a new key is
        ' looked up only after this block, when fin1 2 returns to 2560.
        e1.Graphics.DrawString(letrascin + Microsoft.VisualBasic.Left(TNOM2, 4) + " " + nombre, fuente23, Brushes.Black, posx, numlin3)
3066:
3081:
        ' Each exempt cap is reduced by the same-year amounts from records before the report
        ' start, and any excess moves to taxable. For example, campo313 100 and acum60 1000 leave
        ' lim1 at 2000, so XE1 3000 becomes 2000 and 1000 goes to IAG. campo313 keeps the value of
        ' the most recent in-range record read.
        lim1 = Val(campo313) * 30 - acum60
        If lim1 < 0 Then lim1 = 0
        If XE1 > lim1 Then
            IAG = IAG + XE1 - lim1
            IAE -= XE1 - lim1
            XE1 = lim1
        End If
3082:
        lim2 = Val(campo313) * 15 - acum258
        If lim2 < 0 Then lim2 = 0
        If XE2 > lim2 Then
            IAG = IAG + XE2 - lim2
            IAE -= XE2 - lim2
            XE2 = lim2
        End If
3083:
        lim3 = Val(campo313) * 15 - acum96
        If lim3 < 0 Then lim3 = 0
        If XE3 > lim3 Then
            IAG = IAG + XE3 - lim3
            IAE -= XE3 - lim3
            XE3 = lim3
        End If
        ' Each amount is formatted into cad and copied out, and only the rightmost 9 characters of
        ' each go to List1.
        cifra = IAG
        largo = 11
        NUMEROS(cad, cifra, largo)
        impgrav = cad
        cifra = XE1
        largo = 11
        NUMEROS(cad, cifra, largo)
        impxe1 = cad
        cifra = XE2
        largo = 11
        NUMEROS(cad, cifra, largo)
        impxe2 = cad
        cifra = XE3
        largo = 11
        NUMEROS(cad, cifra, largo)
        impxe3 = cad
        cifra = XE4
        largo = 11
        NUMEROS(cad, cifra, largo)
        impxe4 = cad
        cifra = XE5
        largo = 11
        NUMEROS(cad, cifra, largo)
        impxe5 = cad
        cifra = XE6
        largo = 11
        NUMEROS(cad, cifra, largo)
        impxe6 = cad
        cifra = XE7
        largo = 11
        NUMEROS(cad, cifra, largo)
        impxe7 = cad
        cifra = IAG + (XE1 + XE2 + XE3 + XE4 + XE5 + XE6 + XE7)
        largo = 11
        NUMEROS(cad, cifra, largo)
        imptot = cad
        If OPCION = 2 Then GoTo 3095
3090:
        List1.Items.Add(Space(6) + Microsoft.VisualBasic.Right(impgrav, 9) + Microsoft.VisualBasic.Right(impxe1, 9) + Microsoft.VisualBasic.Right(impxe2, 9) + Microsoft.VisualBasic.Right(impxe3, 9) + Microsoft.VisualBasic.Right(impxe4, 9) + Microsoft.VisualBasic.Right(impxe5, 9) + Microsoft.VisualBasic.Right(impxe6, 9) + Microsoft.VisualBasic.Right(impxe7, 9) + Microsoft.VisualBasic.Right(imptot, 9))
        GoTo 3100
3095:
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + "     " + Microsoft.VisualBasic.Left(fecalta, 2) + "-" + Mid(fecalta, 3, 2) + "-" + Microsoft.VisualBasic.Right(fecalta, 2) + " A " + Microsoft.VisualBasic.Left(fecbaja, 2) + "-" + Mid(fecbaja, 3, 2) + "-" + Microsoft.VisualBasic.Right(fecbaja, 2) + Space(1) + If(CALCANUAL, ISRANUAL(IAG, anio), impgrav + impxe1 + impxe2 + impxe3 + impxe4 + impxe5 + impxe6 + impxe7 + imptot), fuente23, Brushes.Black, posx, numlin3)
3100:
        ' The employee's figures are added to the report totals. These are not declared here, so
        ' they keep their values across page calls.
        TIAG = TIAG + IAG
        TXE1 = TXE1 + XE1
        TXE2 = TXE2 + XE2
        TXE3 = TXE3 + XE3
        TXE4 = TXE4 + XE4
        TXE5 = TXE5 + XE5
        TXE6 = TXE6 + XE6
        TXE7 = TXE7 + XE7
        TIAE = TIAE + IAE
3140:
        acum96 = 0
        acum60 = 0
        acum258 = 0
        IAE = 0
        IAG = 0
        acu31 = 0
        acu30 = 0
        acu29 = 0
        acu28 = 0
3150:
        acum96 = 0
        acum60 = 0
        acum258 = 0
        acu27 = 0
        diasacum = 0
        acu26 = 0
        acu25 = 0
        acu24 = 0
        acu23 = 0
        acu22 = 0
        acu21 = 0
        acu20 = 0
        acu19 = 0
        acu18 = 0
        acu17 = 0
        anioini = 0
        aniofin = 0
        acu16 = 0
        acu15 = 0
        XE1 = 0
        XE2 = 0
        XE3 = 0
        XE4 = 0
        XE5 = 0
        XE6 = 0
        XE7 = 0
        XE8 = 0
        acu14 = 0
        acu13 = 0
        acu12 = 0
        acu11 = 0
        acu10 = 0
        acu9 = 0
        acu8 = 0
        acu7 = 0
        acu6 = 0
        acu5 = 0
        acu4 = 0
        acu3 = 0
        acu2 = 0
        acu1 = 0
3160:
        tot1 = tot1 + sub1
        tot2 = tot2 + sub2
        tot3 = tot3 + sub3
        ' Each employee takes two lines of the page budget. ret3 1 makes 3441 continue at 3180
        ' after the page check.
        re = re + 2
        pasada = 1
        ret3 = 1
        GoTo 3440
3180:
        ' fin1 1 means the data ended, so the totals follow. fin1 2 means a new key was found, and
        ' its first record is processed at 2560.
        If fin1 = 1 Then GoTo 3190
        If fin1 = 2 Then GoTo 2560
3190:
        If OPCION = 2 Then GoTo 3191
        List1.Items.Add(Space(80))
        GoTo 3192
3191:
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + " ", fuente23, Brushes.Black, posx, numlin3)
3192:
        cifra = TIAG
        largo = 11
        NUMEROS(cad, cifra, largo)
        totgrav = cad
        cifra = TXE1
        largo = 11
        NUMEROS(cad, cifra, largo)
        totxe1 = cad
        cifra = TXE2
        largo = 11
        NUMEROS(cad, cifra, largo)
        totxe2 = cad
        cifra = TXE3
        largo = 11
        NUMEROS(cad, cifra, largo)
        totxe3 = cad
        cifra = TXE4
        largo = 11
        NUMEROS(cad, cifra, largo)
        totxe4 = cad
        cifra = TXE5
        largo = 11
        NUMEROS(cad, cifra, largo)
        totxe5 = cad
        cifra = TXE6
        largo = 11
        NUMEROS(cad, cifra, largo)
        totxe6 = cad
        cifra = TXE7
        largo = 11
        NUMEROS(cad, cifra, largo)
        totxe7 = cad
        cifra = TIAG + (TXE1 + TXE2 + TXE3 + TXE4 + TXE5 + TXE6 + TXE7)
        largo = 11
        NUMEROS(cad, cifra, largo)
        totgen = cad
        cifra = TXE1 + TXE2 + TXE3 + TXE4 + TXE5 + TXE6 + TXE7
        largo = 11
        NUMEROS(cad, cifra, largo)
        totexe = cad
        ' porcgrav is the taxable share of all amounts as a percentage; for example, TIAG 300 and
        ' TIAE 700 give 30.
        cifra = TIAG / (TIAG + TIAE) * 100
        largo = 11
        NUMEROS(cad, cifra, largo)
        porcgrav = cad
        cifra = Val(anio) + 1
        aniosig = Str(cifra)
        If Microsoft.VisualBasic.Right(aniosig, 2) <= "25" Then
            siglo4 = "20"
        Else
            siglo4 = "19"
        End If
        If OPCION = 2 Then GoTo 3195
        ' On screen the seven exempt totals are split over two lines: the even-numbered ones on
        ' the first line and the odd-numbered ones on the second.
        List1.Items.Add("TOT=" + totgrav + Space(7) + totxe2 + Space(7) + totxe4 + Space(7) + totxe6 + Space(7) + totgen)
        List1.Items.Add("      " + Space(7) + totxe1 + Space(7) + totxe3 + Space(7) + totxe5 + Space(7) + totxe7)
        List1.Items.Add("EXENTO" + Space(88) + totexe)
        List1.Items.Add(Space(80))
3193:
        GoTo 3200
3195:
        numlin3 = numlin3 + NUMERO31
        e1.Graphics.DrawString(letrascin + Space(17) + "TOTAL = " + If(CALCANUAL, COLUMNAS(TIAG, TM1, TXE8, TM2, TM3), totgrav + totxe1 + totxe2 + totxe3 + totxe4 + totxe5 + totxe6 + totxe7 + totgen), fuente23, Brushes.Black, posx, numlin3)
        numlin3 = numlin3 + NUMERO31
        If Not CALCANUAL Then e1.Graphics.DrawString(letrascin + Space(17) + "EXENTO= " + Space(88) + totexe, fuente23, Brushes.Black, posx, numlin3)
        ' The totals take two more lines. After the page check, ret3 2 leads to 3200, which ends
        ' the report, advances the page number and deletes the scratch file.
        re = re + 2
        ret3 = 2
        GoTo 3440
3197:
3200:
        re = 0
        HO = HO + 1
        FileClose()
        Kill(La400.Text + "NOMAS" + NUMERO1 + ".TXT")
        GoTo 15000
3210:
        ' Master records are searched forward from JD, which is not rewound between employees. A
        ' key is therefore found only when the master file lists employees in the same order as
        ' the scratch file, and a key not found sends the record on to 2950.
        If JD > LOF(2) / 600 Then GoTo 2950
3220:
        FileGet(2, TNOM2, JD, True)
3230:
        If Microsoft.VisualBasic.Left(TNOM2, 4) <> Microsoft.VisualBasic.Left(NUMERO12, 4) Then GoTo 3420
3240:
        ' The name is built from positions 6-27 and 127-141, with every $ turned into a space.
        nombrebuf = Mid(TNOM2, 6, 22) + Mid(TNOM2, 127, 15)
        For k1 = 1 To Len(nombrebuf)
            If Mid(nombrebuf, k1, 1) = "$" Then Mid(nombrebuf, k1, 1) = " "
        Next k1
        nombre = nombrebuf
        clavereg = Mid(TNOM2, 28, 10) + Mid(TNOM2, 124, 3)
        cad = Mid(TNOM2, 38, 11)
3250:
        ' Characters 5-6 of each date are its year. Any leaving year above 00 marks tipo B, and no
        ' leaving year together with a hire year of 89 or later marks tipo A.
        fecalta = Mid(TNOM2, 73, 6)
        fecbaja = Mid(TNOM2, 117, 6)
3280:
        If Mid(fecalta, 5, 2) < "89" Then
            mesalta = "  "
        Else
            mesalta = Mid(fecalta, 3, 2)
        End If
3290:
        If Mid(fecbaja, 5, 2) > "00" Then
            tipo = "B"
            mesbaja = Mid(fecbaja, 3, 2)
        Else
            tipo = " "
            mesbaja = "  "
        End If
3300:
        If Mid(fecbaja, 5, 2) = "00" And Mid(fecalta, 5, 2) >= "89" Then tipo = "A"
3310:
        If tipo = "B" Then contb = contb + 1
3320:
        If tipo = "A" Then conta = conta + 1
3330:
        anioref = "89"
3340:
        If Mid(fecalta, 5, 2) < "89" And tipo = " " Then anioref = "  "
3350:
        contreg = contreg + 1
3390:
        io = 0
3400:
        ' io 0 records that this employee's master record is loaded, and the calculation resumes
        ' at 2720.
        GoTo 2720
3420:
        JD = JD + 1
        GoTo 3210
3440:
        ' Past the line budget linea4, the page closes and HasMorePages asks for another call.
        ' When an employee block was just emitted, the read position steps back one, so the record
        ' that started the next employee is read again on the next page.
        If re > linea4 And ret3 = 1 Then
            RC = RC - 1
            e1.HasMorePages = True
            GoTo 15000
        End If
        If re > linea4 Then
            e1.HasMorePages = True
            GoTo 15000
        End If
3441:
        If ret3 = 1 Then GoTo 3180
        If ret3 = 2 Then GoTo 3197
4670:
        ' For the seniority count, the hire date at position 73 and the record end date get
        ' four-digit years (up to 25 means 20xx). anios1 counts the whole years strictly between
        ' them; for example, years 3 apart give 2.
        fecalta = Mid(TNOM2, 73, 6)
        salario1 = Val(Mid(TNOM2, 49, 12))
4680:
        salario7 = Int(salario1 * 7 / 6 + 0.5)
        If Microsoft.VisualBasic.Right(fecalta, 2) <= "25" Then
            siglo1 = "20"
        Else
            siglo1 = "19"
        End If
        fecalta = Microsoft.VisualBasic.Left(fecalta, 4) + siglo1 + Microsoft.VisualBasic.Right(fecalta, 2)
        If Microsoft.VisualBasic.Right(fecfin2, 2) <= "25" Then
            siglo1 = "20"
        Else
            siglo1 = "19"
        End If
        fecfin2 = Microsoft.VisualBasic.Left(fecfin2, 4) + siglo1 + Microsoft.VisualBasic.Right(fecfin2, 2)
4700:
        anioini = Val(Microsoft.VisualBasic.Right(fecalta, 4))
        aniofin = Val(Microsoft.VisualBasic.Right(fecfin2, 4))
4710:
        anios1 = aniofin - anioini - 1
4720:
        If anios1 < 0 Then GoTo 4810
4730:
        ' diasini counts from the hire day to the end of its year, and diasfin from the start of
        ' the end year to the end day. Both come from DIAMES1's two results for the month.
        mesx = Val(Mid(fecalta, 3, 2))
        DIAMES1(mesx, diaacum, diasmesx)
        diaini = diaacum - (diasmesx - Val(Microsoft.VisualBasic.Left(fecalta, 2)))
4740:
        mesx = 12
        DIAMES1(mesx, diaacum, diasmesx)
        diafin = diaacum - (diasmesx - 31)
4750:
        diasini = diafin - diaini + 1
4770:
        mesx = 1
        DIAMES1(mesx, diaacum, diasmesx)
        diaini = diaacum - (diasmesx - 1)
4780:
        mesx = Val(Mid(fecfin2, 3, 2))
        DIAMES1(mesx, diaacum, diasmesx)
        diafin = diaacum - (diasmesx - Val(Microsoft.VisualBasic.Left(fecfin2, 2)))
4790:
        diasfin = diafin - diaini + 1
4800:
        diastot = Int(anios1 * 365) + diasini + diasfin
4810:
        ' When the hire month and day fall later in the year than the end month and day, the days
        ' are 365 per whole year between plus both partial years. Otherwise 4850 starts from
        ' Int((anios1 + 1) * 365.25), for example 1095 for anios1 2, and adds the days from the
        ' hire date's place in the year to the end date's.
        If Mid(fecalta, 3, 2) + Mid(fecalta, 1, 2) > Mid(fecfin2, 3, 2) + Mid(fecfin2, 1, 2) Then
            diastot = Int(anios1 * 365) + diasini + diasfin
        Else
            diastot = Int((anios1 + 1) * 365.25)
            GoTo 4850
        End If
4820:
        diasanio = diastot
        aniosant = diasanio / 365
        ' Vacaciones fills diasvac from the years of service. diasvac drops by one for any
        ' positive day count, and a diasanio above 365 is replaced by the days within the final
        ' year, kept as text in CTA2.
        Vacaciones(aniosant, diasvac, prima)
        CTA2 = CStr(diasini + diasfin)
4830:
        If diasanio > 0 Then diasvac = diasvac - 1
4840:
        If diasanio > 365 Then diasanio = CDbl(CTA2)
        GoTo 4891
4850:
        mesx = Val(Mid(fecalta, 3, 2))
        DIAMES1(mesx, diaacum, diasmesx)
        diaini = diaacum - (diasmesx - Val(Microsoft.VisualBasic.Left(fecalta, 2)))
4860:
        mesx = Val(Mid(fecfin2, 3, 2))
        DIAMES1(mesx, diaacum, diasmesx)
        diafin = diaacum - (diasmesx - Val(Microsoft.VisualBasic.Left(fecfin2, 2)))
4870:
        diasanio = diastot + (diafin - diaini + 1)
        diasn = diasanio
        aniosant = diasanio / 365
        Vacaciones(aniosant, diasvac, prima)
        CTA2 = CStr(diafin - diaini + 1)
4880:
        If diasanio > 0 Then diasvac = diasvac - 1
4890:
        If diasanio > 365 Then diasanio = CDbl(CTA2)
4891:
        GoTo 2751
9270:
        ' This splits the record's overtime. diasb is the day count, with zero raised to 1. For
        ' weekly (S) and fortnightly (Q) periods, salmens projects pay minus exempt amounts to a
        ' month; for example, S with diasperiodo 7, diasb 7 and 1400 gives 200 a day and 6083.33
        ' after multiplying by 30.416666666666668 and rounding to cents. Other period types leave
        ' salmens unchanged.
        tipo1 = Mid(TNOM2, 79, 1)
        sal297b = Val(Mid(NUMERO12, 297, 8))
        diasb = Val(Mid(NUMERO12, 18, 8))
        If diasb = 0 Then diasb = 1
        sumap = Val(campo222) + Val(campo36) + Val(campo246) + Val(campo438) + Val(campo258) + Val(campo60) + Val(campo48) + Val(campo96) + Val(campo72) + Val(campo501) + Val(campo509) + Val(campo517) + Val(campo84b) + Val(campo270b) + Val(campo374) + Val(campo386) + Val(campo398)
        If tipoper = "S" Then
            salmens = (Val(campo120) + sumap - exeacum) / (diasb * (7 / diasperiodo))
            salmens = Int(salmens * 30.416666666666668 * 100 + 0.5) / 100
        End If
        If tipoper = "Q" Then
            salmens = (Val(campo120) + sumap - exeacum) / (diasb * (15 / diasperiodo))
            salmens = Int(salmens * 30.416666666666668 * 100 + 0.5) / 100
        End If
        ' semanas ends as the digit at position 196, raised to 1 when it is zero or less. It
        ' multiplies the caps below and at 2801.
        semanas = CStr(Int(Val(dias1) / 7))
        semanas = CStr(1)
        semanas = CStr(Val(Mid(NUMERO12, 196, 1)))
        If semanas <= 0 Then semanas = CStr(1)
        exento3 = 0
        excedente = 0
        ' tope9 is 9 hours per week at twice campo213 / 8, and impdob and imptri price the double
        ' and triple hours the same way. For example, campo213 400 and one week give tope9 900,
        ' and 3 double hours cost 300.
        tope9 = Int(9 * semanas * (2 * (Val(campo213) / 8)) * 100) / 100
9271:
        horasdob = Val(horas2)
        impdob = Int(horasdob * (2 * (Val(campo213) / 8)) * 100 + 0.5) / 100
9272:
        horastri = Val(horas3)
        imptri = Int(horastri * (3 * (Val(campo213) / 8)) * 100 + 0.5) / 100
9273:
        ' tope9 is lowered to the total overtime when that total is smaller.
        totext = impdob + imptri + Val(campo234)
9274:
        If totext <= tope9 Then tope9 = totext
9275:
        ' Half of tope9 is exempt, capped at 5 times campo313 per week, and the whole tope9
        ' becomes exempt when salmens is at or below minimo * 365.25 / 12. The jump skips that
        ' raise for a record with no days and no monthly figure but with overtime.
        If GRAEXE = "S" Then GoTo 9276
        exento3 = tope9 / 2
        If exento3 > Val(campo313) * 5 * semanas Then
            exento3 = Val(campo313) * 5 * semanas
        End If
        If Val(dias1) = 0 And salmens = 0 And Val(horas2) + Val(campo234) > 0 Then GoTo 9276
        If salmens <= minimo * 365.25 / 12 Then exento3 = tope9
9276:
        ' exento3 is clipped to the overtime without campo234, and the difference is kept in
        ' excedente, so in both branches exhe ends equal to exento3 as it stood before this test.
        ' grav9 is the taxable rest.
        If exento3 > totext - Val(campo234) Then
            excedente = exento3 - (totext - Val(campo234))
            grav9 = totext - Val(campo234) - (exento3 - excedente)
            exento3 = exento3 - excedente
        Else
            grav9 = totext - Val(campo234) - exento3
            excedente = 0
        End If
9450:
        exhe = exento3 + excedente
9451:
        ' ret2 2, set at 2722, returns to 2724.
        If ret2 = 1 Then GoTo 2723
        If ret2 = 2 Then GoTo 2724
19000:
        ' When Combo5 is N the raw days are used as they are; otherwise the department's period
        ' length is first looked up in MSTDEP.
        If Combo5.Text = "N" Then diasp = diastrab : GoTo 19040
        rr = 1
        GoTo 20040
19001:
        diasperiodo = Val(diasper)
19010:
        ' Days are scaled to a whole period. Periods of one to seven days scale to 7 (6 worked in
        ' a 6-day period give 7), 10-day periods stay unchanged, and 13- or 15-day periods scale
        ' to 15 (13 of 13 give 15). Any other length leaves diasp and tipoper unchanged.
        If diasperiodo >= 1 And diasperiodo <= 6 Then
            diasp = 7 / diasperiodo * diastrab
            tipoper = "S"
        End If
19020:
        If diasperiodo = 10 Then
            diasp = 10 / diasperiodo * diastrab
            tipoper = "D"
        End If
19030:
        If diasperiodo = 13 Or diasperiodo = 15 Then
            diasp = 15 / diasperiodo * diastrab
            tipoper = "Q"
        End If
        If diasperiodo = 7 Then
            diasp = 7 / diasperiodo * diastrab
            tipoper = "S"
        End If
19040:
        GoTo 2561
20040:
        ' A department missing from MSTDEP leaves diasper unchanged, and the calculation continues
        ' with it.
        If rr > LOF(4) / 150 Then fas = 1 : GoTo 19001
20050:
        FileGet(4, RLSIMSS, rr, True)
20070:
        If Mid(RLSIMSS, 4, 2) <> depto Then GoTo 20110
20080:
        diasper = Mid(RLSIMSS, 132, 2)
        fas = 0
        GoTo 19001
20110:
        rr = rr + 1
        GoTo 20040
15000:
        ' Exits through 15000 and 16000 close all files, hide the progress bar and remove the
        ' duro292 marker, so the next page call or another user can go ahead.
        FileClose()
16000:
        List1.Focus()
        ProgressBar1.Visible = False
        If Dir(La400.Text + "duro292" + NUMERO1 + ".txt") <> "" Then
            Kill(La400.Text + "duro292" + NUMERO1 + ".txt")
        End If
11112:
    End Sub
End Class
