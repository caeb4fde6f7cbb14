' Lets the user view and change per-company settings kept as small text files, and rescales its
' controls whenever the form is resized. On Load, one handler records every control's original
' bounds and font size, then applies a size multiplier from SIZE.TXT and centers the form. The
' other Load handler applies colors from COLOR.TXT and fills the text boxes and option buttons
' from the settings files. The company number read from MCIA.TXT chooses which TIMILI, PECATO and
' DIAREN file is used. Option buttons save their choice at once and reload the form, while the
' command buttons save validated text-box values and close it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Public Class duro68
    Inherits System.Windows.Forms.Form
	'este es para hacer la pantalla dinamica
	'para los textos
	Dim m_FormWid As Single
	''' <summary>
	''' Together with m_FormWid, this holds the client size captured by SaveSizes, which is the
	''' baseline for scaling; a form widened from 400 to 600 pixels gets a width ratio of 1.5 in
	''' ResizeControls.
	''' </summary>
	Dim m_FormHgt As Single
	'para el resto de los controles que no son botones
	Dim m_ControlPositions() As ControlPositionType
	''' <summary>
	''' One entry per control of Me.Controls, filled from index 1 in enumeration order;
	''' ResizeControls walks the same collection in the same order, so entry i always pairs with the
	''' i-th control.
	''' </summary>
	Private Structure ControlPositionType 'CtrlPosType
		Dim Left_Renamed As Single 'Left
		Dim Top_Renamed As Single 'Top
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure 'ControlPositionType
	'para los botones
	Dim m1_ControlPositions() As ControlPositionType1
   ''' <summary>
   ''' Same layout as ControlPositionType, holding the original bounds of Frame1's child controls,
   ''' which are not part of Me.Controls.
   ''' </summary>
   Private Structure ControlPositionType1 'CtrlPosType
		Dim Left_Renamed1 As Single 'Left
		Dim Top_Renamed1 As Single 'Top
		Dim Width_Renamed1 As Single
		Dim Height_Renamed1 As Single
		Dim FontSize1 As Single
	End Structure 'ControlPositionType

	'para el resto de los controles que no son botones
	Dim m2_ControlPositions() As ControlPositionType2
	Private Structure ControlPositionType2 'CtrlPosType
		Dim Left_Renamed2 As Single 'Left
		Dim Top_Renamed2 As Single 'Top
		Dim Width_Renamed2 As Single
		Dim Height_Renamed2 As Single
		Dim FontSize2 As Single
	End Structure 'ControlPositionType

	'para los botones
	Dim m3_ControlPositions() As ControlPositionType3
	''' <summary>
	''' Same layout, holding the original bounds of Frame3's child controls.
	''' </summary>
	Private Structure ControlPositionType3 'CtrlPosType
		Dim Left_Renamed3 As Single 'Left
		Dim Top_Renamed3 As Single 'Top
		Dim Width_Renamed3 As Single
		Dim Height_Renamed3 As Single
		Dim FontSize3 As Single
	End Structure 'ControlPositionType

	' Save the original sizes.
	Private Sub SaveSizes()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control 'Control
		Dim j As Object 'System.Collections.IEnumerator
		Dim k As Object 'System.Collections.IEnumerator
		Dim l As Object 'System.Collections.IEnumerator
		' Each array is sized to Count, so indices 1 to Count are valid and index 0 stays unused
		' because filling starts at 1.
		ReDim m_ControlPositions(Me.Controls.Count)
		ReDim m1_ControlPositions(Frame1.Controls.Count)
		ReDim m3_ControlPositions(_Frame3.Controls.Count)


		' Save the controls' positions and sizes.
		i = 1

		j = Me.Controls.GetEnumerator()
		Do While j.MoveNext
			ctl = j.Current

			With m_ControlPositions(i)
				' A property read that throws leaves that field at zero and moves on to the next
				' property.
				On Error Resume Next 'ignore objects that have no Left property
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height

				.FontSize = ctl.Font.SizeInPoints

				On Error GoTo 0
			End With

			' The index advances once per control, even when reads fail, so it stays aligned with
			' the enumeration position.
			i = i + 1

		Loop
		' Disposing the enumerator by hand does what a For Each loop would do.
		If TypeOf j Is IDisposable Then
			TryCast(j, IDisposable).Dispose()
		End If

		'para los botones
		i = 1
		k = Frame1.Controls.GetEnumerator()
		Do While k.MoveNext
			ctl = k.Current
			With m1_ControlPositions(i) 'para los botones
				On Error Resume Next 'ignore objects that have no Left property
				.Left_Renamed1 = ctl.Left
				.Top_Renamed1 = ctl.Top
				.Width_Renamed1 = ctl.Width
				.Height_Renamed1 = ctl.Height
				.FontSize1 = ctl.Font.SizeInPoints
				On Error GoTo 0
			End With
			i = i + 1
		Loop
		If TypeOf k Is IDisposable Then
			TryCast(k, IDisposable).Dispose()
		End If

		'para los botones
		i = 1
		l = Frame3.Controls.GetEnumerator()
		Do While l.MoveNext
			ctl = l.Current
			With m3_ControlPositions(i) 'para los botones
				On Error Resume Next 'ignore objects that have no Left property
				.Left_Renamed3 = ctl.Left
				.Top_Renamed3 = ctl.Top
				.Width_Renamed3 = ctl.Width
				.Height_Renamed3 = ctl.Height
				.FontSize3 = ctl.Font.SizeInPoints
				On Error GoTo 0
			End With
			i = i + 1
		Loop
		If TypeOf l Is IDisposable Then
			TryCast(l, IDisposable).Dispose()
		End If


		' Save the form's size.
		m_FormWid = Me.ClientRectangle.Width
		' The size is taken after the control loops and before Load applies the SIZE.TXT
		' multiplier, so the baseline is the layout as designed.
		m_FormHgt = Me.ClientRectangle.Height
	End Sub 'Save the original sizes.

	' Resize the controls to fit the form.
	Private Sub ResizeControls()
		Dim ctl As System.Windows.Forms.Control
		Dim hgt_ratio As Single
		Dim i As Short
		Dim j As Object

		' A minimized form has a zero client size, which would give ratios of zero and collapse
		' every control.
		If WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
		If m_ControlPositions Is Nothing Then Exit Sub

		' Get the form's scale factors.
		Dim wid_ratio As Single = Me.ClientRectangle.Width / m_FormWid
		' Example: a baseline of 400 by 300 and a current size of 600 by 450 give ratios of 1.5
		' and 1.5, so Left 20 becomes 30 and a 9-point font becomes 13.5. Font sizes follow the
		' height ratio only.
		hgt_ratio = Me.ClientRectangle.Height / m_FormHgt

		' Position and size the controls.
		i = 1

		j = Me.Controls.GetEnumerator
        While j.MoveNext()
            ctl = j.Current
            With m_ControlPositions(i) 'este es el bueno
                On Error Resume Next
                ctl.Left = wid_ratio * .Left_Renamed
                ctl.Top = hgt_ratio * .Top_Renamed
                ctl.Width = wid_ratio * .Width_Renamed
                ' A combo box's height follows its font, so only its position and width are set.
                If Not TypeOf ctl Is ComboBox Then
                    ctl.Height = hgt_ratio * .Height_Renamed
                End If
                Dim oldFont As System.Drawing.Font = ctl.Font
                ' The new size comes from the saved original size, not the current font, so
                ' repeated resizes do not compound.
                ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
                ' A control with no font of its own returns its parent's font, so that shared font
                ' is never disposed.
                If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
                On Error GoTo 0
            End With
            i = i + 1
        End While
        If TypeOf j Is IDisposable Then
            TryCast(j, IDisposable).Dispose()
        End If


        'para los botones
        i = 1

        ' The enumerator variable is reused and the index restarts at 1 to match
        ' m1_ControlPositions.
        j = Frame1.Controls.GetEnumerator

		Do While j.MoveNext
			ctl = j.Current
			With m1_ControlPositions(i) 'este es el bueno
				On Error Resume Next
				ctl.Left = wid_ratio * .Left_Renamed1
				ctl.Top = hgt_ratio * .Top_Renamed1
				ctl.Width = wid_ratio * .Width_Renamed1
				If Not TypeOf ctl Is ComboBox Then
					ctl.Height = hgt_ratio * .Height_Renamed1
				End If
				Dim oldFont As System.Drawing.Font = ctl.Font
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
				' Frame1's children inherit the frame's font, so the check is against Frame1.Font
				' instead of the form's.
				If ctl.Font IsNot oldFont AndAlso oldFont IsNot Frame1.Font Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Loop
		If TypeOf j Is IDisposable Then
			TryCast(j, IDisposable).Dispose()
		End If

		'para los botones
		i = 1

		j = Frame3.Controls.GetEnumerator

		Do While j.MoveNext
			ctl = j.Current
			With m3_ControlPositions(i) 'este es el bueno
				On Error Resume Next
				ctl.Left = wid_ratio * .Left_Renamed3
				ctl.Top = hgt_ratio * .Top_Renamed3
				ctl.Width = wid_ratio * .Width_Renamed3
				If Not TypeOf ctl Is ComboBox Then
					ctl.Height = hgt_ratio * .Height_Renamed3
				End If
				Dim oldFont As System.Drawing.Font = ctl.Font
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize3, ctl.Font.Style, ctl.Font.Unit)
				' Frame3's children inherit the frame's font, so that font is kept.
				If ctl.Font IsNot oldFont AndAlso oldFont IsNot Frame3.Font Then oldFont.Dispose()
				On Error GoTo 0
			End With
			i = i + 1
		Loop
		If TypeOf j Is IDisposable Then
			TryCast(j, IDisposable).Dispose()
		End If

   End Sub


	''' <summary>
	''' Every Resize is handled here, including the one caused by setting ClientSize during Load.
	''' </summary>
	Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControls()
	End Sub
    Private Sub duro68_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first field of PATH5.TXT in the current directory is a folder prefix joined directly
        ' to file names, so it must end with a path separator.
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim La4000 As String
        Input(1, La4000)
        FileClose()
        La400.Text = La4000
        AutoSize = True
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim hgt, x As Double : Input(1, x)
        Dim wid, y As Double : Input(1, y) : FileClose(1)
        ' The first value scales the height and the second the width: with x = 1.2 and y = 1.5 on
        ' a form 400 tall and 600 wide, ClientSize becomes 900 by 480, so the outer size ends up
        ' slightly larger.
        hgt = Height * x
        wid = Width * y
        Me.ClientSize = New System.Drawing.Size(wid, hgt)
        ' Centering uses the outer size after resizing; under Option Strict Off the Double values
        ' are converted to integers for the Point.
        hgt = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2)
        wid = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(wid, hgt)
        AutoSize = False
    End Sub
	''' <summary>
	''' This is also called again by the option-button handlers to reload colors and settings after
	''' a change.
	''' </summary>
	Private Sub duro68_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim NumGru As Object
		Dim TimiLi As String
		Dim idfode, gris, negro, blaca, NumAlt, idcolr, blaca2, gris2 As Double
		Dim bla As Object
		Dim Dia As Double
		Dim por As String
		Dim caja As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Dim La4000 As String
        Input(1, La4000)
        FileClose()
        La400.Text = La4000
        'Eleccion de colores---------------------------------------------------
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        ' COLOR.TXT values are read in a fixed order; only the first (background) and the fifth
        ' (label text color) are applied here, and the rest are read only to move through the
        ' file.
        Input(1, idfode)
        Input(1, gris)
        Input(1, negro)
        Input(1, blaca)
        Input(1, NumAlt)
        Input(1, idcolr)
        Input(1, blaca2)
        Input(1, gris2)
        FileClose(1)
        ' FromOle turns the stored OLE color number into a Color.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Frame3.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Option1.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Option2.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Option5.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Option6.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label7.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label11.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label11.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(idfode)
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(NumAlt)
        'eleccion de compañia----------------------------------------
        'eleccion para que numero de empresa sacamos numeros
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' MCIA.TXT is read from the current directory, not the settings folder; its value is
        ' appended to file names, so "2" selects TIMILI2.TXT.
        Dim NumER As String : Input(1, NumER) : FileClose(1)
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Dim GRUPO As Object : Input(1, GRUPO) : FileClose(1)
        FileOpen(1, La400.Text & "TIMILI" & NumER & ".TXT", OpenMode.Input)
        Input(1, TimiLi) : FileClose(1) : FileOpen(1, La400.Text & "PECATO" & NumER & ".TXT", OpenMode.Input)
        Input(1, por) : FileClose(1)
        FileOpen(1, La400.Text & "DIAREN" & NumER & ".TXT", OpenMode.Input)
        Input(1, Dia) : FileClose(1) : FileOpen(1, La400.Text & "CAJAHO.TXT", OpenMode.Input)
        Input(1, caja) : FileClose(1)
        NumGru = GRUPO : bla = Dia : Text1.Text = TimiLi : TextBox1.Text = por : TextBox2.Text = caja
        ' Checking a button raises its CheckedChanged, which rewrites the same value and calls
        ' this method again; on that second pass the button is already checked, so no event fires
        ' and the loop ends. Values other than 0 or 1 leave both buttons as they were.
        If GRUPO = 0 Then : Option2.Checked = True : End If
        If GRUPO = 1 Then : Option1.Checked = True : End If
        If Dia = 0 Then : Option6.Checked = True : End If
        If Dia = 1 Then : Option5.Checked = True : End If


    End Sub
    ''' <summary>
    ''' Each value is saved only if valid: Text1 must be "1" to "4", and TextBox1 and TextBox2 must
    ''' be an uppercase "S" or "N"; invalid entries are skipped without notice.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        'CAMBIO DE TIMBRADO
        Dim NumER As String
        If Text1.Text = "1" Or Text1.Text = "2" Or Text1.Text = "3" Or Text1.Text = "4" Then : FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, NumER) : FileClose(1) : FileOpen(1, La400.Text & "TIMILI" & NumER & ".TXT", OpenMode.Output)
            PrintLine(1, Text1.Text) : FileClose(1)
        Else
        End If
        If TextBox1.Text = "S" Or TextBox1.Text = "N" Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, NumER) : FileClose(1) : FileOpen(1, La400.Text & "PECATO" & NumER & ".TXT", OpenMode.Output)
            PrintLine(1, TextBox1.Text) : FileClose(1)
        Else
        End If

        ' cambio de saldo de caja ahorro
        If TextBox2.Text = "S" Or TextBox2.Text = "N" Then
            ' Unlike the other two values, this file has no company number in its name, so it
            ' applies to all companies.
            FileOpen(1, La400.Text & "CAJAHO.TXT", OpenMode.Output)
            PrintLine(1, TextBox2.Text) : FileClose(1)
        Else
        End If

        ' The form closes whether or not anything was saved.
        Me.Close()
    End Sub
	Private Sub Option1_CheckedChanged(ByVal sender As System.Object, _
		ByVal e As System.EventArgs) Handles Option1.CheckedChanged
		' The value is saved first and then the whole form is reloaded, which also rereads the
		' text boxes from their files and discards any unsaved edits in them.
		If CBool(sender.Checked) Then
			FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Output) : PrintLine(1, 1) : FileClose(1)
			Call duro68_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	Private Sub Option2_CheckedChanged(ByVal sender As System.Object, _
		ByVal e As System.EventArgs) Handles Option2.CheckedChanged
		If CBool(sender.Checked) Then
			' Writes 0 for this choice; only a change to checked is handled, so the button being
			' unchecked writes nothing.
			FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Output) : PrintLine(1, 0) : FileClose(1)
			Call duro68_LOAD1(Me, New System.EventArgs())
		End If
	End Sub

    Private Sub Option5_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles Option5.CheckedChanged
        Dim NumER As String
        If CBool(sender.Checked) Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, NumER)
            FileClose(1)
            ' The day setting is per company, so the company number is reread from MCIA.TXT before
            ' writing 1.
            FileOpen(1, La400.Text & "DIAREN" & NumER & ".TXT", OpenMode.Output) : PrintLine(1, 1) : FileClose(1)
            Call duro68_LOAD1(Me, New System.EventArgs())
        End If
    End Sub
	Private Sub Option6_CheckedChanged(ByVal sender As System.Object, _
		ByVal e As System.EventArgs) Handles Option6.CheckedChanged
		Dim NumER As String
		If CBool(sender.Checked) Then
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input) : Input(1, NumER)
            FileClose(1)
            ' Same as Option5_CheckedChanged but writes 0.
            FileOpen(1, La400.Text & "DIAREN" & NumER & ".TXT", OpenMode.Output) : PrintLine(1, 0) : FileClose(1)
			Call duro68_LOAD1(Me, New System.EventArgs())
		End If

    End Sub
	''' <summary>
	''' Applies Text1 to every company from 1 to the count in RECORD.TXT, then calls Command3_Click,
	''' which also saves the other fields for the current company and closes the form.
	''' </summary>
	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click

        Dim NUM As String
        Dim rec As Double


        'cambio de timbrado
        If Text1.Text = "1" Or Text1.Text = "2" Or Text1.Text = "3" Or Text1.Text = "4" Then
            FileOpen(1, La400.Text & "RECORD.TXT", OpenMode.Input)
            Input(1, rec) : FileClose(1)
            ' A count of zero or less skips the loop, so only the current company's files are
            ' written.
            For y As Double = 1 To rec
                'PARA METER EL NUMERO DE COMPAÑIA EN TXT
                NUM = VB.Right(Str(y), Len(Str(y)) - 1)
                FileOpen(1, La400.Text & "TIMILI" & NUM & ".TXT", OpenMode.Output)
                PrintLine(1, Text1.Text) : FileClose(1) : FileClose()
            Next
        Else
        End If
        Call Command3_Click(Command3, New System.EventArgs())
    End Sub
    Private Sub Command10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command10.Click
        'direccion de internet
        FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Random, , , 5)

        If LOF(1) = 0 Then
            FileClose(1)
            Kill(La400.Text & "DIURL.TXT")
            FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Output)
            PrintLine(1, "http://")
            FileClose(1)
        Else
            FileClose(1)
        End If

        FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Input)
        Dim VC As String
        Input(1, VC)
        FileClose(1)
        Dim valu As String
        ' The prompt starts with the stored address; Cancel or an empty entry returns an empty
        ' string, which leaves the file unchanged.
        valu = InputBox("Teclear la Direccion URL ", "DIRECCION DE INTERNET", VC)
        Dim si As Boolean
        si = False
        If valu = "" Then Exit Sub
        FileOpen(1, La400.Text & "DIURL.TXT", OpenMode.Output)
        PrintLine(1, valu)
        FileClose(1)
        Exit Sub
    End Sub
End Class
