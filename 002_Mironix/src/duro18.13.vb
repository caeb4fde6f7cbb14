' Loads the settings and data for a payroll receipt form. It reads the data directory, colors,
' company record and a numeric choice of display text, then converts the company's certificate and
' key with OpenSSL. It then walks the pay movement records to list and total the receipts that
' pass a filter. The single Load handler moves between numbered labels by GoTo: the receipt loop
' runs from label 4200 to 4240, and side trips to label 1680 (department scan) and label 3670
' (employee search) jump back into it. File number 1 is reused for each small settings file, while
' numbers 1, 3 and 4 stay open together during the loop. The certificate failures and both
' validation stops end by calling Command2_Click.
Option Strict Off
Option Explicit On
Partial Public Class duro18
    Inherits System.Windows.Forms.Form

    Private Sub duro18_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim gen As String
        Dim recibos As Double, totalDeducciones As Double, totalPercepciones As Double
        Dim numero As String, fecha2 As String, fecha As String, quincena As String
        Dim VAR4 As Object
        Dim PESO As String, CFIN As String, Record3 As String, Record2 As String
        Dim linea As Double
        Dim ARCHIVO As String
        Dim letra2 As Double, boton As Double, letras As Double, color As Double
        Dim letra As Double, letralista As Double, lista As Double, fondo As Double
        Dim modelo As String
        Dim s11 As Object, e7 As Object
        Dim b1 As String, a1 As String, JUAA As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, gen)
        FileClose()
        ' The directory read from PATH5.TXT is kept in La400.Text and prefixed directly to every
        ' data file name, so the stored value must already end with a path separator.
        La400.Text = gen
20:
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT holds eight OLE color numbers read in this fixed order: the first paints the
        ' form and option buttons, the next two the list, and the fourth and fifth every label set
        ' below.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, fondo)
        Input(1, lista)
        Input(1, letralista)
        Input(1, letra)
        Input(1, color)
        Input(1, letras)
        Input(1, boton)
        Input(1, letra2)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(fondo)
        Option1.BackColor = System.Drawing.ColorTranslator.FromOle(fondo)
        Option2.BackColor = System.Drawing.ColorTranslator.FromOle(fondo)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(lista)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(letralista)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label13.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label16.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label16.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label17.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label17.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label18.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label18.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label19.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label19.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label20.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label20.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
        Label21.BackColor = System.Drawing.ColorTranslator.FromOle(letra)
        Label21.ForeColor = System.Drawing.ColorTranslator.FromOle(color)
4000:
        List1.Items.Clear()

        ' ARCHIVO, read from MCIA.TXT, is appended to each company file name used below (NUCFD,
        ' TIMILI, CFCIA, MOVNOM, MSTDEP, MSTNOM). The employee search overwrites ARCHIVO, so every
        ' such name must be built before the receipt loop starts.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, ARCHIVO)
        FileClose(1)
        ' JUAA decides at label 4215 whether the day field DIASA counts toward the totals; only
        ' "S" keeps it.
        FileOpen(1, La400.Text & "INCDESP.TXT", OpenMode.Input)
        Input(1, JUAA)
        FileClose(1)
60:
        Text13.Text = ARCHIVO
        Text12.Text = CurDir()

        Dim Depa As String, siglo As String, claseriesgo As String, tipoJornada As String, tipoContrato As String
        Dim riesgo As String, datosBanco As String, modos As String, Fechas As String, alta As String
        Dim claveEmp As String, curp As String, sdi As String, salario As String, rfcEmp As String
        Dim netoTxt As String, deduccionesTxt As String, percepcionesTxt As String
        Dim importe As Double, neto As Double, percepciones As Double
        Dim ajusteDed As String, ajustePerc As String, otraPerc3 As String, otraPerc2 As String, otraPerc1 As String
        Dim I As Object
        Dim RFC2 As String, TIPOEX As String, BID As String, CPCFDI As String, RFCCFDA As String, IDCFDI As String
        Dim VACACIONES As String, CAPACITACION As String, DIASPA As String, ID_EMP As String, IMSSP As String, PFALTAS As String
        Dim D324 As String, D323 As String, D322 As String, D321 As String, DSUB As String, IMSS As String
        Dim IMPCERO As String, PTU2 As String, PMM As String, ACI As String, CAPAC As String, AGUD As String
        Dim VACAC As String, RETAHO As String, CENT As String, DIASA As String, SEXT As String, MONT As String
        Dim CON As String, HOR As String, FALT As String, BAS As String, NUM2B As String, NUM2 As String
        Dim EXE2 As String, EXE1 As String
        Dim J1 As Object
        Dim MUNICIPIO As String, CP As String, EstadoM As String, passPem As String, Colonia As String, passKey As String
        Dim EF As String, file2 As String, CLABE As String, rfc1 As String, nomi As String, pass As String
        Dim RFC As String, cer As String, ru As String, contraseña As String, Nombre As String, Nombre2 As String
        Dim Nombre1 As String, e4 As String, e5 As String, CFINVACIO As String, claveEnc As String
        Dim encontro As Double
        Dim Record As String
        Dim salto As Double, largo As Double, posicion As Double
        Dim NUM1 As String
        Dim RFCDIA As Double
        Dim RECIB As String, I1 As String, T1 As String, T2 As String, J2 As String
        Dim carpeta As String, ARC2 As String, s91 As String, netoTotal As String
        Dim var320 As String, variE2 As String, variD2 As String, variC2 As String, variB2 As String, variA2 As String
        Dim Nombre3 As String, nombreE As String
        Dim ep As Double
        Dim codpos As String, PCP2 As String
        Dim sello As String
        Dim MORAL1 As String
        sello = New String(" "c, 10)
        MORAL1 = New String(" "c, 150)
