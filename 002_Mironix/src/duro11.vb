' Maintains one tariff table stored as a random-access file of 48-character records, each made of
' four right-justified 12-character numbers entered in Text1 to Text4. On load the form scales
' itself by the factors in SIZE.TXT and takes its colours from COLOR.TXT. RECORD1.TXT,
' RECORD2.TXT, MCIA.TXT and the FEDIA file together choose which table file to use and whether the
' form adds new records or edits one. Command1_Click reads those same files again and writes the
' record, using NUMEROS to format each field. Enter and the arrow keys move focus between the
' boxes.
Imports System.Drawing.Printing
Imports ADODB
Partial Public Class duro11
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the layout a control had at design time, so every later resize is computed from these
    ''' values and not from sizes that were already scaled and rounded.
    ''' </summary>
    Private Structure ControlPositionType
        Public Left_Renamed As Single
        Public Top_Renamed As Single
        Public Width_Renamed As Single
        Public Height_Renamed As Single
        Public FontSize As Single
    End Structure
    Private m_ControlPositions() As ControlPositionType
    Private m_FormWid As Single
    Private m_FormHgt As Single
    Private Sub SaveSizes()
        Dim i As Short
        Dim ctl As Control
        Dim ctl_type As String
        ' Make an array to store the controls' positions and sizes.
        ReDim m_ControlPositions(Controls.Count)
        ' Save the controls' positions and sizes.
        i = 1
        For	Each ctl In Controls
            ' A control whose Font or size cannot be read is skipped, and its slot keeps zeros.
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
                On Error GoTo 0
            End With
            On Error GoTo 0
            i = i + 1
        Next ctl
        ' Save the form's size.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
    End Sub
    Private Sub ResizeControls()
        Dim i As Short
        Dim ctl As Control
        Dim wid_ratio As Single
        Dim hgt_ratio As Single
        ' Check for the minimized condition.
        If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        ' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
        If m_ControlPositions Is Nothing Then Exit Sub
        ' Example: a client area saved as 400 wide and now 600 gives a ratio of 1.5, so a control
        ' with a saved Left of 20 moves to 30.
        wid_ratio = Me.ClientRectangle.Width / m_FormWid
        hgt_ratio = Me.ClientRectangle.Height / m_FormHgt
        ' Position the controls.
        i = 1
        For	Each ctl In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed
                ctl.Width = wid_ratio * .Width_Renamed
                ' A ComboBox sets its own height from its font, so only its width and position are
                ' scaled.
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = hgt_ratio * .Height_Renamed
                End If
                ' The next line doesn't seem to affect the font's width.
                ctl.Font = New Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                On Error GoTo 0
            End With	' m_ControlPositions(i)
            On Error GoTo 0
            i = i + 1
        Next ctl
    End Sub
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ResizeControls()
    End Sub
    ''' <summary>
    ''' Runs SaveSizes before the client size is changed, so the saved layout is the designer's.
    ''' Setting ClientSize raises Resize, and ResizeControls then scales every control. Example: a
    ''' form 400 wide with an XLET of 1.5 gets a client width of 600.
    ''' </summary>
    Private Sub duro11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cA8 As String
        Dim xp400 As Double
        Dim YP400 As Double
        'NADA MAS ADAPTA TAMAÑO Y POSICION
        Dim XLET As Double
        Dim YLET As Double
        ' The first entry of PATH5.TXT is a folder prefix, and it is joined directly to file
        ' names, so it must end with a separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, cA8)
        FileClose()
        La400.Text = cA8
        Me.AutoSize = True
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Input(1, YLET)
        Input(1, XLET)
        FileClose(1)
        YP400 = Me.Height * YLET
        xp400 = Me.Width * XLET
        Me.ClientSize = New System.Drawing.Size(xp400, YP400)
        ' Centres the form on the primary screen. Example: a screen 1920 wide and a form 600 wide
        ' give x = 960 - 300 = 660.
        YP400 = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        xp400 = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(xp400, YP400)
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' Applies colours and then picks the table file. RECORD1.TXT gives the table kind (1, 2 or 3).
    ''' RECORD2.TXT gives the record number, where 0 means new entries. In edit mode it loads that
    ''' record into the four boxes.
    ''' </summary>
    Private Sub duro11_LOAD1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim BC8 As String
        Dim CA8 As String
        Dim CA9 As String
        Dim cr0 As Double
        Dim CS4 As Double
        Dim CU4 As String
        Dim MES8 As String
        Dim dn4 As Double
        Dim CP8 As Double
        Dim FO8 As Double
        Dim F18 As String
        Dim F28 As String
        Dim f38 As Double
        Dim f48 As Double
        Dim f58 As Double
        Dim f68 As Double
        Dim f78 As Double
        Dim G18 As String
        Dim g28 As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, CA8)
        FileClose()
        La400.Text = CA8
        ' COLOR.TXT is positional, so the eight Input calls must stay in this order to match the
        ' file's layout.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Input(1, f78)
        Input(1, f68)
        Input(1, f58)
        Input(1, f48)
        Input(1, f38)
        Input(1, CP8)
        Input(1, FO8)
        Input(1, dn4)
        FileClose(1)
        BackColor = System.Drawing.ColorTranslator.FromOle(f78)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(f48)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(f38)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(f48)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(f38)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(f48)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(f38)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(f48)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(f38)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(f48)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(f38)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(f48)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(f38)
        Text1.BackColor = System.Drawing.ColorTranslator.FromOle(CP8)
        Text1.ForeColor = System.Drawing.ColorTranslator.FromOle(FO8)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(CP8)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(FO8)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(CP8)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(FO8)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(CP8)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(FO8)
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, cr0)
        FileClose(1)
        'PRIMERO Y FIJA EL RECORD A BORRAR O  cambiar
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, CS4)
        FileClose(1)
        'AQUI CHECA EL MES DEL CALCULO
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MES8)
        FileClose(1)
        'AQUI CHECA A QUE AÑO DE TRABAJA 2006  2007
        FileOpen(1, La400.Text & "FEDIA" & MES8 & ".TXT", OpenMode.Input)
        Input(1, CU4)
        FileClose(1)
        'AQUI CHECA QUE TIPO DE TABLA SE VA ACTUALIZA PAR A SU CALCULO Y LE PONE EL AÑO DE LA TABLA 
        If CS4 = 0.0# Then
            Label5.Text = " A L T A S "
            Text1.Focus()
        Else
            Label5.Text = " C A M B I O S "
        End If
        If cr0 = 1 Then Label6.Text = "Tarifa Articulo 113   "
        If cr0 = 1 Then BC8 = "TAR1" & Strings.Right(CU4, 2) & ".TXT"
        If cr0 = 2 Then Label6.Text = "Tarifa Subs.P/Empleo  "
        If cr0 = 2 Then BC8 = "TAR2" & Strings.Right(CU4, 2) & ".TXT"
        If cr0 = 2 Then Label3.Text = "Subsidio P/ Empleo:"
        ' A blank Label4 tells the Text3 key handlers to skip Text4 for this kind of table.
        If cr0 = 2 Then Label4.Text = ""
        If cr0 = 3 Then Label6.Text = "Tarifa Articulo 177   "
        If cr0 = 3 Then BC8 = "TAR3" & Strings.Right(CU4, 2) & ".TXT"
        If CS4 <> 0.0# Then GoTo 101
        ' MsgBox returns OK as 1, which becomes the string "1". In add mode, OK deletes the whole
        ' table file so that entries start again from an empty file, while Cancel closes the form
        ' without opening the table.
        Dim I9 As String = MsgBox("Desea continuar ", MsgBoxStyle.OkCancel, "Se borrara la Tarifa")
        If I9 = "1" Then System.IO.File.Delete(La400.Text & BC8) Else FileClose() : Me.Close() : GoTo 1080
