' Builds a payroll report from one period file, NOM plus the last two characters of the FEDIA
' value plus the company key ky1, filtered by date range, department and status flag.
' Button1_Click first picks the department records from MSTDEP, then copies matching period
' records into the scratch file NOMAS. It then walks NOMAS, looks up each employee's name in
' MSTNOM by binary search, and adds up fields per run of equal keys and overall. Depending on TIPO
' it writes text lines to REIMS2, fixed 566-character records to DATOS.DBF, or a per-employee
' average back into MSTNOM. A marker file duro432 holds off a second run with the same company key
' until the first one ends.
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Control moves with labelled GoTo jumps rather than calls: actor/carmen/phantom scan
    ''' departments, pasos/unstar/asa fill NOMAS, salma/sigue1/tope/diasnom/ZygoteST add up each
    ''' NOMAS record, basura and totales print, AAA/buscar/Lista2 search the master file, and
    ''' XX/Finally clean up. Variables such as codo, codo2, AK and NOENCONTRO record which label a
    ''' shared block returns to.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim ky1 As String
        ' RECORD1.TXT is set to 0 here and to 16 on the normal exit at XX. TIPO is later read from
        ' this file and chooses the output kind.
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        ' ky1 is appended to nearly every data file name below, so a single run only touches the
        ' files of one company key.
        Input(1, ky1)
        FileClose(1)

        Dim mi As Double
        Dim ms As String = New String(Chr(32), 5)
        ms = "Error"
        ' Each of the five passes writes "Error" into record 1 of both errorred files, deletes the
        ' first file and renames the second over it. Afterwards errorred holds "Error" and
        ' errorred1 no longer exists.
        For mi = 1 To 5
            ' The record length is 5, which is exactly the length of ms, so FilePut fills one
            ' whole record.
            FileOpen(1, La400.Text + "errorred" + ky1 + ".txt", OpenMode.Random, , , 5)
            FilePut(1, ms, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + ky1 + ".txt", OpenMode.Random, , , 5)
            FilePut(1, ms, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + ky1 + ".txt")
            Rename(La400.Text + "errorred1" + ky1 + ".txt", La400.Text + "errorred" + ky1 + ".txt")
        Next
        ' FileClose with no argument closes every open file number, so no handle is left over
        ' before the marker-file check.
        FileClose()

        ' This loop spins until no duro432 marker exists for this company key, so a second run
        ' that arrives while another holds the marker waits here.
        Do While Dir(La400.Text + "duro432" + ky1 + ".txt", vbNormal) <> ""
        Loop

        ' Creates the marker. Both the normal exit at XX and the Finally block delete it, so it is
        ' removed even when an exception leaves the Try.
        FileOpen(1, La400.Text + "duro432" + ky1 + ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        Try


        List1.Items.Clear()
        label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        Dim A As String
        Dim A1 As String
        Dim A4 As String
        Dim GRUPO As String
        ' A2 and A3 are filled with 600 spaces so FileGet and FilePut read and write exactly one
        ' 600-character record in MSTNOM, NOM and NOMAS. RECD, RECA, RECE and RECC are sized to
        ' match their own files in the same way.
        Dim A2 As String = New String(Chr(32), 600)
        Dim A3 As String = New String(Chr(32), 600)
        Dim RECD As String = New String(Chr(32), 150)
        Dim REGMST As String = New String(Chr(32), 600)
        Dim RECA As String = New String(Chr(32), 84)
        Dim RECE As String = New String(Chr(32), 84)
        Dim RECC As String = New String(Chr(32), 325)
        Dim TIPO As Double
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        ' TIPO chooses the output: 2 gives DATOS.DBF records, 3 gives List1 rows plus a write-back
        ' into MSTNOM, and any other value gives the REIMS2 text report.
        Input(1, TIPO)
        FileClose(1)
        Dim GRU As Double
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        ' A non-zero GRU turns on selection by the group code in Text2 instead of the department
        ' typed in Text3/Text4.
        Input(1, GRU)
        FileClose(1)
        Dim HEX As Double
        FileOpen(1, La400.Text + "HEXENT.TXT", OpenMode.Input)
        Input(1, HEX)
        FileClose(1)
        Dim FA As Double
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, FA)
        FileClose(1)
        Dim FA1 As Object
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, FA1)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, ky1)
        FileClose(1)
        FileOpen(1, La400.Text + "DEDUCA" + ky1 + ".TXT", OpenMode.Random, , , 84)
        ' Record 1 of DEDUCA is cut into seven 9-character fields that start 12 characters apart
        ' (positions 1, 13, ... 73).
        FileGet(1, RECA, 1, True)
        FileClose()
        Dim D6 As String, D5 As String, D4 As String, D3 As String, D2 As String, D1 As String, d0 As String
        d0 = Mid(RECA, 1, 9)
        D1 = Mid(RECA, 13, 9)
        D2 = Mid(RECA, 25, 9)
        D3 = Mid(RECA, 37, 9)
        D4 = Mid(RECA, 49, 9)
        D5 = Mid(RECA, 61, 9)
        D6 = Mid(RECA, 73, 9)
        FileClose(1)
        FileOpen(1, La400.Text + "PERCEA" + ky1 + ".TXT", OpenMode.Random, , , 84)
        ' PERCEA is cut the same way into six fields. P1 to P6 become column titles in the REIMS2
        ' header line.
        FileGet(1, RECE, 1, True)
        FileClose()
        Dim P1 As String, P2 As String, P3 As String, P4 As String, P5 As String, P6 As String
        P1 = Mid(RECE, 1, 9)
        P2 = Mid(RECE, 13, 9)
        P3 = Mid(RECE, 25, 9)
        P4 = Mid(RECE, 37, 9)
        P5 = Mid(RECE, 49, 9)
        P6 = Mid(RECE, 61, 9)
        FileClose(1)
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, ky1)
        FileClose(1)
        Dim contador As Double
        contador = 1
        Dim VECTOR(100) As String

        ' Only the first 255 characters of the CIA record are kept. C1 to C3 are 15-character
        ' slices starting at 58, 86 and 114.
        FileOpen(1, La400.Text + "CIA" + ky1 + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, RECC, 1, True)
        Dim registroc As String
        registroc = Strings.Left(RECC, 255)
        FileClose(1)
        Dim C1 As String, C2 As String, C3 As String
        C1 = Mid(registroc, 58, 15)
        C2 = Mid(registroc, 86, 15)
        C3 = Mid(registroc, 114, 15)
        registroc = Mid(registroc, 1, 40)
        FileClose(1)

        Dim REIMS2 As String = "0000000000"
        Dim gen As String

        FileOpen(1, La400.Text + "FEDIA" + ky1 + ".TXT", OpenMode.Input)
        ' Only the last two characters of gen are used, to build the name of the NOM period file
        ' at long23.
        Input(1, gen)
        FileClose(1)

        ' MSTNOM (#2, 600-character records sorted by a 4-character key) and MSTDEP (#4,
        ' 150-character records) stay open through selection and reporting, until a FileClose()
        ' closes all files.
        FileOpen(2, La400.Text + "MSTNOM" + ky1 + ".TXT", OpenMode.Random, , , 600)
        FileOpen(4, La400.Text + "MSTDEP" + ky1 + ".TXT", OpenMode.Random, , , 150)

        ' When only Text4 is filled, Text3 becomes "00". This sends the filter at pasos to the
        ' branch that compares Text4 with the start of the employee key.
        If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then Text3.Text = "00"
        Dim GENERO As String
        ' A space is put in front so that an empty Combo3 gives " " and not an empty string.
        ' GENERO then compares as neither "T" nor "A".
        GENERO = Strings.Right(" " + Combo3.Text, 1)
        Dim DEPTO As String
        Dim MIDEPTO As String
        Dim auxiliar As String
        Dim primero As Double
        Dim dd As Double
        Dim codo1 As Double
        Dim iii As Double
        Dim x As Double
        Dim codo As Double
        Dim ydep As Double
        Dim registrod As String
        Dim CDI As String
        ' With GRU non-zero and Text2 filled, the scan at actor gathers all department codes of
        ' that group. Otherwise the scan is skipped, or runs later in single-department mode from
        ' Xcv.
        If GRU = 0 Then
        Else
            DEPTO = Text2.Text
            If DEPTO = "" Then GoTo sindepto
            ' Pads the group to two characters, so "5" becomes "05" and "123" becomes "23".
            DEPTO = Strings.Right("00" + DEPTO, 2)
            x = 1
            codo = 1
            ' codo = 1 makes phantom jump back to Xcv when the scan ends. There MIDEPTO is still
            ' unset, compares equal to "", and control goes on to long23.
            GoTo actor
        End If
