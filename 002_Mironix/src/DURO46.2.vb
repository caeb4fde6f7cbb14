' Lists employees from the company master file MSTNOM and, for the selected employee, copies their
' master and movement records into RESTRA.TXT and RESMOV.TXT under key 9999. A second action
' restores data under key 9999, but only after checking that the master file holds no such key.
' Every path starts from La400.Text, which the load handlers fill from PATH5.TXT, and the company
' code read from MCIA.TXT in the working folder. Records are fixed 600-byte blocks read by record
' number. After each copy or restore, the list is rebuilt by calling duro46_LOAD1 again.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class duro46
    Inherits System.Windows.Forms.Form
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' Copies the selected employee's 600-byte records into RESTRA.TXT and RESMOV.TXT with their
    ''' key changed to 9999, then refreshes the list.
    ''' </summary>
    Private Sub command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click


        Dim I13, I12, Linea3, Pass2, NOMBRE As String
        Dim I10, I11, progreso As Double
        Dim RESPUES, Resp As String
        Dim C9, C10, C11, I14 As Object
        Dim LINEA, LINEA2 As String
        Dim ic, INIC As Double
        Dim I As Integer
        Dim UU, pal As String
        Dim bu1, res2 As Object
        Linea3 = Space(600)
        UU = Space(600)

        If List1.SelectedIndex > -1 Then

            If List1.SelectedIndex > -1 Then
                I = List1.SelectedIndex
                ' Each list entry is 37 name characters, three spaces and a 4-character key, so
                ' Right 4 gives the key and Left 37 the name; an entry ending "0123" yields key
                ' 0123.
                pal = Strings.Right(List1.Items.Item(I), 4)
                NOMBRE = Strings.Left(List1.Items.Item(I), 37)
            End If

            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, I12)
            FileClose(1)

            ' The last two characters of the value read from FEDIA choose the movement file
            ' NOM??<company>.TXT opened further down.
            FileOpen(1, La400.Text & "FEDIA" & I12 & ".TXT", OpenMode.Input)
            Input(1, I13)
            FileClose(1)

            RESPUES = MsgBox("Respaldo de " & NOMBRE & ". Desea Continuar", vbOKCancel)

            ' MsgBox returns 1 for OK, so any other answer closes the files and leaves without
            ' copying.
            If RESPUES = CStr(1) Then
            Else
                FileClose()
                GoTo INGLES0
            End If

            ' Opening in Random mode creates the file when it is absent, so the Kill that follows
            ' always finds a file, and the copy starts from an empty RESTRA.TXT.
            FileOpen(5, La400.Text & "RESTRA.TXT", OpenMode.Random, , , 600)
            FileClose(5)
            Kill(La400.Text & "RESTRA.TXT")

            FileOpen(4, La400.Text & "RESMOV.TXT", OpenMode.Random, , , 600)
            FileClose(4)
            Kill(La400.Text & "RESMOV.TXT")


            ' The record count is LOF divided by the 600-byte record length; an empty master file
            ' exits without the completion message.
            FileOpen(1, La400.Text & "MSTNOM" & I12 & ".TXT", OpenMode.Random, , , 600)
            ic = 1
            If LOF(1) / 600 = 0 Then
                GoTo INGLES0
            End If

            Resp = "9999"
            Resp = Strings.Left(Resp & "    ", 4)
            If Resp = "    " Then GoTo CERRA2
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = (LOF(1) / 600)
            ProgressBar1.Visible = True

            FileOpen(5, La400.Text & "RESTRA.TXT", OpenMode.Random, , , 600)
            INIC = 1
            FileOpen(3, La400.Text & "NOM" & Strings.Right(I13, 2) & I12 & ".TXT", OpenMode.Random, , , 600)
            FileOpen(4, La400.Text & "RESMOV.TXT", OpenMode.Random, , , 600)
            I10 = 1
            ic = 1
            ' INIC counts written records apart from ic, so matches are packed from record 1;
            ' matches at master records 3 and 7 land at RESTRA records 1 and 2.
            Do While ic <= LOF(1) / 600
                FileGet(1, Linea3, ic, True)
                If Mid(Linea3, 1, 4) <> pal Then GoTo siguiente0
                ' Only the first four characters are overwritten; the other 596 bytes of the
                ' record are copied unchanged.
                Mid(Linea3, 1, 4) = Resp
                FilePut(5, Linea3, CInt(INIC), True)
                INIC = INIC + 1
