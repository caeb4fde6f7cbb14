' Builds a settings window whose two groups of option buttons each store a single code from 0 to 3
' in a text file. The base folder for those files is read from PATH5.TXT in the current directory.
' One Load handler records every control's original bounds and font, scales the client area by
' factors from SIZE.TXT, and centres the form. The Resize handler then rescales all controls from
' that recorded baseline. The other Load handler applies colours from COLOR.TXT and checks the
' options that match the stored codes; each option change rewrites its file and reruns that
' handler.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class duro48
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Holds the original bounds and font size of one control placed directly on the form; the next
	''' two structures hold the same data for controls inside Frame1 and Frame2.
	''' </summary>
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
	''' Indexed from 1 in the order each Controls collection enumerates, so slot 0 stays unused and
	''' each array is sized to Count rather than Count - 1.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	Private m1_ControlPositions() As ControlPositionType1
	Private m2_ControlPositions() As ControlPositionType2
	
	''' <summary>
	''' Client size at the moment SaveSizes ran, used as the denominator for every later scale
	''' ratio.
	''' </summary>
	Private m_FormWid As Single
	Private m_FormHgt As Single
	
	''' <summary>
	''' Takes the baseline that ResizeControls scales from, so it must run before any resize that
	''' should keep proportions; calling it again resets the baseline to the current layout.
	''' </summary>
	Private Sub SaveSizes()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		
		ReDim m_ControlPositions(Me.Controls.Count)
		ReDim m1_ControlPositions(Frame1.Controls.Count)
		ReDim m2_ControlPositions(Frame2.Controls.Count)
		i = 1
		For Each ctl In Me.Controls
			' A control whose properties or font cannot be read leaves its slot partly filled, and
			' the loop carries on with the next control.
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
			i = i + 1
		Next ctl
		i = 1
		For Each ctl In Frame1.Controls
			On Error Resume Next
			With m1_ControlPositions(i)
				On Error Resume Next
				.Left_Renamed1 = ctl.Left
				.Top_Renamed1 = ctl.Top
				.Width_Renamed1 = ctl.Width
				.Height_Renamed1 = ctl.Height
				.FontSize1 = ctl.Font.SizeInPoints
				On Error GoTo 0
			End With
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
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
20:
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	
	''' <summary>
	''' Multiplies each saved value by the ratio of current to saved client size. Example: a
	''' baseline of 400 by 300 resized to 600 by 450 gives ratios of 1.5, so a control saved at Left
	''' 20 with font 8.25 moves to 30 and gets font 12.375. Saved values are matched to controls by
	''' enumeration order only, so adding or removing controls after SaveSizes pairs them with the
	''' wrong entries.
	''' </summary>
	Private Sub ResizeControls()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		Dim wid_ratio As Single
		Dim hgt_ratio As Single
		
		' A minimized form has a near-empty client area, which would otherwise shrink every
		' control towards zero.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		
		wid_ratio = Me.ClientRectangle.Width / m_FormWid
		hgt_ratio = Me.ClientRectangle.Height / m_FormHgt
		
		i = 1
		For Each ctl In Me.Controls
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				ctl.Left = wid_ratio * .Left_Renamed
				ctl.Top = hgt_ratio * .Top_Renamed
				ctl.Width = wid_ratio * .Width_Renamed
				' A ComboBox sets its own height from its font, so only its position and width are
				' scaled.
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = hgt_ratio * .Height_Renamed
				End If
				' Font size follows the height ratio alone; the width ratio plays no part.
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
		i = 1
		For Each ctl In Frame1.Controls
			On Error Resume Next
			With m1_ControlPositions(i)
				On Error Resume Next
				ctl.Left = wid_ratio * .Left_Renamed1
				ctl.Top = hgt_ratio * .Top_Renamed1
				ctl.Width = wid_ratio * .Width_Renamed1
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = hgt_ratio * .Height_Renamed1
				End If
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize1, ctl.Font.Style, ctl.Font.Unit)
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		i = 1
		For Each ctl In Frame2.Controls
			On Error Resume Next
			With m2_ControlPositions(i)
				On Error Resume Next
				ctl.Left = wid_ratio * .Left_Renamed2
				ctl.Top = hgt_ratio * .Top_Renamed2
				ctl.Width = wid_ratio * .Width_Renamed2
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = hgt_ratio * .Height_Renamed2
				End If
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, hgt_ratio * .FontSize2, ctl.Font.Style, ctl.Font.Unit)
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
		
20:
	End Sub
	
	''' <summary>
	''' Also fires when the Load handler assigns ClientSize, which is how the SIZE.TXT factors reach
	''' the controls.
	''' </summary>
	Private Sub form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		Me.ResizeControls()
	End Sub
	
	
	Private Sub Command1_Click()
		
		' Writes the value 1 to RECORD1.TXT in the current directory, then opens duro10 as a modal
		' dialog.
		VB.FileOpen(1, VB.CurDir & "\RECORD1.TXT", VB.OpenMode.Output)
		
		PrintLine(1, 1)
		FileClose(1)
		
		duro10.ShowDialog()
		duro10.Close()
		
	End Sub
	
	
	''' <summary>
	''' The first value in PATH5.TXT becomes the base folder. It is stored in La400 because later
	''' file names are built from that label's text.
	''' </summary>
	Private Sub duro48_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim Contador, Res, wid, hgt As Double
		VB.FileOpen(1, VB.CurDir & "\PATH5.TXT", VB.OpenMode.Input)
		Dim Path1 As String
		Input(1, Path1)
		FileClose()
		La400.Text = Path1
		Me.AutoSize = True 
		' The baseline is taken at designer size, before the SIZE.TXT factors are applied, so the
		' ratios in ResizeControls equal those factors.
		Call SaveSizes()
		
		VB.FileOpen(1, La400.Text & "SIZE.TXT", VB.OpenMode.Input)
		' The first value in SIZE.TXT scales the height and the second scales the width.
		Input(1, Contador)
		Input(1, Res)
		FileClose(1)
		
		' The client size is multiplied and then assigned back as the client size. For example, a
		' client height of 350 with a factor of 1.2 gives a client height of 420.
		hgt = Me.ClientSize.Height * Contador
		wid = Me.ClientSize.Width * Res
		Me.ClientSize = New System.Drawing.Size(CInt(wid), CInt(hgt))
		' Centres the form on the primary screen using its outer size. For example, a screen 1080
		' pixels high and a form 420 pixels high give a top of 330.
		hgt = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - (Me.Height / 2)
		wid = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - (Me.Width / 2)
		
		Me.Location = New System.Drawing.Point(CInt(wid), CInt(hgt))
		
		Me.AutoSize = False 
	End Sub
	
	
	''' <summary>
	''' Reloads the colours and the two stored codes, and the option handlers call it again after
	''' each change. Setting Checked on an option that is already checked raises no CheckedChanged,
	''' so these calls do not repeat.
	''' </summary>
	Private Sub duro48_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		VB.FileOpen(1, VB.CurDir & "\PATH5.TXT", VB.OpenMode.Input)
		Dim Path1 As String
		Input(1, Path1)
		' FileClose with no argument closes every open file, so file number 1 is free for
		' COLOR.TXT.
		FileClose()
		La400.Text = Path1
		VB.FileOpen(1, La400.Text & "COLOR.TXT", VB.OpenMode.Input)
		Dim A, B, C As Object
		Dim Var As Double
		Dim Col2, Col3, Col4, Col5, Col6, Col7, Col8, Col9 As Double
		' COLOR.TXT values are read in sequence into Col9 down to Col2 as OLE colour numbers; only
		' Col9 and Col5 are applied below.
		Input(1, Col9)
		Input(1, Col8)
		Input(1, Col7)
		Input(1, Col6)
		Input(1, Col5)
		Input(1, Col4)
		Input(1, Col3)
		Input(1, Col2)
		FileClose(1)
		
		' Col9 colours the form, both frames and every option and label background, while Col5
		' colours label text only.
		Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Frame1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Frame2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option1.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option7.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Option8.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label2.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		Label3.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		Label4.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		Label5.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		Label6.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		Label7.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label7.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		Label8.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		Label9.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(Col9))
		Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(Col5))
		' FALTAS.TXT and FALTAS1.TXT each hold one code, one file for each group of options.
		VB.FileOpen(1, La400.Text & "FALTAS.TXT", VB.OpenMode.Input)
		Input(1, Var)
		FileClose(1)
		VB.FileOpen(1, La400.Text & "FALTAS1.TXT", VB.OpenMode.Input)
		Input(1, A)
		FileClose(1)
		B = Var
		C = A
		' Codes map to buttons out of numeric order: 0 to Option1, 1 to Option2, 2 to Option4 and
		' 3 to Option3. The second file maps the same way to Option5, Option6, Option8 and
		' Option7. Any other value leaves the checks unchanged.
		If Var = 0 Then Option1.Checked = True
		If Var = 3 Then Option3.Checked = True
		If Var = 1 Then Option2.Checked = True
		If Var = 2 Then Option4.Checked = True
		If A = 0 Then Option5.Checked = True
		If A = 3 Then Option7.Checked = True
		If A = 1 Then Option6.Checked = True
		If A = 2 Then Option8.Checked = True
	End Sub
	
	Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Only the newly checked button acts; the button being unchecked also raises this event, but
	''' with Checked False, so it writes nothing.
	''' </summary>
	Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
		' sender is used late-bound, which Option Strict Off permits.
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS.TXT", VB.OpenMode.Output)
			' Option1 stores 0, and Option2 to Option4 store 1, 3 and 2, matching the mapping in
			' duro48_LOAD1.
			PrintLine(1, 0)
			FileClose(1)
			' Rerunning the load handler rereads both files and reapplies the colours, keeping the
			' buttons in step with what was just written.
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	
	'UPGRADE_WARNING: Event Option2.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Option2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS.TXT", VB.OpenMode.Output)
			PrintLine(1, 1)
			FileClose(1)
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	
	'UPGRADE_WARNING: Event Option3.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Option3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option3.CheckedChanged
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS.TXT", VB.OpenMode.Output)
			PrintLine(1, 3)
			FileClose(1)
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	
	'UPGRADE_WARNING: Event Option4.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Option4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option4.CheckedChanged
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS.TXT", VB.OpenMode.Output)
			PrintLine(1, 2)
			FileClose(1)
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	
	'UPGRADE_WARNING: Event Option5.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Option5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option5.CheckedChanged
		' The second group follows the same pattern but writes to FALTAS1.TXT: Option5 to Option8
		' store 0, 1, 3 and 2.
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS1.TXT", VB.OpenMode.Output)
			PrintLine(1, 0)
			FileClose(1)
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	
	'UPGRADE_WARNING: Event Option6.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Option6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option6.CheckedChanged
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS1.TXT", VB.OpenMode.Output)
			PrintLine(1, 1)
			FileClose(1)
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	
	'UPGRADE_WARNING: Event Option7.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Option7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option7.CheckedChanged
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS1.TXT", VB.OpenMode.Output)
			PrintLine(1, 3)
			FileClose(1)
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
	
	'UPGRADE_WARNING: Event Option8.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Option8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option8.CheckedChanged
		If sender.Checked Then
			VB.FileOpen(1, La400.Text & "FALTAS1.TXT", VB.OpenMode.Output)
			PrintLine(1, 2)
			FileClose(1)
			duro48_LOAD1(Me, New System.EventArgs())
		End If
	End Sub
End Class
