Option Strict Off
Option Explicit On
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ' Set while "Timbrar CFDI" (Command19) or "Demo Timbrar" (command17) runs the stamping of Command21: then every
    ' PAC of TIMILI is used and each stamped receipt is kept in RECCFD<cia>, printed to PDF and e-mailed.
    ' Demo Timbrar sends to the PAC's test service (production False).
    Private timbrarCfdi As Boolean
    Private produccionCfdi As Boolean = True

    Private Sub Command19_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command19.Click
        timbrarCfdi = True
        produccionCfdi = True
        Command21_Click(eventSender, eventArgs)
        timbrarCfdi = False
    End Sub

    Private Sub command17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles command17.Click
        timbrarCfdi = True
        produccionCfdi = False
        Command21_Click(eventSender, eventArgs)
        timbrarCfdi = False
        produccionCfdi = True
    End Sub

    ' The PAC client of TIMILI: 1 Comercio Digital, 2 Finkok, 3 Diverza, 4 Facturador Electronico.
    Private Function TimbrarConPac(ByVal pac As String, ByVal usuario As String, ByVal clave As String, ByVal xml As String) As String()
        If pac = "2" Then Return timfink1(usuario, clave, xml, produccionCfdi)
        If pac = "3" Then Return timdiv1(usuario, clave, xml, produccionCfdi)
        If pac = "4" Then Return timface1(usuario, clave, xml, produccionCfdi)
        Return timbrar1(usuario, clave, xml, produccionCfdi)
    End Function

    ''' <summary>
    ''' Keeps a stamped receipt as RECCFD&lt;cia&gt;\&lt;employee&gt;_20YY-MM_&lt;folio&gt;.xml (the name the resend, cancel and
    ''' report buttons look for), with the PAC's whole XML (PAC 2, 3) or the signed one with the returned
    ''' TimbreFiscalDigital in cfdi:Complemento (PAC 1, 4); writes the next folio to NUCFD (#12), marks the
    ''' employee's records of the period with "T" at column 499 in NOMyy (#6) and NOMAS (#1), then makes the PDF
    ''' and mails both files unless the sender is "no enviar" or the employee has no address.
    ''' </summary>
    Private Sub GuardarTimbre(ByVal cfdi As MSXML2.DOMDocument, ByVal timbrado As String, ByVal pac As String, ByVal empleado As String, ByVal fechaPago As String, ByVal folio As Double, ByVal cia As String, ByVal correoEmpleado As String, ByVal remitente As String, ByVal clave As String)
        Dim archivo As String = La400.Text & "RECCFD" & cia & "\" & RTrim(empleado) & "_20" & Strings.Right(fechaPago, 2) & "-" & Mid(fechaPago, 3, 2) & "_" & Trim(Str(folio)) & ".xml"
        Dim respuesta As New MSXML2.DOMDocument
        respuesta.loadXML(timbrado)
        If pac = "2" Or pac = "3" Then
            respuesta.save(archivo)
        Else
            Dim tfd As MSXML2.IXMLDOMElement = cfdi.createNode(1, "tfd:TimbreFiscalDigital", respuesta.selectSingleNode("tfd:TimbreFiscalDigital/@xmlns:tfd").text)
            cfdi.selectSingleNode("cfdi:Comprobante/cfdi:Complemento").appendChild(tfd)
            For Each atributo As String In {"xmlns:xsi", "xsi:schemaLocation", "Version", "UUID", "FechaTimbrado", "RfcProvCertif", "SelloCFD", "NoCertificadoSAT", "SelloSAT"}
                tfd.setAttribute(atributo, respuesta.selectSingleNode("tfd:TimbreFiscalDigital/@" & atributo).text)
            Next
            cfdi.save(archivo)
        End If
        FilePut(12, Strings.Left(Trim(Str(folio + 1)) & Space(10), 10), 1, True)
        Dim periodo As String
        FileOpen(13, CurDir() & "\RECORD12.TXT", OpenMode.Input)
        Input(13, periodo)
        FileClose(13)
        For Each canal As Integer In {6, 1}
            Dim registro As String = Space(600)
            For n As Integer = 1 To CInt(LOF(canal) / 600)
                FileGet(canal, registro, n, True)
                Dim fin As String = Mid(registro, 16, 2) & Mid(registro, 14, 2) & Mid(registro, 12, 2)
                If Strings.Left(registro, 4) = Strings.Left(empleado, 4) And fin >= Strings.Left(periodo, 6) And fin <= Strings.Right(periodo, 6) Then
                    Mid(registro, 499, 1) = "T"
                    FilePut(canal, registro, n, True)
                End If
            Next
        Next
        PDF(archivo)
        If Strings.Left(remitente, 9) <> "no enviar" And Trim(correoEmpleado) <> "" Then
            correo(archivo, correoEmpleado, remitente, clave)
        End If
    End Sub

End Class