siguiente0:
                ProgressBar1.Value = ic
                ic = ic + 1
            Loop
            FileClose(1)
            FileClose(2)
            ' The movement file is copied the same way into RESMOV.TXT, numbering again from 1; an
            ' empty movement file skips this step.
            If LOF(3) / 600 = 0 Then
            Else
                ProgressBar1.Minimum = 0
                ProgressBar1.Maximum = LOF(3) / 600
                ProgressBar1.Visible = True

                INIC = 1
                ic = 1
                I10 = 1
                Do While ic <= LOF(3) / 600
                    FileGet(3, Linea3, ic, True)
                    If Mid(Linea3, 1, 4) <> pal Then GoTo siguiente10
                    Mid(Linea3, 1, 4) = Resp
                    FilePut(4, Linea3, CInt(INIC), True)
                    INIC = INIC + 1
siguiente10:        ProgressBar1.Value = ic
                    ic = ic + 1
                Loop
                FileClose()
            End If
            FileClose()
            FileClose()
            ' After the reload, execution falls through to CERRA2 and shows the completion
            ' message.
            duro46_LOAD1(Me, New System.EventArgs())
        Else
            MsgBox("No hay Empleado seleccionado.")
            GoTo INGLES0
        End If

CERRA2:
        FileClose()
        MsgBox("Archivos RESTRA.TXT y RESMOV.TXT se generaron en " & La400.Text)

INGLES0:
        FileClose()
    End Sub

    ''' <summary>
    ''' Restores data under key 9999: takes a company lock, stops if the master file already holds
    ''' key 9999, otherwise runs MSTEMP1 and MSTDAT1, then removes the lock.
    ''' </summary>
    Private Sub command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click

        On Error GoTo Errores
        Dim DurErr As String = Space(5)
        Dim I11, I10, Linea3, Pass2, sql1, Lineren As String
        Dim vb6242, I8, I14, CLAVE, RESPUES As String
        Dim ic, INI, Q2, Q8, Q9, Q10, Q11, Q12, ic2 As Double
        Dim numreg1, Resp9 As Double
        Dim C11, C13, C9 As Object
        Dim LINEA, LINEA10 As String
        DurErr = "Error"
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, I14)
        FileClose(1)
        ' Five rounds of writing, deleting and renaming the errorred files serve as a probe: if
        ' another process holds them, any step raises an error, jumps to Errores and leaves
        ' without touching data.
        For I As Double = 1 To 5 ' contadoR  ciclor
            FileOpen(1, La400.Text & "errorred" & I14 & ".txt", OpenMode.Random, , , 5)
            FilePut(1, DurErr, 1, True)
            FileClose(1)
            FileOpen(1, La400.Text & "errorred1" & I14 & ".txt", OpenMode.Random, , , 5)

            FilePut(1, DurErr, 1, True)
            FileClose(1)

            Kill(La400.Text & "errorred" & I14 & ".txt")
            Rename(La400.Text & "errorred1" & I14 & ".txt", La400.Text & "errorred" & I14 & ".txt")

        Next I
        FileClose()
        GoTo CONTINUAR0
Errores:
11111:  MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
        GoTo 11112
ErroresRecupera:
        MsgBox(Err.Description)
        FileClose()
        Resume INGLES5
CONTINUAR0:
1:      If Dir(La400.Text & "duro467" & I14 & ".txt") <> "" Then GoTo 1
        FileOpen(9, La400.Text & "duro467" & I14 & ".txt", OpenMode.Output)
        PrintLine(9, 1)
        FileClose(9)
        ' From here, errors show their description and resume at INGLES5, so the lock file is
        ' still removed.
        On Error GoTo ErroresRecupera
