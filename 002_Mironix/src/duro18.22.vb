' Cancels stamped payroll receipt XML files for the employees whose movement records match the
' chosen department or employee. The handler checks the connection, asks for the production or
' test service, reads issuer data from a fixed-width company record and takes a per-company marker
' file as a lock. It then walks the 600-byte movement records, finds each employee's master
' record, loads the certificate and key text, and picks the employee's first receipt that has no
' _CANCEL companion. That receipt's UUID goes to the service routine selected by pacType. Control
' moves by GoTo labels, including a file reader at 9000 that jumps back according to returnPoint.
' Results are counted in List2, and failures are logged to ERROR.TXT and shown in duro63.
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub Command24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command24.Click
        Dim charPos, recordFound, searchMaster, employeeDone As Object
        Dim companyCode, departmentKey, departmentCode, selectedEmployee As String
        Dim production As Object
        Dim pacType, certificateText As String
        Dim failedCount, cancelledCount As Double
        Dim cfdiVersion, receiverRfc, cfdiTotal As String
        Dim response() As String
        TopMost = False
        Dim xmlPath, emailUser, emailDomain, email As String
        Dim sumTotal As Double
        Dim employeeNumber As String
        Dim lineIndex, pageIndex As Object
        Dim numberFormat As String
        Dim pageNo, sheetNo, hasEmployee, recordNo As Object
        Dim blanks As String
        Dim column, row, masterRecordNo As Object
        Dim masterFileName, cfdiPassword, passwordField, cfdiUser, userField, computerPhone, exteriorNumber, interiorNumber, validMunicipality, validState, cfdiStatus, tradeName2, tradeName1, fiscalName, municipalityCode, countryCode, stateCode, phone, postalCode, neighborhood, address, issuerName, issuerRfc, companyRecord, employeeFilter As String
        Dim selectedIndex As Object
        Dim answer, currentDir As String
        Dim connection As Object
        Dim endDate, startDate, century, endRaw, startRaw, errorCode, statusCode, statusFlag, acknowledgment As String
        Dim charBuffer As String = New String(" "c, 1)
        Dim xmlText As Object
        Dim filePath, fileText, keyText As String
        Dim firstCharRead, fileCount, index As Double
        Dim uuid As String
        Dim returnPoint, byteNo As Double
        Dim node, cancelXml, envelope As Object
        Dim cancelDoc As MSXML2.DOMDocument
        cancelDoc = New MSXML2.DOMDocument
        Dim xmlDoc As MSXML2.DOMDocument
        xmlDoc = New MSXML2.DOMDocument
        connection = New class1
        ' class1 is created only to read Conectado. The label text it sets then decides whether to
        ' go on, and without a connection control jumps to 8000, which only closes files and hides
        ' the progress bar.
        If connection.Conectado = True Then
            lblEstado.Text = "CONECTADO!"
        Else
            lblEstado.Text = "NO CONECTADO!"
        End If
        If lblEstado.Text = "CONECTADO!" Then
        Else
            GoTo 8000
        End If
5:
        currentDir = CurDir()
        ' answer holds the MsgBoxResult number as text, hence the CStr comparisons. production is
        ' passed to every service routine and also decides whether the _CANCEL file is saved and
        ' the movement record rewritten.
        answer = MsgBox("Si=PRODUCCION No=PRUEBAS Cancelar=CANCELAR.", vbYesNoCancel + vbExclamation + vbMsgBoxRight, "CANCELACION CFDI DE RECIBOS DE NOMINA")
        If answer = CStr(vbYes) Then
            production = True
        End If
        If answer = CStr(vbNo) Then
            production = False
        End If
        If answer = CStr(vbCancel) Then
            FileClose()
            ' At this point no marker file exists yet, so the cleanup at 11112/8000 has nothing to
            ' remove.
            GoTo 11112
        End If
10:
        List2.Items.Clear()
        Dim masterRecord, movementRecord, companyBuffer As String
        Dim resultCode, resultMessage, resultXml As String
        With List1
            ' SelectedIndex is -1 with no selection, which makes the check below empty the filter
            ' so every employee is processed.
            selectedIndex = .SelectedIndex
            If .SelectedIndex > -1 Then
                selectedIndex = .SelectedIndex
                ' The employee number is taken as the last 4 characters of the List1 entry and
                ' later compared with the first 4 characters of each movement record.
                selectedEmployee = Strings.Right(List1.Items(selectedIndex), 4)
            End If
        End With
        If selectedIndex < 0 Then
            selectedEmployee = ""
        End If
        employeeFilter = selectedEmployee

        masterRecord = New String(" "c, 600)
        movementRecord = New String(" "c, 600)
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, departmentCode)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, departmentKey)
        FileClose(1)
        ' Pads or cuts the key to exactly 2 characters, e.g. "5" becomes "5 ", to match columns
        ' 489-490 of the movement record.
        departmentKey = Strings.Left(departmentKey & "  ", 2)
40:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, companyCode)
        FileClose(1)
        ' La400.Text is concatenated directly with file names, so it must already end with a path
        ' separator. pacType selects the cancellation service, and only "1", "2" and "3" reach a
        ' service call below.
        FileOpen(1, La400.Text & "TIMILI" & companyCode & ".TXT", OpenMode.Input)
        Input(1, pacType)
        FileClose(1)

        companyBuffer = New String(" "c, 758)
        FileOpen(1, La400.Text & "CFCIA" & companyCode & ".TXT", OpenMode.Random, , , 758)
        ' Only record 1 of the 758-byte company file is read; the Mid offsets below slice its
        ' fixed-width fields.
        FileGet(1, companyBuffer, 1, True)
        companyRecord = Strings.Left(companyBuffer, 758)
        FileClose(1)

        issuerRfc = Mid(companyRecord, 1, 13) 'RFC EMISOR
        issuerName = Mid(companyRecord, 14, 55)  'NOMBRE EMISOR
        address = Mid(companyRecord, 69, 100)  'DIRECCION
        neighborhood = Mid(companyRecord, 169, 55)  'COLONIA
        postalCode = Mid(companyRecord, 224, 10)  'CP
        phone = Mid(companyRecord, 234, 10)  'TELEFONO
        stateCode = Mid(companyRecord, 244, 55)  'CVE ESTADO
        countryCode = Mid(companyRecord, 299, 35)  'CVE PAIS
        municipalityCode = Mid(companyRecord, 334, 55)  'CVE MUNICIPIO
        fiscalName = Mid(companyRecord, 389, 35) 'NOM FISCAL
        tradeName1 = Mid(companyRecord, 424, 35) 'NOM COMER UNO
        tradeName2 = Mid(companyRecord, 459, 35) 'NOM COMER DOS
        cfdiStatus = Mid(companyRecord, 494, 10)  'STATUS CFDI
        validState = Mid(companyRecord, 504, 55) & stateCode   ' ESTADO VALIDO
        validMunicipality = Mid(companyRecord, 559, 55) & municipalityCode ' MUNICIPIO valido
        interiorNumber = Mid(companyRecord, 614, 35) 'DIR NUMERO INTERIOR MATRIZ
        exteriorNumber = Mid(companyRecord, 649, 35) 'DIR NUMERO EXTERIOR MATRIZ
        computerPhone = Mid(companyRecord, 684, 25) 'TELEFONO EQUIPO COMPUTO
        userField = Mid(companyRecord, 709, 20) 'USUARIO CFDI
        cfdiUser = Trim(userField)
        passwordField = Mid(companyRecord, 729, 30) 'PASS CD 1
        cfdiPassword = Trim(passwordField)
        If Trim(userField) = "" Or Trim(passwordField) = "" Then
            cfdiPassword = "soporte@soporte-cfdi.example"
            cfdiUser = "PASSWORD_PLACEHOLDER"
        End If
200:
        ' Selecting an employee clears the department filter, so the two filters never apply
        ' together.
        If employeeFilter = "" Then
        Else
            departmentCode = ""
            GoTo 270
        End If
210:
        ' Left-pads to two digits, e.g. "7" becomes "07" and "" becomes "00"; "00" means no
        ' department filter at 214.
        departmentCode = Strings.Right("00" & departmentCode, 2)
