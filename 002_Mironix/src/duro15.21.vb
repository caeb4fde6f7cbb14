' Looks up a worker by the key typed in Text1 and fills the hours and minutes boxes from the days
' entered. It reads several small settings files from the folder in La400.Text and a company code
' from MCIA.TXT, then binary-searches a file of fixed 600-byte records. Key and click handlers
' move focus between boxes and write the number of the box now in use to RECORD5.TXT in the
' current directory. The helper functions return their results through ByRef arguments. Every
' routine opens and closes file number 1 in turn, so each open must be closed before the next.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' WithEvents lets the Handles clauses below attach to these controls; Text45's Enter key runs
	''' Command10's click.
	''' </summary>
	Public WithEvents Text33 As System.Windows.Forms.TextBox
	Public WithEvents Text28 As System.Windows.Forms.TextBox
	Public WithEvents Command10 As System.Windows.Forms.Button
	Public WithEvents Text45 As System.Windows.Forms.TextBox
	
	''' <summary>
	''' Does nothing when Text1 is empty except the final FileClose; otherwise it needs each
	''' settings file to exist, or the opens fail.
	''' </summary>
	Private Sub RUTIN()
		Dim MINUTOS, HORAS, NOEXISTE, GENPRE As Double
		Dim CIA As String
		Dim SALMIN As Double
		Dim DATNOM As String
		Dim SUA As Double
		Dim RAM1, FEDIA As String
		Dim SUELDO2, SUELDO1 As Double
		Dim CLAVE1, CLAVE As String
		Dim REGISTRO As Double
		Dim MINTXT, HORTXT As String
		Dim HORAS1, TOTMIN, FRACCION, TOTHOR, DIAS As Double
		Dim CLAVEB, PER4, PER3, PER2, PER1, PERCEP As String
		Dim DANOM6, DANOM5, DANOM4, DANOM3, DANOM2, DANOM1 As String
		Dim SALTO As Double
		If Len(Text1.Text) = 0 Then
		Else
			Dim RENGLON As String = New String(" "c, 600)
			Dim RENGLON150 As String = New String(" "c, 150)
			Dim RENGLON72 As String = New String(" "c, 72)
			FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
			Input(1, RAM1)
			FileClose(1)
			FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
			Input(1, SUA)
			FileClose(1)
			FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
			Input(1, DATNOM)
			FileClose(1)
			' DANOM.TXT holds fixed-width slices: characters 1-6, 7-12, 13-14, 15-16, 17-18, and
			' the last 8.
			DANOM1 = Mid(DATNOM, 1, 6)
			DANOM2 = Mid(DATNOM, 7, 6)
			DANOM3 = Mid(DATNOM, 13, 2)
			DANOM4 = Mid(DATNOM, 15, 2)
			DANOM5 = Mid(DATNOM, 17, 2)
			DANOM6 = VB.Right(DATNOM, 8)
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, CIA)
			FileClose(1)
			FileOpen(1, La400.Text & "FEDIA" & CIA & ".TXT", OpenMode.Input)
			Input(1, FEDIA)
			FileClose(1)
			' The minimum-wage file is picked by the last two characters of the FEDIA value.
			FileOpen(1, La400.Text & "MIN1" & VB.Right(FEDIA, 2) & ".TXT", OpenMode.Input)
			Input(1, SALMIN)
			FileClose(1)
			' FileGet with a fixed-length string reads as many characters as the buffer holds, so
			' RENGLON72 must already be 72 characters long before record 1 is read.
			FileOpen(1, La400.Text & "PERCEA" & CIA & ".TXT", OpenMode.Random, , , 72)
			FileGet(1, RENGLON72, 1, True)
			PERCEP = RENGLON72
			FileClose(1)
			' Four 9-character fields sit at columns 1, 37, 49 and 61 of that record.
			PER1 = Mid(PERCEP, 1, 9)
			PER2 = Mid(PERCEP, 37, 9)
			PER3 = Mid(PERCEP, 49, 9)
			PER4 = Mid(PERCEP, 61, 9)
			FileClose(1)
			FileOpen(1, La400.Text & "GENPRE" & CIA & ".TXT", OpenMode.Input)
			Input(1, GENPRE)
			FileClose(1)
			' The search below assumes MSTNOM records are ordered by the 4-character key in
			' columns 1-4.
			FileOpen(3, La400.Text & "MSTDEP" & CIA & ".TXT", OpenMode.Random, , , 150)
			FileOpen(4, La400.Text & "MSTNOM" & CIA & ".TXT", OpenMode.Random, , , 600)
			CLAVEB = Text1.Text
			' The search starts at the last record with a step equal to the record count; the step
			' is halved before each move. With 100 records it reads record 100, then moves to
			' Int(100-50+0.5)=50 or stays clamped, then 25 or 75, and so on.
			REGISTRO = LOF(4) / 600
			SALTO = CDbl(CStr(REGISTRO))
			Do
				' Positions below 1 are pulled back to 1; positions past the last record end the
				' search as not found.
				If REGISTRO < 1 Then REGISTRO = 1
				If REGISTRO > LOF(4) / 600 Then
					NOEXISTE = 1
					Exit Do
				End If
				FileGet(4, RENGLON, CLng(REGISTRO), True)
				' Gives up once the step drops below 0.01. With 100 records that takes 14
				' halvings, so at most about 15 reads. Once the step is under 0.5 the position
				' stops changing, and the same record is reread until this limit is hit.
				If SALTO < 0.01 Then
					NOEXISTE = 1
					Exit Do
				End If
				SALTO = CDbl(CStr(SALTO / 2))
				CLAVE = Mid(RENGLON, 1, 4)
				CLAVE1 = Mid(RENGLON, 1, 4)
				If CLAVE > CLAVEB Then
					REGISTRO = Int(REGISTRO - SALTO + 0.5)
				ElseIf CLAVE < CLAVEB Then
					REGISTRO = Int(REGISTRO + SALTO + 0.5)
				Else
					' On a match the daily hours come from columns 157-158 and minutes from
					' 159-160. Two 12-character amounts come from columns 49 and 61.
					HORAS = Val(Mid(RENGLON, 157, 2))
					MINUTOS = Val(Mid(RENGLON, 159, 2))
					SUELDO1 = Val(Mid(RENGLON, 49, 12))
					SUELDO2 = Val(Mid(RENGLON, 61, 12))
					Exit Do
				End If
			Loop
			' On not found, shows a message, clears the key and returns focus for a new entry.
			If NOEXISTE = 1 Then
				NOEXISTE = 0
				MsgBox("Esta clave no existe.", , )
				Text1.Text = ""
				Text1.Focus()
			Else
				DIAS = Val(Text2.Text)
				' When RAM1 is positive a day counts as 8 hours, and the fraction of an hour times
				' 100 becomes the minutes figure. With 2.3 days that is 18.4 hours, giving 18 and
				' 40.
				If Val(RAM1) > 0 Then
					TOTHOR = Int(DIAS * 8)
					FRACCION = DIAS * 8 - Int(DIAS * 8)
					TOTMIN = Int(FRACCION * 100 + 0.5)
				Else
					' Otherwise the daily hours and minutes are scaled by days into total minutes
					' and split. With 7 h 30 min and 3 days: 1260+90=1350 minutes, giving 22 hours
					' and 30 minutes.
					TOTHOR = HORAS * DIAS * 60
					TOTMIN = MINUTOS * DIAS
					TOTMIN = TOTHOR + TOTMIN
					TOTHOR = Int(TOTMIN / 60)
					TOTMIN = Int(TOTMIN - TOTHOR * 60 + 0.5)
					' Rounding can turn a remainder such as 59.6 into 60, so that case carries
					' into one more hour.
					If TOTMIN = 60 Then
						TOTMIN = 0
						HORAS1 = TOTHOR + 1
						TOTHOR = HORAS1
					End If
				End If
				' Str puts a leading space before a non-negative number; taking all but the first
				' character removes it.
				HORTXT = Str(TOTHOR)
				HORTXT = VB.Right(HORTXT, Len(HORTXT) - 1)
				MINTXT = Str(TOTMIN)
				MINTXT = VB.Right(MINTXT, Len(MINTXT) - 1)
				Text3.Text = HORTXT
				Text4.Text = MINTXT
				Text3.Focus()
			End If
		End If
		' FileClose with no arguments closes every open file, including numbers 3 and 4 opened
		' above.
		FileClose()
	End Sub
	
	''' <summary>
	''' Enter reselects Text45's text and runs Command10's click. The key passes through unless
	''' KeyAscii is 0.
	''' </summary>
	Private Sub Text45_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text45.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text45.Focus()
			Text45.SelectionStart = 0
			Text45.SelectionLength = Len(Text45.Text)
			Command10_Click(Command10, New System.EventArgs())
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' OpenMode.Output truncates the file, so RECORD5.TXT only ever holds the last number written.
	''' </summary>
	Private Sub Text47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text47.Click
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 47)
		FileClose(1)
	End Sub
	
	Private Sub Text47_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text47.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text31.Focus()
			Text31.SelectionStart = 0
			Text31.SelectionLength = Len(Text31.Text)
			' The second write replaces the first, so after Up the file holds 31; after Down it
			' holds 33.
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 32)
			FileClose(1)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 31)
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			Text33.Focus()
			Text33.SelectionStart = 0
			Text33.SelectionLength = Len(Text33.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 34)
			FileClose(1)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 33)
			FileClose(1)
		End If
		' Key codes 33 and 34 are Page Up and Page Down; they run Command4's and Command3's
		' clicks.
		If KeyCode = 33 Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Enter moves to Text33, and every key press records 47.
	''' </summary>
	Private Sub Text47_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text47.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			Text33.Focus()
			Text33.SelectionStart = 0
			Text33.SelectionLength = Len(Text33.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 47)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Rounds RUT to cents and right-aligns it in a string of width t in IM; the function's own
	''' return value is not set. For 5.5 with width 8: "5.5" is padded, the dot sits at t-1, so a
	''' "0" is added, giving "    5.50". Str's leading sign position is dropped, so a negative value
	''' gets "-" written into column 1 instead, as in "- 3.00" for -3 at width 6.
	''' </summary>
	Function NUMEROS(ByRef IM As String, ByRef RUT As Double, ByRef t As Double)
		IM = Str(Int(RUT * 100 + 0.5) / 100)
		IM = VB.Right(IM, Len(IM) - 1)
		IM = VB.Right(Space(t) & IM, t)
		If Mid(IM, t - 2, 1) = "." Then
		ElseIf Mid(IM, t - 1, 1) = "." Then 
			IM = VB.Right(Space(t) & IM & "0", t)
		Else
			IM = VB.Right(Space(t) & IM & ".00", t)
		End If
		If RUT < 0 Then Mid(IM, 1, 1) = "-"
	End Function
	
	''' <summary>
	''' Same formatting as NUMEROS, with the width in T1.
	''' </summary>
	Function NUMEROS1(ByRef IM As String, ByRef RUT As Double, ByRef T1 As Double)
		IM = Str(Int(RUT * 100 + 0.5) / 100)
		IM = VB.Right(IM, Len(IM) - 1)
		IM = VB.Right(Space(T1) & IM, T1)
		If Mid(IM, T1 - 2, 1) = "." Then
		ElseIf Mid(IM, T1 - 1, 1) = "." Then 
			IM = VB.Right(Space(T1) & IM & "0", T1)
		Else
			IM = VB.Right(Space(T1) & IM & ".00", T1)
		End If
		If RUT < 0 Then Mid(IM, 1, 1) = "-"
	End Function
	
	''' <summary>
	''' Sets J to the days from January 1 to the end of month MES in a 365-day year, and N to that
	''' month's length. For March, J=90 (31+28+31) and N=31. Months outside 1-12 leave J and N as
	''' they were.
	''' </summary>
	Function MESES(ByRef MES As Double, ByRef J As Double, ByRef N As Double)
		If MES = 1 Then J = 31 : N = 31
		If MES = 2 Then J = 59 : N = 28
		If MES = 3 Then J = 90 : N = 31
		If MES = 4 Then J = 120 : N = 30
		If MES = 5 Then J = 151 : N = 31
		If MES = 6 Then J = 181 : N = 30
		If MES = 7 Then J = 212 : N = 31
		If MES = 8 Then J = 243 : N = 31
		If MES = 9 Then J = 273 : N = 30
		If MES = 10 Then J = 304 : N = 31
		If MES = 11 Then J = 334 : N = 30
		If MES = 12 Then J = 365 : N = 31
	End Function
	
	''' <summary>
	''' Rounds VACA up to a whole year, so 7.2 becomes 8. It then picks DTT and a factor DT1: 12 for
	''' 0 or 1 years, plus 2 per year up to 20 at 5 years, then plus 2 per five-year band. For 8
	''' years that gives 22 and 1.0562. Values above 55 or below 0 leave DTT and DT1 unchanged.
	''' </summary>
	Function Vacaciones(ByRef VACA As Double, ByRef DTT As Double, ByRef DT1 As Double)
		If Int(VACA) = VACA Then
		Else
			VACA = Int(VACA) + 1
		End If
		VACA = Int(VACA)
		
		If VACA = 1 Or VACA = 0 Then DTT = 12 : DT1 = 1.0493
		If VACA = 2 Then DTT = 14 : DT1 = 1.0507
		If VACA = 3 Then DTT = 16 : DT1 = 1.0521
		If VACA = 4 Then DTT = 18 : DT1 = 1.0534
		If VACA = 5 Then DTT = 20 : DT1 = 1.0548
		If (VACA >= 6 And VACA <= 10) Then DTT = 22 : DT1 = 1.0562
		If (VACA >= 11 And VACA <= 15) Then DTT = 24 : DT1 = 1.0575
		If (VACA >= 16 And VACA <= 20) Then DTT = 26 : DT1 = 1.0589
		If (VACA >= 21 And VACA <= 25) Then DTT = 28 : DT1 = 1.0603
		If (VACA >= 26 And VACA <= 30) Then DTT = 30 : DT1 = 1.0616
		If (VACA >= 31 And VACA <= 35) Then DTT = 32 : DT1 = 1.063
		If (VACA >= 36 And VACA <= 40) Then DTT = 34 : DT1 = 1.0644
		If (VACA >= 41 And VACA <= 45) Then DTT = 36 : DT1 = 1.0658
		If (VACA >= 46 And VACA <= 50) Then DTT = 38 : DT1 = 1.0671
		If (VACA >= 51 And VACA <= 55) Then DTT = 40 : DT1 = 1.0685
	End Function
	
	''' <summary>
	''' Clamps both ByRef values so neither is below zero.
	''' </summary>
	Function CEROS(ByRef TQ As Double, ByRef SUTQ As Double)
		If TQ < 0 Then TQ = 0
		If SUTQ < 0 Then SUTQ = 0
	End Function
	
	''' <summary>
	''' Scales FG by the period letter: 7 for "S", 15 for "Q", 10 for "D". Any other letter leaves
	''' it unchanged.
	''' </summary>
	Function DIANOM(ByRef SQ As String, ByRef FG As Double)
		If SQ = "S" Then FG = FG * 7
		If SQ = "Q" Then FG = FG * 15
		If SQ = "D" Then FG = FG * 10
	End Function
	''' <summary>
	''' Same scaling as DIANOM, applied to HG.
	''' </summary>
	Function DIANOM1(ByRef SQ As String, ByRef HG As Double)
		If SQ = "S" Then HG = HG * 7
		If SQ = "Q" Then HG = HG * 15
		If SQ = "D" Then HG = HG * 10
	End Function
	''' <summary>
	''' Same month table as MESES, keyed by ME1.
	''' </summary>
	Function MESES1(ByRef ME1 As Double, ByRef J As Double, ByRef N As Double)
		If ME1 = 1 Then J = 31 : N = 31
		If ME1 = 2 Then J = 59 : N = 28
		If ME1 = 3 Then J = 90 : N = 31
		If ME1 = 4 Then J = 120 : N = 30
		If ME1 = 5 Then J = 151 : N = 31
		If ME1 = 6 Then J = 181 : N = 30
		If ME1 = 7 Then J = 212 : N = 31
		If ME1 = 8 Then J = 243 : N = 31
		If ME1 = 9 Then J = 273 : N = 30
		If ME1 = 10 Then J = 304 : N = 31
		If ME1 = 11 Then J = 334 : N = 30
		If ME1 = 12 Then J = 365 : N = 31
		
	End Function
	''' <summary>
	''' Same rounding and table as Vacaciones, except that CLV1 = 1 forces the first tier whatever
	''' VACA is.
	''' </summary>
	Function Vacaciones1(ByRef VACA As Double, ByRef CLV1 As Double, ByRef DTT As Double, ByRef DT1 As Double)
		If Int(VACA) = VACA Then
		Else
			VACA = Int(VACA) + 1
		End If
		VACA = Int(VACA)
		If CLV1 = 1 Then VACA = 1
		If VACA = 1 Or VACA = 0 Then DTT = 12 : DT1 = 1.0493
		If VACA = 2 Then DTT = 14 : DT1 = 1.0507
		If VACA = 3 Then DTT = 16 : DT1 = 1.0521
		If VACA = 4 Then DTT = 18 : DT1 = 1.0534
		If VACA = 5 Then DTT = 20 : DT1 = 1.0548
		If (VACA >= 6 And VACA <= 10) Then DTT = 22 : DT1 = 1.0562
		If (VACA >= 11 And VACA <= 15) Then DTT = 24 : DT1 = 1.0575
		If (VACA >= 16 And VACA <= 20) Then DTT = 26 : DT1 = 1.0589
		If (VACA >= 21 And VACA <= 25) Then DTT = 28 : DT1 = 1.0603
		If (VACA >= 26 And VACA <= 30) Then DTT = 30 : DT1 = 1.0616
		If (VACA >= 31 And VACA <= 35) Then DTT = 32 : DT1 = 1.063
		If (VACA >= 36 And VACA <= 40) Then DTT = 34 : DT1 = 1.0644
		If (VACA >= 41 And VACA <= 45) Then DTT = 36 : DT1 = 1.0658
		If (VACA >= 46 And VACA <= 50) Then DTT = 38 : DT1 = 1.0671
		If (VACA >= 51 And VACA <= 55) Then DTT = 40 : DT1 = 1.0685
		
	End Function
	''' <summary>
	''' Truncates VACA instead of rounding up, so 2.9 gives 2, and copies it to VACA1. Zero years
	''' shows a message and sets DTT to 0. Only days are set here, with no factor.
	''' </summary>
	Function Vacaciones2(ByRef VACA As Double, ByRef VACA1 As Double, ByRef TABL As Double, ByRef DTT As Double)
		If Int(VACA) = VACA Then
		Else
			VACA = Int(VACA)
		End If
		VACA1 = VACA
		If VACA = 0 Then MsgBox("EL TRABAJADOR NO HA CUMPLIDO EL AÑO", , ) : DTT = 0
		If VACA = 1 Then DTT = 12
		If VACA = 2 Then DTT = 14
		If VACA = 3 Then DTT = 16
		If VACA = 4 Then DTT = 18
		If VACA = 5 Then DTT = 20
		If (VACA >= 6 And VACA <= 10) Then DTT = 22
		If (VACA >= 11 And VACA <= 15) Then DTT = 24
		If (VACA >= 16 And VACA <= 20) Then DTT = 26
		If (VACA >= 21 And VACA <= 25) Then DTT = 28
		If (VACA >= 26 And VACA <= 30) Then DTT = 30
		If (VACA >= 31 And VACA <= 35) Then DTT = 32
		If (VACA >= 36 And VACA <= 40) Then DTT = 34
		If (VACA >= 41 And VACA <= 45) Then DTT = 36
		If (VACA >= 46 And VACA <= 50) Then DTT = 38
		If (VACA >= 51 And VACA <= 55) Then DTT = 40
		
	End Function
	
	''' <summary>
	''' The tab at index 2 is selected before focusing Text28, because a control on a hidden tab
	''' page cannot take focus.
	''' </summary>
	Private Sub Text5_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text5.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Then
			SSTab1.SelectedIndex = 2
			Text28.Focus()
			Text28.SelectionStart = 0
			Text28.SelectionLength = Len(Text28.Text)
		End If
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 5)
		FileClose(1)
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Up goes to Text36; Down opens tab index 2 and goes to Text28, recording each target's
	''' number.
	''' </summary>
	Private Sub Text5_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = System.Windows.Forms.Keys.Up Then
			Text36.Focus()
			Text36.SelectionStart = 0
			Text36.SelectionLength = Len(Text36.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 36)
			FileClose(1)
		End If
		If KeyCode = System.Windows.Forms.Keys.Down Then
			SSTab1.SelectedIndex = 2
			Text28.Focus()
			Text28.SelectionStart = 0
			Text28.SelectionLength = Len(Text28.Text)
			FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
			PrintLine(1, 28)
			FileClose(1)
		End If
		If KeyCode = 33 Then
			Command4_Click(Command4, New System.EventArgs())
		End If
		If KeyCode = 34 Then
			Command3_Click(Command3, New System.EventArgs())
		End If
	End Sub
	
	''' <summary>
	''' Clicking Text5 records 5 as the box in use.
	''' </summary>
	Private Sub Text5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text5.Click
		FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
		PrintLine(1, 5)
		FileClose(1)
	End Sub
End Class
