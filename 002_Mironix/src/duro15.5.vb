' Steps through the 600-byte random-access records of the MSTNOM file named by MCIA.TXT, forward
' with Command3 and backward with Command4. Each step shows the first record whose fifth character
' is "A" and, when DANOM.TXT gives a code at positions 15–16, whose positions 142–143 match that
' code. The position is kept between clicks in RECORD2.TXT, which each step first moves by one and
' later overwrites with the record shown. RECORD1.TXT acts as a switch: any value but "0" makes a
' step run Command1_Click, adjust RECORD2.TXT and return through duro15_LOAD1 without searching.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form

	Public WithEvents Label56 As System.Windows.Forms.Label
	Public WithEvents Label39 As System.Windows.Forms.Label
	Public WithEvents Command1 As System.Windows.Forms.Button
	
	Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
		' ShowDialog blocks until duro12 is dismissed, and Close then releases it.
		duro12.ShowDialog()
		duro12.Close()
	End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Dim DL2 As Double
		Dim DL5 As Double
		Dim L5 As Double
		Dim DATO1 As String
		Dim DANOM As String
		Dim S As Double
		Dim MSG As String
		Dim REC1 As String
		
		' Overwrites RECORD7.TXT with 5, while Command4 writes 6, so the file holds which of the
		' two buttons ran last.
		FileOpen(1, CurDir & "\RECORD7.TXT", OpenMode.Output)
		PrintLine(1, 5)
		FileClose()
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Input)
		Input(1, REC1)
		FileClose()
		If REC1 = "0" Then
		Else
			Command1_Click(Command1, New System.EventArgs())
		End If
		FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Input)
		Input(1, S)
		FileClose()
		' The stored position moves before the switch is tested, so it moves even when the handler
		' returns early; a stored 7 becomes 8.
		FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
		PrintLine(1, S + 1)
		FileClose()
		If REC1 = "0" Then
		Else
			duro15_LOAD1(Me, New System.EventArgs())
			Exit Sub
		End If
		Dim Z As String
		Dim VEZ As String
		Dim d1 As String
		Dim D2 As String
		Dim d3 As String
		Dim ZP As String
		Dim DD2 As Double
		' FileGet with a fixed-length string reads Len(Z) bytes, so the buffer must be 600
		' characters to match the record length set below.
		Z = New String(" ", 600)
		FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
		Input(1, MSG)
		FileClose(1)
		ZP = Mid(MSG, 1, 6)
		d1 = Mid(MSG, 7, 6)
		D2 = Mid(MSG, 13, 2)
		' d3 is the code the search filters on; blank, two spaces or "00" means any record marked
		' "A" qualifies.
		d3 = Mid(MSG, 15, 2)
		VEZ = Mid(MSG, 17, 2)
		DANOM = Microsoft.VisualBasic.Right(MSG, 8)
		FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Input)
		Input(1, S)
		FileClose()
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, DATO1)
		FileClose(1)
		FileOpen(4, La400.Text & "MSTNOM" & DATO1 & ".TXT", OpenMode.Random, , , 600)
		L5 = S
		' DL5 counts records tried; once it passes the record count (LOF / 600), no record matched
		' and the loop stops with a message. L5 wraps at both ends: with 10 records, a start of 11
		' reads record 1 and 0 reads record 10.
		Do 
			If DL5 > LOF(4) / 600 Then
				FileClose()
				MsgBox("No hay Empleados en este Departamento.")
				Text1.Focus()
				Exit Do
			End If
			If L5 > LOF(4) / 600 Then
				L5 = 1
			End If
			If L5 <= 0 Then
				L5 = LOF(4) / 600
			End If
			FileGet(4, Z, L5, True)
			If d3 = "" Or d3 = "  " Or d3 = "00" Then
				If Mid(Z, 5, 1) = "A" Then GoTo ESCRIBE
			Else
				If Mid(Z, 142, 2) = d3 And Mid(Z, 5, 1) = "A" Then GoTo ESCRIBE
			End If
			GoTo NEX
ESCRIBE: 
			' Display text joins positions 6–27 and 127–141, with every "$" turned into a space.
			D2 = Mid(Z, 6, 22) & Mid(Z, 127, 15)
			For DD2 = 1 To Len(D2)
				If Mid(D2, DD2, 1) = "$" Then
					Mid(D2, DD2, 1) = " "
				End If
			Next 
			Text1.Text = Mid(Z, 1, 4)
			Label39.Text = D2
			' With no filter the record's own code is shown, otherwise the filter code, which
			' matches it anyway.
			If d3 = "" Or d3 = "  " Or d3 = "00" Then
				Label56.Text = Mid(Z, 142, 2)
			Else
				Label56.Text = d3
			End If
			If DL2 = 2 Then
				Text2.Focus()
				Text2.SelectionStart = 0
				Text2.SelectionLength = Len(Text2.Text)
			End If
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
			FileClose()
			' Saving the shown record means the next click's increment starts the search just past
			' it.
			FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
			PrintLine(1, L5)
			FileClose()
			Exit Do
