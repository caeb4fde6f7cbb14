' Cancels payroll electronic receipts (CFDI) for one pay period or one department, employee by
' employee, and logs each result in List2. The handler reads settings and the issuer record from
' text files, then takes a per-company lock marker in the shared La400.Text folder. It walks the
' NOMAS payroll file and groups consecutive records by employee. When the employee changes, it
' looks the employee up in the master file and loads certificate text. It then sends the
' employee's stamped XML to the provider routine chosen by the TIMILI setting and, in production,
' stores the acknowledgement and clears a flag in the NOM file. Control moves by GoTo labels, and
' the labels 9000 and 1900–1908 act as a subroutine that returns through the value in rango.
Partial Public Class duro51
    Inherits Form

    ''' <summary>
    ''' Runs the whole cancellation in one pass; the estatus, rango and folder values stand in for
    ''' return addresses and flags between the labelled blocks.
    ''' </summary>
    Private Sub Command24_Click(sender As System.Object, e As System.EventArgs) Handles Command24.Click
        TopMost = False

        Dim posicion As Object
        Dim victimado, victima As String
        Dim pinto As Object
        Dim fecha_pago As String
        Dim pince, control As Object
        Dim NUMCIA, fecha, num, numnom As String
        Dim produccion As Object
        Dim respuesta, criterio As String
        ' Counters for failed and successful cancellations, shown in the summary at 7000.
        Dim total_ine, total_tim As Double
        Dim fedi, nextbimestre, RFCEMISOR, RFCEMPLEADO, TOTALPAGO As String
        Dim abdu As String()
        Dim archivoxml, usuario_correo, dominio, correo As String
        Dim restador As Double
        Dim bandera, indice, estatus, folder As Object
        Dim format As String
        Dim regcfd, regnoms, controll, registro As Object
        Dim negocio As String
        Dim regtfd, regcertfd, cfdi9 As Object
        Dim archivotra, CLAVPAC, ELSOFT, CLAVEPAC, ELSOFTW, fednum, PAIS_EMISOR, ESTADO_EMISOR, AVENPOST, LUGEXPE_EMISOR As String
        Dim numero_int_emisor, MUNIC_EMISOR, CODPOST_EMISOR, referencia_emisor, NUMABRECALLE, localidad_emisor, colonia_emisor As String
        Dim numero_ext_emisor, calle_emisor, eswebsat, nombre_emisor, serialemisor, NUMWEB, pañal, depto As String
        Dim rank As Object
        Dim seleccion, LocalPath As String
        Dim cont As Object
        Dim brasil, mexico, municipio, serial As String
        ' One-character buffer, so each FileGet at 9005 reads exactly one byte of a certificate
        ' file.
        Dim letra As String = New String(" "c, 1)
        Dim nexrank As Object
        Dim certi1, uno, criterio_dos As String
        Dim x2, conta, ex As Double
        Dim simpleSerial As String
        Dim rango, posicion_lectura As Double
        Dim OtraRespuesta, respuesta_cancel As Object
        Dim vgdo, regnom, regnoma As Double
        Dim cabur, bimestre1, bimestre, num_empleado As String
        Dim NODO As Object
        Dim elcfdi0 As New MSXML2.DOMDocument
        Dim elcfdi1 As New MSXML2.DOMDocument

        cont = New class1
        ' A new class1 is created only to test Conectado, and without a connection everything
        ' jumps straight to the cleanup at 8000.
        If cont.Conectado = True Then
            lblEstado.Text = "CONECTADO!"
        Else
            lblEstado.Text = "NO CONECTADO!"
        End If

        If lblEstado.Text = "CONECTADO!" Then
        Else
            GoTo 8000
        End If

5:
        LocalPath = CurDir()
        ' The MsgBox result is stored in a String and compared with CStr of each button value, so
        ' Yes selects production, No selects test mode and Cancel ends the handler.
        seleccion = MsgBox("Si=PRODUCCION No=PRUEBAS Cancelar=CANCELAR.", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation Or MsgBoxStyle.MsgBoxRight, "CANCELACION CFDI DE RECIBOS DE NOMINA")
        If seleccion = CStr(MsgBoxResult.Yes) Then
            produccion = True
        End If
        If seleccion = CStr(MsgBoxResult.No) Then
            produccion = False
        End If

        If seleccion = CStr(MsgBoxResult.Cancel) Then
            ' Cancel only closes any open files and skips the whole Else block.
            FileClose()
        Else
