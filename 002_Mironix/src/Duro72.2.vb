' Computes and lists a proportional year-end bonus (headed "Aguinaldos") for each active employee
' in the payroll master, either on screen in List1 or drawn on printed pages. RUTINA first takes a
' per-company lock, then checks the payroll date in Text1 and loads settings from text files. It
' then walks the employee records in order. For each employee it uses binary and linear searches
' over fixed-width random-access files and, when sua.mdb exists, the SUA MOVTOS table to find the
' days counted in the year, and multiplies them into the bonus. The fields R, HO, TOT and REC,
' which the method uses but does not declare, carry the employee position, the page number, the
' running total and the export record number from one page call to the next. Control moves by
' numbered labels and GoTo, so jumps return to fixed labels rather than to the caller.
Partial Friend Class duro72
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per printed page, with e1 as the page to draw on. RECORD1.TXT decides the mode:
    ''' with REGIS 0 it fills List1 instead of drawing. Text1 is the payroll date as DDMMYY, Text2
    ''' is an optional two-digit department filter, Text3 is the bonus days (default 15), and Combo1
    ''' "S" selects another salary column.
    ''' </summary>
    Private Sub RUTINA(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim SACF00 As String
        Dim DIASAJ As Double
        Dim FECNOM, Y99 As String
        Dim AB As Double
        Dim SACF34 As String
        Dim DIASINC, SACF98, SACF8 As Double
        Dim SAHO, CDTOT As String
        Dim LIMITE, ESE, MAR, BFV, AV, FV, PRIMAV, MINFON, CUOTASIN, MATTRA, ASIMAT, GASTO, PLUS1, DPTO, DDP, DPAT, ABO, PS, SALINT, IES, AHORRO, DDCFTAR, SPESO, SDIAS, CUOTA2, CUOTA1, NFON, CHT1, CHD, CHN, CHT, CDT1, CDT, NPER, EXTRA, met, CDTO As Double
        Dim DEPTO As String
        Dim FACT, SAL, SALEJ, TOTRAB As Double
        Dim TEXT92 As String
        Dim mdp11, GRADIAS, PASO, HOJA1, MAYO, SUCU1, DIASFEB, TOTCOM As Double
        Dim SUADOS As String
        Dim GENPRE As Double
        Dim REGPAT As String
        Dim PREPUN, PREASI As Double
        Dim Y, ZAH, AG, AH, AI As String
        Dim CUENT, GRUPO As Double
        Dim MCIA As String
        Dim REGIS As Double
        Dim DIA, CIA As String
        Dim p, Q As Double
        Dim FONTNAME As String
        Dim fontsua, fontsubtot, fontnom, fontimp, fonttitu, fonttotal, fontatras, fonttitulo As Single
        Dim color1, color2, color3, color4, color5, color6, color7, color8, color9, color10, altoumanu As Single
        Dim SACF000 As Double
        Dim CU99, FECNOM2, SACS19 As String
        Dim DIASPER As Object
        Dim DIAS92 As Double
        Dim DIAS91 As Object
        Dim ANO1 As Double
        Dim FECHA, FECBA, FECAL As String
        Dim SACF17, SACF16, SACF21, SACF20 As Double
        Dim SACF18 As String
        Dim SACF19 As Double
        Dim SACF28 As String
        Dim SACF29 As Double
        Dim SACF30 As String
        Dim SACF32, SACF62, SACF31, DIAS99, DIAS01, ZA1, MES2, DIAINI, PASO2, SACF99, TRASLAPE As Double
        Dim SACF15, SACF60 As String
        Dim BANDA As Double
        Dim SACF27 As String
        Dim SACF33 As Double
        Dim SACF12, SACF13, SACF11 As String
        Dim BANA As Double
        Dim ESPACIOS6, ESPACIOS7, ESPACIOS8, ESPACIOS9 As String
        Dim Ct1 As Double
        Dim ESPACIOS4, SUPUESTO, ESPACIOS5, CGRADEL, CLAVE2, REGMOV As String
        Dim A2, A3, T20, T17, T11, T4 As Double
        Dim SDI2, SDI, CALC, FEC, COL As String
        Dim CLIMITE, CESE, CMAR, CBFV, CAV, CFV, CPRIMAV, CMINFON, CCUOTASIN, CMATTRA, CASIMAT, CGASTO, CPLUS1, CDPTO, CDDP, CDPAT, CABO, CPS, CSALINT, CIES, CAHRRO, cctar, CSPESO, cdiasp, CIMSS As String
        Dim IMSS As Double
        Dim CINFA As String
        Dim INFA As Double
        Dim CINFO As String
        Dim INFO As Double
        Dim CCUOTA2, CCUOTA1, CTOD, CFON, CHTR, CHAD, CHNO, chor, cdia, ccam, Cper, CEXTRA, CNON, CVAR, CCALDEP, CFACT, CTOT, cins, CSUC, CTOTRAB As String
        Dim FECHA10, FECHA18, FECHA08, caldep As String
        Dim SACIMSS, SACTotal, SACOSDEP, SACFADE, SACOSEJ, SACFACT, SACDIAS As String
        Dim NUM99, smdp8, mdp12, mdp10, mdp9, mdp8 As Double
        Dim FECHA14 As String
        Dim SAI, SALEJ2 As Double
        Dim FECHA20, FCT As String
        Dim NUM As Double
        Dim FECHA09, ESPACIOS99, ESPACIOS999 As String
        Dim DIAS90 As Double
        Dim ESPACIOS0, ESPACIOS1, ESPACIOS2, ESPACIOS3 As String
        Dim CUENT1, DIASANO, DIA3, DIA2, DIA1 As Double
        Dim AP As String
        Dim TOTDEPAR, CONT2, CONT1, CTD, CDEP As Double
        Dim CM, B10, A10, CMES9, XMES90, DIA0, CMES90, comple As String
        Dim posicion, posi9, MESTOT As Double
        Dim DIREC2, DIREC1, DIREC, RFC, CLIENTE, RAZON, CAL2, CAL As String
        Dim Z1, w, Z As Double
        Dim CLAVE, FECNOMINA, MOV11, VALBAJA As String
        Dim A22, ANIO, bisi As Double
        Dim NOMB As String
        Dim x As Double
        Dim m As Double

        ' MCIA.TXT in the current directory holds the company code that is appended to every
        ' per-company file name below.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        ' This handler stays in force for the rest of the method, so any later runtime error also
        ' lands at 11111, which ends at 11112 and skips the cleanup block labelled 20.
        On Error GoTo 11111
        Dim mn1 As String = Space(5)
        mn1 = "Error"
        ' Writes and swaps the two errorred marker files five times; if another session holds them
        ' open, the write, Kill or Rename raises an error and control goes to the "another user"
        ' message.
        For m = 1 To 5
            FileOpen(1, ([La400].Text + "errorred" + MCIA + ".txt"), OpenMode.Random, , , 5)
            FilePut(1, mn1, 1, True)
            FileClose(1)
            FileOpen(1, ([La400].Text + "errorred1" + MCIA + ".txt"), OpenMode.Random, , , 5)
            FilePut(1, mn1, 1, True)
            FileClose(1)
            Kill([La400].Text + "errorred" + MCIA + ".txt")
            Rename([La400].Text + "errorred1" + MCIA + ".txt", [La400].Text + "errorred" + MCIA + ".txt")
        Next
        ' FileClose with no arguments closes every file number this method has open.
        FileClose()
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Waits until no duro722 lock file exists for this company, then creates one; the block
        ' labelled 20 deletes it when the method ends.
        If Dir([La400].Text + "duro722" + MCIA + ".txt") <> "" Then GoTo 1
        FileOpen(1, [La400].Text + "duro722" + MCIA + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Me.List1.Items.Clear()
15:
        FECNOMINA = Text1.Text
        ' FECHAS leaves p at zero for an accepted date; any other value rejects the date and
        ' returns focus to Text1.
        FECHAS(FECNOMINA, p)
        If p = 0 Then
        Else : MsgBox("La fecha de la Nomina esta incorrecta") : Text1.Focus() : GoTo 20
        End If
17:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, CIA)
        FileClose(1)
        FileOpen(1, [La400].Text + "FEDIA" + CIA + ".TXT", OpenMode.Input)
        Input(1, DIA)
        FileClose(1)
        ' The MIN1 file is chosen by the two-digit year in the FEDIA date and supplies AB, later
        ' scaled to IMSS as Int(AB + 0.5) / 100, so 10380.4 becomes 103.8.
        FileOpen(1, [La400].Text + "MIN1" + Microsoft.VisualBasic.Right(DIA, 2) + ".TXT", OpenMode.Input)
        Input(1, AB)
        FileClose(1)
        ' Both sides are two-digit strings, so string order equals numeric order; years "26" to
        ' "99" end the method silently, and lower years must match the FEDIA year.
        If Microsoft.VisualBasic.Right(Text1.Text, 2) > "25" Then
            FileClose() : GoTo 20
        Else
            If Microsoft.VisualBasic.Right(Text1.Text, 2) <> Microsoft.VisualBasic.Right(DIA, 2) Then
                MsgBox("El año no corresponde") : FileClose() : GoTo 20
            End If
        End If
        ' REGIS 0 means screen output, any other value means printing, and exactly 1 also writes
        ' export records to MOVTOS and calls CLASIFICAR at the end.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, REGIS)
        FileClose(1)
        FileOpen(1, [La400].Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, FONTNAME)
        FileClose(1)
        ' Of these values only color10 (the width of the left padding espa150), color5 (the line
        ' limit per page) and altoumanu (non-zero selects bold) are used below.
        FileOpen(1, [La400].Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, color1)
        Input(1, color2)
        Input(1, color3)
        Input(1, color4)
        Input(1, color5)
        Input(1, color6)
        Input(1, color7)
        Input(1, color8)
        Input(1, color9)
        Input(1, color10)
        Dim espa150 As String = Microsoft.VisualBasic.Space(color10)
        Input(1, altoumanu)
        FileClose(1)
        FileOpen(1, [La400].Text + "FONTS.TXT", OpenMode.Input)
        Input(1, fontsua)
        Input(1, fontsubtot)
        Input(1, fontnom)
        Input(1, fontimp)
        Input(1, fonttitu)
        Input(1, fonttotal)
        Input(1, fontatras)
        Input(1, fonttitulo)
        FileClose(1)

        Dim ENCABEZA As String = Space(150)
        Dim GUIO150 As String = Space(600)
        Dim Cad2 As String = Space(600)
        Dim cad3 As String = Space(600)
        Dim cadd4 As String = Space(600)
        Dim ESPACIOS As String = Space(150)
        Dim GUIO150A As String = Space(600)
        Dim GUIO130E As String = Space(600)
        Dim cad22 As String = Space(600)
        Dim mm As String = Space(325)
        Dim espa51 As String = Space(51)
        Dim posicionrepa As Single
        Dim Font6 As Font
        Dim margen, cc, v As Single

        ' In print mode, text is drawn 100 units left of the margin; posicionrepa starts one line
        ' down and grows by v, one font height, before every drawn line.
        If REGIS = 0 Then
        Else
10:
            margen = e1.MarginBounds.Left
            cc = e1.MarginBounds.Left - 100
            If altoumanu = 0 Then
                Font6 = New Font(FONTNAME, fonttitu, FontStyle.Regular)
            Else : Font6 = New Font(FONTNAME, fonttitu, FontStyle.Bold)
            End If
            posicionrepa = Font6.GetHeight(e1.Graphics)
            v = Font6.GetHeight(e1.Graphics)
        End If
41:
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        FileOpen(1, [La400].Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
        ' MSTDEP stays open as file 4 with 150-character records, keyed by the two characters at
        ' column 4, for the department searches at 3785, 8000 and 20040.
        FileOpen(4, [La400].Text + "MSTDEP" + MCIA + ".TXT", OpenMode.Random, , , 150)

        ' With a department in Text2, a binary search for it runs first; when that search gives up
        ' it sets CUENT and resumes at label 42, and when it finds the key it continues at 43.
        If Text2.Text = "" Then GoTo 45
        CLAVE = Text2.Text
        GoTo 3785
43:
        If CUENT = 1 Then CUENT = 0 : MsgBox("El Departamento no Existe.") : GoTo 20
45:
        ' AG and AH are zero-padded to two characters, so an empty Text2 gives "00", which later
        ' means every department.
        If Text3.Text = "" Then Text3.Text = 15
        AI = Text1.Text
        AH = Microsoft.VisualBasic.Right("00" + Text2.Text, 2)
        AG = Microsoft.VisualBasic.Right("00" + Text3.Text, 2)
        ' ZAH is fixed at "00", so CDEP is zero and the second bonus part (mdp11, mdp12) is zero
        ' in this method.
        ZAH = "00"
50:
        ' Y is 1 January of the payroll year as DDMMYY; DIA keeps this six-character form after Y
        ' is widened to DDMMYYYY further down.
        Y = "0101" + Microsoft.VisualBasic.Right(Text1.Text, 2)
        DIA = Y
        FileClose(1)
        Dim MATRIZ(100) As String
        Z = 1
50050:
        w = 1
        Z1 = 1
50081:
33:
        FileOpen(1, [La400].Text + "PREASI.TXT", OpenMode.Input)
        Input(1, PREASI)
        FileClose(1)
34:
        FileOpen(1, [La400].Text + "PREPUN.TXT", OpenMode.Input)
        Input(1, PREPUN)
        FileClose(1)
40:
        w = 1
        ' Reads the first 325-character company record; RAZON is its first 45 characters, and
        ' REGPAT takes 11 characters starting at column 86 for use as the employer key in the SUA
        ' query.
        FileOpen(1, [La400].Text + "CIA" + MCIA + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, mm, 1, True)
        CAL = Microsoft.VisualBasic.Left(mm, 155)
        CAL2 = Microsoft.VisualBasic.Right(mm, 70)
        FileClose(1)
        RAZON = Microsoft.VisualBasic.Left(CAL, 45)
        CLIENTE = Microsoft.VisualBasic.Mid(CAL, 58, 15)
        RFC = Microsoft.VisualBasic.Mid(CAL, 86, 14)
        DIREC = Microsoft.VisualBasic.Mid(CAL, 114, 15)
        DIREC1 = Microsoft.VisualBasic.Mid(CAL, 142, 45)
        DIREC2 = Microsoft.VisualBasic.Mid(CAL, 198, 15)
        REGPAT = REGPAT + Microsoft.VisualBasic.Mid(RFC, 1, 11)
42:
        FileOpen(1, [La400].Text + "GENPRE" + MCIA + ".TXT", OpenMode.Input)
        Input(1, GENPRE)
        FileClose(1)
        ' SUADOS names the folder of sua.mdb; an empty file is recreated holding "C:", so the
        ' Input below always finds a value.
        FileOpen(1, [La400].Text + "SUADOS" + MCIA + ".TXT", OpenMode.Random, , , 2)
        If LOF(1) = 0 Then
            FileClose(1) : Kill([La400].Text + "SUADOS" + MCIA + ".TXT") : FileOpen(1, [La400].Text + "SUADOS" + MCIA + ".TXT", OpenMode.Output) : PrintLine(1, "C:") : FileClose(1)
        Else : FileClose(1)
        End If
        FileOpen(1, [La400].Text + "SUADOS" + MCIA + ".TXT", OpenMode.Input)
        Input(1, SUADOS)
        FileClose(1)
        FileOpen(5, [La400].Text + "MOVNOM" + MCIA + ".TXT", OpenMode.Random, , , 600)
44:
56:
        ' NOM<yy> is opened as file 6 with 600-character records; the searches at 6700 and 16700
        ' need it sorted by employee key and then by date.
        FileOpen(6, [La400].Text + "NOM" + Microsoft.VisualBasic.Right(DIA, 2) + MCIA + ".TXT", OpenMode.Random, , , 600)
        posi9 = 1
        posicion = 1
        comple = "      "
        CMES90 = AI
        ' Two-digit years 00 to 25 are read as 20xx and all others as 19xx; the same rule widens
        ' B10, Y and FCT below.
        If Microsoft.VisualBasic.Right(CMES90, 2) >= "00" And Microsoft.VisualBasic.Right(CMES90, 2) <= "25" Then DIA0 = "20" Else DIA0 = "19"
74:
        XMES90 = CMES90
        ' Turns DDMMYY into YYMMDD so that string comparison follows date order, e.g. "151224"
        ' becomes "241215".
        XMES90 = Microsoft.VisualBasic.Right(XMES90, 2) + Microsoft.VisualBasic.Mid((XMES90), 3, 2) + Microsoft.VisualBasic.Left(XMES90, 2)
        CMES9 = XMES90
123:
        A10 = AI
        ' B10 is 31 December of the payroll year.
        B10 = "3112" + Microsoft.VisualBasic.Right(CMES90, 2)
        CM = AH
        CTD = Val(AG)
        CDEP = Val(ZAH)
160:
        CONT1 = 1
        CONT2 = 1
        TOTDEPAR = 1
        ' HO is the page number printed in the header and goes up by one per call.
        HO = HO + 1

        If Microsoft.VisualBasic.Right(B10, 2) > "25" Then AP = "19" Else AP = "20"
        ' Widens DDMMYY to DDMMYYYY, e.g. "311224" becomes "31122024".
        B10 = Microsoft.VisualBasic.Left(B10, 4) + AP + Microsoft.VisualBasic.Right(B10, 2)
        If Microsoft.VisualBasic.Right(Y, 2) > "25" Then AP = "19" Else AP = "20"
        Y = Microsoft.VisualBasic.Left(Y, 4) + AP + Microsoft.VisualBasic.Right(Y, 2)
161:
        DIA1 = Val(Microsoft.VisualBasic.Left(B10, 2))
        DIA2 = Val(Microsoft.VisualBasic.Mid(B10, 3, 2))
        DIA3 = Val(Microsoft.VisualBasic.Right(B10, 4))
        DIASMES(DIA2, TOTCOM, DIASFEB)
        ' DIASANO is the TOTCOM value from DIASMES for December, less DIASFEB, plus 31.
        DIASANO = TOTCOM - (DIASFEB - DIA1)
170:
        FileOpen(1, [La400].Text + "MOVTOS" + MCIA + ".TXT", OpenMode.Random, , , 600)
        posicion = 1
        comple = "      "
190:
        ' MSTNOM is the employee master as file 2; R stays in a field between page calls, and this
        ' increment moves the next page to the employee after the one that ended the last page.
        FileOpen(2, [La400].Text + "MSTNOM" + MCIA + ".TXT", OpenMode.Random, , , 600)
        R = R + 1
        ' An empty employee master ends the method with nothing listed.
        If LOF(2) / 600 = 0 Then FileClose() : GoTo 20
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(2) / 600

        ProgressBar1.Visible = True
        Dim conec As New ADODB.Connection()
        Dim Recordset7 As New ADODB.Recordset
        Dim Dbname As String

        Dbname = SUADOS + "sua.mdb"

        Dim fs As Object
        fs = CreateObject("Scripting.FileSystemObject")

        ' Without sua.mdb the connection is never opened, and the per-employee query at 420 is
        ' skipped as well.
        If fs.FileExists(SUADOS + "sua.mdb") Then Else GoTo 192
191:
        conec.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & Dbname & "; Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
192:
        ' With a department filter, its name is first looked up by a linear scan for the page
        ' title; a missing department ends the method with a message.
        If CM = "00" Then GoTo 210
202:
        SUCU1 = 1
        GoTo 8000
203:
        If CUENT1 = 1 Then CUENT1 = 0 : MsgBox("El Departamento no Existe.") : GoTo 20
210:
        ' Each pass of the main loop handles employee record R; going past the last record leads
        ' to the totals at 9000.
        If R > LOF(2) / 600 Then GoTo 9000
220:
        FileGet(2, cad3, R, True)
230:
        ' Records with "I" in column 5 are skipped, as are those whose department at column 142
        ' differs from a non-"00" filter.
        If Microsoft.VisualBasic.Mid(cad3, 5, 1) = "I" Then GoTo 365
235:
        If CM = "00" Then
        Else
240:
            If Microsoft.VisualBasic.Mid(cad3, 142, 2) <> CM Then GoTo 365
        End If
250:
        ' The name is built from columns 6 to 27 and 127 to 141, with every "$" turned into a
        ' space.
        NOMB = Microsoft.VisualBasic.Mid(cad3, 6, 22) + Microsoft.VisualBasic.Mid(cad3, 127, 15)
        For x = 1 To Len(NOMB)
            If Microsoft.VisualBasic.Mid(NOMB, x, 1) = "$" Then Mid(NOMB, x, 1) = " "
        Next
        ESPACIOS3 = Microsoft.VisualBasic.Mid(cad3, 142, 2)
        ESPACIOS2 = NOMB
        ESPACIOS1 = Microsoft.VisualBasic.Mid(cad3, 1, 4)
        ESPACIOS0 = "1"
        DIAS90 = 0
        ESPACIOS999 = Microsoft.VisualBasic.Mid(cad3, 38, 11)
        ESPACIOS99 = Microsoft.VisualBasic.Mid(cad3, 277, 1)
        ' Bonus days per employee come from columns 376 to 377 when these are positive, otherwise
        ' from Text3.
        If Val(Microsoft.VisualBasic.Mid(cad3, 376, 2)) > 0 Then CTD = Val(Microsoft.VisualBasic.Mid(cad3, 376, 2)) Else CTD = Val(AG)
251:
        ' FECHA09 is the four-character employee key followed by the payroll date as YYMMDD, the
        ' sort key the NOM search compares against.
        FECHA09 = ESPACIOS1 + XMES90
        GoTo 6700
255:
        CLAVE = ESPACIOS1
        GoTo 6500
252:
        ' MAYO is set to 1 by the NOM scan when a record with the same key and dates and an "8" in
        ' column 500 exists, which stops the whole run.
        If MAYO = 1 Then MAYO = 0 : MsgBox("Esta Fecha de la Nomina ya se Capturo") : FileClose() : GoTo 20
253:
254:
        ' HOJA1 is local and starts at zero on every call, so the header block runs before the
        ' first employee on each page.
        If HOJA1 = 0 Then HOJA1 = 1 : PASO = 1 : GoTo 6000
260:
        ' Hire date (columns 73 to 78), daily salary (49 to 60) and a second amount SAI (267 to
        ' 274) come from the employee record.
        FCT = Microsoft.VisualBasic.Mid(cad3, 73, 6)
        FECHA20 = FCT
        SALEJ2 = Val(Microsoft.VisualBasic.Mid(cad3, 49, 12))
        SAI = Val(Microsoft.VisualBasic.Mid(cad3, 267, 8))
        FECAL = Microsoft.VisualBasic.Mid(cad3, 73, 6)
        FECBA = Microsoft.VisualBasic.Mid(cad3, 117, 6)
        INFO = Val(Microsoft.VisualBasic.Mid(cad3, 53, 8))
        INFA = Val(Microsoft.VisualBasic.Mid(cad3, 65, 8))
        IMSS = Int(AB + 0.5) / 100
        If Combo1.Text = "S" Then SALEJ2 = Val(Microsoft.VisualBasic.Mid(cad3, 344, 8))
        FECHA20 = Microsoft.VisualBasic.Right(FECHA20, 2) + Microsoft.VisualBasic.Mid((FECHA20), 3, 2) + Microsoft.VisualBasic.Left(FECHA20, 2)
        FECHA14 = Microsoft.VisualBasic.Right(Text1.Text, 2) + "1231"
        If Microsoft.VisualBasic.Right(FCT, 2) > "25" Then AP = "19" Else AP = "20"
        FCT = Microsoft.VisualBasic.Left(FCT, 4) + AP + Microsoft.VisualBasic.Right(FCT, 2)
        ' Only the years are compared, so anyone hired in an earlier year starts counting on 1
        ' January; e.g. hired 10/05/2018 for 2024 gives FECHA20 "240101", while hired 03/04/2024
        ' gives "240403".
        If Val(Microsoft.VisualBasic.Right(FCT, 4)) < Val(Microsoft.VisualBasic.Right(Y, 4)) Then FECHA20 = Microsoft.VisualBasic.Right(Y, 2) + "0101"
        FECHA = FECHA20
        GoTo 380
261:
        ' A positive SAI is reduced by the daily salary; zero or negative SAI is left as it is.
        If SAI <= 0 Then Else SAI = SAI - SALEJ2
263:
        ' Each enabled premium adds a rounded 10% on top of the previous result, so with both
        ' enabled 200 becomes 220 and then 242.
        If PREASI = 1 And GENPRE = 1 Then SALEJ2 = SALEJ2 + Int((SALEJ2 * 0.1) + 0.5)
264:
        If PREPUN = 1 And GENPRE = 1 Then SALEJ2 = SALEJ2 + Int((SALEJ2 * 0.1) + 0.5)
280:
290:
        ' Right(DIA, 4) is "01" followed by yy, and 100 + yy is divisible by 4 exactly when yy is;
        ' e.g. "0124" gives 31, so the year has 366 days.
        ANO1 = Val(Microsoft.VisualBasic.Right(DIA, 4)) / 4
        If ANO1 = Int(ANO1) Then DIAS91 = 366 Else DIAS91 = 365
        DIAS92 = 0
        CLAVE = ESPACIOS1
        GoTo 16700
291:
        ' Y99 is the payroll date from the last NOM record read by the scan at 16700, as DDMMYY.
        DIA1 = Val(Microsoft.VisualBasic.Left(Y99, 2))
        DIA2 = Val(Microsoft.VisualBasic.Mid(Y99, 3, 2))
        DIA3 = Val(Microsoft.VisualBasic.Right(Y99, 4))
300:
        If DIAS91 = 365 Then DIASMES(DIA2, TOTCOM, DIASFEB)
        If DIAS91 = 366 Then DIASMES1(DIA2, TOTCOM, DIASFEB)
310:
        ' DIASPER is DIAS91 minus (TOTCOM minus DIASFEB plus DIA1), using the values that DIASMES
        ' or DIASMES1 return for month DIA2.
        DIASPER = DIAS91 - (TOTCOM - (DIASFEB - DIA1))
320:
        ' Days counted are the scaled payroll days plus DIASPER, capped at a full year.
        DIAS90 = DIAS92 + DIASPER
        If DIAS90 > DIAS91 Then DIAS90 = DIAS91
        ' Bonus days in proportion to days counted, to three decimals: 15 days with 180 of 365
        ' counted gives Int(7397.26 + 0.5) / 1000 = 7.397.
        mdp8 = Int((CTD / DIAS91 * DIAS90 * 1000) + 0.5) / 1000
330:
        ' Amount to the cent, e.g. 7.397 × 300 = 2219.10.
        mdp9 = mdp8 * SALEJ2
        mdp9 = Int((mdp9 * 100) + 0.5) / 100
331:
        If SAI <= 0 Then
            mdp10 = 0
        Else
332:
            mdp11 = Int((CDEP / DIAS91 * DIAS90 * 1000) + 0.5) / 1000
333:
            mdp12 = mdp11 * SAI
            mdp12 = Int((mdp12 * 100) + 0.5) / 100
334:
            mdp9 = mdp9
            mdp10 = mdp12
        End If
340:
341:
        ' NUMEROS1 and NUMEROS write the number into TEXT92 at the width given in NUM99; the
        ' result of each call is copied at once, because TEXT92 is reused.
        smdp8 = DIAS90 : NUM99 = 8 : Call NUMEROS1(TEXT92, smdp8, NUM99) : SACDIAS = TEXT92
        smdp8 = mdp8 : NUM99 = 7 : Call NUMEROS1(TEXT92, smdp8, NUM99) : SACFACT = TEXT92
        smdp8 = SALEJ2 : NUM99 = 10 : Call NUMEROS(TEXT92, smdp8, NUM99) : SACOSEJ = TEXT92
        smdp8 = mdp11 : NUM99 = 7 : Call NUMEROS1(TEXT92, smdp8, NUM99) : SACFADE = TEXT92
        smdp8 = SAI : NUM99 = 10 : Call NUMEROS(TEXT92, smdp8, NUM99) : SACOSDEP = TEXT92
        smdp8 = mdp9 + mdp10 : NUM99 = 10 : Call NUMEROS(TEXT92, smdp8, NUM99) : SACTotal = TEXT92
        smdp8 = GRADIAS : NUM99 = 8 : Call NUMEROS1(TEXT92, smdp8, NUM99) : SACIMSS = TEXT92
        If REGIS = 0 Then
        Else
343:
            ' The drawn line and the List1 line carry the same columns, including the hire date as
            ' DDMMYYYY.
            posicionrepa = posicionrepa + v
            e1.Graphics.DrawString(espa150 + ESPACIOS1 + " " + ESPACIOS2 + Microsoft.VisualBasic.Left(FCT, 4) + Microsoft.VisualBasic.Right(FCT, 2) + " " + Microsoft.VisualBasic.Right(SACDIAS, 7) + " " + SACFACT + SACOSEJ + SACTotal, Font6, Brushes.Black, cc, posicionrepa)
            GoTo 344
        End If
3431:
        List1.Items.Add(ESPACIOS1 + " " + ESPACIOS2 + Microsoft.VisualBasic.Left(FCT, 4) + Microsoft.VisualBasic.Right(FCT, 2) + " " + Microsoft.VisualBasic.Right(SACDIAS, 7) + " " + SACFACT + SACOSEJ + SACTotal)
344:
        ' TOT is a field and is not cleared in this method, so it keeps adding across page calls
        ' until it is printed at 9000.
        TOT += mdp9 + mdp10
350:
        GoTo 370
360:
        ' Q = 1 makes the page check at 7000 go on to the next employee; GRADIAS is cleared here
        ' for the next employee.
        Q = 1 : TOTDEPAR = TOTDEPAR + 1 : GRADIAS = 0
        GoTo 7000
365:
        ' The progress bar follows R, the record just handled.
        ProgressBar1.Value = R : R = R + 1
        GoTo 210
370:
        caldep = A10
        FECHA08 = CMES90
        FECHA18 = "  "
        FECHA10 = "    .000"
        smdp8 = TOTRAB : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CTOTRAB = TEXT92
        smdp8 = SALEJ : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CSUC = TEXT92
        smdp8 = SAL : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : cins = TEXT92
        smdp8 = mdp9 : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CTOT = TEXT92
        smdp8 = FACT : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CFACT = TEXT92
        smdp8 = Val(DEPTO) : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CCALDEP = TEXT92
        smdp8 = CDTO : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CVAR = TEXT92
        smdp8 = met : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CNON = TEXT92
        smdp8 = EXTRA : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CEXTRA = TEXT92
        Cper = Str(NPER) : Cper = Microsoft.VisualBasic.Right(Cper, Len(Cper) - 1) : Cper = Microsoft.VisualBasic.Right("  " + Cper, 2)
        ccam = Str(CDT) : ccam = Microsoft.VisualBasic.Right(ccam, Len(ccam) - 1) : ccam = Microsoft.VisualBasic.Right("        " + ccam, 8)
        cdia = Str(CDT1) : cdia = Microsoft.VisualBasic.Right(cdia, Len(cdia) - 1) : cdia = Microsoft.VisualBasic.Right("        " + cdia, 8)
        chor = Str(CHT) : chor = Microsoft.VisualBasic.Right(chor, Len(chor) - 1) : chor = Microsoft.VisualBasic.Right("        " + chor, 8)
        smdp8 = CHN : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CHNO = TEXT92
        smdp8 = CHD : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CHAD = TEXT92
        smdp8 = CHT1 : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CHTR = TEXT92
        smdp8 = NFON : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CFON = TEXT92
        smdp8 = mdp10 : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CTOD = TEXT92
        smdp8 = CUOTA1 : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CCUOTA1 = TEXT92
        smdp8 = CUOTA2 : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CCUOTA2 = TEXT92
        smdp8 = INFO : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CINFO = TEXT92
        smdp8 = INFA : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CINFA = TEXT92
        smdp8 = IMSS : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CIMSS = TEXT92
        smdp8 = SDIAS : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : cdiasp = TEXT92
        smdp8 = SPESO : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CSPESO = TEXT92
        smdp8 = DDCFTAR : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : cctar = TEXT92
        smdp8 = AHORRO : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CAHRRO = TEXT92
        smdp8 = IES : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CIES = TEXT92
        smdp8 = SALINT : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CSALINT = TEXT92
        smdp8 = PS : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CPS = TEXT92
        smdp8 = ABO : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CABO = TEXT92
        smdp8 = DPAT : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CDPAT = TEXT92
        smdp8 = DDP : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CDDP = TEXT92
        smdp8 = DPTO : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CDPTO = TEXT92
        smdp8 = PLUS1 : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CPLUS1 = TEXT92
        smdp8 = GASTO : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CGASTO = TEXT92
        smdp8 = ASIMAT : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CASIMAT = TEXT92
        smdp8 = MATTRA : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CMATTRA = TEXT92
        smdp8 = CUOTASIN : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CCUOTASIN = TEXT92
        smdp8 = MINFON : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CMINFON = TEXT92
        smdp8 = PRIMAV : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CPRIMAV = TEXT92
        smdp8 = FV : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CFV = TEXT92
        smdp8 = AV : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CAV = TEXT92
        smdp8 = BFV : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CBFV = TEXT92
        smdp8 = MAR : NUM99 = 8 : Call NUMEROS(TEXT92, smdp8, NUM99) : CMAR = TEXT92
        smdp8 = ESE : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CESE = TEXT92
        smdp8 = LIMITE : NUM99 = 12 : Call NUMEROS(TEXT92, smdp8, NUM99) : CLIMITE = TEXT92

        ' Builds the fixed-width export record from the formatted fields; the field order sets the
        ' record layout.
        COL = ESPACIOS1 + "0" + CMES90 + A10 + FECHA10 + CTOTRAB + CDTOT + "0" + CSUC + cins + CTOT
        FEC = CFACT + CTOD + CVAR + CNON + CPRIMAV + CFV + CAV + CEXTRA + CESE + CLIMITE + ESPACIOS3 + "0" + Cper + New String("0"c, 1)
        CALC = ccam + cdia + CBFV + CHNO + CHAD + CHTR + CFON
        SDI = CCALDEP + CCUOTA1 + CCUOTA2 + CINFO + CINFA + CIMSS + cdiasp + CSPESO + cctar + CAHRRO + CIES + CSALINT + "    "
        SDI2 = CABO + CDPAT + CDDP + CDPTO + CPLUS1 + FECAL + FECBA + CASIMAT + CMATTRA + CMAR + CCUOTASIN + chor + CMINFON + FECHA18
        ' The trailing "$" closes the record after the padding.
        Cad2 = COL + FEC + CALC + SDI + SDI2 + "     .00 8" + Space(99) + "$"

        ' Only with REGIS exactly 1 the record is written to MOVTOS (file 1) at the next REC
        ' position, and the per-employee amounts are cleared.
        If REGIS = 1 Then REC = REC + 1 : FilePut(1, Cad2, CInt(REC), True) : mdp9 = 0 : mdp12 = 0 : mdp8 = 0 : mdp11 = 0
        GoTo 360
6000:
        If REGIS = 1 Then
        Else
            ' In screen mode the title and column headings go to the labels, and nothing is drawn.
            Label5.Text = "Aguinaldo" & Chr(83) & " " & SAHO & " EJERCICIO " & DIA0 & Microsoft.VisualBasic.Right(CMES90, 2)
            Label6.Text = "CLAVE   N O M B R E                       INGRESO DT      DIAS      Sueldo     TOTAL "
            GoTo 6030
        End If
6005:
        posicionrepa = posicionrepa + v
        ' Header line: first 40 characters of the company record and the page number.
        e1.Graphics.DrawString(espa150 + Microsoft.VisualBasic.Left(mm, 40) + Space(20) + "HOJA NO. " & Str(HO), Font6, Brushes.Black, cc, posicionrepa)
6010:
        posicionrepa = posicionrepa + v
        e1.Graphics.DrawString(espa150 + "Aguinaldo" & Chr(83) & " " & SAHO & " EJERCICIO " & DIA0 & Microsoft.VisualBasic.Right(CMES90, 2), Font6, Brushes.Black, cc, posicionrepa)
6020:
        posicionrepa = posicionrepa + v
        e1.Graphics.DrawString(espa150 + New String("-"c, 84), Font6, Brushes.Black, cc, posicionrepa)
6025:
        posicionrepa = posicionrepa + v
        e1.Graphics.DrawString(espa150 + "CLAVE   N O M B R E                       INGRESO DT      DIAS      Sueldo     TOTAL ", Font6, Brushes.Black, cc, posicionrepa)
6028:
        posicionrepa = posicionrepa + v
        e1.Graphics.DrawString(espa150 + New String("-"c, 84), Font6, Brushes.Black, cc, posicionrepa)
6030:
        ' PASO records where the header was called from; 1 goes back to read the employee's
        ' fields.
        If PASO = 1 Then GoTo 260
        If PASO = 2 Then GoTo 7001
6500:
        ' Binary search of MOVNOM by employee key; T11 is a fractional position that moves by a
        ' halving step A2, e.g. 8 records probe 8, then 4 or 12 clamped to 8, then by 2, 1 and so
        ' on.
        T4 = LOF(5) / 600
        T11 = LOF(5) / 600
        T17 = Int(T11)
        T20 = T11 - T17 + 1
6510:
        A3 = T4 : A2 = T11
6511:
        If LOF(5) / 600 = 0 Then GoTo 252
6520:
        If T4 < 1 Then T4 = 1
6530:
        If T4 > LOF(5) / 600 Then T4 = LOF(5) / 600
6540:
        FileGet(5, GUIO150, T4, True)
6550:
        ' When the step drops below 0.01 the key is taken as absent and control goes on to the
        ' MAYO check.
        If A2 < 0.01 Then GoTo 252
6560:
        REGMOV = GUIO150
6570:
        A3 = A3 / 2 : A2 = A2 / 2
6580:
        CLAVE2 = Microsoft.VisualBasic.Mid(REGMOV, 1, 4)
6590:
        If CLAVE2 > CLAVE Then T4 = T4 - A3 : T11 = T11 - A2 : T4 = Int(T11) : T17 = Int(T11) : T20 = T11 - T17 + 1 : GoTo 6520
6600:
        If CLAVE2 < CLAVE Then T4 = T4 + A3 : T11 = T11 + A2 : T4 = Int(T11) : T17 = Int(T11) : T20 = T11 - T17 + 1 : GoTo 6520
6610:
        ' NUM marks a match, but both outcomes continue at the MAYO check.
        NUM = 1
        GoTo 252
7000:
        If REGIS = 0 Then
        Else
            ' In print mode, once the line count passes color5 while employees remain, another
            ' page is requested and the method ends; R still points at this employee, and the
            ' increment at 190 moves past it on the next call.
            If TOTDEPAR > color5 And R < LOF(2) / 600 Then e1.HasMorePages = True : GoTo 20
        End If
7001:
        If Q = 1 Then GoTo 365
        If Q = 2 Then GoTo 9001
8000:
        ' Linear scan of MSTDEP for the filter department; a match stores the 40-character name
        ' from column 12 in SAHO for the title.
        If SUCU1 > LOF(4) / 150 Then CUENT1 = 1 : GoTo 203
8010:
        FileGet(4, ESPACIOS, SUCU1, True)
8020:
        If Microsoft.VisualBasic.Mid(ESPACIOS, 4, 2) = CM Then Else GoTo 8040
8030:
        CUENT1 = 0 : SAHO = Microsoft.VisualBasic.Mid(ESPACIOS, 12, 40) : GoTo 203
8040:
        SUCU1 = SUCU1 + 1
        GoTo 8000
9000:
        ' The SUA connection is closed only when sua.mdb exists, the same test that decided
        ' whether to open it.
        If fs.FileExists(SUADOS + "sua.mdb") Then conec.Close()
        smdp8 = TOT : NUM99 = 10 : Call NUMEROS(TEXT92, smdp8, NUM99) : CGRADEL = TEXT92
        If REGIS = 0 Then GoTo 9002
        posicionrepa = posicionrepa + v
        ' Prints a rule and the grand total under the TOTAL column.
        e1.Graphics.DrawString(espa150 + Microsoft.VisualBasic.Space(75) + "---------", Font6, Brushes.Black, cc, posicionrepa)
        posicionrepa = posicionrepa + v
        e1.Graphics.DrawString(espa150 + Microsoft.VisualBasic.Space(74) + CGRADEL, Font6, Brushes.Black, cc, posicionrepa)

        ' Q = 2 sends the page check on to the end of the run; R is past the last record by now,
        ' so no new page is requested.
        Q = 2 : TOTDEPAR = TOTDEPAR + 2
        GoTo 7000
9001:
        GoTo 9003
9002:
        List1.Items.Add(Microsoft.VisualBasic.Space(75) + "---------")
        List1.Items.Add(Microsoft.VisualBasic.Space(74) + CGRADEL)
        ProgressBar1.Visible = False
9003:
        FileClose()
13000:
        ' CLASIFICAR runs only after a full print run, not in screen mode.
        If REGIS = 0 Then
        Else
            FileClose()
            Call CLASIFICAR()
            GoTo 20
        End If
13010:
        FileClose()
        GoTo 20
3785:
        ' Binary search of MSTDEP for the Text2 department: T11 moves by Int(T11 ± A22 + 0.5)
        ' while A22 halves, and A22 under 0.01 counts as not found.
        T11 = LOF(4) / 150
        A22 = CStr(T11)
3786:
        If T11 < 1 Then T11 = 1
        If T11 > LOF(4) / 150 Then CUENT = 1 : GoTo 42
        FileGet(4, ENCABEZA, T11, True)
        If A22 < 0.01 Then CUENT = 1 : GoTo 42
        A22 = CStr(A22 / 2)
        ESPACIOS5 = Microsoft.VisualBasic.Mid(ENCABEZA, 4, 2)
        SUPUESTO = Microsoft.VisualBasic.Mid(ENCABEZA, 4, 2)
        If ESPACIOS5 > CLAVE Then T11 = Int(T11 - A22 + 0.5) : GoTo 3786
        If ESPACIOS5 < CLAVE Then T11 = Int(T11 + A22 + 0.5) : GoTo 3786
        ESPACIOS4 = Microsoft.VisualBasic.Mid(ENCABEZA, 12, 15)
        ' Ct1 takes columns 132 to 133 of the department found.
        Ct1 = Val(Microsoft.VisualBasic.Mid(ENCABEZA, 132, 2))
        GoTo 43
6700:
        ' Binary search of NOM on the key plus payroll date (FECHA09), with each record's date at
        ' columns 6 to 11 reversed to YYMMDD so it compares like FECHA09.
        T4 = LOF(6) / 600
        T11 = LOF(6) / 600
        T17 = Int(T11)
        T20 = T11 - T17 + 1
6710:
        A3 = T4 : A2 = T11
6711:
        If LOF(6) / 600 = 0 Then GoTo 255
6720:
        If T4 < 1 Then T4 = 1
6730:
        If T4 > LOF(6) / 600 Then T4 = LOF(6) / 600
6740:
        FileGet(6, GUIO150A, T4, True)
6750:
        If A2 < 0.01 Then GoTo 255
6760:
        ESPACIOS9 = GUIO150A
6770:
        A3 = A3 / 2 : A2 = A2 / 2
6775:
        ESPACIOS8 = Microsoft.VisualBasic.Mid(ESPACIOS9, 6, 6)
        ESPACIOS8 = Microsoft.VisualBasic.Right(ESPACIOS8, 2) + Microsoft.VisualBasic.Mid((ESPACIOS8), 3, 2) + Microsoft.VisualBasic.Left(ESPACIOS8, 2)
6780:
        ESPACIOS7 = Microsoft.VisualBasic.Mid(ESPACIOS9, 1, 4) + ESPACIOS8
6781:
        If ESPACIOS7 > FECHA09 Then T4 = T4 - A3 : T11 = T11 - A2 : T4 = Int(T11) : T17 = Int(T11) : T20 = T11 - T17 + 1 : GoTo 6720
6782:
        If ESPACIOS7 < FECHA09 Then T4 = T4 + A3 : T11 = T11 + A2 : T4 = Int(T11) : T17 = Int(T11) : T20 = T11 - T17 + 1 : GoTo 6720
6785:
        ' The search can land on any of several records with equal keys, so the scan restarts five
        ' records earlier (or at record 1) and moves forward.
        T4 = T4 - 5 : If T4 <= 0 Then T4 = 1 'repite aqui
6786:
        If T4 > LOF(6) / 600 Then MAYO = 0 : GoTo 255
6787:
        FileGet(6, GUIO150A, T4, True)
        ESPACIOS9 = GUIO150A
6788:
        ESPACIOS8 = Microsoft.VisualBasic.Mid(ESPACIOS9, 6, 6)
        ESPACIOS8 = Microsoft.VisualBasic.Right(ESPACIOS8, 2) + Microsoft.VisualBasic.Mid((ESPACIOS8), 3, 2) + Microsoft.VisualBasic.Left(ESPACIOS8, 2)
6789:
        ESPACIOS7 = Microsoft.VisualBasic.Mid(ESPACIOS9, 1, 4) + ESPACIOS8
        ' VALBAJA is the one-character flag in column 500 that the duplicate test compares with
        ' "8".
        VALBAJA = Microsoft.VisualBasic.Mid(ESPACIOS9, 500, 1)
6790:
        ESPACIOS6 = Microsoft.VisualBasic.Mid(ESPACIOS9, 12, 6)
        ESPACIOS6 = Microsoft.VisualBasic.Right(ESPACIOS6, 2) + Microsoft.VisualBasic.Mid((ESPACIOS6), 3, 2) + Microsoft.VisualBasic.Left(ESPACIOS6, 2)
6791:
        ' A record beyond key, payroll date and period end (columns 12 to 17, as YYMMDD) means
        ' there is no duplicate.
        If (ESPACIOS7 + ESPACIOS6 > FECHA09 + CMES9) Then MAYO = 0 : GoTo 255
6792:
        ' A duplicate needs the same key, the same payroll date, a second date equal to the
        ' payroll date and "8" in column 500.
        If (ESPACIOS7 + ESPACIOS6 + VALBAJA = FECHA09 + CMES9 + "8") Then Else GoTo 6794
6793:
        MAYO = 1 : GoTo 255
6794:
        T4 = T4 + 1 'NO borrar
        GoTo 6786
380:
        BANA = 1
390:
400:
407:
411:
416:
420:
        ' BANA is set to 1 on both paths, with and without the SUA query.
        If fs.FileExists(SUADOS + "sua.mdb") Then Else BANA = 1 : GoTo 261
421:
        ' Reads every SUA movement for this employer and social security number (columns 38 to
        ' 48); single quotes are doubled so the values stay inside the SQL literals.
        Recordset7.Open("select * from MOVTOS where REG_PATR = '" & Replace(REGPAT, "'", "''") & "' and NUM_AFIL = '" & Replace(ESPACIOS999, "'", "''") & "'", conec, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not (Recordset7.EOF Or Recordset7.BOF)
            ' Each row is handled at 440, and every path there returns through 640 to the MoveNext
            ' at 430.
            GoTo 440
430:
            Recordset7.MoveNext()
        Loop
        Recordset7.Close()
        BANA = 1
        GoTo 261
440:
        If IsDBNull(Recordset7.Fields("TIP_MOVS").Value) Then MOV11 = "" Else MOV11 = Recordset7.Fields("TIP_MOVS").Value
        ' FEC_INIC is read as text in dd/mm/yyyy form; a null becomes all zeros, which falls
        ' outside the date window.
        If IsDBNull(Recordset7.Fields("FEC_INIC").Value) Then SACF11 = "00/00/0000" Else SACF11 = Recordset7.Fields("FEC_INIC").Value
        SACF13 = Microsoft.VisualBasic.Mid(SACF11, 7, 2) 'año
        ' SACF12 is the movement start as YYMMDD and SACF11 the same date as DDMMYY; SACF13 holds
        ' the first two digits of the year.
        SACF12 = Microsoft.VisualBasic.Right(SACF11, 2) + Microsoft.VisualBasic.Mid(SACF11, 4, 2) + Microsoft.VisualBasic.Left(SACF11, 2)
        SACF11 = Microsoft.VisualBasic.Mid(SACF11, 1, 2) + Microsoft.VisualBasic.Mid(SACF11, 4, 2) + Microsoft.VisualBasic.Right(SACF11, 2)
450:
        ' Only type "11" movements that start between FECHA20 and 31 December of the year are
        ' counted.
        If SACF12 >= FECHA20 And SACF12 <= FECHA14 Then Else GoTo 640
500:
        If MOV11 = "11" Then Else GoTo 640
510:
        SACF33 = Val(Recordset7.Fields("NUM_DIAS").Value)
        SACF27 = Microsoft.VisualBasic.Left(SACF11, 4) + SACF13 + Microsoft.VisualBasic.Right(SACF11, 2)
        ' BANDA picks where the date-to-serial routine at 650 returns to.
        BANDA = 1
        GoTo 650
512:
        SACF8 = DIAS90
        ' The end serial is the start plus NUM_DIAS − 1, e.g. a 7-day movement starting on serial
        ' 738974 ends on 738980.
        DIAS90 = DIAS90 + (SACF33 - 1)
        GoTo 775
513:
        SACF15 = Microsoft.VisualBasic.Right(SACF60, 2) + Microsoft.VisualBasic.Mid((SACF60), 3, 2) + Microsoft.VisualBasic.Left(SACF60, 2)
511:
        ' A movement that starts on or before FECHA20 and ends on or after 31 December sets
        ' TRASLAPE and adds no days.
        If FECHA20 >= SACF12 And FECHA14 <= SACF15 Then TRASLAPE = 1 : GoTo 640
520:
        If SACF15 >= FECHA20 And SACF15 <= FECHA14 Then Else GoTo 550
530:
        If SACF12 < FECHA20 Then Else GoTo 540
531:
        SACF27 = Microsoft.VisualBasic.Left(FECNOMINA, 4) + DIA0 + Microsoft.VisualBasic.Right(FECNOMINA, 2) : BANDA = 2 : GoTo 650
532:
        SACF8 = DIAS90
        SACF27 = Microsoft.VisualBasic.Left(SACF11, 4) + SACF13 + Microsoft.VisualBasic.Right(SACF11, 2) : BANDA = 3 : GoTo 650
533:
        SACF98 = SACF8 - DIAS90
        DIASINC = DIASINC + (SACF33 - SACF98)
        GRADIAS = GRADIAS + (SACF33 - SACF98)
        GoTo 640
540:
        ' A movement ending inside the window adds all of its NUM_DIAS to GRADIAS, which is
        ' formatted into SACIMSS for the employee.
        DIASINC = DIASINC + SACF33
        GRADIAS = GRADIAS + SACF33
        GoTo 640
550:
        If SACF12 >= FECHA20 And SACF12 <= FECHA14 Then Else GoTo 640
560:
        ' A movement that starts inside the window and ends after 31 December goes through BANDA 4
        ' and 5, which turn two more dates into serials and count SACF33 less their difference.
        If SACF15 > FECHA14 Then Else GoTo 640
561:
        SACF27 = Microsoft.VisualBasic.Left(SACF60, 4) + SACF13 + Microsoft.VisualBasic.Right(SACF60, 2) : BANDA = 4 : GoTo 650
562:
        SACF8 = DIAS90
        SACF27 = Microsoft.VisualBasic.Left(SACF34, 4) + AP + Microsoft.VisualBasic.Right(SACF34, 2) : BANDA = 5
        GoTo 650
563:
        SACF99 = SACF8 - DIAS90
        DIASINC = DIASINC + (SACF33 - SACF99)
        GRADIAS = GRADIAS + (SACF33 - SACF98)
640:
        GoTo 430
650:
660:
        PASO2 = 1
670:
        ' Splits SACF27 (DDMMYYYY) into day, month and year for the day-serial calculation.
        DIAINI = Val(Microsoft.VisualBasic.Mid(SACF27, 1, 2))
        MES2 = Val(Microsoft.VisualBasic.Mid(SACF27, 3, 2))
        ANIO = CStr(Val(Microsoft.VisualBasic.Right(SACF27, 4)))
680:
        If DIAINI = 0 Then GoTo 6000
690:
        DIA3 = ANIO
        MESTOT = MES2
        ZA1 = MES2
700:
        ' bisi is 1 for years divisible by 4; the year is then reduced by one so that only whole
        ' earlier years count.
        If ANIO / 4 > Int(ANIO / 4) Then bisi = CStr(0) Else bisi = CStr(1)
710:
        ANIO = CStr(ANIO - 1)
720:
        GoTo 825
730:
        ' Serial = (ANIO − 1) × 365.25 − 1 + day of year, truncated; for 15/03/2024 this is 505.75
        ' × 366 + 1517.25 × 365 − 1 + 75, which truncates to 738974.
        GUIO150 = ANIO / 4
        DIAS01 = ANIO - GUIO150
740:
        DIAS90 = GUIO150 * 366 + DIAS01 * 365 - 1
750:
        DIAS90 = Int(DIAS90 + DIAS99)
760:
        If BANDA = 1 Then GoTo 512
        If BANDA = 2 Then GoTo 532
        If BANDA = 3 Then GoTo 533
        If BANDA = 4 Then GoTo 562
        If BANDA = 5 Then GoTo 563
775:
        SACF31 = 0 : SACF62 = 0
        GoTo 990
786:
        ' Day, month and two-digit year are zero-padded and joined as DDMMYY in SACF60, then
        ' reversed to YYMMDD at 513.
        SACF30 = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(SACF32), Len(Str(SACF32)) - 1), 2)
787:
        SACF28 = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(SACF29), Len(Str(SACF29)) - 1), 2)