485:
        ' The file is opened with 10-byte records only to test its length. An empty file skips the
        ' read, so CFIN yields no digits and e5 falls back to "1" below.
        FileOpen(1, La400.Text & "NUCFD" & ARCHIVO & ".TXT", OpenMode.Random, , , 10)
        If LOF(1) / 10 = 0 Then
            CFINVACIO = Space(10)
            FileClose(1)
            GoTo 500
        End If
        FileClose(1)
490:
        FileOpen(1, La400.Text & "NUCFD" & ARCHIVO & ".TXT", OpenMode.Random, , , 10)
        ' Only record 1 is read; its first 10 characters become the number shown in Text6.
        FileGet(1, sello, 1, True)
        CFIN = Strings.Left(sello, 10)
        FileClose(1)
500:
        ' A TIMILI value of 1 to 4 picks the text shown in Label14; any other value leaves the
        ' label as it was.
        FileOpen(1, La400.Text & "TIMILI" & ARCHIVO & ".TXT", OpenMode.Input)
        Input(1, modelo)
        FileClose(1)
        If modelo = "1" Then Label14.Text = "Comercio Digital"
        If modelo = "2" Then Label14.Text = "Finkok"
        If modelo = "3" Then Label14.Text = "Diverza"
        If modelo = "4" Then Label14.Text = "Facturador Electronico"

        ' Text6 must be filled here, before e5 is reused for the company field taken from CFCIA.
        e5 = Mid(CFIN, 1, 10)
        If Val(e5) = 0 Then e5 = "1"
        Text6.Text = Val(e5)

        Dim e1 As String
        ' e1 is preset to 778 spaces so FileGet fills exactly one 778-byte record.
        e1 = New String(" "c, 778)
        FileOpen(1, La400.Text & "CFCIA" & ARCHIVO & ".TXT", OpenMode.Random, , , 778)
        FileGet(1, e1, 1, True)
        CFIN = Strings.Left(e1, 778)
        FileClose(1)

        ' The CFCIA record is cut into contiguous fixed-width fields, where each start is the
        ' previous start plus its length (1+13=14, 14+55=69, up to 759+20=779). Widening any field
        ' means shifting every later offset and the 778-byte record length.
        e5 = Mid(CFIN, 1, 13)
        e4 = Mid(CFIN, 14, 55)
        Nombre1 = Mid(CFIN, 69, 100)
        Nombre2 = Mid(CFIN, 169, 55)
        Nombre = Mid(CFIN, 224, 10)
        contraseña = Mid(CFIN, 234, 10)
        ru = Mid(CFIN, 244, 55)
        cer = Mid(CFIN, 299, 35)
        RFC = Mid(CFIN, 334, 55)
        pass = Mid(CFIN, 389, 35)
        nomi = Mid(CFIN, 424, 35)
        rfc1 = Mid(CFIN, 459, 35)
        CLABE = Mid(CFIN, 494, 10)
        ' Each of the two paths is stored in two fields: file2 is the 55 characters at 504
        ' followed by ru, and EF is the 55 characters at 559 followed by RFC.
        file2 = Mid(CFIN, 504, 55) & ru
        EF = Mid(CFIN, 559, 55) & RFC
        passKey = Mid(CFIN, 614, 35)
        Colonia = Mid(CFIN, 649, 35)
        passPem = Mid(CFIN, 684, 25)
        EstadoM = Mid(CFIN, 709, 20)
        CP = Mid(CFIN, 729, 30)
        MUNICIPIO = Mid(CFIN, 759, 20)
        Dim Record1 As String, RECI1 As String, ExeCmd As String
        Dim WindowState As Integer

        ' When the key path, certificate path and key password are all blank, all certificate work
        ' is skipped and only the receipts are loaded.
        If (Trim(file2) = "" And Trim(EF) = "" And Trim(passKey) = "") Then GoTo 339
        ' A path that does not end in the expected extension after trimming is treated as cut off
        ' by the fixed field width, which is what the message reports.
        If Strings.Right(Trim(file2), 4) <> ".key" Then
            MsgBox("RUTA MUY LARGA DEL ARCHIVO KEY RECORTAR LA RUTA O EL NOMBRE DEL CFDI EN DATOS PARA CFDI")
            GoTo 6600
        End If

        If Strings.Right(Trim(EF), 4) <> ".cer" Then
            MsgBox("RUTA MUY LARGA DEL ARCHIVO CER RECORTAR LA RUTA O EL NOMBRE DEL CFDI EN DATOS PARA CFDI")
            GoTo 6600
        End If
        ' From here on, any runtime error jumps to label 6000, which reports a certificate path
        ' error and then closes the form through label 6600.
        On Error GoTo 6000
        ARC2 = file2
        carpeta = EF
