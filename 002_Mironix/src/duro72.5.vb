' Computes a proportional year-end bonus for each employee of the current company, optionally
' limited to one department, and lists each result with a grand total. The routine first probes
' the shared data folder, then takes a per-company marker file as a lock, validates the payroll
' date and loads settings from small text files. For each record in the MSTNOM employee file, it
' stops the run if NOM already holds a record for this payroll date. It then sums the employee's
' payroll days, collects type "11" movements from an optional sua.mdb Access database, and scales
' the bonus days and salary by the days counted. Control moves only by GoTo between numbered
' labels, and shared locals carry state between blocks; some of them (diasTrab, diasAnt,
' noHallado, regMovNom) are reused as scratch inside the date conversions. Once the marker exists,
' the exits shown pass through label 20 or, on a runtime error, 11113; both close all files and
' delete the marker.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports ADODB

Partial Class duro72
    Inherits System.Windows.Forms.Form

    Private Sub RUTINA1()
        Dim claveDias As String
        Dim diasEquiv As Double
        Dim fechaMov As String, fechaCalculo As String
        Dim salarioMinimo As Double
        Dim fechaVacia As String
        Dim diasAcum As Double, diasDif As Double, diasAnt As Double
        Dim nombreDepto As String, campoVacio As String
        Dim imp43, imp42, imp41, imp40, imp39, imp38, imp37, imp36, imp35, imp34, imp33, imp32, imp31, imp30, imp29, imp28, imp27, imp26, imp25, imp24, imp23, imp22, imp21, imp20, imp16, imp15, imp13, imp12, imp11, imp10, cnt4, cnt3, cnt2, cnt1, imp09, imp08, imp07 As Double
        Dim imp06 As String
        Dim imp05, imp03, imp02, imp01 As Double
        Dim texto As String
        Dim factorExtra, diasDesc, etapa, primeraVez, yaCapturada, regDep, diasMes, diasAcumMes As Double
        Dim rutaSua As String
        Dim generaPremios As Double
        Dim regPatronal As String
        Dim premioPuntualidad, premioAsistencia As Double
        Dim inicioAnio, diasExtra, diasAguinaldo, depto, fechaTexto As String
        Dim noExisteDepto, grupo As Double
        Dim empresa As String
        Dim modoRecord As Double
        Dim fechaBase, empresaFecha As String
        Dim errorFecha, paso As Double
        Dim letras As String
        Dim fuente1, fuente2, fuente3, fuente4, fuente5, fuente6, fuente7, fuente8 As Single
        Dim linea1, linea2, linea3, linea4, linea5, linea6, linea7, linea8, linea9, linea10, lineaExtra As Single
        ' MCIA.TXT in the current directory holds the company code, which is appended to most of
        ' the data file names opened below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, empresa)
        FileClose(1)
        ' This handler stays in effect for the rest of the routine, so any later runtime error
        ' also ends at the "another user" message; once the duro721 marker is created, it goes
        ' through 11113, which first closes the files and removes the marker.
        On Error GoTo 11111
        Dim diasPeriodo As Double
        Dim fechaRef, fechaMovOrd, deptoMov As String
        Dim diasCalc As Object
        Dim diasAdic As Double
        Dim diasAnio As Object
        Dim anioEntre4 As Double
        Dim fechaDesde, fecha117, ingreso As String
        Dim esBisiesto, diaAnio, comunes, bisiestos As Double
        Dim txtAnio As String
        Dim anios As Double
        Dim txtMes As String
        Dim mesAnt As Double
        Dim txtDia As String
        Dim diaMes, diasPrevios, mesCalc, diaDelAnio, aniosComunes, mesMov3, mesMov, diaMov, indicador, diasDif2, dentro As Double
        Dim fechaFinInv, fechaFin As String
        Dim caso As Double
        Dim fechaCalc As String
        Dim numDias As Double
        Dim fechaMovInv, sigloMov, fechaMovTxt As String
        Dim bandera As Double
        Dim horaReg, llaveReg, fechaReg, regNom As String
        Dim diasDepto As Double
        Dim nombreDeptoCorto, deptoLeido2, deptoLeido, txtGranTotal, llave, regLeido As String
        Dim salto2, salto1, fraccion, posEntera, pos2, pos1 As Double
        Dim parte5, parte4, parte3, parte2, parte1, txt43, txt42, txt41, txt40, txt39, txt38, txt37, txt36, txt35, txt34, txt33, txt32, txt31, txt30, txt29, txt28, txt27, txt26, txt25, txt24, txt23, txt22, txt21, txt20, txt19 As String
        Dim imp19 As Double
        Dim txt18 As String
        Dim imp18 As Double
        Dim txt17 As String
        Dim imp17 As Double
        Dim txt16, txt15, txt14, txt13, txt12, txt11, txt10, txtCnt4, txtCnt3, txtCnt2, txtCnt1, txt09, txt08, txt07, txt06, txt05, txt04, txt03, txt02, txt01, ceros, dosBlancos, fechaB, fechaA, txtDiasDesc, txtTotal, txtSueldoAnt, txtFactorExtra, txtSueldo, txtFactor, txtDias As String
        Dim valorNum, importeExtraCalc, importeExtra, importe, factor As Double
        Dim finEjercicio As String
        Dim sueldoAnt, sueldo As Double
        Dim fechaIngresoInv, fechaIngreso As String
        Dim encontrado As Double
        Dim llaveNomina, campo277, numAfil As String
        Dim diasTrab As Double
        Dim tipoEmp, claveEmp, nombreEmp, deptoEmp As String
        Dim noHallado, diasRestantes, anio, mes, dia As Double
        Dim siglo2 As String
        Dim marca3, marca2, marca1, diasAguinExtra, diasAguin As Double
        Dim deptoSel, finAnio, fechaNom2, fechaInv2, fechaInv, siglo, fechaNom, blancos As String
        Dim indice2, indice1, mesMov2 As Double
        Dim cia198, cia142, cia114, registroCia, cia58, nombreCia, datosCia2, datosCia As String
        Dim columna, hoja, renglon As Double
        Dim claveBusqueda, fechaNomina, tipoMov, tipoReg As String
        Dim salto3, anioMov, bisiesto As Double
        Dim nombre As String
        Dim pos As Double
        Dim textoError As String = New String(" "c, 5)
        textoError = "Error"
        ' The five-byte record "Error" is written to two probe files in the shared folder, the
        ' first is deleted and the second renamed onto it, five times over. Any failure here lands
        ' at 11111 with the busy message and leaves through 11112; the marker does not exist yet,
        ' so nothing needs removing.
        For intento As Double = 1 To 5
            FileOpen(1, La400.Text & "errorred" & empresa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, textoError, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & empresa & ".txt", OpenMode.Random, , , 5)
            FilePut(1, textoError, 1, True)
            FileClose(1)
            Kill(La400.Text & "errorred" & empresa & ".txt")
            Rename(La400.Text & "errorred1" & empresa & ".txt", La400.Text & "errorred" & empresa & ".txt")
        Next intento
        FileClose()
        GoTo 1
