' Prints payroll receipts, one page per PrintPage call. It reads layout and filter settings from
' small text files, then scans fixed-width 600-character payroll records and keeps those that
' match a department and shift or an employee key. For each kept record it draws a header,
' employee data, side-by-side earnings and deductions, totals and a net amount, and writes a
' plain-text copy of most lines to channel 7. Control moves between labeled blocks by GoTo, so
' every block shares the same local variables and lists. RC1 and FIKU are not local and keep their
' values between calls, which lets each page resume after the last receipt printed. One footer
' path binary-searches a history file to sum earlier savings contributions.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page per call and re-reads every settings file and reopens every data file each
    ''' time. When no employee key filter is set and modoIndividual is not 1, the page ends after
    ''' two receipts for Val(tipoRecibo) 1 or 3 and after three otherwise. The count is kept in the
    ''' local recibosContados, which starts at zero on each call.
    ''' </summary>
    Private Sub imprimir9(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim claveFiltro As String = REG1
        Dim ahorroAcumulado2 As String
        Dim ahorroPrevio2 As Double
        Dim fechaAntiguedad As String
        Dim fondoAhorro2 As String
        Dim fechaReingreso As String
        Dim fechaCorte As String
        Dim tipoFondo2 As Object
        Dim ahorroAcumulado1 As String
        Dim ahorroPrevio1 As Double
        Dim cifra As String
        Dim primaAntiguedad As String
        Dim indemnizacion20 As String
        Dim indemnizacion90 As String
        Dim salarioIntegrado As String
        Dim salarioDiario As String
        Dim infonavit As String
        Dim isr As String
        Dim septimoDiaVac As String
        Dim septimoDia As String
        Dim importeDeduc5 As String
        Dim imss As String
        Dim sueldo As String
        Dim fondoAhorro1 As String
        Dim subsidioEmpleo As String
        Dim importeDeduc6 As String
        Dim imssAdicional As String
        Dim importeDeduc4 As String
        Dim importeDeduc7 As String
        Dim importeDeduc3 As String
        Dim tiempoExtra As String
        Dim importeDeduc2 As String
        Dim ptu As String
        Dim importePercep6 As String
        Dim importePercep4 As String
        Dim importePercep2 As String
        Dim importePercep1 As String
        Dim primaVacacional As String
        Dim importePercep5 As String
        Dim fonacot As String
        Dim importeDeduc1 As String
        Dim primaDominical As String
        Dim subsidioCalculado As String
        Dim aguinaldo As String
        Dim importeVacaciones As String
        Dim importePercep3 As String
        Dim horasTriples As String
        Dim horasDobles As String
        Dim diasTrabajados As String
        Dim minutosTrabajados As String
        Dim horasTrabajadas As String
        Dim bandera As Double
        Dim encabezadoHecho As Double
        Dim recibosHoja As Double
        Dim fechaFinal As String
        Dim fechaInicial As String
        Dim nombreDepto As String
        Dim regDepto As Double
        Dim depto As String
        Dim fechaDia As String
        Dim tipoRecibo As String
        Dim tipoFondo As Double
        Dim compania As String
        Dim linea1 As Double
        Dim linea2 As Double
        Dim linea3 As Double
        Dim linea4 As Double
        Dim linea5 As Double
        Dim linea6 As Double
        Dim linea7 As Double
        Dim linea8 As Double
        Dim linea9 As Double
        Dim linea10 As Double
        Dim negritas As Double
        Dim turnoFiltro As String
        Dim deptoFiltro As String
        Dim fuente6 As Double
        Dim tamanoLetra2 As Single
        Dim tamanoLetra1 As Single
        Dim fuente5 As Double
        Dim fuente4 As Double
        Dim fuente3 As Double
        Dim fuente2 As Double
        Dim fuente1 As Double
        Dim nombreLetra As String
        Dim modoIndividual As Single
        Dim recibosContados As Double
        Dim lineasExtra1 As Single
        Dim lineasExtra2 As Single
        Dim lineasExtra3 As Single
        Dim lineasExtra4 As Single
        Dim importeDobles As String
        Dim importeTriples As String
        Dim valeElectronico As String
        Dim ajusteSubsidioPagado As String
        Dim ajusteSubsidio As String
        Dim isrPagarAnual As String
        Dim subsidioPagadoError As String
        Dim isrAjustadoSubsidio As String
        Dim isrFavorAnual As String
        Dim incluyeVale As String
        Dim siglo3 As String
        Dim fechaCorteOrden As String
        Dim siglo2 As String
        Dim fechaAntigOrden As String
        Dim siglo1 As String
        Dim fechaMovOrden As String
        Dim fechaMovimiento As String
        Dim leyendaFondo2 As String
        Dim imssTotal As String
        Dim horasTriplesTexto As String
        Dim fechaIngreso As String
        Dim promedioVacaciones As Double
        Dim diasVacaciones As String
        Dim nomDeduc7 As String
        Dim movimiento As String
        Dim claveHistorico As String
        Dim pasoReal As Double
        Dim paso As Double
        Dim posicionEntera As Double
        Dim posicionReal As Double
        Dim posicion As Double
        Dim retorno As Double
        Dim claveBuscada As String
        Dim netoTexto As String
        Dim totalDeducTexto As String
        Dim totalPercepTexto As String
        Dim neto As Double
        Dim otrasPercepciones As Double
        Dim renglonVacio As Double
        Dim lineasMargen As Double
        Dim indice As Double
        Dim leyendaFondo1 As String
        Dim isrRetenido As String
        Dim subsidioEntregado As String
        Dim sueldoBase As String
        Dim horasDoblesTexto As String
        Dim ancho As Double
        Dim valor As Double
        Dim puesto As String
        Dim curp As String
        Dim numeroAuxiliar As String
        Dim numeroImss As String
        Dim rfc As String
        Dim nombreCompleto As String
        Dim acumulado As Double
        Dim claveAnterior As String
        Dim reinicio As Double
        Dim fechaFinalCopia As String
        Dim fechaInicialCopia As String
        Dim valeCopia As String
        Dim importeCero As String
        Dim subsidioEmpleoCopia As String
        Dim turno As String
        Dim claveNomina As String
        Dim procesando As Double
        Dim registroLeido As Double
        Dim motivoSalida As Double
        Dim renglon4 As String
        Dim renglon3 As String
        Dim renglon2 As String
        Dim renglon1 As String
        Dim contLinea As Double
        Dim patronalTexto As String
        Dim tituloDepto As String
        Dim formatoImporte As String
        Dim lineasHoja As Double
        Dim hojaActual As Double
        Dim reciboImpreso As Double
        Dim lineaInicial As Double
        Dim paginaInicial As Double
        Dim relleno As String
        Dim numPercepciones As Double
        Dim numDeducciones As Double
        Dim regEmpleado As Double
        Dim archivoMaestro As String
        Dim datoCia As String
        Dim patronalCia As String
        Dim domicilioCia As String
        Dim regPatronal As String
        Dim rfcCia As String
        Dim nombreCia As String
        Dim hojasImpresas As Double
        Dim datosCia As String
        Dim nomDeduc6 As String
        Dim nomDeduc5 As String
        Dim nomDeduc4 As String
        Dim nomDeduc3 As String
        Dim nomDeduc2 As String
        Dim nomDeduc1 As String
        Dim nomPercep6 As String
        Dim nomPercep5 As String
        Dim nomPercep4 As String
        Dim nomPercep3 As String
        Dim nomPercep2 As String
        Dim nomPercep1 As String
        Dim textoLeyenda6 As String
        Dim textoLeyenda5 As String
        Dim textoLeyenda4 As String
        Dim textoLeyenda3 As String
        Dim textoLeyenda2 As String
        Dim textoLeyenda1 As String
        Dim prefijo As String
        Dim indicador As String
        Dim vacacionesNetas As String
        Dim horasJornada As Double
        Dim minutosJornada As Double
        Dim jornada As Double
        Dim nombreEmpleado As String
        Dim posLetra As Double
        Dim alturaLinea As Single
        Dim alturaLinea2 As Single
        Dim letraNormal As Font
        Dim letraSubrayada As Font
        Dim letraChica As Font

        ' Each settings file is opened on channel 1, read with Input and closed before the next
        ' one, so channel 1 is free when the payroll file is opened on it further down.
        FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input)
        Input(1, nombreLetra)
        FileClose(1)
        FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input)
        Input(1, fuente1)
        Input(1, fuente2)
        Input(1, fuente3)
        Input(1, fuente4)
        Input(1, fuente5)
        Input(1, tamanoLetra1)
        Input(1, tamanoLetra2)
        Input(1, fuente6)
        FileClose(1)
        ' The company code read here is added to the name of every company data file below
        ' (PERCEB, DEDUCB, CIA, FEDIA, RECIBO, MSTNOM, NOM, NOMAS, MSTDEP), so all of them belong
        ' to the same company.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, compania)
        FileClose(1)
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        ' incluyeVale is compared with "S" when each record is unpacked. Any other value moves the
        ' amount at position 84 out of the lists and totals and into the VALE ELECTRON. footer
        ' text.
        Input(1, incluyeVale)
        FileClose(1)
        FileOpen(1, La400.Text + "RECIBO.TXT", OpenMode.Input)
        Input(1, tipoRecibo)
        FileClose(1)
        ' The value read from RECIBO.TXT is replaced by "1". The Val(tipoRecibo) tests below
        ' therefore take the type 1 or 3 branches: the second font size, two receipts per page, 27
        ' lines counted per receipt and the NETO A PAGAR footer.
        tipoRecibo = "1"
        FileOpen(1, CurDir() + "\RECORD8.TXT", OpenMode.Input)
        ' When no employee key filter is set, a value of 1 here makes SiguienteRecibo keep reading
        ' records instead of ending the page after a receipt count.
        Input(1, modoIndividual)
        FileClose(1)
        FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input)
        Input(1, linea1)
        Input(1, linea2)
        Input(1, linea3)
        Input(1, linea4)
        Input(1, linea5)
        Input(1, linea6)
        Input(1, linea7)
        Input(1, linea8)
        Input(1, linea9)
        Input(1, linea10)
        prefijo = ""
        ' negritas is the eleventh value in LINEAS.TXT, read after the ten linea values. A nonzero
        ' value makes all three fonts bold, including the one that is otherwise underlined.
        Input(1, negritas)
        FileClose(1)
        FileOpen(1, La400.Text + "LINEAS4.TXT", OpenMode.Input)
        ' Of these four values, lineasExtra4 sets how many blank lines SaltoRecibo writes to the
        ' text copy between receipts.
        Input(1, lineasExtra1)
        Input(1, lineasExtra2)
        Input(1, lineasExtra3)
        Input(1, lineasExtra4)
        FileClose(1)

        Dim margenIzquierdo As Single = e.MarginBounds.Left
        ' The test tipoRecibo = 0 converts the string to a number, so with "1" the two main fonts
        ' use tamanoLetra2. The small font uses tamanoLetra1 minus one point in both branches.
        If negritas = 0 Then
            If tipoRecibo = 0 Then
                letraNormal = New Font(nombreLetra, tamanoLetra1, FontStyle.Regular)
            Else
                letraNormal = New Font(nombreLetra, tamanoLetra2, FontStyle.Regular)
            End If
            If tipoRecibo = 0 Then
                letraSubrayada = New Font(nombreLetra, tamanoLetra1, FontStyle.Underline)
            Else
                letraSubrayada = New Font(nombreLetra, tamanoLetra2, FontStyle.Underline)
            End If
        Else
            If tipoRecibo = 0 Then
                letraNormal = New Font(nombreLetra, tamanoLetra1, FontStyle.Bold)
            Else
                letraNormal = New Font(nombreLetra, tamanoLetra2, FontStyle.Bold)
            End If
            If tipoRecibo = 0 Then
                letraSubrayada = New Font(nombreLetra, tamanoLetra1, FontStyle.Bold)
            Else
                letraSubrayada = New Font(nombreLetra, tamanoLetra2, FontStyle.Bold)
            End If
        End If
        If negritas = 0 Then
            letraChica = New Font(nombreLetra, tamanoLetra1 - 1, FontStyle.Regular)
        Else
            letraChica = New Font(nombreLetra, tamanoLetra1 - 1, FontStyle.Bold)
        End If
        ' Drawing positions are tracked by hand. Every drawn line first adds alturaLinea to posY,
        ' so the first line lands two font heights below the page top. posX sits 75 units left of
        ' the left margin.
        Dim posY As Single = letraNormal.GetHeight(e.Graphics)
        alturaLinea = letraNormal.GetHeight(e.Graphics)
        alturaLinea2 = letraNormal.GetHeight(e.Graphics)

        Dim posX As Single = e.MarginBounds.Left - 75
        ' With StringIsFixedLength set to True, FileGet reads as many characters as the target
        ' string already holds. These buffers are therefore pre-sized to each file's record length
        ' (325, 600, 150, 140, 65) and must keep those lengths.
        Dim registroCia As String = New String(" "c, 325)
        Dim registroEmpleado As String = New String(" "c, 600)
        Dim registroNomina As String = New String(" "c, 600)
        Dim registroHistorico As String = New String(" "c, 600)
        Dim registroDepto As String = New String(" "c, 150)
        Dim registroPercep As String = New String(" "c, 140)
        Dim registroDeduc As String = New String(" "c, 140)
        Dim leyenda1 As String = New String(" "c, 65)
        Dim leyenda2 As String = New String(" "c, 65)
        Dim leyenda3 As String = New String(" "c, 65)
        Dim leyenda4 As String = New String(" "c, 65)
        Dim leyenda5 As String = New String(" "c, 65)
        Dim leyenda6 As String = New String(" "c, 65)
        ' The department and shift filters come from RECORD2 and RECORD3 in the current directory,
        ' while most other settings come from the La400 path.
        FileOpen(1, CurDir() + "\RECORD2.TXT", OpenMode.Input)
        Input(1, deptoFiltro)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD3.TXT", OpenMode.Input)
        Input(1, turnoFiltro)
        FileClose(1)
        ' The shift is padded with two spaces and cut to two characters so it can equal the
        ' two-character field at position 489. For example, "A" becomes "A" followed by a space.
        turnoFiltro = Strings.Left(turnoFiltro + "  ", 2)

        FileOpen(1, La400.Text + "LEYENDA1.TXT", OpenMode.Random, , , 65)
        FileGet(1, leyenda1, 1, True)
        textoLeyenda1 = leyenda1
        FileGet(1, leyenda2, 2, True)
        textoLeyenda2 = leyenda2
        FileGet(1, leyenda3, 3, True)
        textoLeyenda3 = leyenda3
        FileGet(1, leyenda4, 4, True)
        textoLeyenda4 = leyenda4
        FileGet(1, leyenda5, 5, True)
        textoLeyenda5 = leyenda5
        FileGet(1, leyenda6, 6, True)
        textoLeyenda6 = leyenda6
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, tipoFondo)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, tipoFondo2)
        FileClose(1)
        ' Each 140-character name record holds 19-character names in 20-character slots starting
        ' at 1, 21, 41 and so on. The earnings record gives six names and the deductions record
        ' seven, and the 19-character width matches the labels built for the detail lists.
        FileOpen(1, La400.Text + "PERCEB" + compania + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, registroPercep, 1, True)
        FileClose(1)
        nomPercep1 = Mid(registroPercep, 1, 19)
        nomPercep2 = Mid(registroPercep, 21, 19)
        nomPercep3 = Mid(registroPercep, 41, 19)
        nomPercep4 = Mid(registroPercep, 61, 19)
        nomPercep5 = Mid(registroPercep, 81, 19)
        nomPercep6 = Mid(registroPercep, 101, 19)
        FileClose(1)
        FileOpen(1, La400.Text + "DEDUCB" + compania + ".TXT", OpenMode.Random, , , 140)
        FileGet(1, registroDeduc, 1, True)
        FileClose(1)
        nomDeduc1 = Mid(registroDeduc, 1, 19)
        nomDeduc2 = Mid(registroDeduc, 21, 19)
        nomDeduc3 = Mid(registroDeduc, 41, 19)
        nomDeduc4 = Mid(registroDeduc, 61, 19)
        nomDeduc5 = Mid(registroDeduc, 81, 19)
        nomDeduc6 = Mid(registroDeduc, 101, 19)
        nomDeduc7 = Mid(registroDeduc, 121, 19)
        FileClose(1)
        ' A non-empty REG1 key selects one employee and clears the department filter, so only the
        ' key test applies. Otherwise the department code is left-padded with zeros to two
        ' characters, so "7" becomes "07", and a value of "00" later means no department filter.
        If claveFiltro = "" Then
        Else
            deptoFiltro = ""
            GoTo FiltroListo
        End If
        deptoFiltro = Strings.Right("00" + deptoFiltro, 2)
