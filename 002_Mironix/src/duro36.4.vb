' Collects a type letter, a group, a department code and a date range, and loads its window size,
' colors and date choices from text files. The folder for those files comes from PATH5.TXT in the
' current directory and is kept in La400.Text, which both Load handlers fill. One Load handler
' scales and centers the window from SIZE.TXT. The other applies COLOR.TXT and uses a code from
' MCIA.TXT to pick which PERCEB, DEDUCB and FEDIA files to read. Enter and the arrow keys move
' focus through Combo4, Text2, Text3, Text4, Combo2 and Combo3, skipping Text2 when GRUPO.TXT
' holds 0, and Enter checks the department and both dates before moving on.
Option Explicit On

Partial Public Class duro36
    Inherits System.Windows.Forms.Form

    Public WithEvents List1 As System.Windows.Forms.ListBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Text3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Reads the folder prefix, then resizes the form by the two factors in SIZE.TXT and centers it
    ''' on the primary screen. Each Load handler reads PATH5.TXT itself, so neither needs the other
    ''' to run first to set La400.Text.
    ''' </summary>
    Private Sub duro36_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim La30 As String
        ' Every read in this class except the department lookup uses file number 1, so each open
        ' is closed before the next one; FileClose() with no arguments closes all open files. The
        ' prefix is joined straight onto file names, so the stored path must end with a separator.
        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, La30)
        FileClose()
        La400.Text = La30
        ' Se agrego al INICIO de este SUB
        Dim anchoOriginal As Double, altoOriginal As Double
        AutoSize = True ' Para que se adapte la forma a los objetos
        SaveSizes() ' Almacena el ANCHO y el ALTO actuales
        ' Leer el ANCHO y el Ento cambiar con el tamaño del monitor
        FileOpen(1, La400.Text + "SIZE.TXT", OpenMode.Input)
        Dim al As Double
        ' SIZE.TXT holds the height factor first and the width factor second; swapping the reads
        ' would swap the scaling.
        Input(1, altoOriginal)
        Dim an As Double
        Input(1, anchoOriginal)
        FileClose(1)
        ' The factors multiply the current outer Height and Width, and the results become
        ' ClientSize; for example, Height 400 with factor 1.5 gives a client height of 600.
        al = Height * altoOriginal
        an = Width * anchoOriginal
        ClientSize = New Size(an, al)
        ' Centrar la forma
        al = Screen.PrimaryScreen.Bounds.Height / 2 - Height / 2
        an = Screen.PrimaryScreen.Bounds.Width / 2 - Width / 2
        Location = New Point(an, al)
        'aqui termina el cambio al ir variando el tamaño del monitor
        AutoSize = False
    End Sub

    ''' <summary>
    ''' The second Load handler applies the color scheme, reads the files selected by the MCIA code
    ''' and fills the date and option combos.
    ''' </summary>
    Private Sub duro36_LOAD1(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim La30, Lb21, La, Lb As String
        Dim Lc As String
        Dim Lb1 As Double
        Dim Lb2x As String

        Dim t, Lc1, Lct2, Lc2, a, Aa, Aa1, Aa2, a1, a2, Lc3, Lc4, Lc5, Lc6, Lc7, Lc8 As String
        Dim La1 As String
        Dim Lc20, Ca, Cd, Cb, Cf1, Ca1, Cd1, Cf, Cg As String
        Dim Lx As Double, Lx1 As Object, Aa5 As String

        FileOpen(1, CurDir() + "\PATH5.TXT", OpenMode.Input)
        Input(1, La30)
        FileClose()
        La400.Text = La30
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT holds eight OLE color numbers in a fixed order, and each Input call takes the
        ' next one, so the read order must match the file layout.
        FileOpen(1, La400.Text + "COLOR.TXT", OpenMode.Input) 'LECTURA 97
        Dim Xcl1, Xcl2 As String
        Dim fondo, letra, fondo1, letra1, FondoZ, FontZ, Fondo12, Letra12 As Double
        Input(1, Letra12)
        Input(1, Fondo12)
        Input(1, FontZ)
        Input(1, FondoZ)
        Input(1, letra1)
        Input(1, fondo1)
        Input(1, letra)
        Input(1, fondo)
        FileClose(1)
        ' Letra12 colors the form background and Fondo12/FontZ the list. FondoZ/letra1 color every
        ' label, and fondo1/letra color the four entry controls.
        BackColor = ColorTranslator.FromOle(Letra12)
        List1.BackColor = ColorTranslator.FromOle(Fondo12)
        List1.ForeColor = ColorTranslator.FromOle(FontZ)

        Label1.BackColor = ColorTranslator.FromOle(FondoZ)
        Label1.ForeColor = ColorTranslator.FromOle(letra1)

        Label2.BackColor = ColorTranslator.FromOle(FondoZ)
        Label2.ForeColor = ColorTranslator.FromOle(letra1)

        Label3.BackColor = ColorTranslator.FromOle(FondoZ)
        Label3.ForeColor = ColorTranslator.FromOle(letra1)

        Label4.BackColor = ColorTranslator.FromOle(FondoZ)
        Label4.ForeColor = ColorTranslator.FromOle(letra1)

        Label5.BackColor = ColorTranslator.FromOle(FondoZ)
        Label5.ForeColor = ColorTranslator.FromOle(letra1)

        Label6.BackColor = ColorTranslator.FromOle(FondoZ)
        Label6.ForeColor = ColorTranslator.FromOle(letra1)

        label7.BackColor = ColorTranslator.FromOle(FondoZ)
        label7.ForeColor = ColorTranslator.FromOle(letra1)

        Label8.BackColor = ColorTranslator.FromOle(FondoZ)
        Label8.ForeColor = ColorTranslator.FromOle(letra1)

        Label9.BackColor = ColorTranslator.FromOle(FondoZ)
        Label9.ForeColor = ColorTranslator.FromOle(letra1)

        Label11.BackColor = ColorTranslator.FromOle(FondoZ)
        Label11.ForeColor = ColorTranslator.FromOle(letra1)

        Combo4.BackColor = ColorTranslator.FromOle(fondo1)
        Combo4.ForeColor = ColorTranslator.FromOle(letra)

        Text2.BackColor = ColorTranslator.FromOle(fondo1)
        Text2.ForeColor = ColorTranslator.FromOle(letra)


        Text3.BackColor = ColorTranslator.FromOle(fondo1)
        Text3.ForeColor = ColorTranslator.FromOle(letra)


        Text4.BackColor = ColorTranslator.FromOle(fondo1)
        Text4.ForeColor = ColorTranslator.FromOle(letra)

        '97 LEE COLOR
        Dim xr As Double


        Lb = New String(" ", 140)
        Lb2x = New String(" ", 140)

        ' The value from MCIA.TXT is appended to the PERCEB, DEDUCB and FEDIA file names, which
        ' selects the set of files that is read.
        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input) '97
        Input(1, Lc)
        FileClose(1)
        '  LECTURA 77 NUMERO DE GRUPOS
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input) '77
        ' Holds the group count; zero disables Text2 at the end of this handler, and the key
        ' handlers then route around Text2.
        Input(1, Lb1)
        FileClose(1)

        '99 LEE LOS PERCEPCIONES
        FileOpen(1, La400.Text + "PERCEB" + Lc + ".TXT", OpenMode.Random, , , 140)  '98
        FileGet(1, Lb, 1, True)
        FileClose()
        ' Record 1 is split into 20-character slots: characters 1-20, 21-40, and so on up to
        ' 101-120.
        Aa5 = Mid(Lb, 1, 20)
        Aa = Mid(Lb, 21, 20)
        Aa1 = Mid(Lb, 41, 20)
        Aa2 = Mid(Lb, 61, 20)
        a1 = Mid(Lb, 81, 20)
        a2 = Mid(Lb, 101, 20)
        FileClose(1)

        '99 LEE LOS DEDUCCIONES 
        FileOpen(1, La400.Text + "DEDUCB" + Lc + ".TXT", OpenMode.Random, , , 140)  '97
        FileGet(1, Lb2x, 1, True)
        FileClose()
        Lc2 = Mid(Lb2x, 1, 20)
        Lc3 = Mid(Lb2x, 21, 20)
        Lc4 = Mid(Lb2x, 41, 20)
        Lc5 = Mid(Lb2x, 61, 20)
        Lc6 = Mid(Lb2x, 81, 20)
        Lc7 = Mid(Lb2x, 101, 20)
        Lc8 = Mid(Lb2x, 121, 20)

        FileClose(1)
        'LEE EL BLOQUEO 
        FileOpen(1, La400.Text + "FALTAS.TXT", OpenMode.Input)   ' 97
        Input(1, Lx)
        FileClose(1)
        'LEE 1  O 0 BLOQUEO DE LAS FALTAS
        FileOpen(1, La400.Text + "FALTAS1.TXT", OpenMode.Input)   ' 97
        Input(1, Lx1)
        FileClose(1)
        ' A value of 0 or 3 selects "Pension Alimenticia" and any other value selects "Fondo de
        ' Ahorro". FALTAS.TXT drives La1 and FALTAS1.TXT drives Lc20 the same way.
        If Lx = 0 Or Lx = 3 Then
            La1 = "Pension Alimenticia"
        Else
            La1 = "  Fondo de Ahorro  "
        End If
        If Lx1 = 0 Or Lx1 = 3 Then
            Lc20 = "Pension Alimenticia"
        Else
            Lc20 = "  Fondo de Ahorro  "
        End If

        FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)  '98 efe
        Input(1, Lc)
        FileClose(1)

        ' FEDIA supplies a date string whose last two characters become the two-digit year of
        ' every combo item below.
        FileOpen(1, La400.Text + "FEDIA" + Lc + ".TXT", OpenMode.Input)  '98 efe
        Input(1, La)
        FileClose(1)

        ' Each item is the first day of a month in DDMMYY form; with La ending in "24", the March
        ' item is "010324".
        Combo2.Items.Add("0101" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0102" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0103" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0104" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0105" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0106" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0107" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0108" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0109" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0110" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0111" + Microsoft.VisualBasic.Right(La, 2))
        Combo2.Items.Add("0112" + Microsoft.VisualBasic.Right(La, 2))

        ' Finds the current month by comparing the first two characters of DateString, the month,
        ' with characters 3-4 of each item. For "03-15-2024" the loop stops at xr = 2, the item
        ' "010324".
        For xr = 0 To Combo2.Items.Count() - 1
            If Mid(Combo2.Items(xr), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next
        Combo2.Text = Combo2.Items(xr)

        ' Last day of each month in the same DDMMYY form; February gets day 29 when the two-digit
        ' year is divisible by 4, else 28.
        Combo3.Items.Add("3101" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add(If(Val(Microsoft.VisualBasic.Right(La, 2)) Mod 4 = 0, "2902", "2802") + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3103" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3004" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3105" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3006" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3107" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3108" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3009" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3110" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3011" + Microsoft.VisualBasic.Right(La, 2))
        Combo3.Items.Add("3112" + Microsoft.VisualBasic.Right(La, 2))

        ' Runs the same search on the month-end list, leaving xr at the current month's index,
        ' which also selects the month name in ComboBox1 below.
        For xr = 0 To Combo3.Items.Count() - 1
            If Mid(Combo3.Items(xr), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next
        Combo3.Text = Combo3.Items(xr)

        ' Each month name is padded to a fixed width so that the two-digit year lines up across
        ' items.
        ComboBox1.Items.Add("ENERO      " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("FEBRERO    " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("MARZO      " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("ABRIL      " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("MAYO       " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("JUNIO      " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("JULIO      " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("AGOSTO     " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("SEPTIEMBRE " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("OCTUBRE    " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("NOVIEMBRE  " + Microsoft.VisualBasic.Right(La, 2))
        ComboBox1.Items.Add("DICIEMBRE  " + Microsoft.VisualBasic.Right(La, 2))

        ComboBox1.Text = ComboBox1.Items(xr)

        Combo4.Items.Add("A")
        Combo4.Items.Add("T")
        Combo4.Text = Combo4.Items(0)

        Combo5.Items.Add("S")
        Combo5.Items.Add("N")
        Combo5.Text = Combo5.Items(1)
        ' Sets the start date back to the first item, the January date, replacing the
        ' current-month choice made above.
        Combo2.Text = Combo2.Items(0)

        If Lb1 = 0 Then
            Text2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Enter moves from Combo4 to Text2, or straight to Text3 when GRUPO.TXT holds 0 groups. The
    ''' count is read from the file again on every key press.
    ''' </summary>
    Private Sub COMBO4_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Combo4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim a As Double
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, a)
        FileClose(1)
        Select Case KeyAscii
            Case 13 'numero grupos
                If KeyAscii = 13 And a = 0 Then
                    Text3.Focus()
                Else
                    Text2.Focus()
                End If
        End Select
        ' KeyAscii is not changed in this handler, so the same character is written back and
        ' Handled stays False. The key handlers below use the same ending.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text2_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text3.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter looks up the typed department code in MSTDEP plus the MCIA code (150-byte records) by
    ''' binary search on characters 4-5 of each record. A match moves focus to Text4; a miss shows a
    ''' message and keeps focus in Text3.
    ''' </summary>
    Private Sub Text3_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim a1, a2, Vb44 As String
        Dim y1, Bajo, Medio, Alto, Tamaño As Double
        Dim encontro As Double
        Select Case KeyAscii
            Case 13
                Dim a, a3 As String
                Dim i As Double
                a3 = New String(" ", 150)
                FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input) '98  EFE
                Input(1, Vb44)
                FileClose(1)

                ' This lookup uses file number 3. The FileClose() after the Select closes it, and
                ' that call runs on every key press, not only on Enter.
                FileOpen(3, La400.Text + "MSTDEP" + Vb44 + ".TXT", OpenMode.Random, , , 150)

                ' Pads and trims the entry to two characters, so "5" becomes "05" and "123"
                ' becomes "23". This makes string comparison with the stored codes follow numeric
                ' order.
                a2 = Microsoft.VisualBasic.Right("00" + Text3.Text, 2)
                Do
                    ' The search starts at the last record with a step equal to the record count.
                    ' Records must be sorted ascending by characters 4-5 for the halving steps to
                    ' reach the match.
                    y1 = LOF(3) / 150
                    Tamaño = y1
                    Do
                        Do
                            ' A step that overshoots below the start is held at record 1. A
                            ' position past the last record means the code is not present.
                            If y1 < 1 Then
                                y1 = 1
                            End If
                            If y1 > LOF(3) / 150 Then
                                encontro = 1
                                Exit Do
                            End If
                            FileGet(3, a3, y1, True)
                            ' The step halves after each read, and a miss is declared once it is
                            ' below 0.01. With 8 records the step goes 8, 4, 2, 1, 0.5 and so on,
                            ' falling below 0.01 on the eleventh read.
                            If Tamaño < 0.01 Then
                                encontro = 1
                                Exit Do
                            End If
                            Tamaño = Tamaño / 2

                            a = Mid(a3, 4, 2)
                            a1 = Mid(a3, 4, 2)
                            Select Case a
                                Case Is > a2
                                    ' With 8 records, if record 8's code is greater than the
                                    ' target, the step is now 4 and the next read is record Int(8
                                    ' - 4 + 0.5) = 4. Once the step drops below 0.5, rounding
                                    ' keeps the position on the same record, which is re-read
                                    ' until the step runs out.
                                    y1 = Int(y1 - Tamaño + 0.5)
                            End Select
                            Select Case a
                                Case Is < a2
                                    y1 = Int(y1 + Tamaño + 0.5)
                            End Select
                            Select Case a
                                Case a2
                                    Exit Do
                            End Select
                        Loop
                        ' This Exit Do leaves the middle loop right after the search, before its
                        ' Until test is reached.
                        Exit Do
                    Loop Until y1 > a2
                    ' Only the two miss branches set encontro; a match leaves it at 0.
                    If encontro = 1 Then
                        encontro = 0
                        MsgBox("El Departamento no existe.")
                        Text3.Focus()
                        Exit Do
                    End If
                    Text4.Focus()
                    Exit Do
                Loop

        End Select
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves from Text4 to the start date.
    ''' </summary>
    Private Sub Text4_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Combo2.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter checks the start date with FECHAS. The code treats pu1 left at 0 as valid and moves on
    ''' to Combo3; any other value shows a message and keeps focus here. The parentheses pass the
    ''' text as a value, so FECHAS cannot write back into Combo2.Text.
    ''' </summary>
    Private Sub COMBO2_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Combo2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim pu1 As Double
        Select Case KeyAscii
            Case 13
                FECHAS((Combo2.Text), pu1)
                If pu1 = 0 Then
                    Combo3.Focus()
                Else
                    MsgBox("La fecha Inicial esta incorrecta")
                    Combo2.Focus()
                End If
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the same check on the end date; a valid date moves focus to Command2.
    ''' </summary>
    Private Sub COMBO3_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Combo3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Puplo1, Puplo2 As Double
        Dim Puplo21 As String
        Select Case KeyAscii
            Case 13
                FECHAS((Combo3.Text), Puplo1)
                If Puplo1 = 0 Then
                    Command2.Focus()
                Else
                    MsgBox("La fecha Final esta incorrecta")
                    Combo3.Focus()
                End If
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Key codes 38 and 40 are Up and Down. Up keeps focus on Combo4 and selects its whole text,
    ''' and the group count is read from the file again on every key release.
    ''' </summary>
    Private Sub COMBO4_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Combo4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim a As Double
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, a)
        FileClose(1)
        ' Down goes to Text2 whenever the file holds a nonzero count; with 0 it goes straight to
        ' Text3.
        Select Case a
            Case Is <> 0   'numero grupos
                Select Case KeyCode
                    Case 38
                        Combo4.Focus()
                        Combo4.SelectionStart = 0
                        Combo4.SelectionLength = Len(Combo4.Text)
                    Case 40
                        Text2.Focus()
                        Text2.SelectionStart = 0
                        Text2.SelectionLength = Len(Text2.Text)
                End Select
            Case Else
                Select Case KeyCode
                    Case 38
                        Combo4.Focus()
                        Combo4.SelectionStart = 0
                        Combo4.SelectionLength = Len(Combo4.Text)
                    Case 40
                        Text3.Focus()
                        Text3.SelectionStart = 0
                        Text3.SelectionLength = Len(Text3.Text)
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Up returns to Combo4 and Down goes to Text3; each move selects the target's whole text, so
    ''' typing replaces it.
    ''' </summary>
    Private Sub Text2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case 38
                Combo4.Focus()
                Combo4.SelectionStart = 0
                Combo4.SelectionLength = Len(Combo4.Text)
            Case 40
                Text3.Focus()
                Text3.SelectionStart = 0
                Text3.SelectionLength = Len(Text3.Text)
        End Select
    End Sub
    ''' <summary>
    ''' Up goes to Text2 when the group count is nonzero, or to Combo4 otherwise, skipping Text2;
    ''' Down goes to Text4 in both cases.
    ''' </summary>
    Private Sub Text3_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim a As Double
        FileOpen(1, La400.Text + "GRUPO.TXT", OpenMode.Input)
        Input(1, a)
        FileClose(1)
        Select Case a
            Case 0
                Select Case KeyCode
                    Case 38
                        Combo4.Focus()
                        Combo4.SelectionStart = 0
                        Combo4.SelectionLength = Len(Combo4.Text)
                    Case 40
                        Text4.Focus()
                        Text4.SelectionStart = 0
                        Text4.SelectionLength = Len(Text4.Text)
                End Select
            Case Else
                Select Case KeyCode
                    Case 38
                        Text2.Focus()
                        Text2.SelectionStart = 0
                        Text2.SelectionLength = Len(Text2.Text)
                End Select
                Select Case KeyCode
                    Case 40
                        Text4.Focus()
                        Text4.SelectionStart = 0
                        Text4.SelectionLength = Len(Text4.Text)
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Up returns to Text3 and Down goes to the start date, again selecting the target's text.
    ''' </summary>
    Private Sub Text4_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Text4.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case 38
                Text3.Focus()
                Text3.SelectionStart = 0
                Text3.SelectionLength = Len(Text3.Text)
        End Select
        Select Case KeyCode
            Case 40
                Combo2.Focus()
                Combo2.SelectionStart = 0
                Combo2.SelectionLength = Len(Combo2.Text)
        End Select
    End Sub
    ''' <summary>
    ''' Up returns to Text4 and Down goes to the end date combo.
    ''' </summary>
    Private Sub COMBO2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles Combo2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case 38
                Text4.Focus()
                Text4.SelectionStart = 0
                Text4.SelectionLength = Len(Text4.Text)
        End Select
        Select Case KeyCode
            Case 40
                Combo3.Focus()
                Combo3.SelectionStart = 0
                Combo3.SelectionLength = Len(Combo3.Text)
        End Select
    End Sub

End Class