11113:  FileClose()
        ' Reached only through the 11113 handler: it removes this run's marker before falling into
        ' the busy message, so a failed run does not keep later runs waiting at label 1.
        If Dir(La400.Text & "duro721" & empresa & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro721" & empresa & ".txt")
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        ' Jumps to the end label and skips the cleanup at 20, which has nothing left to do on this
        ' path.
        GoTo 11112

1:      If Dir(La400.Text & "duro721" & empresa & ".txt", FileAttribute.Normal) <> "" Then GoTo 1
        ' Marker file. Any other run waits at the check above, with no delay or timeout, until it
        ' is deleted at label 20, or at 11113 on an error.
        FileOpen(1, La400.Text & "duro721" & empresa & ".txt", OpenMode.Output)
        ' The marker holds just the number 1; only its existence matters to the check at label 1.
        PrintLine(1, 1)
        FileClose(1)
        ' From here on, a runtime error goes to 11113, which also deletes the marker just created.
        On Error GoTo 11113
        List1.Items.Clear()

15:     fechaNomina = Text1.Text
        ' Text1 is read as ddmmyy throughout: the last two characters are the year, characters 3-4
        ' the month and the first two the day. Only errorFecha = 0 lets the run go on.
        FECHAS(fechaNomina, errorFecha)
        If errorFecha = 0 Then GoTo 17
        MsgBox("La fecha de la Nomina esta incorrecta")
        Text1.Focus()
        GoTo 20

17:     FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, empresaFecha)
        FileClose(1)
        ' The FEDIA date's last two characters pick the MIN1yy minimum-wage file, and that year
        ' must equal the payroll year (checked at 137).
        FileOpen(1, La400.Text & "FEDIA" & empresaFecha & ".TXT", OpenMode.Input)
        Input(1, fechaBase)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Strings.Right(fechaBase, 2) & ".TXT", OpenMode.Input)
        Input(1, salarioMinimo)
        FileClose(1)
        ' Years are compared as two-character text, so any year above "25" ends the run with no
        ' message. This matches the rule used below, where 00-25 is read as 20xx.
        If Strings.Right(Text1.Text, 2) > "25" Then FileClose() : GoTo 20
        If Strings.Right(Text1.Text, 2) <> Strings.Right(fechaBase, 2) Then MsgBox("El año no corresponde") : FileClose() : GoTo 20
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        ' RECORD1 selects the mode: 0 lists each employee on screen with a footer total; any other
        ' value skips the list and calls CLASIFICAR at the end.
        Input(1, modoRecord)
        FileClose(1)
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, letras)
        FileClose(1)
        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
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
        ' linea10 sets the width of the espacios padding; the other LINEAS values are read in
        ' order, one per Input.
        Dim espacios As String = Space(linea10)
        Input(1, lineaExtra)
        FileClose(1)
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, fuente1)
        Input(1, fuente2)
        Input(1, fuente3)
        Input(1, fuente4)
        Input(1, fuente5)
        Input(1, fuente6)
        Input(1, fuente7)
        Input(1, fuente8)
        FileClose(1)
        ' Each buffer has the record length of the random file it is read from (150 for MSTDEP,
        ' 600 for MOVNOM, NOM and MSTNOM, 325 for CIA), so a fixed-length FileGet fills a whole
        ' record.
        Dim regDepto As String = New String(" "c, 150)
        Dim regMovNom As String = New String(" "c, 600)
        Dim registroSalida As String = New String(" "c, 600)
        Dim regEmpleado As String = New String(" "c, 600)
        Dim regMovtos As String = New String(" "c, 600)
        Dim regDepto2 As String = New String(" "c, 150)
        Dim regNomina As String = New String(" "c, 600)
        Dim regNomina2 As String = New String(" "c, 600)
        Dim regAux As String = New String(" "c, 600)
        Dim regCia As String = New String(" "c, 325)
        Dim regCorto As String = New String(" "c, 51)
        If modoRecord = 0 Then
        Else
10:
        End If

41:     FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, empresa)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, grupo)
        FileClose(1)
        ' MSTDEP stays open as file 4 for the whole run. It is searched on the department code at
        ' positions 4-5: by bisection at 3785 for the selected department, and linearly at 8000
        ' and 20040.
        FileOpen(4, La400.Text & "MSTDEP" & empresa & ".TXT", OpenMode.Random, , , 150)
        If Text2.Text = "" Then GoTo 45
        claveBusqueda = Text2.Text
        ' On a hit, the bisection at 3785 returns to 43. On a miss, it sets noExisteDepto and
        ' resumes at 42, after the defaults set at 45.
        GoTo 3785
43:     If noExisteDepto = 1 Then noExisteDepto = 0 : MsgBox("El Departamento no Existe.") : GoTo 20
45:     If Text3.Text = "" Then Text3.Text = 15
        ' An empty Text3 becomes 15 bonus days. Both codes are zero-padded to two characters, so
        ' "5" gives "05" and an empty Text2 gives "00", which selects every department.
        fechaTexto = Text1.Text
        depto = Strings.Right("00" & Text2.Text, 2)
        diasAguinaldo = Strings.Right("00" & Text3.Text, 2)
        diasExtra = "00"
50:     inicioAnio = "0101" & Strings.Right(Text1.Text, 2)
        ' fechaBase becomes "0101yy" here, and the FEDIA value is not read again. Its last two
        ' characters name the NOM file at 56, and its last four, "01yy", drive the leap-year test
        ' at 290.
        fechaBase = inicioAnio
        FileClose(1)
        Dim lineas(100) As String
        renglon = 1
50050:  hoja = 1
        columna = 1
50081:
33:     FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
        ' PREASI and PREPUN are flags; they change the salary only when GENPRE is also 1 (labels
        ' 263-264).
        Input(1, premioAsistencia)
        FileClose(1)
34:     FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
        Input(1, premioPuntualidad)
        FileClose(1)
40:     hoja = 1
        ' CIA holds one 325-byte company record. The first 11 characters of the registration field
        ' become regPatronal, which the sua.mdb query pairs with each employee's number.
        FileOpen(1, La400.Text & "CIA" & empresa & ".TXT", OpenMode.Random, , , 325)
        FileGet(1, regCia, 1, True)
        datosCia = Strings.Left(regCia, 155)
        datosCia2 = Strings.Right(regCia, 70)
        FileClose(1)
        nombreCia = Strings.Left(datosCia, 45)
        cia58 = Mid(datosCia, 58, 15)
        registroCia = Mid(datosCia, 86, 14)
        cia114 = Mid(datosCia, 114, 15)
        cia142 = Mid(datosCia, 142, 45)
        cia198 = Mid(datosCia, 198, 15)
        regPatronal += Mid(registroCia, 1, 11)
42:     FileOpen(1, La400.Text & "GENPRE" & empresa & ".TXT", OpenMode.Input)
        ' With GENPRE = 1, each premium flag set to 1 adds 10% of the salary, rounded to a unit,
        ' one after the other; for example, 200 becomes 220 and then 242.
        Input(1, generaPremios)
        FileClose(1)
        FileOpen(1, La400.Text & "SUADOS" & empresa & ".TXT", OpenMode.Random, , , 2)
        ' SUADOS holds the folder of sua.mdb. An empty file is recreated with "C:", so the
        ' database is then looked for as "C:sua.mdb".
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "SUADOS" & empresa & ".TXT")
            FileOpen(1, La400.Text & "SUADOS" & empresa & ".TXT", OpenMode.Output)
            PrintLine(1, "C:")
            FileClose(1)
        Else
            FileClose(1)
        End If
        FileOpen(1, La400.Text & "SUADOS" & empresa & ".TXT", OpenMode.Input)
        Input(1, rutaSua)
        FileClose(1)
        ' MOVNOM is file 5, searched at 6500, and the year's NOM file is file 6, searched at 6700
        ' and 16700. These bisections only work if the records are in ascending order of their
        ' leading key.
        FileOpen(5, La400.Text & "MOVNOM" & empresa & ".TXT", OpenMode.Random, , , 600)
44:
56:     FileOpen(6, La400.Text & "NOM" & Strings.Right(fechaBase, 2) & empresa & ".TXT", OpenMode.Random, , , 600)
        indice1 = 1
        indice2 = 1
        blancos = "      "
        fechaNom = fechaTexto
        ' Century rule: a two-digit year from 00 to 25 is 20xx and any other is 19xx, so "311224"
        ' gives "20".
        If Strings.Right(fechaNom, 2) >= "00" And Strings.Right(fechaNom, 2) <= "25" Then siglo = "20" Else siglo = "19"