FiltroListo:
        ' Both lists are filled from index 1, and numPercepciones and numDeducciones point at the
        ' next free slot, so each list holds its counter minus one entries. Only slots 1 to 24 are
        ' printed and cleared.
        Dim percepciones(50) As String
        Dim deducciones(100) As String
        FileOpen(1, La400.Text + "CIA" + compania + ".TXT", OpenMode.Random, , , 325)
        FileGet(1, registroCia, 1, True)
        ' Company fields are cut from the first 255 characters: nombreCia is 45 characters at 1,
        ' rfcCia 13 at 58, regPatronal 15 at 86 and domicilioCia 15 at 114. datoCia comes from
        ' position 307 of the full 325-character record.
        datosCia = Strings.Left(registroCia, 255)
        FileClose(1)
        FileOpen(1, La400.Text + "FEDIA" + compania + ".TXT", OpenMode.Input)
        Input(1, fechaDia)
        FileClose(1)
        hojasImpresas = 0
        nombreCia = Mid(datosCia, 1, 45)
        rfcCia = Mid(datosCia, 58, 13)
        regPatronal = Mid(datosCia, 86, 15)
        domicilioCia = Mid(datosCia, 114, 15)
        FileClose(1)
        patronalCia = Mid(datosCia, 86, 14)
        datoCia = Mid(registroCia, 307, 18)

        ' The text copy on channel 7 is created only while FIKU is 0 and then stays open.
        ' CerrarArchivos closes channels 1 to 6 only, so later pages keep writing to the same
        ' file.
        If FIKU = 0 Then
            FileOpen(7, La400.Text + "RECIBO" + compania + ".TXT", OpenMode.Output)
            FIKU = 1
        End If

        archivoMaestro = "MSTNOM" + compania + ".TXT"
        ' After this setup, channel 1 holds the payroll records (NOMAS), 2 the employee master
        ' (MSTNOM), 3 the departments (MSTDEP) and 6 the history (NOM). Each record count is LOF
        ' divided by the record length, 600 or 150.
        FileOpen(2, La400.Text + archivoMaestro, OpenMode.Random, , , 600)
        regEmpleado = 1
        numDeducciones = 1
        numPercepciones = 1
        relleno = Space(3)
        ' The history file name is NOM, then the last two characters of fechaDia, then the company
        ' code. BuscarHistorico searches it on channel 6.
        FileOpen(6, La400.Text + "NOM" + Strings.Right(fechaDia, 2) + compania + ".TXT", OpenMode.Random, , , 600)
        paginaInicial = 1
        lineaInicial = 1
        FileOpen(1, La400.Text + "NOMAS" + compania + ".TXT", OpenMode.Random, , , 600)
        ' RC1 holds the last payroll record handled by the previous page, so this increment steps
        ' past it. For record 1 to be read on the first page, RC1 has to come in as 0.
        RC1 += 1
        reciboImpreso = 0
        hojaActual = 1
        lineasHoja = 1
        ProgressBar1.Minimum = 0
        ' The bar's range is the payroll record count, and AvanzarRegistro sets its Value to RC1
        ' before each step.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        formatoImporte = "####,###.##"
        FileOpen(3, La400.Text + "MSTDEP" + compania + ".TXT", OpenMode.Random, , , 150)
        ' Everything from here on is reached only through GoTo, and the main loop starts at
        ' LeerNomina. The blocks placed before that label run only when something jumps to them.
        GoTo LeerNomina