6:
        ' Each output file is opened for output and closed at once, which truncates it to zero
        ' length so later checks see only what this run's openssl commands write.
        FileOpen(1, CurDir() & "\certificado.txt", OpenMode.Output)
        FileClose(1)
        FileOpen(1, CurDir() & "\nocer.pem", OpenMode.Output)
        FileClose(1)
        FileOpen(1, CurDir() & "\serial.txt", OpenMode.Output)
        FileClose(1)
        FileOpen(1, CurDir() & "\certi2.pem", OpenMode.Output)
        FileClose(1)
        FileOpen(1, CurDir() & "\key.pem", OpenMode.Output)
        FileClose(1)
        FileOpen(1, CurDir() & "\md6f.pem", OpenMode.Output)
        FileClose(1)
        FileOpen(1, CurDir() & "\certific1.txt", OpenMode.Output)
        FileClose(1)

        ' Dir returns an empty string when the file does not exist, so a zero length means the
        ' certificate path is missing.
        If Len(Dir(Trim(carpeta), FileAttribute.Normal)) <> 0 Then
            ' The certificate is base64-encoded into certificado.txt and converted from DER to
            ' PEM, with its public key, into certi2.pem.
            ExeCmd = "openssl enc -base64 -in " + ArgumentoCmd(Trim(carpeta)) + " -out " & CurDir() & "\certificado.txt"
            WindowState = 0
            I1 = ShellandWait(ExeCmd, WindowState)
            ExeCmd = "openssl x509 -inform DER -outform PEM -in " + ArgumentoCmd(Trim(carpeta)) + " -pubkey -out " & CurDir() & "\certi2.pem"
            WindowState = 0
            T1 = ShellandWait(ExeCmd, WindowState)
        Else
            MsgBox("LA CARPETA " + carpeta + " NO EXISTE FAVOR DE CORREGIR EN DATOS DEL CFDI")
            GoTo 6600
        End If
        If Len(Dir(Trim(ARC2), FileAttribute.Normal)) <> 0 Then
            ' The passwords reach openssl through the environment, where no other user's process list shows them.
            Environment.SetEnvironmentVariable("CLAVEKEY", Trim(passKey))
            Environment.SetEnvironmentVariable("CLAVEPEM", Trim(passPem))
            ' The DER key is decrypted with the key password twice: into nocer.pem and into
            ' key.pem for re-encryption below. certific1.txt gets the raw key file in base64.
            ExeCmd = "openssl pkcs8 -inform DER -in " & ArgumentoCmd(Trim(ARC2)) + " -passin env:CLAVEKEY -out " & CurDir() & "\nocer.pem"
            WindowState = 0
            J1 = CStr(ShellandWait(ExeCmd, WindowState))
            ExeCmd = "openssl enc -base64 -in " + ArgumentoCmd(Trim(ARC2)) + " -out " & CurDir() & "\certific1.txt"
            WindowState = 0
            I1 = ShellandWait(ExeCmd, WindowState)
            ExeCmd = "openssl pkcs8 -inform DER -in " & ArgumentoCmd(Trim(ARC2)) + " -passin env:CLAVEKEY -out " & CurDir() & "\key.pem"
            WindowState = 0
            T2 = ShellandWait(ExeCmd, WindowState)
            ' The decrypted key is written again to md6f.pem, encrypted with DES3 under passPem; the unencrypted key.pem then goes.
            ExeCmd = "openssl rsa -in " & CurDir() + "\key.pem" + " -des3 -out " & CurDir() + "\md6f.pem" + " -passout env:CLAVEPEM"
            WindowState = 0
            J2 = ShellandWait(ExeCmd, WindowState)
            Kill(CurDir() & "\key.pem")
            ' Both variables are cleared once the last command using them has run, so processes
            ' started later do not inherit them.
            Environment.SetEnvironmentVariable("CLAVEKEY", Nothing)
            Environment.SetEnvironmentVariable("CLAVEPEM", Nothing)
        Else
            MsgBox("LA CARPETA " + ARC2 + " NO EXISTE FAVOR DE CORREGIR EN DATOS DEL CFDI")
            GoTo 6600
        End If

        ' nocer.pem was truncated before the commands ran, so a zero length here means openssl
        ' pkcs8 wrote nothing, which the code reports as a wrong key password.
        FileOpen(1, CurDir() & "\nocer.pem", OpenMode.Random, , , 5)
        If LOF(1) = 0 Then
            FileClose(1)
            MsgBox("LA CONTRASEÑA DEL ARCHIVO KEY ES INCORRECTA. FAVOR DE CORREGIR EN DATOS PARA CFDI")
            GoTo 6600
        End If
        FileClose(1)

        ' The serial query is written to a batch file whose > redirection creates serial.txt. Each
        ' % is doubled because inside a batch file a single % starts a variable reference.
        FileOpen(1, "SERIAL.BAT", OpenMode.Output)
        EXE1 = "openssl x509 -inform DER -in " & Replace(ArgumentoCmd(Trim(carpeta)), "%", "%%") + " -serial -noout > " & CurDir() & "\serial.txt"
        PrintLine(1, EXE1)
        FileClose(1)
        ExeCmd = "SERIAL.BAT"
        WindowState = 0
        T1 = ShellandWait(ExeCmd, WindowState)

        ' One batch file writes two outputs: the validity dates to vencimiento.txt and the
        ' subject, in the compat slash-separated form, to rfc.txt.
        FileOpen(1, CurDir() & "\VENCIMIENTO.BAT", OpenMode.Output)
        EXE2 = "openssl x509 -inform DER -in " & Replace(ArgumentoCmd(Trim(carpeta)), "%", "%%") + " -dates -noout > " & CurDir() & "\vencimiento.txt"
        PrintLine(1, EXE2)
        EXE2 = "openssl x509 -inform DER -in " & Replace(ArgumentoCmd(Trim(carpeta)), "%", "%%") + " -subject -nameopt compat -noout > " & CurDir() & "\rfc.txt"
        PrintLine(1, EXE2)
        FileClose(1)
        ExeCmd = CurDir() & "\VENCIMIENTO.BAT"
        WindowState = 0
        T1 = ShellandWait(ExeCmd, WindowState)
        FileOpen(1, CurDir() & "\vencimiento.txt", OpenMode.Input)
        ' The first Input call reads the start-date line and the second replaces a1 with the
        ' end-date line.
        Input(1, a1) : Label17.Text = Mid(a1, 11, 24) : Input(1, a1)
        FileClose(1)
        ' openssl prints "notBefore=" (10 characters) before the start date, then "notAfter=" before the end date on the next line.
        Label17.Text = Label17.Text & " AL " & Strings.Right(a1, 24)
        FileOpen(1, CurDir() & "\rfc.txt", OpenMode.Input)
        Input(1, b1)
        FileClose(1)

        ' Finds the first "name=" in the subject, and s11 becomes the position just after it.
        ' Example: for "/name=ABC/x=1", "name=" starts at 2, so s11 = 7.
        For e7 = 1 To Len(b1)
            If Mid(b1, e7, 5) = "name=" Then s11 = e7 + 5 : Exit For
        Next e7
