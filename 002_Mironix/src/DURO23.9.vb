' These key handlers move focus between the form's text boxes with Up (38) and Down (40), each
' time selecting the target box's whole text. F1 (112) in Text15 or Text17 computes an amount and
' writes it into that box as words. The F1 path reads settings through file number 1 and picks a
' daily wage from the labels. It then counts service days between the dates in Label17 and Text1,
' using DIASMES and Vacaciones. Control runs by GoTo from antiguedad, through siguiente or
' menoroigual, to final and then calculo, where the amount is built and passed to NUMEROS.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class duro23
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' On F1 the amount is 20 daily wages per counted year. Depending on indem, it may also include
	''' a share of the leftover days.
	''' </summary>
	Private Sub Text15_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text15.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim indem As Double
		Dim antprop As Double
		Dim dias As Double
		Dim ct As Double
		Dim mc As Double
		Dim VD As Double
		Dim total As Double
		Dim YY As Double
		Dim sMes As String
		Dim fpago As String
		Dim suma As Double
		Dim salmin As Double
		Dim salario As Double
		Dim PROMEDIO As Double
		Dim diasvaca As Double
		Dim ss As String
		Dim a As String
		Dim W As String
		Dim AA As Double
		Dim BB As Double
		Dim O0 As Double
		Dim n0 As Double
		Dim d0 As Double
		Dim O9 As Double
		Dim o39 As Double
		Dim bd As Double
		Dim Ef As Double
		Dim es As String
		Dim anios As Double
		Dim mes18 As Double
		Dim aniosadic As Double
		Dim factor As Double
		Dim proporcional As Double
		Dim importe As Double
		Dim salint As Double
		Dim proporcional2 As Double
		Dim importe2 As Double
		Dim indemniza As Double
		Dim indemniza2 As Double
		Dim cifra As Double
		Dim letra As String
		If KeyCode = 38 Then
			Text13.Focus()
			Text13.SelectionStart = 0
			Text13.SelectionLength = Len(Text13.Text)
		ElseIf KeyCode = 40 Then
			Text17.Focus()
			Text17.SelectionStart = 0
			Text17.SelectionLength = Len(Text17.Text)
		ElseIf KeyCode = 112 Then
			Try
			' Every read goes through file number 1, and each file is closed before the next one
			' opens, so the channel is never held twice.
			FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
			Input(1, VD)
			
			Input(1, dias)
			FileClose(1)
			
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, sMes)
			
			FileClose(1)
			'---folio fecha de pago
			FileOpen(1, La400.Text & "FEDIA" & sMes & ".TXT", OpenMode.Input)
			Input(1, fpago)
			
			FileClose(1)
			FileOpen(1, La400.Text & "MIN1" & Strings.Right(fpago, 2) & ".TXT", OpenMode.Input)
			Input(1, suma)
			salmin = suma
			FileClose(1)
			
			FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
			Input(1, indem)
			
			FileClose(1)
			Finally
				FileClose(1)
			End Try
			' When indem is 2, 3 or 5, the wage comes from Label15. Otherwise it comes from
			' Label16 when Combo1 reads "N", and from Label25 when it does not.
			If indem = 2 Or indem = 3 Or indem = 5 Then
				salario = Val(Label15.Text)
			Else
				If Combo1.Text = "N" Then
					PROMEDIO = Val(Label16.Text)
				Else
					PROMEDIO = Val(Label25.Text)
				End If
				salario = PROMEDIO
			End If
			' The day count must run before calculo, because total and anios are set only on the
			' antiguedad path.
			GoTo antiguedad
