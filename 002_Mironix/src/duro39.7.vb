' Prints the records of a text file keyed by the code read from MCIA.TXT, one record per line,
' from a PrintPage handler. The handler first checks the shared folder in La400.Text for
' concurrent use. It then waits for a duro391 marker file to be gone and creates one. Next it
' reads font and line settings from LETRAS.TXT, FONTS.TXT and LINEAS.TXT. It draws fixed-length
' records until a page fills, and deletes the marker before returning.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro39
	Inherits System.Windows.Forms.Form
	Private Structure ControlPositionType
		Dim Left_Renamed As Single
		Dim Top_Renamed As Single
		Dim Width_Renamed As Single
		Dim Height_Renamed As Single
		Dim FontSize As Single
	End Structure
	Private Sub imprimir10(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		Dim Mesess As String
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, Mesess)
		FileClose(1)
		' Any file error from here to label 11111 is reported to the user as the company being in
		' use by another user, and nothing is printed.
		On Error GoTo 11111
		Dim MiOtroMSG As String
		MiOtroMSG = New String(" ", 5)
		MiOtroMSG = "Error"
		Dim J As Double
		For J = 1 To 5
			FileOpen(1, La400.Text & "errorred" & Mesess & ".txt", OpenMode.Random, , , 5)
			FilePut(1, MiOtroMSG, 1, True)
			FileClose(1)
			FileOpen(1, La400.Text & "errorred1" & Mesess & ".txt", OpenMode.Random, , , 5)
			FilePut(1, MiOtroMSG, 1, True)
			FileClose(1)
			Kill(La400.Text & "errorred" & Mesess & ".txt")
			Rename(La400.Text & "errorred1" & Mesess & ".txt", La400.Text & "errorred" & Mesess & ".txt")
		Next J
		FileClose()
		GoTo 1
11111: 
		MsgBox("Otro usuario esta usando esta Empresa. Intentelo de Nuevo")
		Exit Sub
1: 
		' Waits while a duro391 marker exists for this code, then creates one; label 100 deletes
		' it when the page ends.
		If Dir(La400.Text & "duro391" & Mesess & ".txt") <> "" Then GoTo 1
		FileOpen(1, La400.Text & "duro391" & Mesess & ".txt", OpenMode.Output)
		PrintLine(1, 1)
		FileClose(1)
42: 
		FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
		Input(1, Mesess)
		FileClose(1)
		FileOpen(1, La400.Text & "LETRAS.TXT", OpenMode.Input)
		Dim NombreLetra As String
		Input(1, NombreLetra)
		FileClose(1)
		FileOpen(1, La400.Text & "FONTS.TXT", OpenMode.Input)
		Dim SizeF, TU1, TU2, TU3, TM1, TM2, TM3, TM4 As Object
		Input(1, SizeF)
		Input(1, TU1)
		Input(1, TU2)
		Input(1, TU3)
		Input(1, TM1)
		Input(1, TM2)
		Input(1, TM3)
		Input(1, TM4)
		Dim Negrita As Object
		FileClose(1)
		FileOpen(1, La400.Text & "LINEAS.TXT", OpenMode.Input)
		Dim Renglon1, Renglon2, Renglon3, Renglon4, Renglon5, Renglon6, Renglon7, Renglon8, Renglon9 As Object
		Dim Separacion As Double
		Dim Separador As String
		Input(1, Renglon1)
		Input(1, Renglon2)
		Input(1, Renglon3)
		Input(1, Renglon4)
		Input(1, Renglon5)
		Input(1, Renglon6)
		Input(1, Renglon7)
		Input(1, Renglon8)
		Input(1, Renglon9)
		Input(1, Separacion)
		' Separacion spaces are put before every printed line, and the same count widens each
		' record.
		Separador = Space(Separacion)
		Input(1, Negrita)
		FileClose(1)
		Dim AltoRenglon As Single
		Dim Scalel As Single = e.MarginBounds.Left - 100
		Dim font1 As Font
		If Negrita = 0 Then
			font1 = New Font(NombreLetra, SizeF, FontStyle.Regular)
		Else
			font1 = New Font(NombreLetra, SizeF, FontStyle.Bold)
		End If
		Dim MiH As Single = font1.GetHeight(e.Graphics)
		AltoRenglon = font1.GetHeight(e.Graphics)
		Dim Izquierda As Single = e.MarginBounds.Left
7: 
		Dim YY As String
		Dim XX As Double
		YY = New [String](" ", 125 + Separacion)
		' Records are 125 + Separacion characters long; with Separacion 3, each is 128, so a
		' 1280-byte file holds 10 records.
		FileOpen(1, La400.Text & "MAYANA" & Mesess & ".TXT", OpenMode.Random, , , 125 + Separacion)
		XX = 1
		' RR is not a local variable, so it keeps its value between pages, and each page starts at
		' the record after the last one drawn.
		RR = RR + 1
10: 
		' When RR passes the last record, printing stops without setting HasMorePages.
		If RR > LOF(1) / (125 + Separacion) Then
			FileClose()
			GoTo 100
		End If
		FileGet(1, YY, RR, 125 + Separacion <> 0)
		Dim tt As String
		tt = YY
		MiH = MiH + AltoRenglon
		e.Graphics.DrawString(Separador & tt, font1, Brushes.Black, Scalel, MiH)
		XX = XX + 1
		' XX becomes n + 1 after the nth line. With Renglon1 40 and Renglon8 5, the limit is 57,
		' so the page breaks after 57 lines, but only if records remain.
		If XX > Renglon1 + Renglon8 + 12 And RR < LOF(1) / (125 + Separacion) Then
			e.HasMorePages = True
			FileClose()
			GoTo 100
		End If
20: 
		RR = RR + 1
		GoTo 10
100: 
		If Dir(La400.Text & "duro391" & Mesess & ".txt") <> "" Then Kill(La400.Text & "duro391" & Mesess & ".txt")
11112: 
	End Sub
End Class
