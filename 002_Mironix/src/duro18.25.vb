' Part of a form that emails payroll receipt files and turns SOAP responses from stamping and
' cancellation services into plain strings returned through ByRef arguments. correo fills the
' shared oMail field and sends it, and the three event handlers below report the outcome to List2.
' EncodeBase64 uses an MSXML typed element to turn bytes into base64 text. Each procesarRespuesta
' routine loads the response into a DOMDocument without resolving externals, then copies matched
' node text into the caller's variables. Because errors are skipped, any node that is not found
' leaves the matching variable holding whatever the caller passed in.
Imports Mironix.MSXML2

Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub correo(ByRef ARCHIVO As String, ByRef COELE As String, ByRef USU As String, ByRef PASU As String)
        ' Any failure jumps to the end of the method, which skips clearing oMail and adds nothing
        ' to List2.
        On Error GoTo fin
        ' oMail is declared with events (the Handles clauses below depend on this), so the outcome
        ' of the send arrives through the three handlers rather than as a return value.
        oMail = New clsCDOmail
        With oMail
            .Servidor_Del_Remitente(USU)

10:         .Usuario = USU
            .PassWord = PASU
            .Asunto = "Recibos de nomina en XML Y PDF"
            Dim numoar As String
            Dim archi As String
            ' Works out how many characters to keep when the last four are dropped. Str puts a
            ' leading space before a positive number, which the next line removes before padding
            ' to three digits. For example, "recibo.xml" (10 characters) gives Str(6) = " 6", then
            ' "6", then "006", and archi becomes "recibo".
            numoar = Str(Len(ARCHIVO) - 4)
            numoar = Microsoft.VisualBasic.Right("000" & Microsoft.VisualBasic.Right(numoar, Len(numoar) - 1), 3)
            archi = Microsoft.VisualBasic.Left(ARCHIVO, CInt(Val(numoar)))
            .Adjunto = archi & archi & numoar
            .de = USU
            .para = COELE
            .Mensaje = "Envio de recibos de nomina en PDF y XML"
            .Enviar_Backup()
        End With
        oMail = Nothing