calculo:
			' For indem 0 and 2, the leftover days round half up to a year: 183 days gives
			' Int(0.501+0.5) = 1. For 4 and 5 they are truncated. For 1 and 3, aniosadic stays 0
			' and the proportional term is added instead.
			If indem = 0 Or indem = 2 Then aniosadic = Int(total / 365 + 0.5)
			If indem = 4 Or indem = 5 Then aniosadic = Int(total / 365)
			' This factor equals 20/365, the 20 days per year spread over each day.
			factor = 0.0547945205479452
			' Amounts are rounded to cents by Int(x*100+0.5)/100. With wage 300 and 100 leftover
			' days, 20/365*100*300 = 1643.835..., which gives 1643.84.
			proporcional = Int(factor * total * salario * 100 + 0.5) / 100
			importe = Int((anios + aniosadic) * 20 * salario * 100 + 0.5) / 100
			proporcional2 = Int(factor * total * salint + 0.5) / 100
			importe2 = Int((anios + aniosadic) * 20 * salint * 100 + 0.5) / 100
			If indem = 1 Or indem = 3 Then
				indemniza = proporcional + importe
			Else
				indemniza = importe
			End If
			If indem = 1 Or indem = 3 Then
				indemniza2 = proporcional2 + importe2
			Else
				indemniza2 = importe2
			End If
			cifra = indemniza
			' NUMEROS fills letra from cifra, and that text replaces the box's content before
			' focus moves down.
			NUMEROS(letra, cifra, 11)
			Text15.Text = letra
			Text17.Focus()
			Exit Sub
antiguedad:
			If Combo1.Text = "N" Then
				PROMEDIO = Val(Label16.Text)
			Else
				PROMEDIO = Val(Label25.Text)
			End If
			
			
			If dias = 1 Then
				diasvaca = PROMEDIO
			Else
				diasvaca = PROMEDIO * 7 / 6
			End If
			
			ss = Label17.Text
			a = Text1.Text
			' Dates are DDMMYY. A two-digit year above "25" becomes 19xx, and any other becomes
			' 20xx, so "150398" turns into "15031998". The comparison is on strings.
			If Strings.Right(ss, 2) > "25" Then
				W = "19"
			Else
				W = "20"
			End If
			ss = Strings.Left(ss, 4) & W & Strings.Right(ss, 2)
			If Strings.Right(a, 2) > "25" Then
				W = "19"
			Else
				W = "20"
			End If
			a = Strings.Left(a, 4) & W & Strings.Right(a, 2)
			AA = Val(Strings.Right(ss, 4))
			BB = Val(Strings.Right(a, 4))
			' YY counts the whole calendar years strictly between the start year and the end year.
			' It is negative when both dates fall in the same year.
			YY = BB - AA - 1
			If YY < 0 Then GoTo siguiente
			O0 = Val(Mid(ss, 3, 2))
			DIASMES(O0, n0, d0)
			O9 = n0 - (d0 - Val(Strings.Left(ss, 2)))
			O0 = 12
			DIASMES(O0, n0, d0)
			o39 = n0 - (d0 - 31)
			' bd is the inclusive span from the start date to day 31 of month 12, measured with
			' the positions DIASMES returns.
			bd = o39 - O9 + 1
			O0 = 1
			DIASMES(O0, n0, d0)
			O9 = n0 - (d0 - 1)
			O0 = Val(Mid(a, 3, 2))
			DIASMES(O0, n0, d0)
			o39 = n0 - (d0 - Val(Strings.Left(a, 2)))
			' Ef is the inclusive span from day 1 of month 1 to the end date.
			Ef = o39 - O9 + 1
			' Whole years are taken as 365.25 days and truncated. For YY = 2, Int(730.5) = 730
			' days, plus bd and Ef.
			ct = Int(YY * 365.25) + bd + Ef
siguiente:
			' Month and day are joined as MMDD strings so they can be compared. If the start's
			' MMDD comes later in the year than the end's, the two partial years are summed.
			' Otherwise the count is YY+1 whole years plus the span between the two days of the
			' year.
			If Mid(ss, 3, 2) & Mid(ss, 1, 2) > Mid(a, 3, 2) & Mid(a, 1, 2) Then
				ct = Int(YY * 365.25) + bd + Ef
			Else
				ct = Int((YY + 1) * 365.25)
				GoTo menoroigual
			End If
			total = ct
			antprop = total / 365
			es = Str(total)
			' Vacaciones gets the service in years (total/365), and anios is taken from it. The
			' count is then lowered by one whenever any days were counted.
			Vacaciones(antprop, anios, VD, mes18)
			mc = bd + Ef
			If total > 0 Then
				anios = anios - 1
			End If
			' Past one year, total keeps only the partial-year days (mc), so calculo adds just the
			' leftover fraction on top of anios.
			If total > 365 Then
				total = mc
			End If
			
			GoTo final
