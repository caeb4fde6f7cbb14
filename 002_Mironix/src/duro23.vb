' Computes a set of amounts from the form's text boxes and a rate table, shows them, prints them
' through a preview and print dialog, and rescales its controls when the window is resized.
' Command6_Click either reformats amounts already typed into Text20 and TextBox1, or derives them
' by reading values from text files and scanning a file of fixed 48-byte records twice with two
' different monthly bases. Command3 and Command4 write 1 or 2 to RECORD1.TXT, then preview and
' print through the shared prtDoc and prtSettings, which persist across clicks. ResizeControls
' depends on SaveSizes having already stored the original layout in m_ControlPositions.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Partial Public Class duro23
    Inherits System.Windows.Forms.Form

#Region "Código generado por el Diseñador de Windows Forms "
    Public WithEvents Text8 As System.Windows.Forms.TextBox
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Label32 As System.Windows.Forms.Label
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents Text14 As System.Windows.Forms.TextBox
    Public WithEvents Label33 As System.Windows.Forms.Label
	Friend WithEvents La400 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Text16 As System.Windows.Forms.TextBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents Label37 As System.Windows.Forms.Label
#End Region 

    ''' <summary>
    ''' Kept between clicks so the printer and options picked in the print dialog are offered again
    ''' next time.
    ''' </summary>
    Private prtSettings As PrinterSettings
    Private prtDoc As PrintDocument
    ''' <summary>
    ''' Zeroed before the preview run and again before the print run, since both raise PrintPage on
    ''' the same document.
    ''' </summary>
    Private PR As Short
    ''' <summary>
    ''' Each control's original bounds and font size, indexed by its position in the For Each walk
    ''' of Controls.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType
    ''' <summary>
    ''' Client size when SaveSizes ran; together with m_FormHgt it is the denominator of the resize
    ''' ratios.
    ''' </summary>
    Private m_FormWid As Single
    Private m_FormHgt As Single

#Region "Resize Code"
    ' Save the starting position and dimensions
    ' of the controls.
    Private Sub SaveSizes()
        ' Make an array to contain the original
        ' location and size of the form's controls.
        ReDim m_ControlPositions(Controls.Count)

        ' Save the controls' positions and sizes.
        Dim i As Short = 1
        ' The ReDim above gives entries 0 to Controls.Count, but i starts at 1, so slot 0 stays
        ' empty and the k-th control sits at index k; ResizeControls walks Controls in the same
        ' order, so the control list must not change between the two calls.
        For Each ctl As Control In Controls
            ' A property that fails to read leaves its slot unchanged and the loop goes on.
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

        ' Save the form's size.
        m_FormWid = ClientRectangle.Width
        m_FormHgt = ClientRectangle.Height
    End Sub

    ' Set the controls' positions and sizes.
    Private Sub ResizeControls()
        ' Don't bother if we're minimized.
        If WindowState = FormWindowState.Minimized Then Exit Sub

        ' Get the form's current scale factor.
        Dim xRatio As Single = ClientRectangle.Width / m_FormWid
        ' Ratios are taken against the saved sizes: saved width 400 and current 600 give xRatio
        ' 1.5, so a control saved at Left 20 moves to 30.
        Dim yRatio As Single = ClientRectangle.Height / m_FormHgt

        ' Position the controls.
        Dim i As Short = 1
        For Each ctl As Control In Controls
            On Error Resume Next
            With m_ControlPositions(i)
                On Error Resume Next
                ctl.Left = CInt(xRatio * .Left_Renamed)
                ctl.Top = CInt(yRatio * .Top_Renamed)
                ctl.Width = CInt(xRatio * .Width_Renamed)
                ' A ComboBox keeps its own height; only its position, width and font are scaled.
                If TypeOf ctl Is ComboBox Then Else ctl.Height = CInt(yRatio * .Height_Renamed)
                Dim oldFont As Font = ctl.Font
                ' Font size follows the vertical ratio only: 8.25 pt at yRatio 2 becomes 16.5 pt.
                ctl.Font = New Font(oldFont.Name, yRatio * .FontSize, oldFont.Style, oldFont.Unit)
                ' The replaced font is disposed unless it is the form's own font.
                If ctl.Font IsNot oldFont AndAlso oldFont IsNot Me.Font Then oldFont.Dispose()
                On Error GoTo 0
            End With

            i = i + 1
        Next ctl
    End Sub

    ''' <summary>
    ''' Each resize recomputes every control from the saved originals, so rounding does not build up
    ''' over repeated resizes.
    ''' </summary>
    Private Sub Form_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControls()
    End Sub
#End Region

    ''' <summary>
    ''' Overwrites RECORD1.TXT with 1, shows a preview, then prints only if the print dialog is
    ''' confirmed; Command4 runs the same steps with 2.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim dlg As PrintDialog
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 1)
        FileClose(1)

        ' The document is built and RUTINA attached only once, so later clicks do not attach the
        ' handler again.
        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, New PrintPageEventHandler(AddressOf RUTINA)
        End If
        PR = 0
        prtDoc.PrinterSettings = prtSettings

        Dim PrintPreviewDialog1 As New PrintPreviewDialog

        PrintPreviewDialog1.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New Drawing.Printing.PrinterSettings()
        End If
        PrintPreviewDialog1.StartPosition = FormStartPosition.CenterScreen
        PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
        PrintPreviewDialog1.Text = "Previo de Impresion"
        ' The preview's result is ignored; the print dialog follows however the preview was
        ' closed.
        PrintPreviewDialog1.ShowDialog()

        dlg = New PrintDialog
        If prtSettings Is Nothing Then
            prtSettings = New Drawing.Printing.PrinterSettings()
        End If
        With dlg
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' With AllowSomePages on, the user may type a page range inside 1 to 999.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings
            ' On cancel nothing is printed, both dialogs are disposed, and RECORD1.TXT keeps the
            ' value already written.
            If .ShowDialog <> DialogResult.OK Then PrintPreviewDialog1.Dispose() : dlg.Dispose() : Exit Sub
            ' The confirmed settings replace the stored ones for later clicks.
            prtSettings = .PrinterSettings
        End With

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, New PrintPageEventHandler(AddressOf RUTINA)
        End If
        PR = 0
        prtDoc.PrinterSettings = prtSettings
        PrintPreviewDialog1.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New Drawing.Printing.PrinterSettings()
        End If
        ' Mono's preview leaves its own print controller on the document: put the standard one back to reach the printer.
        prtDoc.PrintController = New ControladorImpresion()
        ' Pages come again from RUTINA, this time sent to the printer chosen in dlg.
        prtDoc.Print()
        PrintPreviewDialog1.Dispose()
        dlg.Dispose()

    End Sub

    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        Dim dlg As PrintDialog
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, New PrintPageEventHandler(AddressOf RUTINA)
        End If
        PR = 0
        prtDoc.PrinterSettings = prtSettings

        Dim PrintPreviewDialog1 As New PrintPreviewDialog

        PrintPreviewDialog1.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New Drawing.Printing.PrinterSettings()
        End If
        PrintPreviewDialog1.StartPosition = FormStartPosition.CenterScreen
        PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
        PrintPreviewDialog1.Text = "Previo de Impresion"
        PrintPreviewDialog1.ShowDialog()

        dlg = New PrintDialog
        If prtSettings Is Nothing Then
            prtSettings = New Drawing.Printing.PrinterSettings()
        End If
        With dlg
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
            If .ShowDialog <> DialogResult.OK Then PrintPreviewDialog1.Dispose() : dlg.Dispose() : Exit Sub
            prtSettings = .PrinterSettings
        End With

        If prtDoc Is Nothing Then
            prtDoc = New DocumentoImpresion()
            AddHandler prtDoc.PrintPage, New PrintPageEventHandler(AddressOf RUTINA)
        End If
        PR = 0
        prtDoc.PrinterSettings = prtSettings
        PrintPreviewDialog1.Document = prtDoc
        If prtSettings Is Nothing Then
            prtSettings = New Drawing.Printing.PrinterSettings()
        End If
        ' Mono's preview leaves its own print controller on the document: put the standard one back to reach the printer.
        prtDoc.PrintController = New ControladorImpresion()
        prtDoc.Print()
        PrintPreviewDialog1.Dispose()
        dlg.Dispose()

    End Sub

    Private Sub Command40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command40.Click
        Dim C As String
        C = "CALC.EXE"
        ShellandWait(C, 0)
    End Sub


	''' <summary>
	''' Control runs by labels: 6 derives the amounts above their floors, 2 then 3 or 4 count the
	''' days between Label17 and Text1, 7 builds the monthly base AE, 70 scans the table, 80 repeats
	''' the scan with a smaller base, 81 takes the difference, and 0 and 1 show the results.
	''' </summary>
	Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
		Dim A5, B1, B2, B3, Z, X, F, CB, AC, C5, C10, C11, C12, C13, Q, AD As Double
		Dim AP, AN, AO, CL, C14, B5, AM, B9, B7, C15, AT, B6, C16, B8, AL, AI, BB, BC, C18, C24, C9, C7 As Double
		Dim C19, C20, C21, BF, BE, BD, BI, B, BA, AZ, Y, BJ, BK, BL, AU, BM, BN, BO, BP, BQ, BR, BS, BT, C17, BU, BV, BW, AH As Double
		Dim AG, AF, C25, C26, C6, C23, AJ, AK, AE, C27, W, U, S, R, C28, V, T, AY, AX As Double
		Dim C29, C30, C31, C32, C33, C34, C35, C36, C37, C38, C39, C40 As Double
		Dim CK, REG, AD1, C3, C1, C2, C4, C, C8, SD, AB, CG As String
		If Text20.Text <> "" Then 'En caso que exista cantidad, se omite el cálculo de autorizada
			C5 = Val(Text20.Text)
			' C13 is held in hundredths: 50.25 becomes 5025 here and is divided back before
			' display.
			C13 = Val(TextBox1.Text) * 100
			GoTo 1
		End If
		REG = New String(" "c, 48)
		AD1 = New String(" "c, 48)
		C3 = New String(" "c, 48)
		FileClose(1, 4, 6)
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, C1)
		FileClose(1)
		FileOpen(1, La400.Text & "FEDIA" & C1 & ".TXT", OpenMode.Input)
		Input(1, C2)
		FileClose(1)
		' The last two characters of C2 choose the MIN1, TAR1 and TAR2 files, all read from the
		' folder in La400.Text.
		FileOpen(1, La400.Text & "MIN1" & Strings.Right(C2, 2) & ".TXT", OpenMode.Input)
		Input(1, B3)
		B2 = B3
		FileClose(1)
		FileOpen(4, La400.Text & "TAR1" & Strings.Right(C2, 2) & ".TXT", OpenMode.Random, , , 48)
		' C10 is the record cursor into file 4 and starts at the first record.
		C10 = 1
		FileOpen(6, La400.Text & "TAR2" & Strings.Right(C2, 2) & ".TXT", OpenMode.Random, , , 48)
		C11 = 1
		A5 = Val(Text12.Text)
		B1 = Val(Text4.Text)
		Z = Val(Text7.Text)
		X = Val(Text10.Text)
		F = Val(Text13.Text)
		CB = Val(Text15.Text)
		AC = Val(Text17.Text)
		Label24.Text = Str(Val(Text7.Text) - Val(Text21.Text))

		GoTo 6

0:  
		' Negative results show as 0.
		If C5 < 0 Then C5 = 0
		If C12 < 0 Then C12 = 0
1:  
		Q = C5
		NUMEROS(CK, Q, 11)
		Text20.Text = CK
		Q = C13 / 100
		NUMEROS(CK, Q, 11)
		TextBox1.Text = CK

		' AD sums seven amounts and subtracts Text19 and Text20.
		AD = Val(Text4.Text) + Val(Text7.Text) + Val(Text10.Text) + Val(Text12.Text) + Val(Text13.Text) + Val(Text15.Text) + Val(Text17.Text) - (Val(Text19.Text) + Val(Text20.Text))

		' The percentage in Label20 applies to the running AD: AD 1000 with 10 gives 100 in Text5,
		' leaving 900 for Label30's percentage; a zero label leaves its box's value to be
		' subtracted unchanged.
		If Val(Label20.Text) > 0 Then
			Q = AD * Val(Label20.Text) / 100
			NUMEROS(CK, Q, 11)
			Text5.Text = CK
		End If
		AD = AD - Val(Text5.Text)
		If Val(Label30.Text) > 0 Then
			Q = AD * Val(Label30.Text) / 100
			NUMEROS(CK, Q, 11)
			Text8.Text = CK
		End If
		AD = AD - Val(Text8.Text)
		AD = AD - Val(Text14.Text)


		Q = AD
		NUMEROS(CK, Q, 11)
		Label22.Text = CK

		' FileClose with no arguments closes every open file, including 4 and 6.
		Command3.Focus()
		FileClose()
		Exit Sub
2:  
		AP = Val(Label16.Text)
		If AN = 1 Then
			AO = AP
		Else
			' AO is AP unless AN is 1, otherwise AP times 7/6: 600 gives 700.
			AO = AP * 7 / 6
		End If

		C4 = Label17.Text
		C = Text1.Text
		' Years above 25 are read as 19xx, others as 20xx, so 150398 becomes 15031998 and 150324
		' becomes 15032024.
		If Strings.Right(C4, 2) > "25" Then C8 = "19" Else C8 = "20"
		C4 = Strings.Left(C4, 4) & C8 & Strings.Right(C4, 2)

		If Strings.Right(C, 2) > "25" Then C8 = "19" Else C8 = "20"
		C = Strings.Left(C, 4) & C8 & Strings.Right(C, 2)

		CL = Val(Strings.Right(C4, 4))
		C14 = Val(Strings.Right(C, 4))
		' B5 counts the whole years strictly between the two years: 1998 to 2024 gives 25.
		B5 = C14 - CL - 1

		If B5 < 0 Then GoTo 3

		AM = Val(Mid(C4, 3, 2))
		DIASMES(AM, B9, B7)
		C15 = B9 - (B7 - Val(Strings.Left(C4, 2)))
		AM = 12
		DIASMES(AM, B9, B7)
		AT = B9 - (B7 - 31)
		' B6 covers the start date through December 31 and C16 covers January 1 through the end
		' date, both from the values DIASMES returns.
		B6 = AT - C15 + 1
		AM = 1
		DIASMES(AM, B9, B7)
		C15 = B9 - (B7 - 1)
		AM = Val(Mid(C, 3, 2))
		DIASMES(AM, B9, B7)
		AT = B9 - (B7 - Val(Strings.Left(C, 2)))
		C16 = AT - C15 + 1
		B8 = Int(B5 * 365.25) + B6 + C16

3:  
		' Compares month-day strings: a start of 15/03 against an end of 10/02 gives "0315" >
		' "0210", so partial spans are added to the full years; otherwise label 4 adds the span
		' inside the last year.
		If Mid(C4, 3, 2) & Mid(C4, 1, 2) > Mid(C, 3, 2) & Mid(C, 1, 2) Then
			B8 = Int(B5 * 365.25) + B6 + C16
		Else
			' Full years including the start year, truncated: B5 = 2 gives Int(3 × 365.25) = 1095.
			B8 = Int((B5 + 1) * 365.25)
			GoTo 4
		End If

		AL = B8
		AI = AL / 365
		SD = Str(AL)
		Vacaciones(AI, BB, BC, C18)


		C24 = B6 + C16
		' Vacaciones fills BB, BC and C18 from the years in AI; above 365 days, AL is replaced by
		' the days of the last partial span.
		If AL > 0 Then BB = BB - 1
		If AL > 365 Then AL = C24

		GoTo 5
4:		
		AM = Val(Mid(C4, 3, 2))
		DIASMES(AM, B9, B7)
		C15 = B9 - (B7 - Val(Strings.Left(C4, 2)))
		AM = Val(Mid(C, 3, 2))
		DIASMES(AM, B9, B7)
		AT = B9 - (B7 - Val(Strings.Left(C, 2)))
		AL = B8 + (AT - C15 + 1)
		C9 = AL
		SD = Str(AL)
		AI = AL / 365
		Vacaciones(AI, BB, BC, C18)
		C24 = AT - C15 + 1
		If AL > 0 Then BB = BB - 1
		If AL > 365 Then AL = C24
5:		
		GoTo 7
6:		
		C7 = Val(Label14.Text) * 100
		C19 = 0
		C20 = 0
		C21 = 0
		BF = 0
		C5 = 0
		BE = 0
		BD = 0
		BI = 0
		B = 0
		BA = 0
		AZ = 0
		Y = 0
		BJ = 0
		BK = 0
		BL = 0
		AZ = 0
		AU = 0
		BM = 0
		BN = 0
		BO = 0
		BP = 0
		BQ = 0
		B = 0
		BJ = 0
		BR = 0
		BS = 0
		BK = 0
		BT = 0
		Y = 0
		C17 = 0
		AZ = 0
		BU = 0
		BA = 0
		BV = 0
		BW = 0
		BI = 0
		B = 0
		BA = 0
		AZ = 0
		Y = 0
		BJ = 0
		BK = 0
		BQ = 0
		BL = 0
		BR = 0
		BS = 0
		AU = 0
		AH = 0
		AG += AF
		' C26 is the floor below which the table is skipped; C25 is still 0 here.
		C26 = B3 * 30.4 + C25
		If B1 > 0 Then
			' The part of Text4 above B3 × 30, in hundredths: 5000 with B3 100 gives 500000 − 3000
			' = 497000; C17 keeps it whole and Y a twelfth.
			Y = B1 * 100 - B3 * 30
			C17 = Y
			Y /= 12
		End If
		' Likewise, the part of Text10 above B3 × 15 goes into B, floored at 0.
		If X > 0 Then B = X * 100 - B3 * 15
		If B <= 0 Then B = 0
		If C17 < 1 Then C17 = 0
		' C13 sums the exempt parts, in hundredths: Text4 and Text10 less their taxed parts C17 and B.
		C13 = B1 * 100 - C17 + X * 100 - B

		C6 = 0
		GoTo 2
7:  
		' More than 182 days counts as a full 365.
		If AL > 182 Then C23 = 365 Else C23 = AL
		C19 = 0.2465753424657534#
		' With B3 100 and C23 365, C19 × C23 × B3 is 9000, so AJ is 90.00; AK at 448 gives 180.00
		' when BB is 2.
		AJ = Int(C19 * C23 * B3 + 0.5) / 100
		AK = Int(BB * 90 * B3 + 0.5) / 100
		C21 = AJ + AK
		' C20 is the part of F + CB + AC above C21; the rest is added to C13.
		If F + CB + AC > 0 Then C20 = ((F + CB + AC) * 100 - C21 * 100) / 100
		If C20 <= 0 Then C20 = 0
		C13 = C13 + (F + CB + AC - C20) * 100

		' Monthly base in hundredths: C7, already ×100, times 365/12, plus twelfths of the yearly
		' amounts.
		AE = C7 * 365 / 12 + (C20 + C27) * 100 / 12 + (C17 + B) / 12 + Z * 100 / 12 + A5 * 100 / 12
		' Any of the three early exits skips the table, so C5 and C12 stay 0.
		If AE < C26 Then
			C10 = 1
			GoTo 0
		End If
		If AE < 1 Then
			C10 = 1
			GoTo 0
		End If
		If AB = "A" Then
			C10 = 1
			GoTo 0
		End If
		' W records which pass is running: after the scan, 76 sends pass 1 to 80 and pass 2 to 81.
		W = 1
		GoTo 70
80: 
		U = V
		If U <= 0 Then U = 0
		S = T
		' The second pass uses only the C7 part; C10 was set back to 1 at 71, so the scan starts
		' over.
		AE = C7 * 365 / 12
		W = 2
		GoTo 70
81: 
		R = V
		If R <= 0 Then R = 0
		C28 = T
		' Both results are per-month hundredths, turned into yearly units: U 25000 and R 20000
		' give 600.
		C5 = (U - R) / 100 * 12
		C12 = (S - C28) / 100 * 12
		GoTo 0
70: 


		' Past the last record the scan stops there, so a base above every range uses the last
		' record.
		If C10 > LOF(4) / 48 Then
			FileGet(4, REG, LOF(4) / 48, True)
		Else
			FileGet(4, REG, C10, True)

			' Each record holds four 12-character numbers: lower bound, upper bound, fixed part
			' and rate, scaled ×100 here; a base outside the bounds moves to the next record.
			If AE < Val(Strings.Left(REG, 12)) * 100 Then
				GoTo 75
			End If
			If AE > Val(Mid(REG, 13, 12)) * 100 Then
				GoTo 75
			End If
		End If
		AY = Val(Mid(REG, 1, 12)) * 100
		AX = Val(Mid(REG, 25, 12)) * 100
		GoTo 78
71: 

		If CG = "G" Then
			BS = C29
			C10 = 1
			GoTo 76
		End If

		C30 = C29
		C31 = C32
		C10 = 1
		GoTo 77
72: 
		AH = C33
		AU = C31
		T = C31
		C34 = AH
		' C34 comes from C33, which 542 sets to 0, so V and BS equal C30.
		V = C30 - C34
		BS = C30 - C34
		C40 = 1
76: 
		If W = 1 Then GoTo 80
		If W = 2 Then GoTo 81
75: 
		C10 = C10 + 1

		GoTo 70
78: 
		GoTo 74
73: 
		C35 = Val(Mid(REG, 37, 12)) * 100
		C36 = AE - AY
		' Lower 1000, fixed 50 and rate 10 with AE 300000 give C36 200000, C37 20000 and C29
		' 25000.
		C37 = Int(C36 * (C35 / 10000))
		C29 = Int(C37) + AX
		GoTo 71
74: 
		C38 = 0
		C39 = 0
		C40 = 1
		GoTo 73
77: 
		C33 = 0
		C11 = 1
		GoTo 72
End Sub
End Class