sindepto:
        ' MIDEPTO joins the two department text boxes. Its first two characters, padded to two,
        ' become auxiliar, the department code looked up in MSTDEP.
        MIDEPTO = Text3.Text + Text4.Text
Xcv:
        If MIDEPTO = "" Then GoTo long23
        primero = 0
        dd = 0
        codo1 = 1
        iii = 1
        auxiliar = Strings.Left(MIDEPTO, 2)
        auxiliar = Strings.Right("00" + auxiliar, 2)
        If auxiliar = "00" Then GoTo long23
        x = 1
        codo = 2
        ' codo = 2 makes phantom return to XYZ, which stops with a message when the department was
        ' not found (ydep = 1).
        GoTo actor
XYZ:
        If ydep = 1 Then
            ydep = 0
            MsgBox("El Departamento no existe.")
            ' xfer closes all files and goes to XX, so an unknown department ends the run without
            ' writing a report.
            GoTo xfer
        End If
long23:
        Dim DENTRO As String
        Dim A567 As String
        DENTRO = Combo1.Text
        A567 = Combo2.Text
        ' The period file name is "NOM" + last two characters of gen + ky1, for example gen
        ' "...07" with ky1 "01" gives NOM0701.TXT.
        Dim NOM As String = "NOM" + Strings.Right(gen, 2) + ky1 + ".TXT"
        FileOpen(3, La400.Text + NOM, OpenMode.Random, , , 600)
        Dim lago As Double
        Dim z1 As String
        Dim actualmes As Double
        Dim mescom As Double
        Dim mesnombre As Double
        Dim mesdepartamento As String
        Dim FECHA1 As String
        Dim iyo As String
        Dim numdias As Double
        Dim nog As Double
        lago = 1
        ' The record count is the file length divided by 600. An empty period file closes
        ' everything and skips to the normal exit.
        If LOF(3) / 600 = 0 Then
            FileClose()
            GoTo XX
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(3) / 600
        ProgressBar1.Visible = True
        ' NOMAS is a scratch copy of the selected period records. It is filled from slot 1 through
        ' codo2 and deleted at enangeles.
        FileOpen(1, La400.Text + "NOMAS" + ky1 + ".TXT", OpenMode.Random, , , 600)
        Dim msbi2 As Double
        Dim codo2 As Double
        msbi2 = 1
        nog = 0
        iii = 1
        codo1 = 1
        codo2 = 1
        Dim EQU As String
        Dim EQU1 As String
        EQU = "######.##"
        EQU1 = "#####.##"
        ' Swaps the first and last character pairs of the six-character range bounds, so "150324"
        ' becomes "240315". The date-range tests then compare the swapped strings.
        DENTRO = Strings.Right(DENTRO, 2) + Mid(DENTRO, 3, 2) + Strings.Left(DENTRO, 2)
        A567 = Strings.Right(A567, 2) + Mid(A567, 3, 2) + Strings.Left(A567, 2)
pasos:
        'AJUSTE: SE AGREGA LA OPCION PARA PODER ESCOGER EL DEPARTAMENTO
        'YA QUE LA AUTOMATIZACION NO FUE BIEN REALIZADA.

        If lago > LOF(3) / 600 Then
            codo2 = 1
            GoTo xLista1
        End If

        FileGet(3, A2, lago, True)
        ' FECHA1 is characters 191-192 of the record (the department code also used as aguin)
        ' followed by the 4-character employee key in characters 1-4.
        FECHA1 = Mid(A2, 191, 2) + Mid(A2, 1, 4)
        mesdepartamento = Mid(A2, 12, 6)
        ' The record date in characters 12-17 gets the same pair swap as DENTRO and A567, so all
        ' three compare in the same order.
        mesdepartamento = Strings.Right(mesdepartamento, 2) + Mid(mesdepartamento, 3, 2) + Mid(mesdepartamento, 1, 2)
        Call DIAMES(iyo, mesdepartamento, numdias)

        actualmes = Val(Strings.Left(mesdepartamento, 2))

        ' When mescom is negative the middle pair goes up by one, for example "240315" becomes
        ' "240415". Str gives " 4", the leading space is dropped, and the value is padded back to
        ' "04".
        If mescom < 0 Then
            z1 = Mid(mesdepartamento, 3, 2)
            z1 = Val(z1)
            z1 = z1 + 1
            z1 = Str(CDbl(z1))
            z1 = Strings.Right("00" + Strings.Right(z1, Len(z1) - 1), 2)
            Mid(mesdepartamento, 3, 2) = z1
        End If


        ' Exactly one filter applies, in this order: group list (DEPTO), no department (MIDEPTO
        ' empty), a real department code, and finally the "00" case that tests only the key.
        If DEPTO = "" Then
        Else
            GoTo aquimero
        End If
        If MIDEPTO = "" Then
            GoTo asicero
        End If
        If auxiliar = "00" Then
        Else
            GoTo pordepto
        End If
        ' In the "00" case, Mid(FECHA1, 3, ...) starts at the employee key. With MIDEPTO "0012" a
        ' record is kept only if its key starts with "12".
        If mesdepartamento >= DENTRO And mesdepartamento <= A567 And Mid(FECHA1, 3, Len(MIDEPTO) - 2) = Strings.Right(MIDEPTO, Len(MIDEPTO) - 2) Then GoTo unstar
        GoTo siqueda
pordepto:
        ' The record must be in range and FECHA1 must start with all of MIDEPTO: two characters of
        ' department, then any further characters compared with the start of the key.
        If mesdepartamento >= DENTRO And mesdepartamento <= A567 And Mid(FECHA1, 1, Len(MIDEPTO)) = MIDEPTO Then GoTo unstar
        GoTo siqueda
asicero:
        If mesdepartamento >= DENTRO And mesdepartamento <= A567 Then GoTo unstar
        GoTo siqueda

