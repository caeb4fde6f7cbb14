' Fills a date range from a chosen month, keeps controls proportional when the form is resized,
' and previews then prints a report. The month handler reads a code from MCIA.TXT, uses it to open
' a matching FEDIA file in the folder named by La400, and writes the month's first and last day
' into Combo1 and Combo2. SaveSizes records each control's geometry and font size against the
' client size. ResizeControls scales them in the same enumeration order, so SaveSizes must run
' before any resize. Printing uses one shared document whose PrintPage handler is imprimir, shown
' first in a preview and then printed directly if the user confirms.
Partial Public Class duro32
	Inherits System.Windows.Forms.Form

	Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Dim SS As String
		Input(1, SS)
		FileClose(1)
		' La400.Text is joined straight to the file name, so it must already end with a path
		' separator.
		FileOpen(1, La400.Text & "FEDIA" & SS & ".TXT", OpenMode.Input)
		Dim FEE As String
		Input(1, FEE)
		FileClose(1)
		Dim F As String
		' Only the first 11 characters are compared, so each month name below is padded with
		' spaces to 11. If nothing matches, both date boxes keep their previous text.
		F = Strings.Left(ComboBox1.Text, 11)

		If F = "ENERO      " Then
			' Dates are built as ddmmyy, taking the year from the last two characters of the first
			' field in FEDIA. For example, a field ending in "24" gives "010124" to "310124".
			Combo1.Text = "0101" & Strings.Right(FEE, 2)
			Combo2.Text = "3101" & Strings.Right(FEE, 2)
		End If
		If F = "FEBRERO    " Then
			Combo1.Text = "0102" & Strings.Right(FEE, 2)
			' The last day of February is 29 when the two-digit year divides by 4. For example,
			' Val("24") Mod 4 = 0 gives "290224", while "25" gives "280225".
			Combo2.Text = IIf(Val(Strings.Right(FEE, 2)) Mod 4 = 0, "29", "28") & "02" & Strings.Right(FEE, 2)
		End If
		If F = "MARZO      " Then
			Combo1.Text = "0103" & Strings.Right(FEE, 2)
			Combo2.Text = "3103" & Strings.Right(FEE, 2)
		End If
		If F = "ABRIL      " Then
			Combo1.Text = "0104" & Strings.Right(FEE, 2)
			Combo2.Text = "3004" & Strings.Right(FEE, 2)
		End If
		If F = "MAYO       " Then
			Combo1.Text = "0105" & Strings.Right(FEE, 2)
			Combo2.Text = "3105" & Strings.Right(FEE, 2)
		End If
		If F = "JUNIO      " Then
			Combo1.Text = "0106" & Strings.Right(FEE, 2)
			Combo2.Text = "3006" & Strings.Right(FEE, 2)
		End If
		If F = "JULIO      " Then
			Combo1.Text = "0107" & Strings.Right(FEE, 2)
			Combo2.Text = "3107" & Strings.Right(FEE, 2)
		End If
		If F = "AGOSTO     " Then
			Combo1.Text = "0108" & Strings.Right(FEE, 2)
			Combo2.Text = "3108" & Strings.Right(FEE, 2)
		End If
		If F = "SEPTIEMBRE " Then
			Combo1.Text = "0109" & Strings.Right(FEE, 2)
			Combo2.Text = "3009" & Strings.Right(FEE, 2)
		End If
		If F = "OCTUBRE    " Then
			Combo1.Text = "0110" & Strings.Right(FEE, 2)
			Combo2.Text = "3110" & Strings.Right(FEE, 2)
		End If
		If F = "NOVIEMBRE  " Then
			Combo1.Text = "0111" & Strings.Right(FEE, 2)
			Combo2.Text = "3011" & Strings.Right(FEE, 2)
		End If
		If F = "DICIEMBRE  " Then
			Combo1.Text = "0112" & Strings.Right(FEE, 2)
			Combo2.Text = "3112" & Strings.Right(FEE, 2)
		End If
	End Sub

	Private Sub SaveSizes()

		'Store the current size and
		'positions of all controls.

		ReDim m_ControlPositions(Me.Controls.Count)
		Dim i As Short
		i = 1
		Dim ctl As System.Windows.Forms.Control
		For	Each Ctl In  Me.Controls
			'Store the control's current position
			'and size.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				.Left_Renamed = Ctl.Left
				.Top_Renamed = Ctl.Top
				.Width_Renamed = Ctl.Width
				.Height_Renamed = Ctl.Height
				.FontSize = Ctl.Font.SizeInPoints
				On Error GoTo 0
			End With
			i = i + 1
		Next Ctl

		' The client size saved here is the base that ResizeControls divides by to get its scale
		' factors.
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub

	Private Sub ResizeControls()

		'Make sure we aren't minimized.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

		'Get the form's current scale factor.
		Dim xFactor As Single
		Dim yFactor As Single
		' For example, a client width saved as 400 and now 800 gives xFactor 2, so a control saved
		' at Left 10 moves to 20.
		xFactor = Me.ClientRectangle.Width / m_FormWid
		yFactor = Me.ClientRectangle.Height / m_FormHgt

		Dim i As Short
		Dim Ctl As System.Windows.Forms.Control
		i = 1
		For	Each Ctl In  Me.Controls
			'Position the control.
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next
				Ctl.Left = xFactor * .Left_Renamed
				Ctl.Top = yFactor * .Top_Renamed
				Ctl.Width = xFactor * .Width_Renamed
				' Combo boxes are left out of height scaling, so their height follows the rescaled
				' font instead.
				If Not (TypeOf Ctl Is System.Windows.Forms.ComboBox) Then
					Ctl.Height = yFactor * .Height_Renamed
				End If
				' The font is rebuilt from the saved point size each time, so repeated resizes do
				' not compound rounding.
				Ctl.Font = New System.Drawing.Font(Ctl.Font.Name, yFactor * .FontSize, Ctl.Font.Style, Ctl.Font.Unit)
				On Error GoTo 0
			End With
			i = i + 1
		Next Ctl

	End Sub
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		ResizeControls()
	End Sub
	Private Sub Command2_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		Dim SS As String
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
				Input(1, SS)
                FileClose(1)
                FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Output)
                ' RECORD1.TXT is overwritten with the single value 2 before any page is produced.
                PrintLine(1, 2)
                FileClose(1)

                Dim PrtDia As New PrintDialog()

                If prtSettings Is Nothing Then
                    prtSettings = New System.Drawing.Printing.PrinterSettings
                End If

                'Inicializa TODO lo relativo al documento pertinente
                If prtDoc Is Nothing Then
                    prtDoc = New DocumentoImpresion
                    AddHandler prtDoc.PrintPage, AddressOf imprimir
                End If
                ' These counters are zeroed here and again before the direct print, so the preview
                ' pass and the printed pass start from the same values.
                REC = 0
                HH = 0
                TIF = 0
                HULE = 0
                prtDoc.PrinterSettings = prtSettings
                Dim oPrvDoc As New PrintPreviewDialog()

                'Inicializa TODO lo relativo al Preview Rápido
                oPrvDoc.Document = prtDoc
                oPrvDoc.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
                oPrvDoc.WindowState = System.Windows.Forms.FormWindowState.Maximized
                oPrvDoc.PrintPreviewControl.Zoom = 1
                oPrvDoc.Text = "Previo de Impresion"
                oPrvDoc.ShowDialog()

                With PrtDia
                    'En teoria podria inicializar una impresora directamente
                    'sin tener que dar esta oportunidad al usuario
                    If prtSettings Is Nothing Then
                        prtSettings = New System.Drawing.Printing.PrinterSettings
                    End If

                    .AllowPrintToFile = False
                    .AllowSelection = False
                    .AllowSomePages = True
                    ' The page range offered in the dialog runs from 1 to 999.
                    prtSettings.MinimumPage = 1
                    prtSettings.MaximumPage = 999
                    prtSettings.FromPage = 1
                    prtSettings.ToPage = 999
                    .PrintToFile = False
                    .ShowHelp = False
                    .ShowNetwork = True

                    .PrinterSettings = prtSettings

                    If .ShowDialog = DialogResult.OK Then
                        'Actualizo la info
                        prtSettings = PrtDia.PrinterSettings

                        'Inicializa TODO lo relativo al documento pertinente
                        If prtDoc Is Nothing Then
                            prtDoc = New DocumentoImpresion
                            AddHandler prtDoc.PrintPage, AddressOf imprimir
                        End If
                        REC = 0
                        HH = 0
                        TIF = 0
                        HULE = 0
                        prtDoc.PrinterSettings = prtSettings
                        oPrvDoc.Document = prtDoc

                        If prtSettings Is Nothing Then
                            prtSettings = New System.Drawing.Printing.PrinterSettings
                        End If

                        'Hago la impresión directa
                        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
                        prtDoc.Print()
                    End If

                End With
                oPrvDoc.Dispose()


                ' With no argument, FileClose closes every file still open.
                FileClose()
		' Dir returns an empty string when no file matches, so the NOMAS file for this code is
		' deleted only if it exists.
		If Dir(La400.Text & "NOMAS" & SS & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & SS & ".TXT")
	End Sub
End Class
