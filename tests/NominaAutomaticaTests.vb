' The payroll in process made automatically (duro16 with duro15's calculation, the import of duro52), the 2025
' subsidy table, duro17 opened from the vacation payroll and its settlement letter.
Imports Mironix

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class NominaAutomaticaTests
    ' NominaPrueba's company 1 (weekly from Monday, the shipped 2025 tariffs and IMSS rates), departments 01 (a week of 6
    ' days) and 02 (of 5 days, duro09's "Semana de 5 Dias"), employees 0101 (450.00 a day), 0102 (820.50) in 01 and 0103
    ' (285.00) in 02, working 8 hours a day (MSTNOM 157-160).
    Private Function Compania(nombre As String) As String
        Dim prog = InicioYEmpresasTests.Programa(nombre)
        NominaPrueba.Empresa(prog)
        For i = 1 To 4
            File.Copy(Carpetas.Binarios & "/SEG" & i & "25.TXT", prog & "SEG" & i & "25.TXT", True)
        Next
        File.WriteAllText(prog & "PERIOD1.TXT", "1" & vbCrLf)
        File.WriteAllText(prog & "SUADOS1.TXT", "C:" & vbCrLf)
        Dim cinco = NominaPrueba.Departamento("02", "PRODUCCION")
        NominaPrueba.Escribir(prog & "MSTDEP1.TXT", 150, {NominaPrueba.Departamento("01", "ADMINISTRACION"), cinco.Substring(0, 130) & "705" & cinco.Substring(133)})
        NominaPrueba.Escribir(prog & "MSTNOM1.TXT", 600, {
            NominaPrueba.Empleado("0101", "MORA$VEGA$IRMA", "MOVI800101", "12345678901", 450, 472.19, "010125", "01"),
            NominaPrueba.Empleado("0102", "NAVA$LARA$OTON", "NALO810202", "12345678902", 820.5, 860.95, "010125", "01"),
            NominaPrueba.Empleado("0103", "OCHOA$RIOS$UMA", "OCRU820303", "12345678903", 285, 299.05, "010125", "02")}.
            Select(Function(r) r.Substring(0, 156) & "0800" & r.Substring(160)))
        Return prog
    End Function

    ' The 600-byte records of MOVNOM1.
    Private Function Movimientos(prog As String) As List(Of String)
        Dim t = File.ReadAllText(prog & "MOVNOM1.TXT", Text.Encoding.GetEncoding(1252))
        Return Enumerable.Range(0, t.Length \ 600).Select(Function(i) t.Substring(i * 600, 600)).ToList()
    End Function

    ' duro05's Hacer Nominas Automaticas for the week 08-14/09/25 (duro16's Hacer Nomina or Importar), leaving duro15's
    ' changes and duro17 as they open.
    Private Sub NominaAutomatica(boton As String)
        Dim relojes = {PantallaPrincipalTests.AlMostrarse(Of duro16)(Sub(d)
                                                              d.Text1.Text = "080925" : d.Text2.Text = "140925"
                                                              CType(d.Controls(boton), Button).PerformClick()
                                                          End Sub),
                       PantallaPrincipalTests.AlMostrarse(Of duro15)(Sub(d) Return), PantallaPrincipalTests.AlMostrarse(Of duro17)(Sub(d) Return)}
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.Command32.PerformClick()
        For Each r In relojes
            r.Stop()
        Next
        f.Close()
    End Sub

    ' Hacer Nominas Automaticas: each movement has the days of its employee's department (01: 6, 02: 5 days a week) and is
    ' computed as duro15's Calcular does (computing them again in duro15 changes nothing): 450.00 a day, 6 days plus the
    ' seventh day, 3,150.00; ISR with the 2025 tables 303.22 (13,687.50 a month: 1,182.88 + 17.92% of 751.67 = 1,317.58,
    ' x 12 / 365 x 7), no subsidy above 10,171.00.
    <Test>
    Public Sub M22_NominaAutomaticaConDiasDelDepartamentoYCalculada()
        Dim prog = Compania("N1")
        NominaAutomatica("Command1")
        Dim movs = Movimientos(prog)
        Assert.AreEqual(3, movs.Count, String.Join("|", Dialogos.Mensajes))
        CollectionAssert.AreEqual({6, 6, 5}, movs.Select(Function(m) Val(Mid(m, 18, 8))))
        Assert.AreEqual(3150.0, Val(Mid(movs(0), 119, 12)))
        Assert.AreEqual(303.22, Val(Mid(movs(0), 131, 12)))
        Assert.AreEqual(450.0, Val(Mid(movs(0), 457, 8)))
        Assert.IsTrue(movs.TrueForAll(Function(m) Val(Mid(m, 143, 12)) > 0))
        File.WriteAllText(prog & "RECORD1.TXT", "CAMBIOS" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro15
        f.Show()
        For Each m In movs
            f.Command5.PerformClick()
            f.Command3.PerformClick()
        Next
        f.Close()
        CollectionAssert.AreEqual(movs, Movimientos(prog))
    End Sub

    ' Importar (duro52) from Hacer Nominas Automaticas: the employees of the imported file (keys at 37-40) get their
    ' movements in the payroll in process, computed as the others.
    <Test>
    Public Sub M34_ImportarAgregaSusMovimientos()
        Dim prog = Compania("N2")
        File.WriteAllText(prog & "reloj.txt", "X" & Space(36) & "0101" & vbCrLf & Space(36) & "0103" & vbCrLf)
        Dim reloj = PantallaPrincipalTests.AlMostrarse(Of duro52)(Sub(d)
                                                          d.Text1.Text = prog & "reloj.txt"
                                                          d.Command1.PerformClick()
                                                      End Sub)
        NominaAutomatica("Command2")
        reloj.Stop()
        Dim movs = Movimientos(prog)
        CollectionAssert.AreEqual({"0101", "0103"}, movs.Select(Function(m) Left(m, 4)), String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(303.22, Val(Mid(movs(0), 131, 12)))
    End Sub

    ' Nomina de Vacaciones global (duro05 -> duro19 -> duro15 -> duro17) writes no RECORD6: duro17 opens to print.
    <Test>
    Public Sub M29_NominaDeVacacionesLlegaADuro17()
        Dim prog = Compania("N3")
        File.Delete(prog & "RECORD6.TXT")
        Dim fallas As New List(Of String)
        Dim manejador As Threading.ThreadExceptionEventHandler = Sub(s, e) fallas.Add(e.Exception.ToString())
        AddHandler Application.ThreadException, manejador
        Dim visto = False
        PantallaPrincipalTests.AlMostrarse(Of duro19)(Sub(d)
                                              d.Text1.Text = "151225" : d.Text2.Text = "" : d.Text3.Text = "15" : d.Text4.Text = ""
                                              d.Command1.PerformClick()
                                          End Sub)
        PantallaPrincipalTests.AlMostrarse(Of duro15)(Sub(d) Return)
        PantallaPrincipalTests.AlMostrarse(Of duro17)(Sub(d) visto = d.Command1.Visible)
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.nom3.PerformClick()
        f.Close()
        RemoveHandler Application.ThreadException, manejador
        Assert.IsEmpty(fallas, String.Join(vbLf, fallas))
        Assert.AreEqual(3, Movimientos(prog).Count, String.Join("|", Dialogos.Mensajes))
        Assert.IsTrue(visto)
    End Sub

    ' Carta de Finiquito of duro17 (from Imprimir Nomina en Proceso): duro42 prints the letter of the employee's settlement
    ' movement (type 6) while the payroll in process holds it (its exempt total in duro42's TextBox1), and the payroll in
    ' process stays as it was.
    <Test>
    Public Sub M32_CartaDeFiniquitoImprimeElMovimiento()
        Dim prog = Compania("N4")
        Dim fin = NominaPrueba.Nomina("0102", "151225", "151225", "01", 0, 0, 59, 12, 5736.99, 47, 12, 7763.29, 95, 12, 1663.56)
        Dim movs = {NominaPrueba.Nomina("0101", "080925", "140925", "01", 6, 3150), fin.Substring(0, 499) & "6" & fin.Substring(500)}
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, movs)
        ' RECORD7 as Finiquitos e Indemnizaciones leaves it (duro42 reads it on load).
        File.WriteAllText(prog & "RECORD7.TXT", "0" & vbCrLf)
        Dim desde = Now
        PantallaPrincipalTests.AlMostrarse(Of duro17)(Sub(d)
                                              Dialogos.Responder("=0102")
                                              d.Command8.PerformClick()
                                          End Sub)
        PantallaPrincipalTests.AlMostrarse(Of duro42)(Sub(d)
                                              d.Text1.Text = "151225"
                                              d.Command3.PerformClick()
                                          End Sub)
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.Command27.PerformClick()
        f.Close()
        Dim pdf = NominaPrueba.Impreso(desde, "NAVA LARA OTON", 120)
        StringAssert.Contains("F   I   N   I   Q    U   I     T   O", pdf, String.Join("|", Dialogos.Mensajes))
        ' Aguinaldo, vacations and premium of the movement: 15,163.84.
        StringAssert.Contains("QUINCE MIL CIENTO SESENTA Y TRES PESOS 84", pdf)
        CollectionAssert.AreEqual(movs, Movimientos(prog))
    End Sub

    ' The employees' master records with one change in each (MSTNOM1 rewritten in the same order).
    Private Sub Maestro(prog As String, cambio As Func(Of String, String))
        Dim t = File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252))
        NominaPrueba.Escribir(prog & "MSTNOM1.TXT", 600, Enumerable.Range(0, t.Length \ 600).Select(Function(i) cambio(t.Substring(i * 600, 600))).ToList())
    End Sub

    ' "Calcular ISR a Salario Minimo" (MON.TXT 1, duro67) and employees on the general minimum wage (MSTNOM 79 "G"): only
    ' a monthly base up to the minimum's month (113.14 x 365 / 12 = 3,441.35) pays no ISR; 450.00 a day (13,687.50 a
    ' month) still pays its 303.22, and 820.50 a day its ISR too.
    <Test>
    Public Sub M23_IsrASalarioMinimoSoloHastaElMinimo()
        Dim prog = Compania("N7")
        File.WriteAllText(prog & "MON.TXT", "1" & vbCrLf)
        Maestro(prog, Function(r) r.Substring(0, 78) & "G" & r.Substring(79))
        NominaAutomatica("Command1")
        Dim movs = Movimientos(prog)
        Assert.AreEqual(3, movs.Count, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(303.22, Val(Mid(movs(0), 131, 12)))
        Assert.Greater(Val(Mid(movs(1), 131, 12)), 0)
    End Sub

    ' FALTAS1 0 makes field 18 of the employee (MSTNOM 408-413) a second alimony percentage: Calcular takes it off the
    ' week's pay, 10% of 3,150.00 = 315.00 (movement 337-344).
    <Test>
    Public Sub M23_SegundaPensionAlimenticiaDelPorcentaje()
        Dim prog = Compania("N8")
        File.WriteAllText(prog & "FALTAS1.TXT", "0" & vbCrLf)
        Maestro(prog, Function(r) If(r.StartsWith("0101"), r.Substring(0, 407) & " 10.00" & r.Substring(413), r))
        NominaAutomatica("Command1")
        Dim movs = Movimientos(prog)
        Assert.AreEqual(3150.0, Val(Mid(movs(0), 119, 12)), String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual(315.0, Val(Mid(movs(0), 337, 8)))
    End Sub

    ' Enter on the days of a movement in the changes to the payroll in process (duro15) works out the attendance bonus
    ' (PERCEA's first concept, PRE.ASIST; GENPRE 1) at the rate duro69 keeps in PREAS.TXT: 5% of the integrated salary
    ' (SUA.TXT 1) 472.19 for the 6 days of a 6-day week, 165.27.
    <Test>
    Public Sub M23_PremioDeAsistenciaConLaTasaDePreas()
        Dim prog = Compania("N10")
        File.WriteAllText(prog & "GENPRE1.TXT", "1" & vbCrLf)
        File.WriteAllText(prog & "PREAS.TXT", "5" & vbCrLf)
        File.WriteAllText(prog & "PREFI1.TXT", "0,0,0" & vbCrLf)
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, {NominaPrueba.Nomina("0101", "080925", "140925", "01", 6, 2700)})
        For Each r In {"RECORD2", "RECORD7"}
            File.WriteAllText(prog & r & ".TXT", "0" & vbCrLf)
        Next
        File.WriteAllText(prog & "RECORD1.TXT", "CAMBIOS" & vbCrLf)
        File.WriteAllText(prog & "DANOM.TXT", """""" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro15
        f.Show()
        Assert.AreEqual("0101", f.Text1.Text, String.Join("|", Dialogos.Mensajes))
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.Text2, {New KeyPressEventArgs(ChrW(13))})
        Dim premio = Val(f.Text8.Text)
        f.Close()
        Assert.AreEqual(165.27, premio, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' Recibo de Finiquito of the same movement: the receipt spells the amount "la cantidad de", here 15,263.84, whose
    ' hundreds digit is a 2 (DOSCIENTOS).
    <Test>
    Public Sub M32_ReciboDeFiniquitoDeletreaLosCientos()
        Dim prog = Compania("N5")
        Dim fin = NominaPrueba.Nomina("0101", "151225", "151225", "01", 0, 0, 59, 12, 5836.99, 47, 12, 7763.29, 95, 12, 1663.56)
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, {fin.Substring(0, 499) & "6" & fin.Substring(500)})
        File.WriteAllText(prog & "RECORD7.TXT", "0" & vbCrLf)
        Dim desde = Now
        PantallaPrincipalTests.AlMostrarse(Of duro17)(Sub(d)
                                              Dialogos.Responder("=0101")
                                              d.Command8.PerformClick()
                                          End Sub)
        PantallaPrincipalTests.AlMostrarse(Of duro42)(Sub(d)
                                              d.Text1.Text = "151225"
                                              d.Command4.PerformClick()
                                          End Sub)
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.Command27.PerformClick()
        f.Close()
        StringAssert.Contains("QUINCE MIL DOSCIENTOS SESENTA Y TRES PESOS 84", NominaPrueba.Impreso(desde, "MORA VEGA IRMA", 120), String.Join("|", Dialogos.Mensajes))
    End Sub
End Class
