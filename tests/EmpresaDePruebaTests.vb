' The demo company's data (duro04's templates), the monthly ISR print (duro62) and duro15's captions.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class EmpresaDePruebaTests
    ' Does something with the program's form of type T once it shows (forms the program opens with ShowDialog), on a
    ' timer of its own: a timer does not tick again while its own tick waits on a dialog.
    Private Sub Al(Of T As Form)(accion As Action(Of T))
        Dim reloj As New Timer With {.Interval = 300}
        AddHandler reloj.Tick, Sub()
                                   For Each f In Application.OpenForms.OfType(Of T)().Where(Function(x) x.Visible).ToList()
                                       reloj.Stop()
                                       accion(f)
                                   Next
                               End Sub
        reloj.Start()
    End Sub

    <TearDown>
    Public Sub Cerrar()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Mironix.My.MyProject.Forms.duro02 = Nothing
        Mironix.My.MyProject.Forms.duro05 = Nothing
    End Sub

    ' The demo company as "Alta Empresa de Prueba" (duro02 -> duro04) makes it from the shipped templates, for 2025,
    ' opened in the main screen (duro05), with a payroll in process of the week 08-14/09/25: each employee's
    ' department's 6 days at the daily salary (0001 300.00, 0002 350.00, 0003 278.80).
    Private Function Demo(nombre As String) As Mironix.duro05
        Dim prog = InicioYEmpresasTests.Programa(nombre)
        Al(Of Mironix.duro04)(Sub(a)
                                  a.Button4.PerformClick()
                                  a.Command3.PerformClick()
                              End Sub)
        Dim d = Mironix.My.MyProject.Forms.duro02
        d.Show()
        d.List1.SelectedIndex = 0
        d.Command4.PerformClick()
        File.WriteAllText(prog & "FEDIA1.TXT", "01012025" & vbCrLf)
        NominaPrueba.Escribir(prog & "MOVNOM1.TXT", 600, {NominaPrueba.Nomina("0001", "080925", "140925", "01", 6, 1800),
            NominaPrueba.Nomina("0002", "080925", "140925", "02", 6, 2100), NominaPrueba.Nomina("0003", "080925", "140925", "02", 6, 1672.8)})
        d.List1.SelectedIndex = 0
        d.Command8.PerformClick()
        Return Mironix.My.MyProject.Forms.duro05
    End Function

    ' Presses a button of the main screen that leads to the payroll in process (duro17), and there "ISR Mensual" (duro62),
    ' Imprimir and Salir: the text of the monthly ISR worksheets printed.
    Private Function IsrMensual(boton As Button) As String
        Al(Of Mironix.duro62)(Sub(i)
                                  i.Command1.PerformClick()
                                  i.Command2.PerformClick()
                              End Sub)
        Al(Of Mironix.duro17)(Sub(n)
                                  n.Command6.PerformClick()
                                  n.Command4.PerformClick()
                              End Sub)
        Dim desde = Date.Now.AddSeconds(-1)
        boton.PerformClick()
        Return NominaPrueba.Impreso(desde, "CUOTA FIJA", 240)
    End Function

    ' The demo employees' hours (MSTNOM 157-160) divide their hourly rate: with them, Calcular in the changes to the
    ' payroll in process (duro15) gives ISR (300.00 and 350.00 a day; 278.80, the minimum wage, pays none), and the
    ' monthly ISR worksheet has numbers.
    <Test>
    Public Sub M6_EmpresaDePruebaCalculaIsr()
        Dim m = Demo("N5")
        Al(Of Mironix.duro15)(Sub(f)
                                  For i = 1 To 3
                                      f.Command5.PerformClick()
                                      f.Command3.PerformClick()
                                  Next
                                  f.COMMAND2.PerformClick()
                              End Sub)
        Dim texto = IsrMensual(m.Command29)
        Dim movs = File.ReadAllText(CurDir() & "/MOVNOM1.TXT")
        Assert.Greater(Val(movs.Substring(130, 12)), 0, movs)
        Assert.Greater(Val(movs.Substring(600 + 130, 12)), 0, movs)
        StringAssert.Contains("GARCIA LOPEZ MARIA", texto)
        StringAssert.DoesNotContain("NaN", texto)
    End Sub

    ' duro62 prints each employee's worksheet, one a page.
    <Test>
    Public Sub M34_IsrMensualImprimeCadaEmpleado()
        Dim texto = IsrMensual(Demo("N6").Command27)
        Dim hojas = texto.Split(ChrW(12))
        For Each nombre In {"GARCIA LOPEZ MARIA", "HERNANDEZ RUIZ JOSE", "MARTINEZ SOTO ANA"}
            Assert.AreEqual(1, hojas.Count(Function(h) h.Contains(nombre)), texto)
        Next
    End Sub

    ' duro15 as the changes to the payroll in process show it: every label it declares is on it, and every box and
    ' list has a caption on its left.
    <Test>
    Public Sub M23_CamposDeDuro15ConSuNombre()
        Dim m = Demo("N9")
        Dim sinNombre As New List(Of String)
        Al(Of Mironix.duro15)(Sub(f)
                                  For Each p In GetType(Mironix.duro15).GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Where(Function(x) x.PropertyType Is GetType(Label))
                                      If p.GetValue(f) Is Nothing Then sinNombre.Add(p.Name)
                                  Next
                                  Dim pendientes As New Queue(Of Control)({f})
                                  Do While pendientes.Count > 0
                                      Dim c = pendientes.Dequeue()
                                      For Each h As Control In c.Controls
                                          pendientes.Enqueue(h)
                                      Next
                                      If Not (TypeOf c Is TextBox OrElse TypeOf c Is ComboBox) Then Continue Do
                                      If Not c.Parent.Controls.OfType(Of Label).Any(Function(l) l.Text <> "" AndAlso l.Right <= c.Left AndAlso Math.Abs(l.Top - c.Top) < 8) Then sinNombre.Add(c.Name)
                                  Loop
                                  f.COMMAND2.PerformClick()
                              End Sub)
        Al(Of Mironix.duro17)(Sub(n) n.Command4.PerformClick())
        m.Command29.PerformClick()
        Assert.IsEmpty(sinNombre)
    End Sub
End Class
