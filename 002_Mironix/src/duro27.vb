' Shows and edits a two-value record kept in SINDIC.TXT and scales its controls with the window.
' The record sits in a folder whose path is read from PATH5.TXT in the current directory. On load,
' one handler records each control's bounds and font size, applies size factors from SIZE.TXT and
' centres the form. The other load handler applies colours from COLOR.TXT and fills the text box
' and radio buttons from SINDIC.TXT. The radio buttons rewrite the second value and reload, the
' save button rewrites the first, and all file access shares file number 1, so each handler closes
' it before another opens it.
Option Strict Off
Option Explicit On
Partial Public Class duro27
	Inherits System.Windows.Forms.Form

	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	Private Structure ControlPositionType1
		Dim Left_Renamed1 As Single
		Dim Top_Renamed1 As Single
		Dim Width_Renamed1 As Single
		Dim Height_Renamed1 As Single
		Dim FontSize1 As Single
	End Structure
	Private Structure ControlPositionType2
		Dim Left_Renamed2 As Single
		Dim Top_Renamed2 As Single
		Dim Width_Renamed2 As Single
		Dim Height_Renamed2 As Single
		Dim FontSize2 As Single
	End Structure
	''' <summary>
	''' Slot 0 of each array is unused. Slots 1 to Count line up with the For Each order of
	''' Me.Controls, Frame3.Controls and Frame2.Controls, and ResizeControls must walk them in that
	''' same order.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	Private m1_ControlPositions() As ControlPositionType1
	Private m2_ControlPositions() As ControlPositionType2
	''' <summary>
	''' Client size at the moment SaveSizes ran. ResizeControls divides by these, so they are the
	''' reference for every scale ratio.
	''' </summary>
	Private m_FormWid As Single
	Private m_FormHgt As Single
	Private Sub SaveSizes()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		' ReDim to Count gives Count+1 elements, so filling from index 1 up to Count fits exactly.
		ReDim m_ControlPositions(Me.Controls.Count)
		ReDim m1_ControlPositions(Frame3.Controls.Count)
		ReDim m2_ControlPositions(Frame2.Controls.Count)
		i = 1
		For Each ctl In Me.Controls
			' A property that fails to read is skipped and its field stays zero. i still advances
			' afterwards, so later controls keep their own slots.
			On Error Resume Next
			With m_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed = ctl.Left
                .Top_Renamed = ctl.Top
                .Width_Renamed = ctl.Width
                .Height_Renamed = ctl.Height
                .FontSize = ctl.Font.SizeInPoints
			End With
            On Error GoTo 0
			i = i + 1
		Next ctl
		i = 1
		For Each ctl In Frame3.Controls
			On Error Resume Next
			With m1_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed1 = ctl.Left
                .Top_Renamed1 = ctl.Top
                .Width_Renamed1 = ctl.Width
                .Height_Renamed1 = ctl.Height
                .FontSize1 = ctl.Font.SizeInPoints
			End With
            On Error GoTo 0
			i = i + 1
		Next ctl
		i = 1
		For Each ctl In Frame2.Controls
			On Error Resume Next
			With m2_ControlPositions(i)
                On Error Resume Next
                .Left_Renamed2 = ctl.Left
                .Top_Renamed2 = ctl.Top
                .Width_Renamed2 = ctl.Width
                .Height_Renamed2 = ctl.Height
                .FontSize2 = ctl.Font.SizeInPoints
			End With
            On Error GoTo 0
			i = i + 1
		Next ctl
