' Moves keyboard focus along a fixed chain of input boxes with the Up and Down arrows, and prints
' a report after a preview and a printer dialog. The chain is Combo3, Text2, Text3, Text4, Combo1,
' Combo2. Text2 is in the chain only when the number in GRUPO.TXT under the La400.Text folder
' allows it, and that file is read again on every key release in Combo3 and Text3. Each move
' selects all of the target's text, so typing replaces it. Printing zeroes the shared totals,
' shows the preview, asks for a printer, zeroes the totals again and prints through imprimir1,
' then deletes the NOMAS data file named by MCIA.TXT.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Partial Public Class duro32
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Up keeps focus on Combo3 and reselects its text, because Combo3 heads the chain. Down goes
	''' to Text2 when GRUPO is exactly 1 and to Text3 for any other value, such as 0 or 2.
	''' </summary>
	Private Sub COMBO3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo3.KeyUp
		Dim eventKeyCode As Short = eventArgs.KeyCode
		Dim eventShiftConstant As Short = eventArgs.KeyData \ &H10000
		
		Dim GRUPO As Double
		' File number 1 is opened and closed on every key release. A missing GRUPO.TXT makes
		' FileOpen raise an error, and so does file number 1 already being open.
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, GRUPO)
		FileClose(1)
		' The GRUPO = 1 path handles both arrows and exits. Every other value jumps to LABEL8,
		' where Down skips Text2.
		If GRUPO = 1 Then
		Else
			GoTo LABEL8
		End If 
		
		If eventKeyCode = 38 Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
			Exit Sub
		End If 
		If eventKeyCode = 40 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
			Exit Sub
		End If 
LABEL8: 
		If eventKeyCode = 38 Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		ElseIf eventKeyCode = 40 Then 
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If 
	End Sub
	
	''' <summary>
	''' Text2 sits between Combo3 and Text3, so its links need no GRUPO check.
	''' </summary>
	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim eventKeyCode As Short = eventArgs.KeyCode
		Dim eventShiftConstant As Short = eventArgs.KeyData \ &H10000
		
		If eventKeyCode = 38 Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
		End If 
		If eventKeyCode = 40 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If 
	End Sub
	
	''' <summary>
	''' Up mirrors Combo3's choice but with the test reversed. With GRUPO = 0, Up goes back to
	''' Combo3 and skips Text2. With any other value, 1 included, Up goes to Text2. Down goes to
	''' Text4 on both paths.
	''' </summary>
	Private Sub Text3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyUp
		Dim eventKeyCode As Short = eventArgs.KeyCode
		Dim eventShiftConstant As Short = eventArgs.KeyData \ &H10000
		
		Dim GRUPO As Double
		FileOpen(1, La400.Text & "GRUPO.TXT", OpenMode.Input)
		Input(1, GRUPO)
		FileClose(1)
		If GRUPO = 0 Then
		Else
			GoTo LABEL8
		End If 
		
		If eventKeyCode = 38 Then
			Combo3.Focus()
			Combo3.SelectionStart = 0
			Combo3.SelectionLength = Len(Combo3.Text)
			Exit Sub
		End If 
		If eventKeyCode = 40 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
			Exit Sub
		End If 