270:
        Dim sfSSN(50), fname(100) As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, companyCode)
        FileClose(1)

        ' This handler stays active for the rest of the procedure (through 11113, which first
        ' removes the duro183 marker once it is made). Any later runtime error, such as a receipt
        ' without a UUID at 395, also ends at 11111 with the "another user" message.
        On Error GoTo 11111
        Dim sfStr1 As String
        Dim sfX As Double
        sfStr1 = New String(" "c, 5)
        sfStr1 = "Error"
        sfX = 1

        ' Each pass writes "Error" into one 5-byte file, writes a second copy, deletes the first
        ' and renames the copy into its place, five times. Any I/O failure here jumps to 11111
        ' under the handler above.
        Do
            FileOpen(1, La400.Text & "errorred" & companyCode & ".txt", OpenMode.Random, , , 5)
            FilePut(1, sfStr1, 1, True)
            FileClose(1)

            FileOpen(1, La400.Text & "errorred1" & companyCode & ".txt", OpenMode.Random, , , 5)
            FilePut(1, sfStr1, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & companyCode & ".txt")

            Rename(La400.Text & "errorred1" & companyCode & ".txt", La400.Text & "errorred" & companyCode & ".txt")

            sfX = sfX + 1
        Loop Until sfX > 5
        FileClose()
        ' Skips the error exits below and goes to the wait loop for the lock marker.
        GoTo 1
