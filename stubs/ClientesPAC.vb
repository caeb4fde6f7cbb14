' Stand-in for the PAC web-service clients (timbrar1, timfink1, timdiv1, timface1, canbrar1, canfink1, candiv1): does the PAC's work on the signed CFDI here and answers in each PAC's reply shape.
Public Module ClientesPAC

    Private Const EspacioTfd As String = "http://www.sat.gob.mx/TimbreFiscalDigital"
    ''' <summary>
    ''' One fixed RFC is written as RfcProvCertif for every stamp, whereas a real stamp carries the
    ''' RFC of the certifying provider that issued it.
    ''' </summary>
    Private Const RfcPac As String = "AAA010101AAA"

    ' What the stand-in has stamped: one line "UUID|RFC emisor|estado" a receipt (estado T = stamped, C = cancelled).
    Private ReadOnly Property Almacen As String
        Get
            Dim carpeta As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "pac-timbrado")
            IO.Directory.CreateDirectory(carpeta)
            Return carpeta
        End Get
    End Property

    ' The PAC's own signing key, made once and kept beside what it stamped.
    Private Function LlavePac() As Security.Cryptography.RSA
        Dim archivo As String = IO.Path.Combine(Almacen, "llave.xml")
        Dim rsa As Security.Cryptography.RSA = Security.Cryptography.RSA.Create()
        If IO.File.Exists(archivo) Then
            rsa.FromXmlString(IO.File.ReadAllText(archivo))
        Else
            rsa.KeySize = 2048
            IO.File.WriteAllText(archivo, rsa.ToXmlString(True))
        End If
        Return rsa
    End Function

    ''' <summary>
    ''' A 20-digit number built from the local key: each of the first 20 bytes of the SHA-256 hash
    ''' of its modulus, taken mod 10. With a real provider, NoCertificadoSAT is the serial of the
    ''' SAT certificate whose key made SelloSAT, so stamps made here verify against no SAT
    ''' certificate.
    ''' </summary>
    Private Function NoCertificadoPac(rsa As Security.Cryptography.RSA) As String
        Dim h As Byte() = Security.Cryptography.SHA256.Create().ComputeHash(rsa.ExportParameters(False).Modulus)
        Return String.Concat(h.Take(20).Select(Function(b) (b Mod 10).ToString()))
    End Function

    ' Attribute order of the SAT's original-string transformation (cfdv40, nomina12) for the elements a payroll receipt carries; others keep document order.
    Private ReadOnly Orden As New Dictionary(Of String, String()) From {
        {"cfdi:Comprobante", {"Version", "Serie", "Folio", "Fecha", "FormaPago", "NoCertificado", "CondicionesDePago", "SubTotal", "Descuento", "Moneda", "TipoCambio", "Total", "TipoDeComprobante", "Exportacion", "MetodoPago", "LugarExpedicion", "Confirmacion"}},
        {"cfdi:Emisor", {"Rfc", "Nombre", "RegimenFiscal", "FacAtrAdquirente"}},
        {"cfdi:Receptor", {"Rfc", "Nombre", "DomicilioFiscalReceptor", "ResidenciaFiscal", "NumRegIdTrib", "RegimenFiscalReceptor", "UsoCFDI"}},
        {"cfdi:Concepto", {"ClaveProdServ", "NoIdentificacion", "Cantidad", "ClaveUnidad", "Unidad", "Descripcion", "ValorUnitario", "Importe", "Descuento", "ObjetoImp"}},
        {"nomina12:Nomina", {"Version", "TipoNomina", "FechaPago", "FechaInicialPago", "FechaFinalPago", "NumDiasPagados", "TotalPercepciones", "TotalDeducciones", "TotalOtrosPagos"}},
        {"nomina12:Emisor", {"Curp", "RegistroPatronal", "RfcPatronOrigen"}},
        {"nomina12:EntidadSNCF", {"OrigenRecurso", "MontoRecursoPropio"}},
        {"nomina12:Receptor", {"Curp", "NumSeguridadSocial", "FechaInicioRelLaboral", "Antigüedad", "TipoContrato", "Sindicalizado", "TipoJornada", "TipoRegimen", "NumEmpleado", "Departamento", "Puesto", "RiesgoPuesto", "PeriodicidadPago", "Banco", "CuentaBancaria", "SalarioBaseCotApor", "SalarioDiarioIntegrado", "ClaveEntFed"}},
        {"nomina12:SubContratacion", {"RfcLabora", "PorcentajeTiempo"}},
        {"nomina12:Percepciones", {"TotalSueldos", "TotalSeparacionIndemnizacion", "TotalJubilacionPensionRetiro", "TotalGravado", "TotalExento"}},
        {"nomina12:Percepcion", {"TipoPercepcion", "Clave", "Concepto", "ImporteGravado", "ImporteExento"}},
        {"nomina12:AccionesOTitulos", {"ValorMercado", "PrecioAlOtorgarse"}},
        {"nomina12:HorasExtra", {"Dias", "TipoHoras", "HorasExtra", "ImportePagado"}},
        {"nomina12:JubilacionPensionRetiro", {"TotalUnaExhibicion", "TotalParcialidad", "MontoDiario", "IngresoAcumulable", "IngresoNoAcumulable"}},
        {"nomina12:SeparacionIndemnizacion", {"TotalPagado", "NumAñosServicio", "UltimoSueldoMensOrd", "IngresoAcumulable", "IngresoNoAcumulable"}},
        {"nomina12:Deducciones", {"TotalOtrasDeducciones", "TotalImpuestosRetenidos"}},
        {"nomina12:Deduccion", {"TipoDeduccion", "Clave", "Concepto", "Importe"}},
        {"nomina12:OtroPago", {"TipoOtroPago", "Clave", "Concepto", "Importe"}},
        {"nomina12:SubsidioAlEmpleo", {"SubsidioCausado"}},
        {"nomina12:CompensacionSaldosAFavor", {"SaldoAFavor", "Año", "RemanenteSalFav"}},
        {"nomina12:Incapacidad", {"DiasIncapacidad", "TipoIncapacidad", "ImporteMonetario"}}}

    Private Sub Cadena(e As System.Xml.XmlElement, b As Text.StringBuilder)
        If e.Name = "tfd:TimbreFiscalDigital" Then Return
        Dim nombres As IEnumerable(Of String)
        If Orden.ContainsKey(e.Name) Then
            nombres = Orden(e.Name)
        Else
            nombres = e.Attributes.Cast(Of System.Xml.XmlAttribute)().Where(Function(a) a.Prefix = "" AndAlso a.Name <> "xmlns").Select(Function(a) a.Name)
        End If
        For Each nombre As String In nombres
            Dim a As System.Xml.XmlAttribute = e.Attributes(nombre)
            If a IsNot Nothing AndAlso nombre <> "Sello" AndAlso nombre <> "Certificado" Then b.Append("|"c).Append(Text.RegularExpressions.Regex.Replace(a.Value.Trim(), "\s+", " "))
        Next
        For Each hijo As System.Xml.XmlNode In e.ChildNodes
            If TypeOf hijo Is System.Xml.XmlElement Then Cadena(DirectCast(hijo, System.Xml.XmlElement), b)
        Next
    End Sub

    Private Function Respuesta(estado As String, mensaje As String, xml As String, errorNum As String, detalle As String, texto As String) As String()
        Return {"", estado, mensaje, xml, errorNum, detalle, texto}
    End Function

    ' The PAC's checks and stamp: Nothing and the failure in codigo/mensaje, or the TimbreFiscalDigital added to the document.
    Private Function Timbrar(xml As String, ByRef doc As System.Xml.XmlDocument, ByRef codigo As String, ByRef mensaje As String) As System.Xml.XmlElement
        doc = New System.Xml.XmlDocument()
        Try
            doc.LoadXml(xml)
        Catch ex As Exception
            codigo = "301" : mensaje = "XML mal formado: " & ex.Message
            Return Nothing
        End Try
        ' Only these checks are made: the text is a well-formed cfdi:Comprobante, it carries no
        ' earlier timbre, its certificate is readable and its serial matches NoCertificado, and
        ' Sello verifies over the original string. A real provider also validates the receipt
        ' against the SAT's schema and rules before stamping, so a receipt accepted here can still
        ' be refused there.
        Dim c As System.Xml.XmlElement = doc.DocumentElement
        If c Is Nothing OrElse c.Name <> "cfdi:Comprobante" Then
            codigo = "301" : mensaje = "XML mal formado: no es un cfdi:Comprobante"
            Return Nothing
        End If
        If c.SelectSingleNode("*[local-name()='Complemento']/*[local-name()='TimbreFiscalDigital']") IsNot Nothing Then
            codigo = "307" : mensaje = "El comprobante contiene un timbre previo"
            Return Nothing
        End If
        Dim cert As Security.Cryptography.X509Certificates.X509Certificate2
        Try
            cert = New Security.Cryptography.X509Certificates.X509Certificate2(Convert.FromBase64String(c.GetAttribute("Certificado")))
        Catch ex As Exception
            codigo = "308" : mensaje = "Certificado no valido"
            Return Nothing
        End Try
        Dim serie As String = Text.Encoding.ASCII.GetString(cert.GetSerialNumber().Reverse().ToArray())
        If serie <> c.GetAttribute("NoCertificado") Then
            codigo = "CFDI40107" : mensaje = "El NoCertificado no corresponde al certificado (" & serie & ")"
            Return Nothing
        End If
        Dim b As New Text.StringBuilder("|")
        Cadena(c, b)
        b.Append("||")
        Dim firma As Byte()
        Try
            firma = Convert.FromBase64String(c.GetAttribute("Sello"))
        Catch ex As Exception
            firma = {}
        End Try
        Dim publica As Security.Cryptography.RSA = CType(cert.PublicKey.Key, Security.Cryptography.RSA)
        If firma.Length = 0 OrElse Not publica.VerifyData(Text.Encoding.UTF8.GetBytes(b.ToString()), firma, Security.Cryptography.HashAlgorithmName.SHA256, Security.Cryptography.RSASignaturePadding.Pkcs1) Then
            codigo = "302" : mensaje = "Sello mal formado o invalido"
            Return Nothing
        End If
        Dim rsa As Security.Cryptography.RSA = LlavePac()
        Dim uuid As String = Guid.NewGuid().ToString().ToUpperInvariant()
        Dim fecha As String = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Dim tfd As System.Xml.XmlElement = doc.CreateElement("tfd", "TimbreFiscalDigital", EspacioTfd)
        tfd.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        tfd.SetAttribute("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance", EspacioTfd & " http://www.sat.gob.mx/sitio_internet/cfd/TimbreFiscalDigital/TimbreFiscalDigitalv11.xsd")
        tfd.Attributes("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance").Prefix = "xsi"
        tfd.SetAttribute("Version", "1.1")
        tfd.SetAttribute("UUID", uuid)
        tfd.SetAttribute("FechaTimbrado", fecha)
        tfd.SetAttribute("RfcProvCertif", RfcPac)
        tfd.SetAttribute("SelloCFD", c.GetAttribute("Sello"))
        tfd.SetAttribute("NoCertificadoSAT", NoCertificadoPac(rsa))
        Dim cadenaTfd As String = "||1.1|" & uuid & "|" & fecha & "|" & RfcPac & "|" & c.GetAttribute("Sello") & "|" & NoCertificadoPac(rsa) & "||"
        tfd.SetAttribute("SelloSAT", Convert.ToBase64String(rsa.SignData(Text.Encoding.UTF8.GetBytes(cadenaTfd), Security.Cryptography.HashAlgorithmName.SHA256, Security.Cryptography.RSASignaturePadding.Pkcs1)))
        Dim complemento As System.Xml.XmlNode = c.SelectSingleNode("*[local-name()='Complemento']")
        If complemento Is Nothing Then complemento = c.AppendChild(doc.CreateElement(c.Prefix, "Complemento", c.NamespaceURI))
        complemento.AppendChild(tfd)
        Dim emisor As System.Xml.XmlElement = DirectCast(c.SelectSingleNode("*[local-name()='Emisor']"), System.Xml.XmlElement)
        IO.File.AppendAllText(IO.Path.Combine(Almacen, "timbrados.txt"), uuid & "|" & If(emisor Is Nothing, "", emisor.GetAttribute("Rfc")) & "|T" & vbLf)
        Return tfd
    End Function

    Private Function XmlTexto(doc As System.Xml.XmlDocument) As String
        Using s As New IO.StringWriter()
            doc.Save(s)
            Return s.ToString().Replace("encoding=""utf-16""", "encoding=""UTF-8""")
        End Using
    End Function

    Private Function Escapar(s As String) As String
        Return Security.SecurityElement.Escape(s)
    End Function

    ''' <summary>Comercio Digital: answers the TimbreFiscalDigital alone in slot 3.</summary>
    Public Function timbrar1(usuario As String, clave As String, xml As String, produccion As Boolean) As String()
        ' usuario, clave and produccion are ignored by every client in this module. Wrong
        ' credentials therefore never fail, and test and production share the one local store.
        Dim doc As System.Xml.XmlDocument = Nothing, codigo As String = "", mensaje As String = ""
        Dim tfd As System.Xml.XmlElement = Timbrar(xml, doc, codigo, mensaje)
        If tfd Is Nothing Then Return Respuesta(codigo, mensaje, "", "1", codigo & " " & mensaje & " ", mensaje)
        Return Respuesta("200", "Comprobante timbrado", tfd.OuterXml, "0", "", "UUID " & tfd.GetAttribute("UUID"))
    End Function

    ''' <summary>Finkok: the stamped XML inside a stampResponse envelope.</summary>
    Public Function timfink1(usuario As String, clave As String, xml As String, produccion As Boolean) As String()
        Dim doc As System.Xml.XmlDocument = Nothing, codigo As String = "", mensaje As String = ""
        Dim tfd As System.Xml.XmlElement = Timbrar(xml, doc, codigo, mensaje)
        Dim cuerpo As String
        If tfd Is Nothing Then
            cuerpo = "<s0:Incidencias><s0:Incidencia><s0:CodigoError>" & Escapar(codigo) & "</s0:CodigoError><s0:MensajeIncidencia>" & Escapar(mensaje) & "</s0:MensajeIncidencia></s0:Incidencia></s0:Incidencias>"
        Else
            cuerpo = "<s0:xml>" & Escapar(XmlTexto(doc)) & "</s0:xml><s0:UUID>" & tfd.GetAttribute("UUID") & "</s0:UUID><s0:CodEstatus>Comprobante timbrado satisfactoriamente</s0:CodEstatus>"
        End If
        Dim sobre As String = "<senv:Envelope xmlns:senv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:tns=""http://facturacion.finkok.com/stamp"" xmlns:s0=""apps.services.soap.core.views""><senv:Body><tns:stampResponse><tns:stampResult>" & cuerpo & "</tns:stampResult></tns:stampResponse></senv:Body></senv:Envelope>"
        Return Respuesta("200", If(tfd Is Nothing, mensaje, "Comprobante timbrado"), sobre, "0", mensaje, If(tfd Is Nothing, mensaje, "UUID " & tfd.GetAttribute("UUID")))
    End Function

    ''' <summary>Diverza: the stamped XML in slot 3.</summary>
    Public Function timdiv1(usuario As String, clave As String, xml As String, produccion As Boolean) As String()
        Dim doc As System.Xml.XmlDocument = Nothing, codigo As String = "", mensaje As String = ""
        Dim tfd As System.Xml.XmlElement = Timbrar(xml, doc, codigo, mensaje)
        If tfd Is Nothing Then Return Respuesta(codigo, mensaje, "", "1", codigo & " " & mensaje & " ", mensaje)
        Return Respuesta("200", "Comprobante timbrado", XmlTexto(doc), "0", "", "UUID " & tfd.GetAttribute("UUID"))
    End Function

    ''' <summary>Facturador Electronico: an obtenerTimbrado envelope with timbre/@esValido and the TimbreFiscalDigital.</summary>
    Public Function timface1(usuario As String, clave As String, xml As String, produccion As Boolean) As String()
        Dim doc As System.Xml.XmlDocument = Nothing, codigo As String = "", mensaje As String = ""
        Dim tfd As System.Xml.XmlElement = Timbrar(xml, doc, codigo, mensaje)
        Dim timbre As String
        If tfd Is Nothing Then
            timbre = "<timbre esValido=""False""><errores><Error codigo=""" & Escapar(codigo) & """ mensaje=""" & Escapar(mensaje) & """/></errores></timbre>"
        Else
            timbre = "<timbre esValido=""True"">" & tfd.OuterXml & "</timbre>"
        End If
        Dim sobre As String = "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><obtenerTimbradoResponse><obtenerTimbradoResult>" & timbre & "</obtenerTimbradoResult></obtenerTimbradoResponse></soap:Body></soap:Envelope>"
        Return Respuesta("200", If(tfd Is Nothing, mensaje, "Comprobante timbrado"), sobre, "0", mensaje, If(tfd Is Nothing, mensaje, "UUID " & tfd.GetAttribute("UUID")))
    End Function

    ' Marks a stamped UUID of that issuer as cancelled: "201" done, "202" cancelled before, "205" not stamped here.
    Private Function Cancelar(rfcEmisor As String, uuid As String, ByRef fecha As String) As String
        ' Cancellation here only rewrites this store's line, and nothing is sent to the SAT. The
        ' certificado, llave, claveLlave, xml, rfcReceptor and total arguments of the callers go
        ' unused. A UUID that was not stamped here answers "205".
        Dim archivo As String = IO.Path.Combine(Almacen, "timbrados.txt")
        Dim lineas As List(Of String) = If(IO.File.Exists(archivo), IO.File.ReadAllLines(archivo).ToList(), New List(Of String))
        fecha = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        For i As Integer = 0 To lineas.Count - 1
            Dim p As String() = lineas(i).Split("|"c)
            If p.Length = 3 AndAlso String.Equals(p(0), Trim(uuid), StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(p(1), Trim(rfcEmisor), StringComparison.OrdinalIgnoreCase) Then
                If p(2) = "C" Then Return "202"
                lineas(i) = p(0) & "|" & p(1) & "|C"
                IO.File.WriteAllLines(archivo, lineas)
                Return "201"
            End If
        Next
        Return "205"
    End Function

    Private Function Acuse(rfcEmisor As String, uuid As String, fecha As String, estatus As String) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><Acuse Fecha=""" & fecha & """ RfcEmisor=""" & Escapar(Trim(rfcEmisor)) & """><Folios><UUID>" & Escapar(Trim(uuid)) & "</UUID><EstatusUUID>" & estatus & "</EstatusUUID></Folios></Acuse>"
    End Function

    ''' <summary>Comercio Digital: the acknowledgement XML in slot 3, or "code message" and "Not Found".</summary>
    Public Function canbrar1(usuario As String, clave As String, xml As String, certificado As String, llave As String, rfcEmisor As String, uuid As String, claveLlave As String, version As String, rfcReceptor As String, total As String, produccion As Boolean) As String()
        Dim fecha As String = ""
        Dim estatus As String = Cancelar(rfcEmisor, uuid, fecha)
        If estatus <> "201" Then Return Respuesta(estatus, "Not Found", estatus & " UUID " & uuid & If(estatus = "202", " previamente cancelado", " no encontrado"), "1", estatus & " UUID " & uuid & " ", "UUID no cancelado")
        Return Respuesta("200", "Cancelado", Acuse(rfcEmisor, uuid, fecha, estatus), "0", "", "UUID " & uuid & " cancelado")
    End Function

    ''' <summary>Finkok: a cancelResponse envelope with Folios/Folio/EstatusUUID and the Acuse.</summary>
    Public Function canfink1(usuario As String, clave As String, xml As String, certificado As String, llave As String, rfcEmisor As String, uuid As String, produccion As Boolean) As String()
        Dim fecha As String = ""
        Dim estatus As String = Cancelar(rfcEmisor, uuid, fecha)
        Dim cuerpo As String = "<s0:Folios><s0:Folio><s0:EstatusUUID>" & estatus & "</s0:EstatusUUID><s0:UUID>" & Escapar(Trim(uuid)) & "</s0:UUID></s0:Folio></s0:Folios>"
        If estatus = "201" Then cuerpo &= "<s0:Acuse>" & Escapar(Acuse(rfcEmisor, uuid, fecha, estatus)) & "</s0:Acuse>" Else cuerpo &= "<s0:CodEstatus>UUID No Encontrado</s0:CodEstatus>"
        Dim sobre As String = "<senv:Envelope xmlns:senv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:tns=""http://facturacion.finkok.com/cancel"" xmlns:s0=""apps.services.soap.core.views""><senv:Body><tns:cancelResponse><tns:cancelResult>" & cuerpo & "</tns:cancelResult></tns:cancelResponse></senv:Body></senv:Envelope>"
        Return Respuesta("200", "", sobre, "0", "", If(estatus = "201", "UUID " & uuid & " cancelado", "UUID no cancelado"))
    End Function

    ''' <summary>Diverza: status "200" when cancelled.</summary>
    Public Function candiv1(usuario As String, clave As String, xml As String, rfcEmisor As String, uuid As String, produccion As Boolean) As String()
        Dim fecha As String = ""
        Dim estatus As String = Cancelar(rfcEmisor, uuid, fecha)
        If estatus <> "201" Then Return Respuesta(estatus, "UUID no encontrado", "", "1", estatus & " UUID " & uuid & " ", "UUID no cancelado")
        Return Respuesta("200", "Cancelado Satisfactoriamente", "", "0", "", "UUID " & uuid & " cancelado")
    End Function
End Module