341:
        ' The text from s11 onward is scanned for the next "/". Continuing the example, s91 =
        ' "ABC/x=1" and the "/" is at 4, so Label20 gets "ABC". With no "/" the loop ends at Len+1
        ' and the whole remainder is taken.
        s91 = Strings.Right(b1, Len(b1) - (s11 - 1))
        For s11 = 1 To Len(s91)
            If Mid(s91, s11, 1) = "/" Then Exit For
        Next s11
342:
        Label20.Text = Mid(s91, 1, s11 - 1)
        e7 = 0 : s11 = 0 : s91 = ""
        ' The same two-step scan is repeated for "UniqueIdentifier=", which is 17 characters long;
        ' its value goes to Label21.
        For e7 = 1 To Len(b1)
            If Mid(b1, e7, 17) = "UniqueIdentifier=" Then s11 = e7 + 17 : Exit For
        Next e7
343:
        s91 = Strings.Right(b1, Len(b1) - (s11 - 1))
        For s11 = 1 To Len(s91)
            If Mid(s91, s11, 1) = "/" Then Exit For
        Next s11
344:
        Label21.Text = Mid(s91, 1, s11 - 1)
        e7 = 0 : s11 = 0 : s91 = ""
339:
        ' linea selects Option1 for 0 or Option2 for 1 at the end; any other value checks neither.
        FileOpen(1, La400.Text & "RECIBO.TXT", OpenMode.Input)
        Input(1, linea)
        FileClose(1)
        Record1 = New String(" "c, 600)
        RECI1 = New String(" "c, 600)
        RECIB = "MOVNOM" & ARCHIVO & ".TXT"
        ' RECORD2 and RECORD3 filter the receipts. "00" in RECORD2 lets every record through;
        ' otherwise both two-character codes must match.
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, Record2)
        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, Record3)
        FileClose(1)
