' Validates an employee entry form against two fixed-length employee files and tracks which field
' the user last used. When Enter is pressed in the four-character key field, the handler searches
' the MSTNOM and ALTAS files for that key. Enter in a name field instead compares the full name
' against both files. A hit shows a message and keeps the focus where it is; otherwise focus moves
' on through Text1, Text2, Text72 and Text73. The file names are La400's text plus the company
' code read from MCIA.TXT, and every handler shares file numbers 1 and 2. Click handlers overwrite
' RECORD5.TXT with the number of the field clicked.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text19_Click reads this field's value "0" to "3" to choose the prompt it shows in Label16.
    ''' </summary>
    Public WithEvents Text18 As System.Windows.Forms.TextBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Text1 As System.Windows.Forms.TextBox

    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Spaces are turned into code 0, which the exit code marks as handled, so a space never
        ' reaches the key field.
        If KeyAscii = 32 Then KeyAscii = 0
        If KeyAscii = 13 Then GoTo asigna
        GoTo prueba
Asigna:
        ' Pads or cuts the key to exactly four characters so it compares like the four-character
        ' key at the start of each record, e.g. "12" becomes "12  ".
        Text1.Text = VB.Left(Text1.Text & Space(4), 4)
        ' Rejects a blank key and one made only of zeros. These checks run before any file is
        ' opened.
        If Len(Text1.Text) = 0 Or Text1.Text = "    " Or Text1.Text = "0   " Or Text1.Text = "00  " Or Text1.Text = "000 " Or Text1.Text = "0000" Then Beep() : Text1.Focus() : GoTo prueba
        Dim Reg As String = New String(" ", 600)
        Dim Ub As String
        ' MCIA.TXT holds the company code that completes both data file names.
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim Cia As String
        Input(1, Cia)
        FileClose(1)
        ' Both files are opened with 600-byte records, so LOF / 600 gives the record count.
        FileOpen(2, La400.Text & "ALTAS" & Cia & ".TXT", OpenMode.Random, , , 600)
        Dim CN_ALTAS = LOF(2) / 600 + 1
        FileOpen(1, La400.Text & "MSTNOM" & Cia & ".TXT", OpenMode.Random, , , 600)
        Dim Puesto As String = VB.Left(Text1.Text & Space(4), 4)
        Dim CN_MSTNOM = LOF(1) / 600
        Dim J1 As Double = CN_MSTNOM
        Dim Centro As String
        Dim MSG1 As Double
        Dim Too As Double
        ' Halving search over the record numbers, starting at the last record with a step equal to
        ' the record count. With 8 records it reads 8, then moves to 4 or stays past the end. The
        ' steps then go 2, 1, 0.5 and so on. Once the step is below 1, Int(n ± step + 0.5) keeps
        ' returning n, so the same record is reread until the step falls under 0.01. A match is
        ' found reliably only when records are in ascending order of their first four characters.
        Do
            If CN_MSTNOM < 1 Then CN_MSTNOM = 1
            ' An empty file gives a count of 0, so position 1 is beyond it and the key counts as
            ' not found (Too = 1).
            If CN_MSTNOM > LOF(1) / 600 Then Too = 1 : GoTo Salir
            FileGet(1, Reg, CN_MSTNOM, True)
            ' Too = 1 means "not found"; an exact match leaves it 0 and exits the loop instead.
            If J1 < 0.01 Then Too = 1 : GoTo Salir
            J1 = J1 / 2
            Ub = Mid(Reg, 1, 4)
            Centro = Mid(Reg, 1, 4)
            If Ub > Puesto Then
                CN_MSTNOM = Int(CN_MSTNOM - J1 + 0.5)
            ElseIf Ub < Puesto Then
                CN_MSTNOM = Int(CN_MSTNOM + J1 + 0.5)
            Else
                CN_MSTNOM = CN_MSTNOM
                MSG1 = CN_MSTNOM
                Exit Do
            End If
        Loop
Salir:
        ' Runs the same halving search on the ALTAS file (handle 2), setting Bu in place of Too.
        CN_MSTNOM = LOF(2) / 600
        Dim Bu As Double
        J1 = CN_MSTNOM
        Do
            If CN_MSTNOM < 1 Then CN_MSTNOM = 1
            If CN_MSTNOM > LOF(2) / 600 Then Bu = 1 : GoTo Salir2
            FileGet(2, Reg, CN_MSTNOM, True)
            If J1 < 0.01 Then Bu = 1 : GoTo Salir2
            J1 = J1 / 2
            Ub = Mid(Reg, 1, 4)
            Centro = Mid(Reg, 1, 4)
            If Ub > Puesto Then
                CN_MSTNOM = Int(CN_MSTNOM - J1 + 0.5)
            ElseIf Ub < Puesto Then
                CN_MSTNOM = Int(CN_MSTNOM + J1 + 0.5)
            Else
                CN_MSTNOM = CN_MSTNOM
                MSG1 = CN_MSTNOM
                Exit Do
            End If
        Loop
Salir2:
        ' Too and Bu are 1 only when the key is absent. A key found in either file blocks the
        ' entry and returns focus to Text1.
        If Too = 1 Then Too = 0 Else MsgBox("El Empleado ya existe.") : Text1.Focus() : GoTo prueba
        If Bu = 1 Then Bu = 0 Else MsgBox("El Empleado ya existe.") : Text1.Focus() : GoTo prueba
        ' When the key is new in both files, moves on to the first name field and selects its text
        ' so typing replaces it.
        Text2.Focus()
        Text2.SelectionStart = 0
        Text2.SelectionLength = Len(Text2.Text)
prueba:
        ' FileClose with no arguments closes every open file number, so each exit path, including
        ' early ones, releases both data files.
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    ''' <summary>
    ''' Output mode truncates the file, so RECORD5.TXT holds only the number of the field clicked
    ''' last.
    ''' </summary>
    Private Sub Text10_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text10.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 10)
        FileClose(1)
    End Sub

    Private Sub Text11_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text11.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 11)
        FileClose(1)
    End Sub

    Private Sub Text12_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text12.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 12)
        FileClose(1)
    End Sub

    Private Sub Text13_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text13.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 13)
        FileClose(1)
    End Sub

    Private Sub Text14_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text14.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 14)
        FileClose(1)
    End Sub

    Private Sub Text16_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text16.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 16)
        FileClose(1)
    End Sub

    Private Sub Text17_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text17.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 17)
        FileClose(1)
    End Sub

    Private Sub Text18_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text18.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 18)
        FileClose(1)
    End Sub

    Private Sub Text19_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text19.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 19)
        FileClose(1)
        ' Maps Text18's value to the prompt for the amount entered next. Any other value leaves
        ' Label16 unchanged.
        If Text18.Text = "0" Then Label16.Text = "49  Importe de la Cuota Fija a retener"
        If Text18.Text = "1" Then Label16.Text = "49  Teclee Porcentaje a Retener"
        If Text18.Text = "2" Then Label16.Text = "49  Teclee Salarios Minimos a Retener"
        If Text18.Text = "3" Then Label16.Text = "49  Teclee UMAS a Retener"
    End Sub

    Private Sub Text2_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Unlike Text1, spaces are allowed here because names contain them.
    ''' </summary>
    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then GoTo asigna
        GoTo prueba