NEX: 
			L5 = L5 + 1
			DL5 = DL5 + 1
		Loop 
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Dim L5 As Double
		Dim DATO1 As String
		Dim MSG As String
		Dim S As Double
		Dim DATON As String
		
		FileOpen(1, CurDir & "\RECORD7.TXT", OpenMode.Output)
		PrintLine(1, 6)
		FileClose()
		FileOpen(1, CurDir & "\RECORD1.TXT", OpenMode.Input)
		Input(1, MSG)
		FileClose()
		If MSG = "0" Then
		Else
			Command1_Click(Command1, New System.EventArgs())
		End If
		FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Input)
		Input(1, S)
		FileClose()
		FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
		' Decrements instead; a stored 1 becomes 0, which the loop wraps to the last record.
		PrintLine(1, S - 1)
		FileClose()
		If MSG = "0" Then
		Else
			duro15_LOAD1(Me, New System.EventArgs())
			Exit Sub
		End If
		Dim Z As String
		Dim VEZ As String
		Dim D1 As String
		Dim D2 As String
		Dim D3 As String
		Dim ZP As String
		Dim DANOM As String
		Dim DD2 As Double
		Z = New String(" ", 600)
		FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
		Input(1, DATON)
		FileClose(1)
		ZP = Mid(DATON, 1, 6)
		D1 = Mid(DATON, 7, 6)
		D2 = Mid(DATON, 13, 2)
		D3 = Mid(DATON, 15, 2)
		VEZ = Mid(DATON, 17, 2)
		DANOM = Microsoft.VisualBasic.Right(DATON, 8)
		FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Input)
		Input(1, S)
		FileClose()
		FileOpen(1, CurDir & "\MCIA.TXT", OpenMode.Input)
		Input(1, DATO1)
		FileClose(1)
		FileOpen(4, La400.Text & "MSTNOM" & DATO1 & ".TXT", OpenMode.Random, , , 600)
		L5 = S
		Dim DL5 As Double
		' Same search as Command3 but stepping downward, and Label56 always shows the record's own
		' code.
		Do 
			If DL5 > LOF(4) / 600 Then
				FileClose()
				MsgBox("No hay Empleados en este Departamento.")
				Text1.Focus()
				Exit Do
			End If
			If L5 > LOF(4) / 600 Then
				L5 = 1
			End If
			If L5 <= 0 Then
				L5 = LOF(4) / 600
			End If
			FileGet(4, Z, L5, True)
			If D3 = "" Or D3 = "  " Or D3 = "00" Then
				If Mid(Z, 5, 1) = "A" Then GoTo ESCRIBE
			Else
				If Mid(Z, 142, 2) = D3 And Mid(Z, 5, 1) = "A" Then GoTo ESCRIBE
			End If
			GoTo NEX
ESCRIBE: 
			D2 = Mid(Z, 6, 22) & Mid(Z, 127, 15)
			For DD2 = 1 To Len(D2)
				If Mid(D2, DD2, 1) = "$" Then
					Mid(D2, DD2, 1) = " "
				End If
			Next 
			Text1.Text = Mid(Z, 1, 4)
			Label39.Text = D2
			Label56.Text = Mid(Z, 142, 2)
			Text1.Focus()
			Text1.SelectionStart = 0
			Text1.SelectionLength = Len(Text1.Text)
			FileClose()
			FileOpen(1, CurDir & "\RECORD2.TXT", OpenMode.Output)
			PrintLine(1, L5)
			FileClose()
			Exit Do
NEX: 
			L5 = L5 - 1
			DL5 = DL5 + 1
		Loop 
	End Sub
	
	Private Sub Command40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command40.Click
		' Command1_Click runs first, then CALC.EXE is started through ShellandWait with RETVAL 0.
		Command1_Click(Command1, New System.EventArgs())
		Dim PROGRAMA As String
		Dim RETVAL As Integer
		PROGRAMA = "CALC.EXE"
		RETVAL = 0
		ShellandWait(PROGRAMA, RETVAL)
	End Sub
End Class
