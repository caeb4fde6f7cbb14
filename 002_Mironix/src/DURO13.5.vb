' Validates an employee entry form and writes it out as one fixed-width record in a random-access
' file with 600-character records. It either appends a new employee to the ALTAS file or
' overwrites the matching record in the MSTNOM file. The first value in RECORD1.TXT chooses the
' mode: "0" adds, and anything else edits the employee whose number is in Text1. Lookups by
' employee number and by department are halving searches over record numbers, so those files must
' be kept in ascending order on their key. The files are opened partway through the handler, and
' the paths after that point end at a FileClose() call that closes them all together.
Partial Public Class duro13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The plain field checks run first, in a fixed order, and each stops at its own message with
    ''' focus on the offending box. Then the files are opened for the duplicate, department and date
    ''' checks, and only after those is the record written. Several empty or zero boxes are given
    ''' defaults that are written back into the form, so the user sees the values that were used.
    ''' </summary>
    Private Sub Command1_Click(sender As System.Object, e As System.EventArgs) Handles Command1.Click
        Dim resul As String
        Dim ii2, cla, ii As Double
        Dim fedia, clave, ulte As String
        ' An empty or non-positive Text70 takes the Text8 value, which is later stored as the
        ' 6-character fText70 field. This runs before any validation, so it happens even when the
        ' save is then rejected.
        If Val(Me.Text70.Text) <= 0 Then
            Me.Text70.Text = Me.Text8.Text
        End If
        ' Empty text, or one to four zeros, counts as a missing number. The number is later stored
        ' as a 4-character key.
        If Len(Me.Text1.Text) = 0 Or Me.Text1.Text = "0" Or Me.Text1.Text = "00" Or Me.Text1.Text = "000" Or Me.Text1.Text = "0000" Then
            MsgBox("El numero del Empleado es necesario")
            Me.Text1.Focus()
        ElseIf Len(Me.Text2.Text) = 0 Then
            MsgBox("El Nombre del Empleado es necesario")
            Me.Text2.Focus()
        ElseIf Val(Me.Text7.Text) <= 0 Then
            MsgBox("El Salario Diario del Empleado es necesario")
            Me.Text7.Focus()
        ElseIf Len(Me.Text48.Text) = 0 Then
            MsgBox("El Nuemero de Departamento del Empleado es necesario")
            Me.Text48.Focus()
        Else
            ' Only trimmed account lengths of 0, 10, 11, 15, 16 or 18 characters pass. A 12-digit
            ' account, for example, is rejected here before the bank number is looked at.
            If Len(Trim(Me.Text25.Text)) = 0 Or Len(Trim(Me.Text25.Text)) = 10 Or Len(Trim(Me.Text25.Text)) = 11 Or Len(Trim(Me.Text25.Text)) = 15 Or Len(Trim(Me.Text25.Text)) = 16 Or Len(Trim(Me.Text25.Text)) = 18 Then
            Else
                MsgBox("ERROR EN NUMERO DE CUENTA DEL BANCO")
                Me.Text25.Focus()
                Exit Sub
            End If
            ' An 18-character account is accepted without a bank number in Text60. For any other
            ' length, the account and the bank number must be both filled or both empty.
            If Len(Trim(Me.Text25.Text)) = 18 Then
            Else
                If Trim(Me.Text25.Text) <> "" And Trim(Me.Text60.Text) = "" Then
                    MsgBox("ERROR FALTA EL NUMERO DE BANCO ")
                    Me.Text60.Focus()
                    Exit Sub
                End If
                If Trim(Me.Text60.Text) <> "" And Trim(Me.Text25.Text) = "" Then
                    MsgBox("ERROR FALTA EL NUMERO DE CUENTA ")
                    Me.Text25.Focus()
                    Exit Sub
                End If
            End If
            ' An empty or zero regime defaults to "2" before the 2–9 range test, so a blank box
            ' never fails that test.
            If Val(Me.Text47.Text) = 0 Then
                Me.Text47.Text = "2"
            End If
            If Val(Me.Text47.Text) < 2 Or Val(Me.Text47.Text) > 9 Then
                MsgBox("ERROR EN TIPO DE REGIMEN DEL EMPLEADO ")
                Me.Text47.Focus()
            Else
                ' This is a text comparison, not a numeric one. When it holds, it forces contract
                ' "9", Text16 "5" and Text11 "0", overriding whatever the user typed in those
                ' boxes.
                If Me.Text47.Text >= "5" And Me.Text47.Text <= "9" Then
                    Me.Text57.Text = "9"
                    Me.Text16.Text = "5"
                    Me.Text11.Text = "0"
                End If
                ' Contract, workday and risk type each default to 1 when empty or zero. They must
                ' then lie in 1–9, 1–8 and 1–5 respectively, and each failure stops at its own
                ' message.
                If Val(Me.Text57.Text) = 0 Then
                    Me.Text57.Text = "1"
                End If
                If Val(Me.Text57.Text) < 1 Or Val(Me.Text57.Text) > 9 Then
                    MsgBox("ERROR EN TIPO DE CONTRATO DEL EMPLEADO ")
                    Me.Text57.Focus()
                Else
                    If Val(Me.Text58.Text) = 0 Then
                        Me.Text58.Text = "1"
                    End If
                    If Val(Me.Text58.Text) < 1 Or Val(Me.Text58.Text) > 8 Then
                        MsgBox("ERROR EN TIPO DE JORNADA DEL EMPLEADO ")
                        Me.Text58.Focus()
                    Else
                        If Val(Me.Text59.Text) = 0 Then
                            Me.Text59.Text = "1"
                        End If
                        If Val(Me.Text59.Text) < 1 Or Val(Me.Text59.Text) > 5 Then
                            MsgBox("ERROR EN TIPO DE RIESGO PUESTO DEL EMPLEADO ")
                            Me.Text59.Focus()
                        Else
                            ' A zero in Text56 clears both day boxes, so the all-zero test below
                            ' passes and no overtime day is required.
                            If Val(Me.Text56.Text) = 0 Then
                                Me.Text61.Text = "0 "
                                Me.Text62.Text = "0 "
                            End If
                            ' When Text56 is 1–9, only Text61 may be set and Text62 must stay
                            ' zero; when Text56 is above 9, both Text61 and Text62 must be set.
                            ' For example, Text56 = 12 with Text61 = 3 and Text62 = 0 stops at the
                            ' Text62 message.
                            If Val(Me.Text56.Text) = 0 And Val(Me.Text61.Text) = 0 And Val(Me.Text62.Text) = 0 Then
                            Else
                                ' Values above 9 skip the 1–9 checks and jump to label 51.
                                If Val(Me.Text56.Text) <= 9 Then
                                Else
                                    GoTo 51
                                End If
                                ' In the 1–9 range with Text61 set, a nonzero Text62 is refused.
                                ' An empty Text62 lets the code go on to label 52.
                                If Val(Me.Text56.Text) <= 9 And Val(Me.Text56.Text) > 0 And Val(Me.Text61.Text) > 0 And Val(Me.Text62.Text) > 0 Then
                                    MsgBox("El Dia de las Horas Extras Triples no es necesario")
                                    Me.Text62.Focus()
                                    Exit Sub
                                End If
                                If Val(Me.Text56.Text) <= 9 And Val(Me.Text56.Text) > 0 And Val(Me.Text61.Text) > 0 And Val(Me.Text62.Text) = 0 Then GoTo 52
                                ' Reached for any value not above 9 that failed the tests above,
                                ' such as Text61 left at zero. The user is sent back to Text61.
                                MsgBox("El Dia de las horas extras es necesario")
                                Me.Text61.Focus()
                                Exit Sub