aquimero:
        For mesnombre = 1 To contador - 1
            ' Keeps the record if its department code matches any code gathered into VECTOR(1) to
            ' VECTOR(contador - 1) by the group scan.
            If mesdepartamento >= DENTRO And mesdepartamento <= A567 And Mid(FECHA1, 1, 2) = VECTOR(mesnombre) Then GoTo unstar
        Next
        GoTo siqueda
unstar:
        A3 = A2
        nog = nog + 1
        ' A "9" at position 500 always excludes a record. With Text1 "S" only records marked "T"
        ' at 499 pass, and with "N" only those with a blank there. Any other Text1 value lets
        ' every record through to asa.
        If Mid(A2, 500, 1) = "9" Then GoTo siqueda
        If Text1.Text = "S" Then
            If Mid(A2, 499, 1) = "T" Then
                GoTo asa
            Else
                GoTo siqueda
            End If
        End If
        If Text1.Text = "N" Then
            If Mid(A2, 499, 1) = " " Then GoTo asa Else GoTo siqueda
        End If

asa:
        ' Kept records are packed one after another into NOMAS in the order they appear in the
        ' period file. That order decides how records are grouped later.
        FilePut(1, A3, CInt(codo2), True)
        codo2 = codo2 + 1
siqueda:
        ProgressBar1.Value = lago
        lago = lago + 1
        GoTo pasos

actor:
        ' Reaching the end of MSTDEP sets ydep = 1. In group mode this is the normal end of the
        ' scan, because matches do not stop it.
        If x > LOF(4) / 150 Then
            ydep = 1
            GoTo phantom
        End If
        FileGet(4, RECD, x, True)
        ' An unset auxiliar compares equal to "", so the group scan (codo = 1) goes to yessboss
        ' and single-department mode goes to the code compare.
        If auxiliar = "" Then
            GoTo yessboss
        End If
        ' Single-department mode stops at the first record whose characters 4-5 equal auxiliar,
        ' and clears ydep to mark it as found.
        If Mid(RECD, 4, 2) = auxiliar Then
        Else
            GoTo carmen
        End If
        registrod = Mid(RECD, 12, 40)
        GoTo nomsbac
yessboss:
        ' Every department whose group code (characters 6-7) equals DEPTO adds its own code
        ' (characters 4-5) to VECTOR. The scan then goes on to the next record.
        If Mid(RECD, 6, 2) = DEPTO Then
            CDI = Mid(RECD, 132, 2)
            VECTOR(contador) = Mid(RECD, 4, 2)
            registrod = Mid(RECD, 82, 10) + Mid(RECD, 134, 17)
            contador = contador + 1

            GoTo carmen
        Else
            GoTo carmen
        End If

nomsbac:
        CDI = Mid(RECD, 132, 2)
        ydep = 0
        GoTo phantom
carmen:
        x = x + 1
        GoTo actor
phantom:
        ' codo records who started the scan, because actor is reached by GoTo and has no return
        ' address.
        If codo = 1 Then GoTo Xcv
        If codo = 2 Then GoTo XYZ
xLista1:
        Dim codo3 As Double
        codo3 = 1
        Dim SPC As String
        SPC = Space(2)
        Dim SPC1 As String
        SPC1 = Space(1)
        Dim SPC2 As String
        SPC2 = Space(3)
        Dim EQU2 As String
        EQU2 = "##.##"
        Dim DF As Double
        Dim EF As Double
        Dim CF As Double
        Dim v As Double
        Dim JY As Double
        DF = 1
        EF = 1
        codo1 = 1
        Dim consta As String
        consta = New String(Chr(32), 566)
        v = 1
        CF = 2
        ' TIPO 3 opens no output file. Its results go to List1 and back into MSTNOM.
        If TIPO = 3 Then
        ElseIf TIPO = 2 Then
            FileOpen(5, La400.Text + "DATOS.DBF", OpenMode.Random, , , 566)
            ' JY is the next DATOS.DBF record to write. Data records start at slot 4, and
            ' enangeles counts them as JY - 4.
            JY = 4
        Else
            FileOpen(5, La400.Text + "REIMS2" + ky1 + ".TXT", OpenMode.Output)
            If FA = 0 Or FA = 3 Then
                A4 = "PENSION....."
            Else
                A4 = "F.AHORRO...."
            End If
            If FA1 = 0 Or FA1 = 3 Then
                GRUPO = "PENSION....."
            Else
                GRUPO = "F.AHORRO...."
            End If
            ' P3, P1, P2, P4, P5 and P6 are put in as column titles. The header is printed before
            ' the loop, where P3 is later reused for a per-record field.
            A1 = "FE.INGRESO F.INICIAL. F.FINAL... S.DIARIO S.INTEG. D.TRAB...... DOBLES.. TRIPLES. SEPTIMO. SEP.VAC. " _
            + "SUELDO...... EXTRAS...... " + P3 + "... " + P1 + "... " + P2 + "... " + P4 + "... Vacaciones.. PRIMA.VAC... Aguinaldo... PRIMA.DOM... PART.UTILID. " _
            + P5 + "... " + P6 + "... 90.DIAS..... 20.DIAS..... P.ANTIG....."
            ' Every REIMS2 line, header included, starts with a double-quote character.
            PrintLine(5, Chr(34) + "CLAVE NOMBRE DEL EMPLEADO..................    NSS           RFC             CURP        " + A1)
        End If
        If LOF(1) / 600 = 0 Then GoTo enangeles

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        v = 1

        Dim AK As Double
        Dim xcc As String
        Dim sexo As String
        Dim hey As String
        Dim NOENCONTRO As Double
        Dim NOMA As String
        Dim nombre As String, segmento As String, match As String, L000 As String, hude As String
        Dim A6 As String
        Dim BIIP As Double
        Dim ZZZZ As Double
        Dim nnn As String, A11 As String, A12 As String, M1 As String, A13 As String, A14 As String, A15 As String
        Dim bcc As Double
        Dim cifra As String
        Dim nombretodo As Double
        Dim t1000 As Double
        Dim actualmes1 As String
        Dim mescom1 As String
        Dim FECHAT As String
        Dim FECHALQ As String
        Dim FECHAS As String
        Dim subsidiopagado As String
        Dim faltas As String
        Dim incae As String
        Dim cae As String
        Dim incap As String
        Dim pos1 As String
        Dim dias As String
        Dim bon As String
        Dim aguin As String
        Dim var15 As Double
        Dim ZA9 As Double
        Dim Zsa9 As Double
        Dim aguil, aguilla, aguirre, agilita, agilidad, agosto, alguacil, carro1, garra, garras, garrazo, garraste, garrote As String
        Dim ASIDERO, aspamara, amanos, andaluz, andadizo, asturiano, cenies, alimentacion, aliviado, nomina, raya, ene, dic As String
        Dim axonero, avaro, bocadillo, bomba, bocanada, bogar, ventus, vera, bono, beata2, alamo, alemania, anormal As String
        Dim SIGLOT, SIGLOLQ, SIGLOING, SIGLOF2, SIGLOF3, FECHAING, FECHAF2, FECHAF3, YY As String
        Dim U, Y, BF, AF, var13, var14, var16, zagui, aguilar, aguado, auxilio, abuela As Double
        Dim aguinaldo, aguinaldoaguantar, aguinobre, aguacero, aguelita, aguero, alguazas, algunos As Double
        Dim carro2, carro3, gordo, gato, gatadetras, gatadelante, garrastradas, garrasmordidas As Double
        Dim garraza, garrasteadas, garrafas, garrasta, garroteando, garronada, babacoa, aboga As Double
        Dim ARRECIFE, ASHANTI, aspaventobien, aspaventomal, amigos, amorosos, alfonso, abuelo, anera, aquiles As Double
        Dim ceniciento, cenicera, cesados, cerrados, aumentando, aumento, auditoria, auditor, no, cie, cuaderno, up As Double
        Dim amnistia, amortiguar, be, bei, bostezo, bombardeo, buscando, buscapes, bollo, bolsillo, boquerones, bogar1 As Double
        Dim viento, ventilador, venta, valeriana, bonoloto, bonohymosa, benita, beata1, aleman, albano, algezira, alhajas, aniversario, angol As Double
        Dim sumasal As Double
        Dim promedio As Double
        Dim sU, sBF, sVar13, sBabacoa, sVar16, sAguilar, sAuxilio, sAguinaldo, sAguinobre, sAguelita, sAlguazas As String
        Dim sCarro2, sGordo, sGatadetras, sGarrastradas, sGarraza, sGarrafas, sGarroteando, sArrecife, sAspaventobien As String
        Dim sAmigos, sAlfonso, sAnera, sCeniciento, sCesados, sAumentando, sAuditoria, sNo, sCuaderno, sAmnistia, sBe As String
        Dim sBostezo, sBuscando, sBollo, sBoquerones, sViento, sVenta, sBenita, sAleman, sAlgezira, sAniversario, sBonoloto As String
        Dim sPromedio, sSuma As String
        Dim tY, tAF, tVar14, tAboga, tZagui, tAguado, tAbuela, tAguinaldoaguantar, tAguacero, tAguero, tAlgunos As String
        Dim tCarro3, tGato, tGatadelante, tGarrasmordidas, tGarrasteadas, tGarrasta, tGarronada, tAshanti, tAspaventomal As String
        Dim tAmorosos, tAbuelo, tAquiles, tCenicera, tCerrados, tAumento, tAuditor, tCie, tUp, tAmortiguar, tBei As String
        Dim tBombardeo, tBuscapes, tBolsillo, tBogar1, tVentilador, tValeriana, tBeata1, tAlbano, tAlhajas, tAngol, tBonohymosa As String