788:
        SACF18 = Microsoft.VisualBasic.Right("00" + Microsoft.VisualBasic.Right(Str(SACF19 + CUENT1), 2), 2)
        SACF60 = SACF30 + SACF28 + SACF18
789:
        GoTo 513
825:
        MES2 = MES2 - 1
830:
        ' Cumulative days before the month (MES2 is already one less); one day is added for a leap
        ' year from March on, so 15 March gives 59 + 1 + 15 = 75.
        If MES2 = 1 Then TOTCOM = 31
840:
        If MES2 = 2 Then TOTCOM = 59
850:
        If MES2 = 3 Then TOTCOM = 90
860:
        If MES2 = 4 Then TOTCOM = 120
870:
        If MES2 = 5 Then TOTCOM = 151
880:
        If MES2 = 6 Then TOTCOM = 181
890:
        If MES2 = 7 Then TOTCOM = 212
900:
        If MES2 = 8 Then TOTCOM = 243
910:
        If MES2 = 9 Then TOTCOM = 273
920:
        If MES2 = 10 Then TOTCOM = 304
930:
        If MES2 = 11 Then TOTCOM = 334
940:
        If MES2 = 12 Then TOTCOM = 365
950:
        If MES2 = 0 Then TOTCOM = 0
960:
        If bisi = 1 And MES2 > 1 Then TOTCOM = TOTCOM + 1
