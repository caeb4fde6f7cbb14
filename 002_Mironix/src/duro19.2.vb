' Builds a yearly vacation report for each employee from fixed-width random-access text files and,
' when sua.mdb is present, reduces worked days by absences found there. RUTINA reads settings from
' small text files and walks MSTNOM one record at a time, filtering by employee code, status and
' department. For each employee it checks the NOM file for an already captured entry, then
' computes days worked, vacation days, pay and premium. It either adds a line to List1, or draws
' that line on the page and writes a 600-character record to MOVTOS. Control moves only by GoTo
' labels, and the LOX, FOI, OTRO and RECORD values decide where shared blocks go next.
Partial Public Class duro19
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one printed page through e1's Graphics and HasMorePages. Its working values are
    ''' locals, so each call reads the settings files again. Counters and totals not declared here
    ''' keep their values from one call to the next.
    ''' </summary>
    Private Sub RUTINA(ByVal sender As Object, ByVal e1 As System.Drawing.Printing.PrintPageEventArgs)
        Dim CVEPATR, CODAUSE, FINANO, IMM, CLAVE2, IMPTXT, TE, HEMBRAS, ESCA, RUTASUA, suavales As String
        Dim MCIA, DIAANALIZAR, MCIAF, TFUENTE As String
        Dim YY, MM, DD, SOL_BA2, pnt2, FECHAESPECIAL, SOL_BA, DIA_MOVS, FECH_MOV As String
        Dim EMP1, EMP2, EMP3, EMP5, EMP11, LETRERO, LETRERO2, NOMDEPTO, DEPTO1, DEPTO2 As String
        Dim PARTE1, PARTE2, PARTE3, PARTE4, PARTE5, BLANCOS, CEROS, FECHA6, FECHA7 As String
        Dim TE2, TE3, TE4, TE5, TE6, TE7, TE8, TE9, TE15, TE20 As String
        Dim TE21, TE22, TE23, TE24, TE25, TE26, TE27, TE28, TE29, TE30, TE31, TE32, TE33, TE34, TE35, TE36, TE37, TE38, TE39, TE40 As String
        Dim TE41, TE42, TE43, TE44, TE45, TE46, TE47, TE48, TE49, TE50, TE51, TE52, TE53, TE54, TE55, TE56, TE57, TE58, TE59, TE60 As String
        Dim TE61, TE62, TE63, TE64, TE65, TE66, TE67 As String
        Dim TOT_FECHS, FECHIN, FECHAING, CVECALC, ISN, FRACCION, SUELDO, ESCRIBE, SINTEXTO As String
        Dim SIGLO, SIGLO2, SIGLO3, SIGLO4, DIA2, DIALTAS, ALTAMES, SAAS, CONTA4 As String
        Dim CP, ESTA, CIUD, COLO, CALLE, IMM2, LIN1, LIN2 As String
        Dim DIA, DIAS, FECHA, FECHA2, FECHA3, DEPTO, TIPO_MOV, NOMBRE, vin As String
        Dim VDIAS, FECHASUMADAS, DIFDIAS, DIFDIAS2, DIFERENCIA As Double
        Dim IMP01, IMP02, IMP03, IMP04, IMP06, IMP07, IMP08, IMP09, IMP10, IMP11, IMP12, IMP13, IMP14, IMP15, IMP16, IMP17, IMP18, IMP19, IMP20, IMP21 As Double
        Dim IMP22, IMP23, IMP24, IMP25, IMP26, IMP27, IMP28, IMP29, IMP30, IMP31, IMP32, IMP33, IMP34, IMP35, IMP36, IMP37, IMP38, IMP39, IMP40, IMP41 As Double
        Dim PRIMASUMA, PRIMAANT, ANTIG1, PRIMAANT1, PRIMAANT2, SUMA, FALTAS, DIEZANUAL As Double
        Dim FOI, FOI2, OTRO, YACAPTURO, HALLADO, STA2, DB, FB, FBN As Double
        Dim PATRONALES, PREPUN, PREASI, DEPTOS, GRUPO, RECORD, IEZ As Double
        Dim YYY, YB, DOIAX, NOBIS, BIS4, ANO, MES3, DIA1, DIAS30, MARIA, DIASACUM, ANONOBIS As Double
        Dim MES, MES1, MESX, AÑO, SUMAALL, SUMAALL2, YA, MOA, NUMFACT, VARX, DEPTOVAL As Double
        Dim SALTOREAL, SALTODEP, SALTOPOS, POSFRAC, POSENT, POSREAL, POS As Double
        Dim BN, NUMERO, ANTIG, SALARIO, PAGPRIMA, NUMDIAS, LAGA As Double
        Dim AN, [ME], DA, AUMENTO, PATR, CONT1, VIA, VIA2, CONT3, ITE3, NUM, CIA, TIPO As Double
        Dim VAI, LARGO, PRIMA, BUENO, BUENO2 As Double
        Dim TPBF1, TPBF2, TPBF3, TPBF4, TPBFS, TPBF6, TPBF7, TPBF8 As Single
        Dim LN1, LN2, LN3, LN4, LINEASHOJA, LN6, LN7, LN8, LN9, MARGEN, NEGRITAS As Single
        Dim LOX As Object
        Dim AJUSTE As Object
        Dim ARCHI As Object
        Dim CADENA As ADODB.Connection
        Dim RECORDADO As ADODB.Recordset
        Dim CONSULTA As ADODB.Command
        Dim LOS_DATOS As String

        ' The on-screen list is emptied at the start of every call, which includes each printed
        ' page.
        List1.Items.Clear()
        Dim x1 As String = Me.Text1.Text
        ' FECHAS sets IEZ from the date in Text1. Only zero lets the run continue; any other value
        ' shows the wrong-date message and returns focus to Text1 before any file is opened.
        Call FECHAS(x1, IEZ)
        If IEZ = 0 Then
        Else
            MsgBox("La fecha de la Nomina esta incorrecta")
            Me.Text1.Focus()
            GoTo SALE
        End If
        ' The company code in MCIA.TXT is appended to the names of most per-company files opened
        ' below, and it is read again into MCIA further down.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIAF)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & MCIAF & ".TXT", OpenMode.Input)
        Input(1, DIAANALIZAR)
        FileClose(1)
        ' The last two characters of the date read from FEDIA choose the MIN1 file whose first
        ' value becomes VDIAS, later rounded into BUENO.
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(DIAANALIZAR, 2) & ".TXT", OpenMode.Input)
        Input(1, VDIAS)
        FileClose(1)
        ' Text1 is DDMMYY. A year above "25", or one that differs from the FEDIA year, ends the
        ' run without output. Both tests compare two-digit strings.
        If Strings.Right(Me.Text1.Text, 2) > "25" Then
            FileClose()
        ElseIf Strings.Right(Me.Text1.Text, 2) <> Strings.Right(DIAANALIZAR, 2) Then
            MsgBox("El año no corresponde")
            FileClose()
        Else
            ' RECORD fixes the mode for the whole run: 0 fills List1, any other value draws on the
            ' page. ESCRIBEREG writes records only when RECORD is exactly 1.
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
            Input(1, RECORD)
            FileClose(1)
            ' Buffers are sized to the record lengths given to FileOpen, so FileGet fills whole
            ' records: 150 for MSTDEP, 325 for CIA, 600 for the rest.
            Dim DEPTOREG As New String(" "c, 150)
            Dim CVE1CONSULTAR As New String(" "c, 600)
            Dim RENGLON As New String(" "c, 600)
            Dim MSTNOM As New String(" "c, 600)
            Dim TUSA As New String(" "c, 150)
            Dim CONCONOM3 As New String(" "c, 600)
            Dim CIAN As New String(" "c, 325)
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, MCIA)
            FileClose(1)
            FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
            Input(1, GRUPO)
            FileClose(1)
            ' MSTDEP stays open as file 4 for the department lookups at IN2 and ABRE.
            FileOpen(4, La400.Text & "MSTDEP" & MCIA & ".TXT", OpenMode.Random, , , 150)
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
            Input(1, RECORD)
            FileClose(1)
            FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
            Input(1, TFUENTE)
            FileClose(1)
            ' The fifth value, TPBFS, is the size of the report font built below.
            FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
            Input(1, TPBF1)
            Input(1, TPBF2)
            Input(1, TPBF3)
            Input(1, TPBF4)
            Input(1, TPBFS)
            Input(1, TPBF6)
            Input(1, TPBF7)
            Input(1, TPBF8)
            FileClose(1)
            ' LINEASHOJA limits the lines per page, MARGEN sets how many spaces vin puts before
            ' every printed line, and NEGRITAS selects bold when it is nonzero.
            FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
            Input(1, LN1)
            Input(1, LN2)
            Input(1, LN3)
            Input(1, LN4)
            Input(1, LINEASHOJA)
            Input(1, LN6)
            Input(1, LN7)
            Input(1, LN8)
            Input(1, LN9)
            Input(1, MARGEN)
            vin = Space(MARGEN)
            Input(1, NEGRITAS)
            FileClose(1)
            Dim leftMargin As Single = e1.MarginBounds.Left
            Dim linesPerPage As Single
            ' topMargin is passed as the x coordinate of every DrawString. It is the left margin
            ' minus 100.
            Dim topMargin As Single = e1.MarginBounds.Left - 100
            Dim newPjg As System.Drawing.Font
            If NEGRITAS = 0 Then
                newPjg = New System.Drawing.Font(TFUENTE, TPBFS, System.Drawing.FontStyle.Regular)
            Else
                newPjg = New System.Drawing.Font(TFUENTE, TPBFS, System.Drawing.FontStyle.Bold)
            End If
            ' AAA is the running vertical position and starts one line down. Each drawn line adds
            ' linesPerPage, which holds the font's line height.
            Dim AAA As Single = newPjg.GetHeight(e1.Graphics)
            linesPerPage = newPjg.GetHeight(e1.Graphics)
            ' An employee filter in Text4 with no department forces department "00". An empty
            ' value or "00" means all departments and skips the search at IN2.
            If Len(Me.Text4.Text) > 0 And Len(Me.Text2.Text) = 0 Then
                Me.Text2.Text = "00"
            End If
            If Me.Text2.Text = "" Or Me.Text2.Text = "00" Then
                GoTo TODOS
            End If
            ' A specific department is looked up first at IN2. That search returns to IN1 with
            ' DEPTOS set to 1 when the department is absent.
            DEPTO = Me.Text2.Text
            GoTo IN2
IN1:
            If DEPTOS = 1 Then
                DEPTOS = 0
                MsgBox("El Departamento no Existe.")
                GoTo SALE
            End If
TODOS:
            ' FECHA2 and FECHA3 are zero-padded to two digits, so "5" becomes "05". FECHA3 later
            ' gives the default vacation days VIA, and DIA is 1 January of the payroll year as
            ' DDMMYY.
            FECHA = Me.Text1.Text
            FECHA2 = Strings.Right("00" & Me.Text2.Text, 2)
            FECHA3 = Strings.Right("00" & Me.Text3.Text, 2)
            DIAS = "00"
            DIA = "0101" & Strings.Right(Me.Text1.Text, 2)
            DIAANALIZAR = DIA
            FileClose(1)
            TIPO = 1
            CIA = 1
            NUM = 1
            FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
            Input(1, PREASI)
            FileClose(1)
            FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
            Input(1, PREPUN)
            FileClose(1)
            CIA = 1
            ' Record 1 of the CIA file supplies the report header. Fields are cut from fixed
            ' offsets of its first 155 characters, and suavales later becomes the REG_PATR
            ' parameter of the MOVTOS query.
            FileOpen(1, La400.Text & "CIA" & MCIA & ".TXT", OpenMode.Random, , , 325)
            FileGet(1, CIAN, 1, True)
            LIN1 = Strings.Left(CIAN, 155)
            LIN2 = Strings.Right(CIAN, 70)
            FileClose(1)
            IMM2 = Strings.Left(LIN1, 45)
            CALLE = Mid(LIN1, 58, 15)
            COLO = Mid(LIN1, 86, 14)
            CIUD = Mid(LIN1, 114, 15)
            ESTA = Mid(LIN1, 142, 45)
            CP = Mid(LIN1, 198, 15)
            suavales = suavales & Mid(COLO, 1, 11)
            FileOpen(1, La400.Text & "GENPRE" & MCIA & ".TXT", OpenMode.Input)
            Input(1, PATRONALES)
            FileClose(1)
            ' An empty SUADOS file is replaced by one holding "C:", so the Input below has a value
            ' to read. RUTASUA followed by sua.mdb is the path checked for the database.
            FileOpen(1, La400.Text & "SUADOS" & MCIA & ".TXT", OpenMode.Random, , , 2)
            If LOF(1) = 0 Then
                FileClose(1)
                Kill(La400.Text & "SUADOS" & MCIA & ".TXT")
                FileOpen(1, La400.Text & "SUADOS" & MCIA & ".TXT", OpenMode.Output)
                PrintLine(1, "C:")
                FileClose(1)
            Else
                FileClose(1)
            End If
            FileOpen(1, La400.Text & "SUADOS" & MCIA & ".TXT", OpenMode.Input)
            Input(1, RUTASUA)
            FileClose(1)
            FileOpen(5, La400.Text & "MOVNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
            FileOpen(6, La400.Text & "NOM" & Strings.Right(DIAANALIZAR, 2) & MCIA & ".TXT", OpenMode.Random, , , 600)
            ITE3 = 1
            CONT3 = 1
            CONTA4 = "      "
            SAAS = FECHA
            ' Two-digit years 00 to 25 get "20" and the rest get "19". SIGLO appears in the titles
            ' and in the date built at PUNTA2.
            If Strings.Right(SAAS, 2) >= "00" And Strings.Right(SAAS, 2) <= "25" Then
                SIGLO = "20"
            Else
                SIGLO = "19"
            End If
            SIGLO3 = SAAS
            ' Reorders DDMMYY as YYMMDD (ABCDEF becomes EFCDAB) so dates order correctly as
            ' strings. SIGLO4 keeps a copy for the key check at BUSCAR1.
            SIGLO3 = Strings.Right(SIGLO3, 2) & Mid(SIGLO3, 3, 2) & Strings.Left(SIGLO3, 2)
            SIGLO4 = SIGLO3
            ALTAMES = FECHA
            ' DIALTAS and DIA become DDMMYYYY using the same century rule: 31 December and 1
            ' January of the payroll year.
            DIALTAS = "3112" & Strings.Right(SAAS, 2)
            DIA2 = FECHA2
            VIA = Val(FECHA3)
            VIA2 = Val(DIAS)
            CONT1 = 1
            PATR = 1
            AUMENTO = 1
            HO += 1
            If Strings.Right(DIALTAS, 2) > "25" Then
                SIGLO2 = "19"
            Else
                SIGLO2 = "20"
            End If
            DIALTAS = Strings.Left(DIALTAS, 4) & SIGLO2 & Strings.Right(DIALTAS, 2)
            If Strings.Right(DIA, 2) > "25" Then
                SIGLO2 = "19"
            Else
                SIGLO2 = "20"
            End If
            DIA = Strings.Left(DIA, 4) & SIGLO2 & Strings.Right(DIA, 2)
            DA = Val(Strings.Left(DIALTAS, 2))
            [ME] = Val(Mid(DIALTAS, 3, 2))
            AN = Val(Strings.Right(DIALTAS, 4))
            Call DIASMES([ME], FB, DB)
            FBN = FB - (DB - DA)
            ' MOVTOS is opened as file 1 and stays open until files are closed at the end.
            ' ESCRIBEREG writes each new record there with FilePut at position REC.
            FileOpen(1, La400.Text & "MOVTOS" & MCIA & ".TXT", OpenMode.Random, , , 600)
            CONT3 = 1
            CONTA4 = "      "
            FileOpen(2, La400.Text & "MSTNOM" & MCIA & ".TXT", OpenMode.Random, , , 600)
            R += 1
            ' An empty MSTNOM ends the run at once. Otherwise its record count becomes the
            ' progress bar's maximum.
            If LOF(2) / 600 = 0 Then
                FileClose()
                GoTo SALE
            End If
            ' The employee filter is padded to four characters, so blank input becomes four
            ' spaces, which means no filter.
            SINTEXTO = Strings.Left(Me.Text4.Text & "    ", 4)
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(2) / 600
            ProgressBar1.Visible = True
            CADENA = New ADODB.Connection
            RECORDADO = New ADODB.Recordset
            LOS_DATOS = RUTASUA & "sua.mdb"
            ARCHI = CreateObject("Scripting.FileSystemObject")
            ' The connection is opened only when the database file exists. AJUSTAPC and both Close
            ' calls use the same existence test.
            If ARCHI.FileExists(RUTASUA & "sua.mdb") Then
            Else
                GoTo SEGUIR0
            End If
            CADENA.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & LOS_DATOS & "; Jet OLEDB:Database Password=<SUA_DB_PASSWORD>")
SEGUIR0:
            ' DIA2 "00" means all departments. Otherwise ABRE scans MSTDEP from record 1 to find
            ' the department name for the title before any employee is read.
            If DIA2 = "00" Then
                GoTo SEGUIR
            End If
            STA2 = 1
            GoTo ABRE
INTS3:
            ' LAGA is 1 here only when ABRE ran past the last MSTDEP record without a match. LAGA
            ' is reused later by ACA as a year offset.
            If LAGA = 1 Then
                LAGA = 0
                MsgBox("El Departamento no Existe.")
                GoTo SALE
            End If
SEGUIR:
            ' Head of the employee loop. Once the counter passes the MSTNOM record count, control
            ' goes to FINES for the totals.
            If R > LOF(2) / 600 Then
                GoTo FINES
            End If
            FileGet(2, MSTNOM, R, True)
            ' Skips a record when its first four characters differ from the Text4 filter, when its
            ' fifth character is "I", or when its department at 142 differs from DIA2.
            If SINTEXTO = "" Or SINTEXTO = "    " Then
            Else
                If SINTEXTO <> Mid(MSTNOM, 1, 4) Then
                    GoTo SIGUE
                End If
            End If
SITODOS:
            If Mid(MSTNOM, 5, 1) = "I" Then GoTo SIGUE
            If DIA2 = "00" Then
            Else
                If Mid(MSTNOM, 142, 2) <> DIA2 Then
                    GoTo SIGUE
                End If
            End If
IRCA1:
            ' The name is joined from two fixed fields, and each "$" in it is replaced by a space
            ' before it is shown or printed.
            NOMBRE = Mid(MSTNOM, 6, 22) & Mid(MSTNOM, 127, 15)
            LARGO = Len(NOMBRE)
            For VAI = 1 To LARGO
                If Mid(NOMBRE, VAI, 1) = "$" Then
                    Mid(NOMBRE, VAI, 1) = " "
                End If
            Next VAI
            ESCA = Mid(MSTNOM, 142, 2)
            ESCRIBE = NOMBRE
            HEMBRAS = Mid(MSTNOM, 1, 4)
            SUELDO = "1"
            NUMDIAS = 0
            ' FRACCION is the NUM_AFIL parameter of the database query. CODAUSE and CVEPATR are
            ' copied unchanged into the written record.
            FRACCION = Mid(MSTNOM, 38, 11)
            ISN = Mid(MSTNOM, 277, 1)
            CODAUSE = Mid(MSTNOM, 73, 6)
            CVEPATR = Mid(MSTNOM, 117, 6)
            PRIMA = Val(Mid(MSTNOM, 53, 8))
            BUENO2 = Val(Mid(MSTNOM, 65, 8))
            ' VDIAS is rounded to a whole number and divided by 100; for example, 12345.6 gives
            ' 123.46.
            BUENO = Int(VDIAS + 0.5) / 100
            ' Per-employee overrides: a positive value at 378 replaces the default vacation days,
            ' and one at 380 replaces the default premium percentage of 25.
            If Val(Mid(MSTNOM, 378, 2)) > 0 Then
                VIA = Val(Mid(MSTNOM, 378, 2))
            Else
                VIA = Val(FECHA3)
            End If
            If Val(Mid(MSTNOM, 380, 2)) > 0 Then
                PAGPRIMA = Val(Mid(MSTNOM, 380, 2))
            Else
                PAGPRIMA = 25
            End If
            ' CVECALC, the employee code followed by the YYMMDD payroll date, is the key searched
            ' in the NOM file at INT4.
            CVECALC = HEMBRAS & SIGLO3
            GoTo INT4
INTS4:
            ' DEPTO takes the employee code, so the MOVNOM search at LOOP3 looks for this employee
            ' rather than a department.
            DEPTO = HEMBRAS
            GoTo LOOP3
INTS5:
            ' A NOM record with this key and flag "5" stops the whole run with a message that this
            ' payroll date was already captured.
            If YACAPTURO = 1 Then
                YACAPTURO = 0
                MsgBox("Esta Fecha de la Nomina ya se Capturo")
                FileClose()
                GoTo SALE
            End If
            ' FOI2 is local and starts at 0, so the header at SEGUNDA is produced once per call,
            ' before the first employee line of each page. FOI = 1 then sends SEGUNDA2 on to
            ' TERCERA.
            If FOI2 = 0 Then
                FOI2 = 1
                FOI = 1
                GoTo SEGUNDA
            End If
TERCERA:
            ' FECHAING is the DDMMYY date at offset 73, and FECHIN is its YYMMDD form. For anyone
            ' hired before the payroll year, FECHIN is raised to 1 January, so only absences
            ' inside the year's window are counted.
            FECHAING = Mid(MSTNOM, 73, 6)
            FECHIN = FECHAING
            SALARIO = Val(Mid(MSTNOM, 49, 12))
            ANTIG = Val(Mid(MSTNOM, 267, 8))
            ' Combo1 set to "S" takes the salary from offset 344 instead of offset 49.
            If Combo1.Text = "S" Then SALARIO = Val(Mid(MSTNOM, 344, 8))
            FECHIN = Strings.Right(FECHIN, 2) & Mid(FECHIN, 3, 2) & Strings.Left(FECHIN, 2)
            TOT_FECHS = Strings.Right(Me.Text1.Text, 2) & "1231"
            If Strings.Right(FECHAING, 2) > "25" Then SIGLO2 = "19" Else SIGLO2 = "20"
            FECHAING = Strings.Left(FECHAING, 4) & SIGLO2 & Strings.Right(FECHAING, 2)
            If Val(Strings.Right(FECHAING, 4)) < Val(Strings.Right(DIA, 4)) Then
                FECHIN = Strings.Right(DIA, 2) & "0101"
            End If
            GoTo AJUSTAPC
TERCERA2:
            ' A positive ANTIG is reduced by the salary. Zero or below means no seniority premium,
            ' so PRIMAANT1 becomes 0 below.
            If ANTIG <= 0 Then
            Else
                ANTIG = ANTIG - SALARIO
            End If
            ' Each flag, when PATRONALES is 1, adds 10 percent rounded to whole units. The two
            ' additions compound, so 100 becomes 110 and then 121.
            If PREASI = 1 And PATRONALES = 1 Then
                SALARIO += Int((SALARIO * 0.1) + 0.5)
            End If
            If PREPUN = 1 And PATRONALES = 1 Then
                SALARIO += Int((SALARIO * 0.1) + 0.5)
            End If
            DA = Val(Strings.Left(FECHAING, 2))
            [ME] = Val(Mid(FECHAING, 3, 2))
            AN = Val(Strings.Right(FECHAING, 4))
            ' The last four characters of DIAANALIZAR are "01" plus the two-digit year. Because
            ' 100 is a multiple of 4, the test follows the year: year 12 gives 112/4 = 28, so the
            ' year has 366 days.
            YYY = Val(Strings.Right(DIAANALIZAR, 4)) / 4
            If YYY = Int(YYY) Then
                AJUSTE = 366
            Else
                AJUSTE = 365
            End If
            ' Someone hired before the payroll year gets the full year. Someone hired during it
            ' gets the days from the hire date to year end, using FB and DB returned by DIASMES.
            ' Absences in FALTAS are then subtracted.
            If AN < Val(Strings.Right(DIA, 4)) Then
                NUMDIAS = AJUSTE
            Else
                Call DIASMES([ME], FB, DB)
                NUMDIAS = AJUSTE - (FB - (DB - DA + 1))
            End If
            NUMDIAS -= FALTAS
            ' Vacation days are VIA scaled by the share of the year worked, rounded to three
            ' decimals. For example, VIA 12, AJUSTE 365 and NUMDIAS 180 give 5.918, and a SALARIO
            ' of 100 makes SUMA 591.80.
            DIEZANUAL = Int(((VIA / AJUSTE) * NUMDIAS * 1000) + 0.5) / 1000
            SUMA = DIEZANUAL * SALARIO
            SUMA = Int(SUMA * 100 + 0.5) / 100
            If ANTIG <= 0 Then
                PRIMAANT1 = 0
            Else
                ANTIG1 = Int(((VIA2 / AJUSTE) * NUMDIAS * 1000) + 0.5) / 1000
                PRIMAANT2 = ANTIG1 * ANTIG
                PRIMAANT2 = Int(PRIMAANT2 * 100 + 0.5) / 100
                PRIMAANT1 = PRIMAANT2
            End If
            ' NUMEROS1 and NUMEROS take a value in NUMERO and a width in BN and leave text in TE.
            ' Each result is copied out at once because the next call reuses TE.
            NUMERO = NUMDIAS
            BN = 8
            Call NUMEROS1(TE, NUMERO, BN)
            TE6 = TE
            NUMERO = DIEZANUAL
            BN = 7
            Call NUMEROS1(TE, NUMERO, BN)
            TE2 = TE
            NUMERO = SALARIO
            BN = 10
            Call NUMEROS(TE, NUMERO, BN)
            TE3 = TE
            NUMERO = ANTIG1
            BN = 7
            Call NUMEROS1(TE, NUMERO, BN)
            TE4 = TE
            NUMERO = ANTIG
            BN = 10
            Call NUMEROS(TE, NUMERO, BN)
            TE5 = TE
            NUMERO = SUMA + PRIMAANT1
            BN = 10
            Call NUMEROS(TE, NUMERO, BN)
            TE7 = TE
            ' The premium is SUMA times PAGPRIMA percent, so 591.80 at 25 gives 147.95. PRIMASUMA
            ' repeats the same value for the written record.
            NUMERO = SUMA * (PAGPRIMA / 100)
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE8 = TE
            NUMERO = FALTAS
            BN = 8
            Call NUMEROS1(TE, NUMERO, BN)
            TE15 = TE
            PRIMASUMA = SUMA * (PAGPRIMA / 100)
            ' In print mode the line is drawn at AAA and the List1 add is skipped; otherwise the
            ' same text goes to List1. Both show the hire date as DDMM followed by the two-digit
            ' year.
            If RECORD = 0 Then
            Else
                AAA += linesPerPage
                e1.Graphics.DrawString(vin & ESCRIBE & Strings.Left(FECHAING, 4) & Strings.Right(FECHAING, 2) & " " & Mid(TE6, 2, 3) & " " & Mid(TE15, 2, 3) & " " & TE2 & TE3 & TE7 & TE8, newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
                GoTo IN11
            End If
            List1.Items.Add(ESCRIBE & Strings.Left(FECHAING, 4) & Strings.Right(FECHAING, 2) & " " & Mid(TE6, 2, 3) & " " & Mid(TE15, 2, 3) & " " & TE2 & TE3 & TE7 & TE8)
IN11:
            ' TOT adds up vacation pay plus seniority premium. TOT2 adds up the premium as read
            ' back from its formatted text TE8. Both are shown at FINES.
            TOT += SUMA + PRIMAANT1
            TOT2 += Val(TE8)
IN12:
            GoTo ESCRIBEREG
IN13:
            ' OTRO = 1 makes OTRA return to SIGUE for the next employee. AUMENTO counts the lines
            ' on the page, and FALTAS is cleared so absences do not carry over to the next
            ' employee.
            OTRO = 1
            AUMENTO += 1
            FALTAS = 0
            GoTo PAGINA
SIGUE:
            ProgressBar1.Value = R
            R += 1
            GoTo SEGUIR
ESCRIBEREG:
            ' Builds the output record from fixed-width pieces. The IMP values are locals that
            ' this method only ever sets to 0, so their columns carry zero amounts; SUMA,
            ' PRIMASUMA, PRIMAANT1, PRIMA, BUENO2 and BUENO carry the computed values.
            FECHA6 = ALTAMES
            FECHA7 = SAAS
            BLANCOS = "  "
            CEROS = "    .000"
            NUMERO = IMP01
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE21 = TE
            NUMERO = IMP02
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE22 = TE
            NUMERO = SUMA
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE23 = TE
            NUMERO = IMP03
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE24 = TE
            NUMERO = IMP04
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE25 = TE
            NUMERO = Val(IMPTXT)
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE26 = TE
            NUMERO = PRIMASUMA
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE27 = TE
            NUMERO = IMP06
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE28 = TE
            NUMERO = IMP07
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE29 = TE
            ' Str puts a leading space before a non-negative number. That space is dropped before
            ' right-aligning to 2 or 8 characters, so 0 becomes " 0" or seven spaces followed by
            ' "0".
            TE30 = Str(IMP08)
            TE30 = Strings.Right(TE30, Len(TE30) - 1)
            TE30 = Strings.Right("  " & TE30, 2)
            TE31 = Str(IMP09)
            TE31 = Strings.Right(TE31, Len(TE31) - 1)
            TE31 = Strings.Right("        " & TE31, 8)
            TE32 = Str(IMP10)
            TE32 = Strings.Right(TE32, Len(TE32) - 1)
            TE32 = Strings.Right("        " & TE32, 8)
            TE33 = Str(IMP11)
            TE33 = Strings.Right(TE33, Len(TE33) - 1)
            TE33 = Strings.Right("        " & TE33, 8)
            NUMERO = IMP12
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE34 = TE
            NUMERO = IMP13
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE35 = TE
            NUMERO = IMP14
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE36 = TE
            NUMERO = IMP15
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE37 = TE
            NUMERO = PRIMAANT1
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE38 = TE
            NUMERO = IMP16
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE39 = TE
            NUMERO = IMP17
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE40 = TE
            NUMERO = PRIMA
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE41 = TE
            NUMERO = BUENO2
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE42 = TE
            NUMERO = BUENO
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE43 = TE
            NUMERO = IMP18
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE44 = TE
            NUMERO = IMP19
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE45 = TE
            NUMERO = IMP20
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE46 = TE
            NUMERO = IMP21
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE47 = TE
            NUMERO = IMP22
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE48 = TE
            NUMERO = IMP23
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE49 = TE
            NUMERO = IMP24
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE50 = TE
            NUMERO = IMP25
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE51 = TE
            NUMERO = IMP26
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE52 = TE
            NUMERO = IMP27
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE53 = TE
            NUMERO = IMP28
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE54 = TE
            NUMERO = IMP29
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE55 = TE
            NUMERO = IMP30
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE56 = TE
            NUMERO = IMP31
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE57 = TE
            NUMERO = IMP32
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE58 = TE
            NUMERO = IMP33
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE59 = TE
            NUMERO = IMP34
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE60 = TE
            NUMERO = IMP35
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE61 = TE
            NUMERO = IMP36
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE62 = TE
            NUMERO = IMP37
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE63 = TE
            NUMERO = IMP38
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE64 = TE
            NUMERO = IMP39
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE65 = TE
            NUMERO = IMP40
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE66 = TE
            NUMERO = IMP41
            BN = 12
            Call NUMEROS(TE, NUMERO, BN)
            TE67 = TE
            ' The order of fields and the width of each piece fix the record layout; changing
            ' either shifts every later column.
            PARTE1 = HEMBRAS & "0" & SAAS & ALTAMES & CEROS & TE21 & CLAVE2 & "0" & TE22 & TE23 & TE24
            PARTE2 = TE25 & TE38 & TE27 & TE28 & TE61 & TE62 & TE63 & TE29 & TE66 & TE67 & ESCA & "0" & TE30 & New String("0"c, 1)
            PARTE3 = TE31 & TE32 & TE64 & TE34 & TE35 & TE36 & TE37
            PARTE4 = TE26 & TE39 & TE40 & TE41 & TE42 & TE43 & TE44 & TE45 & TE46 & TE47 & TE48 & TE49 & "    "
            PARTE5 = TE51 & TE52 & TE53 & TE54 & TE55 & CODAUSE & CVEPATR & TE57 & TE58 & TE65 & TE59 & TE33 & TE60 & BLANCOS
            ' The record ends with 99 spaces and a "$". It is written at the next REC position
            ' only when RECORD is exactly 1, so other print modes write nothing.
            RENGLON = PARTE1 & PARTE2 & PARTE3 & PARTE4 & PARTE5 & "     .00 5" & Space(99) & "$"
            If RECORD = 1 Then
                REC += 1
                FilePut(1, RENGLON, CInt(REC), True)
                ' These values are cleared after writing; the other results are recomputed for
                ' each employee.
                IMP03 = 0
                PRIMAANT = 0
                DIEZANUAL = 0
                ANTIG1 = 0
            End If
            GoTo IN13
SEGUNDA:
            ' In screen mode the title and column captions go to Label5 and Label6. In print mode
            ' five lines are drawn: company name with page number, title, rule, captions and rule.
            If RECORD = 1 Then
            Else
                Label5.Text = "Vacaciones " & IMM & " EJERCICIO " & SIGLO & Strings.Right(SAAS, 2)
                Label6.Text = "CLAVE   N O M B R E                  INGRESO DT FAL  DIAS      Sueldo     TOTAL    PRIMA"
                GoTo SEGUNDA2
            End If
            AAA += linesPerPage
            e1.Graphics.DrawString(vin & Strings.Left(CIAN, 40) & Space(20) & "HOJA NO. " & Str(HO), newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
            AAA += linesPerPage
            e1.Graphics.DrawString(vin & "Vacaciones " & IMM & " EJERCICIO " & SIGLO & Strings.Right(SAAS, 2), newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
            AAA += linesPerPage
            e1.Graphics.DrawString(vin & New String("-"c, 87), newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
            AAA += linesPerPage
            e1.Graphics.DrawString(vin & "CLAVE   N O M B R E                  INGRESO DT FAL  DIAS      Sueldo     TOTAL   PRIMA", newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
            AAA += linesPerPage
            e1.Graphics.DrawString(vin & New String("-"c, 87), newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
SEGUNDA2:
            ' After the first header FOI is 1, so the header step resumes at TERCERA.
            If FOI = 1 Then GoTo TERCERA
            If FOI = 2 Then GoTo OTRA
LOOP3:
            ' Binary search of MOVNOM by the first four characters, for DEPTO. It starts at the
            ' last record, halves the step each pass and moves up or down. It ends on a match at
            ' YAESTA or when the step drops below 0.01; both exits reach INTS5, and a match only
            ' sets HALLADO.
            POS = LOF(5) / 600
            POSREAL = LOF(5) / 600
            POSENT = Int(POSREAL)
            POSFRAC = POSREAL - POSENT + 1
            SALTOPOS = POS
            SALTOREAL = POSREAL
            If LOF(5) / 600 = 0 Then GoTo INTS5
ALINEA:
            If POS < 1 Then POS = 1
            If POS > LOF(5) / 600 Then POS = LOF(5) / 600
            FileGet(5, CVE1CONSULTAR, POS, True)
            If SALTOREAL < 0.01 Then GoTo INTS5
            LETRERO = CVE1CONSULTAR
            SALTOPOS = SALTOPOS / 2
            SALTOREAL = SALTOREAL / 2
            EMP1 = Mid(LETRERO, 1, 4)
            If EMP1 > DEPTO Then
                POS = POS - SALTOPOS
                POSREAL = POSREAL - SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            ElseIf EMP1 < DEPTO Then
                POS = POS + SALTOPOS
                POSREAL = POSREAL + SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            Else
                GoTo YAESTA
            End If
            GoTo ALINEA
YAESTA:
            HALLADO = 1
            GoTo INTS5
' A page break happens only in print mode. When AUMENTO passes LINEASHOJA while MSTNOM still has
' records, HasMorePages requests another call and this one exits.
PAGINA:
            If RECORD = 0 Then GoTo OTRA
            If AUMENTO > LINEASHOJA And R < LOF(2) / 600 Then
                e1.HasMorePages = True
                GoTo SALE
            End If
' OTRO selects the next step: 1 returns to the employee loop and 2, set at FINES, closes the
' files. Zero falls into ABRE, which is how the department scan starts.
OTRA:
            If OTRO = 1 Then GoTo SIGUE
            If OTRO = 2 Then GoTo CIERRA
ABRE:
            ' Scans MSTDEP in order for a record whose characters 4 to 5 equal DIA2, and IMM takes
            ' its 40-character name for the title. Running past the last record sets LAGA = 1.
            If STA2 > LOF(4) / 150 Then
                LAGA = 1
                GoTo INTS3
            End If
            FileGet(4, TUSA, STA2, True)
            If Mid(TUSA, 4, 2) = DIA2 Then
            Else
                GoTo CONTINUA41
            End If
            LAGA = 0
            IMM = Mid(TUSA, 12, 40)
            GoTo INTS3
CONTINUA41:
            STA2 += 1
            GoTo ABRE
FINES:
            ' After the last employee, the connection is closed if it was opened and the totals
            ' are formatted. Print mode draws them and goes back through PAGINA with OTRO = 2;
            ' screen mode adds them to List1.
            If ARCHI.FileExists(RUTASUA & "sua.mdb") Then CADENA.Close()
            CADENA = Nothing
            NUMERO = TOT
            BN = 10
            Call NUMEROS(TE, NUMERO, BN)
            TE9 = TE
            NUMERO = TOT2
            BN = 8
            Call NUMEROS(TE, NUMERO, BN)
            TE20 = TE
            If RECORD = 0 Then GoTo OLVIDADO
            AAA += linesPerPage
            e1.Graphics.DrawString(vin & Space(70) & "-----------------", newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
            AAA += linesPerPage
            e1.Graphics.DrawString(vin & Space(69) & TE9 & TE20, newPjg, System.Drawing.Brushes.Black, topMargin, AAA)
            OTRO = 2
            AUMENTO += 2
            GoTo PAGINA
CIERRA:
            FileClose()
            GoTo TERMINA
OLVIDADO:
            List1.Items.Add(Space(70) & "-----------------")
            List1.Items.Add(Space(69) & TE9 & TE20)
            ProgressBar1.Visible = False
            FileClose()
TERMINA:
            ' CLASIFICAR runs only in print mode, after FileClose with no arguments has closed all
            ' open files.
            If RECORD = 0 Then
            Else
                FileClose()
                Call CLASIFICAR()
                GoTo SALE
            End If
            FileClose()
            GoTo SALE
IN2:
            ' Binary search of MSTDEP by the department code at characters 4 to 5, halving the
            ' step and rounding the position each pass. A position past the file, or a step below
            ' 0.01, marks the department as missing.
            POSREAL = LOF(4) / 150
            SALTODEP = POSREAL
BUSCADEPTO:
            If POSREAL < 1 Then POSREAL = 1
            If POSREAL > LOF(4) / 150 Then
                DEPTOS = 1
                GoTo IN1
            End If
            FileGet(4, DEPTOREG, POSREAL, True)
            If SALTODEP < 0.01 Then
                DEPTOS = 1
                GoTo IN1
            End If
            SALTODEP = SALTODEP / 2
            DEPTO1 = Mid(DEPTOREG, 4, 2)
            DEPTO2 = Mid(DEPTOREG, 4, 2)
            If DEPTO1 > DEPTO Then
                POSREAL = Int(POSREAL - SALTODEP + 0.5)
            ElseIf DEPTO1 < DEPTO Then
                POSREAL = Int(POSREAL + SALTODEP + 0.5)
            Else
                GoTo DEPTOHALLADO
            End If
            GoTo BUSCADEPTO
DEPTOHALLADO:
            ' On a match, NOMDEPTO and DEPTOVAL are read from the record before control returns to
            ' IN1.
            NOMDEPTO = Mid(DEPTOREG, 12, 15)
            DEPTOVAL = Val(Mid(DEPTOREG, 132, 2))
            GoTo IN1
INT4:
            ' The same binary search on the NOM file, keyed by employee code plus the date at 6 to
            ' 11 turned to YYMMDD, aiming at CVECALC. With no match it reaches INTS4 and YACAPTURO
            ' stays 0.
            POS = LOF(6) / 600
            POSREAL = LOF(6) / 600
            POSENT = Int(POSREAL)
            POSFRAC = POSREAL - POSENT + 1
            SALTOPOS = POS
            SALTOREAL = POSREAL
            If LOF(6) / 600 = 0 Then GoTo INTS4
ALINEA2:
            If POS < 1 Then POS = 1
            If POS > LOF(6) / 600 Then POS = LOF(6) / 600
            FileGet(6, CONCONOM3, POS, True)
            If SALTOREAL < 0.01 Then GoTo INTS4
            LETRERO2 = CONCONOM3
            SALTOPOS = SALTOPOS / 2
            SALTOREAL = SALTOREAL / 2
            EMP5 = Mid(LETRERO2, 6, 6)
            EMP5 = Strings.Right(EMP5, 2) & Mid(EMP5, 3, 2) & Strings.Left(EMP5, 2)
            EMP2 = Mid(LETRERO2, 1, 4) & EMP5
            If EMP2 > CVECALC Then
                POS = POS - SALTOPOS
                POSREAL = POSREAL - SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            ElseIf EMP2 < CVECALC Then
                POS = POS + SALTOPOS
                POSREAL = POSREAL + SALTOREAL
                POS = Int(POSREAL)
                POSENT = Int(POSREAL)
                POSFRAC = POSREAL - POSENT + 1
            Else
                GoTo ESHORA
            End If
            GoTo ALINEA2
ESHORA:
            ' The search can land on any of several records with the same key, so it backs up five
            ' records and scans forward. It stops at the first key above CVECALC plus SIGLO4, at
            ' the end of the file, or at a matching record whose character 500 is "5".
            POS = POS - 5
            If POS <= 0 Then
                POS = 1
            End If
BUSCAR1:
            If POS > LOF(6) / 600 Then
                YACAPTURO = 0
                GoTo INTS4
            End If
            FileGet(6, CONCONOM3, POS, True)
            LETRERO2 = CONCONOM3
            EMP5 = Mid(LETRERO2, 6, 6)
            EMP5 = Strings.Right(EMP5, 2) & Mid(EMP5, 3, 2) & Strings.Left(EMP5, 2)
            EMP2 = Mid(LETRERO2, 1, 4) & EMP5
            EMP11 = Mid(LETRERO2, 500, 1)
            EMP3 = Mid(LETRERO2, 12, 6)
            EMP3 = Strings.Right(EMP3, 2) & Mid(EMP3, 3, 2) & Strings.Left(EMP3, 2)
            If EMP2 & EMP3 > CVECALC & SIGLO4 Then
                YACAPTURO = 0
                GoTo INTS4
            End If
            If EMP2 & EMP3 & EMP11 = CVECALC & SIGLO4 & "5" Then
            Else
                GoTo SIGUE6
            End If
            YACAPTURO = 1
            GoTo INTS4
SIGUE6:
            POS = POS + 1
            GoTo BUSCAR1
AJUSTAPC:
            ' Queries the MOVTOS table in sua.mdb for rows with this employer registration and
            ' employee number, passing both as parameters. Without the database it goes straight
            ' to TERCERA2 with FALTAS unchanged.
            VARX = 1
            If ARCHI.FileExists(RUTASUA & "sua.mdb") Then
            Else
                VARX = 1
                GoTo TERCERA2
            End If
            CONSULTA = New ADODB.Command
            CONSULTA.ActiveConnection = CADENA
            CONSULTA.CommandText = "select * from MOVTOS where REG_PATR = ? and NUM_AFIL = ?"
            CONSULTA.Parameters.Append(CONSULTA.CreateParameter("REG_PATR", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(suavales) + 1, suavales))
            CONSULTA.Parameters.Append(CONSULTA.CreateParameter("NUM_AFIL", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(FRACCION) + 1, FRACCION))
            RECORDADO.Open(CONSULTA, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            GoTo REVISAMOV
SIGUEMOV:
            RECORDADO.MoveNext()
REVISAMOV:
            ' Each row is examined at CER2, and every path ends at IN7, which moves to the next
            ' row. The recordset is closed once EOF or BOF is reached.
            If Not (RECORDADO.EOF Or RECORDADO.BOF) Then GoTo CER2
            RECORDADO.Close()
            VARX = 1
            GoTo TERCERA2
CER2:
            If IsDBNull(RECORDADO.Fields.Item("TIP_MOVS").Value) Then
                TIPO_MOV = ""
            Else
                TIPO_MOV = RECORDADO.Fields.Item("TIP_MOVS").Value
            End If
            ' A null FEC_INIC becomes "00/00/0000", whose YYMMDD form "000000" fails the window
            ' test below.
            If IsDBNull(RECORDADO.Fields.Item("FEC_INIC").Value) Then
                FECH_MOV = "00/00/0000"
            Else
                FECH_MOV = RECORDADO.Fields.Item("FEC_INIC").Value
            End If
            ' From text laid out as dd/mm/yyyy, this takes the century digits into DIA_MOVS, the
            ' start as YYMMDD in SOL_BA for comparisons, and the start as DDMMYY in FECH_MOV.
            DIA_MOVS = Mid(FECH_MOV, 7, 2)
            SOL_BA = Strings.Right(FECH_MOV, 2) & Mid(FECH_MOV, 4, 2) & Strings.Left(FECH_MOV, 2)
            FECH_MOV = Mid(FECH_MOV, 1, 2) & Mid(FECH_MOV, 4, 2) & Strings.Right(FECH_MOV, 2)
            ' Only movements of type "11" that start between FECHIN and 31 December of the payroll
            ' year are counted.
            If SOL_BA >= FECHIN And SOL_BA <= TOT_FECHS Then
            Else
                GoTo IN7
            End If
            If TIPO_MOV = "11" Then
            Else
                GoTo IN7
            End If
            ' NUM_DIAS is used as a day count. The start date is turned into a day serial (LOX 1),
            ' the last day's serial is start plus NUM_DIAS minus 1, and ACA turns that back into a
            ' DDMMYY date in pnt2 for PUNTA2.
            NUMFACT = Val(RECORDADO.Fields.Item("NUM_DIAS").Value)
            FECHAESPECIAL = Strings.Left(FECH_MOV, 4) & DIA_MOVS & Strings.Right(FECH_MOV, 2)
            ' GoTo has no return, so LOX records which LOGO label the SERIAL step must jump to
            ' after CALCULA.
            LOX = 1
            GoTo CALCULA
LOGO2:
            DIFERENCIA = NUMDIAS
            NUMDIAS += NUMFACT - 1
            GoTo IN8
PUNTA2:
            SOL_BA2 = Strings.Right(pnt2, 2) & Mid(pnt2, 3, 2) & Strings.Left(pnt2, 2)
            ' A movement starting on FECHIN and ending at or after year end sets MOA and adds
            ' nothing. One that ends inside the window and starts on or after FECHIN adds all its
            ' days at SUMATODO. One that runs past the window goes to CRUZA.
            If FECHIN >= SOL_BA And TOT_FECHS <= SOL_BA2 Then
                MOA = 1
                GoTo IN7
            End If
            If SOL_BA2 >= FECHIN And SOL_BA2 <= TOT_FECHS Then
            Else
                GoTo CRUZA
            End If
            If SOL_BA < FECHIN Then
            Else
                GoTo SUMATODO
            End If
            FECHAESPECIAL = Strings.Left(x1, 4) & SIGLO & Strings.Right(x1, 2)
            LOX = 2
            GoTo CALCULA
LOGO3:
            DIFERENCIA = NUMDIAS
            FECHAESPECIAL = Strings.Left(FECH_MOV, 4) & DIA_MOVS & Strings.Right(FECH_MOV, 2)
            LOX = 3
            GoTo CALCULA
LOGO4:
            ' DIFERENCIA holds the first serial and NUMDIAS the second. Their difference is
            ' removed from the movement's days before they are added.
            DIFDIAS = DIFERENCIA - NUMDIAS
            FECHASUMADAS += NUMFACT - DIFDIAS
            FALTAS += NUMFACT - DIFDIAS
            GoTo IN7
SUMATODO:
            ' FALTAS, which TERCERA2 subtracts from NUMDIAS, and FECHASUMADAS grow together by the
            ' counted days.
            FECHASUMADAS += NUMFACT
            FALTAS += NUMFACT
            GoTo IN7
CRUZA:
            If SOL_BA >= FECHIN And SOL_BA <= TOT_FECHS Then
            Else
                GoTo IN7
            End If
            ' For a movement that starts inside the window and ends after 31 December, LOGO5 and
            ' LOGO6 take the serials of its end date and of DIALTAS. The days past year end are
            ' dropped, so 10 days with 3 beyond the year adds 7.
            If SOL_BA2 > TOT_FECHS Then
            Else
                GoTo IN7
            End If
            FECHAESPECIAL = Strings.Left(pnt2, 4) & DIA_MOVS & Strings.Right(pnt2, 2)
            LOX = 4
            GoTo CALCULA
LOGO5:
            DIFERENCIA = NUMDIAS
            FECHAESPECIAL = DIALTAS
            LOX = 5
            GoTo CALCULA
LOGO6:
            DIFDIAS2 = DIFERENCIA - NUMDIAS
            FECHASUMADAS += NUMFACT - DIFDIAS2
            FALTAS += NUMFACT - DIFDIAS2
IN7:
            GoTo SIGUEMOV
CALCULA:
            SUMAALL = 1
            ' FECHAESPECIAL is DDMMYYYY, so AÑO receives the day and SUMAALL2 the four-digit year;
            ' a day of 0 leaves for SEGUNDA. YA marks years divisible by 4, and the year is
            ' reduced by 1 so SERIAL counts only completed years.
            AÑO = Val(Mid(FECHAESPECIAL, 1, 2))
            MES = Val(Mid(FECHAESPECIAL, 3, 2))
            SUMAALL2 = Val(Strings.Right(FECHAESPECIAL, 4))
            If AÑO = 0 Then
                GoTo SEGUNDA
            End If
            AN = SUMAALL2
            MESX = MES
            MES1 = MES
            If SUMAALL2 / 4 > Int(SUMAALL2 / 4) Then
                YA = 0
            Else
                YA = 1
            End If
            SUMAALL2 = SUMAALL2 - 1
            GoTo BYE
SERIAL:
            ' Counts days before the year, 366 for leap years and 365 for the others, minus 1,
            ' then adds the day of the year. The LOGO labels compare and subtract these serials.
            CVE1CONSULTAR = SUMAALL2 / 4
            ANONOBIS = SUMAALL2 - CVE1CONSULTAR
            NUMDIAS = CVE1CONSULTAR * 366 + ANONOBIS * 365 - 1
            NUMDIAS = Int(NUMDIAS + DIASACUM)
            If LOX = 1 Then GoTo LOGO2
            If LOX = 2 Then GoTo LOGO3
            If LOX = 3 Then GoTo LOGO4
            If LOX = 4 Then GoTo LOGO5
            If LOX = 5 Then GoTo LOGO6
IN8:
            MARIA = 0
            DIAS30 = 0
            GoTo ACA
ARMAFECHA:
            ' Str puts a leading space before non-negative numbers. It is removed and the number
            ' zero-padded, so 7 becomes "07", and the year keeps two digits, giving pnt2 as
            ' DDMMYY.
            DD = Strings.Right("00" & Strings.Right(Str(DIA1), Len(Str(DIA1)) - 1), 2)
            MM = Strings.Right("00" & Strings.Right(Str(MES3), Len(Str(MES3)) - 1), 2)
            YY = Strings.Right("00" & Strings.Right(Str(ANO + LAGA), 2), 2)
            pnt2 = DD & MM & YY
            GoTo PUNTA2
BYE:
            ' Gives the days before month MES in a common year, plus 1 after February in a leap
            ' year. Adding the day gives the day of the year: day 15 of month 3 in a leap year is
            ' 59 + 1 + 15 = 75.
            MES -= 1
            If MES = 1 Then FB = 31
            If MES = 2 Then FB = 59
            If MES = 3 Then FB = 90
            If MES = 4 Then FB = 120
            If MES = 5 Then FB = 151
            If MES = 6 Then FB = 181
            If MES = 7 Then FB = 212
            If MES = 8 Then FB = 243
            If MES = 9 Then FB = 273
            If MES = 10 Then FB = 304
            If MES = 11 Then FB = 334
            If MES = 12 Then FB = 365
            If MES = 0 Then FB = 0
            If YA = 1 And MES > 1 Then FB += 1
            DIASACUM = FB + AÑO
            GoTo SERIAL
ACA:
            ' Reverses SERIAL. ANO is the number of whole years in NUMDIAS at 365.25 days each,
            ' and DOIAX is the day within that year. YB picks the leap-year month table when ANO +
            ' LAGA is divisible by 4, and ARMAFECHA also adds LAGA to the year.
            ANO = Int(NUMDIAS / 365.25)
            If NUMDIAS / 365.25 >= ANO Then
                LAGA = 1
            Else
                LAGA = 0
            End If
            BIS4 = Int(ANO / 4)
            NOBIS = ANO - BIS4
            DIFERENCIA = BIS4 * 366 + NOBIS * 365 - 1
            DOIAX = NUMDIAS - DIFERENCIA
            If (ANO + LAGA) / 4 > Int((ANO + LAGA) / 4) Then
                YB = 0
            Else
                YB = 1
            End If
            GoTo AGAIN
DIAMES:
            ' MES3 keeps the month, and MARIA is stepped back by one so DIAMES2 gives the days
            ' before that month. For example, day 45 of a common year is month 2, and 45 - 31
            ' gives day 14.
            MES3 = MARIA
            MARIA -= 1
            GoTo DIAMES2
RESTA:
            DIA1 = DOIAX - DIAS30
            GoTo ARMAFECHA
AGAIN:
            If YB = 1 Then GoTo ADIAR
            ' Maps the day of the year to a month for a common year. Day 366 rolls over to day 1
            ' of month 1 of the next year.
            If DOIAX >= 1 And DOIAX <= 31 Then MARIA = 1
            If DOIAX >= 32 And DOIAX <= 59 Then MARIA = 2
            If DOIAX >= 60 And DOIAX <= 90 Then MARIA = 3
            If DOIAX >= 91 And DOIAX <= 120 Then MARIA = 4
            If DOIAX >= 121 And DOIAX <= 151 Then MARIA = 5
            If DOIAX >= 152 And DOIAX <= 181 Then MARIA = 6
            If DOIAX >= 182 And DOIAX <= 212 Then MARIA = 7
            If DOIAX >= 213 And DOIAX <= 243 Then MARIA = 8
            If DOIAX >= 244 And DOIAX <= 273 Then MARIA = 9
            If DOIAX >= 274 And DOIAX <= 304 Then MARIA = 10
            If DOIAX >= 305 And DOIAX <= 334 Then MARIA = 11
            If DOIAX >= 335 And DOIAX <= 365 Then MARIA = 12
            If DOIAX = 366 Then
                MARIA = 1
                DIAS30 = 0
                DOIAX = 1
                ANO += 1
            End If
            GoTo ENCONTRE
DIAMES2:
            If MARIA = 1 Then DIAS30 = 31
            If MARIA = 2 Then DIAS30 = 59
            If MARIA = 3 Then DIAS30 = 90
            If MARIA = 4 Then DIAS30 = 120
            If MARIA = 5 Then DIAS30 = 151
            If MARIA = 6 Then DIAS30 = 181
            If MARIA = 7 Then DIAS30 = 212
            If MARIA = 8 Then DIAS30 = 243
            If MARIA = 9 Then DIAS30 = 273
            If MARIA = 10 Then DIAS30 = 304
            If MARIA = 11 Then DIAS30 = 334
            If MARIA = 12 Then DIAS30 = 365
            If MARIA = 0 Then DIAS30 = 0
            If YB = 1 And MARIA > 1 Then DIAS30 += 1
            GoTo RESTA
ADIAR:
            ' Leap-year version of the month table: every boundary after January is one day later.
            If DOIAX >= 1 And DOIAX <= 31 Then MARIA = 1
            If DOIAX >= 32 And DOIAX <= 60 Then MARIA = 2
            If DOIAX >= 61 And DOIAX <= 91 Then MARIA = 3
            If DOIAX >= 92 And DOIAX <= 121 Then MARIA = 4
            If DOIAX >= 122 And DOIAX <= 152 Then MARIA = 5
            If DOIAX >= 153 And DOIAX <= 182 Then MARIA = 6
            If DOIAX >= 183 And DOIAX <= 213 Then MARIA = 7
            If DOIAX >= 214 And DOIAX <= 244 Then MARIA = 8
            If DOIAX >= 245 And DOIAX <= 274 Then MARIA = 9
            If DOIAX >= 275 And DOIAX <= 305 Then MARIA = 10
            If DOIAX >= 306 And DOIAX <= 335 Then MARIA = 11
            If DOIAX >= 336 And DOIAX <= 366 Then MARIA = 12
ENCONTRE:
            GoTo DIAMES
        End If
SALE:
        ' Common exit: closes all open files, hides the progress bar and closes the connection if
        ' it still exists. FINES sets CADENA to Nothing after closing it, so the connection is not
        ' closed twice.
        FileClose()
        ProgressBar1.Visible = False
        If CADENA IsNot Nothing AndAlso ARCHI.FileExists(RUTASUA & "sua.mdb") Then CADENA.Close()
    End Sub
End Class
