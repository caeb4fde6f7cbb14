' Turns a stamped payroll CFDI XML file into a printed-style receipt. PDF reads the XML with MSXML
' and lays out fixed-width text lines. It stores them as 108-character random-access records in
' cfdi2.txt in the current directory, then reads the records back and draws each one as a Courier
' line of a PDF named after the XML file. The record counter i is shared by every write, so
' headers, employee blocks, line items, totals and seal lines land in the file in the order they
' are produced. The total in words comes from a GoTo-driven number-to-text routine at the end of
' the method, which is entered before the seal lines and jumps back to them. A QR image, built
' through FastQRCode and an external CREAJPG step, is placed on the last page at a height derived
' from that page's line count.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ARCHIVO is the path of the stamped XML. The PDF is written next to it, with the last four
    ''' characters of the path replaced by .pdf.
    ''' </summary>
    Private Sub PDF(ByRef ARCHIVO As String)
        ' Any runtime error jumps to label 7000, which only closes file 8, and no PDF is produced.
        ' This includes reading .text from a required attribute that is absent.
        On Error GoTo 7000
        Dim PagCur3, i As Object
        Dim TIMBRE, SERIEEMISOR, FECHATIMBRADO, SELLOSAT, SELLOEMISOR, VERSIONDOC, RFCPROV As String
        Dim RFCEMISOR, NOMBREEMISOR, lugarexpedicion, regimen, METODODOC2, FORMAPAGO2, TB As String
        Dim NUMCTAPAGO, FECHADOC, SERIE2, CURPRECEPTOR, FOLIO2, CERTIFICADO, MONEDA As String
        Dim NOMBRECLIENTE, RFCCLIENTE, DOMICILIOFISCALRECEPTOR, REGIMENFISCALRECEPTOR, USOCFDI As String
        Dim MunicipioEmisor, estadoEmisor, paisEmisor, Borrar_planos As String
        Dim CLAVERECEPTOR, registropatronal, NSS, fechapago, FechaInicialPago, FechaFinalPago, numDiasPag, curpempleado, puesto, DEPART, banco, ctabanc, antieg, FechaInicioRelLaboral, SalarioDiarioIntegrado, SalarioBaseCotApor, RiesgoPuesto, PeriodicidadPago, tipojornada, TipoContrato, ClaveEntFed2, Sindicalizado, dosponto, TipoRegimen2 As String
        ' LASTRO is reused as a row buffer: slots 0 to 4 hold the attributes of each percepción,
        ' deducción or otro pago, and slots 0 to 5 hold those of each concepto.
        Dim LASTRO(10) As String
        Dim tem, longitud As Double
        Dim su, letra1, letra2, letra4, letra42, Subsidio As String
        Dim dobervar1, dobervar2, dobervar3, dobervar4 As Double
        Dim SUBTOTAL, DESCUENTO, IMPUESTO, TOTAL As String
        Dim VERIFICA2, VERIFICA, RFC, NOMBRE, ESTADO As String
        Dim FOLIO3, SERI, fechah, sellosat4, serier As String
        Dim LETRA, LETRA22, LETRA14, LETRA15, LETRA16, LETRA17, LETRA18, LETRA3 As String
        Dim a, nombrear, Ver1, Ver2 As String
        ' Every record written to file 8 must be exactly 108 characters, the record length given
        ' to FileOpen. Each line below is padded with spaces and cut with Strings.Left to that
        ' width before FilePut.
        Dim impXcfdiXls As String = New String(" "c, 108)
        Dim LINEA As String
        Dim CLL As Double
        Dim FECHIMPRE, Ult As Object
        Dim importeletra, ajuste, entero As Double
        Dim letras2, centavos As String
        ' numero(1) to numero(9) hold the peso digits from units upward for the amount-in-words
        ' routine.
        Dim numero(20) As String
        ' State2 tells the shared digit-to-word code which three-digit group it has just converted
        ' (1 units, 2 thousands, 3 millions), so label 12350 can jump to the matching follow-up.
        Dim conta, fin, posu, posd, posc, valu, vald, valc, State2 As Object
        Dim digu, digd, digc, dosdig, yy, y1, y2, y3, unidades, decenas, centenas, terminacion, cien, grupo1, grupo2, mil, millones As String

        'Verificar que hay archivo cargado.

        If Trim(ARCHIVO) = "" Then
            'Error al cargar
            MsgBox("ARCHIVO NO ENCONTRADO")
            ' The check only catches an empty path. A path to a missing file loads nothing, and
            ' the first required attribute read then fails into the error handler.
            GoTo 7000
        End If

        ' ELIMINA EL DOCUMENTO CFDI2 SI ES QUE EXISTE
        FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)
        FileClose(8)
        Kill(CurDir() & "\cfdi2.txt")
        FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)
        ' i is the next record number to write. Every FilePut below uses it and then increments
        ' it, so records are numbered from 1 in printing order.
        i = 1
        ' Each document besides doc1 is a scratch document. A node of the larger document is
        ' copied into it with loadXML, so XPath paths can start at that node's own element, for
        ' example nomina12:Nomina/..., instead of at cfdi:Comprobante.
        Dim doc1, doc2, doc3, doc4, doc5, doc6 As MSXML2.DOMDocument
        Dim c1, c2, c3, c4, c5, c6 As MSXML2.IXMLDOMNode
        doc1 = New MSXML2.DOMDocument
        doc2 = New MSXML2.DOMDocument
        doc3 = New MSXML2.DOMDocument
        doc4 = New MSXML2.DOMDocument
        doc5 = New MSXML2.DOMDocument
        doc6 = New MSXML2.DOMDocument
        doc1.load(Trim(ARCHIVO))
        '''SACA LOS DATOS DE LA FACTURA AL TXT
        TIMBRE = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@UUID").text
        SERIEEMISOR = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@NoCertificadoSAT").text
        FECHATIMBRADO = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@FechaTimbrado").text
        SELLOSAT = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloSAT").text
        SELLOEMISOR = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloCFD").text
        VERSIONDOC = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@Version").text
        RFCPROV = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@RfcProvCertif").text
        RFCEMISOR = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Rfc").text
        NOMBREEMISOR = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Nombre").text
        lugarexpedicion = doc1.selectSingleNode("cfdi:Comprobante/@LugarExpedicion").text
        regimen = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@RegimenFiscal").text
        METODODOC2 = doc1.selectSingleNode("cfdi:Comprobante/@MetodoPago").text
        TB = doc1.selectSingleNode("cfdi:Comprobante/@TipoDeComprobante").text
        c1 = doc1.selectSingleNode("cfdi:Comprobante/@NumCtaPago")
        If c1 Is Nothing Then NUMCTAPAGO = "" Else NUMCTAPAGO = c1.text
        FECHADOC = doc1.selectSingleNode("cfdi:Comprobante/@Fecha").text
        c1 = doc1.selectSingleNode("cfdi:Comprobante/@Serie")
        If c1 Is Nothing Then SERIE2 = "" Else SERIE2 = c1.text
        ' This CURP comes from the Emisor element of the payroll complement, not from the
        ' Receptor, and it is printed under the emitter name.
        c1 = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/nomina12:Nomina/nomina12:Emisor/@Curp")
        If c1 Is Nothing Then CURPRECEPTOR = "" Else CURPRECEPTOR = c1.text
        FOLIO2 = doc1.selectSingleNode("cfdi:Comprobante/@Folio").text
        CERTIFICADO = doc1.selectSingleNode("cfdi:Comprobante/@NoCertificado").text
        MONEDA = doc1.selectSingleNode("cfdi:Comprobante/@Moneda").text
        NOMBRECLIENTE = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Nombre").text
        RFCCLIENTE = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Rfc").text
        c1 = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@DomicilioFiscalReceptor")
        If c1 Is Nothing Then DOMICILIOFISCALRECEPTOR = "" Else DOMICILIOFISCALRECEPTOR = c1.text
        c1 = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@RegimenFiscalReceptor")
        If c1 Is Nothing Then REGIMENFISCALRECEPTOR = "" Else REGIMENFISCALRECEPTOR = c1.text
        USOCFDI = doc1.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@UsoCFDI").text

        PagCur3 = 1
        ' The header uses a 60-column left part for emitter data and a right part starting at
        ' column 61 for stamp data. Each left side is built as Strings.Left(text & Space(60), 60),
        ' so longer values are cut rather than pushing the right column over.
        impXcfdiXls = Strings.Left("Emisor:" & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' The RFC is right-aligned in 13 columns, then 48 spaces put the title at column 62.
        impXcfdiXls = Strings.Left(Strings.Right(Space(13) & Trim(RFCEMISOR), 13) & Space(48) & "Comprobante Fiscal Digital a Traves de Internet" & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' The emitter name is padded or cut to 76 columns, so RECIBO DE NOMINA starts at column 77
        ' and ends at 92.
        impXcfdiXls = Strings.Left(Strings.Left(Trim(NOMBREEMISOR) & Space(80), 76) & "RECIBO DE NOMINA" & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(Strings.Left(CURPRECEPTOR + Space(60), 60) & " Folio Fiscal" & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' The UUID from the stamp goes under the Folio Fiscal label written on the previous
        ' record.
        impXcfdiXls = Strings.Left(Strings.Left("Regimen Fiscal: " & regimen & Space(60), 60) & " " & TIMBRE & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(Strings.Left("Lugar de Expedicion:" & Trim(lugarexpedicion) & " " & Trim(MunicipioEmisor) & " " & Trim(estadoEmisor) & " " & Trim(paisEmisor) & Space(60), 60) & " No serie de certificado sello digital del SAT" & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(Space(60) & " " & SERIEEMISOR & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(Space(60) & " RfcProvCertif " & RFCPROV & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(Strings.Left(Space(60), 60) & " Fecha y Hora de Certificacion" & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(Strings.Left("Forma de Pago : " & FORMAPAGO2 & Space(60), 60) & " " & FECHATIMBRADO & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(Strings.Left("Metodo de Pago : " & METODODOC2 & Space(60), 60) & " TipoDeComprobante " & TB & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = New String(" "c, 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' The data row below relies on the spacing of these column headings.
        impXcfdiXls = "FECHA EXPEDICION    SERIE      FOLIO  NUMERO CERTIFICADO SELLO DIGITAL EMISOR  MONEDA  TIPO CAMBIO"
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' Serie and folio are padded to 10 and 6 characters to sit under their headings, and 23
        ' spaces after the certificate number reach the MONEDA column.
        impXcfdiXls = FECHADOC & " " & Strings.Left(SERIE2 & Space(10), 10) & " " & Strings.Left(FOLIO2 & Space(6), 6) & " " & CERTIFICADO & Space(23) & MONEDA & "          " & Borrar_planos
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "Receptor: " & RFCCLIENTE
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "          " & NOMBRECLIENTE
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "UsoCFDI   " & USOCFDI & " DomicilioFiscalReceptor   " & DOMICILIOFISCALRECEPTOR & " RegimenFiscalReceptor   " & REGIMENFISCALRECEPTOR
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1

        '   RECORRE EL ARCHIVO QUE TRAE LOS NODOS DE LA NOMINA
        For Each c2 In doc1.getElementsByTagName("nomina12:Nomina")
            ' doc2 is reloaded on every pass. After the loop it still holds the last Nomina
            ' element, which the totals section reads for TotalImpuestosRetenidos.
            doc2.loadXML(c2.xml)
            CLAVERECEPTOR = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumEmpleado").text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Emisor/@RegistroPatronal")
            If c1 Is Nothing Then registropatronal = "" Else registropatronal = c1.text
            ' A blank registro patronal or NSS becomes 11 spaces, so the fields after it on the
            ' data row keep their positions.
            If Trim(registropatronal) = "" Then registropatronal = Space(11)
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumSeguridadSocial")
            If c1 Is Nothing Then NSS = "" Else NSS = c1.text
            If Trim(NSS) = "" Then NSS = Space(11)
            fechapago = doc2.selectSingleNode("nomina12:Nomina/@FechaPago").text
            FechaInicialPago = doc2.selectSingleNode("nomina12:Nomina/@FechaInicialPago").text
            FechaFinalPago = doc2.selectSingleNode("nomina12:Nomina/@FechaFinalPago").text
            numDiasPag = doc2.selectSingleNode("nomina12:Nomina/@NumDiasPagados").text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Curp")
            If c1 Is Nothing Then curpempleado = "" Else curpempleado = c1.text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Puesto")
            If c1 Is Nothing Then puesto = "" Else puesto = c1.text
            DEPART = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Departamento").text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Banco")
            If c1 Is Nothing Then banco = "" Else banco = c1.text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@CuentaBancaria")
            If c1 Is Nothing Then ctabanc = "" Else ctabanc = c1.text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Antigüedad")
            If c1 Is Nothing Then antieg = "" Else antieg = c1.text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@FechaInicioRelLaboral")
            If c1 Is Nothing Then FechaInicioRelLaboral = "" Else FechaInicioRelLaboral = c1.text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioDiarioIntegrado")
            If c1 Is Nothing Then SalarioDiarioIntegrado = "" Else SalarioDiarioIntegrado = c1.text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioBaseCotApor")
            If c1 Is Nothing Then SalarioBaseCotApor = "" Else SalarioBaseCotApor = c1.text
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@RiesgoPuesto")
            If c1 Is Nothing Then RiesgoPuesto = "" Else RiesgoPuesto = c1.text
            PeriodicidadPago = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@PeriodicidadPago").text
            tipojornada = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoJornada").text
            TipoContrato = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoContrato").text
            ' Payment frequency, contract type and workday type are turned into text only for the
            ' codes listed. Any other code is printed as the raw value from the XML.
            If PeriodicidadPago = "02" Then PeriodicidadPago = "Semanal"
            If PeriodicidadPago = "03" Then PeriodicidadPago = "Catorcenal"
            If PeriodicidadPago = "04" Then PeriodicidadPago = "Quincenal"
            If PeriodicidadPago = "05" Then PeriodicidadPago = "Mensual"

            If TipoContrato = "01" Then TipoContrato = "Contrato de trabajo por tiempo indeterminado"
            If TipoContrato = "02" Then TipoContrato = "Contrato de trabajo para obra determinada"
            If TipoContrato = "03" Then TipoContrato = "Contrato de trabajo por tiempo determinado"
            If TipoContrato = "04" Then TipoContrato = "Contrato de trabajo por temporada"
            If TipoContrato = "05" Then TipoContrato = "Contrato de trabajo sujeto a prueba"

            If tipojornada = "01" Then tipojornada = "Diurna"
            If tipojornada = "02" Then tipojornada = "Nocturna"
            If tipojornada = "03" Then tipojornada = "Mixta"
            If tipojornada = "04" Then tipojornada = "Por hora"
            If tipojornada = "05" Then tipojornada = "Reducida"
            If tipojornada = "06" Then tipojornada = "Continuada"
            If tipojornada = "07" Then tipojornada = "Partida"
            If tipojornada = "08" Then tipojornada = "Por turnos"

            ClaveEntFed2 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@ClaveEntFed").text
            Sindicalizado = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Sindicalizado").text
            'Tiporegimen
            dosponto = doc2.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoRegimen").text
            ' TipoRegimen codes 01 to 09 map to a label. Any other code leaves TipoRegimen2 as it
            ' was: the value from the previous Nomina element, or nothing on the first pass.
            If dosponto = "01" Then TipoRegimen2 = "Asimilados"
            If dosponto = "02" Then TipoRegimen2 = "Sueldos"
            If dosponto = "03" Then TipoRegimen2 = "Jubilados"
            If dosponto = "04" Then TipoRegimen2 = "Pensionados"
            If dosponto = "05" Then TipoRegimen2 = "Asimilados"
            If dosponto = "06" Then TipoRegimen2 = "Asimilados"
            If dosponto = "07" Then TipoRegimen2 = "Asimilados"
            If dosponto = "08" Then TipoRegimen2 = "Asimilados"
            If dosponto = "09" Then TipoRegimen2 = "Asimilados"

            impXcfdiXls = New String("-"c, 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            impXcfdiXls = "NUM.EMP REG.PATRONAL   REG.IMSS     F.PAGO     F.INICAL    F.FINAL    DIAS PAG     CURP           EntFed"
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            ' Fields are joined with fixed gaps instead of padded widths, so they line up under
            ' the heading only when each value has its usual length.
            impXcfdiXls = CLAVERECEPTOR + "    " + registropatronal + "  " + NSS + "  " + fechapago + "  " + FechaInicialPago + "  " + FechaFinalPago + "    " + numDiasPag + "  " + curpempleado + "  " + ClaveEntFed2
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            impXcfdiXls = New String(" "c, 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            impXcfdiXls = "Departamento=" & DEPART & " CuentaBancaria=" & ctabanc & " Banco=" & banco & " Puesto=" & puesto
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            impXcfdiXls = "TipoRegimen=" & TipoRegimen2 & " TipoContrato=" & TipoContrato & " TipoJornada=" & tipojornada
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            impXcfdiXls = "PeriodicidadPago=" & PeriodicidadPago & " RiesgoPuesto=" & RiesgoPuesto & " FechaInicioRelLaboral=" & FechaInicioRelLaboral
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            impXcfdiXls = "Antiguedad=" & antieg & " SalarioBaseCotApor=" & SalarioBaseCotApor & " SalarioDiarioIntegrado=" & SalarioDiarioIntegrado & " Sindicalizado=" & Sindicalizado
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            impXcfdiXls = "Percepciones: TIPO         CLAVE       CONCEPTO            IMPORTE GRAVADO IMPORTE EXENTO"
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1

            ' Both amounts of each percepción go through NUMEROS with width 11, and the formatted
            ' text is taken from su after each call. dobervar1 adds the raw gravado and exento
            ' values through Val, not the formatted text.
            For Each c3 In doc2.getElementsByTagName("nomina12:Percepcion")
                doc3.loadXML(c3.xml)
                LASTRO(0) = doc3.selectSingleNode("nomina12:Percepcion/@TipoPercepcion").text
                LASTRO(1) = doc3.selectSingleNode("nomina12:Percepcion/@Clave").text
                LASTRO(2) = doc3.selectSingleNode("nomina12:Percepcion/@Concepto").text
                LASTRO(3) = doc3.selectSingleNode("nomina12:Percepcion/@ImporteGravado").text
                LASTRO(4) = doc3.selectSingleNode("nomina12:Percepcion/@ImporteExento").text
                tem = Val(LASTRO(3))
                longitud = 11
                NUMEROS(su, tem, longitud)
                letra1 = su
                tem = Val(LASTRO(4))
                longitud = 11
                NUMEROS(su, tem, longitud)
                letra2 = su
                dobervar1 = dobervar1 + Val(LASTRO(3)) + Val(LASTRO(4))
                ' Row layout: 13 spaces, type right-aligned in 4, clave right-aligned in 12, 9
                ' spaces, concept cut or padded to 23, then the two formatted amounts.
                impXcfdiXls = Space(13) & Strings.Right("    " & LASTRO(0), 4) & " " & Strings.Right(Space(12) & LASTRO(1), 12) & "         " & Strings.Left(LASTRO(2) & Space(23), 23) & " " & letra1 & "    " & letra2
                impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
                FilePut(8, impXcfdiXls, CInt(i), True)
                i = i + 1
            Next
            'DEDUCCIONES
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/nomina12:Deduccion/@TipoDeduccion")
            If c1 Is Nothing Then
            Else
20:
                impXcfdiXls = "Deducciones:  TIPO         CLAVE       CONCEPTO                    IMPORTE"
                impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
                FilePut(8, impXcfdiXls, CInt(i), True)
                i = i + 1
                For Each c4 In doc2.getElementsByTagName("nomina12:Deduccion")
                    doc4.loadXML(c4.xml)
                    LASTRO(0) = doc4.selectSingleNode("nomina12:Deduccion/@TipoDeduccion").text
                    LASTRO(1) = doc4.selectSingleNode("nomina12:Deduccion/@Clave").text
                    LASTRO(2) = doc4.selectSingleNode("nomina12:Deduccion/@Concepto").text
                    LASTRO(3) = doc4.selectSingleNode("nomina12:Deduccion/@Importe").text
                    ' A deduction has a single Importe, so the second amount is fixed at 0. It
                    ' adds nothing to dobervar2, and letra2 is not placed on the row.
                    LASTRO(4) = "0"
                    tem = Val(LASTRO(3))
                    longitud = 11
                    NUMEROS(su, tem, longitud)
                    letra1 = su
                    tem = Val(LASTRO(4))
                    longitud = 11
                    NUMEROS(su, tem, longitud)
                    letra2 = su
                    dobervar2 = dobervar2 + Val(LASTRO(3)) + Val(LASTRO(4))
                    impXcfdiXls = Space(13) & Strings.Right("    " & LASTRO(0), 4) & " " & Strings.Right(Space(12) & LASTRO(1), 12) & "         " & Strings.Left(LASTRO(2) & Space(23), 23) & " " & letra1
                    impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
                    FilePut(8, impXcfdiXls, CInt(i), True)
                    i = i + 1
                Next
            End If
            'OTROS PAGOS
15:
            ' Other payments follow the deduction pattern but are summed into dobervar3, which
            ' counts toward the net on the perception side.
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/@TipoOtroPago")
            If c1 Is Nothing Then
            Else
50:
                impXcfdiXls = "Otros Pagos : TIPO         CLAVE       CONCEPTO                    IMPORTE"
                impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
                FilePut(8, impXcfdiXls, CInt(i), True)
                i = i + 1
                For Each c5 In doc2.getElementsByTagName("nomina12:OtroPago")
                    doc5.loadXML(c5.xml)
                    LASTRO(0) = doc5.selectSingleNode("nomina12:OtroPago/@TipoOtroPago").text
                    LASTRO(1) = doc5.selectSingleNode("nomina12:OtroPago/@Clave").text
                    LASTRO(2) = doc5.selectSingleNode("nomina12:OtroPago/@Concepto").text
                    LASTRO(3) = doc5.selectSingleNode("nomina12:OtroPago/@Importe").text
                    LASTRO(4) = "0"
                    tem = Val(LASTRO(3))
                    longitud = 11
                    NUMEROS(su, tem, longitud)
                    letra1 = su
                    dobervar3 = dobervar3 + Val(LASTRO(3))
                    impXcfdiXls = Space(13) & Strings.Right("    " & LASTRO(0), 4) & " " & Strings.Right(Space(12) & LASTRO(1), 12) & "         " & Strings.Left(LASTRO(2) & Space(23), 23) & " " & letra1
                    impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
                    FilePut(8, impXcfdiXls, CInt(i), True)
                    i = i + 1
                Next
            End If

100:
105:
110:
            ' Net pay for this Nomina element is perceptions plus other payments minus deductions
            ' and dobervar4. For example, 1000 gravado and 200 exento, one deduction of 150 and
            ' one other payment of 50 give (1200 + 50) − 150 = 1100.
            tem = (dobervar1 + dobervar3) - (dobervar2 + dobervar4)
            longitud = 11
            NUMEROS(su, tem, longitud)
            letra4 = su
            ' The sums are cleared here so the next Nomina element starts from zero.
            dobervar1 = 0 : dobervar2 = 0 : dobervar3 = 0 : dobervar4 = 0
            ' NETO: plus 73 spaces is 78 characters, the same as the subsidy label plus its 61
            ' spaces, so both amounts start at column 79.
            impXcfdiXls = "NETO:" & Space(73) & letra4
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
            ' The subsidy line appears only when an OtroPago has a SubsidioAlEmpleo child carrying
            ' SubsidioCausado, and only the first match is printed.
            c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/nomina12:SubsidioAlEmpleo/@SubsidioCausado")
            If c1 Is Nothing Then
            Else
                tem = Val(c1.text) : longitud = 11 : NUMEROS(su, tem, longitud) : Subsidio = su
                impXcfdiXls = "Subsidio Causado:" & Space(61) & Subsidio
                impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108) : FilePut(8, impXcfdiXls, CInt(i), True) : i = i + 1
            End If
        Next

        impXcfdiXls = New String("-"c, 108)
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "ClaveProdServ CANT.C.UNIDAD DESCRIPCION E IDENTIFICACION" & Space(29) & "P.UNITARIO     IMPORTE"
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = New String("-"c, 108)
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1

        ' Concept rows come from every cfdi:Concepto in the whole document, after all payroll
        ' blocks. Clave prod/serv is right-aligned in 13, quantity in 4, the description is cut or
        ' padded to 56, then the unit value and amount are formatted by NUMEROS.
        For Each c6 In doc1.getElementsByTagName("cfdi:Concepto")
            doc6.loadXML(c6.xml)
            LASTRO(0) = doc6.selectSingleNode("cfdi:Concepto/@Cantidad").text
            LASTRO(1) = doc6.selectSingleNode("cfdi:Concepto/@ClaveUnidad").text
            LASTRO(2) = doc6.selectSingleNode("cfdi:Concepto/@Descripcion").text
            LASTRO(3) = doc6.selectSingleNode("cfdi:Concepto/@ValorUnitario").text
            LASTRO(4) = doc6.selectSingleNode("cfdi:Concepto/@Importe").text
            LASTRO(5) = doc6.selectSingleNode("cfdi:Concepto/@ClaveProdServ").text
            tem = Val(LASTRO(3))
            longitud = 11
            NUMEROS(su, tem, longitud)
            letra1 = su
            tem = Val(LASTRO(4))
            longitud = 11
            NUMEROS(su, tem, longitud)
            letra2 = su
            impXcfdiXls = Strings.Right(Space(13) & LASTRO(5), 13) & " " & Strings.Right("    " & LASTRO(0), 4) & " " & LASTRO(1) & "      " & Strings.Left(LASTRO(2) & Space(56), 56) & " " & letra1 & " " & letra2
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        Next

        ' SubTotal and Total are required. A missing Descuento defaults to the text 0.00 with
        ' leading spaces, which Val reads as 0 before formatting.
        SUBTOTAL = doc1.selectSingleNode("cfdi:Comprobante/@SubTotal").text
        tem = Val(SUBTOTAL)
        longitud = 11
        NUMEROS(su, tem, longitud)
        SUBTOTAL = su
        c1 = doc1.selectSingleNode("cfdi:Comprobante/@Descuento")
        If c1 Is Nothing Then DESCUENTO = "        0.00" Else DESCUENTO = c1.text
        tem = Val(DESCUENTO)
        longitud = 11
        NUMEROS(su, tem, longitud)
        DESCUENTO = su
        ' This value comes from doc2, the last Nomina element processed. When that element has no
        ' Deducciones, or no Nomina was loaded, the 0.00 default applies.
        c1 = doc2.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/@TotalImpuestosRetenidos")
        If c1 Is Nothing Then IMPUESTO = "        0.00" Else IMPUESTO = c1.text
        tem = Val(IMPUESTO)
        longitud = 11
        NUMEROS(su, tem, longitud)
        IMPUESTO = su
        TOTAL = doc1.selectSingleNode("cfdi:Comprobante/@Total").text
        tem = Val(TOTAL)
        longitud = 11
        NUMEROS(su, tem, longitud)
        TOTAL = su

        ' Each total is right-aligned in 12 columns; a longer formatted value keeps only its
        ' rightmost 12 characters.
        SUBTOTAL = Strings.Right(Space(12) & SUBTOTAL, 12)
        DESCUENTO = Strings.Right(Space(12) & DESCUENTO, 12)
        IMPUESTO = Strings.Right(Space(12) & IMPUESTO, 12)
        TOTAL = Strings.Right(Space(12) & TOTAL, 12)

        ' The SAT seal is split into 80-character slices for its first 320 characters plus a
        ' remainder of any length. For example, a 344-character seal gives four slices of 80 and a
        ' remainder of 24. A seal of one character or less leaves every slice empty.
        If Len(SELLOSAT) > 1 Then
            FOLIO3 = Strings.Left(SELLOSAT, 80)
        End If
        If Len(SELLOSAT) > 80 Then
            SERI = Mid(SELLOSAT, 81, 80)
        End If
        If Len(SELLOSAT) > 160 Then
            fechah = Mid(SELLOSAT, 161, 80)
        End If
        If Len(SELLOSAT) > 240 Then
            sellosat4 = Mid(SELLOSAT, 241, 80)
        End If
        If Len(SELLOSAT) > 320 Then
            serier = Strings.Right(SELLOSAT, Len(SELLOSAT) - 320)
        End If
        ' The emitter seal is sliced the same way. For seals longer than one character, the five
        ' slices joined again give the whole seal, and the QR step uses that for its last eight
        ' characters.
        If Len(SELLOEMISOR) > 1 Then
            VERIFICA2 = Strings.Left(SELLOEMISOR, 80)
        End If
        If Len(SELLOEMISOR) > 80 Then
            VERIFICA = Mid(SELLOEMISOR, 81, 80)
        End If
        If Len(SELLOEMISOR) > 160 Then
            RFC = Mid(SELLOEMISOR, 161, 80)
        End If
        If Len(SELLOEMISOR) > 240 Then
            NOMBRE = Mid(SELLOEMISOR, 241, 80)
        End If
        If Len(SELLOEMISOR) > 320 Then
            ESTADO = Strings.Right(SELLOEMISOR, Len(SELLOEMISOR) - 320)
        End If

        impXcfdiXls = New String("-"c, 108)
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' SubTotal, Traslados and Total start their labels at column 67 after 66 spaces. The
        ' discount line reaches the same column with its 40-character motive plus 26 spaces.
        impXcfdiXls = Space(66) & "SubTotal:                    $" & SUBTOTAL
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "Motivo del Descuento: Descuento Nomina  " & Space(26) & "Descuento:                   $" & DESCUENTO
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Space(66) & "Impuestos Trasladados:       $        0.00"
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        impXcfdiXls = Space(66) & "Total:                       $" & TOTAL
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' The words routine at label 12170 ends with GoTo 2486, so LETRA3 is filled before the
        ' record at 2486 writes it.
        importeletra = Val(TOTAL)
        GoTo 12170
2486:
        ' Writing resumes here after the words routine. Each emitter seal slice is written only
        ' when not blank, so i advances only for slices that exist.
        impXcfdiXls = "  " & LETRA3
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "  Sello Digital del Emisor:"
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "  " & VERIFICA2
        If Trim(VERIFICA2) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & VERIFICA
        If Trim(VERIFICA) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & RFC
        If Trim(RFC) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & NOMBRE
        If Trim(NOMBRE) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & ESTADO
        If Trim(ESTADO) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  "
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' The SAT seal slices follow the same rule of skipping empty slices.
        impXcfdiXls = "  Sello Digital del SAT:"
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "  " & FOLIO3
        If Trim(FOLIO3) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & SERI
        If Trim(SERI) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & fechah
        If Trim(fechah) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & sellosat4
        If Trim(sellosat4) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  " & serier
        If Trim(serier) <> "" Then
            impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
            FilePut(8, impXcfdiXls, CInt(i), True)
            i = i + 1
        End If
        impXcfdiXls = "  "
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = "  Cadena original del Complemento de Certificacion del SAT:"
        impXcfdiXls = Strings.Left(impXcfdiXls & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        '||<Version>|<UUID>|<FechaTimbrado>|<RfcProvCertif>|<SelloCFD>|<NoCertificadoSAT>||
        LETRA = "||" & Trim(VERSIONDOC) & "|" & Trim(TIMBRE) & "|" & Trim(FECHATIMBRADO) & "|" & Trim(RFCPROV) & "|" & Trim(SELLOEMISOR) & "|" & Trim(SERIEEMISOR) & "||"
        ' The certification string is cut into 80-character pieces up to 400 characters, plus a
        ' remainder. With the two-space indent each piece fits the 108-column record, but
        ' Strings.Left cuts any remainder longer than 106 characters.
        If Len(LETRA) > 1 Then
            LETRA22 = Strings.Left(LETRA, 80)
        End If
        If Len(LETRA) > 80 Then
            LETRA14 = Mid(LETRA, 81, 80)
        End If
        If Len(LETRA) > 160 Then
            LETRA15 = Mid(LETRA, 161, 80)
        End If
        If Len(LETRA) > 240 Then
            LETRA16 = Mid(LETRA, 241, 80)
        End If
        If Len(LETRA) > 320 Then
            LETRA17 = Mid(LETRA, 321, 80)
        End If
        If Len(LETRA) > 400 Then
            LETRA18 = Strings.Right(LETRA, Len(LETRA) - 400)
        End If
        impXcfdiXls = Strings.Left("  " & LETRA22 & Space(108), 108)
        If Trim(LETRA22) <> "" Then FilePut(8, impXcfdiXls, CInt(i), True) : i = i + 1
        impXcfdiXls = Strings.Left("  " & LETRA14 & Space(108), 108)
        If Trim(LETRA14) <> "" Then FilePut(8, impXcfdiXls, CInt(i), True) : i = i + 1
        impXcfdiXls = Strings.Left("  " & LETRA15 & Space(108), 108)
        If Trim(LETRA15) <> "" Then FilePut(8, impXcfdiXls, CInt(i), True) : i = i + 1
        impXcfdiXls = Strings.Left("  " & LETRA16 & Space(108), 108)
        If Trim(LETRA16) <> "" Then FilePut(8, impXcfdiXls, CInt(i), True) : i = i + 1
        impXcfdiXls = Strings.Left("  " & LETRA17 & Space(108), 108)
        If Trim(LETRA17) <> "" Then FilePut(8, impXcfdiXls, CInt(i), True) : i = i + 1
        impXcfdiXls = Strings.Left("  " & LETRA18 & Space(108), 108)
        If Trim(LETRA18) <> "" Then FilePut(8, impXcfdiXls, CInt(i), True) : i = i + 1
        impXcfdiXls = Space(108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Space(108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        impXcfdiXls = Strings.Left("          Este documento es una representación impresa de un CFDI." & Space(108), 108)
        FilePut(8, impXcfdiXls, CInt(i), True)
        i = i + 1
        ' File 8 is closed here because the same file number is reopened below for reading.
        FileClose(8)

        ' Parte para generar QR
        nombrear = Trim(CStr(Val(TOTAL)))
        tem = Val(nombrear)
        longitud = 11
        NUMEROS(su, tem, longitud)
        letra42 = su

        ' Ver1 is the last eight characters of the emitter seal, rebuilt from its five slices.
        Ver1 = Strings.Right(VERIFICA2 & VERIFICA & RFC & NOMBRE & ESTADO, 8)
        ' The QR payload is the public SAT verification query, carrying the UUID (id), emitter RFC
        ' (re), receiver RFC (rr), total (tt) and seal tail (fe).
        Ver2 = "https://verificacfdi.facturaelectronica.sat.gob.mx/default.aspx?id=" & TIMBRE & "&re=" & Trim(RFCEMISOR) & "&rr=" & Trim(RFCCLIENTE) & "&tt=" & Trim(letra42) & "&fe=" & Ver1
        FastQRCode(Ver2, "QRCODE.BMP")

        ' PDFImage further down reads qrcode.jpg, so this external step has to complete before the
        ' PDF is built.
        a = ShellandWait("CREAJPG", 0)

        Dim pdf2 As New mjwPDF
        pdf2.PDFTitle = "Test PDF Document"
        ' For example, C:\data\recibo.xml becomes C:\data\recibo.pdf. The path is taken to end in
        ' a four-character extension such as .xml.
        pdf2.PDFFileName = Strings.Left(Trim(ARCHIVO), Len(Trim(ARCHIVO)) - 4) & ".pdf"
        pdf2.PDFSetLayoutMode = mjwPDF.PDFLayoutMd.LAYOUT_DEFAULT
        ' A4 is about 595 × 842 points. At Courier 8 each character is 4.8 points wide, so a
        ' 108-character line drawn from x = 30 ends near x = 548.
        pdf2.PDFFormatPage = mjwPDF.PDFFormatPgStr.FORMAT_A4
        pdf2.PDFOrientation = mjwPDF.PDFOrientationStr.ORIENT_PORTRAIT
        pdf2.PDFSetUnit = mjwPDF.PDFUnitStr.UNIT_PT
        pdf2.PDFUseOutlines = True
        pdf2.PDFView = True
        pdf2.PDFBeginDoc()
        pdf2.PDFSetFont(mjwPDF.PDFFontNme.FONT_COURIER, 8, mjwPDF.PDFFontStl.FONT_BOLD)
        pdf2.PDFSetTextColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)

        ' LINEA is preset to 108 characters because FileGet with a fixed-length string reads as
        ' many characters as the variable already holds.
        LINEA = New String(" "c, 108)
4120:
        ' CLL is the record being read and FECHIMPRE is the line number on the current page.
        FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)
        CLL = 1
        FECHIMPRE = 1
        Do
2020:
            ' LOF(8) / 108 is the number of records written, so a 5,400-byte file holds 50 lines.
            ' Reading stops after the last one.
            If CLL > LOF(8) / 108 Then
                FileClose(8)
                GoTo 25
            End If
2030:
            FileGet(8, LINEA, CLL, True)
            pdf2.PDFTextOut(LINEA, 30, (FECHIMPRE * 9.5) + 10)

            ' The page breaks after its 76th line, and the counter restarts at 1 for the next
            ' page.
            If FECHIMPRE > 75 Then
                pdf2.PDFEndPage()
                pdf2.PDFNewPage()
                FECHIMPRE = 1
            Else
                FECHIMPRE = FECHIMPRE + 1
            End If
2620:
            CLL = CLL + 1
        Loop

25:
        ' After the loop FECHIMPRE is one more than the lines on the last page, so Ult = 9.5 ×
        ' lines − 10. For example, 40 lines give 370, and the 100-point image goes at x = 440, y =
        ' 270. With 13 lines or fewer, or right after a page break, Ult is raised to 120 and the
        ' image sits at y = 20.
        Ult = ((FECHIMPRE - 1) * 9.5) - 10
        If Ult < 120 Then Ult = 120

        pdf2.PDFImage("qrcode.jpg", 440, Ult - 100, 100, 100, "")
        pdf2.PDFEndDoc()
        GoTo 7000

12170:
12180:
        ' The total is scaled to cents and truncated. Str's leading sign space is stripped before
        ' the value is left-padded with zeros to 11 digits. For example, 1234.5 gives " 123450",
        ' then 00000123450: centavos 50 and pesos 000001234.
        letras2 = Str((importeletra + ajuste) * 100)
12190:
        entero = Int(Val(letras2))
12200:
        letras2 = Str(entero)
        ' Only the rightmost 11 characters are kept, so pesos above 999,999,999 lose their leading
        ' digits.
        letras2 = Strings.Right("0000000000" & Strings.Right(letras2, Len(letras2) - 1), 11)
12210:
        centavos = Strings.Right(letras2, 2)
        letras2 = Strings.Left(letras2, Len(letras2) - 2)
12220:
        fin = 9
12230:
        ' numero is filled from the right end of the nine peso digits. For 000001234 this gives
        ' numero(1) = 4, numero(2) = 3, numero(3) = 2, numero(4) = 1 and numero(5) to numero(9) =
        ' 0.
        For conta = 1 To 9
12240:
            numero(conta) = Mid(letras2, fin, 1)
            fin = fin - 1
12250:
        Next
12260:
        ' Each three-digit group is converted by the same code at 12270, with posu, posd and posc
        ' pointing at its units, tens and hundreds digits.
        posu = 1
        posd = 2
        posc = 3
        GoTo 12360
12270:
        valu = Val(numero(posu))
        vald = Val(numero(posd))
        valc = Val(numero(posc))
12280:
        ' A tens digit of 1 skips the plain units word. The teens table at 12880 then clears
        ' unidades and puts the whole word, DIEZ to DIECINUEVE, into decenas.
        If numero(posd) = "1" And numero(posu) >= "0" And numero(posu) <= "9" Then GoTo 12300
12290:
        digu = numero(posu)
        GoTo 12530
12291:
        ' y1 keeps the connector chosen by the units step, " Y " for a nonzero units digit. The
        ' units group uses y1, while the thousands and millions groups use y2, taken after the
        ' tens step.
        y1 = yy
12300:
        digd = numero(posd)
        GoTo 12650
12310:
        ' This is the same test as at 12280; here it sends teens to the table after the tens word
        ' has been set.
        If numero(posd) = "1" And numero(posu) >= "0" And numero(posu) <= "9" Then
12311:
            dosdig = numero(posd) & numero(posu)
            GoTo 12880
12312:
            y2 = yy
        Else
12320:
            y2 = yy
        End If
12330:
        digc = numero(posc)
        GoTo 12760
12331:
        y3 = yy
12340:
12350:
        If State2 = 1 Then GoTo 12370
        If State2 = 2 Then GoTo 12420
        If State2 = 3 Then GoTo 12480
12360:
        State2 = 1
        GoTo 12270
12370:
        ' The units group drops its connector when the tens digit is 0, so 205 reads DOSCIENTOS
        ' CINCO. It also drops it when decenas ends in I, the VEINTI form that joins the units
        ' directly, so 25 reads VEINTICINCO.
        If numero(posd) = "0" Then y1 = ""
12380:
        If Strings.Right(decenas, 1) = "I" Then y1 = ""
12390:
        ' For 234, centenas DOSCIENTOS, decenas TREINTA, y1 " Y " and unidades CUATRO give
        ' DOSCIENTOS TREINTA Y CUATRO.
        grupo1 = centenas & " " & decenas & y1 & unidades
12400:
        posu = 4
        posd = 5
        posc = 6
12410:
        State2 = 2
        GoTo 12270
12420:
        ' MIL is added only when the thousands group is not all zeros, so 1,000,234 gets no MIL.
        If numero(posu) = "0" And numero(posd) = "0" And numero(posc) = "0" Then
            mil = ""
        Else
            mil = "MIL "
        End If
12430:
        ' The thousands group uses y2, cleared when the units digit is 0 or decenas ends in I. Its
        ' digits 1, 0, 0 in 1,234 give " UN MIL ".
        If numero(posu) = "0" Then y2 = ""
12440:
        If Strings.Right(decenas, 1) = "I" Then y2 = ""
12450:
        grupo2 = centenas & " " & decenas & y2 & unidades & " " & mil
12460:
        posu = 7
        posd = 8
        posc = 9
12470:
        State2 = 3
        GoTo 12270
12480:
        ' The millions word is MILLONES unless the group is all zeros (empty) or exactly 1
        ' (MILLON).
        If numero(posu) = "0" And numero(posd) = "0" And numero(posc) = "0" Then
            millones = ""
        Else
            millones = "MILLONES "
        End If
12490:
        If numero(posu) = "1" And numero(posd) = "0" And numero(posc) = "0" Then millones = "MILLON "
12500:
        If numero(posu) = "0" Then y2 = ""
        If Strings.Right(decenas, 1) = "I" Then y2 = ""
12510:
        LETRA3 = centenas & " " & decenas & y2 & unidades & " " & millones
        ' The parts are joined millions first. For 1234.50 this gives ( SON:, blank millions, UN
        ' MIL, DOSCIENTOS TREINTA Y CUATRO and PESOS 50/100 M.N.).
        LETRA3 = " ( SON: " & LETRA3 & grupo2 & grupo1 & " PESOS " & centavos & "/100 M.N.)"
12520:
        GoTo 2486
12530:
12540:
        ' A units digit of 0 clears unidades and the connector and sets terminacion to E. Any
        ' other digit sets terminacion to I, which the tens step uses to choose VEINTE or VEINTI.
        If digu = "1" Then unidades = "UN"
12550:
        If digu = "2" Then unidades = "DOS"
12560:
        If digu = "3" Then unidades = "TRES"
12570:
        If digu = "4" Then unidades = "CUATRO"
12580:
        If digu = "5" Then unidades = "CINCO"
12590:
        If digu = "6" Then unidades = "SEIS"
12600:
        If digu = "7" Then unidades = "SIETE"
12610:
        If digu = "8" Then unidades = "OCHO"
12620:
        If digu = "9" Then unidades = "NUEVE"
12630:
        If digu = "0" Then
            unidades = ""
            yy = ""
            terminacion = "E"
        Else
            terminacion = "I"
            yy = " Y "
        End If
12640:
        GoTo 12291
12650:
        If digd = "1" Then decenas = "DIEZ"
12660:
        ' A 2 in the tens gives VEINTE when the units digit is 0, and VEINTI followed by the units
        ' word otherwise.
        If digd = "2" Then
            decenas = "VEINT" & terminacion
            yy = ""
        End If
12670:
        If digd = "3" Then decenas = "TREINTA"
12680:
        If digd = "4" Then decenas = "CUARENTA"
12690:
        If digd = "5" Then decenas = "CINCUENTA"
12700:
        If digd = "6" Then decenas = "SESENTA"
12710:
        If digd = "7" Then decenas = "SETENTA"
12720:
        If digd = "8" Then decenas = "OCHENTA"
12730:
        If digd = "9" Then decenas = "NOVENTA"
12740:
        If digd = "0" Then
            decenas = ""
            yy = ""
        Else
            yy = " Y "
        End If
12750:
        GoTo 12310
12760:
        ' A hundreds digit of 1 reads CIEN when tens and units are both 0 (100), and CIENTO
        ' otherwise (101, 150).
        If numero(posu) = "0" And numero(posd) = "0" Then
            cien = ""
        Else
            cien = "TO"
        End If
12770:
        If digc = "1" Then centenas = "CIEN" & cien
12780:
        If digc = "2" Then centenas = "DOSCIENTOS"
12790:
        If digc = "3" Then centenas = "TRESCIENTOS"
12800:
        If digc = "4" Then centenas = "CUATROCIENTOS"
12810:
        If digc = "5" Then centenas = "QUINIENTOS"
12820:
        If digc = "6" Then centenas = "SEISCIENTOS"
12830:
        If digc = "7" Then centenas = "SETECIENTOS"
12840:
        If digc = "8" Then centenas = "OCHOCIENTOS"
12850:
        If digc = "9" Then centenas = "NOVECIENTOS"
12860:
        If digc = "0" Then
            centenas = ""
            yy = ""
        Else
            yy = " Y"
        End If
12870:
        GoTo 12331
12880:
        ' Teens replace both words: unidades is cleared, decenas gets the single word, and the
        ' connector is emptied.
        If dosdig = "10" Then unidades = "" : decenas = "DIEZ"
12890:
        If dosdig = "11" Then unidades = "" : decenas = "ONCE"
12900:
        If dosdig = "12" Then unidades = "" : decenas = "DOCE"
12910:
        If dosdig = "13" Then unidades = "" : decenas = "TRECE"
12920:
        If dosdig = "14" Then unidades = "" : decenas = "CATORCE"
12930:
        If dosdig = "15" Then unidades = "" : decenas = "QUINCE"
12940:
        If dosdig = "16" Then unidades = "" : decenas = "DIECISEIS"
12950:
        If dosdig = "17" Then unidades = "" : decenas = "DIECISIETE"
12960:
        If dosdig = "18" Then unidades = "" : decenas = "DIECIOCHO"
12970:
        If dosdig = "19" Then unidades = "" : decenas = "DIECINUEVE"
12980:
        yy = ""
12990:
        GoTo 12312

7000:
        ' Label 7000 is reached on success, on an empty path and from the error handler, and it
        ' closes file 8 in each case.
        FileClose(8)
    End Sub

End Class