51:                             If Val(Me.Text56.Text) > 9 And Val(Me.Text61.Text) > 0 And Val(Me.Text62.Text) = 0 Then
                                    MsgBox("El Dia de las Horas Extras Triples es necesario")
                                    Me.Text62.Focus()
                                    Exit Sub
                                End If
                                ' Label 51's checks name the missing day box when only one of the
                                ' two is set. If both are set the code continues at label 52; if
                                ' both are zero, the general message below is shown.
                                If Val(Me.Text56.Text) > 9 And Val(Me.Text61.Text) = 0 And Val(Me.Text62.Text) > 0 Then
                                    MsgBox("El Dia de las Horas Extras Dobles es necesario")
                                    Me.Text61.Focus()
                                    Exit Sub
                                End If
                                If Val(Me.Text56.Text) > 9 And Val(Me.Text61.Text) > 0 And Val(Me.Text62.Text) > 0 Then GoTo 52
                                MsgBox("El Dia de las horas extras es necesario")
                                Me.Text61.Focus()
                                Exit Sub
                            End If
52:                         Dim fText22, fText28 As String
                            Dim vText28 As Double
                            ' These locals hold each form value first as a number (the v... names)
                            ' and then as its fixed-width text (the f... names). The f... texts
                            ' are joined further down into the single record string.
                            Dim parte4, parte3, parte2, parte1, fText5, fText56, fText55, fText54, fText53, fText52, fText51, fText50, fText49, fText46, fText45, fText44, fText41, fText10, fText69, fCero3, fCero2, fCero1, fText40, fText39, fText38, fText37, fText36, fText35, fText32, fText33, fText31, fText20, fText26, fText34, fText24, fCero6, fCero5, fText19, anioTxt, mesTxt, diaTxt As String
                            Dim anio, mes, dia As Short
                            Dim xa, fText8, fText11, fText7 As String
                            Dim largo, valor As Double
                            Dim fText15, cuenta2, cuenta1, cuenta, fText13, fText12 As String
                            Dim vText10, vCero4, vCero3, vCero2, vCero1 As Double
                            Dim depto As String
                            Dim vText24, vCero6, vCero5, vText49, vText46, vText45, vText44, vText41 As Double
                            Dim fText9, cero, fText17, fText16 As String
                            Dim vText40, vText39, vText38, vText37, vText36, vText35, vText32, vText33, vText31, vText20 As Double
                            Dim fText6 As String
                            Dim vText27, vText26, vText19, vText34 As Double
                            Dim fText18, fText14 As String
                            Dim vText8, vText11, vText7 As Double
                            Dim fText4, fText23, fText21, fText3, nombre, numero, llave2, llave As String
                            Dim li As Double
                            Dim le As String
                            Dim ent, existeNom, existeAltas As Double
                            Dim fText29, fText30, fText64, fText63, fText62, fText61, fText60, fText59, fText58, fText57, fText47, fText65, fText67, fText66, fTextBox1, fText70 As String
                            Dim dif As Double
                            Dim fText71, fText74, nomReg As String
                            Dim iii2 As Double
                            ' The buffers start as 600 or 150 spaces because FileGet with
                            ' StringIsFixedLength True reads as many characters as the string
                            ' already holds. This lets cla17300 take a whole 600-character record
                            ' and ent150DEP a whole 150-character department record. ent300DEP is
                            ' later reused only as a date flag, and clave300 is replaced by the
                            ' built record.
                            Dim clave300 As String = Space(600)
                            Dim ent300DEP As String = Space(600)
                            Dim cla17300 As String = Space(600)
                            Dim ent150DEP As String = Space(150)
                            ' An inactive ("I") employee must have a nonzero exit date in Text24.
                            ' This is checked before any file is opened, so the early exit needs
                            ' no FileClose.
                            If Me.Text23.Text = "I" And Val(Me.Text24.Text) = 0 Then
                                MsgBox("La Fecha de Baja esta incorrecta")
                                Me.Text24.Focus()
                                ' The whole exit date is selected so that typing replaces it.
                                Me.Text24.SelectionStart = 0
                                Me.Text24.SelectionLength = Len(Me.Text24.Text)
                            Else
                                ' RECORD1.TXT is read from the current directory, not from the
                                ' La400 prefix, so the mode depends on the working folder at the
                                ' moment of the click.
                                FileOpen(1, CurDir() + "\RECORD1.TXT", OpenMode.Input)
                                Input(1, ulte)
                                FileClose(1)
                                ' In edit mode Text23 must be exactly uppercase "A" or "I". ulte
                                ' then becomes the number padded to 4 characters, which still
                                ' differs from "0" because an empty or all-zero number was refused
                                ' earlier.
                                If ulte = "0" Then
                                Else
                                    If Me.Text23.Text = "A" Or Me.Text23.Text = "I" Then
                                    Else
                                        MsgBox("Debe teclear A o I Mayuscula")
                                        Me.Text23.Focus()
                                        Exit Sub
                                    End If
                                    ulte = Strings.Left(Me.Text1.Text & Space(4), 4)
                                End If
                                ' The value read from MCIA.TXT becomes part of every data file
                                ' name, so each value has its own FEDIA, ALTAS, MSTNOM and MSTDEP
                                ' files under the La400.Text prefix.
                                FileOpen(1, CurDir() + "\MCIA.TXT", OpenMode.Input)
                                Input(1, clave)
                                FileClose(1)
                                ' Only the last two characters of the FEDIA value are used, as the
                                ' year of a default Text8 date.
                                FileOpen(1, Me.La400.Text & "FEDIA" & clave & ".TXT", OpenMode.Input)
                                Input(1, fedia)
                                FileClose(1)
                                ' File number 2 is ALTAS and 1 is MSTNOM, both with 600-byte
                                ' records, and 3 is MSTDEP with 150-byte records. FileGet and
                                ' FilePut address records by 1-based number.
                                FileOpen(2, Me.La400.Text & "ALTAS" & clave & ".TXT", OpenMode.Random, , , 600)
                                ent = LOF(2) / 600 + 1
                                FileOpen(1, Me.La400.Text & "MSTNOM" & clave & ".TXT", OpenMode.Random, , , 600)
                                FileOpen(3, Me.La400.Text & "MSTDEP" & clave & ".TXT", OpenMode.Random, , , 150)
                                ' Both modes first search MSTNOM for Text1 as typed, comparing it
                                ' with the first four characters of each record.
                                le = Text1.Text
                                ' The search starts at the last record, with the step dif equal to
                                ' the record count. An empty file gives li = 0, which is raised to
                                ' 1 and then exceeds the count, so ii = 1 (not found).
                                li = LOF(1) / 600
                                dif = li
