' Sets up a payroll report selection form. On load it sizes and centres the window from stored
' scale factors, colours its controls, and fills the combo boxes with payroll concept names, month
' start and end codes and month names, all read from text files under a base folder. The entry
' fields are chained by the Enter key: Combo4 leads to Text2 or Text3 depending on GRUPO.TXT,
' Text3 must match a department found by a binary search of a yearly file, Text4 leads to the
' start date, and Combo2 and Combo3 must each pass FECHAS before focus reaches Command2. Almost
' every file access reuses channel 1, so each file is closed before the next one is opened on it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Friend Class duro54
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
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Combo5 As System.Windows.Forms.ComboBox
	
	Private Sub duro54_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' PATH5.TXT in the current directory holds one value, the base path. La400.Text keeps it,
		' and every later file name is built by appending to it, so the stored path must end with
		' a separator.
		FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
		Dim RUTA As String
		Input(1, RUTA)
		FileClose()
		La400.Text = RUTA
		AutoSize = True
		SaveSizes()
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Dim espa As Double
		Dim [long] As Double
		' SIZE.TXT holds two scale factors, the height factor first and then the width factor.
		Input(1, espa)
		Input(1, [long])
		FileClose(1)
		' Each factor multiplies the current outer size, and the result becomes the client area.
		' For example, a height of 400 with a factor of 1.5 gives 600. Width comes first in Size,
		' so the width product goes first.
		espa = Me.Height * espa
		[long] = Me.Width * [long]
		Me.ClientSize = New System.Drawing.Size([long], espa)
		' Centres the form on the primary screen using its new outer size. For example, a screen
		' 1080 high with a form 640 high puts the top at 220.
		espa = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
		[long] = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
		Me.Location = New System.Drawing.Point([long], espa)
		' AutoSize is on only while the resize runs.
		AutoSize = False
	End Sub
    Private Sub duro54_LOAD1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        FileOpen(1, CurDir & "\PATH5.TXT", OpenMode.Input)
        Dim RUTA As String
        Input(1, RUTA)
        FileClose()
        La400.Text = RUTA
        ' When CAJAHO.TXT holds "N", aportaciones runs. Any other value skips it.
        FileOpen(1, La400.Text & "CAJAHO.TXT", OpenMode.Input) '2*, 5*, 35*
        Dim CAJAHORRO As String
        Input(1, CAJAHORRO)
        FileClose(1)
        If CAJAHORRO = "N" Then
            aportaciones()
        End If
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT holds eight OLE colour numbers in a fixed order. One label pair colours every
        ' label, and one text pair colours Combo4 and the three text boxes.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim FondoForm, ListFondo, ListLetra, LabelFondo, LabelLetra, TextFondo, TextLetra, FondoBoton As Double
        Input(1, FondoForm)
        Input(1, ListFondo)
        Input(1, ListLetra)
        Input(1, LabelFondo)
        Input(1, LabelLetra)
        Input(1, TextFondo)
        Input(1, TextLetra)
        Input(1, FondoBoton)
        FileClose(1)
        Me.BackColor = ColorTranslator.FromOle(FondoForm)
        List1.BackColor = ColorTranslator.FromOle(ListFondo)  'COLOR. TXT CALCEM.frm grupo.frm
        List1.ForeColor = ColorTranslator.FromOle(ListLetra)
        Label1.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label1.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label2.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label2.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label3.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label3.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label4.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label4.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label5.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label5.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label6.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label6.ForeColor = ColorTranslator.FromOle(LabelLetra)
        label7.BackColor = ColorTranslator.FromOle(LabelFondo)
        label7.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label8.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label8.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label9.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label9.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Label11.BackColor = ColorTranslator.FromOle(LabelFondo)
        Label11.ForeColor = ColorTranslator.FromOle(LabelLetra)
        Combo4.BackColor = ColorTranslator.FromOle(TextFondo)
        Combo4.ForeColor = ColorTranslator.FromOle(TextLetra)
        Text2.BackColor = ColorTranslator.FromOle(TextFondo)
        Text2.ForeColor = ColorTranslator.FromOle(TextLetra)
        Text3.BackColor = ColorTranslator.FromOle(TextFondo)
        Text3.ForeColor = ColorTranslator.FromOle(TextLetra)
        Text4.BackColor = ColorTranslator.FromOle(TextFondo)
        Text4.ForeColor = ColorTranslator.FromOle(TextLetra)
        Dim i As Double
        ' DP and QI are preset to 140 spaces so each FileGet reads exactly one fixed-length
        ' 140-character record.
        Dim DP As String = New String(" "c, 140)
        Dim QI As String = New String(" "c, 140)
        Dim ANO As String
        Dim GRUPO As Double
        ' MCIA.TXT gives ANO, which forms part of the yearly file names PERCEB, DEDUCB, FEDIA and
        ' MSTDEP.
        FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)  'Documento donde se pone la compañia donde se trabaja 8*,35*
        Input(1, ANO)
        FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
        ' Record 1 is split into six 20-character names starting at 1, 21, 41, 61, 81 and 101. The
        ' last 20 characters of the record are not read here.
        FileOpen(1, La400.Text & "PERCEB" & ANO & ".TXT", OpenMode.Random,,, 140)
        FileGet(1, DP, 1, True)
        FileClose()
        Dim PER6, PER5, PER4, PER3, PER2, PER1 As String
        PER1 = Mid(DP, 1, 20)
        PER2 = Mid(DP, 21, 20)
        PER3 = Mid(DP, 41, 20)
        PER4 = Mid(DP, 61, 20)
        PER5 = Mid(DP, 81, 20)
        PER6 = Mid(DP, 101, 20)
        FileClose(1)
        ' The deduction record yields seven 20-character names that fill all 140 characters.
        FileOpen(1, La400.Text & "DEDUCB" & ANO & ".TXT", OpenMode.Random,,, 140)
        FileGet(1, QI, 1, True)
        FileClose()

        Dim DED7, DED6, DED5, DED4, DED3, DED2, DED1 As String
        DED1 = Mid(QI, 1, 20)
        DED2 = Mid(QI, 21, 20)
        DED3 = Mid(QI, 41, 20)
        DED4 = Mid(QI, 61, 20)
        DED5 = Mid(QI, 81, 20)
        DED6 = Mid(QI, 101, 20)
        DED7 = Mid(QI, 121, 20)
        FileClose(1)
        Dim TIPOPAGO As Double
        Dim FALTAS As Object
        Dim FONACOT1 As String
        Dim EMPRE1 As String
        FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input) '8*, 17*, 35*, 36*, 37*
        Input(1, TIPOPAGO)
        FileClose(1)
        FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
        Input(1, FALTAS)
        FileClose(1)
        ' A value of 0 or 3 picks "Pension Alimenticia", and anything else picks "Fondo de
        ' Ahorro". TIPOPAGO sets the text of entry 41, and FALTAS applies the same rule to entry
        ' 07. FALTAS is an Object, so its comparison is late bound.
        If TIPOPAGO = 0 Or TIPOPAGO = 3 Then
            FONACOT1 = "Pension Alimenticia"
        Else
            FONACOT1 = "  Fondo de Ahorro  "
        End If
        If FALTAS = 0 Or FALTAS = 3 Then  '8* 17 , 30, 33, 34, 35, 36, 37 
            EMPRE1 = "Pension Alimenticia"
        Else
            EMPRE1 = "  Fondo de Ahorro  "
        End If
        ' Each entry starts with its two-digit concept number. The names read from file are not
        ' placed in file order: entries 18 to 21 use PER3, PER1, PER2 and PER4, and the deductions
        ' are spread over entries 35 to 45.
        Combo1.Items.Add("01    Salario Diario   ")
        Combo1.Items.Add("02    Sal. Integrado   ")
        Combo1.Items.Add("03  Sal.+Compensacion  ")
        Combo1.Items.Add("04        U.M.A        ")
        Combo1.Items.Add("05        S.A.R        ")
        Combo1.Items.Add("06      INFONAVIT      ")
        Combo1.Items.Add("07  " & EMPRE1)
        Combo1.Items.Add("08   Dias Trabajados   ")
        Combo1.Items.Add("09  Horas Trabajadas   ")
        Combo1.Items.Add("10  Minutos Trabajados ")
        Combo1.Items.Add("11     Horas Dobles    ")
        Combo1.Items.Add("12     Horas Triples   ")
        Combo1.Items.Add("13     Septimo Dia     ")
        Combo1.Items.Add("14 Septimo Dia Vacacion")
        Combo1.Items.Add("15  Fecha de Ingreso   ")
        Combo1.Items.Add("16        Sueldo       ")
        Combo1.Items.Add("17     Horas Extras    ")
        Combo1.Items.Add("18 " & PER3 & "... ")
        Combo1.Items.Add("19 " & PER1 & "... ")
        Combo1.Items.Add("20 " & PER2 & "... ")
        Combo1.Items.Add("21 " & PER4 & "... ")
        Combo1.Items.Add("22      Vacaciones     ")
        Combo1.Items.Add("23   Prima Vacacional  ")
        Combo1.Items.Add("24      Aguinaldo      ")
        Combo1.Items.Add("25   Prima Dominical   ")
        Combo1.Items.Add("26   Part.Utilidades   ")
        Combo1.Items.Add("27 " & PER5 & "... ")
        Combo1.Items.Add("28 " & PER6 & "... ")
        Combo1.Items.Add("29        90 DIAS      ")
        Combo1.Items.Add("30        20 DIAS      ")
        Combo1.Items.Add("31   Prima Antiguedad  ")
        Combo1.Items.Add("32 Subs.Empleo Pagado  ")
        Combo1.Items.Add("33     ISR         ")
        Combo1.Items.Add("34     I.M.S.S     ")
        Combo1.Items.Add("35 " & DED1 & "... ")
        Combo1.Items.Add("36 " & DED2 & "... ")
        Combo1.Items.Add("37 " & DED3 & "... ")
        Combo1.Items.Add("38  Credito INFONAVIT  ")
        Combo1.Items.Add("39   Credito FONACOT1  ")
        Combo1.Items.Add("40 " & DED5 & "... ")
        Combo1.Items.Add("41 " & FONACOT1)
        Combo1.Items.Add("42 " & DED7)
        Combo1.Items.Add("43 " & DED4 & "... ")
        Combo1.Items.Add("44         R.C.V.      ")
        Combo1.Items.Add("45 " & DED6 & "... ")
        Combo1.Items.Add("46 Subs.Empleo aplicado")
        Combo1.Items.Add("47      Exentos        ")
        Combo1.Items.Add("48 ISR a Favor Anual   ")
        Combo1.Items.Add("49 ISR Ajustado subsidi")
        Combo1.Items.Add("50 Subsidio Pag. Error ")
        Combo1.Items.Add("51 ISR a Pagar Anual   ")
        Combo1.Items.Add("52 Ajuste Subs.Causado ")
        Combo1.Items.Add("53 Ajuste Subs.Pagado  ")
        FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)  'Documento donde se pone la compañia donde se trabaja 8*,35*
        Input(1, ANO)
        FileClose(1)
        ' Only the last two characters of the first value in FEDIA<ANO>.TXT are used. They are
        ' appended as a suffix to every month entry below.
        FileOpen(1, La400.Text & "FEDIA" & ANO & ".TXT", OpenMode.Input)
        Dim MES As String
        Input(1, MES)
        FileClose(1)
        ' Each start entry is the day, then the month, then the suffix. For example, "0101" is the
        ' first day of the first month.
        Combo2.Items.Add("0101" & VB.Right(MES, 2))
        Combo2.Items.Add("0102" & VB.Right(MES, 2))
        Combo2.Items.Add("0103" & VB.Right(MES, 2))
        Combo2.Items.Add("0104" & VB.Right(MES, 2))
        Combo2.Items.Add("0105" & VB.Right(MES, 2))
        Combo2.Items.Add("0106" & VB.Right(MES, 2))
        Combo2.Items.Add("0107" & VB.Right(MES, 2))
        Combo2.Items.Add("0108" & VB.Right(MES, 2))
        Combo2.Items.Add("0109" & VB.Right(MES, 2))
        Combo2.Items.Add("0110" & VB.Right(MES, 2))
        Combo2.Items.Add("0111" & VB.Right(MES, 2))
        Combo2.Items.Add("0112" & VB.Right(MES, 2))
        ' Stops at the entry whose characters 3 to 4 (the month) equal the first two characters of
        ' DateString, which is the month in its mm-dd-yyyy form. For example, month "03" stops at
        ' index 2.
        For i = 0 To Combo2.Items.Count() - 1 Step 1
            If Mid(Combo2.Items(i), 3, 2) = VB.Left(DateString, 2) Then
                Exit For
            End If
        Next i
        Combo2.Text = Combo2.Items(i)
        ' End entries give the last day of each month, with February fixed at 28.
        Combo3.Items.Add("3101" & VB.Right(MES, 2))
        Combo3.Items.Add("2802" & VB.Right(MES, 2))
        Combo3.Items.Add("3103" & VB.Right(MES, 2))
        Combo3.Items.Add("3004" & VB.Right(MES, 2))
        Combo3.Items.Add("3105" & VB.Right(MES, 2))
        Combo3.Items.Add("3006" & VB.Right(MES, 2))
        Combo3.Items.Add("3107" & VB.Right(MES, 2))
        Combo3.Items.Add("3108" & VB.Right(MES, 2))
        Combo3.Items.Add("3009" & VB.Right(MES, 2))
        Combo3.Items.Add("3110" & VB.Right(MES, 2))
        Combo3.Items.Add("3011" & VB.Right(MES, 2))
        Combo3.Items.Add("3112" & VB.Right(MES, 2))
        For i = 0 To Combo3.Items.Count() - 1 Step 1
            If Mid(Combo3.Items(i), 3, 2) = VB.Left(DateString, 2) Then
                Exit For
            End If
        Next i
        Combo3.Text = Combo3.Items(i)
        ComboBox1.Items.Add("ENERO      " & VB.Right(MES, 2))
        ComboBox1.Items.Add("FEBRERO    " & VB.Right(MES, 2))
        ComboBox1.Items.Add("MARZO      " & VB.Right(MES, 2))
        ComboBox1.Items.Add("ABRIL      " & VB.Right(MES, 2))
        ComboBox1.Items.Add("MAYO       " & VB.Right(MES, 2))
        ComboBox1.Items.Add("JUNIO      " & VB.Right(MES, 2))
        ComboBox1.Items.Add("JULIO      " & VB.Right(MES, 2))
        ComboBox1.Items.Add("AGOSTO     " & VB.Right(MES, 2))
        ComboBox1.Items.Add("SEPTIEMBRE " & VB.Right(MES, 2))
        ComboBox1.Items.Add("OCTUBRE    " & VB.Right(MES, 2))
        ComboBox1.Items.Add("NOVIEMBRE  " & VB.Right(MES, 2))
        ComboBox1.Items.Add("DICIEMBRE  " & VB.Right(MES, 2))
        ' Reuses the index i left by the Combo3 loop. Both lists run in the same month order, so
        ' the month name matches the selected dates.
        ComboBox1.Text = ComboBox1.Items(i)
        Combo4.Items.Add("A")
        Combo4.Items.Add("T")
        Combo4.Text = Combo4.Items(0)
        Combo5.Items.Add("S")
        Combo5.Items.Add("N")
        Combo5.Text = Combo5.Items(0)

        ' With GRUPO 0, Text2 is disabled, and COMBO4_KeyPress skips over it in the same case.
        If GRUPO = 0 Then Text2.Enabled = False
        Combo1.Text = Combo1.Items(0)
        Combo1.SelectedIndex = 0
        Combo1.Focus()
    End Sub
	
	Private Sub COMBO4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim GRUPO As Double
        ' GRUPO.TXT is read again on every key press, before non-Enter keys leave the handler.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, GRUPO)
        FileClose(1)
		If KeyAscii <> 13 Then GoTo EventExitSub
		
		' Enter with GRUPO 0 moves straight to Text3. Any other GRUPO moves to Text2.
		If KeyAscii = 13 And GRUPO = 0 Then
			Text3.Focus()
		Else
			Text2.Focus()
		End If