salma:
        ' Past the last NOMAS record, AK = 1 sends basura on to the grand totals. A key change
        ' sets AK = 2 so basura goes back to madretierra for the new key.
        If v > LOF(1) / 600 Then
            AK = 1
            GoTo basura
        End If

        FileGet(1, A3, v, True)
        xcc = Mid(A3, 1, 4)
        ' The first record always looks up its name. After that, a record with the same key as the
        ' one before (sexo) skips the lookup. Subtotals therefore cover runs of neighbouring
        ' records with equal keys.
        If primero = 0 Then
            primero = 1
        Else
            If xcc = sexo Then GoTo sigue1
            AK = 2
            GoTo basura
        End If

' madretierra is also the return point after a subtotal. At that moment A3 and xcc still hold the
' record whose key differs, so it is looked up and counted next.
madretierra:
        hey = xcc
        GoTo AAA
pisos:
        ' A missing key shows a message and blanks NOMA to 37 spaces, the same width as the name
        ' built in Lista2. nombre, segmento, match and L000 are set only in Lista2, so they keep
        ' the last key that was found.
        If NOENCONTRO = 1 Then
            NOENCONTRO = 0
            MsgBox("LA CLAVE " & xcc & " NO EXISTE")
            NOMA = Space(37)
        End If

sigue1:
        actualmes1 = Mid(A3, 191, 2)
        mescom1 = Mid(A3, 489, 2)
        FECHAT = Mid(A3, 6, 6)
        FECHALQ = Mid(A3, 12, 6)
        faltas = Mid(A3, 297, 8)
        incae = Mid(A3, 305, 8)
        subsidiopagado = Mid(A3, 213, 8)
        cae = Mid(A3, 313, 8)

        FECHAS = Mid(A3, 321, 8)
        ' From here on, most fields are added into two accumulators. The first of each pair (U,
        ' BF, var13, carro2, ...) is cleared after each subtotal, while the second (Y, AF, var14,
        ' carro3, ...) keeps running for the TOTAL line.
        U = U + Val(FECHAS)
        Y = Y + Val(FECHAS)
        pos1 = Mid(A3, 329, 8)
        BF = BF + Val(pos1)
        AF = AF + Val(pos1)

        ' dias is always "     .00" padded to 12 characters, so var13 and var14 each gain 0.
        dias = Strings.Right(Space(12) + "     .00", 12)
        var13 = var13 + Val(dias)
        var14 = var14 + Val(dias)
        bon = Mid(A3, 18, 8)
        var15 = Val(bon)
        ' aguin is the record's department code (characters 191-192). tope uses it to find the
        ' divisor code CDI in MSTDEP.
        aguin = actualmes1
        GoTo tope
diasnom:
        ' nombretodo is the adjusted figure from calcdias, or the raw characters 18-25 when Combo4
        ' is "N". NUMEROS1 formats it 8 wide into bon.
        Call NUMEROS1(cifra, (nombretodo), 8)
        bon = cifra
        aguil = Strings.Right(Space(12) + Mid(A3, 197, 8), 12)
        var16 = var16 + Val(aguil)
        zagui = zagui + Val(aguil)
        aguilla = Mid(A3, 205, 8)
        aguilar = aguilar + Val(aguilla)
        aguado = aguado + Val(aguilla)
        aguirre = Mid(A3, 26, 8)
        auxilio = auxilio + Val(aguirre)
        abuela = abuela + Val(aguirre)
        agilita = Mid(A3, 481, 8)
        aguinaldo = aguinaldo + Val(agilita)
        aguinaldoaguantar = aguinaldoaguantar + Val(agilita)
        agilidad = Mid(A3, 457, 8)
        aguinobre = aguinobre + Val(agilidad)
        aguacero = aguacero + Val(agilidad)
        agosto = Mid(A3, 465, 8)
        aguelita = aguelita + Val(agosto)
        aguero = aguero + Val(agosto)
        ' alguacil is the empty string, so alguazas and algunos each gain 0 and the column adds
        ' nothing to YY.
        alguacil = ""
        alguazas = alguazas + Val(alguacil)
        algunos = algunos + Val(alguacil)
        carro1 = Mid(A3, 119, 12)
        carro2 = carro2 + Val(carro1)
        carro3 = carro3 + Val(carro1)
        garra = Mid(A3, 179, 12)
        gordo = gordo + Val(garra)
        gato = gato + Val(garra)
        ' P3 stops being a column title here and holds characters 35-46 of each record. The header
        ' line was already written.
        P3 = Mid(A3, 35, 12)
        gatadetras = gatadetras + Val(P3)
        gatadelante = gatadelante + Val(P3)
        garras = Mid(A3, 221, 12)
        garrastradas = garrastradas + Val(garras)
        garrasmordidas = garrasmordidas + Val(garras)
        garrazo = Mid(A3, 233, 12)
        garraza = garraza + Val(garrazo)
        garrasteadas = garrasteadas + Val(garrazo)
        garraste = Mid(A3, 245, 12)
        garrafas = garrafas + Val(garraste)
        garrasta = garrasta + Val(garraste)
        garrote = Mid(A3, 47, 12)
        garroteando = garroteando + Val(garrote)
        garronada = garronada + Val(garrote)
        incap = subsidiopagado
        ' When characters 213-220 are zero, bon keeps the 8-wide value from diasnom and nothing is
        ' added to it.
        If Val(incap) = 0 Then GoTo scape
        If TIPO = 3 Then
            ZA9 = 0
        Else
            If Val(bon) = 0 And Val(garrote) > 0 Then
                ' ZA9 is used only when bon is zero and garrote is positive. With garrote 300 and
                ' incap 15, ZA9 is 20, so bon becomes 20 formatted 12 wide.
                ZA9 = Val(garrote) / Val(incap)
            Else
                ZA9 = 0
            End If
            Zsa9 = Zsa9 + Val(bon) + ZA9
        End If
        Call NUMEROS1(cifra, Val(bon) + ZA9, 12)
        bon = cifra
