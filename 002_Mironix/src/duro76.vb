' Turns a stamped CFDI payroll XML named in Text1 into a 108-column receipt. Command1_Click shows
' it as text in RichTextBox1, and Command5_Click writes it to a PDF with a QR image. Both handlers
' read a company key from MCIA.TXT, probe shared errorred files and create a per-company marker in
' the La400 folder. They then extract the Comprobante, each nomina12:Nomina and each
' cfdi:Concepto, and jump to a label-driven routine that spells the total in Spanish before the
' seals and certification string are printed. NUMEROS formats every amount into 11 columns. The
' Load handlers set La400 and Label23 and take the layout snapshot that ResizeControls scales
' from.
Option Strict Off
Option Explicit On
Public Class duro76
	Inherits System.Windows.Forms.Form
	Dim prtSettings As Printing.PrinterSettings
	Dim prtDoc As Printing.PrintDocument
	Dim printFont As Font
	Dim lineaActual As Integer
	Dim RC As Single
	Dim RC1 As Single
	Dim REG1 As String

	'---------Forma a Resolucion Variable -----------------------------
	Private Structure ControlPositionType
		''' <summary>
		''' One snapshot per control, taken once at load: position and size in pixels plus the font
		''' size in points. ResizeControls always scales from these design values, so repeated
		''' resizes do not pile up rounding.
		''' </summary>
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure

	''' <summary>
	''' Indexed from 1 in Controls order; the ReDim also allocates slot 0, which stays unused.
	''' SaveSizes and ResizeControls walk Me.Controls with the same counter, so the collection must
	''' keep the same members in the same order between the two calls.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	''' <summary>
	''' Client-area width and height captured together with the snapshots; ResizeControls divides
	''' the current client size by these to get its two scale factors.
	''' </summary>
	Private m_FormWid As Single
	Private m_FormHgt As Single
	'----------------------------------------------------------------------
	Private Sub SaveSizes()
		' Reserve space to hold the control positions.
		ReDim m_ControlPositions(Controls.Count)

		' Save the control positions.
		Dim i As Short = 1
		' Only the form's direct children are in this collection; controls nested inside a
		' container are not recorded here and are not scaled one by one.
		For Each ctl As Control In Controls
			' Resume Next lets a control that throws on one of these reads leave its remaining
			' fields at zero instead of aborting the whole snapshot; the GoTo 0 restores normal
			' error behaviour after each control.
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

		'  Save the form's size.
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub

	''' <summary>
	''' Called only from Command5_Click, with the QR text and QRCODE.BMP as the target file name.
	''' </summary>
	Private Declare Sub FastQRCode Lib "QRCodeLib.dll" (ByVal Texto As String, ByVal FileName As String)
	Private Declare Function QRCodeLibVer Lib "QRCodeLib.dll" (ByVal version As Integer) As Object
	Private Sub ResizeControls()
		' A minimized form has a zero-sized client area, which would give scale factors of zero
		' and shrink every control to nothing.
		If Me.WindowState = FormWindowState.Minimized Then Exit Sub

		' Get the form's current scale factors.
		Dim xScale As Single = Me.ClientRectangle.Width / m_FormWid
		' Example: a design client area of 800 x 600 and a current one of 1200 x 600 give xScale
		' 1.5 and yScale 1. A control saved at Left 100 and Width 200 then moves to 150 and widens
		' to 300, while its height and font stay unchanged.
		Dim yScale As Single = Me.ClientRectangle.Height / m_FormHgt

		' Position the controls.
		Dim i As Short = 1
		For Each ctl As Control In Me.Controls
			On Error Resume Next
			With m_ControlPositions(i)
				On Error Resume Next

				' Position and size the control.
				ctl.Left = xScale * .Left_Renamed
				ctl.Top = yScale * .Top_Renamed
				ctl.Width = xScale * .Width_Renamed
				' A ComboBox's height follows its font, so its height is not set directly; the new
				' font below decides it.
				If Not TypeOf ctl Is ComboBox Then ctl.Height = yScale * .Height_Renamed
				' Size the font.
				ctl.Font = New Font(ctl.Font.Name, yScale * .FontSize, ctl.Font.Style, ctl.Font.Unit)
				On Error GoTo 0
			End With
			i = i + 1
		Next ctl
	End Sub
	''' <summary>
	''' Fires on every size change, including the one raised when duro76_Load sets ClientSize after
	''' SaveSizes has taken the design snapshot.
	''' </summary>
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		Call ResizeControls()
	End Sub

	''' <summary>
	''' Builds the text receipt in cfdi1.txt in the current directory and shows it in RichTextBox1.
	''' Control moves by labels rather than blocks. After the receipt body it jumps to 12170 to
	''' spell the total; that routine returns to 2486 to print the words, seals and certification
	''' string, and the procedure ends at label 7000, where the marker file is removed.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		On Error GoTo 7000
		Dim prop As String
		Dim al As Double
		Dim texterrorred0 As String
		Dim VERSIONSAT As String
		Dim NoCertificadoSAT As String
		Dim FechaydeHoraCertifica As String
		Dim SelloDigitalSAT As String
		Dim SelloDigitalCFD As String
		Dim SERIE As String
		Dim RfcProvCertif As String
		Dim EmisorRFC As String
		Dim EmisorNombre As String
		Dim Expedidoen As String
		Dim EmisorRegimenFiscal As String
		Dim MetodoPago As String
		Dim TipoDeComprobante As String
		Dim NumCtaPago As String
		Dim FechaExpedicion As String
		Dim Serie1 As String
		Dim NumeroSerie As String
		Dim Folio As String
		Dim NoCertificado As String
		Dim Moneda1 As String
		Dim ReceptorNombre As String
		Dim receptorrfc As String
		Dim DomFiscRec As String
		Dim Regimen As String
		Dim UsoCFDI As String
		Dim TipoDeCambio As Double
		Dim TipoCambio As String
		Dim Satformapago As String
		Dim LugarExp1 As String
		Dim LugarExp2 As String
		Dim LugarExp3 As String
		Dim E1 As String
		Dim RCLNumEmpleado As String
		Dim RegimenPatronal As String
		Dim ReggistroIMSS As String
		Dim RCLFechaPago As String
		Dim RCLFechaInicialPago As String
		Dim RCLFechaFinalPago As String
		Dim RCLNumDiasPagados As String
		Dim RCLCurp As String
		Dim RCLPuesto As String
		Dim RCLDepartamento As String
		Dim RCLBanco As String
		Dim RCLCuentaBancaria As String
		Dim RCLAntiguedad As String
		Dim RCLFechaInicioRelLabora As String
		Dim RCLSalarioDiarioIntegrado As String
		Dim RCLSalarioBaseCotApor As String
		Dim RCLRiesgoPuesto As String
		Dim RCLPeriodicidadPago As String
		Dim RCLTipoJornada As String
		Dim RCLTipoCotrato As String
		Dim RCLEntidadFederativa As String
		Dim RCLSindicalizado As String
		Dim RCLTipoRegimen As String
		Dim RegimenLiteral As String
		Dim Importe1 As String
		Dim Importe2 As String
		Dim Importe11 As Double
		Dim Importe22 As String
		Dim TOTDPER As Double
		Dim TOTDDED As Double
		Dim TOTDOTROS As Double
		Dim TOTDISMINUCION As Double
		Dim CFPagado As String
		Dim SubsidioCausado As String
		Dim SUBTOTAL As String
		Dim descuentos As String
		Dim TOTALimpuestosTrasladados As String
		Dim TOTAL As String
		Dim SLDO12 As Double
		Dim Pasa As Double
		Dim CS11 As String
		Dim CS12 As String
		Dim CS13 As String
		Dim CS14 As String
		Dim CS15 As String
		Dim CS11111 As String
		Dim CS12222 As String
		Dim CS13333 As String
		Dim CS14444 As String
		Dim CS15555 As String
		Dim CADSAT As String
		Dim CADSAT22 As String
		Dim CADSAT22A1 As String
		Dim CADSAT22A2 As String
		Dim CADSAT22A3 As String
		Dim CADSAT22A4 As String
		Dim CADSAT22A5 As String
		Dim CADSAT22A6 As String
		Dim CantLetra As String
		Dim CantEntera As Double
		Dim cadena22 As String
		Dim PosCifra As Double
		Dim h0 As Double
		Dim PosUnidad As Double
		Dim PosDecena As Double
		Dim PosCentena As Double
		Dim U As Double
		Dim R1 As Double
		Dim R2 As Double
		Dim R3 As Double
		Dim DigUnidad As String
		Dim DigDecena As String
		Dim DigCentena As String
		Dim DigDiez As String
		Dim RCLUnidad As String
		Dim RCLDecena As String
		Dim RCLCentena As String
		Dim CES As String
		Dim CEROS As String
		Dim Conector1 As String
		Dim Conector2 As String
		Dim Conector3 As String
		Dim CIENTO As String
		Dim MIL As String
		Dim MILLON As String
		Dim MILESCIEN As String
		Dim FINCA As String
		Dim A1(20) As String
		Dim campos(10) As String

		' The first field of MCIA.TXT is the company key. It is appended to every lock and marker
		' file name, so different companies sharing the La400 folder use separate files.
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, prop)
		FileClose(1)
		' From here on, the active handler is 11111 for the rest of the procedure. This includes
		' errors from reading .text on an XML node that is not present, and that handler shows the
		' busy message and exits through 11112.
		On Error GoTo 11111

		texterrorred0 = New String(Chr(32), 5)
		texterrorred0 = "Error"
		' Five rounds of write, write-copy, delete and rename on the errorred files. If any of
		' these operations fails, for example because a file is in use elsewhere, control goes to
		' 11111. Only when all five rounds complete does the code move on to the marker wait.
		For al = 1 To 5
			' Random mode with record length 5 fits the five-character word written into record 1;
			' the True argument stores it as a fixed-length string without a length prefix.
			FileOpen(1, La400.Text & "errorred" & prop & ".txt", OpenMode.Random, , , 5)
			FilePut(1, texterrorred0, 1, True)
			FileClose(1)
			FileOpen(1, La400.Text & "errorred1" & prop & ".txt", OpenMode.Random, , , 5)
			FilePut(1, texterrorred0, 1, True)
			FileClose(1)
			Kill(La400.Text & "errorred" & prop & ".txt")
			Rename(La400.Text & "errorred1" & prop & ".txt", La400.Text & "errorred" & prop & ".txt")
		Next
		' Closes every file number still open, so file 1 is free for the marker file below.
		FileClose()
		GoTo 1
11111:
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		GoTo 11112
1:
		' Spins for as long as this company's duro761 marker exists. The marker is created just
		' below and deleted at 7000.
		If Dir(La400.Text & "duro761" & prop & ".txt") <> "" Then GoTo 1
		' The marker holds a single line with the value 1; the wait loop tests only whether the
		' file exists. It is created only after the errorred probe has gone through.
		FileOpen(1, La400.Text & "duro761" & prop & ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)


		' Opening for output empties any earlier cfdi1.txt, even when one of the checks just below
		' aborts the run.
		FileOpen(7, CurDir() & "\cfdi1.txt", OpenMode.Output)
		If Trim(Me.Text1.Text) = "" Then MsgBox("ARCHIVO NO ENCONTRADO") : GoTo 7000


		' Separate DOM objects hold the whole file (xml), each payroll complement (doc), and each
		' percepcion, deduccion, otro pago and concepto (doc2, doc4, doc5, doc6). Each nested
		' element is reloaded from its own XML text, so queries start at that element's name. The
		' paths name the cfdi, tfd and nomina12 prefixes directly and no namespace mapping is set,
		' so they rely on the file using those prefixes.
		Dim xml As New MSXML2.DOMDocument
		Dim T As MSXML2.IXMLDOMNode, K As MSXML2.IXMLDOMNode
		Dim doc As New MSXML2.DOMDocument
		Dim X1 As MSXML2.IXMLDOMNode
		Dim doc2 As New MSXML2.DOMDocument
		Dim X2 As MSXML2.IXMLDOMNode
		Dim doc4 As New MSXML2.DOMDocument
		Dim X4 As MSXML2.IXMLDOMNode
		Dim doc5 As New MSXML2.DOMDocument
		Dim X5 As MSXML2.IXMLDOMNode
		Dim doc6 As New MSXML2.DOMDocument

		' External references are not fetched while loading. Load returns False for a missing or
		' malformed file, which is reported the same way as an empty path.
		xml.resolveExternals = False
		If Not xml.Load(Trim(Me.Text1.Text)) Then MsgBox("ARCHIVO NO ENCONTRADO") : GoTo 7000

		' Attributes of the TimbreFiscalDigital stamp. VERSIONSAT receives the UUID and SERIE the
		' stamp's Version; both are reused, with the certificate number, date, provider RFC and
		' CFD seal, in the certification string built after 2486. These reads take .text directly,
		' so each of these attributes must be present.
		VERSIONSAT = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@UUID").text
		NoCertificadoSAT = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@NoCertificadoSAT").text
		FechaydeHoraCertifica = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@FechaTimbrado").text
		SelloDigitalSAT = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloSAT").text
		SelloDigitalCFD = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloCFD").text
		SERIE = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@Version").text

		RfcProvCertif = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@RfcProvCertif").text

		EmisorRFC = xml.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Rfc").text
		EmisorNombre = xml.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Nombre").text
		Expedidoen = xml.selectSingleNode("cfdi:Comprobante/@LugarExpedicion").text
		EmisorRegimenFiscal = xml.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@RegimenFiscal").text
		MetodoPago = xml.selectSingleNode("cfdi:Comprobante/@MetodoPago").text
		TipoDeComprobante = xml.selectSingleNode("cfdi:Comprobante/@TipoDeComprobante").text

		' Optional attributes go through T and a Nothing test and default to an empty string. The
		' same pattern repeats for Serie, the payroll issuer Curp, and the receiver's fiscal
		' address and regime.
		T = xml.selectSingleNode("cfdi:Comprobante/@NumCtaPago")
		If T Is Nothing Then
			NumCtaPago = ""
		Else
			NumCtaPago = T.text
		End If

		FechaExpedicion = xml.selectSingleNode("cfdi:Comprobante/@Fecha").text

		T = xml.selectSingleNode("cfdi:Comprobante/@Serie")
		If T Is Nothing Then
			Serie1 = ""
		Else
			Serie1 = T.text
		End If

		' The issuer CURP from the first payroll complement is kept in NumeroSerie and printed
		' under the issuer name in the header.
		T = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/nomina12:Nomina/nomina12:Emisor/@Curp")
		If T Is Nothing Then
			NumeroSerie = ""
		Else
			NumeroSerie = T.text
		End If

		Folio = xml.selectSingleNode("cfdi:Comprobante/@Folio").text

		NoCertificado = xml.selectSingleNode("cfdi:Comprobante/@NoCertificado").text
		Moneda1 = xml.selectSingleNode("cfdi:Comprobante/@Moneda").text

		ReceptorNombre = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Nombre").text
		receptorrfc = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Rfc").text

		T = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@DomicilioFiscalReceptor")
		If T Is Nothing Then
			DomFiscRec = ""
		Else
			DomFiscRec = T.text
		End If

		T = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@RegimenFiscalReceptor")
		If T Is Nothing Then
			Regimen = ""
		Else
			Regimen = T.text
		End If

		UsoCFDI = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@UsoCFDI").text
		TipoDeCambio = 1

		' Each header line is padded with spaces and cut with Left to exactly 108 characters, the
		' width of the dashed rules. Right(Space(13) & RFC, 13) right-aligns the RFC, so a
		' 12-character RFC gets one leading space.
		PrintLine(7, Strings.Left("Emisor:" & Space(108), 108))
		PrintLine(7, Strings.Left(Strings.Right(Space(13) & Trim(EmisorRFC), 13) & Space(48) & "Comprobante Fiscal Digital a Traves de Internet" & Space(108), 108))
		PrintLine(7, Strings.Left(Strings.Left(Trim(EmisorNombre) & Space(80), 80) & "RECIBO DE NOMINA" & Space(108), 108))
		PrintLine(7, Strings.Left(Trim(NumeroSerie) & Space(60), 60) & " Folio Fiscal")
		' The left column is fixed at 60 characters and a space follows it, so the stamp data in
		' the right column always starts at position 62.
		PrintLine(7, Strings.Left("Regimen Fiscal: " & EmisorRegimenFiscal & Space(60), 60) & " " & VERSIONSAT)
		PrintLine(7, Strings.Left("Lugar de Expedicion:" & Trim(Expedidoen) & Trim(LugarExp1) & " " & Trim(LugarExp2) & " " & Trim(LugarExp3) & " " & Trim(E1) & Space(60), 60) & " No serie de certificado sello digital del SAT")
		PrintLine(7, Strings.Left(Space(60), 60) & " " & NoCertificadoSAT)
		PrintLine(7, Strings.Left(Space(60), 60) & " RfcProvCertif " & RfcProvCertif)
		PrintLine(7, Strings.Left(Space(60), 60) & " Fecha y Hora de Certificacion")
		PrintLine(7, Strings.Left("Forma de Pago : " & Satformapago & Space(60), 60) & " " & FechaydeHoraCertifica)
		PrintLine(7, Strings.Left("Metodo de Pago : " & MetodoPago & Space(60), 60) & " TipoDeComprobante " & TipoDeComprobante)
		PrintLine(7, New String(Chr(45), 108))
		PrintLine(7, "FECHA EXPEDICION    SERIE      FOLIO  NUMERO CERTIFICADO SELLO DIGITAL EMISOR  MONEDA  TIPO CAMBIO")

		' Serie is padded to 10 columns and Folio to 6; longer values are cut to those widths.
		PrintLine(7, FechaExpedicion & " " & Strings.Left(Serie1 & Space(10), 10) & " " & Strings.Left(Folio & Space(6), 6) & " " & NoCertificado & Space(23) & Moneda1 & "          " & TipoCambio)


		PrintLine(7, New String(Chr(45), 108))

		PrintLine(7, "Receptor: " & receptorrfc)
		PrintLine(7, "          " & ReceptorNombre)

		PrintLine(7, "UsoCFDI   " & UsoCFDI & " DomicilioFiscalReceptor   " & DomFiscRec & " RegimenFiscalReceptor   " & Regimen)


		' One pass per nomina12:Nomina element anywhere in the document, re-parsed into doc so
		' that the paths below start at nomina12:Nomina. After the loop, doc still holds the last
		' complement and is queried again for the retained-tax total.
		For Each K In xml.getElementsByTagName("nomina12:Nomina")
			doc.loadXML(K.xml)

			RCLNumEmpleado = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumEmpleado").text

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Emisor/@RegistroPatronal")
			If T Is Nothing Then
				RegimenPatronal = ""
			Else
				RegimenPatronal = T.text
			End If
			' A missing or blank employer registration becomes 11 spaces, so the data row keeps
			' the same column positions as one that has it. The social security number below gets
			' the same treatment.
			If Trim(RegimenPatronal) = "" Then RegimenPatronal = Space(11)

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumSeguridadSocial")
			If T Is Nothing Then
				ReggistroIMSS = ""
			Else
				ReggistroIMSS = T.text
			End If
			If Trim(ReggistroIMSS) = "" Then ReggistroIMSS = Space(11)

			RCLFechaPago = doc.selectSingleNode("nomina12:Nomina/@FechaPago").text
			RCLFechaInicialPago = doc.selectSingleNode("nomina12:Nomina/@FechaInicialPago").text
			RCLFechaFinalPago = doc.selectSingleNode("nomina12:Nomina/@FechaFinalPago").text
			RCLNumDiasPagados = doc.selectSingleNode("nomina12:Nomina/@NumDiasPagados").text

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Curp")
			If T Is Nothing Then
				RCLCurp = ""
			Else
				RCLCurp = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Puesto")
			If T Is Nothing Then
				RCLPuesto = ""
			Else
				RCLPuesto = T.text
			End If

			RCLDepartamento = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Departamento").text

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Banco")
			If T Is Nothing Then
				RCLBanco = ""
			Else
				RCLBanco = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@CuentaBancaria")
			If T Is Nothing Then
				RCLCuentaBancaria = ""
			Else
				RCLCuentaBancaria = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Antigüedad")
			If T Is Nothing Then
				RCLAntiguedad = ""
			Else
				RCLAntiguedad = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@FechaInicioRelLaboral")
			If T Is Nothing Then
				RCLFechaInicioRelLabora = ""
			Else
				RCLFechaInicioRelLabora = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioDiarioIntegrado")
			If T Is Nothing Then
				RCLSalarioDiarioIntegrado = ""
			Else
				RCLSalarioDiarioIntegrado = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioBaseCotApor")
			If T Is Nothing Then
				RCLSalarioBaseCotApor = ""
			Else
				RCLSalarioBaseCotApor = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@RiesgoPuesto")
			If T Is Nothing Then
				RCLRiesgoPuesto = ""
			Else
				RCLRiesgoPuesto = T.text
			End If

			RCLPeriodicidadPago = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@PeriodicidadPago").text
			RCLTipoJornada = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoJornada").text
			RCLTipoCotrato = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoContrato").text

			' Payment frequency, contract type and working day arrive as catalogue codes. They are
			' replaced by words for the codes listed here, and any other code is printed as it
			' came.
			If RCLPeriodicidadPago = "02" Then RCLPeriodicidadPago = "Semanal"
			If RCLPeriodicidadPago = "03" Then RCLPeriodicidadPago = "Catorcenal"
			If RCLPeriodicidadPago = "04" Then RCLPeriodicidadPago = "Quincenal"
			If RCLPeriodicidadPago = "05" Then RCLPeriodicidadPago = "Mensual"

			If RCLTipoCotrato = "01" Then RCLTipoCotrato = "Contrato de trabajo por tiempo indeterminado"
			If RCLTipoCotrato = "02" Then RCLTipoCotrato = "Contrato de trabajo para obra determinada"
			If RCLTipoCotrato = "03" Then RCLTipoCotrato = "Contrato de trabajo por tiempo determinado"
			If RCLTipoCotrato = "04" Then RCLTipoCotrato = "Contrato de trabajo por temporada"
			If RCLTipoCotrato = "05" Then RCLTipoCotrato = "Contrato de trabajo sujeto a prueba"

			If RCLTipoJornada = "01" Then RCLTipoJornada = "Diurna"
			If RCLTipoJornada = "02" Then RCLTipoJornada = "Nocturna"
			If RCLTipoJornada = "03" Then RCLTipoJornada = "Mixta"
			If RCLTipoJornada = "04" Then RCLTipoJornada = "Por hora"
			If RCLTipoJornada = "05" Then RCLTipoJornada = "Reducida"
			If RCLTipoJornada = "06" Then RCLTipoJornada = "Continuada"
			If RCLTipoJornada = "07" Then RCLTipoJornada = "Partida"
			If RCLTipoJornada = "08" Then RCLTipoJornada = "Por turnos"

			RCLEntidadFederativa = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@ClaveEntFed").text
			RCLSindicalizado = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Sindicalizado").text

			RCLTipoRegimen = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoRegimen").text

			' Codes 01 and 05 to 09 all map to Asimilados. A code outside 01 to 09 leaves
			' RegimenLiteral as it was: the label of the previous complement in the same file, or
			' empty on the first.
			If RCLTipoRegimen = "01" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "02" Then RegimenLiteral = "Sueldos"
			If RCLTipoRegimen = "03" Then RegimenLiteral = "Jubilados"
			If RCLTipoRegimen = "04" Then RegimenLiteral = "Pensionados"
			If RCLTipoRegimen = "05" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "06" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "07" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "08" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "09" Then RegimenLiteral = "Asimilados"

			PrintLine(7, "NUM.EMP REG.PATRONAL   REG.IMSS     F.PAGO     F.INICAL    F.FINAL    DIAS PAG     CURP           EntFed")
			PrintLine(7, RCLNumEmpleado & "    " & RegimenPatronal & "  " & ReggistroIMSS & "  " & RCLFechaPago & "  " & RCLFechaInicialPago & "  " & RCLFechaFinalPago & "    " & RCLNumDiasPagados & "  " & RCLCurp & "   " & RCLEntidadFederativa)
			PrintLine(7, New String(Chr(45), 108))
			PrintLine(7, "Departamento=" & RCLDepartamento & " CuentaBancaria=" & RCLCuentaBancaria & " Banco=" & RCLBanco & " Puesto=" & RCLPuesto)
			PrintLine(7, "TipoRegimen=" & RegimenLiteral & " TipoContrato=" & RCLTipoCotrato & " TipoJornada=" & RCLTipoJornada)
			PrintLine(7, "PeriodicidadPago=" & RCLPeriodicidadPago & " RiesgoPuesto=" & RCLRiesgoPuesto & " FechaInicioRelLaboral=" & RCLFechaInicioRelLabora)
			PrintLine(7, "Antiguedad=" & RCLAntiguedad & " SalarioBaseCotApor=" & RCLSalarioBaseCotApor & " SalarioDiarioIntegrado=" & RCLSalarioDiarioIntegrado & " Sindicalizado=" & RCLSindicalizado)
			PrintLine(7, New String(Chr(45), 108))
			PrintLine(7, "Percepciones: TIPO         CLAVE       CONCEPTO            IMPORTE GRAVADO IMPORTE EXENTO")

			' Each percepcion prints its taxed and exempt amounts, both formatted by NUMEROS to 11
			' columns, and both add to TOTDPER. Example: ImporteGravado 1500 and ImporteExento
			' 250.5 print as "    1500.00" and "     250.50" and raise TOTDPER by 1750.5.
			For Each X1 In doc.getElementsByTagName("nomina12:Percepcion")
				doc2.loadXML(X1.xml)
				campos(0) = doc2.selectSingleNode("nomina12:Percepcion/@TipoPercepcion").text
				campos(1) = doc2.selectSingleNode("nomina12:Percepcion/@Clave").text
				campos(2) = doc2.selectSingleNode("nomina12:Percepcion/@Concepto").text

				campos(3) = doc2.selectSingleNode("nomina12:Percepcion/@ImporteGravado").text
				campos(4) = doc2.selectSingleNode("nomina12:Percepcion/@ImporteExento").text

				Importe11 = Val(campos(3))
				NUMEROS(Importe22, Importe11, 11)
				Importe1 = Importe22
				Importe11 = Val(campos(4))
				NUMEROS(Importe22, Importe11, 11)
				Importe2 = Importe22

				TOTDPER = TOTDPER + Val(campos(3)) + Val(campos(4))

				' Columns: 13 spaces of indent, the type right-aligned in 4, the key right-aligned
				' in 12, nine spaces, the concept cut or padded to 23, then the two amounts.
				PrintLine(7, Space(13) & Strings.Right("    " & campos(0), 4) & " " & Strings.Right(Space(12) & campos(1), 12) & "         " & Strings.Left(campos(2) & Space(23), 23) & " " & Importe1 & "    " & Importe2)
			Next

			' The Deducciones heading and rows are written only when at least one Deduccion with a
			' TipoDeduccion exists; otherwise control goes straight to the Otros Pagos check at
			' 15.
			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/nomina12:Deduccion/@TipoDeduccion")
			If T Is Nothing Then GoTo 15

20:
			PrintLine(7, "Deducciones:  TIPO         CLAVE       CONCEPTO                    IMPORTE")

			' campos(4) is fixed at 0, so only Importe adds to TOTDDED and only the first
			' formatted amount is printed on the row.
			For Each X2 In doc.getElementsByTagName("nomina12:Deduccion")
				doc4.loadXML(X2.xml)
				campos(0) = doc4.selectSingleNode("nomina12:Deduccion/@TipoDeduccion").text
				campos(1) = doc4.selectSingleNode("nomina12:Deduccion/@Clave").text
				campos(2) = doc4.selectSingleNode("nomina12:Deduccion/@Concepto").text

				campos(3) = doc4.selectSingleNode("nomina12:Deduccion/@Importe").text
				campos(4) = "0"
				Importe11 = Val(campos(3))
				NUMEROS(Importe22, Importe11, 11)
				Importe1 = Importe22
				Importe11 = Val(campos(4))
				NUMEROS(Importe22, Importe11, 11)
				Importe2 = Importe22

				TOTDDED = TOTDDED + Val(campos(3)) + Val(campos(4))

				PrintLine(7, Space(13) & Strings.Right("    " & campos(0), 4) & " " & Strings.Right(Space(12) & campos(1), 12) & "         " & Strings.Left(campos(2) & Space(23), 23) & " " & Importe1)
			Next
15:
			' Same rule for Otros Pagos: the heading and rows appear only when an OtroPago with
			' TipoOtroPago exists; otherwise control goes straight to the net-pay step at 100.
			T = doc.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/@TipoOtroPago")
			If T Is Nothing Then GoTo 100
50:
			PrintLine(7, "Otros Pagos : TIPO         CLAVE       CONCEPTO                    IMPORTE")

			For Each X4 In doc.getElementsByTagName("nomina12:OtroPago")
				doc5.loadXML(X4.xml)
				campos(0) = doc5.selectSingleNode("nomina12:OtroPago/@TipoOtroPago").text
				campos(1) = doc5.selectSingleNode("nomina12:OtroPago/@Clave").text
				campos(2) = doc5.selectSingleNode("nomina12:OtroPago/@Concepto").text

				campos(3) = doc5.selectSingleNode("nomina12:OtroPago/@Importe").text
				campos(4) = "0"
				Importe11 = Val(campos(3))
				NUMEROS(Importe22, Importe11, 11)
				Importe1 = Importe22

				TOTDOTROS = TOTDOTROS + Val(campos(3))

				PrintLine(7, Space(13) & Strings.Right("    " & campos(0), 4) & " " & Strings.Right(Space(12) & campos(1), 12) & "         " & Strings.Left(campos(2) & Space(23), 23) & " " & Importe1)
			Next

100:
105:
110:
			' Net pay for this complement is perceptions plus other payments minus deductions and
			' TOTDISMINUCION. Example: 5000 in perceptions, 200 in other payments and 800 in
			' deductions give "    4400.00". The four totals are cleared next, so the following
			' complement starts from zero.
			Importe11 = TOTDPER + TOTDOTROS - (TOTDDED + TOTDISMINUCION)
			NUMEROS(Importe22, Importe11, 11)
			CFPagado = Importe22
			TOTDPER = 0
			TOTDDED = 0
			TOTDOTROS = 0
			TOTDISMINUCION = 0
			PrintLine(7, "NETO:" & Space(73) & CFPagado)

			' The subsidy line appears only when some OtroPago carries a SubsidioAlEmpleo with a
			' SubsidioCausado attribute; the first such value is used. 2487 only marks the end of
			' the loop body.
			T = doc.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/nomina12:SubsidioAlEmpleo/@SubsidioCausado")
			If T Is Nothing Then GoTo 2487

			Importe11 = Val(T.text)
			NUMEROS(Importe22, Importe11, 11)
			SubsidioCausado = Importe22

			PrintLine(7, "Subsidio Causado:" & Space(61) & SubsidioCausado)

2487:
		Next

		PrintLine(7, New String(Chr(45), 108))

		PrintLine(7, "ClaveProdServ CANT.C.UNIDAD DESCRIPCION E IDENTIFICACION" & Space(29) & "P.UNITARIO     IMPORTE")
		PrintLine(7, New String(Chr(45), 108))

		' Concept lines come from every cfdi:Concepto in the whole document and are printed after
		' all payroll complements, each re-parsed into doc6. The product key is right-aligned in
		' 13 columns and the description padded or cut to 56.
		For Each X5 In xml.getElementsByTagName("cfdi:Concepto")
			doc6.loadXML(X5.xml)
			campos(0) = doc6.selectSingleNode("cfdi:Concepto/@Cantidad").text
			campos(1) = doc6.selectSingleNode("cfdi:Concepto/@ClaveUnidad").text
			campos(2) = doc6.selectSingleNode("cfdi:Concepto/@Descripcion").text
			campos(3) = doc6.selectSingleNode("cfdi:Concepto/@ValorUnitario").text
			campos(4) = doc6.selectSingleNode("cfdi:Concepto/@Importe").text
			campos(5) = doc6.selectSingleNode("cfdi:Concepto/@ClaveProdServ").text

			Importe11 = Val(campos(3))
			NUMEROS(Importe22, Importe11, 11)
			Importe1 = Importe22
			Importe11 = Val(campos(4))
			NUMEROS(Importe22, Importe11, 11)
			Importe2 = Importe22
101:
			PrintLine(7, Strings.Right(Space(13) & campos(5), 13) & " " & Strings.Right("    " & campos(0), 4) & " " & campos(1) & "      " & Strings.Left(campos(2) & Space(56), 56) & " " & Importe1 & " " & Importe2)
		Next


		' Document totals come from the Comprobante root, and a missing Descuento counts as zero.
		' Each amount is formatted to 11 columns, then widened to 12 further down so it sits after
		' the "$" in the totals block.
		SUBTOTAL = xml.selectSingleNode("cfdi:Comprobante/@SubTotal").text
		Importe11 = Val(SUBTOTAL)
		NUMEROS(Importe22, Importe11, 11)
		SUBTOTAL = Importe22

		T = xml.selectSingleNode("cfdi:Comprobante/@Descuento")
		If T Is Nothing Then descuentos = "        0.00" Else descuentos = T.text
		Importe11 = Val(descuentos)
		NUMEROS(Importe22, Importe11, 11)
		descuentos = Importe22

		' Read from doc, which holds the payroll complement loaded last in the loop above.
		T = doc.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/@TotalImpuestosRetenidos")
		If T Is Nothing Then TOTALimpuestosTrasladados = "        0.00" Else TOTALimpuestosTrasladados = T.text
		Importe11 = Val(TOTALimpuestosTrasladados)
		NUMEROS(Importe22, Importe11, 11)
		TOTALimpuestosTrasladados = Importe22

		TOTAL = xml.selectSingleNode("cfdi:Comprobante/@Total").text
		Importe11 = Val(TOTAL)
		NUMEROS(Importe22, Importe11, 11)
		TOTAL = Importe22

		SUBTOTAL = Strings.Right(Space(12) & SUBTOTAL, 12)
		descuentos = Strings.Right(Space(12) & descuentos, 12)
		TOTALimpuestosTrasladados = Strings.Right(Space(12) & TOTALimpuestosTrasladados, 12)
		TOTAL = Strings.Right(Space(12) & TOTAL, 12)


		' The SAT seal is cut into 80-character pieces for printing: 1-80, 81-160, 161-240,
		' 241-320, and everything past 320 in CS15. Example: a 344-character seal gives four full
		' pieces and a 24-character CS15. A piece the seal does not reach stays empty.
		If Len(SelloDigitalSAT) > 1 Then CS11 = Strings.Left(SelloDigitalSAT, 80)

		If Len(SelloDigitalSAT) > 80 Then
			CS12 = Mid(SelloDigitalSAT, 81, 80)
		End If
		If Len(SelloDigitalSAT) > 160 Then
			CS13 = Mid(SelloDigitalSAT, 161, 80)
		End If
		If Len(SelloDigitalSAT) > 240 Then
			CS14 = Mid(SelloDigitalSAT, 241, 80)
		End If
		If Len(SelloDigitalSAT) > 320 Then
			CS15 = Strings.Right(SelloDigitalSAT, Len(SelloDigitalSAT) - 320)
		End If

		' Same split for the issuer seal, into CS11111 through CS15555.
		If Len(SelloDigitalCFD) > 1 Then CS11111 = Strings.Left(SelloDigitalCFD, 80)
		If Len(SelloDigitalCFD) > 80 Then CS12222 = Mid(SelloDigitalCFD, 81, 80)
		If Len(SelloDigitalCFD) > 160 Then CS13333 = Mid(SelloDigitalCFD, 161, 80)
		If Len(SelloDigitalCFD) > 240 Then CS14444 = Mid(SelloDigitalCFD, 241, 80)
		If Len(SelloDigitalCFD) > 320 Then CS15555 = Strings.Right(SelloDigitalCFD, Len(SelloDigitalCFD) - 320)

		PrintLine(7, New String(Chr(45), 108))
		PrintLine(7, Space(66) & "SubTotal:                    $" & SUBTOTAL)
		PrintLine(7, "Motivo del Descuento: Deducciones Nomina" & Space(26) & "Descuento:                   $" & descuentos)
		PrintLine(7, Space(66) & "Impuestos Trasladados:       $        0.00")
		PrintLine(7, Space(66) & "Total:                       $" & TOTAL)

		' TOTAL is the padded text from NUMEROS; Val skips the leading spaces, so "     4400.50"
		' gives 4400.5 for the amount-in-words routine.
		SLDO12 = Val(TOTAL)


		' Runs the number-to-words routine at 12170, which ends with GoTo 2486, so the words,
		' seals and certification string are printed after it.
		GoTo 12170
2486:
		' CADSAT holds the amount in words assembled at 12510.
		PrintLine(7, "  " & CADSAT)

		PrintLine(7, "  Sello Digital del Emisor:")

		' Only pieces longer than one character are printed, so a short seal leaves no blank
		' lines.
		If Len(CS11111) > 1 Then
			PrintLine(7, "  " & CS11111)
		End If
		If Len(CS12222) > 1 Then
			PrintLine(7, "  " & CS12222)
		End If
		If Len(CS13333) > 1 Then
			PrintLine(7, "  " & CS13333)
		End If
		If Len(CS14444) > 1 Then
			PrintLine(7, "  " & CS14444)
		End If
		If Len(CS15555) > 1 Then
			PrintLine(7, "  " & CS15555)
		End If
		PrintLine(7, "  ")

		PrintLine(7, "  Sello Digital del SAT:")
		If Len(CS11) > 1 Then
			PrintLine(7, "  " & CS11)
		End If
		If Len(CS12) > 1 Then
			PrintLine(7, "  " & CS12)
		End If
		If Len(CS13) > 1 Then
			PrintLine(7, "  " & CS13)
		End If
		If Len(CS14) > 1 Then
			PrintLine(7, "  " & CS14)
		End If
		If Len(CS15) > 1 Then
			PrintLine(7, "  " & CS15)
		End If

		PrintLine(7, "  ")
		PrintLine(7, "  Cadena original del Complemento de Certificacion del SAT:")

		' The certification string is "||", then the stamp Version, UUID, stamping date, provider
		' RFC, issuer seal and SAT certificate number separated by "|", closed by "||". It is
		' split like the seals but into six pieces, 1-80 through 321-400 plus everything past 400.
		CADSAT22 = "||" & Trim(SERIE) & "|" & Trim(VERSIONSAT) & "|" & Trim(FechaydeHoraCertifica) & "|" & Trim(RfcProvCertif) & "|" & Trim(SelloDigitalCFD) & "|" & Trim(NoCertificadoSAT) & "||"

		If Len(CADSAT22) > 1 Then
			CADSAT22A1 = Strings.Left(CADSAT22, 80)
		End If
		If Len(CADSAT22) > 80 Then
			CADSAT22A2 = Mid(CADSAT22, 81, 80)
		End If
		If Len(CADSAT22) > 160 Then
			CADSAT22A3 = Mid(CADSAT22, 161, 80)
		End If
		If Len(CADSAT22) > 240 Then
			CADSAT22A4 = Mid(CADSAT22, 241, 80)
		End If
		If Len(CADSAT22) > 320 Then
			CADSAT22A5 = Mid(CADSAT22, 321, 80)
		End If
		If Len(CADSAT22) > 400 Then
			CADSAT22A6 = Strings.Right(CADSAT22, Len(CADSAT22) - 400)
		End If
		If Len(CADSAT22A1) > 1 Then
			PrintLine(7, "  " & CADSAT22A1)
		End If

		If Len(CADSAT22A2) > 1 Then
			PrintLine(7, "  " & CADSAT22A2)
		End If
		If Len(CADSAT22A3) > 1 Then
			PrintLine(7, "  " & CADSAT22A3)
		End If
		If Len(CADSAT22A4) > 1 Then
			PrintLine(7, "  " & CADSAT22A4)
		End If
		If Len(CADSAT22A5) > 1 Then
			PrintLine(7, "  " & CADSAT22A5)
		End If
		If Len(CADSAT22A6) > 1 Then
			PrintLine(7, "  " & CADSAT22A6)
		End If
		PrintLine(7, " ")
		PrintLine(7, " ")
		PrintLine(7, "          Este documento es una representación impresa de un CFDI.")
		' All files, including file 7, are closed before cfdi1.txt is reopened for input.
		' InputString with LOF reads the whole file into RichTextBox1 in one call.
		FileClose()
		FileOpen(1, CurDir() & "\cfdi1.txt", OpenMode.Input)
		RichTextBox1.Text = InputString(1, LOF(1))
		FileClose()
		RichTextBox1.Focus()
		FileClose()
		' Skips over the number-to-words routine to the cleanup at 7000.
		GoTo 7000
12170:
12180:
		' Amount in words. The total becomes a count of cents, so 4400.5 gives " 440050" from Str.
		CantLetra = Str((SLDO12 + Pasa) * 100)
12190:
		CantEntera = Int(Val(CantLetra))
12200:
		CantLetra = Str(CantEntera)
		' Str leaves a leading position for the sign, and Right with Len - 1 drops it. The digits
		' are then left-padded with zeros to 11 characters, so " 440050" becomes "00000440050".
		' Totals of a billion pesos or more lose their leading digits here.
		CantLetra = Strings.Right("0000000000" & Strings.Right(CantLetra, Len(CantLetra) - 1), 11)
12210:
		' The last two characters are the centavos ("50" in the example), and the remaining nine
		' digits are the pesos, "000004400".
		cadena22 = Strings.Right(CantLetra, 2)
		CantLetra = Strings.Left(CantLetra, Len(CantLetra) - 2)
12220:
		PosCifra = 9
12230:
		' Digits are stored right to left: A1(1) is the units digit of the pesos, A1(2) the tens
		' and A1(3) the hundreds. A1(4) to A1(6) hold the same for thousands and A1(7) to A1(9)
		' for millions. For "000004400" this gives A1(3) = 4, A1(4) = 4 and "0" everywhere else.
		For h0 = 1 To 9
12240:
			A1(h0) = Mid(CantLetra, PosCifra, 1)
			PosCifra = PosCifra - 1
12250:
		Next
12260:
		' U and the three Pos variables point at one three-digit group. The passes go units (U =
		' 1), thousands (U = 2), then millions (U = 3), and 12360 starts the first one.
		PosUnidad = 1
		PosDecena = 2
		PosCentena = 3
		GoTo 12360
12270:
		R1 = Val(A1(PosUnidad))
		R2 = Val(A1(PosDecena))
		R3 = Val(A1(PosCentena))
12280:
		' A tens digit of 1 means 10 to 19, which have their own words at 12880, so the units word
		' is skipped and control goes straight to the tens step.
		If A1(PosDecena) = "1" And A1(PosUnidad) >= "0" And A1(PosUnidad) <= "9" Then GoTo 12300
12290:
		' The units word is looked up at 12530, which also sets CES and CEROS for the following
		' steps and returns to 12291.
		DigUnidad = A1(PosUnidad)
		GoTo 12530
12291:
		' Conector1 joins tens and units in the lowest group: " Y " when the units digit is not
		' zero, empty otherwise.
		Conector1 = CEROS
12300:
		' The tens word is looked up at 12650, which returns to 12310.
		DigDecena = A1(PosDecena)
		GoTo 12650
12310:
		If A1(PosDecena) = "1" And A1(PosUnidad) >= "0" And A1(PosUnidad) <= "9" Then
		Else
			GoTo 12320
		End If
12311:
		' Teens: both digits are combined, for example "15", and looked up at 12880, which also
		' clears the units word.
		DigDiez = A1(PosDecena) & A1(PosUnidad)
		GoTo 12880
12312:
		Conector2 = CEROS
		GoTo 12330
12320:
		' Conector2 takes the value CEROS got in the tens step: " Y " for tens 3 to 9, and empty
		' for tens 0 or 2, since twenty is written joined to its units.
		Conector2 = CEROS
12330:
		' The hundreds word is looked up at 12760, which returns to 12331 and then dispatches on
		' U.
		DigCentena = A1(PosCentena)
		GoTo 12760
12331:
		Conector3 = CEROS
12340:
12350:
		' U picks where this group's words are assembled: 12370 for units, 12420 for thousands,
		' 12480 for millions.
		If U = 1 Then GoTo 12370
		If U = 2 Then GoTo 12420
		If U = 3 Then GoTo 12480
12360:
		U = 1
		GoTo 12270
12370:
		' No " Y " is placed in the units group when its tens digit is zero or the tens word is
		' VEINTI. So 45 gives " CUARENTA Y CINCO" and 21 gives " VEINTIUN".
		If A1(PosDecena) = "0" Then Conector1 = ""
12380:
		If Strings.Right(RCLDecena, 1) = "I" Then Conector1 = ""
12390:
		FINCA = RCLCentena & " " & RCLDecena & Conector1 & RCLUnidad
12400:
		' Moves to the thousands group, A1(4) to A1(6).
		PosUnidad = 4
		PosDecena = 5
		PosCentena = 6
12410:
		U = 2
		GoTo 12270
12420:
		' MIL is added only when the thousands group has a non-zero digit, so 4400 gives " CUATRO
		' MIL " while 400 leaves only blanks for this group.
		If A1(PosUnidad) = "0" And A1(PosDecena) = "0" And A1(PosCentena) = "0" Then
			MIL = ""
		Else
			MIL = "MIL "
		End If
12430:
		' For thousands, the joiner from the tens step is dropped when the units digit is zero or
		' the tens word is VEINTI, so 40 thousand reads CUARENTA and not CUARENTA Y.
		If A1(PosUnidad) = "0" Then Conector2 = ""
12440:
		If Strings.Right(RCLDecena, 1) = "I" Then Conector2 = ""
12450:
		MILESCIEN = RCLCentena & " " & RCLDecena & Conector2 & RCLUnidad & " " & MIL
12460:
		PosUnidad = 7
		PosDecena = 8
		PosCentena = 9
12470:
		U = 3
		GoTo 12270
12480:
		' MILLONES for any non-zero millions group, changed to the singular MILLON when the group
		' is exactly 001.
		If A1(PosUnidad) = "0" And A1(PosDecena) = "0" And A1(PosCentena) = "0" Then
			MILLON = ""
		Else
			MILLON = "MILLONES "
		End If
12490:
		If A1(PosUnidad) = "1" And A1(PosDecena) = "0" And A1(PosCentena) = "0" Then MILLON = "MILLON "
12500:
		If A1(PosUnidad) = "0" Then Conector2 = ""
		If Strings.Right(RCLDecena, 1) = "I" Then Conector2 = ""
12510:
		CADSAT = RCLCentena & " " & RCLDecena & Conector2 & RCLUnidad & " " & MILLON
		' The phrase is millions, thousands and units words, then PESOS and the centavos as nn/100
		' M.N. Traced for 4400.50 it reads " ( SON:    CUATRO MIL CUATROCIENTOS  PESOS 50/100
		' M.N.)"; the empty groups leave the extra spaces.
		CADSAT = " ( SON: " & CADSAT & MILESCIEN & FINCA & " PESOS " & cadena22 & "/100 M.N.)"
12520:
		' Returns to 2486 to print the phrase and the rest of the receipt.
		GoTo 2486
12530:
12540:
		If DigUnidad = "1" Then RCLUnidad = "UN"
12550:
		If DigUnidad = "2" Then RCLUnidad = "DOS"
12560:
		If DigUnidad = "3" Then RCLUnidad = "TRES"
12570:
		If DigUnidad = "4" Then RCLUnidad = "CUATRO"
12580:
		If DigUnidad = "5" Then RCLUnidad = "CINCO"
12590:
		If DigUnidad = "6" Then RCLUnidad = "SEIS"
12600:
		If DigUnidad = "7" Then RCLUnidad = "SIETE"
12610:
		If DigUnidad = "8" Then RCLUnidad = "OCHO"
12620:
		If DigUnidad = "9" Then RCLUnidad = "NUEVE"
12630:
		If DigUnidad = "0" Then
			RCLUnidad = ""
			CEROS = ""
			CES = "E"
		Else
			CES = "I"
			CEROS = " Y "
		End If
12640:
		GoTo 12291
12650:
		If DigDecena = "1" Then RCLDecena = "DIEZ"
12660:
		' Twenty is written as one word with its units, as in VEINTIDOS, so its joiner is cleared.
		If DigDecena = "2" Then RCLDecena = "VEINT" & CES : CEROS = ""
12670:
		If DigDecena = "3" Then RCLDecena = "TREINTA"
12680:
		If DigDecena = "4" Then RCLDecena = "CUARENTA"
12690:
		If DigDecena = "5" Then RCLDecena = "CINCUENTA"
12700:
		If DigDecena = "6" Then RCLDecena = "SESENTA"
12710:
		If DigDecena = "7" Then RCLDecena = "SETENTA"
12720:
		If DigDecena = "8" Then RCLDecena = "OCHENTA"
12730:
		If DigDecena = "9" Then RCLDecena = "NOVENTA"
12740:
		If DigDecena = "0" Then
			RCLDecena = ""
			CEROS = ""
		Else
			CEROS = " Y "
		End If
12750:
		GoTo 12310
12760:
		' CIEN stands alone for an exact hundred in the group, and CIENTO is used when tens or
		' units follow: 100 gives CIEN, 101 gives CIENTO UN.
		If A1(PosUnidad) = "0" And A1(PosDecena) = "0" Then
			CIENTO = ""
		Else
			CIENTO = "TO"
		End If
12770:
		If DigCentena = "1" Then RCLCentena = "CIEN" & CIENTO
12780:
		If DigCentena = "2" Then RCLCentena = "DOSCIENTOS"
12790:
		If DigCentena = "3" Then RCLCentena = "TRESCIENTOS"
12800:
		If DigCentena = "4" Then RCLCentena = "CUATROCIENTOS"
12810:
		If DigCentena = "5" Then RCLCentena = "QUINIENTOS"
12820:
		If DigCentena = "6" Then RCLCentena = "SEISCIENTOS"
12830:
		If DigCentena = "7" Then RCLCentena = "SETECIENTOS"
12840:
		If DigCentena = "8" Then RCLCentena = "OCHOCIENTOS"
12850:
		If DigCentena = "9" Then RCLCentena = "NOVECIENTOS"
12860:
		If DigCentena = "0" Then
			RCLCentena = ""
			CEROS = ""
		Else
			CEROS = " Y"
		End If
12870:
		GoTo 12331
12880:
		' Ten to nineteen replace both the tens and the units word: "15" sets RCLDecena to QUINCE
		' and RCLUnidad to empty.
		If DigDiez = "10" Then
			RCLUnidad = ""
			RCLDecena = "DIEZ"
		End If
12890:
		If DigDiez = "11" Then
			RCLUnidad = ""
			RCLDecena = "ONCE"
		End If
12900:
		If DigDiez = "12" Then
			RCLUnidad = ""
			RCLDecena = "DOCE"
		End If
12910:
		If DigDiez = "13" Then
			RCLUnidad = ""
			RCLDecena = "TRECE"
		End If
12920:
		If DigDiez = "14" Then
			RCLUnidad = ""
			RCLDecena = "CATORCE"
		End If
12930:
		If DigDiez = "15" Then
			RCLUnidad = ""
			RCLDecena = "QUINCE"
		End If
12940:
		If DigDiez = "16" Then
			RCLUnidad = ""
			RCLDecena = "DIECISEIS"
		End If
12950:
		If DigDiez = "17" Then
			RCLUnidad = ""
			RCLDecena = "DIECISIETE"
		End If
12960:
		If DigDiez = "18" Then
			RCLUnidad = ""
			RCLDecena = "DIECIOCHO"
		End If
12970:
		If DigDiez = "19" Then
			RCLUnidad = ""
			RCLDecena = "DIECINUEVE"
		End If
12980:
		' No joiner follows a teen word.
		CEROS = ""
12990:
		GoTo 12312
7000:
		' Removes this company's duro761 marker so the next run of Command1_Click does not wait at
		' label 1. 11112 is the exit used after the busy message.
		If Dir(La400.Text & "duro761" & prop & ".txt") <> "" Then Kill(La400.Text & "duro761" & prop & ".txt")
11112:
	End Sub

	''' <summary>
	''' Produces the PDF receipt. It repeats the lock probe, XML extraction and number-to-words
	''' steps of Command1_Click with its own marker, duro762, and writes each line as a 108-byte
	''' record in cfdi2.txt. It then builds the QR image and copies the records into a PDF named
	''' after the XML file. The labels follow the same scheme: 12170 spells the total, 2486 writes
	''' the seals, and 7000 closes files and removes the marker.
	''' </summary>
	Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
		On Error GoTo 7000
		Dim prop As String
		Dim al As Double
		Dim texterrorred0 As String
		Dim text As String
		Dim VERSIONSAT As String
		Dim NoCertificadoSAT As String
		Dim FechaydeHoraCertifica As String
		Dim SelloDigitalSAT As String
		Dim SelloDigitalCFD As String
		Dim SERIE As String
		Dim RfcProvCertif As String
		Dim EmisorRFC As String
		Dim EmisorNombre As String
		Dim Expedidoen As String
		Dim EmisorRegimenFiscal As String
		Dim MetodoPago As String
		Dim TipoDeComprobante As String
		Dim NumCtaPago As String
		Dim FechaExpedicion As String
		Dim Serie1 As String
		Dim NumeroSerie As String
		Dim Folio As String
		Dim NoCertificado As String
		Dim Moneda1 As String
		Dim ReceptorNombre As String
		Dim receptorrfc As String
		Dim DomFiscRec As String
		Dim Regimen As String
		Dim UsoCFDI As String
		Dim TipoDeCambio As Object
		Dim TipoCambio As String
		Dim Satformapago As String
		Dim LugarExp1 As String
		Dim LugarExp2 As String
		Dim E1 As String
		Dim RCLNumEmpleado As String
		Dim RegimenPatronal As String
		Dim ReggistroIMSS As String
		Dim RCLFechaPago As String
		Dim RCLFechaInicialPago As String
		Dim RCLFechaFinalPago As String
		Dim RCLNumDiasPagados As String
		Dim RCLCurp As String
		Dim RCLPuesto As String
		Dim RCLDepartamento As String
		Dim RCLBanco As String
		Dim RCLCuentaBancaria As String
		Dim RCLAntiguedad As String
		Dim RCLFechaInicioRelLabora As String
		Dim RCLSalarioDiarioIntegrado As String
		Dim RCLSalarioBaseCotApor As String
		Dim RCLRiesgoPuesto As String
		Dim RCLPeriodicidadPago As String
		Dim RCLTipoJornada As String
		Dim RCLTipoCotrato As String
		Dim RCLEntidadFederativa As String
		Dim RCLSindicalizado As String
		Dim RCLTipoRegimen As String
		Dim RegimenLiteral As String
		Dim Importe1 As String
		Dim Importe2 As String
		Dim Importe11 As Double
		Dim Importe22 As String
		Dim TOTDPER As Double
		Dim TOTDDED As Double
		Dim TOTDOTROS As Double
		Dim TOTDISMINUCION As Double
		Dim CFPagado As String
		Dim SubsidioCausado As String
		Dim SUBTOTAL As String
		Dim descuentos As String
		Dim TOTALimpuestosTrasladados As String
		Dim TOTAL As String
		Dim SLDO12 As Double
		Dim Pasa As Double
		Dim CS11 As String
		Dim CS12 As String
		Dim CS13 As String
		Dim CS14 As String
		Dim CS15 As String
		Dim CS11111 As String
		Dim CS12222 As String
		Dim CS13333 As String
		Dim CS14444 As String
		Dim CS15555 As String
		Dim CADSAT As String
		Dim CADSAT22 As String
		Dim CADSAT22A1 As String
		Dim CADSAT22A2 As String
		Dim CADSAT22A3 As String
		Dim CADSAT22A4 As String
		Dim CADSAT22A5 As String
		Dim CADSAT22A6 As String
		Dim texto0 As String
		Dim CADENAA As String
		Dim BALDOR As String
		Dim A3 As String
		Dim pase00 As String
		Dim x As Object
		Dim y As Object
		Dim h As Object
		Dim Renglon As Double
		Dim CantLetra As String
		Dim CantEntera As Double
		Dim cadena22 As String
		Dim PosCifra As Object
		Dim h0 As Object
		Dim PosUnidad As Object
		Dim PosDecena As Object
		Dim PosCentena As Object
		Dim U As Object
		Dim R1 As Object
		Dim R2 As Object
		Dim R3 As Object
		Dim DigUnidad As String
		Dim DigDecena As String
		Dim DigCentena As String
		Dim DigDiez As String
		Dim RCLUnidad As String
		Dim RCLDecena As String
		Dim RCLCentena As String
		Dim CES As String
		Dim CEROS As String
		Dim Conector1 As String
		Dim Conector2 As String
		Dim Conector3 As String
		Dim CIENTO As String
		Dim MIL As String
		Dim MILLON As String
		Dim MILESCIEN As String
		Dim FINCA As String
		Dim A1(20) As String
		Dim campos(10) As String

		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, prop)
		FileClose(1)
		On Error GoTo 11111

		texterrorred0 = New String(Chr(32), 5)
		texterrorred0 = "Error"
		' Same five-round errorred probe as in Command1_Click; a failure goes to 11111 and leaves
		' before the marker is created.
		For al = 1 To 5
			FileOpen(1, La400.Text & "errorred" & prop & ".txt", OpenMode.Random, , , 5)
			FilePut(1, texterrorred0, 1, True)
			FileClose(1)
			FileOpen(1, La400.Text & "errorred1" & prop & ".txt", OpenMode.Random, , , 5)
			FilePut(1, texterrorred0, 1, True)
			FileClose(1)
			Kill(La400.Text & "errorred" & prop & ".txt")
			Rename(La400.Text & "errorred1" & prop & ".txt", La400.Text & "errorred" & prop & ".txt")
		Next
		FileClose()
		GoTo 1
