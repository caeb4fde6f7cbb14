' Sends payroll receipt files by email and reads SOAP responses from stamping and cancellation
' services. correo picks SMTP settings from the domain of the sender address, fills the shared
' oMail object and sends, and the oMail event handlers write the outcome into List2. The
' procesarRespuesta variants load a response string into an MSXML document and copy status codes,
' messages and XML out through ByRef parameters. Any value they don't find keeps whatever the
' caller passed in. EncodeBase64 turns bytes into Base64 text through an MSXML typed node.
Imports System.Data.SqlClient
Imports ADODB
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Security.Cryptography.X509Certificates
Imports System.Globalization.CultureInfo
Imports System.Runtime.InteropServices

Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    Private Sub correo(ByRef ARCHIVO As String, ByRef COELE As String, ByRef USU As String, ByRef PASU As String)
        ' Any runtime error jumps to L9 at the end, which skips the send and the release of oMail
        ' and adds nothing to List2.
        On Error GoTo L9
        oMail = New clsCDOmail

        Dim DOMINIO1, USUARIO1, ARCH, ARCH1, ARCH2 As String

        With oMail
            Dim ln As Integer
            For ln = 1 To Len(USU)
                If Mid(USU, ln, 1) = "@" Then
                    DOMINIO1 = Microsoft.VisualBasic.Right(USU, Len(USU) - ln)
                    USUARIO1 = Mid(USU, 1, ln - 1)
                    Exit For
                End If
            Next
1:
            ' The GoTo chain tests the domain in a fixed order. Each matching branch sets server,
            ' port, authentication and SSL, then jumps to 10, so the first match wins.
            If DOMINIO1 = "gmail.com" Then
                'Gmail  pop.gmail.com   Pop3 995 SSL 465   SMPTP smtp.gmail.com
            ElseIf Microsoft.VisualBasic.Left(DOMINIO1, 5) = "grupo" Then
                'Gmail  pop.gmail.com   Pop3 995 SSL 465   SMPTP smtp.gmail.com
                DOMINIO1 = "gmail.com"
                ' USU is ByRef, so the rewritten sender address also reaches the caller and is
                ' used as both login and From below.
                USU = USUARIO1 & "@brineza.com"
            Else
                GoTo 5
            End If
3:
            'stmp.gmail.com             'Pop.gmail.com
            .servidor = "smtp." & DOMINIO1

            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10
5:
            If DOMINIO1 = "prodigy.net.mx" Then
                GoTo 6
            ElseIf Microsoft.VisualBasic.Left(DOMINIO1, 7) = "prodigy" Then
                GoTo 6
            Else
                GoTo 7
            End If
6:
            .servidor = "smtp.prodigy.net.mx"
            .puerto = 587
            .UseAuntentificacion = True
            .ssl = False
            ' Any domain starting with "prodigy" is sent as the user part at prodigy.net.mx, on
            ' port 587 without SSL.
            USU = USUARIO1 & "@prodigy.net.mx"
            GoTo 10
7:
            Select Case DOMINIO1
                Case "yahoo.com.mx"
                    GoTo 8
                Case "yahoo.com"
                    GoTo 8
                Case Else
                    GoTo 71
            End Select
8:
            .servidor = "smtp.mail.yahoo.com"
            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10
71:
            Select Case DOMINIO1
                ' The hotmail.com case is empty, so control leaves the Select and falls into the
                ' settings under label 9.
                Case "hotmail.com"

                Case Else
                    GoTo 91
            End Select
9:
            .servidor = "smtp.office365.com"
            .puerto = 25
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10
91:
            If DOMINIO1 = "mironixos.com" Then
                GoTo 911
            ElseIf Microsoft.VisualBasic.Left(DOMINIO1, 7) = "mironix" Then
                GoTo 911
            Else
                GoTo 92
            End If
911:
            .servidor = "smtp.hostinger.com"
            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10
92:
            ' Fallback for every domain not matched above.
            .servidor = "smtp.infinitummail.com"
            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
10:
            .Usuario = USU
            .PassWord = PASU


            .Asunto = "Recibos de nomina en XML Y PDF"
            ' Str adds a leading space for non-negative numbers. For a 20-character ARCHIVO, ARCH1
            ' is " 16", the space is stripped, ARCH2 becomes "016", and ARCH takes the first 16
            ' characters, dropping a four-character extension.
            ARCH1 = Str(Len(ARCHIVO) - 4)

            ARCH2 = Microsoft.VisualBasic.Right("000" & Microsoft.VisualBasic.Right(ARCH1, Len(ARCH1) - 1), 3)
            ARCH = Microsoft.VisualBasic.Left(ARCHIVO, Val(ARCH2))

            .Adjunto = ARCH & ARCH & ARCH2


            .de = USU
            .para = COELE
            .Mensaje = "Envio de recibos de nomina en PDF y XML"

            ' The outcome is not returned here. It arrives through the oMail events handled below.
            .Enviar_Backup()
        End With
        oMail = Nothing