BuscarDepto:
        ' Reached after the employee is found. The department scan restarts at record 1 for every
        ' receipt, because MSTDEP is searched linearly from the start.
        depto = Mid(registroNomina, 191, 2)
        regDepto = 1
        nombreDepto = ""
        GoTo LeerDepto

Encabezado:
        tituloDepto = nombreDepto
        patronalTexto = Strings.Left(regPatronal, 11)
        ' Each six-character period date is split into pairs joined by slashes, so "123456"
        ' becomes "12/34/56".
        fechaInicial = Strings.Left(fechaInicial, 2) + "/" + Mid(fechaInicial, 3, 2) + "/" + Strings.Right(fechaInicial, 2)
        fechaFinal = Strings.Left(fechaFinal, 2) + "/" + Mid(fechaFinal, 3, 2) + "/" + Strings.Right(fechaFinal, 2)
        contLinea = 1
        ' Seven blank lines are drawn and written to the text copy before the department title,
        ' which leaves space at the top of every receipt.
        Do
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + " ", letraNormal, Brushes.Black, posX, posY)
            PrintLine(7, " ")
            contLinea += 1
        Loop While contLinea <= 7
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + Space(30) + tituloDepto, letraNormal, Brushes.Black, posX, posY)
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + Space(30) + "COMPROBANTE DE PERCEPCIONES DEL " + fechaInicial + " AL " + fechaFinal, letraNormal, Brushes.Black, posX, posY)
        ' The text copy gets its own header lines. These hold the company name, rfcCia, datoCia
        ' and the first 11 characters of regPatronal, so they do not repeat the drawn lines.
        renglon1 = nombreCia + rfcCia + " " + datoCia + " " + patronalTexto
        renglon2 = tituloDepto + "COMPROBANTE DE PERCEPCIONES DEL " + fechaInicial + " AL " + fechaFinal
        renglon3 = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        renglon4 = New String("-"c, 92)
        PrintLine(7, renglon1)
        PrintLine(7, renglon2)
        PrintLine(7, renglon3)
        PrintLine(7, renglon4)
        GoTo DatosEmpleado

LeerNomina:
        ' Past the last record, motivoSalida becomes 1 and control passes through FinRecibo, which
        ' adds the last receipt's line count. RevisarSalida then ends the page through Terminar,
        ' and e.HasMorePages is not set on this path.
        If RC1 > LOF(1) / 600 Then
            motivoSalida = 1
            GoTo FinRecibo
        End If
        FileGet(1, registroNomina, RC1, True)
        registroLeido = 1
        ' With a department filter, both the department (191-192) and the shift (489-490) must
        ' match, and failing records are skipped without printing. The key filter applies only
        ' when no department filter is active, which the REG1 branch ensures by clearing it. With
        ' neither filter, every record is printed.
        If deptoFiltro = "" Or deptoFiltro = "00" Then
        Else
            If Mid(registroNomina, 191, 2) = deptoFiltro And Mid(registroNomina, 489, 2) = turnoFiltro Then GoTo RegistroValido
            GoTo AvanzarRegistro
        End If
        If claveFiltro = "" Then
        Else
            If Strings.Left(registroNomina, 4) = claveFiltro Then GoTo RegistroValido
            GoTo AvanzarRegistro
        End If
RegistroValido:
        ' The first matching record of a page goes straight to TomarDatos. Later ones set
        ' motivoSalida to 2 and detour through FinRecibo so the previous receipt's lines are
        ' counted. RevisarSalida then returns to TomarDatos with bandera set to 1, which sends the
        ' new record through the employee lookup.
        If encabezadoHecho = 0 Then
        Else
            bandera = 1
            motivoSalida = 2
            GoTo FinRecibo
        End If