970:
        DIAS99 = TOTCOM + DIAINI
980:
        GoTo 730
990:
        ' Converts the serial back to a date; 738974 / 365.25 gives 2023 whole years.
        SACF19 = Int(DIAS90 / 365.25)
        ' Int never exceeds its argument, so CUENT1 becomes 1 here and SACF19 + CUENT1 is the
        ' calendar year, matching the ANIO − 1 years built into the serial.
        If DIAS90 / 365.25 >= SACF19 Then CUENT1 = 1 Else CUENT1 = 0
1000:
        SACF20 = Int(SACF19 / 4)
        SACF21 = SACF19 - SACF20
1010:
        ' SACF8 is the serial before that year, so SACF16 is the day of the year: 738974 − 738899
        ' = 75.
        SACF8 = SACF20 * 366 + SACF21 * 365 - 1
1020:
        SACF16 = DIAS90 - SACF8
1030:
        ' The leap flag tests the calendar year SACF19 + CUENT1, so 2024 takes the leap table that
        ' starts at 1560.
        If (SACF19 + CUENT1) / 4 > Int((SACF19 + CUENT1) / 4) Then SACF17 = 0 Else SACF17 = 1
1040:
        GoTo 1060
1041:
        SACF29 = SACF31
        SACF31 = SACF31 - 1
        GoTo 1210
