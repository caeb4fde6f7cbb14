' The annual ISR calculation for the returns (job M33: duro29's Calculo Anual, Imprimir 2 and Archivo).
Imports System.Text.RegularExpressions

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CalculoAnualTests
    ' duro05's "Calculo Anual para Informativas" (duro29) on NominaPrueba's year, after the perceptions on screen (Pantalla).
    ' Calculo Anual lists each employee's taxable income of the year, its annual ISR by the shipped TAR325.TXT, the ISR
    ' withheld and the difference: 0101 108,000.00 -> 7,945.22 against 10,800.00, 2,854.78 in favour; 0102 147,000.00 ->
    ' 12,877.78 against 14,400.00, 1,522.22 in favour; 0201 180,000.00 -> 18,633.36 against 18,000.00, 633.36 to pay.
    ' Imprimir 2 prints the same, Archivo writes it to datosdim1.TXT.
    <Test>
    Public Sub M33_CalculoAnualEnPantallaImpresoYEnArchivo()
        Dim prog = InicioYEmpresasTests.Programa("M33m")
        NominaPrueba.AnioDePrueba(prog)
        File.WriteAllText(prog & "SUADOS1.TXT", "C:" & vbCrLf)
        Dim pantalla As New List(Of String)
        Dim titulo = ""
        Dim desde = Now
        ' The print preview is closed as a user would, once it has drawn its pages.
        Dim previo As New Timer With {.Interval = 200}
        AddHandler previo.Tick, Sub()
                                    For Each p In Application.OpenForms.OfType(Of PrintPreviewDialog)().ToList()
                                        If p.Tag Is Nothing Then p.Tag = False : AddHandler p.Document.EndPrint, Sub() p.Tag = True
                                        If CBool(p.Tag) Then p.Close()
                                    Next
                                End Sub
        previo.Start()
        PantallaPrincipalTests.AlMostrarse(Of Mironix.duro29)(Sub(d)
                                                      d.Button2.PerformClick()
                                                      d.Command10.PerformClick()
                                                      titulo = d.label7.Text & "|" & d.Label9.Text
                                                      pantalla.AddRange(d.List1.Items.Cast(Of String))
                                                      d.Command5.PerformClick()
                                                      d.Button3.PerformClick()
                                                  End Sub)
        Dim f = Mironix.My.MyProject.Forms.duro05
        f.Show()
        f.rep2.PerformClick()
        f.Close()
        previo.Stop()
        Dim anual = {"      " & "  108000.00    7945.22   10800.00       0.00    2854.78",
                     "      " & "  147000.00   12877.78   14400.00       0.00    1522.22",
                     "      " & "  180000.00   18633.36   18000.00     633.36       0.00",
                     "TOT=  " & "  435000.00   39456.36   43200.00     633.36    4377.00"}
        Assert.AreEqual("CALCULO ANUAL DEL 01/01/25 AL 31/12/25|      " & "    GRAVADO  ISR ANUAL ISR RETEN.    A CARGO    A FAVOR", titulo)
        CollectionAssert.IsSubsetOf(anual, pantalla, String.Join("|", pantalla))
        ' Pantalla's run before it leaves no line of its own behind (an empty period "01/01/25 A //").
        Assert.IsFalse(pantalla.Exists(Function(l) l.Contains("A //")), String.Join("|", pantalla))
        Dim archivo = File.ReadAllLines(prog & "datosdim1.TXT")
        Assert.AreEqual("CALCULO ANUAL DEL 01/01/25 AL 31/12/25", archivo(0))
        CollectionAssert.IsSubsetOf(anual, archivo)
        Dim pdf = Regex.Replace(NominaPrueba.Impreso(desde, "CALCULO ANUAL DEL 01/01/25 AL 31/12/25", 120), " +", " ")
        StringAssert.Contains("PERIODO GRAVADO ISR ANUAL ISR RETEN. A CARGO A FAVOR", pdf)
        StringAssert.Contains("0101 PEREZ LOPEZ ANA", pdf)
        StringAssert.Contains("01-01-25 A 31-12-25 108000.00 7945.22 10800.00 0.00 2854.78", pdf)
        StringAssert.Contains("01-01-25 A 31-12-25 180000.00 18633.36 18000.00 633.36 0.00", pdf)
        StringAssert.Contains("TOTAL = 435000.00 39456.36 43200.00 633.36 4377.00", pdf)
    End Sub

    ' Pantalla and Imprimir of the perceptions (duro29's Button2, Command2) lower each exempt cap of the year only by what
    ' that year's earlier payrolls exempted: with the UMA 113.14 in the records (column 313), a prima vacacional of
    ' 1,500.00 paid to 0102 in December 2024 leaves July's 600.00 exempt (under 15 UMA, 1,697.10), not 197.10 of it.
    <Test>
    Public Sub M33_PrimaDelAnioAnteriorNoBajaElTope()
        Dim prog = UtileriasTests.Principal("M33p")
        Dim nom = NominaPrueba.AnioDePrueba(prog).Select(Function(r) r.Substring(0, 312) & "  113.14" & r.Substring(320)).ToList()
        nom.Insert(12, NominaPrueba.Nomina("0102", "011224", "311224", "01", 0, 0, 95, 12, 1500, 313, 8, 113.14))
        NominaPrueba.Escribir(prog & "NOM251.TXT", 600, nom)
        Dim pantalla = ""
        Dim desde = Now
        BotonesYTeclasTests.DesdeElMenu(Of Mironix.duro29)(Function(m) m.rep2, Sub(d)
                                                                  d.Combo1.Text = "010125" : d.Combo2.Text = "311225"
                                                                  d.Button2.PerformClick()
                                                                  pantalla = String.Join(vbLf, d.List1.Items.Cast(Of String))
                                                                  d.Command2.PerformClick()
                                                              End Sub)
        StringAssert.Contains("0102 GARCIA RUIZ LUIS", pantalla)
        StringAssert.IsMatch("\n +146400\.00 +0\.00 +0\.00 +600\.00 ", pantalla)
        StringAssert.IsMatch("31-12-25 +146400\.00 +0\.00 +0\.00 +600\.00 ", NominaPrueba.Impreso(desde, "REPORTE DE PERCEPCIONES", 120))
    End Sub
End Class
