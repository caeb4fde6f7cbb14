' Form duro42 keeps its controls in proportion to the window, previews and then prints a document
' drawn by RUTINA, and computes a tax figure from form fields. SaveSizes records each control's
' original bounds, and ResizeControls scales against that record on every Resize. The tax button
' reads a chain of text files to pick a yearly table and derives a monthly base from the amounts
' and the span between two six-character dates. It looks that base up twice in 48-byte table
' records, once with and once without the extra amounts, and puts the annualised difference into
' Text20. The net in Label22 is then rebuilt from the fields less deductions.
Option Strict Off
Option Explicit On
Imports ADODB
Imports Microsoft.Win32
Imports System.Drawing.Printing

Partial Public Class duro42
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label35 As System.Windows.Forms.Label
	Public WithEvents Text16 As System.Windows.Forms.TextBox
	Public WithEvents Label36 As System.Windows.Forms.Label
	Public WithEvents Label37 As System.Windows.Forms.Label
	Public WithEvents Label38 As System.Windows.Forms.Label
#End Region
	''' <summary>
	''' Snapshots each control's bounds and font size into m_ControlPositions in Controls
	''' enumeration order, starting at index 1 so slot 0 of the Count-sized array stays unused, then
	''' stores the client size ResizeControls divides by; ResizeControls pairs entries by the same
	''' enumeration order, so adding or removing controls later shifts the pairing.
	''' </summary>
	Private Sub SaveSizes()


		Dim ctl As Control
		Dim i As Short = 1

		' Errors are ignored so a control whose property can't be read still advances i, keeping
		' later entries aligned with the enumeration.
		On Error Resume Next

		' Save the controls on the form.
		ReDim m_ControlPositions(Me.Controls.Count)
		For	Each ctl In  Me.Controls
			On Error Resume Next

			' Save control sizes.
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

		m_FormWid = Me.ClientRectangle.Width
		m_FormHgt = Me.ClientRectangle.Height
	End Sub

	''' <summary>
	''' Scales every control from the saved originals rather than from its current bounds, so
	''' repeated resizes don't accumulate rounding; a form saved 400 wide and now 600 wide gives
	''' x_scale 1.5, moving a control saved at Left 20 to 30.
	''' </summary>
	Private Sub ResizeControls()
		' Mono raises Resize while InitializeComponent is still running, before SaveSizes.
		If m_ControlPositions Is Nothing Then Exit Sub


		Dim i As Short
		Dim ctl As Control
		Dim x_scale As Single
		Dim y_scale As Single

		' Don't bother if we're minimized.
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

		' Get the form's current scale factors.
		x_scale = Me.ClientRectangle.Width / m_FormWid
		y_scale = Me.ClientRectangle.Height / m_FormHgt

		' Position the controls.
		i = 1
		For	Each ctl In  Me.Controls
			On Error Resume Next

			' Set horizontal sizes.
			With m_ControlPositions(i)
				On Error Resume Next

				ctl.Left = x_scale * .Left_Renamed
				ctl.Top = y_scale * .Top_Renamed
				ctl.Width = x_scale * .Width_Renamed
				' ComboBox heights are not set, only their position, width and font; TypeName
				' gives the exact runtime class name, so a class derived from ComboBox is still
				' resized in height.
				If TypeName(ctl) <> "ComboBox" Then ctl.Height = y_scale * .Height_Renamed

				' Fonts follow the vertical factor only, so widening alone leaves text unchanged;
				' a 9 pt font at y_scale 1.2 becomes 10.8 pt.
				ctl.Font = New Font(ctl.Font.Name, y_scale * .FontSize, ctl.Font.Style, ctl.Font.Unit)

				On Error GoTo 0
			End With
			i = i + 1
		Next ctl

	End Sub
	Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		ResizeControls()
	End Sub
	''' <summary>
	''' Writes 1 as the only line of RECORD1.TXT in the current directory, then shows a maximized
	''' preview, then a print dialog, and prints only if that dialog returns OK; the document and
	''' its RUTINA handler are created once and reused on later clicks.
	''' </summary>
	Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        ' PR is reset before each rendering pass, here for the preview and again before Print,
        ' since both passes run the same PrintPage handler.
        PR = 0
        prtDoc.PrinterSettings = prtSettings
        Dim zoompre As New PrintPreviewDialog()
        zoompre.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        zoompre.StartPosition = FormStartPosition.CenterScreen
        zoompre.WindowState = FormWindowState.Maximized
        zoompre.PrintPreviewControl.Zoom = 1
        zoompre.Text = "Previo de Impresion"
        zoompre.ShowDialog()

        Dim DiagoloImpr As New PrintDialog()
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        With DiagoloImpr
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' The range is written into prtSettings before it is handed to the dialog, so the
            ' dialog opens with pages 1 through 999.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                ' Cancelling disposes both dialogs and skips printing.
                zoompre.Dispose()
                DiagoloImpr.Dispose()
                Exit Sub
            End If
        End With
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        PR = 0
        prtDoc.PrinterSettings = prtSettings
        zoompre.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
        zoompre.Dispose()
        DiagoloImpr.Dispose()

    End Sub
    ''' <summary>
    ''' Same flow as Command3_Click, except that 2 is written to RECORD1.TXT.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        PR = 0
        prtDoc.PrinterSettings = prtSettings
        Dim zoompre As New PrintPreviewDialog()
        zoompre.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        zoompre.StartPosition = FormStartPosition.CenterScreen
        zoompre.WindowState = FormWindowState.Maximized
        zoompre.PrintPreviewControl.Zoom = 1
        zoompre.Text = "Previo de Impresion"
        zoompre.ShowDialog()

        Dim DiagoloImpr As New PrintDialog()
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        With DiagoloImpr
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                zoompre.Dispose()
                DiagoloImpr.Dispose()
                Exit Sub
            End If
        End With
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, AddressOf RUTINA
        End If
        PR = 0
        prtDoc.PrinterSettings = prtSettings
        zoompre.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New PrinterSettings()
        End If
        prtDoc.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc.Print()
        zoompre.Dispose()
        DiagoloImpr.Dispose()
    End Sub
    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
        ShellandWait("CALC.EXE", 0)
    End Sub
    ''' <summary>
    ''' Works by jumping between labels: with Text20 empty the path is EC3A, FIN3, Procesamiento1,
    ''' CMPF or ECP1Z, EC, ECP2, then CALT for pasada 1 and 2, TERP, ERR1 and FIN. Amounts are
    ''' carried in hundredths, field values times 100, until monto is divided back.
    ''' </summary>
    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        Dim Digi As String
        Dim Dt As String
        Dim Dd As String
        Dim cifra As String
        Dim nrmn As String
        Dim rangof1 As String
        Dim Df As String
        Dim Dz As String
        Dim Db As String
        Dim miantes As String
        Dim tipo As String
        Dim dad As String
        Dim monto, paso, DifCA5, diferfechas, ctr1, Dd1 As Double
        Dim DifTat12, DifCA4, DifTat7, sexenio, DifTat30, DifTat33, DifTat40 As Double
        Dim minosoinf, difdev As Double
        Dim joj, jbu, comboB, dtd, dfd, antod, jjf, db3, Ds As Double
        Dim ddst, difjf, ddrt, difmf, fechatf, fechadias, SB1 As Double
        Dim anios, vacac, vacacm, ydh, HharoT As Double
        Dim DspT, dpaq, dpt, dif, vc, t2d, t2dm, itv, ovf, itvau, DifTatt, dslrv As Double
        Dim FEC2, Dep2T, DD2dT, pbu, D2Mt, OV8, DPFT, OV1, DVST, SNL, ccc, OV6, M1 As Double
        Dim itvo, odf, vicn, provv, sumdif, difpm, DifTat17, dpc, dptant As Double
        Dim dias, dagui, dprm, difera, sbase, pasada As Double
        Dim impto1, subs1, impto2, subs2 As Double
        Dim topeq1, canton1, impcalc, DP3, iva, rifs, ivasub, canCC, DiffT, DiffE, ovfn2 As Double
        Dim ivas, diffp1, dif1, nqn, iat As Double
        ' A value already in Text20 is taken as the tax and the table lookup is skipped; only the
        ' totals are recomputed, and TextBox1's exempt total is only reformatted.
        If Text20.Text <> "" Then
            monto = Val(Text20.Text)
            difdev = Val(TextBox1.Text) * 100
            GoTo FIN
        End If
        Digi = New String(" ", 48)
        Dt = New String(" ", 48)
        Dd = New String(" ", 48)
        ' Handles 1, 4 and 6 are closed first because opening a file number that is still open
        ' from an earlier run raises an error.
        FileClose(1, 4, 6)
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        ' MCIA.TXT supplies the code naming the FEDIA file; its first value gives rangof1, whose
        ' last two characters select the MIN1, TAR1 and TAR2 files under the folder prefix in
        ' La400.Text.
        Input(1, nrmn)
        FileClose(1)
        FileOpen(1, La400.Text & "FEDIA" & nrmn & ".TXT", OpenMode.Input)   'FEDIA
        Input(1, rangof1)
        FileClose(1)
        FileOpen(1, La400.Text & "MIN1" & Microsoft.VisualBasic.Right(rangof1, 2) & ".TXT", OpenMode.Input)
        Input(1, DifCA5)
        diferfechas = DifCA5
        FileClose(1)
        ' TAR1 is read as 48-byte records of four 12-character numbers: lower limit, upper limit,
        ' fixed amount and rate, as CALT, CLP8 and CTRCCC use them.
        FileOpen(4, La400.Text & "TAR1" & Microsoft.VisualBasic.Right(rangof1, 2) & ".TXT", OpenMode.Random, , , 48)
        ctr1 = 1
        FileOpen(6, La400.Text & "TAR2" & Microsoft.VisualBasic.Right(rangof1, 2) & ".TXT", OpenMode.Random, , , 48)
        Dd1 = 1
        DifTat12 = Val(Text12.Text)
        DifCA4 = Val(Text4.Text)
        DifTat7 = Val(Text7.Text)
        sexenio = Val(Text10.Text)
        DifTat30 = Val(Text13.Text)
        DifTat33 = Val(Text15.Text)
        DifTat40 = Val(Text17.Text)
        Label24.Text = Str(Val(Text7.Text) - Val(Text21.Text))
        GoTo EC3A
' Reached from the bail-outs in ECP2 with monto still 0 and from TERP; negative results are
' clamped to zero.
ERR1:
        If monto < 0 Then monto = 0
        If paso < 0 Then paso = 0
FIN:
        ' monto lands in Text20, and TextBox1 gets difdev divided back by 100; only the pre-filled
        ' branch sets difdev, so the computed path shows zero there.
        Numeros(cifra, monto, 11)
        Text20.Text = cifra
        Numeros(cifra, difdev / 100, 11)
        TextBox1.Text = cifra
        ' The net starts as seven amount fields less Text19 and the tax in Text20; fields
        ' totalling 10000 with Text19 500 and Text20 800 give 8700.
        minosoinf = (Val(Text4.Text) _
        + Val(Text7.Text) _
        + Val(Text10.Text) _
        + Val(Text12.Text) _
        + Val(Text13.Text) _
        + Val(Text15.Text) _
        + Val(Text17.Text)) - (Val(Text19.Text) + Val(Text20.Text))
        ' Text5 is recomputed as Label20 percent of the running net only when Label20 is positive,
        ' but whatever Text5 holds is subtracted either way; Label30 and Text8 repeat this on the
        ' reduced figure, so 8700 at 10 percent leaves 7830 before the second rate.
        If Val(Label20.Text) > 0 Then
            Numeros(cifra, minosoinf * Val(Label20.Text) / 100, 11)
            Text5.Text = cifra
        End If
        minosoinf = minosoinf - Val(Text5.Text)
        If Val(Label30.Text) > 0 Then
            Numeros(cifra, minosoinf * Val(Label30.Text) / 100, 11)
            Text8.Text = cifra
        End If
        minosoinf = minosoinf - Val(Text8.Text)
        minosoinf = minosoinf - Val(Text14.Text)
        Numeros(cifra, minosoinf, 11)
        Label22.Text = cifra
        Command3.Focus()
        ' With no arguments FileClose closes every open file number, including the table handles 4
        ' and 6.
        FileClose()
        Exit Sub
' Label17 is the start date and Text1 the end, both read as DDMMYY; the year is widened by
' inserting 19 when it sorts above "25" as text and 20 otherwise, so "150330" becomes "15031930"
' and "150307" becomes "15032007".
Procesamiento1:
        joj = Val(Label16.Text)
        If comboB = 1 Then
            jbu = joj
        Else
            jbu = joj * 7 / 6
        End If
        Df = Label17.Text
        Dz = Text1.Text
        If Microsoft.VisualBasic.Right(Df, 2) > "25" Then
            Db = "19"
        Else
            Db = "20"
        End If
        Df = Microsoft.VisualBasic.Left(Df, 4) & Db & Microsoft.VisualBasic.Right(Df, 2)
        If Microsoft.VisualBasic.Right(Dz, 2) > "25" Then
            Db = "19"
        Else
            Db = "20"
        End If
        Dz = Microsoft.VisualBasic.Left(Dz, 4) & Db & Microsoft.VisualBasic.Right(Dz, 2)

        dtd = Val(Microsoft.VisualBasic.Right(Df, 4))
        dfd = Val(Microsoft.VisualBasic.Right(Dz, 4))
        ' antod counts calendar years strictly between the two years, 2 for 2019 to 2022; a
        ' negative value means both dates share a year and the partial-year sums are skipped.
        antod = dfd - dtd - 1
        If antod < 0 Then GoTo CMPF
        jjf = Val(Mid(Df, 3, 2))
        DiasMES(jjf, db3, Ds)
        ' From DiasMES's two outputs for each month, ddrt becomes the days from the start date
        ' through 31 December inclusive and difmf the days from 1 January through the end date
        ' inclusive.
        ddst = db3 - (Ds - Val(Microsoft.VisualBasic.Left(Df, 2)))
        jjf = 12
        DiasMES(jjf, db3, Ds)
        difjf = db3 - (Ds - 31)
        ddrt = difjf - ddst + 1
        jjf = 1
        DiasMES(jjf, db3, Ds)
        ddst = db3 - (Ds - 1)
        jjf = Val(Mid(Dz, 3, 2))
        DiasMES(jjf, db3, Ds)
        difjf = db3 - (Ds - Val(Microsoft.VisualBasic.Left(Dz, 2)))
        difmf = difjf - ddst + 1
        ' Middle years count 365.25 days, truncated, so antod 2 gives Int(730.5) = 730 before the
        ' two partial years are added.
        fechatf = Int(antod * 365.25) + ddrt + difmf
CMPF:
        ' Compared as MMDD text: when the start's month-day is later than the end's, the
        ' partial-year total stands; otherwise whole years from start to end year are taken, Int(3
        ' * 365.25) = 1095 for 15/03/2019 to 20/05/2022, and ECP1Z adds the inclusive days from 15
        ' March to 20 May.
        If Mid(Df, 3, 2) & Mid(Df, 1, 2) > Mid(Dz, 3, 2) & Mid(Dz, 1, 2) Then
            fechatf = Int(antod * 365.25) + ddrt + difmf
        Else
            fechatf = Int((antod + 1) * 365.25)
            GoTo ECP1Z
        End If
        fechadias = fechatf
        ' SB1 is the span in 365-day years, from which Vacaciones fills anios, vacac and vacacm.
        SB1 = fechadias / 365
        miantes = Str(fechadias)
        Vacaciones(SB1, anios, vacac, vacacm)
        ydh = ddrt + difmf
        ' anios drops by one for any positive span, and a span over a year collapses to ydh, the
        ' days of the last partial year, before EC caps it.
        If fechadias > 0 Then anios = anios - 1
        If fechadias > 365 Then fechadias = ydh
        GoTo DC
ECP1Z:
        jjf = Val(Mid(Df, 3, 2))
        DiasMES(jjf, db3, Ds)
        ddst = db3 - (Ds - Val(Microsoft.VisualBasic.Left(Df, 2)))
        jjf = Val(Mid(Dz, 3, 2))
        DiasMES(jjf, db3, Ds)
        difjf = db3 - (Ds - Val(Microsoft.VisualBasic.Left(Dz, 2)))
        fechadias = fechatf + (difjf - ddst + 1)
        HharoT = fechadias
        miantes = Str(fechadias)
        SB1 = fechadias / 365
        Vacaciones(SB1, anios, vacac, vacacm)
        ydh = difjf - ddst + 1
        If fechadias > 0 Then anios = anios - 1
        If fechadias > 365 Then fechadias = ydh
DC:
        GoTo EC
EC3A:
        DspT = Val(Label14.Text) * 100
        dpaq = 0
        dpt = 0
        dif = 0
        vc = 0
        monto = 0
        t2d = 0
        t2dm = 0
        itv = 0
        ovf = 0
        itvau = 0
        DifTatt = 0
        dslrv = 0
        FEC2 = 0
        Dep2T = 0
        DD2dT = 0
        DifTatt = 0
        pbu = 0
        D2Mt = 0
        OV8 = 0
        DPFT = 0
        OV1 = 0
        DVST = 0
        ovf = 0
        FEC2 = 0
        SNL = 0
        ccc = 0
        Dep2T = 0
        OV6 = 0
        dslrv = 0
        M1 = 0
        DifTatt = 0
        itvo = 0
        itvau = 0
        odf = 0
        vicn = 0
        itv = 0
        ovf = 0
        itvau = 0
        DifTatt = 0
        dslrv = 0
        FEC2 = 0
        Dep2T = 0
        DVST = 0
        DD2dT = 0
        SNL = 0
        ccc = 0
        pbu = 0
        provv = 0
FIN3:
        sumdif = sumdif + difpm
        ' dpc is the floor ECP2 compares the monthly base against.
        dpc = DifCA5 * 30.4 + DifTat17
        If DifCA4 > 0 Then
            ' Only Text4 in hundredths above 30 times DifCA5 counts: M1 keeps the yearly excess
            ' and dslrv its twelfth, and M1 below 1 becomes 0; ovf does the same for Text10 above
            ' 15 times DifCA5.
            dslrv = DifCA4 * 100 - DifCA5 * 30
            M1 = dslrv
            dslrv = dslrv / 12
        End If
        If sexenio > 0 Then ovf = sexenio * 100 - DifCA5 * 15
        If ovf <= 0 Then ovf = 0
        If M1 < 1 Then M1 = 0
        dptant = 0
        GoTo Procesamiento1
EC:
        ' Spans over 182 days count as a full 365 days for dagui; shorter spans count their actual
        ' days.
        If fechadias > 182 Then
            dias = 365
        Else
            dias = fechadias
        End If
ECP2:
        dpaq = 90 / 365
        ' Each term rounds to the nearest whole before dividing by 100: dias 365 and DifCA5 100
        ' give 9000, so dagui 90; anios 2 gives dprm 18000 / 100 = 180, and dif is 270.
        dagui = Int(dpaq * dias * DifCA5 + 0.5) / 100
        dprm = Int(anios * 90 * DifCA5 + 0.5) / 100
        dif = dagui + dprm
        If DifTat30 + DifTat33 + DifTat40 > 0 Then
            ' dpt is the Text13, Text15 and Text17 total above dif, floored at zero; 1000 less 270
            ' leaves 730.
            dpt = ((DifTat30 + DifTat33 + DifTat40) * 100 - dif * 100) / 100
        End If
        If dpt <= 0 Then dpt = 0
        ' sbase is a monthly amount in hundredths: yearly figures are divided by 12 and the daily
        ' DspT is multiplied by 365/12, so Label14 300 contributes 30000 * 365 / 12 = 912500.
        sbase = ((DspT * 365) / 12) + (((dpt + difera) * 100) / 12) + _
            ((M1 + ovf) / 12) + ((DifTat7 * 100) / 12) + ((DifTat12 * 100) / 12)
        If sbase < dpc Then
            ctr1 = 1
            GoTo ERR1
        End If
        If sbase < 1 Then
            ctr1 = 1
            GoTo ERR1
        End If
        If dad = "A" Then
            ctr1 = 1
            GoTo ERR1
        End If
        ' Pass 1 prices the full base; SEGP reprices the base from DspT alone as pass 2, and TERP
        ' annualises the difference.
        pasada = 1
        GoTo CALT
SEGP:
        impto1 = DiffT
        If impto1 <= 0 Then impto1 = 0
        subs1 = DiffE
        sbase = (DspT * 365) / 12
        pasada = 2
        GoTo CALT
TERP:
        impto2 = DiffT
        If impto2 <= 0 Then impto2 = 0
        subs2 = DiffE
        ' Both taxes are in hundredths, so 25000 and 10000 give (15000 / 100) * 12 = 1800 a year.
        monto = (impto1 - impto2) / 100 * 12
        paso = (subs1 - subs2) / 100 * 12
        GoTo ERR1
CALT:
        ' Records are scanned from ctr1 upward, with LOF / 48 as the record count; a record whose
        ' range excludes sbase sends control to CNT18 for the next one, and once ctr1 passes the
        ' last record that record is used without checks, so a base above every upper limit takes
        ' the top bracket.
        If ctr1 > LOF(4) / 48 Then
            FileGet(4, Digi, LOF(4) / 48, True)
        Else
            FileGet(4, Digi, ctr1, True)
            ' Both limits are scaled to hundredths; the lower one is compared with sbase as is,
            ' the upper one with sbase truncated.
            If sbase < Val(Microsoft.VisualBasic.Left(Digi, 12)) * 100 Then GoTo CNT18
            If Int(sbase) > Val(Mid(Digi, 13, 12)) * 100 Then GoTo CNT18
        End If
CLP8:
        topeq1 = Val(Mid(Digi, 1, 12)) * 100
        canton1 = Val(Mid(Digi, 25, 12)) * 100
        GoTo EXI823
CL101:
        If tipo = "G" Then
            ccc = impcalc
            ctr1 = 1
            GoTo RUTA
        End If
        DP3 = impcalc
        iva = rifs
        ' ctr1 is reset so the second pass scans the table from its first record again.
        ctr1 = 1
        GoTo RFS
INTSS:
        provv = canCC
        pbu = iva
        DiffE = iva
        ivasub = provv
        ' ivasub comes from canCC, which RFS sets to 0, so DiffT equals the bracket tax here; SEGP
        ' and TERP read DiffT and DiffE as the pass's tax and subsidy.
        DiffT = DP3 - ivasub
        ccc = DP3 - ivasub
        ovfn2 = 1
RUTA:
        If pasada = 1 Then GoTo SEGP
        If pasada = 2 Then GoTo TERP
CNT18:
        ctr1 = ctr1 + 1
        GoTo CALT
EXI823:
        GoTo CNTC
CTRCCC:
        ivas = Val(Mid(Digi, 37, 12)) * 100
        diffp1 = sbase - topeq1
        ' The rate field times 100, then over 10000, acts as a percentage: lower limit 1000, fixed
        ' 50 and rate 10 with a base of 150000 give diffp1 50000, dif1 5000 and impcalc 5000 +
        ' 5000 = 10000.
        dif1 = Int(diffp1 * (ivas / 10000))
        impcalc = Int(dif1) + canton1
        GoTo CL101
CNTC:
        nqn = 0
        iat = 0
        ovfn2 = 1
        GoTo CTRCCC
RFS:
        canCC = 0
        Dd1 = 1
        GoTo INTSS
End Sub
End Class