74:     fechaInv = fechaNom
        ' ddmmyy is reordered to yymmdd, e.g. "311224" to "241231", so that text comparisons
        ' follow date order. fechaInv2 keeps this form for the duplicate check at 6791.
        fechaInv = Strings.Right(fechaInv, 2) & Mid(fechaInv, 3, 2) & Strings.Left(fechaInv, 2)
        fechaInv2 = fechaInv
123:    fechaNom2 = fechaTexto
        finAnio = "3112" & Strings.Right(fechaNom, 2)
        deptoSel = depto
        diasAguin = Val(diasAguinaldo)
        diasAguinExtra = Val(diasExtra)
160:    marca1 = 1
        marca2 = 1
        marca3 = 1
        HO += 1
        If Strings.Right(finAnio, 2) <= "25" Then siglo2 = "20" Else siglo2 = "19"
        ' Using the same century rule, finAnio becomes "3112yyyy" and inicioAnio "0101yyyy".
        finAnio = Strings.Left(finAnio, 4) & siglo2 & Strings.Right(finAnio, 2)
        If Strings.Right(inicioAnio, 2) <= "25" Then siglo2 = "20" Else siglo2 = "19"
        inicioAnio = Strings.Left(inicioAnio, 4) & siglo2 & Strings.Right(inicioAnio, 2)
161:    dia = Val(Strings.Left(finAnio, 2))
        mes = Val(Mid(finAnio, 3, 2))
        anio = Val(Strings.Right(finAnio, 4))
        Rutinas.DIASMES(mes, diasAcumMes, diasMes)
        diasRestantes = diasAcumMes - (diasMes - dia)
170:    FileOpen(1, La400.Text & "MOVTOS" & empresa & ".TXT", OpenMode.Random, , , 600)
        indice2 = 1
        blancos = "      "
190:    FileOpen(2, La400.Text & "MSTNOM" & empresa & ".TXT", OpenMode.Random, , , 600)
        R += 1
        ' An MSTNOM with no records ends the run through the cleanup at 20.
        If LOF(2) / 600 = 0 Then FileClose() : GoTo 20
        ProgressBar1.Minimum = 0
        ' The bar's range is the MSTNOM record count, and 365 sets its value to each record as it
        ' is passed.
        ProgressBar1.Maximum = LOF(2) / 600
        ProgressBar1.Visible = True
        Dim conex As New ADODB.Connection, reg As New ADODB.Recordset
        Dim archivoSua As String = rutaSua & "sua.mdb"
        Dim fileobject As Object = CreateObject("Scripting.FileSystemObject", "")
        ' The Access database is opened only if the file exists, and the later uses of conex at
        ' 420 and 9000 repeat the same FileExists check.
        If fileobject.FileExists(rutaSua & "sua.mdb") Then
191:        conex.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & archivoSua & "; Jet OLEDB:Database Password=<SUA_DB_PASSWORD>")
        End If
192:    If deptoSel = "00" Then GoTo 210
202:    regDep = 1
        ' A linear scan of MSTDEP finds the department name for the heading and returns at 203.
        GoTo 8000
203:    If noHallado = 1 Then noHallado = 0 : MsgBox("El Departamento no Existe.") : GoTo 20
210:    If R > LOF(2) / 600 Then GoTo 9000
220:    FileGet(2, regEmpleado, R, True)
230:    If Mid(regEmpleado, 5, 1) = "I" Then GoTo 365
235:    If deptoSel = "00" Then
        Else
240:        If Mid(regEmpleado, 142, 2) = deptoSel Then GoTo 250
            GoTo 365
        End If
250:    nombre = Mid(regEmpleado, 6, 22) & Mid(regEmpleado, 127, 15)
        ' The name joins the 22-character field at 6 and the 15-character field at 127, and every
        ' "$" in it is replaced by a blank.
        For pos = 1 To Len(nombre)
            If Mid(nombre, pos, 1) = "$" Then Mid(nombre, pos, 1) = " "
        Next pos
        deptoEmp = Mid(regEmpleado, 142, 2)
        nombreEmp = nombre
        ' The four-character key at position 1 is the search key for MOVNOM, NOM and the sua.mdb
        ' lookup below.
        claveEmp = Mid(regEmpleado, 1, 4)
        tipoEmp = "1"
        diasTrab = 0
        numAfil = Mid(regEmpleado, 38, 11)
        campo277 = Mid(regEmpleado, 277, 1)
        ' A positive two-digit value at position 376 overrides the screen's bonus days for this
        ' employee only.
        If Val(Mid(regEmpleado, 376, 2)) > 0 Then
            diasAguin = Val(Mid(regEmpleado, 376, 2))
        Else
            diasAguin = Val(diasAguinaldo)
        End If
251:    llaveNomina = claveEmp & fechaInv
        ' 6700 checks NOM for a record already stored for this employee and payroll date. It
        ' continues at 255, which runs the MOVNOM search before reaching the check at 252.
        GoTo 6700
255:    claveBusqueda = claveEmp
        GoTo 6500
252:    If yaCapturada = 1 Then yaCapturada = 0 : MsgBox("Esta Fecha de la Nomina ya se Capturo") : FileClose() : GoTo 20
253:
254:    If primeraVez = 0 Then primeraVez = 1 : etapa = 1 : GoTo 6000
260:    fechaIngreso = Mid(regEmpleado, 73, 6)
        fechaIngresoInv = fechaIngreso
        sueldo = Val(Mid(regEmpleado, 49, 12))
        sueldoAnt = Val(Mid(regEmpleado, 267, 8))
        ingreso = Mid(regEmpleado, 73, 6)
        fecha117 = Mid(regEmpleado, 117, 6)
        imp17 = Val(Mid(regEmpleado, 53, 8))
        imp18 = Val(Mid(regEmpleado, 65, 8))
        ' imp19 is the minimum wage rounded to a whole number and divided by 100; for example,
        ' 24869 gives 248.69.
        imp19 = Int(salarioMinimo + 0.5) / 100
        ' With Combo1 set to "S", the salary comes from position 344 instead of 49.
        If Combo1.Text = "S" Then
            sueldo = Val(Mid(regEmpleado, 344, 8))
        End If
        fechaIngresoInv = Strings.Right(fechaIngresoInv, 2) & Mid(fechaIngresoInv, 3, 2) & Strings.Left(fechaIngresoInv, 2)
        finEjercicio = Strings.Right(Text1.Text, 2) & "1231"
        If Strings.Right(fechaIngreso, 2) <= "25" Then siglo2 = "20" Else siglo2 = "19"
        fechaIngreso = Strings.Left(fechaIngreso, 4) & siglo2 & Strings.Right(fechaIngreso, 2)
        ' For an employee hired before the current year, counting starts on 1 January ("yy0101").
        ' For example, a hire date "150320" first becomes "200315"; since 2020 < 2024, it becomes
        ' "240101".
        If Val(Strings.Right(fechaIngreso, 4)) < Val(Strings.Right(inicioAnio, 4)) Then fechaIngresoInv = Strings.Right(inicioAnio, 2) & "0101"
        fechaDesde = fechaIngresoInv
        ' 380-420 collect type "11" movements from sua.mdb, or go straight to 261 when the
        ' database is missing, and then continue at 261.
        GoTo 380
261:    If sueldoAnt <= 0 Then
        Else
            ' A positive previous salary is reduced to its difference over the current salary;
            ' only that difference earns the extra amount at 333.
            sueldoAnt = sueldoAnt - sueldo
        End If
263:    If premioAsistencia = 1 And generaPremios = 1 Then sueldo = sueldo + Int(sueldo * 0.1 + 0.5)
264:    If premioPuntualidad = 1 And generaPremios = 1 Then sueldo = sueldo + Int(sueldo * 0.1 + 0.5)
280:
290:    anioEntre4 = Val(Strings.Right(fechaBase, 4)) / 4
        ' fechaBase ends in "01yy", and since 100 is a multiple of 4 this value is divisible by 4
        ' exactly when yy is: "0124" gives 31 and a 366-day year, while "0125" gives 31.25 and 365
        ' days.
        If anioEntre4 = Int(anioEntre4) Then diasAnio = 366 Else diasAnio = 365
        diasAdic = 0
        claveBusqueda = claveEmp
        ' 16700 sums the employee's payroll days into diasAdic and leaves the date of the last
        ' payroll record in fechaCalculo, then returns at 291.
        GoTo 16700
