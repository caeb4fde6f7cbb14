' Turns a running day count into a year offset, month and day through DIARIO's ByRef outputs, and
' runs a print preview followed by an optional real print of a document whose pages come from
' imprimir9. Button3_Click clears RECORD8.TXT and takes the last four characters of the selected
' List1 entry into REG1. It reuses one shared prtDoc9 and prtSettings for both preview and print,
' then writes 8 to RECORD1.TXT and opens duro63.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro51
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Results come back only through the ByRef arguments; the Object return is never set, so it is
	''' Nothing. Example DTN = 400: A11 = 1, DT1 = 364, DIAS = 36, non-leap, so M1 = 2 and D1 = 36 -
	''' 31 = 5.
	''' </summary>
	Public Function DIARIO(ByRef A11 As Double, ByRef DTN As Double, ByRef AO As Double, ByRef AB1 As Double, ByRef AN1 As Double, ByRef DT1 As Double, ByRef DIAS As Double, ByRef B1 As Double, ByRef M1 As Double, ByRef J1 As Double, ByRef D1 As Double, ByRef J2 As Double) As Object
		A11 = Int(DTN / 365.25)
		' Int rounds down, so this test holds for every DTN and AO ends as 1.
		If DTN / 365.25 >= A11 Then
			AO = 1
		Else
			AO = 0
		End If

		AB1 = Int(A11 / 4)
		AN1 = A11 - AB1
		' Days before year A11, counting every fourth year as 366 days; the - 1 makes DTN = 0 give
		' DIAS = 1.
		DT1 = AB1 * 366 + AN1 * 365 - 1
		DIAS = DTN - DT1

		' Year A11 + 1 is treated as leap (B1 = 1) when it divides by 4.
		If (A11 + AO) / 4 > Int((A11 + AO) / 4) Then
			B1 = 0
		Else
			B1 = 1
		End If

		' The body runs once, ending at Exit Do. A DIAS outside 1..366 matches no range and leaves
		' J1 as the caller passed it.
		Do 
			If B1 <> 1 Then
				If DIAS >= 1 And DIAS <= 31 Then J1 = 1
				If DIAS >= 32 And DIAS <= 59 Then J1 = 2
				If DIAS >= 60 And DIAS <= 90 Then J1 = 3
				If DIAS >= 91 And DIAS <= 120 Then J1 = 4
				If DIAS >= 121 And DIAS <= 151 Then J1 = 5
				If DIAS >= 152 And DIAS <= 181 Then J1 = 6
				If DIAS >= 182 And DIAS <= 212 Then J1 = 7
				If DIAS >= 213 And DIAS <= 243 Then J1 = 8
				If DIAS >= 244 And DIAS <= 273 Then J1 = 9
				If DIAS >= 274 And DIAS <= 304 Then J1 = 10
				If DIAS >= 305 And DIAS <= 334 Then J1 = 11
				If DIAS >= 335 And DIAS <= 365 Then J1 = 12
				' Day 366 in a non-leap year rolls over to the first day of the next year.
				If DIAS = 366 Then
					J1 = 1
					J2 = 0
					DIAS = 1
					A11 = A11 + 1
				End If

			Else
				If DIAS >= 1 And DIAS <= 31 Then J1 = 1
				If DIAS >= 32 And DIAS <= 60 Then J1 = 2
				If DIAS >= 61 And DIAS <= 91 Then J1 = 3
				If DIAS >= 92 And DIAS <= 121 Then J1 = 4
				If DIAS >= 122 And DIAS <= 152 Then J1 = 5
				If DIAS >= 153 And DIAS <= 182 Then J1 = 6
				If DIAS >= 183 And DIAS <= 213 Then J1 = 7
				If DIAS >= 214 And DIAS <= 244 Then J1 = 8
				If DIAS >= 245 And DIAS <= 274 Then J1 = 9
				If DIAS >= 275 And DIAS <= 305 Then J1 = 10
				If DIAS >= 306 And DIAS <= 335 Then J1 = 11
				If DIAS >= 336 And DIAS <= 366 Then J1 = 12
			End If
			Exit Do
		Loop 

		M1 = J1
		' J1 becomes the count of whole months before M1, and J2 the days in those months.
		J1 = J1 - 1

		If J1 = 1 Then J2 = 31
		If J1 = 2 Then J2 = 59
		If J1 = 3 Then J2 = 90
		If J1 = 4 Then J2 = 120
		If J1 = 5 Then J2 = 151
		If J1 = 6 Then J2 = 181
		If J1 = 7 Then J2 = 212
		If J1 = 8 Then J2 = 243
		If J1 = 9 Then J2 = 273
		If J1 = 10 Then J2 = 304
		If J1 = 11 Then J2 = 334
		If J1 = 12 Then J2 = 365
		If J1 = 0 Then J2 = 0
		' In a leap year, months from March on gain the extra February day.
		If B1 = 1 And J1 > 1 Then J2 = J2 + 1

		D1 = DIAS - J2

		Exit Function
	End Function

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Dim i As Single
		Dim vFECHA As Double

		TopMost = False

		' Overwrites RECORD8.TXT in the current directory with 0.
		FileOpen(1, CurDir() & "\RECORD8.TXT", OpenMode.Output)
		PrintLine(1, 0)
		FileClose(1)

		Dim Preview As New PrintPreviewDialog
		With List1
			vFECHA = .SelectedIndex

			' REG1 takes the last four characters of the selected item, or empty when nothing is
			' selected.
			If .SelectedIndex > -1 Then
				vFECHA = .SelectedIndex
				REG1 = Microsoft.VisualBasic.Right(List1.Items(vFECHA), 4)
			End If

			If vFECHA < 0 Then
				REG1 = ""
			End If

		End With

		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings
		End If
		' Created once so imprimir9 is attached a single time; a second AddHandler would run it
		' twice per page.
		If prtDoc9 Is Nothing Then
			prtDoc9 = New DocumentoImpresion
			AddHandler prtDoc9.PrintPage, AddressOf imprimir9
		End If
		' RC1 and FIKU are reset before the preview and again before the real print, so each pass
		' starts from 0.
		RC1 = 0
		FIKU = 0
		prtDoc9.PrinterSettings = prtSettings

		Preview.Document = prtDoc9
		Preview.StartPosition = FormStartPosition.CenterScreen
		Preview.WindowState = FormWindowState.Maximized
		Preview.PrintPreviewControl.Zoom = 1
		Preview.Text = "Previo de Impresion"
		Preview.ShowDialog()

		Dim PrintD As New PrintDialog

		If prtSettings Is Nothing Then
			prtSettings = New Printing.PrinterSettings
		End If

		' i is never assigned, so it stays 0 and the print dialog is always offered.
		If i <> 1 Then
			With PrintD
				.AllowPrintToFile = False
				.AllowSelection = False
				.AllowSomePages = True
				' Allows any page range from 1 to 999.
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

					If prtDoc9 Is Nothing Then
						prtDoc9 = New DocumentoImpresion
						AddHandler prtDoc9.PrintPage, AddressOf imprimir9
					End If
					FileClose(7)
					RC1 = 0
					FIKU = 0
					prtDoc9.PrinterSettings = prtSettings
					Preview.Document = prtDoc9

					If prtSettings Is Nothing Then
						prtSettings = New Printing.PrinterSettings
					End If

					prtDoc9.PrintController = New ControladorImpresion() ' Mono's preview keeps its own controller on the document
					prtDoc9.Print()
				End If

			End With
		End If

		Preview.Dispose()
		' Channel 7 is closed both before and after printing.
		FileClose(7)
		'GUARDA NUMERO DE POLIZA
		FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
		PrintLine(1, 8)
		FileClose(1)
		' duro63 is shown modally, then closed once it returns.
		duro63.ShowDialog()
		duro63.Close()

	End Sub

End Class
