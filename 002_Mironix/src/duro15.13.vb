' Handles keyboard and click events on a payroll entry form, reading single-value parameter files
' and fixed-length record files and writing computed amounts into the form's text boxes. Pressing
' Enter in Text2 runs a GoTo chain: read the parameter files, binary-search MSTNOM for the
' employee keyed by Text1 (label primero), split the Text2 value into two parts (salir1/hrsdia),
' binary-search MSTDEP for a day count (leemstdep), then compute deductions and benefits scaled by
' that count (empleado onward) and end at FinKey. Files 3 and 4 stay open across the whole chain
' and are closed at FinKey. Every handler rewrites RECORD5.TXT in the current directory with a
' number matching the text box that now has focus or was clicked.
Option Strict Off
Option Explicit On
Partial Friend Class duro15
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Receives the rounded deduction when the DEDUCB label starts with "Alimentacion"; clicking it
	''' records 21 in RECORD5.TXT.
	''' </summary>
	Public WithEvents Text21 As System.Windows.Forms.TextBox

    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim tarde, tarde1, izames1 As String

        Dim Pos, salir As Double
        Dim bien, Salto As Double
        Dim Seg, Nde, Clave As String
        Dim TotXHoras, NumXHoras, TotXMin, Aux As Double
        Dim HOra, min As Double
        Dim ValXHora, ValXMin As Double
        Dim Lug, Lug1, Salario, Faltas, DiasFalta, Prima, Pcum, Periodo, Bono As Double
        Dim AyuEsc, AyuEsp, Despensa, ImpDespensa, ValDespe As Double
        Dim Despensa1, Descu, Tope, Tope1, Dias As Double
        Dim MAxDespensa, DeduccEmp As Double
        Dim UltiSu, UltiSu1 As Double
        Dim Prevision, PreviAS, PreviPU, AyuTr, feDespensa As Double
        Dim PreAS, PrePU, AyuTr1, Despe1 As Double
        Dim DescAlimentos, DescAlimentos1, ValorDiario As Double
        Dim Fac As Object
        Dim Ramo, Depto, Deduc As String
        Dim Agencia, Cia, Zona, Dia As String
        Dim Mes, Ano, NoE1, desinge1 As String
        Dim vec0, vec6, vec7, vec8, vec2 As String

        ' Only Enter (13) runs the lookup and calculation; any other key falls through to FinKey,
        ' which still closes every open file and rewrites RECORD5.TXT with 2.
        If KeyAscii = 13 Then

            Dim tfede1 As String
            ' Each buffer's length equals the record length of the random file it is read from, so
            ' FileGet fills exactly one record.
            Dim Var1 As New String(" "c, 600)
            Dim Var3 As New String(" "c, 150)
            Dim Vec1 As New String(" "c, 72)
            Dim dan As New String(" "c, 140)
            ' Every parameter file is opened as number 1 and closed at once so the number can be
            ' reused; the directory prefix is La400.Text, concatenated directly with the file
            ' name.
            FileOpen(1, La400.Text & "RAM1.TXT", OpenMode.Input)
            Input(1, tfede1)
            FileClose(1)
            FileOpen(1, La400.Text & "SUA.TXT", OpenMode.Input)
            Input(1, UltiSu)
            FileClose(1)
            FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
            Input(1, desinge1)
            FileClose(1)


            ' desinge1 is cut at fixed positions (1-6, 7-12, 13-14, 15-16, 17-18 and the last 8
            ' characters); Zona later decides which key is used to search the department file.
            Dia = Mid(desinge1, 1, 6)
            Mes = Mid(desinge1, 7, 6)
            Ano = Mid(desinge1, 13, 2)
            Zona = Mid(desinge1, 15, 2)
            Cia = Mid(desinge1, 17, 2)
            Agencia = Strings.Right(desinge1, 8)
            FileOpen(1, La400.Text & "PREAS.TXT", OpenMode.Input)
            Input(1, PreviAS)
            FileClose(1)
            FileOpen(1, La400.Text & "PREPU.TXT", OpenMode.Input)
            Input(1, PreviPU)
            FileClose(1)
            FileOpen(1, La400.Text & "AYUTR.TXT", OpenMode.Input)
            Input(1, AyuTr)
            FileClose(1)
            FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
            Input(1, Faltas)
            FileClose(1)
            FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
            ' Fac is compared with 0, 2 and 3 at findespe to decide whether Despensa1 gets capped.
            Input(1, Fac)
            FileClose(1)
            ' MCIA.TXT comes from the current directory, not La400; its value becomes the suffix
            ' of the FEDIA, PERCEA, DEDUCB, GENPRE, PREFI, MSTDEP and MSTNOM file names.
            FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
            Input(1, Ramo)
            FileClose(1)
            FileOpen(1, La400.Text & "FEDIA" & Ramo & ".TXT", OpenMode.Input)
            Input(1, tarde1)
            FileClose(1)


            ' The MIN1 file is chosen by the last two characters of tarde1; min feeds both caps
            ' and the ValDespe base.
            FileOpen(1, La400.Text & "MIN1" & Strings.Right(tarde1, 2) & ".TXT", OpenMode.Input)
            Input(1, min)
            FileClose(1)

            ' Record 1 of PERCEA is sliced into four 9-character labels (at 1, 37, 49, 61); their
            ' first six characters decide which text box receives each computed amount.
            FileOpen(1, La400.Text & "PERCEA" & Ramo & ".TXT", OpenMode.Random, , , 72)
            FileGet(1, Vec1, 1, True)
            vec2 = Vec1
            FileClose(1)
            vec0 = Mid(vec2, 1, 9)
            vec6 = Mid(vec2, 37, 9)
            vec7 = Mid(vec2, 49, 9)
            vec8 = Mid(vec2, 61, 9)
            FileClose(1)
            FileOpen(1, La400.Text & "DEDUCB" & Ramo & ".TXT", OpenMode.Random, , , 140)
            FileGet(1, dan, 1, True)
            FileClose(1)
            ' Only the first 12 characters of this slice are compared with "Alimentacion" below.
            Deduc = Mid(dan, 21, 19)
            FileOpen(1, La400.Text & "GENPRE" & Ramo & ".TXT", OpenMode.Input)
            Input(1, Prevision)
            FileClose(1)

            ' The three values must appear in this order; each one equal to 1 keeps the earlier
            ' values in Text8, Text11 and Text12/Text26 respectively at DescAlim2.
            FileOpen(1, La400.Text & "PREFI" & Ramo & ".TXT", OpenMode.Input)
            Input(1, feDespensa)
            Input(1, DeduccEmp)
            Input(1, MAxDespensa)
            FileClose(1)


            FileOpen(3, La400.Text & "MSTDEP" & Ramo & ".TXT", OpenMode.Random, , , 150)
            FileOpen(4, La400.Text & "MSTNOM" & Ramo & ".TXT", OpenMode.Random, , , 600)
            ' Keys are compared as strings, so MSTNOM must be sorted by its first four characters
            ' in that same ordering for the search to find Text1's value.
            NoE1 = Text1.Text
            GoTo primero
