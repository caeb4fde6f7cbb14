' Reports reached from duro05's menus (M49, M47, M40, M41, M53), on NominaPrueba's year.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ReportesDelMenuTests

    <TearDown>
    Public Sub Cerrar()
        ' duro05 opens each report with ShowDialog and only hides it: the next test gets new forms that load its folder.
        With Mironix.My.MyProject.Forms
            .duro05 = Nothing : .duro06 = Nothing : .duro07 = Nothing : .duro28 = Nothing : .duro34 = Nothing : .duro54 = Nothing : .duro64 = Nothing
        End With
    End Sub

    ' Imprimir of the breakdown of remunerations previews and prints it.
    <Test>
    Public Sub M49_DesgloceImpreso()
        UtileriasTests.Principal("P49")
        Dim desde = Now
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro64)(Function(m) m.rep9, Sub(f)
                                                        f.Combo1.Text = "010125"
                                                        f.Combo2.Text = "311225"
                                                        f.Command2.PerformClick()
                                                    End Sub)
        Dim pdf = NominaPrueba.Impreso(desde, "DESGLOCE DE REMUNERACIONES", 60)
        ' The three daily salaries are 1 to 3 minimum wages; the year's sueldo, vacations and premium.
        StringAssert.IsMatch("TRABAJADORES +0\.00 +3\.00 ", pdf)
        StringAssert.IsMatch("Sueldo +0\.00 +432000\.00 ", pdf)
        StringAssert.IsMatch("TOTALES +0\.00 +435000\.00 ", pdf)
    End Sub

    ' Actualizar Salarios writes each changed integrated salary into the IMSS files idse and movt.
    <Test>
    Public Sub M47_ActualizarSalariosEscribeIdseYMovt()
        Dim prog = UtileriasTests.Principal("P47")
        ' 0102's integrated salary is already the one its year gives (400.00 + 15 days of aguinaldo over 365 = 416.44).
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252))
        File.WriteAllText(prog & "MSTNOM1.TXT", mst.Substring(0, 600) & NominaPrueba.Empleado("0102", "GARCIA$RUIZ$LUIS", "GARL810202",
                          "12345678902", 400, 416.44, "150320", "01") & mst.Substring(1200), Text.Encoding.GetEncoding(1252))
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro34)(Function(m) m.rep8, Sub(f)
                                                        f.Combo1.Text = "010125"
                                                        f.Combo2.Text = "311225"
                                                        f.Command6.PerformClick()
                                                    End Sub)
        Dim idse = File.ReadAllLines(prog & "idse1.TXT")
        Dim movt = File.ReadAllLines(prog & "movt1.TXT")
        ' 0101 from 315.50 to 312.33 and 0201 from 525.00 to 520.55, by NSS, in cents.
        Assert.AreEqual(2, idse.Length)
        StringAssert.IsMatch("^.{11}12345678901PEREZ +LOPEZ +ANA +031233 ", idse(0))
        StringAssert.IsMatch("^.{11}12345678903SOTO +DIAZ +EVA +052055 ", idse(1))
        Assert.AreEqual(2, movt.Length)
        StringAssert.IsMatch("^.{11}1234567890107\d{8} +000031233$", movt(0))
        StringAssert.IsMatch("^.{11}1234567890307\d{8} +000052055$", movt(1))
    End Sub

    ' Archivo DBF writes a dBase file: the shipped header, one row per payroll record, dates as yyyymmdd.
    <Test>
    Public Sub M40_ArchivoDbf()
        Dim prog = UtileriasTests.Principal("P40")
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro28)(Function(m) m.rep1, Sub(f)
                                                        f.Combo1.Text = "010125"
                                                        f.Combo2.Text = "311225"
                                                        f.Combo3.Text = "A"
                                                        f.Command9.PerformClick()
                                                    End Sub)
        Dim dbf = File.ReadAllBytes(prog & "DATOS.DBF")
        Dim filas = BitConverter.ToInt32(dbf, 4), cabecera = BitConverter.ToInt16(dbf, 8), largo = BitConverter.ToInt16(dbf, 10)
        Assert.AreEqual({3, 36, 566}, {dbf(0), filas, largo})
        ' The rows start after the header, each with its deletion flag, and the end-of-file mark follows the last.
        Dim fila = Function(i As Integer) Text.Encoding.GetEncoding(1252).GetString(dbf, cabecera + i * largo, largo)
        Assert.AreEqual(" 0101PEREZ LOPEZ ANA", fila(0).Substring(0, 20))
        Assert.AreEqual(" 0201SOTO DIAZ EVA", fila(35).Substring(0, 18))
        Assert.AreEqual(&H1A, dbf(cabecera + filas * largo))
        ' The period's dates where the header puts F_INICIAL (the lengths of the fields before it).
        Dim inicio = 1, campo = 32
        Do Until Text.Encoding.ASCII.GetString(dbf, campo, 9) = "F_INICIAL"
            inicio += dbf(campo + 16) : campo += 32
        Loop
        Assert.AreEqual("2025010120250131", fila(0).Substring(inicio, 16))
        Assert.AreEqual("2025120120251231", fila(35).Substring(inicio, 16))
    End Sub

    ' Both prints count the employees printed when a subtotal ends a page: at the end of the data (31 lines a page,
    ' the third's subtotal; 34, the third's subtotal and the grand total's blank line, the next page going straight
    ' to TOTAL) and before another employee (20 lines, the second's), whose subtotal is its own. At 12 lines the
    ' second's name line ends a page, whose record is read again, and TOTAL ends the last but one.
    <TestCase(31)>
    <TestCase(34)>
    <TestCase(20)>
    <TestCase(12)>
    Public Sub M40_ImpresosCuentanLosEmpleados(lineas As Integer)
        Dim prog = UtileriasTests.Principal("P40-" & lineas)
        File.WriteAllText(prog & "LINEAS.TXT", "55,44,50," & lineas & ",55,13,16,0,13,9.9,0,9.9" & vbCrLf)
        Dim desde = Now
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro28)(Function(m) m.rep1, Sub(f)
                                                        f.Combo1.Text = "010125"
                                                        f.Combo2.Text = "310325"
                                                        f.Combo3.Text = "A"
                                                        f.Command2.PerformClick()
                                                        f.Command5.PerformClick()
                                                    End Sub)
        Dim percepciones = NominaPrueba.Impreso(desde, "ACUMULADO DE PERCEPCIONES", 60)
        Dim deducciones = NominaPrueba.Impreso(desde, "ACUMULADO DE DEDUCCIONES", 60)
        StringAssert.IsMatch("NUMERO DE EMPLEADOS += +3\n", percepciones)
        StringAssert.IsMatch("NUMERO DE EMPLEADOS += +3\n", deducciones)
        Dim veces = Function(texto As String, patron As String) Text.RegularExpressions.Regex.Matches(texto, patron).Count
        ' 0201's three months, once: sueldo 45,000.00; IMSS 1,125.00 and ISR 4,500.00.
        Assert.AreEqual(1, veces(percepciones, "105\.000 +45000\.00 "), percepciones)
        Assert.AreEqual(1, veces(deducciones, "105\.000 +0\.00 +1125\.00 +4500\.00 "), deducciones)
        ' Each employee's 105 days (its records' days summed once) and the grand total, once.
        Assert.AreEqual({3, 1, 3, 1}, {veces(percepciones, "105\.000 "), veces(percepciones, "TOTAL ="), veces(deducciones, "105\.000 "), veces(deducciones, "TOTALES =")})
    End Sub

    ' The printed accumulated of a concept is headed with the exercise's dates.
    <Test>
    Public Sub M41_EncabezadoConElAnio()
        UtileriasTests.Principal("P41")
        Dim desde = Now
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro54)(Function(m) m.rep6, Sub(f)
                                                        f.Combo1.SelectedIndex = 15   ' 16 Sueldo
                                                        f.Combo2.Text = "010125"
                                                        f.Combo3.Text = "311225"
                                                        f.Combo4.Text = "A"
                                                        f.Command2.PerformClick()
                                                    End Sub)
        StringAssert.Contains("DEL 01/01/2025 AL 31/12/2025", NominaPrueba.Impreso(desde, "REPORTE DE CONCEPTOS DE NOMINA", 60))
    End Sub

    ' The average salaries list six-figure perceptions whole.
    <Test>
    Public Sub M53_PercepcionesDeSeisCifras()
        UtileriasTests.Principal("P53")
        Dim lista As String = Nothing
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro07)(Function(m) m.uti15, Sub(f)
                                                         f.Combo1.Text = "010125" : f.Combo2.Text = "311225" : f.Combo3.Text = "A"
                                                         f.Command10.PerformClick()
                                                         lista = String.Join(vbLf, f.List1.Items.Cast(Of Object))
                                                     End Sub)
        ' 0101's sueldo of the year, over 420 days.
        StringAssert.IsMatch("0101 .* 108000\.00 +420\.000 +257\.14", lista)
    End Sub

    ' S.Diario Promedio (duro28's Command1, duro07's Command10) and Recuperar salarios (duro06's Command6) with payrolls
    ' of an employee the master no longer has (0201, the last key): its key is said not to exist, and its average or
    ' salaries go into no other employee's record.
    <Test>
    Public Sub M40_M53_PromedioDeClaveQueNoEstaEnElMaestro()
        Dim prog = UtileriasTests.Principal("P53c")
        Dim mst = File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252)).Substring(0, 1200)
        File.WriteAllText(prog & "MSTNOM1.TXT", mst, Text.Encoding.GetEncoding(1252))
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro28)(Function(m) m.rep1, Sub(f)
                                                        f.Combo1.Text = "010125" : f.Combo2.Text = "311225" : f.Combo4.Text = "N"
                                                        f.Command1.PerformClick()
                                                    End Sub)
        Assert.AreEqual(mst.Substring(0, 343) & "  300.00" & mst.Substring(351, 592) & "  400.00" & mst.Substring(951),
                        File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252)))
        File.WriteAllText(prog & "MSTNOM1.TXT", mst, Text.Encoding.GetEncoding(1252))
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro07)(Function(m) m.uti15, Sub(f)
                                                         f.Combo1.Text = "010125" : f.Combo2.Text = "311225" : f.Combo3.Text = "A"
                                                         f.Command10.PerformClick()
                                                     End Sub)
        Assert.AreEqual(mst.Substring(0, 343) & "  257.14" & mst.Substring(351, 592) & "  342.86" & mst.Substring(951),
                        File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252)))
        Assert.AreEqual(2, Dialogos.Mensajes.Where(Function(m) m = "LA CLAVE 0201 NO EXISTE").Count, String.Join("|", Dialogos.Mensajes))
        ' Recuperar salarios (duro06's Command6) writes 0201's salaries into no other employee's record either.
        File.WriteAllText(prog & "MSTNOM1.TXT", mst, Text.Encoding.GetEncoding(1252))
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro06)(Function(m) m.uti14, Sub(f)
                                                         f.Combo1.Text = "010125" : f.Combo2.Text = "311225" : f.Combo3.Text = "A"
                                                         f.Command6.PerformClick()
                                                     End Sub)
        Assert.AreEqual(mst, File.ReadAllText(prog & "MSTNOM1.TXT", Text.Encoding.GetEncoding(1252)))
        Assert.AreEqual(3, Dialogos.Mensajes.Where(Function(m) m = "LA CLAVE 0201 NO EXISTE").Count, String.Join("|", Dialogos.Mensajes))
    End Sub
End Class