340:
        FileOpen(4, La400.Text & "MSTDEP" & ARCHIVO & ".TXT", OpenMode.Random, , , 150)
4130:
        FileOpen(1, La400.Text & RECIB, OpenMode.Random, , , 600)
        RFCDIA = 1
        ' Record3 is padded with spaces and cut to exactly two characters, so it can equal the
        ' two-character field at 489 even when the file held one character or none.
        Record3 = Strings.Left(Record3 & "  ", 2)
        ' With an empty movement file every open file is closed and control goes straight to label
        ' 4250, leaving all totals at zero.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 4250
        End If
        ' The bar's maximum is the number of movement records, and label 4240 advances it for
        ' every record, filtered out or not.
        ProgressBar1.Minimum = 0 : ProgressBar1.Maximum = LOF(1) / 600 : ProgressBar1.Visible = True
        ' The employee master must be sorted ascending by its first four characters, because the
        ' search at label 3670 bisects it by string comparison.
        FileOpen(3, La400.Text & "MSTNOM" & ARCHIVO & ".TXT", OpenMode.Random, , , 600)
4150:
        RFCDIA = 1
4200:
        If RFCDIA > LOF(1) / 600 Then GoTo 4250
4210:
        ' Reads one 600-byte movement record per pass. RFCDIA is the 1-based record number, and
        ' the loop ends once it passes the record count.
        FileGet(1, Record1, RFCDIA, True)
        If Record2 = "00" Then GoTo 4215
        ' Positions 191 and 489 hold the two codes compared with RECORD2 and RECORD3; rejected
        ' records skip straight to label 4240.
        If Mid(Record1, 191, 2) = Record2 And Mid(Record1, 489, 2) = Record3 Then GoTo 4215
        GoTo 4240