20:
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	Private Sub ResizeControls()
            ' A minimized form has a client area near zero, which would give zero ratios and
            ' collapse every control, so that state is ignored until the window is restored.
            If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
            Dim i As Short
            Dim ctl As System.Windows.Forms.Control
            Dim x_ratio As Single
            Dim y_ratio As Single
			' Example: a saved client width of 400 that is now 600 gives x_ratio 1.5, so a control
			' saved at Left 20, Width 100 moves to 30 and widens to 150. If m_FormWid is still
			' zero the ratio is infinite, each assignment overflows and On Error skips it.
			x_ratio = Me.ClientRectangle.Width / m_FormWid
			y_ratio = Me.ClientRectangle.Height / m_FormHgt
			i = 1
			For Each ctl In Me.Controls
				On Error Resume Next
				With m_ControlPositions(i)
					ctl.Left = x_ratio * .Left_Renamed
					ctl.Top = y_ratio * .Top_Renamed
					ctl.Width = x_ratio * .Width_Renamed
					' ComboBox heights are left for the control itself to set.
					If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then ctl.Height = y_ratio * .Height_Renamed
					' Font size follows the vertical ratio only: 8.25 pt with the height going
					' from 300 to 450 becomes 12.375 pt.
					ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
				End With
                On Error GoTo 0
				i = i + 1
			Next ctl
			i = 1
			For Each ctl In Frame3.Controls
				On Error Resume Next
				With m1_ControlPositions(i)
					ctl.Left = x_ratio * .Left_Renamed1
					ctl.Top = y_ratio * .Top_Renamed1
					ctl.Width = x_ratio * .Width_Renamed1
					If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then ctl.Height = y_ratio * .Height_Renamed1
					ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
				End With
                On Error GoTo 0
				i = i + 1
			Next ctl
			i = 1
			For Each ctl In Frame2.Controls
				On Error Resume Next
				With m2_ControlPositions(i)
					ctl.Left = x_ratio * .Left_Renamed2
					ctl.Top = y_ratio * .Top_Renamed2
					ctl.Width = x_ratio * .Width_Renamed2
					If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then ctl.Height = y_ratio * .Height_Renamed2
					ctl.Font = New Font(ctl.Font.Name, y_ratio * .FontSize2, ctl.Font.Style, ctl.Font.Unit)
				End With
                On Error GoTo 0
				i = i + 1
			Next ctl