65:                             If li < 1 Then li = 1
                                ' A record number past the end means not found. Example with 8
                                ' records and a number above every key: record 8 is read, its key
                                ' is lower, dif halves to 4 and li = Int(8 + 4 + 0.5) = 12, which
                                ' exceeds 8, so ii = 1.
                                If li > LOF(1) / 600 Then
                                    ii = 1
                                    GoTo 60
                                Else
                                    FileGet(1, cla17300, li, True)
                                    ' Not found is also declared once the step has halved below
                                    ' 0.01. With 8 records this happens on the 11th read (dif 8,
                                    ' 4, 2 … 0.0078), so the loop ends whatever the keys contain.
                                    If dif < 0.01 Then
                                        ii = 1
                                        GoTo 60
                                    End If
                                    dif = dif / 2
                                    llave = Mid(cla17300, 1, 4)
                                    llave2 = Mid(cla17300, 1, 4)
                                    ' Moves li by the current step toward the typed number,
                                    ' rounding to the nearest record: from record 8 with dif 4, a
                                    ' larger key goes to Int(8 - 4 + 0.5) = 4. The comparison is
                                    ' textual, so the keys must be in ascending text order.
                                    If llave > le Then
                                        li = Int(li - dif + 0.5)
                                    ElseIf llave < le Then
                                        li = Int(li + dif + 0.5)
                                    Else
                                        GoTo 59
                                    End If
                                    GoTo 65
                                End If
59:                             li = li
                                ' cla keeps the matching record number; in edit mode this is the
                                ' record overwritten at label 7.
                                cla = li
60:                             If ulte = "0" Then
                                Else
                                    ' Edit mode needs the employee to have been found (ii = 0) and
                                    ' goes to label 5 to check that.
                                    GoTo 5
                                End If
                                ' In add mode, a number absent from MSTNOM (ii = 1) resets ii and
                                ' continues at label 6 to build the record.
                                If ii = 1 Then
                                    ii = 0
                                    GoTo 6
                                End If
                                ' In add mode a match means the number is taken. The jump to 82
                                ' closes all files without writing anything.
                                MsgBox("El Empleado ya existe.")
                                GoTo 82
5:                              If ii = 1 Then
                                    ii = 0
                                    ' In edit mode a number missing from MSTNOM leaves no record
                                    ' to overwrite.
                                    MsgBox("No hay Empleado seleccionado.")
                                    GoTo 82
                                End If