TomarDatos:
        procesando = 1
        ' Fields are cut at fixed positions of the 600-character payroll record. Amounts are 11
        ' characters wide, and relleno's three spaces go in front of each 8-character amount so
        ' every amount is 11 characters after its 19-character label.
        horasTrabajadas = Mid(registroNomina, 197, 8)
        minutosTrabajados = Mid(registroNomina, 205, 8)
        claveNomina = Mid(registroNomina, 1, 4)
        diasTrabajados = Mid(registroNomina, 18, 8)
        horasDobles = Mid(registroNomina, 26, 8)
        horasTriples = Mid(registroNomina, 481, 8)
        importePercep3 = Mid(registroNomina, 36, 11)
        importeVacaciones = Mid(registroNomina, 48, 11)
        aguinaldo = Mid(registroNomina, 60, 11)
        turno = Mid(registroNomina, 489, 2)
        subsidioCalculado = relleno + Mid(registroNomina, 491, 8)
        fechaCorte = Mid(registroNomina, 12, 6)

        indicador = Mid(registroNomina, 500, 1)
        fechaReingreso = Mid(registroNomina, 425, 6)
        primaDominical = Mid(registroNomina, 72, 11)
        importeDeduc1 = Mid(registroNomina, 156, 11)
        fonacot = Mid(registroNomina, 108, 11)
        importePercep5 = Mid(registroNomina, 84, 11)
        primaVacacional = Mid(registroNomina, 96, 11)
        isrFavorAnual = relleno + Mid(registroNomina, 501, 8)
        isrAjustadoSubsidio = relleno + Mid(registroNomina, 509, 8)
        subsidioPagadoError = relleno + Mid(registroNomina, 517, 8)
        isrPagarAnual = relleno + Mid(registroNomina, 525, 8)
        ajusteSubsidio = relleno + Mid(registroNomina, 533, 8)
        ajusteSubsidioPagado = relleno + Mid(registroNomina, 541, 8)
        importePercep1 = Mid(registroNomina, 222, 11)
        importePercep2 = Mid(registroNomina, 234, 11)
        importePercep4 = Mid(registroNomina, 246, 11)
        importePercep6 = Mid(registroNomina, 438, 11)
        ptu = Mid(registroNomina, 258, 11)
        subsidioEmpleoCopia = Mid(registroNomina, 270, 11)
        importeDeduc2 = relleno + Mid(registroNomina, 281, 8)
        importeCero = relleno + "     .00"
        tiempoExtra = Mid(registroNomina, 180, 11)
        importeDeduc3 = relleno + Mid(registroNomina, 289, 8)
        importeDeduc7 = relleno + Mid(registroNomina, 345, 8)
        importeDeduc4 = relleno + Mid(registroNomina, 353, 8)
        imssAdicional = relleno + Mid(registroNomina, 361, 8)
        importeDeduc6 = relleno + Mid(registroNomina, 449, 8)
        valeCopia = Mid(registroNomina, 84, 11)
        subsidioEmpleo = Mid(registroNomina, 270, 11)
        ' When vale amounts are excluded, both copies of the field at 84 become a zero text, so
        ' they drop out of the lists and totals. The original amount is kept in valeElectronico
        ' for the footer.
        If incluyeVale <> "S" Then
            importePercep5 = "       0.00"
            valeCopia = "       0.00"
            valeElectronico = Mid(registroNomina, 84, 11)
        End If
        fondoAhorro1 = relleno + Mid(registroNomina, 417, 8)
        fondoAhorro2 = relleno + Mid(registroNomina, 337, 8)
        sueldo = Mid(registroNomina, 120, 11)
        imss = Mid(registroNomina, 144, 11)
        importeDeduc5 = relleno + Mid(registroNomina, 409, 8)
        septimoDia = relleno + Mid(registroNomina, 457, 8)
        septimoDiaVac = relleno + Mid(registroNomina, 465, 8)
        ' The ISR field is 12 characters, with room for a leading sign. A "-" in its first
        ' position is treated below as subsidy paid out rather than tax withheld.
        isr = Mid(registroNomina, 131, 12)
        infonavit = Mid(registroNomina, 168, 11)
        depto = Mid(registroNomina, 191, 2)
        salarioDiario = Mid(registroNomina, 297, 8)
        salarioIntegrado = Mid(registroNomina, 305, 8)
        diasVacaciones = Mid(registroNomina, 213, 8)
        ' The division runs only when both the vacation amount and the vacation day count are
        ' positive, so a zero day count never divides.
        If Val(importeVacaciones) > 0 And Val(diasVacaciones) > 0 Then
            promedioVacaciones = Val(importeVacaciones) / Val(diasVacaciones)
        Else
            promedioVacaciones = 0
        End If

        valor = Val(diasTrabajados) + promedioVacaciones
        indice = 8
        NUMEROS2(cifra, valor, indice)
        diasTrabajados = cifra
        ' The period dates are reloaded from the record for every receipt, so the slash formatting
        ' in Encabezado is applied to fresh six-character values each time and never twice.
        fechaInicial = Mid(registroNomina, 6, 6)
        fechaFinal = Mid(registroNomina, 12, 6)
        fechaInicialCopia = fechaInicial
        fechaFinalCopia = fechaFinal
        indemnizacion90 = Mid(registroNomina, 374, 11)
        indemnizacion20 = Mid(registroNomina, 386, 11)
        primaAntiguedad = Mid(registroNomina, 398, 11)
        ' The first receipt of a page, and any receipt that came through RegistroValido's detour
        ' with bandera at 1, go through the employee lookup. That lookup prints the header and
        ' employee lines before the detail.
        If encabezadoHecho = 0 Or bandera = 1 Then GoTo BuscarEmpleado
InicioDetalle:
        reinicio = 0
        GoTo ImprimirDetalle
SiguienteRecibo:
        ' Reached from LimpiarListas once a receipt is complete. With an employee key filter set,
        ' none of the count checks below apply and scanning continues to the end of the file.
        claveAnterior = Mid(registroNomina, 1, 4)
        encabezadoHecho = 1
        reciboImpreso = 1
        acumulado = 0
        recibosContados += 1
        If claveFiltro = "" Then
            If modoIndividual = 1 Then GoTo AvanzarRegistro
            If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            Else
                GoTo TresPorHoja
            End If

            ' For types 1 and 3, two receipts fill a page. MasPaginas then sets e.HasMorePages and
            ' closes the files, leaving RC1 on the record just printed.
            If recibosContados = 2 Then GoTo MasPaginas
            If RC1 > LOF(1) / 600 Then GoTo MasPaginas
            GoTo AvanzarRegistro

TresPorHoja:
            ' Other receipt types end the page after three receipts.
            If recibosContados = 3 Then GoTo MasPaginas
            If RC1 > LOF(1) / 600 Then GoTo MasPaginas
        End If
AvanzarRegistro:
        ' The progress value shows the current record number before RC1 moves on.
        ProgressBar1.Value = RC1
        RC1 += 1
        GoTo LeerNomina
' The master scan resumes from the last matched record, not from record 1, so it finds an employee
' only at or after the previous one in MSTNOM. When nothing matches, the detail prints without
' header or employee lines, all overtime as doubles, and the scan restarts at record 1.
BuscarEmpleado:
        If regEmpleado > LOF(2) / 600 Then
            bandera = 0
            regEmpleado = 1 : importeDobles = tiempoExtra : importeTriples = ""
            GoTo InicioDetalle
        End If
        ' Reads the 600-character employee record at regEmpleado. Its first four characters are
        ' compared with the first four of the payroll record.
        FileGet(2, registroEmpleado, regEmpleado, True)
        If Strings.Left(registroEmpleado, 4) = Strings.Left(registroNomina, 4) Then GoTo BuscarDepto
        GoTo OtroEmpleado
