Partial Public Class duro02
    Inherits System.Windows.Forms.Form

    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents ListBox1 As System.Windows.Forms.ListBox
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox

    Private Sub COMMAND5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        Dim A As Double
        Dim F As String
        Dim fil2 As New String(" ", 8)
        Dim i As String
        Dim l As String
        Dim CarpetaActual As String
        Dim FSO As Object
        Dim k As Double
        Dim sDir As String

        CarpetaActual = CurDir()
        FSO = CreateObject("Scripting.FileSystemObject")
        F = InputBox("Teclear con cuatro digitos el Año que desea abrir.", "PERIODO")

        ' Only four-character years from 2008 to 2025 are accepted. Anything else, including
        ' Cancel, leaves without changes.
        If Len(F) <> 4 Then
            Exit Sub
        End If

        Select Case F
            Case "2008", "2009", "2010", "2011", "2012", "2013", "2014", "2015", "2016", "2017", _
            "2018", "2019", "2020", "2021", "2022", "2023", "2024", "2025"
            Case Else
                Exit Sub
        End Select

        If Strings.Right(F, 2) < "00" Or Strings.Right(F, 2) > "25" Then
            FileClose()
            Exit Sub
        End If
        ' Obtenemos el numero de empresas por el archivo record.txt y se cierra
        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
        ' RECORD.TXT holds the number of registered companies, so FEDIA1 through FEDIA<A> are
        ' stamped.
        Input(1, A)
        FileClose(1)
        ' Abrir en un lazo de 1 a indice las FEDIA y actuaizar el año contable con el periodo
        For k = 1 To A
            ' Str gives a leading space for positive numbers. Removing it turns 3 into "3", so the
            ' file is FEDIA3.TXT.
            sDir = Strings.Right(Str(k), Len(Str(k)) - 1)
            ' The year record is day 01 and month 01 plus the four-digit year. For example, 2024
            ' gives "01012024", written at the start of each FEDIA file.
            fil2 = "0101" & F  '01 01 97 el año es ultimos dos bytes
            FileOpen(1, La400.Text & "FEDIA" & sDir & ".TXT", OpenMode.Random)
            FilePut(1, fil2, 1, True)
            FileClose(1)
            ' cerrar arcchivos
            FileClose()
            ' Copiar los archivos de DOC5 a La400
        Next k
        ' The table suffix is the last two digits of the year, so 2024 copies tar124.txt from the
        ' program folder into La400. When A is zero the loop never runs and fil2 keeps its eight
        ' spaces.
        If Dir(CarpetaActual & "\TAR1" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\TAR1" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "TAR1" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\TAR2" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\TAR2" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "TAR2" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\TAR3" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\TAR3" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "TAR3" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\SEG1" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\SEG1" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "SEG1" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\SEG2" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\SEG2" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "SEG2" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\SEG3" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\SEG3" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "SEG3" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\SEG4" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\SEG4" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "SEG4" & Strings.Right(fil2, 2) & ".TXT")
        End If

        If Dir(CarpetaActual & "\MIN1" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\MIN1" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "MIN1" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\MIN2" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\MIN2" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "MIN2" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\ISS" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\ISS" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "ISS" & Strings.Right(fil2, 2) & ".TXT")
        End If
        If Dir(CarpetaActual & "\UMA" & Strings.Right(fil2, 2) & ".TXT") <> "" Then
            FSO.copyfile(CarpetaActual & "\UMA" & Strings.Right(fil2, 2) & ".TXT", La400.Text & "UMA" & Strings.Right(fil2, 2) & ".TXT")
        End If
    End Sub

    Private Sub duro02_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Recupera los PATH DE LA NOMINA ESTATAL
        Dim i As String
        Dim j As Double
        Dim k As Double
        Dim l As Double
        Dim m As Double

        FileOpen(1, CurDir() & "\" & "PATH5.TXT", OpenMode.Input) ' Mandar llamar al PAth de las Empresas (La400) prese
        Input(1, i)
        FileClose()
        La400.Text = i

        ' Nuevas adecuaciones para calcular automáticamente el Tamaño de cada ventana
        ' las Variables son Public y se declararon en MDI
        ' se efectuaron cambios en las dos ´PARTEs 1.frm.frm,1A.frm
        ' Obtiene el tamaño de cada ventana respecto a Window Manager (100%)
        AutoSize = True
        SaveSizes()
        ' Recupera el tamaño de cada ventana guardado previamente
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        ' ajusta la nueva forma a las dimensiones actuales
        ' Nuevas adecuaciones para calcular automáticamente el Tamaño de cada ventana
        Input(1, j)
        Input(1, k)
        FileClose(1)
        ' SIZE.TXT holds a height factor and then a width factor, applied to the current outer
        ' size. A Height of 400 and a factor of 1.25 give a client height of 500.
        l = Me.Height * j
        m = Me.Width * k
        ClientSize = New System.Drawing.Size(CInt(m), CInt(l))
        ' Centra forma actual
        l = Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        m = Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Location = New System.Drawing.Point(CInt(m), CInt(l))
        ' Hace false el autosize de la ventana
        AutoSize = False
    End Sub
    '******************************************************************
    Private Sub duro02_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim por As String
        Dim y As String

        Dim K As String
        Dim fil2 As String
        Dim py As String
        Dim z As String

        Dim C As String

        Dim x1 As Double
        Dim x2 As Double
        Dim x3 As Double
        Dim x4 As Double
        Dim x5 As Double
        Dim x6 As Double
        Dim x7 As Double
        Dim x8 As Double
        Dim X As String
        'lee la direccion de el path de la NOMINAESTATAL es DURO03
        FileOpen(1, CurDir() & "\" & "PATH5.TXT", OpenMode.Input) ' Mandar llamar al PAth de las Empresas (La400) prese
        Input(1, py)
        FileClose()
        La400.Text = py
        Label23.Text = CurDir()

        Dim cve, cia, cp, cp2, nom, e1 As String
        Dim i, k1 As Double
        Dim m, n As Double
        Dim df As String
        df = New String(" ", 325)

        ListBox1.Items.Clear()
        ' La400 ends in a backslash. For "C:\NOM\EMP1\", z is "C:\NOM\EMP1", X becomes "EMP1" (the
        ' text after the last backslash, or slash on Linux), fil2 is "C:\NOM" and y is "C:\NOM\".
        z = Strings.Left(La400.Text, Len(La400.Text) - 1)
        For i = 1 To Len(z)
            If Mid(z, i, 1) = "\" Or Mid(z, i, 1) = "/" Then X = Strings.Right(z, Len(z) - i)
        Next
        fil2 = Strings.Left(z, Len(z) - Len(X) - 1)
        y = Strings.Left(z, Len(z) - Len(X))
        ' Listado de Archivos en un Subdirectorio
        On Error GoTo 6020
        For Each carpeta As String In IO.Directory.GetDirectories(y)
            ' Mid skips the parent path and its backslash, so "C:\NOM\EMP2" is listed as "EMP2".
            ' Label34 ends up holding the parent path.
            ListBox1.Items.Add(Mid(carpeta, Len(fil2) + 2, Len(carpeta) - Len(fil2)))
            Label34.Text = Strings.Left(carpeta, Len(fil2))
        Next
        For i = 0 To ListBox1.Items.Count - 1
            If ListBox1.Items(i) = X Then
                k1 = i
                GoTo 6010
            End If
        Next
        GoTo 6020
6010:
        ' Selecting the last item first scrolls to the end, so selecting the match afterwards
        ' brings it into view.
        ListBox1.SetSelected(ListBox1.Items.Count - 1, True)
        ListBox1.SetSelected(k1, True)
6020:
        '*****************
        k1 = 0

        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        ' COLOR.TXT holds OLE colours in this order: form back, list back, list fore, then label
        ' back and fore. Label2 and Label3 share the same pair.
        Input(1, x8)
        Input(1, x7)
        Input(1, x6)
        Input(1, x5)
        Input(1, x4)
        Input(1, x3)
        Input(1, x2)

        Input(1, x1)

        FileClose(1)
        Me.BackColor = ColorTranslator.FromOle(x8)
        List1.BackColor = ColorTranslator.FromOle(x7)
        List1.ForeColor = ColorTranslator.FromOle(x6)
        Label2.BackColor = ColorTranslator.FromOle(x5)
        Label2.ForeColor = ColorTranslator.FromOle(x4)
        Label3.BackColor = ColorTranslator.FromOle(x5)
        Label3.ForeColor = ColorTranslator.FromOle(x4)

        ' Checa que el archivo exista el MCIA.TXT en el sub directorio para que en U ltimo ejercicio lea quienes contables estan y cuales no y muestre directamente en esta liosta
        ' a quien lo tiene contable Con un *(asterisco)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 5)
        ' Opening in Random mode creates MCIA.TXT when it is missing. An empty file is rewritten
        ' with "0" so the Input below always has a value.
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(CurDir() & "\MCIA.TXT")
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Output)
            PrintLine(1, "0")
            FileClose(1)
        Else
            FileClose(1)
        End If

        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, e1)
        FileClose(1)
        'Aqui Cerrado
        ' Checa que el archivo exista el RECORD.txt en el sub directorio para que en U ltimo ejercicio lea quienes contables estan y cuales no y muestre directamente en esta liosta
        ' a quien lo tiene contable Con un *(asterisco)
        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Random, , , 5)
        ' The same applies to RECORD.TXT: an empty file becomes a count of 0 companies, which
        ' shows the help text.
        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "RECORD.TXT")
            FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Output)
            PrintLine(1, 0)
            FileClose(1)
        Else
            FileClose(1)
        End If