menoroigual:
			O0 = Val(Mid(ss, 3, 2))
			DIASMES(O0, n0, d0)
			O9 = n0 - (d0 - Val(Strings.Left(ss, 2)))
			O0 = Val(Mid(a, 3, 2))
			DIASMES(O0, n0, d0)
			o39 = n0 - (d0 - Val(Strings.Left(a, 2)))
			' In the same year, YY is -1, so ct = Int(0) = 0. total is then just the inclusive
			' days between the two dates.
			total = ct + (o39 - O9 + 1)
			ct = total
			es = Str(total)
			antprop = total / 365
			Vacaciones(antprop, anios, VD, mes18)
			mc = o39 - O9 + 1
			If total > 0 Then
				anios = anios - 1
			End If
			If total > 365 Then
				total = mc
			End If
			
final:
			GoTo calculo
		End If
		
	End Sub
	''' <summary>
	''' This works the same way as Text15, but pays 12 days per year on a wage capped at twice the
	''' value read from MIN4.
	''' </summary>
	Private Sub Text17_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text17.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Dim indem As Double
		Dim antprop As Double
		Dim dias As Double
		Dim ct As Double
		Dim mc As Double
		Dim VD As Double
		Dim total As Double
		Dim YY As Double
		Dim sMes As String
		Dim fpago As String
		Dim suma As Double
		Dim licempresarial As Double
		Dim salmin As Double
		Dim P1 As Double
		Dim PROMEDIO As Double
		Dim salario As Double
		Dim diasvaca As Double
		Dim ss As String
		Dim a As String
		Dim W As String
		Dim AA As Double
		Dim BB As Double
		Dim O0 As Double
		Dim n0 As Double
		Dim d0 As Double
		Dim O9 As Double
		Dim o39 As Double
		Dim bd As Double
		Dim Ef As Double
		Dim es As String
		Dim anios As Double
		Dim mes18 As Double
		Dim aniosadic As Double
		Dim factor As Double
		Dim proporcional As Double
		Dim importe As Double
		Dim salint As Double
		Dim proporcional2 As Double
		Dim importe2 As Double
		Dim prima As Double
		Dim prima2 As Double
		Dim cifra As Double
		Dim letra As String
		If KeyCode = 38 Then
			Text15.Focus()
			Text15.SelectionStart = 0
			Text15.SelectionLength = Len(Text15.Text)
		ElseIf KeyCode = 40 Then
			Text19.Focus()
			Text19.SelectionStart = 0
			Text19.SelectionLength = Len(Text19.Text)
		ElseIf KeyCode = 112 Then
			Try
			FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
			Input(1, sMes)
			
			FileClose(1)
			'---folio fecha de pago
			FileOpen(1, La400.Text & "FEDIA" & sMes & ".TXT", OpenMode.Input)
			Input(1, fpago)
			
			FileClose(1)
			FileOpen(1, La400.Text & "MIN4" & Strings.Right(fpago, 2) & ".TXT", OpenMode.Input)
			Input(1, suma)
			' The stored figure is divided by 100 to get the base wage. A stored 25000 becomes
			' 250.
			licempresarial = suma / 100
			salmin = licempresarial
			FileClose(1)
			FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
			Input(1, dias)
			Input(1, VD)
			FileClose(1)
			
			
			FileOpen(1, La400.Text & "INDEM.TXT", OpenMode.Input)
			Input(1, indem)
			
			FileClose(1)
			Finally
				FileClose(1)
			End Try
			
			
			
			If indem = 2 Or indem = 3 Or indem = 5 Then
				P1 = Val(Label15.Text)
			Else
				If Combo1.Text = "N" Then
					PROMEDIO = Val(Label16.Text)
				Else
					PROMEDIO = Val(Label25.Text)
				End If
				P1 = PROMEDIO
			End If
			
			' With a base of 250 the cap is 500, so a wage of 600 is cut to 500, while 450 stays
			' as it is.
			If P1 > licempresarial * 2 Then
				salario = licempresarial * 2
			Else
				salario = P1
			End If
			GoTo antiguedad