6:                              numero = Strings.Left(Me.Text1.Text & Space(4), 4)
                                ' The full name is Text2, Text72 and Text73 joined with "$" and
                                ' cut or padded to 50 characters. The record stores it in three
                                ' pieces of 22, 15 and 13 characters, placed in different parts of
                                ' the record.
                                nombre = Strings.Left(Trim(Me.Text2.Text) & "$" & Trim(Me.Text72.Text) & "$" & Trim(Me.Text73.Text) & Space(50), 50)
                                ' Text3 is padded to 13 characters and split: the first 10 go into
                                ' parte1 and the last 3 into parte2.
                                fText3 = Strings.Left(Me.Text3.Text & Space(13), 13)
                                fText21 = Strings.Left(Me.Text21.Text & Space(18), 18)
                                ' An empty Text23 yields "A"; otherwise only its last character is
                                ' kept.
                                fText23 = Strings.Right("A" & Me.Text23.Text, 1)
                                fText4 = Strings.Left(Me.Text4.Text & Space(11), 11)
                                ' Repeats the inactive-date check on the normalised status. On
                                ' failure, FileClose() closes every open file and control falls
                                ' through to label 82 without writing.
                                If fText23 = "I" And Val(Me.Text24.Text) = 0 Then
                                    MsgBox("La Fecha de Baja esta incorrecta.")
                                    FileClose()
                                Else
                                    ' An active employee's exit date is cleared, so it is stored
                                    ' as "000000".
                                    If fText23 = "A" Then
                                        Me.Text24.Text = ""
                                    End If
                                    vText7 = Val(Me.Text7.Text)
                                    vText11 = Val(Me.Text11.Text)
                                    If Len(Me.Text8.Text) = 0 Then
                                        ' A missing entry date defaults to 1 January of the FEDIA
                                        ' year; for example, a FEDIA value ending in "24" gives
                                        ' "010124".
                                        Me.Text8.Text = "0101" & Strings.Right(fedia, 2)
                                    End If
                                    vText8 = Val(Me.Text8.Text)
                                    ' The Right("0" & text, 1) pattern keeps the last character of
                                    ' a one-character code and gives "0" for an empty box; "12"
                                    ' becomes "2".
                                    fText14 = Strings.Right("0" & Me.Text14.Text, 1)
                                    fText18 = Strings.Right("0" & Me.Text18.Text, 1)
                                    vText34 = Val(Me.Text34.Text)
                                    ' Only "S" or "G" are stored as "G"; every other Text14 value
                                    ' is stored as "0".
                                    If fText14 = "S" Or fText14 = "G" Then
                                        fText14 = "G"
                                    Else
                                        fText14 = "0"
                                    End If
                                    vText19 = Val(Me.Text19.Text)
                                    ' A blank or zero Text26 becomes 8. In the same way Text12
                                    ' becomes "1", and Text13 and Text16 become "0". These
                                    ' defaults are written back into the form's boxes.
                                    If Len(Me.Text26.Text) = 0 Or Val(Me.Text26.Text) = 0 Then
                                        Me.Text26.Text = 8
                                    End If
                                    If Len(Me.Text12.Text) = 0 Or Val(Me.Text12.Text) = 0 Then
                                        Me.Text12.Text = "1"
                                    End If
                                    If Len(Me.Text13.Text) = 0 Or Val(Me.Text13.Text) = 0 Then
                                        Me.Text13.Text = "0"
                                    End If
                                    If Len(Me.Text16.Text) = 0 Or Val(Me.Text16.Text) = 0 Then
                                        Me.Text16.Text = "0"
                                    End If
                                    If Len(Me.Text19.Text) = 0 Or Val(Me.Text19.Text) = 0 Then
                                        Me.Text18.Text = "0"
                                    End If
                                    vText26 = Val(Me.Text26.Text)
                                    vText27 = Val(Me.Text27.Text)
                                    fText6 = Strings.Left(Me.Text6.Text & Space(20), 20)
                                    vText20 = Val(Me.Text20.Text)
                                    vText28 = Val(Me.Text28.Text)
                                    vText31 = Val(Me.Text31.Text)
                                    vText33 = Val(Me.Text33.Text)
                                    vText32 = Val(Me.Text32.Text)
                                    vText35 = Val(Me.Text35.Text)
                                    vText36 = Val(Me.Text36.Text)
                                    vText37 = Val(Me.Text37.Text)
                                    vText38 = Val(Me.Text38.Text)
                                    vText39 = Val(Me.Text39.Text)
                                    vText40 = Val(Me.Text40.Text)
                                    fText16 = Strings.Right("0" & Me.Text16.Text, 1)
                                    fText17 = Strings.Right("0" & Me.Text17.Text, 1)
                                    cero = "0"
                                    fText9 = Strings.Right("0" & Me.Text9.Text, 1)
                                    vText41 = Val(Me.Text41.Text)
                                    vText44 = Val(Me.Text44.Text)
                                    vText45 = Val(Me.Text45.Text)
                                    vText46 = Val(Me.Text46.Text)
                                    vText49 = Val(Me.Text49.Text)
                                    vCero5 = 0
                                    vCero6 = 0
                                    vText24 = Val(Me.Text24.Text)
                                    'conversion de numero de departamento
                                    depto = Strings.Right("00" & Strings.Left(Me.Text48.Text, 2), 2)
                                    ' The department key is the first two characters of Text48,
                                    ' zero-padded to two: "5" gives "05" and "123" gives "12". The
                                    ' same text is written into parte2.
                                    le = depto
                                    ' Same halving search as for employees, but over the 150-byte
                                    ' MSTDEP records and keyed on characters 4–5 of each record.
                                    ' ii2 = 1 means the department was not found.
                                    li = LOF(3) / 150
                                    dif = li