4215:
        Record = Record1
        ' Each amount below is kept as an 11- or 8-character text slice of the record and turned
        ' into a number with Val only when the totals are computed at label 361.
        NUM2 = Mid(Record, 26, 8)
        NUM2B = Mid(Record, 481, 8)
        BAS = Mid(Record, 36, 11)
        FALT = Mid(Record, 48, 11)
        HOR = Mid(Record, 60, 11)
        CON = Mid(Record, 72, 11)
        MONT = Mid(Record, 156, 11)
        SEXT = Mid(Record, 108, 11)
        DIASA = Mid(Record, 84, 11)
        CENT = Mid(Record, 96, 11)
        variA2 = PESO & Mid(Record, 501, 8)
        variB2 = PESO & Mid(Record, 509, 8)
        variC2 = PESO & Mid(Record, 517, 8)
        variD2 = PESO & Mid(Record, 525, 8)
        variE2 = PESO & Mid(Record, 533, 8)
        var320 = PESO & Mid(Record, 541, 8)
        RETAHO = Mid(Record, 222, 11)
        VACAC = Mid(Record, 234, 11)
        AGUD = Mid(Record, 246, 11)
        CAPAC = Mid(Record, 438, 11)
        ACI = Mid(Record, 258, 11)
        PMM = Mid(Record, 270, 11)
        PTU2 = PESO & Mid(Record, 281, 8)
        IMPCERO = PESO & "     .00"
        IMSS = Mid(Record, 180, 11)
        DSUB = PESO & Mid(Record, 289, 8)
        D321 = PESO & Mid(Record, 345, 8)
        D322 = PESO & Mid(Record, 353, 8)
        D323 = PESO & Mid(Record, 361, 8)
        D324 = PESO & Mid(Record, 449, 8)
        PFALTAS = Mid(Record, 84, 11)
        IMSSP = Mid(Record, 270, 11)
        If JUAA <> "S" Then
            DIASA = "       0.00"
            PFALTAS = "       0.00"
            PCP2 = Mid(Record, 84, 11)
        End If
        ID_EMP = PESO & Mid(Record, 417, 8)
        DIASPA = PESO & Mid(Record, 337, 8)
        CAPACITACION = Mid(Record, 120, 11)
        VACACIONES = Mid(Record, 144, 11)
        IDCFDI = PESO & Mid(Record, 409, 8)
        RFCCFDA = PESO & Mid(Record, 457, 8)
        CPCFDI = PESO & Mid(Record, 465, 8)
        BID = Mid(Record, 131, 12)
        TIPOEX = Mid(Record, 168, 11)
        RFC2 = Mid(Record, 191, 2)
        RFC2 = Mid(Record, 191, 2)
        I = 1
        GoTo 1680
361:
        ' Reached after the department scan. A blank period flag stops the load, and label 7000
        ' then closes the files and calls Command2_Click.
        If quincena = " " Then
            MsgBox("FAVOR DE CONFIGURAR EL PERIODO DE LA NOMINA EN DEPARTAMENTOS." & vbCr & "OPCION CAMBIOS Y MARCAR SI ES POR SEMANA, CATORCENA O QUINCENA" & vbCr & "ESTO HACERLO EN TODOS LOS DEPARTAMENTOS.")
            VAR4 = 1
            GoTo 7000
        End If
        ' The start and end of the period are six-character day-month-year texts, turned into
        ' year-month-day form at label 4250.
        fecha = Mid(Record, 6, 6)
        fecha2 = Mid(Record, 12, 6)
        otraPerc1 = Mid(Record, 374, 11)
        otraPerc2 = Mid(Record, 386, 11)
        otraPerc3 = Mid(Record, 398, 11)
        ' BID's last 11 characters become a perception adjustment when BID starts with "-" and a
        ' deduction otherwise, so the sign itself is dropped. Example: "-      50.00" gives
        ' ajustePerc "      50.00", which adds 50 to perceptions and to the net.
        If Strings.Left(BID, 1) = "-" Then
            ajustePerc = Strings.Right(BID, 11)
            ajusteDed = "      0.0"
        Else
            ajusteDed = Strings.Right(BID, 11)
            ajustePerc = "        .00"
        End If
        ' The net adds CAPACITACION and the perception adjustment to the perception sum, then
        ' subtracts the deduction fields and the deduction adjustment.
        percepciones = Val(IMSS) + Val(RETAHO) + Val(VACAC) + Val(BAS) + Val(AGUD) + Val(CAPAC) + Val(ACI) + Val(HOR) + Val(FALT) + Val(CENT) + Val(CON) + Val(variA2) + Val(variB2) + Val(variC2) + Val(DIASA) + Val(IMSSP) + Val(otraPerc1) + Val(otraPerc2) + Val(otraPerc3)
        neto = Val(CAPACITACION) + percepciones + Val(ajustePerc) - (Val(VACACIONES) + Val(MONT) + Val(D321) + Val(D322) + Val(D323) + Val(D324) + Val(variD2) + Val(variE2) + Val(var320) + Val(ID_EMP) + Val(DIASPA) + Val(PTU2) + Val(DSUB) + Val(TIPOEX) + Val(SEXT) + Val(IDCFDI) + Val(ajusteDed))
        importe = Val(CAPACITACION) + percepciones + Val(ajustePerc)
        largo = 11
        ' NUMEROS writes importe into numero using width largo. The running totals then use Val of
        ' that text, so they follow the formatted figures rather than the raw doubles.
        NUMEROS(numero, importe, largo)
        percepcionesTxt = numero
        importe = Val(VACACIONES) + Val(ajusteDed) + Val(MONT) + Val(D321) + Val(D322) + Val(D323) + Val(D324) + Val(variD2) + Val(variE2) + Val(var320) + Val(ID_EMP) + Val(DIASPA) + Val(PTU2) + Val(DSUB) + Val(TIPOEX) + Val(SEXT) + Val(IDCFDI)
        largo = 11
        NUMEROS(numero, importe, largo)
        deduccionesTxt = numero
        importe = neto
        largo = 11
        NUMEROS(numero, importe, largo)
        netoTxt = numero
        ' Totals are kept in hundredths and divided by 100 when shown at label 4250.
        totalPercepciones = totalPercepciones + Val(percepcionesTxt) * 100
        totalDeducciones = totalDeducciones + Val(deduccionesTxt) * 100
        ' The first four characters of the movement record are the employee key searched for in
        ' the master file.
        NUM1 = Mid(Record1, 1, 4)
        GoTo 3670
