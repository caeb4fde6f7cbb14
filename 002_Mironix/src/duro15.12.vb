' Handles keyboard and click events for one block of text boxes on a Windows form. Each event
' overwrites RECORD5.TXT in the current directory with the number of the box that is now active.
' Up and Down arrows move focus between neighbouring boxes. PageUp and PageDown run Command4 and
' Command3. F1 in Text15 or Text16 reads settings from text files and dates from labels, then
' fills Text15, Text34 and Text16 with rounded daily amounts. All file access uses file number 1,
' and each open is closed before the next one.
Partial Friend Class duro15
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Arrow keys 38 (Up) and 40 (Down) are checked first, so they never reach the F1 or
  ''' PageUp/PageDown branch, and the record written is the destination box's number rather than 15.
  ''' </summary>
  Private Sub Text15_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text15.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000

    ' Up goes to Text39 and Down to Text42, selecting all of the destination's text so that typing
    ' replaces it.
    If KeyCode = 38 Then
      Text39.Focus() : Text39.SelectionStart = 0 : Text39.SelectionLength = Len(Text39.Text)
      ' OpenMode.Output truncates the file, so RECORD5.TXT only ever holds the number written by
      ' the latest event.
      FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
      PrintLine(1, 39)
      FileClose(1)
    ElseIf KeyCode = 40 Then
      Text42.Focus() : Text42.SelectionStart = 0 : Text42.SelectionLength = Len(Text42.Text)
      FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
      PrintLine(1, 42)
      FileClose(1)
    Else

      ' PageUp (33) and PageDown (34) call the command handlers directly with a fresh EventArgs,
      ' as if those buttons had been clicked.
      If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
      If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
      ' F1 rebuilds the amounts from current form state each time, so pressing it again after
      ' editing Text39 or the labels gives updated results.
      If KeyCode = 112 Then 'F1
        Dim cadena As String
        Dim concepto As String
        Dim stitu As Double
        Dim tipo As String
        Dim nom As String
        Dim dano, danoi, danop, dV, Vac, Vacitas, Vacitasop, DanoA, DanoM, DanoMP, Dosdiasa, Dosdiasp, Dosdiasm As Double
        Dim anoe As Double
        Dim mese As Double
        Dim ano As Double
        Dim mesi As Double
        Dim anoi As Double
        Dim dia As Double
        Dim StSalario As String
        Dim medio As Double
        Dim mande As Double
        Dim mali As Double
        Dim salom As Double
        Dim stdanoi As String
        Dim stfila As String
        Dim idano As String
        Dim idmese As String
        Dim iddia As String
        Dim sureste As String
        Dim cla As String
        Dim inicio As Double
        Dim suple As Double
        Dim salo As Double
        Dim domingo As Double
        Dim dat As Double
        Dim valo1 As Double
        Dim idantip As String
        Dim inp As String
        Dim idanoe As String
        Dim idantipa As String
        Dim idmesi As String
        Dim ide As String
        Dim imp As String
        Dim idanoec As String
        Dim idantipc As String
        Dim idmesic As String
        Dim idc As String
        Dim idp As String
        Dim dato As String
        Dim dosv1 As Double
        Dim dosv2 As Double
        Dim inicios As Double
        Dim finales As Double
        Dim ande As String
        Dim ape As String
        Dim stfecha As String
        Dim opcion As Double
        Dim saleimss, foper, imss, porvac3, bono3, dosc3 As Double
        Dim acum, dmes, diai, diaf, dias1, dias2, dias, anos, diasvac, diasul, diastot As Double
        Dim stdias As String


        Dim stsuple, stdao, sumdao, stcta As String
        Dim total As Double
        Dim stinfa, stinsaf As String

        ' La400.Text is joined directly to the file name, so it must already end with a path
        ' separator. The first field of DANOM.TXT is sliced by fixed positions: six characters,
        ' another six, then three two-character pieces, with the last eight characters taken
        ' separately.
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
        Input(1, cadena)
        FileClose(1)
        cla = Mid(cadena, 1, 6)
        sureste = Mid(cadena, 7, 6)
        idmesi = Mid(cadena, 13, 2)
        idanoe = Mid(cadena, 15, 2)
        iddia = Mid(cadena, 17, 2)
        StSalario = Microsoft.VisualBasic.Right(cadena, 8)
        ' VACA.TXT must hold dosc3 then porvac3 in that order. VACA3.TXT supplies bono3, which
        ' later picks the base amount.
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, dosc3)
        Input(1, porvac3)
        FileClose(1)
        FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
        Input(1, bono3)
        FileClose(1)

        FileOpen(1, Microsoft.VisualBasic.CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, concepto)
        FileClose(1)

        'sueldo diario suma 
        Vacitas = Val(Text39.Text)
        Vacitasop = Vacitas
        ' valo1 records whether Text39 was empty or zero (2) or held a value (1). Val gives 0 for
        ' blank or non-numeric text.
        If Vacitas = 0 Then
          valo1 = 2
        Else
          valo1 = 1
        End If

        ' The daily rate comes from Label50 when Combo1 shows "N", and from Label47 for any other
        ' text, including an empty combo.
        If Combo1.Text = "N" Then
          Vac = Val(Label50.Text)
        Else
          Vac = Val(Label47.Text)
        End If
        ' Any porvac3 other than 1 spreads six days' pay over seven. For example, Vac = 600 gives
        ' domingo = 700.
        If porvac3 = 1 Then
          domingo = Vac
        Else
          domingo = Vac * 7 / 6
        End If
        ' A blank second field in DANOM.TXT falls back to Label53, so an empty data file still
        ' gives an end date.
        If sureste = "" Then sureste = Label53.Text
        stfecha = Label49.Text
        stdanoi = sureste
        ' Dates are read as DDMMYY, and the two-digit year is widened by string comparison.
        ' "150398" becomes "15031998", while "150325" becomes "15032025" because "25" is not
        ' greater than "25".
        If Microsoft.VisualBasic.Right(stfecha, 2) > "25" Then
          idano = "19"
        Else
          idano = "20"
        End If
        stfecha = Microsoft.VisualBasic.Left(stfecha, 4) & idano & Microsoft.VisualBasic.Right(stfecha, 2)
        If Microsoft.VisualBasic.Right(stdanoi, 2) > "25" Then
          idano = "19"
        Else
          idano = "20"
        End If
        stdanoi = Microsoft.VisualBasic.Left(stdanoi, 4) & idano & Microsoft.VisualBasic.Right(stdanoi, 2)
        anoi = Val(Microsoft.VisualBasic.Right(stfecha, 4))
        anoe = Val(Microsoft.VisualBasic.Right(stdanoi, 4))
        ' ano counts only the calendar years strictly between the two years. 1998 to 2000 gives 1,
        ' and the same year gives -1.
        ano = anoe - anoi - 1
        ' When the dates lie in different years, dias1 runs from the start date to 31 December and
        ' dias2 from 1 January to the end date, both counted inclusively.
        If ano >= 0 Then
          mese = Val(Mid(stfecha, 3, 2))
          Call MESES1(mese, acum, dmes)
          ' Each date becomes a day number with the formula acum - (dmes - day), using the two
          ' values MESES1 returns for that month.
          diai = acum - (dmes - Val(Microsoft.VisualBasic.Left(stfecha, 2)))
          mese = 12
          Call MESES1(mese, acum, dmes)
          diaf = acum - (dmes - 31)
          dias1 = diaf - diai + 1
          mese = 1
          Call MESES1(mese, acum, dmes)
          diai = acum - (dmes - 1)
          mese = Val(Mid(stdanoi, 3, 2))
          Call MESES1(mese, acum, dmes)
          diaf = acum - (dmes - Val(Microsoft.VisualBasic.Left(stdanoi, 2)))
          dias2 = diaf - diai + 1
          dias = Int(ano * 365) + dias1 + dias2
        End If
        ' Month and day are concatenated as MMDD strings. "0315" versus "0520" compares correctly
        ' because both parts are always two digits.
        If Mid(stfecha, 3, 2) & Mid(stfecha, 1, 2) > Mid(stdanoi, 3, 2) & Mid(stdanoi, 1, 2) Then
          dias = Int(ano * 365) + dias1 + dias2
          total = dias
          anos = total / 365
          stdias = Str(total)
          Call Vacaciones2(anos, diasvac, dosc3, Vacitas)
          diasul = dias1 + dias2
          ' With any positive day count, one day is taken off the vacation days from Vacaciones2.
          ' A count over a year is replaced by the days in the partial first and last years only.
          If total > 0 Then diasvac = diasvac - 1
          If total > 365 Then total = diasul
        Else
          ' When the start's month-day is not later than the end's, whole years are counted at
          ' 365.25 days. For 15/03/1998 to 20/05/2000, ano = 1, so dias = Int(2 * 365.25) = 730,
          ' and the inclusive day-number difference is added to that.
          dias = Int((ano + 1) * 365.25)
          mese = Val(Mid(stfecha, 3, 2))
          Call MESES1(mese, acum, dmes)
          diai = acum - (dmes - Val(Microsoft.VisualBasic.Left(stfecha, 2)))
          mese = Val(Mid(stdanoi, 3, 2))
          Call MESES1(mese, acum, dmes)
          diaf = acum - (dmes - Val(Microsoft.VisualBasic.Left(stdanoi, 2)))
          total = dias + (diaf - diai + 1)
          diastot = total
          stdias = Str(total)
          anos = total / 365
          Call Vacaciones2(anos, diasvac, dosc3, Vacitas)
          diasul = diaf - diai + 1
          If total > 0 Then diasvac = diasvac - 1
          If total > 365 Then total = diasul
        End If

        ' Vacitasop keeps the Text39 value captured before Vacitas was passed to Vacaciones2. For
        ' an entry of zero (case 2), opcion reads Vacitas as it stands after that call.
        Select Case valo1
          Case 1
            opcion = Vacitasop
          Case 2
            opcion = Vacitas
        End Select
        Select Case valo1
          Case 1
            saleimss = opcion
            ' Int(x * 100 + 0.5) / 100 rounds half-up to cents. With opcion = 15 and Vac = 600,
            ' imss = 9000 and foper = 15 * 700 = 10500, so dV = 1500.
            imss = CDbl(Int(saleimss * Vac * 100 + 0.5) / 100)
            foper = (Int(saleimss * domingo * 100 + 0.5) / 100)
            dV = (foper) - (imss)
          Case 2
            saleimss = opcion
            imss = CDbl(Int(saleimss * Vac * 100 + 0.5) / 100)
            foper = (Int(saleimss * domingo * 100 + 0.5) / 100)
            dV = (foper) - (imss)
        End Select
        ' NUMEROS1 writes its formatted result into stinsaf. Text15 therefore shows foper and
        ' Text34 shows dV, overwriting what the user typed in Text15.
        DanoA = foper
        DanoM = 12
        Call NUMEROS1(stinsaf, DanoA, DanoM)
        Text15.Text = stinsaf
        DanoA = dV
        DanoM = 12
        Call NUMEROS1(stinsaf, DanoA, DanoM)
        Text34.Text = stinsaf
        dano = (Vac * Vacitas / 365)
        Dosdiasa = Vac * Vacitas * 0.25 / 365
        Dosdiasm = (Vac * 15) / 365
        'sueldo diario
        If bono3 = 0 Then
          inicio = imss
          inicios = finales
        Else
          inicio = foper
          inicios = finales
        End If

        ' A fixed 25% of the base, rounded to cents. From imss = 9000 this gives 2250, shown in
        ' Text16.
        danoi = inicio * 0.25
        danoi = CDbl(Int(danoi * 100 + 0.5) / 100)
        danop = inicios * 0.25
        danop = CDbl(Int(danop * 100 + 0.5) / 100)

        DanoA = danoi
        DanoM = 12
        Call NUMEROS1(stinsaf, DanoA, DanoM)
        Text16.Text = stinsaf


        ' Focus moves to Text17 after the results are shown. Because this is a KeyUp event, no
        ' further key event for the current press reaches Text15.
        Text17.Focus()
      End If
      ' Any key other than the arrows records 15, including after F1, even though focus has
      ' already moved to Text17.
      FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
      PrintLine(1, 15)
      FileClose(1)
    End If

  End Sub

  ''' <summary>
  ''' Clicking Text16 records 16 without moving focus or recalculating.
  ''' </summary>
  Private Sub Text16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text16.Click
    FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
    PrintLine(1, 16)
    FileClose(1)
  End Sub

  ''' <summary>
  ''' Works like Text15_KeyUp, but Up goes to Text42, Down goes to Text48, and F1 takes its
  ''' percentage from Text42 instead of a fixed 25%.
  ''' </summary>
  Private Sub Text16_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text16.KeyUp
    Dim KeyCode As Short = eventArgs.KeyCode
    Dim Shift As Short = eventArgs.KeyData \ &H10000

    If KeyCode = 38 Then
      Text42.Focus() : Text42.SelectionStart = 0 : Text42.SelectionLength = Len(Text42.Text)
      FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
      PrintLine(1, 42)
      FileClose(1)
    ElseIf KeyCode = 40 Then
      Text48.Focus() : Text48.SelectionStart = 0 : Text48.SelectionLength = Len(Text48.Text)
      FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
      PrintLine(1, 48)
      FileClose(1)
    Else

      If KeyCode = 33 Then Command4_Click(Command4, New System.EventArgs())
      If KeyCode = 34 Then Command3_Click(Command3, New System.EventArgs())
      If KeyCode = 112 Then 'F1
        Dim cadena As String
        Dim concepto As String
        Dim stitu As Double
        Dim tipo As String
        Dim nom As String
        Dim dano, danoi, danop, dV, Vac, Vacitas, Vacitasop, DanoA, DanoM, DanoMP, Dosdiasa, Dosdiasp, Dosdiasm As Double
        Dim anoe As Double
        Dim mese As Double
        Dim ano As Double
        Dim mesi As Double
        Dim anoi As Double
        Dim dia As Double
        Dim StSalario As String
        Dim medio As Double
        Dim mande As Double
        Dim mali As Double
        Dim salom As Double
        Dim stdanoi As String
        Dim stfila As String
        Dim idano As String
        Dim idmese As String
        Dim iddia As String
        Dim sureste As String
        Dim cla As String
        Dim inicio As Double
        Dim suple As Double
        Dim salo As Double
        Dim domingo As Double
        Dim dat As Double
        Dim valo1 As Double
        Dim idantip As String
        Dim inp As String
        Dim idanoe As String
        Dim idantipa As String
        Dim idmesi As String
        Dim ide As String
        Dim imp As String
        Dim idanoec As String
        Dim idantipc As String
        Dim idmesic As String
        Dim idc As String
        Dim idp As String
        Dim dato As String
        Dim dosv1 As Double
        Dim dosv2 As Double
        Dim inicios As Double
        Dim finales As Double
        Dim ande As String
        Dim ape As String
        Dim stfecha As String
        Dim opcion As Double
        Dim saleimss, foper, imss, porvac3, bono3, dosc3 As Double
        Dim acum, dmes, diai, diaf, dias1, dias2, dias, anos, diasvac, diasul, diastot As Double
        Dim stdias As String


        Dim stsuple, stdao, sumdao, stcta As String
        Dim total As Double
        Dim stinfa, stinsaf As String


        ' The same file reads and date arithmetic as in Text15_KeyUp, so both handlers fill Text15
        ' and Text34 identically.
        FileOpen(1, La400.Text & "DANOM.TXT", OpenMode.Input)
        Input(1, cadena)
        FileClose(1)
        cla = Mid(cadena, 1, 6)
        sureste = Mid(cadena, 7, 6)
        idmesi = Mid(cadena, 13, 2)
        idanoe = Mid(cadena, 15, 2)
        iddia = Mid(cadena, 17, 2)
        StSalario = Microsoft.VisualBasic.Right(cadena, 8)
        FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
        Input(1, dosc3)
        Input(1, porvac3)
        FileClose(1)
        FileOpen(1, La400.Text & "VACA3.TXT", OpenMode.Input)
        Input(1, bono3)
        FileClose(1)

        FileOpen(1, Microsoft.VisualBasic.CurDir() & "\" & "MCIA.TXT", OpenMode.Input)
        Input(1, concepto)
        FileClose(1)

        'sueldo diario suma 
        Vacitas = Val(Text39.Text)
        Vacitasop = Vacitas
        If Vacitas = 0 Then
          valo1 = 2
        Else
          valo1 = 1
        End If

        If Combo1.Text = "N" Then
          Vac = Val(Label50.Text)
        Else
          Vac = Val(Label47.Text)
        End If
        If porvac3 = 1 Then
          domingo = Vac
        Else
          domingo = Vac * 7 / 6
        End If
        If sureste = "" Then sureste = Label53.Text
        stfecha = Label49.Text
        stdanoi = sureste
        If Microsoft.VisualBasic.Right(stfecha, 2) > "25" Then
          idano = "19"
        Else
          idano = "20"
        End If
        stfecha = Microsoft.VisualBasic.Left(stfecha, 4) & idano & Microsoft.VisualBasic.Right(stfecha, 2)
        If Microsoft.VisualBasic.Right(stdanoi, 2) > "25" Then
          idano = "19"
        Else
          idano = "20"
        End If
        stdanoi = Microsoft.VisualBasic.Left(stdanoi, 4) & idano & Microsoft.VisualBasic.Right(stdanoi, 2)
        anoi = Val(Microsoft.VisualBasic.Right(stfecha, 4))
        anoe = Val(Microsoft.VisualBasic.Right(stdanoi, 4))
        ano = anoe - anoi - 1
        If ano >= 0 Then
          mese = Val(Mid(stfecha, 3, 2))
          Call MESES1(mese, acum, dmes)
          diai = acum - (dmes - Val(Microsoft.VisualBasic.Left(stfecha, 2)))
          mese = 12
          Call MESES1(mese, acum, dmes)
          diaf = acum - (dmes - 31)
          dias1 = diaf - diai + 1
          mese = 1
          Call MESES1(mese, acum, dmes)
          diai = acum - (dmes - 1)
          mese = Val(Mid(stdanoi, 3, 2))
          Call MESES1(mese, acum, dmes)
          diaf = acum - (dmes - Val(Microsoft.VisualBasic.Left(stdanoi, 2)))
          dias2 = diaf - diai + 1
          dias = Int(ano * 365) + dias1 + dias2
        End If
        If Mid(stfecha, 3, 2) & Mid(stfecha, 1, 2) > Mid(stdanoi, 3, 2) & Mid(stdanoi, 1, 2) Then
          dias = Int(ano * 365) + dias1 + dias2
          total = dias
          anos = total / 365
          stdias = Str(total)
          Call Vacaciones2(anos, diasvac, dosc3, Vacitas)
          diasul = dias1 + dias2
          If total > 0 Then diasvac = diasvac - 1
          If total > 365 Then total = diasul
        Else
          dias = Int((ano + 1) * 365.25)
          mese = Val(Mid(stfecha, 3, 2))
          Call MESES1(mese, acum, dmes)
          diai = acum - (dmes - Val(Microsoft.VisualBasic.Left(stfecha, 2)))
          mese = Val(Mid(stdanoi, 3, 2))
          Call MESES1(mese, acum, dmes)
          diaf = acum - (dmes - Val(Microsoft.VisualBasic.Left(stdanoi, 2)))
          total = dias + (diaf - diai + 1)
          diastot = total
          stdias = Str(total)
          anos = total / 365
          Call Vacaciones2(anos, diasvac, dosc3, Vacitas)
          diasul = diaf - diai + 1
          If total > 0 Then diasvac = diasvac - 1
          If total > 365 Then total = diasul
        End If

        Select Case valo1
          Case 1
            opcion = Vacitasop
          Case 2
            opcion = Vacitas
        End Select
        Select Case valo1
          Case 1
            saleimss = opcion
            imss = CDbl(Int(saleimss * Vac * 100 + 0.5) / 100)
            foper = (Int(saleimss * domingo * 100 + 0.5) / 100)
            dV = (foper) - (imss)
          Case 2
            saleimss = opcion
            imss = CDbl(Int(saleimss * Vac * 100 + 0.5) / 100)
            foper = (Int(saleimss * domingo * 100 + 0.5) / 100)
            dV = (foper) - (imss)
        End Select
        DanoA = foper
        DanoM = 12
        Call NUMEROS1(stinsaf, DanoA, DanoM)
        Text15.Text = stinsaf
        DanoA = dV
        DanoM = 12
        Call NUMEROS1(stinsaf, DanoA, DanoM)
        Text34.Text = stinsaf
        dano = (Vac * Vacitas / 365)
        Dosdiasa = Vac * Vacitas * 0.25 / 365
        Dosdiasm = (Vac * 15) / 365
        'sueldo diario
        If bono3 = 0 Then
          inicio = imss
          inicios = finales
        Else
          inicio = foper
          inicios = finales
        End If
        ' Vacitas is reused here: its Text39 value has already been consumed by the amounts above,
        ' and from this point it holds a fraction. An entry of "30" becomes 0.30.
        Vacitas = Val(Text42.Text)
        Vacitasop = Vacitas
        If Vacitas = 0 Then         'cuando el procentaje es cero toma como default 25%
          Vacitas = 0.25
          Vacitasop = 0.25
        Else                     'de lo contrario coje el valor  que captura el empleado
          Vacitas = Vacitas / 100
          Vacitasop = Vacitas

        End If

        ' Rounded to cents as before. A base of 9000 at 0.30 gives 2700 in Text16.
        danoi = inicio * Vacitas
        danoi = CDbl(Int(danoi * 100 + 0.5) / 100)
        danop = inicios * Vacitas
        danop = CDbl(Int(danop * 100 + 0.5) / 100)

        DanoA = danoi
        DanoM = 12
        Call NUMEROS1(stinsaf, DanoA, DanoM)
        Text16.Text = stinsaf


        ' As in the Text15 handler, focus moves on to Text17.
        Text17.Focus()
      End If
      ' For any non-arrow key, 16 is recorded after the work is done.
      FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
      PrintLine(1, 16)
      FileClose(1)
    End If

  End Sub

  ''' <summary>
  ''' Like Text16_Click, each click handler only records its box's number, so RECORD5.TXT follows
  ''' mouse selection as well as keyboard navigation.
  ''' </summary>
  Private Sub Text17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text17.Click
    FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
    PrintLine(1, 17)
    FileClose(1)
  End Sub

  Private Sub Text18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text18.Click
    FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
    PrintLine(1, 18)
    FileClose(1)
  End Sub

  Private Sub Text19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text19.Click
    FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
    PrintLine(1, 19)
    FileClose(1)
  End Sub

  ''' <summary>
  ''' Text2 records 2, so the stored number is the box number and not a position within this block.
  ''' </summary>
  Private Sub Text2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text2.Click
    FileOpen(1, CurDir() & "\" & "RECORD5.TXT", OpenMode.Output)
    PrintLine(1, 2)
    FileClose(1)
  End Sub
End Class