1042:
        SACF32 = SACF16 - SACF62
1050:
        GoTo 786
1060:
1070:
        If SACF17 = 1 Then GoTo 1560
1080:
        If SACF16 >= 1 And SACF16 <= 31 Then SACF31 = 1
1090:
        If SACF16 >= 32 And SACF16 <= 59 Then SACF31 = 2
1100:
        If SACF16 >= 60 And SACF16 <= 90 Then SACF31 = 3
1110:
        If SACF16 >= 91 And SACF16 <= 120 Then SACF31 = 4
1120:
        If SACF16 >= 121 And SACF16 <= 151 Then SACF31 = 5
1130:
        If SACF16 >= 152 And SACF16 <= 181 Then SACF31 = 6
1140:
        If SACF16 >= 182 And SACF16 <= 212 Then SACF31 = 7
1150:
        If SACF16 >= 213 And SACF16 <= 243 Then SACF31 = 8
1160:
        If SACF16 >= 244 And SACF16 <= 273 Then SACF31 = 9
1170:
        If SACF16 >= 274 And SACF16 <= 304 Then SACF31 = 10
1180:
        If SACF16 >= 305 And SACF16 <= 334 Then SACF31 = 11
1190:
        If SACF16 >= 335 And SACF16 <= 365 Then SACF31 = 12