DatosEmpleado:
        ' The name joins 22 characters at position 6 with 15 at position 127, and every "$" in it
        ' becomes a space before printing.
        nombreEmpleado = Mid(registroEmpleado, 6, 22) + Mid(registroEmpleado, 127, 15)
        For posLetra = 1 To Len(nombreEmpleado)
            If Mid(nombreEmpleado, posLetra, 1) = "$" Then
                Mid(nombreEmpleado, posLetra, 1) = " "
            End If
        Next posLetra
        nombreCompleto = nombreEmpleado
        ' rfc is 13 characters. The print lines later rebuild it from characters 1-4, 5-10 and
        ' 11-13, which gives the same 13 characters.
        rfc = Mid(registroEmpleado, 28, 10) + Mid(registroEmpleado, 124, 3)
        numeroImss = Mid(registroEmpleado, 38, 11)
        numeroAuxiliar = Mid(registroEmpleado, 50, 11)
        curp = Mid(registroEmpleado, 93, 18)
        puesto = Mid(registroEmpleado, 161, 20)
        fechaIngreso = Mid(registroEmpleado, 73, 6)
        ' fechaAntiguedad keeps the raw six-character value because the history search compares it
        ' as a date key. fechaIngreso gets its slashes only further down.
        fechaAntiguedad = fechaIngreso

        ' The working day in hours is built from two-digit hours at 157 and minutes at 159, so 07
        ' and 30 give 7.5. It is capped at 8.
        horasJornada = Val(Mid(registroEmpleado, 157, 2))

        minutosJornada = Val(Mid(registroEmpleado, 159, 2))
        jornada = horasJornada + minutosJornada / 60
        If jornada > 8 Then jornada = 8
        ' When triple hours exist, double hours are priced at twice the hourly rate, salarioDiario
        ' divided by jornada, and triples get the rest of tiempoExtra. Example: salarioDiario 400
        ' and jornada 8 give 50 an hour, 9 double hours give 900, and tiempoExtra 1500 leaves 600
        ' as triples. Without triple hours or without a jornada, tiempoExtra goes to doubles and
        ' triples get tiempoExtra minus that same amount.
        If Val(horasTriples) > 0 And jornada > 0 Then
            valor = Val(horasDobles) * (Val(salarioDiario) / jornada) * 2
            indice = 11
            NUMEROS(cifra, valor, indice)
            importeDobles = cifra
        Else
            valor = Val(tiempoExtra)
            indice = 11
            NUMEROS(cifra, valor, indice)
            importeDobles = cifra
        End If

        valor = Val(tiempoExtra) - Val(importeDobles)
        indice = 11
        NUMEROS(cifra, valor, indice)
        importeTriples = cifra
        fechaIngreso = Strings.Left(fechaIngreso, 2) + "/" + Mid(fechaIngreso, 3, 2) + "/" + Strings.Right(fechaIngreso, 2)
        valor = Val(horasDobles)
        ancho = 8
        NUMEROS(cifra, valor, ancho)
        horasDoblesTexto = cifra
        valor = Val(horasTriples)
        ancho = 8
        NUMEROS(cifra, valor, ancho)
        horasTriplesTexto = cifra
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + Space(30) + Mid(registroEmpleado, 1, 4) + " " + nombreCompleto + " " + puesto, letraNormal, Brushes.Black, posX, posY)
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + Space(30) + fechaIngreso + " " + curp + " " + Strings.Left(rfc, 4) + Mid(rfc, 5, 6) + Mid(rfc, 11, 3) + " " + numeroImss, letraNormal, Brushes.Black, posX, posY)
        posY += alturaLinea
        ' Hours and minutes print as the last three characters of their 8-character fields.
        ' Overtime hours print as the last five characters of their formatted text.
        e.Graphics.DrawString(prefijo + Space(30) + salarioDiario + salarioIntegrado + diasTrabajados + Strings.Right(horasTrabajadas, 3) + ":" + Strings.Right(minutosTrabajados, 3) + " " + Strings.Right(horasDoblesTexto, 5) + " " + Strings.Right(horasTriplesTexto, 5), letraNormal, Brushes.Black, posX, posY)
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + " ", letraNormal, Brushes.Black, posX, posY)
        PrintLine(7, " ")
        renglon1 = Mid(registroEmpleado, 1, 4) + " " + nombreCompleto + " " + puesto + salarioDiario + Space(16) + Strings.Right(horasDoblesTexto, 5)
        renglon2 = fechaIngreso + " " + curp + " " + Strings.Left(rfc, 4) + Mid(rfc, 5, 6) + Mid(rfc, 11, 3) + " " + numeroImss + " " + salarioIntegrado + "    " + diasTrabajados + "    " + Strings.Right(horasTrabajadas, 3) + ":" + Strings.Right(minutosTrabajados, 3) + "  " + Strings.Right(horasTriplesTexto, 5)
        PrintLine(7, renglon1)
        PrintLine(7, renglon2)
        bandera = 0
        GoTo InicioDetalle
OtroEmpleado:
        regEmpleado += 1
        GoTo BuscarEmpleado
FinRecibo:
        ' Each finished receipt adds its height to lineasHoja: 27 lines for types 1 and 3, 18
        ' otherwise. The count wraps back to 1 once it passes 53.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            lineasHoja += 27
        Else
            lineasHoja += 18
        End If
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
        Else
            If lineasHoja > 53 Then
                lineasHoja = 1
                GoTo RevisarSalida
            End If
        End If

        If lineasHoja > 53 Then lineasHoja = 1
RevisarSalida:
        ' motivoSalida tells where FinRecibo was entered from: 1 ends the page, and 2 returns to
        ' unpack the next matching record.
        If motivoSalida = 1 Then GoTo Terminar
        If motivoSalida = 2 Then GoTo TomarDatos
LeerDepto:
        ' A department missing from MSTDEP falls through to the header with nombreDepto empty.
        If regDepto > LOF(3) / 150 Or regDepto < 1 Then GoTo Encabezado
        FileGet(3, registroDepto, regDepto, True)
        ' The department code sits at positions 4-5 of the 150-character record and the name at 12
        ' for 40 characters. The first match wins.
        If Mid(registroDepto, 4, 2) = depto Then nombreDepto = Mid(registroDepto, 12, 40) Else GoTo OtroDepto
        GoTo Encabezado
OtroDepto:
        regDepto += 1
        GoTo LeerDepto

ImprimirDetalle:
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + "            PERCEPCIONES                                                 DEDUCCIONES     ", letraNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(30) + "         PERCEPCIONES                        DEDUCCIONES     ")
        ' The salary is split into a base line and a separate Septimo Dia line. The totals below
        ' use the whole sueldo, so the two lines add back to it.
        valor = Val(sueldo) - Val(septimoDia)
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        sueldoBase = cifra
        valor = Val(imss) + Val(imssAdicional)
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        imssTotal = cifra

        '12345678901234567890 12345678901
        If Val(sueldoBase) > 0 Then
            ' Each entry is a 19-character label followed by an 11-character amount, 30 characters
            ' that the print loop splits again at 19 and 11. Lines are added only for positive
            ' amounts, in this fixed order.
            percepciones(numPercepciones) = "Sueldo             " + sueldoBase
            numPercepciones += 1
        End If

        If Val(septimoDia) > 0 Then
            percepciones(numPercepciones) = "Septimo Dia        " + septimoDia
            numPercepciones += 1
        End If

        If Val(importeDobles) > 0 Then
            percepciones(numPercepciones) = "Horas Extras Dobles" + importeDobles
            numPercepciones += 1
        End If

        If Val(importeTriples) > 0 Then
            percepciones(numPercepciones) = "Horas Extras Triple" + importeTriples
            numPercepciones += 1
        End If

        If Val(importePercep1) > 0 Then
            percepciones(numPercepciones) = nomPercep1 + importePercep1
            numPercepciones += 1
        End If

        If Val(importePercep2) > 0 Then
            percepciones(numPercepciones) = nomPercep2 + importePercep2
            numPercepciones += 1
        End If

        If Val(importePercep3) > 0 Then
            percepciones(numPercepciones) = nomPercep3 + importePercep3
            numPercepciones += 1
        End If

        If Val(importePercep4) > 0 Then
            percepciones(numPercepciones) = nomPercep4 + importePercep4
            numPercepciones += 1
        End If

        If Val(importePercep6) > 0 Then
            percepciones(numPercepciones) = nomPercep6 + importePercep6
            numPercepciones += 1
        End If

        If Val(isrFavorAnual) > 0 Then
            percepciones(numPercepciones) = "ISR A FAVOR ANUAL  " + isrFavorAnual
            numPercepciones += 1
        End If
        If Val(isrAjustadoSubsidio) > 0 Then
            percepciones(numPercepciones) = "ISR AJUSTADO SUBSID" + isrAjustadoSubsidio
            numPercepciones += 1
        End If
        If Val(subsidioPagadoError) > 0 Then
            percepciones(numPercepciones) = "SUBSIDI PAG. ERROR " + subsidioPagadoError
            numPercepciones += 1
        End If

        If Val(ptu) > 0 Then
            percepciones(numPercepciones) = "PTU                " + ptu
            numPercepciones += 1
        End If

        If Val(aguinaldo) > 0 Then
            percepciones(numPercepciones) = "Aguinaldo          " + aguinaldo
            numPercepciones += 1
        End If

        ' Vacation pay is listed net of its seventh-day share, which gets its own line. The two
        ' add back to importeVacaciones, which the totals use.
        valor = Val(importeVacaciones) - Val(septimoDiaVac)
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        vacacionesNetas = cifra
        If Val(vacacionesNetas) > 0 Then
            percepciones(numPercepciones) = "Vacaciones         " + vacacionesNetas
            numPercepciones += 1
        End If
        If Val(septimoDiaVac) > 0 Then
            percepciones(numPercepciones) = "Septimo Dia Vac.   " + septimoDiaVac
            numPercepciones += 1
        End If
        If Val(primaVacacional) > 0 Then
            percepciones(numPercepciones) = "Prima Vacacional   " + primaVacacional
            numPercepciones += 1
        End If

        If Val(primaDominical) > 0 Then
            percepciones(numPercepciones) = "Prima Dominical    " + primaDominical
            numPercepciones += 1
        End If
        If Val(importePercep5) > 0 Then
            percepciones(numPercepciones) = nomPercep5 + importePercep5
            numPercepciones += 1
        End If

        If Val(subsidioEmpleo) > 0 Then
            percepciones(numPercepciones) = "Subsidio P/ Empleo " + subsidioEmpleo
            numPercepciones += 1
        End If

        If Val(indemnizacion90) > 0 Then
            percepciones(numPercepciones) = "Indem 90 Dias      " + indemnizacion90
            numPercepciones += 1
        End If

        If Val(indemnizacion20) > 0 Then
            percepciones(numPercepciones) = "Indem 20 Dias      " + indemnizacion20
            numPercepciones += 1
        End If

        If Val(primaAntiguedad) > 0 Then
            percepciones(numPercepciones) = "Prima Antiguedad   " + primaAntiguedad
            numPercepciones += 1
        End If
        'DEDUCCIONES

        If Strings.Left(isr, 1) = "-" Then
            subsidioEntregado = Strings.Right(isr, 11)
            isrRetenido = "      0.0"
        Else
            isrRetenido = Strings.Right(isr, 11)
            subsidioEntregado = "        .00"
            GoTo ListaDeducciones
        End If
        percepciones(numPercepciones) = "Subsidio P/ Empleo " + subsidioEntregado
        numPercepciones += 1