L9:
20:
    End Sub
    Private Sub oMail_EnvioCompleto() Handles oMail.EnvioCompleto

        List2.Items.Add("Archivos enviados por email")
    End Sub

    Private Sub oMail_EnvioIncompleto() Handles oMail.EnvioIncompleto

        List2.Items.Add("Error en correo de envio")
    End Sub

    ''' <summary>
    ''' Descripcion and Numero are ignored, and the text matches EnvioIncompleto, so List2 cannot
    ''' tell the two failures apart.
    ''' </summary>
    Private Sub oMail_Error_Renamed(ByRef Descripcion As String, ByRef Numero As Object) Handles oMail.Error_Renamed
        List2.Items.Add("Error en correo de envio")

    End Sub

    ''' <summary>
    ''' Setting the bin.base64 data type makes the node store the byte array as typed data, so
    ''' reading text returns its Base64 encoding.
    ''' </summary>
    Function EncodeBase64(ByRef arrData() As Byte) As String

        Dim objXML As MSXML2.DOMDocument
        Dim objNode As MSXML2.IXMLDOMElement
        objXML = New MSXML2.DOMDocument
        objNode = objXML.createElement("b64")
        objNode.dataType = "bin.base64"
        objNode.nodeTypedValue = arrData
        EncodeBase64 = objNode.text
        objNode = Nothing
        objXML = Nothing


    End Function
    Private Sub procesarRespuesta(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS As String, ByRef XML5 As String,
        ByRef ESTATUS2 As String)


        ' Every error is skipped, including a failed load or XPath query, so outputs can come back
        ' unchanged with no sign of failure.
        On Error Resume Next
        Dim oXML As MSXML2.DOMDocument, n As Object
        Dim oNodeList As MSXML2.IXMLDOMNodeList
        Dim n1 As Object
        oXML = New MSXML2.DOMDocument
        oXML.async = False
        'Load the soap response
        oXML.loadXML(s)

        'Show the result
        oNodeList = oXML.selectNodes("/senv:Envelope/senv:Body/tns:stampResponse/tns:stampResult")


        ' Each match overwrites the output, so when several stampResult children share a name, the
        ' last one wins.
        For Each n In oNodeList


            For Each n1 In n.childNodes
                If (n1.nodeName = "s0:xml") Then

                    XML5 = n1.Text

                Else
                    If (n1.nodeName = "s0:CodEstatus") Then
                        ESTATUS1 = n1.Text
                    Else

                    End If


                End If
            Next

        Next
        oNodeList = oXML.selectNodes("/senv:Envelope/senv:Body/tns:stampResponse/tns:stampResult/s0:Incidencias/s0:Incidencia")
        For Each n In oNodeList


            For Each n1 In n.childNodes
                If (n1.nodeName = "s0:CodigoError") Then


                    ESTATUS = n1.Text


                Else


                End If
            Next
        Next

        ' The second pass reuses the Incidencia list, so ESTATUS and ESTATUS2 come from the last
        ' incidence holding each element, which need not be the same incidence.
        For Each n In oNodeList

            For Each n1 In n.childNodes
                If (n1.nodeName = "s0:MensajeIncidencia") Then

                    ESTATUS2 = n1.Text

                Else

                End If
            Next
        Next


    End Sub
    Private Sub procesarRespuesta1(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS As String, ByRef xml5 As String, ByRef ESTATUS2 As String)

        On Error Resume Next

        Dim oXML As MSXML2.DOMDocument
        Dim oXML1 As MSXML2.DOMDocument
        Dim n As Object
        On Error Resume Next
        oXML = New MSXML2.DOMDocument
        oXML1 = New MSXML2.DOMDocument
        oXML.async = False

        'Load the soap response
        oXML.loadXML(s)

        ' If the esValido attribute is absent, selectSingleNode returns Nothing and .text fails.
        ' The error is skipped, ESTATUS1 keeps its old value, and neither branch below runs unless
        ' that value is exactly "True" or "False".
        ESTATUS1 = oXML.selectSingleNode("/soap:Envelope/soap:Body/obtenerTimbradoResponse/obtenerTimbradoResult/timbre/@esValido").text


        If (ESTATUS1 = "False") Then
            ' selectSingleNode takes only the first Error element, so further errors are not
            ' reported.
            ESTATUS = oXML.selectSingleNode("/soap:Envelope/soap:Body/obtenerTimbradoResponse/obtenerTimbradoResult/timbre/errores/Error/@codigo").text

            ESTATUS2 = oXML.selectSingleNode("/soap:Envelope/soap:Body/obtenerTimbradoResponse/obtenerTimbradoResult/timbre/errores/Error/@mensaje").text
        Else
        End If

        If (ESTATUS1 = "True") Then

            ' Each loadXML replaces oXML1's content, so only the last TimbreFiscalDigital element
            ' survives. If there is none, xml5 gets an empty document's XML.
            For Each n In oXML.getElementsByTagName("tfd:TimbreFiscalDigital")
                oXML1.loadXML(n.xml)

            Next

            xml5 = oXML1.xml
        Else


        End If

    End Sub
    Private Sub procesarRespuesta3(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS As String, ByRef xml5 As String)

        On Error Resume Next
        Dim oXML As MSXML2.DOMDocument, n As Object
        Dim oNodeList As MSXML2.IXMLDOMNodeList
        Dim n1 As Object
        oXML = New MSXML2.DOMDocument
        oXML.async = False
        'Load the soap response
        oXML.loadXML(s)

        'Show the result
        oNodeList = oXML.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult/s4:Folios/s1:Folio")
        ' Four passes run in order, and later ones overwrite earlier results. CodEstatus therefore
        ' takes precedence over any EstatusUUID for ESTATUS1, and Acuse takes precedence over
        ' s0:xml for xml5.
        For Each n In oNodeList


            For Each n1 In n.childNodes
                If (n1.nodeName = "s0:xml") Then

                    xml5 = n1.Text

                Else
                    If (n1.nodeName = "s1:EstatusUUID") Then
                        ESTATUS1 = n1.Text
                    Else

                    End If
                End If
            Next
        Next

        ' Same pass as above for responses whose Folios and Folio elements use the s0 prefix.
        oNodeList = oXML.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult/s0:Folios/s0:Folio")
        For Each n In oNodeList


            For Each n1 In n.childNodes
                If (n1.nodeName = "s0:EstatusUUID") Then


                    ESTATUS1 = n1.Text

                Else


                End If
            Next
        Next
        oNodeList = oXML.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult")
        For Each n In oNodeList


            For Each n1 In n.childNodes
                If (n1.nodeName = "s0:CodEstatus") Then


                    ESTATUS1 = n1.Text
                Else


                End If
            Next
        Next
        oNodeList = oXML.selectNodes("/senv:Envelope/senv:Body/tns:cancelResponse/tns:cancelResult")
        For Each n In oNodeList

            For Each n1 In n.childNodes
                If (n1.nodeName = "s0:Acuse") Then
                    xml5 = n1.Text
                Else


                End If
            Next
        Next

    End Sub

    Private Sub procesarRespuesta4(ByVal s As String, ByRef ESTATUS1 As String, ByRef ESTATUS2 As String, ByRef ESTATUS As String, ByRef xml5 As String)
        'hace cancelar

        On Error Resume Next
        Dim oXML As MSXML2.DOMDocument
        Dim oXML1 As MSXML2.DOMDocument
        oXML = New MSXML2.DOMDocument
        oXML1 = New MSXML2.DOMDocument
        oXML.async = False
        'Load the soap response
        oXML.loadXML(s)


        'Show the result
        ESTATUS1 = oXML.selectSingleNode("/soap:Envelope/soap:Body/cancelarComprobanteResponse/cancelarComprobanteResult/solicitud/@esValido").text

        If (ESTATUS1 = "False") Then
            ESTATUS = oXML.selectSingleNode("/soap:Envelope/soap:Body/cancelarComprobanteResponse/cancelarComprobanteResult/solicitud/errores/Error/@codigo").text

        Else


        End If

        ' Only one of the two root shapes can be present. Queries for the other return Nothing and
        ' their errors are skipped, so whichever output belongs to the absent shape keeps its
        ' prior value.
        ESTATUS2 = oXML.selectSingleNode("/solicitud/@esValido").text

        If (ESTATUS2 = "False") Then
            ' When the bare solicitud document is invalid, the folio Estatus replaces any code set
            ' earlier in ESTATUS.
            ESTATUS = oXML.selectSingleNode("/solicitud/Folios/folio/Estatus").text

        Else


        End If
        If (ESTATUS2 = "True") Then
            ' A valid bare solicitud is returned whole as serialized XML, not just one node.
            xml5 = oXML.xml
        Else


        End If


    End Sub

End Class
