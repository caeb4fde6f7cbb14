' Runs a data-entry form. Enter moves focus along fixed chains of text boxes, and the date boxes
' are checked through FECHAS before focus moves on. Enter in Text2 looks up the typed worker key
' in fixed-length record files named from the La400 path and the suffix read from MCIA.TXT. That
' lookup first binary-searches the NOM file for the key and the Text1 date to refuse a capture
' already made, then finds the worker in MSTNOM and the worker's code in MSTDEP, fills labels from
' the records, and closes all files on every exit. Command2 writes values to RECORD1.TXT and
' RECORD7.TXT around a modal duro63 dialog and then closes the form.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Public Class duro23
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes 7 to RECORD1.TXT before showing duro63 modally, and writes 0 to RECORD7.TXT only
    ''' after that dialog returns. File number 1 is reused, so each write closes it before the next
    ''' open.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        FileOpen(1, CurDir() & "\RECORD1.TXT", OpenMode.Output)
        PrintLine(1, 7)
        FileClose(1)
        duro63.ShowDialog()
        duro63.Close()
        FileOpen(1, CurDir() & "\RECORD7.TXT", OpenMode.Output)
        PrintLine(1, 0)
        FileClose(1)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter passes the text to FECHAS, which returns its verdict in tipo. Only tipo 0 moves focus
    ''' on to Text2; any other value shows the message and keeps focus here so the date can be
    ''' corrected.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim fecha As String
        Dim tipo As Double
        Select Case KeyAscii
            Case 13
                fecha = Text1.Text
                FECHAS(fecha, tipo)
                If tipo = 0 Then
                    Text2.Focus()
                Else
                    MsgBox("La fecha de Baja esta incorrecta")
                    Text1.Focus()
                End If
        End Select
        ' KeyAscii is not changed above, so the typed key goes back as it was; a zero code would
        ' mark the key handled and drop it.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same check as Text1 but for the date in Text16, also moving on to Text2 when FECHAS returns
    ''' tipo 0.
    ''' </summary>
    Private Sub Text16_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text16.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim fecha As String
        Dim tipo As Double
        Select Case KeyAscii
            Case 13
                fecha = Text16.Text
                FECHAS(fecha, tipo)
                If tipo = 0 Then
                    Text2.Focus()
                Else
                    MsgBox("La fecha de Finiquito esta incorrecta")
                    Text16.Focus()
                End If
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move between Text1 and Text2 and select the whole text of the box that gets
    ''' focus, so typing replaces it.
    ''' </summary>
    Private Sub Text1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then Text1.Focus() : Text1.SelectionStart = 0 : Text1.SelectionLength = Len(Text1.Text)
        If KeyCode = System.Windows.Forms.Keys.Down Then Text2.Focus() : Text2.SelectionStart = 0 : Text2.SelectionLength = Len(Text2.Text)
    End Sub

    ''' <summary>
    ''' On Enter, labelled GoTo jumps chain three searches. TOTLINEAS4 checks the NOM file for this
    ''' key and date, TOTLINEAS2 finds the worker in MSTNOM, TOTLINEAS5 finds the worker's code in
    ''' MSTDEP, and TOTLINEAS3 fills the labels. Every path ends at label 9 after FileClose().
    ''' </summary>
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim SUPER, fecha, antipre, FECHAA, clavenom, primera, fechavacia, antisalue, clavebus, CODNOM, REGNOM, REGANT, claveleta As String
        Dim NAPA, NOMBRE, NOMBRES, NUMNOM, RFC, IMSS, SDI, S3, cuenta, sumasal, SDS, fecant2, nombre1, preesp, clavedep, DIVISION, DEPTO As String
        Dim faltas, faltas1, antisalue1, casa, antichama, totalvaca, vaca, morfin, rFIL, rfilnom As Double
        Dim NEWREG, encontro, RENGLONES, renglonvacia, renglonvacia1, renglonvacia2, BLANCO3, BLANCO4, BLANCO5 As Double
        Dim sal, v1, V2, nn, diasemanal, fira, N, NUM As Double
        Dim BLANCO As String = New String(" ", 600)
        Dim BLANCO1 As String = New String(" ", 600)
        Dim BLANCO2 As String = New String(" ", 150)
        Select Case KeyAscii
            Case 13
                ' SUPER is appended to the FEDIA, GENPRE, MSTDEP, MSTNOM and NOM file names below,
                ' so all of them come from one set.
                FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
                Input(1, SUPER)
                FileClose(1)
                FileOpen(1, La400.Text & "FALTAS.TXT", OpenMode.Input)
                Input(1, faltas)
                FileClose(1)
                FileOpen(1, La400.Text & "FALTAS1.TXT", OpenMode.Input)
                Input(1, faltas1)
                FileClose(1)
                FileOpen(1, La400.Text & "FEDIA" & SUPER & ".TXT", OpenMode.Input)
                Input(1, fecha)
                antipre = fecha
                FileClose(1)
                Dim clavedep1(100) As String
                morfin = 1
                ' antisalue1 must be 1 for either ten percent addition at TOTLINEAS3, which are
                ' driven by casa from PREASI and antichama from PREPUN.
                FileOpen(1, La400.Text & "GENPRE" & SUPER & ".TXT", OpenMode.Input)
                Input(1, antisalue1)
                FileClose(1)
                FileOpen(1, La400.Text & "PREASI.TXT", OpenMode.Input)
                Input(1, casa)
                FileClose(1)
                FileOpen(1, La400.Text & "PREPUN.TXT", OpenMode.Input)
                Input(1, antichama)
                FileClose(1)
                FileOpen(1, La400.Text & "VACA.TXT", OpenMode.Input)
                Input(1, totalvaca)
                Input(1, vaca)
                FileClose(1)
                ' Opens random-access files with fixed record lengths: 150 bytes for #3 and 600
                ' for #1 and #6. Record counts below are LOF divided by these lengths, and they
                ' match the sizes of BLANCO2, BLANCO and BLANCO1.
                FileOpen(3, La400.Text & "MSTDEP" & SUPER & ".TXT", OpenMode.Random, , , 150)
                FileOpen(1, La400.Text & "MSTNOM" & SUPER & ".TXT", OpenMode.Random, , , 600)
                ' The NOM file is chosen by the last two characters of the date read from FEDIA; a
                ' value ending in "07" opens NOM07 followed by SUPER.
                FileOpen(6, La400.Text & "NOM" & Microsoft.VisualBasic.Right(antipre, 2) & SUPER & ".TXT", OpenMode.Random, , , 600)
                rFIL = 1
                rfilnom = 1
                FECHAA = Text1.Text
                ' Pads with four spaces and keeps four characters, so a short key like "12"
                ' becomes "12  " and can equal the four-character keys in the files.
                clavenom = Microsoft.VisualBasic.Left(Text2.Text & Microsoft.VisualBasic.Space(4), 4)
                primera = FECHAA
                ' Swaps the first and last character pairs of the six-character date, so "ABCDEF"
                ' becomes "EFCDAB". Dates read from NOM records get the same reordering, so both
                ' sides compare as strings.
                primera = Microsoft.VisualBasic.Right(primera, 2) & Microsoft.VisualBasic.Mid(primera, 3, 2) & Microsoft.VisualBasic.Left(primera, 2)
                fechavacia = primera
                ' antisalue is the ten-character NOM search key: worker key followed by the
                ' reordered date. The NOM check runs first, before the worker lookup.
                antisalue = clavenom & primera
                GoTo TOTLINEAS4
TOTLINEAS0:
                ' NEWREG 1 means the NOM scan found a matching record marked "6". It is reset
                ' before reporting so the flag does not carry into the next Enter.
                If NEWREG = 1 Then NEWREG = 0 : GoTo False3
                clavebus = clavenom
                GoTo TOTLINEAS2
TOTLINEAS1:
                ' encontro is set only at TOTLINEAS3 after a successful lookup. Both branches
                ' close files #1, #3 and #6 before leaving.
                If encontro = 1 Then
                    encontro = 0
                    FileClose()
                    GoTo 9
                End If
                FileClose()
                GoTo False1
TOTLINEAS2:
                ' Binary search over MSTNOM, which must be sorted on its first four characters. It
                ' starts at the last record with a step equal to the record count, halves the step
                ' each pass, and moves down when the record key is greater and up when it is less.
                ' With 8 records and a smaller key it reads records 8, 4, 2, then 1 repeatedly
                ' until the step falls below 0.01.
                RENGLONES = LOF(1) / 600
                renglonvacia = LOF(1) / 600
                renglonvacia1 = Int(renglonvacia)
                renglonvacia2 = renglonvacia - renglonvacia1 + 1
                BLANCO3 = RENGLONES
                BLANCO4 = renglonvacia
                ' An empty file has no record to read, so it goes straight to the not-found path.
                If LOF(1) / 600 = 0 Then GoTo TOTLINEAS1
Line1:
                ' Clamps the position into 1 to the record count, since the fractional
                ' renglonvacia can drift below 1 or past the last record.
                If RENGLONES < 1 Then RENGLONES = 1
                If RENGLONES > LOF(1) / 600 Then RENGLONES = LOF(1) / 600
                FileGet(1, BLANCO, RENGLONES, True)
                ' Ends the search once the step has been halved below 0.01. A miss therefore costs
                ' about seven reads more than log2 of the record count.
                If BLANCO4 < 0.01 Then CODNOM = "" : GoTo TOTLINEAS1
                REGNOM = BLANCO
                BLANCO3 = BLANCO3 / 2
                BLANCO4 = BLANCO4 / 2
                claveleta = Microsoft.VisualBasic.Mid(REGNOM, 1, 4)
                If claveleta > clavebus Then
                    RENGLONES = RENGLONES - BLANCO3
                    renglonvacia = renglonvacia - BLANCO4
                    ' renglonvacia alone carries the fractional position, and RENGLONES is
                    ' recomputed from it, which replaces the BLANCO3 adjustment on the line above.
                    RENGLONES = Int(renglonvacia)
                    renglonvacia1 = Int(renglonvacia)
                    renglonvacia2 = renglonvacia - renglonvacia1 + 1
                ElseIf claveleta < clavebus Then
                    RENGLONES = RENGLONES + BLANCO3
                    renglonvacia = renglonvacia + BLANCO4
                    RENGLONES = Int(renglonvacia)
                    renglonvacia1 = Int(renglonvacia)
                    renglonvacia2 = renglonvacia - renglonvacia1 + 1
                Else
                    GoTo False2
                End If
                GoTo Line1
False2:
                ' Reads fixed 1-based positions in the 600-byte MSTNOM record: NAPA 49-60, NOMBRE
                ' 61-72, RFC 73-78, name parts 6-27 and 127-141, and CODNOM 142-143. Text19 gets
                ' characters 187-194 after three spaces and is blanked when its value is zero or
                ' less.
                NAPA = Microsoft.VisualBasic.Mid(REGNOM, 49, 12)
                Text19.Text = "   " & Microsoft.VisualBasic.Mid(REGNOM, 187, 8)
                If Microsoft.VisualBasic.Val(Text19.Text) <= 0 Then Text19.Text = ""
                S3 = Microsoft.VisualBasic.Mid(REGNOM, 6, 22) & Microsoft.VisualBasic.Mid(REGNOM, 127, 15)
                N = Len(S3)
                ' Replaces every "$" in the joined name with a space before it reaches Label13.
                For NUM = 1 To N
                    If Microsoft.VisualBasic.Mid(S3, NUM, 1) = "$" Then
                        Mid(S3, NUM, 1) = " "
                    End If
                Next
                NOMBRE = Microsoft.VisualBasic.Mid(REGNOM, 61, 12)
                NOMBRES = S3
                NUMNOM = Microsoft.VisualBasic.Mid(REGNOM, 5, 1)
                CODNOM = Microsoft.VisualBasic.Mid(REGNOM, 142, 2)
                RFC = Microsoft.VisualBasic.Mid(REGNOM, 73, 6)
                ' IMSS comes from characters 181-186 and SDI from 408-413, but only when faltas or
                ' faltas1 respectively is 0 or 3; otherwise each stays blank.
                If faltas = 0 Or faltas = 3 Then
                    IMSS = Microsoft.VisualBasic.Mid(REGNOM, 181, 6)
                Else
                    IMSS = ""
                End If
                If faltas1 = 0 Or faltas1 = 3 Then
                    SDI = Microsoft.VisualBasic.Mid(REGNOM, 408, 6)
                Else
                    SDI = ""
                End If
                ' The two-character CODNOM becomes the key for the MSTDEP search.
                clavebus = CODNOM
                GoTo TOTLINEAS5
TOTLINEAS3:
                sal = Microsoft.VisualBasic.Val(NAPA)
                ' Each flag pair adds ten percent of NAPA rounded to cents. NAPA 123.45 gives
                ' 12345 × 0.1 + 0.5 = 1235, which Int keeps and /100 turns into 12.35. So sal is
                ' 135.80 with one flag and 148.15 with both.
                If casa = 1 And antisalue1 = 1 Then sal = sal + Int(Microsoft.VisualBasic.Val(NAPA) * 100 * 0.1 + 0.5) / 100
                If antichama = 1 And antisalue1 = 1 Then sal = sal + Int(Microsoft.VisualBasic.Val(NAPA) * 100 * 0.1 + 0.5) / 100
                v1 = sal
                V2 = v1
                nn = 11
                ' NUMEROS receives the amount and 11 and returns its result in cuenta, which goes
                ' to Label16; Label14 shows the raw NAPA text.
                NUMEROS(cuenta, V2, nn)
                sumasal = cuenta
                Label13.Text = NOMBRES
                Label14.Text = NAPA
                Label15.Text = NOMBRE
                Label16.Text = sumasal
                Label17.Text = RFC
                Label25.Text = Microsoft.VisualBasic.Mid(REGNOM, 344, 8)
                ' Val turns a blanked IMSS or SDI into 0, so these labels show "0" rather than
                ' staying empty.
                Label20.Text = CStr(Microsoft.VisualBasic.Val(IMSS))
                Label30.Text = CStr(Microsoft.VisualBasic.Val(SDI))
                ' Marks success so TOTLINEAS1 closes the files without the not-found message;
                ' focus stays in Text2.
                encontro = 1
                GoTo TOTLINEAS1
TOTLINEAS4:
                ' Same halving search as TOTLINEAS2, but over file #6. It compares a key built
                ' from characters 1-4 plus the reordered date in 6-11 against antisalue, so the
                ' file must be sorted on that key. An empty file or a miss goes on to the worker
                ' lookup with NEWREG still 0.
                RENGLONES = LOF(6) / 600
                renglonvacia = LOF(6) / 600
                renglonvacia1 = Int(renglonvacia)
                renglonvacia2 = renglonvacia - renglonvacia1 + 1
                BLANCO3 = RENGLONES
                BLANCO4 = renglonvacia
                If LOF(6) / 600 = 0 Then GoTo TOTLINEAS0
Line2:
                If RENGLONES < 1 Then RENGLONES = 1
                If RENGLONES > LOF(6) / 600 Then RENGLONES = LOF(6) / 600
                FileGet(6, BLANCO1, RENGLONES, True)
                If BLANCO4 < 0.01 Then GoTo TOTLINEAS0
                REGANT = BLANCO1
                BLANCO3 = BLANCO3 / 2
                BLANCO4 = BLANCO4 / 2
                SDS = Microsoft.VisualBasic.Mid(REGANT, 6, 6)
                SDS = Microsoft.VisualBasic.Right(SDS, 2) & Microsoft.VisualBasic.Mid(SDS, 3, 2) & Microsoft.VisualBasic.Left(SDS, 2)
                fecant2 = Microsoft.VisualBasic.Mid(REGANT, 1, 4) & SDS
                If fecant2 > antisalue Then
                    RENGLONES = RENGLONES - BLANCO3
                    renglonvacia = renglonvacia - BLANCO4
                    RENGLONES = Int(renglonvacia)
                    renglonvacia1 = Int(renglonvacia)
                    renglonvacia2 = renglonvacia - renglonvacia1 + 1
                ElseIf fecant2 < antisalue Then
                    RENGLONES = RENGLONES + BLANCO3
                    renglonvacia = renglonvacia + BLANCO4
                    RENGLONES = Int(renglonvacia)
                    renglonvacia1 = Int(renglonvacia)
                    renglonvacia2 = renglonvacia - renglonvacia1 + 1
                Else
                    GoTo False4
                End If
                GoTo Line2
False4:
                ' The search can land on any of several records with equal keys. Stepping back
                ' five records (not below 1) lets the forward scan start before the landing point.
                RENGLONES = RENGLONES - 5
                If RENGLONES <= 0 Then RENGLONES = 1
Linea1:
                ' Running past the last record ends the scan with no match.
                If RENGLONES > LOF(6) / 600 Then NEWREG = 0 : GoTo TOTLINEAS0
                FileGet(6, BLANCO1, RENGLONES, True)
                REGANT = BLANCO1
                SDS = Microsoft.VisualBasic.Mid(REGANT, 6, 6)
                SDS = Microsoft.VisualBasic.Right(SDS, 2) & Microsoft.VisualBasic.Mid(SDS, 3, 2) & Microsoft.VisualBasic.Left(SDS, 2)
                fecant2 = Microsoft.VisualBasic.Mid(REGANT, 1, 4) & SDS
                preesp = Microsoft.VisualBasic.Mid(REGANT, 500, 1)
                nombre1 = Microsoft.VisualBasic.Mid(REGANT, 12, 6)
                nombre1 = Microsoft.VisualBasic.Right(nombre1, 2) & Microsoft.VisualBasic.Mid(nombre1, 3, 2) & Microsoft.VisualBasic.Left(nombre1, 2)
                ' Appends the reordered date from characters 12-17 on the record side and the
                ' Text1 date on the other. Once the record sorts past them, no match can follow.
                ' An equal record with "6" at character 500 sets NEWREG; an equal record without
                ' it keeps the scan going.
                If fecant2 & nombre1 > antisalue & fechavacia Then
                    NEWREG = 0 : GoTo TOTLINEAS0
                ElseIf fecant2 & nombre1 & preesp = antisalue & fechavacia & "6" Then
                    GoTo False5
                End If
                RENGLONES = RENGLONES + 1
                GoTo Linea1
False5:
                NEWREG = 1
                GoTo TOTLINEAS0
False1:
                ' False1 and False3 close every file and return focus to the box that needs
                ' correcting before jumping to the end.
                MsgBox("Esta Clave del Trabajador no existe")
                FileClose()
                Text2.Focus()
                GoTo 9
False3:
                MsgBox("Esta Fecha de la Nomina ya se Capturo")
                FileClose()
                Text1.Focus()
                GoTo 9
TOTLINEAS5:
                ' Searches MSTDEP on characters 4-5. Here the position is rounded to a whole
                ' record each pass. Running past the end or the step falling below 0.01 sets fira
                ' and skips the department fields, leaving Label19 unchanged.
                renglonvacia = LOF(3) / 150
                BLANCO5 = renglonvacia
Linea3:
                If renglonvacia < 1 Then renglonvacia = 1
                If renglonvacia > LOF(3) / 150 Then fira = 1 : GoTo TOTLINEAS3
                FileGet(3, BLANCO2, renglonvacia, True)
                If BLANCO5 < 0.01 Then fira = 1 : GoTo TOTLINEAS3
                BLANCO5 = BLANCO5 / 2
                clavedep = Microsoft.VisualBasic.Mid(BLANCO2, 4, 2)
                DIVISION = Microsoft.VisualBasic.Mid(BLANCO2, 4, 2)
                If clavedep > clavebus Then
                    renglonvacia = Int(renglonvacia - BLANCO5 + 0.5)
                ElseIf clavedep < clavebus Then
                    renglonvacia = Int(renglonvacia + BLANCO5 + 0.5)
                Else
                    GoTo False0
                End If
                GoTo Linea3
' On a match, the day count in characters 132-133 goes to Label19; Str puts a leading space before
' positive numbers.
False0:         DEPTO = Microsoft.VisualBasic.Mid(BLANCO2, 12, 15)
                diasemanal = Microsoft.VisualBasic.Val(Microsoft.VisualBasic.Mid(BLANCO2, 132, 2))
                Label19.Text = Str(diasemanal)
                GoTo TOTLINEAS3
9:
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text21_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text21.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                ' Shows Text7 minus Text21 in Label24. For example, 10 and 3 give " 7", and
                ' non-numeric text counts as 0 through Val.
                Label24.Text = Str(Val(Text7.Text) - Val(Text21.Text))
                Text9.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up returns to Text7 and Down jumps to Text9 with the text selected, matching the Enter order
    ''' Text7, Text21, Text9.
    ''' </summary>
    Private Sub Text21_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text21.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Up Then Text7.Focus() : Text7.SelectionStart = 0 : Text7.SelectionLength = Len(Text7.Text)
        If KeyCode = System.Windows.Forms.Keys.Down Then Text9.Focus() : Text9.SelectionStart = 0 : Text9.SelectionLength = Len(Text9.Text)
    End Sub

    ''' <summary>
    ''' Enter moves along a fixed chain: Text3, Text4, Text6, Text7, Text21, Text9, Text10, Text12,
    ''' then Text19.
    ''' </summary>
    Private Sub Text3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text4.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text6.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text6_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text6.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text7.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text7_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text7.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text21.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text9_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text9.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text10.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text10_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text10.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text12.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text12_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text12.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text19.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A second chain, Text13, Text15, Text17, also ends at Text19, so both routes meet there.
    ''' </summary>
    Private Sub Text13_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text13.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text15.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text15_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text15.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text17.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Text17_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text17.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text19.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Text19 may already hold the value filled in by the Text2 lookup, and Enter passes focus on
    ''' to Text20.
    ''' </summary>
    Private Sub Text19_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text19.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 13
                Text20.Focus()
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