salir1:
            ' salir is set to 1 only when the MSTNOM search fails; the message is shown and the
            ' rest of the calculation is skipped.
            If salir = 1 Then
                salir = 0
                Call MsgBox("Esta clave no existe.")
                Text1.Text = ""
                Text1.Focus()
                GoTo FinKey
            End If

            TotXHoras = Val(Text2.Text)
            ' When tfede1 is positive, TotXHoras*8 is split into whole part and fraction in
            ' hundredths: 1.3 gives 10.4, so TotXMin = 10 and HOra = 40.
            If Val(tfede1) <= 0 Then GoTo hrsdia1
            TotXMin = Int(TotXHoras * 8)
            NumXHoras = TotXHoras * 8 - Int(TotXHoras * 8)
            HOra = Int(NumXHoras * 100 + 0.5)
            GoTo hrsdia2
' Otherwise the employee's two-digit fields give ValXHora*60 + ValXMin per unit of TotXHoras, then
' split by 60: 7, 45 and 1.5 give 697.5, so TotXMin = 11 and HOra = Int(38) = 38; a remainder from
' 59.5 rounds to 60 and is carried.
hrsdia1:
            TotXMin = ValXHora * TotXHoras * 60
            HOra = ValXMin * TotXHoras
            HOra = TotXMin + HOra
            TotXMin = Int(HOra / 60)
            HOra = Int(HOra - TotXMin * 60 + 0.5)
            If HOra = 60 Then
                HOra = 0
                Aux = TotXMin + 1
                TotXMin = Aux
            End If
