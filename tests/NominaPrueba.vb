' Writes a company's settings, departments, employees and a year of accumulated payrolls in the program's own layouts, for tests.
Imports System.Globalization

Public Module NominaPrueba
    ' Company 1 (MCIA.TXT "1"), exercise 2025 (FEDIA1.TXT "01012025"): the files are CIA1, MSTDEP1, MSTNOM1, NOM251...
    Public Const Cia As String = "1"
    Public Const Anio As String = "25"

    ' The settings duro01 writes on first start and duro05 writes for a new company (their default values),
    ' the company record (duro04's layout), the year's minimum wage, UMA and IMSS tables.
    Public Sub Empresa(prog As String)
        Dim d = prog
        carpeta = prog
        FileOpen(91, CurDir() & "/MCIA.TXT", OpenMode.Random, , , 2)
        FilePut(91, Cia & Chr(13), 1, True)
        FileClose(91)
        FileOpen(91, d & "SIZE.TXT", OpenMode.Random, , , 22)
        FilePut(91, " 1             1      ", 1, True)
        FileClose(91)
        uno("COLOR.TXT", 8404992, 16777215, 0, 9408399, 16777215, 16777215, 0, 12632256)
        uno("CAJAHO.TXT", "N") : uno("VACA.TXT", 2, 2) : uno("VACA3.TXT", 0) : uno("HEXENT.TXT", 2)
        uno("PREASI.TXT", 0) : uno("PREPUN.TXT", 0) : uno("RECIBO.TXT", 0) : uno("GRUPO.TXT", 0)
        uno("INDEM.TXT", 3) : uno("FALTAS.TXT", 3) : uno("FALTAS1.TXT", 1) : uno("INCDESP.TXT", "S")
        uno("LINEAS.TXT", 55, 44, 50, 80, 55, 13, 16, 0, 13, 9.9, 0, 9.9)
        uno("FONTS.TXT", 8.4, 8.9, 8.9, 6.9, 9.9, 9.3, 9.3, 0, 9, 9.9)
        uno("LINEAS1.TXT", 9.9, 9.9, 9.9, 9.9, 9.9, 1, 9.9, 9.9, 9.9, 1, 9.9, 9.9, 1, 9.9, 0)
        uno("LINEAS3.TXT", 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9, 9.9)
        uno("LETRAS.TXT", "Courier New") : uno("RAM1.TXT", 0)
        uno("FIRMA1.TXT", Space(120)) : uno("FIRMA2.TXT", Space(120)) : uno("FIRMA3.TXT", Space(120))
        uno("DIAREN" & Cia & ".TXT", 1) : uno("GRAEXE" & Cia & ".TXT", "N") : uno("FINIQ" & Cia & ".TXT", 3)
        uno("SUPRO" & Cia & ".TXT", 0) : uno("SEMANA" & Cia & ".TXT", 0) : uno("AF02" & Cia & ".TXT", "0000000000")
        uno("PERCEA" & Cia & ".TXT", "PRE.ASIST   FESTIVO     GRATIFIC.   PRE.PUNT.   DESPE.      COMISION   .")
        uno("PERCEB" & Cia & ".TXT", "Premio Asistencia   Dia Festivo         Gratificaciones     Premio Puntualidad  Despensa            Comisiones         .")
        uno("DEDUCA" & Cia & ".TXT", "DES.PRE.    HERRAMIEN   DES.VALE    APO.CAJA    FONACOT2    UNIFORMES   PRE.CAJA   .")
        uno("DEDUCB" & Cia & ".TXT", "Descuento Prestamo  Herramienta         Descuento por Vale  Aport.Caja Ahorro   Fonacot2            Uniformes           Prest.Caja Ahorro  .")
        uno("GENPRE" & Cia & ".TXT", 0) : uno("ETIQ.TXT", Space(37) & ".")
        uno("FEDIA" & Cia & ".TXT", "010120" & Anio)
        ' Kept in hundredths as duro05.4 and duro05.3 write them: UMA 113.14 (MIN1, MIN2, UMA), minimum wage 278.80 (MIN4).
        uno("MIN1" & Anio & ".TXT", 11314) : uno("MIN2" & Anio & ".TXT", 11314) : uno("MIN4" & Anio & ".TXT", 27880)
        uno("UMA" & Anio & ".TXT", 11314) : uno("ISS" & Anio & ".TXT", 1.8, 35)
        For i = 1 To 4
            uno("SEG" & i & Anio & ".TXT", 0)
        Next
        FileOpen(91, d & "CFCIA" & Cia & ".TXT", OpenMode.Random, , , 778)
        FilePut(91, Space(778), 1, True)
        FileClose(91)
        ' CIA: registro patronal 1-45, RFC 58-72, legal representative 86-105, name 142-186, company RFC 198-212 (duro04.vb:866-878).
        Dim ciaReg = Izq("Y1234567890", 45) & Space(12) & Izq("EPR850101AAA", 15) & Space(13) & Izq("JUAN PRUEBA", 20) & Space(8) &
            Space(15) & Space(13) & Izq("EMPRESA DE PRUEBA SA DE CV", 45) & Space(11) & Izq("EPR850101AAA", 15) & Space(13) &
            Izq("CALLE UNO 1", 35) & Space(11) & Izq("MONTERREY", 35) & Space(18) & " "
        FileOpen(91, d & "CIA" & Cia & ".TXT", OpenMode.Random, , , 325)
        FilePut(91, ciaReg, 1, True)
        FileClose(91)
    End Sub

    ' MSTDEP record (duro09.vb:570): "000", department, group, "0000", name (40), period code "0" and 6 days (weekly).
    Public Function Departamento(depto As String, nombre As String) As String
        Return "000" & depto & "00" & "0000" & Izq(nombre, 40) & Space(30) & Space(10) & Space(39) & "0" & "06" & Space(17)
    End Function

    ' MSTNOM record (duro13.5.vb:668-674): key 1-4, status 5, name 6-27 (surnames and names split by "$"), RFC 28-37,
    ' NSS 38-48, daily salary 49-60, integrated salary 61-72, hire date DDMMYY 73-78, department 142-143, "$" at 600.
    Public Function Empleado(clave As String, nombre As String, rfc As String, nss As String, salario As Double, sdi As Double,
                             ingreso As String, depto As String) As String
        Dim r = Izq(clave, 4) & "A" & Izq(nombre, 22) & Izq(rfc, 10) & Izq(nss, 11) & Num(salario, 12) & Num(sdi, 12) & ingreso
        r = Izq(r, 141) & depto
        Return Izq(r, 599) & "$"
    End Function

    ' A payroll record of NOMyy (duro15.8.vb:641-648): key 1-4, "0", period start and end DDMMYY 6-17, days 18-25,
    ' sueldo 119-130, department 191-192, "$" at 600; more amounts as (column, width, value) triples, e.g. 131, 12, isr.
    ' The columns of each concept are in duro54's table (duro54.6.vb:180-390): 131 ISR, 143 IMSS, 35 PERCEA's third.
    ' Column 500 is the period type ("1" weekly), 499 " " (not stamped).
    Public Function Nomina(clave As String, desde As String, hasta As String, depto As String, dias As Double, sueldo As Double,
                           ParamArray campos() As Object) As String
        Dim r = (Izq(clave, 4) & "0" & desde & hasta & Right(Space(8) & dias.ToString("0.000", CultureInfo.InvariantCulture), 8)).PadRight(599) & "$"
        ' Every amount starts at 0.00, as duro15 writes them (12 and 8 characters wide).
        For Each col In {35, 47, 59, 71, 83, 95, 107, 119, 131, 143, 155, 167, 179, 221, 233, 245, 257, 269, 373, 385, 397, 437}
            r = Poner(r, col, Num(0, 12))
        Next
        For Each col In {26, 197, 205, 213, 281, 289, 297, 305, 313, 321, 329, 337, 345, 353, 361, 409, 417, 449, 457, 465, 473, 481, 491, 501, 509, 517, 525, 533, 541}
            r = Poner(r, col, Num(0, 8))
        Next
        r = Poner(r, 369, " 0 0")
        r = Poner(r, 119, Num(sueldo, 12))
        r = Poner(r, 191, depto & "0")
        r = Poner(r, 500, "1")
        For i = 0 To campos.Length - 1 Step 3
            r = Poner(r, CInt(campos(i)), Num(CDbl(campos(i + 2)), CInt(campos(i + 1))))
        Next
        Return r
    End Function

    ' Writes records of a fixed length into a data file, in the order given (the program keeps them sorted by key).
    Public Sub Escribir(archivo As String, largo As Integer, registros As IEnumerable(Of String))
        If File.Exists(archivo) Then File.Delete(archivo)
        FileOpen(91, archivo, OpenMode.Random, , , largo)
        Dim n = 1
        For Each r In registros
            FilePut(91, r, n, True)
            n += 1
        Next
        FileClose(91)
    End Sub

    ' A small company: departments 01 and 02, employees 0101/0102 (dept 01) and 0201 (dept 02), and 12 monthly
    ' payrolls each in 2025: 30 days, sueldo = 30 x daily salary, ISR a tenth of it, IMSS a fortieth; the record's
    ' daily salary (columns 213 and 297) and integrated salary (305) as in MSTNOM.
    ' Yearly sueldo: 0101 108,000.00; 0102 144,000.00; 0201 180,000.00; all 432,000.00 (ISR 43,200.00, IMSS 10,800.00);
    ' savings-fund contributions (column 353, half the daily salary a month): 1,800.00, 2,400.00, 3,000.00; all 7,200.00.
    Public Function AnioDePrueba(prog As String) As List(Of String)
        Empresa(prog)
        Escribir(prog & "MSTDEP" & Cia & ".TXT", 150, {Departamento("01", "ADMINISTRACION"), Departamento("02", "PRODUCCION")})
        Escribir(prog & "MSTNOM" & Cia & ".TXT", 600, {
            Empleado("0101", "PEREZ$LOPEZ$ANA", "PELA800101", "12345678901", 300, 315.5, "010120", "01"),
            Empleado("0102", "GARCIA$RUIZ$LUIS", "GARL810202", "12345678902", 400, 420.25, "150320", "01"),
            Empleado("0201", "SOTO$DIAZ$EVA", "SODE820303", "12345678903", 500, 525, "010621", "02")})
        Dim nom As New List(Of String)
        For Each e In {("0101", 300.0, "01", 315.5), ("0102", 400.0, "01", 420.25), ("0201", 500.0, "02", 525.0)}
            For m = 1 To 12
                Dim ultimo = Date.DaysInMonth(2025, m)
                nom.Add(Nomina(e.Item1, "01" & m.ToString("00") & Anio, ultimo.ToString("00") & m.ToString("00") & Anio, e.Item3, 30,
                               e.Item2 * 30, 131, 12, e.Item2 * 3, 143, 12, e.Item2 * 0.75, 353, 8, e.Item2 / 2,
                               213, 8, e.Item2, 297, 8, e.Item2, 305, 8, e.Item4))
            Next
        Next
        ' 0102 took 6 days of vacation in July: vacaciones 2,400.00 (column 47) and prima vacacional 600.00 (column 95).
        nom(18) = Poner(Poner(nom(18), 47, Num(2400, 12)), 95, Num(600, 12))
        Escribir(prog & "NOM" & Anio & Cia & ".TXT", 600, nom)
        Return nom
    End Function

    ' The PDFs cups-pdf wrote since a moment that contain a text (e.g. the company's registro patronal), as text (pdftotext -layout).
    Public Function PdfsDesde(desde As DateTime, contiene As String) As String
        Dim texto As New Text.StringBuilder
        For Each carpeta In {"/root/PDF", "/var/spool/cups-pdf/ANONYMOUS"}
            If Not Directory.Exists(carpeta) Then Continue For
            For Each pdf In Directory.GetFiles(carpeta, "*.pdf")
                If File.GetLastWriteTime(pdf) < desde Then Continue For
                Dim t = TextoPdf(pdf)
                If t.Contains(contiene) Then texto.Append(t)
            Next
        Next
        Return texto.ToString()
    End Function

    ' The text of one PDF (pdftotext -layout).
    Public Function TextoPdf(pdf As String) As String
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim texto = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return texto
    End Function

    ' Waits (the given tries, half a second apart) for cups-pdf to write the PDFs of the prints sent since a moment,
    ' and gives their text. Other programs may print to the same printer: only PDFs with the given text count.
    Public Function Impreso(desde As DateTime, contiene As String, intentos As Integer) As String
        Dim texto = ""
        For i = 1 To intentos
            Threading.Thread.Sleep(500)
            texto = PdfsDesde(desde, contiene)
            If texto <> "" Then Threading.Thread.Sleep(1000) : Return PdfsDesde(desde, contiene)
        Next
        Return texto
    End Function

    Private carpeta As String

    ' One settings file written as the program writes it (PrintLine of the values).
    Private Sub uno(nombre As String, ParamArray valores() As Object)
        FileOpen(91, carpeta & nombre, OpenMode.Output)
        PrintLine(91, valores)
        FileClose(91)
    End Sub

    Private Function Izq(s As String, n As Integer) As String
        Return Left(s & Space(n), n)
    End Function

    Private Function Num(v As Double, ancho As Integer) As String
        Return Right(Space(ancho) & v.ToString("0.00", CultureInfo.InvariantCulture), ancho)
    End Function

    Private Function Poner(r As String, col As Integer, valor As String) As String
        Return r.Substring(0, col - 1) & valor & r.Substring(col - 1 + valor.Length)
    End Function
End Module