291:    If Strings.Right(fechaCalculo, 2) <= "25" Then siglo2 = "20" Else siglo2 = "19"
        fechaCalculo = Strings.Left(fechaCalculo, 4) & siglo2 & Strings.Right(fechaCalculo, 2)
        ' Both dates are compared as yyyymmdd; if the last payroll date is before the hire date,
        ' the hire date is used instead.
        If Strings.Right(fechaCalculo, 4) & Mid(fechaCalculo, 3, 2) & Strings.Left(fechaCalculo, 2) < Strings.Right(fechaIngreso, 4) & Mid(fechaIngreso, 3, 2) & Strings.Left(fechaIngreso, 2) Then fechaCalculo = fechaIngreso
        dia = Val(Strings.Left(fechaCalculo, 2))
        mes = Val(Mid(fechaCalculo, 3, 2))
        anio = Val(Strings.Right(fechaCalculo, 4))
300:    If diasAnio = 365 Then Rutinas.DIASMES(mes, diasAcumMes, diasMes)
        ' In leap years, the month values come from DIASMES1 instead of Rutinas.DIASMES.
        If diasAnio = 366 Then DIASMES1(mes, diasAcumMes, diasMes)
310:    diasCalc = diasAnio - (diasAcumMes - (diasMes - dia))
320:    diasTrab = diasAdic + diasCalc
        ' diasTrab is the payroll days counted since fechaDesde plus diasCalc (label 310), which
        ' subtracts from the year length the position diasAcumMes - (diasMes - dia) given by the
        ' DIASMES outputs. The result is capped at 365 or 366.
        If diasTrab > diasAnio Then diasTrab = diasAnio
        ' The factor is the share of bonus days earned, rounded to three decimals: 15 days over
        ' 365 with 182 days counted gives 15/365*182 = 7.4794, so 7.479.
        factor = Int((diasAguin / diasAnio * diasTrab * 1000) + 0.5) / 1000
330:    importe = factor * sueldo
        ' The amount is rounded to cents: 7.479 * 200 = 1495.80.
        importe = Int(importe * 100 + 0.5) / 100
331:    If sueldoAnt <= 0 Then
            ' Without a positive salary difference, there is no extra amount.
            importeExtra = 0
        Else
332:        factorExtra = Int((diasAguinExtra / diasAnio * diasTrab * 1000) + 0.5) / 1000
333:        importeExtraCalc = factorExtra * sueldoAnt
            ' diasAguinExtra comes from diasExtra, set to "00" at 45, so on that path factorExtra
            ' and the extra amount are zero.
            importeExtraCalc = Int(importeExtraCalc * 100 + 0.5) / 100
334:        importe = importe
            importeExtra = importeExtraCalc
        End If
340:
341:    valorNum = diasTrab : NUMEROS1(texto, valorNum, 8) : txtDias = texto
        ' Each value becomes text through NUMEROS or NUMEROS1 with the width given as the third
        ' argument, and the text comes back in texto.
        valorNum = factor : NUMEROS1(texto, valorNum, 7) : txtFactor = texto
        valorNum = sueldo : NUMEROS(texto, valorNum, 10) : txtSueldo = texto
        valorNum = factorExtra : NUMEROS1(texto, valorNum, 7) : txtFactorExtra = texto
        valorNum = sueldoAnt : NUMEROS(texto, valorNum, 10) : txtSueldoAnt = texto
        valorNum = importe + importeExtra : NUMEROS(texto, valorNum, 10) : txtTotal = texto
        valorNum = diasDesc : NUMEROS1(texto, valorNum, 8) : txtDiasDesc = texto
        ' In mode 0, the employee's line is added to List1 at 3431; otherwise control skips
        ' straight to the total at 344.
        If modoRecord = 0 Then
        Else
343:        GoTo 344
        End If
3431:   List1.Items.Add(claveEmp & " " & nombreEmp & Strings.Left(fechaIngreso, 4) & Strings.Right(fechaIngreso, 2) & " " & Strings.Right(txtDias, 7) & " " & txtFactor & txtSueldo & txtTotal)
344:    TOT += importe + importeExtra
350:    GoTo 370
360:    paso = 1
        ' paso = 1 makes 7001 send control to 365 for the next employee. diasDesc is cleared for
        ' each employee; diasAcum is not.
        marca3 = marca3 + 1
        diasDesc = 0
        GoTo 7000
365:    ProgressBar1.Value = R
        ' Moves on to the next MSTNOM record; 210 leaves the loop for 9000 once R passes the
        ' record count.
        R += 1
        GoTo 210
