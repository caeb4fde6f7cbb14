' A Windows form that lists payroll receipts. It reads the department, branch and company number
' from small text files in the current directory, then walks a fixed-width payroll file filtered
' either by the employee picked in List1 or by department and branch. Command25_Click is a
' GoTo-driven loop: whenever the employee number changes, it scans the employee master file
' forward for that employee's email. It then lists the employee's receipt XML files, hands the
' first uncancelled one to PDF, and adds its name and total to List2, which ends with a grand
' total. WriteUTF8 saves a string as a UTF-8 file through an ADODB.Stream.
Partial Public Class duro51
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields for one control's saved position, size and font size.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure

#Region "LLENADO"

#End Region

#Region " Command25_Click "
#Region " Dim's "
#End Region

    ''' <summary>
    ''' Labels act as subroutines. Regreso records where to continue after BUSCACORREO or RECIBOS: 1
    ''' goes on to that employee's receipts, 2 goes to the last employee's receipts, 3 goes back to
    ''' NUEVOEMPLEADO to start the next employee, and 4 goes to the totals.
    ''' </summary>
    Private Sub Command25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command25.Click
        Dim oXML As New MSXML2.DOMDocument
        Dim DirActual As String, Respuesta As String, Seleccion As Object, EmpleadoSel As String, NumEmpleado As String
        Dim RegMaestro As String, RegNomina As String, RegCia As String, files() As String
        Dim Departamento As String, Sucursal As String, NumCia As String, DatosCia As String
        Dim RfcCia As String, NombreCia As String, DomicilioCia As String, CiaDato4 As String, CiaDato5 As String, CiaDato6 As String, CiaDato7 As String, CiaDato8 As String, CiaDato9 As String
        Dim CiaDato10 As String, CiaDato11 As String, CiaDato12 As String, CiaDato13 As String, CiaDato14 As String, CiaDato15 As String, CiaDato16 As String, CiaDato17 As String, CiaDato18 As String
        Dim ClaveCampo As String, ClaveCorreo As String, CorreoCampo As String, CorreoEnvio As String
        Dim ArchMaestro As String, PosMaestro As Object, Hoja As Object, Renglon As Object, Blancos As String
        Dim PosNomina As Object, HayDatos As Object, Pagina As Object, Linea As Object, Formato As String
        Dim HayRegistros As Object, Regreso As Object, Bandera As Object, Valido As Object
        Dim HayEmpleado As Object, Pendiente As Object, Primero As Object, FechaReg As String, EmpleadoAct As String, FechaPago As String, SumaEmp As Double
        Dim Correo As String, Dominio As String, Usuario As String, Pos As Object
        Dim ArchivoXml As String, Idx As Object, Cuantos As Object, Nodo As Object
        Dim TotalXml As String, NombreEmp As String, Valor As Double, Digitos As Double, NumFormato As String, ImporteTxt As String, TotalGeneral As Double, TotalTxt As String

        DirActual = CurDir()
        Respuesta = CStr(MsgBox("REPORTE DE RECIBOS TIMBRADOS Y GENERA LOS PDF", MsgBoxStyle.OkCancel, "DESEA CONTINUAR."))
        If Respuesta = CStr(MsgBoxResult.Ok) Then

            List2.Items.Clear()

            With List1
                Seleccion = .SelectedIndex
                If .SelectedIndex > -1 Then
                    Seleccion = .SelectedIndex
                    ' The employee number is the last four characters of the List1 entry, compared
                    ' later with the first four characters of each payroll record.
                    EmpleadoSel = Strings.Right(List1.Items(Seleccion), 4)
                End If
            End With
            ' SelectedIndex is -1 when nothing is picked, so the run is not limited to one
            ' employee.
            If Seleccion < 0 Then EmpleadoSel = ""
            NumEmpleado = EmpleadoSel

            ' FileGet with a fixed-length string reads as many characters as the buffer already
            ' holds, so both buffers are pre-sized to the 600-byte record length.
            RegMaestro = New String(" "c, 600)
            RegNomina = New String(" "c, 600)

            FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
            Input(1, Departamento)
            FileClose(1)

            FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
            Input(1, Sucursal)
            FileClose(1)
            ' Pads or cuts the branch to two characters, e.g. "3" becomes "3 ", to match the
            ' two-character branch field in payroll records.
            Sucursal = Strings.Left(Sucursal & "  ", 2)

            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, NumCia)
            FileClose(1)

            ' The company file is opened as random access with one 758-byte record, and only
            ' record 1 is read.
            RegCia = New String(" "c, 758)
            FileOpen(1, La400.Text & "CFCIA" & NumCia & ".TXT", OpenMode.Random, , , 758)
            FileGet(1, RegCia, 1, True)
            DatosCia = Strings.Left(RegCia, 758)
            FileClose(1)

            ' The fixed-width company record is sliced by position; e.g. the RFC takes characters
            ' 1–13 and the name takes 14–68.
            RfcCia = Mid(DatosCia, 1, 13)
            NombreCia = Mid(DatosCia, 14, 55)
            DomicilioCia = Mid(DatosCia, 69, 100)
            CiaDato4 = Mid(DatosCia, 169, 55)
            CiaDato5 = Mid(DatosCia, 224, 10)
            CiaDato6 = Mid(DatosCia, 234, 10)
            CiaDato7 = Mid(DatosCia, 244, 55)
            CiaDato8 = Mid(DatosCia, 299, 35)
            CiaDato9 = Mid(DatosCia, 334, 55)
            CiaDato10 = Mid(DatosCia, 389, 35)
            CiaDato11 = Mid(DatosCia, 424, 35)
            CiaDato12 = Mid(DatosCia, 459, 35)
            CiaDato13 = Mid(DatosCia, 494, 10)
            ' These two fields are built by appending fields 7 and 9 to their own slices.
            CiaDato14 = Mid(DatosCia, 504, 55) & CiaDato7
            CiaDato15 = Mid(DatosCia, 559, 55) & CiaDato9
            CiaDato16 = Mid(DatosCia, 614, 35)
            CiaDato17 = Mid(DatosCia, 649, 35)
            CiaDato18 = Mid(DatosCia, 684, 25)
            ClaveCampo = Mid(DatosCia, 709, 20)
            ClaveCorreo = Trim(ClaveCampo)
            CorreoCampo = Mid(DatosCia, 729, 30)
            CorreoEnvio = Trim(CorreoCampo)
            ' If either the key or the mail field is blank, both are replaced with fixed values so
            ' the pair is never half from the file.
            If Trim(ClaveCampo) = "" Or Trim(CorreoCampo) = "" Then
                CorreoEnvio = "soporte@proveedor.example"
                ClaveCorreo = "PASSWORD_PLACEHOLDER"
            End If

            If NumEmpleado = "" Then
                ' A selected employee clears the department filter. Otherwise the department is
                ' left-padded to two digits, e.g. "5" becomes "005" and then "05", and an empty
                ' value becomes "00", which means no filter.
                Departamento = Strings.Right("00" & Departamento, 2)
            Else
                Departamento = ""
            End If

            Dim Numdes(50) As String, Auxnum(100) As String

            ArchMaestro = "MSTNOM" & NumCia & ".TXT"
            ' File 2 is the employee master and file 1 is the payroll file. Both use 600-byte
            ' records addressed by a 1-based position.
            FileOpen(2, La400.Text & ArchMaestro, OpenMode.Random, , , 600)
            PosMaestro = 1
            Hoja = 1
            Renglon = 1
            Blancos = Space(3)
            FileOpen(1, La400.Text & "NOMAS" & NumCia & ".TXT", OpenMode.Random, , , 600)
            PosNomina = 1
            HayDatos = 0
            Pagina = 1
            Linea = 1
            ' LOF divided by 600 is the record count, e.g. 60,000 bytes gives 100 records. An
            ' empty payroll file just closes all files.
            If LOF(1) / 600 = 0 Then
                FileClose()
            Else
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = CInt(LOF(1) / 600)
                ProgressBar1.Visible = True
                Formato = "####,###.##"
SIGUIENTE:
                ' Once PosNomina passes the last record, the employee still being accumulated must
                ' be finished through BUSCACORREO with Regreso 2.
                If PosNomina > LOF(1) / 600 Then
                    ' No record passed the filters: straight to the "not captured" message.
                    If HayDatos = 0 Then GoTo TOTALES
                    HayRegistros = 1
                    Regreso = 2
                    GoTo BUSCACORREO
                End If
                FileGet(1, RegNomina, CLng(PosNomina), True)
                Valido = 1
                ' With no department filter, only the employee filter applies, and with neither,
                ' every record passes. Otherwise department (characters 191–192) and branch
                ' (489–490) must both match.
                If Departamento = "" Or Departamento = "00" Then
                    If NumEmpleado <> "" Then
                        If Strings.Left(RegNomina, 4) <> NumEmpleado Then GoTo ACTUALIZA
                    End If
                Else
                    If Not (Mid(RegNomina, 191, 2) = Departamento And Mid(RegNomina, 489, 2) = Sucursal) Then GoTo ACTUALIZA
                End If
                If HayEmpleado <> 0 Then Pendiente = 1
                FechaReg = Mid(RegNomina, 12, 6)
                If Primero = 0 Then
                    Primero = 1
                    GoTo NUEVOEMPLEADO
                End If
                ' Consecutive records of the same employee only refresh the pay date. A different
                ' number triggers the master lookup and receipts for the previous employee before
                ' NUEVOEMPLEADO adopts the new one.
                If Strings.Left(RegNomina, 4) = EmpleadoAct Then GoTo NUEVOEMPLEADO
                HayRegistros = 1
                If HayEmpleado = 0 Or Pendiente = 1 Then
                    Regreso = 1
                    GoTo BUSCACORREO
                End If
GENERARECIBOS:
                Bandera = 0
                Regreso = 3
                GoTo RECIBOS
NUEVOEMPLEADO:
                ' The record that caused the employee change becomes the new current employee, so
                ' it is not lost when control returns here with Regreso 3.
                EmpleadoAct = Mid(RegNomina, 1, 4)
                FechaPago = FechaReg
                HayEmpleado = 1
                HayDatos = 1
                SumaEmp = 0
ACTUALIZA:
                ProgressBar1.Value = PosNomina
                PosNomina = PosNomina + 1
                GoTo SIGUIENTE
FINNOMINA:
                Bandera = 0
                Regreso = 4
                GoTo RECIBOS
BUSCACORREO:
                Do
                    ' PosMaestro is never reset, so the master scan resumes where the last match
                    ' stopped. This finds employees only when both files run in the same order.
                    ' Reaching the end still lets the receipts step run.
                    If PosMaestro > LOF(2) / 600 Then
                        Pendiente = 0
                        If Regreso = 2 Then GoTo FINNOMINA
                        GoTo GENERARECIBOS
                    End If
                    FileGet(2, RegMaestro, CLng(PosMaestro), True)
                    If Strings.Left(RegMaestro, 4) = EmpleadoAct Then
                        Correo = Trim(Mid(RegMaestro, 437, 35))
                        Dominio = ""
                        Usuario = ""
                        ' Splits the address at the first "@". Without one, Dominio stays empty
                        ' and no rewrite below applies.
                        For Pos = 1 To Len(Correo)
                            If Mid(Correo, Pos, 1) = "@" Then
                                Dominio = Strings.Right(Correo, Len(Correo) - Pos)
                                Usuario = Mid(Correo, 1, Pos - 1)
                                Exit For
                            End If
                        Next
                        If Strings.Left(Dominio, 8) = "ventanas" Then Correo = Usuario & "@cliente1.example"
                        If Strings.Left(Dominio, 8) = "vidriera" Then Correo = Usuario & "@cliente2.example"
                        If Strings.Left(Dominio, 2) = "ho" Then Correo = Usuario & "@hotmail.com"
                        If Strings.Left(Dominio, 2) = "gm" Then Correo = Usuario & "@gmail.com"
                        If Strings.Left(Dominio, 3) = "tel" Then Correo = Usuario & "@telnormail.com"
                        If Strings.Left(Dominio, 3) = "pro" Then Correo = Usuario & "@prodigy.net.mx"
                        If Strings.Left(Dominio, 5) = "eninf" Then Correo = Usuario & "@eninfinitummail.com"
                        Pendiente = 0
                        If Regreso = 1 Then GoTo GENERARECIBOS
                        If Regreso = 2 Then GoTo FINNOMINA
                    End If
                    PosMaestro = PosMaestro + 1
                Loop
RECIBOS:
                List4.Items.Clear()
                ListBox2.Items.Clear()
                ' The search pattern is built from the employee number and characters 5–6 and 3–4
                ' of the date. For example, employee "0123" with date "150324" gives
                ' "0123_??24-03_*.xml".
                files = System.IO.Directory.GetFiles(La400.Text & "RECCFD" & NumCia, RTrim(EmpleadoAct) & "_??" & Strings.Right(FechaPago, 2) & "-" & Mid(FechaPago, 3, 2) & "_*.xml", System.IO.SearchOption.TopDirectoryOnly)
                For Each Archivo As String In files
                    ' Keeps only the file name by dropping the folder path and its backslash.
                    ListBox2.Items.Add(Strings.Right(Archivo, Len(Archivo) - Len(La400.Text & "RECCFD" & NumCia) - 1))
                Next
                If ListBox2.Items.Count > 0 Then
                    Cuantos = ListBox2.Items.Count
                    For Idx = 1 To Cuantos
                        ArchivoXml = La400.Text & "RECCFD" & NumCia & "\" & ListBox2.Items(Idx - 1)
                        ' Cancellation files themselves are skipped, as is any receipt that has a
                        ' sibling named "<name>_CANCEL.xml". List4 holds only live receipts.
                        If Strings.Right(ArchivoXml, 10) = "CANCEL.xml" Then
                        Else
                            If Dir(Strings.Left(ArchivoXml, Len(ArchivoXml) - 4) & "_CANCEL.xml") = "" Then
                                List4.Items.Add(ListBox2.Items(Idx - 1))
                            End If
                        End If
                    Next
                    If List4.Items.Count > 0 Then
                        ArchivoXml = La400.Text & "RECCFD" & NumCia & "\" & List4.Items(0)
                        oXML.load(ArchivoXml)
                        PDF(ArchivoXml)
                        ' The lowercase attribute is read first and the capitalized form overrides
                        ' it, so either spelling of the total and receiver name is picked up.
                        Nodo = oXML.selectSingleNode("cfdi:Comprobante/@total")
                        If Nodo IsNot Nothing Then
                            TotalXml = Nodo.Text
                        End If
                        Nodo = oXML.selectSingleNode("cfdi:Comprobante/@Total")
                        If Nodo IsNot Nothing Then
                            TotalXml = Nodo.Text
                        End If
                        Nodo = oXML.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@nombre")
                        If Nodo IsNot Nothing Then
                            NombreEmp = Nodo.Text
                        End If
                        Nodo = oXML.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Nombre")
                        If Nodo IsNot Nothing Then
                            NombreEmp = Nodo.Text
                        End If
                        ' Pads or cuts the name to 28 characters, so the amount always starts at
                        ' column 30.
                        NombreEmp = Strings.Left(NombreEmp & Space(28), 28)
                        Valor = Val(TotalXml)
                        Digitos = 11
                        NUMEROS(NumFormato, Valor, Digitos)
                        ImporteTxt = NumFormato
                        ' The grand total is summed from the formatted amount text left in
                        ' NumFormato by NUMEROS.
                        TotalGeneral += Val(ImporteTxt)
                        List2.Items.Add(NombreEmp & " " & ImporteTxt)
                    End If
                End If
                FileClose(7)
                FileClose(9)
                ' Only Regreso 3 or 4 reaches this point, so each run either resumes with the next
                ' employee or falls into the totals.
                If Regreso = 3 Then GoTo NUEVOEMPLEADO
                If Regreso = 4 Then GoTo TOTALES
TOTALES:
                ' HayRegistros is set only after at least one record passed the filters.
                If HayRegistros = 0 Then
                    MsgBox("El Departamento " & Departamento & " no se ha capturado")
                    FileClose()
                    duro51_LOAD1(Me, New System.EventArgs())
                Else
                    Valor = TotalGeneral
                    Digitos = 11
                    NUMEROS(NumFormato, Valor, Digitos)
                    TotalTxt = NumFormato
                    ' Space(29) covers the 28-character name plus its separator, so the rule and
                    ' total line up under the amounts.
                    List2.Items.Add(Space(29) & "===========")
                    List2.Items.Add(Space(29) & TotalTxt)
                End If
                FileClose()
                FileClose()
            End If
        Else
            FileClose()
        End If
        FileClose()
        ProgressBar1.Visible = False
    End Sub

#End Region

#Region " WriteUTF8 "
    ''' <summary>
    ''' Returns True only after the save finishes. On any error it shows the message and returns the
    ''' default False.
    ''' </summary>
    Public Function WriteUTF8(ByRef sText As String, ByRef sFile As String) As Boolean
        On Error GoTo err_msg
        Dim UTF8_Stream As Object

        UTF8_Stream = CreateObject("ADODB.Stream")
        ' Type 2 puts the stream in text mode, so the charset set next applies when writing.
        UTF8_Stream.Type = 2
        UTF8_Stream.charset = "UTF-8"
        UTF8_Stream.Open()
        UTF8_Stream.WriteText(sText)
        ' Options 2 lets SaveToFile overwrite an existing file instead of failing.
        UTF8_Stream.SaveToFile(filename:=sFile, Options:=2)
        WriteUTF8 = True

        Exit Function
err_msg:
        MsgBox(Err.Description)
        UTF8_Stream = Nothing
    End Function
#End Region

End Class