101:
        ' FileGet with a fixed-length string reads as many characters as the variable already
        ' holds, so CA9 is set to 48 spaces first.
        CA9 = StrDup(48, " ")
        Text1.Focus()
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
        FileOpen(1, La400.Text & BC8, OpenMode.Random, , , 48)
        CP8 = 1.0#
        If CS4 = 0.0# Then GoTo 1080 Else CP8 = CS4
        ' LOF / 48 is the number of stored records, so a record number past the end leaves the
        ' boxes unchanged. Example: a 480-byte file holds records 1 to 10.
        If CP8 > LOF(1) / 48 Then GoTo 1080
        FileGet(1, CA9, CP8, True)
        ' Splits the record into its four 12-character fields, in the same order Command1_Click
        ' writes them.
        G18 = Mid(CA9, 1, 12)
        F18 = Mid(CA9, 13, 12)
        F28 = Mid(CA9, 25, 12)
        g28 = Mid(CA9, 37, 12)
        Text1.Text = G18
        Text2.Text = F18
        Text3.Text = F28
        Text4.Text = g28
        Text1.Focus()
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
1080:
        FileClose()
    End Sub 'CUAL CASO	LIMITES SUPE INFE DE TABLA
    ''' <summary>
    ''' Reads the same control files again, because the choices made at load are not kept in fields.
    ''' An empty Text1 writes nothing. In add mode the record is appended, the boxes are cleared and
    ''' the form stays open for the next entry. In edit mode record CS4 is overwritten and the form
    ''' closes.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Dim G18 As String
        Dim F18 As String
        Dim F28 As String
        Dim f38 As String
        Dim cr0 As Double
        Dim CS4 As Double
        Dim CU4 As String
        Dim BC8 As String
        Dim CA9 As String
        Dim CP8 As Double
        If Len(Text1.Text) = 0 Then GoTo 7
        'PRIMERO Y FIJA EL RECORD A BORRAR O  cambiar
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, cr0)
        FileClose(1)
        'PRIMERO Y FIJA EL RECORD A BORRAR O  cambiar
        FileOpen(1, CurDir() & "\RECORD2.TXT", OpenMode.Input)
        Input(1, CS4)
        FileClose(1)
        'AQUI CHECA EL MES DEL CALCULO
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, CU4)
        FileClose(1)
        'AQUI CHECA A QUE AÑO DE TRABAJA 2006  2007
        FileOpen(1, La400.Text & "FEDIA" & CU4 & ".TXT", OpenMode.Input)
        Input(1, CA9)
        FileClose(1)
        'AQUI CHECA QUE TIPO DE TABLA SE VA ACTUALIZA PAR A SU CALCULO Y LE PONE EL AÑO DE LA TABLA 
        If cr0 = 1 Then BC8 = "TAR1" & Strings.Right(CA9, 2) & ".TXT"
        If cr0 = 2 Then BC8 = "TAR2" & Strings.Right(CA9, 2) & ".TXT"
        If cr0 = 3 Then BC8 = "TAR3" & Strings.Right(CA9, 2) & ".TXT"
        CA9 = StrDup(48, " ")
        FileOpen(1, La400.Text & BC8, OpenMode.Random, , , 48)
        '               1         2         3         4         5         6         7
        '      1234567890123456789012345678901234567890123456789012345678901234567890
        CP8 = 1.0#
        ' A new record goes one past the last one. Example: a 480-byte file holds 10 records, so
        ' the new record is number 11.
        If CS4 = 0.0# Then CP8 = LOF(1) / 48 + 1 Else CP8 = CS4
        NUMEROS(Val(Text1.Text), G18)
        F18 = G18
        NUMEROS(Val(Text2.Text), G18)
        F28 = G18
        NUMEROS(Val(Text3.Text), G18)
        f38 = G18
        NUMEROS(Val(Text4.Text), G18)
        BC8 = G18
        ' Each field from NUMEROS is exactly 12 characters, so the joined record fills the
        ' 48-character record length.
        CA9 = F18 & F28 & f38 & BC8
        If CS4 = 0.0# Then GoTo 13 Else GoTo 5
5:
        FilePut(1, CA9, CS4, True)
        FileClose()
        GoTo 1
13:
        FilePut(1, CA9, CP8, True)
        Text1.Text = ""
        Text2.Text = ""
        Text3.Text = ""
        Text4.Text = ""
        Text1.Focus()
1:
7:
        ' When Text1 is empty, CS4 has not been read and is still 0, so the form stays open.
        FileClose()
        If CS4 = 0.0# Then GoTo 1080
        Me.Close()
1080:
    End Sub
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        ' In add mode Command1 leaves the form open, so this handler closes it after saving. In
        ' edit mode Command1 has already closed it.
        Call Command1_Click(Command1, New System.EventArgs())
        Me.Close()
    End Sub
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves focus to the next box and selects its text, so typing replaces the old
        ' value.
        If (KeyAscii = 13) Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Key code 38 is Up and 40 is Down. Up stays on Text1 because it is the first box.
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
    End Sub
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If (KeyAscii = 13) Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text1.Focus()
            Text1.SelectionStart = 0
            Text1.SelectionLength = Len(Text1.Text)
        End If
        If KeyCode = 40 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        End If
    End Sub
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii <> 13 Then GoTo 10
        ' When Label4 is blank the table has no fourth field, so Enter goes straight to Command1.
        If Len(Label4.Text) = 0 Then Command1.Focus() : GoTo 10
        Text4.Focus()
        Text4.SelectionStart = 0
        Text4.SelectionLength = Len(Text4.Text)
10:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 38 Then
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
        End If
        If KeyCode = 40 Then GoTo 1 Else GoTo 5
1:
        ' With no fourth field, Down keeps focus on Text3.
        If Len(Label4.Text) = 0 Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
        Else
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
5:
    End Sub
    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter on the last box moves focus to Command1, so a second Enter saves the record.
        If (KeyAscii = 13) Then Command1.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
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
            Text4.Focus()
            Text4.SelectionStart = 0
            Text4.SelectionLength = Len(Text4.Text)
        End If
    End Sub
    ''' <summary>
    ''' The result is returned through LI1, not as the function's value. It is a 12-character,
    ''' right-justified value with two decimals, and for a negative number a minus sign goes in
    ''' column 1.
    ''' </summary>
    Function NUMEROS(ByRef IM As Double, ByRef LI1 As String)
        LI1 = Str(Math.Round(IM, 2, MidpointRounding.AwayFromZero))
        ' Str puts a space before a non-negative number and "-" before a negative one. Dropping
        ' that first character leaves only the digits.
        LI1 = Strings.Right(LI1, Len(LI1) - 1)
        LI1 = Strings.Right(Space(12) & LI1, 12)
        ' A point in column 10 means there are already two decimals. A point in column 11 means
        ' one decimal, so a "0" is added. No point means a whole number, so ".00" is added.
        ' Example: 5.5 becomes "        5.50" and 1234 becomes "     1234.00".
        If Mid(LI1, 10, 1) = "." Then GoTo 1
        If Mid(LI1, 11, 1) = "." Then
            LI1 = Strings.Right(LI1 & "0", 12)
        Else
            LI1 = Strings.Right(LI1 & ".00", 12)
        End If
1:
        ' Example: -3.25 becomes "-       3.25", with the sign at the far left rather than next to
        ' the digits.
        If IM < 0 Then Mid(LI1, 1, 1) = "-"
    End Function
End Class