1195:
        ' Day 366 in a non-leap year rolls over to 1 January of the next year.
        If SACF16 = 366 Then SACF31 = 1 : SACF62 = 0 : SACF16 = 1 : SACF19 = SACF19 + 1
1200:
        GoTo 1680
1210:
        ' Cumulative days before the month found, plus one from March on in a leap year; day 75 of
        ' 2024 gives month 3 and 60, so the day is 15.
        If SACF31 = 1 Then SACF62 = 31
1220:
        If SACF31 = 2 Then SACF62 = 59
1230:
        If SACF31 = 3 Then SACF62 = 90
1240:
        If SACF31 = 4 Then SACF62 = 120
1250:
        If SACF31 = 5 Then SACF62 = 151
1260:
        If SACF31 = 6 Then SACF62 = 181
1270:
        If SACF31 = 7 Then SACF62 = 212
1280:
        If SACF31 = 8 Then SACF62 = 243
1290:
        If SACF31 = 9 Then SACF62 = 273
1300:
        If SACF31 = 10 Then SACF62 = 304
1310:
        If SACF31 = 11 Then SACF62 = 334
1320:
        If SACF31 = 12 Then SACF62 = 365
1330:
        If SACF31 = 0 Then SACF62 = 0
1340:
        If SACF17 = 1 And SACF31 > 1 Then SACF62 = SACF62 + 1