EventExitSub: 
		' The key is written back unchanged and marked handled only when its code is zero. Every
		' handler below repeats this pattern.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves on to Text3.
        If KeyAscii = 13 Then Text3.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim espa As Double
		Dim [long] As Double
		Dim DEP As String
		Dim ANO As String
		Dim ver As Double
		Dim BUS As String
		If KeyAscii = 13 Then
            ' DEP is preset to 150 spaces so each FileGet reads one whole department record.
            DEP = New String(" ", 150)
            FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)  'Documento donde se pone la compañia donde se trabaja 8*, 13, 17, 18, 35*
            Input(1, ANO)
            FileClose(1)
            ' Channel 3 holds 150-byte records, so LOF divided by 150 gives the record count.
            FileOpen(3, La400.Text & "MSTDEP" & ANO & ".TXT", OpenMode.Random,,, 150)
            ' The typed code is left-padded to two digits, so "7" becomes "07". This lets the
            ' string comparisons below follow numeric order for two-digit codes.
            BUS = VB.Right("00" & Text3.Text, 2)
            Do Until ver = 1
                ' The binary search starts at the last record with a step equal to the record
                ' count. Each pass reads a record, halves the step and moves by the rounded step.
                ' With 8 records: read 8, step 4; if that code is higher, Int(8-4+0.5) gives 4;
                ' then step 2 gives 2 or 6. The search relies on records being sorted ascending by
                ' the code in characters 4 to 5.
                espa = LOF(3) / 150
                [long] = espa
                Do While True
                    ' The position is clamped to at least 1. A position past the last record ends
                    ' the search as not found.
                    If espa < 1 Then espa = 1
                    If espa > LOF(3) / 150 Then
                        ver = 1
                        GoTo 10
                    End If
                    FileGet(3, DEP, espa, True)
                    ' Once the step drops below 0.01, the search ends as not found. Because the
                    ' step halves from the record count, this bounds the number of reads.
                    If [long] < 0.01 Then
                        ver = 1
                        GoTo 10
                    End If
                    [long] = [long] / 2
                    Dim cod As String
                    Dim vcod As String
                    cod = Mid(DEP, 4, 2)
                    vcod = Mid(DEP, 4, 2)
                    If cod > BUS Then
                        espa = Int(espa - [long] + 0.5)
                    ElseIf cod < BUS Then
                        espa = Int(espa + [long] + 0.5)
                    Else
                        Exit Do
                    End If
                Loop