750:
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)

        Input(1, I14)
        FileClose(1)
        Dim linea1 As String
        Dim LINEA2 As String
        linea1 = Space(600)
        LINEA2 = Space(600)

        FileOpen(1, La400.Text & "FEDIA" & I14 & ".TXT", OpenMode.Input)
        Input(1, I11)
        FileClose(1)
        RESPUES = MsgBox("Recuperacion de datos en clave 9999 . Desea Continuar", vbOKCancel)
        If RESPUES = CStr(1) Then
        Else
            FileClose()
            GoTo INGLES5
        End If

2010:   FileOpen(1, La400.Text & "MSTNOM" & I14 & ".TXT", OpenMode.Random, , , 600)

        Q2 = 1
        If LOF(1) / 600 = 0 Then
            FileClose(1)
            GoTo INGLES5
        End If

        Dim VERIFI As String

        Dim CLAVE9 As String
        CLAVE9 = Strings.Left("9999    ", 4)
        If CLAVE9 = "    " Then
            GoTo INGLES5
        Else
            VERIFI = CLAVE9
        End If
        Dim FENC As Double

1800:
        ' Halving search for key 9999: Q2 is a fractional position that starts at the record
        ' count, and the step CC3 halves on every read; RR is Int(Q2) clamped to 1 through the
        ' count. It can only find the key when records are in ascending key order.
        Dim RR, CC, cc2, RR3, CC3 As Double
        Dim CLAVE3, LINEA20, pal As String
        RR = LOF(1) / 600
        Q2 = (LOF(1) / 600)
        CC = Int(Q2)
        cc2 = Q2 - CC + 1
1810:   RR3 = RR
        CC3 = Q2

1820:   If LOF(1) = 0 Then
            GoTo 2013
        End If

1830:   If RR < 1 Then RR = 1
1840:   If RR > LOF(1) / 600 Then RR = LOF(1) / 600
1850:   FileGet(1, LINEA2, RR, True)

1860:   If CC3 < 0.01 Then GoTo 2013

1870:   pal = LINEA2

1880:   RR3 = RR3 / 2
        ' Example: with 8 records whose last key is 1200, every read compares below 9999. Q2 grows
        ' 8, 12, 14 and so on, while RR stays clamped at 8. The search ends once CC3 drops under
        ' 0.01, with FENC still 0.
        CC3 = CC3 / 2
1890:   CLAVE3 = Mid(pal, 1, 4)
1900:   If CLAVE3 > VERIFI Then RR = RR - RR3 : Q2 = Q2 - CC3 : RR = Int(Q2) : CC = Int(Q2) : cc2 = Q2 - CC + 1 : GoTo 1830
1910:   If CLAVE3 < VERIFI Then RR = RR + RR3 : Q2 = Q2 + CC3 : RR = Int(Q2) : CC = Int(Q2) : cc2 = Q2 - CC + 1 : GoTo 1830
1920:   FENC = 1
2013:   If FENC = 1 Then FENC = 0 : GoTo 1980

        ' This line is reached only when the search ended without a match, so the restore goes
        ' ahead.
        GoTo 2011
1980:   RESPUES = MsgBox("No puede continuar.La clave del Empleado ya existe.")
        FileClose()
        GoTo INGLES5
2011:   FileClose()

        ' These run only after no 9999 record was found in the master file.
        MSTEMP1()
        MSTDAT1()
        If Dir(La400.Text & "duro467" & I14 & ".txt") <> "" Then
            Kill(La400.Text & "duro467" & I14 & ".txt")
        End If
        MsgBox("FIN DE RECUPERACION")
        duro46_LOAD1(Me, New System.EventArgs())
INGLES5:
450:    If Dir(La400.Text & "duro467" & I14 & ".txt") <> "" Then
            Kill(La400.Text & "duro467" & I14 & ".txt")
        End If