1350:
        GoTo 1042
1560:
        If SACF16 >= 1 And SACF16 <= 31 Then SACF31 = 1
1570:
        If SACF16 >= 32 And SACF16 <= 60 Then SACF31 = 2
1580:
        If SACF16 >= 61 And SACF16 <= 91 Then SACF31 = 3
1590:
        If SACF16 >= 92 And SACF16 <= 121 Then SACF31 = 4
1600:
        If SACF16 >= 122 And SACF16 <= 152 Then SACF31 = 5
1610:
        If SACF16 >= 153 And SACF16 <= 182 Then SACF31 = 6
1620:
        If SACF16 >= 183 And SACF16 <= 213 Then SACF31 = 7
1630:
        If SACF16 >= 214 And SACF16 <= 244 Then SACF31 = 8
1640:
        If SACF16 >= 245 And SACF16 <= 274 Then SACF31 = 9
1650:
        If SACF16 >= 275 And SACF16 <= 305 Then SACF31 = 10
1660:
        If SACF16 >= 306 And SACF16 <= 335 Then SACF31 = 11
1670:
        If SACF16 >= 336 And SACF16 <= 366 Then SACF31 = 12
1680:
        GoTo 1041
16700:
        ' Binary search of NOM on the employee key alone; on a match it steps back to the first
        ' record with that key before totalling the payroll days.
        T4 = LOF(6) / 600
        T11 = LOF(6) / 600
        T17 = Int(T11)
        T20 = T11 - T17 + 1
