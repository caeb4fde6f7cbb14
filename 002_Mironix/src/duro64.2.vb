' Sets up and runs a form that picks a department and a start and end date, then prints a report
' through a preview and the print dialog. Both Load handlers first read a base folder from
' PATH5.TXT into La400, and every later data file is named from that folder. Settings files give
' the form's size scale, colours, the company code, the working year and a group flag. Enter moves
' focus through Text2, Text3, Text4, Combo1, Combo2 and Command2, and the arrow keys step back and
' forth. Text3 is checked against a department file by binary search, and each date is checked by
' FECHAS.
Imports ADODB
Partial Class duro64
    Inherits System.Windows.Forms.Form
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Text7 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents La400 As System.Windows.Forms.Label

    Private Sub duro64_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both Load handlers read this base folder themselves, so each works whichever one runs
        ' first.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Linea As String
        Input(1, Linea)
        FileClose()
        La400.Text = Linea

        AutoSize = True
        SaveSizes()
        ' SIZE.TXT holds two factors, height first and then width. They scale the form's current
        ' height and width, so 0.9 and 1.1 on a 400 by 600 form give a 660 by 360 client area.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim Ancho2, Largo2 As Double
        Input(1, Largo2)
        Input(1, Ancho2)
        FileClose(1)
        ' así se hace el cambio
        Dim Largo, Ancho As Double
        Largo = Me.Height * Largo2
        Ancho = Me.Width * Ancho2
        ClientSize = New System.Drawing.Size(Ancho, Largo)

        ' centra la pantalla
        Dim PantallaCentrada As Double
        ' The form is centred on the primary screen. Each offset is half the screen size minus
        ' half the form size, so a 1080-high screen and a 400-high form put the top at 340.
        PantallaCentrada = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        Largo = PantallaCentrada
        PantallaCentrada = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Ancho = PantallaCentrada
        Location = New System.Drawing.Point(Ancho, Largo)
        AutoSize = False


    End Sub

    Private Sub duro64_load1(sender As Object, e As EventArgs) Handles MyBase.Load

        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim Linea As String
        Input(1, Linea)
        FileClose()
        La400.Text = Linea

        ' The progress bar is docked along the bottom edge and kept hidden from the start.
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False

        ' The eight values are read in a fixed order, and each is an OLE colour number that
        ' ColorTranslator.FromOle converts. The order in COLOR.TXT has to match these Input calls.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim Gris, Grisoscuro, Blanco As Double
        Dim Ventanailabel1, Ventanailabel2, Antes1, Antes2, Ahora1, Fcolor, AnteFcolor As Double
        Input(1, Gris)
        Input(1, Ventanailabel1)
        Input(1, Ventanailabel2)
        Input(1, Grisoscuro)
        Input(1, Blanco)
        Input(1, Antes1)
        Input(1, Antes2)
        Input(1, Ahora1)
        FileClose(1)

        BackColor = ColorTranslator.FromOle(Gris)
        List1.BackColor = ColorTranslator.FromOle(Ventanailabel1)
        List1.ForeColor = ColorTranslator.FromOle(Ventanailabel2)
        Label2.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label2.ForeColor = ColorTranslator.FromOle(Blanco)
        Label3.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label3.ForeColor = ColorTranslator.FromOle(Blanco)
        Label4.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label4.ForeColor = ColorTranslator.FromOle(Blanco)
        Label5.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label5.ForeColor = ColorTranslator.FromOle(Blanco)
        Label6.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label6.ForeColor = ColorTranslator.FromOle(Blanco)
        label7.BackColor = ColorTranslator.FromOle(Grisoscuro)
        label7.ForeColor = ColorTranslator.FromOle(Blanco)
        Label8.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label8.ForeColor = ColorTranslator.FromOle(Blanco)
        Label9.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label9.ForeColor = ColorTranslator.FromOle(Blanco)
        Label10.BackColor = ColorTranslator.FromOle(Grisoscuro)
        Label10.ForeColor = ColorTranslator.FromOle(Blanco)
        Text2.BackColor = ColorTranslator.FromOle(Antes1)
        Text2.ForeColor = ColorTranslator.FromOle(Antes2)
        Text3.BackColor = ColorTranslator.FromOle(Antes1)
        Text3.ForeColor = ColorTranslator.FromOle(Antes2)
        Text4.BackColor = ColorTranslator.FromOle(Antes1)
        Text4.ForeColor = ColorTranslator.FromOle(Antes2)
        Combo1.BackColor = ColorTranslator.FromOle(Antes1)
        Combo1.ForeColor = ColorTranslator.FromOle(Antes2)
        Combo2.BackColor = ColorTranslator.FromOle(Antes1)
        Combo2.ForeColor = ColorTranslator.FromOle(Antes2)
        Text7.BackColor = ColorTranslator.FromOle(Antes1)
        Text7.ForeColor = ColorTranslator.FromOle(Antes2)



        Combo1.Items.Clear()
        Combo2.Items.Clear()

        ' MCIA.TXT gives the company code. That code picks the FEDIA file, and the last two
        ' characters of that file's value serve as the year for every date item and for the MIN
        ' files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim Mcia, EmpFecha As String
        Input(1, Mcia)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & Mcia & ".TXT", OpenMode.Input)
        Input(1, EmpFecha)
        FileClose(1)

        ' The start dates use the ddmmyy form for the first day of each month, so with year 25 the
        ' March item is 010325.
        Combo1.Items.Add("0101" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0102" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0103" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0104" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0105" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0106" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0107" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0108" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0109" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0110" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0111" & Strings.Right(EmpFecha, 2))
        Combo1.Items.Add("0112" & Strings.Right(EmpFecha, 2))

        Dim Temporal0 As Double
        ' DateString begins with the current month, and it is compared with characters 3 and 4 of
        ' each item. Exit For leaves Temporal0 on the match, so in March it stops at index 2.
        For Temporal0 = 0 To Combo1.Items.Count - 1
            If Mid(Combo1.Items(Temporal0), 3, 2) = Strings.Left(DateString, 2) Then
                Exit For
            End If
        Next
        Combo1.Text = Combo1.Items(Temporal0)

        ' The end dates are the last day of each month, and February always ends on 29.
        Combo2.Items.Add("3101" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("2902" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3103" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3004" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3105" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3006" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3107" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3108" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3009" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3110" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3011" & Strings.Right(EmpFecha, 2))
        Combo2.Items.Add("3112" & Strings.Right(EmpFecha, 2))
        For Temporal0 = 0 To Combo2.Items.Count - 1
            If Mid(Combo2.Items(Temporal0), 3, 2) = Strings.Left(DateString, 2) Then
                Exit For
            End If
        Next
        Combo2.Text = Combo2.Items(Temporal0)

        ' This line runs after the month search and always resets the start date to January's
        ' item.
        Combo1.Text = Combo1.Items(0)

        Dim Grupo As Double
        ' GRUPO.TXT holds a group flag. A value of 0 disables Text2, so keyboard entry then starts
        ' at Text3.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Grupo)
        FileClose(1)

        FileOpen(1, La400.Text & "MIN1" & Strings.Right(EmpFecha, 2) & ".TXT", OpenMode.Input)
        Input(1, Fcolor)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN4" & Strings.Right(EmpFecha, 2) & ".TXT", OpenMode.Input)
        Input(1, AnteFcolor)
        FileClose(1)

        If Grupo = 0 Then Text2.Enabled = False

        ' The MIN4 value is shown divided by 100, so 1250 in the file appears as 12.5.
        Text7.Text = AnteFcolor / 100

        Combo1.Focus()

    End Sub
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        ' Enter (13) only moves focus to Text3. The key character is written back unchanged, and
        ' it is marked handled only when it is the 0 character.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Text3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then

            Dim Lim As Object
            Dim ENCONTRADO As Object
            Dim REG As String
            Dim Mcia As String
            ' The buffer is 150 characters long to match the record length used when the
            ' department file is opened in random mode.
            Dim TextTHE As New String(" "c, 150)
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Mcia)
            FileClose(1)
            FileOpen(3, La400.Text & "MSTDEP" & Mcia & ".TXT", OpenMode.Random, , , 150)
            ' The typed department is padded to two digits, so 7 becomes 07, and the last two
            ' characters are kept. It is compared as text with characters 4 and 5 of each record,
            ' so the records must be sorted by that field.
            REG = Strings.Right("00" & Text3.Text, 2)

            Dim Clave As String
            Dim REG1 As String

            Dim Escala As Double

            Dim Imc As Object
            ' The search starts at the last record, and its step also starts as the record count.
            ' The step halves after each read, and the position moves down or up by the step,
            ' rounded. With 8 records it reads record 8, then record 4 if that key is larger, then
            ' 2 or 6, and so on.
            Imc = LOF(3) / 150
            Escala = Imc
            Do
                ' An empty file gives position 0, which is raised to 1. Record 1 then lies past
                ' the record count of 0, so the department is reported as missing.
                If (Imc < 1) Then
                    Imc = 1
                End If
                If (Imc > LOF(3) / 150) Then
                    ENCONTRADO = 1
                    Exit Do
                End If
                FileGet(3, TextTHE, CLng(Imc), True)
                ' Once the step falls below 0.01 without a match, the search ends as not found.
                ' This bounds the loop at about log2 of the record count plus seven reads.
                If Escala < 0.01 Then
                    ENCONTRADO = 1
                    Exit Do
                Else
                    Escala = Escala / 2
                End If
                Clave = Mid(TextTHE, 4, 2)
                REG1 = Mid(TextTHE, 4, 2)

                If Clave > REG Then
                    Imc = Int(Imc - Escala + 0.5)
                ElseIf Clave < REG Then
                    Imc = Int(Imc + Escala + 0.5)
                Else
                    Lim = Mid(TextTHE, 12, 30)

                    Exit Do
                End If
            Loop

            If ENCONTRADO = 1 Then
                ENCONTRADO = 0
                MsgBox("El Departamento no existe.")
                Text3.Focus()
            Else
                Text4.Focus()
            End If
        End If
        ' FileClose with no argument closes every open file number. It runs on every key press,
        ' including those where the department file was never opened.
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            ' Enter in Text4 moves focus to the start date.
            Combo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim ERROR1 As Double
        If KeyAscii = 13 Then
            ' The text is passed in parentheses, so FECHAS gets a copy. Its clearing of FUA on
            ' success leaves the combo text as it was.
            FECHAS((Combo1.Text), ERROR1)
            If ERROR1 = 0 Then
                Combo2.Focus()
            Else
                MsgBox("La fecha Inicial esta incorrecta")
                Combo1.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim ERROR1 As Double
        If KeyAscii = 13 Then
            ' A valid end date moves focus to the print button. An invalid one shows a message and
            ' keeps focus here.
            FECHAS((Combo2.Text), ERROR1)
            If ERROR1 = 0 Then
                Command2.Focus()
            Else
                MsgBox("La fecha Final esta incorrecta")
                Combo2.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Key code 38 is Up and 40 is Down. Each move selects the whole target text so typing
        ' replaces it. Up from Text2 stays on Text2.
        If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Dim Grupo As Double
        ' GRUPO.TXT is read again on every key release in Text3. With either value, Up goes to
        ' Text2 and Down goes to Text4.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Grupo)
        FileClose(1)
        If Grupo = 0 Then
            If KeyCode = 38 Then
                Text2.Focus()
                Text2.SelectionStart = 0
                Text2.SelectionLength = Len(Text2.Text)
            End If
            If KeyCode = 40 Then
                Text4.Focus()
                Text4.SelectionStart = 0
                Text4.SelectionLength = Len(Text4.Text)
            End If
        Else
            If KeyCode = 38 Then
                Text2.Focus()
                Text2.SelectionStart = 0
                Text2.SelectionLength = Len(Text2.Text)
            End If
            If KeyCode = 40 Then
                Text4.Focus()
                Text4.SelectionStart = 0
                Text4.SelectionLength = Len(Text4.Text)
            End If
        End If
    End Sub
    Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        If KeyCode = 40 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
    End Sub
    Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
        If KeyCode = 40 Then
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub
    Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Combo1.Focus()
            Combo1.SelectionStart = 0
            Combo1.SelectionLength = Len(Combo1.Text)
        End If
        If KeyCode = 40 Then
            ' Down on the last date keeps focus on Combo2 and reselects its text.
            Combo2.Focus()
            Combo2.SelectionStart = 0
            Combo2.SelectionLength = Len(Combo2.Text)
        End If
    End Sub
    ''' <summary>
    ''' Sets CU to 1 for a bad ddmmyy date and to 0 for a good one. The result comes back only
    ''' through the ByRef arguments, and the function's own return value is never set.
    ''' </summary>
    Public Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        ' verificar las fechas.
        Dim Fdia As Short
        Dim Fmes As Short
        Dim Fano As Short
        Dim MesList, DiaList, AnoList As String
        ' Val turns non-digits into 0, so "ab0125" gets day 00 and fails the range check below.
        Fdia = Val(Strings.Left(FUA, 2))
        Fmes = Val(Mid(FUA, 3, 2))
        Fano = Val(Strings.Right(FUA, 2))
        ' Str puts a leading space before non-negative numbers. Dropping the first character and
        ' padding with zeros gives two digits, so 5 becomes "05".
        DiaList = Str(Fdia)
        DiaList = Strings.Right(DiaList, Len(DiaList) - 1)
        DiaList = Strings.Right("00" & DiaList, 2)
        MesList = Str(Fmes)
        MesList = Strings.Right(MesList, Len(MesList) - 1)
        MesList = Strings.Right("00" & MesList, 2)
        AnoList = Str(Fano)
        AnoList = Strings.Right(AnoList, Len(AnoList) - 1)
        AnoList = Strings.Right("00" & AnoList, 2)
        ' verificar que los ceros esten en el interior del texto
        If Len(FUA) <> 6 Then
            CU = 1
        ElseIf (DiaList > "31") Or (DiaList < "01") Or (MesList > "12") Or (MesList < "01") Or (AnoList < "00") Then
            CU = 1
        ElseIf ((MesList = "04") Or (MesList = "06") Or (MesList = "09") Or (MesList = "11")) And DiaList = "31" Then
            CU = 1
        ElseIf DiaList > "29" And MesList = "02" Then
            CU = 1
        Else
            ' On success the ByRef date text is cleared.
            FUA = ""
            CU = 0
        End If
    End Function
    ''' <summary>
    ''' Formats RUT into IM as a right-aligned string t characters wide with three decimals. The
    ''' value is rounded half up by Int of RUT times 1000 plus 0.5, then divided by 1000.
    ''' </summary>
    Public Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = Strings.Right(IM, Len(IM) - 1)
        ' The digits are right-aligned, and the position of the point tells how many zeros to add.
        ' For RUT 2.5 and t 10, the point sits at t-1, so "00" is appended, giving "     2.500".
        IM = Strings.Right(Space(t) + IM, t)
        If Mid(IM, t - 3, 1) = "." Then
            ''' No hacer nada cuando previamente existan decimales
        Else
            If Mid(IM, t - 2, 1) = "." Then
                IM = Strings.Right(Space(t) + IM & "0", t)
            Else
                If Mid(IM, t - 1, 1) = "." Then
                    IM = Strings.Right(Space(t) + IM & "00", t)
                Else
                    IM = Strings.Right(Space(t) + IM & ".000", t)
                End If
            End If
        End If
        ' For negative values, Str's minus sign is removed by the first-character cut. This line
        ' puts the sign back in column 1, at the far left of the field.
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function
    ''' <summary>
    ''' Same as NUMEROS1 but with two decimals. For RUT 3 and t 8, no point is found, so ".00" is
    ''' appended, giving "    3.00".
    ''' </summary>
    Public Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        IM = Strings.Right(IM, Len(IM) - 1)
        IM = Strings.Right(Space(t) + IM, t)
        If Mid(IM, t - 2, 1) = "." Then
            ''' No hacer nada cuando previamente existan decimales
        Else
            If Mid(IM, t - 1, 1) = "." Then
                IM = Strings.Right(Space(t) + IM & "0", t)
            Else
                IM = Strings.Right(Space(t) + IM & ".00", t)
            End If
        End If
        If RUT < 0 Then Mid(IM, 1, 1) = "-"
    End Function
    ''' <summary>
    ''' Both fields are created on the first print and kept afterwards. The PrintPage handler is
    ''' therefore attached only once, and the chosen printer settings carry over to later clicks.
    ''' </summary>
    Dim prtSettings As System.Drawing.Printing.PrinterSettings
    Dim prtDoc As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Prints the breakdown: imprimir draws it with RECORD1.TXT at 2, first in a preview, then on
    ''' the printer chosen in the print dialog.
    ''' </summary>
    Private Sub Command2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        ' RECORD1.TXT is rewritten in the current folder before the document is created or
        ' printed.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)
        Dim dlgPrintDialog1 As New PrintDialog()
        If prtSettings Is Nothing Then
            prtSettings = New System.Drawing.Printing.PrinterSettings()
        End If
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, AddressOf imprimir
        End If
        prtDoc.PrinterSettings = prtSettings
        Dim prtPrev As New PrintPreviewDialog()
        prtPrev.Document = prtDoc
        prtPrev.StartPosition = FormStartPosition.CenterScreen
        prtPrev.WindowState = FormWindowState.Maximized
        prtPrev.PrintPreviewControl.Zoom = 1.0
        prtPrev.Text = "Previo de Impresion"
        ' The preview is shown before the print dialog. Closing it does not stop the dialog that
        ' follows.
        prtPrev.ShowDialog()
        With dlgPrintDialog1
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' Pages can be chosen from 1 to 999, and the full range is preset before the dialog
            ' opens.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' Cancelling the dialog leaves without printing, and the settings from before the
            ' dialog are kept.
            If (.ShowDialog() = DialogResult.OK) Then
                prtSettings = .PrinterSettings
            Else
                Exit Sub
            End If
        End With
        prtDoc.PrinterSettings = prtSettings
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
    End Sub
End Class