scape:
        babacoa = babacoa + Val(bon)
        aboga = aboga + Val(bon)
        ASIDERO = Mid(A3, 95, 12)
        ARRECIFE = ARRECIFE + Val(ASIDERO)
        ASHANTI = ASHANTI + Val(ASIDERO)
        aspamara = Mid(A3, 59, 12)
        aspaventobien = aspaventobien + Val(aspamara)
        aspaventomal = aspaventomal + Val(aspamara)
        amanos = Mid(A3, 71, 12)
        amigos = amigos + Val(amanos)
        amorosos = amorosos + Val(amanos)
        andaluz = Mid(A3, 257, 12)
        alfonso = alfonso + Val(andaluz)
        abuelo = abuelo + Val(andaluz)
        andadizo = Mid(A3, 83, 12)
        anera = anera + Val(andadizo)
        aquiles = aquiles + Val(andadizo)
        asturiano = Mid(A3, 437, 12)
        ceniciento = ceniciento + Val(asturiano)
        cenicera = cenicera + Val(asturiano)
        cenies = Mid(A3, 373, 12)
        cesados = cesados + Val(cenies)
        cerrados = cerrados + Val(cenies)
        alimentacion = Mid(A3, 385, 12)
        aumentando = aumentando + Val(alimentacion)
        aumento = aumento + Val(alimentacion)
        aliviado = Mid(A3, 397, 12)
        auditoria = auditoria + Val(aliviado)
        auditor = auditor + Val(aliviado)
        nomina = Mid(A3, 131, 12)
        raya = Mid(A3, 491, 8)
        ' The signed amount in characters 131-142 goes into one of two columns. "-00001234.50"
        ' gives ene " 00001234.50" (1234.5, added to no/cie) and dic zero. A value without a minus
        ' sign goes to dic and to cuaderno/up instead.
        If Strings.Left(nomina, 1) = "-" Then
            ene = " " + Strings.Right(nomina, 11)
            dic = "         .00"
        Else
            dic = " " + Strings.Right(nomina, 11)
            ene = "         .00"
        End If
        no = no + Val(ene)
        cie = cie + Val(ene)
        cuaderno = cuaderno + Val(dic)
        up = up + Val(dic)
        axonero = Mid(A3, 143, 12)
        amnistia = amnistia + Val(axonero)
        amortiguar = amortiguar + Val(axonero)
        avaro = Mid(A3, 155, 12)
        be = be + Val(avaro)
        bei = bei + Val(avaro)
        bocadillo = Strings.Right(Space(12) + Mid(A3, 281, 8), 12)
        bostezo = bostezo + Val(bocadillo)
        bombardeo = bombardeo + Val(bocadillo)
        bomba = Strings.Right(Space(12) + Mid(A3, 289, 8), 12)
        buscando = buscando + Val(bomba)
        buscapes = buscapes + Val(bomba)
        bocanada = Mid(A3, 167, 12)
        bollo = bollo + Val(bocanada)
        bolsillo = bolsillo + Val(bocanada)
        bogar = Mid(A3, 107, 12)
        boquerones = boquerones + Val(bogar)
        bogar1 = bogar1 + Val(bogar)
        ventus = Strings.Right(Space(12) + Mid(A3, 409, 8), 12)
        viento = viento + Val(ventus)
        ventilador = ventilador + Val(ventus)
        vera = Strings.Right(Space(12) + Mid(A3, 417, 8), 12)
        venta = venta + Val(vera)
        valeriana = valeriana + Val(vera)
        bono = Strings.Right(Space(12) + Mid(A3, 337, 8), 12)
        bonoloto = bonoloto + Val(bono)
        bonohymosa = bonohymosa + Val(bono)
        beata2 = Strings.Right(Space(12) + Mid(A3, 345, 8), 12)
        benita = benita + Val(beata2)
        beata1 = beata1 + Val(beata2)
        alamo = Strings.Right(Space(12) + Mid(A3, 353, 8), 12)
        aleman = aleman + Val(alamo)
        albano = albano + Val(alamo)
        alemania = Strings.Right(Space(12) + Mid(A3, 361, 8), 12)
        algezira = algezira + Val(alemania)
        alhajas = alhajas + Val(alemania)
        anormal = Strings.Right(Space(12) + Mid(A3, 449, 8), 12)
        aniversario = aniversario + Val(anormal)
        angol = angol + Val(anormal)
        ' A two-digit year above "25" gets century "19", otherwise "20". So "150398" is shown as
        ' "15/03/1998" and "150324" as "15/03/2024".
        If Strings.Right(FECHAT, 2) > "25" Then SIGLOT = "19" Else SIGLOT = "20"
        If Strings.Right(FECHALQ, 2) > "25" Then SIGLOLQ = "19" Else SIGLOLQ = "20"
        If Strings.Right(L000, 2) > "25" Then SIGLOING = "19" Else SIGLOING = "20"
        If Strings.Right(Combo1.Text, 2) > "25" Then SIGLOF2 = "19" Else SIGLOF2 = "20"
        If Strings.Right(Combo2.Text, 2) > "25" Then SIGLOF3 = "19" Else SIGLOF3 = "20"
        FECHAT = Strings.Left(FECHAT, 2) + "/" + Mid(FECHAT, 3, 2) + "/" + SIGLOT + Strings.Right(FECHAT, 2)
        FECHALQ = Strings.Left(FECHALQ, 2) + "/" + Mid(FECHALQ, 3, 2) + "/" + SIGLOT + Strings.Right(FECHALQ, 2)
        FECHAING = Strings.Left(L000, 2) + "/" + Mid(L000, 3, 2) + "/" + SIGLOING + Strings.Right(L000, 2)
        FECHAF2 = Strings.Left(Combo1.Text, 2) + "/" + Mid(Combo1.Text, 3, 2) + "/" + SIGLOF2 + Strings.Right(Combo1.Text, 2)
        FECHAF3 = Strings.Left(Combo2.Text, 2) + "/" + Mid(Combo2.Text, 3, 2) + "/" + SIGLOF3 + Strings.Right(Combo2.Text, 2)
        ' With GENERO "T", or with TIPO 3, no detail line is written for a record, only the
        ' per-key line from basura.
        If GENERO = "T" Then GoTo ZygoteST
        If TIPO = 3 Then GoTo ZygoteST
        If TIPO = 2 Then
        Else
            GoTo zigoma
        End If
        If Strings.Right(FECHAT, 2) > "25" Then SIGLOT = "19" Else SIGLOT = "20"
        If Strings.Right(FECHALQ, 2) > "25" Then SIGLOLQ = "19" Else SIGLOLQ = "20"
        YY = xcc + Strings.Left(NOMA, 36) + actualmes1 + mescom1 + SIGLOT + Strings.Right(FECHAT, 2) + Mid(FECHAT, 3, 2) + _
        Strings.Left(FECHAT, 2) + SIGLOLQ + Strings.Right(FECHALQ, 2) + Mid(FECHALQ, 3, 2) + Strings.Left(FECHALQ, 2) + faltas + incae + subsidiopagado _
        + cae + FECHAS + pos1 + dias + bon + aguil + aguilla + aguirre + agilita + agilidad + agosto + alguacil + carro1 + garra + P3 _
        + garras + garrazo + garraste + garrote + ASIDERO + aspamara + amanos + andaluz + andadizo + asturiano + cenies + alimentacion _
        + aliviado + ene + dic + axonero + avaro + bocadillo + bomba + bocanada + bogar + ventus + vera + alamo + beata2 + alemania + anormal _
        + Space(8)
        ' consta is 566 characters, the DATOS.DBF record length, so FilePut writes one full slot
        ' at JY.
        consta = YY
        FilePut(5, consta, CInt(JY), True)
        JY = JY + 1
        GoTo ZygoteST