11111:
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		GoTo 11112
1:
		' Waits on this procedure's own marker. It is separate from the text version's duro761, so
		' the two buttons do not wait on each other.
		If Dir(La400.Text & "duro762" & prop & ".txt") <> "" Then GoTo 1
		FileOpen(1, La400.Text & "duro762" & prop & ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)

		text = New String(Chr(32), 108)

		If Trim(Me.Text1.Text) = "" Then MsgBox("ARCHIVO NO ENCONTRADO") : GoTo 7000


		' Open, close, Kill and reopen start cfdi2.txt empty. The first open creates the file when
		' it does not exist yet, so Kill has something to delete even on a first run.
		FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)
		FileClose(8)
		Kill(CurDir() & "\cfdi2.txt")
		FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)

		' x is the next record number; each FilePut writes one line at record x, and x then
		' advances.
		x = 1

		Dim xml As New MSXML2.DOMDocument
		Dim T As MSXML2.IXMLDOMNode, K As MSXML2.IXMLDOMNode
		Dim doc As New MSXML2.DOMDocument
		Dim X1 As MSXML2.IXMLDOMNode
		Dim doc2 As New MSXML2.DOMDocument
		Dim X2 As MSXML2.IXMLDOMNode
		Dim doc4 As New MSXML2.DOMDocument
		Dim X4 As MSXML2.IXMLDOMNode
		Dim doc5 As New MSXML2.DOMDocument
		Dim X5 As MSXML2.IXMLDOMNode
		Dim doc6 As New MSXML2.DOMDocument

		xml.resolveExternals = False
		If Not xml.Load(Trim(Me.Text1.Text)) Then MsgBox("ARCHIVO NO ENCONTRADO") : GoTo 7000

		VERSIONSAT = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@UUID").text
		NoCertificadoSAT = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@NoCertificadoSAT").text
		FechaydeHoraCertifica = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@FechaTimbrado").text
		SelloDigitalSAT = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloSAT").text
		SelloDigitalCFD = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@SelloCFD").text
		SERIE = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@Version").text

		RfcProvCertif = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/tfd:TimbreFiscalDigital/@RfcProvCertif").text

		EmisorRFC = xml.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Rfc").text
		EmisorNombre = xml.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@Nombre").text
		Expedidoen = xml.selectSingleNode("cfdi:Comprobante/@LugarExpedicion").text
		EmisorRegimenFiscal = xml.selectSingleNode("cfdi:Comprobante/cfdi:Emisor/@RegimenFiscal").text
		MetodoPago = xml.selectSingleNode("cfdi:Comprobante/@MetodoPago").text
		TipoDeComprobante = xml.selectSingleNode("cfdi:Comprobante/@TipoDeComprobante").text

		T = xml.selectSingleNode("cfdi:Comprobante/@NumCtaPago")
		If T Is Nothing Then
			NumCtaPago = ""
		Else
			NumCtaPago = T.text
		End If

		FechaExpedicion = xml.selectSingleNode("cfdi:Comprobante/@Fecha").text

		T = xml.selectSingleNode("cfdi:Comprobante/@Serie")
		If T Is Nothing Then
			Serie1 = ""
		Else
			Serie1 = T.text
		End If

		T = xml.selectSingleNode("cfdi:Comprobante/cfdi:Complemento/nomina12:Nomina/nomina12:Emisor/@Curp")
		If T Is Nothing Then
			NumeroSerie = ""
		Else
			NumeroSerie = T.text
		End If

		Folio = xml.selectSingleNode("cfdi:Comprobante/@Folio").text

		NoCertificado = xml.selectSingleNode("cfdi:Comprobante/@NoCertificado").text
		Moneda1 = xml.selectSingleNode("cfdi:Comprobante/@Moneda").text

		ReceptorNombre = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Nombre").text
		receptorrfc = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@Rfc").text

		T = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@DomicilioFiscalReceptor")
		If T Is Nothing Then
			DomFiscRec = ""
		Else
			DomFiscRec = T.text
		End If

		T = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@RegimenFiscalReceptor")
		If T Is Nothing Then
			Regimen = ""
		Else
			Regimen = T.text
		End If

		UsoCFDI = xml.selectSingleNode("cfdi:Comprobante/cfdi:Receptor/@UsoCFDI").text
		TipoDeCambio = 1

		' Every line is forced to exactly 108 characters before FilePut, matching the record
		' length file 8 was opened with. The fixed-length flag stores it without a length prefix,
		' so each record reads back as one line.
		text = Strings.Left("Emisor:" & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Strings.Right(Space(13) & Trim(EmisorRFC), 13) & Space(48) & "Comprobante Fiscal Digital a Traves de Internet" & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		' The issuer name is cut to 76 characters here rather than 80 as in the text version,
		' which moves the RECIBO DE NOMINA title four columns left.
		text = Strings.Left(Strings.Left(Trim(EmisorNombre) & Space(80), 76) & "RECIBO DE NOMINA" & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Strings.Left(NumeroSerie & Space(60), 60) & " Folio Fiscal" & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Strings.Left("Regimen Fiscal: " & EmisorRegimenFiscal & Space(60), 60) & " " & VERSIONSAT & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Strings.Left("Lugar de Expedicion:" & Trim(Expedidoen) & " " & Trim(LugarExp1) & " " & Trim(LugarExp2) & " " & Trim(E1) & Space(60), 60) & " No serie de certificado sello digital del SAT" & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Space(60) & " " & NoCertificadoSAT & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Space(60) & " RfcProvCertif " & RfcProvCertif & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Strings.Left(Space(60), 60) & " Fecha y Hora de Certificacion" & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Strings.Left("Forma de Pago : " & Satformapago & Space(60), 60) & " " & FechaydeHoraCertifica & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(Strings.Left("Metodo de Pago : " & MetodoPago & Space(60), 60) & " TipoDeComprobante " & TipoDeComprobante & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		' A blank record stands where Command1_Click prints a dashed rule.
		text = New String(Chr(32), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "FECHA EXPEDICION    SERIE      FOLIO  NUMERO CERTIFICADO SELLO DIGITAL EMISOR  MONEDA  TIPO CAMBIO"
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = FechaExpedicion & " " & Strings.Left(Serie1 & Space(10), 10) & " " & Strings.Left(Folio & Space(6), 6) & " " & NoCertificado & Space(23) & Moneda1 & "          " & TipoCambio
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "Receptor: " & receptorrfc
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "          " & ReceptorNombre
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "UsoCFDI   " & UsoCFDI & " DomicilioFiscalReceptor   " & DomFiscRec & " RegimenFiscalReceptor   " & Regimen
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1


		' Same per-complement extraction as Command1_Click; only the output goes to records
		' instead of PrintLine.
		For Each K In xml.getElementsByTagName("nomina12:Nomina")
			doc.loadXML(K.xml)

			RCLNumEmpleado = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumEmpleado").text

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Emisor/@RegistroPatronal")
			If T Is Nothing Then
				RegimenPatronal = ""
			Else
				RegimenPatronal = T.text
			End If
			If Trim(RegimenPatronal) = "" Then RegimenPatronal = Space(11)

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@NumSeguridadSocial")
			If T Is Nothing Then
				ReggistroIMSS = ""
			Else
				ReggistroIMSS = T.text
			End If
			If Trim(ReggistroIMSS) = "" Then ReggistroIMSS = Space(11)

			RCLFechaPago = doc.selectSingleNode("nomina12:Nomina/@FechaPago").text
			RCLFechaInicialPago = doc.selectSingleNode("nomina12:Nomina/@FechaInicialPago").text
			RCLFechaFinalPago = doc.selectSingleNode("nomina12:Nomina/@FechaFinalPago").text
			RCLNumDiasPagados = doc.selectSingleNode("nomina12:Nomina/@NumDiasPagados").text

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Curp")
			If T Is Nothing Then
				RCLCurp = ""
			Else
				RCLCurp = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Puesto")
			If T Is Nothing Then
				RCLPuesto = ""
			Else
				RCLPuesto = T.text
			End If

			RCLDepartamento = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Departamento").text

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Banco")
			If T Is Nothing Then
				RCLBanco = ""
			Else
				RCLBanco = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@CuentaBancaria")
			If T Is Nothing Then
				RCLCuentaBancaria = ""
			Else
				RCLCuentaBancaria = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Antigüedad")
			If T Is Nothing Then
				RCLAntiguedad = ""
			Else
				RCLAntiguedad = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@FechaInicioRelLaboral")
			If T Is Nothing Then
				RCLFechaInicioRelLabora = ""
			Else
				RCLFechaInicioRelLabora = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioDiarioIntegrado")
			If T Is Nothing Then
				RCLSalarioDiarioIntegrado = ""
			Else
				RCLSalarioDiarioIntegrado = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@SalarioBaseCotApor")
			If T Is Nothing Then
				RCLSalarioBaseCotApor = ""
			Else
				RCLSalarioBaseCotApor = T.text
			End If

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@RiesgoPuesto")
			If T Is Nothing Then
				RCLRiesgoPuesto = ""
			Else
				RCLRiesgoPuesto = T.text
			End If

			RCLPeriodicidadPago = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@PeriodicidadPago").text
			RCLTipoJornada = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoJornada").text
			RCLTipoCotrato = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoContrato").text

			If RCLPeriodicidadPago = "02" Then RCLPeriodicidadPago = "Semanal"
			If RCLPeriodicidadPago = "03" Then RCLPeriodicidadPago = "Catorcenal"
			If RCLPeriodicidadPago = "04" Then RCLPeriodicidadPago = "Quincenal"
			If RCLPeriodicidadPago = "05" Then RCLPeriodicidadPago = "Mensual"

			If RCLTipoCotrato = "01" Then RCLTipoCotrato = "Contrato de trabajo por tiempo indeterminado"
			If RCLTipoCotrato = "02" Then RCLTipoCotrato = "Contrato de trabajo para obra determinada"
			If RCLTipoCotrato = "03" Then RCLTipoCotrato = "Contrato de trabajo por tiempo determinado"
			If RCLTipoCotrato = "04" Then RCLTipoCotrato = "Contrato de trabajo por temporada"
			If RCLTipoCotrato = "05" Then RCLTipoCotrato = "Contrato de trabajo sujeto a prueba"

			If RCLTipoJornada = "01" Then RCLTipoJornada = "Diurna"
			If RCLTipoJornada = "02" Then RCLTipoJornada = "Nocturna"
			If RCLTipoJornada = "03" Then RCLTipoJornada = "Mixta"
			If RCLTipoJornada = "04" Then RCLTipoJornada = "Por hora"
			If RCLTipoJornada = "05" Then RCLTipoJornada = "Reducida"
			If RCLTipoJornada = "06" Then RCLTipoJornada = "Continuada"
			If RCLTipoJornada = "07" Then RCLTipoJornada = "Partida"
			If RCLTipoJornada = "08" Then RCLTipoJornada = "Por turnos"

			RCLEntidadFederativa = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@ClaveEntFed").text
			RCLSindicalizado = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@Sindicalizado").text

			RCLTipoRegimen = doc.selectSingleNode("nomina12:Nomina/nomina12:Receptor/@TipoRegimen").text

			If RCLTipoRegimen = "01" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "02" Then RegimenLiteral = "Sueldos"
			If RCLTipoRegimen = "03" Then RegimenLiteral = "Jubilados"
			If RCLTipoRegimen = "04" Then RegimenLiteral = "Pensionados"
			If RCLTipoRegimen = "05" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "06" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "07" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "08" Then RegimenLiteral = "Asimilados"
			If RCLTipoRegimen = "09" Then RegimenLiteral = "Asimilados"

			text = New String(Chr(45), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = "NUM.EMP REG.PATRONAL   REG.IMSS     F.PAGO     F.INICAL    F.FINAL    DIAS PAG     CURP           EntFed"
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = RCLNumEmpleado & "    " & RegimenPatronal & "  " & ReggistroIMSS & "  " & RCLFechaPago & "  " & RCLFechaInicialPago & "  " & RCLFechaFinalPago & "    " & RCLNumDiasPagados & "  " & RCLCurp & "  " & RCLEntidadFederativa
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = New String(Chr(32), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = "Departamento=" & RCLDepartamento & " CuentaBancaria=" & RCLCuentaBancaria & " Banco=" & RCLBanco & " Puesto=" & RCLPuesto
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = "TipoRegimen=" & RegimenLiteral & " TipoContrato=" & RCLTipoCotrato & " TipoJornada=" & RCLTipoJornada
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = "PeriodicidadPago=" & RCLPeriodicidadPago & " RiesgoPuesto=" & RCLRiesgoPuesto & " FechaInicioRelLaboral=" & RCLFechaInicioRelLabora
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = "Antiguedad=" & RCLAntiguedad & " SalarioBaseCotApor=" & RCLSalarioBaseCotApor & " SalarioDiarioIntegrado=" & RCLSalarioDiarioIntegrado & " Sindicalizado=" & RCLSindicalizado
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			text = "Percepciones: TIPO         CLAVE       CONCEPTO            IMPORTE GRAVADO IMPORTE EXENTO"
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			For Each X1 In doc.getElementsByTagName("nomina12:Percepcion")
				doc2.loadXML(X1.xml)
				campos(0) = doc2.selectSingleNode("nomina12:Percepcion/@TipoPercepcion").text
				campos(1) = doc2.selectSingleNode("nomina12:Percepcion/@Clave").text
				campos(2) = doc2.selectSingleNode("nomina12:Percepcion/@Concepto").text

				campos(3) = doc2.selectSingleNode("nomina12:Percepcion/@ImporteGravado").text
				campos(4) = doc2.selectSingleNode("nomina12:Percepcion/@ImporteExento").text

				Importe11 = Val(campos(3))
				NUMEROS(Importe22, Importe11, 11)
				Importe1 = Importe22
				Importe11 = Val(campos(4))
				NUMEROS(Importe22, Importe11, 11)
				Importe2 = Importe22

				TOTDPER = TOTDPER + Val(campos(3)) + Val(campos(4))

				text = Space(13) & Strings.Right("    " & campos(0), 4) & " " & Strings.Right(Space(12) & campos(1), 12) & "         " & Strings.Left(campos(2) & Space(23), 23) & " " & Importe1 & "    " & Importe2
				text = Strings.Left(text & Space(108), 108)
				FilePut(8, text, x, True)
				x = x + 1
			Next

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/nomina12:Deduccion/@TipoDeduccion")
			If T Is Nothing Then GoTo 15

20:
			text = "Deducciones:  TIPO         CLAVE       CONCEPTO                    IMPORTE"
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			For Each X2 In doc.getElementsByTagName("nomina12:Deduccion")
				doc4.loadXML(X2.xml)
				campos(0) = doc4.selectSingleNode("nomina12:Deduccion/@TipoDeduccion").text
				campos(1) = doc4.selectSingleNode("nomina12:Deduccion/@Clave").text
				campos(2) = doc4.selectSingleNode("nomina12:Deduccion/@Concepto").text

				campos(3) = doc4.selectSingleNode("nomina12:Deduccion/@Importe").text
				campos(4) = "0"
				Importe11 = Val(campos(3))
				NUMEROS(Importe22, Importe11, 11)
				Importe1 = Importe22
				Importe11 = Val(campos(4))
				NUMEROS(Importe22, Importe11, 11)
				Importe2 = Importe22

				TOTDDED = TOTDDED + Val(campos(3)) + Val(campos(4))

				text = Space(13) & Strings.Right("    " & campos(0), 4) & " " & Strings.Right(Space(12) & campos(1), 12) & "         " & Strings.Left(campos(2) & Space(23), 23) & " " & Importe1
				text = Strings.Left(text & Space(108), 108)
				FilePut(8, text, x, True)
				x = x + 1
			Next
15:
			T = doc.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/@TipoOtroPago")
			If T Is Nothing Then GoTo 100
50:
			text = "Otros Pagos : TIPO         CLAVE       CONCEPTO                    IMPORTE"
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			For Each X4 In doc.getElementsByTagName("nomina12:OtroPago")
				doc5.loadXML(X4.xml)
				campos(0) = doc5.selectSingleNode("nomina12:OtroPago/@TipoOtroPago").text
				campos(1) = doc5.selectSingleNode("nomina12:OtroPago/@Clave").text
				campos(2) = doc5.selectSingleNode("nomina12:OtroPago/@Concepto").text

				campos(3) = doc5.selectSingleNode("nomina12:OtroPago/@Importe").text
				campos(4) = "0"
				Importe11 = Val(campos(3))
				NUMEROS(Importe22, Importe11, 11)
				Importe1 = Importe22

				TOTDOTROS = TOTDOTROS + Val(campos(3))

				text = Space(13) & Strings.Right("    " & campos(0), 4) & " " & Strings.Right(Space(12) & campos(1), 12) & "         " & Strings.Left(campos(2) & Space(23), 23) & " " & Importe1
				text = Strings.Left(text & Space(108), 108)
				FilePut(8, text, x, True)
				x = x + 1
			Next

100:
105:
110:
			Importe11 = TOTDPER + TOTDOTROS - (TOTDDED + TOTDISMINUCION)
			NUMEROS(Importe22, Importe11, 11)
			CFPagado = Importe22
			TOTDPER = 0
			TOTDDED = 0
			TOTDOTROS = 0
			TOTDISMINUCION = 0

			text = "NETO:" & Space(73) & CFPagado
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

			T = doc.selectSingleNode("nomina12:Nomina/nomina12:OtrosPagos/nomina12:OtroPago/nomina12:SubsidioAlEmpleo/@SubsidioCausado")
			If T Is Nothing Then GoTo 2487

			Importe11 = Val(T.text)
			NUMEROS(Importe22, Importe11, 11)
			SubsidioCausado = Importe22

			text = "Subsidio Causado:" & Space(61) & SubsidioCausado
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1

2487:
		Next

		text = New String(Chr(45), 108)
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "ClaveProdServ CANT.C.UNIDAD DESCRIPCION E IDENTIFICACION" & Space(29) & "P.UNITARIO     IMPORTE"
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = New String(Chr(45), 108)
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		For Each X5 In xml.getElementsByTagName("cfdi:Concepto")
			doc6.loadXML(X5.xml)
			campos(0) = doc6.selectSingleNode("cfdi:Concepto/@Cantidad").text
			campos(1) = doc6.selectSingleNode("cfdi:Concepto/@ClaveUnidad").text
			campos(2) = doc6.selectSingleNode("cfdi:Concepto/@Descripcion").text
			campos(3) = doc6.selectSingleNode("cfdi:Concepto/@ValorUnitario").text
			campos(4) = doc6.selectSingleNode("cfdi:Concepto/@Importe").text
			campos(5) = doc6.selectSingleNode("cfdi:Concepto/@ClaveProdServ").text

			Importe11 = Val(campos(3))
			NUMEROS(Importe22, Importe11, 11)
			Importe1 = Importe22
			Importe11 = Val(campos(4))
			NUMEROS(Importe22, Importe11, 11)
			Importe2 = Importe22

			text = Strings.Right(Space(13) & campos(5), 13) & " " & Strings.Right("    " & campos(0), 4) & " " & campos(1) & "      " & Strings.Left(campos(2) & Space(56), 56) & " " & Importe1 & " " & Importe2
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		Next


		SUBTOTAL = xml.selectSingleNode("cfdi:Comprobante/@SubTotal").text
		Importe11 = Val(SUBTOTAL)
		NUMEROS(Importe22, Importe11, 11)
		SUBTOTAL = Importe22

		T = xml.selectSingleNode("cfdi:Comprobante/@Descuento")
		If T Is Nothing Then descuentos = "        0.00" Else descuentos = T.text
		Importe11 = Val(descuentos)
		NUMEROS(Importe22, Importe11, 11)
		descuentos = Importe22

		T = doc.selectSingleNode("nomina12:Nomina/nomina12:Deducciones/@TotalImpuestosRetenidos")
		If T Is Nothing Then TOTALimpuestosTrasladados = "        0.00" Else TOTALimpuestosTrasladados = T.text
		Importe11 = Val(TOTALimpuestosTrasladados)
		NUMEROS(Importe22, Importe11, 11)
		TOTALimpuestosTrasladados = Importe22

		TOTAL = xml.selectSingleNode("cfdi:Comprobante/@Total").text
		Importe11 = Val(TOTAL)
		NUMEROS(Importe22, Importe11, 11)
		TOTAL = Importe22

		SUBTOTAL = Strings.Right(Space(12) & SUBTOTAL, 12)
		descuentos = Strings.Right(Space(12) & descuentos, 12)
		TOTALimpuestosTrasladados = Strings.Right(Space(12) & TOTALimpuestosTrasladados, 12)
		TOTAL = Strings.Right(Space(12) & TOTAL, 12)

		If Len(SelloDigitalSAT) > 1 Then CS11 = Strings.Left(SelloDigitalSAT, 80)
		If Len(SelloDigitalSAT) > 80 Then CS12 = Mid(SelloDigitalSAT, 81, 80)
		If Len(SelloDigitalSAT) > 160 Then CS13 = Mid(SelloDigitalSAT, 161, 80)
		If Len(SelloDigitalSAT) > 240 Then CS14 = Mid(SelloDigitalSAT, 241, 80)
		If Len(SelloDigitalSAT) > 320 Then CS15 = Strings.Right(SelloDigitalSAT, Len(SelloDigitalSAT) - 320)

		If Len(SelloDigitalCFD) > 1 Then CS11111 = Strings.Left(SelloDigitalCFD, 80)
		If Len(SelloDigitalCFD) > 80 Then CS12222 = Mid(SelloDigitalCFD, 81, 80)
		If Len(SelloDigitalCFD) > 160 Then CS13333 = Mid(SelloDigitalCFD, 161, 80)
		If Len(SelloDigitalCFD) > 240 Then CS14444 = Mid(SelloDigitalCFD, 241, 80)
		If Len(SelloDigitalCFD) > 320 Then CS15555 = Strings.Right(SelloDigitalCFD, Len(SelloDigitalCFD) - 320)

		text = New String(Chr(45), 108)
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Space(66) & "SubTotal:                    $" & SUBTOTAL
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "Motivo del Descuento: Descuento Nomina  " & Space(26) & "Descuento:                   $" & descuentos
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Space(66) & "Impuestos Trasladados:       $        0.00"
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left(text & Space(108), 108)
		text = Space(66) & "Total:                       $" & TOTAL
		FilePut(8, text, x, True)
		x = x + 1

		' Val of the padded total, for example "     4400.50" giving 4400.5, feeds the spelling
		' routine at 12170, which comes back to 2486.
		SLDO12 = Val(TOTAL)


		GoTo 12170
2486:
		text = "  " & CADSAT
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "  Sello Digital del Emisor:"
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "  " & CS11111
		' A seal piece is written only when it holds something other than blanks, so a seal
		' shorter than 320 characters adds no empty records.
		If Trim(CS11111) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS12222
		If Trim(CS12222) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS13333
		If Trim(CS13333) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS14444
		If Trim(CS14444) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS15555
		If Trim(CS15555) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  "
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "  Sello Digital del SAT:"
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "  " & CS11
		If Trim(CS11) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS12
		If Trim(CS12) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS13
		If Trim(CS13) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS14
		If Trim(CS14) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  " & CS15
		If Trim(CS15) <> "" Then
			text = Strings.Left(text & Space(108), 108)
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = "  "
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		text = "  Cadena original del Complemento de Certificacion del SAT:"
		text = Strings.Left(text & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		CADSAT22 = "||" & Trim(SERIE) & "|" & Trim(VERSIONSAT) & "|" & Trim(FechaydeHoraCertifica) & "|" & Trim(RfcProvCertif) & "|" & Trim(SelloDigitalCFD) & "|" & Trim(NoCertificadoSAT) & "||"
		If Len(CADSAT22) > 1 Then CADSAT22A1 = Strings.Left(CADSAT22, 80)
		If Len(CADSAT22) > 80 Then CADSAT22A2 = Mid(CADSAT22, 81, 80)
		If Len(CADSAT22) > 160 Then CADSAT22A3 = Mid(CADSAT22, 161, 80)
		If Len(CADSAT22) > 240 Then CADSAT22A4 = Mid(CADSAT22, 241, 80)
		If Len(CADSAT22) > 320 Then CADSAT22A5 = Mid(CADSAT22, 321, 80)
		If Len(CADSAT22) > 400 Then CADSAT22A6 = Strings.Right(CADSAT22, Len(CADSAT22) - 400)

		' Each certification piece is padded to 108 first, but the test that decides whether to
		' write it looks at the piece itself.
		text = Strings.Left("  " & CADSAT22A1 & Space(108), 108)
		If Trim(CADSAT22A1) <> "" Then
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = Strings.Left("  " & CADSAT22A2 & Space(108), 108)
		If Trim(CADSAT22A2) <> "" Then
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = Strings.Left("  " & CADSAT22A3 & Space(108), 108)
		If Trim(CADSAT22A3) <> "" Then
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = Strings.Left("  " & CADSAT22A4 & Space(108), 108)
		If Trim(CADSAT22A4) <> "" Then
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = Strings.Left("  " & CADSAT22A5 & Space(108), 108)
		If Trim(CADSAT22A5) <> "" Then
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = Strings.Left("  " & CADSAT22A6 & Space(108), 108)
		If Trim(CADSAT22A6) <> "" Then
			FilePut(8, text, x, True)
			x = x + 1
		End If

		text = Space(108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Space(108)
		FilePut(8, text, x, True)
		x = x + 1

		text = Strings.Left("          Este documento es una representación impresa de un CFDI." & Space(108), 108)
		FilePut(8, text, x, True)
		x = x + 1

		' Closing file 8 here lets it be reopened and read from record 1 when the PDF is drawn.
		FileClose(8)

		' The QR amount is re-derived from the padded TOTAL and formatted again by NUMEROS; it is
		' trimmed where it goes into the query text.
		texto0 = Trim(Val(TOTAL))
		Importe11 = Val(texto0)
		NUMEROS(Importe22, Importe11, 11)
		CADENAA = Importe22
		' The last eight characters of the issuer seal, from its printed pieces joined back
		' together.
		BALDOR = Strings.Right(CS11111 & CS12222 & CS13333 & CS14444 & CS15555, 8)
		' Query text for the QR code: the UUID, issuer RFC, receiver RFC, total and seal tail go
		' into the id, re, rr, tt and fe parameters.
		A3 = "https://verificacfdi.facturaelectronica.sat.gob.mx/default.aspx?id=" & VERSIONSAT & "&re=" & Trim(EmisorRFC) & "&rr=" & Trim(receptorrfc) & "&tt=" & Trim(CADENAA) & "&fe=" & BALDOR

		' QRCODE.BMP is named relative to the current directory. The PDF step further down loads
		' qrcode.jpg, so that file must exist by the time PDFImage runs.
		Call FastQRCode(A3, "QRCODE.BMP")
		ShellandWait("CREAJPG", 0)

		Dim pdf As mjwPDF
		pdf = New mjwPDF
		pdf.PDFTitle = "Test PDF Document"
		' The PDF path is the XML path with its last four characters replaced by ".pdf", so
		' "recibo.xml" becomes "recibo.pdf". This expects a four-character extension such as
		' ".xml".
		pdf.PDFFileName = Strings.Left(Trim(Me.Text1.Text), Len(Trim(Me.Text1.Text)) - 4) & ".pdf"

		pdf.PDFSetLayoutMode = mjwPDF.PDFLayoutMd.LAYOUT_DEFAULT

		pdf.PDFFormatPage = mjwPDF.PDFFormatPgStr.FORMAT_A4

		pdf.PDFOrientation = mjwPDF.PDFOrientationStr.ORIENT_PORTRAIT
		pdf.PDFSetUnit = mjwPDF.PDFUnitStr.UNIT_PT

		pdf.PDFUseOutlines = True

		pdf.PDFView = True

		pdf.PDFBeginDoc()

		' A fixed-width Courier face keeps the 108-column layout of cfdi2.txt aligned in the PDF.
		pdf.PDFSetFont(mjwPDF.PDFFontNme.FONT_COURIER, 8, mjwPDF.PDFFontStl.FONT_BOLD)

		pdf.PDFSetTextColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
		' Fixed 108-character buffer that FileGet fills with one record at a time.
		pase00 = New String(Chr(32), 108)
4120:
		FileOpen(8, CurDir() & "\cfdi2.txt", OpenMode.Random, , , 108)
		Renglon = 1
		y = 1
2020:
		' LOF / 108 is the number of records written: a 4320-byte file holds 40 lines, so the loop
		' stops after record 40.
		If Renglon > LOF(8) / 108 Then FileClose(8) : GoTo 25
2030:
		FileGet(8, pase00, Renglon, True)

		' Each line is drawn 30 points in, at y * 9.5 + 10, so y = 1 lands at 19.5 and y = 76 at
		' 732.
		pdf.PDFTextOut(pase00, 30, (y * 9.5) + 10)


		' A page takes 76 lines. The check runs after drawing, so the line with y = 76 is drawn
		' before the page ends and y restarts at 1.
		If y > 75 Then
			pdf.PDFEndPage()
			pdf.PDFNewPage()
			y = 1
		Else
			y = y + 1
		End If
2620:
		Renglon = Renglon + 1
		GoTo 2020

25:
		' The image position comes from the line count on the last page. With y = 40 after the
		' loop, h = 39 * 9.5 - 10 = 360.5, and the 100 x 100 image goes at 440, 260.5. The floor
		' of 120 keeps its vertical coordinate at 20 or more.
		h = ((y - 1) * 9.5) - 10
		If h < 120 Then h = 120


		pdf.PDFImage("qrcode.jpg", 440, h - 100, 100, 100, "")

		pdf.PDFEndDoc()
		MsgBox("SE HA CREADO EL ARHIVO PDF EN " & Strings.Left(Trim(Me.Text1.Text), Len(Trim(Me.Text1.Text)) - 4) & ".pdf")

		GoTo 7000
12170:
12180:
		' Same cents-to-words routine as in Command1_Click. Several counters here are declared As
		' Object, so the arithmetic and comparisons run late-bound with Option Strict Off.
		CantLetra = Str((SLDO12 + Pasa) * 100)
12190:
		CantEntera = Int(Val(CantLetra))
12200:
		CantLetra = Str(CantEntera)
		CantLetra = Strings.Right("0000000000" & Strings.Right(CantLetra, Len(CantLetra) - 1), 11)
12210:
		cadena22 = Strings.Right(CantLetra, 2)
		CantLetra = Strings.Left(CantLetra, Len(CantLetra) - 2)
12220:
		PosCifra = 9
12230:
		For h0 = 1 To 9
12240:
			A1(h0) = Mid(CantLetra, PosCifra, 1)
			PosCifra = PosCifra - 1
12250:
		Next
12260:
		PosUnidad = 1
		PosDecena = 2
		PosCentena = 3
		GoTo 12360
12270:
		R1 = Val(A1(PosUnidad))
		R2 = Val(A1(PosDecena))
		R3 = Val(A1(PosCentena))
12280:
		If A1(PosDecena) = "1" And A1(PosUnidad) >= "0" And A1(PosUnidad) <= "9" Then GoTo 12300
12290:
		DigUnidad = A1(PosUnidad)
		GoTo 12530
12291:
		Conector1 = CEROS
12300:
		DigDecena = A1(PosDecena)
		GoTo 12650
12310:
		If A1(PosDecena) = "1" And A1(PosUnidad) >= "0" And A1(PosUnidad) <= "9" Then
		Else
			GoTo 12320
		End If
12311:
		DigDiez = A1(PosDecena) & A1(PosUnidad)
		GoTo 12880
12312:
		Conector2 = CEROS
		GoTo 12330
12320:
		Conector2 = CEROS
12330:
		DigCentena = A1(PosCentena)
		GoTo 12760
12331:
		Conector3 = CEROS
12340:
12350:
		If U = 1 Then GoTo 12370
		If U = 2 Then GoTo 12420
		If U = 3 Then GoTo 12480
12360:
		U = 1
		GoTo 12270
12370:
		If A1(PosDecena) = "0" Then Conector1 = ""
12380:
		If Strings.Right(RCLDecena, 1) = "I" Then Conector1 = ""
12390:
		FINCA = RCLCentena & " " & RCLDecena & Conector1 & RCLUnidad
12400:
		PosUnidad = 4
		PosDecena = 5
		PosCentena = 6
12410:
		U = 2
		GoTo 12270
12420:
		If A1(PosUnidad) = "0" And A1(PosDecena) = "0" And A1(PosCentena) = "0" Then
			MIL = ""
		Else
			MIL = "MIL "
		End If
12430:
		If A1(PosUnidad) = "0" Then Conector2 = ""
12440:
		If Strings.Right(RCLDecena, 1) = "I" Then Conector2 = ""
12450:
		MILESCIEN = RCLCentena & " " & RCLDecena & Conector2 & RCLUnidad & " " & MIL
12460:
		PosUnidad = 7
		PosDecena = 8
		PosCentena = 9
12470:
		U = 3
		GoTo 12270
12480:
		If A1(PosUnidad) = "0" And A1(PosDecena) = "0" And A1(PosCentena) = "0" Then
			MILLON = ""
		Else
			MILLON = "MILLONES "
		End If
12490:
		If A1(PosUnidad) = "1" And A1(PosDecena) = "0" And A1(PosCentena) = "0" Then MILLON = "MILLON "
12500:
		If A1(PosUnidad) = "0" Then Conector2 = ""
		If Strings.Right(RCLDecena, 1) = "I" Then Conector2 = ""
12510:
		CADSAT = RCLCentena & " " & RCLDecena & Conector2 & RCLUnidad & " " & MILLON
		CADSAT = " ( SON: " & CADSAT & MILESCIEN & FINCA & " PESOS " & cadena22 & "/100 M.N.)"
12520:
		' Returns to 2486, where the phrase becomes the first record after the totals.
		GoTo 2486
12530:
12540:
		If DigUnidad = "1" Then RCLUnidad = "UN"
12550:
		If DigUnidad = "2" Then RCLUnidad = "DOS"
12560:
		If DigUnidad = "3" Then RCLUnidad = "TRES"
12570:
		If DigUnidad = "4" Then RCLUnidad = "CUATRO"
12580:
		If DigUnidad = "5" Then RCLUnidad = "CINCO"
12590:
		If DigUnidad = "6" Then RCLUnidad = "SEIS"
12600:
		If DigUnidad = "7" Then RCLUnidad = "SIETE"
12610:
		If DigUnidad = "8" Then RCLUnidad = "OCHO"
12620:
		If DigUnidad = "9" Then RCLUnidad = "NUEVE"
12630:
		If DigUnidad = "0" Then
			RCLUnidad = ""
			CEROS = ""
			CES = "E"
		Else
			CES = "I"
			CEROS = " Y "
		End If
12640:
		GoTo 12291
12650:
		If DigDecena = "1" Then RCLDecena = "DIEZ"
12660:
		If DigDecena = "2" Then RCLDecena = "VEINT" & CES : CEROS = ""
12670:
		If DigDecena = "3" Then RCLDecena = "TREINTA"
12680:
		If DigDecena = "4" Then RCLDecena = "CUARENTA"
12690:
		If DigDecena = "5" Then RCLDecena = "CINCUENTA"
12700:
		If DigDecena = "6" Then RCLDecena = "SESENTA"
12710:
		If DigDecena = "7" Then RCLDecena = "SETENTA"
12720:
		If DigDecena = "8" Then RCLDecena = "OCHENTA"
12730:
		If DigDecena = "9" Then RCLDecena = "NOVENTA"
12740:
		If DigDecena = "0" Then
			RCLDecena = ""
			CEROS = ""
		Else
			CEROS = " Y "
		End If
12750:
		GoTo 12310
12760:
		If A1(PosUnidad) = "0" And A1(PosDecena) = "0" Then
			CIENTO = ""
		Else
			CIENTO = "TO"
		End If
12770:
		If DigCentena = "1" Then RCLCentena = "CIEN" & CIENTO
12780:
		If DigCentena = "2" Then RCLCentena = "DOSCIENTOS"
12790:
		If DigCentena = "3" Then RCLCentena = "TRESCIENTOS"
12800:
		If DigCentena = "4" Then RCLCentena = "CUATROCIENTOS"
12810:
		If DigCentena = "5" Then RCLCentena = "QUINIENTOS"
12820:
		If DigCentena = "6" Then RCLCentena = "SEISCIENTOS"
12830:
		If DigCentena = "7" Then RCLCentena = "SETECIENTOS"
12840:
		If DigCentena = "8" Then RCLCentena = "OCHOCIENTOS"
12850:
		If DigCentena = "9" Then RCLCentena = "NOVECIENTOS"
12860:
		If DigCentena = "0" Then
			RCLCentena = ""
			CEROS = ""
		Else
			CEROS = " Y"
		End If
12870:
		GoTo 12331
12880:
		If DigDiez = "10" Then
			RCLUnidad = ""
			RCLDecena = "DIEZ"
		End If
12890:
		If DigDiez = "11" Then
			RCLUnidad = ""
			RCLDecena = "ONCE"
		End If
12900:
		If DigDiez = "12" Then
			RCLUnidad = ""
			RCLDecena = "DOCE"
		End If
12910:
		If DigDiez = "13" Then
			RCLUnidad = ""
			RCLDecena = "TRECE"
		End If
12920:
		If DigDiez = "14" Then
			RCLUnidad = ""
			RCLDecena = "CATORCE"
		End If
12930:
		If DigDiez = "15" Then
			RCLUnidad = ""
			RCLDecena = "QUINCE"
		End If
12940:
		If DigDiez = "16" Then
			RCLUnidad = ""
			RCLDecena = "DIECISEIS"
		End If
12950:
		If DigDiez = "17" Then
			RCLUnidad = ""
			RCLDecena = "DIECISIETE"
		End If
12960:
		If DigDiez = "18" Then
			RCLUnidad = ""
			RCLDecena = "DIECIOCHO"
		End If
12970:
		If DigDiez = "19" Then
			RCLUnidad = ""
			RCLDecena = "DIECINUEVE"
		End If
12980:
		CEROS = ""
12990:
		GoTo 12312
7000:
		' Closes every open file, including file 8 if an earlier step stopped partway, before the
		' duro762 marker is removed.
		FileClose()
		If Dir(La400.Text & "duro762" & prop & ".txt") <> "" Then Kill(La400.Text & "duro762" & prop & ".txt")
11112:
	End Sub

	''' <summary>
	''' La400 receives the data folder from PATH5.TXT. SaveSizes records the layout before the size
	''' change below, so the later resize scales from the designer sizes.
	''' </summary>
	Private Sub duro76_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim ruta32026 As String
		Dim H, W As Double
		Dim W2, H2 As Double
		FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
		Input(1, ruta32026)
		FileClose()
		La400.Text = ruta32026

		Me.AutoSize = True
		Call SaveSizes()

		' SIZE.TXT in the data folder holds two factors, height first and then width. The client
		' size is the outer size times the factor, so a 600-pixel-high form with a height factor
		' of 1.25 gets a client height of 750. Setting ClientSize raises Resize, which rescales
		' the controls.
		FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
		Input(1, H2)
		Input(1, W2)
		FileClose(1)
		H = Me.Height * H2
		W = Me.Width * W2
		Me.ClientSize = New System.Drawing.Size(W, H)

		' Centres on the primary screen: with a 1080-pixel-high screen and a 750-pixel form, the
		' top edge goes to 540 - 375 = 165.
		H = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
		W = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
		Me.Location = New System.Drawing.Point(W, H)
		Me.AutoSize = False

	End Sub

	''' <summary>
	''' A second handler for the same Load event. It also sets La400, records the starting working
	''' directory in Label23 for Command4_Click, and applies colours from COLOR.TXT.
	''' </summary>
	Private Sub duro76_load1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim ruta32026 As String
		Dim p1, p2, p3, p4, p5, p6, p7, p8 As Double

		FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
		Input(1, ruta32026)
		FileClose()
		La400.Text = ruta32026
		Label23.Text = CurDir()
		' COLOR.TXT holds eight OLE colour values read in order. Only the first, fourth and fifth
		' are applied: to the form background, and to Label23's background and text.
		FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
		Input(1, p1)
		Input(1, p2)
		Input(1, p3)
		Input(1, p4)
		Input(1, p5)
		Input(1, p6)
		Input(1, p7)
		Input(1, p8)
		FileClose(1)
		Me.BackColor = ColorTranslator.FromOle(p1)
		Label23.BackColor = ColorTranslator.FromOle(p4)
		Label23.ForeColor = ColorTranslator.FromOle(p5)

	End Sub

	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Lets the user pick the XML file; the full path goes into Text1, which both receipt handlers
	''' read.
	''' </summary>
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Dim DIRECCION As String
		Dim DIRECTORIOA As String
		DIRECTORIOA = Label23.Text
		OpenFileDialog1.ShowDialog()
		DIRECCION = OpenFileDialog1.FileName
		Me.Text1.Text = DIRECCION
		' Restores the working directory captured at load. The dialog can change it, and MCIA.TXT,
		' cfdi1.txt, cfdi2.txt and QRCODE.BMP are all located through CurDir.
		ChDir(DIRECTORIOA)
	End Sub

	''' <summary>
	''' Formats RUT as text with two decimals, right-aligned in T1 columns, and hands it back
	''' through IM, which is where callers read it. All three arguments are ByRef.
	''' </summary>
	Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
		' Rounds half up to whole cents: 7.125 becomes Int(712.5 + 0.5) / 100 = 7.13. Str puts a
		' space or a minus in front of the digits.
		IM = Str((Int((RUT * 100) + 0.5)) / 100)
		' Drops the first character of Str's output, the sign position. For a negative value that
		' is the minus sign, which the last line puts back in column 1.
		IM = Strings.Right(IM, Len(IM) - 1)

		' Left-pads to T1 characters; a longer value keeps only its rightmost T1 characters.
		IM = Strings.Right((Space(T1)) & IM, T1)

		' Adds missing decimals by checking where the point sits in the padded text, shown here
		' with T1 = 11. 1234.5 becomes "     1234.5" with the point at position 10, so one 0 is
		' appended ("    1234.50"). 7 has no point and gets ".00" ("       7.00"). 0.05 comes from
		' Str as ".05", with the point at position 9, and stays "        .05".
		If Mid(IM, T1 - 2, 1) = "." Then
		ElseIf Mid(IM, T1 - 1, 1) = "." Then
			IM = Strings.Right((Space(T1)) & IM & "0", T1)
		Else
			IM = Strings.Right((Space(T1)) & IM & ".00", T1)
		End If

		' A negative amount is marked by overwriting the first column with "-", so -5 prints as "-
		' 5.00", with the sign at the far left rather than next to the digits.
		If RUT < 0 Then Mid(IM, 1, 1) = "-"
	End Function

End Class
