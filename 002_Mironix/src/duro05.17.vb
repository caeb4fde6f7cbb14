Partial Public Class duro05
    Inherits System.Windows.Forms.Form

    ' The exit e-mail of SALIR and Salir del sistema: the company's sender (CFCIA, as the receipts' mail takes it)
    ' tells its own mailbox that the system was left. No sender, or one starting with "no enviar", sends nothing.
    Private Sub correo()
        Dim AN, CFIN, USU As String
        On Error GoTo fin
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AN)
        FileClose(1)
        CFIN = Space(778)
        FileOpen(1, La400.Text & "CFCIA" & AN & ".TXT", OpenMode.Random, , , 778)
        If LOF(1) >= 778 Then FileGet(1, CFIN, 1, True)
        FileClose(1)
        USU = Trim(Mid(CFIN, 729, 30))
        If USU = "" Or Microsoft.VisualBasic.Left(USU, 9) = "no enviar" Then Exit Sub
        oMail = New clsCDOmail
        With oMail
            .Servidor_Del_Remitente(USU)
            .Usuario = USU
            .PassWord = Trim(Mid(CFIN, 709, 20))
            .de = USU
            .para = USU
            .Asunto = "Salida del sistema"
            .Mensaje = "Salida del sistema de " & Trim(Mid(CFIN, 69, 100)) & " (empresa " & AN & ") el " & Format(Now, "dd/MM/yyyy HH:mm")
            .Enviar_Backup()
        End With
        oMail = Nothing
        Exit Sub
fin:
        FileClose(1)
    End Sub
End Class
