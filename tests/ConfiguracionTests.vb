' The settings screens (M20), the CFDI data of the company (M21) and this computer (M56).
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ConfiguracionTests
    ' A program folder with the settings files duro01 writes on its first start (window size and colours).
    Private Function Preparar(nombre As String) As String
        ' Carpetas.Preparar gives a folder path that every file name is appended to directly, so
        ' it ends in a separator; M56 trims that trailing "/" to compare it with what the screen
        ' shows.
        Dim prog = Carpetas.Preparar(nombre)
        File.WriteAllText(prog & "SIZE.TXT", " 1             1      ")
        File.WriteAllText(prog & "COLOR.TXT", "8404992       16777215      0             9408399       16777215      16777215      0             12632256" & vbCrLf)
        File.WriteAllText(prog & "MCIA.TXT", "1" & vbCrLf)
        Return prog
    End Function

    ' The settings files with the values duro01 and duro05 give them on the first start (company 1, year 2025).
    Private Sub Iniciales(prog As String)
        ' Each entry is "NAME=content" and becomes NAME.TXT holding the content plus a line break;
        ' for example "ISS25=1.8 35" writes ISS25.TXT with "1.8 35". Names ending in 1 or 25 are
        ' the company-1 and year-2025 files.
        For Each par In {"VACA=2 2", "VACA3=0", "SINDIC=0 0", "INDEM=3", "INFO=S", "INFO1=S", "HEXENT=2", "VERSUA=2", "INTIMSS=0",
                         "MON=0", "ISRMIN=N", "GRUPO=0", "CAJAHO=N", "FEDIA1=01012025", "ISS25=1.8 35", "SEG125=0", "SEG225=0", "SEG325=0", "SEG425=0",
                         "MIN125=0", "MIN225=0", "RETIMS1=0", "NOCOM1=0", "GRAEXE1=N", "TIMILI1=1", "PECATO1=N", "DIAREN1=1", "FINIQ1=3", "FALTAS=3", "FALTAS1=1",
                         "PERCEA1=PRE.ASIST   FESTIVO     GRATIFIC.   PRE.PUNT.   DESPE.      COMISION   .",
                         "PERCEB1=Premio Asistencia   Dia Festivo         Gratificaciones     Premio Puntualidad  Despensa            Comisiones         .",
                         "DEDUCA1=DES.PRE.    HERRAMIEN   DES.VALE    APO.CAJA    FONACOT2    UNIFORMES   PRE.CAJA   .",
                         "DEDUCB1=Descuento Prestamo  Herramienta         Descuento por Vale  Aport.Caja Ahorro   Fonacot2            Uniformes           Prest.Caja Ahorro  ."}
            ' Splitting at the first "=" makes i the length of the file name, and Substring(i + 1)
            ' keeps everything after it as the content.
            Dim i = par.IndexOf("="c)
            File.WriteAllText(prog & par.Substring(0, i) & ".TXT", par.Substring(i + 1) & vbCrLf)
        Next
        For Each firma In {"FIRMA1", "FIRMA2", "FIRMA3"}
            ' The signature files are fixed 120-character records with no line break;
            ' M20_FirmasCajaVaciaConservaSuLinea checks that this length survives a save.
            File.WriteAllText(prog & firma & ".TXT", New String(" "c, 120))
        Next
    End Sub

    ' Reads a file of numbers the way the print routines do (Input, one value after another).
    Private Function Numeros(archivo As String, cuantos As Integer) As Double()
        ' Dim v(cuantos - 1) gives exactly cuantos slots; with cuantos 0 the array is empty and
        ' the loop never runs.
        Dim v(cuantos - 1) As Double
        ' File number 9 is fixed, so it is closed before returning to let the next call open it
        ' again.
        FileSystem.FileOpen(9, archivo, OpenMode.Input)
        For i = 0 To cuantos - 1
            ' Each Input call takes the next value, whether it is separated by a space or a line
            ' break, so "2 3" read with cuantos 2 gives {2, 3}.
            FileSystem.Input(9, v(i))
        Next
        FileSystem.FileClose(9)
        Return v
    End Function

    <Test>
    Public Sub M20_LeyendaDeRecibosQuedaEnLeyenda1()
        Dim prog = Preparar("M20L")
        ' The legend file starts as six blank 65-character slots (390 characters); the screen has
        ' to overwrite only the second slot and keep the total length.
        File.WriteAllText(prog & "LEYENDA1.TXT", New String(" "c, 6 * 65))
        Dim f = Mironix.My.MyProject.Forms.duro59
        f.Show()
        f.Text2.Text = "Recibi de conformidad"
        f.Command2.PerformClick()
        ' Code page 1252 is single-byte, so the character count read here equals the byte length
        ' of the file.
        Dim datos = File.ReadAllText(prog & "LEYENDA1.TXT", Text.Encoding.GetEncoding(1252))
        Assert.AreEqual(6 * 65, datos.Length)
        ' Substring(65, 65) is the second slot, characters 66 to 130, padded with spaces to the
        ' full 65.
        Assert.AreEqual("Recibi de conformidad".PadRight(65), datos.Substring(65, 65))
    End Sub

    <Test>
    Public Sub M20_PremiosYDespensaQuedanEnSusArchivos()
        Dim prog = Preparar("M20P")
        For Each archivo In {"PREAS", "PREPU", "AYUTR"}
            ' With PREAS, PREPU and AYUTR at 10, PREASI and PREPUN at 0 and INCDESP at "S", the
            ' screen has to open with Option2 and Option5 selected.
            File.WriteAllText(prog & archivo & ".TXT", " 10 " & vbCrLf)
        Next
        File.WriteAllText(prog & "PREASI.TXT", " 0 " & vbCrLf)
        File.WriteAllText(prog & "PREPUN.TXT", " 0 " & vbCrLf)
        File.WriteAllText(prog & "INCDESP.TXT", "S" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro69
        f.Show()
        Assert.IsTrue(f.Option2.Checked)
        Assert.IsTrue(f.Option5.Checked)
        f.Text2.Text = "7.5"
        f.Option3.Checked = True
        f.Option6.Checked = True
        ' After the save only three files change: PREPU takes 7.5 from Text2, Option3 turns PREPUN
        ' from 0 to 1, and Option6 turns INCDESP from "S" to "N"; PREAS keeps 10 and PREASI keeps
        ' 0.
        f.Command2.PerformClick()
        Assert.AreEqual({10}, Numeros(prog & "PREAS.TXT", 1))
        Assert.AreEqual({7.5}, Numeros(prog & "PREPU.TXT", 1))
        Assert.AreEqual({0}, Numeros(prog & "PREASI.TXT", 1))
        Assert.AreEqual({1}, Numeros(prog & "PREPUN.TXT", 1))
        StringAssert.StartsWith("N", File.ReadAllText(prog & "INCDESP.TXT"))
    End Sub

    <Test>
    Public Sub M20_ReportesYEspaciosComparteLineasSinPisarse()
        Dim prog = Preparar("M20R")
        File.WriteAllText(prog & "LETRAS.TXT", "Courier New" & vbCrLf)
        File.WriteAllText(prog & "FONTS.TXT", "8.4 8.9 8.9 6.9 9.9 9.3 9.3 0 9 9.9" & vbCrLf)
        ' duro44 and duro50 both save into LINEAS.TXT, so these seed values let the test see which
        ' positions each screen rewrites.
        File.WriteAllText(prog & "LINEAS.TXT", "55 44 50 80 55 13 16 0 13 0 0 9.9" & vbCrLf)
        File.WriteAllText(prog & "LINEAS4.TXT", "5 9.9 11 3" & vbCrLf)
        Dim r = Mironix.My.MyProject.Forms.duro44
        r.Show()
        Assert.AreEqual("Courier New", r.Text1.Text)
        r.Text1.Text = "DejaVu Sans Mono"
        r.Text7.Text = "8.5"
        r.Option2.Checked = True
        r.Command2.PerformClick()
        Dim e = Mironix.My.MyProject.Forms.duro50
        e.Show()
        ' The seventh value of LINEAS.TXT (16) is the one duro50 loads into Text2.
        Assert.AreEqual("16", e.Text2.Text)
        e.Text2.Text = "20"
        e.Text8.Text = "4"
        e.Command2.PerformClick()
        StringAssert.StartsWith("DejaVu Sans Mono", File.ReadAllText(prog & "LETRAS.TXT"))
        ' Text7's 8.5 replaces only the sixth font size, which was 9.3.
        Assert.AreEqual(8.5, Numeros(prog & "FONTS.TXT", 10)(5))
        ' This is the seed with just two values changed: position 6 goes from 16 to 20 (duro50's
        ' Text2) and position 10 from 0 to 1 (duro44's Option2). Each screen kept the other's
        ' values.
        Assert.AreEqual({55, 44, 50, 80, 55, 13, 20, 0, 13, 0, 1, 9.9}, Numeros(prog & "LINEAS.TXT", 12))
        ' Text8 changes only the fourth value of LINEAS4.TXT, from 3 to 4.
        Assert.AreEqual({5, 9.9, 11, 4}, Numeros(prog & "LINEAS4.TXT", 4))
    End Sub

    <Test>
    Public Sub M21_DatosParaCfdiEnElRegistroQueLeeElTimbrado()
        Dim prog = Preparar("M21")
        ' A new company's record: 435 blank bytes, as duro05 leaves it.
        File.WriteAllText(prog & "CFCIA1.TXT", New String(" "c, 435))
        Dim f = Mironix.My.MyProject.Forms.duro77
        f.Show()
        Dim ruta = prog & "certificados/CSD_Emisor_de_prueba_con_un_nombre_largo.key"
        f.Text1.Text = "EKU9003173C9"
        f.Text3.Text = "ESCUELA KEMPER URGATE"
        f.Text5.Text = "JAL"
        f.Text7.Text = ruta
        f.Text14.Text = "NOM"
        f.Command2.PerformClick()
        ' The save grows the record from 435 to 778 bytes, the record length the Random read below
        ' opens it with.
        Assert.AreEqual(778, New FileInfo(prog & "CFCIA1.TXT").Length)
        ' Read as duro18.13 reads it.
        Dim e1 = New String(" "c, 778)
        FileSystem.FileOpen(9, prog & "CFCIA1.TXT", OpenMode.Random, , , 778)
        ' With StringIsFixedLength True, FileGet fills all 778 characters of e1 and expects no
        ' length prefix in the record.
        FileSystem.FileGet(9, e1, 1, True)
        FileSystem.FileClose(9)
        Assert.AreEqual("EKU9003173C9 ", Mid(e1, 1, 13))
        Assert.AreEqual("ESCUELA KEMPER URGATE", Trim(Mid(e1, 69, 100)))
        Assert.AreEqual("JAL", Trim(Mid(e1, 424, 35)))
        ' The key path is longer than 55 characters, so the first 55 are stored at 504 and the
        ' rest at 244; joining the two in that order and trimming gives the full path back.
        Assert.AreEqual(ruta, Trim(Mid(e1, 504, 55) & Mid(e1, 244, 55)))
        Assert.AreEqual("NOM", Trim(Mid(e1, 759, 20)))
        ' Opened again, the screen shows what it saved.
        f = Mironix.My.MyProject.Forms.duro77
        f.Show()
        Assert.AreEqual(ruta, f.Text7.Text)
        f.Close()
    End Sub

    <Test>
    Public Sub M56_MiComputadoraMuestraCarpetasDelPrograma()
        Dim prog = Preparar("M56")
        Dim f = Mironix.My.MyProject.Forms.duro25
        f.Show()
        Assert.AreEqual(prog.TrimEnd("/"c), f.TextBox1.Text)
        ' TextBox2 shows the same folder with a backslash added at the end, and Label1 shows two
        ' groups of one to four hex digits joined by a hyphen.
        Assert.AreEqual(prog.TrimEnd("/"c) & "\", f.TextBox2.Text)
        StringAssert.IsMatch("^[0-9A-F]{1,4}-[0-9A-F]{1,4}$", f.Label1.Text)
        f.Command3.PerformClick()
    End Sub

    <Test>
    Public Sub M20_VacacionesCambiaSuValorYConservaElOtro()
        Dim prog = Preparar("M20V")
        Iniciales(prog)
        Dim f = Mironix.My.MyProject.Forms.duro26
        f.Show()
        f.Option1.Checked = True
        f.RadioButton2.Checked = True
        f.Command3.PerformClick()
        ' Iniciales seeded VACA with "2 2": the options change the first value to 1, the second
        ' stays 2, and VACA3 goes from 0 to 1.
        Assert.AreEqual({1, 2}, Numeros(prog & "VACA.TXT", 2))
        Assert.AreEqual({1}, Numeros(prog & "VACA3.TXT", 1))
    End Sub

    <Test>
    Public Sub M20_SindicatoGuardaPorcentajeYConservaLaBase()
        Dim prog = Preparar("M20S")
        Iniciales(prog)
        ' Seeding "2 3" over the "0 0" from Iniciales gives a non-zero base, so the test can see
        ' that it is kept.
        File.WriteAllText(prog & "SINDIC.TXT", "2 3" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro27
        f.Show()
        f.Text12.Text = "1.5"
        f.Command2.PerformClick()
        ' Only the first value takes Text12's 1.5; the second keeps the 3.
        Assert.AreEqual({1.5, 3}, Numeros(prog & "SINDIC.TXT", 2))
    End Sub

    <Test>
    Public Sub M20_FirmasCajaVaciaConservaSuLinea()
        Dim prog = Preparar("M20F")
        Iniciales(prog)
        File.WriteAllText(prog & "FIRMA1.TXT", "Gerente General".PadRight(120))
        Dim f = Mironix.My.MyProject.Forms.duro38
        f.Show()
        f.Text1.Text = ""
        f.Text2.Text = "Contador"
        f.Command1.PerformClick()
        f.Close()
        Dim registro = File.ReadAllText(prog & "FIRMA1.TXT")
        Assert.AreEqual(120, registro.Length)
        ' The record is a 40-character first slot and the rest: an empty Text1 leaves "Gerente
        ' General" in place, and Contador fills from character 41, padded so the record stays 120
        ' characters with no line break.
        Assert.AreEqual("Gerente General".PadRight(40) & "Contador".PadRight(80), registro)
    End Sub

    <Test>
    Public Sub M20_ColoresQuedanComoLosLeeCadaPantalla()
        Dim prog = Preparar("M20C")
        Iniciales(prog)
        Dim f = Mironix.My.MyProject.Forms.duro40
        f.Show()
        ' What the colour dialog leaves in the first box.
        f.Text1.BackColor = Color.FromArgb(0, 128, 0)
        f.Command1.PerformClick()
        Dim colores = Numeros(prog & "COLOR.TXT", 8)
        ' ColorTranslator.ToOle gives the integer form COLOR.TXT stores; only the first position
        ' changes and the last keeps its seed value.
        Assert.AreEqual(ColorTranslator.ToOle(Color.FromArgb(0, 128, 0)), colores(0))
        Assert.AreEqual(12632256, colores(7))
        Dim otra = Mironix.My.MyProject.Forms.duro69
        File.WriteAllText(prog & "PREAS.TXT", "10" & vbCrLf)
        For Each archivo In {"PREPU", "AYUTR", "PREASI", "PREPUN"}
            File.WriteAllText(prog & archivo & ".TXT", "0" & vbCrLf)
        Next
        File.WriteAllText(prog & "INCDESP.TXT", "S" & vbCrLf)
        otra.Show()
        ' The second screen takes its background from the first value in COLOR.TXT. ToArgb
        ' compares only the colour value, because Color equality also compares names.
        Assert.AreEqual(Color.FromArgb(0, 128, 0).ToArgb(), otra.BackColor.ToArgb())
        otra.Close()
    End Sub

    ' White (a light colour, eight digits) chosen for the first and third boxes is saved with the other six.
    <Test>
    Public Sub M20_ColoresClarosSeGuardan()
        Dim prog = Preparar("M20B")
        Iniciales(prog)
        Dim f = Mironix.My.MyProject.Forms.duro40
        f.Show()
        f.Text1.BackColor = Color.White
        f.Text3.BackColor = Color.White
        f.Command1.PerformClick()
        ' Positions 0 and 2 become 16777215, the same value white already has in positions 1, 4
        ' and 5; positions 3, 6 and 7 keep their seeds.
        Assert.AreEqual({16777215, 16777215, 16777215, 9408399, 16777215, 16777215, 0, 12632256}, Numeros(prog & "COLOR.TXT", 8))
    End Sub

    <Test>
    Public Sub M20_ImssEnLosArchivosDelAnioDeLaEmpresa()
        Dim prog = Preparar("M20I")
        Iniciales(prog)
        Dim f = Mironix.My.MyProject.Forms.duro66
        f.Show()
        f.Text3.Text = "20.4"
        f.Text24.Text = "113.14"
        f.Command2.PerformClick()
        ' The percentage is stored as typed in SEG125.TXT, the year-2025 file from Iniciales.
        Assert.AreEqual({20.4}, Numeros(prog & "SEG125.TXT", 1))
        ' The UMA is stored multiplied by 100 as a whole number: 113.14 becomes 11314.
        Assert.AreEqual({11314}, Numeros(prog & "MIN225.TXT", 1))
    End Sub

    ' The UMA box left empty: Grabar saves nothing, not the percentages without the UMA, and raises no error.
    <Test>
    Public Sub M20_ImssSinUmaNoGuardaAMedias()
        Dim prog = Preparar("M20U")
        Iniciales(prog)
        ' A non-zero UMA already on file shows whether a blank box overwrites it; SEG125 has to
        ' keep its 0 even though Text3 holds 20.4.
        File.WriteAllText(prog & "MIN225.TXT", "11314" & vbCrLf)
        Dim f = Mironix.My.MyProject.Forms.duro66
        f.Show()
        f.Text3.Text = "20.4"
        f.Text24.Text = ""
        f.Command2.PerformClick()
        f.Close()
        Assert.AreEqual({0}, Numeros(prog & "SEG125.TXT", 1))
        Assert.AreEqual({11314}, Numeros(prog & "MIN225.TXT", 1))
    End Sub

    <Test>
    Public Sub M20_VariosSoloAceptaUnPacDel1Al4()
        Dim prog = Preparar("M20T")
        Iniciales(prog)
        Dim f = Mironix.My.MyProject.Forms.duro68
        f.Show()
        f.Text1.Text = "2"
        f.Command3.PerformClick()
        ' Iniciales seeded TIMILI1 with 1, so reading 2 proves the save happened.
        Assert.AreEqual({2}, Numeros(prog & "TIMILI1.TXT", 1))
        f = Mironix.My.MyProject.Forms.duro68
        f.Show()
        f.Text1.Text = "7"
        f.Command3.PerformClick()
        ' Seven is outside 1 to 4, so the file keeps the 2 from the first save.
        Assert.AreEqual({2}, Numeros(prog & "TIMILI1.TXT", 1))
    End Sub

    <Test>
    Public Sub M20_PercepcionesEnSuColumnaYFiniquitoSolo3o6()
        Dim prog = Preparar("M20D")
        Iniciales(prog)
        Dim f = Mironix.My.MyProject.Forms.duro70
        f.Show()
        f.Text2.Text = "BONO"
        f.Text27.Text = "5"
        f.Command2.PerformClick()
        Dim percea = File.ReadAllLines(prog & "PERCEA1.TXT")(0)
        ' The line is six 12-character fields (72 characters); BONO goes into the second field,
        ' which starts at column 13, and the length does not change.
        Assert.AreEqual(72, percea.Length)
        Assert.AreEqual("BONO     ", Mid(percea, 13, 9))
        ' Text27's 5 is neither 3 nor 6, so FINIQ1 keeps the seeded 3.
        Assert.AreEqual({3}, Numeros(prog & "FINIQ1.TXT", 1))
    End Sub
End Class