4216:
        ' Each accepted record adds one list line made of the name and the employee key, and
        ' counts one receipt.
        List1.Items.Add(nombreE & " " & Mid(Record1, 1, 4))
        recibos = recibos + 1
4240:
        ProgressBar1.Value = RFCDIA
        RFCDIA = RFCDIA + 1
        GoTo 4200
3670:
        ' Bisects MSTNOM: it starts at the last record with a step equal to the record count,
        ' halves the step on each read and moves by the rounded step toward the key. Example with
        ' 8 records and the key in record 3: reads 8 (step 4), 4 (step 2), 2 (step 1), then 3,
        ' which matches.
        posicion = LOF(3) / 600
        salto = posicion
3680:
        If posicion < 1 Then posicion = 1
        If posicion > LOF(3) / 600 Then encontro = 1 : GoTo 4216
        FileGet(3, RECI1, posicion, True)
        ' The search stops once the step falls below 0.01 or the position passes the last record,
        ' and then continues at label 4216 as on a match.
        If salto < 0.01 Then encontro = 1 : GoTo 4216
        salto = salto / 2
        claveEnc = Mid(RECI1, 1, 4)
        ARCHIVO = Mid(RECI1, 1, 4)
        If claveEnc > NUM1 Then posicion = Int(posicion - salto + 0.5) : GoTo 3680
        If claveEnc < NUM1 Then posicion = Int(posicion + salto + 0.5) : GoTo 3680
        ' The name joins two slices and has every "$" replaced by a space before it is listed.
        Nombre3 = Mid(RECI1, 6, 22) & Mid(RECI1, 127, 15)
        For ep = 1 To Len(Nombre3)
            If Mid(Nombre3, ep, 1) = "$" Then Mid(Nombre3, ep, 1) = " "
        Next ep
        nombreE = Nombre3
        rfcEmp = Mid(RECI1, 28, 10) & Mid(RECI1, 124, 3)
        salario = Mid(RECI1, 38, 11)
        sdi = Mid(RECI1, 50, 11)
        curp = Mid(RECI1, 93, 18)
        codpos = Mid(RECI1, 501, 5)
        ' A postal code that is not exactly five characters after trimming stops the load, naming
        ' that employee's key in the message, and the form closes through label 7000.
        If Len(Trim(codpos)) <> 5 Then
            MsgBox("ERROR EN CODIGO POSTAL DEL EMPLEADO " & Mid(RECI1, 1, 4))
            VAR4 = 1
            GoTo 7000
        End If
        claveEmp = Mid(RECI1, 161, 20)
        alta = Mid(RECI1, 73, 6)
        Fechas = alta
        modos = Mid(RECI1, 423, 1)
        datosBanco = Mid(RECI1, 302, 10) & Mid(RECI1, 385, 10)
        riesgo = Mid(RECI1, 427, 5)
        tipoContrato = Mid(RECI1, 424, 1)
        ' Contract and workday codes are replaced by their text names; an unlisted code keeps the
        ' raw digit.
        If tipoContrato = "1" Then tipoContrato = "Base"
        If tipoContrato = "2" Then tipoContrato = "Eventual"
        If tipoContrato = "3" Then tipoContrato = "Confianza"
        If tipoContrato = "4" Then tipoContrato = "Sindicalizado"
        If tipoContrato = "5" Then tipoContrato = "A prueba"
        tipoJornada = Mid(RECI1, 425, 1)
        If tipoJornada = "1" Then tipoJornada = "Diurna"
        If tipoJornada = "2" Then tipoJornada = "Nocturna"
        If tipoJornada = "3" Then tipoJornada = "Mixta"
        If tipoJornada = "4" Then tipoJornada = "Por hora"
        If tipoJornada = "5" Then tipoJornada = "Reducida"
        If tipoJornada = "6" Then tipoJornada = "Continuada"
        If tipoJornada = "7" Then tipoJornada = "Partida"
        If tipoJornada = "8" Then tipoJornada = "Por turnos"
        claseriesgo = Mid(RECI1, 426, 1)
        GoTo 4216
