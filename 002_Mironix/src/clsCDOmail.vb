' Sends one mail by SMTP (MailKit) and tells the form how it went through its events, before Enviar_Backup returns.
Public Class clsCDOmail
    Public servidor As String = ""
    Public puerto As Integer = 25
    Public UseAuntentificacion As Boolean
    Public ssl As Boolean
    Public Usuario As String = ""
    Public PassWord As String = ""
    Public Asunto As String = ""
    ' One file path, or the receipt's files as the forms write them: the path without extension twice, then its
    ' length in three digits ("C:\r\a" & "C:\r\a" & "006"): the first is the .xml, the second the .pdf.
    Public Adjunto As String = ""
    Public de As String = ""
    ' One address or several, separated by ";" or ",".
    Public para As String = ""
    Public Mensaje As String = ""

    Public Event EnvioCompleto()
    ' The server refused the sender, a recipient or the message.
    Public Event EnvioIncompleto()
    Public Event Error_Renamed(ByRef Descripcion As String, ByRef Numero As Object)

    Public Sub Enviar_Backup()
        Try
            Dim correo As New MimeKit.MimeMessage()
            correo.From.Add(MimeKit.MailboxAddress.Parse(de))
            For Each destino As String In para.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                If Trim(destino) <> "" Then correo.To.Add(MimeKit.MailboxAddress.Parse(Trim(destino)))
            Next
            correo.Subject = Asunto
            Dim cuerpo As New MimeKit.BodyBuilder()
            cuerpo.TextBody = Mensaje
            For Each archivo As String In Archivos()
                cuerpo.Attachments.Add(archivo.Replace("\", "/"))
            Next
            correo.Body = cuerpo.ToMessageBody()
            Using cliente As New MailKit.Net.Smtp.SmtpClient()
                ' SSL on port 465 is SSL from the connection on; on other ports the session is raised to TLS.
                Dim seguridad As MailKit.Security.SecureSocketOptions = MailKit.Security.SecureSocketOptions.None
                If ssl Then seguridad = If(puerto = 465, MailKit.Security.SecureSocketOptions.SslOnConnect, MailKit.Security.SecureSocketOptions.StartTls)
                cliente.Connect(servidor, puerto, seguridad)
                If UseAuntentificacion Then cliente.Authenticate(Usuario, PassWord)
                cliente.Send(correo)
                cliente.Disconnect(True)
            End Using
        Catch ex As MailKit.Net.Smtp.SmtpCommandException
            RaiseEvent EnvioIncompleto()
            Exit Sub
        Catch ex As Exception
            Dim descripcion As String = ex.Message
            Dim numero As Object = Err.Number
            RaiseEvent Error_Renamed(descripcion, numero)
            Exit Sub
        End Try
        RaiseEvent EnvioCompleto()
    End Sub

    Private Function Archivos() As List(Of String)
        Dim lista As New List(Of String)
        If Adjunto = "" Then Return lista
        Dim largo As Integer
        If Adjunto.Length > 3 AndAlso Integer.TryParse(Right(Adjunto, 3), largo) AndAlso largo > 0 AndAlso Adjunto.Length = 2 * largo + 3 Then
            lista.Add(Left(Adjunto, largo) & ".xml")
            lista.Add(Mid(Adjunto, largo + 1, largo) & ".pdf")
        Else
            lista.Add(Adjunto)
        End If
        Return lista
    End Function
    ' The server, port and security of the sender's mailbox, chosen by its domain (the forms that mail share it).
    ' USU may come back rewritten to the login that server takes.
    Public Sub Servidor_Del_Remitente(ByRef USU As String)
        With Me
            Dim DOMIN As String
            Dim NOMU As String
            Dim i As Integer
            ' Splits at the first "@". Without an "@", DOMIN and NOMU stay empty, every check
            ' below fails, and the default server is used.
            For i = 1 To Len(USU)
                If Mid(USU, i, 1) = "@" Then
                    DOMIN = Microsoft.VisualBasic.Right(USU, Len(USU) - i)
                    NOMU = Mid(USU, 1, i - 1)
                    Exit For
                End If
            Next

1:          If DOMIN = "gmail.com" Then
            ElseIf Microsoft.VisualBasic.Left(DOMIN, 5) = "grupo" Then
                ' Domains starting with "grupo" are sent through the Gmail server. The login is
                ' rewritten to the corporate domain, and the caller sees the change because USU is
                ' ByRef.
                DOMIN = "gmail.com"
                USU = NOMU & "@corporativo.example"
            Else
                ' An empty Then branch means a match, and execution falls through to the settings
                ' under the next label. Any other domain jumps on to the next check.
                GoTo 5
            End If

3:          .servidor = "smtp." & DOMIN
            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10

5:          If DOMIN = "prodigy.net.mx" Then
            ElseIf Microsoft.VisualBasic.Left(DOMIN, 7) = "prodigy" Then
            Else
                GoTo 7
            End If

6:          .servidor = "smtp.prodigy.net.mx"
            .puerto = 587
            .UseAuntentificacion = True
            .ssl = False
            ' Any domain starting with "prodigy" is normalized, so the caller's USU also changes.
            USU = NOMU & "@prodigy.net.mx"
            GoTo 10

7:          If DOMIN = "yahoo.com.mx" Then
            ElseIf DOMIN = "yahoo.com" Then
            Else
                GoTo 71
            End If

8:          .servidor = "smtp.mail.yahoo.com"
            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10

71:         If DOMIN = "hotmail.com" Then
            Else
                GoTo 91
            End If

9:          .servidor = "smtp.office365.com"
            .puerto = 25
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10

91:         If DOMIN = "mironixos.example" Then
            ElseIf Microsoft.VisualBasic.Left(DOMIN, 7) = "mironix" Then
            Else
                GoTo 92
            End If

911:        .servidor = "smtp.hostinger.com"
            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
            GoTo 10

92:         .servidor = "smtp.infinitummail.com"
            .puerto = 465
            .UseAuntentificacion = True
            .ssl = True
10:
        End With
    End Sub
End Class
