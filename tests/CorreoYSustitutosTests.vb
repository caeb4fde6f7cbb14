' The mail class the receipts are sent with, and the stand-ins for SUA's database and the volume serial.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CorreoYSustitutosTests
    ' Where the SMTP stand-in (stubs/smtp_prueba.py, started by .ci/run) saves what it receives.
    Const Buzon As String = "/tmp/correo-prueba"

    Private WithEvents oMail As Mironix.clsCDOmail
    Private avisos As New List(Of String)

    Private Sub oMail_EnvioCompleto() Handles oMail.EnvioCompleto
        avisos.Add("completo")
    End Sub
    Private Sub oMail_EnvioIncompleto() Handles oMail.EnvioIncompleto
        avisos.Add("incompleto")
    End Sub
    Private Sub oMail_Error_Renamed(ByRef Descripcion As String, ByRef Numero As Object) Handles oMail.Error_Renamed
        avisos.Add("error " & Descripcion)
    End Sub

    <SetUp>
    Public Sub Limpiar()
        avisos.Clear()
    End Sub

    ' As duro18/duro51 correo() fill it for a gmail sender: SSL from the connection on port 465, with login; the
    ' attachment string names the receipt's .xml and .pdf.
    <Test>
    Public Sub M37_CorreoLlegaConElXmlYElPdfDelRecibo()
        Dim prog = Carpetas.Preparar("M37correo")
        Dim b = prog & "RECCFD1\ABC_2025_7"
        Directory.CreateDirectory(prog & "RECCFD1")
        File.WriteAllText(b.Replace("\", "/") & ".xml", "<cfdi/>")
        File.WriteAllBytes(b.Replace("\", "/") & ".pdf", {37, 80, 68, 70})
        Dim antes = Directory.GetFiles(Buzon, "*.eml")
        oMail = New Mironix.clsCDOmail
        With oMail
            .servidor = "localhost" : .puerto = 465 : .UseAuntentificacion = True : .ssl = True
            .Usuario = "nominas@gmail.com" : .PassWord = "secreto"
            .de = "nominas@gmail.com" : .para = "uno@ejemplo.test; dos@ejemplo.test"
            .Asunto = "Recibos de nomina en XML Y PDF" : .Mensaje = "Envio de recibos de nomina en PDF y XML"
            .Adjunto = b & b & Format(Len(b), "000")
            .Enviar_Backup()
        End With
        oMail = Nothing
        CollectionAssert.AreEqual({"completo"}, avisos)
        Dim nuevos = Directory.GetFiles(Buzon, "*.eml").Except(antes).ToArray()
        Assert.AreEqual(1, nuevos.Length)
        Assert.AreEqual("X-Login: nominas@gmail.com", File.ReadAllLines(nuevos(0))(0))
        Dim recibido = MimeKit.MimeMessage.Load(nuevos(0))
        CollectionAssert.AreEquivalent({"uno@ejemplo.test", "dos@ejemplo.test"}, recibido.To.Mailboxes.Select(Function(m) m.Address))
        CollectionAssert.AreEquivalent({"ABC_2025_7.xml", "ABC_2025_7.pdf"}, recibido.Attachments.Select(Function(a) a.ContentDisposition.FileName))
    End Sub

    ' A send that fails tells the form by its event, before Enviar_Backup returns, and throws nothing.
    <Test>
    Public Sub M37_CorreoSinServidorAvisaConError()
        oMail = New Mironix.clsCDOmail
        With oMail
            .servidor = "localhost" : .puerto = 1 : .UseAuntentificacion = True : .ssl = False
            .de = "nominas@gmail.com" : .para = "uno@ejemplo.test" : .Usuario = .de : .PassWord = "x"
            .Enviar_Backup()
        End With
        oMail = Nothing
        Assert.AreEqual(1, avisos.Count)
        StringAssert.StartsWith("error ", avisos(0))
    End Sub

    ' The SUA lookups as the forms send them: SQL with quoted values, and a Command with '?' parameters; a Date
    ' comes out as the forms cut it (dd/MM/yyyy), a missing value as DBNull, no rows as EOF and BOF; text compares as in
    ' Jet, without regard to case.
    <Test>
    Public Sub M58_ConsultasDeSuaDanSusFilas()
        Dim prog = Carpetas.Preparar("M58sua")
        SuaPrueba.Crear(prog & "sua\",
            "INSERT INTO PATRON VALUES ('Y5410001101','O''HARA SA','CALLE 1','MERIDA','OHA010101AAA','3')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','01234567890','11','2025-03-15',2,NULL,NULL,NULL,'')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','01234567890','02','2025-01-06',0,315.04,NULL,NULL,'')",
            "INSERT INTO MOVTOS VALUES ('Y5410001101','99999999999','11','2025-04-01',1,NULL,NULL,NULL,'')")
        Dim cn As New ADODB.Connection
        cn.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & prog & "sua\sua.mdb; Jet OLEDB:Database Password=x")
        Dim rs As New ADODB.Recordset
        rs.Open("select * from PATRON where REG_PAT = 'y5410001101'", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.AreEqual("O'HARA SA", rs.Fields("NOM_PAT").Value)
        rs.Close()
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = cn
        cmd.CommandText = "select * from MOVTOS where REG_PATR = ? and NUM_AFIL = ?"
        cmd.Parameters.Append(cmd.CreateParameter("REG_PATR", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, "Y5410001101"))
        cmd.Parameters.Append(cmd.CreateParameter("NUM_AFIL", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, "01234567890"))
        rs.Open(cmd, , 2, 3)
        Dim filas As New List(Of String)
        Do While Not (rs.EOF Or rs.BOF)
            Dim fecha As String = rs("FEC_INIC").Value
            filas.Add(rs.Fields("TIP_MOVS").Value & " " & fecha & " " & Val(rs.Fields("NUM_DIAS").Value) & " " & IsDBNull(rs.Fields("SAL_MOVT").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        CollectionAssert.AreEquivalent({"11 15/03/2025 2 True", "02 06/01/2025 0 False"}, filas)
        rs.Open("select * from Asegura where REG_PATR = 'Y5410001101'", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.IsTrue(rs.EOF And rs.BOF)
        rs.Close()
        cn.Close()
    End Sub

    ' duro01 shows the serial of the volume that holds the program folder as the machine code: the stand-in must
    ' be found by CreateObject and give that volume's own id.
    <Test>
    Public Sub M1_CodigoDeMaquinaEsElDelVolumen()
        Dim prog = Carpetas.Preparar("M1serie")
        Dim fso As Object = CreateObject("Scripting.FileSystemObject")
        Dim serie As String = Hex(fso.GetDrive(fso.GetDriveName(fso.GetAbsolutePathName(prog))).SerialNumber)
        Dim stat = Process.Start(New ProcessStartInfo("stat", "-f -c %i " & prog) With {.RedirectStandardOutput = True, .UseShellExecute = False})
        Dim fsid = Convert.ToUInt64(stat.StandardOutput.ReadToEnd().Trim(), 16)
        stat.WaitForExit()
        Assert.AreEqual(Hex(CUInt(fsid And &HFFFFFFFFUL) Xor CUInt(fsid >> 32)), serie)
    End Sub
End Class
