' Validates a company's electronic invoice setup and resends stored payroll XML files to employees
' by e-mail. Company data comes from fixed-width random-access text files, located through a
' company number read from MCIA.TXT in the current directory and a folder taken from La400.Text.
' errores checks the setup fields in a fixed order and reports the first failure. The resend
' handler scans the payroll file, groups consecutive records by employee code, looks up each
' employee's address in the master file and mails the first matching XML. OTRO rescales a day
' count by period length.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro51
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each check runs only if every earlier one passed, so the user sees one message, for the
    ''' first failing field. ERRORES1 is 0 only when every check passes; any failure falls through
    ''' to the end and sets it to 1.
    ''' </summary>
    Private Sub errores(ByRef ERRORES1 As Double)
        Dim NUMREG As String
        Dim NUMREG4 As String
        Dim RFCPATRONX As String
        Dim CURPX As String
        Dim REGPATRX As String
        Dim REGPATTV As String
        Dim REGPATTF As String
        Dim REGPATT As String
        Dim REGPATT1 As String
        Dim PATRN10 As String
        Dim desplg As String
        Dim RFCPATRON As String
        Dim CURP As String
        Dim REGPATR As String
        Dim REGPATRS As String
        Dim REGPATRF As String
        Dim REGPATRE As String
        Dim REGREPLE As String
        Dim UNICEF As String
        Dim USUARIO_WS As String
        Dim rsnom As ADODB.Recordset
        Dim PAC As String
        Dim rutaarch As String
        Dim key_value As String
        Dim CER As String
        Dim CER_VALUE As String
        Dim key As String
        Dim NOMBREX, CALLEX, COLONIAX, MUNICIPX, ESTADOX, PAISX, CPOSTALX, NUMEROX, DOMICILIOX, REGPATRW, PASSWORD_WS, CVE_WS As String
        ' FileGet with StringIsFixedLength reads as many characters as the string already holds,
        ' so the buffer is filled with 758 spaces first to match the record length.
        NUMREG = New String(Chr(32), 758)
        Dim VB6_0 As String
        ' MCIA.TXT holds the current company number, which is appended to the data file names
        ' below.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, VB6_0)
        FileClose(1)

        Dim NUMREG1 As String = VB6_0
        ' Only record 1 of the CFCIA file is read; it holds the whole invoicing setup for the
        ' company.
        FileOpen(1, La400.Text & "CFCIA" & NUMREG1 & ".TXT", OpenMode.Random, , , 758)
        FileGet(1, NUMREG, 1, True)
        NUMREG4 = Microsoft.VisualBasic.Left(NUMREG, 758)
        FileClose(1)
        RFCPATRONX = Microsoft.VisualBasic.Mid(NUMREG4, 1, 13)
        REGPATRX = Microsoft.VisualBasic.Mid(NUMREG4, 14, 55)
        NOMBREX = Microsoft.VisualBasic.Mid(NUMREG4, 69, 100)
        CALLEX = Microsoft.VisualBasic.Mid(NUMREG4, 169, 55)
        REGPATTV = Microsoft.VisualBasic.Mid(NUMREG4, 224, 10)
        REGPATTF = Microsoft.VisualBasic.Mid(NUMREG4, 234, 10)
        COLONIAX = Microsoft.VisualBasic.Mid(NUMREG4, 244, 55)
        MUNICIPX = Microsoft.VisualBasic.Mid(NUMREG4, 299, 35)
        ESTADOX = Microsoft.VisualBasic.Mid(NUMREG4, 334, 55)
        PAISX = Microsoft.VisualBasic.Mid(NUMREG4, 389, 35)
        CPOSTALX = Microsoft.VisualBasic.Mid(NUMREG4, 424, 35)
        NUMEROX = Microsoft.VisualBasic.Mid(NUMREG4, 459, 35)
        REGPATT1 = Microsoft.VisualBasic.Mid(NUMREG4, 494, 10)
        ' The key path spans two separate 55-character slices, the second being the text read at
        ' offset 244, so the ".key" check below applies to the trimmed end of the joined text.
        REGPATT = Microsoft.VisualBasic.Mid(NUMREG4, 504, 55) & COLONIAX
        ' The certificate path is built the same way from the slice at offset 559 and the text
        ' read at offset 334.
        DOMICILIOX = Microsoft.VisualBasic.Mid(NUMREG4, 559, 55) & ESTADOX

        REGPATRW = Microsoft.VisualBasic.Mid(NUMREG4, 614, 35)
        REGPATRE = Microsoft.VisualBasic.Mid(NUMREG4, 649, 35)
        USUARIO_WS = Microsoft.VisualBasic.Mid(NUMREG4, 684, 25)
        PASSWORD_WS = Microsoft.VisualBasic.Mid(NUMREG4, 709, 20)
        CVE_WS = Microsoft.VisualBasic.Mid(NUMREG4, 729, 30)
        If Trim(RFCPATRONX) = "" Then
            MsgBox("ERROR EN RFC DE DATOS PARA CFDI")
        Else
            If Val(REGPATRX) <= 0 Then
                MsgBox("ERROR EN TIPO DE REGIMEN FISCAL DE DATOS PARA CFDI")
            Else
                If Trim(NOMBREX) = "" Then
                    MsgBox("ERROR EN NOMBRE DE DATOS PARA CFDI")
                Else
                    ' This check passes only when the trimmed field at offset 424 is exactly 3
                    ' characters long.
                    If Len(Trim(CPOSTALX)) <> 3 Then
                        MsgBox("ERROR EN ENTIDAD FEDERATIVA DE DATOS PARA CFDI")
                    Else
                        If Val(Trim(REGPATT1)) <= 0 Then
                            MsgBox("ERROR EN LUGAR DE EXPEDICION DE DATOS PARA CFDI")
                        Else
                            If Trim(REGPATT) = "" Then
                                MsgBox("ERROR EN RUTA ARCHIVO KEY DE DATOS PARA CFDI")
                            Else
                                If Microsoft.VisualBasic.Right(Trim(REGPATT), 4) <> ".key" Then
                                    MsgBox("ERROR EN RUTA ARCHIVO KEY DE DATOS PARA CFDI")
                                Else
                                    If Trim(DOMICILIOX) = "" Then
                                        MsgBox("ERROR EN RUTA ARCHIVO CER DE DATOS PARA CFDI")
                                    Else
                                        If Microsoft.VisualBasic.Right(Trim(DOMICILIOX), 4) <> ".cer" Then
                                            MsgBox("ERROR EN RUTA ARCHIVO CER DE DATOS PARA CFDI")
                                        Else
                                            If Trim(REGPATRW) = "" Then
                                                MsgBox("ERROR EN CONTRASEÑA ARCHIVO KEY DE DATOS PARA CFDI")
                                            Else
                                                If Trim(REGPATRE) = "" Then
                                                    MsgBox("ERROR EN USUARIO WEB SERVICE DE DATOS PARA CFDI")
                                                Else
                                                    If Trim(USUARIO_WS) = "" Then
                                                        MsgBox("ERROR EN PASSWORD DE WEB SERVICE DE DATOS PARA CFDI")
                                                    Else
                                                        ' The company record in the CIA file is 325
                                                        ' characters, so the buffer is re-created at that
                                                        ' length before the second read.
                                                        NUMREG = New String(Chr(32), 325)
                                                        FileOpen(1, La400.Text & "CIA" & NUMREG1 & ".TXT", OpenMode.Random, , , 325)
                                                        FileGet(1, NUMREG, 1, True)
                                                        ' NUMREG4 keeps only the first 255 characters;
                                                        ' PATRN10 is therefore read from the full NUMREG,
                                                        ' because offset 307 lies beyond that cut.
                                                        NUMREG4 = Microsoft.VisualBasic.Left(NUMREG, 255)
                                                        FileClose(1)
                                                        REGPATR = Microsoft.VisualBasic.Mid(NUMREG4, 1, 45)
                                                        RFCPATRON = Microsoft.VisualBasic.Mid(NUMREG4, 58, 13)
                                                        CURP = Microsoft.VisualBasic.Mid(NUMREG4, 86, 15)
                                                        REGPATRS = Microsoft.VisualBasic.Mid(NUMREG4, 114, 15)
                                                        FileClose(1)
                                                        REGPATRF = Microsoft.VisualBasic.Mid(NUMREG4, 86, 14)
                                                        PATRN10 = Microsoft.VisualBasic.Mid(NUMREG, 307, 18)
                                                        ' The 15-character field at offset 86 is rejected
                                                        ' when it is blank or starts with five dots.
                                                        If Trim(CURP) = "" Then
                                                            MsgBox("ERROR EN REGISTRO PATRONAL DEL IMSS. EN DATOS DE LAS EMPRESAS, CAMBIOS")
                                                        Else
                                                            If Microsoft.VisualBasic.Mid(CURP, 1, 5) = "....." Then
                                                                MsgBox("ERROR EN REGISTRO PATRONAL DEL IMSS. EN DATOS DE LAS EMPRESAS, CAMBIOS")
                                                            Else
                                                                ' The field at offset 307 is required only when the
                                                                ' trimmed RFC from the setup record is 13 characters
                                                                ' long; for any other length both of these checks
                                                                ' are skipped.
                                                                If Trim(PATRN10) = "" And Len(Trim(RFCPATRONX)) = 13 Then
                                                                    MsgBox("ERROR EN CURP PATRONAL. EN DATOS DE LAS EMPRESAS, CAMBIOS")
                                                                Else
                                                                    If Microsoft.VisualBasic.Mid(PATRN10, 1, 5) = "....." And Len(Trim(RFCPATRONX)) = 13 Then
                                                                        MsgBox("ERROR EN CURP PATRONAL. EN DATOS DE LAS EMPRESAS, CAMBIOS")
                                                                    Else
                                                                        ERRORES1 = 0
                                                                        Exit Sub
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ERRORES1 = 1

    End Sub


    ''' <summary>
    ''' Rescales the day count in DT into DTA according to the period length DBAA. For 1 to 6 the
    ''' result is 7 / DBAA × DT, e.g. DBAA = 2 and DT = "10" give 35. For 7, 10 and 15 the ratio is
    ''' 1, so DTA equals Val(DT); 13 gives 15/13 × DT. Any other DBAA leaves DTA unchanged. The
    ''' function returns Nothing, so callers use DTA.
    ''' </summary>
    Public Function OTRO(ByRef DBAA As Double, ByRef DTA As Double, ByRef DT As String) As Object
        If DBAA >= 1 And DBAA <= 6 Then
            DTA = 7 / DBAA * Val(DT)
        End If
        If DBAA = 10 Then
            DTA = 10 / DBAA * Val(DT)
        End If
        If DBAA = 13 Or DBAA = 15 Then
            DTA = 15 / DBAA * Val(DT)
        End If
        If DBAA = 7 Then
            DTA = 7 / DBAA * Val(DT)
        End If
    End Function


    ''' <summary>
    ''' Resends payroll XML files by e-mail, once per employee group, after a connection check and a
    ''' user confirmation. It uses GoTo labels as a state machine: j3 records where control returns.
    ''' 1 means a lookup during the scan, 2 a lookup after the last record, 3 a send during the scan
    ''' and 4 a send after the last record.
    ''' </summary>
    Private Sub Command23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command23.Click
        Dim objNew23 As Object = New class1
        If objNew23.Conectado = True Then
            lblEstado.Text = "CONECTADO!"
        Else
            lblEstado.Text = "NO CONECTADO!"
        End If

        ' The label text set just above decides whether the handler continues; any state other
        ' than connected leaves through SALIDA1.
        Select Case lblEstado.Text
            Case "CONECTADO!"
            Case Else
                GoTo SALIDA1
        End Select

        Dim camino, respuesta, corredir As String
        camino = CurDir()
        respuesta = MsgBox("REENVIO DE ARCHIVOS XML Y PDF A LOS TRABAJADORES", vbOKCancel, "DESEA CONTINUAR.")
        Select Case respuesta
            ' MsgBox returns 1 for OK; Cancel closes any open files and leaves.
            Case 1
            Case Else
                FileClose()
                GoTo SALIDA1
        End Select
        List2.Items.Clear()
        Dim linkkey, NUMREG4 As String
        Dim AGNOMINA, RECONM As String
        Dim ARCH, TPER, NUMDP, NRUTACOMP1 As String
        Dim RESPUESTA1, PERIODO_TIMBRADO As String, CID As String
        Dim CADE, CADE2, CORREOX, DPX, DPC As String
        Dim NOMBRER, QPER, FPER, NNEMIMSS, MOTDIF, CURPN, NOMBREN As String
        Dim MUNICIPIONOM_STR, REMUNERACION_STRS As String
        Dim NSDI, XTRA, VACA As String
        Dim Formatonm, NUMREG As String
        Dim rfcKEY, regpat, CalleS, NoExt, NoInt, ColoniaS, LocalidadS, EstadoS, CPS, Pais, numeroS As String


        Dim CONTRASENA, CORREO_WS As String
        Dim TIPO As String

        Dim key, usuario_ws, password_ws As String
        Dim RFCPATRON, CURP, REGPATR, REGPATRS, NUMREG3, REGPATRF, REGPATRE, PATRN10, desplg As String
        Dim REGPATT, REGPATTF, REGPATTV, REGPATRW, rutaarch1, key_value, CER, CER_VALUE, usuario, password As String
        Dim NUMREG1, REGPATT1, cve_ws As String

        Dim fin As Boolean, FD As String
        Dim NOMK As String, KEY1 As String
        Dim NOMK1(), NOMK2() As String
        Dim recordx As ADODB.Recordset

        Dim DOMI, DISP, cantoct As Object
        Dim NREG, FDIN, NOMINA As String
        Dim rrr, jt, j4, j5 As Object
        Dim J1, j3, S, NRABONO, pprro, MUT, CODEMP As Object
        Dim ARREND As Double
        Dim DOMINIO, USUARIOC As String
        Dim POS As Object
        Dim INDICE As Object
        Dim CODSEL As String

        With List1
            INDICE = .SelectedIndex
            If .SelectedIndex > -1 Then
                INDICE = .SelectedIndex
                ' The last four characters of the selected List1 item are taken as the employee
                ' code. When that code is set, only that employee's records are processed.
                CODSEL = Microsoft.VisualBasic.Right(List1.Items(INDICE), 4)
            End If
        End With
        If INDICE < 0 Then CODSEL = ""
        CID = CODSEL

        NUMREG = New String(Chr(32), 600)

        NUMREG3 = New String(Chr(32), 600)

        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, RECONM)


        FileClose(1)
        FileOpen(1, CurDir() & "\RECORD3.TXT", OpenMode.Input)
        Input(1, ARCH)
        FileClose(1)
        ' The value from RECORD3.TXT is padded and cut to exactly two characters so it can be
        ' compared with the 2-character field at offset 489.
        ARCH = Microsoft.VisualBasic.Left(ARCH & "  ", 2)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, AGNOMINA)
        FileClose(1)

        NUMREG4 = New String(Chr(32), 758)

        FileOpen(1, La400.Text & "CFCIA" & AGNOMINA & ".TXT", OpenMode.Random, , , 758)
        FileGet(1, NUMREG4, 1, True)
        NUMREG1 = Microsoft.VisualBasic.Left(NUMREG4, 758)

        FileClose(1)

        RFCPATRON = Microsoft.VisualBasic.Mid(NUMREG1, 1, 13)
        REGPATR = Microsoft.VisualBasic.Mid(NUMREG1, 14, 55)

        NOMBREN = Microsoft.VisualBasic.Mid(NUMREG1, 69, 100)
        CalleS = Microsoft.VisualBasic.Mid(NUMREG1, 169, 55)
        REGPATTV = Microsoft.VisualBasic.Mid(NUMREG1, 224, 10)
        REGPATTF = Microsoft.VisualBasic.Mid(NUMREG1, 234, 10)
        ColoniaS = Microsoft.VisualBasic.Mid(NUMREG1, 244, 55)
        LocalidadS = Microsoft.VisualBasic.Mid(NUMREG1, 299, 35)
        EstadoS = Microsoft.VisualBasic.Mid(NUMREG1, 334, 55)
        Pais = Microsoft.VisualBasic.Mid(NUMREG1, 389, 35)
        CPS = Microsoft.VisualBasic.Mid(NUMREG1, 424, 35)
        numeroS = Microsoft.VisualBasic.Mid(NUMREG1, 459, 35)
        REGPATT1 = Microsoft.VisualBasic.Mid(NUMREG1, 494, 10)
        regpat = Microsoft.VisualBasic.Mid(NUMREG1, 504, 55) & ColoniaS
        rfcKEY = Microsoft.VisualBasic.Mid(NUMREG1, 559, 55) & EstadoS
        CORREO_WS = Microsoft.VisualBasic.Mid(NUMREG1, 614, 35)
        CONTRASENA = Microsoft.VisualBasic.Mid(NUMREG1, 649, 35)
        usuario_ws = Microsoft.VisualBasic.Mid(NUMREG1, 684, 25)
        password_ws = Microsoft.VisualBasic.Mid(NUMREG1, 709, 20)

        REGPATRW = Trim(password_ws)

        cve_ws = Microsoft.VisualBasic.Mid(NUMREG1, 729, 30)
        REGPATRE = Trim(cve_ws)

        ' When either web service field is blank, fixed sender values replace both values later
        ' passed to correo.
        If Trim(password_ws) = "" Or Trim(cve_ws) = "" Then

            REGPATRE = "envios@correo.example"
            REGPATRW = "<PASSWORD>"


        Else
        End If
        If CID = "" Then
            ' The department from RECORD2.TXT is left-padded to two digits, e.g. "5" becomes "05".
            ' When an employee is selected the department filter is dropped.
            RECONM = Microsoft.VisualBasic.Right("00" & RECONM, 2)
        Else
            RECONM = ""
        End If

        ReDim NOMK1(50), NOMK2(100)

        NOMK = "MSTNOM" & AGNOMINA & ".TXT"
        ' Channel 2 is the employee master with 600-character records. It stays open for the whole
        ' scan so each group can look up its address.
        FileOpen(2, La400.Text & NOMK, OpenMode.Random, , , 600)
        DOMI = 1
        DISP = 1
        cantoct = 1


        NREG = Space(3)
        FileOpen(1, La400.Text & "NOMAS" & AGNOMINA & ".TXT", OpenMode.Random, , , 600)
        rrr = 1
        jt = 0
        j4 = 1
        j5 = 1
        ProgressBar1.Minimum = 0
        ' The bar maximum is the record count of the payroll file, so ProgressBar1.Value = rrr
        ' below tracks the current record number.
        ProgressBar1.Maximum = LOF(1) / 600
        ProgressBar1.Visible = True

        FDIN = "####,###.##"
CICLO:
        If Not (rrr > LOF(1) / 600) Then GoTo LEE_REGISTRO
        ' After the last record, the final open group still has to be sent; with no group at all
        ' the department is reported as not captured.
        If jt = 0 Then GoTo FIN_PROCESO
        ' J1 = 1 marks that at least one group was closed, which keeps FIN_PROCESO from reporting
        ' the department as missing.
        J1 = 1
        j3 = 2
        GoTo BUSCA_CORREO
FINAL1:
        S = 0
        j3 = 4
        GoTo ENVIA
FINAL2:
        GoTo FIN_PROCESO
LEE_REGISTRO:
        FileGet(1, NUMREG3, rrr, True)
        NRABONO = 1

        ' A blank or "00" department skips the department filter; otherwise a record passes only
        ' if both the department at offset 191 and the 2-character value at offset 489 match.
        If RECONM = "" Or RECONM = "00" Then

        Else
            If Mid(NUMREG3, 191, 2) = RECONM And Mid(NUMREG3, 489, 2) = ARCH Then GoTo PROCESA
            GoTo SIGUIENTE_REG
        End If

        If CID = "" Then

        Else
            If Microsoft.VisualBasic.Left(NUMREG3, 4) = CID Then GoTo PROCESA
            GoTo SIGUIENTE_REG
        End If
PROCESA:
        ' Once a group has started (pprro = 1), every matching record sets MUT, so a change of
        ' employee code always triggers the address lookup.
        If pprro = 0 Then
        Else
            MUT = 1
        End If
        NUMDP = Mid(NUMREG3, 12, 6)
        ' CODEMP starts unset, so the first matching record opens the first group without sending
        ' anything.
        If CODEMP = 0 Then
            CODEMP = 1
            GoTo NUEVO
        End If
        ' A record with the same code as the open group re-enters NUEVO, so DPC ends up holding
        ' the date field of the group's last record.
        If Microsoft.VisualBasic.Left(NUMREG3, 4) = NOMINA Then GoTo NUEVO
        J1 = 1
        If pprro = 0 Or MUT = 1 Then
            j3 = 1
            GoTo BUSCA_CORREO
        End If
REGRESO1:
        S = 0
        j3 = 3
        GoTo ENVIA
NUEVO:
        NOMINA = Microsoft.VisualBasic.Mid(NUMREG3, 1, 4)
        ' DPC keeps the 6-character field from offset 12 of the group; its last two and middle two
        ' characters later form the year and month in the file search.
        DPC = NUMDP
        pprro = 1
        jt = 1
        ARREND = 0
SIGUIENTE_REG:
        ProgressBar1.Value = rrr
        rrr = rrr + 1
        GoTo CICLO

' DOMI starts again from the first master record for each employee, so the employee master may
' be in any order. CORREOX is cleared first, so an employee missing from it gets no address.
BUSCA_CORREO:
        ' The lookup starts again from the first master record for each employee, so the master
        ' file may be in any order.
        DOMI = 1
        CORREOX = ""
        Do
            ' If the master has no record for the employee, CORREOX stays empty and the group is
            ' still processed, but no mail is sent.
            If DOMI > LOF(2) / 600 Then
                MUT = 0
                If j3 = 2 Then GoTo FINAL1
                GoTo REGRESO1
            End If
            FileGet(2, NUMREG, DOMI, True)
            If Microsoft.VisualBasic.Left(NUMREG, 4) = NOMINA Then
            Else
                GoTo SIGUIENTE
            End If
            ' Only the text after the first "@" is inspected. When it starts with one of the
            ' listed prefixes, the whole domain is replaced by the matching full domain, so a
            ' shortened domain still resolves. An address without "@" leaves DOMINIO empty and is
            ' used as it is.
            CORREOX = Trim(Mid(NUMREG, 437, 35))
            DOMINIO = ""
            USUARIOC = ""
            For POS = 1 To Len(CORREOX)
                If Mid(CORREOX, POS, 1) = "@" Then
                    DOMINIO = Microsoft.VisualBasic.Right(CORREOX, Len(CORREOX) - POS)
                    USUARIOC = Mid(CORREOX, 1, POS - 1)
                    Exit For
                End If
            Next
            If Microsoft.VisualBasic.Left(DOMINIO, 8) = "ventanas" Then CORREOX = USUARIOC & "@empresa-uno.example"
            If Microsoft.VisualBasic.Left(DOMINIO, 8) = "vidriera" Then CORREOX = USUARIOC & "@empresa-dos.example"
            If Microsoft.VisualBasic.Left(DOMINIO, 2) = "ho" Then CORREOX = USUARIOC & "@hotmail.com"
            If Microsoft.VisualBasic.Left(DOMINIO, 2) = "gm" Then CORREOX = USUARIOC & "@gmail.com"
            If Microsoft.VisualBasic.Left(DOMINIO, 3) = "tel" Then CORREOX = USUARIOC & "@telnormail.com"
            If Microsoft.VisualBasic.Left(DOMINIO, 3) = "pro" Then CORREOX = USUARIOC & "@prodigy.net.mx"
            If Microsoft.VisualBasic.Left(DOMINIO, 5) = "eninf" Then CORREOX = USUARIOC & "@eninfinitummail.com"
            MUT = 0
            If j3 = 1 Then GoTo REGRESO1
            If j3 = 2 Then GoTo FINAL1
SIGUIENTE:
            DOMI = DOMI + 1
        Loop

ENVIA:
        ListBox2.Items.Clear()
        Dim archivos() As String

        ' Files are searched as code_20YY-MM_*.xml using DPC; e.g. DPC "150324" gives a pattern
        ' such as "0012_2024-03_*.xml" for code "0012". RTrim drops trailing spaces from the code
        ' first.
        archivos = IO.Directory.GetFiles(La400.Text & "RECCFD" & AGNOMINA, RTrim(NOMINA) & "_20" & Microsoft.VisualBasic.Right(DPC, 2) & "-" & Microsoft.VisualBasic.Mid(DPC, 3, 2) & "_*.xml", IO.SearchOption.TopDirectoryOnly)
        For Each ARCHIVO As String In archivos
            ' Each entry keeps only the file name, cutting the folder path and its trailing
            ' backslash.
            ListBox2.Items.Add(Microsoft.VisualBasic.Right(ARCHIVO, Len(ARCHIVO) - Len(La400.Text & "RECCFD" & AGNOMINA) - 1))
        Next ARCHIVO
        If ListBox2.Items.Count > 0 Then


            ' Only the first matching file is mailed, in the order GetFiles returns the names.
            CORREDIR = La400.Text & "RECCFD" & AGNOMINA & "\" & ListBox2.Items(0)
            ' A sender value starting with "no enviar" skips both the mail and the List2 entry for
            ' this employee.
            If Microsoft.VisualBasic.Left(REGPATRE, 9) = "no enviar" Then GoTo SALE4


            If Not CORREOX = "" Then

                correo(CORREDIR, CORREOX, REGPATRE, REGPATRW)


            End If

            ' List2 records each employee with at least one matching file, whether or not an
            ' address was found.
            List2.Items.Add(NOMINA)

        End If

SALE4:

        FileClose(7)
        FileClose(9)

        ' After a send, control returns to NUEVO so the record that closed the old group opens the
        ' next group; after the final send it goes to FINAL2.
        If j3 = 3 Then GoTo NUEVO
        If j3 = 4 Then GoTo FINAL2

FIN_PROCESO:
        ' J1 is still unset only when no group was ever closed, i.e. no record matched the
        ' filters. The form is reloaded and the finish message still follows.
        If J1 = 0 Then
            MsgBox("El Departamento " & RECONM & " no se ha capturado")
            FileClose()
            duro51_LOAD1(Me, New System.EventArgs)
        End If

        FileClose()

        FileClose()

        MsgBox("!! PROCESO DE ENVIO DE XML y PDF FINALIZADO !!")

SALIDA1:
        FileClose()
        ProgressBar1.Visible = False

    End Sub
End Class
