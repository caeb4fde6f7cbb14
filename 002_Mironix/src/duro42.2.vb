' Opens an editing screen for one employee's fixed-width 600-character record, identified by the
' key read from RECORD1.TXT. The Load handler reads several small text files for the data path,
' the company suffix and the settings. It then claims the company through lock files and a marker
' file, and applies the stored colors. Next it scans the MOVNOM file from a configured starting
' record and copies the first matching record's fields into the text boxes, enabling one group of
' boxes or the other by record type. File number 1 is reused one file after another, and
' La400.Text plus mca build every shared file name.
Partial Public Class duro42
    Inherits System.Windows.Forms.Form

    Private Sub DURO42_Load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim a2, mca, num As String
        Dim PA As Object
        Dim cfdi As String
        Dim colorfr, colortot, colorcab, colorcon, colorcla, colorim, colorpin, colorpap As Double
        Dim MENSUALIZA1, BANCO2, TARACION, APLINC As String
        Dim fiscal As String
        ' The first value of PATH5.TXT becomes La400.Text, the prefix glued straight onto every
        ' shared file name below. It therefore has to end with a path separator: "C:\data\" +
        ' "COLOR.TXT" works, but "C:\data" would produce "C:\dataCOLOR.TXT".
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, a2)
        FileClose()
        La400.Text = a2
        'LEER MES ACTIVO
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        ' mca is the company suffix added to per-company file names, so a suffix of "07" gives,
        ' for example, "errorred07.txt" and "duro42107.txt".
        Input(1, mca)
        FileClose(1)
        ' Until the duro421 marker is written, any runtime error jumps to 11111 and shows the
        ' "other user" message. After that, errors such as a missing COLOR.TXT or a bad record
        ' read jump to 11113, which shows the error itself.
        On Error GoTo 11111
        Dim pinne, nois, tot2, ba1, ba2, ba3, ba4, ba5, ba6, ba7, ba8, ba9, ba10, ba11, ba12, ba13, ba14, ba15, ba16, ba17, ba18 As String
        Dim nua, canta, nua3, nua4, nua5, nua6, nua7, nua8, nua9, nua10, nua11, nua12, nua13, nua14, nua16, nua17, nua18, nua19, nua20, nua21, nua22, nua23 As String
        Dim tex9, tex3 As String
        Dim fin As Object
        Dim motinomi As String
        ' bloqueo holds exactly five characters, matching the record length of 5 used when the
        ' errorred files are opened. With fixed-length writes, the whole value fills one record.
        Dim bloqueo As String = Space(5)
        Dim veces As Double
        bloqueo = "Error"
        ' Each of the five passes writes the errorred file and errorred1, deletes errorred and
        ' renames errorred1 over it. If any open, write, delete or rename fails while On Error
        ' GoTo 11111 is active, control jumps to the "other user" message instead of continuing.
        For veces = 1 To 5
            FileOpen(1, La400.Text + "errorred" + mca + ".txt", OpenMode.Random, , , 5)
            FilePut(1, bloqueo, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text + "errorred1" + mca + ".txt", OpenMode.Random, , , 5)
            FilePut(1, bloqueo, 1, True)
            FileClose(1)
            Kill(La400.Text + "errorred" + mca + ".txt")
            Rename(La400.Text + "errorred1" + mca + ".txt", La400.Text + "errorred" + mca + ".txt")
        Next
        FileClose()
        ' Reaching this line means all five passes succeeded, so control skips the conflict
        ' handler and goes on to the marker check at label 1.
        GoTo 1
11111:
        MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        ' On a conflict, Command2_Click runs and the rest of the load is skipped.
        Command2_Click(Command2, New System.EventArgs())
        GoTo 11112