90:
        FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
        Input(1, por)
        FileClose(1)
        n = 5
        FileOpen(1, CurDir() & "\" & "CHECK.TXT", OpenMode.Input) 'Debe estar en exe5 el archivo check
        Input(1, C)
        FileClose(1)
        List1.Items.Clear()
        ' After the help text the company loop runs zero times, because the count is 0.
        If por = "0" Then GoTo 145 Else GoTo 3

145:
        List1.Items.Add("")
        List1.Items.Add("ESTE ES EL MENU DE EMPRESAS DEL SISTEMA, USAR LA OPCION")
        List1.Items.Add("(ALTAS), LLENAR  LOS  DATOS  DE  LA EMPRESA Y DE SALIR,")
        List1.Items.Add("EL SISTEMA LE DARA UN NUMERO A CADA EMPRESA .")
        List1.Items.Add("")
        List1.Items.Add("SOLO TECLEE DOBLE CLICK AQUI Y SALDRA DE ESTA AYUDA.")
3:
155:
        For m = 1 To Val(por)
160:
            cve = Str(m)
            cve = Strings.Right(cve, Len(cve) - 1)
            ' The number is right-aligned in two characters, so 7 becomes " 7". Only the last two
            ' characters are kept.
            cia = Strings.Right("  " & cve, 2) ' cia toma MODA 255

            ' MODA 170 NOTA : LOS ARCHIVOS DE FEDIA Y CIA DEBEN DE EXISTIR EN EL autoexec
            'variante hay que proporcionar un disco llamado fedia excluyente  para todos los errores
            'SI FALTA UN ARCHIVO Y SE DESTRUYEN LAS RELACIONES SE MARCA error
170:
            ' Each CIA record is 325 bytes: a 255-character name field followed by a 70-character
            ' field.
            FileOpen(1, La400.Text & "CIA" & cve & ".TXT", OpenMode.Random, , , 325)
            FileGet(1, df, 1, True)
            cp = Mid(df, 1, 255)
            cp2 = Mid(df, 256, 70)
            nom = cp
            FileClose(1)

            ' Entries whose name starts with dots or spaces are left out of the list.
            If Strings.Left(nom, 5) = "....." Then GoTo 210
            If Strings.Left(nom, 5) = "     " Then GoTo 210

            List1.Items.Add(cia & "   " & Strings.Left(nom, 45)) 'MODA 210
210:
        Next m
        For m = 0 To List1.Items.Count - 1
            ' The first two characters of each entry are compared with the company number saved in
            ' MCIA.TXT to preselect it.
            If Val(Mid(List1.Items(m), 1, 2)) = Val(e1) Then
                k1 = m
                GoTo 60101
            End If
        Next
        GoTo 60201
60101:
        List1.SetSelected(List1.Items.Count - 1, True)
        List1.SetSelected(k1, True)
60201:
220:
        Text1.Focus()

        FileClose()

230:
        TextBox1.Text = La400.Text
    End Sub
    '******************************************************************
    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click
        Dim Pref As String
        Dim h As String
        Dim fil1 As New String(" ", 2)
        Dim fil2 As New String(" ", 3)
        Dim c3 As Integer
        With List1
            If .SelectedIndex > -1 Then
                c3 = .SelectedIndex
                h = Val(Strings.Left(List1.Items(c3), 2))
                ' Lines without a leading company number, such as the help text, give 0 and are
                ' ignored.
                If Val(h) < 1 Then Exit Sub
                Pref = Str(CDbl(h))
                Pref = Strings.Right(Pref, Len(Pref) - 1)
                Pref = Strings.Right("0" & Pref, 2) 'debe llenar
                If Strings.Left(Pref, 1) = "0" Or Strings.Left(Pref, 1) = " " Then
                    Pref = Strings.Right(Pref, 1)
                End If

                If Val(Pref) < 10 Then
                    fil1 = Pref & Chr(13)
                    FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 2)
                    FilePut(1, fil1, 1, True)
                End If
                If Val(Pref) > 9 Then
                    ' MCIA.TXT gets the company number followed by a carriage return, with a
                    ' record length that fits it: 7 is written as "7"+CR in 2 bytes, and 12 as
                    ' "12"+CR in 3 bytes. The CR ends the value for Input on load, even when
                    ' older, longer text follows it.
                    fil2 = Pref & Chr(13)
                    FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Random, , , 3)
                    FilePut(1, fil2, 1, True)
                End If

                FileClose()
            Else
                MsgBox("No hay empresa seleccionada.")
                Exit Sub
            End If
        End With
        ' The selection is saved before this window closes and duro05 opens.
        Me.Close()
        duro05.Show()
    End Sub

    Private Sub List1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.DoubleClick
        Dim c4 As Double
        With List1
            c4 = .SelectedIndex
            If c4 > -1 Then
                Call Command8_Click(Command8, New System.EventArgs())
            End If
        End With
        ' update1 runs after every double click, whether or not a company was selected.
        Call update1()
    End Sub
End Class
