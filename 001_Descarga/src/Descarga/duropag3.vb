' Keeps a form's layout proportional: every control's bounds and font size are recorded against
' the client size, and each resize rescales them by the new width and height ratios. On load the
' client area is multiplied by two factors read from SIZE.TXT, and the window is centred on the
' primary screen. A second Load handler checks network availability and opens duropag2 modally
' only when it is available.
Namespace Descarga
Friend Class duropag3
	Inherits System.Windows.Forms.Form
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	''' <summary>
	''' Slots are filled from 1 in Controls enumeration order, and ResizeControls relies on that
	''' same order.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	Private m_FormWid As Single
	Private m_FormHgt As Single
	
	
	Private Sub SaveSizes()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		
		' Allocate the array for the control positions.
		ReDim m_ControlPositions(0 To Me.Controls.Count)
		
		' Save the control positions.
		i = 1
		For	Each ctl In  Me.Controls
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
		
        ' These become the divisors for every later scale factor.
        m_FormWid = Me.ClientRectangle.Width
        m_FormHgt = Me.ClientRectangle.Height
	End Sub
	
	
	Private Sub ResizeControls()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		Dim X_Scale As Single
		Dim Y_Scale As Single
		
		' A minimized form has a near-zero client area, which would shrink every control.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
		
		' Get the form's current scale factors.
        X_Scale = Me.ClientRectangle.Width / m_FormWid
        Y_Scale = Me.ClientRectangle.Height / m_FormHgt
		
		' Position the controls.
		i = 1
		For	Each ctl In  Me.Controls
			On Error Resume Next
			
			With m_ControlPositions(i)
				On Error Resume Next
				ctl.Left = X_Scale * .Left_Renamed
				ctl.Top = Y_Scale * .Top_Renamed
				ctl.Width = X_Scale * .Width_Renamed
				' A combo box's height follows its font, so only the font is scaled for it.
				If Not TypeOf ctl Is System.Windows.Forms.ComboBox Then ctl.Height = Y_Scale * .Height_Renamed
				' Fonts scale by the vertical ratio only.
				ctl.Font = New System.Drawing.Font(ctl.Font.FontFamily, Y_Scale * .FontSize)
				On Error GoTo 0
			End With
			
			On Error GoTo 0
			i = i + 1
		Next ctl
	End Sub
	
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControls()
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        duropag3_LOAD1(Me, New System.EventArgs())
	End Sub
	
	Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Me.Close()
	End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        duropag2.ShowDialog()
	End Sub
	
	Private Sub duropag3_load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim tamaño1, tamaño2 As Double
		Dim alto, ancho As Double
		SaveSizes()
		' An empty or missing file is recreated holding "1,1", which leaves the size unchanged.
		FileOpen(1, "SIZE.TXT", OpenMode.Random, , , 5)
		If LOF(1) = 0 Then
			FileClose(1)
			Kill("SIZE.TXT")
			FileOpen(1, "SIZE.TXT", OpenMode.Output)
			PrintLine(1, 1, 1)
			FileClose(1)
		Else
			FileClose(1)
		End If
		FileOpen(1, "SIZE.TXT", OpenMode.Input)
		Input(1, tamaño1)
        Input(1, tamaño2)
        FileClose(1)
		' tamaño1 scales height and tamaño2 width, so 0.8 and 1.25 turn a 400x300 client into
		' 500x240.
		alto = Me.ClientSize.Height * tamaño1
		ancho = Me.ClientSize.Width * tamaño2
		Me.ClientSize = New System.Drawing.Size(CInt(ancho), CInt(alto))
        Me.ClientSize = New System.Drawing.Size(CInt(ancho), CInt(alto))
		' Centring uses the outer window size, not the client size.
		alto = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - (Me.Height / 2)
		ancho = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - (Me.Width / 2)
		Me.Location = New System.Drawing.Point(CInt(ancho), CInt(alto))
	End Sub
	
	''' <summary>
	''' Runs on Load as well, and Command1 repeats this network check on demand.
	''' </summary>
	Private Sub duropag3_LOAD1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		SaveSizes()
        If My.Computer.Network.IsAvailable Then
            lblEstado.Text = "CONECTADO!"
            duropag2.ShowDialog()
        Else
            lblEstado.Text = "NO CONECTADO!"
        End If
	End Sub
End Class
End Namespace
