' Sets up a form for entering a date range and a department. On load it sizes and centers itself
' from stored scale factors and colors its controls from a settings file. It also fills the start
' and end date lists and the month, bimester and option combos, using a two-digit year taken from
' a suffixed file. The base folder comes from PATH5.TXT in the working directory and is kept in
' La400.Text, and every later file path is built from it. Enter and the arrow keys move focus
' through Combo3, Text2, Text3, Text4, Combo1 and Combo2, and GRUPO.TXT decides whether Text2 is
' part of that path. Enter in Text3 looks up the typed department code by binary search in a
' fixed-record file, and the two date combos are passed to FECHAS before focus moves on.
Partial Public Class duro43
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits the form to a stored scale and centers it on the primary screen. Both Load handlers
    ''' read PATH5.TXT themselves, so neither depends on which one runs first.
    ''' </summary>
    Private Sub duro43_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strPath As String
        Dim ALTO, ANCHO As Double
        Dim numALTO, numANCHO As Double
        ' FileClose() with no argument closes every open file, which frees file number 1 for the
        ' next open.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, strPath)
        FileClose()
        La400.Text = strPath
        AutoSize = True
        SaveSizes()
        ' SIZE.TXT is read as two numbers in order: the height factor, then the width factor.
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, ALTO)
        Input(1, ANCHO)
        FileClose(1)
        ' The outer size is scaled but assigned as the client size. For example, Height 400 with
        ' ALTO 1.25 gives a client area 500 high, and the border and title bar are added on top of
        ' that.
        numALTO = Me.Height * ALTO
        numANCHO = Me.Width * ANCHO
        ClientSize = New System.Drawing.Size(numANCHO, numALTO)
        ' Centering uses the size just set. On a screen 768 high, a form 540 high gets its top at
        ' 384 − 270 = 114.
        numALTO = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        numANCHO = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Location = New System.Drawing.Point(numANCHO, numALTO)
        AutoSize = False ' tambien es necesario
    End Sub

    ''' <summary>
    ''' Applies the color scheme and fills the date, month, bimester and option lists with defaults
    ''' based on the current month. Text2 stays enabled only when GRUPO.TXT is non-zero.
    ''' </summary>
    Private Sub duro43_load1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Double
        Dim strPath As String
        Dim colFondo, colListaFondo, colListaLetra, colEtiquetaFondo, colEtiquetaLetra, colCampoFondo, colCampoLetra, colExtra As Double
        Dim MCIA As String
        Dim wia As String
        Dim rec As String
        Dim GR As Double
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, strPath)
        FileClose()
        La400.Text = strPath
        ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT is read as eight OLE color numbers in a fixed order. Moving one entry in the
        ' file shifts the colors of every control group after it.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, colFondo)
        Input(1, colListaFondo)
        Input(1, colListaLetra)
        Input(1, colEtiquetaFondo)
        Input(1, colEtiquetaLetra)
        Input(1, colCampoFondo)
        Input(1, colCampoLetra)
        Input(1, colExtra)
        FileClose(1)
        BackColor = System.Drawing.ColorTranslator.FromOle(colFondo)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(colListaFondo)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(colListaLetra)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        label7.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        label7.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaFondo)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(colEtiquetaLetra)
        Combo3.BackColor = System.Drawing.ColorTranslator.FromOle(colCampoFondo)
        Combo3.ForeColor = System.Drawing.ColorTranslator.FromOle(colCampoLetra)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(colCampoFondo)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(colCampoLetra)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(colCampoFondo)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(colCampoLetra)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(colCampoFondo)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(colCampoLetra)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(colCampoFondo)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(colCampoLetra)
        Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(colCampoFondo)
        Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(colCampoLetra)
        Combo1.Items.Clear()
        Combo2.Items.Clear()
        Combo3.Items.Clear()
        Combo4.Items.Clear()
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ' The value from MCIA.TXT is a suffix joined into the names of the AF02, FEDIA and MSTDEP
        ' files.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        FileOpen(1, La400.Text & "AF02" & MCIA & ".TXT", OpenMode.Input)
        Input(1, wia)
        FileClose(1)
        ' Only the last two characters of the FEDIA value are used. They are the two-digit year
        ' appended to every date and label below.
        FileOpen(1, La400.Text & "FEDIA" & MCIA & ".TXT", OpenMode.Input)
        Input(1, rec)
        FileClose(1)
        ' Each start date is DDMMYY: day 01, month 01 to 12, then the year. For example, "010324"
        ' is March when rec ends in "24".
        Combo1.Items.Add("0101" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0102" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0103" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0104" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0105" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0106" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0107" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0108" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0109" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0110" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0111" & Microsoft.VisualBasic.Right(rec, 2))
        Combo1.Items.Add("0112" & Microsoft.VisualBasic.Right(rec, 2))
        ' DateString is MM-dd-yyyy, so its first two characters are the current month. The loop
        ' exits with i at that month's 0-based index, so March gives 2.
        For i = 0 To Combo1.Items.Count - 1
            If Mid(Combo1.Items.Item(i), 3, 2) = Microsoft.VisualBasic.Left(DateAndTime.DateString, 2) Then Exit For
        Next
        Combo1.Text = Combo1.Items.Item(i)
        ' End dates are fixed day numbers for each month; February ends on the 29th in leap years.
        Combo2.Items.Add("3101" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add(If(Val(Microsoft.VisualBasic.Right(rec, 2)) Mod 4 = 0, "2902", "2802") & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3103" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3004" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3105" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3006" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3107" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3108" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3009" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3110" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3011" & Microsoft.VisualBasic.Right(rec, 2))
        Combo2.Items.Add("3112" & Microsoft.VisualBasic.Right(rec, 2))
        ' The same search runs again so that i once more holds the current month index, which also
        ' picks the ComboBox1 month below.
        For i = 0 To Combo2.Items.Count - 1
            If Mid(Combo2.Items.Item(i), 3, 2) = Microsoft.VisualBasic.Left(DateAndTime.DateString, 2) Then Exit For
        Next
        Combo2.Text = Combo2.Items.Item(i)
        ComboBox1.Items.Add("ENERO      " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("FEBRERO    " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("MARZO      " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("ABRIL      " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("MAYO       " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("JUNIO      " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("JULIO      " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("AGOSTO     " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("SEPTIEMBRE " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("OCTUBRE    " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("NOVIEMBRE  " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox1.Items.Add("DICIEMBRE  " & Microsoft.VisualBasic.Right(rec, 2))
        ' ComboBox1 is set from the month index before the bimester step changes i, so it keeps
        ' showing the current month.
        ComboBox1.Text = ComboBox1.Items.Item(i)
        ' Combo3 defaults to "A" and Combo4 to "S"; Text1 is fixed to "T".
        Combo3.Items.Add("A")
        Combo3.Items.Add("T")
        Combo3.Text = Combo3.Items.Item(0)
        Combo4.Items.Add("S")
        Combo4.Items.Add("N")
        Text1.Text = "T"
        Combo4.Text = Combo4.Items.Item(0)
        ComboBox2.Items.Add("1 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox2.Items.Add("2 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox2.Items.Add("3 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox2.Items.Add("4 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox2.Items.Add("5 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2))
        ComboBox2.Items.Add("6 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2))
        ' These lines fold the first month of each bimester, except January, back by one, so that
        ' month selects the previous bimester. March (i=2) becomes 1 and gives bimester 1, April
        ' (i=3) gives bimester 2, and January (i=0) stays in bimester 1.
        If i = 0 Then i = 0
        If i = 2 Then i = 1
        If i = 4 Then i = 3
        If i = 6 Then i = 5
        If i = 8 Then i = 7
        If i = 10 Then i = 9
        If i >= 0 And i <= 1 Then ComboBox2.Text = ComboBox2.Items.Item(0)
        If i >= 2 And i <= 3 Then ComboBox2.Text = ComboBox2.Items.Item(1)
        If i >= 4 And i <= 5 Then ComboBox2.Text = ComboBox2.Items.Item(2)
        If i >= 6 And i <= 7 Then ComboBox2.Text = ComboBox2.Items.Item(3)
        If i >= 8 And i <= 9 Then ComboBox2.Text = ComboBox2.Items.Item(4)
        If i >= 10 And i <= 11 Then ComboBox2.Text = ComboBox2.Items.Item(5)

        ' The chosen bimester overrides the monthly defaults in Combo1 and Combo2 with its first
        ' and last day. For example, bimester 2 gives 0103YY to 3004YY, and February's end uses
        ' the same leap rule as the list.
        If ComboBox2.Text = "1 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2) Then
            Combo1.Text = "0101" & Microsoft.VisualBasic.Right(rec, 2)
            Combo2.Text = If(Val(Microsoft.VisualBasic.Right(rec, 2)) Mod 4 = 0, "2902", "2802") & Microsoft.VisualBasic.Right(rec, 2)
        End If
        If ComboBox2.Text = "2 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2) Then
            Combo1.Text = "0103" & Microsoft.VisualBasic.Right(rec, 2)
            Combo2.Text = "3004" & Microsoft.VisualBasic.Right(rec, 2)
        End If
        If ComboBox2.Text = "3 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2) Then
            Combo1.Text = "0105" & Microsoft.VisualBasic.Right(rec, 2)
            Combo2.Text = "3006" & Microsoft.VisualBasic.Right(rec, 2)
        End If
        If ComboBox2.Text = "4 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2) Then
            Combo1.Text = "0107" & Microsoft.VisualBasic.Right(rec, 2)
            Combo2.Text = "3108" & Microsoft.VisualBasic.Right(rec, 2)
        End If
        If ComboBox2.Text = "5 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2) Then
            Combo1.Text = "0109" & Microsoft.VisualBasic.Right(rec, 2)
            Combo2.Text = "3110" & Microsoft.VisualBasic.Right(rec, 2)
        End If
        If ComboBox2.Text = "6 BIMESTRE " & Microsoft.VisualBasic.Right(rec, 2) Then
            Combo1.Text = "0111" & Microsoft.VisualBasic.Right(rec, 2)
            Combo2.Text = "3112" & Microsoft.VisualBasic.Right(rec, 2)
        End If
        ' A zero in GRUPO.TXT disables Text2. The key handlers below read the same file again to
        ' route focus around it.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GR)
        FileClose(1)
        If GR = 0 Then Text2.Enabled = False
        Combo1.Focus()
    End Sub

    ''' <summary>
    ''' Enter in Combo3 goes to Text3 when GR is 0 and to Text2 otherwise. GRUPO.TXT is reread on
    ''' every keystroke, so a change to the file takes effect without reopening the form.
    ''' </summary>
    Private Sub COMBO3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
        Dim GR As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GR)
        FileClose(1)
        Select Case KeyAscii
            Case 13
                If KeyAscii = 13 And GR = 0 Then Text3.Focus() Else Text2.Focus()
        End Select
        ' The key is passed back through KeyAscii, and only a code of 0 would mark it handled. No
        ' handler here sets it to 0, so every key still reaches the control.
        eventArgs.KeyChar = Microsoft.VisualBasic.Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in Text2 always moves to Text3.
    ''' </summary>
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                If KeyAscii = 13 Then Text3.Focus()
        End Select
        eventArgs.KeyChar = Microsoft.VisualBasic.Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in Text3 checks the department code against MSTDEP plus the suffix plus .TXT. A match
    ''' moves focus to Text4; no match shows a message and keeps focus in Text3. Any other key goes
    ''' straight to label 1.
    ''' </summary>
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim tem As String : Dim N As String : Dim clave As String
        Dim sClave, sClave1 As String
        Dim n1, med As Double
        Dim GR As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                ' tem is a 150-space buffer that matches the record length given to FileOpen. With
                ' the fixed-length flag, FileGet fills exactly one record into it.
                tem = New String(" ", 150)
                FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
                Input(1, N)
                FileClose(1)
                FileOpen(3, La400.Text & "MSTDEP" & N & ".TXT", OpenMode.Random, , , 150)
                ' The key is the last two characters of "00" plus the input, so "5" becomes "05"
                ' and "123" becomes "23". Because both sides are two zero-padded characters,
                ' string comparison follows numeric order.
                clave = Microsoft.VisualBasic.Right("00" & Text3.Text, 2)
                GoTo Busca
100:            If GR = 1 Then GR = 0 : MsgBox("El Departamento no existe.") : Text3.Focus() : GoTo 1
                Text4.Focus()
                GoTo 1
' Binary search over records sorted ascending on characters 4 to 5. n1 starts at the last record
' (count = LOF/150), and med is the step, halved on each pass.
Busca:          n1 = LOF(3) / 150
                med = n1
' Positions below 1 are clamped to 1. A position above the record count is treated as not found.
LOOP1:          If n1 < 1 Then n1 = 1
                If n1 > LOF(3) / 150 Then GR = 1 : GoTo 100
                FileGet(3, tem, n1, True)
                ' The search gives up once the step is below 0.01, checked after each read.
                ' Starting from 8 records, the steps run 8, 4, 2, 1, 0.5, and so on, so the
                ' eleventh read exits.
                If med < 0.01 Then GR = 1 : GoTo 100
                med = med / 2
                sClave = Mid(tem, 4, 2)
                sClave1 = Mid(tem, 4, 2)
                ' Worked example with 8 records: if the key is below record 8, then med is 4 and
                ' n1 = Int(8 − 4 + 0.5) = 4. Later moves are about ±2, then ±1, and so on.
                If sClave > clave Then n1 = Int(n1 - med + 0.5)
                If sClave < clave Then n1 = Int(n1 + med + 0.5)
                If sClave = clave Then GoTo 100
                GoTo LOOP1
            Case Else
                GoTo 1
        End Select
1:      FileClose()
        eventArgs.KeyChar = Microsoft.VisualBasic.Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter in Text4 returns focus to Combo1, which closes the entry cycle.
    ''' </summary>
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                If KeyAscii = 13 Then Combo1.Focus()
        End Select
        eventArgs.KeyChar = Microsoft.VisualBasic.Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The parentheses pass FECHAS a copy of Combo1.Text, so the call cannot change the combo.
    ''' After the call, N of 0 moves focus to Combo2; any other value shows the error and keeps
    ''' focus on Combo1.
    ''' </summary>
    Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
        Dim N As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                FECHAS((Combo1.Text), N)
                If N = 0 Then Combo2.Focus() Else MsgBox("La fecha Inicial esta incorrecta") : Combo1.Focus()
        End Select
        eventArgs.KeyChar = Microsoft.VisualBasic.Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same check for the end date. A result of 0 sends focus to Button1.
    ''' </summary>
    Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
        Dim N As Double
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                FECHAS((Combo2.Text), N)
                If N = 0 Then Button1.Focus() Else MsgBox("La fecha Final esta incorrecta") : Combo2.Focus()
        End Select
        eventArgs.KeyChar = Microsoft.VisualBasic.Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up arrow (38) reselects Combo3's text. Down arrow (40) goes to Text2 only when GR is exactly
    ''' 1 and to Text3 otherwise. The target's whole text is selected, so typing replaces it.
    ''' </summary>
    Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
        Dim GR As Double
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GR)
        FileClose(1)
        Select Case GR
            Case 1
                Select Case KeyCode
                    Case 38
                        Combo3.Focus()
                        Combo3.SelectionStart = 0
                        Combo3.SelectionLength = Len(Combo3.Text)
                    Case 40
                        Text2.Focus()
                        Text2.SelectionStart = 0
                        Text2.SelectionLength = Len(Text2.Text)
                End Select
            Case Else
                Select Case KeyCode
                    Case 38
                        Combo3.Focus()
                        Combo3.SelectionStart = 0
                        Combo3.SelectionLength = Len(Combo3.Text)
                    Case 40
                        Text3.Focus()
                        Text3.SelectionStart = 0
                        Text3.SelectionLength = Len(Text3.Text)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Up arrow moves to Combo3 and Down arrow to Text3, selecting all of the target's text each
    ''' time.
    ''' </summary>
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case 38 : Combo3.Focus() : Combo3.SelectionStart = 0 : Combo3.SelectionLength = (Len(Combo3.Text))
            Case 40 : Text3.Focus() : Text3.SelectionStart = 0 : Text3.SelectionLength = (Len(Text3.Text))
        End Select
    End Sub

    ''' <summary>
    ''' When GR is 0, Up arrow skips the disabled Text2 and goes back to Combo3; otherwise it goes
    ''' to Text2. Down arrow always goes to Text4, and arrow moves never run the department lookup
    ''' that Enter triggers.
    ''' </summary>
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim GR As Double
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GR)
        FileClose(1)
        Select Case GR
            Case 0
                Select Case KeyCode
                    Case 38 : Combo3.Focus() : Combo3.SelectionStart = 0 : Combo3.SelectionLength = (Len(Combo3.Text))
                    Case 40 : Text4.Focus() : Text4.SelectionStart = 0 : Text4.SelectionLength = (Len(Text4.Text))
                End Select
            Case Else
                Select Case KeyCode
                    Case 38 : Text2.Focus() : Text2.SelectionStart = 0 : Text2.SelectionLength = (Len(Text2.Text))
                End Select
                Select Case KeyCode
                    Case 40 : Text4.Focus() : Text4.SelectionStart = 0 : Text4.SelectionLength = (Len(Text4.Text))
                End Select
        End Select
    End Sub

End Class