101:                                If li < 1 Then li = 1
                                    If li > LOF(3) / 150 Then
                                        ii2 = 1
                                        GoTo 102
                                    Else
                                        FileGet(3, ent150DEP, li, True)
                                        If dif < 0.01 Then
                                            ii2 = 1
                                            GoTo 102
                                        End If
                                        dif = dif / 2
                                        llave = Mid(ent150DEP, 4, 2)
                                        llave2 = Mid(ent150DEP, 4, 2)
                                        If llave > le Then
                                            li = Int(li - dif + 0.5)
                                        ElseIf llave < le Then
                                            li = Int(li + dif + 0.5)
                                        Else
                                            ' A match jumps straight to label 102 with ii2 still
                                            ' 0; unlike the employee search, the found record
                                            ' number is not kept.
                                            GoTo 102
                                        End If
                                        GoTo 101
                                    End If
102:                                If ii2 = 1 Then
                                        ' An unknown department skips building the record and
                                        ' falls through to label 82, which closes the files.
                                        ii2 = 0
                                        MsgBox("El Departamento no existe.")
                                    Else
                                        vCero1 = 0
                                        vCero2 = 0
                                        vCero3 = 0
                                        vCero4 = 0
                                        vText10 = Val(Me.Text10.Text)
                                        fText12 = Strings.Right("0" & Me.Text12.Text, 1)
                                        fText13 = Strings.Right("0" & Me.Text13.Text, 1)
                                        ' The bank account is padded to 20 characters and split
                                        ' into two 10-character halves. The halves sit in separate
                                        ' parts of the record: cuenta1 in parte4 and cuenta2 near
                                        ' the end.
                                        cuenta = Strings.Left(Me.Text25.Text & Space(20), 20)
                                        cuenta1 = Strings.Left(cuenta, 10)
                                        cuenta2 = Mid(cuenta, 11, 10)
                                        fText15 = Strings.Left(Me.Text15.Text & Space(5), 5)
                                        ' Each numeric field is produced by NUMEROS, with the
                                        ' value in valor and the width in largo, and its text is
                                        ' taken from resul after the call. Both assignments must
                                        ' therefore come before each call.
                                        valor = vText7
                                        largo = 12
                                        NUMEROS(resul, valor, largo)
                                        fText7 = resul
                                        valor = vText11
                                        largo = 12
                                        NUMEROS(resul, valor, largo)
                                        fText11 = resul
                                        ' Str gives a non-negative number a leading space, which
                                        ' is dropped. The date is then zero-padded back to 6
                                        ' digits because Val loses the leading zero: "010199"
                                        ' becomes 10199, then "10199", then "010199".
                                        fText8 = Str(vText8)
                                        fText8 = Strings.Right(fText8, Len(fText8) - 1)
                                        fText8 = Strings.Right("000000" & fText8, 6)
                                        xa = Me.Text8.Text
                                        ' Text8 is read as DDMMYY. Each part goes through Val and
                                        ' back to two zero-padded digits, so the range tests below
                                        ' can compare two-digit texts.
                                        dia = Val(Strings.Left(xa, 2))
                                        mes = Val(Mid(xa, 3, 2))
                                        anio = Val(Strings.Right(xa, 2))
                                        diaTxt = Str(dia)
                                        diaTxt = Strings.Right(diaTxt, Len(diaTxt) - 1)
                                        diaTxt = Strings.Right("00" & diaTxt, 2)
                                        mesTxt = Str(mes)
                                        mesTxt = Strings.Right(mesTxt, Len(mesTxt) - 1)
                                        mesTxt = Strings.Right("00" & mesTxt, 2)
                                        anioTxt = Str(anio)
                                        anioTxt = Strings.Right(anioTxt, Len(anioTxt) - 1)
                                        anioTxt = Strings.Right("00" & anioTxt, 2)
                                        ' A length other than 6 fails, and so does a day outside
                                        ' 01–31 or a month outside 01–12. Text comparison gives
                                        ' the right order here because both sides have two digits.
                                        If Len(xa) <> 6 Then
                                            ent300DEP = 1
                                        ElseIf diaTxt > "31" Or diaTxt < "01" Or mesTxt > "12" Or mesTxt < "01" Or anioTxt < "00" Then
                                            ent300DEP = 1
                                        ElseIf (mesTxt = "04" Or mesTxt = "06" Or mesTxt = "09" Or mesTxt = "11") And diaTxt = "31" Then
                                            ent300DEP = 1
                                        ElseIf diaTxt > "29" And mesTxt = "02" Then
                                            ent300DEP = 1
                                        Else
                                            xa = ""
                                            ent300DEP = 0
                                        End If
                                        ' ent300DEP holds "1" for a bad date. A bad date jumps to
                                        ' label 82 and closes the files without writing.
                                        If ent300DEP = 0 Then
                                        Else
                                            MsgBox("La fecha de Ingreso esta incorrecta")
                                            GoTo 82
                                        End If
                                        valor = vText19
                                        largo = 12
                                        ' Text19 is formatted here rather than through NUMEROS.
                                        ' Str's sign space is dropped, the text is right-aligned
                                        ' in 12 characters, and zeros are appended until there are
                                        ' four decimals. Example 1.5: in "         1.5" the "." is
                                        ' at position 11, so "000" is appended and the field
                                        ' becomes "      1.5000".
                                        resul = Str(valor)
                                        resul = Strings.Right(resul, Len(resul) - 1)
                                        resul = Strings.Right(Space(largo) & resul, largo)
                                        ' A "." at position largo - 4 means four decimals are
                                        ' already present. Each later test finds fewer decimals
                                        ' and appends the zeros that are missing.
                                        If Mid(resul, largo - 4, 1) = "." Then
                                        Else
                                            If Mid(resul, largo - 3, 1) = "." Then
                                                resul = Strings.Right(Space(largo) & resul & "0", largo)
                                            Else
                                                If Mid(resul, largo - 2, 1) = "." Then
                                                    resul = Strings.Right(Space(largo) & resul & "00", largo)
                                                Else
                                                    If Mid(resul, largo - 1, 1) = "." Then
                                                        resul = Strings.Right(Space(largo) & resul & "000", largo)
                                                    Else
                                                        ' No decimal point among the last five characters
                                                        ' means a whole number, so 3 becomes "      3.0000".
                                                        resul = Strings.Right(Space(largo) & resul & ".0000", largo)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        fText19 = resul
                                        valor = vCero5
                                        largo = 12
                                        NUMEROS(resul, valor, largo)
                                        fCero5 = resul
                                        valor = vCero6
                                        largo = 12
                                        NUMEROS(resul, valor, largo)
                                        fCero6 = resul
                                        ' The exit date follows the same strip-and-pad pattern as
                                        ' fText8. An empty Text24 gives Val 0 and the field
                                        ' "000000".
                                        fText24 = Str(vText24)
                                        fText24 = Strings.Right(fText24, Len(fText24) - 1)
                                        fText24 = Strings.Right("000000" & fText24, 6)
                                        valor = vText34
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText34 = resul
                                        ' Text26 is right-aligned in two characters, so 8 becomes
                                        ' " 8".
                                        fText26 = Str(vText26)
                                        fText26 = Strings.Right(fText26, Len(fText26) - 1)
                                        fText26 = Strings.Right("  " & fText26, 2)
                                        ' mesTxt no longer holds the month here. It is reused for
                                        ' the 2-character Text27 field that follows fText26 in
                                        ' parte3.
                                        mesTxt = Str(vText27)
                                        mesTxt = Strings.Right(mesTxt, Len(mesTxt) - 1)
                                        mesTxt = Strings.Right("  " & mesTxt, 2)
                                        valor = vText20
                                        largo = 6
                                        NUMEROS(resul, valor, largo)
                                        fText20 = resul
                                        valor = vText28
                                        largo = 6
                                        NUMEROS(resul, valor, largo)
                                        fText28 = resul
                                        valor = vText31
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText31 = resul
                                        valor = vText33
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText33 = resul
                                        valor = vText32
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText32 = resul
                                        valor = vText35
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText35 = resul
                                        valor = vText36
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText36 = resul
                                        valor = vText37
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText37 = resul
                                        valor = vText38
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText38 = resul
                                        valor = vText39
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText39 = resul
                                        valor = vText40
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText40 = resul
                                        valor = vCero1
                                        largo = 6
                                        NUMEROS(resul, valor, largo)
                                        fCero1 = resul
                                        valor = vCero2
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fCero2 = resul
                                        valor = vCero3
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fCero3 = resul
                                        valor = vCero4
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText69 = resul
                                        valor = vText10
                                        largo = 6
                                        NUMEROS(resul, valor, largo)
                                        fText10 = resul
                                        valor = vText41
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText41 = resul
                                        valor = vText44
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText44 = resul
                                        valor = vText45
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText45 = resul
                                        valor = vText46
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText46 = resul
                                        valor = vText49
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText49 = resul
                                        valor = Val(Me.Text50.Text)
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText50 = resul
                                        valor = Val(Me.Text51.Text)
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText51 = resul
                                        valor = Val(Me.Text52.Text)
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText52 = resul
                                        valor = Val(Me.Text22.Text)
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText22 = resul
                                        valor = Val(Me.TEXT29.Text)
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText29 = resul
                                        valor = Val(Me.Text65.Text)
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText65 = resul
                                        valor = Val(Me.Text69.Text)
                                        largo = 8
                                        NUMEROS(resul, valor, largo)
                                        fText69 = resul
                                        ' A blank or non-positive Text30 becomes "0" on the form,
                                        ' and only its last character is stored.
                                        If Val(Me.Text30.Text) <= 0 Then
                                            Me.Text30.Text = "0"
                                        End If
                                        fText30 = Me.Text30.Text
                                        fText30 = Strings.Right(" " & fText30, 1)
                                        fText53 = Me.Text53.Text
                                        ' Text53 to Text56 are right-aligned in two characters,
                                        ' and longer text keeps only its last two: "123" becomes
                                        ' "23".
                                        fText53 = Strings.Right("  " & fText53, 2)
                                        fText54 = Me.Text54.Text
                                        fText54 = Strings.Right("  " & fText54, 2)
                                        fText55 = Me.Text55.Text
                                        fText55 = Strings.Right("  " & fText55, 2)
                                        fText56 = Me.Text56.Text
                                        fText56 = Strings.Right("  " & fText56, 2)
                                        ' Text47 to Text63 keep their first characters, padded on
                                        ' the right to 1, 2 or 5 characters. This is the opposite
                                        ' alignment to the right-aligned fields above.
                                        fText47 = Strings.Left(Me.Text47.Text & " ", 1)
                                        fText57 = Strings.Left(Me.Text57.Text & " ", 1)
                                        fText58 = Strings.Left(Me.Text58.Text & " ", 1)
                                        fText59 = Strings.Left(Me.Text59.Text & " ", 1)
                                        fText60 = Strings.Left(Me.Text60.Text & "     ", 5)
                                        fText61 = Strings.Left(Me.Text61.Text & "  ", 2)
                                        fText62 = Strings.Left(Me.Text62.Text & "  ", 2)
                                        fText63 = Strings.Left(Me.Text63.Text & " ", 1)
                                        fText64 = Strings.Left(Me.Text64.Text & Space(35), 35)
                                        fText66 = Strings.Left(Me.Text66.Text & Space(6), 6)
                                        fText67 = Strings.Left(Me.Text67.Text & Space(6), 6)
                                        ' TextBox1 keeps its last two characters, zero-padded: "7"
                                        ' becomes "07".
                                        fTextBox1 = Strings.Right("00" & Me.TextBox1.Text, 2)
                                        fText70 = Strings.Left(Me.Text70.Text & "      ", 6)
                                        fText5 = Me.Text5.Text
                                        fText5 = Strings.Left(fText5 & " ", 1)
                                        fText71 = Strings.Left(Me.Text71.Text & "     ", 5)
                                        ' Text74 is trimmed and zero-padded to five digits; longer
                                        ' text keeps its last five characters.
                                        fText74 = Strings.Right("00000" & Trim(Me.Text74.Text), 5)
                                        ' Text5 is limited to a blank, "S", "N" or "*"; any other
                                        ' first character is stored as a blank.
                                        If fText5 = " " Or fText5 = "S" Or fText5 = "N" Or fText5 = "*" Then
                                        Else
                                            fText5 = " "
                                        End If
                                        ' The record begins with the number (characters 1–4), the
                                        ' status (5) and the first 22 name characters (6–27),
                                        ' followed by the other fields in sequence. The number
                                        ' searches read characters 1–4 and the name scans read
                                        ' 6–27 and 127–141. Any change to a field width earlier in
                                        ' the layout must keep the second name piece at 127.
                                        parte1 = numero & fText23 & Strings.Left(nombre, 22) & Strings.Left(fText3, 10) & fText4 & fText7 & fText11 & fText8 & fText14
                                        parte2 = fText18 & fText19 & fText21 & fTextBox1 & "    " & fText24 & "0" & Strings.Right(fText3, 3) & Mid(nombre, 23, 15) & depto & "00000" & fText34
                                        parte3 = fText26 & mesTxt & fText6 & fText20 & fText31 & fText33 & fText32 & fText35 & fText36 & fText37 & fText38 & fText39 & fText40
                                        parte4 = "0" & fText16 & fCero1 & fCero2 & fText17 & cero & fText9 & fText70 & "  " & fText69 & fText10 & fText12 & fText13 & cuenta1 & fText41
                                        ' The record ends with 76 spaces and a "$". This whole
                                        ' string is what FilePut writes as the employee's record.
                                        clave300 = parte1 & parte2 & parte3 & parte4 & fText44 & fText45 & fText46 & fText49 & fText50 & fText51 & fText52 & fText53 & fText54 & fText55 & fText56 & fText5 & cuenta2 & fText15 & fText22 & fText28 & fText29 & fText30 & fText47 & fText57 & fText58 & fText59 & fText60 & fText61 & fText62 & fText63 & fText64 & fText65 & fText66 & fText67 & Space(9) & fText71 & Mid(nombre, 38, 13) & fText74 & Space(76) & "$"
                                        ' Edit mode jumps straight to label 7 and overwrites
                                        ' MSTNOM record cla. Add mode first repeats the number
                                        ' search, then checks ALTAS and the names before
                                        ' appending.
                                        If ulte = "0" Then
                                        Else
                                            GoTo 7
                                        End If
                                        ' This time the key is the number padded to 4 characters,
                                        ' so "12" typed in Text1 matches a stored key "12  ".
                                        le = numero
                                        li = LOF(1) / 600
                                        dif = li
