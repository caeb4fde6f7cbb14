' Reads one stamped CFDI payroll XML file with MSXML2 and turns it into a fixed-width text
' receipt, then into a PDF with a QR image. The work happens in two passes over a scratch file,
' cfdi2.txt in the current directory. First every printed line is written as a 108-character
' random-access record; then the file is reopened and each record is drawn as one Courier line of
' the PDF. Between the passes the total is spelled out in Spanish words by a GoTo-driven routine
' that leaves after the totals block and jumps back to print the seal section, so the words must
' be built before the label they return to. Each nomina12:Nomina, Percepcion, Deduccion, OtroPago
' and cfdi:Concepto node is copied into its own DOM, so its XPath queries start at that node.
Partial Public Class duro51
    Inherits Form

    Private Sub PDF(ByRef ARCHIVO As String)

        ' Any runtime error jumps to label 7000, which shows the error and closes file 8. That
        ' includes reading .text from a required attribute that is absent. No PDF is
        ' produced.
        On Error GoTo 7000
        ' LINEA is the single record buffer. Every write pads or cuts it to exactly 108
        ' characters, so each FilePut fills one whole record of the scratch file.
        Dim LINEA As String = New String(" ", 108)
        ' a(1) to a(9) receive the nine integer digits of the total, units first, for the words
        ' routine; the other slots are not used.
        Dim a(20) As String
        ' b holds the attributes of the current row (percepción, deducción, otro pago or concepto)
        ' and is overwritten for each node.
        Dim b(10) As String

        Dim TEXTO As String

        Dim feCertificacion As String
        Dim noCertificadoSAT As String
        Dim folioFiscal As String
        Dim selloDigital As String
        Dim selloSAT As String
        Dim version As String
        Dim RRC As String
        Dim RFCE As String
        Dim nomEmisor As String
        Dim formaPago As String
        Dim tipoCFD As String
        Dim numeroCuenta As String
        Dim fecha As String
        Dim serie As String
        Dim folio As String
        Dim numCertificado As String
        Dim moneda As String
        Dim tc As String
        Dim nombreRECE As String
        Dim RFCRECE As String
        Dim metododepago As String
        Dim usocfdi As String
        Dim lugardeexpedicion As String
        Dim estado As String
        Dim municipio As String
        Dim colonia As String
        Dim calle As String
        Dim localidad As String
        Dim entidad As String
        Dim referencia As String
        Dim iteme As MSXML2.IXMLDOMNode
        Dim curpemisor As String
        Dim numemp As String
        Dim regpatronal As String
        Dim numss As String
        Dim feç As String
        Dim feini As String
        Dim fefin As String
        Dim nudiaspag As String
        Dim curp As String
        Dim puesto As String
        Dim depto As String
        Dim banco As String
        Dim cuentabanco As String
        Dim antig As String
        Dim ferelatlab As String
        Dim sal_dia_int As String
        Dim sal_base_cot As String
        Dim ri_pu As String
        Dim datos As String
        Dim tiporegimen As String
        Dim tipodecont As String
        Dim tipjor As String
        Dim periodo As String
        Dim recibo As Object
        Dim EdoEntPag As String
        Dim Sindicalizado As String
        Dim tipjor0 As String
        Dim enc1, enc11 As String
        Dim enc2 As String
        ' ttpep, ttded, ttmmn and ttsub are per-receipt sums. They are reset after each NETO line,
        ' so one Nomina's amounts do not carry into the next.
        Dim ttpep As Double = 0
        Dim ttded As Double = 0
        Dim ttmmn As Double = 0
        Dim ttsub As Double = 0

        Dim enc8 As String
        Dim valor As Double
        Dim ttotal As Double
        Dim pe1 As String
        ' ttimpo is only read, in the words routine, where it adds 0 to the total.
        Dim ttimpo As Double
        Dim StrTmp As String
        Dim tt1 As Double
        Dim tt As String
        Dim subtotal As String
        Dim dcto As String
        Dim Moton As String
        Dim referencia1 As String
        Dim referencia2 As String
        Dim rfcrec As String
        Dim rfcpro As String
        Dim sellocfd1 As String
        Dim sellocfd2 As String
        Dim sellocfd3 As String
        Dim sellocfd4 As String
        Dim sellocfd5 As String
        Dim cadena1 As String
        Dim cadena2 As String
        Dim cadena3 As String
        Dim cadena4 As String
        Dim cadena5 As String
        Dim cadena6 As String
        Dim literal As String

        Dim tm As String
        Dim qra As String
        Dim eu As String
        Dim ev As String
        Dim millares As String
        Dim centenas As String
        Dim Local1 As String
        Dim Local2 As String
        Dim Local3 As String
        Dim etapa As Object
        Dim cc As String
        Dim ce As String
        Dim tn As String
        Dim du As String
        Dim td As String
        Dim cs As String
        Dim t As String
        Dim tu As String
        Dim cm, dm, um As Object
        Dim jj, kk, hh As Object
        Dim i As Object
        Dim ii As Object

        ' An empty or blank path shows a message and goes straight to the exit label. Err.Number
        ' is still 0 there, so only channel 8 is closed.
        If Trim(ARCHIVO) = "" Then
            MsgBox("ARCHIVO NO ENCONTRADO")
            GoTo 7000
        End If

        ' Opening in Random mode creates cfdi2.txt if it does not exist, so the Kill that follows
        ' always has a file to delete. The second open then starts at length 0, which keeps
        ' LOF(8)/108 equal to the records of this run only.
        FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)
        FileClose(8)
        Kill(CurDir() & "\cfdi2.txt")
        FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)

        ' R is the next record number. Every FilePut writes at R and then advances it, so records
        ' are numbered 1, 2, 3 in print order.
        Dim R As Object = 1

        Dim XDOC As New MSXML2.DOMDocument
        Dim XDOC1 As New MSXML2.DOMDocument
        Dim XITEM1 As MSXML2.IXMLDOMNode
        Dim XDOC2 As New MSXML2.DOMDocument
        Dim XITEM2 As MSXML2.IXMLDOMNode
        Dim XDOC3 As New MSXML2.DOMDocument
        Dim XITEM3 As MSXML2.IXMLDOMNode
        Dim XDOC4 As New MSXML2.DOMDocument
        Dim XITEM4 As MSXML2.IXMLDOMNode
        Dim XDOC5 As New MSXML2.DOMDocument
        Dim XITEM5 As MSXML2.IXMLDOMNode

        XDOC.load(Trim(ARCHIVO))
        ' The stamp attributes are read first; if any of them is missing, .text fails and the
        ' method ends through the error label.
        folioFiscal = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@UUID").text
        noCertificadoSAT = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@NoCertificadoSAT").text
        feCertificacion = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@FechaTimbrado").text
        selloSAT = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloSAT").text
        selloDigital = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloCFD").text
        version = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@Version").text
        RRC = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@RfcProvCertif").text
        RFCE = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Rfc").text
        nomEmisor = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Nombre").text
        lugardeexpedicion = XDOC.selectSingleNode("cfdi:Comprobante/@LugarExpedicion").text
        ' estado holds the issuer's RegimenFiscal and is printed as Regimen Fiscal.
        estado = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@RegimenFiscal").text
        metododepago = XDOC.selectSingleNode("cfdi:Comprobante/@MetodoPago").text
        tipoCFD = XDOC.selectSingleNode("cfdi:Comprobante/@TipoDeComprobante").text
        ' Optional attributes go through iteme and an Is Nothing test, so their absence yields an
        ' empty string instead of an error.
        iteme = XDOC.selectSingleNode("cfdi:Comprobante/@NumCtaPago")
        If iteme Is Nothing Then
            numeroCuenta = ""
        Else
            numeroCuenta = iteme.text
        End If
        fecha = XDOC.selectSingleNode("cfdi:Comprobante/@Fecha").text
        iteme = XDOC.selectSingleNode("cfdi:Comprobante/@Serie")
        If iteme Is Nothing Then
            serie = ""
        Else
            serie = iteme.text
        End If
        iteme = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/nomina12:Nomina/nomina12:Emisor/@Curp")
        If iteme Is Nothing Then
            curpemisor = ""
        Else
            curpemisor = iteme.text
        End If
        folio = XDOC.selectSingleNode("cfdi:Comprobante/@Folio").text
        numCertificado = XDOC.selectSingleNode("cfdi:Comprobante/@NoCertificado").text
        moneda = XDOC.selectSingleNode("cfdi:Comprobante/@Moneda").text
        nombreRECE = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Nombre").text
        RFCRECE = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Rfc").text
        ' municipio receives DomicilioFiscalReceptor and colonia receives RegimenFiscalReceptor;
        ' they are printed under those two labels in the UsoCFDI line.
        iteme = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@DomicilioFiscalReceptor")
        If iteme Is Nothing Then
            municipio = ""
        Else
            municipio = iteme.text
        End If
        iteme = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@RegimenFiscalReceptor")
        If iteme Is Nothing Then
            colonia = ""
        Else
            colonia = iteme.text
        End If
        usocfdi = XDOC.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@UsoCFDI").text
        recibo = 1
        ' Header records use two columns. The left part is cut or padded to 60 characters, and the
        ' right part starts after one more space, at column 62.
        LINEA = Microsoft.VisualBasic.Left("Emisor:" & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' The issuer RFC is right-aligned in 13 characters (a 12-character RFC gets one leading
        ' space), and 13 + 48 spaces put the title at column 62.
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(Space(13) & Trim(RFCE), 13) & Space(48) & "Comprobante Fiscal Digital a Traves de Internet" & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' The issuer name is padded or cut to 76 characters, so RECIBO DE NOMINA always starts at
        ' column 77.
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left(Trim(nomEmisor) & Space(80), 76) & "RECIBO DE NOMINA" & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left(curpemisor & Space(60), 60) & " Folio Fiscal" & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left("Regimen Fiscal: " & estado & Space(60), 60) & " " & folioFiscal & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' Empty pieces still add their separating spaces, and the whole left part is limited to 60
        ' characters before the certificate label.
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left("Lugar de Expedicion:" & Trim(lugardeexpedicion) & " " & Trim(calle) & " " & Trim(localidad) & " " & Trim(entidad) & Space(60), 60) & " No serie de certificado sello digital del SAT" & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(Space(60) & " " & noCertificadoSAT & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(Space(60) & " " & "RfcProvCertif " & RRC & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left(Space(60), 60) & " " & "Fecha y Hora de Certificacion" & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left("Forma de Pago : " & formaPago & Space(60), 60) & " " & feCertificacion & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left("Metodo de Pago : " & metododepago & Space(60), 60) & " " & "TipoDeComprobante " & tipoCFD & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = New String(" ", 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = "FECHA EXPEDICION    SERIE      FOLIO  NUMERO CERTIFICADO SELLO DIGITAL EMISOR  MONEDA  TIPO CAMBIO"
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' serie is padded to 10 characters and folio to 6, so later fields stay under their
        ' headings; longer values are cut.
        LINEA = fecha & " " & Microsoft.VisualBasic.Left(serie & Space(10), 10) & " " & Microsoft.VisualBasic.Left(folio & Space(6), 6) & " " & numCertificado & Space(23) & moneda & "          " & tc
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = "Receptor: " & RFCRECE
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = "          " & nombreRECE
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = "UsoCFDI   " & usocfdi & " " & "DomicilioFiscalReceptor   " & municipio & " " & "RegimenFiscalReceptor   " & colonia
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' One block is written for each nomina12:Nomina element. Each one is reloaded into XDOC1
        ' so the nomina12:Nomina/... paths below resolve against that single element.
        For Each XITEM1 In XDOC.getElementsByTagName("nomina12:Nomina")
            XDOC1.loadXML(XITEM1.xml)

            numemp = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumEmpleado").text
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Emisor/@RegistroPatronal")
            If iteme Is Nothing Then
                regpatronal = ""
            Else
                regpatronal = iteme.text
            End If
            ' A blank RegistroPatronal or NumSeguridadSocial becomes 11 spaces, so the dates that
            ' follow stay near their headings.
            If Trim(regpatronal) = "" Then regpatronal = Space(11)
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumSeguridadSocial")
            If iteme Is Nothing Then
                numss = ""
            Else
                numss = iteme.text
            End If
            If Trim(numss) = "" Then numss = Space(11)
            feç = XDOC1.selectSingleNode("nomina12:Nomina/@FechaPago").text
            feini = XDOC1.selectSingleNode("nomina12:Nomina/@FechaInicialPago").text
            fefin = XDOC1.selectSingleNode("nomina12:Nomina/@FechaFinalPago").text
            nudiaspag = XDOC1.selectSingleNode("nomina12:Nomina/@NumDiasPagados").text
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Curp")
            If iteme Is Nothing Then
                curp = ""
            Else
                curp = iteme.text
            End If
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Puesto")
            If iteme Is Nothing Then
                puesto = ""
            Else
                puesto = iteme.text
            End If
            depto = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Departamento").text
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Banco")
            If iteme Is Nothing Then
                banco = ""
            Else
                banco = iteme.text
            End If
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@CuentaBancaria")
            If iteme Is Nothing Then
                cuentabanco = ""
            Else
                cuentabanco = iteme.text
            End If
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Antigüedad")
            If iteme Is Nothing Then
                antig = ""
            Else
                antig = iteme.text
            End If
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@FechaInicioRelLaboral")
            If iteme Is Nothing Then
                ferelatlab = ""
            Else
                ferelatlab = iteme.text
            End If
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioDiarioIntegrado")
            If iteme Is Nothing Then
                sal_dia_int = ""
            Else
                sal_dia_int = iteme.text
            End If
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioBaseCotApor")
            If iteme Is Nothing Then
                sal_base_cot = ""
            Else
                sal_base_cot = iteme.text
            End If
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@RiesgoPuesto")
            If iteme Is Nothing Then
                ri_pu = ""
            Else
                ri_pu = iteme.text
            End If
            periodo = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@PeriodicidadPago").text
            tipjor = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoJornada").text
            tipodecont = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoContrato").text

            ' Only the listed codes are turned into words. Any other code of PeriodicidadPago,
            ' TipoContrato or TipoJornada is printed unchanged; for example, 99 stays 99.
            If periodo = "02" Then periodo = "Semanal"
            If periodo = "03" Then periodo = "Catorcenal"
            If periodo = "04" Then periodo = "Quincenal"
            If periodo = "05" Then periodo = "Mensual"

            If tipodecont = "01" Then tipodecont = "Contrato de trabajo por tiempo indeterminado"
            If tipodecont = "02" Then tipodecont = "Contrato de trabajo para obra determinada"
            If tipodecont = "03" Then tipodecont = "Contrato de trabajo por tiempo determinado"
            If tipodecont = "04" Then tipodecont = "Contrato de trabajo por temporada"
            If tipodecont = "05" Then tipodecont = "Contrato de trabajo sujeto a prueba"

            If tipjor = "01" Then tipjor = "Diurna"
            If tipjor = "02" Then tipjor = "Nocturna"
            If tipjor = "03" Then tipjor = "Mixta"
            If tipjor = "04" Then tipjor = "Por hora"
            If tipjor = "05" Then tipjor = "Reducida"
            If tipjor = "06" Then tipjor = "Continuada"
            If tipjor = "07" Then tipjor = "Partida"
            If tipjor = "08" Then tipjor = "Por turnos"

            EdoEntPag = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@ClaveEntFed").text

            Sindicalizado = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Sindicalizado").text

            ' tipjor0 is assigned only for codes 01 to 09, and 01 plus 05 to 09 all give
            ' Asimilados. Any other code leaves tipjor0 with whatever it held before.
            tiporegimen = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoRegimen").text
            If tiporegimen = "01" Then tipjor0 = "Asimilados"
            If tiporegimen = "02" Then tipjor0 = "Sueldos"
            If tiporegimen = "03" Then tipjor0 = "Jubilados"
            If tiporegimen = "04" Then tipjor0 = "Pensionados"
            If tiporegimen = "05" Then tipjor0 = "Asimilados"
            If tiporegimen = "06" Then tipjor0 = "Asimilados"
            If tiporegimen = "07" Then tipjor0 = "Asimilados"
            If tiporegimen = "08" Then tipjor0 = "Asimilados"
            If tiporegimen = "09" Then tipjor0 = "Asimilados"

            LINEA = New String("-", 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            LINEA = "NUM.EMP REG.PATRONAL   REG.IMSS     F.PAGO     F.INICAL    F.FINAL    DIAS PAG     CURP           EntFed"
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            ' The employee row uses fixed separators rather than column widths, so values of
            ' unusual length shift the fields after them.
            LINEA = numemp & "    " & regpatronal & "  " & numss & "  " & feç & "  " & feini & "  " & fefin & "    " & nudiaspag & "  " & curp & "  " & EdoEntPag
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            LINEA = New String(" ", 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            LINEA = "Departamento=" & depto & " " & "CuentaBancaria=" & cuentabanco & " " & "Banco=" & banco & " " & "Puesto=" & puesto
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            LINEA = "TipoRegimen=" & tipjor0 & " " & "TipoContrato=" & tipodecont & " " & "TipoJornada=" & tipjor
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            LINEA = "PeriodicidadPago=" & periodo & " " & "RiesgoPuesto=" & ri_pu & " " & "FechaInicioRelLaboral=" & ferelatlab
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            LINEA = "Antiguedad=" & antig & " " & "SalarioBaseCotApor=" & sal_base_cot & " " & "SalarioDiarioIntegrado=" & sal_dia_int & " " & "Sindicalizado=" & Sindicalizado
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            ' The Percepciones header is always written, even when the Nomina has no Percepcion
            ' elements.
            LINEA = "Percepciones: TIPO         CLAVE       CONCEPTO            IMPORTE GRAVADO IMPORTE EXENTO"
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            ' getElementsByTagName searches the whole copied Nomina, so every Percepcion under it
            ' is listed at any depth.
            For Each XITEM2 In XDOC1.getElementsByTagName("nomina12:Percepcion")
                XDOC2.loadXML(XITEM2.xml)

                b(0) = XDOC2.selectSingleNode("nomina12:Percepcion/@TipoPercepcion").text
                b(1) = XDOC2.selectSingleNode("nomina12:Percepcion/@Clave").text
                b(2) = XDOC2.selectSingleNode("nomina12:Percepcion/@Concepto").text
                b(3) = XDOC2.selectSingleNode("nomina12:Percepcion/@ImporteGravado").text
                b(4) = XDOC2.selectSingleNode("nomina12:Percepcion/@ImporteExento").text

                ' NUMEROS is called with the amount and 11. The text it leaves in pe1 is copied
                ' out at once because the next call reuses pe1.
                valor = Val(b(3))
                NUMEROS(pe1, valor, 11)
                enc1 = pe1

                valor = Val(b(4))
                NUMEROS(pe1, valor, 11)
                enc11 = pe1

                ' Both gravado and exento count toward NETO; for example, 5000.00 gravado and
                ' 200.00 exento add 5200 to ttpep.
                ttpep = ttpep + Val(b(3)) + Val(b(4))

                ' Row layout: 13 spaces, type right-aligned in 4, clave right-aligned in 12, 9
                ' spaces, concept padded or cut to 23, then the two formatted amounts.
                LINEA = Space(13) & Microsoft.VisualBasic.Right("    " & b(0), 4) & " " & Microsoft.VisualBasic.Right(Space(12) & b(1), 12) & "         " & Microsoft.VisualBasic.Left(b(2) & Space(23), 23) & " " & enc1 & "    " & enc11
                LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
                FilePut(8, LINEA, R, True)
                R = R + 1
            Next


            ' selectSingleNode returns the first match. So the Deducciones header and rows are
            ' written only when the first Deduccion has a TipoDeduccion attribute; otherwise
            ' control jumps to the Otros Pagos check.
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/nomina12:Deduccion/@TipoDeduccion")

            If iteme Is Nothing Then
                GoTo 15
            End If

20:
            LINEA = "Deducciones:  TIPO         CLAVE       CONCEPTO                    IMPORTE"
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            For Each XITEM4 In XDOC1.getElementsByTagName("nomina12:Deduccion")
                XDOC4.loadXML(XITEM4.xml)

                b(0) = XDOC4.selectSingleNode("nomina12:Deduccion/@TipoDeduccion").text
                b(1) = XDOC4.selectSingleNode("nomina12:Deduccion/@Clave").text
                b(2) = XDOC4.selectSingleNode("nomina12:Deduccion/@Concepto").text
                b(3) = XDOC4.selectSingleNode("nomina12:Deduccion/@Importe").text
                ' b(4) is set to "0" so the shared two-amount formatting runs, but only enc1 is
                ' printed and ttded gains just the Importe.
                b(4) = "0"

                valor = Val(b(3))
                NUMEROS(pe1, valor, 11)
                enc1 = pe1
                valor = Val(b(4))
                NUMEROS(pe1, valor, 11)
                enc11 = pe1

                ttded = ttded + Val(b(3)) + Val(b(4))
                LINEA = Space(13) & Microsoft.VisualBasic.Right("    " & b(0), 4) & " " & Microsoft.VisualBasic.Right(Space(12) & b(1), 12) & "         " & Microsoft.VisualBasic.Left(b(2) & Space(23), 23) & " " & enc1

                LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
                FilePut(8, LINEA, R, True)
                R = R + 1
            Next
15:
            ' The same first-match test applies to Otros Pagos. When it fails, the section is
            ' skipped and control goes straight to the NETO calculation.
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/@TipoOtroPago")

            If iteme Is Nothing Then
                GoTo 100
            End If

50:
            LINEA = "Otros Pagos : TIPO         CLAVE       CONCEPTO                    IMPORTE"
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            For Each XITEM5 In XDOC1.getElementsByTagName("nomina12:OtroPago")
                XDOC5.loadXML(XITEM5.xml)

                b(0) = XDOC5.selectSingleNode("nomina12:OtroPago/@TipoOtroPago").text
                b(1) = XDOC5.selectSingleNode("nomina12:OtroPago/@Clave").text
                b(2) = XDOC5.selectSingleNode("nomina12:OtroPago/@Concepto").text
                b(3) = XDOC5.selectSingleNode("nomina12:OtroPago/@Importe").text
                b(4) = "0"

                valor = Val(b(3))
                NUMEROS(pe1, valor, 11)
                enc1 = pe1

                ' Otros pagos are added to the net the same way as percepciones.
                ttmmn = ttmmn + Val(b(3))
                LINEA = Space(13) & Microsoft.VisualBasic.Right("    " & b(0), 4) & " " & Microsoft.VisualBasic.Right(Space(12) & b(1), 12) & "         " & Microsoft.VisualBasic.Left(b(2) & Space(23), 23) & " " & enc1
                LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
                FilePut(8, LINEA, R, True)
                R = R + 1
            Next

100:

105:

110:
            ' NETO = percepciones + otros pagos − deducciones − ttsub, and ttsub stays 0 in this
            ' method; for example, 5200 + 150 − 800 − 0 = 4550.
            valor = ttpep + ttmmn - (ttded + ttsub)
            NUMEROS(pe1, valor, 11)
            enc2 = pe1

            ttpep = 0
            ttded = 0
            ttmmn = 0
            ttsub = 0

            ' "NETO:" plus 73 spaces puts the amount at column 79.
            LINEA = "NETO:" & Space(73) & enc2
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1

            ' SubsidioCausado is printed as its own line when present, but it is not part of the
            ' NETO above.
            iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/nomina12:SubsidioAlEmpleo/@SubsidioCausado")
            If iteme Is Nothing Then
            Else
                valor = Val(iteme.text)
                NUMEROS(pe1, valor, 11)
                enc8 = pe1

                LINEA = "Subsidio Causado:" & Space(61) & enc8
                LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
                FilePut(8, LINEA, R, True)
                R = R + 1
            End If
        Next


        LINEA = New String("-", 108)
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = "ClaveProdServ CANT.C.UNIDAD DESCRIPCION E IDENTIFICACION" & Space(29) & "P.UNITARIO     IMPORTE"
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = New String("-", 108)
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' Concepto rows come from the whole original document, not from each Nomina, and follow
        ' all the payroll blocks.
        For Each XITEM3 In XDOC.getElementsByTagName("cfdi:Concepto")
            XDOC3.loadXML(XITEM3.xml)

            b(0) = XDOC3.selectSingleNode("cfdi:Concepto/@Cantidad").text
            b(1) = XDOC3.selectSingleNode("cfdi:Concepto/@ClaveUnidad").text
            b(2) = XDOC3.selectSingleNode("cfdi:Concepto/@Descripcion").text
            b(3) = XDOC3.selectSingleNode("cfdi:Concepto/@ValorUnitario").text
            b(4) = XDOC3.selectSingleNode("cfdi:Concepto/@Importe").text
            b(5) = XDOC3.selectSingleNode("cfdi:Concepto/@ClaveProdServ").text
            valor = Val(b(3))
            NUMEROS(pe1, valor, 11)
            enc1 = pe1
            valor = Val(b(4))
            NUMEROS(pe1, valor, 11)
            enc11 = pe1

            ' Right(..., 13) and Right(..., 4) keep only the last characters of ClaveProdServ and
            ' Cantidad, so longer values lose their leading part; the description is padded or cut
            ' to 56.
            LINEA = Microsoft.VisualBasic.Right(Space(13) & b(5), 13) & " " & Microsoft.VisualBasic.Right("    " & b(0), 4) & " " & b(1) & "      " & Microsoft.VisualBasic.Left(b(2) & Space(56), 56) & " " & enc1 & " " & enc11
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        Next
        subtotal = XDOC.selectSingleNode("cfdi:Comprobante/@SubTotal").text
        valor = Val(subtotal)
        NUMEROS(pe1, valor, 11)
        subtotal = pe1
        ' A missing Descuento is treated as 0.00.
        iteme = XDOC.selectSingleNode("cfdi:Comprobante/@Descuento")
        If iteme Is Nothing Then
            dcto = "        0.00"
        Else
            dcto = iteme.text
        End If
        valor = Val(dcto)
        NUMEROS(pe1, valor, 11)
        dcto = pe1
        ' XDOC1 still holds the last Nomina loaded in the loop. If there was none, the query finds
        ' nothing and 0.00 is used.
        iteme = XDOC1.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/@TotalImpuestosRetenidos")
        If iteme Is Nothing Then
            Moton = "        0.00"
        Else
            Moton = iteme.text
        End If
        valor = Val(Moton)
        NUMEROS(pe1, valor, 11)
        Moton = pe1

        ' The Total is formatted like the other amounts and is reused later for the words routine
        ' and the QR value.
        TEXTO = XDOC.selectSingleNode("cfdi:Comprobante/@Total").text
        valor = Val(TEXTO)
        NUMEROS(pe1, valor, 11)
        TEXTO = pe1
        ' Each total is right-justified in 12 characters so the amounts line up after the $ signs.
        subtotal = Microsoft.VisualBasic.Right(Space(12) & subtotal, 12)
        dcto = Microsoft.VisualBasic.Right(Space(12) & dcto, 12)
        Moton = Microsoft.VisualBasic.Right(Space(12) & Moton, 12)
        TEXTO = Microsoft.VisualBasic.Right(Space(12) & TEXTO, 12)

        ' selloSAT is cut into 80-character lines, and the fifth piece holds the whole remainder
        ' beyond character 320. After the two-space indent, only 106 of that piece's characters
        ' fit the record. A seal of length 0 or 1 yields no pieces.
        If Len(selloSAT) > 1 Then
            referencia = Microsoft.VisualBasic.Left(selloSAT, 80)
        End If
        If Len(selloSAT) > 80 Then
            referencia1 = Microsoft.VisualBasic.Mid(selloSAT, 81, 80)
        End If
        If Len(selloSAT) > 160 Then
            referencia2 = Microsoft.VisualBasic.Mid(selloSAT, 161, 80)
        End If
        If Len(selloSAT) > 240 Then
            rfcrec = Microsoft.VisualBasic.Mid(selloSAT, 241, 80)
        End If
        If Len(selloSAT) > 320 Then
            rfcpro = Microsoft.VisualBasic.Right(selloSAT, Len(selloSAT) - 320)
        End If
        ' The issuer seal is split the same way; these pieces also supply the fe value of the QR
        ' text.
        If Len(selloDigital) > 1 Then
            sellocfd1 = Microsoft.VisualBasic.Left(selloDigital, 80)
        End If
        If Len(selloDigital) > 80 Then
            sellocfd2 = Microsoft.VisualBasic.Mid(selloDigital, 81, 80)
        End If
        If Len(selloDigital) > 160 Then
            sellocfd3 = Microsoft.VisualBasic.Mid(selloDigital, 161, 80)
        End If
        If Len(selloDigital) > 240 Then
            sellocfd4 = Microsoft.VisualBasic.Mid(selloDigital, 241, 80)
        End If

        If Len(selloDigital) > 320 Then
            sellocfd5 = Microsoft.VisualBasic.Right(selloDigital, Len(selloDigital) - 320)
        End If


        LINEA = New String("-", 108)
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' The label and $ take 30 characters after 66 spaces, so the 12-character amount ends
        ' exactly at column 108.
        LINEA = Space(66) & "SubTotal:                    $" & subtotal
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = "Motivo del Descuento: Descuento Nomina  " & Space(26) & "Descuento:                   $" & dcto
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' Impuestos Trasladados is always printed as 0.00; it is not read from the XML.
        LINEA = Space(66) & "Impuestos Trasladados:       $        0.00"
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        ' This record is exactly 108 characters (66 + 30 + 12), so reassigning it after the
        ' padding still fills the record.
        LINEA = Space(66) & "Total:                       $" & TEXTO
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' Val skips the leading spaces of the right-justified text and reads only up to the first
        ' character it cannot treat as part of a number.
        ttotal = Val(TEXTO)
        ' Jumps to the words routine, which ends by jumping to the label below with literal filled
        ' in.
        GoTo 12170
2486:
        ' The spelled-out total is the first line of the seal section.
        LINEA = "  " & literal
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1

        LINEA = "  Sello Digital del Emisor:"
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1

        ' Each seal piece is written only if it holds non-blank text, so short seals produce fewer
        ' lines and R advances only for lines written.
        LINEA = "  " & sellocfd1
        If Trim(sellocfd1) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = "  " & sellocfd2
        If Trim(sellocfd2) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = "  " & sellocfd3
        If Trim(sellocfd3) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = "  " & sellocfd4
        If Trim(sellocfd4) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = "  " & sellocfd5
        If Trim(sellocfd5) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = "  "
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1

        LINEA = "  Sello Digital del SAT:"
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1

        LINEA = "  " & referencia
        If Trim(referencia) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If
        LINEA = "  " & referencia1
        If Trim(referencia1) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If
        LINEA = "  " & referencia2
        If Trim(referencia2) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If
        LINEA = "  " & rfcrec
        If Trim(rfcrec) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If
        LINEA = "  " & rfcpro
        If Trim(rfcpro) <> "" Then
            LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = "  "
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1

        LINEA = "  Cadena original del Complemento de Certificacion del SAT:"
        LINEA = Microsoft.VisualBasic.Left(LINEA & Space(108), 108)

        FilePut(8, LINEA, R, True)
        R = R + 1
        ' The certification string is
        ' ||version|UUID|FechaTimbrado|RfcProvCertif|SelloCFD|NoCertificadoSAT|| with trimmed
        ' values. It is cut into 80-character pieces like the seals, with the sixth piece holding
        ' everything beyond character 400.
        datos = "||" & Trim(version) & "|" & Trim(folioFiscal) & "|" & Trim(feCertificacion) & "|" & Trim(RRC) & "|" & Trim(selloDigital) & "|" & Trim(noCertificadoSAT) & "||"
        If Len(datos) > 1 Then
            cadena1 = Microsoft.VisualBasic.Left(datos, 80)
        End If
        If Len(datos) > 80 Then
            cadena2 = Microsoft.VisualBasic.Mid(datos, 81, 80)
        End If
        If Len(datos) > 160 Then
            cadena3 = Microsoft.VisualBasic.Mid(datos, 161, 80)
        End If
        If Len(datos) > 240 Then
            cadena4 = Microsoft.VisualBasic.Mid(datos, 241, 80)
        End If
        If Len(datos) > 320 Then
            cadena5 = Microsoft.VisualBasic.Mid(datos, 321, 80)
        End If
        If Len(datos) > 400 Then
            cadena6 = Microsoft.VisualBasic.Right(datos, Len(datos) - 400)
        End If

        LINEA = Microsoft.VisualBasic.Left("  " & cadena1 & Space(108), 108)
        If Trim(cadena1) <> "" Then
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = Microsoft.VisualBasic.Left("  " & cadena2 & Space(108), 108)
        If Trim(cadena2) <> "" Then
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = Microsoft.VisualBasic.Left("  " & cadena3 & Space(108), 108)
        If Trim(cadena3) <> "" Then
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = Microsoft.VisualBasic.Left("  " & cadena4 & Space(108), 108)
        If Trim(cadena4) <> "" Then
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = Microsoft.VisualBasic.Left("  " & cadena5 & Space(108), 108)
        If Trim(cadena5) <> "" Then
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        LINEA = Microsoft.VisualBasic.Left("  " & cadena6 & Space(108), 108)
        If Trim(cadena6) <> "" Then
            FilePut(8, LINEA, R, True)
            R = R + 1
        End If

        ' Two blank records separate the seal section from the closing note.
        LINEA = Space(108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Space(108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        LINEA = Microsoft.VisualBasic.Left("          " & "Este documento es una representación impresa de un CFDI." & Space(108), 108)
        FilePut(8, LINEA, R, True)
        R = R + 1
        ' The scratch file must be closed here before it is reopened for reading below.
        FileClose(8)

        ' Turning Val(TEXTO) back into a plain string drops the justification spaces before the
        ' amount is formatted again for the QR query.
        Dim cant As String = Trim(Val(TEXTO))
        valor = Val(cant)
        NUMEROS(pe1, valor, 11)
        Dim importe As String
        importe = pe1
        Dim expresionString As String
        Dim expresionURL As String

        ' Joining the five pieces rebuilds selloDigital when it has more than one character, so fe
        ' is that seal's last 8 characters.
        expresionString = Microsoft.VisualBasic.Right(sellocfd1 & sellocfd2 & sellocfd3 & sellocfd4 & sellocfd5, 8)

        ' The SAT verification query carries id = UUID, re = issuer RFC, rr = receiver RFC, tt =
        ' the formatted total, and fe.
        expresionURL = "https://verificacfdi.facturaelectronica.sat.gob.mx/default.aspx?id=" & folioFiscal & "&re=" & Trim(RFCE) & "&rr=" & Trim(RFCRECE) & "&tt=" & Trim(importe) & "&fe=" & expresionString

        Dim archivo1 As String
        archivo1 = "QRCODE.BMP"

        ' FastQRCode gets the query and QRCODE.BMP, then CREAJPG runs through ShellandWait.
        ' PDFImage later loads qrcode.jpg from the working directory, so that file must exist once
        ' these calls return.
        FastQRCode(expresionURL, archivo1)

        archivo1 = "CREAJPG"

        ShellandWait(archivo1, 0)

        Dim p As New mjwPDF
        With p

            .PDFTitle = "Test PDF Document"
            ' The last four characters of the path are replaced by .pdf; for example,
            ' C:\cfdi\recibo.xml becomes C:\cfdi\recibo.pdf. A path without a four-character
            ' extension loses other characters instead.
            .PDFFileName = Microsoft.VisualBasic.Left(Trim(ARCHIVO), Len(Trim(ARCHIVO)) - 4) & ".pdf"
            .PDFSetLayoutMode = mjwPDF.PDFLayoutMd.LAYOUT_DEFAULT
            .PDFFormatPage = mjwPDF.PDFFormatPgStr.FORMAT_A4
            .PDFOrientation = mjwPDF.PDFOrientationStr.ORIENT_PORTRAIT
            ' Units are points, so every coordinate below (x 30, line pitch 9.5, image 100 by 100)
            ' is in points on an A4 page.
            .PDFSetUnit = mjwPDF.PDFUnitStr.UNIT_PT
            .PDFUseOutlines = True
            .PDFView = True

            .PDFBeginDoc()

            ' Courier is fixed-pitch, which keeps the space-padded columns of the text records
            ' aligned in the PDF.
            .PDFSetFont(mjwPDF.PDFFontNme.FONT_COURIER, 8, mjwPDF.PDFFontStl.FONT_BOLD)

            .PDFSetTextColor = ColorTranslator.ToOle(Color.Black)

            LINEA = New String(" ", 108)
4120:
            FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)
            Dim KJ As Double
            Dim rengl2 As Object
            ' KJ walks the records from 1; rengl2 is the line slot on the current PDF page.
            KJ = 1
            rengl2 = 1
            Do
2020:
                ' LOF(8)/108 is the number of records. For example, a 12960-byte file holds 120,
                ' so KJ runs from 1 to 120 before the loop exits through label 25.
                If KJ > LOF(8) / 108 Then
                    FileClose(8)
                    GoTo 25
                End If
2030:
                FileGet(8, LINEA, KJ, True)
                .PDFTextOut(LINEA, 30, ((rengl2 * 9.5) + 10))
                ' The page changes after the 76th line of a page, and rengl2 restarts at 1 on the
                ' new page.
                If rengl2 > 75 Then
                    .PDFEndPage()
                    .PDFNewPage()
                    rengl2 = 1
                Else
                    rengl2 = rengl2 + 1
                End If
2620:
                KJ = KJ + 1
            Loop

25:
            Dim iTop As Object

            ' rengl2 is the next free line slot of the last page. For example, rengl2 = 50 gives
            ' iTop = 49 × 9.5 − 10 = 455.5, so the image y is 355.5. The floor of 120 keeps the
            ' image y at 20 or more.
            iTop = ((rengl2 - 1) * 9.5) - 10
            If iTop < 120 Then
                iTop = 120
            End If

            .PDFImage("qrcode.jpg", 440, iTop - 100, 100, 100, "")
            .PDFEndDoc()
        End With
        ' The normal path skips the words routine below and ends at the exit label.
        GoTo 7000

12170:
12180:
        ' Multiplying by 100 turns pesos into centavos; for example, a total of 1234.00 gives "
        ' 123400", because Str adds a leading space for positive values.
        StrTmp = Str((ttotal + ttimpo) * 100)
12190:
        ' Int removes any fraction left after the multiplication.
        tt1 = Int(Val(StrTmp))
12200:
        StrTmp = Str(tt1)
        ' The leading space from Str is removed and the digits are zero-padded to 11 characters: 9
        ' integer digits plus 2 centavos, e.g. 00000123400. Only the last nine integer digits are
        ' spelled.
        StrTmp = Microsoft.VisualBasic.Right("0000000000" & Microsoft.VisualBasic.Right(StrTmp, Len(StrTmp) - 1), 11)
12210:
        ' tt takes the centavos (00 in the example), and StrTmp keeps the nine integer digits,
        ' 000001234.
        tt = Microsoft.VisualBasic.Right(StrTmp, 2)
        StrTmp = Microsoft.VisualBasic.Left(StrTmp, Len(StrTmp) - 2)
12220:
        ii = 9
12230:
        ' Digits are stored in reverse: for 000001234, a(1)=4, a(2)=3, a(3)=2, a(4)=1, and a(5) to
        ' a(9) are 0. Each group of three is then a(jj) units, a(kk) tens, a(hh) hundreds.
        For i = 1 To 9
12240:
            a(i) = Mid(StrTmp, ii, 1)
            ii = ii - 1
12250:
        Next
12260:
        ' The first group is the units, tens and hundreds of pesos.
        jj = 1
        kk = 2
        hh = 3

        ' etapa acts as the return point. After each group is converted, the dispatch below sends
        ' control to the step for that group: 1 for units, 2 for thousands, 3 for millions.
        GoTo 12360
12270:
        cm = Val(a(jj))
        dm = Val(a(kk))
        um = Val(a(hh))
12280:
        ' A tens digit of 1 means a teen (10 to 19), so the separate units word is skipped and the
        ' pair is named as one word later.
        If a(kk) = "1" And (a(jj) >= "0" And a(jj) <= "9") Then
            GoTo 12300
        End If
12290:
        ' The units word comes first because its step also sets qra, which the tens step needs to
        ' choose VEINTE or VEINTI.
        tu = a(jj)
        GoTo 12530
12291:
        ' cs is the connector between tens and units for the first group: " Y " after a non-zero
        ' units digit, empty after 0.
        cs = t
12300:
        td = a(kk)
        GoTo 12650
12310:
        ' For a teen, the two digits are joined; for example, a(kk)=1 and a(jj)=5 give du 15,
        ' which becomes QUINCE with the units word cleared.
        If a(kk) = "1" And (a(jj) >= "0" And a(jj) <= "9") Then
        Else
            GoTo 12320
        End If
12311:
        du = a(kk) & a(jj)
        GoTo 12880
12312:
        tn = t
        GoTo 12330
12320:
        ' tn is the connector used by the thousands and millions groups; it takes t as the tens
        ' step left it.
        tn = t
12330:
        ' The hundreds digit is converted last within each group.
        ce = a(hh)
        GoTo 12760
12331:
        cc = t
12340:
12350:
        ' Dispatch back to the group step that started this conversion.
        If etapa = 1 Then
            GoTo 12370
        ElseIf etapa = 2 Then
            GoTo 12420
        ElseIf etapa = 3 Then
            GoTo 12480
        End If
12360:
        etapa = 1
        GoTo 12270
12370:
        ' A tens digit of 0 removes the connector, so 205 reads DOSCIENTOS CINCO rather than
        ' DOSCIENTOS Y CINCO.
        If a(kk) = "0" Then cs = ""
12380:
        ' After VEINTI the units word is joined with no connector; for example, 25 gives VEINTI +
        ' CINCO = VEINTICINCO.
        If Microsoft.VisualBasic.Right(Local2, 1) = "I" Then cs = ""
12390:
        ' For 234: DOSCIENTOS + space + TREINTA + " Y " + CUATRO gives DOSCIENTOS TREINTA Y
        ' CUATRO.
        centenas = Local1 & " " & Local2 & cs & Local3
12400:
        ' The next group is a(4) to a(6), the thousands.
        jj = 4
        kk = 5
        hh = 6
12410:
        etapa = 2
        GoTo 12270
12420:
        ' MIL is added only when the thousands group is not 000. For 1,234 the group 001 gives UN,
        ' and millares becomes " UN MIL ".
        If a(jj) = "0" And a(kk) = "0" And a(hh) = "0" Then
            ev = ""
        Else
            ev = "MIL "
        End If
12430:
        ' When the group's units digit is 0, tn is cleared, so 30,000 reads TREINTA MIL. This
        ' check looks at the units digit, while the first group checks the tens digit.
        If a(jj) = "0" Then tn = ""
12440:
        If Microsoft.VisualBasic.Right(Local2, 1) = "I" Then tn = ""
12450:
        millares = Local1 & " " & Local2 & tn & Local3 & " " & ev
12460:
        jj = 7
        kk = 8
        hh = 9
12470:
        etapa = 3
        GoTo 12270
12480:
        ' The millions group gets MILLONES unless it is 000; exactly 001 gives the singular
        ' MILLON.
        If a(jj) = "0" And a(kk) = "0" And a(hh) = "0" Then
            eu = ""
        Else
            eu = "MILLONES "
        End If
12490:
        If a(jj) = "1" And a(kk) = "0" And a(hh) = "0" Then eu = "MILLON "
12500:
        If a(jj) = "0" Then tn = ""
        If Microsoft.VisualBasic.Right(Local2, 1) = "I" Then tn = ""
12510:
        literal = Local1 & " " & Local2 & tn & Local3 & " " & eu
        ' For 1234.00 the result is ( SON: followed by a few spaces, then UN MIL DOSCIENTOS
        ' TREINTA Y CUATRO PESOS 00/100 M.N.). The spaces come from the empty millions group.
        literal = " ( SON: " & literal & millares & centenas & " PESOS " & tt & "/100 M.N.)"
12520:
        ' Returns to the seal section, which prints literal first.
        GoTo 2486
12530:
12540:
        If tu = "1" Then
            Local3 = "UN"
        End If
12550:
        If tu = "2" Then
            Local3 = "DOS"
        End If
12560:
        If tu = "3" Then
            Local3 = "TRES"
        End If
12570:
        If tu = "4" Then
            Local3 = "CUATRO"
        End If
12580:
        If tu = "5" Then
            Local3 = "CINCO"
        End If
12590:
        If tu = "6" Then
            Local3 = "SEIS"
        End If
12600:
        If tu = "7" Then
            Local3 = "SIETE"
        End If
12610:
        If tu = "8" Then
            Local3 = "OCHO"
        End If
12620:
        If tu = "9" Then
            Local3 = "NUEVE"
        End If
12630:
        ' A units digit of 0 gives no word and qra E, so a lone tens digit 2 reads VEINTE; any
        ' other units digit gives qra I, for VEINTI.
        If tu = "0" Then
            Local3 = ""
            t = ""
            qra = "E"
        Else
            qra = "I"
            t = " Y "
        End If
12640:
        GoTo 12291
12650:
        If td = "1" Then
            Local2 = "DIEZ"
        End If
12660:
        If td = "2" Then
            ' VEINT takes the ending the units step chose. The connector after VEINTI is removed
            ' later by the trailing-I test.
            Local2 = "VEINT" & qra
            t = ""
        End If
12670:
        If td = "3" Then
            Local2 = "TREINTA"
        End If
12680:
        If td = "4" Then
            Local2 = "CUARENTA"
        End If
12690:
        If td = "5" Then
            Local2 = "CINCUENTA"
        End If
12700:
        If td = "6" Then
            Local2 = "SESENTA"
        End If
12710:
        If td = "7" Then
            Local2 = "SETENTA"
        End If
12720:
        If td = "8" Then
            Local2 = "OCHENTA"
        End If
12730:
        If td = "9" Then
            Local2 = "NOVENTA"
        End If
12740:
        ' t becomes " Y " for any non-zero tens digit, and that is what tn carries for the
        ' thousands and millions groups.
        If td = "0" Then
            Local2 = ""
            t = ""
        Else
            t = " Y "
        End If
12750:
        GoTo 12310
12760:
        ' tm decides between CIEN and CIENTO: 100 reads CIEN, while 101 or 110 reads CIENTO.
        If a(jj) = "0" And a(kk) = "0" Then
            tm = ""
        Else
            tm = "TO"
        End If
12770:
        If ce = "1" Then
            Local1 = "CIEN" & tm
        End If
12780:
        If ce = "2" Then
            Local1 = "DOSCIENTOS"
        End If
12790:
        If ce = "3" Then
            Local1 = "TRESCIENTOS"
        End If
12800:
        If ce = "4" Then
            Local1 = "CUATROCIENTOS"
        End If
12810:
        If ce = "5" Then
            Local1 = "QUINIENTOS"
        End If
12820:
        If ce = "6" Then
            Local1 = "SEISCIENTOS"
        End If
12830:
        If ce = "7" Then
            Local1 = "SETECIENTOS"
        End If
12840:
        If ce = "8" Then
            Local1 = "OCHOCIENTOS"
        End If
12850:
        If ce = "9" Then
            Local1 = "NOVECIENTOS"
        End If
12860:
        If ce = "0" Then
            Local1 = ""
            t = ""
        Else
            t = " Y"
        End If
12870:
        GoTo 12331
12880:
        ' Teen names replace the tens word and clear Local3, so the units digit is not spoken
        ' twice.
        If du = "10" Then
            Local3 = ""
            Local2 = "DIEZ"
        End If
12890:
        If du = "11" Then
            Local3 = ""
            Local2 = "ONCE"
        End If
12900:
        If du = "12" Then
            Local3 = ""
            Local2 = "DOCE"
        End If
12910:
        If du = "13" Then
            Local3 = ""
            Local2 = "TRECE"
        End If
12920:
        If du = "14" Then
            Local3 = ""
            Local2 = "CATORCE"
        End If
12930:
        If du = "15" Then
            Local3 = ""
            Local2 = "QUINCE"
        End If
12940:
        If du = "16" Then
            Local3 = ""
            Local2 = "DIECISEIS"
        End If
12950:
        If du = "17" Then
            Local3 = ""
            Local2 = "DIECISIETE"
        End If
12960:
        If du = "18" Then
            Local3 = ""
            Local2 = "DIECIOCHO"
        End If
12970:
        If du = "19" Then
            Local3 = ""
            Local2 = "DIECINUEVE"
        End If
12980:
        ' No connector follows a teen word.
        t = ""
12990:
        GoTo 12312
7000:
        ' Only a real runtime error shows a message; the blank-path and normal endings reach this
        ' label with Err.Number 0.
        If Err.Number <> 0 Then
            MsgBox("NO SE PUDO GENERAR EL PDF: " & Err.Description)
        End If
        ' Channel 8 is closed on every exit, including errors raised while the scratch file was
        ' open for writing or reading.
        FileClose(8)
    End Sub
End Class
