' Vacations, Christmas bonus, PTU, severance and annual calculation (jobs M29-M33), on NominaPrueba's company and year.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PrestacionesTests
    Private WithEvents reloj As Timer
    ' What went wrong inside a form opened modally (Cuando), for the test to report.
    Private fallas As New List(Of String)
    Private abierto As DateTime

    ' Closes the print preview once it has drawn its pages (the PrintPage handler runs while it draws).
    Private Sub CerrarPrevio(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms
            If TypeOf f Is PrintPreviewDialog Then
                If abierto = Nothing Then abierto = Now
                If (Now - abierto).TotalMilliseconds > 1500 Then abierto = Nothing : f.Close() : Exit For
            End If
        Next
    End Sub

    <SetUp>
    Public Sub Iniciar()
        fallas.Clear()
        abierto = Nothing
        reloj = New Timer With {.Interval = 200}
        reloj.Start()
    End Sub

    <TearDown>
    Public Sub Terminar()
        reloj.Stop()
    End Sub

    ' The 600-byte records of a data file.
    Private Function Leer(archivo As String) As List(Of String)
        Dim l As New List(Of String)
        If Not File.Exists(archivo) Then Return l
        Dim t = File.ReadAllText(archivo, Text.Encoding.GetEncoding(1252))
        For i = 0 To t.Length - 600 Step 600
            l.Add(t.Substring(i, 600))
        Next
        Return l
    End Function

    ' Waits for cups-pdf to write the PDFs of the prints sent since a moment, and gives their text.
    Private Function Impreso(desde As DateTime, hasta As String) As String
        Return NominaPrueba.Impreso(desde, hasta, 120)
    End Function

    ' Does something with a form of the program as soon as it is open (for forms opened modally).
    Private Sub Cuando(nombre As String, accion As Action(Of Form), Optional listo As Func(Of Form, Boolean) = Nothing)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Name = nombre AndAlso f.Visible AndAlso (listo Is Nothing OrElse listo(f)) Then
                                       t.Stop()
                                       Try
                                           accion(f)
                                       Catch ex As Exception
                                           fallas.Add(ex.ToString())
                                           f.Close()
                                       End Try
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ' The flag files duro05's button writes before it opens duro61 (RECORD6: 1 vacations, 3 settlement, 5 balance).
    Private Sub Banderas(ParamArray valores() As String)
        For i = 0 To valores.Length - 1 Step 2
            File.WriteAllText(CurDir() & "/" & valores(i) & ".TXT", valores(i + 1) & vbCrLf)
        Next
    End Sub

    ' Picks a worker in duro61's list by key and presses "Hacer Nomina".
    ' Mono leaves a closed form's default instance in place without loading it again: each chain starts on new ones.
    Private Sub HacerNomina(clave As String)
        Mironix.My.MyProject.Forms.duro61 = Nothing
        Mironix.My.MyProject.Forms.duro23 = Nothing
        Dim f = Mironix.My.MyProject.Forms.duro61
        f.Show()
        For i = 0 To f.List1.Items.Count - 1
            If Mid(CStr(f.List1.Items(i)), 40, 4) = clave Then f.List1.SelectedIndex = i
        Next
        f.Command1.PerformClick()
        If f.Visible Then f.Close()
    End Sub

    <Test>
    Public Sub M30_AguinaldoPorFechaDeIngreso()
        Dim prog = Carpetas.Preparar("M30a")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro22
        f.Show()
        f.Text1.Text = "151225"
        f.Text2.Text = ""
        f.Text3.Text = "15"
        Dim desde = Now
        f.Command1.PerformClick()
        Dim pdf = Impreso(desde, "AguinaldoS EJERCICIO")
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        ' Hired before the year: the whole 15 days of each one's daily salary (300, 400, 500), as bonus records ("8").
        CollectionAssert.AreEqual({4500.0, 6000.0, 7500.0}, mov.Select(Function(r) Val(Mid(r, 60, 11))))
        CollectionAssert.AreEqual({"8", "8", "8"}, mov.Select(Function(r) Mid(r, 500, 1)))
        StringAssert.Contains("AguinaldoS EJERCICIO 2025", pdf)
        StringAssert.Contains("0102 GARCIA RUIZ LUIS", pdf)
    End Sub
    ' The company's SUA folder (SUADOS) with sua.mdb holding these movements of the year.
    Private Sub Sua(prog As String, ParamArray movtos() As String)
        Dim cia = File.ReadAllText(prog & "CIA1.TXT")
        Dim regPatr = cia.Substring(85, 11)
        SuaPrueba.Crear(prog & "sua/", movtos.Select(Function(m) "INSERT INTO MOVTOS (REG_PATR, NUM_AFIL, TIP_MOVS, FEC_INIC, NUM_DIAS, TIP_RIE) VALUES ('" & regPatr & "', " & m & ")").ToArray())
        File.WriteAllText(prog & "SUADOS1.TXT", """" & prog & "sua/""" & vbCrLf)
    End Sub

    <Test>
    Public Sub M30_AguinaldoPorDiasTrabajados()
        Dim prog = Carpetas.Preparar("M30b")
        ' 0201 left at the end of June: its payrolls stop there.
        Dim nom = NominaPrueba.AnioDePrueba(prog).Where(Function(r) Not (r.StartsWith("0201") AndAlso Val(Mid(r, 8, 2)) > 6)).ToList()
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Sua(prog, "'12345678901', '11', '2025-03-10', 5, '1'")
        Dim f = Mironix.My.MyProject.Forms.duro72
        f.Show()
        f.Text1.Text = "151225"
        f.Text2.Text = ""
        f.Text3.Text = "15"
        Dim desde = Now
        f.Command1.PerformClick()
        Dim pdf = Impreso(desde, "AguinaldoS EJERCICIO")
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        ' Days paid in the year, and for 0201 projected from its last payroll to the year's end: all reach the year.
        CollectionAssert.AreEqual({4500.0, 6000.0, 7500.0}, mov.Select(Function(r) Val(Mid(r, 60, 11))))
        StringAssert.Contains("0201 SOTO DIAZ EVA", pdf)
    End Sub
    ' The bonus by hire date is proportional for a worker hired during the year, and loses the days of an incapacity
    ' (SUA type 11) unless "sin faltas del SUA" (Text4 "S") is asked.
    <TestCase("N", 4438.5, 3024.8)>
    <TestCase("S", 4500.0, 3024.8)>
    Public Sub M30_AguinaldoProporcionalYMenosIncapacidades(sinSua As String, ana As Double, luis As Double)
        Dim prog = Carpetas.Preparar("M30c" & sinSua)
        NominaPrueba.AnioDePrueba(prog)
        Dim emp = File.ReadAllText(prog & "MSTNOM1.TXT").Remove(600 + 72, 6).Insert(600 + 72, "010725")
        File.WriteAllText(prog & "MSTNOM1.TXT", emp)
        Sua(prog, "'12345678901', '11', '2025-03-10', 5, '1'")
        Dim f = Mironix.My.MyProject.Forms.duro22
        f.Show()
        f.Text1.Text = "151225"
        f.Text2.Text = ""
        f.Text3.Text = "15"
        f.Text4.Text = sinSua
        f.Command1.PerformClick()
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(ana, Val(Mid(mov(0), 60, 11)), 0.001)
        Assert.AreEqual(luis, Val(Mid(mov(1), 60, 11)), 0.001)
    End Sub
    ' An incapacity that began the year before, or runs past 31 December, takes off only its days inside the year: 18 and
    ' 12 of its 30, from 0101's 15 days at 300.
    <TestCase("2024-12-20", 4278.0)>
    <TestCase("2025-12-20", 4352.1)>
    Public Sub M30_AguinaldoMenosIncapacidadQueCruzaElAnio(inicio As String, ana As Double)
        Dim prog = Carpetas.Preparar("M30d" & inicio)
        NominaPrueba.AnioDePrueba(prog)
        Sua(prog, "'12345678901', '11', '" & inicio & "', 30, '1'")
        Dim f = Mironix.My.MyProject.Forms.duro22
        f.Show()
        f.Text1.Text = "151225"
        f.Text2.Text = ""
        f.Text3.Text = "15"
        f.Text4.Text = "N"
        f.Command1.PerformClick()
        Assert.AreEqual(ana, Val(Mid(Leer(prog & "MOVNOM1.TXT")(0), 60, 11)), 0.001)
    End Sub
    ' duro05's "Nomina de PTU" -> duro33: 43,200 to share, half by days (equal for the three), half by the year's income
    ' (108,000 / 144,000 / 180,000); with a cap on each one's income (Text10), 0201 counts 150,000 (factor to 6 decimals),
    ' and the cents left over are shared out, so the three add up to the 43,200.
    <TestCase("", 12600.0, 14400.0, 16200.0)>
    <TestCase("150000", 13003.0, 14937.31, 15259.69)>
    Public Sub M31_PtuMitadPorDiasMitadPorIngresos(tope As String, ana As Double, luis As Double, eva As Double)
        Dim prog = Carpetas.Preparar("M31" & tope)
        ' The PTU paid in 2025 shares the profits of 2024: the same year of payrolls, as NOM24.
        Dim nom = NominaPrueba.AnioDePrueba(prog).Select(Function(r) r.Substring(0, 9) & "24" & r.Substring(11, 4) & "24" & r.Substring(17))
        NominaPrueba.Escribir(prog & "NOM241.TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro33
        f.Show()
        f.Text1.Text = "43200"
        f.Text2.Text = "151225"
        f.Text10.Text = tope
        Dim desde = Now
        f.Command2.PerformClick()
        Dim pdf = Impreso(desde, "REPARTO DE UTILIDADES")
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(3, mov.Count)
        Assert.AreEqual(ana, Val(Mid(mov(0), 258, 11)), 0.001)
        Assert.AreEqual(luis, Val(Mid(mov(1), 258, 11)), 0.001)
        Assert.AreEqual(eva, Val(Mid(mov(2), 258, 11)), 0.001)
        CollectionAssert.AreEqual({"7", "7", "7"}, mov.Select(Function(r) Mid(r, 500, 1)))
        StringAssert.Contains("REPARTO DE UTILIDADES DEL 01/01/24 AL 31/12/24", pdf)
    End Sub
    ' 0102's July payroll pays only 6 days of vacation (2,400.00 at 400 a day, no days worked), and his August one holds
    ' no daily salary; with those vacation days counted (Combo5 1) they count once: Pantalla lists him with 11 months of
    ' 30 days (35 each on the weekly scale) and the 6, 391 days.
    <Test>
    Public Sub M31_DiasDeVacacionesSeCuentanUnaVez()
        Dim prog = Carpetas.Preparar("M31v")
        Dim nom = NominaPrueba.AnioDePrueba(prog).Select(Function(r) r.Substring(0, 9) & "24" & r.Substring(11, 4) & "24" & r.Substring(17)).ToList()
        nom(18) = NominaPrueba.Nomina("0102", "010724", "310724", "01", 0, 0, 47, 12, 2400, 213, 8, 400)
        nom(19) = NominaPrueba.Nomina("0102", "010824", "310824", "01", 30, 12000)
        NominaPrueba.Escribir(prog & "NOM241.TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro33
        f.Show()
        f.Text1.Text = "43200"
        f.Text2.Text = "151225"
        f.Combo5.Text = "1"
        f.Button1.PerformClick()
        Dim lista = String.Join(vbLf, f.List1.Items.Cast(Of Object)())
        f.Close()
        StringAssert.IsMatch("0102 GARCIA RUIZ LUIS .* 391\.000 ", lista)
    End Sub
    ' duro05's "Finiquitos e Indemnizaciones" (RECORD6 3) -> duro61 -> duro23: the settlement of 0102 (400 a day, hired
    ' 15/03/20, leaving 15/12/25), its letter and receipt, and its movement.
    <Test>
    Public Sub M32_FiniquitoCartaReciboYMovimiento()
        Dim prog = Carpetas.Preparar("M32")
        NominaPrueba.AnioDePrueba(prog)
        Banderas("RECORD6", "3", "RECORD7", "0")
        Dialogos.Responder("=151225")
        Dim total = ""
        Cuando("duro23", Sub(f)
                             Dim d = CType(f, Mironix.duro23)
                             d.Text1.Text = "151225"
                             d.Command7.PerformClick()
                             total = d.Label22.Text
                             d.Command3.PerformClick()
                             d.Command4.PerformClick()
                             Cuando("duro63", Sub(v) v.Close())
                             d.Command1.PerformClick()
                         End Sub, Function(f) CType(f, Mironix.duro23).Text16.Text <> "")
        Dim desde = Now
        HacerNomina("0102")
        Mironix.My.MyProject.Forms.duro23.Close()
        Dim pdf = Impreso(desde, "F   I   N   I   Q    U   I     T   O") & Impreso(desde, "RECIBI de")
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        ' Aguinaldo 15 x 349/365 days; vacations 22 days (6th year) x 276/365 plus the seventh day (7/6); premium 25 %;
        ' net of the ISR on the settlement (2025 tariffs).
        Assert.AreEqual(1, mov.Count)
        Assert.AreEqual("01020151225151225", Left(mov(0), 17))
        Assert.AreEqual(5736.99, Val(Mid(mov(0), 60, 11)), 0.001)
        Assert.AreEqual(7763.29, Val(Mid(mov(0), 48, 11)), 0.001)
        Assert.AreEqual(1663.56, Val(Mid(mov(0), 96, 11)), 0.001)
        Assert.AreEqual("6", Mid(mov(0), 500, 1))
        Assert.AreEqual(13428.52, Val(total), 0.001)
        StringAssert.Contains("F   I   N   I   Q    U   I     T   O", pdf)
        StringAssert.Contains("RECIBI de", pdf)
        StringAssert.Contains("TRECE MIL CUATROCIENTOS VEINTIOCHO PESOS", pdf)
    End Sub

    ' A liquidation pays three months of integrated salary and the seniority premium: 12 days a year on the integrated
    ' salary, capped at twice the minimum wage (MIN4, in hundredths).
    <TestCase(27880, 29028.34)>
    <TestCase(20000, 27629.59)>
    Public Sub M32_LiquidacionIndemnizacionYPrimaDeAntiguedadConTope(min4 As Integer, prima As Double)
        Dim prog = Carpetas.Preparar("M32b" & min4)
        NominaPrueba.AnioDePrueba(prog)
        File.WriteAllText(prog & "MIN425.TXT", min4 & vbCrLf)
        Banderas("RECORD6", "3", "RECORD7", "0")
        Dialogos.Responder("=151225")
        Cuando("duro23", Sub(f)
                             Dim d = CType(f, Mironix.duro23)
                             d.Text1.Text = "151225"
                             d.Command8.PerformClick()
                             Cuando("duro63", Sub(v) v.Close())
                             d.Command1.PerformClick()
                         End Sub, Function(f) CType(f, Mironix.duro23).Text16.Text <> "")
        HacerNomina("0102")
        Mironix.My.MyProject.Forms.duro23.Close()
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        Assert.AreEqual(37822.5, Val(Mid(mov(0), 374, 11)), 0.001)
        Assert.AreEqual(prima, Val(Mid(mov(0), 398, 11)), 0.001)
        Assert.AreEqual("D", Mid(mov(0), 500, 1))
    End Sub
    ' The settlement's I.S.R. button keeps the exempt total (Exento Acumulado) when it takes the tax already in Text20, and
    ' works it out with the tax from the tables: the bonus up to 30 UMA (3,394.20) and the whole vacation premium
    ' (1,663.56, under 15 UMA). Grabar records it at 473.
    <Test>
    Public Sub M32_FiniquitoIsrConservaElExentoQueSeGraba()
        Dim prog = Carpetas.Preparar("M32c")
        NominaPrueba.AnioDePrueba(prog)
        Banderas("RECORD6", "3", "RECORD7", "0")
        Dialogos.Responder("=151225")
        Dim antes = "", tomado = "", calculado = ""
        Cuando("duro23", Sub(f)
                             Dim d = CType(f, Mironix.duro23)
                             d.Text1.Text = "151225"
                             d.Command7.PerformClick()
                             antes = d.TextBox1.Text
                             d.Command6.PerformClick()
                             tomado = d.TextBox1.Text
                             d.Text20.Text = ""
                             d.Command6.PerformClick()
                             calculado = d.TextBox1.Text
                             Cuando("duro63", Sub(v) v.Close())
                             d.Command1.PerformClick()
                         End Sub, Function(f) CType(f, Mironix.duro23).Text16.Text <> "")
        HacerNomina("0102")
        Mironix.My.MyProject.Forms.duro23.Close()
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        Assert.Greater(Val(antes), 0)
        Assert.AreEqual(Val(antes), Val(tomado), 0.001)
        Assert.AreEqual(5057.76, Val(calculado), 0.001)
        Assert.AreEqual(5057.76, Val(Mid(Leer(prog & "MOVNOM1.TXT")(0), 473, 8)), 0.001)
    End Sub
    ' duro29: the annual report of the year's income, then "saldo a favor": DANOM with the payment date, duro61 (RECORD6 5)
    ' for 0102, and its balance movement (type "9") in MOVNOM for duro15 to work out.
    <Test>
    Public Sub M33_CalculoAnualYSaldoAFavor()
        Dim prog = Carpetas.Preparar("M33")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro29
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        Dim desde = Now
        f.Command2.PerformClick()
        Dim pdf = Impreso(desde, "REPORTE DE PERCEPCIONES")
        Dialogos.Responder("=151225")
        Cuando("duro61", Sub(l)
                             Dim d = CType(l, Mironix.duro61)
                             For i = 0 To d.List1.Items.Count - 1
                                 If Mid(CStr(d.List1.Items(i)), 40, 4) = "0102" Then d.List1.SelectedIndex = i
                             Next
                             d.Command1.PerformClick()
                         End Sub)
        f.Command8.PerformClick()
        f.Close()
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        Assert.AreEqual(1, mov.Count)
        Assert.AreEqual("01020151225151225", Left(mov(0), 17))
        Assert.AreEqual("9", Mid(mov(0), 500, 1))
        Assert.AreEqual(400.0, Val(Mid(mov(0), 299, 8)))
        StringAssert.StartsWith("1512251512250000", File.ReadAllText(prog & "DANOM.TXT"))
        StringAssert.Contains("REPORTE DE PERCEPCIONES DEL 01/01/25 AL 31/12/25", pdf)
        StringAssert.Contains("01-01-25 A 31-12-25  180000.00", pdf)
    End Sub
    ' duro19 (menu "Nomina de Vacaciones global"): 15 days of each one's salary and the 25 % premium, as vacation records ("5").
    <Test>
    Public Sub M29_VacacionesGlobal()
        Dim prog = Carpetas.Preparar("M29")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro19
        f.Show()
        f.Text1.Text = "151225"
        f.Text2.Text = ""
        f.Text3.Text = "15"
        f.Text4.Text = ""
        Dim desde = Now
        f.Command1.PerformClick()
        f.Close()
        Dim pdf = Impreso(desde, "Vacaciones")
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        CollectionAssert.AreEqual({4500.0, 6000.0, 7500.0}, mov.Select(Function(r) Val(Mid(r, 48, 11))))
        CollectionAssert.AreEqual({1125.0, 1500.0, 1875.0}, mov.Select(Function(r) Val(Mid(r, 96, 11))))
        CollectionAssert.AreEqual({"5", "5", "5"}, mov.Select(Function(r) Mid(r, 500, 1)))
        StringAssert.Contains("Vacaciones EJERCICIO 2025", pdf)
        StringAssert.Contains("GARCIA RUIZ LUIS", pdf)
    End Sub

    ' duro05's "Pago de Vacaciones trabajador por trabajador" (DANOM with the payment date, RECORD6 1) -> duro61: 0102 in its
    ' 6th year of service gets the 5th year's 20 days (VACA.TXT 2: the 2023 table) with the seventh day, and the premium on 20.
    <Test>
    Public Sub M29_VacacionesDeUnTrabajador()
        Dim prog = Carpetas.Preparar("M29b")
        NominaPrueba.AnioDePrueba(prog)
        Banderas("RECORD6", "1")
        File.WriteAllText(prog & "DANOM.TXT", "151225151225" & "0000" & "  " & Space(8) & vbCrLf)
        HacerNomina("0102")
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        Assert.AreEqual(1, mov.Count)
        Assert.AreEqual("01020151225151225", Left(mov(0), 17))
        Assert.AreEqual(9333.33, Val(Mid(mov(0), 48, 11)), 0.001)
        Assert.AreEqual(2000.0, Val(Mid(mov(0), 96, 11)), 0.001)
        Assert.AreEqual("5", Mid(mov(0), 500, 1))
    End Sub
    ' duro61's "Hacer Nomina" for one worker's payroll (RECORD6 2) whose key the master no longer has (another station
    ' took 0201 out after the list was shown): it says so and ends, with no movement for him, instead of going round its
    ' passes for ever.
    <Test>
    Public Sub M29_NominaDeUnTrabajadorQueYaNoEstaTermina()
        Dim prog = UtileriasTests.Principal("M29n")
        Banderas("RECORD6", "2")
        File.WriteAllText(prog & "DANOM.TXT", "151225151225" & "0000" & "  " & Space(8) & vbCrLf)
        Mironix.My.MyProject.Forms.duro61 = Nothing
        Dim f = Mironix.My.MyProject.Forms.duro61
        f.Show()
        For i = 0 To f.List1.Items.Count - 1
            If Mid(CStr(f.List1.Items(i)), 40, 4) = "0201" Then f.List1.SelectedIndex = i
        Next
        NominaPrueba.Escribir(prog & "MSTNOM1.TXT", 600, Leer(prog & "MSTNOM1.TXT").Take(2))
        ' Before, the run went round its passes for ever, saying so each time: the third time, the payroll's dates
        ' (DANOM) are taken away, so that the run stops on an error.
        Dim dicho = Function() Dialogos.Mensajes.Where(Function(m) m = "Esta clave no existe.").Count
        Dim vigia As New Timer With {.Interval = 200}
        AddHandler vigia.Tick, Sub()
                                   If dicho() > 2 Then vigia.Stop() : File.Delete(prog & "DANOM.TXT")
                               End Sub
        vigia.Start()
        f.Command1.PerformClick()
        vigia.Stop()
        If f.Visible Then f.Close()
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        ' Once in the first pass, once in the second.
        Assert.AreEqual(2, dicho(), String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"), String.Join("|", Dialogos.Mensajes))
        Assert.IsFalse(Leer(prog & "MOVNOM1.TXT").Any(Function(r) r.StartsWith("0201")))
    End Sub
    ' duro61's "Hacer Nomina" for one worker's payroll (RECORD6 2) whose movement is still in MOVTOS (an earlier Salir that
    ' stopped on the busy message kept it there): it says he is already captured and adds no second movement for him.
    <Test>
    Public Sub M29_NominaDeUnTrabajadorYaCapturadoNoSeRepite()
        Dim prog = UtileriasTests.Principal("M29d")
        Banderas("RECORD6", "2")
        File.WriteAllText(prog & "DANOM.TXT", "151225151225" & "0000" & "  " & Space(8) & vbCrLf)
        NominaPrueba.Escribir(prog & "MOVTOS1.TXT", 600, {NominaPrueba.Nomina("0102", "151225", "151225", "01", 15, 6000)})
        HacerNomina("0102")
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        Assert.IsTrue(Dialogos.Dijo("El Empleado ya se capturo."), String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(1, Leer(prog & "MOVNOM1.TXT").Where(Function(r) r.StartsWith("0102")).Count())
    End Sub
    ' The vacation (RECORD6 1) and balance (5) movements carry the worker's time over the department's days: 7:30 a day
    ' (MSTNOM 157-160) over the 6 days of department 01 (MSTDEP 132-133) is 45 hours, 0 minutes (columns 197 and 205).
    <TestCase("1", "5")>
    <TestCase("5", "9")>
    Public Sub M29_MovimientoDeUnTrabajadorLlevaSusHoras(rutina As String, tipo As String)
        Dim prog = Carpetas.Preparar("M29h" & rutina)
        NominaPrueba.AnioDePrueba(prog)
        Dim emp = Leer(prog & "MSTNOM1.TXT")
        emp(1) = emp(1).Substring(0, 156) & "0730" & emp(1).Substring(160)
        NominaPrueba.Escribir(prog & "MSTNOM1.TXT", 600, emp)
        Banderas("RECORD6", rutina)
        File.WriteAllText(prog & "DANOM.TXT", "151225151225" & "0000" & "  " & Space(8) & vbCrLf)
        HacerNomina("0102")
        Dim mov = Leer(prog & "MOVNOM1.TXT")
        Assert.AreEqual(0, fallas.Count, String.Join("|", fallas))
        Assert.AreEqual(1, mov.Count)
        Assert.AreEqual(tipo, Mid(mov(0), 500, 1))
        Assert.AreEqual(45, Val(Mid(mov(0), 197, 8)))
        Assert.AreEqual(0, Val(Mid(mov(0), 205, 8)))
    End Sub
    ' The screen list of the vacations (Button1) takes the incapacities of SUA off the days worked, as the printed run does.
    <Test>
    Public Sub M29_PantallaDeVacacionesDescuentaIncapacidades()
        Dim prog = Carpetas.Preparar("M29c")
        NominaPrueba.AnioDePrueba(prog)
        Sua(prog, "'12345678901', '11', '2025-03-10', 5, '1'")
        Dim f = Mironix.My.MyProject.Forms.duro19
        f.Show()
        f.Text1.Text = "151225"
        f.Text2.Text = ""
        f.Text3.Text = "15"
        f.Text4.Text = ""
        f.Button1.PerformClick()
        Dim lineas = f.List1.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
        f.Close()
        Dim ana = lineas.First(Function(l) l.StartsWith("PEREZ LOPEZ ANA"))
        StringAssert.Contains("360   5  14.795    300.00   4438.50", ana)
    End Sub
End Class