10:
            List2.Items.Clear()

            Dim certifi2, negocios, recibo, nowcant As String
            Dim Polk As String
            Dim asignacion As Double
            Dim sNombres As String()
            Dim timbrado_local, respuesta_envio1, respuesta_envio2 As String

            With List1
                rank = .SelectedIndex
                If .SelectedIndex > -1 Then
                    rank = .SelectedIndex
                    ' The last four characters of the selected List1 entry are the department
                    ' code; with no selection rank stays -1 and the department is empty.
                    numnom = Strings.Right(List1.Items.Item(rank), 4)
                End If
            End With

            If rank < 0 Then
                numnom = ""
            End If

            depto = numnom
            certifi2 = New String(" "c, 600)
            negocios = New String(" "c, 600)
            recibo = New String(" "c, 600)

            FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
            Input(1, num)
            FileClose(1)

            FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
            Input(1, fecha)
            FileClose(1)

            FileOpen(1, CurDir() & "\RECORD12.TXT", OpenMode.Input)
            Input(1, nextbimestre)
            FileClose(1)
            ' RECORD12 holds two six-character bounds, for example "AAAAAABBBBBB" gives bimestre
            ' "AAAAAA" and bimestre1 "BBBBBB"; the NOM scan at 2491 compares a rearranged date
            ' against them.
            bimestre = Strings.Left(nextbimestre, 6)
            bimestre1 = Strings.Right(nextbimestre, 6)

            ' Pads or truncates to exactly two characters so it can be compared with the
            ' two-character field at position 489 of each payroll record.
            fecha = Strings.Left(fecha & "  ", 2)

40:
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, NUMCIA)
            FileClose(1)
            ' The TIMILI value picks the provider branch later: "1", "2" and "3" each call a
            ' different routine, and any other value stops with a message.
            FileOpen(1, La400.Text & "TIMILI" & NUMCIA & ".TXT", OpenMode.Input)
            Input(1, respuesta)
            FileClose(1)

            nowcant = New String(" "c, 758)
            ' The CFCIA file holds one 758-byte issuer record, and the Mid calls below slice it at
            ' fixed offsets, so changing a field width shifts every field after it.
            FileOpen(1, La400.Text & "CFCIA" & NUMCIA & ".TXT", OpenMode.Random, , , 758)
            FileGet(1, nowcant, 1, True)
            pañal = Strings.Left(nowcant, 758)
            FileClose(1)
            NUMWEB = Mid(pañal, 1, 13)
            serialemisor = Mid(pañal, 14, 55)
            nombre_emisor = Mid(pañal, 69, 100)
            eswebsat = Mid(pañal, 169, 55)
            calle_emisor = Mid(pañal, 224, 10)
            numero_ext_emisor = Mid(pañal, 234, 10)
            colonia_emisor = Mid(pañal, 244, 55)
            localidad_emisor = Mid(pañal, 299, 35)
            NUMABRECALLE = Mid(pañal, 334, 55)
            referencia_emisor = Mid(pañal, 389, 35)
            CODPOST_EMISOR = Mid(pañal, 424, 35)
            MUNIC_EMISOR = Mid(pañal, 459, 35)
            numero_int_emisor = Mid(pañal, 494, 10)
            LUGEXPE_EMISOR = Mid(pañal, 504, 55) & colonia_emisor
            AVENPOST = Mid(pañal, 559, 55) & NUMABRECALLE
            ESTADO_EMISOR = Mid(pañal, 614, 35)
            PAIS_EMISOR = Mid(pañal, 649, 35)
            fednum = Mid(pañal, 684, 25)
            ELSOFTW = Mid(pañal, 709, 20)
            ELSOFT = Trim(ELSOFTW)
            CLAVEPAC = Mid(pañal, 729, 30)
            CLAVPAC = Trim(CLAVEPAC)
            ' If either the software field or the key field is blank, both are replaced by fixed
            ' fallback values.
            If Trim(ELSOFTW) = "" Or Trim(CLAVEPAC) = "" Then
                CLAVPAC = "soporte@soporte.example"
                ELSOFT = "PAC_PASSWORD"
            End If