11111:                                  If li < 1 Then li = 1
                                        ' ii = 1 again means the number is absent from MSTNOM; a
                                        ' match leaves ii at 0 and is refused further down.
                                        If li > LOF(1) / 600 Then
                                            ii = 1
                                            GoTo 11112
                                        Else
                                            FileGet(1, cla17300, li, True)
                                            If dif < 0.01 Then
                                                ii = 1
                                                GoTo 11112
                                            End If
                                            dif = dif / 2
                                            llave = Mid(cla17300, 1, 4)
                                            llave2 = Mid(cla17300, 1, 4)
                                            If llave > le Then
                                                li = Int(li - dif + 0.5)
                                            ElseIf llave < le Then
                                                li = Int(li + dif + 0.5)
                                            Else
                                                GoTo 11114
                                            End If
                                            GoTo 11111
                                        End If
11114:                                  li = li
                                        cla = li
11112:                                  li = LOF(2) / 600
                                        ' Same search over ALTAS (file 2), setting ii2 = 1 when
                                        ' the number is not already there. ALTAS must also be in
                                        ' number order for this search to find an existing entry.
                                        dif = li
12345:                                  If li < 1 Then li = 1
                                        If li > LOF(2) / 600 Then
                                            ii2 = 1
                                            GoTo 12346
                                        Else
                                            FileGet(2, cla17300, li, True)
                                            If dif < 0.01 Then
                                                ii2 = 1
                                                GoTo 12346
                                            End If
                                            dif = dif / 2
                                            llave = Mid(cla17300, 1, 4)
                                            llave2 = Mid(cla17300, 1, 4)
                                            If llave > le Then
                                                li = Int(li - dif + 0.5)
                                            ElseIf llave < le Then
                                                li = Int(li + dif + 0.5)
                                            Else
                                                GoTo 12348
                                            End If
                                            GoTo 12345
                                        End If