20:
	End Sub
	Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControls()
	End Sub
	
	Private Sub duro27_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nombre As String
        ' The value in PATH5.TXT is a folder prefix kept in La400.Text. Later file names are
        ' appended straight to it, so it must carry its own trailing separator.
        FileOpen(1, CurDir() & "\" & "PATH5.TXT", OpenMode.Input)
        Input(1, nombre)
        FileClose()
        La400.Text = nombre

        Me.AutoSize = True
        ' Sizes are saved before SIZE.TXT is applied, so the layout at the designed size becomes
        ' the reference the Resize handler scales from.
        SaveSizes()

        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim Ht, Htd, Wd, Wdd As Double
        Input(1, Htd)
        Input(1, Wdd)
        FileClose(1)
        ' The factors multiply the outer height and width, but the result is assigned to the
        ' client size. For example, an outer width of 420 with factor 1.5 asks for a client width
        ' of 630, and the Resize this raises rescales the controls.
        Ht = Me.Height * Htd
        Wd = Me.Width * Wdd
        Me.ClientSize = New System.Drawing.Size(CInt(Wd), CInt(Ht))

        ' Half the screen minus half the form: a screen 1920 wide and a form 630 wide give x =
        ' 645, which centres the form on the primary screen.
        Ht = ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) / 2) - (Me.Height / 2)
        Wd = ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) / 2) - (Me.Width / 2)
        Me.Location = New System.Drawing.Point(CInt(Wd), CInt(Ht))

        Me.AutoSize = False
	End Sub
    Private Sub duro27_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nombre As String
        FileOpen(1, CurDir() & "\" & "PATH5.TXT", OpenMode.Input)
        Input(1, nombre)
        FileClose()
        La400.Text = nombre

        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim AZUL As Object
        Dim ROJO, VERDE As Double
        Dim AZULF, Col1, FUENTE, fuente1, ROJOFD, VERDEFD, AZULFD, RFD As Double
        ' COLOR.TXT holds eight numbers in this fixed order. RFD is the background shared by the
        ' form, frames, radio buttons and labels, fuente1 is the label text colour, and FUENTE and
        ' Col1 are the text box's back and fore colours.
        Input(1, RFD)
        Input(1, AZULFD)
        Input(1, VERDEFD)
        Input(1, ROJOFD)
        Input(1, fuente1)
        Input(1, FUENTE)
        Input(1, Col1)
        Input(1, AZULF)
        FileClose(1)
        ' FromOle reads each number as an OLE colour, with red in the low byte and blue in the
        ' third, so 255 gives pure red.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Frame3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Frame2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Option1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Option2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        RadioButton1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(fuente1))
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(fuente1))
        Label12.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Label12.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(fuente1))
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(RFD))
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(fuente1))

        Text12.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(FUENTE))
        Text12.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col1))

        ' SINDIC.TXT holds two values: the number shown in Text12, then a code that selects a
        ' radio button. Finally closes file 1 even if a read fails, because the radio handlers
        ' reopen it.
        FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Input)
        Try
            Input(1, ROJO)
            Input(1, VERDE)
        Finally
            FileClose(1)
        End Try

        Text12.Text = ROJO

        AZUL = VERDE

        Text12.Focus()

        ' Codes 1, 3 and 0 map to Option1, Option2 and RadioButton1, and any other code checks
        ' none of them. Checking an unchecked button raises its CheckedChanged, which rewrites the
        ' file and calls this method again. The nested run finds that button already checked, so
        ' the recursion stops after one level.
        If VERDE = 1 Then
            Option1.Checked = True
        End If
        If VERDE = 3 Then
            Option2.Checked = True
        End If
        If VERDE = 0 Then
            RadioButton1.Checked = True
        End If
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Dim VERDE, VERDE1 As Object
        ' The stored code is read first because OpenMode.Output empties the file, and the code
        ' must be written back beside the new number.
        FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Input)

        Input(1, VERDE1)
        Input(1, VERDE)
        FileClose(1)


        FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Output)
        ' The text is saved as the number it starts with, and the base code already in the file is kept.
        PrintLine(1, Val(Text12.Text), VERDE)
        FileClose(1)
        Me.Close()
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        ' Saving reuses Command2's handler by calling it directly, and that handler already closes
        ' the form.
        Command2_Click(Command2, New System.EventArgs())
        Me.Close()
    End Sub

    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        ' Unchecking the previous button also raises CheckedChanged, so only the newly checked
        ' button acts.
        If eventSender.Checked Then
            Dim ROJO, ROJO1 As Object
            FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Input)
            Input(1, ROJO1)
            Input(1, ROJO)
            FileClose(1)


            FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Output)
            ' The first value is written back unchanged and the code becomes 1. The reload then
            ' refills Text12 from the file, so an unsaved edit in the text box is replaced by the
            ' stored number.
            PrintLine(1, ROJO1, 1)
            FileClose(1)

            duro27_LOAD1(Me, New System.EventArgs())

        End If
    End Sub

    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        If eventSender.Checked Then
            Dim ROJO, ROJO1 As Object
            FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Input)
            Input(1, ROJO1)
            Input(1, ROJO)
            FileClose(1)

            FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Output)
            ' As for Option1, but the code becomes 3.
            PrintLine(1, ROJO1, 3)
            FileClose(1)

            duro27_LOAD1(Me, New System.EventArgs())


        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButton1.CheckedChanged
        If eventSender.Checked Then
            Dim Row1, Row As Object
            FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Input)
            Input(1, Row1)
            Input(1, Row)
            FileClose(1)

            FileOpen(1, La400.Text & "SINDIC.TXT", OpenMode.Output)
            ' Unlike the other two buttons, this resets both values to 0, so after the reload
            ' Text12 shows 0.
            PrintLine(1, 0, 0)
            FileClose(1)

            duro27_LOAD1(Me, New System.EventArgs())

        End If
    End Sub

	
    Private Sub Text12_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text12.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Up arrow (38) selects the whole entry, so typing replaces it.
        If KeyCode = 38 Then
            Text12.Focus()
            Text12.SelectionStart = 0
            Text12.SelectionLength = Len(Text12.Text)
        End If
        ' Down arrow (40) or Enter (13) moves focus to the save button, so a further Enter saves
        ' and closes the form.
        If KeyCode = 40 Or KeyCode = 13 Then Command2.Focus()
    End Sub
End Class