200:
            ' A selected department overrides the period number: num is emptied, so the filter at
            ' 520 is skipped and the one at 540 applies.
            If depto = "" Then
            Else
                num = ""
                GoTo 270
            End If

210:
            ' Pads the period number to two digits, for example "7" becomes "07", to match
            ' positions 191–192 of a payroll record.
            num = Strings.Right("00" & num, 2)

270:
            Dim ReDimman(50) As String
            Dim certifika(100) As String
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, NUMCIA)
            FileClose(1)

            ' This handler stays active for the rest of the routine (through 11113, which first
            ' removes the duro513 marker once it is made), so any later run-time error also ends
            ' at the in-use message.
            On Error GoTo 11111

            Polk = New String(" "c, 5)
            Polk = "Error"

            ' Writes, deletes and renames a scratch file five times. Any file error here, for
            ' example from a folder locked by another session, jumps to 11111.
            For asignacion = 1 To 5
                FileOpen(1, La400.Text & "errorred" & NUMCIA & ".txt", OpenMode.Random, , , 5)
                FilePut(1, Polk, 1, True)
                FileClose(1)

                FileOpen(1, La400.Text & "errorred1" & NUMCIA & ".txt", OpenMode.Random, , , 5)
                FilePut(1, Polk, 1, True)
                FileClose(1)

                Kill(La400.Text & "errorred" & NUMCIA & ".txt")
                Rename(La400.Text & "errorred1" & NUMCIA & ".txt", La400.Text & "errorred" & NUMCIA & ".txt")
            Next asignacion

            FileClose()
            GoTo 1

11113:
            FileClose()
            If Dir(La400.Text & "duro513" & NUMCIA & ".txt") <> "" Then Kill(La400.Text & "duro513" & NUMCIA & ".txt")
11111:
            MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
            GoTo 11112

1:
            ' Waits while the duro513 marker exists. This routine creates the marker next and
            ' deletes it before finishing, or at 11113 on an error.
            If Dir(La400.Text & "duro513" & NUMCIA & ".txt") <> "" Then GoTo 1

            ' Creates the lock marker; from here on an error goes to 11113, which removes the
            ' marker before it shows the message.
            FileOpen(1, La400.Text & "duro513" & NUMCIA & ".txt", OpenMode.Output)
            PrintLine(1, 1)
            FileClose(1)
            On Error GoTo 11113

305:
            archivotra = "MSTNOM" & NUMCIA & ".TXT"

            FileOpen(1, La400.Text & "FEDIA" & NUMCIA & ".TXT", OpenMode.Input)
            Input(1, fedi)
            FileClose(1)

            conta = 0

310:
            ' The master file, read in 600-byte records starting at record cfdi9 at 940 to find
            ' the employee's row.
            FileOpen(2, La400.Text & archivotra, OpenMode.Random, , , 600)
            cfdi9 = 1
            regcertfd = 1
            regtfd = 1
            negocio = Space(3)
            ' The receipt file name is built from the last two characters of the FEDIA value, for
            ' example a value ending in "05" opens NOM05 plus the company number.
            FileOpen(6, La400.Text & "NOM" & Strings.Right(fedi, 2) & NUMCIA & ".TXT", OpenMode.Random, , , 600)
            regnom = 1
            regnoma = 1
            vgdo = 1

320:
            ' NOMAS is the payroll file being walked; registro is its current record and controll
            ' turns 1 once any record passes the filters.
            FileOpen(1, La400.Text & "NOMAS" & NUMCIA & ".TXT", OpenMode.Random, , , 600)
            registro = 1
            controll = 0
            regnoms = 1
            regcfd = 1

            ' With an empty NOMAS file all files are closed and control falls through to the
            ' summary, which reports zero of each.
            If LOF(1) / 600 = 0 Then
                FileClose()
            Else
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = CInt(LOF(1) / 600)
                ProgressBar1.Visible = True
                FileOpen(10, CurDir() & "\ERROR.TXT", OpenMode.Output)