12348:                                  li = li
                                        cla = li
12346:                                  le = Strings.Left(Me.Text2.Text & Space(37), 37)
                                        ' Duplicate names are found by a full scan rather than a
                                        ' search, because the files are ordered by number. le is
                                        ' Text2 alone padded to 37 characters, the combined length
                                        ' of the two stored name pieces.
                                        existeNom = 0
                                        li = 1
10:                                     If li > LOF(1) / 600 Then
                                            GoTo 11
                                        Else
                                            FileGet(1, cla17300, li, True)
                                            ' The stored name is rebuilt from characters 6–27 and
                                            ' 127–141, and its "$" separators become spaces before
                                            ' comparing. Example: a record saved with Text2 "ANA"
                                            ' and empty Text72 and Text73 holds "ANA$$", which
                                            ' becomes "ANA" plus spaces and equals le.
                                            nomReg = Mid(cla17300, 6, 22) & Mid(cla17300, 127, 15)
                                            For iii2 = 1 To Len(nomReg)
                                                If Mid(nomReg, iii2, 1) = "$" Then
                                                    Mid(nomReg, iii2, 1) = " "
                                                End If
                                            Next iii2
                                            llave = nomReg
                                            ' The scan stops at the first equal name with
                                            ' existeNom = 1; otherwise it walks on past the last
                                            ' record.
                                            If llave = le Then
                                                existeNom = 1
                                                GoTo 11
                                            End If
                                            li += 1
                                            GoTo 10
                                        End If