370:    fechaA = fechaNom2
        fechaB = fechaNom
        dosBlancos = "  "
        ceros = "    .000"
        valorNum = imp01 : NUMEROS(texto, valorNum, 8) : txt01 = texto
        valorNum = imp02 : NUMEROS(texto, valorNum, 12) : txt02 = texto
        valorNum = imp03 : NUMEROS(texto, valorNum, 12) : txt03 = texto
        valorNum = importe : NUMEROS(texto, valorNum, 12) : txt04 = texto
        valorNum = imp05 : NUMEROS(texto, valorNum, 12) : txt05 = texto
        valorNum = Val(imp06) : NUMEROS(texto, valorNum, 12) : txt06 = texto
        valorNum = imp07 : NUMEROS(texto, valorNum, 12) : txt07 = texto
        valorNum = imp08 : NUMEROS(texto, valorNum, 12) : txt08 = texto
        valorNum = imp09 : NUMEROS(texto, valorNum, 12) : txt09 = texto
        txtCnt1 = Str(cnt1)
        ' Str puts a blank before a non-negative number. Dropping the first character and padding
        ' on the left right-aligns the value, so 7 becomes " 7" in two columns.
        txtCnt1 = Strings.Right(txtCnt1, Len(txtCnt1) - 1)
        txtCnt1 = Strings.Right("  " & txtCnt1, 2)
        txtCnt2 = Str(cnt2)
        txtCnt2 = Strings.Right(txtCnt2, Len(txtCnt2) - 1)
        txtCnt2 = Strings.Right("        " & txtCnt2, 8)
        txtCnt3 = Str(cnt3)
        txtCnt3 = Strings.Right(txtCnt3, Len(txtCnt3) - 1)
        txtCnt3 = Strings.Right("        " & txtCnt3, 8)
        txtCnt4 = Str(cnt4)
        txtCnt4 = Strings.Right(txtCnt4, Len(txtCnt4) - 1)
        txtCnt4 = Strings.Right("        " & txtCnt4, 8)
        valorNum = imp10 : NUMEROS(texto, valorNum, 12) : txt10 = texto
        valorNum = imp11 : NUMEROS(texto, valorNum, 12) : txt11 = texto
        valorNum = imp12 : NUMEROS(texto, valorNum, 12) : txt12 = texto
        valorNum = imp13 : NUMEROS(texto, valorNum, 12) : txt13 = texto
        valorNum = importeExtra : NUMEROS(texto, valorNum, 12) : txt14 = texto
        valorNum = imp15 : NUMEROS(texto, valorNum, 8) : txt15 = texto
        valorNum = imp16 : NUMEROS(texto, valorNum, 8) : txt16 = texto
        valorNum = imp17 : NUMEROS(texto, valorNum, 8) : txt17 = texto
        valorNum = imp18 : NUMEROS(texto, valorNum, 8) : txt18 = texto
        valorNum = imp19 : NUMEROS(texto, valorNum, 8) : txt19 = texto
        valorNum = imp20 : NUMEROS(texto, valorNum, 8) : txt20 = texto
        valorNum = imp21 : NUMEROS(texto, valorNum, 8) : txt21 = texto
        valorNum = imp22 : NUMEROS(texto, valorNum, 8) : txt22 = texto
        valorNum = imp23 : NUMEROS(texto, valorNum, 8) : txt23 = texto
        valorNum = imp24 : NUMEROS(texto, valorNum, 8) : txt24 = texto
        valorNum = imp25 : NUMEROS(texto, valorNum, 8) : txt25 = texto
        valorNum = imp26 : NUMEROS(texto, valorNum, 8) : txt26 = texto
        valorNum = imp27 : NUMEROS(texto, valorNum, 12) : txt27 = texto
        valorNum = imp28 : NUMEROS(texto, valorNum, 12) : txt28 = texto
        valorNum = imp29 : NUMEROS(texto, valorNum, 12) : txt29 = texto
        valorNum = imp30 : NUMEROS(texto, valorNum, 8) : txt30 = texto
        valorNum = imp31 : NUMEROS(texto, valorNum, 8) : txt31 = texto
        valorNum = imp32 : NUMEROS(texto, valorNum, 12) : txt32 = texto
        valorNum = imp33 : NUMEROS(texto, valorNum, 12) : txt33 = texto
        valorNum = imp34 : NUMEROS(texto, valorNum, 8) : txt34 = texto
        valorNum = imp35 : NUMEROS(texto, valorNum, 8) : txt35 = texto
        valorNum = imp36 : NUMEROS(texto, valorNum, 8) : txt36 = texto
        valorNum = imp37 : NUMEROS(texto, valorNum, 12) : txt37 = texto
        valorNum = imp38 : NUMEROS(texto, valorNum, 12) : txt38 = texto
        valorNum = imp39 : NUMEROS(texto, valorNum, 12) : txt39 = texto
        valorNum = imp40 : NUMEROS(texto, valorNum, 8) : txt40 = texto
        valorNum = imp41 : NUMEROS(texto, valorNum, 8) : txt41 = texto
        valorNum = imp42 : NUMEROS(texto, valorNum, 12) : txt42 = texto
        valorNum = imp43 : NUMEROS(texto, valorNum, 12) : txt43 = texto
        ' registroSalida joins five parts and ends with " .00 8", 99 blanks and "$". The "8" is
        ' the same type value that 6792 looks for in NOM records.
        parte1 = claveEmp & "0" & fechaNom & fechaNom2 & ceros & txt01 & campoVacio & "0" & txt02 & txt03 & txt04
        parte2 = txt05 & txt14 & txt07 & txt08 & txt37 & txt38 & txt39 & txt09 & txt42 & txt43 & deptoEmp & "0" & txtCnt1 & New String("0"c, 1)
        parte3 = txtCnt2 & txtCnt3 & txt40 & txt10 & txt11 & txt12 & txt13
        parte4 = txt06 & txt15 & txt16 & txt17 & txt18 & txt19 & txt20 & txt21 & txt22 & txt23 & txt24 & txt25 & "    "
        parte5 = txt27 & txt28 & txt29 & txt30 & txt31 & ingreso & fecha117 & txt33 & txt34 & txt41 & txt35 & txtCnt4 & txt36 & dosBlancos
        registroSalida = parte1 & parte2 & parte3 & parte4 & parte5 & "     .00 8" & Space(99) & "$"
        ' These amounts are cleared so the next employee does not start from this employee's
        ' values.
        importe = 0
        importeExtraCalc = 0
        factor = 0
        factorExtra = 0
        GoTo 360

6000:   If modoRecord = 1 Then
        Else
            ' Heading text for mode 0. 6030 then sends etapa 1 back to 260, so this runs only
            ' once, before the first employee's figures.
            Label5.Text = "AguinaldoS " & nombreDepto & " EJERCICIO " & siglo & Strings.Right(fechaNom, 2)
            Label6.Text = "CLAVE   N O M B R E                       INGRESO DT      DIAS      Sueldo     TOTAL "
            GoTo 6030
        End If
6005:
6010:
6020:
6025:
6028:
6030:   If etapa = 1 Then GoTo 260
        If etapa = 2 Then GoTo 7001
6500:   pos1 = LOF(5) / 600 : pos2 = LOF(5) / 600 : posEntera = Int(pos2) : fraccion = pos2 - posEntera + 1
6510:   salto1 = pos1 : salto2 = pos2
6511:   If LOF(5) / 600 = 0 Then GoTo 252
6520:   If pos1 < 1 Then pos1 = 1
6530:   If pos1 > LOF(5) / 600 Then pos1 = LOF(5) / 600
6540:   FileGet(5, regMovNom, pos1, True)
6550:   If salto2 < 0.01 Then GoTo 252
6560:   regLeido = regMovNom
6570:   salto1 = salto1 / 2 : salto2 = salto2 / 2
6580:   llave = Mid(regLeido, 1, 4)
6590:   If llave > claveBusqueda Then
            ' Bisection over MOVNOM on the four-character key. pos2 moves by a halving step, pos1
            ' is its integer part clamped to 1..count, and the search stops on an equal key or
            ' when the step falls below 0.01. With 100 records, that takes at most 14 halvings
            ' (100/2^14 < 0.01). Either way control goes on at 252, and encontrado is set only on
            ' a hit.
            pos1 = pos1 - salto1
            pos2 = pos2 - salto2
            pos1 = Int(pos2)
            posEntera = Int(pos2)
            fraccion = pos2 - posEntera + 1
        Else
6600:       If llave >= claveBusqueda Then GoTo 6610
            pos1 = pos1 + salto1
            pos2 = pos2 + salto2
            pos1 = Int(pos2)
            posEntera = Int(pos2)
            fraccion = pos2 - posEntera + 1
        End If
        GoTo 6520
6610:   encontrado = 1
        GoTo 252
7000:   If modoRecord = 0 Then
        End If
7001:   If paso = 1 Then GoTo 365
        ' paso = 2 is set at 9000 and ends the run through 9001 and 9003.
        If paso = 2 Then GoTo 9001
8000:   If regDep > LOF(4) / 150 Then noHallado = 1 : GoTo 203
8010:   FileGet(4, regDepto2, regDep, True)
8020:   If Mid(regDepto2, 4, 2) <> deptoSel Then GoTo 8040
8030:   noHallado = 0 : nombreDepto = Mid(regDepto2, 12, 40) : GoTo 203
8040:   regDep = regDep + 1
        ' On a match at positions 4-5, the 40-character name at 12 feeds the heading at 6000. Past
        ' the last record, noHallado = 1 and 203 ends the run with a message.
        GoTo 8000

9000:   If fileobject.FileExists(rutaSua & "sua.mdb") Then conex.Close()
        ' TOT holds the sum of importe and importeExtra added at 344 for each processed employee,
        ' in either mode.
        valorNum = TOT : NUMEROS(texto, valorNum, 10) : txtGranTotal = texto
        ' Mode 0 writes the footer lines; any other mode passes through 7000 with paso = 2 and
        ' reaches 9003.
        If modoRecord = 0 Then GoTo 9002
        paso = 2
        marca3 = marca3 + 2
        GoTo 7000
9001:   GoTo 9003
9002:   List1.Items.Add(Space(75) & "---------")
        ' The grand total is printed under a dash line at fixed columns.
        List1.Items.Add(Space(74) & txtGranTotal)
        ProgressBar1.Visible = False
9003:   FileClose()
13000:  If modoRecord = 0 Then
        Else
            ' In the non-list mode, all files are closed before CLASIFICAR is called.
            FileClose()
            CLASIFICAR()
            GoTo 20
        End If
13010:  FileClose()
        GoTo 20

3785:   pos2 = LOF(4) / 150
        ' The step starts at the record count and is halved on each probe; pos2 moves by it,
        ' rounded to the nearest record. With 8 records and the target at 3, the probes are 8, 4,
        ' 2 and 3. Running past the end, or a step below 0.01, counts as not found.
        salto3 = CDbl(CStr(pos2))
