' Slips seen in use, each run from duro05 as a user reaches it, on PantallaPrincipalTests' company and year.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class FallasEnUsoTests

    <TearDown>
    Public Sub Cerrar()
        PantallaPrincipalTests.Cerrar()
    End Sub

    ' Opens the main screen (duro05), does there what the user does, and closes it.
    Private Sub Desde(accion As Action(Of Mironix.duro05))
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        accion(f)
        If Not f.IsDisposed Then f.Close()
    End Sub

    ' The records of a data file (600 bytes, or as given).
    Private Function Leer(archivo As String, Optional largo As Integer = 600) As List(Of String)
        Dim t = File.ReadAllText(archivo, Text.Encoding.GetEncoding(1252))
        Return Enumerable.Range(0, t.Length \ largo).Select(Function(n) t.Substring(largo * n, largo)).ToList()
    End Function

    ' duro24 renumbers company 2's departments 02 and 04 after company 1's three: 02 becomes 04 and 04 becomes 05,
    ' each worker and payroll once, from its own department.
    <Test>
    Public Sub M18_CadaDepartamentoSeRenumeraUnaVez()
        Dim prog = PantallaPrincipalTests.Programa("M18q")
        ' The flag the program's forms leave behind, which duro24's exit reads.
        File.WriteAllText(prog & "RECORD1.TXT", "0" & vbCrLf)
        NominaPrueba.Escribir(prog & "MSTDEP1.TXT", 150, {NominaPrueba.Departamento("01", "ADMINISTRACION"), NominaPrueba.Departamento("02", "PRODUCCION"), NominaPrueba.Departamento("03", "CALIDAD")})
        NominaPrueba.Escribir(prog & "MSTDEP2.TXT", 150, {NominaPrueba.Departamento("02", "VENTAS"), NominaPrueba.Departamento("04", "ALMACEN")})
        NominaPrueba.Escribir(prog & "MSTNOM2.TXT", 600, {NominaPrueba.Empleado("0001", "NUEVO$CANO$RAUL", "NUCR800101", "44444444444", 280, 290, "010124", "02"),
                                                         NominaPrueba.Empleado("0002", "MORA$LUNA$IVAN", "MOLI800101", "55555555555", 300, 310, "010124", "04")})
        NominaPrueba.Escribir(prog & "NOM252.TXT", 600, {NominaPrueba.Nomina("0001", "010125", "310125", "02", 30, 8400), NominaPrueba.Nomina("0002", "010125", "310125", "04", 30, 9000)})
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro24)(Sub(d)
                                                      d.TextBox1.Text = "2"
                                                      d.TextBox2.Text = "25"
                                                      Dialogos.Responder("OK")
                                                      d.Button1.PerformClick()
                                                      d.Button2.PerformClick()
                                                  End Sub)
        Desde(Sub(f) f.PruebaToolStripMenuItem.PerformClick())
        Assert.AreEqual({"01", "02", "03", "04", "05"}, Leer(prog & "MSTDEP1.TXT", 150).Select(Function(r) r.Substring(3, 2)).ToArray(), String.Join("|", Dialogos.Mensajes))
        ' The imported workers are 0004 and 0005, first in key order.
        Assert.AreEqual({"0004 04", "0005 05"}, Leer(prog & "MSTNOM1.TXT").Take(2).Select(Function(r) r.Substring(0, 4) & " " & r.Substring(141, 2)).ToArray())
        Assert.AreEqual({"0004 04", "0005 05"}, Leer(prog & "NOM251.TXT").Take(2).Select(Function(r) r.Substring(0, 4) & " " & r.Substring(190, 2)).ToArray())
    End Sub

    ' Importar Datos del SUA into a company with no workers yet (automatic keys, department 01): the first insured has
    ' no postal code in SUA, the second has one, the third none again. All three come in, each with its own.
    <Test>
    Public Sub M58_CadaAseguradoConSuCodigoPostal()
        Dim prog = PantallaPrincipalTests.Programa("M58q")
        File.WriteAllText(prog & "MSTNOM1.TXT", "")
        UtileriasTests.SuaDeLaEmpresa(prog,
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678901','PELA800101XX1','1','PELA800101MNLRPN01','PEREZ LOPEZ ANA',330.25,'2020-01-01','C1')",
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678902','GARL810202XX2','1','GARL810202HNLRZS02','GARCIA RUIZ LUIS',420.25,'2020-03-15','C1')",
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678903','SODE820303XX3','1','SODE820303MNLTZV03','SOTO DIAZ EVA',525,'2021-06-01','C1')",
            "INSERT INTO Afiliacion VALUES ('Y5410001101','12345678902','64000')")
        ' Confirmed, and no keys typed: the program numbers them.
        Dialogos.Responder("OK", "=N")
        Desde(Sub(f) f.Command36.PerformClick())
        Dim mst = Leer(prog & "MSTNOM1.TXT")
        Assert.AreEqual({"0001 12345678901 |     |", "0002 12345678902 |64000|", "0003 12345678903 |     |"},
                        mst.Select(Function(r) r.Substring(0, 4) & " " & r.Substring(37, 11) & " |" & r.Substring(500, 5) & "|").ToArray())
    End Sub

    ' Importar Datos del SUA into a company with no workers yet: the first insured had a salary change (07) and then
    ' left (02, no 08), so he is not imported; the second, with no movement, gets the base of his own salary.
    <Test>
    Public Sub M58_CadaAltaConLaBaseDeSuSalario()
        Dim prog = PantallaPrincipalTests.Programa("M58b")
        File.WriteAllText(prog & "MSTNOM1.TXT", "")
        UtileriasTests.SuaDeLaEmpresa(prog,
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678901','PELA800101XX1','1','PELA800101MNLRPN01','PEREZ LOPEZ ANA',330.25,'2020-01-01','C1')",
            "INSERT INTO Asegura VALUES ('Y5410001101','12345678902','GARL810202XX2','1','GARL810202HNLRZS02','GARCIA RUIZ LUIS',300,'2020-03-15','C1')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','12345678901','07','2025-03-01',0,500,'',0,'')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','12345678901','02','2025-07-31',0,0,'',0,'')")
        Dialogos.Responder("OK", "=N")
        Desde(Sub(f) f.Command36.PerformClick())
        ' Base 300 / 1.0493 = 285.90 at column 49, the salary at 61.
        Assert.AreEqual({"0001 12345678902|      285.90      300.00|"},
                        Leer(prog & "MSTNOM1.TXT").Select(Function(r) r.Substring(0, 4) & " " & r.Substring(37, 11) & "|" & r.Substring(48, 24) & "|").ToArray())
    End Sub

    ' The company's CFDI data saved in duro77 (Datos para CFDI): the exit mail names the company, not its tax regime.
    <Test>
    Public Sub M61_ElCorreoDeSalidaNombraLaEmpresa()
        PantallaPrincipalTests.Programa("M61q")
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro77)(Sub(d)
                                                      d.Text2.Text = "601"
                                                      d.Text3.Text = "EMPRESA DE PRUEBA SA DE CV"
                                                      d.Text12.Text = "secreto"
                                                      d.Text13.Text = "nominas@gmail.com"
                                                      d.Command2.PerformClick()
                                                  End Sub)
        Dim inicio = Date.Now.AddSeconds(-1)
        Desde(Sub(f)
                  f.Command41.PerformClick()
                  f.ToolStripMenuItem1.PerformClick()
              End Sub)
        Dim correo = Directory.GetFiles("/tmp/correo-prueba", "*.eml").Where(Function(c) File.GetLastWriteTime(c) >= inicio).
            Select(Function(c) File.ReadAllText(c)).Single(Function(t) t.Contains("To: nominas@gmail.com") AndAlso t.Contains("Subject: Salida del sistema"))
        StringAssert.Contains("Salida del sistema de EMPRESA DE PRUEBA SA DE CV (empresa 1)", correo)
    End Sub

    ' Aguinaldo por fecha de ingreso (duro22) for department 00: every department's workers get their bonus.
    <Test>
    Public Sub M30_Departamento00SonTodos()
        Dim prog = PantallaPrincipalTests.Programa("M30q")
        File.WriteAllText(prog & "RECORD6.TXT", "0" & vbCrLf)
        Dim claves As String() = Nothing
        ' After the bonus, duro05 goes on to the payroll (duro15) and its print (duro17): closed as they show.
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro15)(Sub(d) claves = Leer(prog & "MOVNOM1.TXT").Select(Function(r) r.Substring(0, 4)).ToArray())
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro17)(Sub(d) Exit Sub)
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro22)(Sub(d)
                                                      d.Text1.Text = "151225"
                                                      d.Text2.Text = "00"
                                                      d.Text3.Text = "15"
                                                      d.Command1.PerformClick()
                                                  End Sub)
        Desde(Sub(f) f.nom9.PerformClick())
        Assert.IsFalse(Dialogos.Dijo("no Existe"), String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual({"0101", "0102", "0201"}, claves)
    End Sub

    ' Nomina de PTU (duro33) with a pay date that does not exist: refused once, and nothing previewed, printed or written;
    ' duro33 stays open for the date to be mended.
    <Test>
    Public Sub M31_FechaIncorrectaDetieneElPtu()
        Dim prog = PantallaPrincipalTests.Programa("M31q")
        Dim abierto = False
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro33)(Sub(d)
                                                      d.Text1.Text = "43200"
                                                      d.Text2.Text = "310925"
                                                      d.Command2.PerformClick()
                                                      abierto = d.Visible
                                                  End Sub)
        Desde(Sub(f) f.nom10.PerformClick())
        Assert.AreEqual({"La fecha esta incorrecta"}, Dialogos.Mensajes.ToArray())
        Assert.IsTrue(abierto)
        Assert.IsEmpty(Leer(prog & "MOVNOM1.TXT"))
        Assert.IsEmpty(Directory.GetFiles(prog, "duro33*"))
    End Sub

    ' Timbrador mensual (duro71) with an end date that does not exist: refused, and duro51 does not open; nor after
    ' two months cancelled. Neither leaves its busy marker.
    <Test>
    Public Sub M38_FechaIncorrectaNoAbreElTimbrado()
        Dim prog = PantallaPrincipalTests.Programa("M38q")
        Dim timbrado = False
        Dim d51 = PantallaPrincipalTests.AlMostrarse(Of Mironix.duro51)(Sub(d) timbrado = True)
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro71)(Sub(d)
                                                      d.Combo1.Text = "010925"
                                                      d.Combo2.Text = "310925"
                                                      d.Command8.PerformClick()
                                                      ' Two months, and the user cancels.
                                                      Dialogos.Responder("Cancel")
                                                      d.Combo2.Text = "051025"
                                                      d.Command8.PerformClick()
                                                  End Sub)
        Desde(Sub(f) f.rep10.PerformClick())
        d51.Stop()
        Assert.IsFalse(timbrado)
        Assert.AreEqual(2, Dialogos.Mensajes.Count, String.Join("|", Dialogos.Mensajes))
        Assert.AreEqual("La fecha esta incorrecta", Dialogos.Mensajes(0))
        Assert.IsEmpty(Directory.GetFiles(prog, "duro71*"))
    End Sub

    ' Representacion impresa (duro76): a path to a missing XML is reported, by Generar PDF and by the screen view
    ' (Command1), and leaves no busy marker, and the next
    ' Generar PDF, on a stamped receipt, makes its PDF.
    <Test>
    Public Sub M39_XmlQueNoExisteSeAvisaYElSiguientePdfSale()
        Dim prog = PantallaPrincipalTests.Programa("M39q")
        File.Copy(Path.Combine(Carpetas.Binarios, "..", "tests", "DatosH", "recibo-timbrado.xml"), prog & "0001_recibo.xml")
        Dim marcador = ""
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro76)(Sub(d)
                                                      d.Text1.Text = prog & "no_existe.xml"
                                                      d.Command5.PerformClick()
                                                      d.Command1.PerformClick()
                                                      marcador = String.Join(",", Directory.GetFiles(prog, "duro76*"))
                                                      If marcador <> "" Then Exit Sub
                                                      d.Text1.Text = prog & "0001_recibo.xml"
                                                      d.Command5.PerformClick()
                                                  End Sub)
        Desde(Sub(f) f.ToolStripMenuItem2.PerformClick())
        Assert.AreEqual("", marcador)
        Assert.AreEqual({"ARCHIVO NO ENCONTRADO", "ARCHIVO NO ENCONTRADO"}, Dialogos.Mensajes.Take(2))
        StringAssert.Contains("6F0C1C1E-2B55-4C5A-9D8E-0E1F2A3B4C5D", NominaPrueba.TextoPdf(prog & "0001_recibo.pdf"))
    End Sub
End Class