11112:
    End Sub

    Private Sub duro46_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' PATH5.TXT holds the data folder prefix; every later path is this text with a file name
        ' appended directly.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim xAddress As String
        Input(1, xAddress)
        FileClose()
        La400.Text = xAddress
        Me.AutoSize = True
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim Altura As Double
        Dim Ancho As Double
        Dim AlturaInput As Double
        Dim AnchoInput As Double


        Input(1, AlturaInput)

        Input(1, AnchoInput)
        FileClose(1)

        ' SIZE.TXT holds a height factor and then a width factor; a form 400 pixels high with
        ' factor 1.5 gets a 600-pixel client height.
        Altura = Me.Height * AlturaInput
        Ancho = Me.Width * AnchoInput
        Me.ClientSize = New Size(Ancho, Altura)

        ' Centers the form on the primary screen; a 1080-pixel screen and a 600-pixel form give a
        ' top of 240.
        Altura = (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        Ancho = (Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New Point(Ancho, Altura)


        Me.AutoSize = False

    End Sub

    ''' <summary>
    ''' Also handles Load, and is called again after each copy or restore to rebuild the list from
    ''' the master file.
    ''' </summary>
    Private Sub duro46_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim xAddress As String
        Input(1, xAddress)
        FileClose()
        La400.Text = xAddress
        Dim I11, I10, Linea3, Pass2 As String
        Dim I8, d, I14, CLAVE As String
        Dim ic, INI, Q2, Q8, Q9, Q10, Q11, Q12 As Double
        Dim numreg1 As Double
        Dim C11, C13, C9 As Object
        Dim LINEA, LINEA2, LINEA10 As String
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim OBJETO, FONDO, LETRA As Double
        Dim forma As String
        Dim NEGATIVO, OBJETO_Click, Objeto1_Click, FONDOFORMA, COLORLETRA As Double

        ' COLOR.TXT must hold eight numeric values in this order; only the first three are
        ' applied, as OLE colors.
        Input(1, FONDOFORMA)
        Input(1, NEGATIVO)
        Input(1, FONDO)
        Input(1, LETRA)
        Input(1, OBJETO_Click)
        Input(1, Objeto1_Click)
        Input(1, OBJETO)
        Input(1, COLORLETRA)
        FileClose(1)
        Me.BackColor = ColorTranslator.FromOle(FONDOFORMA)
        List1.BackColor = ColorTranslator.FromOle(NEGATIVO)
        List1.ForeColor = ColorTranslator.FromOle(FONDO)
        List1.Items.Clear()
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, I14)
        FileClose(1)

        Dim NOMBRE As String
        Dim I As Double
        Linea3 = Space(600)
        d = "MSTNOM" & I14 & ".TXT"

        FileOpen(1, La400.Text & d, OpenMode.Random, , , 600)
        ic = 1

        If LOF(1) / 600 = 0 Then
            GoTo 2011
        End If

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = (LOF(1) / 600)
        ProgressBar1.Visible = True
        ic = 1
        Do While ic <= LOF(1) / 600
            FileGet(1, Linea3, ic, True)
            ' The name is characters 6–27 plus 127–141 of the record, 37 in all, which matches the
            ' Left 37 in command6_Click.
            NOMBRE = Mid(Linea3, 6, 22) + Mid(Linea3, 127, 15)
            Dim tamtexto As Double
            tamtexto = Len(NOMBRE)
            ' Each "$" is replaced by a space before the entry is added.
            For I = 1 To tamtexto
                If Mid(NOMBRE, I, 1) = "$" Then
                    Mid(NOMBRE, I, 1) = " "
                End If
            Next I
            ' The entry ends with three spaces and the record's 4-character key, which
            ' command6_Click reads with Right 4.
            List1.Items.Add(NOMBRE + "   " + Strings.Left(Linea3, 4))
siguiente30:
            ProgressBar1.Value = ic
            ic = ic + 1
        Loop
2011:   List1.Focus()
        FileClose()
        ProgressBar1.Visible = False
    End Sub

End Class