330:
                format = "####,###.##"

480:
                ' Past the last record, the last employee group is still pending, so it is
                ' processed through 940 with estatus 2 unless no record ever matched.
                If registro > LOF(1) / 600 Then
                Else
                    GoTo 490
                End If
                ' No record passed the filters: the department is reported as not captured.
                If controll = 0 Then GoTo 3000
                ' folder = 1 keeps the "not captured" message at 3000 from showing.
                folder = 1
                estatus = 2
                GoTo 940

481:
                ' estatus 4 makes 2490 return to 482 after the final employee, which ends at 3000.
                indice = 0
                estatus = 4
                GoTo 1900

482:
                GoTo 3000

490:
                FileGet(1, negocios, registro, True)
                bandera = 1

520:
                ' A period number other than "" or "00" keeps only records whose positions 191–192
                ' equal num and whose positions 489–490 equal fecha.
                If num = "" Or num = "00" Then
                Else
530:
                    If Mid(negocios, 191, 2) = num And Mid(negocios, 489, 2) = fecha Then GoTo 560
                    GoTo 900
                End If

540:
                ' With a department selected, only records whose first four characters equal that
                ' code pass.
                If depto = "" Then
                Else
550:
                    If Strings.Left(negocios, 4) = depto Then GoTo 560
                    GoTo 900
                End If

560:
                ' control and pince start as Nothing, which compares equal to 0. After the first
                ' match control is 1, so pince is set on each later match.
                If control = 0 Then
                Else
570:
                    pince = 1
                End If

580:
                num_empleado = Mid(negocios, 1, 4)
                fecha_pago = Mid(negocios, 12, 6)
                ' The first matching record opens a group and does not trigger a cancellation.
                If pinto = 0 Then
                    pinto = 1
                    GoTo 890
                End If
                ' Consecutive records of the same employee only refresh the group at 890, so each
                ' employee is processed once, when a different employee appears or the file ends.
                If Strings.Left(negocios, 4) = victima Then GoTo 890
                folder = 1

760:
                ' A different employee closes the previous group: estatus 1 sends the master
                ' lookup back to 770 and then to processing.
                If control = 0 Or pince = 1 Then
                    estatus = 1
                    GoTo 940
                End If

770:
                indice = 0
780:
                estatus = 3
                GoTo 1900

890:
                ' Starts or refreshes the current group; victima is the employee to be processed
                ' next, and victimado is the six-character date used in the XML file pattern.
                victima = Mid(negocios, 1, 4)
                victimado = fecha_pago
                control = 1
                controll = 1
                restador = 0

900:
                ProgressBar1.Value = registro
                registro = registro + 1
                GoTo 480

940:
                ' The master scan resumes at cfdi9 and is never rewound, so an employee is found
                ' only if the master file lists employees in the same order as NOMAS. If no match
                ' turns up, processing still goes ahead through estatus.
                If cfdi9 > LOF(2) / 600 Then
                    pince = 0
                    If estatus = 2 Then GoTo 481
                    GoTo 770
                End If
                FileGet(2, certifi2, cfdi9, True)

970:
                If Strings.Left(certifi2, 4) = victima Then
                Else
                    GoTo 1060
                End If

980:
                ' Splits the address at the first "@", for example "user@gm" gives user "user" and
                ' domain "gm".
                correo = Trim(Mid(certifi2, 437, 35))
                dominio = ""
                usuario_correo = ""
                For posicion = 1 To Len(correo)
                    If Mid(correo, posicion, 1) = "@" Then
                        dominio = Strings.Right(correo, Len(correo) - posicion)
                        usuario_correo = Mid(correo, 1, posicion - 1)
                        Exit For
                    End If
                Next

