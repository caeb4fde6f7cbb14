' A form that sets up its own layout, colours and data files when it loads, then lets the user
' reset its entry fields or pass control to another form. One Load handler reads a base folder
' from PATH5.TXT into La400 and scales and centres the form using factors from SIZE.TXT. The other
' reads colours, loops on a ddmmaa payment date until FECHAS accepts it, and checks its year
' against a per-suffix file. From there it either hands off to Command2 or fills labels from
' several data files. La400.Text is the shared prefix for every data file, so it must end with a
' path separator.
Partial Public Class duro23
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the result boxes and makes the Text3–Text21 entry group editable while locking
    ''' Text13, Text15 and Text17. It then runs RUTINA1 to RUTINA3 in order and seeds Text13 and
    ''' Text17 with "0" before RUTINA4. This leaves those two boxes non-empty whatever the earlier
    ''' routines did.
    ''' </summary>
    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click

        Text4.Text = "" : Text7.Text = ""
        Text21.Text = "" : Text10.Text = ""
        Text12.Text = "" : Text13.Text = ""
        Text15.Text = "" : Text17.Text = ""
        Text19.Text = "" : Text20.Text = ""
        Text5.Text = "" : Text8.Text = "" : Text14.Text = ""

        Text4.Enabled = True : Text21.Enabled = True
        Text7.Enabled = True : Text10.Enabled = True
        Text12.Enabled = True : Text3.Enabled = True
        Text6.Enabled = True : Text9.Enabled = True
        Text13.Enabled = False : Text15.Enabled = False
        Text17.Enabled = False

        Call RUTINA1()
        Call RUTINA2()
        Call RUTINA3()
        Text13.Text = 0
        Text17.Text = 0
        Call RUTINA4()
    End Sub
    ''' <summary>
    ''' The mirror of Command7: the entry group is locked and Text13, Text15 and Text17 become
    ''' editable.
    ''' </summary>
    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click

        Text4.Text = "" : Text7.Text = ""
        Text21.Text = "" : Text10.Text = ""
        Text12.Text = "" : Text13.Text = ""
        Text15.Text = "" : Text17.Text = ""
        Text19.Text = "" : Text20.Text = ""
        Text5.Text = "" : Text8.Text = "" : Text14.Text = ""

        Text4.Enabled = False : Text21.Enabled = False
        Text7.Enabled = False : Text10.Enabled = False
        Text12.Enabled = False : Text3.Enabled = False
        Text6.Enabled = False : Text9.Enabled = False
        Text13.Enabled = True : Text15.Enabled = True
        Text17.Enabled = True

        Call RUTINA1()
        Call RUTINA2()
        Call RUTINA3()
        ' Whatever RUTINA1 to RUTINA3 left in these five boxes is wiped, so RUTINA5, RUTINA6 and
        ' RUTINA4 start with them empty.
        Text4.Text = "" : Text7.Text = ""
        Text21.Text = "" : Text10.Text = ""
        Text12.Text = ""

        Call RUTINA5()
        Call RUTINA6()
        Call RUTINA4()
    End Sub

    Private Sub duro23_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each Load handler rereads PATH5.TXT itself, so neither depends on the other having run
        ' first. CurDir() makes the lookup relative to the working directory, not the executable
        ' folder.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim LINEAA5 As String
        Input(1, LINEAA5)
        FileClose()
        La400.Text = LINEAA5

        AutoSize = True
        Call SaveSizes()
        ' The path is formed by plain concatenation, so the value from PATH5.TXT must already end
        ' with a separator.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim AX, PX As Double
        ' The order matters: the first value scales height and the second scales width.
        Input(1, PX) : Input(1, AX)
        FileClose(1)

        ' Example: a form 400 high with PX 1.5 gives 600. The Doubles are narrowed to Integer when
        ' the Size is built.
        Dim AltoForm As Double = Me.Height * PX
        Dim AnchoForm As Double = Me.Width * AX

        ClientSize = New System.Drawing.Size(AnchoForm, AltoForm)

        ' This uses the size after the resize, so a 600-high form on a 1080-high screen gets a top
        ' of (1080/2) - (600/2) = 240.
        Dim Altura As Double = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        Dim Ancho As Double = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(Ancho, Altura)

        ' AutoSize is switched on only while the size is applied, then turned off again.
        AutoSize = False
    End Sub


    Private Sub DURO23_Load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim LINEAA5 As String
        Input(1, LINEAA5)
        FileClose()
        La400.Text = LINEAA5
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim MChoice As Object, NY As Double
        Dim za9, za10, za11, za12 As String, DB As Double, F As String
        Dim NH5 As String, D4 As String

        Dim NUM190, NUM191, NUM192, NUM193, NUM194, NUM195, NUM196 As Double, NUM197 As Double
        ' The values are taken in file order, so these Input calls must match the layout of
        ' COLOR.TXT line for line.
        Input(1, NUM197)
        Input(1, NUM196) : Input(1, NUM195) : Input(1, NUM194)
        Input(1, NUM193) : Input(1, NUM192) : Input(1, NUM191)
        Input(1, NUM190)

        FileClose(1)

        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Input)
        Input(1, za12)
        FileClose(1)

        ' FromOle turns each stored OLE colour number into a Color. The first value colours the
        ' form, NUM194/NUM193 colour every label, and NUM192/NUM191 colour the text boxes and
        ' Combo1.
        BackColor = System.Drawing.ColorTranslator.FromOle(NUM197)

        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label13.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label13.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label14.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label14.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label15.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label15.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label16.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label16.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label17.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label17.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label18.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label18.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label19.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label19.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label21.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label21.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label22.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label22.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label23.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label23.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label24.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label24.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label25.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label25.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label26.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label26.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label20.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label20.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label29.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label29.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label30.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label30.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label31.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label31.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label33.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label33.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label34.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label34.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)
        Label35.BackColor = System.Drawing.ColorTranslator.FromOle(NUM194)
        Label35.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM193)

        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text6.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text6.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text7.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text7.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text9.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text9.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text10.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text10.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text12.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text12.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text13.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text13.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text15.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text15.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text17.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text17.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)

        Text19.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text19.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text20.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text20.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Text21.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Text21.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(NUM192)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(NUM191)


        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        ' Only "N" in RECORD7.TXT preselects "N"; any other value, including the 0 that Command1
        ' writes there, preselects "S".
        Combo1.Items.Clear()
        Combo1.Items.Add("S")
        Combo1.Items.Add("N")
        If za12 = "N" Then
            Combo1.Text = Combo1.Items(1)
        Else
            Combo1.Text = Combo1.Items(0)
        End If