3786:   If pos2 < 1 Then pos2 = 1
        If pos2 > LOF(4) / 150 Then noExisteDepto = 1 : GoTo 42
        FileGet(4, regDepto, pos2, True)
        If salto3 < 0.01 Then noExisteDepto = 1 : GoTo 42
        salto3 = CDbl(CStr(salto3 / 2))
        deptoLeido = Mid(regDepto, 4, 2)
        deptoLeido2 = Mid(regDepto, 4, 2)
        If deptoLeido > claveBusqueda Then
            pos2 = Int(pos2 - salto3 + 0.5)
            GoTo 3786
        ElseIf deptoLeido < claveBusqueda Then
            pos2 = Int(pos2 + salto3 + 0.5)
            GoTo 3786
        End If
        nombreDeptoCorto = Mid(regDepto, 12, 15)
        ' Positions 132-133 hold the same department code that 20080 reads as claveDias.
        diasDepto = Val(Mid(regDepto, 132, 2))
        GoTo 43

6700:   pos1 = LOF(6) / 600 : pos2 = LOF(6) / 600 : posEntera = Int(pos2) : fraccion = pos2 - posEntera + 1
6710:   salto1 = pos1 : salto2 = pos2
6711:   If LOF(6) / 600 = 0 Then GoTo 255
6720:   If pos1 < 1 Then pos1 = 1
6730:   If pos1 > LOF(6) / 600 Then pos1 = LOF(6) / 600
6740:   FileGet(6, regNomina, pos1, True)
6750:   If salto2 < 0.01 Then GoTo 255
6760:   regNom = regNomina
6770:   salto1 = salto1 / 2 : salto2 = salto2 / 2
6775:   fechaReg = Mid(regNom, 6, 6)
        ' The date at position 6 is stored as ddmmyy and is reordered to yymmdd, so that key plus
        ' date compares in date order with llaveNomina.
        fechaReg = Strings.Right(fechaReg, 2) & Mid(fechaReg, 3, 2) & Strings.Left(fechaReg, 2)
6780:   llaveReg = Mid(regNom, 1, 4) & fechaReg
6781:   If llaveReg > llaveNomina Then
            ' This is the same bisection as at 6500, but over NOM with the ten-character key. A
            ' hit goes to 6785, and a miss goes to 255 with no duplicate found.
            pos1 = pos1 - salto1
            pos2 = pos2 - salto2
            pos1 = Int(pos2)
            posEntera = Int(pos2)
            fraccion = pos2 - posEntera + 1
        Else
6782:       If llaveReg >= llaveNomina Then GoTo 6785
            pos1 = pos1 + salto1
            pos2 = pos2 + salto2
            pos1 = Int(pos2)
            posEntera = Int(pos2)
            fraccion = pos2 - posEntera + 1
        End If
        GoTo 6720
6785:   pos1 = pos1 - 5
        ' Steps back five records from the hit (but not below record 1) and scans forward, so that
        ' several NOM records sharing the key are also checked.
        If pos1 <= 0 Then pos1 = 1
6786:   If pos1 > LOF(6) / 600 Then yaCapturada = 0 : GoTo 255
6787:   FileGet(6, regNomina, pos1, True)
        regNom = regNomina
6788:   fechaReg = Mid(regNom, 6, 6)
        fechaReg = Strings.Right(fechaReg, 2) & Mid(fechaReg, 3, 2) & Strings.Left(fechaReg, 2)
6789:   llaveReg = Mid(regNom, 1, 4) & fechaReg
        tipoReg = Mid(regNom, 500, 1)
6790:   horaReg = Mid(regNom, 12, 6)
        ' Positions 12-17 hold a second ddmmyy date; it is reordered to yymmdd and compared with
        ' the payroll date fechaInv2.
        horaReg = Strings.Right(horaReg, 2) & Mid(horaReg, 3, 2) & Strings.Left(horaReg, 2)
6791:   If llaveReg & horaReg > llaveNomina & fechaInv2 Then yaCapturada = 0 : GoTo 255
6792:   If llaveReg & horaReg & tipoReg <> llaveNomina & fechaInv2 & "8" Then GoTo 6794
6793:   yaCapturada = 1 : GoTo 255
6794:   pos1 = pos1 + 1
        ' The scan ends with no duplicate once key and second date pass the target, or at the end
        ' of the file. A record matching both, with "8" at position 500, sets yaCapturada, which
        ' 252 turns into a message and the end of the run.
        GoTo 6786

380:    bandera = 1
390:
400:
407:
411:
416:
420:    If fileobject.FileExists(rutaSua & "sua.mdb") Then
        Else
            ' Without the database, no movements are read and control goes straight to 261.
            bandera = 1 : GoTo 261
        End If
        Dim consulta As New ADODB.Command
