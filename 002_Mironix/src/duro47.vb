Public Class duro47
	''' <summary>
	''' One saved layout entry per control: position and size as Single, plus the font size in
	''' points. Every later resize scales from these original values instead of from values that
	''' were already scaled.
	''' </summary>
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	''' <summary>
	''' Filled by SaveSizes with slot 0 unused. Entry i belongs to the i-th control met when
	''' enumerating Me.Controls, so ResizeControls pairs entries with controls correctly only while
	''' that enumeration order and count stay as they were when SaveSizes ran.
	''' </summary>
	Private m_ControlPositions() As ControlPositionType
	''' <summary>
	''' Client width and height at the moment SaveSizes ran; ResizeControls divides the current
	''' client size by these to get its scale ratios.
	''' </summary>
	Private m_FormWid As Single
	Private m_FormHgt As Single
	''' <summary>
	''' Snapshots the layout that ResizeControls scales from. It only visits Me.Controls, so a
	''' control nested inside a container moves with the container but is never scaled itself. Call
	''' it before the form's size changes, or the snapshot already contains the change.
	''' </summary>
	Private Sub SaveSizes()
		Dim ctl As System.Windows.Forms.Control
		Dim i As Short
		' Sized to Count because VB arrays run from 0 to the bound, which gives Count + 1 slots;
		' the loop starts at index 1, so every control still gets a slot.
		ReDim m_ControlPositions(Me.Controls.Count)
		i = 1
		For	Each ctl In  Me.Controls
			'UPGRADE_WARNING: No Error object has been declared. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			On Error Resume Next
			' With Resume Next in force, a control whose geometry or font cannot be read leaves
			' the rest of its entry at zero instead of stopping the snapshot.
			With m_ControlPositions(i)
				'UPGRADE_WARNING: No Error object has been declared. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				On Error Resume Next
				.Left_Renamed = ctl.Left
				.Top_Renamed = ctl.Top
				.Width_Renamed = ctl.Width
				.Height_Renamed = ctl.Height
				.FontSize = ctl.Font.SizeInPoints
                'UPGRADE_WARNING: No Error object has been declared. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                On Error GoTo 0
            End With
			i = i + 1
		Next ctl
		' ClientRectangle excludes borders and title bar, which matches what ResizeControls
		' divides by.
		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub
	''' <summary>
	''' Rescales every top-level control from its saved entry. Left and Width use the horizontal
	''' ratio; Top, Height and font size use the vertical ratio. Each value is recomputed from the
	''' snapshot, so growing and shrinking the form repeatedly does not build up rounding.
	''' </summary>
	Private Sub ResizeControls()
		Dim i As Short
		Dim ctl As System.Windows.Forms.Control
		Dim X_ratio As Single
		Dim Y_ratio As Single
		Dim oldFont As System.Drawing.Font
		' A minimized form reports a zero-sized client area, which would give zero ratios and
		' collapse every control, so nothing is touched until the form is restored.
		If (Me.WindowState = System.Windows.Forms.FormWindowState.Minimized) Then Exit Sub
		' Example: a saved client width of 800 and a current width of 1000 give X_ratio 1.25, so a
		' control saved at Left 40 with Width 200 is placed at 50 with width 250.
		X_ratio = Me.ClientRectangle.Width / m_FormWid
		Y_ratio = Me.ClientRectangle.Height / m_FormHgt
		i = 1
		For	Each ctl In  Me.Controls
			'UPGRADE_WARNING: No Error object has been declared. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			On Error Resume Next
			With m_ControlPositions(i)
				'UPGRADE_WARNING: No Error object has been declared. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				On Error Resume Next
				ctl.Left = X_ratio * .Left_Renamed
				ctl.Top = Y_ratio * .Top_Renamed
				ctl.Width = X_ratio * .Width_Renamed
				' A ComboBox's height follows its font rather than being set freely, so only the
				' font change below alters how tall it is.
				If TypeOf ctl Is System.Windows.Forms.ComboBox = False Then ctl.Height = Y_ratio * .Height_Renamed
				oldFont = ctl.Font
				' Uses the saved point size, not the current font: 8.25 pt with Y_ratio 1.2
				' becomes 9.9 pt. Name, style and unit are kept.
				ctl.Font = New System.Drawing.Font(ctl.Font.Name, Y_ratio * .FontSize, ctl.Font.Style, ctl.Font.Unit)
				' The replaced font is disposed only when it is not the form's own Font. A control
				' without a font of its own returns the form's Font, which the form still uses.
				If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
                'UPGRADE_WARNING: No Error object has been declared. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                On Error GoTo 0
            End With
			i = i + 1
		Next ctl
	End Sub
	''' <summary>
	''' Every size change re-runs the scaling, including the ClientSize assignment in duro47_Load.
	''' </summary>
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		Call ResizeControls()
	End Sub
	''' <summary>
	''' EXCEL_Click reads the 3 written here back as WP, so this button's run follows the WP = 3
	''' branches: no report file is opened, and per-key results go to List1 and back into MSTNOM.
	''' </summary>
	Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 3)
		FileClose(1)
		Call EXCEL_Click()
	End Sub
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Me.Close()
	End Sub
	Private Sub Command40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command40.Click
		Dim X As String
		X = "CALC.EXE"
		ShellandWait(X, 0)
	End Sub
    ''' <summary>
    ''' Reads the data folder into La400.Text, then enlarges the form by the factors in SIZE.TXT and
    ''' centers it. La400.Text is used as a plain prefix for file names throughout, so the path in
    ''' PATH5.TXT must end with a separator.
    ''' </summary>
    Private Sub duro47_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RUTA As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, RUTA)
        FileClose()
        La400.Text = RUTA
        Dim alt, anc As Double
        Me.AutoSize = True
        ' Taken before ClientSize changes so that the designer layout is the base; the Resize
        ' raised by the ClientSize assignment then scales the controls to the new size.
        SaveSizes()
        FileOpen(1, La400.Text & "SIZE.TXT", OpenMode.Input)
        Dim AL400, AN400 As Double
        Input(1, AL400)
        Input(1, AN400)
        FileClose(1)
        ' The factors multiply the outer Height and Width, but the results are assigned to
        ' ClientSize. Example: Height 500 with a factor of 1.2 gives a client height of 600.
        alt = Me.Height * AL400
        anc = Me.Width * AN400
        Me.ClientSize = New System.Drawing.Size(anc, alt)
        ' Centers the form on the primary screen using its size after the ClientSize change.
        ' Example: a screen 1080 high and a form 600 high give a top of 240.
        alt = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2
        anc = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2
        Me.Location = New System.Drawing.Point(anc, alt)
        Me.AutoSize = False
	End Sub
    ''' <summary>
    ''' Second Load handler: applies the colors, fills the date, month, order and flag combos, and
    ''' disables the group field when GRUPO.TXT holds 0.
    ''' </summary>
    Private Sub duro47_LOAD1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Id As Double
        Dim EMP As String
        Dim RUTA As String
        FileOpen(1, CurDir() & "\PATH5.TXT", OpenMode.Input)
        Input(1, RUTA)
        FileClose()
        La400.Text = RUTA
        ' Docked to the bottom and kept hidden; EXCEL_Click shows it while it walks the files, and
        ' SALI hides it again.
        ProgressBar1.Dock = DockStyle.Bottom
        ProgressBar1.Visible = False
        ' COLOR.TXT holds eight OLE color numbers, read in this order: form background, then
        ' background and foreground for List1, then for the labels, then for the entry boxes and
        ' combos.
        FileOpen(1, La400.Text & "COLOR.TXT", OpenMode.Input)
        Dim CONTRO As Double
        Dim r0 As Double
        Dim r1 As Double
        Dim r2 As Double
        Dim r3 As Double
        Dim r4 As Double
        Dim r5 As Double
        Dim r6 As Double
        Input(1, CONTRO)
        Input(1, r6)
        Input(1, r5)
        Input(1, r4)
        Input(1, r3)
        Input(1, r2)
        Input(1, r1)
        Input(1, r0)
        FileClose(1)
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(CONTRO)
        List1.BackColor = System.Drawing.ColorTranslator.FromOle(r6)
        List1.ForeColor = System.Drawing.ColorTranslator.FromOle(r5)
        Label1.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label1.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label2.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label2.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label3.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label3.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label4.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label4.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label5.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label5.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label6.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label6.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        label7.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        label7.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label8.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label8.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label9.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label9.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Label10.BackColor = System.Drawing.ColorTranslator.FromOle(r4)
        Label10.ForeColor = System.Drawing.ColorTranslator.FromOle(r3)
        Combo3.BackColor = System.Drawing.ColorTranslator.FromOle(r2)
        Combo3.ForeColor = System.Drawing.ColorTranslator.FromOle(r1)
        Text2.BackColor = System.Drawing.ColorTranslator.FromOle(r2)
        Text2.ForeColor = System.Drawing.ColorTranslator.FromOle(r1)
        Text3.BackColor = System.Drawing.ColorTranslator.FromOle(r2)
        Text3.ForeColor = System.Drawing.ColorTranslator.FromOle(r1)
        Text4.BackColor = System.Drawing.ColorTranslator.FromOle(r2)
        Text4.ForeColor = System.Drawing.ColorTranslator.FromOle(r1)
        Combo1.BackColor = System.Drawing.ColorTranslator.FromOle(r2)
        Combo1.ForeColor = System.Drawing.ColorTranslator.FromOle(r1)
        Combo2.BackColor = System.Drawing.ColorTranslator.FromOle(r2)
        Combo2.ForeColor = System.Drawing.ColorTranslator.FromOle(r1)
        ' The combos are cleared first, so running the handler again never duplicates entries.
        Combo1.Items.Clear()
        Combo2.Items.Clear()
        Combo3.Items.Clear()
        Combo4.Items.Clear()

        ' The code in MCIA.TXT selects which FEDIA file supplies the year; only the year's last
        ' two characters appear in the item texts.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, EMP)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & EMP & ".TXT", OpenMode.Input)
        Dim AÑO As String
        Input(1, AÑO)
        FileClose(1)
        ' The items are DDMMYY strings for the first day of each month. Example: a year of 2024
        ' gives 010124 through 011224.
        Combo1.Items.Add("0101" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0102" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0103" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0104" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0105" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0106" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0107" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0108" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0109" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0110" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0111" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo1.Items.Add("0112" & Microsoft.VisualBasic.Right(AÑO, 2))
        Dim wi As Double
        ' DateString starts with the two-digit current month, so the loop stops at the item whose
        ' characters 3-4 match it, and wi holds that index.
        For wi = 0 To Combo1.Items.Count - 1
            If Mid(Combo1.Items(wi), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next wi
        Combo1.Text = Combo1.Items(wi)

        ' The items are the last day of each month in DDMMYY. February is always listed as the
        ' 29th here, while ComboBox1_SelectedIndexChanged chooses 28 or 29.
        Combo2.Items.Add("3101" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("2902" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3103" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3004" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3105" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3006" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3107" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3108" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3009" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3110" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3011" & Microsoft.VisualBasic.Right(AÑO, 2))
        Combo2.Items.Add("3112" & Microsoft.VisualBasic.Right(AÑO, 2))
        For wi = 0 To Combo2.Items.Count - 1
            If Mid(Combo2.Items(wi), 3, 2) = Microsoft.VisualBasic.Left(DateString, 2) Then
                Exit For
            End If
        Next wi
        Combo2.Text = Combo2.Items(wi)
        ' Each month name is padded to 11 characters before the year, because
        ' ComboBox1_SelectedIndexChanged compares exactly the first 11 characters.
        ComboBox1.Items.Add("ENERO      " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("FEBRERO    " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("MARZO      " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("ABRIL      " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("MAYO       " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("JUNIO      " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("JULIO      " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("AGOSTO     " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("SEPTIEMBRE " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("OCTUBRE    " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("NOVIEMBRE  " & Microsoft.VisualBasic.Right(AÑO, 2))
        ComboBox1.Items.Add("DICIEMBRE  " & Microsoft.VisualBasic.Right(AÑO, 2))
        ' wi still holds the current-month index found by the Combo2 loop, which lists the months
        ' in the same order as these names.
        ComboBox1.Text = ComboBox1.Items(wi)

        Combo3.Items.Add("A")
        Combo3.Items.Add("T")
        Combo4.Items.Add("S")
        Combo4.Items.Add("N")
        ' These assignments run after the month searches. The form therefore opens with the range
        ' 1 January to 31 December of the file's year, Combo3 on A and Combo4 on S.
        Combo1.Text = Combo1.Items(0)
        Combo2.Text = Combo2.Items(11)
        Combo3.Text = Combo3.Items(0)
        Combo4.Text = Combo4.Items(0)
        ' A value of 0 in GRUPO.TXT turns off selection by group. EXCEL_Click likewise ignores
        ' Text2 when the same file holds 0.
        FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
        Input(1, Id)
        FileClose(1)
        If Id = 0 Then
            Text2.Enabled = False
        End If
        Combo1.Focus()

    End Sub
	''' <summary>
	''' Builds the export in one pass driven by GoTo. First it copies each record of
	''' NOM&lt;yy&gt;&lt;NOM&gt;.TXT whose date is in the Combo1 to Combo2 range and that passes the
	''' group or department filter into the scratch file NOMAS&lt;NOM&gt;.TXT. Then it walks that
	''' file, looks up each new key in MSTNOM, and adds the amounts to a per-key set and a
	''' grand-total set. WP and Combo3 decide the detail, subtotal and total output. The scratch
	''' file is deleted at CIERRE.
	''' </summary>
	Private Sub EXCEL_Click()
		'----------USO DE VARIABLES PARA CALCULO EXELL
		Dim WP, XG, ML, XF As Double
		Dim FALTAS11 As Object
		Dim NOM, NOMEM, FUT, FUA, FUI, DEP, YP As String
		Dim SS2P, IMSP, BAP, PRAP2P, DEP2P, C2P, HS2P As String
		Dim AP2, PRAP2, BA, IMS, DEP2, SS2 As String
		Dim COMP As Double
		' Group mode collects the matching two-character department codes here, starting at index
		' 1. COMP is the next free slot, so COMP - 1 codes are in use and at most 100 fit.
		Dim AUXIL(100) As String
		Dim CUD, GPO, DEPA, DEP3, DEPT, DEPA2 As String
		Dim CUI, CUI1, CUI11, NU, cui8, CUI22, CUI66 As Double
		Dim MES, MES1, DATO, MULTI, mm, DEPA1, FECHAI, DIA, HSTAO As String
		Dim CU1, CU4, CUE, CP3, CUI6, CPM1, W, HSTA, GP As Double
		Dim DED7, DEP6, DASC, MASK, BASE1, IMPRETRI, CADENA1, ENCA As String
		Dim CUE22, CUI2, CUI3, CU2, CU3, STVIR1, CUI7, CUE11, CUE2 As Double
		Dim CLAVE, CLAVE2, ANT2, NOMEMP, DEP1 As String
		Dim DCAR, DDH, FECHA66, FECHA77, FONFP, FIIP, FINP, FOP, FO1P, DIASP, UDIASP, HOP, DEPX As String
		Dim ETOTP, MINUTP, UHP, BDOBLP, BTRIPP, BSIN, BSEPP, BDOBLSEPP, BVACAP, VANTIP, GRATIP, PRIMUTP, BDOBLVAP, DIVI As String
		Dim NOTIP, FOINFP, FIINFP, PARTIP, BLANCO, SUBEMP, FONAP, FONAP22, FITAP, VALEP, RC2, VALEP1, VALEP2 As String
		Dim HRP, MINUTOSP, CAP, PRIMDP, PA, AGUIP, PRAPX, BAP2, ISRP, IMSSP, INFONP, SEGSSSP, SEDP, SIS, SDS, LINEA As String
		Dim HOPA, HORAS, EXTRA, HORAST, PERIODO1, VALN, LARGO As Double
		Dim CADN As String
		Dim SS3, SDP, BDIASP, HOP1, ETOTP1, MINUTP1, UHP1, BDOBLP1, BTRIPP1, BSIN1, BSEPP1, BDOBLSEPP1, BVACAP1, BSIP1 As Double
		Dim VANTIP1, GRATIP1, PRIMUTP1, BDOBLVAP1, NOTIP1, FOINFP1, FIINFP1, PARTIP1, BLANCO1, SUBEMP1, FONAP2, FONAP222, FITAP1 As Double
		Dim VALEP11, VALEP22, HRP1, MINUTOSP1, CAP11, PRIMDP1, PA22, AGUIP1, PRAP21, BAP21, IMSSP1, INFONP1, SEGSSSP1, SEDP1, ISRP1 As Double
		Dim SS4, SSDP, SDFP, HOP2, ETOTP2, MINUTP2, UHP2, SDOBLP1, STRIPP1, SSIN1, SSEPP1, SDBLSEPP1, SVACAP1, SSIP1 As Double
		Dim VANTIP2, GRATIP2, PRIMUTP2, SDOBLVAP1, NOTIP2, FOINFP2, FIINFP2, PARTIP2, BLANCO2, SUBEMP2, FONAP3, FONAP3P, FITAP2 As Double
		Dim VALEP111, VALEP33, HRP2, MINUTOSP2, CAP22, PRIMDP2, PA33, AGUIP2, PRAP22, BAP22, IMSSP2, INFONP2, SEGSSSP2, SEDP2, ISRP2 As Double
		Dim CSS3, CSDP, CBDIASP, CHOP1, CETOTP1, CMINUTP1, CUHP1, CBDOBLP1, CBTRIPP1, CBSIN1, CBSEPP1, CBDOBLSEPP1, CBVACAP1, CBSIP1 As String
		Dim CVANTIP1, CGRATIP1, CPRIMUTP1, CBDOBLVAP1, CNOTIP1, CFOINFP1, CFIINFP1, CPARTIP1, CBLANCO1, CSUBEMP1, CFONAP2, CFONAP222, CFITAP1 As String
		Dim CVALEP11, CVALEP22, CHRP1, CMINUTOSP1, CCAP11, CPRIMDP1, CPA22, CAGUIP1, CPRAP21, CBAP21, CIMSSP1, CINFONP1, CSEGSSSP1, CSEDP1, CISRP1 As String
		Dim TSS4, TSSDP, TSDFP, THOP2, TETOTP2, TMINUTP2, TUHP2, TSDOBLP1, TSTRIPP1, TSSIN1, TSSEPP1, TSDBLSEPP1, TSVACAP1, TSSIP1 As String
		Dim TVANTIP2, TGRATIP2, TPRIMUTP2, TSDOBLVAP1, TNOTIP2, TFOINFP2, TFIINFP2, TPARTIP2, TBLANCO2, TSUBEMP2, TFONAP3, TFONAP3P, TFITAP2 As String
		Dim TVALEP111, TVALEP33, THRP2, TMINUTOSP2, TCAP22, TPRIMDP2, TPA33, TAGUIP2, TPRAP22, TBAP22, TIMSSP2, TINFONP2, TSEGSSSP2, TSEDP2, TISRP2 As String
		Dim INFANT As Double
		Dim CINFANT, CINFNUE As String
		Dim FR, CF, CP4 As Double
		Dim CE, CED, NOMB1 As String
		Dim NU1 As Integer
		Dim AUX1 As String
		List1.Items.Clear()
		label7.Text = ""
		Label8.Text = ""
		Label9.Text = ""
		Dim LOAD1 As String
		' Each buffer is pre-filled to the record length of the file it reads, because FileGet
		' with a fixed-length string reads exactly as many characters as the string already holds:
		' 600 for MSTNOM, NOMAS and the NOM file, 150 for MSTDEP, 84 for DEDUCA and PERCEA, and
		' 325 for CIA.
		LOAD1 = New String(" "c, 600)
		Dim LOAD2 As String
		LOAD2 = New String(" "c, 600)
		Dim LOAD3 As String
		LOAD3 = New String(" "c, 150)
		Dim LOAD4 As String
		LOAD4 = New String(" "c, 600)
		Dim LOAD5 As String
		LOAD5 = New String(" "c, 84)
		Dim LOAD6 As String
		LOAD6 = New String(" "c, 84)
		Dim LOAD7 As String
		LOAD7 = New String(" "c, 325)

		' WP selects the output mode: 2 writes 566-byte records to DATOS.DBF, 3 updates MSTNOM and
		' lists the results, and any other value prints DATOS.TXT. A value of 0 also opens duro63
		' at the end.
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
		Input(1, WP)
		FileClose(1)
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, XG)
		FileClose(1)
		FileOpen(1, La400.Text & "HEXENT.TXT", OpenMode.Input)
		Input(1, ML)
		FileClose(1)
		FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
		Input(1, XF)
		FileClose(1)
		FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
		Input(1, FALTAS11)
		FileClose(1)
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, NOM)
		FileClose(1)
		' Record 1 of DEDUCA holds seven 9-character labels spaced 12 characters apart, starting
		' at 1, 13, 25 and so on up to 73. They become column titles in the DATOS.TXT header.
		FileOpen(1, La400.Text & "DEDUCA" & NOM & ".TXT", OpenMode.Random, , , 84)
		FileGet(1, LOAD6, 1, True)
		FileClose()
		SS2P = Mid(LOAD6, 1, 9)
		IMSP = Mid(LOAD6, 13, 9)
		BAP = Mid(LOAD6, 25, 9)
		PRAP2P = Mid(LOAD6, 37, 9)
		DEP2P = Mid(LOAD6, 49, 9)
		C2P = Mid(LOAD6, 61, 9)
		HS2P = Mid(LOAD6, 73, 9)
		FileClose(1)
		FileOpen(1, La400.Text & "PERCEA" & NOM & ".TXT", OpenMode.Random, , , 84)
		FileGet(1, LOAD5, 1, True)
		FileClose()
		AP2 = Mid(LOAD5, 1, 9)
		PRAP2 = Mid(LOAD5, 13, 9)
		BA = Mid(LOAD5, 25, 9)
		IMS = Mid(LOAD5, 37, 9)
		DEP2 = Mid(LOAD5, 49, 9)
		SS2 = Mid(LOAD5, 61, 9)
		FileClose(1)
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, NOM)
		FileClose(1)
		COMP = 1
		FileOpen(1, La400.Text & "CIA" & NOM & ".TXT", OpenMode.Random, , , 325)
		FileGet(1, LOAD7, 1, True)
		NOMEM = Microsoft.VisualBasic.Left(LOAD7, 255)
		FileClose(1)
		FUT = Mid(NOMEM, 58, 15)
		FUA = Mid(NOMEM, 86, 15)
		FUI = Mid(NOMEM, 114, 15)
		NOMEM = Mid(NOMEM, 1, 40)
		FileClose(1)
		DEP = "0000000000"
		FileOpen(1, La400.Text & "FEDIA" & NOM & ".TXT", OpenMode.Input)
		Input(1, YP)
		FileClose(1)
		' MSTNOM (file 2) stays open for the key lookups in BUSCAR and for the WP = 3 write-back.
		' MSTDEP (file 4) stays open for the department scans in DEPARTAMENTO and BUSCADEP.
		FileOpen(2, La400.Text & "MSTNOM" & NOM & ".TXT", OpenMode.Random, , , 600)
		FileOpen(4, La400.Text & "MSTDEP" & NOM & ".TXT", OpenMode.Random, , , 150)
		' A sub-code in Text4 without a department in Text3 is given department 00. The filter
		' then matches only the key prefix, in any department.
		If Len(Text4.Text) > 0 And Len(Text3.Text) = 0 Then
			Text3.Text = "00"
		End If
		' Takes the last character of the order combo, A or T as loaded; the leading space keeps
		' the result one character long even when the combo is empty.
		CUD = Microsoft.VisualBasic.Right(" " & Combo3.Text, 1)
		' Group selection applies only when GRUPO.TXT is nonzero and Text2 has a value. A value
		' such as 3 is padded to 03, and DEPARTAMENTO then gathers every department whose
		' characters 6-7 hold it.
		If XG = 0 Then GoTo DEPTOS
		GPO = Text2.Text
		If GPO = "" Then GoTo DEPTOS
		GPO = Microsoft.VisualBasic.Right("00" & GPO, 2)
		CUI1 = 1
		CUI = 1
		GoTo DEPARTAMENTO
' Department filter: a one-character Text3 is zero-padded, so department 5 with sub-code 12 gives
' DEPA 0512. When Text3 and Text4 are both empty, DEPA is empty and only the dates filter.
DEPTOS:
		If Len(Text3.Text) = 1 Then
			DEPA = "0" & Text3.Text & Text4.Text
		Else
			DEPA = Text3.Text & Text4.Text
		End If
' Reached from DEPTOS, and also from FINDEP with CUI = 1 after the group scan. In group mode DEPA
' was never set, so the empty check sends it straight to NUMERO.
GRUPO1:
		If DEPA = "" Then GoTo NUMERO
		NU = 0
		cui8 = 0
		CUI22 = 1
		CUI66 = 1
		DEP3 = Microsoft.VisualBasic.Left(DEPA, 2)
		DEP3 = Microsoft.VisualBasic.Right("00" & DEP3, 2)
		' Department 00 skips the existence check, because no single MSTDEP record is looked up
		' for it.
		If DEP3 = "00" Then GoTo NUMERO
		CUI1 = 1
		CUI = 2
		GoTo DEPARTAMENTO
' CUI11 is 1 only when DEPARTAMENTO ran past the end of MSTDEP without finding DEP3. The run then
' stops with a message before any file is written.
NOEXISTE:
		If CUI11 = 1 Then
			CUI11 = 0
			MsgBox("El Departamento no existe.")
			GoTo CERRAR
		End If
' The source file name embeds the last two characters of the FEDIA year. Example: year 2024 and
' NOM 07 open NOM2407.TXT.
NUMERO:
		MES = Combo1.Text
		MES1 = Combo2.Text
		DATO = "NOM" & Microsoft.VisualBasic.Right(YP, 2) & NOM & ".TXT"
		FileOpen(3, La400.Text & DATO, OpenMode.Random, , , 600)
		CU1 = 1
		' With no source records, all open files are closed, an empty DATOS.TXT is created and the
		' run ends. Output mode truncates any previous report.
		If LOF(3) / 600 = 0 Then
			FileClose()
			FileOpen(5, La400.Text & "DATOS.TXT", OpenMode.Output)
			FileClose()
			GoTo SALI
		End If
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = LOF(3) / 600
		ProgressBar1.Visible = True
		' Scratch file 1 receives the filtered copies at consecutive record numbers starting at
		' CP3 = 1; the second phase reads only this file, not the source.
		FileOpen(1, La400.Text & "NOMAS" & NOM & ".TXT", OpenMode.Random, , , 600)
		CU4 = 1
		CUE = 0
		CUI66 = 1
		CUI22 = 1
		CP3 = 1
		MULTI = "######.##"
		mm = "#####.##"
		' Both range ends change from DDMMYY to YYMMDD, so plain string comparison orders them by
		' date. Example: 150324 becomes 240315.
		MES = Microsoft.VisualBasic.Right(MES, 2) & Mid(MES, 3, 2) & Microsoft.VisualBasic.Left(MES, 2)
		MES1 = Microsoft.VisualBasic.Right(MES1, 2) & Mid(MES1, 3, 2) & Microsoft.VisualBasic.Left(MES1, 2)
' Visits each source record once, in file order, advancing the progress bar.
SUMAS:
		If CU1 > LOF(3) / 600 Then
			CP3 = 1
			GoTo RESUMEN
		End If
		FileGet(3, LOAD4, CU1, True)
		' DEPA1 is the department code from characters 191-192 followed by the four-character key.
		' Example: department 05 and key 1234 give 051234.
		DEPA1 = Mid(LOAD4, 191, 2) & Mid(LOAD4, 1, 4)
		FECHAI = Mid(LOAD4, 12, 6)
		' The record date in characters 12-17 is reordered to YYMMDD the same way as the range
		' ends, so the comparisons below are chronological.
		FECHAI = Microsoft.VisualBasic.Right(FECHAI, 2) & Mid(FECHAI, 3, 2) & Mid(FECHAI, 1, 2)
		Call DIAMES(DIA, FECHAI, CPM1)
		W = Val(Microsoft.VisualBasic.Left(FECHAI, 2))
		If HSTA < 0 Then
			HSTAO = Mid(FECHAI, 3, 2)
			HSTAO = Val(HSTAO)
			HSTAO = HSTAO + 1
			HSTAO = Str(CDbl(HSTAO))
			HSTAO = Microsoft.VisualBasic.Right("00" & Microsoft.VisualBasic.Right(HSTAO, Len(HSTAO) - 1), 2)
			Mid(FECHAI, 3, 2) = HSTAO
		End If
		' Exactly one filter applies, checked in this order: group, no department, a specific
		' department, department 00.
		If GPO <> "" Then GoTo VERIFICAGRUPO
		If DEPA = "" Then GoTo VERIFICA
		If DEP3 <> "00" Then GoTo VERIFICA1
		' Department 00 compares only the key prefix. Example: DEPA 0012 keeps records whose key
		' starts with 12, in any department.
		If FECHAI >= MES And FECHAI <= MES1 And Mid(DEPA1, 3, Len(DEPA) - 2) = Microsoft.VisualBasic.Right(DEPA, Len(DEPA) - 2) Then GoTo CONTI
		GoTo NOHAY
VERIFICA1:
		' A specific department compares DEPA as a prefix of DEPA1. Example: DEPA 05 keeps all of
		' department 05, while DEPA 0512 keeps only its keys starting with 12.
		If FECHAI >= MES And FECHAI <= MES1 And Mid(DEPA1, 1, Len(DEPA)) = DEPA Then GoTo CONTI
		GoTo NOHAY
VERIFICA:
		If FECHAI >= MES And FECHAI <= MES1 Then GoTo CONTI
		GoTo NOHAY
VERIFICAGRUPO:
		' Keeps the record when its department code equals any code gathered in AUXIL. With no
		' codes gathered (COMP = 1) the loop body never runs and no record passes.
		For GP = 1 To COMP - 1
			If FECHAI >= MES And FECHAI <= MES1 And Mid(DEPA1, 1, 2) = AUXIL(GP) Then GoTo CONTI
		Next GP
		GoTo NOHAY
' The whole 600-character record is copied unchanged into the scratch file at the next free
' position.
CONTI:
		LOAD2 = LOAD4
		CUI6 = CUI6 + 1
		FilePut(1, LOAD2, CInt(CP3), True)
		CP3 = CP3 + 1
NOHAY:
		ProgressBar1.Value = CU1
		CU1 = CU1 + 1
		GoTo SUMAS
' Linear scan of MSTDEP starting at record CUI1. Running past the last record sets CUI11 = 1,
' which NOEXISTE reads as department not found.
DEPARTAMENTO:
		If CUI1 > LOF(4) / 150 Then
			CUI11 = 1
			GoTo FINDEP
		End If
		FileGet(4, LOAD3, CUI1, True)
		' DEP3 is still unset in group mode, which routes every record to GRUPODEP instead of to
		' the single-department match below.
		If DEP3 = "" Then GoTo GRUPODEP
		If Mid(LOAD3, 4, 2) <> DEP3 Then GoTo SIGDEP
		DEPT = Mid(LOAD3, 12, 40)
		DEPA2 = Mid(LOAD3, 132, 2)
		CUI11 = 0
		GoTo FINDEP
' For each department whose characters 6-7 equal GPO, its code at characters 4-5 is stored in
' AUXIL. The scan continues to the end of the file, so all such departments are gathered.
GRUPODEP:
		If Mid(LOAD3, 6, 2) = GPO Then
			DEPA2 = Mid(LOAD3, 132, 2)
			AUXIL(COMP) = Mid(LOAD3, 4, 2)
			DEPT = Mid(LOAD3, 82, 10) & Mid(LOAD3, 134, 17)
			COMP = COMP + 1
		End If
SIGDEP:
		CUI1 = CUI1 + 1
		GoTo DEPARTAMENTO
' CUI records which caller started the scan: 1 returns to the group path, 2 goes to the department
' existence check.
FINDEP:
		If CUI = 1 Then GoTo GRUPO1
		If CUI = 2 Then GoTo NOEXISTE
' Second phase: everything from here on works only on the filtered scratch file.
RESUMEN:
		CUE22 = 1
		DED7 = Space(2)
		DEP6 = Space(1)
		DASC = Space(3)
		MASK = "##.##"
		CUI2 = 1
		CUI3 = 1
		CUI22 = 1
		BASE1 = New String(" "c, 566)
		' No record passed the filter, so the same empty-report exit as above is taken.
		If LOF(1) / 600 = 0 Then
			FileClose()
			FileOpen(5, La400.Text & "DATOS.TXT", OpenMode.Output)
			FileClose()
			GoTo SALI
		End If
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
		CU2 = 1
		CU3 = 2
		If LOF(1) / 600 = 0 Then GoTo CIERRE
		' STVIR1 starts at 4, so data records in DATOS.DBF are written from record 4 onward.
		' CIERRE later derives the record count from STVIR1.
		If WP = 2 Then
			FileOpen(5, La400.Text & "DATOS.DBF", OpenMode.Random, , , 566)
			STVIR1 = 4
		ElseIf WP <> 3 Then
			FileOpen(5, La400.Text & "DATOS.TXT", OpenMode.Output)
			' XF and FALTAS11 each choose one column title: 0 or 3 gives PENSION....., and any
			' other value gives F.AHORRO.....
			If XF = 0 Or XF = 3 Then IMPRETRI = "PENSION....." Else IMPRETRI = "F.AHORRO...."
			If FALTAS11 = 0 Or FALTAS11 = 3 Then CADENA1 = "PENSION....." Else CADENA1 = "F.AHORRO...."
			' The fixed titles are interleaved with the labels taken from the PERCEA and DEDUCA
			' records. The double quote written at the start of this line also starts every data
			' line.
			ENCA = "DEPTO. INDICE F.INICIAL F.FINAL S.DIARIO S.INTEG. S.+COMP. S.MINIMO S.A.R... INFONAV. SUBSIDIO.... D.TRAB...... HORAS....... MINUT... DOBLES.. TRIPLES. SEPTIMO. SEP.VAC. SUELDO...... EXTRAS...... " & BA & "... " & AP2 & "... " & PRAP2 & "... " & IMS & "... Vacaciones.. PRIMA.VAC... Aguinaldo... PRIMA.DOM... PART.UTILID. " & DEP2 & "... " & SS2 & "... 90.DIAS..... 20.DIAS..... P.ANTIG..... SUB.EMPLEO.. ISR    ..... IMSS    .... " & SS2P & "... " & IMSP & "... " & BAP & "... CR.INFONAV.. FONACOT.1... " & DEP2P & "...  " & IMPRETRI & " " & PRAP2P & "... " & HS2P & "... R.C.V....... " & C2P & "...  " & CADENA1
			PrintLine(5, """CLAVE NOMBRE DEL EMPLEADO.................. " & ENCA)
		End If
		ProgressBar1.Minimum = 0
		ProgressBar1.Maximum = LOF(1) / 600
		ProgressBar1.Visible = True
		CU2 = 1
' Reads the scratch records in order and treats each run of consecutive equal keys as one group. A
' change of key first flushes the previous group through SUBTOTAL. The end of the file flushes the
' last group and continues to the totals. A key that reappears after another key therefore forms a
' new group with its own subtotal.
NOMINA:
		If CU2 > LOF(1) / 600 Then
			CUI7 = 1
			GoTo SUBTOTAL
		End If
		FileGet(1, LOAD2, CU2, True)
		CLAVE2 = Mid(LOAD2, 1, 4)
		' NU = 0 marks the very first record, which has no previous group to flush and goes
		' straight to the lookup.
		If NU = 0 Then
			NU = 1
		Else
			If CLAVE2 = ANT2 Then GoTo DATOS
			CUI7 = 2
			GoTo SUBTOTAL
		End If
' Looks the new key up in MSTNOM. BUSCAR always returns through NOEXISTE1 into DATOS with NOMEMP
' and CF set.
BUSCA:
		CLAVE = CLAVE2
		GoTo BUSCAR
' A missing key is reported once per group. The group is still processed, with a blank
' 37-character name and CF = 0, which blocks the MSTNOM write-back.
NOEXISTE1:
		If CUE11 = 1 Then
			CUE11 = 0
			MsgBox("LA CLAVE " & CLAVE2 & " NO EXISTE")
			NOMEMP = Space(37)
			CF = 0
		End If
' Each amount is added to two accumulators. The first set (SS3, SDP ... ISRP1) is the current
' key's subtotal and is zeroed after every SUBTOTAL. The second set (SS4, SSDP ... ISRP2) is never
' zeroed and feeds TOTALES.
DATOS:
		DCAR = Mid(LOAD2, 191, 2)
		DDH = Mid(LOAD2, 489, 2)
		FECHA66 = Mid(LOAD2, 6, 6)
		FECHA77 = Mid(LOAD2, 12, 6)
		FONFP = Mid(LOAD2, 297, 8)
		FIIP = Mid(LOAD2, 305, 8)
		FINP = Mid(LOAD2, 213, 8)
		FOP = Mid(LOAD2, 313, 8)
		FO1P = Mid(LOAD2, 321, 8)
		SS3 = SS3 + Val(FO1P)
		SS4 = SS4 + Val(FO1P)
		DIASP = Mid(LOAD2, 329, 8)
		SDP = SDP + Val(DIASP)
		SSDP = SSDP + Val(DIASP)
		UDIASP = Microsoft.VisualBasic.Right(Space(12) & "     .00", 12)
		BDIASP = BDIASP + Val(UDIASP)
		SDFP = SDFP + Val(UDIASP)
		HOP = Mid(LOAD2, 18, 8)
		HOPA = Val(HOP)
		' DEPX carries this record's department code into BUSCADEP, which looks up the
		' department's period to convert the hours.
		DEPX = DCAR
		GoTo HORASDEP
' HORAS, possibly rescaled by the department period, replaces the stored hours as an 8-wide string
' with three decimals.
ACUMULA:
		VALN = HORAS
		LARGO = 8
		Call NUMEROS1(CADN, VALN, LARGO)
		HOP = CADN
		' Eight-character fields are widened to 12 by left-padding with spaces, so the amount
		' columns in the output lines share one width.
		ETOTP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 197, 8), 12)
		ETOTP1 = ETOTP1 + Val(ETOTP)
		ETOTP2 = ETOTP2 + Val(ETOTP)
		MINUTP = Mid(LOAD2, 205, 8)
		MINUTP1 = MINUTP1 + Val(MINUTP)
		MINUTP2 = MINUTP2 + Val(MINUTP)
		UHP = Mid(LOAD2, 26, 8)
		UHP1 = UHP1 + Val(UHP)
		UHP2 = UHP2 + Val(UHP)
		BDOBLP = Mid(LOAD2, 481, 8)
		BDOBLP1 = BDOBLP1 + Val(BDOBLP)
		SDOBLP1 = SDOBLP1 + Val(BDOBLP)
		BTRIPP = Mid(LOAD2, 457, 8)
		BTRIPP1 = BTRIPP1 + Val(BTRIPP)
		STRIPP1 = STRIPP1 + Val(BTRIPP)
		BSIN = Mid(LOAD2, 465, 8)
		BSIN1 = BSIN1 + Val(BSIN)
		SSIN1 = SSIN1 + Val(BSIN)
		BSEPP = ""
		BSEPP1 = BSEPP1 + Val(BSEPP)
		SSEPP1 = SSEPP1 + Val(BSEPP)
		BDOBLSEPP = Mid(LOAD2, 119, 12)
		BDOBLSEPP1 = BDOBLSEPP1 + Val(BDOBLSEPP)
		SDBLSEPP1 = SDBLSEPP1 + Val(BDOBLSEPP)
		BVACAP = Mid(LOAD2, 179, 12)
		BVACAP1 = BVACAP1 + Val(BVACAP)
		SVACAP1 = SVACAP1 + Val(BVACAP)
		BA = Mid(LOAD2, 35, 12)
		BSIP1 = BSIP1 + Val(BA)
		SSIP1 = SSIP1 + Val(BA)
		VANTIP = Mid(LOAD2, 221, 12)
		VANTIP1 = VANTIP1 + Val(VANTIP)
		VANTIP2 = VANTIP2 + Val(VANTIP)
		GRATIP = Mid(LOAD2, 233, 12)
		GRATIP1 = GRATIP1 + Val(GRATIP)
		GRATIP2 = GRATIP2 + Val(GRATIP)
		PRIMUTP = Mid(LOAD2, 245, 12)
		PRIMUTP1 = PRIMUTP1 + Val(PRIMUTP)
		PRIMUTP2 = PRIMUTP2 + Val(PRIMUTP)
		BDOBLVAP = Mid(LOAD2, 47, 12)
		BDOBLVAP1 = BDOBLVAP1 + Val(BDOBLVAP)
		SDOBLVAP1 = SDOBLVAP1 + Val(BDOBLVAP)
		' When the divisor field at 213 is nonzero, the hours are rebuilt 12 wide. Outside WP = 3,
		' a zero hour count with a positive amount at 47 derives the hours as amount / divisor:
		' 150 / 18.75 = 8 gives "       8.000". With a zero divisor, HOP keeps the 8-wide value
		' from ACUMULA.
		DIVI = FINP
		If Val(DIVI) <> 0 Then
			If WP = 3 Then
				EXTRA = 0
			Else
				If Val(HOP) = 0 And Val(BDOBLVAP) > 0 Then
					EXTRA = Val(BDOBLVAP) / Val(DIVI)
				Else
					EXTRA = 0
				End If
				HORAST = HORAST + Val(HOP) + EXTRA
			End If
			VALN = Val(HOP) + EXTRA
			LARGO = 12
			Call NUMEROS1(CADN, VALN, LARGO)
			HOP = CADN
		End If
		HOP1 = HOP1 + Val(HOP)
		HOP2 = HOP2 + Val(HOP)
		NOTIP = Mid(LOAD2, 95, 12)
		NOTIP1 = NOTIP1 + Val(NOTIP)
		NOTIP2 = NOTIP2 + Val(NOTIP)
		FOINFP = Mid(LOAD2, 59, 12)
		FOINFP1 = FOINFP1 + Val(FOINFP)
		FOINFP2 = FOINFP2 + Val(FOINFP)
		FIINFP = Mid(LOAD2, 71, 12)
		FIINFP1 = FIINFP1 + Val(FIINFP)
		FIINFP2 = FIINFP2 + Val(FIINFP)
		PARTIP = Mid(LOAD2, 257, 12)
		PARTIP1 = PARTIP1 + Val(PARTIP)
		PARTIP2 = PARTIP2 + Val(PARTIP)
		SUBEMP = Mid(LOAD2, 437, 12)
		SUBEMP1 = SUBEMP1 + Val(SUBEMP)
		SUBEMP2 = SUBEMP2 + Val(SUBEMP)
		FONAP = Mid(LOAD2, 373, 12)
		FONAP2 = FONAP2 + Val(FONAP)
		FONAP3 = FONAP3 + Val(FONAP)
		FONAP22 = Mid(LOAD2, 385, 12)
		FONAP222 = FONAP222 + Val(FONAP22)
		FONAP3P = FONAP3P + Val(FONAP22)
		FITAP = Mid(LOAD2, 397, 12)
		FITAP1 = FITAP1 + Val(FITAP)
		FITAP2 = FITAP2 + Val(FITAP)
		VALEP = Mid(LOAD2, 131, 12)
		RC2 = Mid(LOAD2, 491, 8)
		' The amount at 131 is split by sign. A minus in its first column sends the remaining 11
		' characters, now unsigned, to VALEP1 and a zero to VALEP2; otherwise the amount goes to
		' VALEP2. VALEP11 and VALEP111 therefore collect the sizes of negative entries, and
		' VALEP22 and VALEP33 the other entries.
		If Microsoft.VisualBasic.Left(VALEP, 1) = "-" Then
			VALEP1 = " " & Microsoft.VisualBasic.Right(VALEP, 11)
			VALEP2 = "         .00"
		Else
			VALEP2 = " " & Microsoft.VisualBasic.Right(VALEP, 11)
			VALEP1 = "         .00"
		End If
		VALEP11 = VALEP11 + Val(VALEP1)
		VALEP111 = VALEP111 + Val(VALEP1)
		VALEP22 = VALEP22 + Val(VALEP2)
		VALEP33 = VALEP33 + Val(VALEP2)
		HRP = Mid(LOAD2, 143, 12)
		HRP1 = HRP1 + Val(HRP)
		HRP2 = HRP2 + Val(HRP)
		MINUTOSP = Mid(LOAD2, 155, 12)
		MINUTOSP1 = MINUTOSP1 + Val(MINUTOSP)
		MINUTOSP2 = MINUTOSP2 + Val(MINUTOSP)
		CAP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 281, 8), 12)
		CAP11 = CAP11 + Val(CAP)
		CAP22 = CAP22 + Val(CAP)
		PRIMDP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 289, 8), 12)
		PRIMDP1 = PRIMDP1 + Val(PRIMDP)
		PRIMDP2 = PRIMDP2 + Val(PRIMDP)
		PA = Mid(LOAD2, 167, 12)
		PA22 = PA22 + Val(PA)
		PA33 = PA33 + Val(PA)
		AGUIP = Mid(LOAD2, 107, 12)
		AGUIP1 = AGUIP1 + Val(AGUIP)
		AGUIP2 = AGUIP2 + Val(AGUIP)
		PRAPX = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 409, 8), 12)
		PRAP21 = PRAP21 + Val(PRAPX)
		PRAP22 = PRAP22 + Val(PRAPX)
		BAP2 = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 417, 8), 12)
		BAP21 = BAP21 + Val(BAP2)
		BAP22 = BAP22 + Val(BAP2)
		ISRP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 337, 8), 12)
		ISRP1 = ISRP1 + Val(ISRP)
		ISRP2 = ISRP2 + Val(ISRP)
		IMSSP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 345, 8), 12)
		IMSSP1 = IMSSP1 + Val(IMSSP)
		IMSSP2 = IMSSP2 + Val(IMSSP)
		INFONP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 353, 8), 12)
		INFONP1 = INFONP1 + Val(INFONP)
		INFONP2 = INFONP2 + Val(INFONP)
		SEGSSSP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 361, 8), 12)
		SEGSSSP1 = SEGSSSP1 + Val(SEGSSSP)
		SEGSSSP2 = SEGSSSP2 + Val(SEGSSSP)
		SEDP = Microsoft.VisualBasic.Right(Space(12) & Mid(LOAD2, 449, 8), 12)
		SEDP1 = SEDP1 + Val(SEDP)
		SEDP2 = SEDP2 + Val(SEDP)
		' Detail output is skipped with order T and in WP = 3, but the record still counts toward
		' the subtotal and totals.
		If CUD = "T" Then GoTo REGISTRO32
		If WP = 3 Then GoTo REGISTRO32
		If WP = 2 Then
			' Two-digit years above 25 are taken as 19xx and all others as 20xx, and each date is
			' rewritten as YYYYMMDD. Example: 150324 becomes 20240315, and 010199 becomes
			' 19990101.
			If Microsoft.VisualBasic.Right(FECHA66, 2) > "25" Then
				SIS = "19"
			Else
				SIS = "20"
			End If
			If Microsoft.VisualBasic.Right(FECHA77, 2) > "25" Then
				SDS = "19"
			Else
				SDS = "20"
			End If
			LINEA = CLAVE2 & Microsoft.VisualBasic.Left(NOMEMP, 36) & DCAR & DDH & SIS & Microsoft.VisualBasic.Right(FECHA66, 2) & Mid(FECHA66, 3, 2) & Microsoft.VisualBasic.Left(FECHA66, 2) & SDS & Microsoft.VisualBasic.Right(FECHA77, 2) & Mid(FECHA77, 3, 2) & Microsoft.VisualBasic.Left(FECHA77, 2) & FONFP & FIIP & FINP & FOP & FO1P & DIASP & UDIASP & HOP & ETOTP & MINUTP & UHP & BDOBLP & BTRIPP & BSIN & BSEPP & BDOBLSEPP & BVACAP & BA & VANTIP & GRATIP & PRIMUTP & BDOBLVAP & NOTIP & FOINFP & FIINFP & PARTIP & BLANCO & SUBEMP & FONAP & FONAP22 & FITAP & VALEP1 & VALEP2 & HRP & MINUTOSP & CAP & PRIMDP & PA & AGUIP & PRAPX & BAP2 & INFONP & IMSSP & SEGSSSP & SEDP & Space(8)
			BASE1 = LINEA
			' STVIR1 advances, so the next record lands after this one and CIERRE can count the
			' records written.
			FilePut(5, BASE1, CInt(STVIR1), True)
			STVIR1 = STVIR1 + 1
			GoTo REGISTRO32
		Else
			' Writes one line per source record, starting with a double quote: the key, the name
			' and every field, separated by spaces.
			PrintLine(5, """" & CLAVE2 & "  " & NOMEMP & " " & DCAR & "     " & DDH & "     " & FECHA66 & "    " & FECHA77 & "  " & FONFP & " " & FIIP & " " & FINP & " " & FOP & " " & FO1P & " " & DIASP & " " & UDIASP & " " & HOP & " " & ETOTP & " " & MINUTP & " " & UHP & " " & BDOBLP & " " & BTRIPP & " " & BSIN & " " & BDOBLSEPP & " " & BVACAP & " " & BA & " " & VANTIP & " " & GRATIP & " " & PRIMUTP & " " & BDOBLVAP & " " & NOTIP & " " & FOINFP & " " & FIINFP & " " & PARTIP & " " & BLANCO & " " & SUBEMP & " " & FONAP & " " & FONAP22 & " " & FITAP & " " & VALEP1 & " " & VALEP2 & " " & HRP & " " & MINUTOSP & " " & CAP & " " & PRIMDP & " " & PA & " " & AGUIP & " " & PRAPX & " " & BAP2 & " " & INFONP & " " & IMSSP & " " & SEGSSSP & " " & SEDP & " " & ISRP)
		End If
' ANT2 and DEP1 keep this record's key and name, so the next key change and the order-T subtotal
' line can refer to the group just finished.
REGISTRO32:
		ProgressBar1.Value = CU2
		ANT2 = CLAVE2
		DEP1 = NOMEMP
		CUE2 = CUE2 + 1
		CU2 = CU2 + 1
		GoTo NOMINA
' Runs before BUSCA looks up the next key, so LOAD1, NOMEMP and CP3 still describe the group being
' closed. Hours go through NUMEROS1 (three decimals); everything else goes through NUMEROS.
SUBTOTAL:
		If WP = 2 Then GoTo FINSUB
		VALN = SS3
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CSS3 = CADN
		VALN = SDP
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CSDP = CADN
		VALN = BDIASP
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBDIASP = CADN
		VALN = HOP1
		LARGO = 12
		Call NUMEROS1(CADN, VALN, LARGO)
		CHOP1 = CADN
		VALN = ETOTP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CETOTP1 = CADN
		VALN = MINUTP1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CMINUTP1 = CADN
		VALN = UHP1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CUHP1 = CADN
		VALN = BDOBLP1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CBDOBLP1 = CADN
		VALN = BTRIPP1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CBTRIPP1 = CADN
		VALN = BSIN1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CBSIN1 = CADN
		VALN = BSEPP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBSEPP1 = CADN
		VALN = BDOBLSEPP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBDOBLSEPP1 = CADN
		VALN = BVACAP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBVACAP1 = CADN
		VALN = BSIP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBSIP1 = CADN
		VALN = VANTIP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CVANTIP1 = CADN
		VALN = GRATIP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CGRATIP1 = CADN
		VALN = PRIMUTP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CPRIMUTP1 = CADN
		VALN = BDOBLVAP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBDOBLVAP1 = CADN
		VALN = NOTIP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CNOTIP1 = CADN
		VALN = FOINFP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CFOINFP1 = CADN
		VALN = FIINFP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CFIINFP1 = CADN
		VALN = PARTIP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CPARTIP1 = CADN
		VALN = BLANCO1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBLANCO1 = CADN
		VALN = SUBEMP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CSUBEMP1 = CADN
		VALN = FONAP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CFONAP2 = CADN
		VALN = FONAP222
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CFONAP222 = CADN
		VALN = FITAP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CFITAP1 = CADN
		VALN = VALEP11
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CVALEP11 = CADN
		VALN = VALEP22
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CVALEP22 = CADN
		VALN = HRP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CHRP1 = CADN
		VALN = MINUTOSP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CMINUTOSP1 = CADN
		VALN = CAP11
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CCAP11 = CADN
		VALN = PRIMDP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CPRIMDP1 = CADN
		VALN = PA22
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CPA22 = CADN
		VALN = AGUIP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CAGUIP1 = CADN
		VALN = PRAP21
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CPRAP21 = CADN
		VALN = BAP21
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CBAP21 = CADN
		VALN = IMSSP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CIMSSP1 = CADN
		VALN = INFONP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CINFONP1 = CADN
		VALN = SEGSSSP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CSEGSSSP1 = CADN
		VALN = SEDP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CSEDP1 = CADN
		VALN = ISRP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		CISRP1 = CADN
		' Characters 227-234 of the MSTNOM record read by the last lookup hold a running amount.
		' CINFNUE is that value plus this group's INFONP1 sum: 500.00 stored and 120.50 summed
		' give 620.50.
		INFANT = Val(Mid(LOAD1, 227, 8))
		VALN = INFONP1 + INFANT
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CINFNUE = CADN
		VALN = INFANT
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		CINFANT = CADN
		If WP = 3 Then List1.Items.Add(Microsoft.VisualBasic.Left(LOAD1, 4) & " " & NOMEMP & " " & CINFANT & " " & CINFNUE)
		' The write-back happens only for keys found in MSTNOM (CF > 0), at the record number
		' where the search stopped. The new value is the stored value plus this run's sum, so each
		' run adds onto what earlier runs wrote.
		If WP = 3 Then
			If CF > 0 Then
				Mid(LOAD1, 227, 8) = CINFNUE
				FilePut(2, LOAD1, CInt(CP3), True)
			End If
		Else
			' Order T prints one line per key, with its key and name, instead of detail lines.
			' Other orders print a SUB-TOTAL line after the details, and order A adds a blank line
			' after it.
			If CUD = "T" Then
				PrintLine(5, """" & ANT2 & "  " & DEP1 & "              " & Space(55) & CSS3 & " " & CSDP & " " & CBDIASP & " " & CHOP1 & " " & CETOTP1 & " " & CMINUTP1 & " " & CUHP1 & " " & CBDOBLP1 & " " & CBTRIPP1 & " " & CBSIN1 & " " & CBDOBLSEPP1 & " " & CBVACAP1 & " " & CBSIP1 & " " & CVANTIP1 & " " & CGRATIP1 & " " & CPRIMUTP1 & " " & CBDOBLVAP1 & " " & CNOTIP1 & " " & CFOINFP1 & " " & CFIINFP1 & " " & CPARTIP1 & " " & CBLANCO1 & " " & CSUBEMP1 & " " & CFONAP2 & " " & CFONAP222 & " " & CFITAP1 & " " & CVALEP11 & " " & CVALEP22 & " " & CHRP1 & " " & CMINUTOSP1 & " " & CCAP11 & " " & CPRIMDP1 & " " & CPA22 & " " & CAGUIP1 & " " & CPRAP21 & " " & CBAP21 & " " & CINFONP1 & " " & CIMSSP1 & " " & CSEGSSSP1 & " " & CSEDP1 & " " & CISRP1)
			Else
				PrintLine(5, """      SUB-TOTAL                                          " & Space(55) & CSS3 & " " & CSDP & " " & CBDIASP & " " & CHOP1 & " " & CETOTP1 & " " & CMINUTP1 & " " & CUHP1 & " " & CBDOBLP1 & " " & CBTRIPP1 & " " & CBSIN1 & " " & CBDOBLSEPP1 & " " & CBVACAP1 & " " & CBSIP1 & " " & CVANTIP1 & " " & CGRATIP1 & " " & CPRIMUTP1 & " " & CBDOBLVAP1 & " " & CNOTIP1 & " " & CFOINFP1 & " " & CFIINFP1 & " " & CPARTIP1 & " " & CBLANCO1 & " " & CSUBEMP1 & " " & CFONAP2 & " " & CFONAP222 & " " & CFITAP1 & " " & CVALEP11 & " " & CVALEP22 & " " & CHRP1 & " " & CMINUTOSP1 & " " & CCAP11 & " " & CPRIMDP1 & " " & CPA22 & " " & CAGUIP1 & " " & CPRAP21 & " " & CBAP21 & " " & CINFONP1 & " " & CIMSSP1 & " " & CSEGSSSP1 & " " & CSEDP1 & " " & CISRP1)
			End If
			If CUD = "A" Then PrintLine(5, Space(80))
		End If
		' Only the per-key set is cleared; the grand-total set keeps growing until TOTALES.
		SS3 = 0
		SDP = 0
		BDIASP = 0
		HOP1 = 0
		ETOTP1 = 0
		MINUTP1 = 0
		UHP1 = 0
		BDOBLP1 = 0
		BTRIPP1 = 0
		BSIN1 = 0
		BSEPP1 = 0
		BDOBLSEPP1 = 0
		BVACAP1 = 0
		BSIP1 = 0
		VANTIP1 = 0
		GRATIP1 = 0
		PRIMUTP1 = 0
		BDOBLVAP1 = 0
		NOTIP1 = 0
		FOINFP1 = 0
		FIINFP1 = 0
		PARTIP1 = 0
		BLANCO1 = 0
		SUBEMP1 = 0
		FONAP2 = 0
		FONAP222 = 0
		FITAP1 = 0
		VALEP11 = 0
		VALEP22 = 0
		HRP1 = 0
		MINUTOSP1 = 0
		CAP11 = 0
		PRIMDP1 = 0
		PA22 = 0
		AGUIP1 = 0
		PRAP21 = 0
		BAP21 = 0
		IMSSP1 = 0
		INFONP1 = 0
		SEGSSSP1 = 0
		SEDP1 = 0
		ISRP1 = 0
' CUI7 tells where SUBTOTAL was entered from: 1 means after the last record, 2 means a key change,
' which resumes at the lookup for the new key.
FINSUB:
		If CUI7 = 1 Then GoTo TOTALES
		If CUI7 = 2 Then GoTo BUSCA
' Only the text report gets a TOTAL line; modes 2 and 3 go straight to closing.
TOTALES:
		If WP = 2 Or WP = 3 Then GoTo CIERRE
		VALN = SS4
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		TSS4 = CADN
		VALN = SSDP
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		TSSDP = CADN
		VALN = SDFP
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSDFP = CADN
		VALN = HOP2
		LARGO = 12
		Call NUMEROS1(CADN, VALN, LARGO)
		THOP2 = CADN
		VALN = ETOTP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TETOTP2 = CADN
		VALN = MINUTP2
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		TMINUTP2 = CADN
		VALN = UHP2
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		TUHP2 = CADN
		VALN = SDOBLP1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		TSDOBLP1 = CADN
		VALN = STRIPP1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		TSTRIPP1 = CADN
		VALN = SSIN1
		LARGO = 8
		Call NUMEROS(CADN, VALN, LARGO)
		TSSIN1 = CADN
		VALN = SSEPP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSSEPP1 = CADN
		VALN = SDBLSEPP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSDBLSEPP1 = CADN
		VALN = SVACAP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSVACAP1 = CADN
		VALN = SSIP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSSIP1 = CADN
		VALN = VANTIP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TVANTIP2 = CADN
		VALN = GRATIP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TGRATIP2 = CADN
		VALN = PRIMUTP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TPRIMUTP2 = CADN
		VALN = SDOBLVAP1
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSDOBLVAP1 = CADN
		VALN = NOTIP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TNOTIP2 = CADN
		VALN = FOINFP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TFOINFP2 = CADN
		VALN = FIINFP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TFIINFP2 = CADN
		VALN = PARTIP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TPARTIP2 = CADN
		VALN = BLANCO2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TBLANCO2 = CADN
		VALN = SUBEMP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSUBEMP2 = CADN
		VALN = FONAP3
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TFONAP3 = CADN
		VALN = FONAP3P
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TFONAP3P = CADN
		VALN = FITAP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TFITAP2 = CADN
		VALN = VALEP111
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TVALEP111 = CADN
		VALN = VALEP33
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TVALEP33 = CADN
		VALN = HRP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		THRP2 = CADN
		VALN = MINUTOSP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TMINUTOSP2 = CADN
		VALN = CAP22
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TCAP22 = CADN
		VALN = PRIMDP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TPRIMDP2 = CADN
		VALN = PA33
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TPA33 = CADN
		VALN = AGUIP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TAGUIP2 = CADN
		VALN = PRAP22
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TPRAP22 = CADN
		VALN = BAP22
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TBAP22 = CADN
		VALN = IMSSP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TIMSSP2 = CADN
		VALN = INFONP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TINFONP2 = CADN
		VALN = SEGSSSP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSEGSSSP2 = CADN
		VALN = SEDP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TSEDP2 = CADN
		VALN = ISRP2
		LARGO = 12
		Call NUMEROS(CADN, VALN, LARGO)
		TISRP2 = CADN
		PrintLine(5, """      TOTAL                                " & Space(69) & TSS4 & " " & TSSDP & " " & TSDFP & " " & THOP2 & " " & TETOTP2 & " " & TMINUTP2 & " " & TUHP2 & " " & TSDOBLP1 & " " & TSTRIPP1 & " " & TSSIN1 & " " & TSDBLSEPP1 & " " & TSVACAP1 & " " & TSSIP1 & " " & TVANTIP2 & " " & TGRATIP2 & " " & TPRIMUTP2 & " " & TSDOBLVAP1 & " " & TNOTIP2 & " " & TFOINFP2 & " " & TFIINFP2 & " " & TPARTIP2 & " " & TBLANCO2 & " " & TSUBEMP2 & " " & TFONAP3 & " " & TFONAP3P & " " & TFITAP2 & " " & TVALEP111 & " " & TVALEP33 & " " & THRP2 & " " & TMINUTOSP2 & " " & TCAP22 & " " & TPRIMDP2 & " " & TPA33 & " " & TAGUIP2 & " " & TPRAP22 & " " & TBAP22 & " " & TINFONP2 & " " & TIMSSP2 & " " & TSEGSSSP2 & " " & TSEDP2 & " " & TISRP2)
		GoTo CIERRE
' With Combo4 on N the stored hours are used as they are; otherwise the department's period
' decides the factor.
HORASDEP:
		If Combo4.Text = "N" Then
			HORAS = HOPA
			GoTo ACUMULA
		End If
		CUI1 = 1
		GoTo BUSCADEP
' Hours are scaled by the period in MSTDEP characters 132-133. Periods 1-6 use 7/period, 13 and 15
' use 15/period, and 7 and 10 give a factor of 1. Example: period 5 with 40 hours gives 56, and
' period 13 with 26 hours gives 30.
DIASPER:
		PERIODO1 = Val(DEPA2)
		If PERIODO1 >= 1 And PERIODO1 <= 6 Then HORAS = 7 / PERIODO1 * HOPA
		If PERIODO1 = 10 Then HORAS = 10 / PERIODO1 * HOPA
		If PERIODO1 = 13 Or PERIODO1 = 15 Then HORAS = 15 / PERIODO1 * HOPA
		If PERIODO1 = 7 Then HORAS = 7 / PERIODO1 * HOPA
		GoTo ACUMULA
' Linear search of MSTDEP, from the first record, for the record's department. If no department
' matches, the hours are kept unchanged.
BUSCADEP:
		If CUI1 > LOF(4) / 150 Then
			CUI11 = 1
			HORAS = HOPA
			GoTo ACUMULA
		End If
		FileGet(4, LOAD3, CUI1, True)
		If Mid(LOAD3, 4, 2) = DEPX Then
			DEPA2 = Mid(LOAD3, 132, 2)
			CUI11 = 0
			GoTo DIASPER
		End If
		CUI1 = CUI1 + 1
		GoTo BUSCADEP
' For DATOS.DBF with at least one record written: the last data record is padded to 566 characters
' and its final character set to code 26, and the number of data records is stored in record 1.
' Then all files close and the scratch file is deleted.
CIERRE:
		If WP = 2 And STVIR1 - 1 >= 4 Then
			FileGet(5, BASE1, STVIR1 - 1, True)
			' Padding ensures the last record has a character at position 566 before that
			' character is overwritten.
			BASE1 = Microsoft.VisualBasic.Left(BASE1 & Space(566), 566)
			Mid(BASE1, 566, 1) = Chr(26)
			FilePut(5, BASE1, CInt(STVIR1 - 1), True)
			FileGet(5, BASE1, 1, True)
			NU1 = CInt(STVIR1 - 4)
			' The count is stored low byte first, in characters 5-6 of record 1. Example: 300
			' records give Chr(44) then Chr(1), since 300 = 1 * 256 + 44.
			AUX1 = Chr(NU1 Mod 256) & Chr(NU1 \ 256)
			Mid(BASE1, 5, 2) = AUX1
			FilePut(5, BASE1, 1, True)
			FileClose()
		End If
		FileClose()
		' Deletes the scratch file once the output is complete.
		Kill(La400.Text & "NOMAS" & NOM & ".TXT")
		GoTo SALI
' Binary search of MSTNOM, which must be sorted ascending by its 4-character key under string
' comparison. CP3 starts at the last record and FR at the record count; each probe halves FR and
' moves CP3 by it, rounded. Example with 8 records and a key between records 4 and 6: probe 8 (FR
' 8 to 4) moves down to 4, then probe 4 (FR 4 to 2) moves up to 6, and so on.
BUSCAR:
		CP3 = LOF(2) / 600
		FR = CP3
BUSCAR1:
		If CP3 < 1 Then
			CP3 = 1
		End If
		If CP3 > LOF(2) / 600 Then
			CUE11 = 1
			GoTo NOEXISTE1
		End If
		FileGet(2, LOAD1, CP3, True)
		' Once FR has been halved below 0.01, the key is declared missing. After FR drops below
		' 0.5 the rounded step is zero, so the same record is re-read until then. An empty MSTNOM
		' is clamped to position 1, which is past the end, so the key is also reported missing.
		If FR < 0.01 Then
			CUE11 = 1
			GoTo NOEXISTE1
		End If
		FR = FR / 2
		CE = Mid(LOAD1, 1, 4)
		CED = Mid(LOAD1, 1, 4)
		If CE > CLAVE Then
			CP3 = Int(CP3 - FR + 0.5)
		ElseIf CE < CLAVE Then
			CP3 = Int(CP3 + FR + 0.5)
		Else
			GoTo MATCH_FOUND
		End If
		GoTo BUSCAR1
' The name is built from characters 6-27 and 127-141 of the master record, with every $ turned
' into a space. CF records the record number for the later write-back.
MATCH_FOUND:
		NOMB1 = Mid(LOAD1, 6, 22) & Mid(LOAD1, 127, 15)
		For CP4 = 1 To Len(NOMB1)
			If Mid(NOMB1, CP4, 1) = "$" Then
				Mid(NOMB1, CP4, 1) = " "
			End If
		Next CP4
		CP3 = CP3
		CF = CP3
		NOMEMP = NOMB1
		GoTo NOEXISTE1
' Reached only when the chosen department does not exist; it closes the files and skips all
' output.
CERRAR:
		FileClose()
' Common exit: the progress bar is hidden and, only in mode 0, the duro63 dialog is shown.
SALI:
		ProgressBar1.Visible = False
		If WP = 0 Then
			My.Forms.duro63.ShowDialog()
			My.Forms.duro63.Close()
		End If
	End Sub
	''' <summary>
	''' Enter moves on to Text2 when GRUPO.TXT holds a nonzero value and to Text3 when it holds 0,
	''' so the group field is skipped when groups are off.
	''' </summary>
	Private Sub COMBO3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo3.KeyPress
		Dim D As Double
		Dim KEY As Short = Asc(eventArgs.KeyChar)
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, D)
		FileClose(1)
		If KEY = 13 Then
			If KEY = 13 And D = 0 Then
				Text3.Focus()
			Else
				Text2.Focus()
			End If
		End If
		' KEY is never changed in these handlers, so the character passes through unchanged and
		' only a NUL character is marked handled.
		eventArgs.KeyChar = Chr(KEY)
		If KEY = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Enter moves from the group code to the department code.
	''' </summary>
	Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
		Dim KEY As Short = Asc(eventArgs.KeyChar)
		If KEY = 13 Then
			Text3.Focus()
		End If
		eventArgs.KeyChar = Chr(KEY)
		If KEY = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' On Enter, checks that the department typed in Text3 exists in MSTDEP before moving to Text4.
	''' Other keys skip straight to DEPTO.
	''' </summary>
	Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
		Dim D As Double
		Dim NOM As String
		Dim KEY As Short = Asc(eventArgs.KeyChar)
		Dim DEPA, DEPA1, DEP1 As String
		Dim CUI1, FR As Double
		Dim LOAD5 As String
		If KEY <> 13 Then GoTo DEPTO
		LOAD5 = New String(" "c, 150)
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, NOM)
		FileClose(1)
		FileOpen(3, La400.Text & "MSTDEP" & NOM & ".TXT", OpenMode.Random, , , 150)
		' Padded to two characters, so 5 becomes 05, because the MSTDEP codes at characters 4-5
		' are compared as strings.
		DEPA = Microsoft.VisualBasic.Right("00" & Text3.Text, 2)
		' Uses the same halving search as BUSCAR in EXCEL_Click, so MSTDEP must be sorted by
		' characters 4-5. D = 1 means not found.
		CUI1 = LOF(3) / 150
		FR = CUI1
BUSCAR:
		If CUI1 < 1 Then CUI1 = 1
		If CUI1 > LOF(3) / 150 Then
			D = 1
			GoTo MATCH1
		End If
		FileGet(3, LOAD5, CUI1, True)
		If FR < 0.01 Then
			D = 1
			GoTo MATCH1
		End If
		FR = FR / 2
		DEPA1 = Mid(LOAD5, 4, 2)
		DEP1 = Mid(LOAD5, 4, 2)
		If DEPA1 > DEPA Then
			CUI1 = Int(CUI1 - FR + 0.5)
		ElseIf DEPA1 < DEPA Then
			CUI1 = Int(CUI1 + FR + 0.5)
		Else
			GoTo MATCH1
		End If
		GoTo BUSCAR
MATCH1:
		If D = 1 Then
			D = 0
			MsgBox("El Departamento no existe.")
			Text3.Focus()
			GoTo DEPTO
		End If
		Text4.Focus()
' FileClose with no argument closes every open file, and it runs for every key press, not just
' Enter.
DEPTO:
		FileClose()
		eventArgs.KeyChar = Chr(KEY)
		If KEY = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Enter moves from the sub-code to the start date.
	''' </summary>
	Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
		Dim KEY As Short = Asc(eventArgs.KeyChar)
		If KEY = 13 Then
			Combo1.Focus()
		End If
		eventArgs.KeyChar = Chr(KEY)
		If KEY = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Enter validates the start date with FECHAS. A valid date moves focus to Combo2; otherwise a
	''' message is shown and focus stays.
	''' </summary>
	Private Sub COMBO1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo1.KeyPress
		Dim FU As Double
		Dim KEY As Short = Asc(eventArgs.KeyChar)
		If KEY = 13 Then
			Dim FECHA As String = Combo1.Text
			Call FECHAS(FECHA, FU)
			If FU = 0 Then
				Combo2.Focus()
			Else
				MsgBox("La fecha Inicial esta incorrecta")
				Combo1.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KEY)
		If KEY = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Same check for the end date; a valid date moves focus to the Command10 button.
	''' </summary>
	Private Sub COMBO2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
		Dim FU As Double
		Dim KEY As Short = Asc(eventArgs.KeyChar)
		If KEY = 13 Then
			Dim FECHA As String = Combo2.Text
			Call FECHAS(FECHA, FU)
			If FU = 0 Then
				Command10.Focus()
			Else
				MsgBox("La fecha Final esta incorrecta")
				Combo2.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KEY)
		If KEY = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Up reselects all of Combo3's text. Down goes to Text2 when GRUPO.TXT holds 1 and to Text3
	''' otherwise.
	''' </summary>
	Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim D As Double
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, D)
		FileClose(1)
		If D = 1 Then
			If KeyCode = System.Windows.Forms.Keys.Up Then
				Combo3.Focus()
				Combo3.SelectionStart = 0
				Combo3.SelectionLength = Len(Combo3.Text)
			ElseIf KeyCode = System.Windows.Forms.Keys.Down Then
				Text2.Focus()
				Text2.SelectionStart = 0
				Text2.SelectionLength = Len(Text2.Text)
			End If
		Else
			If KeyCode = System.Windows.Forms.Keys.Up Then
				Combo3.Focus()
				Combo3.SelectionStart = 0
				Combo3.SelectionLength = Len(Combo3.Text)
			ElseIf KeyCode = System.Windows.Forms.Keys.Down Then
				Text3.Focus()
				Text3.SelectionStart = 0
				Text3.SelectionLength = Len(Text3.Text)
			End If
		End If
	End Sub
	''' <summary>
	''' Up returns to Combo3 and Down goes on to Text3, selecting the whole text so typing replaces
	''' it.
	''' </summary>
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KEY As Short = eventArgs.KeyCode
		Dim SHIFT As Short = eventArgs.KeyData \ &H10000
		If KEY = System.Windows.Forms.Keys.Up Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		End If
		If KEY = System.Windows.Forms.Keys.Down Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
	End Sub
	''' <summary>
	''' Up goes back to Combo3 when groups are off (GRUPO.TXT holds 0), skipping the disabled Text2,
	''' and to Text2 otherwise. Down always goes to Text4.
	''' </summary>
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim D As Double
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, D)
		FileClose(1)
		If D = 0 Then
			If KeyCode = System.Windows.Forms.Keys.Up Then
				Combo3.Focus()
				Combo3.SelectionStart = 0
				Combo3.SelectionLength = Len(Combo3.Text)
			ElseIf KeyCode = System.Windows.Forms.Keys.Down Then
				Text4.Focus()
				Text4.SelectionStart = 0
				Text4.SelectionLength = Len(Text4.Text)
			End If
		Else
			If KeyCode = System.Windows.Forms.Keys.Up Then
				Text2.Focus()
				Text2.SelectionStart = 0
				Text2.SelectionLength = Len(Text2.Text)
			End If
			If KeyCode = System.Windows.Forms.Keys.Down Then
				Text4.Focus()
				Text4.SelectionStart = 0
				Text4.SelectionLength = Len(Text4.Text)
			End If
		End If
	End Sub
	''' <summary>
	''' Up returns to Text3 and Down moves to the start-date combo.
	''' </summary>
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim KEY As Short = eventArgs.KeyCode
		Dim SHIFT As Short = eventArgs.KeyData \ &H10000
		If KEY = System.Windows.Forms.Keys.Up Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If
		If KEY = System.Windows.Forms.Keys.Down Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
	End Sub
	''' <summary>
	''' Up returns to Text4 and Down moves to the end-date combo.
	''' </summary>
	Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
		Dim KEY As Short = eventArgs.KeyCode
		Dim SHIFT As Short = eventArgs.KeyData \ &H10000
		If KEY = System.Windows.Forms.Keys.Up Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If
		If KEY = System.Windows.Forms.Keys.Down Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
	End Sub
	''' <summary>
	''' Down on the last field stays on Combo2 and just reselects its text.
	''' </summary>
	Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
		Dim Keycode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If
	End Sub
    ''' <summary>
    ''' Validates a DDMMYY string and reports through CU: 0 when valid, 1 otherwise. The day must be
    ''' 01-31 and the month 01-12. The 31st is refused in April, June, September and November, and
    ''' February allows up to the 29th in any year. On success FUA is cleared, which changes only
    ''' the callers' local copies.
    ''' </summary>
    Function FECHAS(ByRef FUA As String, ByRef CU As Double)
        Dim Y, M, FECH As String
        Dim X, Z As Short
        X = Val(Microsoft.VisualBasic.Left(FUA, 2))
        Z = Val(Mid(FUA, 3, 2))
        Dim W As Short
        W = Val(Microsoft.VisualBasic.Right(FUA, 2))
        ' Str puts a leading space before a non-negative number. Right(..., Len - 1) removes it
        ' before zero-padding to two digits: 5 becomes " 5", then "5", then "05".
        Y = Str(X)
        Y = Microsoft.VisualBasic.Right(Y, Len(Y) - 1)
        Y = Microsoft.VisualBasic.Right("00" & Y, 2)
        M = Str(Z)
        M = Microsoft.VisualBasic.Right(M, Len(M) - 1)
        M = Microsoft.VisualBasic.Right("00" & M, 2)
        FECH = Str(W)
        FECH = Microsoft.VisualBasic.Right(FECH, Len(FECH) - 1)
        FECH = Microsoft.VisualBasic.Right("00" & FECH, 2)
        ' Examples: 310423 fails because April has 30 days, 290223 passes, and 1504 fails on
        ' length.
        If Len(FUA) <> 6 Then
            CU = 1
        ElseIf Y > "31" Or Y < "01" Or M > "12" Or M < "01" Or FECH < "00" Then
            CU = 1
        ElseIf (M = "04" Or M = "06" Or M = "09" Or M = "11") And Y = "31" Then
            CU = 1
        ElseIf Y > "29" And M = "02" Then
            CU = 1
        Else
            FUA = ""
            CU = 0
        End If
    End Function
    ''' <summary>
    ''' Puts characters 3-4 of nI into MM1 (the month, in both DDMMYY and YYMMDD) and that month's
    ''' day count into MM. February is always 28, and an unknown month leaves MM as it was.
    ''' </summary>
    Function DIAMES(ByRef MM1 As String, ByRef nI As String, ByRef MM As Double)
        MM1 = Mid(nI, 3, 2)
        If MM1 = "01" Then
            MM = 31
        End If
        If MM1 = "02" Then
            MM = 28
        End If
        If MM1 = "03" Then
            MM = 31
        End If
        If MM1 = "04" Then
            MM = 30
        End If
        If MM1 = "05" Then
            MM = 31
        End If
        If MM1 = "06" Then
            MM = 30
        End If
        If MM1 = "07" Then
            MM = 31
        End If
        If MM1 = "08" Then
            MM = 31
        End If
        If MM1 = "09" Then
            MM = 30
        End If
        If MM1 = "10" Then
            MM = 31
        End If
        If MM1 = "11" Then
            MM = 30
        End If
        If MM1 = "12" Then
            MM = 31
        End If
    End Function
    ''' <summary>
    ''' Formats RUT rounded to two decimals, right-aligned in t characters, always with two decimal
    ''' digits. A negative value gets its minus in the first column rather than next to the digits.
    ''' </summary>
    Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        ' Adds 0.5 and then applies Int, which floors, so halves round upward: 1234.5 gives "
        ' 1234.5", and -3.456 gives -3.46.
        IM = Str(Int(RUT * 100 + 0.5) / 100)
        ' Drops the sign position that Str adds; for negatives this removes the minus, which is
        ' put back at the end.
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        ' Values wider than t lose their leftmost characters: 123456.78 in 8 columns keeps
        ' 23456.78.
        IM = Microsoft.VisualBasic.Right(Space(t) & IM, t)
        ' The decimal point's column shows how many decimals Str produced: two (nothing to add),
        ' one (add 0) or none (add .00). Example: 1234.5 in 12 columns becomes "     1234.50", and
        ' 7 becomes "        7.00".
        If Microsoft.VisualBasic.Mid(IM, t - 2, 1) = "." Then
        ElseIf Microsoft.VisualBasic.Mid(IM, t - 1, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & "0", t)
        Else
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & ".00", t)

        End If
        ' Example: -3.46 with t = 8 becomes "-   3.46".
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If

    End Function
    ''' <summary>
    ''' NUMEROS1 works like NUMEROS with three decimals, e.g. 7.5 with t = 8 gives "   7.500". It
    ''' puts the minus sign back the same way.
    ''' </summary>
    Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
        IM = Str(Int(RUT * 1000 + 0.5) / 1000)
        IM = Microsoft.VisualBasic.Right(IM, Len(IM) - 1)
        IM = Microsoft.VisualBasic.Right(Space(t) & IM, t)

        ' Same decimal-column check with three places. Example: 12.25 in 12 columns has its point
        ' at t - 2, gets one 0 and becomes "      12.250".
        If Microsoft.VisualBasic.Mid(IM, t - 3, 1) = "." Then
        ElseIf Microsoft.VisualBasic.Mid(IM, t - 2, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & "0", t)
        ElseIf Microsoft.VisualBasic.Mid(IM, t - 1, 1) = "." Then
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & "00", t)
        Else
            IM = Microsoft.VisualBasic.Right(Space(t) & IM & ".000", t)
        End If
        If RUT < 0 Then
            Mid(IM, 1, 1) = "-"
        End If
    End Function
	''' <summary>
	''' Choosing a month name sets Combo1 to the month's first day and Combo2 to its last day, in
	''' DDMMYY, using the last two characters of the FEDIA year. Only the first 11 characters of the
	''' selection are compared.
	''' </summary>
	Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object,ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
		Dim Año, Empre As String
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, Empre)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & Empre & ".TXT", OpenMode.Input)
		Input(1, Año)
		FileClose(1)
		Dim MObje As String
		MObje = Microsoft.VisualBasic.Left(ComboBox1.Text, 11)
		If MObje = "ENERO      " Then
			Combo1.Text = "0101" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3101" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "FEBRERO    " Then
			Combo1.Text = "0102" & Microsoft.VisualBasic.Right(Año, 2)
			' February ends on the 29th when the two-digit year is divisible by 4: 24 gives
			' 290224, and 23 gives 280223.
			Combo2.Text = IIf(Val(Microsoft.VisualBasic.Right(Año, 2)) Mod 4 = 0, "29", "28") & "02" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "MARZO      " Then
			Combo1.Text = "0103" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3103" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "ABRIL      " Then
			Combo1.Text = "0104" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3004" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "MAYO       " Then
			Combo1.Text = "0105" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3105" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "JUNIO      " Then
			Combo1.Text = "0106" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3006" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "JULIO      " Then
			Combo1.Text = "0107" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3107" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "AGOSTO     " Then
			Combo1.Text = "0108" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3108" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "SEPTIEMBRE " Then
			Combo1.Text = "0109" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3009" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "OCTUBRE    " Then
			Combo1.Text = "0110" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3110" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "NOVIEMBRE  " Then
			Combo1.Text = "0111" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3011" & Microsoft.VisualBasic.Right(Año, 2)
		End If
		If MObje = "DICIEMBRE  " Then
			Combo1.Text = "0112" & Microsoft.VisualBasic.Right(Año, 2)
			Combo2.Text = "3112" & Microsoft.VisualBasic.Right(Año, 2)
		End If
	End Sub
End Class
