' Reports and utilities (jobs M40-M55), on a year of payrolls written by NominaPrueba.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ReportesTests
    Private WithEvents reloj As Timer
    Private abierto As DateTime
    Private dibujado As Boolean
    ' What the text viewer duro63 showed, the last time it opened.
    Private visto As String

    ' Closes the print preview once it has drawn its pages (the PrintPage handler runs while it draws, until EndPrint).
    Private Sub CerrarPrevio(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms
            If TypeOf f Is PrintPreviewDialog Then
                Dim previo = CType(f, PrintPreviewDialog)
                If abierto = Nothing Then
                    abierto = Now
                    dibujado = False
                    AddHandler previo.Document.EndPrint, Sub() dibujado = True
                End If
                If dibujado OrElse (Now - abierto).TotalSeconds > 20 Then abierto = Nothing : f.Close() : Exit For
            ElseIf TypeOf f Is Mironix.duro63 AndAlso f.Visible Then
                visto = CType(f, Mironix.duro63).RichTextBox1.Text
                f.Close()
                Exit For
            End If
        Next
    End Sub

    ' The lines of a list box, one text.
    Private Function Lineas(l As ListBox) As String
        Dim t As New Text.StringBuilder
        For Each i In l.Items
            t.AppendLine(CStr(i))
        Next
        Return t.ToString()
    End Function

    <SetUp>
    Public Sub Iniciar()
        visto = Nothing
        reloj = New Timer With {.Interval = 200}
        reloj.Start()
    End Sub

    <TearDown>
    Public Sub Terminar()
        reloj.Stop()
    End Sub

    Private Function Impreso(desde As DateTime, titulo As String) As String
        Return NominaPrueba.Impreso(desde, titulo, 60)
    End Function

    <Test>
    Public Sub M40_AcumuladosImpresoEnArchivoYEnPantalla()
        Dim prog = Carpetas.Preparar("M40")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro28
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Combo3.Text = "A"
        Dim desde = Now
        f.Command2.PerformClick()
        Dim pdf = Impreso(desde, "ACUMULADO DE PERCEPCIONES")
        f.Command7.PerformClick()
        Dim archivo = visto
        f.Command4.PerformClick()
        Dim pantalla = Lineas(f.List1)
        f.Close()
        StringAssert.Contains("ACUMULADO DE PERCEPCIONES", pdf)
        StringAssert.Contains("432000.00", pdf)
        ' Text export (DATOS<cia>.TXT in duro63): the year's sueldo, ISR and IMSS.
        StringAssert.IsMatch("TOTAL .* 432000\.00 .* 43200\.00 +10800\.00", archivo)
        ' Deductions on screen and the monthly IMPNOM file.
        StringAssert.Contains("TOTALES =         0.00 10800.00 43200.00", pantalla)
        StringAssert.Contains("|PEREZ LOPEZ ANA|108000|", Leer(prog & "IMPNOM1.TXT"))
    End Sub

    ' The text of a data file the program wrote.
    Private Function Leer(archivo As String) As String
        Return File.ReadAllText(archivo, Text.Encoding.GetEncoding(1252))
    End Function

    ' A field of an employee's MSTNOM record (columns from 1).
    Private Function Maestro(prog As String, clave As String, col As Integer, ancho As Integer) As String
        For Each r In System.Text.RegularExpressions.Regex.Split(Leer(prog & "MSTNOM1.TXT"), "(?<=\G.{600})")
            If r.StartsWith(clave) Then Return r.Substring(col - 1, ancho).Trim()
        Next
        Return Nothing
    End Function

    <Test>
    Public Sub M41_AcumuladoDeUnConceptoEnPantallaEImpreso()
        Dim prog = Carpetas.Preparar("M41")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro54
        f.Show()
        f.Combo1.SelectedIndex = 15   ' 16 Sueldo
        f.Combo2.Text = "010125"
        f.Combo3.Text = "311225"
        f.Combo4.Text = "A"
        f.Button1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        ' The employee's name comes from MSTNOM: its record buffer must be sized before FileGet reads it.
        StringAssert.Contains("0102 GARCIA RUIZ LUIS", pantalla)
        StringAssert.Contains("SUB-TOTAL                                   144000.00", pantalla)
        StringAssert.Contains("TOTAL                                       432000.00", pantalla)
        Assert.IsFalse(Dialogos.Dijo("NO EXISTE"))
        StringAssert.Contains("SUB-TOTAL                                   180000.00", Impreso(desde, "REPORTE DE CONCEPTOS DE NOMINA"))
    End Sub

    ' One amount of a concept in 0102's July payroll (22, vacations, is already there): its row, sub-total and total,
    ' on screen and on paper. The print showed concept 06's row with the IMSS amount, blanked concept 47, and added
    ' the preview's days of concept 22 to its printed total.
    <TestCase(5, 329, 8, 150, "150\.00")>
    <TestCase(21, 47, 12, 2400, "2400\.00\s+6\.000\s+6\.000")>
    <TestCase(46, 473, 8, 500, "500\.00")>
    Public Sub M41_ElConceptoIgualEnPantallaYEnPapel(indice As Integer, columna As Integer, ancho As Integer, importe As Double, esperado As String)
        Dim prog = Carpetas.Preparar("M41c" & indice)
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom(18) = nom(18).Substring(0, columna - 1) & Right(Space(ancho) & importe.ToString("0.00", Globalization.CultureInfo.InvariantCulture), ancho) &
                  nom(18).Substring(columna - 1 + ancho)
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro54
        f.Show()
        f.Combo1.SelectedIndex = indice
        f.Combo2.Text = "010125"
        f.Combo3.Text = "311225"
        f.Combo4.Text = "A"
        f.Button1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        Dim papel = Impreso(desde, "REPORTE DE CONCEPTOS DE NOMINA")
        For Each linea In {"310725 +", "SUB-TOTAL +", "(?m)^ *TOTAL +"}
            StringAssert.IsMatch(linea & esperado, pantalla)
            StringAssert.IsMatch(linea & esperado, papel)
        Next
    End Sub

    <Test>
    Public Sub M42_VacacionesPagadasEnElEjercicio()
        Dim prog = Carpetas.Preparar("M42")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro36
        f.Show()
        f.Combo2.Text = "010125"
        f.Combo3.Text = "311225"
        f.Combo4.Text = "A"
        f.Button1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        StringAssert.Contains("01            010725    310725", pantalla)
        StringAssert.Contains("TOTAL                                         2400.00       6.000", pantalla)
        ' The printed report takes the company lock with a 5-byte record and copies the year into NOMAS (600-byte records).
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"))
        StringAssert.Contains("2400.00", Impreso(desde, "REPORTE DE VACACIONES"))
    End Sub

    ' A vacation paid with no day divisor in columns 213-220 (0201's August) adds its amount but no days: no Infinity
    ' in its line, the sub-total or the total, on screen and on paper.
    <Test>
    Public Sub M42_VacacionSinDivisorDeDias()
        Dim prog = Carpetas.Preparar("M42b")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom.Insert(32, NominaPrueba.Nomina("0201", "150825", "310825", "02", 0, 0, 47, 12, 1000.0))
        NominaPrueba.Escribir(prog & "NOM" & NominaPrueba.Anio & NominaPrueba.Cia & ".TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro36
        f.Show()
        f.Combo2.Text = "010125"
        f.Combo3.Text = "311225"
        f.Combo4.Text = "A"
        f.Button1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        StringAssert.IsMatch("\n02 +150825 +310825 +0 +1000\.00 +0\.000 +0\.000", pantalla)
        StringAssert.IsMatch("SUB-TOTAL +1000\.00 +0\.000 +0\.000", pantalla)
        StringAssert.IsMatch("\n +TOTAL +3400\.00 +6\.000 +6\.000", pantalla)
        StringAssert.IsMatch("\n +TOTAL +3400\.00 +6\.000 +6\.000", Impreso(desde, "3400.00"))
    End Sub

    <Test>
    Public Sub M43_ResumenParaPolizaImpresoYEnArchivo()
        ' The data folder is not the program folder: LETRAS, FONTS and LINEAS must be read from the data folder.
        Dim prog = Carpetas.Preparar("M43")
        Dim datos = prog & "datos/"
        Directory.CreateDirectory(datos)
        File.WriteAllText(prog & "PATH5.TXT", """" & datos.TrimEnd("/"c) & "\""" & vbCrLf)
        NominaPrueba.AnioDePrueba(datos)
        Dim f = Mironix.My.MyProject.Forms.duro39
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        Dim desde = Now
        f.Command8.PerformClick()
        f.Close()
        StringAssert.Contains("TOTAL PERCEPCIONES             435000.00", visto)
        StringAssert.Contains("TOTAL DEDUCCIONES               61200.00", visto)
        Dim pdf = Impreso(desde, "RESUMEN GLOBAL PARA POLIZA")
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"))
        StringAssert.Contains("RESUMEN GLOBAL PARA POLIZA CONTABLE", pdf)
        StringAssert.Contains("373800.00", pdf)
    End Sub

    ' Enter in a valid final date goes on to Imprimir, as Enter in the initial date goes on to the final one.
    <Test>
    Public Sub M43_EnterEnLaFechaFinalPasaAImprimir()
        Dim prog = Carpetas.Preparar("M43e")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro39
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Combo2.Focus()
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Combo2, {New KeyPressEventArgs(ChrW(13))})
        Dim foco = f.ActiveControl.Name
        f.Close()
        Assert.AreEqual("Command8", foco, String.Join("|", Dialogos.Mensajes))
    End Sub

    ' A one-digit department (Text3 "1") is department 01: the summary takes its employees 0101 and 0102, sueldo
    ' 252,000.00 plus 0102's vacations and premium, 3,000.00.
    <Test>
    Public Sub M43_ResumenDeUnDepartamentoDeUnDigito()
        Dim prog = Carpetas.Preparar("M43d")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro39
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Text3.Text = "1"
        f.Command8.PerformClick()
        f.Close()
        StringAssert.Contains("TOTAL PERCEPCIONES             255000.00", visto, String.Join("|", Dialogos.Mensajes))
    End Sub

    <Test>
    Public Sub M44_ConstanciasDeRetencion()
        Dim prog = Carpetas.Preparar("M44")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro30
        f.Show()
        f.Button1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        StringAssert.Contains("TOTAL DE PERCEPCIONES PAGADAS                      180000.00", pantalla)
        StringAssert.Contains("IMPUESTO RETENIDO Y ENTERADO                        18000.00", pantalla)
        StringAssert.Contains("180000.00", Impreso(desde, "CONSTANCIA DE PERCEPCIONES"))
    End Sub

    <Test>
    Public Sub M45_SaldosDeCajaDeAhorro()
        Dim prog = Carpetas.Preparar("M45")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro31
        f.Show()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command1.PerformClick()
        f.Close()
        ' On opening, the savings in MSTNOM are recomputed from the year's contributions (CAJAHO.TXT "N").
        StringAssert.Contains("0201 SOTO DIAZ EVA", pantalla)
        StringAssert.Contains("7200.00", pantalla)
        Assert.AreEqual("3000.00", Maestro(prog, "0201", 227, 8))
        StringAssert.Contains("SALDOS DE EMPLEADOS", Impreso(desde, "SALDOS DE EMPLEADOS"))
    End Sub

    <Test>
    Public Sub M46_CatalogoDeNominasArchivoYVisor()
        Dim prog = Carpetas.Preparar("M46")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro32
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        Dim desde = Now
        f.Command2.PerformClick()
        Dim pdf = Impreso(desde, "CATALAGO DE NOMINAS")
        f.Command4.PerformClick()
        f.Close()
        ' The export takes the company lock first (a 5-byte record): it must not report the company busy.
        Assert.IsFalse(Dialogos.Dijo("Otro usuario"))
        StringAssert.Contains("01-07-25 A 31-07-25 01        ADMINISTRACION                    21000.00", visto)
        StringAssert.Contains("01-12-25 A 31-12-25 02        PRODUCCION                        15000.00", Leer(prog & "CATALOGO1.TXT"))
        StringAssert.Contains("21000.00", pdf)
    End Sub

    ' 0101's only payroll pays nothing, so its net is zero: the accumulated payrolls still go on to 0102 and 0201,
    ' on screen and on paper.
    <Test>
    Public Sub M46_EmpleadoConNetoCeroNoCortaElAcumulado()
        Dim prog = Carpetas.Preparar("M46b")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom.RemoveRange(1, 11)
        nom(0) = NominaPrueba.Nomina("0101", "010125", "310125", "01", 0, 0)
        NominaPrueba.Escribir(prog & "NOM" & NominaPrueba.Anio & NominaPrueba.Cia & ".TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro32
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Button1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command6.PerformClick()
        f.Close()
        StringAssert.Contains("0201 SOTO DIAZ EVA", pantalla)
        StringAssert.IsMatch("TOTAL EMPLEADOS = +3", pantalla)
        StringAssert.IsMatch("TOTAL EMPLEADOS = +3", Impreso(desde, "ACUMULADO DE PERCEPCIONES"))
    End Sub

    ' 0101's payroll of 1-15 January pays nothing, so that period of department 01 nets zero: the catalogue of payrolls
    ' still goes on to the later periods and the year's net, on screen (Pantalla) and on paper (Imprimir).
    <Test>
    Public Sub M46_PeriodoConNetoCeroNoCortaElCatalogo()
        Dim prog = Carpetas.Preparar("M46c")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom.Insert(0, NominaPrueba.Nomina("0101", "010125", "150125", "01", 0, 0))
        NominaPrueba.Escribir(prog & "NOM" & NominaPrueba.Anio & NominaPrueba.Cia & ".TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro32
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Button2.PerformClick()
        Dim pantalla = Lineas(f.List1)
        Dim desde = Now
        f.Command2.PerformClick()
        f.Close()
        StringAssert.IsMatch("01-12-25 AL 31-12-25 +02 .*PRODUCCION", pantalla)
        StringAssert.Contains("373800.00", pantalla)
        StringAssert.Contains("01/12/25 AL 31/12/25", Impreso(desde, "CATALAGO DE NOMINAS"))
    End Sub

    <Test>
    Public Sub M47_IntegracionDeSalarioImpresaYActualizada()
        Dim prog = Carpetas.Preparar("M47")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro34
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        Dim desde = Now
        f.Command2.PerformClick()
        Dim pdf = Impreso(desde, "INTEGRACION DE SALARIO")
        f.Command6.PerformClick()
        f.Close()
        StringAssert.Contains("INTEGRACION DE SALARIO", pdf)
        StringAssert.Contains("NUMERO DE EMPLEADOS =   3", pdf)
        Assert.IsTrue(Dialogos.Dijo("Se genero Archivo idse1.TXT"))
        ' The new integrated salary in MSTNOM: the daily salary plus at least the aguinaldo's share (300.00 x 15 / 365 = 12.33).
        Assert.GreaterOrEqual(Val(Maestro(prog, "0101", 61, 12)), 312.33)
        Assert.Less(Val(Maestro(prog, "0101", 61, 12)), 330)
    End Sub

    <Test>
    Public Sub M48_ReportesDeImssEnArchivoYVisor()
        Dim prog = Carpetas.Preparar("M48")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro43
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Command7.PerformClick()
        Dim reims1 = visto
        f.Button1.PerformClick()
        f.Button2.PerformClick()
        f.Button3.PerformClick()
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("EL ARCHIVO REIMS11.TXT SE GUARDO"))
        StringAssert.Contains("0201  SOTO DIAZ EVA", reims1)
        StringAssert.Contains("180000.00", reims1)
        ' The other three listings: the year's sueldo and vacations in their totals.
        StringAssert.IsMatch("TOTAL +1260\.000 .* 432000\.00 ", Leer(prog & "REIMS21.TXT"))
        StringAssert.IsMatch("TOTAL .* 432000\.00 .* 2400\.00", Leer(prog & "REIMS31.TXT"))
        Assert.IsTrue(Dialogos.Dijo("EL ARCHIVO REIMS41.TXT SE GUARDO"))
    End Sub

    ' REIMS1 of payrolls whose key (0202) is not in the master: their lines carry a blank name, IMSS number and CURP,
    ' not those of the employee listed before them (0201's IMSS number 12345678903).
    <Test>
    Public Sub M48_ReimsDeUnaClaveQueNoExisteNoLlevaDatosDeOtro()
        Dim prog = Carpetas.Preparar("M48c")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom.Add(NominaPrueba.Nomina("0202", "010125", "310125", "02", 30, 9000))
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro43
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Command7.PerformClick()
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("LA CLAVE 0202 NO EXISTE"), String.Join("|", Dialogos.Mensajes))
        Dim lineas = Leer(prog & "REIMS11.TXT").Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Dim linea = lineas.First(Function(l) l.StartsWith("""0202"))
        StringAssert.DoesNotContain("12345678903", linea)
    End Sub

    ' REIMS4 (Button3) of the week from 27/12/1999 to 02/01/2000 (exercise 2000): each period date is printed with its own
    ' century, the final one in 2000, not in the initial one's 1900.
    <Test>
    Public Sub M48_Reims4ConCadaFechaEnSuSiglo()
        Dim prog = Carpetas.Preparar("M48s")
        NominaPrueba.AnioDePrueba(prog)
        File.WriteAllText(prog & "FEDIA1.TXT", "01012000" & vbCrLf)
        NominaPrueba.Escribir(prog & "NOM001.TXT", 600, {NominaPrueba.Nomina("0101", "271299", "020100", "01", 7, 2100)})
        Dim f = Mironix.My.MyProject.Forms.duro43
        f.Show()
        f.Combo1.Text = "010100"
        f.Combo2.Text = "311200"
        f.Button3.PerformClick()
        f.Close()
        StringAssert.Contains(" 27/12/1999 02/01/2000 ", Leer(prog & "REIMS41.TXT"), String.Join("|", Dialogos.Mensajes))
    End Sub

    ' REIMS3 (Button2) with a payroll whose vacation premium (columns 71-82) is blank, as 0.00: the listing is saved with
    ' the year's totals.
    <Test>
    Public Sub M48_Reims3ConLaPrimaVacacionalEnBlanco()
        Dim prog = Carpetas.Preparar("M48p")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom(0) = nom(0).Substring(0, 70) & Space(12) & nom(0).Substring(82)
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro43
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Button2.PerformClick()
        f.Close()
        StringAssert.IsMatch("TOTAL .* 432000\.00 .* 2400\.00", Leer(prog & "REIMS31.TXT"))
    End Sub

    ' REIMS4 (Button3) with a payroll whose vacation premium (columns 71-82) is blank, as 0.00: the listing is saved.
    <Test>
    Public Sub M48_Reims4ConLaPrimaVacacionalEnBlanco()
        Dim prog = Carpetas.Preparar("M48q")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom(0) = nom(0).Substring(0, 70) & Space(12) & nom(0).Substring(82)
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro43
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Button3.PerformClick()
        f.Close()
        Assert.IsTrue(Dialogos.Dijo("EL ARCHIVO REIMS41.TXT SE GUARDO"), String.Join("|", Dialogos.Mensajes))
        StringAssert.Contains("TOTAL", Leer(prog & "REIMS41.TXT"))
    End Sub

    <Test>
    Public Sub M49_DesgloceDeRemuneraciones()
        Dim prog = Carpetas.Preparar("M49")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro64
        f.Show()
        f.Combo1.Text = "010125"
        f.Combo2.Text = "311225"
        f.Button1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        f.Close()
        ' Daily salaries of 300.00 to 500.00 are 1 to 3 minimum wages (278.80).
        StringAssert.Contains("TRABAJADORES             0.00          3.00          0.00          0.00          0.00", pantalla)
        StringAssert.Contains("432000.00", pantalla)
    End Sub

    <Test>
    Public Sub M50_CatalogoDeEmpleadosEnArchivoYVisor()
        Dim prog = Carpetas.Preparar("M50")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro41
        f.Show()
        f.Command1.PerformClick()
        f.Close()
        StringAssert.Contains("0102  GARCIA RUIZ LUIS", visto)
        StringAssert.Contains("NUMERO DE EMPLEADOS =  3", visto)
        StringAssert.Contains("SODE820303", Leer(prog & "EMPLEAD1.TXT"))
    End Sub

    <Test>
    Public Sub M52_CalculoAnualPersonasFisicas()
        Dim prog = Carpetas.Preparar("M52")
        NominaPrueba.Empresa(prog)
        ' Annual ISR tariff (lower limit, upper limit, fixed fee, rate %), 48-byte records as duro10 keeps them.
        Dim tarifa = {"0.01 8952.49 0.00 1.92", "8952.50 75984.55 171.88 6.40", "75984.56 133536.07 4461.94 10.88",
                      "133536.08 155229.80 10723.55 16.00", "155229.81 999999999.00 14194.54 17.92"}
        NominaPrueba.Escribir(prog & "TAR325.TXT", 48, tarifa.Select(Function(t) String.Concat(t.Split(" "c).Select(Function(c) Right(Space(12) & c, 12)))))
        Dim f = Mironix.My.MyProject.Forms.duro73
        f.Show()
        f.Text1.Text = "144000"
        f.Text3.Text = "0"
        f.Command1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        f.Close()
        ' (144,000.00 - 133,536.08) x 16% + 10,723.55 = 12,397.77 (cents cut).
        StringAssert.Contains("12397.77", pantalla)
    End Sub

    ' An income of 0, below the tariff's first lower limit, matches no record: no tax, not the last record's rate on
    ' an income less its lower limit (a large negative tax).
    <Test>
    Public Sub M52_IngresoBajoElPrimerLimiteNoPagaImpuesto()
        Dim prog = Carpetas.Preparar("M52b")
        NominaPrueba.Empresa(prog)
        Dim tarifa = {"0.01 8952.49 0.00 1.92", "8952.50 999999999.00 171.88 6.40"}
        NominaPrueba.Escribir(prog & "TAR325.TXT", 48, tarifa.Select(Function(t) String.Concat(t.Split(" "c).Select(Function(c) Right(Space(12) & c, 12)))))
        Dim f = Mironix.My.MyProject.Forms.duro73
        f.Show()
        f.Text1.Text = "0"
        f.Text3.Text = "0"
        f.Command1.PerformClick()
        Dim pantalla = Lineas(f.List1)
        f.Close()
        StringAssert.IsMatch("^ +0\.00 ", pantalla)
    End Sub

    <Test>
    Public Sub M53_RecuperarSalariosYPromedios()
        Dim prog = Carpetas.Preparar("M53")
        NominaPrueba.AnioDePrueba(prog)
        ' 0101's salaries in MSTNOM are older than the ones its payrolls carry (300.00 and 315.50).
        Dim anterior = Leer(prog & "MSTNOM1.TXT")
        File.WriteAllText(prog & "MSTNOM1.TXT", NominaPrueba.Empleado("0101", "PEREZ$LOPEZ$ANA", "PELA800101", "12345678901", 250, 260, "010120", "01") &
                          anterior.Substring(600), Text.Encoding.GetEncoding(1252))
        Dim f = Mironix.My.MyProject.Forms.duro06
        f.Show()
        f.Combo1.Text = "010125" : f.Combo2.Text = "311225" : f.Combo3.Text = "A"
        f.Command6.PerformClick()
        f.Close()
        Assert.AreEqual("300.00", Maestro(prog, "0101", 49, 12))
        Assert.AreEqual("315.50", Maestro(prog, "0101", 61, 12))
        Dim g = Mironix.My.MyProject.Forms.duro07
        g.Show()
        g.Combo1.Text = "010125" : g.Combo2.Text = "311225" : g.Combo3.Text = "A"
        g.Command10.PerformClick()
        g.Close()
        ' 108,000.00 of sueldo over 420 days (30 a month and the 5 rest days of each).
        Assert.AreEqual("257.14", Maestro(prog, "0101", 344, 8))
    End Sub

    <Test>
    Public Sub M53_EnterEnLaFechaFinalNoFalla()
        Dim prog = Carpetas.Preparar("M53b")
        NominaPrueba.AnioDePrueba(prog)
        Dim metodo = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        For Each f As Form In {Mironix.My.MyProject.Forms.duro06, Mironix.My.MyProject.Forms.duro07}
            f.Show()
            Dim combo2 = CType(f.GetType().GetProperty("Combo2").GetValue(f), ComboBox)
            combo2.Text = "311225"
            Assert.DoesNotThrow(Sub() metodo.Invoke(combo2, {New KeyPressEventArgs(ChrW(13))}))
            f.Close()
        Next
    End Sub

    <Test>
    Public Sub M54_SumarAportacionesDeCajaDeAhorro()
        Dim prog = Carpetas.Preparar("M54")
        NominaPrueba.AnioDePrueba(prog)
        Dim f = Mironix.My.MyProject.Forms.duro47
        f.Show()
        f.Combo1.Text = "010125" : f.Combo2.Text = "311225" : f.Combo3.Text = "A"
        f.Command10.PerformClick()
        Dim pantalla = Lineas(f.List1)
        f.Close()
        StringAssert.Contains("0102 GARCIA RUIZ LUIS                          0.00  2400.00", pantalla)
        Assert.AreEqual("2400.00", Maestro(prog, "0102", 227, 8))
    End Sub

    ' A payroll key that is not in MSTNOM (0150, between 0102 and 0201): its contributions go to no one, neither to
    ' the record the search stopped at nor to a copy of it at the end.
    <Test>
    Public Sub M54_ClaveQueNoEstaEnElMaestroNoSumaAOtro()
        Dim prog = Carpetas.Preparar("M54b")
        Dim nom = NominaPrueba.AnioDePrueba(prog)
        nom.Insert(24, NominaPrueba.Nomina("0150", "010125", "310125", "01", 30, 6000, 353, 8, 100))
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Dim f = Mironix.My.MyProject.Forms.duro47
        f.Show()
        f.Combo1.Text = "010125" : f.Combo2.Text = "311225" : f.Combo3.Text = "A"
        f.Command10.PerformClick()
        f.Close()
        Assert.AreEqual(1800, Leer(prog & "MSTNOM1.TXT").Length)
        Assert.AreEqual("1800.00", Maestro(prog, "0101", 227, 8))
        Assert.AreEqual("2400.00", Maestro(prog, "0102", 227, 8))
        Assert.AreEqual("3000.00", Maestro(prog, "0201", 227, 8))
    End Sub
End Class
