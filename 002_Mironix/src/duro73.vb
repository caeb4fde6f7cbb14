''' <summary>
''' Lays out, colours and runs a tax-table calculator form. On load, the data folder named in
''' PATH5.TXT supplies size factors (SIZE.TXT) and colours (COLOR.TXT). The designer layout is
''' recorded by SaveSizes, and every later Resize scales all controls from that baseline. Command1
''' finds the 48-byte record in a TAR3 table file whose range holds the income in Text1 and computes
''' the tax in cents. It subtracts the amount in Text3 and adds one formatted row to List1. The key
''' handlers move focus between Text1, Text3 and Command1.
''' </summary>
Public Class duro73
	 
	''' <summary>
	''' One entry per control, holding its position, size and font size as they were when SaveSizes
	''' ran.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	''' <summary>
	''' Filled from index 1 to Controls.Count in For Each order; index 0 is never used.
	''' ResizeControls walks the controls in the same order, so the indexes line up only while the
	''' control collection is unchanged.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	''' <summary>
	''' Client size at SaveSizes time; ResizeControls divides the current size by these to get its
	''' ratios.
	''' </summary>
	Private m_FormWid As Single
	Private m_FormHgt As Single
	Private Sub SaveSizes()
		Dim I As Short
		Dim ctl As System.Windows.Forms.Control
		ReDim m_ControlPositions(Me.Controls.Count)
		I = 1
		For Each ctl In Me.Controls
			' A control that lacks one of these properties skips just that value instead of
			' stopping the whole pass.
			On Error Resume Next
			With m_ControlPositions(I)
				On Error Resume Next
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height
				.FontSize = ctl.Font.SizeInPoints
			End With
			On Error GoTo 0
			I = I + 1
		Next ctl
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	Private Sub ResizeControls()
		Dim I As Short
		Dim ctl As System.Windows.Forms.Control
		Dim x_ratio As Single
		Dim y_ratio As Single
		Dim oldFont As System.Drawing.Font
		' Skipped so the saved layout is not rescaled from the client size of a minimized window.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		' Example: baseline width 400 and current width 600 give 1.5, so a control saved at Left
		' 20 and Width 100 becomes Left 30 and Width 150.
		x_ratio = Me.ClientRectangle.Width / m_FormWid
		y_ratio = Me.ClientRectangle.Height / m_FormHgt
		I = 1
		For Each ctl In Me.Controls
			On Error Resume Next
			With m_ControlPositions(I)
				On Error Resume Next
				ctl.Left = x_ratio * .Left_Renamed
				ctl.Top = y_ratio * .Top_Renamed
				ctl.Width = x_ratio * .Width_Renamed
				' Combo box height follows its font, so only its width is scaled.
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then
					ctl.Height = y_ratio * .Height_Renamed
				End If
				oldFont = ctl.Font
				' Font size follows the vertical ratio only: an 8-point font with y_ratio 1.5
				' becomes 12 points.
				ctl.Font = New System.Drawing.Font(oldFont.Name, y_ratio * .FontSize, oldFont.Style, oldFont.Unit)
				' The old font is freed only when it was replaced and is not the form's own font,
				' which other controls may still share.
				If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
			End With
			On Error GoTo 0
			I = I + 1
		Next ctl
	End Sub
	
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControls()
	End Sub
	
	Private Sub duro73_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The first value in PATH5.TXT is a folder prefix kept in La400.Text. Later names are
		' appended to it directly, so it must end with a path separator.
		FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
		Input(1, La400.Text)
		FileClose()
		AutoSize = True
		' Taken before ClientSize changes, so the baseline is the designer layout and the Resize
		' raised below scales controls from it.
		SaveSizes()
		Dim Height, Width As Double
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Input(1, Height)
		Input(1, Width)
		FileClose(1)
		' SIZE.TXT holds a height factor, then a width factor, applied to the outer size and
		' assigned as client size. Example: Height 300 with factor 1.2 gives a client height of
		' 360.
		Height = Me.Height * Height
		Width = Me.Width * Width
		ClientSize = New Size(Width, Height)
		' Centres on the primary screen: a screen 1080 high and a form 400 high give a top of 340.
		Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
		Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
		Location = New Point(Width, Height)
		AutoSize = False
	End Sub
	
	
	Private Sub duro73_load1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
		Input(1, La400.Text)
		FileClose()
		' COLOR.TXT holds eight values in the order read; each one is an OLE colour number
		' converted by ColorTranslator.FromOle.
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Dim Acolor5, ACOLOR4, ACOLOR3, ACOLOR2, ACOLOR, rojo, verde, azul As Object
		Input(1, ACOLOR5)
		Input(1, ACOLOR4)
		Input(1, ACOLOR3)
		Input(1, ACOLOR2)
		Input(1, ACOLOR)
		Input(1, rojo)
		Input(1, verde)
		Input(1, azul)
		FileClose(1)
		BackColor = ColorTranslator.FromOle(ACOLOR5)
		List1.BackColor = ColorTranslator.FromOle(ACOLOR4)
		List1.ForeColor = ColorTranslator.FromOle(ACOLOR3)
		
		Label1.BackColor = ColorTranslator.FromOle(ACOLOR2)
		Label1.ForeColor = ColorTranslator.FromOle(ACOLOR)
		Label4.BackColor = ColorTranslator.FromOle(ACOLOR2)
		Label4.ForeColor = ColorTranslator.FromOle(ACOLOR)
		
		Text1.BackColor = ColorTranslator.FromOle(rojo)
		Text1.ForeColor = ColorTranslator.FromOle(verde)
		
		List1.Items.Clear()
		Text1.Focus()
	End Sub
	
	''' <summary>
	''' Control moves between labels: the Ciclo_DO2 search, Registro1, ciclo_fin (tax), Ciclo_DO
	''' (subtraction), Repetir (formatting) and ciclo_fin1.
	''' </summary>
	Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
		Dim Impuesto, VEz1, Valor4, Valor1, Valor6, Valor2, Valor3, INGRESO As Double
		Dim RESPUESTA, RESPUESTA1, RESPUESTA2, RESPUESTA5, RESPUESTA3, RESPUESTA4 As String
		Dim Valor5, minimo, maximo, port As Double
		Dim contador, contador2, contador7, contador8 As Object
		Dim ARCHIVO As String
		Dim ImpuestoTotal, Reduccion, registro, conNS As Double
		Dim Mensualidad, Valor33 As Double
		Dim portm As Object
		Dim Campo11 As String = New String(Chr(32), 48)
		Dim Campo33 As String = New String(Chr(32), 48)
		Dim Campo55 As String = New String(Chr(32), 48)
		Dim ejercicio As String
		
		List1.Items.Clear()
		' MCIA.TXT names a suffix for FEDIA<name>.TXT. The last two characters of the value read
		' there choose the TAR3 table file.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, ArCHIVo)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" + ArCHIVo + ".TXT", OpenMode.Input)
input(1,ejercicio)
FileClose(1)
		' Each 48-byte record holds four 12-character fields: lower limit, upper limit, fixed fee
		' and rate in percent. FileGet reads them by 1-based record number.
		FileOpen(3, La400.Text & "TAR3" & Strings.Right(ejercicio, 2) & ".TXT", OpenMode.Random, , , 48)
		
		contador7 = 1
		contador8 = 1
		contador = 1
		port = Val(CStr(portm)) / 100
		conNS = (1 - port) * 2
		' All amounts are kept in cents: "10000" gives 1000000.
		INGRESO = Val(Text1.Text) * 100
		Label3.Text = "    IMPUESTO   SUBSIDIO" + "    ISR BRUTO" + "  SUB.P/EMPLEO" + "   ISR NETO"
		GoTo Ciclo_DO1
Repetir:
		' Each amount goes back from cents to units, formatted as a 12-character column by
		' NUMERO1.
		VEz1 = maximo / 100
		contador2 = 12
		NUMERO1(RESPUESTA, VEz1, contador2)
		RESPUESTA1 = RESPUESTA
		VEz1 = Valor3 / 100
		contador2 = 12
		NUMERO1(RESPUESTA, VEz1, contador2)
		RESPUESTA2 = RESPUESTA
		VEz1 = Valor4 / 100
		contador2 = 12
		NUMERO1(RESPUESTA, VEz1, contador2)
		RESPUESTA3 = RESPUESTA
		VEz1 = Valor5 / 100
		contador2 = 12
		NUMERO1(RESPUESTA, VEz1, contador2)
		RESPUESTA4 = RESPUESTA
		VEz1 = (maximo - Valor4) / 100
		contador2 = 12
		NUMERO1(RESPUESTA, VEz1, contador2)
		RESPUESTA5 = RESPUESTA
		If Valor5 < 0 Then
			Mid(RESPUESTA4, 1, 1) = "-"
		End If
		
		
		' Columns are appended in the order the header in Label3 names them.
		List1.Items.Add(RESPUESTA1 & RESPUESTA3 & RESPUESTA5 & RESPUESTA2 & RESPUESTA4)
		' FileClose with no arguments closes every open file, including table #3; every path
		' through this method reaches this line.
		FileClose()
		GoTo ciclo_fin1

Ciclo_DO1:
		contador7 = 1

Ciclo_DO2:
		' Record count is LOF / 48; an empty table reaches ciclo_fin with an all-blank record.
		If LOF(3) / 48 = 0 Then GoTo ciclo_fin
		' An income that matches no record and is not below its lower limit uses the last record.
		' It then falls through to Registro1 with that record's limit and fee. A lower income gets
		' a blank record, so the tax is 0.
		If contador7 > LOF(3) / 48 Then
			FileGet(3, Campo33, LOF(3) / 48, True)
			If INGRESO < Val(Strings.Left(Campo33, 12)) * 100 Then
				Campo33 = Space(48)
				GoTo ciclo_fin
			End If
		Else
			FileGet(3, Campo33, contador7, True)
			' Limits are inclusive and the first matching record wins, so an income equal to a
			' shared boundary uses the earlier record.
			If (INGRESO >= Val(Strings.Left(Campo33, 12)) * 100) Then Else Goto Siguiente_reg
			If (INGRESO <= Val(Mid(Campo33, 13, 12)) * 100) Then Goto Registro1 Else Goto Siguiente_reg
		End If
Registro1:
		' Lower limit and fixed fee, in cents.
		Valor1 = Val(Mid(Campo33, 1, 12)) * 100
		Valor2 = Val(Mid(Campo33, 25, 12)) * 100
		GoTo ciclo_fin
Siguiente_reg:
		contador7 = contador7 + 1
		GoTo Ciclo_DO2
ciclo_fin:
		' Rate times 100: "10.00" gives 1000, so dividing by 10000 applies 10%.
		Valor6 = Val(Mid(Campo33, 37, 12)) * 100
		If port >= 0.5 Then
			Valor3 = INGRESO - Valor1
			Valor4 = 1 - conNS
			Mensualidad = Int(Mensualidad * Valor4)
			Valor33 = Int(Valor33 * Valor4)
			If Valor33 = 0 Then GoTo Cero
			Impuesto = Int(Valor3 * (Valor6 / 10000))
			maximo = Impuesto + Valor2
			VEz1 = (INGRESO - registro) * (Valor6 / 10000)
			Valor4 = Int(VEz1 * (Valor33 / 10000)) + Mensualidad
			Impuesto = Impuesto - Int(VEz1 * (Valor33 / 10000))
			ImpuestoTotal = Int(Impuesto) + Int(Valor2 - Mensualidad)
			Goto Siguiente_reg1
Cero:
			Impuesto = Int(Valor3 * (Valor6 / 10000))
			maximo = Impuesto + Valor2
			Valor3 = 48654500.0
			Valor4 = Mensualidad
			ImpuestoTotal = Int(Impuesto) + (Valor2 - Int(Mensualidad))
			Goto Siguiente_reg1
		End If
		' Example: income 1000000, lower limit 500000, fee 30000 and rate 1000 give an excess of
		' 500000, a tax of 50000, and maximo = ImpuestoTotal = 80000.
		Valor3 = INGRESO - Valor1
		Impuesto = Int(Valor3 * (Valor6 / 10000))
		maximo = Impuesto + Valor2
		ImpuestoTotal = Int(Impuesto) + Valor2
Siguiente_reg1:
		GoTo Ciclo_DO
Ciclo_DO:
		' Clamped so a negative reduction can never raise the fee.
		If Reduccion < 0 Then Reduccion = 0
		Valor2 = Valor2 - Reduccion
		Valor5 = ImpuestoTotal
		contador7 = 1
		' Text3 in cents becomes the subsidy column and is subtracted from the total: 80000 -
		' 20000 leaves 60000.
		minimo = Val(Text3.Text) * 100
		Valor3 = minimo
		Valor5 = Valor5 - minimo
		GoTo Repetir
ciclo_fin1:
		Text1.Focus()
		Text1.SelectionStart = 0
		Text1.SelectionLength = Len(Text1.Text)
	End Sub
	Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
		Me.Close()
	End Sub
	Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter moves to Text3 with its text selected, so typing replaces it.
		If KeyAscii = 13 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' 38 is the Up arrow (to Text1) and 40 the Down arrow (to Text3); each selects the
		' target's text.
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
		If KeyAscii = 13 Then
			' Enter only moves focus to the button; it does not click it.
			Command1.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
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

	''' <summary>
	''' Writes into IMA the value RUT rounded to cents, right-aligned in t characters with two
	''' decimals. Example: 600 with t = 12 gives "      600.00".
	''' </summary>
	Function NUMERO1(ByRef IMA As String, ByRef RUT As Double, ByRef t As Double)
		IMA = Str(Int(RUT * 100 + 0.5) / 100)
		IMA = Strings.Right(IMA, Len(IMA) - 1)
		IMA = Strings.Right(Space(t) & IMA, t)
		' Completes the decimals: "12.5" gains "0" to become "12.50", and "600" gains ".00".
		If Mid(IMA, t - 2, 1) = "." Then
		ElseIf Mid(IMA, t - 1, 1) = "." Then
			IMA = Strings.Right(Space(t) & IMA & "0", t)
		Else
			IMA = Strings.Right(Space(t) & IMA & ".00", t)
		End If
		If RUT < 0 Then Mid(IMA, 1, 1) = "-"
	End Function
End Class