zigoma:
        PrintLine(5, Chr(34) + xcc + "  " + NOMA + " " + nombre + " " + match + " " + segmento + " " + FECHAING + " " + FECHAT + " " + FECHALQ + " " + faltas + " " + incae + " " + bon _
        + " " + aguirre + " " + agilita + " " + agilidad + " " + agosto + " " + carro1 + " " + garra + " " + P3 + " " + garras + " " + garrazo + " " + garraste + " " + garrote _
        + " " + ASIDERO + " " + aspamara + " " + amanos + " " + andaluz + " " + andadizo + " " + asturiano + " " + cenies + " " + alimentacion + " " + aliviado)
ZygoteST:
        ' sexo, nnn, A11, A12, M1, A13, A14 and A15 keep the last record's key and descriptive
        ' fields. basura prints them in the per-key line when GENERO is "T".
        ProgressBar1.Value = v
        sexo = xcc
        nnn = NOMA
        A11 = nombre
        A12 = segmento
        M1 = match
        A13 = FECHAING
        A14 = faltas
        A15 = incae
        bcc = bcc + 1
        v = v + 1

        GoTo salma
basura:
        'SECCION DE SACAR SUB-TOTALES
        If TIPO = 2 Then
        Else
            ' NUMEROS and NUMEROS1 turn each subtotal into a fixed-width string (8 or 12), so the
            ' columns of the subtotal line line up with the detail lines.
            Call NUMEROS(cifra, (U), 8)
            sU = cifra
            Call NUMEROS(cifra, (BF), 8)
            sBF = cifra
            Call NUMEROS(cifra, (var13), 12)
            sVar13 = cifra
            Call NUMEROS1(cifra, (babacoa), 12)
            sBabacoa = cifra
            Call NUMEROS(cifra, (var16), 12)
            sVar16 = cifra
            Call NUMEROS(cifra, (aguilar), 8)
            sAguilar = cifra
            Call NUMEROS(cifra, (auxilio), 8)
            sAuxilio = cifra
            Call NUMEROS(cifra, (aguinaldo), 8)
            sAguinaldo = cifra
            Call NUMEROS(cifra, (aguinobre), 8)
            sAguinobre = cifra
            Call NUMEROS(cifra, (aguelita), 8)
            sAguelita = cifra
            Call NUMEROS(cifra, (alguazas), 12)
            sAlguazas = cifra
            Call NUMEROS(cifra, (carro2), 12)
            sCarro2 = cifra
            Call NUMEROS(cifra, (gordo), 12)
            sGordo = cifra
            Call NUMEROS(cifra, (gatadetras), 12)
            sGatadetras = cifra
            Call NUMEROS(cifra, (garrastradas), 12)
            sGarrastradas = cifra
            Call NUMEROS(cifra, (garraza), 12)
            sGarraza = cifra
            Call NUMEROS(cifra, (garrafas), 12)
            sGarrafas = cifra
            Call NUMEROS(cifra, (garroteando), 12)
            sGarroteando = cifra
            Call NUMEROS(cifra, (ARRECIFE), 12)
            sArrecife = cifra
            Call NUMEROS(cifra, (aspaventobien), 12)
            sAspaventobien = cifra
            Call NUMEROS(cifra, (amigos), 12)
            sAmigos = cifra
            Call NUMEROS(cifra, (alfonso), 12)
            sAlfonso = cifra
            Call NUMEROS(cifra, (anera), 12)
            sAnera = cifra
            Call NUMEROS(cifra, (ceniciento), 12)
            sCeniciento = cifra
            Call NUMEROS(cifra, (cesados), 12)
            sCesados = cifra
            Call NUMEROS(cifra, (aumentando), 12)
            sAumentando = cifra
            Call NUMEROS(cifra, (auditoria), 12)
            sAuditoria = cifra
            Call NUMEROS(cifra, (no), 12)
            sNo = cifra
            Call NUMEROS(cifra, (cuaderno), 12)
            sCuaderno = cifra
            Call NUMEROS(cifra, (amnistia), 12)
            sAmnistia = cifra
            Call NUMEROS(cifra, (be), 12)
            sBe = cifra
            Call NUMEROS(cifra, (bostezo), 12)
            sBostezo = cifra
            Call NUMEROS(cifra, (buscando), 12)
            sBuscando = cifra
            Call NUMEROS(cifra, (bollo), 12)
            sBollo = cifra
            Call NUMEROS(cifra, (boquerones), 12)
            sBoquerones = cifra
            Call NUMEROS(cifra, (viento), 12)
            sViento = cifra
            Call NUMEROS(cifra, (venta), 12)
            sVenta = cifra
            Call NUMEROS(cifra, (benita), 12)
            sBenita = cifra
            Call NUMEROS(cifra, (aleman), 12)
            sAleman = cifra
            Call NUMEROS(cifra, (algezira), 12)
            sAlgezira = cifra
            Call NUMEROS(cifra, (aniversario), 12)
            sAniversario = cifra
            Call NUMEROS(cifra, (bonoloto), 12)
            sBonoloto = cifra
            sumasal = carro2 + gatadetras + garrastradas + garrafas + amigos + anera + ceniciento
            ' promedio is the sum of seven subtotals divided by babacoa, for example 1500 / 15 =
            ' 100. It is forced to 0 when babacoa is zero or negative, so no division by zero
            ' occurs.
            If babacoa <= 0 Then promedio = 0 Else promedio = sumasal / babacoa
            Call NUMEROS(cifra, (promedio), 8)
            sPromedio = cifra
            Call NUMEROS(cifra, (sumasal), 8)
            sSuma = cifra
            ' The List1 row takes its key from REGMST, which still holds the MSTNOM record found
            ' for the finished key.
            If TIPO = 3 Then List1.Items.Add(Strings.Left(REGMST, 4) + " " + NOMA + " " + sSuma + " " + sBabacoa + " " + sPromedio)
            If TIPO = 3 Then
                Mid(REGMST, 344, 8) = sPromedio
                ' This write-back has to run before madretierra looks up the next key. At this
                ' point codo2 and REGMST still hold the master slot and record of the employee
                ' whose subtotal was just computed, and only the 8 characters at 344 are replaced.
                ' A key missing from MSTNOM leaves another employee's record there, not written.
                If Strings.Left(REGMST, 4) = sexo Then FilePut(2, REGMST, CInt(codo2), True)
            Else
                ' GENERO "T" gives one line per key with name and date columns. Any other GENERO
                ' gives a plain SUB-TOTAL line that is space-padded to the same column start.
                If GENERO = "T" Then
                Else
                    GoTo chico
                End If
                PrintLine(5, Chr(34) + sexo + "  " + nnn + " " + A11 + " " + M1 + " " + A12 + " " + A13 + " " + FECHAF2 + " " + FECHAF3 + " " + A14 + " " + A15 + " " + sBabacoa _
                        + " " + sAuxilio + " " + sAguinaldo + " " + sAguinobre + " " + sAguelita + " " + sCarro2 + " " + sGordo + " " + sGatadetras + " " + sGarrastradas + " " + sGarraza _
                        + " " + sGarrafas + " " + sGarroteando + " " + sArrecife + " " + sAspaventobien + " " + sAmigos + " " + sAlfonso + " " + sAnera + " " + sCeniciento + " " + sCesados _
                        + " " + sAumentando + " " + sAuditoria)
                GoTo haber