fin:
20:
    End Sub

    Private Sub oMail_EnvioCompleto() Handles oMail.EnvioCompleto
        List2.Items.Add("Archivos enviados por email")
    End Sub
    Private Sub oMail_EnvioIncompleto() Handles oMail.EnvioIncompleto
        List2.Items.Add("Error en correo de envio")
    End Sub
    ''' <summary>
    ''' Gives the same message as an incomplete send; Descripcion and Numero are not shown to the
    ''' user.
    ''' </summary>
    Private Sub oMail_Error_Renamed(ByRef Descripcion As String, ByRef Numero As Object) Handles oMail.Error_Renamed
        List2.Items.Add("Error en correo de envio")
    End Sub
    Public Function EncodeBase64(ByRef arrData() As Byte) As String

        Dim objXML As MSXML2.DOMDocument
        Dim objNode As MSXML2.IXMLDOMElement

        objXML = New MSXML2.DOMDocument
        objNode = objXML.createElement("b64")
        ' With the bin.base64 data type, setting nodeTypedValue to the byte array makes the
        ' element's text the base64 encoding of those bytes.
        objNode.dataType = "bin.base64"
        objNode.nodeTypedValue = arrData
        EncodeBase64 = objNode.text

        objNode = Nothing
        objXML = Nothing

    End Function

    Private Sub procesarRespuesta(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS As String, ByRef XML5 As String, ByRef ESTATUS2 As String)
        ' Every statement that fails is skipped, so a bad document or a missing node leaves the
        ' ByRef outputs unchanged.
        On Error Resume Next
        Dim dom As DOMDocument, nodeList As IXMLDOMNodeList, Node As Object
        Dim subNode As Object
        'procesar documento
        dom = New DOMDocument
        dom.async = False
        dom.resolveExternals = False
        dom.loadXML(s)

        nodeList = dom.selectNodes("/senv:Envelope/senv:Body/tns:stampResponse/tns:stampResult")
        For Each Node In nodeList

            For Each subNode In Node.childNodes
                ' Node names are compared with their prefixes, so these branches match only when
                ' the response uses exactly the "s0:" prefix.
                If subNode.nodeName = "s0:xml" Then
                    XML5 = subNode.Text
                ElseIf subNode.nodeName = "s0:CodEstatus" Then
                    ESTATUS1 = subNode.Text

                Else

                End If
            Next
        Next

        ' When there are several Incidencia elements, each overwrites ESTATUS, so the last one
        ' wins. The same applies to ESTATUS2 in the next pass.
        nodeList = dom.selectNodes("/senv:Envelope/senv:Body/tns:stampResponse/tns:stampResult/s0:Incidencias/s0:Incidencia")
        For Each Node In nodeList

            For Each subNode In Node.childNodes
                If subNode.nodeName = "s0:CodigoError" Then
                    ESTATUS = subNode.Text
                Else

                End If
            Next
        Next

        nodeList = dom.selectNodes("/senv:Envelope/senv:Body/tns:stampResponse/tns:stampResult/s0:Incidencias/s0:Incidencia")
        For Each Node In nodeList

            For Each subNode In Node.childNodes
                If subNode.nodeName = "s0:MensajeIncidencia" Then
                    ESTATUS2 = subNode.Text
                Else

                End If
            Next
        Next


    End Sub


    Private Sub procesarRespuesta1(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS As String, ByRef xml5 As String, ByRef ESTATUS2 As String)
        On Error Resume Next
        Dim dom As DOMDocument
        Dim dom1 As DOMDocument
        On Error Resume Next
        dom = New DOMDocument
        dom1 = New DOMDocument
        'procesar documento
        dom.async = False
        dom.resolveExternals = False
        dom.loadXML(s)

        ' The esValido attribute is read as text, so only the exact strings "False" and "True"
        ' select the branches below.
        ESTATUS1 = dom.selectSingleNode("/soap:Envelope/soap:Body/obtenerTimbradoResponse/obtenerTimbradoResult/timbre/@esValido").Text
        If ESTATUS1 = "False" Then
            ' selectSingleNode returns only the first Error, so any later errors are ignored.
            ESTATUS = dom.selectSingleNode("/soap:Envelope/soap:Body/obtenerTimbradoResponse/obtenerTimbradoResult/timbre/errores/Error/@codigo").Text
            ESTATUS2 = dom.selectSingleNode("/soap:Envelope/soap:Body/obtenerTimbradoResponse/obtenerTimbradoResult/timbre/errores/Error/@mensaje").Text
        Else

        End If
        If ESTATUS1 = "True" Then
            Dim Node2 As Object
            ' Each TimbreFiscalDigital element replaces dom1's content, so xml5 ends up holding
            ' only the last one.
            For Each Node2 In dom.getElementsByTagName("tfd:TimbreFiscalDigital")
                dom1.resolveExternals = False
                dom1.loadXML(Node2.xml)
            Next
            xml5 = dom1.xml
        Else

        End If


    End Sub
    Private Sub procesarRespuesta3(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS As String, ByRef xml5 As String)
        On Error Resume Next
        Dim dom As DOMDocument, nodeList As IXMLDOMNodeList, Node As Object
        Dim subNode As Object
        'procesar documento
        dom = New DOMDocument
        dom.async = False
        dom.resolveExternals = False
        dom.loadXML(s)
        ' The passes run in order, and later ones overwrite earlier results. A CodEstatus directly
        ' under cancelResult replaces any folio EstatusUUID, and an Acuse replaces any s0:xml.
        nodeList = dom.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult/s4:Folios/s1:Folio")
        For Each Node In nodeList

            For Each subNode In Node.childNodes
                If subNode.nodeName = "s0:xml" Then
                    xml5 = subNode.Text
                ElseIf subNode.nodeName = "s1:EstatusUUID" Then
                    ESTATUS1 = subNode.Text
                Else
                End If
            Next

        Next


        nodeList = dom.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult/s0:Folios/s0:Folio")
        For Each Node In nodeList

            For Each subNode In Node.childNodes
                If subNode.nodeName = "s0:EstatusUUID" Then
                    ESTATUS1 = subNode.Text
                Else
                End If
            Next

        Next

        nodeList = dom.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult")
        For Each Node In nodeList

            For Each subNode In Node.childNodes
                If subNode.nodeName = "s0:CodEstatus" Then
                    ESTATUS1 = subNode.Text
                Else
                End If
            Next

        Next

        nodeList = dom.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult")
        For Each Node In nodeList

            For Each subNode In Node.childNodes
                If subNode.nodeName = "s0:Acuse" Then
                    xml5 = subNode.Text
                Else
                End If
            Next

        Next

    End Sub
    Private Sub procesarRespuesta4(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS2 As String, ByRef ESTATUS As String, ByRef xml5 As String)
        On Error Resume Next
        Dim dom As DOMDocument
        Dim dom1 As DOMDocument
        'procesar documento
        dom = New DOMDocument
        dom1 = New DOMDocument
        dom.async = False
        dom.resolveExternals = False
        dom.loadXML(s)
        ' If this node is absent, the failing .Text call is skipped and ESTATUS1 keeps the
        ' caller's value.
        ESTATUS1 = dom.selectSingleNode("/soap:Envelope/soap:Body/cancelarComprobanteResponse/cancelarComprobanteResult/solicitud/@esValido").Text

        If ESTATUS1 = "False" Then
            ESTATUS = dom.selectSingleNode("/soap:Envelope/soap:Body/cancelarComprobanteResponse/cancelarComprobanteResult/solicitud/errores/Error/@codigo").Text
        Else
        End If
        ' This path starts at the document root, so it matches only when s is itself a bare
        ' solicitud document rather than a SOAP envelope. When ESTATUS2 is "False", ESTATUS is
        ' overwritten with the folio Estatus.
        ESTATUS2 = dom.selectSingleNode("/solicitud/@esValido").Text
        If ESTATUS2 = "False" Then
            ESTATUS = dom.selectSingleNode("/solicitud/Folios/folio/Estatus").Text
        Else
        End If
        If ESTATUS2 = "True" Then
            ' Returns the whole loaded document, serialized, rather than a single node.
            xml5 = dom.xml
        Else
        End If


    End Sub
End Class