ListaDeducciones:
        ' A negative ISR is never listed as a deduction. A positive one is listed only when its
        ' 11-character amount is above zero.
        If Strings.Left(isr, 1) = "-" Then
        Else
            If Val(Strings.Right(isr, 11)) > 0 Then
                deducciones(numDeducciones) = "ISR                " + Strings.Right(isr, 11)
                numDeducciones += 1
            End If
        End If
        ' One line covers imss and imssAdicional together, using the imssTotal computed before the
        ' lists.
        If Val(imss) + Val(imssAdicional) > 0 Then
            deducciones(numDeducciones) = "IMSS               " + imssTotal
            numDeducciones += 1
        End If

        If Val(importeDeduc6) > 0 Then
            deducciones(numDeducciones) = nomDeduc6 + importeDeduc6
            numDeducciones += 1
        End If
        If Val(isrPagarAnual) > 0 Then
            deducciones(numDeducciones) = "ISR A PAGAR ANUAL  " + isrPagarAnual
            numDeducciones += 1
        End If

        If Val(ajusteSubsidio) > 0 Then
            deducciones(numDeducciones) = "AJUSTE AL SUBSIDIO " + ajusteSubsidio
            numDeducciones += 1
        End If
        If Val(ajusteSubsidioPagado) > 0 Then
            deducciones(numDeducciones) = "AJUSTE EN SUB.PAGAD" + ajusteSubsidioPagado
            numDeducciones += 1
        End If

        If Val(infonavit) > 0 Then
            deducciones(numDeducciones) = "INFONAVIT          " + infonavit
            numDeducciones += 1
        End If

        If Val(fonacot) > 0 Then
            deducciones(numDeducciones) = "FONACOT 1          " + fonacot
            numDeducciones += 1
        End If

        If Val(importeDeduc5) > 0 Then
            deducciones(numDeducciones) = nomDeduc5 + importeDeduc5
            numDeducciones += 1
        End If

        If Val(importeDeduc1) > 0 Then
            deducciones(numDeducciones) = nomDeduc1 + importeDeduc1
            numDeducciones += 1
        End If

        If Val(importeDeduc2) > 0 Then
            deducciones(numDeducciones) = nomDeduc2 + importeDeduc2
            numDeducciones += 1
        End If

        If Val(importeDeduc3) > 0 Then
            deducciones(numDeducciones) = nomDeduc3 + importeDeduc3
            numDeducciones += 1
        End If
        ' A tipoFondo of 0 or 3 labels the first fund deduction Pension Alimenticia, and any other
        ' value labels it Fondo de Ahorro. The same value later decides whether the savings footer
        ' and history lookup run.
        If tipoFondo = 0 Or tipoFondo = 3 Then
            leyendaFondo1 = "Pension Alimenticia"
        Else
            leyendaFondo1 = "Fondo de Ahorro    "
        End If
        If Val(fondoAhorro1) > 0 Then
            deducciones(numDeducciones) = leyendaFondo1 + fondoAhorro1
            numDeducciones += 1
        End If
        ' tipoFondo2 is an Object read from FALTAS1.TXT, so these comparisons are resolved at run
        ' time. It sets the second fund's label the same way tipoFondo does for the first.
        If tipoFondo2 = 0 Or tipoFondo2 = 3 Then
            leyendaFondo2 = "Pension Alimenticia"
        Else
            leyendaFondo2 = "Fondo de Ahorro    "
        End If
        If Val(fondoAhorro2) > 0 Then
            deducciones(numDeducciones) = leyendaFondo2 + fondoAhorro2
            numDeducciones += 1
        End If

        If Val(importeDeduc4) > 0 Then
            deducciones(numDeducciones) = nomDeduc4 + importeDeduc4
            numDeducciones += 1
        End If

        If Val(importeDeduc7) > 0 Then
            deducciones(numDeducciones) = nomDeduc7 + importeDeduc7
            numDeducciones += 1
        End If

        ' Whichever list is longer drives the two-column loop. On a tie, including when both lists
        ' are empty, the deductions loop runs.
        If numPercepciones > numDeducciones Then
        Else
            GoTo MasDeducciones
        End If

        indice = 1
        Do
            ' The loop stops at the next free slot or after 24 rows, whichever comes first. Once
            ' deductions run out, the right column is left blank.
            If indice = numPercepciones Then
                Exit Do
            End If
            renglon1 = Space(2) + Mid(percepciones(indice), 1, 19) + Mid(percepciones(indice), 20, 11)
            If indice >= numDeducciones Then
                renglon2 = " "
            Else
                renglon2 = Space(31) + Mid(deducciones(indice), 1, 19) + Mid(deducciones(indice), 20, 11)
            End If
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + renglon1 + renglon2, letraNormal, Brushes.Black, posX, posY)
            PrintLine(7, renglon1 + renglon2)
            indice += 1
        Loop While indice <= 24
RellenarRenglones:
        lineasMargen = linea6
        ' Short lists are padded with blank rows up to row 7, so the detail area is at least seven
        ' rows. After three rows indice is 4 and four blanks follow; with both lists empty, indice
        ' is 1 and seven blanks follow.
        For renglonVacio = indice To 7
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + " ", letraNormal, Brushes.Black, posX, posY)
            renglon1 = " "
            PrintLine(7, renglon1)
        Next renglonVacio
        GoTo Totales

MasDeducciones:
        indice = 1
        Do
            ' Jumps to RellenarRenglones on reaching the next free deduction slot. Missing
            ' earnings become 32 spaces so the deduction stays in its column.
            If indice = numDeducciones Then GoTo RellenarRenglones

            If indice >= numPercepciones Then
                renglon1 = Space(32)
            Else
                renglon1 = Space(2) + Mid(percepciones(indice), 1, 19) + Mid(percepciones(indice), 20, 11)
            End If
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + renglon1 + Space(31) + Mid(deducciones(indice), 1, 19) + Mid(deducciones(indice), 20, 11), letraNormal, Brushes.Black, posX, posY)
            ' The text copy puts one space before the deduction while the drawn line uses 31, so
            ' the two layouts differ in this branch.
            renglon2 = Space(1) + Mid(deducciones(indice), 1, 19) + Mid(deducciones(indice), 20, 11)
            PrintLine(7, renglon1 + renglon2)
            indice += 1
        Loop While indice <= 24