chico:
                PrintLine(5, Chr(34) + "      SUB-TOTAL                            " + Space(97) + sBabacoa _
                        + " " + sAuxilio + " " + sAguinaldo + " " + sAguinobre + " " + sAguelita + " " + sCarro2 + " " + sGordo + " " + sGatadetras + " " + sGarrastradas + " " + sGarraza _
                        + " " + sGarrafas + " " + sGarroteando + " " + sArrecife + " " + sAspaventobien + " " + sAmigos + " " + sAlfonso + " " + sAnera + " " + sCeniciento + " " + sCesados _
                        + " " + sAumentando + " " + sAuditoria)
haber:
                ' GENERO "A" adds an 80-space line after each subtotal, which separates the
                ' groups.
                If GENERO = "A" Then PrintLine(5, Space(80))
            End If
            ' Only the first accumulator of each pair is cleared, so the grand totals keep
            ' growing. This clearing happens for all TIPO values except 2.
            U = 0
            BF = 0
            var13 = 0
            babacoa = 0
            var16 = 0
            aguilar = 0
            auxilio = 0
            aguinaldo = 0
            aguinobre = 0
            aguelita = 0
            alguazas = 0
            carro2 = 0
            gordo = 0
            gatadetras = 0
            garrastradas = 0
            garraza = 0
            garrafas = 0
            garroteando = 0
            ARRECIFE = 0
            aspaventobien = 0
            amigos = 0
            alfonso = 0
            anera = 0
            ceniciento = 0
            cesados = 0
            aumentando = 0
            auditoria = 0
            no = 0
            cuaderno = 0
            amnistia = 0
            be = 0
            bostezo = 0
            buscando = 0
            bollo = 0
            boquerones = 0
            viento = 0
            venta = 0
            benita = 0
            aleman = 0
            algezira = 0
            aniversario = 0
            bonoloto = 0
        End If
        If AK = 1 Then GoTo totales
        If AK = 2 Then GoTo madretierra
totales:
        ' TIPO 2 and 3 write no TOTAL line. Only the REIMS2 report gets one.
        If TIPO = 2 Or TIPO = 3 Then GoTo enangeles
        Call NUMEROS(cifra, (Y), 8)
        tY = cifra
        Call NUMEROS(cifra, (AF), 8)
        tAF = cifra
        Call NUMEROS(cifra, (var14), 12)
        tVar14 = cifra
        Call NUMEROS1(cifra, (aboga), 12)
        tAboga = cifra
        Call NUMEROS(cifra, (zagui), 12)
        tZagui = cifra
        Call NUMEROS(cifra, (aguado), 8)
        tAguado = cifra
        Call NUMEROS(cifra, (abuela), 8)
        tAbuela = cifra
        Call NUMEROS(cifra, (aguinaldoaguantar), 8)
        tAguinaldoaguantar = cifra
        Call NUMEROS(cifra, (aguacero), 8)
        tAguacero = cifra
        Call NUMEROS(cifra, (aguero), 8)
        tAguero = cifra
        Call NUMEROS(cifra, (algunos), 12)
        tAlgunos = cifra
        Call NUMEROS(cifra, (carro3), 12)
        tCarro3 = cifra
        Call NUMEROS(cifra, (gato), 12)
        tGato = cifra
        Call NUMEROS(cifra, (gatadelante), 12)
        tGatadelante = cifra
        Call NUMEROS(cifra, (garrasmordidas), 12)
        tGarrasmordidas = cifra
        Call NUMEROS(cifra, (garrasteadas), 12)
        tGarrasteadas = cifra
        Call NUMEROS(cifra, (garrasta), 12)
        tGarrasta = cifra
        Call NUMEROS(cifra, (garronada), 12)
        tGarronada = cifra
        Call NUMEROS(cifra, (ASHANTI), 12)
        tAshanti = cifra
        Call NUMEROS(cifra, (aspaventomal), 12)
        tAspaventomal = cifra
        Call NUMEROS(cifra, (amorosos), 12)
        tAmorosos = cifra
        Call NUMEROS(cifra, (abuelo), 12)
        tAbuelo = cifra
        Call NUMEROS(cifra, (aquiles), 12)
        tAquiles = cifra
        Call NUMEROS(cifra, (cenicera), 12)
        tCenicera = cifra
        Call NUMEROS(cifra, (cerrados), 12)
        tCerrados = cifra
        Call NUMEROS(cifra, (aumento), 12)
        tAumento = cifra
        Call NUMEROS(cifra, (auditor), 12)
        tAuditor = cifra
        Call NUMEROS(cifra, (cie), 12)
        tCie = cifra
        Call NUMEROS(cifra, (up), 12)
        tUp = cifra
        Call NUMEROS(cifra, (amortiguar), 12)
        tAmortiguar = cifra
        Call NUMEROS(cifra, (bei), 12)
        tBei = cifra
        Call NUMEROS(cifra, (bombardeo), 12)
        tBombardeo = cifra
        Call NUMEROS(cifra, (buscapes), 12)
        tBuscapes = cifra
        Call NUMEROS(cifra, (bolsillo), 12)
        tBolsillo = cifra
        Call NUMEROS(cifra, (bogar1), 12)
        tBogar1 = cifra
        Call NUMEROS(cifra, (ventilador), 12)
        tVentilador = cifra
        Call NUMEROS(cifra, (valeriana), 12)
        tValeriana = cifra
        Call NUMEROS(cifra, (beata1), 12)
        tBeata1 = cifra
        Call NUMEROS(cifra, (albano), 12)
        tAlbano = cifra
        Call NUMEROS(cifra, (alhajas), 12)
        tAlhajas = cifra
        Call NUMEROS(cifra, (angol), 12)
        tAngol = cifra
        Call NUMEROS(cifra, (bonohymosa), 12)
        tBonohymosa = cifra
        ' The grand-total columns are in the same order as the SUB-TOTAL line. The label is padded
        ' with spaces so the first amount starts under the same column.
        PrintLine(5, Chr(34) + "      TOTAL                  " + Space(111) + tAboga + " " + tAbuela + " " + tAguinaldoaguantar + " " + tAguacero + " " + tAguero _
        + " " + tCarro3 + " " + tGato + " " + tGatadelante + " " + tGarrasmordidas + " " + tGarrasteadas + " " + tGarrasta + " " + tGarronada + " " + tAshanti _
        + " " + tAspaventomal + " " + tAmorosos + " " + tAbuelo + " " + tAquiles + " " + tCenicera + " " + tCerrados + " " + tAumento + " " + tAuditor)
        GoTo enangeles