1:
        ' While the duro421 marker exists, this line keeps jumping back to itself. The screen
        ' cannot proceed until whatever created the marker removes it.
        If Dir(La400.Text + "duro421" + mca + ".txt") <> "" Then GoTo 1
        ' The duro421 marker shows the company is in use by this screen. It is removed at the end
        ' of this Sub, and also on the error path and the stamped-receipt path.
        FileOpen(1, La400.Text + "duro421" + mca + ".txt", OpenMode.Output)
        ' The marker's content is just the number 1. Only its presence is tested, through Dir.
        PrintLine(1, 1)
        FileClose(1)
        On Error GoTo 11113
        'ASEGURA COLORES
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input)
        ' The eight color values must appear in this order in COLOR.TXT. Each one is an OLE color
        ' number, converted by ColorTranslator.FromOle below, and the Double values are narrowed
        ' implicitly to the Integer that call takes.
        Input(1, colorfr)
        Input(1, colortot)
        Input(1, colorcab)
        Input(1, colorcon)
        Input(1, colorcla)
        Input(1, colorim)
        Input(1, colorpin)
        Input(1, colorpap)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD7.TXT", OpenMode.Input)
        ' The first value of RECORD7.TXT picks the Combo1 default further down, and the first
        ' value of RECORD13.TXT (TARACION) later sets the record where the scan starts.
        Input(1, cfdi)
        FileClose(1)
        FileOpen(1, CurDir() + "\RECORD13.TXT", OpenMode.Input)
        Input(1, TARACION)
        FileClose(1)
        ' Labels get colorcon as background and colorcla as text color, while the text boxes and
        ' Combo1 get colorim and colorpin. The form background alone uses colorfr.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(colorfr)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label13.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label14.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label14.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label15.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label15.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label16.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label16.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label17.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label17.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label18.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label18.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label19.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label19.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label21.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label21.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label22.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label22.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label23.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label23.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label24.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label24.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label25.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label25.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label26.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label26.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label20.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label20.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label29.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label29.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label30.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label30.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label31.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label31.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label33.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label33.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label34.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label34.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Label36.BackColor = System.Drawing.ColorTranslator.FromOle(colorcon)
        Label36.ForeColor = System.Drawing.ColorTranslator.FromOle(colorcla)
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text6.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text7.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text9.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text9.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text10.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text10.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text12.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text12.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text13.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text13.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text15.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text15.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text17.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text17.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text19.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text19.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text20.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text20.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Text21.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Text21.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(colorim)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(colorpin)
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' Combo1 always holds "S" at index 0 and "N" at index 1. A cfdi value of "N" selects "N",
        ' and any other value, including an empty one, selects "S".
        Combo1.Items.Clear()
        Combo1.Items.Add("S")
        Combo1.Items.Add("N")
        If cfdi = "N" Then
            Combo1.Text = Combo1.Items(1)
        Else
            Combo1.Text = Combo1.Items(0)
        End If
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        ' MENSUALIZA1 is the first value of the same MCIA.TXT that filled mca, so it names the
        ' same month or company suffix used for the MOVNOM and MSTNOM file names.
        Input(1, MENSUALIZA1)
        FileClose(1)
        FileOpen(1, La400.Text + "INCDESP.TXT", OpenMode.Input)
        Input(1, APLINC)
        FileClose(1)
        Text1.Focus()
        FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
        Input(1, BANCO2)
        FileClose(1)
        ' Text2 holds the four-character employee key from RECORD1.TXT. The scan below compares it
        ' with the first four characters of each record, so any padding or length difference
        ' prevents a match.
        Text2.Text = BANCO2
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
        Input(1, mca)
        FileClose(1)
        ' Opening NOMINA for Output and closing it at once leaves an empty file, wiping whatever
        ' it held before this screen loaded.
        FileOpen(7, La400.Text + "NOMINA" + mca + ".TXT", OpenMode.Output)
        FileClose(7)
        Dim multiple As Double
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)
        Input(1, multiple)
        FileClose(1)
        ''TENGO QUE SABER QUE PATRONAL TENGO ARMADO EN FISCAL PARA SABER QUE FONDO DEL FAC O FONFACT UTILIZA
        FileOpen(1, La400.Text + "FINIQ" + mca + ".TXT", OpenMode.Input)
        Input(1, fiscal)
        FileClose(1)
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)
        Input(1, PA)
        FileClose(1)
        ' A value of 0 or 3 from FALTAS.TXT gives Label12 the alimony caption, and any other
        ' number gives it the savings-fund caption. PA from FALTAS1.TXT drives Label29 the same
        ' way.
        If multiple = 0 Or multiple = 3 Then
            Label12.Text = "Pension Alimenticia:"
        Else
            Label12.Text = "Fondo de Ahorro:"
        End If
        If PA = 0 Or PA = 3 Then
            Label29.Text = "Pension Alimenticia:"
        Else
            Label29.Text = "Fondo de Ahorro:"
        End If