300:
        ' DateString is month-day-year, so day, month and the last two year digits are reordered
        ' into the ddmmaa default offered to the user.
        za11 = Mid(DateString, 4, 2) & Strings.Left(DateString, 2) & Strings.Right(DateString, 2)
        za10 = InputBox("Teclear fecha de pago de Finiquito (ddmmaa)= ", "FINIQUITOS", za11)
        ' InputBox returns an empty string on Cancel, so cancelling accepts today's default
        ' instead of leaving the date blank.
        If za10 = "" Then za10 = za11
        za9 = za10
        Call FECHAS(za9, DB)
        ' FECHAS signals a valid date with DB = 0. Any other result repeats the prompt, so the
        ' handler cannot go on without a valid date.
        If DB = 0 Then GoTo 400
        MsgBox("La fecha esta incorrecta")
        GoTo 300
400:
        ' MCIA.TXT supplies the suffix that picks which FEDIA, NOMINA and FINIQ files are used.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, D4)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & D4 & ".TXT", OpenMode.Input)
        Input(1, NH5)
        FileClose(1)
        Dim FE$

        ' Only the last two characters, the year, are compared with the value read from FEDIA. On
        ' a mismatch the form stays open with Text16, Text2 and the labels unset.
        If Strings.Right(za10, 2) <> Strings.Right(NH5, 2) Then
            MsgBox("El año no corresponde")
            ' FileClose with no arguments closes every file number still open.
            FileClose()
        Else
            Text16.Text = za10
            Text1.Focus()

            FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
            Input(1, F)
            FileClose(1)
            Text2.Text = F

            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, D4)
            FileClose(1)
            ' Opening for Output and closing at once leaves NOMINA<suffix>.TXT existing and empty.
            FileOpen(7, La400.Text & "NOMINA" & D4 & ".TXT", OpenMode.Output)
            FileClose(7)

            ' This is a string comparison, but for two-digit years it orders like numbers: "26" >
            ' "25" is true and "09" > "25" is false.
            If Strings.Right(za10, 2) > "25" Then
                ' All files are closed before handing off, so the Command2 handler can reuse file
                ' number 1.
                FileClose()
                Call Command2_Click(Command2, New System.EventArgs())
            Else

                FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
                Input(1, NY)
                FileClose(1)

                FileOpen(1, La400.Text & "FINIQ" & D4 & ".TXT", OpenMode.Input)
                Input(1, FE$)
                FileClose(1)

                FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
                Input(1, MChoice)
                FileClose(1)

                ' NY and MChoice work the same way: 0 or 3 selects the alimony caption and any
                ' other value the savings-fund caption. MChoice is an Object, so the comparison is
                ' resolved at run time.
                If NY = 0 Or NY = 3 Then
                    Label12.Text = "Pension Alimenticia:"
                Else
                    Label12.Text = "Fondo de Ahorro:"
                End If

                If MChoice = 0 Or MChoice = 3 Then
                    Label29.Text = "Pension Alimenticia:"
                Else
                    Label29.Text = "Fondo de Ahorro:"
                End If

                Label34.Text = FE$

                ' Same locked state for the three boxes as Command7 sets.
                Text13.Enabled = False
                Text15.Enabled = False
                Text17.Enabled = False


            End If
        End If
    End Sub


    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click


        Dim Z4 As String
        ' ALFA$ becomes two spaces.
        Dim ALFA$ = New String(" ", 2)

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, Z4)
        FileClose(1)

        ' The file is opened in Random mode with 600-byte records, which creates it if missing.
        ' LOF(1)/250 is 0 only for an empty file, so any content blocks the rest of the handler.
        FileOpen(1, La400.Text & "MOVNOM" & Z4 & ".TXT", OpenMode.Random, , , 600)
        If LOF(1) / 250 = 0 Then
            FileClose(1)
        Else
            FileClose(1)
            MsgBox("Existe Nomina en Proceso.Favor de acumularla.")
            ' Closes any other file that may still be open before leaving.
            FileClose()
            Exit Sub
        End If

        '********BLOQUEA OPCION DE PORTIC*****

        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        ' The flag is written as a text line. Load reads RECORD1.TXT back into Text2, so 3 is what
        ' a load would show while RUTINA7 runs, and 7 afterwards.
        PrintLine(1, 3)
        FileClose(1)

        Call RUTINA7()

        '********DESBLOQUEA OPCION DE PORTIC*****
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 7)
        FileClose(1)

        ' ShowDialog blocks until duro63 is dismissed. Only then is RECORD7.TXT reset and this
        ' form closed.
        duro63.ShowDialog()
        duro63.Close()

        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        ' Writing 0 means the next load of this form preselects "S" in Combo1.
        PrintLine(1, 0)
        FileClose(1)

        Me.Close()

    End Sub
End Class