Asigna:
        If Len(Text2.Text) = 0 Then Beep() : Text2.Focus() : GoTo prueba
        Dim Reg As String = New String(" ", 600)
        Dim Ub As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim Cia As String
        Input(1, Cia)
        FileClose(1)
        FileOpen(2, La400.Text & "ALTAS" & Cia & ".TXT", OpenMode.Random, , , 600)
        Dim CN_ALTAS = LOF(2) / 600 + 1
        FileOpen(1, La400.Text & "MSTNOM" & Cia & ".TXT", OpenMode.Random, , , 600)
        ' Builds the name to look up by joining the trimmed fields with single spaces, padded or
        ' cut to 50 characters. For example, "PEREZ", "LOPEZ" and "JUAN" give "PEREZ LOPEZ JUAN"
        ' followed by 34 spaces.
        Dim Puesto As String = VB.Left(Trim(Text2.Text) & " " & Trim(Text72.Text) & " " & Trim(Text73.Text) & Space(50), 50)
        Dim SI_EXISTE As Double = 0
        For Contador = 1 To LOF(1) / 600
            FileGet(1, Reg, Contador, True)
            ' Rebuilds a record's name from three stored pieces of 22, 15 and 13 characters, 50 in
            ' all, the same length as the typed name.
            Dim APE As String = Mid(Reg, 6, 22) & Mid(Reg, 127, 15) & Mid(Reg, 506, 13)
            For Cont = 1 To Len(APE)
                ' Treats "$" as a space, so 50 stored characters "PEREZ$LOPEZ$JUAN" plus spaces
                ' compare equal to the example above.
                If Mid(APE, Cont, 1) = "$" Then Mid(APE, Cont, 1) = " "
            Next
            Ub = APE
            ' This is a full linear scan, not the halving search, so it does not depend on record
            ' order. It stops at the first match.
            If Ub = Puesto Then
                SI_EXISTE = 1
                Exit For
            End If
        Next
        Dim SI_EXISTE2 As Double = 0
        For Contador = 1 To LOF(2) / 600
            FileGet(2, Reg, Contador, True)
            Dim APE As String = Mid(Reg, 6, 22) & Mid(Reg, 127, 15) & Mid(Reg, 506, 13)
            For Cont = 1 To Len(APE)
                If Mid(APE, Cont, 1) = "$" Then Mid(APE, Cont, 1) = " "
            Next
            Ub = APE
            If Ub = Puesto Then
                SI_EXISTE2 = 1
                Exit For
            End If
        Next
        FileClose()
        ' A name found in either file shows the message and keeps focus on Text2.
        If SI_EXISTE = 0 Then Else MsgBox("El Nombre del Empleado ya existe.") : Text2.Focus() : GoTo prueba
        If SI_EXISTE2 = 0 Then Else MsgBox("El Nombre del Empleado ya existe.") : Text2.Focus() : GoTo prueba
        Text72.Focus()
        Text72.SelectionStart = 0
        Text72.SelectionLength = Len(Text72.Text)

        ' RECORD5.TXT is rewritten only after the name check passes.
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 2)
        FileClose(1)
