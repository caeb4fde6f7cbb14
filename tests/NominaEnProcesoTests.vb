' The payroll in process (duro14, duro16, duro17, duro20, duro21 ...), jobs M22-M28, M34.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class NominaEnProcesoTests
    Private prog As String
    ' An error in a form's Load reaches Application.ThreadException (Mono would then end the
    ' application, and every later form with it): each test fails on one.
    Private fallos As New List(Of String)
    Private Sub Fallo(sender As Object, e As Threading.ThreadExceptionEventArgs)
        fallos.Add(e.Exception.ToString())
    End Sub
    <SetUp>
    Public Sub Vigilar()
        fallos.Clear()
        AddHandler Application.ThreadException, AddressOf Fallo
    End Sub
    <TearDown>
    Public Sub Revisar()
        RemoveHandler Application.ThreadException, AddressOf Fallo
        Assert.IsEmpty(fallos, String.Join(vbLf, fallos))
    End Sub
    Private Shared ReadOnly CEROS As String() = {"PREASI", "PREPUN", "SUA", "PREAS", "PREPU", "AYUTR", "FALTAS", "FALTAS1", "MIN126", "GENPRE01", "RAM1",
        "NOCOM01", "SEG126", "SEG226", "SEG326", "ISRMIN", "MIN226", "MIN426", "MON", "TIMILI01", "RECIBO", "RETIMS01", "INFO1", "MIN326", "HEXENT"}

    ' A company "01" of our own: weekly payroll starting on Monday, three employees (two active)
    ' in departments 01 and 02, records in the layouts duro13 (MSTNOM) and duro08 (MSTDEP) write.
    Private Sub Empresa(nombre As String)
        prog = Carpetas.Preparar(nombre)
        File.WriteAllText(prog & "MCIA.TXT", """01""" & vbCrLf)
        For Each r In {"RECORD1", "RECORD2", "RECORD3", "RECORD4", "RECORD5", "RECORD6", "RECORD7", "GRUPO"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        File.WriteAllText(prog & "SEMANA01.TXT", "0" & vbCrLf)
        File.WriteAllText(prog & "PERIOD01.TXT", "1" & vbCrLf)
        File.WriteAllText(prog & "PECATO01.TXT", """N""" & vbCrLf)
        File.WriteAllText(prog & "FEDIA01.TXT", """151226""" & vbCrLf)
        File.WriteAllText(prog & "SIZE.TXT", "1,1" & vbCrLf)
        ' Settings duro01 writes on the first run (zero: no premiums, no absences rules, minutes).
        For Each r In CEROS
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        File.WriteAllText(prog & "LETRAS.TXT", """Courier New""" & vbCrLf)
        File.WriteAllText(prog & "FONTS.TXT", "8.4,8.9,8.9,6.9,9.9,9.3,9.3,0,9,9.9" & vbCrLf)
        File.WriteAllText(prog & "LINEAS.TXT", "55,44,50,80,55,13,16,0,13,9.9,0,9.9" & vbCrLf)
        File.WriteAllText(prog & "GRAEXE01.TXT", """N""" & vbCrLf)
        File.WriteAllText(prog & "SINDIC.TXT", "0,0" & vbCrLf)
        File.WriteAllText(prog & "VACA.TXT", "2,2" & vbCrLf)
        Escribir("CFCIA01.TXT", 778, New String(" "c, 778))
        File.WriteAllText(prog & "LINEAS4.TXT", "5,9.9,11,3" & vbCrLf)
        Escribir("LEYENDA1.TXT", 65, New String(" "c, 65 * 6))
        Escribir("LEYENDA.TXT", 65, New String(" "c, 65 * 6))
        File.WriteAllText(prog & "INCDESP.TXT", """S""" & vbCrLf)
        File.WriteAllText(prog & "UMA26.TXT", "113.14" & vbCrLf)
        Escribir("PERCEA01.TXT", 72, "PRE.ASIST   FESTIVO     GRATIFIC.   PRE.PUNT.   DESPE.      COMISION   .")
        Escribir("PERCEB01.TXT", 120, "Premio Asistencia   Dia Festivo         Gratificaciones     Premio Puntualidad  Despensa            Comisiones         .")
        ' ISR tariff TAR1 (48-byte rows: lower, upper, fixed amount, rate %) with one 10% bracket; no subsidy (TAR2).
        Escribir("TAR126.TXT", 48, "        0.01   999999.99        0.00       10.00")
        Escribir("TAR226.TXT", 48, "        0.01   999999.99        0.00        0.00")
        File.WriteAllText(prog & "COLOR.TXT", "16777215,0,0,16777215,0,16777215,0,0" & vbCrLf)
        Escribir("MSTDEP01.TXT", 150, Depto("01", "OFICINA", "07"), Depto("02", "PLANTA", "07"))
        Escribir("MSTNOM01.TXT", 600, Empleado("0001", "A", "PEREZ$LOPEZ$JUAN", 500, "01"),
                 Empleado("0002", "A", "GARCIA$RUIZ$ANA", 350.5, "02"), Empleado("0003", "B", "BAJA$BAJA$LUIS", 400, "01"))
    End Sub
    ' MSTDEP (duro09): "000", code 4-5, group 6-7, name 12-51, period code 131, days worked a week 132-133.
    Private Function Depto(cod As String, nom As String, dias As String) As String
        Dim r = New String(" "c, 150).ToCharArray()
        Poner(r, 1, "000" & cod & "01" & "0000") : Poner(r, 12, nom) : Poner(r, 131, "0" & dias)
        Return New String(r)
    End Function
    Private Function Empleado(cve As String, st As String, nom As String, salario As Double, dep As String) As String
        Dim r = New String(" "c, 600).ToCharArray()
        Poner(r, 1, cve) : Poner(r, 5, st) : Poner(r, 6, nom) : Poner(r, 49, salario.ToString("0.00").PadLeft(12))
        Poner(r, 38, "1234567890" & cve.Substring(3)) : Poner(r, 73, "010120")
        Poner(r, 142, dep) : Poner(r, 157, "08") : Poner(r, 501, "64000") : Poner(r, 600, "$")
        Return New String(r)
    End Function
    ' A movement of the payroll in process: key, period, days, salary, ISR, IMSS, department, index, type.
    Private Function Movimiento(cve As String, ini As String, fin As String, sueldo As Double, dep As String) As String
        Dim r = New String(" "c, 600).ToCharArray()
        Poner(r, 1, cve & "0" & ini & fin) : Poner(r, 18, "    7.00") : Poner(r, 119, sueldo.ToString("0.00").PadLeft(12))
        Poner(r, 131, "10.00".PadLeft(12)) : Poner(r, 143, "5.00".PadLeft(12))
        Poner(r, 191, dep) : Poner(r, 489, " 1") : Poner(r, 500, "1") : Poner(r, 600, "$")
        Return New String(r)
    End Function
    Private Sub Poner(r As Char(), col As Integer, s As String)
        s.CopyTo(0, r, col - 1, s.Length)
    End Sub
    Private Sub Escribir(archivo As String, largo As Integer, ParamArray regs() As String)
        File.WriteAllText(prog & archivo, String.Join("", regs), Text.Encoding.GetEncoding(1252))
    End Sub
    Private Function Leer(archivo As String, largo As Integer) As List(Of String)
        Dim t = If(File.Exists(prog & archivo), File.ReadAllText(prog & archivo, Text.Encoding.GetEncoding(1252)), "")
        Dim l As New List(Of String)
        For i = 0 To t.Length - largo Step largo
            l.Add(t.Substring(i, largo))
        Next
        Return l
    End Function
    ' Does something with a form of the program once it is open (for forms opened modally), after
    ' it has been on screen for the given milliseconds (a Load that waits lets the timer run).
    Private Sub Cuando(nombre As String, accion As Action(Of Form), Optional espera As Integer = 0)
        Dim t As New Timer With {.Interval = 50}
        Dim visto As Date = Nothing
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If (f.Name = nombre OrElse f.GetType().Name = nombre) AndAlso f.Visible Then
                                       If visto = Nothing Then visto = Now
                                       If (Now - visto).TotalMilliseconds < espera Then Exit For
                                       t.Stop()
                                       Try
                                           accion(f)
                                       Catch ex As Exception
                                           fallos.Add(ex.ToString())
                                           f.DialogResult = DialogResult.Cancel
                                       End Try
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    <Test>
    Public Sub M22_NominaAutomaticaCreaMovnomDeLosActivos()
        Empresa("M22")
        Dim f = Mironix.My.MyProject.Forms.duro16
        f.Show()
        f.Text1.Text = "071226" : f.Text2.Text = "131226" : f.Text5.Text = "1" : f.Text6.Text = "7"
        f.Command1.PerformClick()
        Dim movs = Leer("MOVNOM01.TXT", 600)
        Assert.AreEqual(2, movs.Count, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual("00010071226131226", movs(0).Substring(0, 17))
        Assert.AreEqual(3500.0, Val(movs(0).Substring(118, 12)))
        Assert.AreEqual(2453.5, Val(movs(1).Substring(118, 12)))
        Assert.AreEqual("02", movs(1).Substring(190, 2))
        Assert.AreEqual(" 1", movs(1).Substring(488, 2))
        Assert.AreEqual("1", movs(1).Substring(499, 1))
        ' duro16's own MOVTOS is gone; duro15's Calcular leaves it empty, as its changes do.
        Assert.AreEqual(0, Leer("MOVTOS01.TXT", 600).Count)
    End Sub

    ' The period fields start from the PERIOD weekday and step a week back and forward.
    <Test>
    Public Sub M22_PeriodoSemanalEmpiezaEnElDiaDePeriodYSeRecorre()
        Empresa("M22b")
        Dim f = Mironix.My.MyProject.Forms.duro16
        f.Show()
        Dim ini = Date.ParseExact(f.Text1.Text, "ddMMyy", Nothing)
        Assert.AreEqual(DayOfWeek.Monday, ini.DayOfWeek)
        Assert.AreEqual(ini.AddDays(6).ToString("ddMMyy"), f.Text2.Text)
        f.Command3.PerformClick()
        Assert.AreEqual(ini.AddDays(-7).ToString("ddMMyy"), f.Text1.Text)
        f.Command4.PerformClick()
        f.Command4.PerformClick()
        Assert.AreEqual(ini.AddDays(7).ToString("ddMMyy"), f.Text1.Text)
        f.Close()
    End Sub

    <Test>
    Public Sub M22_SoloElDepartamentoElegido()
        Empresa("M22c")
        Dim f = Mironix.My.MyProject.Forms.duro16
        f.Show()
        f.Text1.Text = "071226" : f.Text2.Text = "131226" : f.Text4.Text = "2"
        f.Command1.PerformClick()
        Dim movs = Leer("MOVNOM01.TXT", 600)
        Assert.AreEqual(1, movs.Count)
        Assert.AreEqual("0002", movs(0).Substring(0, 4))
    End Sub

    <Test>
    Public Sub M25_AcumularMezclaEnNomOrdenadoYVaciaMovnom()
        Empresa("M25")
        Escribir("NOM2601.TXT", 600, Movimiento("0001", "301126", "061226", 3500, "01"), Movimiento("0002", "301126", "061226", 2453.5, "02"))
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        File.WriteAllText(prog & "RECORD6.TXT", "1" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro17
        f.Show()
        Assert.IsTrue(f.Command3.Visible)
        f.Command3.PerformClick()
        Dim nom = Leer("NOM2601.TXT", 600)
        Assert.AreEqual(4, nom.Count)
        Assert.AreEqual({"0001301126", "0001071226", "0002301126", "0002071226"}, nom.ConvertAll(Function(r) r.Substring(0, 4) & r.Substring(5, 6)).ToArray())
        Assert.AreEqual(0, Leer("MOVNOM01.TXT", 600).Count)
        Assert.AreEqual(2, Leer("RESPALDO/NOM2601.TXT", 600).Count)
        Assert.AreEqual(2, Leer("RESPALDO/MOVNOM01.TXT", 600).Count)
    End Sub

    <Test>
    Public Sub M27_RecuperarNominaAnteriorDelAcumulado()
        Empresa("M27")
        Escribir("NOM2601.TXT", 600, Movimiento("0001", "301126", "061226", 3500, "01"), Movimiento("0001", "071226", "131226", 3500, "01"),
                 Movimiento("0002", "301126", "061226", 2453.5, "02"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        Dim f = Mironix.My.MyProject.Forms.duro21
        f.Show()
        f.Text1.Text = "071226" : f.Text2.Text = "131226" : f.Combo1.Text = "00" : f.Text4.Text = "" : f.Text5.Text = "" : f.TextBox1.Text = ""
        f.Command6.PerformClick()
        Dim movs = Leer("MOVNOM01.TXT", 600)
        Assert.AreEqual(2, movs.Count, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual("071226", movs(1).Substring(5, 6))
        Dim nom = Leer("NOM2601.TXT", 600)
        Assert.AreEqual(2, nom.Count)
        Assert.IsTrue(nom.TrueForAll(Function(r) r.Substring(5, 6) = "301126"))
    End Sub

    <Test>
    Public Sub M28_CopiaDeNominaYCambioDePeriodo()
        Empresa("M28")
        Escribir("NOM2601.TXT", 600, Movimiento("0001", "301126", "061226", 3500, "01"), Movimiento("0002", "301126", "061226", 2453.5, "02"))
        Cuando("duro20", Sub(d)
                             CType(d.Controls("Text1"), TextBox).Text = "141226"
                             CType(d.Controls("Text2"), TextBox).Text = "201226"
                             CType(d.Controls("Command1"), Button).PerformClick()
                             d.Close()
                         End Sub)
        Dim f = Mironix.My.MyProject.Forms.duro14
        f.Show()
        f.Text1.Text = "301126" : f.Text2.Text = "061226" : f.Text4.Text = ""
        f.Command2.PerformClick()
        Dim movs = Leer("MOVNOM01.TXT", 600)
        Assert.AreEqual(2, movs.Count, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual("141226201226", movs(0).Substring(5, 12))
        Assert.AreEqual(2, Leer("NOM2601.TXT", 600).Count)
    End Sub

    ' The text of a PDF the cups-pdf printer wrote since the given time that holds the given text
    ' (other runs print at the same time).
    Private Function PdfCon(desde As Date, clave As String) As String
        Return NominaPrueba.Impreso(desde, clave, 360)
    End Function

    <Test>
    Public Sub M24_ImprimirRegistroDeNominaEnProceso()
        Empresa("M24")
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        Dim desde = Date.Now.AddSeconds(-1)
        Dim f = Mironix.My.MyProject.Forms.duro17
        f.Show()
        Assert.IsTrue(f.Command1.Visible)
        f.Command1.PerformClick()
        f.Close()
        Dim texto = PdfCon(desde, "REGISTRO DE NOMINA DEL 071226")
        StringAssert.Contains("PEREZ LOPEZ JUAN", texto)
        StringAssert.Contains("2,453.50", texto)
        StringAssert.Contains("5,953.50", texto)
        StringAssert.Contains("GARCIA RUIZ ANA", File.ReadAllText(prog & "NOMINA01.TXT"))
    End Sub

    ' Employees' accounts (MSTNOM 302-311 and 385-394) for the bank file.
    Private Sub Cuentas()
        Dim l = Leer("MSTNOM01.TXT", 600)
        For i = 0 To l.Count - 1
            Dim r = l(i).ToCharArray()
            Poner(r, 302, "00123456" & (i + 1).ToString("00")) : Poner(r, 385, "0000000000")
            l(i) = New String(r)
        Next
        Escribir("MSTNOM01.TXT", 600, l.ToArray())
    End Sub

    Private Function Boton(c As Control, texto As String) As Button
        For Each h As Control In c.Controls
            If TypeOf h Is Button AndAlso (h.Text.Replace("&", "").StartsWith(texto) OrElse texto = "OK" AndAlso h.Text.Replace("&", "") = "Aceptar") Then Return CType(h, Button)
            Dim b = Boton(h, texto)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function

    ' The bank file is written while the print preview draws its pages (see BotonDelBanco).
    <Test>
    Public Sub M34_ArchivoParaBancoHsbc()
        Empresa("M34")
        Cuentas()
        File.WriteAllText(prog & "INCDESP.TXT", """S""" & vbCrLf)
        File.WriteAllText(prog & "LETRAS.TXT", """Courier New""" & vbCrLf)
        File.WriteAllText(prog & "CUBAN01.TXT", """1234567""" & vbCrLf)
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        BotonDelBanco("Command1", "Cancel", "OK")
        Dim t = File.ReadAllLines(prog & "TARJETA01.TXT")
        Assert.AreEqual(2, t.Length)
        StringAssert.Contains("0012345601", t(0))
        StringAssert.Contains("000000000348500", t(0))
        StringAssert.Contains("GARCIA RUIZ ANA", t(1))
    End Sub

    <Test>
    Public Sub M24_CartaDeFiniquitoDelMovimientoDelEmpleado()
        Empresa("M24f")
        File.WriteAllText(prog & "INCDESP.TXT", """S""" & vbCrLf)
        File.WriteAllText(prog & "FINIQ01.TXT", "3" & vbCrLf)
        Dim fin = Movimiento("0002", "071226", "131226", 2453.5, "02").ToCharArray()
        fin(499) = "6"c
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), New String(fin))
        Dim visto = ""
        Cuando("duro42", Sub(d)
                             visto = CType(d.Controls("Text2"), TextBox).Text & CType(d.Controls("Label34"), Label).Text
                             d.DialogResult = DialogResult.Cancel
                         End Sub)
        Dim f = Mironix.My.MyProject.Forms.duro17
        f.Show()
        Dialogos.Responder("=0002")
        f.Command8.PerformClick()
        f.Close()
        Assert.AreEqual("00023", visto, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(2, Val(File.ReadAllText(prog & "RECORD13.TXT")))
    End Sub

    ' The import (duro52, opened from duro16's Importar) reads a text file of movements and keeps
    ' its lines in MOVITOS.TXT, warning of keys (columns 37-40) that are not in the master.
    <Test>
    Public Sub M34_ImportarMovimientosAvisaClavesQueNoExisten()
        Empresa("M34i")
        File.WriteAllText(prog & "entrada.txt", "X" & Space(36) & "0001" & Space(10) & "7" & vbCrLf & Space(36) & "0009" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro52
        f.Show()
        f.Text1.Text = prog & "entrada.txt"
        f.Command1.PerformClick()
        Dim lineas = Leer("MOVITOS.TXT", 86)
        Assert.AreEqual(2, lineas.Count)
        Assert.AreEqual("0001", lineas(0).Substring(36, 4))
        Assert.IsTrue(Dialogos.Dijo("La clave 0009 no existe"), String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(Dialogos.Dijo("La clave 0001"))
    End Sub

    ' Monthly ISR (duro62, "ISR Mensual" of duro17): the week's sueldo is taken to a month (x 365 / 12 / 7)
    ' and taxed with the monthly tariff, here one 10% bracket.
    <Test>
    Public Sub M34_IsrMensualLlevaElSueldoAlMesYAplicaLaTarifa()
        Empresa("M34m")
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        File.WriteAllText(prog & "RECORD1.TXT", """CAMBIOS""" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro62
        f.Show()
        Dim desde = Date.Now.AddSeconds(-1)
        f.Command1.PerformClick()
        f.Close()
        Dim texto = PdfCon(desde, "PEREZ LOPEZ JUAN")
        StringAssert.Contains("TOTAL GRAVADO                              15208.33", texto)
        StringAssert.Contains("EXEDENTE                        1520.83", texto)
        StringAssert.DoesNotContain("NaN", texto)
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"))
    End Sub

    ' duro17's Recibos opens duro18 on the department (RECORD2, "00" = all) and index (RECORD3);
    ' each receipt layout (Estandar, Estandar1, Graficos, Estandar3, Estandar4) prints the
    ' employees of the payroll in process and their pay.
    <Test>
    Public Sub M24_RecibosDeLaNominaEnProcesoEnCadaFormato()
        Empresa("M24r")
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        Dim textos = RecibosEnCadaFormato()
        Assert.AreEqual(5, textos.Count, String.Join("|", Dialogos.Mensajes))
        For Each t In textos
            StringAssert.Contains("GARCIA RUIZ ANA", t, t.Substring(0, 8))
            StringAssert.Contains("3500.00", t, t.Substring(0, 8))
            StringAssert.Contains("2453.50", t, t.Substring(0, 8))
            ' The deductions and the net pay, at the right of the receipt, are on the printed page.
            StringAssert.Contains("NETO A PAGAR", t, t.Substring(0, 8))
            StringAssert.Contains("3485.00", t, t.Substring(0, 8))
            StringAssert.Contains("2438.50", t, t.Substring(0, 8))
        Next
    End Sub

    ' duro17's Recibos, then each receipt layout's print button on duro18: the text of each PDF, after its button's name.
    Private Function RecibosEnCadaFormato() As List(Of String)
        Dim visor As New Timer With {.Interval = 100}
        AddHandler visor.Tick, Sub()
                                   For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If d.Name = "duro63" AndAlso d.Visible Then d.DialogResult = DialogResult.Cancel
                                   Next
                               End Sub
        visor.Start()
        Dim textos As New List(Of String)
        Cuando("duro18", Sub(d)
                             For Each cual In {"Command1", "Command3", "Button1", "Button3", "Button4"}
                                 Dim desde = Date.Now.AddSeconds(-1)
                                 CType(d.Controls(cual), Button).PerformClick()
                                 textos.Add(cual & ":" & PdfCon(desde, "PEREZ LOPEZ JUAN"))
                                 Threading.Thread.Sleep(1000)
                             Next
                             d.DialogResult = DialogResult.Cancel
                         End Sub, 1500)
        Dim f = Mironix.My.MyProject.Forms.duro17
        f.Show()
        f.Command2.PerformClick()
        f.Close()
        visor.Stop()
        Return textos
    End Function

    ' The annual-adjustment lines (ISR a favor anual 777.77 among the earnings, ISR a pagar anual 555.55 among the
    ' deductions) print their whole amount in every receipt layout: the slips cut a concept at 19 characters and take
    ' the amount after it, and these labels had 20 (the amounts lost their last digit).
    <Test>
    Public Sub M24_RecibosConAjusteAnualImprimenElImporteCompleto()
        Empresa("M24a")
        Dim m = Movimiento("0001", "071226", "131226", 3500, "01").ToCharArray()
        Poner(m, 501, "  777.77") : Poner(m, 525, "  555.55")
        Escribir("MOVNOM01.TXT", 600, New String(m))
        Dim textos = RecibosEnCadaFormato()
        Assert.AreEqual(5, textos.Count, String.Join("|", Dialogos.Mensajes))
        For Each t In textos
            StringAssert.Contains("777.77", t, t.Substring(0, 8))
            StringAssert.Contains("555.55", t, t.Substring(0, 8))
        Next
    End Sub

    ' "Todas las Nominas del Periodo" recovers every payroll inside the dates, "Una Nomina" only the one with exactly those dates.
    <Test>
    Public Sub M27_TodasLasNominasDelPeriodo()
        Empresa("M27b")
        Escribir("NOM2601.TXT", 600, Movimiento("0001", "231126", "291126", 3500, "01"), Movimiento("0001", "301126", "061226", 3500, "01"),
                 Movimiento("0001", "071226", "131226", 3500, "01"))
        Dim f = Mironix.My.MyProject.Forms.duro21
        f.Show()
        f.Text1.Text = "301126" : f.Text2.Text = "131226" : f.Combo1.Text = "00" : f.Text4.Text = "" : f.Text5.Text = "" : f.TextBox1.Text = ""
        f.Option13.Checked = True
        f.Command6.PerformClick()
        Assert.AreEqual(2, Leer("MOVNOM01.TXT", 600).Count)
        Assert.AreEqual("231126", Leer("NOM2601.TXT", 600).Single().Substring(5, 6))
    End Sub

    ' duro20 refuses a new period that the employee already has in the year's file (the search key
    ' takes the new start date).
    <Test>
    Public Sub M28_CambioDePeriodoYaCapturadoSeRechaza()
        Empresa("M28b")
        Escribir("NOM2601.TXT", 600, Movimiento("0001", "141226", "201226", 3500, "01"))
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"))
        Dim f = Mironix.My.MyProject.Forms.duro20
        f.Show()
        f.Text1.Text = "141226" : f.Text2.Text = "201226"
        f.Command1.PerformClick()
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("Esta Fecha de la Nomina ya se Capturo"), String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual("071226", Leer("MOVNOM01.TXT", 600)(0).Substring(5, 6))
    End Sub

    ' With INTIMSS set, duro05 shows duro75 before duro16: the integrated salary of each employee
    ' as of today and the IMSS modification file. Hired 01/01/2020, 6 years: 22 vacation days, so
    ' 500.00 x (1 + (15 + 22 x 25%) / 365), factor 1.0562 = 528.10.
    <Test>
    Public Sub M22_IntegracionDeSalariosAntesDeLaNomina()
        Empresa("M22i")
        File.WriteAllText(prog & "MIN126.TXT", "27880" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro75
        f.Show()
        Dim lista = f.ListBox1.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToList()
        f.Close()
        StringAssert.StartsWith("0001 PEREZ LOPEZ JUAN", lista(0))
        StringAssert.EndsWith("528.10", lista(0).TrimEnd())
        Dim idse = File.ReadAllLines(prog & "idse01.TXT")
        StringAssert.StartsWith("12345678901PEREZ", idse(0))
        StringAssert.Contains("052810", idse(0))
    End Sub

    <Test>
    Public Sub M23_CambiosANominaEnProcesoGrabanElMovimiento()
        Empresa("M23")
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        File.WriteAllText(prog & "RECORD1.TXT", """CAMBIOS""" & vbCrLf)
        File.WriteAllText(prog & "DANOM.TXT", """""" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro15
        f.Show()
        Assert.AreEqual("0001", f.Text1.Text, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual("1", f.Label58.Text)
        Assert.AreEqual("7", f.Text2.Text)
        f.Text28.Text = "3600"
        f.Command1.PerformClick()
        f.Command3.PerformClick()
        Assert.AreEqual("0002", f.Text1.Text)
        f.Close()
        Dim movs = Leer("MOVNOM01.TXT", 600)
        Assert.AreEqual(2, movs.Count)
        Assert.AreEqual(3600.0, Val(movs(0).Substring(118, 12)), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' duro15's calculation (Calcular) takes the week to a month (x 30.4 / 7), applies the monthly
    ' tariff TAR1 (fixed amount of the bracket plus the rate on what exceeds its lower limit) and
    ' brings the tax back to the week: (50 + (15,200 - 1,000.01) x 10%) x 7 / 30.4 = 338.49.
    <Test>
    Public Sub M23_IsrCuotaFijaMasExcedenteDeLaTarifaMensual()
        Empresa("M23c")
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"))
        Escribir("TAR126.TXT", 48, "        0.01     1000.00        0.00        5.00" & "     1000.01   999999.99       50.00       10.00")
        File.WriteAllText(prog & "RECORD1.TXT", """CAMBIOS""" & vbCrLf)
        File.WriteAllText(prog & "DANOM.TXT", """""" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro15
        f.Show()
        f.Command5.PerformClick()
        f.Close()
        Dim m = Leer("MOVNOM01.TXT", 600)(0)
        Assert.AreEqual(338.49, Val(m.Substring(130, 12)), String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(3500.0, Val(m.Substring(118, 12)))
    End Sub

    ' Presses one of duro55's bank buttons: the preview draws its pages once (the handlers write the file then, and a
    ' second drawing would start past the last record), then is closed (Dialogos would close it before it draws); the boxes take the answers given (OK prints
    ' the report, Cancel writes the file) and the print dialog is accepted.
    Private Sub BotonDelBanco(cual As String, ParamArray respuestas() As String)
        Dim reloj = CType(GetType(Dialogos).GetField("_reloj", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Timer)
        reloj.Stop()
        Dim cola As New Queue(Of String)(respuestas)
        Dim propio As New Timer With {.Interval = 100}
        AddHandler propio.Tick, Sub()
                                    For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If TypeOf d Is PrintPreviewDialog Then
                                            CType(d, PrintPreviewDialog).PrintPreviewControl.Refresh()
                                            d.DialogResult = DialogResult.Cancel
                                        ElseIf d.GetType().Name = "MessageBoxForm" Then
                                            Boton(d, If(cola.Count > 0, cola.Dequeue(), "OK")).PerformClick()
                                        ElseIf d.Name = "duro63" AndAlso d.Visible Then
                                            d.DialogResult = DialogResult.Cancel
                                        ElseIf d.GetType().FullName.StartsWith("System.Windows.Forms.") AndAlso d.Modal Then
                                            Boton(d, "OK").PerformClick()
                                        End If
                                    Next
                                End Sub
        propio.Start()
        Dim f = Mironix.My.MyProject.Forms.duro55
        f.Show()
        f.Text36.Text = "1234567"
        CType(f.Controls(cual), Button).PerformClick()
        f.Close()
        propio.Stop()
        reloj.Start()
    End Sub

    ' Santander (Command5) and Bancomer (Command4) with two employees a page (LINEAS.TXT) and two employees: the page is
    ' full, and the grand total follows on the next page. Printing the report leaves the transfer file made before.
    <TestCase("Command5")>
    <TestCase("Command4")>
    Public Sub M34_ReporteDelBancoConLaPaginaLlenaImprimeElTotal(cual As String)
        Empresa("M34p" & cual)
        Cuentas()
        File.WriteAllText(prog & "CUBAN01.TXT", """1234567""" & vbCrLf)
        File.WriteAllText(prog & "LINEAS.TXT", "55,44,50,80,2,13,16,0,13,9.9,0,9.9" & vbCrLf)
        File.WriteAllText(prog & "TARJETA01.TXT", "ARCHIVO ANTERIOR" & vbCrLf)
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), Movimiento("0002", "071226", "131226", 2453.5, "02"))
        Dim desde = Date.Now.AddSeconds(-1)
        BotonDelBanco(cual, "OK")
        Dim texto = PdfCon(desde, "NO.DE CUENTA")
        StringAssert.Contains("2438.50", texto)
        StringAssert.Contains("5923.50", texto)
        Assert.AreEqual("ARCHIVO ANTERIOR" & vbCrLf, File.ReadAllText(prog & "TARJETA01.TXT"))
    End Sub

    ' A movement of an employee the master holds before the last one matched (0001 after 0002), and one of a key the
    ' master lacks (0009): the screen and the transfer files of Santander and Bancomer take the two employees and end.
    <TestCase("Command5", 4), TestCase("Command4", 2), Timeout(120000)>
    Public Sub M34_ArchivoDelBancoConMovimientosFueraDeOrden(cual As String, lineas As Integer)
        Empresa("M34o" & cual)
        Cuentas()
        File.WriteAllText(prog & "CUBAN01.TXT", """1234567""" & vbCrLf)
        Escribir("MOVNOM01.TXT", 600, Movimiento("0002", "071226", "131226", 2453.5, "02"), Movimiento("0001", "071226", "131226", 3500, "01"),
                 Movimiento("0009", "071226", "131226", 100, "01"))
        BotonDelBanco(cual, "Cancel", "OK")
        Dim t = File.ReadAllText(prog & "TARJETA01.TXT")
        Assert.AreEqual(lineas, File.ReadAllLines(prog & "TARJETA01.TXT").Length, t)
        StringAssert.Contains("0012345601", t)
        StringAssert.Contains("0012345602", t)
    End Sub

    ' Another station holds the master (MSTNOM) when Santander (Command5, marker duro553) or Bancomer (Command4,
    ' duro554) prints its report (the print dialog cancelled): no marker is left behind, and once the file is free the
    ' same button writes the transfer file.
    <TestCase("Command5", "duro553"), TestCase("Command4", "duro554"), Timeout(120000)>
    Public Sub M34_ArchivoDelBancoConMaestroOcupadoNoDejaLaMarca(cual As String, marca As String)
        Empresa("M34b" & cual)
        Cuentas()
        File.WriteAllText(prog & "CUBAN01.TXT", """1234567""" & vbCrLf)
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"))
        Dim f = Mironix.My.MyProject.Forms.duro55
        f.Show()
        f.Text36.Text = "1234567"
        Using otro = Carpetas.Ocupado(prog & "MSTNOM01.TXT")
            Dialogos.Responder("OK", "OK", "OK", "Cancel")
            CType(f.Controls(cual), Button).PerformClick()
        End Using
        f.Close()
        FileAssert.DoesNotExist(prog & marca & "01.txt", String.Join("|", Dialogos.Mensajes))
        BotonDelBanco(cual, "Cancel", "OK")
        StringAssert.Contains("0012345601", File.ReadAllText(prog & "TARJETA01.TXT"))
    End Sub

    ' duro75's Imprimir (Button2) as a user prints, two lines a page (LINEAS.TXT's fifth): OK to print, the preview, then
    ' OK in the print dialog. The integration of salaries reaches the printer whole, its second page too, with no error
    ' message, and duro63 then shows its whole text copy (SALINT).
    <Test>
    Public Sub M22_IntegracionDeSalariosDeDosHojas()
        Empresa("M22p")
        File.WriteAllText(prog & "MIN126.TXT", "27880" & vbCrLf)
        File.WriteAllText(prog & "LINEAS.TXT", "55,44,50,80,2,13,16,0,13,9.9,0,9.9" & vbCrLf)
        Escribir("CIA01.TXT", 325, "EMPRESA UNO SA".PadRight(325))
        Dim visto = ""
        Cuando("duro63", Sub(d)
                             visto = CType(d.Controls.Find("RichTextBox1", True)(0), RichTextBox).Text
                             d.DialogResult = DialogResult.Cancel
                         End Sub)
        Dim f = Mironix.My.MyProject.Forms.duro75
        f.Show()
        Dialogos.Mensajes.Clear()
        Dim desde = Date.Now.AddSeconds(-1)
        f.Button2.PerformClick()
        f.Close()
        Dim pdf = PdfCon(desde, "EMPRESA UNO SA")
        StringAssert.Contains("PEREZ LOPEZ JUAN", pdf, String.Join("|", Dialogos.Mensajes))
        StringAssert.Contains("BAJA BAJA LUIS", pdf, String.Join("|", Dialogos.Mensajes))
        StringAssert.Contains("PEREZ LOPEZ JUAN", visto)
        StringAssert.Contains("BAJA BAJA LUIS", visto)
        Assert.AreEqual(1, Dialogos.Mensajes.Where(Function(m) m.StartsWith("Si teclea aceptar")).Count, String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(Dialogos.Mensajes.Any(Function(m) m.IndexOf("open", StringComparison.OrdinalIgnoreCase) >= 0), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Receipts that take two pages (0001's and two of 0002's, then the third of 0002's): after each layout's print
    ' (Button1, Command3, Button3 of duro18), duro63 shows a text copy that holds the first page's receipts too.
    <Test>
    Public Sub M24_RecibosDeDosHojasGuardanElTextoDeCadaHoja()
        Empresa("M24h")
        Dim ana = Movimiento("0002", "071226", "131226", 2453.5, "02")
        Escribir("MOVNOM01.TXT", 600, Movimiento("0001", "071226", "131226", 3500, "01"), ana, ana, ana)
        Dim textos As New List(Of String)
        Dim visor As New Timer With {.Interval = 100}
        AddHandler visor.Tick, Sub()
                                   For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If d.Name = "duro63" AndAlso d.Visible AndAlso d.DialogResult = DialogResult.None Then
                                           textos.Add(CType(d.Controls.Find("RichTextBox1", True)(0), RichTextBox).Text)
                                           d.DialogResult = DialogResult.Cancel
                                       End If
                                   Next
                               End Sub
        visor.Start()
        Cuando("duro18", Sub(d)
                             For Each cual In {"Button1", "Command3", "Button3"}
                                 CType(d.Controls(cual), Button).PerformClick()
                             Next
                             d.DialogResult = DialogResult.Cancel
                         End Sub, 1500)
        Dim f = Mironix.My.MyProject.Forms.duro17
        f.Show()
        f.Command2.PerformClick()
        f.Close()
        visor.Stop()
        Assert.AreEqual(3, textos.Count, String.Join("|", Dialogos.Mensajes))
        For Each t In textos
            StringAssert.Contains("PEREZ LOPEZ JUAN", t)
            StringAssert.Contains("GARCIA RUIZ ANA", t)
        Next
    End Sub
End Class