hrsdia2:
            ' Str puts a leading space before non-negative numbers; dropping the first character
            ' removes it before the value goes into Text3 and Text4.
            izames1 = Str(TotXMin)
            izames1 = Strings.Right(izames1, Len(izames1) - 1)
            tarde = Str(HOra)
            tarde = Strings.Right(tarde, Len(tarde) - 1)
            Text3.Text = izames1
            Text4.Text = tarde
            ' The department key is Depto (chars 142-143 of the employee record) when Zona is
            ' blank or "00", otherwise Zona.
            If Zona = "" Or Zona = "  " Or Zona = "00" Then
                NoE1 = Depto
            Else
                NoE1 = Zona
            End If
            GoTo leemstdep
empleado:
            ' With an empty Zona, Label51 overrides the day count read from MSTDEP.
            If Zona = "" Then Dias = Val(Label51.Text)

            ' Dias 1-7 scales by 7/Dias, 10 by 10/Dias and 13 or 15 by 15/Dias; with Lug 100, Dias
            ' 7, TotXHoras 1 and DiasFalta 10 the product is 1000, so Descu = 10.00. Any other
            ' Dias leaves Descu at 0.
            If DiasFalta = 0 Then
                Descu = 0
            Else
                If Dias >= 1 And Dias <= 7 Then
                    Descu = Int(Lug * (7 / Dias) * TotXHoras * DiasFalta + 0.5) / 100
                Else
                    GoTo faltas2
                End If
                ' The cap applies only on the 1-7 branch and only when Faltas is not 0, 2 or 3.
                Tope = Int(min * 1.3 * (7 / Dias) * TotXHoras + 0.5) / 100
                If Faltas = 0 Or Faltas = 3 Or Faltas = 2 Then GoTo finfaltas
                If Descu > Tope Then Descu = Tope
                GoTo finfaltas
faltas2:
                If Dias = 10 Then
                    Descu = Int(Lug * (10 / Dias) * TotXHoras * DiasFalta + 0.5) / 100
                ElseIf Dias = 13 Or Dias = 15 Then
                    Descu = Int(Lug * (15 / Dias) * TotXHoras * DiasFalta + 0.5) / 100
                End If
            End If
finfaltas:
            ' Same scaling and capping as Descu, using DescAlimentos as the rate and Fac to decide
            ' the cap.
            If DescAlimentos = 0 Then
                Despensa1 = 0
            Else
                If Dias >= 1 And Dias <= 7 Then
                    Despensa1 = Int(Lug * (7 / Dias) * TotXHoras * DescAlimentos + 0.5) / 100
                Else
                    GoTo despe11
                End If
                Tope1 = Int(min * 1.3 * (7 / Dias) * TotXHoras + 0.5) / 100
                If Fac = 0 Or Fac = 3 Or Fac = 2 Then GoTo findespe
                If Despensa1 > Tope1 Then Despensa1 = Tope1
                GoTo findespe
despe11:
                If Dias = 10 Then
                    Despensa1 = Int(Lug * (10 / Dias) * TotXHoras * DescAlimentos + 0.5) / 100
                ElseIf Dias = 13 Or Dias = 15 Then
                    Despensa1 = Int(Lug * (15 / Dias) * TotXHoras * DescAlimentos + 0.5) / 100
                End If

            End If