981:
                If Strings.Left(dominio, 8) = "ventanas" Then
                    correo = usuario_correo & "@cliente-uno.example"
                End If
                If Strings.Left(dominio, 8) = "vidriera" Then
                    correo = usuario_correo & "@cliente-dos.example"
                End If
                If Strings.Left(dominio, 2) = "ho" Then
                    correo = usuario_correo & "@hotmail.com"
                End If
                If Strings.Left(dominio, 2) = "gm" Then
                    correo = usuario_correo & "@gmail.com"
                End If
                If Strings.Left(dominio, 3) = "tel" Then
                    correo = usuario_correo & "@telnormail.com"
                End If
                If Strings.Left(dominio, 3) = "pro" Then
                    correo = usuario_correo & "@prodigy.net.mx"
                End If
                If Strings.Left(dominio, 5) = "eninf" Then
                    correo = usuario_correo & "@eninfinitummail.com"
                End If

1050:
                ' With a match found, estatus picks the route: 1 goes to 770, which processes a
                ' finished group, and 2 goes to 481, which processes the last one.
                pince = 0
                If estatus = 1 Then GoTo 770
                If estatus = 2 Then GoTo 481

1060:
                cfdi9 = cfdi9 + 1
                GoTo 940

1900:
                ' Loads certificate text through the reader at 9000; rango tells 9030 where to
                ' resume, and each resume point copies the text from uno.
                certi1 = CurDir() & "\certi2.pem"
                rango = 16
                GoTo 9000

1901:
                criterio = uno
                x2 = 0
                uno = ""
                ' For provider "1" or "4", certificado.txt replaces the certi2.pem text in
                ' criterio.
                If Not (respuesta = "4" Or respuesta = "1") Then GoTo 1904
                certi1 = CurDir() & "\certificado.txt"
                rango = 17
                GoTo 9000

1903:
                criterio = uno
                x2 = 0
                uno = ""

1904:
                certi1 = CurDir() & "\md6f.pem"
                rango = 18
                GoTo 9000

1905:
                criterio_dos = uno
                x2 = 0
                uno = ""
                ' md6f.pem fills criterio_dos, and for provider "1" or "4" certific1.txt then
                ' replaces it.
                If respuesta <> "1" Then GoTo 1907
                certi1 = CurDir() & "\certific1.txt"
                rango = 19
                GoTo 9000

1906:
                criterio_dos = uno
                x2 = 0
                uno = ""

1907:
                If respuesta <> "4" Then GoTo 1910
                certi1 = CurDir() & "\certific1.txt"
                rango = 20
                GoTo 9000

1908:
                criterio_dos = uno
                x2 = 0
                uno = ""

1910:
                List4.Items.Clear()
                ListBox2.Items.Clear()

                ' The pattern joins the employee code, "_", any two characters, characters 5–6 and
                ' 3–4 of victimado and "_*.xml", so code "0123" with victimado "AABBCC" matches
                ' "0123_??CC-BB_*.xml".
                sNombres = System.IO.Directory.GetFiles(La400.Text & "RECCFD" & NUMCIA,
                                RTrim(victima) & "_??" & Strings.Right(victimado, 2) & "-" & Mid(victimado, 3, 2) & "_*.xml", System.IO.SearchOption.TopDirectoryOnly)

                For Each sFile As String In sNombres
                    ' Keeps only the file name by removing the folder path and its trailing
                    ' backslash.
                    ListBox2.Items.Add(Strings.Right(sFile, Len(sFile) - Len(La400.Text & "RECCFD" & NUMCIA) - 1))
                Next sFile

                If ListBox2.Items.Count > 0 Then
                    conta = ListBox2.Items.Count
                    For ex = 1 To conta
                        archivoxml = La400.Text & "RECCFD" & NUMCIA & "\" & ListBox2.Items(ex - 1)

                        ' Acknowledgement files themselves, and receipts that already have a
                        ' matching "_CANCEL.xml", are left out, so a receipt is not cancelled
                        ' twice.
                        If Strings.Right(archivoxml, 10) = "CANCEL.xml" Then
                        Else
                            If Dir(Strings.Left(archivoxml, Len(archivoxml) - 4) & "_CANCEL.xml") = "" Then
                                List4.Items.Add(ListBox2.Items(ex - 1))
                            End If
                        End If
