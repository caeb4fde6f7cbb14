' Imports the insured workers of one employer from the sua.mdb Jet database into the program's
' fixed-width text files. NOM6_Click reads the employer code and folder settings from small text
' files, then walks each insured row. A worker already in the 600-byte master file on channel 2
' has name, IDs, salary and flag bytes patched in place. A new worker gets a key and a department
' and a fresh 600-byte record in the ALTAS file on channel 4, with the department checked against
' channel 3. Every exit closes all channels and runs OTRONOM6_Click, and ORDENAR runs only after
' all rows are processed.
Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no parameters; every setting comes from text files whose paths start with La400.Text,
    ''' which is used as a plain prefix and so must end with its own separator.
    ''' </summary>
    Public Sub NOM6_Click()
        Dim CI As String = Space(325)
        Dim PA As String = Space(242)
        Dim PB As String = Space(261)
        Dim PC As String = Space(166)
        Dim PT As String = Space(600)
        Dim TEST As String = Space(150)
        Dim asegurado As String = Space(600)
        Dim Patronal, periodo As String
        Dim Day As String
        Dim año As Double
        Dim mes As String
        Dim sepa As Double
        Dim diac2, MASTER As String
        ' Channel 1 is reused for each small settings file and closed after one Input, so it is
        ' free before the next open. MCIA.TXT is read from the current directory, not La400.Text,
        ' and its first value, Patronal, is appended to every per-employer file name below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Patronal)
        FileClose(1)
        ' Only the last two characters of periodo are used, to pick the MIN1 file read into año.
        FileOpen(1, (La400.Text & "FEDIA" & Patronal & ".TXT"), OpenMode.Input)
        Input(1, periodo)
        FileClose(1)
        ' sepa steers the later steps: 1 skips the movement check for new workers, and 2 keeps the
        ' master file's own date at position 73 when a worker is patched.
        FileOpen(1, (La400.Text & "VERSUA.TXT"), OpenMode.Input)
        Input(1, sepa)
        FileClose(1)
        FileOpen(1, (La400.Text & "MIN1" & Strings.Right(periodo, 2) & ".TXT"), OpenMode.Input)
        Input(1, año)
        FileClose(1)

        ' Only record 1 of the 325-byte CIA file is read; mes keeps its first 155 characters and
        ' is the source of the HC slices below.
        FileOpen(1, La400.Text & "CIA" & Patronal & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, CI, 1, True)
        mes = Strings.Left(CI, 155)
        Day = Strings.Right(CI, 70)
        FileClose(1)

        ' Opened with record length 2 only to test LOF. An empty file is deleted and rewritten
        ' holding the line C:, so the Input below always finds a value; otherwise the existing
        ' first value is kept. diac2 is the prefix put in front of sua.mdb.
        FileOpen(1, (La400.Text & "SUADOS" & Patronal & ".TXT"), OpenMode.Random, , , 2)
        If LOF(1) = 0 Then
            FileClose(1)
            Kill((La400.Text & "SUADOS" & Patronal & ".TXT"))
            FileOpen(1, (La400.Text & "SUADOS" & Patronal & ".TXT"), OpenMode.Output)
            PrintLine(1, "C:")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, (La400.Text & "SUADOS" & Patronal & ".TXT"), OpenMode.Input)
        Input(1, diac2)
        FileClose(1)

        ' Channel 2 stays open for the whole import, and its record count is recomputed as
        ' LOF(2)/600 wherever it is needed.
        FileOpen(2, La400.Text & "MSTNOM" & Patronal & ".TXT", OpenMode.Random, , , 600)
        Dim numn1, numn2 As Double
        numn1 = 1
        ' The key question is asked only when the master file is empty. With a non-empty file
        ' MASTER stays Nothing, which compares equal to "" in Visual Basic, so numn2 keeps 0 and
        ' every new worker is prompted. Answering N (the default) sets numn2 to 1 for automatic
        ' keys; any other non-empty reply, including lowercase n, sets 0.
        If LOF(2) / 600 = 0 Then
            MASTER = InputBox("Desea teclear a cada trabajador su clave y departamento (S/N)", "Importacion de datos de cada trabajador del SUA.", "N")
        End If
        If MASTER = "" Then
        Else
            If MASTER = "N" Then
                numn2 = 1
            Else
                numn2 = 0
            End If
        End If
        ' The maximum starts at master records + 1 and is raised inside the loop when more insured
        ' rows arrive, so Value never passes Maximum.
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = (LOF(2) / 600) + 1
        ProgressBar1.Visible = True
        FileOpen(3, (La400.Text & "MSTDEP" & Patronal & ".TXT"), OpenMode.Random, , , 150)
        ' With no department records nothing is imported and control falls through to the common
        ' exit.
        If LOF(3) / 150 = 0 Then
            MsgBox("No existen Departamentos.Favor de darlos de Alta.")
        Else
            ' New records are written from record 1 upward by numn3, so ALTAS records 1 to the
            ' number of new workers are overwritten and any higher records are left as they were.
            FileOpen(4, La400.Text & "ALTAS" & Patronal & ".TXT", OpenMode.Random, , , 600)
            Dim numn3, numn4, numn5 As Double
            numn3 = 1
            numn4 = 1
            numn5 = 1
            ' Registros holds the 4-character key of each record written to ALTAS in this run, at
            ' indexes 1 to numn5-1, so keys not yet in the master file are still checked for
            ' duplicates.
            Dim Registros(5000) As String
            Dim HC1, HC2, HC3, HC4, HC5, HC6, HC7, blanco4, blanco2 As String
            Dim renglon1, renglon As Double
            HC1 = Strings.Left(mes, 45)
            HC2 = Mid(mes, 58, 15)
            HC3 = Mid(mes, 86, 14)
            HC4 = Mid(mes, 114, 15)
            HC5 = Mid(mes, 142, 45)
            HC6 = Mid(mes, 198, 15)
            ' HC7 starts as Nothing, so &= leaves just characters 86 to 96 of mes; this
            ' 11-character value filters every query below by employer.
            HC7 &= Mid(HC3, 1, 11)
            blanco4 = "    "
            blanco2 = "  "
            renglon1 = 1
            renglon = 1
            Dim nombro, CURP, RFC, punto, fechaiae, fechabaja, certificado, numafil, digitoverificacion As String
            Dim salario, asumido, sueldoexcedente As Double
            Dim Sql1, Sql2, Sql3 As ADODB.Recordset
            Dim DB1 As New ADODB.Connection
            Sql1 = New ADODB.Recordset
            Sql2 = New ADODB.Recordset
            Sql3 = New ADODB.Recordset
            Dim BaseSua As String
            Dim payout As Double
            Dim Dep1, desti As String
            Dim avance, cantidad As Double
            Dim cadena, resultado, salariotxt, PTaux As String
            Dim SERIE1, LARGO1 As Double
            Dim Dataantes, Datacuanto As String
            Dim Dias, dep, EXTRAS, dataRFC, dataCURP As Double
            Dim EEE1, EEE2, EEE3, EEE4, EEE10, Tipofec, DIMSS As String
            Dim nombro1, nombro2, Text2, Datoxa, Text1Aux, Register As String
            Dim accum, izquierda, Derecha, BANDERA, accumaux, izquierdaaux, vale As Double
            Dim Datolup, Datoqui, Datocom As String
            Dim FieldNumber, Line2, posi As Double
            Dim FileNumber1, FieldNumber1 As Double
            Dim digitodep, nombdep As String
            Dim JJ, id, AmortE, QQ, TQQ, FndDimss, riesgo, cuantos, excedente As Double
            Dim importe1, importe2, importe3, importe4, YY, cuota1, cuota2, cuota3, diag, segdimss As Double
            Dim RIE, dataCURPS, JJtxt, idtxt, AmortEtxt, diac, depc, QQtxt, TQQtxt, FndDimsstxt, riesgotxt, cuantostxt, excedentetxt As String
            Dim importe1txt, importe2txt, importe3txt, importe4txt, YYtxt, cuota1txt, cuota2txt, cuota3txt, diagtxt, segdimsstxt As String
            Dim linea1, linea2, linea3, linea4 As String
            ' The database must exist at diac2 followed by sua.mdb; if it is missing, all channels
            ' are closed and the import stops before any record is touched.
            BaseSua = diac2 & "sua.mdb"
            Dim fso As Object = CreateObject("Scripting.FileSystemObject")
            If fso.FileExists(diac2 & "sua.mdb") Then
            Else
                MsgBox("La Base de Datos del sua no existe")
                FileClose()
                GoTo salir
            End If
            ' One Jet 4.0 OLE DB connection serves the PATRON, Asegura, Afiliacion and MOVTOS
            ' queries.
            DB1.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" _
            & BaseSua & "; Jet OLEDB:Database Password=<SUA_DB_PASSWORD>")
            ' Every value placed in a query has its single quotes doubled by Replace, so AB'C
            ' stays one literal. If several PATRON rows match, the last one read sets Dep1.
            Sql1.Open("select * from PATRON where REG_PAT = '" & Replace(HC7, "'", "''") & "'", DB1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While Not (Sql1.EOF Or Sql1.BOF)
                If IsDBNull(Sql1.Fields("Clase").Value) Then
                    Dep1 = ""
                Else
                    Dep1 = Sql1.Fields("Clase").Value
                End If
                Sql1.MoveNext()
            End While
            Sql1.Close()
            If Dep1 = "I" Then Dep1 = "1"
            If Dep1 = "II" Then Dep1 = "2"
            If Dep1 = "III" Then Dep1 = "3"
            If Dep1 = "IV" Then Dep1 = "4"
            If Dep1 = "V" Then Dep1 = "5"
            If Val(Dep1) <= 0 Or Val(Dep1) >= 6 Then Dep1 = "1"

            ' Sql1 is reused for the insured rows; this loop drives the import, one worker per
            ' row, and every path ends at siguiente or salir.
            Sql1.Open("select * from Asegura where REG_PATR = '" & Replace(HC7, "'", "''") & "'", DB1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not (Sql1.EOF Or Sql1.BOF)
                If IsDBNull(Sql1.Fields("NUM_AFIL").Value) Then
                    numafil = ""
                Else
                    numafil = Sql1.Fields("NUM_AFIL").Value
                End If
                ' Padded or cut to 11 characters so it compares equal with the fixed field at
                ' positions 38 to 48 of a master record.
                numafil = Strings.Left(numafil & Space(11), 11)
                punto = Space(5)
                ' punto stays five spaces when Afiliacion has no row for the worker; with several
                ' rows the last CPP_TRAB wins.
                Sql3.Open("select * from Afiliacion where REG_PATR = '" & Replace(HC7, "'", "''") & "' and NUM_AFIL = '" & Replace(numafil, "'", "''") & "'", DB1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While Not (Sql3.EOF Or Sql3.BOF)
                    If IsDBNull(Sql3.Fields("CPP_TRAB").Value) Then
                        punto = ""
                    Else
                        punto = Sql3.Fields("CPP_TRAB").Value
                    End If
                    punto = Strings.Left(punto & Space(5), 5)
                    Sql3.MoveNext()
                End While
                Sql3.Close()
                ' Each text field is padded with spaces and cut to its fixed width (RFC 13, type
                ' 1, CURP 18, name 50); a null becomes all spaces.
                If IsDBNull(Sql1.Fields("RFC_CURP").Value) Then
                    RFC = ""
                Else
                    RFC = Sql1.Fields("RFC_CURP").Value
                End If
                RFC = Strings.Left(RFC & Space(13), 13)
                If IsDBNull(Sql1.Fields("TIP_TRA").Value) Then
                    desti = ""
                Else
                    desti = Sql1.Fields("TIP_TRA").Value
                End If
                desti = Strings.Left(desti & Space(1), 1)
                If IsDBNull(Sql1.Fields("CURP").Value) Then
                    CURP = ""
                Else
                    CURP = Sql1.Fields("CURP").Value
                End If
                CURP = Strings.Left(CURP & Space(18), 18)


                If IsDBNull(Sql1.Fields("NOM_ASEG").Value) Then
                    nombro = ""
                Else
                    nombro = Sql1.Fields("NOM_ASEG").Value
                End If
                nombro = Strings.Left(nombro & Space(50), 50)
                ' salario holds SAL_IMSS times 100, e.g. 500.25 gives 50025; it is divided by 100
                ' again each time it is formatted.
                If IsDBNull(Sql1.Fields("SAL_IMSS").Value) Then
                    salario = 0
                Else
                    salario = Val(Sql1.Fields("SAL_IMSS").Value * 100)
                End If
                asumido = 0
                If IsDBNull(Sql1.Fields("FEC_ALT").Value) Then
                    fechaiae = "00/00/0000"
                Else
                    fechaiae = Sql1.Fields("FEC_ALT").Value
                End If
                ' Characters 1–2, 4–5 and 9–10 are kept, so the text 15/03/2021 becomes 150321 and
                ' a null becomes 000000; the slicing expects the dd/mm/yyyy form.
                fechaiae = Strings.Left(fechaiae, 2) & Mid(fechaiae, 4, 2) & Mid(fechaiae, 9, 2)
                If IsDBNull(Sql1.Fields("CVE_UBC").Value) Then
                    certificado = ""
                Else
                    certificado = Sql1.Fields("CVE_UBC").Value
                End If
                certificado = Strings.Left(certificado & Space(20), 20)
                fechabaja = "000000"
                ' Extends the bar when the insured rows outnumber master records + 1.
                If avance >= (LOF(2) / 600) + 1 Then
                    ProgressBar1.Maximum = avance + 1
                End If
                avance = avance + 1
                ProgressBar1.Value = avance
                ' Linear search of the master file for a record whose positions 38–48 equal
                ' numafil. Without a match renglon is reset to 1 and control leaves the loop to
                ' add the worker; with a match that record is patched and the worker jumps to
                ' siguiente.
                Do
                    If renglon > (LOF(2) / 600) Then
                        cantidad = 1
                        renglon = 1
                        Exit Do
                    End If
                    FileGet(2, PT, renglon, True)
                    If Mid(PT, 38, 11) <> numafil Then GoTo brinco

                    cadena = "0"
                    digitoverificacion = "A"
                    SERIE1 = salario / 100
                    LARGO1 = 12
                    NUMEROS(resultado, SERIE1, LARGO1)
                    salariotxt = resultado
                    PTaux = PT
                    ' The 50-character name is split over three places: characters 1–22 at 6,
                    ' 23–37 at 127 and 38–50 at 506; the RFC's first 10 characters go to 28 and
                    ' its last 3 to 124. New records use the same positions.
                    Mid(PTaux, 6, 22) = Strings.Left(nombro, 22)
                    Mid(PTaux, 127, 15) = Mid(nombro, 23, 15)
                    Mid(PTaux, 506, 13) = Mid(nombro, 38, 13)
                    Mid(PTaux, 501, 5) = punto
                    Mid(PTaux, 38, 11) = numafil
                    Mid(PTaux, 28, 10) = Strings.Left(RFC, 10)

                    Mid(PTaux, 124, 3) = Strings.Right(RFC, 3)

                    Mid(PTaux, 61, 12) = salariotxt
                    Mid(PTaux, 93, 18) = CURP
                    ' When sepa is 2 the master record keeps its own date at 73 to 78.
                    If sepa <> 2 Then
                        Mid(PTaux, 73, 6) = fechaiae
                    End If
                    Mid(PTaux, 5, 1) = digitoverificacion
                    Mid(PTaux, 117, 6) = fechabaja
                    Mid(PTaux, 38, 11) = numafil
                    ' Bytes 423 to 425 default to 2, 1, 1 only when the stored digit is not
                    ' positive (a space gives Val 0); 424 becomes 2 for worker type 2, and 426
                    ' always takes Dep1.
                    If Val(Mid(PTaux, 423, 1)) <= 0 Then Mid(PTaux, 423, 1) = "2"
                    If Val(Mid(PTaux, 424, 1)) <= 0 Then Mid(PTaux, 424, 1) = "1"
                    If Val(Mid(PTaux, 425, 1)) <= 0 Then Mid(PTaux, 425, 1) = "1"
                    If desti = "2" Then Mid(PTaux, 424, 1) = desti
                    Mid(PTaux, 426, 1) = Dep1
                    PT = PTaux
                    ' The patched record replaces the same record number, and renglon returns to 1
                    ' so the next worker's search starts at the top.
                    FilePut(2, PT, CInt(renglon), True)
                    renglon = 1
                    cantidad = 0
                    GoTo siguiente
brinco:             renglon = renglon + 1
                Loop

                ' With sepa = 1 every worker not found in the master file is added without looking
                ' at movements.
                If sepa = 1 Then GoTo NOSEPA

                If IsDBNull(Sql1.Fields("NUM_AFIL").Value) Then
                    numafil = ""
                Else
                    numafil = Sql1.Fields("NUM_AFIL").Value
                End If

                Dataantes = ""
                Datacuanto = ""
                payout = 0
                ' Only movement types 02, 08 and 07 are read, and for each type the last row
                ' returned wins; the 07 salary is kept times 100 in payout.
                Sql2.Open("select * from MOVTOS where REG_PATR = '" & Replace(HC7, "'", "''") & "' and NUM_AFIL = '" & Replace(numafil, "'", "''") & "' and (TIP_MOVS = '02' OR TIP_MOVS = '08' OR TIP_MOVS = '07')", DB1, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While Not (Sql2.EOF Or Sql2.BOF)
                    If Sql2.Fields("TIP_MOVS").Value = "02" Then Dataantes = Sql2.Fields("FEC_INIC").Value
                    If Sql2.Fields("TIP_MOVS").Value = "08" Then Datacuanto = Sql2.Fields("FEC_INIC").Value
                    If Sql2.Fields("TIP_MOVS").Value = "07" Then payout = Val(CStr(Sql2.Fields("SAL_MOVT").Value * 100))
                    Sql2.MoveNext()
                End While
                Sql2.Close()
                numafil = Strings.Left(numafil & Space(11), 11)

                ' A worker with a 02 movement and no 08 is skipped, as is one whose 02 date is
                ' later than its 08 date; one with no 02, or with 02 on or before 08, goes on to
                ' be added.
                If Dataantes = "" And Datacuanto = "" Then
                ElseIf Dataantes <> "" And Datacuanto = "" Then
                    GoTo siguiente
                ElseIf Dataantes <> "" And Datacuanto <> "" Then
                    ' Dates are rearranged from dd/mm/yyyy to yyyymmdd so Val orders them by
                    ' calendar: 15/03/2021 becomes 20210315 and 02/11/2020 becomes 20201102.
                    Dataantes = Strings.Right(Dataantes, 4) & Mid(Dataantes, 4, 2) & Strings.Left(Dataantes, 2)
                    Datacuanto = Strings.Right(Datacuanto, 4) & Mid(Datacuanto, 4, 2) & Strings.Left(Datacuanto, 2)
                    If Val(Dataantes) > Val(Datacuanto) Then GoTo siguiente
                Else
                End If

' Both paths to a new record meet here. Days are fixed at 8 and the EEE flags at 0; dataRFC keeps
' the hire date as a number, e.g. 150321, and is turned back into six digits later.
NOSEPA:
                Dias = 8
                dep = 0
                EEE1 = "0"
                EEE2 = "0"
                EEE3 = "0"
                EEE4 = "0"
                EXTRAS = asumido
                dataRFC = Val(fechaiae)
                dataCURP = Val(fechabaja)

                ' The excess amount comes from the 07 salary when one was found, otherwise from
                ' salario: 50000 / 1.0493 is about 47650.8, adding 0.05 and taking Int gives
                ' 47650. payout is cleared after use.
                If payout = 0 Then
                    sueldoexcedente = Int((salario / 1.0493) + 0.05)
                    EEE10 = "0"
                Else
                    sueldoexcedente = Int((payout / 1.0493) + 0.05)
                    EEE10 = "0"
                    payout = 0
                End If
                ' fechabaja is still 000000 on this path, so Tipofec is A here.
                If Val(fechabaja) <= 0 Then
                    Tipofec = "A"
                Else
                    Tipofec = "I"
                End If
                DIMSS = "0"

                ' Repeats until a key is accepted or the user cancels. In automatic mode the key
                ' is the running counter numn1 and the department is 01, and control jumps to the
                ' department lookup with no duplicate checks.
                Do
                    If numn2 = 1 Then
                        nombro2 = "01"
                        ' Str puts a leading space before a positive number, which is removed
                        ' before padding: 7 gives 0007, and 12345 gives 2345.
                        nombro1 = Str(numn1)
                        nombro1 = Strings.Right(nombro1, Len(nombro1) - 1)
                        nombro1 = Strings.Right("0000" & nombro1, 4)
                        numn1 = numn1 + 1
                        GoTo laclave
                    End If
                    ' An empty reply, from Cancel or no text, closes the recordset, the connection
                    ' and all channels and abandons the import; records already written stay.
                    ' Other replies are padded or cut to 4 characters, so 12 becomes 12 and two
                    ' spaces.
                    nombro1 = InputBox("Teclear con 4 digitos la Clave del Trabajador", nombro)
                    If nombro1 = "" Then
                        Sql1.Close()
                        DB1.Close()
                        FileClose()
                        GoTo salir
                    Else
                        nombro1 = Strings.Left(nombro1 & "    ", 4)
                    End If
                    ' A key of four spaces is ignored and the prompt repeats.
                    If nombro1 = "    " Then
                        System.Diagnostics.Debug.Print("")
                    Else
                        ' Bisection over the master file by its first four characters: accum
                        ' starts at the last record and moves by a step that halves each pass,
                        ' giving up when the step falls below 0.01. With 8 records the reads go 8,
                        ' 4, then 2 or 6, and end after about ten halvings without a match. An
                        ' empty file goes straight to the in-run list.
                        Text2 = nombro1
                        accum = LOF(2) / 600
                        izquierda = LOF(2) / 600
                        Derecha = Int(izquierda)
                        BANDERA = (izquierda - Derecha) + 1
                        accumaux = accum
                        izquierdaaux = izquierda
                        If LOF(2) = 0 Then
                            GoTo malauno
                        End If
                        Do
                            ' accum is clamped to 1 through the record count before each read,
                            ' because the fractional moves can step past either end.
                            If accum < 1 Then
                                accum = 1
                            End If
                            If accum > (LOF(2) / 600) Then
                                accum = LOF(2) / 600
                            End If
                            FileGet(2, PT, accum, True)
                            If izquierdaaux < 0.01 Then
                                GoTo malauno
                            End If
                            Datoxa = PT
                            accumaux = accumaux / 2
                            izquierdaaux = izquierdaaux / 2
                            Text1Aux = Mid(Datoxa, 1, 4)
                            ' Text comparison; the bisection finds a key only when the master file
                            ' is in ascending order under this comparison.
                            If Text1Aux > Text2 Then
                                accum = accum - accumaux
                                izquierda = izquierda - izquierdaaux
                                accum = Int(izquierda)
                                Derecha = Int(izquierda)
                                BANDERA = (izquierda - Derecha) + 1
                            ElseIf Text1Aux < Text2 Then
                                accum = accum + accumaux
                                izquierda = izquierda + izquierdaaux
                                accum = Int(izquierda)
                                Derecha = Int(izquierda)
                                BANDERA = (izquierda - Derecha) + 1
                            Else
                                Exit Do
                            End If
                        Loop
                        ' A key found by bisection sets vale and skips the in-run list.
                        vale = 1
                        GoTo sijalo
malauno:
                        ' Keys written to ALTAS earlier in this run are not in the master file, so
                        ' they are checked one by one here.
                        For accumaux = 1 To numn5 - 1
                            Register = Registros(accumaux)
                            If Strings.Left(Register, 4) = Text2 Then
                                vale = 1
                                Exit For
                            End If
                        Next accumaux
sijalo:
                        ' Duplicate-name check: the first 37 name characters are compared with the
                        ' two stored name pieces of every master record, after each $ there is
                        ' turned into a space. It runs whether or not the key was found.
                        Datolup = Strings.Left(nombro, 37)
                        FieldNumber = 0
                        Line2 = 1

                        Do Until Line2 > LOF(2) / 600
                            FileGet(2, PT, Line2, True)
                            Datoqui = Mid(PT, 6, 22) & Mid(PT, 127, 15)
                            For posi = 1 To Len(Datoqui)
                                If Mid(Datoqui, posi, 1) = "$" Then
                                    Mid(Datoqui, posi, 1) = " "
                                End If
                            Next posi

                            Datocom = Datoqui

                            If Datocom = Datolup Then
                                FieldNumber = 1
                                Exit Do
                            End If
                            Line2 = Line2 + 1
                        Loop

                        ' A duplicate name rejects the key and repeats the prompt; otherwise an
                        ' unused key (vale not 1) leaves the loop, and a used key clears vale and
                        ' repeats.
                        If FieldNumber = 1 Then
                            MsgBox("El Nombre del Empleado ya existe.")
                        Else
                            If vale <> 1 Then
                                Exit Do
                            End If
                            vale = 0
                            MsgBox("La Clave del Empleado ya existe.")
                        End If
                    End If
                Loop
pidedep:
                ' Cancel handling matches the key prompt.
                nombro2 = InputBox("Teclear con 2 digitos el Numero de Departamento", nombro)
                If nombro2 = "" Then
                    Sql1.Close()
                    DB1.Close()
                    FileClose()
                    GoTo salir
                End If
laclave:
                ' Padded or cut to two characters: 5 becomes 05 and 123 becomes 23; it must match
                ' positions 4–5 of a department record.
                nombro2 = Strings.Right("00" & nombro2, 2)
                FileNumber1 = 1
                Do
                    If FileNumber1 > LOF(3) / 150 Then
                        FieldNumber1 = 1
                        Exit Do
                    End If
                    FileGet(3, TEST, FileNumber1, True)
                    If Mid(TEST, 4, 2) = nombro2 Then
                        digitodep = Mid(TEST, 4, 2)
                        nombdep = Mid(TEST, 12, 40)
                        FieldNumber1 = 0
                        Exit Do
                    End If
                    FileNumber1 = FileNumber1 + 1
                Loop
                ' An unknown department repeats only the department prompt, in either mode,
                ' keeping the key already chosen.
                If FieldNumber1 = 1 Then
                    FieldNumber1 = 0
                    MsgBox("El Departamento no existe.")
                    GoTo pidedep
                End If

                ' Each amount becomes fixed-width text by calling NUMEROS with width LARGO1 and
                ' reading resultado back; values held times 100 are divided by 100 first.
                SERIE1 = sueldoexcedente / 100
                LARGO1 = 12
                NUMEROS(resultado, SERIE1, LARGO1)
                RIE = resultado

                SERIE1 = salario / 100
                LARGO1 = 12
                NUMEROS(resultado, SERIE1, LARGO1)
                salariotxt = resultado
                ' Rebuilt from the number with leading zeros restored: 050321 is 50321 as a number
                ' and comes back as 050321.
                fechaiae = Str(dataRFC)
                fechaiae = Strings.Right(fechaiae, Len(fechaiae) - 1)
                fechaiae = Strings.Right("000000" & fechaiae, 6)

                SERIE1 = EXTRAS / 100
                LARGO1 = 12
                NUMEROS(resultado, SERIE1, LARGO1)
                dataCURPS = resultado

                ' JJ, id, AmortE and the other amounts from here down are not assigned in this
                ' method, so each keeps its initial 0.
                SERIE1 = JJ
                LARGO1 = 12
                NUMEROS(resultado, SERIE1, LARGO1)
                JJtxt = resultado

                SERIE1 = id
                LARGO1 = 12
                NUMEROS(resultado, SERIE1, LARGO1)
                idtxt = resultado

                fechabaja = Str(dataCURP)
                fechabaja = Strings.Right(fechabaja, Len(fechabaja) - 1)
                fechabaja = Strings.Right("000000" & fechabaja, 6)

                SERIE1 = AmortE
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                AmortEtxt = resultado

                ' Counts become two-character right-aligned text: 8 becomes a space then 8.
                diac = Str(Dias)
                diac = Strings.Right(diac, Len(diac) - 1)
                diac = Strings.Right("  " & diac, 2)
                depc = Str(dep)
                depc = Strings.Right(depc, Len(depc) - 1)
                depc = Strings.Right("  " & depc, 2)

                SERIE1 = QQ
                LARGO1 = 6
                NUMEROS(resultado, SERIE1, LARGO1)
                QQtxt = resultado

                SERIE1 = TQQ
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                TQQtxt = resultado

                SERIE1 = FndDimss
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                FndDimsstxt = resultado

                SERIE1 = riesgo
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                riesgotxt = resultado

                SERIE1 = cuantos
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                cuantostxt = resultado

                SERIE1 = excedente
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                excedentetxt = resultado

                SERIE1 = importe1
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                importe1txt = resultado

                SERIE1 = importe2
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                importe2txt = resultado

                SERIE1 = importe3
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                importe3txt = resultado

                SERIE1 = importe4
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                importe4txt = resultado

                SERIE1 = Int(YY)
                LARGO1 = 6
                NUMEROS(resultado, SERIE1, LARGO1)
                YYtxt = resultado

                SERIE1 = cuota1
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                cuota1txt = resultado

                SERIE1 = cuota2
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                cuota2txt = resultado

                SERIE1 = cuota3
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                cuota3txt = resultado

                SERIE1 = Int(diag)
                LARGO1 = 6
                NUMEROS(resultado, SERIE1, LARGO1)
                diagtxt = resultado

                SERIE1 = Int(segdimss)
                LARGO1 = 8
                NUMEROS(resultado, SERIE1, LARGO1)
                segdimsstxt = resultado

                ' If NUMEROS returns exactly LARGO1 characters, linea1 fills 1–79: key 1–4,
                ' Tipofec 5, name 6–27, RFC 28–37, numafil 38–48, RIE 49–60, salary 61–72, hire
                ' date 73–78. linea2 then puts CURP at 93, fechabaja at 117, the RFC tail at 124
                ' and the name's middle at 127, the same positions the update path patches.
                linea1 = nombro1 & Tipofec & Strings.Left(nombro, 22) & Strings.Left(RFC, 10) & numafil & RIE & salariotxt & fechaiae & EEE10
                linea2 = DIMSS & dataCURPS & CURP & "      " & fechabaja & "0" & Strings.Right(RFC, 3) & Mid(nombro, 23, 15) & nombro2 & "00000" & AmortEtxt
                linea3 = diac & depc & certificado & QQtxt & TQQtxt & FndDimsstxt & riesgotxt & cuantostxt & excedentetxt & importe1txt & importe2txt & importe3txt & importe4txt
                linea4 = EEE1 & EEE2 & YYtxt & cuota1txt & EEE3 & EEE4 & "0" & cuota2txt & "        " & diagtxt & "10" & Space(10) & segdimsstxt & Space(17)
                ' linea3 is 102 characters and linea4 78, ending at 336; the 164 spaces bring
                ' punto to 501 and the last name part to 506, and the closing $ makes the record
                ' exactly 600 characters, the record length of channels 2 and 4.
                asegurado = linea1 & linea2 & linea3 & linea4 & Space(164) & punto & Mid(nombro, 38, 13) & Space(81) & "$"
                ' Bytes 423 to 426 lie inside the 164 spaces and get the same values as in the
                ' update path, with no stored value to keep.
                Mid(asegurado, 423, 1) = "2"
                Mid(asegurado, 424, 1) = "1"
                Mid(asegurado, 425, 1) = "1"
                If desti = "2" Then Mid(asegurado, 424, 1) = desti
                Mid(asegurado, 426, 1) = Dep1

                ' Remembers the new key for the in-run duplicate check; indexes 1 to 5000 are
                ' available.
                Registros(numn5) = Strings.Left(asegurado, 4)
                numn5 = numn5 + 1
                numn4 = numn4 + 1
                FilePut(4, asegurado, CInt(numn3), True)
                numn3 = numn3 + 1
siguiente:
                ' Every patched, skipped or added worker arrives here before the next insured row
                ' is read.
                Sql1.MoveNext()
            End While
            ProgressBar1.Visible = False
            Sql1.Close()
            DB1.Close()
            FileClose()
            FileClose()
            ' All channels are already closed when ORDENAR runs.
            ORDENAR()
        End If
' Every exit lands here: all channels are closed again, the bar is hidden and OTRONOM6_Click runs.
salir:  FileClose()
        ProgressBar1.Visible = False
        OTRONOM6_Click()
    End Sub

End Class