tope:
        ' With Combo4 "N" the department lookup is skipped and the raw characters 18-25 are used
        ' unchanged.
        If Combo4.Text = "N" Then
            nombretodo = var15
            GoTo diasnom
        End If
        x = 1
XXXY:
        If x > LOF(4) / 150 Then
            ydep = 1
            GoTo calcdias
        End If
        FileGet(4, RECD, x, True)
        ' Takes CDI from the first MSTDEP record with this department code. If none matches, CDI
        ' keeps the value from the last successful lookup.
        If Mid(RECD, 4, 2) = aguin Then
        Else
            GoTo sigdep
        End If
        CDI = Mid(RECD, 132, 2)
        ydep = 0
        GoTo calcdias
sigdep:
        x = x + 1
        GoTo XXXY
calcdias:
        t1000 = Val(CDI)
        ' CDI chooses the scaling: codes 1 to 7 scale to 7 (CDI 5 with var15 10 gives 14), 10
        ' leaves var15 unchanged, and 13 or 15 scale to 15 (13 with 26 gives 30). For other codes
        ' nombretodo is not reassigned and keeps its previous value.
        If t1000 >= 1 And t1000 <= 6 Then nombretodo = 7 / t1000 * var15
        If t1000 = 10 Then nombretodo = 10 / t1000 * var15
        If t1000 = 13 Or t1000 = 15 Then nombretodo = 15 / t1000 * var15
        If t1000 = 7 Then nombretodo = 7 / t1000 * var15
        GoTo diasnom
enangeles:
        Dim pe As Integer
        Dim pf As String
        If TIPO = 3 Then
        ElseIf TIPO = 2 And JY - 1 >= 4 Then
            FileGet(5, consta, JY - 1, True)
            ' The last written record is padded to 566 characters, and its final character is set
            ' to Chr(26) before it is written back.
            consta = Strings.Left(consta + Space(566), 566)
            Mid(consta, 566, 1) = Chr(26)
            FilePut(5, consta, CInt(JY - 1), True)
            FileGet(5, consta, 1, True)
            pe = JY - 4
            ' The data record count JY - 4 is stored as two characters, low byte first. For
            ' example 300 gives Chr(44) followed by Chr(1), written at positions 5-6 of record 1.
            pf = Chr(pe Mod 256) & Chr(pe \ 256)
            Mid(consta, 5, 2) = pf
            FilePut(5, consta, 1, True)
            FileClose()
        End If
        FileClose()
        ' The scratch NOMAS file is deleted once the report is finished, so it does not carry into
        ' the next run.
        Kill(La400.Text + "NOMAS" + ky1 + ".TXT")
        GoTo XX
        Dim SALTO As Double
AAA:
        ' Binary search of MSTNOM, whose records are taken as sorted ascending by the key in
        ' characters 1-4. It starts at the last record with a step equal to the record count.
        codo2 = LOF(2) / 600
        SALTO = codo2
buscar:
        If codo2 < 1 Then codo2 = 1
        ' Falling below slot 1 is clamped to 1, while stepping past the last slot ends the search
        ' as not found.
        If codo2 > LOF(2) / 600 Then
            NOENCONTRO = 1
            GoTo pisos
        End If
        FileGet(2, REGMST, codo2, True)
        ' The step is halved on each probe. Once it falls below 0.01 the key counts as absent.
        If SALTO < 0.01 Then
            NOENCONTRO = 1
            GoTo pisos
        End If
        SALTO = SALTO / 2
        A = Mid(REGMST, 1, 4)
        A6 = Mid(REGMST, 1, 4)
        If A > hey Then
            ' Moves down or up by the step, rounded. With 8 records and the key in slot 3 the
            ' probes are 8, 4, 2, 3.
            codo2 = Int(codo2 - SALTO + 0.5)
        ElseIf A < hey Then
            codo2 = Int(codo2 + SALTO + 0.5)
        Else
            GoTo Lista2
        End If
        GoTo buscar
Lista2:
        ' NOMA is the 22 characters from 6 plus the 15 from 127, which is 37 characters, the width
        ' used for a missing key.
        hude = Mid(REGMST, 6, 22) + Mid(REGMST, 127, 15)
        nombre = Mid(REGMST, 38, 11)
        segmento = Mid(REGMST, 93, 18)
        match = Mid(REGMST, 28, 10) + Mid(REGMST, 124, 3)
        L000 = Mid(REGMST, 73, 6)
        For BIIP = 1 To Len(hude)
            ' Each "$" in the name is replaced by a space before the name is printed.
            If Mid(hude, BIIP, 1) = "$" Then Mid(hude, BIIP, 1) = " "
        Next
        codo2 = codo2
        ' codo2 keeps the slot where the key was found. The existing comment in basura depends on
        ' it when it writes promedio back.
        ZZZZ = codo2
        NOMA = hude
        GoTo pisos
xfer:
        FileClose()
XX:
        ProgressBar1.Visible = False
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Output)
        ' A value of 16 in RECORD1.TXT marks that the run reached the normal end.
        PrintLine(1, 16)
        FileClose(1)
        If Dir(La400.Text + "duro432" + ky1 + ".txt", vbNormal) <> "" Then Kill(La400.Text + "duro432" + ky1 + ".txt")

        ' The message and the duro63 dialog appear only when TIPO is 0, the case where REIMS2 was
        ' written.
        If TIPO = 0 Then
            MsgBox("!! EL ARCHIVO REIMS2" + ky1 + ".TXT SE GUARDO EN " + La400.Text + "!!")
            duro63.ShowDialog()
            duro63.Close()
        End If
        Finally
            ' The Finally block closes all files and deletes the marker again. The Dir check keeps
            ' a second Kill from failing after the normal exit has already removed it.
            FileClose()
            If Dir(La400.Text + "duro432" + ky1 + ".txt", vbNormal) <> "" Then Kill(La400.Text + "duro432" + ky1 + ".txt")
        End Try
    End Sub

End Class