11:                                     existeAltas = 0
                                        ' The same name scan is repeated over ALTAS, setting
                                        ' existeAltas.
                                        li = 1
12:                                     If li > LOF(2) / 600 Then
                                            GoTo 14
                                        Else
                                            FileGet(2, cla17300, li, True)
                                            nomReg = Mid(cla17300, 6, 22) & Mid(cla17300, 127, 15)
                                            For iii2 = 1 To Len(nomReg)
                                                If Mid(nomReg, iii2, 1) = "$" Then
                                                    Mid(nomReg, iii2, 1) = " "
                                                End If
                                            Next iii2
                                            llave = nomReg
                                            If llave = le Then
                                                existeAltas = 1
                                                GoTo 14
                                            End If
                                            li += 1
                                            GoTo 12
                                        End If
14:                                     If existeNom = 0 Then
                                        Else
                                            ' A name found in either file, or a number found in
                                            ' either file, stops the save. All four of these
                                            ' checks go to label 82, which closes the files.
                                            MsgBox("El Nombre del Empleado ya existe.")
                                            GoTo 82
                                        End If
                                        If existeAltas = 0 Then
                                        Else
                                            MsgBox("El Nombre del Empleado ya existe.")
                                            GoTo 82
                                        End If
                                        If ii = 1 Then
                                            ii = 0
                                        Else
                                            MsgBox("El Numero del Empleado ya existe.")
                                            GoTo 82
                                        End If
                                        If ii2 = 1 Then
                                            ii2 = 0
                                        Else
                                            MsgBox("El Numero del Empleado ya existe.")
                                            GoTo 82
                                        End If
                                        ' A new employee is appended after the last ALTAS record,
                                        ' at LOF(2) / 600 + 1, without moving any other record.
                                        FilePut(2, clave300, LOF(2) / 600 + 1, True)
                                        ' After a successful add the form is cleared for the next
                                        ' entry. Text66 to Text71, Text74 and TextBox1 keep their
                                        ' values.
                                        Me.Text1.Text = ""
                                        Me.Text2.Text = ""
                                        Me.Text72.Text = ""
                                        Me.Text73.Text = ""
                                        Me.Text3.Text = ""
                                        Me.Text4.Text = ""
                                        Me.Text5.Text = ""
                                        Me.Text6.Text = ""
                                        Me.Text7.Text = ""
                                        Me.Text8.Text = ""
                                        Me.Text9.Text = ""
                                        Me.Text10.Text = ""
                                        Me.Text11.Text = ""
                                        Me.Text12.Text = ""
                                        Me.Text13.Text = ""
                                        Me.Text14.Text = ""
                                        Me.Text15.Text = ""
                                        Me.Text16.Text = ""
                                        Me.Text17.Text = ""
                                        Me.Text18.Text = ""
                                        Me.Text19.Text = ""
                                        Me.Text20.Text = ""
                                        Me.Text21.Text = ""
                                        Me.Text22.Text = ""
                                        Me.Text23.Text = ""
                                        Me.Text24.Text = ""
                                        Me.Text25.Text = ""
                                        Me.Text26.Text = ""
                                        Me.Text27.Text = ""
                                        Me.Text28.Text = ""
                                        Me.TEXT29.Text = ""
                                        Me.Text30.Text = ""
                                        Me.Text31.Text = ""
                                        Me.Text32.Text = ""
                                        Me.Text33.Text = ""
                                        Me.Text34.Text = ""
                                        Me.Text35.Text = ""
                                        Me.Text36.Text = ""
                                        Me.Text37.Text = ""
                                        Me.Text38.Text = ""
                                        Me.Text39.Text = ""
                                        Me.Text40.Text = ""
                                        Me.Text41.Text = ""
                                        Me.Text42.Text = ""
                                        Me.Text43.Text = ""
                                        Me.Text44.Text = ""
                                        Me.Text45.Text = ""
                                        Me.Text46.Text = ""
                                        Me.Text47.Text = ""
                                        Me.Text48.Text = ""
                                        Me.Text49.Text = ""
                                        Me.Text50.Text = ""
                                        Me.Text51.Text = ""
                                        Me.Text52.Text = ""
                                        Me.Text53.Text = ""
                                        Me.Text54.Text = ""
                                        Me.Text55.Text = ""
                                        Me.Text56.Text = ""
                                        Me.Text57.Text = ""
                                        Me.Text58.Text = ""
                                        Me.Text59.Text = ""
                                        Me.Text60.Text = ""
                                        Me.Text61.Text = ""
                                        Me.Text62.Text = ""
                                        Me.Text63.Text = ""
                                        Me.Text64.Text = ""
                                        Me.Text65.Text = ""
                                        Me.Text1.Focus()
                                        ' Jumping to 82 skips the label-7 overwrite, so an added
                                        ' employee is written only to ALTAS. For both modes, label
                                        ' 82's FileClose() closes files 1, 2 and 3.
                                        GoTo 82
7:                                      FilePut(1, clave300, CInt(cla), True)
                                    End If
                                End If
82:                             FileClose()
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
End Class