calculo:
			If indem = 0 Or indem = 2 Then aniosadic = Int(total / 365 + 0.5)
			If indem = 4 Or indem = 5 Then aniosadic = Int(total / 365)
			' This factor equals 12/365, the 12 days per year spread over each day.
			factor = 0.03287671232876712
			proporcional = Int(factor * total * salario * 100 + 0.5) / 100
			importe = Int((anios + aniosadic) * 12 * salario * 100 + 0.5) / 100
			proporcional2 = Int(factor * total * salint * 100 + 0.5) / 100
			importe2 = Int((anios + aniosadic) * 12 * salint * 100 + 0.5) / 100
			If indem = 1 Or indem = 3 Then
				prima = proporcional + importe
			Else
				prima = importe
			End If
			If indem = 1 Or indem = 3 Then
				prima2 = proporcional2 + importe2
			Else
				prima2 = importe2
			End If
			cifra = prima
			NUMEROS(letra, cifra, 11)
			Text17.Text = letra
			Text19.Focus()
			Exit Sub
antiguedad:
			If Combo1.Text = "N" Then
				PROMEDIO = Val(Label16.Text)
			Else
				PROMEDIO = Val(Label25.Text)
			End If
			
			If VD = 1 Then
				diasvaca = PROMEDIO
			Else
				diasvaca = PROMEDIO * 7 / 6
			End If
			
			'----Encuentra antiguedad laboral
			ss = Label17.Text
			a = Text1.Text
			If Strings.Right(ss, 2) > "25" Then
				W = "19"
			Else
				W = "20"
			End If
			ss = Strings.Left(ss, 4) & W & Strings.Right(ss, 2)
			If Strings.Right(a, 2) > "25" Then
				W = "19"
			Else
				W = "20"
			End If
			a = Strings.Left(a, 4) & W & Strings.Right(a, 2)
			AA = Val(Strings.Right(ss, 4))
			BB = Val(Strings.Right(a, 4))
			YY = BB - AA - 1
			If YY < 0 Then GoTo siguiente
			O0 = Val(Mid(ss, 3, 2))
			DIASMES(O0, n0, d0)
			O9 = n0 - (d0 - Val(Strings.Left(ss, 2)))
			O0 = 12
			DIASMES(O0, n0, d0)
			o39 = n0 - (d0 - 31)
			bd = o39 - O9 + 1
			O0 = 1
			DIASMES(O0, n0, d0)
			O9 = n0 - (d0 - 1)
			O0 = Val(Mid(a, 3, 2))
			DIASMES(O0, n0, d0)
			o39 = n0 - (d0 - Val(Strings.Left(a, 2)))
			Ef = o39 - O9 + 1
			ct = Int(YY * 365.25) + bd + Ef
siguiente:
			If Mid(ss, 3, 2) & Mid(ss, 1, 2) > Mid(a, 3, 2) & Mid(a, 1, 2) Then
				ct = Int(YY * 365.25) + bd + Ef
			Else
				ct = Int((YY + 1) * 365.25)
				GoTo menoroigual
			End If
			total = ct
			antprop = total / 365
			es = Str(total)
			' Here the value passed to Vacaciones is the one read as dias, which is the first
			' value in VACA.TXT.
			Vacaciones(antprop, anios, dias, mes18)
			mc = bd + Ef
			If total > 0 Then
				anios = anios - 1
			End If
			If total > 365 Then
				total = mc
			End If
			
			GoTo final
menoroigual:
			O0 = Val(Mid(ss, 3, 2))
			DIASMES(O0, n0, d0)
			O9 = n0 - (d0 - Val(Strings.Left(ss, 2)))
			O0 = Val(Mid(a, 3, 2))
			DIASMES(O0, n0, d0)
			o39 = n0 - (d0 - Val(Strings.Left(a, 2)))
			total = ct + (o39 - O9 + 1)
			ct = total
			es = Str(total)
			antprop = total / 365
			Vacaciones(antprop, anios, dias, mes18)
			mc = o39 - O9 + 1
			If total > 0 Then
				anios = anios - 1
			End If
			If total > 365 Then
				total = mc
			End If
			
final:
			GoTo calculo
		End If
		
	End Sub
	''' <summary>
	''' Navigation only: Up goes to Text17 and Down goes to Text20. No amount is computed here.
	''' </summary>
	Private Sub Text19_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text19.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		If KeyCode = 38 Then
			Text17.Focus()
			Text17.SelectionStart = 0
			Text17.SelectionLength = Len(Text17.Text)
		End If
		If KeyCode = 40 Then
			Text20.Focus()
			Text20.SelectionStart = 0
			Text20.SelectionLength = Len(Text20.Text)
		End If
	End Sub
End Class