16710:
        A3 = T4 : A2 = T11
16711:
        If LOF(6) / 600 = 0 Then GoTo 16795
16720:
        If T4 < 1 Then T4 = 1
16730:
        If T4 > LOF(6) / 600 Then T4 = LOF(6) / 600
16740:
        FileGet(6, GUIO130E, T4, True)
16750:
        If A2 < 0.01 Then GoTo 16795
16770:
        A3 = A3 / 2 : A2 = A2 / 2
16780:
        CLAVE2 = Microsoft.VisualBasic.Mid(GUIO130E, 1, 4)
        If CLAVE2 = CLAVE Then GoTo 16785
16781:
        If CLAVE2 > CLAVE Then T4 = T4 - A3 : T11 = T11 - A2 : T4 = Int(T11) : T17 = Int(T11) : T20 = T11 - T17 + 1 : GoTo 16720
16782:
        If CLAVE2 < CLAVE Then T4 = T4 + A3 : T11 = T11 + A2 : T4 = Int(T11) : T17 = Int(T11) : T20 = T11 - T17 + 1 : GoTo 16720
16785:
        ' Moves back one record at a time until it reaches a smaller key or record 1; the forward
        ' scan starts from there.
        If T4 <= 0 Then T4 = 1 : GoTo 16786
        If T4 > LOF(6) / 600 Then GoTo 16795
        FileGet(6, GUIO130E, T4, True)
        CLAVE2 = Microsoft.VisualBasic.Mid(GUIO130E, 1, 4)
        If CLAVE2 < CLAVE Then GoTo 16786
        T4 = T4 - 1
        GoTo 16785