421:    consulta.ActiveConnection = conex
        ' Fetches this employee's movements by employer registration and the number at positions
        ' 38-48 of the employee record. Both values are passed as parameters, not placed in the
        ' SQL text.
        consulta.CommandText = "select * from MOVTOS where REG_PATR = ? and NUM_AFIL = ?"
        consulta.Parameters.Append(consulta.CreateParameter("REG_PATR", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(regPatronal)), regPatronal))
        consulta.Parameters.Append(consulta.CreateParameter("NUM_AFIL", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(numAfil)), numAfil))
        reg.Open(consulta, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not (reg.EOF Or reg.BOF)
            ' Each row is handled from 440 on and comes back through 640 to the MoveNext at 430.
            GoTo 440
430:        reg.MoveNext()
        End While
        ' After the last row, the recordset is closed so it can be opened again for the next
        ' employee.
        reg.Close()
        bandera = 1
        GoTo 261
440:    If IsDBNull(reg.Fields("TIP_MOVS").Value) Then
            tipoMov = ""
        Else
            tipoMov = reg.Fields("TIP_MOVS").Value
        End If
        If IsDBNull(reg.Fields("FEC_INIC").Value) Then
            ' A null FEC_INIC becomes "00/00/0000". Its zero day makes 680 branch to 6000, which
            ' with etapa 1 resumes at 260.
            fechaMovTxt = "00/00/0000"
        Else
            fechaMovTxt = reg.Fields("FEC_INIC").Value
        End If
        sigloMov = Mid(fechaMovTxt, 7, 2)
        ' FEC_INIC is read as dd/mm/yyyy text: "15/03/2024" gives fechaMovInv "240315",
        ' fechaMovTxt "150324" and sigloMov "20".
        fechaMovInv = Strings.Right(fechaMovTxt, 2) & Mid(fechaMovTxt, 4, 2) & Strings.Left(fechaMovTxt, 2)
        fechaMovTxt = Mid(fechaMovTxt, 1, 2) & Mid(fechaMovTxt, 4, 2) & Strings.Right(fechaMovTxt, 2)
450:    If fechaMovInv >= fechaIngresoInv And fechaMovInv <= finEjercicio Then
        Else
            ' Only movements that start between fechaIngresoInv and finEjercicio are considered,
            ' both compared as yymmdd.
            GoTo 640
        End If
500:    If tipoMov = "11" Then
        Else
            ' Only movement type "11" is counted.
            GoTo 640
        End If
510:    numDias = Val(reg.Fields("NUM_DIAS").Value)
        ' Case 1 turns the start date into a day number at 650 and returns at 512.
        fechaCalc = Strings.Left(fechaMovTxt, 4) & sigloMov & Strings.Right(fechaMovTxt, 2)
        caso = 1
        GoTo 650
512:    diasAnt = diasTrab
        ' diasTrab is borrowed as a day number here: start plus numDias - 1 is the last day of the
        ' movement. 775 turns it back into fechaFin, so 738974 plus 5 days gives "190324".
        diasTrab += numDias - 1
        GoTo 775
513:    fechaFinInv = Strings.Right(fechaFin, 2) & Mid(fechaFin, 3, 2) & Strings.Left(fechaFin, 2)
511:    If fechaIngresoInv >= fechaMovInv And finEjercicio <= fechaFinInv Then dentro = 1 : GoTo 640
520:    If fechaFinInv >= fechaIngresoInv And fechaFinInv <= finEjercicio Then
        Else
            ' A movement covering from before fechaIngresoInv to past the year end sets dentro and
            ' adds nothing (511). One ending inside the period either adds all its days at 540 or
            ' goes through cases 2 and 3. One ending after the year goes to 550.
            GoTo 550
        End If
530:    If fechaMovInv < fechaIngresoInv Then
        Else
            GoTo 540
        End If
531:    fechaCalc = Strings.Left(fechaNomina, 4) & siglo & Strings.Right(fechaNomina, 2)
        ' Case 2 takes the payroll date as a day number and case 3 the movement start. At 533,
        ' their difference is taken off numDias before the rest is added to diasAcum and diasDesc.
        caso = 2
        GoTo 650
532:    diasAnt = diasTrab
        fechaCalc = Strings.Left(fechaMovTxt, 4) & sigloMov & Strings.Right(fechaMovTxt, 2)
        caso = 3
        GoTo 650
533:    diasDif = diasAnt - diasTrab
        diasAcum += numDias - diasDif
        diasDesc += numDias - diasDif
        GoTo 640
540:    diasAcum += numDias
        ' When the movement lies wholly in the period, all of numDias goes to both counters.
        diasDesc += numDias
        GoTo 640
550:    If fechaMovInv >= fechaIngresoInv And fechaMovInv <= finEjercicio Then
        Else
            GoTo 640
        End If
560:    If fechaFinInv > finEjercicio Then
        Else
            GoTo 640
        End If
561:    fechaCalc = Strings.Left(fechaFin, 4) & sigloMov & Strings.Right(fechaFin, 2)
        ' Cases 4 and 5 handle a movement that runs past year end: the difference of their two day
        ' numbers is taken off numDias at 563.
        caso = 4
        GoTo 650
562:    diasAnt = diasTrab
        fechaCalc = Strings.Left(fechaVacia, 4) & siglo2 & Strings.Right(fechaVacia, 2)
        caso = 5
        GoTo 650
563:    diasDif2 = diasAnt - diasTrab
        diasAcum += numDias - diasDif2
        diasDesc += numDias - diasDif
640:    GoTo 430
650:
660:    indicador = 1
670:    diaMov = Val(Mid(fechaCalc, 1, 2))
        ' fechaCalc is ddmmyyyy, split here into day, month and four-digit year.
        mesMov = Val(Mid(fechaCalc, 3, 2))
        anioMov = CDbl(CStr(Val(Strings.Right(fechaCalc, 4))))
680:    If diaMov = 0 Then GoTo 6000
690:    anio = anioMov
        mesMov2 = mesMov
        mesMov3 = mesMov
700:    If anioMov / 4 > Int(anioMov / 4) Then
            ' A year divisible by 4 is treated as leap, e.g. 2024 gives 1 and 2023 gives 0.
            bisiesto = 0
        Else
            bisiesto = 1
        End If
710:    anioMov = CDbl(CStr(anioMov - 1))
720:    GoTo 825
730:    regMovNom = anioMov / 4
        ' Day number = (year-1)/4 leap years, left unrounded, times 366, plus the remaining years
        ' times 365, minus 1, plus the day of the year from 825-970, truncated. regMovNom, the
        ' MOVNOM buffer, is reused for the leap count. For 15/03/2024: 505.75*366 + 1517.25*365 -
        ' 1 = 738899.75, plus 75 gives 738974.
        aniosComunes = anioMov - regMovNom
740:    diasTrab = regMovNom * 366 + aniosComunes * 365 - 1
750:    diasTrab = Int(diasTrab + diaDelAnio)
760:    If caso = 1 Then GoTo 512
        ' caso records which caller asked for the conversion, so control returns to the right
        ' place.
        If caso = 2 Then GoTo 532
        If caso = 3 Then GoTo 533
        If caso = 4 Then GoTo 562
        If caso = 5 Then GoTo 563
775:    mesCalc = 0
        ' Turns the day number in diasTrab back into a ddmmyy date through 990-1350 and then 786.
        diasPrevios = 0
        GoTo 990
786:    txtDia = Strings.Right("00" & Strings.Right(Str(diaMes), Len(Str(diaMes)) - 1), 2)
787:    txtMes = Strings.Right("00" & Strings.Right(Str(mesAnt), Len(Str(mesAnt)) - 1), 2)
788:    txtAnio = Strings.Right("00" & Strings.Right(Str(anios + noHallado), 2), 2)
        ' Day and month are zero-padded after Str's leading blank is removed; the year is the last
        ' two digits of anios + noHallado. Day 19, month 3, 2024 gives "190324".
        fechaFin = txtDia & txtMes & txtAnio
789:    GoTo 513
825:    mesMov = mesMov - 1
830:    If mesMov = 1 Then diasAcumMes = 31
840:    If mesMov = 2 Then diasAcumMes = 59
850:    If mesMov = 3 Then diasAcumMes = 90
860:    If mesMov = 4 Then diasAcumMes = 120
870:    If mesMov = 5 Then diasAcumMes = 151
880:    If mesMov = 6 Then diasAcumMes = 181
890:    If mesMov = 7 Then diasAcumMes = 212
900:    If mesMov = 8 Then diasAcumMes = 243
910:    If mesMov = 9 Then diasAcumMes = 273
920:    If mesMov = 10 Then diasAcumMes = 304
930:    If mesMov = 11 Then diasAcumMes = 334
940:    If mesMov = 12 Then diasAcumMes = 365
950:    If mesMov = 0 Then diasAcumMes = 0
960:    If bisiesto = 1 And mesMov > 1 Then diasAcumMes = diasAcumMes + 1
970:    diaDelAnio = diasAcumMes + diaMov
980:    GoTo 730
990:    anios = Int(diasTrab / 365.25)
        ' anios counts whole 365.25-day years in the day number. The test holds for any
        ' non-negative value, so noHallado is 1 and the year is anios + 1: 738978 gives 2023 whole
        ' years, so the year is 2024.
        If diasTrab / 365.25 >= anios Then noHallado = 1 Else noHallado = 0
1000:   bisiestos = Int(anios / 4)
        ' Subtracting the day number of 31 December of year anios leaves the day of the year:
        ' 505*366 + 1518*365 - 1 = 738899, so 738978 is day 79. In a common year, day 366 rolls
        ' over to 1 January of the next year (label 1195).
        comunes = anios - bisiestos
1010:   diasAnt = bisiestos * 366 + comunes * 365 - 1
1020:   diaAnio = diasTrab - diasAnt
1030:   If (anios + noHallado) / 4 > Int((anios + noHallado) / 4) Then esBisiesto = 0 Else esBisiesto = 1
1040:   GoTo 1060
1041:  mesAnt = mesCalc
        ' The month found is kept in mesAnt, and the previous month's cumulative days are looked
        ' up. Day 79 of a leap year is month 3, with 60 days before it, so diaMes is 19.
        mesCalc = mesCalc - 1
        GoTo 1210
1042:   diaMes = diaAnio - diasPrevios
1050:   GoTo 786
1060:
1070:   If esBisiesto = 1 Then GoTo 1560
1080:   If diaAnio >= 1 And diaAnio <= 31 Then mesCalc = 1
1090:   If diaAnio >= 32 And diaAnio <= 59 Then mesCalc = 2
1100:   If diaAnio >= 60 And diaAnio <= 90 Then mesCalc = 3
1110:   If diaAnio >= 91 And diaAnio <= 120 Then mesCalc = 4
1120:   If diaAnio >= 121 And diaAnio <= 151 Then mesCalc = 5
1130:   If diaAnio >= 152 And diaAnio <= 181 Then mesCalc = 6
1140:   If diaAnio >= 182 And diaAnio <= 212 Then mesCalc = 7
1150:   If diaAnio >= 213 And diaAnio <= 243 Then mesCalc = 8
1160:   If diaAnio >= 244 And diaAnio <= 273 Then mesCalc = 9
1170:   If diaAnio >= 274 And diaAnio <= 304 Then mesCalc = 10
1180:   If diaAnio >= 305 And diaAnio <= 334 Then mesCalc = 11
1190:   If diaAnio >= 335 And diaAnio <= 365 Then mesCalc = 12
1195:   If diaAnio = 366 Then mesCalc = 1 : diasPrevios = 0 : diaAnio = 1 : anios = anios + 1
1200:   GoTo 1680
1210:   If mesCalc = 1 Then diasPrevios = 31
1220:   If mesCalc = 2 Then diasPrevios = 59
1230:   If mesCalc = 3 Then diasPrevios = 90
1240:   If mesCalc = 4 Then diasPrevios = 120
1250:   If mesCalc = 5 Then diasPrevios = 151
1260:   If mesCalc = 6 Then diasPrevios = 181
1270:   If mesCalc = 7 Then diasPrevios = 212
1280:   If mesCalc = 8 Then diasPrevios = 243
1290:   If mesCalc = 9 Then diasPrevios = 273
1300:   If mesCalc = 10 Then diasPrevios = 304
1310:   If mesCalc = 11 Then diasPrevios = 334
1320:   If mesCalc = 12 Then diasPrevios = 365
1330:   If mesCalc = 0 Then diasPrevios = 0
1340:   If esBisiesto = 1 And mesCalc > 1 Then diasPrevios = diasPrevios + 1
1350:   GoTo 1042
1560:   If diaAnio >= 1 And diaAnio <= 31 Then mesCalc = 1
1570:   If diaAnio >= 32 And diaAnio <= 60 Then mesCalc = 2
1580:   If diaAnio >= 61 And diaAnio <= 91 Then mesCalc = 3
1590:   If diaAnio >= 92 And diaAnio <= 121 Then mesCalc = 4
1600:   If diaAnio >= 122 And diaAnio <= 152 Then mesCalc = 5
1610:   If diaAnio >= 153 And diaAnio <= 182 Then mesCalc = 6
1620:   If diaAnio >= 183 And diaAnio <= 213 Then mesCalc = 7
1630:   If diaAnio >= 214 And diaAnio <= 244 Then mesCalc = 8
1640:   If diaAnio >= 245 And diaAnio <= 274 Then mesCalc = 9
1650:   If diaAnio >= 275 And diaAnio <= 305 Then mesCalc = 10
1660:   If diaAnio >= 306 And diaAnio <= 335 Then mesCalc = 11
1670:   If diaAnio >= 336 And diaAnio <= 366 Then mesCalc = 12
1680:   GoTo 1041

16700:  pos1 = LOF(6) / 600 : pos2 = LOF(6) / 600 : posEntera = Int(pos2) : fraccion = pos2 - posEntera + 1
16710:  salto1 = pos1 : salto2 = pos2
16711:  If LOF(6) / 600 = 0 Then GoTo 16795
16720:  If pos1 < 1 Then pos1 = 1
16730:  If pos1 > LOF(6) / 600 Then pos1 = LOF(6) / 600
16740:  FileGet(6, regNomina2, pos1, True)
16750:  If salto2 < 0.01 Then GoTo 16795
16770:  salto1 = salto1 / 2 : salto2 = salto2 / 2
16780:  llave = Mid(regNomina2, 1, 4)
        ' Bisection over NOM on the four-character employee key alone. Any record with that key
        ' ends it, and 16785 then walks back to the first such record.
        If llave = claveBusqueda Then GoTo 16785
16781:  If llave > claveBusqueda Then
            pos1 = pos1 - salto1
            pos2 = pos2 - salto2
            pos1 = Int(pos2)
            posEntera = Int(pos2)
            fraccion = pos2 - posEntera + 1
        Else
16782:      If llave >= claveBusqueda Then GoTo 16785
            pos1 = pos1 + salto1
            pos2 = pos2 + salto2
            pos1 = Int(pos2)
            posEntera = Int(pos2)
            fraccion = pos2 - posEntera + 1
        End If
        GoTo 16720
16785:  If pos1 <= 0 Then pos1 = 1 : GoTo 16786
        ' Walks back while the key still matches. A smaller key, or record 1, starts the forward
        ' pass at 16786 from that record.
        If pos1 > LOF(6) / 600 Then GoTo 16795
        FileGet(6, regNomina2, pos1, True)
        llave = Mid(regNomina2, 1, 4)
        If llave < claveBusqueda Then GoTo 16786
        pos1 = pos1 - 1
        GoTo 16785
16786:  If pos1 > LOF(6) / 600 Then GoTo 16795
16787:  FileGet(6, regNomina2, pos1, True)
16789:  llave = Mid(regNomina2, 1, 4)
16791:  If llave > claveBusqueda Then GoTo 16795
16792:  If llave <> claveBusqueda Then GoTo 16794
16793:  diasAnt = Val(Mid(regNomina2, 18, 8))
        ' For each of the employee's records, the days at position 18 go to diasAnt. The
        ' department at 191 chooses the period code through 20040, and 19001 converts the days to
        ' diasEquiv.
        deptoMov = Mid(regNomina2, 191, 2)
        GoTo 19000
167941: fechaMov = Mid(regNomina2, 12, 6)
        ' The date at position 12 is reordered by character pairs 5-6, 3-4 and 1-2 ("150324"
        ' becomes "240315") to compare with fechaDesde; only records on or after that date add to
        ' diasAdic.
        fechaMovOrd = Mid(fechaMov, 5, 2) & Mid(fechaMov, 3, 2) & Mid(fechaMov, 1, 2)
        fechaRef = fechaDesde
        If fechaMovOrd >= fechaRef Then diasAdic = diasAdic + diasEquiv
16794:  fechaCalculo = fechaMov
        ' fechaCalculo ends as the date of the last record read, which is the starting point for
        ' diasCalc at 291.
        pos1 = pos1 + 1
        GoTo 16786
16795:  GoTo 291
19000:  regDep = 1
        GoTo 20040
19001:  diasPeriodo = Val(claveDias)
19010:  If diasPeriodo >= 1 And diasPeriodo <= 6 Then diasEquiv = 7 / diasPeriodo * diasAnt
19020:  If diasPeriodo = 10 Then diasEquiv = 10 / diasPeriodo * diasAnt
19030:  If diasPeriodo = 13 Or diasPeriodo = 15 Then diasEquiv = 15 / diasPeriodo * diasAnt
        ' Days are scaled by the department's period code: codes 1 to 7 scale to a week (7/p),
        ' codes 13 and 15 to 15/p, and code 10 is left unchanged. For example, 12 days under code
        ' 13 count as 15/13*12 = 13.846. For any other code, diasEquiv keeps its previous value.
        If diasPeriodo = 7 Then diasEquiv = 7 / diasPeriodo * diasAnt
19040:  GoTo 167941
20040:  If regDep > LOF(4) / 150 Then noHallado = 1 : GoTo 19001
20050:  FileGet(4, regDepto2, regDep, True)
20070:  If Mid(regDepto2, 4, 2) <> deptoMov Then GoTo 20110
20080:  claveDias = Mid(regDepto2, 132, 2)
        ' claveDias is positions 132-133 of the matching department. When none matches, noHallado
        ' = 1 and claveDias keeps its previous value.
        noHallado = 0
        GoTo 19001
20110:  regDep = regDep + 1
        GoTo 20040

20:     FileClose()
        ProgressBar1.Visible = False
        ' Deleting the marker releases any run waiting at label 1.
        If Dir(La400.Text & "duro721" & empresa & ".txt", FileAttribute.Normal) <> "" Then Kill(La400.Text & "duro721" & empresa & ".txt")
11112:
    End Sub

End Class