4250:
        ' FileClose without arguments closes files 1, 3 and 4 together.
        FileClose()
        ProgressBar1.Visible = False
        If linea = 0 Then Option1.Checked = True
        If linea = 1 Then Option2.Checked = True
        Text1.Text = e5
        Text7.Text = CLABE
        Text5.Text = MUNICIPIO
        ' DateString is MM-dd-yyyy, so its pieces are rearranged to yyyy-MM-dd and joined to
        ' TimeString with "T".
        Text8.Text = Strings.Right(DateString, 4) & "-" & Strings.Left(DateString, 2) & "-" & Mid(DateString, 4, 2) & "T" & TimeString
        Text9.Text = totalPercepciones / 100
        Text10.Text = totalDeducciones / 100
        Text11.Text = recibos
        ' The net total is recomputed from the two displayed totals rather than summed per
        ' receipt.
        importe = Val(Text9.Text) - Val(Text10.Text)
        largo = 11
        NUMEROS(numero, importe, largo)
        netoTotal = numero
        Label15.Text = netoTotal
        TopMost = True
        Text2.Text = Strings.Right(DateString, 4) & "-" & Strings.Left(DateString, 2) & "-" & Mid(DateString, 4, 2)
        ' The two-digit year picks its century by string comparison: anything above "25" gets 19,
        ' otherwise 20, so "30" is prefixed with 19 and "07" with 20.
        If Strings.Right(fecha, 2) > "25" Then
            siglo = "19"
        Else
            siglo = "20"
        End If
        Text3.Text = siglo & Strings.Right(fecha, 2) & "-" & Mid(fecha, 3, 2) & "-" & Strings.Left(fecha, 2)
        If Strings.Right(fecha2, 2) > "25" Then
            siglo = "19"
        Else
            siglo = "20"
        End If
        Text4.Text = siglo & Strings.Right(fecha2, 2) & "-" & Mid(fecha2, 3, 2) & "-" & Strings.Left(fecha2, 2)
        GoTo 7000
1680:
        If I > LOF(4) / 150 Or I < 1 Then GoTo 361
1690:
        FileGet(4, MORAL1, I, True)
1700:
        If Mid(MORAL1, 4, 2) = RFC2 Then
            Depa = Mid(MORAL1, 12, 40)
            ' Character 131 is the period flag; label 1710 turns a blank into "0".
            quincena = Mid(MORAL1, 131, 1)
        Else
            GoTo 1720
        End If
1710:
        If quincena = " " Then quincena = "0"
        GoTo 361
1720:
        I = I + 1
        GoTo 1680
6000:
        ' Falls through to label 6600, so after the message the form is also closed through
        ' Command2_Click.
        MsgBox("ERROR EN RUTA DE CERTIFICADOS. FAVOR DE CORREGIR ")
6600:
        Command2_Click(Command2, New System.EventArgs)
        GoTo 8000
7000:
        ' VAR4 is 1 only after a blank period flag or a bad postal code; a normal run reaches here
        ' with it unset and simply ends.
        If VAR4 = 1 Then
            FileClose()
            Command2_Click(Command2, New System.EventArgs)
        End If
8000:
    End Sub

    ''' <summary>
    ''' Quotes one path for a command line. Backslashes before a quote are doubled and the quote
    ''' escaped, and trailing backslashes are doubled so they cannot escape the closing quote.
    ''' Example: C:\a b\ becomes "C:\a b\\".
    ''' </summary>
    Private Function ArgumentoCmd(ByVal valor As String) As String
        Dim texto As String = System.Text.RegularExpressions.Regex.Replace(valor, "(\\*)""", "$1$1\""")
        texto = System.Text.RegularExpressions.Regex.Replace(texto, "(\\+)$", "$1$1")
        Return """" & texto & """"
    End Function
End Class
