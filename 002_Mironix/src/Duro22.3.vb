' Handles a print-page event that either lists on screen or prints, per employee, the amount
' headed "AguinaldoS", worked out from a yearly day allowance, the days from hire or 1 January,
' and day counts taken from the MOVTOS table of a sua.mdb database. All the work is one routine
' driven by GoTo labels. It checks the payroll date and reads company, font and line settings from
' text files. It then walks the 600-byte MSTNOM records, optionally filtered by the department in
' Text2, and binary-searches the NOM and MOVNOM files for each one. It counts qualifying MOVTOS
' rows through a day-serial date converter, shows one line per employee and, when printing, writes
' a 600-byte record to the company MOVTOS file. R, REC, HO and TOT are not declared here, so they
' keep their values between calls, and that is how printing picks up on the next page after
' HasMorePages is set.
Imports System.Drawing.Printing
Partial Public Class duro22
    Inherits Form

    ''' <summary>
    ''' Runs top to bottom on every PrintPage call; locals such as NVN, RENG and YPOS start fresh
    ''' each time, so each page gets its own header and line count.
    ''' </summary>
    Private Sub RUTINA(sender As Object, e1 As PrintPageEventArgs)
        Dim VIVAIV As Double
        Dim VFECBAJA0 As String
        Dim VDIASCAP As Double, DIFDIAS As Double, VDIFIMSS As Double
        Dim VTIPAG As String, VFECBAJA As String
        Dim VA59 As Double, VA60 As Double, VA61 As Double, VA62 As Double, VA63 As Double, VA65 As Double, VA66 As Double, VA67 As Double, VA68 As Double, VA69 As Double, VA70 As Double, VA71 As Double
        Dim VA72 As Double, VA73 As Double, VA79 As Double, VA82 As Double, VA84 As Double, VA86 As Double, VA87 As Double, VA88 As Double, VA89 As Double, VA90 As Double, VA91 As Double, VA92 As Double
        Dim VDIFSM As Double, VVPRE1 As Double, VSUAIMSS As Double, VPRESTAMO As Double, VIMSSDIF As Double, VSUELDO As Double, VFECHA3 As Double, VFECININ As Double, VFECBAJN As Double
        Dim VDIASCOT As Double, VENFERMEDAD As Double, VBONFONACOT As Double, VINFONAVI As Double
        Dim VMOTI As String
        Dim VRCVYV As Double, VPREIMSS As Double, VRCVYM As Double, VPRIMA As Double
        Dim V111 As String
        Dim FFAS As Double, FFAC1 As Double, VARCH As Double, NVN As Double, REC00 As Double, K1 As Double, FAN As Double, FMES As Double
        Dim VCVBI As String
        Dim VPMG As Double
        Dim VCVZ As String
        Dim VPREAJM As Double, VPREAIV As Double
        Dim VFECHAFI As String, VREEAIB As String, VREEAID As String, VREEAIX As String, VFECNOM As String
        Dim VREEAIP As Double, VQJ As Double
        Dim VARCHIE As String
        Dim X1 As Double
        Dim VAFIL As String, VAFIL1 As String
        Dim VE As Double
        Dim VQE As String
        Dim VELEM As Double
        Dim VMOTIVO As String
        Dim VLIN7A As Single, VLIN7B As Single, VLIN7C As Single, VLIN7D As Single, VLIN7E As Single, VLIN7F As Single, VLIN7G As Single, VLIN7H As Single
        Dim VLIN1A As Single, VLIN1B As Single, VLIN2A As Single, VLIN2B As Single, VLIN3A As Single, VLIN3B As Single, VLIN4A As Single, VLIN4B As Single, VLIN5A As Single, VLIN7 As Single, VLIN5B As Single
        Dim ALTO As Single, XPOS As Single
        Dim FUENTE As Font
        Dim YPOS As Single

        List1.Items.Clear()

        Dim VIC As Object
        Dim VIMSSABONO1 As Double
        Dim VRCVAIT As String, VEXCE As String
        Dim VBIS2 As Double, VDIAANIO As Double, VNORM As Double, VBISI As Double
        Dim VAA As String
        Dim VANIOS As Double
        Dim VMM As String
        Dim VMESN As Double
        Dim VDD As String
        Dim VDIAR As Double, VDIASACUM As Double, VMESR As Double, VDIASANIO As Double, VRESTO As Double, VMESB As Double, VMES As Double, VDIA As Double, XN As Double, DIFDIAS1 As Double, VCUBRE As Double
        Dim FE11 As String, FI11 As String
        Dim VDIAS1 As Double
        Dim FINICIOS As String
        Dim DIASPAG As Double
        Dim FECREG1 As String, FEC3 As String, VFEC1 As String, VAUX As String
        Dim VDSUEL As Double
        Dim VPRES71 As String, NOMCON1A8 As String, VP61 As String, VPRES8 As String
        Dim VNSS1 As Double
        Dim VNE1 As String, VCIA3 As String, VCIA2 As String, VTOTAL As String, VCLAVE4 As String, AAI1 As String
        Dim XII As Double, VM1 As Double, VM3 As Double, VMP As Double, X As Double, VM As Double
        Dim VA1325 As String, VA1324 As String, VA1323 As String, VA1322 As String, VA1321 As String
        Dim VA01 As String, VA02 As String, VA03 As String, VA12B As String, VA04 As String, VA05 As String, VA06 As String, VA07 As String, VA08 As String, VA09 As String, VA10 As String, VA11 As String
        Dim VA12A As String, VA13A As String, VA80 As String, VA81 As String, VA83 As String, VA108 As String, VA109 As String, VA1100 As String, VA1101 As String, VA12 As String, VA13 As String, VA14 As String, VA1347 As String
        Dim VSALMIN As Double
        Dim VA1344 As String
        Dim VVAR1 As Double
        Dim VA1343 As String
        Dim VFIJO5 As Double
        Dim VA1342 As String, VA1340 As String, VA1339 As String, VA136 As String, VA1336 As String, VA1335A As String, VA1334A As String, VA1516 As String, VA1515 As String, VA1514 As String, VA1513 As String
        Dim VA1517 As String, VA1512 As String, VA1511 As String, VA156 As String, VA155 As String, VA153 As String, VA152 As String, VA151 As String, VA15 As String, ESPACIO As String, ESPACIOS As String
        Dim VC11 As String, VC1 As String, VA26 As String, VA25 As String, VA23 As String, VA22 As String, VA21 As String, VA2 As String, VA3 As String
        Dim V121 As Double, VVPRE4 As Double, VF1 As Double, VVPRE3 As Double, FFAC As Double
        Dim VFECTOPE As String
        Dim VIMSSABONO As Double, VAJUSS As Double
        Dim QT1 As String, VFECALTA As String
        Dim VSALDIA As Double
        Dim VCVE As String, VSUAIVM As String, VSUAIVA As String
        Dim DIASDEV As Double
        Dim VNCICLO As String, VARCH1 As String, CIANOM1 As String, CIANOM2 As String
        Dim VIVA As Double, VIGUAL As Double, FIA11 As Double, FIB1 As Double, FIA1 As Double
        Dim CLAVECONT1 As String
        Dim RENG As Double, VCONV As Double, VDIAS As Double, DIASPAG2 As Double, VDIASAG As Double
        Dim VFECHABAJ As String, VFECHAAL As String, VFECHAI2 As String, VFECHAI1 As String, VFECINI As String, CLAVECONT As String, VFECHAINICIO As String, ESPACIO2 As String
        Dim FJF As Double, FJF1 As Double, VMESA As Double
        Dim VAFIL1A As String, VDIREC As String, VCIA11111 As String, RFC As String, VCIA1111 As String, VCIA111 As String, VCIA11 As String, VCIA1 As String
        Dim FXS As Double, FYY As Double, FXX As Double
        Dim VBUSCA As String

        Dim VFECHACAL As String = Text1.Text
        ' A zero in VE from FECHAS lets the run continue; any other value shows the message and
        ' returns focus to Text1.
        FECHAS(VFECHACAL, VE)
        If VE = 0 Then
        Else
            MsgBox("La fecha de la Nomina esta incorrecta")
            Text1.Focus()
            GoTo FINALLL
        End If

        ' MCIA.TXT in the current directory holds the company key that is appended to most data
        ' file names below.
        FileOpen(1, CurDir() + "\" + "MCIA.TXT", OpenMode.Input) : Input(1, VAFIL1) : FileClose(1)

        ' FEDIA plus the company key gives VAFIL, whose last two characters are the year the
        ' payroll date must match; MIN1 plus that year gives VIVAIV.
        FileOpen(1, La400.Text + "FEDIA" & VAFIL1 + ".TXT", OpenMode.Input) : Input(1, VAFIL) : FileClose(1)
        FileOpen(1, La400.Text + "MIN1" + Strings.Right(VAFIL, 2) + ".TXT", OpenMode.Input) : Input(1, VIVAIV) : FileClose(1)

        ' Two-digit years above "25" end here without a message. The string comparison orders
        ' two-digit values the same way as the numbers.
        If Strings.Right(Text1.Text, 2) > "25" Then
            FileClose()
        ElseIf Strings.Right(Text1.Text, 2) <> Strings.Right(VAFIL, 2) Then
            MsgBox("El año no corresponde")
            FileClose()
        Else

            ' X1 chooses the mode: zero fills List1 only, any other value draws on the page, and
            ' only X1 = 1 writes output records.
            FileOpen(1, CurDir() + "\" + "RECORD1.TXT", OpenMode.Input) : Input(1, X1) : FileClose(1)

            FileOpen(1, La400.Text + "LETRAS.TXT", OpenMode.Input) : Input(1, VQE) : FileClose(1)
            FileOpen(1, La400.Text + "FONTS.TXT", OpenMode.Input) : Input(1, VLIN7A) : Input(1, VLIN7B) : Input(1, VLIN7C) : Input(1, VLIN7D) : Input(1, VLIN7E) : Input(1, VLIN7F) : Input(1, VLIN7G) : Input(1, VLIN7H) : FileClose(1)
            ' LINEAS.TXT stays open on channel 1 until VLIN5B is read below, so Espacio1 is built
            ' from VLIN7 in between. VLIN7 is the indent in spaces and VLIN3A is the line count
            ' that triggers a page break.
            FileOpen(1, La400.Text + "LINEAS.TXT", OpenMode.Input) : Input(1, VLIN1A) : Input(1, VLIN1B) : Input(1, VLIN2A) : Input(1, VLIN2B) : Input(1, VLIN3A) : Input(1, VLIN3B) : Input(1, VLIN4A) : Input(1, VLIN4B) : Input(1, VLIN5A) : Input(1, VLIN7)

            Dim VP9 As String, VTIPOMOVSG As String
            Dim XIV As Double, VANIO As Double, VBIS As Double
            Dim nu As String
            Dim ZX1 As Double

            Dim Espacio1 As String = Space(VLIN7)

            Input(1, VLIN5B) : FileClose(1)

            Dim VDEBE As String
            Dim VQR As String = New String(" "c, 150)
            Dim VDBOM As String = New String(" "c, 600)
            Dim VTRES As String = New String(" "c, 600)
            Dim VSUA19 As String = New String(" "c, 600)
            Dim VSUA20 As String = New String(" "c, 600)
            Dim VPRES4 As String = New String(" "c, 150)
            Dim VPRES7A As String = New String(" "c, 600)
            Dim VPRES7B As String = New String(" "c, 600)
            Dim VCIA0 As String = New String(" "c, 325)
            Dim VLINEA As String = New String(" "c, 51)
            Dim VIZQ As Single

            ' The font and line height are set up only when printing; YPOS starts one line down
            ' and grows by ALTO before each drawn line.
            If X1 = 0 Then
            Else
                VIZQ = e1.MarginBounds.Left
                XPOS = e1.MarginBounds.Left - 100
                If VLIN5B = 0 Then
                    FUENTE = New Font(VQE, VLIN7E, FontStyle.Regular)
                Else
                    FUENTE = New Font(VQE, VLIN7E, FontStyle.Bold)
                End If
                YPOS = FUENTE.GetHeight(e1.Graphics)
                ALTO = FUENTE.GetHeight(e1.Graphics)
            End If

            FileOpen(1, CurDir() + "\" + "MCIA.TXT", OpenMode.Input) : Input(1, VARCHIE) : FileClose(1)

            FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input) : Input(1, VQJ) : FileClose(1)

            ' Channel 4 holds 150-byte department records keyed by the two characters at column 4.
            ' They are found by binary search when Text2 names a department, and by a linear scan
            ' in NOM.
            FileOpen(4, La400.Text + "MSTDEP" & VARCHIE & ".TXT", OpenMode.Random, , , 150)

            ' A blank or "00" department skips the lookup. Otherwise TOOK9001 searches, then
            ' returns to TOOK with VREEAIP set to 1 when the code is missing.
            If Text2.Text = "" Or Text2.Text = "00" Then GoTo TOOK1
            VBUSCA = Text2.Text
            GoTo TOOK9001

TOOK:
            If VREEAIP = 1 Then
                VREEAIP = 0
                MsgBox("El Departamento no Existe.")
                GoTo FINALLL
            End If
TOOK1:

            ' A blank Text3 defaults the yearly day allowance to 15.
            If Text3.Text = "" Then Text3.Text = 15

            VFECNOM = Text1.Text
            VREEAIX = Strings.Right("00" & Text2.Text, 2)
            VREEAID = Strings.Right("00" & Text3.Text, 2)
            VREEAIB = "00"
            ' VFECHAFI is 1 January of the payroll year in ddmmyy, for example "010124"; VAFIL is
            ' overwritten with it and later supplies the year for the leap test.
            VFECHAFI = "0101" + Strings.Right(Text1.Text, 2)
            VAFIL = VFECHAFI

            FileClose(1)

            Dim VCIA(100) As String

            FXX = 1 : FYY = 1 : FXS = 1

            FileOpen(1, La400.Text + "PREASI.TXT", OpenMode.Input) : Input(1, VPREAIV) : FileClose(1)
            FileOpen(1, La400.Text + "PREPUN.TXT", OpenMode.Input) : Input(1, VPREAJM) : FileClose(1)

            FYY = 1
            FileOpen(1, La400.Text + "CIA" + VARCHIE + ".TXT", OpenMode.Random, , , 325)

            FileGet(1, VCIA0, 1, True)

            ' Only the first 155 characters of the 325-byte first company record are sliced into
            ' fields here.
            VCIA1 = Strings.Left(VCIA0, 155)
            VCIA11 = Strings.Right(VCIA0, 70)

            FileClose(1)

            VCIA111 = Strings.Left(VCIA1, 45)
            VCIA1111 = Mid(VCIA1, 58, 15)
            RFC = Mid(VCIA1, 86, 14)
            VCIA11111 = Mid(VCIA1, 114, 15)
            VDIREC = Mid(VCIA1, 142, 45)
            VAFIL1A = Mid(VCIA1, 198, 15)
            ' VCVZ starts empty, so it becomes the first 11 characters of the 14 taken from column
            ' 86; it is the REG_PATR value in the database query.
            VCVZ += Mid(RFC, 1, 11)

TOOK2:
            FileOpen(1, La400.Text + "GENPRE" & VARCHIE & ".TXT", OpenMode.Input) : Input(1, VPMG) : FileClose(1)

            FileOpen(1, La400.Text + "SUADOS" & VARCHIE & ".TXT", OpenMode.Random, , , 2)
            ' An empty SUADOS file is replaced with the single line "C:", so VCVBI then reads "C:"
            ' and the database path becomes "C:sua.mdb".
            If LOF(1) = 0 Then

                FileClose(1)

                Kill(La400.Text + "SUADOS" & VARCHIE + ".TXT")
                FileOpen(1, La400.Text + "SUADOS" + VARCHIE + ".TXT", OpenMode.Output)
                PrintLine(1, "C:")
                FileClose(1)

            Else

                FileClose(1)

            End If

            FileOpen(1, La400.Text + "SUADOS" & VARCHIE & ".TXT", OpenMode.Input) : Input(1, VCVBI) : FileClose(1)
            FileOpen(5, La400.Text + "MOVNOM" & VARCHIE & ".TXT", OpenMode.Random, , , 600)
            ' Channel 5 is MOVNOM and channel 6 is the NOM file for the payroll year, both with
            ' 600-byte records and both binary-searched further on.
            FileOpen(6, La400.Text + "NOM" + Strings.Right(VAFIL, 2) + VARCHIE & ".TXT", OpenMode.Random, , , 600)
            FJF1 = 1
            FJF = 1
            ESPACIO2 = "      "
            VFECHAINICIO = VFECNOM
            ' Two-digit years 00 to 25 are taken as 20xx and all others as 19xx. The same rule
            ' puts the century into VFECHAAL and VFECHAFI below.
            If Strings.Right(VFECHAINICIO, 2) >= "00" And Strings.Right(VFECHAINICIO, 2) <= "25" Then
                CLAVECONT = "20"
            Else
                CLAVECONT = "19"
            End If
            VFECINI = VFECHAINICIO
            ' Reorders ddmmyy to yymmdd so that string comparison follows date order, for example
            ' "150624" becomes "240615".
            VFECINI = Strings.Right(VFECINI, 2) + Mid(VFECINI, 3, 2) + Strings.Left(VFECINI, 2)

            VFECHAI1 = VFECINI

            VFECHAI2 = VFECNOM

            ' VFECHAAL is 31 December of the payroll year. After the century is inserted it reads
            ' like "31122024", and it bounds the day counts that run past year end.
            VFECHAAL = "3112" + Strings.Right(VFECHAINICIO, 2)
            VFECHABAJ = VREEAIX
            VDIASAG = Val(VREEAID)
            DIASPAG2 = Val(VREEAIB)
            VDIAS = 1
            VCONV = 1
            RENG = 1

            ' HO is the page number shown in the header; it goes up once per call, so each printed
            ' page shows the next number.
            HO += 1

            If Strings.Right(VFECHAAL, 2) <= "25" Then CLAVECONT1 = "20" Else CLAVECONT1 = "19"
            VFECHAAL = Strings.Left(VFECHAAL, 4) + CLAVECONT1 + Strings.Right(VFECHAAL, 2)

            If Strings.Right(VFECHAFI, 2) <= "25" Then CLAVECONT1 = "20" Else CLAVECONT1 = "19"
            VFECHAFI = Strings.Left(VFECHAFI, 4) + CLAVECONT1 + Strings.Right(VFECHAFI, 2)
            FIA1 = Val(Strings.Left(VFECHAAL, 2))
            FIB1 = Val(Mid(VFECHAAL, 3, 2))
            FIA11 = Val(Strings.Right(VFECHAAL, 4))

            DIASMES(FIB1, FMES, FAN)
            VIGUAL = FMES - (FAN - FIA1)

            ' Channel 1 is the company MOVTOS file that receives one 600-byte record per employee
            ' through the class counter REC.
            FileOpen(1, La400.Text + "MOVTOS" & VARCHIE & ".TXT", OpenMode.Random, , , 600)

            FJF = 1
            ESPACIO2 = "      "

            FileOpen(2, La400.Text + "MSTNOM" & VARCHIE & ".TXT", OpenMode.Random, , , 600)

            ' R is kept between calls. This increment moves past the record printed last on the
            ' previous page, so with R starting at 0 the first page begins at record 1.
            R += 1

            ' With no employee records, all files are closed and nothing is shown.
            If LOF(2) / 600 = 0 Then
                FileClose()
                GoTo FINALLL
            End If

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = LOF(2) / 600
            ProgressBar1.Visible = True

            Dim adoconexion As New ADODB.Connection
            Dim RS As New ADODB.Recordset
            Dim cif As String
            Dim existe As Object
            Dim CMD As ADODB.Command

            cif = VCVBI & "sua.mdb"

            existe = CreateObject("Scripting.FileSystemObject")
            ' The connection opens only when sua.mdb exists, and every later Close is guarded by
            ' the same FileExists check so a closed connection is never closed.
            If existe.FileExists(VCVBI & "sua.mdb") Then
            Else
                GoTo TOOK3
            End If

            adoconexion.Open("PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & cif & "; Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
TOOK3:

            ' With no department filter the department name lookup is skipped; otherwise NOM scans
            ' channel 4 from record 1 for the description that goes into VTIPAG.
            If VFECHABAJ = "00" Then GoTo TOOK9
            K1 = 1
            GoTo NOM

CONVENIO:
            ' NOM arrives here with VIVA at 1 when no department matched, which ends the run, or
            ' at 0 when one matched, which falls through to the main loop.
            If VIVA = 1 Then
                VIVA = 0
                MsgBox("El Departamento no Existe.")
                GoTo FINALLL
            End If

TOOK9:
            ' Main loop over employee records; it ends at TERMINAR once R passes the record count.
            If R > LOF(2) / 600 Then GoTo TERMINAR

            FileGet(2, VSUA19, R, True)
            ' Records with "I" at column 5, and records whose department code at column 142
            ' differs from the filter, are skipped without output.
            If Mid(VSUA19, 5, 1) = "I" Then GoTo TOOK302
            If VFECHABAJ <> "00" Then
                If Mid(VSUA19, 142, 2) <> VFECHABAJ Then GoTo TOOK302
            End If

            ' The shown name joins 22 characters from column 6 with 15 from column 127, with each
            ' "$" turned into a space.
            nu = Mid(VSUA19, 6, 22) & Mid(VSUA19, 127, 15)
            For ZX1 = 1 To Len(nu)
                If Mid(nu, ZX1, 1) = "$" Then Mid(nu, ZX1, 1) = " "
            Next

            CIANOM2 = Mid(VSUA19, 142, 2)
            CIANOM1 = nu
            VARCH1 = Mid(VSUA19, 1, 4)
            VNCICLO = "1"
            DIASDEV = 0

            VSUAIVA = Mid(VSUA19, 38, 11)
            VSUAIVM = Mid(VSUA19, 277, 1)
            ' A positive two-digit value at column 376 overrides the day allowance from Text3 for
            ' this employee only.
            If Val(Mid(VSUA19, 376, 2)) > 0 Then
                VDIASAG = Val(Mid(VSUA19, 376, 2))
            Else
                VDIASAG = Val(VREEAID)
            End If

            ' VCVE is the 4-character employee key followed by the payroll date in yymmdd,
            ' matching the key TOOK300 builds from NOM records.
            VCVE = VARCH1 + VFECINI
            GoTo TOOK300

TOOK2A:
            VBUSCA = VARCH1
            GoTo TOOK303

GOTO1000:
            ' REC00 set by the NOM scan means this employee already has a record for this payroll
            ' date, so the whole run stops after closing the database and files.
            If REC00 = 1 Then
                REC00 = 0
                MsgBox("Esta Fecha de la Nomina ya se Capturo")
                If existe.FileExists(VCVBI & "sua.mdb") Then adoconexion.Close()
                FileClose()
                GoTo FINALLL
            End If
            ' The first employee reached on each call draws the header first; VARCH = 1 brings
            ' ENCAB back to GOTO1005.
            If NVN = 0 Then
                NVN = 1
                VARCH = 1
                GoTo ENCAB
            End If

GOTO1005:
            ' The hire date at column 73 is ddmmyy; QT1 keeps a copy that becomes the yymmdd start
            ' of the counting window.
            VFECALTA = Mid(VSUA19, 73, 6)
            QT1 = VFECALTA
            VAJUSS = Val(Mid(VSUA19, 49, 12))
            VIMSSABONO = Val(Mid(VSUA19, 267, 8))
            VEXCE = Mid(VSUA19, 73, 6)
            VRCVAIT = Mid(VSUA19, 117, 6)
            VFIJO5 = Val(Mid(VSUA19, 53, 8))
            VVAR1 = Val(Mid(VSUA19, 65, 8))
            ' VIVAIV is rounded to a whole number and divided by 100, for example 24886.4 gives
            ' 248.86.
            VSALMIN = Int(VIVAIV + 0.5) / 100
            ' Combo1 set to "S" takes the wage from column 344 instead of column 49.
            If Combo1.Text = "S" Then VAJUSS = Val(Mid(VSUA19, 344, 8))

            QT1 = Strings.Right(QT1, 2) + Mid(QT1, 3, 2) + Strings.Left(QT1, 2)

            ' VFECTOPE is 31 December of the payroll year in yymmdd, for example "241231", and
            ' ends the counting window.
            VFECTOPE = Strings.Right(Text1.Text, 2) + "1231"

            If Strings.Right(VFECALTA, 2) <= "25" Then CLAVECONT1 = "20" Else CLAVECONT1 = "19"
            VFECALTA = Strings.Left(VFECALTA, 4) + CLAVECONT1 + Strings.Right(VFECALTA, 2)

            ' Staff hired before the payroll year count from 1 January, so QT1 becomes, for
            ' example, "240101"; otherwise QT1 stays the hire date.
            If Val(Strings.Right(VFECALTA, 4)) < Val(Strings.Right(VFECHAFI, 4)) Then
                QT1 = Strings.Right(VFECHAFI, 2) + "0101"
            End If
            GoTo GEN90

GOTO1010:
            If VIMSSABONO > 0 Then
                VIMSSABONO = VIMSSABONO - VAJUSS
            End If

            ' Each flag, when VPMG is also 1, adds 10 percent rounded to the unit: 300 becomes
            ' 330, and with both flags 363.
            If VPREAIV = 1 And VPMG = 1 Then VAJUSS += Int(VAJUSS * 0.1 + 0.5)
            If VPREAJM = 1 And VPMG = 1 Then VAJUSS += Int(VAJUSS * 0.1 + 0.5)

            FIA1 = Val(Strings.Left(VFECALTA, 2))
            FIB1 = Val(Mid(VFECALTA, 3, 2))
            FIA11 = Val(Strings.Right(VFECALTA, 4))
            ' The right four characters of VAFIL are "01" plus the year, and 100 is a multiple of
            ' 4, so "0124" gives 124 / 4 = 31, a whole number, and the year gets 366 days.
            VIMSSABONO1 = Val(Strings.Right(VAFIL, 4)) / 4
            If VIMSSABONO1 = Int(VIMSSABONO1) Then VIC = 366 Else VIC = 365
            ' Staff hired in an earlier year get the full year's days; otherwise the days come
            ' from the hire day and month through DIASMES or DIASMES1, chosen by the year length.
            If FIA11 < Val(Strings.Right(VFECHAFI, 4)) Then
                DIASDEV = VIC
            Else
                If VIC = 365 Then DIASMES(FIB1, FMES, FAN)
                If VIC = 366 Then DIASMES1(FIB1, FMES, FAN)
                DIASDEV = VIC - (FMES - (FAN - FIA1 + 1))
            End If

            ' FFAC1 holds the days the MOVTOS rows counted for this employee and is taken off
            ' before prorating.
            DIASDEV -= FFAC1
            ' The allowance is prorated and rounded to three decimals: 15 days over 365 with 200
            ' days gives 8.2191, which becomes 8.219, and times a wage of 300 gives 2465.70.
            FFAC = Int(VDIASAG / VIC * DIASDEV * 1000 + 0.5) / 1000
            VVPRE3 = FFAC * VAJUSS

            VVPRE3 = Int((VVPRE3 * 100 + 0.5)) / 100
            ' DIASPAG2 is set from "00", so FFAS works out to 0 and VF1 is 0 on both branches.
            If VIMSSABONO <= 0 Then
                VF1 = 0
            Else
                FFAS = Int(DIASPAG2 / VIC * DIASDEV * 1000 + 0.5) / 1000
                VVPRE4 = FFAS * VIMSSABONO
                VVPRE4 = Int((VVPRE4 * 100 + 0.5)) / 100

                VVPRE3 = VVPRE3
                VF1 = VVPRE4
            End If

            ' Each value goes through V121 to NUMEROS or NUMEROS1 with a width, and the result is
            ' read back from V111.
            V121 = DIASDEV
            NUMEROS1(V111, V121, 8)
            VA3 = V111
            V121 = FFAC
            NUMEROS1(V111, V121, 7)
            VA2 = V111
            V121 = VAJUSS
            NUMEROS(V111, V121, 10)
            VA21 = V111
            V121 = FFAS
            NUMEROS1(V111, V121, 7)
            VA22 = V111
            V121 = VIMSSABONO
            NUMEROS(V111, V121, 10)
            VA23 = V111
            V121 = VVPRE3 + VF1
            NUMEROS(V111, V121, 10)
            VA25 = V111
            V121 = FFAC1
            NUMEROS1(V111, V121, 8)
            VA26 = V111

            ' The same line goes to List1 in preview mode or is drawn one line lower on the page;
            ' days and counted days show three characters starting at the second.
            If X1 = 0 Then
                List1.Items.Add(VARCH1 & " " & CIANOM1 & Strings.Left(VFECALTA, 4) & Strings.Right(VFECALTA, 2) & " " & Mid(VA3, 2, 3) & " " & Mid(VA26, 2, 3) & " " & VA2 & VA21 & VA25)
            Else
                YPOS += ALTO
                e1.Graphics.DrawString(Espacio1 & VARCH1 & " " & CIANOM1 & Strings.Left(VFECALTA, 4) & Strings.Right(VFECALTA, 2) & " " & Mid(VA3, 2, 3) & " " & Mid(VA26, 2, 3) & " " & VA2 & VA21 & VA25, FUENTE, Brushes.Black, XPOS, YPOS)
            End If

            ' TOT is a class field, so the grand total keeps growing across pages until TERMINAR
            ' prints it.
            TOT += VVPRE3 + VF1
            GoTo GOTO1015

' After each employee the line count goes up and FFAC1 is cleared, so counted days never carry
' over to the next employee; PAGINA then decides whether to break the page.
TOOK301:
            VELEM = 1
            RENG += 1
            FFAC1 = 0
            GoTo PAGINA

TOOK302:
            ProgressBar1.Value = R
            R += 1
            GoTo TOOK9

' Builds the fixed-layout output record. Fields never set here format as zero, and every piece has
' a fixed width, so changing any width shifts every field after it.
GOTO1015:
            VC1 = VFECHAI2
            VC11 = VFECHAINICIO
            ESPACIOS = "  "
            ESPACIO = "    .000"
            V121 = VPRIMA
            NUMEROS(V111, V121, 8)
            VA15 = V111
            V121 = VRCVYM
            NUMEROS(V111, V121, 12)
            VA151 = V111
            V121 = VPREIMSS
            NUMEROS(V111, V121, 12)
            VA152 = V111
            V121 = VVPRE3
            NUMEROS(V111, V121, 12)
            VA153 = V111
            V121 = VRCVYV
            NUMEROS(V111, V121, 12)
            VA155 = V111
            V121 = Val(VMOTI)
            NUMEROS(V111, V121, 12)
            VA156 = V111
            V121 = VINFONAVI
            NUMEROS(V111, V121, 12)
            VA1511 = V111
            V121 = VBONFONACOT
            NUMEROS(V111, V121, 12)
            VA1512 = V111
            V121 = VENFERMEDAD
            NUMEROS(V111, V121, 12)
            VA1517 = V111
            ' Str puts a leading space before non-negative numbers; dropping the first character
            ' and right-aligning in two gives, for example, 7 to " 7".
            VA1513 = Str(VDIASCOT)
            VA1513 = Strings.Right(VA1513, Len(VA1513) - 1)
            VA1513 = Strings.Right("  " + VA1513, 2)
            VA1514 = Str(VFECBAJN)
            VA1514 = Strings.Right(VA1514, Len(VA1514) - 1)
            VA1514 = Strings.Right("        " + VA1514, 8)
            VA1515 = Str(VFECININ)
            VA1515 = Strings.Right(VA1515, Len(VA1515) - 1)
            VA1515 = Strings.Right("        " + VA1515, 8)
            VA1516 = Str(VFECHA3)
            VA1516 = Strings.Right(VA1516, Len(VA1516) - 1)
            VA1516 = Strings.Right("        " + VA1516, 8)
            V121 = VSUELDO
            NUMEROS(V111, V121, 12)
            VA1334A = V111
            V121 = VIMSSDIF
            NUMEROS(V111, V121, 12)
            VA1335A = V111
            V121 = VPRESTAMO
            NUMEROS(V111, V121, 12)
            VA1336 = V111
            V121 = VSUAIMSS
            NUMEROS(V111, V121, 12)
            VA136 = V111
            V121 = VF1
            NUMEROS(V111, V121, 12)
            VA1339 = V111
            V121 = VDIFSM
            NUMEROS(V111, V121, 8)
            VA1340 = V111
            V121 = VVPRE1
            NUMEROS(V111, V121, 8)
            VA1342 = V111
            V121 = VFIJO5
            NUMEROS(V111, V121, 8)
            VA1343 = V111
            V121 = VVAR1
            NUMEROS(V111, V121, 8)
            VA1344 = V111
            V121 = VSALMIN
            NUMEROS(V111, V121, 8)
            VA1347 = V111
            V121 = VA92
            NUMEROS(V111, V121, 8)
            VA14 = V111
            V121 = VA91
            NUMEROS(V111, V121, 8)
            VA13 = V111
            V121 = VA90
            NUMEROS(V111, V121, 8)
            VA12 = V111
            V121 = VA89
            NUMEROS(V111, V121, 8)
            VA1101 = V111
            V121 = VA88
            NUMEROS(V111, V121, 8)
            VA1100 = V111
            V121 = VA87
            NUMEROS(V111, V121, 8)
            VA109 = V111
            V121 = VA86
            NUMEROS(V111, V121, 8)
            VA108 = V111
            V121 = VA84
            NUMEROS(V111, V121, 12)
            VA83 = V111
            V121 = VA82
            NUMEROS(V111, V121, 12)
            VA81 = V111
            V121 = VA79
            NUMEROS(V111, V121, 12)
            VA80 = V111
            V121 = VA73
            NUMEROS(V111, V121, 8)
            VA13A = V111
            V121 = VA72
            NUMEROS(V111, V121, 8)
            VA12A = V111
            V121 = VA71
            NUMEROS(V111, V121, 12)
            VA11 = V111
            V121 = VA70
            NUMEROS(V111, V121, 12)
            VA10 = V111
            V121 = VA69
            NUMEROS(V111, V121, 8)
            VA09 = V111
            V121 = VA68
            NUMEROS(V111, V121, 8)
            VA08 = V111
            V121 = VA67
            NUMEROS(V111, V121, 8)
            VA07 = V111
            V121 = VA66
            NUMEROS(V111, V121, 12)
            VA06 = V111
            V121 = VA65
            NUMEROS(V111, V121, 12)
            VA05 = V111
            V121 = VA63
            NUMEROS(V111, V121, 12)
            VA04 = V111
            V121 = VA62
            NUMEROS(V111, V121, 8)
            VA12B = V111
            V121 = VA61
            NUMEROS(V111, V121, 8)
            VA03 = V111
            V121 = VA60
            NUMEROS(V111, V121, 12)
            VA02 = V111
            V121 = VA59
            NUMEROS(V111, V121, 12)
            VA01 = V111
            VA1321 = VARCH1 + "0" + VFECHAINICIO + VFECHAI2 + ESPACIO + VA15 + VFECBAJA + "0" + VA151 + VA152 + VA153
            VA1322 = VA155 + VA1339 + VA1511 + VA1512 + VA06 + VA05 + VA04 + VA1517 + VA02 + VA01 + CIANOM2 + "0" + VA1513 + New String("0"c, 1)
            VA1323 = VA1514 + VA1515 + VA12B + VA1334A + VA1335A + VA1336 + VA136
            VA1324 = VA156 + VA1340 + VA1342 + VA1343 + VA1344 + VA1347 + VA14 + VA13 + VA12 + VA1101 + VA1100 + VA109 + "    "
            VA1325 = VA83 + VA81 + VA80 + VA13A + VA12A + VEXCE + VRCVAIT + VA10 + VA09 + VA03 + VA08 + VA1516 + VA07 + ESPACIOS

            VTRES = VA1321 + VA1322 + VA1323 + VA1324 + VA1325 + "     .00 8" + Space(99) + "$"

            ' Only X1 = 1 writes the record at the next REC position; the amounts are cleared
            ' afterwards so the next employee starts from zero.
            If X1 = 1 Then
                REC += 1
                FilePut(1, VTRES, CInt(REC), True)
                VVPRE3 = 0
                VVPRE4 = 0
                FFAC = 0
                FFAS = 0
            End If
            GoTo TOOK301

' Draws the company name, page number, department description, year and column titles when
' printing, or puts the title and column text in Label5 and Label6 in preview mode.
ENCAB:
            If X1 = 1 Then
                YPOS += ALTO
                e1.Graphics.DrawString(Espacio1 & Strings.Left(VCIA0, 40) & Space(20) & "HOJA NO. " & Str(HO), FUENTE, Brushes.Black, XPOS, YPOS)
                YPOS += ALTO
                e1.Graphics.DrawString(Espacio1 & "AguinaldoS " & VTIPAG & " EJERCICIO " & CLAVECONT & Strings.Right(VFECHAINICIO, 2), FUENTE, Brushes.Black, XPOS, YPOS)
                YPOS += ALTO
                e1.Graphics.DrawString(Espacio1 & New String("-"c, 84), FUENTE, Brushes.Black, XPOS, YPOS)
                YPOS += ALTO
                e1.Graphics.DrawString(Espacio1 & "CLAVE   N O M B R E                       INGRESO DT FAL  DIAS      Sueldo     TOTAL ", FUENTE, Brushes.Black, XPOS, YPOS)
                YPOS += ALTO
                e1.Graphics.DrawString(Espacio1 & New String("-"c, 84), FUENTE, Brushes.Black, XPOS, YPOS)
            Else
                Label5.Text = "AguinaldoS " + VTIPAG + " EJERCICIO " + CLAVECONT + Strings.Right(VFECHAINICIO, 2)
                Label6.Text = "CLAVE   N O M B R E                       INGRESO DT FAL  DIAS      Sueldo     TOTAL "
            End If
            If VARCH = 1 Then GoTo GOTO1005
            If VARCH = 2 Then GoTo GEN1

' Binary search of MOVNOM for the 4-character key in VBUSCA. Whether or not it matches, control
' goes on to GOTO1000.
TOOK303:
            VM = LOF(5) / 600
            X = LOF(5) / 600
            VMP = Int(X)
            VM3 = X - VMP + 1

            VM1 = VM
            XII = X
            If LOF(5) / 600 = 0 Then GoTo GOTO1000

            ' VM is clamped into 1 to the record count. The step XII halves on each read, and the
            ' search gives up once it falls below 0.01, so a file of 8 records is probed about ten
            ' times at most.
            Do
                If VM < 1 Then VM = 1
                If VM > LOF(5) / 600 Then VM = LOF(5) / 600

                FileGet(5, VDBOM, VM, True)
                If XII < 0.01 Then GoTo GOTO1000

                AAI1 = VDBOM

                VM1 = VM1 / 2
                XII = XII / 2

                VCLAVE4 = Mid(AAI1, 1, 4)

                If VCLAVE4 > VBUSCA Then
                    VM = VM - VM1
                    X = X - XII
                    VM = Int(X)
                    VMP = Int(X)
                    VM3 = X - VMP + 1
                ElseIf VCLAVE4 < VBUSCA Then
                    VM = VM + VM1
                    X = X + XII
                    VM = Int(X)
                    VMP = Int(X)
                    VM3 = X - VMP + 1
                Else
                    Exit Do
                End If
            Loop

            VSALDIA = 1
            GoTo GOTO1000

' In preview mode there is no paging. When printing, once RENG passes VLIN3A and records remain,
' HasMorePages is set and this call ends; the next call resumes at R + 1.
PAGINA:
            If X1 = 0 Then
            ElseIf RENG > VLIN3A And R < LOF(2) / 600 Then
                e1.HasMorePages = True
                If existe.FileExists(VCVBI & "sua.mdb") Then adoconexion.Close()
                GoTo FINALLL
            End If

' VELEM 1 continues with the next employee and VELEM 2, set after the total, goes to closing.
GEN1:
            If VELEM = 1 Then GoTo TOOK302
            If VELEM = 2 Then GoTo YA_1092

' Linear scan of the department file for the code in columns 4 and 5; the 40-character description
' at column 12 becomes VTIPAG for the header.
NOM:
            Do
                If K1 > LOF(4) / 150 Then
                    VIVA = 1
                    GoTo CONVENIO
                End If

                FileGet(4, VPRES4, K1, True)

                If Mid(VPRES4, 4, 2) = VFECHABAJ Then
                    VIVA = 0
                    VTIPAG = Mid(VPRES4, 12, 40)
                    GoTo CONVENIO
                End If
                K1 += 1
            Loop

' By this point R exceeds the record count, so the PAGINA check that follows cannot start a new
' page, and the total always prints on the current page.
TERMINAR:
            If existe.FileExists(VCVBI & "sua.mdb") Then adoconexion.Close()
            V121 = TOT
            NUMEROS(V111, V121, 10)
            VTOTAL = V111
            If X1 = 0 Then GoTo TERMINAR2
            YPOS += ALTO
            e1.Graphics.DrawString(Espacio1 & Space(75) & "---------", FUENTE, Brushes.Black, XPOS, YPOS)
            YPOS += ALTO
            e1.Graphics.DrawString(Espacio1 & Space(74) & VTOTAL, FUENTE, Brushes.Black, XPOS, YPOS)
            VELEM = 2
            RENG += 2
            GoTo PAGINA

YA_1092:
            GoTo CERRAR

TERMINAR2:
            List1.Items.Add(Space(75) & "---------")
            List1.Items.Add(Space(74) & VTOTAL)
            ProgressBar1.Visible = False

' Preview mode just closes files. Printing closes them and calls CLASIFICAR before leaving.
CERRAR:
            FileClose()

            If X1 = 0 Then
            Else
                FileClose()
                CLASIFICAR()
                GoTo FINALLL
            End If

            FileClose()
            GoTo FINALLL

' Binary search of the department file for VBUSCA, with the position rounded to the nearest
' record. For 10 records it reads record 10, then record 5 if the code there is higher. Running
' past the end or the step dropping below 0.01 marks the department missing.
TOOK9001:
            X = LOF(4) / 150
            XIV = X

            Do
                If X < 1 Then X = 1
                If X > LOF(4) / 150 Then
                    VREEAIP = 1
                    GoTo TOOK
                End If

                FileGet(4, VQR, X, True)

                If XIV < 0.01 Then
                    VREEAIP = 1
                    GoTo TOOK
                End If

                XIV = XIV / 2

                VCIA2 = Mid(VQR, 4, 2)
                VCIA3 = Mid(VQR, 4, 2)

                If VCIA2 > VBUSCA Then
                    X = Int(X - XIV + 0.5)
                ElseIf VCIA2 < VBUSCA Then
                    X = Int(X + XIV + 0.5)
                Else
                    Exit Do
                End If
            Loop
            VNE1 = Mid(VQR, 12, 15)

            VNSS1 = Val(Mid(VQR, 132, 2))

            GoTo TOOK

' Binary search of the NOM file for key plus date, where each record's ddmmyy date at column 6 is
' reordered to yymmdd before comparing with VCVE. No records, or no match, goes straight to
' TOOK2A.
TOOK300:
            VM = LOF(6) / 600
            X = LOF(6) / 600
            VMP = Int(X)
            VM3 = X - VMP + 1

            VM1 = VM
            XII = X
            If LOF(6) / 600 = 0 Then GoTo TOOK2A

            Do
                If VM < 1 Then VM = 1
                If VM > LOF(6) / 600 Then VM = LOF(6) / 600

                FileGet(6, VPRES7A, VM, True)

                If XII < 0.01 Then GoTo TOOK2A

                VPRES8 = VPRES7A
                VM1 = VM1 / 2
                XII = XII / 2

                VP61 = Mid(VPRES8, 6, 6)
                VP61 = Strings.Right(VP61, 2) + Mid(VP61, 3, 2) + Strings.Left(VP61, 2)

                NOMCON1A8 = Mid(VPRES8, 1, 4) + VP61

                If NOMCON1A8 > VCVE Then
                    VM = VM - VM1
                    X = X - XII
                    VM = Int(X)
                    VMP = Int(X)
                    VM3 = X - VMP + 1
                ElseIf NOMCON1A8 < VCVE Then
                    VM = VM + VM1
                    X = X + XII
                    VM = Int(X)
                    VMP = Int(X)
                    VM3 = X - VMP + 1
                Else
                    Exit Do
                End If
            Loop

            ' Starting five records back lets the forward scan reach the first of several records
            ' sharing the key and date, since the search may land on any of them.
            VM = VM - 5
            If VM <= 0 Then VM = 1

            Do
                If VM > LOF(6) / 600 Then
                    REC00 = 0
                    GoTo TOOK2A
                End If

                FileGet(6, VPRES7A, VM, True)

                VPRES8 = VPRES7A
                VP61 = Mid(VPRES8, 6, 6)
                VP61 = Strings.Right(VP61, 2) + Mid(VP61, 3, 2) + Strings.Left(VP61, 2)
                NOMCON1A8 = Mid(VPRES8, 1, 4) + VP61

                VP9 = Mid(VPRES8, 500, 1)

                VPRES71 = Mid(VPRES8, 12, 6)
                VPRES71 = Strings.Right(VPRES71, 2) + Mid(VPRES71, 3, 2) + Strings.Left(VPRES71, 2)

                ' A combined key past VCVE plus the payroll start means there is no earlier
                ' capture, so REC00 is cleared.
                If NOMCON1A8 & VPRES71 > VCVE & VFECHAI1 Then
                    REC00 = 0
                    GoTo TOOK2A
                End If
                ' The same key and second date with "8" at column 500 marks the payroll as already
                ' captured.
                If NOMCON1A8 & VPRES71 & VP9 = VCVE & VFECHAI1 & "8" Then
                    REC00 = 1
                    GoTo TOOK2A
                End If

                VM = VM + 1
            Loop

' Text4 set to "S", or no sua.mdb, skips the database and uses no counted days.
GEN90:
            VDSUEL = 1

            If Text4.Text = "S" Then
                VDSUEL = 1
                GoTo GOTO1010
            End If

            If existe.FileExists(VCVBI & "sua.mdb") Then
            Else
                VDSUEL = 1
                GoTo GOTO1010
            End If

            ' Fetches every MOVTOS row for this employer value and the 11-character number from
            ' column 38, both passed as parameters.
            CMD = New ADODB.Command
            CMD.ActiveConnection = adoconexion
            CMD.CommandText = "select * from MOVTOS where REG_PATR = ? and NUM_AFIL = ?"
            CMD.Parameters.Append(CMD.CreateParameter("REG_PATR", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 50, VCVZ & ""))
            CMD.Parameters.Append(CMD.CreateParameter("NUM_AFIL", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 50, VSUAIVA & ""))
            RS.Open(CMD, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Each row jumps to GEN91. Every path from there ends at CONTAR26, which jumps back to
            ' SIGUIENTE to advance the recordset, so the While test only runs between rows.
            While Not (RS.EOF Or RS.BOF)
                GoTo GEN91
SIGUIENTE:
                RS.MoveNext()
            End While

            RS.Close()
            VDSUEL = 1
            GoTo GOTO1010

' Null values become empty strings or "00/00/0000". FEC_INIC is read as dd/mm/yyyy: FEC3 takes the
' century digits, FECREG1 the yymmdd form and VFEC1 the ddmmyy form.
GEN91:
            If IsDBNull(RS("TIP_MOVS").Value) Then VTIPOMOVSG = "" Else VTIPOMOVSG = RS("TIP_MOVS").Value
            If IsDBNull(RS("FEC_INIC").Value) Then VFEC1 = "00/00/0000" Else VFEC1 = RS("FEC_INIC").Value
            If IsDBNull(RS("TIP_RIE").Value) Then VDEBE = "" Else VDEBE = RS("TIP_RIE").Value

            If VTIPOMOVSG = "12" Then VMOTIVO = VDEBE
            FEC3 = Mid(VFEC1, 7, 2)

            FECREG1 = Strings.Right(VFEC1, 2) + Mid(VFEC1, 4, 2) + Strings.Left(VFEC1, 2)

            VFEC1 = Mid(VFEC1, 1, 2) + Mid(VFEC1, 4, 2) + Strings.Right(VFEC1, 2)

            ' Only leave rows starting on or before VFECTOPE are used, and of those only type
            ' "11", or type "12" with TIP_RIE "2".
            If FECREG1 <= VFECTOPE Then
            Else
                GoTo CONTAR26
            End If

            If VTIPOMOVSG = "11" Then
            Else
                If VTIPOMOVSG = "12" And VMOTIVO = "2" Then GoTo GEN912
                GoTo CONTAR26
            End If

' NUM_DIAS is the row's day count. FINICIOS is the start date as ddmmccyy, converted to a day
' serial by FECHA1.
GEN912:
            DIASPAG = Val(RS("NUM_DIAS").Value)
            FINICIOS = Strings.Left(VFEC1, 4) + FEC3 + Strings.Right(VFEC1, 2)

            VDIAS1 = 1
            GoTo FECHA1

' Turns the start serial into the end serial, with the start day counting as day 1, so 10 days
' from serial 738895 end at 738904.
CONTAR1:
            VDIFIMSS = DIASDEV
            DIASDEV += DIASPAG - 1
            GoTo FECHA3

' Works on the end date in yymmdd. A row spanning the whole window is skipped with VCUBRE set. One
' ending inside the window counts all its days when it starts inside it, or is trimmed when it
' started before QT1.
CONTAR2:
            FE11 = Strings.Right(FI11, 2) + Mid(FI11, 3, 2) + Strings.Left(FI11, 2)
            If QT1 >= FECREG1 And VFECTOPE <= FE11 Then
                VCUBRE = 1
                GoTo CONTAR26
            End If
            If FE11 >= QT1 And FE11 <= VFECTOPE Then
            Else
                GoTo CONTAR13
            End If
            If FECREG1 < QT1 Then
            Else
                GoTo CONTAR12
            End If
            FINICIOS = Strings.Right(QT1, 2) + Mid(QT1, 3, 2) + CLAVECONT + Strings.Left(QT1, 2)
            VDIAS1 = 2
            GoTo FECHA1

' Reached after QT1 was converted, so VDIFIMSS holds the QT1 serial; next the row start is
' converted for CONTAR9.
CONTAR3:
            VDIFIMSS = DIASDEV
            FINICIOS = Strings.Left(VFEC1, 4) + FEC3 + Strings.Right(VFEC1, 2)
            VDIAS1 = 3
            GoTo FECHA1

CONTAR9:
            ' DIFDIAS is the QT1 serial minus the start serial, so only days from QT1 to the end
            ' count. For 10 days from 27 December with QT1 1 January, 10 - 5 = 5 days.
            DIFDIAS = VDIFIMSS - DIASDEV
            VDIASCAP += DIASPAG - DIFDIAS
            FFAC1 += DIASPAG - DIFDIAS
            GoTo CONTAR26

' The row lies wholly within the window, so all its days count.
CONTAR12:
            VDIASCAP += DIASPAG
            FFAC1 += DIASPAG
            GoTo CONTAR26

' A row starting inside the window but ending after 31 December counts only its days up to year
' end, found by converting the end date and VFECHAAL.
CONTAR13:
            If FECREG1 >= QT1 And FECREG1 <= VFECTOPE Then
            Else
                GoTo CONTAR26
            End If
            If FE11 > VFECTOPE Then
            Else
                GoTo CONTAR26
            End If
            FINICIOS = Strings.Left(FI11, 4) + FEC3 + Strings.Right(FI11, 2)
            VDIAS1 = 4
            GoTo FECHA1

CONTAR20:
            VDIFIMSS = DIASDEV
            FINICIOS = VFECHAAL
            VDIAS1 = 5
            GoTo FECHA1

' DIFDIAS1 is the number of days past 31 December. Ten days from 26 December 2024 end on 4 January
' 2025, 4 days past, so 6 are counted.
CONTAR22:
            DIFDIAS1 = VDIFIMSS - DIASDEV
            VDIASCAP += DIASPAG - DIFDIAS1
            FFAC1 += DIASPAG - DIFDIAS1

CONTAR26:
            GoTo SIGUIENTE

' Splits ddmmccyy into day, month and four-digit year. A zero day, as from a null FEC_INIC, leaves
' the calculation through ENCAB.
FECHA1:
            XN = 1
            VDIA = Val(Mid(FINICIOS, 1, 2))
            VMES = Val(Mid(FINICIOS, 3, 2))
            VANIO = Val(Strings.Right(FINICIOS, 4))
            If VDIA = 0 Then GoTo ENCAB
            FIA11 = VANIO
            VMESA = VMES
            VMESB = VMES
            ' A year divisible by 4 is taken as leap; the year is then reduced by one because
            ' FECHA2 counts only the complete years before it.
            If VANIO / 4 > Int(VANIO / 4) Then VBIS = 0 Else VBIS = 1
            VANIO = VANIO - 1
            GoTo FECHA5

' The day serial counts complete years with a fractional quarter of leap days and adds the day of
' the year. For 2023 the base is 505.75 * 366 + 1517.25 * 365 - 1 = 738899.75, and 1 January 2024
' becomes 738900. VDIAS1 chooses where the result is used.
FECHA2:
            VDBOM = VANIO / 4
            VRESTO = VANIO - VDBOM
            DIASDEV = VDBOM * 366 + VRESTO * 365 - 1
            DIASDEV = Int(DIASDEV + VDIASANIO)
            If VDIAS1 = 1 Then GoTo CONTAR1
            If VDIAS1 = 2 Then GoTo CONTAR3
            If VDIAS1 = 3 Then GoTo CONTAR9
            If VDIAS1 = 4 Then GoTo CONTAR20
            If VDIAS1 = 5 Then GoTo CONTAR22

' Converts the end serial in DIASDEV back to a ddmmyy date in FI11 through FECHA6, FECHA9 or
' FECHA11, FECHA7, FECHA10, FECHA8 and FECHA4.
FECHA3:
            VMESR = 0
            VDIASACUM = 0
            GoTo FECHA6

' Builds FI11 from the day, month and the year VANIOS + VIVA, each zero-padded to two digits.
FECHA4:
            VDD = Strings.Right("00" & Strings.Right(Str(VDIAR), Len(Str(VDIAR)) - 1), 2)
            VMM = Strings.Right("00" & Strings.Right(Str(VMESN), Len(Str(VMESN)) - 1), 2)
            VAA = Strings.Right("00" & Strings.Right(Str(VANIOS + VIVA), 2), 2)
            FI11 = VDD & VMM & VAA
            GoTo CONTAR2

' FMES becomes the days in the months before the start month, plus one in a leap year after
' January. For 15 March 2024 that is 59 + 1 = 60, so the day of the year is 75.
FECHA5:
            VMES -= 1
            If VMES = 1 Then FMES = 31
            If VMES = 2 Then FMES = 59
            If VMES = 3 Then FMES = 90
            If VMES = 4 Then FMES = 120
            If VMES = 5 Then FMES = 151
            If VMES = 6 Then FMES = 181
            If VMES = 7 Then FMES = 212
            If VMES = 8 Then FMES = 243
            If VMES = 9 Then FMES = 273
            If VMES = 10 Then FMES = 304
            If VMES = 11 Then FMES = 334
            If VMES = 12 Then FMES = 365
            If VMES = 0 Then FMES = 0
            If VBIS = 1 And VMES > 1 Then FMES += 1
            VDIASANIO = FMES + VDIA
            GoTo FECHA2

' Recovers the year from the serial and the day within it. Serial 738904 gives 2023 complete
' years, a base of 738899, day 5 and a leap year flag for 2024.
FECHA6:
            VANIOS = Int(DIASDEV / 365.25)
            If DIASDEV / 365.25 >= VANIOS Then VIVA = 1 Else VIVA = 0
            VBISI = Int(VANIOS / 4)
            VNORM = VANIOS - VBISI
            VDIFIMSS = VBISI * 366 + VNORM * 365 - 1
            VDIAANIO = DIASDEV - VDIFIMSS
            If (VANIOS + VIVA) / 4 > Int((VANIOS + VIVA) / 4) Then VBIS2 = 0 Else VBIS2 = 1
            GoTo FECHA9

' VMESN keeps the found month, and VMESR steps back one so FECHA10 can look up the days before
' that month.
FECHA7:
            VMESN = VMESR
            VMESR -= 1
            GoTo FECHA10

FECHA8:
            VDIAR = VDIAANIO - VDIASACUM
            GoTo FECHA4

' Maps the day of the year to a month with non-leap month ends; day 366 in a year flagged non-leap
' is rolled to 1 January of the next year.
FECHA9:
            If VBIS2 = 1 Then GoTo FECHA11
            If VDIAANIO >= 1 And VDIAANIO <= 31 Then VMESR = 1
            If VDIAANIO >= 32 And VDIAANIO <= 59 Then VMESR = 2
            If VDIAANIO >= 60 And VDIAANIO <= 90 Then VMESR = 3
            If VDIAANIO >= 91 And VDIAANIO <= 120 Then VMESR = 4
            If VDIAANIO >= 121 And VDIAANIO <= 151 Then VMESR = 5
            If VDIAANIO >= 152 And VDIAANIO <= 181 Then VMESR = 6
            If VDIAANIO >= 182 And VDIAANIO <= 212 Then VMESR = 7
            If VDIAANIO >= 213 And VDIAANIO <= 243 Then VMESR = 8
            If VDIAANIO >= 244 And VDIAANIO <= 273 Then VMESR = 9
            If VDIAANIO >= 274 And VDIAANIO <= 304 Then VMESR = 10
            If VDIAANIO >= 305 And VDIAANIO <= 334 Then VMESR = 11
            If VDIAANIO >= 335 And VDIAANIO <= 365 Then VMESR = 12
            If VDIAANIO = 366 Then
                VMESR = 1
                VDIASACUM = 0
                VDIAANIO = 1
                VANIOS += 1
            End If
            GoTo FECHA12

' Cumulative days before month VMESN, plus one for leap years after January, so FECHA8 leaves the
' day of the month: day 5 in January gives 5 - 0 = 5.
FECHA10:
            If VMESR = 1 Then VDIASACUM = 31
            If VMESR = 2 Then VDIASACUM = 59
            If VMESR = 3 Then VDIASACUM = 90
            If VMESR = 4 Then VDIASACUM = 120
            If VMESR = 5 Then VDIASACUM = 151
            If VMESR = 6 Then VDIASACUM = 181
            If VMESR = 7 Then VDIASACUM = 212
            If VMESR = 8 Then VDIASACUM = 243
            If VMESR = 9 Then VDIASACUM = 273
            If VMESR = 10 Then VDIASACUM = 304
            If VMESR = 11 Then VDIASACUM = 334
            If VMESR = 12 Then VDIASACUM = 365
            If VMESR = 0 Then VDIASACUM = 0
            If VBIS2 = 1 And VMESR > 1 Then VDIASACUM += 1
            GoTo FECHA8

' The same month mapping with leap-year month ends, where February ends on day 60.
FECHA11:
            If VDIAANIO >= 1 And VDIAANIO <= 31 Then VMESR = 1
            If VDIAANIO >= 32 And VDIAANIO <= 60 Then VMESR = 2
            If VDIAANIO >= 61 And VDIAANIO <= 91 Then VMESR = 3
            If VDIAANIO >= 92 And VDIAANIO <= 121 Then VMESR = 4
            If VDIAANIO >= 122 And VDIAANIO <= 152 Then VMESR = 5
            If VDIAANIO >= 153 And VDIAANIO <= 182 Then VMESR = 6
            If VDIAANIO >= 183 And VDIAANIO <= 213 Then VMESR = 7
            If VDIAANIO >= 214 And VDIAANIO <= 244 Then VMESR = 8
            If VDIAANIO >= 245 And VDIAANIO <= 274 Then VMESR = 9
            If VDIAANIO >= 275 And VDIAANIO <= 305 Then VMESR = 10
            If VDIAANIO >= 306 And VDIAANIO <= 335 Then VMESR = 11
            If VDIAANIO >= 336 And VDIAANIO <= 366 Then VMESR = 12

FECHA12:
            GoTo FECHA7

        End If

' Every exit ends here: files close, the font is disposed when one was created, and the progress
' bar is hidden.
FINALLL:
        FileClose()
        If FUENTE IsNot Nothing Then FUENTE.Dispose()
        ProgressBar1.Visible = False

    End Sub
End Class