Totales:
        ' For types 1 and 3, seven more blank rows follow the detail before the totals.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            indice = 1
            Do
                posY += alturaLinea
                e.Graphics.DrawString(prefijo + " ", letraNormal, Brushes.Black, posX, posY)
                PrintLine(7, " ")
                indice += 1
            Loop While indice <= 7
        End If
        renglon1 = Space(50) + "-----------" + Space(3) + "                 -----------"
        PrintLine(7, renglon1)

        ' Totals use the raw record amounts rather than the list entries. tiempoExtra covers both
        ' overtime lines, importeVacaciones covers vacation and its seventh day, and sueldo covers
        ' base plus Septimo Dia. An excluded vale amount was already zeroed in importePercep5.
        otrasPercepciones = Val(tiempoExtra) + Val(importePercep1) + Val(importePercep2) + Val(importePercep3) + Val(importePercep4) + Val(importePercep6) + Val(ptu) + Val(aguinaldo) + Val(importeVacaciones) + Val(primaVacacional) + Val(primaDominical) + Val(isrFavorAnual) + Val(isrAjustadoSubsidio) + Val(subsidioPagadoError) + Val(importePercep5) + Val(subsidioEmpleo) + Val(indemnizacion90) + Val(indemnizacion20) + Val(primaAntiguedad)
        ' The net equals the earnings total below minus the deductions total, because both sums
        ' use the same fields. Example: sueldo 1000, otrasPercepciones 200 and no subsidy, less
        ' deductions of 150, give 1050.
        neto = Val(sueldo) + otrasPercepciones + Val(subsidioEntregado) - (Val(imss) + Val(importeDeduc1) + Val(importeDeduc7) + Val(importeDeduc4) + Val(imssAdicional) + Val(importeDeduc6) + Val(isrPagarAnual) + Val(ajusteSubsidio) + Val(ajusteSubsidioPagado) + Val(fondoAhorro1) + Val(fondoAhorro2) + Val(importeDeduc2) + Val(importeDeduc3) + Val(infonavit) + Val(fonacot) + Val(importeDeduc5) + Val(isrRetenido))
        valor = Val(sueldo) + otrasPercepciones + Val(subsidioEntregado)
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        totalPercepTexto = cifra
        valor = Val(imss) + Val(isrRetenido) + Val(importeDeduc1) + Val(importeDeduc7) + Val(importeDeduc4) + Val(imssAdicional) + Val(importeDeduc6) + Val(isrPagarAnual) + Val(ajusteSubsidio) + Val(ajusteSubsidioPagado) + Val(fondoAhorro1) + Val(fondoAhorro2) + Val(importeDeduc2) + Val(importeDeduc3) + Val(infonavit) + Val(fonacot) + Val(importeDeduc5)
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        totalDeducTexto = cifra
        valor = neto
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        netoTexto = cifra
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + "                     " + totalPercepTexto + Space(33) + "             " + totalDeducTexto, letraNormal, Brushes.Black, posX, posY)
        renglon1 = Space(30) + "                    " + totalPercepTexto + Space(3) + "                 " + totalDeducTexto
        PrintLine(7, renglon1)
        renglon1 = "                          " + Space(37) + "                  -----------"
        PrintLine(7, renglon1)

        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
        Else
            GoTo PieSencillo
        End If
        ' valeElectronico is assigned only when vale amounts are excluded, and its text then
        ' prints beside the net.
        If Val(valeElectronico) > 0 Then
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + "VALE ELECTRON." + valeElectronico + Space(35) + "NETO A PAGAR     $" + netoTexto, letraNormal, Brushes.Black, posX, posY)
        Else
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + Space(60) + "NETO A PAGAR     $" + netoTexto, letraNormal, Brushes.Black, posX, posY)
        End If
        ' The text copy shows the computed subsidy field, padded to 11 characters, before the net.
        renglon1 = "Subsidio P/ Empleo calculado         = "
        renglon2 = subsidioCalculado
        renglon3 = Space(13) + "NETO A PAGAR     $" + netoTexto
        PrintLine(7, renglon1 + renglon2 + renglon3)
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + " ", letraNormal, Brushes.Black, posX, posY)
        posY += alturaLinea
        e.Graphics.DrawString(prefijo + " ", letraNormal, Brushes.Black, posX, posY)
        ' recibosHoja counts receipts for SaltoRecibo. Only types 0 and 2 reset it, when it
        ' reaches three.
        recibosHoja += 1
        GoTo SaltoRecibo

PieSencillo:
        posY += alturaLinea
        ' This footer is for types other than 1 and 3. It prints the computed subsidy and the net,
        ' then looks up savings history for each fund whose type is 1 or 2 and whose current
        ' amount is positive.
        e.Graphics.DrawString(prefijo + "                              Sub p/ Empleo calculado =" + Strings.Right(subsidioCalculado, 8) + "   NETO A PAGAR $" + netoTexto, letraNormal, Brushes.Black, posX, posY)
        renglon1 = "------------------------- Subsidio P/ Empleo calculado =" + Strings.Right(subsidioCalculado, 8) + "   NETO A PAGAR $" + netoTexto
        PrintLine(7, renglon1)
        If (tipoFondo = 1 Or tipoFondo = 2) And Val(fondoAhorro1) > 0 Then
        Else
            GoTo RevisarFondo2
        End If
        ahorroPrevio1 = 0
        claveBuscada = Strings.Left(registroEmpleado, 4)
        ' retorno records which label RegresarBusqueda jumps back to: 2 for the first fund and 3
        ' for the second. Both funds share the same history search.
        retorno = 2
        GoTo BuscarHistorico
AhorroPatron:
        ' The accumulated savings shown is twice the earlier contributions plus twice the current
        ' one, so 500 earlier and 100 now give 1200.
        valor = ahorroPrevio1 * 2 + Val(fondoAhorro1) * 2
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        ahorroAcumulado1 = cifra
RevisarFondo2:
        If (tipoFondo2 = 1 Or tipoFondo2 = 2) And Val(fondoAhorro2) > 0 Then
        Else
            GoTo PieRecibo
        End If
        ' Every search adds to both ahorroPrevio1 and ahorroPrevio2. This reset before the second
        ' search discards what the first search put into ahorroPrevio2.
        ahorroPrevio2 = 0
        claveBuscada = Strings.Left(registroEmpleado, 4)
        retorno = 3
        GoTo BuscarHistorico
AhorroFondo2:
        valor = ahorroPrevio2 * 2 + Val(fondoAhorro2) * 2
        ancho = 11
        NUMEROS(cifra, valor, ancho)
        ahorroAcumulado2 = cifra
PieRecibo:
        ' The first fund takes precedence: its footer prints when it is configured and positive,
        ' and the second fund's footer prints only otherwise. With neither, a plain RECIBI DE
        ' CONFORMIDAD line goes to the text copy.
        If (tipoFondo = 1 Or tipoFondo = 2) And Val(fondoAhorro1) > 0 Then
        Else
            If (tipoFondo2 = 1 Or tipoFondo2 = 2) And Val(fondoAhorro2) > 0 Then GoTo PieFondo2
            If Val(valeElectronico) > 0 Then
                posY += alturaLinea
                e.Graphics.DrawString(prefijo + "VALE ELECTRON." + valeElectronico + Space(37) + "                  ", letraNormal, Brushes.Black, posX, posY)
            Else
                posY += alturaLinea
                e.Graphics.DrawString(prefijo + "                         " + Space(37) + "                  ", letraNormal, Brushes.Black, posX, posY)
            End If

            renglon1 = "  RECIBI DE CONFORMIDAD. " + Space(37) + "                   ==========="
            PrintLine(7, renglon1)
            recibosHoja += 1
            GoTo SaltoRecibo
        End If
        If Val(valeElectronico) > 0 Then
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + "VALE ELECTRON." + valeElectronico + " Ahorro Patron " + fondoAhorro1 + " Ahorro Acumulado " + ahorroAcumulado1, letraNormal, Brushes.Black, posX, posY)
        Else
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + "                          Ahorro Patron " + fondoAhorro1 + " Ahorro Acumulado " + ahorroAcumulado1, letraNormal, Brushes.Black, posX, posY)
        End If

        renglon1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + fondoAhorro1 + " Ahorro Acumulado " + ahorroAcumulado1 + "==========="
        PrintLine(7, renglon1)
        recibosHoja += 1
        GoTo SaltoRecibo