16786:
        If T4 > LOF(6) / 600 Then GoTo 16795
16787:
        FileGet(6, GUIO130E, T4, True)
16789:
        CLAVE2 = Microsoft.VisualBasic.Mid(GUIO130E, 1, 4)
16791:
        ' The scan stops at the first record with a larger key or at the end of the file, and then
        ' computes the days at 291.
        If CLAVE2 > CLAVE Then GoTo 16795
16792:
        If CLAVE2 = CLAVE Then Else GoTo 16794
16793:
        ' Each matching payroll record gives its day count (columns 18 to 25) and department
        ' (columns 191 to 192); the department's code then scales the days.
        SACF8 = Val(Microsoft.VisualBasic.Mid(GUIO130E, 18, 8))
        SACS19 = Microsoft.VisualBasic.Mid(GUIO130E, 191, 2)
        GoTo 19000
167941:
        FECNOM = Microsoft.VisualBasic.Mid(GUIO130E, 12, 6)
        FECNOM2 = Microsoft.VisualBasic.Mid(FECNOM, 5, 2) + Microsoft.VisualBasic.Mid(FECNOM, 3, 2) + Microsoft.VisualBasic.Mid(FECNOM, 1, 2)
        CU99 = FECHA
        ' Only payroll records dated on or after FECHA, the counting start, add their scaled days
        ' to DIAS92.
        If FECNOM2 < CU99 Then Else DIAS92 = DIAS92 + DIASAJ
16794:
        Y99 = FECNOM
        T4 = T4 + 1
        GoTo 16786
16795:
        GoTo 291
19000:
        SUCU1 = 1
        GoTo 20040
19001:
        SACF000 = Val(SACF00)
19010:
        ' Scales payroll days by the department's code in columns 132 to 133, e.g. code 2 with 6
        ' days gives 7 / 2 × 6 = 21; codes 7 and 10 leave the days unchanged, and any other code
        ' leaves DIASAJ as it was.
        If SACF000 >= 1 And SACF000 <= 6 Then DIASAJ = (7 / SACF000) * SACF8
19020:
        If SACF000 = 10 Then DIASAJ = (10 / SACF000) * SACF8
19030:
        If SACF000 = 13 Or SACF000 = 15 Then DIASAJ = (15 / SACF000) * SACF8
        If SACF000 = 7 Then DIASAJ = (7 / SACF000) * SACF8
19040:
        GoTo 167941
20040:
        ' When the department is not in MSTDEP, CUENT1 is set and SACF00 keeps its previous value.
        If SUCU1 > LOF(4) / 150 Then CUENT1 = 1 : GoTo 19001
20050:
        FileGet(4, ESPACIOS, SUCU1, True)
20070:
        If Microsoft.VisualBasic.Mid(ESPACIOS, 4, 2) = SACS19 Then Else GoTo 20110
20080:
        SACF00 = Microsoft.VisualBasic.Mid(ESPACIOS, 132, 2) : CUENT1 = 0 : GoTo 19001
20110:
        SUCU1 = SUCU1 + 1
        GoTo 20040
20:
        ' Common exit: closes every file, hides the progress bar and deletes the duro722 lock so
        ' the next run does not wait.
        FileClose()
        ProgressBar1.Visible = False
        If Dir([La400].Text + "duro722" + MCIA + ".txt") <> "" Then Kill([La400].Text + "duro722" + MCIA + ".txt")
11112:
    End Sub
End Class