findespe:

            ' A zero Prevision skips every benefit amount, leaving those text boxes as they were.
            If Prevision = 0 Then GoTo AAyuTr
            ' UltiSu from SUA.TXT picks the salary field at chars 49-60 (zero) or 61-72
            ' (non-zero).
            If UltiSu = 0 Then
                Salario = Lug
            Else
                Salario = Lug1
            End If
            ' With Salario 200, Dias 13, TotXHoras 1 and PreviAS 5: 200*(15/13)*5 = 1153.85,
            ' Int(1154.35) = 1154, so AyuEsc = 11.54.
            If Dias >= 1 And Dias <= 7 Then
                AyuEsc = Int(Salario * (7 / Dias) * TotXHoras * PreviAS + 0.5) / 100
            ElseIf Dias = 10 Then
                AyuEsc = Int(Salario * (10 / Dias) * TotXHoras * PreviAS + 0.5) / 100
            ElseIf (Dias = 13 Or Dias = 15) Then
                AyuEsc = Int(Salario * (15 / Dias) * TotXHoras * PreviAS + 0.5) / 100
            End If

            If Dias >= 1 And Dias <= 7 Then
                AyuEsp = Int(Salario * (7 / Dias) * TotXHoras * PreviPU + 0.5) / 100
            ElseIf Dias = 10 Then
                AyuEsp = Int(Salario * (10 / Dias) * TotXHoras * PreviPU + 0.5) / 100
            ElseIf (Dias = 13 Or Dias = 15) Then
                AyuEsp = Int(Salario * (15 / Dias) * TotXHoras * PreviPU + 0.5) / 100
            End If

            If Dias >= 1 And Dias <= 7 Then
                Prima = Int(Salario * (7 / Dias) * TotXHoras * AyuTr + 0.5) / 100
            ElseIf Dias = 10 Then
                Prima = Int(Salario * (10 / Dias) * TotXHoras * AyuTr + 0.5) / 100
            ElseIf (Dias = 13 Or Dias = 15) Then
                Prima = Int(Salario * (15 / Dias) * TotXHoras * AyuTr + 0.5) / 100
            End If
            If Strings.Left(vec0, 6) = "PRE.AS" Then Text8.Text = Str(AyuEsc)
            If Strings.Left(vec0, 6) = "DESPE." Then Text8.Text = Str(AyuEsc)
            ' Ramo is reused to hold 7, 10 or 15 and Pcum the actual Dias, so the bonus ratio
            ' Ramo/Pcum mirrors the scaling above.
            If Dias >= 1 And Dias <= 7 Then
                Ramo = 7
                Pcum = Dias
                Periodo = 1
            End If
            If Dias = 10 Then
                Ramo = 10
                Pcum = Dias
                Periodo = 1
            End If
            If Dias = 13 Or Dias = 15 Then
                Ramo = 15
                Pcum = Dias
                Periodo = 2
            End If
            ' Chars 235-242 of the employee record equal to 1 turn on the bonus; Lug 100,
            ' TotXHoras 1, Dias 7 gives 100*1*1*10 = 1000, so Bono = 10.00.
            If Val(Mid(Var1, 235, 8)) = 1 Then
                Bono = Int(Lug * TotXHoras * (Ramo / Pcum) * 100 * 0.1 + 0.5) / 100
                Text24.Text = Str(Bono)
            End If
            If Strings.Left(vec6, 6) = "PRE.PU" Then Text11.Text = Str(AyuEsp)
            If Strings.Left(vec8, 6) = "AYU.TR" Then Text12.Text = Str(Prima)
            ' ValDespe uses min as its base with a 0.4 rate: min 100, Dias 7, TotXHoras 1 gives
            ' Int(40.5)/100 = 0.40.
            Despensa = min
            UltiSu1 = 0
            If Dias >= 1 And Dias <= 7 Then
                ValDespe = Int(Despensa * (7 / Dias) * TotXHoras * 0.4 + 0.5) / 100
            ElseIf Dias = 10 Then
                ValDespe = Int(Despensa * (10 / Dias) * TotXHoras * 0.4 + 0.5) / 100
            ElseIf (Dias = 13 Or Dias = 15) Then
                ValDespe = Int(Despensa * (15 / Dias) * TotXHoras * 0.4 + 0.5) / 100
            End If

            If Strings.Left(vec7, 6) = "DESPE." Then Text26.Text = Str(ValDespe)
            If Strings.Left(vec8, 6) = "DESPE." Then Text12.Text = Str(ValDespe)