PieFondo2:
        If Val(valeElectronico) > 0 Then
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + "VALE ELECTRON." + valeElectronico + " Ahorro Patron " + fondoAhorro2 + " Ahorro Acumulado " + ahorroAcumulado2, letraNormal, Brushes.Black, posX, posY)
        Else
            posY += alturaLinea
            e.Graphics.DrawString(prefijo + "  RECIBI DE CONFORMIDAD.  Ahorro Patron " + fondoAhorro2 + " Ahorro Acumulado " + ahorroAcumulado2, letraNormal, Brushes.Black, posX, posY)
        End If

        renglon1 = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " + fondoAhorro2 + " Ahorro Acumulado " + ahorroAcumulado2 + "==========="
        PrintLine(7, renglon1)
        recibosHoja += 1
SaltoRecibo:
        ' For types 0 and 2, the third receipt resets recibosHoja without separator lines. For
        ' types 1 and 3, separators are skipped once lineasHoja reaches 27: it is 1 after the
        ' page's first receipt and 28 after the second. So only the first receipt is followed by
        ' three drawn blank lines and lineasExtra4 blank text lines.
        If (Val(tipoRecibo) = 0 Or Val(tipoRecibo) = 2) And recibosHoja = 3 Then
            recibosHoja = 0
        Else
            If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            Else
                GoTo LineasBlanco
            End If
            If lineasHoja >= 27 Then GoTo LimpiarListas
LineasBlanco:
            contLinea = 1
            Do
                posY += alturaLinea
                e.Graphics.DrawString(prefijo + New String(" "c, 92), letraNormal, Brushes.Black, posX, posY)
                contLinea += 1
            Loop While contLinea <= 3
            renglon1 = New String(" "c, 92)
            For contLinea = 1 To lineasExtra4
                PrintLine(7, renglon1)
            Next contLinea
        End If
LimpiarListas:
        ' Entries 1 to 24 are blanked and both counters go back to 1, so the next receipt starts
        ' with empty lists.
        indice = 1
        Do
            percepciones(indice) = ""
            deducciones(indice) = ""
            indice += 1
        Loop While indice <= 24
        numDeducciones = 1
        numPercepciones = 1
        GoTo SiguienteRecibo
Terminar:
        GoTo CerrarArchivos
BuscarHistorico:
        ' Binary search for claveBuscada in the history file, whose records must be sorted by
        ' their first four characters compared as strings. posicion and the step both start at the
        ' record count, and the step halves after each probe. With 100 records it probes 100, then
        ' 50, then 25 or 75, and so on.
        posicion = LOF(6) / 600
        posicionReal = LOF(6) / 600
        posicionEntera = Int(posicionReal)
        bandera = posicionReal - posicionEntera + 1

        paso = posicion
        pasoReal = posicionReal

        ' An empty history file skips the search, so the earlier contributions stay 0.
        If LOF(6) / 600 = 0 Then
        Else
            Do
                If posicion < 1 Then posicion = 1
                If posicion > LOF(6) / 600 Then posicion = LOF(6) / 600
                FileGet(6, registroHistorico, posicion, True)
                ' If the step falls below 0.01 without an exact key match, the search returns with
                ' nothing added.
                If pasoReal < 0.01 Then GoTo RegresarBusqueda

                paso = paso / 2
                pasoReal = pasoReal / 2
                claveHistorico = Mid(registroHistorico, 1, 4)
                If claveHistorico = claveBuscada Then Exit Do
                If claveHistorico > claveBuscada Then
                    posicion -= paso
                    posicionReal -= pasoReal
                    ' posicion is recomputed from the fractional posicionReal, so the record
                    ' number stays whole while the step keeps its fractions.
                    posicion = Int(posicionReal)
                    posicionEntera = Int(posicionReal)
                    bandera = posicionReal - posicionEntera + 1
                ElseIf claveHistorico < claveBuscada Then
                    posicion += paso
                    posicionReal += pasoReal
                    posicion = Int(posicionReal)
                    posicionEntera = Int(posicionReal)
                    bandera = posicionReal - posicionEntera + 1
                Else
                    Exit Do
                End If
            Loop
            ' From the match, the scan steps back to the last record with a smaller key, or to
            ' record 1. The forward pass therefore starts before this employee's first record.
            Do
                If posicion <= 0 Then
                    posicion = 1
                    Exit Do
                End If
                If posicion > LOF(6) / 600 Then GoTo RegresarBusqueda
                FileGet(6, registroHistorico, posicion, True)
                movimiento = registroHistorico
                claveHistorico = Mid(movimiento, 1, 4)
                If claveHistorico < claveBuscada Then Exit Do
                posicion -= 1
            Loop
            ' The forward pass reads until it meets a larger key or the end of the file, and adds
            ' contributions only from records with this employee's key.
            Do
                If posicion > LOF(6) / 600 Then Exit Do
                FileGet(6, registroHistorico, posicion, True)
                movimiento = registroHistorico
                claveHistorico = Mid(movimiento, 1, 4)
                If claveHistorico > claveBuscada Then Exit Do
                If claveHistorico = claveBuscada Then
                Else
                    GoTo SiguienteMovimiento
                End If

                ' A reingreso date whose value is above 1 replaces the hire date as the start of
                ' the window.
                If Val(fechaReingreso) > 1 Then fechaAntiguedad = fechaReingreso

                fechaMovimiento = Mid(movimiento, 12, 6)
                ' A six-character date with pairs 1-2, 3-4 and 5-6 is rearranged to 5-6, 3-4, 1-2.
                ' It gets a 20 prefix when the leading pair is 00 to 25 and 19 otherwise, so plain
                ' string comparison orders dates by year, then by the middle pair, then by the
                ' first.
                fechaMovOrden = Mid(fechaMovimiento, 5, 2) + Mid(fechaMovimiento, 3, 2) + Mid(fechaMovimiento, 1, 2)
                If Mid(fechaMovOrden, 1, 2) >= "00" And Mid(fechaMovOrden, 1, 2) <= "25" Then
                    siglo1 = "20"
                Else
                    siglo1 = "19"
                End If
                fechaMovOrden = siglo1 + fechaMovOrden
                fechaAntigOrden = Mid(fechaAntiguedad, 5, 2) + Mid(fechaAntiguedad, 3, 2) + Mid(fechaAntiguedad, 1, 2)
                If Mid(fechaAntigOrden, 1, 2) >= "00" And Mid(fechaAntigOrden, 1, 2) <= "25" Then
                    siglo2 = "20"
                Else
                    siglo2 = "19"
                End If
                fechaAntigOrden = siglo2 + fechaAntigOrden
                fechaCorteOrden = Mid(fechaCorte, 5, 2) + Mid(fechaCorte, 3, 2) + Mid(fechaCorte, 1, 2)
                If Mid(fechaCorteOrden, 1, 2) >= "00" And Mid(fechaCorteOrden, 1, 2) <= "25" Then
                    siglo3 = "20"
                Else
                    siglo3 = "19"
                End If
                fechaCorteOrden = siglo3 + fechaCorteOrden
                ' Only movements dated on or after the start date and strictly before the cutoff
                ' are summed. The cutoff is fechaCorte, the same record field as fechaFinal, and
                ' the footer adds the current period's amount separately.
                If fechaMovOrden >= fechaAntigOrden And fechaMovOrden < fechaCorteOrden Then
                    ' Both fund fields of each movement are added, whichever fund asked, which is
                    ' why the caller resets the second sum before searching again.
                    ahorroPrevio1 += Val(Mid(movimiento, 417, 8))
                    ahorroPrevio2 += Val(Mid(movimiento, 337, 8))
                End If
SiguienteMovimiento:
                posicion += 1
            Loop
        End If
RegresarBusqueda:
        If retorno = 2 Then GoTo AhorroPatron
        If retorno = 3 Then GoTo AhorroFondo2
MasPaginas:
        ' More pages are requested while records remain after RC1. The next call starts by
        ' incrementing RC1, so the receipt just printed is not repeated.
        If RC1 < LOF(1) / 600 Then
            e.HasMorePages = True
            ' With a department filter, only while a later record passes it.
            If Not (deptoFiltro = "" Or deptoFiltro = "00") Then
                e.HasMorePages = QuedaRecibo(RC1, deptoFiltro, turnoFiltro, "")
            End If
        Else
            e.HasMorePages = False
        End If
CerrarArchivos:
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)
        ProgressBar1.Visible = False
        ' The three fonts are created anew on every call, so they are disposed before the call
        ' returns.
        letraNormal.Dispose()
        letraSubrayada.Dispose()
        letraChica.Dispose()
    End Sub

End Class