19011:
                    Next ex

                    ' Only the first remaining receipt of the employee is sent in this run.
                    If List4.Items.Count > 0 Then
                        If Dir(La400.Text & "RECCFD" & NUMCIA & "\" & Strings.Left(List4.Items(0), Len(List4.Items(0)) - 4) & "_CANCEL.xml") <> "" Then
                            List2.Items.Add("COMPROBANTE CANCELADO EMPLEADO " & Mid(negocios, 1, 4))
                        Else
                            archivoxml = La400.Text & "RECCFD" & NUMCIA & "\" & List4.Items(0)
                            elcfdi1.resolveExternals = False
                            ' External references are not resolved, and the UUID is read from the
                            ' stamp node of the receipt.
                            elcfdi1.load(archivoxml)
                            simpleSerial = elcfdi1.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@UUID").text

                            ' RFCEMISOR takes the Comprobante version attribute in either case
                            ' spelling, and the capitalised form wins when both exist.
                            NODO = elcfdi1.selectSingleNode("cfdi:Comprobante/@version")
                            If NODO Is Nothing Then
                            Else
                                RFCEMISOR = NODO.Text
                            End If

                            NODO = elcfdi1.selectSingleNode("cfdi:Comprobante/@Version")
                            If NODO Is Nothing Then
                            Else
                                RFCEMISOR = NODO.Text
                            End If

                            NODO = elcfdi1.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Rfc")
                            If NODO Is Nothing Then
                            Else
                                RFCEMPLEADO = NODO.Text
                            End If

                            NODO = elcfdi1.selectSingleNode("cfdi:Comprobante/@Total")
                            If NODO Is Nothing Then
                            Else
                                TOTALPAGO = NODO.Text
                            End If

                            ' The full XML text of the receipt is passed to the provider routine.
                            nexrank = elcfdi1.xml

                            ' Each provider routine gets the issuer fields, the receipt, the UUID
                            ' and the production flag, and returns an array whose elements 1 to 6
                            ' are read below.
                            If respuesta = "2" Or respuesta = "3" Or respuesta = "1" Then
                                If respuesta = "3" Then
                                    abdu = candiv1(Trim(PAIS_EMISOR), Trim(fednum), nexrank, Trim(NUMWEB), Trim(simpleSerial), produccion)
                                End If
                                If respuesta = "2" Then
                                    abdu = canfink1(Trim(PAIS_EMISOR), Trim(fednum), nexrank, criterio, criterio_dos, Trim(NUMWEB), Trim(simpleSerial), produccion)
                                End If
                                If respuesta = "1" Then
                                    abdu = canbrar1(Trim(PAIS_EMISOR), Trim(fednum), nexrank, criterio, criterio_dos, Trim(NUMWEB), Trim(simpleSerial), Trim(ESTADO_EMISOR), Trim(RFCEMISOR), RFCEMPLEADO, TOTALPAGO, produccion)
                                End If
                            Else
                                MsgBox("!! La cancelacion no esta habilitada para este PAC. Debe hacer la cancelacion en SHCP.!!")
                                FileClose()
                                GoTo 7500
                            End If

                            ' Element 1 is the status code, and elements 2 and 3 are the
                            ' provider's reply texts.
                            timbrado_local = abdu(1)
                            respuesta_envio1 = abdu(2)
                            respuesta_envio2 = abdu(3)

                            If respuesta = "4" Then
                                mexico = ""
                                brasil = ""
                                municipio = ""
                                serial = ""
                                procesarRespuesta4(respuesta_envio2, mexico, municipio, brasil, serial)
                                If mexico = "True" Then
                                    timbrado_local = "200"
                                Else
                                    timbrado_local = brasil
                                End If
                                If municipio = "True" Then
                                    timbrado_local = "200"
                                Else
                                    timbrado_local = brasil
                                End If
                                respuesta_envio2 = serial
                            End If

                            If respuesta = "1" Then
                                ' For provider "1", a reply that is not empty, is not "Not Found"
                                ' and does not start with a positive number counts as success. For
                                ' example "<?x" gives Val 0 and status 200, while "205 ..." gives
                                ' status "205".
                                If Val(Strings.Left(respuesta_envio2, 3)) <= 0 And Trim(respuesta_envio2) <> "" And respuesta_envio1 <> "Not Found" Then
                                    timbrado_local = 200
                                Else
                                    timbrado_local = Strings.Left(respuesta_envio2, 3)
                                End If
                            End If

                            If respuesta = "2" Then
                                mexico = ""
                                brasil = ""
                                municipio = ""
                                serial = ""
                                ' For provider "2", the parsed code decides the result: "201"
                                ' means success and the reply becomes the parsed value in serial,
                                ' and any text ending in "No Encontrado" is shortened to that
                                ' phrase.
                                procesarRespuesta3(respuesta_envio2, mexico, brasil, serial)

                                If Strings.Right(mexico, 13) = "No Encontrado" Then
                                    mexico = "No Encontrado"
                                End If

                                If mexico = "201" Then
                                    timbrado_local = "200"
                                    respuesta_envio2 = serial
                                Else
                                    timbrado_local = mexico
                                End If
                            End If

                            ' For provider "3", a successful reply is replaced by a locally built
                            ' SOAP envelope holding the UUID and the current date and time, which
                            ' becomes the saved acknowledgement.
                            If respuesta = "3" And timbrado_local = "200" Then
                                respuesta_cancel = "<?xml version=""1.0"" encoding=""utf-8""?><soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:can=""http://diverza.com""><soapenv:Header/><soapenv:Body><can:cancel>" + simpleSerial + " Cancelado Satisfactoriamente " + DateString + TimeString + "</can:cancel></soapenv:Body></soapenv:Envelope>"
                                OtraRespuesta = respuesta_cancel
                                respuesta_envio2 = OtraRespuesta
                            End If

                            ' Success needs status "200" and a zero numeric value in element 4;
                            ' element 6 is shown in Label22.
                            If timbrado_local = "200" And Val(abdu(4)) = 0 Then
                                List2.Items.Add("CFDI cancelado Empleado no. " & victima)
                                Label22.Text = abdu(6)
                                total_tim = total_tim + 1

                                elcfdi0 = New MSXML2.DOMDocument
                                elcfdi0.resolveExternals = False
                                elcfdi0.loadXML(respuesta_envio2)
                                ' The acknowledgement is saved in production only, as the
                                ' receipt's name plus "_CANCEL.xml", and the filter at 452 relies
                                ' on that name in later runs.
                                If produccion = True Then elcfdi0.save(La400.Text & "RECCFD" & NUMCIA & "\" & Strings.Left(List4.Items(0), Len(List4.Items(0)) - 4) & "_CANCEL.xml")

                                ' In test mode neither the acknowledgement is saved nor the
                                ' payroll file unmarked.
                                If produccion = True Then
                                Else
                                    GoTo 2496
                                End If

2491:
                                ' Scans the receipt file from vgdo, which is never rewound, and
                                ' stops at its end or at the first record of a higher employee
                                ' code, so the file must be sorted by employee.
                                If vgdo > LOF(6) / 600 Then GoTo 2496
                                FileGet(6, recibo, vgdo, True)
                                ' Reorders characters 12–17 so the string comparison works, for
                                ' example "ABCDEF" becomes "EFCDAB", which is then checked against
                                ' bimestre and bimestre1.
                                cabur = Mid(recibo, 16, 2) & Mid(recibo, 14, 2) & Mid(recibo, 12, 2)
                                If Strings.Left(recibo, 4) > victima Then GoTo 2496
                                If Strings.Left(recibo, 4) = victima And (cabur >= bimestre And cabur <= bimestre1) Then
                                Else
                                    GoTo 2495
                                End If

2492:
                                ' Blanks position 499 of each matching record. The file is closed
                                ' and reopened after each write so that later reads see the
                                ' change.
                                Mid(recibo, 499, 1) = " "
                                FilePut(6, recibo, CInt(vgdo), True)
                                FileClose(6)
                                FileOpen(6, La400.Text & "NOM" & Strings.Right(fedi, 2) & NUMCIA & ".TXT", OpenMode.Random, , , 600)

2495:
                                vgdo = vgdo + 1
                                GoTo 2491

2496:
                            Else
                                ' Failures are counted and also written to ERROR.TXT, with element
                                ' 5 of the result for provider "1" and the status code for the
                                ' others.
                                List2.Items.Add("Error CFDI: " & timbrado_local & " Empleado no. " & victima)
                                total_ine = total_ine + 1
                                If respuesta = 1 Then
                                    PrintLine(10, abdu(5) & " Empleado no. " & victima)
                                Else
                                    PrintLine(10, timbrado_local & " Empleado no. " & victima)
                                End If
                            End If
                        End If
                    End If
                End If

2485:
2490:
                ' Returns to the caller: estatus 3 goes back to 890 to start the new employee's
                ' group, and estatus 4 goes on to the finish at 482.
                FileClose(7)
                FileClose(9)
                If estatus = 3 Then GoTo 890
                If estatus = 4 Then GoTo 482

3000:
                ' folder stays Nothing (equal to 0) only when no record passed the filters.
                If folder = 0 Then
                Else
                    GoTo 6000
                End If

5490:
                ' Reloads the form through duro51_LOAD1 after the message.
                MsgBox("El Departamento " & num & " no se ha capturado")
                FileClose()
                duro51_LOAD1(Me, New EventArgs())
                GoTo 6000

9000:
                ' Reads the file one byte per record into uno; x2 marks that the first byte has
                ' been taken.
                FileOpen(7, certi1, OpenMode.Random, , , 1)
                posicion_lectura = 1
                x2 = 0
                uno = ""

9005:
                If posicion_lectura > LOF(7) / 1 Then
                    FileClose(7)
                    GoTo 9030
                End If
                FileGet(7, letra, posicion_lectura, True)
                For ex = 1 To Len(letra)
                    ' For provider "1", CR and LF after the first byte are dropped, so "AB\r\nCD"
                    ' becomes "ABCD"; the other providers keep the text as it is.
                    If x2 = 0 Then
                        x2 = 1
                    Else
                        If respuesta = "1" Then
                            If Mid(letra, ex, 1) = vbLf Then GoTo 9020
                            If Mid(letra, ex, 1) = vbCr Then GoTo 9020
                        End If
                    End If
9010:
                    uno = uno & Mid(letra, ex, 1)
9020:
                Next ex
                posicion_lectura = posicion_lectura + 1
                GoTo 9005

9030:
                ' Returns to the resume point that matches the file just read.
                If rango = 16 Then GoTo 1901
                If rango = 17 Then GoTo 1903
                If rango = 18 Then GoTo 1905
                If rango = 19 Then GoTo 1906
                If rango = 20 Then GoTo 1908
            End If

6000:
            FileClose()
7000:
            List2.Items.Add("Cancelados    = " & Str(total_tim))
            List2.Items.Add("No Cancelados = " & Str(total_ine))

            ProgressBar1.Visible = False

            ' If any cancellation failed, RECORD1 gets the value 14 and the duro63 dialog opens.
            If total_ine > 0 Then
                FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
                PrintLine(1, 14)
                FileClose(1)
                My.Forms.duro63.ShowDialog()
            End If

7500:
            FileClose()

            ' Removes the lock marker so other sessions waiting at label 1 can continue.
            If Dir(La400.Text & "duro513" & NUMCIA & ".txt") <> "" Then
                Kill(La400.Text & "duro513" & NUMCIA & ".txt")
            End If

11112:
            ' Reached after a normal finish and after the in-use message; the three buttons are
            ' disabled in both cases.
            command17.Enabled = False
            Command19.Enabled = False
            Command21.Enabled = False
        End If

8000:
        ' Shared exit for the not-connected, cancelled and finished paths.
        FileClose()
        ProgressBar1.Visible = False
    End Sub

End Class