10:
                ' The outer loop runs only once. A miss shows a message and returns focus to
                ' Text3, and a match moves focus to Text4.
                If ver = 1 Then
                    ver = 0
                    MsgBox("El Departamento no existe.")
                    Text3.Focus()
                    GoTo EventExitSub
                Else
                    Text4.Focus()
                    GoTo EventExitSub
                End If
            Loop
        End If
EventExitSub:
        ' FileClose with no argument closes all open channels, including channel 3. It runs on
        ' every exit path, including non-Enter keys.
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter moves on to the start date.
		If KeyAscii = 13 Then Combo2.Focus()
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim envi As Double
        If KeyAscii = 13 Then
            Dim FECHA As String = Combo2.Text
            ' FECHAS receives the date text and envi. An envi of zero is taken as a valid start
            ' date; otherwise a message shows and focus stays on Combo2.
            FECHAS(FECHA, envi)
            If envi = 0 Then
                Combo3.Focus()
            Else
                MsgBox("La fecha Inicial esta incorrecta")
                Combo2.Focus()
            End If
        End If
EventExitSub:
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub COMBO3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim envi3 As Double
        If KeyAscii = 13 Then
            Dim FECHA3 As String = Combo3.Text
            ' The final date gets the same FECHAS check. Only a zero result moves focus to
            ' Command2.
            FECHAS(FECHA3, envi3)
            If envi3 = 0 Then
                Command2.Focus()
            Else
                MsgBox("La fecha Final esta incorrecta")
                Combo3.Focus()
            End If
        End If
EventExitSub:
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