AAyuTr:
            ' Both the benefit path and the Prevision = 0 shortcut arrive here; a positive
            ' ImpDespensa from the employee record replaces the computed Despensa1.
            Text36.Text = Str(Descu)
            If ImpDespensa > 0 Then Despensa1 = ImpDespensa
            Text5.Text = Str(Despensa1)
            ' Dias 1-7 multiplies DescAlimentos1 by the Text2 value directly; other counts first
            ' take Int((26/30)*Text2 + 0.5), so Text2 15 gives 13 and a rate of 20 gives 260.00.
            If Dias >= 1 And Dias <= 7 Then GoTo DescAlim1
            GoTo DescAlim3
DescAlim1:
            If Mid(Deduc, 1, 12) = "Alimentacion" Then
                Text21.Text = Int(DescAlimentos1 * Val(Text2.Text) * 100 + 0.5) / 100
                GoTo DescAlim2
            End If
DescAlim3:
            If Mid(Deduc, 1, 12) = "Alimentacion" Then
                ValorDiario = Int((26 / 30) * Val(Text2.Text) + 0.5)
                Text21.Text = Int(ValorDiario * DescAlimentos1 * 100 + 0.5) / 100
            End If
DescAlim2:
            ' Unless the matching PREFI flag is 1, a positive fixed amount from the employee
            ' record is prorated per day: PreAS 150, Dias 15, TotXHoras 7 gives 70.00 in Text8.
            ' The Dias > 0 test avoids dividing by zero.
            If feDespensa = 1 Then

            ElseIf PreAS > 0 And Dias > 0 Then
                Text8.Text = Int(PreAS / Dias * TotXHoras * 100 + 0.5) / 100
            End If
            If DeduccEmp = 1 Then

            ElseIf PrePU > 0 And Dias > 0 Then
                Text11.Text = Int(PrePU / Dias * TotXHoras * 100 + 0.5) / 100
            End If
            If MAxDespensa = 1 Then

            Else

                If AyuTr1 > 0 And Dias > 0 Then Text12.Text = Int(AyuTr1 / Dias * TotXHoras * 100 + 0.5) / 100
                If Despe1 > 0 And Dias > 0 Then Text26.Text = Int(Despe1 / Dias * TotXHoras * 100 + 0.5) / 100
            End If
            Text6.Focus()
            Text6.SelectionStart = 0
            Text6.SelectionLength = Len(Text6.Text)
            GoTo FinKey
' Binary search over 150-character MSTDEP records keyed by chars 4-5: the probe starts at the last
' record with a step equal to the record count, halves the step on each probe and moves the
' position by the rounded step. For 8 records seeking record 3 the probes are 8, 4, 2, 3.
leemstdep:
            Pos = LOF(3) / 150
            Salto = CDbl(CStr(Pos))
mstdep_nc:
            ' Probes below record 1 are clamped; a position past the end or a step under 0.01 ends
            ' the search with no match, leaving Dias unchanged.
            If Pos < 1 Then
                Pos = 1
            End If
            If Pos > LOF(3) / 150 Then
                bien = 1
                GoTo empleado
            End If
            FileGet(3, Var3, CLng(Pos), True)
            If Salto < 0.01 Then
                bien = 1
                GoTo empleado
            End If
            Salto = CDbl(CStr(Salto / 2))
            Clave = Mid(Var3, 4, 2)
            Seg = Mid(Var3, 4, 2)
            If Clave > NoE1 Then
                Pos = Int(Pos - Salto + 0.5)
                GoTo mstdep_nc
            Else
                If Clave < NoE1 Then
                    Pos = Int(Pos + Salto + 0.5)
                    GoTo mstdep_nc
                End If
            End If
            ' On a match, chars 132-133 give the day count that drives every scaling branch.
            Nde = Mid(Var3, 12, 15)
            Dias = Val(Mid(Var3, 132, 2))
            GoTo empleado