prueba:
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    Private Sub Text72_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text72.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 72)
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Repeats the Text2 name check when leaving the second name field. It uses the same
    ''' 50-character name built from all three fields.
    ''' </summary>
    Private Sub Text72_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text72.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then GoTo asigna
        GoTo prueba
Asigna:
        ' Only Text2 is tested for emptiness here, and on failure focus returns to Text2.
        If Len(Text2.Text) = 0 Then Beep() : Text2.Focus() : GoTo prueba
        Dim Reg As String = New String(" ", 600)
        Dim Ub As String
        FileOpen(1, CurDir() & "\MCIA.TXT", OpenMode.Input)
        Dim Cia As String
        Input(1, Cia)
        FileClose(1)
        FileOpen(2, La400.Text & "ALTAS" & Cia & ".TXT", OpenMode.Random, , , 600)
        Dim CN_ALTAS = LOF(2) / 600 + 1
        FileOpen(1, La400.Text & "MSTNOM" & Cia & ".TXT", OpenMode.Random, , , 600)
        Dim Puesto As String = VB.Left(Trim(Text2.Text) & " " & Trim(Text72.Text) & " " & Trim(Text73.Text) & Space(50), 50)
        Dim SI_EXISTE As Double = 0
        For Contador = 1 To LOF(1) / 600
            FileGet(1, Reg, Contador, True)
            Dim APE As String = Mid(Reg, 6, 22) & Mid(Reg, 127, 15) & Mid(Reg, 506, 13)
            For Cont = 1 To Len(APE)
                If Mid(APE, Cont, 1) = "$" Then Mid(APE, Cont, 1) = " "
            Next
            Ub = APE
            If Ub = Puesto Then
                SI_EXISTE = 1
                Exit For
            End If
        Next
        Dim SI_EXISTE2 As Double = 0
        For Contador = 1 To LOF(2) / 600
            FileGet(2, Reg, Contador, True)
            Dim APE As String = Mid(Reg, 6, 22) & Mid(Reg, 127, 15) & Mid(Reg, 506, 13)
            For Cont = 1 To Len(APE)
                If Mid(APE, Cont, 1) = "$" Then Mid(APE, Cont, 1) = " "
            Next
            Ub = APE
            If Ub = Puesto Then
                SI_EXISTE2 = 1
                Exit For
            End If
        Next
        FileClose()
        If SI_EXISTE = 0 Then Else MsgBox("El Nombre del Empleado ya existe.") : Text2.Focus() : GoTo prueba
        If SI_EXISTE2 = 0 Then Else MsgBox("El Nombre del Empleado ya existe.") : Text2.Focus() : GoTo prueba
        ' On success focus advances to the third name field. The number 72 is then recorded in
        ' RECORD5.TXT.
        Text73.Focus()
        Text73.SelectionStart = 0
        Text73.SelectionLength = Len(Text73.Text)

        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 72)
        FileClose(1)
prueba:
        FileClose()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
    ''' <summary>
    ''' Writes 73 to RECORD5.TXT, like the other click handlers.
    ''' </summary>
    Private Sub Text73_Click(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text73.Click
        FileOpen(1, CurDir() & "\RECORD5.TXT", OpenMode.Output)
        PrintLine(1, 73)
        FileClose(1)
    End Sub

End Class