LABEL8: 
		If eventKeyCode = 38 Then
			Text2.Focus()
			Text2.SelectionStart = 0
			Text2.SelectionLength = Len(Text2.Text)
		End If 
		If eventKeyCode = 40 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If 
	End Sub
	
	''' <summary>
	''' Text4 and Combo1 are fixed links with no GRUPO check.
	''' </summary>
	Private Sub Text4_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyUp
		Dim eventKeyCode As Short = eventArgs.KeyCode
		Dim eventShiftConstant As Short = eventArgs.KeyData \ &H10000
		If eventKeyCode = 38 Then
			Text3.Focus()
			Text3.SelectionStart = 0
			Text3.SelectionLength = Len(Text3.Text)
		End If 
		If eventKeyCode = 40 Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If 
	End Sub
	
	Private Sub COMBO1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo1.KeyUp
		Dim eventKeyCode As Short = eventArgs.KeyCode
		Dim eventShiftConstant As Short = eventArgs.KeyData \ &H10000
		
		If eventKeyCode = 38 Then
			Text4.Focus()
			Text4.SelectionStart = 0
			Text4.SelectionLength = Len(Text4.Text)
		End If 
		If eventKeyCode = 40 Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If 
	End Sub
	
	''' <summary>
	''' Combo2 ends the chain, so Down refocuses Combo2 and reselects its text instead of wrapping
	''' to the top.
	''' </summary>
	Private Sub COMBO2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Combo2.KeyUp
		Dim eventKeyCode As Short = eventArgs.KeyCode
		Dim eventShiftConstant As Short = eventArgs.KeyData \ &H10000
		
		If eventKeyCode = 38 Then
			Combo1.Focus()
			Combo1.SelectionStart = 0
			Combo1.SelectionLength = Len(Combo1.Text)
		End If 
		If eventKeyCode = 40 Then
			Combo2.Focus()
			Combo2.SelectionStart = 0
			Combo2.SelectionLength = Len(Combo2.Text)
		End If 
	End Sub
	
    ''' <summary>
    ''' Runs the whole print job in a fixed order: read MCIA, rewrite RECORD1.TXT, show the preview,
    ''' choose a printer, print, then remove the data file.
    ''' </summary>
    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        Dim MCIA As String

        ' MCIA.TXT and RECORD1.TXT come from the process's current directory, not from the
        ' La400.Text folder used for GRUPO.TXT and the NOMAS file.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Input(1, MCIA)
        FileClose(1)
        ' Output mode truncates RECORD1.TXT, so after this line it holds only the value 2.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)


        Dim prtDialog1 As New PrintDialog
        ' The settings and the document are created once and kept in fields. The handler is
        ' attached only when the document is created, so later clicks do not wire imprimir1 a
        ' second time.
        If prtSettings Is Nothing Then _
            prtSettings = New PrinterSettings
        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            AddHandler prtDoc1.PrintPage, AddressOf Me.imprimir1
        End If

        ' These counters and totals are not locals, so they keep their values from any earlier
        ' click. They are zeroed before the preview renders its pages.
        RC = 0.0
        HH = 0.0
        emp = 0.0
        HULE = 0.0
        s = 0
        PTU1 = 0.0
        TPTU1 = 0.0
        IDM1 = 0.0
        TIDM1 = 0.0
        TIN = 0.0
        TIN1 = 0.0
        P1 = 0.0
        P2 = 0.0
        P3 = 0.0
        P4 = 0.0
        TING = 0.0
        TING1 = 0.0
        I4 = 0.0
        I9 = 0.0
        I6 = 0.0
        I5 = 0.0
        TSRE = 0.0
        TSAR = 0.0
        D0T = 0.0
        T0 = 0.0
        T2 = 0.0
        T5 = 0.0
        T1 = 0.0
        T4 = 0.0
        T6 = 0.0
        T7 = 0.0
        T8 = 0.0
        T3 = 0.0
        T10 = 0.0
        T11 = 0.0
        T12 = 0.0
        T13 = 0.0
        T14 = 0.0
        T15 = 0.0
        T20 = 0.0
        T21 = 0.0
        T22 = 0.0
        TD0 = 0.0
        TD2 = 0.0
        TD5 = 0.0
        TD1 = 0.0
        TD4 = 0.0
        TD6 = 0.0
        TD7 = 0.0
        TD8 = 0.0
        TD3 = 0.0
        TD10 = 0.0
        TD11 = 0.0
        TD12 = 0.0
        TD13 = 0.0
        TD14 = 0.0
        TD141 = 0.0
        TD15 = 0.0
        TPS1A = 0.0
        G0 = 0.0
        G2 = 0.0
        G5 = 0.0
        G1 = 0.0
        G4 = 0.0
        G6 = 0.0
        G7 = 0.0
        G8 = 0.0
        G3 = 0.0
        G10 = 0.0
        G11 = 0.0
        G12 = 0.0
        G13 = 0.0
        G14 = 0.0
        G15 = 0.0
        G20 = 0.0
        G21 = 0.0
        G22 = 0.0
        GD0 = 0.0
        GD2 = 0.0
        GD5 = 0.0
        GD1 = 0.0
        GD4 = 0.0
        GD6 = 0.0
        GD7 = 0.0
        GD8 = 0.0
        GD3 = 0.0
        GD10 = 0.0
        GD11 = 0.0
        GD12 = 0.0
        GD13 = 0.0
        GD14 = 0.0
        GD141 = 0.0
        GD15 = 0.0
        GPS1A = 0.0

        prtDoc1.PrinterSettings = prtSettings
        Dim previo As New PrintPreviewDialog
        With previo
            .Document = prtDoc1
            .StartPosition = FormStartPosition.CenterScreen
            .WindowState = FormWindowState.Maximized
            .PrintPreviewControl.Zoom = 1.0
            .Text = "Previo de Impresion"
            ' ShowDialog blocks until the preview window is closed. By then the preview has
            ' already run the page handler, which shares these fields.
            .ShowDialog()
        End With
        If prtSettings Is Nothing Then _
            prtSettings = New PrinterSettings

        With prtDialog1
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = True
            ' The range 1 to 999 is set on prtSettings before prtSettings is handed to the dialog,
            ' so the Some Pages option opens with that range.
            prtSettings.MinimumPage = 1
            prtSettings.MaximumPage = 999
            prtSettings.FromPage = 1
            prtSettings.ToPage = 999
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = True
            .PrinterSettings = prtSettings

            ' Cancel jumps to LABEL8, which skips printing but still disposes the preview and
            ' deletes the data file.
            If .ShowDialog = DialogResult.OK Then
                prtSettings = .PrinterSettings
            Else
                GoTo LABEL8
            End If
        End With
        If prtDoc1 Is Nothing Then
            prtDoc1 = New DocumentoImpresion
            AddHandler prtDoc1.PrintPage, AddressOf Me.imprimir1
        End If
        ' This second reset is needed because the real print would otherwise start from whatever
        ' the preview pass left in these totals.
        RC = 0.0
        HH = 0.0
        emp = 0.0
        HULE = 0.0
        s = 0
        PTU1 = 0.0
        TPTU1 = 0.0
        IDM1 = 0.0
        TIDM1 = 0.0
        TIN = 0.0
        TIN1 = 0.0
        P1 = 0.0
        P2 = 0.0
        P3 = 0.0
        P4 = 0.0
        TING = 0.0
        TING1 = 0.0
        I4 = 0.0
        I9 = 0.0
        I6 = 0.0
        I5 = 0.0
        TSRE = 0.0
        TSAR = 0.0
        D0T = 0.0
        T0 = 0.0
        T2 = 0.0
        T5 = 0.0
        T1 = 0.0
        T4 = 0.0
        T6 = 0.0
        T7 = 0.0
        T8 = 0.0
        T3 = 0.0
        T10 = 0.0
        T11 = 0.0
        T12 = 0.0
        T13 = 0.0
        T14 = 0.0
        T15 = 0.0
        T20 = 0.0
        T21 = 0.0
        T22 = 0.0
        TD0 = 0.0
        TD2 = 0.0
        TD5 = 0.0
        TD1 = 0.0
        TD4 = 0.0
        TD6 = 0.0
        TD7 = 0.0
        TD8 = 0.0
        TD3 = 0.0
        TD10 = 0.0
        TD11 = 0.0
        TD12 = 0.0
        TD13 = 0.0
        TD14 = 0.0
        TD141 = 0.0
        TD15 = 0.0
        TPS1A = 0.0
        G0 = 0.0
        G2 = 0.0
        G5 = 0.0
        G1 = 0.0
        G4 = 0.0
        G6 = 0.0
        G7 = 0.0
        G8 = 0.0
        G3 = 0.0
        G10 = 0.0
        G11 = 0.0
        G12 = 0.0
        G13 = 0.0
        G14 = 0.0
        G15 = 0.0
        G20 = 0.0
        G21 = 0.0
        G22 = 0.0
        GD0 = 0.0
        GD2 = 0.0
        GD5 = 0.0
        GD1 = 0.0
        GD4 = 0.0
        GD6 = 0.0
        GD7 = 0.0
        GD8 = 0.0
        GD3 = 0.0
        GD10 = 0.0
        GD11 = 0.0
        GD12 = 0.0
        GD13 = 0.0
        GD14 = 0.0
        GD141 = 0.0
        GD15 = 0.0
        GPS1A = 0.0
        prtDoc1.PrinterSettings = prtSettings
        previo.Document = prtDoc1

        If prtSettings Is Nothing Then _
            prtSettings = New PrinterSettings
        prtDoc1.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
        prtDoc1.Print()
LABEL8:
        ' The preview dialog is disposed on both the print path and the cancel path.
        previo.Dispose()


        ' With no arguments, FileClose closes every file opened through FileOpen before the data
        ' file is removed.
        FileClose()
        ' The data file is deleted whether the report was printed or cancelled. For example, MCIA
        ' = 07 deletes NOMAS07.TXT in the La400.Text folder, if a page made it (a refused date or
        ' an error makes none).
        If Dir(La400.Text & "NOMAS" & MCIA & ".TXT") <> "" Then Kill(La400.Text & "NOMAS" & MCIA & ".TXT")
    End Sub
End Class