50081:
50082:
18410:
18420:
33:
        Label34.Text = fiscal
        '''''LEE ARCHIVO DE NOMINA DEL EMPLENADO. 4/10/2015
        Dim alba As String
        ' A buffer of 600 spaces makes the fixed-length FileGet read one whole 600-character
        ' record. Mid positions below are 1-based within that record.
        Dim reg1 As String = Space(600)
        Dim reg2 As String = Space(600)

        motinomi = "MOVNOM" + MENSUALIZA1 + ".TXT"
4130:
        FileOpen(1, La400.Text + motinomi, OpenMode.Random, , , 600)
        Dim ncerx As Double
        ncerx = 1

        ' An empty MOVNOM file holds zero records, so the scan is skipped and control goes
        ' straight to the closing steps and RUTINA1.
        If LOF(1) / 600 = 0 Then
            FileClose()
            GoTo 4250
        End If
        ' File 3 stays open while the scan runs. It is released by the FileClose at label 4250 or
        ' by the earlier FileClose on the stamped-receipt branch.
        FileOpen(3, La400.Text + "MSTNOM" + MENSUALIZA1 + ".TXT", OpenMode.Random, , , 600)
4150:
        ' The scan starts at the record number given by TARACION instead of 1. With TARACION "3"
        ' and a 6000-byte file, records 3 through 10 are read, and the loop stops once ncerx
        ' exceeds LOF/600.
        ncerx = Val(TARACION)
4200:
        If ncerx > LOF(1) / 600 Then GoTo 4250
4210:
        FileGet(1, reg1, ncerx, True)
        ' A record is treated as stamped when it matches the key, has type "6" or "D" at position
        ' 500, and has "T" at position 499. The message is shown and the marker is removed, and
        ' Command2_Click runs only if the marker was still present.
        If Mid(reg1, 499, 1) = "T" And Mid(reg1, 1, 4) = Text2.Text And (Mid(reg1, 500, 1) = "6" Or Mid(reg1, 500, 1) = "D") Then
            MsgBox("ESTE RECIBO ESTA TIMBRADO.NO PUEDE HACER CAMBIOS")
            fin = 1
            FileClose()
            If Dir(La400.Text + "duro421" + mca + ".txt") <> "" Then
                Kill(La400.Text + "duro421" + mca + ".txt")
                Command2_Click(Command2, New System.EventArgs())
            End If
        End If
        ' Only a key match with type "6" or "D" leads to loading. Any other record moves on to the
        ' next number at label 4240.
        If Mid(reg1, 1, 4) = Text2.Text And (Mid(reg1, 500, 1) = "6" Or Mid(reg1, 500, 1) = "D") Then
            GoTo 4215
        End If
        GoTo 4240
4215:
        ' Type "6" and type "D" both clear the same boxes but enable opposite groups. "6" makes
        ' Text3, Text4, Text6, Text7, Text9, Text10, Text12 and Text21 editable and locks Text13,
        ' Text15 and Text17, while "D" does the reverse.
        If Mid(reg1, 500, 1) = "6" Then
            Text4.Text = ""
            Text7.Text = ""
            Text21.Text = ""
            Text10.Text = ""
            Text12.Text = ""
            Text13.Text = ""
            Text15.Text = ""
            Text17.Text = ""
            Text19.Text = ""
            Text20.Text = ""

            Text5.Text = ""
            Text8.Text = ""
            Text14.Text = ""
            Text4.Enabled = True
            Text21.Enabled = True
            Text7.Enabled = True
            Text10.Enabled = True
            Text12.Enabled = True
            Text3.Enabled = True
            Text6.Enabled = True
            Text9.Enabled = True
            Text13.Enabled = False
            Text15.Enabled = False
            Text17.Enabled = False
        Else
            Text4.Text = ""
            Text7.Text = ""
            Text21.Text = ""
            Text10.Text = ""
            Text12.Text = ""
            Text13.Text = ""
            Text15.Text = ""
            Text17.Text = ""
            Text19.Text = ""
            Text20.Text = ""

            Text5.Text = ""
            Text8.Text = ""
            Text14.Text = ""
            Text4.Enabled = False
            Text21.Enabled = False
            Text7.Enabled = False
            Text10.Enabled = False
            Text12.Enabled = False
            Text3.Enabled = False
            Text6.Enabled = False
            Text9.Enabled = False
            Text13.Enabled = True
            Text15.Enabled = True
            Text17.Enabled = True
        End If
        ' At this point the key and type already match, so a "T" at position 499 is enough to
        ' trigger the stamped-receipt handling.
        If Mid(reg1, 499, 1) = "T" Then
            MsgBox("ESTE RECIBO ESTA TIMBRADO.NO PUEDE HACER CAMBIOS")
            fin = 1
            FileClose()
            If Dir(La400.Text + "duro421" + mca + ".txt") <> "" Then
                Kill(La400.Text + "duro421" + mca + ".txt")
                Command2_Click(Command2, New System.EventArgs())
            End If
        End If

        ''''''''''CAMBIO DE VARIABLES 4/1/05
        pinne = reg1
        ' Each Mid below takes a fixed slice of the record. For example, ba3 = Mid(pinne, 72, 11)
        ' covers characters 72 to 82, and that slice fills Text4.
        nois = Mid(pinne, 26, 8)
        tot2 = Mid(pinne, 481, 8)
        ba1 = Mid(pinne, 36, 11)
        ba2 = Mid(pinne, 48, 11)
        ba3 = Mid(pinne, 60, 11)
        ba4 = Mid(pinne, 72, 11)
        ba5 = Mid(pinne, 156, 11)
        ba6 = Mid(pinne, 108, 11)
        ba7 = Mid(pinne, 84, 11)
        ba8 = Mid(pinne, 96, 11)
        ' num is never assigned in this Sub, so each num & Mid(...) equals just the slice.
        nua17 = num & Mid(pinne, 501, 8)
        nua18 = num & Mid(pinne, 509, 8)
        nua19 = num & Mid(pinne, 517, 8)
        nua20 = num & Mid(pinne, 525, 8)
        nua21 = num & Mid(pinne, 533, 8)
        nua22 = num & Mid(pinne, 541, 8)

        ba11 = Mid(pinne, 222, 11)
        ba12 = Mid(pinne, 234, 11)
        ba13 = Mid(pinne, 246, 11)
        ba14 = Mid(pinne, 438, 11)
        ba15 = Mid(pinne, 258, 11)
        ba16 = Mid(pinne, 270, 11)
        nua8 = num & Mid(pinne, 281, 8)
        nua9 = num & "     .00"
        ba9 = Mid(pinne, 180, 11)
        nua10 = num & Mid(pinne, 289, 8)
        nua11 = num & Mid(pinne, 345, 8)
        nua12 = num & Mid(pinne, 353, 8)
        nua13 = num & Mid(pinne, 361, 8)
        nua14 = num & Mid(pinne, 449, 8)
        tex9 = Mid(pinne, 84, 11)
        tex3 = Mid(pinne, 270, 11)
        ' When INCDESP.TXT does not hold "S", ba7 and tex9 are set to zero text, and the original
        ' value at position 84 is kept in alba.
        If APLINC <> "S" Then
            ba7 = "       0.00"
            tex9 = "       0.00"
            alba = Mid(pinne, 84, 11)
        End If
        nua5 = num & Mid(pinne, 417, 8)
        nua16 = num & Mid(pinne, 337, 8)
        ba17 = Mid(pinne, 120, 11)
        ba18 = Mid(pinne, 144, 11)
        nua23 = num & Mid(pinne, 409, 8)
        nua7 = num & Mid(pinne, 457, 8)
        nua6 = num & Mid(pinne, 465, 8)
        nua3 = Mid(pinne, 131, 12)
        nua4 = Mid(pinne, 168, 11)
        ba10 = Mid(pinne, 191, 2)
        ba10 = Mid(pinne, 191, 2)
