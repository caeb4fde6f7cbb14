' Departments and pay periods, employees, attendance, keys, consolidation, ISR tariffs, net salary.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CatalogosTests
    ' A company "1" in a fresh program folder, with the settings files duro01/duro02 write before a form opens.
    Private Function Empresa(nombre As String) As String
        ' Carpetas.Preparar deletes and refills the folder named after the test, so each test here
        ' passes its own name. The path it returns ends in "/", which is why the files below are
        ' built by plain concatenation.
        Dim prog = Carpetas.Preparar(nombre)
        ' Company 1 is the current one, matching the "1" suffix of the files the tests write:
        ' CIA1, MSTDEP1, MSTNOM1, FEDIA1 and NOM251.
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        ' The display settings are written as fixed text so the forms can open without those
        ' earlier screens having run; the values are passed through unchanged.
        File.WriteAllText(prog & "SIZE.TXT", "1,1" & vbCrLf)
        File.WriteAllText(prog & "COLOR.TXT", "8404992,16777215,0,9408399,16777215,16777215,0,12632256" & vbCrLf)
        File.WriteAllText(prog & "GRUPO.TXT", "0" & vbCrLf)
        File.WriteAllText(prog & "LETRAS.TXT", """Courier New""" & vbCrLf)
        File.WriteAllText(prog & "FONTS.TXT", "8.4,8.9,8.9,6.9,9.9,9.3,9.3,0,9,9.9" & vbCrLf)
        File.WriteAllText(prog & "LINEAS.TXT", "55,44,50,80,55,13,16,0,13,9.9,0,9.9" & vbCrLf)
        ' The company record carries the test name. A call such as PdfNuevo(antes, "EMPRESA M13
        ' PARTE C") can then tell this run's PDF from those other tests print at the same time.
        Registros(prog & "CIA1.TXT", 325, "EMPRESA " & nombre & " PARTE C")
        ' Backups go under RESPALDO (see M13_RespaldoNoCopiaUnMstdepDaniado), so the folder exists
        ' before any form writes into it.
        Directory.CreateDirectory(prog & "RESPALDO")
        ' The timer is made on first use and kept in the fixture. Later calls only Start it again,
        ' and Start on a running timer leaves it running.
        If vistas Is Nothing Then vistas = New Timer With {.Interval = 200}
        vistas.Start()
        Return prog
    End Function

    ' The print preview has no button to answer: it is closed as a user would, once it has drawn its pages (EndPrint).
    Private WithEvents vistas As Timer
    Private dibujadas As New Dictionary(Of Form, Boolean)
    ''' <summary>
    ''' On the first tick that sees a preview, the preview is only registered with False. A later
    ''' tick closes it once its document has raised EndPrint, so a preview stays open for at least
    ''' one 200 ms interval.
    ''' </summary>
    Private Sub CerrarVistas(sender As Object, e As EventArgs) Handles vistas.Tick
        ' ToList takes a copy of the open forms, because closing one while walking
        ' Application.OpenForms would change the collection under the loop.
        For Each f In Application.OpenForms.OfType(Of PrintPreviewDialog).ToList()
            If Not dibujadas.ContainsKey(f) Then
                dibujadas(f) = False
                ' The lambda captures this iteration's f, so each EndPrint handler marks its own
                ' preview and not the last one seen.
                AddHandler f.Document.EndPrint, Sub() dibujadas(f) = True
            ElseIf dibujadas(f) Then
                ' Closing only after EndPrint lets the preview finish building its pages; closing
                ' at the first sighting could cut the drawing short.
                f.Close()
            End If
        Next
    End Sub

    ' The text of the PDF the cups-pdf printer made since antes for this company (other runs may print at the same time).
    Private Function PdfNuevo(antes As DateTime, empresa As String) As String
        ' Callers take antes one second before clicking print. That leaves a second of slack, so a
        ' PDF stamped within the same second as the click still counts as new.
        Return NominaPrueba.Impreso(antes, empresa, 240)
    End Function

    ' Fixed-length records as the program writes them (Random files, no separators).
    Private Sub Registros(archivo As String, largo As Integer, ParamArray registros() As String)
        ' Each record is padded with spaces, or cut, to exactly largo characters, so record n
        ' starts at n × largo. For example, with largo 48 a 40-character row gets 8 spaces.
        Dim texto As New Text.StringBuilder
        For Each r In registros
            texto.Append(Left(r & Space(largo), largo))
        Next
        ' Code page 1252 writes one byte per character, so an accented letter does not push the
        ' following records off their fixed offsets.
        File.WriteAllText(archivo, texto.ToString(), Text.Encoding.GetEncoding(1252))
    End Sub

    ''' <summary>
    ''' Leer reads with the same code page as Registros so the offsets agree.
    ''' </summary>
    Private Function Leer(archivo As String, largo As Integer) As List(Of String)
        Dim texto = File.ReadAllText(archivo, Text.Encoding.GetEncoding(1252))
        Dim lista As New List(Of String)
        ' The loop stops at Length − largo, so a trailing partial record is dropped. For example,
        ' 325 characters with largo 150 give records at 0 and 150, and the last 25 are left out.
        ' An empty file gives an empty list.
        For i = 0 To texto.Length - largo Step largo
            lista.Add(texto.Substring(i, largo))
        Next
        Return lista
    End Function

    ' A department record of MSTDEP (150 bytes): key at 4-5, name at 12-51, period code at 131 and days at 132-133.
    Private Function Depto(clave As String, nombre As String, periodo As String, dias As String) As String
        ' The offsets are worked out as follows: "000" plus a 2-character key puts the key at 4-5,
        ' "00" & "0000" puts the name at 12, and the 40-character name ends at 51. Then 79 spaces
        ' reach 130, so periodo lands at 131 and dias at 132-133. That makes 133 characters, which
        ' Registros pads to 150. The offsets hold only if clave and dias are 2 characters and
        ' periodo is 1.
        Return "000" & clave & "00" & "0000" & Left(nombre & Space(40), 40) & Space(79) & periodo & dias
    End Function

    ''' <summary>
    ''' Department 3 is added through duro09 between the existing 01 and 05. MSTDEP1 is expected to
    ''' stay in key order, and Option3 to be stored as period code 1 with 15 days; the list is then
    ''' printed.
    ''' </summary>
    <Test>
    Public Sub M13_DepartamentoNuevoQuedaEnMstdep()
        Dim prog = Empresa("M13")
        Registros(prog & "MSTDEP1.TXT", 150, Depto("01", "ADMINISTRACION", "0", "06"), Depto("05", "PLANTA", "1", "15"))
        Dim f = Mironix.My.MyProject.Forms.duro08
        Dim alta = Mironix.My.MyProject.Forms.duro09
        ' The answers are wired before any click. When duro09 appears during Command2's click, its
        ' Shown handler fills the fields and accepts, so the test does not wait for input.
        AddHandler alta.Shown, Sub()
                                   alta.Text1.Text = "3"
                                   alta.Text2.Text = "VENTAS"
                                   alta.Option3.Checked = True
                                   alta.Button1.PerformClick()
                               End Sub
        f.Show()
        Assert.AreEqual(2, f.List1.Items.Count)
        f.Command2.PerformClick()
        ' Taken just before the print click, so only PDFs made from here on are searched.
        Dim antes = DateTime.Now.AddSeconds(-1)
        f.Command5.PerformClick()
        f.Close()
        Dim deptos = Leer(prog & "MSTDEP1.TXT", 150)
        ' Substring is zero-based, so (3, 2) reads the key at positions 4-5 of the layout.
        Assert.AreEqual({"01", "03", "05"}, deptos.Select(Function(r) r.Substring(3, 2)).ToArray())
        StringAssert.StartsWith("VENTAS", deptos(1).Substring(11))
        ' Offset 130 for 3 characters covers the period code and days, so "115" means code 1 and
        ' 15 days.
        Assert.AreEqual("115", deptos(1).Substring(130, 3))
        StringAssert.Contains("VENTAS", PdfNuevo(antes, "EMPRESA M13 PARTE C"))
    End Sub
    ' duro08 backs MSTDEP up only while every record is whole (starts with "000"): a damaged record past the first keeps the last good backup.
    <Test>
    Public Sub M13_RespaldoNoCopiaUnMstdepDaniado()
        Dim prog = Empresa("M13b")
        ' The backup starts with a single good record, so a count of 1 afterwards shows it was not
        ' overwritten.
        Registros(prog & "RESPALDO/MSTDEP1.TXT", 150, Depto("01", "ADMINISTRACION", "0", "06"))
        ' "X" replaces only the first character, so the record stays 150 long but no longer starts
        ' with "000"; only the second record is damaged.
        Registros(prog & "MSTDEP1.TXT", 150, Depto("01", "ADMINISTRACION", "0", "06"), "X" & Depto("05", "PLANTA", "1", "15").Substring(1))
        Dim f = Mironix.My.MyProject.Forms.duro08
        f.Show()
        f.Close()
        Assert.AreEqual(1, Leer(prog & "RESPALDO/MSTDEP1.TXT", 150).Count)
    End Sub

    ' A row of an ISR table (48 bytes): lower limit, upper limit, fixed fee, percentage, 12 characters each.
    Private Function Renglon(ParamArray columnas() As String) As String
        ' Each column is right-aligned in 12 characters; for example "1.92" becomes 8 spaces and
        ' "1.92". Four columns give the 48-byte row, and a longer value keeps only its last 12
        ' characters.
        Return String.Concat(columnas.Select(Function(c) Right(Space(12) & c, 12)))
    End Function

    <Test>
    Public Sub M19_CambioDeRenglonDeTarifaSeGuardaYSeImprime()
        Dim prog = Empresa("M19")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        ' RECORD1 "1" selects the first table; M19_TablaCeroEsLaPrimera checks that "0" does the
        ' same.
        File.WriteAllText(prog & "RECORD1.TXT", "1" & vbCrLf)
        Registros(prog & "TAR125.TXT", 48, Renglon("0.01", "746.04", "0.00", "1.92"), Renglon("746.05", "7777.77", "14.32", "6.40"), Renglon("7777.78", "11128.01", "371.83", "10.88"))
        Dim f = Mironix.My.MyProject.Forms.duro10
        Dim cambio = Mironix.My.MyProject.Forms.duro11
        AddHandler cambio.Shown, Sub()
                                     cambio.Text3.Text = "15.50"
                                     cambio.Command1.PerformClick()
                                 End Sub
        f.Show()
        Assert.AreEqual(3, f.List2.Items.Count)
        ' The second row is selected before Command2, so duro11 edits that row; its Text3 is the
        ' fixed-fee column.
        f.List2.SelectedIndex = 1
        f.Command2.PerformClick()
        Dim renglones = Leer(prog & "TAR125.TXT", 48)
        ' Offset 24 is the third 12-character column, the fixed fee, changed here from 14.32 to
        ' 15.50. Val skips the leading spaces.
        Assert.AreEqual(15.5, Val(renglones(1).Substring(24, 12)))
        ' The upper limit at offset 12 must keep 7777.77, showing the edit touched only the fee.
        Assert.AreEqual(7777.77, Val(renglones(1).Substring(12, 12)))
        Dim antes = DateTime.Now.AddSeconds(-1)
        f.Command3.PerformClick()
        f.Close()
        ' 7777.77, a value found only in this test's table, is what PdfNuevo matches on to pick
        ' this run's PDF.
        StringAssert.Contains("15.50", PdfNuevo(antes, "7777.77"))
    End Sub

    ' duro10 mends an empty MCIA.TXT in the program folder, even when the data folder (PATH5) is another one.
    <Test>
    Public Sub M19_McaVaciaConCarpetaDeDatosAparte()
        Dim prog = Empresa("M19b")
        ' A data folder inside the program folder, so the program folder and the data folder are
        ' different paths.
        Dim datos = prog & "datos/"
        Directory.CreateDirectory(datos)
        ' The settings files are copied into the data folder so the form can find them there as
        ' well.
        For Each a In {"SIZE.TXT", "COLOR.TXT"}
            File.Copy(prog & a, datos & a)
        Next
        ' FEDIA0 matches company 0, which the test expects an empty MCIA.TXT to be mended to.
        File.WriteAllText(datos & "FEDIA0.TXT", "01012025" & vbCrLf)
        ' This PATH5 ends in "/", unlike the "\" that Preparar writes.
        File.WriteAllText(prog & "PATH5.TXT", """" & datos & """" & vbCrLf)
        ' An empty file, not a missing one, is the case being mended.
        File.WriteAllText(prog & "MCIA.TXT", "")
        File.WriteAllText(prog & "RECORD1.TXT", "1" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro10
        f.Show()
        f.Close()
        Assert.AreEqual("0", File.ReadAllText(prog & "MCIA.TXT").Trim())
    End Sub
    ' RECORD1.TXT holding 0 opens duro10 on the first table, as 1 does.
    <Test>
    Public Sub M19_TablaCeroEsLaPrimera()
        Dim prog = Empresa("M19c")
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        File.WriteAllText(prog & "RECORD1.TXT", "0" & vbCrLf)
        Registros(prog & "TAR125.TXT", 48, Renglon("0.01", "746.04", "0.00", "1.92"), Renglon("746.05", "7777.77", "14.32", "6.40"))
        Dim f = Mironix.My.MyProject.Forms.duro10
        f.Show()
        ' Index 0 is the first table, so a stored 0 is taken like 1.
        Assert.AreEqual(0, f.List1.SelectedIndex)
        Assert.AreEqual(2, f.List2.Items.Count)
        f.Close()
    End Sub
    ' An employee record of MSTNOM (600 bytes): key 1-4, status 5, name 6-27 ("$" between its parts), NSS 38-48, daily salary 49-60, department 142-143.
    Private Function Empleado(clave As String, estado As String, nombre As String, nss As String, salario As String, depto As String) As String
        ' The offsets are worked out as follows: a 4-character key and 1-character status put the
        ' name at 6-27, then 10 spaces, the NSS at 38-48, and the salary right-aligned at 49-60.
        ' Everything is padded to 600.
        Dim r = Left(clave & estado & Left(nombre & Space(22), 22) & Space(10) & Left(nss & Space(11), 11) & Right(Space(12) & salario, 12) & Space(600), 600)
        ' 141 characters, the 2-character department at 142-143, and 456 more make 599. The "$"
        ' then fills byte 600.
        Return Left(r, 141) & depto & Mid(r, 144, 456) & "$"
    End Function

    ' One department and one employee, with the files duro01 and duro05 leave for the employee screens.
    Private Sub Plantilla(prog As String)
        ' Fixed values that the employee screens read are written as they would be left by earlier
        ' screens.
        File.WriteAllText(prog & "CHECK.TXT", "DEMO" & vbCrLf)
        File.WriteAllText(prog & "CAJAHO.TXT", "S" & vbCrLf)
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        For Each cero In {"FALTAS", "FALTAS1"}
            File.WriteAllText(prog & cero & ".TXT", "0" & vbCrLf)
        Next
        ' SUADOS1 points at the "sua/" subfolder, where M14_CambiosMuestraLosMovimientosDelSua
        ' builds its database.
        File.WriteAllText(prog & "SUADOS1.TXT", """" & prog & "sua/""" & vbCrLf)
        Registros(prog & "MSTDEP1.TXT", 150, Depto("01", "ADMINISTRACION", "1", "15"))
        ' Employee 0001 is active ("A") in department 01, the only department.
        Registros(prog & "MSTNOM1.TXT", 600, Empleado("0001", "A", "PEREZ$LOPEZ$ANA", "12345678901", "350.00", "01"))
    End Sub

    <Test>
    Public Sub M14_AltaDeEmpleadoQuedaEnMstnom()
        Dim prog = Empresa("M14")
        Plantilla(prog)
        Dim f = Mironix.My.MyProject.Forms.duro12
        Dim alta = Mironix.My.MyProject.Forms.duro13
        AddHandler alta.Shown, Sub()
                                   ' The surname parts go in Text2, Text72 and Text73; the
                                   ' assertion below expects them joined with "$".
                                   alta.Text1.Text = "0002"
                                   alta.Text2.Text = "GOMEZ"
                                   alta.Text72.Text = "DIAZ"
                                   alta.Text73.Text = "LUIS"
                                   alta.Text4.Text = "98765432109"
                                   alta.Text7.Text = "420.50"
                                   alta.Text70.Text = "420.50"
                                   alta.Text8.Text = "010225"
                                   alta.Text23.Text = "A"
                                   alta.Text48.Text = "01"
                                   alta.Text47.Text = "2"
                                   alta.Text57.Text = "1"
                                   alta.Text58.Text = "1"
                                   alta.Text59.Text = "1"
                                   alta.Button1.PerformClick()
                               End Sub
        f.Show()
        f.Command1.PerformClick()
        f.Close()
        Dim empleados = Leer(prog & "MSTNOM1.TXT", 600)
        ' The new key 0002 must follow 0001 in the file.
        Assert.AreEqual({"0001", "0002"}, empleados.Select(Function(r) r.Substring(0, 4)).ToArray())
        StringAssert.StartsWith("GOMEZ$DIAZ$LUIS", empleados(1).Substring(5))
        ' Salary at zero-based offset 48 for 12 characters, matching positions 49-60 of the
        ' layout.
        Assert.AreEqual(420.5, Val(empleados(1).Substring(48, 12)))
        Assert.AreEqual("01", empleados(1).Substring(141, 2))
    End Sub
    <Test>
    Public Sub M14_CambiosMuestraLosMovimientosDelSua()
        Dim prog = Empresa("M14b")
        Plantilla(prog)
        ' The first 85 characters hold the name and the registration number follows. The SUA rows
        ' below carry the same number.
        Registros(prog & "CIA1.TXT", 325, Left("EMPRESA M14b PARTE C" & Space(85), 85) & "Y5410001101")
        ' Two movements belong to the employee's NSS and one to another NSS, so the expected 2
        ' rows show the filter by NSS.
        SuaPrueba.Crear(prog & "sua/",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','12345678901','01','2024-03-01',0,350.0,'',0,'')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','12345678901','07','2025-01-15',0,380.5,'',0,'')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','99999999999','02','2025-02-01',0,0,'',0,'')")
        Dim f = Mironix.My.MyProject.Forms.duro12
        Dim cambio = Mironix.My.MyProject.Forms.duro13
        Dim historia As New List(Of String)
        AddHandler cambio.Shown, Sub()
                                     ' The list is copied as the screen appears, before it closes.
                                     historia.AddRange(cambio.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()))
                                     ' Closing from a timer tick lets the Shown event finish
                                     ' before the screen closes.
                                     Dim cerrar As New Timer With {.Interval = 100}
                                     AddHandler cerrar.Tick, Sub()
                                                                 cerrar.Stop()
                                                                 cambio.Close()
                                                             End Sub
                                     cerrar.Start()
                                 End Sub
        f.Show()
        ' Selecting row 0 picks employee 0001 for Command3.
        f.List1.SelectedIndex = 0
        f.Command3.PerformClick()
        f.Close()
        Assert.AreEqual(2, historia.Count, String.Join("|", Dialogos.Mensajes))
        StringAssert.StartsWith("ALTA", historia(0))
        ' The rows are expected in date order: the 2024 hire first, then the 2025 salary change.
        StringAssert.StartsWith("CAMBIO SALARIO", historia(1))
        ' 380.5 from the database is expected formatted with two decimals.
        StringAssert.Contains("380.50", historia(1))
    End Sub
    ' Each box of the employee screen notes its own field number in RECORD5 (the field to return to).
    <Test>
    Public Sub M14_CadaCampoAnotaSuNumero()
        Dim prog = Empresa("M14c")
        Plantilla(prog)
        For Each r In {"RECORD1", "RECORD2", "RECORD5", "RECORD6"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        Dim f = Mironix.My.MyProject.Forms.duro13
        f.Show()
        Dim campo = Function(caja As Control, evento As String, e As EventArgs) As String
                        ' OnClick and OnKeyPress are protected, so they are invoked by reflection.
                        ' This raises the event as user input would, without the window needing
                        ' focus.
                        GetType(Control).GetMethod(evento, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(caja, {e})
                        Return File.ReadAllText(prog & "RECORD5.TXT").Trim()
                    End Function
        ' Clicking Text69 notes 69.
        Assert.AreEqual("69", campo(f.Text69, "OnClick", EventArgs.Empty))
        ' Text40 notes its number on a key press.
        Assert.AreEqual("40", campo(f.Text40, "OnKeyPress", New KeyPressEventArgs("1"c)))
        Assert.AreEqual("69", campo(f.Text69, "OnKeyPress", New KeyPressEventArgs("1"c)))
        Assert.AreEqual("65", campo(f.Text65, "OnKeyPress", New KeyPressEventArgs("1"c)))
        ' RECORD5 is reset so the next check shows whether the click writes anything.
        File.WriteAllText(prog & "RECORD5.TXT", "0" & vbCrLf)
        ' A click on Text40 leaves RECORD5 at 0, so Text40 notes its number only on a key press.
        Assert.AreEqual("0", campo(f.Text40, "OnClick", EventArgs.Empty))
        f.Close()
    End Sub
    ' Paging with the status box (Text42) set shows active employees only; with none active it goes round the file once
    ' and shows the first record.
    <Test, Timeout(120000)>
    Public Sub M14_FiltroDeActivosSinNingunoActivo()
        Dim prog = Empresa("M14d")
        Plantilla(prog)
        ' The only employee is inactive ("I"), so the active-only paging finds no match.
        Registros(prog & "MSTNOM1.TXT", 600, Empleado("0001", "I", "PEREZ$LOPEZ$ANA", "12345678901", "350.00", "01"))
        File.WriteAllText(prog & "RECORD1.TXT", "CAMBIOS" & vbCrLf)
        File.WriteAllText(prog & "RECORD2.TXT", "0" & vbCrLf)
        File.WriteAllText(prog & "RECORD5.TXT", "0" & vbCrLf)
        File.WriteAllText(prog & "RECORD6.TXT", "1" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro13
        ' The filter is set before Show, so it is already in force when the first record loads.
        ' The Timeout fails the test instead of hanging if paging does not stop after one round.
        f.Text42.Text = "A"
        f.Show()
        Assert.AreEqual("0001", f.Text1.Text)
        f.Close()
    End Sub
    <Test>
    Public Sub M51_SueldoLiquidoDaElBrutoQueLoProduce()
        Dim prog = Empresa("M51")
        File.WriteAllText(prog & "CHECK.TXT", "DEMO" & vbCrLf)
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        ' A four-row monthly table and a one-row second table give the calculation a fixed set of
        ' rates.
        Registros(prog & "TAR125.TXT", 48, Renglon("0.01", "746.04", "0.00", "1.92"), Renglon("746.05", "6332.05", "14.32", "6.40"), Renglon("6332.06", "11128.01", "371.83", "10.88"), Renglon("11128.02", "999999.99", "893.63", "16.00"))
        Registros(prog & "TAR225.TXT", 48, Renglon("0.01", "10171.00", "474.65", "0.00"))
        Dim f = Mironix.My.MyProject.Forms.duro35
        f.Show()
        f.Combo1.Text = "Q"
        ' 4700 is the net asked for. The screen works back to the gross that leaves it.
        f.Text3.Text = "4700"
        f.Combo2.Text = "S"
        f.Combo3.Text = "S"
        f.Text7.Text = "0.5"
        f.Text9.Text = "010120"
        f.Button1.PerformClick()
        ' The LIQUIDO breakdown: the period's gross salary, less the worker's IMSS and ISR, leaves the net asked for.
        Dim lineas = f.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()).ToList()
        Dim liquido = lineas.FindIndex(Function(l) l.Contains("QUINCENAL LIQUIDO"))
        Assert.That(liquido, [Is].GreaterThan(-1))
        ' importe splits a line on spaces and counts columns from the right. For example, "A 1 2
        ' 3" gives 3 for column 0 and 1 for column 2.
        Dim importe = Function(texto As String, columna As Integer) Val(texto.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Reverse().ElementAt(columna))
        Dim bruto = importe(lineas(liquido + 1), 0)
        Dim isr = importe(lineas.Skip(liquido).First(Function(l) l.Trim().StartsWith("ISR ")), 2)
        Dim trabajador = importe(lineas.Skip(liquido).First(Function(l) l.Trim().StartsWith("TOTALES")), 2)
        Assert.That(isr, [Is].GreaterThan(0))
        ' Gross less the worker's total deductions must come back to the 4700 asked for, within
        ' 0.05.
        Assert.AreEqual(4700, bruto - trabajador, 0.05)
        Dim antes = DateTime.Now.AddSeconds(-1)
        f.Command2.PerformClick()
        f.Close()
        ' The last token of the line after the heading is the gross as printed. PdfNuevo matches
        ' on it to pick this run's PDF.
        StringAssert.Contains("LIQUIDO", PdfNuevo(antes, lineas(liquido + 1).Trim().Split(" "c).Last()))
    End Sub
    ' 5487.79 a fortnight taken as gross is 11128.0186 a month, between two rows of the shipped ISR table (11128.01 and
    ' 11128.02): the first pass (DEVENGADO) is taxed by the row below, on screen and on paper, not by the table's last row.
    <Test>
    Public Sub M51_BaseEntreDosRenglonesDeLaTarifa()
        Dim prog = Empresa("M51c")
        File.WriteAllText(prog & "CHECK.TXT", "DEMO" & vbCrLf)
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        ' No TAR125.TXT is written here, so the table is the shipped one that Carpetas.Preparar
        ' copied.
        Dim f = Mironix.My.MyProject.Forms.duro35
        f.Show()
        f.Combo1.Text = "Q"
        f.Text3.Text = "5487.79"
        f.Combo2.Text = "S"
        f.Combo3.Text = "S"
        f.Text7.Text = "0.5"
        f.Text9.Text = "010120"
        f.Button1.PerformClick()
        Dim lineas = f.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()).ToList()
        Dim devengado = lineas.FindIndex(Function(l) l.Contains("QUINCENAL DEVENGADO"))
        Assert.That(devengado, [Is].GreaterThan(-1))
        ' 371.83 + (11128.0186 - 6332.06) x 10.88% = 893.63 a month, 440.69 for the fortnight (12 / 365 x 15).
        StringAssert.IsMatch("^ +ISR +440\.69 ", lineas.Skip(devengado).First(Function(l) l.Trim().StartsWith("ISR ")))
        Dim antes = DateTime.Now.AddSeconds(-1)
        f.Command2.PerformClick()
        f.Close()
        ' [^\f]*? keeps the match within one printed page. Being lazy, it stops at the first ISR
        ' line after the DEVENGADO heading.
        StringAssert.IsMatch("QUINCENAL DEVENGADO[^\f]*?\n +ISR +440\.69 ", PdfNuevo(antes, "5487.79"))
    End Sub
    ' Aplicar ISR (Combo3) N withholds no ISR: both breakdowns show ISR 0.00, on screen and on paper.
    <Test>
    Public Sub M51_SinIsrNoLoDescuenta()
        Dim prog = Empresa("M51d")
        File.WriteAllText(prog & "CHECK.TXT", "DEMO" & vbCrLf)
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro35
        f.Show()
        f.Combo1.Text = "Q"
        f.Text3.Text = "4321"
        f.Combo2.Text = "S"
        ' N in Combo3 turns ISR off. Every other input matches the tests that withhold it.
        f.Combo3.Text = "N"
        f.Text7.Text = "0.5"
        f.Text9.Text = "010120"
        f.Button1.PerformClick()
        Dim isr = f.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()).Where(Function(l) l.Trim().StartsWith("ISR ")).ToList()
        ' One ISR line for each breakdown: DEVENGADO and LIQUIDO.
        Assert.AreEqual(2, isr.Count)
        Assert.That(isr, [Is].All.Match("^ +ISR +0\.00 "))
        Dim antes = DateTime.Now.AddSeconds(-1)
        f.Command2.PerformClick()
        f.Close()
        StringAssert.IsMatch("QUINCENAL DEVENGADO[^\f]*?\n +ISR +0\.00 [^\f]*?QUINCENAL LIQUIDO[^\f]*?\n +ISR +0\.00 ", PdfNuevo(antes, "4321.00"))
    End Sub
    <Test>
    Public Sub M16_CambioDeClaveEnMaestroYNominas()
        Dim prog = Empresa("M16")
        Plantilla(prog)
        Registros(prog & "MSTNOM1.TXT", 600, Empleado("0001", "A", "PEREZ$LOPEZ$ANA", "12345678901", "350.00", "01"), Empleado("0003", "A", "RUIZ$SOSA$EVA", "22222222222", "300.00", "01"))
        ' A payroll record is the key, "0", and a 12-digit period, padded to 599 and ended with
        ' "$".
        Dim nomina = Function(clave As String, periodo As String) Left(clave & "0" & periodo & Space(600), 599) & "$"
        ' Employee 0001 has two payroll records and 0003 has one, so the key change must reach
        ' more than one record.
        Registros(prog & "NOM251.TXT", 600, nomina("0001", "010125150125"), nomina("0003", "010125150125"), nomina("0001", "160125310125"))
        Dim f = Mironix.My.MyProject.Forms.duro46
        f.Show()
        ' The row is found by its ending key, not by position.
        Dim fila = f.List1.Items.Cast(Of Object).ToList().FindIndex(Function(x) x.ToString().EndsWith("0001"))
        f.List1.SelectedIndex = fila
        ' Both answers are queued before the click: the new key 0005, then OK.
        Dialogos.Responder("=0005", "OK")
        f.Command1.PerformClick()
        f.Close()
        ' The master is expected in key order, with 0005 now after 0003.
        Assert.AreEqual({"0003", "0005"}, Leer(prog & "MSTNOM1.TXT", 600).Select(Function(r) r.Substring(0, 4)).ToArray(), String.Join("|", Dialogos.Mensajes))
        StringAssert.StartsWith("PEREZ$LOPEZ$ANA", Leer(prog & "MSTNOM1.TXT", 600)(1).Substring(5))
        ' Sorted because only which keys are present matters, not where they sit in the file.
        Assert.AreEqual({"0003", "0005", "0005"}, Leer(prog & "NOM251.TXT", 600).Select(Function(r) r.Substring(0, 4)).OrderBy(Function(c) c).ToArray())
    End Sub
    ' Recuperacion (key 9999) of an employee with 250 payroll records in RESMOV: all of them reach the payroll file.
    <Test>
    Public Sub M16_RecuperacionConMasDe200Movimientos()
        Dim prog = Empresa("M16r")
        Plantilla(prog)
        Dim nomina = Function(clave As String, periodo As String) Left(clave & "0" & periodo & Space(600), 599) & "$"
        Registros(prog & "NOM251.TXT", 600, nomina("0001", "010125150125"))
        ' RESTRA holds the employee to recover under key 9999.
        Registros(prog & "RESTRA.TXT", 600, Left("9999A" & "RUIZ$SOSA$EVA" & Space(600), 599) & "$")
        ' There are 250 weekly periods. For example, i = 0 gives "060120120120" and i = 1 gives
        ' "130120190120", so no two records share a period.
        Registros(prog & "RESMOV1.TXT", 600, Enumerable.Range(0, 250).Select(Function(i) nomina("9999", New Date(2020, 1, 6).AddDays(7 * i).ToString("ddMMyy") & New Date(2020, 1, 12).AddDays(7 * i).ToString("ddMMyy"))).ToArray())
        Dim f = Mironix.My.MyProject.Forms.duro46
        f.Show()
        f.Command7.PerformClick()
        f.Close()
        Dim claves = Leer(prog & "NOM251.TXT", 600).Select(Function(r) r.Substring(0, 4)).ToList()
        Assert.AreEqual(250, claves.Where(Function(c) c = "9999").Count(), String.Join("|", Dialogos.Mensajes))
        ' The 250 recovered records plus the one already in NOM251 make 251.
        Assert.AreEqual(251, claves.Count)
        ' The recovery's work file duro4631.txt must not be left behind.
        FileAssert.DoesNotExist(prog & "duro4631.txt")
    End Sub
    <Test>
    Public Sub M15_ListaDeAsistenciaDeUnDepartamento()
        Dim prog = Empresa("M15")
        Plantilla(prog)
        For Each r In {"PERIOD1", "SEMANA1", "RECORD3", "RECORD4"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        ' A second department holds employee 0004, to show that the list keeps to department 01.
        Registros(prog & "MSTDEP1.TXT", 150, Depto("01", "ADMINISTRACION", "0", "06"), Depto("02", "PLANTA", "0", "06"))
        ' In department 01, 0001 is active and 0003 inactive; only 0001 is expected in the list.
        Registros(prog & "MSTNOM1.TXT", 600, Empleado("0001", "A", "PEREZ$LOPEZ$ANA", "12345678901", "350.00", "01"),
                  Empleado("0003", "I", "RUIZ$SOSA$EVA", "22222222222", "300.00", "01"), Empleado("0004", "A", "DIAZ$MORA$LUZ", "33333333333", "300.00", "02"))
        Dim f = Mironix.My.MyProject.Forms.duro37
        f.Show()
        f.Text2.Text = "01"
        f.Button1.PerformClick()
        ' The pattern keeps lines that start with four digits and contain "|", that is, employee
        ' rows, and reads their keys.
        Dim claves = f.List1.Items.Cast(Of Object).Select(Function(x) x.ToString()).Where(Function(l) l Like "####*|*").Select(Function(l) l.Substring(0, 4)).ToArray()
        Assert.AreEqual({"0001"}, claves)
        Dim antes = DateTime.Now.AddSeconds(-1)
        f.Command2.PerformClick()
        f.Close()
        Dim lista = PdfNuevo(antes, "EMPRESA M15 PARTE C")
        ' On paper the "$" between name parts prints as spaces.
        StringAssert.Contains("PEREZ LOPEZ ANA", lista)
        StringAssert.DoesNotContain("DIAZ", lista)
    End Sub
    ' Enter in Text13 goes on to Text16 whatever it holds, as Enter in Text12 goes on to Text13.
    <Test>
    Public Sub M14_EnterEnText13PasaAText16()
        Dim prog = Empresa("M14e")
        Plantilla(prog)
        For Each r In {"RECORD1", "RECORD2", "RECORD5", "RECORD6"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        Dim f = Mironix.My.MyProject.Forms.duro13
        f.Show()
        ' The second tab is shown so Text13 is visible; Focus has no effect on a hidden control.
        f.SSTab1.SelectedIndex = 1
        Dim foco As New List(Of String)
        ' An empty value and a filled one must both move on to Text16.
        For Each valor In {"", "1"}
            f.Text13.Focus()
            f.Text13.Text = valor
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Text13, {New KeyPressEventArgs(ChrW(13))})
            foco.Add(f.ActiveControl.Name)
        Next
        f.Close()
        CollectionAssert.AreEqual({"Text16", "Text16"}, foco)
    End Sub
    <Test>
    Public Sub M18_ConcentraOtraEmpresa()
        Dim prog = Empresa("M18")
        Plantilla(prog)
        Dim nomina = Function(clave As String, periodo As String) Left(clave & "0" & periodo & Space(600), 599) & "$"
        ' Company 2's 0001 has the same NSS as company 1's employee, while 0002 is new.
        Registros(prog & "MSTNOM2.TXT", 600, Empleado("0001", "A", "PEREZ$LOPEZ$ANA", "12345678901", "350.00", "05"), Empleado("0002", "A", "NUEVO$CANO$RAUL", "44444444444", "280.00", "05"))
        Registros(prog & "MSTDEP2.TXT", 150, Depto("05", "VENTAS", "1", "15"))
        Registros(prog & "NOM252.TXT", 600, nomina("0001", "010125150125"), nomina("0002", "010125150125"))
        For Each r In {"RECORD1", "RECORD2", "RECORD5", "RECORD6"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        Dim f = Mironix.My.MyProject.Forms.duro24
        f.Show()
        ' TextBox1 names the source company and TextBox2 the year suffix of NOM252.
        f.TextBox1.Text = "2"
        f.TextBox2.Text = "25"
        Dialogos.Responder("OK")
        f.Button1.PerformClick()
        f.Button2.PerformClick()
        f.Close()
        Dim empleados = Leer(prog & "MSTNOM1.TXT", 600)
        Assert.AreEqual({"0001", "0002"}, empleados.Select(Function(r) r.Substring(0, 4)).ToArray(), String.Join("|", Dialogos.Mensajes))
        StringAssert.StartsWith("NUEVO$CANO$RAUL", empleados(1).Substring(5))
        Assert.AreEqual({"0001", "0002"}, Leer(prog & "NOM251.TXT", 600).Select(Function(r) r.Substring(0, 4)).ToArray())
        ' The imported departments are numbered on after the company's own, and the imported workers follow them.
        Dim deptos = Leer(prog & "MSTDEP1.TXT", 150)
        Assert.AreEqual({"01", "02"}, deptos.Select(Function(r) r.Substring(3, 2)).ToArray())
        StringAssert.StartsWith("VENTAS", deptos(1).Substring(11))
        ' The imported worker's department 05 must now read 02.
        Assert.AreEqual("02", empleados(1).Substring(141, 2))
    End Sub
    ' The employee screen opens the net salary screen (Sueldos Netos), which finds the data folder on its own.
    <Test>
    Public Sub M51_DesdeLaFichaDelEmpleado()
        Dim prog = Empresa("M51b")
        Plantilla(prog)
        ' RECORD1 holds the employee key the screen opens on.
        File.WriteAllText(prog & "RECORD1.TXT", "0001" & vbCrLf)
        For Each r In {"RECORD2", "RECORD5", "RECORD6"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        Dim ficha = Mironix.My.MyProject.Forms.duro13
        Dim neto = Mironix.My.MyProject.Forms.duro35
        Dim carpeta As String = Nothing
        AddHandler neto.Shown, Sub()
                                   carpeta = neto.La400.Text
                                   ' The net salary screen is closed by its own Command3 from a
                                   ' timer tick, after Shown has finished.
                                   Dim salir As New Timer With {.Interval = 100}
                                   AddHandler salir.Tick, Sub()
                                                              salir.Stop()
                                                              neto.Command3.PerformClick()
                                                          End Sub
                                   salir.Start()
                               End Sub
        ficha.Show()
        Assert.AreEqual("0001", ficha.Text1.Text)
        ficha.Command7.PerformClick()
        ficha.Close()
        ' prog ends in "/", and Preparar wrote PATH5 as the same folder followed by "\". TrimEnd
        ' plus "\" therefore rebuilds exactly the text in PATH5.
        Assert.AreEqual(prog.TrimEnd("/"c) & "\", carpeta)
    End Sub
End Class
