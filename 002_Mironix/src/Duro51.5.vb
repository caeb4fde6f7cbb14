' Prints payroll receipts one page per call, reading layout, font and legend settings from small
' text files and then walking the 600-byte records of NOMAS from the position RC1. Each record is
' joined to MSTNOM for employee data, to MSTDEP for the department name and, for savings, to the
' NOMxx history file. Every printed line is drawn on the page and also written as text to channel
' 7, which is opened only while FIKU is 0. Labels reached by GoTo act as subroutines, and
' destinoFin, retornoBusqueda and pasoCalculo choose where each one returns. RC1 stays on the last
' printed record when a page ends, so the next call resumes after it.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page into e.Graphics. Its locals start fresh on every call, so the receipt slot,
    ''' the receipt count and the page line count restart on each page. Only RC1, FIKU and the
    ''' form's controls carry values from one call to the next.
    ''' </summary>
    Private Sub imprimir1(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Date parts exchanged with DIARIO when the last vacation day number is turned back into a
        ' calendar date. Before that call, fechaDia holds the value read from FEDIA.
        Dim anioBase, numDia, anioResto, datoFecha1, datoFecha2, datoFecha3, datoFecha4, datoFecha5, fechaMes, datoFecha6, fechaDia, datoFecha7 As Double
        Dim acumFondoTexto As String
        Dim acumuladoFondo As Double
        Dim fechaInicioAhorro, fechaIngreso, ahorroFondo, fechaInicioFondo, fechaFinPeriodo As String
        Dim tipoConcepto2 As Object
        Dim acumPensionTexto As String
        Dim acumuladoPension As Double
        ' Money and quantity fields are kept as the fixed-width text slices cut from the records.
        ' They print as aligned columns and are converted with Val only where they are compared or
        ' summed.
        Dim textoNumero, primaAntiguedad, indem20, indem90, salarioIntegrado, salarioDiario, infonavit, isrSubsidio, septimoDiaVac, septimoDia As String
        Dim deduccion5, imss1, sueldoBruto, ahorroPension, subsidioEmpleo, campo84, deduccion6, imss2, deduccion4, deduccion7, deduccion3 As String
        Dim importeHorasExtra, ceroTexto, deduccion2, campo270, ptu, percepcion6, percepcion4, percepcion2, percepcion1, primaVacacional As String
        Dim percepcion5, fonacot, deduccion1, primaDominical, subsidioCalculado, nivelEmpleado, aguinaldo, vacaciones, percepcion3 As String
        Dim horasTriples, horasDobles, totalHoras, claveEmpleado, tiempoMinutos, tiempoHoras As String
        ' banderaEmpleado stays 0 until the first receipt of the page is finished, and any nonzero
        ' value makes EmpleadoValido count page lines before the next record. posicionRecibo is
        ' the receipt slot on the page, starting at 0.
        Dim banderaSalto, banderaEmpleado, posicionRecibo As Double
        Dim fechaFinal, fechaInicial, regPatronal11, nombreDepto, nombreDeptoBuscado As String
        Dim posDepto As Double
        Dim departamento, tipoRecibo As String
        Dim tipoConcepto1 As Double
        Dim claveEmpresa As String
        ' Read from LINEAS.TXT. Among these, renglonesExtra, renglonesExtraDoble and
        ' renglonesSuperiores size the receipts, and negrita chooses the font style.
        Dim renglonesSuperiores, renglonesExtraDoble, renglonesExtra, ajusteLinea5, ajusteLinea4, ajusteLinea3, ajusteLinea2, ajusteLinea1, ajusteLinea6, ajusteLinea7, negrita As Double
        Dim nivelTabulador, tipoNomina As String
        Dim fuenteValor6 As Double
        Dim tamanoFuente2, tamanoFuente As Single
        Dim fuenteValor5, fuenteValor4, fuenteValor3, fuenteValor2, fuenteValor1 As Double
        Dim nombreFuente As String
        Dim modoImpresion As Single
        Dim recibosImpresos As Double
        Dim tipoPago As String
        Dim altoRecibo, ajuste As Double
        Dim lineas4Valor1, lineas4Valor2, lineas4Valor3, renglonesEntreRecibos As Single
        Dim diaFinVac, mesFinVac, anioFinVac As String
        Dim diasVacaciones As Double
        Dim diasVacTexto As String
        Dim diasAcumMes, domingosContados As Double
        Dim importeDobles, importeTriples, valeElectronico As String
        Dim modoDomingo, vacaValor As Double
        ' Eight-character annual ISR and subsidy adjustments, each stored with three leading
        ' spaces so it lines up with the 11-character amounts.
        Dim ajusteSubPagado, ajusteSubsidio, isrPagarAnual, subsidioPagError, isrAjustadoSubsid, isrFavorAnual, incluyeVales As String
        ' Box geometry for the three slots of a short-receipt page. The rectLargo set below holds
        ' the two slots of a long-receipt page.
        Dim rectRecibo1, rectPercep1, rectDeduc1, rectNeto1, rectRecibo2, rectPercep2, rectDeduc2, rectNeto2, rectRecibo3, rectPercep3, rectDeduc3, rectNeto3 As Rectangle
        Dim rectLargo1, rectLargoPercep1, rectLargoDeduc1, rectLargoNeto1, rectLargo2, rectLargoPercep2, rectLargoDeduc2, rectLargoNeto2 As Rectangle

        ' modoDomingo controls how RecorreDias treats Sundays inside a vacation period: 2 counts
        ' them and pushes the end date out, and 1 only names them.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, vacaValor)
        Input(1, modoDomingo)
        FileClose(1)

        Dim sigloFin, fechaFinComp, sigloIni, fechaIniComp, sigloMov, fechaMovComp, fechaMov, conceptoFondo, imssTexto, horasTriplesTexto As String
        Dim factorHoras As Double
        Dim divisorHoras, etiquetaDeduc7, textoTemp, claveTemp As String
        Dim pasoFraccion, paso, parteEntera, posFraccion, posBusqueda, retornoBusqueda As Double
        Dim claveBuscar, netoTexto, totalDeducTexto, totalPercepTexto As String
        Dim neto, sumaPercepciones, contadorRelleno, limiteRelleno, indice As Double
        Dim conceptoPension, isrTexto, subsidioTexto, sueldoTexto, horasDoblesTexto As String
        Dim tamano, valorNumero As Double
        Dim curp, puesto, campo50, diasTrabajados, nss, nombreEmpleado As String
        Dim contadorFin As Double
        Dim claveAnterior As String
        Dim sinNomina As Double
        Dim copiaFinal, copiaInicial As String
        Dim empleadoLeido, empleadoEncontrado, destinoFin As Double
        Dim lineaD, lineaC, lineaB, lineaA As String
        Dim contador As Double
        Dim formatoMoneda As String
        Dim lineasPagina, indicadorLinea, procesado, indicadorNom, indicadorHist As Double
        Dim espacios As String
        Dim numPercep, numDeduc, posNomina As Double
        Dim archivoNomina, curpPatron, registroImss, campoEmpresa114, regPatronal, rfcEmpresa, razonSocial As String
        Dim contadorEmpresa As Double
        Dim datosEmpresa, etiquetaDeduc6, etiquetaDeduc5, etiquetaDeduc4, etiquetaDeduc3, etiquetaDeduc2, etiquetaDeduc1 As String
        Dim etiquetaPercep6, etiquetaPercep5, etiquetaPercep4, etiquetaPercep3, etiquetaPercep2, etiquetaPercep1 As String
        Dim leyenda6, leyenda5, leyenda4, leyenda3, leyenda2, leyenda1, margenTexto As String
        ' REG1 works as an employee key filter. When it is not empty, only records whose first
        ' four characters equal it are printed, and the payroll type filter is switched off
        ' further down.
        Dim filtroClave As String = REG1

        ' Font face name used by all three fonts built below.
        FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
        Input(1, nombreFuente)
        FileClose(1)

        ' The sixth and seventh values are the point sizes: tamanoFuente for tipoRecibo 0 and
        ' tamanoFuente2 for every other receipt type.
        FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
        Input(1, fuenteValor1)
        Input(1, fuenteValor2)
        Input(1, fuenteValor3)
        Input(1, fuenteValor4)
        Input(1, fuenteValor5)
        Input(1, tamanoFuente)
        Input(1, tamanoFuente2)
        Input(1, fuenteValor6)
        FileClose(1)

        ' MCIA.TXT in the current directory holds the company key. The key is appended to every
        ' company-specific file name used below, such as CIA, MSTNOM, NOMAS, PERCEB and DEDUCB.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, claveEmpresa)
        FileClose(1)

        ' incluyeVales set to S keeps the amount at offset 84 as a printed perception. Any other
        ' value removes it from the lists and totals and reports it as an electronic voucher line
        ' instead.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, incluyeVales)
        FileClose(1)

        ' tipoRecibo selects the layout. Types 1 and 3 are long receipts, counted as 27 lines and
        ' ending a page after two. Types 0 and 2 are short, counted as 18 lines and ending a page
        ' after three. Boxes are drawn only for 0 and 1.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, tipoRecibo)
        FileClose(1)

        ' modoImpresion 1 keeps printing receipts onto the same page instead of ending the page
        ' after two or three.
        FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Input)
        Input(1, modoImpresion)
        FileClose(1)

        FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
        Input(1, ajusteLinea1)
        Input(1, ajusteLinea2)
        Input(1, ajusteLinea3)
        Input(1, ajusteLinea4)
        Input(1, ajusteLinea5)
        Input(1, renglonesExtra)
        Input(1, renglonesExtraDoble)
        Input(1, renglonesSuperiores)
        Input(1, ajusteLinea6)
        Input(1, ajusteLinea7)
        ' margenTexto is the prefix of every drawn line. It is set empty here, so it shifts
        ' nothing.
        margenTexto = ""
        Input(1, negrita)
        FileClose(1)

        ' renglonesEntreRecibos is the number of blank lines between receipts. It feeds both the
        ' vertical offset of the later box slots and the spacing printed in EspacioEntreRecibos.
        FileOpen(1, La400.Text & "LINEAS4.TXT", OpenMode.Input)
        Input(1, lineas4Valor1)
        Input(1, lineas4Valor2)
        Input(1, lineas4Valor3)
        Input(1, renglonesEntreRecibos)
        FileClose(1)

        Dim altoCuadro, posNeto, altoReciboLargo, altoCuadroLargo, posNetoLargo, anchoRecibo, anchoPercep, anchoDeduc, anchoNeto, posPercep As Double
        Dim posDeduc, posNetoX, altoNeto, posCuadros, posSegundo, posLeyenda, diaFecha, mesFecha, anioFecha, diasVacRedondeo As Double
        Dim vacacionesTexto As String
        Dim esBisiesto, diaDelAnio, bisiestosPasados, aniosNormales As Double
        Dim nombreDia As String
        Dim diaSemana As Double
        Dim pasoCalculo As String
        Dim diaExtra, semanas, diaCorriente, diasRecorrer, horasJornadaBase, minutosJornada, horasJornada As Double
        Dim nombreRfc As String
        Dim posCaracter As Double
        Dim altoLinea, altoLinea2 As Single
        Dim margenIzquierdo As Single = e.MarginBounds.Left

        Dim fuenteNormal As Font
        Dim fuenteEncabezado As Font
        ' With negrita 0, body text is regular and the column header is underlined; otherwise both
        ' are bold. The point size follows tipoRecibo.
        If negrita = 0 Then
            If CDbl(tipoRecibo) = 0 Then
                fuenteNormal = New Font(nombreFuente, tamanoFuente, FontStyle.Regular)
            Else
                fuenteNormal = New Font(nombreFuente, tamanoFuente2, FontStyle.Regular)
            End If
            If CDbl(tipoRecibo) = 0 Then
                fuenteEncabezado = New Font(nombreFuente, tamanoFuente, FontStyle.Underline)
            Else
                fuenteEncabezado = New Font(nombreFuente, tamanoFuente2, FontStyle.Underline)
            End If
        Else
            If CDbl(tipoRecibo) = 0 Then
                fuenteNormal = New Font(nombreFuente, tamanoFuente, FontStyle.Bold)
            Else
                fuenteNormal = New Font(nombreFuente, tamanoFuente2, FontStyle.Bold)
            End If
            If CDbl(tipoRecibo) = 0 Then
                fuenteEncabezado = New Font(nombreFuente, tamanoFuente, FontStyle.Bold)
            Else
                fuenteEncabezado = New Font(nombreFuente, tamanoFuente2, FontStyle.Bold)
            End If
        End If
        ' Legend text uses tamanoFuente minus one point for every receipt type.
        Dim fuenteLeyenda As Font
        If negrita = 0 Then
            fuenteLeyenda = New Font(nombreFuente, tamanoFuente - 1, FontStyle.Regular)
        Else
            fuenteLeyenda = New Font(nombreFuente, tamanoFuente - 1, FontStyle.Bold)
        End If

        ' posY starts one line down. Every printed line adds altoLinea, so the vertical position
        ' is the running sum of line heights.
        Dim posY As Single = fuenteNormal.GetHeight(e.Graphics)
        altoLinea = fuenteNormal.GetHeight(e.Graphics)
        altoLinea2 = fuenteNormal.GetHeight(e.Graphics)
        ' Text starts 75 units left of the page margin.
        Dim posX As Single = e.MarginBounds.Left - 75
        ' Buffers are pre-filled to record length, because FileGet with fixed-length strings reads
        ' exactly that many characters per record.
        Dim registroEmpresa As String = New String(" "c, 325)
        Dim registroNomina As String = New String(" "c, 600)
        Dim registroEmpleado As String = New String(" "c, 600)
        Dim registroHistorico As String = New String(" "c, 500)
        Dim registroDepto As String = New String(" "c, 150)
        Dim registroPercep As String = New String(" "c, 140)
        Dim registroDeduc As String = New String(" "c, 140)
        Dim textoLeyenda1 As String = New String(" "c, 65)
        Dim textoLeyenda2 As String = New String(" "c, 65)
        Dim textoLeyenda3 As String = New String(" "c, 65)
        Dim textoLeyenda4 As String = New String(" "c, 65)
        Dim textoLeyenda5 As String = New String(" "c, 65)
        Dim textoLeyenda6 As String = New String(" "c, 65)

        ' tipoNomina and nivelTabulador are the payroll type and level that a record must match
        ' while the type filter is active.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, tipoNomina)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, nivelTabulador)
        FileClose(1)
        ' Pads or cuts the level to two characters so it can be compared with the two characters
        ' at offset 489. For example, "A" becomes "A ".
        nivelTabulador = Strings.Left(nivelTabulador & "  ", 2)

        ' LEYENDA1.TXT holds six 65-byte records, one legend line each.
        FileOpen(1, La400.Text & "LEYENDA1.TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 65)
        FileGet(1, textoLeyenda1, 1, True)
        leyenda1 = textoLeyenda1
        FileGet(1, textoLeyenda2, 2, True)
        leyenda2 = textoLeyenda2
        FileGet(1, textoLeyenda3, 3, True)
        leyenda3 = textoLeyenda3
        FileGet(1, textoLeyenda4, 4, True)
        leyenda4 = textoLeyenda4
        FileGet(1, textoLeyenda5, 5, True)
        leyenda5 = textoLeyenda5
        FileGet(1, textoLeyenda6, 6, True)
        leyenda6 = textoLeyenda6
        FileClose(1)

        ' ajuste is a correction looked up from the font size times ten. Size 9.5 gives 95 and
        ' ajuste 3; sizes not in the table leave it 0. It narrows the widths and moves the boxes
        ' left.
        If CDbl(tipoRecibo) = 0 Then
            If Int(tamanoFuente * 10) = 99 Then ajuste = -4
            If Int(tamanoFuente * 10) = 98 Then ajuste = -3
            If Int(tamanoFuente * 10) = 97 Then ajuste = -1
            If Int(tamanoFuente * 10) = 96 Then ajuste = 0
            If Int(tamanoFuente * 10) = 95 Then ajuste = 3
            If Int(tamanoFuente * 10) = 94 Then ajuste = 5
            If Int(tamanoFuente * 10) = 93 Then ajuste = 8
            ' A short receipt is nine lines plus 5 plus renglonesExtra lines high. With altoLinea2
            ' 15 and renglonesExtra 6, altoRecibo is 135+5+90 = 230, altoCuadro is 30+90 = 120 and
            ' posNeto is 225.
            altoRecibo = altoLinea2 * 9 + 5 + renglonesExtra * altoLinea2
            altoCuadro = altoLinea2 * 2 + renglonesExtra * altoLinea2
            posNeto = 9 * altoLinea2 + renglonesExtra * altoLinea2
            ' With ajuste 3, anchoRecibo is 778, the perception box starts at x 264 with width
            ' 257, and the deduction box starts at x 521.
            anchoRecibo = 790 - ajuste * 4
            anchoPercep = 260 - ajuste
            anchoDeduc = 255 - ajuste
            anchoNeto = 220 - ajuste
            posPercep = 270 - ajuste * 2
            posDeduc = 530 - ajuste * 3
            posNetoX = 565 - ajuste * 3
            altoNeto = altoLinea2
            posCuadros = 7 * altoLinea2
            posSegundo = altoLinea2 * 2
            ' Slot 0 starts two lines down. The perception and deduction boxes start seven lines
            ' down, and the neto box sits at posNeto.
            rectRecibo1 = New Rectangle(CInt(altoLinea2 - 5), CInt(altoLinea2 * 2), CInt(anchoRecibo), CInt(altoRecibo))
            rectPercep1 = New Rectangle(CInt(posPercep), CInt(7 * altoLinea2), CInt(anchoPercep), CInt(altoCuadro))
            rectDeduc1 = New Rectangle(CInt(posDeduc), CInt(7 * altoLinea2), CInt(anchoDeduc), CInt(altoCuadro))
            rectNeto1 = New Rectangle(CInt(posNetoX), CInt(posNeto), CInt(anchoNeto), CInt(altoNeto))
            ' Each later slot moves down by altoRecibo plus renglonesEntreRecibos lines minus 5.
            ' With the numbers above and 2 lines between receipts, slot 1 starts at 30+230+25 =
            ' 285.
            rectRecibo2 = New Rectangle(CInt(altoLinea2 - 5), CInt(posSegundo + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5)), CInt(anchoRecibo), CInt(altoRecibo))
            rectPercep2 = New Rectangle(CInt(posPercep), CInt(posCuadros + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5)), CInt(anchoPercep), CInt(altoCuadro))
            rectDeduc2 = New Rectangle(CInt(posDeduc), CInt(posCuadros + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5)), CInt(anchoDeduc), CInt(altoCuadro))
            rectNeto2 = New Rectangle(CInt(posNetoX), CInt(posNeto + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5)), CInt(anchoNeto), CInt(altoNeto))
            ' Slot 2 adds the same shift twice. Its neto box is placed one unit above that
            ' pattern.
            rectRecibo3 = New Rectangle(CInt(altoLinea2 - 5), CInt(posSegundo + altoRecibo + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5) * 2), CInt(anchoRecibo), CInt(altoRecibo))
            rectPercep3 = New Rectangle(CInt(posPercep), CInt(posCuadros + altoRecibo + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5) * 2), CInt(anchoPercep), CInt(altoCuadro))
            rectDeduc3 = New Rectangle(CInt(posDeduc), CInt(posCuadros + altoRecibo + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5) * 2), CInt(anchoDeduc), CInt(altoCuadro))
            rectNeto3 = New Rectangle(CInt(posNetoX), CInt(altoRecibo + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5) * 2 + posNeto - 1), CInt(anchoNeto), CInt(altoNeto))
        Else
            ' Long receipts use the same lookup with their own corrections, keyed on
            ' tamanoFuente2.
            If Int(tamanoFuente2 * 10) = 99 Then ajuste = -6
            If Int(tamanoFuente2 * 10) = 98 Then ajuste = -3
            If Int(tamanoFuente2 * 10) = 97 Then ajuste = -1
            If Int(tamanoFuente2 * 10) = 96 Then ajuste = 0
            If Int(tamanoFuente2 * 10) = 95 Then ajuste = 4
            If Int(tamanoFuente2 * 10) = 94 Then ajuste = 7
            If Int(tamanoFuente2 * 10) = 93 Then ajuste = 10
            ' A long receipt is sixteen lines plus 2 plus renglonesExtraDoble lines high. Only two
            ' slots exist, and the second moves down by that height plus renglonesEntreRecibos
            ' full lines.
            altoReciboLargo = 16 * altoLinea2 + 2 + renglonesExtraDoble * altoLinea2
            altoCuadroLargo = altoLinea2 * 2 + renglonesExtraDoble * altoLinea2
            posNetoLargo = 9 * altoLinea2 + renglonesExtraDoble * altoLinea2
            anchoRecibo = 790 - ajuste * 3
            anchoPercep = 260 - ajuste
            anchoDeduc = 255 - ajuste
            anchoNeto = 250 - ajuste
            posPercep = 270 - ajuste * 1
            posDeduc = 530 - ajuste * 2
            posNetoX = 535 - ajuste * 2
            altoNeto = altoLinea2
            posCuadros = 7 * altoLinea2
            posSegundo = altoLinea2 * 2
            rectLargo1 = New Rectangle(CInt(altoLinea2 - 5), CInt(altoLinea2 * 2), CInt(anchoRecibo), CInt(altoReciboLargo))
            rectLargoPercep1 = New Rectangle(CInt(posPercep), CInt(posCuadros), CInt(anchoPercep), CInt(altoCuadroLargo))
            rectLargoDeduc1 = New Rectangle(CInt(posDeduc), CInt(posCuadros), CInt(anchoDeduc), CInt(altoCuadroLargo))
            rectLargoNeto1 = New Rectangle(CInt(posNetoX), CInt(posNetoLargo), CInt(anchoNeto), CInt(altoNeto))
            rectLargo2 = New Rectangle(CInt(altoLinea2 - 5), CInt(posSegundo + altoReciboLargo + altoLinea2 * renglonesEntreRecibos), CInt(anchoRecibo), CInt(altoReciboLargo))
            rectLargoPercep2 = New Rectangle(CInt(posPercep), CInt(posCuadros + altoReciboLargo + altoLinea2 * renglonesEntreRecibos), CInt(anchoPercep), CInt(altoCuadroLargo))
            rectLargoDeduc2 = New Rectangle(CInt(posDeduc), CInt(posCuadros + altoReciboLargo + altoLinea2 * renglonesEntreRecibos), CInt(anchoDeduc), CInt(altoCuadroLargo))
            rectLargoNeto2 = New Rectangle(CInt(posNetoX), CInt(posNetoLargo + altoReciboLargo + altoLinea2 * renglonesEntreRecibos), CInt(anchoNeto), CInt(altoNeto))
        End If

        ' FALTAS and FALTAS1 give the concept types of the savings fields at offsets 417 and 337.
        ' Types 0 and 3 label a field Pension Alimenticia and other types label it Fondo de
        ' Ahorro. Types 1 and 2 also print the accumulated savings.
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
        Input(1, tipoConcepto1)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, tipoConcepto2)
        FileClose(1)

        ' The first PERCEB record holds six 19-character perception labels at 20-byte steps: 1,
        ' 21, 41, 61, 81 and 101.
        FileOpen(1, La400.Text & "PERCEB" & claveEmpresa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        FileGet(1, registroPercep, 1, True)
        FileClose(1)
        etiquetaPercep1 = Mid(registroPercep, 1, 19)
        etiquetaPercep2 = Mid(registroPercep, 21, 19)
        etiquetaPercep3 = Mid(registroPercep, 41, 19)
        etiquetaPercep4 = Mid(registroPercep, 61, 19)
        etiquetaPercep5 = Mid(registroPercep, 81, 19)
        etiquetaPercep6 = Mid(registroPercep, 101, 19)
        FileClose(1)

        ' DEDUCB holds seven deduction labels in the same layout, with the seventh at 121.
        FileOpen(1, La400.Text & "DEDUCB" & claveEmpresa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 140)
        FileGet(1, registroDeduc, 1, True)
        FileClose(1)
        etiquetaDeduc1 = Mid(registroDeduc, 1, 19)
        etiquetaDeduc2 = Mid(registroDeduc, 21, 19)
        etiquetaDeduc3 = Mid(registroDeduc, 41, 19)
        etiquetaDeduc4 = Mid(registroDeduc, 61, 19)
        etiquetaDeduc5 = Mid(registroDeduc, 81, 19)
        etiquetaDeduc6 = Mid(registroDeduc, 101, 19)
        etiquetaDeduc7 = Mid(registroDeduc, 121, 19)
        FileClose(1)

        ' The type filter and the key filter are never active together. With no key, the type is
        ' left-padded to two digits ("3" becomes "03"); with a key, the type is cleared.
        If filtroClave = "" Then
            tipoNomina = Strings.Right("00" & tipoNomina, 2)
        Else
            tipoNomina = ""
        End If

        ' Lists of label-plus-amount entries for one receipt, filled from index 1. Only indices 1
        ' to 24 are printed and cleared.
        Dim percepciones(50) As String
        Dim deducciones(100) As String
        ' The company record is 325 bytes. Name, RFC and registration come from its first 255
        ' characters, and the CURP is read from the full record at 307.
        FileOpen(1, La400.Text & "CIA" & claveEmpresa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 325)
        FileGet(1, registroEmpresa, 1, True)
        datosEmpresa = Strings.Left(registroEmpresa, 255)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & claveEmpresa & ".TXT", OpenMode.Input)
        Input(1, fechaDia)
        FileClose(1)
        contadorEmpresa = 0
        razonSocial = Mid(datosEmpresa, 1, 45) 'Razon social
        rfcEmpresa = Mid(datosEmpresa, 58, 13) 'R.F.C.
        regPatronal = Mid(datosEmpresa, 86, 15) 'Registro patronal
        campoEmpresa114 = Mid(datosEmpresa, 114, 15)
        FileClose(1)
        registroImss = Mid(datosEmpresa, 86, 14)
        curpPatron = Mid(registroEmpresa, 307, 18) 'CURP patron
        ' Channel 7 receives a text copy of every receipt. FIKU stops it from being reopened and
        ' truncated on later pages, and Cierra leaves the channel open.
        If FIKU = 0 Then
            FileOpen(7, La400.Text & "RECIBO" & claveEmpresa & ".TXT", OpenMode.Output) ' Crea archivo para impresion
            FIKU = 1
        End If
        ' MSTNOM is searched once per receipt for name, CURP, NSS, job and hire date, matching on
        ' the first four characters.
        archivoNomina = "MSTNOM" & claveEmpresa & ".TXT" 'Nominas del mes
        FileOpen(2, La400.Text & archivoNomina, OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        posNomina = 1
        numDeduc = 1
        numPercep = 1
        espacios = Space(3)
        ' The history file is chosen by the last two characters of the FEDIA value read as text.
        ' BuscaAcumulado searches its records.
        FileOpen(6, La400.Text & "NOM" & Strings.Right(fechaDia, 2) & claveEmpresa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600)
        indicadorHist = 1
        indicadorNom = 1
        ' NOMAS is walked record by record. RC1, its current record number, is not declared in
        ' this method, so its value carries over between calls.
        FileOpen(1, La400.Text & "NOMAS" & claveEmpresa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 600) 'Nominas asimiladas
        ' A page that ends leaves RC1 on its last printed record. Advancing it here makes the next
        ' page begin after that record.
        RC1 += 1
        procesado = 0
        indicadorLinea = 1
        lineasPagina = 1
        ProgressBar1.Minimum = 0
        ' The bar's range is the record count, because each record is 600 bytes.
        ProgressBar1.Maximum = CInt(LOF(1) / 600) 'Inicializa la barra de desplazamiento
        ProgressBar1.Visible = True
        formatoMoneda = "####,###.##"
        ' Department names, looked up by the two-character code at offset 191 of the NOMAS record.
        FileOpen(3, La400.Text & "MSTDEP" & claveEmpresa & ".TXT", OpenMode.Random, OpenAccess.Default, OpenShare.Default, 150)
        ' Control starts at the record loop. The labels above that loop are reached only by GoTo.
        GoTo SiguienteEmpleado

' A master record was found, so the department name is looked up before the header is printed.
EncontroNomina:
        departamento = Mid(registroEmpleado, 191, 2)
        posDepto = 1
        nombreDeptoBuscado = ""
        GoTo BuscaDepto

' Header of one receipt: blank top lines, the vacation end date when needed, the legend, the boxes
' and three heading lines. Control then continues at DatosEmpleado.
ImprimeEncabezado:
        nombreDepto = nombreDeptoBuscado
        regPatronal11 = Strings.Left(regPatronal, 11)
        ' Dates arrive as ddmmyy and become dd/mm/yy; for example, 150324 becomes 15/03/24.
        ' CalculaFecha and the PTU legend read this formatted form.
        fechaInicial = Strings.Left(fechaInicial, 2) & "/" & Mid(fechaInicial, 3, 2) & "/" & Strings.Right(fechaInicial, 2)
        fechaFinal = Strings.Left(fechaFinal, 2) & "/" & Mid(fechaFinal, 3, 2) & "/" & Strings.Right(fechaFinal, 2)
        ' renglonesSuperiores blank lines go to both outputs before the header.
        For contador = 1 To renglonesSuperiores
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & " ", fuenteNormal, Brushes.Black, posX, posY)
            PrintLine(7, " ")
        Next
        ' Only tipoPago 5 needs the vacation period. Every other type goes straight to the legend.
        If tipoPago = "5" Then
        Else
            GoTo SeleccionLeyenda
        End If
        ' Vacation days are vacation pay without its seventh day, divided by the daily salary. The
        ' calendar walk uses this ratio rounded to nearest, and the printed count uses it nearly
        ' truncated, so a ratio of 5.6 walks 6 days but prints 05.
        diasVacaciones = Int((Val(vacaciones) - Val(septimoDiaVac)) / Val(salarioDiario) + 0.5)
        diasVacRedondeo = Int((Val(vacaciones) - Val(septimoDiaVac)) / Val(salarioDiario) + 0.005)
        diasVacTexto = Str(diasVacRedondeo)
        ' Str puts a leading space before a positive number. Dropping that space and padding gives
        ' two digits; for example, " 5" becomes "05".
        diasVacTexto = Strings.Right("00" & Strings.Right(diasVacTexto, Len(diasVacTexto) - 1), 2)
        GoTo CalculaFecha

' diaCorriente is the first vacation day, and numDia becomes the last day, diasVacaciones-1 later.
' The walk then counts Sundays inside the period. For example, 6 days from day 738974 cover one
' Sunday.
CalculoPaso1:
        diaCorriente = numDia
        numDia += diasVacaciones - 1
        pasoCalculo = 1
        diasRecorrer = diasVacaciones
        GoTo RecorreDias

' Moves the end day forward by the Sundays counted, then walks that new end day alone, so a Sunday
' landing there is also added. In the example, the end moves from 738979 to 738980, which is not a
' Sunday.
CalculoPaso2:
        numDia += domingosContados
        domingosContados = 0
        diaCorriente = numDia
        pasoCalculo = 2
        diasRecorrer = 1
        GoTo RecorreDias

' Adds any final Sunday, then calls DIARIO with the day number. The end date is built from
' fechaDia, fechaMes and anioBase plus anioResto as they stand after that call.
CalculoPaso3:
        numDia += domingosContados
        domingosContados = 0
        DIARIO(anioBase, numDia, anioResto, datoFecha1, datoFecha2, datoFecha3, datoFecha4, datoFecha5, fechaMes, datoFecha6, fechaDia, datoFecha7)
        datoFecha6 = 0
        datoFecha7 = 0
        ' Uses the same leading-space removal and two-digit padding as above. The year keeps only
        ' its last two digits.
        diaFinVac = Strings.Right("00" & Strings.Right(Str(fechaDia), Len(Str(fechaDia)) - 1), 2)
        mesFinVac = Strings.Right("00" & Strings.Right(Str(fechaMes), Len(Str(fechaMes)) - 1), 2)
        anioFinVac = Strings.Right("00" & Strings.Right(Str(anioBase + anioResto), 2), 2)

' The record's tipoPago picks a fixed six-line legend: one each for 8, 7, 5 and 6, and one shared
' by every other value.
SeleccionLeyenda:
        If tipoPago = "8" Then
            leyenda1 = "Como Pago de  Aguinaldo por  el    "
            leyenda2 = "presente Ejercicio. En terminos    "
            leyenda3 = "del  Articulo   87   de  la Ley    "
            leyenda4 = "Federal del Trabajo.No teniendo    "
            leyenda5 = "ninguna  reclamacion  Posterior    "
            leyenda6 = "por los conceptos indicados.       "
        ElseIf tipoPago = "7" Then
            leyenda1 = "Como Pago de Utilidades  por el    "
            ' The PTU legend names the year before the period's end year, taken from the last two
            ' characters of dd/mm/yy. For example, 15/03/24 gives 23.
            leyenda2 = "Eercicio 20" & Strings.Right(Str(Val(Strings.Right(fechaFinal, 2)) - 1), 2) & ". Lo  anterior  en    "
            leyenda3 = "terminos del Articulo 117 a 131    "
            leyenda4 = "de la Ley  Federal  del Trabajo    "
            leyenda5 = "No teniendo ninguna reclamacion    "
            leyenda6 = "por los conceptos indicados.       "
        ElseIf tipoPago = "5" Then
            ' Uses diasVacTexto and the end date built in CalculoPaso3.
            leyenda1 = "Como Pago " & diasVacTexto & " dias de Vacaciones    "
            leyenda2 = "de " & fechaInicial & " A " & diaFinVac & "/" & mesFinVac & "/" & anioFinVac & ".Conforme    "
            leyenda3 = "Articulo 76 de la  Ley  Federal    "
            leyenda4 = "del Trabajo.No teniendo ninguna    "
            leyenda5 = "reclamacion Posterior, por  los    "
            leyenda6 = "conceptos indicados.               "
        ElseIf tipoPago = "6" Then
            leyenda1 = "Como Pago  de  Finiquito por el    "
            leyenda2 = "ultimo periodo. En terminos del    "
            leyenda3 = "Articulo 53 fracc. I  de la Ley    "
            leyenda4 = "Federal del Trabajo.No teniendo    "
            leyenda5 = "reclamacion  Posterior, por los    "
            leyenda6 = "conceptos indicados.               "
        Else
            leyenda1 = "Como Pago de Sueldos , Salarios    "
            leyenda2 = "y Percepciones  Extraordinarias    "
            leyenda3 = "corespondientes  al periodo que    "
            leyenda4 = "se señala. No  teniendo ninguna    "
            leyenda5 = "reclamacion posterior, por  los    "
            leyenda6 = "conceptos indicados.               "
        End If

        ' Boxes and the side legend are drawn at the current slot. The legend sits at x 25, below
        ' renglonesExtra lines; with the earlier numbers that is y 25+90 = 115 for slot 0.
        If CDbl(tipoRecibo) = 0 And posicionRecibo = 0 Then
            posLeyenda = 25 + renglonesExtra * altoLinea2
            e.Graphics.DrawRectangle(Pens.Black, rectRecibo1)
            e.Graphics.DrawRectangle(Pens.Black, rectPercep1)
            e.Graphics.DrawRectangle(Pens.Black, rectDeduc1)
            e.Graphics.DrawRectangle(Pens.Black, rectNeto1)
            e.Graphics.DrawString(margenTexto & "__________________________", fuenteNormal, Brushes.Black, 25, CSng(posLeyenda))
            e.Graphics.DrawString(margenTexto & "         RECIBI           ", fuenteNormal, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 1))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda1, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 2))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda2, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 3))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda3, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 4))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda4, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 5))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda5, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 6))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda6, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 7))
        ElseIf CDbl(tipoRecibo) = 0 And posicionRecibo = 1 Then
            ' Slot 1 uses the same legend offset plus one slot shift.
            posLeyenda = altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5) + 25 + renglonesExtra * altoLinea2
            e.Graphics.DrawRectangle(Pens.Black, rectRecibo2)
            e.Graphics.DrawRectangle(Pens.Black, rectPercep2)
            e.Graphics.DrawRectangle(Pens.Black, rectDeduc2)
            e.Graphics.DrawRectangle(Pens.Black, rectNeto2)
            e.Graphics.DrawString(margenTexto & "__________________________", fuenteNormal, Brushes.Black, 25, CSng(posLeyenda))
            e.Graphics.DrawString(margenTexto & "         RECIBI           ", fuenteNormal, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 1))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda1, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 2))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda2, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 3))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda3, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 4))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda4, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 5))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda5, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 6))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda6, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 7))
        ElseIf CDbl(tipoRecibo) = 0 And posicionRecibo = 2 Then
            ' Slot 2 adds two slot shifts.
            posLeyenda = altoRecibo + altoRecibo + (altoLinea2 * renglonesEntreRecibos - 5) * 2 + 25 + renglonesExtra * altoLinea2
            e.Graphics.DrawRectangle(Pens.Black, rectRecibo3)
            e.Graphics.DrawRectangle(Pens.Black, rectPercep3)
            e.Graphics.DrawRectangle(Pens.Black, rectDeduc3)
            e.Graphics.DrawRectangle(Pens.Black, rectNeto3)
            e.Graphics.DrawString(margenTexto & "__________________________", fuenteNormal, Brushes.Black, 25, CSng(posLeyenda))
            e.Graphics.DrawString(margenTexto & "         RECIBI           ", fuenteNormal, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 1))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda1, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 2))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda2, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 3))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda3, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 4))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda4, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 5))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda5, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 6))
            e.Graphics.DrawString(margenTexto & Strings.Left(leyenda6, 35), fuenteLeyenda, Brushes.Black, 25, CSng(posLeyenda + altoLinea2 * 7))
        End If
        ' Long receipts get only boxes here. Their legend is printed as text rows in LeyendaFinal.
        If CDbl(tipoRecibo) = 1 And posicionRecibo = 0 Then
            e.Graphics.DrawRectangle(Pens.Black, rectLargo1)
            e.Graphics.DrawRectangle(Pens.Black, rectLargoPercep1)
            e.Graphics.DrawRectangle(Pens.Black, rectLargoDeduc1)
            e.Graphics.DrawRectangle(Pens.Black, rectLargoNeto1)
        End If
        If CDbl(tipoRecibo) = 1 And posicionRecibo = 1 Then
            e.Graphics.DrawRectangle(Pens.Black, rectLargo2)
            e.Graphics.DrawRectangle(Pens.Black, rectLargoPercep2)
            e.Graphics.DrawRectangle(Pens.Black, rectLargoDeduc2)
            e.Graphics.DrawRectangle(Pens.Black, rectLargoNeto2)
        End If

        ' Company line, period line and column header, each both drawn on the page and written to
        ' channel 7.
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & razonSocial & "   " & rfcEmpresa & " " & curpPatron & " " & regPatronal11, fuenteNormal, Brushes.Black, posX, posY)
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & nombreDepto & "COMPROBANTE DE PERCEPCIONES DEL " & fechaInicial & " AL " & fechaFinal, fuenteNormal, Brushes.Black, posX, posY)
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS", fuenteEncabezado, Brushes.Black, posX, posY)
        ' The file copy joins the company name and RFC without the three spaces used on the page.
        lineaA = razonSocial & rfcEmpresa & " " & curpPatron & " " & regPatronal11
        lineaB = nombreDepto & "COMPROBANTE DE PERCEPCIONES DEL " & fechaInicial & " AL " & fechaFinal
        lineaC = " CVE.  NOMBRE  CURP          R. F. C.    REG.IMSS      SALARIO   DIAS TRAB. TOT.HS. H.EXTRAS"
        ' 92 dashes underline the header in the file copy only.
        lineaD = New String("-"c, 92)
        PrintLine(7, lineaA)
        PrintLine(7, lineaB)
        PrintLine(7, lineaC)
        PrintLine(7, lineaD)
        GoTo DatosEmpleado

' Record loop. Once past the last NOMAS record, the page closes through AjustaLineas and Cierra.
SiguienteEmpleado:
        ' LOF/600 is the record count, so RC1 above it means every record has been read.
        If RC1 > LOF(1) / 600 Then
            destinoFin = 1
            GoTo AjustaLineas
        End If
        FileGet(1, registroEmpleado, CLng(RC1), True)
        empleadoEncontrado = 1
        ' Type filter: both the two characters at 191 and the level at 489 must match. Records
        ' that fail go to AvanzaRegistro.
        If Not (tipoNomina = "" Or tipoNomina = "00") Then
            If Mid(registroEmpleado, 191, 2) = tipoNomina And Mid(registroEmpleado, 489, 2) = nivelTabulador Then GoTo EmpleadoValido
            GoTo AvanzaRegistro
        End If
        ' Key filter: the first four characters must equal REG1. With neither filter active, every
        ' record is accepted.
        If Not (filtroClave = "") Then
            If Strings.Left(registroEmpleado, 4) = filtroClave Then GoTo EmpleadoValido
            GoTo AvanzaRegistro
        End If

EmpleadoValido:
        ' After the first receipt on a page, lines are counted in AjustaLineas, which comes back
        ' to LeeEmpleado through destinoFin 2.
        If banderaEmpleado <> 0 Then
            banderaSalto = 1
            destinoFin = 2
            GoTo AjustaLineas
        End If

' Cuts every field of the NOMAS record at fixed offsets. Eleven-character amounts are used as they
' are, and eight-character ones get three leading spaces so all amounts share one width.
LeeEmpleado:
        empleadoLeido = 1
        tiempoHoras = Mid(registroEmpleado, 197, 8)
        tiempoMinutos = Mid(registroEmpleado, 205, 8)
        claveEmpleado = Mid(registroEmpleado, 1, 4)
        totalHoras = Mid(registroEmpleado, 18, 8)
        horasDobles = Mid(registroEmpleado, 26, 8)
        horasTriples = Mid(registroEmpleado, 481, 8)
        percepcion3 = Mid(registroEmpleado, 36, 11)
        vacaciones = Mid(registroEmpleado, 48, 11)
        aguinaldo = Mid(registroEmpleado, 60, 11)
        nivelEmpleado = Mid(registroEmpleado, 489, 2)
        subsidioCalculado = espacios & Mid(registroEmpleado, 491, 8)
        fechaFinPeriodo = Mid(registroEmpleado, 12, 6)
        tipoPago = Mid(registroEmpleado, 500, 1)
        fechaInicioFondo = Mid(registroEmpleado, 425, 6)
        primaDominical = Mid(registroEmpleado, 72, 11)
        deduccion1 = Mid(registroEmpleado, 156, 11)
        fonacot = Mid(registroEmpleado, 108, 11)
        percepcion5 = Mid(registroEmpleado, 84, 11)
        primaVacacional = Mid(registroEmpleado, 96, 11)
        isrFavorAnual = espacios & Mid(registroEmpleado, 501, 8)
        isrAjustadoSubsid = espacios & Mid(registroEmpleado, 509, 8)
        subsidioPagError = espacios & Mid(registroEmpleado, 517, 8)
        isrPagarAnual = espacios & Mid(registroEmpleado, 525, 8)
        ajusteSubsidio = espacios & Mid(registroEmpleado, 533, 8)
        ajusteSubPagado = espacios & Mid(registroEmpleado, 541, 8)
        percepcion1 = Mid(registroEmpleado, 222, 11)
        percepcion2 = Mid(registroEmpleado, 234, 11)
        percepcion4 = Mid(registroEmpleado, 246, 11)
        percepcion6 = Mid(registroEmpleado, 438, 11)
        ptu = Mid(registroEmpleado, 258, 11)
        campo270 = Mid(registroEmpleado, 270, 11)
        deduccion2 = espacios & Mid(registroEmpleado, 281, 8)
        ceroTexto = espacios & "     .00"
        importeHorasExtra = Mid(registroEmpleado, 180, 11)
        deduccion3 = espacios & Mid(registroEmpleado, 289, 8)
        deduccion7 = espacios & Mid(registroEmpleado, 345, 8)
        deduccion4 = espacios & Mid(registroEmpleado, 353, 8)
        imss2 = espacios & Mid(registroEmpleado, 361, 8)
        deduccion6 = espacios & Mid(registroEmpleado, 449, 8)
        campo84 = Mid(registroEmpleado, 84, 11)
        ' subsidioEmpleo reads the same eleven characters at 270 as campo270.
        subsidioEmpleo = Mid(registroEmpleado, 270, 11)
        ' When incluyeVales is not S, percepcion5 is zeroed, so the amount at offset 84 leaves
        ' both the list and the totals. The amount is kept in valeElectronico for the voucher
        ' line.
        If incluyeVales <> "S" Then
            percepcion5 = "       0.00"
            campo84 = "       0.00"
            valeElectronico = Mid(registroEmpleado, 84, 11)
        End If
        ahorroPension = espacios & Mid(registroEmpleado, 417, 8)
        ahorroFondo = espacios & Mid(registroEmpleado, 337, 8)
        sueldoBruto = Mid(registroEmpleado, 120, 11)
        imss1 = Mid(registroEmpleado, 144, 11)
        deduccion5 = espacios & Mid(registroEmpleado, 409, 8)
        septimoDia = espacios & Mid(registroEmpleado, 457, 8)
        septimoDiaVac = espacios & Mid(registroEmpleado, 465, 8)
        ' Twelve characters with a sign. A leading minus marks a subsidy owed to the employee;
        ' otherwise the field is ISR withheld.
        isrSubsidio = Mid(registroEmpleado, 131, 12)
        infonavit = Mid(registroEmpleado, 168, 11)
        departamento = Mid(registroEmpleado, 191, 2)
        salarioDiario = Mid(registroEmpleado, 297, 8)
        salarioIntegrado = Mid(registroEmpleado, 305, 8)
        divisorHoras = Mid(registroEmpleado, 213, 8)
        ' Vacation hours are vacation pay divided by the divisor at 213, and they are added to the
        ' total hours. If either value is zero, nothing is added; for example, 800/50 adds 16
        ' hours.
        If Val(vacaciones) > 0 And Val(divisorHoras) > 0 Then
            factorHoras = Val(vacaciones) / Val(divisorHoras)
        Else
            factorHoras = 0
        End If
        ' NUMEROS2 leaves its width-8 text in textoNumero, which replaces totalHoras.
        valorNumero = Val(totalHoras) + factorHoras
        indice = 8
        NUMEROS2(textoNumero, valorNumero, indice)
        totalHoras = textoNumero
        ' Raw ddmmyy dates, which ImprimeEncabezado reformats.
        fechaInicial = Mid(registroEmpleado, 6, 6)
        fechaFinal = Mid(registroEmpleado, 12, 6)
        copiaInicial = fechaInicial
        copiaFinal = fechaFinal
        indem90 = Mid(registroEmpleado, 374, 11)
        indem20 = Mid(registroEmpleado, 386, 11)
        primaAntiguedad = Mid(registroEmpleado, 398, 11)
        ' Both ways into LeeEmpleado leave one of these conditions true, so the master lookup runs
        ' before the receipt prints.
        If banderaEmpleado = 0 Or banderaSalto = 1 Then GoTo BuscaNomina

' Entry to the concept lists. It is reached after the employee lines, or directly when MSTNOM has
' no matching key, in which case the receipt has no header or employee lines.
SinNomina:
        sinNomina = 0
        GoTo Percepciones

' The receipt is done: the page is marked as started and the receipt is counted. Without a key
' filter, the page ends after two long or three short receipts, or at the last record.
TerminaRecibo:
        claveAnterior = Mid(registroEmpleado, 1, 4)
        banderaEmpleado = 1
        procesado = 1
        contadorFin = 0
        recibosImpresos += 1
        If filtroClave = "" Then
            ' modoImpresion 1 never ends the page early.
            If modoImpresion = 1 Then GoTo AvanzaRegistro
            If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
                ' RC1 is not advanced on this path; the next call advances it on entry.
                If recibosImpresos = 2 OrElse RC1 > LOF(1) / 600 Then GoTo MasPaginas
            Else
                If recibosImpresos = 3 OrElse RC1 > LOF(1) / 600 Then GoTo MasPaginas
            End If
        End If

' Moves the progress bar and reads the next record.
AvanzaRegistro:
        ProgressBar1.Value = CInt(RC1)
        RC1 += 1
        GoTo SiguienteEmpleado

BuscaNomina:
        ' Linear scan of MSTNOM by the four-character key. posNomina is not reset between
        ' employees on a page, so a later employee is only found if its master record does not
        ' come before the previous one's; it restarts at 1 on each page and after a key that is
        ' not found, whose overtime then all counts as double.
        If posNomina > LOF(2) / 600 Then
            banderaSalto = 0
            posNomina = 1 : importeDobles = importeHorasExtra : importeTriples = ""
            GoTo SinNomina
        End If
        FileGet(2, registroNomina, CLng(posNomina), True)
        If Strings.Left(registroNomina, 4) = Strings.Left(registroEmpleado, 4) Then GoTo EncontroNomina
        posNomina += 1
        GoTo BuscaNomina

' Employee lines come from the master record: name and RFC with every $ turned into a space, NSS
' from two pieces, CURP, job and hire date.
DatosEmpleado:
        nombreRfc = Mid(registroNomina, 6, 22) & Mid(registroNomina, 127, 15) 'Nombre y R.F.C.
        For posCaracter = 1 To Len(nombreRfc)
            If Mid(nombreRfc, CInt(posCaracter), 1) = "$" Then Mid(nombreRfc, CInt(posCaracter), 1) = " "
        Next
        nombreEmpleado = nombreRfc
        nss = Mid(registroNomina, 28, 10) & Mid(registroNomina, 124, 3)
        diasTrabajados = Mid(registroNomina, 38, 11)
        campo50 = Mid(registroNomina, 50, 11)
        puesto = Mid(registroNomina, 93, 18)
        curp = Mid(registroNomina, 161, 20)
        fechaIngreso = Mid(registroNomina, 73, 6)
        fechaInicioAhorro = fechaIngreso
        ' Shift length in hours, from the two-digit hours at 157 and minutes at 159, capped at 8.
        ' For example, 08 and 30 give 8.5, which is cut to 8.
        horasJornadaBase = Val(Mid(registroNomina, 157, 2))
        minutosJornada = Val(Mid(registroNomina, 159, 2))
        horasJornada = horasJornadaBase + minutosJornada / 60
        If horasJornada > 8 Then horasJornada = 8
        ' When there are triple hours and a shift length, double pay is double hours times the
        ' hourly wage times 2, and triple pay is the rest of the overtime pay. For example, a
        ' salary of 400 over 8 hours is 50 an hour, 9 double hours give 900, and overtime of 1500
        ' leaves 600 triple. Otherwise all overtime counts as double.
        If Val(horasTriples) > 0 And horasJornada > 0 Then
            valorNumero = Val(horasDobles) * (Val(salarioDiario) / horasJornada) * 2
            indice = 11
            NUMEROS(textoNumero, valorNumero, indice)
            importeDobles = textoNumero
        Else
            valorNumero = Val(importeHorasExtra)
            indice = 11
            NUMEROS(textoNumero, valorNumero, indice)
            importeDobles = textoNumero
        End If
        valorNumero = Val(importeHorasExtra) - Val(importeDobles)
        indice = 11
        NUMEROS(textoNumero, valorNumero, indice)
        importeTriples = textoNumero
        ' Hire date to dd/mm/yy, after its raw form was kept as the default start of the savings
        ' period.
        fechaIngreso = Strings.Left(fechaIngreso, 2) & "/" & Mid(fechaIngreso, 3, 2) & "/" & Strings.Right(fechaIngreso, 2)
        valorNumero = Val(horasDobles)
        tamano = 8
        NUMEROS(textoNumero, valorNumero, tamano)
        horasDoblesTexto = textoNumero
        valorNumero = Val(horasTriples)
        tamano = 8
        NUMEROS(textoNumero, valorNumero, tamano)
        horasTriplesTexto = textoNumero
        posY += altoLinea
        ' Row one holds the key, name, CURP, daily salary and the last five characters of double
        ' hours. Row two adds hire date, job, NSS, days worked, integrated salary, hours and
        ' triple hours.
        e.Graphics.DrawString(margenTexto & Mid(registroNomina, 1, 4) & " " & nombreEmpleado & " " & curp & salarioDiario & Space(16) & Strings.Right(horasDoblesTexto, 5), fuenteNormal, Brushes.Black, posX, posY)
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & fechaIngreso & " " & puesto & " " & Strings.Left(nss, 4) & Mid(nss, 5, 6) & Mid(nss, 11, 3) & " " & diasTrabajados & " " & salarioIntegrado & "    " & totalHoras & "    " & Strings.Right(tiempoHoras, 3) & ":" & Strings.Right(tiempoMinutos, 3) & "  " & Strings.Right(horasTriplesTexto, 5), fuenteNormal, Brushes.Black, posX, posY)
        lineaA = Mid(registroNomina, 1, 4) & " " & nombreEmpleado & " " & curp & salarioDiario & Space(16) & Strings.Right(horasDoblesTexto, 5)
        lineaB = fechaIngreso & " " & puesto & " " & Strings.Left(nss, 4) & Mid(nss, 5, 6) & Mid(nss, 11, 3) & " " & diasTrabajados & " " & salarioIntegrado & "    " & totalHoras & "    " & Strings.Right(tiempoHoras, 3) & ":" & Strings.Right(tiempoMinutos, 3) & "  " & Strings.Right(horasTriplesTexto, 5)
        PrintLine(7, lineaA)
        PrintLine(7, lineaB)
        banderaSalto = 0
        GoTo SinNomina

' Page line count: 27 per long receipt and 18 per short one, wrapping to 1 once past 53. For long
' receipts, EspacioEntreRecibos reads it: the second receipt raises it from 1 to 28, so no spacing
' follows that receipt.
AjustaLineas:
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            lineasPagina += 27
        Else
            lineasPagina += 18
        End If
        If Not (Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3) Then
            If lineasPagina > 53 Then
                lineasPagina = 1
                GoTo DespachaDestino
            End If
        End If
        If lineasPagina > 53 Then lineasPagina = 1

' destinoFin 1 closes the page, and destinoFin 2 reads the record already fetched.
DespachaDestino:
        If destinoFin = 1 Then GoTo Cierra
        If destinoFin = 2 Then GoTo LeeEmpleado

' Linear scan of MSTDEP for the code at record offset 4. The name is the 40 characters at 12; with
' no match, the name stays empty.
BuscaDepto:
        Do
            If posDepto > LOF(3) / 150 Or posDepto < 1 Then GoTo ImprimeEncabezado
            FileGet(3, registroDepto, CLng(posDepto), True)
            If Mid(registroDepto, 4, 2) = departamento Then
                nombreDeptoBuscado = Mid(registroDepto, 12, 40)
                GoTo ImprimeEncabezado
            End If
            posDepto += 1
        Loop

' Builds both lists in a fixed order, adding an entry only when its amount is above zero. Each
' entry is a 19-character label followed by an 11-character amount.
Percepciones:
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(30) & "         PERCEPCIONES                        DEDUCCIONES     ", fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(30) & "         PERCEPCIONES                        DEDUCCIONES     ")
        ' The salary line excludes the seventh day, which has its own line. The totals use
        ' sueldoBruto whole, so the two lines add back to it. Vacations and their seventh day work
        ' the same way below.
        valorNumero = Val(sueldoBruto) - Val(septimoDia)
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        sueldoTexto = textoNumero
        ' IMSS is the sum of the two fields at 144 and 361.
        valorNumero = Val(imss1) + Val(imss2)
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        imssTexto = textoNumero
        If Val(sueldoTexto) > 0 Then
            percepciones(CInt(numPercep)) = "Sueldo             " & sueldoTexto
            numPercep += 1
        End If
        If Val(septimoDia) > 0 Then
            percepciones(CInt(numPercep)) = "Septimo Dia        " & septimoDia
            numPercep += 1
        End If
        If Val(importeDobles) > 0 Then
            percepciones(CInt(numPercep)) = "Horas Extras Dobles" & importeDobles
            numPercep += 1
        End If
        If Val(importeTriples) > 0 Then
            percepciones(CInt(numPercep)) = "Horas Extras Triple" & importeTriples
            numPercep += 1
        End If
        If Val(percepcion1) > 0 Then
            percepciones(CInt(numPercep)) = etiquetaPercep1 & percepcion1
            numPercep += 1
        End If
        If Val(percepcion2) > 0 Then
            percepciones(CInt(numPercep)) = etiquetaPercep2 & percepcion2
            numPercep += 1
        End If
        If Val(percepcion3) > 0 Then
            percepciones(CInt(numPercep)) = etiquetaPercep3 & percepcion3
            numPercep += 1
        End If
        If Val(percepcion4) > 0 Then
            percepciones(CInt(numPercep)) = etiquetaPercep4 & percepcion4
            numPercep += 1
        End If
        If Val(percepcion6) > 0 Then
            percepciones(CInt(numPercep)) = etiquetaPercep6 & percepcion6
            numPercep += 1
        End If
        If Val(isrFavorAnual) > 0 Then
            percepciones(CInt(numPercep)) = "ISR A FAVOR ANUAL  " & isrFavorAnual
            numPercep += 1
        End If
        If Val(isrAjustadoSubsid) > 0 Then
            percepciones(CInt(numPercep)) = "ISR AJUSTADO SUBSID" & isrAjustadoSubsid
            numPercep += 1
        End If
        If Val(subsidioPagError) > 0 Then
            percepciones(CInt(numPercep)) = "SUBSIDI PAG. ERROR " & subsidioPagError
            numPercep += 1
        End If
        If Val(ptu) > 0 Then
            percepciones(CInt(numPercep)) = "PTU                " & ptu
            numPercep += 1
        End If
        If Val(aguinaldo) > 0 Then
            percepciones(CInt(numPercep)) = "Aguinaldo          " & aguinaldo
            numPercep += 1
        End If
        valorNumero = Val(vacaciones) - Val(septimoDiaVac)
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        vacacionesTexto = textoNumero
        If Val(vacacionesTexto) > 0 Then
            percepciones(CInt(numPercep)) = "Vacaciones         " & vacacionesTexto
            numPercep += 1
        End If
        If Val(septimoDiaVac) > 0 Then
            percepciones(CInt(numPercep)) = "Septimo Dia Vac.   " & septimoDiaVac
            numPercep += 1
        End If
        If Val(primaVacacional) > 0 Then
            percepciones(CInt(numPercep)) = "Prima Vacacional   " & primaVacacional
            numPercep += 1
        End If
        If Val(primaDominical) > 0 Then
            percepciones(CInt(numPercep)) = "Prima Dominical    " & primaDominical
            numPercep += 1
        End If
        If Val(percepcion5) > 0 Then
            percepciones(CInt(numPercep)) = etiquetaPercep5 & percepcion5
            numPercep += 1
        End If
        If Val(subsidioEmpleo) > 0 Then
            percepciones(CInt(numPercep)) = "Subsidio P/ Empleo " & subsidioEmpleo
            numPercep += 1
        End If
        If Val(indem90) > 0 Then
            percepciones(CInt(numPercep)) = "Indem 90 Dias      " & indem90
            numPercep += 1
        End If
        If Val(indem20) > 0 Then
            percepciones(CInt(numPercep)) = "Indem 20 Dias      " & indem20
            numPercep += 1
        End If
        If Val(primaAntiguedad) > 0 Then
            percepciones(CInt(numPercep)) = "Prima Antiguedad   " & primaAntiguedad
            numPercep += 1
        End If
        ' A negative ISR field is listed as a subsidy perception without its minus sign, and ISR
        ' becomes 0. Otherwise ISR is a deduction and the subsidy is zero. Both texts also enter
        ' the neto.
        If Strings.Left(isrSubsidio, 1) = "-" Then
            subsidioTexto = Strings.Right(isrSubsidio, 11)
            isrTexto = "      0.0"
            percepciones(CInt(numPercep)) = "Subsidio P/ Empleo " & subsidioTexto
            numPercep += 1
        Else
            isrTexto = Strings.Right(isrSubsidio, 11)
            subsidioTexto = "        .00"
        End If

        ' ISR is listed only when the field is not negative and its unsigned part is above zero.
        If Not (Strings.Left(isrSubsidio, 1) = "-") Then
            If Val(Strings.Right(isrSubsidio, 11)) > 0 Then
                deducciones(CInt(numDeduc)) = "ISR                " & Strings.Right(isrSubsidio, 11)
                numDeduc += 1
            End If
        End If
        If Val(imss1) + Val(imss2) > 0 Then
            deducciones(CInt(numDeduc)) = "IMSS               " & imssTexto
            numDeduc += 1
        End If
        If Val(deduccion6) > 0 Then
            deducciones(CInt(numDeduc)) = etiquetaDeduc6 & deduccion6
            numDeduc += 1
        End If
        If Val(isrPagarAnual) > 0 Then
            deducciones(CInt(numDeduc)) = "ISR A PAGAR ANUAL  " & isrPagarAnual
            numDeduc += 1
        End If
        If Val(ajusteSubsidio) > 0 Then
            deducciones(CInt(numDeduc)) = "AJUSTE AL SUBSIDIO " & ajusteSubsidio
            numDeduc += 1
        End If
        If Val(ajusteSubPagado) > 0 Then
            deducciones(CInt(numDeduc)) = "AJUSTE EN SUB.PAGAD" & ajusteSubPagado
            numDeduc += 1
        End If
        If Val(infonavit) > 0 Then
            deducciones(CInt(numDeduc)) = "INFONAVIT          " & infonavit
            numDeduc += 1
        End If
        If Val(fonacot) > 0 Then
            deducciones(CInt(numDeduc)) = "FONACOT 1          " & fonacot
            numDeduc += 1
        End If
        If Val(deduccion5) > 0 Then
            deducciones(CInt(numDeduc)) = etiquetaDeduc5 & deduccion5
            numDeduc += 1
        End If
        If Val(deduccion1) > 0 Then
            deducciones(CInt(numDeduc)) = etiquetaDeduc1 & deduccion1
            numDeduc += 1
        End If
        If Val(deduccion2) > 0 Then
            deducciones(CInt(numDeduc)) = etiquetaDeduc2 & deduccion2
            numDeduc += 1
        End If
        If Val(deduccion3) > 0 Then
            deducciones(CInt(numDeduc)) = etiquetaDeduc3 & deduccion3
            numDeduc += 1
        End If
        ' The label of the savings field at 417 follows FALTAS, and the label of the field at 337
        ' follows FALTAS1.
        If tipoConcepto1 = 0 Or tipoConcepto1 = 3 Then
            conceptoPension = "Pension Alimenticia"
        Else
            conceptoPension = "Fondo de Ahorro    "
        End If
        If Val(ahorroPension) > 0 Then
            deducciones(CInt(numDeduc)) = conceptoPension & ahorroPension
            numDeduc += 1
        End If
        If tipoConcepto2 = 0 Or tipoConcepto2 = 3 Then
            conceptoFondo = "Pension Alimenticia"
        Else
            conceptoFondo = "Fondo de Ahorro    "
        End If
        If Val(ahorroFondo) > 0 Then
            deducciones(CInt(numDeduc)) = conceptoFondo & ahorroFondo
            numDeduc += 1
        End If
        If Val(deduccion4) > 0 Then
            deducciones(CInt(numDeduc)) = etiquetaDeduc4 & deduccion4
            numDeduc += 1
        End If
        If Val(deduccion7) > 0 Then
            deducciones(CInt(numDeduc)) = etiquetaDeduc7 & deduccion7
            numDeduc += 1
        End If

        ' The longer list drives the rows, and the other side is blank once it runs out. Rows stop
        ' at 24 even if more entries exist.
        If numPercep > numDeduc Then
        Else
            GoTo DeduccionesMayores
        End If
        ' For example, 5 perceptions and 3 deductions leave numPercep 6 and numDeduc 4, so rows 1
        ' to 5 print, with deductions on rows 1 to 3.
        indice = 1
        Do
            If indice = numPercep Then
                Exit Do
            End If
            ' Each row is 30 spaces, then a label and an amount, then the deduction column after
            ' one space.
            lineaA = Space(30) & Mid(percepciones(CInt(indice)), 1, 19) & Mid(percepciones(CInt(indice)), 20, 11)
            If indice >= numDeduc Then
                lineaB = " "
            Else
                lineaB = Space(1) & Mid(deducciones(CInt(indice)), 1, 19) & Mid(deducciones(CInt(indice)), 20, 11)
            End If
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & lineaA & lineaB, fuenteNormal, Brushes.Black, posX, posY)
            PrintLine(7, lineaA & lineaB)
            indice += 1
        Loop While indice <= 24

' Short receipts add blank rows from the next row up to renglonesExtra, so the box height stays
' fixed. For example, with 4 rows printed and renglonesExtra 6, rows 5 and 6 are blank.
RellenaLineas:
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then GoTo Totales
        limiteRelleno = renglonesExtra
        For contadorRelleno = indice To limiteRelleno
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & " ", fuenteNormal, Brushes.Black, posX, posY)
            lineaA = " "
            PrintLine(7, lineaA)
        Next
        GoTo Totales

' The same row loop, driven by deductions. Once the perceptions run out, their side is 60 spaces.
DeduccionesMayores:
        indice = 1
        Do
            If indice = numDeduc Then GoTo RellenaLineas
            If indice >= numPercep Then
                lineaA = Space(30) & Space(30)
            Else
                lineaA = Space(30) & Mid(percepciones(CInt(indice)), 1, 19) & Mid(percepciones(CInt(indice)), 20, 11)
            End If
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & lineaA & Space(1) & Mid(deducciones(CInt(indice)), 1, 19) & Mid(deducciones(CInt(indice)), 20, 11), fuenteNormal, Brushes.Black, posX, posY)
            lineaB = Space(1) & Mid(deducciones(CInt(indice)), 1, 19) & Mid(deducciones(CInt(indice)), 20, 11)
            PrintLine(7, lineaA & lineaB)
            indice += 1
        Loop While indice <= 24

' Long receipts pad up to renglonesExtraDoble instead.
Totales:
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
            For contadorRelleno = indice To renglonesExtraDoble
                posY += altoLinea
                e.Graphics.DrawString(margenTexto & " ", fuenteNormal, Brushes.Black, posX, posY)
                PrintLine(7, " ")
            Next
        End If
        lineaA = Space(50) & "-----------" & Space(3) & "                 -----------"
        PrintLine(7, lineaA)
        ' Sum of every perception field except sueldoBruto and the two seventh-day fields.
        ' Overtime enters once, as importeHorasExtra, however it was split into double and triple.
        sumaPercepciones = Val(importeHorasExtra) + Val(percepcion1) + Val(percepcion2) + Val(percepcion3) + Val(percepcion4) + Val(percepcion6) + Val(ptu) + Val(aguinaldo) + Val(vacaciones) + Val(primaVacacional) + Val(primaDominical) + Val(isrFavorAnual) + Val(isrAjustadoSubsid) + Val(subsidioPagError) + Val(percepcion5) + Val(subsidioEmpleo) + Val(indem90) + Val(indem20) + Val(primaAntiguedad)
        ' Neto is gross pay plus the other perceptions and the subsidy text, minus every deduction
        ' including the ISR text. The two totals printed below subtract to the same value; for
        ' example, 4000+1000 minus IMSS 120 and ISR 380 gives 4500.
        neto = Val(sueldoBruto) + sumaPercepciones + Val(subsidioTexto) - (Val(imss1) + Val(deduccion1) + Val(deduccion7) + Val(deduccion4) + Val(imss2) + Val(deduccion6) + Val(isrPagarAnual) + Val(ajusteSubsidio) + Val(ajusteSubPagado) + Val(ahorroPension) + Val(ahorroFondo) + Val(deduccion2) + Val(deduccion3) + Val(infonavit) + Val(fonacot) + Val(deduccion5) + Val(isrTexto))
        valorNumero = Val(sueldoBruto) + sumaPercepciones + Val(subsidioTexto)
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        totalPercepTexto = textoNumero
        valorNumero = Val(imss1) + Val(isrTexto) + Val(deduccion1) + Val(deduccion7) + Val(deduccion4) + Val(imss2) + Val(deduccion6) + Val(isrPagarAnual) + Val(ajusteSubsidio) + Val(ajusteSubPagado) + Val(ahorroPension) + Val(ahorroFondo) + Val(deduccion2) + Val(deduccion3) + Val(infonavit) + Val(fonacot) + Val(deduccion5)
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        totalDeducTexto = textoNumero
        valorNumero = neto
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        netoTexto = textoNumero
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(30) & "                   " & totalPercepTexto & Space(3) & "                 " & totalDeducTexto, fuenteNormal, Brushes.Black, posX, posY)
        lineaA = Space(30) & "                    " & totalPercepTexto & Space(3) & "                 " & totalDeducTexto
        PrintLine(7, lineaA)
        lineaA = "                          " & Space(37) & "                  -----------"
        PrintLine(7, lineaA)
        ' Long receipts print the subsidy and neto on one line, then savings and the text legend.
        ' Short receipts go to TotalesCorto.
        If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
        Else
            GoTo TotalesCorto
        End If
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & "Subsidio P/ Empleo calculado        = " & subsidioCalculado & Space(13) & "NETO A PAGAR     $" & netoTexto, fuenteNormal, Brushes.Black, posX, posY)
        lineaA = "Subsidio P/ Empleo calculado         = "
        lineaB = subsidioCalculado
        lineaC = Space(13) & "NETO A PAGAR     $" & netoTexto
        PrintLine(7, lineaA & lineaB & lineaC)
        ' When the pension-type field applies, its savings are searched first with return 1.
        ' Otherwise the fund field may apply. With neither, a voucher line or a blank line is
        ' drawn.
        If (tipoConcepto1 = 1 Or tipoConcepto1 = 2) And Val(ahorroPension) > 0 Then
        Else
            If (tipoConcepto2 = 1 Or tipoConcepto2 = 2) And Val(ahorroFondo) > 0 Then GoTo AhorroFondoLargo
            If Val(valeElectronico) > 0 Then
                posY += altoLinea
                e.Graphics.DrawString(margenTexto & "RECIBI VALE ELECTRON. POR $ " & valeElectronico, fuenteNormal, Brushes.Black, posX, posY)
            Else
                posY += altoLinea
                e.Graphics.DrawString(margenTexto & Space(62) & "                   ", fuenteNormal, Brushes.Black, posX, posY)
            End If
            PrintLine(7, Space(62) & "                   ===========")
            GoTo LeyendaFinal
        End If
        acumuladoPension = 0
        claveBuscar = Strings.Left(registroNomina, 4)
        retornoBusqueda = 1
        GoTo BuscaAcumulado

AhorroPensionLargo:
        ' The accumulated savings printed are twice the earlier history amounts plus twice the
        ' current one. For example, 300 in history and 50 now give 700.
        valorNumero = acumuladoPension * 2 + Val(ahorroPension) * 2
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        acumPensionTexto = textoNumero
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & "                          Ahorro Patron " & ahorroPension & " Ahorro Acumulado " & acumPensionTexto, fuenteNormal, Brushes.Black, posX, posY)
        lineaA = "                          Ahorro Patron " & ahorroPension & " Ahorro Acumulado " & acumPensionTexto & "==========="
        PrintLine(7, lineaA)

' Also reached after the pension line, so a long receipt can print both savings lines.
AhorroFondoLargo:
        If (tipoConcepto2 = 1 Or tipoConcepto2 = 2) And Val(ahorroFondo) > 0 Then
        Else
            GoTo LeyendaFinal
        End If
        acumuladoFondo = 0
        claveBuscar = Strings.Left(registroNomina, 4)
        retornoBusqueda = 4
        GoTo BuscaAcumulado

' Fund savings line for long receipts, computed like the pension line.
AhorroFondoLargoImprime:
        valorNumero = acumuladoFondo * 2 + Val(ahorroFondo) * 2
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        acumFondoTexto = textoNumero
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & "                          Ahorro Patron " & ahorroFondo & " Ahorro Acumulado " & acumFondoTexto, fuenteNormal, Brushes.Black, posX, posY)
        lineaA = "                          Ahorro Patron " & ahorroFondo & " Ahorro Acumulado " & acumFondoTexto & "==========="
        PrintLine(7, lineaA)

' Text legend for long receipts: legend lines in pairs, each cut to 32 characters, followed by a
' signature line.
LeyendaFinal:
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(18) & "Recibi de " & razonSocial, fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(18) & "Recibi de " & razonSocial)
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(18) & Strings.Left(leyenda1, 32) & Strings.Left(leyenda2, 32), fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(18) & Strings.Left(leyenda1, 32) & Strings.Left(leyenda2, 32))
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(18) & Strings.Left(leyenda3, 32) & Strings.Left(leyenda4, 32), fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(18) & Strings.Left(leyenda3, 32) & Strings.Left(leyenda4, 32))
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(18) & Strings.Left(leyenda5, 32) & Strings.Left(leyenda6, 32), fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(18) & Strings.Left(leyenda5, 32) & Strings.Left(leyenda6, 32))
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & " ", fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, " ")
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(38) & "_________________________", fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(38) & "-------------------------")
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & Space(38) & "  RECIBI DE CONFORMIDAD. ", fuenteNormal, Brushes.Black, posX, posY)
        PrintLine(7, Space(38) & "  RECIBI DE CONFORMIDAD. ")
        ' Moves to the next slot on the page.
        posicionRecibo += 1
        GoTo EspacioEntreRecibos

' Short receipts: the subsidy and neto share one line, because the side legend was drawn with the
' boxes.
TotalesCorto:
        posY += altoLinea
        e.Graphics.DrawString(margenTexto & "                              Sub p/ Empleo calculado =" & Strings.Right(subsidioCalculado, 8) & "   NETO A PAGAR $" & netoTexto, fuenteNormal, Brushes.Black, posX, posY)
        lineaA = "------------------------- Subsidio P/ Empleo calculado =" & Strings.Right(subsidioCalculado, 8) & "   NETO A PAGAR $" & netoTexto
        PrintLine(7, lineaA)
        ' The pension accumulation (return 2) and then the fund accumulation (return 3) are both
        ' computed before anything is printed.
        If (tipoConcepto1 = 1 Or tipoConcepto1 = 2) And Val(ahorroPension) > 0 Then
        Else
            GoTo RevisaFondoCorto
        End If
        acumuladoPension = 0
        claveBuscar = Strings.Left(registroNomina, 4)
        retornoBusqueda = 2
        GoTo BuscaAcumulado

' Only formats the pension accumulation; ImprimeAhorroCorto prints it.
AhorroPensionCorto:
        valorNumero = acumuladoPension * 2 + Val(ahorroPension) * 2
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        acumPensionTexto = textoNumero

' Fund accumulation for short receipts, searched with return 3.
RevisaFondoCorto:
        If (tipoConcepto2 = 1 Or tipoConcepto2 = 2) And Val(ahorroFondo) > 0 Then
        Else
            GoTo ImprimeAhorroCorto
        End If
        acumuladoFondo = 0
        claveBuscar = Strings.Left(registroNomina, 4)
        retornoBusqueda = 3
        GoTo BuscaAcumulado

AhorroFondoCorto:
        valorNumero = acumuladoFondo * 2 + Val(ahorroFondo) * 2
        tamano = 11
        NUMEROS(textoNumero, valorNumero, tamano)
        acumFondoTexto = textoNumero

ImprimeAhorroCorto:
        ' When both savings apply, only the pension figures print. The fund line prints only
        ' without them, and with neither only the voucher line or a blank line is drawn.
        If (tipoConcepto1 = 1 Or tipoConcepto1 = 2) And Val(ahorroPension) > 0 Then
        Else
            If (tipoConcepto2 = 1 Or tipoConcepto2 = 2) And Val(ahorroFondo) > 0 Then GoTo ImprimeFondoCorto
            If Val(valeElectronico) > 0 Then
                posY += altoLinea
                e.Graphics.DrawString(margenTexto & "VALE ELECTRON." & valeElectronico & Space(37) & "                  ", fuenteNormal, Brushes.Black, posX, posY)
            Else
                posY += altoLinea
                e.Graphics.DrawString(margenTexto & "                         " & Space(37) & "                  ", fuenteNormal, Brushes.Black, posX, posY)
            End If
            lineaA = "  RECIBI DE CONFORMIDAD. " & Space(37) & "                   ==========="
            PrintLine(7, lineaA)
            posicionRecibo += 1
            GoTo EspacioEntreRecibos
        End If
        ' Pension line for short receipts, with the voucher amount in front when there is one.
        If Val(valeElectronico) > 0 Then
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & "VALE ELECTRON." & valeElectronico & " Ahorro Patron " & ahorroPension & " Ahorro Acumulado " & acumPensionTexto, fuenteNormal, Brushes.Black, posX, posY)
        Else
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & "                          Ahorro Patron " & ahorroPension & " Ahorro Acumulado " & acumPensionTexto, fuenteNormal, Brushes.Black, posX, posY)
        End If
        lineaA = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & ahorroPension & " Ahorro Acumulado " & acumPensionTexto & "==========="
        PrintLine(7, lineaA)
        posicionRecibo += 1
        GoTo EspacioEntreRecibos

' Fund line for short receipts. Without a voucher, it carries the conformity text.
ImprimeFondoCorto:
        If Val(valeElectronico) > 0 Then
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & "VALE ELECTRON." & valeElectronico & " Ahorro Patron " & ahorroFondo & " Ahorro Acumulado " & acumFondoTexto, fuenteNormal, Brushes.Black, posX, posY)
        Else
            posY += altoLinea
            e.Graphics.DrawString(margenTexto & "  RECIBI DE CONFORMIDAD.  Ahorro Patron " & ahorroFondo & " Ahorro Acumulado " & acumFondoTexto, fuenteNormal, Brushes.Black, posX, posY)
        End If
        lineaA = "  RECIBI DE CONFORMIDAD.   Ahorro Patron " & ahorroFondo & " Ahorro Acumulado " & acumFondoTexto & "==========="
        PrintLine(7, lineaA)
        posicionRecibo += 1

EspacioEntreRecibos:
        ' Short pages reset the slot after the third receipt and add no spacing. Long pages skip
        ' spacing once lineasPagina reaches 27. Otherwise renglonesEntreRecibos blank lines are
        ' drawn and written.
        If (Val(tipoRecibo) = 0 Or Val(tipoRecibo) = 2) And posicionRecibo = 3 Then
            posicionRecibo = 0
        Else
            If Val(tipoRecibo) = 1 Or Val(tipoRecibo) = 3 Then
                If lineasPagina >= 27 Then GoTo LimpiaConceptos
            End If
            For contador = 1 To renglonesEntreRecibos
                posY += altoLinea
                e.Graphics.DrawString(margenTexto & New String(" "c, 92), fuenteNormal, Brushes.Black, posX, posY)
            Next
            lineaA = New String(" "c, 92)
            For contador = 1 To renglonesEntreRecibos
                PrintLine(7, lineaA)
            Next
        End If

' Clears the printable entries and restarts both counters at 1 for the next receipt.
LimpiaConceptos:
        indice = 1
        Do
            percepciones(CInt(indice)) = ""
            deducciones(CInt(indice)) = ""
            indice += 1
        Loop While indice <= 24
        numDeduc = 1
        numPercep = 1
        GoTo TerminaRecibo

' Sums the savings fields of every NOMxx record with this key whose date falls in the savings
' period. Both sums are built on each call, and retornoBusqueda chooses which one prints. The
' bisection needs records ordered by key.
BuscaAcumulado:
        posBusqueda = LOF(6) / 600
        posFraccion = LOF(6) / 600
        parteEntera = Int(posFraccion)
        ' banderaSalto is reused as scratch here; EmpleadoValido sets it again before LeeEmpleado
        ' reads it.
        banderaSalto = posFraccion - parteEntera + 1
        paso = posBusqueda
        pasoFraccion = posFraccion
        ' An empty history file returns at once with both sums 0.
        If LOF(6) / 600 = 0 Then
        Else
            ' Bisection from the last record with a halving step. posFraccion keeps the exact
            ' position and posBusqueda its integer part. With 8 records, it reads record 8, then 4
            ' if that key is larger, then 2 or 6.
            Do
                If posBusqueda < 1 Then posBusqueda = 1
                If posBusqueda > LOF(6) / 600 Then posBusqueda = LOF(6) / 600
                FileGet(6, registroHistorico, CLng(posBusqueda), True)
                ' Once the step falls below 0.01, the search returns without summing.
                If pasoFraccion < 0.01 Then GoTo RegresaBusqueda
                paso /= 2
                pasoFraccion /= 2
                claveTemp = Mid(registroHistorico, 1, 4)
                If claveTemp = claveBuscar Then
                    Exit Do
                End If
                If claveTemp > claveBuscar Then
                    posBusqueda -= paso
                    posFraccion -= pasoFraccion
                    posBusqueda = Int(posFraccion)
                    parteEntera = Int(posFraccion)
                    banderaSalto = posFraccion - parteEntera + 1
                Else
                    If Not (claveTemp < claveBuscar) Then
                        Exit Do
                    End If
                    posBusqueda += paso
                    posFraccion += pasoFraccion
                    posBusqueda = Int(posFraccion)
                    parteEntera = Int(posFraccion)
                    banderaSalto = posFraccion - parteEntera + 1
                End If
            Loop
            ' Steps back to the nearest earlier record with a smaller key, or to record 1, so the
            ' forward scan sees the first match.
            Do
                If posBusqueda <= 0 Then
                    posBusqueda = 1
                    Exit Do
                End If
                If posBusqueda > LOF(6) / 600 Then GoTo RegresaBusqueda
                FileGet(6, registroHistorico, CLng(posBusqueda), True)
                textoTemp = registroHistorico
                claveTemp = Mid(textoTemp, 1, 4)
                If claveTemp < claveBuscar Then
                    Exit Do
                End If
                posBusqueda -= 1
            Loop
            ' Forward scan until a larger key or the end of the file, summing the matching records
            ' that fall inside the date window.
            Do
                If posBusqueda > LOF(6) / 600 Then
                    Exit Do
                End If
                FileGet(6, registroHistorico, CLng(posBusqueda), True)
                textoTemp = registroHistorico
                claveTemp = Mid(textoTemp, 1, 4)
                If claveTemp > claveBuscar Then
                    Exit Do
                End If
                If claveTemp = claveBuscar Then
                    ' The window starts at the hire date unless the NOMAS field at 425 holds a
                    ' value above 1. It ends before the period's end date.
                    If Val(fechaInicioFondo) > 1 Then fechaInicioAhorro = fechaInicioFondo
                    fechaMov = Mid(textoTemp, 12, 6)
                    ' ddmmyy is rearranged to yymmdd and given a century, 20 for years 00 to 25
                    ' and 19 otherwise, so dates compare as text. For example, 150324 becomes
                    ' 20240315.
                    fechaMovComp = Mid(fechaMov, 5, 2) & Mid(fechaMov, 3, 2) & Mid(fechaMov, 1, 2)
                    If Mid(fechaMovComp, 1, 2) >= "00" And Mid(fechaMovComp, 1, 2) <= "25" Then
                        sigloMov = "20"
                    Else
                        sigloMov = "19"
                    End If
                    fechaMovComp = sigloMov & fechaMovComp
                    fechaIniComp = Mid(fechaInicioAhorro, 5, 2) & Mid(fechaInicioAhorro, 3, 2) & Mid(fechaInicioAhorro, 1, 2)
                    If Mid(fechaIniComp, 1, 2) >= "00" And Mid(fechaIniComp, 1, 2) <= "25" Then
                        sigloIni = "20"
                    Else
                        sigloIni = "19"
                    End If
                    fechaIniComp = sigloIni & fechaIniComp
                    fechaFinComp = Mid(fechaFinPeriodo, 5, 2) & Mid(fechaFinPeriodo, 3, 2) & Mid(fechaFinPeriodo, 1, 2)
                    If Mid(fechaFinComp, 1, 2) >= "00" And Mid(fechaFinComp, 1, 2) <= "25" Then
                        sigloFin = "20"
                    Else
                        sigloFin = "19"
                    End If
                    fechaFinComp = sigloFin & fechaFinComp
                    ' The start of the window is inclusive and the end is exclusive.
                    If fechaMovComp >= fechaIniComp And fechaMovComp < fechaFinComp Then
                        acumuladoPension += Val(Mid(textoTemp, 417, 8))
                        acumuladoFondo += Val(Mid(textoTemp, 337, 8))
                    End If
                End If
                posBusqueda += 1
            Loop
        End If

' Returns to the caller chosen by retornoBusqueda: 1 and 4 are the long layouts, 2 and 3 the short
' ones.
RegresaBusqueda:
        If retornoBusqueda = 1 Then GoTo AhorroPensionLargo
        If retornoBusqueda = 2 Then GoTo AhorroPensionCorto
        If retornoBusqueda = 3 Then GoTo AhorroFondoCorto
        If retornoBusqueda = 4 Then GoTo AhorroFondoLargoImprime

' Day count for the vacation start date, read from dd/mm/yy with the year taken as 2000 plus yy.
CalculaFecha:
        diaFecha = Val(Mid(fechaInicial, 1, 2))
        mesFecha = Val(Mid(fechaInicial, 4, 2))
        anioFecha = 2000 + Val(Strings.Right(fechaInicial, 2))
        ' A year divisible by 4 is counted as a leap year.
        If anioFecha / 4 > Int(anioFecha / 4) Then
            esBisiesto = 0
        Else
            esBisiesto = 1
        End If
        ' After this step, anioFecha counts completed years and mesFecha counts completed months.
        anioFecha -= 1
        mesFecha -= 1
        ' Days in the months before the start month, plus one in a leap year from March on. For
        ' example, 15/03/24 gives 59+1+15 = 75.
        If mesFecha = 1 Then diasAcumMes = 31
        If mesFecha = 2 Then diasAcumMes = 59
        If mesFecha = 3 Then diasAcumMes = 90
        If mesFecha = 4 Then diasAcumMes = 120
        If mesFecha = 5 Then diasAcumMes = 151
        If mesFecha = 6 Then diasAcumMes = 181
        If mesFecha = 7 Then diasAcumMes = 212
        If mesFecha = 8 Then diasAcumMes = 243
        If mesFecha = 9 Then diasAcumMes = 273
        If mesFecha = 10 Then diasAcumMes = 304
        If mesFecha = 11 Then diasAcumMes = 334
        If mesFecha = 12 Then diasAcumMes = 365
        If mesFecha = 0 Then diasAcumMes = 0
        If esBisiesto = 1 And mesFecha > 1 Then diasAcumMes += 1
        diaDelAnio = diasAcumMes + diaFecha
        ' Prior years are split into a quarter at 366 days and the rest at 365, keeping fractions,
        ' and the final Int drops them. For 15/03/24: 505.75*366 + 1517.25*365 - 1 + 75 =
        ' 738974.75, so numDia is 738974.
        bisiestosPasados = anioFecha / 4
        aniosNormales = anioFecha - bisiestosPasados
        numDia = bisiestosPasados * 366 + aniosNormales * 365 - 1
        numDia = Int(numDia + diaDelAnio)
        GoTo CalculoPaso1

RecorreDias:
        ' Walks diasRecorrer days from diaCorriente, taking the weekday as the day number modulo
        ' 7, with 0 as Sunday. For example, 738974 - 7*105567 = 5, which is VIERNES.
        For indice = 1 To diasRecorrer
            ' textoTemp holds the whole week count as text, and the multiplication converts it
            ' back to a number.
            textoTemp = Int(diaCorriente / 7)
            semanas = textoTemp * 7
            diaSemana = Int(diaCorriente - semanas)
            ' Only modoDomingo 2 adds Sundays to domingosContados; mode 1 names them without
            ' counting.
            If modoDomingo = 2 Then
                If diaSemana = 0 Then
                    nombreDia = "DOMINGO"
                    ' banderaEmpleado takes a weekday code here. EmpleadoValido tests it only for
                    ' nonzero, and every code is nonzero.
                    banderaEmpleado = 8
                    domingosContados += 1
                End If
            End If
            If modoDomingo = 1 Then
                If diaSemana = 0 Then
                    nombreDia = "DOMINGO"
                    banderaEmpleado = 8
                End If
            End If
            If diaSemana = 1 Then
                nombreDia = "LUNES"
                banderaEmpleado = 18
            End If
            If diaSemana = 2 Then
                nombreDia = "MARTES"
                banderaEmpleado = 28
            End If
            If diaSemana = 3 Then
                nombreDia = "MIERCOLES"
                banderaEmpleado = 38
            End If
            If diaSemana = 4 Then
                nombreDia = "JUEVES"
                banderaEmpleado = 48
            End If
            If diaSemana = 5 Then
                nombreDia = "VIERNES"
                banderaEmpleado = 58
            End If
            If diaSemana = 6 Then
                nombreDia = "SABADO"
                banderaEmpleado = 68
            End If
            diaCorriente += 1
        Next
        diaExtra = 0
        ' pasoCalculo sends control back to the step that started the walk.
        If pasoCalculo = 1 Then GoTo CalculoPaso2
        If pasoCalculo = 2 Then GoTo CalculoPaso3

MasPaginas:
        ' Another page is requested while records remain past RC1. With a type filter active,
        ' QuedaRecibo decides from RC1, the type and the level.
        If RC1 < LOF(1) / 600 Then
            e.HasMorePages = True
            ' With a payroll type filter, only while a later record passes it.
            If Not (tipoNomina = "" Or tipoNomina = "00") Then
                e.HasMorePages = QuedaRecibo(RC1, tipoNomina, nivelTabulador, "")
            End If
        Else
            e.HasMorePages = False
        End If

' Closes the input channels and the fonts. Channel 7 stays open for later pages.
Cierra:
        FileClose(1)
        FileClose(2)
        FileClose(3)
        FileClose(4)
        FileClose(5)
        FileClose(6)
        ProgressBar1.Visible = False
        fuenteNormal.Dispose()
        fuenteEncabezado.Dispose()
        fuenteLeyenda.Dispose()
    End Sub
End Class