361:
        canta = Mid(pinne, 6, 6)
        nua = Mid(pinne, 12, 6)
        Text16.Text = canta
        Dim totce As String
        Dim totce2 As String
        Dim totde2 As String
        totce = Mid(pinne, 374, 11)
        totce2 = Mid(pinne, 386, 11)
        totde2 = Mid(pinne, 398, 11)
        Text4.Text = ba3
        Text7.Text = ba2
        ' The three-space prefix turns an 8-character slice into 11 characters, the same width as
        ' the 11-character amounts shown in the other boxes. Text5 and Text8 get the same prefix.
        Text21.Text = "   " + nua6
        Text10.Text = ba8
        Text12.Text = ba1
        Text13.Text = totce
        Text15.Text = totce2
        Text17.Text = totde2
        Text19.Text = ba5
        ' nua3 is 12 characters starting at position 131, so Right(nua3, 11) shows characters 132
        ' to 142.
        Text20.Text = Microsoft.VisualBasic.Right(nua3, 11)
        Text14.Text = nua4
        Text5.Text = "   " + nua5
        Text8.Text = "   " + nua16
4216:
        ' Label35 shows the number of the record that was loaded. The jump to 4250 means only the
        ' first matching record at or after the start position fills the screen.
        Label35.Text = ncerx
        GoTo 4250
4240:
        ncerx = ncerx + 1
        GoTo 4200
4250:
        ' FileClose with no arguments closes every open file number, including 1 and 3, before
        ' RUTINA1 runs.
        FileClose()
        RUTINA1()
34:
        ' On the normal path the marker is deleted only if it still exists, because the
        ' stamped-receipt branch may already have removed it.
        If Dir(La400.Text + "duro421" + mca + ".txt") <> "" Then Kill(La400.Text + "duro421" + mca + ".txt")
        GoTo 11112
11113:
        ' Once On Error GoTo 11113 is in force, any runtime error ends here. The handler shows the
        ' error text, closes all files, removes the marker and runs Command2_Click.
        MsgBox(Err.Description)
        FileClose()
        If Dir(La400.Text + "duro421" + mca + ".txt") <> "" Then Kill(La400.Text + "duro421" + mca + ".txt")
        Command2_Click(Command2, New System.EventArgs())
11112:
    End Sub

End Class