11113:
        ' Closing every channel first leaves no open handle on files in the company folder before
        ' the marker is deleted; control then falls into the 11111 message and the 11112 cleanup.
        FileClose()
        If Dir(La400.Text & "duro183" & companyCode & ".txt") <> "" Then Kill(La400.Text & "duro183" & companyCode & ".txt")
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
1:
        ' Waits with no timeout while the duro183 marker exists. The marker is created just below
        ' and removed at 7500 on the normal exit path, or at 11113 on an error.
        If Dir(La400.Text & "duro183" & companyCode & ".txt") <> "" Then
            GoTo 1
        End If
        ' Writing this marker makes other instances working on the same company wait in the loop
        ' above until it is removed.
        FileOpen(1, La400.Text & "duro183" & companyCode & ".txt", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113

        '-------------------------------------------DEFINIENDO LAS VARIABLES------------------------------------------------
305:
        masterFileName = "MSTNOM" & companyCode & ".TXT"
310:
        FileOpen(2, La400.Text & masterFileName, OpenMode.Random, , , 600)
        masterRecordNo = 1
        row = 1
        column = 1
        blanks = Space(3)
        '-----------------------------------------------------------------------------------
320:
        FileOpen(1, La400.Text & "MOVNOM" & companyCode & ".TXT", OpenMode.Random, , , 600)
        recordNo = 1
        hasEmployee = 0
        sheetNo = 1
        pageNo = 1
        ProgressBar1.Minimum = 0
        ' The record count is the file length over the record size, e.g. 60,000 bytes gives 100;
        ' 254 sets Value to recordNo, which stays within this range.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True
        ' Output mode truncates ERROR.TXT, so it holds only this run's failures, one line per
        ' receipt that could not be cancelled.
        FileOpen(10, CurDir() & "\ERROR.TXT", OpenMode.Output)
330:
        numberFormat = "####,###.##"
480:
        ' Loop head over the movement records; passing the last record ends the scan at 3000.
        If recordNo > LOF(1) / 600 Then
            GoTo 3000
        End If
490:
        FileGet(1, movementRecord, recordNo, True)
        pageIndex = 1
520:
        If departmentCode = "" Or departmentCode = "00" Then
        Else
530:
            ' With a department filter, a record matches only when columns 191-192 equal the
            ' department code and columns 489-490 equal the key; otherwise it is skipped at 900.
            If Mid(movementRecord, 191, 2) = departmentCode And Mid(movementRecord, 489, 2) = departmentKey Then
                GoTo 560
            End If
            GoTo 900
        End If
540:
        If employeeFilter = "" Then
        Else
550:
            If Strings.Left(movementRecord, 4) = employeeFilter Then
                GoTo 560
            End If
            GoTo 900
        End If
560:
        ' employeeDone is an Object that starts as Nothing, which compares equal to 0. After 890
        ' sets it to 1, searchMaster becomes 1, so the master search at 940 runs for every
        ' matching record.
        If employeeDone = 0 Then
        Else
570:
            searchMaster = 1
        End If
580:
        ' Marks that at least one movement record passed the filters; 3000 uses this to tell an
        ' empty department from a finished run.
        recordFound = 1
760:
        If employeeDone = 0 Or searchMaster = 1 Then
            masterRecordNo = 1
            GoTo 940
        End If
770:
        lineIndex = 0
780:
        ' Every matching record goes on to load certificate and key text and then attempt its
        ' cancellation.
        GoTo 1900
890:
        ' Reached through 2486 after each processed record, whether or not a cancellation was
        ' attempted, then falls into 900 to advance to the next record.
        employeeNumber = Mid(movementRecord, 1, 4)
        employeeDone = 1
        hasEmployee = 1
        sumTotal = 0
900:
        ProgressBar1.Value = recordNo
        recordNo = recordNo + 1
        GoTo 480
940:
        ' masterRecordNo is set to 1 before each search, so the movement records may be in any
        ' order. When no master record matches, the last one read stays in masterRecord, so the
        ' receipts are looked up under the movement's own key.
        If masterRecordNo > LOF(2) / 600 Then
            ' Without a matching master record, processing still goes on to the cancellation step.
            searchMaster = 0
            GoTo 770
        End If
        FileGet(2, masterRecord, masterRecordNo, True)
970:
        ' Master and movement records match on their first 4 characters, the employee number.
        If Strings.Left(masterRecord, 4) = Strings.Left(movementRecord, 4) Then
        Else
            GoTo 1060
        End If
980:
        email = Trim(Mid(masterRecord, 437, 35))
        emailDomain = ""
        emailUser = ""
        For charPos = 1 To Len(email)
            If Mid(email, charPos, 1) = "@" Then
                emailDomain = Strings.Right(email, Len(email) - charPos)
                emailUser = Mid(email, 1, charPos - 1)
                Exit For
            End If
        Next
981:
        ' Known short domain prefixes, 2 to 8 characters long, are replaced by a full domain while
        ' the user part is kept.
        If Strings.Left(emailDomain, 8) = "ventanas" Then
            email = emailUser & "@clienteuno.example"
        End If
        If Strings.Left(emailDomain, 8) = "vidriera" Then
            email = emailUser & "@clientedos.example"
        End If
        If Strings.Left(emailDomain, 2) = "ho" Then
            email = emailUser & "@hotmail.com"
        End If
        If Strings.Left(emailDomain, 2) = "gm" Then
            email = emailUser & "@gmail.com"
        End If
        If Strings.Left(emailDomain, 3) = "tel" Then
            email = emailUser & "@telnormail.com"
        End If
        If Strings.Left(emailDomain, 3) = "pro" Then
            email = emailUser & "@prodigy.net.mx"
        End If
        If Strings.Left(emailDomain, 5) = "eninf" Then
            email = emailUser & "@eninfinitummail.com"
        End If
1050:
        ' Master record found, so the search is cleared before going on to the cancellation step.
        searchMaster = 0
        GoTo 770
1060:
        masterRecordNo = masterRecordNo + 1
        GoTo 940
1900:
        filePath = CurDir() & "\certi2.pem"
        ' Works like a subroutine call: 9000 reads filePath into fileText, and 9030 jumps back to
        ' the label matching returnPoint, here CerRead.
        returnPoint = 6
        GoTo 9000
CerRead:
        certificateText = fileText
        firstCharRead = 0
        fileText = ""
        ' For pacType "1" and "4", the text of certificado.txt replaces the certificate text just
        ' read.
        If Not (pacType = "4" Or pacType = "1") Then
            GoTo KeyFile
        End If
        filePath = CurDir() & "\certificado.txt"
        returnPoint = 7
        GoTo 9000
CerRead2:
        certificateText = fileText
        firstCharRead = 0
        fileText = ""
KeyFile:
        filePath = CurDir() & "\md6f.pem"
        returnPoint = 8
        GoTo 9000
KeyRead:
        keyText = fileText
        firstCharRead = 0
        fileText = ""
        ' For pacType "1" and "4", certific1.txt replaces the key text just read from md6f.pem.
        If pacType <> "1" Then
            GoTo Pac4Key
        End If
        filePath = CurDir() & "\certific1.txt"
        returnPoint = 9
        GoTo 9000
KeyRead2:
        keyText = fileText
        firstCharRead = 0
        fileText = ""
Pac4Key:
        If pacType <> "4" Then
            GoTo PeriodDates
        End If
        filePath = CurDir() & "\certific1.txt"
        returnPoint = 10
        GoTo 9000
KeyRead3:
        keyText = fileText
        firstCharRead = 0
        fileText = ""
PeriodDates:
        ' Both dates are DDMMYY in the movement record, e.g. "150324" becomes "2024-03-15". The
        ' century is set by the end date's year (above "25" gives "19") and used for both dates.
        startRaw = Mid(movementRecord, 6, 6)
        endRaw = Mid(movementRecord, 12, 6)
        If Not Strings.Right(startRaw, 2) > "25" Then
            century = "20"
        Else
            century = "19"
        End If
        If Not Strings.Right(endRaw, 2) > "25" Then
            century = "20"
        Else
            century = "19"
        End If
        startDate = century & Strings.Right(startRaw, 2) & "-" & Mid(startRaw, 3, 2) & "-" & Strings.Left(startRaw, 2)
        endDate = century & Strings.Right(endRaw, 2) & "-" & Mid(endRaw, 3, 2) & "-" & Strings.Left(endRaw, 2)
        List3.Items.Clear()
        ListBox2.Items.Clear()
        Dim strFile() As String
        ' Looks only in the company's RECCFD folder for names built from the right-trimmed
        ' employee number, "_", Text3 and Text4, then "_*.xml". For example, employee "12  " with
        ' "01" and "2024" gives "12_012024_*.xml".
        strFile = System.IO.Directory.GetFiles(La400.Text & "RECCFD" & companyCode, RTrim(Strings.Left(movementRecord, 4)) & "_" & Text3.Text & Text4.Text & "_*.xml", IO.SearchOption.TopDirectoryOnly)
        Dim file As String
        For Each file In strFile
            ' Stores each name relative to the folder by dropping the folder path and its
            ' separator.
            ListBox2.Items.Add(Strings.Right(file, Len(file) - Len(La400.Text & "RECCFD" & companyCode) - 1))
        Next

        If ListBox2.Items.Count > 0 Then
            fileCount = ListBox2.Items.Count
            For index = 1 To fileCount
                xmlPath = La400.Text & "RECCFD" & companyCode & "\" & ListBox2.Items(index - 1)
                ' _CANCEL files themselves and receipts that already have a _CANCEL companion are
                ' left out, so List3 holds only receipts still open.
                If (Strings.Right(xmlPath, 10)) = "CANCEL.xml" Then
                Else
                    If Dir(Strings.Left(xmlPath, Len(xmlPath) - 4) & "_CANCEL.xml") <> "" Then
                        GoTo 19011
                    End If
                    List3.Items.Add(ListBox2.Items(index - 1))
                End If
19011:
            Next
            If List3.Items.Count > 0 Then
            Else
                ' No open receipt for this employee, so nothing is sent and the record is simply
                ' marked as done.
                GoTo 2486
            End If

            If Dir(La400.Text & "RECCFD" & companyCode & "\" & Strings.Left(List3.Items.Item(0), Len(List3.Items.Item(0)) - 4) & "_CANCEL.xml") <> "" Then
                List2.Items.Add("COMPROBANTE CANCELADO EMPLEADO " & Mid(movementRecord, 1, 4))
            Else
                ' Only the first open receipt in List3 is cancelled for each movement record.
                xmlPath = La400.Text & "RECCFD" & companyCode & "\" & List3.Items.Item(0)
                xmlDoc.load(xmlPath)
                uuid = xmlDoc.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@UUID").text
                ' Both "version" and "Version" are tried, and the later one wins. If neither is
                ' present, cfdiVersion keeps the previous receipt's value, because it is never
                ' reset.
                node = xmlDoc.selectSingleNode("cfdi:Comprobante/@version")
                If node Is Nothing Then
                Else
                    cfdiVersion = node.Text
                End If
                node = xmlDoc.selectSingleNode("cfdi:Comprobante/@Version")
                If node Is Nothing Then
                Else
                    cfdiVersion = node.Text
                End If
                node = xmlDoc.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Rfc")
                If node Is Nothing Then
                Else
                    receiverRfc = node.Text
                End If
                node = xmlDoc.selectSingleNode("cfdi:Comprobante/@Total")
                If node Is Nothing Then
                Else
                    cfdiTotal = node.Text
                End If
                xmlText = xmlDoc.xml
                ' Each service routine returns a string array read at indexes 1 to 6 below.
                ' pacType "3" needs no certificate or key, while "1" also gets the interior
                ' number, version, receiver RFC and total.
                If pacType = "2" Or pacType = "3" Or pacType = "1" Then
                    If pacType = "3" Then
                        response = candiv1(Trim(exteriorNumber), Trim(computerPhone), xmlText, Trim(issuerRfc), Trim(uuid), production)
                    End If
                    If pacType = "2" Then
                        response = canfink1(Trim(exteriorNumber), Trim(computerPhone), xmlText, certificateText, keyText, Trim(issuerRfc), Trim(uuid), production)
                    End If
                    If pacType = "1" Then
                        response = canbrar1(Trim(exteriorNumber), Trim(computerPhone), xmlText, certificateText, keyText, Trim(issuerRfc), Trim(uuid), Trim(interiorNumber), Trim(cfdiVersion), receiverRfc, cfdiTotal, production)
                    End If
                Else
                    MsgBox("!! La cancelacion no esta habilitada para este PAC. Debe hacer la cancelacion en SHCP.!!")
                    FileClose()
                    ' Going to 7500 rather than 8000 makes sure the lock marker is removed.
                    GoTo 7500
                End If
                ' Indexes 1 to 3 hold the code, message and response XML; index 0 is not used.
                resultCode = response(1)
                resultMessage = response(2)
                resultXml = response(3)
                If pacType = "4" Then
                    statusCode = ""
                    errorCode = ""
                    statusFlag = ""
                    acknowledgment = ""
                    Call procesarRespuesta4(resultXml, statusCode, statusFlag, errorCode, acknowledgment)
                    If statusCode = "True" Then
                        resultCode = "200"
                    Else
                        resultCode = errorCode
                    End If
                    If statusFlag = "True" Then
                        resultCode = "200"
                    Else
                        resultCode = errorCode
                    End If
                    resultXml = acknowledgment
                Else

                End If
                If pacType = "1" Then
                    ' pacType "1" counts as success when the XML is not blank, does not start with
                    ' a positive number and the message is not "Not Found". For example,
                    ' "<?xml..." gives Val 0, so the result is "200", while "205 ..." keeps "205".
                    If Val(Strings.Left(resultXml, 3)) <= 0 And Trim(resultXml) <> "" And resultMessage <> "Not Found" Then
                        resultCode = 200
                    Else
                        resultCode = Strings.Left(resultXml, 3)
                    End If
                Else

                End If
                If pacType = "2" Then
                    statusCode = ""
                    errorCode = ""
                    statusFlag = ""
                    acknowledgment = ""
                    ' procesarRespuesta3 fills statusCode, errorCode and acknowledgment by
                    ' reference; status "201" is treated as success and the acknowledgment becomes
                    ' the XML to save.
                    Call procesarRespuesta3(resultXml, statusCode, errorCode, acknowledgment)

                    ' Any status ending in "No Encontrado" is reduced to that text, so it is
                    ' logged without its prefix.
                    If Strings.Right(statusCode, 13) = "No Encontrado" Then
                        statusCode = "No Encontrado"
                    End If
                    If statusCode = "201" Then
                        resultCode = "200"
                        resultXml = acknowledgment
                    Else
                        resultCode = statusCode
                    End If
                Else

                End If
                If pacType = "3" And resultCode = "200" Then
                    ' For pacType "3", the XML saved as the _CANCEL file is this envelope built
                    ' from the UUID and the current date and time, not the service response.
                    envelope = "<?xml version=" + Chr(34) + "1.0" + Chr(34) + " encoding=" + Chr(34) + "utf-8" + Chr(34) + "?>" + _
                             "<soapenv:Envelope xmlns:soapenv=" + Chr(34) + "http://schemas.xmlsoap.org/soap/envelope/" + Chr(34) + " xmlns:can=" + Chr(34) + "http://diverza.com" + Chr(34) + ">" + _
                             "<soapenv:Header/>" + _
                             "<soapenv:Body>" + _
                             "<can:cancel>" + uuid + " Cancelado Satisfactoriamente " + DateString() + TimeString() + "</can:cancel>" + _
                             "</soapenv:Body>" + _
                             "</soapenv:Envelope>"
                    cancelXml = envelope
                    resultXml = cancelXml
                Else

                End If
                ' Success also needs response(4) to be 0 when read by Val; non-numeric text also
                ' gives 0.
                If resultCode = "200" And Val(response(4)) = 0 Then
                    ' cancelado recibo
                    List2.Items.Add("CFDI cancelado Empleado no. " & Mid(movementRecord, 1, 4))
                    Label22.Text = response(6)
                    cancelledCount = cancelledCount + 1
                    cancelDoc = New MSXML2.DOMDocument
                    cancelDoc.loadXML(resultXml)
                    ' The _CANCEL.xml companion is what later runs check at 378 to treat the
                    ' receipt as cancelled, so only a cancellation by the production service keeps it.
                    If production = True Then cancelDoc.save(La400.Text & "RECCFD" & companyCode & "\" & Strings.Left(List3.Items.Item(0), Len(List3.Items.Item(0)) - 4) & "_CANCEL.xml")
                    If production = True Then
                        ' Blanks column 499 and writes the record back at its own position.
                        ' Closing flushes the write, and reopening on channel 1 with the same
                        ' 600-byte length lets the scan go on from recordNo.
                        Mid(movementRecord, 499, 1) = " "
                        FilePut(1, movementRecord, CInt(recordNo), True)
                        FileClose(1)
                        FileOpen(1, La400.Text & "MOVNOM" & companyCode & ".TXT", OpenMode.Random, , , 600)
                    End If
                Else
                    List2.Items.Add("Error CFDI: " & resultCode & " Empleado no. " & Mid(movementRecord, 1, 4))
                    failedCount = failedCount + 1
                    ' pacType "1" logs the detail text from response(5); the other services log
                    ' the result code.
                    If pacType = 1 Then
                        PrintLine(10, response(5) & " Empleado no. " & Mid(movementRecord, 1, 4))
                    Else
                        PrintLine(10, resultCode & " Empleado no. " & Mid(movementRecord, 1, 4))
                    End If
                End If
2485:
            End If
        End If
2486:
        ' Closes the certificate reader's channel so 9000 can reopen it for the next employee.
        FileClose(7)
        FileClose(9)
        GoTo 890
3000:
        ' No record matched the filters, so the department is reported as not captured and the
        ' form is reloaded through duro18_LOAD1 before the summary.
        If recordFound = 0 Then
        Else
            GoTo 6000
        End If
5490:
        MsgBox("El Departamento " & departmentCode & " no se ha capturado")
        FileClose()
        duro18_LOAD1(Me, New System.EventArgs())
        GoTo 6000
9000:
        ' Reads the file one byte per record into the 1-character buffer; LOF(7) is the byte
        ' count.
        FileOpen(7, filePath, OpenMode.Random, , , 1)
        byteNo = 1
        firstCharRead = 0
        fileText = ""
9005:
        If byteNo > LOF(7) / 1 Then
            FileClose(7)
            GoTo 9030
        End If
        FileGet(7, charBuffer, byteNo, True)
        For index = 1 To Len(charBuffer)
            ' The first byte of every file is always dropped. For pacType "1", CR and LF are also
            ' dropped, so "xAB\r\nC" becomes "ABC".
            If firstCharRead = 0 Then
                firstCharRead = 1
            Else
                If pacType = "1" Then
                    If Mid(charBuffer, index, 1) = vbLf Then
                        GoTo 9020
                    End If
                    If Mid(charBuffer, index, 1) = vbCr Then
                        GoTo 9020
                    End If
                Else

                End If
            End If
9010:
            fileText &= Mid(charBuffer, index, 1)
9020:
        Next
        byteNo = byteNo + 1
        GoTo 9005
9030:
        ' Returns to the caller's label; returnPoint is only ever set to 6 through 10.
        If returnPoint = 6 Then
            GoTo CerRead
        End If
        If returnPoint = 7 Then
            GoTo CerRead2
        End If
        If returnPoint = 8 Then
            GoTo KeyRead
        End If
        If returnPoint = 9 Then
            GoTo KeyRead2
        End If
        If returnPoint = 10 Then
            GoTo KeyRead3
        End If
6000:
        ' Closing all channels first makes ERROR.TXT complete before duro63 is shown modally on
        ' failures.
        FileClose()
7000:
        List2.Items.Add("Cancelados    = " & Str(cancelledCount))
        List2.Items.Add("No Cancelados = " & Str(failedCount))
        If failedCount > 0 Then
            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
            PrintLine(1, 14)
            FileClose(1)

            duro63.ShowDialog()
            duro63.Close()
        End If
7500:
        ' Normal exit, also reached when the PAC is not supported: the marker is removed so
        ' waiting instances can go on.
        ProgressBar1.Visible = False
        FileClose()

        If Dir(La400.Text & "duro183" & companyCode & ".txt") <> "" Then
            Kill(La400.Text & "duro183" & companyCode & ".txt")
        End If
11112:
8000:
        ' Shared last cleanup for the no-connection, cancel and error paths; it does not touch the
        ' marker file.
        FileClose()
        ProgressBar1.Visible = False
    End Sub
End Class