' Same search over 600-character MSTNOM records keyed by the first four characters; an empty file
' gives Pos 0, which is clamped to 1, lies past the end and reports no match.
primero:
            Pos = LOF(4) / 600
            Salto = CDbl(CStr(Pos))
mstnom_nc:
            If Pos < 1 Then
                Pos = 1
            End If
            If Pos > LOF(4) / 600 Then salir = 1 : GoTo salir1
            FileGet(4, Var1, CLng(Pos), True)
            If Salto < 0.01 Then salir = 1 : GoTo salir1
            Salto = CDbl(CStr(Salto / 2))
            Clave = Mid(Var1, 1, 4)
            Seg = Mid(Var1, 1, 4)
            If Clave > NoE1 Then
                Pos = Int(Pos - Salto + 0.5)
                GoTo mstnom_nc
            Else
                If Clave < NoE1 Then
                    Pos = Int(Pos + Salto + 0.5)
                    GoTo mstnom_nc
                End If
            End If
            ' Employee fields are taken by fixed position, then control returns to salir1 with
            ' salir still 0.
            ValXHora = Val(Mid(Var1, 157, 2))
            ValXMin = Val(Mid(Var1, 159, 2))
            Lug = Val(Mid(Var1, 49, 12))
            Lug1 = Val(Mid(Var1, 61, 12))
            DiasFalta = Val(Mid(Var1, 181, 6))
            DescAlimentos = Val(Mid(Var1, 408, 6))
            ImpDespensa = Val(Mid(Var1, 286, 8))
            DescAlimentos1 = Val(Mid(Var1, 320, 8))
            PreAS = Val(Mid(Var1, 352, 8))
            PrePU = Val(Mid(Var1, 360, 8))
            AyuTr1 = Val(Mid(Var1, 368, 8))
            Despe1 = Val(Mid(Var1, 312, 8))
            Depto = Mid(Var1, 142, 2)
            GoTo salir1
        End If
FinKey:
        ' FileClose with no arguments closes every open file, including numbers 3 and 4 left open
        ' by the searches.
        FileClose()
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)
        ' The key goes back to the text box; a KeyAscii of zero would mark it handled so the box
        ' ignores it.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Moves focus between boxes with the arrow keys, calls other handlers for Page Up and Page
    ''' Down, and runs CALC on F1, recording the newly focused box in RECORD5.TXT.
    ''' </summary>
    Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim dato12 As String
        ' RECORD1.TXT gates the Up arrow: only when it holds "0" does focus return to Text1.
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Input)
        Input(1, dato12)
        FileClose(1)

        If dato12 = "0" Then

            If KeyCode = System.Windows.Forms.Keys.Up Then
                Text1.Focus()
                Text1.SelectionStart = 0
                Text1.SelectionLength = Len(Text1.Text)
                FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
                PrintLine(1, 1)
                FileClose(1)
            End If


        End If

        If KeyCode = System.Windows.Forms.Keys.Down Then
            Text3.Focus()
            Text3.SelectionStart = 0
            Text3.SelectionLength = Len(Text3.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 3)
            FileClose(1)
        End If
        ' Page Up and Page Down call the Command4 and Command3 click handlers directly with a new
        ' empty EventArgs.
        If KeyCode = System.Windows.Forms.Keys.Prior Then Command4_Click(Command4, New System.EventArgs())
        If KeyCode = System.Windows.Forms.Keys.Next Then Command3_Click(Command3, New System.EventArgs())
        If KeyCode = System.Windows.Forms.Keys.F1 Then
            Call CALC()
            Text2.Focus()
            Text2.SelectionStart = 0
            Text2.SelectionLength = Len(Text2.Text)
            FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
            PrintLine(1, 2)
            FileClose(1)
        End If
    End Sub

    ''' <summary>
    ''' Clicking records 20 in RECORD5.TXT, overwriting any earlier value.
    ''' </summary>
    Private Sub Text20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text20.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 20)
        FileClose(1)
    End Sub

    Private Sub Text21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text21.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 21)
        FileClose(1)
    End Sub

End Class
